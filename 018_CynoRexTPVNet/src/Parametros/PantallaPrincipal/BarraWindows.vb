' Loads once per process whether the "BarraWindows" element is hidden; only the exact value "1"
' sets bOcultar to True.
Namespace Parametros.PantallaPrincipal
Public Class BarraWindows
    Public Shared Instancia As Integer = 0

    Public Sub New()
        Dim strSeccion As String = "PantallaPrincipal"
        Dim strElemento As String = "BarraWindows"
        If Instancia = 0 Then
            Instancia = 1
            bOcultar = CargaValor(strSeccion, strElemento, "Ocultar", "0") = "1"
        End If
    End Sub


    Public Shared bOcultar As Boolean

End Class
End Namespace
