' On the first construction only, reads section "InicioDeDia", zone "Formulario". It turns the
' FuenteLineas and FuenteCabecera texts into Font objects through [Shared].StrFont2Font, and sets
' PantallaGris only when its value is exactly "1".
Namespace Parametros.InicioDeDia
Public Class Formulario
    Public Shared fntFuenteLineas As Font
    Public Shared fntFuenteCabecera As Font
    Public Shared blnPantallaGris As Boolean
    Public Shared Instancia As Integer = 0
    Public Sub New()
        Dim strSeccion As String = "InicioDeDia"
        Dim strCadena As String
        Dim strZona As String = "Formulario"
        If Instancia = 0 Then
            Instancia = 1
            strCadena = [Shared].CargaValor(strSeccion, strZona, "FuenteLineas", "")
            fntFuenteLineas = [Shared].StrFont2Font(strCadena)
            strCadena = [Shared].CargaValor(strSeccion, strZona, "FuenteCabecera", "")
            fntFuenteCabecera = [Shared].StrFont2Font(strCadena)
            blnPantallaGris = [Shared].CargaValor(strSeccion, strZona, "PantallaGris", "0") = "1"
        End If
    End Sub
End Class
End Namespace
