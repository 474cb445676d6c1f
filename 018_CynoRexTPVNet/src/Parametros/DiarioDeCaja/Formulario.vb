' Loads four fonts for the summary and detail lists of the cash-journal screen from
' "DiarioDeCaja"/"Formulario". It also loads a grey-screen flag, an operations label and a totals
' flag. All of this happens on the first construction only.
Namespace Parametros.DiarioDeCaja
	Public Class Formulario
		Public Shared fntFuenteResumenLineas As Font
		Public Shared fntFuenteResumenCabecera As Font
		Public Shared fntFuenteDetalleLineas As Font
		Public Shared fntFuenteDetalleCabecera As Font
		Public Shared blnPantallaGris As Boolean
		Public Shared sLiteralOperaciones As String
		Public Shared blnMostrarImportesTotales As Boolean

		Public Shared Instancia As Integer = 0

        Public Sub New()
            Dim sSeccion As String = "DiarioDeCaja"
            Dim sGrupo As String = "Formulario"
            Dim sValor As String

            ' Later constructions skip this block, so settings changed after the first load are
            ' not picked up unless Instancia is reset to 0.
            If Instancia = 0 Then
                Instancia = 1

                sValor = CargaValor(sSeccion, sGrupo, "FuenteResumenLineas", "")
                fntFuenteResumenLineas = StrFont2Font(sValor)

                sValor = CargaValor(sSeccion, sGrupo, "FuenteResumenCabecera", "")
                fntFuenteResumenCabecera = StrFont2Font(sValor)

                sValor = CargaValor(sSeccion, sGrupo, "FuenteDetalleLineas", "")
                fntFuenteDetalleLineas = StrFont2Font(sValor)

                sValor = CargaValor(sSeccion, sGrupo, "FuenteDetalleCabecera", "")
                fntFuenteDetalleCabecera = StrFont2Font(sValor)

                blnPantallaGris = CargaValor(sSeccion, sGrupo, "PantallaGris", "0") = "1"
                ' Stored as returned, with no trimming, and "" is passed as the last argument.
                sLiteralOperaciones = CargaValor(sSeccion, sGrupo, "LiteralOperaciones", "")
                blnMostrarImportesTotales = CargaValor(sSeccion, sGrupo, "MostrarImportesTotales", "0") = "1"

            End If
        End Sub

	End Class
End Namespace
