' Loads the printing settings of several documents from the configuration section "Impresion", one
' class per entry, into shared fields that the rest of the program reads directly. Each class
' loads in its constructor behind a shared Instancia flag, so only the first construction reads
' the configuration, and a class's fields hold their type defaults until it has been constructed
' once. Most constructors follow one pattern: split a semicolon list of document files and keep
' its first entry, read numeric and "1" flags, mark the document "T" when its file ends in .dti
' and "I" otherwise, and insert Parametros.General.Configuracion.strSufijoDoc before the file's
' first dot. That suffix is read at the first construction, so it must already hold its value by
' then. Option Strict Off lets an integer such as intNumeroDeTienda be passed where text is
' expected.
Option Strict Off
Option Explicit On

Namespace Parametros.Impresion

	'---------------------------------------------------------------------------------------
	'---------------------------------------------------------------------------------------
	Public Class DiarioDeCaja
		'---------------------------------------------------------------------------------------
		'---------------------------------------------------------------------------------------
		Public Shared Instancia As Integer = 0
		''' <summary>
		''' Entry 0 of strListadoDocumentoDetalle, trimmed, with the suffix inserted before its
		''' first dot; strFicheroDocumentoResumen is built the same way from its own list.
		''' </summary>
		Public Shared strFicheroDocumentoDetalle As String
		Public Shared strFicheroDocumentoResumen As String
		''' <summary>
		''' Read with CInt from NumeroDePeriferico, 0 when the setting is absent; text CInt cannot
		''' convert raises an exception in the constructor.
		''' </summary>
		Public Shared intNumeroDePeriferico As Integer
		Public Shared dttTPVPeriferico As DataTable
		''' <summary>
		''' True when the detail file name ends in .dti in any letter case, since the name is
		''' upper-cased before the test.
		''' </summary>
		Public Shared blnFormatoTicketDetalle As Boolean
		Public Shared blnFormatoTicketResumen As Boolean
		Public Shared intNumeroDeCopias As Integer
		Public Shared blnImprimir As Boolean
		Public Shared strFicheroDocumentoImpresoDetalle As String
		Public Shared strFicheroDocumentoImpresoResumen As String
		Public Shared blnGuardarInformesImpresos As Boolean
		''' <summary>
		''' "T" when blnFormatoTicketDetalle is true and "I" otherwise, so the two fields always
		''' agree after construction.
		''' </summary>
		Public Shared strFormatoDocumentoDetalle As String
		Public Shared strFormatoDocumentoResumen As String
		Public Shared blnVistaPreliminar As Boolean
		''' <summary>
		''' Every entry of the semicolon list as read, untrimmed; the constructor uses only index 0
		''' for the file name.
		''' </summary>
		Public Shared strListadoDocumentoDetalle() As String
		Public Shared strListadoDocumentoResumen() As String
		'---------------------------------------------------------------------------------------
		Public Sub New()
			' Se cargan aqui los valores iniciales de las propiedades
			Dim strSeccionParam As String
			Dim strEntradaParam As String
			strSeccionParam = "Impresion"
			strEntradaParam = "DiarioDeCaja"
			' Only the first construction loads values; later instances share the same fields, so
			' a configuration change made afterwards is not picked up by creating a new instance.
			If Instancia = 0 Then
				' The flag is raised before any reading, so if a later step throws, no later
				' construction retries and the fields already read keep their values.
				Instancia = 1
				' Example: "DiarioCajaDetalle.dti; Otro.rpt" splits into two entries, and entry 0
				' trimmed gives "DiarioCajaDetalle.dti". An empty setting splits into a single
				' empty entry, so index 0 still exists and the file name becomes empty.
				strListadoDocumentoDetalle = Split(CargaValor(strSeccionParam, strEntradaParam, "FicheroDocumentoDetalle", "DiarioCajaDetalle.dti"), ";")
				strListadoDocumentoResumen = Split(CargaValor(strSeccionParam, strEntradaParam, "FicheroDocumentoResumen", "DiarioCajaResumen.dti"), ";")
				strFicheroDocumentoDetalle = Trim(strListadoDocumentoDetalle(0))
				strFicheroDocumentoResumen = Trim(strListadoDocumentoResumen(0))
				' The printed-file names are taken without Trim here, while the other classes trim
				' theirs.
				strFicheroDocumentoImpresoDetalle = CargaValor(strSeccionParam, strEntradaParam, "FicheroDocumentoImpresoDetalle", "DiarioCaja")
				strFicheroDocumentoImpresoResumen = CargaValor(strSeccionParam, strEntradaParam, "FicheroDocumentoImpresoResumen", "DiarioCaja")
				intNumeroDePeriferico = CInt(CargaValor(strSeccionParam, strEntradaParam, "NumeroDePeriferico", "0"))
				intNumeroDeCopias = CInt(CargaValor(strSeccionParam, strEntradaParam, "NumeroDeCopias", "0"))
				' A flag is true only for the exact text "1"; values such as "true", "yes" or " 1"
				' leave it false.
				blnVistaPreliminar = (CargaValor(strSeccionParam, strEntradaParam, "VistaPreliminar", "0") = "1")

				' The test runs before the suffix is inserted, but since the suffix goes before
				' the first dot the extension is kept, so "Diario.dti" with "_2" becomes
				' "Diario_2.dti" and is still a ticket.
				blnFormatoTicketDetalle = (strFicheroDocumentoDetalle.ToUpper().EndsWith(".DTI"))
				blnFormatoTicketResumen = (strFicheroDocumentoResumen.ToUpper().EndsWith(".DTI"))
				If blnFormatoTicketDetalle Then
					strFormatoDocumentoDetalle = "T"
				Else
					strFormatoDocumentoDetalle = "I"
				End If
				If blnFormatoTicketResumen Then
					strFormatoDocumentoResumen = "T"
				Else
					strFormatoDocumentoResumen = "I"
				End If
				blnImprimir = (CargaValor(strSeccionParam, strEntradaParam, "Imprimir", "0") = "1")
				blnGuardarInformesImpresos = (CargaValor(strSeccionParam, strEntradaParam, "GuardarInformesImpresos", "0") = "1")
				' Inserts strSufijoDoc before the extension, at the first dot. With
				' "DiarioCajaDetalle.dti" and a suffix of "_2" the result is
				' "DiarioCajaDetalle_2.dti"; with "Diario.Caja.dti" it is "Diario_2.Caja.dti". A
				' name without a dot, or an empty one, is kept as is and gets no suffix.
				If InStr(strFicheroDocumentoDetalle, ".") > 0 Then
					' The suffix is added once, at the first construction; changing strSufijoDoc
					' later does not rename the file held here.
					strFicheroDocumentoDetalle = Mid(strFicheroDocumentoDetalle, 1, InStr(strFicheroDocumentoDetalle, ".") - 1) & _
					Parametros.General.Configuracion.strSufijoDoc & Mid(strFicheroDocumentoDetalle, InStr(strFicheroDocumentoDetalle, "."))
				End If
				If InStr(strFicheroDocumentoResumen, ".") > 0 Then
					' Same insertion for the summary file, independent of the detail one; either
					' may lack a dot and keep its name.
					strFicheroDocumentoResumen = Mid(strFicheroDocumentoResumen, 1, InStr(strFicheroDocumentoResumen, ".") - 1) & _
					Parametros.General.Configuracion.strSufijoDoc & Mid(strFicheroDocumentoResumen, InStr(strFicheroDocumentoResumen, "."))
				End If
			End If
		End Sub
		'---------------------------------------------------------------------------------------

	End Class

	'---------------------------------------------------------------------------------------
	'---------------------------------------------------------------------------------------
	Public Class Etiquetas
		'---------------------------------------------------------------------------------------
		'---------------------------------------------------------------------------------------
		Public Shared Instancia As Integer = 0
		''' <summary>
		''' Main label file; only this one gets the suffix and decides blnFormatoTicket, while the
		''' after-document and article files keep the names as read.
		''' </summary>
		Public Shared strFicheroDocumento As String
		Public Shared intNumeroDePeriferico As Integer
		Public Shared dttTPVPeriferico As DataTable
		Public Shared blnFormatoTicket As Boolean
		Public Shared intNumeroDeCopias As Integer
		Public Shared blnImprimir As Boolean
		Public Shared blnVistaPreliminar As Boolean
		Public Shared strFicheroDocumentoImpreso As String
		Public Shared strFormatoDocumento As String
		Public Shared strFicheroDocumentoDespuesDoc As String
		Public Shared strFicheroDocumentoArticulos As String
		Public Shared blnModificarCamposExtra As Boolean
		''' <summary>
		''' Loaded from the key "BorrarLineaAlImprimir", whose name differs from the field's.
		''' </summary>
		Public Shared blnEliminarAlImprimir As Boolean
		Public Shared strListadoDocumento() As String
		Public Shared strListadoDocumentoDespuesDoc() As String
		Public Shared strListadoDocumentoArticulos() As String
		''' <summary>
		''' Text of the form "prefix,code digits,decimals", split by the constructor into
		''' strCBPrefijoPeso, intCBCodigoArticuloPeso and intCBDecimalesPeso; strCBFormulaPrecio
		''' feeds the three price fields the same way.
		''' </summary>
		Public Shared strCBFormulaPeso As String
		Public Shared strCBFormulaPrecio As String
		Public Shared strCBPrefijoPeso As String
		Public Shared strCBPrefijoPrecio As String
		Public Shared intCBCodigoArticuloPeso As Integer
		Public Shared intCBCodigoArticuloPrecio As Integer
		Public Shared intCBDecimalesPeso As Integer
		Public Shared intCBDecimalesPrecio As Integer
		''' <summary>
		''' Forced to false when both barcode formulas are empty, whatever the LecturaCodigoBarras
		''' setting says.
		''' </summary>
		Public Shared blnLecturaCodigoBarras As Boolean
		''' <summary>
		''' Not read from configuration; true only after at least one of the two formulas has been
		''' parsed.
		''' </summary>
		Public Shared blnGeneracionCodigoBarras As Boolean
		Public Shared blnCodigoDeBarrasUsarCBHabDelArt As Boolean
		Public Shared blnGirar180 As Boolean
		'---------------------------------------------------------------------------------------
		Public Sub New()
			' Se cargan aqui los valores iniciales de las propiedades
			Dim strSeccionParam As String
			Dim strEntradaParam As String
			strSeccionParam = "Impresion"
			strEntradaParam = "Etiquetas"
			If Instancia = 0 Then
				Instancia = 1
				' As in the other classes, only entry 0 of each list becomes the file name, and an
				' empty setting gives an empty name.
				strListadoDocumento = Split(CargaValor(strSeccionParam, strEntradaParam, "FicheroDocumento", "Etiquetas.dti"), ";")
				strListadoDocumentoDespuesDoc = Split(CargaValor(strSeccionParam, strEntradaParam, "FicheroDocumentoDespuesDocumentos", "EtiquetaDoc.dti"), ";")
				strListadoDocumentoArticulos = Split(CargaValor(strSeccionParam, strEntradaParam, "FicheroDocumentoArticulos", "EtiqApli10558.rpt"), ";")
				strFicheroDocumento = Trim(strListadoDocumento(0))
				strFicheroDocumentoDespuesDoc = Trim(strListadoDocumentoDespuesDoc(0))
				strFicheroDocumentoArticulos = Trim(strListadoDocumentoArticulos(0))
				' The printed-file name is trimmed here, unlike in DiarioDeCaja.
				strFicheroDocumentoImpreso = Trim(CargaValor(strSeccionParam, strEntradaParam, "FicheroDocumentoImpreso", "Etiquetas"))
				intNumeroDePeriferico = CInt(CargaValor(strSeccionParam, strEntradaParam, "NumeroDePeriferico", "0"))
				intNumeroDeCopias = CInt(CargaValor(strSeccionParam, strEntradaParam, "NumeroDeCopias", "0"))
				' The ticket test looks only at the main label file; a .dti after-document or
				' article file does not change strFormatoDocumento.
				blnFormatoTicket = (strFicheroDocumento.ToUpper().EndsWith(".DTI"))
				If blnFormatoTicket Then
					strFormatoDocumento = "T"
				Else
					strFormatoDocumento = "I"
				End If
				blnImprimir = (CargaValor(strSeccionParam, strEntradaParam, "Imprimir", "0") = "1")
				blnVistaPreliminar = (CargaValor(strSeccionParam, strEntradaParam, "VistaPreliminar", "0") = "1")
				blnModificarCamposExtra = (CargaValor(strSeccionParam, strEntradaParam, "ModificarCamposExtra", "0") = "1")
				blnEliminarAlImprimir = (CargaValor(strSeccionParam, strEntradaParam, "BorrarLineaAlImprimir", "0") = "1")

				' Only the main label file gets the suffix; the after-document and article file
				' names are left unchanged.
				If InStr(strFicheroDocumento, ".") > 0 Then
					strFicheroDocumento = Mid(strFicheroDocumento, 1, InStr(strFicheroDocumento, ".") - 1) & _
					Parametros.General.Configuracion.strSufijoDoc & Mid(strFicheroDocumento, InStr(strFicheroDocumento, "."))
				End If


				blnLecturaCodigoBarras = (CargaValor(strSeccionParam, strEntradaParam, "LecturaCodigoBarras", "0") = "1")
				' Starts false on each first load and is switched on below by whichever formula is
				' present.
				blnGeneracionCodigoBarras = False
				strCBFormulaPeso = CargaValor(strSeccionParam, strEntradaParam, "CodigoDeBarrasFormatoPeso", "")
				strCBFormulaPrecio = CargaValor(strSeccionParam, strEntradaParam, "CodigoDeBarrasFormatoPrecio", "")
				' With neither formula set, barcode reading is switched off and the prefix, code
				' and decimal fields keep their type defaults.
				If strCBFormulaPeso.Length = 0 AndAlso strCBFormulaPrecio.Length = 0 Then
					blnLecturaCodigoBarras = False
				Else
					Dim resto As String
					If strCBFormulaPeso.Length > 0 Then
						' Example: "21,5,3" gives the prefix "21" and the rest "5,3", which yields
						' a code of 5 and 3 decimals. With no comma InStr returns 0 and Mid gets a
						' length of -1, which raises an exception; "21,5" fails the same way on
						' the rest.
						strCBPrefijoPeso = Mid(strCBFormulaPeso, 1, InStr(strCBFormulaPeso, ",") - 1)
						resto = Mid(strCBFormulaPeso, InStr(strCBFormulaPeso, ",") + 1)
						intCBCodigoArticuloPeso = CInt(Mid(resto, 1, InStr(resto, ",") - 1))
						' Everything after the second comma goes to CInt, so text that does not
						' convert to a number raises an exception here.
						intCBDecimalesPeso = CInt(Mid(resto, InStr(resto, ",") + 1))
						blnGeneracionCodigoBarras = True
					End If
					' Parsed independently of the weight formula, so either formula can be set
					' alone and still enable barcode generation.
					If strCBFormulaPrecio.Length > 0 Then
						strCBPrefijoPrecio = Mid(strCBFormulaPrecio, 1, InStr(strCBFormulaPrecio, ",") - 1)
						resto = Mid(strCBFormulaPrecio, InStr(strCBFormulaPrecio, ",") + 1)
						intCBCodigoArticuloPrecio = CInt(Mid(resto, 1, InStr(resto, ",") - 1))
						intCBDecimalesPrecio = CInt(Mid(resto, InStr(resto, ",") + 1))
						blnGeneracionCodigoBarras = True
					End If
				End If
				' Read whether or not a formula is present.
				blnCodigoDeBarrasUsarCBHabDelArt = (CargaValor(strSeccionParam, strEntradaParam, "CodigoDeBarrasUsarCBHabDelArt", "0") = "1")
				blnGirar180 = (CargaValor(strSeccionParam, strEntradaParam, "Girar180", "0") = "1")
			End If
		End Sub
		'---------------------------------------------------------------------------------------
	End Class

	'---------------------------------------------------------------------------------------
	'---------------------------------------------------------------------------------------
	Public Class Existencias
		'---------------------------------------------------------------------------------------
		'---------------------------------------------------------------------------------------
		Public Shared Instancia As Integer = 0
		''' <summary>
		''' Text, because it comes from configuration; it falls back to intNumeroDeTienda when the
		''' setting is absent or empty.
		''' </summary>
		Public Shared strAlmacenesPermitidos As String
		Public Shared strFicheroDocumento As String
		Public Shared intNumeroDePeriferico As Integer
		Public Shared blnFormatoTicket As Boolean
		Public Shared intNumeroDeCopias As Integer
		Public Shared blnImprimir As Boolean
		Public Shared blnVistaPreliminar As Boolean
		Public Shared strFicheroDocumentoImpreso As String
		Public Shared strFormatoDocumento As String

		Public Shared strListadoDocumento() As String
		Public Shared dttTPVPeriferico As DataTable
		'---------------------------------------------------------------------------------------
		Public Sub New()
			' Se cargan aqui los valores iniciales de las propiedades
			Dim strSeccionParam As String
			Dim strEntradaParam As String
			strSeccionParam = "Impresion"
			strEntradaParam = "Existencias"
			If Instancia = 0 Then
				Instancia = 1
				' The default is the integer intNumeroDeTienda, turned into text because Option
				' Strict is Off; 3 becomes "3".
				strAlmacenesPermitidos = CargaValor(strSeccionParam, strEntradaParam, "AlmacenesPermitidos", intNumeroDeTienda)
				' An empty value from configuration is treated like a missing one and replaced by
				' intNumeroDeTienda as well.
				If strAlmacenesPermitidos = "" Then strAlmacenesPermitidos = intNumeroDeTienda
				strListadoDocumento = Split(CargaValor(strSeccionParam, strEntradaParam, "FicheroDocumento", "Existencias.dti"), ";")
				strFicheroDocumento = Trim(strListadoDocumento(0))
				' Trimmed, so spaces around the configured printed-file name are dropped.
				strFicheroDocumentoImpreso = Trim(CargaValor(strSeccionParam, strEntradaParam, "FicheroDocumentoImpreso", "Existencias"))
				intNumeroDePeriferico = CInt(CargaValor(strSeccionParam, strEntradaParam, "NumeroDePeriferico", "0"))
				intNumeroDeCopias = CInt(CargaValor(strSeccionParam, strEntradaParam, "NumeroDeCopias", "0"))
				' With the default "Existencias.dti" this is true and the format is "T".
				blnFormatoTicket = (strFicheroDocumento.ToUpper().EndsWith(".DTI"))
				If blnFormatoTicket Then
					strFormatoDocumento = "T"
				Else
					strFormatoDocumento = "I"
				End If
				blnImprimir = (CargaValor(strSeccionParam, strEntradaParam, "Imprimir", "0") = "1")
				blnVistaPreliminar = (CargaValor(strSeccionParam, strEntradaParam, "VistaPreliminar", "0") = "1")
				' Same suffix insertion as the other documents; a name without a dot is kept
				' as is.
				If InStr(strFicheroDocumento, ".") > 0 Then
					strFicheroDocumento = Mid(strFicheroDocumento, 1, InStr(strFicheroDocumento, ".") - 1) & _
					Parametros.General.Configuracion.strSufijoDoc & Mid(strFicheroDocumento, InStr(strFicheroDocumento, "."))
				End If

			End If
		End Sub
	End Class


	'---------------------------------------------------------------------------------------
	'---------------------------------------------------------------------------------------
	Public Class Factura
		'---------------------------------------------------------------------------------------
		'---------------------------------------------------------------------------------------
		Public Shared Instancia As Integer = 0
		Public Shared strFicheroDocumento As String
		Public Shared intNumeroDePeriferico As Integer
		Public Shared dttTPVPeriferico As DataTable
		Public Shared blnFormatoTicket As Boolean
		Public Shared strFormatoDocumento As String
		Public Shared intNumeroDeCopias As Integer
		Public Shared strFicheroDocumentoImpreso As String
		Public Shared blnGuardarInformesImpresos As Boolean
		Public Shared blnVistaPreliminar As Boolean
		''' <summary>
		''' True only when PreguntarImprimirEtiqueta is exactly "1".
		''' </summary>
		Public Shared blnPreguntarImprimirEtiqueta As Boolean
		Public Shared strListadoDocumento() As String
		'---------------------------------------------------------------------------------------
		Public Sub New()
			' Se cargan aqui los valores iniciales de las propiedades
			Dim strSeccionParam As String
			Dim strEntradaParam As String
			strSeccionParam = "Impresion"
			strEntradaParam = "Factura"
			If Instancia = 0 Then
				Instancia = 1
				' The default "Factura.rpt" does not end in .dti, so without a setting
				' blnFormatoTicket is false and the format is "I"; with "_2" as suffix the file
				' becomes "Factura_2.rpt".
				strListadoDocumento = Split(CargaValor(strSeccionParam, strEntradaParam, "FicheroDocumento", "Factura.rpt"), ";")
				strFicheroDocumento = Trim(strListadoDocumento(0))
				strFicheroDocumentoImpreso = Trim(CargaValor(strSeccionParam, strEntradaParam, "FicheroDocumentoImpreso", "Factura"))
				intNumeroDePeriferico = CInt(CargaValor(strSeccionParam, strEntradaParam, "NumeroDePeriferico", "0"))
				intNumeroDeCopias = CInt(CargaValor(strSeccionParam, strEntradaParam, "NumeroDeCopias", "0"))
				blnFormatoTicket = (strFicheroDocumento.ToUpper().EndsWith(".DTI"))
				If blnFormatoTicket Then
					strFormatoDocumento = "T"
				Else
					strFormatoDocumento = "I"
				End If
				' This class reads no Imprimir setting; its saving and preview flags are read as
				' in the others.
				blnGuardarInformesImpresos = (CargaValor(strSeccionParam, strEntradaParam, "GuardarInformesImpresos", "0") = "1")
				blnVistaPreliminar = (CargaValor(strSeccionParam, strEntradaParam, "VistaPreliminar", "0") = "1")
				blnPreguntarImprimirEtiqueta = (CargaValor(strSeccionParam, strEntradaParam, "PreguntarImprimirEtiqueta", "0") = "1")
				If InStr(strFicheroDocumento, ".") > 0 Then
					strFicheroDocumento = Mid(strFicheroDocumento, 1, InStr(strFicheroDocumento, ".") - 1) & _
						Parametros.General.Configuracion.strSufijoDoc & Mid(strFicheroDocumento, InStr(strFicheroDocumento, "."))
				End If
			End If
		End Sub
		'---------------------------------------------------------------------------------------

	End Class

	'---------------------------------------------------------------------------------------
	'---------------------------------------------------------------------------------------
	Public Class General
		'---------------------------------------------------------------------------------------
		'---------------------------------------------------------------------------------------
		Public Shared strDirectorioInformesImpresos As String
		''' <summary>
		''' Has no initializer, but an Integer field starts at 0, so the guard below behaves as in
		''' the other classes.
		''' </summary>
		Public Shared Instancia As Integer
		'---------------------------------------------------------------------------------------
		Public Sub New()
			' Only the first construction reads the folder; later instances leave it unchanged.
			If Instancia = 0 Then
				Instancia = 1
				' The folder of the printed documents kept as .rpt (and searched when one is viewed
				' again); by default the program's data folder, which the start creates.
				strDirectorioInformesImpresos = CargaValor("Impresion", "General", "DirectorioInformesImpresos", Aplicacion.strDirectorioDatos)
			End If
		End Sub
		'---------------------------------------------------------------------------------------

	End Class

	'---------------------------------------------------------------------------------------
	'---------------------------------------------------------------------------------------
	Public Class InicioDeDia
		'---------------------------------------------------------------------------------------
		'---------------------------------------------------------------------------------------
		Public Shared Instancia As Integer = 0
		Public Shared strFicheroDocumento As String
		Public Shared intNumeroDePeriferico As Integer
		Public Shared dttTPVPeriferico As DataTable
		Public Shared blnFormatoTicket As Boolean
		Public Shared intNumeroDeCopias As Integer
		Public Shared blnImprimir As Boolean
		Public Shared strFicheroDocumentoImpreso As String
		Public Shared blnGuardarInformesImpresos As Boolean
		Public Shared strFormatoDocumento As String
		Public Shared blnVistaPreliminar As Boolean
		Public Shared strListadoDocumento() As String
		'---------------------------------------------------------------------------------------
		Public Sub New()
			' Se cargan aqui los valores iniciales de las propiedades
			Dim strSeccionParam As String
			Dim strEntradaParam As String
			strSeccionParam = "Impresion"
			strEntradaParam = "InicioDeDia"
			If Instancia = 0 Then
				Instancia = 1
				' The default "InicioDia.dti" makes this a ticket document with format "T".
				strListadoDocumento = Split(CargaValor(strSeccionParam, strEntradaParam, "FicheroDocumento", "InicioDia.dti"), ";")
				strFicheroDocumento = Trim(strListadoDocumento(0))
				' Trimmed, so spaces around the configured printed-file name are dropped.
				strFicheroDocumentoImpreso = Trim(CargaValor(strSeccionParam, strEntradaParam, "FicheroDocumentoImpreso", "InicioDia"))
				intNumeroDePeriferico = CInt(CargaValor(strSeccionParam, strEntradaParam, "NumeroDePeriferico", "0"))
				intNumeroDeCopias = CInt(CargaValor(strSeccionParam, strEntradaParam, "NumeroDeCopias", "0"))
				blnVistaPreliminar = (CargaValor(strSeccionParam, strEntradaParam, "VistaPreliminar", "0") = "1")
				blnFormatoTicket = (strFicheroDocumento.ToUpper().EndsWith(".DTI"))
				If blnFormatoTicket Then
					strFormatoDocumento = "T"
				Else
					strFormatoDocumento = "I"
				End If
				blnImprimir = (CargaValor(strSeccionParam, strEntradaParam, "Imprimir", "0") = "1")
				blnGuardarInformesImpresos = (CargaValor(strSeccionParam, strEntradaParam, "GuardarInformesImpresos", "0") = "1")
				' Same suffix insertion as the other documents; a name without a dot is kept
				' as is.
				If InStr(strFicheroDocumento, ".") > 0 Then
					strFicheroDocumento = Mid(strFicheroDocumento, 1, InStr(strFicheroDocumento, ".") - 1) & _
					Parametros.General.Configuracion.strSufijoDoc & Mid(strFicheroDocumento, InStr(strFicheroDocumento, "."))
				End If
			End If
		End Sub
		'---------------------------------------------------------------------------------------

	End Class

	'---------------------------------------------------------------------------------------
	'---------------------------------------------------------------------------------------
	Public Class Inventario
		'---------------------------------------------------------------------------------------
		'---------------------------------------------------------------------------------------
		Public Shared Instancia As Integer = 0
		Public Shared strFicheroDocumento As String
		Public Shared intNumeroDePeriferico As Integer
		Public Shared blnFormatoTicket As Boolean
		Public Shared intNumeroDeCopias As Integer
		Public Shared blnImprimir As Boolean
		Public Shared blnVistaPreliminar As Boolean
		Public Shared strFormatoDocumento As String
		Public Shared strListadoDocumento() As String
		Public Shared dttTPVPeriferico As DataTable
		'---------------------------------------------------------------------------------------
		Public Sub New()
			' Se cargan aqui los valores iniciales de las propiedades
			Dim strSeccionParam As String
			Dim strEntradaParam As String
			strSeccionParam = "Impresion"
			strEntradaParam = "Inventario"
			If Instancia = 0 Then
				Instancia = 1
				' The default "Inventario.dti" makes this a ticket document; no printed-file name
				' or saving flag is read for this class.
				strListadoDocumento = Split(CargaValor(strSeccionParam, strEntradaParam, "FicheroDocumento", "Inventario.dti"), ";")
				strFicheroDocumento = Trim(strListadoDocumento(0))
				intNumeroDePeriferico = CInt(CargaValor(strSeccionParam, strEntradaParam, "NumeroDePeriferico", "0"))
				intNumeroDeCopias = CInt(CargaValor(strSeccionParam, strEntradaParam, "NumeroDeCopias", "0"))
				blnFormatoTicket = (strFicheroDocumento.ToUpper().EndsWith(".DTI"))
				If blnFormatoTicket Then
					strFormatoDocumento = "T"
				Else
					strFormatoDocumento = "I"
				End If
				blnImprimir = (CargaValor(strSeccionParam, strEntradaParam, "Imprimir", "0") = "1")
				blnVistaPreliminar = (CargaValor(strSeccionParam, strEntradaParam, "VistaPreliminar", "0") = "1")
				If InStr(strFicheroDocumento, ".") > 0 Then
					strFicheroDocumento = Mid(strFicheroDocumento, 1, InStr(strFicheroDocumento, ".") - 1) & _
					Parametros.General.Configuracion.strSufijoDoc & Mid(strFicheroDocumento, InStr(strFicheroDocumento, "."))
				End If

			End If
		End Sub
		'---------------------------------------------------------------------------------------

	End Class

	'---------------------------------------------------------------------------------------
	'---------------------------------------------------------------------------------------
	Public Class Mensajes
		'---------------------------------------------------------------------------------------
		'---------------------------------------------------------------------------------------
		Public Shared Instancia As Integer = 0
		''' <summary>
		''' Main message file; it alone decides blnFormatoTicket and strFormatoDocumento.
		''' </summary>
		Public Shared strFicheroDocumento As String
		''' <summary>
		''' Tariff message file, entry 0 of strListadoDocumentoTarifa, trimmed and given the suffix
		''' like the main file.
		''' </summary>
		Public Shared strFicheroDocumentoTarifa As String
		''' <summary>
		''' Promotion message file, entry 0 of strListadoDocumentoPromo, trimmed and given the
		''' suffix like the main file.
		''' </summary>
		Public Shared strFicheroDocumentoPromo As String
		Public Shared intNumeroDePeriferico As Integer
		Public Shared dttTPVPeriferico As DataTable
		Public Shared blnFormatoTicket As Boolean
		Public Shared strFormatoDocumento As String
		Public Shared intNumeroDeCopias As Integer
		Public Shared strFicheroDocumentoImpreso As String
		Public Shared blnGuardarInformesImpresos As Boolean
		Public Shared blnVistaPreliminar As Boolean
		Public Shared strListadoDocumento() As String
		Public Shared strListadoDocumentoTarifa() As String
		Public Shared strListadoDocumentoPromo() As String
		'---------------------------------------------------------------------------------------
		Public Sub New()
			' Se cargan aqui los valores iniciales de las propiedades
			Dim strSeccionParam As String
			Dim strEntradaParam As String
			strSeccionParam = "Impresion"
			strEntradaParam = "Mensajes"
			If Instancia = 0 Then
				Instancia = 1
				strListadoDocumento = Split(CargaValor(strSeccionParam, strEntradaParam, "FicheroDocumento", "Mensaje.dti"), ";")
				strListadoDocumentoTarifa = Split(CargaValor(strSeccionParam, strEntradaParam, "FicheroDocumentoTarifa", "MensajeTarifa.dti"), ";")
				strListadoDocumentoPromo = Split(CargaValor(strSeccionParam, strEntradaParam, "FicheroDocumentoPromo", "MensajePromo.dti"), ";")
				' Each of the three lists keeps all of its entries, while only entry 0 of each
				' becomes a file name.
				strFicheroDocumento = Trim(strListadoDocumento(0))
				strFicheroDocumentoTarifa = Trim(strListadoDocumentoTarifa(0))
				strFicheroDocumentoPromo = Trim(strListadoDocumentoPromo(0))

				strFicheroDocumentoImpreso = Trim(CargaValor(strSeccionParam, strEntradaParam, "FicheroDocumentoImpreso", "Mensaje"))
				intNumeroDePeriferico = CInt(CargaValor(strSeccionParam, strEntradaParam, "NumeroDePeriferico", "0"))
				intNumeroDeCopias = CInt(CargaValor(strSeccionParam, strEntradaParam, "NumeroDeCopias", "0"))
				' Only the main file is tested, so a tariff or promotion file with another
				' extension does not change the shared format.
				blnFormatoTicket = (strFicheroDocumento.ToUpper().EndsWith(".DTI"))
				If blnFormatoTicket Then
					strFormatoDocumento = "T"
				Else
					strFormatoDocumento = "I"
				End If
				blnGuardarInformesImpresos = (CargaValor(strSeccionParam, strEntradaParam, "GuardarInformesImpresos", "0") = "1")
				blnVistaPreliminar = (CargaValor(strSeccionParam, strEntradaParam, "VistaPreliminar", "0") = "1")

				' Same insertion as in the other classes; a name without a dot, or an empty one,
				' keeps its value.
				If InStr(strFicheroDocumento, ".") > 0 Then
					strFicheroDocumento = Mid(strFicheroDocumento, 1, InStr(strFicheroDocumento, ".") - 1) & _
					Parametros.General.Configuracion.strSufijoDoc & Mid(strFicheroDocumento, InStr(strFicheroDocumento, "."))
				End If

				' Tariff and promotion files get the same suffix insertion as the main file.
				If InStr(strFicheroDocumentoTarifa, ".") > 0 Then
					strFicheroDocumentoTarifa = Mid(strFicheroDocumentoTarifa, 1, InStr(strFicheroDocumentoTarifa, ".") - 1) & _
					Parametros.General.Configuracion.strSufijoDoc & Mid(strFicheroDocumentoTarifa, InStr(strFicheroDocumentoTarifa, "."))
				End If

				If InStr(strFicheroDocumentoPromo, ".") > 0 Then
					strFicheroDocumentoPromo = Mid(strFicheroDocumentoPromo, 1, InStr(strFicheroDocumentoPromo, ".") - 1) & _
					Parametros.General.Configuracion.strSufijoDoc & Mid(strFicheroDocumentoPromo, InStr(strFicheroDocumentoPromo, "."))
				End If

			End If
		End Sub
		'---------------------------------------------------------------------------------------

	End Class

	'---------------------------------------------------------------------------------------
	'---------------------------------------------------------------------------------------
	'---------------------------------------------------------------------------------------
	'---------------------------------------------------------------------------------------

End Namespace
