' Extends the DevExpress ButtonEdit editor with input filtering, text selection on focus and an
' optional on-screen keyboard. RepositoryItemWiCButtonEdit holds the settings and registers the
' editor name "WiCButtonEdit" with the DevExpress editor registry. WiCButtonEdit reads those
' settings through its typed Properties. Both shared constructors call the same registration, so
' whichever type is touched first registers the pair. At run time, OnEnter and OnClick select or
' deselect the text. With the touch keyboard on, OnClick edits the value in a TouchScreenKeyboard
' dialog. OnEditValueChanging accepts or cancels each proposed value against the space and
' character-class rules and applies the letter casing.
Namespace Controls

#Region "RespositoryItem"



''' <summary>
''' Settings object for the editor; DevExpress copies these between items through Assign, so each
''' new setting field must also be copied there.
''' </summary>
Public Class RepositoryItemWiCButtonEdit
    Inherits DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit

#Region "Variables"
    Dim blnHighLightText As Boolean
    Dim blnTouchScreenKeyboard As Boolean
    ''' <summary>
    ''' This initializer is overwritten with the same value by InitProperties, which the constructor
    ''' calls.
    ''' </summary>
    Dim blnAllowSpaces As Boolean = False
    Dim enmCharactersAllowed As CharactersAllowed
#End Region

    ''' <summary>
    ''' Runs the registration before the first repository item is created, so the registry already
    ''' knows the editor name.
    ''' </summary>
    Shared Sub New()
        RegisterWiCButtonEdit()
    End Sub

    Public Sub New()
        MyBase.New()
        Me.InitProperties()

    End Sub

    'Registro obligatorio del control personalizado
    Shared Sub RegisterWiCButtonEdit()
        ' Looks up any existing entry with the same name and removes it before adding. Because of
        ' this, running the registration from both shared constructors still leaves a single
        ' entry.
        Dim editorInfo As DevExpress.XtraEditors.Registrator.EditorClassInfo
        editorInfo = DevExpress.XtraEditors.Registrator.EditorRegistrationInfo.Default.Editors("WiCButtonEdit")
        If editorInfo IsNot Nothing Then
            DevExpress.XtraEditors.Registrator.EditorRegistrationInfo.Default.Editors.Remove(editorInfo)
        End If

        ' Ties the name to the editor control, this repository item type, the ButtonEdit view-info
        ' class and a ButtonEdit painter, so the editor draws and measures like a standard
        ' ButtonEdit.
        DevExpress.XtraEditors.Registrator.EditorRegistrationInfo.Default.Editors.Add(New DevExpress.XtraEditors.Registrator.EditorClassInfo("WiCButtonEdit", _
                                                           GetType(WiCButtonEdit), _
                                                           GetType(RepositoryItemWiCButtonEdit), _
                                                           GetType(DevExpress.XtraEditors.ViewInfo.ButtonEditViewInfo), _
                                                           New DevExpress.XtraEditors.Drawing.ButtonEditPainter(), _
                                                           True, _
                                                           DevExpress.XtraEditors.Registrator.EditImageIndexes.ButtonEdit))

    End Sub

    ''' <summary>
    ''' Must return the same string used in the registration and in WiCButtonEdit.EditorTypeName; if
    ''' one of the three changes, the others must change with it.
    ''' </summary>
    Public Overrides ReadOnly Property EditorTypeName() As String
        Get
            Return "WiCButtonEdit"
        End Get
    End Property



    ''' <summary>
    ''' BeginUpdate and EndUpdate sit around Try/Finally, so the update count is balanced even if
    ''' the base Assign throws. It also stays balanced on the early Return taken when item is not a
    ''' RepositoryItemWiCButtonEdit. In that case only the base properties are copied.
    ''' </summary>
    Public Overrides Sub Assign(ByVal item As DevExpress.XtraEditors.Repository.RepositoryItem)
        BeginUpdate()
        Try
            MyBase.Assign(item)
            Dim source As RepositoryItemWiCButtonEdit = TryCast(item, RepositoryItemWiCButtonEdit)
            If source Is Nothing Then Return
            blnHighLightText = source.blnHighLightText
            blnTouchScreenKeyboard = source.blnTouchScreenKeyboard
            blnAllowSpaces = source.blnAllowSpaces
            enmCharactersAllowed = source.enmCharactersAllowed
            CharacterCasing = source.CharacterCasing
        Finally
            EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Sets the defaults inside an update block. It then calls OnPropertiesChanged once after
    ''' EndUpdate, so listeners get a single notification instead of one per field.
    ''' </summary>
    Private Sub InitProperties()
        Me.BeginUpdate()
        With Me
            .blnAllowSpaces = False
            .blnHighLightText = True
            .blnTouchScreenKeyboard = False

            .enmCharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.All

            .CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
            'Si se asignan propiedad todas las propiedades serál heredadas por la clase derivada
        End With
        Me.EndUpdate()
        Me.OnPropertiesChanged()
    End Sub

    ''' <summary>
    ''' Like the other custom setters, it calls OnPropertiesChanged so the owning editor refreshes
    ''' after a designer or code change.
    ''' </summary>
    <System.ComponentModel.Category("Windows Control"), _
    System.ComponentModel.Browsable(True), _
    System.ComponentModel.Description("Seleccionar el texto al recibir el foco"), _
    System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All)> _
    Property HighlightText() As Boolean
        Get
            Return Me.blnHighLightText
        End Get
        Set(ByVal Value As Boolean)
            Me.blnHighLightText = Value
            Me.OnPropertiesChanged()
        End Set
    End Property

    ''' <summary>
    ''' Read by OnEditValueChanging to choose which character test applies to each proposed value.
    ''' </summary>
    <System.ComponentModel.Category("Windows Control"), _
    System.ComponentModel.Browsable(True), _
    System.ComponentModel.Description("Caracteres Permitidos"), _
    System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All)> _
    Public Property CharactersAllowed() As CharactersAllowed
        Get
            Return Me.enmCharactersAllowed
        End Get
        Set(ByVal Value As CharactersAllowed)
            Me.enmCharactersAllowed = Value
            Me.OnPropertiesChanged()
        End Set
    End Property

    <System.ComponentModel.Category("Windows Control"), _
    System.ComponentModel.Browsable(True), _
    System.ComponentModel.Description("Comportamiento teclado de pantalla"), _
    System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All)> _
    Property TouchScreenKeyboard() As Boolean
        Get
            Return Me.blnTouchScreenKeyboard
        End Get
        Set(ByVal Value As Boolean)
            Me.blnTouchScreenKeyboard = Value
            Me.OnPropertiesChanged()
        End Set
    End Property

    ''' <summary>
    ''' Only takes effect when CharactersAllowed is All; in the other modes a space already fails
    ''' the letter or digit test.
    ''' </summary>
    <System.ComponentModel.Category("Windows Control"), _
    System.ComponentModel.Browsable(True), _
    System.ComponentModel.Description("Permitidos espacios en blanco en el control")> _
    Property AllowSpaces() As Boolean
        Get
            Return Me.blnAllowSpaces
        End Get
        Set(ByVal Value As Boolean)
            Me.blnAllowSpaces = Value
            Me.OnPropertiesChanged()
        End Set
    End Property


    ''' <summary>
    ''' Overridden only to attach the designer attributes; the value is stored and read by the base
    ''' repository item.
    ''' </summary>
    <System.ComponentModel.Browsable(True), _
    System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All)> _
    Public Overrides Property CharacterCasing() As System.Windows.Forms.CharacterCasing
        Get
            Return MyBase.CharacterCasing
        End Get
        Set(ByVal Value As System.Windows.Forms.CharacterCasing)
            MyBase.CharacterCasing = Value
        End Set
    End Property

End Class


#End Region

#Region "Implementing control"
<System.ComponentModel.Designer(GetType(WiCButtonEditDesigner))> _
Public Class WiCButtonEdit
    Inherits DevExpress.XtraEditors.ButtonEdit

#Region "Variables"
    ''' <summary>
    ''' Stored and returned by the Control property; nothing in this class reads it.
    ''' </summary>
    Dim oControl As System.Windows.Forms.Control
    Private components As System.ComponentModel.IContainer
#End Region

    ''' <summary>
    ''' Registers the editor even when a WiCButtonEdit is created before any repository item has
    ''' been touched.
    ''' </summary>
    Shared Sub New()
        RepositoryItemWiCButtonEdit.RegisterWiCButtonEdit()
    End Sub

#Region "Construction"

    Public Sub New()
        MyBase.New()
    End Sub


#End Region

#Region "Public Properties"

#Region "New Methods"

    ''' <summary>
    ''' In touch mode, the mouse position is converted to client coordinates and hit-tested. A click
    ''' on one of the editor's buttons goes to the base handler, so buttons keep working and no
    ''' keyboard opens. Any other click opens the modal keyboard seeded with the current text. That
    ''' path never calls MyBase.OnClick, so the Click event is not raised for those clicks.
    ''' </summary>
    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        If Properties.TouchScreenKeyboard = True Then
            Dim p As New Point(System.Windows.Forms.Control.MousePosition.X, System.Windows.Forms.Control.MousePosition.Y)
            p = Me.PointToClient(p)

            Dim hi As DevExpress.XtraEditors.ViewInfo.EditHitInfo = Me.ViewInfo.CalcHitInfo(p)
            If hi.HitTest = DevExpress.XtraEditors.ViewInfo.EditHitTest.Button Then
                MyBase.OnClick(e)
                Exit Sub
            End If

            Dim TecladoPantalla As New TelviZa.Win.Forms.TouchScreenKeyboard(Me.Text)
            TecladoPantalla.ShowDialog()
            If TecladoPantalla.DialogResult = DialogResult.OK Then
                ' The Begin/End pairs bracket the assignment as an internal change, and they are
                ' closed in the reverse order of opening. OnEditValueChanged is then called
                ' explicitly so EditValueChanged handlers still run for the new value.
                Me.BeginInternalTextChange()
                Me.BeginAcceptEditValue()
                Me.EditValue = TecladoPantalla.Buffer
                Me.EndAcceptEditValue()
                Me.EndInternalTextChange()

                MyBase.OnEditValueChanged()
                TecladoPantalla.Dispose()
                If Properties.HighlightText = True Then
                    Me.SelectAll()
                Else
                    Me.DeselectAll()
                End If

                ' Sends an Enter keystroke to whichever control has focus, after the new value and
                ' the selection are in place.
                SendKeys.Send("{ENTER}")
            Else
                TecladoPantalla.Dispose()
            End If
        Else
            ' Outside touch mode the normal click runs first, and the HighlightText rule is
            ' applied afterwards.
            MyBase.OnClick(e)
            If Properties.HighlightText = True Then
                Me.SelectAll()
            Else
                Me.DeselectAll()
            End If
        End If
    End Sub

        ''' <summary>
        ''' Concatenating with "" turns a Nothing value into an empty string, so the checks below
        ''' never see null. An empty string passes every character class because the loops do not
        ''' run. blnSpace serves as a "still valid" flag: once the space check cancels, the class
        ''' and casing steps are skipped.
        ''' </summary>
        Protected Overrides Sub OnEditValueChanging(ByVal e As DevExpress.XtraEditors.Controls.ChangingEventArgs)
            Dim blnSpace As Boolean = True
            Dim chrAnterior As Char
            Dim strNewValue As String = "" & "" & e.NewValue
            Dim strOldValue As String = "" & "" & e.OldValue

            If Properties.AllowSpaces = False Then
                If strNewValue.Length > 0 Then
                    If strNewValue.IndexOf(" ") > -1 Then
                        e.Cancel = True
                        blnSpace = False
                    End If
                End If
            End If
            If blnSpace = True Then
                ' Casing is applied only to values that passed their checks, and never in Digits
                ' mode. Example: Letters with Upper turns "abc" into "ABC", while "ab1" is
                ' cancelled because "1" is not a letter.
                Select Case Properties.CharactersAllowed
                    Case CharactersAllowed.All
                        If Properties.CharacterCasing = CharacterCasing.Upper Then
                            e.NewValue = strNewValue.ToUpper
                        End If

                        If Properties.CharacterCasing = CharacterCasing.Lower Then
                            e.NewValue = strNewValue.ToLower
                        End If
                    Case CharactersAllowed.Letters
                        ' The loop does not stop at the first bad character. It sets Cancel again
                        ' for each one, which has the same result as stopping early.
                        For Each chr As Char In strNewValue
                            chrAnterior = chr
                            If Char.IsLetter(chr) = False Then
                                e.Cancel = True
                                blnSpace = False
                            End If
                        Next

                        If blnSpace = True Then

                            If Properties.CharacterCasing = CharacterCasing.Upper Then
                                e.NewValue = strNewValue.ToUpper
                            End If

                            If Properties.CharacterCasing = CharacterCasing.Lower Then
                                e.NewValue = strNewValue.ToLower
                            End If
                        End If
                    Case CharactersAllowed.Digits
                        For Each chr As Char In strNewValue
                            chrAnterior = chr
                            If Char.IsDigit(chr) = False Then
                                e.Cancel = True
                                blnSpace = False
                            End If
                        Next

                    Case CharactersAllowed.LettersOrDigits
                        For Each chr As Char In strNewValue
                            chrAnterior = chr
                            If Char.IsLetterOrDigit(chr) = False Then
                                e.Cancel = True
                                blnSpace = False
                            End If
                        Next

                        If blnSpace = True Then

                            If Properties.CharacterCasing = CharacterCasing.Upper Then
                                e.NewValue = strNewValue.ToUpper
                            End If

                            If Properties.CharacterCasing = CharacterCasing.Lower Then
                                e.NewValue = strNewValue.ToLower
                            End If
                        End If
                End Select
            End If

            ' The base handler is called even when the value was cancelled. It receives e with
            ' Cancel set and with any casing change already written to NewValue.
            MyBase.OnEditValueChanging(e)
        End Sub

#End Region

#Region "Properties"

    <System.ComponentModel.Category("Windows Control"), _
    System.ComponentModel.Browsable(True), _
    System.ComponentModel.Description("Tipo de Editor")> _
    Public Overrides ReadOnly Property EditorTypeName() As String
        Get
            ' Must match the registered name so the base can find this editor's registry entry.
            Return "WiCButtonEdit"
        End Get
    End Property

    '''<summary>
    ''' Control padre del control
    ''' </summary>
    <System.ComponentModel.Category("Windows Control"), _
    System.ComponentModel.Browsable(False), _
    System.ComponentModel.Description("Control")> _
    Public Property Control() As System.Windows.Forms.Control
        Get
            Return oControl
        End Get
        Set(ByVal Value As System.Windows.Forms.Control)
            oControl = Value
        End Set
    End Property

    ''' <summary>
    ''' The cast succeeds because the base creates its Properties from the registry entry found
    ''' through EditorTypeName, and that entry maps to RepositoryItemWiCButtonEdit. Content
    ''' serialization makes the designer write the item's individual settings into the form code.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility( _
    System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public Shadows ReadOnly Property Properties() As RepositoryItemWiCButtonEdit
        Get
            Return CType(MyBase.Properties, RepositoryItemWiCButtonEdit)
        End Get
    End Property

#End Region

#End Region

#Region "Handles Events"

    'Redefinicíón evento
    Protected Overrides Sub OnEnter(ByVal e As System.EventArgs)
        ' The base handler runs first, and the selection rule is applied afterwards, so
        ' focus-entry handling in the base cannot undo SelectAll or DeselectAll.
        MyBase.OnEnter(e)

        If Properties.HighlightText = True Then
            Me.SelectAll()
        Else
            Me.DeselectAll()
        End If


    End Sub

#End Region

End Class


#End Region

End Namespace
