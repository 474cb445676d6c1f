' Runs pyftpdlib as a child process on a free loopback port, with write access (-w) for one user
' over a fresh temp folder. The constructor blocks until the port accepts a TCP connection or 50
' tries of 100 ms pass. Dispose kills the process and deletes the folder.
Imports System.Diagnostics
Imports System.IO
Imports System.Net.Sockets

''' <summary>A local FTP server (Debian's python3-pyftpdlib) on a free port, serving a temp folder.</summary>
Public Class FtpServidor
    Implements IDisposable

    Public ReadOnly Carpeta As String = Path.Combine(Path.GetTempPath(), "ftp_" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Puerto As Integer
    Private ReadOnly oProceso As Process

    Public Sub New(ByVal sUsuario As String, ByVal sPassword As String)
        Directory.CreateDirectory(Carpeta)
        Dim l As New TcpListener(Net.IPAddress.Loopback, 0)
        ' Port 0 makes the system pick a free port. The listener is stopped so python3 can bind
        ' the port.
        l.Start() : Puerto = CType(l.LocalEndpoint, Net.IPEndPoint).Port : l.Stop()
        oProceso = Process.Start(New ProcessStartInfo("/usr/bin/python3", "-m pyftpdlib -i 127.0.0.1 -p " & Puerto & " -w -d " & Carpeta & " -u " & sUsuario & " -P " & sPassword) With {.UseShellExecute = False, .RedirectStandardError = True, .RedirectStandardOutput = True})
        ' If the port never opens, the loop ends silently and the first FTP call fails.
        For i As Integer = 1 To 50
            Try
                Using c As New TcpClient("127.0.0.1", Puerto)
                    Exit For
                End Using
            Catch
                Threading.Thread.Sleep(100)
            End Try
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try : oProceso.Kill() : Catch : End Try
        Try : Directory.Delete(Carpeta, True) : Catch : End Try
    End Sub
End Class
