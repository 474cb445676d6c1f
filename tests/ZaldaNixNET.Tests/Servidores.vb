Imports System.Data.SqlClient
Imports System.IO
Imports Xunit
Imports ZaldaNix.NET

''' <summary>
''' Starts, once for all tests, the SQL Server stand-in as README starts it for 026 (login vg, the one
''' "Sesiones abiertas" takes with no VgeSecur.ini) with a company database EMPRESA made from
''' database/schema.sql and 026's new-company data, and the licence stand-in (which refuses) at the address 026 calls.
''' </summary>
Public Class Servidores
    Implements IDisposable

    Public Const PuertoSql As Integer = 14726
    Public Const Clave As String = "CHANGE_ME"
    Public ReadOnly Carpeta As String
    Public ReadOnly CadenaConexion As String = "Initial Catalog=EMPRESA;Data Source=127.0.0.1," & PuertoSql & ";User Id=vg;Pwd=" & Clave & ";Pooling=false"
    Private ReadOnly procesos As New List(Of Process)

    Public Sub New()
        Dim bin As String = AppDomain.CurrentDomain.BaseDirectory
        Dim raiz As String = bin
        While Not File.Exists(Path.Combine(raiz, "TPV.slnx"))
            raiz = Path.GetDirectoryName(raiz.TrimEnd("/"c))
        End While
        Carpeta = Path.Combine(Path.GetTempPath(), "zaldanix-tests-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Carpeta)
        Dim sScript As String = Path.Combine(Carpeta, "empresa.sql")
        File.WriteAllText(sScript, File.ReadAllText(Path.Combine(raiz, "database", "schema.sql")) & vbLf & File.ReadAllText(Path.Combine(raiz, "026_ZaldaNixNET", "prueba", "EmpresaNueva.sql")))
        Arrancar(Path.Combine(bin, "SqlServer.exe"), PuertoSql & " """ & Path.Combine(Carpeta, "datos") & """ vg " & Clave & " EMPRESA """ & sScript & """")
        ' 026 calls the licence service at its setting LicenciaUrl, as its ZaldaNixNET.exe.config sets it: 127.0.0.1:8080; a host already there is used
        CType(GetType(Aplicacion).Assembly.GetType("ZaldaNix.NET.My.MySettings").GetProperty("Default").GetValue(Nothing), Global.System.Configuration.ApplicationSettingsBase)("LicenciaUrl") = "http://127.0.0.1:8080/Licencia.asmx"
        Try
            Using c As New Net.Sockets.TcpClient("127.0.0.1", 8080)
            End Using
        Catch ex As Net.Sockets.SocketException
            Arrancar(Path.Combine(bin, "AspNetHost.exe"), "8080 /=""" & Path.Combine(raiz, "stubs", "VgeLicencia", "site") & """")
        End Try

        Aplicacion.Servidor = "127.0.0.1," & PuertoSql
        Aplicacion.BaseDatos = "EMPRESA"
        Aplicacion.Usuario = "vg"
        Aplicacion.Password = Clave
        FicherosDelPrograma()
        ' The server of the install is this one
        Aplicacion.oIniIO.WriteString("Seguridad", "Servidor", Aplicacion.Servidor)
    End Sub

    ' The test host runs from the SDK's folder: the program's own files are those of this bin (ZALDANIX.INI
    ' beside the exe, VGE.INI and reports\ above it). Each test starts on them, as the program's start leaves
    ' them; the main form (its start) and the licence's registration number move them to the host's folder.
    Public Shared Sub FicherosDelPrograma()
        Dim bin As String = AppDomain.CurrentDomain.BaseDirectory
        Aplicacion.gsFicheroIni = Path.Combine(bin, "ZALDANIX.INI")
        Aplicacion.gsFicheroVGEIni = Path.Combine(Path.GetDirectoryName(bin.TrimEnd("/"c)), "VGE.INI")
        Aplicacion.oIniIO = New TelviZa.Helpers.IniFileIO(Aplicacion.gsFicheroIni)
    End Sub

    Private Sub Arrancar(ByVal exe As String, ByVal argumentos As String)
        Dim psi As New ProcessStartInfo("mono", """" & exe & """ " & argumentos)
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.RedirectStandardError = True
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Dim p As Process = Process.Start(psi)
        procesos.Add(p)
        AddHandler p.ErrorDataReceived, Sub(o, e) Return
        p.BeginErrorReadLine()
        Dim linea As String = p.StandardOutput.ReadLine()
        If linea Is Nothing OrElse Not linea.Contains("listening") Then Throw New Exception(exe & " no arranca: " & linea)
    End Sub

    Public Function Ejecutar(ByVal sSQL As String) As Object
        Using cn As New SqlConnection(CadenaConexion)
            cn.Open()
            Return New SqlCommand(sSQL, cn).ExecuteScalar()
        End Using
    End Function

    Public Function Conexion() As SqlConnection
        Dim cn As New SqlConnection(CadenaConexion)
        cn.Open()
        Return cn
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

''' <summary>
''' Closes any message box the program shows while a test runs (under Xvfb nobody answers it) and keeps
''' its text, so the test fails with that message instead of waiting for ever.
''' </summary>
Public Class CierreDeDialogos
    Implements IDisposable
    Public ReadOnly Textos As New List(Of String)
    Private WithEvents tmr As New Windows.Forms.Timer With {.Interval = 500, .Enabled = True}

    Private Sub tmr_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmr.Tick
        For Each f As Windows.Forms.Form In Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).ToList()
            If f.Modal AndAlso TypeOf f Is VisorReport Then
                f.Close()
            ElseIf f.Modal AndAlso f.GetType().Name.Contains("MessageBox") Then
                Dim campo = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Textos.Add(If(campo Is Nothing, f.Text, CStr(campo.GetValue(f))))
                f.Close()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        tmr.Dispose()
    End Sub
End Class
