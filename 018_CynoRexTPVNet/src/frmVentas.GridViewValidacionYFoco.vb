' Handles the sales grid's editing events. Most of this work runs only when the touch-screen
' option is off. When a typed article code is unknown, the user gets an advanced search or a retry
' prompt. A code such as "3*" becomes a quantity change on an earlier line. A validated new row is
' passed to Aplicacion.Venta.InsertaLinea, and an edited existing row is passed to ActualizaLinea.
' The handlers also decide which columns can take focus and how Enter and Tab move. After the data
' is handed to the sale, the grid's own edit of the insertion row is cancelled. Form flags carry
' state between handlers: blnInsertandoLinea, bNoSaltar and bMostradoError. Five of the seven
' handlers return at once in design mode.
Imports DevExpress.XtraEditors

Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Variables "


#End Region

    ''' <summary>
    ''' Replaces the grid's invalid-value handling on non-touch screens. If the error text contains
    ''' the translated "article does not exist" message, the handler loops. Each pass runs an
    ''' advanced search on Venta.UltimoArticuloIntroducido. If the search succeeds, it opens the
    ''' article or client archive and returns at once, skipping the reset and refocus below. If the
    ''' search fails, Retry searches again and Cancel ends the loop. Any other error gets a single
    ''' OK warning.
    ''' </summary>
    Private Sub GridView_InvalidValueException(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.InvalidValueExceptionEventArgs) Handles GridView.InvalidValueException

        If Not (Parametros.General.Configuracion.blnPantallaTactil) Then

            ' NoAction suppresses the grid's own error reaction, so only the messages built below
            ' are shown.
            e.ExceptionMode = DevExpress.XtraEditors.Controls.ExceptionMode.NoAction


            If e.ErrorText.Length > 0 Then

                ' InStr returns a 1-based position and 0 when the text is absent, so "> 0" means
                ' the error text contains the translated message.
                If InStr(e.ErrorText, Aplicacion.CadenaTraducida(strForm, "msg_ArticuloNoExiste", False)) > 0 Then

                    Dim bCrearArticulo As Boolean = True

                    While bCrearArticulo = True

                        Dim bSacarArticulos As Boolean = False
                        Dim bSacarClientes As Boolean = False

                        ' The two flags start False on every pass and are read after the call to
                        ' choose which archive, if any, to open.
                        If Helpers.DAL.Rutinas.BusquedaAvanzada(Venta.UltimoArticuloIntroducido, bSacarArticulos, bSacarClientes, sWHEREArticulos, sWHEREClientes) Then

                            If bSacarArticulos Then
                                ProcesaAccion("ArchivoArticulos", Nothing)
                            End If

                            If bSacarClientes Then
                                ' Before the client archive opens, the pending row edit is dropped
                                ' and focus moves past the last row. Errors from this are ignored,
                                ' so the archive still opens.
                                Try
                                    GridView.CancelUpdateCurrentRow()
                                    GridView.MoveLast()
                                    GridView.MoveNext()
                                Catch ex As Exception

                                End Try
                                ProcesaAccion("ArchivoClientes", Nothing)
                            End If

                            Exit Sub

                        Else
                            ' Retry keeps bCrearArticulo True and runs the search again. Cancel
                            ' sets it False and falls through to the common reset below.
                            Aplicacion.aBeep(2000, 1000)
                            If XtraMessageBox.Show(Me, e.ErrorText, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.RetryCancel, MessageBoxIcon.Exclamation) = DialogResult.Cancel Then
                                bCrearArticulo = False
                            End If
                        End If

                    End While
                Else
                    Aplicacion.aBeep(2000, 1000)
                    XtraMessageBox.Show(Me, e.ErrorText, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
                ' Clearing ErrorText after the message has been shown keeps the same text from
                ' surfacing again for this exception.
                bMostradoError = True
                e.ErrorText = String.Empty

            End If

            ' Discards the rejected value, reopens and selects the editor through the helper,
            ' stores the view back into GridView, and moves to the last visible row. Any failure
            ' here is ignored.
            Try
                GridView.CancelUpdateCurrentRow()
                Dim gv As DevExpress.XtraGrid.Views.Grid.GridView = GridView
                TelviZa.Win.Helpers.Grid.ShowAndSelectEditor(gv)
                GridView = gv
                GridView.MoveLastVisible()
            Catch ex As Exception

            End Try

        End If
    End Sub

    ''' <summary>
    ''' Row-level errors are silenced only on non-touch screens. On touch screens the grid's default
    ''' reaction stays in place.
    ''' </summary>
    Private Sub GridView_InvalidRowException(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.InvalidRowExceptionEventArgs) Handles GridView.InvalidRowException

        If Not (Parametros.General.Configuracion.blnPantallaTactil) Then

            e.ExceptionMode = DevExpress.XtraEditors.Controls.ExceptionMode.NoAction

        End If

    End Sub

    ''' <summary>
    ''' Runs when focus leaves the code column of the insertion row. It turns a typed quantity
    ''' marker into a change to an earlier line. On the insertion row it can also keep the cursor on
    ''' the quantity column.
    ''' </summary>
    Private Sub GridView_FocusedColumnChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedColumnChangedEventArgs) Handles GridView.FocusedColumnChanged
        If Aplicacion.bEstadoModoDiseño Then Exit Sub
        If Not (Parametros.General.Configuracion.blnPantallaTactil) Then

            If Not blnCargando Then
                If Not e.PrevFocusedColumn Is Nothing Then
                    If EsLineaInsercion(GridView.FocusedRowHandle) Then
                        If e.PrevFocusedColumn.FieldName = "CodigoDeArticulo" Then
                            Dim dblCantidad As Double
                            Dim sCodigoArticulo As String = IIf(GridView.GetRowCellValue(GridView.FocusedRowHandle, "CodigoDeArticulo") Is DBNull.Value, "", GridView.GetRowCellValue(GridView.FocusedRowHandle, "CodigoDeArticulo"))
                            Dim intPosPorc As Integer
                            ' A code that contains "*" or "+" may be a quantity for the previous
                            ' line rather than an article.
                            If InStr(sCodigoArticulo, "*") > 0 OrElse InStr(sCodigoArticulo, "+") > 0 Then
                                Try
                                    intPosPorc = InStr(sCodigoArticulo, "*")
                                    If intPosPorc = 0 Then intPosPorc = InStr(sCodigoArticulo, "+")
                                    ' Mid(s, s.Length) is the last character, so the marker must
                                    ' end the code. Example: "3*" gives intPosPorc = 2.
                                    ' Substring(0, 1) is "3", which is numeric, so quantity 3 is
                                    ' written to row RowCount - 2 in both the grid and the sale.
                                    ' The current row edit is then cancelled, so no article is
                                    ' inserted.
                                    If Mid(sCodigoArticulo, sCodigoArticulo.Length) = "*" OrElse Mid(sCodigoArticulo, sCodigoArticulo.Length) = "+" Then
                                        If IsNumeric(sCodigoArticulo.Substring(0, intPosPorc - 1)) Then  'quuitamos por la derecha
                                            dblCantidad = sCodigoArticulo.Substring(0, intPosPorc - 1)
                                            ' Both the grid cell and the sale line, found by its
                                            ' Contador, are updated so the two stay in step.
                                            Dim idxRow As Integer = GridView.RowCount - 2
                                            If idxRow >= 0 Then
                                                GridView.SetRowCellValue(idxRow, "CantidadFacturada", dblCantidad)
                                                Aplicacion.Venta.ActualizaLinea(CInt(GridView.GetRowCellValue(idxRow, "Contador")), "CantidadFacturada", dblCantidad, True)
                                            End If
                                            GridView.CancelUpdateCurrentRow()
                                            Exit Sub
                                        End If
                                    End If
                                    ' A lone "*" or "+" gives Substring(0, 0) = "", which is not
                                    ' numeric, so it reaches this check and is discarded.
                                    If sCodigoArticulo.Length = 1 Then
                                        GridView.CancelUpdateCurrentRow()
                                        Exit Sub
                                    End If
                                Catch ex As Exception
                                End Try
                            End If

                            ' Keeps the cursor on the quantity column after the code is entered,
                            ' unless automatic line jumping is on.
                            If Parametros.PantallaPrincipal.Grid.blnPermanecerCantidad AndAlso Not (Parametros.General.Configuracion.blnSaltoLineaAutomatico) Then
                                Try
                                    GridView.FocusedColumn = GridView.Columns("CantidadFacturada")
                                Catch ex As Exception

                                End Try
                            End If

                        End If
                    End If
                End If

                'Otro condicional para las pantallas antiguas y el salto de línea automático
                'Permite mostrar el input en el evento GridView_FocusedRowChanged, y no en
                'esta. De esta forma estaremos asignándole un valor al grid y comprobando luego
                'el autosalto.
                If Parametros.General.Configuracion.blnSaltoLineaAutomatico AndAlso (EsLineaInsercion(GridView.FocusedRowHandle)) Then

                    ' With automatic line jumping, committing the row here raises ValidateRow,
                    ' which hands the line to the sale.
                    GridView.UpdateCurrentRow()

                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Sets which columns of the focused row are focusable and how Enter moves. It also checks the
    ''' row just left for a zero price and refreshes the vendor literals and the customer display.
    ''' </summary>
    Private Sub GridView_FocusedRowChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles GridView.FocusedRowChanged
        If Aplicacion.bEstadoModoDiseño Then Exit Sub
        Try
            ' bNoSaltar is a one-shot skip. It is set below just before focus is pushed back to
            ' the previous row, so the change event raised by that push returns here once without
            ' reprocessing.
            If bNoSaltar Then
                bNoSaltar = False
                Exit Sub
            End If
            If blnCargandoMesa Then Exit Sub
            ' Enter-to-next-column is reset first and turned on again below only for the cases
            ' that need it.
            GridView.OptionsNavigation.EnterMoveNextColumn = False

            If Not Parametros.General.Configuracion.blnPantallaTactil AndAlso Not blnCargando Then

                ' --- Permite saltos de línea automáticos ---
                If (Parametros.General.Configuracion.blnSaltoLineaAutomatico And blnInsertandoLinea) Then
                    GridView.FocusedColumn = GridView.VisibleColumns(0)
                End If

                ' On the insertion row only the first visible column (the code) is focusable, so
                ' Enter or Tab cannot wander into description, price, quantity or discount before
                ' an article exists. Other rows reopen those four columns.
                If EsLineaInsercion(e.FocusedRowHandle) Then

                    If Parametros.General.Configuracion.blnSaltoLineaAutomatico Then

                        GridView.OptionsNavigation.EnterMoveNextColumn = False

                    Else

                        GridView.OptionsNavigation.EnterMoveNextColumn = True
                    End If

                    GridView.Columns("Descripcion").OptionsColumn.AllowFocus = False
                    GridView.Columns("PrecioVenta").OptionsColumn.AllowFocus = False
                    GridView.Columns("CantidadFacturada").OptionsColumn.AllowFocus = False
                    GridView.Columns("PorDescuento").OptionsColumn.AllowFocus = False

                    GridView.FocusedColumn = GridView.VisibleColumns(0)
                Else
                    GridView.Columns("Descripcion").OptionsColumn.AllowFocus = True
                    GridView.Columns("PrecioVenta").OptionsColumn.AllowFocus = True
                    GridView.Columns("CantidadFacturada").OptionsColumn.AllowFocus = True
                    GridView.Columns("PorDescuento").OptionsColumn.AllowFocus = True
                    GridView.OptionsNavigation.EnterMoveNextColumn = True
                End If

            End If

            ' Integer.MinValue is the grid's invalid row handle, so the check needs a real
            ' previous row. If a line being inserted was left with price 0 and a code, focus goes
            ' back to that row and PrecioIgualACero is called.
            If Not (Parametros.General.Configuracion.blnPantallaTactil) AndAlso e.PrevFocusedRowHandle <> Integer.MinValue AndAlso blnInsertandoLinea AndAlso ((GridView.GetRowCellValue(e.PrevFocusedRowHandle, GridView.Columns("PrecioVenta")) = 0) And (GridView.GetRowCellValue(e.PrevFocusedRowHandle, GridView.Columns("CodigoDeArticulo")) <> "")) Then
                bNoSaltar = True
                GridView.FocusedRowHandle = e.PrevFocusedRowHandle
                PrecioIgualACero()
            End If

            'Cargamos los datos del vendedor si los hubiera
            ActualizaLiteralesVendedor()

            ' The customer display shows the focused article only while no insertion is in
            ' progress.
            If Not blnInsertandoLinea Then
                'Visualizar siguiente articulo en el visor de cliente
                If GridView.GetRowCellValue(GridView.FocusedRowHandle, "CodigoDeArticulo") IsNot Nothing Then
                    MostrarArticuloEnVisor(GridView.GetRowCellValue(GridView.FocusedRowHandle, "CodigoDeArticulo"))
                End If
            End If

            ' The flag is cleared on every row change, so it lasts at most until the next one.
            bNoAplicarSignoEspecial = False

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' bValidadaLinea is set before any other check, so it becomes True even when there is no data
    ''' source or the row is skipped.
    ''' </summary>
    Private Sub GridView_ValidateRow(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs) Handles GridView.ValidateRow
        If Aplicacion.bEstadoModoDiseño Then Exit Sub
        'En el momento en que se valide la línea, calculamos el importe y la cantidad

        bValidadaLinea = True
        If Grid.DataSource Is Nothing Then
            Exit Sub
        End If
        If Not (Parametros.General.Configuracion.blnPantallaTactil) Then
            ' An insertion row is turned into a new sale line. Any other row updates its existing
            ' sale line by Contador.
            If EsLineaInsercion(e.RowHandle) Then
                'Antes de insertar la línea se comprueba si los datos mínimos están introducidos
                If Not (GridView.GetRowCellValue(e.RowHandle, "CodigoDeArticulo") Is Nothing) Then
                    ' A DBNull code means the insertion row is still empty, so nothing is
                    ' inserted.
                    If GridView.GetRowCellValue(e.RowHandle, "CodigoDeArticulo") Is DBNull.Value Then
                        Exit Sub
                    End If
                    ' A missing discount defaults to 0, because the CDbl calls below would fail on
                    ' a null value.
                    If GridView.GetRowCellValue(e.RowHandle, "PorDescuento") Is Nothing OrElse _
                        GridView.GetRowCellValue(e.RowHandle, "PorDescuento") Is DBNull.Value Then
                        GridView.SetRowCellValue(e.RowHandle, "PorDescuento", 0)
                    End If

                    With GridView
                        ' ComprobarInactividadVentaActiva(False) is paired with the True call at
                        ' the end of this block. The zero-price exits below skip that True call
                        ' and leave blnInsertandoLinea True. This is what lets FocusedRowChanged
                        ' run its zero-price check.
                        ComprobarInactividadVentaActiva(False)
                        blnInsertandoLinea = True
                        'tengo que controlar las tarjetas regalo o cheques regalo 
                        'y no poder cambiar los precios o permitir cambiarlos
                        Dim precioventa As Double = CDbl(.GetRowCellValue(e.RowHandle, "PrecioVenta"))
                        Dim codigo As String = CStr(.GetRowCellValue(e.RowHandle, "CodigoDeArticulo"))
                        Dim observaciones As String = IIf(.GetRowCellValue(e.RowHandle, "Observaciones") Is DBNull.Value, "", .GetRowCellValue(e.RowHandle, "Observaciones"))
                        ' For a gift-card line whose receipt is found from the observations, the
                        ' quantity is negated. The found price replaces the typed one when it is
                        ' positive. Example: quantity 1 and found price 25 become quantity -1 at
                        ' price 25.
                        If bLineaTarjetaRegalo Then
                            Dim dblPrecio As Double = 0.0
                            If Helpers.DAL.Rutinas.TarjetaRegaloReciboEncontrado(observaciones, dblPrecio) Then
                                .SetRowCellValue(e.RowHandle, "CantidadFacturada", .GetRowCellValue(e.RowHandle, "CantidadFacturada") * -1)
                                If dblPrecio > 0 Then
                                    .SetRowCellValue(e.RowHandle, "PrecioVenta", dblPrecio)
                                End If
                            End If
                        End If
                        ' The price is read again after the gift-card adjustment, so the zero
                        ' check below sees the final price.
                        Dim importe = CDbl(.GetRowCellValue(e.RowHandle, "PrecioVenta"))

                        Aplicacion.Venta.InsertaLinea(CStr(.GetRowCellValue(e.RowHandle, "CodigoDeArticulo")), _
                                                      CStr(.GetRowCellValue(e.RowHandle, "Descripcion")), _
                                                   CDbl(.GetRowCellValue(e.RowHandle, "PrecioVenta")), _
                                                   CDbl(.GetRowCellValue(e.RowHandle, "PorDescuento")), _
                                                   CDbl(.GetRowCellValue(e.RowHandle, "CantidadFacturada")), _
                                                   0, "", observaciones, True, False, _
                                                   GridView.FocusedRowHandle)

                        ' The line now lives in the sale, so the grid's own edit of the insertion
                        ' row is cancelled instead of committed.
                        GridView.CancelUpdateCurrentRow()

                        ' A zero price sends focus to the price column when the user answers Yes
                        ' to the prompt. It also does so, with no prompt, when zero prices are not
                        ' allowed. Either way the exit skips the serial-number, alternatives and
                        ' inactivity steps.
                        If importe = 0 Then
                            If Parametros.General.Configuracion.blnPreguntarIntroducirPrecio0 Then
                                If XtraMessageBox.Show(Me, Aplicacion.CadenaTraducida(Me.Name, "msg_PrecioIgual0", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then
                                    GridView.FocusedColumn = GridView.Columns("PrecioVenta")
                                    Exit Sub
                                End If
                            End If
                            If Not Parametros.General.Configuracion.blnPermitirPrecio0 Then
                                GridView.FocusedColumn = GridView.Columns("PrecioVenta")
                                Exit Sub
                            End If
                        End If


                        blnInsertandoLinea = False

                        ' Single quotes in the code are doubled before it is placed in the SQL
                        ' literal. NumSerieINSERT is 1 only when the article row exists. OrElse
                        ' short-circuits, so Rows(0) is read only when there is a row.
                        Dim dtArticulosConSerieLINEA As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(codigo, "'", "''") & "'", False, True)
                        Dim NumSerieINSERT As Int32
                        If dtArticulosConSerieLINEA Is Nothing OrElse dtArticulosConSerieLINEA.Rows.Count <= 0 Then
                            NumSerieINSERT = 0
                        Else
                            NumSerieINSERT = 1
                        End If
                        If NumSerieINSERT = 1 AndAlso CBool(dtArticulosConSerieLINEA.Rows(0)("ControlParlotserie")) Then
                            LanzarNumerosDeSerie()
                        End If


                        ' Jumping to the first row and then the last makes focus actually change
                        ' when there are rows above the end. FocusedRowChanged therefore runs even
                        ' if focus was already on the last row.
                        GridView.MoveFirst()
                        GridView.MoveLast()
                        ' When the gift card requires it, the sale's client becomes the card's
                        ' client and the client literals are refreshed.
                        If bCambiarClienteTarjetaRegalo Then
                            Aplicacion.Venta.CambioDeCliente(Parametros.LectorTarjetas.TarjetaRegalo.intClienteTarjeta, Nothing)
                            ActualizaLiteralesCliente()
                        End If


                        ' With the alternatives bar visible, automatic adding on, and at least one
                        ' button, every alternative article is added. Each uses the sale's price
                        ' for that article, discount 0 and the default quantity.
                        If Parametros.PantallaPrincipal.Alternativos.blnBarraVisible AndAlso Parametros.PantallaPrincipal.Alternativos.blnIncorporarAutomaticamente AndAlso BarraAlternativos1.NumeroBotones > 0 Then
                            For i = 0 To BarraAlternativos1.MisAlternativos.Rows.Count - 1
                                Aplicacion.Venta.InsertaLinea(CStr(BarraAlternativos1.MisAlternativos.Rows(i)("CodigoDeArticulo")),
                                                              CStr(BarraAlternativos1.MisAlternativos.Rows(i)("Descripcion")),
                                                              Aplicacion.Venta.PrecioVenta(CStr(BarraAlternativos1.MisAlternativos.Rows(i)("CodigoDeArticulo"))), _
                                                              0, _
                                                              Venta.CantidadPorDefecto,
                                                              0, "", "", True, False, _
                                                              GridView.FocusedRowHandle)
                            Next
                            GridView.MoveFirst()
                            GridView.MoveLast()
                        End If

                        ComprobarInactividadVentaActiva(True)

                    End With


                    MensajeVisorCliente("D")

                    GridView.MoveLastVisible()
                End If
            Else

                ' Editing an existing row applies the same discount default and then rewrites the
                ' whole sale line from the grid cells.
                If GridView.GetRowCellValue(e.RowHandle, "PorDescuento") Is Nothing OrElse _
                    GridView.GetRowCellValue(e.RowHandle, "PorDescuento") Is DBNull.Value Then
                    GridView.SetRowCellValue(e.RowHandle, "PorDescuento", 0)
                End If
                With GridView
                    Dim dblPrecio As Double = CDbl(.GetRowCellValue(e.RowHandle, "PrecioVenta"))
                    Dim tmpCodigo As String = CStr(.GetRowCellValue(e.RowHandle, "CodigoDeArticulo"))
                    Aplicacion.Venta.ActualizaLinea(CInt(.GetRowCellValue(e.RowHandle, "Contador")), CStr(.GetRowCellValue(e.RowHandle, "CodigoDeArticulo")), CStr(.GetRowCellValue(e.RowHandle, "Descripcion")), CDbl(.GetRowCellValue(e.RowHandle, "PrecioVenta")), CDbl(.GetRowCellValue(e.RowHandle, "PorDescuento")), CDbl(.GetRowCellValue(e.RowHandle, "CantidadFacturada")), CStr(IIf(.GetRowCellValue(e.RowHandle, "Observaciones") Is DBNull.Value, "", .GetRowCellValue(e.RowHandle, "Observaciones"))), True)

                    .MoveFirst()
                    .MoveLast()
                End With

                ' A vendor chosen for a line is applied to the sale once and then reset to 0, so
                ' it does not carry over to later edits.
                If iCodigoUltimoVendedorPorLinea > 0 Then
                    Aplicacion.Venta.CambioDeVendedor(iCodigoUltimoVendedorPorLinea)
                    ActualizaLiteralesVendedor()
                    iCodigoUltimoVendedorPorLinea = 0
                End If
                MensajeVisorCliente("D")
            End If
        End If
    End Sub


    ''' <summary>
    ''' On non-touch screens, Tab on the last visible column wraps to the first column of the next
    ''' row. Shift+Tab on the first column wraps to the last column of the previous row. The row
    ''' stays put at either end of the grid. On touch screens, Space hides the input and edits the
    ''' cell.
    ''' </summary>
    Private Sub Grid_ProcessGridKey(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Grid.ProcessGridKey
        If Aplicacion.bEstadoModoDiseño Then Exit Sub
        Try
            If Not Parametros.General.Configuracion.blnPantallaTactil Then
                Dim g As DevExpress.XtraGrid.GridControl = DirectCast(sender, DevExpress.XtraGrid.GridControl)
                Dim v As DevExpress.XtraGrid.Views.Grid.GridView = DirectCast(g.FocusedView, DevExpress.XtraGrid.Views.Grid.GridView)

                Dim columnfocused As DevExpress.XtraGrid.Columns.GridColumn

                If Not e.Shift And e.KeyCode = Keys.Tab Then
                    columnfocused = v.FocusedColumn
                    If columnfocused Is v.GetVisibleColumn(v.VisibleColumns.Count - 1) Then
                        v.FocusedColumn = v.GetVisibleColumn(0)
                        If v.FocusedRowHandle <> v.RowCount - 1 Then
                            v.FocusedRowHandle = v.FocusedRowHandle + 1
                        End If
                        v.ShowEditor()
                        e.Handled = True
                    End If

                End If

                If e.Shift And e.KeyCode = Keys.Tab Then
                    columnfocused = v.FocusedColumn
                    If columnfocused Is v.GetVisibleColumn(0) Then
                        v.FocusedColumn = v.GetVisibleColumn(v.VisibleColumns.Count - 1)
                        If v.FocusedRowHandle <> 0 Then
                            v.FocusedRowHandle = v.FocusedRowHandle - 1
                        End If
                        v.ShowEditor()
                        e.Handled = True
                    End If
                End If

            Else
                If e.KeyData = Keys.Space Then
                    OcultarInput(False)
                    e.Handled = True
                    EditaCelda()
                End If
            End If
        Catch ex As Exception
            'Nada que hacer
        End Try
    End Sub

    ''' <summary>
    ''' Only the code column can be edited on a row with no article code. The check uses the
    ''' column's Name, not its FieldName.
    ''' </summary>
    Private Sub GridView_ShowingEditor(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles GridView.ShowingEditor
        If Aplicacion.bEstadoModoDiseño Then Exit Sub
        If Not GridView.FocusedColumn.Name = "ColCodigoDeArticulo" Then
            If GridView.GetRowCellValue(GridView.FocusedRowHandle, "CodigoDeArticulo") Is Nothing OrElse _
                GridView.GetRowCellValue(GridView.FocusedRowHandle, "CodigoDeArticulo") Is DBNull.Value Then
                e.Cancel = True
            End If
        End If

    End Sub


End Class
