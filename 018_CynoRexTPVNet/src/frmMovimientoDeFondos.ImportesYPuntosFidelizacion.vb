' Rebuilds the sale's payment lines from the grid, records loyalty-point movements for the sale's
' customer, and handles form layout on resize and first activation. CargaImportesPago clears
' Venta.ImportesDePago and refills it from the grid rows while summing dblImporteTotal.
' ComprobarPuntosFidelizacion works out the points for the sale. A positive total is written as
' one earning row; a negative total is spent against open point groups, earliest expiry first.
' Both paths may then warn when the accumulated points reach a set threshold. The points code
' shares dteFechaMovimiento and blnDesactivadosWS with the rest of the form, and the Activated
' handler uses blnCargando.
Option Explicit On
Imports DevExpress.XtraEditors
Imports CynoRex.TPV.Net.Metodos

Partial Public Class frmMovimientoDeFondos
	Inherits DevExpress.XtraEditors.XtraForm

	''' <summary>
	''' Resetting the total and clearing the table first means repeated calls rebuild the lines
	''' instead of adding to them. The total sums the origin-currency amount, not Importe.
	''' </summary>
	Private Sub CargaImportesPago()
		Dim drw As DataRow
		Dim strFormaPago As String
		Dim dblImporte As Double
		Dim dblImporteDivisa As Double
		Dim intContFilas As Integer

		dblImporteTotal = 0
		Venta.ImportesDePago.Rows.Clear()

		For intContFilas = 0 To GridView.DataRowCount - 1
			strFormaPago = GridView.GetRowCellValue(intContFilas, GridView.Columns("FormaDePago"))

			' Null cells count as 0. Both amounts are rounded to the company's DecimalesImporte,
			' so with 2 decimals 10.456 becomes 10.46.
			dblImporte = Math.Round(IIf(GridView.GetRowCellValue(intContFilas, "Importe") Is DBNull.Value, 0, GridView.GetRowCellValue(intContFilas, "Importe")), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))
			dblImporteDivisa = Math.Round(IIf(GridView.GetRowCellValue(intContFilas, "ImporteDivisaOrigen") Is DBNull.Value, 0, GridView.GetRowCellValue(intContFilas, "ImporteDivisaOrigen")), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))
			dblImporteTotal = dblImporteTotal + dblImporteDivisa
			' Only rows with a nonzero origin-currency amount become payment lines. A row whose
			' origin amount is 0 is dropped even if its Importe is not 0.
			If dblImporteDivisa <> 0 Then
				drw = Venta.ImportesDePago.NewRow
				drw("FormaDePago") = strFormaPago
				drw("DocumentoDePago") = GridView.GetRowCellValue(intContFilas, GridView.Columns("DocumentoDePago"))
				drw("Importe") = dblImporte
				drw("ImporteDivisaOrigen") = dblImporteDivisa
				drw("ImporteDivOrigenNuevo") = dblImporteDivisa

				Venta.ImportesDePago.Rows.Add(drw)
			End If
		Next
	End Sub

	''' <summary>
	''' Returns True only when the web-service read fails or an exception is caught. Every other
	''' path, including the early exit, returns False. Work is done only when point generation is
	''' enabled, the card feature is active, the customer is not the habitual customer, and the
	''' customer's card number is not empty.
	''' </summary>
	Private Function ComprobarPuntosFidelizacion() As Boolean
		Dim dttMovPuntos As DataTable
		Dim intPuntos As Integer
		Dim strSQLmov As String
		Dim strSerie As String
		Dim lngIdMovimiento As Long
		Dim strFechaCaducidad As String

		Dim strQuery As String

		If Parametros.Especiales.Fidelizacion.blnGenerarPuntosEnAlbaranCliente = False Then Exit Function

		If Parametros.LectorTarjetas.Fidelizacion.blnActivadaTarjetaFidelizacion Then
			If Venta.Cliente.Rows(0)("CodigoDeCliente") <> Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("CodigoDeCliente") Then
				If Not Venta.Cliente.Rows(0)("TarjetaFidelizacion") Is DBNull.Value Then
					If Venta.Cliente.Rows(0)("TarjetaFidelizacion").Length > 0 Then
						intPuntos = Aplicacion.Venta.CalculoPuntosVenta()
						dttMovPuntos = Nothing
						dteFechaMovimiento = ObtenerFecha(True)
						strFechaCaducidad = ""
						Try
							' A null multiplier counts as 1. For example, 15 sale points with a
							' multiplier of 2 give 30.
							intPuntos = intPuntos * IIf(Venta.Cliente.Rows(0)("MultiplicadorPuntos") Is DBNull.Value, 1, Venta.Cliente.Rows(0)("MultiplicadorPuntos"))

							' A negative total means points are being redeemed. The query sums the
							' unspent (Estado null) points per expiry date and keeps only groups
							' with a positive balance, ordered oldest first. For gift-cheque
							' customers, only movements of TipoDocumento 'X' count.
							If intPuntos < 0 Then
								strQuery = "SELECT SUM(Puntos) as Puntos,FechaCaducidad FROM MovimientosPuntos "
								strQuery = strQuery & " WHERE CodigoCliente=" & Venta.Cliente.Rows(0)("CodigoDeCliente") & " AND Estado is NULL"
								If Venta.Cliente.Rows(0)("GenerarChequeRegalo") Then
									strQuery = strQuery & " AND TipoDocumento='X'"
								End If
								strQuery = strQuery & " GROUP BY FechaCaducidad HAVING SUM(Puntos)>0 ORDER BY FechaCaducidad"
								' If the web-service read fails, blnDesactivadosWS is set, a
								' warning is shown, and the function returns True before any
								' movement is written.
								If blnUtilizarWS AndAlso dttTienda.Rows(0)("OnlineEnviarPuntos") Then
									Try
										blnDesactivadosWS = False
										dttMovPuntos = WS.Obtener(iOfficeClienteID, strQuery).Tables(0).Copy
										Helpers.DAL.Rutinas.AdjustDSTimeZone(dttMovPuntos)
									Catch ex As Exception
										blnDesactivadosWS = True
										XtraMessageBox.Show(Me, "PUNTOS " & CadenaTraducida("Generico", "msg_ErrorWS", False) & ex.Message, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
										Return True
									End Try
								Else
									dttMovPuntos = ExecuteSQL2DT(strQuery, False, True)
								End If
							End If
							' The series comes from the customer when customer series are enabled
							' and a Serie is present. Otherwise the store's invoice series is
							' used.
							If Parametros.General.Configuracion.blnAlbaranSerieCliente Then
								If dttCliente.Rows(0)("Serie") Is DBNull.Value Then
									strSerie = dttTienda.Rows(0)("SerieFacturas")
								Else
									strSerie = Venta.Cliente.Rows(0)("Serie")
								End If
							Else
								strSerie = dttTienda.Rows(0)("SerieFacturas")
							End If
							' An expiry date is set only when expiry months are configured and the
							' web service is not in use; otherwise NULL is stored. Dates go into
							' CONVERT with style 103 (dd/mm/yyyy). Amounts have the local decimal
							' separator swapped for '.' so they form valid SQL literals.
							If intPuntos > 0 Then
								If Parametros.General.Configuracion.iMesesCaducidadPuntos > 0 AndAlso blnUtilizarWS = False Then
									strFechaCaducidad = DateAdd(DateInterval.Month, Parametros.General.Configuracion.iMesesCaducidadPuntos, dteFechaMovimiento)
								End If
								strSQLmov = "INSERT INTO MovimientosPuntos (CodigoCliente,NumeroTarjeta,Puntos,TipoDocumento,NumeroDocumento, Serie,FechaEntrada,"
								strSQLmov = strSQLmov & " FechaCaducidad, ImportePuntos,ImporteVenta, Vendedor,NumeroDeTienda,NumeroDeCaja)"
								strSQLmov = strSQLmov & " VALUES (" & Venta.Cliente.Rows(0)("CodigoDeCliente") & ",'" & Replace(Venta.Cliente.Rows(0)("TarjetaFidelizacion"), "'", "''") & "'," & intPuntos & ",'"
								strSQLmov = strSQLmov & Venta.Cabecera.Rows(0)("TipoDeDocumento") & "'," & Venta.Cabecera.Rows(0)("NumeroDeDocumento") & ",'" & Replace(strSerie, "'", "''") & "',CONVERT(Datetime,'" & dteFechaMovimiento & "',103),"
								If strFechaCaducidad = "" Then
									strSQLmov = strSQLmov & "null,"
								Else
									strSQLmov = strSQLmov & "CONVERT(Datetime,'" & strFechaCaducidad & "',103),"
								End If
								strSQLmov = strSQLmov & Replace(Helpers.DAL.Rutinas.ImporteSegunPuntos(intPuntos), sSeparadorDecimales, ".") & ","
								strSQLmov = strSQLmov & Replace(Venta.ImporteTotalVenta, sSeparadorDecimales, ".") & "," & Venta.Vendedor.Rows(0)("Vendedor") & "," & intNumeroDeTienda & "," & intNumeroDeCaja & ")"

								' On full SQL Server, the identity is read with scope_identity in
								' the same batch. On the compact engine, the insert and the
								' @@IDENTITY query run as two separate commands.
								If blnSQLCompac = False Then
									strSQLmov = strSQLmov & " ;SELECT scope_identity();"
									lngIdMovimiento = ExecuteSQLScalar(strSQLmov, True)
								Else
									ExecuteSQL(strSQLmov, False, True)
									strSQLmov = "SELECT @@IDENTITY"
									lngIdMovimiento = ExecuteSQLScalar(strSQLmov, True)
								End If
							End If

							' The group query runs only for redemptions, so earning or zero points
							' always end here. The function then shows the threshold warning if it
							' applies and returns False.
							If dttMovPuntos Is Nothing OrElse dttMovPuntos.Rows.Count = 0 Then
								If Parametros.Especiales.Fidelizacion.dblDtoAplicarPuntosSuperados > 0 Then
									If Parametros.Especiales.Fidelizacion.intTotalPuntosParaAviso > 0 AndAlso Parametros.Especiales.Fidelizacion.intTotalPuntosParaAviso <= Helpers.DAL.Rutinas.PuntosAcumuladosCliente(Venta.Cliente.Rows(0)("CodigoDeCliente"), True) Then
										XtraMessageBox.Show(Me, String.Format(CadenaTraducida("Generico", "msg_AvisoPuntos", False), Parametros.Especiales.Fidelizacion.dblDtoAplicarPuntosSuperados), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
									End If
								End If
								Return False
							End If

							' Redemption spends groups in expiry order. For example, redeeming 120
							' against groups of 50 and 100 writes -50 with the first expiry, then
							' -70 with the second. If the groups run out first, the loop stops and
							' the unmatched remainder is not written.
							If intPuntos < 0 Then
								Dim intFila As Integer
								Dim lngPuntos, lngPuntosConsumidos As Long

								intFila = 0
								lngPuntos = Math.Abs(intPuntos)
								While lngPuntos > 0
									If intFila = dttMovPuntos.Rows.Count Then Exit While
									If lngPuntos <= dttMovPuntos.Rows(intFila)("Puntos") Then
										lngPuntosConsumidos = lngPuntos
									Else
										lngPuntosConsumidos = dttMovPuntos.Rows(intFila)("Puntos")
									End If
									lngPuntos = lngPuntos - lngPuntosConsumidos

									strFechaCaducidad = ""
									' Each negative row carries its group's expiry date, but only
									' under the same conditions as for earning.
									If Parametros.General.Configuracion.iMesesCaducidadPuntos > 0 AndAlso blnUtilizarWS = False AndAlso dttMovPuntos.Rows(intFila)("FechaCaducidad") IsNot DBNull.Value Then
										strFechaCaducidad = dttMovPuntos.Rows(intFila)("FechaCaducidad")
									End If
									strSQLmov = "INSERT INTO MovimientosPuntos (CodigoCliente,NumeroTarjeta,Puntos,TipoDocumento,NumeroDocumento, Serie,FechaEntrada,"
									strSQLmov = strSQLmov & " FechaCaducidad, ImportePuntos,ImporteVenta, Vendedor,NumeroDeTienda,NumeroDeCaja)"
									strSQLmov = strSQLmov & " VALUES (" & Venta.Cliente.Rows(0)("CodigoDeCliente") & ",'" & Replace(Venta.Cliente.Rows(0)("TarjetaFidelizacion"), "'", "''") & "'," & lngPuntosConsumidos * -1 & ",'"
									strSQLmov = strSQLmov & Venta.Cabecera.Rows(0)("TipoDeDocumento") & "'," & Venta.Cabecera.Rows(0)("NumeroDeDocumento") & ",'" & Replace(strSerie, "'", "''") & "',CONVERT(Datetime,'" & dteFechaMovimiento & "',103),"
									If strFechaCaducidad = "" Then
										strSQLmov = strSQLmov & "null,"
									Else
										strSQLmov = strSQLmov & "CONVERT(Datetime,'" & strFechaCaducidad & "',103),"
									End If
									strSQLmov = strSQLmov & Replace(Helpers.DAL.Rutinas.ImporteSegunPuntos(lngPuntosConsumidos * -1), sSeparadorDecimales, ".") & ","
									strSQLmov = strSQLmov & Replace(Venta.ImporteTotalVenta, sSeparadorDecimales, ".") & "," & Venta.Vendedor.Rows(0)("Vendedor") & "," & intNumeroDeTienda & "," & intNumeroDeCaja & ")"
									intFila = intFila + 1

									If blnSQLCompac = False Then
										strSQLmov = strSQLmov & " ;SELECT scope_identity();"
										lngIdMovimiento = ExecuteSQLScalar(strSQLmov, True)
									Else
										ExecuteSQL(strSQLmov, False, True)
										strSQLmov = "SELECT @@IDENTITY"
										lngIdMovimiento = ExecuteSQLScalar(strSQLmov, True)
									End If
								End While
							End If

							' This point is reached only after a redemption, so the threshold
							' check runs on the balance after spending.
							If Parametros.Especiales.Fidelizacion.dblDtoAplicarPuntosSuperados > 0 Then
								If Parametros.Especiales.Fidelizacion.intTotalPuntosParaAviso > 0 AndAlso Parametros.Especiales.Fidelizacion.intTotalPuntosParaAviso <= Helpers.DAL.Rutinas.PuntosAcumuladosCliente(Venta.Cliente.Rows(0)("CodigoDeCliente"), True) Then
									XtraMessageBox.Show(Me, String.Format(CadenaTraducida("Generico", "msg_AvisoPuntos", False), Parametros.Especiales.Fidelizacion.dblDtoAplicarPuntosSuperados), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
								End If
							End If
						Catch ex As Exception
							' Any failure is logged as informational and returns True. Inserts
							' already executed are not undone.
							ErrorHandler(ex, SeveridadError.Informacion)
							Return True
						End Try
					End If
				End If
			End If
		End If
	End Function

	''' <summary>
	''' The grid takes half the width, and the bar takes a third of the width minus 40. The buttons
	''' get what remains after the keypad and grid, so the keypad width must be set before
	''' BtCliente. At width 1240: grid 620, bar 400, concept 133, description 390, keypad 395,
	''' buttons 185.
	''' </summary>
	Private Sub frmMovimientoDeFondos_Resize(sender As Object, e As EventArgs) Handles Me.Resize
		Grid.Width = Int(Me.Width / 2)
		pnlImporte.Width = Grid.Width
		BarraMovimientoFondos1.Left = Grid.Width + Grid.Left + 5
		BarraMovimientoFondos1.Width = Int((Me.Width - 40) / 6 * 2)
		txtIdConcepto.Left = BarraMovimientoFondos1.Left
		txtIdConcepto.Width = Int(BarraMovimientoFondos1.Width / 3)
		lblDescripcion.Left = txtIdConcepto.Left
		lblDescripcion.Width = txtIdConcepto.Width * 2
		txtDescripcion.Left = BarraMovimientoFondos1.Left
		txtDescripcion.Width = BarraMovimientoFondos1.Width - 10
		TecladoCobros1.Left = txtDescripcion.Left
		TecladoCobros1.Width = txtDescripcion.Width + 5
		BtCliente.Width = Int(Me.Width - TecladoCobros1.Width - Grid.Width - 40)
		BtCliente.Left = BarraMovimientoFondos1.Left + BarraMovimientoFondos1.Width + 5
		BtRecibos.Width = BtCliente.Width
		BtRecibos.Left = BtCliente.Left
		BtSerie.Width = BtCliente.Width
		BtSerie.Left = BtCliente.Left
		BtCancelar.Width = BtCliente.Width
		BtAceptar.Width = BtCliente.Width
		PnlBotones.Width = BtCliente.Width + 10
		PnlBotones.Left = BtCliente.Left - 4
		' These labels stay right-aligned within the amount panel as it resizes.
		lbIImportes.Left = pnlImporte.Width - lbIImportes.Width
		lbITot.Left = pnlImporte.Width - lbITot.Width
	End Sub

	''' <summary>
	''' Activated fires every time the form regains focus. The blnCargando flag limits the saved
	''' grid layout to being restored once, on the first activation after loading.
	''' </summary>
	Private Sub frmMovimientoDeFondos_Activated(sender As Object, e As EventArgs) Handles Me.Activated
		If blnCargando Then
			RecuperaGridLayout(strSeccionLayout, GridView)

			blnCargando = False
		End If
	End Sub

End Class
