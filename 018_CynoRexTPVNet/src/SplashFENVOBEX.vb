' Shows a small waiting dialog that charges or refunds the current sale through the FENVOBEX web
' service, then hands the outcome back through Shared properties. The caller sets Importe and
' Referencia before showing the form. A positive amount goes to CobrarFENVOBEX, which no handler
' in this form calls: it sends an invoice built from Venta's header and lines, then polls its
' status until it is paid, fails or the cashier cancels. A negative amount turns the form into a
' refund prompt, and btAceptar runs AnularFENVOBEX with the reference the cashier types. Every
' path closes with DialogResult OK, so callers must read Resultado, MiError and ersReferencia to
' tell success from failure.
Imports System.Threading
''' <summary>
''' All backing fields are Shared, so every SplashFENVOBEX instance reads and writes the same values.
''' Both payment routines clear Resultado, MiError and sersReferencia on entry so that nothing
''' carries over from an earlier dialog.
''' </summary>
Public Class SplashFENVOBEX
    Private Shared oMiContexto As New FENVOBEX.clientContext
    Private Shared oMiInvoice As New FENVOBEX.invoice

    ''' <summary>
    ''' Holds the service's own reference for the finished charge or refund. It is filled only when
    ''' Resultado becomes True and is emptied at the start of each routine and on a refund-mode
    ''' cancel.
    ''' </summary>
    Private Shared sersReferencia As String
    Public Property ersReferencia() As String
        Get
            Return sersReferencia
        End Get
        Set(ByVal Value As String)
            sersReferencia = Value
        End Set
    End Property
    ''' <summary>
    ''' Sent as clientInvoiceId in both routines and shown under the amount in lbInf.
    ''' </summary>
    Private Shared sReferencia As String
    Public Property Referencia() As String
        Get
            Return sReferencia
        End Get
        Set(ByVal Value As String)
            sReferencia = Value
        End Set
    End Property
    Private Shared bResultado As Boolean
    Public Property Resultado() As Boolean
        Get
            Return bResultado
        End Get
        Set(ByVal Value As Boolean)
            bResultado = Value
        End Set
    End Property
    ''' <summary>
    ''' Its sign picks the mode. Refunds send its absolute value, while charges send it unchanged.
    ''' </summary>
    Private Shared dblImporte As Double
    Public Property Importe() As Double
        Get
            Return dblImporte
        End Get
        Set(ByVal Value As Double)
            dblImporte = Value
        End Set
    End Property
    Private Shared sError As String
    Public Property MiError() As String
        Get
            Return sError
        End Get
        Set(ByVal Value As String)
            sError = Value
        End Set
    End Property

    Private Sub SplashFENVOBEX_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Places the form near the lower right of the sale window, with Top = HeightVenta -
        ' 2*AlturaStatus - 1.5*Height + TopVenta. For example, with 768, 30, a form height of 100
        ' and a top of 0, Top = 768 - 30 - 150 - 30 = 558. Likewise, Left = 1024 - 1.5*200 + 0 =
        ' 724 for a width of 1024 and a form width of 200.
        Me.Top = frmCobrar.intHeightVenta - (frmCobrar.intAlturaStatus + (1.5 * Me.Height)) - frmCobrar.intAlturaStatus + frmCobrar.intTopVenta
        Me.Left = ((frmCobrar.intWidthVenta - (1.5 * Me.Width))) + frmCobrar.intLeftVenta
        ' A window too small for the form gives a negative coordinate, so the form is centred on
        ' screen instead.
        If Me.Top < 0 OrElse Me.Left < 0 Then Me.CenterToScreen()
        lbInf.Text = FormatCurrency(Importe) & vbCrLf & "Ref. " & Referencia
        lb1.Text = Aplicacion.CadenaTraducida("PasarelaPago", "msg_EsperandoMovil", False)
        lkCancelar.Text = Aplicacion.CadenaTraducida("Generico", "BotonCancelar", False)
        ' A negative Importe puts the dialog in refund mode. The reference field and accept button
        ' are shown, and AnularFENVOBEX runs only from btAceptar.
        If Importe < 0 Then
            btAceptar.Text = Aplicacion.CadenaTraducida("Generico", "pnbAceptar", False)
            lbFENVOBEX.Visible = True
            txtRef.Visible = True
            btAceptar.Visible = True
            txtRef.Properties.TouchScreenKeyboard = Parametros.General.Configuracion.blnPantallaTactil
            txtRef.Focus()
        Else
            ' Only charge mode waits on the service without input, hence the wait cursor there
            ' alone.
            Cursor = Cursors.WaitCursor
        End If
        ' Paints the amount and messages now so they are visible before any service call holds the
        ' UI thread.
        Refresh()

    End Sub

    ''' <summary>
    ''' This routine has no Try block. A failed query, an empty DataTable or a service exception
    ''' goes up to btAceptar_Click, which puts it into MiError.
    ''' </summary>
    Public Sub AnularFENVOBEX()
        Refresh()
        Resultado = False
        MiError = ""
        sersReferencia = ""

        Dim miContexto As FENVOBEX.clientContext
        Dim dttCaja As DataTable
        Dim dttCaja2 As DataTable

        Dim J As Integer
        Dim service As New FENVOBEX.ERSWSExternalClientServiceImplService

        Dim rsp As FENVOBEX.erswsResponse
        Dim MiInvoice As FENVOBEX.invoice
        Dim MiAmount As FENVOBEX.amount

        service.Url = My.MySettings.Default.VgeTpvNet_FENVOBEX_ERSWSExternalClientServiceImplService
        ' The Cajas row for this store and till supplies the terminal id sent as the initiator.
        dttCaja = VGSQL.ExecuteSQL2DT("SELECT * FROM Cajas WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja, False, True)
        ' A zero CodigoDeVendedorUltimo falls back to the seller on the first sale line, so the
        ' sale must have at least one line. The seller's Nombre becomes cashierId.
        If Venta.Cabecera.Rows(0).Item("CodigoDeVendedorUltimo") = 0 Then
            dttCaja2 = VGSQL.ExecuteSQL2DT("SELECT * FROM Vendedores WHERE Vendedor=" & Venta.Lineas.Rows(0).Item("CodigoDeVendedor"), False, True)
        Else
            dttCaja2 = VGSQL.ExecuteSQL2DT("SELECT * FROM Vendedores WHERE Vendedor=" & Venta.Cabecera.Rows(0).Item("CodigoDeVendedorUltimo"), False, True)
        End If

        miContexto = New FENVOBEX.clientContext
        miContexto.clientId = "TelviZa POS"
        miContexto.clientReference = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("Nombre")
        miContexto.channel = "WS"
        miContexto.clientRequestTimeout = 0
        miContexto.initiatorPrincipalId = New FENVOBEX.principalId
        miContexto.initiatorPrincipalId.type = "TERMINALID"
        miContexto.initiatorPrincipalId.id = dttCaja.Rows(0).Item("FENVOBEXTerminalId") ' debe ser el pos envia la invoice
        miContexto.password = "<PASSWORD_PREFIX>" & CStr(Aplicacion.intNumeroDeTienda) & "C" & CStr(Aplicacion.intNumeroDeCaja)

        MiInvoice = New FENVOBEX.invoice
        MiInvoice.acknowledgmentMode = FENVOBEX.acknowledgmentMode.NO_ACKNOWLEDGMENT
        MiInvoice.paymentMode = FENVOBEX.paymentMode.IMMEDIATE_DEBIT

        ' XML serialization writes these enum fields only when their Specified flag is True, so
        ' without these lines both modes would be left out of the request.
        MiInvoice.acknowledgmentModeSpecified = True
        MiInvoice.paymentModeSpecified = True

        MiInvoice.title = Aplicacion.dttTienda.Rows(0).Item("Nombre") ' titulo del ticket 
        MiInvoice.cashierId = dttCaja2.Rows(0).Item("Nombre") ' nombre cajero

        MiInvoice.clientInvoiceId = Referencia ' numero de ticket y pago
        MiInvoice.footer = Aplicacion.CadenaTraducidaT("Generico", "GraciasPorSuVisita", False) ' cadena adicional que saldra abajo en el ticket 

        MiInvoice.issueDate = Now()
        MiAmount = New FENVOBEX.amount ' setting total invoice amount
        MiAmount.currency = "EUR"
        ' Refund amounts go out positive: an Importe of -12.50 sends 12.50.
        MiAmount.value = Math.Abs(Importe)
        MiAmount.valueSpecified = True

        MiInvoice.totalAmount = MiAmount

        ' Sizes the array to one row per sale line, since ReDim takes the upper bound, so Count -
        ' 1 gives Count slots.
        ReDim MiInvoice.invoiceRows(Venta.Lineas.Rows.Count - 1)
        For J = 0 To Venta.Lineas.Rows.Count - 1
            MiInvoice.invoiceRows(J) = New FENVOBEX.paymentInvoiceRow
            MiInvoice.invoiceRows(J).itemDescription = Venta.Lineas.Rows(J).Item("Descripcion")
            ' Refund lines carry negative quantities and amounts, so each one is made positive
            ' too, for example -2 becomes 2.
            MiInvoice.invoiceRows(J).itemQuantity = Math.Abs(Venta.Lineas.Rows(J).Item("CantidadFacturada"))
            MiInvoice.invoiceRows(J).itemSKU = Venta.Lineas.Rows(J).Item("CodigoDeArticulo")
            MiAmount = New FENVOBEX.amount
            MiAmount.currency = "EUR"
            MiAmount.value = Math.Abs(Venta.Lineas.Rows(J).Item("Importe"))
            MiAmount.valueSpecified = True
            MiInvoice.invoiceRows(J).itemTotalAmount = MiAmount
        Next J
        ' The typed text is passed as the reference of the payment being refunded, and the invoice
        ' is rebuilt from the current sale.
        rsp = service.refundPayment(miContexto, txtRef.Text, MiInvoice)
        ' A non-zero resultCode is a failure. Both branches set DialogResult OK and differ only in
        ' Resultado, MiError and sersReferencia.
        If rsp.resultCode <> 0 Then
            MiError = "Refund unsuccessful, result code is " & rsp.resultCode & ":  " & rsp.resultDescription
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Exit Sub
        Else
            sersReferencia = rsp.ersReference
            Resultado = True
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Exit Sub
        End If

    End Sub

    Public Sub CobrarFENVOBEX()
        Refresh()
        Resultado = False
        MiError = ""
        sersReferencia = ""

        Dim miContexto As FENVOBEX.clientContext
        Dim dttCaja As DataTable
        Dim dttCaja2 As DataTable
        Dim J As Integer
        Dim from As FENVOBEX.erswsSendInvoiceResponse
        Dim to_ As FENVOBEX.erswsPaymentStatusResponse
        Dim rspCancel As FENVOBEX.erswsResponse
        Dim MiInvoice As FENVOBEX.invoice
        Dim MiAmount As FENVOBEX.amount

        ' Any exception from the queries, row access or service calls lands in the single Catch
        ' below, which turns it into MiError and leaves Resultado False.
        Try

            Dim service As New FENVOBEX.ERSWSExternalClientServiceImplService

            service.Url = My.MySettings.Default.VgeTpvNet_FENVOBEX_ERSWSExternalClientServiceImplService

            dttCaja = VGSQL.ExecuteSQL2DT("SELECT * FROM Cajas WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja, False, True)
            If Venta.Cabecera.Rows(0).Item("CodigoDeVendedorUltimo") = 0 Then
                dttCaja2 = VGSQL.ExecuteSQL2DT("SELECT * FROM Vendedores WHERE Vendedor=" & Venta.Lineas.Rows(0).Item("CodigoDeVendedor"), False, True)
            Else
                dttCaja2 = VGSQL.ExecuteSQL2DT("SELECT * FROM Vendedores WHERE Vendedor=" & Venta.Cabecera.Rows(0).Item("CodigoDeVendedorUltimo"), False, True)
            End If

            miContexto = New FENVOBEX.clientContext
            miContexto.clientId = "TelviZa POS"
            miContexto.clientReference = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("Nombre")
            miContexto.channel = "WS"
            miContexto.clientRequestTimeout = 0
            miContexto.initiatorPrincipalId = New FENVOBEX.principalId
            miContexto.initiatorPrincipalId.type = "TERMINALID"
            miContexto.initiatorPrincipalId.id = dttCaja.Rows(0).Item("FENVOBEXTerminalId") ' debe ser el pos envia la invoice
            miContexto.password = "<PASSWORD_PREFIX>" & CStr(Aplicacion.intNumeroDeTienda) & "C" & CStr(Aplicacion.intNumeroDeCaja)

            MiInvoice = New FENVOBEX.invoice
            MiInvoice.acknowledgmentMode = FENVOBEX.acknowledgmentMode.NO_ACKNOWLEDGMENT
            MiInvoice.paymentMode = FENVOBEX.paymentMode.IMMEDIATE_DEBIT

            MiInvoice.acknowledgmentModeSpecified = True
            MiInvoice.paymentModeSpecified = True

            MiInvoice.title = Aplicacion.dttTienda.Rows(0).Item("Nombre") ' titulo del ticket 
            MiInvoice.cashierId = dttCaja2.Rows(0).Item("Nombre") ' nombre cajero

            MiInvoice.clientInvoiceId = Referencia ' numero de ticket y pago
            MiInvoice.footer = Aplicacion.CadenaTraducidaT("Generico", "GraciasPorSuVisita", False) ' cadena adicional que saldra abajo en el ticket 

            MiInvoice.issueDate = Now()
            MiAmount = New FENVOBEX.amount ' setting total invoice amount
            MiAmount.currency = "EUR"
            ' Unlike the refund, the total and each line's quantity and amount are sent with their
            ' own sign.
            MiAmount.value = Importe
            MiAmount.valueSpecified = True

            MiInvoice.totalAmount = MiAmount

            ReDim MiInvoice.invoiceRows(Venta.Lineas.Rows.Count - 1)
            For J = 0 To Venta.Lineas.Rows.Count - 1
                MiInvoice.invoiceRows(J) = New FENVOBEX.paymentInvoiceRow
                MiInvoice.invoiceRows(J).itemDescription = Venta.Lineas.Rows(J).Item("Descripcion")
                MiInvoice.invoiceRows(J).itemQuantity = Venta.Lineas.Rows(J).Item("CantidadFacturada")
                MiInvoice.invoiceRows(J).itemSKU = Venta.Lineas.Rows(J).Item("CodigoDeArticulo")
                MiAmount = New FENVOBEX.amount
                MiAmount.currency = "EUR"
                MiAmount.value = Venta.Lineas.Rows(J).Item("Importe")
                MiAmount.valueSpecified = True
                MiInvoice.invoiceRows(J).itemTotalAmount = MiAmount
            Next J
            ' A non-zero resultCode means no invoice exists on the service side, so there is
            ' nothing to poll or cancel.
            from = service.sendInvoice(miContexto, MiInvoice, Nothing)
            If from.resultCode <> 0 Then
                MiError = "Oops... send receipt failed! error: " & from.resultCode & ":" & from.resultDescription
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Exit Sub
            End If
            ' get the payment status every 1s
            to_ = service.getPaymentStatus(miContexto, from.invoiceReference, 0)
            ' Cleared just before polling, because the flag is Shared and may still be True from
            ' an earlier dialog.
            bCancelar = False
            While (to_.resultCode = 0 AndAlso
                    to_.status = FENVOBEX.invoiceStatus.ISSUED AndAlso (bCancelar = False))
                ' DoEvents lets lkCancelar's click run between polls. Without it, the one-second
                ' Sleep and the service calls would block every click.
                Application.DoEvents()
                Thread.Sleep(1000)
                to_ = service.getPaymentStatus(miContexto, from.invoiceReference, 0)
            End While
            ' While the invoice is still unpaid, the service is asked to cancel it, and the cashier
            ' sees the cancellation message only when the cancel succeeds.
            If bCancelar AndAlso to_.resultCode = 0 AndAlso to_.status = FENVOBEX.invoiceStatus.ISSUED Then
                rspCancel = service.cancelInvoice(miContexto, from.invoiceReference)
                If rspCancel.resultCode = 0 Then
                    MiError = Aplicacion.CadenaTraducida("PasarelaPago", "msg_CanceladaPorUsuario", False)
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                    Exit Sub
                End If
                ' When the cancel call fails, the status is read again because the payment may
                ' have finished in the meantime, and the checks below then decide the result.
                to_ = service.getPaymentStatus(miContexto, from.invoiceReference, 0)
            End If
            ' An error from any status call, whether in the loop or just above, ends here with the
            ' service's code and description.
            If to_.resultCode <> 0 Then
                MiError = "Oops... getPaymentStatus failed! error: " & to_.resultCode & ":" & to_.resultDescription
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Exit Sub
            End If

            ' Only PAID counts as success. Any other status with a clean resultCode is reported as
            ' a cancel or a failed payment.
            If to_.status = FENVOBEX.invoiceStatus.PAID Then
                sersReferencia = to_.ersReference
                Resultado = True
            Else
                ' A SUCCESS description on an unpaid invoice is reported as a user cancellation,
                ' and any other description goes out with the numeric status.
                If to_.resultDescription.ToUpper = "SUCCESS" Then
                    MiError = "Operation canceled by user"
                Else
                    MiError = "Payment unsuccessful, invoice status is " + CStr(to_.status) + " " + to_.resultDescription
                End If
            End If
        Catch ex As Exception
            MiError = "Error Payment with FENVOBEX " & ex.Message
        End Try
        ' Reached after a paid or unpaid outcome and after the Catch, so the caller always gets
        ' OK.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Shared between the polling loop in CobrarFENVOBEX and the cancel link.
    ''' </summary>
    Private Shared bCancelar As Boolean
    ''' <summary>
    ''' In charge mode this only raises the flag, and the polling loop notices it on its next pass,
    ''' up to about a second later. In refund mode no call is running yet, so the dialog closes at
    ''' once with the cancellation message.
    ''' </summary>
    Private Sub lkCancelar_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lkCancelar.LinkClicked
        bCancelar = True
        If Importe < 0 Then
            Resultado = False
            sersReferencia = ""
            MiError = Aplicacion.CadenaTraducida("PasarelaPago", "msg_CanceladaPorUsuario", False)
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub btAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAceptar.Click
        ' An empty reference is ignored. TextChanged normally keeps the button disabled then
        ' anyway.
        If txtRef.Text <> "" Then
            Try
                AnularFENVOBEX()
            Catch ex As Exception
                ' Exceptions from AnularFENVOBEX end here, and its partial state is overwritten so
                ' the caller sees a failed refund.
                Resultado = False
                MiError = "Error Refund with FENVOBEX " & ex.Message
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End Try
        End If
    End Sub

    Private Sub txtRef_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRef.TextChanged
        ' Keeps the refund button enabled only while a reference is typed.
        btAceptar.Enabled = txtRef.Text <> ""
    End Sub
End Class
