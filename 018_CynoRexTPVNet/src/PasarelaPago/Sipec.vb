' Charges or reverses a card payment through a Sipec terminal and records the outcome in the
' shared PayLINK fields and the Aplicacion.blnCobradoConPasarelaPago flag. Enviar and
' EnviarAnulacion both fill a SplashSipec form with amount, reference, ticket time and operation
' code. They then show it, call CobrarSipec, read Resultado and iResultado, and close and dispose
' it. Both then hand the raw result to CompletarSipec. That method either slices the
' fixed-position response into PayLINK or shows an error message, and returns whether the
' operation was approved.
Imports DevExpress.XtraEditors

Namespace PasarelaPago
Public Class Sipec

    ''' <summary>
    ''' Runs one sale (non-negative amount) or refund (negative amount) on the terminal and returns
    ''' True only when CompletarSipec reports approval.
    ''' </summary>
    Public Shared Function Enviar(ByVal dImporte As Double) As Boolean

        Dim sResultado As String = ""
        ' The time is built seconds, minutes, hours, so 14:05:09 gives "090514"; the same string
        ' is later stored as PayLINK.Hora.
        Dim sHoraTicket As String = Format(Now, "ss") & Format(Now, "mm") & Format(Now, "HH")
        Dim SplashSipec As New SplashSipec
        Dim iRes As Integer
            With SplashSipec

                .Importe = dImporte
                ' The reference is the store number followed by the absolute amount in cents,
                ' padded with spaces to 84 characters; store 7 and 12.5 give "71250" plus 79
                ' spaces. The reference never carries the sign, only Importe does.
                .Referencia = (Aplicacion.intNumeroDeTienda.ToString & (Math.Abs(dImporte) * 100).ToString).ToString.PadRight(84)

                .HoraTicket = sHoraTicket

                ' Zero counts as a payment; only a strictly negative amount selects operation
                ' "03".
                If dImporte >= 0 Then
                    .Operacion = "01" 'Pago
                Else
                    'En sipec parece que no hay devoluciones.Se supone que se hacen ANULACIONES
                    'Por lo tanto, esta aquí sólo de prueba y para no cagarla con el importe negativo
                    .Operacion = "03" 'Anulacion (DEvolucion)
                End If

                ' The form must be shown before CobrarSipec, and Resultado and iResultado must be
                ' read before Close, since the form is disposed right after.
                .Show()
                .CobrarSipec()
                sResultado = .Resultado
                iRes = .iResultado

                .Close()

            End With
        SplashSipec.Dispose()

        ' The ticket time is passed on so the approved record keeps the time that was sent to the
        ' terminal.
        Return CompletarSipec(sResultado, iRes, sHoraTicket)

    End Function

    ''' <summary>
    ''' Maps the terminal's integer result to True (approved) or False (cancelled or failed). On
    ''' approval it fills PayLINK from 1-based Mid offsets in the response string. Otherwise it
    ''' shows one error message box.
    ''' </summary>
    Private Shared Function CompletarSipec(ByVal sResultado As String, ByVal iRes As Integer, ByVal sHoraTicket As String) As Boolean

        Dim bRes As Boolean = True
        ' The flag is cleared first, so every branch except approval leaves it False.
        Aplicacion.blnCobradoConPasarelaPago = False
        Select Case iRes

            Case TransactionResults.APROBADO

                ' An approved result with an empty response still sets the flag and returns True,
                ' but leaves PayLINK holding its previous values.
                If Not sResultado Is Nothing AndAlso Trim(sResultado) <> "" Then

                    'Para los datos que no nos devuelve el SIPEC, asignamos aquí un valor fijo
                    PayLINK.NComercio = Trim(Mid(sResultado, 35, 15))
                    ' Mid is 1-based, so the merchant number is characters 35 to 49 and the
                    ' terminal code is characters 138 to 141.
                    PayLINK.TCOD = Trim(Mid(sResultado, 138, 4))
                    ' No date is taken from the response; the time is the locally built ticket
                    ' time, not a value from the terminal.
                    PayLINK.Fecha = ""
                    PayLINK.Hora = sHoraTicket

                    PayLINK.NAutorizacion = Trim(Mid(sResultado, 61, 7))
                    PayLINK.NOperacion = Trim(Mid(sResultado, 28, 7))
                    ' Characters 68 to 76 hold the amount in cents, so "000001250" becomes 12.5;
                    ' the field must be numeric for CDbl to succeed.
                    PayLINK.Importe = CDbl(Trim(Mid(sResultado, 68, 9))) / 100
                    PayLINK.RespuestaHost = Trim(Mid(sResultado, 270, 3))
                    ' Fifteen asterisks followed by the last four card digits from characters 225
                    ' to 228, e.g. "***************1234".
                    PayLINK.TarjetaOculto = "".PadLeft(15, "*"c) & Trim(Mid(sResultado, 225, 4))
                    PayLINK.FechaCaducidad = Trim(Mid(sResultado, 235, 4))
                    ' Only operation "01" is recorded as a sale "V"; any other code, including
                    ' "03", is recorded as "D".
                    PayLINK.TipoTransaccion = IIf(Trim(Mid(sResultado, 1, 2)) = "01", "V", "D")
                    PayLINK.ModoAutorizacion = Trim(Mid(sResultado, 137, 1))

                    'Para el modo de entrada de la tarjeta, en Sipec tenemos los siguientetes datos:
                    '       0 - Teclado
                    '       1 - Lectura Magnetica
                    '       2 - Lectura Chip
                    '       3 - No disponible
                    'Al ser parecido a PayLine, lo convertiremos a sus datos
                    ' B = Banda Magnética
                    ' C = Módulo Lectura Chip
                    ' M = Manual

                    Dim strModo As String = Trim(Mid(sResultado, 142, 1)).ToUpper

                    ' Value "3" or any other unlisted value assigns nothing, so ModoEntrada keeps
                    ' whatever it held from an earlier transaction.
                    If strModo = "0" Then
                        PayLINK.ModoEntrada = "M"
                    ElseIf strModo = "1" Then
                        PayLINK.ModoEntrada = "B"
                    ElseIf strModo = "2" Then
                        PayLINK.ModoEntrada = "C"
                    End If

                    ' Signature is requested ("S") only when character 143 is "1"; anything else,
                    ' including blank, gives "N".
                    PayLINK.PedirFirma = IIf(Trim(Mid(sResultado, 143, 1)).ToUpper = "1", "S", "N")
                End If
                ' The flag marks that the sale was paid through the gateway; EnviarAnulacion
                ' clears it again after a successful reversal.
                Aplicacion.blnCobradoConPasarelaPago = True

            Case TransactionResults.CancelarUsuario
                XtraMessageBox.Show(Aplicacion.CadenaTraducida("PasarelaPago", "msg_CanceladaPorUsuario", False), _
                    Aplicacion.CadenaTraducida("Error", "String_Form_Text", False), _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                bRes = False

            ' Any code not listed below keeps the generic PINPAD connection message.
            Case Else
                Dim sError As String = "Error conectando con PINPAD"
                Select Case iRes

                    Case -1
                        sError = "Error en la conexión con el servidor"

                    Case -2
                        sError = "Error al recibir conformidad de conexión"

                    Case -3
                        ' For -3 the specific cause is the two-character code at characters 16 and
                        ' 17; a code outside 00 to 25 keeps the generic message.
                        If Not sResultado Is Nothing Then
                            'Mensajes de error específicos
                            Dim sRefnet As String = ""
                            sRefnet = Trim(Mid(sResultado, 16, 2)).ToUpper
                            Select Case sRefnet


                                Case "00" : sError = "Operación Correcta"
                                Case "01" : sError = "Error lectura línea"
                                Case "02" : sError = "Error de llamada"
                                Case "03" : sError = "Error en emisión"
                                Case "04" : sError = "Error recepción"
                                Case "05" : sError = "Líneas saturadas"
                                Case "06" : sError = "No hay sincronismo"
                                Case "07" : sError = "Tiempo sobrepasado"
                                Case "08" : sError = "Tarjeta no admitida"
                                ' Code "09" has no fixed text; the message is characters 77 to 121
                                ' of the response, upper-cased.
                                Case "09"
                                    Dim sErrorTexto As String = ""
                                    sErrorTexto = Trim(Mid(sResultado, 77, 45)).ToUpper
                                    sError = sErrorTexto
                                Case "10" : sError = "Datos erróneos en la petición"
                                Case "11" : sError = "Error en conexión stcomini"
                                Case "12" : sError = "Error en conexión stcomcom"
                                Case "13" : sError = "Error inicialización de placa "
                                Case "14" : sError = "Error en nri"
                                Case "15" : sError = "Error en escritura a stcomcom "
                                Case "16" : sError = "Error en lectura a stcomcom"
                                Case "17" : sError = "No hay canales libres"
                                Case "18" : sError = "Error envío / recepción TPD"
                                Case "19" : sError = " Error datos inconsistentes"
                                Case "20" : sError = "Protocolo inexistente"
                                Case "21" : sError = "Petición no permitida en protocolo"
                                Case "22" : sError = "Anulación no posible"
                                Case "23" : sError = "Error la petición no es posible"
                                Case "24" : sError = "Timeout de caja"
                                Case "25" : sError = "Timeout de entidad"
                            End Select
                        End If
                    Case -4
                        sError = "Error en la secuencia"

                    Case -5
                        sError = "Timeout entre interface y servidor"

                    Case -6
                        sError = "Error de autentificación."

                    Case -7
                        sError = "Error de DNS."

                    Case -8
                        sError = "Error interno de la interfaz de comunicaciones."

                    Case -99
                        sError = "Error en parámetros de configuración librería."

                    Case -101 '   Equipo no listo.Terminal not Ready(SignON failed)
                        sError = "ERROR_TERMINAL_NOT_READY"

                    Case -102 '   La secuencia de la llamada a la API no es la correcta.
                        sError = "ERROR_VALUE_SEQUENCE_TRANSACTION"

                    Case -103 '*******************************ERROR DEBIDO A PARAMETROS DE ENTRADA*****************************
                        'Tipo de transacción incorrecto
                        sError = "ERROR_VALUE_TYPE_TRANSACTION"

                    Case -104 'Fecha en formato incorrecto(dd / yy / mm)
                        sError = "ERROR_VALUE_DATE_TRANSACTION"

                    Case -105 'Hora en formato incorrecto(hh: mm)
                        sError = "ERROR_VALUE_TIME_TRANSACTION"

                    Case -106 'Importe en formato incorrecto
                        sError = "ERROR_VALUE_AMOUNT_TRANSACTION"

                    Case -107 'Password/key en formato incorrecto
                        sError = "ERROR_VALUE_PINPAD_TRANSACTION"

                    Case -108 'Parametros incorrectos
                        sError = "ERROR_VALUE_PARAMETERS_TRANSACTION"

                    Case -109 'Error en la lectura de la tarjeta
                        sError = Aplicacion.CadenaTraducida("PasarelaPago", "msg_ErrorLectura", False)

                    Case -110 'Tarjeta denegada en la lectura de la operacion
                        sError = Aplicacion.CadenaTraducida("PasarelaPago", "msg_TarjetaDenegada", False)

                    Case -111
                        sError = "ERROR_FILE_TAGS"

                    Case -112 'Operacion cancelada por el usuario(tecla cancelar)
                        sError = Aplicacion.CadenaTraducida("PasarelaPago", "msg_CanceladaPorUsuario", False)

                    Case -113
                        sError = "ERROR_VALUE_P55_TRANSACTION"

                    Case -114
                        sError = Aplicacion.CadenaTraducida("PasarelaPago", "msg_TarjetaNoSoportada", False)

                    Case -115
                        sError = "TRANSACTION_INVALID_APPLICATION"
                    Case -116
                        sError = "ERROR_VALUE_IDMESSAGE_TRANSACTION"
                    Case -117
                        sError = "ERROR_FUNCTION_NOT_SUPPORTED"
                    Case -118
                        sError = "FIRMWARE_NAME_INCORRECT"
                    Case -119
                        sError = "FIRMWARE_VERSION_INCORRECT"
                    Case -120
                        sError = "FIRMWARE_FILE_ERROR"
                    Case -121
                        sError = Aplicacion.CadenaTraducida("PasarelaPago", "msg_TarjetaCaducada", False)

                End Select
                ' A single message box is shown for every failure code, with a translated title;
                ' the method then returns False.
                XtraMessageBox.Show(sError, _
                    Aplicacion.CadenaTraducida("Error", "String_Form_Text", False), _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                bRes = False
        End Select
        Return bRes
    End Function

    ''' <summary>
    ''' Reverses the last transaction held in PayLINK, reusing its stored amount, time and type
    ''' instead of taking parameters.
    ''' </summary>
    Public Shared Function EnviarAnulacion() As Boolean

        Dim sResultado As String = ""

        Dim SplashSipec As New SplashSipec
        Dim iRes As Integer

        With SplashSipec
            .Importe = PayLINK.Importe
            ' Built the same way as in Enviar, so a reversal of 12.5 at store 7 sends the same
            ' "71250" reference as the original sale.
            .Referencia = (Aplicacion.intNumeroDeTienda.ToString & (Math.Abs(PayLINK.Importe) * 100).ToString).ToString.PadRight(84)
            .HoraTicket = PayLINK.Hora

            ' A sale is reversed with "03" and a refund with "01". Any other TipoTransaccion
            ' leaves Operacion unset on the form.
            If PayLINK.TipoTransaccion = "V" Then
                .Operacion = "03" 'Anulacion Venta( Anulacion)
            ElseIf PayLINK.TipoTransaccion = "D" Then
                .Operacion = "01" 'Anulacion devolucion(Anulacion)
            End If

            .Show()
            .CobrarSipec()
            sResultado = .Resultado
            iRes = .iResultado
            .Close()
        End With
        SplashSipec.Dispose()
        ' PayLINK.Hora is read before CompletarSipec runs; on approval CompletarSipec overwrites
        ' PayLINK with the reversal's own response.
        Dim bRes As Boolean = CompletarSipec(sResultado, iRes, PayLINK.Hora)
        ' CompletarSipec sets the flag to True on any approval, so after a successful reversal it
        ' is cleared to show the sale is no longer paid through the gateway.
        If bRes Then Aplicacion.blnCobradoConPasarelaPago = False
        Return bRes
    End Function

End Class
End Namespace
