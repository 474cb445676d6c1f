Imports System.Net
Imports System.Text
Imports System.IO
Imports System.Xml


Imports CynoRex.Utilidades
Imports CynoRex.Clases
Imports CynoRex.TPV.Net.Parametros

Imports System.Threading

Public Class RequestState
    Public RequestData As New StringBuilder("")
    Public BufferRead(1024) As Byte
    Public Request As HttpWebRequest = Nothing
    Public ResponseStream As Stream = Nothing
    Public StreamDecode As Decoder = Encoding.UTF8.GetDecoder
End Class

Public Class EnviarSMS

    Const BUFFER_SIZE As Integer = 1024
    Public Shared strResultado As String
    Private Shared allDone As New ManualResetEvent(False)

    ''' <summary>
    ''' Obtenemos el saldo actual de SMS
    ''' </summary>
    Public Shared Function ObtenerSaldoMovil() As String
        Dim sConsulta As String
        Dim sXMl As String

        ' Crear el documento XML que se alimenta a la llamada web.
        sXMl = ""
        sXMl += "<?xml version='1.1' encoding='iso-8859-1' ?>"
        sXMl += "<userinfo>"
        sXMl &= "<user>" & Parametros.General.Empresa.dttEmpresa.Rows(0)("SmsUsuario") & "@telviza</user>"
        sXMl &= "<password>" & Parametros.General.Empresa.dttEmpresa.Rows(0)("SmsContraseña") & "</password>"
        sXMl += "</userinfo>"

        ' Consulta el saldo.
        sConsulta = LanzarLlamadaWeb(sXMl, False)
        Return sConsulta
    End Function


    ''' <summary>
    ''' Enviamos un SMS
    ''' </summary>
    Public Shared Sub Enviar(ByVal sTelefono As String, ByVal sMensaje As String, Optional ByRef sConsulta As String = "", Optional ByVal sHoraEntrega As String = "")
        Dim sXMl As String

        ' Crear el documento XML que se alimenta a la llamada web.
        sXMl = ""
        sXMl += "<?xml version='1.1' encoding='iso-8859-1' ?>"
        sXMl += "<sms>"
        sXMl &= "<user>" & Parametros.General.Empresa.dttEmpresa.Rows(0)("SmsUsuario") & "@telviza</user>"
        sXMl &= "<password>" & Parametros.General.Empresa.dttEmpresa.Rows(0)("SmsContraseña") & "</password>"
        If Parametros.General.Empresa.dttEmpresa.Rows(0)("SmsRemite") IsNot DBNull.Value Then
            sXMl &= "<src>" & Parametros.General.Empresa.dttEmpresa.Rows(0)("SmsRemite") & "</src>"
        End If
        sXMl += "<dst>"
        sXMl += "<num>" & System.Security.SecurityElement.Escape(sTelefono) & "</num>"
        sXMl += "</dst>"
        sXMl += "<txt>" & System.Security.SecurityElement.Escape(sMensaje) & "</txt>"
        If sHoraEntrega <> "" Then
            sXMl += "<schedule>" & sHoraEntrega & "</schedule>"
        End If
        sXMl += "</sms>"

        ' Envia el SMS.
        sConsulta = LanzarLlamadaWeb(sXMl)
    End Sub
    '####################################################################################################


    ' Metodo que invoca a la llamada web para la verificación del usuario.
    '####################################################################################################
    Public Shared Function LanzarLlamadaWeb(ByVal sXML As String, Optional ByVal EsSMS As Boolean = True) As String
        Dim sSms As String = My.MySettings.Default.UrlPasarelaSMS
        Dim sRuta As Uri
        Dim sSolicitud As HttpWebRequest
        Dim estado As RequestState

        sRuta = New Uri(sSms & Uri.EscapeDataString(sXML))
        sSolicitud = HttpWebRequest.Create(sRuta)
        sSolicitud.Method = "POST"

        ' Crea un objeto con el estado.
        estado = New RequestState
        estado.Request = sSolicitud

        ' Descarta el resultado de una llamada anterior.
        strResultado = ""

        ' Recibe la respuesta en forma asincrónica.
        ' Mono's request goes on in the caller's synchronization context: on a window's thread,
        ' held by the loop below, it would never go on. It starts without one.
        Dim oContexto As SynchronizationContext = SynchronizationContext.Current
        SynchronizationContext.SetSynchronizationContext(Nothing)
        Dim result As IAsyncResult = sSolicitud.BeginGetResponse(AddressOf RespCallback, estado)
        SynchronizationContext.SetSynchronizationContext(oContexto)

        ' Deja el hilo actual bloqueado hasta que se procese
        ' la petición.
        Do
        Loop While strResultado = ""

        ' Extraemos los resultados
        Dim strMensajeRespuesta As String = ""
        Dim xmlDoc As XmlDocument = New XmlDocument
        xmlDoc.LoadXml(strResultado)
        Dim xmlnode1, xmlnode2, xnlUsuario As XmlNodeList
        xmlnode1 = xmlDoc.SelectNodes("/result/status")
        xmlnode2 = xmlDoc.SelectNodes("/result/msg")
        xnlUsuario = xmlDoc.SelectNodes("/result/userinfo/credit")

        ' Mostramos los resultados
        strMensajeRespuesta = xmlnode1.Item(0).InnerText
        If strMensajeRespuesta <> "100" Then
            strMensajeRespuesta = xmlnode2.Item(0).InnerText
        Else
            If EsSMS Then
                strMensajeRespuesta = ""
            Else
                Try
                    strMensajeRespuesta = xnlUsuario.Item(0).InnerText
                Catch ex As Exception
                    strMensajeRespuesta = CadenaTraducida("Generico", "Consultando", False).ToLower & "..."
                End Try
            End If
        End If

        Return strMensajeRespuesta
    End Function


    ' Devolucion de llamada que se usa para recibir la respuesta.
    Public Shared Sub RespCallback(ByVal ar As IAsyncResult)
        ' Lee la información de estado de la respuesta e inicia 
        ' el proceso del flujo de datos de respuesta.
        Dim estado As RequestState = CType(ar.AsyncState, RequestState)
        Dim sRespuesta As HttpWebRequest = estado.Request
        Dim httpRespuesta As HttpWebResponse
        Try
            httpRespuesta = CType(sRespuesta.EndGetResponse(ar), HttpWebResponse)
        Catch ex As Exception
            strResultado = "<result><status></status><msg>" & System.Security.SecurityElement.Escape(ex.Message) & "</msg></result>"
            allDone.Set()
            Return
        End Try

        ' Comienza a leer los datos de resultado de la línea
        ' respondida
        Dim flujoRespuesta As Stream
        flujoRespuesta = httpRespuesta.GetResponseStream()
        estado.ResponseStream = flujoRespuesta
        Dim asyncRead As IAsyncResult = flujoRespuesta.BeginRead(estado.BufferRead, 0, BUFFER_SIZE, AddressOf ReadCallBack, estado)

    End Sub


    ' Devolucion de llamada que lee los datos de respuesta de forma 
    ' asincrónico en el servidor web. Lee los bytes desde el flujo 
    ' de respuesta y los acumula.
    Public Shared Sub ReadCallBack(ByVal asyncResult As IAsyncResult)
        Dim estado As RequestState = CType(asyncResult.AsyncState, RequestState)
        Dim flujoRespuesta As Stream = estado.ResponseStream
        Dim lectura As Integer
        Try
            lectura = flujoRespuesta.EndRead(asyncResult)
        Catch ex As Exception
            strResultado = "<result><status></status><msg>" & System.Security.SecurityElement.Escape(ex.Message) & "</msg></result>"
            flujoRespuesta.Close()
            allDone.Set()
            Return
        End Try
        ' Lee los datos de resultado de la línea respondida.
        If lectura > 0 Then
            Dim charBuffer(BUFFER_SIZE) As Char
            Dim r As Integer = estado.StreamDecode.GetChars(estado.BufferRead, 0, lectura, charBuffer, 0)
            Dim strTempString As New String(charBuffer, 0, r)
            estado.RequestData.Append(strTempString)
            Dim asyncRead As IAsyncResult = flujoRespuesta.BeginRead(estado.BufferRead, 0, BUFFER_SIZE, AddressOf ReadCallBack, estado)
        Else
            If estado.RequestData.Length > 1 Then
                strResultado = estado.RequestData.ToString
            Else
                strResultado = "<result><status></status><msg>Respuesta vacía del servidor</msg></result>"
            End If

            ' Cerrar la respuesta de Internet aquí
            flujoRespuesta.Close()
            ' Indicar a la función principal
            ' que hemos terminado
            allDone.Set()
        End If
    End Sub
    '####################################################################################################

End Class
