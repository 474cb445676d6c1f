' Checks the updater's two steps on a share folder built under the machine-named root: the backup
' copies VGEUPDATENET.EXE into Backup, and the update replaces GarsadexUpdateNet.exe at the
' share's top level with the copy under ClientUpdate/Server. The file contents mark which copy
' ended up where.
Imports System.IO
Imports Xunit
Imports SydeRa

Public Class PostUpdateTests

    ' The share \\<machine>\GARSADEX\ is, under Mono, the folder /<machine>/GARSADEX/.
    <Fact>
    Public Sub CopiaDeSeguridadYActualizarFicheros_GuardanYReemplazanElActualizador()
        Dim sRaiz As String = "/" & Environment.MachineName
        ' Records whether the root already existed, so that cleanup removes only what this test
        ' created.
        Dim bCreada As Boolean = Not Directory.Exists(sRaiz)
        Dim sShare As String = Path.Combine(sRaiz, "GARSADEX")
        Try
            Directory.CreateDirectory(Path.Combine(sShare, "ClientUpdate", "Server"))
            File.WriteAllText(Path.Combine(sShare, "VGEUPDATENET.EXE"), "actual")
            File.WriteAllText(Path.Combine(sShare, "GarsadexUpdateNet.exe"), "viejo")
            File.WriteAllText(Path.Combine(sShare, "ClientUpdate", "Server", "GarsadexUpdateNet.exe"), "nuevo")

            Assert.True(Aplicacion.RealizarCopiaDeSeguridad())
            Assert.True(Aplicacion.ActualizarFicheros())

            Assert.Equal("actual", File.ReadAllText(Path.Combine(sShare, "Backup", "VGEUPDATENET.EXE")))
            Assert.Equal("nuevo", File.ReadAllText(Path.Combine(sShare, "GarsadexUpdateNet.exe")))
        Finally
            ' A root this test created is removed whole; otherwise only the GARSADEX folder inside
            ' it is removed.
            If bCreada Then Directory.Delete(sRaiz, True) Else Directory.Delete(sShare, True)
        End Try
    End Sub

End Class
