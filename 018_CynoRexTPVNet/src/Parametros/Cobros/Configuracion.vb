' Reads payment settings from the "Cobros"/"Configuracion" group into shared fields on the first
' construction only. Flags are True only for a stored "1". The two numeric settings go through Val
' and then CInt, so text that does not start with a number yields 0 rather than an error.
Namespace Parametros.Cobros
	Public Class Configuracion
		Public Shared blnPermitirRedondeo As Boolean
		Public Shared blnTEFHabilitado As Boolean
		Public Shared blnBloquearEdicionRecibos As Boolean
		Public Shared blnEditarImporteVales As Boolean
		Public Shared blnIgnorarCartera As Boolean
		Public Shared blnCobroCiego As Boolean
		Public Shared intCambioMaximo As Integer
        Public Shared intClienteAsignacionCobrosEliminados As Integer

        Public Shared blnPermitirUsarClienteHabitual As Boolean
        Public Shared blnGenerarFacturaFormaDePagoHabitualOrigenTicket As Boolean

        Public Shared blnActivarValesRES As Boolean

#Region " Inicialización "

        ''' <summary>
        ''' Same once-only gate as the other parameter classes: the first New sets it to 1 and
        ''' loads, and later calls skip the loading.
        ''' </summary>
        Public Shared Instancia As Integer = 0

		Public Sub New()
			Dim sSeccion As String = "Cobros"
			Dim sGrupo As String = "Configuracion"

			If Instancia = 0 Then
				Instancia = 1

                blnTEFHabilitado = (CargaValor(sSeccion, sGrupo, "TEFHabilitado", "0") = "1")
                blnPermitirRedondeo = (CargaValor(sSeccion, sGrupo, "PermitirRedondeo", "0") = "1")
                blnBloquearEdicionRecibos = (CargaValor(sSeccion, sGrupo, "BloquearEdicionRecibos", "0") = "1")
                ' The field name and the stored key differ, so a search for the setting must use
                ' the key "EditarValorVales".
                blnEditarImporteVales = (CargaValor(sSeccion, sGrupo, "EditarValorVales", "0") = "1")
                blnIgnorarCartera = (CargaValor(sSeccion, sGrupo, "IgnorarCartera", "0") = "1")
                blnCobroCiego = (CargaValor(sSeccion, sGrupo, "CobroCiego", "0") = "1")
                ' Val reads the leading number, stops at the first character it cannot use and
                ' always takes "." as the decimal point; CInt then rounds halves to even. So
                ' "25abc" gives 25, "" gives 0 and "12.5" gives 12.
                intCambioMaximo = CInt(Val(CargaValor(sSeccion, sGrupo, "CambioMaximo", "0")))
                intClienteAsignacionCobrosEliminados = CInt(Val(CargaValor(sSeccion, sGrupo, "ClienteAsignacionCobrosEliminados", "0")))

                blnPermitirUsarClienteHabitual = (CargaValor(sSeccion, sGrupo, "PermitirUsarClienteHabitual", "0") = "1")
                blnGenerarFacturaFormaDePagoHabitualOrigenTicket = (CargaValor(sSeccion, sGrupo, "GenerarFacturaFormaDePagoHabitualOrigenTicket", "0") = "1")

                blnActivarValesRES = CargaValor(sSeccion, sGrupo, "ActivarValesRES", "0") = "1"

            End If

        End Sub

#End Region

	End Class
End Namespace
