Imports System.Collections.Generic
Imports System.Data
Imports System.Reflection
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
        oBase.Ejecutar("UPDATE Tiendas SET SerieFacturas='T1'")
        oBase.Ejecutar("UPDATE SeriesDocumentos SET Empresa=1")
        oBase.Ejecutar("UPDATE Empresa SET Iva='1'")
        Parametros.General.Empresa.dttEmpresa.Rows(0)("Iva") = "1"
        oBase.Ejecutar("INSERT INTO FormasDePago (FormaDePago, DocumentoDePago, EsDeTPV, EsMoneda) VALUES ('EF', 'Efectivo', 1, 0)")
        Aplicacion.CargarDatosTienda()
        Parametros.General.Configuracion.dttTienda = Aplicacion.dttTienda
        Parametros.FormasDePago.Configuracion.Instancia = 0
        Dim oFormas As New Parametros.FormasDePago.Configuracion()
        Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual = "EF"
        ' The three Spanish VAT rates, as the documents keep three tax brackets.
        oBase.Ejecutar("DELETE FROM IvaEmpresa WHERE Tipo<>'1'")
        oBase.Ejecutar("INSERT INTO IvaEmpresa (Tipo, Valor, RecargoEquivalencia) VALUES ('2', 10, 0)")
        oBase.Ejecutar("INSERT INTO IvaEmpresa (Tipo, Valor, RecargoEquivalencia) VALUES ('3', 4, 0)")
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
            f.HoraEntrega = "10:00"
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

End Class
