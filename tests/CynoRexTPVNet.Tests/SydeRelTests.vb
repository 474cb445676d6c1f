Imports System.Collections.Generic
Imports System.Data
Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports CynoRex.TPV.Net
Imports Xunit

''' <summary>
''' The SydeRel edition made as README makes it: in the SQL Server stand-in the portal database VGEWEB
''' (database/portal.sql) and the central TPV (database/schema.sql and instalacion.sql), 001 with the
''' licence stand-in on the ASP.NET host, the till's .sdf made from the central by 019, and the rows
''' their operators enter. The till ([SydeRel] Activo=S) is started as Aplicacion's start runs: the
''' office login in frmUsuario, then the licence check, which refuses; the state the login leaves is
''' what the tests work behind the check with.
''' </summary>
Public Class OficinaSydeRel
    Inherits Central

    ' 019 names its server without a port: port 1433 of a loopback address of its own.
    Private Const Direccion As String = "127.0.0.36"
    Private Const Web As String = "http://127.0.0.1:18836/"
    Private Const Ajuste As String = "VGETpvNet2005_web_VgeServicios"
    Private ReadOnly oAjustes As Global.System.Configuration.ApplicationSettingsBase = CType(GetType(Aplicacion).Assembly.GetType("CynoRex.TPV.Net.My.MySettings").GetProperty("Default").GetValue(Nothing), Global.System.Configuration.ApplicationSettingsBase)
    Private ReadOnly sAjuste As String = CStr(oAjustes(Ajuste))
    ''' <summary>The message boxes of the start (the licence check's refusal) and whether the check passed.</summary>
    Public Avisos As List(Of String)
    Public LicenciaAceptada As Boolean

    Public Sub New()
        MyBase.New(Direccion, "TpvLocal.1", "TPV", Web & "VgeServicios.asmx")
        ' xunit disposes no fixture whose making failed: its servers are stopped here.
        Try
            Montar()
        Catch
            Dispose()
            Throw
        End Try
    End Sub

    Private Sub Montar()
        Dim sDatos As String = """" & Path.Combine(Carpeta, "datos") & """ sa TpvLocal.1 "
        Dim sCentral As String = Path.Combine(Carpeta, "central.sql")
        Directory.CreateDirectory(Carpeta)
        File.WriteAllText(sCentral, File.ReadAllText(Path.Combine(Raiz, "database", "schema.sql")) & vbLf & File.ReadAllText(Path.Combine(Raiz, "database", "instalacion.sql")))
        ' The portal's start ends once it has made its database; the central's stays and serves both.
        Dim oPortal As Process = Arrancar("SqlServer.exe", Direccion & ":1433 " & sDatos & "VGEWEB """ & Path.Combine(Raiz, "database", "portal.sql") & """")
        oPortal.Kill()
        oPortal.WaitForExit()
        Arrancar("SqlServer.exe", Direccion & ":1433 " & sDatos & "TPV """ & sCentral & """")
        Dim sSitio As String = Copiar(Path.Combine(Raiz, "001_part", "site"), "sitio")
        File.WriteAllText(Path.Combine(sSitio, "Web.config"), File.ReadAllText(Path.Combine(sSitio, "Web.config")) _
            .Replace("127.0.0.1,14452", Direccion).Replace("127.0.0.1:8080/", Web).Replace("/tmp/tpv-data", Carpeta))
        Arrancar("AspNetHost.exe", "18836 /=""" & sSitio & """ /Licencia=""" & Path.Combine(Raiz, "stubs", "VgeLicencia", "site") & """")

        ' The back office's operator: the company's web service and its user (a Usuarios row with Credenciales).
        Ejecutar("UPDATE Empresa SET UrlWS='" & Url & "', UsuarioWS='tienda1', PasswordWS='pw'")
        Ejecutar("INSERT INTO Usuarios (Codigo, Clave, Credenciales) VALUES ('tienda1', 'pw', 1)")
        ' The portal's operator: the customer with its contract in force and its database, and its user
        ' (password abc, kept as the portal keeps it) with the till and every permission but reports.
        Ejecutar("INSERT INTO Clientes (CodigoDeCliente, Nombre, TipoDeCliente, ClientesExtendidoFecha2, ClientesExtendidoBooleano3, ClientesExtendidoNombreEx2) VALUES (5, 'Ana', '2', DATEADD(yy, 1, GETDATE()), 1, 'TPV')", "VGEWEB")
        Ejecutar("INSERT INTO WUsuarios (Usuario, Activo, Clave, CodigoDeCliente, Idioma, Nombre, PermisoEditar, PermisoEditarArticulos, PermisoInformes, PermisoMargenesBeneficios, PermisoPOS, PermisoStocks) " &
                 "VALUES ('ana@tienda.example', 2, 'chk', 5, 'ES', 'Ana', 1, 1, 0, 1, 1, 1)", "VGEWEB")

        ' The till's database, made from the central by 019.
        Dim sCaja As String = Path.Combine(Carpeta, "Caja")
        Directory.CreateDirectory(sCaja)
        Dim psi As New ProcessStartInfo("mono", "SydeRelSQLCompact.exe ""ORIGEN=" & Direccion & ",TPV,sa,TpvLocal.1;DESTINO=" & Path.Combine(sCaja, "TPV.sdf") & ",clave""") With {
            .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory.Replace(Path.Combine("tests", "CynoRexTPVNet.Tests"), Path.Combine("019_SydeRelSQLCompact", "src")), .UseShellExecute = False}
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        psi.EnvironmentVariables("LANG") = "es_ES.UTF-8"
        Process.Start(psi).WaitForExit(120000)

        ' The till's settings: its database, shop and till, the SydeRel edition and the licence service; the
        ' address setting of the service proxies names 001.
        File.WriteAllText(Path.Combine(sCaja, "VGETpvNet.ini"), "[UltimaEmpresa]" & vbCrLf & "BaseDeDatos=" & Path.Combine(sCaja, "TPV.sdf") & vbCrLf & "Password=" & Helpers.DAL.Rutinas.Encriptar("clave", True) & vbCrLf & "SQLCOMPACT=S" & vbCrLf &
                          "[Tienda]" & vbCrLf & "NumeroDeTienda=1" & vbCrLf & "[Caja]" & vbCrLf & "NumeroDeCaja=1" & vbCrLf & "[SydeRel]" & vbCrLf & "Activo=S" & vbCrLf & "[Licencia]" & vbCrLf & "Url=" & Web & "Licencia/VgeLicencia.asmx" & vbCrLf)
        oAjustes(Ajuste) = Web & "VgeServicios.asmx"

        ' Aplicacion's start: settings, connection, shop and parameters, the web services, the login and the licence check.
        Dim oCultura As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-ES")
        ' Main's Spanish culture, which the separator is read from.
        Aplicacion.sSeparadorDecimales = ","
        Try
            Aplicacion.oIniIO = New TelviZa.Helpers.IniFileIO(Path.Combine(sCaja, "VGETpvNet.ini"))
            Aplicacion.LeerIni()
            Aplicacion.strDirectorioDatos = sCaja & "\"
            Aplicacion.strDirectorioLog = Path.Combine(sCaja, "TPV.log")
            Aplicacion.strFicheroCintaDeControl = Path.Combine(sCaja, "Cinta.txt")
            Aplicacion.resImagenes = New Helpers.ResourceManager("CynoRex.Tpv.Net.Imagenes")
            Aplicacion.CambioIdioma("ESP")
            VGSQL.CerrarConexion()
            If Not Aplicacion.ConectarBaseDeDatos() Then Throw New Exception("La caja no abre " & Path.Combine(sCaja, "TPV.sdf"))
            Aplicacion.CargarDatosTienda()
            Parametros.[Shared].Instancia = 0
            Aplicacion.CargarParametros()
            Aplicacion.SkinActual = DevExpress.Skins.CommonSkins.GetSkin(Aplicacion.Aspecto.ActiveLookAndFeel)
            Aplicacion.CrearServiciosWeb()
            Avisos = SydeRelTests.Atendiendo(New Dictionary(Of Type, Action(Of Form)) From {{GetType(frmUsuario), Sub(f)
                                                                                                                       Pantalla.Campo(f, "txtUsuario").EditValue = "ana@tienda.example"
                                                                                                                       Pantalla.Campo(f, "txtPwd").EditValue = "abc"
                                                                                                                       Pantalla.Llamar(f, "btAceptar_Click", Nothing, EventArgs.Empty)
                                                                                                                   End Sub}},
                                             Sub() LicenciaAceptada = CBool(GetType(Aplicacion).GetMethod("ControlLicencia", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing)))
            ' Behind the check, the rest of the start: peripherals, sellers, customers and an empty sale.
            ServidorTests.CargarTienda()
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = oCultura
        End Try
    End Sub

    Public Overrides Sub Dispose()
        oAjustes(Ajuste) = sAjuste
        Aplicacion.blnSydeRel = False
        Aplicacion.dttPermisosUsuarioSydeRel = Nothing
        Aplicacion.iOfficeClienteID = 0
        Aplicacion.PantallaPrincipal = Nothing
        Licencia.tRegistro.LicenciaWsOk = False
        VGSQL.CerrarConexion()
        MyBase.Dispose()
    End Sub
End Class

''' <summary>
''' The SydeRel edition's jobs behind the licence check, after the office login of OficinaSydeRel.
''' </summary>
Public Class SydeRelTests
    Implements IClassFixture(Of OficinaSydeRel), IDisposable

    Private ReadOnly oOficina As OficinaSydeRel
    Private ReadOnly oCultura As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture

    Public Sub New(ByVal oOficina As OficinaSydeRel)
        Me.oOficina = oOficina
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-ES")
        Main.frmSplash = New SplashScreen
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Main.frmSplash.Dispose()
        Main.frmSplash = Nothing
        Threading.Thread.CurrentThread.CurrentCulture = oCultura
    End Sub

    ''' <summary>
    ''' Runs oPaso; each window of a type in oVentanas gets its step once it is up, and the message boxes
    ''' (their caption and text, returned) are closed.
    ''' </summary>
    Friend Shared Function Atendiendo(ByVal oVentanas As Dictionary(Of Type, Action(Of Form)), ByVal oPaso As Action) As List(Of String)
        Dim lstAvisos As New List(Of String)
        Dim lstVistas As New List(Of Form)
        ' A timer does not tick again while a window its tick opened is up: a second one works the windows opened from there.
        Using oTemporizador As New Timer With {.Interval = 300}, oTemporizador2 As New Timer With {.Interval = 400}
            Dim oTick As EventHandler = Sub()
                                            For Each f As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
                                                If Not f.Visible OrElse lstVistas.Contains(f) Then Continue For
                                                If oVentanas.ContainsKey(f.GetType()) Then
                                                    lstVistas.Add(f)
                                                    oVentanas(f.GetType())(f)
                                                ElseIf f.GetType().Assembly Is GetType(Form).Assembly Then
                                                    lstVistas.Add(f)
                                                    lstAvisos.Add(f.Text & ": " & CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(f)))
                                                    f.DialogResult = DialogResult.OK
                                                End If
                                            Next
                                        End Sub
            AddHandler oTemporizador.Tick, oTick
            AddHandler oTemporizador2.Tick, oTick
            oTemporizador.Start()
            oTemporizador2.Start()
            ' A failure in a window's own events (Load) goes to the thread's handler, as in the program.
            Dim oError As Exception = Nothing
            Dim oErrorVentana As Threading.ThreadExceptionEventHandler = Sub(o, e) oError = If(oError, e.Exception)
            AddHandler Application.ThreadException, oErrorVentana
            Try
                oPaso()
            Finally
                RemoveHandler Application.ThreadException, oErrorVentana
            End Try
            If oError IsNot Nothing Then Throw New Exception("Error en una ventana", oError)
        End Using
        Return lstAvisos
    End Function

    ''' <summary>
    ''' The portal user's office login gets through to the licence check, which refuses. Behind it the
    ''' sales screen builds with the menu the user's permissions set (stock on, reports off) and loads,
    ''' asking for the seller.
    ''' </summary>
    <Fact>
    Public Sub TrasElAccesoDeOficinaLaPantallaDeVentasSeConstruyeConLosPermisosDelUsuario()
        Assert.False(oOficina.LicenciaAceptada)
        Assert.True(Aplicacion.iOfficeClienteID = 5, String.Join(" / ", oOficina.Avisos))
        Using oVentas As New frmVentas
            Dim lstAvisos As List(Of String) = Atendiendo(New Dictionary(Of Type, Action(Of Form)) From {{GetType(frmSeleccionVendedor), Sub(f)
                                                                                                                                               Pantalla.Campo(f, "txtVendedor").EditValue = 1
                                                                                                                                               Pantalla.Llamar(f, "pnbAceptar_Click", Nothing, EventArgs.Empty)
                                                                                                                                           End Sub}},
                                                          Sub() oVentas.Show())
            Assert.Same(oVentas, Aplicacion.PantallaPrincipal)
            Assert.Empty(lstAvisos)
            Dim oMenu As DevExpress.XtraBars.BarItems = CType(Pantalla.Campo(oVentas, "StbMenu"), DevExpress.XtraBars.Bar).Manager.Items
            Assert.Equal(New Boolean() {True, False}, New Boolean() {oMenu("StocksExistencias").Enabled, oMenu("VentasVentasPorArticulo").Enabled})
        End Using
    End Sub

    ''' <summary>Types the text into the editor's box key by key, as the keyboard sends them.</summary>
    Private Shared Sub Teclear(ByVal oEditor As DevExpress.XtraEditors.TextEdit, ByVal sTexto As String)
        Dim oCaja As TextBox = oEditor.MaskBox
        oCaja.SelectAll()
        For Each c As Char In sTexto
            Dim m As Message = Message.Create(oCaja.Handle, &H102, New IntPtr(AscW(c)), IntPtr.Zero)
            GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oCaja, New Object() {m})
        Next
    End Sub

    ''' <summary>
    ''' Archivo > Artículos: a new item (a description typed with spaces, the install's family, the company's
    ''' VAT as offered, a price; no subfamily, manufacturer, brand or season) and a new price for the install's
    ''' item are saved at the central and in the till, each description as typed or kept.
    ''' </summary>
    <Fact>
    Public Sub UnArticuloNuevoYUnCambioDePrecioSeGuardanEnLaCentralYEnLaCaja()
        Dim sCodigo As String = Nothing
        Pantalla.Accion("ArchivoArticulos", Sub(f)
                                                If TypeOf f Is frmArticulos Then
                                                    ' New, then the install's item found in the list and Edit.
                                                    Pantalla.Llamar(f, "BtNuevoP1_Click", f, EventArgs.Empty)
                                                    Dim oVista = Pantalla.Campo(f, "GridViewArticulos")
                                                    oVista.FocusedRowHandle = oVista.LocateByValue(0, "CodigoDeArticulo", "1")
                                                    Pantalla.Llamar(f, "BtEditarP1_Click", f, EventArgs.Empty)
                                                ElseIf CType(f, frmArticulosEditar).Nuevo Then
                                                    sCodigo = CType(Pantalla.Campo(f, "txtId"), Control).Text
                                                    Teclear(Pantalla.Campo(f, "txtDesc"), "Camisa de lino")
                                                    Dim cbFamilia As DevExpress.XtraEditors.ComboBoxEdit = Pantalla.Campo(f, "cbFamilia")
                                                    cbFamilia.SelectedIndex = cbFamilia.Properties.Items.IndexOf("01 - General")
                                                    Teclear(Pantalla.Campo(f, "txtPrecio"), "12,5")
                                                    Pantalla.Llamar(f, "btAceptar_Click", f, EventArgs.Empty)
                                                Else
                                                    Teclear(Pantalla.Campo(f, "txtPrecio"), "3,75")
                                                    Pantalla.Llamar(f, "btAceptar_Click", f, EventArgs.Empty)
                                                End If
                                            End Sub)
        Assert.Empty(Pantalla.Avisos)
        Dim sArticulos As String = "SELECT a.CodigoDeArticulo, Descripcion, Familia, TipoIva, Precio FROM Articulos a INNER JOIN Tarifas t ON t.CodigoDeArticulo=a.CodigoDeArticulo AND t.Tarifa='PVP1' ORDER BY a.CodigoDeArticulo"
        For Each dtt As DataTable In New DataTable() {oOficina.Consultar(sArticulos), VGSQL.ExecuteSQL2DT(sArticulos, False, True)}
            Assert.Equal({"1|Artículo 1|01|G|3,75", sCodigo & "|Camisa de lino|01|G|12,50"}, dtt.Rows.Cast(Of DataRow)().Select(Function(r) String.Join("|", r(0), r(1), r(2), r(3), CDec(r(4)).ToString("0.00"))).ToArray())
        Next
    End Sub

    ''' <summary>
    ''' "My shop" from the sales screen's menu: the name typed in its window is saved at the central
    ''' (through 001) and in the till.
    ''' </summary>
    <Fact>
    Public Sub MiTiendaGuardaElNombreDeLaTiendaEnLaCentralYEnLaCaja()
        Using oVentas As New frmVentas
            Dim lstAvisos As List(Of String) = Atendiendo(New Dictionary(Of Type, Action(Of Form)) From {{GetType(frmMiTienda), Sub(f)
                                                                                                                                     Pantalla.Campo(f, "txtTienda").Text = "Tienda de Ana"
                                                                                                                                     Pantalla.Llamar(f, "btAceptar_Click", Nothing, EventArgs.Empty)
                                                                                                                                 End Sub}},
                                                          Sub() CType(Pantalla.Campo(oVentas, "StbMenu"), DevExpress.XtraBars.Bar).Manager.Items("UtilidadesTareaVGE").PerformClick())
            Assert.Empty(lstAvisos)
        End Using
        Assert.Equal("Tienda de Ana", oOficina.Consultar("SELECT Nombre FROM Tiendas WHERE NumeroDeTienda=1").Rows(0)(0))
        Assert.Equal("Tienda de Ana", VGSQL.ExecuteSQLScalar("SELECT Nombre FROM Tiendas WHERE NumeroDeTienda=1", True))
    End Sub

End Class

