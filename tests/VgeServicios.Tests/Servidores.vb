Imports System.Data.SqlClient
Imports System.IO
Imports System.Net
Imports Xunit

''' <summary>
''' Starts, once for all tests, the SQL Server stand-in with a VGE database made from database/schema.sql
''' and the ASP.NET host serving a copy of 001's site (and the licence stand-in). The service is called
''' through the host: Mono's System.Web, once loaded, reads settings from web configuration only.
''' </summary>
Public Class Servidores
    Implements IDisposable

    Public Const PuertoSql As Integer = 14733
    Public Const PuertoWeb As Integer = 18733
    Public Const Usuario As String = "tpv"
    Public Const Clave As String = "clave1"
    Public ReadOnly Carpeta As String
    Public ReadOnly CadenaConexion As String = "Initial Catalog=VGE;Data Source=127.0.0.1," & PuertoSql & ";User Id=sa;Pwd=TpvTest.1;Pooling=false"
    Private ReadOnly procesos As New List(Of Process)

    Public Sub New()
        Dim bin As String = AppDomain.CurrentDomain.BaseDirectory
        Dim raiz As String = bin
        While Not File.Exists(Path.Combine(raiz, "TPV.slnx"))
            raiz = Path.GetDirectoryName(raiz.TrimEnd("/"c))
        End While
        Carpeta = Path.Combine(Path.GetTempPath(), "vgeservicios-tests-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Carpeta)

        ' As README makes them: the portal database VGEWEB from portal.sql and a customer's database
        ' TIENDA from schema.sql and instalacion.sql, each by a start of the stand-in, then VGE.
        Dim sInstalacion As String = Path.Combine(Carpeta, "tienda.sql")
        File.WriteAllText(sInstalacion, File.ReadAllText(Path.Combine(raiz, "database", "schema.sql")) & vbLf & File.ReadAllText(Path.Combine(raiz, "database", "instalacion.sql")))
        For Each sBase As String In {"VGEWEB """ & Path.Combine(raiz, "database", "portal.sql") & """", "TIENDA """ & sInstalacion & """"}
            Arrancar(Path.Combine(bin, "SqlServer.exe"), PuertoSql & " """ & Path.Combine(Carpeta, "datos") & """ sa TpvTest.1 " & sBase)
            procesos(procesos.Count - 1).Kill()
            procesos(procesos.Count - 1).WaitForExit()
        Next
        Arrancar(Path.Combine(bin, "SqlServer.exe"), PuertoSql & " """ & Path.Combine(Carpeta, "datos") & """ sa TpvTest.1 VGE """ & Path.Combine(raiz, "database", "schema.sql") & """")
        Using cn As New SqlConnection(CadenaConexion)
            cn.Open()
            Dim cmd As New SqlCommand("INSERT INTO Usuarios (Codigo, Clave, Credenciales) VALUES (@u, @c, 1)", cn)
            cmd.Parameters.AddWithValue("@u", Usuario)
            cmd.Parameters.AddWithValue("@c", Clave)
            cmd.ExecuteNonQuery()
            ' The company row the install makes: the document and receipt counters live in it.
            cmd = New SqlCommand("INSERT INTO Empresa (NumeroDeEmpresa, Nombre, NIF, Domicilio, Poblacion, Divisa, Divisa1, Idioma, DecimalesImporte, DecimalesPrecio, DecimalesCantidad, SerieHabitual, Tarifa, LongitudMaxTienda, Iva) " &
                                 "VALUES (1, N'Empresa de prueba', 'B00000000', N'Calle Mayor 1', N'Madrid', 'EUR', 'EUR', 1, 2, 2, 2, 'A', 'PVP1', '6', 'G')", cn)
            cmd.ExecuteNonQuery()
        End Using

        Dim sitio As String = Path.Combine(Carpeta, "sitio")
        Copiar(Path.Combine(raiz, "001_part", "site"), sitio)
        File.WriteAllText(Path.Combine(sitio, "Web.config"), File.ReadAllText(Path.Combine(sitio, "Web.config")) _
            .Replace("127.0.0.1,14452", "127.0.0.1," & PuertoSql).Replace("TpvLocal.1", "TpvTest.1").Replace("127.0.0.1:8080", "127.0.0.1:" & PuertoWeb).Replace("/tmp/tpv-data", Carpeta))
        Dim licencias As String = Path.Combine(Carpeta, "licencias")
        Copiar(Path.Combine(raiz, "stubs", "VgeLicencia", "site"), licencias)
        Arrancar(Path.Combine(bin, "AspNetHost.exe"), PuertoWeb & " /=""" & licencias & """ /VgeTpvNetServices=""" & sitio & """")
    End Sub

    Private Sub Arrancar(ByVal exe As String, ByVal argumentos As String)
        Dim psi As New ProcessStartInfo("mono", """" & exe & """ " & argumentos)
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.RedirectStandardError = True
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        ' A Spanish central, as the till: its SQL writes dates as dd/MM/yyyy for style 103.
        psi.EnvironmentVariables("LANG") = "es_ES.UTF-8"
        Dim p As Process = Process.Start(psi)
        procesos.Add(p)
        p.BeginErrorReadLine()
        Dim linea As String = p.StandardOutput.ReadLine()
        If linea Is Nothing OrElse Not linea.Contains("listening") Then Throw New Exception(exe & " no arranca: " & linea)
    End Sub

    Private Shared Sub Copiar(ByVal origen As String, ByVal destino As String)
        Directory.CreateDirectory(destino)
        For Each f As String In Directory.GetFiles(origen, "*", SearchOption.AllDirectories)
            Dim d As String = Path.Combine(destino, f.Substring(origen.Length + 1))
            Directory.CreateDirectory(Path.GetDirectoryName(d))
            File.Copy(f, d, True)
        Next
    End Sub

    Public Function Credenciales(Optional ByVal sClave As String = Clave) As WebAdmin.VgeCredencialesUsuario
        Return New WebAdmin.VgeCredencialesUsuario With {.Usuario = Usuario, .Password = sClave}
    End Function

    Public Function Escalar(ByVal sSQL As String, Optional ByVal sBase As String = "VGE") As Object
        Using cn As New SqlConnection(CadenaConexion.Replace("Catalog=VGE", "Catalog=" & sBase))
            cn.Open()
            Return New SqlCommand(sSQL, cn).ExecuteScalar()
        End Using
    End Function

    Public Function Url(ByVal ruta As String) As String
        Return "http://127.0.0.1:" & PuertoWeb & ruta
    End Function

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

<CollectionDefinition("Servidores")>
Public Class ServidoresCollection
    Implements ICollectionFixture(Of Servidores)
End Class
