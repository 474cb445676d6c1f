Imports System.Collections.Generic
Imports System.IO
Imports CynoRex.TPV.Net
Imports Xunit

''' <summary>
''' The ticket of a collected sale printed from its template (Ticket.dti) through the printer set
''' in TPVPerifericos for the ticket zone, an OPOS printer (stand-in: it appends what it prints to
''' TICKET.txt beside the program), and the OPOS drawer of the till opened for the cash.
''' </summary>
Public Class TicketTests
    Implements IClassFixture(Of BaseDePrueba), IDisposable

    Private ReadOnly oCultura As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
    Private ReadOnly sSeparador As String = Aplicacion.sSeparadorDecimales
    Private ReadOnly strCarpeta As String = AppDomain.CurrentDomain.BaseDirectory
    Private ReadOnly strDispositivos As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PosDevices.xml")
    Private ReadOnly strDispositivosAntes As String
    Private ReadOnly oBase As BaseDePrueba

    Public Sub New(ByVal oBase As BaseDePrueba)
        Me.oBase = oBase
        ' Each test's sale is ticket 1 again: a fresh control tape, so the last ticket is this test's.
        File.Delete(Path.Combine(oBase.Carpeta, "Cinta.txt"))
        If File.Exists(strDispositivos) Then strDispositivosAntes = File.ReadAllText(strDispositivos)
        File.WriteAllText(strDispositivos, "<PosDevices><Device Type=""PosPrinter"" Name=""TICKET"" /><Device Type=""CashDrawer"" Name=""CAJON"" /><Device Type=""PosPrinter"" Name=""COCINA"" /></PosDevices>")
        For Each strFichero As String In New String() {"TICKET.txt", "CAJON.txt", "COCINA.txt"}
            File.Delete(Path.Combine(strCarpeta, strFichero))
        Next
        ' The devices are looked up once per process: start from none.
        DispositivosOPOS.oDispositivos = Nothing
        DispositivosOPOS.Printers.Clear()
        DispositivosOPOS.sNombresDispositivosCargados = ""
        Dim strPeriferico As String = "INSERT INTO TPVPerifericos (NumeroDeTienda, NumeroDeCaja, NumeroDePeriferico, NombrePeriferico, TipoPeriferico, TipoPuerto, NombreWin, Activo, IdCodigoDeControl, IdCharset) VALUES "
        Dim strCodigo As String = "INSERT INTO TPVPerifericosCodigosDeControl (IdCodigoDeControl, Macro, ValorHexPeriferico, ControlAplicacion) VALUES "
        Dim strParametro As String = "INSERT INTO TPVParametros (Ambito, Seccion, Clave, Valor) VALUES "
        oBase.Ejecutar("DELETE FROM TpvArticulosConfiguracion")
        Cobro.PrepararCaja(oBase,
                           strPeriferico & "(1, 1, 1, 'Impresora', 'I', 'O', 'TICKET', 1, 1, 1)",
                           strPeriferico & "(1, 1, 2, 'Cajon', 'C', 'O', 'CAJON', 1, 1, 1)",
                           strPeriferico & "(1, 1, 3, 'Cocina', 'I', 'O', 'COCINA', 1, 1, 1)",
                           "INSERT INTO TpvArticulosConfiguracion (CodigoDeArticulo, EsFamilia, SeccionId, NumeroPeriferico1, TiendaPeriferico1, CajaPeriferico1) VALUES ('ALI', 1, '1', 3, 1, 1)",
                           strCodigo & "(1, '(#LF)', '0A', 0)",
                           strCodigo & "(1, '(#FCUT)', NULL, 0)",
                           strCodigo & "(1, '(#ITicket)', NULL, 1)",
                           strCodigo & "(1, '(#Fin)', NULL, 1)",
                           strParametro & "('Impresion', 'Ticket', 'Imprimir', '1')",
                           strParametro & "('Impresion', 'Ticket', 'NumeroDePeriferico', '1')",
                           strParametro & "('Impresion', 'Ticket', 'NumeroDeCopias', '1')",
                           strParametro & "('Cajon', 'Configuracion', 'NumeroDePeriferico', '2')")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Threading.Thread.CurrentThread.CurrentCulture = oCultura
        Aplicacion.sSeparadorDecimales = sSeparador
        If strDispositivosAntes Is Nothing Then File.Delete(strDispositivos) Else File.WriteAllText(strDispositivos, strDispositivosAntes)
    End Sub

    <Fact>
    Public Sub ElTicketCobradoSaleImpresoConSusLineasYElTotal()
        Dim lstAvisos As List(Of String) = Nothing
        Cobro.Cobrar(Sub(f)
                         Cobro.Pulsar(f, "pnbMonedero_Click", Cobro.Control(f, "pnbEurBillete10"))
                         Cobro.Pulsar(f, "BtAceptar_Click", Nothing)
                     End Sub, lstAvisos)
        Assert.Empty(lstAvisos)
        Dim strTicket() As String = File.ReadAllLines(Path.Combine(strCarpeta, "TICKET.txt"))
        Assert.Contains(strTicket, Function(l) l.StartsWith("Ticket      1"))
        Assert.Contains(strTicket, Function(l) l.StartsWith("Pan") AndAlso l.EndsWith("1,50"))
        Assert.Contains(strTicket, Function(l) l.StartsWith("Leche") AndAlso l.EndsWith("2,25"))
        Assert.Contains(strTicket, Function(l) l.StartsWith("TOTAL") AndAlso l.EndsWith("3,75"))
        Assert.Contains(strTicket, Function(l) l.StartsWith("CAMBIO") AndAlso l.EndsWith("6,25"))
        Assert.DoesNotContain(strTicket, Function(l) l.Contains("(#"))
        ' The drawer opened for the cash.
        Assert.Contains("Cash drawer CAJON opened", File.ReadAllText(Path.Combine(strCarpeta, "CAJON.txt")))
    End Sub

    <Fact>
    Public Sub ElTicketPagadoConTarjetaLlevaLosDatosDelComprobante()
        ' The shop's card gateway: ConexFlow, a terminal (stand-in) at the till's IPServidor.
        oBase.Ejecutar("UPDATE Tiendas SET PasarelaPago='ConexFlow'")
        oBase.Ejecutar("UPDATE Cajas SET IPServidor='127.0.0.44', IDPinPad='7'")
        Aplicacion.CargarDatosTienda()
        Dim oTerminal As PaymentTerminal.Terminal = PaymentTerminal.Terminal.Create("conexflow", Net.IPAddress.Parse("127.0.0.44"), -1, True)
        oTerminal.Start()
        Dim lstAvisos As List(Of String) = Nothing
        Try
            Cobro.Cobrar(Sub(f)
                             Cobro.Fila(f, "TARJETA")
                             Cobro.Pulsar(f, "TecladoCobros1_Click", 0, "2")
                             Cobro.Fila(f, "EFECTIVO")
                             Cobro.Pulsar(f, "pnbMonedero_Click", Cobro.Control(f, "pnbEurBillete5"))
                             Cobro.Pulsar(f, "BtAceptar_Click", Nothing)
                         End Sub, lstAvisos)
        Finally
            oTerminal.Stop()
        End Try
        Assert.Empty(lstAvisos)
        Assert.Equal(2.0, PasarelaPago.PayLINK.Importe, 2)
        Dim strTicket() As String = File.ReadAllLines(Path.Combine(strCarpeta, "TICKET.txt"))
        Assert.Contains(strTicket, Function(l) l.Contains("Aut." & PasarelaPago.PayLINK.NAutorizacion) AndAlso l.Contains("Op." & PasarelaPago.PayLINK.NOperacion))
    End Sub

    <Fact>
    Public Sub ElUltimoTicketSeVuelveAImprimir()
        Dim lstAvisos As List(Of String) = Nothing
        Cobro.Cobrar(Sub(f)
                         Cobro.Pulsar(f, "pnbMonedero_Click", Cobro.Control(f, "pnbEurBillete10"))
                         Cobro.Pulsar(f, "BtAceptar_Click", Nothing)
                     End Sub, lstAvisos)
        ' The last ticket from the control tape, shown and printed again.
        Cobro.Accion("UtilidadesVerUltimoTicket", GetType(VisorTicket), Sub(f) Cobro.Pulsar(f, "pnbReimprimir_Click", Nothing), lstAvisos)
        Assert.Empty(lstAvisos)
        Dim strTicket() As String = File.ReadAllLines(Path.Combine(strCarpeta, "TICKET.txt"))
        Assert.Equal(2, strTicket.Count(Function(l) l.StartsWith("TOTAL") AndAlso l.EndsWith("3,75")))
    End Sub

    <Fact>
    Public Sub ElAvisoDeCocinaSaleEnLaImpresoraDeLaFamilia()
        ' The kitchen templates are read from Informes beside the program.
        Aplicacion.strDirectorioInformes = Path.Combine(strCarpeta, "Informes") & "\"
        Dim lstAvisos As List(Of String) = Nothing
        Cobro.Accion("OcultoAvisoCocina", Nothing, Nothing, lstAvisos)
        Assert.Empty(lstAvisos)
        Dim strAviso() As String = File.ReadAllLines(Path.Combine(strCarpeta, "COCINA.txt"))
        Assert.Equal("AVISO Cocina", strAviso(0).TrimEnd())
        Assert.Contains(strAviso, Function(l) l.TrimEnd().EndsWith("1 Pan"))
        Assert.Contains(strAviso, Function(l) l.TrimEnd().EndsWith("1 Leche"))
    End Sub

    ''' <summary>
    ''' A second kitchen printer whose name holds the first one's (COCINA2 for the bread, COCINA
    ''' for the milk): each gets its own notice.
    ''' </summary>
    <Fact>
    Public Sub CadaImpresoraDeCocinaRecibeSuAviso()
        File.WriteAllText(strDispositivos, "<PosDevices><Device Type=""PosPrinter"" Name=""TICKET"" /><Device Type=""CashDrawer"" Name=""CAJON"" /><Device Type=""PosPrinter"" Name=""COCINA"" /><Device Type=""PosPrinter"" Name=""COCINA2"" /></PosDevices>")
        File.Delete(Path.Combine(strCarpeta, "COCINA2.txt"))
        DispositivosOPOS.oDispositivos = Nothing
        oBase.Ejecutar("INSERT INTO TPVPerifericos (NumeroDeTienda, NumeroDeCaja, NumeroDePeriferico, NombrePeriferico, TipoPeriferico, TipoPuerto, NombreWin, Activo, IdCodigoDeControl, IdCharset) VALUES (1, 1, 4, 'Cocina 2', 'I', 'O', 'COCINA2', 1, 1, 1)")
        oBase.Ejecutar("INSERT INTO TpvArticulosConfiguracion (CodigoDeArticulo, EsFamilia, SeccionId, NumeroPeriferico1, TiendaPeriferico1, CajaPeriferico1) VALUES ('A1', 0, '1', 4, 1, 1)")
        Aplicacion.strDirectorioInformes = Path.Combine(strCarpeta, "Informes") & "\"
        Dim lstAvisos As List(Of String) = Nothing
        Cobro.Accion("OcultoAvisoCocina", Nothing, Nothing, lstAvisos)
        Assert.Empty(lstAvisos)
        Assert.Contains(File.ReadAllLines(Path.Combine(strCarpeta, "COCINA2.txt")), Function(l) l.TrimEnd().EndsWith("1 Pan"))
        Assert.Contains(File.ReadAllLines(Path.Combine(strCarpeta, "COCINA.txt")), Function(l) l.TrimEnd().EndsWith("1 Leche"))
    End Sub

    ''' <summary>
    ''' A till with a fiscal printer folder (Impresion/Ticket/RutaImpresoraFiscal): a card payment
    ''' of 0,05 goes to its .bon file as ".05", and the ticket still prints.
    ''' </summary>
    <Fact>
    Public Sub UnPagoDeCentimosConImpresoraFiscalNoImpideElTicket()
        oBase.Ejecutar("INSERT INTO TPVParametros (Ambito, Seccion, Clave, Valor) VALUES ('Impresion', 'Ticket', 'RutaImpresoraFiscal', '" & oBase.Carpeta & "')")
        Parametros.Impresion.Ticket.Instancia = 0
        Parametros.[Shared].Instancia = 0
        Dim oParametros As New Parametros.[Shared]()
        Aplicacion.CargarPerifericos()
        Dim strFiscal As String = Path.Combine(oBase.Carpeta, "T1C1_1.bon")
        File.Delete(strFiscal)
        Dim lstAvisos As List(Of String) = Nothing
        Cobro.Cobrar(Sub(f)
                         Cobro.Fila(f, "TARJETA")
                         Cobro.Pulsar(f, "TecladoCobros1_Click", 1, ",")
                         Cobro.Pulsar(f, "TecladoCobros1_Click", 0, "0")
                         Cobro.Pulsar(f, "TecladoCobros1_Click", 0, "5")
                         Cobro.Fila(f, "EFECTIVO")
                         Cobro.Pulsar(f, "pnbMonedero_Click", Cobro.Control(f, "pnbEurBillete5"))
                         Cobro.Pulsar(f, "BtAceptar_Click", Nothing)
                     End Sub, lstAvisos)
        Assert.Empty(lstAvisos)
        Assert.Contains(File.ReadAllLines(strFiscal), Function(l) l = "#E2.05")
        Assert.Contains(File.ReadAllLines(Path.Combine(strCarpeta, "TICKET.txt")), Function(l) l.StartsWith("TOTAL") AndAlso l.EndsWith("3,75"))
    End Sub

    ''' <summary>
    ''' The shop's own ticket template (Impresion/Ticket/FicheroDocumento): its line amount leaves
    ''' zero blank (column 6 "S") and its total goes without the thousands point (column 7 "M",
    ''' the field line ended by its separator). A bag of 0,50 and a total over a thousand print
    ''' as they are.
    ''' </summary>
    <Fact>
    Public Sub UnaPlantillaPropiaImprimeLosImportesComoLosDefine()
        File.WriteAllLines(Path.Combine(strCarpeta, "TicketPropio.dti"), {
            "(#IniCampos)",
            "Lineas;Descripcion;18;I",
            "Lineas;Importe;8;D;2;S",
            "General;ImporteTotalVenta;10;D;2;N;M;",
            "(#FinCampos)",
            "(#IniDetalle;Lineas)",
            "%Lineas;Descripcion% %Lineas;Importe%(#LF)",
            "(#FinDetalle;Lineas)",
            "TOTAL %General;ImporteTotalVenta%(#LF)"})
        oBase.Ejecutar("INSERT INTO TPVParametros (Ambito, Seccion, Clave, Valor) VALUES ('Impresion', 'Ticket', 'FicheroDocumento', 'TicketPropio.dti')")
        Parametros.Impresion.Ticket.Instancia = 0
        Parametros.[Shared].Instancia = 0
        Dim oParametros As New Parametros.[Shared]()
        Aplicacion.CargarPerifericos()
        ' A bag of 0,50 and a television of 1.200,00 join the bread and the milk.
        oBase.Ejecutar("INSERT INTO Articulos (CodigoDeArticulo, Descripcion, TipoIva, Obsoleto, OcultarEnTpv, TratamientoPeso, TratarStock, EnOferta, Familia) VALUES ('A3', 'Bolsa', 'G', 0, 0, 0, 0, 0, 'ALI')")
        oBase.Ejecutar("INSERT INTO Articulos (CodigoDeArticulo, Descripcion, TipoIva, Obsoleto, OcultarEnTpv, TratamientoPeso, TratarStock, EnOferta, Familia) VALUES ('A4', 'Televisor', 'G', 0, 0, 0, 0, 0, 'ALI')")
        oBase.Ejecutar("INSERT INTO Tarifas (CodigoDeArticulo, Tarifa, Precio) VALUES ('A3', '1', 0.5)")
        oBase.Ejecutar("INSERT INTO Tarifas (CodigoDeArticulo, Tarifa, Precio) VALUES ('A4', '1', 1200)")
        Aplicacion.Venta.InsertaLinea("A3")
        Aplicacion.Venta.InsertaLinea("A4")
        ' The thousands point of the Spanish till, as its start reads it from the culture.
        Dim sMiles As String = Aplicacion.sSeparadorMiles
        Aplicacion.sSeparadorMiles = "."
        Dim lstAvisos As List(Of String) = Nothing
        Try
            Cobro.Cobrar(Sub(f)
                             For Each strTecla As String In {"1", "2", "0", "5"}
                                 Cobro.Pulsar(f, "TecladoCobros1_Click", 0, strTecla)
                             Next
                             Cobro.Pulsar(f, "BtAceptar_Click", Nothing)
                         End Sub, lstAvisos)
        Finally
            Aplicacion.sSeparadorMiles = sMiles
        End Try
        Assert.Empty(lstAvisos)
        Dim strTicket() As String = File.ReadAllLines(Path.Combine(strCarpeta, "TICKET.txt"))
        Assert.Contains(strTicket, Function(l) l.StartsWith("Bolsa") AndAlso l.EndsWith(" 0,50"))
        Assert.Contains(strTicket, Function(l) l.StartsWith("TOTAL") AndAlso l.EndsWith(" 1204,25"))
    End Sub

    ''' <summary>
    ''' A refund of the bread and the milk (the sale's sign turned), collected and printed again
    ''' from the mass reprint with the shop's own template listing the IVA by rate: the reprint
    ''' shows the refund's IVA of 21%, -0,65.
    ''' </summary>
    <Fact>
    Public Sub LaDevolucionVueltaAImprimirLlevaSuIva()
        File.WriteAllLines(Path.Combine(strCarpeta, "TicketIva.dti"), {
            "(#IniCampos)",
            "General;ImporteTotalVenta;10;D;2",
            "Impuestos;Valor;5;D;2",
            "Impuestos;ImporteImpuestos;10;D;2",
            "(#FinCampos)",
            "TOTAL %General;ImporteTotalVenta%(#LF)",
            "(#IniDetalle;Impuestos)",
            "IVA %Impuestos;Valor% %Impuestos;ImporteImpuestos%(#LF)",
            "(#FinDetalle;Impuestos)"})
        oBase.Ejecutar("INSERT INTO TPVParametros (Ambito, Seccion, Clave, Valor) VALUES ('Impresion', 'Ticket', 'FicheroDocumento', 'TicketIva.dti')")
        Parametros.Impresion.Ticket.Instancia = 0
        Parametros.[Shared].Instancia = 0
        Dim oParametros As New Parametros.[Shared]()
        Aplicacion.CargarPerifericos()
        ' The sign of each line turned, as the sales screen's sign key does (InvertirSigno).
        For Each drLinea As Data.DataRow In Venta.Lineas.Select()
            Aplicacion.Venta.ActualizaLinea(CInt(drLinea("Contador")), "CantidadFacturada", -CDbl(drLinea("CantidadFacturada")), True)
        Next
        Dim lstAvisos As List(Of String) = Nothing
        Cobro.Cobrar(Sub(f) Cobro.Pulsar(f, "BtAceptar_Click", Nothing), lstAvisos)
        Assert.Empty(lstAvisos)
        File.Delete(Path.Combine(strCarpeta, "TICKET.txt"))
        Pantalla.Accion("OtrosImpresionMasiva", Sub(f)
                                                    Pantalla.Llamar(f, "BtBuscar_Click", f, EventArgs.Empty)
                                                    Pantalla.Llamar(f, "BtImprimir_Click", f, EventArgs.Empty)
                                                End Sub)
        Assert.Empty(Pantalla.Avisos)
        Dim strTicket() As String = File.ReadAllLines(Path.Combine(strCarpeta, "TICKET.txt"))
        Assert.Contains(strTicket, Function(l) l.StartsWith("TOTAL") AndAlso l.EndsWith("-3,75"))
        Assert.Contains(strTicket, Function(l) l.StartsWith("IVA") AndAlso l.Contains("21,00") AndAlso l.EndsWith("-0,65"))
    End Sub

    ''' <summary>
    ''' Rosa's refund of the bread and the milk (the sale's sign turned) collected as an invoice
    ''' (VentasFacturaDeCliente), the invoice printed on the ticket printer from the shop's own
    ''' invoice template listing the IVA by rate: the invoice shows the refund's IVA of 21%, -0,65.
    ''' </summary>
    <Fact>
    Public Sub LaFacturaDeUnaDevolucionLlevaSuIva()
        File.WriteAllLines(Path.Combine(strCarpeta, "FacturaIva.dti"), {
            "(#IniCampos)",
            "Factura;Total;10;D;2",
            "Impuestos;DescripcionImpuesto;6;I",
            "Impuestos;ImporteImpuestos;10;D;2",
            "(#FinCampos)",
            "FACTURA %Factura;Total%(#LF)",
            "(#IniDetalle;Impuestos)",
            "IVA %Impuestos;DescripcionImpuesto% %Impuestos;ImporteImpuestos%(#LF)",
            "(#FinDetalle;Impuestos)"})
        oBase.Ejecutar("INSERT INTO Clientes (CodigoDeCliente, Nombre, VentasConIvaIncluido, RecargoEnElIva, ExentoDeIva, Descuento1, ClienteObsoleto) VALUES (7, 'Rosa', 1, 0, 0, 0, 0)")
        oBase.Ejecutar("INSERT INTO SeriesDocumentos (Serie, Nombre) VALUES ('F1', 'Facturas')")
        oBase.Ejecutar("INSERT INTO TPVParametros (Ambito, Seccion, Clave, Valor) VALUES ('Impresion', 'Factura', 'FicheroDocumento', 'FacturaIva.dti')")
        oBase.Ejecutar("INSERT INTO TPVParametros (Ambito, Seccion, Clave, Valor) VALUES ('Impresion', 'Factura', 'NumeroDePeriferico', '1')")
        oBase.Ejecutar("INSERT INTO TPVParametros (Ambito, Seccion, Clave, Valor) VALUES ('Impresion', 'Factura', 'NumeroDeCopias', '1')")
        ' The till's task keys (TpvTareas): the customer and the invoice actions each on a key.
        oBase.Ejecutar("DELETE FROM TpvTareas")
        oBase.Ejecutar("INSERT INTO TpvTareas (IdMenu, Accion, Tecla, DeSector) VALUES ('A1', 'ArchivoClientes', 'F5', '0')")
        oBase.Ejecutar("INSERT INTO TpvTareas (IdMenu, Accion, Tecla, DeSector) VALUES ('A2', 'OcultoFacturarYCobrar', 'F9', '0')")
        Parametros.Impresion.Factura.Instancia = 0
        Parametros.[Shared].Instancia = 0
        Dim oParametros As New Parametros.[Shared]()
        Aplicacion.CargarPerifericos()
        Aplicacion.Venta.CambioDeCliente(7, Nothing)
        ' The sign of each line turned, as the sales screen's sign key does (InvertirSigno).
        For Each drLinea As Data.DataRow In Venta.Lineas.Select()
            Aplicacion.Venta.ActualizaLinea(CInt(drLinea("Contador")), "CantidadFacturada", -CDbl(drLinea("CantidadFacturada")), True)
        Next
        Dim lstAvisos As List(Of String) = Nothing
        Cobro.Accion("VentasFacturaDeCliente", GetType(frmCobrar), Sub(f)
                                                                   End Sub, lstAvisos)
        ' The one window the cashier sees: the invoice's observations (closed empty).
        Assert.Equal(1, lstAvisos.Count)
        Assert.StartsWith("frmPedidoReposicionTienda", lstAvisos(0))
        Dim strTicket() As String = File.ReadAllLines(Path.Combine(strCarpeta, "TICKET.txt"))
        Assert.Contains(strTicket, Function(l) l.StartsWith("FACTURA") AndAlso l.EndsWith("-3,75"))
        Assert.Contains(strTicket, Function(l) l.StartsWith("IVA") AndAlso l.Contains("(21%)") AndAlso l.EndsWith("-0,65"))
    End Sub

End Class
