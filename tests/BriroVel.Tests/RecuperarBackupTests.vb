' Runs BriroVel.exe under Mono with RECUPERARBACKUP=S over a throwaway install. It checks that the
' backup folder is copied over the till folder, that the excluded files stay out, and that the
' backup program's version is written to the shared INI. CrearEjecutable provides the versioned
' program that the run reads.
Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports System.Reflection.Emit
Imports Xunit

Public Class RecuperarBackupTests

    ' mono Tpv/BriroVel.exe RECUPERARBACKUP=S on an install <raiz>/Tpv with its backup in <raiz>/BackUp/Tpv.
    ' VGETpvNet.ini names a server, so the VGE share is \\<server>\VGE\, under Mono the folder /<server>/VGE/.
    <Fact>
    Public Sub RecuperarBackup_CopiaLaCopiaDeSeguridadYAnotaLaVersion()
        ' A random server name keeps both the temporary root and the share folder under / unique,
        ' so runs never see each other's files.
        Dim sServidor As String = "BRIROVEL" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim sShare As String = "/" & sServidor & "/VGE"
        Dim sRaiz As String = Path.Combine(Path.GetTempPath, sServidor)
        Dim sTpv As String = Path.Combine(sRaiz, "Tpv")
        Dim sBackUp As String = Path.Combine(sRaiz, "BackUp", "Tpv")
        Try
            Directory.CreateDirectory(sTpv)
            Directory.CreateDirectory(sBackUp)
            Directory.CreateDirectory(sShare)
            For Each sDll As String In {"BriroVel.exe", "TelviZaHelpers.dll", "DevExpress.dll"}
                File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, sDll), Path.Combine(sTpv, sDll))
            Next
            ' The ini's Servidor value decides the share path; the VGEUpdate.INI file there
            ' receives the version.
            File.WriteAllText(Path.Combine(sTpv, "VGETpvNet.ini"), "[UltimaEmpresa]" & vbCrLf & "Servidor=" & sServidor & vbCrLf)
            File.WriteAllText(Path.Combine(sShare, "VGEUpdate.INI"), "[General]" & vbCrLf)
            ' The two different contents show whether the backup copy overwrote the installed
            ' file.
            File.WriteAllText(Path.Combine(sTpv, "Lib.dll"), "vieja")
            File.WriteAllText(Path.Combine(sBackUp, "Lib.dll"), "nueva")
            ' Database, ini and txt files, and the running executable itself, must not be copied;
            ' BriroVel.exe is checked separately below.
            For Each sExcluido As String In {"a.mdf", "c.ini", "n.txt", "BriroVel.exe"}
                File.WriteAllText(Path.Combine(sBackUp, sExcluido), "no")
            Next
            CrearEjecutable(sBackUp, "VgeTpvNet", New Version(5, 2, 310, 4))

            Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(sTpv, "BriroVel.exe") & """ RECUPERARBACKUP=S") With {.UseShellExecute = False}
            ' MONO_IOMAP=all lets Mono resolve the backslash share path and case differences on
            ' this file system.
            psi.EnvironmentVariables("MONO_IOMAP") = "all"
            Using p As Process = Process.Start(psi)
                ' A hung run fails after 60 seconds instead of blocking the suite; an exit code of
                ' 0 means success.
                Assert.True(p.WaitForExit(60000))
                Assert.Equal(0, p.ExitCode)
            End Using

            Assert.Equal("nueva", File.ReadAllText(Path.Combine(sTpv, "Lib.dll")))
            For Each sExcluido As String In {"a.mdf", "c.ini", "n.txt"}
                Assert.False(File.Exists(Path.Combine(sTpv, sExcluido)))
            Next
            Assert.NotEqual("no", File.ReadAllText(Path.Combine(sTpv, "BriroVel.exe")))
            Dim oIni As New TelviZa.Helpers.IniFileIO(Path.Combine(sShare, "VGEUpdate.INI"))
            ' The version is stored in a section named after this machine.
            Assert.Equal("5.2.310", oIni.GetString(Environment.MachineName, "VersionTpvNet", ""))
        Finally
            If Directory.Exists(sRaiz) Then Directory.Delete(sRaiz, True)
            ' The share root sits directly under / and is removed along with the temporary root.
            If Directory.Exists("/" & sServidor) Then Directory.Delete("/" & sServidor, True)
        End Try
    End Sub

    ' An empty program with a file version, standing for the till kept in the backup.
    Private Shared Sub CrearEjecutable(ByVal sCarpeta As String, ByVal sNombre As String, ByVal oVersion As Version)
        ' Saving to sCarpeta with AssemblyBuilderAccess.Save writes a real file, and
        ' DefineVersionInfoResource adds a Win32 version resource built from the assembly version,
        ' which is what a file-version reader sees.
        Dim oEnsamblado As AssemblyBuilder = AppDomain.CurrentDomain.DefineDynamicAssembly(New AssemblyName(sNombre) With {.Version = oVersion}, AssemblyBuilderAccess.Save, sCarpeta)
        oEnsamblado.DefineVersionInfoResource()
        Dim oTipo As TypeBuilder = oEnsamblado.DefineDynamicModule(sNombre, sNombre & ".exe").DefineType("Programa")
        Dim oMain As MethodBuilder = oTipo.DefineMethod("Main", MethodAttributes.Public Or MethodAttributes.Static)
        ' Main only returns, because the file exists to carry its version.
        oMain.GetILGenerator().Emit(OpCodes.Ret)
        oTipo.CreateType()
        ' Setting the entry point makes the saved file an executable rather than a library.
        oEnsamblado.SetEntryPoint(oMain)
        oEnsamblado.Save(sNombre & ".exe")
    End Sub

End Class
