Imports System.Collections.Generic
Imports System.Diagnostics
Imports System.IO
Imports System.Windows.Forms
Imports CynoRex.TPV.Net
Imports Xunit

''' <summary>
''' The till in server mode with an emergency server in its INI ([Emergencia]): the main server
''' and the backup server's VgeEmer are new installs (database/schema.sql and instalacion.sql) in
''' two SQL Server stand-ins on addresses of their own. Each start runs Aplicacion's start up to the
''' licence check (settings, connection, shop and parameters).
''' </summary>
Public Class EmergenciaTests
    Implements IDisposable

    Private Const Clave As String = "TpvLocal.1"
    Private ReadOnly sCarpeta As String = Path.Combine(Path.GetTempPath(), "tpvemer" & Guid.NewGuid().ToString("N"))
    Private ReadOnly sScript As String = Path.Combine(sCarpeta, "instalacion.sql")
    Private ReadOnly oCultura As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
    Private ReadOnly sDispositivos As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PosDevices.xml")
    Private ReadOnly lstServidores As New List(Of Process)
    Private sDispositivosAntes As String

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(sCarpeta, "Caja"))
        Dim sEsquema As String = BaseDePrueba.BuscarEsquema()
        File.WriteAllText(sScript, File.ReadAllText(sEsquema) & vbLf & File.ReadAllText(Path.Combine(Path.GetDirectoryName(sEsquema), "instalacion.sql")))
        If File.Exists(sDispositivos) Then sDispositivosAntes = File.ReadAllText(sDispositivos)
        File.WriteAllText(sDispositivos, "<PosDevices><Device Type=""PosPrinter"" Name=""TICKET"" /><Device Type=""CashDrawer"" Name=""CAJON"" /></PosDevices>")
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-ES")
        Aplicacion.sSeparadorDecimales = ","
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Aplicacion.blnSQLCompac = False
        VGSQL.CerrarConexion()
        Main.frmSplash = Nothing
        Aplicacion.bSistemaEmergenciaActivado = False
        Aplicacion.bSistemaEmergenciaRestaurado = False
        For Each oProceso As Process In lstServidores
            If Not oProceso.HasExited Then oProceso.Kill()
        Next
        If sDispositivosAntes Is Nothing Then File.Delete(sDispositivos) Else File.WriteAllText(sDispositivos, sDispositivosAntes)
        Threading.Thread.CurrentThread.CurrentCulture = oCultura
        Try
            Directory.Delete(sCarpeta, True)
        Catch ex As IOException
        End Try
    End Sub

    ''' <summary>The SQL Server stand-in on sDireccion:1433 (made anew from the install script when sBase is given).</summary>
    Private Function Servidor(ByVal sDireccion As String, ByVal sDatos As String, Optional ByVal sBase As String = "") As Process
        Dim sExe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SqlServer.exe")
        Dim psi As New ProcessStartInfo("mono", """" & sExe & """ " & sDireccion & ":1433 """ & Path.Combine(sCarpeta, sDatos) & """ sa " & Clave & IIf(sBase = "", "", " " & sBase & " """ & sScript & """"))
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        Dim oProceso As Process = Process.Start(psi)
        lstServidores.Add(oProceso)
        Assert.StartsWith("listening", oProceso.StandardOutput.ReadLine())
        Return oProceso
    End Function

    ''' <summary>
    ''' Aplicacion's start up to the licence check, with the message boxes answered Yes (their
    ''' texts in lstAvisos); then, when connected and blnVender, a sale of the install's item
    ''' collected in cash.
    ''' </summary>
    Private Function Arrancar(ByVal lstAvisos As List(Of String), ByVal blnVender As Boolean) As Boolean
        VGSQL.CerrarConexion()
        Aplicacion.oIniIO = New TelviZa.Helpers.IniFileIO(Path.Combine(sCarpeta, "Caja", "VGETpvNet.ini"))
        Aplicacion.LeerIni()
        Aplicacion.strDirectorioDatos = Path.Combine(sCarpeta, "Caja") & "\"
        Aplicacion.strDirectorioLog = Path.Combine(sCarpeta, "Caja", "TPV.log")
        Aplicacion.strFicheroCintaDeControl = Path.Combine(sCarpeta, "Caja", "Cinta.txt")
        Aplicacion.resImagenes = New Helpers.ResourceManager("CynoRex.Tpv.Net.Imagenes")
        Aplicacion.CambioIdioma("ESP")
        Main.frmSplash = New SplashScreen
        Dim blnConectado As Boolean
        Using oTemporizador As New Timer With {.Interval = 200}
            AddHandler oTemporizador.Tick, Sub()
                                               For Each f As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
                                                   If f.GetType().Assembly Is GetType(Form).Assembly AndAlso f.Visible AndAlso f.DialogResult = DialogResult.None Then
                                                       lstAvisos.Add(f.Text & " " & String.Join(" ", f.GetType().GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Where(Function(c) c.FieldType Is GetType(String)).Select(Function(c) c.GetValue(f))))
                                                       f.DialogResult = DialogResult.Yes
                                                   End If
                                               Next
                                           End Sub
            oTemporizador.Start()
            blnConectado = Aplicacion.ConectarBaseDeDatos()
        End Using
        Main.frmSplash.Dispose()
        If Not blnConectado OrElse Not blnVender Then Return blnConectado
        ServidorTests.CargarTienda()
        Aplicacion.Venta.InsertaLinea("1")
        Dim lstCobro As List(Of String) = Nothing
        Cobro.Cobrar(Sub(f)
                              Cobro.Pulsar(f, "pnbMonedero_Click", Cobro.Control(f, "pnbEurBillete10"))
                              Cobro.Pulsar(f, "BtAceptar_Click", Nothing)
                          End Sub, lstCobro)
        lstAvisos.AddRange(lstCobro)
        Return True
    End Function

    ''' <summary>
    ''' A till that has sold on its main server finds it down at the next start: it offers the
    ''' emergency database, sells there, and at the start after the main server is back that
    ''' ticket (cash journal, statistics and counter) is on the main server.
    ''' </summary>
    <Fact>
    Public Sub ConElServidorCaidoVendeEnEmergenciaYElTicketVuelveAlServidor()
        Dim oPrincipal As Process = Servidor("127.0.0.21", "principal", "TPV")
        Servidor("127.0.0.22", "emergencia", "VgeEmer")
        Dim sClave As String = Helpers.DAL.Rutinas.Encriptar(Clave, True)
        File.WriteAllText(Path.Combine(sCarpeta, "Caja", "VGETpvNet.ini"),
                          "[UltimaEmpresa]" & vbCrLf & "Servidor=127.0.0.21" & vbCrLf & "BaseDeDatos=TPV" & vbCrLf & "Usuario=sa" & vbCrLf & "Password=" & sClave & vbCrLf & "SQLCOMPACT=N" & vbCrLf &
                          "[Tienda]" & vbCrLf & "NumeroDeTienda=1" & vbCrLf & "[Caja]" & vbCrLf & "NumeroDeCaja=1" & vbCrLf &
                          "[Emergencia]" & vbCrLf & "Servidor=127.0.0.22" & vbCrLf & "Usuario=sa" & vbCrLf & "Password=" & sClave & vbCrLf)
        Dim lstAvisos As New List(Of String)
        Assert.True(Arrancar(lstAvisos, True), String.Join(" / ", lstAvisos))
        Assert.Equal(1L, CLng(Cobro.Valor("SELECT NumeroDeTicketCliente FROM Cajas")))

        ' The main server goes down: the next start runs on the emergency database.
        oPrincipal.Kill()
        oPrincipal.WaitForExit()
        Assert.True(Arrancar(lstAvisos, True), String.Join(" / ", lstAvisos))
        Assert.Equal("VgeEmer", ConnectionParams.Database)
        Assert.True(Aplicacion.bSistemaEmergenciaActivado)
        Assert.Equal(2L, CLng(Cobro.Valor("SELECT NumeroDeTicketCliente FROM Cajas")))

        ' The main server is back: the start moves ticket 2 to it.
        Servidor("127.0.0.21", "principal")
        lstAvisos.Clear()
        Assert.True(Arrancar(lstAvisos, False), String.Join(" / ", lstAvisos))
        Assert.Equal("TPV", ConnectionParams.Database)
        Assert.True(Aplicacion.bSistemaEmergenciaRestaurado, String.Join(" / ", lstAvisos))
        Assert.Equal(2.5, CDbl(Cobro.Valor("SELECT SUM(Importe) FROM DiarioCaja WHERE Ticket=2 AND FormaDePago='EFECTIVO'")), 2)
        Assert.Equal(1L, CLng(Cobro.Valor("SELECT COUNT(*) FROM Estadisticas WHERE NumeroDeFactura=2")))
    End Sub

    ''' <summary>
    ''' The emergency server has no VgeEmer yet: with the main server down the till restores it
    ''' from the VgeEmer.bak beside the program, on the [Emergencia] user and password, and sells there.
    ''' </summary>
    <Fact>
    Public Sub SinBaseDeEmergenciaLaRestauraDeLaCopiaConElUsuarioDelIni()
        Dim oPrincipal As Process = Servidor("127.0.0.21", "principal", "TPV")
        Servidor("127.0.0.22", "emergencia", "VgeEmer")
        Dim sCopia As String = Path.Combine(Application.StartupPath, "VgeEmer.bak")
        Using oCnn As New SqlClient.SqlConnection("Initial Catalog=master;Data Source=127.0.0.22;User Id=sa;Pwd=" & Clave)
            oCnn.Open()
            Call New SqlClient.SqlCommand("BACKUP DATABASE VgeEmer TO DISK = '" & sCopia & "'", oCnn).ExecuteNonQuery()
            Call New SqlClient.SqlCommand("DROP DATABASE VgeEmer", oCnn).ExecuteNonQuery()
        End Using
        Try
            Dim sClave As String = Helpers.DAL.Rutinas.Encriptar(Clave, True)
            File.WriteAllText(Path.Combine(sCarpeta, "Caja", "VGETpvNet.ini"),
                              "[UltimaEmpresa]" & vbCrLf & "Servidor=127.0.0.21" & vbCrLf & "BaseDeDatos=TPV" & vbCrLf & "Usuario=sa" & vbCrLf & "Password=" & sClave & vbCrLf & "SQLCOMPACT=N" & vbCrLf &
                              "[Tienda]" & vbCrLf & "NumeroDeTienda=1" & vbCrLf & "[Caja]" & vbCrLf & "NumeroDeCaja=1" & vbCrLf &
                              "[Emergencia]" & vbCrLf & "Servidor=127.0.0.22" & vbCrLf & "Usuario=sa" & vbCrLf & "Password=" & sClave & vbCrLf)
            Dim lstAvisos As New List(Of String)
            Assert.True(Arrancar(lstAvisos, True), String.Join(" / ", lstAvisos))
            oPrincipal.Kill()
            oPrincipal.WaitForExit()
            Assert.True(Arrancar(lstAvisos, True), String.Join(" / ", lstAvisos))
            Assert.Equal("VgeEmer", ConnectionParams.Database)
            Assert.Equal(2L, CLng(Cobro.Valor("SELECT NumeroDeTicketCliente FROM Cajas")))
        Finally
            File.Delete(sCopia)
        End Try
    End Sub

End Class
