' Copies the payment rows shown in the grid into Venta.ImportesDePago and sets up how the grid and
' the amount editor display and accept amounts. Both methods take their precision from
' DecimalesImporte in the first company row, so stored and displayed amounts use the same number
' of decimals.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports CynoRex.TPV.Net.PublicClass
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.Utils
Imports System.Math

Partial Public Class frmPedidoDeClienteEditarCab
    Inherits DevExpress.XtraEditors.XtraForm

    Private Sub CargaImportesPago()

        ' Clearing first means each call rebuilds the table instead of appending duplicate payment
        ' rows.
        Venta.ImportesDePago.Rows.Clear()
        For intIndice As Integer = 0 To GridView.DataRowCount - 1

            Dim strFormaDePago As String = GridView.GetRowCellValue(intIndice, GridView.Columns("FormaDePago"))
            ' Math.Round uses banker's rounding by default, so with 2 decimals 10.125 becomes
            ' 10.12.
            Dim dblImporte As Double = Math.Round(GridView.GetRowCellValue(intIndice, GridView.Columns("Importe")), _
                                                Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))
            Dim dblImporteDivisaOrigen As Double = Math.Round(GridView.GetRowCellValue(intIndice, GridView.Columns("ImporteDivisaOrigen")), _
                                                Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))
            ' A row is skipped when its origin-currency amount rounds to zero, even if Importe
            ' itself is non-zero.
            If dblImporteDivisaOrigen <> 0 Then
                Dim rowImporte As DataRow = Venta.ImportesDePago.NewRow
                rowImporte("FormaDePago") = strFormaDePago
                rowImporte("DocumentoDePago") = GridView.GetRowCellValue(intIndice, GridView.Columns("DocumentoDePago"))
                rowImporte("ImporteDivisaOrigen") = dblImporteDivisaOrigen
                rowImporte("Importe") = dblImporte
                ' The Nuevo columns start equal to the loaded amounts.
                rowImporte("ImporteDivOrigenNuevo") = dblImporteDivisaOrigen
                rowImporte("ImporteNuevo") = dblImporte
                Venta.ImportesDePago.Rows.Add(rowImporte)
            End If
        Next

    End Sub

    Private Sub PreparaGrid()

        Dim col As GridColumn

        col = GridView.Columns.ColumnByName("ColDocumentoDePago")
        With col
            .Caption = Aplicacion.CadenaTraducida(Name, "Grid_Col_DocumentoDePago", False)
            ' The document column stays read-only and unfocusable, while the amount column below
            ' can take focus.
            .OptionsColumn.AllowEdit = False
            .OptionsColumn.AllowFocus = False
        End With
        col = GridView.Columns.ColumnByName("ColImporte")
        With col
            .Caption = Aplicacion.CadenaTraducida(Name, "Grid_Col_ACuenta", False)
            .DisplayFormat.FormatType = FormatType.Numeric
            ' With DecimalesImporte of 2 this gives the format "n2".
            .DisplayFormat.FormatString = "n" & Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")
            .OptionsColumn.AllowFocus = True
        End With
        With txtImporte
            .AllowNegatives = True
            .Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
            .Mask.EditMask = "n" & Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")
            ' The on-screen keyboard is shown only when the touch-screen setting is on.
            .TouchScreenKeyboard = Parametros.General.Configuracion.blnPantallaTactil
        End With
        ' With 2 decimals the total is shown as "{0:n2}".
        GridView.Columns("Importe").SummaryItem.DisplayFormat = _
            "{0:n" & Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte") & "}"
        GridView.OptionsCustomization.AllowColumnMoving = False

    End Sub

End Class
