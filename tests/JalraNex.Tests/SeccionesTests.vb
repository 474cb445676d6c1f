' Tests the section and table editors against a fresh SQL Server Compact file built for each test
' instance. The constructor creates the file from the repository's schema and install scripts,
' copies the general parameters to till 1 with the restaurant sector, and adds section Terraza
' with table 1. It then points the shared Aplicacion settings at that file and loads them. Tests
' open the real forms non-modally, reach their controls by reflection and click buttons, while
' WinForms timers answer the modal dialogs those clicks open. Assertions read back through VGSQL.
' Dispose closes both connections and deletes the folder.
Imports System.Data
Imports System.Data.SqlServerCe
Imports System.IO
Imports System.Reflection
Imports JalraNex
Imports Xunit

' The tables layout on a till database (.sdf made from database/schema.sql and instalacion.sql), opened as the till
' starts it with SQLCOMPACT=S: a section "Terraza" of one row and one column with table 1.
Public Class SeccionesTests
    Implements IDisposable

    ''' <summary>
    ''' A GUID-named folder under the temp path gives each test instance its own database, since
    ''' xUnit builds a new class instance for every test.
    ''' </summary>
    Private ReadOnly sCarpeta As String = Path.Combine(Path.GetTempPath(), "jalranex" & Guid.NewGuid().ToString("N"))
    Private ReadOnly sBase As String

    Public Sub New()
        Directory.CreateDirectory(sCarpeta)
        sBase = Path.Combine(sCarpeta, "tpv.sdf")
        Using oEng As New SqlCeEngine("Data Source=" & sBase)
            ' CreateDatabase makes an empty .sdf file. The schema and rows are then applied over a
            ' separate connection.
            oEng.CreateDatabase()
        End Using
        Using cn As New SqlCeConnection("Data Source=" & sBase)
            cn.Open()
            Dim sRaiz As String = AppDomain.CurrentDomain.BaseDirectory
            ' Climbs from the output folder to the one holding TPV.slnx, which is taken as the
            ' root that contains the database scripts. TrimEnd runs first, because
            ' GetDirectoryName of a path that ends in a separator returns that same folder.
            While Not File.Exists(Path.Combine(sRaiz, "TPV.slnx"))
                sRaiz = Path.GetDirectoryName(sRaiz.TrimEnd("/"c, "\"c))
            End While
            ' Splits schema.sql into batches at lines holding only GO; Multiline makes ^ and $
            ' match at each line. Only batches with CREATE TABLE run, so any other objects in the
            ' script are skipped.
            For Each sLote As String In System.Text.RegularExpressions.Regex.Split(File.ReadAllText(Path.Combine(sRaiz, "database", "schema.sql")), "^GO\s*$", System.Text.RegularExpressions.RegexOptions.Multiline)
                If sLote.Contains("CREATE TABLE") Then Ejecutar(cn, sLote)
            Next
            ' The rows of a new install (database/instalacion.sql), then the restaurant sector chosen in the till's
            ' design mode (its default origin, the till): the general parameters copied to till 1, its Sector RES.
            Dim sInstalacion As String = System.Text.RegularExpressions.Regex.Replace(File.ReadAllText(Path.Combine(sRaiz, "database", "instalacion.sql")), "^--.*$", "", System.Text.RegularExpressions.RegexOptions.Multiline)
            ' Comment lines were blanked first. The lookahead split happens before each
            ' line-leading INSERT and keeps the keyword in every piece, so each statement runs on
            ' its own command.
            For Each sSentencia As String In System.Text.RegularExpressions.Regex.Split(sInstalacion, "^(?=INSERT )", System.Text.RegularExpressions.RegexOptions.Multiline)
                ' The piece before the first INSERT can be only whitespace and is skipped.
                If sSentencia.Trim() <> "" Then Ejecutar(cn, sSentencia)
            Next
            ' Copies every general parameter row into the till-specific table for shop 1, till 1,
            ' so the next update changes Sector for this till alone.
            Ejecutar(cn, "INSERT INTO TPVParametrosAlternativos (NumeroDeTienda, NumeroDeCaja, Ambito, Seccion, Clave, Valor) SELECT 1, 1, Ambito, Seccion, Clave, Valor FROM TPVParametros")
            Ejecutar(cn, "UPDATE TPVParametrosAlternativos SET Valor='RES' WHERE Ambito='General' AND Seccion='Configuracion' AND Clave='Sector'")
            ' Terraza is one row by one column, room for a single cell, and the next insert puts
            ' table 1 there.
            Ejecutar(cn, "INSERT INTO Secciones (SeccionId, CodigoDeCliente, Filas, Columnas, SizeBtn, Fuente, VerSoloImagen) VALUES (N'Terraza', 1, 1, 1, 80, 'Tahoma;10;Regular', 0)")
            Ejecutar(cn, "INSERT INTO Mesas (NumeroDeTienda, Caja, Salon, Mesa, Nombre, Capacidad, CodigoDeCliente, Visible) VALUES (1, 1, N'Terraza', 1, '1', 1, 1, 1)")
        End Using

        ' Aplicacion is shared state: these settings replace whatever the previous test instance
        ' left. CargarValores must return True for the setup to count.
        Aplicacion.Database = sBase
        Aplicacion.Pwd = ""
        Aplicacion.blnSQLCompac = True
        Aplicacion.intNumeroDeTienda = 1
        Aplicacion.intNumeroDeCaja = 1
        Aplicacion.sIdioma = "ESP"
        Aplicacion.resImagenes = New Helpers.ResourceManager("JalraNex.Imagenes")
        Assert.True(Aplicacion.CargarValores(False))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        VGSQL.CerrarConexion()
        ' Both the VGSQL connection and Aplicacion.oConexion are closed before the delete, since
        ' an open connection would keep the .sdf file in use.
        CType(Aplicacion.oConexion, IDisposable).Dispose()
        Directory.Delete(sCarpeta, True)
    End Sub

    Private Shared Sub Ejecutar(ByVal cn As SqlCeConnection, ByVal sSQL As String)
        Using cmd As New SqlCeCommand(sSQL, cn)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Private Shared Function Control(ByVal frm As Object, ByVal sNombre As String) As Object
        ' Reads a property by name, public or not, which is how the tests reach the form's
        ' controls. It returns Object, so callers use late binding for Value, Text and
        ' PerformClick.
        Return frm.GetType().GetProperty(sNombre, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(frm, Nothing)
    End Function

    Private Shared Function Mesas(ByVal sSalon As String) As Integer()
        ' Table numbers of one salon in shop 1, in ascending order, so they compare directly with
        ' expected arrays.
        Dim dt As DataTable = VGSQL.ExecuteSQL2DT("SELECT Mesa FROM Mesas WHERE NumeroDeTienda=1 AND Salon=N'" & sSalon & "' ORDER BY Mesa", False, False)
        Return dt.Rows.Cast(Of DataRow)().Select(Function(r) CInt(r("Mesa"))).ToArray()
    End Function

    <Fact>
    Public Sub NewSectionIsSavedAndItsDesignerAddsATable()
        ' The section card as frmSecciones opens it for a new section (Ins): F4 saves the section
        ' with its first table and opens the designer, where one more column adds tables and Aceptar saves.
        Dim lstDiseño As New List(Of Windows.Forms.Form)
        Dim oResultado As Windows.Forms.DialogResult
        Using oTemporizador As New Windows.Forms.Timer With {.Interval = 200}
            ' The designer opens from the card's button and blocks it, so this timer acts on it
            ' from inside that wait. lstDiseño records each designer once, so later ticks don't
            ' widen it again, and Assert.Single then shows only one opened.
            AddHandler oTemporizador.Tick, Sub()
                                               For Each f As Windows.Forms.Form In Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form)().ToList()
                                                   If TypeOf f Is frmDiseño AndAlso Not lstDiseño.Contains(f) Then
                                                       lstDiseño.Add(f)
                                                       Control(f, "SEColumnas").Value = Control(f, "SEColumnas").Value + 1
                                                       Control(f, "pnbAceptar").PerformClick()
                                                       ' DialogResult is read right after the click, while
                                                       ' the designer object is still at hand.
                                                       oResultado = f.DialogResult
                                                   End If
                                               Next
                                           End Sub
            Using frm As New frmSeccionFicha()
                ' Modo "N" with an empty Seccion opens the card for a new section. The name is
                ' typed only after Show and DoEvents have let the form finish loading.
                frm.Modo = "N"
                frm.Seccion = ""
                frm.Show()
                Windows.Forms.Application.DoEvents()
                Control(frm, "txSeccion").Text = "Jardín"
                oTemporizador.Start()
                Control(frm, "btDiseño").PerformClick()
                ' Stopped once the click handler returns, so the timer cannot act on forms opened
                ' afterwards.
                oTemporizador.Stop()
            End Using
        End Using

        Assert.Single(lstDiseño)
        Assert.Equal(Windows.Forms.DialogResult.OK, oResultado)
        ' The install's two rows (BarraFilas) by four columns (BarraColumnas) plus the one added.
        Assert.Equal(5, CInt(VGSQL.ExecuteSQLScalar("SELECT Columnas FROM Secciones WHERE SeccionId=N'Jardín'", False)))
        ' Two rows by five columns give tables 1 to 10, and the next line expects one held sale
        ' for each of them on till 1.
        Assert.Equal(Enumerable.Range(1, 10).ToArray(), Mesas("Jardín"))
        Assert.Equal(10, CInt(VGSQL.ExecuteSQLScalar("SELECT COUNT(*) FROM TpvVentasEnReposo WHERE NumeroDeTienda=1 AND NumeroDeCaja=1 AND SeccionId=N'Jardín'", False)))
    End Sub

    <Fact>
    Public Sub RenamedSectionTakesItsTables()
        Using frm As New frmCambioNombre()
            frm.Seccion = "Terraza"
            frm.Show()
            Windows.Forms.Application.DoEvents()

            ' DoEvents above lets the rename form finish loading before the new name is typed and
            ' accepted.
            Control(frm, "txSeccion").Text = "Jardín"
            Control(frm, "pnbAceptar").PerformClick()

            Assert.Equal(Windows.Forms.DialogResult.OK, frm.DialogResult)
        End Using
        Assert.Equal(1, CInt(VGSQL.ExecuteSQLScalar("SELECT COUNT(*) FROM Secciones WHERE SeccionId=N'Jardín'", False)))
        Assert.Equal(0, CInt(VGSQL.ExecuteSQLScalar("SELECT COUNT(*) FROM Secciones WHERE SeccionId=N'Terraza'", False)))
        ' Renaming must move the section's tables too: table 1 now belongs to Jardín, and Terraza
        ' no longer exists.
        Assert.Equal({1}, Mesas("Jardín"))
    End Sub

    <Fact>
    Public Sub HeldSalesOfTheDesignerKeepTheTablesNumbers()
        ' Terraza, widened to two columns, has tables 1 and 5 (tables 2 to 4 were taken away) and
        ' holds no sales yet.
        VGSQL.ExecuteSQL("UPDATE Secciones SET Columnas=2 WHERE SeccionId=N'Terraza'", False, False)
        ' Table 5 gets a Mesas row while cells 2 to 4 get none, so the numbers are not
        ' consecutive.
        VGSQL.ExecuteSQL("INSERT INTO Mesas (NumeroDeTienda, Caja, Salon, Mesa, Nombre, Capacidad, CodigoDeCliente, Visible) VALUES (1, 1, N'Terraza', 5, '5', 1, 1, 1)", False, False)
        ' The section's card (frmSecciones' edit) opens the designer, which is left with Salir.
        Using oTemporizador As New Windows.Forms.Timer With {.Interval = 200}
            AddHandler oTemporizador.Tick, Sub()
                                               For Each f As Windows.Forms.Form In Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form)().ToList()
                                                   ' Salir is clicked on each tick that finds a
                                                   ' designer open, so the edit card's button click can
                                                   ' return.
                                                   If TypeOf f Is frmDiseño Then Control(f, "pnbSalir").PerformClick()
                                               Next
                                           End Sub
            Using frm As New frmSeccionFicha()
                frm.Modo = "E"
                frm.Seccion = "Terraza"
                frm.Show()
                Windows.Forms.Application.DoEvents()
                oTemporizador.Start()
                Control(frm, "btDiseño").PerformClick()
                oTemporizador.Stop()
            End Using
        End Using
        Dim dt As DataTable = VGSQL.ExecuteSQL2DT("SELECT Mesa FROM TpvVentasEnReposo WHERE NumeroDeTienda=1 AND SeccionId=N'Terraza' ORDER BY Mesa", False, False)
        ' Leaving the designer must create held sales for the tables that exist, 1 and 5, not 1
        ' and 2 as numbering two cells in a row would give.
        Assert.Equal({1, 5}, dt.Rows.Cast(Of DataRow)().Select(Function(r) CInt(r("Mesa"))).ToArray())
    End Sub

    <Fact>
    Public Sub WithNoLanguageGivenTheEditorsSpeakTheStoresLanguage()
        ' A start from the settings file with no Cloud or SydeRel language takes the store's
        ' language from its Idiomas row (ES).
        Aplicacion.sIdioma = ""
        ' CargarValores is run again with the language cleared. It must fill sIdioma with "ES",
        ' and the editor localizer must then return the Spanish text for the calculator error.
        Assert.True(Aplicacion.CargarValores(False))
        Assert.Equal("ES", Aplicacion.sIdioma)
        Assert.Equal("Error de Cálculo", DevExpress.XtraEditors.Controls.Localizer.Active.GetLocalizedString(DevExpress.XtraEditors.Controls.StringId.CalcError))
    End Sub

    <Fact>
    Public Sub StartedAsTheTillStartsItItOpensTheTillsDatabase()
        ' The program and argument line of the till's "configure sections" action
        ' (frmVentas.HiperConfSecciones_OpenLink) for a till in Compact mode on this database.
        Dim sPrograma As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c) & "\JalraNex.exe"
        ' Settings are passed as KEY=value pairs separated by commas, and the database path is
        ' quoted. The executable path above drops any trailing slash before the backslash is
        ' added.
        Dim sArgumentos As String = "BD=""" & sBase & """,SQL=""127.0.0.1"",USUARIOSQL=,PWSQL=,TIENDA=1,CAJA=1,SQLCOMPACT=S,IDIOMA=ESP"
        ' Shell returns the started process's ID, which becomes a Process object so it can be
        ' watched and killed.
        Dim oProceso As Process = Process.GetProcessById(TelviZa.Win.Helpers.Shell.Shell(sPrograma & " " & sArgumentos, AppWinStyle.NormalFocus))
        Try
            ' It holds the till's database open (its connection, Aplicacion.oConexion).
            Dim bAbierta As Boolean = False
            Dim iIntentos As Integer = 0
            ' Polls every half second, at most 60 times (about 30 seconds), and stops early if the
            ' program exits.
            While Not bAbierta AndAlso iIntentos < 60 AndAlso Not oProceso.HasExited
                Threading.Thread.Sleep(500) : iIntentos += 1
                ' On Linux, /proc/<pid>/fd lists a process's open files as symbolic links. find
                ' -lname prints a match only while a link points at the database path, so any
                ' output counts as the file being open.
                Dim oBusca As Process = Process.Start(New ProcessStartInfo("find", "/proc/" & oProceso.Id & "/fd -lname " & sBase) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
                bAbierta = oBusca.StandardOutput.ReadToEnd().Trim() <> ""
                oBusca.WaitForExit()
            End While
            Assert.True(bAbierta)
        Finally
            ' The program is killed whatever the outcome, then awaited, so its hold on the
            ' database has ended before Dispose deletes the folder.
            If Not oProceso.HasExited Then oProceso.Kill()
            oProceso.WaitForExit()
        End Try
    End Sub

    ' The setup form as a start with the settings file opens it (Compact, this database).
    Private Shared Function FormularioINI() As frmINI
        ' bExisteIni and Server are set before frmINI is built, so it opens as a start with a
        ' settings file in Compact mode does. The caller owns the returned form and disposes it.
        Aplicacion.bExisteIni = True
        Aplicacion.Server = "SQL Server Compact"
        Dim frm As New frmINI()
        frm.Show()
        Windows.Forms.Application.DoEvents()
        Return frm
    End Function

    <Fact>
    Public Sub StoreAndTillTypedAsNumbersListTheTillsAndAreSaved()
        ' The test reads this settings file back and deletes it in Finally, whether or not the
        ' assertions pass.
        Dim sIni As String = Windows.Forms.Application.StartupPath & "\VGETpvNet.ini"
        Try
            Using frm As frmINI = FormularioINI()
                ' The user types the store's bare number, then enters the till box.
                Control(frm, "cbTienda").Text = "1"
                ' cbCaja_Enter is invoked by reflection, as entering the box would do. With the
                ' store typed as a bare "1", it must still list till 1 as "1 - Caja 1".
                GetType(frmINI).GetMethod("cbCaja_Enter", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, {frm, EventArgs.Empty})
                Assert.Equal(New Object() {"1 - Caja 1"}, CType(Control(frm, "cbCaja"), DevExpress.XtraEditors.ComboBoxEdit).Properties.Items.Cast(Of Object)().ToArray())
                Control(frm, "cbCaja").Text = "1"
                Control(frm, "pnbAceptar").PerformClick()
                Assert.Equal(Windows.Forms.DialogResult.OK, frm.DialogResult)
            End Using
            Dim oIni As New TelviZa.Helpers.IniFileIO(sIni)
            ' Both values are read back with 0 as the default, so a key that was not saved fails
            ' the check.
            Assert.Equal(1, oIni.GetInteger("Tienda", "NumeroDeTienda", 0))
            Assert.Equal(1, oIni.GetInteger("Caja", "NumeroDeCaja", 0))
        Finally
            If File.Exists(sIni) Then File.Delete(sIni)
        End Try
    End Sub

    <Fact>
    Public Sub CancelledDatabasePickerKeepsTheDatabase()
        Using frm As frmINI = FormularioINI()
            ' The picker asks for the file's password first.
            Control(frm, "txPassword").Text = "clave"
            Using oTemporizador As New Windows.Forms.Timer With {.Interval = 200}
                AddHandler oTemporizador.Tick, Sub()
                                                   For Each f As Windows.Forms.Form In Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form)().ToList()
                                                       ' Every other form, the password prompt and then the
                                                       ' picker, is cancelled by setting its DialogResult,
                                                       ' which closes a modal form.
                                                       If f IsNot frm Then f.DialogResult = Windows.Forms.DialogResult.Cancel
                                                   Next
                                               End Sub
                oTemporizador.Start()
                Control(frm, "btBuscar").PerformClick()
                oTemporizador.Stop()
            End Using
            ' After the cancelled picker, the database box must still show the fixture's file.
            Assert.Equal(sBase, Control(frm, "cbBases").Text)
        End Using
    End Sub

    ' Runs a step while a timer answers every other form it opens (a message box) with OK.
    Private Shared Sub ConAvisos(ByVal frm As Windows.Forms.Form, ByVal oPaso As Action)
        ' Started just before and stopped just after the step, so only forms opened while it runs
        ' are answered. The 200 ms ticks keep each modal wait short.
        Using oTemporizador As New Windows.Forms.Timer With {.Interval = 200}
            AddHandler oTemporizador.Tick, Sub()
                                               For Each f As Windows.Forms.Form In Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form)().ToList()
                                                   If f IsNot frm Then f.DialogResult = Windows.Forms.DialogResult.OK
                                               Next
                                           End Sub
            oTemporizador.Start()
            oPaso()
            oTemporizador.Stop()
        End Using
    End Sub

    <Fact>
    Public Sub AcceptWithNoStoreChosenAsksForOne()
        Dim sIni As String = Windows.Forms.Application.StartupPath & "\VGETpvNet.ini"
        Try
            Using frm As frmINI = FormularioINI()
                Control(frm, "cbTienda").Text = ""
                Control(frm, "cbCaja").Text = ""
                ConAvisos(frm, Sub() Control(frm, "pnbAceptar").PerformClick())
                ' With both boxes empty, the warning is answered, and the form must not have
                ' closed with OK.
                Assert.NotEqual(Windows.Forms.DialogResult.OK, frm.DialogResult)
            End Using
        Finally
            If File.Exists(sIni) Then File.Delete(sIni)
        End Try
    End Sub

    <Fact>
    Public Sub ClientCodeWithTrailingLettersIsRefused()
        Using frm As New frmSeccionFicha()
            frm.Modo = "E"
            frm.Seccion = "Terraza"
            frm.Show()
            Windows.Forms.Application.DoEvents()
            Control(frm, "txCliente").Text = "1abc"
            ' "1abc" starts with a valid code but carries letters. Once its warning is answered,
            ' the LostFocus handler must clear the box rather than keep the leading number.
            ConAvisos(frm, Sub() GetType(frmSeccionFicha).GetMethod("txCliente_LostFocus", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, {frm, EventArgs.Empty}))
            Assert.Equal("", Control(frm, "txCliente").Text)
        End Using
    End Sub

    <Fact>
    Public Sub RenameStandsWhenTheCentralServiceCannotBeReached()
        ' The company's central web service is set, but nothing answers at its address.
        VGSQL.ExecuteSQL("UPDATE Empresa SET UrlWS='http://127.0.0.1:9/'", False, False)
        ' CargarValores is run again so the changed UrlWS is loaded before the rename is tried.
        Assert.True(Aplicacion.CargarValores(False))
        Using frm As New frmCambioNombre()
            frm.Seccion = "Terraza"
            frm.Show()
            Windows.Forms.Application.DoEvents()
            Control(frm, "txSeccion").Text = "Jardín"
            ConAvisos(frm, Sub() Control(frm, "pnbAceptar").PerformClick())
            Assert.Equal(Windows.Forms.DialogResult.OK, frm.DialogResult)
        End Using
        ' The rename must still complete: table 1 is listed under Jardín even though the call to
        ' the service found nothing answering.
        Assert.Equal({1}, Mesas("Jardín"))
    End Sub

End Class
