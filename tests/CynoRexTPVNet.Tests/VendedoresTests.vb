' Tests of choosing a seller for the sale and of clocking in and out, run against the shared
' fixture database. The constructor prepares shop 1, till 1 through Tienda.Preparar. It then adds
' what the seller forms use (an image resource manager, a skin, no seller password), adds a second
' seller and empties TPVControlHorario, so each test counts only its own clockings. Each test
' drives a real form by setting its fields and calling its key handler, then reads the sale's
' shared tables or the database. Dispose puts back the thread culture that Tienda.Preparar and one
' test change.
Imports System.Windows.Forms
Imports CynoRex.TPV.Net
Imports Xunit

''' <summary>
''' Sellers at the till: choosing the seller of the sale, and clocking in and out
''' (TPVControlHorario) from the clocking screen of the action bar.
''' </summary>
Public Class VendedoresTests
    Implements IClassFixture(Of BaseDePrueba), IDisposable

    Private ReadOnly oBase As BaseDePrueba
    ''' <summary>
    ''' Field initializers run before the constructor body, so this captures the runner's culture
    ''' before Tienda.Preparar switches the thread to es-ES, and Dispose can restore it.
    ''' </summary>
    Private ReadOnly oCultura As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture

    Public Sub New(ByVal oBase As BaseDePrueba)
        Me.oBase = oBase
        Tienda.Preparar(oBase)
        Aplicacion.resImagenes = New Helpers.ResourceManager("CynoRex.Tpv.Net.Imagenes")
        Parametros.General.Configuracion.blnPedirVendedorContraseña = False
        Aplicacion.SkinActual = DevExpress.Skins.CommonSkins.GetSkin(Aplicacion.Aspecto.ActiveLookAndFeel)
        oBase.Ejecutar("DELETE FROM TPVControlHorario")
        ' CargaVendedoresEnTablaAplicacion runs after the insert, so what it loads includes seller
        ' 2. Tienda.Preparar empties Vendedores in every constructor, so this row never piles up
        ' across tests.
        oBase.Ejecutar("INSERT INTO Vendedores (Vendedor, Nombre, Obsoleto, Tienda) VALUES (2, 'Luis', 0, 1)")
        Aplicacion.CargaVendedoresEnTablaAplicacion()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Threading.Thread.CurrentThread.CurrentCulture = oCultura
    End Sub

    <Fact>
    Public Sub ElVendedorElegidoPasaALaVenta()
        ' As frmVentas.SeleccionarVendedor: the seller's code, Enter, and the sale takes the seller.
        Dim oSeleccion As New frmSeleccionVendedor
        oSeleccion.RedimensionarControles()
        ' ShowDialog blocks, so the typing is scheduled on a 300 ms timer that fires inside the
        ' dialog's message loop. The timer stops itself first, so the Enter is sent only once.
        Dim oTemporizador As New Timer With {.Interval = 300}
        AddHandler oTemporizador.Tick, Sub()
                                           oTemporizador.Stop()
                                           Campo(oSeleccion, "txtVendedor").EditValue = "2"
                                           Llamar(oSeleccion, "ProcesaTecla", oSeleccion, Keys.Return)
                                       End Sub
        oTemporizador.Start()
        ' This holds only if the Enter sent through ProcesaTecla closed the dialog with OK.
        Assert.Equal(DialogResult.OK, oSeleccion.ShowDialog())
        oTemporizador.Dispose()
        Aplicacion.Venta.CambioDeVendedor(oSeleccion.Vendedor)
        oSeleccion.Dispose()
        ' Vendedor and Cabecera are read through the Venta type, not through the instance.
        ' CambioDeVendedor must have written seller 2 into that shared state.
        Assert.Equal(2, CInt(Venta.Vendedor.Rows(0)("Vendedor")))
        Assert.Equal(2, CInt(Venta.Cabecera.Rows(0)("CodigoDeVendedorUltimo")))
    End Sub

    <Fact>
    Public Sub LaEntradaYLaSalidaSeFichan()
        Accion("UtilidadesControlHorario", Sub(f)
                                               Campo(f, "txtVendedor").EditValue = "2"
                                               Llamar(f, "ProcesaTecla", f, Parametros.Navegacion.keyEntrada)
                                               Campo(f, "txtVendedor").EditValue = "2"
                                               Llamar(f, "ProcesaTecla", f, Parametros.Navegacion.keySalida)
                                           End Sub)
        ' ORDER BY ConceptoId gives a fixed order whatever the insert timing: 'HE' sorts before
        ' 'HS', so the entry row comes first.
        Dim dtt As DataTable = VGSQL.ExecuteSQL2DT("SELECT ConceptoId, Vendedor, Tienda, Caja FROM TPVControlHorario ORDER BY ConceptoId", False, True)
        Assert.Equal(2, dtt.Rows.Count)
        Assert.Equal(New Object() {"HE", 2, 1, 1}, dtt.Rows(0).ItemArray)
        Assert.Equal(New Object() {"HS", 2, 1, 1}, dtt.Rows(1).ItemArray)
        Assert.Empty(Avisos)
    End Sub

    <Fact>
    Public Sub ConUnaCulturaDeMesPrimeroLosFichajesGuardanSuFecha()
        ' A terminal whose regional culture writes the month first; seller 2 may clock in.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        ' The change affects only seller 2 in this test, because the next constructor's
        ' Tienda.Preparar deletes all Vendedores rows.
        oBase.Ejecutar("UPDATE Vendedores SET TipoTrabajador='S' WHERE Vendedor=2")
        ' Day 5 and month 2 are both valid as a month. A date written month-first and then read as
        ' dd/MM/yyyy would come back as 2 May instead of failing, and the assertions below would
        ' catch the swap.
        Dim dEntrada As New Date(2026, 2, 5, 9, 0, 0)
        ' An entry now, then an entry and an exit on 5 February typed in the forced marking (F6).
        Accion("UtilidadesControlHorario", Sub(f)
                                               ' The callback gets each form shown by the action:
                                               ' first the seller selection, then the
                                               ' forced-marking form that F6 opens, which takes the
                                               ' other branch.
                                               If TypeOf f Is frmSeleccionVendedor Then
                                                   Campo(f, "txtVendedor").EditValue = "2"
                                                   Llamar(f, "ProcesaTecla", f, Parametros.Navegacion.keyEntrada)
                                                   Campo(f, "txtVendedor").EditValue = "2"
                                                   Llamar(f, "ProcesaTecla", f, Keys.F6)
                                               Else
                                                   Campo(f, "DEntrada").EditValue = dEntrada
                                                   Campo(f, "DSalida").EditValue = dEntrada.AddHours(8)
                                                   Llamar(f, "ProcesaTecla", f, Parametros.Navegacion.keyAceptar)
                                               End If
                                           End Sub)
        Dim dtt As DataTable = VGSQL.ExecuteSQL2DT("SELECT Fecha, ConceptoId FROM TPVControlHorario ORDER BY Fecha", False, True)
        ' Three rows: the immediate entry stamped now, plus the forced entry and exit. Ordered by
        ' Fecha, the two forced rows are expected first, and the immediate one is checked only by
        ' its date part.
        Assert.Equal(3, dtt.Rows.Count)
        Assert.Equal(New Object() {dEntrada, "HE"}, dtt.Rows(0).ItemArray)
        Assert.Equal(New Object() {dEntrada.AddHours(8), "HS"}, dtt.Rows(1).ItemArray)
        Assert.Equal(Today, CDate(dtt.Rows(2)("Fecha")).Date)
    End Sub

End Class
