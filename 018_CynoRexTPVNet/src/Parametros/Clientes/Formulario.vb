' Loads the customer-screen settings from the "Clientes"/"Formulario" group into shared fields the
' first time a Formulario is constructed. Each setting is fetched with CargaValor by section,
' group and key. Flags become True only when the stored text is exactly "1", and font strings pass
' through StrFont2Font. The list of mandatory fields is kept as raw text. Every value lives in
' Shared fields, so callers read them through the class after at least one New has run, and later
' constructions change nothing.
Namespace Parametros.Clientes
	Public Class Formulario
		Public Shared blnPantallaGris As Boolean
		Public Shared intRegistrosConsultaClientes As Integer
		Public Shared fntFuenteLineasLista As Font
		Public Shared fntFuenteCabeceraLista As Font
		Public Shared blnAceptarConDobleClick As Boolean
		Public Shared blnComprobarNIFRepetido As Boolean
		Public Shared blnCrearCuentaContableAutomatica As Boolean
		Public Shared blnUtilizarSerieFacturasAltaCliente As Boolean
		Public Shared blnCrearCuentaContableVentas As Boolean
		Public Shared strCamposObligatorios As String


#Region "Parámetros"

        Public Shared blnCondicionLike As Boolean
        Public Shared blnOrdenarPorNombre As Boolean
        Public Shared blnVentasIvaIncluido As Boolean

        Public Shared blnMostrarClientesFidelizacionWS As Boolean
        Public Shared blnFocoEnFiltro As Boolean
        Public Shared blnRefrescarAutomaticamente As Boolean
        Public Shared blnFiltrarTipoTienda As Boolean

        Public Shared blnCuentaContableAutomaticaUsarCodTienda As Boolean
        Public Shared blnComprobarNIFValido As Boolean
        Public Shared blnBloquearDatosEconomicos As Boolean
#End Region

		''' <summary>
		''' Shared gate for the load in New: 0 means not yet loaded. New sets it to 1 before
		''' reading, so only the first construction fills the fields, and setting it back to 0 makes
		''' the next New reload everything.
		''' </summary>
		Public Shared Instancia As Integer = 0

		Public Sub New()
			Dim sSeccion As String = "Clientes"
			Dim sGrupo As String = "Formulario"
			Dim sValor As String

			If Instancia = 0 Then
				Instancia = 1

                ' Comparing with "1" turns any other text, such as "0", "true" or "", into False.
                blnPantallaGris = CargaValor(sSeccion, sGrupo, "PantallaGris", "0") = "1"
                blnCondicionLike = (CargaValor(sSeccion, sGrupo, "CondicionLike", "0") = "1")
                ' The key is read exactly as spelled here, so the stored entry must use this
                ' spelling to take effect.
                blnOrdenarPorNombre = (CargaValor(sSeccion, sGrupo, "OrdernarPorNombre", "0") = "1")
                ' Unlike the neighbouring flags, this call passes "1" rather than "0" as the last
                ' argument to CargaValor.
                blnVentasIvaIncluido = (CargaValor(sSeccion, sGrupo, "VentasConIvaIncluido", "1") = "1")

                blnFocoEnFiltro = (CargaValor(sSeccion, sGrupo, "FocoEnFiltro", "0") = "1")
                blnRefrescarAutomaticamente = (CargaValor(sSeccion, sGrupo, "RefrescarAutomaticamente", "0") = "1")
                blnFiltrarTipoTienda = (CargaValor(sSeccion, sGrupo, "FiltrarTipoTienda", "0") = "1")

                ' The raw text goes straight to StrFont2Font, so the font field holds whatever
                ' that conversion returns for an empty or malformed string.
                sValor = CargaValor(sSeccion, sGrupo, "FuenteLineasLista", "")
                fntFuenteLineasLista = StrFont2Font(sValor)

                sValor = CargaValor(sSeccion, sGrupo, "FuenteCabeceraLista", "")
                fntFuenteCabeceraLista = StrFont2Font(sValor)

                blnAceptarConDobleClick = (CargaValor(sSeccion, sGrupo, "AceptarConDobleClick", "0") = "1")

                blnComprobarNIFRepetido = (CargaValor(sSeccion, sGrupo, "ComprobarNIFRepetido", "0") = "1")
                blnCrearCuentaContableAutomatica = (CargaValor(sSeccion, sGrupo, "CrearCuentaContableAutomatica", "0") = "1")
                blnUtilizarSerieFacturasAltaCliente = (CargaValor(sSeccion, sGrupo, "UtilizarSerieFacturasAltaCliente", "0") = "1")
                blnCrearCuentaContableVentas = (CargaValor(sSeccion, sGrupo, "CrearCuentaContableVentas", "0") = "1")

                ' Kept as the exact text CargaValor returns, with no splitting or trimming here.
                strCamposObligatorios = CargaValor(sSeccion, sGrupo, "CamposObligatoriosAlta", "")

                blnMostrarClientesFidelizacionWS = (CargaValor(sSeccion, sGrupo, "MostrarClientesFidelizacionWS", "0") = "1")

                blnCuentaContableAutomaticaUsarCodTienda = (CargaValor(sSeccion, sGrupo, "CuentaContableAutomaticaUsarCodTienda", "0") = "1")

                blnComprobarNIFValido = (CargaValor(sSeccion, sGrupo, "ComprobarNIFValido", "0") = "1")
                blnBloquearDatosEconomicos = (CargaValor(sSeccion, sGrupo, "BloquearDatosEconomicos", "0") = "1")

            End If
		End Sub
	End Class
End Namespace
