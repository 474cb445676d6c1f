' Handles focus moving between rows of the payment grid. It moves amounts between the row just
' left and the row just entered. When bEliminarValor is set, it restores a fixed amount on the
' previous row. That amount depends on whether either row is an on-account payment, a points
' payment, or a method flagged EsMoneda in the FormasDePago table. Otherwise, when
' blnAcarreoImporte is on, it carries the unpaid part of the sale total into the new row. The
' redistributing paths end with ActualizaCambio; outside the points case, the method then opens
' the cell editor and refreshes the customer display.
#Region "Imports"

Imports DevExpress.XtraEditors
Imports TelviZa.Win.Controls
Imports TelviZa.Win.Helpers.Grid

#End Region

Partial Public Class frmCobrar
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Declaraciones"

#End Region

#Region "GridView_FocusedRowChanged"
    Private Sub GridView_FocusedRowChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles GridView.FocusedRowChanged
        ' Negative handles, such as group rows or the new-item row, hold no payment, so nothing is
        ' redistributed.
        If (e.FocusedRowHandle < 0) Then Return
        ' When the form is opened from ticket generation and invoicing with the usual payment
        ' method is configured, the grid amounts are left exactly as prepared.
        If blnComprobarSiProvieneDeUnTicket Then 'Comprobar si es una llamada desde la generacion de un ticket
            If Parametros.Cobros.Configuracion.blnGenerarFacturaFormaDePagoHabitualOrigenTicket Then
                Return
            End If
        End If
        ' Both edit flags are reset so that typing in the new row starts a fresh value instead of
        ' appending to the previous one.
        blnDecimalPendiente = False    ' no es necesario pero es posible que elija un texto del combo con punto decimal
        blnPrimeraEdicion = True
        GridView.FocusedColumn = GridView.Columns.Item("Importe")
        ' This path applies when either the row left or the row entered is the on-account payment
        ' method.
        If ((GridView.GetRowCellValue(e.PrevFocusedRowHandle, "FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoPagoEntregaACuenta) OrElse (GridView.GetRowCellValue(e.FocusedRowHandle, "FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoPagoEntregaACuenta)) Then

            ' bEliminarValor is cleared before it is acted on, so each time it is set the restore
            ' happens only once.
            If bEliminarValor = True Then
                bEliminarValor = False
                ' The on-account amount is capped at the rounded sale total. For example, ACuenta
                ' 80 with a total of 50.00 writes 50.00 into the previous row.
                PagadoACuenta = Math.Min(ACuenta, Math.Round(Venta.ImporteTotalVenta, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")))
                GridView.SetRowCellValue(e.PrevFocusedRowHandle, "Importe", PagadoACuenta)
                GridView.SetRowCellValue(e.PrevFocusedRowHandle, "ImporteDivisaOrigen", PagadoACuenta)
                ActualizaCambio()
            End If

            ' Entering the on-account row never carries amounts or opens the editor. With receipt
            ' editing locked, no on-account move does either.
            If GridView.GetRowCellValue(GridView.FocusedRowHandle, "FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoPagoEntregaACuenta Then Exit Sub
            If Parametros.Cobros.Configuracion.blnBloquearEdicionRecibos Then Exit Sub
        End If

        ' When neither restore nor exit happens here, a move involving a points row does nothing
        ' more, because all the remaining logic sits in the Else branch.
        If (GridView.GetRowCellValue(e.PrevFocusedRowHandle, "FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoPuntos) OrElse (GridView.GetRowCellValue(e.FocusedRowHandle, "FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoPuntos) Then
            If bEliminarValor = True Then
                bEliminarValor = False
                GridView.SetRowCellValue(e.PrevFocusedRowHandle, "Importe", ImportePuntos)
                GridView.SetRowCellValue(e.PrevFocusedRowHandle, "ImporteDivisaOrigen", ImportePuntos)
                ActualizaCambio()
                Exit Sub
            End If
        Else

            ' EsMoneda is read from the database for each row tested, with apostrophes in the code
            ' doubled to fit inside the SQL literal. A match puts the whole rounded sale total
            ' back on the previous row.
            If (GridView.GetRowCellValue(e.PrevFocusedRowHandle, "FormaDePago") IsNot Nothing AndAlso GridView.GetRowCellValue(e.PrevFocusedRowHandle, "FormaDePago") <> Parametros.FormasDePago.Configuracion.strCodigoPagoEntregaACuenta AndAlso _
                VGSQL.ExecuteSQLScalar("SELECT EsMoneda FROM FormasDePago WHERE FormaDePago='" & Convert.ToString(GridView.GetRowCellValue(e.PrevFocusedRowHandle, "FormaDePago")).Replace("'", "''") & "'", True) = 1) OrElse _
               (GridView.GetRowCellValue(e.FocusedRowHandle, GridView.Columns("FormaDePago")) IsNot Nothing AndAlso GridView.GetRowCellValue(e.FocusedRowHandle, "FormaDePago") <> Parametros.FormasDePago.Configuracion.strCodigoPagoEntregaACuenta AndAlso _
                VGSQL.ExecuteSQLScalar("SELECT EsMoneda FROM FormasDePago WHERE FormaDePago='" & Convert.ToString(GridView.GetRowCellValue(e.FocusedRowHandle, "FormaDePago")).Replace("'", "''") & "'", True) = 1) Then
                If bEliminarValor = True Then
                    bEliminarValor = False
                    GridView.SetRowCellValue(e.PrevFocusedRowHandle, "Importe", Math.Round(Venta.ImporteTotalVenta, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")))
                    GridView.SetRowCellValue(e.PrevFocusedRowHandle, "ImporteDivisaOrigen", Math.Round(Venta.ImporteTotalVenta, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")))
                    ActualizaCambio()
                    Exit Sub
                End If
            End If
            ' Carrying only happens while blnAcarreoImporte is set; otherwise focus just moves and
            ' the editor opens.
            If blnAcarreoImporte = True Then ' Acarreando importes
                dblResto = 0
                ' A previous row whose amount is DBNull is set to 0 before any voucher check.
                If GridView.GetRowCellValue(e.FocusedRowHandle, "FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoValeRecibido OrElse _
                   GridView.GetRowCellValue(e.FocusedRowHandle, "FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoValeEmitido Then
                    ' Cuando cobre con vales, que no permita cambiar el valor en el grid
                    If GridView.GetRowCellValue(e.PrevFocusedRowHandle, "Importe") Is DBNull.Value Then GridView.SetRowCellValue(e.PrevFocusedRowHandle, "Importe", 0)

                    ' Non-habitual customers may use vouchers and keep BtRecibos enabled. For the
                    ' habitual customer, a warning is shown and the same exit checks follow.
                    If Venta.Cliente.Rows(0).Item("CodigoDeCliente") <> Parametros.General.Configuracion.dttClienteHabitual.Rows(0).Item("CodigoDeCliente") Then
                        ' El cliente no es habitual
                        BtRecibos.Enabled = True
                        ' A voucher row that already holds an amount while vouchers are selected
                        ' is left untouched. A received-voucher row is also left alone unless
                        ' voucher editing is allowed.
                        If GridView.GetRowCellValue(e.FocusedRowHandle, "ImporteDivisaOrigen") > 0 AndAlso Me.ImporteValesSeleccionados > 0 Then Exit Sub
                        If Not Parametros.Cobros.Configuracion.blnEditarImporteVales Then
                            If GridView.GetRowCellValue(e.FocusedRowHandle, "FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoValeRecibido Then Exit Sub
                        End If
                    Else
                        ' Si el cliente es habitual, permito cobrar con vales
                        XtraMessageBox.Show(Aplicacion.CadenaTraducida(Me.Name, "msg_FormaPagoIncorrecta", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        ' BtRecibos is disabled in every sector except RES; in RES it is disabled
                        ' only when vouchers are activated there.
                        If Parametros.General.Configuracion.strSector.ToUpper <> "RES" OrElse (Parametros.General.Configuracion.strSector.ToUpper = "RES" AndAlso Parametros.Cobros.Configuracion.blnActivarValesRES) Then
                            BtRecibos.Enabled = False
                        End If
                        If GridView.GetRowCellValue(e.FocusedRowHandle, "ImporteDivisaOrigen") > 0 AndAlso Me.ImporteValesSeleccionados > 0 Then Exit Sub
                        If Not Parametros.Cobros.Configuracion.blnEditarImporteVales Then
                            If GridView.GetRowCellValue(e.FocusedRowHandle, "FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoValeRecibido Then Exit Sub
                        End If
                    End If
                End If
                'CALCULAR EL IMPORTE RELATIVO AL PRECIO DE VENTA
                If Math.Abs(Math.Round(Venta.ImporteTotalVenta, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))) >= Math.Abs(CalcularTotalRepartido) Then
                    ' Si no es pago en vales, si hay ya más dinero que pagar, salgo
                    If GridView.GetRowCellValue(e.PrevFocusedRowHandle, "FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoValeRecibido AndAlso (GridView.GetRowCellValue(e.PrevFocusedRowHandle, "ImporteDivisaOrigen") > 0 And Me.ImporteValesSeleccionados > 0 And Math.Round(Venta.ImporteTotalVenta, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")) = CalcularTotalRepartido()) Then
                        ' Si estoy cobrando con vales y ya he cubierto el importe, salgo
                        Exit Sub
                    Else
                        ' Pending is the rounded total minus what the grid already shares out. For
                        ' example, total -50 with -20 distributed gives -(50-20) = -30.
                        Dim dblPendiente As Double
                        If Math.Round(Venta.ImporteTotalVenta, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")) < 0 AndAlso CalcularTotalRepartido() < 0 Then
                            dblPendiente = Math.Abs(Math.Round(Venta.ImporteTotalVenta, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))) - Math.Abs(CalcularTotalRepartido())
                            dblPendiente = dblPendiente * (-1)
                        Else
                            dblPendiente = Math.Round(Venta.ImporteTotalVenta, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")) - CalcularTotalRepartido()
                        End If

                        ' The previous row's origin-currency amount is kept as the remainder that
                        ' stays on that row.
                        dblResto = GridView.GetRowCellValue(e.PrevFocusedRowHandle, "ImporteDivisaOrigen")
                        ' Me queda resto
                        If dblPendiente = 0 Then
                            ' If nothing is pending, the previous row's amount moves entirely. For
                            ' example, total 50 fully on the previous row gives the new row 50 and
                            ' the previous row 0.
                            dblPendiente = dblResto
                            dblResto = 0
                        End If
                        ' Whatever the new row already held is added, so its existing amount is
                        ' not lost when the pending part is written.
                        Dim valueAdicional As Double = GridView.GetRowCellValue(e.FocusedRowHandle, "ImporteDivisaOrigen")
                        dblPendiente += valueAdicional
                        ' An empty, zero or negative exchange factor becomes 1 so the division below has
                        ' a factor.
                        If GridView.GetRowCellValue(e.FocusedRowHandle, "FactorCambioDivisa") Is DBNull.Value OrElse GridView.GetRowCellValue(e.FocusedRowHandle, "FactorCambioDivisa") <= 0 Then
                            GridView.SetRowCellValue(e.FocusedRowHandle, "FactorCambioDivisa", 1)
                        End If
                        ' Pending is converted with the new row's factor, and the remainder with
                        ' the previous row's own factor, before each is written back.
                        dblPendiente = dblPendiente / GridView.GetRowCellValue(e.FocusedRowHandle, "FactorCambioDivisa")
                        dblResto = dblResto / GridView.GetRowCellValue(e.PrevFocusedRowHandle, "FactorCambioDivisa")
                        GridView.SetRowCellValue(e.FocusedRowHandle, "Importe", Math.Round(dblPendiente, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")))
                        ' ActualizaImportes receives the unrounded value, while the Importe cell
                        ' gets it rounded to the company's DecimalesImporte.
                        ActualizaImportes(e.FocusedRowHandle, dblPendiente)
                        ' Si queda valor en el ASIENTO ANTERIOR lo dejo en la fila anterior
                        GridView.SetRowCellValue(e.PrevFocusedRowHandle, "Importe", Math.Round(dblResto, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")))
                        ActualizaImportes(e.PrevFocusedRowHandle, dblResto)
                        If GridView.GetRowCellValue(e.PrevFocusedRowHandle, "FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoPagoEntregaACuenta Then
                            ' When the row left is on-account, PagadoACuenta follows the remainder
                            ' kept on it, so both stay equal.
                            PagadoACuenta = Math.Round(dblResto, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))
                        End If
                        ActualizaCambio()
                        ' blnGridClick is reset once the carry is done.
                        blnGridClick = False
                    End If
                End If
            End If
            ' The editor is opened on the Importe column chosen above, so the carried amount can
            ' be overwritten at once.
            ShowAndSelectEditor(GridView)
            ' The customer display is not refreshed while the form is still starting.
            If blnIniciando = False Then
                Call MensajeVisorCliente()
            End If
        End If
    End Sub
#End Region

End Class
