' Fills and edits the grid of labels to print. In keyboard mode a code typed into the grid goes
' through GCabecera_ValidatingEditor; on a touch screen a click on the grid opens a pop-up
' keyboard through GridListado_Click. Both paths resolve the code to an article the same way:
' first the barcode table, then the article's EAN13 column, then the article code itself. A match
' adds a line through InsertaLinea with type "A". CargarEntradas, CargarPreciosCambiados and
' CargarEnOferta add lines in bulk with types "E", "P" and "O", and then recompute the footer
' totals from dttEtiquetas. ActualizarPrecios and ActualizarNumImpresiones rewrite columns on
' every row of dttEtiquetas.
Partial Public Class frmEtiquetasImprimir
    Inherits DevExpress.XtraEditors.XtraForm


#Region "Funciones Ayudantes"

    ''' <summary>
    ''' Stops the article code cell from opening its editor when the focused row already holds a
    ''' code and a Posicion greater than zero, so a loaded line keeps its article. A row with no
    ''' code, or with a null or zero Posicion, can still be edited. The column is matched by its
    ''' Name "CCodigoDeArticulo", while the values are read through the column whose field is
    ''' "CodigoDeArticulo".
    ''' </summary>
    Private Sub GCabecera_ShowingEditor(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles GCabecera.ShowingEditor

        If GCabecera.FocusedColumn.Name = "CCodigoDeArticulo" Then
            If GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, GCabecera.Columns("CodigoDeArticulo")) IsNot Nothing AndAlso GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, GCabecera.Columns("CodigoDeArticulo")) IsNot DBNull.Value Then
                If GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, GCabecera.Columns("Posicion")) IsNot DBNull.Value AndAlso GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, GCabecera.Columns("Posicion")) > 0 Then
                    e.Cancel = True
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Works only when the touch-screen mode is off; in touch mode, entry goes through
    ''' GridListado_Click. The focused column's field name picks one of two cases. An article code
    ''' is resolved and added as a new line. A print count must be a positive number on an existing
    ''' line.
    ''' </summary>
    Private Sub GCabecera_ValidatingEditor(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.BaseContainerValidateEditorEventArgs) Handles GCabecera.ValidatingEditor

        Dim dttRes As DataTable
        Dim intID As Integer
        Dim sSQL, strCodigoDeBarras As String
        Dim dttCodigoBarras As DataTable
        If Not Parametros.General.Configuracion.blnPantallaTactil Then
            ' Skips the two special row handles Integer.MinValue and -999997. intID keeps the
            ' focused handle for the Impresiones case.
            If GCabecera.FocusedRowHandle <> Integer.MinValue AndAlso GCabecera.FocusedRowHandle <> -999997 Then
                intID = GCabecera.FocusedRowHandle
                ' DBNull is turned into Nothing so both count as empty. An empty entry then skips
                ' all the checks below and is accepted as it is.
                If e.Value Is DBNull.Value Then e.Value = Nothing
                If Not e.Value Is Nothing Then
                    Try
                        Select Case GCabecera.FocusedColumn.FieldName
                            Case "CodigoDeArticulo" 'necesario por si hay enlaces en la rejilla que modifiquen el dataset subyacente y se coma los cambios del usuario
                                If e.Value Is Nothing Then e.Value = ""
                                ' A different, non-null code already in the cell replaces the
                                ' typed one. For example, if the cell holds "100" and "200" is
                                ' typed, the lookup below runs with "100".
                                If GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "CodigoDeArticulo") IsNot DBNull.Value AndAlso (GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "CodigoDeArticulo") <> e.Value And Not GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "CodigoDeArticulo") Is Nothing) Then 'este ultimo para que funcione en grid con updatelocked, a nivel de celda, pero en cualquier caso mejor hay q hacer el updatelocked a nivel de grid, y por leftborder
                                    e.Value = GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "CodigoDeArticulo")
                                End If
                                ' Single quotes are stripped here, not doubled, before the text
                                ' goes into the barcode queries.
                                strCodigoDeBarras = Replace(e.Value, "'", "")
                                If strCodigoDeBarras IsNot Nothing AndAlso strCodigoDeBarras.Length > 0 Then
                                    ' Barcode lookup chain. For example, take "8412345678905" with
                                    ' no match in CodigosDeBarras. When blnCBIgnorarDigitoControl
                                    ' is set, it retries "841234567890". It then matches
                                    ' CodigoBarras_ean13 in Articulos. The last fallback tries
                                    ' again without the final character.
                                    If Parametros.General.Configuracion.blnAccesoPorCodigoDeBarras Then
                                        dttCodigoBarras = VGSQL.ExecuteSQL2DT("SELECT * FROM CodigosDeBarras WHERE CodigoBarras='" & strCodigoDeBarras & "'", False, True)
                                        If dttCodigoBarras Is Nothing OrElse dttCodigoBarras.Rows.Count = 0 Then
                                            If Parametros.General.Configuracion.blnCBIgnorarDigitoControl AndAlso strCodigoDeBarras.Length > 1 Then
                                                dttCodigoBarras = VGSQL.ExecuteSQL2DT("SELECT * FROM CodigosDeBarras WHERE CodigoBarras='" & Mid(strCodigoDeBarras, 1, strCodigoDeBarras.Length - 1) & "'", False, True)
                                            End If
                                        End If
                                        If dttCodigoBarras Is Nothing OrElse dttCodigoBarras.Rows.Count = 0 Then
                                            ' When intLongitudMaxCodigoBarras is positive, the
                                            ' EAN13 value is cut to min(max, length) characters.
                                            ' With a max of 12, the 13-digit example above is
                                            ' matched on its first 12 digits. When the max is zero
                                            ' or negative, the whole text is used.
                                            sSQL = "CodigoBarras_ean13='" & IIf(Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras > 0, strCodigoDeBarras.Substring(0, IIf(Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras > strCodigoDeBarras.Length, strCodigoDeBarras.Length, Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras)), strCodigoDeBarras) & "'"
                                            dttRes = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE " & sSQL, False, True)
                                            If Not dttRes Is Nothing AndAlso dttRes.Rows.Count > 0 Then
                                                strCodigoDeBarras = dttRes.Rows(0)("CodigoDeArticulo")
                                            Else 'si sigue sin encontrarlo, pudiera estar con dígito de control, y entonces sí probamos
                                                If Parametros.General.Configuracion.blnCBIgnorarDigitoControl AndAlso strCodigoDeBarras.Length > 1 Then
                                                    ' Same cut as above, but applied to the text without
                                                    ' its last character, so the length is capped at
                                                    ' length-1.
                                                    sSQL = "CodigoBarras_ean13='" & IIf(Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras > 0, strCodigoDeBarras.Substring(0, IIf(Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras > strCodigoDeBarras.Length - 1, strCodigoDeBarras.Length - 1, Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras)), Mid(strCodigoDeBarras, 1, strCodigoDeBarras.Length - 1)) & "'"
                                                    dttRes = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE " & sSQL, False, True)
                                                    If Not dttRes Is Nothing AndAlso dttRes.Rows.Count > 0 Then
                                                        strCodigoDeBarras = dttRes.Rows(0)("CodigoDeArticulo")
                                                    End If
                                                End If
                                            End If
                                        Else
                                            ' On a barcode hit, the article code comes from the
                                            ' first matching row.
                                            strCodigoDeBarras = dttCodigoBarras.Rows(0)("CodigoDeArticulo")
                                        End If
                                    End If
                                    ' Whatever text comes out of the chain must exist as a
                                    ' CodigoDeArticulo in Articulos. This is the original text
                                    ' when no lookup matched or barcode access is off. Quotes are
                                    ' doubled for this query.
                                    dttRes = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(strCodigoDeBarras, "'", "''") & "'", False, True)
                                    ' On failure the edit is marked invalid with the "article not
                                    ' found" text. The code is logged to the log directory only
                                    ' when something was typed. Then both the editor value and the
                                    ' focused cell are cleared.
                                    If dttRes Is Nothing OrElse dttRes.Rows.Count = 0 Then
                                        e.Valid = False
                                        e.ErrorText = (CadenaTraducida("frmVentas", "msg_ArticuloNoExiste", False) & ":" & e.Value)
                                        If e.Value <> "" Then ' escribiendo log de códigos de barras no encontrados (solo los que podrian venir de la lectora)
                                            CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now() & "   Artículo leido y no encuentra: " & strCodigoDeBarras)
                                        End If
                                        e.Value = Nothing 'si no lo encuentra, no permitimos y ponemos a vacío
                                        GCabecera.SetFocusedValue(e.Value) 'PONER VACÍO
                                    Else
                                        e.Valid = True
                                    End If
                                    ' On success, the editor takes the resolved article code. The
                                    ' grid's own pending row edit is cancelled, and InsertaLinea
                                    ' adds the line instead, so the typed cell is never committed
                                    ' as a row.
                                    If e.Valid Then
                                        If e.Value <> strCodigoDeBarras Then
                                            e.Value = strCodigoDeBarras
                                        End If
                                        GCabecera.CancelUpdateCurrentRow() 'para distinguir de "GCabecera.SetFocusedRowModified()"
                                        InsertaLinea("A", strCodigoDeBarras, "", 0)
                                    End If
                                End If
                            ' Print counts are accepted only on an existing line. On the insertion
                            ' row the value is rejected and the row edit is cancelled.
                            Case "Impresiones"
                                If Not EsLineaInsercion(intID) Then
                                    With GCabecera
                                        ' The count must be numeric and above zero; "0" or "abc"
                                        ' gets the msg_CantidadCero error. A valid count is passed
                                        ' to ActualizaLinea together with the row's Posicion.
                                        If IsNumeric(e.Value) AndAlso e.Value > 0 Then
                                            If e.Valid Then
                                                ActualizaLinea(GCabecera.GetRowCellValue(intID, "Posicion"), e.Value)
                                                e.Valid = True
                                            End If
                                        Else
                                            e.Valid = False
                                            e.ErrorText = CadenaTraducida("frmVentas", "msg_CantidadCero", False)
                                        End If
                                    End With
                                Else
                                    e.Valid = False
                                    GCabecera.CancelUpdateCurrentRow()
                                End If
                        End Select
                    Catch ex As Exception
                        ' Any exception in either case is reported through ErrorHandler with
                        ' Informacion severity and is not rethrown.
                        ErrorHandler(ex, Aplicacion.SeveridadError.Informacion)
                    End Try
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Acts only in touch-screen mode. It turns the screen mouse position into grid client
    ''' coordinates and hit-tests the GCabecera view. When double-click editing is not set, a click
    ''' on a cell calls EditaCelda. A click elsewhere on the grid, other than the empty area, row
    ''' indicator, column header or row preview, opens the pop-up keyboard to enter a code.
    ''' </summary>
    Private Sub GridListado_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridListado.Click

        Dim blnEditarEmergente As Boolean = False
        Dim pmbClick As System.Drawing.Point = System.Windows.Forms.Control.MousePosition
        Dim pmbT As New System.Drawing.Point(pmbClick.X, Windows.Forms.Control.MousePosition.Y)
        pmbT = Me.GridListado.PointToClient(pmbT)
        Dim vistaCabeceraInfo As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo = GCabecera.CalcHitInfo(pmbT)
        If Parametros.General.Configuracion.blnPantallaTactil Then
            'si no hay evento doble click del pantalla
            If Not Parametros.PantallaPrincipal.Grid.blnEdicionDobleClick Then
                If vistaCabeceraInfo.HitTest = DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitTest.RowCell Then
                    EditaCelda()
                Else
                    If Not vistaCabeceraInfo.HitTest = DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitTest.None And Not vistaCabeceraInfo.HitTest = DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitTest.RowIndicator And Not vistaCabeceraInfo.HitTest = DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitTest.Column And Not vistaCabeceraInfo.HitTest = DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitTest.RowPreview Then
                        blnEditarEmergente = True
                    End If
                End If
            End If
            If blnEditarEmergente Then
                ' The pop-up keyboard is placed using this form's top, left, width and height.
                Dim f As New frmTecladoEmergente("")
                With f
                    .PadreTop = Me.Top
                    .PadreHeight = Me.Height
                    .PadreWight = Me.Width
                    .HeightStatus = 0
                    .LeftVenta = Me.Left
                    .Text = CadenaTraducida("frmVentas", "msg_IntroducirCodigoDeArticulo", False)

                    ' The upper-case state carries over between openings through
                    ' Aplicacion.blnMostrarEnMayusculasTecladoAlfa, which is written back after
                    ' the dialog closes.
                    If Aplicacion.blnMostrarEnMayusculasTecladoAlfa Then
                        .enmEstadoTeclado = frmTecladoEmergente.TouchScreenKeyboardEstados.Mayusculas
                    End If

                    If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        ' Runs the same lookup chain as the validating editor: barcode, barcode
                        ' without its last character, EAN13 capped by intLongitudMaxCodigoBarras,
                        ' then EAN13 without its last character. Here quotes are doubled rather
                        ' than stripped at each step.
                        If .Buffer.Length > 0 Then
                            Dim dttRes As DataTable
                            Dim strCodigoDeBarras As String = .Buffer
                            If Parametros.General.Configuracion.blnAccesoPorCodigoDeBarras Then
                                Dim dttCodigoBarras As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM  CodigosDeBarras WHERE CodigoBarras='" & Replace(strCodigoDeBarras, "'", "''") & "'", False, True)
                                If dttCodigoBarras Is Nothing OrElse dttCodigoBarras.Rows.Count = 0 Then
                                    If Parametros.General.Configuracion.blnCBIgnorarDigitoControl AndAlso strCodigoDeBarras.Length > 1 Then
                                        dttCodigoBarras = VGSQL.ExecuteSQL2DT("SELECT * FROM   CodigosDeBarras WHERE  CodigoBarras='" & Replace(Mid(strCodigoDeBarras, 1, strCodigoDeBarras.Length - 1), "'", "''") & "'", False, True)
                                    End If
                                End If
                                If dttCodigoBarras Is Nothing OrElse dttCodigoBarras.Rows.Count = 0 Then
                                    Dim sSQL As String = "CodigoBarras_ean13='" & Replace(IIf(Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras > 0, strCodigoDeBarras.Substring(0, IIf(Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras > strCodigoDeBarras.Length, strCodigoDeBarras.Length, Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras)), strCodigoDeBarras), "'", "''") & "'"
                                    dttRes = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE " & sSQL, False, True)
                                    If Not dttRes Is Nothing AndAlso dttRes.Rows.Count > 0 Then
                                        strCodigoDeBarras = dttRes.Rows(0)("CodigoDeArticulo")
                                    Else
                                        If Parametros.General.Configuracion.blnCBIgnorarDigitoControl AndAlso strCodigoDeBarras.Length > 1 Then
                                            sSQL = "CodigoBarras_ean13='" & Replace(IIf(Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras > 0, strCodigoDeBarras.Substring(0, IIf(Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras > strCodigoDeBarras.Length - 1, strCodigoDeBarras.Length - 1, Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras)), Mid(strCodigoDeBarras, 1, strCodigoDeBarras.Length - 1)), "'", "''") & "'"
                                            dttRes = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE " & sSQL, False, True)
                                            If Not dttRes Is Nothing AndAlso dttRes.Rows.Count > 0 Then
                                                strCodigoDeBarras = dttRes.Rows(0)("CodigoDeArticulo")
                                            End If
                                        End If
                                    End If
                                Else
                                    strCodigoDeBarras = dttCodigoBarras.Rows(0)("CodigoDeArticulo")
                                End If
                            End If
                            ' Last check against Articulos. A match adds an "A" line with the code
                            ' from the database row. No match shows a warning with the text tried,
                            ' and nothing is added.
                            dttRes = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(strCodigoDeBarras, "'", "''") & "'", False, True)
                            If Not dttRes Is Nothing AndAlso dttRes.Rows.Count > 0 Then
                                InsertaLinea("A", dttRes.Rows(0)("CodigoDeArticulo"), "", 0)
                            Else
                                DevExpress.XtraEditors.XtraMessageBox.Show(CadenaTraducida("frmVentas", "msg_ArticuloNoExiste", False) & ":" & strCodigoDeBarras, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            End If
                        End If
                    End If
                    ' Saved whatever the dialog result was, so the next keyboard opens in the same
                    ' case.
                    Aplicacion.blnMostrarEnMayusculasTecladoAlfa = (.enmEstadoTeclado = frmTecladoEmergente.TouchScreenKeyboardEstados.Mayusculas)

                    ' A form shown with ShowDialog is not disposed when it closes, so it is
                    ' released here.
                    .Dispose()
                End With
            End If

        End If 'pantalla tactil
    End Sub

    ''' <summary>
    ''' Adds one "E" line for each incoming stock movement of this store dated on or after DTFechaE.
    ''' Only movements of type ET, or of type AP with ActivadoNumeroDetalle=1, are taken. Each line
    ''' gets its document number and quantity from the movement.
    ''' </summary>
    Private Sub CargarEntradas()
        Me.Cursor = Cursors.WaitCursor
        Dim dttRes As DataTable
        Dim intEtiquetas As Integer
        Dim sSQL As String
        sSQL = "SELECT CodigoDeArticulo,NumeroDocumento,Cantidad FROM MovimientosAlmacen "
        sSQL = sSQL & " WHERE (TipoDeMovimiento='ET' OR (TipoDeMovimiento='AP' AND ActivadoNumeroDetalle=1)) AND EntradaOSalida='E' AND Almacen=" & Aplicacion.intNumeroDeTienda
        ' The date is written as dd/MM/yyyy and read back with style 103, which uses the same
        ' order. The filter therefore does not depend on the server's date settings.
        sSQL = sSQL & " AND FechaMovimiento>=CONVERT(Datetime,'" & Format(Me.DTFechaE.EditValue, "dd/MM/yyyy") & "',103)"
        ' When the web service is on and the store's OnlineStocks flag is set, the query runs on
        ' the central server. Any exception there falls back to the local database.
        If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0)("OnlineStocks") Then 'si cogemos stocks productos de la central
            Try
                dttRes = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, sSQL).Tables(0).Copy
            Catch ex As Exception
                dttRes = VGSQL.ExecuteSQL2DT(sSQL, False, True)
            End Try
        Else
            dttRes = VGSQL.ExecuteSQL2DT(sSQL, False, True)
        End If
        For intEtiquetas = 0 To dttRes.Rows.Count - 1 Step 1
            InsertaLinea("E", dttRes.Rows(intEtiquetas)("CodigoDeArticulo"), dttRes.Rows(intEtiquetas)("NumeroDocumento"), dttRes.Rows(intEtiquetas)("Cantidad"))
        Next
        Me.GCabecera.BestFitColumns()
        ' The footers count all rows of dttEtiquetas, not only the ones just added. Impresiones is
        ' summed over rows with a positive count only.
        Me.GCabecera.Columns("CodigoDeArticulo").SummaryItem.DisplayFormat = CadenaTraducida("Diseño", "Lineas", False) & ": " & dttEtiquetas.Rows.Count
        Me.GCabecera.Columns("Impresiones").SummaryItem.DisplayFormat = CadenaTraducida("Generico", "Etiquetas", False) & ": " & dttEtiquetas.Compute("SUM(Impresiones)", "Impresiones>0")
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Adds a "P" line for each article in the store's best tariff whose price changed on or after
    ''' DTFechaP. The previous price must be non-zero and different from the current price, with
    ''' NULL treated as 0. For example, 2.50 to 2.75 is included, while a NULL previous price is
    ''' skipped.
    ''' </summary>
    Private Sub CargarPreciosCambiados()
        Me.Cursor = Cursors.WaitCursor
        Dim dttRes As DataTable
        Dim intEtiquetas As Integer
        Dim sSQL As String
        sSQL = "SELECT CodigoDeArticulo,PrecioAnterior FROM Tarifas " & _
               "WHERE Tarifa='" & _
                         CynoRex.TPV.Net.Helpers.DAL.Rutinas.ObtenerMejorTarifaTienda() & _
                     "' AND FechaUltimaModificacionPrecio>=CONVERT(Datetime,'" & _
                         Format(Me.DTFechaP.EditValue, "dd/MM/yyyy") & _
                     "',103)" & _
               " AND CASE WHEN PrecioAnterior IS NULL THEN 0 ELSE PrecioAnterior END<> 0 AND CASE WHEN PrecioAnterior IS NULL THEN 0 ELSE PrecioAnterior END <> CASE WHEN Precio IS NULL THEN 0 ELSE Precio END"

        dttRes = VGSQL.ExecuteSQL2DT(sSQL, False, True)
        For intEtiquetas = 0 To dttRes.Rows.Count - 1 Step 1
            ' The previous price is rounded to intDecimalesPrecio decimals and passed as the third
            ' argument, with a quantity of 0.
            InsertaLinea("P", dttRes.Rows(intEtiquetas)("CodigoDeArticulo"), Math.Round(CDbl(dttRes.Rows(intEtiquetas)("PrecioAnterior")), Parametros.General.Empresa.intDecimalesPrecio), 0)
        Next
        Me.GCabecera.BestFitColumns()
        Me.GCabecera.Columns("CodigoDeArticulo").SummaryItem.DisplayFormat = CadenaTraducida("Diseño", "Lineas", False) & ": " & dttEtiquetas.Rows.Count
        Me.GCabecera.Columns("Impresiones").SummaryItem.DisplayFormat = CadenaTraducida("Generico", "Etiquetas", False) & ": " & dttEtiquetas.Compute("SUM(Impresiones)", "Impresiones>0")
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Refills every line: PrecioEtiqueta from the tariff in cbPrecio1 and PrecioAnterior from the
    ''' tariff in cbPrecio2, with a null price read as 0. This costs two scalar queries per line. It
    ''' runs only when both tariffs are chosen and they differ.
    ''' </summary>
    Private Sub ActualizarPrecios()
        If cbPrecio1.Text <> "" AndAlso cbPrecio2.Text <> "" AndAlso cbPrecio1.Text <> cbPrecio2.Text Then
            Dim intEtiquetas As Integer
            For intEtiquetas = 0 To dttEtiquetas.Rows.Count - 1 Step 1
                dttEtiquetas.Rows(intEtiquetas)("PrecioEtiqueta") = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Precio IS NULL THEN 0 ELSE Precio END FROM Tarifas WHERE CodigoDeArticulo=N'" & _
                                                                                           Replace(dttEtiquetas.Rows(intEtiquetas)("CodigoDeArticulo"), "'", "''") & _
                                                                                           "' AND Tarifa='" & _
                                                                                           Replace(cbPrecio1.Text, "'", "''") & _
                                                                                           "'", True)
                dttEtiquetas.Rows(intEtiquetas)("PrecioAnterior") = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Precio IS NULL THEN 0 ELSE Precio END FROM Tarifas WHERE CodigoDeArticulo=N'" & _
                                                                                           Replace(dttEtiquetas.Rows(intEtiquetas)("CodigoDeArticulo"), "'", "''") & _
                                                                                           "' AND Tarifa='" & _
                                                                                           Replace(cbPrecio2.Text, "'", "''") & _
                                                                                           "'", True)

            Next
        End If
    End Sub

    ''' <summary>
    ''' Overwrites Impresiones on every line with the current SENumPrint value, replacing any count
    ''' edited by hand.
    ''' </summary>
    Private Sub ActualizarNumImpresiones()
        Dim intEtiquetas As Integer
        For intEtiquetas = 0 To dttEtiquetas.Rows.Count - 1 Step 1
            dttEtiquetas.Rows(intEtiquetas)("Impresiones") = SENumPrint.Value
        Next
    End Sub

    ''' <summary>
    ''' Adds an "O" line for each article on offer with promotion type AD or AP. When cbPromo has
    ''' text, only that promotion code is taken. The promotion code is passed as the line's third
    ''' argument.
    ''' </summary>
    Private Sub CargarEnOferta()
        Me.Cursor = Cursors.WaitCursor
        Dim dttPromos As DataTable
        Dim intPromos As Integer
        Dim sSQl As String
        sSQl = "SELECT CodigoDeArticulo,CodigoPromocion FROM Articulos WHERE EnOferta=1 AND (TipoPromocion='AD' OR TipoPromocion='AP')"
        If cbPromo.Text <> "" Then
            sSQl = sSQl & " AND CodigoPromocion='" & Replace(cbPromo.Text, "'", "''") & "'"
        End If
        dttPromos = VGSQL.ExecuteSQL2DT(sSQl, False, True)
        For intPromos = 0 To dttPromos.Rows.Count - 1 Step 1
            InsertaLinea("O", dttPromos.Rows(intPromos)("CodigoDeArticulo"), dttPromos.Rows(intPromos)("CodigoPromocion"), 0)
        Next
        Me.GCabecera.BestFitColumns()
        Me.GCabecera.Columns("CodigoDeArticulo").SummaryItem.DisplayFormat = CadenaTraducida("Diseño", "Lineas", False) & ": " & dttEtiquetas.Rows.Count
        Me.GCabecera.Columns("Impresiones").SummaryItem.DisplayFormat = CadenaTraducida("Generico", "Etiquetas", False) & ": " & dttEtiquetas.Compute("SUM(Impresiones)", "Impresiones>0")
        Me.Cursor = Cursors.Default
    End Sub

#End Region

End Class
