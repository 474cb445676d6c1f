Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.Hosting
Imports System.Web.Script.Serialization
Imports System.Security.Cryptography
Imports ICSharpCode.SharpZipLib.Zip

Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService


    ''' <summary>
    ''' The oCredenciales SOAP header is read on the way in and written back on the way out. Results
    ''' go back through the ByRef parameters. NumeroDocumento holds the value left after the invoice
    ''' step, and every receipt and movement records it. dsTablasRef gets IdMovimientoCliente filled
    ''' on its DiarioCaja and TicketAFactura rows. dttValeAImprimir is replaced by the new voucher
    ''' receipt when one is issued. sMensajeError is set on every failure path after the credential
    ''' check.
    ''' </summary>
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    <WebMethod()> _
    Public Function ProcesoCobrarOnline1(ByVal IdClienteSydeRel As Int32, ByVal ValeRecibido As Boolean, ByVal RecibosACancelar As DataTable, ByVal CodigoDeCliente As Long, ByVal strCodigoValeEmitido As String, ByVal TipoDeDocumento As String, ByVal TipoDocumento As Integer, ByVal FechaOperacion As Date, ByVal SerieFacturas As String, _
                                                 ByRef NumeroDocumento As Long, ByVal intDecimalesDivisa As Integer, ByVal strCodigoDevolucionAnticipo As String, ByVal strDescripcionDevolucionAnticipo As String, _
                                                 ByVal NumeroDeTienda As Long, ByVal NumeroDeCaja As Long, ByVal sTipoTienda As String, ByVal ImporteTotalVenta As Double, ByVal ImporteVales As Double, ByVal ImporteCambioVales As Double, ByVal ImporteACredito As Double, ByVal ACredito As Boolean, ByVal ValeEmitido As Boolean, ByVal TipoDeDocumentoOrigen As String, ByVal SerieDocumento As String, _
                                                 ByVal strCodigoAnticipo As String, ByVal strDescripcionAnticipo As String, ByVal strCodigoNuestraFactura As String, ByVal strDescripcionNuestraFactura As String, ByVal strCodigoCredito As String, ByVal strCodigoDevolucionACuenta As String, ByVal strDescripcionDevolucionACuenta As String, ByVal strCodigoNuestroCobro As String, ByVal strDescripcionNuestroCobro As String, ByVal strFormaDePagoHabitual As String, _
                                                 ByVal strDivisa As String, ByVal strDivisa1 As String, ByVal dblFactorCambioDeDivisaADivisa1 As Double, ByVal intDecimalesDivisa1 As Integer, ByVal Vendedor As Integer, ByVal strCodigoValeRecibido As String, ByVal dsFactura As DataSet, ByVal PagadoACuenta As Double, ByVal PedidoSerie As String, ByVal PedidoNumero As Long, ByVal PedidoAño As Integer, ByVal iDocOrigen As Integer, ByVal bIgnorarCartera As Boolean, ByVal CancelandoValesPagos As Boolean, _
                                                 ByRef dsTablasRef As DataSet, ByRef dttValeAImprimir As DataTable, ByRef sMensajeError As String) As Boolean

        Dim cn As SqlConnection
        ' Breadcrumb for diagnostics: each block overwrites it with a step label before running,
        ' and every Catch appends it to the error text after " straza: ". A logged failure
        ' therefore shows the last step reached, for example "factura OK" when the failure came in
        ' the ticket-cancelling block.
        Dim strMsgTemp As String
        Dim strMsgError As String
        Dim dblImporteMovimiento As Double
        Dim strDebeCobrar As String
        Dim Ds As DataSet
        Dim dt As DataTable
        Dim i As Int32, j As Int32
        Dim intDecimalesImporte As Integer
        Dim ImporteImputado As Double
        Dim tipoDcto As Integer
        ' Holds the Posicion returned by SELECT scope_identity() for the most recently inserted
        ' MovimientosCliente row. Each insert is followed by an UPDATE keyed on this value that
        ' sets IdMovimientoCliente and Justificante.
        Dim lngPosMovDiarioCaja As Long
        Dim strCodigoConceptoMovimiento As String
        Dim strDescripcionMovimiento As String
        Dim strSerieDocumento As String
        Dim strPosicionMov As String
        Dim strPosicionMovCambio As String
        ' Text of the form sTipoTienda & "-" & Posicion, reassigned after each movement insert.
        ' Later receipts build their Justificante from whatever value it holds at that moment, so
        ' moving a block changes which movement a receipt points to.
        Dim strTextoNumSerieDocOrigen As String
        ' Sum of the absolute amounts of the receipts being cancelled, compared later with
        ' vouchers plus the amount paid on account.
        Dim dblImporteTotalDeRecibos As Double
        Dim NumRecibo As Long
        Dim dblImporteCambio As Double
        Dim strJustificante As String
        Dim numeroRecibo As Long
        Dim numeroVale As Long
        Dim maxNumeroRecibo As Long
        Dim bCrearReciboCredito As Boolean
        Dim dttReciboCredito As DataTable
        Dim strSQLCredito As String
        ' Running balance of the received voucher against the open voucher receipts; what remains
        ' at the end is booked as a new receipt and movement.
        Dim EntregarACuenta As Double
        Dim drw As DataRow
        Dim dttRecibosDevolver As DataTable
        Dim ErrDevolucionAnticipos As Boolean
        Dim ImporteAnticiposDev As Double
        Dim CodigoDeClienteAnticiposDev As Integer
        Dim strTextoDocsAnticiposDev As String
        Dim strTipoDocumentoAnticiposDev As String
        Dim strTipoDePagoRecibo As String
        ' The connection string is chosen per IdClienteSydeRel, and the same string is used both
        ' to check the credentials and to open the connection.
        Dim CadenaConexionSegunEmpresaDeTrabajo As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        strMsgTemp = "Inicio"


        ' When the credential check fails no branch runs, so the function ends with Boolean's
        ' default False and sMensajeError keeps whatever the caller passed in.
        If oCredenciales.ComprobarCredenciales(CadenaConexionSegunEmpresaDeTrabajo) Then
            ' The three incoming data objects go through AdjustDSTimeZone before the connection is
            ' opened and before any of their values are read.
            AdjustDSTimeZone(dsTablasRef)
            AdjustDSTimeZone(RecibosACancelar)
            AdjustDSTimeZone(dttValeAImprimir)
            cn = Aplicacion.AbrirConexion(CadenaConexionSegunEmpresaDeTrabajo)
            ' Every statement below runs on cn inside trn. The only way out with True is the
            ' Commit at the end; each failure path rolls back, closes cn, logs and returns False.
            Dim trn As SqlClient.SqlTransaction = cn.BeginTransaction

            Try
                strMsgError = ""
                If dsFactura IsNot Nothing Then
                    ' InsertFacturaCliente receives IdClienteSydeRel rather than cn or trn.
                    ' NumeroDocumento is passed to it, and the value it holds afterwards is the
                    ' document number written to every later movement and receipt. Nothing has
                    ' been written on trn yet when this rollback runs.
                    If Not InsertFacturaCliente(IdClienteSydeRel, dsFactura, NumeroDocumento, strMsgError) Then
                        trn.Rollback()
                        Aplicacion.CerrarConexion(cn)
                        sMensajeError = strMsgError & " straza: " & strMsgTemp
                        EscribeLog(sMensajeError)
                        Return False
                    End If
                End If

                strMsgTemp = "factura OK"

                'Si el ticket de devolución procede de una venta con credito se anulan los recibos PC de esa venta
                'y se genera el movimiento de cobro del cliente
                If dsTablasRef.Tables("TicketAFactura") IsNot Nothing Then
                    strTextoNumSerieDocOrigen = ""
                    For i = 0 To dsTablasRef.Tables("TicketAFactura").Rows.Count - 1
                        'Aqui tenemos los tickets de devolucion
                        If dsTablasRef.Tables("TicketAFactura").Rows(i).Item("FormaDePago") = strCodigoCredito Then
                            strMsgTemp = "AnularReciboAcreditoAnulacionTicket"
                            'Primero anulamos los recibos PC que hay de la venta en credito del ticket de devolucion
                            strPosicionMov = "UPDATE Recibos SET Situacion='CA' WHERE CodigoDeCliente={0} AND Importe={1} AND FormaDePago='{2}' AND Situacion='PC' AND TipoDocumento={3}"
                            ' The match uses customer, absolute amount, credit method, situation
                            ' PC and document type 61, so every PC receipt meeting all of these is
                            ' set to CA, not just one. Replace turns the culture-formatted Double
                            ' into a literal with a decimal point; for example, 12,5 becomes 12.5.
                            strPosicionMov = FormatearSQL(strPosicionMov, CodigoDeCliente, Replace(Math.Abs(dsTablasRef.Tables("TicketAFactura").Rows(i).Item("Importe")), ",", "."), strCodigoCredito, 61)
                            Aplicacion.ExecuteSQL(cn, strPosicionMov, trn)

                            strMsgTemp = "GenerarMovimientoAnulacionTicket"
                            'creamos el movimiento de anulación de la venta
                            strPosicionMov = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                            strPosicionMov &= "DescripcionConcepto,GeneradoPorTpvNet,NumeroDeTienda)"
                            strPosicionMov &= " VALUES ({0},'{1}','{2}',{3},{4},{5},'{6}','{7}','{8}',1,{9})"
                            strPosicionMov &= " ;SELECT scope_identity();"
                            ' Writes the credit side (H) of the cancelled sale, using the ticket
                            ' number as the document number. The trailing SELECT scope_identity()
                            ' returns the new row's Posicion to ExecuteScalar.
                            strPosicionMov = FormatearSQL(strPosicionMov, CodigoDeCliente, FechaOperacion.Date.ToString, SerieFacturas, CLng(dsTablasRef.Tables("TicketAFactura").Rows(i).Item("Ticket")), Replace(Math.Abs(dsTablasRef.Tables("TicketAFactura").Rows(i).Item("Importe")), ",", "."), 61, "H", strCodigoNuestroCobro, Convert.ToString(dsTablasRef.Tables("TicketAFactura").Rows(i).Item("Concepto")), NumeroDeTienda)
                            lngPosMovDiarioCaja = Aplicacion.ExecuteScalar(cn, strPosicionMov, trn)

                            strTextoNumSerieDocOrigen = sTipoTienda & "-" & lngPosMovDiarioCaja.ToString

                            strPosicionMov = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                            ' Justificante is built from "MC", the first three characters of the
                            ' series padded with zeros, the last two digits of the year, and the
                            ' part after the first hyphen left-padded to eight digits. InStr is
                            ' 1-based and Substring is 0-based, so Substring(InStr(s, "-")) starts
                            ' right after the hyphen. Example: series A and text T-1234 give
                            ' MCA00, the two year digits, then 00001234, fifteen characters in
                            ' all.
                            strPosicionMov = FormatearSQL(strPosicionMov, strTextoNumSerieDocOrigen, "MC" & Left(SerieFacturas & "000", 3) & Right(FechaOperacion.Date.Year, 2) & Right("00000000" & strTextoNumSerieDocOrigen.Substring(InStr(strTextoNumSerieDocOrigen, "-")), 8), lngPosMovDiarioCaja)
                            Aplicacion.ExecuteSQL(cn, strPosicionMov, trn)
                            Exit For
                        End If
                    Next
                    ' When a credit ticket was processed, every TicketAFactura row gets the same
                    ' identifier, not only the matched one.
                    If strTextoNumSerieDocOrigen <> "" Then
                        'al volcado a diariocaja dsTablasRef lo tenemos que meter aqui porque luego lo lanzamos
                        For i = 0 To dsTablasRef.Tables("TicketAFactura").Rows.Count - 1
                            dsTablasRef.Tables("TicketAFactura").Rows(i).Item("IdMovimientoCliente") = strTextoNumSerieDocOrigen
                        Next
                    End If
                End If

                ' Cleared so the receipt blocks below do not reuse the ticket identifier. An empty
                ' value makes InStr return 0 and Substring(0) return "", so the Justificante
                ' suffix becomes 00000000.
                strTextoNumSerieDocOrigen = ""
                tipoDcto = TipoDocumento
                ' An order (PC) being invoiced (FC) keeps the order's series; every other case
                ' uses the invoice series. strSerieDocumento then feeds the main movements, the
                ' receipts and their Justificante prefix.
                If TipoDeDocumentoOrigen = "PC" AndAlso TipoDeDocumento = "FC" Then
                    'caso especial: encargo que se factura
                    strSerieDocumento = SerieDocumento
                Else
                    strSerieDocumento = SerieFacturas
                End If

                'buscamos por el N.R.Cliente las facturas que se estan cobrando, puede pasar que se hayan recibido a cuenta en la 
                'entrega de un encargo y estan con situacion=PC, pues tambien hay que buscarlas para cancelarlas
                strMsgTemp = "RecibosACancelar.Rows.Count: " & RecibosACancelar.Rows.Count
                Dim dttRecibosASaldar As DataTable
                dttRecibosASaldar = Nothing
                ' The customer's open voucher receipts (PC or AN) are loaded, oldest first, only
                ' when a voucher was received and no receipts were passed in. The later loop that
                ' reads dttRecibosASaldar sits behind the same two conditions, and
                ' RecibosACancelar does not change in between, so that loop only runs after this
                ' query has executed.
                If ValeRecibido AndAlso RecibosACancelar.Rows.Count = 0 Then
                    strPosicionMov = "SELECT * FROM Recibos WHERE CodigoDeCliente= {0} AND FormaDePago = '{1}' AND (Situacion= 'PC' OR Situacion='AN') ORDER BY FechaDocumento"
                    strPosicionMov = FormatearSQL(strPosicionMov, CodigoDeCliente, strCodigoValeEmitido)
                    dttRecibosASaldar = Aplicacion.ExecuteSQL2DT(cn, strPosicionMov, trn)
                End If

                strMsgTemp = "dttRecibos OK"

                'Si hay ValeRecibido se deja vacio el RecibosACancelar y por tanto no entra en este If
                If RecibosACancelar.Rows.Count > 0 Then

                    strMsgTemp = "cancelar recibos"
                    ' Inner Try with its own rollback, so a failure while cancelling receipts
                    ' reports the step label of this block.
                    Try
                        Dim bReciboACuenta As Boolean = False   'variable que me dice si hay que actualizar un CO,PC,AN
                        Dim CodigoDeClienteReciboDev As Integer = 0 'Si hay que dar un recibo en situacion AN me guardo el CodigoDeCliente
                        Dim ImporteReciboDev As Double = 0.0        'Si hay que dar un recibo en situacion AN me guardo el Importe
                        Dim strTipoDocumentoReciboDev As String = ""
                        Dim strTextoNumeroDocOrigen As String = ""

                        ' Every receipt to cancel adds its absolute amount to the total, whatever
                        ' its situation.
                        dblImporteTotalDeRecibos = 0.0
                        For i = 0 To RecibosACancelar.Rows.Count - 1
                            strPosicionMov = "SELECT * FROM Recibos WHERE NumeroRecibo={0}"
                            ' String.Format is enough here because the value is a Long. A receipt
                            ' number with no row makes Rows(0) throw, and the Catch of this block
                            ' turns that into a rollback and False.
                            strPosicionMov = String.Format(strPosicionMov, CLng(RecibosACancelar.Rows(i).Item("Recibo")))
                            Ds = Aplicacion.ExecuteSQL2DS(cn, strPosicionMov, trn)

                            'Para el movimiento de aplicación de anticipos a las formas de pago
                            'resulta que 1 recibo puede pagar varios tickets
                            dblImporteTotalDeRecibos += Math.Abs(Ds.Tables(0).Rows(0).Item("Importe"))
                            ' Only advance receipts (AN) are cancelled here, each with its own
                            ' debit (D) return-of-advance movement; receipts in other situations
                            ' only count towards the total. The Dev variables are overwritten for
                            ' each AN receipt.
                            If Ds.Tables(0).Rows(0).Item("Situacion") = "AN" Then
                                strPosicionMov = "UPDATE Recibos SET Situacion='CA' WHERE NumeroRecibo={0}"
                                strPosicionMov = String.Format(strPosicionMov, CLng(RecibosACancelar.Rows(i).Item("Recibo")))
                                Aplicacion.ExecuteSQL(cn, strPosicionMov, trn)

                                CodigoDeClienteReciboDev = Ds.Tables(0).Rows(0).Item("CodigoDeCliente")
                                ImporteReciboDev = Math.Abs(Ds.Tables(0).Rows(0).Item("Importe"))       'Importe
                                If Ds.Tables(0).Rows(0).Item("TipoDocumento") Is System.DBNull.Value Then
                                    ' A receipt without TipoDocumento is booked with type 60.
                                    strTipoDocumentoReciboDev = "60"
                                Else
                                    strTipoDocumentoReciboDev = Ds.Tables(0).Rows(0).Item("TipoDocumento")
                                End If
                                ' Reference text Serie-Numero/yy, for example A-15/ followed by
                                ' the two year digits. It is appended to the description, which
                                ' Mid then cuts to 50 characters.
                                strTextoNumeroDocOrigen = Ds.Tables(0).Rows(0).Item("Serie") & "-" & Ds.Tables(0).Rows(0).Item("NumeroDocumento") & "/" & Right(Ds.Tables(0).Rows(0).Item("FechaDocumento").Year.ToString, 2)

                                strMsgTemp = "GenerarMovimiento"
                                strPosicionMov = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                                strPosicionMov &= " DescripcionConcepto,GeneradoPorTpvNet,NumeroDeTienda)"
                                strPosicionMov &= " VALUES ({0},'{1}','{2}',{3},{4},{5},'{6}','{7}','{8}',1,{9})"
                                strPosicionMov &= " ;SELECT scope_identity();"
                                ' The debit goes to the receipt's own customer and type, not to
                                ' CodigoDeCliente, but it carries this operation's NumeroDocumento
                                ' and SerieFacturas.
                                strPosicionMov = FormatearSQL(strPosicionMov, CodigoDeClienteReciboDev, FechaOperacion.Date.ToString, SerieFacturas, NumeroDocumento, Replace(ImporteReciboDev, ",", "."), strTipoDocumentoReciboDev, "D", strCodigoDevolucionAnticipo, Mid(strDescripcionDevolucionAnticipo & " " & strTextoNumeroDocOrigen, 1, 50), NumeroDeTienda)
                                lngPosMovDiarioCaja = Aplicacion.ExecuteScalar(cn, strPosicionMov, trn)

                                strTextoNumSerieDocOrigen = sTipoTienda & "-" & lngPosMovDiarioCaja.ToString

                                strPosicionMov = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                                strPosicionMov = FormatearSQL(strPosicionMov, strTextoNumSerieDocOrigen, "MC" & Left(SerieFacturas & "000", 3) & Right(FechaOperacion.Date.Year, 2) & Right("00000000" & strTextoNumSerieDocOrigen.Substring(InStr(strTextoNumSerieDocOrigen, "-")), 8), lngPosMovDiarioCaja)
                                Aplicacion.ExecuteSQL(cn, strPosicionMov, trn)

                                ' Links the caller's cash-journal row to this movement. The first
                                ' DiarioCaja row whose absolute Importe exactly equals the receipt
                                ' amount, and whose concept is return-on-account or whose payment
                                ' method is the received voucher, gets the identifier. When
                                ' several rows share that amount, only the first is stamped.
                                If dsTablasRef.Tables("DiarioCaja") IsNot Nothing Then
                                    'buscamos en dsTablasRef->DiarioCaja el movimiento que ha generado la devolucion de anticipo
                                    For j = 0 To dsTablasRef.Tables("DiarioCaja").Rows.Count - 1
                                        If Math.Abs(dsTablasRef.Tables("DiarioCaja").Rows(j).Item("Importe")) = ImporteReciboDev Then
                                            If dsTablasRef.Tables("DiarioCaja").Rows(j).Item("ConceptoId") = strCodigoDevolucionACuenta OrElse dsTablasRef.Tables("DiarioCaja").Rows(j).Item("FormaDePago") = strCodigoValeRecibido Then
                                                dsTablasRef.Tables("DiarioCaja").Rows(j).Item("IdMovimientoCliente") = strTextoNumSerieDocOrigen
                                                Exit For
                                            End If
                                        End If
                                    Next
                                End If

                                strMsgTemp = "GenerarMovimiento OK"
                            End If
                        Next

                        'Si hay Imputacion de Vales que cubra el 100% de la Imputación de recibos y no existe Pago a Cuenta 
                        'No se produce ninguna devolución de importes.
                        If ImporteVales + PagadoACuenta < dblImporteTotalDeRecibos Then
                            strMsgTemp = "ImporteVales + PagadoACuenta) < dblImporteTotalDeRecibos"
                            ' Receipt numbering reads the Empresa counter with UPDLOCK, HOLDLOCK,
                            ' so the row stays locked until trn ends and other transactions taking
                            ' the same lock wait. The counter is then incremented and written
                            ' back; ISNULL makes an empty counter start at 1.
                            strPosicionMov = "SELECT ISNULL(UltimoNumeroReciboCliente,0) FROM Empresa WITH (UPDLOCK, HOLDLOCK)"
                            NumRecibo = Aplicacion.ExecuteScalar(cn, strPosicionMov, trn)
                            NumRecibo += 1
                            strPosicionMov = "UPDATE Empresa SET UltimoNumeroReciboCliente={0}"
                            strPosicionMov = String.Format(strPosicionMov, NumRecibo)
                            Aplicacion.ExecuteSQL(cn, strPosicionMov, trn)
                            strPosicionMov = "INSERT INTO Recibos (NumeroRecibo,FechaExpedicion,NumeroDocumento,FechaDocumento,FechaVencimiento,Importe,CodigoDeCliente,FormaDePago,"
                            strPosicionMov &= " Contabilizado,TipoDocumento,Situacion,Divisa1,Divisa2,Importe1,Importe2,Serie,NumeroDeTienda,Justificante,AñoDocumentoOrigen,"
                            strPosicionMov &= " NumeroDocumentoOrigen,SerieDocumentoOrigen,Vendedor,EsACuenta)"
                            strPosicionMov &= " VALUES ({0},'{1}',{2},'{3}','{4}',{5},{6},'{7}',0,{8},'AN','{9}','{10}',{11},{12},'{13}',{14},'{15}',{16},{17},'{18}',{19},1)"

                            'Situacion: Anulado
                            strPosicionMov = FormatearSQL(strPosicionMov, NumRecibo, FechaOperacion.Date.ToString, IIf(TipoDeDocumentoOrigen = "PC", PedidoNumero, NumeroDocumento), FechaOperacion.Date.ToString, FechaOperacion.Date.ToString, Replace(((dblImporteTotalDeRecibos - (ImporteVales + PagadoACuenta)) * -1), ",", "."), CodigoDeCliente, IIf(TipoDeDocumentoOrigen = "PC", strFormaDePagoHabitual, strCodigoValeEmitido), iDocOrigen, strDivisa, strDivisa1, Replace(((dblImporteTotalDeRecibos - (ImporteVales + PagadoACuenta)) * -1), ",", "."), Replace(Math.Round(((dblImporteTotalDeRecibos - (ImporteVales + PagadoACuenta)) * -1) * dblFactorCambioDeDivisaADivisa1, intDecimalesDivisa1), ",", "."), IIf(TipoDeDocumentoOrigen = "PC", PedidoSerie, SerieFacturas), NumeroDeTienda, Mid("MC" & Left(strSerieDocumento & "000", 3) & Right(FechaOperacion.Date.Year, 2) & Right("00000000" & strTextoNumSerieDocOrigen.Substring(InStr(strTextoNumSerieDocOrigen, "-")), 8), 1, 15), FechaOperacion.Year, IIf(TipoDeDocumentoOrigen = "PC", PedidoNumero, NumeroDocumento), strSerieDocumento, Vendedor)
                            Aplicacion.ExecuteSQL(cn, strPosicionMov, trn)

                            strPosicionMov = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,DescripcionConcepto,"
                            strPosicionMov &= " GeneradoPorTpvNet, NumeroDeTienda)"
                            strPosicionMov &= " VALUES ({0},'{1}','{2}',{3},{4},{5},'{6}','{7}','{8}',1,{9})"
                            strPosicionMov &= " ;SELECT scope_identity();"
                            ' The movement always uses PedidoSerie and PedidoNumero, with
                            ' iDocOrigen as its type; only a PC origin adds the order reference to
                            ' the description. Mid(PedidoAño.ToString, 3) keeps the characters
                            ' from the third on, which are the last two digits of a four-digit
                            ' year.
                            strPosicionMov = FormatearSQL(strPosicionMov, CodigoDeCliente, FechaOperacion.Date.ToString, PedidoSerie, PedidoNumero, Replace(Math.Abs(dblImporteTotalDeRecibos - (ImporteVales + PagadoACuenta)), ",", "."), iDocOrigen, "H", strCodigoAnticipo, IIf(TipoDeDocumentoOrigen = "PC", strDescripcionAnticipo & " Encargo " & PedidoSerie & "-" & PedidoNumero.ToString & "/" & Mid(PedidoAño.ToString, 3), strDescripcionAnticipo), NumeroDeTienda)
                            lngPosMovDiarioCaja = Aplicacion.ExecuteScalar(cn, strPosicionMov, trn)

                            strTextoNumSerieDocOrigen = sTipoTienda & "-" & lngPosMovDiarioCaja.ToString

                            strPosicionMov = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                            ' The Justificante prefix here comes from PedidoSerie, unlike the
                            ' receipt above, which used strSerieDocumento.
                            strPosicionMov = FormatearSQL(strPosicionMov, strTextoNumSerieDocOrigen, "MC" & Left(PedidoSerie & "000", 3) & Right(FechaOperacion.Date.Year, 2) & Right("00000000" & strTextoNumSerieDocOrigen.Substring(InStr(strTextoNumSerieDocOrigen, "-")), 8), lngPosMovDiarioCaja)
                            Aplicacion.ExecuteSQL(cn, strPosicionMov, trn)

                            strMsgTemp = "ImporteVales + PagadoACuenta) < dblImporteTotalDeRecibos OK"

                        End If

                        strMsgTemp = "Fin ImporteVales + PagadoACuenta) < dblImporteTotalDeRecibos"


                    Catch ex As Exception
                        ' A failure anywhere in the receipt-cancelling block ends the call here.
                        ' The nested Try around Rollback swallows a rollback error, so the
                        ' connection is still closed and the message still logged.
                        sMensajeError = ex.Message & " straza: " & strMsgTemp
                        Try
                            trn.Rollback()
                        Catch
                        End Try
                        Aplicacion.CerrarConexion(cn)
                        EscribeLog(sMensajeError)
                        Return False
                    End Try

                    strMsgTemp = "Fin RecibosACancelar.Rows.Count"

                End If

                strMsgTemp = "IRV = ImporteTotalVenta - ImporteVales + ImporteCambioVales - ImporteACredito"

                'Determinar los DecimalesImporte de la empresa
                dt = Aplicacion.ExecuteSQL2DT(cn, "SELECT DecimalesImporte FROM Empresa", trn)
                If dt Is Nothing OrElse dt.Rows(0).Item("DecimalesImporte") Is System.DBNull.Value Then
                    intDecimalesImporte = 2
                Else
                    intDecimalesImporte = dt.Rows(0).Item("DecimalesImporte")
                End If

                'Redondear los decimalesImporte a la moneda de la empresa
                If CancelandoValesPagos Then
                    ImporteImputado = RedondearDecimalesImporte(ImporteTotalVenta + ImporteCambioVales - ImporteACredito, cn, trn, intDecimalesImporte)
                Else
                    ImporteImputado = RedondearDecimalesImporte(ImporteTotalVenta - ImporteVales + ImporteCambioVales - ImporteACredito, cn, trn, intDecimalesImporte)
                End If
                strMsgTemp = "IRV = " & ImporteImputado.ToString

                ' The customer ledger is written only for an issued or received voucher, a credit
                ' sale or an invoice. Any other operation goes to the Else branch, which only
                ' stamps DiarioCaja rows.
                If ValeEmitido OrElse ValeRecibido OrElse ACredito OrElse TipoDeDocumento = "FC" Then
                    strMsgTemp = "ValeEmitido OrElse ValeRecibido OrElse ACredito"
                    ' The sale movements are written for an issued voucher, a credit sale, or an
                    ' invoice whose portfolio is not ignored. A received voucher alone goes
                    ' straight to the receipt blocks.
                    If ValeEmitido OrElse ACredito OrElse (TipoDeDocumento = "FC" AndAlso Not bIgnorarCartera) Then
                        strMsgTemp = "ValeEmitido OrElse ValeRecibido OrElse ACredito 1"
                        ' A plain issued voucher (neither invoice nor credit) books only the
                        ' voucher amount; every other case books the full sale.
                        If ValeEmitido AndAlso TipoDeDocumento <> "FC" AndAlso Not ACredito Then
                            dblImporteMovimiento = Math.Abs(ImporteVales)
                        Else
                            dblImporteMovimiento = ImporteTotalVenta
                        End If

                        'Movimiento de Cliente por la venta
                        If ImporteTotalVenta > 0 OrElse (ValeEmitido AndAlso TipoDeDocumento = "FC") OrElse (ValeEmitido AndAlso ACredito) OrElse (ACredito AndAlso ImporteImputado = 0 AndAlso Math.Abs(ImporteTotalVenta - ImporteACredito) > 0) Then
                            strDebeCobrar = "D"
                            strCodigoConceptoMovimiento = strCodigoNuestraFactura
                            If TipoDeDocumento = "TK" AndAlso ACredito = True Then
                                strDescripcionMovimiento = "Ticket"
                            Else
                                strDescripcionMovimiento = strDescripcionNuestraFactura
                            End If
                        Else
                            If TipoDeDocumento = "FC" Then
                                strDebeCobrar = "D"
                                strCodigoConceptoMovimiento = strCodigoNuestraFactura
                                strDescripcionMovimiento = strDescripcionNuestraFactura
                            Else
                                If ACredito And Not ValeEmitido Then
                                    strDebeCobrar = "D"
                                    strCodigoConceptoMovimiento = strCodigoNuestroCobro
                                    strDescripcionMovimiento = strDescripcionNuestroCobro
                                Else
                                    strDebeCobrar = "H"
                                    strCodigoConceptoMovimiento = strCodigoAnticipo
                                    strDescripcionMovimiento = strDescripcionAnticipo
                                End If
                            End If
                        End If

                        strPosicionMov = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                        strPosicionMov &= " DescripcionConcepto,GeneradoPorTpvNet,NumeroDeTienda)"
                        strPosicionMov &= " VALUES ({0},'{1}','{2}',{3},{4},{5},'{6}','{7}','{8}',1,{9})"
                        strPosicionMov &= " ;SELECT scope_identity();"

                        ' The sale movement's SQL is only built here and kept in strPosicionMov.
                        ' It runs further down, after the optional change movement, and only under
                        ' that block's condition. Between here and there only strPosicionMovCambio
                        ' is used, which is why the change movement has its own variable.
                        strPosicionMov = FormatearSQL(strPosicionMov, CodigoDeCliente, FechaOperacion.Date.ToString, strSerieDocumento, NumeroDocumento, Replace(dblImporteMovimiento, ",", "."), tipoDcto, strDebeCobrar, strCodigoConceptoMovimiento, strDescripcionMovimiento, NumeroDeTienda)

                        strMsgTemp = "ValeEmitido"
                        ' Saved because strCodigoConceptoMovimiento is reused for the change
                        ' movement, while the Justificante format depends on the sale's concept.
                        Dim strCodigoConceptoVenta As String = strCodigoConceptoMovimiento

                        'Segundo Movimiento de Cliente por el cambio o por la parte no imputada
                        If ImporteTotalVenta > 0 OrElse (ValeEmitido AndAlso ACredito) OrElse (ACredito AndAlso ImporteImputado = 0 AndAlso Math.Abs(ImporteTotalVenta - ImporteACredito) > 0) Then
                            If ImporteCambioVales > 0 OrElse (ValeEmitido AndAlso TipoDeDocumento = "FC") OrElse (ValeEmitido AndAlso ACredito) OrElse (ACredito AndAlso ImporteImputado = 0 AndAlso Math.Abs(ImporteTotalVenta - ImporteACredito) > 0) Then
                                strMsgTemp = "ImporteCambioVales"

                                strCodigoConceptoMovimiento = strCodigoAnticipo
                                strDescripcionMovimiento = strDescripcionAnticipo

                                ' The amount is the voucher amount for an invoice with an issued
                                ' voucher and no change. For a credit sale with nothing imputed it
                                ' is the gap between sale and credit, booked as our-collection
                                ' unless a voucher was issued; sale 80 and credit 50 give 30.
                                ' Otherwise it is the change.
                                If ImporteCambioVales = 0 AndAlso ValeEmitido = True AndAlso TipoDeDocumento = "FC" Then
                                    dblImporteCambio = Math.Abs(ImporteVales)
                                ElseIf ACredito AndAlso ImporteImputado = 0 Then
                                    dblImporteCambio = Math.Abs(ImporteTotalVenta - ImporteACredito)
                                    If Not ValeEmitido Then
                                        strCodigoConceptoMovimiento = strCodigoNuestroCobro
                                        strDescripcionMovimiento = strDescripcionNuestroCobro
                                    End If
                                Else
                                    'Importe del cambio de la venta
                                    dblImporteCambio = Math.Abs(ImporteCambioVales)
                                End If

                                strMsgTemp = "IRV"

                                strPosicionMovCambio = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                                strPosicionMovCambio &= " DescripcionConcepto,GeneradoPorTpvNet,NumeroDeTienda)"
                                strPosicionMovCambio &= " VALUES ({0},'{1}','{2}',{3},{4},{5},'{6}','{7}','{8}',1,{9})"
                                strPosicionMovCambio &= " ;SELECT scope_identity();"
                                strPosicionMovCambio = FormatearSQL(strPosicionMovCambio, CodigoDeCliente, FechaOperacion.Date.ToString, strSerieDocumento, NumeroDocumento, Replace(dblImporteCambio, ",", "."), tipoDcto, "H", strCodigoConceptoMovimiento, strDescripcionMovimiento, NumeroDeTienda)
                                lngPosMovDiarioCaja = Aplicacion.ExecuteScalar(cn, strPosicionMovCambio, trn)

                                strTextoNumSerieDocOrigen = sTipoTienda & "-" & lngPosMovDiarioCaja.ToString

                                strPosicionMovCambio = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                                strPosicionMovCambio = FormatearSQL(strPosicionMovCambio, strTextoNumSerieDocOrigen, "MC" & Left(strSerieDocumento & "000", 3) & Right(FechaOperacion.Date.Year, 2) & Right("00000000" & strTextoNumSerieDocOrigen.Substring(InStr(strTextoNumSerieDocOrigen, "-")), 8), lngPosMovDiarioCaja)
                                Aplicacion.ExecuteSQL(cn, strPosicionMovCambio, trn)

                                strMsgTemp = "IRV OK"
                            End If
                            strMsgTemp = "ImporteCambioVales > 0 OrElse OK"
                        End If
                        strMsgTemp = "ImporteCambioVales OK"
                        ' Runs the sale movement built earlier when there is no change, or when
                        ' there is change on a credit sale or an invoice. With change on a plain
                        ' ticket the sale movement is never inserted, and only the change movement
                        ' exists.
                        If ImporteCambioVales = 0 OrElse (ImporteCambioVales > 0 AndAlso (ACredito OrElse TipoDeDocumento = "FC")) Then
                            strMsgTemp = "IRV1"
                            lngPosMovDiarioCaja = Aplicacion.ExecuteScalar(cn, strPosicionMov, trn)
                            strTextoNumSerieDocOrigen = sTipoTienda & "-" & lngPosMovDiarioCaja.ToString
                            ' The default Justificante follows the MC pattern on the new Posicion.
                            ' A sale booked under our-invoice instead gets VE with the document
                            ' number: series B and document 42 give VEB00, the two year digits,
                            ' then 00000042.
                            strJustificante = "MC" & Left(strSerieDocumento & "000", 3) & Right(FechaOperacion.Date.Year, 2) & Right("00000000" & strTextoNumSerieDocOrigen.Substring(InStr(strTextoNumSerieDocOrigen, "-")), 8)
                            If strCodigoConceptoVenta = strCodigoNuestraFactura Then
                                strJustificante = "VE" & Left(strSerieDocumento & "000", 3) & Right(FechaOperacion.Date.Year, 2) & Right("00000000" & NumeroDocumento, 8)
                            End If
                            strPosicionMov = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                            strPosicionMov = FormatearSQL(strPosicionMov, strTextoNumSerieDocOrigen, strJustificante, lngPosMovDiarioCaja)
                            Aplicacion.ExecuteSQL(cn, strPosicionMov, trn)
                            strMsgTemp = "IRV1 OK"
                        End If
                        strMsgTemp = "End If"
                    End If

                    strMsgTemp = "IRV = ImporteTotalVenta - ImporteVales + ImporteCambioVales - ImporteACredito OK"
                    ' With an issued voucher, every DiarioCaja row that has no IdMovimientoCliente
                    ' yet receives the latest identifier, and rows already set keep theirs. A
                    ' dsTablasRef without a DiarioCaja table makes this throw into the outer
                    ' Catch.
                    If ValeEmitido Then
                        For i = 0 To dsTablasRef.Tables("DiarioCaja").Rows.Count - 1
                            If strTextoNumSerieDocOrigen.Length > 0 AndAlso dsTablasRef.Tables("DiarioCaja").Rows(i).Item("IdMovimientoCliente") Is System.DBNull.Value Then
                                dsTablasRef.Tables("DiarioCaja").Rows(i).Item("IdMovimientoCliente") = strTextoNumSerieDocOrigen
                            End If
                        Next
                    End If

                    strMsgTemp = "IRV <> 0 AndAlso ACredito) OrElse (ACredito AndAlso ValeEmitido"
                    ' Collection movements are written for a credit sale with something imputed,
                    ' an issued voucher on credit, or an invoice with an imputed amount or change.
                    If (ImporteImputado <> 0 AndAlso ACredito) OrElse (ACredito AndAlso ValeEmitido) OrElse (TipoDeDocumento = "FC" AndAlso (ImporteImputado <> 0 OrElse ImporteCambioVales > 0)) Then
                        ' When something was collected (or for an invoice without change) and
                        ' there is more than one cash-journal row, each row gets its own H
                        ' our-collection movement. Otherwise one movement covers the whole amount.
                        If (ImporteImputado > 0 OrElse (TipoDeDocumento = "FC" AndAlso ImporteCambioVales = 0)) AndAlso dsTablasRef.Tables("DiarioCaja").Rows.Count > 1 Then
                            For i = 0 To dsTablasRef.Tables("DiarioCaja").Rows.Count - 1
                                'No debemos importar el Retorno de Credito ni la Devolucion a Cuenta
                                If dsTablasRef.Tables("DiarioCaja").Rows(i).Item("FormaDePago") <> strCodigoCredito AndAlso dsTablasRef.Tables("DiarioCaja").Rows(i).Item("ConceptoId") <> strCodigoDevolucionACuenta Then
                                    If dsTablasRef.Tables("DiarioCaja").Rows(i).Item("CobroOPago") = "P" Then
                                        dblImporteMovimiento = (dsTablasRef.Tables("DiarioCaja").Rows(i).Item("Importe") * (-1))
                                    Else
                                        dblImporteMovimiento = dsTablasRef.Tables("DiarioCaja").Rows(i).Item("Importe")
                                    End If

                                    'ESCRIBIMOS EL MOVIMIENTO DEL DIARIO DE CAJA EN MOVIMIENTOS DE CLIENTE
                                    strPosicionMov = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                                    strPosicionMov &= " DescripcionConcepto,GeneradoPorTpvNet,NumeroDeTienda)"
                                    strPosicionMov &= " VALUES ({0},'{1}','{2}',{3},{4},{5},'{6}','{7}','{8}',1,{9})"
                                    strPosicionMov &= " ;SELECT scope_identity();"

                                    strPosicionMov = FormatearSQL(strPosicionMov, CodigoDeCliente, FechaOperacion.Date.ToString, strSerieDocumento, NumeroDocumento, Replace(dblImporteMovimiento, ",", "."), tipoDcto, "H", strCodigoNuestroCobro, strDescripcionNuestroCobro, NumeroDeTienda)
                                    lngPosMovDiarioCaja = Aplicacion.ExecuteScalar(cn, strPosicionMov, trn)

                                    strTextoNumSerieDocOrigen = sTipoTienda & "-" & lngPosMovDiarioCaja.ToString

                                    strPosicionMov = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                                    strPosicionMov = FormatearSQL(strPosicionMov, strTextoNumSerieDocOrigen, "MC" & Left(strSerieDocumento & "000", 3) & Right(FechaOperacion.Date.Year, 2) & Right("00000000" & strTextoNumSerieDocOrigen.Substring(InStr(strTextoNumSerieDocOrigen, "-")), 8), lngPosMovDiarioCaja)
                                    Aplicacion.ExecuteSQL(cn, strPosicionMov, trn)
                                    ' Each journal row receives the identifier of the movement
                                    ' just written for it, unless it already has one.
                                    If strTextoNumSerieDocOrigen.Length > 0 AndAlso dsTablasRef.Tables("DiarioCaja").Rows(i).Item("IdMovimientoCliente") Is System.DBNull.Value Then
                                        dsTablasRef.Tables("DiarioCaja").Rows(i).Item("IdMovimientoCliente") = strTextoNumSerieDocOrigen
                                    End If
                                End If
                            Next
                            strMsgTemp = "1"

                        Else
                            'No crear Recibo de Cobro si es FC y se ignora la cartera
                            If TipoDeDocumento <> "FC" OrElse Not bIgnorarCartera Then

                                ' The amount is sale minus credit for an invoice or an issued
                                ' voucher on credit, and the imputed amount otherwise.
                                If TipoDeDocumento = "FC" OrElse (ValeEmitido AndAlso ACredito) Then
                                    dblImporteMovimiento = (ImporteTotalVenta - ImporteACredito)
                                Else
                                    dblImporteMovimiento = ImporteImputado
                                End If

                                ' Something imputed, an invoice, or a voucher on credit gives a
                                ' credit our-collection movement. The remaining case, where
                                ' nothing positive was imputed, is booked as a return on account:
                                ' on the credit side for a credit sale and on the debit side
                                ' otherwise.
                                If ImporteImputado > 0 Then
                                    strDebeCobrar = "H"
                                    strCodigoConceptoMovimiento = strCodigoNuestroCobro
                                    strDescripcionMovimiento = strDescripcionNuestroCobro
                                ElseIf TipoDeDocumento = "FC" OrElse (ValeEmitido AndAlso ACredito) Then
                                    strDebeCobrar = "H"
                                    strCodigoConceptoMovimiento = strCodigoNuestroCobro
                                    strDescripcionMovimiento = strDescripcionNuestroCobro
                                Else
                                    If ACredito Then
                                        strDebeCobrar = "H"
                                    Else
                                        strDebeCobrar = "D"
                                    End If
                                    strCodigoConceptoMovimiento = strCodigoDevolucionACuenta
                                    strDescripcionMovimiento = strDescripcionDevolucionACuenta
                                End If

                                strMsgTemp = "2"
                                strPosicionMov = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                                strPosicionMov &= " DescripcionConcepto,GeneradoPorTpvNet,NumeroDeTienda)"
                                strPosicionMov &= " VALUES ({0},'{1}','{2}',{3},{4},{5},'{6}','{7}','{8}',1,{9})"
                                strPosicionMov &= " ;SELECT scope_identity();"

                                strPosicionMov = FormatearSQL(strPosicionMov, CodigoDeCliente, FechaOperacion.Date.ToString, strSerieDocumento, NumeroDocumento, Replace(dblImporteMovimiento, ",", "."), tipoDcto, strDebeCobrar, strCodigoConceptoMovimiento, strDescripcionMovimiento, NumeroDeTienda)

                                lngPosMovDiarioCaja = Aplicacion.ExecuteScalar(cn, strPosicionMov, trn)

                                strTextoNumSerieDocOrigen = sTipoTienda & "-" & lngPosMovDiarioCaja.ToString

                                strPosicionMov = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                                strPosicionMov = FormatearSQL(strPosicionMov, strTextoNumSerieDocOrigen, "MC" & Left(strSerieDocumento & "000", 3) & Right(FechaOperacion.Date.Year, 2) & Right("00000000" & strTextoNumSerieDocOrigen.Substring(InStr(strTextoNumSerieDocOrigen, "-")), 8), lngPosMovDiarioCaja)
                                Aplicacion.ExecuteSQL(cn, strPosicionMov, trn)
                                strMsgTemp = "3"
                            End If
                        End If


                        ' Rows not stamped above receive the last identifier written, whichever
                        ' branch wrote it.
                        For i = 0 To dsTablasRef.Tables("DiarioCaja").Rows.Count - 1
                            If strTextoNumSerieDocOrigen.Length > 0 AndAlso dsTablasRef.Tables("DiarioCaja").Rows(i).Item("IdMovimientoCliente") Is System.DBNull.Value Then
                                dsTablasRef.Tables("DiarioCaja").Rows(i).Item("IdMovimientoCliente") = strTextoNumSerieDocOrigen
                            End If
                        Next
                        strMsgTemp = "4"
                    End If

                    'GENERAR NUEVO RECIBO CO
                    If ImporteImputado <> 0 AndAlso (TipoDeDocumento <> "FC" OrElse Not bIgnorarCartera) Then
                        strMsgTemp = "5"
                        strPosicionMov = "SELECT ISNULL(UltimoNumeroReciboCliente,0) FROM Empresa WITH (UPDLOCK, HOLDLOCK)"
                        numeroRecibo = Aplicacion.ExecuteScalar(cn, strPosicionMov, trn)
                        numeroRecibo += 1
                        strPosicionMov = "UPDATE Empresa SET UltimoNumeroReciboCliente={0}"
                        strPosicionMov = String.Format(strPosicionMov, numeroRecibo)
                        Aplicacion.ExecuteSQL(cn, strPosicionMov, trn)
                        'Para versión Europea
                        strPosicionMov = "INSERT INTO Recibos (NumeroRecibo,FechaExpedicion,NumeroDocumento,FechaDocumento,FechaVencimiento,Importe,CodigoDeCliente,FormaDePago,"
                        strPosicionMov &= " Contabilizado,TipoDocumento,Situacion,Divisa1,Divisa2,Importe1,Importe2,Serie,NumeroDeTienda,Justificante,AñoDocumentoOrigen,"
                        strPosicionMov &= " NumeroDocumentoOrigen,SerieDocumentoOrigen,Vendedor,EsACuenta)"
                        strPosicionMov &= " VALUES ({0},'{1}',{2},'{3}','{4}',{5},{6},'{7}',0,{8},'CO','{9}','{10}',{11},{12},'{13}',{14},'{15}',{16},{17},'{18}',{19},0)"

                        strPosicionMov = FormatearSQL(strPosicionMov, numeroRecibo, FechaOperacion.Date.ToString, NumeroDocumento, FechaOperacion.Date.ToString, FechaOperacion.Date.ToString, Replace(ImporteImputado, ",", "."), CodigoDeCliente, strFormaDePagoHabitual, tipoDcto, strDivisa, strDivisa1, Replace(ImporteImputado, ",", "."), Replace(Math.Round(ImporteImputado * dblFactorCambioDeDivisaADivisa1, intDecimalesDivisa1), ",", "."), strSerieDocumento, NumeroDeTienda, Mid("MC" & Left(strSerieDocumento & "000", 3) & Right(FechaOperacion.Date.Year, 2) & Right("00000000" & strTextoNumSerieDocOrigen.Substring(InStr(strTextoNumSerieDocOrigen, "-")), 8), 1, 15), FechaOperacion.Year, NumeroDocumento, strSerieDocumento, Vendedor)
                        Aplicacion.ExecuteSQL(cn, strPosicionMov, trn)

                        strMsgTemp = "6"
                    End If

                    'GENERAR EL RECIBO AN DEL VALE EMITIDO
                    If ValeEmitido Then
                        strMsgTemp = "7"
                        strPosicionMov = "SELECT ISNULL(UltimoNumeroReciboCliente,0) FROM Empresa WITH (UPDLOCK, HOLDLOCK)"
                        numeroVale = Aplicacion.ExecuteScalar(cn, strPosicionMov, trn)
                        strPosicionMov = "SELECT ISNULL(MAX(NumeroRecibo), 0) FROM Recibos"
                        maxNumeroRecibo = Aplicacion.ExecuteScalar(cn, strPosicionMov, trn)
                        numeroVale = Math.Max(numeroVale, maxNumeroRecibo) + 1
                        strPosicionMov = "UPDATE Empresa SET UltimoNumeroReciboCliente={0}"
                        strPosicionMov = String.Format(strPosicionMov, numeroVale)
                        Aplicacion.ExecuteSQL(cn, strPosicionMov, trn)
                        ' With vouchers zero or positive, the amount is the change negated;
                        ' otherwise it is the negative voucher amount itself. Change 12 gives -12,
                        ' and vouchers of -25 give -25. IIf evaluates both operands, which here
                        ' are plain arithmetic.
                        dblImporteMovimiento = IIf(ImporteVales >= 0, -1 * ImporteCambioVales, ImporteVales)
                        strPosicionMov = "INSERT INTO Recibos (NumeroRecibo,FechaExpedicion,NumeroDocumento,FechaDocumento,FechaVencimiento,Importe,CodigoDeCliente,FormaDePago,"
                        strPosicionMov &= " Contabilizado,TipoDocumento,Situacion,Divisa1,Divisa2,Importe1,Importe2,Serie,NumeroDeTienda,Justificante,AñoDocumentoOrigen,"
                        strPosicionMov &= " NumeroDocumentoOrigen,SerieDocumentoOrigen,Vendedor,EsACuenta)"
                        strPosicionMov &= " VALUES ({0},'{1}',{2},'{3}','{4}',{5},{6},'{7}',0,{8},'AN','{9}','{10}',{11},{12},'{13}',{14},'{15}',{16},{17},'{18}',{19},0)"

                        strPosicionMov = FormatearSQL(strPosicionMov, numeroVale, FechaOperacion.Date.ToString, NumeroDocumento, FechaOperacion.Date.ToString, FechaOperacion.Date.ToString, Replace(dblImporteMovimiento, ",", "."), CodigoDeCliente, strCodigoValeEmitido, tipoDcto, strDivisa, strDivisa1, Replace(dblImporteMovimiento, ",", "."), Replace(Math.Round(dblImporteMovimiento * dblFactorCambioDeDivisaADivisa1, intDecimalesDivisa1), ",", "."), SerieFacturas, NumeroDeTienda, "MC" & Left(strSerieDocumento & "000", 3) & Right(FechaOperacion.Date.Year, 2) & Right("00000000" & strTextoNumSerieDocOrigen.Substring(InStr(strTextoNumSerieDocOrigen, "-")), 8), FechaOperacion.Year, NumeroDocumento, strSerieDocumento, Vendedor)
                        Aplicacion.ExecuteSQL(cn, strPosicionMov, trn)

                        strPosicionMov = "SELECT * FROM Recibos WHERE NumeroRecibo={0}"
                        strPosicionMov = String.Format(strPosicionMov, numeroVale)
                        ' DataTable.Copy gives the caller its own table holding the freshly
                        ' inserted receipt, renamed ValeAImprimir.
                        dttValeAImprimir = Aplicacion.ExecuteSQL2DT(cn, strPosicionMov, trn).Copy
                        dttValeAImprimir.TableName = "ValeAImprimir"
                        strMsgTemp = "8"
                    End If

                    'GENERAR EL RECIBO PC DE LA VENTA A CREDITO
                    If ACredito Then
                        strMsgTemp = "7"
                        bCrearReciboCredito = True
                        If ImporteACredito < 0 Then
                            strSQLCredito = "SELECT NumeroRecibo FROM Recibos "
                            strSQLCredito &= " WHERE CodigoDeCliente={0} AND Importe={1} AND FormaDePago='{2}' AND Situacion='PC' AND TipoDocumento={3}"
                            strSQLCredito = FormatearSQL(strSQLCredito, CodigoDeCliente, Replace(Math.Abs(ImporteACredito), ",", "."), strCodigoCredito, tipoDcto)
                            dttReciboCredito = Aplicacion.ExecuteSQL2DT(cn, strSQLCredito, trn)
                            If dttReciboCredito IsNot Nothing AndAlso dttReciboCredito.Rows.Count > 0 Then
                                Aplicacion.ExecuteSQL(cn, "UPDATE Recibos SET Situacion='CA' WHERE NumeroRecibo=" & dttReciboCredito.Rows(0).Item(0), trn)
                                bCrearReciboCredito = False
                            End If
                        End If
                        If bCrearReciboCredito Then
                            strPosicionMov = "SELECT ISNULL(UltimoNumeroReciboCliente,0) FROM Empresa WITH (UPDLOCK, HOLDLOCK)"
                            numeroRecibo = Aplicacion.ExecuteScalar(cn, strPosicionMov, trn)
                            numeroRecibo += 1
                            strPosicionMov = "UPDATE Empresa SET UltimoNumeroReciboCliente={0}"
                            strPosicionMov = String.Format(strPosicionMov, numeroRecibo)
                            Aplicacion.ExecuteSQL(cn, strPosicionMov, trn)
                            strPosicionMov = "INSERT INTO Recibos (NumeroRecibo,FechaExpedicion,NumeroDocumento,FechaDocumento,FechaVencimiento,Importe,CodigoDeCliente,FormaDePago,"
                            strPosicionMov &= " Contabilizado,TipoDocumento,Situacion,Divisa1,Divisa2,Importe1,Importe2,Serie,NumeroDeTienda,Justificante,AñoDocumentoOrigen,"
                            strPosicionMov &= " NumeroDocumentoOrigen,SerieDocumentoOrigen,Vendedor,EsACuenta)"
                            strPosicionMov &= " VALUES ({0},'{1}',{2},'{3}','{4}',{5},{6},'{7}',0,{8},'PC','{9}','{10}',{11},{12},'{13}',{14},'{15}',{16},{17},'{18}',{19},0)"

                            strPosicionMov = FormatearSQL(strPosicionMov, numeroRecibo, FechaOperacion.Date.ToString, NumeroDocumento, FechaOperacion.Date.ToString, FechaOperacion.Date.ToString, Replace(ImporteACredito, ",", "."), CodigoDeCliente, strCodigoCredito, tipoDcto, strDivisa, strDivisa1, Replace(ImporteACredito, ",", "."), Replace(Math.Round(ImporteACredito * dblFactorCambioDeDivisaADivisa1, intDecimalesDivisa1), ",", "."), strSerieDocumento, NumeroDeTienda, "MC" & Left(strSerieDocumento & "000", 3) & Right(FechaOperacion.Date.Year, 2) & Right("00000000" & strTextoNumSerieDocOrigen.Substring(InStr(strTextoNumSerieDocOrigen, "-")), 8), FechaOperacion.Year, NumeroDocumento, strSerieDocumento, Vendedor)
                            Aplicacion.ExecuteSQL(cn, strPosicionMov, trn)
                            strMsgTemp = "10"
                        End If
                    End If

                    If ValeRecibido Then
                        strMsgTemp = "11"
                        ' With explicit receipts, each one that is not AN or CA is marked
                        ' collected (CO) and gets an H our-collection movement for its own amount
                        ' and type. AN receipts were already set to CA earlier in this
                        ' transaction, so this re-read sees CA and skips them.
                        If RecibosACancelar.Rows.Count > 0 Then

                            Try
                                strMsgTemp = "12"
                                For i = 0 To RecibosACancelar.Rows.Count - 1
                                    strPosicionMov = "SELECT * FROM Recibos WHERE NumeroRecibo={0}"
                                    strPosicionMov = String.Format(strPosicionMov, CLng(RecibosACancelar.Rows(i).Item("Recibo")))
                                    Ds = Aplicacion.ExecuteSQL2DS(cn, strPosicionMov, trn)

                                    If Ds.Tables(0).Rows(0).Item("Situacion") <> "AN" And Ds.Tables(0).Rows(0).Item("Situacion") <> "CA" Then
                                        strPosicionMov = "UPDATE Recibos SET Situacion='CO' WHERE NumeroRecibo={0}"
                                        strPosicionMov = String.Format(strPosicionMov, CLng(RecibosACancelar.Rows(i).Item("Recibo")))
                                        Aplicacion.ExecuteSQL(cn, strPosicionMov, trn)
                                        strPosicionMov = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                                        strPosicionMov &= " DescripcionConcepto,GeneradoPorTpvNet,NumeroDeTienda)"
                                        strPosicionMov &= " VALUES ({0},'{1}','{2}',{3},{4},{5},'{6}','{7}','{8}',1,{9})"
                                        strPosicionMov &= " ;SELECT scope_identity();"

                                        ' Customer, amount and type come from the receipt row
                                        ' rather than from the parameters; the description adds
                                        ' the receipt's Serie-Numero/yy and is cut to 50
                                        ' characters.
                                        strPosicionMov = FormatearSQL(strPosicionMov, Ds.Tables(0).Rows(0).Item("CodigoDeCliente"), FechaOperacion.Date.ToString, SerieFacturas, NumeroDocumento, Replace(Ds.Tables(0).Rows(0).Item("Importe"), ",", "."), Ds.Tables(0).Rows(0).Item("TipoDocumento"), "H", strCodigoNuestroCobro, Mid(strDescripcionNuestroCobro & " " & Ds.Tables(0).Rows(0).Item("Serie") & "-" & Ds.Tables(0).Rows(0).Item("NumeroDocumento") & "/" & Right(Ds.Tables(0).Rows(0).Item("FechaDocumento").Year.ToString, 2), 1, 50), NumeroDeTienda)
                                        lngPosMovDiarioCaja = Aplicacion.ExecuteScalar(cn, strPosicionMov, trn)

                                        strTextoNumSerieDocOrigen = sTipoTienda & "-" & lngPosMovDiarioCaja.ToString

                                        strPosicionMov = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                                        strPosicionMov = FormatearSQL(strPosicionMov, strTextoNumSerieDocOrigen, "MC" & Left(SerieFacturas & "000", 3) & Right(FechaOperacion.Date.Year, 2) & Right("00000000" & strTextoNumSerieDocOrigen.Substring(InStr(strTextoNumSerieDocOrigen, "-")), 8), lngPosMovDiarioCaja)
                                        Aplicacion.ExecuteSQL(cn, strPosicionMov, trn)

                                    End If
                                Next
                                strMsgTemp = "13"
                            Catch Ex As Exception
                                sMensajeError = Ex.Message & " straza: " & strMsgTemp
                                Try
                                    trn.Rollback()
                                Catch
                                End Try
                                Aplicacion.CerrarConexion(cn)
                                EscribeLog(sMensajeError)
                                Return False
                            End Try
                        Else
                            'Esto es para procesar un vale devolución y que se cancele el ticket de Devolución
                            strMsgTemp = "14"
                            ' Without explicit receipts, the received voucher pays the oldest open
                            ' voucher receipts. EntregarACuenta starts at ImporteVales, and each
                            ' selected receipt's Importe is added until the balance is no longer
                            ' positive. Example: vouchers 50 with receipts -30 and -40 give 20,
                            ' then -20, so both receipts are taken and -20 remains.
                            EntregarACuenta = ImporteVales
                            dttRecibosDevolver = New DataTable
                            dttRecibosDevolver.Columns.Add("Recibo", GetType(Long))

                            For i = 0 To dttRecibosASaldar.Rows.Count - 1
                                If EntregarACuenta > 0 Then
                                    ' Re-reads the receipt by number inside the transaction to
                                    ' take its current NumeroRecibo and Importe.
                                    strPosicionMov = "SELECT NumeroRecibo,Importe FROM Recibos WHERE NumeroRecibo={0}"
                                    strPosicionMov = String.Format(strPosicionMov, dttRecibosASaldar.Rows(i).Item("NumeroRecibo"))
                                    Ds = Aplicacion.ExecuteSQL2DS(cn, strPosicionMov, trn)
                                    drw = dttRecibosDevolver.NewRow
                                    drw.Item("Recibo") = Ds.Tables(0).Rows(0).Item("NumeroRecibo")
                                    dttRecibosDevolver.Rows.Add(drw)
                                    EntregarACuenta += Ds.Tables(0).Rows(0).Item("Importe")
                                Else
                                    Exit For
                                End If
                            Next
                            strMsgTemp = "15"
                            If dttRecibosDevolver.Rows.Count > 0 Then
                                strMsgTemp = "16"
                                Try

                                    ' Reset before the pass. ErrDevolucionAnticipos becomes True
                                    ' once any selected receipt is AN, and it then gates the
                                    ' single return-of-advance movement.
                                    ErrDevolucionAnticipos = False
                                    CodigoDeClienteAnticiposDev = 0
                                    ImporteAnticiposDev = 0.0
                                    strTipoDocumentoAnticiposDev = ""
                                    strTextoDocsAnticiposDev = ""

                                    ' AN receipts among those selected are cancelled and summed
                                    ' into one debit return-of-advance movement. Customer and type
                                    ' come from the last AN receipt, and the document references
                                    ' are joined with commas before the 50-character cut.
                                    For i = 0 To dttRecibosDevolver.Rows.Count - 1
                                        strPosicionMov = "SELECT * FROM Recibos WHERE NumeroRecibo={0}"
                                        strPosicionMov = String.Format(strPosicionMov, dttRecibosDevolver.Rows(i).Item("Recibo"))
                                        Ds = Aplicacion.ExecuteSQL2DS(cn, strPosicionMov, trn)

                                        If Ds.Tables(0).Rows(0).Item("Situacion") = "AN" Then
                                            strPosicionMov = "UPDATE Recibos SET Situacion='CA' WHERE NumeroRecibo={0}"
                                            strPosicionMov = String.Format(strPosicionMov, dttRecibosDevolver.Rows(i).Item("Recibo"))
                                            Aplicacion.ExecuteSQL(cn, strPosicionMov, trn)
                                            ErrDevolucionAnticipos = True
                                            CodigoDeClienteAnticiposDev = Ds.Tables(0).Rows(0).Item("CodigoDeCliente")
                                            ImporteAnticiposDev += Math.Abs(Ds.Tables(0).Rows(0).Item("Importe"))       'Importe
                                            ' Unlike the earlier cancelling loop, a null
                                            ' TipoDocumento is not defaulted here; assigning
                                            ' DBNull to a String throws, and the Catch below rolls
                                            ' back.
                                            strTipoDocumentoAnticiposDev = Ds.Tables(0).Rows(0).Item("TipoDocumento")

                                            If strTextoDocsAnticiposDev <> "" Then strTextoDocsAnticiposDev &= ","
                                            strTextoDocsAnticiposDev &= Ds.Tables(0).Rows(0).Item("Serie") & "-" & Ds.Tables(0).Rows(0).Item("NumeroDocumento") & "/" & Right(Ds.Tables(0).Rows(0).Item("FechaDocumento").Year.ToString, 2)

                                        End If
                                    Next

                                    If ErrDevolucionAnticipos Then

                                        strPosicionMov = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                                        strPosicionMov &= " DescripcionConcepto,GeneradoPorTpvNet,NumeroDeTienda)"
                                        strPosicionMov &= " VALUES ({0},'{1}','{2}',{3},{4},{5},'{6}','{7}','{8}',1,{9})"
                                        strPosicionMov &= " ;SELECT scope_identity();"

                                        strPosicionMov = FormatearSQL(strPosicionMov, CodigoDeClienteAnticiposDev, FechaOperacion.Date.ToString, SerieFacturas, NumeroDocumento, Replace(ImporteAnticiposDev, ",", "."), strTipoDocumentoAnticiposDev, "D", strCodigoDevolucionAnticipo, Mid(strDescripcionDevolucionAnticipo & " " & strTextoDocsAnticiposDev, 1, 50), NumeroDeTienda)
                                        lngPosMovDiarioCaja = Aplicacion.ExecuteScalar(cn, strPosicionMov, trn)

                                        strTextoNumSerieDocOrigen = sTipoTienda & "-" & lngPosMovDiarioCaja.ToString

                                        strPosicionMov = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                                        strPosicionMov = FormatearSQL(strPosicionMov, strTextoNumSerieDocOrigen, "MC" & Left(SerieFacturas & "000", 3) & Right(FechaOperacion.Date.Year, 2) & Right("00000000" & strTextoNumSerieDocOrigen.Substring(InStr(strTextoNumSerieDocOrigen, "-")), 8), lngPosMovDiarioCaja)
                                        Aplicacion.ExecuteSQL(cn, strPosicionMov, trn)

                                        If dsTablasRef.Tables("DiarioCaja") IsNot Nothing Then
                                            For j = 0 To dsTablasRef.Tables("DiarioCaja").Rows.Count - 1
                                                ' This match compares the signed Importe with the
                                                ' positive total and stamps only the first equal
                                                ' row, unlike the absolute comparison in the earlier
                                                ' cancelling block.
                                                If dsTablasRef.Tables("DiarioCaja").Rows(j).Item("Importe") = ImporteAnticiposDev Then
                                                    dsTablasRef.Tables("DiarioCaja").Rows(j).Item("IdMovimientoCliente") = strTextoNumSerieDocOrigen
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                    End If

                                    strMsgTemp = "17"
                                Catch ex As Exception
                                    sMensajeError = ex.Message & " straza:" & strMsgTemp
                                    Try
                                        trn.Rollback()
                                    Catch
                                    End Try
                                    Aplicacion.CerrarConexion(cn)
                                    EscribeLog(sMensajeError)
                                    Return False
                                End Try
                                strMsgTemp = "18"
                                Try
                                    ' Second pass over the same selection. Receipts that are
                                    ' neither AN nor CA, which after the pass above means the ones
                                    ' that were not advances, become CO with one H our-collection
                                    ' movement each.
                                    For i = 0 To dttRecibosDevolver.Rows.Count - 1
                                        strPosicionMov = "SELECT * FROM Recibos WHERE NumeroRecibo={0}"
                                        strPosicionMov = String.Format(strPosicionMov, dttRecibosDevolver.Rows(i).Item("Recibo"))
                                        Ds = Aplicacion.ExecuteSQL2DS(cn, strPosicionMov, trn)

                                        If Ds.Tables(0).Rows(0).Item("Situacion") <> "AN" And Ds.Tables(0).Rows(0).Item("Situacion") <> "CA" Then
                                            strPosicionMov = "UPDATE Recibos SET Situacion='CO' WHERE NumeroRecibo={0}"
                                            strPosicionMov = String.Format(strPosicionMov, dttRecibosDevolver.Rows(i).Item("Recibo"))
                                            Aplicacion.ExecuteSQL(cn, strPosicionMov, trn)
                                            strPosicionMov = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                                            strPosicionMov &= " DescripcionConcepto,GeneradoPorTpvNet,NumeroDeTienda)"
                                            strPosicionMov &= " VALUES ({0},'{1}','{2}',{3},{4},{5},'{6}','{7}','{8}',1,{9})"
                                            strPosicionMov &= " ;SELECT scope_identity();"

                                            strPosicionMov = FormatearSQL(strPosicionMov, Ds.Tables(0).Rows(0).Item("CodigoDeCliente"), FechaOperacion.Date.ToString, SerieFacturas, NumeroDocumento, Replace(Ds.Tables(0).Rows(0).Item("Importe"), ",", "."), Ds.Tables(0).Rows(0).Item("TipoDocumento"), "H", strCodigoNuestroCobro, Mid(strDescripcionNuestroCobro & " " & Ds.Tables(0).Rows(0).Item("Serie") & "-" & Ds.Tables(0).Rows(0).Item("NumeroDocumento") & "/" & Right(Ds.Tables(0).Rows(0).Item("FechaDocumento").Year.ToString, 2), 1, 50), NumeroDeTienda)
                                            lngPosMovDiarioCaja = Aplicacion.ExecuteScalar(cn, strPosicionMov, trn)

                                            strTextoNumSerieDocOrigen = sTipoTienda & "-" & lngPosMovDiarioCaja.ToString

                                            strPosicionMov = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                                            strPosicionMov = FormatearSQL(strPosicionMov, strTextoNumSerieDocOrigen, "MC" & Left(SerieFacturas & "000", 3) & Right(FechaOperacion.Date.Year, 2) & Right("00000000" & strTextoNumSerieDocOrigen.Substring(InStr(strTextoNumSerieDocOrigen, "-")), 8), lngPosMovDiarioCaja)
                                            Aplicacion.ExecuteSQL(cn, strPosicionMov, trn)
                                        End If
                                    Next
                                    strMsgTemp = "19"
                                Catch ex As Exception
                                    sMensajeError = ex.Message & " straza: " & strMsgTemp
                                    Try
                                        trn.Rollback()
                                    Catch
                                    End Try
                                    Aplicacion.CerrarConexion(cn)
                                    EscribeLog(sMensajeError)
                                    Return False
                                End Try
                            End If

                            ' The remaining voucher balance becomes a receipt and a movement. A
                            ' negative balance leaves an AN advance credited (H); a positive one
                            ' gives a PC receipt debited (D) as a return of advance. Both use the
                            ' signed amount, so the -20 from the example becomes an AN receipt of
                            ' -20 and an H movement of -20.
                            If EntregarACuenta <> 0 Then    'Hay importe de Anticipo=Cambio de Vale Devolución
                                strMsgTemp = "20"
                                'crear un recibo por el importe de las devoluciones de anticipos
                                strPosicionMov = "SELECT ISNULL(UltimoNumeroReciboCliente,0) FROM Empresa WITH (UPDLOCK, HOLDLOCK)"
                                numeroRecibo = Aplicacion.ExecuteScalar(cn, strPosicionMov, trn)
                                numeroRecibo += 1
                                strPosicionMov = "UPDATE Empresa SET UltimoNumeroReciboCliente={0}"
                                strPosicionMov = String.Format(strPosicionMov, numeroRecibo)
                                Aplicacion.ExecuteSQL(cn, strPosicionMov, trn)
                                If EntregarACuenta < 0 Then
                                    strTipoDePagoRecibo = "AN"
                                    strDebeCobrar = "H"
                                    strCodigoConceptoMovimiento = strCodigoAnticipo
                                    strDescripcionMovimiento = strDescripcionAnticipo
                                Else
                                    strTipoDePagoRecibo = "PC"
                                    strDebeCobrar = "D"
                                    strCodigoConceptoMovimiento = strCodigoDevolucionAnticipo
                                    strDescripcionMovimiento = strDescripcionDevolucionAnticipo
                                End If
                                'Para versión Europea
                                strPosicionMov = "INSERT INTO Recibos (NumeroRecibo,FechaExpedicion,NumeroDocumento,FechaDocumento,FechaVencimiento,Importe,CodigoDeCliente,FormaDePago,"
                                strPosicionMov &= " Contabilizado,TipoDocumento,Situacion,Divisa1,Divisa2,Importe1,Importe2,Serie,NumeroDeTienda,Justificante,AñoDocumentoOrigen,"
                                strPosicionMov &= " NumeroDocumentoOrigen,SerieDocumentoOrigen,Vendedor,EsACuenta)"
                                ' Situacion is a parameter ({9}) here, which shifts every later
                                ' placeholder by one compared with the other receipt inserts.
                                strPosicionMov &= " VALUES ({0},'{1}',{2},'{3}','{4}',{5},{6},'{7}',0,{8},'{9}','{10}','{11}',{12},{13},'{14}',{15},'{16}',{17},{18},'{19}',{20},0)"

                                strPosicionMov = FormatearSQL(strPosicionMov, numeroRecibo, FechaOperacion.Date.ToString, NumeroDocumento, FechaOperacion.Date.ToString, FechaOperacion.Date.ToString, Replace(EntregarACuenta, ",", "."), CodigoDeCliente, strFormaDePagoHabitual, tipoDcto, strTipoDePagoRecibo, strDivisa, strDivisa1, Replace(EntregarACuenta, ",", "."), Replace(Math.Round(EntregarACuenta * dblFactorCambioDeDivisaADivisa1, intDecimalesDivisa1), ",", "."), strSerieDocumento, NumeroDeTienda, "MC" & Left(strSerieDocumento & "000", 3) & Right(FechaOperacion.Date.Year, 2) & Right("00000000" & strTextoNumSerieDocOrigen.Substring(InStr(strTextoNumSerieDocOrigen, "-")), 8), FechaOperacion.Year, NumeroDocumento, strSerieDocumento, Vendedor)
                                Aplicacion.ExecuteSQL(cn, strPosicionMov, trn)

                                strPosicionMov = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                                strPosicionMov &= " DescripcionConcepto,GeneradoPorTpvNet,NumeroDeTienda)"
                                strPosicionMov &= " VALUES ({0},'{1}','{2}',{3},{4},{5},'{6}','{7}','{8}',1,{9})"
                                strPosicionMov &= " ;SELECT scope_identity();"

                                strPosicionMov = FormatearSQL(strPosicionMov, CodigoDeCliente, FechaOperacion.Date.ToString, strSerieDocumento, NumeroDocumento, Replace(EntregarACuenta, ",", "."), tipoDcto, strDebeCobrar, strCodigoConceptoMovimiento, strDescripcionMovimiento, NumeroDeTienda)

                                lngPosMovDiarioCaja = Aplicacion.ExecuteScalar(cn, strPosicionMov, trn)

                                strTextoNumSerieDocOrigen = sTipoTienda & "-" & lngPosMovDiarioCaja.ToString

                                strPosicionMov = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                                strPosicionMov = FormatearSQL(strPosicionMov, strTextoNumSerieDocOrigen, "MC" & Left(strSerieDocumento & "000", 3) & Right(FechaOperacion.Date.Year, 2) & Right("00000000" & strTextoNumSerieDocOrigen.Substring(InStr(strTextoNumSerieDocOrigen, "-")), 8), lngPosMovDiarioCaja)
                                Aplicacion.ExecuteSQL(cn, strPosicionMov, trn)
                                strMsgTemp = "21"
                            End If
                        End If
                    End If
                Else
                    ' Else branch, reached when there is no voucher, credit or invoice. Every
                    ' DiarioCaja row is overwritten with the identifier left by the
                    ' receipt-cancelling block, if there is one, including rows that were already
                    ' set.
                    strMsgTemp = "HE COBRADO UN ENCARGO Y TENIA UN ACUENTA"

                    'caso FC=Encargo y tiene un recibo a cuenta de la entrega del encargo
                    If dsTablasRef.Tables("DiarioCaja") Is Nothing Then
                        strMsgTemp = "dttDiarioCaja is nothing al cancelar un encargo"
                    End If
                    ' This trace label replaces the one just set above, so a missing DiarioCaja
                    ' table does not show up in a later error message.
                    strMsgTemp = "strPosicionMov: " & strTextoNumSerieDocOrigen
                    If dsTablasRef.Tables("DiarioCaja") IsNot Nothing Then
                        For i = 0 To dsTablasRef.Tables("DiarioCaja").Rows.Count - 1
                            If strTextoNumSerieDocOrigen.Length > 0 Then dsTablasRef.Tables("DiarioCaja").Rows(i).Item("IdMovimientoCliente") = strTextoNumSerieDocOrigen
                        Next
                    End If
                End If

                strMsgTemp = "22"


                'Para el caso de cancelacion de un ticket de venta de tarjeta en situación AN en el Recibo
                If dsTablasRef.Tables("TarjetaRegalo") IsNot Nothing Then
                    For i = 0 To dsTablasRef.Tables("TarjetaRegalo").Rows.Count - 1
                        If dsTablasRef.Tables("TarjetaRegalo").Rows(i).Item("Importe") < 0 Then
                            ' The card text goes into LIKE without wildcards, so it matches
                            ' Observaciones literally unless the card itself holds % or _. Only
                            ' the first AN match is set to CO, and a card with no AN receipt is
                            ' skipped without any error.
                            strPosicionMov = "SELECT * FROM Recibos WHERE Observaciones like '{0}' AND Situacion='AN'"
                            strPosicionMov = FormatearSQL(strPosicionMov, Convert.ToString(dsTablasRef.Tables("TarjetaRegalo").Rows(i).Item("Tarjeta")))
                            Ds = Aplicacion.ExecuteSQL2DS(cn, strPosicionMov, trn)
                            'Chequeo que el registro AN exista
                            If Ds.Tables(0).Rows.Count > 0 Then
                                strPosicionMov = "UPDATE Recibos SET Situacion='CO' WHERE NumeroRecibo=" & Ds.Tables(0).Rows(0).Item("NumeroRecibo")
                                Aplicacion.ExecuteSQL(cn, strPosicionMov, trn)

                                strPosicionMov = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                                strPosicionMov &= " DescripcionConcepto,GeneradoPorTpvNet,NumeroDeTienda)"
                                strPosicionMov &= " VALUES ({0},'{1}','{2}',{3},{4},{5},'{6}','{7}','{8}',1,{9})"
                                strPosicionMov &= " ;SELECT scope_identity();"

                                ' The receipt's Importe is negated for this H movement.
                                strPosicionMov = FormatearSQL(strPosicionMov, Ds.Tables(0).Rows(0).Item("CodigoDeCliente"), FechaOperacion.Date.ToString, SerieFacturas, NumeroDocumento, Replace((Ds.Tables(0).Rows(0).Item("Importe") * (-1)), ",", "."), Ds.Tables(0).Rows(0).Item("TipoDocumento"), "H", strCodigoNuestroCobro, Mid(strDescripcionNuestroCobro & " " & Ds.Tables(0).Rows(0).Item("Serie") & "-" & Ds.Tables(0).Rows(0).Item("NumeroDocumento") & "/" & Right(Ds.Tables(0).Rows(0).Item("FechaDocumento").Year.ToString, 2), 1, 50), NumeroDeTienda)
                                lngPosMovDiarioCaja = Aplicacion.ExecuteScalar(cn, strPosicionMov, trn)

                                strTextoNumSerieDocOrigen = sTipoTienda & "-" & lngPosMovDiarioCaja.ToString

                                strPosicionMov = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                                strPosicionMov = FormatearSQL(strPosicionMov, strTextoNumSerieDocOrigen, "MC" & Left(SerieFacturas & "000", 3) & Right(FechaOperacion.Date.Year, 2) & Right("00000000" & strTextoNumSerieDocOrigen.Substring(InStr(strTextoNumSerieDocOrigen, "-")), 8), lngPosMovDiarioCaja)
                                Aplicacion.ExecuteSQL(cn, strPosicionMov, trn)
                            End If
                        Else
                            'Venta de tarjeta: se genera un recibo AN de anticipo y su movimiento
                            strPosicionMov = "SELECT ISNULL(UltimoNumeroReciboCliente,0) FROM Empresa WITH (UPDLOCK, HOLDLOCK)"
                            numeroRecibo = Aplicacion.ExecuteScalar(cn, strPosicionMov, trn)
                            numeroRecibo += 1
                            strPosicionMov = "UPDATE Empresa SET UltimoNumeroReciboCliente={0}"
                            strPosicionMov = String.Format(strPosicionMov, numeroRecibo)
                            Aplicacion.ExecuteSQL(cn, strPosicionMov, trn)
                            strTipoDePagoRecibo = "AN"
                            strDebeCobrar = "H"
                            strCodigoConceptoMovimiento = strCodigoAnticipo
                            strDescripcionMovimiento = strDescripcionAnticipo
                            'Para versión Europea
                            strPosicionMov = "INSERT INTO Recibos (NumeroRecibo,FechaExpedicion,NumeroDocumento,FechaDocumento,FechaVencimiento,Importe,CodigoDeCliente,FormaDePago,"
                            strPosicionMov &= " Contabilizado,TipoDocumento,Situacion,Divisa1,Divisa2,Importe1,Importe2,Serie,NumeroDeTienda,Justificante,AñoDocumentoOrigen,"
                            strPosicionMov &= " NumeroDocumentoOrigen,SerieDocumentoOrigen,Vendedor,EsACuenta,Observaciones)"
                            strPosicionMov &= " VALUES ({0},'{1}',{2},'{3}','{4}',{5},{6},'{7}',0,{8},'{9}','{10}','{11}',{12},{13},'{14}',{15},'{16}',{17},{18},'{19}',{20},0,'{21}')"
                            ' Importe goes through CDbl before Replace so the decimal comma
                            ' becomes a point; Importe2 rounds Importe times the exchange factor
                            ' to intDecimalesDivisa1 decimals.
                            strPosicionMov = FormatearSQL(strPosicionMov, numeroRecibo, FechaOperacion.Date.ToString, NumeroDocumento, FechaOperacion.Date.ToString, FechaOperacion.Date.ToString, Replace(CDbl(dsTablasRef.Tables("TarjetaRegalo").Rows(i).Item("Importe")), ",", "."), CodigoDeCliente, strFormaDePagoHabitual, tipoDcto, strTipoDePagoRecibo, strDivisa, strDivisa1, Replace(CDbl(dsTablasRef.Tables("TarjetaRegalo").Rows(i).Item("Importe")), ",", "."), Replace(Math.Round(dsTablasRef.Tables("TarjetaRegalo").Rows(i).Item("Importe") * dblFactorCambioDeDivisaADivisa1, intDecimalesDivisa1), ",", "."), strSerieDocumento, NumeroDeTienda, "MC" & Left(strSerieDocumento & "000", 3) & Right(FechaOperacion.Date.Year, 2) & Right("00000000" & strTextoNumSerieDocOrigen.Substring(InStr(strTextoNumSerieDocOrigen, "-")), 8), FechaOperacion.Year, NumeroDocumento, strSerieDocumento, Vendedor, Convert.ToString(dsTablasRef.Tables("TarjetaRegalo").Rows(i).Item("Tarjeta")))
                            Aplicacion.ExecuteSQL(cn, strPosicionMov, trn)

                            strPosicionMov = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                            strPosicionMov &= " DescripcionConcepto,GeneradoPorTpvNet,NumeroDeTienda)"
                            strPosicionMov &= " VALUES ({0},'{1}','{2}',{3},{4},{5},'{6}','{7}','{8}',1,{9})"
                            strPosicionMov &= " ;SELECT scope_identity();"

                            strPosicionMov = FormatearSQL(strPosicionMov, CodigoDeCliente, FechaOperacion.Date.ToString, strSerieDocumento, NumeroDocumento, Replace(CDbl(dsTablasRef.Tables("TarjetaRegalo").Rows(i).Item("Importe")), ",", "."), tipoDcto, strDebeCobrar, strCodigoConceptoMovimiento, strDescripcionMovimiento, NumeroDeTienda)

                            lngPosMovDiarioCaja = Aplicacion.ExecuteScalar(cn, strPosicionMov, trn)

                            strTextoNumSerieDocOrigen = sTipoTienda & "-" & lngPosMovDiarioCaja.ToString

                            strPosicionMov = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                            strPosicionMov = FormatearSQL(strPosicionMov, strTextoNumSerieDocOrigen, "MC" & Left(strSerieDocumento & "000", 3) & Right(FechaOperacion.Date.Year, 2) & Right("00000000" & strTextoNumSerieDocOrigen.Substring(InStr(strTextoNumSerieDocOrigen, "-")), 8), lngPosMovDiarioCaja)
                            Aplicacion.ExecuteSQL(cn, strPosicionMov, trn)

                        End If
                    Next
                End If
                strMsgTemp = "23"
                ' Commit is reached only after every block has succeeded, and it is the only path
                ' that returns True.
                trn.Commit()
                Aplicacion.CerrarConexion(cn)
                Return True

            Catch ex As Exception
                Try
                    trn.Rollback()
                Catch
                End Try
                Aplicacion.CerrarConexion(cn)
                sMensajeError = ex.Message & " straza: " & strMsgTemp
                EscribeLog(sMensajeError)
                Return False
            End Try

        End If

    End Function

    ''' <summary>
    ''' Builds SQL text with String.Format after doubling every single quote in String arguments, so
    ''' a'b becomes a''b inside its quoted placeholder. Numbers and other non-String values are
    ''' formatted with the current culture, which is why callers pass amounts already converted to
    ''' strings with a decimal point. The ParamArray is modified in place.
    ''' </summary>
    Private Shared Function FormatearSQL(ByVal strFormato As String, ByVal ParamArray valores() As Object) As String
        For k As Integer = 0 To valores.Length - 1
            If TypeOf valores(k) Is String Then
                valores(k) = Replace(DirectCast(valores(k), String), "'", "''")
            End If
        Next
        Return String.Format(strFormato, valores)
    End Function

End Class
