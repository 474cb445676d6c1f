' ProcesoCobrar carries out the whole checkout of the current sale on frmVentas. It shows the
' frmCobrar payment dialog, fixes the operation date and opens the cash drawer. It then numbers
' the document, saves it and prints it as a ticket or an invoice. After that it writes every
' accounting effect of the payment inside one transaction, held in Aplicacion.TransactionCobrarSQL
' or TransactionCobrarCOMPACT. Inside that transaction, either ProcesoCobrarOnline1 on
' Aplicacion.WS receives the payment, or the local branch inserts the customer movements,
' receipts, gift-card records, stock movements, statistics and points rows itself with built SQL.
' Numbering and printing come before the transaction begins, so a rollback undoes ledger rows but
' not a printed document. The order and quote updates, deferred printing, loyalty cheques, SMS,
' CRM and the clearing of the sale run after the commit.
Imports System.Data.SqlClient
Imports TelviZa.Helpers.String


Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm


    ''' <summary>
    ''' sFormaCobro goes to frmCobrar.CobroDirecto unchanged. The values OcultoCobrarDirecto,
    ''' OcultoCobrarDirectoTarjeta and OcultoFacturarYCobrar skip copying this form's layout into
    ''' the dialog, and OcultoFacturarYCobrar also demands a customer other than the habitual one
    ''' before the dialog opens. Any other value, including an empty string, takes the layout path.
    ''' The result is True after a committed payment whose follow-up steps raised nothing, or when a
    ''' cancelled dialog asked for a sale to be reloaded; every other outcome returns False.
    ''' </summary>
    Private Function ProcesoCobrar(ByVal sFormaCobro As String) As Boolean
        Dim intAñoPedido As Integer
        Dim lngNumeroFactura As Long
        Dim lngNumeroPedido As Long
        Dim frmCobro As New frmCobrar
        ' blnErrorGrabar is initialised False and then only handed to the ImprimirTicket calls; no
        ' statement in this method assigns it afterwards.
        Dim blnErrorGrabar As Boolean = False
        Dim dttLineasTicketAFactura As DataTable = Nothing
        ' The two session flags record whether the ticket or invoice gets its full automatic
        ' print. They are decided in the numbering step before the transaction and read again
        ' inside it: a True ticket flag with no dttNumeroTicket makes the transaction load the
        ' till's ticket counter for comparison.
        Dim blnSesionAutomaticaTicket As Boolean = False
        Dim blnSesionAutomaticaFactura As Boolean = False
        ' Holds the positions of the DiarioCaja rows that ActualizaDiarioDeCaja writes for this
        ' payment. Later steps re-read or update DiarioCaja by these positions, to copy rows for
        ' the online call or link each row to a customer movement, so this list is the only link
        ' between the journal rows and the rest of the sale.
        Dim colPosicionDiarioCaja As New ArrayList
        Dim intForm As Integer
        Dim blnContinuar As Boolean
        ' Identifier of the last customer movement written, as a prefix, a hyphen and a position,
        ' for example C-157 or 3-157. It starts empty and is overwritten after each
        ' MovimientosCliente insert. Receipts built later embed its numeric tail in their
        ' Justificante, so the order of the inserts decides which movement a receipt refers to.
        Dim sIdMovimiento As String = ""
        Dim dttVales As DataTable = Nothing
        Dim dttTarjetaRegalo As DataTable = Nothing
        Dim dttNumeroTicket As DataTable = Nothing
        Dim dttNumeroFactura As DataTable = Nothing
        ' True when invoices are saved through the online path. It holds the invoice print back
        ' until after commit, and it makes the online write-back stamp the document number on
        ' DiarioCaja, MovimientosAlmacen and Estadisticas rows.
        Dim blnGrabarComoFactura As Boolean = False
        Dim colRecibos As New ArrayList
        Dim colMovimientos As New ArrayList
        Dim colEstadisticas As New ArrayList
        Dim colMovimientosPuntos As New ArrayList
        Dim blnError As Boolean = False
        Dim dsResultados As DataSet = Nothing
        ' Set once the invoice route has numbered the sale. Inside the transaction, when invoices
        ' are stored locally, this flag triggers the series counter update and the second
        ' LlenaFacturaClienteDesdeVenta call.
        Dim blnFacturaGenerada As Boolean = False
        Dim strSeriePedido As String = ""
        Dim dataset1 As DataSet
        Dim dttTicketAFactura As DataTable
        ' sMsgError is used as scratch space for the text of a sale line's Observaciones while
        ' gift-card numbers are detected; it carries no error text in this method.
        Dim sMsgError As String
        ' These form-level results of the last checkout are cleared first, so a caller reading
        ' them after an early return does not see the previous sale's values. sDocumentoCobrado is
        ' filled again only on a successful run, just before the sale is emptied.
        blnTicketImpreso = False
        blnFacturaImpresa = False
        sDocumentoCobrado = ""
        ' An empty sale never reaches the dialog: with no lines the method beeps at the end of the
        ' outer If and returns False.
        If Aplicacion.Venta.TotalLineas > 0 Then
            blnContinuar = True

            ComprobarSincronizacionDeImportes(True)

            ' A date rejected by ComprobarFechaCorrecta stops the checkout before the scale
            ' display or the dialog is touched, and nothing has been numbered or written yet.
            If Not ComprobarFechaCorrecta() Then
                Me.Cursor = Cursors.Default
                blnContinuar = False
                ProcesoCobrar = blnContinuar
                Exit Function
            End If

            ' When the first row of dttBalanza describes an active scale, its vendor display is
            ' hidden or switched while the payment dialog is open. The call is chosen by the
            ' upper-cased NombreWin; a name that matches no Case changes nothing. The same test is
            ' repeated after the dialog and again at the very end to show the display.
            If (Not CynoRex.TPV.Net.Parametros.Balanza.Configuracion.dttBalanza Is Nothing AndAlso CynoRex.TPV.Net.Parametros.Balanza.Configuracion.dttBalanza.Rows.Count > 0) AndAlso _
                    CBool(CynoRex.TPV.Net.Parametros.Balanza.Configuracion.dttBalanza.Rows(0).Item("Activo")) Then
                Select Case CynoRex.TPV.Net.Parametros.Balanza.Configuracion.dttBalanza.Rows(0).Item("NombreWin").ToUpper
                    Case "DALBEBEX SCALE"
                        ShowMessageBlueDisplay("", 1, 20, 11, 0)
                    Case "AVERY"
                        BalanzaDLL.OcultarVisorVendedor()
                    Case "METTLERTOLEDO"
                        BalanzaMettlerToledo.OcultarVisor(True)
                End Select
            End If
            MensajeVisorCliente("T")

            ' The sales form is activated before the dialog is prepared, so the dialog is opened
            ' from this form.
            Me.Activate()

            ' Lines guarded by blnMostrarMensajesError pop a MsgBox naming each step. Lines
            ' guarded by blnUtilizarLog append a timestamped line through
            ' CintaDeControl.EscribeAFichero to the log directory. Both are tracing only and never
            ' change the flow.
            If CynoRex.TPV.Net.Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox(" Lanzar Ventana cobro")
            ' CobrarEncargoTotal copies the form field bCobrarEncargoTotalmente. The same field is
            ' passed again to ActualizarEncargo after commit and is reset at the end of a
            ' successful run.
            With frmCobro
                .CobroDirecto = sFormaCobro
                .CobrarEncargoTotal = bCobrarEncargoTotalmente
                If sFormaCobro = "OcultoCobrarDirecto" OrElse sFormaCobro = "OcultoCobrarDirectoTarjeta" OrElse sFormaCobro = "OcultoFacturarYCobrar" Then
                    ' In the hidden invoice mode an invoice cannot be issued to the habitual
                    ' customer, so SeleccionarCliente is offered. If the customer code is still
                    ' the habitual one afterwards, the checkout is abandoned with False before the
                    ' dialog is shown.
                    If sFormaCobro = "OcultoFacturarYCobrar" AndAlso Venta.Cliente.Rows(0).Item("CodigoDeCliente") = CynoRex.TPV.Net.Parametros.General.Configuracion.dttClienteHabitual.Rows(0).Item("CodigoDeCliente") Then
                        SeleccionarCliente(True, "")
                        If Venta.Cliente.Rows(0).Item("CodigoDeCliente") = CynoRex.TPV.Net.Parametros.General.Configuracion.dttClienteHabitual.Rows(0).Item("CodigoDeCliente") Then
                            Me.Cursor = Cursors.Default
                            blnContinuar = False
                            Return blnContinuar
                        End If
                    End If
                Else
                    ' Otherwise the dialog is laid over this form. A negative Top, as when the
                    ' window is partly off-screen, is clamped to 0, so Top -8 gives 0. Left is
                    ' shifted 4 pixels to the left, and height, width and the status bar height
                    ' let the dialog size itself to the sale area.
                    .TopVenta = IIf((Me.Top < 0), 0, Me.Top)
                    .HeightVenta = Me.Height
                    .WidthVenta = Me.Width
                    .LeftVenta = Me.Left - 4
                    .HeightStatus = StbDatosVenta.Height
                End If

                ' ShowDialog blocks until the operator confirms or cancels. Everything after it
                ' reads what the dialog left in frmCobro: Puntos, PuntosVenta, Observaciones,
                ' RecibosACancelar, PagadoACuenta, ImporteTotalDeRecibos, DevolverRestoEnVale and
                ' ImporteTotalRecibido.
                .ShowDialog()
            End With

            If CynoRex.TPV.Net.Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox(" ActualizarLiteralesVendedor")
            ' The seller and customer captions are refreshed for both OK and cancel, before the
            ' dialog result is examined.
            ActualizaLiteralesVendedor()
            If CynoRex.TPV.Net.Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox(" ActualizarLiteralesCliente")
            ActualizaLiteralesCliente()
            ' Only an OK result charges the sale. The Else branch near the end restores promotions
            ' or reloads a table, and it writes nothing to the database.
            If frmCobro.DialogResult = Windows.Forms.DialogResult.OK Then
                If CynoRex.TPV.Net.Parametros.Cobros.Formulario.blnPantallaGris Then

                    ' With blnPantallaGris set, the visible article bars are disabled while the
                    ' charge is processed; hidden bars are left as they are.
                    If BarraArticulos1.Visible Then BarraArticulos1.Enabled = False
                    If BarraArticulosHabituales1.Visible Then BarraArticulosHabituales1.Enabled = False

                End If
                ' The scale display hidden before the dialog is shown again now, dispatched on the
                ' same model name.
                If (Not CynoRex.TPV.Net.Parametros.Balanza.Configuracion.dttBalanza Is Nothing AndAlso CynoRex.TPV.Net.Parametros.Balanza.Configuracion.dttBalanza.Rows.Count > 0) AndAlso _
                CBool(CynoRex.TPV.Net.Parametros.Balanza.Configuracion.dttBalanza.Rows(0).Item("Activo")) Then

                    Select Case CynoRex.TPV.Net.Parametros.Balanza.Configuracion.dttBalanza.Rows(0).Item("NombreWin").ToUpper
                        Case "DALBEBEX SCALE"
                            ShowDisplayPC(False)
                        Case "AVERY"
                            BalanzaDLL.MostrarVisorVendedor()
                        Case "METTLERTOLEDO"
                            BalanzaMettlerToledo.OcultarVisor(False)
                    End Select
                End If

                If CynoRex.TPV.Net.Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox(" Iniciar cobro")

                'Ponemos la fecha correcta
                Try
                    ' FechaOperacion takes the loop date when the sales loop is on and sFechaBucle
                    ' is non-empty; otherwise it takes the date-time from ObtenerFecha(True). The
                    ' assignment has its own Try, because a value that does not convert throws
                    ' here, before any number is drawn.
                    If (Aplicacion.blnRealizarBucleVentas AndAlso Aplicacion.sFechaBucle <> "") Then
                        Venta.Cabecera.Rows(0).Item("FechaOperacion") = Aplicacion.sFechaBucle
                    Else
                        Venta.Cabecera.Rows(0).Item("FechaOperacion") = Aplicacion.ObtenerFecha(True)
                    End If
                Catch ex As Exception
                    ' The catch blames the regional AM/PM setting, calls PasarelaDePago(True,
                    ' Otros) as most failure paths below do, and returns False. No number, print
                    ' or database row exists yet, so nothing needs undoing.
                    MsgBox("Configuracion regional incorrecta, comprobar opciones AM/PM no tengan un espacio en blanco. " & ex.Message)
                    Me.Cursor = Cursors.Default
                    blnContinuar = False
                    Aplicacion.PasarelaDePago(True, Constantes.TipoMovimientoDeFondos.Otros)
                    ProcesoCobrar = blnContinuar
                    Exit Function
                End Try
                If CynoRex.TPV.Net.Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox(" Fecha Operacion: " & Venta.Cabecera.Rows(0).Item("FechaOperacion").ToString)
                If CynoRex.TPV.Net.Parametros.General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now() & "   Inicio operaciones cobro")
                If CynoRex.TPV.Net.Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox(" Abrir Cajon")
                ' The drawer is opened before any numbering. If ProcesoAperturaDeCajon("Venta")
                ' returns False, the payment is abandoned with the same PasarelaDePago call and
                ' nothing is saved.
                If Not Aplicacion.ProcesoAperturaDeCajon("Venta") Then
                    Me.Cursor = Cursors.Default
                    blnContinuar = False
                    Aplicacion.PasarelaDePago(True, Constantes.TipoMovimientoDeFondos.Otros)
                    ProcesoCobrar = blnContinuar
                    Exit Function
                End If
                If CynoRex.TPV.Net.Parametros.General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now() & "   Cajon abierto Ok")
                ' Second guard on the date: a DBNull left in the row is filled from
                ' ObtenerFecha(True). The numbering, receipts and justificantes below call .Date
                ' and .Year on this field, so they need a value in it.
                If Venta.Cabecera.Rows(0).Item("FechaOperacion") Is DBNull.Value Then Venta.Cabecera.Rows(0).Item("FechaOperacion") = Aplicacion.ObtenerFecha(True)
                '********************************************
                Dim dblImporteFinal As Double = Venta.ImporteTotalVenta
                Dim dblCambio As Double = Venta.ImporteCambio
                ' The points used and earned in the dialog are stored in form-level fields. The
                ' same frmCobro properties are passed again to ActualizarMovimientosPuntos inside
                ' the transaction.
                iPuntosUtilizados = frmCobro.Puntos
                iPuntosDeLaVenta = frmCobro.PuntosVenta
                If CynoRex.TPV.Net.Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox(" Inicio cobro")
                '*********************************************
                ' Bloque de cobro de facturas y tickets
                '*********************************************
                Dim strSerieFactura As String = CStr(Aplicacion.dttTienda.Rows(0).Item("SerieFacturas"))
                ' The invoice series is the store's SerieFacturas by default. The header's
                ' SerieDocumento replaces it when that value is non-empty and the document is not
                ' a TK. Example: store series A and an FC header with series B give B, while a TK
                ' header with series B still gives A. The same strSerieFactura later names the
                ' SeriesDocumentos row whose counter is raised.
                If Not Venta.Cabecera Is Nothing AndAlso Venta.Cabecera.Rows(0).Item("SerieDocumento") <> "" AndAlso Venta.Cabecera.Rows(0).Item("TipoDeDocumento") <> "TK" Then
                    strSerieFactura = Venta.Cabecera.Rows(0).Item("SerieDocumento")
                End If
                ' This Try covers numbering, saving, printing and the points lookup, which all run
                ' before any transaction is opened. Its catch can report an error but cannot undo
                ' a header already saved or a document already printed.
                Try
                    Dim dttVenta As DataTable = Venta.Cabecera

                    ' There are two routes. The plain charge keeps the document as a ticket (TK)
                    ' or turns it into one, while Facturar y cobrar turns it into an invoice (FC).
                    ' On the ticket route the current TipoDeDocumento picks the case: an
                    ' unnumbered sale, an existing ticket, an existing invoice reverted to a
                    ' ticket, or a PC document, which keeps its number and only gets the full
                    ' print.
                    If Not frmCobro.PulsadoFacturarYCobrar Then
                        If CynoRex.TPV.Net.Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox(" Pulsado cobrar")
                        If CynoRex.TPV.Net.Parametros.General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now() & "   Pulsador Cobrar")
                        ' Bloque de cobro de un ticket
                        If dttVenta.Rows(0).Item("NumeroDeDocumento") = 0 Then
                            ' NumeroDeDocumento 0 means the sale has never been saved as a
                            ' document. It becomes a TK, takes the next ticket number for its
                            ' series from NuevoNumeroDeTicket, and gets the ticket print format.
                            ' The returned dttNumeroTicket is kept, because inside the transaction
                            ' it is compared with a freshly drawn number before the till counter
                            ' is written.
                            If CynoRex.TPV.Net.Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox(" NumeroDeDocumento = 0")
                            dttVenta.Rows(0).Item("TipoDeDocumento") = "TK"
                            If CynoRex.TPV.Net.Parametros.General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now & "   Obtener numero de ticket")
                            dttNumeroTicket = CynoRex.TPV.Net.Helpers.DAL.Rutinas.NuevoNumeroDeTicket(dttVenta.Rows(0).Item("SerieDocumento"), False, Nothing)
                            dttVenta.Rows(0).Item("NumeroDeDocumento") = dttNumeroTicket.Rows(0).Item("NumeroDeTicketCliente")
                            dttVenta.Rows(0).Item("FormatoDocumento") = CynoRex.TPV.Net.Parametros.Impresion.Ticket.strFormatoDocumento
                            blnSesionAutomaticaTicket = True
                            If CynoRex.TPV.Net.Parametros.General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now & "   Ok nuevo numero de ticket")
                        ElseIf dttVenta.Rows(0).Item("TipoDeDocumento") = "TK" Then
                            ' Bloque de cobro de un ticket guardado sin facturar
                            blnSesionAutomaticaTicket = False
                            ' An already numbered ticket gets the full print only when
                            ' DocumentoImpreso is False. A ticket that was printed before goes
                            ' through the ImprimirTicket call with True as its third argument
                            ' instead.
                            If Venta.Cabecera.Rows(0).Item("DocumentoImpreso") = False Then
                                blnSesionAutomaticaTicket = True
                            End If
                            dttVenta.Rows(0).Item("FormatoDocumento") = CynoRex.TPV.Net.Parametros.Impresion.Ticket.strFormatoDocumento
                            ' A ticket invoiced on another till cannot keep its number here, so it
                            ' gets a fresh ticket number. Such a ticket is recognised by a
                            ' non-empty sIdentificacionTicketFacturado, or by a FacturadoEnCaja
                            ' above 0 that differs from this till. Example: FacturadoEnCaja 3 on
                            ' till 1 renumbers, while FacturadoEnCaja 0, DBNull or 1 on till 1
                            ' does not.
                            If Venta.sIdentificacionTicketFacturado <> "" OrElse (Not dttVenta.Rows(0).Item("FacturadoEnCaja") Is DBNull.Value AndAlso dttVenta.Rows(0).Item("FacturadoEnCaja") > 0 AndAlso dttVenta.Rows(0).Item("FacturadoEnCaja") <> Aplicacion.intNumeroDeCaja) Then
                                If Venta.sIdentificacionTicketFacturado = "" Then
                                    ' The reference to the original document is built from the
                                    ' translated Caja and Ticket labels, the other till and the
                                    ' old number. Mid then keeps its first 30 characters, so long
                                    ' translations or numbers are cut short rather than rejected.
                                    Venta.sIdentificacionTicketFacturado = Mid(" / " & Aplicacion.CadenaTraducida("frmINI", "Caja", False) & ": " & dttVenta.Rows(0).Item("FacturadoEnCaja") & " " & Aplicacion.CadenaTraducida("Generico", "Ticket", False) & ": " & dttVenta.Rows(0).Item("NumeroDeDocumento"), 1, 30)
                                End If
                                dttNumeroTicket = CynoRex.TPV.Net.Helpers.DAL.Rutinas.NuevoNumeroDeTicket(dttVenta.Rows(0).Item("SerieDocumento"), False, Nothing)
                                dttVenta.Rows(0).Item("NumeroDeDocumento") = dttNumeroTicket.Rows(0).Item("NumeroDeTicketCliente")
                            Else
                                ' Otherwise the number is kept unless NumeracionRepetida reports a
                                ' clash. On a clash a new number is drawn and the ticket is marked
                                ' for the full print. The old and new numbers are logged even when
                                ' blnUtilizarLog is off.
                                If CynoRex.TPV.Net.Helpers.DAL.Rutinas.NumeracionRepetida Then
                                    CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now() & "   " & "Ticket " & Venta.Cabecera.Rows(0).Item("NumeroDeDocumento") & " repetido")
                                    dttNumeroTicket = CynoRex.TPV.Net.Helpers.DAL.Rutinas.NuevoNumeroDeTicket(dttVenta.Rows(0).Item("SerieDocumento"), False, Nothing)
                                    dttVenta.Rows(0).Item("NumeroDeDocumento") = dttNumeroTicket.Rows(0).Item("NumeroDeTicketCliente")
                                    blnSesionAutomaticaTicket = True
                                    CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now() & "   " & "Ticket Nuevo asignado " & Venta.Cabecera.Rows(0).Item("NumeroDeDocumento"))
                                End If
                            End If
                        ElseIf dttVenta.Rows(0).Item("TipoDeDocumento") = "FC" Then
                            ' An invoice charged as a ticket is annulled as an invoice first if it
                            ' was already printed. It is then converted from FC to TK by
                            ' CambioTipoDeDocumentoDeVenta and saved, and the full ticket print is
                            ' requested in every case.
                            If CBool(dttVenta.Rows(0).Item("DocumentoImpreso")) Then
                                CynoRex.TPV.Net.Helpers.DAL.Rutinas.AnularDocumentoFacturado("FC", dttVenta.Rows(0).Item("NumeroDeDocumento"), dttVenta.Rows(0).Item("SerieDocumento"))
                            End If
                            CambioTipoDeDocumentoDeVenta("FC", "TK", False, False, True, Nothing)
                            ' Bloque de cobro de una factura
                            Venta.GuardaCabecera()
                            blnSesionAutomaticaTicket = True
                        ElseIf dttVenta.Rows(0).Item("TipoDeDocumento") = "PC" Then
                            ' Bloque de cobro de un presupuesto
                            blnSesionAutomaticaTicket = True
                        End If
                        If CynoRex.TPV.Net.Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox(" NuevaPosicionCinta")
                        If CynoRex.TPV.Net.Parametros.General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now() & "   Obtener Posicion cinta")
                        ' Every document on the ticket route gets a new PosicionCinta here, after
                        ' its number is settled and before the header is saved. The tape position
                        ' therefore reflects the charge, not an earlier save of the same sale.
                        dttVenta.Rows(0).Item("PosicionCinta") = CynoRex.TPV.Net.Helpers.DAL.Rutinas.NuevaPosicionCinta

                        ' The last tape position, number and type are kept in form fields before
                        ' the sale is emptied, so they stay available after this method ends.
                        lngUltimaPosicionCinta = Venta.Cabecera.Rows(0).Item("PosicionCinta")
                        intUltimoNumeroDeDocumento = Venta.Cabecera.Rows(0).Item("NumeroDeDocumento")
                        strUltimoTipoDeDocumento = Venta.Cabecera.Rows(0).Item("TipoDeDocumento")
                        ' strTextoUltimoTicket is a format with three slots. The total and the
                        ' change fill the first two, each with intDecimalesImporte decimals
                        ' followed by the currency strDivisa; the total units fill the third, with
                        ' intDecimalesCantidad decimals. The result is stored on the sale as
                        ' LiteralUltimoDocumentoAlCobrar.
                        Dim strTicket As String = String.Format(strTextoUltimoTicket, Format(Venta.ImporteTotalVenta, FormatStringNumeric(CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)) & " " & Aplicacion.strDivisa, _
                                                                                      Format(Venta.ImporteCambio, FormatStringNumeric(CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)) & " " & Aplicacion.strDivisa,
                                                                                      Format(Aplicacion.Venta.TotalUnidades, FormatStringNumeric(CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesCantidad)))
                        Venta.LiteralUltimoDocumentoAlCobrar = strTicket
                        If CynoRex.TPV.Net.Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox(" GuardaCabecera")
                        ' The header is saved before printing, so the printed document and the
                        ' stored one carry the same number, type and tape position.
                        Venta.GuardaCabecera()
                        ' Bloque de impresion de un ticket
                        If CynoRex.TPV.Net.Parametros.General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now() & "   Antes de imprimir la venta")
                        ' Kitchen notices are sent only when blnAvisosDespuesDeCobrar is set,
                        ' either the sector is RES or blnActivarAviso is on, and the sale has a
                        ' Lineas table. The invoice route repeats the same test after it has saved
                        ' the header.
                        If CynoRex.TPV.Net.Parametros.Impresion.Cocina.blnAvisosDespuesDeCobrar Then
                            If CynoRex.TPV.Net.Parametros.General.Configuracion.strSector = "RES" OrElse CynoRex.TPV.Net.Parametros.Impresion.Cocina.blnActivarAviso Then
                                If Not Venta.Lineas Is Nothing Then
                                    ProcesaAccion("OcultoAvisoCocina", Me)
                                End If
                            End If
                        End If
                        ' The full print passes False as the third argument. Only this path sets
                        ' blnTicketImpreso, so a reprint through the else path leaves it False for
                        ' the caller.
                        If blnSesionAutomaticaTicket Then
                            If CynoRex.TPV.Net.Parametros.General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now() & "   Lanzar impresion de ticket")
                            If CynoRex.TPV.Net.Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox(" ImprimirTicket")
                            ImprimirTicket(blnErrorGrabar, frmCobro.DevolverRestoEnVale, False)
                            If CynoRex.TPV.Net.Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox(" ImprimirTicketOK")
                            blnTicketImpreso = True
                            If CynoRex.TPV.Net.Parametros.General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now() & "   Terminada impresion ticket")
                        Else
                            ImprimirTicket(blnErrorGrabar, frmCobro.DevolverRestoEnVale, True)
                        End If
                    Else
                        ' Bloque de cobro de una factura
                        blnGrabarComoFactura = CBool(Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineFacturasAlbaranes"))
                        ' blnGrabarComoFactura was just set from blnUtilizarWS and the store's
                        ' OnlineFacturasAlbaranes column. Three cases follow: an unnumbered ticket
                        ' built from an earlier document, a ticket already converted to an invoice
                        ' in this session, and everything else.
                        If CynoRex.TPV.Net.Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox("2 - Ticket-FActura")
                        If CynoRex.TPV.Net.Parametros.General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now() & "   Crear factura")
                        ' An unnumbered TK whose NumeroDeDocumentoOrigen is not "0" is a ticket
                        ' built from an earlier document. It can become an invoice only when
                        ' intSignoTicket is 1, and then only after the operator confirms
                        ' msg_AlbaranearTicket. A No answer ends the checkout with False before
                        ' anything is saved.
                        If dttVenta.Rows(0).Item("NumeroDeDocumento") = 0 AndAlso dttVenta.Rows(0).Item("TipoDeDocumento") = "TK" AndAlso dttVenta.Rows(0).Item("NumeroDeDocumentoOrigen") <> "0" Then
                            If intSignoTicket = 1 Then
                                If DevExpress.XtraEditors.XtraMessageBox.Show(Me, _
                                Aplicacion.CadenaTraducida(Name, "msg_AlbaranearTicket", False), _
                                Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), _
                                Windows.Forms.MessageBoxButtons.YesNo, Windows.Forms.MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                                    ' bCambiadoDeTicketAFactura is a form field that stays set
                                    ' until a fully successful run resets it at the end. Inside
                                    ' the transaction it makes CambioTipoDeDocumentoDeVenta run
                                    ' again, this time with dttTicketAFactura, and a later attempt
                                    ' on the same sale takes the ElseIf case below.
                                    bCambiadoDeTicketAFactura = True
                                    If Not CambioTipoDeDocumentoDeVenta("TK", "FC", False, True, False, Nothing) Then
                                        Return False
                                    Else
                                        blnSesionAutomaticaFactura = True
                                        ' Here the invoice number is drawn from the header's own
                                        ' SerieDocumento and is not written into the header.
                                        ' Because dttNumeroFactura is no longer Nothing, the
                                        ' transaction draws a number again from strSerieFactura
                                        ' and copies that one into the header.
                                        dttNumeroFactura = CynoRex.TPV.Net.Helpers.DAL.Rutinas.NuevoNumeroDeFactura(dttVenta.Rows(0).Item("SerieDocumento"), False, Nothing)
                                        If Not frmCobro.Observaciones Is Nothing Then dttVenta.Rows(0).Item("Observaciones") = frmCobro.Observaciones
                                    End If
                                Else
                                    ProcesoCobrar = False
                                    Exit Function
                                End If
                            Else
                                ' A ticket whose sign is not 1 shows
                                ' msg_FacturaTicketSignoCambiado and stops with False. No number,
                                ' print or save has happened at this point.
                                DevExpress.XtraEditors.XtraMessageBox.Show(Me, _
                                Aplicacion.CadenaTraducida("Generico", "msg_FacturaTicketSignoCambiado", False), _
                                Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), _
                                Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
                                ProcesoCobrar = False
                                Exit Function
                            End If
                        ElseIf dttVenta.Rows(0).Item("TipoDeDocumento") = "FC" AndAlso dttVenta.Rows(0).Item("TipoDeDocumentoOrigen") = "TK" AndAlso bCambiadoDeTicketAFactura Then
                            dttNumeroFactura = CynoRex.TPV.Net.Helpers.DAL.Rutinas.NuevoNumeroDeFactura(dttVenta.Rows(0).Item("SerieDocumento"), False, Nothing)
                        Else
                            ' A never-numbered sale takes its invoice number from the
                            ' UltimaFacturaClienteAñoActual column returned for strSerieFactura. A
                            ' Nothing result aborts with False. The sale also gets a new tape
                            ' position and the chosen series, and it is marked for the full
                            ' invoice print.
                            If dttVenta.Rows(0).Item("NumeroDeDocumento") = 0 Then
                                dttNumeroFactura = CynoRex.TPV.Net.Helpers.DAL.Rutinas.NuevoNumeroDeFactura(strSerieFactura, False, Nothing)
                                If dttNumeroFactura Is Nothing Then
                                    ProcesoCobrar = False
                                    Exit Function
                                End If
                                dttVenta.Rows(0).Item("NumeroDeDocumento") = dttNumeroFactura.Rows(0).Item("UltimaFacturaClienteAñoActual")
                                dttVenta.Rows(0).Item("PosicionCinta") = CynoRex.TPV.Net.Helpers.DAL.Rutinas.NuevaPosicionCinta
                                dttVenta.Rows(0).Item("SerieDocumento") = strSerieFactura
                                blnSesionAutomaticaFactura = True
                            Else
                                ' Bloque de cobro de un ticket guardado sin facturar
                                If dttVenta.Rows(0).Item("NumeroDeDocumento") > 0 AndAlso dttVenta.Rows(0).Item("TipoDeDocumento") = "TK" AndAlso CBool(dttVenta.Rows(0).Item("DocumentoImpreso")) Then
                                    ' A numbered ticket that was already printed is annulled as a
                                    ' ticket and converted from TK to FC. Its current number
                                    ' becomes lngNumeroFactura, and the full invoice print is
                                    ' requested.
                                    CynoRex.TPV.Net.Helpers.DAL.Rutinas.AnularDocumentoFacturado("TK", dttVenta.Rows(0).Item("NumeroDeDocumento"), dttVenta.Rows(0).Item("SerieDocumento"))
                                    CambioTipoDeDocumentoDeVenta("TK", "FC", True, False, True, Nothing)
                                    lngNumeroFactura = dttVenta.Rows(0).Item("NumeroDeDocumento")
                                    blnSesionAutomaticaFactura = True
                                Else
                                    ' Bloque de cobro de una factura ya creada en cocina o en caja
                                    blnSesionAutomaticaFactura = False

                                    lngNumeroFactura = dttVenta.Rows(0).Item("NumeroDeDocumento")
                                    dttVenta.Rows(0).Item("PosicionCinta") = CynoRex.TPV.Net.Helpers.DAL.Rutinas.NuevaPosicionCinta
                                End If
                            End If
                            ' All three sub-cases of the last branch end as FC with the invoice
                            ' print format, and they take the dialog's Observaciones when it
                            ' returned any.
                            dttVenta.Rows(0).Item("TipoDeDocumento") = "FC"
                            dttVenta.Rows(0).Item("FormatoDocumento") = CynoRex.TPV.Net.Parametros.Impresion.Factura.strFormatoDocumento
                            If Not frmCobro.Observaciones Is Nothing Then dttVenta.Rows(0).Item("Observaciones") = frmCobro.Observaciones
                        End If

                        ' The header is saved before LlenaFacturaClienteDesdeVenta runs. That
                        ' method is called here with False as its third argument and again with
                        ' True inside the transaction. A False result here aborts without any
                        ' rollback, because no transaction is open yet.
                        Venta.GuardaCabecera()
                        If CynoRex.TPV.Net.Parametros.General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now() & "   Grabar como Factura")

                        blnFacturaGenerada = True

                        If Not CynoRex.TPV.Net.Helpers.DAL.Rutinas.LlenaFacturaClienteDesdeVenta(dsResultados, lngNumeroFactura, False, Nothing) Then
                            ProcesoCobrar = False
                            Exit Function
                        End If

                        ' The header number is overwritten with lngNumeroFactura, so whatever that
                        ' variable holds after LlenaFacturaClienteDesdeVenta becomes the
                        ' document's number.
                        dttVenta.Rows(0).Item("NumeroDeDocumento") = lngNumeroFactura
                        ' In the RES sector the table's Nombre becomes the invoice Observaciones.
                        ' The Mesas row is found by table, store, till and salon, with quotes
                        ' doubled in the salon. Existing observations that contain the table
                        ' number followed by # are kept: for table 7, observations containing 7#
                        ' stay. Otherwise a DBNull Nombre gives an empty string. The header is
                        ' saved again afterwards.
                        If CynoRex.TPV.Net.Parametros.General.Configuracion.strSector.ToUpper = "RES" Then
                            ' Añadir el concepto 
                            Dim dttMesasTemp As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Mesas WHERE Mesa=" & Venta.Cabecera.Rows(0).Item("Mesa") & " AND NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND Caja=" & Aplicacion.intNumeroDeCaja & " AND Salon=N'" & Replace(Aplicacion.Seccion, "'", "''") & "'", False, True)

                            If Not dttMesasTemp Is Nothing AndAlso dttMesasTemp.Rows.Count > 0 Then
                                If (dttVenta.Rows(0).Item("Observaciones") Is DBNull.Value OrElse InStr(dttVenta.Rows(0).Item("Observaciones"), Venta.Cabecera.Rows(0).Item("Mesa") & "#") <= 0) Then
                                    dttVenta.Rows(0).Item("Observaciones") = IIf(dttMesasTemp.Rows(0).Item("Nombre") Is DBNull.Value, "", dttMesasTemp.Rows(0).Item("Nombre"))
                                End If
                            End If

                            Venta.GuardaCabecera()

                        End If

                        ' The kitchen-notice test of the ticket route is repeated here, after the
                        ' invoice header is saved.
                        If CynoRex.TPV.Net.Parametros.Impresion.Cocina.blnAvisosDespuesDeCobrar Then
                            If CynoRex.TPV.Net.Parametros.General.Configuracion.strSector = "RES" OrElse CynoRex.TPV.Net.Parametros.Impresion.Cocina.blnActivarAviso Then
                                If Not Venta.Lineas Is Nothing Then
                                    ProcesaAccion("OcultoAvisoCocina", Me)
                                End If
                            End If
                        End If
                        ' The last tape position and number are kept as on the ticket route;
                        ' strUltimoTipoDeDocumento is not updated on this route.
                        lngUltimaPosicionCinta = Venta.Cabecera.Rows(0).Item("PosicionCinta")
                        intUltimoNumeroDeDocumento = Venta.Cabecera.Rows(0).Item("NumeroDeDocumento")
                        ' With the full print, the status bar announces the invoice and the same
                        ' three-slot literal is stored. The invoice is printed now only when it is
                        ' not saved online. With blnGrabarComoFactura the print waits until after
                        ' commit, and blnFacturaImpresa stays False.
                        If blnSesionAutomaticaFactura Then
                            StbDatosVenta.Caption = Aplicacion.CadenaTraducida(strForm, "msg_ImprimiendoFactura", False)

                            Dim strTicket As String = String.Format(strTextoUltimoTicket, Format(Venta.ImporteTotalVenta, FormatStringNumeric(CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)) & " " & Aplicacion.strDivisa, _
                                                                                      Format(Venta.ImporteCambio, FormatStringNumeric(CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)) & " " & Aplicacion.strDivisa,
                                                                                      Format(Aplicacion.Venta.TotalUnidades, FormatStringNumeric(CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesCantidad)))
                            Venta.LiteralUltimoDocumentoAlCobrar = strTicket
                            If CynoRex.TPV.Net.Parametros.General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now() & "   Imprimir Factura")
                            If Not blnGrabarComoFactura Then
                                ImprimirFactura(True, IIf(dttVenta.Rows(0).Item("Observaciones") Is DBNull.Value, "", dttVenta.Rows(0).Item("Observaciones")))
                                blnFacturaImpresa = True
                            End If
                        Else
                            ' Without the full print, the shorter call ImprimirFactura(False, "")
                            ' runs.
                            ImprimirFactura(False, "")
                        End If

                    End If
                    ' Only the local alias is dropped; Venta.Cabecera still holds the header row
                    ' that the transaction reads and updates.
                    dttVenta = Nothing
                    If CynoRex.TPV.Net.Parametros.General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now() & "   Inicio Transaccion Cobro")

                    ' Creamos un movimiento de puntos si es un cliente con tarjeta
                    If CynoRex.TPV.Net.Parametros.LectorTarjetas.Fidelizacion.blnActivadaTarjetaFidelizacion AndAlso Venta.Cliente.Rows(0).Item("CodigoDeCliente") <> CynoRex.TPV.Net.Parametros.General.Configuracion.dttClienteHabitual.Rows(0).Item("CodigoDeCliente") Then
                        ' The points query runs only when loyalty cards are active, the customer
                        ' is not the habitual one, and either points are being spent or
                        ' PuntosVenta is negative. It sums the customer's available points (Estado
                        ' NULL) per expiry date. Only positive sums are kept, ordered by expiry
                        ' date, oldest first.
                        If frmCobro.Puntos > 0 OrElse _
                            frmCobro.PuntosVenta < 0 Then 'Se utilizan puntos o se generan puntos por esta venta
                            Dim strSQLPUNTOS As String
                            strSQLPUNTOS = "SELECT SUM(Puntos) as Puntos,FechaCaducidad FROM MovimientosPuntos "
                            strSQLPUNTOS &= " WHERE CodigoCliente=" & Venta.Cliente.Rows(0).Item("CodigoDeCliente") & " AND Estado is NULL"
                            'estado null=puntos disponibles
                            'Si es null= el vale de cliente y las compras normales
                            'si es X=chequeregalo
                            If Venta.Cliente.Rows(0).Item("GenerarChequeRegalo") AndAlso frmCobro.PuntosVenta >= 0 Then
                                ' For customers with GenerarChequeRegalo set, a PuntosVenta of
                                ' zero or more limits the sum to rows with TipoDocumento X.
                                strSQLPUNTOS &= " AND TipoDocumento='X'"
                            End If
                            strSQLPUNTOS &= " GROUP BY FechaCaducidad HAVING SUM(Puntos)>0 ORDER BY FechaCaducidad"
                            ' With the online points option, Aplicacion.WS.Obtener runs the same
                            ' SQL. Its first table is copied into the form field dttPuntos and
                            ' passed through AdjustDSTimeZone.
                            If CBool(Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineEnviarPuntos")) Then
                                'primero comprobamos la conexion por ws
                                Try
                                    ' blnDesactivadosWS is cleared before the attempt and set
                                    ' again only if the attempt throws.
                                    Aplicacion.blnDesactivadosWS = False
                                    dttPuntos = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, strSQLPUNTOS).Tables(0).Copy
                                    CynoRex.TPV.Net.Helpers.DAL.Rutinas.AdjustDSTimeZone(dttPuntos)
                                Catch ex As Exception
                                    ' A failure shows the error, calls ErrorConexionWS and
                                    ' PasarelaDePago, and ends the checkout with False. By then
                                    ' the document has already been numbered, saved and printed.
                                    Aplicacion.blnDesactivadosWS = True
                                    DevExpress.XtraEditors.XtraMessageBox.Show(Me, _
                                            "PUNTOS " & Aplicacion.CadenaTraducida("Generico", "msg_ErrorWS", False) & ex.Message, _
                                            Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), _
                                            Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Exclamation)
                                    ErrorConexionWS()

                                    Aplicacion.PasarelaDePago(True, Constantes.TipoMovimientoDeFondos.Otros)
                                    blnContinuar = False
                                    Return blnContinuar
                                End Try
                            Else
                                ' Locally the same SQL fills dttPuntos through VGSQL.
                                dttPuntos = VGSQL.ExecuteSQL2DT(strSQLPUNTOS, False, True)
                            End If
                        End If
                    End If

                Catch exc As Exception
                    ' Errors from numbering, printing or the points query land here. They are
                    ' logged when logging is on, reported at Informacion severity, and the
                    ' checkout ends with False. No transaction exists yet, so nothing is rolled
                    ' back.
                    Me.Cursor = Cursors.Default
                    blnContinuar = False
                    If CynoRex.TPV.Net.Parametros.General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now() & "   Error cobrando" & exc.Message)
                    Aplicacion.ErrorHandler(exc.Message, Aplicacion.SeveridadError.Informacion)
                    Aplicacion.PasarelaDePago(True, Constantes.TipoMovimientoDeFondos.Otros)
                    ProcesoCobrar = blnContinuar
                    Exit Function
                End Try

                ' Inicio la transaccion de grabación
                If Aplicacion.blnSQLCompac Then
                    ' From here the ledger writes share one transaction, begun on VGSQL.VGCnn and
                    ' stored in Aplicacion.TransactionCobrarCOMPACT or TransactionCobrarSQL
                    ' according to blnSQLCompac. Every exit before the commit rolls back the
                    ' object chosen by that same flag. The post-commit block reuses these fields
                    ' for a second, separate transaction.
                    Aplicacion.TransactionCobrarCOMPACT = VGSQL.VGCnn.BeginTransaction()
                Else
                    Aplicacion.TransactionCobrarSQL = VGSQL.VGCnn.BeginTransaction()
                End If
                ' Any exception inside this Try reaches the catch at its end. That catch rolls
                ' back, logs the message with its stack trace, disposes the dialog and returns
                ' False.
                Try
                    Dim sSQL As String
                    ' dttTicketAFactura is given the columns Posicion, Ticket, Importe,
                    ' IdMovimientoCliente, FormaDePago, ConceptoId and Concepto, and is handed to
                    ' CambioTipoDeDocumentoDeVenta. The online branch adds it to dataset1 and
                    ' afterwards writes each non-null IdMovimientoCliente it holds back to
                    ' DiarioCaja by Posicion.
                    dttTicketAFactura = New DataTable
                    dttTicketAFactura.TableName = "TicketAFactura"
                    dttTicketAFactura.Columns.Add("Posicion", GetType(Integer))
                    dttTicketAFactura.Columns.Add("Ticket", GetType(Integer))
                    dttTicketAFactura.Columns.Add("Importe", GetType(Double))
                    dttTicketAFactura.Columns.Add("IdMovimientoCliente", GetType(String))
                    dttTicketAFactura.Columns.Add("FormaDePago", GetType(String))
                    dttTicketAFactura.Columns.Add("ConceptoId", GetType(String))
                    dttTicketAFactura.Columns.Add("Concepto", GetType(String))

                    ' A ticket turned into an invoice in this session repeats the type change
                    ' inside the transaction, this time with the table. A False result rolls back
                    ' and returns False.
                    If bCambiadoDeTicketAFactura Then
                        If Not CambioTipoDeDocumentoDeVenta("TK", "FC", False, True, True, dttTicketAFactura) Then
                            Me.Cursor = Cursors.Default
                            If Aplicacion.blnSQLCompac Then
                                Aplicacion.TransactionCobrarCOMPACT.Rollback()
                            Else
                                Aplicacion.TransactionCobrarSQL.Rollback()
                            End If
                            blnContinuar = False
                            Return blnContinuar
                        End If
                    End If
                    ' Actualizo el numero de ultima factura del serie de facturas
                    If blnFacturaGenerada AndAlso (Not Aplicacion.blnUtilizarWS OrElse Not Aplicacion.dttTienda.Rows(0).Item("OnlineFacturasAlbaranes")) Then

                        ' The local invoice counter is handled only when an invoice was generated
                        ' and invoices are not stored online. If no number has been drawn yet, the
                        ' series row is read as it stands.
                        If dttNumeroFactura Is Nothing Then
                            dttNumeroFactura = VGSQL.ExecuteSQL2DT("SELECT * FROM SeriesDocumentos WHERE Serie='" & Replace(strSerieFactura, "'", "''") & "'", False, True)
                        Else
                            ' If a number was drawn earlier, another one is drawn now from
                            ' strSerieFactura and copied into the header before the invoice is
                            ' filled.
                            dttNumeroFactura = CynoRex.TPV.Net.Helpers.DAL.Rutinas.NuevoNumeroDeFactura(strSerieFactura, False, Nothing)
                            Venta.Cabecera.Rows(0).Item("NumeroDeDocumento") = dttNumeroFactura.Rows(0).Item("UltimaFacturaClienteAñoActual")
                        End If

                        ' The second LlenaFacturaClienteDesdeVenta call passes True, and its
                        ' failure rolls back. On success an FC header takes lngNumeroFactura.
                        If Not CynoRex.TPV.Net.Helpers.DAL.Rutinas.LlenaFacturaClienteDesdeVenta(dsResultados, lngNumeroFactura, True, Nothing) Then
                            Me.Cursor = Cursors.Default
                            If Aplicacion.blnSQLCompac Then
                                Aplicacion.TransactionCobrarCOMPACT.Rollback()
                            Else
                                Aplicacion.TransactionCobrarSQL.Rollback()
                            End If
                            blnContinuar = False
                            Return blnContinuar
                        Else
                            If Venta.Cabecera.Rows(0).Item("TipoDeDocumento") = "FC" Then
                                Venta.Cabecera.Rows(0).Item("NumeroDeDocumento") = lngNumeroFactura
                                ' The counter row is raised to the invoice number only when it is
                                ' lower. Example: counter 120 and invoice 125 set the counter to
                                ' 125, while a counter of 130 stays at 130. The row is written to
                                ' SeriesDocumentos further down.
                                If dttNumeroFactura.Rows(0).Item("UltimaFacturaClienteAñoActual") < lngNumeroFactura Then
                                    dttNumeroFactura.Rows(0).Item("UltimaFacturaClienteAñoActual") = lngNumeroFactura

                                End If
                            End If
                        End If
                    End If

                    ' If no ticket number was drawn but the full ticket print was requested, the
                    ' till's Cajas row is loaded so its NumeroDeTicketCliente can be compared
                    ' below.
                    If dttNumeroTicket Is Nothing Then
                        ' Actualizo el numero de ultimo ticket de la caja
                        If blnSesionAutomaticaTicket Then
                            CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now() & "   Cobrar ticket facturado con cambios")
                            dttNumeroTicket = VGSQL.ExecuteSQL2DT("SELECT * FROM Cajas WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja, False, True)
                        End If
                    End If
                    If Not dttNumeroTicket Is Nothing Then
                        ' A fresh ticket number is drawn for the header's series and compared with
                        ' the one held.
                        Dim dttNuevoTicket As DataTable = CynoRex.TPV.Net.Helpers.DAL.Rutinas.NuevoNumeroDeTicket(Venta.Cabecera.Rows(0).Item("SerieDocumento"), False, Nothing)
                        ' When the fresh number is not greater than the one held, yet another
                        ' number is drawn. That number goes into the header for TK documents and
                        ' into Cajas. When the fresh number is greater, nothing is written here.
                        If dttNuevoTicket.Rows(0).Item("NumeroDeTicketCliente") <= dttNumeroTicket.Rows(0).Item("NumeroDeTicketCliente") Then
                            dttNumeroTicket = CynoRex.TPV.Net.Helpers.DAL.Rutinas.NuevoNumeroDeTicket(Venta.Cabecera.Rows(0).Item("SerieDocumento"), False, Nothing)
                            If Venta.Cabecera.Rows(0).Item("TipoDeDocumento") = "TK" Then
                                Venta.Cabecera.Rows(0).Item("NumeroDeDocumento") = dttNumeroTicket.Rows(0).Item("NumeroDeTicketCliente")
                            End If
                            VGSQL.ExecuteSQL("UPDATE Cajas SET NumeroDeTicketCliente=" & dttNumeroTicket.Rows(0).Item("NumeroDeTicketCliente") & " WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja, False, True)
                            ' The counter is mirrored in the ini section named strNombreBaseDatos
                            ' under the key TicketT, the store number, C and the till number;
                            ' store 3 and till 2 give TicketT3C2.
                            Aplicacion.oIniIO.WriteString(Aplicacion.strNombreBaseDatos, "TicketT" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja, dttNumeroTicket.Rows(0).Item("NumeroDeTicketCliente"))
                        End If
                    End If

                    ' The series counter held in dttNumeroFactura, raised above when needed, is
                    ' written to SeriesDocumentos for strSerieFactura with quotes doubled.
                    If Not dttNumeroFactura Is Nothing Then VGSQL.ExecuteSQL("UPDATE SeriesDocumentos SET UltimaFacturaClienteAñoActual=" & dttNumeroFactura.Rows(0).Item("UltimaFacturaClienteAñoActual") & " WHERE Serie='" & Replace(strSerieFactura, "'", "''") & "'", False, True)
                    ' The header is saved so that the numbers set above reach the stored sale
                    ' before the branch that writes the ledger.
                    Venta.GuardaCabecera()

                    ' dataset1 carries the gift-card, cash journal and ticket-to-invoice tables to
                    ' the online call. dttTarjetaRegalo exists in every case, so the Rows.Count
                    ' tests below still work with gift cards off, when the table has no columns
                    ' and no rows.
                    dataset1 = New DataSet
                    dttTarjetaRegalo = New DataTable
                    dttTarjetaRegalo.TableName = "TarjetaRegalo"
                    sMsgError = ""
                    If CynoRex.TPV.Net.Parametros.LectorTarjetas.TarjetaRegalo.blnActivadaTarjetaRegalo Then
                        dttTarjetaRegalo.Columns.Add("NumeroDocumento", GetType(Integer))
                        dttTarjetaRegalo.Columns.Add("Importe", GetType(Double))
                        dttTarjetaRegalo.Columns.Add("CodigoDeCliente", GetType(Integer))
                        dttTarjetaRegalo.Columns.Add("Vendedor", GetType(Integer))
                        dttTarjetaRegalo.Columns.Add("NumeroDeTienda", GetType(Integer))
                        dttTarjetaRegalo.Columns.Add("Tarjeta", GetType(String))
                        Dim intJ As Integer

                        ' Each sale line with non-empty Observaciones is checked as a gift-card
                        ' number. The text must have exactly intLongTarjeta characters and start
                        ' with strPrefijoTarjeta. Example: with length 12 and prefix 99, a
                        ' 12-character observation starting with 99 is taken, while 11 characters
                        ' or another prefix is ignored.
                        For intJ = 0 To Venta.Lineas.Rows.Count - 1
                            If Not Venta.Lineas.Rows(intJ).Item("Observaciones") Is DBNull.Value AndAlso Venta.Lineas.Rows(intJ).Item("Observaciones") <> "" Then
                                sMsgError = Venta.Lineas.Rows(intJ).Item("Observaciones")
                                ' Comprobamos si es una tarjeta válida
                                If sMsgError.Length = CynoRex.TPV.Net.Parametros.LectorTarjetas.TarjetaRegalo.intLongTarjeta AndAlso _
                                    sMsgError.Substring(0, CynoRex.TPV.Net.Parametros.LectorTarjetas.TarjetaRegalo.strPrefijoTarjeta.Length) = CynoRex.TPV.Net.Parametros.LectorTarjetas.TarjetaRegalo.strPrefijoTarjeta Then
                                    ' One row per matching line records the document number, the
                                    ' line amount, the customer, the last seller, the store and
                                    ' the card number. A negative amount is later treated as
                                    ' redeeming the card, and zero or a positive amount as selling
                                    ' it.
                                    Dim dtrFila As DataRow = dttTarjetaRegalo.NewRow
                                    dtrFila.Item("NumeroDocumento") = Venta.Cabecera.Rows(0).Item("NumeroDeDocumento")
                                    dtrFila.Item("Importe") = Venta.Lineas.Rows(intJ).Item("Importe")
                                    dtrFila.Item("CodigoDeCliente") = Venta.Cliente.Rows(0).Item("CodigoDeCliente")
                                    dtrFila.Item("Vendedor") = Venta.Cabecera.Rows(0).Item("CodigoDeVendedorUltimo")
                                    dtrFila.Item("NumeroDeTienda") = Aplicacion.intNumeroDeTienda
                                    dtrFila.Item("Tarjeta") = sMsgError
                                    dttTarjetaRegalo.Rows.Add(dtrFila)
                                End If
                            End If
                        Next
                    End If
                    ' Grabamos el recibo
                    If blnGrabarComoFactura OrElse (Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineClienteTesoreria") AndAlso (Venta.ValeRecibido OrElse frmCobro.RecibosACancelar.Count > 0 OrElse Venta.ValeEmitido OrElse Venta.ACredito OrElse Venta.Cabecera.Rows(0).Item("TipoDeDocumento") = "FC" OrElse dttTarjetaRegalo.Rows.Count > 0)) Then

                        ' The online branch runs when invoices are saved online, or when
                        ' blnUtilizarWS and the store's OnlineClienteTesoreria are set and the
                        ' payment touches the customer's account. That covers a received voucher,
                        ' receipts to cancel, an issued voucher, credit, an invoice, or gift-card
                        ' lines. Every other payment is written in the local Else branch.
                        If CynoRex.TPV.Net.Parametros.General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now() & "   " & "Utilizar web services online")

                        ' The cursor from CargarCursorWS(True) stays during the online work, and
                        ' each failure exit resets it.
                        Me.Cursor = CynoRex.TPV.Net.Helpers.DAL.Rutinas.CargarCursorWS(True)

                        ' With blnPermitirCancelarCobrosEnVenta, each receipt chosen for
                        ' cancellation is fetched through Aplicacion.WS.CargarRecibo, and the
                        ' first table is copied.
                        If CynoRex.TPV.Net.Parametros.General.Configuracion.blnPermitirCancelarCobrosEnVenta Then
                            If Not frmCobro.RecibosACancelar Is Nothing AndAlso frmCobro.RecibosACancelar.Count > 0 Then
                                Dim dtRecibos As DataTable
                                For intForm = 0 To frmCobro.RecibosACancelar.Count - 1

                                    dtRecibos = Aplicacion.WS.CargarRecibo(Aplicacion.iOfficeClienteID, frmCobro.RecibosACancelar.Item(intForm)).Tables(0).Copy
                                    If Not dtRecibos Is Nothing AndAlso dtRecibos.Rows.Count > 0 Then
                                        ' Only type TPVCobro, or TPVEncargo when the sale is not a
                                        ' PC, is added to colRecibos; other types are left out
                                        ' silently. A receipt that comes back empty rolls
                                        ' everything back without calling PasarelaDePago.
                                        If dtRecibos.Rows(0).Item("TipoDocumento") = TipoDocumento.TPVCobro OrElse (Venta.Cabecera.Rows(0).Item("TipoDeDocumento") <> "PC" AndAlso dtRecibos.Rows(0).Item("TipoDocumento") = TipoDocumento.TPVEncargo) Then
                                            colRecibos.Add(dtRecibos)
                                        End If
                                    Else
                                        Me.Cursor = Cursors.Default
                                        If Aplicacion.blnSQLCompac Then
                                            Aplicacion.TransactionCobrarCOMPACT.Rollback()
                                        Else
                                            Aplicacion.TransactionCobrarSQL.Rollback()
                                        End If
                                        blnContinuar = False
                                        Return blnContinuar
                                    End If

                                Next
                            End If
                        End If

                        ' Grabamos el diario de la caja
                        colPosicionDiarioCaja = ActualizaDiarioDeCaja(frmCobro.DevolverRestoEnVale, colRecibos, frmCobro.RecibosACancelar)
                        ' ActualizaDiarioDeCaja returns Nothing on failure, and that rolls back.
                        ' On success, its positions are used below to copy the journal rows into
                        ' the data sent online.
                        If colPosicionDiarioCaja Is Nothing Then
                            Aplicacion.PasarelaDePago(True, Constantes.TipoMovimientoDeFondos.Otros)
                            Me.Cursor = Cursors.Default
                            If Aplicacion.blnSQLCompac Then
                                Aplicacion.TransactionCobrarCOMPACT.Rollback()
                            Else
                                Aplicacion.TransactionCobrarSQL.Rollback()
                            End If
                            blnContinuar = False
                            Return blnContinuar
                        End If
                        ' Stock movements come next; blnError reports failure and rolls back. The
                        ' returned positions are kept so the invoice number can be stamped on them
                        ' after the online call.
                        colMovimientos = ActualizaMovimientosAlmacen(blnError)
                        If blnError Then
                            blnContinuar = False
                            Aplicacion.PasarelaDePago(True, Constantes.TipoMovimientoDeFondos.Otros)
                            Me.Cursor = Cursors.Default
                            If Aplicacion.blnSQLCompac Then
                                Aplicacion.TransactionCobrarCOMPACT.Rollback()
                            Else
                                Aplicacion.TransactionCobrarSQL.Rollback()
                            End If
                            Return blnContinuar
                        End If
                        ' Grabamos los historicos de estadisticas
                        colEstadisticas = ActualizaEstadisticasVentas()
                        ' Sales statistics follow, and a Nothing result rolls back. The positions
                        ' are kept both for the invoice stamp and for zeroing the families listed
                        ' in the settings after the branch.
                        If colEstadisticas Is Nothing Then
                            blnContinuar = False
                            Aplicacion.PasarelaDePago(True, Constantes.TipoMovimientoDeFondos.Otros)
                            Me.Cursor = Cursors.Default
                            If Aplicacion.blnSQLCompac Then
                                Aplicacion.TransactionCobrarCOMPACT.Rollback()
                            Else
                                Aplicacion.TransactionCobrarSQL.Rollback()
                            End If
                            Return blnContinuar
                        End If
                        ' For named customers with loyalty cards, ActualizarMovimientosPuntos
                        ' receives the points earned and spent; an error flag rolls back.
                        If CynoRex.TPV.Net.Parametros.LectorTarjetas.Fidelizacion.blnActivadaTarjetaFidelizacion AndAlso Venta.Cliente.Rows(0).Item("CodigoDeCliente") <> CynoRex.TPV.Net.Parametros.General.Configuracion.dttClienteHabitual.Rows(0).Item("CodigoDeCliente") Then


                            If CynoRex.TPV.Net.Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox("14 - ActualizarMovimientosPuntos")
                            colMovimientosPuntos = ActualizarMovimientosPuntos(frmCobro.PuntosVenta, frmCobro.Puntos, blnError)
                            If blnError Then
                                blnContinuar = False
                                Aplicacion.PasarelaDePago(True, Constantes.TipoMovimientoDeFondos.Otros)
                                Me.Cursor = Cursors.Default
                                If Aplicacion.blnSQLCompac Then
                                    Aplicacion.TransactionCobrarCOMPACT.Rollback()
                                Else
                                    Aplicacion.TransactionCobrarSQL.Rollback()
                                End If
                                Return blnContinuar
                            End If
                        End If
                        ' sBloques is passed to ProcesoCobrarOnline1 and then shown through
                        ' ErrorHandler when the call returns False.
                        Dim sBloques As String = ""

                        Dim dttDiarioCaja As New DataTable
                        dttDiarioCaja.TableName = "DiarioCaja"
                        Dim dttRecibosACancelar As New DataTable
                        dttRecibosACancelar.TableName = "RecibosACancelar"
                        Dim dttValesAImprimir As New DataTable
                        dttValesAImprimir.TableName = "ValeAImprimir"


                        Dim dtrFila As DataRow
                        ' RecibosACancelar holds one Recibo column of type Long, with one row for
                        ' each receipt number the dialog collected.
                        dttRecibosACancelar.Columns.Add("Recibo", GetType(Long))

                        If frmCobro.RecibosACancelar.Count > 0 Then
                            For intFor As Integer = 0 To frmCobro.RecibosACancelar.Count - 1
                                dtrFila = dttRecibosACancelar.NewRow
                                dtrFila.Item("Recibo") = frmCobro.RecibosACancelar.Item(intFor)
                                dttRecibosACancelar.Rows.Add(dtrFila)

                            Next
                        End If


                        ' If journal rows were written, each one is re-read from DiarioCaja by
                        ' position. Its Posicion, Importe, FormaDePago, ConceptoId,
                        ' IdMovimientoCliente and CobroOPago are copied into dttDiarioCaja. With
                        ' no positions the table stays without columns.
                        If colPosicionDiarioCaja.Count > 0 Then
                            dttDiarioCaja.Columns.Add("Posicion", GetType(Integer))
                            dttDiarioCaja.Columns.Add("Importe", GetType(Double))
                            dttDiarioCaja.Columns.Add("IdMovimientoCliente", GetType(String))
                            dttDiarioCaja.Columns.Add("FormaDePago", GetType(String))
                            dttDiarioCaja.Columns.Add("ConceptoId", GetType(String))
                            dttDiarioCaja.Columns.Add("CobroOPago", GetType(String))

                            Dim dttDiarioCajaSeparado As DataTable
                            For intFor As Integer = 0 To colPosicionDiarioCaja.Count - 1

                                dttDiarioCajaSeparado = VGSQL.ExecuteSQL2DT("SELECT * FROM DiarioCaja WHERE Posicion=" & colPosicionDiarioCaja.Item(intFor), False, True)

                                dtrFila = dttDiarioCaja.NewRow
                                dtrFila.Item("Posicion") = dttDiarioCajaSeparado.Rows(0).Item("Posicion")
                                dtrFila.Item("Importe") = dttDiarioCajaSeparado.Rows(0).Item("Importe")
                                dtrFila.Item("FormaDePago") = dttDiarioCajaSeparado.Rows(0).Item("FormaDePago")
                                dtrFila.Item("ConceptoId") = dttDiarioCajaSeparado.Rows(0).Item("ConceptoId")
                                dtrFila.Item("IdMovimientoCliente") = dttDiarioCajaSeparado.Rows(0).Item("IdMovimientoCliente")
                                dtrFila.Item("CobroOPago") = dttDiarioCajaSeparado.Rows(0).Item("CobroOPago")
                                dttDiarioCaja.Rows.Add(dtrFila)
                            Next

                        End If


                        ' TipoDeDocumento is mapped to the TipoDocumento codes: FC to TPVFactura,
                        ' PC to TPVEncargo, and anything else, TK included, to TPVTicket.
                        Dim strTipoDocumento As Integer
                        Select Case Venta.Cabecera.Rows(0).Item("TipoDeDocumento")
                            Case "FC"
                                strTipoDocumento = TipoDocumento.TPVFactura
                            Case "PC"
                                strTipoDocumento = TipoDocumento.TPVEncargo
                            Case Else
                                strTipoDocumento = TipoDocumento.TPVTicket
                        End Select
                        Dim strTipoOrigen As Integer
                        ' TipoDeDocumentoOrigen goes through the same mapping, so a PP origin or
                        ' an empty origin also becomes TPVTicket.
                        Select Case Venta.Cabecera.Rows(0).Item("TipoDeDocumentoOrigen")
                            Case "FC"
                                strTipoOrigen = TipoDocumento.TPVFactura
                            Case "PC"
                                strTipoOrigen = TipoDocumento.TPVEncargo
                            Case Else
                                strTipoOrigen = TipoDocumento.TPVTicket
                        End Select

                        ' The order identifiers come from CabeceraPed when the sale has one.
                        ' Otherwise they come from the sale itself: its series, its number and the
                        ' year of FechaOperacion.
                        If Not Venta.CabeceraPed Is Nothing Then
                            strSeriePedido = Venta.CabeceraPed.Rows(0).Item("Serie")
                            lngNumeroPedido = Venta.CabeceraPed.Rows(0).Item("Numero")
                            intAñoPedido = Venta.CabeceraPed.Rows(0).Item("Año")
                        Else
                            strSeriePedido = Venta.Cabecera.Rows(0).Item("SerieDocumento")
                            lngNumeroPedido = Venta.Cabecera.Rows(0).Item("NumeroDeDocumento")
                            intAñoPedido = Venta.Cabecera.Rows(0).Item("FechaOperacion").Year
                        End If
                        ' dttValesAImprimir and dttRecibosACancelar are sent as separate
                        ' arguments, not inside dataset1.
                        dataset1.Tables.Add(dttTarjetaRegalo)
                        dataset1.Tables.Add(dttDiarioCaja)
                        If Not dttTicketAFactura Is Nothing Then dataset1.Tables.Add(dttTicketAFactura)

                        ' Each object sent gets an UTCDifference property holding the local UTC
                        ' offset, in ticks, at the current moment. One hour is 36,000,000,000
                        ' ticks, so a zone one hour ahead sends 36000000000 and a zone behind UTC
                        ' sends a negative value.
                        If Not dsResultados Is Nothing Then dsResultados.ExtendedProperties("UTCDifference") = (TimeZone.CurrentTimeZone.GetUtcOffset(System.DateTime.Now)).Ticks.ToString
                        If Not dataset1 Is Nothing Then dataset1.ExtendedProperties("UTCDifference") = (TimeZone.CurrentTimeZone.GetUtcOffset(System.DateTime.Now)).Ticks.ToString
                        If Not dttValesAImprimir Is Nothing Then dttValesAImprimir.ExtendedProperties("UTCDifference") = (TimeZone.CurrentTimeZone.GetUtcOffset(System.DateTime.Now)).Ticks.ToString
                        If Not dttRecibosACancelar Is Nothing Then dttRecibosACancelar.ExtendedProperties("UTCDifference") = (TimeZone.CurrentTimeZone.GetUtcOffset(System.DateTime.Now)).Ticks.ToString

                        ' ProcesoCobrarOnline1 receives the sale's state and numbers, the
                        ' configured concept and payment-form codes, both currencies and the
                        ' exchange factor, the order identifiers, and the tables built above. A
                        ' False result rolls back the local transaction, reports sBloques and ends
                        ' with False.
                        If Not Aplicacion.WS.ProcesoCobrarOnline1(Aplicacion.iOfficeClienteID, _
                                             Venta.ValeRecibido, dttRecibosACancelar, Venta.Cabecera.Rows(0).Item("CodigoDeCliente"), _
                                             CynoRex.TPV.Net.Parametros.FormasDePago.Configuracion.strCodigoValeEmitido, _
                                             Venta.Cabecera.Rows(0).Item("TipoDeDocumento"), strTipoDocumento, _
                                             Venta.Cabecera.Rows(0).Item("FechaOperacion"), _
                                             strSerieFactura, _
                                             Venta.Cabecera.Rows(0).Item("NumeroDeDocumento"), _
                                             CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"), _
                                            CynoRex.TPV.Net.Parametros.Conceptos.Configuracion.strCodigoDevolucionAnticipo, _
                                            CynoRex.TPV.Net.Parametros.Conceptos.Configuracion.strDescripcionDevolucionAnticipo, _
                                             Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja, _
                                             IIf(CynoRex.TPV.Net.Helpers.DAL.Rutinas.SoyCentral(), "C", Aplicacion.intNumeroDeTienda.ToString), _
                                             Venta.ImporteTotalVenta, Venta.ImporteVales, _
                                             Venta.ImporteCambioVales, Venta.ImporteACredito, Venta.ACredito, _
                                             Venta.ValeEmitido, Venta.Cabecera.Rows(0).Item("TipoDeDocumentoOrigen"), _
                                             Venta.Cabecera.Rows(0).Item("SerieDocumento"), _
                                             CynoRex.TPV.Net.Parametros.Conceptos.Configuracion.strCodigoAnticipo, _
                                             CynoRex.TPV.Net.Parametros.Conceptos.Configuracion.strDescripcionAnticipo, _
                                             CynoRex.TPV.Net.Parametros.Conceptos.Configuracion.strCodigoNuestraFactura, _
                                             CynoRex.TPV.Net.Parametros.Conceptos.Configuracion.strDescripcionNuestraFactura, _
                                             CynoRex.TPV.Net.Parametros.FormasDePago.Configuracion.strCodigoCredito, _
                                             CynoRex.TPV.Net.Parametros.Conceptos.Configuracion.strCodigoDevolucionACuenta, _
                                             CynoRex.TPV.Net.Parametros.Conceptos.Configuracion.strDescripcionDevolucionACuenta, _
                                             CynoRex.TPV.Net.Parametros.Conceptos.Configuracion.strCodigoNuestroCobro, _
                                             CynoRex.TPV.Net.Parametros.Conceptos.Configuracion.strDescripcionNuestroCobro, _
                                             CynoRex.TPV.Net.Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual, _
                                             Aplicacion.strDivisa, Aplicacion.strDivisa1, _
                                             Aplicacion.dblFactorCambioDeDivisaADivisa1, CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"), _
                                              Venta.Vendedor.Rows(0).Item("Vendedor"), CynoRex.TPV.Net.Parametros.FormasDePago.Configuracion.strCodigoValeRecibido, _
                                             dsResultados, frmCobro.PagadoACuenta, strSeriePedido, lngNumeroPedido, intAñoPedido, _
                                             strTipoOrigen, CynoRex.TPV.Net.Parametros.Facturas.Configuracion.blnIgnorarCartera, Venta.CancelandoValesPagos, dataset1, dttValesAImprimir, sBloques) Then
                            Me.Cursor = Cursors.Default
                            StbDatosVenta.Caption = ""
                            If Aplicacion.blnSQLCompac Then
                                Aplicacion.TransactionCobrarCOMPACT.Rollback()

                            Else
                                Aplicacion.TransactionCobrarSQL.Rollback()
                            End If
                            blnContinuar = False
                            Aplicacion.ErrorHandler(sBloques, Aplicacion.SeveridadError.Informacion)
                            Aplicacion.PasarelaDePago(True, Constantes.TipoMovimientoDeFondos.Otros)

                            Return blnContinuar
                        Else

                            'updates
                            For intForm = 0 To dataset1.Tables("DiarioCaja").Rows.Count - 1
                                ' Each journal row whose IdMovimientoCliente is non-null in
                                ' dataset1 after the call has that identifier written to the local
                                ' DiarioCaja row by Posicion.
                                If Not dataset1.Tables("DiarioCaja").Rows(intForm).Item("IdMovimientoCliente") Is DBNull.Value Then

                                    sSQL = "UPDATE DiarioCaja SET IdMovimientoCliente='" & dataset1.Tables("DiarioCaja").Rows(intForm).Item("IdMovimientoCliente") & "'"
                                    ' With online invoices, the journal row also gets the document
                                    ' number as Ticket, and a Concepto made of the translated
                                    ' Factura label, a colon and the number.
                                    If blnGrabarComoFactura Then
                                        sSQL &= ", Ticket=" & Venta.Cabecera.Rows(0).Item("NumeroDeDocumento") & ", Concepto='" & Aplicacion.CadenaTraducida("Generico", "Factura", False) & ": " & Venta.Cabecera.Rows(0).Item("NumeroDeDocumento") & "'"
                                    End If
                                    sSQL &= " WHERE Posicion=" & dataset1.Tables("DiarioCaja").Rows(intForm).Item("Posicion")

                                    VGSQL.ExecuteSQL(sSQL, False, True)
                                End If
                            Next

                            ' The ticket-to-invoice table gets the same identifier write-back when
                            ' it is present in dataset1.
                            If dataset1.Tables("TicketAFactura") Is Nothing = False Then
                                For intForm = 0 To dataset1.Tables("TicketAFactura").Rows.Count - 1

                                    If Not dataset1.Tables("TicketAFactura").Rows(intForm).Item("IdMovimientoCliente") Is DBNull.Value Then

                                        sSQL = "UPDATE DiarioCaja SET IdMovimientoCliente='" & dataset1.Tables("TicketAFactura").Rows(intForm).Item("IdMovimientoCliente") & "'"

                                        sSQL &= " WHERE Posicion=" & dataset1.Tables("TicketAFactura").Rows(intForm).Item("Posicion")

                                        VGSQL.ExecuteSQL(sSQL, False, True)
                                    End If
                                Next
                            End If

                            If blnGrabarComoFactura Then

                                For intForm = 0 To colMovimientos.Count - 1
                                    ' With online invoices, each stock movement in colMovimientos
                                    ' gets NumeroDocumento as series-number, for example A-125.
                                    ' The series here comes from the configuration's dttTienda,
                                    ' not from strSerieFactura.
                                    sSQL = "UPDATE MovimientosAlmacen SET NumeroDocumento='" & CynoRex.TPV.Net.Parametros.General.Configuracion.dttTienda.Rows(0).Item("SerieFacturas") & "-" & Venta.Cabecera.Rows(0).Item("NumeroDeDocumento") & "'"
                                    sSQL &= " WHERE Posicion=" & colMovimientos.Item(intForm)
                                    VGSQL.ExecuteSQL(sSQL, False, True)
                                Next

                                For intForm = 0 To colEstadisticas.Count - 1
                                    ' Each statistics row in colEstadisticas gets the document
                                    ' number as NumeroDeFactura.
                                    sSQL = "UPDATE Estadisticas SET NumeroDeFactura=" & Venta.Cabecera.Rows(0).Item("NumeroDeDocumento")
                                    sSQL &= " WHERE Posicion=" & colEstadisticas.Item(intForm)
                                    VGSQL.ExecuteSQL(sSQL, False, True)
                                Next

                            End If
                            ' Vouchers to print that the call returned are copied to dttVales,
                            ' which is printed after commit.
                            If Not dttValesAImprimir Is Nothing AndAlso dttValesAImprimir.Rows.Count > 0 Then dttVales = dttValesAImprimir.Copy
                        End If
                    Else 'GRABACION LOCAL
                        ' In the local branch the same effects are written with SQL through VGSQL,
                        ' under the transaction begun above.
                        If CynoRex.TPV.Net.Parametros.General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now() & "   Grabacion en local")
                        Me.Cursor = Cursors.WaitCursor
                        Dim dttRecibosCuenta As DataTable = Nothing
                        ' For a received voucher with no receipts picked in the dialog, the
                        ' customer's open receipts are loaded oldest first: those with the
                        ' issued-voucher payment form in situation PC or AN. The voucher loop
                        ' further down walks this table, and it runs under the same condition that
                        ' loads it.
                        If Venta.ValeRecibido AndAlso frmCobro.RecibosACancelar.Count = 0 Then
                            strSQL = "SELECT * FROM Recibos WHERE CodigoDeCliente= {0} AND FormaDePago = '{1}' AND (Situacion= 'PC' OR Situacion='AN') ORDER BY FechaDocumento"
                            strSQL = String.Format(strSQL, Venta.Cabecera.Rows(0).Item("CodigoDeCliente"), CynoRex.TPV.Net.Parametros.FormasDePago.Configuracion.strCodigoValeEmitido)
                            dttRecibosCuenta = VGSQL.ExecuteSQL2DT(strSQL, False, True)
                        End If

                        If CynoRex.TPV.Net.Parametros.General.Configuracion.blnPermitirCancelarCobrosEnVenta Then
                            If Not frmCobro.RecibosACancelar Is Nothing AndAlso frmCobro.RecibosACancelar.Count > 0 Then
                                Dim dttRecibos As DataTable
                                For intForm = 0 To frmCobro.RecibosACancelar.Count - 1
                                    ' Receipts to cancel are read from the local Recibos table
                                    ' with the same type filter as online. A receipt that is not
                                    ' found is skipped here instead of stopping the checkout.
                                    dttRecibos = VGSQL.ExecuteSQL2DT("SELECT * FROM Recibos WHERE NumeroRecibo=" & frmCobro.RecibosACancelar.Item(intForm), False, True)
                                    If Not dttRecibos Is Nothing AndAlso dttRecibos.Rows.Count > 0 Then
                                        If dttRecibos.Rows(0).Item("TipoDocumento") = TipoDocumento.TPVCobro OrElse (Venta.Cabecera.Rows(0).Item("TipoDeDocumento") <> "PC" AndAlso dttRecibos.Rows(0).Item("TipoDocumento") = TipoDocumento.TPVEncargo) Then
                                            colRecibos.Add(dttRecibos)
                                        End If
                                    End If
                                Next
                            End If
                        End If
                        ' Grabamos el diario de la caja
                        colPosicionDiarioCaja = ActualizaDiarioDeCaja(frmCobro.DevolverRestoEnVale, colRecibos, frmCobro.RecibosACancelar)
                        ' The cash journal is written first, so later steps have its positions. A
                        ' Nothing result rolls back and logs Error1.
                        If colPosicionDiarioCaja Is Nothing Then
                            Aplicacion.PasarelaDePago(True, Constantes.TipoMovimientoDeFondos.Otros)
                            Me.Cursor = Cursors.Default
                            If Aplicacion.blnSQLCompac Then
                                Aplicacion.TransactionCobrarCOMPACT.Rollback()
                            Else
                                Aplicacion.TransactionCobrarSQL.Rollback()
                            End If
                            blnContinuar = False
                            CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now() & "   Error1")
                            Return blnContinuar
                        End If
                        If CynoRex.TPV.Net.Parametros.General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now() & "   " & "Ticket " & Venta.Cabecera.Rows(0).Item("NumeroDeDocumento") & "       Grabado Diario de Caja")


                        ' Customer-account writes happen only for a customer other than the
                        ' habitual one. intTipoDocumento starts as TPVTicket for receipts and
                        ' becomes TPVFactura for invoices further down.
                        If Venta.Cliente.Rows(0).Item("CodigoDeCliente") <> CynoRex.TPV.Net.Parametros.General.Configuracion.dttClienteHabitual.Rows(0).Item("CodigoDeCliente") Then
                            Dim intTipoDocumento As Integer
                            Dim sVales As String
                            Dim sSerieFactura As String
                            Dim strTipoNebuNET As String
                            Dim strCodigoConcepto As String
                            Dim strConcepto As String
                            Dim lngPosicion As Long
                            intTipoDocumento = TipoDocumento.TPVTicket 'el tipo de documento de los recibos
                            ' Cliente con nombre
                            If frmCobro.RecibosACancelar.Count > 0 Then
                                ' CancelarAnticipos returns an empty string on success and an
                                ' error text otherwise; a non-empty text rolls back and is shown.
                                ' It receives sIdMovimiento and the journal positions, and the
                                ' receipt built next embeds sIdMovimiento as it stands after this
                                ' call.
                                sVales = CancelarAnticipos(frmCobro.RecibosACancelar, sIdMovimiento, colPosicionDiarioCaja)
                                If sVales <> "" Then
                                    Me.Cursor = Cursors.Default
                                    If Aplicacion.blnSQLCompac Then
                                        Aplicacion.TransactionCobrarCOMPACT.Rollback()
                                    Else
                                        Aplicacion.TransactionCobrarSQL.Rollback()
                                    End If
                                    blnContinuar = False
                                    Aplicacion.ErrorHandler(sVales, Aplicacion.SeveridadError.Informacion)
                                    Aplicacion.PasarelaDePago(True, Constantes.TipoMovimientoDeFondos.Otros)
                                    CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now() & "   Error2")
                                    Return blnContinuar
                                Else
                                    ' When vouchers plus the amount paid on account fall short of
                                    ' the receipts' total, the shortfall is recorded as a new
                                    ' anticipo receipt and movement with the amount negated.
                                    ' Example: receipts 100, vouchers 30 and 50 paid on account
                                    ' give a shortfall of 20 and ImporteRecibido -20. With 70 paid
                                    ' on account nothing is recorded here.
                                    If Venta.ImporteVales + frmCobro.PagadoACuenta < frmCobro.ImporteTotalDeRecibos Then
                                        Dim ImporteRecibido As Double
                                        Dim strCodigoFormaDePago, strFechaDocumentoFormatoCorto As String
                                        Dim strFechaDocumento As String
                                        Dim strNombreBaseDatos As String
                                        Dim strNumeroDocumento As String
                                        Dim strSerieDocumento As String
                                        Dim lngCodigoDeCliente As Long
                                        Dim intTipoDocumentoRecibo As Integer
                                        Dim lngNumeroDeRecibo As Long
                                        Dim strSQLAnticipo As String

                                        ' For an order origin the receipt uses the habitual
                                        ' payment form, type TPVEncargo, and the order's customer,
                                        ' series, number and date. Otherwise it uses the
                                        ' issued-voucher form, this till's ticket type, the sale's
                                        ' customer and number, and the store's invoice series.
                                        If Venta.Cabecera.Rows(0).Item("TipoDeDocumentoOrigen") = "PC" Then
                                            strCodigoFormaDePago = CynoRex.TPV.Net.Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual
                                            intTipoDocumentoRecibo = TipoDocumento.TPVEncargo 'el tipo de documento de los recibos
                                            lngCodigoDeCliente = Venta.CabeceraPed.Rows(0).Item("CodigoDeCliente")
                                            strSerieDocumento = Venta.CabeceraPed.Rows(0).Item("Serie")
                                            strFechaDocumento = Venta.CabeceraPed.Rows(0).Item("Numero")
                                            strNumeroDocumento = Venta.CabeceraPed.Rows(0).Item("Numero")
                                            strNombreBaseDatos = Venta.CabeceraPed.Rows(0).Item("Serie")
                                            strFechaDocumentoFormatoCorto = Venta.CabeceraPed.Rows(0).Item("FechaDocumento").Date.ToString
                                        Else
                                            ' In both cases strFechaDocumento receives the
                                            ' document number, not a date, and it feeds the
                                            ' NumeroDocumento column of both inserts.
                                            strCodigoFormaDePago = CynoRex.TPV.Net.Parametros.FormasDePago.Configuracion.strCodigoValeEmitido
                                            strFechaDocumentoFormatoCorto = Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.ToString
                                            strFechaDocumento = CStr(Venta.Cabecera.Rows(0).Item("NumeroDeDocumento"))
                                            intTipoDocumentoRecibo = intTipoDocumento 'el tipo de documento de los recibos
                                            lngCodigoDeCliente = Venta.Cabecera.Rows(0).Item("CodigoDeCliente")
                                            strSerieDocumento = CynoRex.TPV.Net.Parametros.General.Configuracion.dttTienda.Rows(0).Item("SerieFacturas")
                                            strNumeroDocumento = CStr(Venta.Cabecera.Rows(0).Item("NumeroDeDocumento"))
                                            strNombreBaseDatos = CynoRex.TPV.Net.Parametros.General.Configuracion.dttTienda.Rows(0).Item("SerieFacturas")
                                        End If

                                        ' The amount is negated, so the anticipo is recorded as a
                                        ' negative receipt: a shortfall of 20 gives -20.
                                        ImporteRecibido = (frmCobro.ImporteTotalDeRecibos - (Venta.ImporteVales + frmCobro.PagadoACuenta)) * -1

                                        ' NuevoNumeroRecibo supplies the receipt number, which is
                                        ' used both as NumeroRecibo and as NumeroDocumentoOrigen.
                                        lngNumeroDeRecibo = CynoRex.TPV.Net.Helpers.DAL.Rutinas.NuevoNumeroRecibo()

                                        strSQLAnticipo = "INSERT INTO Recibos (NumeroRecibo,FechaExpedicion,NumeroDocumento,FechaDocumento,FechaVencimiento,Importe,CodigoDeCliente,FormaDePago,"
                                        strSQLAnticipo &= " Contabilizado,TipoDocumento,Situacion,Divisa1,Divisa2,Importe1,Importe2,Serie,NumeroDeTienda,Justificante,AñoDocumentoOrigen,"
                                        strSQLAnticipo &= " NumeroDocumentoOrigen,SerieDocumentoOrigen,Vendedor,EsACuenta)"
                                        ' FechaExpedicion takes placeholder {20}, the date from
                                        ' ObtenerFecha(False). FechaDocumento and FechaVencimiento
                                        ' take the short document date, and CONVERT style 103
                                        ' reads all three as day/month/year. The receipt is
                                        ' written with Situacion AN, Contabilizado 0 and EsACuenta
                                        ' 1.
                                        strSQLAnticipo &= " VALUES ({0},CONVERT(Datetime,'{20}',103),{2},CONVERT(Datetime,'{3}',103),CONVERT(Datetime,'{4}',103),{5},{6},'{7}',0,{8},'AN','{9}','{10}',{11},{12},'{13}',{14},'{15}',{16},{17},'{18}',{19},1)"
                                        ' Amounts become SQL literals by replacing the locale's
                                        ' decimal separator with a dot, so -20,5 becomes -20.5
                                        ' where the separator is a comma. Importe2 is the amount
                                        ' times dblFactorCambioDeDivisaADivisa1, rounded to the
                                        ' company's DecimalesImporte. The Justificante is MC, the
                                        ' series padded with zeros to three characters, the year's
                                        ' last two digits, and the part of sIdMovimiento after the
                                        ' hyphen padded to eight digits.
                                        strSQLAnticipo = String.Format(strSQLAnticipo, lngNumeroDeRecibo, Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.ToString, _
                                                               strFechaDocumento, strFechaDocumentoFormatoCorto, _
                                                               strFechaDocumentoFormatoCorto, _
                                                               Replace((frmCobro.ImporteTotalDeRecibos - (Venta.ImporteVales + frmCobro.PagadoACuenta)) * -1, _
                                                                Aplicacion.sSeparadorDecimales, "."), _
                                                                lngCodigoDeCliente, strCodigoFormaDePago, intTipoDocumentoRecibo, Aplicacion.strDivisa, Aplicacion.strDivisa1, _
                                                              Replace(ImporteRecibido, Aplicacion.sSeparadorDecimales, "."), _
                                                              Replace(Math.Round(ImporteRecibido * Aplicacion.dblFactorCambioDeDivisaADivisa1, CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")), Aplicacion.sSeparadorDecimales, "."), strSerieDocumento, Aplicacion.intNumeroDeTienda, _
                                                              "MC" & Strings.Left(strSerieDocumento & "000", 3) & Strings.Right(CStr(Year(Aplicacion.ObtenerFecha(False))), 2) & Strings.Right("00000000" & sIdMovimiento.Substring(InStr(sIdMovimiento, "-")), 8), _
                                                              Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.Year.ToString, _
                                                              lngNumeroDeRecibo, strSerieDocumento, Venta.Vendedor.Rows(0).Item("Vendedor"), _
                                                              Aplicacion.ObtenerFecha(False))
                                        VGSQL.ExecuteSQL(strSQLAnticipo, False, True)

                                        ' For an order origin the movement's description names the
                                        ' order: the anticipo description, the translated Encargo
                                        ' label, series-number, a slash, and the order year from
                                        ' its third character. A four-digit year therefore
                                        ' contributes its last two digits.
                                        If Venta.Cabecera.Rows(0).Item("TipoDeDocumentoOrigen") = "PC" Then
                                            strConcepto = CynoRex.TPV.Net.Parametros.Conceptos.Configuracion.strDescripcionAnticipo & " " & Aplicacion.CadenaTraducida("Generico", "Encargo", False) & " " & Venta.CabeceraPed.Rows(0).Item("Serie") & "-" & Venta.CabeceraPed.Rows(0).Item("Numero") & "/" & Mid(Venta.CabeceraPed.Rows(0).Item("Año").ToString, 3)
                                        Else
                                            strConcepto = CynoRex.TPV.Net.Parametros.Conceptos.Configuracion.strDescripcionAnticipo
                                        End If


                                        ' The movement is a credit H with the anticipo concept,
                                        ' dated with the operation date and numbered with
                                        ' strFechaDocumento.
                                        strSQLAnticipo = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                                        strSQLAnticipo &= " DescripcionConcepto,GeneradoPorTpvNet, NumeroDeTienda)"
                                        strSQLAnticipo &= " VALUES ({0},CONVERT(Datetime,'{1}',103),'{2}',{3},{4},{5},'{6}','{7}','{8}',1,{9})"
                                        strSQLAnticipo = String.Format(strSQLAnticipo, lngCodigoDeCliente, _
                                                               Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.ToString, _
                                                               strSerieDocumento,
                                                          strFechaDocumento, _
                                                          Replace((frmCobro.ImporteTotalDeRecibos - (Venta.ImporteVales + frmCobro.PagadoACuenta)) * -1, _
                                                           Aplicacion.sSeparadorDecimales, "."), intTipoDocumentoRecibo, _
                                                           "H", CynoRex.TPV.Net.Parametros.Conceptos.Configuracion.strCodigoAnticipo, strConcepto, Aplicacion.intNumeroDeTienda)

                                        ' To learn the new row's Posicion, the non-compact path
                                        ' appends SELECT scope_identity() to the insert and reads
                                        ' the scalar. The compact path runs the insert and then
                                        ' SELECT @@IDENTITY as a separate command. Every
                                        ' MovimientosCliente insert below repeats this pattern.
                                        If Not Aplicacion.blnSQLCompac Then
                                            strSQLAnticipo &= " ;SELECT scope_identity();"

                                            lngPosicion = VGSQL.ExecuteSQLScalar(strSQLAnticipo, True)

                                        Else
                                            VGSQL.ExecuteSQL(strSQLAnticipo, False, True)
                                            strSQLAnticipo = "SELECT @@IDENTITY"

                                            lngPosicion = VGSQL.ExecuteSQLScalar(strSQLAnticipo, True)

                                        End If

                                        ' sIdMovimiento is C on the central installation and the
                                        ' store number otherwise, followed by a hyphen and the
                                        ' position; store 3 and position 157 give 3-157. InStr
                                        ' finds the 1-based position of the hyphen, which is also
                                        ' the 0-based index of the next character, so Substring
                                        ' keeps 157.
                                        sIdMovimiento = IIf(CynoRex.TPV.Net.Helpers.DAL.Rutinas.SoyCentral(), "C", Aplicacion.intNumeroDeTienda) & "-" & lngPosicion
                                        strSQLAnticipo = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                                        ' The identifier and the Justificante built from it are
                                        ' written back to the row just inserted. Series A with
                                        ' 3-157 gives MCA00, the year's last two digits, then
                                        ' 00000157.
                                        strSQLAnticipo = String.Format(strSQLAnticipo, sIdMovimiento, "MC" & Strings.Left(strSerieDocumento & "000", 3) & Strings.Right(CStr(Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.Year), 2) & Strings.Right("00000000" & sIdMovimiento.Substring(InStr(sIdMovimiento, "-")), 8), lngPosicion)
                                        VGSQL.ExecuteSQL(strSQLAnticipo, False, True)

                                    End If
                                    ' When vouchers plus the amount paid on account do not exceed
                                    ' the receipts' total, an order origin gets EntregaACuenta set
                                    ' to the difference. Receipts 100, vouchers 30 and 50 paid
                                    ' store 20; exactly 100 paid stores 0; more than 100 writes
                                    ' nothing. The order row is matched on the year of its
                                    ' FechaDocumento, its series and its number.
                                    If Venta.ImporteVales + frmCobro.PagadoACuenta <= frmCobro.ImporteTotalDeRecibos Then
                                        If Venta.Cabecera.Rows(0).Item("TipoDeDocumentoOrigen") = "PC" Then
                                            Dim strSQLPEDIDO As String = "UPDATE PedidosClientes SET EntregaACuenta=" & Replace(frmCobro.ImporteTotalDeRecibos - (Venta.ImporteVales + frmCobro.PagadoACuenta), Aplicacion.sSeparadorDecimales, ".")
                                            strSQLPEDIDO &= " WHERE Año=" & Year(CDate(Venta.CabeceraPed.Rows(0).Item("FechaDocumento").Date.ToString)) & " AND Serie='" & Replace(CStr(Venta.CabeceraPed.Rows(0).Item("Serie")), "'", "''") & "' AND Numero=" & Venta.CabeceraPed.Rows(0).Item("Numero")
                                            VGSQL.ExecuteSQL(strSQLPEDIDO, False, True)

                                        End If

                                    End If
                                    If CynoRex.TPV.Net.Parametros.General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now() & "   " & "Ticket " & Venta.Cabecera.Rows(0).Item("NumeroDeDocumento") & "       Cancelados anticipos")
                                End If
                            End If

                            ' dblImporteFACNP is the amount the CO receipt further down is written
                            ' for, and it steers several conditions below. While voucher payments
                            ' are being cancelled, the vouchers are not subtracted. Both formulas
                            ' are rounded to intDecimalesImporte.
                            Dim dblImporteFACNP As Double
                            If Venta.CancelandoValesPagos Then
                                'en la factura se resta la cancelacion de los documentos anticipados
                                dblImporteFACNP = Venta.RedondearDecimalesImporte(Venta.ImporteTotalVenta + Venta.ImporteCambioVales - Venta.ImporteACredito, CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)
                            Else
                                ' Example without cancelling: total 80, vouchers 30, voucher
                                ' change 0 and credit 50 give 0; total 100, vouchers 20 and no
                                ' credit give 80.
                                dblImporteFACNP = Venta.RedondearDecimalesImporte(Venta.ImporteTotalVenta - Venta.ImporteVales + Venta.ImporteCambioVales - Venta.ImporteACredito, CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)
                            End If


                            ' An invoice switches the document type used for every movement and
                            ' receipt below to TPVFactura.
                            If Venta.Cabecera.Rows(0).Item("TipoDeDocumento") = "FC" Then
                                intTipoDocumento = TipoDocumento.TPVFactura
                            End If
                            ' Account movements are written only when the sale involves an issued
                            ' or received voucher, credit, or an invoice.
                            If Venta.ValeEmitido OrElse Venta.ValeRecibido OrElse Venta.ACredito OrElse Venta.Cabecera.Rows(0).Item("TipoDeDocumento") = "FC" Then
                                ' This first block runs for an issued voucher, credit, or an
                                ' invoice not set to ignore the portfolio. It writes the
                                ' document's own movement and, when the conditions hold, a change
                                ' movement.
                                If Venta.ValeEmitido OrElse Venta.ACredito OrElse (Venta.Cabecera.Rows(0).Item("TipoDeDocumento") = "FC" AndAlso Not CynoRex.TPV.Net.Parametros.Facturas.Configuracion.blnIgnorarCartera) Then
                                    ' The series for these movements is the sale's own
                                    ' SerieDocumento when an order is invoiced, and the store's
                                    ' SerieFacturas otherwise.
                                    If Venta.Cabecera.Rows(0).Item("TipoDeDocumentoOrigen") = "PC" AndAlso intTipoDocumento = TipoDocumento.TPVFactura Then
                                        sSerieFactura = Venta.Cabecera.Rows(0).Item("SerieDocumento")
                                    Else
                                        sSerieFactura = CynoRex.TPV.Net.Parametros.General.Configuracion.dttTienda.Rows(0).Item("SerieFacturas")
                                    End If


                                    Dim dblVentaImporteTotal As Double
                                    Dim strSQLMovimiento As String

                                    ' An issued voucher on a plain ticket without credit records
                                    ' the voucher amount made positive; every other case records
                                    ' the sale total.
                                    If Venta.ValeEmitido = True AndAlso Venta.Cabecera.Rows(0).Item("TipoDeDocumento") <> "FC" AndAlso Venta.ACredito = False Then 'usamos el totalvale en negativo
                                        dblVentaImporteTotal = Math.Abs(Venta.ImporteVales)
                                    Else
                                        dblVentaImporteTotal = Venta.ImporteTotalVenta
                                    End If
                                    ' A positive total, an issued voucher on an invoice or with
                                    ' credit, or credit that leaves dblImporteFACNP at 0 while
                                    ' total and credit differ, gives a debit D with the
                                    ' NuestraFactura concept. That movement is described as a
                                    ' ticket when a TK is on credit.
                                    If Venta.ImporteTotalVenta > 0 OrElse (Venta.ValeEmitido AndAlso Venta.Cabecera.Rows(0).Item("TipoDeDocumento") = "FC") OrElse (Venta.ValeEmitido AndAlso Venta.ACredito) OrElse (Venta.ACredito AndAlso dblImporteFACNP = 0 AndAlso Math.Abs(Venta.ImporteTotalVenta - Venta.ImporteACredito) > 0) Then
                                        ' Grabamos el alta de la factura
                                        ' Grabamos los movimientos del cliente
                                        strTipoNebuNET = "D"
                                        strCodigoConcepto = CynoRex.TPV.Net.Parametros.Conceptos.Configuracion.strCodigoNuestraFactura
                                        If Venta.Cabecera.Rows(0).Item("TipoDeDocumento") = "TK" AndAlso Venta.ACredito Then
                                            strConcepto = Aplicacion.CadenaTraducida("Generico", "Ticket", False)
                                        Else
                                            strConcepto = CynoRex.TPV.Net.Parametros.Conceptos.Configuracion.strDescripcionNuestraFactura
                                        End If
                                    ElseIf Venta.Cabecera.Rows(0).Item("TipoDeDocumento") = "FC" Then
                                        ' An invoice that failed the test above is still D
                                        ' NuestraFactura.
                                        strTipoNebuNET = "D"
                                        strCodigoConcepto = CynoRex.TPV.Net.Parametros.Conceptos.Configuracion.strCodigoNuestraFactura
                                        strConcepto = CynoRex.TPV.Net.Parametros.Conceptos.Configuracion.strDescripcionNuestraFactura
                                    ElseIf Venta.ACredito And Not Venta.ValeEmitido Then
                                        strTipoNebuNET = "D"
                                        strCodigoConcepto = CynoRex.TPV.Net.Parametros.Conceptos.Configuracion.strCodigoNuestroCobro
                                        strConcepto = CynoRex.TPV.Net.Parametros.Conceptos.Configuracion.strDescripcionNuestroCobro
                                    Else
                                        ' Credit without an issued voucher was caught just above
                                        ' as D NuestroCobro, so only the remaining cases reach
                                        ' this point; they become a credit H with the anticipo
                                        ' concept.
                                        strTipoNebuNET = "H"
                                        strCodigoConcepto = CynoRex.TPV.Net.Parametros.Conceptos.Configuracion.strCodigoAnticipo
                                        strConcepto = CynoRex.TPV.Net.Parametros.Conceptos.Configuracion.strDescripcionAnticipo
                                    End If



                                    ' The main movement is only built here. It is executed further
                                    ' down, after the change movement, and only under its own
                                    ' condition.
                                    strSQLMovimiento = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,"
                                    strSQLMovimiento &= " CodigoConcepto,DescripcionConcepto,GeneradoPorTpvNet,NumeroDeTienda)"
                                    strSQLMovimiento &= " VALUES ({0},CONVERT(Datetime,'{1}',103),'{2}',{3},{4},{5},'{6}','{7}','{8}',1,{9})"
                                    strSQLMovimiento = String.Format(strSQLMovimiento,
                                                           Venta.Cliente.Rows(0).Item("CodigoDeCliente"),
                                                           Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.ToString,
                                                            sSerieFactura,
                                                           Venta.Cabecera.Rows(0).Item("NumeroDeDocumento"),
                                                           Replace(CStr(dblVentaImporteTotal), Aplicacion.sSeparadorDecimales, "."),
                                                           intTipoDocumento,
                                                           strTipoNebuNET, strCodigoConcepto, strConcepto, Aplicacion.intNumeroDeTienda)

                                    ' On the non-compact path the identity select is appended now,
                                    ' so the later scalar call returns the position.
                                    If Not Aplicacion.blnSQLCompac Then
                                        strSQLMovimiento &= " ;SELECT scope_identity();"
                                    End If

                                    ' Grabamos el movimiento del cambio
                                    If (Venta.ImporteTotalVenta > 0 OrElse (Venta.ValeEmitido AndAlso Venta.ACredito) OrElse (Venta.ACredito AndAlso dblImporteFACNP = 0 AndAlso Math.Abs(Venta.ImporteTotalVenta - Venta.ImporteACredito) > 0)) AndAlso _
                                       (Venta.ImporteCambioVales > 0 OrElse (Venta.ValeEmitido AndAlso Venta.Cabecera.Rows(0).Item("TipoDeDocumento") = "FC") OrElse (Venta.ValeEmitido AndAlso Venta.ACredito) OrElse (Venta.ACredito AndAlso dblImporteFACNP = 0 AndAlso Math.Abs(Venta.ImporteTotalVenta - Venta.ImporteACredito) > 0)) Then

                                        ' A change movement is written when the first-block
                                        ' condition, without its invoice clause, holds together
                                        ' with voucher change or one of the voucher and credit
                                        ' cases. It is always a credit H, normally with the
                                        ' anticipo concept.
                                        Dim dblImporteCambio As Double
                                        Dim strCodigoConceptoCambio As String
                                        Dim strNombreConcepto As String
                                        Dim strSQLCambio As String

                                        strCodigoConceptoCambio = CynoRex.TPV.Net.Parametros.Conceptos.Configuracion.strCodigoAnticipo
                                        strNombreConcepto = CynoRex.TPV.Net.Parametros.Conceptos.Configuracion.strDescripcionAnticipo
                                        ' Its amount depends on the case. With no change but an
                                        ' issued voucher on an invoice, it is the voucher amount
                                        ' made positive. With credit and dblImporteFACNP 0, it is
                                        ' the gap between total and credit, under NuestroCobro
                                        ' unless a voucher was issued. Otherwise it is the voucher
                                        ' change made positive. Example: total 100 and credit 60
                                        ' write 40.
                                        If (Venta.ImporteCambioVales = 0 AndAlso Venta.ValeEmitido = True AndAlso Venta.Cabecera.Rows(0).Item("TipoDeDocumento") = "FC") Then
                                            dblImporteCambio = Math.Abs(Venta.ImporteVales)
                                        ElseIf (Venta.ACredito AndAlso dblImporteFACNP = 0) Then
                                            dblImporteCambio = Math.Abs(Venta.ImporteTotalVenta - Venta.ImporteACredito)
                                            If Not Venta.ValeEmitido Then
                                                strCodigoConceptoCambio = CynoRex.TPV.Net.Parametros.Conceptos.Configuracion.strCodigoNuestroCobro
                                                strNombreConcepto = CynoRex.TPV.Net.Parametros.Conceptos.Configuracion.strDescripcionNuestroCobro
                                            End If
                                        Else
                                            dblImporteCambio = Math.Abs(Venta.ImporteCambioVales)
                                        End If
                                        strSQLCambio = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,"
                                        strSQLCambio &= " CodigoConcepto,DescripcionConcepto,GeneradoPorTpvNet,NumeroDeTienda)"
                                        strSQLCambio &= " VALUES ({0},CONVERT(Datetime,'{1}',103),'{2}',{3},{4},{5},'{6}','{7}','{8}',1,{9})"
                                        strSQLCambio = String.Format(strSQLCambio,
                                                               Venta.Cliente.Rows(0).Item("CodigoDeCliente"),
                                                               Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.ToString,
                                                                sSerieFactura,
                                                               Venta.Cabecera.Rows(0).Item("NumeroDeDocumento"),
                                                               Replace(CStr(dblImporteCambio), Aplicacion.sSeparadorDecimales, "."),
                                                               intTipoDocumento,
                                                               "H", strCodigoConceptoCambio, strNombreConcepto, Aplicacion.intNumeroDeTienda)

                                        ' The change movement's id and Justificante are written
                                        ' back in the same way as the anticipo's, so sIdMovimiento
                                        ' now points at it.
                                        If Not Aplicacion.blnSQLCompac Then
                                            strSQLCambio &= " ;SELECT scope_identity();"
                                            lngPosicion = VGSQL.ExecuteSQLScalar(strSQLCambio, True)

                                        Else
                                            VGSQL.ExecuteSQL(strSQLCambio, False, True)
                                            strSQLCambio = " SELECT @@IDENTITY"

                                            lngPosicion = VGSQL.ExecuteSQLScalar(strSQLCambio, True)

                                        End If
                                        sIdMovimiento = IIf(CynoRex.TPV.Net.Helpers.DAL.Rutinas.SoyCentral(), "C", Aplicacion.intNumeroDeTienda) & "-" & lngPosicion
                                        strSQLCambio = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                                        strSQLCambio = String.Format(strSQLCambio, sIdMovimiento, "MC" & Strings.Left(sSerieFactura & "000", 3) & Strings.Right(CStr(Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.Year), 2) & Strings.Right("00000000" & sIdMovimiento.Substring(InStr(sIdMovimiento, "-")), 8), lngPosicion)
                                        VGSQL.ExecuteSQL(strSQLCambio, False, True)
                                    End If

                                    ' The main movement built above runs when there is no voucher
                                    ' change, or when there is change together with credit or an
                                    ' invoice.
                                    If Venta.ImporteCambioVales = 0 OrElse (Venta.ImporteCambioVales > 0 And (Venta.ACredito Or Venta.Cabecera.Rows(0).Item("TipoDeDocumento") = "FC")) Then
                                        Dim strJustificante As String
                                        ' On the compact path the stored insert is executed first,
                                        ' and the string is then reused for the identity query.
                                        If Not Aplicacion.blnSQLCompac Then
                                            lngPosicion = VGSQL.ExecuteSQLScalar(strSQLMovimiento, True)
                                        Else
                                            VGSQL.ExecuteSQL(strSQLMovimiento, False, True)
                                            strSQLMovimiento = "SELECT @@IDENTITY"
                                            lngPosicion = VGSQL.ExecuteSQLScalar(strSQLMovimiento, True)
                                        End If
                                        sIdMovimiento = IIf(CynoRex.TPV.Net.Helpers.DAL.Rutinas.SoyCentral(), "C", Aplicacion.intNumeroDeTienda) & "-" & lngPosicion
                                        strJustificante = "MC" & Strings.Left(sSerieFactura & "000", 3) & Strings.Right(CStr(Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.Year), 2) & Strings.Right("00000000" & sIdMovimiento.Substring(InStr(sIdMovimiento, "-")), 8)
                                        ' A NuestraFactura movement gets a VE Justificante
                                        ' carrying the document number instead of the movement id.
                                        ' Series A and document 125 give VEA00, the year's last
                                        ' two digits, then 00000125.
                                        If strCodigoConcepto = CynoRex.TPV.Net.Parametros.Conceptos.Configuracion.strCodigoNuestraFactura Then
                                            strJustificante = "VE" & Strings.Left(sSerieFactura & "000", 3) & Strings.Right(CStr(Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.Year), 2) & Strings.Right("00000000" & Venta.Cabecera.Rows(0).Item("NumeroDeDocumento"), 8)
                                        End If
                                        strSQLMovimiento = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                                        strSQLMovimiento = String.Format(strSQLMovimiento, sIdMovimiento, strJustificante, lngPosicion)
                                        VGSQL.ExecuteSQL(strSQLMovimiento, False, True)
                                    End If
                                End If

                                ' With an issued voucher, each journal row of this payment that
                                ' has no customer movement yet is linked to the last
                                ' sIdMovimiento. The WHERE clause leaves rows that already have an
                                ' identifier untouched.
                                If Venta.ValeEmitido AndAlso sIdMovimiento.Length > 0 Then
                                    For intForm = 0 To colPosicionDiarioCaja.Count - 1
                                        sSQL = "UPDATE DiarioCaja SET IdMovimientoCliente='" & sIdMovimiento & "'"
                                        sSQL &= " WHERE Posicion=" & colPosicionDiarioCaja.Item(intForm) & " AND (IdMovimientoCliente IS NULL OR IdMovimientoCliente='')"
                                        VGSQL.ExecuteSQL(sSQL, False, True)
                                    Next
                                End If
                                If CynoRex.TPV.Net.Parametros.General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, "Grabados movimientos de cliente")

                                ' Actualizo el movimiento de la caja con la referencia de la factura
                                If (dblImporteFACNP <> 0 AndAlso Venta.ACredito) OrElse (Venta.ACredito AndAlso Venta.ValeEmitido) OrElse (Venta.Cabecera.Rows(0).Item("TipoDeDocumento") = "FC" AndAlso (dblImporteFACNP <> 0 OrElse Venta.ImporteCambioVales > 0)) Then
                                    ' With a positive debt, or an invoice without voucher change,
                                    ' and more than one journal row, one NuestroCobro credit
                                    ' movement is written per journal row. Rows paid on credit and
                                    ' returns to account are skipped.
                                    If (dblImporteFACNP > 0 OrElse (Venta.Cabecera.Rows(0).Item("TipoDeDocumento") = "FC" AndAlso Venta.ImporteCambioVales = 0)) AndAlso colPosicionDiarioCaja.Count > 1 Then
                                        Dim dttDiarioCajaCobro As DataTable
                                        Dim dblImporteCobro As Double
                                        Dim strSQLCobro As String
                                        ' Each journal row is re-read before its movement is
                                        ' inserted, so the DBNull test further down sees the row's
                                        ' state from before this loop.
                                        For intForm = 0 To colPosicionDiarioCaja.Count - 1
                                            dttDiarioCajaCobro = VGSQL.ExecuteSQL2DT("SELECT * FROM DiarioCaja WHERE Posicion=" & colPosicionDiarioCaja.Item(intForm), False, True)
                                            If dttDiarioCajaCobro.Rows(0).Item("FormaDePago") <> CynoRex.TPV.Net.Parametros.FormasDePago.Configuracion.strCodigoCredito AndAlso dttDiarioCajaCobro.Rows(0).Item("ConceptoId") <> CynoRex.TPV.Net.Parametros.Conceptos.Configuracion.strCodigoDevolucionACuenta Then
                                                ' A row marked P, a payment, counts negative: a
                                                ' payment row of 15 writes a movement of -15.
                                                If dttDiarioCajaCobro.Rows(0).Item("CobroOPago") = "P" Then
                                                    dblImporteCobro = dttDiarioCajaCobro.Rows(0).Item("Importe") * -1
                                                Else
                                                    dblImporteCobro = dttDiarioCajaCobro.Rows(0).Item("Importe")
                                                End If
                                                ' The series is chosen again for each row by the
                                                ' same order-invoice rule used above.
                                                If Venta.Cabecera.Rows(0).Item("TipoDeDocumentoOrigen") = "PC" AndAlso intTipoDocumento = TipoDocumento.TPVFactura Then
                                                    sSerieFactura = Venta.Cabecera.Rows(0).Item("SerieDocumento")
                                                Else
                                                    sSerieFactura = CynoRex.TPV.Net.Parametros.General.Configuracion.dttTienda.Rows(0).Item("SerieFacturas")
                                                End If
                                                strSQLCobro = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                                                strSQLCobro &= "DescripcionConcepto,GeneradoPorTpvNet,NumeroDeTienda)"
                                                strSQLCobro &= " VALUES ({0},CONVERT(Datetime,'{1}',103),'{2}',{3},{4},{5},'{6}','{7}','{8}',1,{9})"
                                                strSQLCobro = String.Format(strSQLCobro,
                                                                       Venta.Cliente.Rows(0).Item("CodigoDeCliente"),
                                                                       Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.ToString,
                                                                       sSerieFactura,
                                                                       Venta.Cabecera.Rows(0).Item("NumeroDeDocumento"),
                                                                       Replace(CStr(dblImporteCobro), Aplicacion.sSeparadorDecimales, "."),
                                                                       intTipoDocumento,
                                                                       "H", CynoRex.TPV.Net.Parametros.Conceptos.Configuracion.strCodigoNuestroCobro,
                                                                       CynoRex.TPV.Net.Parametros.Conceptos.Configuracion.strDescripcionNuestroCobro, Aplicacion.intNumeroDeTienda)
                                                If Not Aplicacion.blnSQLCompac Then
                                                    strSQLCobro &= " ;SELECT scope_identity();"
                                                    lngPosicion = VGSQL.ExecuteSQLScalar(strSQLCobro, True)
                                                Else
                                                    VGSQL.ExecuteSQL(strSQLCobro, False, True)
                                                    strSQLCobro = "SELECT @@IDENTITY"
                                                    lngPosicion = VGSQL.ExecuteSQLScalar(strSQLCobro, True)
                                                End If
                                                sIdMovimiento = IIf(CynoRex.TPV.Net.Helpers.DAL.Rutinas.SoyCentral(), "C", Aplicacion.intNumeroDeTienda) & "-" & lngPosicion.ToString
                                                strSQLCobro = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                                                strSQLCobro = String.Format(strSQLCobro, sIdMovimiento, "MC" & Strings.Left(sSerieFactura & "000", 3) & Strings.Right(CStr(Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.Year), 2) & Strings.Right("00000000" & sIdMovimiento.Substring(InStr(sIdMovimiento, "-")), 8), lngPosicion)
                                                VGSQL.ExecuteSQL(strSQLCobro, False, True)
                                                ' A journal row that had no identifier when it was
                                                ' read gets the id of its own movement.
                                                If sIdMovimiento.Length > 0 AndAlso dttDiarioCajaCobro.Rows(0).Item("IdMovimientoCliente") Is DBNull.Value Then
                                                    strSQLCobro = "UPDATE DiarioCaja SET IdMovimientoCliente='{0}' WHERE Posicion={1}"
                                                    strSQLCobro = String.Format(strSQLCobro, sIdMovimiento, colPosicionDiarioCaja.Item(intForm))
                                                    VGSQL.ExecuteSQL(strSQLCobro, False, True)
                                                End If
                                            End If
                                        Next
                                    ElseIf Venta.Cabecera.Rows(0).Item("TipoDeDocumento") = "FC" AndAlso CynoRex.TPV.Net.Parametros.Facturas.Configuracion.blnIgnorarCartera Then
                                        'sin cartera
                                    Else
                                        ' Clientes con nombre

                                        If Venta.Cabecera.Rows(0).Item("TipoDeDocumentoOrigen") = "PC" AndAlso intTipoDocumento = TipoDocumento.TPVFactura Then
                                            ' With a single journal row or no debt, one movement
                                            ' is written instead. When an invoice ignores the
                                            ' portfolio, the empty branch above writes nothing.
                                            sSerieFactura = Venta.Cabecera.Rows(0).Item("SerieDocumento")
                                        Else
                                            sSerieFactura = CynoRex.TPV.Net.Parametros.General.Configuracion.dttTienda.Rows(0).Item("SerieFacturas")
                                        End If
                                        ' The amount is total minus credit for an invoice or for
                                        ' an issued voucher with credit, and dblImporteFACNP
                                        ' otherwise. Example: an invoice total of 100 with credit
                                        ' 30 gives 70.
                                        Dim dblVentaImporteTotal As Double
                                        Dim strSQLVales As String
                                        ' Both figures are in the sale's own sign, so a return
                                        ' sale with a negative total writes a negative amount
                                        ' here.
                                        If Venta.Cabecera.Rows(0).Item("TipoDeDocumento") = "FC" OrElse (Venta.ValeEmitido AndAlso Venta.ACredito) Then
                                            dblVentaImporteTotal = Venta.ImporteTotalVenta - Venta.ImporteACredito
                                        Else
                                            dblVentaImporteTotal = dblImporteFACNP
                                        End If


                                        ' A positive debt makes this an H NuestroCobro movement.
                                        If dblImporteFACNP > 0 Then
                                            strTipoNebuNET = "H"
                                            strCodigoConcepto = CynoRex.TPV.Net.Parametros.Conceptos.Configuracion.strCodigoNuestroCobro
                                            strConcepto = CynoRex.TPV.Net.Parametros.Conceptos.Configuracion.strDescripcionNuestroCobro
                                        Else
                                            ' Without a positive debt, an invoice or credit with a
                                            ' voucher is still H NuestroCobro. Anything else is a
                                            ' return to account: H when the sale is on credit, D
                                            ' when it is not.
                                            If Venta.Cabecera.Rows(0).Item("TipoDeDocumento") = "FC" OrElse (Venta.ACredito AndAlso Venta.ValeEmitido) Then
                                                strTipoNebuNET = "H"
                                                strCodigoConcepto = CynoRex.TPV.Net.Parametros.Conceptos.Configuracion.strCodigoNuestroCobro
                                                strConcepto = CynoRex.TPV.Net.Parametros.Conceptos.Configuracion.strDescripcionNuestroCobro
                                            Else
                                                If Venta.ACredito Then
                                                    strTipoNebuNET = "H"
                                                Else
                                                    strTipoNebuNET = "D"
                                                End If
                                                strCodigoConcepto = CynoRex.TPV.Net.Parametros.Conceptos.Configuracion.strCodigoDevolucionACuenta
                                                strConcepto = CynoRex.TPV.Net.Parametros.Conceptos.Configuracion.strDescripcionDevolucionACuenta
                                            End If
                                        End If
                                        strSQLVales = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                                        strSQLVales &= " DescripcionConcepto,GeneradoPorTpvNet,NumeroDeTienda)"
                                        strSQLVales &= " VALUES ({0},CONVERT(Datetime,'{1}',103),'{2}',{3},{4},{5},'{6}','{7}','{8}',1,{9})"
                                        strSQLVales = String.Format(strSQLVales,
                                                               Venta.Cliente.Rows(0).Item("CodigoDeCliente"),
                                                               Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.ToString,
                                                                sSerieFactura,
                                                               Venta.Cabecera.Rows(0).Item("NumeroDeDocumento"),
                                                               Replace(CStr(dblVentaImporteTotal), Aplicacion.sSeparadorDecimales, "."),
                                                               intTipoDocumento,
                                                               strTipoNebuNET, strCodigoConcepto, strConcepto, Aplicacion.intNumeroDeTienda)
                                        If Not Aplicacion.blnSQLCompac Then
                                            strSQLVales &= " ;SELECT scope_identity();"
                                            lngPosicion = VGSQL.ExecuteSQLScalar(strSQLVales, True)
                                        Else
                                            VGSQL.ExecuteSQL(strSQLVales, False, True)
                                            strSQLVales = "SELECT @@IDENTITY"
                                            lngPosicion = VGSQL.ExecuteSQLScalar(strSQLVales, True)
                                        End If

                                        sIdMovimiento = IIf(CynoRex.TPV.Net.Helpers.DAL.Rutinas.SoyCentral(), "C", Aplicacion.intNumeroDeTienda) & "-" & lngPosicion.ToString
                                        strSQLVales = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                                        strSQLVales = String.Format(strSQLVales, sIdMovimiento, "MC" & Strings.Left(sSerieFactura & "000", 3) & Strings.Right(CStr(Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.Year), 2) & Strings.Right("00000000" & sIdMovimiento.Substring(InStr(sIdMovimiento, "-")), 8), lngPosicion)
                                        VGSQL.ExecuteSQL(strSQLVales, False, True)

                                    End If

                                    If CynoRex.TPV.Net.Parametros.General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, "Grabados movimientos de cliente 1")

                                    ' The new id is written into each journal row of this payment
                                    ' that still lacks one.
                                    If sIdMovimiento.Length > 0 Then
                                        For intForm = 0 To colPosicionDiarioCaja.Count - 1
                                            sSQL = "UPDATE DiarioCaja SET IdMovimientoCliente='{0}' WHERE Posicion={1} AND (IdMovimientoCliente IS NULL OR IdMovimientoCliente='')"
                                            sSQL = String.Format(sSQL, sIdMovimiento, colPosicionDiarioCaja.Item(intForm))
                                            VGSQL.ExecuteSQL(sSQL, False, True)
                                        Next
                                    End If
                                End If

                                ' Grabo el recibo de la factura
                                If dblImporteFACNP <> 0 Then
                                    ' Unless an invoice ignores the portfolio, a receipt in
                                    ' situation CO with EsACuenta 0 records dblImporteFACNP under
                                    ' the habitual payment form, dated with the operation date.
                                    If Venta.Cabecera.Rows(0).Item("TipoDeDocumento") = "FC" AndAlso CynoRex.TPV.Net.Parametros.Facturas.Configuracion.blnIgnorarCartera Then
                                        'sin cartera
                                    Else
                                        Dim strSerieDocumento As String
                                        Dim lngNumeroDeRecibo As Long
                                        Dim strSQLRecibo As String

                                        ' The receipt number is drawn only when the receipt is
                                        ' actually written, so ignored invoices use no number.
                                        lngNumeroDeRecibo = CynoRex.TPV.Net.Helpers.DAL.Rutinas.NuevoNumeroRecibo()


                                        If Venta.Cabecera.Rows(0).Item("TipoDeDocumentoOrigen") = "PC" AndAlso intTipoDocumento = TipoDocumento.TPVFactura Then
                                            strSerieDocumento = Venta.Cabecera.Rows(0).Item("SerieDocumento")
                                        Else
                                            strSerieDocumento = CynoRex.TPV.Net.Parametros.General.Configuracion.dttTienda.Rows(0).Item("SerieFacturas")
                                        End If



                                        strSQLRecibo = "INSERT INTO Recibos (NumeroRecibo,FechaExpedicion,NumeroDocumento,FechaDocumento,FechaVencimiento,Importe,CodigoDeCliente,FormaDePago,"
                                        strSQLRecibo &= " Contabilizado,TipoDocumento,Situacion,Divisa1,Divisa2,Importe1,Importe2,Serie,NumeroDeTienda,Justificante,AñoDocumentoOrigen,"
                                        strSQLRecibo &= " NumeroDocumentoOrigen,SerieDocumentoOrigen,Vendedor,EsACuenta)"
                                        ' The Justificante uses the current sIdMovimiento. If no
                                        ' id has been set in this run, InStr returns 0,
                                        ' Substring(0) is empty, and the tail is eight zeros.
                                        strSQLRecibo &= " VALUES ({0},CONVERT(Datetime,'{20}',103),{2},CONVERT(Datetime,'{3}',103),CONVERT(Datetime,'{4}',103),{5},{6},'{7}',0,{8},'CO','{9}','{10}',{11},{12},'{13}',{14},'{15}',{16},{17},'{18}',{19},0)"
                                        strSQLRecibo = String.Format(strSQLRecibo, lngNumeroDeRecibo, _
                                                               Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.ToString, _
                                                               Venta.Cabecera.Rows(0).Item("NumeroDeDocumento"), _
                                                               Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.ToString, _
                                                               Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.ToString, _
                                                               Replace(CStr(dblImporteFACNP), Aplicacion.sSeparadorDecimales, "."), _
                                                               Venta.Cliente.Rows(0).Item("CodigoDeCliente"), _
                                                               CynoRex.TPV.Net.Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual, _
                                                               intTipoDocumento, _
                                                               Aplicacion.strDivisa, Aplicacion.strDivisa1, _
                                                               Replace(CStr(dblImporteFACNP), Aplicacion.sSeparadorDecimales, "."), _
                                                               Replace(Math.Round(dblImporteFACNP * Aplicacion.dblFactorCambioDeDivisaADivisa1, CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")), Aplicacion.sSeparadorDecimales, "."), _
                                                               strSerieDocumento, Venta.Cabecera.Rows(0).Item("NumeroDeTienda"), _
                                                               "MC" & Strings.Left(strSerieDocumento & "000", 3) & Strings.Right(CStr(Year(Aplicacion.ObtenerFecha(False))), 2) & Strings.Right("00000000" & sIdMovimiento.Substring(InStr(sIdMovimiento, "-")), 8), _
                                                               Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.Year.ToString, _
                                                               Venta.Cabecera.Rows(0).Item("NumeroDeDocumento"), strSerieDocumento, Venta.Vendedor.Rows(0).Item("Vendedor"), _
                                                               Aplicacion.ObtenerFecha(False))

                                        VGSQL.ExecuteSQL(strSQLRecibo, False, True)
                                        If CynoRex.TPV.Net.Parametros.General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, "Grabar Recibo")
                                    End If
                                End If

                                ' Grabamos los recibos // VALE EMITIDO TRABAJA EN NEGATIVO menor de cero

                                If Venta.ValeEmitido Then
                                    ' An issued voucher produces an AN receipt with EsACuenta 1
                                    ' under the issued-voucher payment form, with the amount kept
                                    ' negative.
                                    Dim lngNumeroDeRecibo As Long
                                    Dim strSQLValeEmitido As String
                                    lngNumeroDeRecibo = CynoRex.TPV.Net.Helpers.DAL.Rutinas.NuevoNumeroRecibo()

                                    Dim dblValeImporteTotal As Double
                                    ' When ImporteVales is zero or positive, the amount is the
                                    ' voucher change negated; otherwise it is ImporteVales itself.
                                    ' Example: vouchers 0 with change 25 give -25, and vouchers
                                    ' -40 give -40.
                                    If Venta.ImporteVales >= 0 Then
                                        dblValeImporteTotal = -1 * Venta.ImporteCambioVales
                                    Else
                                        dblValeImporteTotal = Venta.ImporteVales
                                    End If
                                    strSQLValeEmitido = "INSERT INTO Recibos (NumeroRecibo,FechaExpedicion,NumeroDocumento,FechaDocumento,FechaVencimiento,Importe,CodigoDeCliente,FormaDePago,"
                                    strSQLValeEmitido &= " Contabilizado,TipoDocumento,Situacion,Divisa1,Divisa2,Importe1,Importe2,Serie,NumeroDeTienda,Justificante,AñoDocumentoOrigen,"
                                    strSQLValeEmitido &= " NumeroDocumentoOrigen,SerieDocumentoOrigen,Vendedor,EsACuenta)"
                                    strSQLValeEmitido &= " VALUES ({0},CONVERT(Datetime,'{20}',103),{2},CONVERT(Datetime,'{3}',103),CONVERT(Datetime,'{4}',103),{5},{6},'{7}',0,{8},'AN','{9}','{10}',{11},{12},'{13}',{14},'{15}',{16},{17},'{18}',{19},1)"
                                    strSQLValeEmitido = String.Format(strSQLValeEmitido, lngNumeroDeRecibo, _
                                                           Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.ToString, _
                                                           Venta.Cabecera.Rows(0).Item("NumeroDeDocumento"), _
                                                           Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.ToString, _
                                                           Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.ToString, _
                                                           Replace(CStr(dblValeImporteTotal), Aplicacion.sSeparadorDecimales, "."), _
                                                           Venta.Cliente.Rows(0).Item("CodigoDeCliente"), _
                                                           CynoRex.TPV.Net.Parametros.FormasDePago.Configuracion.strCodigoValeEmitido, _
                                                           intTipoDocumento, _
                                                           Aplicacion.strDivisa, Aplicacion.strDivisa1, _
                                                           Replace(dblValeImporteTotal, Aplicacion.sSeparadorDecimales, "."), _
                                                           Replace(Math.Round(dblValeImporteTotal * Aplicacion.dblFactorCambioDeDivisaADivisa1, CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")), Aplicacion.sSeparadorDecimales, "."), _
                                                           CynoRex.TPV.Net.Parametros.General.Configuracion.dttTienda.Rows(0).Item("SerieFacturas"), Venta.Cabecera.Rows(0).Item("NumeroDeTienda"), _
                                                           "MC" & Strings.Left(CynoRex.TPV.Net.Parametros.General.Configuracion.dttTienda.Rows(0).Item("SerieFacturas") & "000", 3) & Strings.Right(CStr(Year(Aplicacion.ObtenerFecha(False))), 2) & Strings.Right("00000000" & sIdMovimiento.Substring(InStr(sIdMovimiento, "-")), 8), _
                                                           Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.Year.ToString, _
                                                           Venta.Cabecera.Rows(0).Item("NumeroDeDocumento"), CynoRex.TPV.Net.Parametros.General.Configuracion.dttTienda.Rows(0).Item("SerieFacturas"), Venta.Vendedor.Rows(0).Item("Vendedor"), _
                                                           Aplicacion.ObtenerFecha(False))
                                    VGSQL.ExecuteSQL(strSQLValeEmitido, False, True)
                                    ' The receipt just written is read back by its number and
                                    ' named ValeAImprimir, then printed after commit.
                                    dttVales = VGSQL.ExecuteSQL2DT("SELECT * FROM Recibos WHERE NumeroRecibo=" & lngNumeroDeRecibo, False, True)
                                    dttVales.TableName = "ValeAImprimir"
                                End If
                                If Venta.ACredito Then

                                    Dim blnGenerarRecibo As Boolean = True
                                    ' For credit, a negative ImporteACredito first looks for a
                                    ' pending PC receipt of this customer for the same absolute
                                    ' amount, with the credit payment form and this document type.
                                    If Venta.ImporteACredito < 0 Then
                                        'cancelar un recibo pendiente de estado PC
                                        Dim dttRecibo As DataTable
                                        Dim strSQLACTU As String
                                        strSQLACTU = "SELECT NumeroRecibo FROM Recibos "
                                        strSQLACTU &= " WHERE CodigoDeCliente={0} AND Importe={1} AND FormaDePago='{2}' AND Situacion='PC' AND TipoDocumento={3}"
                                        strSQLACTU = String.Format(strSQLACTU, Venta.Cliente.Rows(0).Item("CodigoDeCliente"), _
                                                                                      Replace(Math.Abs(Venta.ImporteACredito), Aplicacion.sSeparadorDecimales, "."), _
                                                                                      CynoRex.TPV.Net.Parametros.FormasDePago.Configuracion.strCodigoCredito, _
                                                                                      intTipoDocumento)
                                        ' The first receipt found is set to CA and no new receipt
                                        ' is written. Example: credit -40 finds a pending receipt
                                        ' of 40 and cancels it.
                                        dttRecibo = VGSQL.ExecuteSQL2DT(strSQLACTU, False, True)
                                        If Not dttRecibo Is Nothing AndAlso dttRecibo.Rows.Count > 0 Then
                                            VGSQL.ExecuteSQL("UPDATE Recibos SET Situacion='CA' WHERE NumeroRecibo=" & dttRecibo.Rows(0).Item(0), False, True)
                                            blnGenerarRecibo = False
                                        End If
                                    End If
                                    ' Otherwise a PC receipt for ImporteACredito is written under
                                    ' the credit payment form with EsACuenta 0, using the same
                                    ' series rule as the movements.
                                    If blnGenerarRecibo Then
                                        Dim lngNumeroDeRecibo As Long
                                        Dim strSQLCredito As String

                                        lngNumeroDeRecibo = CynoRex.TPV.Net.Helpers.DAL.Rutinas.NuevoNumeroRecibo()
                                        If Venta.Cabecera.Rows(0).Item("TipoDeDocumentoOrigen") = "PC" AndAlso intTipoDocumento = TipoDocumento.TPVFactura Then
                                            sSerieFactura = Venta.Cabecera.Rows(0).Item("SerieDocumento")
                                        Else
                                            sSerieFactura = CynoRex.TPV.Net.Parametros.General.Configuracion.dttTienda.Rows(0).Item("SerieFacturas")
                                        End If




                                        strSQLCredito = "INSERT INTO Recibos (NumeroRecibo,FechaExpedicion,NumeroDocumento,FechaDocumento,FechaVencimiento,Importe,CodigoDeCliente,FormaDePago,"
                                        strSQLCredito &= " Contabilizado,TipoDocumento,Situacion,Divisa1,Divisa2,Importe1,Importe2,Serie,NumeroDeTienda,Justificante,AñoDocumentoOrigen,"
                                        strSQLCredito &= " NumeroDocumentoOrigen,SerieDocumentoOrigen,Vendedor,EsACuenta)"
                                        strSQLCredito &= " VALUES ({0},CONVERT(Datetime,'{20}',103),{2},CONVERT(Datetime,'{3}',103),CONVERT(Datetime,'{4}',103),{5},{6},'{7}',0,{8},'PC','{9}','{10}',{11},{12},'{13}',{14},'{15}',{16},{17},'{18}',{19},0)"
                                        strSQLCredito = String.Format(strSQLCredito, lngNumeroDeRecibo, _
                                                               Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.ToString, _
                                                               Venta.Cabecera.Rows(0).Item("NumeroDeDocumento"), _
                                                               Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.ToString, _
                                                               Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.ToString, _
                                                               Replace(Venta.ImporteACredito, Aplicacion.sSeparadorDecimales, "."), _
                                                               Venta.Cliente.Rows(0).Item("CodigoDeCliente"), _
                                                               CynoRex.TPV.Net.Parametros.FormasDePago.Configuracion.strCodigoCredito, _
                                                               intTipoDocumento, _
                                                               Aplicacion.strDivisa, Aplicacion.strDivisa1, _
                                                               Replace(Venta.ImporteACredito, Aplicacion.sSeparadorDecimales, "."), _
                                                               Replace(Math.Round(Venta.ImporteACredito * Aplicacion.dblFactorCambioDeDivisaADivisa1, CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")), Aplicacion.sSeparadorDecimales, "."), _
                                                               sSerieFactura, Venta.Cabecera.Rows(0).Item("NumeroDeTienda"), _
                                                               "MC" & Strings.Left(sSerieFactura & "000", 3) & Strings.Right(CStr(Year(Aplicacion.ObtenerFecha(False))), 2) & Strings.Right("00000000" & sIdMovimiento.Substring(InStr(sIdMovimiento, "-")), 8), _
                                                               Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.Year, _
                                                               Venta.Cabecera.Rows(0).Item("NumeroDeDocumento"), _
                                                               sSerieFactura, Venta.Vendedor.Rows(0).Item("Vendedor"), _
                                                               Aplicacion.ObtenerFecha(False))
                                        VGSQL.ExecuteSQL(strSQLCredito, False, True)
                                    End If
                                End If

                                ' Factura recibida?
                                If Venta.ValeRecibido Then
                                    ' Cancelamos los recibos a cancelar
                                    If frmCobro.RecibosACancelar.Count > 0 Then
                                        ' A received voucher with receipts picked in the dialog
                                        ' cancels those receipts through CancelarRecibos. A
                                        ' non-empty result text rolls back, is reported, and is
                                        ' logged as Error3.
                                        sVales = CancelarRecibos(frmCobro.RecibosACancelar)
                                        If sVales <> "" Then
                                            Me.Cursor = Cursors.Default
                                            If Aplicacion.blnSQLCompac Then
                                                Aplicacion.TransactionCobrarCOMPACT.Rollback()
                                            Else
                                                Aplicacion.TransactionCobrarSQL.Rollback()
                                            End If
                                            blnContinuar = False
                                            Aplicacion.ErrorHandler(sVales, Aplicacion.SeveridadError.Informacion)
                                            Aplicacion.PasarelaDePago(True, Constantes.TipoMovimientoDeFondos.Otros)
                                            CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now() & "   Error3")
                                            Return blnContinuar
                                        End If
                                    Else
                                        ' Buscamos vales de ese cliente y los vamos aplicando hasta cancelar la deuda
                                        Dim dblImporteVale As Double
                                        ' Without picked receipts, the open voucher receipts
                                        ' loaded earlier are applied oldest first, until the
                                        ' vouchers taken are used up.
                                        Dim dttNumeroVale As DataTable
                                        Dim colVales As New ArrayList
                                        dblImporteVale = Venta.ImporteVales
                                        ' dblImporteVale starts at the vouchers taken, and each
                                        ' receipt amount, which is negative for issued vouchers,
                                        ' is added to it.
                                        For intForm = 0 To dttRecibosCuenta.Rows.Count - 1

                                            ' The test runs before each fetch, so zero or negative
                                            ' vouchers apply no receipts. Example: 50 taken with
                                            ' receipts of -30 and -40 gives 20 after the first and
                                            ' -20 after the second, and then the loop stops.
                                            If Not dblImporteVale > 0 Then Exit For

                                            ' Each receipt is re-read locally, or through
                                            ' Aplicacion.WS.CargarRecibo when the online treasury
                                            ' option is on. An empty online answer rolls back and
                                            ' logs Error4.
                                            If Not CBool(Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineClienteTesoreria")) Then
                                                dttNumeroVale = VGSQL.ExecuteSQL2DT("SELECT * FROM Recibos WHERE NumeroRecibo=" & dttRecibosCuenta.Rows(intForm).Item("NumeroRecibo"), False, True)
                                            Else
                                                dttNumeroVale = Aplicacion.WS.CargarRecibo(Aplicacion.iOfficeClienteID, dttRecibosCuenta.Rows(intForm).Item("NumeroRecibo")).Tables(0).Copy
                                                If dttNumeroVale Is Nothing OrElse dttNumeroVale.Rows.Count = 0 Then
                                                    Me.Cursor = Cursors.Default
                                                    If Aplicacion.blnSQLCompac Then
                                                        Aplicacion.TransactionCobrarCOMPACT.Rollback()
                                                    Else
                                                        Aplicacion.TransactionCobrarSQL.Rollback()
                                                    End If
                                                    blnContinuar = False
                                                    Aplicacion.PasarelaDePago(True, Constantes.TipoMovimientoDeFondos.Otros)
                                                    CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now() & "   Error4")
                                                    Return blnContinuar
                                                End If
                                            End If
                                            ' The receipt's number is queued for cancellation, and
                                            ' its amount reduces the remaining voucher value.
                                            colVales.Add(dttNumeroVale.Rows(0).Item("NumeroRecibo"))
                                            dblImporteVale = dblImporteVale + dttNumeroVale.Rows(0).Item("Importe")
                                        Next
                                        ' The queued receipts are first cancelled as anticipos and
                                        ' then as receipts. An error text from either call rolls
                                        ' back.
                                        If colVales.Count > 0 Then
                                            sVales = CancelarAnticipos(colVales, sIdMovimiento, Nothing)
                                            If sVales <> "" Then
                                                Me.Cursor = Cursors.Default
                                                If Aplicacion.blnSQLCompac Then
                                                    Aplicacion.TransactionCobrarCOMPACT.Rollback()
                                                Else
                                                    Aplicacion.TransactionCobrarSQL.Rollback()
                                                End If
                                                blnContinuar = False
                                                Aplicacion.ErrorHandler(sVales, Aplicacion.SeveridadError.Informacion)
                                                Aplicacion.PasarelaDePago(True, Constantes.TipoMovimientoDeFondos.Otros)
                                                CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now() & "   Error5")
                                                Return blnContinuar
                                            End If
                                            sVales = CancelarRecibos(colVales)
                                            If sVales <> "" Then
                                                Me.Cursor = Cursors.Default
                                                If Aplicacion.blnSQLCompac Then
                                                    Aplicacion.TransactionCobrarCOMPACT.Rollback()
                                                Else
                                                    Aplicacion.TransactionCobrarSQL.Rollback()
                                                End If
                                                blnContinuar = False
                                                Aplicacion.ErrorHandler(sVales, Aplicacion.SeveridadError.Informacion)
                                                Aplicacion.PasarelaDePago(True, Constantes.TipoMovimientoDeFondos.Otros)
                                                CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now() & "   Error6")
                                                Return blnContinuar
                                            End If
                                        End If
                                        ' A non-zero leftover becomes a new received-voucher
                                        ' receipt.
                                        If dblImporteVale <> 0 Then
                                            Dim lngNumeroDeRecibo As Long
                                            Dim strSQLValeRecibido As String

                                            lngNumeroDeRecibo = CynoRex.TPV.Net.Helpers.DAL.Rutinas.NuevoNumeroRecibo()
                                            strSQLValeRecibido = "INSERT INTO Recibos (NumeroRecibo,FechaExpedicion,NumeroDocumento,FechaDocumento,FechaVencimiento,Importe,CodigoDeCliente,FormaDePago,"
                                            strSQLValeRecibido &= " Contabilizado,TipoDocumento,Situacion,Divisa1,Divisa2,Importe1,Importe2,Serie,NumeroDeTienda,Justificante,AñoDocumentoOrigen,"
                                            strSQLValeRecibido &= " NumeroDocumentoOrigen,SerieDocumentoOrigen,Vendedor,EsACuenta)"
                                            ' Situacion is AN for a negative leftover and PC for a
                                            ' positive one. In the example above, -20 is written
                                            ' as an AN receipt of -20.
                                            strSQLValeRecibido &= " VALUES ({0},CONVERT(Datetime,'{21}',103),{2},CONVERT(Datetime,'{3}',103),CONVERT(Datetime,'{4}',103),{5},{6},'{7}',0,{8},'{9}','{10}','{11}',{12},{13},'{14}',{15},'{16}',{17},{18},'{19}',{20},1)"
                                            strSQLValeRecibido = String.Format(strSQLValeRecibido, lngNumeroDeRecibo, _
                                                                   Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.ToString, _
                                                                   Venta.Cabecera.Rows(0).Item("NumeroDeDocumento"), _
                                                                   Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.ToString, _
                                                                   Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.ToString, _
                                                                  Replace(CStr(dblImporteVale), Aplicacion.sSeparadorDecimales, "."), _
                                                                   Venta.Cliente.Rows(0).Item("CodigoDeCliente"), _
                                                                   CynoRex.TPV.Net.Parametros.FormasDePago.Configuracion.strCodigoValeRecibido, _
                                                                   intTipoDocumento, _
                                                                   IIf(dblImporteVale < 0, "AN", "PC"), Aplicacion.strDivisa, Aplicacion.strDivisa1, _
                                                                    Replace(dblImporteVale, Aplicacion.sSeparadorDecimales, "."), _
                                                                   Replace(Math.Round(dblImporteVale * Aplicacion.dblFactorCambioDeDivisaADivisa1, CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")), Aplicacion.sSeparadorDecimales, "."), _
                                                                   CynoRex.TPV.Net.Parametros.General.Configuracion.dttTienda.Rows(0).Item("SerieFacturas"), Venta.Cabecera.Rows(0).Item("NumeroDeTienda"), _
                                                                   "MC" & Strings.Left(CynoRex.TPV.Net.Parametros.General.Configuracion.dttTienda.Rows(0).Item("SerieFacturas") & "000", 3) & Strings.Right(CStr(Year(Aplicacion.ObtenerFecha(False))), 2) & Strings.Right("00000000" & sIdMovimiento.Substring(InStr(sIdMovimiento, "-")), 8), _
                                                                   Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.Year, _
                                                                   Venta.Cabecera.Rows(0).Item("NumeroDeDocumento"), CynoRex.TPV.Net.Parametros.General.Configuracion.dttTienda.Rows(0).Item("SerieFacturas"), Venta.Vendedor.Rows(0).Item("Vendedor"), _
                                                                   Aplicacion.ObtenerFecha(False))
                                            VGSQL.ExecuteSQL(strSQLValeRecibido, False, True)

                                            ' A negative leftover gets an H anticipo movement; a
                                            ' positive one gets a D return-of-anticipo movement.
                                            If dblImporteVale < 0 Then
                                                strTipoNebuNET = "H"
                                                strCodigoConcepto = CynoRex.TPV.Net.Parametros.Conceptos.Configuracion.strCodigoAnticipo
                                                strConcepto = CynoRex.TPV.Net.Parametros.Conceptos.Configuracion.strDescripcionAnticipo
                                            Else
                                                strTipoNebuNET = "D"
                                                strCodigoConcepto = CynoRex.TPV.Net.Parametros.Conceptos.Configuracion.strCodigoDevolucionAnticipo
                                                strConcepto = CynoRex.TPV.Net.Parametros.Conceptos.Configuracion.strDescripcionDevolucionAnticipo
                                            End If


                                            strSQLValeRecibido = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                                            strSQLValeRecibido &= " DescripcionConcepto,GeneradoPorTpvNet,NumeroDeTienda)"
                                            strSQLValeRecibido &= " VALUES ({0},CONVERT(Datetime,'{1}',103),'{2}',{3},{4},{5},'{6}','{7}','{8}',1,{9})"
                                            strSQLValeRecibido = String.Format(strSQLValeRecibido, Venta.Cliente.Rows(0).Item("CodigoDeCliente"), _
                                                                   Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.ToString, _
                                                                    CynoRex.TPV.Net.Parametros.General.Configuracion.dttTienda.Rows(0).Item("SerieFacturas"), _
                                                                   Venta.Cabecera.Rows(0).Item("NumeroDeDocumento"), _
                                                                   Replace(CStr(dblImporteVale), Aplicacion.sSeparadorDecimales, "."), intTipoDocumento, _
                                                                   strTipoNebuNET, strCodigoConcepto, strConcepto, Aplicacion.intNumeroDeTienda)
                                            If Not Aplicacion.blnSQLCompac Then
                                                strSQLValeRecibido &= " ;SELECT scope_identity();"
                                                lngPosicion = VGSQL.ExecuteSQLScalar(strSQLValeRecibido, True)
                                            Else
                                                VGSQL.ExecuteSQL(strSQLValeRecibido, False, True)
                                                strSQLValeRecibido = "SELECT @@IDENTITY"
                                                lngPosicion = VGSQL.ExecuteSQLScalar(strSQLValeRecibido, True)
                                            End If

                                            ' The id of this movement is stored and written back
                                            ' as in the other inserts.
                                            sIdMovimiento = IIf(CynoRex.TPV.Net.Helpers.DAL.Rutinas.SoyCentral(), "C", Aplicacion.intNumeroDeTienda) & "-" & lngPosicion.ToString
                                            strSQLValeRecibido = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                                            strSQLValeRecibido = String.Format(strSQLValeRecibido, sIdMovimiento, "MC" & Strings.Left(CynoRex.TPV.Net.Parametros.General.Configuracion.dttTienda.Rows(0).Item("SerieFacturas") & "000", 3) & Strings.Right(CStr(Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.Year), 2) & Strings.Right("00000000" & sIdMovimiento.Substring(InStr(sIdMovimiento, "-")), 8), lngPosicion)
                                            VGSQL.ExecuteSQL(strSQLValeRecibido, False, True)

                                        End If
                                    End If

                                End If
                            End If
                        End If

                        ' Grabamos las tarjetas regalo
                        Dim dttReciboTarjeta As DataTable
                        Dim strSQLTarjeta As String
                        Dim lngIdMovimiento As Long
                        Dim intTipoDocumentoTarjeta As Integer
                        Dim lngNumeroReciboTarjeta As Long
                        ' Gift-card rows are handled for every customer, after the account block.
                        ' A negative amount redeems a card: its AN receipt is found by the card
                        ' number in Observaciones, with quotes doubled.
                        For intForm = 0 To dttTarjetaRegalo.Rows.Count - 1
                            If dttTarjetaRegalo.Rows(intForm).Item("Importe") < 0 Then
                                strSQLTarjeta = "SELECT * FROM Recibos WHERE Observaciones = '" & Replace(CStr(dttTarjetaRegalo.Rows(intForm).Item("Tarjeta")), "'", "''") & "' AND Situacion='AN'"
                                dttReciboTarjeta = VGSQL.ExecuteSQL2DT(strSQLTarjeta, False, True)
                                ' If no AN receipt matches the card, nothing is written for that
                                ' line.
                                If Not dttReciboTarjeta Is Nothing AndAlso dttReciboTarjeta.Rows.Count > 0 Then
                                    ' The matched receipt is set to CO. An H NuestroCobro movement
                                    ' for the receipt's amount negated is written for the
                                    ' receipt's customer. Its description adds the receipt's
                                    ' series-number and the last two digits of its document year.
                                    strSQLTarjeta = "UPDATE Recibos SET Situacion='CO' WHERE NumeroRecibo=" & dttReciboTarjeta.Rows(0).Item("NumeroRecibo")
                                    VGSQL.ExecuteSQL(strSQLTarjeta, False, True)
                                    strSQLTarjeta = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                                    strSQLTarjeta &= "DescripcionConcepto,GeneradoPorTpvNet,NumeroDeTienda)"
                                    strSQLTarjeta &= " VALUES ({0},CONVERT(Datetime,'{1}',103),'{2}',{3},{4},{5},'{6}','{7}','{8}',1,{9})"
                                    strSQLTarjeta = String.Format(strSQLTarjeta, dttReciboTarjeta.Rows(0).Item("CodigoDeCliente"), _
                                                         Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.ToString, _
                                                          CynoRex.TPV.Net.Parametros.General.Configuracion.dttTienda.Rows(0).Item("SerieFacturas"), _
                                                         Venta.Cabecera.Rows(0).Item("NumeroDeDocumento"), _
                                                            Replace(dttReciboTarjeta.Rows(0).Item("Importe") * -1, Aplicacion.sSeparadorDecimales, "."), _
                                                            dttReciboTarjeta.Rows(0).Item("TipoDocumento"), _
                                                            "H", CynoRex.TPV.Net.Parametros.Conceptos.Configuracion.strCodigoNuestroCobro, _
                                                            CynoRex.TPV.Net.Parametros.Conceptos.Configuracion.strDescripcionNuestroCobro & " " & dttReciboTarjeta.Rows(0).Item("Serie") & "-" & dttReciboTarjeta.Rows(0).Item("NumeroDocumento") & "/" & Microsoft.VisualBasic.Right(dttReciboTarjeta.Rows(0).Item("FechaDocumento").Year.ToString, 2), _
                                                            Aplicacion.intNumeroDeTienda)
                                    If Not Aplicacion.blnSQLCompac Then
                                        strSQLTarjeta &= " ;SELECT scope_identity();"
                                        lngIdMovimiento = VGSQL.ExecuteSQLScalar(strSQLTarjeta, True)
                                    Else
                                        VGSQL.ExecuteSQL(strSQLTarjeta, False, True)
                                        strSQLTarjeta = "SELECT @@IDENTITY"
                                        lngIdMovimiento = VGSQL.ExecuteSQLScalar(strSQLTarjeta, True)
                                    End If
                                    sIdMovimiento = IIf(CynoRex.TPV.Net.Helpers.DAL.Rutinas.SoyCentral(), "C", Aplicacion.intNumeroDeTienda) & "-" & lngIdMovimiento.ToString
                                    strSQLTarjeta = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                                    strSQLTarjeta = String.Format(strSQLTarjeta, sIdMovimiento, "MC" & Strings.Left(CynoRex.TPV.Net.Parametros.General.Configuracion.dttTienda.Rows(0).Item("SerieFacturas") & "000", 3) & Strings.Right(CStr(Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.Year), 2) & Strings.Right("00000000" & sIdMovimiento.Substring(InStr(sIdMovimiento, "-")), 8), lngIdMovimiento)
                                    VGSQL.ExecuteSQL(strSQLTarjeta, False, True)
                                End If
                            Else
                                ' Zero or a positive amount sells a card. A new AN receipt with
                                ' EsACuenta 0 keeps the card number in Observaciones, and an H
                                ' anticipo movement records the amount for the row's customer.
                                lngNumeroReciboTarjeta = CynoRex.TPV.Net.Helpers.DAL.Rutinas.NuevoNumeroRecibo()
                                ' The receipt's type follows the sale's TipoDeDocumento:
                                ' TPVFactura for FC and TPVTicket otherwise.
                                If Venta.Cabecera.Rows(0).Item("TipoDeDocumento") = "FC" Then
                                    intTipoDocumentoTarjeta = TipoDocumento.TPVFactura
                                Else
                                    intTipoDocumentoTarjeta = TipoDocumento.TPVTicket
                                End If
                                strSQLTarjeta = "INSERT INTO Recibos (NumeroRecibo,FechaExpedicion,NumeroDocumento,FechaDocumento,FechaVencimiento,Importe,CodigoDeCliente,FormaDePago,"
                                strSQLTarjeta &= " Contabilizado,TipoDocumento,Situacion,Divisa1,Divisa2,Importe1,Importe2,Serie,NumeroDeTienda,Justificante,AñoDocumentoOrigen,"
                                strSQLTarjeta &= " NumeroDocumentoOrigen,SerieDocumentoOrigen,Vendedor,EsACuenta,Observaciones)"
                                strSQLTarjeta &= " VALUES ({0},CONVERT(Datetime,'{22}',103),{2},CONVERT(Datetime,'{3}',103),CONVERT(Datetime,'{4}',103),{5},{6},'{7}',0,{8},'{9}','{10}','{11}',{12},{13},'{14}',{15},'{16}',{17},{18},'{19}',{20},0,'{21}')"
                                strSQLTarjeta = String.Format(strSQLTarjeta, lngNumeroReciboTarjeta, _
                                                       Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.ToString, _
                                                       Venta.Cabecera.Rows(0).Item("NumeroDeDocumento"), _
                                                       Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.ToString, _
                                                       Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.ToString, _
                                                       Replace(CStr(dttTarjetaRegalo.Rows(intForm).Item("Importe")), Aplicacion.sSeparadorDecimales, "."), _
                                                       Venta.Cliente.Rows(0).Item("CodigoDeCliente"), _
                                                       CynoRex.TPV.Net.Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual, _
                                                       intTipoDocumentoTarjeta, _
                                                       "AN", Aplicacion.strDivisa, Aplicacion.strDivisa1, _
                                                       Replace(CStr(dttTarjetaRegalo.Rows(intForm).Item("Importe")), Aplicacion.sSeparadorDecimales, "."), _
                                                       Replace(Math.Round(dttTarjetaRegalo.Rows(intForm).Item("Importe") * Aplicacion.dblFactorCambioDeDivisaADivisa1, CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")), Aplicacion.sSeparadorDecimales, "."), _
                                                       CynoRex.TPV.Net.Parametros.General.Configuracion.dttTienda.Rows(0).Item("SerieFacturas"), Venta.Cabecera.Rows(0).Item("NumeroDeTienda"), _
                                                       "MC" & Strings.Left(CynoRex.TPV.Net.Parametros.General.Configuracion.dttTienda.Rows(0).Item("SerieFacturas") & "000", 3) & Strings.Right(CStr(Year(Aplicacion.ObtenerFecha(False))), 2) & Strings.Right("00000000" & sIdMovimiento.Substring(InStr(sIdMovimiento, "-")), 8), _
                                                       Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.Year, _
                                                       Venta.Cabecera.Rows(0).Item("NumeroDeDocumento"), CynoRex.TPV.Net.Parametros.General.Configuracion.dttTienda.Rows(0).Item("SerieFacturas"), Venta.Vendedor.Rows(0).Item("Vendedor"), _
                                                       Replace(CStr(dttTarjetaRegalo.Rows(intForm).Item("Tarjeta")), "'", "''"), _
                                                       Aplicacion.ObtenerFecha(False))
                                VGSQL.ExecuteSQL(strSQLTarjeta, False, True)
                                strSQLTarjeta = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                                strSQLTarjeta &= " DescripcionConcepto,GeneradoPorTpvNet,NumeroDeTienda)"
                                strSQLTarjeta &= " VALUES ({0},CONVERT(Datetime,'{1}',103),'{2}',{3},{4},{5},'{6}','{7}','{8}',1,{9})"
                                strSQLTarjeta = String.Format(strSQLTarjeta, dttTarjetaRegalo.Rows(intForm).Item("CodigoDeCliente"), _
                                                       Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.ToString, _
                                                       CynoRex.TPV.Net.Parametros.General.Configuracion.dttTienda.Rows(0).Item("SerieFacturas"), _
                                                       dttTarjetaRegalo.Rows(intForm).Item("NumeroDocumento"), _
                                                       Replace(CStr(dttTarjetaRegalo.Rows(intForm).Item("Importe")), Aplicacion.sSeparadorDecimales, "."), _
                                                       intTipoDocumentoTarjeta, _
                                                       "H", CynoRex.TPV.Net.Parametros.Conceptos.Configuracion.strCodigoAnticipo, _
                                                       CynoRex.TPV.Net.Parametros.Conceptos.Configuracion.strDescripcionAnticipo, Aplicacion.intNumeroDeTienda)
                                If Not Aplicacion.blnSQLCompac Then
                                    strSQLTarjeta &= " ;SELECT scope_identity();"
                                    lngIdMovimiento = VGSQL.ExecuteSQLScalar(strSQLTarjeta, True)
                                Else
                                    VGSQL.ExecuteSQL(strSQLTarjeta, False, True)
                                    strSQLTarjeta = "SELECT @@IDENTITY"
                                    lngIdMovimiento = VGSQL.ExecuteSQLScalar(strSQLTarjeta, True)
                                End If
                                sIdMovimiento = IIf(CynoRex.TPV.Net.Helpers.DAL.Rutinas.SoyCentral(), "C", Aplicacion.intNumeroDeTienda) & "-" & lngIdMovimiento.ToString
                                strSQLTarjeta = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                                strSQLTarjeta = String.Format(strSQLTarjeta, sIdMovimiento, "MC" & Strings.Left(CynoRex.TPV.Net.Parametros.General.Configuracion.dttTienda.Rows(0).Item("SerieFacturas") & "000", 3) & Strings.Right(CStr(Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.Year), 2) & Strings.Right("00000000" & sIdMovimiento.Substring(InStr(sIdMovimiento, "-")), 8), lngIdMovimiento)
                                VGSQL.ExecuteSQL(strSQLTarjeta, False, True)
                            End If
                        Next


                        ' For an order origin the order identifiers are set as in the online
                        ' branch; the post-commit block reads them to fetch and update the order.
                        If Venta.Cabecera.Rows(0).Item("TipoDeDocumentoOrigen") = "PC" Then
                            If Not Venta.CabeceraPed Is Nothing Then
                                strSeriePedido = Venta.CabeceraPed.Rows(0).Item("Serie")
                                lngNumeroPedido = Venta.CabeceraPed.Rows(0).Item("Numero")
                                intAñoPedido = Venta.CabeceraPed.Rows(0).Item("Año")
                            Else
                                strSeriePedido = Venta.Cabecera.Rows(0).Item("SerieDocumento")
                                lngNumeroPedido = Venta.Cabecera.Rows(0).Item("NumeroDeDocumento")
                                intAñoPedido = Venta.Cabecera.Rows(0).Item("FechaOperacion").Year
                            End If
                        End If


                        ' Informo que ahora se va a ejecutar la actualzación del historico de movimientos
                        StbDatosVenta.Caption = Aplicacion.CadenaTraducida(strForm, "msg_ActualizandoHistoricoMovimientos", False)
                        ' Stock movements come first, then statistics, then extra article
                        ' information when strCampoInformacionAdicionalArticulo is set, then
                        ' points for named loyalty customers. Each failure rolls back.
                        If CynoRex.TPV.Net.Parametros.General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, "Actualizar Movimientos")
                        colMovimientos = ActualizaMovimientosAlmacen(blnError)
                        If blnError Then
                            blnContinuar = False
                            Me.Cursor = Cursors.Default
                            If Aplicacion.blnSQLCompac Then
                                Aplicacion.TransactionCobrarCOMPACT.Rollback()
                            Else
                                Aplicacion.TransactionCobrarSQL.Rollback()
                            End If
                            Aplicacion.PasarelaDePago(True, Constantes.TipoMovimientoDeFondos.Otros)
                            Return blnContinuar
                        Else
                            If CynoRex.TPV.Net.Parametros.General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now() & "   " & "Ticket " & Venta.Cabecera.Rows(0).Item("NumeroDeDocumento") & "       Grabados Mov. Almacen")
                        End If

                        ' Informo que ahora se va a ejecutar la actualzación de las estadisticas
                        StbDatosVenta.Caption = Aplicacion.CadenaTraducida(strForm, "msg_ActualizandoEstadisticaDeVentas", False)
                        ' Grabamos los historicos de estadisticas
                        colEstadisticas = ActualizaEstadisticasVentas()
                        ' The statistics positions are kept for the family zeroing after the
                        ' branch.
                        If colEstadisticas Is Nothing Then
                            blnContinuar = False
                            Me.Cursor = Cursors.Default
                            If Aplicacion.blnSQLCompac Then
                                Aplicacion.TransactionCobrarCOMPACT.Rollback()
                            Else
                                Aplicacion.TransactionCobrarSQL.Rollback()
                            End If
                            Aplicacion.PasarelaDePago(True, Constantes.TipoMovimientoDeFondos.Otros)
                            CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now() & "   Error8")
                            Return blnContinuar
                        Else
                            If CynoRex.TPV.Net.Parametros.General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, "Actualizar Informacion adicional")
                        End If
                        ' The extra-information step runs only when an article field name is
                        ' configured; blnError reports failure.
                        If CynoRex.TPV.Net.Parametros.General.Configuracion.strCampoInformacionAdicionalArticulo <> "" Then
                            ActualizaInformacionAdicionalDetalleVenta(blnError)
                            If blnError Then
                                blnContinuar = False
                                Me.Cursor = Cursors.Default
                                If Aplicacion.blnSQLCompac Then
                                    Aplicacion.TransactionCobrarCOMPACT.Rollback()
                                Else
                                    Aplicacion.TransactionCobrarSQL.Rollback()
                                End If
                                Aplicacion.PasarelaDePago(True, Constantes.TipoMovimientoDeFondos.Otros)
                                Return blnContinuar
                            End If
                        End If

                        ' Creamos un movimiento de puntos si es un cliente con tarjeta
                        If CynoRex.TPV.Net.Parametros.LectorTarjetas.Fidelizacion.blnActivadaTarjetaFidelizacion AndAlso Venta.Cliente.Rows(0).Item("CodigoDeCliente") <> CynoRex.TPV.Net.Parametros.General.Configuracion.dttClienteHabitual.Rows(0).Item("CodigoDeCliente") Then

                            ' For named customers with loyalty cards, ActualizarMovimientosPuntos
                            ' receives the points earned and spent; an error flag rolls back and
                            ' logs Error9.
                            If CynoRex.TPV.Net.Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox("14 - ActualizarMovimientosPuntos")
                            colMovimientosPuntos = ActualizarMovimientosPuntos(frmCobro.PuntosVenta, frmCobro.Puntos, blnError)
                            If blnError Then
                                blnContinuar = False
                                Me.Cursor = Cursors.Default
                                If Aplicacion.blnSQLCompac Then
                                    Aplicacion.TransactionCobrarCOMPACT.Rollback()
                                Else
                                    Aplicacion.TransactionCobrarSQL.Rollback()
                                End If
                                Aplicacion.PasarelaDePago(True, Constantes.TipoMovimientoDeFondos.Otros)
                                CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now() & "   Error9")
                                Return blnContinuar
                            End If
                        End If

                    End If
                    ' Both branches meet here. The header is then saved, so its final number and
                    ' state are stored before the till counter is updated and the transaction
                    ' commits.
                    If CynoRex.TPV.Net.Parametros.General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now() & "   " & "Ticket " & Venta.Cabecera.Rows(0).Item("NumeroDeDocumento") & "       Grabadas Est. Ventas")
                    StbDatosVenta.Caption = ""

                    ' Actualizamos la cabecera para que quede identificado que se ha cobrado y se ha impreso
                    Venta.GuardaCabecera()
                    ' Actualizamos el número de ticket de la caja
                    If Venta.Cabecera.Rows(0).Item("TipoDeDocumento") = "TK" Then

                        ' For tickets the till's NumeroDeTicketCliente only moves forward.
                        Dim lngTicketActual As Long = VGSQL.ExecuteSQLScalar("SELECT NumeroDeTicketCliente FROM Cajas WHERE NumeroDetienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja, True)
                        ' The counter is raised to the document number only when it is lower, and
                        ' the same value is mirrored in the ini key. Example: a stored 200 and a
                        ' ticket 198 change nothing.
                        If lngTicketActual < Venta.Cabecera.Rows(0).Item("NumeroDeDocumento") Then
                            VGSQL.ExecuteSQL("UPDATE Cajas SET NumeroDeTicketCliente=" & Venta.Cabecera.Rows(0).Item("NumeroDeDocumento") & " WHERE  NumeroDetienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja, False, True)
                            Aplicacion.oIniIO.WriteString(Aplicacion.strNombreBaseDatos, "TicketT" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja, Venta.Cabecera.Rows(0).Item("NumeroDeDocumento"))
                        End If
                    End If
                    ' The family list is searched for the family surrounded by commas, so the
                    ' setting needs commas at both ends: ,12,15, matches family 12 but not 1 or 2.
                    If CynoRex.TPV.Net.Parametros.Especiales.Familias.strFamiliasConImportes0EnEstadisticas.Length > 0 Then
                        Dim blnGrabado As Boolean = False
                        Dim strFamilia As String
                        Dim intOtro As Integer
                        For intOtro = 0 To colEstadisticas.Count - 1
                            strFamilia = VGSQL.ExecuteSQLScalar("SELECT Familia FROM Estadisticas WHERE Posicion=" & colEstadisticas.Item(intOtro), True)
                            ' Matching statistics rows get the invoice, VAT, surcharge and cost
                            ' amounts zeroed.
                            If InStr(CynoRex.TPV.Net.Parametros.Especiales.Familias.strFamiliasConImportes0EnEstadisticas, "," & strFamilia & ",") > 0 Then
                                VGSQL.ExecuteSQL("UPDATE Estadisticas SET ImporteFactura=0,ImporteIva=0,ImporteRecargoEquivalencia=0,ImporteCoste=0,ImporteCosteTienda=0 WHERE Posicion=" & colEstadisticas.Item(intOtro), False, True)
                                blnGrabado = True
                            End If
                        Next
                        ' If any row was zeroed, the journal rows of this payment paid with the
                        ' points payment form get Importe 0.
                        If blnGrabado Then
                            For intOtro = 0 To colPosicionDiarioCaja.Count - 1
                                VGSQL.ExecuteSQL("UPDATE DiarioCaja SET Importe=0 WHERE Posicion=" & colPosicionDiarioCaja.Item(intOtro) & " AND FormaDePago='" & CynoRex.TPV.Net.Parametros.FormasDePago.Configuracion.strCodigoPuntos & "'", False, True)
                            Next
                        End If
                    End If
                    ' The commit closes the ledger transaction. Nothing written before it is
                    ' undone by errors in the steps that follow.
                    If Aplicacion.blnSQLCompac Then
                        Aplicacion.TransactionCobrarCOMPACT.Commit()
                    Else
                        Aplicacion.TransactionCobrarSQL.Commit()
                    End If
                Catch ex As Exception
                    ' Any exception in the transactional block rolls back and logs the message and
                    ' stack trace even with logging off. It is then reported, the payment dialog
                    ' is disposed, and False is returned. Numbers drawn and documents printed
                    ' before the transaction remain.
                    If Aplicacion.blnSQLCompac Then
                        Aplicacion.TransactionCobrarCOMPACT.Rollback()
                    Else
                        Aplicacion.TransactionCobrarSQL.Rollback()
                    End If
                    Me.Cursor = Cursors.Default
                    blnContinuar = False
                    CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now() & "   Error cobrando" & ex.Message & " PILA: " & ex.StackTrace.ToString)
                    Aplicacion.ErrorHandler(ex.Message, Aplicacion.SeveridadError.Informacion)
                    Aplicacion.PasarelaDePago(True, Constantes.TipoMovimientoDeFondos.Otros)
                    ' This is the only failure exit inside the transaction that disposes the
                    ' dialog; the other exits return without reaching the Dispose at the end of
                    ' the OK branch.
                    frmCobro.Dispose()
                    Return blnContinuar
                End Try
                ' ****************************************************
                ' Nuevo bloque de transacciónes para llevarlas a parte de 
                ' los archivos de MDI, quedando para reutilizar el código
                ' ****************************************************
                Try
                    ' Errors in this post-commit Try are only reported, and the function returns
                    ' False although the payment is already committed.
                    If Venta.Cabecera.Rows(0).Item("TipoDeDocumentoOrigen") = "PC" Then
                        Dim dblEntregaACuenta As Double
                        ' For an order origin, the amount already on account is read online or
                        ' locally, matched on the year, series and number kept earlier.
                        If CBool(Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineEncargos")) Then
                            dblEntregaACuenta = Aplicacion.WS.ObtenerValor(Aplicacion.iOfficeClienteID, "SELECT EntregaACuenta FROM PedidosClientes WHERE Año=" & intAñoPedido & " AND Serie='" & Replace(strSeriePedido, "'", "''") & "' AND Numero=" & lngNumeroPedido)
                        Else
                            ' Locally a NULL EntregaACuenta reads as 0.
                            dblEntregaACuenta = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN EntregaACuenta IS NULL THEN 0 ELSE EntregaACuenta END FROM PedidosClientes WHERE Año=" & intAñoPedido & " AND Serie='" & Replace(strSeriePedido, "'", "''") & "' AND Numero=" & lngNumeroPedido, True)
                        End If
                        ' The order's updates go in a transaction of their own, kept only when all of them ran.
                        If Aplicacion.blnSQLCompac Then
                            Aplicacion.TransactionCobrarCOMPACT = VGSQL.VGCnn.BeginTransaction()
                        Else
                            Aplicacion.TransactionCobrarSQL = VGSQL.VGCnn.BeginTransaction()
                        End If
                        ' ActualizarEncargo receives the amount on account minus what was paid on
                        ' account now; 60 on account and 20 paid give 40.
                        If CynoRex.TPV.Net.Helpers.DAL.Rutinas.ActualizarEncargo(dblEntregaACuenta - frmCobro.PagadoACuenta, bCobrarEncargoTotalmente) Then
                            If Aplicacion.blnSQLCompac Then
                                Aplicacion.TransactionCobrarCOMPACT.Commit()
                            Else
                                Aplicacion.TransactionCobrarSQL.Commit()
                            End If
                        ElseIf Aplicacion.blnSQLCompac Then
                            Aplicacion.TransactionCobrarCOMPACT.Rollback()
                        Else
                            Aplicacion.TransactionCobrarSQL.Rollback()
                        End If
                    End If

                    ' A quote origin (PP) is marked accepted, with its sale generated.
                    If Venta.Cabecera.Rows(0).Item("TipoDeDocumentoOrigen") = "PP" Then
                        Dim strQuery, sSerie As String
                        Dim iAño As Integer
                        Dim lngNumeroDocumento As Long
                        strQuery = "UPDATE Presupuestos SET Aceptado=1, VentaGenerada=1 WHERE Año={0} AND Serie='{1}' AND Numero={2}"
                        sSerie = ""
                        ' The update uses the series, number and year that CodigoDeDocumento
                        ' leaves in sSerie, lngNumeroDocumento and iAño after reading
                        ' NumeroDeDocumentoOrigen.
                        CynoRex.TPV.Net.Helpers.DAL.Rutinas.CodigoDeDocumento(Venta.Cabecera.Rows(0).Item("NumeroDeDocumentoOrigen"), sSerie, lngNumeroDocumento, iAño)
                        strQuery = String.Format(strQuery, iAño, Replace(sSerie, "'", "''"), lngNumeroDocumento)
                        ' The update runs online when OnlinePresupuestos is set and locally
                        ' otherwise; it is outside any transaction.
                        If CBool(Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlinePresupuestos")) Then
                            Aplicacion.WS.EjecutarQuery(Aplicacion.iOfficeClienteID, strQuery)
                        Else
                            VGSQL.ExecuteSQL(strQuery, False, True)
                        End If
                    End If

                    ' Vouchers collected by either branch are printed, together with the gift-card
                    ' table.
                    If dttVales Is Nothing = False AndAlso dttVales.Rows.Count > 0 Then
                        CynoRex.TPV.Net.Helpers.DAL.Rutinas.ImprimirVale(True, dttVales, dttTarjetaRegalo)
                    End If

                    ' The invoice held back because it was saved online is printed now, after the
                    ' commit.
                    If blnGrabarComoFactura Then
                        ImprimirFactura(True, "")
                    End If
                    ' ComprobarCuadresDiarioEstadistica runs after commit, once the journal and
                    ' statistics rows of this payment are final.
                    ComprobarCuadresDiarioEstadistica()

                    ' Invoices leave an audit entry of the form series-number/year, taking the
                    ' year from FechaOperacion.
                    If Venta.Cabecera.Rows(0).Item("TipoDeDocumento") = "FC" Then
                        CynoRex.TPV.Net.Helpers.DAL.Rutinas.GrabarAuditoria(Aplicacion.CadenaTraducidaT("Generico", "Factura", False).ToUpper, Aplicacion.CadenaTraducidaT("Generico", "Numero", False), Venta.Cabecera.Rows(0).Item("SerieDocumento") & "-" & Venta.Cabecera.Rows(0).Item("NumeroDeDocumento").ToString & "/" & Year(Venta.Cabecera.Rows(0).Item("FechaOperacion")).ToString, "A")
                    End If

                    ' sVisorInactivo is stamped with the current time.
                    sVisorInactivo = Now()

                    If CynoRex.TPV.Net.Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox("16 - Liberar venta")

                    ' A gift cheque is generated when loyalty is on, the customer is named,
                    ' GenerarChequeRegalo is set, and the customer's Tienda is this store or the
                    ' one from ObtenerNumeroTiendaParametroEmpresa.
                    If CynoRex.TPV.Net.Parametros.LectorTarjetas.Fidelizacion.blnActivadaTarjetaFidelizacion AndAlso Venta.Cliente.Rows(0).Item("CodigoDeCliente") <> CynoRex.TPV.Net.Parametros.General.Configuracion.dttClienteHabitual.Rows(0).Item("CodigoDeCliente") AndAlso _
                        Not Venta.Cliente.Rows(0).Item("GenerarChequeRegalo") Is DBNull.Value AndAlso CBool(Venta.Cliente.Rows(0).Item("GenerarChequeRegalo")) AndAlso _
                        (Not Venta.Cliente.Rows(0).Item("Tienda") Is DBNull.Value AndAlso _
                        (CBool(Venta.Cliente.Rows(0).Item("Tienda") = Aplicacion.intNumeroDeTienda) OrElse CBool(Venta.Cliente.Rows(0).Item("Tienda") = CynoRex.TPV.Net.Helpers.DAL.Rutinas.ObtenerNumeroTiendaParametroEmpresa))) Then
                        Dim intImporteTarjeta As Integer
                        Dim intNumeroDeVales As Integer
                        ' GenerarChequeRegalo returns the cheque amount and receives
                        ' intNumeroDeVales for the number of vouchers.
                        intImporteTarjeta = CynoRex.TPV.Net.Helpers.DAL.Rutinas.GenerarChequeRegalo(CInt(Venta.Cliente.Rows(0).Item("CodigoDeCliente")), Venta.Cliente.Rows(0).Item("TarjetaFidelizacion"), intNumeroDeVales)
                        If intImporteTarjeta > 0 Then
                            ' A positive amount is printed. When there is more than one voucher,
                            ' the count is announced first in a fixed Spanish message.
                            If intNumeroDeVales > 1 Then
                                DevExpress.XtraEditors.XtraMessageBox.Show(Me, _
                                    "Se van a imprimir " & intNumeroDeVales & " vales de puntos.", _
                                    Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), _
                                    Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information)
                            End If
                            CynoRex.TPV.Net.Helpers.DAL.Rutinas.ImprimirChequePuntos(intImporteTarjeta, Venta.Cabecera.Rows(0).Item("NumeroDeDocumento").ToString, intNumeroDeVales, True)
                        End If
                    Else
                        ' Otherwise, with blnGenerarChequesEnTienda, the in-store variant runs for
                        ' named customers with GenerarChequeRegalo set.
                        If CynoRex.TPV.Net.Parametros.Especiales.Fidelizacion.blnGenerarChequesEnTienda AndAlso CynoRex.TPV.Net.Parametros.LectorTarjetas.Fidelizacion.blnActivadaTarjetaFidelizacion AndAlso Venta.Cliente.Rows(0).Item("CodigoDeCliente") <> CynoRex.TPV.Net.Parametros.General.Configuracion.dttClienteHabitual.Rows(0).Item("CodigoDeCliente") Then
                            If Not Venta.Cliente.Rows(0).Item("GenerarChequeRegalo") Is DBNull.Value AndAlso CBool(Venta.Cliente.Rows(0).Item("GenerarChequeRegalo")) Then
                                Dim intImporteTarjeta As Integer
                                ' The in-store variant prints one cheque when its amount is
                                ' positive, passing 1 as the count and False as the last argument.
                                intImporteTarjeta = CynoRex.TPV.Net.Helpers.DAL.Rutinas.GenerarChequeRegaloEnTienda(CInt(Venta.Cliente.Rows(0).Item("CodigoDeCliente")), Venta.Cliente.Rows(0).Item("TarjetaFidelizacion"))
                                If intImporteTarjeta > 0 Then
                                    CynoRex.TPV.Net.Helpers.DAL.Rutinas.ImprimirChequePuntos(intImporteTarjeta, Venta.Cabecera.Rows(0).Item("NumeroDeDocumento").ToString, 1, False)
                                End If
                            End If
                        End If
                    End If
                    ' With SMS on, named customers get an automatic SMS.
                    If CynoRex.TPV.Net.Parametros.General.Configuracion.blnActivarSMS AndAlso Venta.Cliente.Rows(0).Item("CodigoDeCliente") <> CynoRex.TPV.Net.Parametros.General.Configuracion.dttClienteHabitual.Rows(0).Item("CodigoDeCliente") Then
                        ' The type is FD when the customer has a non-empty loyalty card number and
                        ' VT otherwise.
                        If CynoRex.TPV.Net.Parametros.LectorTarjetas.Fidelizacion.blnActivadaTarjetaFidelizacion AndAlso Not Venta.Cliente.Rows(0).Item("TarjetaFidelizacion") Is DBNull.Value AndAlso Venta.Cliente.Rows(0).Item("TarjetaFidelizacion").Length > 0 Then
                            CynoRex.TPV.Net.Helpers.DAL.Rutinas.EnvioAutomaticoSMS(Venta.Cliente.Rows(0).Item("CodigoDeCliente"), "FD")
                        Else
                            CynoRex.TPV.Net.Helpers.DAL.Rutinas.EnvioAutomaticoSMS(Venta.Cliente.Rows(0).Item("CodigoDeCliente"), "VT")
                        End If
                    End If
                    'bloque CRM
                    If CynoRex.TPV.Net.Parametros.General.Configuracion.blnActivarCrm AndAlso CynoRex.TPV.Net.Parametros.General.Configuracion.intMostrarCrmEn = CynoRex.TPV.Net.Constantes.CrmVisible.TPV Then
                        ' The CRM dialog opens only when CRM is on and set to show in the TPV. It
                        ' is placed over the grid and disposed after closing.
                        If CynoRex.TPV.Net.Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox("17 - comprobar crm: " & CynoRex.TPV.Net.Parametros.General.Configuracion.blnActivarCrm)
                        If CynoRex.TPV.Net.Parametros.General.Configuracion.blnActivarCrm Then
                            If CynoRex.TPV.Net.Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox("17 - CrmActivado")
                            Dim frmCrmVenta As New frmCrm
                            With frmCrmVenta
                                ' The top is the grid's top plus 25 pixels on a bordered form, or
                                ' plus nothing on a borderless one.
                                .TopVenta = Grid.Top + IIf(FormBorderStyle = Windows.Forms.FormBorderStyle.None, 0, 25)

                                ' The height is the form's height minus the status bar and 20
                                ' pixels, or 10 pixels when borderless. The width stops 6 pixels
                                ' short of the form's right edge.
                                .HeightVenta = Me.Height - StbDatosVenta.Height - IIf(FormBorderStyle = Windows.Forms.FormBorderStyle.None, 10, 20)
                                .WidthVenta = Me.Width - Grid.Left - 6
                                .LeftVenta = Grid.Left
                                .HeightStatus = StbDatosVenta.Height

                                If CynoRex.TPV.Net.Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox("17 - CargarCrm")
                                .ShowDialog()

                            End With
                            frmCrmVenta.Dispose()
                        End If
                    End If
                    'fin bloque crm
                    ' Inicializamos una nueva venta
                    Aplicacion.Venta.Libera()
                    ' sDocumentoCobrado is built after Libera and before Vacia, from the header
                    ' still held in Venta. It reads number-series, a slash, the current year
                    ' rather than the operation year, then the upper-cased translated table label
                    ' and the table. Example: number 125, series A and table 7 give 125-A/, the
                    ' year, the label and 7.
                    sDocumentoCobrado = Venta.Cabecera.Rows(0).Item("NumeroDeDocumento") & "-" & Venta.Cabecera.Rows(0).Item("SerieDocumento") & "/" & Now.Year.ToString & " " & Aplicacion.CadenaTraducidaT("frmSeleccionMesa", "Grid_Col_Mesa", True).ToUpper & " " & Venta.Cabecera.Rows(0).Item("Mesa")
                    ' Vacia empties the sale, so from here on only the copies taken earlier
                    ' describe the charged document.
                    Aplicacion.Venta.Vacia()

                    ' The grid is bound to the emptied Lineas, and focus moves to the last row.
                    Grid.DataSource = Venta.Lineas
                    GridView.FocusedRowHandle = 0
                    Call GridView.MoveLast()


                    ' Informamos el visor
                    Visor.VentaCobrada = True
                    ' The customer display shows the total and change saved before the sale was
                    ' emptied.
                    Visor.Cliente = Nothing
                    Visor.ImporteTot = dblImporteFinal
                    Visor.Cambio = dblCambio
                    ' Pongo el total recibido (importante:para los arqueos posteriores)
                    If CynoRex.TPV.Net.Parametros.Cajon.Configuracion.blnIntegracionCashGuard Then 'si hemos utilizado cashguard, comprobamos cuanto ha recibido
                        ' The received amount comes from MiCashGuard.ImporteTotalRecibido when
                        ' blnIntegracionCashGuard is set, and from the dialog otherwise.
                        Visor.Recibido = MiCashGuard.ImporteTotalRecibido
                    Else
                        Visor.Recibido = frmCobro.ImporteTotalRecibido
                    End If
                    StbLinUn.Caption = StbLinUn.Tag
                    ' The per-sale flags are reset only here, on a run with no exception after the
                    ' commit, and the inactivity timer is re-enabled.
                    bCambiadoDeTicketAFactura = False
                    bCobrarEncargoTotalmente = False
                    TiInactividad.Enabled = True
                Catch ex As Exception

                    ' Post-commit errors reset the cursor and return False; the committed payment
                    ' stays.
                    Me.Cursor = Cursors.Default
                    blnContinuar = False
                    Aplicacion.ErrorHandler(ex.Message, Aplicacion.SeveridadError.Informacion)

                End Try

            Else
                ' A cancelled dialog charges nothing and returns False unless a reload is
                ' requested.
                blnContinuar = False
                ' When promotions were applied and a non-empty copy of the lines before promotions
                ' exists, the sale is restored to those lines.
                If Venta.AplicadaAlgunaPromocion AndAlso Not Venta.LineasAntesPromociones Is Nothing AndAlso Not Venta.LineasAntesPromociones.Rows.Count = 0 Then CargarVentaSinPromociones()
                ' bRecargarVenta and iVentaActual are read through the frmCobrar type name, not
                ' the frmCobro instance. When a reload is requested, CargaMesa loads that sale and
                ' the method returns True.
                If frmCobrar.bRecargarVenta Then
                    CargaMesa(frmCobrar.iVentaActual)
                    blnContinuar = True
                Else
                    'Nueva condición para evitar mostrar la venta vacía y mostrar el usuario se ha equivocado
                    If Venta.Cabecera Is Nothing OrElse (Venta.Cabecera.Rows.Count = 0 AndAlso frmCobrar.iVentaActual > 0) Then CargaMesa(frmCobrar.iVentaActual)
                    ' Without a reload, a missing header, or an empty one while iVentaActual is
                    ' above 0, is reloaded first; the totals are redrawn in every case.
                    MuestraTotales()
                End If
            End If
            ' The dialog is disposed here after both the OK and the cancel paths.
            frmCobro.Dispose()

        Else
            ' With nothing to charge, the method beeps and returns False.
            Beep()
            blnContinuar = False
        End If

        ' Every path that reaches the end resets the cursor and shows the scale display again,
        ' with the same model dispatch as before.
        Me.Cursor = Cursors.Default
        If (Not CynoRex.TPV.Net.Parametros.Balanza.Configuracion.dttBalanza Is Nothing AndAlso CynoRex.TPV.Net.Parametros.Balanza.Configuracion.dttBalanza.Rows.Count > 0) AndAlso _
        CBool(CynoRex.TPV.Net.Parametros.Balanza.Configuracion.dttBalanza.Rows(0).Item("Activo")) Then

            Select Case CynoRex.TPV.Net.Parametros.Balanza.Configuracion.dttBalanza.Rows(0).Item("NombreWin").ToUpper
                Case "DALBEBEX SCALE"
                    ShowDisplayPC(False)
                Case "AVERY"
                    BalanzaDLL.MostrarVisorVendedor()
                Case "METTLERTOLEDO"
                    BalanzaMettlerToledo.OcultarVisor(False)
            End Select
        End If
        ' The result is blnContinuar: True from the start unless a stop or an error cleared it, or
        ' set again by a requested reload.
        ProcesoCobrar = blnContinuar
    End Function


End Class
