' These tests drive the service against the shared Servidores fixture: a till database, a central
' database and the central web service. Each test seeds rows, writes the service's XML settings
' through the settings form reached by reflection, then calls the service's private OnStart. Next
' it calls one or more timer handlers, which put jobs on the queue, and ProcesaCola, which runs
' them, before OnStop in a Finally block. The results are then checked by querying either
' database. Because one fixture serves every test in the collection, data persists between tests,
' and TiendaEnLaCentral rebuilds the central's store row each time.
Imports System.IO
Imports System.Reflection
Imports Xunit
Imports QuavoLin

''' <summary>
''' The service as a user runs it: settings written by the settings editor (006), the service
''' started, its timers' jobs run through the queue against the till's and the central databases.
''' </summary>
<Collection("Servidores")>
Public Class ServicioTests
    Private ReadOnly oServidores As Servidores
    ''' <summary>
    ''' Settings path: the service assembly's path with its extension changed to .xml;
    ''' GuardarConEditor writes it and LeerConfiguracion reads it.
    ''' </summary>
    Private ReadOnly sXml As String = Path.ChangeExtension(GetType(CCServicio).Assembly.Location, ".xml")

    ''' <summary>
    ''' xUnit passes the one collection fixture shared by every class in the "Servidores"
    ''' collection.
    ''' </summary>
    Public Sub New(ByVal s As Servidores)
        oServidores = s
    End Sub

    ''' <summary>Fills the editor's fields and saves them as its Aceptar button does after the connection test.</summary>
    Private Sub GuardarConEditor(ByVal sServidor As String, ByVal sBase As String, ByVal sUsuario As String, ByVal sClave As String)
        Dim tForm As Type = GetType(TorvaRia.INI.frmINI)
        ' Pointing the form's private shared settings path at sXml first makes both the load and
        ' save below use this test's file.
        tForm.GetField("sSettingsPath", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, sXml)
        Using f As New TorvaRia.INI.frmINI
            ' Loads the saved settings into the form before four fields are overwritten, so the
            ' rest keep their stored values.
            tForm.GetMethod("LoadSettings", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing)
            f.Controls.Find("cbServidor", True)(0).Text = sServidor
            f.Controls.Find("cbBases", True)(0).Text = sBase
            f.Controls.Find("txUsuario", True)(0).Text = sUsuario
            f.Controls.Find("txPwd", True)(0).Text = sClave
            ' SaveSettings is called directly without a connection test, so an unreachable server
            ' can still be saved.
            tForm.GetMethod("SaveSettings", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing)
        End Using
    End Sub

    ''' <summary>
    ''' Finds a non-public method by name, shared or instance; o is Nothing for shared ones. With
    ''' Llamar("X", Nothing, Nothing, Nothing) the handler gets two Nothing arguments, and with no
    ''' extra arguments it gets an empty array.
    ''' </summary>
    Private Shared Function Llamar(ByVal sMetodo As String, ByVal o As Object, ParamArray args() As Object) As Object
        Return GetType(CCServicio).GetMethod(sMetodo, BindingFlags.NonPublic Or BindingFlags.Static Or BindingFlags.Instance).Invoke(o, args)
    End Function

    ''' <summary>The central's row of store 1 on tariff 1: every flag off but the one given.</summary>
    Private Shared Sub TiendaEnLaCentral(ByVal sActivo As String)
        ' Takes every bit column of Tiendas from the schema views so the row can be rebuilt
        ' without naming each flag here.
        Dim dtBits As DataTable = Servidores.Consultar(Servidores.PuertoCentral, "VGE", "SELECT COLUMN_NAME FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME='Tiendas' AND DATA_TYPE='bit'")
        Dim sBits As String = String.Join(", ", dtBits.Rows.Cast(Of DataRow).Select(Function(r) r(0).ToString()))
        ' With bit columns Sincronizar, SincronizarCatalogo and sActivo "SincronizarCatalogo",
        ' this gives "0, 1"; an empty sActivo matches no column and gives all zeros.
        Dim sCeros As String = String.Join(", ", dtBits.Rows.Cast(Of DataRow).Select(Function(r) If(r(0).ToString() = sActivo, "1", "0")))
        ' Deleting first replaces any store-1 row an earlier test left in the shared central.
        Servidores.Ejecutar(Servidores.PuertoCentral, "VGE", "DELETE FROM Tiendas WHERE NumeroDeTienda=1")
        Servidores.Ejecutar(Servidores.PuertoCentral, "VGE", "INSERT INTO Tiendas (NumeroDeTienda, TarifaTpvNET, " & sBits & ") VALUES (1, '1', " & sCeros & ")")
    End Sub

    <Fact>
    Public Sub ElDiarioDeCajaDeLaTiendaLlegaALaCentralConLaSubidaDiaria()
        ' Tickets 101 and 102 at 12.5 each are inserted with EnviadoACentral 0, so both count as
        ' not yet sent.
        For Each iTicket As Integer In {101, 102}
            Servidores.Ejecutar(Servidores.PuertoTienda, "TIENDA", "INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Concepto, ConceptoId, FormaDePago, CobroOPago, " &
                "Importe, Situacion, Vendedor, Divisa, Serie, Impreso, Cancelado, ImporteZ, CodigoZ, PosicionCinta, FormatoDocumento, EnviadoACentral, lUnico) " &
                "VALUES (1, 1, GETDATE(), " & iTicket & ", 'Venta', 'V', 'EFECTIVO', 'C', 12.5, 'N', 1, 'EUR', 'A', 1, 0, 0, 0, " & iTicket & ", 'T', 0, NEWID())")
        Next
        GuardarConEditor("127.0.0.1," & Servidores.PuertoTienda, "TIENDA", "sa", "Clave.1")

        Dim oServicio As New CCServicio
        ' The single argument is an empty string array: a service start with no parameters.
        Llamar("OnStart", oServicio, New Object() {New String() {}})
        Try
            ' The daily timer's tick queues the job; the queue timer's tick runs it.
            Llamar("RelojDiario_Elapsed", Nothing, Nothing, Nothing)
            Llamar("ProcesaCola", Nothing)
        Finally
            ' OnStop runs in Finally so the service is stopped even when a job throws, before the
            ' next test starts another.
            Llamar("OnStop", oServicio)
        End Try

        Dim dtCentral As DataTable = Servidores.Consultar(Servidores.PuertoCentral, "VGE", "SELECT Tienda, Caja, Ticket, Importe FROM DiarioCaja ORDER BY Ticket")
        ' Two rows, ordered by ticket, so row 0 is ticket 101; this relies on no other test
        ' sending DiarioCaja rows to the central.
        Assert.Equal(2, dtCentral.Rows.Count)
        Assert.Equal(101, CInt(dtCentral.Rows(0)("Ticket")))
        Assert.Equal(12.5D, CDec(dtCentral.Rows(1)("Importe")))
        ' No till row left unsent: the upload marks every row it sends.
        Assert.Equal(0, Servidores.Consultar(Servidores.PuertoTienda, "TIENDA", "SELECT Posicion FROM DiarioCaja WHERE EnviadoACentral=0").Rows.Count)
    End Sub

    <Fact>
    Public Sub LaSincronizacionTraeALaTiendaUnaZonaCambiadaEnLaCentral()
        ' The central sends this store its changes of the varied tables (Zonas among them).
        TiendaEnLaCentral("SincronizarTablasVarias")
        ' Dated now, later than the till's mark set to yesterday below, so the zone counts as
        ' changed since then.
        Servidores.Ejecutar(Servidores.PuertoCentral, "VGE", "INSERT INTO Zonas (Zona, NombreZona, FechaUltimaModificacion) VALUES ('NORTE', 'Zona norte', GETDATE())")
        ' The store last took the central's changes yesterday.
        Servidores.Ejecutar(Servidores.PuertoTienda, "TIENDA", "UPDATE Tiendas SET FechaUltimaIncorporacion=DATEADD(day, -1, GETDATE()) WHERE NumeroDeTienda=1")
        GuardarConEditor("127.0.0.1," & Servidores.PuertoTienda, "TIENDA", "sa", "Clave.1")

        Dim oServicio As New CCServicio
        Llamar("OnStart", oServicio, New Object() {New String() {}})
        Try
            Llamar("RelojSincronizar_Elapsed", Nothing, Nothing, Nothing)
            Llamar("ProcesaCola", Nothing)
        Finally
            Llamar("OnStop", oServicio)
        End Try

        Dim dtZona As DataTable = Servidores.Consultar(Servidores.PuertoTienda, "TIENDA", "SELECT NombreZona FROM Zonas WHERE Zona='NORTE'")
        Assert.Equal(1, dtZona.Rows.Count)
        Assert.Equal("Zona norte", dtZona.Rows(0)("NombreZona"))
        ' The upload half (the till's SincronizarTiendaConCentral) ran too and set the store's upload mark.
        Assert.False(IsDBNull(Servidores.Consultar(Servidores.PuertoTienda, "TIENDA", "SELECT FechaUltimaPreparacion FROM Tiendas WHERE NumeroDeTienda=1").Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub LaPrimeraSincronizacionTraeUnArticuloNuevoConSuPrecio()
        ' The central's store 1 takes the catalogue on tariff 1; a new article with its price.
        TiendaEnLaCentral("SincronizarCatalogo")
        ' Tariff, article and price are all dated now, after the till's last intake of changes.
        Servidores.Ejecutar(Servidores.PuertoCentral, "VGE", "INSERT INTO TiposDeTarifa (Tarifa, Comentario, Divisa, IvaIncluido, FechaUltimaModificacion) VALUES ('1', 'General', 'EUR', 1, GETDATE())")
        Servidores.Ejecutar(Servidores.PuertoCentral, "VGE", "INSERT INTO Articulos (CodigoDeArticulo, Descripcion, TipoIva, Obsoleto, FechaUltimaModificacion) VALUES ('QUESO', 'Queso', '1', 0, GETDATE())")
        Servidores.Ejecutar(Servidores.PuertoCentral, "VGE", "INSERT INTO Tarifas (CodigoDeArticulo, Tarifa, Precio, FechaUltimaModificacion) VALUES ('QUESO', '1', 4.2, GETDATE())")
        Servidores.Ejecutar(Servidores.PuertoTienda, "TIENDA", "UPDATE Tiendas SET FechaUltimaIncorporacion=DATEADD(day, -1, GETDATE()) WHERE NumeroDeTienda=1")
        GuardarConEditor("127.0.0.1," & Servidores.PuertoTienda, "TIENDA", "sa", "Clave.1")

        Dim oServicio As New CCServicio
        Llamar("OnStart", oServicio, New Object() {New String() {}})
        ' Log length before the run; only the text appended after it is searched, so errors logged
        ' by earlier tests don't count.
        Dim lInicioLog As Long = New FileInfo(Aplicacion.Filename).Length
        Try
            Llamar("RelojSincronizar_Elapsed", Nothing, Nothing, Nothing)
            Llamar("ProcesaCola", Nothing)
        Finally
            Llamar("OnStop", oServicio)
        End Try

        Assert.Equal(4.2D, CDec(Servidores.Consultar(Servidores.PuertoTienda, "TIENDA", "SELECT Precio FROM Tarifas WHERE CodigoDeArticulo='QUESO' AND Tarifa='1'").Rows(0)(0)))
        Assert.DoesNotContain("Error", File.ReadAllText(Aplicacion.Filename).Substring(CInt(lInicioLog)))
    End Sub

    <Fact>
    Public Sub LaColaSubeLasEstadisticasYLosMovimientosDeUnTicket()
        ' Ticket A-7 of store 1: one line of statistics and its stock movement, as the till's sale writes them.
        Servidores.Ejecutar(Servidores.PuertoTienda, "TIENDA", "INSERT INTO Estadisticas (FechaFactura, NumeroDeTienda, NumeroDeCaja, CodigoDeArticulo, ImporteFactura, ImporteIva, CodigoDeCliente, NumeroDeFactura, Serie, TipoDocumento, Cantidad, Vendedor, ImporteCoste, ImporteCosteTienda, PorDescuento, IvaIncluido, TipoIva, PorcentajeIva, PorcentajeRecargoEquivalencia, ImporteRecargoEquivalencia, Situacion, Divisa, Impreso) " &
                            "VALUES (GETDATE(), 1, 1, 'PAN', 1.5, 0.26, 0, 7, 'A', 'TK', 1, 1, 0, 0, 0, 1, '1', 21, 0, 0, 'N', 'EUR', 1)")
        Servidores.Ejecutar(Servidores.PuertoTienda, "TIENDA", "INSERT INTO MovimientosAlmacen (CodigoDeArticulo, Almacen, FechaMovimiento, TipoDeMovimiento, EntradaOSalida, Referencia, NumeroDocumento, Cantidad, PrecioCosteMedio, PrecioCosteReal, CodigoDeCliente) " &
                            "VALUES ('PAN', 1, GETDATE(), 'TK', 'S', 'Ticket', 'A-7', 1, 0, 0, 0)")
        ' An empty flag name matches no column, so store 1 has every flag off.
        TiendaEnLaCentral("")
        ' Lets the uploaded statistics and movement refer to an article the central knows.
        Servidores.Ejecutar(Servidores.PuertoCentral, "VGE", "INSERT INTO Articulos (CodigoDeArticulo, Descripcion, TipoIva, Obsoleto) VALUES ('PAN', 'Pan', '1', 0)")
        GuardarConEditor("127.0.0.1," & Servidores.PuertoTienda, "TIENDA", "sa", "Clave.1")

        Dim oServicio As New CCServicio
        Llamar("OnStart", oServicio, New Object() {New String() {}})
        Try
            ' Both timer handlers queue their jobs first; the single ProcesaCola call then runs
            ' both.
            Llamar("RelojEstVen_Elapsed", Nothing, Nothing, Nothing)
            Llamar("RelojMovAlm_Elapsed", Nothing, Nothing, Nothing)
            Llamar("ProcesaCola", Nothing)
        Finally
            Llamar("OnStop", oServicio)
        End Try

        Assert.Equal(1.5D, CDec(Servidores.Consultar(Servidores.PuertoCentral, "VGE", "SELECT ImporteFactura FROM Estadisticas WHERE NumeroDeTienda=1 AND NumeroDeFactura=7").Rows(0)(0)))
        Assert.Equal(1, Servidores.Consultar(Servidores.PuertoCentral, "VGE", "SELECT Cantidad FROM MovimientosAlmacen WHERE Almacen=1 AND NumeroDocumento='A-7'").Rows.Count)
        For Each sTabla As String In {"Estadisticas", "MovimientosAlmacen"}
            Assert.Equal(0, Servidores.Consultar(Servidores.PuertoTienda, "TIENDA", "SELECT Posicion FROM " & sTabla & " WHERE EnviadoACentral=0").Rows.Count)
        Next
    End Sub

    <Fact>
    Public Sub SinServidorSQLLaColaNoEjecutaNingunTrabajo()
        ' No fixture process listens on this port, so every connection attempt fails.
        GuardarConEditor("127.0.0.1,14799", "TIENDA", "sa", "Clave.1")

        Dim oServicio As New CCServicio
        Llamar("OnStart", oServicio, New Object() {New String() {}})
        Try
            Llamar("RelojDiario_Elapsed", Nothing, Nothing, Nothing)
            Llamar("ProcesaCola", Nothing)
            ' The private shared queue still holds the daily job after ProcesaCola: with no server
            ' it is neither run nor dropped.
            Dim aCola As Queue = GetType(CCServicio).GetField("aCola", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
            Assert.Equal(New Object() {"ProcesaDiario"}, aCola.ToArray())
        Finally
            Llamar("OnStop", oServicio)
        End Try
        Assert.Contains("No se pudo conectar al servidor: 127.0.0.1,14799", File.ReadAllText(Aplicacion.Filename))
    End Sub

    <Fact>
    Public Sub ElServicioLeeLaConfiguracionCompactQueGuardaElEditor()
        ' "SQL Server Compact" as the server selects compact mode, with the .sdf path in the
        ' database field and a blank user.
        GuardarConEditor("SQL Server Compact", "/datos/tienda.sdf", "", "clave")

        Dim oLeida As Aplicacion = CCServicio.LeerConfiguracion(sXml)
        Assert.True(oLeida.SqlCompact)
        Assert.Equal("/datos/tienda.sdf", oLeida.BaseDatos)
        ' The user and retry count come back as "vg" and 5 even though neither was set here.
        Assert.Equal("vg", oLeida.Usuario)
        Assert.Equal(5, oLeida.Reintentos)
    End Sub

    <Fact>
    Public Sub ElEditorConservaLaBaseSiSeCancelaLaBusquedaDelFichero()
        ' No settings path is set: this test neither loads nor saves settings.
        Dim tForm As Type = GetType(TorvaRia.INI.frmINI)
        Using f As New TorvaRia.INI.frmINI
            f.Controls.Find("txPwd", True)(0).Text = "clave"
            f.Controls.Find("cbBases", True)(0).Text = "/datos/tienda.sdf"
            ' The user closes the file dialog with Cancel.
            Dim oReloj As New System.Windows.Forms.Timer With {.Interval = 200}
            AddHandler oReloj.Tick, Sub()
                                        For Each oDialogo As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms
                                            ' The first open form other than the editor is taken
                                            ' as the dialog; the timer stops so it is cancelled
                                            ' only once.
                                            If oDialogo IsNot f Then
                                                oReloj.Stop()
                                                oDialogo.DialogResult = System.Windows.Forms.DialogResult.Cancel
                                                Exit For
                                            End If
                                        Next
                                    End Sub
            oReloj.Start()
            tForm.GetMethod("btBuscar_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {Nothing, EventArgs.Empty})
            oReloj.Dispose()
            ' Cancelling must leave the database field as typed.
            Assert.Equal("/datos/tienda.sdf", f.Controls.Find("cbBases", True)(0).Text)
        End Using
    End Sub
End Class
