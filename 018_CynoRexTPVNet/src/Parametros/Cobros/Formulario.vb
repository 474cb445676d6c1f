' Loads the two list fonts and the grey-screen flag of the payments screen from
' "Cobros"/"Formulario" into shared fields, once, on the first construction.
Namespace Parametros.Cobros
	Public Class Formulario
		Public Shared fntFuenteLineas As Font
		Public Shared fntFuenteCabecera As Font

		Public Shared blnMostrarBotonRedondeo As Boolean
		Public Shared blnPantallaGris As Boolean

		Public Shared Instancia As Integer = 0

        Public Sub New()
            Dim sSeccion As String = "Cobros"
            Dim sGrupo As String = "Formulario"
            Dim sValor As String

            ' Instancia is shared across instances, so a second New leaves the fonts already
            ' loaded untouched.
            If Instancia = 0 Then
                Instancia = 1

                sValor = CargaValor(sSeccion, sGrupo, "FuenteLineas", "")
                fntFuenteLineas = StrFont2Font(sValor)

                sValor = CargaValor(sSeccion, sGrupo, "FuenteCabecera", "")
                fntFuenteCabecera = StrFont2Font(sValor)

                blnPantallaGris = (CargaValor(sSeccion, sGrupo, "PantallaGris", "0") = "1")

            End If
        End Sub

	End Class
End Namespace
