' Sends payments, and cancellations or refunds, to the payment gateway through a splash form, then
' turns the answer into a success flag. Both entry points fill the form with an amount, a
' reference and the current time, and run the charge. They then pass the numeric code, the text
' and the response Message to Completar. Completar treats code 1000 as success and copies the
' receipt data into PayLINK's shared fields; any other code shows an error. EnviarAnulacion reuses
' PayLINK.Importe, so it depends on a payment that was completed earlier.
Imports CynoRex.TPV.Net.wsSipec
Imports CynoRex.TPV.Net.PayLINK
Imports CynoRex.Win.Helpers
Imports CynoRex.Helpers.DAL
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports CynoRex.TPV.Net.Helpers

Namespace PasarelaPago
Public Class SipayPlus

    ''' <summary>
    ''' Returns True only for code 1000, and sets Aplicacion.blnCobradoConPasarelaPago to match.
    ''' </summary>
    Private Shared Function Completar(ByVal iResultado As Integer, ByVal sResultado As String, ByVal MiRespuesta As Message) As Boolean

        Dim sError As String = ""
        Dim Retorno As Boolean = True

        ' The flag is cleared first, so every path that is not 1000 leaves it False.
        Aplicacion.blnCobradoConPasarelaPago = False
        Dim iresult As Integer = iResultado
        Select Case iresult
            Case 1000
                PayLINK.NComercio = MiRespuesta.PrintableData.DDFName
                PayLINK.TCOD = MiRespuesta.PrintableData.FUCCode
                PayLINK.Fecha = Format(MiRespuesta.PrintableData.DateTime, "dd/MM/yyyy")
                PayLINK.Hora = Format(MiRespuesta.PrintableData.DateTime, "HH:mm:ss")
                PayLINK.NAutorizacion = MiRespuesta.PrintableData.AuthorizationNumber
                PayLINK.NOperacion = MiRespuesta.PrintableData.SequenceNumber
                PayLINK.Importe = MiRespuesta.PrintableData.Amount
                PayLINK.TarjetaOculto = MiRespuesta.PrintableData.CardNumber
                ' An operation type of "PAGO" is stored as "V"; any other type is stored as "D".
                PayLINK.TipoTransaccion = IIf(MiRespuesta.PrintableData.OperationType = "PAGO", "V", "D")
                PayLINK.ModoAutorizacion = MiRespuesta.PrintableData.AuthorizationMode
                PayLINK.ModoEntrada = MiRespuesta.PrintableData.DataInputType
                ' A signature is requested unless the verification type is "P", compared
                ' case-insensitively.
                If MiRespuesta.PrintableData.DataVerificationType.ToUpper <> "P" Then
                    PayLINK.PedirFirma = "S"
                Else
                    PayLINK.PedirFirma = "N"
                End If

            Case Else
                ' A missing response with any code except 99 shows the generic web-service error
                ' and returns early. Code 99, or a response that is present, falls through to the
                ' coded error message below.
                If MiRespuesta Is Nothing AndAlso iResultado <> 99 Then
                    XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorWS", False), CadenaTraducida("Error", "String_Form_Text", False), MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    Retorno = False
                    Return Retorno
                End If
        End Select

        If iResultado <> 1000 Then
            sError = sResultado
            ' The message shows the code and the text, for example "Resultado: 99 --> text".
            XtraMessageBox.Show("Resultado: " & iResultado & " --> " & sError, CadenaTraducida("Error", "String_Form_Text", False), MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Retorno = False
        Else
            Aplicacion.blnCobradoConPasarelaPago = True
        End If

        Return Retorno
    End Function

    'Enviar Pago/Autorizar
    Public Shared Function Enviar(ByVal dImporte As Double) As Boolean

        Dim sError As String = ""
        Dim iResult As Integer
        Dim MiRespuesta As New Message
        ' The order is seconds, minutes, hours, so 14:05:09 gives "090514".
        Dim HoraActual As String = Format(Now, "ss") + Format(Now, "mm") + Format(Now, "HH")
        Dim mSplash As New SplashSipec
        With mSplash
            .Importe = dImporte
            ' The reference is the store padded to 4, the till padded to 2 and the ticket padded
            ' to 6. For example, store 7, till 3 and ticket 125 give "000703000125". The ticket
            ' number comes from the NumeroDeTicketCliente column returned for the shop's Serie.
            .Referencia = Aplicacion.intNumeroDeTienda.ToString.PadLeft(4, "0") +
                Aplicacion.intNumeroDeCaja.ToString.PadLeft(2, "0") +
                Helpers.DAL.Rutinas.NuevoNumeroDeTicket(Parametros.General.Configuracion.dttTienda.Rows(0).Item("Serie"), False, Nothing).Rows(0)("NumeroDeTicketCliente").ToString.PadLeft(6, "0")
            .HoraTicket = HoraActual
            .Show()

            .CobrarSipayPlus()
            ' On this form, Resultado holds the text and iResultado holds the numeric code.
            sError = .Resultado
            iResult = .iResultado
            MiRespuesta = .MiMensaje
            .Close()
        End With
        mSplash.Dispose()

        Return Completar(iResult, sError, MiRespuesta)
    End Function
    'Enviar Anulaciony devoluciones
    Public Shared Function EnviarAnulacion() As Boolean

        Dim sError As String = ""
        Dim iResult As Integer
        Dim MiRespuesta As New Message
        Dim HoraActual As String = Format(Now, "ss") + Format(Now, "mm") + Format(Now, "HH")
        Dim mSplash As New SplashSipec
        With mSplash
            ' The amount comes from the last successful Completar, not from a parameter.
            .Importe = PayLINK.Importe
            ' The reference is the store number followed by the absolute amount times 100, padded
            ' on the right with zeros to 45 characters. For example, store 7 and -12.5 give
            ' "71250" followed by zeros.
            .Referencia = (Aplicacion.intNumeroDeTienda.ToString + (Math.Abs(PayLINK.Importe) * 100).ToString()).ToString().PadRight(45, "0")
            .HoraTicket = HoraActual
            .Show()
            .CobrarSipayPlus()
            iResult = .iResultado
            sError = .Resultado
            MiRespuesta = .MiMensaje
            .Close()
        End With
        mSplash.Dispose()

        Return Completar(iResult, sError, MiRespuesta)
    End Function

End Class
End Namespace
