' Turns the current sale and its payment grid into a customer order inside one database
' transaction. It resolves the series from the series button, then splits the change shown in
' lbICambio across the grid's payment rows. Next it writes one DiarioCaja cash row per nonzero
' payment and collects their identities. It then fills a PedidosClientes header row and
' DetallePedidosCliente line rows from Venta, Parametros and form controls, and hands header,
' lines, order number and cash rows to InsertarPedidosClienteWS. On success it sets sPedidoFinal,
' writes an audit entry and commits; each path that returns False first rolls back.
#Region "Imports"
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraBars
Imports DevExpress.LookAndFeel.Helpers
Imports DevExpress.XtraEditors
Imports CynoRex.TPV.Net.DAL
Imports CynoRex.TPV.Net.Forms
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports DevExpress.XtraEditors.Mask
Imports DevExpress.XtraGrid
Imports System.Xml.Serialization
Imports System.Drawing.Printing
Imports DevExpress.XtraPrinting
Imports CynoRex.TPV.Net.Printing
#End Region

Partial Public Class frmPedidoDeClienteEditarCab
    Inherits DevExpress.XtraEditors.XtraForm
#Region "Declaraciones"

#End Region
#Region "Propiedades"

#End Region
#Region "Metodos"
    ''' <summary>
    ''' Returns True only after the transaction commits. The form fields it sets (sSerie, lAño,
    ''' lNumero, lngPosicionCinta, bAbrirCajon, sPedidoFinal and whichever transaction field matches
    ''' blnSQLCompac) remain for the caller to use.
    ''' </summary>
    Private Function ProcesaPCCOnline() As Boolean
        Dim dblImporteEntregado As Double
        Dim dblImporteAdevolver As Double
        ' Holds each payment row's amount rounded to the company's DecimalesImporte; a row whose
        ' rounded amount is 0 gets no cash entry.
        Dim dblImporteDespreciable As Double
        Dim dblEntregadoADevolver As Double
        Dim drwDiario As System.Data.DataRow
        Dim datHoraActualCobro As DateTime
        Dim MsgString As String
        ' Despite its name, this table holds the single PedidosClientes header row; dtImpuestos
        ' holds the DetallePedidosCliente lines and drwDiario is reused for both kinds of row.
        Dim dtCombinacionesImpuestos As System.Data.DataTable
        Dim dtImpuestos As System.Data.DataTable
        Dim dtDiarioCaja As System.Data.DataTable
        Dim dtPrecios As System.Data.DataTable
        Dim strSQL As String
        Dim i As Integer
        Dim intContadorForma As Integer
        Dim intPosicion As Integer
        Dim lngFila As Long
        Dim strFormaElegida As String
        Dim strFormaDePagoElegida As String

        strFormaDePagoElegida = ""

        Dim strSuPedido As String
        Dim strTipoPedido As String
        Dim sPosicion As String = ""


        strSuPedido = ""
        strTipoPedido = ""


        Cursor = Helpers.DAL.Rutinas.CargarCursorWS(False)


        ' One timestamp drives the cash rows' Fecha, the header's Año and FechaDocumento, and
        ' lAño, so they all agree.
        datHoraActualCobro = Aplicacion.ObtenerFecha(True)
        ' Every DiarioCaja row inserted below is stamped with this same PosicionCinta value.
        lngPosicionCinta = Helpers.DAL.Rutinas.NuevaPosicionCinta


        '' Obtenemos la serie
        'Series de impresión
        dtPrecios = VGSQL.ExecuteSQL2DT("SELECT * FROM SeriesDocumentos WHERE Notas=N'" & Replace(BtSerie.Text, "'", "''") & "'", False, True)
        ' The series button text is matched first against Notas and then against the Serie code
        ' itself. Row 0 of whichever query returned rows supplies sSerie, so the text must match
        ' one of the two columns.
        If dtPrecios Is Nothing OrElse dtPrecios.Rows.Count = 0 Then
            dtPrecios = VGSQL.ExecuteSQL2DT("SELECT * FROM SeriesDocumentos WHERE Serie=N'" & Replace(BtSerie.Text, "'", "''") & "'", False, True)
        End If
        sSerie = dtPrecios.Rows(0).Item("Serie")

        lAño = Year(datHoraActualCobro)

        ' Posicion=-1 is used as a schema-only query that yields an empty DiarioCaja table. It
        ' stays empty unless at least one cash row is inserted, in which case it is replaced by
        ' the inserted rows.
        dtDiarioCaja = VGSQL.ExecuteSQL2DT("SELECT * FROM DiarioCaja WHERE Posicion=-1", False, True)


        'Sacamos importe entregado a restar del importe a entregar al final por cada forma de pago
        'Hay que sacar el importe en la tarifa del cliente porque los importes en la tabala de entregas parciales es
        'en la tarifa del cliente
        intPosicion = GridView.DataRowCount - 1

        dblImporteEntregado = 0

        Dim blnHayCambio As Boolean

        ' First pass: dblEntregadoADevolver becomes the part of the change that the first
        ' habitual-method row cannot absorb. With change 30 and a habitual row of 50 it is 0; with
        ' a habitual row of 20 it is 10. With no habitual row it stays equal to the whole change.
        blnHayCambio = False
        'Determinamos si hay cambio y a devolver

        If CDbl(lbICambio.Text) > 0 Then
            blnHayCambio = True
            dblEntregadoADevolver = CDbl(lbICambio.Text)
            For i = 0 To GridView.DataRowCount - 1
                ' Each row is rounded to DecimalesImporte before comparison, so the split works on
                ' the same rounded amounts that are later written to DiarioCaja.
                dblImporteAdevolver = Math.Round(GridView.GetRowCellValue(i, GridView.Columns("ImporteDivisaOrigen")), Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))

                If GridView.GetRowCellValue(i, GridView.Columns("FormaDePago")) = Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual Then
                    If (dblImporteAdevolver >= CDbl(lbICambio.Text)) Then
                        dblEntregadoADevolver = 0
                        Exit For
                    Else
                        dblEntregadoADevolver = Math.Round(CDbl(lbICambio.Text) - dblImporteAdevolver, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))
                        Exit For
                    End If
                End If
            Next
        End If


        ' Second pass applies the change split. The habitual row gets its amount minus the change,
        ' or 0 when it cannot cover it. The leftover comes off the other rows in grid order until
        ' it reaches 0. Example: change 30, habitual 20, card 50 gives habitual 0 and card 40. If
        ' no row uses the habitual method, the whole change comes off the other rows.
        If blnHayCambio Then
            For i = 0 To GridView.DataRowCount - 1
                dblImporteAdevolver = Math.Round(GridView.GetRowCellValue(i, GridView.Columns("ImporteDivisaOrigen")), Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))

                If GridView.GetRowCellValue(i, GridView.Columns("FormaDePago")) = Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual Then
                    If dblImporteAdevolver >= CDbl(lbICambio.Text) Then
                        ActualizaImportesOrigen(i, dblImporteAdevolver - CDbl(lbICambio.Text))
                    Else
                        ActualizaImportesOrigen(i, 0)
                    End If
                Else
                    If dblEntregadoADevolver > 0 Then
                        If (dblImporteAdevolver >= dblEntregadoADevolver) Then
                            ActualizaImportesOrigen(i, dblImporteAdevolver - dblEntregadoADevolver)
                            dblEntregadoADevolver = 0
                        Else
                            ActualizaImportesOrigen(i, 0)
                            dblEntregadoADevolver = dblEntregadoADevolver - dblImporteAdevolver
                        End If
                    End If
                End If
            Next
        End If

        ' Each exit path (series missing, discontinued article refused, insert failure, exception)
        ' rolls back whichever of the two transaction fields blnSQLCompac selects. A commit
        ' happens only at the end.
        Try
            If blnSQLCompac Then
                TransactionCobrarCOMPACT = VGSQL.VGCnn.BeginTransaction
            Else
                TransactionCobrarSQL = VGSQL.VGCnn.BeginTransaction
            End If

            ' A result of 0 is treated as "series not found". The user is told, the transaction is
            ' rolled back and nothing has been written yet.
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
            ' bAbrirCajon is reset here and set only when a nonzero payment is written. An order
            ' whose payments all round to 0 leaves it False.
            bAbrirCajon = False

            'METEMOS ENTREGAS
            For i = 0 To GridView.DataRowCount - 1
                strFormaElegida = GridView.GetRowCellValue(i, GridView.Columns("FormaDePago"))

                dblImporteDespreciable = Math.Round(GridView.GetRowCellValue(i, GridView.Columns("ImporteDivisaOrigen")), Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))

                dblImporteEntregado = dblImporteEntregado + dblImporteDespreciable
                If dblImporteDespreciable <> 0 Then


                    strSQL = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, FormaDePago, CobroOPago, Importe, Situacion, Vendedor,ConceptoId, Cliente,Divisa,"
                    strSQL = strSQL & "CodigoDeCliente,Serie,Concepto,Impreso,Cancelado,PosicionCinta,FormatoDocumento)"
                    ' Style 103 in CONVERT is SQL Server's dd/mm/yyyy format for the date literal.
                    strSQL = strSQL & " VALUES (" & intNumeroDeTienda & "," & intNumeroDeCaja & ",CONVERT(Datetime,'" & datHoraActualCobro & "',103)," & lNumero & ","
                    ' The amount is written as a literal with the local decimal separator swapped
                    ' for ".", so 12,50 becomes 12.50 in the SQL text. 'C' and 'P' are fixed
                    ' CobroOPago and Situacion codes.
                    strSQL = strSQL & "N'" & Replace(strFormaElegida, "'", "''") & "'" & ",'C'," & Replace(dblImporteDespreciable, sSeparadorDecimales, ".") & ",'P',"
                    strSQL = strSQL & Venta.Vendedor.Rows(0).Item("Vendedor") & ",'AC'," & Venta.Cliente.Rows(0).Item("CodigoDeCliente") & ",N'" & Aplicacion.strDivisa & "',"
                    strSQL = strSQL & Venta.Cliente.Rows(0).Item("CodigoDeCliente") & ","
                    ' Concepto is the translated "PedidoN" pattern filled with serie-number/yy,
                    ' where Mid(…,3) keeps the last two digits of the four-digit year. For
                    ' example, serie A, number 15 gives "A-15/" plus those two digits.
                    strSQL = strSQL & "N'" & sSerie & "',N'" & String.Format(CadenaTraducida("Generico", "PedidoN", False), sSerie & "-" & lNumero & "/" & Mid(lAño.ToString, 3)) & "',"
                    strSQL = strSQL & "1,0," & lngPosicionCinta & ",N'" & Parametros.Impresion.Cobros.strFormatoDocumento & "')"


                    ' SQL Server can return the new identity in the same batch through
                    ' scope_identity(). The compact engine path runs the insert first and then
                    ' asks for @@IDENTITY in a separate call.
                    If blnSQLCompac = False Then
                        strSQL = strSQL & " ;SELECT scope_identity();"
                        lngFila = VGSQL.ExecuteSQLScalar(strSQL, True)
                    Else
                        VGSQL.ExecuteSQL(strSQL, False, True)
                        strSQL = "SELECT @@IDENTITY"
                        lngFila = VGSQL.ExecuteSQLScalar(strSQL, True)
                    End If
                    ' intContadorForma counts only the nonzero payments. The header uses
                    ' strFormaDePagoElegida as its payment method only when exactly one was
                    ' written.
                    intContadorForma = intContadorForma + 1

                    strFormaDePagoElegida = strFormaElegida
                    ' Builds an OR filter over the new identities, such as "Posicion=7 OR
                    ' Posicion=8", so that the rows can be reread together.
                    sPosicion = sPosicion & IIf(sPosicion.Length > 0, " OR Posicion=" & lngFila, "Posicion=" & lngFila)
                    bAbrirCajon = True
                End If
            Next

            If sPosicion.Length > 0 Then
                ' Replaces the empty template with the actual inserted cash rows, ordered by
                ' Posicion, for InsertarPedidosClienteWS.
                dtDiarioCaja = VGSQL.ExecuteSQL2DT("SELECT * FROM DiarioCaja WHERE " & sPosicion & " ORDER BY Posicion", False, True)
            End If

            'Cabecera

            dtCombinacionesImpuestos = VGSQL.ExecuteSQL2DT("SELECT * FROM PedidosClientes WHERE Posicion=-1", False, True)

            ' Starts the order header from an empty PedidosClientes schema, obtained with the same
            ' Posicion=-1 pattern used for DiarioCaja.
            drwDiario = dtCombinacionesImpuestos.NewRow

            drwDiario("Año") = Year(datHoraActualCobro)
            drwDiario("Numero") = lNumero
            drwDiario("Serie") = sSerie
            ' With store 3, SuPedido is "PCC3". If the catalogue check leaves strTipoPedido as "S"
            ' and strSuPedido not Nothing, "#" and strSuPedido are appended, giving "PCC3#" plus
            ' that value.
            drwDiario("SuPedido") = "PCC" & intNumeroDeTienda
            drwDiario("TipoPedidoTienda") = "PCC"

            Helpers.DAL.Rutinas.ComprobarPosibilidadDeCatalogosDiferentes(strTipoPedido, strSuPedido, Nothing)
            If Not strTipoPedido Is Nothing AndAlso strTipoPedido.ToUpper = "S" Then
                If Not strSuPedido Is Nothing Then _
                    drwDiario("SuPedido") += "#" & strSuPedido
            End If

            drwDiario("CodigoDeCliente") = Venta.Cliente.Rows(0).Item("CodigoDeCliente")
            drwDiario("Vendedor") = Venta.Vendedor.Rows(0).Item("Vendedor")

            ' The header warehouse is the configured exit warehouse when it is positive; otherwise
            ' it is the store number.
            If Parametros.General.Configuracion.intAlmacenSalida > 0 Then
                drwDiario("CodigoDeAlmacen") = Parametros.General.Configuracion.intAlmacenSalida
            Else
                drwDiario("CodigoDeAlmacen") = intNumeroDeTienda
            End If
            drwDiario("ClienteExentoDeIva") = Venta.Cliente.Rows(0).Item("ExentoDeIva")
            drwDiario("ClienteConVentasIvaIncluido") = Venta.Cliente.Rows(0).Item("VentasConIvaIncluido")
            drwDiario("ClienteConRecargoDeEquivalencia") = Venta.Cliente.Rows(0).Item("RecargoEnElIva")


            ' When the client has UsarIBAN set, the IBAN fills CodigoDeCuenta; otherwise the plain
            ' account code does. A null source leaves CodigoDeCuenta unset.
            If Not (Venta.Cliente.Rows(0).Item("UsarIBAN") Is DBNull.Value) AndAlso Venta.Cliente.Rows(0).Item("UsarIBAN") Then
                If Not Venta.Cliente.Rows(0).Item("IBAN") Is DBNull.Value Then
                    drwDiario("CodigoDeCuenta") = Venta.Cliente.Rows(0).Item("IBAN")
                End If
            Else
                If Not Venta.Cliente.Rows(0).Item("CodigoDeCuenta") Is DBNull.Value Then
                    drwDiario("CodigoDeCuenta") = Venta.Cliente.Rows(0).Item("CodigoDeCuenta")
                End If
            End If
            If Not Venta.Cliente.Rows(0).Item("CodigoPostalCobro") Is DBNull.Value Then
                drwDiario("CodigoPostalCobro") = Venta.Cliente.Rows(0).Item("CodigoPostalCobro")
            End If
            If Not Venta.Cliente.Rows(0).Item("DomicilioAgenciaCobro") Is DBNull.Value Then
                drwDiario("DomicilioAgenciaCobro") = Venta.Cliente.Rows(0).Item("DomicilioAgenciaCobro")
            End If
            If Not Venta.Cliente.Rows(0).Item("PoblacionCobro") Is DBNull.Value Then
                drwDiario("PoblacionCobro") = Venta.Cliente.Rows(0).Item("PoblacionCobro")
            End If

            If Not Venta.Cliente.Rows(0).Item("TipoFacturacion") Is DBNull.Value Then
                drwDiario("TipoDeFacturacion") = Venta.Cliente.Rows(0).Item("TipoFacturacion")
            End If


            ' Address and name fields fall back to "" when null, so the NotasPie text built below
            ' always receives strings for them.
            If Not Venta.Cliente.Rows(0).Item("Domicilio") Is DBNull.Value Then
                drwDiario("DomicilioCliente") = Venta.Cliente.Rows(0).Item("Domicilio")
            Else
                drwDiario("DomicilioCliente") = ""
            End If
            If Not Venta.Cliente.Rows(0).Item("Poblacion") Is DBNull.Value Then
                drwDiario("PoblacionCliente") = Venta.Cliente.Rows(0).Item("Poblacion")
            Else
                drwDiario("PoblacionCliente") = ""
            End If
            If Not Venta.Cliente.Rows(0).Item("CodigoPostal") Is DBNull.Value Then
                drwDiario("CodigoPostalCliente") = Venta.Cliente.Rows(0).Item("CodigoPostal")
            Else
                drwDiario("CodigoPostalCliente") = ""
            End If
            If Not Venta.Cliente.Rows(0).Item("Provincia") Is DBNull.Value Then
                ' The client stores a province code. Its name is looked up in Provincias, and that
                ' name goes into both ProvinciaCliente and Provincia.
                drwDiario("ProvinciaCliente") = VGSQL.ExecuteSQLScalar("SELECT NombreDeProvincia FROM Provincias WHERE CodigoDeProvincia='" & Replace(Venta.Cliente.Rows(0).Item("Provincia"), "'", "''") & "'", True)
                drwDiario("Provincia") = drwDiario("ProvinciaCliente")
            End If
            If Not Venta.Cliente.Rows(0).Item("CIF") Is DBNull.Value Then
                drwDiario("CifCliente") = Venta.Cliente.Rows(0).Item("CIF")
            End If

            If Not Venta.Cliente.Rows(0).Item("Pais") Is DBNull.Value Then
                drwDiario("PaisCliente") = Venta.Cliente.Rows(0).Item("Pais")
                drwDiario("Pais") = Venta.Cliente.Rows(0).Item("Pais")
            End If
            If Not Venta.Cliente.Rows(0).Item("Nombre") Is DBNull.Value Then
                drwDiario("Nombre") = Venta.Cliente.Rows(0).Item("Nombre")
            Else
                drwDiario("Nombre") = ""
            End If


            ' EntregaACuenta comes from EntregaACuentaPendiente, whereas EntregaACuentaA below is
            ' built from dblImporteEntregado, the sum of the grid payments.
            drwDiario("EntregaACuenta") = Math.Round(EntregaACuentaPendiente, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))

            drwDiario("Observaciones") = Observaciones
            ' For example, HoraEntrega "10:30" yields a time part of "10:30:00" after the
            ' FechaEntrega text.
            drwDiario("FechaEntrega") = FechaEntrega & " " & HoraEntrega & ":00"
            drwDiario("Descuento1") = 0

            If Parametros.Impresion.PedidoCliente.blnUsarNotasPie Then
                drwDiario("NotasPie") = "" & drwDiario("Nombre") & " " & drwDiario("DomicilioCliente") & " " & drwDiario("CodigoPostalCliente") & " " & drwDiario("PoblacionCliente") & " " & IIf(Not Venta.Cliente.Rows(0).Item("Telefono1") Is DBNull.Value, Venta.Cliente.Rows(0).Item("Telefono1"), "")
            Else
                drwDiario("NotasPie") = ""
            End If
            drwDiario("FechaDocumento") = datHoraActualCobro.Date


            drwDiario("Tienda") = intNumeroDeTienda
            drwDiario("NumeroDeEmpresa") = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("NumeroDeEmpresa")
            drwDiario("Total") = Venta.ImporteTotalVenta
            ' Rows 0, 1 and 2 of Venta.Impuestos map to tax slots 1, 2 and 3, so that table needs
            ' at least three rows. The rate and quota columns are filled only when the matching
            ' amount is nonzero, and every "a" column is the value times
            ' dblFactorCambioDeDivisaADivisa1.
            drwDiario("BaseImponible1") = Venta.Impuestos.Rows(0).Item("ImporteBase")
            If Venta.Impuestos.Rows(0).Item("ImporteImpuestos") <> 0 Then
                drwDiario("PorIva1") = Venta.Impuestos.Rows(0).Item("Valor")
                drwDiario("CuotaIva1") = Venta.Impuestos.Rows(0).Item("ImporteImpuestos")
                drwDiario("CuotaIva1a") = drwDiario("CuotaIva1") * dblFactorCambioDeDivisaADivisa1
            End If
            If Venta.Impuestos.Rows(0).Item("ImporteRecargoImpuestos") <> 0 Then
                drwDiario("PorRecargo1") = Venta.Impuestos.Rows(0).Item("RecargoEquivalencia")
                drwDiario("CuotaRecargo1") = Venta.Impuestos.Rows(0).Item("ImporteRecargoImpuestos")
                drwDiario("CuotaRecargo1a") = drwDiario("CuotaRecargo1") * dblFactorCambioDeDivisaADivisa1
            End If
            drwDiario("BaseImponible2") = Venta.Impuestos.Rows(1).Item("ImporteBase")
            If Venta.Impuestos.Rows(1).Item("ImporteImpuestos") <> 0 Then
                drwDiario("PorIva2") = Venta.Impuestos.Rows(1).Item("Valor")
                drwDiario("CuotaIva2") = Venta.Impuestos.Rows(1).Item("ImporteImpuestos")
                drwDiario("CuotaIva2a") = drwDiario("CuotaIva2") * dblFactorCambioDeDivisaADivisa1
            End If
            If Venta.Impuestos.Rows(1).Item("ImporteRecargoImpuestos") Then
                drwDiario("PorRecargo2") = Venta.Impuestos.Rows(1).Item("RecargoEquivalencia")
                drwDiario("CuotaRecargo2") = Venta.Impuestos.Rows(1).Item("ImporteRecargoImpuestos")
                drwDiario("CuotaRecargo2a") = drwDiario("CuotaRecargo2") * dblFactorCambioDeDivisaADivisa1
            End If
            drwDiario("BaseImponible3") = Venta.Impuestos.Rows(2).Item("ImporteBase")
            If Venta.Impuestos.Rows(2).Item("ImporteImpuestos") <> 0 Then
                drwDiario("PorIva3") = Venta.Impuestos.Rows(2).Item("Valor")
                drwDiario("CuotaIva3") = Venta.Impuestos.Rows(2).Item("ImporteImpuestos")
                drwDiario("CuotaIva3a") = drwDiario("CuotaIva3") * dblFactorCambioDeDivisaADivisa1
            End If
            If Venta.Impuestos.Rows(2).Item("ImporteRecargoImpuestos") Then
                drwDiario("PorRecargo3") = Venta.Impuestos.Rows(2).Item("RecargoEquivalencia")
                drwDiario("CuotaRecargo3") = Venta.Impuestos.Rows(2).Item("ImporteRecargoImpuestos")
                drwDiario("CuotaRecargo3a") = drwDiario("CuotaRecargo3") * dblFactorCambioDeDivisaADivisa1
            End If
            drwDiario("Divisa") = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("Divisa")
            ' Without a company Divisa1, FactorCambio is stored as 1 and Divisa1 stays unset. The
            ' "a" columns are still multiplied by dblFactorCambioDeDivisaADivisa1 either way.
            If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("Divisa1") Is DBNull.Value Then
                drwDiario("FactorCambio") = 1
            Else
                drwDiario("Divisa1") = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("Divisa1")
                drwDiario("FactorCambio") = dblFactorCambioDeDivisaADivisa1
            End If
            If intContadorForma = 1 Then
                drwDiario("FormaDePago") = strFormaDePagoElegida
            Else
                ' With zero or several payments, the header takes the client's own FormaDePago, or
                ' the habitual method when the client has none.
                If Venta.Cliente.Rows(0).Item("FormaDePago") Is DBNull.Value Then
                    drwDiario("FormaDePago") = Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual
                Else
                    drwDiario("FormaDePago") = Venta.Cliente.Rows(0).Item("FormaDePago")
                End If
            End If
            drwDiario("BaseImponible1a") = drwDiario("BaseImponible1") * dblFactorCambioDeDivisaADivisa1
            drwDiario("BaseImponible2a") = drwDiario("BaseImponible2") * dblFactorCambioDeDivisaADivisa1
            drwDiario("BaseImponible3a") = drwDiario("BaseImponible3") * dblFactorCambioDeDivisaADivisa1
            drwDiario("EntregaACuentaA") = dblImporteEntregado * dblFactorCambioDeDivisaADivisa1
            drwDiario("TotalA") = drwDiario("Total") * dblFactorCambioDeDivisaADivisa1


            ' Radio index 0 to 3 maps to Situacion P, SP, RE and AU; any other index leaves
            ' Situacion unset.
            If RG.SelectedIndex = 0 Then drwDiario("Situacion") = "P"
            If RG.SelectedIndex = 1 Then drwDiario("Situacion") = "SP"
            If RG.SelectedIndex = 2 Then drwDiario("Situacion") = "RE"
            If RG.SelectedIndex = 3 Then drwDiario("Situacion") = "AU"
            ' In sector CONF the seamstress code is the text before the first "-", so "12-X"
            ' stores "12".
            If Parametros.General.Configuracion.strSector.ToUpper = "CONF" AndAlso cbModista.Text <> "" Then drwDiario("Modista") = Mid(cbModista.Text, 1, InStr(cbModista.Text, "-") - 1)
            dtCombinacionesImpuestos.Rows.Add(drwDiario)
            ' AcceptChanges leaves the added row in the Unchanged state before the table is handed
            ' on.
            drwDiario.AcceptChanges()

            'Lineas

            dtImpuestos = VGSQL.ExecuteSQL2DT("SELECT * FROM DetallePedidosCliente WHERE Contador=-1", False, True)

            Dim dblCant As Double
            Dim dblImporteTotal As Double
            Dim dblPrecio As Double


            Dim intAlmacenSalidaWS As Integer = 0

            If Parametros.General.Configuracion.intAlmacenSalida > 0 Then
                intAlmacenSalidaWS = Parametros.General.Configuracion.intAlmacenSalida
            End If

            ' When lines carry their own warehouse and no exit warehouse is configured, the
            ' company's AlmacenSalida is fetched through WS, with ISNULL turning a null into 0.
            If Parametros.General.Configuracion.blnAlmacenPorLinea AndAlso intAlmacenSalidaWS = 0 Then
                intAlmacenSalidaWS = Convert.ToInt32(WS.ObtenerValor(iOfficeClienteID, "SELECT ISNULL(AlmacenSalida,0) FROM Empresa WHERE NumeroDeEmpresa=" & Parametros.General.Empresa.dttEmpresa.Rows(0)("NumeroDeEmpresa")))
            End If

            For intPosicion = 0 To Venta.Lineas.Rows.Count - 1
                drwDiario = dtImpuestos.NewRow
                drwDiario("Año") = dtCombinacionesImpuestos.Rows(0).Item("Año")
                drwDiario("Serie") = dtCombinacionesImpuestos.Rows(0).Item("Serie")
                drwDiario("Numero") = dtCombinacionesImpuestos.Rows(0).Item("Numero")
                drwDiario("NumLinea") = intPosicion + 1

                ' Line warehouse precedence: the line's own Almacen, then intAlmacenSalidaWS if
                ' nonzero, then the header's CodigoDeAlmacen.
                If Parametros.General.Configuracion.blnAlmacenPorLinea Then
                    If Venta.Lineas.Rows(intPosicion)("Almacen") IsNot DBNull.Value Then
                        drwDiario("Almacen") = Venta.Lineas.Rows(intPosicion)("Almacen")
                    Else
                        If intAlmacenSalidaWS <> 0 Then
                            drwDiario("Almacen") = intAlmacenSalidaWS
                        Else
                            drwDiario("Almacen") = dtCombinacionesImpuestos.Rows(0).Item("CodigoDeAlmacen")
                        End If
                    End If
                Else ' Si no esta parametrizado el almacen por linea, cogemos el almacen de la cabecera
                    drwDiario("Almacen") = dtCombinacionesImpuestos.Rows(0).Item("CodigoDeAlmacen")
                End If
                drwDiario("CodigoDeArticulo") = Venta.Lineas.Rows(intPosicion).Item("CodigoDeArticulo")

                ' Modificamos el grid para que muestre codigo articulo y modelo
                drwDiario("Modelo") = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Modelo IS NULL THEN '' ELSE Modelo END FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(Venta.Lineas.Rows(intPosicion).Item("CodigoDeArticulo"), "'", "''") & "'", True)
                drwDiario("Descripcion") = Venta.Lineas.Rows(intPosicion).Item("Descripcion")

                'insertamos observaciones

                If Not Venta.Lineas.Rows(intPosicion).Item("Observaciones") Is DBNull.Value _
                                    AndAlso Venta.Lineas.Rows(intPosicion).Item("Observaciones") <> "" Then
                    ' Comentario becomes the observations, plus " / " and the resolved additional
                    ' information when both exist, or the additional information alone.
                    ' ComentarioImpreso is True whenever some text was stored.
                    drwDiario("Comentario") = Venta.Lineas.Rows(intPosicion).Item("Observaciones")
                    ' insertamos tambien informacion adicional (Buscando sus textos)
                    If Not Venta.Lineas.Rows(intPosicion).Item("InformacionAdicional") Is DBNull.Value _
                       AndAlso Venta.Lineas.Rows(intPosicion).Item("InformacionAdicional") <> "" Then
                        drwDiario("Comentario") += " / " & ObtenerInformacionAdicional(Venta.Lineas.Rows(intPosicion).Item("InformacionAdicional"))
                    End If
                    drwDiario("ComentarioImpreso") = True
                Else
                    If Not Venta.Lineas.Rows(intPosicion).Item("InformacionAdicional") Is DBNull.Value _
                           AndAlso Venta.Lineas.Rows(intPosicion).Item("InformacionAdicional") <> "" Then
                        drwDiario("Comentario") = ObtenerInformacionAdicional(Venta.Lineas.Rows(intPosicion).Item("InformacionAdicional"))
                        drwDiario("ComentarioImpreso") = True
                    Else
                        drwDiario("ComentarioImpreso") = False
                    End If
                End If


                strSQL = "SELECT Valor FROM EmpresaParametros WHERE Clave='PermitirDescatalogadosPedidosCentral'"
                ' For central orders, a discontinued article is blocked unless the
                ' PermitirDescatalogadosPedidosCentral parameter is "S". If the warning setting is
                ' on and the user answers No, the whole order is rolled back. Otherwise the line
                ' is kept with quantity 0 and description "DESCATALOGADO".
                If PedidoClienteCentral AndAlso VGSQL.ExecuteSQLScalar("SELECT Descatalogado FROM Articulos WHERE CodigoDeArticulo='" & Replace(drwDiario("CodigoDeArticulo"), "'", "''") & "'", True) AndAlso VGSQL.ExecuteSQLScalar(strSQL, True) <> "S" Then
                    If Parametros.PedidoCliente.Configuracion.blnAvisoArticulosDescatalogados Then
                        MsgString = CadenaTraducida("Generico", "msg_ArticuloDescatalogado", False)
                        MsgString = String.Format(MsgString, drwDiario("CodigoDeArticulo"))
                        If XtraMessageBox.Show(MsgString, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                            If blnSQLCompac Then
                                TransactionCobrarCOMPACT.Rollback()
                            Else
                                TransactionCobrarSQL.Rollback()
                            End If
                            Cursor = Cursors.Default
                            Return False
                        End If
                    End If

                    drwDiario("Cantidad") = 0
                    drwDiario("Descripcion") = "DESCATALOGADO"
                Else
                    drwDiario("Cantidad") = Venta.Lineas.Rows(intPosicion).Item("CantidadFacturada")
                End If
                ' CantidadPteServir starts equal to Cantidad, so a discontinued line has nothing
                ' pending to serve.
                drwDiario("CantidadPteServir") = drwDiario("Cantidad")
                drwDiario("PorDescuento") = Venta.Lineas.Rows(intPosicion).Item("PorDescuento")

                dblImporteTotal = Venta.RedondearDecimalesImporte(Venta.Lineas.Rows(intPosicion).Item("Importe"), Parametros.General.Empresa.intDecimalesImporte)
                If Venta.Lineas.Rows(intPosicion).Item("PrecioVenta") Is DBNull.Value Then
                    dblPrecio = 0
                Else
                    dblPrecio = Venta.Lineas.Rows(intPosicion).Item("PrecioVenta")
                End If
                ' Prices are kept as they are for a non-exempt client who sells with tax included.
                ' Otherwise, if the header's tariff includes taxes, tax is stripped: a price of
                ' 121 at 21% becomes 121*100/121 = 100, and the line total is treated the same
                ' way.
                If Not ((Venta.Cliente.Rows(0).Item("ExentoDeIva")) OrElse Not Venta.Cliente.Rows(0).Item("VentasConIvaIncluido")) Then
                ElseIf Not (Venta.Cabecera Is Nothing) AndAlso Venta.Cabecera.Rows(0).Item("TarifaImpuestosIncluidos") Then
                    dblPrecio = Venta.RedondearDecimalesImporte(dblPrecio * 100 / (100 + Venta.Lineas.Rows(intPosicion).Item("PorImpuestos")), Parametros.General.Empresa.intDecimalesPrecio)
                    dblImporteTotal = Venta.RedondearDecimalesImporte(Venta.Lineas.Rows(intPosicion).Item("Importe") * 100 / (100 + Venta.Lineas.Rows(intPosicion).Item("PorImpuestos")), Parametros.General.Empresa.intDecimalesImporte)
                End If
                drwDiario("PrecioVenta") = dblPrecio
                drwDiario("Importe") = dblImporteTotal


                drwDiario("TipoDeIva") = Venta.Lineas.Rows(intPosicion).Item("ArticulosTipoImpuesto")
                drwDiario("PorIva") = Venta.Lineas.Rows(intPosicion).Item("PorImpuestos")
                drwDiario("PorRecargoDeEquivalencia") = Venta.Lineas.Rows(intPosicion).Item("PorRecargoImpuestos")
                ' Precio1 and Importe1 convert the stored net price and total by the exchange
                ' factor. Both are rounded to the import decimals.
                drwDiario("Precio1") = Venta.RedondearDecimalesImporte(drwDiario("PrecioVenta") * dblFactorCambioDeDivisaADivisa1, Parametros.General.Empresa.intDecimalesImporte)
                drwDiario("Importe1") = Venta.RedondearDecimalesImporte(drwDiario("Importe") * dblFactorCambioDeDivisaADivisa1, Parametros.General.Empresa.intDecimalesImporte)

                ' ImportePte = pending quantity × (100 − discount)/100 × the raw PrecioVenta, with
                ' a null price counting as 0. For example, quantity 2, discount 10 and price 50
                ' give 90. For an exempt client with 21% tax this becomes 90*100/121 ≈ 74.38.
                dblCant = drwDiario("CantidadPteServir")
                dblCant = dblCant * ((100 - drwDiario("PorDescuento")) / 100)
                dblCant = dblCant * IIf(Venta.Lineas.Rows(intPosicion).Item("PrecioVenta") Is DBNull.Value, 0, Venta.Lineas.Rows(intPosicion).Item("PrecioVenta"))
                If Venta.Cliente.Rows(0).Item("ExentoDeIva") Then
                    dblCant = (dblCant * 100) / (100 + Venta.Lineas.Rows(intPosicion).Item("PorImpuestos"))
                Else
                    dblCant = dblCant
                End If
                drwDiario("ImportePte") = dblCant
                drwDiario("ImportePte1") = drwDiario("ImportePte") * dblFactorCambioDeDivisaADivisa1
                dtImpuestos.Rows.Add(drwDiario)
                drwDiario.AcceptChanges()
            Next

            ' Header, lines, order number and the reread cash rows are handed over together. A
            ' False result rolls back and reports failure.
            If Helpers.DAL.Rutinas.InsertarPedidosClienteWS(dtCombinacionesImpuestos, dtImpuestos, lNumero, dtDiarioCaja) = False Then
                If blnSQLCompac Then
                    TransactionCobrarCOMPACT.Rollback()
                Else
                    TransactionCobrarSQL.Rollback()
                End If
                Cursor = Cursors.Default
                Return False
            End If

            ' sPedidoFinal uses the full four-digit year, unlike the two-digit year in the cash
            ' rows' Concepto.
            sPedidoFinal = sSerie & "-" & lNumero & "/" & lAño

            ' The audit entry is written before the commit, so it belongs to the same transaction
            ' window.
            Helpers.DAL.Rutinas.GrabarAuditoria("PCC", CadenaTraducidaT("Generico", "Numero", False), sSerie & "-" & lNumero & "/" & lAño, "A")

            If blnSQLCompac Then
                TransactionCobrarCOMPACT.Commit()
            Else
                TransactionCobrarSQL.Commit()
            End If
            ProcesaPCCOnline = True

        Catch ex As Exception
            ' Any exception after the Try begins resets the cursor, optionally shows the message,
            ' is logged as critical, and rolls back the transaction before returning False.
            Cursor = Cursors.Default
            If Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox("Error generando pedido:" & ex.Message)
            ErrorHandler(ex.Message, SeveridadError.Critico)
            If blnSQLCompac Then
                TransactionCobrarCOMPACT.Rollback()
            Else
                TransactionCobrarSQL.Rollback()
            End If
            ProcesaPCCOnline = False
            Exit Function
        End Try

    End Function
#End Region
#Region "Control de eventos"

#End Region
End Class
