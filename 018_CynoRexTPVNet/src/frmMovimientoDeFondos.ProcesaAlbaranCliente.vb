' Saves a till-paid customer delivery note, and everything booked with it, inside one database
' transaction held in Aplicacion's transaction fields. ProcesaAlbaranCliente takes the payment
' lines from the form's grid, the sale from Venta and the client from dttCliente and intIdCliente.
' It then writes, in this order: an optional return of a pending order's deposit, one DiarioCaja
' row per non-zero payment, the AlbaranCliente header and its lines, stock exits, and customer
' account entries with a receipt. The header, lines, stock positions and till rows are either
' inserted locally or handed to one web-service call at the end, and receipts and customer
' movements likewise go local or online by the store's online flags. EscaparTextoSQL doubles
' quotes for the SQL literals built throughout by concatenation.
Imports CynoRex.Helpers
Imports CynoRex.TPV.Net.Helpers.DAL
Imports CynoRex.TPV.Net.Parametros
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Partial Public Class frmMovimientoDeFondos
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Manejador de formularios"

#Region "Procesar Documentos"

#Region "Albaranes"

    ''' <summary>
    ''' Saves the till movement as a customer delivery note within one transaction. It optionally
    ''' returns a pending order's deposit, writes one till row per non-zero payment, the header, the
    ''' lines, stock exits, and customer entries with a receipt. It runs locally or through web
    ''' services, depending on the store's online flags. It returns True only after the commit;
    ''' every failure path rolls back and returns False.
    ''' </summary>
    Private Function ProcesaAlbaranCliente() As Boolean
        ' intAñoEncargo, strSerieEncargo and lngNumeroEncargo are filled together from
        ' CancelarEncargo and then form the key (Año, Serie, Numero) of every PedidosClientes
        ' query and update in the method. They keep their default values when no order is being
        ' cancelled, and in that case they are never read.
        Dim intAñoEncargo As Integer
        Dim lngNumeroEncargo As Long
        Dim blnResultado As Boolean
        ' arrPosiciones holds DiarioCaja Posicion identities as they are created. Later, each
        ' position drives one customer account entry and one DiarioCaja update. The deposit-return
        ' row is added first and then removed by the Clear, so that only payment rows reach that
        ' later loop.
        Dim arrPosiciones As New ArrayList
        ' blnHayImportes is raised by the first grid line whose rounded amount is non-zero. While
        ' it stays False, no payment till row exists, and a single placeholder till row is written
        ' after the lines are saved.
        Dim blnHayImportes As Boolean
        Dim dblImporte As Double
        Dim drwFila As DataRow
        Dim dttDiarioCaja, dttEncargo, dttFormaPago, dttRecibos As DataTable
        ' i and j are reused by every loop in the method. j indexes sale lines in the discount,
        ' header and detail passes. i walks receipts, grid rows, detail rows, stock lines and till
        ' positions, so no loop may rely on the value another loop left.
        Dim i, j As Integer
        ' lngNumeroAlbaran is taken from the header row's Numero and passed to the web-service
        ' insert. Its value after that call is what the online audit and the final iNumero use.
        Dim lngNumeroAlbaran, lngPosicion, lngPosicionMovimiento As Long
        Dim strMovimientosAlmacen, strSerieEncargo, strSQL, strFormaDePago As String
        ' strIdMovimientoCliente starts empty, so a Length test can tell whether a local customer
        ' entry was created for the deposit return. When it is still empty where a Justificante is
        ' built, InStr returns 0 and Substring(0) yields the empty text, so the last eight
        ' characters become "00000000".
        Dim strIdMovimientoCliente As String = ""
        blnHayImportes = False
        ' dttEncargo stays Nothing when no order is cancelled. The reserved-stock test on each
        ' line checks it for Nothing before reading its Situacion, and the order-update step is
        ' reached only with CancelarEncargo set, so dttEncargo has been loaded by then.
        dttEncargo = Nothing
        strSerieEncargo = ""
        Dim strFiltroDiario As String = ""
        ' dttRecibos is filled only inside the deposit-return branch, either by the web-service
        ' lookup or by the local Recibos query. It is not read anywhere else.
        dttRecibos = Nothing
        ' The Posicion=-1 query gives an empty table with the DiarioCaja columns. It is replaced
        ' at 1183 once this note's till rows exist.
        dttDiarioCaja = VGSQL.ExecuteSQL2DT("SELECT * FROM DiarioCaja WHERE Posicion=-1", False, True)
        ' The date and tape position are taken once, so every till row, customer entry and stock
        ' movement of this note shares them.
        dteFechaMovimiento = Aplicacion.ObtenerFecha(True)
        lngPosicionCinta = Rutinas.NuevaPosicionCinta()
        ' "AC" is also written as TipoDeMovimiento on the stock movements below.
        Venta.Cabecera.Rows(0)("TipoDeDocumento") = "AC"
        ' The series is looked up first by its Notas text, as shown on BtSerie, then by its code.
        ' This runs before the Try and the transaction, so a missing series raises to the caller
        ' with nothing written yet. The number is assigned from the chosen series, or from the
        ' default when series editing is off.
        If Parametros.General.Configuracion.blnModificarSerieEnAlbaranes Then
            dttSeries = VGSQL.ExecuteSQL2DT("SELECT * FROM SeriesDocumentos WHERE Notas=N'" & Replace(BtSerie.Text, "'", "''") & "'", False, True)
            If dttSeries Is Nothing OrElse dttSeries.Rows.Count = 0 Then
                dttSeries = VGSQL.ExecuteSQL2DT("SELECT * FROM SeriesDocumentos WHERE Serie=N'" & Replace(BtSerie.Text, "'", "''") & "'", False, True)
            End If
            Venta.Cabecera.Rows(0)("NumeroDeDocumento") = Rutinas.NuevoNumeroAlbaranCliente(CStr(dttSeries.Rows(0)("Serie")))
        Else
            Venta.Cabecera.Rows(0)("NumeroDeDocumento") = Rutinas.NuevoNumeroAlbaranCliente("")
        End If
        j = GridView.DataRowCount - 1
        ' dblImporteTotal is a form field, so it is reset here before the grid loop adds this
        ' note's rounded payments. That sum becomes the header's EntregaACuenta. It decides
        ' whether customer entries and a receipt are written, it is the receipt amount, and it
        ' reduces the order's remaining deposit.
        dblImporteTotal = 0
        Dim dblDescuentoComun, dblImportePortes As Double
        ' The header and detail rows are first built in in-memory DataTables. One set of rows then
        ' feeds both the local INSERT statements and the single web-service call that sends the
        ' whole note.
        Dim dttArticuloComponente, dttArticulo, dttDetalleAlbaran, dttDetallePedido, dttEscandallos As DataTable
        Dim intComponente As Integer
        Dim strPortes As String
        Dim dblImporteDevolver, dblImporteRecibos As Double
        Dim strRecibos As String
        Dim lngNumeroRecibo As Long
        Dim strConcepto, strSerie, strSerieDiario As String
        Dim dblCantidad As Double
        Dim dttEquivalencias As DataTable
        Dim strSerieMovimiento As String
        Try
            ' The transaction is kept in the Aplicacion field that matches the database kind.
            ' Every rollback and the commit test blnSQLCompac the same way to reach it.
            If Aplicacion.blnSQLCompac Then
                Aplicacion.TransactionCobrarCOMPACT = VGSQL.VGCnn().BeginTransaction()
            Else
                Aplicacion.TransactionCobrarSQL = VGSQL.VGCnn().BeginTransaction()
            End If
            ' The cursor is chosen from the same flag pair, blnUtilizarWS together with
            ' OnlineFacturasAlbaranes, that later decides whether the note goes through the web
            ' service. Every exit path, including the Catch, sets it back to Cursors.Default.
            Me.Cursor = Rutinas.CargarCursorWS(Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0)("OnlineFacturasAlbaranes"))
            ' CancelarEncargo is the code of the order that this note settles. When it is Nothing,
            ' the whole deposit-return block, the order-line links, the reserve stock moves and
            ' the order update are all skipped.
            If CancelarEncargo IsNot Nothing Then
                ' CodigoDeDocumento splits the order code into series, number and year. These fill
                ' the key variables used by the PedidosClientes query that follows and by the
                ' later EntregaACuenta updates.
                Rutinas.CodigoDeDocumento(CancelarEncargo, strSerieEncargo, lngNumeroEncargo, intAñoEncargo)
                ' dttEncargo is kept for the rest of the method. Its Numero, Serie,
                ' FechaDocumento, FormaDePago, Divisa, CodigoDeCliente and Situacion feed the
                ' deposit till row, the receipts, the order-line links on the note and the
                ' reserve-stock test.
                dttEncargo = VGSQL.ExecuteSQL2DT("SELECT * FROM PedidosClientes WHERE Año=" & intAñoEncargo & " AND Serie='" & EscaparTextoSQL(strSerieEncargo) & "' AND Numero=" & lngNumeroEncargo, False, True)
                ' The deposit return runs only when the order has a positive EntregaACuenta and
                ' something was collected now. dttEncargo.Rows(0) requires the order to exist.
                If dttEncargo.Rows(0)("EntregaACuenta") IsNot DBNull.Value AndAlso dttEncargo.Rows(0)("EntregaACuenta") > 0 AndAlso CalcularTotalCobrado() > 0 Then
                    ' The receipt total is reset before either branch (web service or local) adds
                    ' the order's pending receipt amounts to it. Those amounts are then compared
                    ' with dblImporteDevolver to decide whether a balance receipt is needed.
                    dblImporteRecibos = 0
                    ' The amount returned from the deposit is whichever is smaller, what was
                    ' collected now or the deposit on the order. Example: deposit 50 and collected
                    ' 80 give 50; deposit 50 and collected 30 give 30.
                    dblImporteDevolver = CalcularTotalCobrado()
                    If dttEncargo.Rows(0)("EntregaACuenta") < dblImporteDevolver Then
                        dblImporteDevolver = CDbl(dttEncargo.Rows(0)("EntregaACuenta"))
                    End If
                    ' The column list names 20 columns, from Tienda to EnviadoACentral, and the
                    ' VALUES text built over the next lines must supply them in exactly this
                    ' order. The payment rows and the placeholder row later use the same layout.
                    strSQL = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Concepto,  FormaDePago, CobroOPago, Importe, "
                    strSQL &= " Situacion, Vendedor,ConceptoId, Cliente, Divisa,CodigoDeCliente, Serie, Impreso, "
                    strSQL &= " Cancelado, PosicionCinta, FormatoDocumento, EnviadoACentral)"
                    ' Style 103 reads dd/mm/yyyy, so the text form of dteFechaMovimiento must come
                    ' out in day/month/year order or the insert fails or stores a different date.
                    ' Every CONVERT(...,103) in this method depends on the same rule.
                    strSQL = strSQL & " VALUES (" & Aplicacion.intNumeroDeTienda & "," & Aplicacion.intNumeroDeCaja & ",CONVERT(Datetime,'" & dteFechaMovimiento & "',103),"
                    strSQL &= dttEncargo.Rows(0)("Numero") & ","
                    ' The order is named in the concept as "serie-numero/yy", e.g. "A-123/24",
                    ' through the configured format string.
                    strSQL = strSQL & "N'" & Replace(String.Format(Parametros.PedidoCliente.Configuracion.strDescripcionEncargoEnDiario, strSerieEncargo & "-" & lngNumeroEncargo & "/" & Format(dttEncargo.Rows(0)("FechaDocumento"), "yy")), "'", "''") & "',"
                    ' The deposit return is booked as a negative till collection ('C' with minus
                    ' the amount), with the order's payment method and the order number as Ticket.
                    ' The decimal separator is replaced by "." so SQL reads the value as a number,
                    ' e.g. "12,5" becomes 12.5.
                    strSQL &= "N'" & EscaparTextoSQL(dttEncargo.Rows(0)("FormaDePago")) & "','C'," & Replace(CStr(dblImporteDevolver * -1), Aplicacion.sSeparadorDecimales, ".") & ","
                    ' 'P' is the Situacion, and the seller is the till seller from Venta.Vendedor.
                    ' ConceptoId is the configured return-on-account code, the same code used as
                    ' the concept of the customer movement that books this return, whether local
                    ' or online.
                    strSQL &= "'P'," & Venta.Vendedor.Rows(0)("Vendedor") & ",N'" & Parametros.Conceptos.Configuracion.strCodigoDevolucionACuenta & "',"
                    ' The order's own client fills both Cliente and CodigoDeCliente, and the
                    ' order's currency fills Divisa. The return is therefore booked against the
                    ' order's customer, not against intIdCliente chosen on the form.
                    strSQL &= dttEncargo.Rows(0)("CodigoDeCliente") & ",'" & EscaparTextoSQL(dttEncargo.Rows(0)("Divisa")) & "',"
                    strSQL &= dttEncargo.Rows(0)("CodigoDeCliente") & ",N'"
                    strSQL &= EscaparTextoSQL(strSerieEncargo) & "'," & IIf(Parametros.Impresion.AlbaranCliente.blnImprimir, 1, 0) & ",0,"
                    ' The till row carries the shared tape position and the order's print format
                    ' rather than a delivery-note format. EnviadoACentral starts at 0, like every
                    ' till row written by this method.
                    strSQL = strSQL & lngPosicionCinta & ",N'" & Parametros.Impresion.PedidoCliente.strFormatoDocumento & "',0)"
                    ' SQL Server takes the INSERT and scope_identity() as one batch and returns
                    ' the new Posicion. SQL Server Compact runs one statement per command, so it
                    ' inserts first and then reads @@IDENTITY on the same connection. Both
                    ' branches must stay on that connection and transaction, or the identity read
                    ' back belongs to another insert.
                    If Not Aplicacion.blnSQLCompac Then
                        strSQL &= " ;SELECT scope_identity();"
                        lngPosicion = CLng(VGSQL.ExecuteSQLScalar(strSQL, True))
                    Else
                        VGSQL.ExecuteSQL(strSQL, False, True)
                        strSQL = "SELECT @@IDENTITY"
                        lngPosicion = CLng(VGSQL.ExecuteSQLScalar(strSQL, True))
                    End If
                    ' The deposit row's position is kept so the customer movement id can be
                    ' stamped on it once that movement exists. In web-service mode the id is
                    ' stamped only if strIdMovimientoCliente is no longer empty at that point.
                    arrPosiciones.Add(lngPosicion)
                    ' This filter selects the order's pending ('AN') receipts. The same text is
                    ' used for the web service and for the local query.
                    strSQL = "Situacion='{0}' AND NumeroDocumento={1} AND TipoDocumento={2} AND Serie='{3}'"
                    strSQL = String.Format(strSQL, "AN", dttEncargo.Rows(0)("Numero"), TipoDocumento.TPVEncargo, EscaparTextoSQL(dttEncargo.Rows(0)("Serie")))
                    ' OnlineClienteTesoreria chooses where receipts are handled. With it set,
                    ' receipts are fetched and settled through web services; otherwise they are
                    ' read from and updated in the local Recibos table inside the open
                    ' transaction.
                    If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0)("OnlineClienteTesoreria") Then
                        ' ObtenerRecibosVariosWS fills dttRecibos from the filter. A False result
                        ' undoes the deposit till row already inserted, restores the cursor and
                        ' ends the method without any error message.
                        If Not Rutinas.ObtenerRecibosVariosWS(strSQL, dttRecibos) Then
                            If Aplicacion.blnSQLCompac Then
                                Aplicacion.TransactionCobrarCOMPACT.Rollback()
                            Else
                                Aplicacion.TransactionCobrarSQL.Rollback()
                            End If
                            Me.Cursor = Cursors.Default
                            Return False
                        End If
                    Else
                        ' Local receipts are sorted by NumeroRecibo. The loop below keeps the
                        ' payment method of the last row it visits, so the balance receipt takes
                        ' the method of the highest-numbered pending receipt.
                        dttRecibos = VGSQL.ExecuteSQL2DT("SELECT * FROM Recibos WHERE " & strSQL & " ORDER BY NumeroRecibo", False, True)
                    End If
                    ' strFormaDePago is cleared before the receipt loops overwrite it with each
                    ' receipt's method. It is reused later for the grid payment lines, where each
                    ' row sets it again.
                    strFormaDePago = ""
                    If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0)("OnlineClienteTesoreria") Then
                        ' The web-service cursor is forced on for the treasury calls that follow.
                        ' This applies even when the delivery-note flag used for the first cursor
                        ' was off.
                        Me.Cursor = Rutinas.CargarCursorWS(True)
                        strRecibos = ""
                        ' strRecibos becomes a comma-separated list of receipt numbers such as
                        ' "101,102". strFormaDePago ends up as the payment method of the last
                        ' receipt.
                        For i = 0 To dttRecibos.Rows.Count - 1
                            If strRecibos.Length > 0 Then
                                strRecibos &= "," & dttRecibos.Rows(i)("NumeroRecibo")
                            Else
                                strRecibos = CStr(dttRecibos.Rows(i)("NumeroRecibo"))
                            End If
                            strFormaDePago = CStr(dttRecibos.Rows(i)("FormaDePago"))
                            dblImporteRecibos += dttRecibos.Rows(i)("Importe")
                        Next
                        ' Receipt amounts are summed with their sign and then turned positive.
                        ' This only compares correctly with dblImporteDevolver when all receipts
                        ' share a sign.
                        If dblImporteRecibos < 0 Then
                            dblImporteRecibos *= -1
                        End If
                        ' GrabarTesoreriaWS takes its receipt fields from dttRecibos.Rows(0) and
                        ' the full list from strRecibos. At least one pending receipt must exist
                        ' for the order, otherwise the Catch rolls back.
                        If Not Rutinas.GrabarTesoreriaWS(CLng(dttEncargo.Rows(0)("CodigoDeCliente")),
                                                         CStr(IIf(VGSQL.ExecuteSQLScalar("SELECT CuentaContable FROM Clientes WHERE CodigoDeCliente=" & dttEncargo.Rows(0)("CodigoDeCliente"), True) Is DBNull.Value, "", VGSQL.ExecuteSQLScalar("SELECT CuentaContable FROM Clientes WHERE CodigoDeCliente=" & dttEncargo.Rows(0)("CodigoDeCliente"), True))),
                                                         CStr(dteFechaMovimiento.Date),
                                                         Parametros.Conceptos.Configuracion.strCodigoDevolucionACuenta,
                                                         Parametros.Conceptos.Configuracion.strDescripcionDevolucionACuenta & " " & Aplicacion.CadenaTraducida("Generico", "Encargo", False) & " " & CancelarEncargo,
                                                         CStr(dttEncargo.Rows(0)("Serie")),
                                                         CLng(dttEncargo.Rows(0)("Numero")),
                                                         dblImporteDevolver, "D", "",
                                                         CStr(TipoDocumento.TPVEncargo),
                                                         Aplicacion.intNumeroDeTienda,
                                                         strIdMovimientoCliente,
                                                         CInt(dttRecibos.Rows(0)("NumeroRecibo")),
                                                         CStr(dttRecibos.Rows(0)("FechaExpedicion")),
                                                         CLng(dttRecibos.Rows(0)("NumeroDocumento")),
                                                         CStr(dttRecibos.Rows(0)("FechaDocumento")),
                                                         CStr(dttRecibos.Rows(0)("FechaVencimiento")),
                                                         CDbl(dttRecibos.Rows(0)("Importe")),
                                                         intIdCliente,
                                                         CStr(dttRecibos.Rows(0)("FormaDePago")),
                                                         False, 1,
                                                         CBool(dttRecibos.Rows(0)("Contabilizado")),
                                                         CInt(dttRecibos.Rows(0)("Vendedor")),
                                                         "CA",
                                                         CStr(dttRecibos.Rows(0)("Divisa1")),
                                                         CDbl(dttRecibos.Rows(0)("Importe1")),
                                                         CStr(dttRecibos.Rows(0)("Divisa2")),
                                                         CDbl(dttRecibos.Rows(0)("Importe2")),
                                                         CStr(dttRecibos.Rows(0)("Serie")),
                                                         CStr(dttRecibos.Rows(0)("Justificante")),
                                                         CInt(dttRecibos.Rows(0)("NumeroDeTienda")),
                                                         CStr(dttRecibos.Rows(0)("TipoDocumento")),
                                                         CInt(dttRecibos.Rows(0)("AñoDocumentoOrigen")),
                                                         CStr(dttRecibos.Rows(0)("SerieDocumentoOrigen")),
                                                         CLng(dttRecibos.Rows(0)("NumeroDocumentoOrigen")),
                                                         CBool(dttRecibos.Rows(0)("EsACuenta")),
                                                         False, strRecibos) Then
                            If Aplicacion.blnSQLCompac Then
                                Aplicacion.TransactionCobrarCOMPACT.Rollback()
                            Else
                                Aplicacion.TransactionCobrarSQL.Rollback()
                            End If
                            Me.Cursor = Cursors.Default
                            Return False
                        End If
                        ' Pending receipts above the amount returned leave a balance. It is
                        ' reissued as a new negative pending receipt, and the order keeps it as
                        ' EntregaACuenta. Example: receipts totalling -80 become 80; returning 50
                        ' issues a receipt of -30 and sets EntregaACuenta to 30. Otherwise the
                        ' order's deposit is set to 0.
                        If dblImporteRecibos > dblImporteDevolver Then
                            ' The online balance receipt is dated today. The order's
                            ' FechaDocumento is used as both the document date and the due date.
                            ' The payment method comes from the order header in Venta.CabeceraPed,
                            ' and the Justificante uses the current year. Each of these three
                            ' calls must succeed, or the whole transaction is rolled back.
                            If Not Rutinas.InsertarReciboWS(CStr(Aplicacion.ObtenerFecha(False)),
                                                            CLng(dttEncargo.Rows(0)("Numero")),
                                                            CStr(dttEncargo.Rows(0)("FechaDocumento")),
                                                            CStr(dttEncargo.Rows(0)("FechaDocumento")),
                                                            -1 * (dblImporteRecibos - dblImporteDevolver),
                                                            CInt(dttEncargo.Rows(0)("CodigoDeCliente")),
                                                            CStr(Venta.CabeceraPed.Rows(0)("FormaDePago")),
                                                            False, 1, False,
                                                            CInt(Venta.Vendedor.Rows(0)("Vendedor")),
                                                            "AN",
                                                            CStr(dttEncargo.Rows(0)("Divisa")),
                                                            -1 * (dblImporteRecibos - dblImporteDevolver),
                                                            CStr(dttEncargo.Rows(0)("Divisa1")),
                                                            -1 * ((dblImporteRecibos - dblImporteDevolver) * Aplicacion.dblFactorCambioDeDivisaADivisa1),
                                                            CStr(dttEncargo.Rows(0)("Serie")),
                                                            "MC" & Strings.Left(CStr(dttEncargo.Rows(0)("Serie") & "000"), 3) & Strings.Right(CStr(Year(Aplicacion.ObtenerFecha(False))), 2) & Strings.Right("00000000" & strIdMovimientoCliente.Substring(InStr(strIdMovimientoCliente, "-")), 8),
                                                            Aplicacion.intNumeroDeTienda,
                                                            CStr(TipoDocumento.TPVEncargo),
                                                            Year(CDate(dttEncargo.Rows(0)("FechaDocumento"))),
                                                            CStr(dttEncargo.Rows(0)("Serie")),
                                                            CLng(dttEncargo.Rows(0)("Numero")),
                                                            True) Then
                                If Aplicacion.blnSQLCompac Then
                                    Aplicacion.TransactionCobrarCOMPACT.Rollback()
                                Else
                                    Aplicacion.TransactionCobrarSQL.Rollback()
                                End If
                                Me.Cursor = Cursors.Default
                                Return False
                            End If
                            ' The remaining deposit is written with "." as the decimal separator,
                            ' matching the other numeric literals.
                            VGSQL.ExecuteSQL("UPDATE PedidosClientes SET EntregaACuenta=" & Replace(CStr(dblImporteRecibos - dblImporteDevolver), Aplicacion.sSeparadorDecimales, ".") & " WHERE Año=" & intAñoEncargo & " AND Serie='" & EscaparTextoSQL(strSerieEncargo) & "' AND Numero=" & lngNumeroEncargo, False, True)
                        Else
                            ' No balance remains when the returned amount covers the pending
                            ' receipts, so the order's stored deposit is cleared. Example:
                            ' receipts summing to -50 become 50, and returning 50 is not less, so
                            ' EntregaACuenta becomes 0.
                            VGSQL.ExecuteSQL("UPDATE PedidosClientes SET EntregaACuenta=0 WHERE Año=" & intAñoEncargo & " AND Serie='" & EscaparTextoSQL(strSerieEncargo) & "' AND Numero=" & lngNumeroEncargo, False, True)
                        End If
                    Else
                        ' Local mode books the returned deposit as a debit ('D') on the customer
                        ' account under the return-on-account concept, with the order number as
                        ' document. Cuenta is the client's CuentaContable, or null when it has
                        ' none.
                        strSQL = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                        strSQL &= " DescripcionConcepto,GeneradoPorTpvNet, NumeroDeTienda,Cuenta)"
                        strSQL &= " VALUES ("
                        ' Fecha takes only the date part of dteFechaMovimiento. Serie comes from
                        ' the order row's own Serie column, while the strSerieEncargo parsed from
                        ' CancelarEncargo is what keys the order updates.
                        strSQL &= dttEncargo.Rows(0)("CodigoDeCliente") & ",CONVERT(Datetime,'" & dteFechaMovimiento.Date & "',103),'" & EscaparTextoSQL(dttEncargo.Rows(0)("Serie")) & "',"
                        strSQL &= dttEncargo.Rows(0)("Numero") & ","
                        strSQL = strSQL & Replace(CStr(dblImporteDevolver), Aplicacion.sSeparadorDecimales, ".") & "," & TipoDocumento.TPVEncargo & ",'D',"
                        strSQL = strSQL & "'" & Parametros.Conceptos.Configuracion.strCodigoDevolucionACuenta & "',"
                        strSQL = strSQL & "'" & Replace(Parametros.Conceptos.Configuracion.strDescripcionDevolucionACuenta & " " & Aplicacion.CadenaTraducida("Generico", "Encargo", False) & " " & CancelarEncargo, "'", "''") & "',"
                        ' GeneradoPorTpvNet is written as 1, and the entry belongs to the current
                        ' store. Cuenta is appended next, which closes the VALUES list.
                        strSQL = strSQL & "1," & Aplicacion.intNumeroDeTienda & ","
                        If VGSQL.ExecuteSQLScalar("SELECT CuentaContable FROM Clientes WHERE CodigoDeCliente=" & dttEncargo.Rows(0)("CodigoDeCliente"), True) IsNot DBNull.Value Then
                            strSQL &= "'" & EscaparTextoSQL(VGSQL.ExecuteSQLScalar("SELECT CuentaContable FROM Clientes WHERE CodigoDeCliente=" & dttEncargo.Rows(0)("CodigoDeCliente"), True)) & "')"
                        Else
                            strSQL &= "null)"
                        End If
                        If Not Aplicacion.blnSQLCompac Then
                            strSQL &= " ;SELECT scope_identity();"
                            lngPosicionMovimiento = CLng(VGSQL.ExecuteSQLScalar(strSQL, True))
                        Else
                            VGSQL.ExecuteSQL(strSQL, False, True)
                            strSQL = "SELECT @@IDENTITY"
                            lngPosicionMovimiento = CLng(VGSQL.ExecuteSQLScalar(strSQL, True))
                        End If
                        ' The id is the store number, or "C" at central, joined by a dash to the
                        ' new MovimientosCliente identity. It can only be built after the insert,
                        ' which is why the row is written first and then updated with its own id
                        ' and Justificante.
                        strIdMovimientoCliente = CStr(IIf(Rutinas.SoyCentral(), "C", Aplicacion.intNumeroDeTienda) & "-" & lngPosicionMovimiento)
                        strSQL = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                        ' The Justificante is "MC", then the first three characters of the series
                        ' padded with zeros, then the last two digits of the year, then the number
                        ' after the dash in strIdMovimientoCliente padded to eight digits. InStr
                        ' is 1-based and Substring is 0-based, so Substring(InStr(...)) starts
                        ' just after the dash. Example: series "A", year 2024, id "3-57" gives
                        ' "MCA002400000057". Receipts built later repeat this formula, so all of
                        ' them must keep the same shape to match.
                        strSQL = String.Format(strSQL, EscaparTextoSQL(strIdMovimientoCliente), EscaparTextoSQL("MC" & Strings.Left(CStr(dttEncargo.Rows(0)("Serie") & "000"), 3) & Strings.Right(CStr(dteFechaMovimiento.Date.Year), 2) & Strings.Right("00000000" & strIdMovimientoCliente.Substring(InStr(strIdMovimientoCliente, "-")), 8)), lngPosicionMovimiento)
                        VGSQL.ExecuteSQL(strSQL, False, True)
                        ' Each pending receipt of the order is set to 'CA' and added to the total.
                        ' strFormaDePago ends as the last receipt's method and is used for the
                        ' leftover receipt. With no receipts the total stays 0, so the order's
                        ' deposit is set to 0.
                        For i = 0 To dttRecibos.Rows.Count - 1
                            dblImporteRecibos += dttRecibos.Rows(i)("Importe")
                            ' Each settled receipt is moved from 'AN' to 'CA' by its NumeroRecibo.
                            ' Because the lookup filter selects only 'AN' receipts, a later lookup
                            ' for the same order no longer finds these rows.
                            VGSQL.ExecuteSQL("UPDATE Recibos SET Situacion = 'CA' WHERE NumeroRecibo=" & dttRecibos.Rows(i)("NumeroRecibo"), False, True)
                            strFormaDePago = CStr(dttRecibos.Rows(i)("FormaDePago"))
                        Next
                        If dblImporteRecibos < 0 Then
                            dblImporteRecibos *= -1
                        End If
                        ' This is the local version of the balance rule. The leftover receipt uses
                        ' placeholder {2} for both NumeroDocumento and NumeroDocumentoOrigen, and
                        ' {3} for both FechaDocumento and FechaVencimiento. Importe2 is the
                        ' leftover converted with the Divisa1 factor.
                        If dblImporteRecibos > dblImporteDevolver Then
                            ' A new receipt number is drawn only when a balance remains. When the
                            ' deposit return covers every pending receipt, no number is consumed.
                            lngNumeroRecibo = Rutinas.NuevoNumeroRecibo()
                            strSQL = "INSERT INTO Recibos (NumeroRecibo,FechaExpedicion,NumeroDocumento,FechaDocumento,FechaVencimiento,Importe,CodigoDeCliente,FormaDePago,"
                            strSQL &= " Contabilizado,TipoDocumento,Situacion,Divisa1,Divisa2,Importe1,Importe2,Serie,NumeroDeTienda,Justificante,AñoDocumentoOrigen,"
                            strSQL &= " NumeroDocumentoOrigen,SerieDocumentoOrigen,Vendedor,EsACuenta)"
                            strSQL &= " VALUES ({0},CONVERT(Datetime,'{1}',103),{2},CONVERT(Datetime,'{3}',103),CONVERT(Datetime,'{3}',103),{4},{5},'{6}',0,{7},'AN','{8}','{9}',{10},{11},'{12}',{13},'{14}',{15},{2},'{16}',{17},1)"
                            ' The arguments fill placeholders 0 to 17 in order. FechaExpedicion is
                            ' today's date. AñoDocumentoOrigen is the year of the order's document
                            ' date, while the Justificante uses the current year. Vendedor is the
                            ' till seller, and EsACuenta is fixed at 1 in the template.
                            strSQL = String.Format(strSQL,
                                                   lngNumeroRecibo,
                                                   Aplicacion.ObtenerFecha(False),
                                                   dttEncargo.Rows(0)("Numero"),
                                                   dttEncargo.Rows(0)("FechaDocumento"),
                                                   Replace(CStr(-1 * (dblImporteRecibos - dblImporteDevolver)), Aplicacion.sSeparadorDecimales, "."),
                                                   dttEncargo.Rows(0)("CodigoDeCliente"),
                                                   EscaparTextoSQL(strFormaDePago),
                                                   TipoDocumento.TPVEncargo,
                                                   EscaparTextoSQL(dttEncargo.Rows(0)("Divisa")),
                                                   EscaparTextoSQL(dttEncargo.Rows(0)("Divisa1")),
                                                   Replace(CStr(-1 * (dblImporteRecibos - dblImporteDevolver)), Aplicacion.sSeparadorDecimales, "."),
                                                   Replace(CStr(-1 * ((dblImporteRecibos - dblImporteDevolver) * Aplicacion.dblFactorCambioDeDivisaADivisa1)), Aplicacion.sSeparadorDecimales, "."),
                                                   EscaparTextoSQL(dttEncargo.Rows(0)("Serie")),
                                                   Aplicacion.intNumeroDeTienda,
                                                   EscaparTextoSQL("MC" & Strings.Left(CStr(dttEncargo.Rows(0)("Serie") & "000"), 3) & Strings.Right(CStr(Year(Aplicacion.ObtenerFecha(False))), 2) & Strings.Right("00000000" & strIdMovimientoCliente.Substring(InStr(strIdMovimientoCliente, "-")), 8)),
                                                   Year(CDate(dttEncargo.Rows(0)("FechaDocumento"))),
                                                   EscaparTextoSQL(dttEncargo.Rows(0)("Serie")),
                                                   Venta.Vendedor.Rows(0)("Vendedor"))
                            VGSQL.ExecuteSQL(strSQL, False, True)
                            VGSQL.ExecuteSQL("UPDATE PedidosClientes SET EntregaACuenta=" & Replace(CStr(dblImporteRecibos - dblImporteDevolver), Aplicacion.sSeparadorDecimales, ".") & " WHERE Año=" & intAñoEncargo & " AND Serie='" & EscaparTextoSQL(strSerieEncargo) & "' AND Numero=" & lngNumeroEncargo, False, True)
                        Else
                            VGSQL.ExecuteSQL("UPDATE PedidosClientes SET EntregaACuenta=0 WHERE Año=" & intAñoEncargo & " AND Serie='" & EscaparTextoSQL(strSerieEncargo) & "' AND Numero=" & lngNumeroEncargo, False, True)
                        End If
                    End If
                    ' Only the deposit-return till row is in arrPosiciones at this point. It gets
                    ' the customer movement id, and the list is cleared so the loop at 1296 sees
                    ' only the payment rows of this note.
                    If strIdMovimientoCliente.Length > 0 Then
                        For i = 0 To arrPosiciones.Count - 1
                            VGSQL.ExecuteSQL("UPDATE DiarioCaja SET IdMovimientoCliente ='" & EscaparTextoSQL(strIdMovimientoCliente) & "' WHERE Posicion=" & arrPosiciones(i), False, True)
                        Next
                    End If
                    arrPosiciones.Clear()
                End If
            End If
            ' Each grid row is one payment line. Its payment method and origin-currency amount
            ' come from columns that PreparaGrid keeps hidden, so the data bound to the grid must
            ' provide FormaDePago, DocumentoDePago, Importe and ImporteDivisaOrigen.
            For i = 0 To GridView.DataRowCount - 1
                strFormaDePago = CStr(GridView.GetRowCellValue(i, GridView.Columns("FormaDePago")))
                ' Each amount is rounded to the company's DecimalesImporte before it is added, so
                ' dblImporteTotal equals the sum of the amounts booked.
                dblImporte = Venta.RedondearDecimalesImporte(CDbl(GridView.GetRowCellValue(i, GridView.Columns("ImporteDivisaOrigen"))), CInt(Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")))
                dblImporteTotal += dblImporte
                ' Zero-amount payment lines create no till row and do not set blnHayImportes.
                If dblImporte <> 0 Then
                    ' dttImportesMovimiento receives a copy of each non-zero payment line, keeping
                    ' the unrounded grid values for DocumentoDePago, Importe and
                    ' ImporteDivisaOrigen, while the till row below stores the rounded amount.
                    drwFila = dttImportesMovimiento.NewRow()
                    drwFila("FormaDePago") = strFormaDePago
                    drwFila("DocumentoDePago") = GridView.GetRowCellValue(i, GridView.Columns("DocumentoDePago"))
                    drwFila("Importe") = GridView.GetRowCellValue(i, GridView.Columns("Importe"))
                    drwFila("ImporteDivisaOrigen") = GridView.GetRowCellValue(i, GridView.Columns("ImporteDivisaOrigen"))
                    dttImportesMovimiento.Rows.Add(drwFila)
                    ' The series comes, in order of precedence, from the client's series when that
                    ' option is on, then from the order's series for notes from an order, then
                    ' from the store's invoice series. A series picked on BtSerie overrides all of
                    ' them when series editing is on.
                    If Parametros.General.Configuracion.blnAlbaranSerieCliente AndAlso dttCliente.Rows(0)("Serie") IsNot DBNull.Value Then
                        strSerie = CStr(Venta.Cliente.Rows(0)("Serie"))
                    ElseIf Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "PC" AndAlso Venta.CabeceraPed IsNot Nothing AndAlso Parametros.Impresion.Ticket.blnHeredarSeriePedido Then
                        strSerie = CStr(Venta.CabeceraPed.Rows(0)("Serie"))
                    Else
                        strSerie = CStr(Aplicacion.dttTienda.Rows(0)("SerieFacturas"))
                    End If
                    ' The series lookup by BtSerie text repeats for every payment line. With the
                    ' same text each time, every payment row gets the same series, and that series
                    ' replaces the client, order or store choice made just before.
                    If Parametros.General.Configuracion.blnModificarSerieEnAlbaranes Then
                        dttSeries = VGSQL.ExecuteSQL2DT("SELECT * FROM SeriesDocumentos WHERE Notas=N'" & Replace(BtSerie.Text, "'", "''") & "'", False, True)
                        If dttSeries Is Nothing OrElse dttSeries.Rows.Count = 0 Then
                            dttSeries = VGSQL.ExecuteSQL2DT("SELECT * FROM SeriesDocumentos WHERE Serie=N'" & Replace(BtSerie.Text, "'", "''") & "'", False, True)
                        End If
                        strSerie = CStr(dttSeries.Rows(0)("Serie"))
                    End If
                    ' EditValue is used as a 1-based position in dttConceptos, hence the -1. The
                    ' text is cut to 50 characters.
                    strConcepto = Mid(Aplicacion.CadenaTraducidaT("frmMovimientoDeFondos", "FormText_AlbaranCliente", False) & " " & dttConceptos.Rows(txtIdConcepto.EditValue - 1)("Descripcion"), 1, 50)
                    ' The payment method row is loaded only to read its EsMoneda flag. The gateway
                    ' marker is added only when the sale was collected through the payment gateway
                    ' and that flag equals 1.
                    dttFormaPago = VGSQL.ExecuteSQL2DT("SELECT * FROM FormasDePago WHERE FormaDePago='" & Replace(strFormaDePago, "'", "''") & "'", False, True)
                    ' The gateway marker "(F)" or "(P)" is added after Mid has cut the text to 50
                    ' characters, so the stored concept can be up to 54 characters long.
                    If Aplicacion.blnCobradoConPasarelaPago AndAlso dttFormaPago IsNot Nothing AndAlso dttFormaPago.Rows.Count > 0 AndAlso dttFormaPago.Rows(0)("EsMoneda") = 1 Then
                        If PasarelaPago.PayLINK.PedirFirma = "S" Then
                            strConcepto &= " (F)"
                        Else
                            strConcepto &= " (P)"
                        End If
                    End If
                    ' The payment till row uses the same 20 columns as the deposit row. Ticket is
                    ' the delivery-note number, the amount is the positive rounded payment, and
                    ' the print format comes from the client's valued-note setting.
                    strSQL = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Concepto, "
                    strSQL &= " FormaDePago, CobroOPago, Importe, Situacion, Vendedor,ConceptoId, Cliente, Divisa,"
                    strSQL &= " CodigoDeCliente, Serie, Impreso, Cancelado, PosicionCinta, FormatoDocumento, EnviadoACentral)"
                    strSQL = strSQL & " VALUES (" & Aplicacion.intNumeroDeTienda & "," & Aplicacion.intNumeroDeCaja & ",CONVERT(Datetime,'" & dteFechaMovimiento & "',103),"
                    ' Ticket holds the note number assigned at the start. After the till rows are
                    ' read back, this Ticket becomes NumeroDocumento of each customer entry and of
                    ' the receipt.
                    strSQL &= Venta.Cabecera.Rows(0)("NumeroDeDocumento") & ","
                    strSQL = strSQL & "N'" & Replace(strConcepto, "'", "''") & "',"
                    strSQL = strSQL & "N'" & Replace(strFormaDePago, "'", "''") & "','C',"
                    strSQL = strSQL & Replace(CStr(dblImporte), Aplicacion.sSeparadorDecimales, ".") & ","
                    strSQL &= "'P'," & Venta.Vendedor.Rows(0)("Vendedor") & ","
                    ' ConceptoId takes the IdConcepto of the same dttConceptos row whose
                    ' Descripcion went into the concept text. Both therefore depend on
                    ' txtIdConcepto.EditValue being a valid 1-based position.
                    strSQL &= "N'" & EscaparTextoSQL(dttConceptos.Rows(txtIdConcepto.EditValue - 1)("IdConcepto")) & "',"
                    ' Cliente takes intIdCliente, the client chosen on the form, and
                    ' CodigoDeCliente takes the sale's client from Venta.Cliente. Both columns are
                    ' filled on every payment row.
                    strSQL = strSQL & intIdCliente & ",'" & EscaparTextoSQL(Aplicacion.strDivisa) & "',"
                    strSQL &= Venta.Cliente.Rows(0)("CodigoDeCliente") & ","
                    strSQL = strSQL & "N'" & EscaparTextoSQL(strSerie) & "',"
                    strSQL &= IIf(Parametros.Impresion.AlbaranCliente.blnImprimir, 1, 0) & ",0,"
                    strSQL = strSQL & lngPosicionCinta & ","
                    ' The print format depends on whether the client gets valued delivery notes.
                    If CBool(Venta.Cliente.Rows(0)("AlbaranValorado")) Then
                        strSQL = strSQL & "N'" & Parametros.Impresion.AlbaranCliente.strFormatoDocumentoValorado & "',"
                    Else
                        strSQL = strSQL & "N'" & Parametros.Impresion.AlbaranCliente.strFormatoDocumentoNoValorado & "',"
                    End If
                    strSQL &= "0)"
                    If Not Aplicacion.blnSQLCompac Then
                        strSQL &= " ;SELECT scope_identity();"
                        lngPosicion = CLng(VGSQL.ExecuteSQLScalar(strSQL, True))
                    Else
                        VGSQL.ExecuteSQL(strSQL, False, True)
                        strSQL = "SELECT @@IDENTITY"
                        lngPosicion = CLng(VGSQL.ExecuteSQLScalar(strSQL, True))
                    End If
                    blnHayImportes = True
                    ' The filter grows as "Posicion=12 OR Posicion=13" for the final re-read of
                    ' the till rows.
                    strFiltroDiario &= IIf(strFiltroDiario.Length > 0, " OR Posicion=" & lngPosicion, "Posicion=" & lngPosicion)
                    ' Each position goes into two places. The filter text is used to read all till
                    ' rows back in one query, and arrPosiciones drives the per-row customer
                    ' entries and the concept rewrite.
                    arrPosiciones.Add(lngPosicion)
                End If
            Next
            ' dblDescuentoComun starts as the first line's discount and drops to 0 as soon as any
            ' line differs. Example: line discounts 10, 10, 10 keep 10, while 10 and 5 give 0.
            ' Venta.Lineas must therefore hold at least one row.
            dblDescuentoComun = CDbl(Venta.Lineas.Rows(0)("PorDescuento"))
            For j = 1 To Venta.Lineas.Rows.Count - 1
                If dblDescuentoComun <> Venta.Lineas.Rows(j)("PorDescuento") Then
                    dblDescuentoComun = 0
                    Exit For
                End If
            Next
            ' A shared discount is moved to the header only when it also equals the client's
            ' Descuento1. Example: every line at 10 with the client at 5 gives 0, so the lines
            ' keep their own discounts and the header gets none.
            If dblDescuentoComun > 0 AndAlso Venta.Cliente.Rows(0)("Descuento1") <> dblDescuentoComun Then
                dblDescuentoComun = 0
            End If
            ' The Posicion=-1 query returns no rows but supplies the AlbaranCliente column schema
            ' for the header row built next. Columns not assigned below keep DBNull until the
            ' insert writes them.
            dttAlbaranCliente = VGSQL.ExecuteSQL2DT("SELECT * FROM AlbaranCliente WHERE Posicion=-1", False, True)
            drwFila = dttAlbaranCliente.NewRow()
            ' Carriage starts as an empty string and 0. It changes only when the note comes from
            ' an order ('PC' origin) that carries Portes or ImportePortes.
            strPortes = ""
            dblImportePortes = 0
            With dttAlbaranCliente
                drwFila("Año") = Year(dteFechaMovimiento)
                If Parametros.General.Configuracion.blnAlbaranSerieCliente AndAlso dttCliente.Rows(0)("Serie") IsNot DBNull.Value Then
                    drwFila("Serie") = Venta.Cliente.Rows(0)("Serie")
                Else
                    ' Carriage is read only in this Else branch. When the client's series applies,
                    ' strPortes and dblImportePortes stay empty and 0 even for a note that comes
                    ' from an order, and those are the values stored.
                    If Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "PC" AndAlso Venta.CabeceraPed IsNot Nothing Then
                        If Venta.CabeceraPed.Rows(0)("Portes") IsNot DBNull.Value Then
                            strPortes = CStr(Venta.CabeceraPed.Rows(0)("Portes"))
                        End If
                        If Venta.CabeceraPed.Rows(0)("ImportePortes") IsNot DBNull.Value Then
                            dblImportePortes = CDbl(Venta.CabeceraPed.Rows(0)("ImportePortes"))
                        End If
                    End If
                    If Parametros.Impresion.Ticket.blnHeredarSeriePedido AndAlso Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "PC" AndAlso Venta.CabeceraPed IsNot Nothing Then
                        drwFila("Serie") = Venta.CabeceraPed.Rows(0)("Serie")
                    Else
                        drwFila("Serie") = Aplicacion.dttTienda.Rows(0)("SerieFacturas")
                    End If
                End If
                If Parametros.General.Configuracion.blnModificarSerieEnAlbaranes Then
                    dttSeries = VGSQL.ExecuteSQL2DT("SELECT * FROM SeriesDocumentos WHERE Notas=N'" & Replace(BtSerie.Text, "'", "''") & "'", False, True)
                    If dttSeries Is Nothing OrElse dttSeries.Rows.Count = 0 Then
                        dttSeries = VGSQL.ExecuteSQL2DT("SELECT * FROM SeriesDocumentos WHERE Serie=N'" & Replace(BtSerie.Text, "'", "''") & "'", False, True)
                    End If
                    drwFila("Serie") = dttSeries.Rows(0)("Serie")
                End If
                ' The number assigned before the transaction is copied to the header row and kept
                ' in lngNumeroAlbaran. The lines take their Numero from this row, and the
                ' web-service call receives lngNumeroAlbaran.
                drwFila("Numero") = Venta.Cabecera.Rows(0)("NumeroDeDocumento")
                lngNumeroAlbaran = CLng(drwFila("Numero"))
                ' The client's address fields are copied as they are, DBNull included. The insert
                ' then writes each DBNull as SQL null.
                drwFila("CodigoDeCliente") = Venta.Cliente.Rows(0)("CodigoDeCliente")
                drwFila("DomicilioCliente") = Venta.Cliente.Rows(0)("Domicilio")
                drwFila("PoblacionCliente") = Venta.Cliente.Rows(0)("Poblacion")
                drwFila("CodigoPostalCliente") = Venta.Cliente.Rows(0)("CodigoPostal")
                drwFila("ProvinciaCliente") = Venta.Cliente.Rows(0)("Provincia")
                drwFila("PaisCliente") = Venta.Cliente.Rows(0)("Pais")
                ' With UsarIBAN set, only IBAN is used, and a null IBAN leaves the account empty.
                ' Otherwise CodigoDeCuenta is used when present.
                If Venta.Cliente.Rows(0)("UsarIBAN") IsNot DBNull.Value AndAlso Venta.Cliente.Rows(0)("UsarIBAN") Then
                    If Venta.Cliente.Rows(0)("IBAN") IsNot DBNull.Value Then
                        drwFila("CodigoDeCuenta") = Venta.Cliente.Rows(0)("IBAN")
                    End If
                ElseIf Venta.Cliente.Rows(0)("CodigoDeCuenta") IsNot DBNull.Value Then
                    drwFila("CodigoDeCuenta") = Venta.Cliente.Rows(0)("CodigoDeCuenta")
                End If
                ' The collection-address fields are copied only when the client has them, so an
                ' absent value leaves the header column DBNull, which is written as null.
                If Venta.Cliente.Rows(0)("CodigoPostalCobro") IsNot DBNull.Value Then
                    drwFila("CodigoPostalCobro") = Venta.Cliente.Rows(0)("CodigoPostalCobro")
                End If
                If Venta.Cliente.Rows(0)("DomicilioAgenciaCobro") IsNot DBNull.Value Then
                    drwFila("DomicilioAgenciaCobro") = Venta.Cliente.Rows(0)("DomicilioAgenciaCobro")
                End If
                If Venta.Cliente.Rows(0)("PoblacionCobro") IsNot DBNull.Value Then
                    drwFila("PoblacionCobro") = Venta.Cliente.Rows(0)("PoblacionCobro")
                End If
                If Venta.Cliente.Rows(0)("EntidadParaCobro") IsNot DBNull.Value Then
                    drwFila("NombreCobro") = Venta.Cliente.Rows(0)("EntidadParaCobro")
                End If
                If Venta.Cliente.Rows(0)("TipoFacturacion") IsNot DBNull.Value Then
                    drwFila("TipoDeFacturacion") = Venta.Cliente.Rows(0)("TipoFacturacion")
                End If
                If Venta.Cliente.Rows(0)("Portes") IsNot DBNull.Value Then
                    drwFila("Portes") = Venta.Cliente.Rows(0)("Portes")
                Else
                    drwFila("Portes") = "N"
                End If
                drwFila("FechaDocumento") = dteFechaMovimiento.Date
                ' The header's Vendedor is the sale header's CodigoDeVendedorUltimo. The till
                ' rows, receipts and balance receipt instead carry the seller in Venta.Vendedor.
                drwFila("Vendedor") = Venta.Cabecera.Rows(0)("CodigoDeVendedorUltimo")
                ' The configured exit warehouse is used when it is above 0, otherwise the store
                ' number. The lines copy it unless an order line supplies its own.
                If Parametros.General.Configuracion.intAlmacenSalida > 0 Then
                    drwFila("CodigoDeAlmacen") = Parametros.General.Configuracion.intAlmacenSalida
                Else
                    drwFila("CodigoDeAlmacen") = Aplicacion.intNumeroDeTienda
                End If
                ' The same three client flags, read again from Venta.Cliente, also drive the line
                ' price conversion below. ExentoDeIva skips it, and VentasConIvaIncluido decides
                ' the direction.
                drwFila("ClienteExentoDeIva") = Venta.Cliente.Rows(0)("ExentoDeIva")
                drwFila("ClienteConVentasIvaIncluido") = Venta.Cliente.Rows(0)("VentasConIvaIncluido")
                drwFila("ClienteConRecargoDeEquivalencia") = Venta.Cliente.Rows(0)("RecargoEnElIva")
                ' EntregaACuenta is the rounded total collected on this note. It is assigned
                ' again, with the same value, further down, next to its Divisa1 copy.
                drwFila("EntregaACuenta") = dblImporteTotal
                drwFila("Franquicia") = False
                If Venta.Cliente.Rows(0)("Pais") IsNot DBNull.Value Then
                    drwFila("Pais") = Venta.Cliente.Rows(0)("Pais")
                End If
                If Venta.Cliente.Rows(0)("Provincia") IsNot DBNull.Value Then
                    drwFila("Provincia") = Venta.Cliente.Rows(0)("Provincia")
                End If
                If Venta.Cliente.Rows(0)("Nombre") IsNot DBNull.Value Then
                    drwFila("Nombre") = Venta.Cliente.Rows(0)("Nombre")
                End If
                ' Observaciones is set only when the memo holds text, so an empty memo leaves the
                ' column DBNull and the insert writes null.
                If Not txtDescripcion Is DBNull.Value AndAlso txtDescripcion.Text <> "" Then
                    drwFila("Observaciones") = txtDescripcion.Text
                End If
                ' A new note is stored as pending ('P'), in the current store, and marked for
                ' invoicing.
                drwFila("Situacion") = "P"
                drwFila("Tienda") = Aplicacion.intNumeroDeTienda
                drwFila("Facturar") = True
                ' The final billing type is the client's TipoFacturacion, else the company's, else
                ' 'D'. Example: a client with none and a company with none gives 'D'.
                If Venta.Cliente.Rows(0)("TipoFacturacion") Is DBNull.Value Then
                    If Parametros.General.Empresa.dttEmpresa.Rows(0)("TipoFacturacion") Is DBNull.Value Then
                        drwFila("TipoDeFacturacion") = "D"
                    Else
                        drwFila("TipoDeFacturacion") = Parametros.General.Empresa.dttEmpresa.Rows(0)("TipoFacturacion")
                    End If
                Else
                    drwFila("TipoDeFacturacion") = Venta.Cliente.Rows(0)("TipoFacturacion")
                End If
                drwFila("NumeroDeEmpresa") = Parametros.General.Empresa.dttEmpresa.Rows(0)("NumeroDeEmpresa")
                drwFila("TipoDeIvaPorDefecto") = Parametros.General.Empresa.dttEmpresa.Rows(0)("Iva")
                ' The default VAT rate and equivalence surcharge are looked up in IvaEmpresa by
                ' the company's Iva type. The insert writes them as SQL null when they come back
                ' as DBNull.
                drwFila("PorIvaPorDefecto") = VGSQL.ExecuteSQLScalar("SELECT Valor FROM IvaEmpresa WHERE Tipo='" & EscaparTextoSQL(Parametros.General.Empresa.dttEmpresa.Rows(0)("Iva")) & "'", True)
                drwFila("PorRecargoPorDefecto") = VGSQL.ExecuteSQLScalar("SELECT RecargoEquivalencia FROM IvaEmpresa WHERE Tipo='" & EscaparTextoSQL(Parametros.General.Empresa.dttEmpresa.Rows(0)("Iva")) & "'", True)
                ' The second discount, the prompt-payment discount and financing start at zero, as
                ' do their Divisa1 copies a few lines further down.
                drwFila("NumImpresiones") = 0
                drwFila("Descuento2") = 0
                drwFila("ImporteDto2") = 0
                drwFila("DescuentoPp") = 0
                drwFila("ImporteDtoPp") = 0
                drwFila("Financ") = 0
                drwFila("ImporteFinanc") = 0
                If Venta.Cliente.Rows(0)("TipoFacturacion") IsNot DBNull.Value Then
                    drwFila("TipoDeFacturacion") = Venta.Cliente.Rows(0)("TipoFacturacion")
                End If
                drwFila("ImportePortesA") = 0
                drwFila("ImporteDto2a") = 0
                drwFila("ImporteDtoPpa") = 0
                drwFila("ImporteFinancA") = 0
                drwFila("Descuento1") = dblDescuentoComun
                ' ImporteDto1 is set to 0 first so that the 100% branch, which adds each line's
                ' ImportePVP with +=, starts its sum from zero rather than from DBNull.
                drwFila("ImporteDto1") = 0
                ' ImporteDto1 is the discount amount implied by the net total: gross = total * 100
                ' / (100 - discount), and discount amount = gross - total. Example: total 90 at
                ' 10% gives gross 100 and a discount of 10. At 100% with a zero total the formula
                ' would divide by zero, so the discount is taken as the sum of the lines'
                ' ImportePVP.
                If dblDescuentoComun = 100 AndAlso Venta.ImporteTotalVenta = 0 Then
                    For j = 0 To Venta.Lineas.Rows.Count - 1
                        drwFila("ImporteDto1") += Venta.Lineas.Rows(j)("ImportePVP")
                    Next
                Else
                    drwFila("ImporteDto1") = 100 * Venta.ImporteTotalVenta / (100 - dblDescuentoComun) - Venta.ImporteTotalVenta
                End If
                ' Columns ending in "a" hold the value in Divisa1: value times the factor.
                ' Example: 100 at a factor of 1.1 gives 110.
                drwFila("ImporteDto1a") = drwFila("ImporteDto1") * Aplicacion.dblFactorCambioDeDivisaADivisa1
                ' The three tax buckets are read from Venta.Impuestos rows 0 to 2, so that table
                ' needs at least three rows. A rate is stored only when its quota is above 0, so
                ' empty buckets store 0%.
                drwFila("BaseImponible1") = Venta.Impuestos.Rows(0)("ImporteBase")
                drwFila("BaseImponible1a") = drwFila("BaseImponible1") * Aplicacion.dblFactorCambioDeDivisaADivisa1
                drwFila("CuotaIva1") = Venta.Impuestos.Rows(0)("ImporteImpuestos")
                If drwFila("CuotaIva1") > 0 Then
                    drwFila("PorIva1") = Venta.Impuestos.Rows(0)("Valor")
                Else
                    drwFila("PorIva1") = 0
                End If
                drwFila("CuotaIva1a") = drwFila("CuotaIva1") * Aplicacion.dblFactorCambioDeDivisaADivisa1
                drwFila("CuotaRecargo1") = Venta.Impuestos.Rows(0)("ImporteRecargoImpuestos")
                If drwFila("CuotaRecargo1") > 0 Then
                    drwFila("PorRecargo1") = Venta.Impuestos.Rows(0)("RecargoEquivalencia")
                Else
                    drwFila("PorRecargo1") = 0
                End If
                drwFila("CuotaRecargo1a") = drwFila("CuotaRecargo1") * Aplicacion.dblFactorCambioDeDivisaADivisa1
                drwFila("BaseImponible2") = Venta.Impuestos.Rows(1)("ImporteBase")
                drwFila("BaseImponible2a") = drwFila("BaseImponible2") * Aplicacion.dblFactorCambioDeDivisaADivisa1
                drwFila("CuotaIva2") = Venta.Impuestos.Rows(1)("ImporteImpuestos")
                If drwFila("CuotaIva2") > 0 Then
                    drwFila("PorIva2") = Venta.Impuestos.Rows(1)("Valor")
                Else
                    drwFila("PorIva2") = 0
                End If
                drwFila("CuotaIva2a") = drwFila("CuotaIva2") * Aplicacion.dblFactorCambioDeDivisaADivisa1
                drwFila("CuotaRecargo2") = Venta.Impuestos.Rows(1)("ImporteRecargoImpuestos")
                If drwFila("CuotaRecargo2") > 0 Then
                    drwFila("PorRecargo2") = Venta.Impuestos.Rows(1)("RecargoEquivalencia")
                Else
                    drwFila("PorRecargo2") = 0
                End If
                drwFila("CuotaRecargo2a") = drwFila("CuotaRecargo2") * Aplicacion.dblFactorCambioDeDivisaADivisa1
                drwFila("BaseImponible3") = Venta.Impuestos.Rows(2)("ImporteBase")
                drwFila("BaseImponible3a") = drwFila("BaseImponible3") * Aplicacion.dblFactorCambioDeDivisaADivisa1
                drwFila("CuotaIva3") = Venta.Impuestos.Rows(2)("ImporteImpuestos")
                If drwFila("CuotaIva3") > 0 Then
                    drwFila("PorIva3") = Venta.Impuestos.Rows(2)("Valor")
                Else
                    drwFila("PorIva3") = 0
                End If
                drwFila("CuotaIva3a") = drwFila("CuotaIva3") * Aplicacion.dblFactorCambioDeDivisaADivisa1
                drwFila("CuotaRecargo3") = Venta.Impuestos.Rows(2)("ImporteRecargoImpuestos")
                If drwFila("CuotaRecargo3") > 0 Then
                    drwFila("PorRecargo3") = Venta.Impuestos.Rows(2)("RecargoEquivalencia")
                Else
                    drwFila("PorRecargo3") = 0
                End If
                drwFila("CuotaRecargo3a") = drwFila("CuotaRecargo3") * Aplicacion.dblFactorCambioDeDivisaADivisa1
                ' Total is the sale's total in the company currency, and Divisa is the company's
                ' currency code. TotalA is derived from Total once the exchange factor is known.
                drwFila("Total") = Venta.ImporteTotalVenta
                drwFila("Divisa") = Parametros.General.Empresa.dttEmpresa.Rows(0)("Divisa")
                ' Without a secondary currency, FactorCambio is 1 and Divisa1 stays DBNull, which
                ' the insert writes as null.
                If Parametros.General.Empresa.dttEmpresa.Rows(0)("Divisa1") Is DBNull.Value Then
                    drwFila("FactorCambio") = 1
                Else
                    drwFila("Divisa1") = Parametros.General.Empresa.dttEmpresa.Rows(0)("Divisa1")
                    drwFila("FactorCambio") = Aplicacion.dblFactorCambioDeDivisaADivisa1
                End If
                ' The payment method is the client's own, or the configured habitual method when
                ' the client has none. The insert writes it without a null check, so one of the
                ' two must hold a value.
                If Venta.Cliente.Rows(0)("FormaDePago") Is DBNull.Value Then
                    drwFila("FormaDePago") = Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual
                Else
                    drwFila("FormaDePago") = Venta.Cliente.Rows(0)("FormaDePago")
                End If
                drwFila("EntregaACuenta") = dblImporteTotal
                drwFila("EntregaACuentaA") = dblImporteTotal * Aplicacion.dblFactorCambioDeDivisaADivisa1
                drwFila("TotalA") = drwFila("Total") * Aplicacion.dblFactorCambioDeDivisaADivisa1
                ' Carriage comes from the originating order when the note comes from one, else an
                ' empty string and 0. These are the values saved, as they come after the
                ' client-based Portes assignment.
                drwFila("Portes") = strPortes
                drwFila("ImportePortes") = dblImportePortes
                ' The transport agency is copied only when the client has one; otherwise the
                ' header keeps DBNull and the insert writes null.
                If Venta.Cliente.Rows(0)("AgenciaDeTransporte") IsNot DBNull.Value Then
                    drwFila("AgenciaDeTransporte") = Venta.Cliente.Rows(0)("AgenciaDeTransporte")
                End If
            End With
            dttAlbaranCliente.Rows.Add(drwFila)
            ' AcceptChanges marks the row Unchanged. It is written by the explicit INSERT or by
            ' the web service.
            drwFila.AcceptChanges()
            ' The header is inserted locally only when delivery notes are not sent online;
            ' otherwise it goes with the web-service call at 1427.
            If Not Aplicacion.blnUtilizarWS OrElse Not Aplicacion.dttTienda.Rows(0)("OnlineFacturasAlbaranes") Then
                With dttAlbaranCliente
                    strSQL = "INSERT INTO AlbaranCliente (Año,Numero,Serie,CodigoDeCliente,FechaDocumento, Vendedor,CodigoDeAlmacen,ClienteExentoDeIva,"
                    strSQL &= " ClienteConVentasIvaIncluido,ClienteConRecargoDeEquivalencia,Tienda,FormaDePago,NumeroDeEmpresa,"
                    strSQL &= " Situacion,EntregaACuenta,Divisa,FactorCambio, Total,TotalA,BaseImponible1,PorIva1,CuotaIva1,BaseImponible1a,"
                    strSQL &= " CuotaIva1a,BaseImponible2,PorIva2, CuotaIva2,BaseImponible2a,CuotaIva2a, BaseImponible3,PorIva3,CuotaIva3,"
                    strSQL &= " BaseImponible3a,CuotaIva3a,EntregaACuentaA, Franquicia,Facturar,TipoDeIvaPorDefecto,PorIvaPorDefecto,"
                    strSQL &= " PorRecargoPorDefecto,NumImpresiones,Descuento2, ImporteDto2,DescuentoPp,ImporteDtoPp, Financ,ImporteFinanc,ImportePortesA,"
                    strSQL &= " ImporteDto2a,ImporteDtoPpa,ImporteFinancA, Condicional,AlbaranTienda,PortesCalculados,EnviadoACentral,"
                    strSQL &= " BloquearStocks,EnvioElectronico,BloquearEntregaACuenta,Portes, NombreEnvio,DomicilioEnvio,PoblacionEnvio,CodigoPostalEnvio,"
                    strSQL &= " PaisEnvio,CodigoDeCuenta,CodigoPostalCobro,DomicilioAgenciaCobro, PoblacionCobro,TipoDeFacturacion,Nombre,Observaciones,"
                    strSQL &= " Pais,Provincia,Divisa1,Descuento1,ImporteDto1,ImporteDto1a,PorRecargo1, CuotaRecargo1,CuotaRecargo1a,PorRecargo2,"
                    strSQL &= " CuotaRecargo2,CuotaRecargo2a, PorRecargo3,CuotaRecargo3,CuotaRecargo3a, "
                    strSQL &= " DomicilioCliente,PoblacionCliente,CodigoPostalCliente,ProvinciaCliente,PaisCliente,ImportePortes,AgenciaDeTransporte)"
                    ' The values must follow the column list order exactly. DBNull becomes SQL
                    ' null, and flags become 0 or 1, with null flags stored as 0.
                    strSQL &= " VALUES (" & .Rows(0)("Año") & "," & .Rows(0)("Numero") & ",'" & EscaparTextoSQL(.Rows(0)("Serie")) & "'," & .Rows(0)("CodigoDeCliente") & ",CONVERT(Datetime,'"
                    strSQL &= .Rows(0)("FechaDocumento") & "',103)," & .Rows(0)("Vendedor") & "," & .Rows(0)("CodigoDeAlmacen") & ","
                    If .Rows(0)("ClienteExentoDeIva") Is DBNull.Value Then
                        strSQL &= "0,"
                    Else
                        strSQL &= IIf(CBool(.Rows(0)("ClienteExentoDeIva")), 1, 0) & ","
                    End If
                    If .Rows(0)("ClienteConVentasIvaIncluido") Is DBNull.Value Then
                        strSQL &= "0,"
                    Else
                        strSQL &= IIf(CBool(.Rows(0)("ClienteConVentasIvaIncluido")), 1, 0) & ","
                    End If
                    If .Rows(0)("ClienteConRecargoDeEquivalencia") Is DBNull.Value Then
                        strSQL &= "0,"
                    Else
                        strSQL &= IIf(CBool(.Rows(0)("ClienteConRecargoDeEquivalencia")), 1, 0) & ","
                    End If
                    ' Tienda, FormaDePago and NumeroDeEmpresa are written without null checks, so
                    ' each must have been set on the header row by this point.
                    strSQL &= .Rows(0)("Tienda") & ",'" & EscaparTextoSQL(.Rows(0)("FormaDePago")) & "'," & .Rows(0)("NumeroDeEmpresa") & ","
                    If .Rows(0)("Situacion") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL &= "'" & EscaparTextoSQL(.Rows(0)("Situacion")) & "'" & ","
                    End If
                    If .Rows(0)("EntregaACuenta") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & Replace(CStr(.Rows(0)("EntregaACuenta")), Aplicacion.sSeparadorDecimales, ".") & ",'"
                    End If
                    ' Divisa, FactorCambio and Total are written without null checks. FactorCambio
                    ' is set on both branches of the Divisa1 test, to 1 or to the Divisa1 factor.
                    strSQL &= EscaparTextoSQL(.Rows(0)("Divisa")) & "'," & Replace(CStr(.Rows(0)("FactorCambio")), Aplicacion.sSeparadorDecimales, ".") & "," & Replace(CStr(.Rows(0)("Total")), Aplicacion.sSeparadorDecimales, ".") & ","
                    If .Rows(0)("TotalA") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & Replace(CStr(.Rows(0)("TotalA")), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("BaseImponible1") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & Replace(CStr(.Rows(0)("BaseImponible1")), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("PorIva1") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & Replace(CStr(.Rows(0)("PorIva1")), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("CuotaIva1") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & Replace(CStr(.Rows(0)("CuotaIva1")), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("BaseImponible1a") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & Replace(CStr(.Rows(0)("BaseImponible1a")), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("CuotaIva1a") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & Replace(CStr(.Rows(0)("CuotaIva1a")), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("BaseImponible2") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & Replace(CStr(.Rows(0)("BaseImponible2")), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("PorIva2") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & Replace(CStr(.Rows(0)("PorIva2")), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("CuotaIva2") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & Replace(CStr(.Rows(0)("CuotaIva2")), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("BaseImponible2a") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & Replace(CStr(.Rows(0)("BaseImponible2a")), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("CuotaIva2a") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & Replace(CStr(.Rows(0)("CuotaIva2a")), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("BaseImponible3") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & Replace(CStr(.Rows(0)("BaseImponible3")), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("PorIva3") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & Replace(CStr(.Rows(0)("PorIva3")), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("CuotaIva3") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & Replace(CStr(.Rows(0)("CuotaIva3")), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("BaseImponible3a") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & Replace(CStr(.Rows(0)("BaseImponible3a")), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("CuotaIva3a") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & Replace(CStr(.Rows(0)("CuotaIva3a")), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("EntregaACuentaA") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & Replace(CStr(.Rows(0)("EntregaACuentaA")), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("Franquicia") Is DBNull.Value Then
                        strSQL &= "0,"
                    Else
                        strSQL &= IIf(CBool(.Rows(0)("Franquicia")), 1, 0) & ","
                    End If
                    If .Rows(0)("Facturar") Is DBNull.Value Then
                        strSQL &= "0,"
                    Else
                        strSQL &= IIf(CBool(.Rows(0)("Facturar")), 1, 0) & ","
                    End If
                    If .Rows(0)("TipoDeIvaPorDefecto") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL &= "'" & EscaparTextoSQL(.Rows(0)("TipoDeIvaPorDefecto")) & "'" & ","
                    End If
                    If .Rows(0)("PorIvaPorDefecto") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & Replace(CStr(.Rows(0)("PorIvaPorDefecto")), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("PorRecargoPorDefecto") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & Replace(CStr(.Rows(0)("PorRecargoPorDefecto")), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    ' NumImpresiones is written without a null check. It was set to 0 when the
                    ' header row was built.
                    strSQL &= .Rows(0)("NumImpresiones") & ","
                    If .Rows(0)("Descuento2") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & Replace(CStr(.Rows(0)("Descuento2")), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("ImporteDto2") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & Replace(CStr(.Rows(0)("ImporteDto2")), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("DescuentoPp") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & Replace(CStr(.Rows(0)("DescuentoPp")), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("ImporteDtoPp") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & Replace(CStr(.Rows(0)("ImporteDtoPp")), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("Financ") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & Replace(CStr(.Rows(0)("Financ")), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("ImporteFinanc") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & Replace(CStr(.Rows(0)("ImporteFinanc")), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("ImportePortesA") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & Replace(CStr(.Rows(0)("ImportePortesA")), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("ImporteDto2a") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & Replace(CStr(.Rows(0)("ImporteDto2a")), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("ImporteDtoPpa") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & Replace(CStr(.Rows(0)("ImporteDtoPpa")), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("ImporteFinancA") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & Replace(CStr(.Rows(0)("ImporteFinancA")), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    ' Condicional, AlbaranTienda, PortesCalculados, EnviadoACentral,
                    ' BloquearStocks, EnvioElectronico and BloquearEntregaACuenta are not assigned
                    ' on the header row, so each writes 0 whenever the row holds DBNull.
                    If .Rows(0)("Condicional") Is DBNull.Value Then
                        strSQL &= "0,"
                    Else
                        strSQL &= IIf(CBool(.Rows(0)("Condicional")), 1, 0) & ","
                    End If
                    If .Rows(0)("AlbaranTienda") Is DBNull.Value Then
                        strSQL &= "0,"
                    Else
                        strSQL &= IIf(CBool(.Rows(0)("AlbaranTienda")), 1, 0) & ","
                    End If
                    If .Rows(0)("PortesCalculados") Is DBNull.Value Then
                        strSQL &= "0,"
                    Else
                        strSQL &= IIf(CBool(.Rows(0)("PortesCalculados")), 1, 0) & ","
                    End If
                    If .Rows(0)("EnviadoACentral") Is DBNull.Value Then
                        strSQL &= "0,"
                    Else
                        strSQL &= IIf(CBool(.Rows(0)("EnviadoACentral")), 1, 0) & ","
                    End If
                    If .Rows(0)("BloquearStocks") Is DBNull.Value Then
                        strSQL &= "0,"
                    Else
                        strSQL &= IIf(CBool(.Rows(0)("BloquearStocks")), 1, 0) & ","
                    End If
                    If .Rows(0)("EnvioElectronico") Is DBNull.Value Then
                        strSQL &= "0,"
                    Else
                        strSQL &= IIf(CBool(.Rows(0)("EnvioElectronico")), 1, 0) & ","
                    End If
                    If .Rows(0)("BloquearEntregaACuenta") Is DBNull.Value Then
                        strSQL &= "0,"
                    Else
                        strSQL &= IIf(CBool(.Rows(0)("BloquearEntregaACuenta")), 1, 0) & ","
                    End If
                    If .Rows(0)("Portes") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & "N'" & Replace(CStr(.Rows(0)("Portes")), "'", "''") & "',"
                    End If
                    ' The shipping fields NombreEnvio, DomicilioEnvio, PoblacionEnvio,
                    ' CodigoPostalEnvio and PaisEnvio are not assigned on the header row, so each
                    ' is written as null when the row holds DBNull.
                    If .Rows(0)("NombreEnvio") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & "N'" & Replace(CStr(.Rows(0)("NombreEnvio")), "'", "''") & "',"
                    End If
                    If .Rows(0)("DomicilioEnvio") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & "N'" & Replace(CStr(.Rows(0)("DomicilioEnvio")), "'", "''") & "',"
                    End If
                    If .Rows(0)("PoblacionEnvio") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & "N'" & Replace(CStr(.Rows(0)("PoblacionEnvio")), "'", "''") & "',"
                    End If
                    If .Rows(0)("CodigoPostalEnvio") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & "N'" & Replace(CStr(.Rows(0)("CodigoPostalEnvio")), "'", "''") & "',"
                    End If
                    If .Rows(0)("PaisEnvio") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & "N'" & Replace(CStr(.Rows(0)("PaisEnvio")), "'", "''") & "',"
                    End If
                    If .Rows(0)("CodigoDeCuenta") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & "N'" & Replace(CStr(.Rows(0)("CodigoDeCuenta")), "'", "''") & "',"
                    End If
                    If .Rows(0)("CodigoPostalCobro") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & "N'" & Replace(CStr(.Rows(0)("CodigoPostalCobro")), "'", "''") & "',"
                    End If
                    If .Rows(0)("DomicilioAgenciaCobro") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & "N'" & Replace(CStr(.Rows(0)("DomicilioAgenciaCobro")), "'", "''") & "',"
                    End If
                    If .Rows(0)("PoblacionCobro") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & "N'" & Replace(CStr(.Rows(0)("PoblacionCobro")), "'", "''") & "',"
                    End If
                    If .Rows(0)("TipoDeFacturacion") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & "N'" & Replace(CStr(.Rows(0)("TipoDeFacturacion")), "'", "''") & "',"
                    End If
                    If .Rows(0)("Nombre") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & "N'" & Replace(CStr(.Rows(0)("Nombre")), "'", "''") & "',"
                    End If
                    If .Rows(0)("Observaciones") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & "N'" & Replace(CStr(.Rows(0)("Observaciones")), "'", "''") & "',"
                    End If
                    If .Rows(0)("Pais") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & "N'" & Replace(CStr(.Rows(0)("Pais")), "'", "''") & "',"
                    End If
                    If .Rows(0)("Provincia") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & "N'" & Replace(CStr(.Rows(0)("Provincia")), "'", "''") & "',"
                    End If
                    If .Rows(0)("Divisa1") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & "N'" & Replace(CStr(.Rows(0)("Divisa1")), "'", "''") & "',"
                    End If
                    If .Rows(0)("Descuento1") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & Replace(CStr(.Rows(0)("Descuento1")), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("ImporteDto1") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & Replace(CStr(.Rows(0)("ImporteDto1")), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("ImporteDto1a") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & Replace(CStr(.Rows(0)("ImporteDto1a")), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("PorRecargo1") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & Replace(CStr(.Rows(0)("PorRecargo1")), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("CuotaRecargo1") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & Replace(CStr(.Rows(0)("CuotaRecargo1")), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("CuotaRecargo1a") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & Replace(CStr(.Rows(0)("CuotaRecargo1a")), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("PorRecargo2") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & Replace(CStr(.Rows(0)("PorRecargo2")), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("CuotaRecargo2") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & Replace(CStr(.Rows(0)("CuotaRecargo2")), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("CuotaRecargo2a") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & Replace(CStr(.Rows(0)("CuotaRecargo2a")), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("PorRecargo3") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & Replace(CStr(.Rows(0)("PorRecargo3")), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("CuotaRecargo3") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & Replace(CStr(.Rows(0)("CuotaRecargo3")), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("CuotaRecargo3a") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & Replace(CStr(.Rows(0)("CuotaRecargo3a")), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("DomicilioCliente") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & "N'" & Replace(CStr(.Rows(0)("DomicilioCliente")), "'", "''") & "',"
                    End If
                    If .Rows(0)("PoblacionCliente") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & "N'" & Replace(CStr(.Rows(0)("PoblacionCliente")), "'", "''") & "',"
                    End If
                    If .Rows(0)("CodigoPostalCliente") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & "N'" & Replace(CStr(.Rows(0)("CodigoPostalCliente")), "'", "''") & "',"
                    End If
                    If .Rows(0)("ProvinciaCliente") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & "N'" & Replace(CStr(.Rows(0)("ProvinciaCliente")), "'", "''") & "',"
                    End If
                    If .Rows(0)("PaisCliente") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & "N'" & Replace(CStr(.Rows(0)("PaisCliente")), "'", "''") & "',"
                    End If
                    If .Rows(0)("ImportePortes") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & Replace(CStr(.Rows(0)("ImportePortes")), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("AgenciaDeTransporte") Is DBNull.Value Then
                        strSQL &= "null)"
                    Else
                        strSQL = strSQL & "N'" & Replace(CStr(.Rows(0)("AgenciaDeTransporte")), "'", "''") & "')"
                    End If
                End With
                VGSQL.ExecuteSQL(strSQL, False, True)
                ' The local path audits here. The online path audits at 1436 with the number as it
                ' stands after the web-service call.
                Rutinas.GrabarAuditoria(Aplicacion.CadenaTraducidaT("Generico", "Albaran", False).ToUpper(), Aplicacion.CadenaTraducidaT("Generico", "Numero", False), CStr(dttAlbaranCliente.Rows(0)("Serie") & "-" & dttAlbaranCliente.Rows(0)("Numero") & "/" & dttAlbaranCliente.Rows(0)("Año")), "A")
            End If
            ' sSerie must be set here, before the stock movements, because their NumeroDocumento
            ' is built as sSerie plus the document number.
            iAño = CInt(dttAlbaranCliente.Rows(0)("Año"))
            sSerie = CStr(dttAlbaranCliente.Rows(0)("Serie"))
            iNumero = CInt(dttAlbaranCliente.Rows(0)("Numero"))
            ' The Contador=-1 query returns no rows but supplies the DetalleAlbaranCliente schema.
            ' That empty table then receives one row per sale line.
            dttDetalleAlbaran = VGSQL.ExecuteSQL2DT("SELECT * FROM DetalleAlbaranCliente WHERE Contador=-1", False, True)
            For j = 0 To Venta.Lineas.Rows.Count - 1
                ' The order line is looked up only for lines that came from the order
                ' (LineaDeDocumentoOrigen > 0). Its link fields and warehouse then replace the
                ' header warehouse on the note line.
                If CancelarEncargo IsNot Nothing AndAlso Venta.Lineas.Rows(j)("LineaDeDocumentoOrigen") > 0 Then
                    dttDetallePedido = VGSQL.ExecuteSQL2DT("SELECT * FROM DetallePedidosCliente WHERE Contador=" & Venta.Lineas.Rows(j)("LineaDeDocumentoOrigen"), False, True)
                Else
                    dttDetallePedido = Nothing
                End If
                ' Each note line copies the header row's year, series and number, which ties it to
                ' the header whether it is inserted locally or sent through the web service.
                drwFila = dttDetalleAlbaran.NewRow()
                drwFila("Año") = dttAlbaranCliente.Rows(0)("Año")
                drwFila("Serie") = dttAlbaranCliente.Rows(0)("Serie")
                drwFila("Numero") = dttAlbaranCliente.Rows(0)("Numero")
                ' Line numbers start at 1 in the order of Venta.Lineas.
                drwFila("NumLinea") = j + 1
                drwFila("CodigoDeArticulo") = Venta.Lineas.Rows(j)("CodigoDeArticulo")
                drwFila("Descripcion") = Venta.Lineas.Rows(j)("Descripcion")
                If Venta.Lineas.Rows(j)("Observaciones") IsNot DBNull.Value AndAlso Venta.Lineas.Rows(j)("Observaciones") <> "" Then
                    drwFila("Comentario") = Venta.Lineas.Rows(j)("Observaciones")
                End If
                ' The quantity stored is the line's CantidadFacturada. The same quantity also
                ' drives the stock exits and the component quantities of kits.
                drwFila("Cantidad") = Venta.Lineas.Rows(j)("CantidadFacturada")
                ' When the discount moved to the header, the lines carry 0 so it is not applied
                ' twice.
                If dblDescuentoComun = 0 Then
                    drwFila("PorDescuento") = Venta.Lineas.Rows(j)("PorDescuento")
                Else
                    drwFila("PorDescuento") = 0
                End If
                drwFila("PrecioVenta") = Venta.Lineas.Rows(j)("PrecioVenta")
                drwFila("Almacen") = dttAlbaranCliente.Rows(0)("CodigoDeAlmacen")
                ' Line remarks are stored both as the comment and as CodigoParLotSerie, and are
                ' then marked as printed.
                If Venta.Lineas.Rows(j)("Observaciones") IsNot DBNull.Value AndAlso Venta.Lineas.Rows(j)("Observaciones") <> "" Then
                    drwFila("CodigoParLotSerie") = Venta.Lineas.Rows(j)("Observaciones")
                    drwFila("ComentarioImpreso") = True
                Else
                    drwFila("ComentarioImpreso") = False
                End If
                ' Prices follow the client's VAT mode, not the tariff's, and exempt clients keep
                ' the tariff price. Example: with an inclusive tariff, 121 at 21% becomes 121 *
                ' 100 / 121 = 100 for a client without VAT included. With an exclusive tariff, 100
                ' becomes 100 + 21 = 121 for a client with VAT included.
                If Not Venta.Cliente.Rows(0)("ExentoDeIva") Then
                    If Venta.TipoDeTarifa.Rows(0)("IvaIncluido") AndAlso Not Venta.Cliente.Rows(0)("VentasConIvaIncluido") Then
                        drwFila("PrecioVenta") = 100 * Venta.Lineas.Rows(j)("PrecioVenta") / (100 + Venta.Lineas.Rows(j)("PorImpuestos"))
                    End If
                    If Not Venta.TipoDeTarifa.Rows(0)("IvaIncluido") AndAlso Venta.Cliente.Rows(0)("VentasConIvaIncluido") Then
                        drwFila("PrecioVenta") += drwFila("PrecioVenta") * Venta.Lineas.Rows(j)("PorImpuestos") / 100
                    End If
                End If
                ' The price is rounded to the company's price decimals, and the amount at 1043 to
                ' its amount decimals.
                drwFila("PrecioVenta") = Venta.RedondearDecimalesImporte(CDbl(drwFila("PrecioVenta")), Parametros.General.Empresa.intDecimalesPrecio)
                ' The VAT type, rate and equivalence surcharge come straight from the sale line.
                ' Precio1 is the already rounded price converted with the Divisa1 factor, and it
                ' is not rounded again.
                drwFila("TipoDeIva") = Venta.Lineas.Rows(j)("ArticulosTipoImpuesto")
                drwFila("PorIva") = Venta.Lineas.Rows(j)("PorImpuestos")
                drwFila("PorRecargoDeEquivalencia") = Venta.Lineas.Rows(j)("PorRecargoImpuestos")
                drwFila("Precio1") = drwFila("PrecioVenta") * Aplicacion.dblFactorCambioDeDivisaADivisa1
                ' When the common discount sits on the header, each line amount is grossed back up
                ' so the discount is applied only once. Example: net 90 at 10% is stored as 90 *
                ' 100 / 90 = 100. At 100% the list amount ImportePVP is used, because the formula
                ' would divide by zero.
                If dblDescuentoComun = 0 Then
                    drwFila("Importe") = Venta.Lineas.Rows(j)("Importe")
                ElseIf dblDescuentoComun = 100 Then
                    drwFila("Importe") = Venta.Lineas.Rows(j)("ImportePVP")
                Else
                    drwFila("Importe") = Venta.Lineas.Rows(j)("Importe") * 100 / (100 - dblDescuentoComun)
                End If
                If Not Venta.Cliente.Rows(0)("ExentoDeIva") Then
                    If Venta.TipoDeTarifa.Rows(0)("IvaIncluido") AndAlso Not Venta.Cliente.Rows(0)("VentasConIvaIncluido") Then
                        drwFila("Importe") = 100 * drwFila("Importe") / (100 + Venta.Lineas.Rows(j)("PorImpuestos"))
                    End If
                    If Not Venta.TipoDeTarifa.Rows(0)("IvaIncluido") AndAlso Venta.Cliente.Rows(0)("VentasConIvaIncluido") Then
                        drwFila("Importe") += drwFila("Importe") * Venta.Lineas.Rows(j)("PorImpuestos") / 100
                    End If
                End If
                ' Rounding comes last, after the discount gross-up and the VAT conversion.
                ' Example: net 90 at a common 10% becomes 100, and with an inclusive tariff at 21%
                ' for a client without VAT included it becomes 100 * 100 / 121 = 82.6446, stored
                ' as 82.64 with 2 decimals.
                drwFila("Importe") = Venta.RedondearDecimalesImporte(CDbl(drwFila("Importe")), Parametros.General.Empresa.intDecimalesImporte)
                drwFila("Importe1") = drwFila("Importe") * Aplicacion.dblFactorCambioDeDivisaADivisa1
                ' FechaPedido comes from the order header, while the order line supplies its
                ' Contador, Serie, Año and warehouse. NumeroDePedido is the number parsed from
                ' CancelarEncargo.
                If dttDetallePedido IsNot Nothing AndAlso dttDetallePedido.Rows.Count > 0 Then
                    drwFila("NumeroDePedido") = lngNumeroEncargo
                    drwFila("DetallePedido") = dttDetallePedido.Rows(0)("Contador")
                    drwFila("FechaPedido") = dttEncargo.Rows(0)("FechaDocumento")
                    drwFila("SerieNumeroDePedido") = dttDetallePedido.Rows(0)("Serie")
                    drwFila("AñoDePedido") = dttDetallePedido.Rows(0)("Año")
                    drwFila("Almacen") = dttDetallePedido.Rows(0)("Almacen")
                End If
                dttDetalleAlbaran.Rows.Add(drwFila)
                drwFila.AcceptChanges()
                ' For a reserved order ('RE') with stock-in-reserve updates on, the in-memory
                ' order line is given the delivered quantity before the reserve movement is
                ' generated. The order row in the database is not changed here.
                If CancelarEncargo IsNot Nothing AndAlso dttEncargo IsNot Nothing AndAlso dttEncargo.Rows.Count > 0 AndAlso dttEncargo.Rows(0)("Situacion") = "RE" AndAlso Parametros.General.Configuracion.blnActualizarStockEnReserva AndAlso dttDetallePedido IsNot Nothing AndAlso dttDetallePedido.Rows.Count > 0 Then
                    dttDetallePedido.Rows(0)("Cantidad") = drwFila("Cantidad")
                    Rutinas.GenerarMovimientoAlmacenReserva(dttEncargo, dttDetallePedido.Rows(0), True)
                End If
            Next
            ' The lines are inserted locally under the same rule as the header; otherwise they are
            ' sent at 1427.
            If Not Aplicacion.blnUtilizarWS OrElse Not Aplicacion.dttTienda.Rows(0)("OnlineFacturasAlbaranes") Then
                With dttDetalleAlbaran
                    ' There is one INSERT per line, in the order the lines were built. Año, Serie,
                    ' Numero, Almacen, NumLinea and CodigoDeArticulo are written without null
                    ' checks and must be set on each row.
                    For i = 0 To .Rows.Count - 1
                        strSQL = "INSERT INTO DetalleAlbaranCliente (Año,Serie,Numero,Almacen, NumLinea, CodigoDeArticulo, Modelo, Comentario, Descripcion, Cantidad,"
                        strSQL &= " PorDescuento,PrecioVenta,TipoDeIva, PorIva,PorRecargoDeEquivalencia, Precio1,Importe,Importe1, ComentarioImpreso,ForzarEnFactura,"
                        strSQL &= " CodigoParLotSerie,DetallePedido,NumeroDePedido,SerieNumeroDePedido,AñoDePedido)"
                        strSQL &= " VALUES (" & .Rows(i)("Año") & ",'" & EscaparTextoSQL(.Rows(i)("Serie")) & "'," & .Rows(i)("Numero") & "," & .Rows(i)("Almacen") & ","
                        strSQL &= .Rows(i)("NumLinea") & ",'" & Replace(.Rows(i)("CodigoDeArticulo").ToString(), "'", "''") & "',"
                        ' Modelo is not assigned on the line rows, so it is written as null
                        ' whenever the row holds DBNull.
                        If .Rows(i)("Modelo") Is DBNull.Value Then
                            strSQL &= "null,"
                        Else
                            strSQL = strSQL & "N'" & Replace(CStr(.Rows(i)("Modelo")), "'", "''") & "',"
                        End If
                        If .Rows(i)("Comentario") Is DBNull.Value Then
                            strSQL &= "null,"
                        Else
                            strSQL = strSQL & "N'" & Replace(CStr(.Rows(i)("Comentario")), "'", "''") & "',"
                        End If
                        If .Rows(i)("Descripcion") Is DBNull.Value Then
                            strSQL &= "null,"
                        Else
                            strSQL = strSQL & "N'" & Replace(CStr(.Rows(i)("Descripcion")), "'", "''") & "',"
                        End If
                        ' Quantity, discount, price, VAT type and VAT rate are written without
                        ' null checks; all of them were set from the sale line. The numeric values
                        ' are written with "." as the decimal separator.
                        strSQL = strSQL & Replace(CStr(.Rows(i)("Cantidad")), Aplicacion.sSeparadorDecimales, ".") & "," & Replace(CStr(.Rows(i)("PorDescuento")), Aplicacion.sSeparadorDecimales, ".") & ","
                        strSQL &= Replace(CStr(.Rows(i)("PrecioVenta")), Aplicacion.sSeparadorDecimales, ".") & ",'" & EscaparTextoSQL(.Rows(i)("TipoDeIva")) & "'," & Replace(CStr(.Rows(i)("PorIva")), Aplicacion.sSeparadorDecimales, ".") & ","
                        If .Rows(i)("PorRecargoDeEquivalencia") Is DBNull.Value Then
                            strSQL &= "null,"
                        Else
                            strSQL = strSQL & Replace(CStr(.Rows(i)("PorRecargoDeEquivalencia")), Aplicacion.sSeparadorDecimales, ".") & ","
                        End If
                        If .Rows(i)("Precio1") Is DBNull.Value Then
                            strSQL &= "null,"
                        Else
                            strSQL = strSQL & Replace(CStr(.Rows(i)("Precio1")), Aplicacion.sSeparadorDecimales, ".") & ","
                        End If
                        strSQL = strSQL & Replace(CStr(.Rows(i)("Importe")), Aplicacion.sSeparadorDecimales, ".") & ","
                        If .Rows(i)("Importe1") Is DBNull.Value Then
                            strSQL &= "null,"
                        Else
                            strSQL = strSQL & Replace(CStr(.Rows(i)("Importe1")), Aplicacion.sSeparadorDecimales, ".") & ","
                        End If
                        If .Rows(i)("ComentarioImpreso") Is DBNull.Value Then
                            strSQL &= "0,"
                        Else
                            strSQL &= IIf(CBool(.Rows(i)("ComentarioImpreso")), 1, 0) & ","
                        End If
                        ' ForzarEnFactura is not assigned on the line rows, so DBNull is written
                        ' as 0.
                        If .Rows(i)("ForzarEnFactura") Is DBNull.Value Then
                            strSQL &= "0,"
                        Else
                            strSQL &= IIf(CBool(.Rows(i)("ForzarEnFactura")), 1, 0) & ","
                        End If
                        If .Rows(i)("CodigoParLotSerie") Is DBNull.Value Then
                            strSQL &= "null,"
                        Else
                            strSQL = strSQL & "N'" & Replace(CStr(.Rows(i)("CodigoParLotSerie")), "'", "''") & "',"
                        End If
                        ' The order link columns stay DBNull for lines not taken from an order,
                        ' and are written as null.
                        If .Rows(i)("DetallePedido") Is DBNull.Value Then
                            strSQL &= "null,"
                        Else
                            strSQL = strSQL & Replace(CStr(.Rows(i)("DetallePedido")), Aplicacion.sSeparadorDecimales, ".") & ","
                        End If
                        If .Rows(i)("NumeroDePedido") Is DBNull.Value Then
                            strSQL &= "null,"
                        Else
                            strSQL = strSQL & Replace(CStr(.Rows(i)("NumeroDePedido")), Aplicacion.sSeparadorDecimales, ".") & ","
                        End If
                        If .Rows(i)("SerieNumeroDePedido") Is DBNull.Value Then
                            strSQL &= "null,"
                        Else
                            strSQL = strSQL & "N'" & Replace(CStr(.Rows(i)("SerieNumeroDePedido")), "'", "''") & "',"
                        End If
                        If .Rows(i)("AñoDePedido") Is DBNull.Value Then
                            strSQL &= "null)"
                        Else
                            strSQL &= .Rows(i)("AñoDePedido") & ")"
                        End If
                        VGSQL.ExecuteSQL(strSQL, False, True)
                    Next
                End With
            End If
            If CancelarEncargo IsNot Nothing Then
                ' The deposit left on the order is the deposit read at the start minus what this
                ' note collected, never below zero. Example: deposit 50 and total 30 leave 20;
                ' deposit 50 and total 80 leave 0. dttEncargo still holds the value read before
                ' the EntregaACuenta UPDATE above, so the earlier change is not seen here.
                If Not Rutinas.ActualizarEncargo(If(dttEncargo.Rows(0)("EntregaACuenta") Is DBNull.Value, 0.0, CDbl(dttEncargo.Rows(0)("EntregaACuenta")) - Math.Min(CDbl(dttEncargo.Rows(0)("EntregaACuenta")), dblImporteTotal)), CobrarEncargoTotal) Then
                    If Aplicacion.blnSQLCompac Then
                        Aplicacion.TransactionCobrarCOMPACT.Rollback()
                    Else
                        Aplicacion.TransactionCobrarSQL.Rollback()
                    End If
                    Me.Cursor = Cursors.Default
                    Return False
                End If
                ' The order is audited as modified ('M') only after ActualizarEncargo succeeds. A
                ' False result from that call rolls back the note and every till row with it.
                Rutinas.GrabarAuditoria(Aplicacion.CadenaTraducidaT("Generico", "Encargo", False).ToUpper(), Aplicacion.CadenaTraducidaT("Generico", "Numero", False), CStr(dttEncargo.Rows(0)("Serie") & "-" & dttEncargo.Rows(0)("Numero") & "/" & dttEncargo.Rows(0)("Año")), "M")
            End If
            ' A note with no payment lines still gets one zero-amount till row under the habitual
            ' payment method and concept 'AB', so it appears in the till. It is not added to
            ' arrPosiciones, and with a zero total no customer entry or receipt follows.
            If Not blnHayImportes Then
                ' The placeholder row's series is the client's series when that option is on and
                ' the client has one, else the store's invoice series. BtSerie and the inherited
                ' order series are not consulted here.
                If Parametros.General.Configuracion.blnAlbaranSerieCliente Then
                    If dttCliente.Rows(0)("Serie") Is DBNull.Value Then
                        strSerieDiario = CStr(Aplicacion.dttTienda.Rows(0)("SerieFacturas"))
                    Else
                        strSerieDiario = CStr(dttCliente.Rows(0)("Serie"))
                    End If
                Else
                    strSerieDiario = CStr(Aplicacion.dttTienda.Rows(0)("SerieFacturas"))
                End If
                strSQL = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Concepto,  FormaDePago, CobroOPago, Importe, "
                strSQL &= " Situacion, Vendedor,ConceptoId, Cliente, Divisa,CodigoDeCliente, Serie, Impreso, "
                strSQL &= " Cancelado, PosicionCinta, FormatoDocumento, EnviadoACentral)"
                strSQL = strSQL & " VALUES (" & Aplicacion.intNumeroDeTienda & "," & Aplicacion.intNumeroDeCaja & ",CONVERT(Datetime,'" & dteFechaMovimiento & "',103),"
                strSQL &= Venta.Cabecera.Rows(0)("NumeroDeDocumento") & ","
                ' The concept names the note as serie-numero/año from the header row and is cut to
                ' 50 characters, the same form the payment rows receive in their later concept
                ' rewrite.
                strSQL = strSQL & "N'" & EscaparTextoSQL(Mid(Aplicacion.CadenaTraducidaT("frmMovimientoDeFondos", "FormText_AlbaranCliente", False) & " " & dttAlbaranCliente.Rows(0)("Serie") & "-" & dttAlbaranCliente.Rows(0)("Numero") & "/" & dttAlbaranCliente.Rows(0)("Año"), 1, 50)) & "',"
                ' The placeholder uses the habitual payment method with an amount of 0. The 0
                ' still passes through the decimal-separator Replace, which leaves it as 0.
                strSQL = strSQL & "N'" & EscaparTextoSQL(Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual) & "','C'," & Replace(CStr(0), Aplicacion.sSeparadorDecimales, ".") & ","
                strSQL &= "'P'," & Venta.Vendedor.Rows(0)("Vendedor") & ",'AB',"
                strSQL = strSQL & intIdCliente & ",N'" & EscaparTextoSQL(Aplicacion.strDivisa) & "',"
                strSQL &= Venta.Cliente.Rows(0)("CodigoDeCliente") & ",N'"
                strSQL &= EscaparTextoSQL(strSerieDiario) & "'," & IIf(Parametros.Impresion.AlbaranCliente.blnImprimir, 1, 0) & ",0,"
                strSQL = strSQL & lngPosicionCinta & ","
                If CBool(Venta.Cliente.Rows(0)("AlbaranValorado")) Then
                    strSQL = strSQL & "N'" & Parametros.Impresion.AlbaranCliente.strFormatoDocumentoValorado & "',"
                Else
                    strSQL = strSQL & "N'" & Parametros.Impresion.AlbaranCliente.strFormatoDocumentoNoValorado & "',"
                End If
                strSQL &= "0)"
                If Not Aplicacion.blnSQLCompac Then
                    strSQL &= " ;SELECT scope_identity();"
                    lngPosicion = CLng(VGSQL.ExecuteSQLScalar(strSQL, True))
                Else
                    VGSQL.ExecuteSQL(strSQL, False, True)
                    strSQL = "SELECT @@IDENTITY"
                    lngPosicion = CLng(VGSQL.ExecuteSQLScalar(strSQL, True))
                End If
                ' The placeholder's position goes only into the filter, so it is read back
                ' together with any other till rows and sent to the web service in online mode.
                strFiltroDiario &= IIf(strFiltroDiario.Length > 0, " OR Posicion=" & lngPosicion, "Posicion=" & lngPosicion)
            End If
            If strFiltroDiario.Length > 0 Then
                ' The till rows are re-read in Posicion order, so Rows(0) is the first row written
                ' for this note. The web-service call at the end sends this table when delivery
                ' notes go online. In that mode the loop at 1296 does not run, so this table is
                ' not replaced.
                dttDiarioCaja = VGSQL.ExecuteSQL2DT("SELECT * FROM DiarioCaja WHERE " & strFiltroDiario & " ORDER BY Posicion", False, True)
            End If
            ' The client is reloaded by intIdCliente, and its series and account are used for the
            ' customer entries below.
            dttCliente = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & intIdCliente, False, True)
            ' strMovimientosAlmacen collects the identity of every stock movement written below.
            ' Only the web-service insert reads it.
            strMovimientosAlmacen = ""
            ' One pass runs per sale line. Each line's article is loaded by code to decide, from
            ' its kit rows and its TratarStock flag, which stock exits to write.
            For i = 0 To Venta.Lineas.Rows.Count - 1
                dttArticulo = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(CStr(Venta.Lineas.Rows(i)("CodigoDeArticulo")), "'", "''") & "'", False, True)
                ' Kit rows are the Escandallos rows whose ArticuloAlQueCompone is this article,
                ' read in component-code order. The code is quote-doubled inside the quoted
                ' placeholder.
                strSQL = "ArticuloAlQueCompone='{0}'"
                strSQL = String.Format(strSQL, Replace(dttArticulo.Rows(0)("CodigoDeArticulo").ToString(), "'", "''"))
                dttEscandallos = VGSQL.ExecuteSQL2DT("SELECT * FROM Escandallos WHERE " & strSQL & " ORDER BY CodigoDeArticulo", False, True)
                ' An article with kit rows and TratarStock off moves stock through its components,
                ' and only those with TratarStock on. An article with TratarStock on moves itself.
                ' An article with neither moves nothing. dttArticulo.Rows(0) requires the article
                ' to exist, otherwise the Catch rolls everything back.
                If dttEscandallos.Rows.Count > 0 AndAlso Not dttArticulo.Rows(0)("TratarStock") Then
                    For intComponente = 0 To dttEscandallos.Rows.Count - 1
                        dttArticuloComponente = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(CStr(dttEscandallos.Rows(intComponente)("CodigoDeArticulo")), "'", "''") & "'", False, True)
                        ' A component that is not found, or whose TratarStock is off, is skipped
                        ' without a movement, while the other components of the same kit are still
                        ' moved.
                        If (dttArticuloComponente IsNot Nothing AndAlso dttArticuloComponente.Rows.Count > 0) AndAlso dttArticuloComponente.Rows(0)("TratarStock") Then
                            ' Kit components are moved in proportion to the kit quantity. Example:
                            ' 2 per kit and 3 kits sold give 6. When the component's stock unit
                            ' differs from the kit's unit (compared ignoring case) and an
                            ' equivalence row exists, the quantity is divided by its Cantidad.
                            ' Example: 6 with an equivalence of 1000 gives 0.006. With no
                            ' equivalence row the quantity stays unconverted.
                            dblCantidad = CDbl(dttEscandallos.Rows(intComponente)("Cantidad") * Venta.Lineas.Rows(i)("CantidadFacturada"))
                            If dttArticuloComponente.Rows(0)("UnidadDeMedida") IsNot DBNull.Value AndAlso dttEscandallos.Rows(intComponente)("UnidadDeMedida") IsNot DBNull.Value AndAlso dttArticuloComponente.Rows(0)("UnidadDeMedida").ToUpper <> dttEscandallos.Rows(intComponente)("UnidadDeMedida").ToString().ToUpper() Then
                                strSQL = "UnidadArticulo = '" & Replace(dttArticuloComponente.Rows(0)("UnidadDeMedida").ToString(), "'", "''") & "' AND UnidadEscandallo = '" & Replace(dttEscandallos.Rows(intComponente)("UnidadDeMedida").ToString(), "'", "''") & "'"
                                dttEquivalencias = VGSQL.ExecuteSQL2DT("SELECT * FROM EquivalenciasUnidades WHERE " & strSQL, False, True)
                                If dttEquivalencias IsNot Nothing AndAlso dttEquivalencias.Rows.Count > 0 Then
                                    dblCantidad = CDbl(dblCantidad / dttEquivalencias.Rows(0)("Cantidad"))
                                End If
                            End If
                            strSQL = "INSERT INTO MovimientosAlmacen (CodigoDeArticulo,Almacen,FechaMovimiento,TipoDeMovimiento,EntradaOSalida,Referencia,"
                            strSQL &= " NumeroDocumento,Cantidad,CodigoParLotSerie,PLS,Modelo,Color,Talla,CodigoDeAlmacen,PrecioCosteMedio,"
                            strSQL &= " PrecioCosteReal,CodigoDeCliente) "
                            ' Stock exits are booked in the store's warehouse, with the client
                            ' name as Referencia ('' when null) and "serie-numero" as the
                            ' document.
                            strSQL = strSQL & " VALUES ('" & Replace(CStr(dttArticuloComponente.Rows(0)("CodigoDeArticulo")), "'", "''") & "'," & Aplicacion.intNumeroDeTienda & ",CONVERT(Datetime,'" & dteFechaMovimiento & "',103),"
                            ' EntradaOSalida 'S' marks the row as an exit. Referencia is the name
                            ' of the sale header's client, read with one query per movement and
                            ' quote-doubled.
                            strSQL &= "'" & EscaparTextoSQL(Venta.Cabecera.Rows(0)("TipoDeDocumento")) & "','S','" & Replace(CStr(VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Nombre IS NULL THEN '' ELSE Nombre END FROM Clientes WHERE CodigoDeCliente=" & Venta.Cabecera.Rows(0)("CodigoDeCliente"), True)), "'", "''") & "',"
                            strSQL &= "'" & EscaparTextoSQL(sSerie & "-" & Venta.Cabecera.Rows(0)("NumeroDeDocumento")) & "',"
                            ' Every movement here has an empty CodigoParLotSerie and a PLS of 0,
                            ' whatever the sale line carried in Observaciones.
                            strSQL = strSQL & Replace(CStr(dblCantidad), Aplicacion.sSeparadorDecimales, ".") & ",'',0,"
                            If dttArticuloComponente.Rows(0)("Modelo") Is DBNull.Value Then
                                strSQL &= "null,"
                            Else
                                strSQL = strSQL & "N'" & Replace(dttArticuloComponente.Rows(0)("Modelo").ToString(), "'", "''") & "',"
                            End If
                            If dttArticuloComponente.Rows(0)("Color") Is DBNull.Value Then
                                strSQL &= "null,"
                            Else
                                strSQL = strSQL & "N'" & Replace(CStr(dttArticuloComponente.Rows(0)("Color")), "'", "''") & "',"
                            End If
                            If dttArticuloComponente.Rows(0)("Talla") Is DBNull.Value Then
                                strSQL &= "null,"
                            Else
                                strSQL = strSQL & "N'" & Replace(CStr(dttArticuloComponente.Rows(0)("Talla")), "'", "''") & "',"
                            End If
                            ' CodigoDeAlmacen repeats the store number, the same value as Almacen.
                            ' The exit-warehouse setting used on the header and lines plays no
                            ' part in stock movements.
                            strSQL = strSQL & Aplicacion.intNumeroDeTienda & ","
                            If dttArticuloComponente.Rows(0)("PrecioCosteMedio") Is DBNull.Value Then
                                strSQL &= "null,"
                            Else
                                strSQL = strSQL & Replace(CStr(dttArticuloComponente.Rows(0)("PrecioCosteMedio")), Aplicacion.sSeparadorDecimales, ".") & ","
                            End If
                            If dttArticuloComponente.Rows(0)("PrecioCosteReal") Is DBNull.Value Then
                                strSQL &= "null,"
                            Else
                                strSQL = strSQL & Replace(CStr(dttArticuloComponente.Rows(0)("PrecioCosteReal")), Aplicacion.sSeparadorDecimales, ".") & ","
                            End If
                            strSQL &= Venta.Cabecera.Rows(0)("CodigoDeCliente") & ")"
                            If Not Aplicacion.blnSQLCompac Then
                                strSQL &= " ;SELECT scope_identity();"
                                lngPosicion = CLng(VGSQL.ExecuteSQLScalar(strSQL, True))
                            Else
                                VGSQL.ExecuteSQL(strSQL, False, True)
                                strSQL = "SELECT @@IDENTITY"
                                lngPosicion = CLng(VGSQL.ExecuteSQLScalar(strSQL, True))
                            End If
                            ' The positions are collected as "12,13," with a trailing comma for
                            ' the web-service call.
                            strMovimientosAlmacen = strMovimientosAlmacen & lngPosicion & ","
                        End If
                    Next
                ElseIf CBool(dttArticulo.Rows(0)("TratarStock")) Then
                    ' A plain stock article moves its own CantidadFacturada with no unit
                    ' conversion. It uses its own model, colour, size and cost prices, in the same
                    ' column layout as the component rows.
                    strSQL = "INSERT INTO MovimientosAlmacen (CodigoDeArticulo,Almacen,FechaMovimiento,TipoDeMovimiento,EntradaOSalida,Referencia,"
                    strSQL &= " NumeroDocumento,Cantidad,CodigoParLotSerie,PLS,Modelo,Color,Talla,CodigoDeAlmacen,PrecioCosteMedio,"
                    strSQL &= " PrecioCosteReal,CodigoDeCliente) "
                    strSQL = strSQL & " VALUES ('" & Replace(CStr(Venta.Lineas.Rows(i)("CodigoDeArticulo")), "'", "''") & "'," & Aplicacion.intNumeroDeTienda & ",CONVERT(Datetime,'" & dteFechaMovimiento & "',103),"
                    strSQL &= "'" & EscaparTextoSQL(Venta.Cabecera.Rows(0)("TipoDeDocumento")) & "','S','" & Replace(CStr(VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Nombre IS NULL THEN '' ELSE Nombre END FROM Clientes WHERE CodigoDeCliente=" & Venta.Cabecera.Rows(0)("CodigoDeCliente"), True)), "'", "''") & "',"
                    strSQL &= "'" & EscaparTextoSQL(sSerie & "-" & Venta.Cabecera.Rows(0)("NumeroDeDocumento")) & "',"
                    strSQL = strSQL & Replace(CStr(Venta.Lineas.Rows(i)("CantidadFacturada")), Aplicacion.sSeparadorDecimales, ".") & ",'',0,"
                    If dttArticulo.Rows(0)("Modelo") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & "N'" & Replace(CStr(dttArticulo.Rows(0)("Modelo")), "'", "''") & "',"
                    End If
                    If dttArticulo.Rows(0)("Color") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & "N'" & Replace(CStr(dttArticulo.Rows(0)("Color")), "'", "''") & "',"
                    End If
                    If dttArticulo.Rows(0)("Talla") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & "N'" & Replace(CStr(dttArticulo.Rows(0)("Talla")), "'", "''") & "',"
                    End If
                    strSQL = strSQL & Aplicacion.intNumeroDeTienda & ","
                    If dttArticulo.Rows(0)("PrecioCosteMedio") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & Replace(CStr(dttArticulo.Rows(0)("PrecioCosteMedio")), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    If dttArticulo.Rows(0)("PrecioCosteReal") Is DBNull.Value Then
                        strSQL &= "null,"
                    Else
                        strSQL = strSQL & Replace(CStr(dttArticulo.Rows(0)("PrecioCosteReal")), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If
                    strSQL &= Venta.Cabecera.Rows(0)("CodigoDeCliente") & ")"
                    If Not Aplicacion.blnSQLCompac Then
                        strSQL &= " ;SELECT scope_identity();"
                        lngPosicion = CLng(VGSQL.ExecuteSQLScalar(strSQL, True))
                    Else
                        VGSQL.ExecuteSQL(strSQL, False, True)
                        strSQL = "SELECT @@IDENTITY"
                        lngPosicion = CLng(VGSQL.ExecuteSQLScalar(strSQL, True))
                    End If
                    strMovimientosAlmacen = strMovimientosAlmacen & lngPosicion & ","
                End If
            Next
            ' Customer account entries and the receipt are made only when the note is saved
            ' locally and something was collected. Each payment row becomes one credit ('H') under
            ' the advance concept, with the till Ticket as document number.
            If (Not Aplicacion.blnUtilizarWS OrElse Not Aplicacion.dttTienda.Rows(0)("OnlineFacturasAlbaranes")) AndAlso dblImporteTotal <> 0 Then
                ' Each payment till row produces one customer credit and one DiarioCaja update, in
                ' the order the rows were written. The placeholder row is not in the list, so it
                ' receives neither.
                For i = 0 To arrPosiciones.Count - 1
                    ' Each pass replaces dttDiarioCaja with the single row at this position. After
                    ' the loop it holds only the last payment row, and the receipt below reads its
                    ' Ticket and Serie.
                    dttDiarioCaja = VGSQL.ExecuteSQL2DT("SELECT * FROM DiarioCaja WHERE Posicion=" & arrPosiciones(i), False, True)
                    ' The movement series follows the same precedence as the till rows: client's
                    ' series when enabled and set, else the store's invoice series, with BtSerie
                    ' overriding when series editing is on.
                    If Parametros.General.Configuracion.blnAlbaranSerieCliente Then
                        If dttCliente.Rows(0)("Serie") Is DBNull.Value Then
                            strSerieMovimiento = CStr(Aplicacion.dttTienda.Rows(0)("SerieFacturas"))
                        Else
                            strSerieMovimiento = CStr(Venta.Cliente.Rows(0)("Serie"))
                        End If
                    Else
                        strSerieMovimiento = CStr(Aplicacion.dttTienda.Rows(0)("SerieFacturas"))
                    End If
                    If Parametros.General.Configuracion.blnModificarSerieEnAlbaranes Then
                        dttSeries = VGSQL.ExecuteSQL2DT("SELECT * FROM SeriesDocumentos WHERE Notas=N'" & Replace(BtSerie.Text, "'", "''") & "'", False, True)
                        If dttSeries Is Nothing OrElse dttSeries.Rows.Count = 0 Then
                            dttSeries = VGSQL.ExecuteSQL2DT("SELECT * FROM SeriesDocumentos WHERE Serie=N'" & Replace(BtSerie.Text, "'", "''") & "'", False, True)
                        End If
                        strSerieMovimiento = CStr(dttSeries.Rows(0)("Serie"))
                    End If
                    ' With online treasury, each credit is sent through
                    ' InsertarMovimientoClienteWS instead of a local insert. A failure rolls back
                    ' everything written so far, including the note's header, lines and stock
                    ' exits.
                    If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0)("OnlineClienteTesoreria") Then
                        If Not Rutinas.InsertarMovimientoClienteWS(intIdCliente,
                                                                   CStr(IIf(VGSQL.ExecuteSQLScalar("SELECT CuentaContable FROM Clientes WHERE CodigoDeCliente=" & dttCliente.Rows(0)("CodigoDeCliente"), True) Is DBNull.Value, "", VGSQL.ExecuteSQLScalar("SELECT CuentaContable FROM Clientes WHERE CodigoDeCliente=" & dttCliente.Rows(0)("CodigoDeCliente"), True))),
                                                                   CStr(dteFechaMovimiento.Date),
                                                                   Parametros.Conceptos.Configuracion.strCodigoAnticipo,
                                                                   Mid(Parametros.Conceptos.Configuracion.strDescripcionAnticipo & " " & Aplicacion.CadenaTraducidaT("frmMovimientoDeFondos", "FormText_AlbaranCliente", False).ToLower() & " " & dttAlbaranCliente.Rows(0)("Serie") & "-" & dttAlbaranCliente.Rows(0)("Numero") & "/" & dttAlbaranCliente.Rows(0)("Año"), 1, 50),
                                                                   strSerieMovimiento,
                                                                   CLng(dttDiarioCaja.Rows(0)("Ticket")),
                                                                   CDbl(dttDiarioCaja.Rows(0)("Importe")),
                                                                   "H", "",
                                                                   CStr(TipoDocumento.TPVAlbaran),
                                                                   Aplicacion.intNumeroDeTienda,
                                                                   strIdMovimientoCliente) Then
                            If Aplicacion.blnSQLCompac Then
                                Aplicacion.TransactionCobrarCOMPACT.Rollback()
                            Else
                                Aplicacion.TransactionCobrarSQL.Rollback()
                            End If
                            Me.Cursor = Cursors.Default
                            Return False
                        End If
                    Else
                        strSQL = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                        strSQL &= " DescripcionConcepto,GeneradoPorTpvNet, NumeroDeTienda,Cuenta)"
                        strSQL &= " VALUES ("
                        ' Fecha is the date part of the movement date, and Serie is
                        ' strSerieMovimiento. NumeroDocumento and Importe come from the till row
                        ' just read back, so the credit equals that row's rounded payment.
                        strSQL = strSQL & intIdCliente & ",CONVERT(Datetime,'" & dteFechaMovimiento.Date & "',103),'" & EscaparTextoSQL(strSerieMovimiento) & "',"
                        strSQL &= dttDiarioCaja.Rows(0)("Ticket") & ","
                        strSQL = strSQL & Replace(CStr(dttDiarioCaja.Rows(0)("Importe")), Aplicacion.sSeparadorDecimales, ".") & "," & TipoDocumento.TPVAlbaran & ",'H',"
                        strSQL = strSQL & "'" & Parametros.Conceptos.Configuracion.strCodigoAnticipo & "',"
                        strSQL = strSQL & "'" & Replace(Mid(Parametros.Conceptos.Configuracion.strDescripcionAnticipo & " " & Aplicacion.CadenaTraducidaT("frmMovimientoDeFondos", "FormText_AlbaranCliente", False).ToLower() & " " & dttAlbaranCliente.Rows(0)("Serie") & "-" & dttAlbaranCliente.Rows(0)("Numero") & "/" & dttAlbaranCliente.Rows(0)("Año"), 1, 50), "'", "''") & "',"
                        strSQL = strSQL & "1," & Aplicacion.intNumeroDeTienda & ","
                        If VGSQL.ExecuteSQLScalar("SELECT CuentaContable FROM Clientes WHERE CodigoDeCliente=" & dttCliente.Rows(0)("CodigoDeCliente"), True) IsNot DBNull.Value Then
                            strSQL &= "'" & EscaparTextoSQL(VGSQL.ExecuteSQLScalar("SELECT CuentaContable FROM Clientes WHERE CodigoDeCliente=" & dttCliente.Rows(0)("CodigoDeCliente"), True)) & "')"
                        Else
                            strSQL &= "null)"
                        End If
                        If Not Aplicacion.blnSQLCompac Then
                            strSQL &= " ;SELECT scope_identity();"
                            lngPosicionMovimiento = CLng(VGSQL.ExecuteSQLScalar(strSQL, True))
                        Else
                            VGSQL.ExecuteSQL(strSQL, False, True)
                            strSQL = "SELECT @@IDENTITY"
                            lngPosicionMovimiento = CLng(VGSQL.ExecuteSQLScalar(strSQL, True))
                        End If
                        ' The id is rebuilt on every local pass, so after the loop it names the
                        ' last customer entry written. The receipt's Justificante is built from
                        ' that value.
                        strIdMovimientoCliente = CStr(IIf(Rutinas.SoyCentral(), "C", Aplicacion.intNumeroDeTienda) & "-" & lngPosicionMovimiento)
                        strSQL = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                        ' The Justificante pads strSerieMovimiento rather than the order's series.
                        ' Example: series "B", year 2024 and id "3-58" give "MCB002400000058".
                        strSQL = String.Format(strSQL, EscaparTextoSQL(strIdMovimientoCliente), EscaparTextoSQL("MC" & Strings.Left(strSerieMovimiento & "000", 3) & Strings.Right(CStr(dteFechaMovimiento.Date.Year), 2) & Strings.Right("00000000" & strIdMovimientoCliente.Substring(InStr(strIdMovimientoCliente, "-")), 8)), lngPosicionMovimiento)
                        VGSQL.ExecuteSQL(strSQL, False, True)
                    End If
                    ' The till row gets the customer movement id. Its concept is rewritten to name
                    ' the note as "serie-numero/año", cut to 50 characters, replacing the concept
                    ' written when the row was inserted.
                    strSQL = "UPDATE DiarioCaja SET IdMovimientoCliente ='" & EscaparTextoSQL(strIdMovimientoCliente) & "',"
                    strSQL = strSQL & "Concepto='" & Replace(Mid(Aplicacion.CadenaTraducidaT("frmMovimientoDeFondos", "FormText_AlbaranCliente", False) & " " & dttAlbaranCliente.Rows(0)("Serie") & "-" & dttAlbaranCliente.Rows(0)("Numero") & "/" & dttAlbaranCliente.Rows(0)("Año"), 1, 50), "'", "''") & "'"
                    strSQL &= " WHERE  Posicion=" & arrPosiciones(i)
                    VGSQL.ExecuteSQL(strSQL, False, True)
                Next
                If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0)("OnlineClienteTesoreria") Then
                    ' One receipt covers the whole collected total as a negative pending amount on
                    ' account. Its Justificante uses strIdMovimientoCliente from the last pass of
                    ' the loop above.
                    If Not Rutinas.InsertarReciboWS(CStr(Aplicacion.ObtenerFecha(False)),
                                                    CLng(dttDiarioCaja.Rows(0)("Ticket")),
                                                    CStr(dteFechaMovimiento.Date),
                                                    CStr(dteFechaMovimiento.Date),
                                                    -dblImporteTotal,
                                                    intIdCliente,
                                                    Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual,
                                                    False, 0, False,
                                                    CInt(Venta.Vendedor.Rows(0)("Vendedor")),
                                                    "AN",
                                                    CStr(dttAlbaranCliente.Rows(0)("Divisa")),
                                                    -dblImporteTotal,
                                                    CStr(dttAlbaranCliente.Rows(0)("Divisa1")),
                                                    -dblImporteTotal * Aplicacion.dblFactorCambioDeDivisaADivisa1,
                                                    CStr(dttDiarioCaja.Rows(0)("Serie")),
                                                    "MC" & Strings.Left(CStr(dttDiarioCaja.Rows(0)("Serie") & "000"), 3) & Strings.Right(CStr(dteFechaMovimiento.Date.Year), 2) & Strings.Right("00000000" & strIdMovimientoCliente.Substring(InStr(strIdMovimientoCliente, "-")), 8),
                                                    Aplicacion.intNumeroDeTienda,
                                                    CStr(TipoDocumento.TPVAlbaran),
                                                    Year(dteFechaMovimiento.Date),
                                                    CStr(dttDiarioCaja.Rows(0)("Serie")),
                                                    CLng(dttDiarioCaja.Rows(0)("Ticket")),
                                                    True) Then
                        If Aplicacion.blnSQLCompac Then
                            Aplicacion.TransactionCobrarCOMPACT.Rollback()
                        Else
                            Aplicacion.TransactionCobrarSQL.Rollback()
                        End If
                        Me.Cursor = Cursors.Default
                        Return False
                    End If
                Else
                    ' Locally, Importe2 is rounded to the company's DecimalesImporte after
                    ' conversion to Divisa1. The receipt number is taken inside the Format call,
                    ' so it is consumed only when this branch runs.
                    strSQL = "INSERT INTO Recibos (NumeroRecibo,FechaExpedicion,NumeroDocumento,FechaDocumento,FechaVencimiento,Importe,CodigoDeCliente,FormaDePago,"
                    strSQL &= " Contabilizado,TipoDocumento,Situacion,Divisa1,Divisa2,Importe1,Importe2,Serie,NumeroDeTienda,Justificante,AñoDocumentoOrigen,"
                    strSQL &= " NumeroDocumentoOrigen,SerieDocumentoOrigen,Vendedor,EsACuenta)"
                    strSQL &= " VALUES ({0},CONVERT(Datetime,'{1}',103),{2},CONVERT(Datetime,'{3}',103),CONVERT(Datetime,'{3}',103),{4},{5},'{6}',0,{7},'AN','{8}','{9}',{10},{11},'{12}',{13},'{14}',{15},{2},'{16}',{17},1)"
                    ' NumeroDocumento and NumeroDocumentoOrigen both take the last till row's
                    ' Ticket, which is the note number. FechaDocumento and FechaVencimiento both
                    ' take the movement date. Example: a total of 80 gives Importe -80, and at a
                    ' factor of 1.1 with 2 decimals Importe2 is -88.
                    strSQL = String.Format(strSQL,
                                           Rutinas.NuevoNumeroRecibo(),
                                           Aplicacion.ObtenerFecha(False),
                                           dttDiarioCaja.Rows(0)("Ticket"),
                                           dteFechaMovimiento.Date,
                                           Replace(CStr(-dblImporteTotal), Aplicacion.sSeparadorDecimales, "."),
                                           intIdCliente,
                                           EscaparTextoSQL(Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual),
                                           TipoDocumento.TPVAlbaran,
                                           EscaparTextoSQL(dttAlbaranCliente.Rows(0)("Divisa")),
                                           EscaparTextoSQL(dttAlbaranCliente.Rows(0)("Divisa1")),
                                           Replace(CStr(-dblImporteTotal), Aplicacion.sSeparadorDecimales, "."),
                                           Replace(CStr(Math.Round(-dblImporteTotal * Aplicacion.dblFactorCambioDeDivisaADivisa1, Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))), Aplicacion.sSeparadorDecimales, "."),
                                           EscaparTextoSQL(dttDiarioCaja.Rows(0)("Serie")),
                                           Aplicacion.intNumeroDeTienda,
                                           EscaparTextoSQL("MC" & Strings.Left(CStr(dttDiarioCaja.Rows(0)("Serie") & "000"), 3) & Strings.Right(CStr(dteFechaMovimiento.Date.Year), 2) & Strings.Right("00000000" & strIdMovimientoCliente.Substring(InStr(strIdMovimientoCliente, "-")), 8)),
                                           Year(dteFechaMovimiento.Date),
                                           EscaparTextoSQL(dttDiarioCaja.Rows(0)("Serie")),
                                           Venta.Vendedor.Rows(0)("Vendedor"))
                    VGSQL.ExecuteSQL(strSQL, False, True)
                End If
            End If
            If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0)("OnlineFacturasAlbaranes") Then
                ' In online delivery-note mode the header, lines, comma-ended list of stock
                ' movement positions and till rows are sent together. A failure rolls back
                ' everything written locally in this transaction, including stock movements and
                ' till rows.
                If Not Rutinas.InsertarAlbaranClienteWS(dttAlbaranCliente, dttDetalleAlbaran, strMovimientosAlmacen, lngNumeroAlbaran, dttDiarioCaja) Then
                    If Aplicacion.blnSQLCompac Then
                        Aplicacion.TransactionCobrarCOMPACT.Rollback()
                    Else
                        Aplicacion.TransactionCobrarSQL.Rollback()
                    End If
                    Me.Cursor = Cursors.Default
                    Return False
                End If
                Rutinas.GrabarAuditoria(Aplicacion.CadenaTraducidaT("Generico", "Albaran", False).ToUpper(), Aplicacion.CadenaTraducidaT("Generico", "Numero", False), CStr(dttAlbaranCliente.Rows(0)("Serie") & "-" & lngNumeroAlbaran & "/" & dttAlbaranCliente.Rows(0)("Año")), "A")
            End If
            ' These are set again after the web-service call, using lngNumeroAlbaran as it stands
            ' after that call, rather than the header row's Numero used at 984.
            iAño = CInt(dttAlbaranCliente.Rows(0)("Año"))
            sSerie = CStr(dttAlbaranCliente.Rows(0)("Serie"))
            iNumero = CInt(lngNumeroAlbaran)
            ' This is the only commit. Every early Return False rolls back first, so each new exit
            ' path must do the same for whichever transaction matches blnSQLCompac.
            If Aplicacion.blnSQLCompac Then
                Aplicacion.TransactionCobrarCOMPACT.Commit()
            Else
                Aplicacion.TransactionCobrarSQL.Commit()
            End If
            Me.Cursor = Cursors.Default
            blnResultado = True
        Catch ex As Exception
            ' Any exception inside the Try ends here: a failed query, an absent row such as
            ' dttSeries.Rows(0) or dttArticulo.Rows(0), or a failed conversion. The transaction
            ' matching blnSQLCompac is rolled back, so nothing from this note remains.
            If Aplicacion.blnSQLCompac Then
                Aplicacion.TransactionCobrarCOMPACT.Rollback()
            Else
                Aplicacion.TransactionCobrarSQL.Rollback()
            End If
            Me.Cursor = Cursors.Default
            ' The error is reported through ErrorHandler with only its message, at Informacion
            ' severity, and the caller receives False.
            Aplicacion.ErrorHandler(ex.Message, Aplicacion.SeveridadError.Informacion)
            blnResultado = False
        End Try
        Return blnResultado
    End Function

    ''' <summary>
    ''' Convert.ToString gives "" for Nothing and DBNull, and each quote is doubled for a SQL
    ''' literal, e.g. "d'Or" becomes "d''Or". The caller still adds the surrounding quotes.
    ''' </summary>
    Private Shared Function EscaparTextoSQL(ByVal valor As Object) As String
        Return Convert.ToString(valor).Replace("'", "''")
    End Function

#End Region

#End Region

#End Region

End Class
