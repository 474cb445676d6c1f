' Saves a customer order from the point-of-sale payment screen in one database transaction, and
' returns True only after that transaction has committed. It first spreads the change owed across
' the payment rows of GridView. It then opens a transaction on VGSQL.VGCnn, takes a new series and
' number or parses the existing Pedido code, and writes one DiarioCaja cash-journal row for each
' non-zero payment. Next it inserts or updates the PedidosClientes header, records an audit entry,
' and for new orders writes every line of Venta.Lineas into DetallePedidosCliente. When the
' payments add up to a non-zero total, each journal row gets a customer movement and a receipt,
' written either locally or through web service calls and linked by a justificante string. The
' journal identities, the justificantes and the form fields sSerie, lNumero, lAño, sPedidoFinal,
' bAbrirCajon and bCambiadaSituacionOK carry state between these steps and to the rest of the
' form.
Imports System.Data.SqlClient
Imports Microsoft.PointOfService
Imports System.Drawing.Printing
Imports DevExpress.XtraEditors
Imports CynoRex.Helpers
Imports CynoRex.Helpers.Win
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors.Repository
Imports System.Threading
Imports CynoRex.Win.Helpers
Imports TelviZa.Win.Controls
Imports CynoRex.TPV.Net.TPV.PerifericosHardware

Partial Public Class frmPedidoDeClienteEditarCab
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Funciones Privadas"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Crea o actualiza un pedido de cliente nuevo
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Function ProcesaPedidoCliente(Optional ByVal bEsNuevoRegistro As Boolean = True) As Boolean

        ' Holds the identity returned for each DiarioCaja row, in grid order. The
        ' customer-movement loop later reads each journal row back by this value.
        Dim colPosicionesDiario As New ArrayList
        ' Receives one justificante per journal row, in the same order, so the receipts loop can
        ' take them back by position.
        Dim colJustificantes As New ArrayList
        ' Advanced only for non-zero payment rows, so it stays level with the entries of
        ' colJustificantes.
        Dim iIndiceJustificante As Integer = 0
        ' Reused for the identity of each inserted journal, detail and movement row. Each value is
        ' read right after its own insert.
        Dim lContador As Long
        ' Set only when change is owed, and gates the pass that rewrites the per-row origin
        ' amounts.
        Dim bImprimirDivisa As Boolean
        ' dblImporteCambioDivisa carries the part of the change still to be taken from
        ' non-habitual rows. dblImporte1 is reused, first as a payment amount and later as a line
        ' amount.
        Dim dblImporteFormaDePago, dblImporteTotalFormasDePago, dblImporte1, dblImporteCambioDivisa As Double
        Dim dttPedido As New DataTable
        Dim dttSerie As DataTable
        Dim dttMovimientosCliente As DataTable
        Dim iCont As Integer
        Dim iNumeroRegistros As Integer
        Dim iCont2 As Integer
        Dim iIndiceFormaPago As Integer
        ' Remembers the last non-zero payment form. The header stores it as FormaDePago only when
        ' exactly one journal row was written.
        Dim strFormaPagoAnterior As String = ""
        Dim sSeriePedido As String = ""
        Dim lAñoPedido As Long
        Dim lNumeroPedido As Long
        Dim sJusti As String = ""
        ' Both catalogue strings are passed to ComprobarPosibilidadDeCatalogosDiferentes and read
        ' afterwards to decide whether SuPedido gets a catalogue suffix.
        Dim sNombreCatalogoOriginador As String = ""
        Dim sNumeroCatalogoOriginador As String = ""
        ' Stays empty when the status selector index is outside 0 to 3, and in that case an empty
        ' Situacion is written.
        Dim strSituacion As String = ""
        Dim strSQL As String
        Dim sqlTextoAviso As String
        Dim dtmFechaHora As Date
        Dim dttArticulos As DataTable
        Dim iFPCaptura As Integer
        Dim sFPCaptura As String
        Dim lngAlmacen As Integer
        Dim sAlmacenOriginador As String
        Dim strModelo As String
        Dim strDescripcionArticulo As String
        Dim strComentarioLinea As String
        Dim dblStockArticulo, dblPrecioSinIVA, dblPrecioSinDto As Double

        ' Reset on every call. Only the status check after the header write can set it to True.
        bCambiadaSituacionOK = False

        ' This and the other diagnostic message boxes appear only when blnMostrarMensajesError is
        ' on, and each one halts the save until it is dismissed.
        If Parametros.General.Configuracion.blnMostrarMensajesError Then
            MsgBox("Dentro del ProcesaPedidoCliente")
        End If

        ' Holds the FormaDePago cell of the current grid row in the journal and receipts loops.
        Dim strCodigoCliente As String

        ' The date and tape position are taken before the transaction opens. A failure here
        ' abandons the save before anything is written.
        Try
            ' This one timestamp feeds the journal rows, the order year for new orders and the
            ' document date, so all records of one save agree.
            dtmFechaHora = Aplicacion.ObtenerFecha(True)
            ' lngPosicionCinta is a form-level value stamped on every journal row of this save.
            lngPosicionCinta = Helpers.DAL.Rutinas.NuevaPosicionCinta()
        Catch ex As Exception
            If Parametros.General.Configuracion.blnMostrarMensajesError Then
                MsgBox("error 2 linesa ProcesaPedidoCliente")
            End If
            Aplicacion.ErrorHandler(ex.Message, Aplicacion.SeveridadError.Critico)
            Return False
        End Try

        iNumeroRegistros = 0
        strFormaPagoAnterior = ""
        bImprimirDivisa = False

        ' Change is handed back from the habitual payment form first. This pass only works out
        ' how much change that row cannot cover. Example: change 15, habitual row 10,
        ' remainder 5. If the habitual row is 20, the remainder is 0. With no habitual row in
        ' the grid the whole change is the remainder. A non-numeric label makes CType throw
        ' here, before any Try, so the exception reaches the caller.
        If CType(lbICambio.Text, Double) > 0 Then
            bImprimirDivisa = True
            dblImporteCambioDivisa = CType(lbICambio.Text, Double)
            ' Only the first habitual row is considered, because the loop exits there. If no row
            ' matches, the whole change stays in dblImporteCambioDivisa.
            For iCont = 0 To GridView.DataRowCount - 1
                ' Amounts are rounded to the company DecimalesImporte before being compared, as
                ' they are in every later loop over the grid.
                dblImporteFormaDePago = Math.Round(GridView.GetRowCellValue(iCont, GridView.Columns("ImporteDivisaOrigen")), Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))
                If GridView.GetRowCellValue(iCont, GridView.Columns("FormaDePago")) = Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual Then
                    If dblImporteFormaDePago >= CType(lbICambio.Text, Double) Then
                        dblImporteCambioDivisa = 0
                        Exit For
                    Else
                        dblImporteCambioDivisa = Math.Round(CType(lbICambio.Text, Double) - dblImporteFormaDePago, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))
                        Exit For
                    End If
                End If
            Next
        End If
        '/////////////////// Actualizamos el campo importe devuelto de las distintas formas de pago /////////////////////////
        If bImprimirDivisa Then
            ' Habitual rows are reduced by the change and floored at zero; other rows absorb the
            ' remainder in grid order. Example: change 15, habitual row 10, card row 20 gives
            ' habitual 0, remainder 5, card 15. With a remainder of 5, a non-habitual row of 3
            ' becomes 0 and leaves 2, so a following row of 8 becomes 6.
            For iCont = 0 To GridView.DataRowCount - 1
                dblImporteFormaDePago = Math.Round(GridView.GetRowCellValue(iCont, GridView.Columns("ImporteDivisaOrigen")), Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))
                If GridView.GetRowCellValue(iCont, GridView.Columns("FormaDePago")) = Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual Then
                    ' Every habitual row is compared with the full change, not with what is left
                    ' of it.
                    If dblImporteFormaDePago >= CType(lbICambio.Text, Double) Then
                        Call ActualizaImportesOrigen(iCont, dblImporteFormaDePago - CType(lbICambio.Text, Double))
                    Else
                        Call ActualizaImportesOrigen(iCont, 0)
                    End If
                Else
                    If dblImporteCambioDivisa > 0 Then
                        If dblImporteFormaDePago >= dblImporteCambioDivisa Then
                            Call ActualizaImportesOrigen(iCont, dblImporteFormaDePago - dblImporteCambioDivisa)
                            dblImporteCambioDivisa = 0
                        Else
                            Call ActualizaImportesOrigen(iCont, 0)
                            dblImporteCambioDivisa = dblImporteCambioDivisa - dblImporteFormaDePago
                        End If
                    End If
                End If
            Next
        End If

        ' From here on, any exception lands in the Catch, which logs it and rolls back. Every
        ' commit and rollback picks the Compact or the SQL Server transaction object by
        ' blnSQLCompac.
        Try
            If blnSQLCompac Then
                TransactionCobrarCOMPACT = VGSQL.VGCnn.BeginTransaction
            Else
                TransactionCobrarSQL = VGSQL.VGCnn.BeginTransaction
            End If

            If Parametros.General.Configuracion.blnMostrarMensajesError Then
                MsgBox("ProcesaPedidoCliente")
            End If

            ' A new order needs a fresh series and number; an existing one reuses the key encoded
            ' in Pedido.
            If bEsNuevoRegistro Then
                If Parametros.General.Configuracion.blnMostrarMensajesError Then
                    MsgBox("Pedido nuevo")
                End If
                ' The series is looked up first by a Notas text matching the button caption, then
                ' by its Serie code. If both lookups find nothing, Rows(0) throws and the Catch
                ' rolls back.
                dttSerie = VGSQL.ExecuteSQL2DT("SELECT * FROM SeriesDocumentos WHERE Notas=N'" & Replace(BtSerie.Text, "'", "''") & "'", False, True)
                If dttSerie Is Nothing OrElse dttSerie.Rows.Count = 0 Then dttSerie = VGSQL.ExecuteSQL2DT("SELECT * FROM SeriesDocumentos WHERE Serie=N'" & Replace(BtSerie.Text, "'", "''") & "'", False, True)

                sSerie = dttSerie.Rows(0).Item("Serie")
                ' A returned number of 0 is treated as an unknown series: the transaction is
                ' rolled back, the cursor is restored and False is returned before anything is
                ' kept.
                lNumero = Helpers.DAL.Rutinas.NuevoNumeroPedidoCliente(sSerie)
                If lNumero = 0 Then
                    MsgBox("No existe la serie: " & sSerie, MsgBoxStyle.Critical)
                    If blnSQLCompac Then
                        TransactionCobrarCOMPACT.Rollback()
                    Else
                        TransactionCobrarSQL.Rollback()
                    End If

                    Cursor = Cursors.Default

                    Return False
                End If
                ' The year comes from the timestamp taken before the transaction, so lAño matches
                ' the later uses of Year(dtmFechaHora).
                lAño = Year(dtmFechaHora)
                If Parametros.General.Configuracion.blnMostrarMensajesError Then
                    MsgBox("Pedido con numero:" & sSerie & " " & lNumero.ToString & " " & lAño.ToString)
                End If
            Else
                If Parametros.General.Configuracion.blnMostrarMensajesError Then
                    MsgBox("Pedido antiguo: " & Pedido)
                End If
                ' The three variables passed in are read back after the call and copied into the
                ' form-level sSerie, lNumero and lAño.
                Helpers.DAL.Rutinas.CodigoDeDocumento(Pedido, sSeriePedido, lNumeroPedido, lAñoPedido)
                lNumero = lNumeroPedido
                sSerie = sSeriePedido
                lAño = lAñoPedido
            End If

            ' Builds the display key as series, dash, number, slash and four-digit year. Series A
            ' and number 15 give "A-15/" followed by the year.
            sPedidoFinal = sSerie & "-" & lNumero & "/" & lAño

            iCont2 = GridView.DataRowCount - 1
            dblImporteTotalFormasDePago = 0.0
            ' Reset here and set True as soon as one journal row is written, so it tells whether
            ' any money moved.
            bAbrirCajon = False

            ' Each non-zero payment row becomes one DiarioCaja row; rows with a zero amount are
            ' skipped.
            For iCont = 0 To GridView.DataRowCount - 1
                strCodigoCliente = GridView.GetRowCellValue(iCont, GridView.Columns("FormaDePago"))
                dblImporte1 = Math.Round(GridView.GetRowCellValue(iCont, GridView.Columns("ImporteDivisaOrigen")), Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))
                ' The running total decides later whether customer movements and receipts are
                ' created at all.
                dblImporteTotalFormasDePago += dblImporte1
                If dblImporte1 <> 0 Then
                    ' Grabamos el cobro en la tesoreria
                    strSQL = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, FormaDePago, CobroOPago, Importe, Situacion, Vendedor,ConceptoId, Cliente,Divisa,"
                    ' The column list and the VALUES list below must stay in the same order.
                    strSQL = strSQL & "CodigoDeCliente,Serie,Concepto,Impreso,Cancelado,PosicionCinta,FormatoDocumento)"
                    ' The timestamp is turned into text and parsed by SQL Server style 103, which
                    ' reads the date as day/month/year.
                    strSQL = strSQL & " VALUES (" & intNumeroDeTienda & "," & intNumeroDeCaja & ",CONVERT(Datetime,'" & dtmFechaHora & "',103),"
                    strSQL = strSQL & lNumero & ","
                    ' The local decimal separator is swapped for a dot so the amount is a valid
                    ' SQL number; 12,5 becomes 12.5. The row is a collection 'C' with situation
                    ' 'P'.
                    strSQL = strSQL & "N'" & Replace(strCodigoCliente, "'", "''") & "','C'," & Replace(dblImporte1, sSeparadorDecimales, ".") & ",'P',"
                    ' The customer code is written twice, into Cliente and into CodigoDeCliente,
                    ' and the concept id is 'AC'.
                    strSQL = strSQL & Venta.Vendedor.Rows(0).Item("Vendedor") & ",'AC'," & Venta.Cliente.Rows(0).Item("CodigoDeCliente") & ",N'" & Replace(strDivisa, "'", "''") & "'," & Venta.Cliente.Rows(0).Item("CodigoDeCliente") & ","
                    strSQL = strSQL & "N'" & Replace(sSerie, "'", "''") & "',"
                    ' The concept text uses a two-digit year, taken by Mid from the third
                    ' character. Series A, number 15 and a year ending in 27 give A-15/27.
                    If PedidoClienteCentral = False Then
                        strSQL = strSQL & "N'" & Replace(String.Format(Parametros.PedidoCliente.Configuracion.strDescripcionEncargoEnDiario, sSerie & "-" & lNumero & "/" & Mid(lAño.ToString, 3)), "'", "''") & "',"
                    Else
                        strSQL = strSQL & "N'" & Replace(String.Format(CadenaTraducida("Generico", "PedidoN", False), sSerie & "-" & lNumero & "/" & Mid(lAño.ToString, 3)), "'", "''") & "',"
                    End If
                    ' Impreso is written as 1 and Cancelado as 0, followed by the tape position
                    ' taken before the transaction.
                    strSQL = strSQL & "1,0," & lngPosicionCinta & ",N'" & Replace(Parametros.Impresion.Cobros.strFormatoDocumento, "'", "''") & "')"
                    ' On SQL Server the insert and SCOPE_IDENTITY run as one batch. SQL Server
                    ' Compact runs one statement per command, so there the identity is read with a
                    ' second call using @@IDENTITY.
                    If blnSQLCompac = False Then
                        strSQL = strSQL & " ;SELECT scope_identity();"
                        lContador = VGSQL.ExecuteSQLScalar(strSQL, True)
                    Else
                        VGSQL.ExecuteSQL(strSQL, False, True)
                        strSQL = "SELECT @@IDENTITY"
                        lContador = VGSQL.ExecuteSQLScalar(strSQL, True)
                    End If
                    If Parametros.General.Configuracion.blnMostrarMensajesError Then
                        MsgBox("Grabando diario")
                    End If

                    ' iNumeroRegistros and strFormaPagoAnterior feed the choice of FormaDePago for
                    ' the header.
                    iNumeroRegistros += 1
                    strFormaPagoAnterior = strCodigoCliente
                    colPosicionesDiario.Add(lContador)
                    bAbrirCajon = True
                End If
            Next

            If Parametros.General.Configuracion.blnMostrarMensajesError Then
                MsgBox("Datos de pedido")
            End If

            ' New orders get a full INSERT. Existing ones get an UPDATE of fewer columns, which
            ' leaves totals, tax brackets, currency and payment form as they were.
            If bEsNuevoRegistro Then
                ' The VALUES list below is built by position. A column added here needs its value
                ' at the same position, or every later value shifts.
                strSQL = "INSERT INTO PedidosClientes (Año, Serie, Numero, SuPedido,TipoPedidoTienda,CodigoDeCliente, Vendedor,CodigoDeAlmacen,"
                strSQL = strSQL & " ClienteExentoDeIva,ClienteConVentasIvaIncluido,ClienteConRecargoDeEquivalencia,CodigoDeCuenta,CodigoPostalCobro,DomicilioAgenciaCobro,"
                strSQL = strSQL & "PoblacionCobro,TipoDeFacturacion,DomicilioCliente,PoblacionCliente,CodigoPostalCliente,ProvinciaCliente,CifCliente,PaisCliente,EntregaACuenta,"
                strSQL = strSQL & "Observaciones,FechaEntrega,Pais,Provincia,Nombre,Descuento1,NotasPie,FechaDocumento,Tienda,NumeroDeEmpresa,Total,"
                'Parámetros para el cálculo del IVA
                strSQL = strSQL & "BaseImponible1, PorIva1, CuotaIva1,CuotaIva1a, PorRecargo1, CuotaRecargo1,CuotaRecargo1a, "
                ' Each of the three tax brackets contributes seven columns: base, rate, quota,
                ' quota in Divisa1, surcharge rate, surcharge, and surcharge in Divisa1.
                strSQL = strSQL & "BaseImponible2, PorIva2, CuotaIva2,CuotaIva2a, PorRecargo2, CuotaRecargo2,CuotaRecargo2a, "
                strSQL = strSQL & "BaseImponible3, PorIva3, CuotaIva3,CuotaIva3a, PorRecargo3, CuotaRecargo3,CuotaRecargo3a, "
                strSQL = strSQL & "Divisa,Divisa1, FactorCambio, FormaDePago,BaseImponible1a,BaseImponible2a,BaseImponible3a,EntregaACuentaA,TotalA,Situacion,Modista,AgenciaDeTransporte)"
                ' Serie is quoted without the N prefix, unlike most text values in this statement.
                strSQL = strSQL & " VALUES ( " & Year(dtmFechaHora) & ",'" & sSerie & "'," & lNumero & ","
                'Pedido de Cliente Central
                If PedidoClienteCentral = False Then
                    ' Store orders get SuPedido "EC" plus the store number, and a null
                    ' TipoPedidoTienda.
                    strSQL = strSQL & "'EC" & intNumeroDeTienda & "',null,"
                Else 'Hay que comprobar si el cliente y su delegación tienen Pedidos con Numeración Propia
                    ' Central orders get SuPedido "PCC" plus the store number. A "#" and the
                    ' catalogue number are added only when the returned flag is "S" and a number
                    ' came back, so store 7 with catalogue 3 gives PCC7#3.
                    Call Helpers.DAL.Rutinas.ComprobarPosibilidadDeCatalogosDiferentes(sNombreCatalogoOriginador, sNumeroCatalogoOriginador, Nothing)
                    If Not sNombreCatalogoOriginador Is Nothing AndAlso sNombreCatalogoOriginador.ToUpper = "S" AndAlso Not sNumeroCatalogoOriginador Is Nothing Then
                        strSQL = strSQL & "'PCC" & intNumeroDeTienda & "#" & sNumeroCatalogoOriginador & "','PCC',"
                    Else
                        strSQL = strSQL & "'PCC" & intNumeroDeTienda & "','PCC',"
                    End If
                End If
                strSQL = strSQL & Venta.Cliente.Rows(0).Item("CodigoDeCliente") & "," & Venta.Vendedor.Rows(0).Item("Vendedor") & ","
                ' Warehouse precedence: the configured exit warehouse first, then for central
                ' orders the AlmacenDestinoPCC parameter, then the store number.
                If Parametros.General.Configuracion.intAlmacenSalida > 0 Then
                    strSQL = strSQL & Parametros.General.Configuracion.intAlmacenSalida & ","
                ElseIf PedidoClienteCentral = True Then
                    ' The CASE turns a null Valor into 0. With no parameter row the result is
                    ' Nothing, which VB's = treats as equal to "", so both cases fall back to the
                    ' store number.
                    sAlmacenOriginador = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Valor IS NULL THEN 0 ELSE Valor END FROM EmpresaParametros WHERE Seccion='Almacen' AND Clave='AlmacenDestinoPCC'", True)
                    If sAlmacenOriginador = "" OrElse sAlmacenOriginador = "0" Then
                        lngAlmacen = intNumeroDeTienda
                    Else
                        ' A non-numeric parameter value makes CInt throw, which rolls back the
                        ' whole save.
                        lngAlmacen = CInt(sAlmacenOriginador)
                    End If

                    strSQL = strSQL & lngAlmacen & ","
                Else
                    strSQL = strSQL & intNumeroDeTienda & ","
                End If

                ' In the insert, the three customer flags stay null when unknown; the update path
                ' writes 0 instead.
                If Venta.Cliente.Rows(0).Item("ExentoDeIva") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & IIf(Venta.Cliente.Rows(0).Item("ExentoDeIva"), 1, 0) & ","
                End If
                If Venta.Cliente.Rows(0).Item("VentasConIvaIncluido") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & IIf(Venta.Cliente.Rows(0).Item("VentasConIvaIncluido"), 1, 0) & ","
                End If
                If Venta.Cliente.Rows(0).Item("RecargoEnElIva") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & IIf(Venta.Cliente.Rows(0).Item("RecargoEnElIva"), 1, 0) & ","
                End If
                If Venta.Cliente.Rows(0).Item("CodigoDeCuenta") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & "N'" & Replace(Venta.Cliente.Rows(0).Item("CodigoDeCuenta"), "'", "''") & "',"
                End If

                If Venta.Cliente.Rows(0).Item("CodigoPostalCobro") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & "N'" & Replace(Venta.Cliente.Rows(0).Item("CodigoPostalCobro"), "'", "''") & "',"
                End If


                If Venta.Cliente.Rows(0).Item("DomicilioAgenciaCobro") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & "N'" & Replace(Venta.Cliente.Rows(0).Item("DomicilioAgenciaCobro"), "'", "''") & "',"
                End If

                If Venta.Cliente.Rows(0).Item("PoblacionCobro") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & "N'" & Replace(Venta.Cliente.Rows(0).Item("PoblacionCobro"), "'", "''") & "',"
                End If

                If Venta.Cliente.Rows(0).Item("TipoFacturacion") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & "'" & Replace(Venta.Cliente.Rows(0).Item("TipoFacturacion").ToString(), "'", "''") & "',"
                End If
                If Venta.Cliente.Rows(0).Item("Domicilio") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & "N'" & Replace(Venta.Cliente.Rows(0).Item("Domicilio"), "'", "''") & "',"
                End If
                If Venta.Cliente.Rows(0).Item("Poblacion") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & "N'" & Replace(Venta.Cliente.Rows(0).Item("Poblacion"), "'", "''") & "',"
                End If
                If Venta.Cliente.Rows(0).Item("CodigoPostal") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & "N'" & Replace(Venta.Cliente.Rows(0).Item("CodigoPostal"), "'", "''") & "',"
                End If
                If Venta.Cliente.Rows(0).Item("Provincia") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & "N'" & Replace(Venta.Cliente.Rows(0).Item("Provincia"), "'", "''") & "',"
                End If
                If Venta.Cliente.Rows(0).Item("CIF") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & "N'" & Replace(Venta.Cliente.Rows(0).Item("CIF"), "'", "''") & "',"
                End If
                If Venta.Cliente.Rows(0).Item("Pais") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & "N'" & Replace(Venta.Cliente.Rows(0).Item("Pais"), "'", "''") & "',"
                End If
                ' EntregaACuentaPendiente is rounded to the company DecimalesImporte before being
                ' written.
                strSQL = strSQL & Replace(Math.Round(EntregaACuentaPendiente, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")), sSeparadorDecimales, ".") & ","
                ' Seconds are appended to HoraEntrega, so it is expected as hours and minutes:
                ' 10:30 becomes 10:30:00 before style 103 parses it.
                strSQL = strSQL & "N'" & Replace(Observaciones, "'", "''") & "',CONVERT(Datetime,'" & FechaEntrega & " " & HoraEntrega & ":00',103),"
                ' Pais and Provincia are written a second time, into the Pais and Provincia
                ' columns after FechaEntrega.
                If Venta.Cliente.Rows(0).Item("Pais") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & "N'" & Replace(Venta.Cliente.Rows(0).Item("Pais"), "'", "''") & "',"
                End If
                If Venta.Cliente.Rows(0).Item("Provincia") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & "N'" & Replace(Venta.Cliente.Rows(0).Item("Provincia"), "'", "''") & "',"
                End If
                If Venta.Cliente.Rows(0).Item("Nombre") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & "N'" & Replace(Venta.Cliente.Rows(0).Item("Nombre"), "'", "''") & "',"
                End If
                ' Descuento1 is always written as 0.
                strSQL = strSQL & "0,"
                If Parametros.Impresion.PedidoCliente.blnUsarNotasPie Then
                    ' When enabled, NotasPie joins the name, address, postal code, town and first
                    ' phone with single spaces.
                    strSQL = strSQL & "N'" & Replace(Venta.Cliente.Rows(0).Item("Nombre") & " " & Venta.Cliente.Rows(0).Item("Domicilio") & " " & Venta.Cliente.Rows(0).Item("CodigoPostal") & " " & Venta.Cliente.Rows(0).Item("Poblacion") & " " & Venta.Cliente.Rows(0).Item("Telefono1"), "'", "''") & "',"
                Else
                    strSQL = strSQL & "null,"
                End If
                ' FechaDocumento takes only the date part of the timestamp.
                strSQL = strSQL & "CONVERT(Datetime,'" & dtmFechaHora.Date & "',103)," & intNumeroDeTienda & "," & Parametros.General.Empresa.dttEmpresa.Rows(0).Item("NumeroDeEmpresa") & ","
                strSQL = strSQL & Replace(Venta.ImporteTotalVenta, sSeparadorDecimales, ".") & ","
                ' Venta.Impuestos must hold at least three rows, one per bracket. Fewer rows make
                ' Rows(n) throw and roll back the save.
                If Venta.Impuestos.Rows(0).Item("ImporteBase") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(Venta.Impuestos.Rows(0).Item("ImporteBase"), sSeparadorDecimales, ".") & ","
                End If
                If Venta.Impuestos.Rows(0).Item("Valor") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(Venta.Impuestos.Rows(0).Item("Valor"), sSeparadorDecimales, ".") & ","
                End If
                If Venta.Impuestos.Rows(0).Item("ImporteImpuestos") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(Venta.Impuestos.Rows(0).Item("ImporteImpuestos"), sSeparadorDecimales, ".") & ","
                End If
                If Venta.Impuestos.Rows(0).Item("ImporteImpuestos") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    ' The "a" columns hold the same amounts times dblFactorCambioDeDivisaADivisa1,
                    ' unrounded. A quota of 21 with factor 1.1 is written as 23.1.
                    strSQL = strSQL & Replace(Venta.Impuestos.Rows(0).Item("ImporteImpuestos") * dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, ".") & ","
                End If
                If Venta.Impuestos.Rows(0).Item("RecargoEquivalencia") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(Venta.Impuestos.Rows(0).Item("RecargoEquivalencia"), sSeparadorDecimales, ".") & ","
                End If
                If Venta.Impuestos.Rows(0).Item("ImporteRecargoImpuestos") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(Venta.Impuestos.Rows(0).Item("ImporteRecargoImpuestos"), sSeparadorDecimales, ".") & ","
                End If
                If Venta.Impuestos.Rows(0).Item("ImporteRecargoImpuestos") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(Venta.Impuestos.Rows(0).Item("ImporteRecargoImpuestos") * dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, ".") & ","
                End If
                'Segunda columna de Impuestos
                If Venta.Impuestos.Rows(1).Item("ImporteBase") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(Venta.Impuestos.Rows(1).Item("ImporteBase"), sSeparadorDecimales, ".") & ","
                End If
                If Venta.Impuestos.Rows(1).Item("Valor") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(Venta.Impuestos.Rows(1).Item("Valor"), sSeparadorDecimales, ".") & ","
                End If
                If Venta.Impuestos.Rows(1).Item("ImporteImpuestos") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(Venta.Impuestos.Rows(1).Item("ImporteImpuestos"), sSeparadorDecimales, ".") & ","
                End If
                If Venta.Impuestos.Rows(1).Item("ImporteImpuestos") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(Venta.Impuestos.Rows(1).Item("ImporteImpuestos") * dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, ".") & ","
                End If
                If Venta.Impuestos.Rows(1).Item("RecargoEquivalencia") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(Venta.Impuestos.Rows(1).Item("RecargoEquivalencia"), sSeparadorDecimales, ".") & ","
                End If
                If Venta.Impuestos.Rows(1).Item("ImporteRecargoImpuestos") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(Venta.Impuestos.Rows(1).Item("ImporteRecargoImpuestos"), sSeparadorDecimales, ".") & ","
                End If
                If Venta.Impuestos.Rows(1).Item("ImporteRecargoImpuestos") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(Venta.Impuestos.Rows(1).Item("ImporteRecargoImpuestos") * dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, ".") & ","
                End If
                'Tercera columna de IVA
                If Venta.Impuestos.Rows(2).Item("ImporteBase") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(Venta.Impuestos.Rows(2).Item("ImporteBase"), sSeparadorDecimales, ".") & ","
                End If
                If Venta.Impuestos.Rows(2).Item("Valor") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(Venta.Impuestos.Rows(2).Item("Valor"), sSeparadorDecimales, ".") & ","
                End If
                If Venta.Impuestos.Rows(2).Item("ImporteImpuestos") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(Venta.Impuestos.Rows(2).Item("ImporteImpuestos"), sSeparadorDecimales, ".") & ","
                End If
                If Venta.Impuestos.Rows(2).Item("ImporteImpuestos") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(Venta.Impuestos.Rows(2).Item("ImporteImpuestos") * dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, ".") & ","
                End If
                If Venta.Impuestos.Rows(2).Item("RecargoEquivalencia") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(Venta.Impuestos.Rows(2).Item("RecargoEquivalencia"), sSeparadorDecimales, ".") & ","
                End If
                If Venta.Impuestos.Rows(2).Item("ImporteRecargoImpuestos") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(Venta.Impuestos.Rows(2).Item("ImporteRecargoImpuestos"), sSeparadorDecimales, ".") & ","
                End If
                If Venta.Impuestos.Rows(2).Item("ImporteRecargoImpuestos") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(Venta.Impuestos.Rows(2).Item("ImporteRecargoImpuestos") * dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, ".") & ","
                End If
                ' The currency columns hold the company Divisa, its Divisa1 and the factor. The
                ' factor is written as 1 when the company has no Divisa1.
                strSQL = strSQL & "'" & Replace(Parametros.General.Empresa.dttEmpresa.Rows(0).Item("Divisa").ToString(), "'", "''") & "',"
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("Divisa1") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & "'" & Replace(Parametros.General.Empresa.dttEmpresa.Rows(0).Item("Divisa1").ToString(), "'", "''") & "',"
                End If
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("Divisa1") Is DBNull.Value Then
                    strSQL = strSQL & "1,"
                Else
                    strSQL = strSQL & Replace(dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, ".") & ","
                End If
                ' With exactly one journal row, that row's payment form is stored. With none or
                ' several, the customer's own FormaDePago is used, falling back to the habitual
                ' one.
                If iNumeroRegistros = 1 Then
                    strSQL = strSQL & "'" & Replace(strFormaPagoAnterior, "'", "''") & "',"
                Else
                    If Venta.Cliente.Rows(0).Item("FormaDePago") Is DBNull.Value Then
                        strSQL = strSQL & "'" & Replace(Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual, "'", "''") & "',"
                    Else
                        strSQL = strSQL & "'" & Replace(Venta.Cliente.Rows(0).Item("FormaDePago").ToString(), "'", "''") & "',"
                    End If
                End If

                ' BaseImponible1a to 3a convert the three bases with the same factor.
                If Venta.Impuestos.Rows(0).Item("ImporteBase") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(Venta.Impuestos.Rows(0).Item("ImporteBase") * dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, ".") & ","
                End If

                If Venta.Impuestos.Rows(1).Item("ImporteBase") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(Venta.Impuestos.Rows(1).Item("ImporteBase") * dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, ".") & ","
                End If

                If Venta.Impuestos.Rows(2).Item("ImporteBase") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(Venta.Impuestos.Rows(2).Item("ImporteBase") * dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, ".") & ","
                End If
                ' EntregaACuentaA is rounded after conversion, while TotalA below is not rounded.
                strSQL = strSQL & Replace(Math.Round(EntregaACuentaPendiente * dblFactorCambioDeDivisaADivisa1, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")), sSeparadorDecimales, ".") & ","

                strSQL = strSQL & Replace(Venta.ImporteTotalVenta * dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, ".") & ","
                ' Status mapping from the selector: 0 is P, 1 is SP, 2 is RE for a reservation or
                ' CO otherwise, and 3 is AU.
                If RG.SelectedIndex = 0 Then
                    strSituacion = "P"
                End If
                If RG.SelectedIndex = 1 Then
                    strSituacion = "SP"
                End If
                If RG.SelectedIndex = 2 Then
                    If EsReserva Then
                        strSituacion = "RE"
                    Else
                        strSituacion = "CO"
                    End If
                End If
                If RG.SelectedIndex = 3 Then
                    strSituacion = "AU"
                End If
                strSQL = strSQL & "'" & strSituacion & "',"
                If Parametros.General.Configuracion.strSector.ToUpper = "CONF" AndAlso cbModista.Text <> "" Then
                    ' The Modista value is the number before the first dash of the combo text, so
                    ' "12-X" gives 12. Text without a dash gives Mid a length of -1, which throws.
                    strSQL = strSQL & CLng(Mid(cbModista.Text, 1, InStr(cbModista.Text, "-") - 1)) & ","
                Else
                    strSQL = strSQL & "null,"
                End If
                ' This value ends the VALUES list, so it carries the closing parenthesis.
                If Not Venta.Cliente.Rows(0).Item("AgenciaDeTransporte") Is DBNull.Value Then
                    strSQL = strSQL & "'" & Replace(Venta.Cliente.Rows(0).Item("AgenciaDeTransporte"), "'", "''") & "')"
                Else
                    strSQL = strSQL & "null)"
                End If
            Else
                ' The existing row is read before the UPDATE, so the payment steps below see
                ' dttPedido as it was before this save.
                dttPedido = VGSQL.ExecuteSQL2DT("SELECT * FROM PedidosClientes WHERE Año= " & lAñoPedido & " AND Serie='" & sSeriePedido & "' AND Numero=" & lNumeroPedido, False, True)
                ' The update sets only SuPedido, customer, seller, warehouse, tax flags, billing
                ' and customer address, delivery data, country, province, name and status, plus
                ' EntregaACuenta and Modista when they apply.
                strSQL = "UPDATE PedidosClientes SET "
                If PedidoClienteCentral = False Then
                    strSQL = strSQL & "SuPedido='EC" & intNumeroDeTienda & "',"
                Else 'Hay que comprobar si el cliente y su delegación tienen Pedidos con Numeración Propia
                    Call Helpers.DAL.Rutinas.ComprobarPosibilidadDeCatalogosDiferentes(sNombreCatalogoOriginador, sNumeroCatalogoOriginador, Nothing)
                    If Not sNombreCatalogoOriginador Is Nothing AndAlso sNombreCatalogoOriginador.ToUpper = "S" AndAlso Not sNumeroCatalogoOriginador Is Nothing Then
                        strSQL = strSQL & "SuPedido='PCC" & intNumeroDeTienda & "#" & sNumeroCatalogoOriginador & "',TipoPedidoTienda='PCC',"
                    Else
                        strSQL = strSQL & "SuPedido='PCC" & intNumeroDeTienda & "',TipoPedidoTienda='PCC',"
                    End If
                End If
                strSQL = strSQL & "CodigoDeCliente=" & Venta.Cliente.Rows(0).Item("CodigoDeCliente") & ",Vendedor=" & Venta.Vendedor.Rows(0).Item("Vendedor") & ","
                If Parametros.General.Configuracion.intAlmacenSalida > 0 Then
                    strSQL = strSQL & "CodigoDeAlmacen=" & Parametros.General.Configuracion.intAlmacenSalida & ","
                ElseIf PedidoClienteCentral = True Then
                    sAlmacenOriginador = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Valor IS NULL THEN 0 ELSE Valor END FROM EmpresaParametros WHERE Seccion='Almacen' AND Clave='AlmacenDestinoPCC'", True)
                    If sAlmacenOriginador = "" OrElse sAlmacenOriginador = "0" Then
                        lngAlmacen = intNumeroDeTienda
                    Else
                        lngAlmacen = CInt(sAlmacenOriginador)
                    End If
                    strSQL = strSQL & "CodigoDeAlmacen=" & lngAlmacen & ","
                Else
                    strSQL = strSQL & "CodigoDeAlmacen=" & intNumeroDeTienda & ","
                End If

                ' Unknown flags are written as 0 here, not as null as in the insert.
                If Venta.Cliente.Rows(0).Item("ExentoDeIva") Is DBNull.Value Then
                    strSQL = strSQL & "ClienteExentoDeIva=0,"
                Else
                    strSQL = strSQL & "ClienteExentoDeIva=" & IIf(Venta.Cliente.Rows(0).Item("ExentoDeIva"), 1, 0) & ","
                End If

                If Venta.Cliente.Rows(0).Item("VentasConIvaIncluido") Is DBNull.Value Then
                    strSQL = strSQL & "ClienteConVentasIvaIncluido=0,"
                Else
                    strSQL = strSQL & "ClienteConVentasIvaIncluido=" & IIf(Venta.Cliente.Rows(0).Item("VentasConIvaIncluido"), 1, 0) & ","
                End If
                If Venta.Cliente.Rows(0).Item("RecargoEnElIva") Is DBNull.Value Then
                    strSQL = strSQL & "ClienteConRecargoDeEquivalencia=0,"
                Else
                    strSQL = strSQL & "ClienteConRecargoDeEquivalencia=" & IIf(Venta.Cliente.Rows(0).Item("RecargoEnElIva"), 1, 0) & ","
                End If
                If Venta.Cliente.Rows(0).Item("CodigoDeCuenta") Is DBNull.Value Then
                    strSQL = strSQL & "CodigoDeCuenta=null,"
                Else
                    strSQL = strSQL & "CodigoDeCuenta='" & Replace(Venta.Cliente.Rows(0).Item("CodigoDeCuenta"), "'", "''") & "',"
                End If

                If Venta.Cliente.Rows(0).Item("CodigoPostalCobro") Is DBNull.Value Then
                    strSQL = strSQL & "CodigoPostalCobro=null,"
                Else
                    strSQL = strSQL & "CodigoPostalCobro='" & Replace(Venta.Cliente.Rows(0).Item("CodigoPostalCobro"), "'", "''") & "',"
                End If

                If Venta.Cliente.Rows(0).Item("DomicilioAgenciaCobro") Is DBNull.Value Then
                    strSQL = strSQL & "DomicilioAgenciaCobro=null,"
                Else
                    strSQL = strSQL & "DomicilioAgenciaCobro='" & Replace(Venta.Cliente.Rows(0).Item("DomicilioAgenciaCobro"), "'", "''") & "',"
                End If

                If Venta.Cliente.Rows(0).Item("PoblacionCobro") Is DBNull.Value Then
                    strSQL = strSQL & "PoblacionCobro=null,"
                Else
                    strSQL = strSQL & "PoblacionCobro='" & Replace(Venta.Cliente.Rows(0).Item("PoblacionCobro"), "'", "''") & "',"
                End If

                If Venta.Cliente.Rows(0).Item("TipoFacturacion") Is DBNull.Value Then
                    strSQL = strSQL & "TipoDeFacturacion=null,"
                Else
                    strSQL = strSQL & "TipoDeFacturacion='" & Replace(Venta.Cliente.Rows(0).Item("TipoFacturacion").ToString(), "'", "''") & "',"
                End If

                If Venta.Cliente.Rows(0).Item("Domicilio") Is DBNull.Value Then
                    strSQL = strSQL & "DomicilioCliente=null,"
                Else
                    strSQL = strSQL & "DomicilioCliente='" & Replace(Venta.Cliente.Rows(0).Item("Domicilio"), "'", "''") & "',"
                End If

                If Venta.Cliente.Rows(0).Item("Poblacion") Is DBNull.Value Then
                    strSQL = strSQL & "PoblacionCliente=null,"
                Else
                    strSQL = strSQL & "PoblacionCliente='" & Replace(Venta.Cliente.Rows(0).Item("Poblacion"), "'", "''") & "',"
                End If

                If Venta.Cliente.Rows(0).Item("CodigoPostal") Is DBNull.Value Then
                    strSQL = strSQL & "CodigoPostalCliente=null,"
                Else
                    strSQL = strSQL & "CodigoPostalCliente='" & Replace(Venta.Cliente.Rows(0).Item("CodigoPostal"), "'", "''") & "',"
                End If

                If Venta.Cliente.Rows(0).Item("Provincia") Is DBNull.Value Then
                    strSQL = strSQL & "ProvinciaCliente=null,"
                Else
                    ' ProvinciaCliente gets the province name looked up in Provincias by the
                    ' customer's code, whereas the insert stores the code itself.
                    strSQL = strSQL & "ProvinciaCliente='" & Replace(CStr(VGSQL.ExecuteSQLScalar("SELECT CASE WHEN NombreDeProvincia IS NULL THEN '' ELSE NombreDeProvincia END FROM Provincias WHERE CodigoDeProvincia='" & Replace(Venta.Cliente.Rows(0).Item("Provincia"), "'", "''") & "'", True)), "'", "''") & "',"
                End If

                If Venta.Cliente.Rows(0).Item("CIF") Is DBNull.Value Then
                    strSQL = strSQL & "CifCliente=null,"
                Else
                    strSQL = strSQL & "CifCliente='" & Replace(Venta.Cliente.Rows(0).Item("CIF"), "'", "''") & "',"
                End If

                If Venta.Cliente.Rows(0).Item("Pais") Is DBNull.Value Then
                    strSQL = strSQL & "PaisCliente=null,"
                Else
                    strSQL = strSQL & "PaisCliente='" & Replace(Venta.Cliente.Rows(0).Item("Pais"), "'", "''") & "',"
                End If

                ' EntregaACuenta changes only when a positive amount is pending; zero or less
                ' keeps the stored value.
                If EntregaACuentaPendiente > 0 Then
                    strSQL = strSQL & "EntregaACuenta=" & Replace(Math.Round(EntregaACuentaPendiente, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")), sSeparadorDecimales, ".") & ","
                End If
                strSQL = strSQL & "Observaciones=N'" & Replace(Observaciones, "'", "''") & "',FechaEntrega=CONVERT(Datetime,'" & FechaEntrega & " " & HoraEntrega & ":00',103),"
                If Venta.Cliente.Rows(0).Item("Pais") Is DBNull.Value Then
                    strSQL = strSQL & "Pais=null,"
                Else
                    strSQL = strSQL & "Pais='" & Replace(Venta.Cliente.Rows(0).Item("Pais"), "'", "''") & "',"
                End If

                If Venta.Cliente.Rows(0).Item("Provincia") Is DBNull.Value Then
                    strSQL = strSQL & "Provincia=null,"
                Else
                    strSQL = strSQL & "Provincia='" & Replace(Venta.Cliente.Rows(0).Item("Provincia"), "'", "''") & "',"
                End If

                If Venta.Cliente.Rows(0).Item("Nombre") Is DBNull.Value Then
                    strSQL = strSQL & "Nombre=null,"
                Else
                    strSQL = strSQL & "Nombre='" & Replace(Venta.Cliente.Rows(0).Item("Nombre"), "'", "''") & "',"
                End If

                If RG.SelectedIndex = 0 Then
                    strSituacion = "P"
                End If
                If RG.SelectedIndex = 1 Then
                    strSituacion = "SP"
                End If
                If RG.SelectedIndex = 2 Then
                    If EsReserva Then
                        strSituacion = "RE"
                    Else
                        strSituacion = "CO"
                    End If
                End If
                If RG.SelectedIndex = 3 Then
                    strSituacion = "AU"
                End If
                ' Situacion is the last assignment that is always present, so it has no trailing
                ' comma. Modista, when added, brings its own leading comma.
                strSQL = strSQL & "Situacion='" & strSituacion & "'"
                If Parametros.General.Configuracion.strSector.ToUpper = "CONF" AndAlso cbModista.Text <> "" Then
                    strSQL = strSQL & ",Modista=" & CLng(Mid(cbModista.Text, 1, InStr(cbModista.Text, "-") - 1))
                End If
                ' The key comes from the values parsed out of Pedido.
                strSQL = strSQL & " WHERE Numero=" & lNumeroPedido & " AND Serie='" & sSeriePedido & "' AND Año=" & lAñoPedido
            End If
            ' A single call runs whichever statement was built, insert or update.
            VGSQL.ExecuteSQL(strSQL, False, True)

            If bEsNuevoRegistro Then
                strSQL = "SELECT * FROM PedidosClientes WHERE Año= " & Year(dtmFechaHora) & " AND Serie='" & sSerie & "' AND Numero=" & lNumero
                dttPedido = VGSQL.ExecuteSQL2DT(strSQL, False, True)
            End If

            ' Becomes True only when the selector is on index 2 and the order is not a
            ' reservation, that is, when the status written is CO.
            If strSituacion = "" OrElse strSituacion <> "RE" Then
                If RG.SelectedIndex = 2 Then
                    bCambiadaSituacionOK = True
                End If
            End If

            ' The newly inserted header supplies the warehouse and key fields used by the lines,
            ' the reservations and the payment records below.
            If bEsNuevoRegistro Then
                strSQL = "SELECT * FROM PedidosClientes WHERE Numero=" & lNumero & " AND Serie='" & sSerie & "' AND Año=" & Year(dtmFechaHora)
                dttPedido = VGSQL.ExecuteSQL2DT(strSQL, False, True)

                ' The audit action is "A" for a new order and "M" for an edit, keyed by
                ' series-number/year.
                Call Helpers.DAL.Rutinas.GrabarAuditoria(CadenaTraducidaT("Generico", "Encargo", False).ToUpper, CadenaTraducidaT("Generico", "Numero", False), dttPedido.Rows(0).Item("Serie") & "-" & dttPedido.Rows(0).Item("Numero") & "/" & dttPedido.Rows(0).Item("Año"), "A")
            Else
                Call Helpers.DAL.Rutinas.GrabarAuditoria(CadenaTraducidaT("Generico", "Encargo", False).ToUpper, CadenaTraducidaT("Generico", "Numero", False), sSerie & "-" & lNumero & "/" & lAño, "M")
            End If


            '///////////////////////////////////Insertamos las lineas del pedido en las tablas correspondientes ///////////////////////////////////////
            If bEsNuevoRegistro Then
                ' Lines are written only for new orders, so an edit leaves DetallePedidosCliente
                ' untouched. NumLinea is the row index plus one.
                For iNumeroLinea As Integer = 0 To Venta.Lineas.Rows.Count - 1
                    ' With per-line warehouses, the line's own Almacen wins, then the configured
                    ' exit warehouse, then the company AlmacenSalida, then the header's
                    ' CodigoDeAlmacen.
                    If Parametros.General.Configuracion.blnAlmacenPorLinea Then
                        If Not Venta.Lineas.Rows(iNumeroLinea).Item("Almacen") Is DBNull.Value Then
                            lngAlmacen = Venta.Lineas.Rows(iNumeroLinea).Item("Almacen")
                        Else
                            If Parametros.General.Configuracion.intAlmacenSalida > 0 Then
                                lngAlmacen = Parametros.General.Configuracion.intAlmacenSalida
                            Else
                                If Not Parametros.General.Empresa.dttEmpresa.Rows(0).Item("AlmacenSalida") Is DBNull.Value Then
                                    lngAlmacen = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("AlmacenSalida")
                                Else
                                    lngAlmacen = dttPedido.Rows(0).Item("CodigoDeAlmacen")
                                End If
                            End If
                        End If
                    Else
                        lngAlmacen = dttPedido.Rows(0).Item("CodigoDeAlmacen")
                    End If
                    ' The CASE returns an empty string when Modelo is null.
                    strModelo = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Modelo IS NULL THEN '' ELSE Modelo END FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(Venta.Lineas.Rows(iNumeroLinea).Item("CodigoDeArticulo"), "'", "''") & "'", True)

                    dblStockArticulo = 0.0
                    strDescripcionArticulo = ""
                    If Not Venta.Lineas.Rows(iNumeroLinea).Item("Descripcion") Is DBNull.Value Then
                        strDescripcionArticulo = Venta.Lineas.Rows(iNumeroLinea).Item("Descripcion")
                    End If

                    'Si el artículo está marcado como descatalogado y no se permite la venta de descatalogados se avisa y se graba sin cantidad
                    strSQL = "SELECT Valor FROM EmpresaParametros WHERE Clave='PermitirDescatalogadosPedidosCentral'"
                    ' The check applies only to central orders whose article is flagged
                    ' Descatalogado while PermitirDescatalogadosPedidosCentral is not "S". strSQL
                    ' is set just before so the condition can read that parameter.
                    If PedidoClienteCentral AndAlso CBool(VGSQL.ExecuteSQLScalar("SELECT Descatalogado FROM Articulos WHERE CodigoDeArticulo='" & Replace(Venta.Lineas.Rows(iNumeroLinea).Item("CodigoDeArticulo"), "'", "''") & "'", True)) AndAlso VGSQL.ExecuteSQLScalar(strSQL, True) <> "S" Then
                        If Parametros.PedidoCliente.Configuracion.blnAvisoArticulosDescatalogados Then
                            sqlTextoAviso = CadenaTraducida("Generico", "msg_ArticuloDescatalogado", False)
                            sqlTextoAviso = String.Format(sqlTextoAviso, Venta.Lineas.Rows(iNumeroLinea).Item("CodigoDeArticulo"))
                            ' Answering No rolls back everything written so far and returns False.
                            ' Answering Yes, or having the warning off, keeps the line with
                            ' quantity 0 and the description DESCATALOGADO.
                            If DevExpress.XtraEditors.XtraMessageBox.Show(sqlTextoAviso, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
                                If blnSQLCompac Then
                                    TransactionCobrarCOMPACT.Rollback()
                                Else
                                    TransactionCobrarSQL.Rollback()
                                End If

                                Cursor = Cursors.Default

                                Return False
                            End If
                        End If
                        dblStockArticulo = 0.0
                        strDescripcionArticulo = "DESCATALOGADO"
                    Else
                        ' dblStockArticulo holds the line quantity here, taken from
                        ' CantidadFacturada.
                        dblStockArticulo = Venta.Lineas.Rows(iNumeroLinea).Item("CantidadFacturada")
                    End If

                    'Problema de redondeo con el descuento y el Precio. Debe hacer el prorrateo basado en el PVP inicial y no sobre el ImporteSinDescuentoSinIVA
                    If Venta.Lineas.Rows(iNumeroLinea).Item("PorDescuento") Is DBNull.Value Then
                        ' A missing discount is set to 0 in the sale's own line row, so later
                        ' reads of PorDescuento in this loop never see DBNull.
                        Venta.Lineas.Rows(iNumeroLinea).Item("PorDescuento") = 0
                    End If
                    dblPrecioSinIVA = Venta.RedondearDecimalesImporte(Venta.Lineas.Rows(iNumeroLinea).Item("Importe"), -1) 'Precio Calculado desde el coste
                    If Venta.Lineas.Rows(iNumeroLinea).Item("PrecioVenta") Is DBNull.Value Then
                        dblPrecioSinDto = 0.0
                    Else
                        dblPrecioSinDto = Venta.Lineas.Rows(iNumeroLinea).Item("PrecioVenta") 'PVP Blanco sin IVA
                    End If
                    ' When the tariff includes taxes but the customer is exempt or does not buy
                    ' VAT-inclusive, VAT is taken out of both prices. A price of 121 at 21 percent
                    ' becomes 100.
                    If (Venta.Cliente.Rows(0).Item("ExentoDeIva") OrElse Not Venta.Cliente.Rows(0).Item("VentasConIvaIncluido")) AndAlso (Not (Venta.Cabecera Is Nothing) AndAlso Venta.Cabecera.Rows(0).Item("TarifaImpuestosIncluidos")) Then
                        dblPrecioSinDto = Venta.RedondearDecimalesImporte(dblPrecioSinDto * 100 / (100 + Venta.Lineas.Rows(iNumeroLinea).Item("PorImpuestos")), Parametros.General.Empresa.intDecimalesPrecio)
                        dblPrecioSinIVA = Venta.RedondearDecimalesImporte((Venta.Lineas.Rows(iNumeroLinea).Item("Importe") * 100 / (100 + Venta.Lineas.Rows(iNumeroLinea).Item("PorImpuestos"))), Parametros.General.Empresa.intDecimalesImporte)
                    End If
                    ' The amount is quantity times (100 minus discount) percent times the raw
                    ' PrecioVenta, with VAT removed for exempt customers. Two units at 50 with a
                    ' 10 percent discount give 90; for an exempt customer at 21 percent they give
                    ' about 74.38.
                    dblImporte1 = dblStockArticulo
                    dblImporte1 = dblImporte1 * ((100 - Venta.Lineas.Rows(iNumeroLinea).Item("PorDescuento")) / 100)
                    dblImporte1 = dblImporte1 * Venta.Lineas.Rows(iNumeroLinea).Item("PrecioVenta")
                    If Venta.Cliente.Rows(0).Item("ExentoDeIva") Then
                        dblImporte1 = dblImporte1 * 100 / (100 + Venta.Lineas.Rows(iNumeroLinea).Item("PorImpuestos"))
                    Else
                        dblImporte1 = dblImporte1
                    End If

                    strComentarioLinea = ""

                    'Si el artículo a insertar tiene comentario, se graba en la columna Comentario
                    If Not Venta.Lineas.Rows(iNumeroLinea).Item("Observaciones") Is DBNull.Value AndAlso Venta.Lineas.Rows(iNumeroLinea).Item("Observaciones") <> "" Then
                        ' Observaciones comes first. Additional information is appended after " /
                        ' " when present, or used alone when there are no observations.
                        strComentarioLinea = Venta.Lineas.Rows(iNumeroLinea).Item("Observaciones")
                        If Not (Venta.Lineas.Rows(iNumeroLinea).Item("InformacionAdicional") Is DBNull.Value) AndAlso (Venta.Lineas.Rows(iNumeroLinea).Item("InformacionAdicional") <> "") Then
                            strComentarioLinea = strComentarioLinea & " / " & ObtenerInformacionAdicional(Venta.Lineas.Rows(iNumeroLinea).Item("InformacionAdicional"))
                        End If
                    Else
                        If Not (Venta.Lineas.Rows(iNumeroLinea).Item("InformacionAdicional") Is DBNull.Value) AndAlso (Venta.Lineas.Rows(iNumeroLinea).Item("InformacionAdicional") <> "") Then
                            strComentarioLinea = ObtenerInformacionAdicional(Venta.Lineas.Rows(iNumeroLinea).Item("InformacionAdicional"))
                        End If
                    End If

                    strSQL = "INSERT INTO DetallePedidosCliente (Año,Serie,Numero,Almacen,NumLinea,CodigoDeArticulo,"
                    strSQL = strSQL & " Modelo,Comentario,Descripcion,Cantidad,CantidadPteServir,CantidadReservada, PorDescuento,PrecioVenta,TipoDeIva,PorIva,"
                    strSQL = strSQL & " PorRecargoDeEquivalencia, Precio1, Importe,Importe1,ImportePte,ImportePte1,ComentarioImpreso)"
                    strSQL = strSQL & " VALUES( "
                    strSQL = strSQL & Year(dtmFechaHora) & ",'" & sSerie & "'," & lNumero & ","
                    strSQL = strSQL & lngAlmacen & ","
                    strSQL = strSQL & iNumeroLinea + 1 & ",'"
                    strSQL = strSQL & Replace(Venta.Lineas.Rows(iNumeroLinea).Item("CodigoDeArticulo"), "'", "''") & "','" & Replace(strModelo, "'", "''") & "',"
                    If strComentarioLinea = "" Then
                        strSQL = strSQL & "null,"
                    Else
                        strSQL = strSQL & "N'" & Replace(strComentarioLinea, "'", "''") & "',"
                    End If
                    strSQL = strSQL & "N'" & Replace(strDescripcionArticulo, "'", "''") & "',"
                    ' Cantidad and CantidadPteServir both start at the full quantity.
                    ' CantidadReservada equals it only for reservations and is 0 otherwise.
                    strSQL = strSQL & Replace(dblStockArticulo, sSeparadorDecimales, ".") & ","
                    strSQL = strSQL & Replace(dblStockArticulo, sSeparadorDecimales, ".") & ","
                    If EsReserva Then
                        strSQL = strSQL & Replace(dblStockArticulo, sSeparadorDecimales, ".") & ","
                    Else
                        strSQL = strSQL & "0,"
                    End If
                    If Venta.Lineas.Rows(iNumeroLinea).Item("PorDescuento") Is DBNull.Value Then
                        strSQL = strSQL & "null,"
                    Else
                        strSQL = strSQL & Replace(Venta.Lineas.Rows(iNumeroLinea).Item("PorDescuento"), sSeparadorDecimales, ".") & ","
                    End If
                    strSQL = strSQL & Replace(dblPrecioSinDto, sSeparadorDecimales, ".") & ","
                    strSQL = strSQL & "'" & Replace(Venta.Lineas.Rows(iNumeroLinea).Item("ArticulosTipoImpuesto").ToString(), "'", "''") & "',"
                    If Venta.Lineas.Rows(iNumeroLinea).Item("PorImpuestos") Is DBNull.Value Then
                        strSQL = strSQL & "null,"
                    Else
                        strSQL = strSQL & Replace(Venta.Lineas.Rows(iNumeroLinea).Item("PorImpuestos"), sSeparadorDecimales, ".") & ","
                    End If
                    If Venta.Lineas.Rows(iNumeroLinea).Item("PorRecargoImpuestos") Is DBNull.Value Then
                        strSQL = strSQL & "null,"
                    Else
                        strSQL = strSQL & Replace(Venta.Lineas.Rows(iNumeroLinea).Item("PorRecargoImpuestos"), sSeparadorDecimales, ".") & ","
                    End If
                    ' Precio1 converts the raw PrecioVenta to Divisa1 and rounds it to the company
                    ' DecimalesPrecio.
                    strSQL = strSQL & Replace(Math.Round(Venta.Lineas.Rows(iNumeroLinea).Item("PrecioVenta") * dblFactorCambioDeDivisaADivisa1, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesPrecio")), sSeparadorDecimales, ".") & ","
                    strSQL = strSQL & Replace(dblPrecioSinIVA, sSeparadorDecimales, ".") & ","
                    strSQL = strSQL & Replace(dblPrecioSinIVA * dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, ".") & ","
                    strSQL = strSQL & Replace(dblImporte1, sSeparadorDecimales, ".") & ","
                    strSQL = strSQL & Replace(dblImporte1 * dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, ".") & ","
                    ' ComentarioImpreso is 1 exactly when a comment was stored.
                    If strComentarioLinea = "" Then
                        strSQL = strSQL & "0)"
                    Else
                        strSQL = strSQL & "1)"
                    End If

                    ' The identity of the detail row is used only to read the row back for the
                    ' reservation stock movement.
                    If blnSQLCompac = False Then
                        strSQL = strSQL & " ;SELECT scope_identity();"
                        lContador = VGSQL.ExecuteSQLScalar(strSQL, True)
                    Else
                        VGSQL.ExecuteSQL(strSQL, False, True)
                        strSQL = "SELECT @@IDENTITY"
                        lContador = VGSQL.ExecuteSQLScalar(strSQL, True)
                    End If

                    'Reservamos artículos en stock.
                    If EsReserva AndAlso Parametros.General.Configuracion.blnActualizarStockEnReserva Then
                        ' The stock movement receives the header table and the detail row just
                        ' written, both inside the open transaction.
                        dttArticulos = VGSQL.ExecuteSQL2DT("SELECT * FROM DetallePedidosCliente WHERE Contador=" & lContador, False, True)
                        CynoRex.TPV.Net.Helpers.DAL.Rutinas.GenerarMovimientoAlmacenReserva(dttPedido, dttArticulos.Rows(0), False)
                    End If
                Next
            End If

            ' Payments that add up to zero, such as 10 and -10, keep their journal rows but create
            ' no movements or receipts.
            If dblImporteTotalFormasDePago <> 0 Then
                'Creamos el anticipo de cliente
                If PedidoClienteCentral = False Then
                    ' The concept text ends in series-number/two-digit year and is labelled as an
                    ' encargo for store orders or a pedido for central ones. iFPCaptura records
                    ' the matching document type.
                    sFPCaptura = Parametros.Conceptos.Configuracion.strDescripcionAnticipo & " " & CadenaTraducida("Generico", "Encargo", False) & " " & dttPedido.Rows(0).Item("Serie") & "-" & dttPedido.Rows(0).Item("Numero") & "/" & Mid(dttPedido.Rows(0).Item("Año").ToString, 3)
                    iFPCaptura = TipoDocumento.TPVEncargo
                Else
                    sFPCaptura = Parametros.Conceptos.Configuracion.strDescripcionAnticipo & " " & CadenaTraducida("Generico", "Pedido", False) & " " & dttPedido.Rows(0).Item("Serie") & "-" & dttPedido.Rows(0).Item("Numero") & "/" & Mid(dttPedido.Rows(0).Item("Año").ToString, 3)
                    iFPCaptura = TipoDocumento.TPVPCC
                End If

                ' Each journal row gets one customer movement, read back by the identity stored in
                ' colPosicionesDiario.
                For iCont = 0 To colPosicionesDiario.Count - 1
                    dttMovimientosCliente = VGSQL.ExecuteSQL2DT("SELECT * FROM DiarioCaja WHERE Posicion=" & colPosicionesDiario(iCont), False, True)

                    ' The lookup by Posicion returns a single journal row, so the index stays 0.
                    iIndiceFormaPago = 0

                    'CheckoutOnline, gestión documental
                    If blnUtilizarWS AndAlso dttTienda.Rows(0).Item("OnlineClienteTesoreria") Then
                        ' In online mode the movement goes through InsertarMovimientoClienteWS,
                        ' and a False result rolls back and returns False. sJusti is passed along,
                        ' then stored in DiarioCaja and colJustificantes as it stands after the
                        ' call.
                        If Not Helpers.DAL.Rutinas.InsertarMovimientoClienteWS(CLng(dttPedido.Rows(0).Item("CodigoDeCliente")), "", CStr(dttPedido.Rows(0).Item("FechaDocumento")), Parametros.Conceptos.Configuracion.strCodigoAnticipo, sFPCaptura, CStr(dttPedido.Rows(0).Item("Serie")), CLng(dttPedido.Rows(0).Item("Numero")), CDbl(dttMovimientosCliente.Rows(iIndiceFormaPago).Item("Importe")), "H", "", CStr(iFPCaptura), intNumeroDeTienda, sJusti) Then
                            If blnSQLCompac Then
                                TransactionCobrarCOMPACT.Rollback()
                            Else
                                TransactionCobrarSQL.Rollback()
                            End If

                            Return False
                        End If
                    Else
                        'Grabamos el parte proporcional en MovimientosCliente (e.g. Ingreso entrega a cuenta cliente)
                        strSQL = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                        ' The movement is a credit ("H") for the journal amount, dated with the
                        ' header's FechaDocumento and flagged with GeneradoPorTpvNet set to 1.
                        strSQL = strSQL & " DescripcionConcepto,GeneradoPorTpvNet, NumeroDeTienda)"
                        strSQL = strSQL & " VALUES ({0},CONVERT(Datetime,'{1}',103),'{2}',{3},{4},{5},'{6}','{7}','{8}',1,{9})"

                        ' Placeholders are filled by position, and texts placed between quotes
                        ' have their apostrophes doubled.
                        strSQL = String.Format(strSQL, dttPedido.Rows(0).Item("CodigoDeCliente"), dttPedido.Rows(0).Item("FechaDocumento"), Replace(dttPedido.Rows(0).Item("Serie").ToString(), "'", "''"), dttPedido.Rows(0).Item("Numero"), Replace(dttMovimientosCliente.Rows(iIndiceFormaPago).Item("Importe"), sSeparadorDecimales, "."), iFPCaptura, "H", Replace(Parametros.Conceptos.Configuracion.strCodigoAnticipo, "'", "''"), Replace(sFPCaptura, "'", "''"), intNumeroDeTienda)

                        If blnSQLCompac = False Then
                            strSQL = strSQL & " ;SELECT scope_identity();"
                            lContador = VGSQL.ExecuteSQLScalar(strSQL, True)
                        Else
                            VGSQL.ExecuteSQL(strSQL, False, True)
                            strSQL = "SELECT @@IDENTITY"
                            lContador = VGSQL.ExecuteSQLScalar(strSQL, True)
                        End If

                        If Parametros.General.Configuracion.blnMostrarMensajesError Then
                            MsgBox("Grabando movimiento cliente")
                        End If

                        'CheckoutOnline, gestión documental. (Checkout), tenemos que controlar que estamos en monitor, mostramos la serie C-99999.
                        sJusti = IIf(Helpers.DAL.Rutinas.SoyCentral(), "C", intNumeroDeTienda) & "-" & lContador

                        'Generamos el Identificador del Movimiento de Cliente (IdMovimientoCliente)
                        strSQL = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                        ' sJusti is "C" when SoyCentral returns True, otherwise the store number,
                        ' then a dash and the movement identity, so store 7 with identity 123
                        ' gives 7-123. Justificante is "MC", then the series padded with zeros to
                        ' three characters, then two year digits, then the part after the dash
                        ' padded to eight. InStr gives 2 and Substring(2) gives "123", so series A
                        ' yields MCA00, the year digits, then 00000123.
                        strSQL = String.Format(strSQL, sJusti, "MC" & Strings.Left(dttPedido.Rows(0).Item("Serie") & "000", 3) & Strings.Right(Year(CDate(dttPedido.Rows(0).Item("FechaDocumento"))), 2) & Strings.Right("00000000" & sJusti.Substring(InStr(sJusti, "-")), 8), lContador)
                        VGSQL.ExecuteSQL(strSQL, False, True)
                    End If

                    'Actualizamos el Identificador del Movimiento de Cliente (IdMovimientoCliente) en DiarioCaja
                    VGSQL.ExecuteSQL("UPDATE DiarioCaja SET IdMovimientoCliente='" & sJusti & "' WHERE Posicion=" & colPosicionesDiario(iCont), False, True)
                    ' colJustificantes must get exactly one entry per journal row, in order,
                    ' because the receipts loop takes them by position.
                    colJustificantes.Add(sJusti)
                Next

                'Generamos los recibos en tesorería
                For iCont = 0 To GridView.DataRowCount - 1
                    ' This loop must skip exactly the same zero rows as the journal loop;
                    ' otherwise iIndiceJustificante would pair a receipt with another payment's
                    ' justificante.
                    strCodigoCliente = GridView.GetRowCellValue(iCont, GridView.Columns("FormaDePago"))
                    dblImporte1 = Math.Round(GridView.GetRowCellValue(iCont, GridView.Columns("ImporteDivisaOrigen")), Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))
                    If dblImporte1 <> 0 Then
                        sJusti = CStr(colJustificantes(iIndiceJustificante))
                        iIndiceJustificante += 1
                        'CheckoutOnline, gestión documental
                        If blnUtilizarWS AndAlso dttTienda.Rows(0).Item("OnlineClienteTesoreria") Then
                            ' Online receipts are sent with negative amounts through
                            ' InsertarReciboWS. Success moves on to the next row; failure rolls
                            ' back and returns False.
                            If Helpers.DAL.Rutinas.InsertarReciboWS(CStr(Aplicacion.ObtenerFecha(False)), CLng(dttPedido.Rows(0).Item("Numero")), CStr(dttPedido.Rows(0).Item("FechaDocumento")), CStr(dtmFechaHora), -1 * dblImporte1, CInt(dttPedido.Rows(0).Item("CodigoDeCliente")), strCodigoCliente, False, 1, False, CInt(Venta.Vendedor.Rows(0).Item("Vendedor")), "AN", CStr(dttPedido.Rows(0).Item("Divisa")), -1 * dblImporte1, CStr(dttPedido.Rows(0).Item("Divisa1")), -1 * dblImporte1 * dblFactorCambioDeDivisaADivisa1, CStr(dttPedido.Rows(0).Item("Serie")), "MC" & Strings.Left(dttPedido.Rows(0).Item("Serie") & "000", 3) & Strings.Right(Year(CDate(dttPedido.Rows(0).Item("FechaDocumento"))), 2) & Strings.Right("00000000" & sJusti.Substring(InStr(sJusti, "-")), 8), CInt(dttPedido.Rows(0).Item("Tienda")), CStr(iFPCaptura), Year(CDate(dttPedido.Rows(0).Item("FechaDocumento"))), CStr(dttPedido.Rows(0).Item("Serie")), CLng(dttPedido.Rows(0).Item("Numero")), True) Then
                                Continue For
                            Else
                                If blnSQLCompac Then
                                    TransactionCobrarCOMPACT.Rollback()
                                Else
                                    TransactionCobrarSQL.Rollback()
                                End If

                                Return False
                            End If
                        Else
                            ' Receipts are stored as negative 'AN' entries with EsACuenta 1.
                            ' Placeholder {2} is reused for NumeroDocumentoOrigen, and {3} fills
                            ' both FechaDocumento and FechaVencimiento.
                            strSQL = "INSERT INTO Recibos (NumeroRecibo,FechaExpedicion,NumeroDocumento,FechaDocumento,FechaVencimiento,Importe,CodigoDeCliente,FormaDePago,"
                            strSQL = strSQL & " Contabilizado,TipoDocumento,Situacion,Divisa1,Divisa2,Importe1,Importe2,Serie,NumeroDeTienda,Justificante,AñoDocumentoOrigen,"
                            strSQL = strSQL & " NumeroDocumentoOrigen,SerieDocumentoOrigen,Vendedor,EsACuenta)"
                            strSQL = strSQL & " VALUES ({0},CONVERT(Datetime,'{1}',103),{2},CONVERT(Datetime,'{3}',103),CONVERT(Datetime,'{3}',103),{4},{5},'{6}',0,{7},'AN','{8}','{9}',{10},{11},'{12}',{13},'{14}',{15},{2},'{16}',{17},1)"

                            ' A payment of 20 with factor 1.1 gives Importe and Importe1 of -20
                            ' and Importe2 of -22, rounded to DecimalesImporte. Each receipt asks
                            ' NuevoNumeroRecibo for its own number.
                            strSQL = String.Format(strSQL, CynoRex.TPV.Net.Helpers.DAL.Rutinas.NuevoNumeroRecibo(), Aplicacion.ObtenerFecha(False), dttPedido.Rows(0).Item("Numero"), dttPedido.Rows(0).Item("FechaDocumento"), Replace((-1 * dblImporte1), sSeparadorDecimales, "."), dttPedido.Rows(0).Item("CodigoDeCliente"), Replace(strCodigoCliente, "'", "''"), iFPCaptura, dttPedido.Rows(0).Item("Divisa"), dttPedido.Rows(0).Item("Divisa1"), Replace((dblImporte1 * -1), sSeparadorDecimales, "."), Replace(Math.Round(-1 * (dblImporte1 * dblFactorCambioDeDivisaADivisa1), Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")), sSeparadorDecimales, "."), dttPedido.Rows(0).Item("Serie"), dttPedido.Rows(0).Item("Tienda"), "MC" & Strings.Left(dttPedido.Rows(0).Item("Serie") & "000", 3) & Strings.Right(Year(CDate(dttPedido.Rows(0).Item("FechaDocumento"))), 2) & Strings.Right("00000000" & sJusti.Substring(InStr(sJusti, "-")), 8), Year(CDate(dttPedido.Rows(0).Item("FechaDocumento"))), dttPedido.Rows(0).Item("Serie"), Venta.Vendedor.Rows(0).Item("Vendedor"))
                            VGSQL.ExecuteSQL(strSQL, False, True)
                        End If
                    End If
                Next iCont
            End If

            If blnSQLCompac Then
                ' The commit runs only after every journal, header, line, movement and receipt
                ' write has succeeded.
                TransactionCobrarCOMPACT.Commit()
            Else
                TransactionCobrarSQL.Commit()
            End If

            Return True
        Catch ex As Exception
            ' Any failure inside the transaction is reported as critical, every write since
            ' BeginTransaction is rolled back, and False is returned.
            If Parametros.General.Configuracion.blnMostrarMensajesError Then
                MsgBox("Error generando pedido:" & ex.Message)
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

#End Region

End Class
