' Prepares the account-splitting form's two item grids, GVO and GVD, and rebuilds the sale's
' payment table from the payment grid. FormateaGrid sets translated captions, numeric masks driven
' by the company's decimal settings, and hidden columns on both grids. CargaImportesPago reads
' GridView in two passes: the first picks up the on-account advance, and the second copies the
' payments that pass a non-zero filter into Venta.ImportesDePago, netting the change given from
' habitual-form payments and adding the advance back. The Venta object holds the shared state, and
' its totals and flags are reset before being filled again.
Imports DevExpress.XtraEditors
Imports System
Imports System.Data
Imports CynoRex.Helpers
Imports CynoRex.TPV.Net.Parametros


Partial Public Class frmSepararCuentas
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Formateos y Carga"

    ''' <summary>
    ''' GVO and GVD get matching captions, masks and hidden columns; only GVD has the Proporcional
    ''' column, which is given a caption and then hidden.
    ''' </summary>
    Private Sub FormateaGrid()
        Try
            ' Columnas visibles
            GVO.Columns("Descripcion").Caption = CadenaTraducida("Generico", "Descripcion", False)
            ' Mid keeps the first three characters of the translated word and appends a period, so
            ' "Cantidad" would become "Can.".
            GVO.Columns("CantidadFacturada").Caption = Mid(CadenaTraducida("Generico", "Cantidad", False), 1, 3) + "."
            GVO.Columns("PrecioVenta").Caption = CadenaTraducida("frmVentas_Grid_Col", "PrecioVenta", False)
            GVO.Columns("Importe").Caption = CadenaTraducida("Generico", "Importe", False)

            GVD.Columns("Descripcion").Caption = CadenaTraducida("Generico", "Descripcion", False)
            GVD.Columns("CantidadFacturada").Caption = Mid(CadenaTraducida("Generico", "Cantidad", False), 1, 3) + "."
            GVD.Columns("PrecioVenta").Caption = CadenaTraducida("frmVentas_Grid_Col", "PrecioVenta", False)
            GVD.Columns("Importe").Caption = CadenaTraducida("Generico", "Importe", False)
            GVD.Columns("Proporcional").Caption = "%"

            'Mascaras de formateo
            GVD.Columns("Importe").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            ' The format string is "n" plus the decimal count from the first row of dttEmpresa, so
            ' DecimalesImporte = 2 gives "n2" and shows 1234.5 as 1,234.50 under the current
            ' culture.
            GVD.Columns("Importe").DisplayFormat.FormatString = "n" & Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")
            GVD.Columns("PrecioVenta").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            ' Prices use DecimalesPrecio rather than DecimalesImporte, so prices and amounts can
            ' show different numbers of decimals.
            GVD.Columns("PrecioVenta").DisplayFormat.FormatString = "n" & Empresa.dttEmpresa.Rows(0).Item("DecimalesPrecio")

            GVO.Columns("Importe").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            GVO.Columns("Importe").DisplayFormat.FormatString = "n" & Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")
            GVO.Columns("PrecioVenta").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            GVO.Columns("PrecioVenta").DisplayFormat.FormatString = "n" & Empresa.dttEmpresa.Rows(0).Item("DecimalesPrecio")

            ' Columnas invisibles
            GVO.Columns("CodigoDeArticulo").Visible = False
            ' CodigoDeArticulo, PorDescuento and Contador stay in the bound data, so code can
            ' still read them from the rows, but they are not shown.
            GVD.Columns("CodigoDeArticulo").Visible = False
            GVO.Columns("PorDescuento").Visible = False
            GVD.Columns("PorDescuento").Visible = False
            GVO.Columns("Contador").Visible = False
            GVD.Columns("Contador").Visible = False
            GVD.Columns("Proporcional").Visible = False

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds Venta.ImportesDePago from the payment grid on every call. Clearing first keeps
    ''' repeated calls from duplicating rows, and the ValeEmitido, ACredito and ValeRecibido flags
    ''' are reset before being set again from the grid.
    ''' </summary>
    Private Sub CargaImportesPago()
        ' These hold the on-account advance found by the first loop and stay zero when the grid
        ' has no on-account row.
        Dim dblImporte As Double = 0
        Dim dblImporteDivisaOrigen As Double = 0

        Venta.ImportesDePago.Rows.Clear()
        ' ImporteCambioVales starts as the full change owed, and the habitual-form rows in the
        ' second loop use it up in grid order.
        Venta.ImporteCambioVales = Venta.ImporteCambio
        Venta.ImporteACredito = 0
        Venta.ImporteVales = 0
        Venta.ValeEmitido = False
        Venta.ACredito = False
        Venta.ValeRecibido = False

        Dim dblImportePago As Double
        Dim dblImporteDivisaOrigenPago As Double
        Dim dblFactorCambioDivisa As Double
        Dim drowAuxiliar As DataRow
        Dim strFormaDePago As String

        ' Adelanta a cuenta el cambio que nos han devuelto.
        For i As Integer = 0 To GridView.DataRowCount - 1
            If GridView.GetRowCellValue(i, GridView.Columns("FormaDePago")) = FormasDePago.Configuracion.strCodigoPagoEntregaACuenta Then
                ' This is a plain assignment, not a sum, so with several on-account rows the last
                ' one in grid order becomes the advance.
                dblImporte = Math.Round(GridView.GetRowCellValue(i, GridView.Columns("Importe")), Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))
                dblImporteDivisaOrigen = Math.Round(GridView.GetRowCellValue(i, GridView.Columns("ImporteDivisaOrigen")), Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))
            End If
        Next i
        For i As Integer = 0 To GridView.DataRowCount - 1
            strFormaDePago = GridView.GetRowCellValue(i, GridView.Columns("FormaDePago"))

            'En el caso de vale Emitido o crédito devuelve el importe en negativo
            dblImportePago = Math.Round(GridView.GetRowCellValue(i, GridView.Columns("Importe")), Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))
            dblImporteDivisaOrigenPago = Math.Round(GridView.GetRowCellValue(i, GridView.Columns("ImporteDivisaOrigen")), Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))

            ' The credit amount is assigned and the voucher amount summed, both before the zero
            ' filter, so the last matching credit row wins even when its amount is zero.
            If FormasDePago.Configuracion.strCodigoCredito = GridView.GetRowCellValue(i, GridView.Columns("FormaDePago")) Then
                Venta.ImporteACredito = dblImporteDivisaOrigenPago
            End If
            If FormasDePago.Configuracion.strCodigoValeEmitido = GridView.GetRowCellValue(i, GridView.Columns("FormaDePago")) _
                Or FormasDePago.Configuracion.strCodigoValeRecibido = GridView.GetRowCellValue(i, GridView.Columns("FormaDePago")) Then
                Venta.ImporteVales += dblImporteDivisaOrigenPago
            End If

            ' A row is kept when its original-currency amount is non-zero, or when it uses the
            ' habitual form and an advance exists, so a zero habitual row can still carry the
            ' advance.
            If dblImporteDivisaOrigenPago <> 0 OrElse (strFormaDePago = FormasDePago.Configuracion.strFormaDePagoHabitual And dblImporte <> 0) Then
                drowAuxiliar = Venta.ImportesDePago.NewRow()
                drowAuxiliar("FormaDePago") = strFormaDePago
                drowAuxiliar("DocumentoDePago") = GridView.GetRowCellValue(i, GridView.Columns("DocumentoDePago"))
                ' ImporteDivisaOrigen and Importe keep the amounts as entered; the change-netted
                ' values go to the Nuevo columns below.
                drowAuxiliar("ImporteDivisaOrigen") = dblImporteDivisaOrigenPago
                drowAuxiliar("Importe") = dblImportePago

                If strFormaDePago = FormasDePago.Configuracion.strFormaDePagoHabitual Then
                    ' Example: with change 5 and a habitual payment of 20 at factor 1, the else
                    ' branch leaves 15 in both amounts and sets the change to 0. With change 25
                    ' instead, the change drops to 5 and both new amounts become 0.
                    If Venta.ImporteCambioVales >= Math.Abs(dblImporteDivisaOrigenPago) Then
                        Venta.ImporteCambioVales -= dblImporteDivisaOrigenPago
                        dblImporteDivisaOrigenPago = 0
                        dblImportePago = 0
                    Else
                        dblImporteDivisaOrigenPago -= Venta.ImporteCambioVales
                        ' The local amount is recomputed by dividing the reduced original-currency
                        ' amount by the row's FactorCambioDivisa, e.g. 15 / 1.2 = 12.5, then
                        ' rounded to DecimalesImporte.
                        dblImportePago = Math.Round(dblImporteDivisaOrigenPago / GridView.GetRowCellValue(i, GridView.Columns("FactorCambioDivisa")), Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))
                        Venta.ImporteCambioVales = 0
                    End If
                    dblFactorCambioDivisa = GridView.GetRowCellValue(i, GridView.Columns("FactorCambioDivisa"))

                    ' The advance is added to every habitual-form row that passes the filter, not
                    ' only to the first.
                    dblImporteDivisaOrigenPago += dblImporteDivisaOrigen ' A Cuenta
                    dblImportePago += dblImporte ' A Cuenta
                End If

                drowAuxiliar("ImporteDivOrigenNuevo") = dblImporteDivisaOrigenPago
                drowAuxiliar("ImporteNuevo") = dblImportePago
                'FIN Cambios vale

                Venta.ImportesDePago.Rows.Add(drowAuxiliar)

                ' These flags are set only for rows added to the table, after the reset at the top
                ' of the method.
                If FormasDePago.Configuracion.strCodigoValeEmitido = strFormaDePago Then
                    Venta.ValeEmitido = True
                End If
                If FormasDePago.Configuracion.strCodigoCredito = strFormaDePago Then
                    Venta.ACredito = True
                End If
                If FormasDePago.Configuracion.strCodigoValeRecibido = strFormaDePago Then
                    Venta.ValeRecibido = True
                End If

            End If
        Next i


    End Sub

#End Region

End Class
