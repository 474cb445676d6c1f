' Exercises the till's peripherals form against a new SQL Server Compact database for each test.
' The constructor builds the .sdf from the repository's schema and install scripts, points the
' shared Aplicacion settings at it and loads them; Dispose closes the shared VGSQL connection and
' removes the temp folder. Some tests drive the form in-process through its controls, reached by
' reflection in Control, and then read the saved TPVPerifericos row. Others start the test
' assembly as a separate program with Programa, which runs the ticket test print; they poll its
' output with Esperar and end it with Terminar. Mensajes records and closes the message boxes that
' a button click raises.
Imports System.Data
Imports System.Data.SqlServerCe
Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports SolnoVik
Imports Xunit

' The till's peripherals form on a till database (.sdf made from database/schema.sql and
' instalacion.sql), as the till starts it with SQLCOMPACT=S. The test prints read the ticket layout
' and write their data where the program ships them (Reports, Datos).
Public Class PerifericosTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so each test gets its own folder and
    ''' database.
    ''' </summary>
    Private ReadOnly sCarpeta As String = Path.Combine(Path.GetTempPath(), "solnovik" & Guid.NewGuid().ToString("N"))
    Private ReadOnly sBase As String
    ''' <summary>
    ''' Set only by the tests that open the form; Dispose releases it when it is set.
    ''' </summary>
    Private frm As frmPerifericos

    Public Sub New()
        Directory.CreateDirectory(sCarpeta)
        sBase = Path.Combine(sCarpeta, "tpv.sdf")
        ' CreateDatabase needs a file that does not exist yet, and the Guid-named folder
        ' guarantees that.
        Using oEng As New SqlCeEngine("Data Source=" & sBase)
            oEng.CreateDatabase()
        End Using
        Using cn As New SqlCeConnection("Data Source=" & sBase)
            cn.Open()
            ' Starts at the test output folder and walks up through the parent folders until one
            ' holds TPV.slnx; the database scripts are read relative to that folder.
            Dim sRaiz As String = AppDomain.CurrentDomain.BaseDirectory
            While Not File.Exists(Path.Combine(sRaiz, "TPV.slnx"))
                ' TrimEnd removes a trailing separator so that GetDirectoryName returns the parent
                ' and not the same folder: "/r/bin/" becomes "/r/bin" and then "/r".
                sRaiz = Path.GetDirectoryName(sRaiz.TrimEnd("/"c, "\"c))
            End While
            ' Multiline lets ^ and $ match at each line, so the script is cut at every line that
            ' holds only GO. GO is a batch separator and not SQL, so it cannot be sent to the
            ' engine.
            Dim sLotes As String() = System.Text.RegularExpressions.Regex.Split(File.ReadAllText(Path.Combine(sRaiz, "database", "schema.sql")), "^GO\s*$", System.Text.RegularExpressions.RegexOptions.Multiline)
            For Each sLote As String In sLotes
                ' Only the batches that create tables are run; every other batch in the schema is
                ' ignored.
                If sLote.Contains("CREATE TABLE") Then Ejecutar(cn, sLote)
            Next
            ' The rows of a new install (database/instalacion.sql): till 1's ticket printer is the OPOS device TICKET.
            Dim sInstalacion As String = System.Text.RegularExpressions.Regex.Replace(File.ReadAllText(Path.Combine(sRaiz, "database", "instalacion.sql")), "^--.*$", "", System.Text.RegularExpressions.RegexOptions.Multiline)
            ' The lookahead splits just before each line that starts with INSERT and keeps the
            ' keyword in each piece, so every piece is run as a single statement.
            For Each sSentencia As String In System.Text.RegularExpressions.Regex.Split(sInstalacion, "^(?=INSERT )", System.Text.RegularExpressions.RegexOptions.Multiline)
                ' The piece before the first INSERT can be blank once the comment lines are
                ' removed, and a blank piece is skipped.
                If sSentencia.Trim() <> "" Then Ejecutar(cn, sSentencia)
            Next
        End Using

        ' The OPOS devices beside the program, as README has the user name them.
        File.WriteAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PosDevices.xml"), "<PosDevices><Device Type=""PosPrinter"" Name=""TICKET"" /></PosDevices>")
        ' Removes any output an earlier run left behind, so Esperar reads only this test's print.
        ' File.Delete does not throw when the file is missing.
        File.Delete(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TICKET.txt"))

        ' These shared settings are read by the form and by VGSQL: this .sdf, no password, compact
        ' mode, shop 1 and till 1. The queries below use the same shop and till numbers.
        Aplicacion.Database = sBase
        Aplicacion.Pwd = ""
        Aplicacion.blnSQLCompac = True
        Aplicacion.intNumeroDeTienda = 1
        Aplicacion.intNumeroDeCaja = 1
        Aplicacion.resImagenes = New Helpers.ResourceManager("SolnoVik.Imagenes")
        ' The settings must load before any form is built; if loading fails, the constructor fails
        ' and so does the test.
        Assert.True(Aplicacion.CargarValores(False))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The form and the shared connection are released before the folder that holds the .sdf is
        ' deleted.
        If frm IsNot Nothing Then frm.Dispose()
        VGSQL.CerrarConexion()
        ' PosDevices.xml lives in the shared base directory and not in the temp folder, so it is
        ' removed by its own path.
        File.Delete(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PosDevices.xml"))
        Directory.Delete(sCarpeta, True)
    End Sub

    Private Shared Sub Ejecutar(ByVal cn As SqlCeConnection, ByVal sSQL As String)
        Using cmd As New SqlCeCommand(sSQL, cn)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Gets a member of the form by name, public or not. The result is an Object, so callers use
    ''' late binding (.Checked, .Text, PerformClick). A name the form lacks makes GetProperty return
    ''' Nothing, and the call then throws.
    ''' </summary>
    Private Function Control(ByVal sNombre As String) As Object
        Return GetType(frmPerifericos).GetProperty(sNombre, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(frm, Nothing)
    End Function

    ''' <summary>
    ''' The program started as the till starts it on this database, from this folder, where the build
    ''' ships its ticket layout and data folder beside it (ImpresionDePrueba): it runs its ticket
    ''' printer's test print and ends when told.
    ''' </summary>
    Private Function Programa(ByVal sDirectorio As String, Optional ByVal sLang As String = "es_ES.UTF-8") As Process
        ' Runs this test assembly under mono with one comma-separated argument that names the
        ' database, shop 1, till 1 and SQLCOMPACT=S. Standard input is redirected so that Terminar
        ' can send the line that closes the form, and the working folder is where any relative
        ' port name is resolved.
        Dim oInicio As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SolnoVik.Tests.exe") & """ ""BD=" & sBase & ",SQL=127.0.0.1,USUARIOSQL=,PWSQL=,TIENDA=1,CAJA=1,SQLCOMPACT=S""") With {.UseShellExecute = False, .RedirectStandardInput = True, .WorkingDirectory = sDirectorio}
        ' The till's culture, which the program started by the till inherits.
        oInicio.EnvironmentVariables("LANG") = sLang
        ' The caller owns the process and ends it with Terminar.
        Return Process.Start(oInicio)
    End Function

    Private Shared Sub Terminar(ByVal oPrograma As Process)
        ' A newline releases the ReadLine that the program's timer handler waits on, and the
        ' handler then closes the form. Nothing is written if the process has already ended.
        If Not oPrograma.HasExited Then oPrograma.StandardInput.WriteLine()
        ' Gives the program 10 s to end on its own, then kills it.
        If Not oPrograma.WaitForExit(10000) Then oPrograma.Kill()
    End Sub

    ''' <summary>What sLeer gives once it holds sFin (by default the CAMBIO line that ends a ticket), or after 30 s.</summary>
    Private Shared Function Esperar(ByVal sLeer As Func(Of String), Optional ByVal sFin As String = "CAMBIO") As String
        Dim sTexto As String = sLeer()
        Dim iIntentos As Integer = 0
        ' Polls every 100 ms, at most 300 times (about 30 s). When sFin never shows up it still
        ' returns the last text read, so the caller's assertions report the failure instead of
        ' this method throwing.
        While Not sTexto.Contains(sFin) AndAlso iIntentos < 300
            Threading.Thread.Sleep(100) : iIntentos += 1
            sTexto = sLeer()
        End While
        Return sTexto
    End Function

    <Fact>
    Public Sub OposTicketPrinterTestPrintLandsInItsDevice()
        ' Till 1's ticket printer as the install gives it: the OPOS device TICKET.
        Dim sSalida As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TICKET.txt")
        ' Started from the base directory, where PosDevices.xml names the device TICKET; the test
        ' expects its print in TICKET.txt.
        Dim oPrograma As Process = Programa(AppDomain.CurrentDomain.BaseDirectory)
        Try
            Dim sTexto As String = Esperar(Function() If(File.Exists(sSalida), File.ReadAllText(sSalida), ""))
            ' The company name is centred in a 40-column line: 11 spaces, the 17 characters of the
            ' name, then 12 spaces.
            Assert.Contains("           Empresa de prueba            ", sTexto)
            ' Amounts are written with a decimal comma.
            Assert.Contains("TOTAL                             100,00", sTexto)
            Assert.Contains("Unidades:   2,00", sTexto)
        Finally
            ' Runs in Finally, so a failed assertion still ends the child process.
            Terminar(oPrograma)
        End Try
    End Sub

    <Fact>
    Public Sub TestPrintOnAMachineWithoutSpanishLocaleUsesSpanishNumbers()
        ' The machine's default locale (C.UTF-8): the program sets Spanish as its culture.
        Dim sSalida As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TICKET.txt")
        ' With LANG set to C.UTF-8 the child gets no Spanish culture from its environment; the
        ' "100,00" below checks that the decimal comma still appears.
        Dim oPrograma As Process = Programa(AppDomain.CurrentDomain.BaseDirectory, "C.UTF-8")
        Try
            Dim sTexto As String = Esperar(Function() If(File.Exists(sSalida), File.ReadAllText(sSalida), ""))
            Assert.Contains("TOTAL                             100,00", sTexto)
        Finally
            Terminar(oPrograma)
        End Try
    End Sub

    <Fact>
    Public Sub IpTicketPrinterIsSavedAndItsTestPrintReachesThePrinter()
        ' An Epson TM-i printer: the ticket goes as an ePOS-Print request to its address.
        Dim oEscucha As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        oEscucha.Start()
        Try
            frm = New frmPerifericos()
            frm.Show()
            ' Lets the form's load-time events run before its controls are changed.
            Application.DoEvents()
            Control("RDTPuertoIP").Checked = True
            ' The address is stored as host:port, pointing the printer at this listener.
            Control("txTIP").Text = "127.0.0.1:" & CType(oEscucha.LocalEndpoint, Net.IPEndPoint).Port
            Control("btGrabarT").PerformClick()
            ' Peripheral 1 of shop 1, till 1 is the ticket printer; 'I' is the port type the IP
            ' option saves.
            Assert.Equal("I", VGSQL.ExecuteSQLScalar("SELECT TipoPuerto FROM TPVPerifericos WHERE NumeroDeTienda=1 AND NumeroDeCaja=1 AND NumeroDePeriferico=1", False))

            ' The child reads the row just saved from the same .sdf, so the save has to come
            ' first.
            Dim oPrograma As Process = Programa(AppDomain.CurrentDomain.BaseDirectory)
            Try
                ' The listener queues connections from the moment Start is called, so a connection
                ' the child makes before this call is not lost.
                Dim tCliente As Threading.Tasks.Task(Of Net.Sockets.TcpClient) = oEscucha.AcceptTcpClientAsync()
                Assert.True(tCliente.Wait(30000))
                Using oCliente As Net.Sockets.TcpClient = tCliente.Result
                    Dim oFlujo As Net.Sockets.NetworkStream = oCliente.GetStream()
                    Dim oLeido As New Text.StringBuilder()
                    ' DataAvailable keeps the read from blocking. oLeido lives outside the lambda,
                    ' so the chunks from every poll add up until the text holds CAMBIO.
                    Dim sTexto As String = Esperar(Function()
                                                       While oFlujo.DataAvailable
                                                           Dim buffer(4095) As Byte
                                                           oLeido.Append(Text.Encoding.UTF8.GetString(buffer, 0, oFlujo.Read(buffer, 0, buffer.Length)))
                                                       End While
                                                       Return oLeido.ToString()
                                                   End Function)
                    ' The ticket arrives as an HTTP POST to the ePOS service path, and each new
                    ' line in the body is the XML entity &#10;.
                    Assert.StartsWith("POST /cgi-bin/epos/service.cgi?devid=local_printer", sTexto)
                    Assert.Contains("           Empresa de prueba            &#10;", sTexto)
                    Assert.Contains("TOTAL                             100,00&#10;", sTexto)
                End Using
            Finally
                Terminar(oPrograma)
            End Try
        Finally
            oEscucha.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub SerialTicketPrinterIsSavedAndItsTestPrintReachesThePort()
        frm = New frmPerifericos()
        frm.Show()
        Application.DoEvents()

        ' Sets the serial options; "Ninguno" is the no-flow-control choice.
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
        ' The serial option is saved as port type 'S', and the number is taken from the port name:
        ' COM7 gives 7.
        Assert.Equal("S", dt.Rows(0)("TipoPuerto"))
        Assert.Equal(7, CInt(dt.Rows(0)("NumeroDePuerto")))
        Assert.Equal(9600, CInt(dt.Rows(0)("Velocidad")))
        Assert.Equal(1, CInt(dt.Rows(0)("IdCodigoDeControl")))

        ' COM7 is a pty made by socat in the program's working folder; what it writes arrives in salida.bin.
        Dim sSalida As String = Path.Combine(sCarpeta, "salida.bin")
        ' -u copies in one direction only, from the pty to the file, and CREATE: makes salida.bin.
        ' raw and echo=0 pass the printer bytes through unchanged.
        Dim socat As Process = Process.Start(New ProcessStartInfo("socat", "-u PTY,link=" & Path.Combine(sCarpeta, "COM7") & ",raw,echo=0 CREATE:" & sSalida) With {.UseShellExecute = False})
        Try
            Dim iIntentos As Integer = 0
            ' Waits up to 5 s (50 × 100 ms) for the COM7 link to appear before starting the
            ' program, because the program opens the port during its test print.
            While Not File.Exists(Path.Combine(sCarpeta, "COM7")) AndAlso iIntentos < 50
                Threading.Thread.Sleep(100) : iIntentos += 1
            End While
            ' The working folder is sCarpeta, the folder where the COM7 link sits.
            Dim oPrograma As Process = Programa(sCarpeta)
            Try
                ' The till's ticket layout, its new lines through control code set 1 ((#LF) = 0A).
                Dim sTexto As String = Esperar(Function() If(File.Exists(sSalida), File.ReadAllText(sSalida), ""))
                ' vbLf confirms that control code set 1 writes its line feed as the byte 0A.
                Assert.Contains("           Empresa de prueba            " & vbLf, sTexto)
                Assert.Contains("TOTAL                             100,00" & vbLf, sTexto)
            Finally
                Terminar(oPrograma)
            End Try
        Finally
            ' socat is killed and then waited for, so it has ended before Dispose deletes its
            ' folder.
            If Not socat.HasExited Then socat.Kill()
            socat.WaitForExit()
        End Try
    End Sub

    <Fact>
    Public Sub FiscalTicketPrinterTestPrintRecordsTheLineQuantity()
        ' A till whose ticket printer is the OPOS fiscal printer FISCAL (a row as the central sends it).
        VGSQL.ExecuteSQL("UPDATE TPVPerifericos SET TipoPeriferico='F', NombreWin='FISCAL' WHERE NumeroDeTienda=1 AND NumeroDeCaja=1 AND NumeroDePeriferico=1", False, True)
        ' Replaces the constructor's device list with a fiscal printer named FISCAL, the same name
        ' as the updated row's NombreWin.
        File.WriteAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PosDevices.xml"), "<PosDevices><Device Type=""FiscalPrinter"" Name=""FISCAL"" /></PosDevices>")
        Dim sSalida As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FISCAL.txt")
        ' Removes the output of any earlier run.
        File.Delete(sSalida)
        Dim oPrograma As Process = Programa(AppDomain.CurrentDomain.BaseDirectory)
        Try
            ' The fiscal print ends with END RECEIPT rather than CAMBIO. Its item line shows 50.00
            ' x2, the same 2 units × 50 = 100 that the ticket test sees as TOTAL 100,00, here
            ' written with a decimal point.
            Assert.Matches("ITEM .* 50\.00 x2 ", Esperar(Function() If(File.Exists(sSalida), File.ReadAllText(sSalida), ""), "END RECEIPT"))
        Finally
            Terminar(oPrograma)
        End Try
    End Sub

    <Fact>
    Public Sub TicketPrinterOnParallelPortIsSavedWithItsPortNumber()
        frm = New frmPerifericos()
        frm.Show()
        Application.DoEvents()
        Control("RDTPuertoLPT").Checked = True
        Control("cbLPT").Text = "LPT1"
        Control("btGrabarT").PerformClick()
        Dim dt As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVPerifericos WHERE NumeroDeTienda=1 AND NumeroDeCaja=1 AND NumeroDePeriferico=1", False, False)
        Assert.Equal("P", dt.Rows(0)("TipoPuerto"))
        ' LPT1 is saved as port type 'P' and port number 1.
        Assert.Equal(1, CInt(dt.Rows(0)("NumeroDePuerto")))
    End Sub

    <Fact>
    Public Sub ScaleDriverCanBeChosenUnderTheDriverOption()
        frm = New frmPerifericos()
        frm.Show()
        Application.DoEvents()
        Control("RDBPuertoDriver").Checked = True
        ' Choosing the driver option enables the scale's driver list.
        Assert.True(Control("cbDriverB").Enabled)
    End Sub

    <Fact>
    Public Sub ScaleSavedWithoutCharsetOrControlCodeIsStoredAndReported()
        frm = New frmPerifericos()
        frm.Show()
        Application.DoEvents()
        Control("RDBPuertoDriver").Checked = True
        ' Empty charset and control code must not stop the save.
        Control("cbBCharset").Text = ""
        Control("cbBCC").Text = ""
        Dim alMensajes As List(Of String) = Mensajes("btGrabarB")
        ' Peripheral 5 of the till is the row the scale is saved to, with type 'B'.
        Assert.Equal("B", VGSQL.ExecuteSQLScalar("SELECT TipoPeriferico FROM TPVPerifericos WHERE NumeroDeTienda=1 AND NumeroDeCaja=1 AND NumeroDePeriferico=5", False))
        ' Exactly one message, the success text, shown without an icon.
        Assert.Equal({Aplicacion.CadenaTraducida("Generico", "GrabacionOK")}, alMensajes)
    End Sub

    ''' <summary>
    ''' The messages clicking the button shows, each as its text and " (!)" when it has an icon: the
    ''' user reads each one (Mono's message box keeps it in msgbox_text and icon_image) and closes it.
    ''' </summary>
    Private Function Mensajes(ByVal sBoton As String) As List(Of String)
        Dim alMensajes As New List(Of String)
        ' The timer runs on the UI thread. PerformClick blocks inside the message box's modal
        ' loop, and that loop still delivers Tick events, so the handler can find and close each
        ' box. Each tick closes at most one form other than frm, so messages are recorded in the
        ' order they appear.
        Dim oTemporizador As New Timer With {.Interval = 200}
        AddHandler oTemporizador.Tick, Sub()
                                           For Each f As Form In Application.OpenForms
                                               If f IsNot frm Then
                                                   ' Mono's message box keeps its icon in the private
                                                   ' field icon_image; Nothing there means no icon, so
                                                   ' no " (!)" is added.
                                                   Dim oIcono As Object = f.GetType().GetField("icon_image", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)
                                                   alMensajes.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)) & If(oIcono Is Nothing, "", " (!)"))
                                                   f.Close() : Exit For
                                               End If
                                           Next
                                       End Sub
        oTemporizador.Start()
        Control(sBoton).PerformClick()
        ' By the time PerformClick returns, every box it raised has been closed.
        oTemporizador.Stop()
        Return alMensajes
    End Function

    <Fact>
    Public Sub DrawerTestOnAScaleWithoutItsDriverTellsWhyItFailed()
        ' The drawer wired to the Mettler Toledo scale, on a till where the scale's VcoScale.dll is not installed.
        frm = New frmPerifericos()
        frm.Show()
        Application.DoEvents()
        Control("RDCPuertoX").Checked = True
        Control("txCDLL").Text = "MettlerToledo"
        Control("cbCCharset").Text = "1"
        Control("cbCCC").Text = "1"
        ' The drawer test is expected to show two boxes: first the error that names the missing
        ' VcoScale.dll, then the drawer-settings message with an icon.
        Dim alMensajes As List(Of String) = Mensajes("BtCTest")
        Assert.Equal(2, alMensajes.Count)
        Assert.Contains("VcoScale.dll", alMensajes(0))
        Assert.Equal(Aplicacion.CadenaTraducida("Generico", "GuardarConfCajon") & " (!)", alMensajes(1))
    End Sub

    <Fact>
    Public Sub DocumentPrinterSaveTellsWhetherItWasSaved()
        frm = New frmPerifericos()
        frm.Show()
        Application.DoEvents()
        Control("RDDPuertoDriver").Checked = True
        Control("cbDriverDoc").Text = ""
        ' An empty driver name gives the failure message with an icon.
        Assert.Equal({Aplicacion.CadenaTraducida("Generico", "GrabacionKO") & " (!)"}, Mensajes("btGrabarD"))
        Control("cbDriverDoc").Text = "Documentos"
        ' Naming a driver on the same form then gives the success message without an icon.
        Assert.Equal({Aplicacion.CadenaTraducida("Generico", "GrabacionOK")}, Mensajes("btGrabarD"))
    End Sub

    <Fact>
    Public Sub DisplaySaveWithNoCompleteOptionTellsNothingWasSaved()
        frm = New frmPerifericos()
        frm.Show()
        Application.DoEvents()
        Control("RDVPuertoCOM").Checked = True
        Control("cbCOMV").Text = ""
        ' The COM option with no port chosen leaves the display with no complete option to save.
        Assert.Equal({Aplicacion.CadenaTraducida("Generico", "GrabacionKO") & " (!)"}, Mensajes("btGrabarV"))
    End Sub

    <Fact>
    Public Sub DocumentPrinterSavedAgainKeepsItsNewCharsetAndControlCode()
        frm = New frmPerifericos()
        frm.Show()
        Application.DoEvents()
        Control("RDDPuertoDriver").Checked = True
        Control("cbDriverDoc").Text = "Documentos"
        Mensajes("btGrabarD")
        Control("cbTCharset").Text = "2"
        Control("cbTCC").Text = "2"
        ' The second save has to overwrite the charset and control code that the first save
        ' stored.
        Mensajes("btGrabarD")
        ' Peripheral 2 is the document printer's row.
        Dim dt As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVPerifericos WHERE NumeroDeTienda=1 AND NumeroDeCaja=1 AND NumeroDePeriferico=2", False, False)
        Assert.Equal(2, CInt(dt.Rows(0)("IdCharset")))
        Assert.Equal(2, CInt(dt.Rows(0)("IdCodigoDeControl")))
    End Sub

    <Fact>
    Public Sub DocumentPrinterSaveLeavesTheTicketPrinterSwitchedOff()
        ' The ticket printer switched off by its check box in an earlier session.
        VGSQL.ExecuteSQL("UPDATE TPVPerifericos SET Activo=0 WHERE NumeroDeTienda=1 AND NumeroDeCaja=1 AND NumeroDePeriferico=1", False, True)
        frm = New frmPerifericos()
        frm.Show()
        Application.DoEvents()
        Control("RDDPuertoDriver").Checked = True
        Control("cbDriverDoc").Text = "Documentos"
        Mensajes("btGrabarD")
        ' Saving the document printer must leave the ticket printer's check box as the earlier
        ' session left it (off) while turning the document printer's on.
        Assert.False(CBool(Control("ckActivarT").Checked))
        Assert.True(CBool(Control("ckActivarD").Checked))
    End Sub

End Class
