' Sends card charges, returns and cancellations to a payment terminal server over TCP and reads
' back the result. Enviar and EnviarAnulacion build a request made of tagged fields, where each
' field is a two-character tag, a four-digit length and the value. They wrap the body as "P", a
' five-digit body length and the body, and send it to port 5001 of the server named in the first
' row of dttCaja. The reply is read with LeerTrama, then "O" is sent and one more read is made
' before the connection closes. CompletarEMV copies the reply into the shared PayLINK fields and
' sets blnCobradoConPasarelaPago, and EnviarAnulacion builds its request from the PayLINK values
' left by an earlier reply.
Imports DevExpress.XtraEditors
Imports System.Net.Sockets

Namespace PasarelaPago
	Public Class ConexFlow
        ''' <summary>
        ''' Parses a terminal reply into PayLINK and returns True only for return code "000" or
        ''' "500". Each field is found by searching for its tag plus the first digit of its length.
        ''' For "S10008" followed by 8 characters, Mid(…,3,4) reads "0008" and the value starts at
        ''' character 7. Only the first match of each tag is used. Any exception, such as a
        ''' non-numeric length, ends in the Catch and returns False, and by then some PayLINK fields
        ''' may already be overwritten.
        ''' </summary>
        Private Shared Function CompletarEMV(ByVal sResultado As String) As Boolean
            Dim iNumeroBytes As Integer
            Dim sTipoMensaje As String
            Dim sLongitud As String
            Dim sCampo As String
            Dim sCodigoRetorno As String
            Dim sDescripcionRetorno As String
            Try
                CompletarEMV = True

                ' Keeps only the text after the first "PE01". If it is absent, InStr gives 0, so
                ' the first three characters are dropped instead.
                sResultado = Mid(sResultado, InStr(sResultado, "PE01") + 4)

                If InStr(sResultado, "S10") > 0 Then
                    sTipoMensaje = Mid(sResultado, InStr(sResultado, "S10"))
                    iNumeroBytes = CInt(Mid(sTipoMensaje, 3, 4))
                    sCampo = Mid(sTipoMensaje, 7, iNumeroBytes)
                    PayLINK.NComercio = sCampo
                Else
                    PayLINK.NComercio = ""
                End If
                If InStr(sResultado, "S20") > 0 Then
                    sTipoMensaje = Mid(sResultado, InStr(sResultado, "S20"))
                    iNumeroBytes = CInt(Mid(sTipoMensaje, 3, 4))
                    sCampo = Mid(sTipoMensaje, 7, iNumeroBytes)
                    PayLINK.TCOD = sCampo
                Else
                    PayLINK.TCOD = ""
                End If
                ' Fallback when the merchant or terminal code is still empty. The E0 value
                ' replaces both: characters 1-8, trimmed, become NComercio and characters 9-12,
                ' trimmed, become TCOD, even if one of them was already set.
                If InStr(sResultado, "E00") > 0 Then
                    If PayLINK.NComercio = "" Or PayLINK.TCOD = "" Then
                        sTipoMensaje = Mid(sResultado, InStr(sResultado, "E00"))
                        iNumeroBytes = CInt(Mid(sTipoMensaje, 3, 4))
                        sCampo = Mid(sTipoMensaje, 7, iNumeroBytes)
                        PayLINK.NComercio = Trim(Mid(sCampo, 1, 8))
                        PayLINK.TCOD = Trim(Mid(sCampo, 9, 4))
                    End If
                End If
                If InStr(sResultado, "S80") > 0 Then
                    sTipoMensaje = Mid(sResultado, InStr(sResultado, "S80"))
                    iNumeroBytes = CInt(Mid(sTipoMensaje, 3, 4))
                    sCampo = Mid(sTipoMensaje, 7, iNumeroBytes)
                    ' The value is read as YYYYMMDD and rewritten as DD/MM/YYYY.
                    PayLINK.Fecha = Mid(sCampo, 7, 2) & "/" & Mid(sCampo, 5, 2) & "/" & Mid(sCampo, 1, 4)
                Else
                    PayLINK.Fecha = ""
                End If
                If InStr(sResultado, "SP0") > 0 Then
                    sTipoMensaje = Mid(sResultado, InStr(sResultado, "SP0"))
                    iNumeroBytes = CInt(Mid(sTipoMensaje, 3, 4))
                    sCampo = Mid(sTipoMensaje, 7, iNumeroBytes)
                    ' The value is read as HHMMSS, so "143005" becomes "14:30:05".
                    PayLINK.Hora = Mid(sCampo, 1, 2) & ":" & Mid(sCampo, 3, 2) & ":" & Mid(sCampo, 5, 2)
                Else
                    PayLINK.Hora = ""
                End If
                If InStr(sResultado, "S60") > 0 Then
                    sTipoMensaje = Mid(sResultado, InStr(sResultado, "S60"))
                    iNumeroBytes = CInt(Mid(sTipoMensaje, 3, 4))
                    sCampo = Mid(sTipoMensaje, 7, iNumeroBytes)
                    ' Takes the receipt text between "TOTAL:" and "EUR", removes line breaks and
                    ' spaces, and swaps the application's decimal separator for a comma before
                    ' CDbl. For example, "TOTAL: 12,50 EUR" yields 12,50. EnviarAnulacion later
                    ' sends this amount.
                    ' If the markers or the number are missing, the amount is 0.
                    Dim sImporte As String = ""
                    If InStr(sCampo, "TOTAL:") > 0 And InStr(sCampo, "EUR") > InStr(sCampo, "TOTAL:") + 6 Then
                        sImporte = Replace(Trim(Replace(Mid(sCampo, InStr(sCampo, "TOTAL:") + 6, InStr(sCampo, "EUR") - (InStr(sCampo, "TOTAL:") + 6)), vbCrLf, "")), Aplicacion.sSeparadorDecimales, ",")
                    End If
                    If IsNumeric(sImporte) Then
                        PayLINK.Importe = CDbl(sImporte)
                    Else
                        PayLINK.Importe = 0
                    End If
                Else
                    PayLINK.Importe = 0
                End If
                If InStr(sResultado, "SI0") > 0 Then
                    sTipoMensaje = Mid(sResultado, InStr(sResultado, "SI0"))
                    iNumeroBytes = CInt(Mid(sTipoMensaje, 3, 4))
                    sCampo = Mid(sTipoMensaje, 7, iNumeroBytes)
                    PayLINK.NAutorizacion = sCampo
                Else
                    PayLINK.NAutorizacion = ""
                End If
                If InStr(sResultado, "S90") > 0 Then
                    sTipoMensaje = Mid(sResultado, InStr(sResultado, "S90"))
                    iNumeroBytes = CInt(Mid(sTipoMensaje, 3, 4))
                    sCampo = Mid(sTipoMensaje, 7, iNumeroBytes)
                    PayLINK.NOperacion = sCampo
                Else
                    PayLINK.NOperacion = ""
                End If
                If InStr(sResultado, "SC0") > 0 Then
                    sTipoMensaje = Mid(sResultado, InStr(sResultado, "SC0"))
                    iNumeroBytes = CInt(Mid(sTipoMensaje, 3, 4))
                    sCampo = Mid(sTipoMensaje, 7, iNumeroBytes)
                    PayLINK.TarjetaOculto = sCampo
                Else
                    PayLINK.TarjetaOculto = ""
                End If
                ' The expiry date is always cleared, because no reply field supplies it.
                PayLINK.FechaCaducidad = ""
                If InStr(sResultado, "FN0") > 0 Then
                    sTipoMensaje = Mid(sResultado, InStr(sResultado, "FN0"))
                    iNumeroBytes = CInt(Mid(sTipoMensaje, 3, 4))
                    sCampo = Mid(sTipoMensaje, 7, iNumeroBytes)
                    ' Records the operation type so a later cancellation can reverse it. "03" maps
                    ' to "V" and "04" to "D". Any other value, or a missing FN field, leaves the
                    ' previous TipoTransaccion in place.
                    Select Case sCampo
                        Case "03"
                            PayLINK.TipoTransaccion = "V"
                        Case "04"
                            PayLINK.TipoTransaccion = "D"
                    End Select
                End If
                ' Unlike most fields above, S50 and SB0 are not cleared when absent, so values
                ' from an earlier reply remain.
                If InStr(sResultado, "S50") > 0 Then
                    sTipoMensaje = Mid(sResultado, InStr(sResultado, "S50"))
                    iNumeroBytes = CInt(Mid(sTipoMensaje, 3, 4))
                    sCampo = Mid(sTipoMensaje, 7, iNumeroBytes)
                    PayLINK.ModoAutorizacion = sCampo
                End If

                If InStr(sResultado, "SB0") > 0 Then
                    sTipoMensaje = Mid(sResultado, InStr(sResultado, "SB0"))
                    iNumeroBytes = CInt(Mid(sTipoMensaje, 3, 4))
                    sCampo = Mid(sTipoMensaje, 7, iNumeroBytes)
                    PayLINK.ModoEntrada = sCampo
                End If
                ' A signature is requested only for authorisation mode "2" or "3". A
                ' ModoAutorizacion that was never set counts as no signature.
                If Not PayLINK.ModoAutorizacion Is Nothing Then
                    If PayLINK.ModoAutorizacion = "2" Or PayLINK.ModoAutorizacion = "3" Then
                        PayLINK.PedirFirma = "S"
                    Else
                        PayLINK.PedirFirma = "N"
                    End If
                Else
                    PayLINK.PedirFirma = "N"
                End If

                ' Cleared first so that a rejected code or an exception leaves the sale marked as
                ' not charged.
                blnCobradoConPasarelaPago = False
                ' The S0 return code is required. Without it, Mid receives a start of 0 and
                ' throws, and the Catch turns that into False.
                sTipoMensaje = Mid(sResultado, InStr(sResultado, "S0"))
                iNumeroBytes = CInt(Mid(sTipoMensaje, 3, 4))
                sCodigoRetorno = Mid(sTipoMensaje, 7, iNumeroBytes)
                sDescripcionRetorno = ""
                ' The S4 description is optional and is only used in the error message.
                If InStr(sResultado, "S4") > 0 Then
                    sTipoMensaje = Mid(sResultado, InStr(sResultado, "S4"))
                    iNumeroBytes = CInt(Mid(sTipoMensaje, 3, 4))
                    sDescripcionRetorno = Mid(sTipoMensaje, 7, iNumeroBytes)
                End If
                ' Any code other than "000" and "500" is shown together with its description.
                ' Known codes add a translated hint; for example, "003" adds the expired-card
                ' text. "505" and unlisted codes show only the code and description.
                If sCodigoRetorno <> "000" And sCodigoRetorno <> "500" Then
                    sLongitud = ""
                    Select Case sCodigoRetorno
                        Case "003"
                            sLongitud = sCodigoRetorno & " - " & sDescripcionRetorno & " " & CadenaTraducida("PasarelaPago", "msg_TarjetaCaducada", False)
                        Case "006"
                            sLongitud = sCodigoRetorno & " - " & sDescripcionRetorno & " " & CadenaTraducida("PasarelaPago", "msg_TarjetaNoSoportada", False)
                        Case "522"
                            sLongitud = sCodigoRetorno & " - " & sDescripcionRetorno & " " & CadenaTraducida("PasarelaPago", "msg_TarjetaNegra", False)
                        Case "523"
                            sLongitud = sCodigoRetorno & " - " & sDescripcionRetorno & " " & CadenaTraducida("PasarelaPago", "msg_TarjetaNoAcceso", False)
                        Case "008", "011", "099", "107", "201", "305", "399", "499"
                            sLongitud = sCodigoRetorno & " - " & sDescripcionRetorno & " " & CadenaTraducida("PasarelaPago", "msg_LlamarEmisor", False)
                        Case "701", "702", "703"
                            sLongitud = sCodigoRetorno & " - " & sDescripcionRetorno & " " & CadenaTraducida("PasarelaPago", "msg_TarjetaDenegada", False)
                        Case "704"
                            sLongitud = sCodigoRetorno & " - " & sDescripcionRetorno & " " & CadenaTraducida("PasarelaPago", "msg_TarjetaNoAcceso", False)
                        Case "505"
                            sLongitud = sCodigoRetorno & " - " & sDescripcionRetorno
                        Case Else
                            sLongitud = sCodigoRetorno & " - " & sDescripcionRetorno
                    End Select

                    XtraMessageBox.Show(sLongitud, CadenaTraducida("Error", "String_Form_Text", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    CompletarEMV = False
                Else
                    blnCobradoConPasarelaPago = True
                End If
            Catch ex As Exception
                blnCobradoConPasarelaPago = False
                CompletarEMV = False
            End Try
        End Function

        ' Reads a terminal reply into data. The reply is framed as "P" and a 5-digit length of
        ' what follows, and it may arrive in several segments, so reads go on until the whole frame
        ' is in or the terminal closes.
        Private Shared Sub LeerTrama(ByVal nsStream As NetworkStream, ByVal data As [Byte]())
            Dim iLeidos As Integer
            Dim iBytes As Integer
            iLeidos = nsStream.Read(data, 0, data.Length)
            ' Fewer than six bytes means the length header is not complete yet. Otherwise reading
            ' continues until 6 plus the declared length is in: a header "P00120" gives 120, so it
            ' waits for 126 bytes. Val of non-digit text is 0, so then only the header is awaited.
            ' A Read returning 0 ends the loop; this happens when the peer closes, or when the
            ' buffer is full, since the count asked for is then 0.
            Do While iLeidos > 0 AndAlso (iLeidos < 6 OrElse iLeidos < 6 + Val(System.Text.Encoding.ASCII.GetString(data, 1, 5)))
                iBytes = nsStream.Read(data, iLeidos, data.Length - iLeidos)
                If iBytes = 0 Then Exit Do
                iLeidos += iBytes
            Loop
        End Sub

        ''' <summary>
        ''' Sends a charge ("03") for a zero or positive amount and a return ("04") for a negative
        ''' one, then parses the reply with CompletarEMV. Returns False when the connection fails or
        ''' no reply is read. A failed write closes the client and rethrows to the caller.
        ''' </summary>
        Public Shared Function Enviar(ByVal dImporte As Double) As Boolean
            Dim data(8192) As [Byte]
            Dim respData As [String] = ""
            Dim respAnulacion As [String] = ""
            Dim idCommerce As String = Aplicacion.intNumeroDeTienda.ToString()
            ' The amount is converted to cents without its sign: 12.5 gives 1250, so for store 7
            ' the reference is "71250".
            Dim transactionInfo As Double = Math.Abs(dImporte) * 100
            Dim transactionRef As String = idCommerce & transactionInfo.ToString()
            Dim strEnviarEMV As String
            Dim strsEnviarEMV As String
            Dim strImporteEMV As String
            Dim strTipoOperacion As String
            Dim oGateway As TcpClient
            Dim nsStream As NetworkStream
            Dim sendbytes As [Byte]()
            Dim sNumeroDatafoneEMV As String
            Dim sIPServidor As String

            If dImporte >= 0 Then
                strTipoOperacion = "03"
            Else
                strTipoOperacion = "04"
            End If
            sNumeroDatafoneEMV = ""

            transactionInfo = Math.Abs(dImporte) * 100
            ' Nine digits match the fixed E1 length "0009": 1250 becomes "000001250".
            strImporteEMV = transactionInfo.ToString().PadLeft(9, "0"c)
            sIPServidor = ""
            ' The server and pin pad come from the first row of dttCaja, so that table needs at
            ' least one row. A null server falls back to localhost.
            If dttCaja.Rows(0)("IPServidor") Is System.DBNull.Value = False Then
                sIPServidor = CStr(dttCaja.Rows(0)("IPServidor"))
            Else
                sIPServidor = "localhost"
            End If

            If dttCaja.Rows(0)("IDPinPad") Is System.DBNull.Value = False Then
                sNumeroDatafoneEMV = CStr(dttCaja.Rows(0)("IDPinPad"))
            End If
            ' With pin pad "12", operation "03" and 12.5, the body starts
            ' "PE01FN000203E0000212E10009000001250".
            strsEnviarEMV = "PE01" & "FN0" & "002" & strTipoOperacion & "E0" & sNumeroDatafoneEMV.Length.ToString().PadLeft(4, "0"c) & sNumeroDatafoneEMV & "E10009" & strImporteEMV

            strEnviarEMV = strsEnviarEMV

            strEnviarEMV = strEnviarEMV & "E3" & transactionRef.Length.ToString().PadLeft(4, "0"c) & transactionRef

            ' The length counts only the body, not the six header characters: a 40-character body
            ' gives "P00040".
            strEnviarEMV = "P" & strEnviarEMV.Length.ToString().PadLeft(5, "0"c) & strEnviarEMV

            oGateway = New TcpClient
            Try
                ' A connection failure is only shown to the user. Connected then stays False, and
                ' the Else branch below returns False.
                oGateway.Connect(sIPServidor, 5001)
            Catch sepError As Exception
                XtraMessageBox.Show(sepError.Message & " servidor: " & sIPServidor, "ConexFlow")
            End Try

            If oGateway.Connected Then
                nsStream = oGateway.GetStream
                sendbytes = System.Text.Encoding.ASCII.GetBytes(strEnviarEMV)
                Try
                    nsStream.Write(sendbytes, 0, sendbytes.Length)
                    nsStream.Flush()
                Catch
                    oGateway.Close()
                    Throw
                End Try

                ' The timeout is 7,200,000 ms, which is two hours. It is set after the request is
                ' written and applies to the reads below. A timeout throws, the message is shown,
                ' and respData stays empty.
                oGateway.ReceiveTimeout = 7200000
                Try
                    ' LeerTrama reads the whole frame. GetString decodes the whole buffer, so
                    ' unread bytes become NUL characters. respData is therefore non-empty
                    ' whenever Read returns, even with 0 bytes.
                    LeerTrama(nsStream, data)
                    respData = System.Text.Encoding.ASCII.GetString(data)
                Catch ex As Exception
                    XtraMessageBox.Show("Se ha excedido el tiempo de espera".ToUpper & " " & ex.Message, "ConexFlow")
                End Try
                Try
                    ' After the reply, "O" is sent and one more read is made. If any step fails,
                    ' the same exchange is tried once more and a second failure is ignored. This
                    ' reply is not passed to CompletarEMV.
                    sendbytes = System.Text.Encoding.ASCII.GetBytes("O")
                    nsStream.Write(sendbytes, 0, sendbytes.Length)
                    nsStream.Flush()

                    nsStream.Read(data, 0, data.Length)
                    respAnulacion = System.Text.Encoding.ASCII.GetString(data)
                Catch ex As Exception
                    Try
                        sendbytes = System.Text.Encoding.ASCII.GetBytes("O")
                        nsStream.Write(sendbytes, 0, sendbytes.Length)
                        nsStream.Flush()

                        nsStream.Read(data, 0, data.Length)
                        respAnulacion = System.Text.Encoding.ASCII.GetString(data)
                    Catch ex1 As Exception
                    End Try
                End Try
                oGateway.Close()
                ' The reply goes to CompletarEMV, which fills PayLINK and the charged flag, and
                ' its result is returned.
                If respData <> "" Then
                    Return CompletarEMV(respData)

                Else
                    Enviar = False
                End If
            Else
                oGateway.Close()
                Enviar = False
            End If

        End Function

        ''' <summary>
        ''' Sends the opposite operation for the transaction stored in PayLINK by the last
        ''' CompletarEMV, using the same framing, port and read sequence as Enviar. Returns True
        ''' only when the terminal accepts the reversal.
        ''' </summary>
        Public Shared Function EnviarAnulacion() As Boolean
            Dim data As [Byte]()
            Dim respData As [String] = ""
            Dim respAnulacion As [String] = ""
            Dim idCommerce As String = Aplicacion.intNumeroDeTienda.ToString()
            ' PayLINK.Importe comes from the receipt total in the S6 field, so it is 0 if that
            ' total was missing or not numeric.
            Dim transactionInfo As Double = Math.Abs(PayLINK.Importe) * 100
            Dim transactionRef As String = idCommerce & transactionInfo.ToString()
            Dim strEnviarEMV As String
            Dim strsEnviarEMV As String
            Dim strImporteEMV As String
            Dim strTipoOperacion As String
            Dim oGateway As TcpClient
            Dim nsStream As NetworkStream
            Dim sendbytes As [Byte]()
            Dim sNumeroDatafoneEMV As String
            Dim sIPServidor As String
            ' The flag is saved first because the CompletarEMV call below changes it whatever the
            ' outcome.
            Dim blnCobradoAnterior As Boolean = blnCobradoConPasarelaPago
            ' A sale "V" is reversed with "04" and a return "D" with "03". With no recorded type,
            ' the operation code is empty while the FN length still says 0002.
            If PayLINK.TipoTransaccion = "V" Then
                strTipoOperacion = "04"
            ElseIf PayLINK.TipoTransaccion = "D" Then
                strTipoOperacion = "03"
            Else
                strTipoOperacion = ""
            End If
            sNumeroDatafoneEMV = ""

            transactionInfo = Math.Abs(PayLINK.Importe) * 100
            strImporteEMV = transactionInfo.ToString().PadLeft(9, "0"c)
            sIPServidor = ""

            If dttCaja.Rows(0)("IPServidor") Is System.DBNull.Value = False Then
                sIPServidor = CStr(dttCaja.Rows(0)("IPServidor"))
            Else
                sIPServidor = "localhost"
            End If
            If dttCaja.Rows(0)("IDPinPad") Is System.DBNull.Value = False Then
                sNumeroDatafoneEMV = CStr(dttCaja.Rows(0)("IDPinPad"))
            End If
            strsEnviarEMV = "PE01" & "FN0" & "002" & strTipoOperacion & "E0" & sNumeroDatafoneEMV.Length.ToString().PadLeft(4, "0"c) & sNumeroDatafoneEMV & "E10009" & strImporteEMV

            strEnviarEMV = strsEnviarEMV

            strEnviarEMV = strEnviarEMV & "E3" & transactionRef.Length.ToString().PadLeft(4, "0"c) & transactionRef

            strEnviarEMV = "P" & strEnviarEMV.Length.ToString().PadLeft(5, "0"c) & strEnviarEMV

            oGateway = New TcpClient
            Try
                oGateway.Connect(sIPServidor, 5001)
            Catch sepError As Exception
                XtraMessageBox.Show(sepError.Message & " servidor: " & sIPServidor, "ConexFlow")
            End Try

            If oGateway.Connected Then
                nsStream = oGateway.GetStream
                sendbytes = System.Text.Encoding.ASCII.GetBytes(strEnviarEMV)
                Try
                    nsStream.Write(sendbytes, 0, sendbytes.Length)
                    nsStream.Flush()
                Catch
                    oGateway.Close()
                    Throw
                End Try

                oGateway.ReceiveTimeout = 7200000
                ' A fresh 8193-byte buffer is created here, whereas Enviar allocates it at
                ' declaration.
                data = New [Byte](8192) {}
                Try
                    LeerTrama(nsStream, data)
                    respData = System.Text.Encoding.ASCII.GetString(data)
                Catch ex As Exception
                    XtraMessageBox.Show("Se ha excedido el tiempo de espera".ToUpper & " " & ex.Message, "ConexFlow")
                End Try
                Try
                    sendbytes = System.Text.Encoding.ASCII.GetBytes("O")
                    nsStream.Write(sendbytes, 0, sendbytes.Length)
                    nsStream.Flush()

                    nsStream.Read(data, 0, data.Length)
                    respAnulacion = System.Text.Encoding.ASCII.GetString(data)
                Catch ex As Exception
                    Try
                        sendbytes = System.Text.Encoding.ASCII.GetBytes("O")
                        nsStream.Write(sendbytes, 0, sendbytes.Length)
                        nsStream.Flush()

                        nsStream.Read(data, 0, data.Length)
                        respAnulacion = System.Text.Encoding.ASCII.GetString(data)
                    Catch ex1 As Exception
                    End Try
                End Try
                oGateway.Close()
                If respData <> "" Then
                    ' On success PayLINK is overwritten with the cancellation's reply, so a second
                    ' cancellation would reverse that reply instead.
                    EnviarAnulacion = CompletarEMV(respData)
                Else
                    EnviarAnulacion = False
                End If
            Else
                oGateway.Close()
                EnviarAnulacion = False
            End If
            ' CompletarEMV sets the charged flag on any success code. A successful cancellation
            ' must leave the sale uncharged, so the flag is cleared afterwards; otherwise the
            ' earlier value is restored.
            If EnviarAnulacion = True Then blnCobradoConPasarelaPago = False Else blnCobradoConPasarelaPago = blnCobradoAnterior
        End Function

	End Class
End Namespace
