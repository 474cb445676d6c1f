' Turns a customer order (encargo) fetched from the web service into a customer delivery note
' (albarán), all inside one database transaction, and records the stock exits, cash-journal lines
' and treasury entries that go with it. The order header and lines arrive through Aplicacion.WS
' and the customer comes from the local Clientes table. A header row and its detail rows are built
' in DataTables shaped by empty SELECTs, then either passed to InsertarAlbaranClienteWS or written
' locally with hand-built INSERTs. Stock movements and DiarioCaja lines are inserted while the
' order lines and the payment grid are walked, and their identity values are collected for the
' later steps. Each failure path rolls back the transaction chosen by blnSQLCompac and returns
' False; only the last path commits and returns True.
Imports CynoRex.TPV.Net.Helpers

Partial Public Class frmMovimientoDeFondos
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Procedimientos Albaran Venta"

    ''' <summary>
    ''' Returns True once the note, its lines, stock movements, journal lines, treasury records and
    ''' the order update have all been written and the transaction committed. Returns False after a
    ''' rollback. It reads form state (Venta, GridView, BtSerie, CancelarEncargo, txtIdConcepto,
    ''' txtDescripcion, dttTienda) and leaves the new note's year, series and number in iAño, sSerie
    ''' and iNumero for the code that runs next.
    ''' </summary>
    Private Function ProcesaAlbaranClienteEncargoOnline() As Boolean

        ' Identity of the last DiarioCaja row inserted. The deposit-return block reuses it, and
        ' its closing UPDATE targets whatever value this holds at that point.
        Dim lngPosicionDiario As Long
        Dim alDiario As New ArrayList
        Dim dblImporte As Double
        Dim Tabla4 As DataRow
        Dim Tabla2 As DataTable
        Dim Tabla6 As DataTable
        Dim Tabla3 As DataTable
        Dim Tabla8 As DataTable
        Dim Tabla5 As DataTable
        Dim Tabla7 As DataTable
        Dim Tabla1 As DataTable
        Dim dttComponente As DataTable
        ' Becomes True once any payment row with a nonzero amount is journaled. If it is still
        ' False after the grid loop, a zero-amount journal line is written so the note still has
        ' one DiarioCaja entry.
        Dim blnContabilizarCobro As Boolean = False
        Dim dttDiario As New DataTable
        ' General scratch string. SQL statements, concept texts and filters are built here one
        ' after another, so each use overwrites the previous one.
        Dim Campos As String = ""
        ' Identity returned for each MovimientosAlmacen insert, read back immediately after that
        ' insert.
        Dim lngPosicionParcial As Long
        Dim i As Integer
        Dim j As Integer
        Dim Indice As Integer
        Dim strNumeroVenta As String = ""
        Dim alRecibos As New ArrayList
        ' Comma-terminated list of stock-movement identities, for example "41,42," after two
        ' movements. It is handed to InsertarAlbaranClienteWS on the web-service path.
        Dim strPosicionParcial As String = ""
        ' OR filter over DiarioCaja identities that grows as "Posicion=12 OR Posicion=13". It is
        ' used to reload exactly the journal rows this call wrote.
        Dim strPosicionDiario As String = ""
        ' Discount shared by every sale line and carried at header level. The value 0 means line
        ' discounts stay on the individual lines.
        Dim dblDescuento As Double
        Dim dttPedido As DataTable
        Dim dttUnidadesMedida As DataTable
        Dim intAño As Integer
        Dim strSerie As String = ""
        Dim lngNumeroPedido As Long
        ' Despite its name, this holds the SQL text for the movement and journal INSERTs and,
        ' briefly, the unit-equivalence filter.
        Dim strCodigoAlbaran As String
        Dim lngNumeroAlbaran As Long
        Dim strFormaDePago As String
        Dim strParLotSerieEscandallo As String
        Dim strParLotSerie As String
        Dim strReferencia As String
        Try

            ' Shows the busy cursor. Each exit below restores Cursors.Default before returning.
            Me.Cursor = DAL.Rutinas.CargarCursorWS(False)
            ' The transaction opens on the shared VGSQL connection before any write. Every later
            ' Rollback or Commit picks the same object by testing blnSQLCompac again, so that flag
            ' must keep its value for the whole call.
            If blnSQLCompac = True Then
                TransactionCobrarCOMPACT = VGSQL.VGCnn.BeginTransaction
            Else
                TransactionCobrarSQL = VGSQL.VGCnn.BeginTransaction
            End If

            ' One timestamp is taken here and reused for the note year, the document date and
            ' every movement and journal row, so all records written by this call carry the same
            ' date.
            dteFechaMovimiento = ObtenerFecha(True)

            ' A single tape position is drawn and shared by every DiarioCaja row inserted in this
            ' call.
            lngPosicionCinta = DAL.Rutinas.NuevaPosicionCinta

            ' The same "AC" value is later written as TipoDeMovimiento into each
            ' MovimientosAlmacen row.
            Venta.Cabecera.Rows(0)("TipoDeDocumento") = "AC"
            ' When series may be changed on delivery notes, the BtSerie text is matched first
            ' against SeriesDocumentos.Notas and then against Serie. The found series draws the
            ' next note number. Otherwise the number is drawn with an empty series.
            If Parametros.General.Configuracion.blnModificarSerieEnAlbaranes = True Then
                dttSeries = VGSQL.ExecuteSQL2DT("SELECT * FROM SeriesDocumentos WHERE Notas=N'" & Replace(BtSerie.Text, "'", "''") & "'", False, True)
                If dttSeries Is Nothing OrElse dttSeries.Rows.Count = 0 Then
                    dttSeries = VGSQL.ExecuteSQL2DT("SELECT * FROM SeriesDocumentos WHERE Serie=N'" & Replace(BtSerie.Text, "'", "''") & "'", False, True)
                End If
                ' Needs one of the two lookups to have returned a row, because Rows(0) is read
                ' without a count check; a miss ends in the outer handler.
                Venta.Cabecera.Rows(0)("NumeroDeDocumento") = DAL.Rutinas.NuevoNumeroAlbaranCliente(dttSeries.Rows(0)("Serie"))
            Else
                Venta.Cabecera.Rows(0)("NumeroDeDocumento") = DAL.Rutinas.NuevoNumeroAlbaranCliente("")
            End If

            Indice = GridView.DataRowCount - 1
            ' Reset so the header's EntregaACuenta starts at 0. The payment-grid loop later adds
            ' the real collected total into this field.
            dblImporteTotal = 0

            ' Splits the order code held in CancelarEncargo into series, number and year. These
            ' three values key the order fetch, its lines, the receipt lookup and the
            ' PedidosClientes updates further down.
            DAL.Rutinas.CodigoDeDocumento(CancelarEncargo, strSerie, lngNumeroPedido, intAño)

            ' The order header is copied out of the returned DataSet. From here on, Rows(0) is
            ' read directly, so the order must exist.
            dttPedido = Aplicacion.WS.CargarPedidoCliente(Aplicacion.iOfficeClienteID, intAño, strSerie, lngNumeroPedido).Tables(0).Copy

            Campos = "SELECT * FROM DetallePedidosCliente WHERE Año={0} AND Serie='{1}' AND Numero={2}"
            Campos = String.Format(Campos, intAño, ComillasSQL(strSerie), lngNumeroPedido)
            ' Fetches the order lines with a raw query through the same service. Year and number
            ' go in as plain numbers, and the series is escaped with ComillasSQL.
            Tabla2 = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, Campos).Tables(0).Copy
            DAL.Rutinas.AdjustDSTimeZone(Tabla2)

            ' Rereads the customer locally by the order's customer code. Its series, billing type,
            ' name, accounting account and AlbaranValorado flag drive choices below, and Rows(0)
            ' must exist.
            Tabla3 = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & dttPedido.Rows(0)("CodigoDeCliente"), False, True)

            ' Starts with the first sale line's discount and keeps it only if every other line
            ' carries the same value. For example, lines at 10, 10 and 10 keep 10, while lines at
            ' 10 and 5 drop to 0 at the first mismatch.
            dblDescuento = Venta.Lineas.Rows(0).Item("PorDescuento")

            For i = 1 To Venta.Lineas.Rows.Count - 1
                If dblDescuento <> Venta.Lineas.Rows(i).Item("PorDescuento") Then
                    'Hay descentos de varias lineas diferentes
                    dblDescuento = 0
                    Exit For
                End If
            Next
            ' A uniform discount that differs from the customer's standard Descuento1 is dropped
            ' too. For example, all lines at 10 with a customer at 15 give 0, and the amounts stay
            ' on the lines.
            If dblDescuento > 0 Then
                If Venta.Cliente.Rows(0)("Descuento1") <> dblDescuento Then
                    dblDescuento = 0
                End If
            End If

            'Guardar cabecera

            Tabla1 = VGSQL.ExecuteSQL2DT("SELECT * FROM AlbaranCliente WHERE Posicion=-1", False, True)
            ' Tabla1 comes from a query that can match no row. It is therefore an empty table with
            ' the AlbaranCliente columns, and the header row is built in it.
            Tabla4 = Tabla1.NewRow

            With dttPedido
                ' The note year follows the movement date taken at the start, not the order's
                ' year.
                Tabla4.Item("Año") = Year(dteFechaMovimiento)

                ' Series priority: first the customer's own series when that option is on and the
                ' series is set; otherwise the order's series when inheritance is on; otherwise
                ' the store's invoice series. The BtSerie override just below replaces all of
                ' these.
                If Parametros.General.Configuracion.blnAlbaranSerieCliente = True AndAlso Tabla3.Rows(0)("Serie") IsNot DBNull.Value Then
                    Tabla4.Item("Serie") = Tabla3.Rows(0)("Serie")
                Else
                    If Parametros.Impresion.Ticket.blnHeredarSeriePedido = True Then
                        Tabla4.Item("Serie") = .Rows(0)("Serie")
                    Else
                        Tabla4.Item("Serie") = dttTienda.Rows(0)("SerieFacturas")
                    End If
                End If

                ' The same Notas-then-Serie lookup as at the start, applied again. This makes the
                ' header series match the series that was used to draw the number.
                If Parametros.General.Configuracion.blnModificarSerieEnAlbaranes = True Then
                    dttSeries = VGSQL.ExecuteSQL2DT("SELECT * FROM SeriesDocumentos WHERE Notas=N'" & Replace(BtSerie.Text, "'", "''") & "'", False, True)
                    If dttSeries Is Nothing OrElse dttSeries.Rows.Count = 0 Then
                        dttSeries = VGSQL.ExecuteSQL2DT("SELECT * FROM SeriesDocumentos WHERE Serie=N'" & Replace(BtSerie.Text, "'", "''") & "'", False, True)
                    End If
                    Tabla4.Item("Serie") = dttSeries.Rows(0)("Serie")
                End If

                ' The number drawn at the start is copied into the header. It is also kept in
                ' lngNumeroAlbaran for the web-service call and the final iNumero.
                Tabla4.Item("Numero") = Venta.Cabecera.Rows(0)("NumeroDeDocumento")
                lngNumeroAlbaran = Tabla4.Item("Numero")

                Tabla4.Item("CodigoDeCliente") = Tabla3.Rows(0)("CodigoDeCliente")
                ' Address, town, province, collection-agency and carrier texts are copied from the
                ' order only when present, so absent values stay null in the row.
                If .Rows(0)("DomicilioCliente") IsNot DBNull.Value Then Tabla4.Item("DomicilioCliente") = Replace(.Rows(0)("DomicilioCliente"), "'", "''")
                If .Rows(0)("PoblacionCliente") IsNot DBNull.Value Then Tabla4.Item("PoblacionCliente") = Replace(.Rows(0)("PoblacionCliente"), "'", "''")
                If .Rows(0)("CodigoPostalCliente") IsNot DBNull.Value Then Tabla4.Item("CodigoPostalCliente") = .Rows(0)("CodigoPostalCliente")
                If .Rows(0)("ProvinciaCliente") IsNot DBNull.Value Then Tabla4.Item("ProvinciaCliente") = Replace(.Rows(0)("ProvinciaCliente"), "'", "''")
                If .Rows(0)("PaisCliente") IsNot DBNull.Value Then Tabla4.Item("PaisCliente") = .Rows(0)("PaisCliente")
                If .Rows(0)("CodigoDeCuenta") IsNot DBNull.Value Then Tabla4.Item("CodigoDeCuenta") = .Rows(0)("CodigoDeCuenta")
                If .Rows(0)("CodigoPostalCobro") IsNot DBNull.Value Then Tabla4.Item("CodigoPostalCobro") = .Rows(0)("CodigoPostalCobro")
                If .Rows(0)("DomicilioAgenciaCobro") IsNot DBNull.Value Then Tabla4.Item("DomicilioAgenciaCobro") = Replace(.Rows(0)("DomicilioAgenciaCobro"), "'", "''")
                If .Rows(0)("PoblacionCobro") IsNot DBNull.Value Then Tabla4.Item("PoblacionCobro") = Replace(.Rows(0)("PoblacionCobro"), "'", "''")
                ' Portes defaults to "N" when the order has no value.
                If .Rows(0)("Portes") IsNot DBNull.Value Then Tabla4.Item("Portes") = .Rows(0)("Portes") Else Tabla4.Item("Portes") = "N"
                If .Rows(0)("ImportePortes") IsNot DBNull.Value Then Tabla4.Item("ImportePortes") = .Rows(0)("ImportePortes")
                Tabla4.Item("FechaDocumento") = dteFechaMovimiento.Date
                Tabla4.Item("Vendedor") = Venta.Cabecera.Rows(0)("CodigoDeVendedorUltimo")
                ' A configured exit warehouse, when greater than zero, replaces the store number
                ' as the note's warehouse.
                If Parametros.General.Configuracion.intAlmacenSalida > 0 Then
                    Tabla4.Item("CodigoDeAlmacen") = Parametros.General.Configuracion.intAlmacenSalida
                Else
                    Tabla4.Item("CodigoDeAlmacen") = intNumeroDeTienda
                End If
                ' The three customer tax flags are copied from the order without null checks. The
                ' local INSERT later turns a null flag into 0.
                Tabla4.Item("ClienteExentoDeIva") = .Rows(0)("ClienteExentoDeIva")
                Tabla4.Item("ClienteConVentasIvaIncluido") = .Rows(0)("ClienteConVentasIvaIncluido")
                Tabla4.Item("ClienteConRecargoDeEquivalencia") = .Rows(0)("ClienteConRecargoDeEquivalencia")
                ' Still 0 here; it is overwritten with the grid total after the payment loop.
                Tabla4.Item("EntregaACuenta") = dblImporteTotal
                Tabla4.Item("Franquicia") = dttTienda.Rows(0)("Franquicia")
                If .Rows(0)("Pais") IsNot DBNull.Value Then Tabla4.Item("Pais") = .Rows(0)("Pais")
                If .Rows(0)("Provincia") IsNot DBNull.Value Then Tabla4.Item("Provincia") = .Rows(0)("Provincia")
                If .Rows(0)("Nombre") IsNot DBNull.Value Then Tabla4.Item("Nombre") = .Rows(0)("Nombre")
                If txtDescripcion IsNot DBNull.Value AndAlso txtDescripcion.Text <> "" Then Tabla4.Item("Observaciones") = txtDescripcion.Text
                Tabla4.Item("Situacion") = "P"
                Tabla4.Item("Tienda") = intNumeroDeTienda
                Tabla4.Item("Facturar") = True
                ' Billing type falls back from the customer's value, to the company's value, to
                ' "D".
                If Tabla3.Rows(0)("TipoFacturacion") Is DBNull.Value Then
                    If Parametros.General.Empresa.dttEmpresa.Rows(0)("TipoFacturacion") Is DBNull.Value Then
                        Tabla4.Item("TipoDeFacturacion") = "D"
                    Else
                        Tabla4.Item("TipoDeFacturacion") = Parametros.General.Empresa.dttEmpresa.Rows(0)("TipoFacturacion")
                    End If
                Else
                    Tabla4.Item("TipoDeFacturacion") = Tabla3.Rows(0)("TipoFacturacion")
                End If
                Tabla4.Item("NumeroDeEmpresa") = Parametros.General.Empresa.dttEmpresa.Rows(0)("NumeroDeEmpresa")
                Tabla4.Item("TipoDeIvaPorDefecto") = Parametros.General.Empresa.dttEmpresa.Rows(0)("Iva")
                ' Default VAT and equivalence-surcharge percentages are read from IvaEmpresa for
                ' the company's default VAT type. The surcharge query maps a NULL to 0.
                Tabla4.Item("PorIvaPorDefecto") = VGSQL.ExecuteSQLScalar("SELECT Valor FROM IvaEmpresa WHERE Tipo='" & ComillasSQL(Parametros.General.Empresa.dttEmpresa.Rows(0)("Iva")) & "'", True)
                Tabla4.Item("PorRecargoPorDefecto") = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN RecargoEquivalencia IS NULL THEN 0 ELSE RecargoEquivalencia END FROM IvaEmpresa WHERE Tipo='" & ComillasSQL(Parametros.General.Empresa.dttEmpresa.Rows(0)("Iva")) & "'", True)
                ' The print count, second discount, prompt-payment discount, financing and their
                ' second-currency amounts all start at zero. Only Descuento1 and ImporteDto1 are
                ' derived from the sale.
                Tabla4.Item("NumImpresiones") = 0
                Tabla4.Item("Descuento2") = 0
                Tabla4.Item("ImporteDto2") = 0
                Tabla4.Item("DescuentoPp") = 0
                Tabla4.Item("ImporteDtoPp") = 0
                Tabla4.Item("Financ") = 0
                Tabla4.Item("ImporteFinanc") = 0
                Tabla4.Item("ImportePortesA") = 0
                Tabla4.Item("ImporteDto2a") = 0
                Tabla4.Item("ImporteDtoPpa") = 0
                Tabla4.Item("ImporteFinancA") = 0

                Tabla4.Item("Descuento1") = dblDescuento

                Tabla4.Item("ImporteDto1") = 0

                ' ImporteDto1 recovers the discount amount from the discounted total: 100 × total
                ' / (100 − discount), minus the total. For example, a total of 90 at 10% gives 100
                ' × 90 / 90 − 90 = 10. At 100% with a zero total, that division is skipped and the
                ' sum of the lines' ImportePVP is used instead.
                If dblDescuento = 100 AndAlso Venta.ImporteTotalVenta = 0 Then
                    For Indice = 0 To Venta.Lineas.Rows.Count - 1
                        Tabla4.Item("ImporteDto1") += Venta.Lineas.Rows(Indice).Item("ImportePVP")
                    Next
                Else
                    Tabla4.Item("ImporteDto1") = (100 * Venta.ImporteTotalVenta / (100 - dblDescuento)) - Venta.ImporteTotalVenta
                End If

                ' The columns ending in "a" hold the same amounts in the second currency, scaled
                ' by dblFactorCambioDeDivisaADivisa1.
                Tabla4.Item("ImporteDto1a") = Tabla4.Item("ImporteDto1") * dblFactorCambioDeDivisaADivisa1

                ' The three VAT brackets are copied from the order header as they stand. They are
                ' not recomputed from the lines, even when a header discount was applied above.
                If .Rows(0)("BaseImponible1") IsNot DBNull.Value Then Tabla4.Item("BaseImponible1") = .Rows(0)("BaseImponible1")
                If .Rows(0)("BaseImponible1a") IsNot DBNull.Value Then Tabla4.Item("BaseImponible1a") = .Rows(0)("BaseImponible1a")
                If .Rows(0)("CuotaIva1") IsNot DBNull.Value Then Tabla4.Item("CuotaIva1") = .Rows(0)("CuotaIva1")
                If .Rows(0)("PorIva1") IsNot DBNull.Value Then Tabla4.Item("PorIva1") = .Rows(0)("PorIva1")
                ' A bracket with no VAT amount gets its rate forced to 0, so an unused bracket
                ' never shows a rate. The surcharge rates in each bracket follow the same rule.
                If Tabla4.Item("CuotaIva1") Is DBNull.Value OrElse Tabla4.Item("CuotaIva1") = 0 Then Tabla4.Item("PorIva1") = 0
                If .Rows(0)("CuotaIva1a") IsNot DBNull.Value Then Tabla4.Item("CuotaIva1a") = .Rows(0)("CuotaIva1a")
                If .Rows(0)("CuotaRecargo1") IsNot DBNull.Value Then Tabla4.Item("CuotaRecargo1") = .Rows(0)("CuotaRecargo1")
                If .Rows(0)("PorRecargo1") IsNot DBNull.Value Then Tabla4.Item("PorRecargo1") = .Rows(0)("PorRecargo1")
                If Tabla4.Item("CuotaRecargo1") Is DBNull.Value OrElse Tabla4.Item("CuotaRecargo1") = 0 Then Tabla4.Item("PorRecargo1") = 0
                If .Rows(0)("CuotaRecargo1a") IsNot DBNull.Value Then Tabla4.Item("CuotaRecargo1a") = .Rows(0)("CuotaRecargo1a")
                If .Rows(0)("BaseImponible2") IsNot DBNull.Value Then Tabla4.Item("BaseImponible2") = .Rows(0)("BaseImponible2")
                If .Rows(0)("BaseImponible2a") IsNot DBNull.Value Then Tabla4.Item("BaseImponible2a") = .Rows(0)("BaseImponible2a")
                If .Rows(0)("CuotaIva2") IsNot DBNull.Value Then Tabla4.Item("CuotaIva2") = .Rows(0)("CuotaIva2")
                If .Rows(0)("PorIva2") IsNot DBNull.Value Then Tabla4.Item("PorIva2") = .Rows(0)("PorIva2")
                If Tabla4.Item("CuotaIva2") Is DBNull.Value OrElse Tabla4.Item("CuotaIva2") = 0 Then Tabla4.Item("PorIva2") = 0
                If .Rows(0)("CuotaIva2a") IsNot DBNull.Value Then Tabla4.Item("CuotaIva2a") = .Rows(0)("CuotaIva2a")
                If .Rows(0)("CuotaRecargo2") IsNot DBNull.Value Then Tabla4.Item("CuotaRecargo2") = .Rows(0)("CuotaRecargo2")
                If .Rows(0)("PorRecargo2") IsNot DBNull.Value Then Tabla4.Item("PorRecargo2") = .Rows(0)("PorRecargo2")
                If Tabla4.Item("CuotaRecargo2") Is DBNull.Value OrElse Tabla4.Item("CuotaRecargo2") = 0 Then Tabla4.Item("PorRecargo2") = 0
                If .Rows(0)("CuotaRecargo2a") IsNot DBNull.Value Then Tabla4.Item("CuotaRecargo2a") = .Rows(0)("CuotaRecargo2a")
                If .Rows(0)("BaseImponible3") IsNot DBNull.Value Then Tabla4.Item("BaseImponible3") = .Rows(0)("BaseImponible3")
                If .Rows(0)("BaseImponible3a") IsNot DBNull.Value Then Tabla4.Item("BaseImponible3a") = .Rows(0)("BaseImponible3a")
                If .Rows(0)("CuotaIva3") IsNot DBNull.Value Then Tabla4.Item("CuotaIva3") = .Rows(0)("CuotaIva3")
                If .Rows(0)("PorIva3") IsNot DBNull.Value Then Tabla4.Item("PorIva3") = .Rows(0)("PorIva3")
                If Tabla4.Item("CuotaIva3") Is DBNull.Value OrElse Tabla4.Item("CuotaIva3") = 0 Then Tabla4.Item("PorIva3") = 0
                If .Rows(0)("CuotaIva3a") IsNot DBNull.Value Then Tabla4.Item("CuotaIva3a") = .Rows(0)("CuotaIva3a")
                If .Rows(0)("CuotaRecargo3") IsNot DBNull.Value Then Tabla4.Item("CuotaRecargo3") = .Rows(0)("CuotaRecargo3")
                If .Rows(0)("PorRecargo3") IsNot DBNull.Value Then Tabla4.Item("PorRecargo3") = .Rows(0)("PorRecargo3")
                If Tabla4.Item("CuotaRecargo3") Is DBNull.Value OrElse Tabla4.Item("CuotaRecargo3") = 0 Then Tabla4.Item("PorRecargo3") = 0
                If .Rows(0)("CuotaRecargo3a") IsNot DBNull.Value Then Tabla4.Item("CuotaRecargo3a") = .Rows(0)("CuotaRecargo3a")
                ' Totals, currencies, exchange factor, payment method and carrier also come
                ' straight from the order.
                If .Rows(0)("Total") IsNot DBNull.Value Then Tabla4.Item("Total") = .Rows(0)("Total")
                If .Rows(0)("TotalA") IsNot DBNull.Value Then Tabla4.Item("TotalA") = .Rows(0)("TotalA")
                If .Rows(0)("Divisa") IsNot DBNull.Value Then Tabla4.Item("Divisa") = .Rows(0)("Divisa")
                If .Rows(0)("Divisa1") IsNot DBNull.Value Then Tabla4.Item("Divisa1") = .Rows(0)("Divisa1")
                If .Rows(0)("FactorCambio") IsNot DBNull.Value Then Tabla4.Item("FactorCambio") = .Rows(0)("FactorCambio")
                If .Rows(0)("FormaDePago") IsNot DBNull.Value Then Tabla4.Item("FormaDePago") = .Rows(0)("FormaDePago")
                If .Rows(0)("AgenciaDeTransporte") IsNot DBNull.Value Then Tabla4.Item("AgenciaDeTransporte") = Replace(.Rows(0)("AgenciaDeTransporte"), "'", "''")
            End With

            ' AcceptChanges marks the row Unchanged. The table only carries values; the real
            ' writes are the explicit INSERTs or the web-service call further down.
            Tabla1.Rows.Add(Tabla4)
            Tabla4.AcceptChanges()

            ' Empty-schema tables for the note lines and stock movements, built with the same
            ' match-nothing query used for the header.
            Tabla5 = VGSQL.ExecuteSQL2DT("SELECT * FROM DetalleAlbaranCliente WHERE Contador=-1", False, True)

            ' Tabla7 only supplies a row shape. The movements themselves are written by the SQL
            ' INSERTs below.
            Tabla7 = VGSQL.ExecuteSQL2DT("SELECT * FROM MovimientosAlmacen WHERE Posicion=-1", False, True)

            'Guardar detalle del Albarán
            For Indice = 0 To Tabla2.Rows.Count - 1
                ' Builds one note line per order line.
                Tabla4 = Tabla5.NewRow

                With Tabla2
                    ' Each line takes its year, series and number from the header row, so the
                    ' header must be fully built before this loop runs.
                    Tabla4.Item("Año") = Tabla1.Rows(0)("Año")
                    Tabla4.Item("Serie") = Tabla1.Rows(0)("Serie")
                    Tabla4.Item("Numero") = Tabla1.Rows(0)("Numero")
                    ' NumLinea counts from 1 in order-line order.
                    Tabla4.Item("NumLinea") = Indice + 1
                    Tabla4.Item("CodigoDeArticulo") = .Rows(Indice)("CodigoDeArticulo")
                    Tabla4.Item("Descripcion") = .Rows(Indice)("Descripcion")
                    If .Rows(Indice)("Comentario") IsNot DBNull.Value Then Tabla4.Item("Comentario") = Replace(.Rows(Indice)("Comentario"), "'", "''")
                    Tabla4.Item("Cantidad") = .Rows(Indice)("Cantidad")
                    ' With a header discount, the line discount is set to 0 so the discount is not
                    ' applied twice. Without one, the order line's discount is kept, or 0 when it
                    ' is null.
                    If dblDescuento = 0 Then
                        If .Rows(Indice)("PorDescuento") IsNot DBNull.Value Then
                            Tabla4.Item("PorDescuento") = .Rows(Indice)("PorDescuento")
                        Else
                            Tabla4.Item("PorDescuento") = 0
                        End If
                    Else
                        Tabla4.Item("PorDescuento") = 0
                    End If
                    Tabla4.Item("PrecioVenta") = .Rows(Indice)("PrecioVenta")
                    Tabla4.Item("Almacen") = Tabla1.Rows(0)("CodigoDeAlmacen")
                    If .Rows(Indice)("CodigoParLotSerie") IsNot DBNull.Value Then Tabla4.Item("CodigoParLotSerie") = Replace(.Rows(Indice)("CodigoParLotSerie"), "'", "''")
                    Tabla4.Item("ComentarioImpreso") = .Rows(Indice)("ComentarioImpreso")
                    ' VAT type, rate, surcharge and Precio1 come from the order line unchanged.
                    Tabla4.Item("TipoDeIva") = .Rows(Indice)("TipoDeIva")
                    Tabla4.Item("PorIva") = .Rows(Indice)("PorIva")
                    Tabla4.Item("PorRecargoDeEquivalencia") = .Rows(Indice)("PorRecargoDeEquivalencia")
                    Tabla4.Item("Precio1") = .Rows(Indice)("Precio1")
                    ' With a header discount, Importe is rebuilt as price × quantity (for example
                    ' 12.50 × 3 = 37.50), the amount before discount. Otherwise the order line's
                    ' Importe is kept.
                    If dblDescuento = 0 Then
                        Tabla4.Item("Importe") = .Rows(Indice)("Importe")
                    Else
                        Tabla4.Item("Importe") = Tabla4.Item("PrecioVenta") * Tabla4.Item("Cantidad")
                    End If
                    Tabla4.Item("Importe1") = .Rows(Indice)("Importe1")
                    ' Each line records the order's year, series, number and date, plus the order
                    ' line's Contador. These values link the note line back to its source line.
                    Tabla4.Item("NumeroDePedido") = lngNumeroPedido
                    Tabla4.Item("DetallePedido") = .Rows(Indice)("Contador")
                    Tabla4.Item("FechaPedido") = dttPedido.Rows(0)("FechaDocumento")
                    Tabla4.Item("SerieNumeroDePedido") = strSerie
                    Tabla4.Item("AñoDePedido") = intAño
                    ' Replaces the warehouse set a few lines above with the order line's own
                    ' warehouse.
                    Tabla4.Item("Almacen") = .Rows(Indice)("Almacen")
                End With

                Tabla5.Rows.Add(Tabla4)
                Tabla4.AcceptChanges()

                'Generar Movimientos de almacén
                Tabla4 = Tabla7.NewRow

                ' Looks up the article locally. If it is not found, this line produces no stock
                ' movement at all.
                Tabla6 = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(Tabla2.Rows(Indice)("CodigoDeArticulo"), "'", "''") & "'", False, True)
                If Tabla6 IsNot Nothing AndAlso Tabla6.Rows.Count > 0 Then
                    ' Reads the article's bill of materials. Its components are moved instead of
                    ' the article only when the article has component rows and does not track its
                    ' own stock.
                    Tabla8 = VGSQL.ExecuteSQL2DT("SELECT * FROM Escandallos WHERE ArticuloAlQueCompone='" & ComillasSQL(Tabla6.Rows(0)("CodigoDeArticulo")) & "'", False, True)
                    If (Tabla8 IsNot Nothing AndAlso Tabla8.Rows.Count > 0) AndAlso Not Tabla6.Rows(0)("TratarStock") Then
                        'Tratar escandallos
                        For j = 0 To Tabla8.Rows.Count - 1
                            dttComponente = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(Tabla8.Rows(j)("CodigoDeArticulo"), "'", "''") & "'", False, True)
                            ' A component is moved only if it exists as an article and tracks
                            ' stock. Other components are skipped silently.
                            If dttComponente IsNot Nothing AndAlso dttComponente.Rows.Count > 0 Then
                                If dttComponente.Rows(0)("TratarStock") Then
                                    ' Component quantity is the per-unit quantity times the line
                                    ' quantity, and a null per-unit quantity gives 0. For example,
                                    ' 0.5 per unit × 4 units = 2.
                                    If Tabla8.Rows(j)("Cantidad") Is DBNull.Value Then
                                        dblImporte = 0
                                    Else
                                        dblImporte = Tabla8.Rows(j)("Cantidad") * Tabla2.Rows(Indice)("Cantidad")
                                        ' When the component's unit and the bill's unit differ
                                        ' (compared case-insensitively), the quantity is divided
                                        ' by the EquivalenciasUnidades factor for that pair. For
                                        ' example, 2 with a factor of 0.5 becomes 4. If no pair is
                                        ' found, the quantity is used unconverted.
                                        If dttComponente.Rows(0)("UnidadDeMedida") IsNot DBNull.Value AndAlso Tabla8.Rows(j)("UnidadDeMedida") IsNot DBNull.Value AndAlso dttComponente.Rows(0)("UnidadDeMedida").ToUpper <> Tabla8.Rows(j)("UnidadDeMedida").ToString().ToUpper Then
                                            'Buscar equivalencia
                                            strCodigoAlbaran = "UnidadArticulo = '" & ComillasSQL(dttComponente.Rows(0)("UnidadDeMedida")) & "' AND UnidadEscandallo = '" & ComillasSQL(Tabla8.Rows(j)("UnidadDeMedida")) & "'"
                                            dttUnidadesMedida = VGSQL.ExecuteSQL2DT("SELECT * FROM EquivalenciasUnidades WHERE " & strCodigoAlbaran, False, True)
                                            If dttUnidadesMedida IsNot Nothing AndAlso dttUnidadesMedida.Rows.Count > 0 Then
                                                dblImporte = dblImporte / dttUnidadesMedida.Rows(0)("Cantidad")
                                            End If
                                        End If
                                    End If

                                    ' The order line's lot/serial code is reused for every
                                    ' component movement. PLS is written as 1 when a code is
                                    ' present and 0 otherwise.
                                    strParLotSerieEscandallo = ""
                                    If Tabla2.Rows(Indice)("CodigoParLotSerie") IsNot DBNull.Value Then strParLotSerieEscandallo = Replace(Tabla2.Rows(Indice)("CodigoParLotSerie"), "'", "''")
                                    strCodigoAlbaran = "INSERT INTO MovimientosAlmacen (CodigoDeArticulo,Almacen,FechaMovimiento,TipoDeMovimiento,EntradaOSalida,Referencia,"
                                    strCodigoAlbaran += " NumeroDocumento,Cantidad,CodigoParLotSerie,PLS,Modelo,Color,Talla,CodigoDeAlmacen,PrecioCosteMedio,"
                                    strCodigoAlbaran += " PrecioCosteReal,CodigoDeCliente) "
                                    ' Exit movement ("S") dated with the movement date in CONVERT
                                    ' style 103 (day/month/year), so it depends on the date's
                                    ' string form. Both warehouse columns are set to the store
                                    ' number.
                                    strCodigoAlbaran &= " VALUES ('" & Replace(dttComponente.Rows(0)("CodigoDeArticulo"), "'", "''") & "'," & intNumeroDeTienda & ",CONVERT(Datetime,'" & dteFechaMovimiento & "',103),"
                                    strCodigoAlbaran &= "'" & Venta.Cabecera.Rows(0)("TipoDeDocumento") & "','S',"
                                    ' Referencia carries the customer name, or null when the name
                                    ' is missing.
                                    If Tabla3.Rows(0)("Nombre") Is DBNull.Value Then
                                        strCodigoAlbaran &= "null,"
                                    Else
                                        strCodigoAlbaran &= "N'" & Replace(Tabla3.Rows(0)("Nombre"), "'", "''") & "',"
                                    End If
                                    ' NumeroDocumento is "Serie-Numero" of the new note, which
                                    ' links the movement to the note.
                                    strCodigoAlbaran &= "'" & ComillasSQL(Tabla1.Rows(0)("Serie")) & "-" & Tabla1.Rows(0)("Numero") & "',"
                                    ' Numbers become SQL literals by swapping the local decimal
                                    ' separator for a point; for example "2,5" becomes 2.5.
                                    strCodigoAlbaran &= Replace(dblImporte, sSeparadorDecimales, ".") & ",'" & strParLotSerieEscandallo & "',"

                                    If strParLotSerieEscandallo <> "" Then
                                        strCodigoAlbaran &= "1,"
                                    Else
                                        strCodigoAlbaran &= "0,"
                                    End If

                                    ' Model, colour, size and both cost prices come from the
                                    ' component article. Missing values become SQL null.
                                    strCodigoAlbaran &= IIf(dttComponente.Rows(0)("Modelo") Is DBNull.Value, "null", "N'" & ComillasSQL(dttComponente.Rows(0)("Modelo")) & "'") & ","
                                    strCodigoAlbaran &= IIf(dttComponente.Rows(0)("Color") Is DBNull.Value, "null", "N'" & ComillasSQL(dttComponente.Rows(0)("Color")) & "'") & ","
                                    strCodigoAlbaran &= IIf(dttComponente.Rows(0)("Talla") Is DBNull.Value, "null", "N'" & ComillasSQL(dttComponente.Rows(0)("Talla")) & "'") & ","
                                    strCodigoAlbaran &= intNumeroDeTienda & ","
                                    If dttComponente.Rows(0)("PrecioCosteMedio") Is DBNull.Value Then
                                        strCodigoAlbaran &= "null,"
                                    Else
                                        strCodigoAlbaran &= Replace(dttComponente.Rows(0)("PrecioCosteMedio"), sSeparadorDecimales, ".") & ","
                                    End If

                                    If dttComponente.Rows(0)("PrecioCosteReal") Is DBNull.Value Then
                                        strCodigoAlbaran &= "null,"
                                    Else
                                        strCodigoAlbaran &= Replace(dttComponente.Rows(0)("PrecioCosteReal"), sSeparadorDecimales, ".") & ","
                                    End If

                                    strCodigoAlbaran &= Tabla3.Rows(0)("CodigoDeCliente") & ")"
                                    ' A failed movement insert rolls back everything written so
                                    ' far and returns False right away, without reaching the outer
                                    ' handler.
                                    Try
                                        ' On SQL Server, the identity is read in the same batch
                                        ' with scope_identity(). On the Compact engine, the INSERT
                                        ' runs alone and @@IDENTITY is read with a second command.
                                        If blnSQLCompac = False Then
                                            strCodigoAlbaran = strCodigoAlbaran & " ;SELECT scope_identity();"
                                            lngPosicionParcial = VGSQL.ExecuteSQLScalar(strCodigoAlbaran, True)
                                        Else
                                            VGSQL.ExecuteSQL(strCodigoAlbaran, False, True)
                                            strCodigoAlbaran = "SELECT @@IDENTITY"
                                            lngPosicionParcial = VGSQL.ExecuteSQLScalar(strCodigoAlbaran, True)
                                        End If
                                        ' The new identity is appended with a trailing comma.
                                        strPosicionParcial = strPosicionParcial & lngPosicionParcial & ","
                                    Catch ex As Exception
                                        Me.Cursor = Cursors.Default
                                        ErrorHandler(ex, SeveridadError.Informacion)
                                        If blnSQLCompac Then
                                            TransactionCobrarCOMPACT.Rollback()
                                        Else
                                            TransactionCobrarSQL.Rollback()
                                        End If
                                        Return False
                                    End Try
                                End If
                            End If
                        Next
                    Else
                        'Tratar álbaran normal
                        If Tabla6.Rows(0)("TratarStock") Then
                            ' Same exit movement as for a component, but for the article itself,
                            ' using the order line's quantity and the article's own model, colour,
                            ' size and costs.
                            strParLotSerie = ""
                            If Tabla2.Rows(Indice)("CodigoParLotSerie") IsNot DBNull.Value Then strParLotSerie = Replace(Tabla2.Rows(Indice)("CodigoParLotSerie"), "'", "''")
                            strCodigoAlbaran = "INSERT INTO MovimientosAlmacen (CodigoDeArticulo,Almacen,FechaMovimiento,TipoDeMovimiento,EntradaOSalida,Referencia,"
                            strCodigoAlbaran += " NumeroDocumento,Cantidad,CodigoParLotSerie,PLS,Modelo,Color,Talla,CodigoDeAlmacen,PrecioCosteMedio,"
                            strCodigoAlbaran += " PrecioCosteReal,CodigoDeCliente) "
                            strCodigoAlbaran &= " VALUES ('" & Replace(Tabla2.Rows(Indice)("CodigoDeArticulo"), "'", "''") & "'," & intNumeroDeTienda & ",CONVERT(Datetime,'" & dteFechaMovimiento & "',103),"
                            strCodigoAlbaran &= "'" & Venta.Cabecera.Rows(0)("TipoDeDocumento") & "','S',"
                            If Tabla3.Rows(0)("Nombre") Is DBNull.Value Then
                                strCodigoAlbaran &= "null,"
                            Else
                                strCodigoAlbaran &= "N'" & Replace(Tabla3.Rows(0)("Nombre"), "'", "''") & "',"
                            End If
                            strCodigoAlbaran &= "'" & ComillasSQL(Tabla1.Rows(0)("Serie")) & "-" & Tabla1.Rows(0)("Numero") & "',"
                            ' Quantity is the order line's Cantidad with the decimal separator
                            ' swapped. Here there is no unit conversion.
                            strCodigoAlbaran &= Replace(Tabla2.Rows(Indice)("Cantidad"), sSeparadorDecimales, ".") & ",'" & strParLotSerie & "',"
                            If strParLotSerie <> "" Then
                                strCodigoAlbaran &= "1,"
                            Else
                                strCodigoAlbaran &= "0,"
                            End If
                            strCodigoAlbaran &= IIf(Tabla6.Rows(0)("Modelo") Is DBNull.Value, "null", "N'" & ComillasSQL(Tabla6.Rows(0)("Modelo")) & "'") & ","
                            strCodigoAlbaran &= IIf(Tabla6.Rows(0)("Color") Is DBNull.Value, "null", "N'" & ComillasSQL(Tabla6.Rows(0)("Color")) & "'") & ","
                            strCodigoAlbaran &= IIf(Tabla6.Rows(0)("Talla") Is DBNull.Value, "null", "N'" & ComillasSQL(Tabla6.Rows(0)("Talla")) & "'") & ","
                            strCodigoAlbaran &= intNumeroDeTienda & ","
                            If Tabla6.Rows(0)("PrecioCosteMedio") Is DBNull.Value Then
                                strCodigoAlbaran &= "null,"
                            Else
                                strCodigoAlbaran &= Replace(Tabla6.Rows(0)("PrecioCosteMedio"), sSeparadorDecimales, ".") & ","
                            End If

                            If Tabla6.Rows(0)("PrecioCosteReal") Is DBNull.Value Then
                                strCodigoAlbaran &= "null,"
                            Else
                                strCodigoAlbaran &= Replace(Tabla6.Rows(0)("PrecioCosteReal"), sSeparadorDecimales, ".") & ","
                            End If

                            strCodigoAlbaran &= Tabla3.Rows(0)("CodigoDeCliente") & ")"
                            ' Same identity retrieval and rollback-on-failure as the component
                            ' branch.
                            Try
                                If blnSQLCompac = False Then
                                    strCodigoAlbaran = strCodigoAlbaran & " ;SELECT scope_identity();"
                                    lngPosicionParcial = VGSQL.ExecuteSQLScalar(strCodigoAlbaran, True)
                                Else
                                    VGSQL.ExecuteSQL(strCodigoAlbaran, False, True)
                                    strCodigoAlbaran = "SELECT @@IDENTITY"
                                    lngPosicionParcial = VGSQL.ExecuteSQLScalar(strCodigoAlbaran, True)
                                End If
                                strPosicionParcial = strPosicionParcial & lngPosicionParcial & ","
                            Catch ex As Exception
                                Me.Cursor = Cursors.Default
                                ErrorHandler(ex, SeveridadError.Informacion)
                                If blnSQLCompac Then
                                    TransactionCobrarCOMPACT.Rollback()
                                Else
                                    TransactionCobrarSQL.Rollback()
                                End If
                                Return False
                            End Try
                        End If
                    End If
                End If
                ' For orders in situation "RE" with reserve stock tracking on, a reserve-warehouse
                ' movement is also made for every line. This happens whether or not a normal
                ' movement was made for that line.
                If Not dttPedido Is Nothing AndAlso dttPedido.Rows(0)("Situacion") = "RE" AndAlso Parametros.General.Configuracion.blnActualizarStockEnReserva Then
                    'Generar movimiento en almacén de reservas
                    DAL.Rutinas.GenerarMovimientoAlmacenReserva(dttPedido, Tabla2.Rows(Indice), True)
                End If
            Next Indice

            'Guardar diario de caja
            For Indice = 0 To GridView.DataRowCount - 1
                ' Each payment-grid row is one payment method and amount.
                strFormaDePago = GridView.GetRowCellValue(Indice, GridView.Columns("FormaDePago"))
                ' Amounts are rounded to the company's DecimalesImporte. Every rounded amount,
                ' zeros included, is added to dblImporteTotal.
                dblImporte = Math.Round(GridView.GetRowCellValue(Indice, GridView.Columns("ImporteDivisaOrigen")), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))
                dblImporteTotal += dblImporte
                ' Only nonzero payments get a DiarioCaja row.
                If dblImporte <> 0 Then

                    ' Concept text: the translated label, "Serie-Numero" of the note and "/" plus
                    ' the year from its third character on. The whole text is cut to its first 50
                    ' characters by Mid.
                    Campos = Mid(CadenaTraducidaT("frmMovimientoDeFondos", "FormText_AlbaranCliente", False) & " " & Tabla1.Rows(0)("Serie") & "-" & Tabla1.Rows(0)("Numero") & "/" & Mid(Tabla1.Rows(0)("Año").ToString, 3), 1, 50)

                    Tabla8 = VGSQL.ExecuteSQL2DT("SELECT * FROM FormasDePago WHERE FormaDePago='" & ComillasSQL(strFormaDePago) & "'", False, True)

                    ' For methods with EsMoneda = 1 paid through the gateway, the concept gets "
                    ' (F)" when PayLINK asks for a signature and " (P)" otherwise. Rows(0) assumes
                    ' the method exists in FormasDePago.
                    If blnCobradoConPasarelaPago AndAlso Tabla8 IsNot Nothing AndAlso Tabla8.Rows(0).Item("EsMoneda") = 1 Then
                        'Cobrado seguro con pasarela de pago
                        If CynoRex.TPV.Net.PasarelaPago.PayLINK.PedirFirma = "S" Then
                            Campos &= " (F)"
                        Else
                            Campos &= " (P)"
                        End If
                    End If

                    strCodigoAlbaran = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Concepto, "
                    strCodigoAlbaran &= " FormaDePago, CobroOPago, Importe, "
                    strCodigoAlbaran &= " Situacion, Vendedor,ConceptoId, Cliente, Divisa,"
                    strCodigoAlbaran &= " CodigoDeCliente, Serie, Impreso, "
                    strCodigoAlbaran &= " Cancelado, PosicionCinta, FormatoDocumento, EnviadoACentral)"
                    ' Collection ("C") line in situation "P". Ticket is set to the note number,
                    ' and Serie to the order's series rather than the note's.
                    strCodigoAlbaran &= " VALUES (" & intNumeroDeTienda & "," & intNumeroDeCaja & ",CONVERT(Datetime,'" & dteFechaMovimiento & "',103)," & Tabla1.Rows(0)("Numero") & ",N'" & ComillasSQL(Campos) & " ',N'" & ComillasSQL(strFormaDePago) & "','C'," & Replace(dblImporte, sSeparadorDecimales, ".") & ","
                    ' The concept id is read from dttConceptos at row txtIdConcepto.EditValue − 1,
                    ' so the editor value must be a 1-based row index.
                    strCodigoAlbaran &= "'P'," & Venta.Vendedor.Rows(0)("Vendedor") & ",N'" & ComillasSQL(dttConceptos.Rows(txtIdConcepto.EditValue - 1).Item("IdConcepto")) & "',"
                    strCodigoAlbaran &= dttPedido.Rows(0)("CodigoDeCliente") & ",N'" & ComillasSQL(dttPedido.Rows(0)("Divisa")) & "',"
                    strCodigoAlbaran &= dttPedido.Rows(0)("CodigoDeCliente") & ",N'"
                    strCodigoAlbaran &= ComillasSQL(strSerie) & "',"
                    ' Impreso follows the option to print delivery notes. Cancelado and
                    ' EnviadoACentral start at 0. The document format depends on the customer's
                    ' AlbaranValorado flag.
                    strCodigoAlbaran &= IIf(Parametros.Impresion.AlbaranCliente.blnImprimir, 1, 0) & ",0,"
                    strCodigoAlbaran &= lngPosicionCinta & ",N'" & ComillasSQL(IIf(Tabla3.Rows(0)("AlbaranValorado"), Parametros.Impresion.AlbaranCliente.strFormatoDocumentoValorado, Parametros.Impresion.AlbaranCliente.strFormatoDocumentoNoValorado)) & "',0)"
                    ' Same two identity-retrieval routes as for stock movements, chosen by
                    ' blnSQLCompac.
                    If blnSQLCompac = False Then
                        strCodigoAlbaran = strCodigoAlbaran & " ;SELECT scope_identity();"
                        lngPosicionDiario = VGSQL.ExecuteSQLScalar(strCodigoAlbaran, True)
                    Else
                        VGSQL.ExecuteSQL(strCodigoAlbaran, False, True)
                        strCodigoAlbaran = "SELECT @@IDENTITY"
                        lngPosicionDiario = VGSQL.ExecuteSQLScalar(strCodigoAlbaran, True)
                    End If
                    blnContabilizarCobro = True
                    ' The new identity is added to the OR filter, opening it with "Posicion=" the
                    ' first time, and also to alDiario.
                    strPosicionDiario = strPosicionDiario & IIf(strPosicionDiario.Length > 0, " OR Posicion=" & lngPosicionDiario, "Posicion=" & lngPosicionDiario)
                    alDiario.Add(lngPosicionDiario)
                End If
            Next
            ' The header's paid-on-account amount now holds the grid total, also converted to the
            ' second currency.
            Tabla1.Rows(0)("EntregaACuenta") = dblImporteTotal
            Tabla1.Rows(0)("EntregaACuentaA") = dblImporteTotal * dblFactorCambioDeDivisaADivisa1

            ' If no payment was nonzero, a single zero-amount line is written instead, using the
            ' habitual payment method and concept "AB".
            If blnContabilizarCobro = False Then
                Campos = Mid(CadenaTraducidaT("frmMovimientoDeFondos", "FormText_AlbaranCliente", False) & " " & Tabla1.Rows(0)("Serie") & "-" & Tabla1.Rows(0)("Numero") & "/" & Mid(Tabla1.Rows(0)("Año").ToString, 3), 1, 50)
                strCodigoAlbaran = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Concepto, "
                strCodigoAlbaran &= " FormaDePago, CobroOPago, Importe, "
                strCodigoAlbaran &= " Situacion, Vendedor,ConceptoId, Cliente, Divisa,"
                strCodigoAlbaran &= " CodigoDeCliente, Serie, Impreso, "
                strCodigoAlbaran &= " Cancelado, PosicionCinta, FormatoDocumento, EnviadoACentral)"
                strCodigoAlbaran &= " VALUES (" & intNumeroDeTienda & "," & intNumeroDeCaja & ",CONVERT(Datetime,'" & dteFechaMovimiento & "',103)," & Tabla1.Rows(0)("Numero") & ",N'" & ComillasSQL(Campos) & " ',N'" & ComillasSQL(Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual) & "','C',0,"
                strCodigoAlbaran &= "'P'," & Venta.Vendedor.Rows(0)("Vendedor") & ",'AB',"
                strCodigoAlbaran &= dttPedido.Rows(0)("CodigoDeCliente") & ",'" & ComillasSQL(dttPedido.Rows(0)("Divisa")) & "',"
                strCodigoAlbaran &= dttPedido.Rows(0)("CodigoDeCliente") & ",'"
                strCodigoAlbaran &= ComillasSQL(strSerie) & "',"
                strCodigoAlbaran &= IIf(Parametros.Impresion.AlbaranCliente.blnImprimir, 1, 0) & ",0,"
                strCodigoAlbaran &= lngPosicionCinta & ",N'" & ComillasSQL(IIf(Tabla3.Rows(0)("AlbaranValorado"), Parametros.Impresion.AlbaranCliente.strFormatoDocumentoValorado, Parametros.Impresion.AlbaranCliente.strFormatoDocumentoNoValorado)) & "',0)"
                If blnSQLCompac = False Then
                    strCodigoAlbaran = strCodigoAlbaran & " ;SELECT scope_identity();"
                    lngPosicionDiario = VGSQL.ExecuteSQLScalar(strCodigoAlbaran, True)
                Else
                    VGSQL.ExecuteSQL(strCodigoAlbaran, False, True)
                    strCodigoAlbaran = "SELECT @@IDENTITY"
                    lngPosicionDiario = VGSQL.ExecuteSQLScalar(strCodigoAlbaran, True)
                End If
                strPosicionDiario = strPosicionDiario & IIf(strPosicionDiario.Length > 0, " OR Posicion=" & lngPosicionDiario, "Posicion=" & lngPosicionDiario)
                alDiario.Add(lngPosicionDiario)
            End If

            ' Reloads the journal rows written above. Their amounts, payment methods and positions
            ' feed the note save and the treasury steps.
            If strPosicionDiario.Length > 0 Then
                dttDiario = VGSQL.ExecuteSQL2DT("SELECT * FROM DiarioCaja WHERE " & strPosicionDiario, False, True)
            End If

            ' With the web service on and the store set to online notes, the header, lines,
            ' movement identities, note number and journal rows go to InsertarAlbaranClienteWS,
            ' and a False result rolls back and returns False. Otherwise the same data is written
            ' locally below.
            If (blnUtilizarWS AndAlso dttTienda.Rows(0)("OnlineFacturasAlbaranes")) Then
                'Ha llegado por WS
                If Not DAL.Rutinas.InsertarAlbaranClienteWS(Tabla1, Tabla5, strPosicionParcial, lngNumeroAlbaran, dttDiario) Then
                    If blnSQLCompac = True Then
                        TransactionCobrarCOMPACT.Rollback()
                    Else
                        TransactionCobrarSQL.Rollback()
                    End If
                    Me.Cursor = Cursors.Default
                    Return False
                End If
            Else
                ' Local path: a single header INSERT. Its VALUES must follow the column list order
                ' exactly, so adding or moving a column means changing both lists together.
                With Tabla1
                    Campos = "INSERT INTO AlbaranCliente (Año,Numero,Serie,CodigoDeCliente,FechaDocumento, Vendedor,CodigoDeAlmacen,ClienteExentoDeIva,"
                    Campos &= " ClienteConVentasIvaIncluido,ClienteConRecargoDeEquivalencia,Tienda,FormaDePago,NumeroDeEmpresa,"
                    Campos &= " Situacion,EntregaACuenta,Divisa,FactorCambio, Total,TotalA,BaseImponible1,PorIva1,CuotaIva1,BaseImponible1a,"
                    Campos &= " CuotaIva1a,BaseImponible2,PorIva2, CuotaIva2,BaseImponible2a,CuotaIva2a, BaseImponible3,PorIva3,CuotaIva3,"
                    Campos &= " BaseImponible3a,CuotaIva3a,EntregaACuentaA, Franquicia,Facturar,TipoDeIvaPorDefecto,PorIvaPorDefecto,"
                    Campos &= " PorRecargoPorDefecto,NumImpresiones,Descuento2, ImporteDto2,DescuentoPp,ImporteDtoPp, Financ,ImporteFinanc,ImportePortesA,"
                    Campos &= " ImporteDto2a,ImporteDtoPpa,ImporteFinancA, Condicional,AlbaranTienda,PortesCalculados,EnviadoACentral,"
                    Campos &= " BloquearStocks,EnvioElectronico,BloquearEntregaACuenta,Portes, NombreEnvio,DomicilioEnvio,PoblacionEnvio,CodigoPostalEnvio,"
                    Campos &= " PaisEnvio,CodigoDeCuenta,CodigoPostalCobro,DomicilioAgenciaCobro, PoblacionCobro,TipoDeFacturacion,Nombre,Observaciones,"
                    Campos &= " Pais,Provincia,Divisa1,Descuento1,ImporteDto1,ImporteDto1a,PorRecargo1, CuotaRecargo1,CuotaRecargo1a,PorRecargo2,"
                    Campos &= " CuotaRecargo2,CuotaRecargo2a, PorRecargo3,CuotaRecargo3,CuotaRecargo3a, "
                    Campos &= " DomicilioCliente,PoblacionCliente,CodigoPostalCliente,ProvinciaCliente,PaisCliente,ImportePortes,AgenciaDeTransporte)"
                    Campos &= " VALUES ("
                    ' Year, number, customer, vendor and warehouse go in without null checks, so
                    ' the header must have them set.
                    Campos &= .Rows(0)("Año") & ","
                    Campos &= .Rows(0)("Numero") & ",'"
                    Campos &= ComillasSQL(.Rows(0)("Serie")) & "',"
                    Campos &= .Rows(0)("CodigoDeCliente") & ",CONVERT(Datetime,'"
                    ' The document date goes through CONVERT style 103, which depends on the
                    ' date's string form being day/month/year.
                    Campos &= .Rows(0)("FechaDocumento") & "',103)," & .Rows(0)("Vendedor") & ","
                    Campos &= .Rows(0)("CodigoDeAlmacen") & ","
                    ' Boolean columns become 1 or 0, with null treated as 0. Nullable numeric
                    ' columns become a point-decimal literal or null.
                    If .Rows(0)("ClienteExentoDeIva") Is DBNull.Value Then
                        Campos &= "0,"
                    Else
                        Campos &= IIf(.Rows(0)("ClienteExentoDeIva"), 1, 0) & ","
                    End If
                    If .Rows(0)("ClienteConVentasIvaIncluido") Is DBNull.Value Then
                        Campos &= "0,"
                    Else
                        Campos &= IIf(.Rows(0)("ClienteConVentasIvaIncluido"), 1, 0) & ","
                    End If
                    If .Rows(0)("ClienteConRecargoDeEquivalencia") Is DBNull.Value Then
                        Campos &= "0,"
                    Else
                        Campos &= IIf(.Rows(0)("ClienteConRecargoDeEquivalencia"), 1, 0) & ","
                    End If
                    Campos &= .Rows(0)("Tienda") & ",'"
                    Campos &= ComillasSQL(.Rows(0)("FormaDePago")) & "'," & .Rows(0)("NumeroDeEmpresa") & ","
                    If .Rows(0)("Situacion") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= "'" & .Rows(0)("Situacion") & "',"
                    End If
                    If .Rows(0)("EntregaACuenta") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= Replace(.Rows(0)("EntregaACuenta"), sSeparadorDecimales, ".") & ",'"
                    End If
                    Campos &= ComillasSQL(.Rows(0)("Divisa")) & "',"
                    ' FactorCambio and Total are written without null checks, so the order must
                    ' supply both.
                    Campos &= Replace(.Rows(0)("FactorCambio"), sSeparadorDecimales, ".") & ","
                    Campos &= Replace(.Rows(0)("Total"), sSeparadorDecimales, ".") & ","
                    If .Rows(0)("TotalA") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= Replace(.Rows(0)("TotalA"), sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("BaseImponible1") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= Replace(.Rows(0)("BaseImponible1"), sSeparadorDecimales, ".") & ","
                    End If

                    If .Rows(0)("PorIva1") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= Replace(.Rows(0)("PorIva1"), sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("CuotaIva1") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= Replace(.Rows(0)("CuotaIva1"), sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("BaseImponible1a") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= Replace(.Rows(0)("BaseImponible1a"), sSeparadorDecimales, ".") & ","
                    End If

                    If .Rows(0)("CuotaIva1a") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= Replace(.Rows(0)("CuotaIva1a"), sSeparadorDecimales, ".") & ","
                    End If

                    If .Rows(0)("BaseImponible2") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= Replace(.Rows(0)("BaseImponible2"), sSeparadorDecimales, ".") & ","
                    End If

                    If .Rows(0)("PorIva2") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= Replace(.Rows(0)("PorIva2"), sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("CuotaIva2") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= Replace(.Rows(0)("CuotaIva2"), sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("BaseImponible2a") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= Replace(.Rows(0)("BaseImponible2a"), sSeparadorDecimales, ".") & ","
                    End If

                    If .Rows(0)("CuotaIva2a") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= Replace(.Rows(0)("CuotaIva2a"), sSeparadorDecimales, ".") & ","
                    End If

                    If .Rows(0)("BaseImponible3") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= Replace(.Rows(0)("BaseImponible3"), sSeparadorDecimales, ".") & ","
                    End If

                    If .Rows(0)("PorIva3") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= Replace(.Rows(0)("PorIva3"), sSeparadorDecimales, ".") & ","
                    End If

                    If .Rows(0)("CuotaIva3") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= Replace(.Rows(0)("CuotaIva3"), sSeparadorDecimales, ".") & ","
                    End If

                    If .Rows(0)("BaseImponible3a") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= Replace(.Rows(0)("BaseImponible3a"), sSeparadorDecimales, ".") & ","
                    End If

                    If .Rows(0)("CuotaIva3a") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= Replace(.Rows(0)("CuotaIva3a"), sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("EntregaACuentaA") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= Replace(.Rows(0)("EntregaACuentaA"), sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("Franquicia") Is DBNull.Value Then
                        Campos &= "0,"
                    Else
                        Campos &= IIf(.Rows(0)("Franquicia"), 1, 0) & ","
                    End If
                    If .Rows(0)("Facturar") Is DBNull.Value Then
                        Campos &= "0,"
                    Else
                        Campos &= IIf(.Rows(0)("Facturar"), 1, 0) & ","
                    End If
                    If .Rows(0)("TipoDeIvaPorDefecto") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= "'" & ComillasSQL(.Rows(0)("TipoDeIvaPorDefecto")) & "',"
                    End If
                    If .Rows(0)("PorIvaPorDefecto") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= Replace(.Rows(0)("PorIvaPorDefecto"), sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("PorRecargoPorDefecto") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= Replace(.Rows(0)("PorRecargoPorDefecto"), sSeparadorDecimales, ".") & ","
                    End If
                    Campos &= .Rows(0)("NumImpresiones") & ","
                    If .Rows(0)("Descuento2") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= Replace(.Rows(0)("Descuento2"), sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("ImporteDto2") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= Replace(.Rows(0)("ImporteDto2"), sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("DescuentoPp") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= Replace(.Rows(0)("DescuentoPp"), sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("ImporteDtoPp") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= Replace(.Rows(0)("ImporteDtoPp"), sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("Financ") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= Replace(.Rows(0)("Financ"), sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("ImporteFinanc") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= Replace(.Rows(0)("ImporteFinanc"), sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("ImportePortesA") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= Replace(.Rows(0)("ImportePortesA"), sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("ImporteDto2a") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= Replace(.Rows(0)("ImporteDto2a"), sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("ImporteDtoPpa") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= Replace(.Rows(0)("ImporteDtoPpa"), sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("ImporteFinancA") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= Replace(.Rows(0)("ImporteFinancA"), sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("Condicional") Is DBNull.Value Then
                        Campos &= "0,"
                    Else
                        Campos &= IIf(.Rows(0)("Condicional"), 1, 0) & ","
                    End If
                    If .Rows(0)("AlbaranTienda") Is DBNull.Value Then
                        Campos &= "0,"
                    Else
                        Campos &= IIf(.Rows(0)("AlbaranTienda"), 1, 0) & ","
                    End If
                    If .Rows(0)("PortesCalculados") Is DBNull.Value Then
                        Campos &= "0,"
                    Else
                        Campos &= IIf(.Rows(0)("PortesCalculados"), 1, 0) & ","
                    End If

                    If .Rows(0)("EnviadoACentral") Is DBNull.Value Then
                        Campos &= "0,"
                    Else
                        Campos &= IIf(.Rows(0)("EnviadoACentral"), 1, 0) & ","
                    End If
                    If .Rows(0)("BloquearStocks") Is DBNull.Value Then
                        Campos &= "0,"
                    Else
                        Campos &= IIf(.Rows(0)("BloquearStocks"), 1, 0) & ","
                    End If

                    If .Rows(0)("EnvioElectronico") Is DBNull.Value Then
                        Campos &= "0,"
                    Else
                        Campos &= IIf(.Rows(0)("EnvioElectronico"), 1, 0) & ","
                    End If

                    If .Rows(0)("BloquearEntregaACuenta") Is DBNull.Value Then
                        Campos &= "0,"
                    Else
                        Campos &= IIf(.Rows(0)("BloquearEntregaACuenta"), 1, 0) & ","
                    End If
                    ' Text columns become N'…' literals with single quotes doubled, or null.
                    If .Rows(0)("Portes") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= "N'" & Replace(.Rows(0)("Portes"), "'", "''") & "',"
                    End If

                    If .Rows(0)("NombreEnvio") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= "N'" & Replace(.Rows(0)("NombreEnvio"), "'", "''") & "',"
                    End If
                    If .Rows(0)("DomicilioEnvio") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= "N'" & Replace(.Rows(0)("DomicilioEnvio"), "'", "''") & "',"
                    End If
                    If .Rows(0)("PoblacionEnvio") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= "N'" & Replace(.Rows(0)("PoblacionEnvio"), "'", "''") & "',"
                    End If
                    If .Rows(0)("CodigoPostalEnvio") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= "N'" & Replace(.Rows(0)("CodigoPostalEnvio"), "'", "''") & "',"
                    End If
                    If .Rows(0)("PaisEnvio") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= "N'" & Replace(.Rows(0)("PaisEnvio"), "'", "''") & "',"
                    End If
                    If .Rows(0)("CodigoDeCuenta") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= "N'" & Replace(.Rows(0)("CodigoDeCuenta"), "'", "''") & "',"
                    End If
                    If .Rows(0)("CodigoPostalCobro") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= "N'" & Replace(.Rows(0)("CodigoPostalCobro"), "'", "''") & "',"
                    End If
                    If .Rows(0)("DomicilioAgenciaCobro") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= "N'" & Replace(.Rows(0)("DomicilioAgenciaCobro"), "'", "''") & "',"
                    End If
                    If .Rows(0)("PoblacionCobro") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= "N'" & Replace(.Rows(0)("PoblacionCobro"), "'", "''") & "',"
                    End If
                    If .Rows(0)("TipoDeFacturacion") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= "N'" & Replace(.Rows(0)("TipoDeFacturacion"), "'", "''") & "',"
                    End If
                    If .Rows(0)("Nombre") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= "N'" & Replace(.Rows(0)("Nombre"), "'", "''") & "',"
                    End If
                    If .Rows(0)("Observaciones") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= "N'" & Replace(.Rows(0)("Observaciones"), "'", "''") & "',"
                    End If
                    If .Rows(0)("Pais") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= "N'" & Replace(.Rows(0)("Pais"), "'", "''") & "',"
                    End If
                    If .Rows(0)("Provincia") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= "N'" & Replace(.Rows(0)("Provincia"), "'", "''") & "',"
                    End If
                    If .Rows(0)("Divisa1") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= "N'" & Replace(.Rows(0)("Divisa1"), "'", "''") & "',"
                    End If
                    If .Rows(0)("Descuento1") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= Replace(.Rows(0)("Descuento1"), sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("ImporteDto1") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= Replace(.Rows(0)("ImporteDto1"), sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("ImporteDto1a") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= Replace(.Rows(0)("ImporteDto1a"), sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("PorRecargo1") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= Replace(.Rows(0)("PorRecargo1"), sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("CuotaRecargo1") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= Replace(.Rows(0)("CuotaRecargo1"), sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("CuotaRecargo1a") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= Replace(.Rows(0)("CuotaRecargo1a"), sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("PorRecargo2") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= Replace(.Rows(0)("PorRecargo2"), sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("CuotaRecargo2") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= Replace(.Rows(0)("CuotaRecargo2"), sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("CuotaRecargo2a") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= Replace(.Rows(0)("CuotaRecargo2a"), sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("PorRecargo3") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= Replace(.Rows(0)("PorRecargo3"), sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("CuotaRecargo3") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= Replace(.Rows(0)("CuotaRecargo3"), sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("CuotaRecargo3a") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= Replace(.Rows(0)("CuotaRecargo3a"), sSeparadorDecimales, ".") & ","
                    End If
                    If .Rows(0)("DomicilioCliente") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= "N'" & Replace(.Rows(0)("DomicilioCliente"), "'", "''") & "',"
                    End If
                    If .Rows(0)("PoblacionCliente") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= "N'" & Replace(.Rows(0)("PoblacionCliente"), "'", "''") & "',"
                    End If
                    If .Rows(0)("CodigoPostalCliente") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= "N'" & Replace(.Rows(0)("CodigoPostalCliente"), "'", "''") & "',"
                    End If
                    If .Rows(0)("ProvinciaCliente") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= "N'" & Replace(.Rows(0)("ProvinciaCliente"), "'", "''") & "',"
                    End If
                    If .Rows(0)("PaisCliente") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= "N'" & Replace(.Rows(0)("PaisCliente"), "'", "''") & "',"
                    End If
                    If .Rows(0)("ImportePortes") Is DBNull.Value Then
                        Campos &= "null,"
                    Else
                        Campos &= Replace(.Rows(0)("ImportePortes"), ",", ".") & ","
                    End If
                    If .Rows(0)("AgenciaDeTransporte") Is DBNull.Value Then
                        Campos &= "null)"
                    Else
                        Campos &= "N'" & Replace(.Rows(0)("AgenciaDeTransporte"), "'", "''") & "')"
                    End If
                End With

                ' The header is written before its lines, which carry the same year, series and
                ' number.
                VGSQL.ExecuteSQL(Campos, False, True)

                'Guardar detalle del Albarán
                With Tabla5
                    ' One INSERT per note line from Tabla5, carrying the order links
                    ' (DetallePedido, NumeroDePedido, SerieNumeroDePedido, AñoDePedido).
                    For Indice = 0 To .Rows.Count - 1
                        Campos = "INSERT INTO DetalleAlbaranCliente (Año,Serie,Numero,Almacen, NumLinea, CodigoDeArticulo, Modelo, Comentario, Descripcion, Cantidad,"
                        Campos &= " PorDescuento,PrecioVenta,TipoDeIva, PorIva,PorRecargoDeEquivalencia, Precio1,Importe,Importe1, ComentarioImpreso,ForzarEnFactura,"
                        Campos &= " CodigoParLotSerie,DetallePedido,NumeroDePedido,SerieNumeroDePedido,AñoDePedido)"
                        Campos &= " VALUES ("
                        Campos &= .Rows(Indice)("Año") & ",'"
                        Campos &= ComillasSQL(.Rows(Indice)("Serie")) & "',"
                        Campos &= .Rows(Indice)("Numero") & ","
                        Campos &= .Rows(Indice)("Almacen") & ","
                        Campos &= .Rows(Indice)("NumLinea") & ",'"
                        Campos &= ComillasSQL(.Rows(Indice)("CodigoDeArticulo")) & "',"
                        If .Rows(Indice)("Modelo") Is DBNull.Value Then
                            Campos &= "null,"
                        Else
                            Campos &= "N'" & Replace(.Rows(Indice)("Modelo"), "'", "''") & "',"
                        End If
                        If .Rows(Indice)("Comentario") Is DBNull.Value Then
                            Campos &= "null,"
                        Else
                            Campos &= "N'" & Replace(.Rows(Indice)("Comentario"), "'", "''") & "',"
                        End If
                        If .Rows(Indice)("Descripcion") Is DBNull.Value Then
                            Campos &= "null,"
                        Else
                            Campos &= "N'" & Replace(.Rows(Indice)("Descripcion"), "'", "''") & "',"
                        End If
                        ' Cantidad, PorDescuento, PrecioVenta, PorIva and Importe are written
                        ' without null checks. PorDescuento is always set by the branch in the
                        ' line loop, and Importe is set on both of its branches.
                        Campos &= Replace(.Rows(Indice)("Cantidad"), sSeparadorDecimales, ".") & ","
                        Campos &= Replace(.Rows(Indice)("PorDescuento"), sSeparadorDecimales, ".") & ","
                        Campos &= Replace(.Rows(Indice)("PrecioVenta"), sSeparadorDecimales, ".") & ",'"
                        Campos &= ComillasSQL(.Rows(Indice)("TipoDeIva")) & "'," & Replace(.Rows(Indice)("PorIva"), sSeparadorDecimales, ".") & ","
                        If .Rows(Indice)("PorRecargoDeEquivalencia") Is DBNull.Value Then
                            Campos &= "null,"
                        Else
                            Campos &= Replace(.Rows(Indice)("PorRecargoDeEquivalencia"), sSeparadorDecimales, ".") & ","
                        End If
                        If .Rows(Indice)("Precio1") Is DBNull.Value Then
                            Campos &= "null,"
                        Else
                            Campos &= Replace(.Rows(Indice)("Precio1"), sSeparadorDecimales, ".") & ","
                        End If
                        Campos &= Replace(.Rows(Indice)("Importe"), sSeparadorDecimales, ".") & ","
                        If .Rows(Indice)("Importe1") Is DBNull.Value Then
                            Campos &= "null,"
                        Else
                            Campos &= Replace(.Rows(Indice)("Importe1"), sSeparadorDecimales, ".") & ","
                        End If
                        ' ComentarioImpreso and ForzarEnFactura are written as 1 or 0, with null
                        ' read as 0.
                        If .Rows(Indice)("ComentarioImpreso") Is DBNull.Value Then
                            Campos &= "0,"
                        Else
                            Campos &= IIf(.Rows(Indice)("ComentarioImpreso"), 1, 0) & ","
                        End If
                        If .Rows(Indice)("ForzarEnFactura") Is DBNull.Value Then
                            Campos &= "0,"
                        Else
                            Campos &= IIf(.Rows(Indice)("ForzarEnFactura"), 1, 0) & ","
                        End If
                        If .Rows(Indice)("CodigoParLotSerie") Is DBNull.Value Then
                            Campos &= "null,"
                        Else
                            Campos &= "N'" & Replace(.Rows(Indice)("CodigoParLotSerie"), "'", "''") & "',"
                        End If
                        If .Rows(Indice)("DetallePedido") Is DBNull.Value Then
                            Campos &= "null,"
                        Else
                            Campos &= Replace(.Rows(Indice)("DetallePedido"), sSeparadorDecimales, ".") & ","
                        End If
                        If .Rows(Indice)("NumeroDePedido") Is DBNull.Value Then
                            Campos &= "null,"
                        Else
                            Campos &= Replace(.Rows(Indice)("NumeroDePedido"), sSeparadorDecimales, ".") & ","
                        End If
                        If .Rows(Indice)("SerieNumeroDePedido") Is DBNull.Value Then
                            Campos &= "null,"
                        Else
                            Campos &= "N'" & Replace(.Rows(Indice)("SerieNumeroDePedido"), "'", "''") & "',"
                        End If
                        If .Rows(Indice)("AñoDePedido") Is DBNull.Value Then
                            Campos &= "null)"
                        Else
                            Campos &= .Rows(Indice)("AñoDePedido") & ")"
                        End If

                        VGSQL.ExecuteSQL(Campos, False, True)
                    Next
                End With

                ' Each reloaded journal row gets a treasury record from GrabarTesoreriaWS as a
                ' credit ("H") under the advance concept. The receipt amounts are passed negated.
                ' A failure rolls back and returns False.
                If dttDiario IsNot Nothing AndAlso dttDiario.Rows.Count > 0 Then

                    For Indice = 0 To dttDiario.Rows.Count - 1
                        ' The reference is cleared for each journal row, so a row never picks up
                        ' the reference of the previous one.
                        strReferencia = ""
                        ' A missing second currency and a missing customer account are filled with
                        ' the company currency and an empty string before the call.
                        If Tabla1.Rows(0)("Divisa1") Is DBNull.Value Then
                            Tabla1.Rows(0)("Divisa1") = Parametros.General.Empresa.dttEmpresa.Rows(0)("Divisa1")
                        End If
                        If Tabla3.Rows(0)("CuentaContable") Is DBNull.Value Then
                            Tabla3.Rows(0)("CuentaContable") = ""
                        End If
                        If Not DAL.Rutinas.GrabarTesoreriaWS(Tabla3.Rows(0)("CodigoDeCliente"), Tabla3.Rows(0)("CuentaContable"), Tabla1.Rows(0)("FechaDocumento"), Parametros.Conceptos.Configuracion.strCodigoAnticipo _
                                           , Mid(Parametros.Conceptos.Configuracion.strDescripcionAnticipo & " " & CadenaTraducidaT("frmMovimientoDeFondos", "FormText_AlbaranCliente", False).ToLower & " " & Tabla1.Rows(0)("Serie") & "-" & Tabla1.Rows(0)("Numero") & "/" & Mid(Tabla1.Rows(0)("Año").ToString, 3), 1, 50), Tabla1.Rows(0)("Serie"), Tabla1.Rows(0)("Numero"), dttDiario.Rows(Indice)("Importe"), "H", "" _
                                           , TipoDocumento.TPVAlbaran, intNumeroDeTienda, strReferencia, 0, Tabla1.Rows(0)("FechaDocumento"), Tabla1.Rows(0)("Numero"), Tabla1.Rows(0)("FechaDocumento"), Tabla1.Rows(0)("FechaDocumento"), dttDiario.Rows(Indice)("Importe") * -1, Tabla3.Rows(0)("CodigoDeCliente"), dttDiario.Rows(Indice)("FormaDePago"), False, 0, False, Venta.Vendedor.Rows(0)("Vendedor"), "AN", Tabla1.Rows(0)("Divisa") _
                                           , dttDiario.Rows(Indice)("Importe") * -1, Tabla1.Rows(0)("Divisa1"),
                                           dttDiario.Rows(Indice)("Importe") * -1 * dblFactorCambioDeDivisaADivisa1, Tabla1.Rows(0)("Serie"), "", intNumeroDeTienda, TipoDocumento.TPVPCC, Tabla1.Rows(0)("Año"), Tabla1.Rows(0)("Serie"), Tabla1.Rows(0)("Numero"), True, True, "") Then
                            If blnSQLCompac = True Then
                                TransactionCobrarCOMPACT.Rollback()
                            Else
                                TransactionCobrarSQL.Rollback()
                            End If
                            Me.Cursor = Cursors.Default
                            Return False
                        End If

                        'Actualizar diario de caja con la posicion del diario parcial
                        Campos = "UPDATE DiarioCaja SET IdMovimientoCliente='{0}' WHERE Posicion={1}"
                        ' Links the journal row to its treasury movement through the reference
                        ' left in strReferencia after the call.
                        Campos = String.Format(Campos, ComillasSQL(strReferencia), dttDiario.Rows(Indice)("Posicion"))
                        VGSQL.ExecuteSQL(Campos, False, True)
                    Next
                End If
            End If

            ' Runs only if the order had a deposit and CalcularTotalCobrado reports a positive
            ' amount. This block gives the deposit back through the cash journal and treasury.
            If Not dttPedido.Rows(0)("EntregaACuenta") Is DBNull.Value AndAlso dttPedido.Rows(0)("EntregaACuenta") > 0 AndAlso CalcularTotalCobrado() > 0 Then

                Dim dblEntregaACuenta As Double = 0

                ' CalcularTotalCobrado is called a second time here to get the amount to return.
                Dim dblCobrado As Double = CalcularTotalCobrado()

                Dim strDestream As String
                Dim strReferenciaDevolucion As String
                Dim dttRecibos As DataTable
                'Devolver encargo a través de diario de caja
                If dttPedido.Rows(0)("EntregaACuenta") < dblCobrado Then
                    ' The amount returned is capped at the deposit. For example, a deposit of 100
                    ' with 150 collected returns 100, while a deposit of 100 with 60 collected
                    ' returns 60.
                    dblCobrado = dttPedido.Rows(0)("EntregaACuenta")
                End If

                ' Concept text comes from the configured pattern, filled with "Serie-Numero/yy" of
                ' the order.
                Campos = String.Format(Parametros.PedidoCliente.Configuracion.strDescripcionEncargoEnDiario, strSerie & "-" & lngNumeroPedido & "/" & Format(dttPedido.Rows(0)("FechaDocumento"), "yy"))

                strCodigoAlbaran = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Concepto, "
                strCodigoAlbaran &= " FormaDePago, CobroOPago, Importe, "
                strCodigoAlbaran &= " Situacion, Vendedor,ConceptoId, Cliente, Divisa,"
                strCodigoAlbaran &= " CodigoDeCliente, Serie, Impreso, "
                strCodigoAlbaran &= " Cancelado, PosicionCinta, FormatoDocumento, EnviadoACentral)"
                strCodigoAlbaran &= " VALUES (" & intNumeroDeTienda & "," & intNumeroDeCaja & ",CONVERT(Datetime,'" & dteFechaMovimiento & "',103),"
                ' Negative collection line for the returned amount. It uses the encargo payment
                ' method, the return concept, the order number as Ticket and the order print
                ' format. Its identity stays in lngPosicionDiario for the UPDATE at the end of the
                ' block.
                strCodigoAlbaran &= lngNumeroPedido & ",N'" & ComillasSQL(Campos) & " ',N'" & ComillasSQL(sFormaPagoEncargo) & "','C'," & Replace(-1 * dblCobrado, sSeparadorDecimales, ".") & ","
                strCodigoAlbaran &= "'P'," & Venta.Vendedor.Rows(0)("Vendedor") & ",N'" & ComillasSQL(Parametros.Conceptos.Configuracion.strCodigoDevolucionACuenta) & "',"
                strCodigoAlbaran &= dttPedido.Rows(0)("CodigoDeCliente") & ",N'" & ComillasSQL(dttPedido.Rows(0)("Divisa")) & "',"
                strCodigoAlbaran &= dttPedido.Rows(0)("CodigoDeCliente") & ",N'"
                strCodigoAlbaran &= ComillasSQL(strSerie) & "',"
                strCodigoAlbaran &= IIf(Parametros.Impresion.AlbaranCliente.blnImprimir, 1, 0) & ",0,"
                strCodigoAlbaran &= lngPosicionCinta & ",N'" & ComillasSQL(Parametros.Impresion.PedidoCliente.strFormatoDocumento) & "',0)"
                If blnSQLCompac = False Then
                    strCodigoAlbaran = strCodigoAlbaran & " ;SELECT scope_identity();"
                    lngPosicionDiario = VGSQL.ExecuteSQLScalar(strCodigoAlbaran, True)
                Else
                    VGSQL.ExecuteSQL(strCodigoAlbaran, False, True)
                    strCodigoAlbaran = "SELECT @@IDENTITY"
                    lngPosicionDiario = VGSQL.ExecuteSQLScalar(strCodigoAlbaran, True)
                End If

                ' The return reference, the receipt list and the receipt table are cleared before
                ' the service calls fill them.
                strReferenciaDevolucion = ""
                strDestream = ""
                dttRecibos = Nothing
                ' Filter for the order's advance receipts: situation "AN", the order's number and
                ' series, and document type TPVEncargo. A failed lookup rolls back and returns
                ' False.
                Campos = String.Format("Situacion='{0}' AND NumeroDocumento={1} AND TipoDocumento={2} AND Serie='{3}'", "AN", dttPedido.Rows(0)("Numero"), TipoDocumento.TPVEncargo, ComillasSQL(dttPedido.Rows(0)("Serie")))
                If Not DAL.Rutinas.ObtenerRecibosVariosWS(Campos, dttRecibos) Then
                    If blnSQLCompac = True Then
                        TransactionCobrarCOMPACT.Rollback()
                    Else
                        TransactionCobrarSQL.Rollback()
                    End If
                    Me.Cursor = Cursors.Default
                    Return False
                End If

                ' Receipt numbers are joined with commas for the treasury call, and their amounts
                ' are summed.
                For i = 0 To dttRecibos.Rows.Count - 1
                    If strDestream.Length > 0 Then
                        strDestream &= "," & dttRecibos.Rows(i)("NumeroRecibo")
                    Else
                        strDestream = dttRecibos.Rows(i)("NumeroRecibo")
                    End If
                    ' The payment method ends as that of the last receipt.
                    strFormaDePago = dttRecibos.Rows(i)("FormaDePago")
                    dblEntregaACuenta += dttRecibos.Rows(i)("Importe")
                Next

                ' A missing second currency on the order copy and a missing customer account are
                ' filled before the treasury call, as in the note branch.
                If dttPedido.Rows(0)("Divisa1") Is DBNull.Value Then
                    dttPedido.Rows(0)("Divisa1") = Parametros.General.Empresa.dttEmpresa.Rows(0)("Divisa1")
                End If
                If Tabla3.Rows(0)("CuentaContable") Is DBNull.Value Then
                    Tabla3.Rows(0)("CuentaContable") = ""
                End If
                ' Records the return as a debit ("D") under the return concept, passing the capped
                ' amount and the receipt list. A failure rolls back and returns False.
                If Not DAL.Rutinas.GrabarTesoreriaWS(dttPedido.Rows(0)("CodigoDeCliente"), Tabla3.Rows(0)("CuentaContable"), dteFechaMovimiento, Parametros.Conceptos.Configuracion.strCodigoDevolucionACuenta, Parametros.Conceptos.Configuracion.strDescripcionDevolucionACuenta & " " & CadenaTraducida("Generico", "Encargo", False) & " " & CancelarEncargo, dttPedido.Rows(0)("Serie"), dttPedido.Rows(0)("Numero"), dblCobrado, "D", "", TipoDocumento.TPVEncargo, intNumeroDeTienda,
                                                   strReferenciaDevolucion, 0, dttPedido.Rows(0)("FechaDocumento"), dttPedido.Rows(0)("Numero"), dttPedido.Rows(0)("FechaDocumento"), dttPedido.Rows(0)("FechaDocumento"), dttPedido.Rows(0)("EntregaACuenta") * -1, Tabla3.Rows(0)("CodigoDeCliente"), dttPedido.Rows(0)("FormaDePago"), False, 0, False, Venta.Vendedor.Rows(0)("Vendedor"), "CA",
                                                   dttPedido.Rows(0)("Divisa"), dttPedido.Rows(0)("EntregaACuenta") * -1, dttPedido.Rows(0)("Divisa1"), dttPedido.Rows(0)("EntregaACuenta") * -1 * dblFactorCambioDeDivisaADivisa1,
                                                   dttPedido.Rows(0)("Serie"), "", intNumeroDeTienda, TipoDocumento.TPVAlbaran, dttPedido.Rows(0)("Año"), dttPedido.Rows(0)("Serie"), dttPedido.Rows(0)("Numero"), True, False, strDestream) Then

                    If blnSQLCompac = True Then
                        TransactionCobrarCOMPACT.Rollback()
                    Else
                        TransactionCobrarSQL.Rollback()
                    End If
                    Me.Cursor = Cursors.Default
                    Return False
                End If

                ' The receipt sum is made positive before the comparison.
                If dblEntregaACuenta < 0 Then dblEntregaACuenta *= -1

                ' If the receipts exceed the amount returned, a new advance receipt is issued for
                ' the remainder, passed negated, and the order's EntregaACuenta becomes that
                ' remainder. Otherwise the order deposit is set to 0. For example, receipts of 100
                ' and 60 returned give a receipt of −40 and a deposit of 40.
                If dblEntregaACuenta > dblCobrado Then

                    ' The receipt code starts with "MC". Next come the first three characters
                    ' of the series padded with zeros ("A" becomes "A00", "ABCD" becomes
                    ' "ABC"), then the last two digits of the current year, then the last
                    ' eight characters of the treasury movement reference after its "-",
                    ' zero-padded.
                    If Not DAL.Rutinas.InsertarReciboWS(Aplicacion.ObtenerFecha(False), dttPedido.Rows(0)("Numero"), dttPedido.Rows(0)("FechaDocumento"), dttPedido.Rows(0)("FechaDocumento"), -1 * (dblEntregaACuenta - dblCobrado), dttPedido.Rows(0)("CodigoDeCliente"), Venta.CabeceraPed.Rows(0)("FormaDePago"), False, 1, False, Venta.Vendedor.Rows(0)("Vendedor"), "AN", dttPedido.Rows(0)("Divisa"), -1 * (dblEntregaACuenta - dblCobrado),
                                                  dttPedido.Rows(0)("Divisa1"), -1 * ((dblEntregaACuenta - dblCobrado) * dblFactorCambioDeDivisaADivisa1), dttPedido.Rows(0)("Serie"), "MC" & Strings.Left(dttPedido.Rows(0)("Serie") & "000", 3) & Strings.Right(Year(ObtenerFecha(False)), 2) & Strings.Right("00000000" & strReferenciaDevolucion.Substring(InStr(strReferenciaDevolucion, "-")), 8), intNumeroDeTienda, TipoDocumento.TPVEncargo, Year(dttPedido.Rows(0)("FechaDocumento")),
                                                  dttPedido.Rows(0)("Serie"), dttPedido.Rows(0)("Numero"), True) Then
                        ' A failure to insert the new receipt rolls back and returns False before
                        ' the order is updated.
                        If blnSQLCompac = True Then
                            TransactionCobrarCOMPACT.Rollback()
                        Else
                            TransactionCobrarSQL.Rollback()
                        End If
                        Me.Cursor = Cursors.Default
                        Return False
                    Else
                        Campos = "UPDATE PedidosClientes SET EntregaACuenta=" & Replace(dblEntregaACuenta - dblCobrado, sSeparadorDecimales, ".") & " WHERE Año=" & intAño & " AND Serie='" & ComillasSQL(strSerie) & "' AND Numero=" & lngNumeroPedido
                        VGSQL.ExecuteSQL(Campos, False, True)
                    End If

                Else
                    Campos = "UPDATE PedidosClientes SET EntregaACuenta=0 WHERE Año=" & intAño & " AND Serie='" & ComillasSQL(strSerie) & "' AND Numero=" & lngNumeroPedido
                    VGSQL.ExecuteSQL(Campos, False, True)
                End If

                'Actualizar diario de caja con la posicion del diario parcial
                Campos = "UPDATE DiarioCaja SET IdMovimientoCliente='" & ComillasSQL(strReferenciaDevolucion) & "' WHERE Posicion=" & lngPosicionDiario
                ' Links the negative journal line to the return's treasury reference.
                VGSQL.ExecuteSQL(Campos, False, True)

            End If

            ' Updates the order with the deposit left after this note: deposit − min(deposit, paid
            ' now), or 0 when the deposit is null. For example, a deposit of 100 with 30 paid
            ' leaves 70, and 150 paid leaves 0. It reads the copy loaded at the start, not any
            ' value written by the block above.
            If Not DAL.Rutinas.ActualizarEncargo(If(dttPedido.Rows(0)("EntregaACuenta") Is DBNull.Value, 0.0, dttPedido.Rows(0)("EntregaACuenta") - Math.Min(dttPedido.Rows(0)("EntregaACuenta"), dblImporteTotal)), CobrarEncargoTotal) Then
                If blnSQLCompac = True Then
                    TransactionCobrarCOMPACT.Rollback()
                Else
                    TransactionCobrarSQL.Rollback()
                End If
                Me.Cursor = Cursors.Default
                Return False
            End If
            ' Writes an audit entry marked "M" for the order, identified as "Serie-Numero/Año".
            DAL.Rutinas.GrabarAuditoria(CadenaTraducidaT("Generico", "Encargo", False).ToUpper, CadenaTraducidaT("Generico", "Numero", False), dttPedido.Rows(0)("Serie") & "-" & dttPedido.Rows(0)("Numero") & "/" & dttPedido.Rows(0)("Año"), "M")
            ' The new note's year, series and number are left in form fields for the code that
            ' runs after this method.
            iAño = Tabla1.Rows(0)("Año")
            sSerie = Tabla1.Rows(0)("Serie")
            iNumero = lngNumeroAlbaran

            ' This is the single commit point: every write since BeginTransaction becomes
            ' permanent here.
            If blnSQLCompac = True Then
                TransactionCobrarCOMPACT.Commit()
            Else
                TransactionCobrarSQL.Commit()
            End If

            Me.Cursor = Cursors.Default

            Return True

        Catch ex As Exception
            ' Any uncaught error ends here, including a missing row read through Rows(0). It shows
            ' a critical message, rolls back the same transaction and returns False.
            Me.Cursor = Cursors.Default
            ErrorHandler(ex.Message, SeveridadError.Critico)
            If blnSQLCompac = True Then
                TransactionCobrarCOMPACT.Rollback()
            Else
                TransactionCobrarSQL.Rollback()
            End If

            Return False
        End Try

    End Function


#End Region

End Class
