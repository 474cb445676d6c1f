' Loads the status-bar settings once per process: a .NET custom date format string (fallback
' day/month with 24-hour time) and two switches that are on only when the stored value is "1".
Namespace Parametros.PantallaPrincipal
Public Class BarraEstado
    Public Shared Instancia As Integer = 0

    Public Sub New()
        Dim strSeccion As String = "PantallaPrincipal"
        Dim strElemento As String = "BarraEstado"
        If Instancia = 0 Then
            Instancia = 1
            strFormatoFecha = CargaValor(strSeccion, strElemento, "FormatoFecha", "dd/MM HH:mm")
            blnMostrarInf = CargaValor(strSeccion, strElemento, "MostrarInf", "0") = "1"
            blnVerNombreVendedor = CargaValor(strSeccion, strElemento, "VerNombreVendedor", "0") = "1"
        End If
    End Sub


    Public Shared strFormatoFecha As String
    Public Shared blnMostrarInf As Boolean
    Public Shared blnVerNombreVendedor As Boolean

End Class
End Namespace
