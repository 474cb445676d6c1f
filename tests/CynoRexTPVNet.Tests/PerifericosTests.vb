Imports System.IO
Imports System.Reflection
Imports CynoRex.TPV.Net
Imports Xunit

''' <summary>
''' The scale and the customer display of the till as the start loads them (CargarPerifericos, from
''' TPVPerifericos and the Balanza/VisorCliente parameters): a weighed item takes its weight from the
''' COM scale (stand-in: it weighs what is set on it), and the sales screen shows the line sold on
''' an OPOS line display (stand-in: it keeps its text).
''' </summary>
Public Class PerifericosTests
    Implements IClassFixture(Of BaseDePrueba), IDisposable

    Private ReadOnly oBase As BaseDePrueba
    Private ReadOnly oCultura As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
    Private ReadOnly sSeparador As String = Aplicacion.sSeparadorDecimales
    Private ReadOnly strDispositivos As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PosDevices.xml")
    Private ReadOnly strDispositivosAntes As String

    Public Sub New(ByVal oBase As BaseDePrueba)
        Me.oBase = oBase
        If File.Exists(strDispositivos) Then strDispositivosAntes = File.ReadAllText(strDispositivos)
        Tienda.Preparar(oBase)
        For Each strTabla As String In New String() {"TPVParametros", "TPVParametrosAlternativos", "TPVPerifericosCodigosDeControl"}
            oBase.Ejecutar("DELETE FROM " & strTabla)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Threading.Thread.CurrentThread.CurrentCulture = oCultura
        Aplicacion.sSeparadorDecimales = sSeparador
        Parametros.General.Configuracion.blnPantallaTactil = False
        Parametros.Balanza.Configuracion.Instancia = 0
        Parametros.VisorCliente.Configuracion.Instancia = 0
        Parametros.Balanza.Configuracion.dttBalanza = Nothing
        Parametros.VisorCliente.Configuracion.dttVisor = Nothing
        BalanzaDLL.LiberarDLL()
        DispositivosOPOS.Visor = Nothing
        DispositivosOPOS.oDispositivos = Nothing
        If strDispositivosAntes Is Nothing Then File.Delete(strDispositivos) Else File.WriteAllText(strDispositivos, strDispositivosAntes)
    End Sub

    ''' <summary>Peripheral iNumero of the till and the parameter that names it, loaded as the start loads them.</summary>
    Private Sub Periferico(ByVal iNumero As Integer, ByVal strTipo As String, ByVal strPuerto As String, ByVal strNombreWin As String, ByVal strAmbito As String)
        oBase.Ejecutar("INSERT INTO TPVPerifericos (NumeroDeTienda, NumeroDeCaja, NumeroDePeriferico, NombrePeriferico, TipoPeriferico, TipoPuerto, NombreWin, Activo, IdCodigoDeControl, IdCharset) VALUES (1, 1, " & iNumero & ", '" & strAmbito & "', '" & strTipo & "', '" & strPuerto & "', '" & strNombreWin & "', 1, 1, 1)")
        oBase.Ejecutar("INSERT INTO TPVParametros (Ambito, Seccion, Clave, Valor) VALUES ('" & strAmbito & "', 'Configuracion', 'NumeroDePeriferico', '" & iNumero & "')")
        Parametros.Balanza.Configuracion.Instancia = 0
        Parametros.VisorCliente.Configuracion.Instancia = 0
        Parametros.[Shared].Instancia = 0
        Dim oParametros As New Parametros.[Shared]()
        Aplicacion.CargarPerifericos()
    End Sub

    <Fact>
    Public Sub UnArticuloPesadoEntraConElPesoDeLaBalanza()
        oBase.Ejecutar("UPDATE Articulos SET TratamientoPeso=1 WHERE CodigoDeArticulo='A1'")
        Periferico(5, "B", "X", "AVERY", "Balanza")
        ' 1,250 kg of bread on the plate.
        BalanzaDLL.BalanzaAvery.SetWeight(1250)
        Assert.Equal(1, Aplicacion.Venta.InsertaLinea("A1"))
        Assert.Equal(1.25, CDbl(Venta.Lineas.Rows(0)("CantidadFacturada")), 3)
        Assert.Equal(1.88, Venta.ImporteTotalVenta, 2)
    End Sub

    <Fact>
    Public Sub ElVisorDelClienteMuestraLaLineaVendida()
        File.WriteAllText(strDispositivos, "<PosDevices><Device Type=""LineDisplay"" Name=""VISOR"" /></PosDevices>")
        DispositivosOPOS.oDispositivos = Nothing
        oBase.Ejecutar("INSERT INTO TPVPerifericosCodigosDeControl (IdCodigoDeControl, Macro, ValorHexPeriferico, ControlAplicacion) VALUES (1, '(#LF)', '0A', 0)")
        Aplicacion.strDirectorioInformes = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Informes") & "\"
        Periferico(4, "V", "O", "VISOR", "VisorCliente")
        ' A touch till: the sale's lines come from the buttons, and the screen follows each line.
        Parametros.General.Configuracion.blnPantallaTactil = True
        Aplicacion.oIniIO = New TelviZa.Helpers.IniFileIO(Path.Combine(oBase.Carpeta, "VGETpvNet.ini"))
        Aplicacion.resImagenes = New Helpers.ResourceManager("CynoRex.Tpv.Net.Imagenes")
        Using oVentas As New frmVentas
            For Each strPaso As String In New String() {"PreparaGrid", "PreparaLayout"}
                GetType(frmVentas).GetMethod(strPaso, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oVentas, Nothing)
            Next
            GetType(frmVentas).GetMethod("CargaMesa", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oVentas, New Object() {0})
            Aplicacion.Venta.InsertaLinea("A2")
        End Using
        Dim strVisor() As String = CStr(DispositivosOPOS.Visor.GetType().GetProperty("Text").GetValue(DispositivosOPOS.Visor, Nothing)).Split(ChrW(10))
        Assert.Equal("Leche", strVisor(0).Trim())
        Assert.Equal("1,000 2,25", String.Join(" ", strVisor(1).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)))
    End Sub

    <Fact>
    Public Sub LaTaraDeLaBalanzaNoSeCobraHastaQueSeQuita()
        oBase.Ejecutar("UPDATE Articulos SET TratamientoPeso=1")
        Periferico(5, "B", "X", "AVERY", "Balanza")
        ' An empty 300 g tray on the plate is tared from the action bar, then 1,250 kg of bread go on it.
        BalanzaDLL.BalanzaAvery.SetWeight(300)
        Pantalla.Accion("OtrosTaraBalanza", Nothing)
        BalanzaDLL.BalanzaAvery.SetWeight(1550)
        Assert.Equal(1, Aplicacion.Venta.InsertaLinea("A1"))
        ' With the tare released the tray weighs again (1,550 kg of milk).
        Pantalla.Accion("OtrosBalanzaDestarar", Nothing)
        Assert.Equal(1, Aplicacion.Venta.InsertaLinea("A2"))
        Assert.Equal(New Double() {1.25, 1.55}, Venta.Lineas.Rows.Cast(Of DataRow)().Select(Function(r) Math.Round(CDbl(r("CantidadFacturada")), 3)).ToArray())
    End Sub

End Class
