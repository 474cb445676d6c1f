' Tests for the updater's two entry points: ComprobarYActualizarDelFTP, run against a local FTP
' server fixture, and ComprobarYActualizarCliente, run against temporary folders. DescargarTpv
' prepares each FTP run. It writes the updater INI beside the test executable and an install INI
' in a temporary folder, then sets Aplicacion's shared static fields before the call. Because that
' INI and those statics are shared, every test rewrites them before calling the routine.
Imports System.IO
Imports System.IO.Compression
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports VgeUpdate.NET

Public Class ActualizacionTests

    Private Shared Function Temporal() As String
        ' A GUID in "N" form gives every call its own folder, so repeated or parallel runs never
        ' collide. The folder is created before it is returned, so callers can write into it at
        ' once.
        Dim s As String = Path.Combine(Path.GetTempPath(), "vu_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(s)
        Return s
    End Function

    Private Shared Sub Campo(ByVal sNombre As String, ByVal oValor As Object)
        ' Sets a static field of Aplicacion, public or not, by name. If no field has that name,
        ' GetField returns Nothing and the call throws NullReferenceException.
        GetType(Aplicacion).GetField(sNombre, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Static).SetValue(Nothing, oValor)
    End Sub

    <Fact>
    Public Sub ComprobarYActualizarDelFTP_DescargaYDescomprimeElZipConDerechos()
        Using ftp As New FtpServidor("update", "update")
            Dim sInstalacion As String = Temporal()
            ' The inner Using closes the entry stream before the archive is disposed. Disposing
            ' the archive writes its directory, so this order is what makes the file a valid zip.
            Using z As ZipArchive = ZipFile.Open(Path.Combine(ftp.Carpeta, "VGETpvNet.zip"), ZipArchiveMode.Create)
                Using w As New StreamWriter(z.CreateEntry("Nuevo.txt").Open())
                    w.Write("version nueva")
                End Using
            End Using
            ' A file that is not a zip. The final assertion expects it not to have been fetched
            ' into ClientUpdate\Temp.
            File.WriteAllText(Path.Combine(ftp.Carpeta, "VGE.zip"), "no descargar")
            Assert.True(DescargarTpv(ftp, sInstalacion, "1.2.2.9"))

            Assert.Equal("version nueva", File.ReadAllText(Path.Combine(sInstalacion, "ClientUpdate", "Tpv", "Nuevo.txt")))
            Assert.False(File.Exists(Path.Combine(sInstalacion, "ClientUpdate", "Temp", "VGE.zip")))
        End Using
    End Sub

    Private Shared Function DescargarTpv(ByVal ftp As FtpServidor, ByVal sInstalacion As String, ByVal sVersionGuardada As String) As Boolean
        ' The updater INI is read from Application.StartupPath, so it is rewritten on every call.
        ' An empty sVersionGuardada leaves VersionTPVNet with no value.
        File.WriteAllText(Path.Combine(Application.StartupPath, "VGEUpdate.INI"), "[ConfiguracionFTP]" & vbCrLf & "HostFtp=ftp://127.0.0.1:" & ftp.Puerto & vbCrLf & "UsuarioFtp=update" & vbCrLf & "PasswordFtp=update" & vbCrLf & "ModoPasivo=S" & vbCrLf & "[UltimaActualizacionCliente]" & vbCrLf & "VersionTPVNet=" & sVersionGuardada & vbCrLf)
        Dim sIni As String = Path.Combine(sInstalacion, "ZALDANIX.INI")
        ' The install INI points the program at sInstalacion. The downloaded package is expected
        ' under its ClientUpdate subfolder.
        File.WriteAllText(sIni, "[Path aplicación]" & vbCrLf & "Path=" & sInstalacion & vbCrLf)
        Aplicacion.gsFicheroini = sIni
        Aplicacion.sServidorSQL = "127.0.0.1"
        Aplicacion.sTipoAplicacion = "1"
        Aplicacion.sDerechosActualizacion = "TelviZa_Tpv_EXE~1.2.3~2;"
        Return Aplicacion.ComprobarYActualizarDelFTP()
    End Function

    <Fact>
    Public Sub ComprobarYActualizarDelFTP_ZipDanadoSeInformaComoErrorAunqueFaltenOtrosZip()
        Using ftp As New FtpServidor("update", "update")
            ' Only VGETpvNet.zip is present, and it is not a zip. The run must still return False
            ' rather than stop at the missing files.
            File.WriteAllText(Path.Combine(ftp.Carpeta, "VGETpvNet.zip"), "no es un zip")

            Assert.False(DescargarTpv(ftp, Temporal(), ""))
        End Using
    End Sub

    <Fact>
    Public Sub ComprobarYActualizarCliente_TPV_CopiaClientUpdateTrasLaCopiaDeSeguridad()
        Dim sInstalacion As String = Temporal()
        ' The new files sit under StartupPath\ClientUpdate\Tpv. That folder is removed in Finally
        ' so later tests do not find it.
        Dim sOrigen As String = Path.Combine(Application.StartupPath, "ClientUpdate", "Tpv")
        Directory.CreateDirectory(sOrigen)
        Directory.CreateDirectory(Path.Combine(sInstalacion, "Tpv"))
        File.WriteAllText(Path.Combine(sOrigen, "VgeTpvNet.exe"), "nuevo")
        File.WriteAllText(Path.Combine(sInstalacion, "Tpv", "VgeTpvNet.exe"), "viejo")
        ' The seed uses the key VersionTPVNet, but the assertion below looks for VersionTpvNet.
        ' Contains is case-sensitive, so it passes only if the program rewrote the key.
        File.WriteAllText(Path.Combine(Application.StartupPath, "VGEUpdate.INI"), "[UltimaActualizacionCliente]" & vbCrLf & "VersionTPVNet=1.2.3" & vbCrLf)
        Aplicacion.sServidorSQL = "127.0.0.1"
        Aplicacion.sTipoAplicacion = "3"
        Aplicacion.sPathIni = sInstalacion

        Try
            ' The backup must be taken before the copy: BackUp\Tpv has to hold "viejo", which
            ' would already be "nuevo" if the order were reversed.
            Assert.True(Aplicacion.ComprobarYActualizarCliente())
            Assert.Equal("nuevo", File.ReadAllText(Path.Combine(sInstalacion, "Tpv", "VgeTpvNet.exe")))
            Assert.Equal("viejo", File.ReadAllText(Path.Combine(sInstalacion, "BackUp", "Tpv", "VgeTpvNet.exe")))
            Assert.Contains("VersionTpvNet=1.2.3", File.ReadAllText(Path.Combine(Application.StartupPath, "VGEUpdate.INI")))
        Finally
            Directory.Delete(Path.Combine(Application.StartupPath, "ClientUpdate"), True)
        End Try
    End Sub

End Class
