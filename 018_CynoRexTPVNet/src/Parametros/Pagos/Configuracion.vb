' Loads the voucher-payment settings from the "Pagos"/"Configuracion" section into shared fields
' once per process; Instancia is set to 1 first, so any later construction leaves the values as
' they are.
Namespace Parametros.Pagos
Public Class Configuracion
    Public Shared Instancia As Integer = 0

    Public Sub New()
        Dim strSeccion As String = "Pagos"
        Dim strElemento As String = "Configuracion"
        If Instancia = 0 Then
            Instancia = 1
            'Pagos con vales
            blnActivarFPVales = (CargaValor(strSeccion, strElemento, "ActivarFPVales", "0") = "1")
            ' The voucher article code is only read when vouchers are enabled; otherwise it is
            ' forced to an empty string.
            If blnActivarFPVales Then
                sArticuloPagosVales = CargaValor(strSeccion, strElemento, "ArticuloPagosVales", "")
            Else
                sArticuloPagosVales = ""
            End If
        End If
    End Sub

    'Pagos con vales
    Public Shared blnActivarFPVales As Boolean
    Public Shared sArticuloPagosVales As String
    Public Shared strDescripcionArticuloPagosVales As String

End Class
End Namespace
