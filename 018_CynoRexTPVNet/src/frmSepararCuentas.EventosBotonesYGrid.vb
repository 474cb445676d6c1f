' Splits a sale's lines between two tables and handles the amounts typed for each payment method.
' BtMenos_Click moves selected lines from the destination grid back into dttOrigen, drops emptied
' lines from dttDestino and refreshes both grids and totals. The proportional option and the diner
' count restore the original sale through VolverVentaOriginal before changing the split mode. The
' payment grid's CellValueChanging checks each amount against ImporteVenta and can set
' bEliminarValor, which FocusedRowChanged reads later to reset the row being left. With
' blnAcarreoImporte set, moving focus carries the unassigned amount onto the newly focused row
' through the shared dblResto field.
Imports TelviZa.Win.Controls
Imports CynoRex.TPV.Net.Parametros
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraEditors
Imports System.Drawing
Imports System.Windows.Forms

Partial Public Class frmSepararCuentas
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Declarations "
#End Region

#Region " Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' Moves each selected line of GVD back into dttOrigen, matched by its Contador key. Lines
    ''' marked Proporcional "P" move whole; any other line moves one unit, or its whole quantity
    ''' when that is less than one. Emptied lines are removed only after this scan, so row handles
    ''' don't shift while the selection is being read.
    ''' </summary>
    Private Sub BtMenos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtMenos.Click
        Dim drwEncontrado As DataRow
        Dim dtrArticulo As DataRow
        Dim intContador As Int32
        Try
            ' Without a selection nothing happens; the loop reads every data row and skips the
            ' unselected ones rather than walking the selected handles.
            If GVD.SelectedRowsCount > 0 Then
                Dim objClave(0) As Object
                For intContador = 0 To GVD.DataRowCount - 1
                    If GVD.IsRowSelected(GVD.GetRowHandle(intContador)) Then
                        objClave(0) = GVD.GetRowCellValue(GVD.GetRowHandle(intContador), "Contador")
                        ' Find needs Contador as dttOrigen's primary key; a match means part of
                        ' the line is still on the origin side, so amounts are added to that row
                        ' instead of a new row being made.
                        drwEncontrado = dttOrigen.Rows.Find(objClave)
                        If Not drwEncontrado Is Nothing Then
                            ' A proportional line is never split by unit: its full quantity and
                            ' amount go back, and the destination row drops to zero, which marks
                            ' it for removal below.
                            If GVD.GetRowCellValue(GVD.GetRowHandle(intContador), "Proporcional") = "P" Then
                                drwEncontrado("CantidadFacturada") += GVD.GetRowCellValue(GVD.GetRowHandle(intContador), "CantidadFacturada")
                                drwEncontrado("Importe") += GVD.GetRowCellValue(GVD.GetRowHandle(intContador), "Importe")
                                GVD.SetRowCellValue(GVD.GetRowHandle(intContador), "Importe", 0)
                                GVD.SetRowCellValue(GVD.GetRowHandle(intContador), "CantidadFacturada", 0)
                            Else
                                drwEncontrado("CantidadFacturada") += IIf(GVD.GetRowCellValue(GVD.GetRowHandle(intContador), "CantidadFacturada") < 1, GVD.GetRowCellValue(GVD.GetRowHandle(intContador), "CantidadFacturada"), 1)
                                ' The unit amount is Importe / CantidadFacturada, rounded to the
                                ' company's DecimalesImporte. For example, 7.50 over 3 units at 2
                                ' decimals moves 2.50 to the origin and leaves 5.00 for 2 units
                                ' here. Below one unit the whole remaining amount moves. Both
                                ' amounts divide by the current quantity, so they must be updated
                                ' before the quantity is reduced below.
                                drwEncontrado("Importe") = drwEncontrado("Importe") + System.Math.Round(GVD.GetRowCellValue(GVD.GetRowHandle(intContador), "Importe") / GVD.GetRowCellValue(GVD.GetRowHandle(intContador), "CantidadFacturada") * IIf(GVD.GetRowCellValue(GVD.GetRowHandle(intContador), "CantidadFacturada") < 1, GVD.GetRowCellValue(GVD.GetRowHandle(intContador), "CantidadFacturada"), 1), CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))
                                GVD.SetRowCellValue(GVD.GetRowHandle(intContador), "Importe", GVD.GetRowCellValue(GVD.GetRowHandle(intContador), "Importe") - System.Math.Round(GVD.GetRowCellValue(GVD.GetRowHandle(intContador), "Importe") / GVD.GetRowCellValue(GVD.GetRowHandle(intContador), "CantidadFacturada") * IIf(GVD.GetRowCellValue(GVD.GetRowHandle(intContador), "CantidadFacturada") < 1, GVD.GetRowCellValue(GVD.GetRowHandle(intContador), "CantidadFacturada"), 1), CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")))
                                GVD.SetRowCellValue(GVD.GetRowHandle(intContador), "CantidadFacturada", GVD.GetRowCellValue(GVD.GetRowHandle(intContador), "CantidadFacturada") - IIf(GVD.GetRowCellValue(GVD.GetRowHandle(intContador), "CantidadFacturada") < 1, GVD.GetRowCellValue(GVD.GetRowHandle(intContador), "CantidadFacturada"), 1))
                            End If
                            ' AcceptChanges marks the updated origin row as unchanged, so the
                            ' added amounts become its current values rather than pending edits.
                            drwEncontrado.AcceptChanges()
                        Else
                            ' No origin row has this Contador, so one is built from the
                            ' destination line with the same split of quantity and amount, and its
                            ' other columns are copied.
                            dtrArticulo = dttOrigen.NewRow
                            If GVD.GetRowCellValue(GVD.GetRowHandle(intContador), "Proporcional") = "P" Then
                                dtrArticulo.Item("CantidadFacturada") = GVD.GetRowCellValue(GVD.GetRowHandle(intContador), "CantidadFacturada")
                                dtrArticulo.Item("Importe") = GVD.GetRowCellValue(GVD.GetRowHandle(intContador), "Importe")
                                GVD.SetRowCellValue(GVD.GetRowHandle(intContador), "Importe", 0)
                                GVD.SetRowCellValue(GVD.GetRowHandle(intContador), "CantidadFacturada", 0)
                            Else
                                ' Takes one unit, or the whole quantity when it is one or less.
                                ' For example, 0.5 of a line worth 3.00 moves 0.5 and 3.00/0.5*0.5
                                ' = 3.00, which leaves the destination line at zero.
                                dtrArticulo.Item("CantidadFacturada") = IIf(GVD.GetRowCellValue(GVD.GetRowHandle(intContador), "CantidadFacturada") > 1, 1, GVD.GetRowCellValue(GVD.GetRowHandle(intContador), "CantidadFacturada"))
                                dtrArticulo.Item("Importe") = System.Math.Round(GVD.GetRowCellValue(GVD.GetRowHandle(intContador), "Importe") / GVD.GetRowCellValue(GVD.GetRowHandle(intContador), "CantidadFacturada") * IIf(GVD.GetRowCellValue(GVD.GetRowHandle(intContador), "CantidadFacturada") < 1, GVD.GetRowCellValue(GVD.GetRowHandle(intContador), "CantidadFacturada"), 1), CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))
                                GVD.SetRowCellValue(GVD.GetRowHandle(intContador), "Importe", GVD.GetRowCellValue(GVD.GetRowHandle(intContador), "Importe") - System.Math.Round(GVD.GetRowCellValue(GVD.GetRowHandle(intContador), "Importe") / GVD.GetRowCellValue(GVD.GetRowHandle(intContador), "CantidadFacturada") * IIf(GVD.GetRowCellValue(GVD.GetRowHandle(intContador), "CantidadFacturada") < 1, GVD.GetRowCellValue(GVD.GetRowHandle(intContador), "CantidadFacturada"), 1), CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")))
                                GVD.SetRowCellValue(GVD.GetRowHandle(intContador), "CantidadFacturada", GVD.GetRowCellValue(GVD.GetRowHandle(intContador), "CantidadFacturada") - IIf(GVD.GetRowCellValue(GVD.GetRowHandle(intContador), "CantidadFacturada") < 1, GVD.GetRowCellValue(GVD.GetRowHandle(intContador), "CantidadFacturada"), 1))
                            End If
                            dtrArticulo.Item("CodigoDeArticulo") = GVD.GetRowCellValue(GVD.GetRowHandle(intContador), "CodigoDeArticulo")
                            dtrArticulo.Item("Descripcion") = GVD.GetRowCellValue(GVD.GetRowHandle(intContador), "Descripcion")
                            dtrArticulo.Item("PrecioVenta") = GVD.GetRowCellValue(GVD.GetRowHandle(intContador), "PrecioVenta")
                            ' Copying Contador lets the next press on the same line find this row
                            ' through Rows.Find and add to it.
                            dtrArticulo.Item("Contador") = GVD.GetRowCellValue(GVD.GetRowHandle(intContador), "Contador")
                            dtrArticulo.Item("PorDescuento") = GVD.GetRowCellValue(GVD.GetRowHandle(intContador), "PorDescuento")
                            dttOrigen.Rows.Add(dtrArticulo)
                        End If
                    End If
                Next
                ' Removes every destination row left with zero quantity. After each removal the
                ' counter goes back to -1, so the scan restarts from the first row of the
                ' shortened view. The row handle is used directly as the index into
                ' dttDestino.Rows.
                intContador = 0
                While intContador <= GVD.DataRowCount - 1
                    If GVD.GetRowCellValue(GVD.GetRowHandle(intContador), "CantidadFacturada") = 0 Then
                        dttDestino.Rows.RemoveAt(GVD.GetRowHandle(intContador))
                        intContador = -1
                    End If
                    intContador += 1
                End While
                ' With no lines left on the destination side there is nothing to charge, so the
                ' charge button is disabled.
                If dttDestino.Rows.Count = 0 Then
                    BtCobrar.Enabled = False
                End If
                GVO.RefreshData()
                GVD.RefreshData()
                ' Both grids are refreshed before ActualizaImportes recalculates the totals, and
                ' STD is unchecked as it is on any focus change in GVD.
                ActualizaImportes()
                STD.Checked = False
            End If
        Catch ex As Exception
            ' Any exception is shown to the user and not rethrown. Changes already made to either
            ' table before the failure are not undone.
            MsgBox("Error eliminando articulo " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Charging goes through ProcesaTecla with keyAceptar, so the button and the accept key share
    ''' one path.
    ''' </summary>
    Private Sub BtCobrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCobrar.Click
        ProcesaTecla(sender, Navegacion.keyAceptar, "")
    End Sub

#Region "Cuentas Proporcionales y Partidas"
    ''' <summary>
    ''' Every change of the proportional option first restores the original sale, so a split made in
    ''' one mode never carries into the other. In proportional mode btMas shows the diner divisor,
    ''' e.g. "/ 4", and the diner count can be edited. Leaving the mode clears that text, puts back
    ''' the button image and unchecks STO.
    ''' </summary>
    Private Sub RBP_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBP.CheckedChanged
        VolverVentaOriginal()
        If RBP.Checked Then
            btMas.Text = "/ " & SEComensales.Value
            SEComensales.Enabled = True
            STO.Checked = True
        Else
            btMas.Text = ""
            SEComensales.Enabled = False
            btMas.ImageButton = Aplicacion.resImagenes.GetResource("General.Next.png")
            STO.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' The diner count only matters in proportional mode. There the sale is restored again and the
    ''' button shows the new divisor.
    ''' </summary>
    Private Sub SEComensales_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SEComensales.EditValueChanged
        If RBP.Checked Then
            VolverVentaOriginal()
            btMas.Text = "/ " & SEComensales.Value
        End If
    End Sub

#End Region

#Region " Valores "
    ''' <summary>
    ''' Validates an amount typed into the payment grid. For payment methods whose EsMoneda is 1 or
    ''' NULL, a positive sale cannot be overpaid, and a zero or negative one cannot go below its
    ''' total. Val turns non-numeric input into 0.
    ''' </summary>
    Private Sub GridView_CellValueChanging(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles GridView.CellValueChanging
        Try
            bEliminarValor = False
            ' The payment method name is placed in the SQL with its single quotes doubled, and a
            ' NULL EsMoneda counts as 1.
            If VGSQL.ExecuteSQLScalar("SELECT CASE WHEN EsMoneda IS NULL THEN 1 ELSE EsMoneda END FROM FormasDePago WHERE FormaDePago='" & Convert.ToString(GridView.GetRowCellValue(e.RowHandle, "FormaDePago")).Replace("'", "''") & "'", True) = 1 Then
                If ImporteVenta() > 0 Then
                    ' Overpayment is clamped: the row gets the full ImporteVenta, the editor is
                    ' closed, totals and change are recomputed with that value, and the exit skips
                    ' the general update below.
                    If Val(e.Value) > ImporteVenta() Then
                        XtraMessageBox.Show(Aplicacion.CadenaTraducida("frmMovimientoDeFondos", "msg_ImporteSuperiorAlTotal", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        GridView.SetRowCellValue(e.RowHandle, "Importe", ImporteVenta())
                        GridView.CloseEditor()
                        ArrastrarImporteFPHabitual()
                        ActualizaImportes(e.RowHandle, ImporteVenta())
                        ActualizaCambio()
                        Exit Sub
                    End If
                Else
                    ' For a zero or negative total, e.g. -10, typing -15 is rejected. Instead of
                    ' changing the cell here, bEliminarValor asks GridView_FocusedRowChanged to
                    ' reset the row when focus leaves it.
                    If Val(e.Value) < ImporteVenta() Then
                        XtraMessageBox.Show(Aplicacion.CadenaTraducida("frmMovimientoDeFondos", "msg_ImporteSuperiorAlTotal", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        bEliminarValor = True
                        Exit Sub
                    End If
                End If
            End If
            ' Amounts above 999999 are flagged the same way for any payment method. Every other
            ' value is spread through ArrastrarImporteFPHabitual and ActualizaImportes, and then
            ' change is recomputed.
            If Val(e.Value) > 999999 Then
                bEliminarValor = True
            Else
                ArrastrarImporteFPHabitual()
                ActualizaImportes(e.RowHandle, Val(e.Value))
                ActualizaCambio()
            End If
        Catch ex As Exception
            ' Any failure in the checks or updates records this row's amount as 0 and recomputes
            ' change. The exception is not shown.
            ActualizaImportes(e.RowHandle, 0)
            ActualizaCambio()
        End Try
    End Sub
    ''' <summary>
    ''' Runs on each focus move in the payment grid. It first applies a reset queued by
    ''' GridView_CellValueChanging. Then, with blnAcarreoImporte set, it carries the unassigned part
    ''' of the sale onto the newly focused row.
    ''' </summary>
    Private Sub GridView_FocusedRowChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles GridView.FocusedRowChanged
        ' Only non-negative row handles are handled. Focus goes to the Importe column, and the
        ' editor is opened again at the end.
        If e.FocusedRowHandle >= 0 Then
            GridView.FocusedColumn = GridView.Columns("Importe")
            ' The queued reset applies when the row being left or the row being entered uses a
            ' payment method with EsMoneda 1 or NULL. It writes the full sale total into both
            ' amount columns of the row being left.
            If (Not GridView.GetRowCellValue(e.PrevFocusedRowHandle, GridView.Columns("FormaDePago")) Is Nothing AndAlso VGSQL.ExecuteSQLScalar("SELECT CASE WHEN EsMoneda IS NULL THEN 1 ELSE EsMoneda END FROM FormasDePago WHERE FormaDePago='" & Convert.ToString(GridView.GetRowCellValue(e.PrevFocusedRowHandle, "FormaDePago")).Replace("'", "''") & "'", True) = 1) OrElse (Not GridView.GetRowCellValue(e.FocusedRowHandle, GridView.Columns("FormaDePago")) Is Nothing AndAlso VGSQL.ExecuteSQLScalar("SELECT CASE WHEN EsMoneda IS NULL THEN 1 ELSE EsMoneda END FROM FormasDePago WHERE FormaDePago='" & Convert.ToString(GridView.GetRowCellValue(e.FocusedRowHandle, "FormaDePago")).Replace("'", "''") & "'", True) = 1) Then
                If bEliminarValor Then
                    bEliminarValor = False
                    GridView.SetRowCellValue(e.PrevFocusedRowHandle, "Importe", ImporteVenta())
                    GridView.SetRowCellValue(e.PrevFocusedRowHandle, "ImporteDivisaOrigen", ImporteVenta())
                    ActualizaCambio()
                    Exit Sub
                End If
            End If
            ' The carry uses the shared dblResto field, cleared first, and runs only while the
            ' sale total is not less than the amount already distributed.
            If blnAcarreoImporte Then
                Dim dblTotal As Double
                Dim dblProducto As Double
                dblResto = 0
                If ImporteVenta() >= CalcularTotalRepartido() Then
                    ' The unassigned amount goes to the new row on top of its own
                    ' ImporteDivisaOrigen, while the previous row keeps its own. When nothing is
                    ' unassigned, the previous row's whole amount moves instead. For example, with
                    ' a sale of 20 fully paid by one row of 20 at factor 1 and the new row at 0,
                    ' dblTotal becomes 20 and dblResto 0, so the new row gets 20 and the previous
                    ' row 0.
                    dblTotal = ImporteVenta() - CalcularTotalRepartido()
                    dblResto = GridView.GetRowCellValue(e.PrevFocusedRowHandle, GridView.Columns("ImporteDivisaOrigen"))
                    If dblTotal = 0 Then
                        dblTotal = dblResto
                        dblResto = 0
                    End If
                    dblProducto = GridView.GetRowCellValue(e.FocusedRowHandle, GridView.Columns("ImporteDivisaOrigen"))
                    dblTotal += dblProducto
                    ' Each amount is divided by its own row's FactorCambioDivisa. The Importe cell
                    ' gets the value rounded to DecimalesImporte, while ActualizaImportes receives
                    ' the unrounded value.
                    dblTotal = dblTotal / GridView.GetRowCellValue(e.FocusedRowHandle, GridView.Columns("FactorCambioDivisa"))
                    dblResto = dblResto / GridView.GetRowCellValue(e.PrevFocusedRowHandle, GridView.Columns("FactorCambioDivisa"))
                    GridView.SetRowCellValue(e.FocusedRowHandle, GridView.Columns("Importe"), System.Math.Round(dblTotal, CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")))
                    ActualizaImportes(e.FocusedRowHandle, dblTotal)
                    GridView.SetRowCellValue(e.PrevFocusedRowHandle, GridView.Columns("Importe"), System.Math.Round(dblResto, CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")))
                    ActualizaImportes(e.PrevFocusedRowHandle, dblResto)
                    ActualizaCambio()
                End If
            End If
            Grid.ShowAndSelectEditor(GridView)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Moving focus in either split grid unchecks that grid's toggle: STD for GVD, STO for GVO.
    ''' </summary>
    Private Sub GVD_FocusedRowChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles GVD.FocusedRowChanged
        STD.Checked = False
    End Sub
    Private Sub GVO_FocusedRowChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles GVO.FocusedRowChanged
        STO.Checked = False
    End Sub
End Class
