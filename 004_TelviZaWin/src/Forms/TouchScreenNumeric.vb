' A touch-screen numeric keypad dialog that edits a Double held in a DevExpress text editor.
' Callers construct it with a starting value and may set Mask, AllowNegatives and PasswordChar
' before showing it. Load copies those settings onto the editor and attaches ProcesaTecla to each
' keypad button on the form. Button presses become synthesized keystrokes through SendKeys,
' KeyDown turns Enter or Escape into OK or Cancel, and Buffer gives the caller the result.
Imports System.ComponentModel
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls

Namespace Forms
Public Class TouchScreenNumeric

#Region "Propiedades"

    <Description("Display del formulario"), _
    Category("Windows Control"), _
    RefreshProperties(RefreshProperties.All), _
    Browsable(True)> Public Property Buffer() As Double
        Get
            ' EditValue is converted implicitly to Double on return.
            Return txtBuffer.EditValue
        End Get
        Set(ByVal vNewValue As Double)
            txtBuffer.EditValue = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Stays Nothing with the parameterless constructor, so the editor keeps its own mask. It is
    ''' copied to the editor only in Load, so setting it after the form loads has no effect.
    ''' </summary>
    Private oMask As DevExpress.XtraEditors.Mask.MaskProperties
    Public Property Mask() As DevExpress.XtraEditors.Mask.MaskProperties
        Get
            Return oMask
        End Get
        Set(ByVal Value As DevExpress.XtraEditors.Mask.MaskProperties)
            oMask = Value
        End Set
    End Property

    <Description("Se permiten valores negativos"), _
    Category("Windows Control"), _
    RefreshProperties(RefreshProperties.All), _
    Browsable(True)> Public Property AllowNegatives() As Boolean
        Get
            Return txtBuffer.Properties.AllowNegatives
        End Get
        Set(ByVal Value As Boolean)
            txtBuffer.Properties.AllowNegatives = Value
        End Set
    End Property

    ''' <summary>
    ''' Like the mask, this is applied to the editor only in Load.
    ''' </summary>
    Dim strPasswordChar As String = ""
    Public Property PasswordChar() As String
        Get
            Return strPasswordChar
        End Get
        Set(ByVal Value As String)
            strPasswordChar = Value
        End Set
    End Property
#End Region

#Region "Constructors"

    ''' <summary>
    ''' Snapshots the editor's current mask into oMask, so Load reapplies the same settings unless
    ''' the caller replaces Mask first.
    ''' </summary>
    Public Sub New(ByVal Buffer As Double)
        MyClass.New()
        txtBuffer.EditValue = Buffer
        oMask = New DevExpress.XtraEditors.Mask.MaskProperties
        With oMask
            .EditMask = txtBuffer.Properties.Mask.EditMask
            .Culture = txtBuffer.Properties.Mask.Culture
            .IgnoreMaskBlank = txtBuffer.Properties.Mask.IgnoreMaskBlank
            .PlaceHolder = txtBuffer.Properties.Mask.PlaceHolder
            .SaveLiteral = txtBuffer.Properties.Mask.SaveLiteral
            .ShowPlaceHolders = txtBuffer.Properties.Mask.ShowPlaceHolders
            .UseMaskAsDisplayFormat = txtBuffer.Properties.Mask.UseMaskAsDisplayFormat
        End With
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
#End Region

#Region "Eventos"
    Private Sub TouchScreenNumeric_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtBuffer.Properties.PasswordChar = strPasswordChar
        ' Stacks one letter per line so the label reads vertically on a tall, narrow button.
        pbEnter.Text = "E" & vbNewLine & "n" & vbNewLine & "t" & vbNewLine & "e" & vbNewLine & "r"
        pbDecimal.Text = System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator.ToString
        ' The leading "0" marks this as a literal-key tag for ProcesaTecla, so pressing the button
        ' types the culture's separator, for example "0," sends ",".
        pbDecimal.Tag = "0" & _
                                  System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator.ToString

        If oMask IsNot Nothing Then
        With txtBuffer.Properties.Mask
            .EditMask = oMask.EditMask
            .Culture = oMask.Culture
            .IgnoreMaskBlank = oMask.IgnoreMaskBlank
            .PlaceHolder = oMask.PlaceHolder
            .SaveLiteral = oMask.SaveLiteral
            .ShowPlaceHolders = oMask.ShowPlaceHolders
            .UseMaskAsDisplayFormat = oMask.UseMaskAsDisplayFormat
        End With
        End If
        ' This only disables the minus button. Nothing here re-enables it.
        If AllowNegatives = False Then pbMinus.Enabled = False

        ' Matches by full type name and checks only direct children of the form, so buttons nested
        ' inside other containers are not wired.
        For Each Ctrl As Control In Me.Controls
            If Ctrl.GetType().ToString() = "TelviZa.Win.Controls.WiCPanelButton" Then
                AddHandler Ctrl.Click, AddressOf Me.ProcesaTecla
            End If
        Next

        Me.TopMost = True
    End Sub

    Private Sub TouchScreenNumeric_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Detaches ProcesaTecla from the same buttons that Load attached it to.
        For Each oControl As Control In Me.Controls
            If (Not oControl Is Nothing) AndAlso (oControl.GetType().ToString() = "TelviZa.Win.Controls.WiCPanelButton") Then
                RemoveHandler oControl.Click, AddressOf Me.ProcesaTecla
            End If
        Next
    End Sub

    Private Sub TouchScreenNumeric_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' An empty editor is set to 0 so that Buffer returns a number after OK.
                If txtBuffer.Text.Length = 0 Then
                    txtBuffer.EditValue = 0
                End If
                ' Setting DialogResult closes a modally shown form with that result.
                Me.DialogResult = DialogResult.OK
                e.Handled = True
            Case Keys.Escape
                Me.DialogResult = DialogResult.Cancel
                e.Handled = True
        End Select
    End Sub

#End Region

#Region "Procedures"
    ''' <summary>
    ''' The tag protocol works like this. If the first character is "0", the rest of the tag is sent
    ''' as keystrokes. Otherwise characters two and three pick a command, so "1bs" means backspace.
    ''' A command tag shorter than three characters makes Substring throw.
    ''' </summary>
    Private Sub ProcesaTecla(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim boton As TelviZa.Win.Controls.WiCPanelButton
        boton = CType(sender, TelviZa.Win.Controls.WiCPanelButton)
        Dim Tecla As String = boton.Tag
        If Tecla.Substring(0, 1) = "0" Then
            Try

                ' Any exception raised while sending the keys is swallowed, so a bad tag does
                ' nothing.
                SendKeys.Send(Tecla.Substring(1))
            Catch ex As Exception
            End Try
        Else
            Select Case Tecla.Substring(1, 2)
                Case "cd"
                    txtBuffer.SelectAll()
                    ' Replaces the whole text with 0. The second SelectAll lets the next digit
                    ' overwrite that zero.
                    SendKeys.Send(0)
                    txtBuffer.SelectAll()
                Case "es"
                    ' Escape and Enter are sent as keystrokes, so closing happens through the
                    ' KeyDown handler.
                    SendKeys.Send("{ESC}")
                Case "bs"
                    SendKeys.Send("{BS}")
                Case "en"
                    SendKeys.Send("{ENTER}")
                Case "+-"
                    ' Zero is skipped, so the sign is flipped only for nonzero values.
                    If txtBuffer.EditValue <> 0 Then
                        txtBuffer.EditValue = txtBuffer.EditValue * (-1)
                    End If
            End Select
        End If
    End Sub
#End Region
End Class
End Namespace
