' Writes a UTF-8 INI file whose section name and value have accents, then reads it through
' IniFileIO. It then writes a second accented section and reads both back through new instances,
' so the write must leave the first section intact.
Imports System.IO
Imports System.Text
Imports TelviZa.Helpers
Imports Xunit

Public Class IniFileIOTests

    <Fact>
    Public Sub SeccionesYValoresConAcentosSeLeenComoSeEscribieron()
        Dim sFichero As String = Path.Combine(Path.GetTempPath(), "ini" & Guid.NewGuid().ToString("N") & ".ini")
        Try
            ' Un INI como los que se instalan junto a los programas (UTF-8).
            File.WriteAllText(sFichero, "[ConfiguraciónEnvio]" & vbCrLf & "FtpPwd=contraseña" & vbCrLf, New UTF8Encoding(False))
            Dim oIni As New IniFileIO(sFichero)
            Assert.Equal("contraseña", oIni.GetString("ConfiguraciónEnvio", "FtpPwd", ""))
            oIni.WriteString("Diseño", "Origen", "T")
            ' A new instance checks what the write left in the file: the new section must be
            ' there, and the original section must still be readable with its accents.
            Assert.Equal("T", New IniFileIO(sFichero).GetString("Diseño", "Origen", ""))
            Assert.Equal("contraseña", New IniFileIO(sFichero).GetString("ConfiguraciónEnvio", "FtpPwd", ""))
        Finally
            File.Delete(sFichero)
        End Try
    End Sub

End Class
