' Converts a stored quotation into a customer order and records the payments taken on the grid as
' an advance against it. One long function reads the grid and form values first. It then opens a
' transaction on VGSQL.VGCnn, held in Aplicacion.TransactionCobrarSQL or TransactionCobrarCOMPACT,
' and writes in a fixed order: cash journal, order header, order lines, customer movements and
' receipts, audit record, then commit. Every SQL statement is built as text, with LiteralSQL or an
' inline Replace doubling the quotes of values placed inside literals. Its results are left in
' form fields such as sSerie, lNumero, lAño, sPedidoFinal, lngPosicionCinta and bAbrirCajon.
Imports DevExpress.XtraEditors
Imports CynoRex.TPV.Net.Helpers
Imports CynoRex.TPV.Net.Helpers.DAL
Imports DevExpress.Utils
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.TPV.Net.Parametros.General
Imports CynoRex.TPV.Net.LStructs

Partial Public Class frmPedidoDeClienteEditarCab
    Inherits DevExpress.XtraEditors.XtraForm


    ''' <summary>
    ''' Turns the quotation identified by Pedido into a customer order inside one transaction. The
    ''' steps are: settle the change against the grid payments, write one cash journal row per
    ''' non-zero payment, build the order header and lines, then record the customer advance
    ''' movement and receipt for each journal row. The order is inserted locally or through the web
    ''' service. Returns True only after commit. Every False path rolls back first: unknown series,
    ''' the user refusing a discontinued article, a web-service failure, or any exception.
    ''' </summary>
    Private Function ProcesaPresupuestoToEncargo() As Boolean
        ' Only the call to Rutinas.CodigoDeDocumento fills this value, together with z and y. The
        ' three then select the quotation and its lines as Serie, Numero and Año, and z is also
        ' stored on every order line as NumeroDePresupuesto.
        Dim strCodigoDeDiario As String = ""
        Dim arrlMovimientos As New ArrayList
        Dim dblImporteParcial As Double
        ' Sum of every grid amount after the change has been taken off, zero rows included.
        ' Multiplied by the currency factor, it becomes the header's EntregaACuentaA.
        Dim dblImporteTotal As Double
        Dim y As Long
        Dim z As Long
        Dim strCadenaSQL As String
        ' Holds the DiarioCaja rows written by this call, read back after the inserts. It feeds
        ' both the web-service hand-off and the treasury loop, which runs once per row.
        Dim drDiario As DataTable
        Dim dttClientes As DataTable
        ' Reused for two identities: first each DiarioCaja row's id, which is collected into
        ' strWhereDiario, and later each MovimientosCliente row's id, which is also the Posicion
        ' its UPDATE targets.
        Dim lngIDMovimiento As Long
        Dim dttPresupuestos As DataTable
        Dim dttDetallePresupuestos As DataTable
        Dim dttCabeceraPedidos As DataTable
        Dim dttDetallePedidos As DataTable
        Dim drDetallePedidos As DataRow
        Dim i As Integer
        Dim j As Integer
        Dim w As Integer
        Dim x As Integer
        ' Result of the series lookup, first by notes and then by code. Only the Serie of its
        ' first row is used.
        Dim dttSeriesDocumentos As DataTable
        ' The part of the change that the habitual-method row could not absorb. The second grid
        ' pass takes it off the other payment rows, in order, until it reaches 0.
        Dim RecData As Double
        Dim ImporteBase As Double
        ' Pending amount of the current line, net of VAT when the customer is VAT-exempt. It is
        ' assigned to ImportePte.
        Dim CI As Double
        Dim strMsg As String
        ' Built as prefix-identity for each local customer movement and written both to
        ' MovimientosCliente and to the matching DiarioCaja row. It keeps its last value between
        ' iterations of the treasury loop.
        Dim IdMovimiento As String = ""
        Dim strFormaDePago As String = ""
        Dim Justificante As String = ""
        ' In both grid passes this holds the current row's ImporteDivisaOrigen, rounded to the
        ' company's DecimalesImporte.
        Dim MultiplyByDto As Double
        ' Grows into an OR chain of Posicion tests, one per journal row written. It stays empty
        ' when every payment is 0.
        Dim strWhereDiario As String = ""
        ' The date and time are taken once at the start, so the journal rows, the order year, the
        ' reference and the document date all agree, even if the operation runs across midnight.
        Dim dtmFechaUltima As DateTime
        ' Starts at 0. It is resolved just before the line loop and consulted only when per-line
        ' warehouses are enabled.
        Dim intAlmacenSalida As Integer
        Me.Cursor = DAL.Rutinas.CargarCursorWS(False)
        ' Cleared on entry. Nothing in this function sets it back to True.
        bCambiadaSituacionOK = False
        ' Diagnostic message boxes like this one appear only when blnMostrarMensajesError is on.
        ' They are modal, so with the flag set the operation pauses at each one, some of them
        ' while the transaction is open.
        If Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox("Dentro del ProcesaPedidoCliente")
        Try
            ' If getting the date or the tape position fails, the save ends with False before
            ' anything is written.
            dtmFechaUltima = Aplicacion.ObtenerFecha(True)
            ' lngPosicionCinta is a form field, not a local, so the new position stays visible to
            ' the rest of the class after this function ends, whatever the outcome.
            lngPosicionCinta = DAL.Rutinas.NuevaPosicionCinta()
        Catch ex3 As Exception
            If Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox("error 2 linesa ProcesaPedidoCliente")
            ' The cursor is reset and False is returned before the grid is touched, so the change
            ' passes never run when this step fails.
            Aplicacion.ErrorHandler(ex3.Message, Aplicacion.SeveridadError.Critico)
            Me.Cursor = Cursors.Default
            Return False
        End Try

        ' x counts the journal rows actually written. The header's FormaDePago choice further down
        ' depends on whether it ends at exactly 1.
        x = 0

        Dim strFormaDePagoBorde As String = ""
        ' Becomes True only when the change label shows a positive amount. With no change due,
        ' both passes are skipped and the grid amounts are saved exactly as entered.
        Dim blnTodoCobrado As Boolean = False

        'cojo los importes al cambio
        If CDbl(lbICambio.Text) > 0 Then
            blnTodoCobrado = True
            ' RecData starts at the whole change, so when no row uses the habitual method the full
            ' change flows to the other rows in the second pass. With change 10 and only card rows
            ' of 30 and 50, the first card drops to 20.
            RecData = CDbl(lbICambio.Text)
            For i = 0 To GridView.DataRowCount - 1
                ' Amounts are rounded to DecimalesImporte before they are compared, so with two
                ' decimals a grid value of 19.996 counts as 20.00.
                MultiplyByDto = Math.Round(GridView.GetRowCellValue(i, GridView.Columns.Item("ImporteDivisaOrigen")), Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))
                ' Only the first row whose FormaDePago equals strFormaDePagoHabitual decides
                ' RecData. Both branches leave the loop, so later habitual rows are not examined
                ' here.
                If GridView.GetRowCellValue(i, GridView.Columns.Item("FormaDePago")) = FormasDePago.Configuracion.strFormaDePagoHabitual Then
                    If MultiplyByDto >= CDbl(lbICambio.Text) Then
                        RecData = 0
                        Exit For
                    Else
                        ' The remainder is rounded as well. With change 15.50 and a cash row of
                        ' 5.25 it comes to 10.25.
                        RecData = Math.Round(CDbl(lbICambio.Text) - MultiplyByDto, Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))
                        Exit For
                    End If

                End If

            Next

        End If

        ' Second pass, which depends on RecData from the first pass, so the two loops cannot be
        ' merged or reordered. For example, with change 10 and cash 50, the cash row becomes 40.
        ' With change 30 and cash 20, RecData is 10, cash becomes 0, and the next non-cash row
        ' with RecData still above 0 is lowered by 10 (100 becomes 90). A row smaller than the
        ' remainder drops to 0 and the rest carries on to the following rows.
        If blnTodoCobrado Then
            'reduzco cobros
            For i = 0 To GridView.DataRowCount - 1
                ' Unlike the first pass, this one visits every row. Each habitual-method row is
                ' handled in its own branch, and every other row is handled only while RecData is
                ' above 0.
                MultiplyByDto = Math.Round(GridView.GetRowCellValue(i, GridView.Columns.Item("ImporteDivisaOrigen")), Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))
                If GridView.GetRowCellValue(i, GridView.Columns.Item("FormaDePago")) = FormasDePago.Configuracion.strFormaDePagoHabitual Then
                    ' Each habitual-method row is compared with the full change, not with RecData.
                    ' A cash row of 50 with change 10 is passed 40, and a cash row of 8 with
                    ' change 10 is passed 0.
                    If MultiplyByDto >= CDbl(lbICambio.Text) Then
                        ActualizaImportesOrigen(i, MultiplyByDto - CDbl(lbICambio.Text))
                    Else
                        ActualizaImportesOrigen(i, 0)
                    End If
                Else
                    'Acaba primera pasada (solo coge la de efectivo para las devoluciones o entregas a cuenta
                    If RecData > 0 Then

                        If MultiplyByDto >= RecData Then
                            ActualizaImportesOrigen(i, MultiplyByDto - RecData)
                            RecData = 0
                        Else
                            ActualizaImportesOrigen(i, 0)
                            RecData = RecData - MultiplyByDto
                        End If
                    End If
                End If

            Next
        End If

        ' The transaction starts only after the grid amounts have been adjusted, so those
        ' in-memory changes are not undone by a rollback.
        Try
            ' The transaction object lives in a shared Aplicacion field chosen by blnSQLCompac.
            ' Every rollback and the commit pick the same field by the same test, so all of them
            ' must stay in step.
            If Aplicacion.blnSQLCompac Then
                Aplicacion.TransactionCobrarCOMPACT = VGSQL.VGCnn.BeginTransaction
            Else
                Aplicacion.TransactionCobrarSQL = VGSQL.VGCnn.BeginTransaction
            End If


            ' The series button text is matched first against the series notes and then against
            ' the series code. The code found is what the order uses.
            dttSeriesDocumentos = VGSQL.ExecuteSQL2DT("SELECT * FROM SeriesDocumentos WHERE Notas=N'" & Replace(BtSerie.Text, "'", "''") & "'", False, True)
            If dttSeriesDocumentos Is Nothing OrElse dttSeriesDocumentos.Rows.Count = 0 Then
                dttSeriesDocumentos = VGSQL.ExecuteSQL2DT("SELECT * FROM SeriesDocumentos WHERE Serie=N'" & Replace(BtSerie.Text, "'", "''") & "'", False, True)
            End If

            ' buscamos datos del presupuesto
            Rutinas.CodigoDeDocumento(Pedido, strCodigoDeDiario, z, y)

            ' With online quotations, the header and lines come from the web service and are
            ' copied out of their DataSet. The time-zone adjustment is applied only to the lines.
            If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlinePresupuestos") Then
                ' The quotation header is requested by client id, year, series and number, and
                ' only the first table of the returned DataSet is used.
                dttPresupuestos = Aplicacion.WS.CargarPresupuesto(Aplicacion.iOfficeClienteID, y, strCodigoDeDiario, z).Tables(0).Copy

                strCadenaSQL = "SELECT * FROM DetallePresupuestos WHERE Año={0} AND Serie='{1}' AND Numero={2}"
                ' LiteralSQL doubles any quote in the series before it is placed inside the quoted
                ' Serie literal. The year and the number go in unquoted.
                strCadenaSQL = String.Format(strCadenaSQL, y, LiteralSQL(strCodigoDeDiario), z)
                ' The same SQL text is run remotely through WS.Obtener, so the detail rows come
                ' from the web service rather than from the local connection.
                dttDetallePresupuestos = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, strCadenaSQL).Tables(0).Copy

                Rutinas.AdjustDSTimeZone(dttDetallePresupuestos)

            Else
                strCadenaSQL = "SELECT * FROM Presupuestos WHERE Año={0} AND Serie='{1}' AND Numero={2}"
                strCadenaSQL = String.Format(strCadenaSQL, y, LiteralSQL(strCodigoDeDiario), z)
                ' The local path reads Presupuestos and DetallePresupuestos through the open
                ' connection, and no time-zone adjustment is applied to its rows.
                dttPresupuestos = VGSQL.ExecuteSQL2DT(strCadenaSQL, False, True)
                strCadenaSQL = "SELECT * FROM DetallePresupuestos WHERE Año={0} AND Serie='{1}' AND Numero={2}"
                strCadenaSQL = String.Format(strCadenaSQL, y, LiteralSQL(strCodigoDeDiario), z)

                dttDetallePresupuestos = VGSQL.ExecuteSQL2DT(strCadenaSQL, False, True)
            End If


            ' The customer is always read from the local Clientes table, using the quotation's
            ' first row.
            dttClientes = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & dttPresupuestos.Rows(0).Item("CodigoDeCliente"), False, True)


            ' Only the first matching row is used. If both lookups returned nothing, this read
            ' throws and the Catch rolls the transaction back.
            sSerie = dttSeriesDocumentos.Rows(0).Item("Serie")

            ' A number of 0 means the series does not exist. The transaction is rolled back before
            ' returning.
            lNumero = Rutinas.NuevoNumeroPedidoCliente(sSerie)
            If lNumero = 0 Then
                MsgBox("No existe la serie: " & sSerie, MsgBoxStyle.Critical)
                If Aplicacion.blnSQLCompac Then
                    Aplicacion.TransactionCobrarCOMPACT.Rollback()
                Else
                    Aplicacion.TransactionCobrarSQL.Rollback()
                End If
                Me.Cursor = Cursors.Default
                Return False
            End If
            ' The order reference has the form "Serie-Numero/Año" and uses the four-digit year of
            ' the current date.
            lAño = Year(dtmFechaUltima)
            sPedidoFinal = sSerie & "-" & lNumero & "/" & lAño

            j = GridView.DataRowCount - 1

            dblImporteTotal = 0

            ' Cleared here and raised as soon as one non-zero payment is written, so it stays
            ' False when every grid amount is 0.
            bAbrirCajon = False

            For i = 0 To GridView.DataRowCount - 1
                ' The payment method is read as text and written to the journal row. The last one
                ' written may also become the header's FormaDePago.
                strFormaDePago = GridView.GetRowCellValue(i, GridView.Columns.Item("FormaDePago"))
                ' The running total adds the payments as they stand after the change adjustment,
                ' so it is the amount actually kept. EntregaACuentaA is derived from this total.
                dblImporteParcial = Math.Round(GridView.GetRowCellValue(i, GridView.Columns.Item("ImporteDivisaOrigen")), Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))
                dblImporteTotal = dblImporteTotal + dblImporteParcial

                ' Rows whose rounded amount is 0, including rows zeroed by the change passes,
                ' write nothing and leave x and strWhereDiario unchanged.
                If dblImporteParcial <> 0 Then

                    ' The row also gets fixed values: CobroOPago 'C', Situacion 'P', ConceptoId
                    ' 'AC', Impreso 1, Cancelado 0 and EnviadoACentral 0. The customer code fills
                    ' both Cliente and CodigoDeCliente.
                    strCadenaSQL = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Concepto, "
                    strCadenaSQL = strCadenaSQL & " FormaDePago, CobroOPago, Importe, "
                    strCadenaSQL = strCadenaSQL & " Situacion, Vendedor,ConceptoId, Cliente, Divisa,"
                    strCadenaSQL = strCadenaSQL & " CodigoDeCliente, Serie, Impreso, "
                    strCadenaSQL = strCadenaSQL & " Cancelado, PosicionCinta, FormatoDocumento, EnviadoACentral)"
                    ' One journal row per payment, with the order number as Ticket and a concept
                    ' that contains "Serie-Numero/YY". The current culture's decimal separator is
                    ' swapped for "." because SQL literals need a dot. Every row of this operation
                    ' shares the same lngPosicionCinta.
                    strCadenaSQL = strCadenaSQL & " VALUES (" & intNumeroDeTienda & "," & intNumeroDeCaja & ",CONVERT(Datetime,'" & _
                        dtmFechaUltima.ToString & "',103)," & lNumero _
                        & ",N'" & LiteralSQL(String.Format(PedidoCliente.Configuracion.strDescripcionEncargoEnDiario, sSerie & "-" & lNumero & "/" & Mid(lAño.ToString, 3))) _
                        & "',N'" & LiteralSQL(strFormaDePago) _
                        & "','C'," & Replace(dblImporteParcial, sSeparadorDecimales, ".") & "," _
                        & "'P'," & Venta.Vendedor.Rows(0).Item("Vendedor") & ",'AC'," & dttClientes.Rows(0).Item("CodigoDeCliente") & ",N'" _
                        & strDivisa & "'," & dttClientes.Rows(0).Item("CodigoDeCliente") & ",N'" & LiteralSQL(sSerie) & "',1,0," & lngPosicionCinta & ",N'" & Impresion.Cobros.strFormatoDocumento & "',0)"
                    ' SQL Server returns the new identity in the same batch through
                    ' scope_identity(). SQL Server Compact does not run batches, so it needs a
                    ' separate SELECT @@IDENTITY on the same connection right after the INSERT.
                    If Not Aplicacion.blnSQLCompac Then
                        strCadenaSQL = strCadenaSQL & " ;SELECT scope_identity();"
                        lngIDMovimiento = CLng(VGSQL.ExecuteSQLScalar(strCadenaSQL, True))
                    Else
                        VGSQL.ExecuteSQL(strCadenaSQL, False, True)
                        strCadenaSQL = "SELECT @@IDENTITY"
                        lngIDMovimiento = CLng(VGSQL.ExecuteSQLScalar(strCadenaSQL, True))
                    End If
                    If Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox("Grabando diario")
                    ' x counts the journal rows written. strFormaDePagoBorde keeps the payment
                    ' method of the last one, which becomes the order's payment method when x is
                    ' exactly 1.
                    x += 1
                    strFormaDePagoBorde = strFormaDePago
                    ' With identities 17 and 18 the filter becomes "Posicion=17 OR Posicion=18".
                    ' The identity returned for each insert is the value matched against Posicion.
                    strWhereDiario = strWhereDiario & IIf(strWhereDiario.Length > 0, " OR Posicion=" & lngIDMovimiento, "Posicion=" & lngIDMovimiento)

                    bAbrirCajon = True
                End If
            Next

            ' Each inserted journal row is read back with its database defaults and Posicion, in
            ' insertion order. When nothing was paid, the always-false Posicion=-1 filter still
            ' returns an empty table with the DiarioCaja schema, so drDiario is never left unset.
            If strWhereDiario.Length > 0 Then
                drDiario = VGSQL.ExecuteSQL2DT("SELECT * FROM DiarioCaja WHERE " & strWhereDiario & " ORDER BY Posicion", False, True)
            Else
                drDiario = VGSQL.ExecuteSQL2DT("SELECT * FROM DiarioCaja WHERE Posicion=-1", False, True)
            End If

            ' The three table names are set before the tables can be handed to
            ' Rutinas.InsertarPedidosClienteWS on the online path.
            drDiario.TableName = "DiarioCaja"

            dttCabeceraPedidos = New DataTable
            dttDetallePedidos = New DataTable
            ' Posicion=-1 and Contador=-1 match no rows. They are used only to get empty tables
            ' with the columns of PedidosClientes and DetallePedidosCliente, which the header and
            ' line rows are built on.
            dttCabeceraPedidos = VGSQL.ExecuteSQL2DT("SELECT * FROM PedidosClientes WHERE Posicion=-1", False, True)
            dttDetallePedidos = VGSQL.ExecuteSQL2DT("SELECT * FROM DetallePedidosCliente WHERE Contador=-1", False, True)
            dttCabeceraPedidos.TableName = "CabeceraPedidos"
            dttDetallePedidos.TableName = "DetallePedidos"

            ' The header is built in memory on both paths. The line loop and the treasury loop
            ' read its values back through dttCabeceraPedidos.Rows(0), not through this variable.
            Dim drCabeceraPedidos As DataRow = dttCabeceraPedidos.NewRow

            ' Año comes from the same date as lAño, so the header year and the year in
            ' sPedidoFinal always match.
            drCabeceraPedidos.Item("Año") = Year(dtmFechaUltima)
            drCabeceraPedidos.Item("Numero") = lNumero
            drCabeceraPedidos.Item("Serie") = sSerie
            ' SuPedido is "EC" followed by the store number, so store 5 gives "EC5".
            drCabeceraPedidos.Item("SuPedido") = "EC" & intNumeroDeTienda
            ' Customer and salesperson come from the quotation's first row, not from the form, so
            ' the order keeps the quotation's customer and seller.
            drCabeceraPedidos.Item("CodigoDeCliente") = dttPresupuestos.Rows(0).Item("CodigoDeCliente")
            drCabeceraPedidos.Item("Vendedor") = dttPresupuestos.Rows(0).Item("Vendedor")
            drCabeceraPedidos.Item("EsPedidoTienda") = False
            ' With intAlmacenSalida 3 the header warehouse is 3. With 0 at store 5 it is 5.
            If Parametros.General.Configuracion.intAlmacenSalida > 0 Then
                drCabeceraPedidos.Item("CodigoDeAlmacen") = Parametros.General.Configuracion.intAlmacenSalida
            Else
                drCabeceraPedidos.Item("CodigoDeAlmacen") = intNumeroDeTienda
            End If

            ' The customer's tax flags are copied as they are. The local INSERT turns each into 1
            ' or 0 with IIf, and the line pricing reads ExentoDeIva from dttClientes directly.
            drCabeceraPedidos.Item("ClienteExentoDeIva") = dttClientes.Rows(0).Item("ExentoDeIva")
            drCabeceraPedidos.Item("ClienteConVentasIvaIncluido") = dttClientes.Rows(0).Item("VentasConIvaIncluido")
            drCabeceraPedidos.Item("ClienteConRecargoDeEquivalencia") = dttClientes.Rows(0).Item("RecargoEnElIva")

            If Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox("Datos de cliente")

            ' CodigoDeCuenta, the collection address fields and TipoDeFacturacion are set only
            ' when present. The local INSERT below does not list them, nor the customer address,
            ' province name, CIF and country columns set next, so those values exist only on the
            ' in-memory row.
            If Not IsDBNull(dttClientes.Rows(0).Item("CodigoDeCuenta")) Then
                drCabeceraPedidos.Item("CodigoDeCuenta") = dttClientes.Rows(0).Item("CodigoDeCuenta")
            End If
            If Not IsDBNull(dttClientes.Rows(0).Item("CodigoPostalCobro")) Then
                drCabeceraPedidos.Item("CodigoPostalCobro") = dttClientes.Rows(0).Item("CodigoPostalCobro")
            End If
            If Not IsDBNull(dttClientes.Rows(0).Item("DomicilioAgenciaCobro")) Then
                drCabeceraPedidos.Item("DomicilioAgenciaCobro") = dttClientes.Rows(0).Item("DomicilioAgenciaCobro")
            End If
            If Not IsDBNull(dttClientes.Rows(0).Item("PoblacionCobro")) Then
                drCabeceraPedidos.Item("PoblacionCobro") = dttClientes.Rows(0).Item("PoblacionCobro")
            End If
            If Not IsDBNull(dttClientes.Rows(0).Item("TipoFacturacion")) Then
                drCabeceraPedidos.Item("TipoDeFacturacion") = dttClientes.Rows(0).Item("TipoFacturacion")
            End If
            If Not IsDBNull(dttClientes.Rows(0).Item("Domicilio")) Then
                drCabeceraPedidos.Item("DomicilioCliente") = dttClientes.Rows(0).Item("Domicilio")
            End If
            If Not IsDBNull(dttClientes.Rows(0).Item("Poblacion")) Then
                drCabeceraPedidos.Item("PoblacionCliente") = dttClientes.Rows(0).Item("Poblacion")
            End If
            If Not IsDBNull(dttClientes.Rows(0).Item("CodigoPostal")) Then
                drCabeceraPedidos.Item("CodigoPostalCliente") = dttClientes.Rows(0).Item("CodigoPostal")
            End If

            ' ProvinciaCliente stores the province name looked up in Provincias, while Provincia,
            ' set further down, keeps the code.
            If Not IsDBNull(dttClientes.Rows(0).Item("Provincia")) Then
                ' The province name is read from the local Provincias table. When the customer has
                ' no Provincia, ProvinciaCliente is left unassigned.
                drCabeceraPedidos.Item("ProvinciaCliente") = VGSQL.ExecuteSQLScalar("SELECT NombreDeProvincia FROM Provincias WHERE CodigoDeProvincia='" & LiteralSQL(dttClientes.Rows(0).Item("Provincia")) & "'", True)
            End If
            If Not IsDBNull(dttClientes.Rows(0).Item("CIF")) Then
                drCabeceraPedidos.Item("CifCliente") = dttClientes.Rows(0).Item("CIF")
            End If
            If Not IsDBNull(dttClientes.Rows(0).Item("Pais")) Then
                drCabeceraPedidos.Item("PaisCliente") = dttClientes.Rows(0).Item("Pais")
            End If

            If Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox("FIN Datos de cliente")

            ' EntregaACuenta comes from EntregaACuentaPendiente, while EntregaACuentaA is computed
            ' further down from the sum of the journal amounts.
            drCabeceraPedidos.Item("EntregaACuenta") = Math.Round(EntregaACuentaPendiente, Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))

            drCabeceraPedidos.Item("Observaciones") = Observaciones
            ' Delivery date and time are joined as text with seconds fixed at ":00", so
            ' HoraEntrega "10:30" becomes "... 10:30:00".
            drCabeceraPedidos.Item("FechaEntrega") = FechaEntrega & " " & HoraEntrega & ":00"

            ' Pais receives the same value as PaisCliente above. Unlike PaisCliente, it is one of
            ' the columns in the local INSERT.
            If Not IsDBNull(dttClientes.Rows(0).Item("Pais")) Then
                drCabeceraPedidos.Item("Pais") = dttClientes.Rows(0).Item("Pais")
            End If
            If Not IsDBNull(dttClientes.Rows(0).Item("Provincia")) Then
                drCabeceraPedidos.Item("Provincia") = dttClientes.Rows(0).Item("Provincia")
            End If
            If Not IsDBNull(dttClientes.Rows(0).Item("Nombre")) Then
                drCabeceraPedidos.Item("Nombre") = dttClientes.Rows(0).Item("Nombre")
            End If

            ' Descuento1 is fixed at 0, so the header carries no general discount. ImporteDto1 and
            ' ImporteDto1a are never assigned in this method.
            drCabeceraPedidos.Item("Descuento1") = 0
            ' NotasPie is filled only when blnUsarNotasPie is on. Otherwise it is left unassigned,
            ' and the INSERT writes null for it when it holds DBNull.
            If Impresion.PedidoCliente.blnUsarNotasPie Then
                ' The footer notes repeat the customer's name, address, postcode, town and first
                ' phone number, separated by spaces.
                drCabeceraPedidos.Item("NotasPie") = "" & dttClientes.Rows(0).Item("Nombre") & " " & dttClientes.Rows(0).Item("Domicilio") & " " & dttClientes.Rows(0).Item("CodigoPostal") & " " & dttClientes.Rows(0).Item("Poblacion") & " " & dttClientes.Rows(0).Item("Telefono1")
            End If

            ' FechaDocumento keeps only the date part, so a conversion at 18:45 stores midnight of
            ' that day.
            drCabeceraPedidos.Item("FechaDocumento") = dtmFechaUltima.Date
            drCabeceraPedidos.Item("Tienda") = intNumeroDeTienda
            drCabeceraPedidos.Item("NumeroDeEmpresa") = Empresa.dttEmpresa.Rows(0).Item("NumeroDeEmpresa")
            ' Total and the taxable bases are copied from the quotation as they are, even when
            ' DBNull. Each rate and quota pair, by contrast, is copied only when its rate is
            ' present.
            drCabeceraPedidos.Item("Total") = dttPresupuestos.Rows(0).Item("Total")

            drCabeceraPedidos.Item("BaseImponible1") = (dttPresupuestos.Rows(0).Item("BaseImponible1"))
            If Not IsDBNull(dttPresupuestos.Rows(0).Item("PorIva1")) Then
                drCabeceraPedidos.Item("PorIva1") = (dttPresupuestos.Rows(0).Item("PorIva1"))
                drCabeceraPedidos.Item("CuotaIva1") = (dttPresupuestos.Rows(0).Item("CuotaIva1"))
                ' The VAT quotas in Divisa1 are recalculated with the current factor. The
                ' surcharge quotas in Divisa1 are copied from the quotation as they are.
                drCabeceraPedidos.Item("CuotaIva1a") = drCabeceraPedidos.Item("CuotaIva1") * dblFactorCambioDeDivisaADivisa1
            End If
            If Not IsDBNull(dttPresupuestos.Rows(0).Item("PorRecargo1")) Then
                drCabeceraPedidos.Item("PorRecargo1") = (dttPresupuestos.Rows(0).Item("PorRecargo1"))
                drCabeceraPedidos.Item("CuotaRecargo1") = (dttPresupuestos.Rows(0).Item("CuotaRecargo1"))
                drCabeceraPedidos.Item("CuotaRecargo1a") = (dttPresupuestos.Rows(0).Item("CuotaRecargo1a"))
            End If
            drCabeceraPedidos.Item("BaseImponible2") = (dttPresupuestos.Rows(0).Item("BaseImponible2"))
            If Not IsDBNull(dttPresupuestos.Rows(0).Item("PorIva2")) Then
                drCabeceraPedidos.Item("PorIva2") = (dttPresupuestos.Rows(0).Item("PorIva2"))
                drCabeceraPedidos.Item("CuotaIva2") = (dttPresupuestos.Rows(0).Item("CuotaIva2"))
                ' With CuotaIva2 at 21 and a factor of 1.5, CuotaIva2a becomes 31.5.
                drCabeceraPedidos.Item("CuotaIva2a") = drCabeceraPedidos.Item("CuotaIva2") * dblFactorCambioDeDivisaADivisa1
            End If
            If Not IsDBNull(dttPresupuestos.Rows(0).Item("PorRecargo2")) Then
                drCabeceraPedidos.Item("PorRecargo2") = (dttPresupuestos.Rows(0).Item("PorRecargo2"))
                drCabeceraPedidos.Item("CuotaRecargo2") = (dttPresupuestos.Rows(0).Item("CuotaRecargo2"))
                drCabeceraPedidos.Item("CuotaRecargo2a") = (dttPresupuestos.Rows(0).Item("CuotaRecargo2a"))
            End If
            drCabeceraPedidos.Item("BaseImponible3") = (dttPresupuestos.Rows(0).Item("BaseImponible3"))
            If Not IsDBNull(dttPresupuestos.Rows(0).Item("PorIva3")) Then
                drCabeceraPedidos.Item("PorIva3") = (dttPresupuestos.Rows(0).Item("PorIva3"))
                drCabeceraPedidos.Item("CuotaIva3") = (dttPresupuestos.Rows(0).Item("CuotaIva3"))
                drCabeceraPedidos.Item("CuotaIva3a") = drCabeceraPedidos.Item("CuotaIva3") * dblFactorCambioDeDivisaADivisa1
            End If
            If Not IsDBNull(dttPresupuestos.Rows(0).Item("PorRecargo3")) Then
                drCabeceraPedidos.Item("PorRecargo3") = (dttPresupuestos.Rows(0).Item("PorRecargo3"))
                drCabeceraPedidos.Item("CuotaRecargo3") = (dttPresupuestos.Rows(0).Item("CuotaRecargo3"))
                drCabeceraPedidos.Item("CuotaRecargo3a") = (dttPresupuestos.Rows(0).Item("CuotaRecargo3a"))
            End If

            ' The Divisa1 bases are copied from the quotation, while the VAT quotas in Divisa1 are
            ' recalculated above.
            drCabeceraPedidos.Item("BaseImponible1a") = (dttPresupuestos.Rows(0).Item("BaseImponible1a"))
            drCabeceraPedidos.Item("BaseImponible2a") = (dttPresupuestos.Rows(0).Item("BaseImponible2a"))
            drCabeceraPedidos.Item("BaseImponible3a") = (dttPresupuestos.Rows(0).Item("BaseImponible3a"))

            drCabeceraPedidos.Item("TotalA") = (dttPresupuestos.Rows(0).Item("TotalA"))

            drCabeceraPedidos.Item("Divisa") = Empresa.dttEmpresa.Rows(0).Item("Divisa")
            ' Without a second company currency, Divisa1 stays empty and the factor is 1.
            If Empresa.dttEmpresa.Rows(0).Item("Divisa1") Is DBNull.Value Then
                drCabeceraPedidos.Item("FactorCambio") = 1
            Else
                drCabeceraPedidos.Item("Divisa1") = Empresa.dttEmpresa.Rows(0).Item("Divisa1")
                ' FactorCambio records dblFactorCambioDeDivisaADivisa1, the same factor used for
                ' every Divisa1 amount this method computes.
                drCabeceraPedidos.Item("FactorCambio") = dblFactorCambioDeDivisaADivisa1
            End If

            'grabamos forma de pago
            If x = 1 Then
                ' With two non-zero payments, say cash and card, x is 2, so the header falls back
                ' to the customer's own FormaDePago, or to strFormaDePagoHabitual when the
                ' customer has none. With no payments at all the same fallback applies.
                drCabeceraPedidos.Item("FormaDePago") = strFormaDePagoBorde
            ElseIf IsDBNull(dttClientes.Rows(0).Item("FormaDePago")) Then
                drCabeceraPedidos.Item("FormaDePago") = FormasDePago.Configuracion.strFormaDePagoHabitual
            Else
                drCabeceraPedidos.Item("FormaDePago") = dttClientes.Rows(0).Item("FormaDePago")
            End If

            If Not IsDBNull(dttClientes.Rows(0).Item("AgenciaDeTransporte")) Then
                drCabeceraPedidos.Item("AgenciaDeTransporte") = dttClientes.Rows(0).Item("AgenciaDeTransporte")
            End If

            ' A deposit of 50 with factor 1.2 gives an EntregaACuentaA of 60, and the value is not
            ' rounded.
            drCabeceraPedidos.Item("EntregaACuentaA") = dblImporteTotal * dblFactorCambioDeDivisaADivisa1
            ' Replaces the TotalA copied from the quotation with Total converted at the current
            ' factor.
            drCabeceraPedidos.Item("TotalA") = drCabeceraPedidos.Item("Total") * dblFactorCambioDeDivisaADivisa1

            ' Radio index 0 to 3 maps to the situation codes P, SP, CO and AU. Any other index
            ' leaves Situacion unset.
            If Me.RG.SelectedIndex = 0 Then drCabeceraPedidos.Item("Situacion") = "P"
            If Me.RG.SelectedIndex = 1 Then drCabeceraPedidos.Item("Situacion") = "SP"
            If Me.RG.SelectedIndex = 2 Then drCabeceraPedidos.Item("Situacion") = "CO"
            If Me.RG.SelectedIndex = 3 Then drCabeceraPedidos.Item("Situacion") = "AU"

            ' The dressmaker code is the text before the first "-" in cbModista, so "12-Name"
            ' gives "12". Text without a hyphen gives Mid a negative length, which throws and ends
            ' in the rollback below.
            If Parametros.General.Configuracion.strSector.ToUpper = "CONF" AndAlso cbModista.Text <> "" Then
                drCabeceraPedidos.Item("Modista") = Mid(cbModista.Text, 1, (InStr(cbModista.Text, "-") - 1))
            End If

            ' AcceptChanges leaves the row in the Unchanged state instead of Added for any later
            ' code that checks RowState.
            dttCabeceraPedidos.Rows.Add(drCabeceraPedidos)
            drCabeceraPedidos.AcceptChanges()

            ' The header is inserted locally only when customer orders are not handled online. The
            ' online case is sent together with the lines in the web-service step further down.
            If Not (Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlinePedidosCliente")) Then
                ' Columns the method never assigns on the row, such as NombreEnvio,
                ' DomicilioEnvio, ImporteDto1 and ImporteDto1a, are written as null through the
                ' DBNull checks below whenever the row holds DBNull for them.
                strCadenaSQL = "INSERT INTO PedidosClientes (Año, Serie, Numero, CodigoDeCliente, FechaDocumento, FechaEntrega, "
                strCadenaSQL = strCadenaSQL & " NombreEnvio, DomicilioEnvio, PoblacionEnvio, CodigoPostalEnvio, PaisEnvio,"
                strCadenaSQL = strCadenaSQL & " Vendedor, CodigoDeAlmacen, FormaDePago, ClienteExentoDeIva, ClienteConRecargoDeEquivalencia,"
                strCadenaSQL = strCadenaSQL & " ClienteConVentasIvaIncluido, Portes,  Descuento1, ImporteDto1,"
                strCadenaSQL = strCadenaSQL & " EntregaACuenta, BaseImponible1, PorIva1, "
                strCadenaSQL = strCadenaSQL & " CuotaIva1, PorRecargo1, CuotaRecargo1, "
                strCadenaSQL = strCadenaSQL & " BaseImponible2, PorIva2, CuotaIva2, "
                strCadenaSQL = strCadenaSQL & " PorRecargo2, CuotaRecargo2, BaseImponible3,"
                strCadenaSQL = strCadenaSQL & " PorIva3, CuotaIva3, PorRecargo3, "
                strCadenaSQL = strCadenaSQL & " CuotaRecargo3, Total, Divisa, Divisa1, "
                strCadenaSQL = strCadenaSQL & " BaseImponible1a, CuotaIva1a, CuotaRecargo1a, "
                strCadenaSQL = strCadenaSQL & " BaseImponible2a, CuotaIva2a, CuotaRecargo2a, "
                strCadenaSQL = strCadenaSQL & " BaseImponible3a, CuotaIva3a, CuotaRecargo3a, "
                strCadenaSQL = strCadenaSQL & " TotalA,  ImporteDto1a, FactorCambio, Observaciones, "
                strCadenaSQL = strCadenaSQL & " Situacion,  SuPedido, EsPedidoTienda, TipoPedidoTienda, Pais, "
                strCadenaSQL = strCadenaSQL & " Provincia,  Nombre,  Tienda, NumeroDeEmpresa, NotasPie, EnviadoACentral,AgenciaDeTransporte)"

                ' The opening values are Año, the quoted series, lNumero and the customer code.
                ' Año, lNumero and the customer code go in unquoted, as numbers.
                strCadenaSQL = strCadenaSQL & " VALUES ( " & drCabeceraPedidos.Item("Año") & ",'" & LiteralSQL(drCabeceraPedidos.Item("Serie")) & "'," & lNumero & "," & drCabeceraPedidos.Item("CodigoDeCliente") & ","
                ' The date is turned into text with the current culture and parsed by CONVERT
                ' style 103, which is day/month/year. This only round-trips while the culture
                ' writes dates day-first.
                strCadenaSQL = strCadenaSQL & " CONVERT(Datetime,'" & drCabeceraPedidos.Item("FechaDocumento") & "',103),"

                If drCabeceraPedidos.Item("FechaEntrega") Is DBNull.Value Then
                    strCadenaSQL = strCadenaSQL & "null,"
                Else
                    ' FechaEntrega is the text built from FechaEntrega and HoraEntrega. Its quotes
                    ' are doubled, and it is parsed with the same style 103 as the document date.
                    strCadenaSQL = strCadenaSQL & "CONVERT(Datetime,'" & Replace(drCabeceraPedidos.Item("FechaEntrega"), "'", "''") & "',103),"
                End If

                If drCabeceraPedidos.Item("NombreEnvio") Is DBNull.Value Then
                    strCadenaSQL = strCadenaSQL & "null,"
                Else
                    strCadenaSQL = strCadenaSQL & "N'" & Replace(drCabeceraPedidos.Item("NombreEnvio"), "'", "''") & "',"
                End If

                If drCabeceraPedidos.Item("DomicilioEnvio") Is DBNull.Value Then
                    strCadenaSQL = strCadenaSQL & "null,"
                Else
                    strCadenaSQL = strCadenaSQL & "N'" & Replace(drCabeceraPedidos.Item("DomicilioEnvio"), "'", "''") & "',"
                End If

                If drCabeceraPedidos.Item("PoblacionEnvio") Is DBNull.Value Then
                    strCadenaSQL = strCadenaSQL & "null,"
                Else
                    strCadenaSQL = strCadenaSQL & "N'" & Replace(drCabeceraPedidos.Item("PoblacionEnvio"), "'", "''") & "',"
                End If

                If drCabeceraPedidos.Item("CodigoPostalEnvio") Is DBNull.Value Then
                    strCadenaSQL = strCadenaSQL & "null,"
                Else
                    strCadenaSQL = strCadenaSQL & "N'" & Replace(drCabeceraPedidos.Item("CodigoPostalEnvio"), "'", "''") & "',"
                End If

                If drCabeceraPedidos.Item("PaisEnvio") Is DBNull.Value Then
                    strCadenaSQL = strCadenaSQL & "null,"
                Else
                    strCadenaSQL = strCadenaSQL & "N'" & Replace(drCabeceraPedidos.Item("PaisEnvio"), "'", "''") & "',"
                End If

                ' Vendedor and CodigoDeAlmacen go in as bare numbers, while FormaDePago and Portes
                ' are quoted through LiteralSQL.
                strCadenaSQL = strCadenaSQL & drCabeceraPedidos.Item("Vendedor") & "," & drCabeceraPedidos.Item("CodigoDeAlmacen") & ",'"
                ' Each Boolean flag becomes 1 or 0 through IIf, so a True ClienteExentoDeIva
                ' writes 1.
                strCadenaSQL = strCadenaSQL & LiteralSQL(drCabeceraPedidos.Item("FormaDePago")) & "'," & IIf(drCabeceraPedidos.Item("ClienteExentoDeIva"), 1, 0) & "," & IIf(drCabeceraPedidos.Item("ClienteConRecargoDeEquivalencia"), 1, 0)
                strCadenaSQL = strCadenaSQL & "," & IIf(drCabeceraPedidos.Item("ClienteConVentasIvaIncluido"), 1, 0) & ",'" & LiteralSQL(drCabeceraPedidos.Item("Portes")) & "',"

                If drCabeceraPedidos.Item("Descuento1") Is DBNull.Value Then
                    strCadenaSQL = strCadenaSQL & "null,"
                Else
                    ' Numbers are converted to text and the culture's decimal separator is
                    ' replaced. With a comma separator, 12,5 becomes 12.5, and under a dot culture
                    ' the value passes through unchanged.
                    strCadenaSQL = strCadenaSQL & Replace(drCabeceraPedidos.Item("Descuento1"), sSeparadorDecimales, ".") & ","
                End If
                If drCabeceraPedidos.Item("ImporteDto1") Is DBNull.Value Then
                    strCadenaSQL = strCadenaSQL & "null,"
                Else
                    strCadenaSQL = strCadenaSQL & Replace(drCabeceraPedidos.Item("ImporteDto1"), sSeparadorDecimales, ".") & ","
                End If
                If drCabeceraPedidos.Item("EntregaACuenta") Is DBNull.Value Then
                    strCadenaSQL = strCadenaSQL & "null,"
                Else
                    strCadenaSQL = strCadenaSQL & Replace(drCabeceraPedidos.Item("EntregaACuenta"), sSeparadorDecimales, ".") & ","
                End If
                If drCabeceraPedidos.Item("BaseImponible1") Is DBNull.Value Then
                    strCadenaSQL = strCadenaSQL & "null,"
                Else
                    strCadenaSQL = strCadenaSQL & Replace(drCabeceraPedidos.Item("BaseImponible1"), sSeparadorDecimales, ".") & ","
                End If
                If drCabeceraPedidos.Item("PorIva1") Is DBNull.Value Then
                    strCadenaSQL = strCadenaSQL & "null,"
                Else
                    strCadenaSQL = strCadenaSQL & Replace(drCabeceraPedidos.Item("PorIva1"), sSeparadorDecimales, ".") & ","
                End If
                If drCabeceraPedidos.Item("CuotaIva1") Is DBNull.Value Then
                    strCadenaSQL = strCadenaSQL & "null,"
                Else
                    strCadenaSQL = strCadenaSQL & Replace(drCabeceraPedidos.Item("CuotaIva1"), sSeparadorDecimales, ".") & ","
                End If
                If drCabeceraPedidos.Item("PorRecargo1") Is DBNull.Value Then
                    strCadenaSQL = strCadenaSQL & "null,"
                Else
                    strCadenaSQL = strCadenaSQL & Replace(drCabeceraPedidos.Item("PorRecargo1"), sSeparadorDecimales, ".") & ","
                End If
                If drCabeceraPedidos.Item("CuotaRecargo1") Is DBNull.Value Then
                    strCadenaSQL = strCadenaSQL & "null,"
                Else
                    strCadenaSQL = strCadenaSQL & Replace(drCabeceraPedidos.Item("CuotaRecargo1"), sSeparadorDecimales, ".") & ","
                End If
                If drCabeceraPedidos.Item("BaseImponible2") Is DBNull.Value Then
                    strCadenaSQL = strCadenaSQL & "null,"
                Else
                    strCadenaSQL = strCadenaSQL & Replace(drCabeceraPedidos.Item("BaseImponible2"), sSeparadorDecimales, ".") & ","
                End If
                If drCabeceraPedidos.Item("PorIva2") Is DBNull.Value Then
                    strCadenaSQL = strCadenaSQL & "null,"
                Else
                    strCadenaSQL = strCadenaSQL & Replace(drCabeceraPedidos.Item("PorIva2"), sSeparadorDecimales, ".") & ","
                End If
                If drCabeceraPedidos.Item("CuotaIva2") Is DBNull.Value Then
                    strCadenaSQL = strCadenaSQL & "null,"
                Else
                    strCadenaSQL = strCadenaSQL & Replace(drCabeceraPedidos.Item("CuotaIva2"), sSeparadorDecimales, ".") & ","
                End If
                If drCabeceraPedidos.Item("PorRecargo2") Is DBNull.Value Then
                    strCadenaSQL = strCadenaSQL & "null,"
                Else
                    strCadenaSQL = strCadenaSQL & Replace(drCabeceraPedidos.Item("PorRecargo2"), sSeparadorDecimales, ".") & ","
                End If
                If drCabeceraPedidos.Item("CuotaRecargo2") Is DBNull.Value Then
                    strCadenaSQL = strCadenaSQL & "null,"
                Else
                    strCadenaSQL = strCadenaSQL & Replace(drCabeceraPedidos.Item("CuotaRecargo2"), sSeparadorDecimales, ".") & ","
                End If
                If drCabeceraPedidos.Item("BaseImponible3") Is DBNull.Value Then
                    strCadenaSQL = strCadenaSQL & "null,"
                Else
                    strCadenaSQL = strCadenaSQL & Replace(drCabeceraPedidos.Item("BaseImponible3"), sSeparadorDecimales, ".") & ","
                End If
                If drCabeceraPedidos.Item("PorIva3") Is DBNull.Value Then
                    strCadenaSQL = strCadenaSQL & "null,"
                Else
                    strCadenaSQL = strCadenaSQL & Replace(drCabeceraPedidos.Item("PorIva3"), sSeparadorDecimales, ".") & ","
                End If
                If drCabeceraPedidos.Item("CuotaIva3") Is DBNull.Value Then
                    strCadenaSQL = strCadenaSQL & "null,"
                Else
                    strCadenaSQL = strCadenaSQL & Replace(drCabeceraPedidos.Item("CuotaIva3"), sSeparadorDecimales, ".") & ","
                End If
                If drCabeceraPedidos.Item("PorRecargo3") Is DBNull.Value Then
                    strCadenaSQL = strCadenaSQL & "null,"
                Else
                    strCadenaSQL = strCadenaSQL & Replace(drCabeceraPedidos.Item("PorRecargo3"), sSeparadorDecimales, ".") & ","
                End If
                If drCabeceraPedidos.Item("CuotaRecargo3") Is DBNull.Value Then
                    strCadenaSQL = strCadenaSQL & "null,"
                Else
                    strCadenaSQL = strCadenaSQL & Replace(drCabeceraPedidos.Item("CuotaRecargo3"), sSeparadorDecimales, ".") & ","
                End If
                If drCabeceraPedidos.Item("Total") Is DBNull.Value Then
                    strCadenaSQL = strCadenaSQL & "null,"
                Else
                    strCadenaSQL = strCadenaSQL & Replace(drCabeceraPedidos.Item("Total"), sSeparadorDecimales, ".") & ","
                End If


                ' Divisa and Divisa1 are written as plain quoted literals, not as N'...' ones.
                strCadenaSQL = strCadenaSQL & "'" & LiteralSQL(drCabeceraPedidos.Item("Divisa")) & "','" & LiteralSQL(drCabeceraPedidos.Item("Divisa1")) & "',"

                If drCabeceraPedidos.Item("BaseImponible1a") Is DBNull.Value Then
                    strCadenaSQL = strCadenaSQL & "null,"
                Else
                    strCadenaSQL = strCadenaSQL & Replace(drCabeceraPedidos.Item("BaseImponible1a"), sSeparadorDecimales, ".") & ","
                End If
                If drCabeceraPedidos.Item("CuotaIva1a") Is DBNull.Value Then
                    strCadenaSQL = strCadenaSQL & "null,"
                Else
                    strCadenaSQL = strCadenaSQL & Replace(drCabeceraPedidos.Item("CuotaIva1a"), sSeparadorDecimales, ".") & ","
                End If
                If drCabeceraPedidos.Item("CuotaRecargo1a") Is DBNull.Value Then
                    strCadenaSQL = strCadenaSQL & "null,"
                Else
                    strCadenaSQL = strCadenaSQL & Replace(drCabeceraPedidos.Item("CuotaRecargo1a"), sSeparadorDecimales, ".") & ","
                End If
                If drCabeceraPedidos.Item("BaseImponible2a") Is DBNull.Value Then
                    strCadenaSQL = strCadenaSQL & "null,"
                Else
                    strCadenaSQL = strCadenaSQL & Replace(drCabeceraPedidos.Item("BaseImponible2a"), sSeparadorDecimales, ".") & ","
                End If
                If drCabeceraPedidos.Item("CuotaIva2a") Is DBNull.Value Then
                    strCadenaSQL = strCadenaSQL & "null,"
                Else
                    strCadenaSQL = strCadenaSQL & Replace(drCabeceraPedidos.Item("CuotaIva2a"), sSeparadorDecimales, ".") & ","
                End If
                If drCabeceraPedidos.Item("CuotaRecargo2a") Is DBNull.Value Then
                    strCadenaSQL = strCadenaSQL & "null,"
                Else
                    strCadenaSQL = strCadenaSQL & Replace(drCabeceraPedidos.Item("CuotaRecargo2a"), sSeparadorDecimales, ".") & ","
                End If
                If drCabeceraPedidos.Item("BaseImponible3a") Is DBNull.Value Then
                    strCadenaSQL = strCadenaSQL & "null,"
                Else
                    strCadenaSQL = strCadenaSQL & Replace(drCabeceraPedidos.Item("BaseImponible3a"), sSeparadorDecimales, ".") & ","
                End If
                If drCabeceraPedidos.Item("CuotaIva3a") Is DBNull.Value Then
                    strCadenaSQL = strCadenaSQL & "null,"
                Else
                    strCadenaSQL = strCadenaSQL & Replace(drCabeceraPedidos.Item("CuotaIva3a"), sSeparadorDecimales, ".") & ","
                End If
                If drCabeceraPedidos.Item("CuotaRecargo3a") Is DBNull.Value Then
                    strCadenaSQL = strCadenaSQL & "null,"
                Else
                    strCadenaSQL = strCadenaSQL & Replace(drCabeceraPedidos.Item("CuotaRecargo3a"), sSeparadorDecimales, ".") & ","
                End If
                If drCabeceraPedidos.Item("TotalA") Is DBNull.Value Then
                    strCadenaSQL = strCadenaSQL & "null,"
                Else
                    strCadenaSQL = strCadenaSQL & Replace(drCabeceraPedidos.Item("TotalA"), sSeparadorDecimales, ".") & ","
                End If


                If drCabeceraPedidos.Item("ImporteDto1a") Is DBNull.Value Then
                    strCadenaSQL = strCadenaSQL & "null,"
                Else
                    strCadenaSQL = strCadenaSQL & Replace(drCabeceraPedidos.Item("ImporteDto1a"), sSeparadorDecimales, ".") & ","
                End If
                If drCabeceraPedidos.Item("FactorCambio") Is DBNull.Value Then
                    strCadenaSQL = strCadenaSQL & "null,"
                Else
                    strCadenaSQL = strCadenaSQL & Replace(drCabeceraPedidos.Item("FactorCambio"), sSeparadorDecimales, ".") & ","
                End If
                If drCabeceraPedidos.Item("Observaciones") Is DBNull.Value Then
                    strCadenaSQL = strCadenaSQL & "null,"
                Else
                    strCadenaSQL = strCadenaSQL & "N'" & Replace(drCabeceraPedidos.Item("Observaciones"), "'", "''") & "',"
                End If
                ' Situacion is the code chosen from the radio group and SuPedido is the "EC" store
                ' tag. EsPedidoTienda is always False here, so it writes 0.
                strCadenaSQL = strCadenaSQL & "'" & LiteralSQL(drCabeceraPedidos.Item("Situacion")) & "','" & LiteralSQL(drCabeceraPedidos.Item("SuPedido")) & "'," & IIf(drCabeceraPedidos.Item("EsPedidoTienda"), 1, 0) & ",'"
                strCadenaSQL = strCadenaSQL & LiteralSQL(drCabeceraPedidos.Item("TipoPedidoTienda")) & "','" & LiteralSQL(drCabeceraPedidos.Item("Pais")) & "',"

                If drCabeceraPedidos.Item("Provincia") Is DBNull.Value Then
                    strCadenaSQL = strCadenaSQL & "null,"
                Else
                    strCadenaSQL = strCadenaSQL & "'" & LiteralSQL(drCabeceraPedidos.Item("Provincia")) & "',"
                End If
                strCadenaSQL = strCadenaSQL & "N'" & Replace(drCabeceraPedidos.Item("Nombre"), "'", "''") & "',"
                ' Tienda and NumeroDeEmpresa are numeric and go in unquoted.
                strCadenaSQL = strCadenaSQL & drCabeceraPedidos.Item("Tienda") & "," & drCabeceraPedidos.Item("NumeroDeEmpresa") & ","

                ' The literal 0 after NotasPie is the value for EnviadoACentral. The VALUES list
                ' must keep exactly the column order of the INSERT list.
                If drCabeceraPedidos.Item("NotasPie") Is DBNull.Value Then
                    strCadenaSQL = strCadenaSQL & "null,0,"
                Else
                    strCadenaSQL = strCadenaSQL & "N'" & Replace(drCabeceraPedidos.Item("NotasPie"), "'", "''") & "',0,"

                End If

                If drCabeceraPedidos.Item("AgenciaDeTransporte") Is DBNull.Value Then
                    strCadenaSQL = strCadenaSQL & "null)"
                Else
                    strCadenaSQL = strCadenaSQL & "N'" & Replace(drCabeceraPedidos.Item("AgenciaDeTransporte"), "'", "''") & "')"
                End If

                ' The header is inserted before any line, so each DetallePedidosCliente row that
                ' follows belongs to an order already written in this transaction.
                VGSQL.ExecuteSQL(strCadenaSQL, False, True)

            End If

            ' The output warehouse comes from local configuration. When per-line warehouses are
            ' enabled and nothing is configured, the company's AlmacenSalida is fetched from the
            ' central web service, and a NULL there becomes 0.
            If Parametros.General.Configuracion.intAlmacenSalida > 0 Then
                intAlmacenSalida = Parametros.General.Configuracion.intAlmacenSalida
            End If

            If Parametros.General.Configuracion.blnAlmacenPorLinea AndAlso intAlmacenSalida = 0 Then
                ' This web-service lookup also runs on the local-order path, but only when no
                ' warehouse is configured locally.
                intAlmacenSalida = Convert.ToInt32(Aplicacion.WS.ObtenerValor(Aplicacion.iOfficeClienteID, "SELECT ISNULL(AlmacenSalida,0) FROM Empresa WHERE NumeroDeEmpresa=" & Empresa.dttEmpresa.Rows(0).Item("NumeroDeEmpresa")))
            End If

            ' One order line is built for each quotation line, in the quotation's row order, and j
            ' is reused as the loop index.
            For j = 0 To dttDetallePresupuestos.Rows.Count - 1
                drDetallePedidos = dttDetallePedidos.NewRow

                ' Año, Serie and Numero are read back from the header row, so every line shares
                ' the header's key.
                drDetallePedidos.Item("Año") = dttCabeceraPedidos.Rows(0).Item("Año")
                drDetallePedidos.Item("Serie") = dttCabeceraPedidos.Rows(0).Item("Serie")
                drDetallePedidos.Item("Numero") = dttCabeceraPedidos.Rows(0).Item("Numero")
                ' Line numbers start at 1.
                drDetallePedidos.Item("NumLinea") = j + 1
                If Parametros.General.Configuracion.blnAlmacenPorLinea Then
                    ' Per-line warehouse priority: the quotation line's own warehouse, then the
                    ' resolved output warehouse, then the header warehouse.
                    If Not dttDetallePresupuestos.Rows(j).Item("Almacen") Is DBNull.Value Then
                        ' With per-line warehouses on, a quotation line with Almacen 7 keeps 7. A
                        ' line without one takes intAlmacenSalida, for example 3, and only when
                        ' that is 0 does it fall back to the header warehouse.
                        drDetallePedidos.Item("Almacen") = dttDetallePresupuestos.Rows(j).Item("Almacen")
                    ElseIf intAlmacenSalida <> 0 Then
                        drDetallePedidos.Item("Almacen") = intAlmacenSalida
                    Else
                        drDetallePedidos.Item("Almacen") = dttCabeceraPedidos.Rows(0).Item("CodigoDeAlmacen")
                    End If
                Else
                    ' With per-line warehouses off, every line takes the header's CodigoDeAlmacen.
                    drDetallePedidos.Item("Almacen") = dttCabeceraPedidos.Rows(0).Item("CodigoDeAlmacen")
                End If

                drDetallePedidos.Item("CodigoDeArticulo") = dttDetallePresupuestos.Rows(j).Item("CodigoDeArticulo")
                ' Modelo is looked up per line in the local Articulos table. The CASE turns a NULL
                ' model into an empty string.
                drDetallePedidos.Item("Modelo") = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Modelo IS NULL THEN '' ELSE Modelo END FROM Articulos WHERE CodigoDeArticulo='" & LiteralSQL(dttDetallePresupuestos.Rows(j).Item("CodigoDeArticulo")) & "'", True)

                drDetallePedidos.Item("Descripcion") = dttDetallePresupuestos.Rows(j).Item("Descripcion")
                ' A line with a comment is marked ComentarioImpreso True. Without one, Comentario
                ' stays unassigned and the INSERT writes null for it when it holds DBNull.
                If Not dttDetallePresupuestos.Rows(j).Item("Comentario") Is DBNull.Value Then
                    drDetallePedidos.Item("Comentario") = dttDetallePresupuestos.Rows(j).Item("Comentario")
                    drDetallePedidos.Item("ComentarioImpreso") = True
                Else
                    drDetallePedidos.Item("ComentarioImpreso") = False
                End If

                ' The parameter query text is prepared for every line, but because of AndAlso it
                ' runs only when PedidoClienteCentral is set and the article is flagged
                ' Descatalogado.
                strCadenaSQL = "SELECT Valor FROM EmpresaParametros WHERE Clave='PermitirDescatalogadosPedidosCentral'"
                ' A line is treated as discontinued only for a central customer order, when the
                ' article is flagged Descatalogado and the company parameter is not "S". If the
                ' warning is enabled and the user answers No, the whole operation is rolled back,
                ' including the journal rows already inserted. Otherwise the line is kept with
                ' quantity 0 and description "DESCATALOGADO".
                If PedidoClienteCentral AndAlso CBool(VGSQL.ExecuteSQLScalar("SELECT Descatalogado FROM Articulos WHERE CodigoDeArticulo='" & LiteralSQL(drDetallePedidos.Item("CodigoDeArticulo")) & "'", True)) AndAlso VGSQL.ExecuteSQLScalar(strCadenaSQL, True) <> "S" Then
                    If PedidoCliente.Configuracion.blnAvisoArticulosDescatalogados Then
                        ' The prompt text comes from the translation table, and the article code
                        ' is formatted into it on the next step.
                        strMsg = Aplicacion.CadenaTraducida("Generico", "msg_ArticuloDescatalogado", False)
                        strMsg = String.Format(strMsg, drDetallePedidos.Item("CodigoDeArticulo"))
                        ' This message box is modal and is shown while the transaction is still
                        ' open.
                        If DevExpress.XtraEditors.XtraMessageBox.Show(strMsg, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                            If Aplicacion.blnSQLCompac Then
                                Aplicacion.TransactionCobrarCOMPACT.Rollback()
                            Else
                                Aplicacion.TransactionCobrarSQL.Rollback()
                            End If
                            Me.Cursor = Cursors.Default
                            Return False
                        End If
                    End If
                    ' With quantity 0, ImportePte and ImportePte1 also come out as 0, while
                    ' Importe and Importe1 keep the quotation's values.
                    drDetallePedidos.Item("Cantidad") = 0

                    drDetallePedidos.Item("Descripcion") = "DESCATALOGADO"
                Else
                    drDetallePedidos.Item("Cantidad") = dttDetallePresupuestos.Rows(j).Item("Cantidad")
                End If
                ' The quantity pending to be served starts equal to the quantity ordered, which is
                ' 0 for a discontinued line.
                drDetallePedidos.Item("CantidadPteServir") = drDetallePedidos.Item("Cantidad")
                ' Discount, price, VAT type and rates, Precio1 and Importe are copied unchanged
                ' from the quotation line, even when the line was set to quantity 0.
                drDetallePedidos.Item("PorDescuento") = dttDetallePresupuestos.Rows(j).Item("PorDescuento")

                drDetallePedidos.Item("PrecioVenta") = dttDetallePresupuestos.Rows(j).Item("PrecioVenta")

                drDetallePedidos.Item("TipoDeIva") = dttDetallePresupuestos.Rows(j).Item("TipoDeIva")
                drDetallePedidos.Item("PorIva") = dttDetallePresupuestos.Rows(j).Item("PorIva")
                drDetallePedidos.Item("PorRecargoDeEquivalencia") = dttDetallePresupuestos.Rows(j).Item("PorRecargoDeEquivalencia")
                drDetallePedidos.Item("Precio1") = dttDetallePresupuestos.Rows(j).Item("Precio1")
                drDetallePedidos.Item("Importe") = dttDetallePresupuestos.Rows(j).Item("Importe")
                ' Importe1 is rounded to the company's amount decimals. ImportePte1 below is not
                ' rounded.
                drDetallePedidos.Item("Importe1") = Venta.RedondearDecimalesImporte(drDetallePedidos.Item("Importe") * dblFactorCambioDeDivisaADivisa1, Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))

                ' Pending amount is quantity × (100 − discount)/100 × price, left unrounded. For
                ' example, 2 × 0.90 × 50 = 90. For a customer exempt from VAT, the quotation
                ' line's VAT is taken out: 90 × 100 / (100 + 21) ≈ 74.38.
                ImporteBase = drDetallePedidos.Item("CantidadPteServir")
                ImporteBase = ImporteBase * ((100 - drDetallePedidos.Item("PorDescuento")) / 100)
                ImporteBase = ImporteBase * drDetallePedidos.Item("PrecioVenta")

                ' The exemption flag comes from the customer record while the rate comes from the
                ' quotation line. A quotation line with PorIva 10 and a base of 110 gives 100.
                If dttClientes.Rows(0).Item("ExentoDeIva") Then
                    CI = (ImporteBase * 100) / (100 + dttDetallePresupuestos.Rows(j).Item("PorIva"))
                Else
                    CI = ImporteBase
                End If

                drDetallePedidos.Item("ImportePte") = CI
                ' ImportePte1 is ImportePte times the currency factor, so 90 with a factor of 1.2
                ' gives 108.
                drDetallePedidos.Item("ImportePte1") = drDetallePedidos.Item("ImportePte") * dblFactorCambioDeDivisaADivisa1

                ' Links each order line back to the quotation number, the quotation line's
                ' Contador and the quotation date.
                drDetallePedidos.Item("NumeroDePresupuesto") = z
                drDetallePedidos.Item("DetallePresupuesto") = dttDetallePresupuestos.Rows(j).Item("Contador")
                drDetallePedidos.Item("FechaPresupuesto") = dttPresupuestos.Rows(0).Item("FechaDocumento")
                ' AcceptChanges marks the line Unchanged right after it is added, as is done for
                ' the header row.
                dttDetallePedidos.Rows.Add(drDetallePedidos)
                drDetallePedidos.AcceptChanges()

                ' On the local path each line is inserted as soon as it is built. In the
                ' online-orders case it only accumulates in dttDetallePedidos.
                If Not (Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlinePedidosCliente")) Then
                    strCadenaSQL = "INSERT INTO DetallePedidosCliente (Año,Serie,Numero,Almacen,NumLinea,CodigoDeArticulo,"
                    strCadenaSQL = strCadenaSQL & " Modelo,Comentario,Descripcion,Cantidad,"
                    strCadenaSQL = strCadenaSQL & " CantidadPteServir, PorDescuento,"
                    strCadenaSQL = strCadenaSQL & " PrecioVenta,TipoDeIva,PorIva,"
                    strCadenaSQL = strCadenaSQL & " PorRecargoDeEquivalencia, Precio1,"
                    strCadenaSQL = strCadenaSQL & " Importe,Importe1,ImportePte,ImportePte1,ComentarioImpreso,NumeroDePresupuesto,DetallePresupuesto,FechaPresupuesto)"
                    ' Numero is written from lNumero, the same value set on the header.
                    strCadenaSQL = strCadenaSQL & " VALUES( " & drDetallePedidos.Item("Año") & ",'" & LiteralSQL(drDetallePedidos.Item("Serie")) _
                        & "'," & lNumero & "," & drDetallePedidos.Item("Almacen") & "," & drDetallePedidos.Item("NumLinea") & ",'"
                    ' CodigoDeArticulo and Modelo are quoted through LiteralSQL, and Modelo holds
                    ' '' rather than NULL when the article has no model.
                    strCadenaSQL = strCadenaSQL & LiteralSQL(drDetallePedidos.Item("CodigoDeArticulo")) & "','" & LiteralSQL(drDetallePedidos.Item("Modelo")) & "',"
                    If drDetallePedidos.Item("Comentario") Is DBNull.Value Then
                        strCadenaSQL = strCadenaSQL & "null,"
                    Else
                        strCadenaSQL = strCadenaSQL & "N'" & Replace(drDetallePedidos.Item("Comentario"), "'", "''") & "',"
                    End If
                    If drDetallePedidos.Item("Descripcion") Is DBNull.Value Then
                        strCadenaSQL = strCadenaSQL & "null,"
                    Else
                        strCadenaSQL = strCadenaSQL & "N'" & Replace(drDetallePedidos.Item("Descripcion"), "'", "''") & "',"
                    End If
                    ' Cantidad is written without a null check. It is always set above, either
                    ' from the quotation or to 0.
                    strCadenaSQL = strCadenaSQL & Replace(drDetallePedidos.Item("Cantidad"), sSeparadorDecimales, ".") & ","
                    If drDetallePedidos.Item("CantidadPteServir") Is DBNull.Value Then
                        strCadenaSQL = strCadenaSQL & "null,"
                    Else
                        strCadenaSQL = strCadenaSQL & Replace(drDetallePedidos.Item("CantidadPteServir"), sSeparadorDecimales, ".") & ","
                    End If
                    If drDetallePedidos.Item("PorDescuento") Is DBNull.Value Then
                        strCadenaSQL = strCadenaSQL & "null,"
                    Else
                        strCadenaSQL = strCadenaSQL & Replace(drDetallePedidos.Item("PorDescuento"), sSeparadorDecimales, ".") & ","
                    End If
                    If drDetallePedidos.Item("PrecioVenta") Is DBNull.Value Then
                        strCadenaSQL = strCadenaSQL & "null,"
                    Else
                        strCadenaSQL = strCadenaSQL & Replace(drDetallePedidos.Item("PrecioVenta"), sSeparadorDecimales, ".") & ","
                    End If
                    ' TipoDeIva is quoted through LiteralSQL as a plain literal, not as N'...'.
                    strCadenaSQL = strCadenaSQL & "'" & LiteralSQL(drDetallePedidos.Item("TipoDeIva")) & "',"
                    If drDetallePedidos.Item("PorIva") Is DBNull.Value Then
                        strCadenaSQL = strCadenaSQL & "null,"
                    Else
                        strCadenaSQL = strCadenaSQL & Replace(drDetallePedidos.Item("PorIva"), sSeparadorDecimales, ".") & ","
                    End If
                    If drDetallePedidos.Item("PorRecargoDeEquivalencia") Is DBNull.Value Then
                        strCadenaSQL = strCadenaSQL & "null,"
                    Else
                        strCadenaSQL = strCadenaSQL & Replace(drDetallePedidos.Item("PorRecargoDeEquivalencia"), sSeparadorDecimales, ".") & ","
                    End If
                    If drDetallePedidos.Item("Precio1") Is DBNull.Value Then
                        strCadenaSQL = strCadenaSQL & "null,"
                    Else
                        strCadenaSQL = strCadenaSQL & Replace(drDetallePedidos.Item("Precio1"), sSeparadorDecimales, ".") & ","
                    End If
                    If drDetallePedidos.Item("Importe") Is DBNull.Value Then
                        strCadenaSQL = strCadenaSQL & "null,"
                    Else
                        strCadenaSQL = strCadenaSQL & Replace(drDetallePedidos.Item("Importe"), sSeparadorDecimales, ".") & ","
                    End If

                    If drDetallePedidos.Item("Importe1") Is DBNull.Value Then
                        strCadenaSQL = strCadenaSQL & "null,"
                    Else
                        strCadenaSQL = strCadenaSQL & Replace(drDetallePedidos.Item("Importe1"), sSeparadorDecimales, ".") & ","
                    End If

                    If drDetallePedidos.Item("ImportePte") Is DBNull.Value Then
                        strCadenaSQL = strCadenaSQL & "null,"
                    Else
                        strCadenaSQL = strCadenaSQL & Replace(drDetallePedidos.Item("ImportePte"), sSeparadorDecimales, ".") & ","
                    End If
                    If drDetallePedidos.Item("ImportePte1") Is DBNull.Value Then
                        strCadenaSQL = strCadenaSQL & "null,"
                    Else
                        strCadenaSQL = strCadenaSQL & Replace(drDetallePedidos.Item("ImportePte1"), sSeparadorDecimales, ".") & ","
                    End If
                    If drDetallePedidos.Item("ComentarioImpreso") Is DBNull.Value Then
                        strCadenaSQL = strCadenaSQL & "0,"
                    Else
                        strCadenaSQL = strCadenaSQL & IIf(drDetallePedidos.Item("ComentarioImpreso"), 1, 0) & ","
                    End If
                    If drDetallePedidos.Item("NumeroDePresupuesto") Is DBNull.Value Then
                        strCadenaSQL = strCadenaSQL & "null,"
                    Else
                        strCadenaSQL = strCadenaSQL & drDetallePedidos.Item("NumeroDePresupuesto") & ","
                    End If
                    If drDetallePedidos.Item("DetallePresupuesto") Is DBNull.Value Then
                        strCadenaSQL = strCadenaSQL & "null,"
                    Else
                        strCadenaSQL = strCadenaSQL & drDetallePedidos.Item("DetallePresupuesto") & ","
                    End If
                    If drDetallePedidos.Item("FechaPresupuesto") Is DBNull.Value Then
                        strCadenaSQL = strCadenaSQL & "null)"
                    Else
                        ' FechaPresupuesto goes in as a quoted text literal without CONVERT, so
                        ' the database parses the culture's date text as it stands.
                        strCadenaSQL = strCadenaSQL & "'" & LiteralSQL(drDetallePedidos.Item("FechaPresupuesto")) & "')"
                    End If
                    VGSQL.ExecuteSQL(strCadenaSQL, False, True)
                End If

            Next

            ' With online customer orders, the header, lines, order number and journal rows go to
            ' the web service together. A False result undoes the local journal inserts. The final
            ' order reference is rebuilt after the call.
            If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlinePedidosCliente") Then
                If Not Rutinas.InsertarPedidosClienteWS(dttCabeceraPedidos, dttDetallePedidos, lNumero, drDiario) Then
                    If Aplicacion.blnSQLCompac Then
                        Aplicacion.TransactionCobrarCOMPACT.Rollback()
                    Else
                        Aplicacion.TransactionCobrarSQL.Rollback()
                    End If
                    Me.Cursor = Cursors.Default
                    Return False
                End If

                sPedidoFinal = sSerie & "-" & lNumero & "/" & lAño
            Else

                ' Customer advance movements and receipts are written here only on the local-order
                ' path, one per journal row. In the web-service order path the journal rows are
                ' handed to InsertarPedidosClienteWS instead.
                If drDiario.Rows.Count > 0 Then
                    ' One customer movement and one receipt are written for each journal row read
                    ' back, in Posicion order, so two payments give two of each.
                    For w = 0 To drDiario.Rows.Count - 1

                        ' Justificante is the configured advance text, the translated word for the
                        ' order, then Serie-Numero/YY. With series A and number 57 it ends in
                        ' "A-57/" followed by the two year digits.
                        Justificante = Conceptos.Configuracion.strDescripcionAnticipo & " " & Aplicacion.CadenaTraducida("Generico", "Encargo", False) & " " & dttCabeceraPedidos.Rows(0).Item("Serie") _
                            & "-" & dttCabeceraPedidos.Rows(0).Item("Numero") & "/" & Mid(dttCabeceraPedidos.Rows(0).Item("Año").ToString, 3)

                        ' Treasury goes to local tables unless the store has online customer
                        ' treasury. DH 'H' records the advance as a credit to the customer with
                        ' the positive amount, while the receipt below carries the negated amount.
                        If Not Aplicacion.blnUtilizarWS OrElse Not Aplicacion.dttTienda.Rows(0).Item("OnlineClienteTesoreria") Then
                            strCadenaSQL = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                            strCadenaSQL = strCadenaSQL & " DescripcionConcepto,GeneradoPorTpvNet, NumeroDeTienda)"
                            strCadenaSQL = strCadenaSQL & " VALUES ({0},CONVERT(Datetime,'{1}',103),'{2}',{3},{4},{5},'{6}','{7}','{8}',1,{9})"

                            ' The movement takes the positive journal amount, and FechaDocumento
                            ' is turned into text by the culture and parsed with style 103.
                            strCadenaSQL = String.Format(strCadenaSQL, dttCabeceraPedidos.Rows(0).Item("CodigoDeCliente"),
                                                        dttCabeceraPedidos.Rows(0).Item("FechaDocumento"),
                                                        LiteralSQL(dttCabeceraPedidos.Rows(0).Item("Serie")),
                                                        dttCabeceraPedidos.Rows(0).Item("Numero"),
                                                        Replace(drDiario.Rows(w).Item("Importe"), sSeparadorDecimales, "."),
                                                        TipoDocumento.TPVEncargo,
                                                        "H",
                                                        Conceptos.Configuracion.strCodigoAnticipo,
                                                        LiteralSQL(Justificante),
                                                        intNumeroDeTienda
                                                        )

                            ' Same identity retrieval as for the cash journal: one batch for SQL
                            ' Server, and a separate @@IDENTITY query for SQL Server Compact.
                            If Not Aplicacion.blnSQLCompac Then
                                strCadenaSQL = strCadenaSQL & " ;SELECT scope_identity();"
                                lngIDMovimiento = CLng(VGSQL.ExecuteSQLScalar(strCadenaSQL, True))
                            Else
                                VGSQL.ExecuteSQL(strCadenaSQL, False, True)
                                strCadenaSQL = "SELECT @@IDENTITY"
                                lngIDMovimiento = CLng(VGSQL.ExecuteSQLScalar(strCadenaSQL, True))
                            End If

                            ' The movement id is prefixed with "C" when running as central and
                            ' with the store number otherwise, so ids from different stores do not
                            ' collide. Store 5 and identity 123 give "5-123".
                            IdMovimiento = IIf(Rutinas.SoyCentral, "C", intNumeroDeTienda) & "-" & lngIDMovimiento
                            ' The UPDATE targets the new row by a Posicion equal to the identity
                            ' just returned.
                            strCadenaSQL = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"

                            ' IdMovimiento.Substring(InStr(IdMovimiento, "-")) keeps only the part
                            ' after the first hyphen. This works because InStr is 1-based and
                            ' Substring is 0-based, so the hyphen's 1-based position is the
                            ' 0-based index just after it. For example, IdMovimiento "5-123" gives
                            ' InStr = 2 and Substring(2) = "123". The justificante is then "MC",
                            ' the series padded to 3 characters with "0", the last two digits of
                            ' the year, and the id padded to 8 digits. Series "A" with id 123
                            ' gives "MCA00" & YY & "00000123".
                            strCadenaSQL = String.Format(strCadenaSQL, IdMovimiento, LiteralSQL("MC" & Strings.Left(dttCabeceraPedidos.Rows(0).Item("Serie") & "000", 3) _
                                                       & Strings.Right(dtmFechaUltima.Date.Year, 2) & Strings.Right("00000000" & IdMovimiento.Substring(InStr(IdMovimiento, "-")), 8)), lngIDMovimiento)

                            VGSQL.ExecuteSQL(strCadenaSQL, False, True)


                            ' The receipt uses placeholder {2} twice, for NumeroDocumento and
                            ' NumeroDocumentoOrigen, so both hold the order number. {17} is the
                            ' current date for FechaExpedicion, while the document and due dates
                            ' are the order date. Each receipt takes a fresh number from
                            ' NuevoNumeroRecibo.
                            strCadenaSQL = "INSERT INTO Recibos (NumeroRecibo,FechaExpedicion,NumeroDocumento,FechaDocumento,FechaVencimiento,Importe,CodigoDeCliente,FormaDePago,"
                            strCadenaSQL = strCadenaSQL & " Contabilizado,TipoDocumento,Situacion,Divisa1,Divisa2,Importe1,Importe2,Serie,NumeroDeTienda,Justificante,AñoDocumentoOrigen,"
                            strCadenaSQL = strCadenaSQL & " NumeroDocumentoOrigen,SerieDocumentoOrigen,Vendedor,EsACuenta)"
                            strCadenaSQL = strCadenaSQL & " VALUES ({0},CONVERT(Datetime,'{17}',103),{2},CONVERT(Datetime,'{1}',103),CONVERT(Datetime,'{1}',103),{3},{4},'{5}',0,{6},'AN','{7}','{8}',{9},{10},'{11}',{12},'{13}',{14},{2},'{15}',{16},1)"



                            ' {0} is a fresh receipt number. {3}, {9} and {10} are the journal
                            ' amount negated, and {10} is also multiplied by the factor and
                            ' rounded. Situacion is fixed at 'AN', Contabilizado at 0 and
                            ' EsACuenta at 1. A payment of 50 with a factor of 1.5 gives Importe
                            ' -50, Importe1 -50 and Importe2 -75.
                            strCadenaSQL = String.Format(strCadenaSQL,
                                            Rutinas.NuevoNumeroRecibo,
                                            dttCabeceraPedidos.Rows(0).Item("FechaDocumento"),
                                            dttCabeceraPedidos.Rows(0).Item("Numero"),
                                            Replace(-1 * drDiario.Rows(w).Item("Importe"), sSeparadorDecimales, "."),
                                            dttCabeceraPedidos.Rows(0).Item("CodigoDeCliente"),
                                            LiteralSQL(drDiario.Rows(w).Item("FormaDePago")),
                                            TipoDocumento.TPVEncargo,
                                            strDivisa,
                                            strDivisa1,
                                            Replace(drDiario.Rows(w).Item("Importe") * -1, sSeparadorDecimales, "."),
                                            Replace(Math.Round(drDiario.Rows(w).Item("Importe") * -1 * dblFactorCambioDeDivisaADivisa1, Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")), sSeparadorDecimales, "."),
                                            LiteralSQL(dttCabeceraPedidos.Rows(0).Item("Serie")),
                                            intNumeroDeTienda,
                                            LiteralSQL("MC" & Strings.Left(dttCabeceraPedidos.Rows(0).Item("Serie") & "000", 3) & Strings.Right(Year(dttCabeceraPedidos.Rows(0).Item("FechaDocumento")), 2) & Strings.Right("00000000" & IdMovimiento.Substring(InStr(IdMovimiento, "-")), 8)),
                                            Year(dttCabeceraPedidos.Rows(0).Item("FechaDocumento")),
                                            LiteralSQL(dttCabeceraPedidos.Rows(0).Item("Serie")),
                                            dttCabeceraPedidos.Rows(0).Item("Vendedor"), Aplicacion.ObtenerFecha(False))

                            ' The receipt's Justificante is rebuilt from the year of
                            ' FechaDocumento, which is the date of dtmFechaUltima, so it matches
                            ' the one written on the customer movement.
                            VGSQL.ExecuteSQL(strCadenaSQL, False, True)

                        Else
                            ' With online customer treasury, a single Rutinas.GrabarTesoreriaWS
                            ' call receives both the movement data (positive amount, 'H', the
                            ' advance concept) and the receipt data (negated amounts in both
                            ' currencies, 'AN'), in place of the three local statements.
                            If Rutinas.GrabarTesoreriaWS(dttCabeceraPedidos.Rows(0).Item("CodigoDeCliente"), "",
                                                dttCabeceraPedidos.Rows(0).Item("FechaDocumento"),
                                                Conceptos.Configuracion.strCodigoAnticipo,
                                                Justificante,
                                                dttCabeceraPedidos.Rows(0).Item("Serie"),
                                                CLng(dttCabeceraPedidos.Rows(0).Item("Numero")),
                                                CDbl(drDiario.Rows(w).Item("Importe")),
                                                "H",
                                                "",
                                                TipoDocumento.TPVEncargo,
                                                intNumeroDeTienda,
                                                IdMovimiento,
                                                0,
                                                dttCabeceraPedidos.Rows(0).Item("FechaDocumento"),
                                                CLng(dttCabeceraPedidos.Rows(0).Item("Numero")),
                                                dttCabeceraPedidos.Rows(0).Item("FechaDocumento"),
                                                dttCabeceraPedidos.Rows(0).Item("FechaDocumento"),
                                                CDbl(drDiario.Rows(w).Item("Importe") * -1),
                                                dttCabeceraPedidos.Rows(0).Item("CodigoDeCliente"),
                                                drDiario.Rows(w).Item("FormaDePago"),
                                                False, 1, False, dttCabeceraPedidos.Rows(0).Item("Vendedor"),
                                                "AN",
                                                strDivisa, CDbl(drDiario.Rows(w).Item("Importe") * -1),
                                            strDivisa1,
                                                CDbl(drDiario.Rows(w).Item("Importe") * -1 * dblFactorCambioDeDivisaADivisa1),
                                                dttCabeceraPedidos.Rows(0).Item("Serie"), "", intNumeroDeTienda,
                                            TipoDocumento.TPVEncargo, Year(dttCabeceraPedidos.Rows(0).Item("FechaDocumento")), dttCabeceraPedidos.Rows(0).Item("Serie"),
                                            dttCabeceraPedidos.Rows(0).Item("Numero"), True, True, "") = False Then
                                ' A False result rolls back everything written so far, including
                                ' the journal rows and the order header and lines inserted locally
                                ' on this path.
                                If Aplicacion.blnSQLCompac Then
                                    Aplicacion.TransactionCobrarCOMPACT.Rollback()
                                Else
                                    Aplicacion.TransactionCobrarSQL.Rollback()
                                End If
                                ' Exit Function here returns the Boolean default, False, after the
                                ' rollback.
                                Exit Function
                            End If
                        End If
                        ' Links the journal row to the customer movement through IdMovimiento.
                        strCadenaSQL = "UPDATE DiarioCaja SET IdMovimientoCliente='" & IdMovimiento & "' WHERE Posicion=" & drDiario.Rows(w).Item("Posicion")
                        ' The journal row is found by its own Posicion, as read back into
                        ' drDiario.
                        VGSQL.ExecuteSQL(strCadenaSQL, False, True)
                    Next
                End If
            End If
            ' The audit record is written before the commit, so an exception here still reaches
            ' the Catch and rolls everything back.
            Rutinas.GrabarAuditoria(Aplicacion.CadenaTraducidaT("Generico", "Encargo", False).ToString.ToUpper, Aplicacion.CadenaTraducidaT("Generico", "Numero", False).ToString, sPedidoFinal, "A")
            ' Commit happens only after every write, including the audit record, and True is
            ' returned only once the commit has succeeded.
            If Aplicacion.blnSQLCompac Then
                Aplicacion.TransactionCobrarCOMPACT.Commit()
            Else
                Aplicacion.TransactionCobrarSQL.Commit()
            End If


            Return True

        Catch ex As Exception
            ' Any exception raised inside the transaction block lands here, whichever path it came
            ' from. The cursor is reset before the optional message and the log entry.
            Me.Cursor = Cursors.Default
            If Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox("Error generando pedido:" & ex.Message)

            ' Logged with Informacion severity, unlike the Critico severity used for the date and
            ' tape-position failure at the start.
            Aplicacion.ErrorHandler(ex.Message, Aplicacion.SeveridadError.Informacion)
            ' The rollback uses the same blnSQLCompac test as BeginTransaction, so it targets the
            ' transaction opened above.
            If Aplicacion.blnSQLCompac Then
                Aplicacion.TransactionCobrarCOMPACT.Rollback()
            Else
                Aplicacion.TransactionCobrarSQL.Rollback()
            End If

            Return False
        End Try

    End Function

    ''' <summary>
    ''' Doubles single quotes so the value can sit inside a '...' or N'...' SQL literal, and turns
    ''' Nothing into an empty string. The caller adds the surrounding quotes.
    ''' </summary>
    Private Function LiteralSQL(ByVal valor As Object) As String
        ' Concatenating with "" turns any value into text first, so the number 57 becomes "57" and
        ' it's becomes it''s.
        Return ("" & valor).Replace("'", "''")
    End Function



End Class
