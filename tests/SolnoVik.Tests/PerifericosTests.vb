Imports System.Data
Imports System.Data.SqlServerCe
Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports SolnoVik
Imports Xunit

' The till's peripherals form on a till database (.sdf made from database/schema.sql), as the till
' starts it with SQLCOMPACT=S.
Public Class PerifericosTests
    Implements IDisposable

    Private ReadOnly sCarpeta As String = Path.Combine(Path.GetTempPath(), "solnovik" & Guid.NewGuid().ToString("N"))
    Private ReadOnly sDirectorioAnterior As String = Environment.CurrentDirectory
    Private frm As frmPerifericos

    Public Sub New()
        Directory.CreateDirectory(sCarpeta)
        Dim sBase As String = Path.Combine(sCarpeta, "tpv.sdf")
        Using oEng As New SqlCeEngine("Data Source=" & sBase)
            oEng.CreateDatabase()
        End Using
        Using cn As New SqlCeConnection("Data Source=" & sBase)
            cn.Open()
            Dim sRaiz As String = AppDomain.CurrentDomain.BaseDirectory
            While Not File.Exists(Path.Combine(sRaiz, "TPV.slnx"))
                sRaiz = Path.GetDirectoryName(sRaiz.TrimEnd("/"c, "\"c))
            End While
            Dim sLotes As String() = System.Text.RegularExpressions.Regex.Split(File.ReadAllText(Path.Combine(sRaiz, "database", "schema.sql")), "^GO\s*$", System.Text.RegularExpressions.RegexOptions.Multiline)
            For Each sLote As String In sLotes
                If sLote.Contains("CREATE TABLE") Then Ejecutar(cn, sLote)
            Next
            Ejecutar(cn, "INSERT INTO Empresa (NumeroDeEmpresa, Nombre) VALUES (1, N'Bar Peña')")
            Ejecutar(cn, "INSERT INTO Tiendas (NumeroDeTienda, Idioma) VALUES (1, N'Español')")
            Ejecutar(cn, "INSERT INTO Cajas (NumeroDeTienda, NumeroDeCaja) VALUES (1, 1)")
            Ejecutar(cn, "INSERT INTO Vendedores (Vendedor) VALUES (0)")
            Ejecutar(cn, "INSERT INTO TPVParametrosAlternativos (NumeroDeTienda, NumeroDeCaja, Ambito, Seccion, Clave, Valor) VALUES (1, 1, 'Caja', 'Configuracion', 'Sector', 'RES')")
            ' Control codes 1: bold and new line go to the printer; the ticket start/end marks are the application's.
            Ejecutar(cn, "INSERT INTO TPVPerifericosCodigosDeControl (IdCodigoDeControl, Macro, ValorHexPeriferico, ControlAplicacion) VALUES (1, '(#BOLD)', '1B4501', 0)")
            Ejecutar(cn, "INSERT INTO TPVPerifericosCodigosDeControl (IdCodigoDeControl, Macro, ValorHexPeriferico, ControlAplicacion) VALUES (1, '(#NL)', '0D0A', 0)")
            Ejecutar(cn, "INSERT INTO TPVPerifericosCodigosDeControl (IdCodigoDeControl, Macro, ControlAplicacion) VALUES (1, '(#ITicket)', 1)")
            Ejecutar(cn, "INSERT INTO TPVPerifericosCodigosDeControl (IdCodigoDeControl, Macro, ControlAplicacion) VALUES (1, '(#Fin)', 1)")
            ' Charset 1 turns ñ into ~.
            Ejecutar(cn, "INSERT INTO TPVPerifericosCharset (IdCharset, Id, SecuenciaEntrada, SecuenciaSalida) VALUES (1, 1, N'ñ', '7E')")
        End Using

        ' The ticket template the test print reads beside the program.
        Directory.CreateDirectory(Path.Combine(Application.StartupPath, "Reports"))
        Directory.CreateDirectory(Path.Combine(Application.StartupPath, "Datos"))
        File.WriteAllText(Path.Combine(Application.StartupPath, "Reports", "Ticket.dti"),
                          "(#BOLD)Prueba %Empresa;Nombre%(#NL)" & vbCrLf & "(#IniCampos)" & vbCrLf & "Empresa;Nombre;20;A" & vbCrLf & "(#FinCampos)" & vbCrLf,
                          System.Text.Encoding.GetEncoding(850))

        Aplicacion.Database = sBase
        Aplicacion.Pwd = ""
        Aplicacion.blnSQLCompac = True
        Aplicacion.intNumeroDeTienda = 1
        Aplicacion.intNumeroDeCaja = 1
        Aplicacion.resImagenes = New Helpers.ResourceManager("SolnoVik.Imagenes")
        Assert.True(Aplicacion.CargarValores(False))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If frm IsNot Nothing Then frm.Dispose()
        VGSQL.CerrarConexion()
        Environment.CurrentDirectory = sDirectorioAnterior
        File.Delete(Path.Combine(Application.StartupPath, "Reports", "Ticket.dti"))
        Directory.Delete(sCarpeta, True)
    End Sub

    Private Shared Sub Ejecutar(ByVal cn As SqlCeConnection, ByVal sSQL As String)
        Using cmd As New SqlCeCommand(sSQL, cn)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Private Function Control(ByVal sNombre As String) As Object
        Return GetType(frmPerifericos).GetProperty(sNombre, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(frm, Nothing)
    End Function

    Private Sub Llamar(ByVal sMetodo As String)
        GetType(frmPerifericos).GetMethod(sMetodo, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, Nothing)
    End Sub

    <Fact>
    Public Sub SerialTicketPrinterIsSavedAndItsTestPrintReachesThePort()
        frm = New frmPerifericos()
        frm.Show()
        Application.DoEvents()

        Control("RDTPuertoCOM").Checked = True
        Control("cbCOM").Text = "COM7"
        Control("cbTVel").Text = "9600"
        Control("cbTParidad").Text = "N"
        Control("cbTBDatos").Text = "8"
        Control("cbTBitsP").Text = "1"
        Control("cbTCF").Text = "Ninguno"
        Control("cbTCharset").Text = "1"
        Control("cbTCC").Text = "1"
        Control("btGrabarT").PerformClick()

        Dim dt As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVPerifericos WHERE NumeroDeTienda=1 AND NumeroDeCaja=1 AND NumeroDePeriferico=1", False, False)
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal("S", dt.Rows(0)("TipoPuerto"))
        Assert.Equal(7, CInt(dt.Rows(0)("NumeroDePuerto")))
        Assert.Equal(9600, CInt(dt.Rows(0)("Velocidad")))
        Assert.Equal(1, CInt(dt.Rows(0)("IdCodigoDeControl")))

        ' COM7 is a pty made by socat in the working folder; what the program writes arrives in salida.bin.
        Environment.CurrentDirectory = sCarpeta
        Dim sSalida As String = Path.Combine(sCarpeta, "salida.bin")
        Dim socat As Process = Process.Start(New ProcessStartInfo("socat", "-u PTY,link=" & Path.Combine(sCarpeta, "COM7") & ",raw,echo=0 CREATE:" & sSalida) With {.UseShellExecute = False})
        Try
            Dim t As Integer = 0
            While Not File.Exists(Path.Combine(sCarpeta, "COM7")) AndAlso t < 50
                Threading.Thread.Sleep(100) : t += 1
            End While
            Llamar("RealizarPruebaTickets")

            Dim esperado As Byte() = {&H1B, &H45, &H1, AscW("P"), AscW("r"), AscW("u"), AscW("e"), AscW("b"), AscW("a"), AscW(" "),
                                      AscW("B"), AscW("a"), AscW("r"), AscW(" "), AscW("P"), AscW("e"), AscW("~"), AscW("a"), &HD, &HA}
            t = 0
            While (Not File.Exists(sSalida) OrElse New FileInfo(sSalida).Length < esperado.Length) AndAlso t < 50
                Threading.Thread.Sleep(100) : t += 1
            End While
            Assert.Equal(esperado, File.ReadAllBytes(sSalida))
        Finally
            If Not socat.HasExited Then socat.Kill()
            socat.WaitForExit()
        End Try
    End Sub

End Class
