''' <summary>
''' Shows the licence and registration state held in tRegistro, which is filled first by
''' InicializarRegistroWS for a web licence or by InicializarRegistro otherwise. The Load handler
''' copies serial, registration and activation codes, product version, user and shop counts,
''' registration status and module flags into labels and checkboxes. Each module checkbox handler
''' writes the stored flag back, so the boxes only reflect tRegistro and clicks do not stick.
''' DerechosActualizacion reads the eleventh line of Vge.lic, passes it through Aplicacion.Encriptar
''' and tests it against a fixed prefix. Escape or the close button disposes the form.
''' </summary>
Public Class frmLicencia
#Region "  Declaraciones "

    ''' <summary>
    ''' Product name compared with tRegistro.Producto; when they match, the shop count caption and
    ''' value are hidden.
    ''' </summary>
    Private Const VG_GP As String = "TelviZa GP"
    ''' <summary>
    ''' Prefix that DerechosActualizacion compares, ignoring case, with the start of the processed
    ''' licence line.
    ''' </summary>
    Private Const C_DERECHOS As String = "@ ~~{}    +"

#End Region

    Private Sub frmLicencia_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyData = Keys.Escape Then Me.Dispose()
    End Sub

    Private Sub frmLicencia_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Clearing these first means that if initialisation throws, the labels stay blank rather
        ' than showing their designer text.
        lbSerie.Text = ""
        lbRegistro.Text = ""
        lbActivacion.Text = ""

        Try

            ' The registration must be initialised here, before tRegistro is read below, or the
            ' labels would show stale or empty values.
            If LicenciaWeb() Then
                InicializarRegistroWS()
                lbLicenciaWeb.Visible = True
            Else
                InicializarRegistro()
                lbLicenciaWeb.Visible = False
            End If

            lbSerie.Text = tRegistro.NumSerie
            lbRegistro.Text = tRegistro.NumRegistre
            lbActivacion.Text = tRegistro.Clau

            With lbLic7

                ' The shop count is hidden for TelviZa GP and whenever Tiendas is zero or less.
                .Visible = (Not tRegistro.Producto = VG_GP AndAlso (tRegistro.Tiendas > 0))

            End With

            ' The shop count value follows its caption's visibility, so both show or hide
            ' together.
            lbNumtiendas.Visible = lbLic7.Visible

            If Len(tRegistro.Producto) > 0 Then
                ' Shows the greater of the two version numbers. For example, Versio 5 and
                ' VersioActualitzacio 7 give "v7". IIf evaluates both arguments and returns an
                ' Object that is concatenated as text.
                lbProd.Text = tRegistro.Producto & " v" & IIf(tRegistro.Versio > tRegistro.VersioActualitzacio, tRegistro.Versio, tRegistro.VersioActualitzacio)
                lbdemo.Visible = tRegistro.VersioDemo
                lbnumusuarios.Text = tRegistro.Usuarios
                lbNumtiendas.Text = tRegistro.Tiendas

                ' A demo version shows company and user even when the registration state is not
                ' RegistreOk.
                If tRegistro.Estat = EstatSerialitzacio.RegistreOk OrElse tRegistro.VersioDemo Then
                    lbLic8.Visible = True
                    lbLic9.Visible = True
                    lbempresa.Visible = True
                    lbusuario.Visible = True

                    lbNoReg.Visible = False
                    lbempresa.Text = tRegistro.NomEmpresa
                    lbusuario.Text = tRegistro.NomUsuari
                Else
                    lbLic8.Visible = False
                    lbLic9.Visible = False
                    lbempresa.Visible = False
                    lbusuario.Visible = False

                    lbNoReg.Visible = True

                    ' Any other state leaves lbNoReg with whatever text it already had.
                    If tRegistro.Estat = EstatSerialitzacio.Caducat Then
                        lbNoReg.Text = "CADUCADO"
                    ElseIf tRegistro.Estat = EstatSerialitzacio.SerialitzatNoActivat Then
                        ' The same not-activated state gets a different message for a web licence
                        ' than for a local one.
                        If LicenciaWeb() Then
                            lbNoReg.Text = "Superado el total de dias establecido para reparar su conexión a internet."
                        Else
                            lbNoReg.Text = "NO REGISTRADO (Quedan " & tRegistro.QuedanDias & " dias para completar el registro)"
                        End If
                    End If
                End If

                ' The rights label comes from bDerechosActivos, not from a call to
                ' DerechosActualizacion.
                If bDerechosActivos Then
                    lbActualizacion.Text = "Con derechos"
                Else
                    lbActualizacion.Text = "Sin derechos"
                End If

                ' Setting Checked here raises the CheckedChanged handlers below. They assign the
                ' same stored value, so nothing changes.
                ckTallas.Checked = tRegistro.ModulTallasColors
                ckTesoreria.Checked = tRegistro.ModulTesoreria

                ckFranquicias.Checked = tRegistro.ModulFranquicias
                ckTerminales.Checked = tRegistro.ModulTerminalsPortatils
                ckPromociones.Checked = tRegistro.ModulPromocions
                ckCRM.Checked = tRegistro.ModulQuotasContractes
                ckNumSerie.Checked = tRegistro.ModulPLS
                ckFidelizacion.Checked = tRegistro.ModulFidelitzacioClients
                ckFabricacion.Checked = tRegistro.ModulGeneradorInformes

            Else
                ' An empty product name is treated as no licence at all. Every registration field
                ' is hidden, but the shop count labels keep their earlier settings.
                lbProd.Text = ""
                lbdemo.Visible = False

                lbLic8.Visible = False
                lbLic9.Visible = False
                lbempresa.Visible = False
                lbusuario.Visible = False

                lbNoReg.Visible = True
                lbActualizacion.Text = ""

                lbNoReg.Text = "NO REGISTRADO"

                ' The integer is converted implicitly to the text "0".
                lbnumusuarios.Text = 0

            End If
        Catch ex As Exception
            ' Any failure during initialisation or filling is only shown to the user. Labels set
            ' before the error keep their values.
            MsgBox(ex.Message)
        End Try
    End Sub


    Private Sub BtCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCerrar.Click
        Dispose()
    End Sub

    ''' <summary>
    ''' When a click flips Checked, this handler sets it back to the flag. The resulting second
    ''' event assigns an equal value, so the recursion stops there.
    ''' </summary>
    Private Sub ckCRM_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckCRM.CheckedChanged
        ' ¿ restriccio
        ckCRM.Checked = tRegistro.ModulQuotasContractes
    End Sub

    Private Sub ckTallas_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckTallas.CheckedChanged
        ' ¿ restriccio
        ckTallas.Checked = tRegistro.ModulTallasColors
    End Sub

    Private Sub ckTesoreria_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckTesoreria.CheckedChanged
        ' ¿ restriccio
        ckTesoreria.Checked = tRegistro.ModulTesoreria
    End Sub

    Private Sub ckFranquicias_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckFranquicias.CheckedChanged
        ckFranquicias.Checked = tRegistro.ModulFranquicias
    End Sub

    Private Sub ckTerminales_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckTerminales.CheckedChanged
        ' ¿ restriccio
        ckTerminales.Checked = tRegistro.ModulTerminalsPortatils
    End Sub

    Private Sub ckPromociones_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckPromociones.CheckedChanged
        ' ¿ restriccio
        ckPromociones.Checked = tRegistro.ModulPromocions
    End Sub

    Private Sub ckNumSerie_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckNumSerie.CheckedChanged
        ' ¿ restriccio
        ckNumSerie.Checked = tRegistro.ModulPLS
    End Sub

    Private Sub ckFifelizacion_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckFidelizacion.CheckedChanged
        ckFidelizacion.Checked = tRegistro.ModulFidelitzacioClients
    End Sub

    Private Sub ckFabricacion_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckFabricacion.CheckedChanged
        ckFabricacion.Checked = tRegistro.ModulGeneradorInformes
    End Sub

    Private Function DerechosActualizacion() As Boolean

        ' Definicions
        Dim sFitxer As String
        Dim bRetorn As Boolean
        Dim sCadena As String

        Dim nIniciLinea As Integer

        sCadena = ""

        ' The licence file is looked for only in the application's startup folder.
        sFitxer = Application.StartupPath & "\Vge.lic"

        bRetorn = False

        Try

            nIniciLinea = 0

            If IO.File.Exists(sFitxer) Then
                Dim Linias As New ArrayList
                ' Linias(10) is the eleventh line. A file with 1 to 10 lines throws here, and the
                ' Catch turns that into False.
                Linias = Aplicacion.LeeDeFichero(sFitxer)
                If Linias.Count > 0 Then
                    sCadena = Aplicacion.Encriptar(Linias(10), False)
                End If
            End If

            ' The length test keeps Mid from comparing a shorter string. A missing or empty file
            ' leaves sCadena empty and the result False.
            If sCadena.Length >= C_DERECHOS.Length AndAlso Mid(sCadena, 1, C_DERECHOS.Length).ToUpper = C_DERECHOS.ToUpper Then
                bRetorn = True
            End If

        Catch ex As Exception
            ' Any read or processing error means no update rights.
            bRetorn = False
        End Try

        Return bRetorn

    End Function

    Private Sub lbProd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbProd.Click

    End Sub

    Private Sub lbProd_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbProd.TextChanged

    End Sub
End Class
