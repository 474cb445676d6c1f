' Runs frmSincronizar's generate button against a SQL Server process started for each test with a
' fresh TPV database, then checks the fixed-width scale file it writes. The constructor finds the
' repository root, launches the server under Mono and points ConnectionParams at it. Each test
' seeds rows with Ejecutar, calls Generar and inspects the output file. Dispose closes the
' connection, kills the server and removes the temporary folder. A timer closes the message boxes
' the form raises so that the click handler can return.
Imports System.Data.SqlClient
Imports System.Diagnostics
Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Xunit
Imports ArticulosBalanzas

''' <summary>
''' The scale article file written by frmSincronizar from a TPV database made from
''' database/schema.sql in the SQL Server stand-in.
''' </summary>
Public Class SincronizarTests
    Implements IDisposable

    ''' <summary>
    ''' Fixed port shared by the server command line, ConnectionParams.Server and Ejecutar's
    ''' connection string.
    ''' </summary>
    Private Const Puerto As Integer = 14761
    ''' <summary>
    ''' xUnit builds a new instance per test, so each test gets its own empty folder for the
    ''' database files and the generated scale file.
    ''' </summary>
    Private ReadOnly sCarpeta As String = Path.Combine(Path.GetTempPath(), "balanzas_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly oServidor As Process

    Public Sub New()
        Dim bin As String = AppDomain.CurrentDomain.BaseDirectory
        Dim raiz As String = bin
        ' BaseDirectory ends with a slash, and Path.GetDirectoryName of "/a/b/" is "/a/b", so the
        ' trim is what makes each pass climb one folder, up to the one holding TPV.slnx, whose
        ' database/schema.sql builds the database.
        While Not File.Exists(Path.Combine(raiz, "TPV.slnx"))
            raiz = Path.GetDirectoryName(raiz.TrimEnd("/"c))
        End While
        Directory.CreateDirectory(sCarpeta)
        ' Arguments in order are port, data folder, user, password, database name and schema
        ' script; the paths are quoted in case they contain spaces.
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(bin, "SqlServer.exe") & """ " & Puerto & " """ & sCarpeta & """ vg vgpass TPV """ & Path.Combine(raiz, "database", "schema.sql") & """")
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.RedirectStandardError = True
        oServidor = Process.Start(psi)
        ' Standard error is drained asynchronously so that a full pipe cannot block the server.
        oServidor.BeginErrorReadLine()
        ' Reading the first output line blocks until the server prints it, so the tests do not
        ' connect before it is ready.
        oServidor.StandardOutput.ReadLine()

        ' frmSincronizar reaches the database through VGSQL and these shared settings, while
        ' Ejecutar opens its own connection with the same values.
        ConnectionParams.Server = "127.0.0.1," & Puerto
        ConnectionParams.Database = "TPV"
        ConnectionParams.User = "vg"
        ConnectionParams.Pwd = "vgpass"
        ' VGSQL's connection is closed after the settings change, here and in Dispose, so that the
        ' next query runs with the values just set.
        VGSQL.CerrarConexion()
    End Sub

    Private Sub Ejecutar(ByVal sSQL As String)
        ' Seeding bypasses VGSQL and uses a plain SqlConnection that is opened and closed for each
        ' statement.
        Using cn As New SqlConnection("Initial Catalog=TPV;Data Source=127.0.0.1," & Puerto & ";User Id=vg;Pwd=vgpass")
            cn.Open()
            Call New SqlCommand(sSQL, cn).ExecuteNonQuery()
        End Using
    End Sub

    <Fact>
    Public Sub Generar_EscribeLosRegistrosDeLaBalanzaYGuardaElAnteriorComoBAK()
        Dim sFichero As String = Path.Combine(sCarpeta, "balanza.txt")
        ' Existing content lets the test prove that the earlier file is kept as balanza.txt.BAK.
        File.WriteAllText(sFichero, "anterior")
        ' Company 1 uses two price decimals, so the price 2.5 is written as 250 padded to eight
        ' digits, "00000250", and the cost 1.2 as "00000120".
        Ejecutar("INSERT INTO Empresa (NumeroDeEmpresa, DecimalesPrecio) VALUES (1, 2)")
        Ejecutar("INSERT INTO Tiendas (NumeroDeTienda, TarifaTpvNET, Divisa) VALUES (1, 'PVP', 'EUR')")
        Ejecutar("INSERT INTO TiposDeTarifa (Tarifa, Divisa, AplicarPromocion) VALUES ('PVP', 'EUR', 1)")
        Ejecutar("INSERT INTO Tarifas (Tarifa, CodigoDeArticulo, Precio) VALUES ('PVP', 'MANZANA', 2.5)")
        Ejecutar("INSERT INTO Articulos (CodigoDeArticulo, Descripcion, DescripcionAbreviada, DescripcionTecnica, UnidadDeMedida, Obsoleto, EnOferta, PrecioCosteReal, " &
                 "ArticulosExtendidoNombre1, ArticulosExtendidoNumerador1, ArticulosExtendidoNumerador2, ArticulosExtendidoNumerador3, ArticulosExtendidoObservaciones1) " &
                 "VALUES ('MANZANA', 'Manzana golden', 'Manzana', 'Fruta', 'KG', 0, 0, 1.2, '00', 123, 1, 5, 'Origen Lleida')")
        Ejecutar("INSERT INTO Tarifas (Tarifa, CodigoDeArticulo, Precio) VALUES ('PVP', 'QUESO', 12.95)")
        Ejecutar("INSERT INTO Articulos (CodigoDeArticulo, Descripcion, UnidadDeMedida, Obsoleto, EnOferta, TipoPromocion, CodigoPromocion, PrecioCosteReal, " &
                 "ArticulosExtendidoNombre1, ArticulosExtendidoNumerador1, ArticulosExtendidoNumerador2, ArticulosExtendidoNumerador3) " &
                 "VALUES ('QUESO', 'Queso curado', 'UD', 0, 1, 'AP', 'OF1', 6.5, '00', 46, 1, 2)")
        Ejecutar("INSERT INTO Promociones (CodigoPromocion, TipoPromocion, Activa) VALUES ('OF1', 'AP', 1)")
        Ejecutar("INSERT INTO PromocionesEscalado (CodigoPromocion, CodigoDeArticulo, PrecioNeto, DesdeCantidad) VALUES ('OF1', 'QUESO', 9.95, 1)")
        ' This parameter row names the target file; Generar also puts the same path in lbRuta.
        Ejecutar("INSERT INTO TPVParametros (Ambito, Seccion, Clave, Valor) VALUES ('Balanza', 'Configuracion', 'ArchivoSincronizacionArticulosBalanza', '" & sFichero & "')")

        ' The prices are written as the Spanish machines format them (comma decimals).
        Generar(sFichero)

        Assert.Equal("anterior", File.ReadAllText(sFichero & ".BAK"))
        Dim aLineas() As String = File.ReadAllLines(sFichero)
        ' The two articles give seven lines; the asserts below find lines by prefix, so line order
        ' does not matter.
        Assert.Equal(7, aLineas.Length)
        ' Tariff price, no offer, cost (2 decimals).
        Assert.Contains(aLineas, Function(l) l.Length = 130 AndAlso l.StartsWith("00L200M000123105Manzana golden") AndAlso l.Contains("00000250" & "00000000" & "00000120"))
        ' Unit article on an AP offer: the offer price replaces the tariff one.
        Assert.Contains(aLineas, Function(l) l.StartsWith("00L200M000046102Queso curado") AndAlso l.Contains("00000995" & "00000995" & "00000650"))
        Assert.Contains(aLineas, Function(l) l.StartsWith("00L300000123" & "0"))
        Assert.Contains(aLineas, Function(l) l.StartsWith("00L500000123" & New String("0"c, 42) & "0"))
        ' The offer line carries QUESO's scaled net price 9.95 as "00000995".
        Assert.Contains(aLineas, Function(l) l.StartsWith("00L500000046" & "00000995" & "000001" & New String("0"c, 28) & "1"))
        ' MANZANA's ArticulosExtendidoObservaciones1 text appears in a line of its own.
        Assert.Contains(aLineas, Function(l) l.StartsWith("00X40000012301Origen Lleida"))
    End Sub

    Private Sub Generar(ByVal sFichero As String)
        ' The culture is set on the test thread, which is the thread that runs the handler, so
        ' number formatting follows es-ES.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("es-ES")
        ' The shared fields of frmSincronizar are set before the form is built: the store number
        ' and its Tiendas row.
        frmSincronizar.intNumeroDeTienda = 1
        frmSincronizar.dttTienda = VGSQL.ExecuteSQL2DT("SELECT * FROM Tiendas WHERE NumeroDeTienda=1")
        Using f As New frmSincronizar
            f.Controls("lbRuta").Text = sFichero
            ' Message boxes (end or error) are closed.
            Dim t As New System.Windows.Forms.Timer With {.Interval = 200}
            ' The handler shows its boxes modally, and the modal loop still dispatches this
            ' timer's ticks, so every form other than f gets closed and the handler can continue.
            AddHandler t.Tick, Sub()
                                   For Each o As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If Not o Is f Then o.Close()
                                   Next
                               End Sub
            t.Start()
            ' The private handler is called by reflection with the form as sender, as a click
            ' would run it; the call returns only once the run and its boxes are finished.
            GetType(frmSincronizar).GetMethod("BtGenerar_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {f, EventArgs.Empty})
            ' The timer is stopped before the form is disposed.
            t.Stop()
        End Using
    End Sub

    ''' <summary>
    ''' The first article is a unit item on an AP offer (its offer price needs its own tariff), and an
    ''' article with an empty season does not take a promotion of another family with an empty season.
    ''' </summary>
    <Fact>
    Public Sub Generar_OfertaDelPrimerArticuloYTemporadaVacia()
        ' No earlier file is written here, so no .BAK is checked.
        Dim sFichero As String = Path.Combine(sCarpeta, "balanza.txt")
        Ejecutar("INSERT INTO Empresa (NumeroDeEmpresa, DecimalesPrecio) VALUES (1, 2)")
        Ejecutar("INSERT INTO Tiendas (NumeroDeTienda, TarifaTpvNET, Divisa) VALUES (1, 'PVP', 'EUR')")
        Ejecutar("INSERT INTO TiposDeTarifa (Tarifa, Divisa, AplicarPromocion) VALUES ('PVP', 'EUR', 1)")
        Ejecutar("INSERT INTO Tarifas (Tarifa, CodigoDeArticulo, Precio) VALUES ('PVP', 'QUESO', 12.95)")
        Ejecutar("INSERT INTO Articulos (CodigoDeArticulo, Descripcion, UnidadDeMedida, Obsoleto, EnOferta, TipoPromocion, CodigoPromocion, PrecioCosteReal, " &
                 "ArticulosExtendidoNombre1, ArticulosExtendidoNumerador1, ArticulosExtendidoNumerador2, ArticulosExtendidoNumerador3) " &
                 "VALUES ('QUESO', 'Queso curado', 'UD', 0, 1, 'AP', 'OF1', 6.5, '00', 46, 1, 2)")
        Ejecutar("INSERT INTO Promociones (CodigoPromocion, TipoPromocion, Activa) VALUES ('OF1', 'AP', 1)")
        Ejecutar("INSERT INTO PromocionesEscalado (CodigoPromocion, CodigoDeArticulo, PrecioNeto, DesdeCantidad) VALUES ('OF1', 'QUESO', 9.95, 1)")
        ' PAN belongs to family PANADERIA with an empty season, while BOL3 targets BOLLERIA with
        ' an empty season, so only the family differs.
        Ejecutar("INSERT INTO Tarifas (Tarifa, CodigoDeArticulo, Precio) VALUES ('PVP', 'PAN', 1.2)")
        Ejecutar("INSERT INTO Articulos (CodigoDeArticulo, Descripcion, UnidadDeMedida, Obsoleto, EnOferta, PrecioCosteReal, Familia, Temporada, " &
                 "ArticulosExtendidoNombre1, ArticulosExtendidoNumerador1, ArticulosExtendidoNumerador2, ArticulosExtendidoNumerador3) " &
                 "VALUES ('PAN', 'Pan de payés', 'UD', 0, 0, 0.4, 'PANADERIA', '', '00', 77, 1, 2)")
        Ejecutar("INSERT INTO Promociones (CodigoPromocion, TipoPromocion, Activa) VALUES ('BOL3', 'CP', 1)")
        Ejecutar("INSERT INTO PromocionesEscalado (CodigoPromocion, Familia, Temporada, PrecioNeto, DesdeCantidad) VALUES ('BOL3', 'BOLLERIA', '', 1.5, 3)")
        ' No tariff has been looked up yet, as when the program starts.
        frmSincronizar.dttTipoTarifa = Nothing

        Generar(sFichero)

        Dim aLineas() As String = File.ReadAllLines(sFichero)
        ' QUESO's offer price is found even though it is the first article and no tariff type was
        ' loaded beforehand.
        Assert.Contains(aLineas, Function(l) l.StartsWith("00L200M000046102Queso curado") AndAlso l.Contains("00000995" & "00000995" & "00000650"))
        ' PAN's line ends in zeros, showing BOL3 was not applied to it.
        Assert.Contains(aLineas, Function(l) l.StartsWith("00L500000077" & New String("0"c, 42) & "0"))
    End Sub

    ''' <summary>A row that cannot be written (no cost price) stops the run: no partial file replaces the scale's one.</summary>
    <Fact>
    Public Sub Generar_ConUnError_NoDejaUnFicheroAMedias()
        ' MANZANA has no Tarifas row and no PrecioCosteReal, which makes it the row the summary
        ' says cannot be written.
        Dim sFichero As String = Path.Combine(sCarpeta, "balanza.txt")
        File.WriteAllText(sFichero, "anterior")
        Ejecutar("INSERT INTO Empresa (NumeroDeEmpresa, DecimalesPrecio) VALUES (1, 2)")
        Ejecutar("INSERT INTO Tiendas (NumeroDeTienda, TarifaTpvNET, Divisa) VALUES (1, 'PVP', 'EUR')")
        Ejecutar("INSERT INTO Articulos (CodigoDeArticulo, Descripcion, UnidadDeMedida, Obsoleto, EnOferta, " &
                 "ArticulosExtendidoNombre1, ArticulosExtendidoNumerador1, ArticulosExtendidoNumerador2, ArticulosExtendidoNumerador3, ArticulosExtendidoObservaciones1) " &
                 "VALUES ('MANZANA', 'Manzana golden', 'KG', 0, 0, '00', 123, 1, 5, 'Origen Lleida')")

        Generar(sFichero)

        ' The assert passes when balanza.txt is gone or still holds "anterior", and fails only if
        ' other content replaced it.
        Assert.False(File.Exists(sFichero) AndAlso File.ReadAllText(sFichero) <> "anterior")
    End Sub

    ''' <summary>
    ''' Cleanup errors are swallowed so that a failed kill or delete does not hide the test's own
    ''' result.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        VGSQL.CerrarConexion()
        Try
            oServidor.Kill()
        Catch
        End Try
        Try
            Directory.Delete(sCarpeta, True)
        Catch
        End Try
    End Sub
End Class
