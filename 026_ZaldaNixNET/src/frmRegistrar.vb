''' <summary>
''' A form that gathers license details, fills blank fields from a licensing web service when a new
''' serial is typed, and passes everything to the shared tRegistro and Licencia objects for
''' registration. On load it rebuilds tRegistro, shows its state in a label and copies its fields
''' into the text boxes. EstadoRegistro then sets the check boxes and which actions are offered.
''' RegistrarProducto is the shared step behind both the accept button and the online link: it
''' copies the form into tRegistro and Licencia and calls Licencia.Registrar. F12 and Escape mirror
''' the accept and cancel buttons.
''' </summary>
Public Class frmRegistrar

    Dim blnRegistrar As Boolean

    Private Sub txtSerie_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSerie.TextChanged
        ' Any edit of the serial re-enables accept, even after EstadoRegistro has disabled it
        ' because tRegistro.Clau was set.
        btAceptar.Enabled = True
    End Sub

    Private Sub BtCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancelar.Click
        Me.Dispose()
    End Sub

    Private Sub frmRegistrar_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' KeyData includes modifier keys, so pressing F12 or Escape with Shift or Ctrl held
        ' matches neither case.
        Select Case e.KeyData
            Case Keys.F12
                BtAceptar_Click(sender, e)
            Case Keys.Escape
                Me.Dispose()
        End Select
    End Sub

    Private Sub frmRegistrar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '----para que no coja datos anteriores
        tRegistro = New Register

        lblInfRegistro.Visible = True
        ' The label's current text colour, in Win32 form, is passed to ReturnString and then
        ' converted back onto the label, so whatever value that call leaves in BackColor becomes
        ' the label's colour.
        Dim BackColor As Long = ColorTranslator.ToWin32(lblInfRegistro.ForeColor)

        ' The status label stays visible only when the state is anything other than RegistreOk.
        If tRegistro.Estat = EstatSerialitzacio.RegistreOk Then
            lblInfRegistro.Visible = False
        Else
            lblInfRegistro.Text = ReturnString(tRegistro.Estat, True, BackColor)
            lblInfRegistro.ForeColor = ColorTranslator.FromWin32(CInt(BackColor))
        End If
        '----------------------------
        txtEmpresa.Text = tRegistro.NomEmpresa
        txtUsuario.Text = tRegistro.NomUsuari
        txtSerie.Text = tRegistro.NumSerie
        txtRegistro.Text = tRegistro.NumRegistre

        ' Runs after the text boxes are filled, so its check box state follows the freshly loaded
        ' tRegistro.
        Call EstadoRegistro()

    End Sub

    Private Sub btDemo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDemo.Click
        'Obtener sólo para activar el botón Aceptar
        txtSerie.Text = SerialDemo()
        txtRegistro.Text = NumeroRegistro()

        txtEmpresa.Text = "Demo"
        txtUsuario.Text = "Demo"

        ' Setting txtSerie already raises TextChanged, which enables the button; this line enables
        ' it directly as well.
        btAceptar.Enabled = True
    End Sub

    Private Sub lblOnline_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblOnline.Click
        ' The online page opens whatever RegistrarProducto returns. Afterwards accept is hidden
        ' and cancel is relabelled, so the form can only be closed.
        RegistrarProducto()
        ' The serial and registration number are sent as query values taken straight from the text
        ' boxes.
        Process.Start("http://lic.registro-online.example/registro.aspx?IdSerie=" & txtSerie.Text & "&Registro=" & txtRegistro.Text, AppWinStyle.NormalFocus)
        BtAceptar.Visible = False
        BtCancelar.Text = "Cerrar"
    End Sub

    Private Sub BtAceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtAceptar.Click

        'Comprobamos varias veces en las asignaciones
        If RegistrarProducto() = False Then Exit Sub
        '-----------------------------------------------------------------
        Try
            Dim sFCadena As String = Application.StartupPath & "\Vge.lic"
            Dim OptVarios As System.Windows.Forms.ToolStripMenuItem
            OptVarios = MDIServer.ActivarToolStripMenuItem
            ' The activation menu item is enabled only when all three hold: the state is not
            ' RegistreOk, Vge.lic exists in the startup folder, and this is not a demo version.
            ' For example, a demo registration with the file present leaves the item disabled.
            OptVarios.Enabled = Not (tRegistro.Estat = EstatSerialitzacio.RegistreOk OrElse System.IO.File.Exists(sFCadena) = False OrElse tRegistro.VersioDemo)
            '-------------------------------------------------------------------
            Dim frmAdjuntar As frmAdjuntarDemos
            frmAdjuntar = New frmAdjuntarDemos
            'Comprobamos si tenemos bases de ejemplo si no nos sugiere activarlas
            frmAdjuntar.MisBases()
            Dim sArrBases() As String
            sArrBases = Split(frmAdjuntar.Bases, ",")
            ' Bases is split on commas, so "A,B" gives two entries and triggers the offer. An
            ' empty Bases still yields one empty entry and also triggers it.
            If sArrBases.Length < 3 Then
                Dim Respuesta As Microsoft.VisualBasic.MsgBoxResult
                Respuesta = MsgBox("¿Desea adjuntar automáticamente las bases de datos de ejemplo de TelviZa ahora?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2)
                If Respuesta = MsgBoxResult.Yes Then
                    frmAdjuntar.Show()
                End If
                'Si se registra no volvérsela a ofrecer más
                oIniIO.WriteString("General", "BDDemos", "S")
            End If
            ' Reached only if every step above succeeds; an exception shows its message and leaves
            ' the form open.
            Me.Dispose()
        Catch ex As Exception
            MsgBox("Error Registrando GarsadexSerial: " & ex.Message)
        End Try
    End Sub

    Private Sub btCloud_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btCloud.Click
        Call ObtenerZaldaNixIni()
        oIniIO = New IniFileIO(gsFicheroIni)
        ' After Modo is set to S, End terminates the whole application at once, so nothing else
        ' runs in this session.
        oIniIO.WriteString("Licencia", "Modo", "S")
        End
    End Sub

    Private Sub lbComoRegistrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbComoRegistrar.Click
        Dim gfrm As New frmGuiaRegistro
        gfrm.Registrar = True
        gfrm.ShowDialog()
    End Sub

    Private Sub txtSerie_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSerie.LostFocus
        ' The lookup runs only for a non-empty serial that differs from the stored one, so leaving
        ' the box unchanged makes no service calls.
        If txtSerie.Text <> "" AndAlso txtSerie.Text <> tRegistro.NumSerie Then
            Aplicacion.WSLicencia.Url = strLicenciaUrl
            ' A new serial gets a fresh registration number, and both check boxes are cleared
            ' because their state belonged to the previous serial.
            txtRegistro.Text = NumeroRegistro()
            ckRegistro.CheckState = CheckState.Unchecked
            ckActivacion.CheckState = CheckState.Unchecked

            Try
                ' Each field is filled only if it is blank, so anything the user typed is kept.
                ' The calls run in order, so one failing call skips every field after it and shows
                ' the error.
                If txtEmpresa.Text = "" Then
                    txtEmpresa.Text = Aplicacion.WSLicencia.Empresa(txtSerie.Text)
                End If
                If txtUsuario.Text = "" Then
                    txtUsuario.Text = Aplicacion.WSLicencia.Usuario(txtSerie.Text)
                End If
                If txtDomicilio.Text = "" Then
                    txtDomicilio.Text = Aplicacion.WSLicencia.Domicilio(txtSerie.Text)
                End If
                If txtCP.Text = "" Then
                    txtCP.Text = Aplicacion.WSLicencia.CodigoPostal(txtSerie.Text)
                End If
                If txtPoblacion.Text = "" Then
                    txtPoblacion.Text = Aplicacion.WSLicencia.Poblacion(txtSerie.Text)
                End If
                If txtTelf.Text = "" Then
                    txtTelf.Text = Aplicacion.WSLicencia.Telefono(txtSerie.Text)
                End If
                If txtFax.Text = "" Then
                    txtFax.Text = Aplicacion.WSLicencia.Fax(txtSerie.Text)
                End If
                If txtEmail.Text = "" Then
                    txtEmail.Text = Aplicacion.WSLicencia.Email(txtSerie.Text)
                End If
                If cbNegocio.Text = "" Then
                    cbNegocio.Text = Aplicacion.WSLicencia.TipoNegocio(txtSerie.Text)
                End If
                If txtPersona.Text = "" Then
                    txtPersona.Text = Aplicacion.WSLicencia.PersonaContacto(txtSerie.Text)
                End If
                If txtCIF.Text = "" Then
                    txtCIF.Text = Aplicacion.WSLicencia.CifDistribuidor(txtSerie.Text)
                End If
                If txtDisCliente.Text = "" Then
                    txtDisCliente.Text = Aplicacion.WSLicencia.ClienteDistribuidor(txtSerie.Text)
                End If
                If txtDisContrato.Text = "" Then
                    txtDisContrato.Text = Aplicacion.WSLicencia.ContratoDistribuidor(txtSerie.Text)
                End If
            Catch ex As Exception
                MsgBox("error lic: " & ex.Message)
            End Try
        End If

    End Sub

#Region " Métodos Privados"

    Private Sub EstadoRegistro()

        PnAcciones.Visible = False
        ' When a Clau already exists, accept is disabled and the check boxes are left as they are.
        ' In the other branch Clau is empty, so ckRegistro follows whether a serial is stored and
        ' ckActivacion ends unchecked.
        If tRegistro.Clau <> "" Then
            btAceptar.Enabled = False
        Else

            If tRegistro.NumSerie = "" Then
                ckRegistro.CheckState = CheckState.Unchecked
            Else
                ckRegistro.CheckState = CheckState.Checked
            End If

            If tRegistro.Clau = "" Then
                ckActivacion.CheckState = CheckState.Unchecked
            Else
                ckActivacion.CheckState = CheckState.Checked
            End If
        End If

        ' The online registration link is offered only while there is no Clau.
        lblOnline.Visible = tRegistro.Clau = ""
    End Sub

    Private Function RegistrarProducto() As Boolean
        ' The result stays True unless an exception is caught below. A False result stops
        ' BtAceptar_Click before it does anything else.
        RegistrarProducto = True
        Try
            ' Typing the stored serial while the state is RegistreOk shows a notice and disposes
            ' the form.
            If tRegistro.NumSerie = txtSerie.Text AndAlso tRegistro.Estat = EstatSerialitzacio.RegistreOk Then
                MsgBox("Este producto ya esta correctamente registrado.", MsgBoxStyle.Information, Traducir("Aviso"))
                Me.Dispose()
            End If

            ' A serial whose first character is 9, such as "9123", forces both the company and
            ' user names to Demo.
            If Mid(txtSerie.Text, 1, 1) = 9 Then
                txtEmpresa.Text = "Demo"
                txtUsuario.Text = "Demo"
            End If
            tRegistro.NomEmpresa = txtEmpresa.Text
            tRegistro.NomUsuari = txtUsuario.Text
            ' The stored serial is the typed text followed by "#" and sDataSerialitzacio.
            tRegistro.NumSerie = txtSerie.Text & "#" & sDataSerialitzacio
            tRegistro.NumRegistre = txtRegistro.Text

            ' The key and the date and update fields are cleared, so each registration starts from
            ' empty values.
            tRegistro.Clau = ""

            tRegistro.DataRegistre = ""
            tRegistro.Actualitzacio = ""
            tRegistro.DataActualitzacio = ""
            tRegistro.UltimAvis = ""

            Dim vInfo As System.Diagnostics.FileVersionInfo
            vInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(Application.ExecutablePath)
            ' Version is taken from the executable's file version as major.minor, so file version
            ' 3.2.x.x gives "3.2".
            tRegistro.Versio = vInfo.FileMajorPart & "." & vInfo.FileMinorPart

            Licencia.Domicilio = txtDomicilio.Text
            Licencia.CodigoPostal = txtCP.Text
            Licencia.Poblacion = txtPoblacion.Text
            Licencia.Telefono = txtTelf.Text
            Licencia.Fax = txtFax.Text
            Licencia.Email = txtEmail.Text
            Licencia.TipoNegocio = cbNegocio.Text
            Licencia.PersonaContacto = txtPersona.Text
            Licencia.CIF = txtCIF.Text
            Licencia.DistribuidorCliente = txtDisCliente.Text
            Licencia.DistribuidorContrato = txtDisContrato.Text

            ' Registrar is called only after both tRegistro and Licencia have been filled from the
            ' form. An exception here is caught below and makes the function return False.
            Licencia.Registrar()

        Catch ex As Exception
            MsgBox("Error Registrando producto: " & ex.Message)
            RegistrarProducto = False
        End Try
    End Function
#End Region

End Class
