Imports System.Data
Imports System.IO
Imports System.Net
Imports System.Windows.Forms
Imports CynoRex.TPV.Net
Imports Xunit

''' <summary>
''' The collect's payments as the collect screen leaves them (Venta.ImportesDePago): the card part
''' through the shop's gateway (ConexFlow, a terminal on the till's IPServidor) and the cash part
''' through the till's Cashlogy machine, both stand-ins listening on this machine.
''' </summary>
Public Class PasarelaTests
    Implements IClassFixture(Of BaseDePrueba), IDisposable

    Private ReadOnly oBase As BaseDePrueba
    Private ReadOnly oCultura As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
    Private ReadOnly sSeparador As String = Aplicacion.sSeparadorDecimales

    Public Sub New(ByVal oBase As BaseDePrueba)
        Me.oBase = oBase
        Tienda.Preparar(oBase)
        oBase.Ejecutar("INSERT INTO FormasDePago (FormaDePago, DocumentoDePago, EsDeTpv, EsDeVentas, EsMoneda) VALUES ('EFECTIVO', 'Efectivo', 1, 1, 0)")
        oBase.Ejecutar("INSERT INTO FormasDePago (FormaDePago, DocumentoDePago, EsDeTpv, EsDeVentas, EsMoneda) VALUES ('TARJETA', 'Tarjeta', 1, 1, 1)")
        Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual = "EFECTIVO"
        Aplicacion.blnCobradoConPasarelaPago = False
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Parametros.Cajon.Configuracion.blnIntegracionCashLogyPOS = False
        Threading.Thread.CurrentThread.CurrentCulture = oCultura
        Aplicacion.sSeparadorDecimales = sSeparador
    End Sub

    ''' <summary>The payments of the collect screen: one row per method with its amount.</summary>
    Private Shared Sub Pagos(ByVal ParamArray aPagos() As Object)
        Venta.ImportesDePago = New DataTable
        For Each strColumna As String In New String() {"FormaDePago", "DocumentoDePago"}
            Venta.ImportesDePago.Columns.Add(strColumna, GetType(String))
        Next
        For Each strColumna As String In New String() {"Importe", "ImporteDivisaOrigen", "ImporteDivOrigenNuevo", "ImporteNuevo"}
            Venta.ImportesDePago.Columns.Add(strColumna, GetType(Double))
        Next
        For i As Integer = 0 To aPagos.Length - 1 Step 2
            Venta.ImportesDePago.Rows.Add(aPagos(i), aPagos(i), aPagos(i + 1), aPagos(i + 1), aPagos(i + 1), aPagos(i + 1))
        Next
    End Sub

    ''' <summary>The shop pays by card through ConexFlow on the terminal at sIP.</summary>
    Private Sub PasarelaConexFlow(ByVal sIP As String)
        oBase.Ejecutar("UPDATE Tiendas SET PasarelaPago='ConexFlow'")
        oBase.Ejecutar("UPDATE Cajas SET IPServidor='" & sIP & "', IDPinPad='7'")
        Aplicacion.CargarDatosTienda()
    End Sub

    ''' <summary>The gateway's collect with every window it opens (its error box) closed as it comes up.</summary>
    Private Shared Function Cobrar() As Boolean
        Return VentanasCerradas(Function() Aplicacion.PasarelaDePago(False, Constantes.TipoMovimientoDeFondos.Otros))
    End Function

    Private Shared Function VentanasCerradas(Of T)(ByVal oPaso As Func(Of T)) As T
        Using oTemporizador As New Timer With {.Interval = 200}
            AddHandler oTemporizador.Tick, Sub()
                                               For Each f As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
                                                   f.Close()
                                               Next
                                           End Sub
            oTemporizador.Start()
            Return oPaso()
        End Using
    End Function

    <Fact>
    Public Sub UnPagoConTarjetaAprobadoDejaLosDatosDelComprobante()
        PasarelaConexFlow("127.0.0.41")
        Dim oTerminal As PaymentTerminal.Terminal = PaymentTerminal.Terminal.Create("conexflow", IPAddress.Parse("127.0.0.41"), -1, True)
        oTerminal.Start()
        Try
            Pagos("EFECTIVO", 5.0, "TARJETA", 12.5)
            Assert.True(Cobrar())
        Finally
            oTerminal.Stop()
        End Try
        Assert.True(Aplicacion.blnCobradoConPasarelaPago)
        ' Only the card part went to the terminal, which answered with it and its own numbers.
        Assert.Equal(12.5, PasarelaPago.PayLINK.Importe, 2)
        Assert.Equal("7", PasarelaPago.PayLINK.TCOD)
        Assert.Equal("V", PasarelaPago.PayLINK.TipoTransaccion)
        Assert.NotEqual("", PasarelaPago.PayLINK.NOperacion)
        Assert.NotEqual("", PasarelaPago.PayLINK.NAutorizacion)
        Assert.Equal(Now.ToString("dd/MM/yyyy"), PasarelaPago.PayLINK.Fecha)
    End Sub

    ''' <summary>A ConexFlow terminal whose replies (those of the stand-in) reach the till in two TCP segments.</summary>
    Private Class TerminalPorPartes
        Inherits PaymentTerminal.ConexFlow

        Private ReadOnly oEscucha As New Sockets.TcpListener(IPAddress.Parse("127.0.0.45"), 5001)

        Public Sub New()
            MyBase.New(IPAddress.Loopback, 0, True)
            oEscucha.Start()
            Dim oHilo As New Threading.Thread(AddressOf Atender) With {.IsBackground = True}
            oHilo.Start()
        End Sub

        Private Sub Atender()
            Try
                Do
                    Using oCliente As Sockets.TcpClient = oEscucha.AcceptTcpClient()
                        Dim s As Sockets.NetworkStream = oCliente.GetStream()
                        Dim aRespuesta() As Byte = Text.Encoding.ASCII.GetBytes(Answer(Read(s)))
                        ' The frame's header and "PE01" first, the fields a moment later.
                        s.Write(aRespuesta, 0, 10)
                        Threading.Thread.Sleep(300)
                        s.Write(aRespuesta, 10, aRespuesta.Length - 10)
                        Read(s)
                    End Using
                Loop
            Catch ex As Exception
            End Try
        End Sub

        Public Sub Parar()
            oEscucha.Stop()
        End Sub
    End Class

    <Fact>
    Public Sub UnaRespuestaDelTerminalEnVariosSegmentosSeLeeEntera()
        PasarelaConexFlow("127.0.0.45")
        Dim oTerminal As New TerminalPorPartes()
        Try
            Pagos("TARJETA", 12.5)
            Assert.True(Cobrar())
            Assert.True(Aplicacion.blnCobradoConPasarelaPago)
            Assert.Equal(12.5, PasarelaPago.PayLINK.Importe, 2)
            Assert.NotEqual("", PasarelaPago.PayLINK.NOperacion)
            ' The cancellation's reply comes the same way.
            Assert.True(VentanasCerradas(Function() Aplicacion.PasarelaDePago(True, Constantes.TipoMovimientoDeFondos.Otros)))
            Assert.False(Aplicacion.blnCobradoConPasarelaPago)
        Finally
            oTerminal.Parar()
        End Try
    End Sub

    <Fact>
    Public Sub UnPagoConTarjetaDenegadoNoCobraLaVenta()
        PasarelaConexFlow("127.0.0.42")
        Dim oTerminal As PaymentTerminal.Terminal = PaymentTerminal.Terminal.Create("conexflow", IPAddress.Parse("127.0.0.42"), -1, False)
        oTerminal.Start()
        Try
            Pagos("TARJETA", 30.0)
            Assert.False(Cobrar())
        Finally
            oTerminal.Stop()
        End Try
        Assert.False(Aplicacion.blnCobradoConPasarelaPago)
    End Sub

    <Fact>
    Public Sub UnaAnulacionDenegadaDejaLaVentaCobrada()
        ' The card part is charged; the terminal then declines the cancellation of that charge.
        PasarelaConexFlow("127.0.0.44")
        Dim oTerminal As PaymentTerminal.Terminal = PaymentTerminal.Terminal.Create("conexflow", IPAddress.Parse("127.0.0.44"), -1, True)
        oTerminal.Start()
        Try
            Pagos("TARJETA", 12.5)
            Assert.True(Cobrar())
        Finally
            oTerminal.Stop()
        End Try
        oTerminal = PaymentTerminal.Terminal.Create("conexflow", IPAddress.Parse("127.0.0.44"), -1, False)
        oTerminal.Start()
        Try
            Assert.False(VentanasCerradas(Function() Aplicacion.PasarelaDePago(True, Constantes.TipoMovimientoDeFondos.Otros)))
        Finally
            oTerminal.Stop()
        End Try
        ' The charge still stands.
        Assert.True(Aplicacion.blnCobradoConPasarelaPago)
    End Sub

    <Fact>
    Public Sub UnCobroSinTarjetaNoPasaPorLaPasarela()
        ' No terminal listens: a cash-only collect must not need one.
        PasarelaConexFlow("127.0.0.43")
        Pagos("EFECTIVO", 20.0)
        Assert.True(Cobrar())
        Assert.False(Aplicacion.blnCobradoConPasarelaPago)
    End Sub

    <Fact>
    Public Sub UnPagoSipecSinSuLibreriaNoSeCobra()
        ' The terminal's library (libreria_unica_usb.dll) is not on this machine: no operation takes place.
        oBase.Ejecutar("UPDATE Tiendas SET PasarelaPago='Sipec'")
        Aplicacion.CargarDatosTienda()
        Pagos("TARJETA", 12.5)
        Assert.False(Cobrar())
        Assert.False(Aplicacion.blnCobradoConPasarelaPago)
    End Sub

    <Fact>
    Public Sub UnCobroEnEfectivoLoTomaCashlogy()
        ' The till's drawer is the Cashlogy machine, whose connector (the stand-in) the till starts itself.
        oBase.Ejecutar("DELETE FROM TPVParametros WHERE Ambito='Cajon'")
        oBase.Ejecutar("INSERT INTO TPVParametros (Ambito, Seccion, Clave, Valor) VALUES ('Cajon', 'Configuracion', 'IntegracionCashLogyPOS', '1')")
        oBase.Ejecutar("INSERT INTO TPVParametros (Ambito, Seccion, Clave, Valor) VALUES ('Cajon', 'Configuracion', 'RutaConectorCashLogyPOS', '" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CashlogyConnector.exe") & "')")
        Parametros.Cajon.Configuracion.Instancia = 0
        Parametros.[Shared].Instancia = 0
        Dim oParametros As New Parametros.[Shared]()
        Try
            VentanasCerradas(Function()
                                 Aplicacion.InicializarMaquinaDeEfectivo()
                                 Return True
                             End Function)
            Pagos("EFECTIVO", 12.5)
            Assert.True(VentanasCerradas(Function() Aplicacion.ProcesoAperturaDeCajon("Venta")))
            ' The machine now holds the sale's cash.
            Assert.Equal(12.5, Global.CynoRex.TPV.Net.CASHLOGY.ObtenerCash(), 2)
            Global.CynoRex.TPV.Net.CASHLOGY.Cerrar()
        Finally
            ' The connector the till started from this folder (not another till's on this machine) is stopped.
            Dim sConector As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CashlogyConnector.exe")
            For Each sProceso As String In Directory.GetDirectories("/proc")
                Try
                    If File.ReadAllText(sProceso & "/cmdline").Contains(sConector) Then Process.GetProcessById(CInt(Path.GetFileName(sProceso))).Kill()
                Catch ex As Exception
                End Try
            Next
            oBase.Ejecutar("DELETE FROM TPVParametros WHERE Ambito='Cajon'")
            Parametros.Cajon.Configuracion.Instancia = 0
        End Try
    End Sub

    ''' <summary>
    ''' A sale paid with FENVOBEX: the invoice goes to the mobile-payment service (its stand-in,
    ''' served from a copy of its site) for the till's registered terminal, the customer pays it and
    ''' the payment's reference is kept for the ticket.
    ''' </summary>
    <Fact>
    Public Sub UnPagoFENVOBEXEnviaLaFacturaYGuardaLaReferencia()
        Dim sOrigen As String = Path.Combine(Path.GetDirectoryName(Path.GetDirectoryName(BaseDePrueba.BuscarEsquema())), "stubs", "FENVOBEX", "site")
        Dim sSitio As String = Path.Combine(oBase.Carpeta, "fenvobex")
        For Each f As String In Directory.GetFiles(sOrigen, "*", SearchOption.AllDirectories)
            Dim d As String = Path.Combine(sSitio, f.Substring(sOrigen.Length + 1))
            Directory.CreateDirectory(Path.GetDirectoryName(d))
            File.Copy(f, d, True)
        Next
        ' The till as 021 registers it: its terminal (password of shop 1, till 1) with its FENVOBEX id.
        Directory.CreateDirectory(Path.Combine(sSitio, "App_Data"))
        File.WriteAllText(Path.Combine(sSitio, "App_Data", "terminales.txt"), "TRM000001|T1C1|<PASSWORD_PREFIX>1C1|Caja|F1" & vbLf)
        oBase.Ejecutar("UPDATE Cajas SET FENVOBEXTerminalId='TRM000001', FENVOBEXId='F1'")
        ' The service's address setting (My.Settings of the till) pointed at this test's server.
        Dim oAjustes As Global.System.Configuration.ApplicationSettingsBase = CType(GetType(Aplicacion).Assembly.GetType("CynoRex.TPV.Net.My.MySettings").GetProperty("Default").GetValue(Nothing), Global.System.Configuration.ApplicationSettingsBase)
        oAjustes("VgeTpvNet_FENVOBEX_ERSWSExternalClientServiceImplService") = "http://127.0.0.1:18831/FENVOBEX/ERSWSExternalClientServiceImplService.asmx"
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AspNetHost.exe") & """ 18831 /FENVOBEX=""" & sSitio & """")
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Dim oServidor As Process = Process.Start(psi)
        Try
            Assert.Contains("listening", oServidor.StandardOutput.ReadLine())
            Aplicacion.Venta.InsertaLinea("A1")
            Pagos("FENVOBEX", 1.5)
            Assert.True(Cobrar())
        Finally
            oServidor.Kill()
        End Try
        Assert.True(Aplicacion.blnCobradoConPasarelaPago)
        Dim aFactura() As String = File.ReadAllText(Path.Combine(sSitio, "App_Data", "facturas.txt")).Trim().Split("|"c)
        Assert.Equal("TRM000001", aFactura(1))
        Assert.Equal("T1C1-1", aFactura(2))
        Assert.Equal(1.5D, Decimal.Parse(aFactura(3), Globalization.CultureInfo.InvariantCulture))
        Assert.Equal(aFactura(5), PasarelaPago.PayLINK.SEQRersReference)
    End Sub

End Class
