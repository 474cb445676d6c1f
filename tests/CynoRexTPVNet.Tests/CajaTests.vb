' These tests drive the till's cash jobs against the test database. Each test seeds DiarioCaja and
' related tables, then runs a sales-screen action through Pantalla.Accion. It works whichever
' program window opens by calling that window's own private key and click handlers, then checks
' the rows written and any printed text. Accion polls the open forms with four WinForms timers: it
' answers message boxes with a chosen result and hands each program window once to the test's
' callback. Impreso points printing at the OPOS printer TICKET and returns what it wrote.
' Parametros settings are static, so tests that change them put them back in Finally blocks.
Imports System.Collections.Generic
Imports System.Data
Imports System.Reflection
Imports System.Windows.Forms
Imports CynoRex.TPV.Net
Imports Xunit

''' <summary>
''' Runs a till action as the sales screen does (frmVentas.ProcesaAccion on a bare instance, as
''' ProcesaAccionTests) and works the window it opens through that window's own keys and handlers.
''' </summary>
Friend Module Pantalla

    ''' <summary>Captions of the message boxes answered during the last action.</summary>
    Public Avisos As New List(Of String)

    ''' <summary>
    ''' Runs the action. Each window of the program that comes up is handed once to oTrabajo, then
    ''' closed if still open. Message boxes are answered with eRespuesta. The action runs on oVentas when
    ''' given (a sales screen the action loads a sale into), else on a bare one.
    ''' </summary>
    Public Sub Accion(ByVal sAccion As String, ByVal oTrabajo As Action(Of Form), Optional ByVal eRespuesta As DialogResult = DialogResult.Yes, Optional ByVal oVentas As frmVentas = Nothing)
        ' Avisos is module-wide state that tests read after Accion returns, so it is emptied here
        ' and holds only the boxes of this action.
        Avisos.Clear()
        If oVentas Is Nothing Then
            ' GetUninitializedObject builds the screen without running its constructor, so every
            ' field starts at Nothing, zero or False and no controls are created.
            oVentas = CType(Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(frmVentas)), frmVentas)
            ' The constructor never ran, so the garbage collector is kept from running the form's
            ' finalizer on this half-built object.
            GC.SuppressFinalize(oVentas)
        End If
        ' The private permission string is written even when the caller passes its own screen, so
        ' every action starts from the same value, ";".
        GetType(frmVentas).GetField("sPermisosVendedor", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(oVentas, ";")
        ' This list holds every program window already handed to oTrabajo. A window stays in it
        ' after its turn, so a window left open is never worked a second time by a later tick or
        ' by another timer.
        Dim lstVistas As New List(Of Form)
        ' Exceptions thrown inside a timer tick would not reach the test, so they are parked here
        ' and rethrown once ProcesaAccion returns. A later failure in oTrabajo replaces an earlier
        ' one.
        Dim oError As Exception = Nothing
        ' A timer stays busy (its Tick does not run again) while a window its Tick opened is up, so
        ' several timers share the work: each new window of the program is worked once and then
        ' closed if still open; message boxes are answered.
        Dim oTick As EventHandler = Sub(o, e)
                                        ' The loops below answer and close forms, which changes
                                        ' Application.OpenForms, so the tick works on a copy taken
                                        ' at its start.
                                        Dim lstAbiertas As New List(Of Form)(Application.OpenForms.Cast(Of Form)())
                                        Dim blnAvisos As Boolean = False
                                        For Each f As Form In lstAbiertas
                                            ' Any form whose type comes from the
                                            ' System.Windows.Forms assembly itself is treated as a
                                            ' message box. The program's own windows come from
                                            ' other assemblies.
                                            If f.GetType().Assembly Is GetType(Form).Assembly Then
                                                blnAvisos = True
                                                ' Only a visible box that is still unanswered is
                                                ' recorded. Setting DialogResult on a modal form
                                                ' ends its ShowDialog with that value, so the box
                                                ' closes with eRespuesta.
                                                If f.Visible AndAlso f.DialogResult = DialogResult.None Then
                                                    Avisos.Add(TextoDelAviso(f))
                                                    f.DialogResult = eRespuesta
                                                End If
                                            End If
                                        Next
                                        ' A window is worked once nothing else is asking (its Load may show a box).
                                        If blnAvisos Then Exit Sub
                                        For Each f As Form In lstAbiertas
                                            ' A window qualifies when it is a program form, not
                                            ' yet worked, and past its Load (see Mostrada).
                                            If f.GetType().Assembly IsNot GetType(Form).Assembly AndAlso Not lstVistas.Contains(f) AndAlso Mostrada(f) Then
                                                lstVistas.Add(f)
                                                Try
                                                    ' oTrabajo runs on the UI thread inside this tick.
                                                    ' If it opens a further modal window, this timer
                                                    ' stays blocked in it, and one of the other timers
                                                    ' works the new window.
                                                    oTrabajo(f)
                                                Catch ex As Exception
                                                    ' The failure is kept and the loop goes on, so the
                                                    ' window is still closed below and ProcesaAccion can
                                                    ' return.
                                                    oError = ex
                                                End Try
                                                ' If oTrabajo left the window open and unanswered,
                                                ' it is closed. Otherwise its modal loop would never
                                                ' end and Accion would not return.
                                                If f.Visible AndAlso f.DialogResult = DialogResult.None Then f.Close()
                                            End If
                                        Next
                                    End Sub
        Dim lstTemporizadores As New List(Of Timer)
        ' Four timers tick every 150, 200, 250 and 300 ms. Each one blocked by a window that its
        ' own tick opened leaves the rest free to work the next window.
        For i As Integer = 0 To 3
            Dim oTemporizador As New Timer With {.Interval = 150 + 50 * i}
            ' All four timers share the one handler, and with it lstVistas, oError and eRespuesta.
            AddHandler oTemporizador.Tick, oTick
            oTemporizador.Start()
            lstTemporizadores.Add(oTemporizador)
        Next
        ' A failure in a window's own events (Load) goes to the thread's handler, as in the program.
        Dim oErrorVentana As Threading.ThreadExceptionEventHandler = Sub(o, e)
                                                                         ' Only the first exception reported to the thread is
                                                                         ' kept, and only when oTrabajo has not already
                                                                         ' failed.
                                                                         If oError Is Nothing Then oError = e.Exception
                                                                     End Sub
        ' The handler is attached only for the length of the action and removed in the Finally
        ' below.
        AddHandler Application.ThreadException, oErrorVentana
        Try
            ' ProcesaAccion is private, so it is found and invoked by reflection with the action
            ' name and Nothing as its second argument. It returns only after every window it
            ' opened has closed. An exception it throws itself arrives wrapped in a
            ' TargetInvocationException.
            GetType(frmVentas).GetMethod("ProcesaAccion", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oVentas, New Object() {sAccion, Nothing})
        Finally
            ' This runs even when ProcesaAccion throws, so no handler or tick from this action
            ' survives into the next test.
            RemoveHandler Application.ThreadException, oErrorVentana
            For Each oTemporizador As Timer In lstTemporizadores
                ' Disposing stops each timer and releases it, so a stale tick cannot work a window
                ' of a later test.
                oTemporizador.Dispose()
            Next
        End Try
        ' The answered captions are joined with " / " ahead of the original error's text, and the
        ' original error is kept as the inner exception.
        If oError IsNot Nothing Then Throw New Exception("Trabajo en la ventana (avisos: " & String.Join(" / ", Avisos) & "): " & oError.ToString(), oError)
    End Sub

    ''' <summary>
    ''' Whether the window's Load has ended and it was shown (Mono keeps this in shown_raised); a
    ''' box its Load raises lets the timers tick before that.
    ''' </summary>
    Private Function Mostrada(ByVal f As Form) As Boolean
        ' The field is looked up by name on Form. Where the runtime has no such field, oCampo is
        ' Nothing and every form counts as shown.
        Dim oCampo As FieldInfo = GetType(Form).GetField("shown_raised", BindingFlags.NonPublic Or BindingFlags.Instance)
        ' On that runtime the stored flag decides, so a window whose Load is still showing a box
        ' is left for a later tick.
        Return oCampo Is Nothing OrElse CBool(oCampo.GetValue(f))
    End Function

    ''' <summary>The caption and text of a message box.</summary>
    Private Function TextoDelAviso(ByVal f As Form) As String
        ' The text starts with the box's caption. Each non-public string field of the box's type
        ' adds " | " and its value, and a null field adds only the separator.
        Dim sTexto As String = f.Text
        For Each oCampo As FieldInfo In f.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance)
            If oCampo.FieldType Is GetType(String) Then sTexto &= " | " & CStr(oCampo.GetValue(f))
        Next
        ' The list works as a queue for a breadth-first walk over every nested control. The head
        ' is read, its children are added at the end, and then it is removed, until the queue is
        ' empty.
        Dim lstControles As New List(Of Control)(f.Controls.Cast(Of Control)())
        While lstControles.Count > 0
            ' Only controls derived from TextBoxBase add their text, at any depth.
            If TypeOf lstControles(0) Is TextBoxBase Then sTexto &= " | " & lstControles(0).Text
            lstControles.AddRange(lstControles(0).Controls.Cast(Of Control)())
            lstControles.RemoveAt(0)
        End While
        Return sTexto
    End Function

    ''' <summary>A control or field of the form (WithEvents controls are properties).</summary>
    Public Function Campo(ByVal o As Object, ByVal sNombre As String) As Object
        ' Public and non-public instance members are searched, because the designer's controls are
        ' reached by name from outside the form.
        Dim eAcceso As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
        Dim p As PropertyInfo = o.GetType().GetProperty(sNombre, eAcceso)
        ' A property is tried first and read without index arguments; only then is a field read.
        ' An unknown name finds neither, and GetValue on the missing field fails.
        If p IsNot Nothing Then Return p.GetValue(o, Nothing)
        Return o.GetType().GetField(sNombre, eAcceso).GetValue(o)
    End Function

    ''' <summary>Calls a private method of the form.</summary>
    Public Function Llamar(ByVal o As Object, ByVal sNombre As String, ByVal ParamArray aArgumentos() As Object) As Object
        ' The method is found by name alone, so the arguments must match its only overload in
        ' number and type. ProcesaTecla is called with the form as sender and a key, plus an extra
        ' string argument in some tests.
        Return o.GetType().GetMethod(sNombre, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(o, aArgumentos)
    End Function

    ''' <summary>Sets the cell of the grid row whose FormaDePago is sFormaDePago.</summary>
    Public Sub Celda(ByVal oVista As DevExpress.XtraGrid.Views.Grid.GridView, ByVal sFormaDePago As String, ByVal sColumna As String, ByVal oValor As Object)
        ' The cell editor the screen opened is closed first, or its text would overwrite the value.
        oVista.CloseEditor()
        ' LocateByValue searches from row handle 0 for the first row whose FormaDePago equals
        ' sFormaDePago. The value then goes into column sColumna through the grid, as an edit
        ' would.
        oVista.SetRowCellValue(oVista.LocateByValue(0, "FormaDePago", sFormaDePago), sColumna, oValor)
    End Sub

    Public Function Valor(ByVal sSQL As String) As Object
        ' Callers convert the result themselves. COUNT results are compared as Long with CLng, and
        ' sums and amounts as Double with CDbl.
        Return VGSQL.ExecuteSQLScalar(sSQL, True)
    End Function

End Module

''' <summary>
''' The cash jobs of the till on its database (Compact mode): opening the drawer, cash count and Z
''' closing with the withdrawal, X declaration with the money count.
''' </summary>
Public Class CajaTests
    Implements IClassFixture(Of BaseDePrueba), IDisposable

    ''' <summary>
    ''' The fixture is shared by every test in the class, while the constructor below runs again for
    ''' each test.
    ''' </summary>
    Private ReadOnly oBase As BaseDePrueba
    ''' <summary>
    ''' The thread's culture is captured when the test starts, so whatever it becomes during the
    ''' test is put back in Dispose.
    ''' </summary>
    Private ReadOnly oCultura As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture

    Public Sub New(ByVal oBase As BaseDePrueba)
        Me.oBase = oBase
        Tienda.Preparar(oBase)
        ' Images and the ini file are taken from the fixture's folder, so the screens the tests
        ' open find these statics already set.
        Aplicacion.resImagenes = New Helpers.ResourceManager("CynoRex.Tpv.Net.Imagenes")
        Aplicacion.oIniIO = New TelviZa.Helpers.IniFileIO(IO.Path.Combine(oBase.Carpeta, "VGETpvNet.ini"))
        ' The control tape the program keeps; the cash printouts are written to it too.
        Aplicacion.strFicheroCintaDeControl = IO.Path.Combine(oBase.Carpeta, "Cinta.txt")
        ' The constructor runs before each test, so the concepts, money counts, audit rows and
        ' counters start empty every time.
        For Each strTabla As String In New String() {"ConceptosCuentas", "ConceptosCuentasAlternativas", "DesgloseMonetario", "TpvDesgloseMonetario", "Auditoria", "TPVContadores"}
            oBase.Ejecutar("DELETE FROM " & strTabla)
        Next
        ' Two payment methods are seeded, EF "Efectivo" and TA "Tarjeta", both enabled for the
        ' till and for sales. The tests find grid rows by these codes.
        oBase.Ejecutar("INSERT INTO FormasDePago (FormaDePago, DocumentoDePago, EsDeTpv, EsDeVentas, EsMoneda) VALUES ('EF', 'Efectivo', 1, 1, 0)")
        oBase.Ejecutar("INSERT INTO FormasDePago (FormaDePago, DocumentoDePago, EsDeTpv, EsDeVentas, EsMoneda) VALUES ('TA', 'Tarjeta', 1, 1, 1)")
        ' The cash concepts the tests expect the screens to book: the start-of-day float,
        ' declaration, shortage, surplus, X declaration and withdrawal of funds, all with zero in
        ' Cobros, Pagos and Asiento.
        For Each aConcepto() As String In New String()() {New String() {"ID", "Inicio de dia"}, New String() {"CD", "Declaracion"}, New String() {"DE", "Descuadre"}, New String() {"SU", "Sobrante"}, New String() {"X", "Declaracion X"}, New String() {"SF", "Salida de fondos"}}
            oBase.Ejecutar("INSERT INTO ConceptosCuentas (IdConcepto, Descripcion, Cobros, Pagos, Asiento) VALUES ('" & aConcepto(0) & "', '" & aConcepto(1) & "', 0, 0, 0)")
        Next
        ' EF is set as the usual payment method after the rows exist.
        Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual = "EF"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The culture is restored whatever the test did, because Dispose also runs after a failed
        ' test.
        Threading.Thread.CurrentThread.CurrentCulture = oCultura
    End Sub

    ''' <summary>A day already under way: opening float 100 in cash, a cash and a card sale, a cash payment.</summary>
    Private Sub DiaConMovimientos()
        ' Each row shares this prefix (store 1, till 1, today, seller 1) and supplies Ticket,
        ' FormaDePago, CobroOPago, Importe, ImporteZ, Situacion and ConceptoId. Every row is left
        ' pending ('P').
        Dim sCampos As String = "INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, FormaDePago, CobroOPago, Importe, ImporteZ, Situacion, Vendedor, ConceptoId) VALUES (1, 1, GETDATE(), "
        ' The float sits in ImporteZ with Importe 0. The cash balance this seeds is 100 + 50 − 10
        ' = 140, and the card balance is 30.
        oBase.Ejecutar(sCampos & "0, 'EF', 'C', 0, 100, 'P', 1, 'ID')")
        oBase.Ejecutar(sCampos & "1, 'EF', 'C', 50, NULL, 'P', 1, 'VE')")
        oBase.Ejecutar(sCampos & "2, 'TA', 'C', 30, NULL, 'P', 1, 'VE')")
        oBase.Ejecutar(sCampos & "0, 'EF', 'P', 10, NULL, 'P', 1, 'PA')")
    End Sub

    ''' <summary>The day's ticket 1: Pan and Leche collected with a 10 note, printed.</summary>
    Private Sub TicketDelDiaCobrado()
        ' Cobrar fills lstAvisos, which this helper never reads.
        Dim lstAvisos As List(Of String) = Nothing
        Impreso(Sub()
                    ' PrepararCaja gets the printer row plus a parameter row that assigns
                    ' peripheral 1 to ticket printing.
                    Cobro.PrepararCaja(oBase, strImpresora, "INSERT INTO TPVParametros (Ambito, Seccion, Clave, Valor) VALUES ('Impresion', 'Ticket', 'NumeroDePeriferico', '1')")
                    Cobro.Cobrar(Sub(f)
                                     ' The 10 note on the payment keypad, then Aceptar, so the
                                     ' sale is paid in cash and printed to TICKET.
                                     Cobro.Pulsar(f, "pnbMonedero_Click", Cobro.Control(f, "pnbEurBillete10"))
                                     Cobro.Pulsar(f, "BtAceptar_Click", Nothing)
                                 End Sub, lstAvisos)
                End Sub)
    End Sub

    ''' <summary>A cash denomination, with its picture as the back office stores it.</summary>
    Private Sub Billete(ByVal iValor As Integer)
        ' A white 1x1 PNG.
        Dim aImagen() As Byte = Convert.FromBase64String("iVBORw0KGgoAAAANSUhEUgAAAAEAAAABCAIAAACQd1PeAAAADElEQVR4nGP4//8/AAX+Av4N70a4AAAAAElFTkSuQmCC")
        ' The row is written over a direct SQL Server CE connection to the fixture's file, with
        ' command parameters carrying the byte array.
        Using oCnn As New SqlServerCe.SqlCeConnection("Data Source=" & oBase.Fichero)
            oCnn.Open()
            ' @p0 appears twice, so Base and UnidadMonetaria both hold the note's value, for
            ' example 50 for the 50 note.
            Using oCmd As New SqlServerCe.SqlCeCommand("INSERT INTO DesgloseMonetario (FormaDePago, Base, Divisa, Moneda, UnidadMonetaria, Ocultar, Imagen) VALUES ('EF', @p0, 'EUR', 'EUR', @p0, 0, @p1)", oCnn)
                ' AddWithValue types the parameters from their values: an Integer for the note and
                ' a byte array for the image.
                oCmd.Parameters.AddWithValue("@p0", iValor)
                oCmd.Parameters.AddWithValue("@p1", aImagen)
                oCmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ElCajonSeAbre()
        ' The till's drawer: peripheral 2 of TPVPerifericos, an OPOS drawer (stand-in: it notes each
        ' opening in CAJON.txt beside the program).
        Dim strCarpeta As String = AppDomain.CurrentDomain.BaseDirectory
        Dim strDispositivos As String = IO.Path.Combine(strCarpeta, "PosDevices.xml")
        ' The existing PosDevices.xml, if any, is kept so the Finally block can restore it.
        ' Nothing means there was none, and the test's file is then deleted.
        Dim strDispositivosAntes As String = If(IO.File.Exists(strDispositivos), IO.File.ReadAllText(strDispositivos), Nothing)
        Try
            ' A single cash drawer named CAJON; its name matches NombreWin in the peripheral row
            ' below.
            IO.File.WriteAllText(strDispositivos, "<PosDevices><Device Type=""CashDrawer"" Name=""CAJON"" /></PosDevices>")
            ' File.Delete does not fail when the file is absent, so the later read sees only this
            ' test's opening.
            IO.File.Delete(IO.Path.Combine(strCarpeta, "CAJON.txt"))
            ' DispositivosOPOS' cached devices, printers and loaded names are cleared before
            ' CargarPerifericos runs with the new file.
            DispositivosOPOS.oDispositivos = Nothing
            DispositivosOPOS.Printers.Clear()
            DispositivosOPOS.sNombresDispositivosCargados = ""
            ' Peripheral 2 of store 1, till 1: type 'C', port 'O', active, NombreWin CAJON.
            oBase.Ejecutar("INSERT INTO TPVPerifericos (NumeroDeTienda, NumeroDeCaja, NumeroDePeriferico, NombrePeriferico, TipoPeriferico, TipoPuerto, NombreWin, Activo, IdCodigoDeControl, IdCharset) VALUES (1, 1, 2, 'Cajon', 'C', 'O', 'CAJON', 1, 1, 1)")
            Parametros.Cajon.Configuracion.intNumeroDePeriferico = 2
            Aplicacion.CargarPerifericos()
            ' The action opens no window to work, so the callback does nothing.
            Accion("UtilidadesAperturaDeCajon", Sub(f)
                                                 End Sub)
            Assert.Contains("Cash drawer CAJON opened", IO.File.ReadAllText(IO.Path.Combine(strCarpeta, "CAJON.txt")))
        Finally
            ' The drawer setting is cleared in Finally, since Parametros outlives this test.
            Parametros.Cajon.Configuracion.dttCajon = Nothing
            If strDispositivosAntes Is Nothing Then IO.File.Delete(strDispositivos) Else IO.File.WriteAllText(strDispositivos, strDispositivosAntes)
        End Try
    End Sub

    <Fact>
    Public Sub ElCierreZTotalizaPorFormaDePagoYGrabaLaDiferencia()
        DiaConMovimientos()
        ' The balances are copied out inside the callback, because the window and its grid exist
        ' only while Accion runs.
        Dim dSaldos As New Dictionary(Of String, Double)
        Accion("CajaArqueoOCierreDeCaja", Sub(f)
                                              If Not TypeOf f Is frmArqueoOCierreDeCaja Then Return
                                              ' Campo returns Object, so the grid view's members
                                              ' below are called late-bound.
                                              Dim oVista = Campo(f, "GridViewDeclaracion")
                                              ' The balances are read before anything is declared.
                                              ' With the seeded day this gives EF 100 + 50 − 10 =
                                              ' 140 and TA 30.
                                              dSaldos("EF") = oVista.GetRowCellValue(oVista.LocateByValue(0, "FormaDePago", "EF"), "SaldoCaja")
                                              dSaldos("TA") = oVista.GetRowCellValue(oVista.LocateByValue(0, "FormaDePago", "TA"), "SaldoCaja")
                                              ' The cashier declares 135 in cash, 5 below the 140
                                              ' balance, and exactly the 30 on card.
                                              Celda(oVista, "EF", "Declaracion", 135.0)
                                              Celda(oVista, "TA", "Declaracion", 30.0)
                                              ' Declaration, then the withdrawal the screen proposes.
                                              Llamar(f, "ProcesaTecla", f, Keys.F12)
                                              Llamar(f, "ProcesaTecla", f, Keys.F12)
                                          End Sub)
        Assert.Equal(140.0, dSaldos("EF"))
        Assert.Equal(30.0, dSaldos("TA"))
        ' MAX(CodigoZ) is the number of the Z this closing assigned; a value above 0 shows that
        ' one was assigned.
        Dim iZ As Integer = CInt(Valor("SELECT MAX(CodigoZ) FROM DiarioCaja"))
        Assert.True(iZ > 0)
        ' The declaration rows (CD) carry the declared amounts in ImporteZ under that Z: 135 for
        ' EF and 30 for TA.
        Assert.Equal(135.0, CDbl(Valor("SELECT ImporteZ FROM DiarioCaja WHERE ConceptoId='CD' AND FormaDePago='EF' AND CodigoZ=" & iZ)))
        Assert.Equal(30.0, CDbl(Valor("SELECT ImporteZ FROM DiarioCaja WHERE ConceptoId='CD' AND FormaDePago='TA' AND CodigoZ=" & iZ)))
        ' 5 short in cash, none on card.
        Assert.Equal(5.0, CDbl(Valor("SELECT Importe FROM DiarioCaja WHERE ConceptoId='DE' AND FormaDePago='EF' AND CodigoZ=" & iZ)))
        ' The card count matched, so no shortage or surplus row exists for TA at all.
        Assert.Equal(0L, CLng(Valor("SELECT COUNT(*) FROM DiarioCaja WHERE ConceptoId IN ('DE','SU') AND FormaDePago='TA'")))
        ' The day's movements are closed under the Z; the next day opens with the float kept.
        Assert.Equal(0L, CLng(Valor("SELECT COUNT(*) FROM DiarioCaja WHERE Situacion='P' AND ConceptoId<>'ID'")))
        ' The pending EF float rows add up to 100, so the float is carried once and not doubled.
        Assert.Equal(100.0, CDbl(Valor("SELECT SUM(ImporteZ) FROM DiarioCaja WHERE Situacion='P' AND ConceptoId='ID' AND FormaDePago='EF'")))
    End Sub

    <Fact>
    Public Sub ElCierreZNoCierraLaDeclaracionXDeOtraCaja()
        DiaConMovimientos()
        ' Till 2 of the same store made an X declaration today that no Z has closed yet.
        oBase.Ejecutar("INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, FormaDePago, CobroOPago, Importe, ImporteZ, Situacion, Vendedor, ConceptoId) VALUES (1, 2, GETDATE(), 0, 'EF', 'C', 60, 60, 'C', 1, 'X')")
        Accion("CajaArqueoOCierreDeCaja", Sub(f)
                                              If Not TypeOf f Is frmArqueoOCierreDeCaja Then Return
                                              Dim oVista = Campo(f, "GridViewDeclaracion")
                                              ' The declaration matches the balances exactly (EF
                                              ' 140, TA 30), so this Z books no difference.
                                              Celda(oVista, "EF", "Declaracion", 140.0)
                                              Celda(oVista, "TA", "Declaracion", 30.0)
                                              Llamar(f, "ProcesaTecla", f, Keys.F12)
                                              Llamar(f, "ProcesaTecla", f, Keys.F12)
                                          End Sub)
        Assert.True(CInt(Valor("SELECT MAX(CodigoZ) FROM DiarioCaja")) > 0)
        ' Till 1's Z leaves till 2's declaration for till 2's own Z.
        Assert.Equal(1L, CLng(Valor("SELECT COUNT(*) FROM DiarioCaja WHERE Caja=2 AND ConceptoId='X' AND CodigoZ IS NULL")))
    End Sub

    <Fact>
    Public Sub ElCierreZImprimeLaDeclaracionYLaSalida()
        DiaConMovimientos()
        ' The till prints its cash counts on the OPOS printer TICKET (the Impresion rows README names).
        Dim strParametro As String = "INSERT INTO TPVParametros (Ambito, Seccion, Clave, Valor) VALUES ('Impresion', "
        Dim strImpreso As String = Impreso(Sub()
                                               oBase.Ejecutar(strImpresora)
                                               ' Five rows: print the declaration and the
                                               ' withdrawal, on peripheral 1, one copy, and send
                                               ' the withdrawal of funds to peripheral 1 as well.
                                               For Each strFila As String In New String() {"'ArqueoDeCaja', 'ImprimirDeclaracion', '1'", "'ArqueoDeCaja', 'ImprimirSalida', '1'", "'ArqueoDeCaja', 'NumeroDePeriferico', '1'", "'ArqueoDeCaja', 'NumeroDeCopias', '1'", "'SalidaDeFondos', 'NumeroDePeriferico', '1'"}
                                                   oBase.Ejecutar(strParametro & strFila & ")")
                                               Next
                                               ' Instancia is zeroed before a new
                                               ' Parametros.[Shared] is built, the same pattern
                                               ' FormasDePago uses, so the settings are read again
                                               ' with the rows just inserted.
                                               Parametros.Impresion.ArqueoDeCaja.Instancia = 0
                                               Parametros.Impresion.SalidaDeFondos.Instancia = 0
                                               Parametros.[Shared].Instancia = 0
                                               Dim oParametros As New Parametros.[Shared]()
                                               Aplicacion.CargarPerifericos()
                                               Try
                                                   Accion("CajaArqueoOCierreDeCaja", Sub(f)
                                                                                         If Not TypeOf f Is frmArqueoOCierreDeCaja Then Return
                                                                                         Dim oVista = Campo(f, "GridViewDeclaracion")
                                                                                         Celda(oVista, "EF", "Declaracion", 135.0)
                                                                                         Celda(oVista, "TA", "Declaracion", 30.0)
                                                                                         Llamar(f, "ProcesaTecla", f, Keys.F12)
                                                                                         Llamar(f, "ProcesaTecla", f, Keys.F12)
                                                                                     End Sub)
                                               Finally
                                                   ' The Impresion rows are removed and the settings
                                                   ' rebuilt in Finally, so later tests start without
                                                   ' these print settings.
                                                   oBase.Ejecutar("DELETE FROM TPVParametros WHERE Ambito='Impresion'")
                                                   Parametros.Impresion.ArqueoDeCaja.Instancia = 0
                                                   Parametros.[Shared].Instancia = 0
                                                   Dim oSinImpresion As New Parametros.[Shared]()
                                               End Try
                                           End Sub)
        ' The count's own questions only; no missing layout.
        Assert.DoesNotContain(Avisos, Function(a) a.Contains("Informe"))
        ' The Z number just made, needed for the headings the printout carries.
        Dim iZ As Integer = CInt(Valor("SELECT MAX(CodigoZ) FROM DiarioCaja"))
        ' The declaration: balance and declared amount of each payment method; then the withdrawal.
        Assert.Contains("ARQUEO Z " & iZ.ToString().PadLeft(6), strImpreso)
        ' The EF line shows the 140,00 balance and then the 135,00 declared, with comma decimals
        ' and fixed column spacing.
        Assert.Contains("Efectivo               140,00     135,00", strImpreso)
        Assert.Contains("SALIDA DE FONDOS Z " & iZ.ToString().PadLeft(6), strImpreso)
    End Sub

    <Fact>
    Public Sub ConSaldoVivoElCierreSeRepiteTrasRechazarLaDiferencia()
        DiaConMovimientos()
        ' Parametros is static, so the flag is turned off again in Finally.
        Parametros.ArqueoDeCaja.Configuracion.blnSaldoCajaVivo = True
        Try
            Accion("CajaArqueoOCierreDeCaja", Sub(f)
                                                  If Not TypeOf f Is frmArqueoOCierreDeCaja Then Return
                                                  Dim oVista = Campo(f, "GridViewDeclaracion")
                                                  Celda(oVista, "EF", "Declaracion", 135.0)
                                                  Celda(oVista, "TA", "Declaracion", 30.0)
                                                  ' The cashier does not accept the 5 short (No), counts the cash again and closes.
                                                  Llamar(f, "ProcesaTecla", f, Keys.F12)
                                                  ' The recount declares 140, equal to the balance, so
                                                  ' the second F12 closes with no difference.
                                                  Celda(oVista, "EF", "Declaracion", 140.0)
                                                  Llamar(f, "ProcesaTecla", f, Keys.F12)
                                              End Sub, DialogResult.No)
        Finally
            Parametros.ArqueoDeCaja.Configuracion.blnSaldoCajaVivo = False
        End Try
        ' The difference was asked about once (the till has no printer set up for the count).
        Assert.Single(Avisos, Function(a) a.Contains("Diferencias"))
        ' The Z holds the second count: 140 in cash, no shortage.
        Assert.Equal(140.0, CDbl(Valor("SELECT ImporteZ FROM DiarioCaja WHERE ConceptoId='CD' AND FormaDePago='EF'")))
        Assert.Equal(0L, CLng(Valor("SELECT COUNT(*) FROM DiarioCaja WHERE ConceptoId IN ('DE','SU')")))
    End Sub

    <Fact>
    Public Sub UnaSalidaMayorQueElEfectivoSeRechaza()
        DiaConMovimientos()
        ' A variable withdrawal lets the test type the amount into GridViewSalida; the flag is
        ' reset in Finally.
        Parametros.ArqueoDeCaja.Configuracion.blnSalidaVariable = True
        Dim blnAbierta As Boolean
        Try
            Accion("CajaArqueoOCierreDeCaja", Sub(f)
                                                  If Not TypeOf f Is frmArqueoOCierreDeCaja Then Return
                                                  Dim oVista = Campo(f, "GridViewDeclaracion")
                                                  Celda(oVista, "EF", "Declaracion", 140.0)
                                                  Celda(oVista, "TA", "Declaracion", 30.0)
                                                  ' The first F12 takes the declaration, with EF 140
                                                  ' and TA 30, which matches the balances.
                                                  Llamar(f, "ProcesaTecla", f, Keys.F12)
                                                  ' A withdrawal of 150 is typed against 140 in cash.
                                                  Celda(Campo(f, "GridViewSalida"), "EF", "Importe", 150.0)
                                                  ' Clearing here leaves only the boxes raised by the
                                                  ' second F12.
                                                  Avisos.Clear()
                                                  Llamar(f, "ProcesaTecla", f, Keys.F12)
                                                  ' Read inside the callback, because Accion closes
                                                  ' the window right after it: still unanswered and
                                                  ' with btAceptarS enabled means the withdrawal was
                                                  ' refused and the screen is still in use.
                                                  blnAbierta = (f.DialogResult = DialogResult.None) AndAlso CBool(Campo(f, "btAceptarS").Enabled)
                                              End Sub)
        Finally
            Parametros.ArqueoDeCaja.Configuracion.blnSalidaVariable = False
        End Try
        ' No row got a CodigoZ or was closed, so neither F12 committed the closing.
        Assert.Equal(0L, CLng(Valor("SELECT COUNT(*) FROM DiarioCaja WHERE CodigoZ IS NOT NULL OR Situacion='C'")))
        Assert.True(blnAbierta)
        ' Exactly one box, the refusal of the withdrawal.
        Assert.Single(Avisos)
    End Sub

    <Fact>
    Public Sub LaDeclaracionXSeHaceConElRecuentoMonetario()
        DiaConMovimientos()
        ' Two cash notes, 10 and 50, give the money count window its rows.
        Billete(10)
        Billete(50)
        Accion("CajaDeclaracionDeFondos", Sub(f)
                                              ' One callback serves both windows. The count window
                                              ' is opened from within the arqueo window's
                                              ' callback, while that tick is still blocked, so
                                              ' another timer works it.
                                              If TypeOf f Is frmRecuentoMonetario Then
                                                  ' Two 50 notes and four 10 notes.
                                                  Dim oVista As DevExpress.XtraGrid.Views.Grid.GridView = Campo(f, "GridView")
                                                  ' The grid's change handler is called directly with
                                                  ' the new quantities, 2 × 50 + 4 × 10 = 140.
                                                  Llamar(f, "GridView_CellValueChanging", oVista, New DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs(oVista.LocateByValue(0, "Base", 50.0), oVista.Columns("Cantidad"), 2))
                                                  Llamar(f, "GridView_CellValueChanging", oVista, New DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs(oVista.LocateByValue(0, "Base", 10.0), oVista.Columns("Cantidad"), 4))
                                                  ' The view is refreshed so it shows the quantities
                                                  ' the handler changed before F12 accepts the count.
                                                  oVista.RefreshData()
                                                  Llamar(f, "ProcesaTecla", f, Keys.F12)
                                              ElseIf TypeOf f Is frmArqueoOCierreDeCaja Then
                                                  Dim oVista = Campo(f, "GridViewDeclaracion")
                                                  ' The EF row is focused so that F3 opens the money
                                                  ' count for cash.
                                                  oVista.FocusedRowHandle = oVista.LocateByValue(0, "FormaDePago", "EF")
                                                  ' F3 returns only after the count window has been
                                                  ' worked and closed; F12 then makes the X
                                                  ' declaration.
                                                  Llamar(f, "ProcesaTecla", f, Keys.F3)
                                                  Llamar(f, "ProcesaTecla", f, Keys.F12)
                                              End If
                                          End Sub)
        ' The X holds what was counted; a shortage of 0 is not booked; nothing is closed.
        Assert.True(CLng(Valor("SELECT COUNT(*) FROM DiarioCaja WHERE ConceptoId='X' AND FormaDePago='EF'")) = 1, String.Join(" / ", Avisos))
        ' The X row holds the 140 counted, which equals the balance, so no DE or SU row is booked.
        Assert.Equal(140.0, CDbl(Valor("SELECT Importe FROM DiarioCaja WHERE ConceptoId='X' AND FormaDePago='EF'")))
        Assert.Equal(0L, CLng(Valor("SELECT COUNT(*) FROM DiarioCaja WHERE ConceptoId IN ('DE','SU') AND FormaDePago='EF'")))
        ' Only the four seeded rows are pending, so the X declaration closed none of them.
        Assert.Equal(4L, CLng(Valor("SELECT COUNT(*) FROM DiarioCaja WHERE Situacion='P'")))
        ' The money count is stored with its total, 140.
        Assert.Equal(140.0, CDbl(Valor("SELECT ImporteTotal FROM TpvDesgloseMonetario WHERE FormaDePago='EF'")))
    End Sub

    <Fact>
    Public Sub ElInicioDeDiaGrabaElFondoYSeImprime()
        ' The start of day's printer: peripheral 1, an OPOS printer (stand-in: it appends what it
        ' prints to TICKET.txt beside the program).
        Dim strCarpeta As String = AppDomain.CurrentDomain.BaseDirectory
        Dim strDispositivos As String = IO.Path.Combine(strCarpeta, "PosDevices.xml")
        Dim strDispositivosAntes As String = If(IO.File.Exists(strDispositivos), IO.File.ReadAllText(strDispositivos), Nothing)
        Try
            ' A single OPOS printer named TICKET, and last run's TICKET.txt is removed.
            IO.File.WriteAllText(strDispositivos, "<PosDevices><Device Type=""PosPrinter"" Name=""TICKET"" /></PosDevices>")
            IO.File.Delete(IO.Path.Combine(strCarpeta, "TICKET.txt"))
            DispositivosOPOS.oDispositivos = Nothing
            DispositivosOPOS.Printers.Clear()
            DispositivosOPOS.sNombresDispositivosCargados = ""
            ' Peripheral 1 of store 1, till 1: type 'I', port 'O', NombreWin TICKET.
            oBase.Ejecutar("INSERT INTO TPVPerifericos (NumeroDeTienda, NumeroDeCaja, NumeroDePeriferico, NombrePeriferico, TipoPeriferico, TipoPuerto, NombreWin, Activo, IdCodigoDeControl, IdCharset) VALUES (1, 1, 1, 'Impresora', 'I', 'O', 'TICKET', 1, 1, 1)")
            ' Start-of-day printing on peripheral 1, one copy; printing is turned off again in
            ' Finally.
            Parametros.Impresion.InicioDeDia.blnImprimir = True
            Parametros.Impresion.InicioDeDia.intNumeroDePeriferico = 1
            Parametros.Impresion.InicioDeDia.intNumeroDeCopias = 1
            Aplicacion.CargarPerifericos()
            Accion("CajaInicioDiaTurno", Sub(f)
                                             ' The callback does not check the form type, so each
                                             ' program window that comes up gets the float of 100
                                             ' in its EF row and F12.
                                             Celda(Campo(f, "GridView"), "EF", "ImporteZ", 100.0)
                                             Llamar(f, "ProcesaTecla", f, Keys.F12)
                                         End Sub)
        Finally
            Parametros.Impresion.InicioDeDia.blnImprimir = False
            If strDispositivosAntes Is Nothing Then IO.File.Delete(strDispositivos) Else IO.File.WriteAllText(strDispositivos, strDispositivosAntes)
        End Try
        Assert.Empty(Avisos)
        ' The float is pending in DiarioCaja for the next count; nothing for the card.
        Assert.Equal(100.0, CDbl(Valor("SELECT ImporteZ FROM DiarioCaja WHERE ConceptoId='ID' AND Situacion='P' AND FormaDePago='EF'")))
        ' No row at all was written for the card.
        Assert.Equal(0L, CLng(Valor("SELECT COUNT(*) FROM DiarioCaja WHERE FormaDePago='TA'")))
        Dim strImpreso As String = IO.File.ReadAllText(IO.Path.Combine(strCarpeta, "TICKET.txt"))
        ' The amount is printed with a comma decimal, 100,00.
        Assert.Contains("100,00", strImpreso)
    End Sub

    ''' <summary>Peripheral 1 of the till: the OPOS printer TICKET.</summary>
    Private Const strImpresora As String = "INSERT INTO TPVPerifericos (NumeroDeTienda, NumeroDeCaja, NumeroDePeriferico, NombrePeriferico, TipoPeriferico, TipoPuerto, NombreWin, Activo, IdCodigoDeControl, IdCharset) VALUES (1, 1, 1, 'Impresora', 'I', 'O', 'TICKET', 1, 1, 1)"

    ''' <summary>
    ''' Runs oPrueba with the OPOS printer TICKET on this machine (stand-in: it appends what it prints to
    ''' TICKET.txt beside the program) and returns what was printed.
    ''' </summary>
    Private Function Impreso(ByVal oPrueba As Action) As String
        Dim strCarpeta As String = AppDomain.CurrentDomain.BaseDirectory
        Dim strDispositivos As String = IO.Path.Combine(strCarpeta, "PosDevices.xml")
        Dim strDispositivosAntes As String = If(IO.File.Exists(strDispositivos), IO.File.ReadAllText(strDispositivos), Nothing)
        Try
            IO.File.WriteAllText(strDispositivos, "<PosDevices><Device Type=""PosPrinter"" Name=""TICKET"" /></PosDevices>")
            ' TICKET.txt is emptied rather than deleted, so it exists to be read even when nothing
            ' was printed.
            IO.File.WriteAllText(IO.Path.Combine(strCarpeta, "TICKET.txt"), "")
            ' Cached OPOS devices are cleared. oPrueba must insert the peripheral row and call
            ' CargarPerifericos itself.
            DispositivosOPOS.oDispositivos = Nothing
            DispositivosOPOS.Printers.Clear()
            DispositivosOPOS.sNombresDispositivosCargados = ""
            oPrueba()
        Finally
            ' The original PosDevices.xml is restored even if oPrueba fails.
            If strDispositivosAntes Is Nothing Then IO.File.Delete(strDispositivos) Else IO.File.WriteAllText(strDispositivos, strDispositivosAntes)
        End Try
        ' Read after the Finally block; TICKET.txt is left in place.
        Return IO.File.ReadAllText(IO.Path.Combine(strCarpeta, "TICKET.txt"))
    End Function

    ''' <summary>The till's payment methods as read at start, now that the test's rows are in.</summary>
    Friend Shared Sub FormasDePago()
        ' Instancia is zeroed so the Configuracion built next reads FormasDePago again, with the
        ' rows the test added.
        Parametros.FormasDePago.Configuracion.Instancia = 0
        Dim oFormasDePago As New Parametros.FormasDePago.Configuracion()
        ' EF is set after construction, so it stays the usual method whatever the build loaded.
        Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual = "EF"
    End Sub

    ''' <summary>Taps the form's concept button, the amount on its keypad, then Aceptar.</summary>
    Private Sub Movimiento(ByVal f As Form, ByVal ParamArray aTeclas() As String)
        ' btnArticulo0 is looked up among the direct children of BarraMovimientoFondos1 and
        ' clicked as the movement's concept.
        CType(CType(Campo(f, "BarraMovimientoFondos1"), Control).Controls("btnArticulo0"), DevExpress.XtraEditors.SimpleButton).PerformClick()
        For Each strTecla As String In aTeclas
            ' Each key becomes the button "pnb" & key on the keypad; "5" then "0" types 50. With
            ' no keys, nothing is typed.
            CType(CType(Campo(f, "TecladoCobros1"), Control).Controls("pnb" & strTecla), DevExpress.XtraEditors.SimpleButton).PerformClick()
        Next
        CType(Campo(f, "BtAceptar"), DevExpress.XtraEditors.SimpleButton).PerformClick()
    End Sub

    <Fact>
    Public Sub UnaSalidaDeFondosTecleadaSeGrabaYSeImprime()
        ' The concept RB, "Retirada al banco", with Asiento 6, added before the payment methods
        ' are reloaded.
        oBase.Ejecutar("INSERT INTO ConceptosCuentas (IdConcepto, Descripcion, Cobros, Pagos, Asiento) VALUES ('RB', 'Retirada al banco', 0, 0, 6)")
        FormasDePago()
        Dim strImpreso As String = Impreso(Sub()
                                               oBase.Ejecutar(strImpresora)
                                               Parametros.Impresion.SalidaDeFondos.blnImprimir = True
                                               Parametros.Impresion.SalidaDeFondos.intNumeroDePeriferico = 1
                                               Parametros.Impresion.SalidaDeFondos.intNumeroDeCopias = 1
                                               Aplicacion.CargarPerifericos()
                                               Try
                                                   ' Only frmMovimientoDeFondos is worked: the concept,
                                                   ' 50 typed, then Aceptar.
                                                   Accion("CajaSalidaDeFondos", Sub(f) If TypeOf f Is frmMovimientoDeFondos Then Movimiento(f, "5", "0"))
                                               Finally
                                                   Parametros.Impresion.SalidaDeFondos.blnImprimir = False
                                               End Try
                                           End Sub)
        Assert.Empty(Avisos)
        ' 50 out of the cash, pending for the next count.
        Assert.Equal(50.0, CDbl(Valor("SELECT Importe FROM DiarioCaja WHERE CobroOPago='P' AND FormaDePago='EF' AND ConceptoId='RB' AND Situacion='P'")))
        ' The withdrawal's row is the only one in DiarioCaja.
        Assert.Equal(1L, CLng(Valor("SELECT COUNT(*) FROM DiarioCaja")))
        Assert.Contains("Retirada al banco", strImpreso)
        Assert.Contains("50,00", strImpreso)
    End Sub

    <Fact>
    Public Sub UnCobroQuedaACuentaDelClienteYSeImprime()
        ' The customer movements and receipts are emptied so the assertions find only this
        ' collection's rows.
        oBase.Ejecutar("DELETE FROM MovimientosCliente")
        oBase.Ejecutar("DELETE FROM Recibos")
        ' The concept EC, "Entrega a cuenta", with 1 in Cobros.
        oBase.Ejecutar("INSERT INTO ConceptosCuentas (IdConcepto, Descripcion, Cobros, Pagos, Asiento) VALUES ('EC', 'Entrega a cuenta', 1, 0, 0)")
        FormasDePago()
        Dim strImpreso As String = Impreso(Sub()
                                               oBase.Ejecutar(strImpresora)
                                               Parametros.Impresion.Cobros.blnImprimir = True
                                               Parametros.Impresion.Cobros.intNumeroDePeriferico = 1
                                               Parametros.Impresion.Cobros.intNumeroDeCopias = 1
                                               Aplicacion.CargarPerifericos()
                                               Try
                                                   ' The concept, 20 typed, then Aceptar, with no
                                                   ' receipt picked.
                                                   Accion("CajaCobros", Sub(f) If TypeOf f Is frmMovimientoDeFondos Then Movimiento(f, "2", "0"))
                                               Finally
                                                   Parametros.Impresion.Cobros.blnImprimir = False
                                               End Try
                                           End Sub)
        Assert.Empty(Avisos)
        ' 20 into the cash; with no receipt chosen, the customer is left 20 on account (an advance).
        Assert.Equal(20.0, CDbl(Valor("SELECT Importe FROM DiarioCaja WHERE CobroOPago='C' AND FormaDePago='EF' AND ConceptoId='EC'")))
        ' The advance is a credit ('H') of 20 in the customer's movements.
        Assert.Equal(20.0, CDbl(Valor("SELECT Importe FROM MovimientosCliente WHERE DH='H'")))
        ' It is also stored as an advance receipt ('AN') of −20.
        Assert.Equal(-20.0, CDbl(Valor("SELECT Importe FROM Recibos WHERE Situacion='AN'")))
        Assert.Contains("Entrega a cuenta", strImpreso)
        Assert.Contains("20,00", strImpreso)
    End Sub

    ''' <summary>
    ''' Rosa's pending receipt of 20 and her 20 on account, both picked in the collection with
    ''' nothing more paid: each receipt's journal line keeps its own customer movement.
    ''' </summary>
    <Fact>
    Public Sub DosRecibosCanceladosJuntosGuardanCadaUnoSuMovimiento()
        oBase.Ejecutar("DELETE FROM MovimientosCliente")
        oBase.Ejecutar("DELETE FROM Recibos")
        oBase.Ejecutar("INSERT INTO ConceptosCuentas (IdConcepto, Descripcion, Cobros, Pagos, Asiento) VALUES ('EC', 'Entrega a cuenta', 1, 0, 0)")
        ' Customer 7, who owns the two receipts below.
        oBase.Ejecutar("INSERT INTO Clientes (CodigoDeCliente, Nombre, VentasConIvaIncluido, RecargoEnElIva, ExentoDeIva, Descuento1, ClienteObsoleto) VALUES (7, 'Rosa', 1, 0, 0, 0, 0)")
        ' Receipt 1 is pending ('PC') for 20; receipt 2 is an advance ('AN') of −20. Together they
        ' net 20 − 20 = 0, which is why nothing more is paid.
        oBase.Ejecutar("INSERT INTO Recibos (NumeroRecibo, Importe, Situacion, CodigoDeCliente, FormaDePago, NumeroDocumento, FechaDocumento) VALUES (1, 20, 'PC', 7, 'EF', 11, GETDATE())")
        oBase.Ejecutar("INSERT INTO Recibos (NumeroRecibo, Importe, Situacion, CodigoDeCliente, FormaDePago, NumeroDocumento, FechaDocumento) VALUES (2, -20, 'AN', 7, 'EF', 12, GETDATE())")
        ' The shop's invoice series, which receipts are journaled under.
        oBase.Ejecutar("UPDATE Tiendas SET SerieFacturas='T1'")
        Aplicacion.CargarDatosTienda()
        Parametros.General.Configuracion.dttTienda = Aplicacion.dttTienda
        FormasDePago()
        ' Customer 7 is put on the current sale, so the collection offers that customer's
        ' receipts.
        Aplicacion.Venta.CambioDeCliente(7, Nothing)
        Accion("CajaCobros", Sub(f)
                                 If TypeOf f Is frmMovimientoDeFondos Then
                                     ' The receipts key opens frmSeleccionRecibos; this overload
                                     ' takes an extra string argument, passed empty.
                                     Llamar(f, "ProcesaTecla", f, Parametros.Navegacion.keyRecibos, "")
                                     ' With no keys, only the concept and Aceptar are pressed, so
                                     ' no amount is typed.
                                     Movimiento(f)
                                 ElseIf TypeOf f Is frmSeleccionRecibos Then
                                     Dim oVista As DevExpress.XtraGrid.Views.Grid.GridView = Campo(f, "GridView")
                                     ' Both receipts are ticked through the grid's change handler,
                                     ' over row handles 0 to DataRowCount − 1.
                                     For i As Integer = 0 To oVista.DataRowCount - 1
                                         Llamar(f, "GridView_CellValueChanging", oVista, New DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs(i, oVista.Columns("Seleccionar"), True))
                                     Next
                                     Llamar(f, "ProcesaTecla", f, Parametros.Navegacion.keyAceptar)
                                 End If
                             End Sub)
        Assert.Empty(Avisos)
        ' Both receipts end up collected ('CO').
        Assert.Equal(0L, CLng(Valor("SELECT COUNT(*) FROM Recibos WHERE Situacion<>'CO'")))
        ' Each journal line points to the customer movement written for its receipt.
        Assert.Equal(2L, CLng(Valor("SELECT COUNT(*) FROM DiarioCaja d INNER JOIN MovimientosCliente m ON m.IdMovimientoCliente=d.IdMovimientoCliente AND m.NumeroDocumento=d.Posicion AND m.Importe=d.Importe")))
    End Sub

    <Fact>
    Public Sub ElDiarioSeImprimeConSusTotales()
        DiaConMovimientos()
        Dim strImpreso As String = Impreso(Sub()
                                               oBase.Ejecutar(strImpresora)
                                               Parametros.Impresion.DiarioDeCaja.blnImprimir = True
                                               Parametros.Impresion.DiarioDeCaja.intNumeroDePeriferico = 1
                                               Parametros.Impresion.DiarioDeCaja.intNumeroDeCopias = 1
                                               Aplicacion.CargarPerifericos()
                                               Try
                                                   Accion("CajaConsultaDiarioDeCaja", Sub(f)
                                                                                          If Not TypeOf f Is frmConsultaDiarioDeCaja Then Return
                                                                                          ' OnActivated is called directly; the journal loads
                                                                                          ' its data on activation.
                                                                                          Llamar(f, "OnActivated", EventArgs.Empty)
                                                                                          ' Detalle shows the day's rows, and BtImprimirD
                                                                                          ' prints them to TICKET.
                                                                                          CType(Campo(f, "BtDetalle"), DevExpress.XtraEditors.SimpleButton).PerformClick()
                                                                                          CType(Campo(f, "BtImprimirD"), DevExpress.XtraEditors.SimpleButton).PerformClick()
                                                                                      End Sub)
                                               Finally
                                                   Parametros.Impresion.DiarioDeCaja.blnImprimir = False
                                               End Try
                                           End Sub)
        Assert.Empty(Avisos)
        ' The day's rows (float 100; 50 cash and 30 card in; 10 out) and their totals.
        Assert.Contains("Tarjeta", strImpreso)
        ' The totals row: float 100,00, receipts 50 + 30 = 80,00, payments 10,00.
        Assert.Contains("TOTAL         100,00     80,00     10,00", strImpreso)
    End Sub

    <Fact>
    Public Sub ElResumenDelDiarioNoSumaLasSeriesOcultas()
        ' The day's float 100 and a cash sale of 50 in series T1, and a cash sale of 20 in series
        ' Z9, which the till's settings hide.
        Dim sCampos As String = "INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Serie, FormaDePago, CobroOPago, Importe, ImporteZ, Situacion, Vendedor, ConceptoId) VALUES (1, 1, GETDATE(), "
        ' Every row carries a Serie: T1 for the float and the 50 sale, Z9 for the 20 sale.
        oBase.Ejecutar(sCampos & "0, 'T1', 'EF', 'C', 0, 100, 'P', 1, 'ID')")
        oBase.Ejecutar(sCampos & "1, 'T1', 'EF', 'C', 50, NULL, 'P', 1, 'VE')")
        oBase.Ejecutar(sCampos & "1, 'Z9', 'EF', 'C', 20, NULL, 'P', 1, 'VE')")
        ' The hidden series setting is saved and restored in Finally.
        Dim strSeries As String = Parametros.General.Configuracion.strSeriesOcultar
        Parametros.General.Configuracion.strSeriesOcultar = "Z9"
        ' Both start at −1, so a callback that never ran fails both assertions.
        Dim dCobros As Double = -1
        Dim dDetalle As Double = -1
        Try
            Accion("CajaConsultaDiarioDeCaja", Sub(f)
                                                   If Not TypeOf f Is frmConsultaDiarioDeCaja Then Return
                                                   Llamar(f, "OnActivated", EventArgs.Empty)
                                                   Dim oResumen = Campo(f, "GridViewResumen")
                                                   ' The summary's receipts for EF, read before
                                                   ' switching to the detail.
                                                   dCobros = oResumen.GetRowCellValue(oResumen.LocateByValue(0, "FormaDePago", "EF"), "Cobros")
                                                   CType(Campo(f, "BtDetalle"), DevExpress.XtraEditors.SimpleButton).PerformClick()
                                                   Dim oDetalle = Campo(f, "GridViewDetalle")
                                                   ' The sum is reset to 0 only once the detail has
                                                   ' been shown.
                                                   dDetalle = 0
                                                   For i As Integer = 0 To oDetalle.DataRowCount - 1
                                                       ' Each detail row's ImporteCobro is added: the 50
                                                       ' sale, plus 0 for the float row if that row shows
                                                       ' no receipt.
                                                       dDetalle += oDetalle.GetRowCellValue(i, "ImporteCobro")
                                                   Next
                                               End Sub)
        Finally
            Parametros.General.Configuracion.strSeriesOcultar = strSeries
        End Try
        Assert.Empty(Avisos)
        ' The summary's receipts are the detail's: the sale of the hidden series is in neither.
        Assert.Equal(50.0, dDetalle, 2)
        Assert.Equal(50.0, dCobros, 2)
    End Sub

    <Fact>
    Public Sub ElDiarioListaElTicketDelDiaYLoRecuperaEnLaVenta()
        ' The day's ticket: Pan and Leche collected in cash, printed (its text goes to the control tape).
        TicketDelDiaCobrado()
        ' A real sales screen this time, constructor included. Its grid and layout are prepared by
        ' hand because it is never shown, and the action loads the recovered sale into it.
        Dim oVentas As New frmVentas
        For Each strPaso As String In New String() {"PreparaGrid", "PreparaLayout"}
            Llamar(oVentas, strPaso)
        Next
        Dim dCobrado As Double
        Try
            Accion("CajaConsultaDiarioDeCaja", Sub(f)
                                                   If TypeOf f Is frmConsultaDiarioDeCaja Then
                                                       ' The detail of the day, the ticket's row, then the ticket itself.
                                                       ' It loads on activation (Xvfb has no window manager to activate it).
                                                       Llamar(f, "OnActivated", EventArgs.Empty)
                                                       CType(Campo(f, "BtDetalle"), DevExpress.XtraEditors.SimpleButton).PerformClick()
                                                       Dim oVista = Campo(f, "GridViewDetalle")
                                                       ' The detail's row for ticket 1 is focused, so its
                                                       ' amount and the ticket button refer to that sale.
                                                       oVista.FocusedRowHandle = oVista.LocateByValue(0, "Ticket", 1)
                                                       dCobrado = oVista.GetFocusedRowCellValue("ImporteCobro")
                                                       CType(Campo(f, "BtTicket"), DevExpress.XtraEditors.SimpleButton).PerformClick()
                                                   ElseIf TypeOf f Is VisorTicket Then
                                                       ' Recuperar in the ticket viewer sends the ticket
                                                       ' back into oVentas.
                                                       CType(Campo(f, "pnbRecuperar"), DevExpress.XtraEditors.SimpleButton).PerformClick()
                                                   End If
                                               End Sub, oVentas:=oVentas)
        Finally
            ' The screen is disposed even when the action fails.
            oVentas.Dispose()
        End Try
        Assert.Empty(Avisos)
        ' Ticket 1 was collected for 3.75.
        Assert.Equal(3.75, dCobrado, 2)
        ' The ticket's lines are the sale's again.
        Assert.Equal(New String() {"A1", "A2"}, Venta.Lineas.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("CodigoDeArticulo"))).ToArray())
    End Sub

    <Fact>
    Public Sub SinPermitirReconstruirLaTeclaNoReconstruyeElTicket()
        ' The day's ticket, opened from the journal's detail; the store does not allow rebuilding
        ' printouts, so the viewer hides that button.
        TicketDelDiaCobrado()
        Dim blnAbierto As Boolean
        Accion("CajaConsultaDiarioDeCaja", Sub(f)
                                               If TypeOf f Is frmConsultaDiarioDeCaja Then
                                                   Llamar(f, "OnActivated", EventArgs.Empty)
                                                   CType(Campo(f, "BtDetalle"), DevExpress.XtraEditors.SimpleButton).PerformClick()
                                                   Dim oVista = Campo(f, "GridViewDetalle")
                                                   oVista.FocusedRowHandle = oVista.LocateByValue(0, "Ticket", 1)
                                                   CType(Campo(f, "BtTicket"), DevExpress.XtraEditors.SimpleButton).PerformClick()
                                               ElseIf TypeOf f Is VisorTicket Then
                                                   ' The cashier presses the rebuild key anyway.
                                                   Llamar(f, "ProcesaTecla", f, Parametros.Navegacion.keyReconstruirTicket)
                                                   blnAbierto = (f.DialogResult = DialogResult.None)
                                               End If
                                           End Sub)
        Assert.True(blnAbierto)
    End Sub

    <Fact>
    Public Sub ElTicketModificadoDesdeElDiarioSeAnulaSoloEnSuSerie()
        ' The day's ticket 1 (Pan and Leche in cash, printed), whose stock movements carry no
        ' lot/serial code (NULL, as rows from the central office), and ticket 1 of another series
        ' of this till in the statistics.
        TicketDelDiaCobrado()
        ' The series of ticket 1, used below to check only that ticket's rows.
        Dim strSerie As String = CStr(Valor("SELECT Serie FROM DiarioCaja WHERE Ticket=1"))
        ' All stock movements lose their lot/serial code.
        oBase.Ejecutar("UPDATE MovimientosAlmacen SET CodigoParLotSerie=NULL")
        ' Ticket 1 of the same store and till, in series Z9, so only the series tells the two
        ' tickets apart.
        oBase.Ejecutar("INSERT INTO Estadisticas (FechaFactura, NumeroDeTienda, NumeroDeCaja, NumeroDeFactura, Serie, TipoDocumento, CodigoDeArticulo, CodigoDeCliente, Familia, Cantidad, ImporteFactura, ImporteIva, ImporteRecargoEquivalencia, IvaIncluido, Impreso) VALUES (GETDATE(), 1, 1, 1, 'Z9', 'TK', 'A1', 0, 'ALI', 4, 4.96, 1.04, 0, 1, 1)")
        Dim oVentas As New frmVentas
        For Each strPaso As String In New String() {"PreparaGrid", "PreparaLayout"}
            Llamar(oVentas, strPaso)
        Next
        ' Modifying sales is allowed for this test only, and turned off again in Finally.
        Parametros.General.Configuracion.blnPermitirModificarVenta = True
        Try
            ' The ticket from the day's detail, then Modificar: the sale is cancelled (Yes) and recovered.
            Accion("CajaConsultaDiarioDeCaja", Sub(f)
                                                   If TypeOf f Is frmConsultaDiarioDeCaja Then
                                                       Llamar(f, "OnActivated", EventArgs.Empty)
                                                       CType(Campo(f, "BtDetalle"), DevExpress.XtraEditors.SimpleButton).PerformClick()
                                                       Dim oVista = Campo(f, "GridViewDetalle")
                                                       oVista.FocusedRowHandle = oVista.LocateByValue(0, "Ticket", 1)
                                                       CType(Campo(f, "BtTicket"), DevExpress.XtraEditors.SimpleButton).PerformClick()
                                                   ElseIf TypeOf f Is VisorTicket Then
                                                       ' Modificar asks one question, answered Yes by
                                                       ' default, then cancels and recovers the sale into
                                                       ' oVentas.
                                                       CType(Campo(f, "pnbModificar"), DevExpress.XtraEditors.SimpleButton).PerformClick()
                                                   End If
                                               End Sub, oVentas:=oVentas)
        Finally
            Parametros.General.Configuracion.blnPermitirModificarVenta = False
            oVentas.Dispose()
        End Try
        ' Only the question, no error; the ticket's journal, statistics and stock are undone, the
        ' other series' ticket is left as it was.
        Assert.True(Avisos.Count = 1, String.Join(" / ", Avisos))
        ' The ticket's journal amounts in its series add up to 0.
        Assert.Equal(0.0, CDbl(Valor("SELECT SUM(Importe) FROM DiarioCaja WHERE Serie='" & strSerie & "'")), 2)
        Assert.Equal(0.0, CDbl(Valor("SELECT SUM(Cantidad) FROM Estadisticas WHERE Serie='" & strSerie & "'")), 2)
        ' The stock quantities, written with no lot/serial code, also add up to 0.
        Assert.Equal(0.0, CDbl(Valor("SELECT SUM(Cantidad) FROM MovimientosAlmacen")), 2)
        ' The Z9 row is still there, once.
        Assert.Equal(1L, CLng(Valor("SELECT COUNT(*) FROM Estadisticas WHERE Serie='Z9'")))
    End Sub

End Class
