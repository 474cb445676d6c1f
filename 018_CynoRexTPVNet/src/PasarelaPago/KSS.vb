' Charges an amount through a local payment service reached over TCP on localhost port 80,
' exchanging one XML Transac message each way. Enviar builds the request from the sale amount, the
' first payment-method row, shared shop settings and a new ticket number. It sends the request as
' ASCII, reads the reply and hands it to CompletarKSS. CompletarKSS parses the reply and shows an
' error text for a failing result code. On success it fills the shared PayLINK fields and sets
' blnCobradoConPasarelaPago, which callers can read along with the Boolean result.
Imports DevExpress.XtraEditors
Imports System.Xml
Imports System.Net.Sockets
Imports System.Text
Imports CynoRex.TPV.Net.Parametros.General.Configuracion
Imports CynoRex.TPV.Net.Helpers.DAL.Rutinas

Namespace PasarelaPago
Public Class KSS

    ''' <summary>
    ''' Returns True only when the reply parses and its result code is 0 or 1. The shared flag
    ''' blnCobradoConPasarelaPago is cleared first and set again only at the very end, so any early
    ''' exit or exception leaves it False. sOriginal keeps the untrimmed reply for the error
    ''' message.
    ''' </summary>
    Private Shared Function CompletarKSS(ByVal sResultado As String, ByVal sFormaDePago As String) As Boolean
        Dim sOriginal As String = sResultado
        Try
            CompletarKSS = True
            blnCobradoConPasarelaPago = False

            Dim intResultado As Integer
            Dim xmlR As New Xml.XmlDocument
            ' The reply buffer carries trailing zero bytes, so it is cut just after the closing
            ' tag, which is 10 characters long. A tag starting at position 91 keeps 100
            ' characters. Without the tag, InStr gives 0, only 9 characters remain, and LoadXml
            ' throws into the Catch.
            sResultado = Mid(sResultado, 1, InStr(sResultado, "</Transac>") + 9)
            xmlR.LoadXml(sResultado)

            ' The reply layout differs by command type: COL results are under
            ' Response/CollectionResult and SCC results under Command/CCResult. A missing element
            ' makes Item return Nothing, so InnerText throws and the Catch reports the failure.
            If sFormaDePago = "COL" Then
                intResultado = CInt(xmlR.DocumentElement.Item("Response").Item("CollectionResult").InnerText)
            Else
                intResultado = CInt(xmlR.DocumentElement.Item("Command").Item("CCResult").InnerText)
            End If

            ' Codes 0 and 1 both count as success. Anything above 1 maps to a fixed message for
            ' its command type, unknown codes fall to a generic one, and the function returns
            ' False once the box is closed.
            If intResultado > 1 Then
                Dim strMsgError As String = ""
                If sFormaDePago = "COL" Then
                    Select Case intResultado
                        Case 2
                            strMsgError = "Operación cancelada por el usuario"
                        Case 3
                            strMsgError = "Rechazo, error en la máquina"
                        Case 4
                            strMsgError = "Máquina llena"
                        Case 5
                            strMsgError = "Operación cancelada por sobrepasar el tiempo de espera"
                        Case Else
                            strMsgError = "Error"
                    End Select
                Else
                    Select Case intResultado
                        Case 2
                            strMsgError = "Operación denegada"
                        Case 3
                            strMsgError = "Error en transacción "
                        Case 4
                            strMsgError = "Error procesando transacción"
                        Case Else
                            strMsgError = "Error en transacción"
                    End Select
                End If
                XtraMessageBox.Show(strMsgError, "KSS")
                CompletarKSS = False
                Exit Function
            End If

            ' A COL payment carries no card data, so every PayLINK field is blanked and Importe is
            ' set to 0. This overwrites any values left from an earlier payment.
            If sFormaDePago = "COL" Then
                PayLINK.NComercio = ""
                PayLINK.TCOD = ""
                PayLINK.Fecha = ""
                PayLINK.Hora = ""
                PayLINK.NAutorizacion = ""
                PayLINK.NOperacion = ""
                PayLINK.Importe = 0
                PayLINK.RespuestaHost = ""
                PayLINK.TarjetaOculto = ""
                PayLINK.FechaCaducidad = ""
                PayLINK.TipoTransaccion = ""
                PayLINK.ModoAutorizacion = ""
                PayLINK.ModoEntrada = ""
                PayLINK.PedirFirma = ""
            Else
                PayLINK.NComercio = xmlR.DocumentElement.Item("Command").Item("CCCommerceCode").InnerText
                PayLINK.TCOD = xmlR.DocumentElement.Item("Command").Item("CCTerminalCode").InnerText
                Dim sFecha As String = xmlR.DocumentElement.Item("Command").Item("CCDate").InnerText
                ' CCDate is read as the year in characters 1-4, the month in 5-6 and the day from
                ' 7 on. It is rebuilt as day/month/year for CDate, which parses according to the
                ' current culture, and then formatted with sFormatoFecha.
                PayLINK.Fecha = Format(CDate(Mid(sFecha, 7) & "/" & Mid(sFecha, 5, 2) & "/" & Mid(sFecha, 1, 4)), sFormatoFecha)
                Dim sHora As String = xmlR.DocumentElement.Item("Command").Item("CCTime").InnerText
                ' CCTime is split into a two-digit hour and minute, with the rest taken as
                ' seconds, so 093015 becomes 09:30:15.
                PayLINK.Hora = Mid(sHora, 1, 2) & ":" & Mid(sHora, 3, 2) & ":" & Mid(sHora, 5)
                PayLINK.NAutorizacion = xmlR.DocumentElement.Item("Command").Item("CCAuthorizationNumber").InnerText
                PayLINK.NOperacion = xmlR.DocumentElement.Item("Command").Item("CCOperationNumber").InnerText
                ' CDbl converts using the current culture's decimal separator.
                PayLINK.Importe = CDbl(xmlR.DocumentElement.Item("Command").Item("CCCreditCollected").InnerText)
                PayLINK.RespuestaHost = xmlR.DocumentElement.Item("Command").Item("CCAuthorizationResponse").InnerText
                PayLINK.TarjetaOculto = xmlR.DocumentElement.Item("Command").Item("CCCardNumber").InnerText
                PayLINK.FechaCaducidad = ""
                PayLINK.TipoTransaccion = xmlR.DocumentElement.Item("Command").Item("CCCardType").InnerText
                PayLINK.ModoAutorizacion = xmlR.DocumentElement.Item("Command").Item("CCAuthorizationMode").InnerText
                PayLINK.ModoEntrada = xmlR.DocumentElement.Item("Command").Item("CCDataEntryMode").InnerText
                ' The signing flag is stored upper-case whatever case the reply used.
                PayLINK.PedirFirma = xmlR.DocumentElement.Item("Command").Item("CCSigningRequest").InnerText.ToUpper
            End If

            blnCobradoConPasarelaPago = True
        Catch ex As Exception
            CompletarKSS = False
            blnCobradoConPasarelaPago = False
            ' Any parse or conversion failure lands here, and the message shows the untrimmed
            ' reply next to the exception text.
            XtraMessageBox.Show(ex.Message & ": " & sOriginal, CadenaTraducida("Error", "String_Form_Text", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Builds the request as one string with a fixed element order, then does a single connect,
    ''' write and read. It returns False when the connection fails or no reply was read, and
    ''' otherwise returns CompletarKSS's verdict. A failed write closes the socket and rethrows to
    ''' the caller.
    ''' </summary>
    Public Shared Function Enviar(ByVal dImporte As Double, ByVal dttFormaPago As DataTable) As Boolean

        Dim strCmdVta As String
        Dim iClientSocket As TcpClient
        Dim iStream As NetworkStream
        Dim intSend As Byte()
        Dim intCodigoPais As Integer
        Dim strFechaHora As String
        Dim strImporte As String
        Dim strFormaDePago As String

        strCmdVta = "<Transac>"

        'Cabezera del mensaje
        strCmdVta = strCmdVta & "<ProtocolVersion>000004</ProtocolVersion>"
        ' MachineID is always eight characters: the computer name is cut to eight and padded with
        ' underscores, so POS1 becomes POS1____.
        strCmdVta = strCmdVta & "<MachineID>" & Mid(strComputerName, 1, 8).PadRight(8, "_"c) & "</MachineID>"

        ' Only the first payment-method row decides the command: EsMoneda equal to 0 selects COL,
        ' and any other value selects SCC. The same code is passed to CompletarKSS to pick the
        ' reply layout.
        If dttFormaPago.Rows(0)("EsMoneda") = 0 Then
            strCmdVta = strCmdVta & "<Command Type=""COL"">"
            strFormaDePago = "COL"
        Else
            strCmdVta = strCmdVta & "<Command Type=""SCC"">"
            strFormaDePago = "SCC"
        End If

        'Generamos la fecha y hora
        strFechaHora = Format$(Now, "dd") & Format$(Now, "MM") & Format$(Now, "yyyy") & Format$(Now, "HH") & Format$(Now, "mm") & Format$(Now, "ss")

        strCmdVta = strCmdVta & "<LocalRef>" & strFechaHora & "</LocalRef>"
        strCmdVta = strCmdVta & "<ApplicationID>0000000003</ApplicationID>"
        ' The description joins the translated ticket word, T plus the shop number and C plus the
        ' till number. It is right-padded with zeros to at least 20 characters, and PadRight never
        ' shortens a longer text.
        strCmdVta = strCmdVta & "<ApplicationDesc>" & (CadenaTraducida("Generico", "Ticket", False) & " T" & intNumeroDeTienda & "C" & CStr(intNumeroDeCaja)).PadRight(20, "0"c) & "</ApplicationDesc>"
        ' OperationID is the NumeroDeTicketCliente returned by NuevoNumeroDeTicket for the shop's
        ' Serie, left-padded with zeros to ten characters.
        strCmdVta = strCmdVta & "<OperationID>" & NuevoNumeroDeTicket(dttTienda.Rows(0)("Serie"), False, Nothing).Rows(0)("NumeroDeTicketCliente").ToString.PadLeft(10, "0"c) & "</OperationID>"

        ' Each language abbreviation maps to a fixed three-digit code. An unlisted one leaves
        ' intCodigoPais at its default 0, which is then sent unchanged.
        Select Case strSiglasIdioma
            Case "ESP", "CAT"
                intCodigoPais = 724
            Case "ING"
                intCodigoPais = 826
            Case "PTG"
                intCodigoPais = 620
            Case "FRA"
                intCodigoPais = 250
            Case "RUM"
                intCodigoPais = 642
            Case "BUL"
                intCodigoPais = 100
            Case "ITA"
                intCodigoPais = 380
            Case "DEU"
                intCodigoPais = 276
            Case "CHI"
                intCodigoPais = 158
            Case "NLD"
                intCodigoPais = 528
            Case Else
        End Select

        strCmdVta = strCmdVta & "<LanguageID>" & intCodigoPais & "</LanguageID>"

        ' The amount is sent unsigned in hundredths and padded to eight digits: 12.5 gives 1250
        ' and then 00001250. Math.Abs drops the sign.
        strImporte = (Math.Abs(dImporte) * 100).ToString.PadLeft(8, "0"c)
        strCmdVta = strCmdVta & "<CreditToCollect>" & CStr(strImporte) & "</CreditToCollect>"
        strCmdVta = strCmdVta & "<Info1></Info1>"
        strCmdVta = strCmdVta & "<Info2></Info2>"
        strCmdVta = strCmdVta & "<Info3></Info3>"
        strCmdVta = strCmdVta & "<Info4></Info4>"
        strCmdVta = strCmdVta & "<Info5></Info5>"
        strCmdVta = strCmdVta & "</Command>"
        strCmdVta = strCmdVta & "</Transac>"

        iClientSocket = New TcpClient
        Try
            ' A failed connect only shows the message. The Connected check below then sends
            ' control to the branch that returns False.
            iClientSocket.Connect("localhost", 80)
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message, "KSS")
        End Try
        ' The buffer holds 8193 bytes and is filled by repeated Reads until the closing tag
        ' arrives, so the reply must fit in it.
        Dim bytes(8192) As [Byte]
        Dim resultado As String = ""
        If iClientSocket.Connected Then
            'Nos conectamos y enviamos lo que deseamos recibir el ticket
            iStream = iClientSocket.GetStream()
            intSend = System.Text.Encoding.ASCII.GetBytes(strCmdVta)
            Try
                iStream.Write(intSend, 0, intSend.Length)
                iStream.Flush()
            Catch
                iClientSocket.Close()
                Throw
            End Try

            ' ReceiveTimeout is in milliseconds, so each Read waits up to 18,000,000 ms, five
            ' hours.
            iClientSocket.ReceiveTimeout = 18000000
            Try
                Dim intLeidos As Integer = 0
                Dim intTotal As Integer = 0
                Do
                    ' Each Read appends after the bytes already received. The loop ends when the
                    ' connection closes, the buffer is full, or the decoded text contains the
                    ' closing tag.
                    intLeidos = iStream.Read(bytes, intTotal, bytes.Length - intTotal)
                    intTotal += intLeidos
                Loop While intLeidos > 0 AndAlso intTotal < bytes.Length AndAlso InStr(System.Text.Encoding.ASCII.GetString(bytes, 0, intTotal), "</Transac>") = 0
                'Convertimos el resultado a un string
                resultado = System.Text.Encoding.ASCII.GetString(bytes)
            Catch ex As Exception
                ' A timeout or read error leaves resultado empty, so Enviar returns False.
                XtraMessageBox.Show("Se ha excedido el tiempo de espera".ToUpper & " " & ex.Message, "KSS")
            End Try
            iClientSocket.Close()

            If resultado <> "" Then
                Enviar = KSS.CompletarKSS(resultado, strFormaDePago)
            Else
                Enviar = False
            End If
        Else
            iClientSocket.Close()
            Enviar = False
        End If
    End Function

End Class
End Namespace
