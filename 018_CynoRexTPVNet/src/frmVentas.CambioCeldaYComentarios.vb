' Handles cell edits and line comments on the sales grid. On an existing line, a change to
' discount, quantity or price forces the row through validation. On the insertion line, entering
' an article code unlocks the other editable columns. Comments are edited through a pop-up
' keyboard on touch screens or through the memo drop-down. Each accepted comment is written to the
' grid row and to the sale line whose Contador matches.
#Region "Imports"

Imports System.Xml.Xpath
Imports System.Xml.XPath.XPathNavigator
Imports System.Xml.XPath.XPathExpression
Imports System.Data.SqlClient
Imports CynoRex.TPV.Net.Extensiones
Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.TPV.Net.Tablas
Imports CynoRex.TPV.Net.Vistas
Imports CynoRex.TPV.Net.DevicesInterfaces
Imports CynoRex.TPV.Net.Perifericos

Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.Utils

Imports CynoRex.Helpers.Cadenas
Imports CynoRex.Helpers.Numeros
Imports CynoRex.Helpers.Fechas

Imports CynoRex.Helpers.UI.Componentes

#End Region

Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Miembros"

#End Region

#Region "Métodos Non Shared"
    Private Sub GridView_CellValueChanged(ByVal sender As Object, ByVal e As CellValueChangedEventArgs) Handles GridView.CellValueChanged

        If Aplicacion.bEstadoModoDiseño Then Exit Sub

        If Parametros.General.Configuracion.blnPantallaTactil Then Exit Sub

        If Not EsLineaInsercion(GridView.FocusedRowHandle) Then
            If GridView.FocusedColumn.FieldName = "PorDescuento" OrElse _
                GridView.FocusedColumn.FieldName = "CantidadFacturada" OrElse _
                GridView.FocusedColumn.FieldName = "PrecioVenta" Then
                ' The flag is cleared before committing the row. If nothing has set it to True
                ' once UpdateCurrentRow returns, GridView_ValidateRow is called directly with a
                ' new ValidateRowEventArgs for the focused row.
                bValidadaLinea = False
                GridView.UpdateCurrentRow()
                If Not bValidadaLinea Then
                    Dim ev As New ValidateRowEventArgs(GridView.FocusedRowHandle, GridView.GetFocusedRow())
                    GridView_ValidateRow(sender, ev)
                End If
                ' Reset afterwards so the next edit starts from False again.
                bValidadaLinea = False
            End If
        Else
            If GridView.FocusedColumn.FieldName = "CodigoDeArticulo" Then
                ' Both Nothing and DBNull leave the columns locked, so description, price,
                ' quantity and discount can only be focused after a real article code is entered.
                If e.Value IsNot Nothing AndAlso Not e.Value Is DBNull.Value Then
                    GridView.Columns("Descripcion").OptionsColumn.AllowFocus = True
                    GridView.Columns("PrecioVenta").OptionsColumn.AllowFocus = True
                    GridView.Columns("CantidadFacturada").OptionsColumn.AllowFocus = True
                    GridView.Columns("PorDescuento").OptionsColumn.AllowFocus = True
                End If
            End If

        End If

    End Sub

    Private Sub ComentariosMemo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ComentariosMemo.Click
        If Parametros.General.Configuracion.blnPantallaTactil Then
            ' A DBNull comment is turned into an empty string, so the keyboard always opens with a
            ' string buffer.
            Dim oDlgComentariosMemo As New frmTecladoEmergente(CStr(IIf(GridView.GetRowCellValue(GridView.FocusedRowHandle, "Observaciones") Is DBNull.Value, "", GridView.GetRowCellValue(GridView.FocusedRowHandle, "Observaciones"))))
            With oDlgComentariosMemo
                .PadreTop = Me.Top
                .PadreHeight = Me.Height
                .PadreWight = Me.Width
                .HeightStatus = StbDatosVenta.Height
                .LeftVenta = Me.Left
                .Text = CadenaTraducida("Generico", "Observaciones", False)
                If blnMostrarEnMayusculasTecladoAlfa Then .enmEstadoTeclado = frmTecladoEmergente.TouchScreenKeyboardEstados.Mayusculas
                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    ' An empty buffer is ignored, so accepting the keyboard with no text keeps the
                    ' existing comment instead of clearing it.
                    If .Buffer.Length > 0 Then
                        GridView.SetRowCellValue(GridView.FocusedRowHandle, "Observaciones", .Buffer)
                        ' The row's Contador value identifies the sale line to update, keeping the
                        ' sale in step with the grid cell.
                        Aplicacion.Venta.ActualizaLinea(CInt(GridView.GetRowCellValue(GridView.FocusedRowHandle, GridView.Columns("Contador"))), "Observaciones", .Buffer, True)
                    End If
                End If
                ' The keyboard's final case state is remembered for the next time it opens.
                blnMostrarEnMayusculasTecladoAlfa = .enmEstadoTeclado = frmTecladoEmergente.TouchScreenKeyboardEstados.Mayusculas
                .Dispose()
                oDlgComentariosMemo = Nothing

            End With

        End If
    End Sub

    Private Sub ComentariosMemo_CloseUp(ByVal sender As Object, ByVal e As CloseUpEventArgs) Handles ComentariosMemo.CloseUp
        ' Unlike the keyboard path, this one has no length check, so an accepted empty value is
        ' written too.
        If e.AcceptValue = True Then
            GridView.SetRowCellValue(GridView.FocusedRowHandle, "Observaciones", e.Value)
            Aplicacion.Venta.ActualizaLinea(CInt(GridView.GetRowCellValue(GridView.FocusedRowHandle, GridView.Columns("Contador"))), "Observaciones", e.Value, True)
        End If
    End Sub

#End Region

End Class
