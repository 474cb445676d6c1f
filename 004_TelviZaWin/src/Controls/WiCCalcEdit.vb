' Builds a calculator editor in two parts: a repository item that holds four extra settings, and
' an editor that reads those settings through its Properties property. Both static constructors
' register the pair under the name "WiCCalcEdit", so the editor and its settings type resolve
' together. When TouchScreenKeyboard is on, a click outside the drop-down button opens a
' TouchScreenNumeric dialog that copies the editor's mask and writes the result back into Value.
' Otherwise, Enter sets focus flags, Click uses them to manage the selection, and Leave clears
' them. KeyPress blocks the minus key unless negatives are allowed.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.ViewInfo
Imports DevExpress.XtraEditors.Registrator
Imports TelviZa.Win.Forms

Namespace Controls
    Public Class RepositoryItemWiCCalcEdit
        Inherits DevExpress.XtraEditors.Repository.RepositoryItemCalcEdit

        Public Enum NumericDecimalSeparator
            Culture
            Comma
            Point
        End Enum

        ''' <summary>
        ''' Backs HighlightText. InitProperties sets it to True, and the editor reads it on Enter
        ''' and Click to decide whether to select the whole text.
        ''' </summary>
        Private blnHighLightText As Boolean
        Private blnTouchScreenKeyboard As Boolean             ' Llamada al comportamiento del KeyBoard en la pantalla
        ''' <summary>
        ''' Backs AllowNegatives. KeyPress reads it to let the '-' key through, and OnClick passes
        ''' it to the touch-screen dialog.
        ''' </summary>
        Private blnAllowNegatives As Boolean
        ''' <summary>
        ''' Becomes the title of the touch-screen dialog. It starts as an empty string.
        ''' </summary>
        Private strCaptionTouchScreen As String

#Region "constructores"

        ''' <summary>
        ''' Registers the editor before the first repository item exists, so the name "WiCCalcEdit"
        ''' resolves to this item type.
        ''' </summary>
        Shared Sub New()
            RegisterWiCCalcEdit()
        End Sub

        Public Sub New()
            InitProperties()
        End Sub

        ''' <summary>
        ''' The defaults are written straight to the fields inside one update block, and one
        ''' OnPropertiesChanged call follows after EndUpdate so the owner is notified only once.
        ''' </summary>
        Private Sub InitProperties()
            BeginUpdate()

            blnHighLightText = True
            blnAllowNegatives = False
            blnTouchScreenKeyboard = False
            strCaptionTouchScreen = ""

            EndUpdate()

            OnPropertiesChanged()
        End Sub

#End Region

        ''' <summary>
        ''' Any earlier entry with this name is removed first, so running this from both static
        ''' constructors leaves one registration, not two. The entry ties the name to the editor
        ''' type, this settings type, the calc view info and a button-edit painter, and it reuses
        ''' the calc editor's image index.
        ''' </summary>
        Public Shared Sub RegisterWiCCalcEdit()
            Dim ecinfo As EditorClassInfo = EditorRegistrationInfo.Default.Editors("WiCCalcEdit")
            If ecinfo IsNot Nothing Then EditorRegistrationInfo.Default.Editors.Remove(ecinfo)

            EditorRegistrationInfo.Default.Editors.Add(New EditorClassInfo("WiCCalcEdit", GetType(WiCCalcEdit), _
                GetType(RepositoryItemWiCCalcEdit), GetType(DevExpress.XtraEditors.ViewInfo.CalcEditViewInfo), _
                New DevExpress.XtraEditors.Drawing.ButtonEditPainter(), True, _
                DevExpress.XtraEditors.Registrator.EditImageIndexes.CalcEdit))
        End Sub

        Public Overrides ReadOnly Property EditorTypeName() As String
            Get
                Return "WiCCalcEdit"
            End Get
        End Property

        ''' <summary>
        ''' Copies the base settings first and then the four custom fields. EndUpdate sits in
        ''' Finally, so the update block is closed even when an exception is thrown.
        ''' </summary>
        Public Overrides Sub Assign(ByVal item As DevExpress.XtraEditors.Repository.RepositoryItem)
            BeginUpdate()
            Try
                MyBase.Assign(item)
                Dim fe As RepositoryItemWiCCalcEdit = CType(item, RepositoryItemWiCCalcEdit)
                If fe Is Nothing Then
                    Return
                End If
                ' Fields are copied directly rather than through the setters, so no separate
                ' change notification fires for each property during the batched update.
                blnHighLightText = fe.blnHighLightText
                blnAllowNegatives = fe.blnAllowNegatives
                blnTouchScreenKeyboard = fe.blnTouchScreenKeyboard
                strCaptionTouchScreen = fe.strCaptionTouchScreen
            Finally
                EndUpdate()
            End Try
        End Sub

        <System.ComponentModel.Category("Windows Control"), _
        System.ComponentModel.Browsable(True), _
        System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All), _
        System.ComponentModel.Description("Seleccionar el texto al recibir el foco")> _
        Public Property HighlightText() As Boolean
            Get
                Return blnHighLightText
            End Get
            Set(ByVal value As Boolean)
                ' Each setter raises OnPropertiesChanged so the owning editor picks up the new
                ' value.
                blnHighLightText = value
                OnPropertiesChanged()
            End Set
        End Property

        <System.ComponentModel.Category("Windows Control"), _
        System.ComponentModel.Browsable(True), _
        System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All), _
        System.ComponentModel.Description("Se permiten valores negativos")> _
        Public Property AllowNegatives() As Boolean
            Get
                Return blnAllowNegatives
            End Get
            Set(ByVal value As Boolean)
                blnAllowNegatives = value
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

        <System.ComponentModel.Category("Windows Control"), _
        System.ComponentModel.Browsable(True), _
        System.ComponentModel.Description("Caption Form")> _
        Public Property CaptionTouchScreen() As String
            Get
                Return strCaptionTouchScreen
            End Get
            Set(ByVal value As String)
                strCaptionTouchScreen = value
                OnPropertiesChanged()
            End Set
        End Property
    End Class

    <System.ComponentModel.Designer(GetType(WiCCalcEditDesigner)), _
    System.Drawing.ToolboxBitmap(GetType(WiCCalcEdit), "WiCCalcEdit.bmp")> _
    Public Class WiCCalcEdit
        Inherits DevExpress.XtraEditors.CalcEdit

        ''' <summary>
        ''' Set to True on Enter only while HighlightText is on, and cleared on Leave. OnClick
        ''' treats False as "selection not yet managed for this focus".
        ''' </summary>
        Private blnHasFocus As Boolean
        ''' <summary>
        ''' Stays True from Enter until the first click handled with HighlightText on. It lets that
        ''' single click toggle the selection once.
        ''' </summary>
        Private blnHasFocusFirstTime As Boolean
        ''' <summary>
        ''' Stored and returned unchanged by the Control property.
        ''' </summary>
        Private oControl As System.Windows.Forms.Control
        Private frm As TouchScreenNumeric

#Region "contructores"

        ''' <summary>
        ''' Makes sure the registration exists before the first editor instance is created.
        ''' </summary>
        Shared Sub New()
            RepositoryItemWiCCalcEdit.RegisterWiCCalcEdit()
        End Sub

        Public Sub New()
            MyBase.New()
            oControl = Nothing
        End Sub

#End Region

        ''' <summary>
        ''' In touch mode, the current mouse position is hit-tested. A click on the calc button
        ''' keeps the normal behaviour, and a click anywhere else opens the numeric dialog instead.
        ''' </summary>
        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            If Me.Properties.TouchScreenKeyboard Then
                Dim pt As Point = System.Windows.Forms.Control.MousePosition
                Dim p As New Point(pt.X, System.Windows.Forms.Control.MousePosition.Y)
                ' MousePosition is in screen coordinates, and CalcHitInfo expects client
                ' coordinates, so the point is converted first.
                p = Me.PointToClient(p)

                Dim hitInfo As EditHitInfo = Me.ViewInfo.CalcHitInfo(p)

                If hitInfo.HitTest = EditHitTest.Button Then
                    MyBase.OnClick(e)
                Else
                    ' A DBNull value becomes 0 before CDbl runs, because CDbl cannot convert
                    ' DBNull. An empty bound field therefore opens the dialog showing 0.
                    If Me.EditValue Is DBNull.Value Then
                        Me.EditValue = 0
                    End If

                    Dim frm As New TouchScreenNumeric(CDbl(Me.EditValue))

                    ' The dialog receives the sign rule, password character, caption and every
                    ' mask setting, so input there follows the same rules as the editor.
                    frm.AllowNegatives = Me.Properties.AllowNegatives
                    frm.PasswordChar = CStr(Me.Properties.PasswordChar)

                    frm.Text = Me.Properties.CaptionTouchScreen

                    frm.Mask.AutoComplete = Me.Properties.Mask.AutoComplete
                    frm.Mask.BeepOnError = Me.Properties.Mask.BeepOnError
                    frm.Mask.Culture = Me.Properties.Mask.Culture
                    frm.Mask.EditMask = Me.Properties.Mask.EditMask
                    frm.Mask.IgnoreMaskBlank = Me.Properties.Mask.IgnoreMaskBlank
                    frm.Mask.MaskType = Me.Properties.Mask.MaskType
                    frm.Mask.PlaceHolder = Me.Properties.Mask.PlaceHolder
                    frm.Mask.SaveLiteral = Me.Properties.Mask.SaveLiteral
                    frm.Mask.ShowPlaceHolders = Me.Properties.Mask.ShowPlaceHolders
                    frm.Mask.UseMaskAsDisplayFormat = Me.Properties.Mask.UseMaskAsDisplayFormat

                    ' The dialog is modal, so the code below runs only after it closes.
                    frm.ShowDialog()

                    If frm.DialogResult = DialogResult.OK Then
                        ' The new value is written between the accept and internal-text-change
                        ' brackets. The changed event is then raised once, explicitly, after the
                        ' brackets are closed.
                        Me.BeginInternalTextChange()

                        ' Reinicializar variables internas de EditValue para que
                        ' no se muestre el célula editora en modo edición ( El Click, genera OnEnter).

                        Me.BeginAcceptEditValue()
                        Me.Value = CDec(frm.Buffer)
                        Me.EndAcceptEditValue()

                        Me.EndInternalTextChange()

                        MyBase.OnEditValueChanged()
                        frm.Close()

                        ' After a confirmed entry, the selection follows HighlightText, the same
                        ' as after Enter.
                        If Me.Properties.HighlightText Then
                            Me.SelectAll()
                        Else
                            Me.DeselectAll()
                        End If
                    Else
                        ' If the dialog is cancelled, the click falls back to the base behaviour.
                        MyBase.OnClick(e)
                    End If

                    ' The dialog is disposed on both the OK and cancel paths.
                    frm.Dispose()
                End If
            Else
                ' The base click runs first, and the selection is adjusted after it.
                MyBase.OnClick(e)

                ' Contorla el despliege del texto y la translación del mismo al 
                ' cargar con datos el Control

                If Me.Properties.HighlightText Then
                    ' With no focus flag, the whole text is selected. On the first click after
                    ' Enter, a full selection such as "125" (length 3 = 3) is cleared so the click
                    ' leaves the caret, while a partial one is re-selected. The flag is then
                    ' cleared, so later clicks are left alone.
                    If Not blnHasFocus Then
                        Me.DeselectAll()
                        Me.SelectAll()
                    ElseIf blnHasFocusFirstTime Then
                        If Me.SelectionLength = Me.Text.Length Then
                            Me.DeselectAll()
                        Else
                            ' Clearing before selecting makes sure the whole text ends up
                            ' selected.
                            Me.DeselectAll() : Me.SelectAll()
                        End If

                        blnHasFocusFirstTime = False
                    End If
                Else
                    ' With HighlightText off, every click leaves no selection.
                    Me.DeselectAll()
                End If
            End If

        End Sub

        ''' <summary>
        ''' With HighlightText on, this selects all text and arms both flags for the next OnClick.
        ''' With it off, the flags stay untouched and the selection is cleared.
        ''' </summary>
        Private Sub WiCCalcEdit_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Enter
            If Me.Properties.HighlightText Then
                blnHasFocus = True
                blnHasFocusFirstTime = True
                Me.DeselectAll()
                Me.SelectAll()
            Else
                Me.DeselectAll()
            End If
        End Sub

        ''' <summary>
        ''' In read-only mode every key is swallowed. Otherwise only '-' is filtered, and it is
        ''' dropped unless AllowNegatives is set. Control characters such as Backspace and every
        ''' other printable character pass through.
        ''' </summary>
        Private Sub WiCCalcEdit_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles Me.KeyPress
            If Me.Properties.ReadOnly Then
                e.Handled = True
                Return
            End If

            Dim c As Char = e.KeyChar

            If Not Char.IsControl(e.KeyChar) Then
                If c = "-"c Then
                    If Not Me.Properties.AllowNegatives Then
                        e.Handled = True
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Clears both flags so the next Enter starts a fresh selection cycle.
        ''' </summary>
        Private Sub WiCCalcEdit_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Leave
            blnHasFocus = False
            blnHasFocusFirstTime = False
        End Sub

#Region "propiedades"

        <System.ComponentModel.Category("TelviZa"), _
        System.ComponentModel.Browsable(True), _
        System.ComponentModel.Description("Tipo de Editor")> _
        Public Overrides ReadOnly Property EditorTypeName() As String
            Get
                Return "WiCCalcEdit"
            End Get
        End Property

        <System.ComponentModel.Category("TelviZa"), _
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

        ''' <summary>
        ''' Returns the typed settings object. The cast works because registration pairs this editor
        ''' with RepositoryItemWiCCalcEdit. Content serialization makes the designer write out the
        ''' nested custom properties.
        ''' </summary>
        <System.ComponentModel.DesignerSerializationVisibility( _
         System.ComponentModel.DesignerSerializationVisibility.Content)> _
        Public Shadows ReadOnly Property Properties() As RepositoryItemWiCCalcEdit
            Get
                Return CType(MyBase.Properties, RepositoryItemWiCCalcEdit)
            End Get
        End Property

#End Region
    End Class

    Friend Class WiCCalcEditDesigner
        Inherits DevExpress.XtraEditors.Design.BaseEditDesigner

        Public Sub New()
        End Sub

        ''' <summary>
        ''' For a newly dropped editor, sets the selection, disallows negatives, turns on
        ''' highlighting, and lets Enter move focus to the next control.
        ''' </summary>
        Public Overrides Sub OnSetComponentDefaults()
            Dim lue As WiCCalcEdit = CType(Component, WiCCalcEdit)
            If lue.IsDesignMode Then
                lue.SelectionStart = lue.Text.Length
                lue.SelectionLength = lue.Text.Length

                lue.Properties.AllowNegatives = False
                lue.Properties.HighlightText = True

                lue.EnterMoveNextControl = True
            End If
        End Sub
    End Class
End Namespace
