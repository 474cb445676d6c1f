' Stands in for the COM type library cgactivexapi (CashGuard cash machine API), which is not to
' be had here: the program's own class found by its full name. Plain device stand-in: the
' machine logs in and out, takes the amount due and gives the change it is told; no hardware
' raises the status events.
Namespace Global.cgactivexapi

    Public Enum CASHGUARDErrorCodes
        CGERR_NONE = 0
        CGERR_ERROR = 1
        CGERR_FAILED = 2
        CGERR_FALSEARG = 3
        CGERR_NOTINIT = 4
        CGERR_TIMEOUT = 5
        CGERR_BUSY = 6
        CGERR_TX = 7
        CGERR_RX = 8
        CGERR_NOTENOUGH = 9
        CGERR_TOOMANY = 10
        CGERR_PAYSTOP = 11
        CGERR_FUNCTION_NOT_SUPPORTED = 12
    End Enum

    Public Class clsCashGuard

        Public Event CGStatusEvent(ByVal amount As Integer, ByVal status As Short, ByVal mode As Short)
        Public Event CGErrorEvent(ByVal errorCode As Integer, ByVal errorText As String, ByVal extInfo As String)
        Public Event CGLevelWarningEvent(ByVal warningType As Short, ByVal denomination As Integer, ByVal numberOf As Short, ByVal typeString As String, ByVal denominationString As String, ByVal warningMessage As String, ByVal extInfo As String)
        Public Event CGCashSessionEvent(ByVal infoType As Short, ByVal amount As Integer, ByVal extInfo As String)

        Private blnIniciado As Boolean
        Private blnSesion As Boolean
        Private intImportePendiente As Integer

        Public Function initCG(ByVal strInicializa As String, ByVal strTraceFileName As String, ByRef strResult As String) As Integer
            blnIniciado = True
            strResult = "OK"
            Return CASHGUARDErrorCodes.CGERR_NONE
        End Function

        Public Function loginStrCG(ByVal intTienda As Integer, ByVal intCaja As Integer, ByRef strResult As String) As Integer
            If Not blnIniciado Then strResult = "Not initialised" : Return CASHGUARDErrorCodes.CGERR_NOTINIT
            blnSesion = True
            strResult = "OK"
            Return CASHGUARDErrorCodes.CGERR_NONE
        End Function

        Public Function logoutCG(ByRef strResult As String) As Integer
            blnSesion = False
            strResult = "OK"
            Return CASHGUARDErrorCodes.CGERR_NONE
        End Function

        Public Function exitCG(ByRef strResult As String) As Integer
            blnIniciado = False
            blnSesion = False
            strResult = "OK"
            Return CASHGUARDErrorCodes.CGERR_NONE
        End Function

        Public Function resetCG(ByRef strResult As String) As Integer
            intImportePendiente = 0
            strResult = "OK"
            Return IIf(blnIniciado, CASHGUARDErrorCodes.CGERR_NONE, CASHGUARDErrorCodes.CGERR_NOTINIT)
        End Function

        ''' <summary>
        ''' Takes the amount due (cents); the change is what was paid in above it (none here).
        ''' </summary>
        Public Function amountDueCG(ByVal intImporte As Integer, ByVal strTimestamp As String, ByRef intCambio As Integer, ByRef strResult As String) As Integer
            If Not blnSesion Then strResult = "No session" : Return CASHGUARDErrorCodes.CGERR_NOTINIT
            intImportePendiente = intImporte
            intCambio = 0
            strResult = "OK"
            Return CASHGUARDErrorCodes.CGERR_NONE
        End Function

        Public Function regretCG(ByVal intImporte As Integer, ByVal strTexto As String) As Integer
            intImportePendiente = 0
            Return CASHGUARDErrorCodes.CGERR_NONE
        End Function

    End Class

    Public Class clsCashGuardClass
        Inherits clsCashGuard
    End Class

End Namespace
