' Event handlers for a form that lists articles for label printing and hands its actions to
' ProcesaTecla. Load builds the schema of the dttEtiquetas table, binds it to the grid and adds
' one line for each line of the current sale. The blnCargando flag is set in Load and cleared on
' the first Activated, and the grid focus handlers do nothing while it is set. The toolbar buttons
' send the same key codes that the keyboard sends, so both paths go through ProcesaTecla. The
' column-focus handler also lets the user type a "quantity*" or "quantity+" prefix in the code
' cell to change the print count of the previous line.
Imports TelviZa.Win.Controls
Imports CynoRex.TPV.Net.Formularios
Imports CynoRex.TPV.Net.Aplicacion
Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.TPV.Net.Parametros.General
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid
Imports DevExpress.XtraEditors
Imports CynoRex.Impresion.Publicador
Imports System.Data.SqlTypes
Imports CynoRex.TPV.Net.Parametros.Tablas

Partial Public Class frmEtiquetasImprimir
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Formulario"
    ''' <summary>
    ''' Activated runs each time the form gains focus, but the blnCargando guard limits this block
    ''' to the first activation after Load. On a touch screen the focus starts on Cantidad;
    ''' otherwise it starts on CodigoDeArticulo.
    ''' </summary>
    Private Sub frmEtiquetasImprimir_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        If blnCargando Then
            If Configuracion.blnPantallaTactil Then
                Me.GCabecera.FocusedColumn = Me.GCabecera.Columns("Cantidad")
            Else
                Me.GCabecera.FocusedColumn = Me.GCabecera.Columns("CodigoDeArticulo")
            End If
            blnCargando = False
            Me.blnSaltarFiltro = True
        End If
    End Sub

    ''' <summary>
    ''' When a cell editor is open, Delete and Escape are left to the editor, so they act on the
    ''' cell instead of reaching ProcesaTecla. For every other key, ProcesaTecla's result decides
    ''' whether the key is marked as handled.
    ''' </summary>
    Private Sub frmEtiquetasImprimir_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If (e.KeyData = Keys.Delete OrElse e.KeyData = Keys.Escape) AndAlso GCabecera.IsEditing = True Then
            Exit Sub
        End If
        e.Handled = ProcesaTecla(sender, e.KeyData)
    End Sub

    Private Sub frmEtiquetasImprimir_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim lngI As Integer

        blnCargando = True
        ' These are the bounds of the screen that holds the form, not of the form itself.
        lAnchoMaximizado = Screen.GetBounds(Me).Width
        lAltoMaximizado = Screen.GetBounds(Me).Height
        Me.blnSaltarFiltro = False

        PosicionaControles()

        PreparaLayout()

        FormatearGrid()

        ' The grid handlers read Posicion, Impresiones and CodigoDeArticulo by these exact names,
        ' so renaming a column here breaks them.
        dttEtiquetas.Columns.Add("Posicion", GetType(Integer))
        dttEtiquetas.Columns.Add("CodigoDeArticulo", GetType(String))
        dttEtiquetas.Columns.Add("Descripcion", GetType(String))
        dttEtiquetas.Columns.Add("Familia", GetType(String))
        dttEtiquetas.Columns.Add("PrecioEtiqueta", GetType(Double))
        dttEtiquetas.Columns.Add("PrecioAnterior", GetType(Double))
        dttEtiquetas.Columns.Add("Descuento", GetType(Double))
        dttEtiquetas.Columns.Add("Observaciones", GetType(String))
        dttEtiquetas.Columns.Add("Impresiones", GetType(Integer))
        dttEtiquetas.Columns.Add("CB", GetType(String))
        dttEtiquetas.Columns.Add("CBImprimir", GetType(String))

        dttEtiquetas.TableName = "Etiquetas"

        GridListado.DataSource = dttEtiquetas

        ' Each sale line becomes a label line, with CantidadFacturada as the count. CInt rounds
        ' half to even, so a quantity of 2.5 gives 2 labels.
        If Venta.Lineas.Rows.Count > 0 Then
            Cursor = Cursors.WaitCursor
            For lngI = 0 To Venta.Lineas.Rows.Count - 1
                Me.InsertaLinea("A", CStr(Venta.Lineas.Rows(lngI)("CodigoDeArticulo")), "", CInt(Venta.Lineas.Rows(lngI)("CantidadFacturada")))
            Next

            Cursor = Cursors.Default
        End If

        GCabecera.BestFitColumns()
        ' Selects the first entry of cbEtiquetas once the lines are loaded.
        cbEtiquetas.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' The buttons send key codes (Escape, F2, F7, page keys) so that clicks and keystrokes share
    ''' the ProcesaTecla logic.
    ''' </summary>
    Private Sub pnbSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbSalir.Click
        ProcesaTecla(sender, Keys.Escape)
    End Sub

    Private Sub BtImprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtImprimir.Click
        ProcesaTecla(sender, Keys.F2)
    End Sub

    Private Sub BtArticulos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtArticulos.Click
        ProcesaTecla(sender, Keys.F7)
    End Sub

    ''' <summary>
    ''' The date is validated on every text change, not only when focus leaves the control.
    ''' </summary>
    Private Sub DTFechaE_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTFechaE.TextChanged
        Me.DTFechaE.DoValidate()
    End Sub

    Private Sub DTFechaP_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTFechaP.TextChanged
        Me.DTFechaP.DoValidate()
    End Sub

    Private Sub pnbAvPag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbAvPag.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyAvPag)
    End Sub

    Private Sub pnbRePag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbRePag.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyRePag)
    End Sub


    ''' <summary>
    ''' The three "Mas" buttons add more lines from entries, changed prices or offers.
    ''' </summary>
    Private Sub btMasEntradas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btMasEntradas.Click
        CargarEntradas()
    End Sub

    Private Sub btMasPrecios_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btMasPrecios.Click
        CargarPreciosCambiados()
    End Sub

    Private Sub btMasOferta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btMasOferta.Click
        CargarEnOferta()
    End Sub

    Private Sub BtPrecio1y2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtPrecio1y2.Click
        ActualizarPrecios()
    End Sub

    Private Sub btRefrescar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btRefrescar.Click
        ActualizarNumImpresiones()
    End Sub

    ''' <summary>
    ''' Only existing lines are updated, and only when the focused column is Impresiones. The new
    ''' count is passed with the line's Posicion so that ActualizaLinea can find it.
    ''' </summary>
    Private Sub GCabecera_CellValueChanged(ByVal sender As System.Object, ByVal e As CellValueChangedEventArgs) Handles GCabecera.CellValueChanged
        If EsLineaInsercion(Me.GCabecera.FocusedRowHandle) = False Then
            Select Case Me.GCabecera.FocusedColumn.FieldName
                Case "Impresiones"
                    ActualizaLinea(CLng(Me.GCabecera.GetRowCellValue(e.RowHandle, "Posicion")), CDbl(Me.GCabecera.GetRowCellValue(e.RowHandle, "Impresiones")))
            End Select
        End If
    End Sub

    ''' <summary>
    ''' This handler only acts when leaving CodigoDeArticulo on the insertion row, with a physical
    ''' keyboard and after loading has finished.
    ''' </summary>
    Private Sub GCabecera_FocusedColumnChanged(ByVal sender As Object, ByVal e As FocusedColumnChangedEventArgs) Handles GCabecera.FocusedColumnChanged
        If Aplicacion.bEstadoModoDiseño Then Exit Sub

        If Configuracion.blnPantallaTactil = False AndAlso blnCargando = False Then

            If e.PrevFocusedColumn IsNot Nothing AndAlso EsLineaInsercion(Me.GCabecera.FocusedRowHandle) AndAlso e.PrevFocusedColumn.FieldName = "CodigoDeArticulo" Then
                Dim dblCantidad As Double
                Dim lngRowHandleEdicion As Integer
                Dim lngPosSeparador As Integer
                Dim strCodigo As String = CStr(IIf(Me.GCabecera.GetRowCellValue(Me.GCabecera.FocusedRowHandle, "CodigoDeArticulo") Is DBNull.Value, "", Me.GCabecera.GetRowCellValue(Me.GCabecera.FocusedRowHandle, "CodigoDeArticulo")))
                ' If both signs are present, the position of "*" is used. For "3*" InStr returns
                ' 2, and Substring(0, 1) = "3" is numeric, so the count 3 is applied.
                If InStr(strCodigo, "*") > 0 Or InStr(strCodigo, "+") > 0 Then
                    Try
                        lngPosSeparador = InStr(strCodigo, "*")
                        If lngPosSeparador = 0 Then lngPosSeparador = InStr(strCodigo, "+")
                        If IsNumeric(strCodigo.Substring(0, lngPosSeparador - 1)) Then
                            dblCantidad = CDbl(strCodigo.Substring(0, lngPosSeparador - 1))
                            ' RowCount - 2 is the row just above the insertion row, taken to be
                            ' the last line added. Its count is set in both the grid and the sale,
                            ' and the text in the insertion row is discarded. For "12*ABC", the
                            ' previous line gets 12 and "ABC" is dropped.
                            lngRowHandleEdicion = Me.GCabecera.RowCount - 2
                            Me.GCabecera.SetRowCellValue(lngRowHandleEdicion, "Impresiones", dblCantidad)
                            Aplicacion.Venta.ActualizaLinea(CInt(Me.GCabecera.GetRowCellValue(lngRowHandleEdicion, "Posicion")), "Impresiones", dblCantidad, True)
                            Me.GCabecera.CancelUpdateCurrentRow()
                            Exit Sub
                        ElseIf strCodigo.Length = 1 Then
                            Me.GCabecera.CancelUpdateCurrentRow()
                            Exit Sub
                        End If
                    Catch
                    End Try
                End If
            End If

            ' With automatic line jump on, the insertion row is committed as soon as focus leaves
            ' any of its columns.
            If Configuracion.blnSaltoLineaAutomatico And EsLineaInsercion(Me.GCabecera.FocusedRowHandle) = True Then
                Me.GCabecera.UpdateCurrentRow()
            End If


        End If
    End Sub

    Private Sub GCabecera_FocusedRowChanged(ByVal sender As Object, ByVal e As FocusedRowChangedEventArgs) Handles GCabecera.FocusedRowChanged
        If Aplicacion.bEstadoModoDiseño Then Exit Sub

        Try

            ' bNoSaltar is a one-shot flag that skips a single focus change and then clears
            ' itself.
            If bNoSaltar Then
                bNoSaltar = False
                Exit Sub
            End If

            ' The option is reset to False first, so it stays False on a touch screen or while
            ' loading.
            Me.GCabecera.OptionsNavigation.EnterMoveNextColumn = False
            If Configuracion.blnPantallaTactil = False AndAlso blnCargando = False Then
                ' After a line has just been inserted, focus goes back to the first visible column
                ' for the next entry.
                If Configuracion.blnSaltoLineaAutomatico AndAlso blnInsertandoLinea = True Then
                    Me.GCabecera.FocusedColumn = Me.GCabecera.VisibleColumns(0)
                End If
                ' On the insertion row, Enter moves to the next column only when automatic jump is
                ' off, because with it on the row commits instead. On existing rows, Enter always
                ' moves to the next column.
                If EsLineaInsercion(e.FocusedRowHandle) Then
                    If Configuracion.blnSaltoLineaAutomatico = True Then
                        Me.GCabecera.OptionsNavigation.EnterMoveNextColumn = False
                    Else
                        Me.GCabecera.OptionsNavigation.EnterMoveNextColumn = True
                    End If
                Else
                    Me.GCabecera.OptionsNavigation.EnterMoveNextColumn = True

                End If
            End If

        Catch ex As Exception

        End Try

    End Sub


#End Region

    Private Sub GCabecera_RowCellStyle(ByVal sender As System.Object, ByVal e As RowCellStyleEventArgs) Handles GCabecera.RowCellStyle
    End Sub

    Private Sub GCabecera_RowStyle(ByVal sender As System.Object, ByVal e As RowStyleEventArgs) Handles GCabecera.RowStyle
    End Sub
End Class
