' Dispatches a key pressed on the payment form to its action: choosing the customer or seller,
' invoicing and charging, accepting the charge, toggling rounding, cancelling, moving through the
' payment grid, picking receipts or vouchers, and redeeming points. Every action works on the
' shared sale (Venta with its Cabecera, Cliente and Lineas tables) and on the payment-method rows
' of GridView, recalculating amounts and change through ActualizaImportes and ActualizaCambio. The
' two charge paths validate the change, insert rounding or voucher-payment lines to cover a
' shortfall, cancel receipts, check credit risk and call the payment gateway, then close the form
' by setting DialogResult. ProcesaTecla also calls itself: accepting a printed invoice reroutes to
' the invoice key, and both charge paths can run the receipts key and read its outcome back
' through the bAceptarRecibos flag.
Imports DevExpress.XtraEditors

Partial Public Class frmCobrar
    Inherits XtraForm

#Region "Funciones Privadas"

    ''' <summary>
    ''' Returns True when the key matched a handled case and was allowed, and False when the key was
    ''' not recognised, the seller lacks permission for Accion, or the sale was taken by another
    ''' till. The form is closed only as a side effect of setting Me.DialogResult, which ends a
    ''' modal ShowDialog once the value is not None.
    ''' </summary>
    Private Function ProcesaTecla(ByVal sender As System.Object, ByVal Key As System.Windows.Forms.Keys, Optional ByVal Accion As String = "") As Boolean

        ' Starts as False, the Boolean default. It becomes True only after the permission check
        ' passes, and Case Else sets it back to False.
        Dim resultadoFuncion As Boolean
        ' Set when a received-voucher payment row has a non-zero original-currency amount. It
        ' decides whether the charge paths cancel receipts automatically against that voucher.
        Dim CobroValeTicket As Boolean
        ' Original-currency amount of that voucher row, passed to CancelarRecibosAutomaticamente
        ' in the invoice-and-charge path.
        Dim dblImporteValesTarjeta As Double
        ' Holds the result of the last CancelarRecibosAutomaticamente call. When a sale has both a
        ' voucher and an amount paid on account, the second call overwrites the first result.
        Dim blnCobroTicket As Boolean
        ' Starts True and is cleared when the customer dialog is cancelled, returns the current
        ' code, or fails the invoice series check. Only a True value resets the vouchers and
        ' applies the new customer.
        Dim blnClienteCorrecto As Boolean = True

        '--------------------------------------------------------
        'Han activado el compartir ventas.
        '--------------------------------------------------------
        If Parametros.Caja.Configuracion.blnCompartirVentasEntreCajas AndAlso Parametros.Caja.Configuracion.blnMostrarVentasDeTodasLasCajas AndAlso ComprobarSiVentaRobada() Then
            '--------------------------------------------------------
            'Venta Robada
            '--------------------------------------------------------
            GridView.CloseEditor()
            Me.Opacity = 99
            ' With sales shared and shown across tills, a sale that ComprobarSiVentaRobada reports
            ' as taken cancels the form before any key is handled. Exit Function then returns
            ' False, because resultadoFuncion has not been set yet.
            Me.DialogResult = DialogResult.Cancel
            Exit Function

        End If

        ' Accion is wrapped in semicolons before the search, so only whole entries match. With
        ' sPermisosVendedor ";A;BC;", Accion "BC" is found at position 3, while "B" is not found.
        ' A match means the seller may not perform the action, so only the warning is shown.
        If InStr(sPermisosVendedor, ";" & Accion & ";") > 0 Then

            XtraMessageBox.Show(Aplicacion.CadenaTraducida("frmVentas", "msg_NoPermiso", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        Else

            ' Every key that reaches the Select counts as handled unless Case Else resets this.
            resultadoFuncion = True

            ' Row is reused as the loop index by most branches below. IndiceCarta keeps the
            ' focused row handle before a navigation move, to detect when the move did nothing.
            Dim Row As Integer
            Dim IndiceCarta As Integer

            ' Key is compared with configurable keys from Parametros.Navegacion and with fixed
            ' keys. Select Case takes the first branch that matches, so if two keys are configured
            ' with the same value, the branch that comes first wins.
            Select Case Key

                Case Parametros.Navegacion.keyClientes

                    ' Customer changes are refused for sales whose origin document type is "PC".
                    ' AccionesNoPermitidasEnEncargos handles that case instead.
                    If Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "PC" Then

                        AccionesNoPermitidasEnEncargos()

                    Else

                        Dim frmClientes As New frmSeleccionClientes()

                        With frmClientes
                            ' The dialog starts with the current customer code in Buffer and
                            ' returns the chosen code in the same property.
                            .Buffer = Venta.Cliente.Rows(0)("CodigoDeCliente")

                            ' For "FC" documents the dialog hides the habitual customer code.
                            If Venta.Cabecera.Rows(0)("TipoDeDocumento") = "FC" Then
                                .OcultarCodigoDeClienteHabitual = True
                            End If

                            If .ShowDialog() = DialogResult.OK Then
                                ' Choosing the customer already on the sale counts as no change.
                                ' It leaves blnClienteCorrecto False, so the voucher reset below
                                ' is skipped.
                                If .Buffer <> Venta.Cliente.Rows(0)("CodigoDeCliente") Then
                                    ' Comprobamos si el cliente Seleccionado es correcto
                                    If Venta.Cabecera.Rows(0)("TipoDeDocumento") = "FC" Then
                                        ' The series check applies only to "FC" documents that
                                        ' already have a non-zero number. Any other different
                                        ' customer is accepted here and applied by the
                                        ' CambioDeCliente call further down.
                                        If Venta.Cabecera.Rows(0)("NumeroDeDocumento") <> 0 Then

                                            ' Comprobamos si es un cliente que no permite serie ,
                                            ' es decir puede imprimir ,para ,el dia de una serie la  factura simplificada .
                                            Dim dttSerie As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & CLng(.Buffer), False, True)
                                            ' A customer with no Serie, or with a Serie different
                                            ' from the document's SerieDocumento, is rejected with
                                            ' the same message. Only an equal Serie lets the
                                            ' change go through.
                                            If dttSerie.Rows(0)("Serie") IsNot DBNull.Value Then
                                                If Venta.Cabecera.Rows(0)("SerieDocumento") <> dttSerie.Rows(0)("Serie") Then
                                                    XtraMessageBox.Show(Aplicacion.CadenaTraducida(Me.Name, "msg_NoImprimirFactura", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                                    blnClienteCorrecto = False
                                                Else
                                                    ' Esto lo traigo aqui porq despues de Comprobar que el cliente ,
                                                    ' le permite salir factura simplificada lo cambio
                                                    Aplicacion.Venta.CambioDeCliente(CInt(.Buffer), Nothing)
                                                End If
                                            Else
                                                XtraMessageBox.Show(Aplicacion.CadenaTraducida(Me.Name, "msg_NoImprimirFactura", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                                blnClienteCorrecto = False
                                            End If
                                        End If
                                    End If
                                Else
                                    blnClienteCorrecto = False

                                End If

                            Else

                                blnClienteCorrecto = False

                            End If

                            ' Switching customer discards receipt and voucher choices made for the
                            ' previous customer. The receipt list, the leftover voucher amount and
                            ' the selected voucher total are cleared before the change is applied.
                            If blnClienteCorrecto Then
                                'al cambiar de cliente se borran los recibos asociados
                                aRecibosACancelar.Clear()
                                RestoDelVale = 0
                                ImporteValesSeleccionados = Nothing

                                'Aqui se pone el Vale a 0 si hubiese sido elegido antes
                                For Row = 0 To GridView.DataRowCount - 1
                                    ' Only the first row with the received-voucher payment method
                                    ' is set to zero. Its amount is then spread through
                                    ' ActualizaImportes and the change is recalculated.
                                    If GridView.GetRowCellValue(Row, "FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoValeRecibido Then
                                        GridView.SetRowCellValue(Row, "Importe", 0)
                                        ActualizaImportes(Row, 0)
                                        ActualizaCambio()
                                        Exit For
                                    End If
                                Next

                                ' If CambioDeCliente returns False, the main screen's customer
                                ' captions are refreshed and the whole payment form is cancelled.
                                ' On success the customer button caption is rebuilt from the new
                                ' customer row.
                                If Not Aplicacion.Venta.CambioDeCliente(CInt(.Buffer), Nothing) Then
                                    Aplicacion.PantallaPrincipal.ActualizaLiteralesCliente()
                                    Me.DialogResult = Windows.Forms.DialogResult.Cancel
                                Else
                                    BtCliente.Text = Helpers.Literales.BotonCliente(Venta.Cliente)
                                    Aplicacion.PantallaPrincipal.ActualizaLiteralesCliente()
                                End If

                                MostrarImagenBotones("CLIENTE")

                            End If

                        End With

                        ' This runs whether or not the dialog changed the customer, so the button
                        ' states always follow the customer now on the sale. The customer is
                        ' compared by code with the configured habitual customer row, and only the
                        ' habitual customer disables invoicing and points.
                        If Venta.Cliente.Rows(0)("CodigoDeCliente") = Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("CodigoDeCliente") Then

                            '--------------------------
                            'Ha seleccionado el cliente habitual
                            '--------------------------
                            BtFacCob.Enabled = False

                            ' BtRecibos is disabled unless the sector is "RES" without voucher
                            ' support. The next check can enable it again.
                            If Parametros.General.Configuracion.strSector.ToUpper <> "RES" OrElse (Parametros.General.Configuracion.strSector.ToUpper = "RES" AndAlso Parametros.Cobros.Configuracion.blnActivarValesRES) Then
                                BtRecibos.Enabled = False
                            End If

                            ' Si se ha cambiado de cliente , y tengo activado los vales pago y un articulo para pagos vales ,
                            ' activo vales aunque el cliente habitual permita serie
                            If Parametros.Pagos.Configuracion.blnActivarFPVales AndAlso Parametros.Pagos.Configuracion.sArticuloPagosVales <> "" Then
                                ' When voucher payments are on and a payment article is configured
                                ' for them, receipts are enabled even for the habitual customer.
                                BtRecibos.Enabled = True
                            End If

                            BtPuntos.Enabled = False

                        Else

                            '--------------------------
                            'Ha seleccionado otro cliente que no es el habitual
                            '--------------------------
                            BtFacCob.Enabled = True

                            ' For other customers, receipts are enabled when both the
                            ' received-voucher code and its description are set. Otherwise the
                            ' button is disabled under the same sector rule used above, and left
                            ' unchanged for "RES" without voucher support.
                            If Parametros.FormasDePago.Configuracion.strCodigoValeRecibido <> "" AndAlso Parametros.FormasDePago.Configuracion.strDescripcionValeRecibido <> "" Then

                                BtRecibos.Enabled = True

                            ElseIf Parametros.General.Configuracion.strSector.ToUpper <> "RES" OrElse (Parametros.General.Configuracion.strSector.ToUpper = "RES" AndAlso Parametros.Cobros.Configuracion.blnActivarValesRES) Then

                                BtRecibos.Enabled = False

                            End If

                            BtPuntos.Enabled = True

                            ' Only customers other than the habitual one can use points, so the
                            ' points promotion is shown here.
                            MostrarPromocionPuntos()

                        End If

                        ' The customer dialog is closed and disposed only after its Buffer has
                        ' been used in the checks above.
                        frmClientes.Close()
                        frmClientes.Dispose()

                        ' With e-tickets on, the customer's Email1 fills the e-ticket address. A
                        ' customer without an email gets an empty address, and the print checkbox
                        ' is unchecked, disabled and hidden, because Visible copies Enabled.
                        If Parametros.Impresion.Ticket.blneTicket Then
                            If Venta.Cliente.Rows(0)("Email1") IsNot DBNull.Value Then
                                txteTicket.Text = Venta.Cliente.Rows(0)("Email1")
                            Else
                                txteTicket.Text = ""
                                ckTbPrint.Enabled = False
                                ckTbPrint.Checked = False
                                ckTbPrint.Visible = (ckTbPrint.Enabled)
                            End If
                        End If

                    End If

                Case Parametros.Navegacion.keyVendedores

                    ' Seller changes are refused for "PC" origin sales, in the same way as
                    ' customer changes.
                    If Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "PC" Then

                        AccionesNoPermitidasEnEncargos()

                    Else

                        'Ha elegido otro Vendedor
                        Dim frmVendedor As New frmSeleccionVendedor()

                        With frmVendedor
                            .RedimensionarControles()
                            If .ShowDialog() = DialogResult.OK Then
                                ' The seller changes only when the dialog returns a code different
                                ' from the current one. The main screen captions and button images
                                ' are refreshed only in that case.
                                If .Vendedor <> Venta.Vendedor.Rows(0)("Vendedor") Then
                                    Aplicacion.Venta.CambioDeVendedor(.Vendedor)
                                    Aplicacion.PantallaPrincipal.ActualizaLiteralesVendedor()
                                    MostrarImagenBotones("VENDEDOR")
                                End If
                            End If
                        End With

                        ' The seller dialog is disposed after its Vendedor value has been read.
                        frmVendedor.Close()
                        frmVendedor.Dispose()

                    End If

                Case Parametros.Navegacion.keyFacturarYCobrar
                    '----------------------------------------------------
                    'Venta Facturada y Cobrada
                    '----------------------------------------------------
                    If (Venta.Lineas.Rows.Count = 0) OrElse (Parametros.Caja.Configuracion.blnCompartirVentasEntreCajas AndAlso Parametros.Caja.Configuracion.blnMostrarVentasDeTodasLasCajas AndAlso ComprobarSiVentaRobada()) Then
                        ' A sale with no lines, or a sale taken by another till, closes the form
                        ' with Cancel instead of charging.
                        GridView.CloseEditor()
                        Me.Opacity = 99
                        Me.DialogResult = Windows.Forms.DialogResult.Cancel
                    Else

                        '--------------------------------------------------------
                        'Venta Normal
                        '--------------------------------------------------------
                        bAceptarRecibos = True

                        ' bAceptarRecibos was just set to True, so a nested keyRecibos call that
                        ' leaves it True counts as accepted, including when BtRecibos is disabled.
                        ' Nothing happens when the invoice button is disabled, which the customer
                        ' branch does for the habitual customer.
                        If BtFacCob.Enabled Then

                            Dim Error_Renamed As Boolean

                            '--------------------------------------------------------
                            'Comprobamos que si es cliente habitual,el FP del grid es la del sector correcto
                            '--------------------------------------------------------
                            If ClienteHabitualFPNoCorrecta() = True Then

                                MsgBox(Aplicacion.CadenaTraducida(Me.Name, "msg_ClienteHabitualFPIncorrecta", False))
                                ' The checks below all run even after one fails. Each failure sets
                                ' Error_Renamed to True, and no later check resets it, so any
                                ' single failure blocks the charge.
                                Error_Renamed = True
                            Else
                                ' PulsadoFacturarYCobrar is set as soon as the habitual-customer
                                ' check passes, before the remaining checks run.
                                PulsadoFacturarYCobrar = True
                                Error_Renamed = False

                            End If
                            ' CambioMaximoSuperado is checked before any rounding line is
                            ' inserted, so it sees the change as entered.
                            If CambioMaximoSuperado() Then

                                XtraMessageBox.Show(Aplicacion.CadenaTraducida(Me.Name, "msg_CambioMaximoSuperado", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                Error_Renamed = True

                            End If

                            'Comprobar Si la venta corresponde a una Factura, si el Cambio Facturado es diferente al Cambio Entregado, si no nos han cambiado el signo
                            If Not ComprobarFacturacionTicketCorrecto() Then

                                XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "msg_FacturaTicketSignoCambiado", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                Error_Renamed = True

                            End If

                            If Not Error_Renamed Then
                                ' Change of zero or more needs no action. Negative change means
                                ' the grid pays less than is owed. With rounding on
                                ' (BtRedondeo.Tag "E"), a rounding article line for the missing
                                ' amount is added: change of -0.03 inserts a line of 0.03. While
                                ' voucher payments are being cancelled and a voucher-payment
                                ' article is set, that article is inserted instead. Otherwise the
                                ' charge stops with a message.
                                If dblImporteCambio >= 0 Then
                                    Error_Renamed = False
                                Else
                                    If Me.BtRedondeo.Tag = "E" Then
                                        'Si tenemos activado el redondeo insertamos una línea de redondeo

                                        Aplicacion.Venta.InsertaLinea(Parametros.General.Configuracion.strArticuloRedondeo,
                                                                      Parametros.General.Configuracion.strDescripcionArticuloRedondeo,
                                                                      -dblImporteCambio, 0, -1, 0, "", "", True, False, -1)

                                        ' The change is set to zero because the inserted line now
                                        ' covers the shortfall.
                                        dblImporteCambio = 0
                                        Error_Renamed = False
                                    ElseIf CancelandoValesPagos AndAlso Parametros.Pagos.Configuracion.sArticuloPagosVales <> "" Then
                                        Aplicacion.Venta.InsertaLinea(Parametros.Pagos.Configuracion.sArticuloPagosVales,
                                                                      Parametros.Pagos.Configuracion.strDescripcionArticuloPagosVales,
                                                                      -dblImporteCambio, 0, -1, 0, "", "", True, False, -1)
                                        dblImporteCambio = 0
                                        Error_Renamed = False
                                    Else
                                        XtraMessageBox.Show(Aplicacion.CadenaTraducida(Me.Name, "msg_CambioNegativo", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Information)
                                        Error_Renamed = True
                                    End If
                                End If
                            End If

                            If Not Error_Renamed Then

                                For Row = 0 To GridView.DataRowCount - 1
                                    ' Only the first received-voucher row with a non-zero
                                    ' original-currency amount is used.
                                    If GridView.GetRowCellValue(Row, "FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoValeRecibido AndAlso GridView.GetRowCellValue(Row, "ImporteDivisaOrigen") <> 0 Then
                                        dblImporteValesTarjeta = GridView.GetRowCellValue(Row, "ImporteDivisaOrigen")
                                        CobroValeTicket = True
                                        Exit For
                                    End If
                                Next

                                ' Receipts are cancelled automatically only when none were chosen
                                ' by hand and there is an amount paid on account, a voucher
                                ' payment, or both.
                                If RecibosACancelar.Count = 0 And (PagadoACuenta > 0 Or CobroValeTicket) Then

                                    If CobroValeTicket Then
                                        ' The voucher amount is cancelled against the customer's
                                        ' receipts as a ticket document, using the issued-voucher
                                        ' payment method. That amount becomes the selected voucher
                                        ' total.
                                        blnCobroTicket = Helpers.DAL.Rutinas.CancelarRecibosAutomaticamente(RecibosACancelar, dblImporteValesTarjeta,
                                                                                                            Venta.Cabecera.Rows(0)("CodigoDeCliente"), TipoDocumento.TPVTicket, "",
                                                                                                            Parametros.FormasDePago.Configuracion.strCodigoValeEmitido)
                                        ImporteValesSeleccionados = dblImporteValesTarjeta
                                    End If

                                    If PagadoACuenta > 0 Then
                                        ' The origin document number is cut before the first "-C"
                                        ' to give sTarifa. For "ENC12-C3", InStr gives 6 and
                                        ' Mid(…, 1, 5) gives "ENC12". A number without "-C" is
                                        ' passed whole.
                                        Dim sTarifa As String = Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen")
                                        If InStr(Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen"), "-C") > 0 Then
                                            sTarifa = Mid(Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen"), 1, InStr(Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen"), "-C") - 1)
                                        End If
                                        ' ACuenta is cancelled as an order document and added to
                                        ' any voucher amount already set. ImporteTotalDeRecibos
                                        ' therefore ends as the voucher amount plus the on-account
                                        ' amount.
                                        blnCobroTicket = Helpers.DAL.Rutinas.CancelarRecibosAutomaticamente(RecibosACancelar, ACuenta,
                                                                                                           Venta.Cabecera.Rows(0)("CodigoDeCliente"), TipoDocumento.TPVEncargo, sTarifa, "")

                                        ImporteValesSeleccionados = ImporteValesSeleccionados + ACuenta
                                    End If
                                    ImporteTotalDeRecibos = ImporteValesSeleccionados
                                    'Tiendas en OnLine: comprobamos si obtenemos recibos
                                    If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0)("OnlineClienteTesoreria") AndAlso Not blnCobroTicket Then

                                        ' Stores that use the web service for customer treasury
                                        ' must obtain receipts. If none were cancelled, the charge
                                        ' fails and BtAceptar is enabled again.
                                        Error_Renamed = True
                                        XtraMessageBox.Show(Aplicacion.CadenaTraducida(Me.Name, "msg_NoRecibos", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Information)
                                        BtAceptar.Enabled = True

                                    Else

                                        ' Otherwise, a failed automatic cancellation empties the
                                        ' partial receipt list and offers the manual receipts
                                        ' dialog. Declining leaves Error_Renamed as it was, so the
                                        ' charge continues without any cancellation.
                                        If blnCobroTicket = False Then

                                            RecibosACancelar.Clear()

                                            If XtraMessageBox.Show(Aplicacion.CadenaTraducida(Me.Name, "msg_AvisoACuenta", False),
                                                Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo,
                                                MessageBoxIcon.Information) = DialogResult.Yes Then

                                                '--------------------------------------------------------------------
                                                'Con el boton recibos se lleva a cabo todo el proceso de cancelacion
                                                '--------------------------------------------------------------------
                                                ProcesaTecla(Me, Parametros.Navegacion.keyRecibos, "")
                                                ' The nested call runs the keyRecibos branch. Its
                                                ' result comes back through bAceptarRecibos, which
                                                ' that branch sets to False when its dialog is
                                                ' cancelled.
                                                Error_Renamed = (Not bAceptarRecibos)

                                            End If

                                        End If

                                    End If

                                End If

                            End If

                            ' From here the sale goes to payment. The e-ticket choices and the
                            ' change are copied to Venta before CargaImportesPago runs, and the
                            ' grid layout is saved.
                            If Not Error_Renamed Then

                                If Parametros.Impresion.Ticket.blneTicket Then
                                    Venta.sEticket = txteTicket.Text
                                    Venta.blnEticketTbImprimir = ckTbPrint.Checked
                                End If

                                Venta.ImporteCambio = dblImporteCambio

                                CargaImportesPago()

                                'Guardamos el Layout del grid de Ventas
                                Aplicacion.GuardaGridLayout(strSeccionLayout, GridView)

                                'Si la venta es a Credito comprobamos que no haya sobrepasado el riesgo máximo permitido
                                If Venta.ACredito Then

                                    ' When a credit sale exceeds the customer's risk limit, the
                                    ' method returns True straight away. DialogResult is left
                                    ' untouched, so the form stays open.
                                    If Helpers.DAL.Rutinas.RiesgoSobrePasado(CInt(Venta.Cliente.Rows(0)("CodigoDeCliente")), Venta.ImporteACredito) Then
                                        Return resultadoFuncion
                                    End If

                                End If

                                ' MensajeVisorCliente is skipped while blnIniciando is set.
                                If Not blnIniciando Then
                                    '--------------------------------------------------------------------
                                    'Mostramos el mensaje de Bienvenida
                                    '--------------------------------------------------------------------
                                    MensajeVisorCliente()

                                End If

                                '--------------------------------------------------------
                                'Petición de Observaciones
                                '--------------------------------------------------------
                                Dim frmObservaciones As New frmPedidoReposicionTienda()
                                With frmObservaciones
                                    ' In the "OcultoFacturarYCobrar" mode the observations dialog
                                    ' is centred on the screen.
                                    If CobroDirecto = "OcultoFacturarYCobrar" Then
                                        .StartPosition = FormStartPosition.CenterScreen
                                    End If
                                    .EsFactura = True
                                    ' Existing observations are preloaded only for "PC" origin
                                    ' sales that have them. Text confirmed with OK replaces the
                                    ' form's Observaciones; cancelling keeps the previous value.
                                    If Venta.Cabecera.Rows(0)("Observaciones") IsNot DBNull.Value AndAlso
                                       Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "PC" Then
                                        .Observaciones = Venta.Cabecera.Rows(0)("Observaciones")
                                    End If
                                    If .ShowDialog() = DialogResult.OK Then
                                        Observaciones = .Observaciones
                                    End If
                                    .Close()
                                    .Dispose()
                                End With
                                frmObservaciones = Nothing


                                ' If the payment gateway returns False, the form is cancelled only
                                ' in the two hidden direct-charge modes; in any other mode it
                                ' stays open for another try. A True result closes the form with
                                ' OK.
                                If Not Aplicacion.PasarelaDePago(False, Constantes.TipoMovimientoDeFondos.Otros) Then

                                    If CobroDirecto = "OcultoCobrarDirectoTarjeta" OrElse
                                       CobroDirecto = "OcultoCobrarDirecto" Then

                                        GridView.CloseEditor()
                                        Me.Opacity = 99
                                        Me.DialogResult = Windows.Forms.DialogResult.Cancel

                                    End If

                                Else

                                    Me.Opacity = 99
                                    Me.DialogResult = Windows.Forms.DialogResult.OK

                                End If

                            End If

                        End If

                    End If

                Case Parametros.Navegacion.keyRedondeo
                    '----------------------------------------------------
                    'Tecla de redondeo pulsada
                    '----------------------------------------------------
                    If Parametros.Cobros.Configuracion.blnPermitirRedondeo Then
                        ' The button's Tag holds the rounding state, "D" or "E". Any value other
                        ' than "D" switches to "D". Both charge paths read "E" to cover negative
                        ' change with a rounding line. Without blnPermitirRedondeo the key still
                        ' counts as handled but does nothing.
                        If Me.BtRedondeo.Tag = "D" Then
                            Me.BtRedondeo.Tag = "E"
                            If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then BtRedondeo.ImageButton = Aplicacion.resImagenes.GetResource("General.Activado.png")
                        Else
                            Me.BtRedondeo.Tag = "D"
                            If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then BtRedondeo.ImageButton = Aplicacion.resImagenes.GetResource("General.Desactivado.png")
                        End If
                    End If

                Case Parametros.Navegacion.keyAceptar
                    '----------------------------------------------------
                    'Boton Aceptar pulsado
                    '----------------------------------------------------
                    If (Venta.Lineas.Rows.Count = 0) OrElse (Parametros.Caja.Configuracion.blnCompartirVentasEntreCajas AndAlso Parametros.Caja.Configuracion.blnMostrarVentasDeTodasLasCajas AndAlso ComprobarSiVentaRobada()) Then

                        'Venta Robada
                        GridView.CloseEditor()
                        ' Same early cancel as the invoice path for an empty sale or one taken by
                        ' another till.
                        Me.Opacity = 99
                        Me.DialogResult = Windows.Forms.DialogResult.Cancel

                    Else

                        If BtAceptar.Enabled Then

                            ' BtAceptar is disabled right away so a second press during charging
                            ' is ignored. Several failure paths below enable it again.
                            BtAceptar.Enabled = False

                            ' A printed "FC" document goes through the invoice-and-charge branch.
                            ' If that leaves DialogResult as None, the form stays open and the
                            ' button is enabled again.
                            If Venta.Cabecera.Rows(0)("DocumentoImpreso") AndAlso Venta.Cabecera.Rows(0)("TipoDeDocumento") = "FC" Then

                                ProcesaTecla(sender, Parametros.Navegacion.keyFacturarYCobrar, "")
                                If Me.DialogResult = Windows.Forms.DialogResult.None Then BtAceptar.Enabled = True
                            Else

                                'Solo si hay factura no quiero que cierre la grid
                                ' No hago el refresco de nada , uso la misma venta
                                GridView.CloseEditor()
                                Dim Error_Renamed As Boolean
                                bAceptarRecibos = True
                                ' The debug message boxes at several steps of this path appear
                                ' only when blnMostrarMensajesError is set.
                                If Parametros.General.Configuracion.blnMostrarMensajesError Then
                                    MsgBox(" Aceptar Del cobrar")
                                End If

                                ' The total is rounded to the company's DecimalesImporte before
                                ' its sign is tested. With 2 decimals, a total of 0.004 rounds to
                                ' 0.00 and takes the branches further down for totals of zero or
                                ' less.
                                If Math.Round(Venta.ImporteTotalVenta, Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")) > 0 Then

                                    '--------------------------------------------------------
                                    'Comprobamos que si es cliente habitual,el FP del grid es la del sector correcto
                                    '--------------------------------------------------------
                                    If ClienteHabitualFPNoCorrecta() = True Then

                                        MsgBox(Aplicacion.CadenaTraducida(Me.Name, "msg_ClienteHabitualFPIncorrecta", False))
                                        Error_Renamed = True

                                    ElseIf dblImporteCambio >= 0 Then

                                        ' Unlike the invoice path, these outcomes exclude each
                                        ' other. A failed habitual-customer check skips the change
                                        ' handling completely.
                                        Error_Renamed = False

                                    ElseIf Me.BtRedondeo.Tag = "E" Then

                                        'Si tenemos activado el redondeo insertamos una línea de redondeo
                                        Aplicacion.Venta.InsertaLinea(Parametros.General.Configuracion.strArticuloRedondeo,
                                                                   Parametros.General.Configuracion.strDescripcionArticuloRedondeo,
                                                                   -dblImporteCambio, 0, -1, 0, "", "", True, False, -1)

                                        dblImporteCambio = 0
                                        Error_Renamed = False

                                    ElseIf CancelandoValesPagos AndAlso Parametros.Pagos.Configuracion.sArticuloPagosVales <> "" Then

                                        Aplicacion.Venta.InsertaLinea(Parametros.Pagos.Configuracion.sArticuloPagosVales,
                                                                      Parametros.Pagos.Configuracion.strDescripcionArticuloPagosVales,
                                                                      -dblImporteCambio, 0, -1, 0, "", "", True, False, -1)
                                        dblImporteCambio = 0
                                        Error_Renamed = False
                                    Else

                                        XtraMessageBox.Show(Aplicacion.CadenaTraducida(Me.Name, "msg_CambioNegativo", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Information)
                                        Error_Renamed = True
                                    End If

                                    ' The maximum-change check runs after the change may have been
                                    ' set to zero by an inserted line, and it can still fail the
                                    ' charge.
                                    If CambioMaximoSuperado() Then
                                        XtraMessageBox.Show(Aplicacion.CadenaTraducida(Me.Name, "msg_CambioMaximoSuperado", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                        Error_Renamed = True
                                    End If

                                    If Not Error_Renamed Then

                                        Dim dblImporteValesSeleccionados As Double = 0

                                        For Row = 0 To GridView.DataRowCount - 1
                                            ' The voucher amount goes into a local variable, so
                                            ' the form's ImporteValesSeleccionados changes only if
                                            ' the automatic cancellation below runs.
                                            If GridView.GetRowCellValue(Row, "FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoValeRecibido AndAlso GridView.GetRowCellValue(Row, "ImporteDivisaOrigen") <> 0 Then
                                                dblImporteValesSeleccionados = CDbl(GridView.GetRowCellValue(Row, "ImporteDivisaOrigen"))
                                                CobroValeTicket = True
                                                Exit For
                                            End If
                                        Next

                                        If RecibosACancelar.Count > 0 Then
                                            Row = 0
                                            ' Receipts whose Situacion is "CA" or "CO" are
                                            ' removed, reading the status through the web service
                                            ' or from the Recibos table. After each removal the
                                            ' scan restarts at index 0. For receipts [10, 11, 12]
                                            ' with 11 in "CA", index 1 is removed and 10 is
                                            ' checked again before 12. The loop ends after a full
                                            ' pass with no removal.
                                            While Row < RecibosACancelar.Count

                                                Dim EstadoRecibo As New DataTable
                                                'Comprobamos si tenemos los recibos seleccionados como Anulados .
                                                If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0)("OnlineClienteTesoreria") Then
                                                    Helpers.DAL.Rutinas.ObtenerReciboWS(EstadoRecibo, CLng(RecibosACancelar(Row)))
                                                Else
                                                    EstadoRecibo = VGSQL.ExecuteSQL2DT("SELECT Situacion FROM Recibos WHERE NumeroRecibo=" & CLng(RecibosACancelar(Row)), False, True)
                                                End If
                                                ' A receipt whose status lookup returns nothing or
                                                ' no rows stays in the list.
                                                If EstadoRecibo IsNot Nothing AndAlso EstadoRecibo.Rows.Count > 0 Then
                                                    If EstadoRecibo.Rows(0)("Situacion") = "CA" OrElse EstadoRecibo.Rows(0)("Situacion") = "CO" Then
                                                        RecibosACancelar.RemoveAt(Row)
                                                        Row = 0
                                                        Continue While
                                                    End If
                                                End If

                                                Row += 1

                                            End While
                                        End If

                                        ' Receipts are cancelled automatically only when none
                                        ' survive the filter. The steps match the invoice path:
                                        ' voucher as ticket, on-account amount as order, then the
                                        ' online-store requirement.
                                        If RecibosACancelar.Count = 0 Then

                                            If PagadoACuenta > 0 OrElse CobroValeTicket Then

                                                If CobroValeTicket Then
                                                    blnCobroTicket = Helpers.DAL.Rutinas.CancelarRecibosAutomaticamente(RecibosACancelar, dblImporteValesSeleccionados,
                                                                                                                        Venta.Cabecera.Rows(0)("CodigoDeCliente"), TipoDocumento.TPVTicket, "",
                                                                                                                        Parametros.FormasDePago.Configuracion.strCodigoValeEmitido)
                                                    ImporteValesSeleccionados = dblImporteValesSeleccionados
                                                End If

                                                If PagadoACuenta > 0 Then
                                                    ' The tariff is trimmed before "-C" in the same way
                                                    ' as the invoice path.
                                                    Dim sTarifa As String = Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen")
                                                    If InStr(Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen"), "-C") > 0 Then
                                                        sTarifa = Mid(Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen"), 1, InStr(Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen"), "-C") - 1)
                                                    End If
                                                    blnCobroTicket = Helpers.DAL.Rutinas.CancelarRecibosAutomaticamente(RecibosACancelar, ACuenta,
                                                                                                                        Venta.Cabecera.Rows(0)("CodigoDeCliente"), TipoDocumento.TPVEncargo, sTarifa, "")
                                                    ImporteValesSeleccionados = ImporteValesSeleccionados + ACuenta
                                                End If
                                                ImporteTotalDeRecibos = ImporteValesSeleccionados
                                                'Tiendas en OnLine: comprobamos si obtenemos recibos
                                                If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0)("OnlineClienteTesoreria") AndAlso Not blnCobroTicket Then

                                                    Error_Renamed = True
                                                    XtraMessageBox.Show(Aplicacion.CadenaTraducida(Me.Name, "msg_NoRecibos", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Information)
                                                    BtAceptar.Enabled = True

                                                Else

                                                    If Not blnCobroTicket Then

                                                        RecibosACancelar.Clear()

                                                        If XtraMessageBox.Show(Aplicacion.CadenaTraducida(Me.Name, "msg_AvisoACuenta", False),
                                                            Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo,
                                                            MessageBoxIcon.Information) = DialogResult.Yes Then

                                                            '--------------------------------------------------------------------
                                                            'Con el boton recibos se lleva a cabo todo el proceso de cancelacion
                                                            '--------------------------------------------------------------------
                                                            ProcesaTecla(Me, Parametros.Navegacion.keyRecibos, "")
                                                            Error_Renamed = (Not bAceptarRecibos)

                                                        End If

                                                    End If

                                                End If

                                            End If

                                        End If

                                    End If

                                ElseIf dblImporteCambio <= 0 Then

                                    '--------------------------------------------------------
                                    'Comprobamos que si es cliente habitual,el FP del grid es la del sector correcto
                                    '--------------------------------------------------------

                                    If ClienteHabitualFPNoCorrecta() = True Then

                                        MsgBox(Aplicacion.CadenaTraducida(Me.Name, "msg_ClienteHabitualFPIncorrecta", False))
                                        Error_Renamed = True
                                    Else
                                        ' For totals of zero or less, change of zero or less needs
                                        ' only the habitual-customer payment check.
                                        Error_Renamed = False
                                    End If

                                ElseIf Me.BtRedondeo.Tag = "E" Then

                                    'Si tenemos activado el redondeo insertamos una línea de redondeo
                                    Aplicacion.Venta.InsertaLinea(Parametros.General.Configuracion.strArticuloRedondeo _
                                                                 , Parametros.General.Configuracion.strDescripcionArticuloRedondeo _
                                                                 , -dblImporteCambio, 0, -1, 0, "", "", True, False, -1)

                                    ' Positive change on such a sale is covered by a rounding line
                                    ' of the negated change when rounding is on. Change of 0.02
                                    ' inserts a line of -0.02, so the change is set to zero.
                                    dblImporteCambio = 0
                                    Error_Renamed = False

                                Else

                                    ' Without rounding, positive change on a zero or negative
                                    ' total is refused.
                                    XtraMessageBox.Show(Aplicacion.CadenaTraducida(Me.Name, "msg_CambioPositivo", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    Error_Renamed = True

                                End If

                                If Not Error_Renamed Then


                                    If Parametros.General.Configuracion.blnMostrarMensajesError Then
                                        MsgBox(" Preparado para cobrar")
                                    End If

                                    If Parametros.Impresion.Ticket.blneTicket Then
                                        Venta.sEticket = txteTicket.Text
                                        Venta.blnEticketTbImprimir = ckTbPrint.Checked
                                    End If



                                    ' Unlike the invoice path, this path saves no grid layout and
                                    ' asks for no observations before calling the gateway.
                                    Venta.ImporteCambio = dblImporteCambio

                                    CargaImportesPago()

                                    'Si la venta es a Credito comprobamos que no haya sobrepasado el riesgo máximo permitido
                                    If Venta.ACredito Then

                                        ' When the credit risk is exceeded, Accept is enabled
                                        ' again and the method returns True with the form still
                                        ' open.
                                        If Helpers.DAL.Rutinas.RiesgoSobrePasado(CInt(Venta.Cliente.Rows(0)("CodigoDeCliente")), Venta.ImporteACredito) Then
                                            BtAceptar.Enabled = True
                                            Return resultadoFuncion
                                        End If

                                    End If
                                    If Not blnIniciando Then
                                        '--------------------------------------------------------------------
                                        'Mostramos el mensaje de Bienvenida
                                        '--------------------------------------------------------------------
                                        MensajeVisorCliente()

                                    End If

                                    '--------------------------------------------------------
                                    'Nos preparamos para cobrar.
                                    '--------------------------------------------------------

                                    If Not Aplicacion.PasarelaDePago(False, Constantes.TipoMovimientoDeFondos.Otros) Then

                                        If Parametros.General.Configuracion.blnMostrarMensajesError Then
                                            MsgBox(" No tengo pasarela de pago")
                                        End If
                                        ' When the gateway fails, Accept is enabled again. Only
                                        ' the two hidden direct-charge modes then cancel the form.
                                        BtAceptar.Enabled = True

                                        If CobroDirecto = "OcultoCobrarDirectoTarjeta" OrElse CobroDirecto = "OcultoCobrarDirecto" Then

                                            GridView.CloseEditor()
                                            Me.Opacity = 99
                                            Me.DialogResult = Windows.Forms.DialogResult.Cancel

                                        End If

                                    Else

                                        If Parametros.General.Configuracion.blnMostrarMensajesError Then
                                            MsgBox(" Termino de comprobar cobro")
                                        End If

                                        ' In the "OcultoCobrar" mode the opacity is set before the
                                        ' OK result closes the form. Every successful gateway call
                                        ' in this path ends with OK.
                                        If CobroDirecto = "OcultoCobrar" Then

                                            Me.Opacity = 99

                                        End If

                                        Me.DialogResult = Windows.Forms.DialogResult.OK

                                    End If

                                Else

                                    ' Any validation failure leaves the form open with Accept
                                    ' usable again.
                                    BtAceptar.Enabled = True

                                End If

                            End If

                        End If

                    End If

                Case Parametros.Navegacion.keyCancelar, Parametros.Navegacion.keySalir
                    '----------------------------------------------------
                    'Botón Cancelar ó Salir pulsado
                    '----------------------------------------------------
                    GridView.CloseEditor()

                    'Aqui se cierra la Form
                    Me.Opacity = 99
                    ' Cancel and exit first commit any pending grid edit, then close the form with
                    ' Cancel. The sale is not changed here.
                    Me.DialogResult = Windows.Forms.DialogResult.Cancel

                Case System.Windows.Forms.Keys.Enter, System.Windows.Forms.Keys.Down
                    '----------------------------------------------------
                    'Barra espaciadora ó Flecha de dirección "Move Next"
                    '----------------------------------------------------

                    'Arrastra automaticamente el importe
                    'de la forma de pago habitual
                    ArrastrarImporteFPHabitual()

                    ' After the habitual payment amount is filled in, focus moves to the next row.
                    ' If the handle did not change, the focus was on the last row, so it wraps to
                    ' the first.
                    IndiceCarta = GridView.FocusedRowHandle
                    GridView.MoveNext()
                    If IndiceCarta = GridView.FocusedRowHandle Then
                        GridView.MoveFirst()
                    End If

                Case System.Windows.Forms.Keys.Up
                    '----------------------------------------------------
                    'Flecha de dirección hacia arriba "Move Prev"
                    '----------------------------------------------------

                    'Arrastra automaticamente el importe
                    'de la forma de pago habitual
                    ArrastrarImporteFPHabitual()

                    ' Same wrap the other way: moving up from the first row jumps to the last.
                    IndiceCarta = GridView.FocusedRowHandle
                    GridView.MovePrev()
                    If IndiceCarta = GridView.FocusedRowHandle Then
                        GridView.MoveLast()
                    End If

                Case Parametros.Navegacion.keyRecibos
                    '----------------------------------------------------
                    'Recibos para vales de pago
                    '----------------------------------------------------

                    '--------------------------------------------------------
                    'Comprobamos si la opción está activada o no
                    '--------------------------------------------------------
                    If Not BtRecibos.Enabled Then

                        'Do Nothing

                    ElseIf Parametros.General.Configuracion.strSector.ToUpper = "RES" AndAlso Not Parametros.Cobros.Configuracion.blnActivarValesRES Then

                        ' In "RES" without voucher support, this key splits the bill instead,
                        ' except when the origin document is "FC" or "PC". After the split,
                        ' bRecargarVenta and iVentaActual are read from frmSepararCuentas and the
                        ' form is cancelled.
                        If Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") <> "FC" AndAlso Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") <> "PC" Then

                            'Función para separar cuentas en hostelería
                            Dim frmSeparar As New frmSepararCuentas()

                            With frmSeparar
                                .ShowDialog()
                                bRecargarVenta = frmSepararCuentas.ModificadaVenta
                                iVentaActual = frmSepararCuentas.MiMesaActual
                                .Close()
                                .Dispose()
                                Me.DialogResult = Windows.Forms.DialogResult.Cancel
                            End With

                        End If

                    Else
                        ' Any exception while building or using the receipts dialog is caught and
                        ' shown with its message. The key still counts as handled.
                        Try


                            Dim frmRecibos As New frmSeleccionRecibos

                            With frmRecibos
                                .CodigoDeCliente = Venta.Cliente.Rows(0)("CodigoDeCliente")
                                ' IIf evaluates all of its arguments, so both totals are computed.
                                ' The dialog gets the pending total when it is positive, otherwise
                                ' the distributed total.
                                .ImporteTotalVales = IIf(CalcularTotalPendiente() > 0, CalcularTotalPendiente(), CalcularTotalRepartido())
                                ' The dialog receives the form's receipt list and leftover voucher
                                ' amount, and returns updated ones on OK.
                                .RecibosACancelar = aRecibosACancelar
                                .RestoDelVale = RestoDelVale

                                Dim dblRestoImporteVale As Double
                                ' The loop does not stop at the first match, so the Importe of the
                                ' last received-voucher row is kept. It is added back when the
                                ' habitual payment row is rebuilt.
                                For Row = 0 To GridView.DataRowCount - 1
                                    If GridView.GetRowCellValue(Row, "FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoValeRecibido Then
                                        dblRestoImporteVale = GridView.GetRowCellValue(Row, "Importe")
                                    End If
                                Next
                                Dim bketPaga As Boolean = False
                                Dim dblImportetPaga As Double
                                Dim dblImporteFPHabitual As Double
                                Dim dblImporteFPTarjetaHabitual As Double
                                ' Collects the cash-habitual and card-habitual amounts. The card
                                ' row is the one reduced only when the cash row holds 0 and the
                                ' card row does not.
                                For Row = 0 To GridView.DataRowCount - 1
                                    If GridView.GetRowCellValue(Row, "FormaDePago") = Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual Then
                                        dblImporteFPHabitual = GridView.GetRowCellValue(Row, "Importe")
                                    ElseIf GridView.GetRowCellValue(Row, "FormaDePago") = Parametros.FormasDePago.Configuracion.strFormaDePagoTarjetaHabitual Then
                                        dblImporteFPTarjetaHabitual = GridView.GetRowCellValue(Row, "Importe")
                                    End If
                                Next
                                ' dblImportetPaga is the chosen row's amount plus the voucher
                                ' row's amount, which is what that row would hold without the
                                ' voucher. A habitual row of 70 with a voucher of 30 gives 100.
                                If dblImporteFPHabitual = 0 AndAlso dblImporteFPTarjetaHabitual <> 0 Then
                                    For Row = 0 To GridView.DataRowCount - 1
                                        If GridView.GetRowCellValue(Row, "FormaDePago") = Parametros.FormasDePago.Configuracion.strFormaDePagoTarjetaHabitual Then
                                            dblImportetPaga = GridView.GetRowCellValue(Row, "Importe") + dblRestoImporteVale
                                            bketPaga = True
                                            Exit For
                                        End If
                                    Next

                                Else

                                    For Row = 0 To GridView.DataRowCount - 1
                                        If GridView.GetRowCellValue(Row, "FormaDePago") = Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual Then
                                            dblImportetPaga = GridView.GetRowCellValue(Row, "Importe") + dblRestoImporteVale
                                            Exit For
                                        End If
                                    Next

                                End If

                                ' OrigenLlamada is 4 for "PC" origin sales and 6 for all others.
                                If Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "PC" Then
                                    .OrigenLlamada = 4 'Valor para el vale
                                Else
                                    .OrigenLlamada = 6 'Valor para el vale
                                End If

                                If .ShowDialog() = DialogResult.OK Then

                                    RecibosACancelar = .RecibosACancelar
                                    RestoDelVale = .RestoDelVale
                                    ' The amount returned by the dialog is divided by the focused
                                    ' row's FactorCambioDivisa and rounded to DecimalesImporte. A
                                    ' value of 50 with factor 2 and 2 decimals gives 25.00.
                                    ImporteValesSeleccionados = Venta.RedondearDecimalesImporte(.ImporteValesSeleccionados / GridView.GetRowCellValue(GridView.FocusedRowHandle, GridView.Columns("FactorCambioDivisa")), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))
                                    ImporteTotalDeRecibos = ImporteValesSeleccionados
                                    CancelandoValesPagos = .CancelandoValesPagos
                                    ' ImporteValesPagos is updated only while voucher payments are
                                    ' being cancelled.
                                    If CancelandoValesPagos Then ImporteValesPagos = ImporteValesSeleccionados

                                    'Detraer los Vales a Cuenta para marcar el precio del Vale
                                    If ImporteValesSeleccionados > 0 Then

                                        ' Each on-account payment row with a positive Importe is
                                        ' subtracted. A selection of 50 with an on-account row of
                                        ' 20 leaves 30 for the voucher row.
                                        For Row = 0 To GridView.DataRowCount - 1
                                            If GridView.GetRowCellValue(Row, "FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoPagoEntregaACuenta AndAlso GridView.GetRowCellValue(Row, "Importe") > 0 Then
                                                ImporteValesSeleccionados = ImporteValesSeleccionados - GridView.GetRowCellValue(Row, "Importe")
                                            End If
                                        Next

                                    End If

                                    ' A negative remainder leaves the voucher row untouched. While
                                    ' voucher payments are being cancelled the row is never
                                    ' written, and the charge paths then cover negative change
                                    ' with the voucher-payment article.
                                    If ImporteValesSeleccionados >= 0 Then

                                        For Row = 0 To GridView.DataRowCount - 1
                                            If GridView.GetRowCellValue(Row, "FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoValeRecibido Then
                                                If Not CancelandoValesPagos Then
                                                    GridView.SetRowCellValue(Row, "Importe", ImporteValesSeleccionados)
                                                    ActualizaImportes(Row, ImporteValesSeleccionados)
                                                End If
                                            End If
                                        Next

                                    End If

                                    'Quitar el resto a la FP habitual
                                    Dim FPareparar As String
                                    If bketPaga = True Then
                                        FPareparar = Parametros.FormasDePago.Configuracion.strFormaDePagoTarjetaHabitual
                                    Else
                                        FPareparar = Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual
                                    End If
                                    Dim dblImporteFormaDePago As Double
                                    For Row = 0 To GridView.DataRowCount - 1
                                        If GridView.GetRowCellValue(Row, "FormaDePago") = FPareparar Then
                                            ' The target row gets dblImportetPaga minus the
                                            ' voucher amount, with a floor of 0. From 100, a
                                            ' voucher of 30 leaves 70 and a voucher of 120 leaves
                                            ' 0. Only the first matching row changes.
                                            dblImporteFormaDePago = dblImportetPaga - ImporteValesSeleccionados
                                            If dblImporteFormaDePago < 0 Then
                                                dblImporteFormaDePago = 0
                                            End If
                                            GridView.SetRowCellValue(Row, "Importe", dblImporteFormaDePago)
                                            ActualizaImportes(Row, dblImporteFormaDePago)

                                            Exit For
                                        End If
                                    Next


                                    ' The change is recalculated once, after both the voucher row
                                    ' and the payment row are set.
                                    ActualizaCambio()

                                Else
                                    ' Cancelling the dialog sets bAceptarRecibos to False. The
                                    ' charge paths read this after their nested call and refuse
                                    ' the charge.
                                    bAceptarRecibos = False
                                End If

                            End With

                            frmRecibos.Close()
                            frmRecibos.Dispose()
                        Catch ex As Exception

                            MsgBox("error cargando recibos: " + ex.Message)

                        End Try
                    End If
                Case Parametros.Navegacion.keyPuntos

                    ' The customer branch disables this button for the habitual customer. A
                    ' disabled button leaves the key handled with no effect.
                    If Not BtPuntos.Enabled Then

                        'Do Nothing

                    Else

                        Dim FormPuntos As New frmPuntos()
                        Dim nImportePuntos As Double

                        With FormPuntos
                            .Puntos = Puntos
                            ' Accumulated points are read for the current customer each time, and
                            ' the sale total is rounded to DecimalesImporte before it goes to the
                            ' dialog.
                            .PuntosAcumulados = Helpers.DAL.Rutinas.PuntosAcumuladosCliente(Venta.Cliente.Rows(0)("CodigoDeCliente"), True)
                            .PuntosVenta = PuntosVenta
                            .ImporteVenta = Math.Round(Venta.ImporteTotalVenta, Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))
                            ' The previous points amount is saved before the dialog, so it can be
                            ' given back to the payment row that absorbs the change.
                            nImportePuntos = ImportePuntos
                            If .ShowDialog() = DialogResult.OK Then
                                Puntos = FormPuntos.Puntos
                                ImportePuntos = FormPuntos.ImportePuntos

                                For Row = 0 To GridView.DataRowCount - 1
                                    ' Only the first points row is updated. Its Importe and
                                    ' original-currency amount take the new points value, and
                                    ' DocumentoDePago reads "<points> <description>" when points
                                    ' are positive, otherwise just the description.
                                    If GridView.GetRowCellValue(Row, GridView.Columns("FormaDePago")) = Parametros.FormasDePago.Configuracion.strCodigoPuntos Then
                                        GridView.SetRowCellValue(Row, GridView.Columns("Importe"), ImportePuntos)
                                        GridView.SetRowCellValue(Row, GridView.Columns("ImporteDivisaOrigen"), ImportePuntos)
                                        GridView.SetRowCellValue(Row, GridView.Columns("DocumentoDePago"), IIf(Puntos > 0, Puntos & " ", "") & Parametros.FormasDePago.Configuracion.strDescripcionPuntos)
                                        Dim iRow As Integer = 0
                                        Dim dblImporteArrastrado As Double
                                        For iRow = 0 To GridView.DataRowCount - 1
                                            ' The first habitual payment row decides which row
                                            ' absorbs the difference between the old and new
                                            ' points amounts.
                                            If GridView.GetRowCellValue(iRow, GridView.Columns("FormaDePago")) = Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual Then
                                                Dim rowArrastrado As Integer = 0
                                                ' When the habitual row covers the new amount, it
                                                ' gets the old points value back and loses the new
                                                ' one. A row of 80 with old points 0 and new points
                                                ' 10 becomes 70. Changing from 10 to 5 then turns 70
                                                ' into 75. A new value of 0 or less only gives back
                                                ' the old value.
                                                If CDbl(GridView.GetRowCellValue(iRow, GridView.Columns("Importe"))) >= ImportePuntos Then
                                                    If ImportePuntos > 0 Then
                                                        dblImporteArrastrado = CDbl(GridView.GetRowCellValue(iRow, GridView.Columns("Importe"))) + nImportePuntos - ImportePuntos
                                                    Else
                                                        dblImporteArrastrado = CDbl(GridView.GetRowCellValue(iRow, GridView.Columns("Importe"))) + nImportePuntos
                                                    End If
                                                    rowArrastrado = iRow
                                                Else
                                                    ' If the habitual row cannot cover the new points
                                                    ' amount, the first row in grid order whose amount
                                                    ' does is adjusted instead. The points row, just set
                                                    ' to ImportePuntos, is skipped.
                                                    dblImporteArrastrado = 0 + nImportePuntos
                                                    For jRow As Integer = 0 To GridView.DataRowCount
                                                        If jRow <> Row AndAlso CDbl(GridView.GetRowCellValue(jRow, "Importe")) >= ImportePuntos Then
                                                            If ImportePuntos > 0 Then
                                                                dblImporteArrastrado = CDbl(GridView.GetRowCellValue(jRow, "Importe")) + nImportePuntos - ImportePuntos
                                                            Else
                                                                dblImporteArrastrado = CDbl(GridView.GetRowCellValue(jRow, "Importe")) + nImportePuntos
                                                            End If
                                                            rowArrastrado = jRow
                                                            Exit For
                                                        End If
                                                    Next
                                                End If
                                                ' The amount and the original-currency amount are
                                                ' written together on the row chosen above.
                                                GridView.SetRowCellValue(rowArrastrado, GridView.Columns("Importe"), dblImporteArrastrado)
                                                GridView.SetRowCellValue(rowArrastrado, GridView.Columns("ImporteDivisaOrigen"), dblImporteArrastrado)
                                                Exit For
                                            End If
                                        Next

                                        ' The change is recalculated after the points row and the
                                        ' payment row are set.
                                        ActualizaCambio()

                                        Exit For

                                    End If

                                Next

                            End If

                        End With

                    End If

                Case Else

                    ' Unrecognised keys make the method return False, the only False result for a
                    ' key the seller is allowed to use.
                    resultadoFuncion = False

            End Select

        End If

        ' Every branch ends here except the early Exit Function and the credit-risk returns.
        Return resultadoFuncion

    End Function

#End Region

End Class
