' Handles the payment grid and the button bar of the charge form: it decides which payment rows
' may be edited, forwards each command button to ProcesaTecla with a navigation key, and turns
' clicks on the coin and banknote buttons into amounts on the focused payment row. The editing
' rules in GridView_ShowingEditor and the early exits in pnbMonedero_Click check the same
' payment-method codes (received voucher, issued voucher, payment on account, points), so a change
' to one usually needs the matching change in the other. The money buttons rely on the form-level
' values blnPrimeraEdicion, blnAcarreoImporte, ACuenta and PagadoACuenta. Every amount change ends
' by calling ActualizaImportes, ActualizaCambio and ArrastrarImporteFPHabitual in that order.
Partial Public Class frmCobrar
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Cancels the cell editor for rows whose amount must not be typed; each check below only ever
    ''' sets e.Cancel to True, so once one check cancels, no later check restores editing.
    ''' </summary>
    Private Sub GridView_ShowingEditor(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles GridView.ShowingEditor
        '-------------------------------------------------------------------------------
        'Cancelamos la entrada siempre que proceda el encargo de un ticket
        'En este caso se factura directamente
        '-------------------------------------------------------------------------------
        If blnComprobarSiProvieneDeUnTicket = True Then
            ' When the sale comes from a ticket and this option is on, the whole grid is read-only
            ' and the remaining checks are skipped.
            If Parametros.Cobros.Configuracion.blnGenerarFacturaFormaDePagoHabitualOrigenTicket = True Then
                e.Cancel = True
                Exit Sub
            Else
                'El programador decide que se pueda ver el grid al ser un ticket
                '23-10-2009 21.48.27
            End If
        End If

        '-----------------------------------------------------
        'Importe
        If Parametros.Cobros.Configuracion.blnBloquearEdicionRecibos = True Then
            ' With receipt editing locked, ordinary payment methods stay editable through the
            ' empty first branch. Vouchers are editable only if voucher editing is enabled and the
            ' customer is not the habitual customer. Every payment-on-account row fails both
            ' conditions, falls to the Else and is cancelled.
            If GridView.GetRowCellValue(GridView.FocusedRowHandle, "FormaDePago") <> Parametros.FormasDePago.Configuracion.strCodigoValeRecibido AndAlso
               GridView.GetRowCellValue(GridView.FocusedRowHandle, "FormaDePago") <> Parametros.FormasDePago.Configuracion.strCodigoValeEmitido AndAlso
               GridView.GetRowCellValue(GridView.FocusedRowHandle, "FormaDePago") <> Parametros.FormasDePago.Configuracion.strCodigoPagoEntregaACuenta Then
            ElseIf (GridView.GetRowCellValue(GridView.FocusedRowHandle, "FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoValeRecibido AndAlso
                    Parametros.Cobros.Configuracion.blnEditarImporteVales = True AndAlso
                    Venta.Cliente.Rows(0).Item("CodigoDeCliente") <> Parametros.General.Configuracion.dttClienteHabitual.Rows(0).Item("CodigoDeCliente")) Or
                   (GridView.GetRowCellValue(GridView.FocusedRowHandle, "FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoValeEmitido AndAlso
                    Parametros.Cobros.Configuracion.blnEditarImporteVales = True AndAlso
                    Venta.Cliente.Rows(0).Item("CodigoDeCliente") <> Parametros.General.Configuracion.dttClienteHabitual.Rows(0).Item("CodigoDeCliente")) Then
            Else
                e.Cancel = True
            End If
        ElseIf Parametros.Cobros.Configuracion.blnEditarImporteVales = False AndAlso Venta.Cliente.Rows(0).Item("CodigoDeCliente") <> Parametros.General.Configuracion.dttClienteHabitual.Rows(0).Item("CodigoDeCliente") Then
            ' Without the lock, vouchers are blocked only when voucher editing is off and the
            ' customer differs from the habitual one, so for the habitual customer they stay
            ' editable here.
            If GridView.GetRowCellValue(GridView.FocusedRowHandle, "FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoValeRecibido OrElse
               GridView.GetRowCellValue(GridView.FocusedRowHandle, "FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoValeEmitido Then
                e.Cancel = True
            End If
        End If

        ' A payment-on-account row cannot be edited while the whole order is being charged.
        If CobrarEncargoTotal = True Then
            If GridView.GetRowCellValue(GridView.FocusedRowHandle, "FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoPagoEntregaACuenta Then e.Cancel = True
        End If

        ' Points rows are never editable, whatever the settings above.
        If GridView.GetRowCellValue(GridView.FocusedRowHandle, "FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoPuntos Then e.Cancel = True

    End Sub

    ''' <summary>
    ''' Each toolbar button only forwards to ProcesaTecla with its navigation key, so buttons and
    ''' keys share one code path; the third argument is a name string, empty for some buttons.
    ''' </summary>
    Private Sub BtAceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtAceptar.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyAceptar, "")
    End Sub

    Private Sub BtCancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtCancelar.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyCancelar, "")
    End Sub

    Private Sub BtCliente_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtCliente.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyClientes, "ArchivoClientes")
    End Sub

    Private Sub BtFacCob_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtFacCob.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyFacturarYCobrar, "OcultoFacturarYCobrar")
    End Sub

    Private Sub BtRedondeo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtRedondeo.Click
        ' The bold font marks the rounding toggle as active. It is flipped before ProcesaTecla
        ' runs, keeping the same font family and size.
        If BtRedondeo.Font.Bold Then
            BtRedondeo.Font = New System.Drawing.Font(BtRedondeo.Font.FontFamily, BtRedondeo.Font.SizeInPoints, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        Else
            BtRedondeo.Font = New System.Drawing.Font(BtRedondeo.Font.FontFamily, BtRedondeo.Font.SizeInPoints, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point)
        End If
        ProcesaTecla(sender, Parametros.Navegacion.keyRedondeo, "")
    End Sub

    Private Sub BtVendedor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtVendedor.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyVendedores, "ArchivoVendedores")
    End Sub

    Private Sub BtRecibos_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtRecibos.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyRecibos, "")
    End Sub

    Private Sub BtPuntos_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtPuntos.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyPuntos, "")
    End Sub

    Private Sub BtEliminareTicket_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtEliminareTicket.Click
        ' Only the text box is emptied; nothing else is reset here.
        txteTicket.Text = ""
    End Sub

    ''' <summary>
    ''' Adds the value in the clicked button's Tag to the focused row's amount, then clamps that
    ''' amount and refreshes the totals.
    ''' </summary>
    Private Sub pnbMonedero_Click(ByVal sender As Object, ByVal e As EventArgs) Handles pnbEurMoneda2.Click, pnbEurMoneda1.Click, pnbEurMoneda050.Click, pnbEurMoneda020.Click, pnbEurBillete5.Click, pnbEurBillete10.Click, pnbEurBillete20.Click, pnbEurBillete50.Click, pnbEurBillete100.Click, pnbEurBillete200.Click
        '***************************************************************************************
        'DESCRIPCION: Hacemos variales las teclas 
        'REVISADO: 28/09/2007
        '****************************************************************************************
        If Parametros.Cobros.Configuracion.blnEditarImporteVales = False Then
            ' Received and issued vouchers are both checked here.
            If GridView.GetRowCellValue(GridView.FocusedRowHandle, "FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoValeRecibido Then Exit Sub
            If GridView.GetRowCellValue(GridView.FocusedRowHandle, "FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoValeEmitido Then Exit Sub
        End If

        ' Points rows never take money, and a payment-on-account row takes it only while receipt
        ' editing is unlocked, matching the rules in GridView_ShowingEditor.
        If GridView.GetRowCellValue(GridView.FocusedRowHandle, "FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoPuntos Then Exit Sub
        If GridView.GetRowCellValue(GridView.FocusedRowHandle, "FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoPagoEntregaACuenta Then
            If Parametros.Cobros.Configuracion.blnBloquearEdicionRecibos = True Then Exit Sub
        End If

        ' Val reads the leading number of the Tag, so a Tag without one adds 0.
        Dim str As TelviZa.Win.Controls.WiCPanelButton = CType(sender, TelviZa.Win.Controls.WiCPanelButton)
        Dim strMensaje As String
        With GridView
            ' Closing the editor first commits any value being typed, so the sum below starts from
            ' the stored amount.
            .CloseEditor()
            ' The first press replaces the row's amount and later presses accumulate. For example,
            ' pressing a button tagged 20 and then one tagged 5 leaves 25.
            If blnPrimeraEdicion = True Then
                .SetRowCellValue(.FocusedRowHandle, "Importe", Val(str.Tag))
                blnPrimeraEdicion = False
            Else
                .SetRowCellValue(.FocusedRowHandle, "Importe", .GetRowCellValue(.FocusedRowHandle, "Importe") + Val(str.Tag))
            End If
            blnAcarreoImporte = False
            TelviZa.Win.Helpers.Grid.ShowAndSelectEditor(GridView)
            If GridView.GetRowCellValue(GridView.FocusedRowHandle, "FormaDePago") <> Parametros.FormasDePago.Configuracion.strCodigoPagoEntregaACuenta Then
                ' Only methods flagged EsMoneda in FormasDePago are limited to the sale total;
                ' apostrophes in the code are doubled before it goes into the query.
                If CBool(VGSQL.ExecuteSQLScalar("SELECT EsMoneda FROM FormasDePago WHERE FormaDePago='" & Replace(Convert.ToString(.GetRowCellValue(.FocusedRowHandle, "FormaDePago")), "'", "''") & "'", True)) = True Then
                    ' The limit is the total rounded to the company's DecimalesImporte, and it
                    ' doesn't apply when the sector is RES. With a total of 23.456 and 2 decimals,
                    ' an entry of 25 shows the warning and the amount is set to 23.46.
                    If (.GetRowCellValue(.FocusedRowHandle, "Importe") > Math.Round(Venta.ImporteTotalVenta, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))) AndAlso (CStr(Parametros.General.Configuracion.strSector.ToUpper()) <> "RES") Then
                        DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("frmMovimientoDeFondos", "msg_ImporteSuperiorAlTotal", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        .SetRowCellValue(.FocusedRowHandle, "Importe", Math.Round(Venta.ImporteTotalVenta, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")))
                    End If
                End If
            Else
                'Aqui llega si esta tocando la forma de pago ¨ACuenta¨
                If .GetRowCellValue(.FocusedRowHandle, "Importe") > ACuenta OrElse .GetRowCellValue(.FocusedRowHandle, "Importe") < 0 Then
                    ' On account, any amount above ACuenta or below zero is replaced by ACuenta
                    ' rounded to the company decimals, and String.Format puts ACuenta into the
                    ' message.
                    strMensaje = Aplicacion.CadenaTraducida(Me.Name, "msg_ACuentaSobrepasado", False)
                    strMensaje = String.Format(strMensaje, ACuenta)
                    DevExpress.XtraEditors.XtraMessageBox.Show(strMensaje, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    .SetRowCellValue(.FocusedRowHandle, "Importe", Math.Round(ACuenta, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")))
                End If
                ' PagadoACuenta keeps whatever amount survives the clamp.
                PagadoACuenta = .GetRowCellValue(.FocusedRowHandle, "Importe")
            End If
            ' Totals, change and the carry to the habitual payment method are recalculated in this
            ' order after every press.
            ActualizaImportes(.FocusedRowHandle, .GetRowCellValue(.FocusedRowHandle, "Importe"))
            ActualizaCambio()
            ArrastrarImporteFPHabitual()
        End With
    End Sub
End Class
