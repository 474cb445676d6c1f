' Saves a customer order from this form and records its payments, all inside one database
' transaction. First it lowers the payment amounts in the grid by the change owed to the customer.
' It then fixes the order's series, number and year, writes one cash-journal row for each non-zero
' payment, and fills header and line rows in DataTables. Those tables go to web-service routines
' that insert a new order or update an existing one, and the transaction is committed only after
' those routines and the audit entry succeed. The save also sets form fields that other code reads
' afterwards: sSerie, lNumero, lAño, sPedidoFinal, lngPosicionCinta, bAbrirCajon and
' bCambiadaSituacionOK.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraGrid

Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.TPV.Net.Formateos
Imports CynoRex.TPV.Net.Helpers

Partial Public Class frmPedidoDeClienteEditarCab
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Returns True only after the commit, and False on each handled failure. When bEsNuevoRegistro
    ''' is True it takes a new number from the chosen series and builds the header and lines.
    ''' Otherwise it loads the order named by Pedido and updates only its header and cash-journal
    ''' data.
    ''' </summary>
    Private Function ProcesaEncargoOnline(ByVal bEsNuevoRegistro As Boolean) As Boolean

        Dim dblDevueltoEnOtraDivisa As Double
        Dim DtsEstadoArticulo As Data.DataSet
        Dim DtRsEstadoArticulo As DataTable
        Dim strSQL As String = ""

        Dim arrValidar As New ArrayList
        Dim dtsVendedor As System.Data.DataSet
        Dim f As System.Data.DataRow
        Dim cNumLinea = ""

        Dim intLastTime As Integer
        Dim strPosiciones As String = ""
        Dim strPosicionesDiario As String = ""
        Dim strConcepto As String
        Dim strCodigoDeFormaDePago As String = ""
        Dim strPedidoSerie As String = ""
        Dim lTicket As Long
        Dim iAñoPedido As Long
        Dim loPos As Integer, loPosDiario As Integer
        Dim lngPosicion As Long
        Dim dttPedidos As DataTable
        Dim dtt As DataTable
        Dim rwCabeceraPedido As System.Data.DataRow
        Dim dttCabeceraPedido As DataTable, dttLineasPedido As DataTable
        Dim dt As DataTable
        Dim dtrFilaNew As DataRow
        Dim intNumerosDeDecimalesImporte As Integer
        Dim dblImporte As Double, dblImporte1 As Double
        Dim dblIBeneficio As Double, intProcesadas As Integer, intNumeroDeFormasDePago As Integer, intDecimalesImporte As Integer
        Dim dblImporteTotal As Double, dblImportePteServirEnDivisaDePago As Double
        Dim strSimboloDivisa As String
        Dim strPedidoClienteID As String, str As String
        Dim dtrLineaNew As DataRow
        Dim dttTmp As DataTable
        Dim dblImporteLinea As Double
        Dim dblDecimales As Double
        Dim intDecimales As Integer
        Dim strFormaDePago As String
        Dim i As Integer
        Dim dtmFecha As Date

        ' bCambiadaSituacionOK is reset at the start, so it can only be True if this call sets it
        ' later.
        Cursor = DAL.Rutinas.CargarCursorWS(False)
        bCambiadaSituacionOK = False
        If General.Configuracion.blnMostrarMensajesError Then
            MsgBox("Dentro del ProcesaPedidoCliente")
        End If
        ' A failure here ends the save with False before any transaction is begun.
        Try
            ' The date is read once, so the journal rows, the order year and FechaDocumento all
            ' share the same timestamp. One tape position is also taken here and written to every
            ' journal row of this save.
            dtmFecha = Aplicacion.ObtenerFecha(True)

            lngPosicionCinta = DAL.Rutinas.NuevaPosicionCinta
        Catch ex As Exception
            If General.Configuracion.blnMostrarMensajesError Then
                MsgBox("error 2 linesa ProcesaPedidoCliente")
            End If
            Aplicacion.ErrorHandler(ex.Message, Aplicacion.SeveridadError.Critico)
            Cursor = Cursors.Default
            Return False
        End Try
        ' loPosDiario counts the journal rows written and strCodigoDeFormaDePago keeps the last
        ' payment method written. A new header uses that method only when exactly one row was
        ' written.
        loPosDiario = 0
        strCodigoDeFormaDePago = ""

        Dim bHayFormaDePagoHabitual As Boolean = False

        ' lbICambio.Text holds the change to return, converted implicitly to a number. This first
        ' pass finds the first grid row with the habitual payment method and works out how much of
        ' the change that row cannot cover. Example: change 5 with a habitual row of 3 leaves 2
        ' pending, and a habitual row of 8 leaves 0. With no habitual row the whole change stays
        ' pending.
        If lbICambio.Text > 0 Then
            bHayFormaDePagoHabitual = True
            dblImportePteServirEnDivisaDePago = lbICambio.Text

            For i = 0 To GridView.DataRowCount - 1
                ' Amounts are rounded to the company's DecimalesImporte before they are compared,
                ' the same rounding used when the journal amounts are read later.
                dblDecimales = Math.Round(GridView.GetRowCellValue(i, GridView.Columns("ImporteDivisaOrigen")), General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))
                If GridView.GetRowCellValue(i, GridView.Columns("FormaDePago")) = FormasDePago.Configuracion.strFormaDePagoHabitual Then
                    If dblDecimales >= lbICambio.Text Then
                        dblImportePteServirEnDivisaDePago = 0
                        Exit For
                    Else
                        dblImportePteServirEnDivisaDePago = Math.Round(lbICambio.Text - dblDecimales, General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))
                        Exit For
                    End If
                End If
            Next
        End If

        ' Second pass, which must run after the first because it reads the pending change the
        ' first pass left. The habitual row keeps its amount minus the change when it covers
        ' it, and drops to 0 otherwise. Any change it could not cover is then taken from the
        ' other rows in grid order. Example: change 5, cash 3, card 20 gives cash 0 and card
        ' 18. If the habitual method is not in the grid, the whole change is taken from the
        ' other rows.
        If bHayFormaDePagoHabitual Then

            For i = 0 To GridView.DataRowCount - 1
                dblDecimales = Math.Round(GridView.GetRowCellValue(i, GridView.Columns("ImporteDivisaOrigen")), General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))
                If GridView.GetRowCellValue(i, GridView.Columns("FormaDePago")) = FormasDePago.Configuracion.strFormaDePagoHabitual Then
                    If dblDecimales >= lbICambio.Text Then
                        ' The payment loop below reads ImporteDivisaOrigen from the grid again.
                        ' The journal therefore records whatever amounts the grid holds after
                        ' these ActualizaImportesOrigen calls.
                        ActualizaImportesOrigen(i, dblDecimales - lbICambio.Text)
                    Else
                        ActualizaImportesOrigen(i, 0)
                    End If
                Else
                    If dblImportePteServirEnDivisaDePago > 0 Then
                        If dblDecimales >= dblImportePteServirEnDivisaDePago Then
                            ActualizaImportesOrigen(i, dblDecimales - dblImportePteServirEnDivisaDePago)
                            dblImportePteServirEnDivisaDePago = 0
                        Else
                            ActualizaImportesOrigen(i, 0)
                            dblImportePteServirEnDivisaDePago = dblImportePteServirEnDivisaDePago - dblDecimales
                        End If
                    End If
                End If
            Next

        End If

        ' The transaction type follows blnSQLCompac. Every exit after this point either rolls back
        ' or commits that same transaction, using the same flag to pick it.
        Try

            If blnSQLCompac Then
                TransactionCobrarCOMPACT = VGSQL.VGCnn.BeginTransaction
            Else
                TransactionCobrarSQL = VGSQL.VGCnn.BeginTransaction
            End If

            If General.Configuracion.blnMostrarMensajesError Then
                MsgBox("ProcesaPedidoCliente")
            End If

            If bEsNuevoRegistro Then

                If General.Configuracion.blnMostrarMensajesError Then
                    '14/06/2011 - Se deja de tratar la serie concatenada con el año
                    MsgBox("Pedido nuevo")
                End If
                ' The series is looked up first by its Notas text, which is what the button shows,
                ' and then by its Serie code. If neither query finds a row, dt.Rows(0) throws and
                ' the outer Catch rolls back.
                dt = VGSQL.ExecuteSQL2DT("SELECT * FROM SeriesDocumentos WHERE Notas=N'" & Replace(BtSerie.Text, "'", "''") & "'", False, True)
                If dt Is Nothing OrElse dt.Rows.Count = 0 Then
                    dt = VGSQL.ExecuteSQL2DT("SELECT * FROM SeriesDocumentos WHERE Serie=N'" & Replace(BtSerie.Text, "'", "''") & "'", False, True)
                End If
                sSerie = dt.Rows(0)("Serie")
                ' A returned number of 0 is taken to mean the series does not exist, and the save
                ' stops here with a rollback.
                lNumero = DAL.Rutinas.NuevoNumeroPedidoCliente(sSerie)
                If lNumero = 0 Then
                    MsgBox("No existe la serie: " + sSerie, MsgBoxStyle.Critical)
                    If blnSQLCompac Then
                        TransactionCobrarCOMPACT.Rollback()
                    Else
                        TransactionCobrarSQL.Rollback()
                    End If
                    Cursor = Cursors.Default
                    Return False
                End If
                ' A new order's year comes from the same date stored on its journal rows and
                ' header.
                lAño = Year(dtmFecha)

                If General.Configuracion.blnMostrarMensajesError Then
                    MsgBox("Pedido con numero:" & sSerie & " " & lNumero.ToString() & " " & lAño.ToString())
                End If

            Else
                If General.Configuracion.blnMostrarMensajesError Then
                    MsgBox("Pedido antiguo: " & Pedido)
                End If
                ' For an existing order, CodigoDeDocumento splits Pedido into series, number and
                ' year through its arguments. Those values are reused below to load the stored
                ' header and lines from the web service.
                DAL.Rutinas.CodigoDeDocumento(Pedido, strPedidoSerie, lTicket, iAñoPedido)
                lNumero = lTicket
                sSerie = strPedidoSerie
                lAño = iAñoPedido
            End If

            ' The final document code has the form series-number/year. For example, series A,
            ' number 12 and year 2019 give "A-12/2019".
            sPedidoFinal = sSerie & "-" & lNumero & "/" & lAño

            ' dblImporteTotal adds up every grid amount, zeros included, and later feeds
            ' EntregaACuentaA on new orders. bAbrirCajon ends up True only if at least one journal
            ' row is written.
            intNumeroDeFormasDePago = GridView.DataRowCount - 1
            dblImporteTotal = 0
            bAbrirCajon = False

            For loPos = 0 To GridView.DataRowCount - 1
                strFormaDePago = GridView.GetRowCellValue(loPos, GridView.Columns("FormaDePago"))
                dblImporte = Math.Round(GridView.GetRowCellValue(loPos, GridView.Columns("ImporteDivisaOrigen")), General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))
                dblImporteTotal = dblImporteTotal + dblImporte
                ' Rows whose amount is zero write no journal row. This includes rows reduced to
                ' zero by the change adjustment.
                If dblImporte <> 0 Then
                    '///////////////////// DIARIO DE CAJA INSERT////////////////////////
                    'Insert en DiarioCaja las formas de pago introducidas
                    strSQL = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Concepto, "
                    strSQL = strSQL + " FormaDePago, CobroOPago, Importe, "
                    strSQL = strSQL + " Situacion, Vendedor,ConceptoId, Cliente, Divisa,"
                    strSQL = strSQL + " CodigoDeCliente, Serie, Impreso, "
                    strSQL = strSQL + " Cancelado, PosicionCinta, FormatoDocumento, EnviadoACentral)"
                    ' CONVERT style 103 reads the text as day/month/year, so the insert relies on
                    ' dtmFecha.ToString giving that order under the current culture.
                    strSQL = strSQL + " VALUES (" & intNumeroDeTienda & "," & intNumeroDeCaja & ",CONVERT(Datetime,'" & dtmFecha.ToString & "',103),"
                    ' The journal concept fills PedidoCliente's description template with
                    ' series-number/ and the year cut by Mid from its third character, so 2019
                    ' becomes 19.
                    strSQL = strSQL & lNumero & ",N'" & Replace(String.Format(PedidoCliente.Configuracion.strDescripcionEncargoEnDiario, sSerie & "-" & lNumero & "/" & Mid(lAño.ToString(), 3)), "'", "''") & "',N'" & Replace(strFormaDePago, "'", "''")
                    ' The local decimal separator is replaced with a dot so SQL reads the amount
                    ' as a number; for example 12,50 is written as 12.50. The row is stored as a
                    ' collection ('C') with situation 'P', concept 'AC', Impreso 1 and Cancelado
                    ' 0.
                    strSQL = strSQL & "','C'," & Replace(dblImporte, sSeparadorDecimales, ".") & ","
                    strSQL = strSQL & "'P'," & Venta.Vendedor.Rows(0)("Vendedor") & ",'AC',"
                    strSQL = strSQL & Venta.Cliente.Rows(0)("CodigoDeCliente") & ",N'" & Replace(strDivisa, "'", "''") & "',"
                    strSQL = strSQL & Venta.Cliente.Rows(0)("CodigoDeCliente") & ",N'" & Replace(sSerie, "'", "''") & "',1,0,"
                    strSQL = strSQL & lngPosicionCinta & ",N'" & Replace(Impresion.Cobros.strFormatoDocumento, "'", "''") & "',0)"
                    ' With full SQL Server, the insert and SELECT scope_identity() run as one
                    ' batch that returns the new Posicion. With Compact, the insert runs first and
                    ' @@IDENTITY is read by a separate command.
                    If Not blnSQLCompac Then
                        strSQL = strSQL & " ;SELECT scope_identity();"
                        lngPosicion = VGSQL.ExecuteSQLScalar(strSQL, True)
                    Else
                        VGSQL.ExecuteSQL(strSQL, False, True)
                        strSQL = "SELECT @@IDENTITY"
                        lngPosicion = VGSQL.ExecuteSQLScalar(strSQL, True)
                    End If

                    If General.Configuracion.blnMostrarMensajesError Then
                        MsgBox("Grabando diario")
                    End If

                    loPosDiario = loPosDiario + 1
                    strCodigoDeFormaDePago = strFormaDePago
                    ' Each new Posicion is added to an OR filter such as "Posicion=41 OR
                    ' Posicion=42", which is used to read these rows back.
                    strPosicionesDiario = strPosicionesDiario & IIf(strPosicionesDiario.Length > 0, " OR Posicion=" & lngPosicion, "Posicion=" & lngPosicion)
                    bAbrirCajon = True
                End If
            Next
            '///////////////////// FIN DIARIO DE CAJA INSERT////////////////////////

            If strPosicionesDiario.Length > 0 Then
                ' The rows just inserted are read back into dtt, which is handed to the insert or
                ' update routine. If none were written, Posicion=-1 returns an empty table that
                ' still has the DiarioCaja columns.
                dtt = VGSQL.ExecuteSQL2DT("SELECT * FROM DiarioCaja WHERE " & strPosicionesDiario & " ORDER BY Posicion", False, True)
            Else
                dtt = VGSQL.ExecuteSQL2DT("SELECT * FROM DiarioCaja WHERE Posicion=-1", False, True)
            End If
            dtt.TableName = "DiarioCaja"
            dttCabeceraPedido = New DataTable
            dttLineasPedido = New DataTable

            If General.Configuracion.blnMostrarMensajesError Then
                MsgBox("Datos de pedido")
            End If

            If bEsNuevoRegistro Then

                ' These -1 keys return empty tables that still have the right columns, so NewRow
                ' can build rows with the correct schema.
                dttCabeceraPedido = VGSQL.ExecuteSQL2DT("SELECT * FROM PedidosClientes WHERE Posicion=-1", False, True)
                dttLineasPedido = VGSQL.ExecuteSQL2DT("SELECT * FROM DetallePedidosCliente WHERE Contador=-1", False, True)

            Else

                ' An existing order's header and lines come from the web service for the same
                ' year, series and number. Copy gives each result as its own DataTable.
                dttCabeceraPedido = WS.CargarPedidoCliente(Aplicacion.iOfficeClienteID, iAñoPedido, strPedidoSerie, lTicket).Tables(0).Copy
                '24/11/2016 _WS
                strSQL = "SELECT * FROM DetallePedidosCliente WHERE Año={0} AND Serie='{1}' AND Numero={2}"
                strSQL = String.Format(strSQL, iAñoPedido, Replace(strPedidoSerie, "'", "''"), lTicket)
                dttLineasPedido = WS.Obtener(Aplicacion.iOfficeClienteID, strSQL).Tables(0).Copy
                'Ajuste de la zona horaria de los datos binarios de las imagenes 06/09/2016
                DAL.Rutinas.AdjustDSTimeZone(dttLineasPedido)
            End If

            dttCabeceraPedido.TableName = "CabeceraPedidos"
            dttLineasPedido.TableName = "DetallePedidos"

            'Creación de las filas de la cabecera y las líneas
            If bEsNuevoRegistro Then
                ' A new header row is keyed by year, number and series. An existing order edits
                ' the first loaded row, so an empty load throws here and is rolled back by the
                ' Catch.
                dtrFilaNew = dttCabeceraPedido.NewRow
                dtrFilaNew("Año") = Year(dtmFecha)
                dtrFilaNew("Numero") = lNumero
                dtrFilaNew("Serie") = sSerie
            Else
                dtrFilaNew = dttCabeceraPedido.Rows(0)
            End If

            ' From here to the tax block, the fields are refreshed from the current customer and
            ' form for both new and existing orders.
            dtrFilaNew("SuPedido") = "EC" & (intNumeroDeTienda)
            dtrFilaNew("CodigoDeCliente") = Venta.Cliente.Rows(0)("CodigoDeCliente")
            dtrFilaNew("Vendedor") = Venta.Vendedor.Rows(0)("Vendedor")
            dtrFilaNew("EsPedidoTienda") = False

            ' The warehouse is the configured exit warehouse when it is above 0, and otherwise the
            ' shop number.
            If General.Configuracion.intAlmacenSalida > 0 Then
                dtrFilaNew("CodigoDeAlmacen") = General.Configuracion.intAlmacenSalida
            Else
                dtrFilaNew("CodigoDeAlmacen") = intNumeroDeTienda
            End If

            dtrFilaNew("ClienteExentoDeIva") = Venta.Cliente.Rows(0)("ExentoDeIva")
            dtrFilaNew("ClienteConVentasIvaIncluido") = Venta.Cliente.Rows(0)("VentasConIvaIncluido")
            dtrFilaNew("ClienteConRecargoDeEquivalencia") = Venta.Cliente.Rows(0)("RecargoEnElIva")

            If General.Configuracion.blnMostrarMensajesError Then
                MsgBox("Datos de cliente")
            End If

            ' IBAN is used only when UsarIBAN is set and true; otherwise CodigoDeCuenta is used. A
            ' null source value leaves the column as it was, which for an existing order keeps the
            ' stored value.
            If (Not Venta.Cliente.Rows(0)("UsarIBAN") Is DBNull.Value AndAlso Venta.Cliente.Rows(0)("UsarIBAN")) Then
                If Not Venta.Cliente.Rows(0)("IBAN") Is DBNull.Value Then
                    dtrFilaNew("CodigoDeCuenta") = Venta.Cliente.Rows(0)("IBAN")
                End If
            Else
                If Not Venta.Cliente.Rows(0)("CodigoDeCuenta") Is DBNull.Value Then
                    dtrFilaNew("CodigoDeCuenta") = Venta.Cliente.Rows(0)("CodigoDeCuenta")
                End If
            End If

            If Not Venta.Cliente.Rows(0)("CodigoPostalCobro") Is DBNull.Value Then dtrFilaNew("CodigoPostalCobro") = Venta.Cliente.Rows(0)("CodigoPostalCobro")
            If Not Venta.Cliente.Rows(0)("DomicilioAgenciaCobro") Is DBNull.Value Then dtrFilaNew("DomicilioAgenciaCobro") = Venta.Cliente.Rows(0)("DomicilioAgenciaCobro")
            If Not Venta.Cliente.Rows(0)("PoblacionCobro") Is DBNull.Value Then dtrFilaNew("PoblacionCobro") = Venta.Cliente.Rows(0)("PoblacionCobro")

            If Not Venta.Cliente.Rows(0)("TipoFacturacion") Is DBNull.Value Then dtrFilaNew("TipoDeFacturacion") = Venta.Cliente.Rows(0)("TipoFacturacion")

            If Not Venta.Cliente.Rows(0)("Domicilio") Is DBNull.Value Then dtrFilaNew("DomicilioCliente") = Venta.Cliente.Rows(0)("Domicilio")
            If Not Venta.Cliente.Rows(0)("Poblacion") Is DBNull.Value Then dtrFilaNew("PoblacionCliente") = Venta.Cliente.Rows(0)("Poblacion")
            If Not Venta.Cliente.Rows(0)("CodigoPostal") Is DBNull.Value Then dtrFilaNew("CodigoPostalCliente") = Venta.Cliente.Rows(0)("CodigoPostal")
            ' The header stores the province's name, looked up in Provincias. The province code
            ' itself is written to the Provincia column further down.
            If Not Venta.Cliente.Rows(0)("Provincia") Is DBNull.Value Then dtrFilaNew("ProvinciaCliente") = VGSQL.ExecuteSQLScalar("SELECT NombreDeProvincia FROM Provincias WHERE CodigoDeProvincia='" & Replace(Convert.ToString(Venta.Cliente.Rows(0)("Provincia")), "'", "''") & "'", True)
            If Not Venta.Cliente.Rows(0)("CIF") Is DBNull.Value Then dtrFilaNew("CifCliente") = Venta.Cliente.Rows(0)("CIF")
            If Not Venta.Cliente.Rows(0)("Pais") Is DBNull.Value Then dtrFilaNew("PaisCliente") = Venta.Cliente.Rows(0)("Pais")
            If Not Venta.Cliente.Rows(0)("AgenciaDeTransporte") Is DBNull.Value Then dtrFilaNew("AgenciaDeTransporte") = Venta.Cliente.Rows(0)("AgenciaDeTransporte")

            If General.Configuracion.blnMostrarMensajesError Then
                MsgBox("FIN Datos de cliente")
            End If

            ' EntregaACuenta comes from the form's pending amount rounded to DecimalesImporte, not
            ' from the journal total.
            dtrFilaNew("EntregaACuenta") = Math.Round(EntregaACuentaPendiente, General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))
            dtrFilaNew("Observaciones") = Observaciones
            ' Date, time and ":00" are joined into one text value, so a time of 10:30 becomes
            ' 10:30:00.
            dtrFilaNew("FechaEntrega") = FechaEntrega & " " & HoraEntrega & ":00"

            If Not Venta.Cliente.Rows(0)("Pais") Is DBNull.Value Then dtrFilaNew("Pais") = Venta.Cliente.Rows(0)("Pais")
            If Not Venta.Cliente.Rows(0)("Provincia") Is DBNull.Value Then dtrFilaNew("Provincia") = Venta.Cliente.Rows(0)("Provincia")
            If Not Venta.Cliente.Rows(0)("Nombre") Is DBNull.Value Then dtrFilaNew("Nombre") = Venta.Cliente.Rows(0)("Nombre")

            ' Amounts, taxes, currency and payment method are set only on new orders, so an
            ' existing order keeps the values it already has for them.
            If bEsNuevoRegistro Then
                dtrFilaNew("Descuento1") = 0
                If Impresion.PedidoCliente.blnUsarNotasPie Then
                    dtrFilaNew("NotasPie") = "" & Venta.Cliente.Rows(0)("Nombre") & " " & Venta.Cliente.Rows(0)("Domicilio") & " " & Venta.Cliente.Rows(0)("CodigoPostal") & " " & Venta.Cliente.Rows(0)("Poblacion") & " " & Venta.Cliente.Rows(0)("Telefono1")
                End If
                dtrFilaNew("FechaDocumento") = dtmFecha.Date
                dtrFilaNew("Tienda") = intNumeroDeTienda
                dtrFilaNew("NumeroDeEmpresa") = General.Empresa.dttEmpresa.Rows(0)("NumeroDeEmpresa")

                dtrFilaNew("Total") = Venta.ImporteTotalVenta

                ' Venta.Impuestos rows 0, 1 and 2 fill tax slots 1, 2 and 3, so at least three
                ' rows must exist. Each column ending in "a" is the same value times
                ' dblFactorCambioDeDivisaADivisa1; for example, a tax amount of 21 with a factor
                ' of 2 stores 42.
                dtrFilaNew("BaseImponible1") = Venta.Impuestos.Rows(0)("ImporteBase")
                If Venta.Impuestos.Rows(0)("ImporteImpuestos") <> 0 Then
                    dtrFilaNew("PorIva1") = Venta.Impuestos.Rows(0)("Valor")
                    dtrFilaNew("CuotaIva1") = Venta.Impuestos.Rows(0)("ImporteImpuestos")
                    dtrFilaNew("CuotaIva1a") = dtrFilaNew("CuotaIva1") * dblFactorCambioDeDivisaADivisa1
                End If
                If Venta.Impuestos.Rows(0)("ImporteRecargoImpuestos") <> 0 Then
                    dtrFilaNew("PorRecargo1") = Venta.Impuestos.Rows(0)("RecargoEquivalencia")
                    dtrFilaNew("CuotaRecargo1") = Venta.Impuestos.Rows(0)("ImporteRecargoImpuestos")
                    dtrFilaNew("CuotaRecargo1a") = dtrFilaNew("CuotaRecargo1") * dblFactorCambioDeDivisaADivisa1
                End If

                dtrFilaNew("BaseImponible2") = Venta.Impuestos.Rows(1)("ImporteBase")
                If Venta.Impuestos.Rows(1)("ImporteImpuestos") <> 0 Then
                    dtrFilaNew("PorIva2") = Venta.Impuestos.Rows(1)("Valor")
                    dtrFilaNew("CuotaIva2") = Venta.Impuestos.Rows(1)("ImporteImpuestos")
                    dtrFilaNew("CuotaIva2a") = dtrFilaNew("CuotaIva2") * dblFactorCambioDeDivisaADivisa1
                End If
                ' A number used as a condition is True when it is non-zero, so this test has the
                ' same effect as the <> 0 check on slot 1.
                If Venta.Impuestos.Rows(1)("ImporteRecargoImpuestos") Then
                    dtrFilaNew("PorRecargo2") = Venta.Impuestos.Rows(1)("RecargoEquivalencia")
                    dtrFilaNew("CuotaRecargo2") = Venta.Impuestos.Rows(1)("ImporteRecargoImpuestos")
                    dtrFilaNew("CuotaRecargo2a") = dtrFilaNew("CuotaRecargo2") * dblFactorCambioDeDivisaADivisa1
                End If

                dtrFilaNew("BaseImponible3") = Venta.Impuestos.Rows(2)("ImporteBase")
                If Venta.Impuestos.Rows(2)("ImporteImpuestos") <> 0 Then
                    dtrFilaNew("PorIva3") = Venta.Impuestos.Rows(2)("Valor")
                    dtrFilaNew("CuotaIva3") = Venta.Impuestos.Rows(2)("ImporteImpuestos")
                    dtrFilaNew("CuotaIva3a") = dtrFilaNew("CuotaIva3") * dblFactorCambioDeDivisaADivisa1
                End If
                If Venta.Impuestos.Rows(2)("ImporteRecargoImpuestos") Then
                    dtrFilaNew("PorRecargo3") = Venta.Impuestos.Rows(2)("RecargoEquivalencia")
                    dtrFilaNew("CuotaRecargo3") = Venta.Impuestos.Rows(2)("ImporteRecargoImpuestos")
                    dtrFilaNew("CuotaRecargo3a") = dtrFilaNew("CuotaRecargo3") * dblFactorCambioDeDivisaADivisa1
                End If

                dtrFilaNew("Divisa") = General.Empresa.dttEmpresa.Rows(0)("Divisa")
                ' Without a secondary currency, FactorCambio is stored as 1 and Divisa1 stays
                ' empty. The "a" columns still use dblFactorCambioDeDivisaADivisa1 in both cases.
                If General.Empresa.dttEmpresa.Rows(0)("Divisa1") Is DBNull.Value Then
                    dtrFilaNew("FactorCambio") = 1
                Else
                    dtrFilaNew("Divisa1") = General.Empresa.dttEmpresa.Rows(0)("Divisa1")
                    dtrFilaNew("FactorCambio") = dblFactorCambioDeDivisaADivisa1
                End If

                ' If exactly one journal row was written, the order takes that payment method.
                ' With none or several rows, it takes the customer's method, or the habitual
                ' method when the customer has none.
                If loPosDiario = 1 Then
                    dtrFilaNew("FormaDePago") = strCodigoDeFormaDePago
                Else
                    If Venta.Cliente.Rows(0)("FormaDePago") Is DBNull.Value Then
                        dtrFilaNew("FormaDePago") = FormasDePago.Configuracion.strFormaDePagoHabitual
                    Else
                        dtrFilaNew("FormaDePago") = Venta.Cliente.Rows(0)("FormaDePago")
                    End If
                End If

                dtrFilaNew("BaseImponible1a") = dtrFilaNew("BaseImponible1") * dblFactorCambioDeDivisaADivisa1
                dtrFilaNew("BaseImponible2a") = dtrFilaNew("BaseImponible2") * dblFactorCambioDeDivisaADivisa1
                dtrFilaNew("BaseImponible3a") = dtrFilaNew("BaseImponible3") * dblFactorCambioDeDivisaADivisa1
                ' EntregaACuentaA converts the grid total after the change adjustment, which can
                ' differ from EntregaACuenta set above.
                dtrFilaNew("EntregaACuentaA") = dblImporteTotal * dblFactorCambioDeDivisaADivisa1
                dtrFilaNew("TotalA") = dtrFilaNew("Total") * dblFactorCambioDeDivisaADivisa1
            End If

            ' This check must run before Situacion is overwritten below. The flag is set when
            ' option 2 is chosen and the stored situation was not already RE, which includes every
            ' new order because its Situacion is still null.
            If dtrFilaNew("Situacion") Is DBNull.Value OrElse dtrFilaNew("Situacion") = "" OrElse dtrFilaNew("Situacion") <> "RE" Then
                If (RG.SelectedIndex = 2) Then bCambiadaSituacionOK = True
            End If

            ' Options 0 to 3 map to P, SP, RE or CO, and AU; option 2 gives RE only for a
            ' reservation. Any other index leaves Situacion unchanged.
            If RG.SelectedIndex = 0 Then dtrFilaNew("Situacion") = "P"
            If RG.SelectedIndex = 1 Then dtrFilaNew("Situacion") = "SP"
            If RG.SelectedIndex = 2 Then
                'Si entrega ya es reserva situación RE
                If EsReserva Then
                    dtrFilaNew("Situacion") = "RE"
                Else
                    dtrFilaNew("Situacion") = "CO"
                End If
            End If
            If RG.SelectedIndex = 3 Then dtrFilaNew("Situacion") = "AU"

            '27/01/2015
            ' Estaba grabando siempre la modista aunque estuviera vacío en el maestro, Ponemos una condición.
            If General.Configuracion.strSector.ToUpper = "CONF" AndAlso cbModista.Text <> "" Then dtrFilaNew("Modista") = Trim(Mid(cbModista.Text, 1, InStr(cbModista.Text, "-") - 1))

            ' AcceptChanges marks the header row as Unchanged, both after adding a new row and
            ' after editing an existing one.
            If bEsNuevoRegistro Then
                If General.Configuracion.blnMostrarMensajesError Then
                    MsgBox("Grabando pedido")
                End If
                dttCabeceraPedido.Rows.Add(dtrFilaNew)
                dtrFilaNew.AcceptChanges()
            Else
                dtrFilaNew.AcceptChanges()
            End If

            If bEsNuevoRegistro Then
                '////////////////////////////////////
                '////// INSERT Detalle Pedido ///////
                '////////////////////////////////////
                Dim AlmacenSalida As Int32 = 0
                ' The fallback warehouse for lines is the configured exit warehouse. Only when
                ' that is unset and per-line warehouses are enabled is the company's AlmacenSalida
                ' read, with null treated as 0.
                If General.Configuracion.intAlmacenSalida > 0 Then
                    AlmacenSalida = General.Configuracion.intAlmacenSalida
                End If
                If General.Configuracion.blnAlmacenPorLinea AndAlso AlmacenSalida = 0 Then
                    AlmacenSalida = Convert.ToInt32(WS.ObtenerValor(Aplicacion.iOfficeClienteID, "SELECT ISNULL(AlmacenSalida,0) FROM Empresa WHERE NumeroDeEmpresa=" & General.Empresa.dttEmpresa.Rows(0)("NumeroDeEmpresa")))
                End If

                ' Lines are built only for new orders, one for each sale line, numbered from 1 and
                ' keyed with the header's year, series and number.
                For loPos = 0 To Venta.Lineas.Rows.Count - 1

                    dtrFilaNew = dttLineasPedido.NewRow
                    dtrFilaNew("Año") = dttCabeceraPedido.Rows(0)("Año")
                    dtrFilaNew("Serie") = dttCabeceraPedido.Rows(0)("Serie")
                    dtrFilaNew("Numero") = dttCabeceraPedido.Rows(0)("Numero")
                    dtrFilaNew("NumLinea") = loPos + 1

                    ' With per-line warehouses, a line uses its own warehouse first, then the
                    ' fallback, then the header's warehouse.
                    If General.Configuracion.blnAlmacenPorLinea Then
                        If Venta.Lineas.Rows(loPos)("Almacen") IsNot DBNull.Value Then
                            dtrFilaNew("Almacen") = Venta.Lineas.Rows(loPos)("Almacen")
                        ElseIf AlmacenSalida <> 0 Then
                            dtrFilaNew("Almacen") = AlmacenSalida
                        Else
                            dtrFilaNew("Almacen") = dttCabeceraPedido.Rows(0)("CodigoDeAlmacen")
                        End If
                    Else
                        dtrFilaNew("Almacen") = dttCabeceraPedido.Rows(0)("CodigoDeAlmacen")
                    End If
                    dtrFilaNew("CodigoDeArticulo") = Venta.Lineas.Rows(loPos)("CodigoDeArticulo")
                    ' The article's Modelo is looked up and an empty string is stored when it is
                    ' null.
                    dtrFilaNew("Modelo") = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Modelo IS NULL THEN '' ELSE Modelo END FROM Articulos WHERE CodigoDeArticulo='" & Replace(Convert.ToString(Venta.Lineas.Rows(loPos)("CodigoDeArticulo")), "'", "''") & "'", True)
                    dtrFilaNew("Descripcion") = Venta.Lineas.Rows(loPos)("Descripcion")
                    ' Comentario joins Observaciones and the formatted InformacionAdicional with "
                    ' / ", or uses whichever of them is present. ComentarioImpreso is True
                    ' whenever either one exists.
                    If Not Venta.Lineas.Rows(loPos)("Observaciones") Is DBNull.Value AndAlso Venta.Lineas.Rows(loPos)("Observaciones") <> "" Then
                        dtrFilaNew("Comentario") = Venta.Lineas.Rows(loPos)("Observaciones")
                        If Not Venta.Lineas.Rows(loPos)("InformacionAdicional") Is DBNull.Value AndAlso Venta.Lineas.Rows(loPos)("InformacionAdicional") <> "" Then
                            dtrFilaNew("Comentario") &= " / " & ObtenerInformacionAdicional(Venta.Lineas.Rows(loPos)("InformacionAdicional"))
                        End If
                        dtrFilaNew("ComentarioImpreso") = True
                    Else
                        If Not Venta.Lineas.Rows(loPos)("InformacionAdicional") Is DBNull.Value AndAlso Venta.Lineas.Rows(loPos)("InformacionAdicional") <> "" Then
                            dtrFilaNew("Comentario") = ObtenerInformacionAdicional(Venta.Lineas.Rows(loPos)("InformacionAdicional"))
                            dtrFilaNew("ComentarioImpreso") = True
                        Else
                            dtrFilaNew("ComentarioImpreso") = False
                        End If
                    End If

                    '22/12/2008
                    strSQL = "SELECT Valor FROM EmpresaParametros WHERE Clave='PermitirDescatalogadosPedidosCentral'"

                    ' The discontinued check applies only to central orders, only for articles
                    ' flagged Descatalogado, and only while the
                    ' PermitirDescatalogadosPedidosCentral parameter is not "S". strSQL holds that
                    ' parameter query here and is then reused for the message text.
                    If PedidoClienteCentral AndAlso VGSQL.ExecuteSQLScalar("SELECT Descatalogado FROM Articulos WHERE CodigoDeArticulo='" & Replace(Convert.ToString(dtrFilaNew("CodigoDeArticulo")), "'", "''") & "'", True) AndAlso VGSQL.ExecuteSQLScalar(strSQL, True) <> "S" Then
                        ' Hay que validar el artículo
                        If PedidoCliente.Configuracion.blnAvisoArticulosDescatalogados Then
                            strSQL = CadenaTraducida("Generico", "msg_ArticuloDescatalogado", False)
                            strSQL = String.Format(strSQL, dtrFilaNew("CodigoDeArticulo"))
                            ' Answering No cancels the whole save with a rollback. Answering Yes,
                            ' or having the warning switched off, keeps the line with quantity 0
                            ' and the description DESCATALOGADO.
                            If XtraMessageBox.Show(strSQL, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                                If blnSQLCompac Then
                                    TransactionCobrarCOMPACT.Rollback()
                                Else
                                    TransactionCobrarSQL.Rollback()
                                End If
                                Cursor = Cursors.Default
                                Return False
                            End If
                        End If
                        dtrFilaNew("Cantidad") = 0
                        dtrFilaNew("Descripcion") = "DESCATALOGADO"
                    Else
                        dtrFilaNew("Cantidad") = Venta.Lineas.Rows(loPos)("CantidadFacturada")
                    End If

                    ' The full quantity starts as pending, and for reservations it is also marked
                    ' as reserved.
                    dtrFilaNew("CantidadPteServir") = dtrFilaNew("Cantidad")
                    If EsReserva Then
                        ' 10/04/2017
                        dtrFilaNew("CantidadReservada") = dtrFilaNew("Cantidad")
                    End If
                    dtrFilaNew("PorDescuento") = Venta.Lineas.Rows(loPos)("PorDescuento")
                    ' Importe is rounded to the company's DecimalesImporte before any tax is
                    ' removed below.
                    dtrFilaNew("Importe") = Venta.RedondearDecimalesImporte(Venta.Lineas.Rows(loPos)("Importe"), CInt(General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")))
                    Dim dblPrecioVenta As Double
                    If Venta.Lineas.Rows(loPos)("PrecioVenta") Is DBNull.Value Then
                        dblPrecioVenta = 0
                    Else
                        dblPrecioVenta = Venta.Lineas.Rows(loPos)("PrecioVenta")
                    End If
                    ' For an exempt customer, or one not buying with VAT included, prices from a
                    ' tariff that includes taxes are reduced to their net value. For example, 121
                    ' at 21% becomes 100. The price is rounded to price decimals and the amount to
                    ' amount decimals.
                    If Venta.Cliente.Rows(0)("ExentoDeIva") OrElse (Not Venta.Cliente.Rows(0)("VentasConIvaIncluido")) Then
                        If (Not Venta.Cabecera Is Nothing AndAlso Venta.Cabecera.Rows(0)("TarifaImpuestosIncluidos")) Then
                            dblPrecioVenta = Venta.RedondearDecimalesImporte(((dblPrecioVenta * 100) / (100 + Venta.Lineas.Rows(loPos)("PorImpuestos"))), General.Empresa.intDecimalesPrecio)
                            dtrFilaNew("Importe") = Venta.RedondearDecimalesImporte(((Venta.Lineas.Rows(loPos)("Importe") * 100) / (100 + Venta.Lineas.Rows(loPos)("PorImpuestos"))), General.Empresa.intDecimalesImporte)
                        End If
                    End If
                    dtrFilaNew("PrecioVenta") = dblPrecioVenta
                    dtrFilaNew("TipoDeIva") = Venta.Lineas.Rows(loPos)("ArticulosTipoImpuesto")
                    dtrFilaNew("PorIva") = Venta.Lineas.Rows(loPos)("PorImpuestos")
                    dtrFilaNew("PorRecargoDeEquivalencia") = Venta.Lineas.Rows(loPos)("PorRecargoImpuestos")

                    ' Precio1 and Importe1 are the secondary-currency values, each rounded to the
                    ' company's matching decimals.
                    dtrFilaNew("Precio1") = Venta.RedondearDecimalesImporte(dtrFilaNew("PrecioVenta") * dblFactorCambioDeDivisaADivisa1, CInt(General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio")))
                    dtrFilaNew("Importe1") = Venta.RedondearDecimalesImporte(dtrFilaNew("Importe") * dblFactorCambioDeDivisaADivisa1, CInt(General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")))

                    ' The pending amount is quantity times (100 minus discount)/100 times the
                    ' line's original PrecioVenta, with null treated as 0. Tax is removed only for
                    ' exempt customers. Example: 2 units with 10% off at 50 give 90, and for an
                    ' exempt customer at 21% this becomes about 74.38.
                    Dim dblImportePte As Double = dtrFilaNew("CantidadPteServir")
                    dblImportePte = dblImportePte * ((100 - dtrFilaNew("PorDescuento")) / 100)
                    dblImportePte = dblImportePte * If(Venta.Lineas.Rows(loPos)("PrecioVenta") Is DBNull.Value, 0.0, Venta.Lineas.Rows(loPos)("PrecioVenta"))
                    ' Dependiendo de las tarifas, ¿Precio con IVA o sin IVA?
                    If Venta.Cliente.Rows(0)("ExentoDeIva") Then
                        dblImportePte = (dblImportePte * 100) / (100 + Venta.Lineas.Rows(loPos)("PorImpuestos"))
                    Else
                        dblImportePte = dblImportePte
                    End If

                    dtrFilaNew("ImportePte") = dblImportePte
                    dtrFilaNew("ImportePte1") = dtrFilaNew("ImportePte") * dblFactorCambioDeDivisaADivisa1

                    If General.Configuracion.blnMostrarMensajesError Then
                        MsgBox("Grabando detalle pedido")
                    End If
                    ' Each line is added and then accepted, so it is Unchanged before the
                    ' reservation movement reads it.
                    dttLineasPedido.Rows.Add(dtrFilaNew)
                    dtrFilaNew.AcceptChanges()

                    ' 10/04/2017
                    If EsReserva AndAlso General.Configuracion.blnActualizarStockEnReserva Then
                        ' A reservation stock movement is generated for each line only when
                        ' reservations are set to update stock.
                        DAL.Rutinas.GenerarMovimientoAlmacenReserva(dttCabeceraPedido, dtrFilaNew, False)
                    End If

                Next

            End If

            If bEsNuevoRegistro Then
                ' A new order sends its header, lines, number and journal rows to the web-service
                ' insert. If that insert returns False, the local transaction is rolled back.
                If Not DAL.Rutinas.InsertarPedidosClienteWS(dttCabeceraPedido, dttLineasPedido, lNumero, dtt) Then
                    If blnSQLCompac Then
                        TransactionCobrarCOMPACT.Rollback()
                    Else
                        TransactionCobrarSQL.Rollback()
                    End If
                    Cursor = Cursors.Default
                    Return False
                End If
                sPedidoFinal = sSerie & "-" & lNumero & "/" & lAño

                ' The audit entry uses "A" for a new order here and "M" for a changed one in the
                ' other branch.
                DAL.Rutinas.GrabarAuditoria(CadenaTraducidaT("Generico", "Encargo", False).ToUpper, CadenaTraducidaT("Generico", "Numero", False), sPedidoFinal, "A")
            Else

                ' An existing order sends only its header and journal rows. The lines loaded
                ' earlier are not changed by this method.
                If Not DAL.Rutinas.ActualizarEncargosWS(dttCabeceraPedido, dtt) Then
                    If blnSQLCompac Then
                        TransactionCobrarCOMPACT.Rollback()
                    Else
                        TransactionCobrarSQL.Rollback()
                    End If
                    Cursor = Cursors.Default
                    Return False
                End If
                sPedidoFinal = sSerie & "-" & lNumero & "/" & lAño
                '25/11/2008
                DAL.Rutinas.GrabarAuditoria(CadenaTraducidaT("Generico", "Encargo", False).ToUpper, CadenaTraducidaT("Generico", "Numero", False), sPedidoFinal, "M")
            End If

            ' The commit happens only after the web-service call and the audit entry have both
            ' finished without error.
            If blnSQLCompac Then
                TransactionCobrarCOMPACT.Commit()
            Else
                TransactionCobrarSQL.Commit()
            End If
            Return True

        Catch ex As Exception
            ' Any exception after the transaction starts ends here. This includes a missing series
            ' row or fewer than three tax rows; the error is logged as critical and the
            ' transaction is rolled back.
            Cursor = Cursors.Default

            If General.Configuracion.blnMostrarMensajesError Then
                MsgBox("Error generando pedido:" + ex.Message)
            End If
            Aplicacion.ErrorHandler(ex.Message, Aplicacion.SeveridadError.Critico)
            If blnSQLCompac Then
                TransactionCobrarCOMPACT.Rollback()
            Else
                TransactionCobrarSQL.Rollback()
            End If

            Return False
        End Try

    End Function

End Class
