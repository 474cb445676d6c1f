' Starts SqlServer.exe under mono with an address, a data folder, credentials, the database name
' and the schema path, then waits for the first output line to begin with "listening". Ejecutar
' and Valor each open a fresh connection with the same values, for statements and for single-value
' queries. Dispose clears the pools, ends the process and deletes its folder.
Imports System.Data.SqlClient
Imports System.Diagnostics
Imports System.IO

''' <summary>
''' The SQL Server stand-in (stubs/SqlServer) with a database made from database/schema.sql. 005's SQL=
''' argument names the server without a port (its arguments are split at commas), so it listens on port
''' 1433 of a loopback address of its own (127.0.0.x).
''' </summary>
Public Class ServidorSql
    Implements IDisposable

    Public Const Usuario As String = "sa"
    Public Const Base As String = "TPV"
    ''' <summary>
    ''' A new password for each instance. It is passed on the command line and reused in every
    ''' connection string.
    ''' </summary>
    Public ReadOnly Clave As String = "Pw" & Guid.NewGuid().ToString("N").Substring(0, 8)
    Public ReadOnly Carpeta As String = Path.Combine(Path.GetTempPath(), "sqlsrv" & Guid.NewGuid().ToString("N"))
    Public Direccion As String
    Private oProceso As Process

    Public Sub New()
        Dim sBin As String = Path.GetDirectoryName(New Uri(GetType(ServidorSql).Assembly.CodeBase).LocalPath)
        Dim sEsquema As String = sBin
        ' Climbs one directory at a time from the assembly's folder until it finds
        ' database/schema.sql.
        While Not File.Exists(Path.Combine(sEsquema, "database", "schema.sql"))
            sEsquema = Path.GetDirectoryName(sEsquema)
        End While
        sEsquema = Path.Combine(sEsquema, "database", "schema.sql")
        Dim oAzar As New Random()
        For iIntento As Integer = 1 To 10
            Direccion = "127.0.0." & oAzar.Next(2, 250)
            Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(sBin, "SqlServer.exe") & """ " & Direccion & ":1433 """ & Carpeta & """ " & Usuario & " " & Clave & " " & Base & " """ & sEsquema & """")
            psi.UseShellExecute = False
            psi.RedirectStandardOutput = True
            oProceso = Process.Start(psi)
            ' Blocks until the first output line arrives, or returns Nothing if the process ends
            ' first.
            Dim sLinea As String = oProceso.StandardOutput.ReadLine()
            If sLinea IsNot Nothing AndAlso sLinea.StartsWith("listening") Then Return
            oProceso.WaitForExit()
        Next
        Throw New InvalidOperationException("The SQL Server stand-in did not start")
    End Sub

    Public Sub Ejecutar(ByVal sSQL As String)
        Using oCn As New SqlConnection("Data Source=" & Direccion & ";Initial Catalog=" & Base & ";User Id=" & Usuario & ";Pwd=" & Clave)
            oCn.Open()
            Using oCmd As New SqlCommand(sSQL, oCn)
                oCmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Public Function Valor(ByVal sSQL As String) As Object
        Using oCn As New SqlConnection("Data Source=" & Direccion & ";Initial Catalog=" & Base & ";User Id=" & Usuario & ";Pwd=" & Clave)
            oCn.Open()
            Using oCmd As New SqlCommand(sSQL, oCn)
                Return oCmd.ExecuteScalar()
            End Using
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Pooled connections from Ejecutar and Valor would otherwise stay open to the process
        ' being killed.
        SqlConnection.ClearAllPools()
        If Not oProceso.HasExited Then oProceso.Kill()
        ' Waits for the exit so the data files are released before the folder is deleted.
        oProceso.WaitForExit()
        Directory.Delete(Carpeta, True)
    End Sub
End Class
