' Builds barcode text for weight and price labels, and prints one detail document per unit of each
' line of a customer order. The two barcode functions read the same Parametros.Impresion.Etiquetas
' settings, each with its own prefix, digit count and decimal count. ImprimirPedidoDetalle loads
' the order header, customer and lines from the web service or the local database. For every unit
' it builds a new DataSet holding that single line, writes it to XML, and passes it to a ticket or
' report layout for printing or preview.
Imports System.Drawing.Printing
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports CrystalDecisions.Windows.Forms
Imports System.Math
Imports System.Web
Imports System.Data.SqlClient
Imports CynoRex.TPV.Net.Venta
Imports System.Environment
Imports System.Windows.Forms.Form
Imports System.Xml
Imports DevExpress
Imports DevExpress.XtraEditors
Namespace Helpers.DAL
Partial Public Class Rutinas


#Region "   Generar Caracteres de Barra de Etiquetas "

	''' <summary>
	''' Returns an empty string when barcode generation is off. If generation is on but the weight
	''' prefix is empty, it also returns an empty string. Otherwise the result is prefix + article
	''' part + value part, cut to 12 characters. Example with prefix "21", 5 article digits, 3
	''' decimals, article code "123" and value 1.25: "21" + "00123" + "01250" gives "210012301250".
	''' </summary>
	Public Shared Function GenerarCodigoBarrasEtiquetasCantidad(ByVal dblValor As Double, ByVal dttArticulo As DataTable) As String
		Dim s As String = ""
		Dim v As String = ""

		If Parametros.Impresion.Etiquetas.blnGeneracionCodigoBarras Then
			If Parametros.Impresion.Etiquetas.strCBPrefijoPeso.Length > 0 Then

				s = Parametros.Impresion.Etiquetas.strCBPrefijoPeso 'CodigoBarras de 13 digitos 2 digitos prefijo + 5 del Codigo Articulo + 5 del valor

				' The habilitated EAN13 is used only when the option is on and the column is not
				' null; otherwise the article code is used. Either way Mid keeps the leftmost
				' digits and PadLeft fills short codes with zeros.
				If Parametros.Impresion.Etiquetas.blnCodigoDeBarrasUsarCBHabDelArt AndAlso dttArticulo.Rows(0)("CodigoBarras_ean13") IsNot DBNull.Value Then
					s &= Mid(dttArticulo.Rows(0)("CodigoBarras_ean13"), 1, Parametros.Impresion.Etiquetas.intCBCodigoArticuloPeso).PadLeft(Parametros.Impresion.Etiquetas.intCBCodigoArticuloPeso, "0")
				Else
					s &= Mid(dttArticulo.Rows(0)("CodigoDeArticulo"), 1, Parametros.Impresion.Etiquetas.intCBCodigoArticuloPeso).PadLeft(Parametros.Impresion.Etiquetas.intCBCodigoArticuloPeso, "0")
				End If
				' Scales the value to an integer count of the smallest unit, then converts the
				' Double to text.
				v = dblValor * (10 ^ Parametros.Impresion.Etiquetas.intCBDecimalesPeso)
				' Text after a comma is the fractional part when the culture writes decimals with
				' a comma. Dropping it truncates the value rather than rounding it, so 1234,5
				' becomes 1234.
				If InStr(v, ",") > 0 Then
					v = Mid(v, 1, InStr(v, ",") - 1)
				End If
				' The value gets whatever the prefix and article part leave of 12 characters.
				' PadLeft never shortens a string, so a value with too many digits is cut from the
				' right by the final Mid.
				v = v.PadLeft(12 - (Parametros.Impresion.Etiquetas.strCBPrefijoPeso.Length + Parametros.Impresion.Etiquetas.intCBCodigoArticuloPeso), "0")
				s &= v
			End If
			s = Mid(s, 1, 12)
		End If
		Return s
	End Function

	''' <summary>
	''' Same construction as the quantity variant. It uses the price prefix, price article-digit
	''' count and price decimal count instead, so the two label types can be laid out independently.
	''' </summary>
	Public Shared Function GenerarCodigoBarrasEtiquetasImporte(ByVal dblValor As Double, ByVal dttArticulo As DataTable) As String
		Dim s As String = ""
		Dim v As String = ""

		If Parametros.Impresion.Etiquetas.blnGeneracionCodigoBarras Then
			If Parametros.Impresion.Etiquetas.strCBPrefijoPrecio.Length > 0 Then

				s = Parametros.Impresion.Etiquetas.strCBPrefijoPrecio 'CodigoBarras de 13 digitos 2 digitos prefijo + 5 del Codigo Articulo + 5 del valor

				If Parametros.Impresion.Etiquetas.blnCodigoDeBarrasUsarCBHabDelArt AndAlso
				  dttArticulo.Rows(0)("CodigoBarras_ean13") IsNot DBNull.Value Then
					s &= Mid(dttArticulo.Rows(0)("CodigoBarras_ean13"), 1, Parametros.Impresion.Etiquetas.intCBCodigoArticuloPrecio).PadLeft(
					  Parametros.Impresion.Etiquetas.intCBCodigoArticuloPrecio, "0")
				Else
					s &= Mid(dttArticulo.Rows(0)("CodigoDeArticulo"), 1, Parametros.Impresion.Etiquetas.intCBCodigoArticuloPrecio).PadLeft(
					  Parametros.Impresion.Etiquetas.intCBCodigoArticuloPrecio, "0")
				End If
				v = dblValor * (10 ^ Parametros.Impresion.Etiquetas.intCBDecimalesPrecio)
				If InStr(v, ",") > 0 Then
					v = Mid(v, 1, InStr(v, ",") - 1)
				End If
				v = v.PadLeft(12 - (Parametros.Impresion.Etiquetas.strCBPrefijoPrecio.Length + Parametros.Impresion.Etiquetas.intCBCodigoArticuloPrecio), "0")
				s &= v
			End If
			s = Mid(s, 1, 12)
		End If
		Return s
	End Function
#End Region

	Public Shared Sub ImprimirPedidoDetalle(ByVal lAño As Long, ByVal sSerie As String, ByVal lNumero As Long, Optional ByVal iTipoPedido As Integer = 0)

		' When confirmation is configured, answering No ends the routine before anything is
		' loaded.
		If Parametros.Impresion.PedidoClienteDetalle.blnPreguntarImprimir Then
			If XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "msg_ImprimirDetallePed", False),
						Aplicacion.CadenaTraducida("Generico", "msg_Imprimir", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
				Exit Sub
			End If
		End If

		Dim blnCargarPedidoWS As Boolean

		' The web service is used only when it is enabled and the shop row's online flag for this
		' order type is set. Any other order type is always read from the local database.
		blnCargarPedidoWS = (iTipoPedido = Constantes.TipoDePedido.PedidoClienteContado AndAlso Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0)("OnlinePedidosCliente"))) OrElse
			(iTipoPedido = Constantes.TipoDePedido.Encargo AndAlso Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0)("OnlineEncargos"))) OrElse
			(iTipoPedido = Constantes.TipoDePedido.PedidoProductoRestauracion AndAlso Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0)("OnlinePedidosClientePRT")))

		Dim lPedidoDs As DataSet
		Dim dttPedido As DataTable
		Dim dttCliente As DataTable
		Dim dttDetallePed As DataTable
		Dim i As Integer, iOrden As Integer = 1, j As Integer
		Dim strSQL As String

		'--- Cargar Datos ---
		If blnCargarPedidoWS Then

			dttPedido = Aplicacion.WS.CargarPedidoCliente(Aplicacion.iOfficeClienteID, lAño, sSerie, lNumero).Tables(0).Copy

		Else
			strSQL = "Año={0} AND Serie='{1}' AND Numero={2}"
			' Single quotes in the series are doubled because the series is placed inside a quoted
			' SQL literal.
			strSQL = String.Format(strSQL, lAño, Replace(sSerie, "'", "''"), lNumero)
			dttPedido = VGSQL.ExecuteSQL2DT("SELECT * FROM PedidosClientes WHERE " & strSQL & " ORDER BY Numero", False, True)
		End If

		dttCliente = VGSQL.ExecuteSQL2DT("SELECt * FROM Clientes WHERE CodigoDeCliente=" & dttPedido.Rows(0)("CodigoDeCliente"), False, True)

		strSQL = "Numero={0} AND Serie='{1}' AND Año={2}"
		strSQL = String.Format(strSQL, lNumero, Replace(sSerie, "'", "''"), lAño)

		If blnCargarPedidoWS Then
			' Lines from the web service are not sorted by NumLinea, unlike the local query. They
			' also get their times adjusted by AdjustDSTimeZone.
			dttDetallePed = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, "SELECT * FROM DetallePedidosCliente WHERE " & strSQL).Tables(0).Copy
			AdjustDSTimeZone(dttDetallePed)
		Else
			dttDetallePed = VGSQL.ExecuteSQL2DT("SELECT * FROM DetallePedidosCliente WHERE " & strSQL & " ORDER BY NumLinea", False, True)
		End If

		For i = 0 To dttDetallePed.Rows.Count - 1
			' Each line is printed once per unit of its rounded quantity. A quantity of 3 prints
			' three documents; a quantity that rounds to 0 or below prints none for that line.
			For j = 1 To Round(dttDetallePed.Rows(i)("Cantidad"))
				lPedidoDs = New DataSet("PedidoClientesDetallePC")
				lPedidoDs.Tables.Add(Tablas.Empresa())
				lPedidoDs.Tables.Add(Tablas.Tienda(0))
				lPedidoDs.Tables.Add(Tablas.Caja(0, 0))

				' The configured habitual customer is passed to Tablas.Cliente as -1 instead of
				' its real code.
				If Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("CodigoDeCliente") = dttCliente.Rows(0)("CodigoDeCliente") Then
					lPedidoDs.Tables.Add(Tablas.Cliente(-1))
				Else
					lPedidoDs.Tables.Add(Tablas.Cliente(CInt(dttCliente.Rows(0)("CodigoDeCliente"))))
				End If
				lPedidoDs.Tables.Add(Tablas.Vendedor(CInt(Venta.Vendedor.Rows(0)("Vendedor"))))
				lPedidoDs.Tables.Add(Tablas.Modista(dttPedido.Rows(0)("Modista")))

				strSQL = " AND Contador={0} "
				' The Contador filter restricts the detail table to the current line, so each
				' document carries exactly one line.
				strSQL = String.Format(strSQL, dttDetallePed.Rows(i)("Contador"))

				lPedidoDs.Tables.Add(Tablas.DetallePedidos(CInt(lAño), sSerie, lNumero, iTipoPedido, strSQL))
				lPedidoDs.Tables.Add(Tablas.PedidoCliente(CInt(lAño), sSerie, lNumero, iTipoPedido, lPedidoDs.Tables("DetallePedidosCliente")))

				' A missing table ends the whole routine, not just this copy, so no further lines
				' or units are printed.
				If lPedidoDs.Tables("Pedido") Is Nothing Then Exit Sub
				If lPedidoDs.Tables("DetallePedidosCliente") Is Nothing Then Exit Sub

				' TotalCantidad sums Cantidad over all lines of the order. It is formatted with
				' the invariant culture so the column expression always gets a point decimal
				' separator.
				lPedidoDs.Tables("Pedido").Columns.Add("TotalCantidad", GetType(Double), Convert.ToString(dttDetallePed.Compute("SUM(Cantidad)", ""), System.Globalization.CultureInfo.InvariantCulture))
				' Orden numbers the printed copies. It only advances after an active peripheral
				' handled a copy, so copies skipped while the peripheral is inactive reuse the
				' number.
				lPedidoDs.Tables("Pedido").Columns.Add("Orden", GetType(Integer), CStr(iOrden))
				Traducir(lPedidoDs)
				' The same XML file is overwritten on every copy and ends up holding the last one.
				lPedidoDs.WriteXml(Aplicacion.strDirectorioDatos & "PedidoClienteDetalle.xml", XmlWriteMode.WriteSchema)

				If Parametros.Impresion.PedidoClienteDetalle.blnFormatoTicket Then
					Dim lDocumentoTicket As DocumentoTicket
					Dim lVisorTicket As VisorTicket
					Dim ltickets As ArrayList

					'/// genera formato ticket ///
					lDocumentoTicket = New DocumentoTicket(Parametros.Impresion.PedidoClienteDetalle.strFicheroDocumento)
					lDocumentoTicket.Generar(lPedidoDs)
					ltickets = lDocumentoTicket.ArrayTicket

					' When the peripheral row is not active, the ticket is generated but neither
					' printed nor previewed.
					If CBool(Parametros.Impresion.PedidoClienteDetalle.dttTPVPeriferico.Rows(0)("Activo")) Then
						If Not Parametros.Impresion.PedidoClienteDetalle.blnVistaPreliminar Then  '///// Imprime ticket
							lDocumentoTicket.Imprimir(1, Parametros.Impresion.PedidoClienteDetalle.dttTPVPeriferico)
						Else
							'////////////// Carga pantalla de preview ///////////////
							lVisorTicket = New VisorTicket
							With lVisorTicket
								.EsTicket = False
								.Ticket = ltickets
								.pnbRecuperar.Visible = False
								.pnbRecuperarNeg.Visible = False
								.ShowDialog()
								.Dispose()
							End With
						End If
						iOrden += 1
					End If
				Else

					'/// genera formato documento ///
					Dim lDocumento As DocumentoInforme
					Dim lVisorInforme As VisorInforme
					lDocumento = New DocumentoInforme(Parametros.Impresion.PedidoClienteDetalle.strFicheroDocumento, DocumentoInforme.DataSourceType.DataSet,
																	 Parametros.Impresion.PedidoClienteDetalle.dttTPVPeriferico)

					' Report formulas are activated before Generar fills the report with the
					' DataSet.
					lDocumento.ActivarFormulasInforme()
					lDocumento.Generar(lPedidoDs)
					If CBool(Parametros.Impresion.PedidoClienteDetalle.dttTPVPeriferico.Rows(0)("Activo")) Then
						If Not Parametros.Impresion.PedidoClienteDetalle.blnVistaPreliminar Then
							lDocumento.Imprimir(1)   '//// Imprime Ticket
						Else
							'////////////// Carga pantalla de preview ///////////////
							lVisorInforme = New VisorInforme
							With lVisorInforme
								.Documento = lDocumento
								' The condition repeats the outer preview check, so it always
								' holds inside this branch.
								If Parametros.Impresion.PedidoClienteDetalle.blnVistaPreliminar Then .ShowDialog()
							End With
							lVisorInforme.Dispose()
						End If
						iOrden += 1
					End If
				End If
			Next
		Next

	End Sub

End Class
End Namespace
