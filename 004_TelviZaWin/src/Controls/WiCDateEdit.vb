' Builds a date editor in two parts: a repository item with HighlightText and TouchScreenKeyboard
' settings, and an editor that reads them through Properties. Both are registered under the name
' "WiCDateEdit" from their static constructors. The item's defaults are empty null text and a
' day/month/two-digit-year format. The designer then replaces these for a newly placed control
' with a DateTime mask and four-digit years. On Enter, the editor selects or clears the text. On
' Click, it either toggles the selection or, in touch mode, takes the value from a
' TouchScreenKeyboard dialog. Any settings change triggers a repaint.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.Registrator
Imports DevExpress.XtraEditors.ViewInfo
Imports TelviZa.Win.Forms

Namespace Controls
    Public Class RepositoryItemWiCDateEdit
        Inherits DevExpress.XtraEditors.Repository.RepositoryItemDateEdit

        ''' <summary>
        ''' Defaults to True. Enter and Click read it to decide whether to select the whole text.
        ''' </summary>
        Private blnHighLightText As Boolean
        ''' <summary>
        ''' When True, a click outside the drop-down button opens the on-screen keyboard dialog
        ''' instead of editing in place.
        ''' </summary>
        Private blnTouchScreenKeyboard As Boolean             ' Llamada al comportamiento del KeyBoard en la pantalla

#Region "constructores"

        ''' <summary>
        ''' Registers the editor before the first repository item exists.
        ''' </summary>
        Shared Sub New()
            RegisterWiCDateEdit()
        End Sub

        Public Sub New()
            MyBase.New()
            Me.BeginInit()
            Me.EndInit()
            InitProperties()
        End Sub

        ''' <summary>
        ''' OnPropertiesChanged runs inside the update block before the format strings are set. Any
        ''' exception while setting null text or formats is discarded, so some base defaults may
        ''' remain.
        ''' </summary>
        Private Sub InitProperties()
            BeginUpdate()

            blnHighLightText = True
            blnTouchScreenKeyboard = False

            OnPropertiesChanged()

            Try
                Me.NullText = ""
                ' "dd/MM/yy" shows two-digit day, two-digit month and two-digit year, separated by
                ' slashes.
                Me.EditFormat.FormatString = "dd/MM/yy"
                Me.DisplayFormat.FormatString = "dd/MM/yy"
            Catch
            End Try

            EndUpdate()

        End Sub

#End Region

        ''' <summary>
        ''' Uses the same remove-then-add pattern as the calc editor, so the name is registered
        ''' once, paired with the date view info and the date-edit image index.
        ''' </summary>
        Public Shared Sub RegisterWiCDateEdit()
            Dim ecinfo As EditorClassInfo = EditorRegistrationInfo.Default.Editors("WiCDateEdit")
            If ecinfo IsNot Nothing Then EditorRegistrationInfo.Default.Editors.Remove(ecinfo)

            EditorRegistrationInfo.Default.Editors.Add(New EditorClassInfo("WiCDateEdit", GetType(WiCDateEdit), _
                GetType(RepositoryItemWiCDateEdit), GetType(DevExpress.XtraEditors.ViewInfo.DateEditViewInfo), _
                New DevExpress.XtraEditors.Drawing.ButtonEditPainter(), True, _
                DevExpress.XtraEditors.Registrator.EditImageIndexes.DateEdit))
        End Sub

        Public Overrides ReadOnly Property EditorTypeName() As String
            Get
                Return "WiCDateEdit"
            End Get
        End Property

        ''' <summary>
        ''' After the base copy, the two custom fields are copied, and the null text and both format
        ''' strings are copied explicitly as well.
        ''' </summary>
        Public Overrides Sub Assign(ByVal item As RepositoryItem)
            BeginUpdate()
            Try
                MyBase.Assign(item)
                Dim Edit As RepositoryItemWiCDateEdit = CType(item, RepositoryItemWiCDateEdit)
                If Edit Is Nothing Then
                    Return
                End If

                blnHighLightText = Edit.blnHighLightText
                blnTouchScreenKeyboard = Edit.blnTouchScreenKeyboard

                Me.NullText = Edit.NullText
                Me.EditFormat.FormatString = Edit.EditFormat.FormatString
                Me.DisplayFormat.FormatString = Edit.DisplayFormat.FormatString
            Finally
                EndUpdate()
            End Try
        End Sub

#Region "Properties"

        <System.ComponentModel.Category("Windows Control"), _
        System.ComponentModel.Browsable(True), _
        System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All), _
        System.ComponentModel.Description("Seleccionar el texto al recibir el foco")> _
        Public Property HighlightText() As Boolean
            Get
                Return blnHighLightText
            End Get
            Set(ByVal value As Boolean)
                ' Each setter notifies the owner, and the editor's PropertiesChanged handler then
                ' repaints.
                blnHighLightText = value
                OnPropertiesChanged()
            End Set
        End Property

        <System.ComponentModel.Category("Windows Control"), _
        System.ComponentModel.Browsable(True), _
        System.ComponentModel.Description("Comportamiento teclado de pantalla")> _
        Public Property TouchScreenKeyboard() As Boolean
            Get
                Return blnTouchScreenKeyboard
            End Get
            Set(ByVal value As Boolean)
                blnTouchScreenKeyboard = value
                OnPropertiesChanged()
            End Set
        End Property

#End Region

    End Class

    <System.ComponentModel.Designer(GetType(WiCDateEditDesigner))> _
    Public Class WiCDateEdit
        Inherits DevExpress.XtraEditors.DateEdit

        ''' <summary>
        ''' Stored and returned unchanged by the Control property.
        ''' </summary>
        Private oControl As System.Windows.Forms.Control

        Private components As System.ComponentModel.IContainer = Nothing

#Region "contructores"

        Shared Sub New()
            RepositoryItemWiCDateEdit.RegisterWiCDateEdit()
        End Sub

        Public Sub New()
            MyBase.New()
        End Sub

#End Region

#Region "propiedades"

        <System.ComponentModel.Category("Windows Control"), _
        System.ComponentModel.Browsable(True), _
        System.ComponentModel.Description("Tipo de Editor")> _
        Public Overrides ReadOnly Property EditorTypeName() As String
            Get
                Return "WiCDateEdit"
            End Get
        End Property

        <System.ComponentModel.Category("Windows Control"), _
        System.ComponentModel.Browsable(False), _
        System.ComponentModel.Description("Control")> _
        Public Property Control() As System.Windows.Forms.Control
            Get
                Return Me.oControl
            End Get
            Set(ByVal value As System.Windows.Forms.Control)
                Me.oControl = value
            End Set
        End Property

        <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Content)> _
        Public Shadows ReadOnly Property Properties() As RepositoryItemWiCDateEdit
            Get
                Return CType(MyBase.Properties, RepositoryItemWiCDateEdit)
            End Get
        End Property

#End Region

        ''' <summary>
        ''' Unlike the calc editor, no focus flags are kept here, so every later click toggles the
        ''' selection on its own.
        ''' </summary>
        Private Sub WiCDateEdit_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Enter
            If Me.Properties.HighlightText Then
                Me.SelectAll()
            Else
                Me.DeselectAll()
            End If
        End Sub

        ''' <summary>
        ''' Repaints so that changed formats or null text show at once.
        ''' </summary>
        Private Sub WiCDateEdit_PropertiesChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.PropertiesChanged
            Invalidate()
        End Sub

        ''' <summary>
        ''' bl decides whether the base click runs at the end. It is set for a button hit, a
        ''' cancelled dialog and every click outside touch mode.
        ''' </summary>
        Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
            Dim bl As Boolean = False

            If Me.Properties.TouchScreenKeyboard Then
                Dim pt As New Point(System.Windows.Forms.Control.MousePosition.X, System.Windows.Forms.Control.MousePosition.Y)
                pt = PointToClient(pt)

                ' The screen mouse position is converted to client coordinates before hit-testing.
                ' A hit on the button lets the base click open the calendar.
                Dim hi As EditHitInfo = ViewInfo.CalcHitInfo(pt)

                If hi.HitTest = EditHitTest.Button Then
                    bl = True
                Else
                    ' The dialog starts with the editor's current display text.
                    Dim tcNum As New TouchScreenKeyboard(Me.Text)
                    If tcNum.ShowDialog() = DialogResult.OK Then
                        Try
                            ' An exception while assigning the dialog's value is discarded, so the
                            ' previous date stays.
                            Me.EditValue = tcNum.txtBuffer.EditValue
                        Catch
                        End Try

                        If Me.Properties.HighlightText Then
                            Me.SelectAll()
                        Else
                            Me.DeselectAll()
                        End If

                        ' The dialog is disposed on both the OK and cancel paths.
                        tcNum.Dispose()
                    Else
                        bl = True
                        tcNum.Dispose()
                    End If
                End If
            Else
                bl = True
                ' This toggles the selection. With "05/03/24" fully selected after Enter (8 = 8),
                ' the first click clears it, and the next click selects all again.
                If Me.Properties.HighlightText Then
                    If Me.SelectionLength = Me.Text.Length Then
                        Me.DeselectAll()
                    Else
                        Me.SelectAll()
                    End If
                Else
                    Me.DeselectAll()
                End If
            End If

            If bl Then
                MyBase.OnClick(e)
            End If
        End Sub

        Protected Overrides Sub OnEditorKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnEditorKeyDown(e)
        End Sub
    End Class

    Friend Class WiCDateEditDesigner
        Inherits DevExpress.XtraEditors.Design.BaseEditDesigner

        Public Sub New()
        End Sub

        ''' <summary>
        ''' For a newly dropped editor, this clears the value, sets a DateTime mask and uses
        ''' four-digit years in place of the item's two-digit defaults.
        ''' </summary>
        Public Overrides Sub OnSetComponentDefaults()
            Dim lue As WiCDateEdit = CType(Component, WiCDateEdit)
            If lue.IsDesignMode Then
                lue.Properties.NullText = ""
                lue.EditValue = Nothing
                lue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.DateTime
                lue.Properties.EditFormat.FormatString = "dd/MM/yyyy"
                lue.Properties.DisplayFormat.FormatString = "dd/MM/yyyy"
            End If
        End Sub
    End Class

End Namespace
