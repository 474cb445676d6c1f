''' <summary>
''' Composes and sends one SMS to a client. On load it translates the captions, loads the client row
''' from a local SQL query or from the web service (falling back to SQL if that call throws), then
''' fills in the recipient name, the mobile number and a message body chosen by Tipo, and shows the
''' mobile balance. Button clicks and key presses both go through ProcesaTecla, which either closes
''' the form with Cancel or sends the text and reports the outcome in lblLineas. Cliente, Tipo and
''' Telefono must be set before the form is shown, because Load reads them.
''' </summary>
Public Class frmEnviarSMS

    Private iCliente As Integer
    Private sTipo As String
    ''' <summary>
    ''' Holds the client row loaded by CargarDatos; it is Nothing or empty when no client matches
    ''' Cliente.
    ''' </summary>
    Private dttCliente As DataTable
    ''' <summary>
    ''' When empty, the mobile number is taken from the client record instead.
    ''' </summary>
    Private sTelefono As String

#Region "Propiedades"
    Public Property Cliente() As Integer
        Get
            Return iCliente
        End Get
        Set(ByVal value As Integer)
            iCliente = value
        End Set
    End Property
    Public Property Tipo() As String
        Get
            Return sTipo
        End Get
        Set(ByVal value As String)
            sTipo = value
        End Set
    End Property
    Public Property Telefono() As String
        Get
            Return sTelefono
        End Get
        Set(ByVal value As String)
            sTelefono = value
        End Set
    End Property
#End Region

#Region "Eventos del formulario"
    ''' <summary>
    ''' The key is marked handled only when ProcesaTecla recognises it, so other keys keep their
    ''' normal behaviour.
    ''' </summary>
    Private Sub frmEnviarSMS_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        'Procesamos las teclas
        e.Handled = ProcesaTecla(sender, e.KeyData)
    End Sub
    Private Sub frmEnviarSMS_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Iniciamos el layout del formulario
        PreparaLayout()
        ' Setting the message text here raises TextChanged, so the counter label is filled before
        ' the form appears.
        CargarDatos()
        txtmensaje.Focus()
        Me.Cursor = Cursors.Default
    End Sub
#End Region

#Region "Eventos de los controles"
    Private Sub BtCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancelar.Click
        ' The buttons pass the matching navigation key codes, so a click and a key press follow
        ' the same path.
        ProcesaTecla(sender, Parametros.Navegacion.keyCancelar)
    End Sub
    Private Sub BtEnviar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtEnviar.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyEnviarSMS)
    End Sub
    ''' <summary>
    ''' Any edit resets the counter colour and re-enables Enviar after a successful send, so an
    ''' edited message can be sent again. The 160 is only shown and not enforced: 42 characters
    ''' display "42 / 160".
    ''' </summary>
    Private Sub txtMensaje_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMensaje.TextChanged
        lblLineas.ForeColor = Color.Black
        lblLineas.Text = txtMensaje.Text.Length.ToString & " / 160"
        If BtEnviar.Enabled = False Then
            BtEnviar.Enabled = True
        End If
    End Sub
    Private Sub lblSaldo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSaldo.Click
        ' Clicking the label fetches the balance again, for example to check it after sending.
        lblSaldo.Text = Aplicacion.CadenaTraducida("Generico", "Saldo", False) & ": " & EnviarSMS.ObtenerSaldoMovil
    End Sub
#End Region

#Region "Metodos privados"
    Private Sub CargarDatos()
        ' Local SQL is used when the web service is off or the flag in the first store row
        ' disables online client lookup.
        If Not Aplicacion.blnUtilizarWS OrElse Not Aplicacion.dttTienda.Rows(0)("OnlineConsultaCliente") Then
            dttCliente = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & Cliente, False, True)
        Else
            Try
                ' The flag is cleared before each attempt and set again in the Catch, so it
                ' reflects only the latest call.
                Aplicacion.blnDesactivadosWS = False
                ' Copy keeps the first table of the returned data set for this form.
                dttCliente = Aplicacion.WS.CargarCliente(Cliente, Aplicacion.iOfficeClienteID).Tables(0).Copy
            Catch ex As Exception
                Aplicacion.blnDesactivadosWS = True
                dttCliente = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & Cliente, False, True)
            End Try
        End If
        ' If no client is found, the name, number and message stay blank, but the balance is still
        ' shown.
        If Not dttCliente Is Nothing AndAlso dttCliente.Rows.Count > 0 Then
            lblCliente.Text = dttCliente.Rows(0)("Nombre")
            ' An explicitly supplied Telefono takes priority over the client's stored mobile.
            If Telefono Is Nothing OrElse Telefono = "" Then
                txtMovil.Text = Helpers.DAL.Rutinas.ObtenerMovilCliente(dttCliente)
            Else
                txtMovil.Text = Telefono
            End If
            txtMensaje.Text = Helpers.DAL.Rutinas.ObtenerCuerpoSMS(Tipo, dttCliente.Rows(0)("CodigoDeCliente"))
        End If
        lblSaldo.Text = Aplicacion.CadenaTraducida("Generico", "Saldo", False) & ": " & EnviarSMS.ObtenerSaldoMovil
    End Sub
    Private Sub PreparaLayout()
        With Me
            .Text = Aplicacion.CadenaTraducida(Me.Name, "FormText", False)
            .BtCancelar.Text = Parametros.Navegacion.strCancelar
            .BtEnviar.Text = Aplicacion.CadenaTraducida("Generico", "Enviar", False)
            If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
                .BtEnviar.ImageButton = Aplicacion.resImagenes.GetResource("32x32-General.Mobil.png")
                .BtCancelar.ImageButton = Aplicacion.resImagenes.GetResource("General.Cancelar.png")
            End If
            .lblPara.Text = Aplicacion.CadenaTraducida("Generico", "Para", False)
            .lblMovil.Text = Aplicacion.CadenaTraducida("Generico", "Telefono", False)
            .lblMensaje.Text = Aplicacion.CadenaTraducida("Generico", "Mensaje", False)
            .lblSaldo.ToolTip = Aplicacion.CadenaTraducida(Me.Name, "msg_ObtenerSaldo", False)
        End With
    End Sub
    ''' <summary>
    ''' Returns True when the key was handled; the result feeds e.Handled in KeyDown.
    ''' </summary>
    Private Function ProcesaTecla(ByVal sender As Object, ByVal Key As System.Windows.Forms.Keys, _
                                  Optional ByVal Accion As String = "") As Boolean
        Dim blnReturn As Boolean = True 'Por defecto asumimos que si
        Dim sError As String
        Select Case Key
            Case Parametros.Navegacion.keyCancelar, Parametros.Navegacion.keySalir
                ' Setting DialogResult closes the form when it is shown modally.
                DialogResult = DialogResult.Cancel
            Case Parametros.Navegacion.keyEnviarSMS
                'Activamos el reloj de arena
                Me.Cursor = Cursors.WaitCursor
                sError = ""
                lblLineas.ForeColor = Color.Black
                lblLineas.Text = Aplicacion.CadenaTraducida("Generico", "msg_EnviandoMensaje", False) & "..."
                ' The number is checked first, so an invalid one shows an error without calling
                ' Enviar.
                If Helpers.DAL.Rutinas.FormatearMovil(txtMovil.Text) Then
                    EnviarSMS.Enviar(txtMovil.Text, txtMensaje.Text, sError, "")
                    ' Success is judged by sError still being empty after the call; any text in it
                    ' is shown to the user.
                    If sError = "" Then
                        'En el label informamos que se ha enviado con exito
                        lblLineas.ForeColor = Color.Green
                        lblLineas.Text = Aplicacion.CadenaTraducida("Generico", "msg_MensajeEnviado", False)
                        'Desactivamos el boton de enviar
                        BtEnviar.Enabled = False
                    Else
                        lblLineas.ForeColor = Color.Red
                        lblLineas.Text = Aplicacion.CadenaTraducida("Generico", "msg_Error", False) & " " & _
                                         Aplicacion.CadenaTraducida("Generico", "msg_EnviandoMensaje", False).ToLower & _
                                         ": " & sError
                    End If
                Else
                    lblLineas.ForeColor = Color.Red
                    lblLineas.Text = Aplicacion.CadenaTraducida(Me.Name, "msg_TelefonoIncorrecto", False)
                End If
                'Desactivamos el reloj de arena
                Me.Cursor = Cursors.Default
            ' Returning False lets unrecognised keys continue to other handlers.
            Case Else
                blnReturn = False
        End Select
        Return blnReturn
    End Function
#End Region

End Class
