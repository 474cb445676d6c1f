' Drives private methods of frmEjecutar through reflection, against a local FTP server and, for
' the export test, a local SQL server. Each test first sets the shared ZalraNix.Aplicacion paths
' and connection values, and where FTP is involved writes Vge.ini with that server's port and
' credentials. Then it builds the form, invokes one method and checks the files in local folders,
' in the FTP folder and in the database. Aplicacion and Vge.ini are shared between tests, so each
' test depends on setting its own values before its call.
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

Public Class FrmEjecutarTests

    ''' <summary>
    ''' GetMethod finds only non-public instance methods. A misspelt name returns Nothing, so Invoke
    ''' fails with NullReferenceException. The arguments must match the method's parameters in count
    ''' and type.
    ''' </summary>
    Private Shared Function Llamar(ByVal f As Object, ByVal sMetodo As String, ParamArray args() As Object) As Object
        Return f.GetType().GetMethod(sMetodo, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, args)
    End Function

    Private Shared Function Temporal() As String
        ' The GUID gives each call its own folder. The trailing "/" lets callers append file names
        ' with & instead of Path.Combine.
        Dim s As String = Path.Combine(Path.GetTempPath(), "zn_" & Guid.NewGuid().ToString("N")) & "/"
        Directory.CreateDirectory(s)
        Return s
    End Function

    Private Shared Sub EscribirVgeIni(ByVal iPuerto As Integer)
        ' Written beside the running test host, so each test overwrites the port left by the
        ' previous one.
        File.WriteAllText(Path.Combine(Application.StartupPath, "Vge.ini"), "[ConfiguraciónEnvio]" & vbCrLf & "RutaFtp=127.0.0.1:" & iPuerto & vbCrLf & "DirectorioFtp=ZalraNix" & vbCrLf & "FtpUsuario=vge" & vbCrLf & "FtpPwd=vge" & vbCrLf & "ModoPasivo=S" & vbCrLf)
    End Sub

    <Fact>
    Public Sub Importar_DescargaLosTJDelFtpYLosBorraDelServidor()
        Using ftp As New FtpServidor("vge", "vge")
            EscribirVgeIni(ftp.Puerto)
            Directory.CreateDirectory(Path.Combine(ftp.Carpeta, "ZalraNix", "Envio"))
            ' A well-formed TJ file: a header line and then a footer line.
            File.WriteAllText(Path.Combine(ftp.Carpeta, "ZalraNix", "Envio", "TJ000001.Dat"), "RTJCDATAWARE00000001" & vbCrLf & "PIE000000002" & vbCrLf)
            ' Has no TJ prefix, so it must be left on the server and must not be downloaded.
            File.WriteAllText(Path.Combine(ftp.Carpeta, "ZalraNix", "Envio", "OTRO.Dat"), "x")
            ZalraNix.Aplicacion.RutaImportacion = Temporal()
            ZalraNix.Aplicacion.RutaLog = Temporal()
            Using f As New ZalraNix.frmEjecutar
                Llamar(f, "DescargarFicherosFtp", "", "", "", "", False, 1000)
            End Using
            Assert.True(File.Exists(ZalraNix.Aplicacion.RutaImportacion & "TJ000001.Dat"))
            Assert.False(File.Exists(ZalraNix.Aplicacion.RutaImportacion & "OTRO.Dat"))
            ' Downloaded TJ files are removed from the server's Envio folder.
            Assert.False(File.Exists(Path.Combine(ftp.Carpeta, "ZalraNix", "Envio", "TJ000001.Dat")))
        End Using
    End Sub

    <Fact>
    Public Sub Exportar_SubeLosFicherosIDDeLaTiendaYLosBorraEnLocal()
        Using ftp As New FtpServidor("vge", "vge")
            EscribirVgeIni(ftp.Puerto)
            Dim sDir As String = Temporal()
            ZalraNix.Aplicacion.RutaLog = Temporal()
            ' Name is ID + store 000042 + date, matching the store code passed to
            ' EnviarFicherosFtp.
            File.WriteAllText(sDir & "ID00004220240105", "RTJCDATAWARE00000042")
            ' Belongs to store 000099, so it must be neither uploaded nor deleted.
            File.WriteAllText(sDir & "ID00009920240105", "otra tienda")
            Using f As New ZalraNix.frmEjecutar
                Assert.True(CBool(Llamar(f, "EnviarFicherosFtp", sDir, "000042")))
            End Using
            Assert.True(File.Exists(Path.Combine(ftp.Carpeta, "ZalraNix", "ID00004220240105")))
            Assert.False(File.Exists(sDir & "ID00004220240105"))
            Assert.True(File.Exists(sDir & "ID00009920240105"))
        End Using
    End Sub

    <Fact>
    Public Sub ExportarModoE_EscribeYSubeElDiaYAvanzaLaFechaDeProceso()
        Dim oCultura As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Using sql As New ServidorSql(), ftp As New FtpServidor("vge", "vge")
            EscribirVgeIni(ftp.Puerto)
            ' Three days ahead, written as dd/MM/yyyy text straight into the SQL literals below.
            Dim sDia As String = Now.AddDays(3).ToString("dd/MM/yyyy")
            sql.Ejecutar("INSERT INTO EmpresaParametros (Seccion, Clave, Valor) VALUES ('Compras', 'ExportacionPedidoCodigoEmpresa', '42')")
            ' The statistics row for store 42 on that day gives the export its date.
            sql.Ejecutar("INSERT INTO Estadisticas (NumeroDeTienda, FechaFactura) VALUES (42, '" & sDia & " 10:00:00')")
            ' Both movements are for the same card on the same day. The 25-point line has series A
            ' and type T, the 5-point line a blank series and type X, and the expected detail line
            ' shows both values.
            sql.Ejecutar("INSERT INTO MovimientosPuntos (NumeroTarjeta, FechaEntrada, Puntos, Serie, TipoDocumento) VALUES ('1234567890123', '" & sDia & " 10:00:00', 25, 'A', 'T')")
            sql.Ejecutar("INSERT INTO MovimientosPuntos (NumeroTarjeta, FechaEntrada, Puntos, Serie, TipoDocumento) VALUES ('1234567890123', '" & sDia & " 12:00:00', 5, '', 'X')")
            ZalraNix.Aplicacion.Servidor = sql.Direccion
            ZalraNix.Aplicacion.BaseDatos = ServidorSql.Base
            ZalraNix.Aplicacion.Usuario = ServidorSql.Usuario
            ZalraNix.Aplicacion.Password = sql.Clave
            ' An empty process date leaves the export to find its day from the data.
            ZalraNix.Aplicacion.FechaProceso = ""
            ZalraNix.Aplicacion.RutaExportacion = Temporal()
            ZalraNix.Aplicacion.RutaLog = Temporal()
            ' The program reads and writes its dates as dd/MM/yyyy, as on the Spanish machines it runs on.
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-ES")
            Try
                Using f As New ZalraNix.frmEjecutar
                    ' Exportar uses the connection that ConectarBD opens, so the connection must
                    ' succeed first.
                    Assert.True(CBool(Llamar(f, "ConectarBD")))
                    Llamar(f, "Exportar")
                End Using
            Finally
                ' Restored in Finally so later tests keep the original culture even if the export
                ' throws.
                Threading.Thread.CurrentThread.CurrentCulture = oCultura
            End Try
            Dim d As Date = Date.ParseExact(sDia, "dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)
            Dim sSubido As String = Path.Combine(ftp.Carpeta, "ZalraNix", "ID000042" & d.ToString("yyyyMMdd"))
            ' Expected lines: a header with store 00000042, one detail line of "000042" + yyyyMMdd
            ' + card + 000025 + 000005, and a footer PIE000000003 that counts the three lines.
            Assert.Equal(New String() {"RTJCDATAWARE00000042", "000042" & d.ToString("yyyyMMdd") & "1234567890123000025000005", "PIE000000003"}, File.ReadAllLines(sSubido))
            ' After the export, the last-processed date stored in the database equals the exported
            ' day.
            Assert.Equal(d, CDate(sql.Valor("SELECT FechaUltimoProceso FROM zEnlaceSABECO")))
        End Using
    End Sub

    <Fact>
    Public Sub ValidarFichero_PideCabeceraDatawareYPie()
        Dim sDir As String = Temporal()
        ' TJ1 has a header, a detail line, a PIE footer and a trailing blank line, and is
        ' accepted. TJ2 stops after the detail line with no footer, and is rejected.
        File.WriteAllText(sDir & "TJ1.Dat", "RTJCDATAWARE00000001" & vbCrLf & "011234567890123000250" & vbCrLf & "PIE000000003" & vbCrLf & vbCrLf)
        File.WriteAllText(sDir & "TJ2.Dat", "RTJCDATAWARE00000001" & vbCrLf & "011234567890123000250" & vbCrLf)
        Using f As New ZalraNix.frmEjecutar
            Assert.True(CBool(Llamar(f, "ValidarFichero", sDir & "TJ1.Dat")))
            Assert.False(CBool(Llamar(f, "ValidarFichero", sDir & "TJ2.Dat")))
        End Using
    End Sub

    <Fact>
    Public Sub ConectarBD_SinCarpetaLogsAnotaElErrorEnUnLogNuevo()
        ' The share of a new install has no Logs folder yet; the refused connection is logged there.
        Dim sLogs As String = Temporal() & "Logs\"
        ZalraNix.Aplicacion.RutaLog = sLogs
        ' The comma form names port 1, where nothing listens, so opening fails at once.
        ZalraNix.Aplicacion.Servidor = "127.0.0.1,1"
        ZalraNix.Aplicacion.BaseDatos = "ZALRA"
        ZalraNix.Aplicacion.Usuario = "vge"
        ZalraNix.Aplicacion.Password = "vge"
        Using f As New ZalraNix.frmEjecutar
            Assert.False(CBool(Llamar(f, "ConectarBD")))
        End Using
        ' One log per month, named VGSABECO_yyyyMM.log, read back in code page 850.
        Dim sLog As String = sLogs & "VGSABECO_" & Now.ToString("yyyyMM") & ".log"
        Assert.Contains("Error abriendo la conexión con ZALRA", File.ReadAllText(sLog, Text.Encoding.GetEncoding(850)))
    End Sub

End Class
