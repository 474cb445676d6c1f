' Removes label lines and edits their print counts in a grid bound to dttEtiquetas. EliminarLinea
' deletes table rows matched by the grid's Posicion value and refreshes the footer totals.
' EditaCelda hands a changed Impresiones value to ActualizaLinea. Both use Posicion as the key
' between grid rows and table rows.
Imports System.Windows.Forms

Partial Public Class frmEtiquetasImprimir
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Detalle"

    Private Sub EliminarLinea()
        Try

            If GCabecera.SelectedRowsCount > 0 Then
                ' The array holds one Posicion per selected row and is filled by scanning only
                ' data rows, in grid order.
                Dim valores(GCabecera.SelectedRowsCount - 1) As Integer
                Dim j = 0
                For i = 0 To GCabecera.DataRowCount - 1
                    If GCabecera.IsRowSelected(GCabecera.GetRowHandle(i)) Then
                        valores(j) = GCabecera.GetRowCellValue(GCabecera.GetRowHandle(i), "Posicion")
                        j = j + 1
                    End If
                Next

                ' Each collected Posicion is matched against the table rows; the inner loop exits
                ' after a removal because the later row indexes have shifted.
                For i = 0 To valores.Length - 1
                    For j = 0 To dttEtiquetas.Rows.Count - 1
                        If dttEtiquetas.Rows(j)("Posicion") = valores(i) Then
                            dttEtiquetas.Rows.RemoveAt(j)
                            i = 0
                            Exit For
                        End If
                    Next
                Next
            Else
                ' With nothing selected, only the focused row's line is removed.
                Dim Codigo As Long = GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Posicion")

                For i = 0 To dttEtiquetas.Rows.Count - 1
                    If dttEtiquetas.Rows(i)("Posicion") = Codigo Then
                        dttEtiquetas.Rows.RemoveAt(i)
                        Exit For
                    End If
                Next
            End If
            ' The footer captions are rebuilt after a removal, for example "Lines: 3", with the
            ' label total summing only rows whose Impresiones is above zero.
            GCabecera.Columns("CodigoDeArticulo").SummaryItem.DisplayFormat = Aplicacion.CadenaTraducida("Diseño", "Lineas", False) & ": " & dttEtiquetas.Rows.Count
            GCabecera.Columns("Impresiones").SummaryItem.DisplayFormat = Aplicacion.CadenaTraducida("Generico", "Etiquetas", False) & ": " & dttEtiquetas.Compute("SUM(Impresiones)", "Impresiones>0")

        Catch ex As Exception
            MessageBox.Show(Me, ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub EditaCelda()
        ' Editing needs a focused column and a real row; the auto-filter row is excluded.
        If GCabecera.FocusedColumn Is Nothing Then Exit Sub

        If GCabecera.FocusedRowHandle = Integer.MinValue OrElse GCabecera.FocusedRowHandle = DevExpress.XtraGrid.GridControl.AutoFilterRowHandle Then Exit Sub
        Dim dImpresiones As TelviZa.Win.Forms.TouchScreenNumeric

        Select Case GCabecera.FocusedColumn.FieldName

            Case "Impresiones"

                ' The dialog starts from the cell's current value and accepts only whole,
                ' non-negative numbers.
                dImpresiones = New TelviZa.Win.Forms.TouchScreenNumeric(GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, GCabecera.Columns(GCabecera.FocusedColumn.FieldName)))
                With dImpresiones
                    .Text = Aplicacion.CadenaTraducida(Me.Name, "msg_IntroducirImpresiones", False)
                    .AllowNegatives = False
                    .Mask.EditMask = "n0"
                    If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        ' ActualizaLinea is called only when the entered number differs from the
                        ' stored one.
                        If dImpresiones.Buffer <> GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Impresiones") Then
                            ActualizaLinea(GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Posicion"), dImpresiones.Buffer)
                        End If
                    End If
                    .Dispose()
                End With

        End Select
        ' Focus returns to the grid after any column, edited or not.
        GridListado.Focus()
    End Sub


#End Region

End Class
