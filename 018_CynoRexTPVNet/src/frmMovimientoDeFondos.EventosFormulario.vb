' Event handlers for the funds-movement form, where the user spreads an amount across payment
' methods in a grid bound to a private copy of the configured payment-method table. Load picks the
' customer from the movement type and removes the credit method. It adds voucher and points rows
' where they apply, zeroes every amount and focuses the usual payment method. It can then pre-fill
' an amount from the CashLogy device or from a customer order's advance. Grid events keep
' ImporteDivisaOrigen equal to Importe times FactorCambioDivisa, rounded to the company's
' DecimalesImporte, and call ActualizaImporteTotal after each change. Keyboard input and the four
' buttons all go through ProcesaTecla.
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports System.Windows.Forms

Partial Public Class frmMovimientoDeFondos
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Métodos del formulario"

    ''' <summary>
    ''' Order matters here: the grid is bound and zeroed before PreparaLayout, PreparaGrid and
    ''' ActualizaImporteTotal run. Focus is set after CargaDatos, and the CashLogy and order-advance
    ''' amounts are written only once the focused row and column exist. blnCargando is set as the
    ''' very last step.
    ''' </summary>
    Private Sub frmMovimientoDeFondos_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Text columns hold the method code and its document description, and Double columns hold
        ' the amount in the local currency and in the method's own currency.
        Me.dttImportesMovimiento.Columns.Add("FormaDePago", GetType(String))
        Me.dttImportesMovimiento.Columns.Add("DocumentoDePago", GetType(String))

        Me.dttImportesMovimiento.Columns.Add("Importe", GetType(Double))
        Me.dttImportesMovimiento.Columns.Add("ImporteDivisaOrigen", GetType(Double))

        ' Cobro and AlbaranCliente always use the customer on the current sale. Pago uses it only
        ' when issued vouchers are enabled for payments, and every other case uses the configured
        ' usual customer.
        Select Case Me.TipoMovimientoDeFondos

            Case Constantes.TipoMovimientoDeFondos.Cobro, Constantes.TipoMovimientoDeFondos.AlbaranCliente

                ' Venta.Cliente must have at least one row, or Rows(0) throws before the query
                ' runs.
                Me.dttCliente = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & Venta.Cliente.Rows(0).Item("CodigoDeCliente"), False, True)
                intIdCliente = Venta.Cliente.Rows(0)("CodigoDeCliente")

            Case Constantes.TipoMovimientoDeFondos.Pago

                'Cliente como parámetro para los pagos
                If Parametros.Pagos.Configuracion.blnActivarFPVales Then
                    Me.dttCliente = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & Venta.Cliente.Rows(0).Item("CodigoDeCliente"), False, True)
                    intIdCliente = Venta.Cliente.Rows(0)("CodigoDeCliente")
                Else
                    Me.dttCliente = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & Parametros.General.Configuracion.dttClienteHabitual.Rows(0).Item("CodigoDeCliente"), False, True)
                    intIdCliente = Me.dttCliente.Rows(0).Item("CodigoDeCliente")
                End If
            Case Else

                Me.dttCliente = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & Parametros.General.Configuracion.dttClienteHabitual.Rows(0).Item("CodigoDeCliente"), False, True)
                intIdCliente = Me.dttCliente.Rows(0).Item("CodigoDeCliente")
        End Select

        ' Copy gives the form its own table, so removing and adding rows below leaves the shared
        ' configuration table as it was.
        Me.dttFormasDePago = Parametros.FormasDePago.Configuracion.dttFormasDePago.Copy

        Dim i As Integer
        ' Only the first row whose code equals strCodigoCredito is removed. Exit For is needed as
        ' well, since removing a row shifts later indexes while the loop bound stays fixed.
        For i = 0 To Me.dttFormasDePago.Rows.Count - 1

            If Me.dttFormasDePago.Rows(i).Item("FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoCredito Then
                Me.dttFormasDePago.Rows.Remove(Me.dttFormasDePago.Rows(i))
                Exit For
            End If
        Next

        'La forma de pago de vales emitidos en los pagos o en la salida de fondos
        Dim fila As DataRow
        ' The issued-voucher row is added only for Pago with vouchers enabled, and only when both
        ' its code and its description are non-empty. It uses factor 1, so both amounts stay
        ' equal.
        If Me.TipoMovimientoDeFondos = Constantes.TipoMovimientoDeFondos.Pago AndAlso Parametros.Pagos.Configuracion.blnActivarFPVales AndAlso Not (Parametros.FormasDePago.Configuracion.strCodigoValeEmitido = "" OrElse Parametros.FormasDePago.Configuracion.strDescripcionValeEmitido = "") Then
            fila = Me.dttFormasDePago.NewRow
            fila.Item("FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoValeEmitido
            fila.Item("DocumentoDePago") = Parametros.FormasDePago.Configuracion.strDescripcionValeEmitido
            fila.Item("FactorCambioDivisa") = 1
            fila.Item("Importe") = 0
            fila.Item("ImporteDivisaOrigen") = 0
            fila.Item("EsMoneda") = 0
            Me.dttFormasDePago.Rows.Add(fila)
            ' AcceptChanges marks each added row as unchanged, like the rows copied from
            ' configuration.
            fila.AcceptChanges()
        End If
        If Me.TipoMovimientoDeFondos = Constantes.TipoMovimientoDeFondos.SalidaDeFondos Then
            ' Both voucher rows depend only on the received-voucher code and description being
            ' non-empty.
            If Not (Parametros.FormasDePago.Configuracion.strCodigoValeRecibido = "" OrElse Parametros.FormasDePago.Configuracion.strDescripcionValeRecibido = "") Then
                fila = Me.dttFormasDePago.NewRow
                fila.Item("FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoValeRecibido
                fila.Item("DocumentoDePago") = Parametros.FormasDePago.Configuracion.strDescripcionValeRecibido
                fila.Item("FactorCambioDivisa") = 1
                fila.Item("Importe") = 0
                fila.Item("ImporteDivisaOrigen") = 0
                fila.Item("EsMoneda") = 0
                Me.dttFormasDePago.Rows.Add(fila)
                fila.AcceptChanges()
                fila = Me.dttFormasDePago.NewRow
                fila.Item("FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoValeEmitido
                fila.Item("DocumentoDePago") = Parametros.FormasDePago.Configuracion.strDescripcionValeEmitido
                fila.Item("FactorCambioDivisa") = 1
                fila.Item("Importe") = 0
                fila.Item("ImporteDivisaOrigen") = 0
                fila.Item("EsMoneda") = 0
                Me.dttFormasDePago.Rows.Add(fila)
                fila.AcceptChanges()
            End If
            'La forma de pago de puntos solo en las salidas de fondos
            If Parametros.LectorTarjetas.Fidelizacion.blnActivadaTarjetaFidelizacion Then
                If Not (Parametros.FormasDePago.Configuracion.strCodigoPuntos = "" Or Parametros.FormasDePago.Configuracion.strDescripcionPuntos = "") Then
                    fila = Me.dttFormasDePago.NewRow
                    fila.Item("FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoPuntos
                    fila.Item("DocumentoDePago") = Parametros.FormasDePago.Configuracion.strDescripcionPuntos
                    ' Unlike the voucher rows, the points row takes its factor from
                    ' FactorCambioDeDivisa between the points code and the application currency,
                    ' and it is the only row added here with EsMoneda set to 2.
                    fila.Item("FactorCambioDivisa") = Aplicacion.FactorCambioDeDivisa(Parametros.FormasDePago.Configuracion.strCodigoPuntos, Aplicacion.strDivisa)
                    fila.Item("Importe") = 0
                    fila.Item("ImporteDivisaOrigen") = 0
                    fila.Item("EsMoneda") = 2
                    Me.dttFormasDePago.Rows.Add(fila)
                    fila.AcceptChanges()
                End If
            End If

            ' The drawer is opened from Load only when neither the CashGuard nor the DB2Cash
            ' integration is active.
            If Parametros.Cajon.Configuracion.blnIntegracionCashGuard = False AndAlso Parametros.Cajon.Configuracion.blnIntegracionDB2Cash = False Then
                Aplicacion.ProcesoAperturaDeCajon("SalidaFondos") 'Abre el cajon monedero
            End If
        End If

        Me.dttSeries = VGSQL.ExecuteSQL2DT("SELECT * FROM SeriesDocumentos", False, True)

        Me.Grid.DataSource = Me.dttFormasDePago

        Dim intFCobro As Integer
        ' Every row starts at zero. intFCobro keeps the last row whose code matches the usual
        ' payment method, and stays 0 (the first row) when none matches.
        For i = 0 To Me.GridView.DataRowCount - 1
            Me.GridView.SetRowCellValue(i, Me.GridView.Columns("Importe"), 0)
            Me.GridView.SetRowCellValue(i, Me.GridView.Columns("ImporteDivisaOrigen"), 0)
            If Me.GridView.GetRowCellValue(i, Me.GridView.Columns("FormaDePago")) = Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual Then
                intFCobro = i
            End If
        Next


        PreparaLayout()
        PreparaGrid()
        ActualizaImporteTotal()

        CargaDatos()
        Me.BarraMovimientoFondos1.CargarBarra(Me.dttConceptos)
        Me.intDecimalesPermitidos = Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")
        Me.GridView.FocusedRowHandle = intFCobro
        Me.GridView.FocusedColumn = Me.GridView.Columns("Importe")
        'INTEGRACION CASHLOGY(3/4)
        If Parametros.Cajon.Configuracion.blnIntegracionCashLogyPOS AndAlso (Me.TipoMovimientoDeFondos = Constantes.TipoMovimientoDeFondos.SalidaDeFondos OrElse Me.TipoMovimientoDeFondos = Constantes.TipoMovimientoDeFondos.Pago) Then
            ' The amount returned by SacarDinero goes on the focused row, which is the usual
            ' payment method. A zero return leaves the row and the total untouched. For example,
            ' 20 with a factor of 1.1 and 2 decimals gives ImporteDivisaOrigen 22.00.
            Dim dImporteSalidaDeCash As Double = CASHLOGY.SacarDinero
            If Not dImporteSalidaDeCash = 0 Then
                Me.GridView.SetRowCellValue(Me.GridView.FocusedRowHandle, "Importe", dImporteSalidaDeCash)
                Me.GridView.SetRowCellValue(Me.GridView.FocusedRowHandle, "ImporteDivisaOrigen", Math.Round(dImporteSalidaDeCash * Me.GridView.GetRowCellValue(Me.GridView.FocusedRowHandle, "FactorCambioDivisa"), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")))
                ActualizaImporteTotal()
            End If
        End If
        If Me.TipoMovimientoDeFondos = Constantes.TipoMovimientoDeFondos.AlbaranCliente AndAlso Me.CancelarEncargo IsNot Nothing Then

            'Ponemos el importe de cuenta dado en la venta (albarán) en la forma de pago indicada en el pedido de cliente
            'Suponemos que en la venta se va a entregar alguna cantidad a cuenta
            Dim strSerieEncargo As String = ""
            Dim lngNumeroEncargo As Long
            Dim intAñoEncargo As Integer
            Dim strObservacionesEncargo As String
            ' The series, number and year read below are the values taken from the CancelarEncargo
            ' code here.
            Helpers.DAL.Rutinas.CodigoDeDocumento(Me.CancelarEncargo, strSerieEncargo, lngNumeroEncargo, intAñoEncargo)
            Dim dttPedido, dttPedidos As DataTable
            Dim blnFormaDePagoEncontrada As Boolean
            ' Read online through the web service when it is enabled and the store has
            ' OnlineEncargos set. Otherwise read from the local PedidosClientes table. Both
            ' paths map DBNull to 0 or "".
            If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0)("OnlineEncargos") Then
                ' Either source must return at least one row for the order; an empty table would
                ' throw on Rows(0).
                dttPedido = Aplicacion.WS.CargarPedidoCliente(Aplicacion.iOfficeClienteID, intAñoEncargo, strSerieEncargo, lngNumeroEncargo).Tables(0).Copy
                dACuentaEncargo = IIf(dttPedido.Rows(0)("EntregaACuenta") Is DBNull.Value, 0, dttPedido.Rows(0)("EntregaACuenta"))
                sFormaPagoEncargo = IIf(dttPedido.Rows(0)("FormaDePago") Is DBNull.Value, "", dttPedido.Rows(0)("FormaDePago"))
                strObservacionesEncargo = IIf(dttPedido.Rows(0)("Observaciones") Is DBNull.Value, "", dttPedido.Rows(0)("Observaciones"))
            Else
                ' Single quotes in the series are doubled so the value stays one SQL string
                ' literal.
                dttPedidos = VGSQL.ExecuteSQL2DT("SELECT * FROM PedidosClientes WHERE Año=" & intAñoEncargo & _
                                                        " AND Serie='" & Replace(strSerieEncargo, "'", "''") & _
                                                        "' AND Numero=" & lngNumeroEncargo, False, True)
                dACuentaEncargo = IIf(dttPedidos.Rows(0)("EntregaACuenta") Is DBNull.Value, 0, dttPedidos.Rows(0)("EntregaACuenta"))
                sFormaPagoEncargo = IIf(dttPedidos.Rows(0)("FormaDePago") Is DBNull.Value, "", dttPedidos.Rows(0)("FormaDePago"))
                strObservacionesEncargo = IIf(dttPedidos.Rows(0)("Observaciones") Is DBNull.Value, "", dttPedidos.Rows(0)("Observaciones"))
            End If

            ' With no advance (zero or null), no amount is pre-filled, though the order's notes
            ' are still copied below. The amount placed is capped at the sale total; for example,
            ' an advance of 50 on a sale of 30 puts 30 on the row.
            If dACuentaEncargo > 0 Then
                blnFormaDePagoEncontrada = False
                For i = 0 To Me.GridView.DataRowCount - 1
                    If Me.GridView.GetRowCellValue(i, Me.GridView.Columns("FormaDePago")) = sFormaPagoEncargo Then
                        Me.GridView.SetRowCellValue(i, Me.GridView.Columns("Importe"), Math.Min(dACuentaEncargo, Venta.ImporteTotalVenta))
                        Me.GridView.SetRowCellValue(i, Me.GridView.Columns("ImporteDivisaOrigen"), Math.Round(Val(Math.Min(dACuentaEncargo, Venta.ImporteTotalVenta)) * Me.GridView.GetRowCellValue(i, Me.GridView.Columns("FactorCambioDivisa")), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")))
                        ActualizaImporteTotal()
                        blnFormaDePagoEncontrada = True
                        Exit For
                    End If
                Next

                ' If the order's payment method is not in the grid, sFormaPagoEncargo is switched
                ' to the usual method. The FocusedRowChanged guard then protects that row instead.
                If blnFormaDePagoEncontrada = False Then
                    sFormaPagoEncargo = Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual
                    For i = 0 To Me.GridView.DataRowCount - 1
                        If Me.GridView.GetRowCellValue(i, Me.GridView.Columns("FormaDePago")) = sFormaPagoEncargo Then
                            Me.GridView.SetRowCellValue(i, Me.GridView.Columns("Importe"), Math.Min(dACuentaEncargo, Venta.ImporteTotalVenta))
                            Me.GridView.SetRowCellValue(i, Me.GridView.Columns("ImporteDivisaOrigen"), Math.Round(Val(Math.Min(dACuentaEncargo, Venta.ImporteTotalVenta)) * Me.GridView.GetRowCellValue(i, Me.GridView.Columns("FactorCambioDivisa")), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")))
                            ActualizaImporteTotal()
                            Exit For
                        End If
                    Next
                End If
            End If
            ' strObservacionesEncargo is set on both read paths, empty when null, so Length is
            ' always available here.
            If strObservacionesEncargo.Length > 0 Then
                Me.txtDescripcion.Text = strObservacionesEncargo
            End If
        End If

        Me.sPermisosVendedor = Helpers.DAL.Rutinas.PermisosVendedor(0)
        ' The amount panel sits 5 pixels below the grid's bottom edge.
        Me.pnlImporte.Top = Me.Grid.Top + Me.Grid.Height + 5
        If Me.TipoMovimientoDeFondos = Constantes.TipoMovimientoDeFondos.AlbaranCliente Then
            Me.lbITot.Text = Format(Venta.ImporteTotalVenta, TelviZa.Helpers.String.FormatStringNumeric(Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")))

        End If
        ' When the usual customer is not allowed for collections, the customer is taken from the
        ' sale header. That overrides the one chosen at the top of Load, and button images are
        ' shown only if the query finds the customer.
        If Parametros.Cobros.Configuracion.blnPermitirUsarClienteHabitual = False AndAlso Me.TipoMovimientoDeFondos = Constantes.TipoMovimientoDeFondos.Cobro Then

            Me.intIdCliente = Venta.Cabecera.Rows(0).Item("CodigoDeCliente")
            Me.dttCliente = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & intIdCliente, False, True)
            If Not Me.dttCliente Is Nothing AndAlso Me.dttCliente.Rows.Count > 0 Then
                MostrarImagenBotones(Me.dttCliente)
            End If
        End If

        blnCargando = True
    End Sub

    Private Sub frmMovimientoDeFondos_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Whatever ProcesaTecla returns decides whether the key counts as handled.
        e.Handled = ProcesaTecla(sender, e.KeyData, "")
    End Sub

    Private Sub frmMovimientoDeFondos_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' The layout is saved under strSeccionLayout on every close.
        Aplicacion.GuardaGridLayout(Me.strSeccionLayout, Me.GridView)
    End Sub

    Private Sub GridView_FocusedRowChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles GridView.FocusedRowChanged

        ' When closing a customer order, leaving the order's payment-method row with less than the
        ' advance puts the advance back before focus moves. This restores the same Math.Min
        ' of dACuentaEncargo with the sale total used in Load.
        If Me.TipoMovimientoDeFondos = Constantes.TipoMovimientoDeFondos.AlbaranCliente AndAlso Me.CancelarEncargo IsNot Nothing AndAlso Me.GridView.GetRowCellValue(e.PrevFocusedRowHandle, "FormaDePago") = sFormaPagoEncargo AndAlso Me.GridView.GetRowCellValue(e.PrevFocusedRowHandle, "Importe") < Math.Min(dACuentaEncargo, Venta.ImporteTotalVenta) Then
            'No permitir seleccionar otra forma de pago hasta que no se entregue lo a cuenta del encargo
            Me.GridView.SetRowCellValue(e.PrevFocusedRowHandle, "Importe", Math.Min(dACuentaEncargo, Venta.ImporteTotalVenta))
            ' The currency amount is recomputed from the restored Importe, so the two columns stay
            ' consistent with each other.
            Me.GridView.SetRowCellValue(e.PrevFocusedRowHandle, "ImporteDivisaOrigen", Math.Min(dACuentaEncargo, Venta.ImporteTotalVenta) * Me.GridView.GetRowCellValue(e.PrevFocusedRowHandle, "FactorCambioDivisa"))
            ActualizaImporteTotal()
        End If

        ' blnCargando is set at the end of Load and cleared by the first Activated, which restores
        ' the saved layout; until then the handler stops here once the advance check is done.
        If blnCargando Then Exit Sub

        ' Once loading is over, each row change refreshes the total and resets blnPrimeraEdicion
        ' and intDecimalesPermitidos. Grid_Enter and Grid_Leave do the same.
        ActualizaImporteTotal()
        TelviZa.Win.Helpers.Grid.ShowAndSelectEditor(Me.GridView)
        Me.blnPrimeraEdicion = True
        Me.intDecimalesPermitidos = Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")
    End Sub

    Private Sub Grid_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid.Enter
        TelviZa.Win.Helpers.Grid.ShowAndSelectEditor(Me.GridView)
        Me.blnPrimeraEdicion = True
        Me.intDecimalesPermitidos = Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")
    End Sub

    Private Sub Grid_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid.Leave
        With Me.GridView
            ' Leaving the grid sets ImporteDivisaOrigen for the focused row from Importe, with
            ' the conversion factor applied.
            .SetRowCellValue(.FocusedRowHandle, .Columns("ImporteDivisaOrigen"), Math.Round(Val(.GetRowCellValue(.FocusedRowHandle, .Columns("Importe"))) * .GetRowCellValue(.FocusedRowHandle, .Columns("FactorCambioDivisa")), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")))
        End With
        ' The total is refreshed after the currency amount so that it sees the updated row.
        ActualizaImporteTotal()
        Me.blnPrimeraEdicion = True
        Me.intDecimalesPermitidos = Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")
    End Sub

    Private Sub Grid_ProcessGridKey(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Grid.ProcessGridKey
        Dim ctlGrid As DevExpress.XtraGrid.GridControl = sender
        ' The arrows wrap round: Down on the last row goes to the first, and Up on the first goes
        ' to the last. Setting Handled stops the grid's own navigation for those two keys.
        Dim view As DevExpress.XtraGrid.Views.Grid.GridView = ctlGrid.FocusedView
        If e.KeyCode = Keys.Down Then
            If view.FocusedRowHandle <> view.RowCount - 1 Then
                view.MoveNext()
            Else : view.MoveFirst() : End If
            e.Handled = True
        End If
        If e.KeyCode = Keys.Up Then
            If view.FocusedRowHandle <> 0 Then
                view.MovePrev()
            Else : view.MoveLast() : End If
            e.Handled = True
        End If
        ' ShowEditor runs for every key that reaches this handler, not only the arrows.
        view.ShowEditor()
    End Sub

    Private Sub GridView_CellValueChanging(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles GridView.CellValueChanging
        With Me.GridView

            ' This runs while the value is still being typed, so both columns and the total follow
            ' each keystroke. Val reads only the leading number, so "7x" gives 7 and an empty text
            ' gives 0. With a factor of 2 and 2 decimals, typing 7 stores Importe 7 and
            ' ImporteDivisaOrigen 14.00.
            .SetRowCellValue(e.RowHandle, .Columns("ImporteDivisaOrigen"), Math.Round(Val(e.Value) * Me.GridView.GetRowCellValue(e.RowHandle, .Columns("FactorCambioDivisa")), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")))
            .SetRowCellValue(e.RowHandle, .Columns("Importe"), Val(e.Value))
            ActualizaImporteTotal()
        End With
    End Sub

    Private Sub GridView_ShowingEditor(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles GridView.ShowingEditor
    End Sub

    Private Sub BtAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAceptar.Click
        ' The buttons reuse the keyboard path: each one passes its configured navigation key to
        ' ProcesaTecla. Only the customer button also passes "ArchivoClientes".
        ProcesaTecla(sender, Parametros.Navegacion.keyAceptar, "")
    End Sub
    Private Sub BtCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancelar.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyCancelar, "")
    End Sub
    Private Sub BtCliente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCliente.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyClientes, "ArchivoClientes")
    End Sub
    Private Sub BtRecibos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtRecibos.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyRecibos, "")
    End Sub

#End Region
End Class
