Imports System.Collections.Generic
Imports System.Data
Imports System.IO
Imports System.Windows.Forms
Imports CynoRex.TPV.Net
Imports Xunit

''' <summary>
''' The sale on the till's database (Compact mode): lines entered by code and a line deleted,
''' with the totals the sales screen shows. The rows are those a new install holds for shop 1, till 1.
''' </summary>
Public Class VentaTests
    Implements IClassFixture(Of BaseDePrueba), IDisposable

    Private ReadOnly oBase As BaseDePrueba
    Private ReadOnly oCultura As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
    Private ReadOnly sSeparador As String = Aplicacion.sSeparadorDecimales

    Public Sub New(ByVal oBase As BaseDePrueba)
        Me.oBase = oBase
        Tienda.Preparar(oBase)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Threading.Thread.CurrentThread.CurrentCulture = oCultura
        Aplicacion.sSeparadorDecimales = sSeparador
    End Sub

    <Fact>
    Public Sub UnArticuloPorCodigoEntraEnLaVenta()
        Assert.Equal(1, Aplicacion.Venta.InsertaLinea("A1"))
        Assert.Equal(1, Venta.Lineas.Rows.Count)
        Assert.Equal("Pan", Venta.Lineas.Rows(0)("Descripcion"))
        Assert.Equal(1.5, Venta.ImporteTotalVenta, 2)
        Assert.Equal(1L, CLng(VGSQL.ExecuteSQLScalar("SELECT COUNT(*) FROM TPVVentasEnReposoLin WHERE Mesa=0", True)))
    End Sub

    ''' <summary>
    ''' A shop that reads barcodes with a maximum length of 12: a scanned 13-digit code finds the
    ''' article whose EAN-13 field holds its first 12 digits.
    ''' </summary>
    <Fact>
    Public Sub UnCodigoDeBarrasMasLargoQueElMaximoEncuentraSuArticulo()
        oBase.Ejecutar("UPDATE Articulos SET CodigoBarras_ean13='841234567890' WHERE CodigoDeArticulo='A1'")
        Dim blnCodigoDeBarras As Boolean = Parametros.General.Configuracion.blnAccesoPorCodigoDeBarras
        Dim intLongitud As Integer = Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras
        Parametros.General.Configuracion.blnAccesoPorCodigoDeBarras = True
        Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras = 12
        Try
            Assert.Equal(1, Aplicacion.Venta.InsertaLinea("8412345678905"))
            Assert.Equal("Pan", Venta.Lineas.Rows(0)("Descripcion"))
        Finally
            Parametros.General.Configuracion.blnAccesoPorCodigoDeBarras = blnCodigoDeBarras
            Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras = intLongitud
        End Try
    End Sub

    <Fact>
    Public Sub BorrarUnaLineaBajaElTotal()
        Aplicacion.Venta.InsertaLinea("A1")
        Aplicacion.Venta.InsertaLinea("A2")
        Assert.Equal(3.75, Venta.ImporteTotalVenta, 2)
        Assert.True(Aplicacion.Venta.SuprimeLinea(CInt(Venta.Lineas.Rows(0)("Contador"))))
        Assert.Equal(2.25, Venta.ImporteTotalVenta, 2)
        Assert.Equal(1L, CLng(VGSQL.ExecuteSQLScalar("SELECT COUNT(*) FROM TPVVentasEnReposoLin WHERE Mesa=0", True)))
    End Sub

    ''' <summary>
    ''' A collected ticket recovered into the new sale as the screen's recover does it (Libera,
    ''' Mesa.RecuperaDeEstadisticas, the sale loaded), one of its lines deleted: when the sale is
    ''' loaded again, that line is not in it.
    ''' </summary>
    <Fact>
    Public Sub UnaLineaBorradaDeUnTicketRecuperadoNoVuelve()
        Dim lstAvisos As List(Of String) = Nothing
        Cobro.PrepararCaja(oBase)
        Cobro.Cobrar(Sub(f)
                         Cobro.Pulsar(f, "pnbMonedero_Click", Cobro.Control(f, "pnbEurBillete10"))
                         Cobro.Pulsar(f, "BtAceptar_Click", Nothing)
                     End Sub, lstAvisos)
        Assert.Empty(lstAvisos)
        Dim dttTicket As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Estadisticas", False, True)
        Dim iMesa As Integer = Venta.Cabecera.Rows(0)("Mesa")
        Aplicacion.Venta.Libera()
        Mesa.RecuperaDeEstadisticas(iMesa, dttTicket.Rows(0)("Serie"), dttTicket.Rows(0)("TipoDocumento"), 1, 1, 1, 0, CDate(dttTicket.Rows(0)("FechaFactura")), "")
        Aplicacion.Venta = New Venta(iMesa)
        Assert.Equal(2, Venta.Lineas.Rows.Count)
        Assert.True(Aplicacion.Venta.SuprimeLinea(CInt(Venta.Lineas.Rows(0)("Contador"))))
        Aplicacion.Venta = New Venta(iMesa)
        Assert.Equal(1, Venta.Lineas.Rows.Count)
        Assert.Equal("A2", Venta.Lineas.Rows(0)("CodigoDeArticulo"))
    End Sub

    ''' <summary>
    ''' The sale changed to a customer with a 10% discount: the change is reported as done, and
    ''' the line takes his discount.
    ''' </summary>
    <Fact>
    Public Sub CambiarAUnClienteConDescuentoSeDaPorHecho()
        oBase.Ejecutar("INSERT INTO Clientes (CodigoDeCliente, Nombre, VentasConIvaIncluido, RecargoEnElIva, ExentoDeIva, Descuento1, ClienteObsoleto) VALUES (9, 'Eva', 1, 0, 0, 10, 0)")
        Aplicacion.Venta.InsertaLinea("A1")
        Assert.True(Aplicacion.Venta.CambioDeCliente(9, Nothing))
        Assert.Equal(1.35, Venta.ImporteTotalVenta, 2)
    End Sub

    ''' <summary>
    ''' A main-menu entry with no submenu under it (a one-letter TpvTareas row alone) runs its
    ''' action from the sales screen's menu: "Acerca de" opens its window.
    ''' </summary>
    <Fact>
    Public Sub UnaEntradaDelMenuSinSubmenuLanzaSuAccion()
        oBase.Ejecutar("DELETE FROM TpvTareas")
        oBase.Ejecutar("INSERT INTO TpvTareas (IdMenu, Accion, DeSector, VisibleEnMenu, VisibleEnBarraAcciones) VALUES ('Y', 'AyudaAcercaDe', '0', 1, 0)")
        Aplicacion.oIniIO = New TelviZa.Helpers.IniFileIO(Path.Combine(oBase.Carpeta, "VGETpvNet.ini"))
        Aplicacion.resImagenes = New Helpers.ResourceManager("CynoRex.Tpv.Net.Imagenes")
        Dim lstVentanas As New List(Of Type)
        Using oVentas As New frmVentas, oTemporizador As New Timer With {.Interval = 200}
            AddHandler oTemporizador.Tick, Sub()
                                               For Each f As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
                                                   If f Is oVentas Then Continue For
                                                   lstVentanas.Add(f.GetType())
                                                   f.Close()
                                               Next
                                           End Sub
            oTemporizador.Start()
            CType(Pantalla.Campo(oVentas, "StbMenu"), DevExpress.XtraBars.Bar).Manager.Items("AyudaAcercaDe").PerformClick()
        End Using
        Assert.Contains(GetType(frmAbout), lstVentanas)
    End Sub

    ''' <summary>
    ''' A company that applies the better of promotion and current price (parameter "S"): the
    ''' article's quantity promotion (CP) would raise its 1,50 to 2,00, so the line keeps 1,50.
    ''' </summary>
    <Fact>
    Public Sub UnaPromocionMasCaraQueElPrecioNoSubeLaLinea()
        oBase.Ejecutar("INSERT INTO EmpresaParametros (Seccion, Clave, Valor) VALUES ('Ventas', 'AplicarMejorPrecioPromocionesPreciosEspeciales', 'S')")
        oBase.Ejecutar("INSERT INTO Promociones (CodigoPromocion, Activa, Finalizada, TipoPromocion) VALUES ('P1', 1, 0, 'CP')")
        oBase.Ejecutar("INSERT INTO PromocionesEscalado (CodigoDeArticulo, CodigoPromocion, DesdeCantidad, PrecioNeto) VALUES ('A1', 'P1', 1, 2)")
        Try
            oBase.Ejecutar("UPDATE Articulos SET EnOferta=1, TipoPromocion='CP', CodigoPromocion='P1' WHERE CodigoDeArticulo='A1'")
            oBase.Ejecutar("UPDATE TiposDeTarifa SET AplicarPromocion=1")
            oBase.Ejecutar("UPDATE Tiendas SET Promociones='P1'")
            Aplicacion.CargarDatosTienda()
            Aplicacion.Venta = New Venta(0)
            AddHandler Aplicacion.Venta.CambioEnTotales, AddressOf Aplicacion.Venta.CalculaTotales
            Aplicacion.Venta.InsertaLinea("A1")
            Assert.Equal("CP", Venta.Lineas.Rows(0)("Promocion"))
            Aplicacion.Venta.CalcularPromocionesGlobales()
            Assert.Equal(1.5, CDbl(Venta.Lineas.Rows(0)("PrecioVenta")), 2)
        Finally
            oBase.Ejecutar("DELETE FROM EmpresaParametros WHERE Clave='AplicarMejorPrecioPromocionesPreciosEspeciales'")
            oBase.Ejecutar("DELETE FROM Promociones")
            oBase.Ejecutar("DELETE FROM PromocionesEscalado")
        End Try
    End Sub

    <Fact>
    Public Sub CadaArticuloDeUnModeloEntraConSuPrecio()
        ' Two buttons of the model window, each with its article's price as the window shows it
        ' (Articulos/Desglose VerModeloPrecio), accepted without asking a price.
        Dim aBotones() As BotonModelo = {New BotonModelo With {.PrimaryKey = "A1", .Cantidad = 1, .Precio = Aplicacion.Venta.PrecioVenta("A1")},
                                         New BotonModelo With {.PrimaryKey = "A2", .Cantidad = 1, .Precio = Aplicacion.Venta.PrecioVenta("A2")}}
        Assert.True(Helpers.DAL.Rutinas.DescargarArticulosModelo(aBotones, False))
        Assert.Equal(2, Venta.Lineas.Rows.Count)
        Assert.Equal(3.75, Venta.ImporteTotalVenta, 2)
    End Sub

End Class
