''' <summary>
''' Holds the cash changer component and its events, plus the state that CASHGUARD.Cobrar shares
''' with them: the amount due, the waiting flag and the payment form. When the component reports a
''' status with enough cash inserted, the handler clears the waiting flag and closes the form so
''' that Cobrar's ShowDialog returns. It also writes the change and the received amount into the
''' sale's payment rows.
''' </summary>
Public Class MiCashGuard

    ''' <summary>
    ''' Set by CASHGUARD.Inicializar once init and login have both succeeded. CASHGUARD.Cerrar logs
    ''' out only when it is True.
    ''' </summary>
    Public g_bInstanciated As Boolean

    Public WithEvents oCashGuard As cgactivexapi.clsCashGuard
    Private dImporteEfectivo As Double
    Private bEsperandoDinero As Boolean
    ''' <summary>
    ''' Shared. Reset to 0 on each accepted payment, then set to the received amount when a matching
    ''' cash payment row is found.
    ''' </summary>
    Public Shared ImporteTotalRecibido As Double
    Public ofrmCashGuardCobrar As frmCashGuardCobrar

    Public Property ImporteEfectivo() As Double
        Set(ByVal value As Double)
            dImporteEfectivo = value
        End Set
        Get
            Return dImporteEfectivo
        End Get

    End Property

    Public Property EsperandoDinero() As Boolean
        Set(ByVal Value As Boolean)
            bEsperandoDinero = Value
        End Set
        Get
            Return bEsperandoDinero
        End Get

    End Property

    ''' <summary>
    ''' Amounts arrive in hundredths. The payment is accepted only for status 0, a positive amount,
    ''' a positive amount due, and an amount due no larger than the amount received, after rounding
    ''' both to the company's decimal places. For example, 12.35 due with amount 2000 gives 20.00,
    ''' so ImporteCambio becomes 7.65.
    ''' </summary>
    Private Sub oCashGuard_CGStatusEvent(ByVal amount As Integer, ByVal status As Short, ByVal mode As Short) Handles oCashGuard.CGStatusEvent

        If ((status = 0) AndAlso (CDbl(amount / CDbl(100))) > 0 AndAlso ImporteEfectivo > 0 AndAlso Math.Round(ImporteEfectivo, Parametros.General.Empresa.intDecimalesImporte) <= Math.Round(CDbl(amount / 100), Parametros.General.Empresa.intDecimalesImporte)) Then
            'Efectivo introducido
            EsperandoDinero = False
            ofrmCashGuardCobrar.Close()
            ofrmCashGuardCobrar.Dispose()
            Venta.ImporteCambio = CDbl(amount / CDbl(100)) - ImporteEfectivo
            ImporteTotalRecibido = 0

            Dim jImp As Integer

            ' Only rows whose FormaDePago equals the configured usual payment method are updated.
            ' ImporteDivisaOrigen and Importe get the received amount, and ImporteDivOrigenNuevo
            ' and ImporteNuevo get the amount due.
            For jImp = 0 To Venta.ImportesDePago.Rows.Count - 1
                ' Si la tabla de pagos contiene ya el efectivo
                If Venta.ImportesDePago.Rows(jImp)("FormaDePago") = Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual Then

                    Venta.ImportesDePago.Rows(jImp)("ImporteDivisaOrigen") = amount / 100
                    Venta.ImportesDePago.Rows(jImp)("Importe") = amount / 100
                    Venta.ImportesDePago.Rows(jImp)("ImporteDivOrigenNuevo") = ImporteEfectivo
                    Venta.ImportesDePago.Rows(jImp)("ImporteNuevo") = ImporteEfectivo
                    ImporteTotalRecibido = amount / 100
                End If
            Next

        End If
    End Sub

    Private Sub oCashGuard_CGErrorEvent(ByVal errorCode As Integer, ByVal errorText As String, ByVal extInfo As String) Handles oCashGuard.CGErrorEvent

    End Sub

    Private Sub oCashGuard_CGLevelWarningEvent(ByVal warningType As Short, ByVal denomination As Integer, ByVal numberOf As Short, ByVal typeString As String, ByVal denominationString As String, ByVal warningMessage As String, ByVal extInfo As String) Handles oCashGuard.CGLevelWarningEvent
        ' A warning is shown only when the component supplies warning text.
        If warningMessage <> "" Then
            CynoRex.TPV.Net.Helpers.DAL.Rutinas.MensajePantalla("Aviso de Cashguard : " & warningMessage, "", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    Private Sub oCashGuard_CGCashSessionEvent(ByVal infoType As Short, ByVal amount As Integer, ByVal extInfo As String) Handles oCashGuard.CGCashSessionEvent

    End Sub
End Class
