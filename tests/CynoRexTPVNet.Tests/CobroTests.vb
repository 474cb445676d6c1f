Imports System.Collections.Generic
Imports System.Data
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports CynoRex.TPV.Net
Imports Xunit

''' <summary>
''' Collecting a sale of two items (Pan 1,50 and Leche 2,25: 3,75) as the sales screen does it:
''' OcultoCobrar runs frmVentas.ProcesoCobrar, which opens frmCobrar; the cashier's taps on its
''' buttons are made while it is up, and the sale is saved with its ticket number.
''' </summary>
Public Class CobroTests
    Implements IClassFixture(Of BaseDePrueba), IDisposable

    Private ReadOnly oBase As BaseDePrueba
    Private ReadOnly oCultura As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
    Private ReadOnly sSeparador As String = Aplicacion.sSeparadorDecimales

    Public Sub New(ByVal oBase As BaseDePrueba)
        Me.oBase = oBase
        Cobro.PrepararCaja(oBase)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Threading.Thread.CurrentThread.CurrentCulture = oCultura
        Aplicacion.sSeparadorDecimales = sSeparador
    End Sub

    <Fact>
    Public Sub DosArticulosCobradosEnEfectivoConCambio()
        Dim lstAvisos As List(Of String) = Nothing
        Dim oVisor As VisorVenta = Cobro.Cobrar(Sub(f)
                ' The cash row is the focused one: a 10 euro note, then Aceptar.
                Cobro.Pulsar(f, "pnbMonedero_Click", Cobro.Control(f, "pnbEurBillete10"))
                Cobro.Pulsar(f, "BtAceptar_Click", Nothing)
            End Sub, lstAvisos)
        Assert.Empty(lstAvisos)
        Assert.Equal(New Double() {3.75, 10, 6.25}, New Double() {oVisor.ImporteTot, oVisor.Recibido, oVisor.Cambio})
        ' The ticket number of the till, the cash journal, the stock movements and the statistics.
        Assert.Equal(1L, CLng(Cobro.Valor("SELECT NumeroDeTicketCliente FROM Cajas WHERE NumeroDeTienda=1 AND NumeroDeCaja=1")))
        Assert.Equal(3.75, CDbl(Cobro.Valor("SELECT SUM(Importe) FROM DiarioCaja WHERE Ticket=1 AND FormaDePago='EFECTIVO'")), 2)
        Assert.Equal(2L, CLng(Cobro.Valor("SELECT COUNT(*) FROM MovimientosAlmacen")))
        Assert.Equal(3.75, CDbl(Cobro.Valor("SELECT SUM(ImporteFactura + ImporteIva) FROM Estadisticas")), 2)
        ' A new, empty sale follows.
        Assert.Equal(0, Venta.Lineas.Rows.Count)
    End Sub

    <Fact>
    Public Sub UnPagoConTarjetaYEfectivo()
        Dim lstAvisos As List(Of String) = Nothing
        Dim oVisor As VisorVenta = Cobro.Cobrar(Sub(f)
                ' 2,00 on the card row from the keypad, then a 5 euro note on the cash row.
                Cobro.Fila(f, "TARJETA")
                Cobro.Pulsar(f, "TecladoCobros1_Click", 0, "2")
                Cobro.Fila(f, "EFECTIVO")
                Cobro.Pulsar(f, "pnbMonedero_Click", Cobro.Control(f, "pnbEurBillete5"))
                Cobro.Pulsar(f, "BtAceptar_Click", Nothing)
            End Sub, lstAvisos)
        Assert.Empty(lstAvisos)
        Assert.Equal(New Double() {3.75, 7, 3.25}, New Double() {oVisor.ImporteTot, oVisor.Recibido, oVisor.Cambio})
        Assert.Equal(2.0, CDbl(Cobro.Valor("SELECT SUM(Importe) FROM DiarioCaja WHERE Ticket=1 AND FormaDePago='TARJETA'")), 2)
        Assert.Equal(1.75, CDbl(Cobro.Valor("SELECT SUM(Importe) FROM DiarioCaja WHERE Ticket=1 AND FormaDePago='EFECTIVO'")), 2)
    End Sub

    <Fact>
    Public Sub UnosCentimosTecleadosEmpezandoPorLaComa()
        Dim lstAvisos As List(Of String) = Nothing
        Dim oVisor As VisorVenta = Cobro.Cobrar(Sub(f)
                ' On the cash row, 0,05 from the keypad (comma, 0, 5) and a 5 euro note: 5,05.
                Cobro.Pulsar(f, "TecladoCobros1_Click", 1, ",")
                Cobro.Pulsar(f, "TecladoCobros1_Click", 0, "0")
                Cobro.Pulsar(f, "TecladoCobros1_Click", 0, "5")
                Cobro.Pulsar(f, "pnbMonedero_Click", Cobro.Control(f, "pnbEurBillete5"))
                Cobro.Pulsar(f, "BtAceptar_Click", Nothing)
            End Sub, lstAvisos)
        Assert.Empty(lstAvisos)
        Assert.Equal(5.05, oVisor.Recibido, 2)
        Assert.Equal(1.3, oVisor.Cambio, 2)
        Assert.Equal(3.75, CDbl(Cobro.Valor("SELECT SUM(Importe) FROM DiarioCaja WHERE Ticket=1 AND FormaDePago='EFECTIVO'")), 2)
    End Sub

End Class

''' <summary>
''' The till of Tienda.Preparar with cash and card payment methods, a sale of two items, and the
''' sales screen's collect run with the cashier's taps on frmCobrar.
''' </summary>
Friend NotInheritable Class Cobro

    Friend Shared Sub PrepararCaja(ByVal oBase As BaseDePrueba, ByVal ParamArray aFilas() As String)
        Tienda.Preparar(oBase)
        For Each strTabla As String In New String() {"TPVParametros", "TPVParametrosAlternativos", "TPVPerifericosCodigosDeControl"}
            oBase.Ejecutar("DELETE FROM " & strTabla)
        Next
        oBase.Ejecutar("INSERT INTO FormasDePago (FormaDePago, DocumentoDePago, EsDeTpv, EsMoneda) VALUES ('EFECTIVO', 'Efectivo', 1, 0)")
        oBase.Ejecutar("INSERT INTO FormasDePago (FormaDePago, DocumentoDePago, EsDeTpv, EsMoneda) VALUES ('TARJETA', 'Tarjeta', 1, 1)")
        oBase.Ejecutar("INSERT INTO TPVParametros (Ambito, Seccion, Clave, Valor) VALUES ('FormasDePago', 'Configuracion', 'FormaDePagoHabitual', 'EFECTIVO')")
        oBase.Ejecutar("INSERT INTO TPVParametros (Ambito, Seccion, Clave, Valor) VALUES ('FormasDePago', 'Configuracion', 'FormaDePagoTarjetaHabitual', 'TARJETA')")
        For Each strFila As String In aFilas
            oBase.Ejecutar(strFila)
        Next
        oBase.Ejecutar("UPDATE Tiendas SET SerieFacturas='F1'")
        Aplicacion.CargarDatosTienda()
        oBase.Ejecutar("UPDATE Articulos SET TratarStock=1, Familia='ALI'")
        Aplicacion.strFicheroCintaDeControl = Path.Combine(oBase.Carpeta, "Cinta.txt")
        Aplicacion.oIniIO = New TelviZa.Helpers.IniFileIO(Path.Combine(oBase.Carpeta, "VGETpvNet.ini"))
        Aplicacion.resImagenes = New Helpers.ResourceManager("CynoRex.Tpv.Net.Imagenes")
        Aplicacion.Venta.InsertaLinea("A1")
        Aplicacion.Venta.InsertaLinea("A2")
        Parametros.FormasDePago.Configuracion.Instancia = 0
        Parametros.Impresion.Ticket.Instancia = 0
        Parametros.Cajon.Configuracion.Instancia = 0
        Parametros.[Shared].Instancia = 0
        Dim oParametros As New Parametros.[Shared]()
        Aplicacion.CargarPerifericos()
    End Sub

    Friend Shared Function Valor(ByVal strSQL As String) As Object
        Return VGSQL.ExecuteSQLScalar(strSQL, True)
    End Function

    ''' <summary>
    ''' Runs OcultoCobrar on a sales screen built as the program builds it. While frmCobrar is up,
    ''' oCajero makes the taps; any other window that comes up is closed and its text returned.
    ''' Returns the screen's display of the sale just collected.
    ''' </summary>
    Friend Shared Function Cobrar(ByVal oCajero As Action(Of Form), ByRef lstAvisos As List(Of String)) As VisorVenta
        Return Accion("OcultoCobrar", GetType(frmCobrar), oCajero, lstAvisos)
    End Function

    ''' <summary>
    ''' Runs the action on a sales screen; oCajero acts on the window of type tVentana when it is up
    ''' (Nothing: the action opens no window).
    ''' </summary>
    Friend Shared Function Accion(ByVal strAccion As String, ByVal tVentana As Type, ByVal oCajero As Action(Of Form), ByRef lstAvisos As List(Of String)) As VisorVenta
        lstAvisos = New List(Of String)
        Dim lstVentanas As List(Of String) = lstAvisos
        Dim oVentas As New frmVentas
        ' What the screen's Load sets up for the sale (its grid and texts), without the seller's login.
        For Each strPaso As String In New String() {"PreparaGrid", "PreparaLayout"}
            GetType(frmVentas).GetMethod(strPaso, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oVentas, Nothing)
        Next
        Dim blnAtendida As Boolean = False
        Using oTemporizador As New Timer With {.Interval = 300}
            AddHandler oTemporizador.Tick, Sub()
                                               For Each f As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
                                                   If f.GetType() Is tVentana Then
                                                       If Not blnAtendida Then
                                                           blnAtendida = True
                                                           oCajero(f)
                                                       End If
                                                   ElseIf f IsNot oVentas Then
                                                       lstVentanas.Add(f.GetType().Name & ": " & f.Text & " " & String.Join(" ", f.Controls.Cast(Of Control).Select(Function(c) c.Text)))
                                                       f.Close()
                                                   End If
                                               Next
                                           End Sub
            oTemporizador.Start()
            GetType(frmVentas).GetMethod("ProcesaAccion", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oVentas, New Object() {strAccion, Nothing})
            oTemporizador.Stop()
        End Using
        If tVentana IsNot Nothing AndAlso Not blnAtendida Then lstVentanas.Add(tVentana.Name & " did not come up")
        Dim oVisor As VisorVenta = Control(oVentas, "Visor")
        oVentas.Dispose()
        Return oVisor
    End Function

    Friend Shared Function Control(ByVal f As Form, ByVal strNombre As String) As Object
        Return f.GetType().GetProperty(strNombre, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(f, Nothing)
    End Function

    Friend Shared Sub Pulsar(ByVal f As Form, ByVal strManejador As String, ByVal oSender As Object)
        f.GetType().GetMethod(strManejador, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {oSender, EventArgs.Empty})
    End Sub

    Friend Shared Sub Pulsar(ByVal f As Form, ByVal strManejador As String, ByVal intTipo As Integer, ByVal strTecla As String)
        f.GetType().GetMethod(strManejador, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {intTipo, strTecla})
    End Sub

    ''' <summary>Focuses the payment grid's row of the payment method.</summary>
    Friend Shared Sub Fila(ByVal f As Form, ByVal strFormaDePago As String)
        Dim oVista As Object = Control(f, "GridView")
        For i As Integer = 0 To oVista.DataRowCount - 1
            If CStr(oVista.GetRowCellValue(i, "FormaDePago")) = strFormaDePago Then
                oVista.FocusedRowHandle = i
                Exit Sub
            End If
        Next
        Throw New InvalidOperationException("No row " & strFormaDePago)
    End Sub

End Class
