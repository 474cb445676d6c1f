' These tests drive the till's stock windows. Each test builds a window, shows it modally through
' Mostrar, runs one step on it once it is visible, and then checks the database or the window's
' data. xUnit creates a new instance of this class for each test while sharing the oBase fixture,
' so the constructor resets the stock tables to the same three warehouses and one stock row every
' time. Mostrar works from two WinForms timers inside ShowDialog's message loop. One timer runs
' the step and closes the window; the other closes any other window that comes up. Both record
' what they see in lstAvisos, which the assertions read. Llamar and Miembro use reflection to
' reach non-public handlers and designer controls, and ConLaCentralSinResponder switches the shop
' to online stock against an address where nothing answers, then puts the settings back.
Imports System.Collections.Generic
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports CynoRex.TPV.Net
Imports Xunit

''' <summary>
''' The stock jobs of the till (Compact mode): stock on hand, the physical count and its posting,
''' the order to the central store, the receipt and the sending of a transfer note, the items
''' with their photo and movements, a model's stock by warehouse, additional information, the warehouse of each line, and the handheld
''' reader's licence gate. Each window is built as its caller builds it and shown behind the
''' licence check; windows it opens on top (messages) are closed as they come up.
''' </summary>
Public Class StockTests
    Implements IClassFixture(Of BaseDePrueba)

    ''' <summary>
    ''' Shared by every test in the class, so rows one test writes remain for the next unless the
    ''' constructor clears that table.
    ''' </summary>
    Private ReadOnly oBase As BaseDePrueba
    ''' <summary>
    ''' Starts empty for each test because the class is built anew per test. It accumulates across
    ''' every Mostrar call within one test.
    ''' </summary>
    Private ReadOnly lstAvisos As New List(Of String)

    Public Sub New(ByVal oBase As BaseDePrueba)
        Me.oBase = oBase
        Tienda.Preparar(oBase)
        Aplicacion.resImagenes = New Helpers.ResourceManager("CynoRex.Tpv.Net.Imagenes")
        ' Mostrar reads and deletes this file after each window, so whatever the program logs here
        ' ends up in lstAvisos.
        Aplicacion.strFicheroErrores = Path.Combine(oBase.Carpeta, "Errores.log")
        ' Emptied before each test so that the COUNT(*) and single-row assertions start from zero.
        ' MovimientosAlmacen and Articulos are not cleared here, so the tests that depend on them
        ' clear or set them themselves.
        For Each strTabla As String In New String() {"Almacenes", "Stocks", "InventarioFisico", "AlbaranTraspaso", "DetalleAlbaranTraspaso", "PedidosClientes", "DetallePedidosCliente"}
            oBase.Ejecutar("DELETE FROM " & strTabla)
        Next
        ' The shop's own warehouse 1 holds the stock the tests read.
        oBase.Ejecutar("INSERT INTO Almacenes (CodigoDeAlmacen, NombreDelAlmacen, EsTienda, TratarTransito) VALUES (1, 'Tienda', 1, 0)")
        ' Warehouse 2 is the central one and handles goods in transit.
        ' UnTraspasoDejaLaMercanciaEnTransito expects no entry movement to be booked there because
        ' of this.
        oBase.Ejecutar("INSERT INTO Almacenes (CodigoDeAlmacen, NombreDelAlmacen, EsTienda, TratarTransito) VALUES (2, 'Centro', 1, 1)")
        ' Not a shop, and set below as the company's transit warehouse. Together with warehouses 1
        ' and 2 it gives the 3 entries that ElAlmacenPorLineaListaLosAlmacenes expects.
        oBase.Ejecutar("INSERT INTO Almacenes (CodigoDeAlmacen, NombreDelAlmacen, EsTienda, TratarTransito) VALUES (9, 'Transito', 0, 0)")
        ' Shop 2 uses series T2, the series of the pending notes that the reception tests insert
        ' as coming from warehouse 2.
        oBase.Ejecutar("INSERT INTO Tiendas (NumeroDeTienda, Nombre, Serie, ModoConexion, SincronizarConfTpv, TarifaTpvNET) VALUES (2, 'Centro', 'T2', 1, 0, '1')")
        ' OnlineStocks=0 keeps stock reads on the local database. Only ConLaCentralSinResponder
        ' turns it on, and only for its step.
        oBase.Ejecutar("UPDATE Tiendas SET SerieFacturas='T1', CodigoDeCliente=0, Franquicia=0, OnlineStocks=0, OnlineTraspasos=0 WHERE NumeroDeTienda=1")
        oBase.Ejecutar("UPDATE Empresa SET AlmacenTransito=9, AlmacenSalida=1, MasterFranquicia='0'")
        ' Every item tracks stock, so sales, transfers and counts all move it.
        oBase.Ejecutar("UPDATE Articulos SET TratarStock=1")
        ' A1 starts with 5 units in warehouse 1, the value several tests assert. A2 has no stock
        ' row unless a test inserts one.
        oBase.Ejecutar("INSERT INTO Stocks (Almacen, CodigoDeArticulo, StockReal, StockReservado, PendienteRecibir, PendienteServir) VALUES (1, 'A1', 5, 0, 0, 0)")
        ' Reloads the shop data after the rows above were changed.
        Aplicacion.CargarDatosTienda()
        ' Instancia is zeroed before a new Parametros.Shared is constructed; the object itself is
        ' not kept.
        Parametros.[Shared].Instancia = 0
        Dim oParametros As New Parametros.[Shared]()
        NuevaVenta()
    End Sub

    ''' <summary>An empty sale as the till starts it, with the company's taxes.</summary>
    Private Shared Sub NuevaVenta()
        ' Replaces the current sale; the tests add lines to it through
        ' Aplicacion.Venta.InsertaLinea.
        Aplicacion.Venta = New Venta(0)
        ' Ties totals recalculation to CambioEnTotales, so totals follow line changes as they do
        ' in a sale the till starts.
        AddHandler Aplicacion.Venta.CambioEnTotales, AddressOf Aplicacion.Venta.CalculaTotales
    End Sub

    ''' <summary>
    ''' Shows the window modally; once it is up, runs oAccion on it and closes it. Any window
    ''' opened on top is noted (type and text) and closed; errors on the way are kept too.
    ''' </summary>
    Private Function Mostrar(ByVal f As Form, Optional ByVal oAccion As Action = Nothing) As List(Of String)
        ' Makes sure the step runs only once, on the first tick after the window is visible.
        Dim bIniciado As Boolean = False
        ' Exceptions thrown in a window's own event handlers reach Application.ThreadException
        ' instead of the caller. They are recorded with the "ERROR" prefix that the tests look for
        ' with StartsWith.
        Dim oError As Threading.ThreadExceptionEventHandler = Sub(o, e) lstAvisos.Add("ERROR " & e.Exception.ToString)
        AddHandler Application.ThreadException, oError
        ' These are WinForms timers, so their ticks run on the UI thread inside ShowDialog's modal
        ' loop, every 300 ms.
        Using oCerrar As New Timer With {.Interval = 300}, oAbrir As New Timer With {.Interval = 300}
            AddHandler oCerrar.Tick, Sub()
                                         ' Iterates over a copy because closing a form changes
                                         ' Application.OpenForms during enumeration.
                                         For Each g As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
                                             ' Only visible forms other than the window under test
                                             ' count as "opened on top".
                                             If g IsNot f AndAlso g.Visible Then
                                                 ' The field is read only if the form type declares
                                                 ' it; when it is absent, nothing beyond the type
                                                 ' name and caption is recorded.
                                                 Dim oTexto As FieldInfo = g.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                                 ' The type name leads each entry, so tests can
                                                 ' match, for example, "frmInventariosActualizar"
                                                 ' with StartsWith or "MessageBox" with Contains.
                                                 lstAvisos.Add(g.GetType().Name & " " & g.Text & " " & If(oTexto Is Nothing, "", "" & oTexto.GetValue(g)))
                                                 g.Close()
                                             End If
                                         Next
                                     End Sub
            AddHandler oAbrir.Tick, Sub()
                                        ' Waits until ShowDialog has actually displayed the window
                                        ' before acting on it.
                                        If Not f.Visible OrElse bIniciado Then Exit Sub
                                        bIniciado = True
                                        ' Stopped at once so the timer cannot tick again while the
                                        ' step is running.
                                        oAbrir.Stop()
                                        Try
                                            ' A failure in the step is recorded rather than
                                            ' rethrown, so the window still closes and ShowDialog
                                            ' returns. The test then sees the failure in
                                            ' lstAvisos.
                                            If oAccion IsNot Nothing Then oAccion()
                                        Catch ex As Exception
                                            lstAvisos.Add("ERROR " & ex.ToString)
                                        End Try
                                        ' Closing the window ends ShowDialog, which returns
                                        ' control to the test.
                                        f.Close()
                                    End Sub
            oCerrar.Start()
            oAbrir.Start()
            ' Blocks until the window is closed; both timers tick inside this call.
            f.ShowDialog()
            oAbrir.Stop()
            oCerrar.Stop()
        End Using
        ' Detached so that later windows do not write into this instance's list.
        RemoveHandler Application.ThreadException, oError
        If File.Exists(Aplicacion.strFicheroErrores) Then
            lstAvisos.Add(File.ReadAllText(Aplicacion.strFicheroErrores))
            ' Deleted so that the next Mostrar reports only errors logged during its own window.
            File.Delete(Aplicacion.strFicheroErrores)
        End If
        ' Returns the list itself rather than a copy, so it also holds entries from earlier calls
        ' in the same test.
        Return lstAvisos
    End Function

    Private Shared Function Llamar(ByVal o As Object, ByVal strMetodo As String, ByVal ParamArray aArgs() As Object) As Object
        ' Takes the first method whose name and argument count match, including non-public ones.
        ' Overloads with the same count are not told apart by type, so the arguments must fit that
        ' method's parameter types. An exception inside the called method reaches Mostrar wrapped
        ' in TargetInvocationException.
        Dim oMetodo As MethodInfo = o.GetType().GetMethods(BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).First(Function(m) m.Name = strMetodo AndAlso m.GetParameters().Length = aArgs.Length)
        Return oMetodo.Invoke(o, aArgs)
    End Function

    ''' <summary>A control or field of the window (the designer's are Friend).</summary>
    Private Shared Function Miembro(ByVal o As Object, ByVal strNombre As String) As Object
        ' A property is tried before a field. The result is typed Object, so callers use the
        ' control late-bound (for example .DataSource, .RowCount). An unknown name fails with
        ' NullReferenceException on GetValue.
        Dim oPropiedad As PropertyInfo = o.GetType().GetProperty(strNombre, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance)
        If oPropiedad IsNot Nothing Then Return oPropiedad.GetValue(o, Nothing)
        Return o.GetType().GetField(strNombre, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(o)
    End Function

    Private Function Valor(ByVal strSQL As String) As Object
        Return VGSQL.ExecuteSQLScalar(strSQL, True)
    End Function

    <Fact>
    Public Sub LasExistenciasMuestranElStockDeLaTienda()
        Dim f As New frmListadoExistencias
        Dim dtt As DataTable = Nothing
        Mostrar(f, Sub()
                       Llamar(f, "pnbAceptar_Click", f, EventArgs.Empty)
                       dtt = CType(Miembro(f, "GridListado").DataSource, DataTable)
                   End Sub)
        ' If the grid was never bound, the failure message lists what Mostrar recorded.
        Assert.True(dtt IsNot Nothing, String.Join(" | ", lstAvisos))
        Assert.Equal(5.0, CDbl(dtt.Select("CodigoDeArticulo='A1'")(0)("StockReal")))
    End Sub

    ''' <summary>
    ''' The listing refreshed with a filter typed in the grid: by description ("Pan") it brings only
    ''' that item; by price, a column the window fills in after the query, it still loads both.
    ''' </summary>
    <Fact>
    Public Sub LasExistenciasSeFiltranPorLoEscritoEnLaRejilla()
        ' Adds A2 with 3 units, so the unfiltered listing has two items.
        oBase.Ejecutar("INSERT INTO Stocks (Almacen, CodigoDeArticulo, StockReal, StockReservado, PendienteRecibir, PendienteServir) VALUES (1, 'A2', 3, 0, 0, 0)")
        Dim f As New frmListadoExistencias
        Dim lstListados As New List(Of String)
        Mostrar(f, Sub()
                       ' For each filter, the listing is loaded once, the filter is set on the
                       ' grid view, and the listing is loaded again. The second load is the one
                       ' whose rows are recorded.
                       For Each strFiltro As String In {"[Descripcion] = 'Pan'", "[Precio] > 0"}
                           Llamar(f, "pnbAceptar_Click", f, EventArgs.Empty)
                           Miembro(f, "GCabecera").ActiveFilterString = strFiltro
                           Llamar(f, "pnbAceptar_Click", f, EventArgs.Empty)
                           lstListados.Add(String.Join(",", CType(Miembro(f, "GridListado").DataSource, DataTable).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("CodigoDeArticulo"))).OrderBy(Function(c) c)))
                       Next
                   End Sub)
        ' "Pan" is A1's description and keeps only A1. Precio is filled in after the query, so
        ' that filter does not narrow the query and both A1 and A2 come back.
        Assert.Equal({"A1", "A1,A2"}, lstListados.ToArray())
        Assert.DoesNotContain(lstAvisos, Function(s) s.Contains("Error"))
    End Sub

    <Fact>
    Public Sub ImprimirLasExistenciasAntesDeCargarlasNoFalla()
        Dim f As New frmListadoExistencias
        ' Printing is invoked while the grid is still unloaded.
        Mostrar(f, Sub() Llamar(f, "BtImprimir_Click", f, EventArgs.Empty))
        Assert.DoesNotContain(lstAvisos, Function(s) s.StartsWith("ERROR"))
    End Sub

    <Fact>
    Public Sub UnInventarioNuevoSinLineasSePuedeIncorporar()
        Dim f As New frmInventarios
        ' Incorporating a new inventory that has no lines is expected to open
        ' frmInventariosActualizar on top, which the closer timer records.
        Mostrar(f, Sub() Llamar(f, "BtActualizar_Click", f, EventArgs.Empty))
        Assert.DoesNotContain(lstAvisos, Function(s) s.StartsWith("ERROR"))
        Assert.Contains(lstAvisos, Function(s) s.StartsWith("frmInventariosActualizar"))
    End Sub

    <Fact>
    Public Sub UnaLineaDeInventarioIncorporadaEsElStockReal()
        Dim f As New frmInventarios
        Dim strInventario As String = ""
        Mostrar(f, Sub()
                       ' The inventory code shown by the window, expected to begin with "R1-".
                       strInventario = Miembro(f, "cbInventarios").Text
                       ' Two lines for A1, of 3 and 1 units. OptimizarInventario is expected to
                       ' merge them into the single row counted below.
                       Llamar(f, "InsertaLinea", "A1", 3.0)
                       Llamar(f, "InsertaLinea", "A1", 1.0)
                       Llamar(f, "OptimizarInventario")
                   End Sub)
        Assert.StartsWith("R1-", strInventario)
        Assert.Equal(1L, CLng(Valor("SELECT COUNT(*) FROM InventarioFisico WHERE IdInventario='" & strInventario & "'")))
        ' Incorporates the counted inventory as of today through its own window.
        Dim fActualizar As New frmInventariosActualizar With {.CodigoInventario = strInventario, .Fecha = Now.Date}
        Mostrar(fActualizar, Sub() Llamar(fActualizar, "btAceptar_Click", fActualizar, EventArgs.Empty))
        ' 4 = 3 + 1. The count replaces the earlier stock of 5 rather than being added to it,
        ' which would give 9.
        Assert.Equal(4.0, CDbl(Valor("SELECT StockReal FROM Stocks WHERE Almacen=1 AND CodigoDeArticulo='A1'")))
        Assert.True(CBool(Valor("SELECT Incorporado FROM InventarioFisico WHERE IdInventario='" & strInventario & "'")))
    End Sub

    <Fact>
    Public Sub UnTraspasoDejaLaMercanciaEnTransito()
        Aplicacion.Venta.InsertaLinea("A1")
        ' Two units of A1 are on the sale line; this is the quantity that leaves warehouse 1.
        Venta.Lineas.Rows(0)("CantidadFacturada") = 2
        ' EsEntrada False makes the window send a transfer rather than receive one.
        Dim f As New frmTraspasoTiendas With {.EsEntrada = False}
        Dim oRespuesta As DialogResult
        Mostrar(f, Sub()
                       ' Focuses the grid's first row before accepting; the note is then expected
                       ' to go to warehouse 2.
                       Miembro(f, "GridView").FocusedRowHandle = 0
                       Llamar(f, "BtAceptar_Click", f, EventArgs.Empty)
                       oRespuesta = f.DialogResult
                   End Sub)
        Assert.Equal(DialogResult.OK, oRespuesta)
        ' Sent and not yet received: the note is written, the goods left this shop (ST) and, the
        ' other warehouse keeping goods in transit, no entry (ET) is booked there.
        Dim aTraspaso() As Object = {CLng(Valor("SELECT COUNT(*) FROM AlbaranTraspaso WHERE CodigoDeAlmacenDestino=2")),
                                     CDbl(Valor("SELECT SUM(Cantidad) FROM MovimientosAlmacen WHERE TipoDeMovimiento='ST' AND Almacen=1")),
                                     CLng(Valor("SELECT COUNT(*) FROM MovimientosAlmacen WHERE TipoDeMovimiento='ET'"))}
        ' Expected: one note to warehouse 2, 2 units out of warehouse 1 as ST, and no ET movement
        ' anywhere.
        Assert.Equal(New Object() {1L, 2.0, 0L}, aTraspaso)
    End Sub

    <Fact>
    Public Sub LaRecepcionCargaLasLineasDelAlbaranPendiente()
        ' A note from warehouse 2 to this shop, series T2 number 7, not yet received.
        oBase.Ejecutar("INSERT INTO AlbaranTraspaso (Año, Serie, Numero, FechaDocumento, CodigoDeAlmacen, CodigoDeAlmacenDestino, Vendedor, Recepcionado, Retenido, Total) VALUES (2026, 'T2', 7, '2026-12-01', 2, 1, 2, 0, 0, 3)")
        ' Its single line carries 2 units of A1, which the window should load into LineasAlbaran.
        oBase.Ejecutar("INSERT INTO DetalleAlbaranTraspaso (Año, Serie, Numero, NumLinea, CodigoDeArticulo, Descripcion, Cantidad, CantidadRecepcionada, PrecioVenta, Importe, PorDescuento) VALUES (2026, 'T2', 7, 1, 'A1', 'Pan', 2, 0, 1.5, 3, 0)")
        Dim f As New frmRecepcionAlbaranes
        Dim oRespuesta As DialogResult
        Mostrar(f, Sub()
                       Llamar(f, "BtAceptar_Click", f, EventArgs.Empty)
                       oRespuesta = f.DialogResult
                   End Sub)
        Assert.Equal(DialogResult.OK, oRespuesta)
        Assert.Equal("A1", f.LineasAlbaran.Rows(0)("CodigoDeArticulo"))
        Assert.Equal(2.0, CDbl(f.LineasAlbaran.Rows(0)("Cantidad")))
    End Sub

    <Fact>
    Public Sub UnaRecepcionConCantidadDecimalQuedaRecibida()
        ' A note from the central store for 2,5 units of Pan, confirmed on this Spanish till.
        oBase.Ejecutar("INSERT INTO AlbaranTraspaso (Año, Serie, Numero, FechaDocumento, CodigoDeAlmacen, CodigoDeAlmacenDestino, Vendedor, Recepcionado, Retenido, Total) VALUES (2026, 'T2', 8, '2026-12-01', 2, 1, 2, 0, 0, 3.75)")
        ' A line of 2.5 units, a non-integer quantity that must survive confirmation unchanged.
        oBase.Ejecutar("INSERT INTO DetalleAlbaranTraspaso (Año, Serie, Numero, NumLinea, CodigoDeArticulo, Descripcion, Cantidad, CantidadRecepcionada, PrecioVenta, Importe, PorDescuento) VALUES (2026, 'T2', 8, 1, 'A1', 'Pan', 2.5, 0, 1.5, 3.75, 0)")
        Dim f As New frmRecepcionAlbaranes
        Mostrar(f, Sub()
                       ' Marks the note as selected in the grid; only selected notes are
                       ' confirmed.
                       Miembro(f, "GCabecera").SetRowCellValue(0, "Seleccionar", True)
                       Llamar(f, "BtConfirmar_Click", f, EventArgs.Empty)
                   End Sub)
        Dim aRecepcion() As Object = {CBool(Valor("SELECT Recepcionado FROM AlbaranTraspaso WHERE Serie='T2' AND Numero=8")),
                                      CDbl(Valor("SELECT CantidadRecepcionada FROM DetalleAlbaranTraspaso WHERE Serie='T2' AND Numero=8"))}
        ' The note must be flagged as received, with the full 2.5 units recorded on its line.
        Assert.Equal(New Object() {True, 2.5}, aRecepcion)
    End Sub

    <Fact>
    Public Sub UnTraspasoNoRepiteElNumeroDeUnAlbaranYaGrabado()
        ' Note 7 of this year is already written while the series counter still says 6, as a note
        ' from the central store inserted with its own number leaves it.
        oBase.Ejecutar("UPDATE SeriesDocumentos SET UltimoAlbaranTraspasoAñoActual=6 WHERE Serie='T1'")
        ' Note 7 of the current year in series T1 already exists, while the series counter reads
        ' 6.
        oBase.Ejecutar("INSERT INTO AlbaranTraspaso (Año, Serie, Numero, FechaDocumento, CodigoDeAlmacen, CodigoDeAlmacenDestino, Vendedor, Recepcionado, Retenido, Total) VALUES (" & Now.Year & ", 'T1', 7, '" & Now.ToString("yyyy-MM-dd") & "', 2, 1, 2, 1, 0, 0)")
        ' One unit of A1 at the default quantity, enough for the window to write a note.
        Aplicacion.Venta.InsertaLinea("A1")
        Dim f As New frmTraspasoTiendas With {.EsEntrada = False}
        Mostrar(f, Sub()
                       Miembro(f, "GridView").FocusedRowHandle = 0
                       Llamar(f, "BtAceptar_Click", f, EventArgs.Empty)
                   End Sub)
        Dim aNotas() As Object = {CLng(Valor("SELECT COUNT(*) FROM AlbaranTraspaso WHERE Serie='T1' AND Numero=7")),
                                  CLng(Valor("SELECT COUNT(*) FROM AlbaranTraspaso WHERE Serie='T1' AND Numero=8"))}
        ' Note 7 must still appear exactly once and the new note must take number 8. This shows
        ' the number was moved past the existing one instead of being reused.
        Assert.Equal(New Object() {1L, 1L}, aNotas)
    End Sub

    <Fact>
    Public Sub ElPedidoACentralGuardaLaVentaComoPedidoDeReposicion()
        ' The sale's only line becomes the order's detail line.
        Aplicacion.Venta.InsertaLinea("A2")
        Dim f As New frmPedidoReposicionTienda
        Mostrar(f, Sub()
                       Miembro(f, "txObs").Text = "Urgente"
                       Llamar(f, "BtAceptar_Click", f, EventArgs.Empty)
                   End Sub)
        ' Valor reads the first row, and the constructor emptied both order tables, so that row is
        ' the one this order wrote.
        Assert.Equal("PRT", Valor("SELECT TipoPedidoTienda FROM PedidosClientes"))
        Assert.Equal("A2", Valor("SELECT CodigoDeArticulo FROM DetallePedidosCliente"))
    End Sub

    <Fact>
    Public Sub LosArticulosSeListanConSuFotoYSusMovimientos()
        ' Clears earlier movements so the history holds only the entry inserted next.
        oBase.Ejecutar("DELETE FROM MovimientosAlmacen")
        ' An EC entry movement of 6 units of A1 dated today.
        oBase.Ejecutar("INSERT INTO MovimientosAlmacen (CodigoDeArticulo, Almacen, CodigoDeAlmacen, FechaMovimiento, TipoDeMovimiento, EntradaOSalida, Cantidad, NumeroDocumento) VALUES ('A1', 1, 1, '" & Now.ToString("yyyy-MM-dd") & "', 'EC', 'E', 6, 'C-1')")
        Dim f As New frmArticulos With {.MostrarFicha = True, .Buffer = "", .ArticuloFoco = ""}
        Dim iFilas As Integer
        Mostrar(f, Sub() iFilas = Miembro(f, "GridViewArticulos").RowCount)
        ' Both items present in the database are listed.
        Assert.Equal(2, iFilas)
        Dim fMovimientos As New frmHistoricoMovimientos With {.Articulo = "A1"}
        Dim dtv As DataView = Nothing
        Mostrar(fMovimientos, Sub() dtv = CType(Miembro(fMovimientos, "GridHistorico").DataSource, DataView))
        ' The stock before the first day shown, then each movement with the stock it leaves.
        Assert.Equal(6.0, CDbl(dtv(dtv.Count - 1)("Cantidad")))
        Dim fFoto As New frmArticulosFoto
        ' The photo window is only opened and closed; this part checks just that it shows.
        Mostrar(fFoto)
    End Sub

    ''' <summary>
    ''' The items' search with a code and a description: only the item matching both is listed
    ''' (code "A" fits both install items, the description only Leche).
    ''' </summary>
    <Fact>
    Public Sub LaBusquedaPorCodigoYDescripcionCumpleAmbas()
        Dim f As New frmArticulos With {.Buffer = "", .ArticuloFoco = ""}
        Dim iFilas As Integer = -1
        Mostrar(f, Sub()
                       ' keyBuscar opens the search boxes; keyAceptar applies both criteria
                       ' together.
                       Llamar(f, "ProcesaTecla", f, Parametros.Navegacion.keyBuscar)
                       CType(Miembro(f, "txtCodigoDeArticuloBusqueda"), Control).Text = "A"
                       CType(Miembro(f, "txtDescripcionBusqueda"), Control).Text = "Leche"
                       Llamar(f, "ProcesaTecla", f, Parametros.Navegacion.keyAceptar)
                       iFilas = Miembro(f, "GridViewArticulos").RowCount
                   End Sub)
        Assert.Equal(1, iFilas)
    End Sub

    <Fact>
    Public Sub UnMovimientoSinMarcaDeEntradaSumaSegunSuTipo()
        ' A purchase movement whose entry/exit mark was left empty; its type says entry.
        oBase.Ejecutar("DELETE FROM MovimientosAlmacen")
        ' The type table is rebuilt so that EC is defined as an entry ("E").
        oBase.Ejecutar("DELETE FROM TiposMovimientoAlmacen")
        oBase.Ejecutar("INSERT INTO TiposMovimientoAlmacen (TipoDeMovimiento, Descripcion, EntradaOSalida) VALUES ('EC', 'Compra', 'E')")
        ' EntradaOSalida is left out, so the direction has to come from the movement type.
        oBase.Ejecutar("INSERT INTO MovimientosAlmacen (CodigoDeArticulo, Almacen, CodigoDeAlmacen, FechaMovimiento, TipoDeMovimiento, Cantidad, NumeroDocumento) VALUES ('A1', 1, 1, '" & Now.ToString("yyyy-MM-dd") & "', 'EC', 6, 'C-1')")
        Dim fMovimientos As New frmHistoricoMovimientos With {.Articulo = "A1"}
        Dim dtv As DataView = Nothing
        Mostrar(fMovimientos, Sub() dtv = CType(Miembro(fMovimientos, "GridHistorico").DataSource, DataView))
        ' The last row's 6 shows that the movement was counted as an entry.
        Assert.Equal(6.0, CDbl(dtv(dtv.Count - 1)("Cantidad")))
    End Sub

    <Fact>
    Public Sub LaInformacionAdicionalDelArticuloVuelveEnElBuffer()
        Dim f As New frmInformacionAdicionalArticulo With {.Articulo = "A1"}
        Mostrar(f, Sub() Llamar(f, "BtAceptar_Click", f, EventArgs.Empty))
        ' Buffer must hold a value once the window is accepted.
        Assert.NotNull(f.Buffer)
        Assert.DoesNotContain(lstAvisos, Function(s) s.StartsWith("ERROR"))
    End Sub

    <Fact>
    Public Sub ElAlmacenPorLineaListaLosAlmacenes()
        ' Enables a warehouse per line before the new sale is started. Nothing in this class sets
        ' it back.
        Parametros.General.Configuracion.blnAlmacenPorLinea = True
        NuevaVenta()
        Aplicacion.Venta.InsertaLinea("A1")
        Dim f As New frmAlmacenPorLinea With {.Pedido = ""}
        Dim iAlmacenes As Integer
        Mostrar(f, Sub() iAlmacenes = Miembro(f, "CbAlmacenes").Items.Count)
        ' 3 = the warehouses 1, 2 and 9 inserted by the constructor.
        Assert.Equal(3, iAlmacenes)
    End Sub

    <Fact>
    Public Sub ElAlmacenElegidoSeGuardaEnLaLineaDelPedido()
        ' A stored customer order: its first line still without a warehouse, the second in the shop's.
        oBase.Ejecutar("INSERT INTO DetallePedidosCliente (Serie, Numero, Año, CodigoDeArticulo, Descripcion, Cantidad, Almacen) VALUES ('T1', 5, " & Today.Year & ", 'A1', 'Pan', 1, NULL)")
        oBase.Ejecutar("INSERT INTO DetallePedidosCliente (Serie, Numero, Año, CodigoDeArticulo, Descripcion, Cantidad, Almacen) VALUES ('T1', 5, " & Today.Year & ", 'A2', 'Leche', 2, 1)")
        ' As the order's screen opens it (F7).
        Dim f As New frmAlmacenPorLinea With {.Pedido = "T1-5/" & Today.Year, .EsPresupuesto = False, .PedidoClienteCentral = False}
        Mostrar(f, Sub()
                       ' The second line goes to the central warehouse, then Aceptar.
                       Dim oVista = Miembro(f, "GCabecera")
                       ' The combo's values read "code - name"; the row handle of A2's line is
                       ' located by its article code.
                       oVista.SetRowCellValue(oVista.LocateByValue(0, "CodigoDeArticulo", "A2"), "Almacen", "2 - Centro")
                       Llamar(f, "BtAceptar_Click", f, EventArgs.Empty)
                   End Sub)
        Assert.DoesNotContain(lstAvisos, Function(s) s.StartsWith("ERROR"))
        Assert.Equal(2, CInt(Valor("SELECT Almacen FROM DetallePedidosCliente WHERE CodigoDeArticulo='A2'")))
        ' A1's line was left untouched and must stay NULL rather than receive a default warehouse.
        Assert.True(IsDBNull(Valor("SELECT Almacen FROM DetallePedidosCliente WHERE CodigoDeArticulo='A1'")))
    End Sub

    <Fact>
    Public Sub ElStockDelModeloSeVePorAlmacen()
        oBase.Ejecutar("DELETE FROM ArticulosModelo")
        oBase.Ejecutar("INSERT INTO ArticulosModelo (CodigoDeArticulo, Descripcion) VALUES ('M1', 'Camiseta')")
        oBase.Ejecutar("UPDATE Articulos SET Modelo='M1' WHERE CodigoDeArticulo='A1'")
        ' Ties the existing stock rows to the model, so the model's query finds them.
        oBase.Ejecutar("UPDATE Stocks SET Modelo='M1'")
        ' 3 more units of A1 in warehouse 2, giving one column per warehouse: 5 in warehouse 1 and
        ' 3 in warehouse 2.
        oBase.Ejecutar("INSERT INTO Stocks (Almacen, CodigoDeArticulo, Modelo, StockReal, StockReservado, PendienteRecibir, PendienteServir) VALUES (2, 'A1', 'M1', 3, 0, 0, 0)")
        ' As the sales screen opens it from the article on the display, with the start's skin.
        Aplicacion.SkinActual = DevExpress.Skins.CommonSkins.GetSkin(Aplicacion.Aspecto.ActiveLookAndFeel)
        Dim f As New frmModelosStock With {.Articulo = "A1", .Modelo = "M1"}
        ' Data is loaded before the window is shown.
        f.CargarDatos()
        Dim dtt As DataTable = Nothing
        Mostrar(f, Sub() dtt = CType(Miembro(f, "GCModelos").DataSource, DataTable))
        Assert.DoesNotContain(lstAvisos, Function(s) s.StartsWith("ERROR"))
        ' The grid has one column per warehouse, named "code - name", with quantities held as
        ' text.
        Assert.Equal(New Object() {"A1", "5", "3"}, New Object() {dtt.Rows(0)("CodigoDeArticulo"), dtt.Rows(0)("1 - Tienda"), dtt.Rows(0)("2 - Centro")})
    End Sub

    <Fact>
    Public Sub ElStockDelModeloSeVeConUnArticuloSinDescripcion()
        oBase.Ejecutar("DELETE FROM ArticulosModelo")
        oBase.Ejecutar("INSERT INTO ArticulosModelo (CodigoDeArticulo, Descripcion) VALUES ('M1', 'Camiseta')")
        ' A1 has no description; the grid is expected to show an empty string instead of failing.
        oBase.Ejecutar("UPDATE Articulos SET Modelo='M1', Descripcion=NULL WHERE CodigoDeArticulo='A1'")
        oBase.Ejecutar("UPDATE Stocks SET Modelo='M1'")
        Aplicacion.SkinActual = DevExpress.Skins.CommonSkins.GetSkin(Aplicacion.Aspecto.ActiveLookAndFeel)
        Dim f As New frmModelosStock With {.Articulo = "A1", .Modelo = "M1"}
        Dim bCargado As Boolean
        ' CargarDatos runs while a plain form is up, so any message box it raises is closed and
        ' any error is recorded. Its Boolean result is kept for the assertion.
        Mostrar(New Form, Sub() bCargado = f.CargarDatos())
        Dim dtt As DataTable = Nothing
        Mostrar(f, Sub() dtt = CType(Miembro(f, "GCModelos").DataSource, DataTable))
        Assert.True(bCargado, String.Join(" | ", lstAvisos))
        Assert.Equal(New Object() {"A1", "", "5"}, New Object() {dtt.Rows(0)("CodigoDeArticulo"), dtt.Rows(0)("Descripcion"), dtt.Rows(0)("1 - Tienda")})
    End Sub

    <Fact>
    Public Sub SinElModuloDeTerminalesLaLectoraNoLee()
        ' Turns the handheld-terminal module off, so the reader must refuse.
        Aplicacion.Registro.ModuloTerminalesPortatiles = False
        Dim bLeido As Boolean = True
        Dim f As New Form
        ' A plain form hosts the call so that the refusal's message box is closed and recorded.
        Mostrar(f, Sub() bLeido = Helpers.DAL.Tablas.LeerLectora(False, ""))
        Assert.False(bLeido)
        Assert.Contains(lstAvisos, Function(s) s.Contains("MessageBox"))
        ' A refused read must add no line to the sale.
        Assert.Equal(0, Venta.Lineas.Rows.Count)
    End Sub

    ''' <summary>
    ''' A sale of one "Pan" (5 in stock) checked before it is served (Rutinas.ComprobarCantidadesATraspasar)
    ''' while the shop reads its stock from the central service and the central does not answer:
    ''' the quantities were not checked, so they are not reported as enough.
    ''' </summary>
    <Fact>
    Public Sub SinRespuestaDeLaCentralLasCantidadesNoSeDanPorSuficientes()
        Aplicacion.Venta.InsertaLinea("A1")
        ' With the central unreachable, the check must return False rather than report the
        ' quantities as enough.
        ConLaCentralSinResponder(Sub() Assert.False(Helpers.DAL.Rutinas.ComprobarCantidadesATraspasar()))
    End Sub

    ''' <summary>
    ''' Runs the step while the shop works against a central address where nothing listens, its
    ''' stock read from there, as its settings are loaded at the start; then puts the settings back.
    ''' </summary>
    Private Sub ConLaCentralSinResponder(ByVal paso As Action)
        ' Kept so the Finally block can restore it, including a NULL value.
        Dim oUrl As Object = Valor("SELECT UrlWS FROM Empresa")
        ' ModoConexion=5 with OnlineStocks=1 makes the shop read its stock from the central
        ' service.
        oBase.Ejecutar("UPDATE Tiendas SET ModoConexion=5, OnlineStocks=1 WHERE NumeroDeTienda=1")
        oBase.Ejecutar("UPDATE Empresa SET UrlWS='http://127.0.0.1:9/VgeServicios.asmx'")
        Try
            ' Reloads the shop, parameters and service proxies in the start's order, so the step
            ' sees the new mode.
            Aplicacion.CargarDatosTienda()
            Parametros.[Shared].Instancia = 0
            Aplicacion.CargarParametros()
            Aplicacion.CrearServiciosWeb()
            paso()
        Finally
            ' Goes back to mode 1 with local stock, the values that the other tests run with.
            oBase.Ejecutar("UPDATE Tiendas SET ModoConexion=1, OnlineStocks=0 WHERE NumeroDeTienda=1")
            ' Writes NULL when the saved value was Nothing or DBNull; otherwise writes the saved
            ' URL back as text.
            oBase.Ejecutar("UPDATE Empresa SET UrlWS=" & If(oUrl Is Nothing OrElse oUrl Is DBNull.Value, "NULL", "'" & CStr(oUrl) & "'"))
            ' Reloads everything again so that later tests do not keep the online mode or the dead
            ' address.
            Aplicacion.CargarDatosTienda()
            Parametros.[Shared].Instancia = 0
            Aplicacion.CargarParametros()
            Aplicacion.CrearServiciosWeb()
        End Try
    End Sub

    ''' <summary>
    ''' A model's stock by warehouse opened while the shop reads its stock from the central service
    ''' and the central does not answer: the window shows the stock of this till's database.
    ''' </summary>
    <Fact>
    Public Sub SinRespuestaDeLaCentralElStockDelModeloSeVeDeLaBaseLocal()
        oBase.Ejecutar("DELETE FROM ArticulosModelo")
        oBase.Ejecutar("INSERT INTO ArticulosModelo (CodigoDeArticulo, Descripcion) VALUES ('M1', 'Camiseta')")
        oBase.Ejecutar("UPDATE Articulos SET Modelo='M1' WHERE CodigoDeArticulo='A1'")
        ' Puts A1's 5 units in warehouse 1 under model M1, the only stock the local database holds
        ' for it.
        oBase.Ejecutar("UPDATE Stocks SET Modelo='M1'")
        Dim bCargado As Boolean
        Dim dtt As DataTable = Nothing
        ConLaCentralSinResponder(Sub()
                                     Aplicacion.SkinActual = DevExpress.Skins.CommonSkins.GetSkin(Aplicacion.Aspecto.ActiveLookAndFeel)
                                     Dim f As New frmModelosStock With {.Articulo = "A1", .Modelo = "M1"}
                                     ' Loads while the central is unreachable, inside a plain form
                                     ' so any message box is closed.
                                     Mostrar(New Form, Sub() bCargado = f.CargarDatos())
                                     Mostrar(f, Sub() dtt = CType(Miembro(f, "GCModelos").DataSource, DataTable))
                                 End Sub)
        Assert.True(bCargado, String.Join(" | ", lstAvisos))
        ' Even without the central, the model's row shows the local 5 units for warehouse 1.
        Assert.Equal(New Object() {"A1", "5"}, New Object() {dtt.Rows(0)("CodigoDeArticulo"), dtt.Rows(0)("1 - Tienda")})
    End Sub
End Class
