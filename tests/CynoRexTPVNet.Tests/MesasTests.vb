Imports System.Collections.Generic
Imports System.Data
Imports System.Reflection
Imports System.Windows.Forms
Imports CynoRex.TPV.Net
Imports Xunit

''' <summary>
''' The restaurant on the till's database (Compact mode): tables 1 and 2 of section "1" with their
''' parked sales (TPVVentasEnReposo), chosen in the table window, split and joined through the
''' forms' own code.
''' </summary>
Public Class MesasTests
    Implements IClassFixture(Of BaseDePrueba), IDisposable

    Private ReadOnly oBase As BaseDePrueba
    Private ReadOnly oAvisos As Timer
    Private ReadOnly oCultura As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
    Private ReadOnly sSector As String
    Private ReadOnly bReposo As Boolean
    Private ReadOnly oIni As TelviZa.Helpers.IniFileIO = Aplicacion.oIniIO
    Private ReadOnly sNombreBaseDatos As String = Aplicacion.strNombreBaseDatos

    Public Sub New(ByVal oBase As BaseDePrueba)
        Me.oBase = oBase
        Tienda.Preparar(oBase)
        ' Warnings the till shows while these tables are used (no receipt printer on this till)
        ' are acknowledged as the cashier would.
        oAvisos = Avisos()
        Aplicacion.resImagenes = New Helpers.ResourceManager("CynoRex.Tpv.Net.Imagenes")
        Aplicacion.oIniIO = New TelviZa.Helpers.IniFileIO(IO.Path.Combine(oBase.Carpeta, "VGETpvNet.ini"))
        ' A restaurant till that keeps its sales parked (General/Configuracion Sector=RES, VentaEnEspera=1).
        sSector = Parametros.General.Configuracion.strSector
        bReposo = Parametros.General.Configuracion.blnVentasEnReposo
        Parametros.General.Configuracion.strSector = "RES"
        Parametros.General.Configuracion.blnVentasEnReposo = True
        For Each strTabla As String In New String() {"Mesas", "Secciones", "TPVVentasEnReposo", "Auditoria"}
            oBase.Ejecutar("DELETE FROM " & strTabla)
        Next
        oBase.Ejecutar("INSERT INTO Secciones (SeccionId, CodigoDeCliente, Filas, Columnas, SizeBtn, VerSoloImagen) VALUES ('1', 0, 1, 2, 80, 0)")
        For iMesa As Integer = 1 To 2
            oBase.Ejecutar("INSERT INTO Mesas (NumeroDeTienda, Caja, Salon, Mesa, Nombre, Capacidad, CodigoDeCliente, Visible) VALUES (1, 1, '1', " & iMesa & ", '" & iMesa & "', 4, 0, 1)")
            Assert.Equal(iMesa, Mesa.Crea(iMesa))
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        oAvisos.Dispose()
        Parametros.General.Configuracion.strSector = sSector
        Parametros.General.Configuracion.blnVentasEnReposo = bReposo
        Aplicacion.oIniIO = oIni
        Aplicacion.strNombreBaseDatos = sNombreBaseDatos
        Threading.Thread.CurrentThread.CurrentCulture = oCultura
    End Sub

    Private Shared Function Campo(ByVal oForm As Object, ByVal sNombre As String) As Object
        Dim t As Type = oForm.GetType()
        Dim p As PropertyInfo = t.GetProperty(sNombre, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
        If p IsNot Nothing Then Return p.GetValue(oForm, Nothing)
        Return t.GetField(sNombre, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(oForm)
    End Function

    Private Shared Function Llamar(ByVal oForm As Object, ByVal sMetodo As String, ParamArray args() As Object) As Object
        Return oForm.GetType().GetMethod(sMetodo, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(oForm, args)
    End Function

    ''' <summary>
    ''' The cashier types the table number in the table window and presses Enter; the window
    ''' gives back the table it chose.
    ''' </summary>
    Friend Shared Function ElegirMesa(ByVal sMesa As String) As Integer
        Using f As New frmSeleccionMesa
            f.RedimensionarControles()
            f.Show()
            Application.DoEvents()
            Campo(f, "txtMesa").EditValue = sMesa
            Llamar(f, "ProcesaTecla", f, Keys.Enter)
            Assert.Equal(DialogResult.OK, f.DialogResult)
            Return CInt(f.Buffer)
        End Using
    End Function

    <Fact>
    Public Sub UnaMesaAparcadaVuelveEntera()
        Aplicacion.Venta = New Venta(1)
        Aplicacion.Venta.InsertaLinea("A1")
        Aplicacion.Venta.InsertaLinea("A2")
        Aplicacion.Venta.CalculaTotales()

        ' Parked; the cashier serves table 2 and then comes back to table 1.
        Aplicacion.Venta.Libera()
        Aplicacion.Venta = New Venta(ElegirMesa("2"))
        Assert.Equal(0, Venta.Lineas.Rows.Count)
        Aplicacion.Venta.Libera()
        Aplicacion.Venta = New Venta(ElegirMesa("1"))
        Aplicacion.Venta.CalculaTotales()

        Assert.Equal(1, CInt(Venta.Cabecera.Rows(0)("Mesa")))
        Assert.Equal({"A1", "A2"}, Venta.Lineas.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("CodigoDeArticulo"))).ToArray())
        Assert.Equal(3.75, Venta.ImporteTotalVenta, 2)
    End Sub

    <Fact>
    Public Sub UnaMesaConNumeroSaltadoSeEligePorSuNumero()
        ' Table 5 added to the section after tables 1 and 2; the cashier types its number.
        oBase.Ejecutar("INSERT INTO Mesas (NumeroDeTienda, Caja, Salon, Mesa, Nombre, Capacidad, CodigoDeCliente, Visible) VALUES (1, 1, '1', 5, '5', 4, 0, 1)")
        Assert.Equal(5, ElegirMesa("5"))
    End Sub

    ''' <summary>
    ''' Table 1 holds an open order when tables 3 and 4 are added to the section: the table window
    ''' gives the new tables their rows, and table 1 is still occupied.
    ''' </summary>
    <Fact>
    Public Sub DosMesasNuevasNoLiberanUnaMesaOcupada()
        OcuparMesa1YAñadirMesas3Y4()

        Assert.Equal(2, ElegirMesa("2"))

        ComprobarMesa1OcupadaYMesas3Y4Libres()
    End Sub

    ''' <summary>
    ''' The same while the till checks the section's tables (Rutinas.ComprobarSiHayQueCrearMesasDeRestauracion):
    ''' the new tables get their slots and table 1 keeps its open order.
    ''' </summary>
    <Fact>
    Public Sub LaComprobacionDeMesasNoLiberaUnaMesaOcupada()
        OcuparMesa1YAñadirMesas3Y4()

        Helpers.DAL.Rutinas.ComprobarSiHayQueCrearMesasDeRestauracion()

        ComprobarMesa1OcupadaYMesas3Y4Libres()
    End Sub

    ''' <summary>
    ''' Table 1 takes an open order, then tables 3 and 4 are added to its section.
    ''' </summary>
    Private Sub OcuparMesa1YAñadirMesas3Y4()
        Aplicacion.Venta = New Venta(1)
        Aplicacion.Venta.InsertaLinea("A1")
        Aplicacion.Venta.Libera()
        For iMesa As Integer = 3 To 4
            oBase.Ejecutar("INSERT INTO Mesas (NumeroDeTienda, Caja, Salon, Mesa, Nombre, Capacidad, CodigoDeCliente, Visible) VALUES (1, 1, '1', " & iMesa & ", '" & iMesa & "', 4, 0, 1)")
        Next
    End Sub

    ''' <summary>
    ''' Table 1 keeps its open order, tables 3 and 4 have a free row each, and the section has no other.
    ''' </summary>
    Private Shared Sub ComprobarMesa1OcupadaYMesas3Y4Libres()
        Assert.Equal(1, CInt(VGSQL.ExecuteSQLScalar("SELECT Situacion FROM TPVVentasEnReposo WHERE Mesa=1 AND SeccionId='1'", True)))
        Assert.Equal(2, CInt(VGSQL.ExecuteSQLScalar("SELECT COUNT(*) FROM TPVVentasEnReposo WHERE Mesa IN (3, 4) AND SeccionId='1' AND Situacion=0", True)))
        Assert.Equal(4, CInt(VGSQL.ExecuteSQLScalar("SELECT COUNT(*) FROM TPVVentasEnReposo WHERE SeccionId='1'", True)))
    End Sub

    <Fact>
    Public Sub UnaCuentaSeparadaYLoQueQuedaSumanElTotal()
        Aplicacion.Venta = New Venta(1)
        Aplicacion.Venta.InsertaLinea("A1")
        Aplicacion.Venta.InsertaLinea("A2")
        Aplicacion.Venta.CalculaTotales()

        ' The diner takes "Leche" (2,25) to a bill of his own and pays it.
        Using f As New frmSepararCuentas
            f.Show()
            Application.DoEvents()
            Dim GVO As DevExpress.XtraGrid.Views.Grid.GridView = Campo(f, "GVO")
            GVO.ClearSelection()
            GVO.SelectRow(1)
            Campo(f, "btMas").PerformClick()
            Campo(f, "BtCobrar").PerformClick()
        End Using

        ' The bill paid as a ticket of its own, and what is left parked on table 1.
        Dim dblCobrado As Double = VGSQL.ExecuteSQLScalar("SELECT SUM(ImporteFactura + ImporteIva) FROM Estadisticas WHERE NumeroDeFactura=1", True)
        Dim dblPendiente As Double = VGSQL.ExecuteSQLScalar("SELECT SUM(Importe) FROM TPVVentasEnReposoLin WHERE Mesa=1 AND SeccionId='1'", True)
        Assert.Equal(2.25, dblCobrado, 2)
        Assert.Equal(1.5, dblPendiente, 2)
        Assert.Equal(3.75, dblCobrado + dblPendiente, 2)
    End Sub

    ''' <summary>
    ''' A split bill paid as ticket 1: the till's counter and its copy in the ini file (the section of
    ''' the till's database, where the emergency start reads it) both hold 1.
    ''' </summary>
    <Fact>
    Public Sub UnaCuentaSeparadaDejaSuNumeroEnLaCajaYEnElIni()
        ' The section as the start names it (Aplicacion.LeerIni).
        Aplicacion.strNombreBaseDatos = ConnectionParams.Database
        Aplicacion.oIniIO.DeleteKey(Aplicacion.strNombreBaseDatos, "TicketT1C1")
        Aplicacion.Venta = New Venta(1)
        Aplicacion.Venta.InsertaLinea("A1")
        Aplicacion.Venta.InsertaLinea("A2")
        Aplicacion.Venta.CalculaTotales()
        Using f As New frmSepararCuentas
            f.Show()
            Application.DoEvents()
            Dim GVO As DevExpress.XtraGrid.Views.Grid.GridView = Campo(f, "GVO")
            GVO.ClearSelection()
            GVO.SelectRow(1)
            Campo(f, "btMas").PerformClick()
            Campo(f, "BtCobrar").PerformClick()
        End Using
        Assert.Equal(1L, CLng(VGSQL.ExecuteSQLScalar("SELECT COUNT(*) FROM Estadisticas WHERE NumeroDeFactura=1", True)))
        Assert.Equal(1L, CLng(VGSQL.ExecuteSQLScalar("SELECT NumeroDeTicketCliente FROM Cajas WHERE NumeroDeTienda=1 AND NumeroDeCaja=1", True)))
        Assert.Equal("1", Aplicacion.oIniIO.GetString(Aplicacion.strNombreBaseDatos, "TicketT1C1", ""))
    End Sub

    ''' <summary>
    ''' A till with cash and credit, credit set up as its credit payment method: the split-bill
    ''' window offers cash to pay the split bill, and not credit.
    ''' </summary>
    <Fact>
    Public Sub UnaCuentaSeparadaNoSeOfreceACredito()
        oBase.Ejecutar("INSERT INTO FormasDePago (FormaDePago, DocumentoDePago, EsDeTpv, EsMoneda) VALUES ('EFECTIVO', 'Efectivo', 1, 0)")
        oBase.Ejecutar("INSERT INTO FormasDePago (FormaDePago, DocumentoDePago, EsDeTpv, EsMoneda) VALUES ('CREDITO', 'Crédito', 1, 0)")
        oBase.Ejecutar("INSERT INTO TPVParametros (Ambito, Seccion, Clave, Valor) VALUES ('FormasDePago', 'Configuracion', 'CodigoCredito', 'CREDITO')")
        Dim lstFormas As New List(Of String)
        Try
            Parametros.FormasDePago.Configuracion.Instancia = 0
            Parametros.[Shared].Instancia = 0
            Dim oParametros As New Parametros.[Shared]()
            Aplicacion.Venta = New Venta(1)
            Aplicacion.Venta.InsertaLinea("A1")
            Aplicacion.Venta.InsertaLinea("A2")
            Aplicacion.Venta.CalculaTotales()
            Using f As New frmSepararCuentas
                f.Show()
                Application.DoEvents()
                For Each oFila As DataRow In CType(Campo(f, "dttFormasDePago"), DataTable).Rows
                    lstFormas.Add(CStr(oFila("FormaDePago")))
                Next
            End Using
        Finally
            ' The till of the other tests has no payment methods and no credit.
            oBase.Ejecutar("DELETE FROM TPVParametros WHERE Ambito='FormasDePago' AND Clave='CodigoCredito'")
            oBase.Ejecutar("DELETE FROM FormasDePago")
            Parametros.FormasDePago.Configuracion.Instancia = 0
            Parametros.[Shared].Instancia = 0
            Dim oParametros As New Parametros.[Shared]()
        End Try
        Assert.Equal({"EFECTIVO"}, lstFormas.ToArray())
    End Sub

    ''' <summary>
    ''' Splitting the bill from the collect window of the sales screen (its receipts key in a
    ''' restaurant): "Leche" is paid as a bill of its own, the cashier leaves the split window and
    ''' the sales screen is reloaded with what is left on table 1, with no error box on the way.
    ''' </summary>
    <Fact>
    Public Sub UnaCuentaSeparadaDesdeElCobroRecargaLaPantallaDeVentas()
        oAvisos.Stop()
        Aplicacion.Venta = New Venta(1)
        Aplicacion.Venta.InsertaLinea("A1")
        Aplicacion.Venta.InsertaLinea("A2")
        Aplicacion.Venta.Libera()
        Dim lstLineas As New List(Of String)
        Dim lstAvisos As List(Of String) = EnLaVenta(1, "OcultoCobrar", New Dictionary(Of Type, Action(Of Form)) From {
            {GetType(frmCobrar), Sub(f) Cobro.Pulsar(f, "BtRecibos_Click", Nothing)},
            {GetType(frmSepararCuentas), Sub(f) f.BeginInvoke(Sub()
                                                                  Dim GVO As DevExpress.XtraGrid.Views.Grid.GridView = Campo(f, "GVO")
                                                                  GVO.ClearSelection()
                                                                  GVO.SelectRow(1)
                                                                  Campo(f, "btMas").PerformClick()
                                                                  Campo(f, "BtCobrar").PerformClick()
                                                                  Campo(f, "BtSalir").PerformClick()
                                                              End Sub)}},
            Sub(oVentas)
                Dim GridView As DevExpress.XtraGrid.Views.Grid.GridView = Campo(oVentas, "GridView")
                For i As Integer = 0 To GridView.RowCount - 1
                    lstLineas.Add(CStr(GridView.GetRowCellValue(i, "CodigoDeArticulo")))
                Next
            End Sub)
        ' The split bill's ticket finds no printer set up on this till: that box may come up, no other.
        Assert.Empty(lstAvisos.Where(Function(s) Not s.StartsWith("MessageBoxForm: VgeTpvNet Error impresión:")))
        Assert.Equal({"A1"}, lstLineas.ToArray())
    End Sub

    ''' <summary>
    ''' Runs the action on a sales screen (its grid and texts set up as its Load does) showing table
    ''' iMesa (none when 0); each window
    ''' of a type in oPasos gets the cashier's step once it is up, any other window is closed and
    ''' noted; oAlFinal reads the sales screen once the action is over.
    ''' </summary>
    Friend Shared Function EnLaVenta(ByVal iMesa As Integer, ByVal strAccion As String, ByVal oPasos As Dictionary(Of Type, Action(Of Form)), Optional ByVal oAlFinal As Action(Of frmVentas) = Nothing) As List(Of String)
        Dim lstAvisos As New List(Of String)
        Dim lstAtendidas As New List(Of Form)
        Using oVentas As New frmVentas
            For Each strPaso As String In New String() {"PreparaGrid", "PreparaLayout"}
                Llamar(oVentas, strPaso)
            Next
            ' The table chosen, loaded on the screen as the table window's choice loads it.
            If iMesa > 0 Then Llamar(oVentas, "CargaMesa", iMesa)
            Application.DoEvents()
            ' A timer does not tick again while a window its tick opened is up: a second one works the windows opened from there.
            Using oTemporizador As New Timer With {.Interval = 300}, oTemporizador2 As New Timer With {.Interval = 400}
                Dim oTick As EventHandler = Sub()
                                                For Each f As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
                                                    If f Is oVentas OrElse lstAtendidas.Contains(f) Then Continue For
                                                    If oPasos.ContainsKey(f.GetType()) Then
                                                        lstAtendidas.Add(f)
                                                        oPasos(f.GetType())(f)
                                                    Else
                                                        lstAvisos.Add(f.GetType().Name & ": " & f.Text & " " & CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(f)))
                                                        f.Close()
                                                    End If
                                                Next
                                            End Sub
                AddHandler oTemporizador.Tick, oTick
                AddHandler oTemporizador2.Tick, oTick
                oTemporizador.Start()
                oTemporizador2.Start()
                Llamar(oVentas, "ProcesaAccion", strAccion, Nothing)
                oTemporizador.Stop()
                oTemporizador2.Stop()
            End Using
            oAlFinal?.Invoke(oVentas)
        End Using
        For Each t As Type In oPasos.Keys
            If Not lstAtendidas.Exists(Function(f) f.GetType() Is t) Then lstAvisos.Add(t.Name & " did not come up")
        Next
        Return lstAvisos
    End Function

    ''' <summary>
    ''' Tables whose customer is no longer on the till: table 2 served to customer 7, who is then
    ''' deleted, and table 3 laid out for customer 8, who was never brought down. Each opens with
    ''' its own lines (not those of the table served before) under the usual customer.
    ''' </summary>
    <Fact>
    Public Sub UnaMesaDeUnClienteQueNoEstaSeAbreConSusLineas()
        oBase.Ejecutar("INSERT INTO Clientes (CodigoDeCliente, Nombre, VentasConIvaIncluido, RecargoEnElIva, ExentoDeIva, Descuento1, ClienteObsoleto) VALUES (7, 'Luis', 1, 0, 0, 0, 0)")
        Aplicacion.Venta = New Venta(2)
        Assert.True(Aplicacion.Venta.CambioDeCliente(7))
        Aplicacion.Venta.InsertaLinea("A2")
        Aplicacion.Venta.Libera()
        oBase.Ejecutar("DELETE FROM Clientes WHERE CodigoDeCliente=7")
        oBase.Ejecutar("INSERT INTO Mesas (NumeroDeTienda, Caja, Salon, Mesa, Nombre, Capacidad, CodigoDeCliente, Visible) VALUES (1, 1, '1', 3, '3', 4, 8, 1)")
        Dim aMesas As New List(Of String)
        For Each sMesa As String In {"2", "3"}
            Aplicacion.Venta = New Venta(1)
            Aplicacion.Venta.InsertaLinea("A1")
            Aplicacion.Venta.Libera()
            Aplicacion.Venta = New Venta(ElegirMesa(sMesa))
            aMesas.Add(CStr(Venta.Cabecera.Rows(0)("Mesa")) & ":" & String.Join(",", Venta.Lineas.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("CodigoDeArticulo")))) & ":" & String.Join(",", Venta.Cliente.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("CodigoDeCliente")))))
            Aplicacion.Venta.Libera()
        Next
        Assert.Equal({"2:A2:0", "3::0"}, aMesas.ToArray())
    End Sub

    ''' <summary>
    ''' Closes the message boxes the forms show, as the cashier's OK; a question closed so is not
    ''' answered No, so the code goes on.
    ''' </summary>
    Friend Shared Function Avisos() As Timer
        Dim oAvisos As New Timer With {.Interval = 300}
        AddHandler oAvisos.Tick, Sub()
                                     For Each oAviso As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.GetType().Name.Contains("MessageBox")).ToList()
                                         oAviso.Close()
                                     Next
                                 End Sub
        oAvisos.Start()
        Return oAvisos
    End Function

    <Fact>
    Public Sub DosMesasUnidasJuntanSusLineas()
        Aplicacion.Venta = New Venta(1)
        Aplicacion.Venta.InsertaLinea("A1")
        Aplicacion.Venta.Libera()
        Aplicacion.Venta = New Venta(2)
        Aplicacion.Venta.InsertaLinea("A2")
        Aplicacion.Venta.Libera()

        ' Table 2 and then table 1 go to the list; the last one in it (1) takes the other.
        Assert.Equal(DialogResult.OK, EnLaLista({2, 1}, "BtUnir"))

        Assert.Equal(3, CInt(VGSQL.ExecuteSQLScalar("SELECT Situacion FROM TPVVentasEnReposo WHERE Mesa=2 AND SeccionId='1'", True)))
        Aplicacion.Venta = New Venta(1)
        Aplicacion.Venta.CalculaTotales()
        Assert.Equal({"A1", "A2"}, Venta.Lineas.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("CodigoDeArticulo"))).OrderBy(Function(c) c).ToArray())
        Assert.Equal(3.75, Venta.ImporteTotalVenta, 2)
    End Sub

    ''' <summary>
    ''' Puts the tables in the join window's list in this order (the last one is the target) and
    ''' presses the action button.
    ''' </summary>
    Private Shared Function EnLaLista(ByVal aMesas() As Integer, ByVal sBoton As String) As DialogResult
        Using f As New frmUnirMesas
            f.Sala = "1"
            f.Show()
            Application.DoEvents()
            Dim GCabecera As DevExpress.XtraGrid.Views.Grid.GridView = Campo(f, "GCabecera")
            For Each iMesa As Integer In aMesas
                For i As Integer = 0 To GCabecera.RowCount - 1
                    If CInt(GCabecera.GetRowCellValue(i, "Mesa")) = iMesa Then
                        GCabecera.ClearSelection()
                        GCabecera.FocusedRowHandle = i
                        GCabecera.SelectRow(i)
                        Exit For
                    End If
                Next
                Campo(f, "btMas").PerformClick()
            Next
            Campo(f, sBoton).PerformClick()
            Return f.DialogResult
        End Using
    End Function

    ''' <summary>
    ''' Tables 1 and 2 joined, then moved to table 3: table 3 takes the lines of both, and tables 1
    ''' and 2 are free again, table 1 under its own name.
    ''' </summary>
    <Fact>
    Public Sub UnaMesaUnidaTraspasadaLiberaSusMesas()
        oBase.Ejecutar("INSERT INTO Mesas (NumeroDeTienda, Caja, Salon, Mesa, Nombre, Capacidad, CodigoDeCliente, Visible) VALUES (1, 1, '1', 3, '3', 4, 0, 1)")
        Assert.Equal(3, Mesa.Crea(3))
        Aplicacion.Venta = New Venta(1)
        Aplicacion.Venta.InsertaLinea("A1")
        Aplicacion.Venta.Libera()
        Aplicacion.Venta = New Venta(2)
        Aplicacion.Venta.InsertaLinea("A2")
        Aplicacion.Venta.Libera()
        Assert.Equal(DialogResult.OK, EnLaLista({2, 1}, "BtUnir"))

        Assert.Equal(DialogResult.OK, EnLaLista({1, 3}, "BtTraspasar"))

        Dim aMesas() As Object = {CInt(VGSQL.ExecuteSQLScalar("SELECT Situacion FROM TPVVentasEnReposo WHERE Mesa=1 AND SeccionId='1'", True)),
                                  CStr(VGSQL.ExecuteSQLScalar("SELECT Observaciones FROM TPVVentasEnReposo WHERE Mesa=1 AND SeccionId='1'", True)),
                                  CInt(VGSQL.ExecuteSQLScalar("SELECT Situacion FROM TPVVentasEnReposo WHERE Mesa=2 AND SeccionId='1'", True))}
        Assert.Equal(New Object() {0, "1", 0}, aMesas)
        Aplicacion.Venta = New Venta(3)
        Assert.Equal({"A1", "A2"}, Venta.Lineas.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("CodigoDeArticulo"))).OrderBy(Function(c) c).ToArray())
    End Sub

    ''' <summary>
    ''' Tables 1 and 2 joined, then split again: table 2 is free and table 1 has its own name back.
    ''' </summary>
    <Fact>
    Public Sub UnaMesaUnidaSeparadaRecuperaSuNombre()
        Aplicacion.Venta = New Venta(1)
        Aplicacion.Venta.InsertaLinea("A1")
        Aplicacion.Venta.Libera()
        Aplicacion.Venta = New Venta(2)
        Aplicacion.Venta.InsertaLinea("A2")
        Aplicacion.Venta.Libera()
        Assert.Equal(DialogResult.OK, EnLaLista({2, 1}, "BtUnir"))

        Assert.Equal(DialogResult.OK, EnLaLista({1}, "BtSeparar"))

        Dim aMesas() As Object = {CStr(VGSQL.ExecuteSQLScalar("SELECT Observaciones FROM TPVVentasEnReposo WHERE Mesa=1 AND SeccionId='1'", True)),
                                  CInt(VGSQL.ExecuteSQLScalar("SELECT Situacion FROM TPVVentasEnReposo WHERE Mesa=2 AND SeccionId='1'", True))}
        Assert.Equal(New Object() {"1", 0}, aMesas)
    End Sub

    ''' <summary>
    ''' Building a menu from the sales screen (OtrosCreacionMenu): of the two dishes offered, the one
    ''' the cashier passes to the menu goes there and the other stays offered, with no error box.
    ''' </summary>
    <Fact>
    Public Sub UnPlatoPasadoAlMenuQuedaEnElMenu()
        oAvisos.Stop()
        ' Menu "M1" (family MENU) and the dishes "Sopa" and "Tortilla" (family PLATOS), as Menu/Configuracion names them
        ' (not on offer: the back office saves the flag as 0).
        oBase.Ejecutar("DELETE FROM FamiliasDeArticulos")
        oBase.Ejecutar("DELETE FROM ArticulosComplementarios")
        oBase.Ejecutar("INSERT INTO FamiliasDeArticulos (CodigoDeFamilia, Descripcion) VALUES ('PLATOS', 'Platos')")
        oBase.Ejecutar("INSERT INTO FamiliasDeArticulos (CodigoDeFamilia, Descripcion) VALUES ('MENU', 'Menus')")
        oBase.Ejecutar("INSERT INTO Articulos (CodigoDeArticulo, Descripcion, TipoIva, Obsoleto, Familia, EnOferta) VALUES ('M1', 'Menu del dia', '1', 0, 'MENU', 0)")
        oBase.Ejecutar("INSERT INTO Articulos (CodigoDeArticulo, Descripcion, TipoIva, Obsoleto, Familia, EnOferta) VALUES ('P1', 'Sopa', '1', 0, 'PLATOS', 0)")
        oBase.Ejecutar("INSERT INTO Articulos (CodigoDeArticulo, Descripcion, TipoIva, Obsoleto, Familia, EnOferta) VALUES ('P2', 'Tortilla', '1', 0, 'PLATOS', 0)")
        oBase.Ejecutar("INSERT INTO Tarifas (CodigoDeArticulo, Tarifa, Precio) VALUES ('M1', '1', 12)")
        oBase.Ejecutar("INSERT INTO Tarifas (CodigoDeArticulo, Tarifa, Precio) VALUES ('P1', '1', 4)")
        Parametros.Menu.Configuracion.strFamiliaMenu = "MENU"
        Parametros.Menu.Configuracion.strFamiliaMenuPlatos = "PLATOS"
        Parametros.Menu.Configuracion.strArticulosMenu = "M1"

        Dim aOfrecidos() As String = Nothing
        Dim lstAvisos As List(Of String) = EnLaVenta(0, "OtrosCreacionMenu", New Dictionary(Of Type, Action(Of Form)) From {
            {GetType(frmMenu), Sub(f) f.BeginInvoke(Sub()
                                                        Dim GVO As DevExpress.XtraGrid.Views.Grid.GridView = Campo(f, "GVO")
                                                        GVO.ClearSelection()
                                                        GVO.SelectRow(0)
                                                        Campo(f, "btMas").PerformClick()
                                                        aOfrecidos = Enumerable.Range(0, GVO.RowCount).Select(Function(i) CStr(GVO.GetRowCellValue(i, "CodigoDeArticulo"))).ToArray()
                                                        Campo(f, "BtSalir").PerformClick()
                                                    End Sub)}})
        Assert.Empty(lstAvisos)
        Assert.Equal({"P2"}, aOfrecidos)
        Assert.Equal("MENU", VGSQL.ExecuteSQLScalar("SELECT Familia FROM Articulos WHERE CodigoDeArticulo='P1'", True))
        Assert.Equal(1, CInt(VGSQL.ExecuteSQLScalar("SELECT COUNT(*) FROM ArticulosComplementarios WHERE Codi='M1' AND Complementario='P1'", True)))
    End Sub

End Class

''' <summary>
''' A restaurant till working against the central (connection mode 5, taking its set-up): the
''' section's tables the central holds come down to the till.
''' </summary>
Public Class MesasOnlineTests
    Implements IClassFixture(Of BaseDePrueba), IClassFixture(Of Central)

    Private ReadOnly oCentral As Central

    Public Sub New(ByVal oBase As BaseDePrueba, ByVal oCentral As Central)
        Me.oCentral = oCentral
        Tienda.Preparar(oBase)
        oBase.Ejecutar("DELETE FROM Mesas")
        oBase.Ejecutar("UPDATE Tiendas SET ModoConexion=5, SincronizarConfTpv=1")
        oBase.Ejecutar("UPDATE Empresa SET UrlWS='" & oCentral.Url & "', UsuarioWS='tienda1', PasswordWS='pw'")
        Aplicacion.CargarDatosTienda()
        Aplicacion.CrearServiciosWeb()
        Aplicacion.iOfficeClienteID = 0
    End Sub

    ''' <summary>
    ''' Section "2" has no tables on this restaurant till; the central holds table 1 "Barra", table 2
    ''' with neither customer nor name and table 3 "Ventana" with no visibility set. The cashier opens
    ''' the table window on that section, which brings them down, and chooses table 2: all three come
    ''' down, table 2 without customer and without a name of its own, table 3 visible.
    ''' </summary>
    <Fact>
    Public Sub UnaMesaSinClienteNiNombreSeTraeDeLaCentral()
        oCentral.Ejecutar("INSERT INTO Mesas (NumeroDeTienda, Caja, Salon, Mesa, Nombre, Capacidad, CodigoDeCliente, Visible) VALUES (1, 1, '2', 1, 'Barra', 4, 0, 1)")
        oCentral.Ejecutar("INSERT INTO Mesas (NumeroDeTienda, Caja, Salon, Mesa, Nombre, Capacidad, CodigoDeCliente, Visible) VALUES (1, 1, '2', 2, NULL, 4, NULL, 1)")
        oCentral.Ejecutar("INSERT INTO Mesas (NumeroDeTienda, Caja, Salon, Mesa, Nombre, Capacidad, CodigoDeCliente, Visible) VALUES (1, 1, '2', 3, 'Ventana', 4, 0, NULL)")
        Dim sSector As String = Parametros.General.Configuracion.strSector
        Dim bReposo As Boolean = Parametros.General.Configuracion.blnVentasEnReposo
        Parametros.General.Configuracion.strSector = "RES"
        Parametros.General.Configuracion.blnVentasEnReposo = True
        Aplicacion.resImagenes = New Helpers.ResourceManager("CynoRex.Tpv.Net.Imagenes")
        Aplicacion.Seccion = "2"
        Try
            Using oAvisos As Timer = MesasTests.Avisos()
                Assert.Equal(2, MesasTests.ElegirMesa("2"))
            End Using
        Finally
            Parametros.General.Configuracion.strSector = sSector
            Parametros.General.Configuracion.blnVentasEnReposo = bReposo
        End Try

        Dim dtMesas As DataTable = VGSQL.ExecuteSQL2DT("SELECT Mesa, Nombre, CodigoDeCliente, Visible FROM Mesas WHERE Salon='2' ORDER BY Mesa", False, True)
        Assert.Equal({"1|Barra|0|True", "2|||True", "3|Ventana|0|True"}, dtMesas.Rows.Cast(Of DataRow)().Select(Function(r) r("Mesa") & "|" & r("Nombre").ToString() & "|" & r("CodigoDeCliente").ToString() & "|" & CBool(r("Visible"))).ToArray())
        Assert.Equal(DBNull.Value, dtMesas.Rows(1)("Nombre"))
    End Sub

End Class
