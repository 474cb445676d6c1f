' DevExpress memo editor with input filtering, optional select-all on focus and click, and an
' on-screen keyboard. RepositoryItemWiCMemoEdit holds the settings and registers the
' editor/repository pair under the name "WiCMemoEdit". Both classes run that registration from
' their shared constructors, so whichever type is used first makes the pair known. WiCMemoEdit
' reads the settings through Properties: entering or clicking selects or clears the text, a click
' may open a modal numeric or alphabetic touch-screen form whose result becomes EditValue, and
' OnEditValueChanging rejects or re-cases each new value before the base handling runs.
Imports System
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.Registrator
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Design
Imports System.ComponentModel.Design

Imports TelviZa.Win.Forms

Namespace Controls
    ''' <summary>
    ''' Settings object for WiCMemoEdit. InitProperties sets the defaults, and Assign copies the
    ''' custom settings together with CharacterCasing from another item of this type.
    ''' </summary>
    Public Class RepositoryItemWiCMemoEdit
        Inherits RepositoryItemMemoEdit

        ' DEFINICION DE PROPIEDADES
        Private blnHighLightText As Boolean
        Private blnTouchScreenKeyboard As Boolean
        ''' <summary>
        ''' Decides which characters OnEditValueChanging lets through; defaults to All.
        ''' </summary>
        Private enmCharactersAllowed As TelviZa.Win.Controls.CharactersAllowed
        Private blnActivarMayusculas As Boolean = False

        ''' <summary>
        ''' Runs before this type is first used, so the editor is registered even when only the
        ''' repository item is created.
        ''' </summary>
        Shared Sub New()
            RegisterWiCMemoEdit()
        End Sub

        'Constructor
        Public Sub New()
            MyBase.new()
            InitProperties()
        End Sub

        Public Shared Sub RegisterWiCMemoEdit()

            ' Any entry already registered under this name is removed first, so running the
            ' registration again never leaves two "WiCMemoEdit" entries.
            Dim editor As EditorClassInfo = EditorRegistrationInfo.Default.Editors("WiCMemoEdit")
            If Not editor Is Nothing Then EditorRegistrationInfo.Default.Editors.Remove(editor)

            ' Pairs the editor class with this repository item and with the stock memo view info
            ' and painter. The name must match EditorTypeName in both classes.
            EditorRegistrationInfo.Default.Editors.Add(New EditorClassInfo("WiCMemoEdit", _
                GetType(WiCMemoEdit), _
                GetType(RepositoryItemWiCMemoEdit), _
                GetType(DevExpress.XtraEditors.ViewInfo.MemoEditViewInfo), _
                New DevExpress.XtraEditors.Drawing.MemoEditPainter, _
                True, _
                EditImageIndexes.MemoEdit))

        End Sub

        ''-----------------------------------------------------
        'Metodo override que nos indica el tipo del repositorio
        ''-----------------------------------------------------
        Public Overrides ReadOnly Property EditorTypeName() As String
            Get
                ' Must equal the name used in RegisterWiCMemoEdit and in
                ' WiCMemoEdit.EditorTypeName.
                Return "WiCMemoEdit"
            End Get
        End Property

        ''-----------------------------------------------
        'Metodo que nos permite asignar un repositorio a outro
        ''-----------------------------------------------
        Public Overrides Sub Assign(ByVal item As DevExpress.XtraEditors.Repository.RepositoryItem)

            ' BeginUpdate/EndUpdate batch the copies into one update, and the Finally runs
            ' EndUpdate even on the early Return below.
            BeginUpdate()
            Try
                MyBase.Assign(item)
                Dim source As RepositoryItemWiCMemoEdit = TryCast(item, RepositoryItemWiCMemoEdit)
                ' When the source is any other kind of repository item, only the settings handled
                ' by the base Assign are copied.
                If source Is Nothing Then Return
                blnHighLightText = source.blnHighLightText
                blnTouchScreenKeyboard = source.blnTouchScreenKeyboard
                enmCharactersAllowed = source.enmCharactersAllowed
                CharacterCasing = source.CharacterCasing
                ActivarMayusculas = source.ActivarMayusculas


            Finally
                EndUpdate()
            End Try
        End Sub

        ''-----------------------------------------------------
        'Procedimiento encargado de inicializar las propiedades del control
        ''-----------------------------------------------------
        Private Sub InitProperties()
            ' Defaults: highlight on, touch keyboard off, all characters allowed, normal casing,
            ' keyboard not started in upper case. OnPropertiesChanged is raised once, after the
            ' batch ends.
            BeginUpdate()
            With Me
                blnHighLightText = True
                blnTouchScreenKeyboard = False
                enmCharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.All
                CharacterCasing = CharacterCasing.Normal
                ActivarMayusculas = False
            End With
            EndUpdate()
            OnPropertiesChanged()
        End Sub

#Region " PROPIEDADES COMPUESTAS WiCTextBoxEdit"
        ''-----------------------------------------------------
        'Propiedad HighLightText
        ''-----------------------------------------------------
        <Browsable(True), _
         RefreshProperties(RefreshProperties.All), _
         Category("Windows Control"), _
         Description("Seleccionar el texto al recibir el foco")> _
        Public Property HighlightText() As Boolean
            Get
                Return blnHighLightText
            End Get
            Set(ByVal Value As Boolean)

                blnHighLightText = Value
                ' Each setter raises OnPropertiesChanged so that editors using this item pick up
                ' the new value.
                OnPropertiesChanged()

            End Set
        End Property

        ''-----------------------------------------------------
        'Propiedad TipoEntrada
        ''-----------------------------------------------------
        <Browsable(True), _
         Category("Windows Control"), _
         RefreshProperties(RefreshProperties.All), _
         Description("Caracteres Permitidos")> _
        Public Property CharactersAllowed() As CharactersAllowed
            Get
                Return enmCharactersAllowed
            End Get
            Set(ByVal Value As CharactersAllowed)
                enmCharactersAllowed = Value
                OnPropertiesChanged()
            End Set
        End Property

        ''-----------------------------------------------------
        'Propiedad TouchScreenKeyboard
        ''-----------------------------------------------------
        <Browsable(True), _
        Category("Windows Control"), _
         RefreshProperties(RefreshProperties.All), _
         Description("Comportamiento teclado de pantalla")> _
        Public Property TouchScreenKeyboard() As Boolean
            Get
                Return blnTouchScreenKeyboard
            End Get
            Set(ByVal Value As Boolean)
                blnTouchScreenKeyboard = Value
                OnPropertiesChanged()

            End Set

        End Property

        ''-----------------------------------------------------
        'Propiedad ActivarMayusculas
        ''-----------------------------------------------------
        <Browsable(True), _
         Description("Comportamiento teclado de pantalla"), _
         Category("Windows Control"), _
         RefreshProperties(RefreshProperties.All)> _
        Public Property ActivarMayusculas() As Boolean
            Get
                Return blnActivarMayusculas
            End Get
            Set(ByVal Value As Boolean)
                blnActivarMayusculas = Value
                OnPropertiesChanged()

            End Set

        End Property

#End Region

#Region "PROPIEDADES COMPUESTAS WiCMemoEdit"
        ''-----------------------------------------------------
        'Propiedad CharacterCasing
        ''-----------------------------------------------------
        <Browsable(True), _
        RefreshProperties(RefreshProperties.All)> _
        Public Overrides Property CharacterCasing() As System.Windows.Forms.CharacterCasing
            Get
                Return MyBase.CharacterCasing
            End Get
            Set(ByVal Value As System.Windows.Forms.CharacterCasing)

                ' Passes straight through to the base property; Assign still copies it explicitly.
                MyBase.CharacterCasing = Value

            End Set
        End Property
#End Region

    End Class

    ''' <summary>
    ''' WiCMemoEditDesigner supplies this editor's design-time behaviour.
    ''' </summary>
    <System.ComponentModel.Designer(GetType(WiCMemoEditDesigner))> _
    Public Class WiCMemoEdit
        Inherits MemoEdit

#Region "DECLARACION DE VARIABLES"
        'Declaración de variables
        Private oControl As System.Windows.Forms.Control
#End Region

        ''' <summary>
        ''' Same registration as the repository item's shared constructor, so using either type
        ''' first registers both.
        ''' </summary>
        Shared Sub New()
            RepositoryItemWiCMemoEdit.RegisterWiCMemoEdit()
        End Sub
#Region "CONTRUCTORES"
        Public Sub New()
            MyBase.New()
        End Sub

        'Required by the Windows Form Designer
        Private components As System.ComponentModel.IContainer
#End Region

#Region "EVENTOS CONTROLES"
        Private Sub WiCMemoEdit_Enter(ByVal sender As Object, _
                                        ByVal e As System.EventArgs) _
                                        Handles MyBase.Enter
            ' On entry the whole text is selected when HighlightText is on; otherwise any
            ' selection is cleared.
            If Me.Properties.HighlightText Then
                Me.SelectAll()
            Else
                Me.DeselectAll()
            End If

        End Sub
#End Region

#Region "EVENTOS"
        ''-----------------------------------------------------
        'Procedimiento encargado de mostrar el teclado de la pantalla 
        ''-----------------------------------------------------
        Protected Overrides Sub OnClick(ByVal e As System.EventArgs)


            MyBase.OnClick(e)

            ' Base click handling runs first; the touch-screen setting then decides whether a
            ' modal keyboard form opens.
            If Me.Properties.TouchScreenKeyboard Then
                ' Digits opens the numeric pad seeded with the current text as a Double. Empty
                ' text gives 0.0; any other text is converted with CType and must be a valid
                ' number.
                If Me.Properties.CharactersAllowed = CharactersAllowed.Digits Then
                    'Mostramos el formulario de Digitos

                    Dim TouchScreenKeyboard As New TelviZa.Win.Forms.TouchScreenNumeric(If(String.IsNullOrEmpty(Me.Text), 0.0, CType(Me.Text, Double)))
                    ' The pad does not allow negative values.
                    TouchScreenKeyboard.AllowNegatives = False
                    TouchScreenKeyboard.ShowDialog()
                    If TouchScreenKeyboard.DialogResult = DialogResult.OK Then

                        ' The Buffer from the form is written to EditValue inside the
                        ' internal-text-change and accept-edit-value brackets, which are closed in
                        ' reverse order of opening.
                        Me.BeginInternalTextChange()
                        Me.BeginAcceptEditValue()
                        Me.EditValue = TouchScreenKeyboard.Buffer
                        Me.EndAcceptEditValue()
                        Me.EndInternalTextChange()

                        ' The value was just replaced, so the HighlightText rule is applied again.
                        If Me.Properties.HighlightText Then
                            Me.SelectAll()
                        Else
                            Me.DeselectAll()
                        End If

                    End If
                    ' Forms shown with ShowDialog are not disposed when they close, so the form is
                    ' disposed here whatever button closed it.
                    TouchScreenKeyboard.Dispose()
                Else
                    'Mostramos el teclado de la pantalla
                    Dim TouchScreenKeyboard As New TelviZa.Win.Forms.TouchScreenKeyboard(Me.Text)

                    ' ActivarMayusculas makes the keyboard open in its Mayusculas state.
                    If Properties.ActivarMayusculas Then
                        TouchScreenKeyboard.enmEstadoTeclado = TelviZa.Win.Forms.TouchScreenKeyboard.TouchScreenKeyboardEstados.Mayusculas
                    End If
                    TouchScreenKeyboard.ShowDialog()
                    If TouchScreenKeyboard.DialogResult = DialogResult.OK Then

                        Me.BeginInternalTextChange()
                        Me.BeginAcceptEditValue()
                        Me.EditValue = TouchScreenKeyboard.Buffer
                        Me.EndAcceptEditValue()
                        Me.EndInternalTextChange()

                        If Me.Properties.HighlightText Then
                            Me.SelectAll()
                        Else
                            Me.DeselectAll()
                        End If

                    End If
                    TouchScreenKeyboard.Dispose()
                End If
            Else

                ' Without the touch keyboard, a click only applies the HighlightText rule.
                If Me.Properties.HighlightText Then
                    Me.SelectAll()
                Else
                    Me.DeselectAll()
                End If

            End If
        End Sub

        Protected Overrides Sub OnEditValueChanging(ByVal e As DevExpress.XtraEditors.Controls.ChangingEventArgs)
            'Comprobamos que el caracter leido sea el necesario
            Dim oCaracter As Char
            Dim blnSigue As Boolean = True

            ' Nothing and DBNull both become Nothing; any other value is converted to String.
            Dim strNewValue As String = IIf(e.NewValue Is Nothing Or e.NewValue Is System.DBNull.Value, Nothing, e.NewValue)

            Dim strOldValue As String = IIf(e.OldValue Is Nothing Or e.OldValue Is System.DBNull.Value, Nothing, e.OldValue)

            ' A Nothing value skips all filtering and goes straight to the base handler.
            If strNewValue IsNot Nothing Then
                If blnSigue Then
                    Select Case Me.Properties.CharactersAllowed
                        ' All: no character is rejected; only CharacterCasing Upper or Lower
                        ' rewrites the value, so "abc" becomes "ABC" under Upper.
                        Case CharactersAllowed.All
                            If MyBase.Properties.CharacterCasing = CharacterCasing.Upper Then
                                e.NewValue = strNewValue.ToUpper
                            End If
                            If MyBase.Properties.CharacterCasing = CharacterCasing.Lower Then
                                e.NewValue = strNewValue.ToLower
                            End If
                        ' Letters: any non-letter cancels the change. Spaces and line breaks count
                        ' as non-letters, so "ab c", or any text with a second line, is rejected.
                        ' The loop does not stop at the first failure.
                        Case CharactersAllowed.Letters
                            For Each oCaracter In strNewValue
                                If Char.IsLetter(oCaracter) = False Then
                                    e.Cancel = True
                                    blnSigue = False
                                End If
                            Next
                            If blnSigue Then
                                If MyBase.Properties.CharacterCasing = CharacterCasing.Upper Then
                                    e.NewValue = strNewValue.ToUpper
                                End If
                                If MyBase.Properties.CharacterCasing = CharacterCasing.Lower Then
                                    e.NewValue = strNewValue.ToLower
                                End If
                            End If
                        ' Digits: any non-digit cancels the change, e.g. "12a", and casing is not
                        ' applied in this case.
                        Case CharactersAllowed.Digits
                            For Each oCaracter In strNewValue
                                If Char.IsDigit(oCaracter) = False Then
                                    e.Cancel = True
                                    blnSigue = False
                                End If
                            Next
                        ' Letters or digits: "ab1" passes but "ab-1" is cancelled; values that
                        ' pass are then re-cased as for Letters.
                        Case CharactersAllowed.LettersOrDigits
                            For Each oCaracter In strNewValue
                                If Char.IsLetterOrDigit(oCaracter) = False Then
                                    e.Cancel = True
                                    blnSigue = False
                                End If
                            Next
                            If blnSigue Then
                                If MyBase.Properties.CharacterCasing = CharacterCasing.Upper Then
                                    e.NewValue = strNewValue.ToUpper
                                End If
                                If MyBase.Properties.CharacterCasing = CharacterCasing.Lower Then
                                    e.NewValue = strNewValue.ToLower
                                End If
                            End If
                    End Select
                End If
            End If

            ' The base handler runs even when e.Cancel was set above.
            MyBase.OnEditValueChanging(e)
        End Sub

#End Region

#Region "PROPIEDADES CONTROLES"
        ''-----------------------------------------------------
        'Propiedad EditorTypeName
        ''-----------------------------------------------------
        <Browsable(True), _
         Category("Windows Control"), _
         Description("Tipo de Editor")> _
        Public Overrides ReadOnly Property EditorTypeName() As String
            Get
                Return "WiCMemoEdit"
            End Get
        End Property

        ''-----------------------------------------------------
        'Propiedad Control
        ''-----------------------------------------------------
        <Browsable(False), _
        Category("Windows Control"), _
        Description("Control")> _
        Public Property Control() As System.Windows.Forms.Control
            Get
                Return oControl
            End Get
            Set(ByVal Value As System.Windows.Forms.Control)
                oControl = Value
            End Set
        End Property

        ''-----------------------------------------------------
        'Propiedad Properties
        ''-----------------------------------------------------
        <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
        Public Shadows ReadOnly Property Properties() As RepositoryItemWiCMemoEdit
            Get
                ' The cast succeeds only when the base properties object is a
                ' RepositoryItemWiCMemoEdit; the registration pairs that type with this editor
                ' under the EditorTypeName string.
                Return CType(MyBase.Properties, RepositoryItemWiCMemoEdit)
            End Get
        End Property
#End Region


    End Class

    ''' <summary>
    ''' Design-time designer attached to WiCMemoEdit through its Designer attribute.
    ''' </summary>
    Friend Class WiCMemoEditDesigner
        Inherits BaseEditDesigner

        Public Sub New()

        End Sub


        ''-----------------------------------------------------
        'Metodo que nos establece a los controles sus valores por defecto
        ''-----------------------------------------------------
        Public Overrides Sub OnSetComponentDefaults()

            Dim oWiCMemoEdit As WiCMemoEdit = CType(Component, WiCMemoEdit)

            If oWiCMemoEdit.IsDesignMode Then
                With oWiCMemoEdit


                End With
            End If

        End Sub

    End Class

End Namespace
