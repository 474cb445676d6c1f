' Starts the test servers once for the whole collection. Two SQL Server processes, till and
' central, are started from the same schema script. The web site is copied into a temp folder with
' its Web.config rewritten to reach the central process, then served by the ASP.NET host. The till
' is seeded with the service's address and the login that the central accepts. Consultar and
' Ejecutar open an unpooled connection per call, and Dispose kills every started process and
' deletes the folder.
Imports System.Data.SqlClient
Imports System.IO
Imports Xunit

''' <summary>
''' The till's database and the central one, each in its own SQL Server stand-in made from
''' database/schema.sql, and the central web service (a copy of 001's site) on the ASP.NET host.
''' </summary>
Public Class Servidores
    Implements IDisposable

    ''' <summary>
    ''' The till's database; the constructor seeds its Empresa and Tiendas rows.
    ''' </summary>
    Public Const PuertoTienda As Integer = 14791
    Public Const PuertoCentral As Integer = 14792
    Public Const PuertoWeb As Integer = 18791
    ''' <summary>
    ''' Unique per fixture: holds both data folders and the site copy.
    ''' </summary>
    Public ReadOnly Carpeta As String = Path.Combine(Path.GetTempPath(), "quavolin-tests-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Every started process, so Dispose can kill them all.
    ''' </summary>
    Private ReadOnly procesos As New List(Of Process)

    Public Sub New()
        Dim bin As String = AppDomain.CurrentDomain.BaseDirectory
        Dim raiz As String = bin
        ' Walks up from the output folder to the one holding TPV.slnx; trimming the trailing "/"
        ' makes GetDirectoryName go up a level, e.g. "/r/bin/" becomes "/r".
        While Not File.Exists(Path.Combine(raiz, "TPV.slnx"))
            raiz = Path.GetDirectoryName(raiz.TrimEnd("/"c))
        End While
        Dim esquema As String = """" & Path.Combine(raiz, "database", "schema.sql") & """"
        Arrancar(Path.Combine(bin, "SqlServer.exe"), PuertoTienda & " """ & Path.Combine(Carpeta, "tienda") & """ sa Clave.1 TIENDA " & esquema)
        Arrancar(Path.Combine(bin, "SqlServer.exe"), PuertoCentral & " """ & Path.Combine(Carpeta, "central") & """ sa Clave.1 VGE " & esquema)

        Dim sitio As String = Path.Combine(Carpeta, "sitio")
        Dim origen As String = Path.Combine(raiz, "001_part", "site")
        For Each f As String In Directory.GetFiles(origen, "*", SearchOption.AllDirectories)
            ' Rebuilds the relative path by dropping the source folder and its separator:
            ' ".../site/bin/a.dll" goes to "sitio/bin/a.dll".
            Dim d As String = Path.Combine(sitio, f.Substring(origen.Length + 1))
            Directory.CreateDirectory(Path.GetDirectoryName(d))
            File.Copy(f, d, True)
        Next
        ' Swaps the address, password and data path in the copied config for this fixture's
        ' central port, password and folder.
        File.WriteAllText(Path.Combine(sitio, "Web.config"), File.ReadAllText(Path.Combine(sitio, "Web.config")) _
            .Replace("127.0.0.1,14452", "127.0.0.1," & PuertoCentral).Replace("TpvLocal.1", "Clave.1").Replace("/tmp/tpv-data", Carpeta))
        ' Serves the site under /Central on PuertoWeb, the URL the till's Empresa row gets below.
        Arrancar(Path.Combine(bin, "AspNetHost.exe"), PuertoWeb & " /Central=""" & sitio & """")

        ' The central accepts the till's calls with the credentials of a central user.
        Ejecutar(PuertoCentral, "VGE", "INSERT INTO Usuarios (Codigo, Clave, Credenciales) VALUES ('tienda1', 'pw', 1)")
        ' The web service user and password are the ones just added to the central's Usuarios.
        Ejecutar(PuertoTienda, "TIENDA", "INSERT INTO Empresa (NumeroDeEmpresa, NumeroDeTiendaTPV, WCliente, UrlWS, UsuarioWS, PasswordWS, MasterFranquicia) " &
                 "VALUES (1, 1, 0, 'http://127.0.0.1:" & PuertoWeb & "/Central/VgeServicios.asmx', 'tienda1', 'pw', 0)")
        Ejecutar(PuertoTienda, "TIENDA", "INSERT INTO Tiendas (NumeroDeTienda, Sincronizar, SincronizarCatalogo, SincronizarConfTpv, SincronizarPerifericos) VALUES (1, 0, 0, 0, 0)")
    End Sub

    Private Sub Arrancar(ByVal exe As String, ByVal argumentos As String)
        Dim psi As New ProcessStartInfo("mono", """" & exe & """ " & argumentos)
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.RedirectStandardError = True
        ' Makes Mono resolve file paths without regard to case.
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Dim p As Process = Process.Start(psi)
        procesos.Add(p)
        p.BeginErrorReadLine()
        Dim linea As String = p.StandardOutput.ReadLine()
        ' The first output line must contain "listening"; it is Nothing if the process exits
        ' before writing anything.
        If linea Is Nothing OrElse Not linea.Contains("listening") Then Throw New Exception(exe & " no arranca: " & linea)
    End Sub

    Public Shared Function Consultar(ByVal iPuerto As Integer, ByVal sBase As String, ByVal sSQL As String) As DataTable
        ' Pooling is off so no connection outlives the server process it points at.
        Using cn As New SqlConnection("Initial Catalog=" & sBase & ";Data Source=127.0.0.1," & iPuerto & ";User Id=sa;Pwd=Clave.1;Pooling=false")
            Dim dt As New DataTable
            Call New SqlDataAdapter(sSQL, cn).Fill(dt)
            Return dt
        End Using
    End Function

    Public Shared Sub Ejecutar(ByVal iPuerto As Integer, ByVal sBase As String, ByVal sSQL As String)
        Using cn As New SqlConnection("Initial Catalog=" & sBase & ";Data Source=127.0.0.1," & iPuerto & ";User Id=sa;Pwd=Clave.1;Pooling=false")
            cn.Open()
            Call New SqlCommand(sSQL, cn).ExecuteNonQuery()
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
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
''' Every class marked Collection("Servidores") shares one Servidores, built before the first test
''' and disposed after the last; xUnit does not run these classes in parallel.
''' </summary>
<CollectionDefinition("Servidores")>
Public Class ServidoresCollection
    Implements ICollectionFixture(Of Servidores)
End Class
