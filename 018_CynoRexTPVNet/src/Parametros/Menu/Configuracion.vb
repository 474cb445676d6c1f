' On first construction, reads the menu family, menu-dishes family and menu articles settings from
' section Menu, report Configuracion, into shared strings; Instancia set to 1 makes later
' constructions keep the first values.
Option Strict Off
Option Explicit On 


Namespace Parametros.Menu
Public Class Configuracion
    Public Shared Instancia As Integer = 0
    Public Sub New()
        Const SECCION As String = "Menu"
        Const INFORME As String = "Configuracion"

        If Instancia = 0 Then
            Instancia = 1
            strFamiliaMenu = [Shared].CargaValor(SECCION, INFORME, "FamiliaMenu", "")
            strFamiliaMenuPlatos = [Shared].CargaValor(SECCION, INFORME, "FamiliaMenuPlatos", "")
            strArticulosMenu = [Shared].CargaValor(SECCION, INFORME, "ArticulosMenu", "")
            
        End If
    End Sub
    Public Shared strFamiliaMenu As String
    Public Shared strFamiliaMenuPlatos As String
    Public Shared strArticulosMenu As String
End Class
End Namespace
