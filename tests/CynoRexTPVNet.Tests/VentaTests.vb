Imports System.Data
Imports System.IO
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

End Class
