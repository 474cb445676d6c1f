Imports System.Collections.Generic
Imports System.Data
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports CynoRex.TPV.Net
Imports Xunit

''' <summary>
''' The till's documents on its database (Compact mode): a customer order made from the sale with
''' a payment on account, loaded back and delivered; a quote made from the sale and turned back
''' into a sale; sales by item, re-printing and print templates, through the forms' own code.
''' </summary>
Public Class DocumentosTests
    Implements IClassFixture(Of BaseDePrueba), IDisposable

    Private ReadOnly oBase As BaseDePrueba
    Private ReadOnly oCultura As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture

    Public Sub New(ByVal oBase As BaseDePrueba)
        Me.oBase = oBase
        Tienda.Preparar(oBase)
        Aplicacion.resImagenes = New Helpers.ResourceManager("CynoRex.Tpv.Net.Imagenes")
        Aplicacion.oIniIO = New TelviZa.Helpers.IniFileIO(IO.Path.Combine(oBase.Carpeta, "VGETpvNet.ini"))
        For Each strTabla As String In New String() {"PedidosClientes", "DetallePedidosCliente", "Presupuestos", "DetallePresupuestos", "Recibos", "MovimientosCliente"}
            oBase.Ejecutar("DELETE FROM " & strTabla)
        Next
        ' A customer with a name, the shop's document series and cash as the till's payment method.
        oBase.Ejecutar("INSERT INTO Clientes (CodigoDeCliente, Nombre, VentasConIvaIncluido, RecargoEnElIva, ExentoDeIva, Descuento1, ClienteObsoleto) VALUES (7, 'Rosa', 1, 0, 0, 0, 0)")
        ' Her flags as the back office saves them (0, not null).
        Dim oClientes As Match = Regex.Match(IO.File.ReadAllText(oBase.Esquema), "CREATE TABLE \[Clientes\] \((.*?)\n\)", RegexOptions.Singleline)
        For Each oColumna As Match In Regex.Matches(oClientes.Groups(1).Value, "\[(\w+)\] (bit|int|smallint|tinyint) ")
            oBase.Ejecutar("UPDATE Clientes SET " & oColumna.Groups(1).Value & "=0 WHERE " & oColumna.Groups(1).Value & " IS NULL")
        Next
        oBase.Ejecutar("UPDATE Tiendas SET SerieFacturas='T1'")
        oBase.Ejecutar("UPDATE SeriesDocumentos SET Empresa=1")
        oBase.Ejecutar("UPDATE Empresa SET Iva='G'")
        Parametros.General.Empresa.dttEmpresa.Rows(0)("Iva") = "G"
        oBase.Ejecutar("INSERT INTO FormasDePago (FormaDePago, DocumentoDePago, EsDeTPV, EsMoneda) VALUES ('EF', 'Efectivo', 1, 0)")
        Aplicacion.CargarDatosTienda()
        Parametros.General.Configuracion.dttTienda = Aplicacion.dttTienda
        CajaTests.FormasDePago()
        Aplicacion.Venta = New Venta(0)
        AddHandler Aplicacion.Venta.CambioEnTotales, AddressOf Aplicacion.Venta.CalculaTotales
        ' The receipt of a payment on account (the shipped Cobro.dti beside the program) goes to the control tape.
        Aplicacion.CargarPerifericos()
        Aplicacion.strFicheroCintaDeControl = IO.Path.Combine(oBase.Carpeta, "Cinta.txt")
        Aplicacion.strFicheroErrores = IO.Path.Combine(oBase.Carpeta, "Errores.log")
        Parametros.Impresion.Cobros.strFicheroDocumento = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Cobro.dti")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Threading.Thread.CurrentThread.CurrentCulture = oCultura
    End Sub

    Friend Shared Function Llamar(ByVal oForm As Object, ByVal sMetodo As String, ParamArray args() As Object) As Object
        Return oForm.GetType().GetMethod(sMetodo, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(oForm, args)
    End Function

    Friend Shared Function Campo(ByVal oForm As Object, ByVal sNombre As String) As Object
        Dim p As PropertyInfo = oForm.GetType().GetProperty(sNombre, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
        If p IsNot Nothing Then Return p.GetValue(oForm, Nothing)
        Return oForm.GetType().GetField(sNombre, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(oForm)
    End Function

    ''' <summary>
    ''' Runs the step while any window it opens (a message, a question) is answered by closing it.
    ''' </summary>
    Friend Shared Sub ContestandoAvisos(ByVal oPaso As Action, ParamArray oAbiertas() As Form)
        Dim lstAbiertas As New List(Of Form)(oAbiertas)
        Using oTemporizador As New Timer With {.Interval = 300}
            AddHandler oTemporizador.Tick, Sub()
                                               For Each f As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
                                                   If Not lstAbiertas.Contains(f) Then f.Close()
                                               Next
                                           End Sub
            oTemporizador.Start()
            oPaso()
            oTemporizador.Stop()
        End Using
    End Sub

    Private Shared Function Valor(ByVal strSQL As String) As Object
        Return VGSQL.ExecuteSQLScalar(strSQL, True)
    End Function

    Private Shared Function VentaDeRosa() As Double
        Aplicacion.Venta.CambioDeCliente(7, Nothing)
        Aplicacion.Venta.InsertaLinea("A1")
        Aplicacion.Venta.InsertaLinea("A2")
        Aplicacion.Venta.CalculaTotales()
        Return Venta.ImporteTotalVenta
    End Function

    ''' <summary>
    ''' The sale of 3,75 becomes an order with 1,75 paid on account in cash: the order keeps the
    ''' lines and the amount on account, 2,00 stays pending, the cash journal has the 1,75; the
    ''' order loads back into the sale whole.
    ''' </summary>
    <Fact>
    Public Sub UnEncargoPagadoACuentaDejaPendienteElResto()
        Assert.Equal(3.75, VentaDeRosa(), 2)
        Using f As New frmPedidoDeClienteEditarCab
            f.Pedido = ""
            f.TotalImporte = Venta.ImporteTotalVenta
            f.FechaEntrega = Today.AddDays(3).ToString("dd/MM/yyyy")
            f.HoraEntrega = "10:4" ' as the order action sets it at 10:04 (Now.Hour & ":" & Now.Minute)
            f.Observaciones = ""
            f.FormaPago = "EF"
            f.Show()
            Application.DoEvents()
            ' The cashier types 1,75 on the cash row and accepts.
            Llamar(f, "ComprobarValorCorrecto", 0L, "1,75")
            ContestandoAvisos(Sub() Llamar(f, "ProcesaTecla", f, Parametros.Navegacion.keyAceptar, ""), f)
            Assert.Equal(DialogResult.OK, f.DialogResult)
        End Using

        Dim dttPedido As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM PedidosClientes", False, True)
        Assert.Equal(1, dttPedido.Rows.Count)
        Assert.Equal(7, CInt(dttPedido.Rows(0)("CodigoDeCliente")))
        Assert.Equal(3.75, CDbl(dttPedido.Rows(0)("Total")), 2)
        Assert.Equal(1.75, CDbl(dttPedido.Rows(0)("EntregaACuenta")), 2)
        Assert.Equal(2.0, CDbl(dttPedido.Rows(0)("Total")) - CDbl(dttPedido.Rows(0)("EntregaACuenta")), 2)
        Assert.Equal(1.75, CDbl(Valor("SELECT SUM(Importe) FROM DiarioCaja WHERE ConceptoId='AC'")), 2)
        Dim strRecibo As String = IO.File.ReadAllText(Aplicacion.strFicheroCintaDeControl)
        Assert.Matches("Cliente: Rosa", strRecibo)
        Assert.Matches("A CUENTA +1,75", strRecibo)

        ' A new sale starts (as the action does after the order is saved); the order, chosen by
        ' its code, comes back into it with its two lines.
        Aplicacion.Venta.Vacia()
        Aplicacion.Venta = New Venta(Mesa.Selecciona())
        Dim sCodigo As String = dttPedido.Rows(0)("Serie") & "-" & dttPedido.Rows(0)("Numero") & "/" & dttPedido.Rows(0)("Año")
        Aplicacion.Venta.Libera()
        Aplicacion.Venta = New Venta(sCodigo, CInt(Venta.Cabecera.Rows(0)("Mesa")))
        Assert.Equal("PC", Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen"))
        Assert.Equal(2, Venta.Lineas.Rows.Count)
        Aplicacion.Venta.CalculaTotales()
        Assert.Equal(3.75, Venta.ImporteTotalVenta, 2)
    End Sub

    ''' <summary>
    ''' The sale of 3,75 becomes an order with 1,00 on account in cash and 0,75 by card: each
    ''' receipt on account carries the voucher of its own customer movement.
    ''' </summary>
    <Fact>
    Public Sub UnEncargoPagadoConDosFormasLlevaSuJustificanteEnCadaRecibo()
        oBase.Ejecutar("INSERT INTO FormasDePago (FormaDePago, DocumentoDePago, EsDeTPV, EsMoneda) VALUES ('TJ', 'Tarjeta', 1, 0)")
        CajaTests.FormasDePago()
        VentaDeRosa()
        Using f As New frmPedidoDeClienteEditarCab
            f.Pedido = ""
            f.TotalImporte = Venta.ImporteTotalVenta
            f.FechaEntrega = Today.AddDays(3).ToString("dd/MM/yyyy")
            f.HoraEntrega = "10:00"
            f.Observaciones = ""
            f.FormaPago = "EF"
            f.Show()
            Application.DoEvents()
            ' The grid lists the payment methods by name: cash first, then card.
            Llamar(f, "ComprobarValorCorrecto", 0L, "1")
            Llamar(f, "ComprobarValorCorrecto", 1L, "0,75")
            ContestandoAvisos(Sub() Llamar(f, "ProcesaTecla", f, Parametros.Navegacion.keyAceptar, ""), f)
            Assert.Equal(DialogResult.OK, f.DialogResult)
        End Using

        Dim dttRecibos As DataTable = VGSQL.ExecuteSQL2DT("SELECT FormaDePago, Importe, Justificante FROM Recibos ORDER BY FormaDePago", False, True)
        Assert.Equal({"EF", "TJ"}, dttRecibos.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("FormaDePago"))).ToArray())
        For Each oRecibo As DataRow In dttRecibos.Rows
            Assert.Equal(-CDbl(oRecibo("Importe")), CDbl(Valor("SELECT Importe FROM MovimientosCliente WHERE Justificante='" & CStr(oRecibo("Justificante")) & "'")), 2)
        Next
    End Sub

    ''' <summary>
    ''' The sale of 3,75 becomes a quote; later the quote, chosen in the quotes window, comes back
    ''' into a new sale whole: both lines, the same total, marked as coming from the quote.
    ''' </summary>
    <Fact>
    Public Sub UnPresupuestoVuelveEnteroAUnaVenta()
        Assert.Equal(3.75, VentaDeRosa(), 2)
        Using f As New frmPresupuestosEditar
            f.Presupuesto = ""
            f.Observaciones = ""
            f.Contacto = ""
            f.Show()
            Application.DoEvents()
            ContestandoAvisos(Sub() Llamar(f, "ProcesaTecla", f, Parametros.Navegacion.keyAceptar, ""), f)
            Assert.Equal(DialogResult.OK, f.DialogResult)
        End Using
        Assert.Equal(1L, CLng(Valor("SELECT COUNT(*) FROM Presupuestos")))
        Assert.Equal(2L, CLng(Valor("SELECT COUNT(*) FROM DetallePresupuestos")))

        Aplicacion.Venta.Vacia()
        Aplicacion.Venta = New Venta(Mesa.Selecciona())
        Dim dttLineas As DataTable = Nothing
        Dim sPresupuesto As String = ""
        Using f As New frmPresupuestos
            f.Show()
            Application.DoEvents()
            Campo(f, "GCabecera").FocusedRowHandle = 0
            ContestandoAvisos(Sub() Llamar(f, "ProcesaTecla", f, Parametros.Navegacion.keyAceptar, ""), f)
            Assert.Equal(DialogResult.OK, f.DialogResult)
            dttLineas = f.LineasDetalle
            sPresupuesto = f.Presupuesto
        End Using
        Aplicacion.Venta.Libera()
        Aplicacion.Venta = New Venta(dttLineas, sPresupuesto, CInt(Venta.Cabecera.Rows(0)("Mesa")), "PP")
        Aplicacion.Venta.CalculaTotales()
        Assert.Equal("PP", Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen"))
        Assert.Equal({"A1", "A2"}, Venta.Lineas.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("CodigoDeArticulo"))).OrderBy(Function(c) c).ToArray())
        Assert.Equal(3.75, Venta.ImporteTotalVenta, 2)
    End Sub

    ''' <summary>
    ''' Rosa has a 100% discount, so her sale totals 0: the quote is still stored, with the lines'
    ''' list prices as its discount amount.
    ''' </summary>
    <Fact>
    Public Sub UnPresupuestoConTodoDescontadoSeGuarda()
        oBase.Ejecutar("UPDATE Clientes SET Descuento1=100 WHERE CodigoDeCliente=7")
        Assert.Equal(0.0, VentaDeRosa(), 2)
        Using f As New frmPresupuestosEditar
            f.Presupuesto = ""
            f.Observaciones = ""
            f.Contacto = ""
            f.Show()
            Application.DoEvents()
            ContestandoAvisos(Sub() Llamar(f, "ProcesaTecla", f, Parametros.Navegacion.keyAceptar, ""), f)
            Assert.Equal(DialogResult.OK, f.DialogResult)
        End Using
        Assert.Equal(1L, CLng(Valor("SELECT COUNT(*) FROM Presupuestos WHERE CodigoDeCliente=7")))
        Assert.Equal(3.75, CDbl(Valor("SELECT ImporteDto1 FROM Presupuestos WHERE CodigoDeCliente=7")), 2)
    End Sub

    ''' <summary>
    ''' A dressmaking till (its parameter Sector CONF, with a dressmaker): Rosa's sale becomes an
    ''' order through the sales screen's order action, accepted with no dressmaker chosen.
    ''' </summary>
    <Fact>
    Public Sub EnConfeccionUnEncargoSinModistaSeGuarda()
        Dim sSector As String = Parametros.General.Configuracion.strSector
        oBase.Ejecutar("DELETE FROM Modistas")
        oBase.Ejecutar("INSERT INTO Modistas (Codigo, Nombre, Tienda) VALUES ('1', 'Carmen', '1')")
        oBase.Ejecutar("INSERT INTO TPVParametros (Ambito, Seccion, Clave, Valor) VALUES ('General', 'Configuracion', 'Sector', 'CONF')")
        ' The parameters loaded anew, as the sales screen's restart does (frmVentas.RefrescarPantalla).
        Parametros.[Shared].Instancia = 0
        Parametros.General.Configuracion.Instancia = 0
        Aplicacion.CargarParametros()
        Dim oVentas As New frmVentas
        Try
            Assert.Equal("CONF", Parametros.General.Configuracion.strSector)
            Llamar(oVentas, "PreparaGrid")
            Llamar(oVentas, "PreparaLayout")
            VentaDeRosa()
            Pantalla.Accion("VentasEncargosDeCliente", Sub(f) Llamar(f, "ProcesaTecla", f, Parametros.Navegacion.keyAceptar, ""), oVentas:=oVentas)
        Finally
            oVentas.Dispose()
            oBase.Ejecutar("DELETE FROM TPVParametros WHERE Clave='Sector'")
            Parametros.General.Configuracion.strSector = sSector
        End Try
        Assert.Empty(Pantalla.Avisos)
        Assert.Equal(1L, CLng(Valor("SELECT COUNT(*) FROM PedidosClientes WHERE CodigoDeCliente=7 AND Modista IS NULL")))
        ' The base in the second currency (the same currency here) keeps its cents.
        Assert.Equal(CDec(Valor("SELECT BaseImponible1 FROM PedidosClientes WHERE CodigoDeCliente=7")), CDec(Valor("SELECT BaseImponible1a FROM PedidosClientes WHERE CodigoDeCliente=7")))
        Assert.Equal(2L, CLng(Valor("SELECT COUNT(*) FROM DetallePedidosCliente")))
    End Sub

    ''' <summary>
    ''' Rosa's sale made an order with 1,75 on account in cash (as in the first test), and a new
    ''' empty sale after it.
    ''' </summary>
    Private Shared Sub EncargoDeRosa()
        VentaDeRosa()
        Using f As New frmPedidoDeClienteEditarCab
            f.Pedido = ""
            f.TotalImporte = Venta.ImporteTotalVenta
            f.FechaEntrega = Today.AddDays(3).ToString("dd/MM/yyyy")
            f.HoraEntrega = "10:00"
            f.Observaciones = ""
            f.FormaPago = "EF"
            f.Show()
            Application.DoEvents()
            Llamar(f, "ComprobarValorCorrecto", 0L, "1,75")
            ContestandoAvisos(Sub() Llamar(f, "ProcesaTecla", f, Parametros.Navegacion.keyAceptar, ""), f)
        End Using
        Aplicacion.Venta.Vacia()
        Aplicacion.Venta = New Venta(Mesa.Selecciona())
    End Sub

    ''' <summary>
    ''' The order of 3,75 with 1,75 on account is chosen in the orders window and comes into the
    ''' sale; collecting it delivers it: both lines served and closed, the order finished and its
    ''' amount on account given back against the ticket, the receipt on account cancelled.
    ''' </summary>
    <Fact>
    Public Sub UnEncargoCobradoQuedaEntregado()
        Dim lstAvisos As List(Of String) = Nothing
        ' The ticket of an order lists each line's family.
        oBase.Ejecutar("UPDATE Articulos SET Familia='ALI'")
        EncargoDeRosa()

        Cobro.Accion("VentasEncargosDeCliente", GetType(frmPedidoDeClienteSeleccion), Sub(f)
                                                                                         Campo(f, "GCabecera").FocusedRowHandle = 0
                                                                                         Llamar(f, "ProcesaTecla", f, Parametros.Navegacion.keyAceptar, "")
                                                                                     End Sub, lstAvisos)
        Assert.Equal("PC", Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen"))
        ' The 2,00 still owed is paid with a 5 euro note.
        Dim oVisor As VisorVenta = Cobro.Accion("OcultoCobrar", GetType(frmCobrar), Sub(f)
                                                                                       Cobro.Pulsar(f, "pnbMonedero_Click", Cobro.Control(f, "pnbEurBillete5"))
                                                                                       Cobro.Pulsar(f, "BtAceptar_Click", Nothing)
                                                                                   End Sub, lstAvisos)
        Assert.Empty(lstAvisos)
        Assert.Equal(3.0, oVisor.Cambio, 2)
        Assert.Equal("F", Valor("SELECT Situacion FROM PedidosClientes"))
        Assert.Equal(0.0, CDbl(Valor("SELECT EntregaACuenta FROM PedidosClientes")), 2)
        Assert.Equal(2L, CLng(Valor("SELECT COUNT(*) FROM DetallePedidosCliente WHERE EstadoLin='F' AND CantidadServida=1 AND CantidadPteServir=0")))
        Assert.Equal(3.75, CDbl(Valor("SELECT SUM(Importe) FROM DiarioCaja WHERE ConceptoId='TK'")), 2)
        Assert.Equal(-1.75, CDbl(Valor("SELECT SUM(Importe) FROM DiarioCaja WHERE ConceptoId='DAC'")), 2)
        Assert.Equal("CA", Valor("SELECT Situacion FROM Recibos WHERE EsACuenta=1"))
    End Sub

    ''' <summary>
    ''' Rosa's order reserved (RE) with 2,5 of "Pan": it comes into the sale, the cashier serves 1
    ''' of it and collects; the order's line keeps the 1,5 still to serve, and reserved.
    ''' </summary>
    <Fact>
    Public Sub UnEncargoReservadoServidoEnParteGuardaLoReservado()
        Dim lstAvisos As List(Of String) = Nothing
        ' The ticket of an order lists each line's family.
        oBase.Ejecutar("UPDATE Articulos SET Familia='ALI'")
        EncargoDeRosa()
        oBase.Ejecutar("UPDATE PedidosClientes SET Situacion='RE'")
        oBase.Ejecutar("UPDATE DetallePedidosCliente SET Cantidad=2.5, CantidadPteServir=2.5, Importe=3.75, ImportePte=3.75 WHERE CodigoDeArticulo='A1'")

        Cobro.Accion("VentasEncargosDeCliente", GetType(frmPedidoDeClienteSeleccion), Sub(f)
                                                                                         Campo(f, "GCabecera").FocusedRowHandle = 0
                                                                                         Llamar(f, "ProcesaTecla", f, Parametros.Navegacion.keyAceptar, "")
                                                                                     End Sub, lstAvisos)
        ' The cashier changes the quantity of "Pan" to 1, as the sale's grid does.
        Dim oPan As DataRow = Venta.Lineas.Select("CodigoDeArticulo='A1'")(0)
        Assert.Equal(2.5, CDbl(oPan("CantidadFacturada")), 2)
        Aplicacion.Venta.ActualizaLinea(CInt(oPan("Contador")), "CantidadFacturada", 1.0)
        ' Asked whether the order is collected in part: yes; it is paid with a 5 euro note.
        EnLaVenta("OcultoCobrar", Sub(f)
                                      If TypeOf f Is frmCobrar Then
                                          Cobro.Pulsar(f, "pnbMonedero_Click", Cobro.Control(f, "pnbEurBillete5"))
                                          Cobro.Pulsar(f, "BtAceptar_Click", Nothing)
                                      End If
                                  End Sub)

        Dim dttLinea As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM DetallePedidosCliente WHERE CodigoDeArticulo='A1'", False, True)
        Assert.Equal({"1", "1,5", "1,5"}, {"CantidadServida", "CantidadPteServir", "CantidadReservada"}.Select(Function(c) dttLinea.Rows(0)(c).ToString()).ToArray())
    End Sub

    ''' <summary>
    ''' Rosa's sale of 3,75 made an invoice (VentasFacturaDeCliente on a sale not yet numbered
    ''' collects it as an invoice, OcultoFacturarYCobrar, at its full amount in the usual payment
    ''' method): invoice 1 of the shop's invoice series with both lines, the cash journal's FC row,
    ''' and the invoice printed through its report on the invoice printer.
    ''' </summary>
    <Fact>
    Public Sub UnaVentaSeFacturaConLaSerieYElNumeroDeLaTienda()
        Dim lstAvisos As List(Of String) = Nothing
        ' The till's task keys (TpvTareas): the customer and the invoice actions each on a key.
        oBase.Ejecutar("DELETE FROM TpvTareas")
        oBase.Ejecutar("INSERT INTO TpvTareas (IdMenu, Accion, Tecla, DeSector) VALUES ('A1', 'ArchivoClientes', 'F5', '0')")
        oBase.Ejecutar("INSERT INTO TpvTareas (IdMenu, Accion, Tecla, DeSector) VALUES ('A2', 'OcultoFacturarYCobrar', 'F9', '0')")
        ' The invoice printer; the invoice's report is the shop's own (none ships; the stand-in does not read it).
        oBase.Ejecutar("INSERT INTO TPVPerifericos (NumeroDeTienda, NumeroDeCaja, NumeroDePeriferico, Activo, NombrePeriferico, NombreWin, TipoPeriferico, TipoPuerto) VALUES (1, 1, 4, 1, 'Facturas', 'Facturas', 'I', 'W')")
        oBase.Ejecutar("DELETE FROM TPVParametros WHERE Seccion='Factura'")
        oBase.Ejecutar("INSERT INTO TPVParametros (Ambito, Seccion, Clave, Valor) VALUES ('Impresion', 'Factura', 'NumeroDePeriferico', '4')")
        Parametros.Impresion.Factura.Instancia = 0
        Parametros.Impresion.General.Instancia = 0
        Parametros.[Shared].Instancia = 0
        Dim oParametros As New Parametros.[Shared]()
        Aplicacion.CargarPerifericos()
        Parametros.Impresion.Factura.strFicheroDocumento = IO.Path.Combine(oBase.Carpeta, "Factura.rpt")
        IO.File.WriteAllText(Parametros.Impresion.Factura.strFicheroDocumento, "")
        Dim sImpresora As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Facturas.txt")
        If IO.File.Exists(sImpresora) Then IO.File.Delete(sImpresora)
        VentaDeRosa()

        Cobro.Accion("VentasFacturaDeCliente", GetType(frmCobrar), Sub(f)
                                                                   End Sub, lstAvisos)
        ' The one window the cashier sees: the invoice's observations (closed empty).
        Assert.Equal(1, lstAvisos.Count)
        Assert.StartsWith("frmPedidoReposicionTienda", lstAvisos(0))
        Dim dttFactura As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM FacturasClientes", False, True)
        Assert.Equal(1, dttFactura.Rows.Count)
        Assert.Equal({"T1", "1", "7", "3,75"}, {CStr(dttFactura.Rows(0)("Serie")), CStr(dttFactura.Rows(0)("Numero")), CStr(dttFactura.Rows(0)("CodigoDeCliente")), CDbl(dttFactura.Rows(0)("Total")).ToString("0.00")})
        Assert.Equal({"A1", "A2"}, VGSQL.ExecuteSQL2DT("SELECT CodigoDeArticulo FROM DetalleFacturaCliente WHERE Serie='T1' AND Numero=1 ORDER BY NumLinea", False, True).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(0))).ToArray())
        Assert.Equal(1L, CLng(Valor("SELECT UltimaFacturaClienteAñoActual FROM SeriesDocumentos WHERE Serie='T1'")))
        Assert.Equal(3.75, CDbl(Valor("SELECT SUM(Importe) FROM DiarioCaja WHERE ConceptoId='FC' AND Ticket=1")), 2)
        ' The printout holds the invoice's header (year, number, series) and lines.
        Dim strImpresa As String = IO.File.ReadAllText(sImpresora)
        Assert.Matches("(?s)\[Factura\].*\n" & Today.Year & "\t1\t\tT1\t", strImpresa)
        Assert.Matches("\tLeche\t2.25\t", strImpresa)

        ' The invoice found again in the document locator and shown: the report kept when it printed.
        Dim strMostrado As String = Nothing
        Pantalla.Accion("UtilidadesImprimirDocumentos", Sub(f)
                                                            If TypeOf f Is frmLocalizadorDoc Then
                                                                CType(Pantalla.Campo(f, "txDoc"), Control).Text = "1"
                                                                Pantalla.Llamar(f, "BtBuscar_Click", f, EventArgs.Empty)
                                                                Dim oVista = Pantalla.Campo(f, "GCabecera")
                                                                oVista.FocusedRowHandle = oVista.LocateByValue(0, "Doc", "FC")
                                                                Pantalla.Llamar(f, "BtTicket_Click", f, EventArgs.Empty)
                                                            ElseIf TypeOf f Is VisorInforme Then
                                                                strMostrado = CType(Pantalla.Campo(f, "Documento"), DocumentoInforme).ReportDocumentFileName
                                                            End If
                                                        End Sub)
        Assert.Empty(Pantalla.Avisos)
        Assert.Matches("T1C1P\d+_\w+\.rpt$", strMostrado)
    End Sub

    ''' <summary>
    ''' Runs the action on a sales screen built as the program builds it (as Cobro.Accion). Each
    ''' window of the program that comes up is handed once to oTrabajo, then closed if still open;
    ''' message boxes are answered Yes. Several timers share the work,
    ''' as a timer does not tick while a window its Tick opened is up.
    ''' </summary>
    Private Shared Sub EnLaVenta(ByVal sAccion As String, ByVal oTrabajo As Action(Of Form))
        Dim lstVistas As New List(Of Form)
        Dim oVentas As New frmVentas
        Llamar(oVentas, "PreparaGrid")
        Llamar(oVentas, "PreparaLayout")
        Dim oTick As EventHandler = Sub(o, e)
                                        For Each f As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
                                            ' A window is worked once its Load has ended and it is shown (Mono: shown_raised).
                                            If f Is oVentas OrElse lstVistas.Contains(f) OrElse Not f.Visible OrElse Not CBool(GetType(Form).GetField("shown_raised", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)) Then Continue For
                                            lstVistas.Add(f)
                                            If f.GetType().Assembly Is GetType(Form).Assembly Then
                                                f.DialogResult = DialogResult.Yes
                                            Else
                                                oTrabajo(f)
                                                If f.Visible AndAlso f.DialogResult = DialogResult.None Then f.Close()
                                            End If
                                        Next
                                    End Sub
        Dim lstTemporizadores As New List(Of Timer)
        For i As Integer = 0 To 2
            lstTemporizadores.Add(New Timer With {.Interval = 200 + 50 * i})
            AddHandler lstTemporizadores(i).Tick, oTick
            lstTemporizadores(i).Start()
        Next
        Try
            Llamar(oVentas, "ProcesaAccion", sAccion, Nothing)
        Finally
            lstTemporizadores.ForEach(Sub(t) t.Dispose())
            oVentas.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The order of 3,75 with 1,75 on account, delivered from the orders window with "Albarán":
    ''' the order comes into the sale and becomes delivery note 1 of the shop's series with its two
    ''' lines and the amount on account; the order is served and finished, a new sale follows.
    ''' </summary>
    <Fact>
    Public Sub UnEncargoSeEntregaConUnAlbaran()
        oBase.Ejecutar("DELETE FROM ConceptosCuentas")
        oBase.Ejecutar("INSERT INTO ConceptosCuentas (IdConcepto, Descripcion, Cobros, Pagos, Asiento) VALUES ('AB', 'Albaran', 1, 0, 0)")
        ' The till has the delivery-note action (its button in the orders window shows then).
        oBase.Ejecutar("DELETE FROM TpvTareas WHERE IdMenu='A3'")
        oBase.Ejecutar("INSERT INTO TpvTareas (IdMenu, Accion, DeSector, VisibleEnBarraAcciones, VisibleEnMenu) VALUES ('A3', 'VentasAlbaranesDeCliente', '0', 1, 1)")
        EncargoDeRosa()
        EnLaVenta("VentasEncargosDeCliente", Sub(f)
                                                                                  If TypeOf f Is frmPedidoDeClienteSeleccion Then
                                                                                      Campo(f, "GCabecera").FocusedRowHandle = 0
                                                                                      Llamar(f, "ProcesaTecla", f, Parametros.Navegacion.keyAlbaran, "")
                                                                                  ElseIf TypeOf f Is frmMovimientoDeFondos Then
                                                                                      ' Its concept, nothing paid now: Aceptar.
                                                                                      CType(CType(Campo(f, "BarraMovimientoFondos1"), Control).Controls("btnArticulo0"), DevExpress.XtraEditors.SimpleButton).PerformClick()
                                                                                      CType(Campo(f, "BtAceptar"), DevExpress.XtraEditors.SimpleButton).PerformClick()
                                                                                  End If
                                                                              End Sub)
        Dim dttAlbaran As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM AlbaranCliente", False, True)
        Assert.Equal(1, dttAlbaran.Rows.Count)
        Assert.Equal({"T1", "1", "7", "3,75", "1,75"}, {CStr(dttAlbaran.Rows(0)("Serie")), CStr(dttAlbaran.Rows(0)("Numero")), CStr(dttAlbaran.Rows(0)("CodigoDeCliente")), CDbl(dttAlbaran.Rows(0)("Total")).ToString("0.00"), CDbl(dttAlbaran.Rows(0)("EntregaACuenta")).ToString("0.00")})
        Assert.Equal({"A1", "A2"}, VGSQL.ExecuteSQL2DT("SELECT CodigoDeArticulo FROM DetalleAlbaranCliente WHERE Serie='T1' AND Numero=1 ORDER BY NumLinea", False, True).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(0))).ToArray())
        Assert.Equal("F", Valor("SELECT Situacion FROM PedidosClientes"))
        Assert.Equal(2L, CLng(Valor("SELECT COUNT(*) FROM DetallePedidosCliente WHERE EstadoLin='F' AND CantidadServida=1")))
        ' A new, empty sale follows.
        Assert.Equal(0, Venta.Lineas.Rows.Count)
    End Sub

    ''' <summary>
    ''' The same delivery while, with the payment window open, the back office takes "Leche" off
    ''' the order: updating the order fails on that line and is shown; nothing of the delivery
    ''' stays, no note and "Pan" not served.
    ''' </summary>
    <Fact>
    Public Sub UnEncargoQueNoSePuedeActualizarNoDejaElAlbaranAMedias()
        oBase.Ejecutar("DELETE FROM ConceptosCuentas")
        oBase.Ejecutar("INSERT INTO ConceptosCuentas (IdConcepto, Descripcion, Cobros, Pagos, Asiento) VALUES ('AB', 'Albaran', 1, 0, 0)")
        oBase.Ejecutar("DELETE FROM TpvTareas WHERE IdMenu='A3'")
        oBase.Ejecutar("INSERT INTO TpvTareas (IdMenu, Accion, DeSector, VisibleEnBarraAcciones, VisibleEnMenu) VALUES ('A3', 'VentasAlbaranesDeCliente', '0', 1, 1)")
        EncargoDeRosa()
        oBase.Ejecutar("DELETE FROM AlbaranCliente")
        EnLaVenta("VentasEncargosDeCliente", Sub(f)
                                                 If TypeOf f Is frmPedidoDeClienteSeleccion Then
                                                     Campo(f, "GCabecera").FocusedRowHandle = 0
                                                     Llamar(f, "ProcesaTecla", f, Parametros.Navegacion.keyAlbaran, "")
                                                 ElseIf TypeOf f Is frmMovimientoDeFondos Then
                                                     oBase.Ejecutar("DELETE FROM DetallePedidosCliente WHERE CodigoDeArticulo='A2'")
                                                     CType(CType(Campo(f, "BarraMovimientoFondos1"), Control).Controls("btnArticulo0"), DevExpress.XtraEditors.SimpleButton).PerformClick()
                                                     CType(Campo(f, "BtAceptar"), DevExpress.XtraEditors.SimpleButton).PerformClick()
                                                 End If
                                             End Sub)
        Assert.Equal(0L, CLng(Valor("SELECT COUNT(*) FROM AlbaranCliente")))
        Assert.Equal(0L, CLng(Valor("SELECT COUNT(*) FROM DetallePedidosCliente WHERE CantidadServida>0 OR EstadoLin='F'")))
    End Sub

    ''' <summary>
    ''' Rosa's order, its rows then as aCambios leave them, delivered from the orders window with
    ''' "Albarán" (its concept, nothing paid now, Aceptar). Returns the total of her delivery
    ''' notes (0 when none was saved); the notes are removed again.
    ''' </summary>
    Private Function EncargoEntregadoConUnAlbaran(ByVal ParamArray aCambios() As String) As Double
        oBase.Ejecutar("DELETE FROM ConceptosCuentas")
        oBase.Ejecutar("INSERT INTO ConceptosCuentas (IdConcepto, Descripcion, Cobros, Pagos, Asiento) VALUES ('AB', 'Albaran', 1, 0, 0)")
        oBase.Ejecutar("DELETE FROM TpvTareas WHERE IdMenu='A3'")
        oBase.Ejecutar("INSERT INTO TpvTareas (IdMenu, Accion, DeSector, VisibleEnBarraAcciones, VisibleEnMenu) VALUES ('A3', 'VentasAlbaranesDeCliente', '0', 1, 1)")
        EncargoDeRosa()
        For Each strCambio As String In aCambios
            oBase.Ejecutar(strCambio)
        Next
        Try
            oBase.Ejecutar("DELETE FROM AlbaranCliente")
            EnLaVenta("VentasEncargosDeCliente", Sub(f)
                                                     If TypeOf f Is frmPedidoDeClienteSeleccion Then
                                                         Campo(f, "GCabecera").FocusedRowHandle = 0
                                                         Llamar(f, "ProcesaTecla", f, Parametros.Navegacion.keyAlbaran, "")
                                                     ElseIf TypeOf f Is frmMovimientoDeFondos Then
                                                         CType(CType(Campo(f, "BarraMovimientoFondos1"), Control).Controls("btnArticulo0"), DevExpress.XtraEditors.SimpleButton).PerformClick()
                                                         CType(Campo(f, "BtAceptar"), DevExpress.XtraEditors.SimpleButton).PerformClick()
                                                     End If
                                                 End Sub)
            Dim oTotal As Object = Valor("SELECT SUM(Total) FROM AlbaranCliente WHERE CodigoDeCliente=7")
            Return If(oTotal Is DBNull.Value, 0.0, CDbl(oTotal))
        Finally
            ' The other delivery case counts the notes from none.
            oBase.Ejecutar("DELETE FROM AlbaranCliente")
            oBase.Ejecutar("DELETE FROM DetalleAlbaranCliente")
        End Try
    End Function

    ''' <summary>
    ''' An order whose remarks are null (as frmPedidoDeClienteAcciones copies an order without
    ''' them): the payment window opens and the order becomes its delivery note.
    ''' </summary>
    <Fact>
    Public Sub UnEncargoSinObservacionesSeEntregaConUnAlbaran()
        Assert.Equal(3.75, EncargoEntregadoConUnAlbaran("UPDATE PedidosClientes SET Observaciones=NULL"), 2)
        Assert.Equal("F", Valor("SELECT Situacion FROM PedidosClientes"))
    End Sub

    ''' <summary>
    ''' An order with nothing on account, its amount on account null and no receipt: delivered
    ''' with nothing paid, the note is saved and the order is finished with nothing on account.
    ''' </summary>
    <Fact>
    Public Sub UnEncargoSinEntregaACuentaSeEntregaConUnAlbaran()
        Assert.Equal(3.75, EncargoEntregadoConUnAlbaran("UPDATE PedidosClientes SET EntregaACuenta=NULL", "DELETE FROM Recibos", "DELETE FROM DiarioCaja"), 2)
        Assert.Equal("F", Valor("SELECT Situacion FROM PedidosClientes"))
        Assert.Equal(0.0, CDbl(Valor("SELECT EntregaACuenta FROM PedidosClientes")), 2)
    End Sub

    ''' <summary>
    ''' From the orders window, Rosa's order is generated as the shop's replenishment order to the
    ''' central (Generar, then the replenishment key; no web service; the print offer answered No):
    ''' the new order, billed to the shop's customer, is pending and the order it came from is
    ''' marked as ordered (AU).
    ''' </summary>
    <Fact>
    Public Sub UnEncargoGeneradoComoPedidoDeReposicionQuedaPedido()
        EncargoDeRosa()
        oBase.Ejecutar("UPDATE Tiendas SET CodigoDeCliente=7, Franquicia=0")
        Aplicacion.CargarDatosTienda()
        Parametros.General.Configuracion.dttTienda = Aplicacion.dttTienda
        GenerarDesdeLosEncargos()
        Assert.Equal(1, Pantalla.Avisos.Count)
        Assert.Equal("P", Valor("SELECT Situacion FROM PedidosClientes WHERE TipoPedidoTienda='PRT'"))
        Assert.Equal("AU", Valor("SELECT Situacion FROM PedidosClientes WHERE TipoPedidoTienda IS NULL OR TipoPedidoTienda<>'PRT'"))
    End Sub

    ''' <summary>
    ''' The same generation while the shop's customer is missing from the customers table: the
    ''' cashier is told, nothing is saved and the windows go on.
    ''' </summary>
    <Fact>
    Public Sub SinElClienteDeLaTiendaElPedidoDeReposicionSeAvisaYNoSeGuarda()
        EncargoDeRosa()
        oBase.Ejecutar("UPDATE Tiendas SET CodigoDeCliente=99, Franquicia=0")
        Aplicacion.CargarDatosTienda()
        Parametros.General.Configuracion.dttTienda = Aplicacion.dttTienda
        GenerarDesdeLosEncargos()
        Assert.Equal(1, Pantalla.Avisos.Count)
        Assert.Contains("No existe el cliente asociado a la tienda", Pantalla.Avisos(0))
        Assert.Equal(0L, CLng(Valor("SELECT COUNT(*) FROM PedidosClientes WHERE TipoPedidoTienda='PRT'")))
    End Sub

    ''' <summary>
    ''' The orders window (VentasEncargosDeCliente on an empty sale) with its first order chosen and
    ''' Generar pressed; in the actions window that opens, the shop replenishment key. Message boxes
    ''' are answered No.
    ''' </summary>
    Private Shared Sub GenerarDesdeLosEncargos()
        Pantalla.Accion("VentasEncargosDeCliente", Sub(f)
                                                       If TypeOf f Is frmPedidoDeClienteSeleccion Then
                                                           Campo(f, "GCabecera").FocusedRowHandle = 0
                                                           Llamar(f, "ProcesaTecla", f, Parametros.Navegacion.keyPedido, "")
                                                       ElseIf TypeOf f Is frmPedidoDeClienteAcciones Then
                                                           Llamar(f, "ProcesaTecla", f, Parametros.Navegacion.keyPedRepTie)
                                                       End If
                                                   End Sub, DialogResult.No)
    End Sub

End Class

''' <summary>
''' A customer order kept at the central (the shop works with online orders, not online customer
''' orders) turned by the till into its order to the central, with what was paid on account.
''' </summary>
Public Class EncargosEnLaCentralTests
    Implements IClassFixture(Of BaseDePrueba), IClassFixture(Of Central)

    Private ReadOnly oBase As BaseDePrueba
    Private ReadOnly oCentral As Central

    Public Sub New(ByVal oBase As BaseDePrueba, ByVal oCentral As Central)
        Me.oBase = oBase
        Me.oCentral = oCentral
        Cobro.PrepararCaja(oBase)
        oBase.Ejecutar("UPDATE Tiendas SET ModoConexion=5, OnlineEncargos=1, OnlinePedidosCliente=0, SerieFacturas='T1'")
        oBase.Ejecutar("UPDATE Empresa SET UrlWS='" & oCentral.Url & "', UsuarioWS='tienda1', PasswordWS='pw', NumeroDeTiendaTPV=1, WCliente=0")
        Aplicacion.CargarDatosTienda()
        Aplicacion.Seccion = ""
        Aplicacion.CargarParametros()
        Aplicacion.CrearServiciosWeb()
        Aplicacion.iOfficeClienteID = 0
    End Sub

    ''' <summary>
    ''' Rosa's order T1-5 at the central, 3,75 with two payments on account of 1 each (two receipts
    ''' on account there, two rows in the till's journal), generated from the orders window as the
    ''' order to the central: each payment becomes a receipt of the new order, each named after its
    ''' own customer movement.
    ''' </summary>
    <Fact>
    Public Sub CadaEntregaACuentaDelPedidoGeneradoTieneSuPropioRecibo()
        Dim iAño As Integer = Now.Year
        oBase.Ejecutar("INSERT INTO Clientes (CodigoDeCliente, Nombre, CuentaContable, VentasConIvaIncluido, RecargoEnElIva, ExentoDeIva, Descuento1) VALUES (7, 'Rosa', '430000007', 1, 0, 0, 0)")
        For Each sTabla As String In {"Empresa", "PedidosClientes", "DetallePedidosCliente", "Recibos", "MovimientosCliente"}
            oCentral.Ejecutar("DELETE FROM " & sTabla)
        Next
        oCentral.Ejecutar("INSERT INTO Empresa (NumeroDeEmpresa, Nombre, Divisa, UltimoNumeroReciboCliente) VALUES (1, 'Empresa', 'EUR', 10)")
        oCentral.Ejecutar("INSERT INTO PedidosClientes (Año, Serie, Numero, CodigoDeCliente, FechaDocumento, Vendedor, CodigoDeAlmacen, FormaDePago, ClienteExentoDeIva, ClienteConRecargoDeEquivalencia, ClienteConVentasIvaIncluido, Portes, EntregaACuenta, Total, Divisa, Divisa1, Situacion, EsPedidoTienda, Pais, Nombre, Tienda, NumeroDeEmpresa) " &
                          "VALUES (" & iAño & ", 'T1', 5, 7, GETDATE(), 1, 1, 'EFECTIVO', 0, 0, 1, '', 2, 3.75, 'EUR', 'EUR', 'P', 0, 'ES', 'Rosa', 1, 1)")
        oCentral.Ejecutar("INSERT INTO DetallePedidosCliente (Año, Serie, Numero, Almacen, NumLinea, CodigoDeArticulo, Descripcion, Cantidad, CantidadPteServir, PorDescuento, PrecioVenta, TipoDeIva, PorIva, PorRecargoDeEquivalencia, Importe) " &
                          "VALUES (" & iAño & ", 'T1', 5, 1, 1, 'A1', 'Pan', 1, 1, 0, 3.75, 'G', 21, 0, 3.75)")
        For Each iRecibo As Integer In {1, 2}
            oCentral.Ejecutar("INSERT INTO Recibos (NumeroRecibo, NumeroDocumento, TipoDocumento, Serie, FechaDocumento, CodigoDeCliente, NumeroDeTienda, Situacion, Importe, EsACuenta) " &
                              "VALUES (" & iRecibo & ", 5, " & TipoDocumento.TPVEncargo & ", 'T1', GETDATE(), 7, 1, 'AN', -1, 1)")
            oBase.Ejecutar("INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Serie, Concepto, ConceptoId, FormaDePago, CobroOPago, Importe, Situacion, Vendedor, Divisa, CodigoDeCliente, Impreso, Cancelado, PosicionCinta, EnviadoACentral) " &
                           "VALUES (1, 1, GETDATE(), 5, 'T1', 'A cuenta', 'AC', 'EFECTIVO', 'C', 1, 'P', 1, 'EUR', 7, 1, 0, 0, 0)")
        Next

        Dim f As New frmPedidoDeClienteAcciones With {.Generar = True, .CodigoEncargo = "T1-5/" & iAño}
        DocumentosTests.ContestandoAvisos(Sub() DocumentosTests.Llamar(f, "BtPedCliCentral_Click", f, EventArgs.Empty))

        Dim aJustificantes() As String = oCentral.Consultar("SELECT Justificante FROM Recibos WHERE TipoDocumento=" & TipoDocumento.TPVPCC).Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(0))).ToArray()
        Assert.Equal(2, aJustificantes.Length)
        Assert.Equal(2, aJustificantes.Distinct().Count())
        Assert.DoesNotContain(aJustificantes, Function(s) s.EndsWith("00000000"))
    End Sub

End Class
