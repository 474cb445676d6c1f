Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports CynoRex.TPV.Net
Imports Xunit

''' <summary>
''' The central of the company: its database in the SQL Server stand-in (made from database/schema.sql)
''' and the central web service (a copy of 001's site) on the ASP.NET host, with a central user the
''' till logs in as.
''' </summary>
Public Class Central
    Implements IDisposable

    Public Const PuertoSql As Integer = 14813
    Public Const PuertoWeb As Integer = 18813
    Public ReadOnly Carpeta As String = Path.Combine(Path.GetTempPath(), "tpv-central-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Url As String = "http://127.0.0.1:" & PuertoWeb & "/Central/VgeServicios.asmx"
    ''' <summary>The SQL Server stand-in's address and sa password, and the database Ejecutar and Consultar work on.</summary>
    Protected ReadOnly Servidor As String = "127.0.0.1," & PuertoSql, Clave As String = "Clave.1", Base As String = "VGE"
    Protected ReadOnly Raiz As String = Path.GetDirectoryName(Path.GetDirectoryName(BaseDePrueba.BuscarEsquema()))
    Private ReadOnly procesos As New List(Of Process)

    Public Sub New()
        Arrancar("SqlServer.exe", PuertoSql & " """ & Path.Combine(Carpeta, "datos") & """ sa Clave.1 VGE """ & BaseDePrueba.BuscarEsquema() & """")
        Dim sitio As String = Copiar(Path.Combine(Raiz, "001_part", "site"), "sitio")
        File.WriteAllText(Path.Combine(sitio, "Web.config"), File.ReadAllText(Path.Combine(sitio, "Web.config")) _
            .Replace("127.0.0.1,14452", "127.0.0.1," & PuertoSql).Replace("TpvLocal.1", "Clave.1").Replace("/tmp/tpv-data", Carpeta))
        Arrancar("AspNetHost.exe", PuertoWeb & " /Central=""" & sitio & """")
        Ejecutar("INSERT INTO Usuarios (Codigo, Clave, Credenciales) VALUES ('tienda1', 'pw', 1)")
    End Sub

    ''' <summary>A central of a subclass's own, which starts its servers itself.</summary>
    Protected Sub New(ByVal sServidor As String, ByVal sClave As String, ByVal sBase As String, ByVal sUrl As String)
        Servidor = sServidor : Clave = sClave : Base = sBase : Url = sUrl
    End Sub

    ''' <summary>A copy of the folder sOrigen in the central's folder, under sNombre.</summary>
    Protected Function Copiar(ByVal sOrigen As String, ByVal sNombre As String) As String
        Dim sDestino As String = Path.Combine(Carpeta, sNombre)
        For Each f As String In Directory.GetFiles(sOrigen, "*", SearchOption.AllDirectories)
            Dim d As String = Path.Combine(sDestino, f.Substring(sOrigen.Length + 1))
            Directory.CreateDirectory(Path.GetDirectoryName(d))
            File.Copy(f, d, True)
        Next
        Return sDestino
    End Function

    ''' <summary>Starts exe (beside the tests) under Mono and waits until it listens.</summary>
    Protected Function Arrancar(ByVal exe As String, ByVal argumentos As String) As Process
        exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, exe)
        Dim psi As New ProcessStartInfo("mono", """" & exe & """ " & argumentos)
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.RedirectStandardError = True
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Dim p As Process = Process.Start(psi)
        procesos.Add(p)
        p.BeginErrorReadLine()
        Dim linea As String = p.StandardOutput.ReadLine()
        If linea Is Nothing OrElse Not linea.Contains("listening") Then Throw New Exception(exe & " no arranca: " & linea)
        Return p
    End Function

    Private Function Conexion(Optional ByVal sBase As String = Nothing) As SqlConnection
        Return New SqlConnection("Initial Catalog=" & If(sBase, Base) & ";Data Source=" & Servidor & ";User Id=sa;Pwd=" & Clave & ";Pooling=false")
    End Function

    Public Sub Ejecutar(ByVal sSQL As String, Optional ByVal sBase As String = Nothing)
        Using cn As SqlConnection = Conexion(sBase)
            cn.Open()
            Call New SqlCommand(sSQL, cn).ExecuteNonQuery()
        End Using
    End Sub

    Public Function Consultar(ByVal sSQL As String) As DataTable
        Using cn As SqlConnection = Conexion()
            Dim dt As New DataTable
            Call New SqlDataAdapter(sSQL, cn).Fill(dt)
            Return dt
        End Using
    End Function

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        For Each p As Process In procesos
            Try
                p.Kill()
            Catch
            End Try
        Next
        Try
            Directory.Delete(Carpeta, True)
        Catch
        End Try
    End Sub
End Class

''' <summary>
''' Synchronisation of the till (shop 1, Compact mode, working against the central web service) with
''' the central: the user's "synchronise now" pulls the central's changes into the till's database,
''' and the till's sales go up to the central.
''' </summary>
Public Class SincronizacionTests
    Implements IClassFixture(Of BaseDePrueba), IClassFixture(Of Central), IDisposable

    Private ReadOnly oBase As BaseDePrueba
    Private ReadOnly oCentral As Central
    Private ReadOnly oCultura As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
    Private ReadOnly sSeparador As String = Aplicacion.sSeparadorDecimales

    Public Sub New(ByVal oBase As BaseDePrueba, ByVal oCentral As Central)
        Me.oBase = oBase
        Me.oCentral = oCentral
        Cobro.PrepararCaja(oBase)
        ' The shop works against the central (connection mode 5) and takes its changes; the company
        ' row gives the service's address and the central user.
        oBase.Ejecutar("UPDATE Tiendas SET ModoConexion=5, Sincronizar=1, SincronizarCatalogo=1, OnlineDiarioCaja=1, OnlineEnviarDiarioCaja=1, OnlineEstadisticas=1, OnlineEnviarEstadisticas=1, OnlineMovAlmacen=1, OnlineEnviarMovAlmacen=1, FechaUltimaIncorporacion='" & Now.AddDays(-1).ToString("yyyy-MM-dd HH:mm:ss") & "'")
        oBase.Ejecutar("UPDATE Empresa SET UrlWS='" & oCentral.Url & "', UsuarioWS='tienda1', PasswordWS='pw', NumeroDeTiendaTPV=1, WCliente=0")
        ' The till starts in that mode: the shop, then the parameters and the section (Aplicacion.New).
        Aplicacion.CargarDatosTienda()
        Aplicacion.Seccion = ""
        Aplicacion.CargarParametros()
        Aplicacion.CrearServiciosWeb()
        Aplicacion.iOfficeClienteID = 0
        ' The central's shop 1 on the till's tariff, synchronising the catalogue but not customers,
        ' suppliers or other tables.
        oCentral.Ejecutar("DELETE FROM Tiendas")
        oCentral.Ejecutar("INSERT INTO Tiendas (NumeroDeTienda, TarifaTpvNET, SincronizarCatalogo, SincronizarClientes, SincronizarProveedores, SincronizarTablasVarias) VALUES (1, '1', 1, 0, 0, 0)")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Threading.Thread.CurrentThread.CurrentCulture = oCultura
        Aplicacion.sSeparadorDecimales = sSeparador
    End Sub

    <Fact>
    Public Sub SincronizarTraeUnArticuloNuevoYUnCambioDePrecio()
        oCentral.Ejecutar("DELETE FROM Articulos")
        oCentral.Ejecutar("DELETE FROM Tarifas")
        oCentral.Ejecutar("INSERT INTO Articulos (CodigoDeArticulo, Descripcion, TipoIva, Obsoleto, FechaUltimaModificacion) VALUES ('A3', 'Queso', 'G', 0, GETDATE())")
        oCentral.Ejecutar("INSERT INTO Tarifas (CodigoDeArticulo, Tarifa, Precio, FechaUltimaModificacion) VALUES ('A3', '1', 4.2, GETDATE())")
        oCentral.Ejecutar("INSERT INTO Tarifas (CodigoDeArticulo, Tarifa, Precio, FechaUltimaModificacion) VALUES ('A1', '1', 1.75, GETDATE())")

        ' Utilidades > Comunicaciones, then "Sincronizar ahora" on its window.
        Dim oVentas As frmVentas = CType(Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(frmVentas)), frmVentas)
        GC.SuppressFinalize(oVentas)
        GetType(frmVentas).GetField("sPermisosVendedor", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(oVentas, ";")
        Using oTemporizador As New Timer With {.Interval = 200}
            AddHandler oTemporizador.Tick, Sub()
                                               For Each f As frmSincronizar In Application.OpenForms.OfType(Of frmSincronizar)().ToList()
                                                   oTemporizador.Stop()
                                                   GetType(frmSincronizar).GetMethod("BtSincronizar_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {Nothing, EventArgs.Empty})
                                               Next
                                           End Sub
            oTemporizador.Start()
            GetType(frmVentas).GetMethod("ProcesaAccion", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oVentas, New Object() {"UtilidadesComunicaciones", Nothing})
        End Using

        Assert.Equal("Queso", VGSQL.ExecuteSQLScalar("SELECT Descripcion FROM Articulos WHERE CodigoDeArticulo='A3'", True))
        Assert.Equal(4.2, CDbl(VGSQL.ExecuteSQLScalar("SELECT Precio FROM Tarifas WHERE CodigoDeArticulo='A3' AND Tarifa='1'", True)), 2)
        Assert.Equal(1.75, CDbl(VGSQL.ExecuteSQLScalar("SELECT Precio FROM Tarifas WHERE CodigoDeArticulo='A1' AND Tarifa='1'", True)), 2)

        ' The item brought down is sold at its price and collected with a 5 euro note.
        Aplicacion.Venta.Vacia()
        DocumentosTests.ContestandoAvisos(Sub() Aplicacion.Venta.InsertaLinea("A3"))
        Aplicacion.Venta.CalculaTotales()
        Assert.Equal(4.2, Venta.ImporteTotalVenta, 2)
        Dim lstAvisos As List(Of String) = Nothing
        Dim oVisor As VisorVenta = Cobro.Cobrar(Sub(f)
                                                    Cobro.Pulsar(f, "pnbMonedero_Click", Cobro.Control(f, "pnbEurBillete5"))
                                                    Cobro.Pulsar(f, "BtAceptar_Click", Nothing)
                                                End Sub, lstAvisos)
        Assert.Empty(lstAvisos)
        Assert.Equal(New Double() {4.2, 5, 0.8}, New Double() {oVisor.ImporteTot, oVisor.Recibido, oVisor.Cambio}.Select(Function(d) Math.Round(d, 2)))
        Assert.Equal(4.2, CDbl(Cobro.Valor("SELECT SUM(Importe) FROM DiarioCaja WHERE Ticket=1 AND FormaDePago='EFECTIVO'")), 2)
    End Sub

    <Fact>
    Public Sub SincronizarTraeElNuevoColorDeLetraDeUnBoton()
        ' The shop also takes the till configuration. Item A1's button in section 1 has black
        ' lettering (Win32 colour 0) at the till, as an earlier synchronisation left it.
        oCentral.Ejecutar("UPDATE Tiendas SET SincronizarConfTpv=1")
        oBase.Ejecutar("DELETE FROM TpvArticulosConfiguracion")
        oBase.Ejecutar("INSERT INTO TpvArticulosConfiguracion (CodigoDeArticulo, EsFamilia, SeccionId, Descripcion, Ocultar, ColorFuente, FechaUltimaModificacion) VALUES ('A1', 0, '1', 'Pan', 0, '0', '" & Now.AddDays(-2).ToString("yyyy-MM-dd HH:mm:ss") & "')")
        ' At the central the button's lettering is changed to red (Win32 colour 255).
        oCentral.Ejecutar("DELETE FROM TpvArticulosConfiguracion")
        oCentral.Ejecutar("INSERT INTO TpvArticulosConfiguracion (CodigoDeArticulo, EsFamilia, SeccionId, Descripcion, Ocultar, ColorFuente, FechaUltimaModificacion) VALUES ('A1', 0, '1', 'Pan', 0, '255', GETDATE())")

        SincronizarAhora()

        Assert.Equal("255", VGSQL.ExecuteSQLScalar("SELECT ColorFuente FROM TpvArticulosConfiguracion WHERE CodigoDeArticulo='A1' AND EsFamilia=0 AND SeccionId='1'", True))
    End Sub

    ''' <summary>Utilidades > Comunicaciones, then "Sincronizar ahora" on its window.</summary>
    Private Shared Sub SincronizarAhora()
        Dim oVentas As frmVentas = CType(Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(frmVentas)), frmVentas)
        GC.SuppressFinalize(oVentas)
        GetType(frmVentas).GetField("sPermisosVendedor", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(oVentas, ";")
        Using oTemporizador As New Timer With {.Interval = 200}
            AddHandler oTemporizador.Tick, Sub()
                                               For Each f As frmSincronizar In Application.OpenForms.OfType(Of frmSincronizar)().ToList()
                                                   oTemporizador.Stop()
                                                   GetType(frmSincronizar).GetMethod("BtSincronizar_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {Nothing, EventArgs.Empty})
                                               Next
                                           End Sub
            oTemporizador.Start()
            GetType(frmVentas).GetMethod("ProcesaAccion", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oVentas, New Object() {"UtilidadesComunicaciones", Nothing})
        End Using
    End Sub

    <Fact>
    Public Sub UnaVentaSubeALaCentral()
        For Each sTabla As String In {"DiarioCaja", "Estadisticas", "MovimientosAlmacen"}
            oCentral.Ejecutar("DELETE FROM " & sTabla)
        Next
        ' The central knows the items (it books no stock movement of an unknown one).
        oCentral.Ejecutar("DELETE FROM Articulos")
        oCentral.Ejecutar("INSERT INTO Articulos (CodigoDeArticulo, Descripcion, TipoIva, Obsoleto) VALUES ('A1', 'Pan', '1', 0)")
        oCentral.Ejecutar("INSERT INTO Articulos (CodigoDeArticulo, Descripcion, TipoIva, Obsoleto) VALUES ('A2', 'Leche', '1', 0)")
        ' Ticket T1-7: 1 x A1 and 1 x A2 paid in cash, with the columns the till's sale writes
        ' (statistics and stock movements leave the sent flag to its default).
        oBase.Ejecutar("INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Serie, Concepto, ConceptoId, FormaDePago, CobroOPago, Importe, Situacion, Vendedor, Divisa, Impreso, Cancelado, ImporteZ, CodigoZ, PosicionCinta, FormatoDocumento, EnviadoACentral) " &
                       "VALUES (1, 1, GETDATE(), 7, 'T1', 'Venta', 'TK', 'EFECTIVO', 'C', 3.75, 'N', 1, 'EUR', 1, 0, 0, 0, 7, 'T', 0)")
        For Each sLinea As String In {"'A1', 1.5, 0.26", "'A2', 2.25, 0.39"}
            oBase.Ejecutar("INSERT INTO Estadisticas (FechaFactura, NumeroDeTienda, NumeroDeCaja, CodigoDeArticulo, ImporteFactura, ImporteIva, CodigoDeCliente, NumeroDeFactura, Serie, TipoDocumento, Cantidad, Vendedor, ImporteCoste, ImporteCosteTienda, PorDescuento, IvaIncluido, TipoIva, PorcentajeIva, PorcentajeRecargoEquivalencia, ImporteRecargoEquivalencia, Situacion, Divisa, Impreso) " &
                           "VALUES (GETDATE(), 1, 1, " & sLinea & ", 0, 7, 'T1', 'TK', 1, 1, 0, 0, 0, 1, '1', 21, 0, 0, 'N', 'EUR', 1)")
        Next
        For Each sArticulo As String In {"A1", "A2"}
            oBase.Ejecutar("INSERT INTO MovimientosAlmacen (CodigoDeArticulo, Almacen, FechaMovimiento, TipoDeMovimiento, EntradaOSalida, Referencia, NumeroDocumento, Cantidad, PrecioCosteMedio, PrecioCosteReal, CodigoDeCliente) " &
                           "VALUES ('" & sArticulo & "', 1, GETDATE(), 'TK', 'S', 'Ticket', 'T1-7', 1, 0, 0, 0)")
        Next

        ServicioComunicaciones.EnviarVentas()

        Dim dtCentral As DataTable = oCentral.Consultar("SELECT Tienda, Ticket, Importe FROM DiarioCaja")
        Assert.Equal(1, dtCentral.Rows.Count)
        Assert.Equal(7, CInt(dtCentral.Rows(0)("Ticket")))
        Assert.Equal(3.75D, CDec(dtCentral.Rows(0)("Importe")))
        Assert.Equal(3.75D, CDec(oCentral.Consultar("SELECT SUM(ImporteFactura) FROM Estadisticas WHERE NumeroDeTienda=1 AND NumeroDeFactura=7").Rows(0)(0)))
        Assert.Equal(2, oCentral.Consultar("SELECT CodigoDeArticulo FROM MovimientosAlmacen WHERE Almacen=1 AND NumeroDocumento='T1-7'").Rows.Count)
        For Each sTabla As String In {"DiarioCaja", "Estadisticas", "MovimientosAlmacen"}
            Assert.Equal(0L, CLng(VGSQL.ExecuteSQLScalar("SELECT COUNT(*) FROM " & sTabla & " WHERE EnviadoACentral=0", True)))
        Next
    End Sub

End Class
