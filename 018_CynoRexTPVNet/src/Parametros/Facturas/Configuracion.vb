' Reads the single IgnorarCartera flag from "Facturas"/"Configuracion" once, on the first
' construction. This field is separate from the flag of the same name in Cobros.Configuracion,
' which is read from the "Cobros" section.
Namespace Parametros.Facturas
    Public Class Configuracion
        Public Shared blnIgnorarCartera As Boolean

#Region " Inicialización "

        Public Shared Instancia As Integer = 0

        Public Sub New()
            Dim sSeccion As String = "Facturas"
            Dim sGrupo As String = "Configuracion"

            If Instancia = 0 Then
                Instancia = 1

                blnIgnorarCartera = (CargaValor(sSeccion, sGrupo, "IgnorarCartera", "0") = "1")

            End If
        End Sub

#End Region

    End Class
End Namespace
