' Reads main-screen display settings into Shared fields, one class per area: keyboard macros,
' family bar, supplements bar, menu, sync, sellers and the line grid. Each constructor reads its
' values through [Shared].CargaValor under section "PantallaPrincipal" and its own key, then
' converts them to booleans, numbers, fonts, colour lists or normalised paths. Every class keeps a
' Shared Instancia flag, so only the first New loads anything and later instances see the same
' values. Familias, Suplementos and Vendedores read flags owned by other classes when they load,
' so they take whatever those flags hold at that moment.
Imports System.Drawing

Namespace Parametros.PantallaPrincipal

	''' <summary>
	''' Settings for the keyboard bar: four macro buttons, each with text, sale description, fixed
	''' quantity, price formula, quantity formula and visibility, plus a discount button, a row
	''' count and two flags about the X key.
	''' </summary>
	Public Class Teclado

		Public Shared blnBarraVisible As Boolean
		Public Shared intBarraMaxAltoBoton As Integer
		Public Shared fntBarraFuente As Font
		Public Shared blnVisibleMacro1 As Boolean
		Public Shared blnVisibleMacro2 As Boolean
		Public Shared blnVisibleMacro3 As Boolean
		Public Shared blnVisibleMacro4 As Boolean

		Public Shared strTextoMacro1 As String
		Public Shared strTextoMacro2 As String
		Public Shared strTextoMacro3 As String
		Public Shared strTextoMacro4 As String

		Public Shared strDescripcionVentaMacro1 As String
		Public Shared strDescripcionVentaMacro2 As String
		Public Shared strDescripcionVentaMacro3 As String
		Public Shared strDescripcionVentaMacro4 As String

		Public Shared dblCantidadVentaMacro1 As Double
		Public Shared dblCantidadVentaMacro2 As Double
		Public Shared dblCantidadVentaMacro3 As Double
		Public Shared dblCantidadVentaMacro4 As Double

		Public Shared strFormulaVentaMacro1 As String
		Public Shared strFormulaVentaMacro2 As String
		Public Shared strFormulaVentaMacro3 As String
		Public Shared strFormulaVentaMacro4 As String

		Public Shared strFormulaCantidadMacro1 As String
		Public Shared strFormulaCantidadMacro2 As String
		Public Shared strFormulaCantidadMacro3 As String
		Public Shared strFormulaCantidadMacro4 As String

		Public Shared intDescuentoAplicar As Integer
		Public Shared strTextoBotonDescuento As String

		Public Shared intFilas As Integer
		Public Shared blnSumarPulsandoX As Boolean


		Public Shared blnDesactivarPulsarXParaCantidad As Boolean

		''' <summary>
		''' Stays 0 until the first constructor runs and is then set to 1, so every later New
		''' returns at once. Resetting it to 0 would let the next New reload every field.
		''' </summary>
		Public Shared Instancia As Integer = 0


		Public Sub New()
			Dim sSeccion As String
			Dim sAux As String

			sSeccion = "PantallaPrincipal"
			Const sClave = "Teclado"

			' The flag is set before any value is read, so all the loads below run once per
			' process unless Instancia is reset.
			If Instancia <> 0 Then Exit Sub
			Instancia = 1


			' Boolean settings are True only when the stored text is exactly "1". Any other text,
			' and the default "0", gives False.
			blnBarraVisible = ([Shared].CargaValor(sSeccion, sClave, "BarraVisible", "0") = "1")
			' Val reads the leading number of the text. Text that does not start with a number
			' gives 0.
			intBarraMaxAltoBoton = Val([Shared].CargaValor(sSeccion, sClave, "BarraMaxAltoBoton", "30"))
			sAux = [Shared].CargaValor(sSeccion, sClave, "BarraFuente", "")
			fntBarraFuente = [Shared].StrFont2Font(sAux)

			strTextoMacro1 = [Shared].CargaValor(sSeccion, sClave, "TextoMacro1", "")
			strTextoMacro2 = [Shared].CargaValor(sSeccion, sClave, "TextoMacro2", "")
			strTextoMacro3 = [Shared].CargaValor(sSeccion, sClave, "TextoMacro3", "")
			strTextoMacro4 = [Shared].CargaValor(sSeccion, sClave, "TextoMacro4", "")

			strDescripcionVentaMacro1 = [Shared].CargaValor(sSeccion, sClave, "DescripcionVentaMacro1", "")
			strDescripcionVentaMacro2 = [Shared].CargaValor(sSeccion, sClave, "DescripcionVentaMacro2", "")
			strDescripcionVentaMacro3 = [Shared].CargaValor(sSeccion, sClave, "DescripcionVentaMacro3", "")
			strDescripcionVentaMacro4 = [Shared].CargaValor(sSeccion, sClave, "DescripcionVentaMacro4", "")

			' The local decimal separator is replaced with "." because Val only accepts a period.
			' With a separator of ",", a stored "1,5" becomes "1.5" and then 1.5. A missing value
			' falls back to the default 1.
			dblCantidadVentaMacro1 = Val(Replace([Shared].CargaValor(sSeccion, sClave, "CantidadVentaMacro1", 1), Aplicacion.sSeparadorDecimales, "."))
			dblCantidadVentaMacro2 = Val(Replace([Shared].CargaValor(sSeccion, sClave, "CantidadVentaMacro2", 1), Aplicacion.sSeparadorDecimales, "."))
			dblCantidadVentaMacro3 = Val(Replace([Shared].CargaValor(sSeccion, sClave, "CantidadVentaMacro3", 1), Aplicacion.sSeparadorDecimales, "."))
			dblCantidadVentaMacro4 = Val(Replace([Shared].CargaValor(sSeccion, sClave, "CantidadVentaMacro4", 1), Aplicacion.sSeparadorDecimales, "."))

			blnVisibleMacro1 = ([Shared].CargaValor(sSeccion, sClave, "HabilitarMacro1", "0") = "1")
			blnVisibleMacro2 = ([Shared].CargaValor(sSeccion, sClave, "HabilitarMacro2", "0") = "1")
			blnVisibleMacro3 = ([Shared].CargaValor(sSeccion, sClave, "HabilitarMacro3", "0") = "1")
			blnVisibleMacro4 = ([Shared].CargaValor(sSeccion, sClave, "HabilitarMacro4", "0") = "1")

			strFormulaVentaMacro1 = [Shared].CargaValor(sSeccion, sClave, "FormulaPrecioVentaMacro1", "")
			strFormulaVentaMacro2 = [Shared].CargaValor(sSeccion, sClave, "FormulaPrecioVentaMacro2", "")
			strFormulaVentaMacro3 = [Shared].CargaValor(sSeccion, sClave, "FormulaPrecioVentaMacro3", "")
			strFormulaVentaMacro4 = [Shared].CargaValor(sSeccion, sClave, "FormulaPrecioVentaMacro4", "")

			' All four quantity formulas are cleared first, so a macro with a nonzero fixed
			' quantity always ends up with an empty formula.
			strFormulaCantidadMacro1 = ""
			strFormulaCantidadMacro2 = ""
			strFormulaCantidadMacro3 = ""
			strFormulaCantidadMacro4 = ""

			' The quantity formula is read only when the fixed quantity is 0. For example,
			' CantidadVentaMacro1 "0" loads FormulaCantidadMacro1, while "2" leaves the formula
			' empty.
			If dblCantidadVentaMacro1 = 0 Then strFormulaCantidadMacro1 = [Shared].CargaValor(sSeccion, sClave, "FormulaCantidadMacro1", "")
			If dblCantidadVentaMacro2 = 0 Then strFormulaCantidadMacro2 = [Shared].CargaValor(sSeccion, sClave, "FormulaCantidadMacro2", "")
			If dblCantidadVentaMacro3 = 0 Then strFormulaCantidadMacro3 = [Shared].CargaValor(sSeccion, sClave, "FormulaCantidadMacro3", "")
			If dblCantidadVentaMacro4 = 0 Then strFormulaCantidadMacro4 = [Shared].CargaValor(sSeccion, sClave, "FormulaCantidadMacro4", "")

			intFilas = Val([Shared].CargaValor(sSeccion, sClave, "Filas", 2))
			' The row count is limited to 1 through 4. A stored 0, 5 or non-numeric text falls
			' back to 2.
			If intFilas <> 1 And intFilas <> 2 And intFilas <> 3 And intFilas <> 4 Then intFilas = 2

			'Descuentos
			intDescuentoAplicar = Val([Shared].CargaValor(sSeccion, sClave, "DescuentoAplicar", 0))
			strTextoBotonDescuento = [Shared].CargaValor(sSeccion, sClave, "TextoBotonDescuento", "")
			' With no configured button text, the label is built from the percentage, so a
			' DescuentoAplicar of 10 shows "- 10%".
			If strTextoBotonDescuento = "" Then strTextoBotonDescuento = "- " & intDescuentoAplicar & "%"

			blnSumarPulsandoX = ([Shared].CargaValor(sSeccion, sClave, "SumarPulsandoX", "0") = "1")
			blnDesactivarPulsarXParaCantidad = ([Shared].CargaValor(sSeccion, sClave, "DesactivarPulsarXParaCantidad", "0") = "1")

		End Sub

	End Class

	''' <summary>
	''' Settings for the family bar: grid size, fonts, optional colour cycle, hidden family lists,
	''' image options, and whether it alternates with the habitual-articles bar.
	''' </summary>
	Public Class Familias

		Public Shared intBarraColumnas As Integer
		Public Shared intBarraFilas As Integer
		Public Shared fntBarraFuente As Font
		Public Shared fntBarraFuenteSeleccionada As Font
		Public Shared arlBarraListaColores As ArrayList
		Public Shared intBarraMaxAltoBoton As Integer
		Public Shared blnBarraUsarColores As Boolean
        Public Shared blnBarraVisible As Boolean
        Public Shared strFamiliasOcultar As String
        Public Shared strFamiliasOcultarEnListado As String

        Public Shared blnOrdenarPorDescripcion As Boolean

		Public Shared blnBarraMostrarImagen As Boolean
		Public Shared intBarraCampoImagen As Integer
		Public Shared strBarraDirectorioImagenes As String
		Public Shared strBarraExtensionFicheroImagen As String
		Public Shared intBarraEspacioImagenTexto As Integer
		Public Shared strAlineacionImagen As String

		Public Shared blnAlternarFamiliasConArticulosHabituales As Boolean

		Public Shared Instancia As Integer = 0

		Public Sub New()

			Dim sSeccion As String
			Const sClave = "Familias"
			Dim iNum As Integer
			Dim j As Integer
			Dim sAux As String
            Dim sAux2 As String

			sSeccion = "PantallaPrincipal"

			If Instancia <> 0 Then Exit Sub

			Instancia = 1

			' Line breaks are removed from the hidden-family list, so it can be stored over
			' several lines. The list is then passed to String2INClause with the numeric type and
			' "," separator, and the text left in sAux2 is kept.
			sAux = [Shared].CargaValor(sSeccion, sClave, "Ocultar", "")
			sAux = Replace(sAux, vbCrLf, "")
			If Not sAux Is Nothing AndAlso sAux.Length > 0 Then
				sAux2 = ""
				TelviZa.Helpers.SQL.String2INClause(sAux, TelviZa.Helpers.SQL.Tipo.Numerico, sAux2, ",")
				strFamiliasOcultar = sAux2
			Else
				strFamiliasOcultar = ""
			End If
			' The list hidden only in the listing goes through the same steps as the general
			' hidden list.
			sAux = [Shared].CargaValor(sSeccion, sClave, "OcultarEnListado", "")
			sAux = Replace(sAux, vbCrLf, "")
			If Not sAux Is Nothing AndAlso sAux.Length > 0 Then
				sAux2 = ""
				TelviZa.Helpers.SQL.String2INClause(sAux, TelviZa.Helpers.SQL.Tipo.Numerico, sAux2, ",")
				strFamiliasOcultarEnListado = sAux2
			Else
				strFamiliasOcultarEnListado = ""
			End If
			intBarraColumnas = Val([Shared].CargaValor(sSeccion, sClave, "BarraColumnas", "6"))
			intBarraFilas = Val([Shared].CargaValor(sSeccion, sClave, "BarraFilas", "3"))
			sAux = [Shared].CargaValor(sSeccion, sClave, "BarraFuente", "")
			fntBarraFuente = [Shared].StrFont2Font(sAux)

			sAux = [Shared].CargaValor(sSeccion, sClave, "BarraFuenteSeleccionada", "")
			' The selected-family font comes from its own setting with ";italic" appended before
			' conversion, so it carries an italic style part on top of the stored description.
			fntBarraFuenteSeleccionada = [Shared].StrFont2Font(sAux & ";italic")

			' The colour list is read in any case, but it is parsed only when BarraUsarColores is
			' "1". Otherwise arlBarraListaColores stays a new, empty list.
			sAux = [Shared].CargaValor(sSeccion, sClave, "BarraListaColores", "")

			blnBarraUsarColores = ([Shared].CargaValor(sSeccion, sClave, "BarraUsarColores", "0") = "1")

			arlBarraListaColores = New ArrayList

			If blnBarraUsarColores Then

				If sAux.Length > 0 Then
					' Each ";"-separated token is converted to a colour with
					' ColorTranslator.FromWin32, which takes a Win32 integer with red in the low
					' byte. For example, "255" gives pure red. A non-numeric token makes the
					' implicit conversion to Integer throw.
					iNum = TelviZa.Helpers.String.NumToken(sAux & ";", ";")
					For j = 1 To iNum
						sAux2 = TelviZa.Helpers.String.Token(sAux, j, ";")
						arlBarraListaColores.Add(System.Drawing.ColorTranslator.FromWin32(sAux2))
					Next
				End If
			End If

			intBarraMaxAltoBoton = Val([Shared].CargaValor(sSeccion, sClave, "BarraMaxAltoBoton", "50"))
			' Unlike most flags, this bar is visible by default: the default is 1, and the stored
			' value is compared numerically with 1.
			blnBarraVisible = ([Shared].CargaValor(sSeccion, sClave, "BarraVisible", 1) = 1)

			blnOrdenarPorDescripcion = ([Shared].CargaValor(sSeccion, sClave, "OrdenarPorDescripcion", "0") = "1")

			'Imagenes
			blnBarraMostrarImagen = ([Shared].CargaValor(sSeccion, sClave, "BarraMostrarImagen", "0") = "1")
			' The value is assigned without Val, so it relies on implicit conversion. Text that is
			' not numeric throws instead of becoming 0.
			intBarraCampoImagen = [Shared].CargaValor(sSeccion, sClave, "BarraCampoImagen", 0)
			strBarraDirectorioImagenes = [Shared].CargaValor(sSeccion, sClave, "BarraDirectorioImagenes", Application.StartupPath + "\Imagenes\")
			' A trailing backslash is enforced so a file name can be appended directly. For
			' example, "Img" becomes "Img\".
			If Right(strBarraDirectorioImagenes, 1) <> "\" Then strBarraDirectorioImagenes = strBarraDirectorioImagenes + "\"
			strBarraExtensionFicheroImagen = [Shared].CargaValor(sSeccion, sClave, "BarraExtensionFicheroImagen", "jpg")
			' The extension is normalised to start with a dot, so "jpg" becomes ".jpg".
			If Left(strBarraExtensionFicheroImagen, 1) <> "." Then strBarraExtensionFicheroImagen = "." & strBarraExtensionFicheroImagen
			intBarraEspacioImagenTexto = Val([Shared].CargaValor(sSeccion, sClave, "BarraEspacioImagenTexto", "15"))
			' The alignment code is upper-cased, so "c" and "C" are treated the same.
			strAlineacionImagen = [Shared].CargaValor(sSeccion, sClave, "AlineacionImagen", "C").ToUpper

			blnAlternarFamiliasConArticulosHabituales = ([Shared].CargaValor(sSeccion, sClave, "AlternarFamiliasConArticulosHabituales", "0") = "1")
			' Alternating is kept only when this bar and ArticulosHabituales.blnBarraVisible are
			' both on. That flag is read at this moment, so its value then decides the result.
			If blnAlternarFamiliasConArticulosHabituales Then
				If Not blnBarraVisible OrElse Not ArticulosHabituales.blnBarraVisible Then
					blnAlternarFamiliasConArticulosHabituales = False
				End If
			End If

		End Sub
	End Class

	''' <summary>
	''' Settings for the supplements bar. It has the same grid, font, colour and image options as
	''' the family bar, plus stock and price display, price forcing, an inactivity time and a
	''' floating mode over the habitual-articles bar.
	''' </summary>
	Public Class Suplementos

		Public Shared intBarraColumnas As String
		Public Shared intBarraFilas As Integer
		Public Shared fntBarraFuente As Font
		Public Shared arlBarraListaColores As ArrayList
		Public Shared intBarraMaxAltoBoton As Integer
		Public Shared blnBarraUsarColores As Boolean

		Public Shared blnBarraMostrarImagen As Boolean
		Public Shared intBarraCampoImagen As Integer
		Public Shared strBarraDirectorioImagenes As String
		Public Shared strBarraExtensionFicheroImagen As String
		Public Shared blnBarraVisible As Boolean
		Public Shared blnVerSoloFoto As Boolean

		Public Shared intBarraEspacioImagenTexto As Integer
		Public Shared blnBarraFlotanteEnArticulosHabituales As Boolean
		Public Shared blnForzarPrecio0 As Boolean
		Public Shared intTiempoInactividad As Integer
		Public Shared blnVerStock As Boolean
		Public Shared blnVerPrecio As Boolean
		Public Shared strAlineacionImagen As String
		Public Shared blnMostrarConStock0 As Boolean

		Public Shared sArticuloOrigenMenu As String

		Public Shared Instancia As Integer = 0

		Public Sub New()
			Dim sSeccion As String
			Const sClave = "Suplementos"
			Dim iNum As Integer
            Dim j As Integer
            Dim sAux As String
            Dim sAux2 As String

			sSeccion = "PantallaPrincipal"

			If Instancia <> 0 Then Exit Sub

			Instancia = 1

			intBarraColumnas = Val([Shared].CargaValor(sSeccion, sClave, "BarraColumnas", "6"))
			intBarraFilas = Val([Shared].CargaValor(sSeccion, sClave, "BarraFilas", "2"))
			sAux = [Shared].CargaValor(sSeccion, sClave, "BarraFuente", "")
			fntBarraFuente = [Shared].StrFont2Font(sAux)

			blnBarraUsarColores = ([Shared].CargaValor(sSeccion, sClave, "BarraUsarColores", "0") = "1")

			arlBarraListaColores = New ArrayList

			' Unlike Familias, the colour list text is fetched only when colours are enabled. It
			' is parsed the same way, one FromWin32 colour per ";" token.
			If blnBarraUsarColores Then

				sAux = [Shared].CargaValor(sSeccion, sClave, "BarraListaColores", "")
				If sAux.Length > 0 Then
					iNum = TelviZa.Helpers.String.NumToken(sAux & ";", ";")
					For j = 1 To iNum
						sAux2 = TelviZa.Helpers.String.Token(sAux, j, ";")
                        arlBarraListaColores.Add(System.Drawing.ColorTranslator.FromWin32(sAux2))
					Next
				End If
			End If

			intBarraMaxAltoBoton = Val([Shared].CargaValor(sSeccion, sClave, "BarraMaxAltoBoton", "50"))

			'Imágenes
			blnBarraMostrarImagen = ([Shared].CargaValor(sSeccion, sClave, "BarraMostrarImagen", "0") = "1")
			intBarraCampoImagen = [Shared].CargaValor(sSeccion, sClave, "BarraCampoImagen", 0)
			strBarraDirectorioImagenes = [Shared].CargaValor(sSeccion, sClave, "BarraDirectorioImagenes", Application.StartupPath + "\Imagenes\")
			If Right(strBarraDirectorioImagenes, 1) <> "\" Then strBarraDirectorioImagenes = strBarraDirectorioImagenes + "\"
			strBarraExtensionFicheroImagen = [Shared].CargaValor(sSeccion, sClave, "BarraExtensionFicheroImagen", "jpg")
			If Left(strBarraExtensionFicheroImagen, 1) <> "." Then strBarraExtensionFicheroImagen = "." & strBarraExtensionFicheroImagen

			' This bar is hidden by default: the default is 0, and the value is compared
			' numerically with 1.
			blnBarraVisible = ([Shared].CargaValor(sSeccion, sClave, "BarraVisible", 0) = 1)
			blnVerSoloFoto = [Shared].CargaValor(sSeccion, sClave, "MostrarSoloImagen", "0") = "1"
			intBarraEspacioImagenTexto = Val([Shared].CargaValor(sSeccion, sClave, "BarraEspacioImagenTexto", "15"))
			' The floating flag is read only when this bar and the habitual-articles bar are both
			' visible. In every other case it is forced to False, whatever is stored.
			If blnBarraVisible AndAlso ArticulosHabituales.blnBarraVisible Then blnBarraFlotanteEnArticulosHabituales = ([Shared].CargaValor(sSeccion, sClave, "BarraFlotanteEnArticulosHabituales", "0") = "1") Else blnBarraFlotanteEnArticulosHabituales = False

			blnForzarPrecio0 = ([Shared].CargaValor(sSeccion, sClave, "ForzarPrecio0", "0") = "1")
			' The string default "10" and any stored text are converted to Integer implicitly, so
			' non-numeric text throws.
			intTiempoInactividad = [Shared].CargaValor(sSeccion, sClave, "TiempoInactividad", "10")

			blnVerStock = ([Shared].CargaValor(sSeccion, sClave, "VerStockBoton", "0") = "1")
			blnVerPrecio = ([Shared].CargaValor(sSeccion, sClave, "VerPrecioBoton", "0") = "1")
			strAlineacionImagen = [Shared].CargaValor(sSeccion, sClave, "AlineacionImagen", "C").ToUpper

			blnMostrarConStock0 = ([Shared].CargaValor(sSeccion, sClave, "MostrarArticulosConStock0", "0") = "1")

			' This field is not read from settings. It is reset to an empty string when the
			' settings are loaded.
			sArticuloOrigenMenu = ""

		End Sub

	End Class

	''' <summary>
	''' Holds one flag that hides the menu. Like the other flags, it is True only for a stored "1".
	''' </summary>
	Public Class Menu

		Public Shared blnOcultar As Boolean

		Public Shared Instancia As Integer = 0

		Public Sub New()
			Const sSeccion = "PantallaPrincipal"
			Const sClave = "Menu"

			If Instancia <> 0 Then Exit Sub

			Instancia = 1

			blnOcultar = ([Shared].CargaValor(sSeccion, sClave, "Ocultar", "0") = "1")

		End Sub

	End Class

	Public Class Sincronizar
		Public Shared iTiempoInactividad As Integer

		Public Shared Instancia As Integer = 0

		Public Sub New()
			Const sSeccion = "PantallaPrincipal"
			Const sClave = "Sincronizar"

			If Instancia <> 0 Then Exit Sub

			Instancia = 1

			' The default is 300 when nothing is stored. The value is converted to Integer
			' implicitly, without Val.
			iTiempoInactividad = [Shared].CargaValor(sSeccion, sClave, "TiempoInactividad", 300)
		End Sub
	End Class

	''' <summary>
	''' Settings for the sellers bar: whether it fits the grid, whether it is vertical, and whether
	''' it is visible.
	''' </summary>
	Public Class Vendedores
		Public Shared blnBarraVisible As Boolean
		Public Shared blnAdaptarAGrid As Boolean
        Public Shared blnVertical As Boolean

		Public Shared Instancia As Integer = 0


		Public Sub New()
			Const sSeccion = "PantallaPrincipal"
			Const sClave = "Vendedores"

			If Instancia <> 0 Then Exit Sub

			Instancia = 1

			blnAdaptarAGrid = ([Shared].CargaValor(sSeccion, sClave, "AdaptarAGrid", 0) = "1")
			blnVertical = ([Shared].CargaValor(sSeccion, sClave, "Vertical", 0) = "1")
			' A missing value falls back to 0, which never equals "1", so the bar starts hidden.
			blnBarraVisible = ([Shared].CargaValor(sSeccion, sClave, "BarraVisible", 0) = "1")

			' When Vendedores.Formulario.blnVincularVentaUnica is set, the bar is forced visible
			' regardless of the stored BarraVisible.
			If TPV.Net.Parametros.Vendedores.Formulario.blnVincularVentaUnica Then blnBarraVisible = True

		End Sub
	End Class

	''' <summary>
	''' Settings for the sale-lines grid: line and header fonts, row height, width percentage,
	''' editing behaviour, serial-number text, seller background colour, total display, discount
	''' decimals and the row indicator.
	''' </summary>
	Public Class Grid

		Public Shared fntFuenteLineas As Font
		Public Shared fntFuenteCabecera As Font
		Public Shared intAltoFila As Integer
		Public Shared intPorcentajeAncho As Integer
		Public Shared blnEdicionDobleClick As Boolean
		Public Shared blnPermanecerCantidad As Boolean
		Public Shared strTextoNumerosDeSerie As String
		Public Shared blnColorFondoVendedor As Boolean
		Public Shared blnVerTotalImporte As Boolean
		Public Shared intDecimalesDescuento As Integer
		Public Shared blnMostrarIndicador As Boolean
		Public Shared intTamañoIndicador As Integer

		Public Shared Instancia As Integer = 0

		Public Sub New()
			Dim sSeccion As String
			Dim sAux As String
			Const sClave = "Grid"

			sSeccion = "PantallaPrincipal"

			If Instancia <> 0 Then Exit Sub

			Instancia = 1

			sAux = [Shared].CargaValor(sSeccion, sClave, "FuenteLineas", "")
			fntFuenteLineas = [Shared].StrFont2Font(sAux)
			sAux = [Shared].CargaValor(sSeccion, sClave, "FuenteCabecera", "")
			fntFuenteCabecera = [Shared].StrFont2Font(sAux)

			' The numeric values here are converted to Integer implicitly, without Val, so stored
			' text must be a plain integer.
			intPorcentajeAncho = [Shared].CargaValor(sSeccion, sClave, "PorcentajeAncho", "35")

			intAltoFila = [Shared].CargaValor(sSeccion, sClave, "AltoFila", "0")

			blnEdicionDobleClick = ([Shared].CargaValor(sSeccion, sClave, "EdicionDobleClick", "0") = "1")

			blnPermanecerCantidad = ([Shared].CargaValor(sSeccion, sClave, "PermanecerEnColumnaCantidad", "0") = "1")

			strTextoNumerosDeSerie = [Shared].CargaValor(sSeccion, sClave, "TextoNumerosDeSerie", "")

			blnColorFondoVendedor = ([Shared].CargaValor(sSeccion, sClave, "FondoColorVendedorActivo", "0") = "1")

			blnVerTotalImporte = ([Shared].CargaValor(sSeccion, sClave, "VerTotalImporte", "0") = "1")

			intDecimalesDescuento = [Shared].CargaValor(sSeccion, sClave, "DecimalesDescuento", "0")

			' This is the only flag in Grid that is on by default, because its fallback value is
			' "1".
			blnMostrarIndicador = ([Shared].CargaValor(sSeccion, sClave, "MostrarIndicador", "1") = "1")
			intTamañoIndicador = [Shared].CargaValor(sSeccion, sClave, "IndicatorSize", "30")
		End Sub

	End Class
End Namespace
