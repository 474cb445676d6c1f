' Text editor built on the DevExpress TextEdit. It filters proposed values by character class and
' applies upper or lower casing. It also selects or deselects its text on click and on focus, and
' on click it can open an on-screen keyboard form. Its settings live in RepositoryItemWiCTextEdit,
' which both shared constructors register under the name "WiCTextEdit" together with the editor
' type. OnEditValueChanging reads those settings to cancel or rewrite each proposed value before
' the base raises the event, and WiCTextEditDesigner is attached as its design-time designer.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Drawing
Imports DevExpress.XtraEditors.Registrator
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.ViewInfo
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Runtime.InteropServices

Namespace Controls

#Region "Control"

<Designer(GetType(WiCTextEditDesigner))> _
Public Class WiCTextEdit : Inherits DevExpress.XtraEditors.TextEdit
    Private oControl As Control
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Runs once, before the first WiCTextEdit is created, so the "WiCTextEdit" registration is in
    ''' place for every instance.
    ''' </summary>
    Shared Sub New()
        RepositoryItemWiCTextEdit.RegisterWiCTextEdit()
    End Sub

    Public Sub New()
        MyBase.New()
    End Sub

#Region "Comportamiento"

    Protected Overrides Sub OnClick(ByVal e As EventArgs)
        MyBase.OnClick(e)
        If Properties.TouchScreenKeyboard = True Then
            ' A digits-only editor gets the numeric pad; every other CharactersAllowed value gets
            ' the full keyboard.
            If Properties.CharactersAllowed = CharactersAllowed.Digits Then
                ' The pad starts from the current text converted to a Double, or from 0 when the
                ' text is empty.
                Dim frmTouchScreenNumeric As New Forms.TouchScreenNumeric(If(String.IsNullOrEmpty(Text), 0, CDbl(Text)))
                frmTouchScreenNumeric.AllowNegatives = False
                frmTouchScreenNumeric.PasswordChar = Properties.PasswordChar
                ' ShowDialog blocks until the form closes; only an OK result changes the value, so
                ' cancelling leaves the text as it was.
                frmTouchScreenNumeric.ShowDialog()
                If frmTouchScreenNumeric.DialogResult = Windows.Forms.DialogResult.OK Then
                    ' The Begin calls are closed in reverse order by the End calls after EditValue
                    ' is set; each pair must stay balanced.
                    Me.BeginInternalTextChange()
                    Me.BeginAcceptEditValue()
                    Me.EditValue = frmTouchScreenNumeric.Buffer
                    Me.EndAcceptEditValue()
                    Me.EndInternalTextChange()
                    If Properties.HighlightText = True Then
                        Me.SelectAll()
                    Else
                        Me.DeselectAll()
                    End If
                End If
                ' A form shown with ShowDialog is not disposed when it closes, so it is disposed
                ' here whatever the dialog result.
                frmTouchScreenNumeric.Dispose()
            Else
                Dim frmTouchScreenKeyboard As New Forms.TouchScreenKeyboard(Text)
                frmTouchScreenKeyboard.PasswordChar = Properties.PasswordChar
                ' Gives the keyboard's buffer the same length limit as this editor.
                frmTouchScreenKeyboard.txtBuffer.Properties.MaxLength = Properties.MaxLength
                If Properties.ActivarMayusculas = True Then
                    ' With ActivarMayusculas on, the keyboard opens in its Mayusculas state;
                    ' otherwise it keeps its own initial state.
                    frmTouchScreenKeyboard.enmEstadoTeclado = Forms.TouchScreenKeyboard.TouchScreenKeyboardEstados.Mayusculas
                End If
                frmTouchScreenKeyboard.ShowDialog()
                If frmTouchScreenKeyboard.DialogResult = Windows.Forms.DialogResult.OK Then
                    Me.BeginInternalTextChange()
                    Me.BeginAcceptEditValue()
                    Me.EditValue = frmTouchScreenKeyboard.Buffer
                    Me.EndAcceptEditValue()
                    Me.EndInternalTextChange()
                    If Properties.HighlightText = True Then
                        Me.SelectAll()
                    Else
                        Me.DeselectAll()
                    End If
                End If
                frmTouchScreenKeyboard.Dispose()
            End If
        Else 'Sin Teclado de Pantalla
            If Properties.HighlightText = True Then
                Me.SelectAll()
            Else
                Me.DeselectAll()
            End If
        End If
    End Sub

    ' Los valores se controlan en este evento
    ' It is far easier to deal with input checking in EditValueChanging
    Protected Overrides Sub OnEditValueChanging(ByVal e As DevExpress.XtraEditors.Controls.ChangingEventArgs)
        Dim blnAllowed As Boolean = True
        Dim newVal As String
        ' Or evaluates both tests; Nothing and DBNull both become a Nothing string, which skips
        ' every check below, so clearing the value passes them.
        If e.NewValue Is Nothing Or e.NewValue Is DBNull.Value Then
            newVal = Nothing
        Else
            newVal = CStr(e.NewValue)
        End If
        Dim oldVal As String
        If e.OldValue Is Nothing Or e.OldValue Is DBNull.Value Then
            oldVal = Nothing
        Else
            oldVal = CStr(e.OldValue)
        End If
        If Not newVal Is Nothing Then
            'Comprobando Espacios
            If Properties.AllowSpaces = False Then
                ' Only the plain space character is tested, so tabs and other whitespace are not
                ' rejected here. For example, "a b" is cancelled when AllowSpaces is False.
                If newVal.IndexOf(" ") > -1 Then
                    e.Cancel = True
                    blnAllowed = False
                End If
            End If
            ' A value already rejected for spaces skips the character-class checks.
            If blnAllowed = True Then
                'Comprobando valores aceptados
                Dim character As Char
                Select Case Properties.CharactersAllowed
                    Case CharactersAllowed.All

                        ' Casing is applied by replacing e.NewValue with the upper- or lower-cased
                        ' string, so the editor stores the converted text.
                        If Me.Properties.CharacterCasing = CharacterCasing.Upper Then
                            e.NewValue = newVal.ToUpper()
                        End If

                        If Me.Properties.CharacterCasing = CharacterCasing.Lower Then
                            e.NewValue = newVal.ToLower()
                        End If

                    Case CharactersAllowed.Letters
                        'Bucle for para que compruebe las letras
                        For Each character In newVal
                            If Not (Char.IsLetter(character)) Then
                                e.Cancel = True
                                blnAllowed = False
                            End If
                        Next
                        If blnAllowed = True Then
                            If Me.Properties.CharacterCasing = CharacterCasing.Upper Then
                                e.NewValue = newVal.ToUpper()
                            End If

                            If Me.Properties.CharacterCasing = CharacterCasing.Lower Then
                                e.NewValue = newVal.ToLower()
                            End If
                        End If
                    Case CharactersAllowed.Digits
                        'Bucle for para que compruebe los digitos
                        For Each character In newVal
                            If Not (Char.IsDigit(character)) Then
                                e.Cancel = True
                                blnAllowed = False
                            End If
                        Next
                    Case CharactersAllowed.LettersOrDigits
                        'Bucle for para que compruebe letras y numeros
                        Dim Caracter As Char
                        ' An empty string passes this loop, like the letter and digit loops,
                        ' because it has no characters to test.
                        For Each Caracter In newVal
                            If Not (Char.IsLetterOrDigit(Caracter)) Then
                                e.Cancel = True
                                blnAllowed = False
                            End If
                        Next
                        If blnAllowed = True Then
                            If Me.Properties.CharacterCasing = CharacterCasing.Upper Then
                                e.NewValue = newVal.ToUpper()
                            End If

                            If Me.Properties.CharacterCasing = CharacterCasing.Lower Then
                                e.NewValue = newVal.ToLower()
                            End If
                        End If
                End Select
            End If
        End If
        ' The base is called even after a cancel, so EditValueChanging subscribers still get the
        ' event, with Cancel already True and NewValue possibly re-cased.
        MyBase.OnEditValueChanging(e)
    End Sub
#End Region

#Region "Propiedades"

    <Description("Tipo de Editor"), Browsable(True), Category("Windows Control")> _
    Public Overrides ReadOnly Property EditorTypeName() As String
        Get
            ' Matches the name used in RegisterWiCTextEdit, which ties this editor to its
            ' registered repository item type.
            Return "WiCTextEdit"
        End Get
    End Property

    <Category("Windows Control"), Browsable(False), Description("Control")> _
    Public Property Control() As Control
        Get
            Return oControl
        End Get
        Set(ByVal Value As Control)
            oControl = Value
        End Set
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
    Shadows ReadOnly Property Properties() As RepositoryItemWiCTextEdit
        Get
            ' The cast relies on the registration pairing WiCTextEdit with
            ' RepositoryItemWiCTextEdit.
            Return CType(MyBase.Properties, RepositoryItemWiCTextEdit)
        End Get
    End Property
#End Region

#Region "Metodos"

    ''' <summary>
    ''' Applies the same HighlightText rule as a click each time the editor receives focus.
    ''' </summary>
    Private Sub WiCTextEdit_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Enter
        If Properties.HighlightText = True Then
            Me.SelectAll()
        Else
            Me.DeselectAll()
        End If
    End Sub

#End Region

End Class

#End Region

#Region "Diseño"

''' <summary>
''' Designer named by the Designer attribute on WiCTextEdit.
''' </summary>
Class WiCTextEditDesigner
    Inherits DevExpress.XtraEditors.Design.BaseEditDesigner

#Region "Propiedades Protegidas"

    Public Sub New()
    End Sub

#End Region

#Region "Comportamiento"
    Public Overrides Sub OnSetComponentDefaults()
        'Establece las propiedades automáticamente cuando se arrastra un control al Form
        Dim control As WiCTextEdit = Component
        If control.IsDesignMode Then
            With control
            End With
        End If
    End Sub

#End Region

End Class
#End Region

#Region "Repositorio"

Public Class RepositoryItemWiCTextEdit : Inherits DevExpress.XtraEditors.Repository.RepositoryItemTextEdit

#Region "Propiedades Privadas"

    ''' <summary>
    ''' Defaults come from InitProperties: highlight on, touch keyboard off, spaces not allowed, all
    ''' characters allowed and normal casing.
    ''' </summary>
    Private blnHighLightText As Boolean
    Private blnTouchScreenKeyboard As Boolean
    Private blnAllowSpaces As Boolean = False
    Private enmCharactersAllowed As CharactersAllowed
    Private blnActivarMayusculas As Boolean = False
#End Region

#Region "Comportamiento"

    Shared Sub New()
        RegisterWiCTextEdit()
    End Sub

    Public Sub New()
        InitProperties()
    End Sub

    Public Shared Sub RegisterWiCTextEdit()
        ' Any earlier entry under the same name is removed first, so calling this from both shared
        ' constructors leaves a single registration.
        Dim editor As EditorClassInfo = EditorRegistrationInfo.Default.Editors("WiCTextEdit")
        If editor IsNot Nothing Then
            EditorRegistrationInfo.Default.Editors.Remove(editor)
        End If
        EditorRegistrationInfo.Default.Editors.Add(New EditorClassInfo( _
           "WiCTextEdit", _
           GetType(WiCTextEdit), _
           GetType(RepositoryItemWiCTextEdit), _
           GetType(ViewInfo.TextEditViewInfo), _
           New TextEditPainter, _
           True, _
           EditImageIndexes.TextEdit))
    End Sub

    Public Overrides ReadOnly Property EditorTypeName() As String ' read the editor's type name from code
        Get
            Return "WiCTextEdit"
        End Get
    End Property

    Public Overrides Sub Assign(ByVal item As RepositoryItem)
        ' BeginUpdate and EndUpdate batch the change; the Finally runs EndUpdate even on the early
        ' Return or on an exception.
        BeginUpdate()
        Try
            MyBase.Assign(item)
            ' item must be a RepositoryItemWiCTextEdit or Nothing: any other type makes CType
            ' throw, and Nothing returns after the base copy with this item's own fields
            ' unchanged.
            Dim source As RepositoryItemWiCTextEdit = CType(item, RepositoryItemWiCTextEdit)
            If source Is Nothing Then Return

            ' Most fields are copied directly, without their setters' OnPropertiesChanged calls.
            blnHighLightText = source.blnHighLightText
            blnTouchScreenKeyboard = source.blnTouchScreenKeyboard
            blnAllowSpaces = source.blnAllowSpaces
            enmCharactersAllowed = source.enmCharactersAllowed
            Me.CharacterCasing = source.CharacterCasing
            Me.ActivarMayusculas = source.ActivarMayusculas
        Finally
            EndUpdate()
        End Try
    End Sub

    Private Sub InitProperties()
        BeginUpdate()
        With Me
            .blnAllowSpaces = False
            .blnHighLightText = True
            .blnTouchScreenKeyboard = False
            .enmCharactersAllowed = CharactersAllowed.All
            .CharacterCasing = CharacterCasing.Normal
            .ActivarMayusculas = False
        End With
        EndUpdate()
        ' Raised once more after the batch closes, so listeners are told about the defaults.
        OnPropertiesChanged()
    End Sub

#End Region

#Region "Propiedades"

    ''' <summary>
    ''' RefreshProperties.All makes the property grid re-read every property after this one changes.
    ''' </summary>
    <Category("Windows Control"), Browsable(True), Description("Seleccionar el texto al recibir el foco")> _
    <RefreshProperties(RefreshProperties.All)> Public Property HighlightText() As Boolean
        Get
            Return blnHighLightText
        End Get
        Set(ByVal Value As Boolean)
            blnHighLightText = Value
            OnPropertiesChanged()
        End Set
    End Property

    <Category("Windows Control"), Browsable(True), Description("Caracteres Permitidos")> _
    <RefreshProperties(RefreshProperties.All)> Public Property CharactersAllowed() As CharactersAllowed
        Get
            Return enmCharactersAllowed
        End Get
        Set(ByVal Value As CharactersAllowed)
            enmCharactersAllowed = Value
            OnPropertiesChanged()
        End Set
    End Property

    <Category("Windows Control"), Browsable(True), Description("Comportamiento teclado de pantalla")> _
    <RefreshProperties(RefreshProperties.All)> Public Property TouchScreenKeyboard() As Boolean
        Get
            Return blnTouchScreenKeyboard
        End Get
        Set(ByVal Value As Boolean)
            blnTouchScreenKeyboard = Value
            OnPropertiesChanged()
        End Set
    End Property

    ''' <summary>
    ''' Read by WiCTextEdit.OnClick to open the full keyboard in its Mayusculas state.
    ''' </summary>
    <Category("Windows Control"), Browsable(True), Description("Comportamiento teclado de pantalla")> _
    <RefreshProperties(RefreshProperties.All)> Public Property ActivarMayusculas() As Boolean
        Get
            Return blnActivarMayusculas
        End Get
        Set(ByVal Value As Boolean)
            blnActivarMayusculas = Value
            OnPropertiesChanged()
        End Set
    End Property

    <Description("Permitidos espacios en blanco en el control"), Category("Windows Control"), Browsable(True)> _
    Public Property AllowSpaces() As Boolean
        Get
            Return blnAllowSpaces
        End Get
        Set(ByVal Value As Boolean)
            blnAllowSpaces = Value
            OnPropertiesChanged()
        End Set
    End Property

    ''' <summary>
    ''' Forwards to the base unchanged and adds only the Browsable and RefreshProperties attributes.
    ''' </summary>
    <Browsable(True), RefreshProperties(RefreshProperties.All)> Overrides Property CharacterCasing() As System.Windows.Forms.CharacterCasing
        Get
            Return MyBase.CharacterCasing
        End Get
        Set(ByVal Value As System.Windows.Forms.CharacterCasing)
            MyBase.CharacterCasing = Value
        End Set
    End Property

    ''' <summary>
    ''' Also passed to the touch keyboard's buffer by WiCTextEdit.OnClick.
    ''' </summary>
    <Category("Windows Control"), Browsable(True), Description("Maximo carecteres"), RefreshProperties(RefreshProperties.All)> Public Overrides Property MaxLength() As Integer
        Get
            Return MyBase.MaxLength
        End Get
        Set(ByVal Value As Integer)
            MyBase.MaxLength = Value
        End Set
    End Property
#End Region

End Class

#End Region

End Namespace
