' Loads the transfer-delivery-note settings into shared fields on the first construction of
' Configuracion, which Instancia guards. Later constructions change nothing. Each value comes from
' CargaValor by section, unit, key and default, and a flag is True only for the exact text "1".
Namespace Parametros.AlbaranTraspaso
    Public Class Configuracion

        Public Shared Instancia As Integer = 0

        Public Shared blnGenerarAlbaranEnLocal As Boolean
        Public Shared strAlmacenesVisibles As String
        Public Shared blnPermitirComparativaRecepAlb As Boolean
        Public Shared blnPermitirModificar As Boolean

        Sub New()
            Dim strCentro As String = "AlbaranTraspaso"
            Dim strUnidad As String = "Configuracion"

            If Configuracion.Instancia = 0 Then
                Configuracion.Instancia = 1

                Configuracion.blnGenerarAlbaranEnLocal = (CargaValor(strCentro, strUnidad, "GenerarAlbaranEnLocal", "0") = "1")
                Configuracion.strAlmacenesVisibles = CargaValor(strCentro, strUnidad, "AlmacenesVisibles", "")
                Configuracion.blnPermitirComparativaRecepAlb = (CargaValor(strCentro, strUnidad, "PermitirComparativaRecepAlb", "0") = "1")
                ' This key's default is "1" rather than "0", so this flag reads True whenever
                ' CargaValor falls back to its default.
                Configuracion.blnPermitirModificar = (CargaValor(strCentro, strUnidad, "PermitirModificar", "1") = "1")

            End If
        End Sub

    End Class
End Namespace
