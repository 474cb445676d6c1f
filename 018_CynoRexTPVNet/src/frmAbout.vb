Imports Microsoft.Win32
Public Class frmAbout
    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With Me
            ' The translated caption still holds the product name, and the Replace calls below
            ' swap that name out, so this lookup has to run before them.
            .Text = CadenaTraducida(Name, "FormText", False)
            If blnSydeRel = True Then
                If blnVgeonCloud = True Then
                    .Text = Replace(.Text, "TelviZa", "TelviZa onCloud")
                    PiLogo.Image = resImagenes.GetResource("General.MarcaRegistradaVgeonCloud")
                    lbwww.Text = "www.vendor.example"
                    lblNombreProducto.Text = "TelviZa onCloud"
                Else
                    .Text = Replace(.Text, "TelviZa", "SydeRel")
                    PiLogo.Image = resImagenes.GetResource("General.MarcaRegistradaSydeRel.png")
                    lbwww.Text = "www.shop-vendor.example"
                    lblNombreProducto.Text = "SydeRel"
                    BtFace.Visible = True
                    BtYouTube.Visible = True
                    btTwitter.Visible = True
                End If

                ' In this mode the serial and registration labels are hidden, though their text is
                ' still filled in further down.
                .lblAutorizaNumeroDeRegistro.Visible = False
                .lblAutorizaNumeroDeSerie.Visible = False
                Me.lblDesarrolladoPor.Visible = False
                ' An iSydeRelTipo of 1 shows the premium link and this month's transaction count;
                ' any other value shows the account message from Rutinas instead.
                If iSydeRelTipo = 1 Then
                    Me.lkPremium.Text = CadenaTraducida("Generico", "ActualizarPremium", False)
                    Me.lkPremium.Visible = True
                    Me.lbTransacciones.Text = CadenaTraducida("Generico", "Transacciones", False) & ":"
                    Me.lbTransacciones.Visible = True
                    Me.lbNumTransacciones.Visible = True
                    Dim sSql As String
                    ' Counts Estadisticas rows whose FechaFactura is in the current month and year
                    ' by the database server's clock (getdate), not the local machine's.
                    sSql = "SELECT count(*) As Total FROM Estadisticas WHERE DATEPART(MONTH,FechaFactura)=DATEPART(MONTH,getdate()) AND DATEPART(year,FechaFactura)=DATEPART(year,getdate())"
                    Dim iNum As Integer = WSSydeRel.ObtenerValorF(iOfficeClienteID, sSql)
                    ' The count is shown against a fixed 500, so 42 matching rows gives "42/500".
                    Me.lbNumTransacciones.Text = iNum & "/" & "500"
                Else
                    Dim sMensaje As String
                    Dim co As Color
                    ' co is passed by reference to receive the colour for the message; an empty
                    ' message leaves the label hidden.
                    sMensaje = Helpers.DAL.Rutinas.MostrarInformacionCuentaSydeRel(co)
                    If sMensaje <> "" Then
                        Me.lbTransacciones.Text = sMensaje
                        Me.lbTransacciones.ForeColor = co
                        Me.lbTransacciones.Width = 435
                        Me.lbTransacciones.Visible = True
                    End If
                End If

            Else
                If blnCloud Then
                    PiLogo.Image = resImagenes.GetResource("General.MarcaRegistradaCloud.png")
                    lblNombreProducto.Text = "TelviZa Tpv Cloud"
                Else
                    PiLogo.Image = resImagenes.GetResource("General.MarcaRegistrada.png")
                    lblNombreProducto.Text = "TelviZa Tpv Net"
                End If
                lbwww.Text = "www.vendor.example"
            End If
            ' vbCr pushes the version onto its own line under the product name chosen above.
            .lblNombreProducto.Text += " " + vbCr + strVersion
            .lblDesarrolladoPor.Text = CadenaTraducida(Name, "lblDesarrolladoPor", False)
            .lbCopyright.Text = CadenaTraducida(Name, "Copyright", False)
            .lbCopyright.Text = String.Format(.lbCopyright.Text, Now.Year)
            .lblAutorizaUsuario.Text = Registro.NombreUsuario
            If blnSydeRel Then
                ' SydeRel mode identifies the company by client ID rather than by the registered
                ' company name.
                .lblAutorizaEmpresa.Text = "ID " & iOfficeClienteID
            Else
                .lblAutorizaEmpresa.Text = Registro.NombreEmpresa
            End If
            .lblAutorizaNumeroDeSerie.Text = CadenaTraducida(Name, "lblAutorizaNumeroDeSerie", False) & " " & Registro.NumeroSerie
            .lblAutorizaNumeroDeRegistro.Text = CadenaTraducida(Name, "lblAutorizaNumeroDeRegistro", False) & " " & Registro.NumeroRegistro
            ' The update-rights wording switches between two translation keys according to
            ' ComprobarVersiones.DerechosDeActualizacion.
            If ComprobarVersiones.DerechosDeActualizacion = True Then
                .lblAutorizaDerechosDeActualizacion.Text = CadenaTraducida(Name, "ConlblAutorizaDerechosDeActualizacion", False)
            Else
                .lblAutorizaDerechosDeActualizacion.Text = CadenaTraducida(Name, "SinlblAutorizaDerechosDeActualizacion", False)
            End If
            .BtAceptar.Text = CadenaTraducida(Name, "Aceptar", False)
            .BtInf.Text = CadenaTraducida(Name, "Informacion", False)
            .BtIP.Text = CadenaTraducida(Name, "IP", False)
            .GBoxAutorizadoA.Text = CadenaTraducida(Name, "Autorizacion", False)
            .lblAdvertencia.Text = CadenaTraducida(Name, "Advertencia", False)
            .BtAct.Text = CadenaTraducida("frmAbout", "Actualizar", False)
            ' The update button is offered only in SydeRel or cloud mode.
            .BtAct.Visible = blnSydeRel OrElse blnCloud
        End With
    End Sub

    Private Sub BtAceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtAceptar.Click
        ' On a modal form, setting DialogResult closes it and returns OK to the caller.
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Looks up the MSInfo path under HKEY_LOCAL_MACHINE and starts that program. Any exception on
    ''' the way, including a missing key making OpenSubKey return Nothing, is caught and ignored, so
    ''' the button then does nothing.
    ''' </summary>
    Private Sub BtInf_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtInf.Click
        Try
            Dim BaseClaves As RegistryKey
            BaseClaves = Registry.LocalMachine
            Dim Clave As RegistryKey
            ' The False argument opens the key read-only.
            Clave = BaseClaves.OpenSubKey("Software\Microsoft\Shared Tools\MSInfo", False)
            Dim Path As String = Clave.GetValue("Path")
            Clave.Close()
            Dim p As New Process
            Process.Start(Path)
            p.Dispose()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub BtIP_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtIP.Click
        ' The button caption is replaced by the address that ObtenerMiIp returns, so the button
        ' itself shows the result.
        Me.BtIP.Text = Helpers.DAL.Rutinas.ObtenerMiIp
    End Sub

    Private Sub BtAct_Click(sender As Object, e As EventArgs) Handles BtAct.Click
        ComprobarActualizaciones(True, True)
    End Sub

    Private Sub lbwww_LinkClicked(sender As Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lbwww.LinkClicked
        ' The target is whatever text Load put in the label, so changing the displayed address
        ' also changes where the click goes.
        System.Diagnostics.Process.Start(lbwww.Text)
    End Sub

    Private Sub lkPremium_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lkPremium.LinkClicked
        ' Open sessions for the stored user are closed before the portal login page is opened. The
        ' page variant follows blnVgeonCloud, and the password goes into the query string after
        ' passing through Encriptar.
        WSSydeRel.CerrarSesionesAbiertasSydeRel(strSydeRelUsuario, strSydeRelPwd, "")
        If blnVgeonCloud Then
            System.Diagnostics.Process.Start("http://my.shop-vendor.example/LoginVge.aspx?Id=" & strSydeRelUsuario & "&Pwd=" & Helpers.DAL.Rutinas.Encriptar(strSydeRelPwd, True))
        Else
            System.Diagnostics.Process.Start("http://my.shop-vendor.example/Login.aspx?Id=" & strSydeRelUsuario & "&Pwd=" & Helpers.DAL.Rutinas.Encriptar(strSydeRelPwd, True))
        End If
    End Sub

    ''' <summary>
    ''' This and the next two buttons open fixed social pages and are made visible only in the
    ''' SydeRel branch without blnVgeonCloud.
    ''' </summary>
    Private Sub BtYouTube_Click(sender As Object, e As EventArgs) Handles BtYouTube.Click
        System.Diagnostics.Process.Start("https://www.youtube.com/user/ExampleVendorSupport")
    End Sub

    Private Sub BtFace_Click(sender As Object, e As EventArgs) Handles BtFace.Click
        System.Diagnostics.Process.Start("https://www.facebook.com/examplevendor")
    End Sub

    Private Sub btTwitter_Click(sender As Object, e As EventArgs) Handles btTwitter.Click
        System.Diagnostics.Process.Start("https://twitter.com/ExampleVendor")
    End Sub

End Class
