Imports System.Collections.Generic
Imports System.Diagnostics
Imports System.IO
Imports System.Windows.Forms
Imports CynoRex.TPV.Net
Imports Xunit

''' <summary>
''' The scales of the till as its Balanza parameters and TPVPerifericos name them: a serial scale
''' on a COM port (a pty from socat, in the folder the till runs in) and the ticket file a Dalbebex
''' scale writes (ArchivoLectura), read when its label is scanned (BalanzaInterpretarArchivo).
''' </summary>
Public Class BalanzaTests
    Implements IClassFixture(Of BaseDePrueba), IDisposable

    Private ReadOnly oBase As BaseDePrueba
    Private ReadOnly oCultura As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
    Private ReadOnly sSeparador As String = Aplicacion.sSeparadorDecimales

    Public Sub New(ByVal oBase As BaseDePrueba)
        Me.oBase = oBase
        Tienda.Preparar(oBase)
        oBase.Ejecutar("DELETE FROM TPVParametros")
        oBase.Ejecutar("DELETE FROM TPVParametrosAlternativos")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Threading.Thread.CurrentThread.CurrentCulture = oCultura
        Aplicacion.sSeparadorDecimales = sSeparador
        Parametros.Balanza.Configuracion.Instancia = 0
        Parametros.Balanza.Configuracion.dttBalanza = Nothing
        Aplicacion.obalanza = Nothing
    End Sub

    ''' <summary>The Balanza/Configuracion parameters given, loaded as the start loads them.</summary>
    Private Sub Parametrizar(ByVal ParamArray aClaves() As String)
        For i As Integer = 0 To aClaves.Length - 1 Step 2
            oBase.Ejecutar("INSERT INTO TPVParametros (Ambito, Seccion, Clave, Valor) VALUES ('Balanza', 'Configuracion', '" & aClaves(i) & "', '" & aClaves(i + 1) & "')")
        Next
        Parametros.Balanza.Configuracion.Instancia = 0
        Parametros.[Shared].Instancia = 0
        Dim oParametros As New Parametros.[Shared]()
        Aplicacion.CargarPerifericos()
    End Sub

    ''' <summary>socat making COM&lt;iPuerto&gt; beside the running till, its other end the shell script given.</summary>
    Private Function Puerto(ByVal iPuerto As Integer, ByVal sGuion As String) As Process
        Dim sEnlace As String = Path.Combine(Environment.CurrentDirectory, "COM" & iPuerto)
        Dim sFichero As String = Path.Combine(oBase.Carpeta, "balanza" & iPuerto & ".sh")
        File.WriteAllText(sFichero, sGuion & vbLf)
        File.Delete(sEnlace)
        Dim oSocat As Process = Process.Start(New ProcessStartInfo("socat", """PTY,link=" & sEnlace & ",raw,echo=0"" ""EXEC:sh " & sFichero & """") With {.UseShellExecute = False})
        For i As Integer = 1 To 50
            If File.Exists(sEnlace) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Return oSocat
    End Function

    ''' <summary>Runs the step, closing the message boxes it shows (as the cashier's OK); returns their texts.</summary>
    Private Shared Function Avisos(ByVal oPaso As Action) As List(Of String)
        Dim lstAvisos As New List(Of String)
        Using oAvisos As New Timer With {.Interval = 300}
            AddHandler oAvisos.Tick, Sub()
                                         For Each oAviso As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.GetType().Name.Contains("MessageBox")).ToList()
                                             lstAvisos.Add(oAviso.Text)
                                             oAviso.Close()
                                         Next
                                     End Sub
            oAvisos.Start()
            oPaso()
        End Using
        Return lstAvisos
    End Function

    Private Shared Sub Terminar(ByVal oSocat As Process, ByVal iPuerto As Integer)
        If Not oSocat.HasExited Then oSocat.Kill()
        oSocat.WaitForExit()
        File.Delete(Path.Combine(Environment.CurrentDirectory, "COM" & iPuerto))
    End Sub

    ''' <summary>
    ''' A Bizerba on COM57 answers each weight request with "ST    1.234 kg": the weighed bread goes
    ''' into the Spanish till's sale as 1,234 kg. One that stays silent gives no weight after its
    ''' retries, and the till goes on.
    ''' </summary>
    <Fact>
    Public Sub UnaBalanzaSerieDaSuPesoYSiCallaNoBloqueaLaCaja()
        oBase.Ejecutar("UPDATE Articulos SET TratamientoPeso=1 WHERE CodigoDeArticulo='A1'")
        oBase.Ejecutar("INSERT INTO TPVPerifericos (NumeroDeTienda, NumeroDeCaja, NumeroDePeriferico, NombrePeriferico, TipoPeriferico, TipoPuerto, NombreWin, NumeroDePuerto, Velocidad, BitsDatos, BitsStop, Paridad, FlowControl, Activo, IdCodigoDeControl, IdCharset) VALUES (1, 1, 5, 'Balanza', 'B', 'S', 'BIZERBA', 57, 9600, 8, 1, 'N', 'N', 1, 1, 1)")
        oBase.Ejecutar("INSERT INTO TPVPerifericos (NumeroDeTienda, NumeroDeCaja, NumeroDePeriferico, NombrePeriferico, TipoPeriferico, TipoPuerto, NombreWin, NumeroDePuerto, Velocidad, BitsDatos, BitsStop, Paridad, FlowControl, Activo, IdCodigoDeControl, IdCharset) VALUES (1, 1, 6, 'Balanza', 'B', 'S', 'BIZERBA', 58, 9600, 8, 1, 'N', 'N', 1, 1, 1)")

        Dim oSocat As Process = Puerto(57, "while read -r l; do printf 'ST    1.234 kg\r\n'; done")
        Try
            Parametrizar("NumeroDePeriferico", "5")
            Assert.Empty(Avisos(Sub() Assert.Equal(1, Aplicacion.Venta.InsertaLinea("A1"))))
        Finally
            Terminar(oSocat, 57)
        End Try
        Assert.Equal(1.234, CDbl(Venta.Lineas.Rows(0)("CantidadFacturada")), 3)
        Assert.Equal(1.85, Venta.ImporteTotalVenta, 2)

        oSocat = Puerto(58, "cat > /dev/null")
        Dim dPeso As Double = -1
        Try
            oBase.Ejecutar("DELETE FROM TPVParametros")
            Parametrizar("NumeroDePeriferico", "6")
            Dim oLectura As New Threading.Thread(Sub() dPeso = CType(Aplicacion.obalanza, BalanzaHelperSerial).LeerPeso()) With {.IsBackground = True}
            oLectura.Start()
            Assert.True(oLectura.Join(20000), "the silent scale's reading never ends")
        Finally
            Terminar(oSocat, 58)
        End Try
        Assert.Equal(0.0, dPeso)
    End Sub

    ''' <summary>
    ''' The label of a Dalbebex scale's ticket (the ticket file it writes, series L: a 44-character
    ''' head, two 38-character items and a 10-character tail per line) brings the ticket's bread,
    ''' 1,250 kg at 10,00, as a line of 12,50: the department the scale writes in the item is no
    ''' discount.
    ''' </summary>
    <Fact>
    Public Sub ElTicketDeUnaBalanzaSerieLEntraSinDescuento()
        oBase.Ejecutar("INSERT INTO Articulos (CodigoDeArticulo, Descripcion, TipoIva, Obsoleto, OcultarEnTpv, TratamientoPeso, TratarStock, EnOferta) VALUES ('VAR', 'Varios', 'G', 0, 0, 0, 0, 0)")
        oBase.Ejecutar("UPDATE Articulos SET ArticulosExtendidoNumerador1=7, ArticulosExtendidoNombre1='01', UnidadDeMedida='KG' WHERE CodigoDeArticulo='A1'")
        Dim sArchivo As String = Path.Combine(oBase.Carpeta, "ventas.rx")
        ' Head: scale 01, code RX, ticket 000042; the bread of department 05; an empty item.
        Dim sLinea As String = "01RX00B000042".PadRight(44, "0"c) &
                               "000007" & "001250" & "0" & "000001250" & "0001000" & "00000" & "05" & "00" &
                               New String("0"c, 38) & New String("0"c, 10)
        File.WriteAllText(sArchivo, sLinea & vbCrLf)
        Parametrizar("ArchivoLectura", sArchivo, "CodigoLecturaArchivo", "RX", "InicioCodigoBarrasLectura", "2", "ArticulosMaster", "[01,VAR]", "SerieBalanzaRX", "L")

        ' The label: scale 01, ticket 0042, 12,50.
        Assert.True(BalanzaInterpretarArchivo.LeerArchivo("2010042012507"))
        Assert.Equal(1, Venta.Lineas.Rows.Count)
        Assert.Equal({"A1", "1.25", "0"}, {CStr(Venta.Lineas.Rows(0)("CodigoDeArticulo")), CDbl(Venta.Lineas.Rows(0)("CantidadFacturada")).ToString(Globalization.CultureInfo.InvariantCulture), CDbl(Venta.Lineas.Rows(0)("PorDescuento")).ToString(Globalization.CultureInfo.InvariantCulture)})
        Assert.Equal(12.5, Venta.ImporteTotalVenta, 2)
    End Sub

    ''' <summary>
    ''' A series A ticket of 20 weighings fills three lines of the scale's file (a 22-character
    ''' head and 6 items on the first, a 6-character prefix and 7 items on the next ones, 16
    ''' characters an item and a 12-character tail each): all 20 come in, 1,250 kg at 10,00 each.
    ''' </summary>
    <Fact>
    Public Sub UnTicketSerieADeTresLineasEntraEntero()
        oBase.Ejecutar("INSERT INTO Articulos (CodigoDeArticulo, Descripcion, TipoIva, Obsoleto, OcultarEnTpv, TratamientoPeso, TratarStock, EnOferta) VALUES ('VAR', 'Varios', 'G', 0, 0, 0, 0, 0)")
        oBase.Ejecutar("INSERT INTO Articulos (CodigoDeArticulo, Descripcion, TipoIva, Obsoleto, OcultarEnTpv, TratamientoPeso, TratarStock, EnOferta) VALUES ('00007', 'Queso', 'G', 0, 0, 0, 0, 0)")
        oBase.Ejecutar("INSERT INTO Tarifas (CodigoDeArticulo, Tarifa, Precio) VALUES ('00007', '1', 10)")
        Dim sArchivo As String = Path.Combine(oBase.Carpeta, "ventas.rx")
        Dim sPesada As String = "00007" & "01250" & "0" & "01250"
        Dim sCola As String = New String("0"c, 12)
        Dim lstLineas As New List(Of String) From {
            "01RX00A0042001250".PadRight(22, "0"c) & String.Concat(Enumerable.Repeat(sPesada, 6)) & sCola,
            "01RX00" & String.Concat(Enumerable.Repeat(sPesada, 7)) & sCola,
            "01RX00" & String.Concat(Enumerable.Repeat(sPesada, 7)) & sCola}
        File.WriteAllLines(sArchivo, lstLineas)
        Parametrizar("ArchivoLectura", sArchivo, "CodigoLecturaArchivo", "RX", "InicioCodigoBarrasLectura", "2", "ArticulosMaster", "[01,VAR]", "SerieBalanzaRX", "A")

        Assert.Empty(Avisos(Sub() Assert.True(BalanzaInterpretarArchivo.LeerArchivo("2010042250007"))))
        Assert.Equal(25.0, Venta.Lineas.Rows.Cast(Of DataRow)().Sum(Function(r) CDbl(r("CantidadFacturada"))), 3)
        Assert.Equal(250.0, Venta.ImporteTotalVenta, 2)
    End Sub

End Class
