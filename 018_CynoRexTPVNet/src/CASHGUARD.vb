' Drives a cash changer through the cgactivexapi component, using Shared methods over one Shared
' MiCashGuard instance. Inicializar must run first. It creates the component, opens it on the
' configured RS232 port and logs in with the store and till numbers, leaving g_bInstanciated True
' only if both steps succeed. Cobrar then records the amount due, shows frmCashGuardCobrar until
' MiCashGuard's status event clears EsperandoDinero, and registers the amount with amountDueCG.
' Errors go through Errores, which shows a message and resets the changer, and Cerrar logs out and
' shuts the component down.
Imports cgactivexapi

Public Class CASHGUARD

    ''' <summary>
    ''' One instance shared by every call. Its oCashGuard stays Nothing until Inicializar runs, so
    ''' calls made before that throw and end up in the callers' exception handlers.
    ''' </summary>
    Private Shared oCajonMonedero As New MiCashGuard

    ''' <summary>
    ''' Maps a component result code to a message, shows it together with the component's answer
    ''' text, then resets the changer. A code with no matching case, such as the -1 Cobrar uses for
    ''' a cancelled payment, shows an empty description. Any exception from the reset is ignored.
    ''' </summary>
    Private Shared Sub Errores(ByVal iError As Integer, ByVal strAnswer As String)
        Dim sError As String = ""
        Dim iResult As Integer
        Select Case iError
            Case CASHGUARDErrorCodes.CGERR_NONE
                sError = "The command was successfully executed"
            Case CASHGUARDErrorCodes.CGERR_BUSY
                sError = "The cash changer was busy so the command couldn’t 'be sent to it"
            Case CASHGUARDErrorCodes.CGERR_ERROR
                sError = "An unspecified error occurred"
            Case CASHGUARDErrorCodes.CGERR_FAILED
                sError = "The request could not be performed"
            Case CASHGUARDErrorCodes.CGERR_FALSEARG
                sError = "Importe inferior al solicitado / Some input parameter is incorrect"
            Case CASHGUARDErrorCodes.CGERR_NOTINIT
                sError = "The cash changer was closed so the command couldn’t be sent to it"
            Case CASHGUARDErrorCodes.CGERR_TIMEOUT
                sError = "Time out occurred during a request"
            Case CASHGUARDErrorCodes.CGERR_TX
                sError = "Some kind of communication send error"
            Case CASHGUARDErrorCodes.CGERR_NOTENOUGH
                sError = "No hay monedas/billetes suficientes para devolver el cambio / Payout not possible due to lack of suitable denominations"
            Case CASHGUARDErrorCodes.CGERR_RX
                sError = "Some kind of communication receive error"
            Case CASHGUARDErrorCodes.CGERR_TOOMANY
                sError = "Amount to deposit is too big (bigger than the amount inserted into the cash changer)"
            Case CASHGUARDErrorCodes.CGERR_PAYSTOP
                sError = "The payout is refused because it would result in a too big amount being paid out during the last time period"
            Case CASHGUARDErrorCodes.CGERR_FUNCTION_NOT_SUPPORTED
                sError = "The function called is not supported by the version of the cash changer that’s connected to the cash register"
        End Select
        CynoRex.TPV.Net.Helpers.DAL.Rutinas.MensajePantalla("Error Cashguard : " & sError & " :" & strAnswer, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Try
            ' Resetear cashguard
            strAnswer = ""
            iResult = oCajonMonedero.oCashGuard.resetCG(strAnswer)
        Catch ex As Exception

        End Try

    End Sub

    Public Shared Sub Inicializar()
        Try
            Dim iResult As Integer
            Dim strResult As String = ""

            oCajonMonedero.oCashGuard = New clsCashGuardClass
            oCajonMonedero.g_bInstanciated = True
            ' Connection string of the form "Type:RS232;Name:<port>;", with the port taken from
            ' Parametros.Cajon.Configuracion. An empty trace file name is passed with it.
            Dim strInicializa As String = "Type:RS232;Name:" & Parametros.Cajon.Configuracion.strPuertoCashGuard & ";"
            Dim strTraceFileName As String = ""
            iResult = oCajonMonedero.oCashGuard.initCG(strInicializa, strTraceFileName, strResult)
            If iResult <> CASHGUARDErrorCodes.CGERR_NONE Then
                oCajonMonedero.g_bInstanciated = False
                Errores(iResult, strResult)
                Exit Sub
            Else

                strResult = ""
                ' Login runs only after initCG has succeeded. A failure here clears
                ' g_bInstanciated again, so Cerrar skips the logout.
                iResult = oCajonMonedero.oCashGuard.loginStrCG(Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja, strResult)
                If iResult = CASHGUARDErrorCodes.CGERR_NONE Then

                Else
                    oCajonMonedero.g_bInstanciated = False
                    Errores(iResult, strResult)
                    Exit Sub
                End If

            End If
        Catch ex As Exception
            oCajonMonedero.g_bInstanciated = False
            MsgBox("Error Cashguard : " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Logs out only when Inicializar fully succeeded, but calls exitCG in every case. On success
    ''' it drops the component and executes End, which terminates the whole application. The
    ''' function therefore returns only on failure or exception, and since its result is never set,
    ''' it stays False.
    ''' </summary>
    Public Shared Function Cerrar() As Boolean
        Try

            Dim iResult As Integer
            Dim strResult As String
            strResult = ""

            If oCajonMonedero.g_bInstanciated = True Then
                iResult = oCajonMonedero.oCashGuard.logoutCG(strResult)
                If iResult <> CASHGUARDErrorCodes.CGERR_NONE Then
                    Errores(iResult, strResult)
                End If

            End If
            strResult = ""
            iResult = oCajonMonedero.oCashGuard.exitCG(strResult)
            If iResult <> CASHGUARDErrorCodes.CGERR_NONE Then
                Errores(iResult, strResult)
                Exit Function
            Else
                oCajonMonedero.oCashGuard = Nothing
                End

            End If
        Catch ex As Exception

        End Try
    End Function


    ''' <summary>
    ''' Returns True only when amountDueCG reports no error. An amount of zero or less is registered
    ''' at once. A positive amount first waits on the modal form until the payment is seen or the
    ''' form is closed. Any exception is swallowed, and the result stays False.
    ''' </summary>
    Public Shared Function Cobrar(ByVal dImporte As Double) As Boolean

        Try

            oCajonMonedero.ImporteEfectivo = dImporte
            Dim iResult As Integer
            Dim strResult As String
            Dim ChangeToBeReturned As Integer
            ' The component works in hundredths, so 12.35 becomes 1235.
            Dim ImportParameterObligatorio As Integer = System.Math.Round(dImporte * 100)
            ' Built from Now.ToString with colons, spaces and slashes removed, so its exact form
            ' depends on the current culture.
            Dim Timestamp As String = Replace(Replace(Replace(Now.ToString, ":", ""), " ", ""), "/", "")
            strResult = ""

            Dim lngErrores As Integer = 6
            Dim iIntentos As Integer = 0

            If dImporte <= 0 Then
                ' The call is retried while it returns 6, at most three times in total. lngErrores
                ' starts at 6, so the loop always runs at least once.
                Do While lngErrores = 6 AndAlso iIntentos < 3
                    lngErrores = oCajonMonedero.oCashGuard.amountDueCG(ImportParameterObligatorio, Timestamp, ChangeToBeReturned, strResult)
                    iIntentos += 1
                Loop
            Else
                oCajonMonedero.EsperandoDinero = True
                oCajonMonedero.ofrmCashGuardCobrar = New frmCashGuardCobrar
                oCajonMonedero.ofrmCashGuardCobrar.APagar = ImportParameterObligatorio
                ' ShowDialog blocks until the form closes. MiCashGuard's status handler closes it
                ' after clearing EsperandoDinero, so a flag still True afterwards means the form
                ' was closed without enough cash being reported.
                oCajonMonedero.ofrmCashGuardCobrar.ShowDialog()
                oCajonMonedero.ofrmCashGuardCobrar.Dispose()
                If oCajonMonedero.EsperandoDinero = False Then
                    Do While lngErrores = 6 AndAlso iIntentos < 3
                        lngErrores = oCajonMonedero.oCashGuard.amountDueCG(ImportParameterObligatorio, Timestamp, ChangeToBeReturned, strResult)
                        iIntentos += 1
                    Loop

                Else
                    lngErrores = -1
                    strResult = "Operación cancelada por el usuario"
                End If
            End If

            If lngErrores <> CASHGUARDErrorCodes.CGERR_NONE Then
                ' On any failure the pending transaction is reverted with regretCG before the
                ' message is shown. Errores then resets the changer, and the reset below runs a
                ' second one.
                oCajonMonedero.oCashGuard.regretCG(0, "")
                Errores(lngErrores, strResult)
                ' Resetear cashguard
                Try
                    strResult = ""
                    lngErrores = oCajonMonedero.oCashGuard.resetCG(strResult)
                Catch ex As Exception

                End Try
                Return False
            Else
                Return True
            End If
        Catch ex As Exception

        End Try

    End Function

    Public Shared Function IntroducirDinero() As Boolean

    End Function

    Public Shared Function SacarDinero() As Double

    End Function

    Public Shared Function ObtenerCash() As Double

    End Function

End Class
