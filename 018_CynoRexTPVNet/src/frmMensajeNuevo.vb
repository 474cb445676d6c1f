' Shows a dialog for composing a message to another store: the caller presets subject, recipient
' and body through properties, Load translates the captions and copies those values into the
' editors, and the user edits them, optionally picking recipient stores from a lookup. Keyboard
' shortcuts and both buttons all go through ProcesaTecla, which either cancels or, when a
' recipient is present, passes the fields to GenerarMensaje and closes with OK. On touch screens,
' clicking an editor opens an on-screen keyboard placed using the position and size of frmVentas.
Imports CynoRex.TPV.Net.Helpers.DAL.Rutinas
Imports CynoRex.TPV.Net.Parametros

Public Class frmMensajeNuevo
    ''' <summary>
    ''' Backing values for the properties; they are read only once, in Load, so they must be set
    ''' before the form is shown, and edits in the text boxes are not copied back into them.
    ''' </summary>
    Private strAsunto As String = ""
    Private strPara As String = ""
    Private strMensaje As String = ""

    Public Property Asunto() As String
        Get
            Return strAsunto
        End Get
        Set(ByVal Value As String)
            strAsunto = Value
        End Set
    End Property

    Public Property Para() As String
        Get
            Return strPara
        End Get
        Set(ByVal Value As String)
            strPara = Value
        End Set
    End Property

    Public Property Mensaje() As String
        Get
            Return strMensaje
        End Get
        Set(ByVal Value As String)
            strMensaje = Value
        End Set
    End Property

    Private Sub frmMensajeNuevo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Marks the key handled only when ProcesaTecla recognised it, so other keys reach the
        ' focused control as usual.
        e.Handled = ProcesaTecla(sender, e.KeyData)
    End Sub

    Private Sub frmMensajeNuevo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        '' --- Botones de navegación ---
        btEnviar.Text = CadenaTraducida("Generico", "Enviar", Parametros.Navegacion.strAceptarKey, False, True, False)
        BtSalir.Text = Parametros.Navegacion.strSalir

        ' ----- Mostrar imagen en botones -----
        If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
            btEnviar.ImageButton = Aplicacion.resImagenes.GetResource("General.Aceptar.png")
            BtSalir.ImageButton = Aplicacion.resImagenes.GetResource("General.Salir.png")
        End If

        ' ------------------- Traducciones --------------------
        Me.Text = CadenaTraducida("frmMensajes", "FormText", False)
        lbAsunto.Text = CadenaTraducida("Generico", "Asunto", False)
        lbMensaje.Text = CadenaTraducida("Generico", "Mensaje", False)
        lbPara.Text = CadenaTraducida("Generico", "Para", False)


        txtAsunto.Text = Asunto
        txtPara.Text = Para
        txtMensaje.Text = Mensaje

        ' The label captions are kept in Tag so the on-screen keyboard can use them as its title
        ' and show which field is being edited.
        txtAsunto.Tag = lbAsunto.Text
        txtPara.Tag = lbPara.Text
        txtMensaje.Tag = lbMensaje.Text

    End Sub

    Private Sub btEnviar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btEnviar.Click
        ' The buttons reuse the keyboard path, so clicking a button and pressing its shortcut
        ' behave the same.
        ProcesaTecla(sender, Navegacion.keyAceptar)
    End Sub

    Private Sub BtSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSalir.Click
        ProcesaTecla(sender, Navegacion.keySalir)
    End Sub

    Private Sub PiLupa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiLupa.Click
        Dim strSql As String
        ' Lists every store except the current one; a configured restriction list is inserted
        ' as-is into an IN clause, e.g. current store 3 with a setting of "1,2" gives WHERE
        ' NumeroDeTienda <> 3 AND NumeroDeTienda IN (1,2).
        strSql = "SELECT NumeroDeTienda,Nombre FROM Tiendas WHERE NumeroDeTienda <> " & intNumeroDeTienda
        If Parametros.General.Configuracion.strAlmacenesEnvioMensajes <> "" Then
            strSql = strSql & " AND NumeroDeTienda IN ({0})"
            strSql = String.Format(strSql, Parametros.General.Configuracion.strAlmacenesEnvioMensajes)
        End If

        txtPara.Text = Buscadora(strSql, "NumeroDeTienda", "Tiendas", True)
    End Sub

    Private Sub txtPara_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPara.EditValueChanged
        ' Sending is possible only while a recipient is present; ProcesaTecla checks this same
        ' Enabled flag, so the shortcut is blocked too.
        btEnviar.Enabled = (txtPara.EditValue <> "")
    End Sub

    Private Function ProcesaTecla(ByVal sender As Object, ByVal Key As System.Windows.Forms.Keys) As Boolean
        Dim blnProcesada As Boolean = True

        Select Case Key
            Case Navegacion.keySalir, Keys.Escape
                ' Setting DialogResult closes the form when it is shown modally.
                Me.DialogResult = Windows.Forms.DialogResult.Cancel

            Case Navegacion.keyAceptar
                If btEnviar.Enabled Then
                    ' The values are taken from the editors as they are now, not from the Asunto,
                    ' Para and Mensaje properties.
                    GenerarMensaje("Mensaje", txtAsunto.EditValue, txtMensaje.EditValue, txtPara.EditValue)

                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If

            Case Else
                ' Unrecognised keys return False so KeyDown leaves them unhandled.
                blnProcesada = False

        End Select

        Return blnProcesada
    End Function

    ''' <summary>
    ''' Shared by the single-line subject and recipient editors; the body has its own handler
    ''' because it is a memo editor.
    ''' </summary>
    Private Sub txtAsunto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAsunto.Click, txtPara.Click
        Dim f As frmTecladoEmergente
        Dim txt As TelviZa.Win.Controls.WiCTextEdit

        txt = sender

        ' Without a touch screen the click does nothing extra and the user types directly.
        If Parametros.General.Configuracion.blnPantallaTactil Then
            f = New frmTecladoEmergente(txt.Text)
            With f
                .PadreTop = frmVentas.Top
                .PadreHeight = frmVentas.Height
                .PadreWight = frmVentas.Width
                .HeightStatus = frmVentas.StbDatosVentaHeight
                .LeftVenta = frmVentas.Left
                .Text = txt.Tag
                ' Only an OK result replaces the text; cancelling keeps the previous contents, and
                ' the keyboard form is disposed either way.
                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    txt.Text = .Buffer
                End If
                .Dispose()
            End With
        End If

    End Sub

    ''' <summary>
    ''' Same on-screen keyboard flow as txtAsunto_Click, typed for the memo editor that holds the
    ''' message body.
    ''' </summary>
    Private Sub txtMensaje_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMensaje.Click
        Dim f As frmTecladoEmergente
        Dim txt As TelviZa.Win.Controls.WiCMemoEdit

        txt = sender

        If Parametros.General.Configuracion.blnPantallaTactil Then
            f = New frmTecladoEmergente(txt.Text)
            With f
                .PadreTop = frmVentas.Top
                .PadreHeight = frmVentas.Height
                .PadreWight = frmVentas.Width
                .HeightStatus = frmVentas.StbDatosVentaHeight
                .LeftVenta = frmVentas.Left
                .Text = txt.Tag
                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    txt.Text = .Buffer
                End If
                .Dispose()
            End With
        End If

    End Sub
End Class
