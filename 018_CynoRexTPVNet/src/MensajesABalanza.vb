''' <summary>
''' One message queued for a serial scale: the text sent (IdMensaje) and the reply it got.
''' </summary>
Public Class MensajesABalanza

    Public IdMensaje As String
    Public Respuesta As String

    Public Sub New(ByVal strIdMensaje As String, ByVal strRespuesta As String)
        IdMensaje = strIdMensaje
        Respuesta = strRespuesta
    End Sub

End Class
