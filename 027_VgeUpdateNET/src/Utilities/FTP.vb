' Wraps FtpWebRequest to list a server folder, read a file's timestamp and download a file,
' logging in with the credentials given to the constructor. Each public method builds its URL with
' GetFullPath and its request with GetRequest, then reads the single response inside Using blocks,
' so every call opens and closes its own connection. Failures reach the caller as exceptions from
' FtpWebRequest or the file system, not as return values.
Imports System.IO
Imports System.Net

Namespace Utilities.FTP

    ''' <summary>
    ''' FTP client of the updater, on FtpWebRequest. The host may be a bare name or an ftp:// address.
    ''' </summary>
    Public Class FTPclient
        ''' <summary>
        ''' Kept as given; GetFullPath normalises the host again on every call.
        ''' </summary>
        Private _hostname As String
        Private _username As String
        Private _password As String

        Public Sub New(ByVal Hostname As String, ByVal Username As String, ByVal Password As String)
            _hostname = Hostname
            _username = Username
            _password = Password
        End Sub

        ''' <summary>
        ''' Every request logs in with the stored credentials, asks the server to close the
        ''' connection afterwards, and transfers in binary mode so downloaded bytes are not altered
        ''' by line-ending conversion.
        ''' </summary>
        Private Function GetRequest(ByVal URI As String, ByVal Metodo As String) As FtpWebRequest
            Dim ftp As FtpWebRequest = CType(WebRequest.Create(URI), FtpWebRequest)
            ftp.Credentials = New NetworkCredential(_username, _password)
            ftp.KeepAlive = False
            ftp.UseBinary = True
            ftp.Method = Metodo
            Return ftp
        End Function

        Private Function GetFullPath(ByVal file As String) As String
            Dim host As String = _hostname
            If Not host.ToLower.StartsWith("ftp://") Then host = "ftp://" & host
            If host.EndsWith("/") Then host = host.Substring(0, host.Length - 1)
            If file.StartsWith("/") Then file = file.Substring(1)
            Return host & "/" & file
        End Function

        ''' <summary>Names of the files in the directory.</summary>
        Public Function ListDirectory(Optional ByVal directory As String = "") As List(Of String)
            Dim ftp As FtpWebRequest = GetRequest(GetFullPath(directory), WebRequestMethods.Ftp.ListDirectory)
            Dim result As New List(Of String)
            Using response As FtpWebResponse = CType(ftp.GetResponse(), FtpWebResponse)
                Using sr As New StreamReader(response.GetResponseStream())
                    While sr.Peek <> -1
                        Dim sLinea As String = sr.ReadLine()
                        ' Blank lines are skipped, and any path prefix the server returns is cut
                        ' down to the bare name.
                        If sLinea <> "" Then result.Add(Path.GetFileName(sLinea))
                    End While
                End Using
            End Using
            Return result
        End Function

        ''' <summary>Date and time of the file on the server, as text.</summary>
        Public Function GetFileData(ByVal filename As String) As String
            Dim ftp As FtpWebRequest = GetRequest(GetFullPath(filename), WebRequestMethods.Ftp.GetDateTimestamp)
            Using response As FtpWebResponse = CType(ftp.GetResponse(), FtpWebResponse)
                ' The timestamp is formatted with the current culture, so the text differs between
                ' machines with different regional settings.
                Return response.LastModified.ToString()
            End Using
        End Function

        Public Function Download(ByVal sourceFilename As String, ByVal localFilename As String, Optional ByVal PermitOverwrite As Boolean = False) As Boolean
            ' The check runs before any connection, so an existing file without PermitOverwrite
            ' throws without touching the server; with it, File.Create truncates the old file.
            If File.Exists(localFilename) AndAlso Not PermitOverwrite Then
                Throw New ApplicationException("Target file already exists")
            End If
            Dim ftp As FtpWebRequest = GetRequest(GetFullPath(sourceFilename), WebRequestMethods.Ftp.DownloadFile)
            Using response As FtpWebResponse = CType(ftp.GetResponse(), FtpWebResponse)
                Using responseStream As Stream = response.GetResponseStream(), fs As FileStream = File.Create(localFilename)
                    responseStream.CopyTo(fs)
                End Using
            End Using
            ' True is the only value returned; every failure leaves through an exception.
            Return True
        End Function
    End Class

    ''' <summary>One entry of a server directory.</summary>
    Public Class FTPfileInfo
    End Class

    ''' <summary>The entries of a server directory.</summary>
    Public Class FTPdirectory
        Inherits List(Of FTPfileInfo)
    End Class

End Namespace
