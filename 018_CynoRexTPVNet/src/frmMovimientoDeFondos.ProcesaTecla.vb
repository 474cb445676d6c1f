' Handles the function keys of a funds-movement form and returns True for any key it takes, False
' for keys it does not handle. Each key first has its action code checked against the seller's
' permission string, then is dispatched. The client key swaps the current client and resets the
' focused grid row and the selected receipts. The accept key commits grid edits and either settles
' a customer delivery note or posts a collection, payment or funds movement, going through the
' cash drawer and the payment gateway. The receipts key edits the receipt list and the row amount,
' and Enter moves focus through concept, description and grid rows.
Imports System.Data.OleDb
Imports TelviZa.Win.Controls
Imports CynoRex.TPV.Net.Helpers.DAL
Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.TPV.Net.Helpers
Imports CynoRex.Win.Helpers
Imports CynoRex.TPV.Net.Constantes
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Columns
Imports System.Data.SqlServerCe

Partial Public Class frmMovimientoDeFondos
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Métodos"

    ''' <summary>
    ''' Procesar teclas de función comúnes a todos los formularios del proyecto
    ''' </summary>
    ''' <remarks>Estas teclas de función están definidas en el módulo "Parametros"</remarks>
    Private Function ProcesaTecla(ByVal sender As Object, ByVal Key As Keys, Optional ByVal Accion As String = "") As Boolean
        ' Row handle saved before MoveNext so the Enter handling can tell whether the grid
        ' actually advanced.
        Dim penultimaFila As Integer


        ' Defaults to True so every early Exit Function reports the key as handled; only Case Else
        ' sets False.
        ProcesaTecla = True

        ' The action is wrapped in semicolons so only a whole entry matches: with ";AB;CD;" and
        ' Accion "CD" the search finds ";CD;" and the key is refused, while "C" would not match. A
        ' match means the action is blocked.
        If InStr(sPermisosVendedor, ";" & Accion & ";") > 0 Then
            XtraMessageBox.Show(CadenaTraducida("frmVentas", "msg_NoPermiso", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Function
        End If

        Select Case Key

            ' Client key: open the client picker, and reset the amount state only when a different
            ' client is chosen.
            Case Navegacion.keyClientes
                ' The active control is saved so focus can be returned to it after the modal
                ' picker closes.
                Dim c As Control = Me.ActiveControl
                Dim f As New frmSeleccionClientes
                With f
                    ' Buffer carries the current client code into the picker and, after OK, the
                    ' chosen code back out.
                    .Buffer = Me.intIdCliente

                    If Me.TipoMovimientoDeFondos = TipoMovimientoDeFondos.AlbaranCliente Then
                        .OcultarCodigoDeClienteHabitual = True
                    End If

                    If .ShowDialog() = DialogResult.OK Then
                        ' Choosing the same client again leaves the receipts, remainder and row
                        ' amounts untouched.
                        If Me.intIdCliente <> .Buffer Then
                            Me.intIdCliente = .Buffer
                            ' The client code is put into the SQL text as a number; a missing or
                            ' empty result skips all the resets below.
                            Me.dttCliente = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & Me.intIdCliente, False, True)
                            If Not Me.dttCliente Is Nothing Then
                                If Me.dttCliente.Rows.Count > 0 Then
                                    ' Actualizar imagen de botones
                                    Me.MostrarImagenBotones(Me.dttCliente)

                                    ' Vaciar el arraylist de recibos porque, posiblemente, ha cambiado el cliente
                                    ' Se recargarán con los recibos del nuevo cliente
                                    Me.arlRecibos.Clear()

                                    'Regularizar en caso de haber dinero restante de anteriores recibos
                                    Me.RestoACobrar = 0

                                    ' An empty exchange factor on the focused row counts as 1, so
                                    ' the row is treated as local currency.
                                    Dim dblFactorCambioDivisa As Double = IIf(Me.GridView.GetRowCellValue(Me.GridView.FocusedRowHandle, "FactorCambioDivisa") Is DBNull.Value, 1, _
                                    Me.GridView.GetRowCellValue(Me.GridView.FocusedRowHandle, "FactorCambioDivisa"))

                                    Me.ImporteValesSeleccionados = 0

                                    'Se pone el importe del grid a 0
                                    Me.GridView.SetRowCellValue(Me.GridView.FocusedRowHandle, "Importe", Me.ImporteValesSeleccionados)

                                    ' The original-currency column is the local amount times the
                                    ' factor, rounded to the company's decimal places; here it is
                                    ' always 0 because the amount was just cleared.
                                    Me.GridView.SetRowCellValue(Me.GridView.FocusedRowHandle, "ImporteDivisaOrigen", _
                                    Math.Round(Me.ImporteValesSeleccionados * dblFactorCambioDivisa, _
                                    Empresa.dttEmpresa.Rows(0)("DecimalesImporte")))

                                    ' For a delivery note the sale itself is moved to the new
                                    ' client; if that is refused, setting DialogResult to Cancel
                                    ' closes this modal form.
                                    If Me.TipoMovimientoDeFondos = TipoMovimientoDeFondos.AlbaranCliente Then

                                        'CambioClienteHabitual
                                        If Not Aplicacion.Venta.CambioDeCliente(CType(Me.dttCliente.Rows(0)("CodigoDeCliente"), Integer), Nothing) Then

                                            'Si no puede cambiar, cerrar la venta.
                                            Me.DialogResult = DialogResult.Cancel
                                        End If

                                        ' The main screen's client labels are refreshed whether or
                                        ' not the client change succeeded.
                                        Aplicacion.PantallaPrincipal.ActualizaLiteralesCliente()
                                    End If
                                End If
                            End If
                        End If
                    End If
                End With
                ' The picker is closed and disposed on every path, then focus goes back to the
                ' saved control.
                f.Close()
                f.Dispose()
                c.Focus()

            ' Accept key: finalise the movement; nothing happens unless the concept typed is one
            ' the button bar knows.
            Case Navegacion.keyAceptar

                If Me.BarraMovimientoFondos1.Existe(Me.txtIdConcepto.EditValue) Then
                    ' ************************************************************************************************
                    ' Si hay edición en la cuadrícula, pasar el contenido al dataset:
                    ' ************************************************************************************************
                    Me.GridView.CloseEditor()
                    ' CloseEditor and UpdateCurrentRow push a cell still being edited into the
                    ' data source; without them the last typed amount would be left out of the
                    ' totals.
                    Me.GridView.UpdateCurrentRow()

                    ' The total and payment amounts are recomputed before the checks below compare
                    ' dblImporteTotal.
                    Me.ActualizaImporteTotal()

                    'Actualizamos los importes
                    Me.CargaImportesPago()


                    ' ************************************************************************************************
                    ' Realizar las comprobaciones de caja:
                    ' ************************************************************************************************
                    If Me.TipoMovimientoDeFondos = TipoMovimientoDeFondos.AlbaranCliente Then
                        ' Delivery notes are only processed for a client other than the habitual
                        ' one; for the habitual client the key does nothing and the form stays
                        ' open.
                        If Venta.Cliente.Rows(0)("CodigoDeCliente") <> Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("CodigoDeCliente") Then
                            ' Example: with a sale of 100, an entered total of 120 is rejected,
                            ' while 100 or -30 passes this test.
                            If Math.Abs(Me.dblImporteTotal) <= Math.Abs(Aplicacion.Venta.ImporteTotalVenta) Then        ' Que el importe no sea mayor que "a cobrar"                
                                ' A nonzero amount is a partial payment now; zero means the whole
                                ' sale goes on the client's credit (the Else branch).
                                If Me.dblImporteTotal <> 0 Then
                                    ' The amount must have the sale's sign: a sale of 100 with -30
                                    ' entered gets the same "over total" message.
                                    If Math.Sign(Me.dblImporteTotal) = Math.Sign(Aplicacion.Venta.ImporteTotalVenta) Then
                                        ' Credit risk is checked against what stays owed: a sale
                                        ' of 100 with 30 paid tests 70.
                                        If RiesgoSobrePasado(CType(Aplicacion.Venta.Cliente.Rows(0)("CodigoDeCliente"), Integer), Aplicacion.Venta.ImporteTotalVenta - Me.dblImporteTotal) Then Exit Function

                                        ' ****************************
                                        ' Procesar el albarán:
                                        ' ****************************
                                        If Not Aplicacion.ProcesoAperturaDeCajon("AlbaranCliente") Then Exit Function
                                        ' The gateway is charged only after the drawer step
                                        ' succeeds; a failure in either leaves without processing
                                        ' the note.
                                        If Not Aplicacion.PasarelaDePago(False, TipoMovimientoDeFondos.Otros) Then Exit Function

                                        Dim blnProcesaAlbaran As Boolean
                                        ' The online order route is used only when an order to
                                        ' cancel exists, web services are on and the store has
                                        ' online orders enabled.
                                        If CancelarEncargo IsNot Nothing AndAlso blnUtilizarWS AndAlso _
                                           CType(Aplicacion.dttTienda.Rows(0).Item("OnlineEncargos"), Boolean) Then
                                            blnProcesaAlbaran = ProcesaAlbaranClienteEncargoOnline()
                                        Else
                                            blnProcesaAlbaran = ProcesaAlbaranCliente()
                                        End If

                                        ' On success the loyalty points, printouts and gateway
                                        ' flag are handled and the form closes with OK; on failure
                                        ' the gateway is called with True, which the code's own
                                        ' comment says annuls the charge, and the form closes with
                                        ' Cancel.
                                        If blnProcesaAlbaran Then
                                            ComprobarPuntosFidelizacion()
                                            Imprimir()
                                            ImprimirAnticipos() '23-05-2016
                                            Aplicacion.blnCobradoConPasarelaPago = False
                                            Me.DialogResult = Windows.Forms.DialogResult.OK
                                        Else
                                            'Si se cobró con pasarela de pago se anula la transacción
                                            Aplicacion.PasarelaDePago(True, TipoMovimientoDeFondos.Otros)
                                            Aplicacion.blnCobradoConPasarelaPago = False
                                            Me.DialogResult = Windows.Forms.DialogResult.Cancel
                                        End If
                                    Else
                                        ' Reached when the amount's sign differs from the sale
                                        ' total's.
                                        XtraMessageBox.Show(CadenaTraducida(Me.Name, "msg_ImporteSuperiorAlTotal", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    End If
                                Else
                                    'Validación de riesgo de cliente
                                    If RiesgoSobrePasado(CType(Aplicacion.Venta.Cliente.Rows(0)("CodigoDeCliente"), Integer), Aplicacion.Venta.ImporteTotalVenta) Then Exit Function

                                    ' Full-credit case: the whole sale total is risk-checked, and
                                    ' neither the drawer nor the gateway is used.
                                    Dim blnResultado As Boolean
                                    If CancelarEncargo IsNot Nothing AndAlso blnUtilizarWS AndAlso _
                                       CType(Aplicacion.dttTienda.Rows(0).Item("OnlineEncargos"), Boolean) Then
                                        blnResultado = ProcesaAlbaranClienteEncargoOnline()
                                    Else
                                        blnResultado = ProcesaAlbaranCliente()
                                    End If

                                    ' Same ending as the partial-payment path, except the gateway
                                    ' flag is not reset since no gateway charge was made here.
                                    If blnResultado Then
                                        Me.ComprobarPuntosFidelizacion()

                                        Me.Imprimir()
                                        ImprimirAnticipos() '23-05-2016
                                        Me.DialogResult = Windows.Forms.DialogResult.OK
                                    Else
                                        Me.DialogResult = Windows.Forms.DialogResult.Cancel
                                    End If
                                End If
                            Else
                                ' Reached when the entered amount's absolute value exceeds the
                                ' sale total's.
                                XtraMessageBox.Show(CadenaTraducida(Me.Name, "msg_ImporteSuperiorAlTotal", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Information)
                            End If
                        End If
                    Else
                        ' ****************************
                        ' Procesar un cobro de recibo:
                        ' ****************************
                        Dim blnCreditoACreditoParcial As Boolean = False
                        ' Receipts are classed across the whole selection: partial credit is set
                        ' by any receipt paid with the credit form of payment or with a positive
                        ' amount, and total credit by any negative non-credit receipt.
                        Dim blnCreditoACreditoTotal As Boolean = False

                        ' The receipt checks run only when receipts were selected; otherwise the
                        ' movement is posted as entered.
                        If Me.arlRecibos.Count > 0 Then
                            Dim dblImporteTotalVales, dblImporteRecibo As Double

                            dblImporteTotalVales = 0
                            dblImporteRecibo = 0

                            ' Each receipt's amount is read from the web service or from the local
                            ' Recibos table, depending on the store's online treasury flag, and
                            ' added to the running sum.
                            For i As Integer = 0 To Me.arlRecibos.Count - 1
                                ' On a web-service error the processing stops and nothing is
                                ' posted.
                                If blnUtilizarWS AndAlso CType(Aplicacion.dttTienda.Rows(0).Item("OnlineClienteTesoreria"), Boolean) Then
                                    Try
                                        ' The receipt is fetched once for its amount and again for
                                        ' its payment form.
                                        dblImporteRecibo = CType(ObtenerReciboWS(CLng(arlRecibos.Item(i))).Rows(0).Item("Importe"), Double)
                                        'Que no sea un vale
                                        If ObtenerReciboWS(CLng(arlRecibos.Item(i))).Rows(0).Item("FormaDePago") = CynoRex.TPV.Net.Parametros.FormasDePago.Configuracion.strCodigoCredito Then
                                            blnCreditoACreditoParcial = True
                                        Else
                                            'Importe del recibo negativo más importe del credito parcial.
                                            If dblImporteRecibo > 0 Then
                                                blnCreditoACreditoParcial = True
                                            End If

                                            'Importe del recibo positivo más importe del credito total.
                                            If dblImporteRecibo < 0 Then
                                                blnCreditoACreditoTotal = True
                                            End If
                                        End If

                                        dblImporteTotalVales += dblImporteRecibo
                                    Catch ex As Exception
                                        XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorWS", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                        Exit Function
                                    End Try
                                Else
                                    ' A NULL amount counts as 0; the receipt number is
                                    ' concatenated into the query.
                                    dblImporteRecibo = CType(VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Importe IS NULL THEN 0 ELSE Importe END FROM Recibos WHERE NumeroRecibo=" & Me.arlRecibos(i), True), Double)
                                    'Que no sea un vale
                                    If VGSQL.ExecuteSQLScalar("SELECT CASE WHEN FormaDePago IS NULL THEN '' ELSE FormaDePago END FROM Recibos WHERE NumeroRecibo=" & Me.arlRecibos(i), True) = CynoRex.TPV.Net.Parametros.FormasDePago.Configuracion.strCodigoCredito Then
                                        blnCreditoACreditoParcial = True
                                    Else
                                        'Importe del recibo negativo más importe del credito parcial.
                                        If dblImporteRecibo > 0 Then
                                            blnCreditoACreditoParcial = True
                                        End If

                                        'Importe del recibo positivo más importe del credito total.
                                        If dblImporteRecibo < 0 Then
                                            blnCreditoACreditoTotal = True
                                        End If
                                    End If

                                    dblImporteTotalVales += dblImporteRecibo
                                End If
                            Next

                            ' The sum is rounded to the company's decimal places before comparing,
                            ' so float residue alone cannot trigger the mismatch prompt.
                            dblImporteTotalVales = Aplicacion.Venta.RedondearDecimalesImporte(dblImporteTotalVales, Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))

                            'Si es crédito mixto (parcial y total) y el importe de los vales mayor al importe del movimiento no permitamos continuar.
                            If blnCreditoACreditoParcial Then
                                ' Example: receipts of +20 and -5 set both flags and sum to 15;
                                ' with a movement total of 10 the operation is blocked.
                                If blnCreditoACreditoTotal Then
                                    If dblImporteTotalVales > Me.dblImporteTotal Then
                                        XtraMessageBox.Show(CadenaTraducida("Generico", "msg_CancelacionValesACreditos", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                        Exit Function
                                    End If
                                End If
                            End If

                            ' Any other difference between receipts and the movement only asks for
                            ' confirmation; answering No aborts and leaves the form open.
                            If dblImporteTotalVales <> Me.dblImporteTotal Then
                                If XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ImporteValesDifTotal", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.No Then
                                    Exit Function
                                End If
                            End If
                        End If

                        ' Procesar el recibo/s:
                        If Me.dblImporteTotal <> 0 Then
                            ' Collections and payments must open the drawer, labelled "Cobro" or
                            ' "Pago", before continuing; a failure aborts.
                            If Me.TipoMovimientoDeFondos = TipoMovimientoDeFondos.Cobro OrElse Me.TipoMovimientoDeFondos = TipoMovimientoDeFondos.Pago Then
                                If Not Aplicacion.ProcesoAperturaDeCajon(IIf(Me.TipoMovimientoDeFondos = TipoMovimientoDeFondos.Cobro, "Cobro", "Pago")) Then Exit Function
                            Else
                                ' Other movement types open the drawer only for a funds withdrawal
                                ' with cash-machine integration, and the result is not checked.
                                If Parametros.Cajon.Configuracion.blnIntegracionCashGuard OrElse Parametros.Cajon.Configuracion.blnIntegracionDB2Cash Then
                                    If TipoMovimientoDeFondos = TipoMovimientoDeFondos.SalidaDeFondos Then
                                        Aplicacion.ProcesoAperturaDeCajon("SalidaFondos")
                                    End If
                                End If
                            End If
                            ' The gateway receives the movement type; a failure aborts before
                            ' anything is posted.
                            If Not Aplicacion.PasarelaDePago(False, Me.TipoMovimientoDeFondos) Then Exit Function

                            Try
                                ' The first flag is True only for mixed credit, both partial and
                                ' total; the second passes partial credit alone.
                                Me.ProcesaMovimientoDeFondos(blnCreditoACreditoTotal AndAlso blnCreditoACreditoParcial, blnCreditoACreditoParcial)
                                Me.Cursor = Cursors.Default
                            Catch ex As Exception
                                ' On a posting error the cursor is restored, the gateway charge is
                                ' reversed, the message is shown and the form stays open.
                                Me.Cursor = Cursors.Default
                                'Cancelar pasarela de pago
                                Aplicacion.PasarelaDePago(True, TipoMovimientoDeFondos.Otros)
                                Aplicacion.blnCobradoConPasarelaPago = False
                                XtraMessageBox.Show(ex.Message, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                Exit Function
                            End Try

                            ' Printing and clearing the gateway flag happen only after a
                            ' successful posting.
                            Me.Imprimir()
                            Aplicacion.blnCobradoConPasarelaPago = False
                        Else
                            ' With a zero total only the selected receipts are cancelled: no
                            ' drawer, no gateway, no printout.
                            If Me.arlRecibos.Count > 0 Then
                                Me.CancelarRecibos()
                            End If
                        End If

                        'Salir
                        Me.DialogResult = DialogResult.OK
                    End If
                End If




            ' Cancel and exit close any cell editor and write a CANCEL audit record for this store
            ' and till. The action name is uppercased with "&" removed.
            Case Navegacion.keyCancelar, Navegacion.keySalir
                Me.GridView.CloseEditor()
                Rutinas.GrabarAuditoria(Replace(CadenaTraducidaT("Accion", "CajaSalidaDeFondos", False).ToUpper, "&", ""), "T" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja, "CANCEL", "B")
                Me.DialogResult = DialogResult.Cancel
            ' Enter moves focus through concept, then description, then grid rows, then back to
            ' concept. Each probe has its own Try, so a missing ActiveControl or parent just skips
            ' it; if none matches, the key is still reported handled.
            Case Keys.Enter

                Try
                    If Me.ActiveControl.Name = "Grid" Then
                        penultimaFila = Me.GridView.FocusedRowHandle
                        Me.GridView.MoveNext()
                        ' If MoveNext left the handle unchanged the last row was focused, so focus
                        ' wraps to the concept box; for example handle 3 on a four-row grid stays
                        ' 3.
                        If penultimaFila = Me.GridView.FocusedRowHandle Then Me.txtIdConcepto.Focus()
                        ProcesaTecla = True
                        Exit Function
                    End If
                Catch ex As Exception

                End Try
                Try
                    ' Covers a focused control nested two levels inside the grid, with the same
                    ' row-advance behaviour.
                    If Me.ActiveControl.Parent.Parent.Name = "Grid" Then
                        penultimaFila = Me.GridView.FocusedRowHandle
                        Me.GridView.MoveNext()
                        If penultimaFila = Me.GridView.FocusedRowHandle Then Me.txtIdConcepto.Focus()
                        ProcesaTecla = True
                        Exit Function
                    End If
                Catch ex As Exception

                End Try
                Try
                    ' A control whose parent is the description box sends focus into the grid.
                    If Me.ActiveControl.Parent.Name = "txtDescripcion" Then
                        Me.Grid.Focus()
                        ProcesaTecla = True
                        Exit Function
                    End If
                Catch ex As Exception

                End Try
                Try
                    ' A control whose parent is the concept box sends focus to the description.
                    If Me.ActiveControl.Parent.Name = "txtIdConcepto" Then
                        Me.txtDescripcion.Focus()
                        ProcesaTecla = True
                        Exit Function
                    End If
                Catch ex As Exception

                End Try

            ' Receipts key: choose the receipts to settle, adjust the focused row amount, and list
            ' the receipts in the description.
            Case Navegacion.keyRecibos

                'Desabilitar el cobro de recibos cuando el cliente es el anónimo
                If Me.intIdCliente <> 0 Then
                    ' Receipt selection is not offered for client code 0.
                    Dim frmRecibos As New frmSeleccionRecibos
                    Dim ImporteVales As Double
                    With frmRecibos
                        .CodigoDeCliente = Me.intIdCliente
                        .ImporteTotalVales = Me.CalcularTotalCobrado()
                        .RecibosACancelar = Me.arlRecibos

                        .OrigenLlamada = 0

                        ' The sum of the receipts already chosen is taken so their old amount can
                        ' be removed from the row once the new selection is known. A web-service
                        ' error stops the summing with a partial total.
                        ImporteVales = 0

                        'Sumamos los recibos
                        For i As Integer = 0 To Me.arlRecibos.Count - 1
                            If blnUtilizarWS AndAlso CType(Aplicacion.dttTienda.Rows(0).Item("OnlineClienteTesoreria"), Boolean) Then
                                Try
                                    ImporteVales += ObtenerReciboWS(CLng(arlRecibos.Item(i))).Rows(0).Item("Importe")
                                Catch ex As Exception
                                    XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorWS", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                    Exit For
                                End Try
                            Else
                                ImporteVales += VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Importe IS NULL THEN 0 ELSE Importe END FROM Recibos WHERE NumeroRecibo=" & Me.arlRecibos(i), True)
                            End If
                        Next

                        ' The pending remainder is passed to the selector with its sign flipped
                        ' and read back after OK.
                        .RestoDelVale = -1 * Me.RestoACobrar

                        ' New row amount is the old row amount, minus the old receipts, plus the
                        ' new selection converted to local currency. Example: row 50, old receipts
                        ' 20, new selection 30 at factor 2 gives 50 - 20 + 15 = 45.
                        If .ShowDialog() = DialogResult.OK Then

                            'Siempre obtendremos el valor del grid del editor para sustituirlo con los cambios que pidamos en el form de recibos.
                            Dim dblFactorCambioDivisa As Double = IIf(Me.GridView.GetRowCellValue(Me.GridView.FocusedRowHandle, "FactorCambioDivisa") Is DBNull.Value, 1, _
                    Me.GridView.GetRowCellValue(Me.GridView.FocusedRowHandle, "FactorCambioDivisa"))

                            Me.arlRecibos = .RecibosACancelar
                            Me.RestoACobrar = .RestoDelVale

                            Me.ImporteValesSeleccionados = CType(Me.GridView.GetRowCellValue(Me.GridView.FocusedRowHandle, "Importe"), Double)
                            Me.ImporteValesSeleccionados = Me.ImporteValesSeleccionados - ImporteVales

                            'Aqui ponemos el importe sin filtrar de los vales
                            Me.ImporteValesSeleccionados += Math.Round((.ImporteValesSeleccionados / dblFactorCambioDivisa), Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))

                            'Se pushea al grid
                            Me.GridView.SetRowCellValue(Me.GridView.FocusedRowHandle, "Importe", Me.ImporteValesSeleccionados)
                            ' The original-currency column is rebuilt from the new local amount:
                            ' 45 at factor 2 gives 90.
                            Me.GridView.SetRowCellValue(Me.GridView.FocusedRowHandle, "ImporteDivisaOrigen", _
                            Math.Round(Me.ImporteValesSeleccionados * dblFactorCambioDivisa, _
                            Empresa.dttEmpresa.Rows(0)("DecimalesImporte")))

                            'Hacer el recalculo total
                            Me.ActualizaImporteTotal()

                        End If

                    End With
                    ' The selector is closed and disposed whether or not it returned OK.
                    frmRecibos.Close()
                    frmRecibos.Dispose()

                    'Completar la descripción con los números de los recibos:
                    If Me.arlRecibos.Count > 0 Then
                        Dim strBuffer1 As String
                        Dim strBuffer2 As String
                        Dim dtrConceptoCobros() As DataRow
                        Dim intIndice As Integer

                        ' Holds each receipt's document number, not an amount.
                        Dim ImporteRecibosRecibido As Long


                        ' Any earlier "Ticket:" suffix, and everything after it, is cut off so the
                        ' list is rebuilt rather than appended twice.
                        If InStr(Me.txtDescripcion.Text, CadenaTraducida("Generico", "Ticket", False) & ":") > 0 Then
                            Me.txtDescripcion.Text = Mid(Me.txtDescripcion.Text, 1, InStr(Me.txtDescripcion.Text, CadenaTraducida("Generico", "Ticket", False) & ":") - 1)
                        End If

                        If Me.txtDescripcion.Text.Length > 0 Then
                            Me.txtDescripcion.Text &= " "
                        End If
                        Me.txtDescripcion.Text &= CadenaTraducida("Generico", "Ticket", False) & ":"
                        ' Each document number is appended unless its digits already occur
                        ' anywhere in the description. A comma goes before every entry but the
                        ' first index, and a web-service error stops the list.
                        For intIndice = 0 To Me.arlRecibos.Count - 1
                            If blnUtilizarWS AndAlso CType(Aplicacion.dttTienda.Rows(0).Item("OnlineClienteTesoreria"), Boolean) Then
                                Try
                                    ImporteRecibosRecibido = CType(ObtenerReciboWS(CLng(arlRecibos.Item(intIndice))).Rows(0).Item("NumeroDocumento"), Long)
                                    If InStr(Me.txtDescripcion.Text, CStr(ImporteRecibosRecibido)) = 0 Then
                                        If intIndice > 0 Then Me.txtDescripcion.Text &= ","
                                        Me.txtDescripcion.Text &= ImporteRecibosRecibido
                                    End If
                                Catch ex As Exception
                                    XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorWS", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                    Exit For
                                End Try
                            Else
                                ImporteRecibosRecibido = CType(VGSQL.ExecuteSQLScalar("SELECT NumeroDocumento FROM Recibos WHERE NumeroRecibo=" & Me.arlRecibos(intIndice), True), Long)
                                If InStr(Me.txtDescripcion.Text, CStr(ImporteRecibosRecibido)) = 0 Then
                                    If intIndice > 0 Then Me.txtDescripcion.Text &= ","
                                    Me.txtDescripcion.Text &= ImporteRecibosRecibido
                                End If
                            End If
                        Next

                        ' The concept row is taken by position: concept 3 reads row index 2. Its
                        ' description is joined to the text, and the same is done for the "CO"
                        ' concept when it exists.
                        strBuffer1 = Me.dttConceptos.Rows(Me.txtIdConcepto.EditValue - 1).Item("Descripcion") & " - " & Me.txtDescripcion.Text
                        strBuffer2 = ""
                        dtrConceptoCobros = Me.dttConceptos.Select("IdConcepto='CO'", "IdConcepto")
                        If Not dtrConceptoCobros Is Nothing AndAlso dtrConceptoCobros.Length > 0 Then
                            strBuffer2 = dtrConceptoCobros(0).Item("Descripcion") & " - " & Me.txtDescripcion.Text
                        End If

                        ' If either combined text is longer than 50 characters, a warning is shown
                        ' and the receipt selector is reopened by calling this function again, so
                        ' the user can choose fewer receipts.
                        If strBuffer1.Length > 50 OrElse strBuffer2.Length > 50 Then
                            XtraMessageBox.Show(CadenaTraducida("Generico", "DemasiadoRecibos", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Me.ProcesaTecla(sender, Navegacion.keyRecibos)
                        End If
                    End If
                End If
            Case Else
                ' Keys not listed are reported unhandled so the caller can process them.
                ProcesaTecla = False
        End Select

    End Function

#End Region

End Class
