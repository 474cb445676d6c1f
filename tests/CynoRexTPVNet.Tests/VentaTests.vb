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
