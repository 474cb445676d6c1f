' These xUnit tests run the till in server mode against a central SQL Server database built from
' the schema plus the install script. ServidorInstalado builds that database once for the whole
' test class. The ServidorTests constructor then resets the till's shared state before every test:
' culture, connections, start-up arguments, emptied tables, file paths and a device file. After
' that it loads the shop through CargarTienda. Each test drives real forms through the Pantalla,
' Cobro and SydeRelTests helpers, then checks database rows, written files or the sale in memory.
' Dispose closes the connection and puts the device file and culture back.
Imports System.Collections.Generic
Imports System.Data
Imports System.IO
Imports System.Windows.Forms
Imports CynoRex.TPV.Net
Imports Xunit

''' <summary>
''' The central database of a new install: database/schema.sql and database/instalacion.sql, as
''' the README makes it, in the SQL Server stand-in.
''' </summary>
Public Class ServidorInstalado
    Inherits ServidorCentral

    ''' <summary>
    ''' Shared because Script() runs inside the MyBase.New argument, before any instance exists; the
    ''' path is kept so the constructor body can delete the file afterwards.
    ''' </summary>
    Private Shared sScript As String

    Public Sub New()
        ' The argument is evaluated before the base constructor runs, which is why Script and
        ' sScript cannot be instance members.
        MyBase.New(Script())
        ' Runs only after the base constructor has returned, so the temporary script is removed
        ' once nothing further here needs it.
        File.Delete(sScript)
    End Sub

    Private Shared Function Script() As String
        Dim sEsquema As String = BaseDePrueba.BuscarEsquema()
        ' The "N" format gives the GUID as 32 hex digits without hyphens, so every run gets its
        ' own file name in the temp folder.
        sScript = Path.Combine(Path.GetTempPath(), "tpvinstalacion" & Guid.NewGuid().ToString("N") & ".sql")
        ' The install script comes from the same folder as the schema and is appended after it,
        ' joined by a line feed so the last schema line and the first install line stay separate.
        Dim sTexto As String = File.ReadAllText(sEsquema) & vbLf & File.ReadAllText(Path.Combine(Path.GetDirectoryName(sEsquema), "instalacion.sql"))
        File.WriteAllText(sScript, sTexto)
        Return sScript
    End Function
End Class

''' <summary>
''' The till in server mode (SQLCOMPACT=N) on the new install's central database: started as
''' Aplicacion's start does behind the licence checks, then a sale collected and the Z closing.
''' </summary>
Public Class ServidorTests
    Implements IClassFixture(Of ServidorInstalado), IDisposable

    Private ReadOnly oServidor As ServidorInstalado
    ''' <summary>
    ''' Field initialisers run before the constructor body switches to es-ES, so this holds the
    ''' culture Dispose must restore.
    ''' </summary>
    Private ReadOnly oCultura As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
    Private ReadOnly sCarpeta As String
    Private ReadOnly sDispositivos As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PosDevices.xml")
    ''' <summary>
    ''' Previous contents of PosDevices.xml, or Nothing if there was no such file, in which case
    ''' Dispose deletes the file the test wrote.
    ''' </summary>
    Private sDispositivosAntes As String

    Public Sub New(ByVal oServidor As ServidorInstalado)
        Me.oServidor = oServidor
        ' The till's data folder is a Caja subfolder of the server fixture's folder, created if it
        ' is missing.
        sCarpeta = Path.Combine(oServidor.Carpeta, "Caja")
        Directory.CreateDirectory(sCarpeta)
        ' Spanish culture and a comma separator go together: the ticket check expects "5,00", and
        ' the keypad test types "," as its decimal key.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-ES")
        Aplicacion.sSeparadorDecimales = ","
        Aplicacion.blnSQLCompac = True
        ' CerrarConexion is called once with blnSQLCompac True and once with it False, so the
        ' close runs under both modes; the flag is left False.
        VGSQL.CerrarConexion()
        Aplicacion.blnSQLCompac = False
        VGSQL.CerrarConexion()
        ' One argument holding comma-separated KEY=value pairs; SQLCOMPACT=N selects server mode,
        ' for shop 1 and till 1.
        Aplicacion.LeerArgumentos(New String() {"SQL=" & oServidor.Direccion & ",BD=" & ServidorCentral.Base & ",USUARIOSQL=" & ServidorCentral.Usuario & ",PWSQL=" & oServidor.Clave & ",SQLCOMPACT=N,TIENDA=1,CAJA=1"})
        ' xUnit builds a new class instance for each test while the database fixture is shared, so
        ' these deletes give every test empty sales, stock and concept tables.
        For Each sTabla As String In New String() {"DiarioCaja", "Estadisticas", "MovimientosAlmacen", "TPVVentasEnReposo", "TPVVentasEnReposoLin", "ConceptosCuentas", "Tarifas", "Almacenes", "Stocks", "InventarioFisico"}
            oServidor.Ejecutar("DELETE FROM " & sTabla)
        Next
        ' Resetting the counter lets the first sale of a test become ticket 1, which the sale test
        ' checks in Cajas and DiarioCaja.
        oServidor.Ejecutar("UPDATE Cajas SET NumeroDeTicketCliente=0")
        ' Item 1 costs 2.5 on PVP1: two units make the 5 of the sale test, and 2.5 units make the
        ' 6.25 of the multiplier test.
        oServidor.Ejecutar("INSERT INTO Tarifas (CodigoDeArticulo, Tarifa, Precio) VALUES ('1', 'PVP1', 2.5)")
        Aplicacion.strDirectorioDatos = sCarpeta & "\"
        Aplicacion.strDirectorioLog = Path.Combine(sCarpeta, "TPV.log")
        Aplicacion.strFicheroCintaDeControl = Path.Combine(sCarpeta, "Cinta.txt")
        Aplicacion.oIniIO = New TelviZa.Helpers.IniFileIO(Path.Combine(sCarpeta, "VGETpvNet.ini"))
        Aplicacion.resImagenes = New Helpers.ResourceManager("CynoRex.Tpv.Net.Imagenes")
        ' The new install's OPOS printer and drawer (stand-in: TICKET.txt and CAJON.txt beside the program).
        If sDispositivosAntes Is Nothing AndAlso File.Exists(sDispositivos) Then sDispositivosAntes = File.ReadAllText(sDispositivos)
        ' Declares one printer named TICKET and one drawer named CAJON for CargarPerifericos to
        ' load.
        File.WriteAllText(sDispositivos, "<PosDevices><Device Type=""PosPrinter"" Name=""TICKET"" /><Device Type=""CashDrawer"" Name=""CAJON"" /></PosDevices>")
        ' Removing the old ticket output means the sale test reads only what its own sale printed.
        File.Delete(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TICKET.txt"))
        ' Aplicacion's start from its connection on, without the licence checks.
        Aplicacion.CambioIdioma("ESP")
        Aplicacion.SkinActual = DevExpress.Skins.CommonSkins.GetSkin(Aplicacion.Aspecto.ActiveLookAndFeel)
        ' Runs after the paths, ini file and device file are set, since loading the shop and its
        ' peripherals depends on them.
        CargarTienda()
    End Sub

    ''' <summary>
    ''' What the till's start loads once connected: shop, parameters, peripherals, sellers, customers and an empty sale.
    ''' </summary>
    Friend Shared Sub CargarTienda()
        ' Tests call this again after changing parameter rows, so everything below must be safe to
        ' repeat.
        Aplicacion.CargarDatosTienda()
        ' Setting Instancia to 0 is how these tests make a settings class read its values again,
        ' as the comments in the tests say.
        Parametros.[Shared].Instancia = 0
        Parametros.FormasDePago.Configuracion.Instancia = 0
        Parametros.Impresion.Ticket.Instancia = 0
        Parametros.Cajon.Configuracion.Instancia = 0
        ' Built after the resets, so it reads the current shared parameters.
        Dim oParametros As New Parametros.[Shared]()
        ' The loaded devices, printer list and loaded-name string are emptied so CargarPerifericos
        ' loads the device file again instead of keeping an earlier test's devices.
        DispositivosOPOS.oDispositivos = Nothing
        DispositivosOPOS.Printers.Clear()
        DispositivosOPOS.sNombresDispositivosCargados = ""
        Aplicacion.CargarPerifericos()
        Aplicacion.CargaVendedoresEnTablaAplicacion()
        Aplicacion.CargaClientesEnTablaAplicacion()
        ' Sale 0 starts empty; hooking CambioEnTotales to CalculaTotales keeps ImporteTotalVenta
        ' current as lines are added.
        Aplicacion.Venta = New Venta(0)
        AddHandler Aplicacion.Venta.CambioEnTotales, AddressOf Aplicacion.Venta.CalculaTotales
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Aplicacion.blnSQLCompac = False
        VGSQL.CerrarConexion()
        ' Restores the device file to what it was before the test, or deletes it if there was
        ' none.
        If sDispositivosAntes Is Nothing Then File.Delete(sDispositivos) Else File.WriteAllText(sDispositivos, sDispositivosAntes)
        Threading.Thread.CurrentThread.CurrentCulture = oCultura
    End Sub

    ''' <summary>
    ''' Archivo > Salir on the sales screen run as Main runs it, with the uncontrolled close
    ''' (CierreTpvNOControlado=1: the test host lives on where the till would end with End) and the
    ''' till's activity log on: its Application.Run ends, the held sale is released and the close is logged.
    ''' </summary>
    <Fact>
    Public Sub AlSalirLaVentaQuedaAparcadaYSeApuntaElCierre()
        ' Activity logging must be on for the close to be written to the log read at the end.
        oServidor.Ejecutar("UPDATE Cajas SET RegistrarActividad=1")
        oServidor.Ejecutar("INSERT INTO TPVParametros (Ambito, Seccion, Clave, Valor) VALUES ('General', 'Configuracion', 'CierreTpvNOControlado', '1')")
        ' The settings read anew, as a new start of the till reads them.
        Parametros.General.Configuracion.Instancia = 0
        ' The Finally undoes the parameter row, the logging flag and the cached settings even if
        ' the run fails, because later tests share this database.
        Try
            CargarTienda()
            Aplicacion.strDirectorioActividad = Path.Combine(sCarpeta, "Actividad.log")
            ' Main's splash and sales screen; seller 1 logs in on its Load, and once it is shown a line and Archivo > Salir.
            Dim oVentas As New frmVentas
            ' BeginInvoke queues the line and the Salir click until the form has finished showing,
            ' so they run inside the message loop started by Application.Run.
            AddHandler oVentas.Shown, Sub() oVentas.BeginInvoke(Sub()
                                                                    Aplicacion.Venta.InsertaLinea("1")
                                                                    CType(Pantalla.Campo(oVentas, "StbMenu"), DevExpress.XtraBars.Bar).Manager.Items("ArchivoSalir").PerformClick()
                                                                End Sub)
            ' Atendiendo answers the seller window that opens during Load: it enters seller 1 and
            ' presses accept.
            SydeRelTests.Atendiendo(New Dictionary(Of Type, Action(Of Form)) From {{GetType(frmSeleccionVendedor), Sub(f)
                                                                                                                    Pantalla.Campo(f, "txtVendedor").EditValue = 1
                                                                                                                    Pantalla.Llamar(f, "pnbAceptar_Click", Nothing, EventArgs.Empty)
                                                                                                                End Sub}},
                                    Sub()
                                        Main.frmSplash = New SplashScreen
                                        Main.frmSplash.ShowSplash()
                                        ' Blocks until the sales form closes; the
                                        ' uncontrolled-close setting lets control come back here
                                        ' instead of ending the process.
                                        Application.Run(oVentas)
                                    End Sub)
        Finally
            oServidor.Ejecutar("DELETE FROM TPVParametros WHERE Clave='CierreTpvNOControlado'")
            oServidor.Ejecutar("UPDATE Cajas SET RegistrarActividad=0")
            Parametros.General.Configuracion.Instancia = 0
        End Try
        ' The unfinished sale must be left held, with Situacion 1, for shop 1 and till 1.
        Assert.Equal(1, CInt(Cobro.Valor("SELECT Situacion FROM TPVVentasEnReposo WHERE NumeroDeTienda=1 AND NumeroDeCaja=1")))
        ' Only the last line of the activity log is checked, so the close must be the final entry
        ' written.
        Assert.EndsWith("Cierre del TPV", File.ReadAllLines(Aplicacion.strDirectorioActividad).Last())
    End Sub

    <Fact>
    Public Sub UnaVentaCobradaGrabaSusFilasEnElServidor()
        Aplicacion.Venta.InsertaLinea("1")
        Aplicacion.Venta.InsertaLinea("1")
        Dim lstAvisos As List(Of String) = Nothing
        ' Two lines of item 1 at 2.5 make 5; a 10 note is entered and accepted, so the change is
        ' 10 - 5 = 5.
        Dim oVisor As VisorVenta = Cobro.Cobrar(Sub(f)
                                                    Cobro.Pulsar(f, "pnbMonedero_Click", Cobro.Control(f, "pnbEurBillete10"))
                                                    Cobro.Pulsar(f, "BtAceptar_Click", Nothing)
                                                End Sub, lstAvisos)
        Assert.Empty(lstAvisos)
        Assert.Equal(New Double() {5, 10, 5}, New Double() {oVisor.ImporteTot, oVisor.Recibido, oVisor.Cambio})
        ' Up from the 0 set in the constructor, which shows that exactly one ticket was numbered.
        Assert.Equal(1L, CLng(Cobro.Valor("SELECT NumeroDeTicketCliente FROM Cajas WHERE NumeroDeTienda=1 AND NumeroDeCaja=1")))
        Assert.Equal(5.0, CDbl(Cobro.Valor("SELECT SUM(Importe) FROM DiarioCaja WHERE Ticket=1 AND FormaDePago='EFECTIVO'")), 2)
        ' The invoice net and VAT together must add up to the 5 collected.
        Assert.Equal(5.0, CDbl(Cobro.Valor("SELECT SUM(ImporteFactura + ImporteIva) FROM Estadisticas WHERE NumeroDeFactura=1")), 2)
        Assert.Contains("5,00", File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TICKET.txt")))
    End Sub

    <Fact>
    Public Sub ElCierreZSeGrabaEnElServidorYSuImpresionLlevaLasVentasPorFamilia()
        ' These concept codes are inserted first; the closing's declaration and discrepancy rows
        ' refer to them.
        For Each aConcepto() As String In New String()() {New String() {"ID", "Inicio de dia"}, New String() {"CD", "Declaracion"}, New String() {"DE", "Descuadre"}, New String() {"SU", "Sobrante"}, New String() {"SF", "Salida de fondos"}}
            oServidor.Ejecutar("INSERT INTO ConceptosCuentas (IdConcepto, Descripcion, Cobros, Pagos, Asiento) VALUES ('" & aConcepto(0) & "', '" & aConcepto(1) & "', 0, 0, 0)")
        Next
        ' The day: opening float 100, ticket 1 of 50 in cash (family 01), a card sale of 30.
        Dim sCampos As String = "INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Serie, FormaDePago, CobroOPago, Importe, ImporteZ, Situacion, Vendedor, ConceptoId) VALUES (1, 1, GETDATE(), "
        ' Ticket 0 carries the opening float of 100 as concept ID, already in ImporteZ; the two
        ' sales below have a NULL ImporteZ and are pending ('P').
        oServidor.Ejecutar(sCampos & "0, '', 'EFECTIVO', 'C', 0, 100, 'P', 1, 'ID')")
        oServidor.Ejecutar(sCampos & "1, 'A', 'EFECTIVO', 'C', 50, NULL, 'P', 1, 'TK')")
        oServidor.Ejecutar(sCampos & "2, 'A', 'TARJETA', 'C', 30, NULL, 'P', 1, 'TK')")
        ' Net 41.32 plus VAT 8.68 gives 50, the cash ticket, in family 01 with a quantity of 20.
        oServidor.Ejecutar("INSERT INTO Estadisticas (FechaFactura, NumeroDeTienda, NumeroDeCaja, NumeroDeFactura, Serie, TipoDocumento, CodigoDeArticulo, CodigoDeCliente, Familia, Cantidad, ImporteFactura, ImporteIva, ImporteRecargoEquivalencia) VALUES (GETDATE(), 1, 1, 1, 'A', 'TK', '1', 1, '01', 20, 41.32, 8.68, 0)")
        Pantalla.Accion("CajaArqueoOCierreDeCaja", Sub(f)
                                                       ' The action may open other forms; only the
                                                       ' cash-count window is handled.
                                                       If Not TypeOf f Is frmArqueoOCierreDeCaja Then Return
                                                       Dim oVista = Pantalla.Campo(f, "GridViewDeclaracion")
                                                       ' The cash declared is 150 (the float of 100 plus
                                                       ' the sale of 50) and the card amount is 30, so the
                                                       ' amounts match what was booked.
                                                       Pantalla.Celda(oVista, "EFECTIVO", "Declaracion", 150.0)
                                                       Pantalla.Celda(oVista, "TARJETA", "Declaracion", 30.0)
                                                       ' F12 is pressed twice; the checks below show
                                                       ' whether the closing actually ran.
                                                       Pantalla.Llamar(f, "ProcesaTecla", f, Keys.F12)
                                                       Pantalla.Llamar(f, "ProcesaTecla", f, Keys.F12)
                                                   End Sub)
        ' A positive Z code is proof that a closing was stored; if it is missing, the collected
        ' warning boxes become the failure message.
        Dim iZ As Integer = CInt(Cobro.Valor("SELECT MAX(CodigoZ) FROM DiarioCaja"))
        Assert.True(iZ > 0, String.Join(" / ", Pantalla.Avisos))
        Assert.Equal(150.0, CDbl(Cobro.Valor("SELECT ImporteZ FROM DiarioCaja WHERE ConceptoId='CD' AND FormaDePago='EFECTIVO' AND CodigoZ=" & iZ)))
        ' After the Z no row is left pending except the opening float.
        Assert.Equal(0L, CLng(Cobro.Valor("SELECT COUNT(*) FROM DiarioCaja WHERE Situacion='P' AND ConceptoId<>'ID'")))
        ' The printout's data: the sales of the Z by family.
        Assert.True(File.Exists(Path.Combine(sCarpeta, "ArqueoDeCajaDeclaracion.xml")), String.Join(" / ", Pantalla.Avisos))
        Dim oDatos As New DataSet
        oDatos.ReadXml(Path.Combine(sCarpeta, "ArqueoDeCajaDeclaracion.xml"))
        Dim oFamilia As DataRow = oDatos.Tables("OperacionesFamilias").Rows(0)
        ' Family 01 must show the 50 sold; Cuenta must equal the quantity of 20 recorded in
        ' Estadisticas.
        Assert.Equal(New Object() {"01", 50.0, 20.0}, New Object() {oFamilia("Familia"), CDbl(oFamilia("Importe")), CDbl(oFamilia("Cuenta"))})
    End Sub

    <Fact>
    Public Sub UnaLineaDeInventarioIncorporadaEsElStockRealEnElServidor()
        oServidor.Ejecutar("INSERT INTO Almacenes (CodigoDeAlmacen, NombreDelAlmacen, EsTienda, TratarTransito) VALUES (1, 'Tienda', 1, 0)")
        ' The starting stock of 5 shows that posting the count replaces the stock rather than
        ' adding to it.
        oServidor.Ejecutar("INSERT INTO Stocks (Almacen, CodigoDeArticulo, StockReal, StockReservado, PendienteRecibir, PendienteServir) VALUES (1, '1', 5, 0, 0, 0)")
        oServidor.Ejecutar("UPDATE Articulos SET TratarStock=1")
        Dim sInventario As String = ""
        ' Two counts of the item, joined into one line, then posted (F5).
        Pantalla.Accion("StocksInventario", Sub(f)
                                                If TypeOf f Is frmInventarios Then
                                                    sInventario = Pantalla.Campo(f, "cbInventarios").Text
                                                    ' Counts of 3 and 1 for the same item;
                                                    ' OptimizarInventario then merges them into one line
                                                    ' of 4.
                                                    Pantalla.Llamar(f, "InsertaLinea", "1", 3.0)
                                                    Pantalla.Llamar(f, "InsertaLinea", "1", 1.0)
                                                    Pantalla.Llamar(f, "OptimizarInventario")
                                                    Pantalla.Llamar(f, "ProcesaTecla", f, Keys.F5)
                                                ElseIf TypeOf f Is frmInventariosActualizar Then
                                                    ' The confirmation window opened by F5 is accepted.
                                                    Pantalla.Llamar(f, "btAceptar_Click", f, EventArgs.Empty)
                                                End If
                                            End Sub)
        ' One stored line for this inventory shows the two counts were merged before posting.
        Assert.Equal(1L, CLng(Cobro.Valor("SELECT COUNT(*) FROM InventarioFisico WHERE IdInventario='" & sInventario & "'")))
        ' The stock becomes 4, the counted total, instead of 5 + 4.
        Assert.Equal(4.0, CDbl(Cobro.Valor("SELECT StockReal FROM Stocks WHERE Almacen=1 AND CodigoDeArticulo='1'")))
        Assert.True(CBool(Cobro.Valor("SELECT Incorporado FROM InventarioFisico WHERE IdInventario='" & sInventario & "'")), String.Join(" / ", Pantalla.Avisos))
    End Sub

    ''' <summary>
    ''' Main's splash and sales screen, shown; seller 1 logs in on its Load. Returns the boxes it showed.
    ''' The splash, which its timer would close later, goes at once.
    ''' </summary>
    Private Shared Function PantallaDeVentas(ByVal oVentas As frmVentas) As List(Of String)
        ' Show is used instead of Application.Run so control returns as soon as the form is shown;
        ' the Finally disposes the splash at once.
        Main.frmSplash = New SplashScreen
        Try
            Return SydeRelTests.Atendiendo(New Dictionary(Of Type, Action(Of Form)) From {{GetType(frmSeleccionVendedor), Sub(f)
                                                                                                                   Pantalla.Campo(f, "txtVendedor").EditValue = 1
                                                                                                                   Pantalla.Llamar(f, "pnbAceptar_Click", Nothing, EventArgs.Empty)
                                                                                                               End Sub}},
                                           Sub()
                                               Main.frmSplash.ShowSplash()
                                               oVentas.Show()
                                           End Sub)
        Finally
            Main.frmSplash.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' A till whose customer display has its idle time at 0 (VisorCliente TiempoInactividad): the
    ''' sales screen loads and becomes the program's main screen.
    ''' </summary>
    <Fact>
    Public Sub ConElVisorSinTiempoDeInactividadLaPantallaDeVentasArranca()
        oServidor.Ejecutar("INSERT INTO TPVParametros (Ambito, Seccion, Clave, Valor) VALUES ('VisorCliente', 'Configuracion', 'TiempoInactividad', '0')")
        ' The settings read anew, as a new start of the till reads them.
        Parametros.VisorCliente.Configuracion.Instancia = 0
        Try
            CargarTienda()
            Using oVentas As New frmVentas
                ' No message box may appear while the sales screen starts with an idle time of 0.
                Assert.Empty(PantallaDeVentas(oVentas))
                Assert.Same(oVentas, Aplicacion.PantallaPrincipal)
            End Using
        Finally
            ' PantallaPrincipal is shared state, so it is cleared before later tests run.
            Aplicacion.PantallaPrincipal = Nothing
            oServidor.Ejecutar("DELETE FROM TPVParametros WHERE Ambito='VisorCliente' AND Clave='TiempoInactividad'")
            Parametros.VisorCliente.Configuracion.Instancia = 0
        End Try
    End Sub

    ''' <summary>
    ''' On the sales screen the cashier types 2,5 on the keypad and presses the multiplier key: the
    ''' next article (2,50 each) enters with a quantity of 2,5.
    ''' </summary>
    <Fact>
    Public Sub ElMultiplicadorDelTecladoGuardaUnaCantidadConDecimales()
        Try
            Using oVentas As New frmVentas
                PantallaDeVentas(oVentas)
                ' Digits and the comma go into keypad 0 as if typed; the ",X" key on keypad 1 then
                ' turns the typed 2,5 into the next line's quantity.
                For Each sTecla As String In New String() {"2", ",", "5"}
                    Pantalla.Llamar(oVentas, "BarraTeclado1_Click", 0, sTecla)
                Next
                Pantalla.Llamar(oVentas, "BarraTeclado1_Click", 1, ",X")
                Aplicacion.Venta.InsertaLinea("1")
            End Using
            ' Venta.Lineas is read after the form is disposed; the quantity 2.5 times the price
            ' 2.5 gives the total of 6.25.
            Assert.Equal(2.5, CDbl(Venta.Lineas.Rows(0)("CantidadFacturada")), 3)
            Assert.Equal(6.25, Venta.ImporteTotalVenta, 2)
        Finally
            Aplicacion.PantallaPrincipal = Nothing
            ' The multiplier changes the default quantity, so it is set back to the configured
            ' value for later tests.
            Venta.CantidadPorDefecto = Parametros.General.Configuracion.intCantidadPorDefecto
        End Try
    End Sub

End Class
