' Takes card payments, refunds and voids through a PIN pad driven by functions exported from
' dllTpvpcLatente.dll. Each of those functions writes an XML reply into a caller-sized buffer and
' returns a status code. Enviar and EnviarAnulacion set up the link once per process, tracked by
' the shared bInicializacion flag. They then either run a payment, or look up the original payment
' by its Factura key and issue a refund against it. Both pass the final reply and status to
' CompletarSermepa, which copies the operation details into PayLINK and sets
' blnCobradoConPasarelaPago only for an AUTORIZADA result.
Imports System.Xml
Imports DevExpress.XtraEditors

Namespace PasarelaPago
Public Class Sermepa

    ''' <summary>
    ''' Every string is passed ByVal with the default ANSI marshalling of Declare. cXMLResp is the
    ''' reply buffer and iTamMaxREsp is its capacity.
    ''' </summary>
    Private Declare Function fnDllIniTpvpcLatenteExt Lib "dllTpvpcLatente.dll" (ByVal cUsuario As String, ByVal cClave As String, ByVal cModo As String) As Integer

    Private Declare Function fnDllOperPinPad Lib "dllTpvpcLatente.dll" (ByVal cImporte As String, ByVal cFActura As String, ByVal cTipoOper As String, ByVal cXMLResp As String, ByVal iTamMaxREsp As Integer) As Integer

    Private Declare Function fnDllOperComContable Lib "dllTpvpcLatente.dll" (ByVal cNumPedido As String, ByVal cRTSOriginal As String, ByVal cImporte As String, ByVal cFactura As String, ByVal cTipoOper As String, ByVal cXMLResp As String, ByVal iTamMaxREsp As Integer) As Integer

    Private Declare Function fnDllOperConsulta Lib "dllTpvpcLatente.dll" (ByVal cNumPedido As String, ByVal cRTS As String, ByVal cFactura As String, ByVal cFechaIni As String, ByVal cFechaFin As String, ByVal cTipo As String, ByVal cResultado As String, ByVal cNumPagina As String, ByVal cXMLResp As String, ByVal iTamMaxREsp As Integer) As Integer

    'Variable lógica para saber si se ha establecido la conexion con el servidor
    Private Shared bInicializacion As Boolean = False

    ''' <summary>
    ''' Reads only the first resultadoOperacion node under Operaciones. A reply without one makes
    ''' xmlnResultado Nothing, so the Item access throws to the caller because nothing here catches
    ''' it. Returns True only when the status is not -2 and the resultado text equals AUTORIZADA,
    ''' ignoring case.
    ''' </summary>
    Private Shared Function CompletarSermepa(ByVal MiXML As XmlDocument, ByVal iResultado As Integer) As Boolean
        CompletarSermepa = True
        blnCobradoConPasarelaPago = False

        Dim xmlnResultado As XmlNode
        Dim strEstado As String
        Dim strResultado As String
        Dim xmlResultado As XmlNodeList

        xmlResultado = MiXML.SelectNodes("/Operaciones/resultadoOperacion")
        xmlnResultado = xmlResultado(0)
        strEstado = xmlnResultado.Item("estado").InnerText
        strResultado = xmlnResultado.Item("resultado").InnerText

        Dim strMsgError As String = ""
        ' Status 0 copies the operation into PayLINK before the authorization check, so a denied
        ' operation still leaves its details there. Status -2 shows the web-service message and
        ' returns False. Any other status skips both and goes straight to the resultado check.
        Select Case iResultado
            Case 0
                PayLINK.NComercio = xmlnResultado.Item("comercio").InnerText
                PayLINK.TCOD = xmlnResultado.Item("idapp").InnerText
                PayLINK.Fecha = Format(xmlnResultado.Item("fechaOperacion").InnerText, "dd/MM/yyyy")
                PayLINK.Hora = Format(xmlnResultado.Item("fechaOperacion").InnerText, "HH:mm:ss")
                PayLINK.NAutorizacion = xmlnResultado.Item("codigoRespuesta").InnerText
                PayLINK.NOperacion = xmlnResultado.Item("pedido").InnerText
                PayLINK.Importe = CDbl(xmlnResultado.Item("importe").InnerText)
                PayLINK.RespuestaHost = xmlnResultado.Item("conttrans").InnerText
                PayLINK.TarjetaOculto = xmlnResultado.Item("tarjetaClienteRecibo").InnerText
                PayLINK.FechaCaducidad = xmlnResultado.Item("caducidad").InnerText
                ' PAGO is stored as V and every other payment type as D. EnviarAnulacion uses this
                ' letter to choose between refunding and charging again.
                PayLINK.TipoTransaccion = IIf(xmlnResultado.Item("tipoPago").InnerText = "PAGO", "V", "D")
                ' A PIN-verified payment gets 1 and any other gets 2, so the check below asks for
                ' a signature exactly when no PIN was entered.
                PayLINK.ModoAutorizacion = IIf(xmlnResultado.Item("autenticadoPorPin").InnerText = "true", 1, 2)
                ' EMV operations are marked C and the rest B.
                PayLINK.ModoEntrada = IIf(xmlnResultado.Item("operacionemv").InnerText = "true", "C", "B")
                If PayLINK.ModoAutorizacion IsNot Nothing AndAlso (PayLINK.ModoAutorizacion = "2" OrElse _
                                                                   PayLINK.ModoAutorizacion = "3") Then
                    PayLINK.PedirFirma = "S"
                Else
                    PayLINK.PedirFirma = "N"
                End If
            Case -2
                XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorWS", False), CadenaTraducida("Error", "String_Form_Text", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
                CompletarSermepa = False
                Exit Function
        End Select

        ' The response code picks a translated message, and codes not listed fall to the generic
        ' denial text. The raw code is shown beside the message.
        If strResultado.ToUpper <> "AUTORIZADA" Then
            Select Case xmlnResultado.Item("codigoRespuesta").InnerText
                Case "101"
                    strMsgError = CadenaTraducida("PasarelaPago", "msg_TarjetaCaducada", False)
                Case "102"
                    strMsgError = CadenaTraducida("PasarelaPago", "msg_TarjetaNegra", False)
                Case "107"
                    strMsgError = CadenaTraducida("PasarelaPago", "msg_LlamarEmisor", False)
                Case "114", "180"
                    strMsgError = CadenaTraducida("PasarelaPago", "msg_TarjetaNoSoportada", False)
                Case "194", "190"
                    strMsgError = CadenaTraducida("PasarelaPago", "msg_TarjetaNoAcceso", False)
                Case "202", "208", "209"
                    strMsgError = CadenaTraducida("PasarelaPago", "msg_TarjetaRetirar", False)
                Case "109"
                    strMsgError = CadenaTraducida("PasarelaPago", "msg_ErrorFormato", False)
                Case "904"
                    strMsgError = CadenaTraducida("PasarelaPago", "msg_ErrorFormato1", False)
                Case Else
                    strMsgError = CadenaTraducida("PasarelaPago", "msg_TarjetaDenegada", False)
            End Select
            XtraMessageBox.Show("Resultado: " & xmlnResultado.Item("codigoRespuesta").InnerText & " --> " & strMsgError, CadenaTraducida("Error", "String_Form_Text", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
            CompletarSermepa = False
        Else
            blnCobradoConPasarelaPago = True
        End If

    End Function

    ''' <summary>
    ''' A zero or positive amount is charged with fnDllOperPinPad. A negative one is refunded by
    ''' finding the original payment and calling fnDllOperComContable. Returns False at once if
    ''' initialization fails, and otherwise returns CompletarSermepa's verdict.
    ''' </summary>
    Public Shared Function Enviar(ByVal dImporte As Double) As Boolean
        Dim MiXML As New XmlDocument

        Dim Respuesta As String
        Dim strRTS As String
        Dim Importe As String
        Dim Factura As String
        Dim Resultado As Integer

        Dim strServer As String
        Dim strIDApp As String
        Dim strAccion As String

        strIDApp = "pinpad"
        strServer = "<clave>"
        strAccion = "1"
        ' Runs on every call with fixed arguments, before the one-time initialization below. Its
        ' status is overwritten by the later calls.
        Resultado = fnDllIniTpvpcLatenteExt(strIDApp, strServer, strAccion)

        ' The reply buffer is 10240 spaces, matching the capacity passed to each DLL call.
        Respuesta = Space(10240)

        ' The amount keeps its sign and gets two decimals with a dot, whatever the locale: with a
        ' comma separator, 12.5 gives 12,50 and then 12.50. The # pattern adds no leading zero, so
        ' 0.5 becomes .50.
        Importe = Replace(Format(dImporte, "#.00"), sSeparadorDecimales, ".")

        If Not bInicializacion Then
            'Nos vamos a conectar con el pinpad
            strAccion = CStr(dttCaja.Rows(0)("IPServidor"))
            strIDApp = CStr(dttCaja.Rows(0)("IDPinPad"))
            strServer = "1"

            ' Passes the till row's IPServidor, IDPinPad and 1, in that order, which is the same
            ' order EnviarAnulacion uses. Only a status of 0 marks the link as initialized for
            ' later calls.
            Resultado = fnDllIniTpvpcLatenteExt(strAccion, strIDApp, strServer)
            If Resultado <> 0 Then
                Enviar = False
                Exit Function
            End If
            bInicializacion = True
        End If

        ' Factura joins the shop number and the unsigned amount in hundredths, so shop 3 and 12.5
        ' give 31250. Because the sign is dropped, a refund builds the same key as a payment of
        ' the same amount, which the lookup below relies on.
        Factura = intNumeroDeTienda.ToString & (Math.Abs(dImporte) * 100).ToString

        If dImporte >= 0 Then
            strAccion = "PAGO"
            Resultado = fnDllOperPinPad(Importe, Factura, strAccion, Respuesta, 10240)
        Else
            Dim strNumPedido As String = ""
            Dim strFechaFin As String = ""
            Dim strTipo As String = ""
            Dim strResultado As String = ""
            Dim strNumPagina As String = ""
            Dim xmlRTS As XmlNode
            Dim strRTSOriginal As String
            Dim xmlResultado As XmlNodeList
            Dim xmlNumPedido As XmlNodeList
            Dim strNumPedidoOriginal As String
            strNumPedido = ""
            strRTS = ""
            strAccion = ""
            strFechaFin = ""
            strTipo = "PAGO"
            strResultado = ""
            strNumPagina = "0"
            ' Queries PAGO operations by Factura alone, with every other filter empty and page 0.
            ' The first operacion in the reply supplies the identificadorRTS and pedido of the
            ' payment to refund.
            Resultado = fnDllOperConsulta(strNumPedido, strRTS, Factura, strAccion, strFechaFin, strTipo, strResultado, strNumPagina, Respuesta, 10240)

            ' When the query fails, the query's own Respuesta and Resultado go on to
            ' CompletarSermepa.
            If Resultado = 0 Then
                MiXML.LoadXml(Respuesta)
                xmlRTS = MiXML.GetElementById("identificadorRTS")
                xmlResultado = MiXML.SelectNodes("/consultas/resultadoConsulta/operacion/identificadorRTS")
                xmlNumPedido = MiXML.SelectNodes("/consultas/resultadoConsulta/operacion/pedido")
                strRTSOriginal = xmlResultado(0).InnerText
                strNumPedidoOriginal = xmlNumPedido(0).InnerText

                strTipo = "DEVOLUCION"
                Resultado = fnDllOperComContable(strNumPedidoOriginal, strRTSOriginal, Importe, Factura, strTipo, Respuesta, 10240)
            End If
        End If

        ' RemoveAll clears any query reply loaded above before the final reply is parsed.
        MiXML.RemoveAll()
        MiXML.LoadXml(Respuesta)
        Enviar = CompletarSermepa(MiXML, Resultado)

    End Function

    ''' <summary>
    ''' Reverses the payment held in PayLINK using its Importe and TipoTransaccion. V is refunded
    ''' against the original payment found by Factura, and D is charged again as a new PAGO. Unlike
    ''' in Enviar, a failed initialization does not return early, and the operation is attempted
    ''' anyway.
    ''' </summary>
    Public Shared Function EnviarAnulacion() As Boolean
        Dim MiXML As New XmlDocument

        Dim Respuesta As String
        Dim strRTS As String
        Dim Importe As String
        Dim Factura As String
        Dim Resultado As Integer

        Respuesta = Space(10240)

        Importe = Replace(Format(PayLINK.Importe, "#.00"), sSeparadorDecimales, ".")

        Dim strIDCaja As String
        Dim strServer As String
        Dim strAccion As String
        If Not bInicializacion Then
            strIDCaja = CStr(dttCaja.Rows(0)("IPServidor"))
            strServer = CStr(dttCaja.Rows(0)("IDPinPad"))
            strAccion = "1"

            Resultado = fnDllIniTpvpcLatenteExt(strIDCaja, strServer, strAccion)
            If Resultado = 0 Then bInicializacion = True
        End If

        ' Uses the same Factura rule as Enviar, so it rebuilds the key sent when that amount was
        ' charged or refunded at this shop.
        Factura = intNumeroDeTienda.ToString & (Math.Abs(PayLINK.Importe) * 100).ToString

        If PayLINK.TipoTransaccion = "V" Then
            Dim strNumPedido As String = ""
            Dim strFechaFin As String = ""
            Dim strTipo As String = ""
            Dim strResultado As String = ""
            Dim strNumPagina As String = ""
            Dim xmlRTS As XmlNode
            Dim strRTSOriginal As String
            Dim xmlResultado As XmlNodeList
            Dim xmlNumPedido As XmlNodeList
            Dim strNumPedidoOriginal As String
            strIDCaja = ""
            strServer = ""
            strAccion = ""
            strNumPedido = ""
            strRTS = ""
            strFechaFin = ""
            strTipo = "PAGO"
            strResultado = ""
            strNumPagina = "0"
            ' The first two arguments are the just-emptied strIDCaja and strServer, so this
            ' lookup, like Enviar's, filters only on Factura and type PAGO.
            Resultado = fnDllOperConsulta(strIDCaja, strServer, Factura, strAccion, strFechaFin, strTipo, strResultado, strNumPagina, Respuesta, 10240)
            If Resultado = 0 Then
                MiXML.LoadXml(Respuesta)
                xmlRTS = MiXML.GetElementById("identificadorRTS")
                xmlResultado = MiXML.SelectNodes("/consultas/resultadoConsulta/operacion/identificadorRTS")
                xmlNumPedido = MiXML.SelectNodes("/consultas/resultadoConsulta/operacion/pedido")
                strRTSOriginal = xmlResultado(0).InnerText
                strNumPedidoOriginal = xmlNumPedido(0).InnerText

                strTipo = "DEVOLUCION"
                Resultado = fnDllOperComContable(strNumPedidoOriginal, strRTSOriginal, Importe, Factura, strTipo, Respuesta, 10240)
            End If

        ElseIf PayLINK.TipoTransaccion = "D" Then
            Dim strTipo As String = "PAGO"
            Resultado = fnDllOperPinPad(Importe, Factura, strTipo, Respuesta, 10240)
        End If

        MiXML.RemoveAll()
        MiXML.LoadXml(Respuesta)
        ' CompletarSermepa overwrites PayLINK when the status is 0, so after a successful void it
        ' holds the reversing operation.
        EnviarAnulacion = CompletarSermepa(MiXML, Resultado)

    End Function


End Class
End Namespace
