' Lists, downloads, deletes, uploads and creates directories over FTP with FtpWebRequest. Each
' public method builds its request through CrearPeticion and runs one operation. Any exception
' becomes a return value and is never rethrown. The String methods return an empty string on
' success and the exception message on failure. ListaArchivos returns True or False and passes the
' listing back ByRef.
Imports System.IO
Imports System.Net

Namespace Global.VgeSQL2005

    ''' <summary>
    ''' FTP transfers of the in-house VgeSql2005 library, on FtpWebRequest. Each call returns an
    ''' empty text when it worked and the error text otherwise (ListaArchivos returns True/False).
    ''' </summary>
    Public Class EnviarMail

        ''' <summary>
        ''' KeepAlive False closes the connection after each request, so calls share no session.
        ''' Passive mode is the default, and only ListaArchivos and CreaDirectorioFTP let the caller
        ''' change it.
        ''' </summary>
        Private Function CrearPeticion(ByVal sUrl As String, ByVal sMetodo As String, ByVal sUsuario As String, ByVal sPassword As String, Optional ByVal bPasivo As Boolean = True) As FtpWebRequest
            Dim oPeticion As FtpWebRequest = CType(WebRequest.Create(sUrl), FtpWebRequest)
            oPeticion.Method = sMetodo
            oPeticion.Credentials = New NetworkCredential(sUsuario, sPassword)
            oPeticion.UsePassive = bPasivo
            oPeticion.UseBinary = True
            oPeticion.KeepAlive = False
            Return oPeticion
        End Function

        Public Function ListaArchivos(ByVal sUrl As String, ByVal sUsuario As String, ByVal sPassword As String, ByRef sListado As String, Optional ByVal bPasivo As Boolean = True) As Boolean
            Try
                Dim oPeticion As FtpWebRequest = CrearPeticion(sUrl, WebRequestMethods.Ftp.ListDirectory, sUsuario, sPassword, bPasivo)
                Using oRespuesta As FtpWebResponse = CType(oPeticion.GetResponse(), FtpWebResponse)
                    Using oLector As New StreamReader(oRespuesta.GetResponseStream())
                        sListado = oLector.ReadToEnd()
                    End Using
                End Using
                Return True
            Catch ex As Exception
                ' On failure the ByRef listing is reset to empty, so the caller never sees its
                ' earlier value.
                sListado = ""
                Return False
            End Try
        End Function

        Public Function DescargarArchivoFTP(ByVal sUrlOrigen As String, ByVal sArchivoDestino As String, ByVal sUsuario As String, ByVal sPassword As String, Optional ByVal bVerProgreso As Boolean = False) As String
            Try
                Dim oPeticion As FtpWebRequest = CrearPeticion(sUrlOrigen, WebRequestMethods.Ftp.DownloadFile, sUsuario, sPassword)
                Using oRespuesta As FtpWebResponse = CType(oPeticion.GetResponse(), FtpWebResponse)
                    ' File.Create overwrites an existing destination. A transfer that fails
                    ' partway leaves the partly written file in place.
                    Using oOrigen As Stream = oRespuesta.GetResponseStream(), oDestino As FileStream = File.Create(sArchivoDestino)
                        oOrigen.CopyTo(oDestino)
                    End Using
                End Using
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function

        Public Function EliminarArchivo(ByVal sUrl As String, ByVal sUsuario As String, ByVal sPassword As String) As String
            Try
                Dim oPeticion As FtpWebRequest = CrearPeticion(sUrl, WebRequestMethods.Ftp.DeleteFile, sUsuario, sPassword)
                ' GetResponse sends the command. An FTP error reply raises WebException, which the
                ' catch turns into the returned message.
                oPeticion.GetResponse().Close()
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function

        Public Function SubirArchivoFTP(ByVal sArchivo As String, ByVal sUrlDirectorio As String, ByVal sUsuario As String, ByVal sPassword As String, Optional ByVal bVerProgreso As Boolean = False, Optional ByVal lTimeOut As Integer = 120000) As String
            Try
                ' The slash makes the file name a path segment: a directory URL ending in "in" and
                ' local file C:\tmp\a.txt give ".../in/a.txt".
                If Not sUrlDirectorio.EndsWith("/") Then sUrlDirectorio &= "/"
                Dim oPeticion As FtpWebRequest = CrearPeticion(sUrlDirectorio & Path.GetFileName(sArchivo), WebRequestMethods.Ftp.UploadFile, sUsuario, sPassword)
                ' Timeout is in milliseconds, so the default 120000 is two minutes.
                oPeticion.Timeout = lTimeOut
                Using oOrigen As FileStream = File.OpenRead(sArchivo), oDestino As Stream = oPeticion.GetRequestStream()
                    oOrigen.CopyTo(oDestino)
                End Using
                ' The upload finishes only when the response is read, after the Using block has
                ' closed the request stream. Server rejections surface here.
                oPeticion.GetResponse().Close()
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function

        Public Function CreaDirectorioFTP(ByVal sUrl As String, ByVal sUsuario As String, ByVal sPassword As String, Optional ByVal bPasivo As Boolean = True) As String
            Try
                Dim oPeticion As FtpWebRequest = CrearPeticion(sUrl, WebRequestMethods.Ftp.MakeDirectory, sUsuario, sPassword, bPasivo)
                oPeticion.GetResponse().Close()
                Return ""
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function

    End Class

End Namespace
