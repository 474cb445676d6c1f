''' <summary>
''' Shows a modal-style message dialog that stands in for the standard message box, styled with the
''' application's own translated captions, font and images. A caller sets Mensaje, Caption, Botones
''' and Icono before the form loads, because the Load handler reads them only once. The handler
''' first runs PreparaLayout to translate, place and show the buttons for the chosen Botones value.
''' It then runs CargarDatos to fill in the text, pick the icon and focus a default button. Each
''' button's click handler sets DialogResult, which closes a form opened with ShowDialog and returns
''' that value.
''' </summary>
Public Class frmMessageBox

#Region " Variables Miembro "

    Private sMensaje As String
    Private sCaption As String
    Private oBotones As MessageBoxButtons
    Private oIcono As MessageBoxIcon

#End Region

#Region " Propiedades "

    Public Property Mensaje() As String
        Get
            Return Me.sMensaje
        End Get
        Set(ByVal Value As String)
            Me.sMensaje = Value
        End Set
    End Property

    Public Property Caption() As String
        Get
            Return Me.sCaption
        End Get
        Set(ByVal Value As String)
            Me.sCaption = Value
        End Set
    End Property

    Public Property Botones() As MessageBoxButtons
        Get
            Return Me.oBotones
        End Get
        Set(ByVal Value As MessageBoxButtons)
            Me.oBotones = Value
        End Set
    End Property

    Public Property Icono() As MessageBoxIcon
        Get
            Return Me.oIcono
        End Get
        Set(ByVal Value As MessageBoxIcon)
            Me.oIcono = Value
        End Set
    End Property

#End Region

#Region " Control de Eventos "

    ''' <summary>
    ''' The form is placed at a fixed screen position instead of being centred. PreparaLayout must
    ''' run before CargarDatos, because CargarDatos focuses one of the buttons that PreparaLayout
    ''' has only just made visible.
    ''' </summary>
    Private Sub frmMessageBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Top = 250
        Me.Left = 300

        PreparaLayout()
        CargarDatos()
    End Sub

    ''' <summary>
    ''' Every button handler only sets DialogResult, so the dialog's result is whichever button was
    ''' clicked, for example No for btNo and Ignore for btOmitir.
    ''' </summary>
    Private Sub BtCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancelar.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub BtAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAceptar.Click
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btAbortar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAbortar.Click
        Me.DialogResult = DialogResult.Abort
    End Sub

    Private Sub btSi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSi.Click
        Me.DialogResult = DialogResult.Yes
    End Sub

    Private Sub btReintentar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReintentar.Click
        Me.DialogResult = DialogResult.Retry
    End Sub

    Private Sub btNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btNo.Click
        Me.DialogResult = DialogResult.No
    End Sub

    Private Sub btOmitir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOmitir.Click
        Me.DialogResult = DialogResult.Ignore
    End Sub

#End Region

#Region " Colección de métodos "

    ''' <summary>
    ''' Applies the caller's text and picks the icon image and the default focused button. The
    ''' message font comes from the shared main-screen settings, not from the designer.
    ''' </summary>
    Private Sub CargarDatos()
        'Establecemos el Titulo del Message Box
        Me.Text = Caption
        Me.lbMsg.Font = Parametros.PantallaPrincipal.Acciones.fntBarraFuente
        Me.lbMsg.Text = Mensaje
        With Me
            ' Framework aliases such as Asterisk, Hand or Exclamation have the same values as
            ' Information, Error and Warning, so they land in the same cases. For None, no image
            ' is set and the label is moved to Left 15 and widened to 450 to use the icon's space.
            Select Case Icono
                Case MessageBoxIcon.Information, MessageBoxIcon.Information
                    .PiIcon.Image = Aplicacion.resImagenes.GetResource("Informacion32")
                    .PiIcon.Visible = True
                Case MessageBoxIcon.Error, MessageBoxIcon.Error, MessageBoxIcon.Error
                    .PiIcon.Image = Aplicacion.resImagenes.GetResource("General.Cancelar.png")
                    .PiIcon.Visible = True
                Case MessageBoxIcon.Warning, MessageBoxIcon.Warning
                    .PiIcon.Image = Aplicacion.resImagenes.GetResource("Warning32")
                    .PiIcon.Visible = True
                Case MessageBoxIcon.Question
                    .PiIcon.Image = Aplicacion.resImagenes.GetResource("Question32")
                    .PiIcon.Visible = True
                Case MessageBoxIcon.None
                    .lbMsg.Left = 15
                    .lbMsg.Width = 450
            End Select
            ' The focused button becomes the default for the Enter key. For RetryCancel, focus
            ' goes to Cancel rather than Retry; for AbortRetryIgnore, it goes to btOmitir
            ' (Ignore).
            Select Case Botones
                Case MessageBoxButtons.AbortRetryIgnore
                    .btOmitir.Focus()
                Case MessageBoxButtons.OK
                    .BtAceptar.Focus()
                Case MessageBoxButtons.OKCancel
                    .BtAceptar.Focus()
                Case MessageBoxButtons.RetryCancel
                    .BtCancelar.Focus()
                Case MessageBoxButtons.YesNo
                    .btSi.Focus()
                Case MessageBoxButtons.YesNoCancel
                    .btSi.Focus()
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Translates every button caption through CadenaTraducida in the "Generico" group, then places
    ''' and shows only the buttons of the Botones layout.
    ''' </summary>
    Private Sub PreparaLayout()
        Me.BtAceptar.Text = Aplicacion.CadenaTraducida("Generico", "BotonAceptar", False)
        Me.BtCancelar.Text = Aplicacion.CadenaTraducida("Generico", "BotonCancelar", False)
        Me.btAbortar.Text = Aplicacion.CadenaTraducida("Generico", "BotonAbortar", False)
        Me.btReintentar.Text = Aplicacion.CadenaTraducida("Generico", "BotonReintentar", False)
        Me.btOmitir.Text = Aplicacion.CadenaTraducida("Generico", "BotonIgnorar", False)
        Me.btSi.Text = Aplicacion.CadenaTraducida("Generico", "Si", False)
        Me.btNo.Text = Aplicacion.CadenaTraducida("Generico", "No", False)

        ' All buttons share one row at Top 125, so only Left differs between layouts.
        Me.BtAceptar.Top = 125
        Me.BtCancelar.Top = Me.BtAceptar.Top
        Me.btAbortar.Top = Me.BtAceptar.Top
        Me.btReintentar.Top = Me.BtAceptar.Top
        Me.btOmitir.Top = Me.BtAceptar.Top
        Me.btSi.Top = Me.BtAceptar.Top
        Me.btNo.Top = Me.BtAceptar.Top

        'Depende del tipo de Boton que hayan especificado
        'Ponemos visibles y posicionamos los botones
        Select Case Botones
            ' Three-button layouts use Left 70, 186 and 302, which are 116 pixels apart. The
            ' single OK button reuses the middle slot at 186. Two-button layouts use 126 and 247.
            ' Only Visible = True is set here, so a button outside the chosen layout keeps
            ' whatever visibility the designer gave it.
            Case MessageBoxButtons.AbortRetryIgnore
                Me.btAbortar.Left = 70
                Me.btReintentar.Left = 186
                Me.btOmitir.Left = 302
                Me.btAbortar.Visible = True
                Me.btReintentar.Visible = True
                Me.btOmitir.Visible = True
                ' TabIndex runs left to right across the visible buttons. The single-button OK
                ' case leaves its TabIndex as designed.
                Me.btAbortar.TabIndex = 1
                Me.btReintentar.TabIndex = 2
                Me.btOmitir.TabIndex = 3
            Case MessageBoxButtons.OK
                Me.BtAceptar.Left = 186
                Me.BtAceptar.Visible = True
            Case MessageBoxButtons.OKCancel
                Me.BtAceptar.Left = 126
                Me.BtCancelar.Left = 247
                Me.BtAceptar.Visible = True
                Me.BtCancelar.Visible = True
                Me.BtAceptar.TabIndex = 1
                Me.BtCancelar.TabIndex = 2
            Case MessageBoxButtons.RetryCancel
                Me.btReintentar.Left = 126
                Me.BtCancelar.Left = 247
                Me.btReintentar.Visible = True
                Me.BtCancelar.Visible = True
                Me.btReintentar.TabIndex = 1
                Me.BtCancelar.TabIndex = 2
            Case MessageBoxButtons.YesNo
                Me.btSi.Left = 126
                Me.btNo.Left = 247
                Me.btSi.Visible = True
                Me.btNo.Visible = True
                Me.btSi.TabIndex = 1
                Me.btNo.TabIndex = 2
            Case MessageBoxButtons.YesNoCancel
                Me.btSi.Left = 70
                Me.btNo.Left = 186
                Me.BtCancelar.Left = 302
                Me.btSi.Visible = True
                Me.btNo.Visible = True
                Me.BtCancelar.Visible = True
                Me.btSi.TabIndex = 1
                Me.btNo.TabIndex = 2
                Me.BtCancelar.TabIndex = 3
        End Select

    End Sub

#End Region

End Class
