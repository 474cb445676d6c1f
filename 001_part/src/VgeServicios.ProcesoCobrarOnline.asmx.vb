' Records a point-of-sale payment against a customer's account inside one database transaction. It
' optionally writes the invoice, then cancels or settles existing receipts in Recibos, posts
' ledger rows in MovimientosCliente, creates new receipts, and links the caller's cash-journal
' rows to the ledger ids it produced. ProcesoCobrarOnline runs its own SQL on one SqlConnection
' and SqlTransaction, and commits only after the final gift-card step. On any exception it rolls
' back and returns False, with a trace marker in sMensajeError. Each ledger insert is followed by
' an UPDATE that derives IdMovimientoCliente and Justificante from the new identity.
' strPosicionMov carries the latest such id into later receipts and journal rows, and
' ComandoConParametros and LlenarDataSet turn the format strings into parameterised commands and
' read their results.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System
Imports System.Data
Imports System.Linq
Imports System.Web
Imports System.Web.HttpApplication
Imports System.Web.HttpServerUtility
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Web.Script.Services
Imports System.IO.Compression
Imports ICSharpCode.SharpZipLib.Checksums
Imports ICSharpCode.SharpZipLib.Zip
Imports Newtonsoft.Json
Imports System.Security.Cryptography
Imports CynoRex.Helpers

Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

    ''' <summary>
    ''' Web method guarded by the oCredenciales SOAP header. Inputs are the sale totals, flags for
    ''' each payment kind, the concept and payment codes to post under, and the receipts to cancel.
    ''' Results flow back through the ByRef dsTablasRef journal rows, dttValeAImprimir,
    ''' NumeroDocumento and sMensajeError. It returns True only after Commit. When the credential
    ''' check fails, nothing is opened or written, and the default False comes back with
    ''' sMensajeError untouched.
    ''' </summary>
    <WebMethod()>
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function ProcesoCobrarOnline(ByVal IdClienteSydeRel As Integer, _
                                           ByVal ValeRecibido As Boolean, _
                                           ByVal RecibosACancelar As System.Data.DataTable, _
                                           ByVal CodigoDeCliente As Long, _
                                           ByVal strCodigoValeEmitido As String, _
                                           ByVal TipoDeDocumento As String, _
                                           ByVal TipoDocumento As Integer, _
                                           ByVal FechaOperacion As Date, _
                                           ByVal SerieFacturas As String, _
                                           ByRef NumeroDocumento As Long, _
                                           ByVal intDecimalesDivisa As Integer, _
                                           ByVal strCodigoDevolucionAnticipo As String, _
                                           ByVal strDescripcionDevolucionAnticipo As String, _
                                           ByVal NumeroDeTienda As Long, _
                                           ByVal NumeroDeCaja As Long, _
                                           ByVal sTipoTienda As String, _
                                           ByVal ImporteTotalVenta As Double, _
                                           ByVal ImporteVales As Double, _
                                           ByVal ImporteCambioVales As Double, _
                                           ByVal ImporteACredito As Double, _
                                           ByVal ACredito As Boolean, _
                                           ByVal ValeEmitido As Boolean, _
                                           ByVal TipoDeDocumentoOrigen As String, _
                                           ByVal SerieDocumento As String, _
                                           ByVal strCodigoAnticipo As String, _
                                           ByVal strDescripcionAnticipo As String, _
                                           ByVal strCodigoNuestraFactura As String, _
                                           ByVal strDescripcionNuestraFactura As String, _
                                           ByVal strCodigoCredito As String, _
                                           ByVal strCodigoDevolucionACuenta As String, _
                                           ByVal strDescripcionDevolucionACuenta As String, _
                                           ByVal strCodigoNuestroCobro As String, _
                                           ByVal strDescripcionNuestroCobro As String, _
                                           ByVal strFormaDePagoHabitual As String, _
                                           ByVal strDivisa As String, _
                                           ByVal strDivisa1 As String, _
                                           ByVal dblFactorCambioDeDivisaADivisa1 As Double, _
                                           ByVal intDecimalesDivisa1 As Integer, _
                                           ByVal Vendedor As Integer, _
                                           ByVal strCodigoValeRecibido As String, _
                                           ByVal dsFactura As DataSet, _
                                           ByVal PagadoACuenta As Double, _
                                           ByVal PedidoSerie As String, _
                                           ByVal PedidoNumero As Long, _
                                           ByVal PedidoAño As Integer, _
                                           ByVal iDocOrigen As Integer,
                                           ByVal bIgnorarCartera As Boolean,
                                           ByRef dsTablasRef As DataSet, _
                                           ByRef dttValeAImprimir As DataTable, _
                                           ByRef sMensajeError As String) As Boolean
        ' Opened only after the credential check passes, and closed through
        ' Aplicacion.CerrarConexion on each return path that follows, success or rollback.
        Dim oC As System.Data.SqlClient.SqlConnection

        ' The connection string is chosen from the client id, and it is also what the header
        ' credentials are checked against.
        Dim strCadConexion As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        ' Breadcrumb of the last step reached. On failure it is appended to sMensajeError and the
        ' log, so the message shows how far the call got. Each step overwrites it, so it names
        ' only the latest marker, not the whole path.
        Dim sTrazaError As String = "Inicio"

        If oCredenciales.ComprobarCredenciales(strCadConexion) Then

            ' The incoming tables go through AdjustDSTimeZone before any of their values are read
            ' or written back.
            AdjustDSTimeZone(dsTablasRef)
            AdjustDSTimeZone(RecibosACancelar)
            AdjustDSTimeZone(dttValeAImprimir)

            oC = AbrirConexion(strCadConexion)
            ' Every statement from here to Commit is handed ocT. Reads therefore see this call's
            ' own uncommitted changes, and later steps rely on that: the second pass over
            ' RecibosACancelar sees receipts the first pass already set to 'CA'.
            Dim ocT As SqlClient.SqlTransaction = oC.BeginTransaction

            Try
                Dim strNumeroDocumentoVale As String
                Dim sSQL As String
                Dim sSQL2 As String
                Dim dtsMovimiento As System.Data.DataSet
                Dim dttDecimalesImporte As DataTable
                Dim strDescripcionTicket As String
                Dim strPosicionMov As String
                Dim strPosicionMovTicket As String
                Dim intI As Integer
                Dim lngPosicionMov As Long
                Dim SerieDocumentoImputacion As String
                Dim dblImporteVale As Double
                Dim dttRecibosRecibidos As DataTable
                Dim intTipoDocumentoVencimiento As Integer
                Dim intDecimalesImporte As Integer
                Dim dblImporteAmovimiento As Double
                Dim strDH As String
                Dim strCodigoConcepto As String
                Dim strDescripcionConcepto As String
                Dim oCmd As SqlCommand


                ' Cleared so InsertFacturaCliente can fill it with its own message. The
                ' ValeRecibido catch blocks further down reuse it as their error text.
                strDescripcionTicket = ""
                'HAGO LA FACTURA
                If Not dsFactura Is Nothing Then
                    ' NumeroDocumento is passed ByRef, and whatever it holds afterwards is the
                    ' document number stamped on the ledger rows and receipts below. The call
                    ' receives the client id, not oC or ocT.
                    If Not InsertFacturaCliente(IdClienteSydeRel, dsFactura, NumeroDocumento, strDescripcionTicket) Then
                        ocT.Rollback()
                        Aplicacion.CerrarConexion(oC)
                        sMensajeError = strDescripcionTicket & " straza: " & sTrazaError
                        Call EscribeLog(sMensajeError)
                        ProcesoCobrarOnline = False
                        Exit Function
                    End If
                End If

                sTrazaError = "factura OK"

                ' Ticket-to-invoice case. When a row of TicketAFactura was paid with the credit
                ' payment code, the matching pending receipt of type 61 is set to 'CA'. An 'H'
                ' ledger row for the same amount is then posted under the ticket number.
                If Not dsTablasRef.Tables("TicketAFactura") Is Nothing Then
                    strPosicionMovTicket = ""
                    For intI = 0 To dsTablasRef.Tables("TicketAFactura").Rows.Count - 1
                        ' Only the first row paid with strCodigoCredito is handled; Exit For below
                        ' ends the scan, so any later credit row in the table is ignored.
                        If dsTablasRef.Tables("TicketAFactura").Rows(intI).Item("FormaDePago") = strCodigoCredito Then
                            sTrazaError = "AnularReciboAcreditoAnulacionTicket"
                            sSQL = "UPDATE Recibos SET Situacion='CA' WHERE CodigoDeCliente={0} AND Importe={1} AND FormaDePago='{2}' AND Situacion='PC' AND TipoDocumento={3}"
                            ' The receipt is matched by client, absolute amount, credit code,
                            ' situation 'PC' and type 61, not by receipt number, so every
                            ' identical pending receipt matches this UPDATE. Math.Abs then Replace
                            ' turns -12,5 in a comma-decimal culture into "12.5".
                            ' ComandoConParametros parses that back to Decimal 12.5 because {1} is
                            ' unquoted.
                            oCmd = ComandoConParametros(oC, ocT, sSQL, CodigoDeCliente, Replace(Math.Abs(dsTablasRef.Tables("TicketAFactura").Rows(intI).Item("Importe")), ",", "."), strCodigoCredito, 61)
                            oCmd.ExecuteNonQuery()
                            sTrazaError = "GenerarMovimientoAnulacionTicket"
                            sSQL = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                            sSQL = sSQL & "DescripcionConcepto,GeneradoPorTpvNet,NumeroDeTienda)"
                            sSQL = sSQL & " VALUES ({0},'{1}','{2}',{3},{4},{5},'{6}','{7}','{8}',1,{9})"
                            sSQL = sSQL & " ;SELECT scope_identity();"
                            ' The absolute amount is posted as 'H' with document type 61 and the
                            ' ticket number as NumeroDocumento, and GeneradoPorTpvNet is fixed at
                            ' 1. The trailing SELECT scope_identity() makes ExecuteScalar return
                            ' the identity of the row just inserted, which the UPDATE below uses
                            ' as Posicion.
                            oCmd = ComandoConParametros(oC, ocT, sSQL, CodigoDeCliente, FechaOperacion.Date.ToString, SerieFacturas, dsTablasRef.Tables("TicketAFactura").Rows(intI).Item("Ticket"), Replace(Math.Abs(dsTablasRef.Tables("TicketAFactura").Rows(intI).Item("Importe")), ",", "."), 61, "H", strCodigoNuestroCobro, dsTablasRef.Tables("TicketAFactura").Rows(intI).Item("Concepto"), NumeroDeTienda)
                            lngPosicionMov = oCmd.ExecuteScalar()
                            ' Ledger ids have the form store type, dash, identity: sTipoTienda "T"
                            ' and identity 1234 give "T-1234".
                            strPosicionMovTicket = sTipoTienda & "-" & lngPosicionMov.ToString
                            sSQL = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                            ' Justificante is built from "MC", the series padded or cut to three
                            ' characters, the two-digit year, and the part after the first dash
                            ' padded to eight digits. Tracing "T-1234" with series "A" in 2024:
                            ' InStr gives 2, Substring(2) gives "1234", Left("A000",3) gives
                            ' "A00", and Right(2024,2) gives "24". The result is
                            ' "MCA002400001234", fifteen characters. The same recipe follows every
                            ' ledger insert below.
                            oCmd = ComandoConParametros(oC, ocT, sSQL, strPosicionMovTicket, "MC" & Left(SerieFacturas & "000", 3) & Right(FechaOperacion.Date.Year, 2) & Right("00000000" & strPosicionMovTicket.Substring(InStr(strPosicionMovTicket, "-")), 8), lngPosicionMov)
                            oCmd.ExecuteNonQuery()
                            Exit For
                        End If
                    Next 'while para saber si tiene que llevar los movimientos del ticket a la factura
                    ' Every TicketAFactura row, not only the credit one, is stamped with the new
                    ' ledger id, and only when a credit row was found.
                    If strPosicionMovTicket <> "" Then
                        For intI = 0 To dsTablasRef.Tables("TicketAFactura").Rows.Count - 1
                            dsTablasRef.Tables("TicketAFactura").Rows(intI).Item("IdMovimientoCliente") = strPosicionMovTicket
                        Next
                    End If
                End If
                strPosicionMov = ""
                ' All ledger rows and receipts written for the sale itself use the caller's
                ' numeric TipoDocumento as their document type.
                intTipoDocumentoVencimiento = TipoDocumento

                ' With origin code "PC" and document code "FC", entries are filed under
                ' SerieDocumento; in every other combination they are filed under SerieFacturas.
                If TipoDeDocumentoOrigen = "PC" AndAlso TipoDeDocumento = "FC" Then
                    SerieDocumentoImputacion = SerieDocumento
                Else
                    SerieDocumentoImputacion = SerieFacturas
                End If

                sTrazaError = "RecibosACancelar.Rows.Count: " & RecibosACancelar.Rows.Count

                ' Stays Nothing unless the next block runs. Its only reader is the ValeRecibido
                ' branch with no receipts to cancel, which has the same condition, so that branch
                ' always finds it loaded.
                dttRecibosRecibidos = Nothing

                ' A voucher was received but no receipts were named. This client's open receipts
                ' ('PC' or 'AN') under the issued-voucher payment code are loaded oldest first, so
                ' the consumption loop further down takes them in date order.
                If ValeRecibido AndAlso RecibosACancelar.Rows.Count = 0 Then
                    'Si nos han pagado con un cupón regalo buscamos el anticipo de la tarjeta
                    sSQL = "SELECT * FROM Recibos WHERE CodigoDeCliente= {0} AND FormaDePago = '{1}' AND (Situacion= 'PC' OR Situacion='AN') ORDER BY FechaDocumento"
                    oCmd = ComandoConParametros(oC, ocT, sSQL, CodigoDeCliente, strCodigoValeEmitido)
                    dttRecibosRecibidos = LlenarDataSet(oCmd).Tables(0)
                End If

                sTrazaError = "dttRecibos OK"

                ' Receipts named by the caller, first pass. All of them are totalled for the
                ' shortfall check. Each 'AN' receipt becomes 'CA' with a 'D' devolution row of its
                ' own. Receipts in other situations are settled later, in the ValeRecibido block.
                If RecibosACancelar.Rows.Count > 0 Then
                    sTrazaError = "cancelar recibos"
                    Try
                        Dim bEs_Anticipo As Boolean = False
                        Dim lngCodigoDeClienteVale As Integer = 0
                        Dim dblImporteTotalDeRecibos As Double = 0
                        Dim strTipoDocumentoVale As String = ""
                        Dim strSerieNumeroVale As String = ""

                        For intI = 0 To RecibosACancelar.Rows.Count - 1
                            sSQL = "SELECT * FROM Recibos WHERE NumeroRecibo={0}"
                            oCmd = ComandoConParametros(oC, ocT, sSQL, RecibosACancelar.Rows(intI).Item("Recibo"))
                            dtsMovimiento = LlenarDataSet(oCmd)

                            ' Each receipt is read by number and Rows(0) is expected to exist; an
                            ' unknown number throws, and the inner catch rolls the whole
                            ' transaction back. Absolute amounts of all named receipts, whatever
                            ' their situation, go into dblImporteTotalDeRecibos.
                            dblImporteTotalDeRecibos = dblImporteTotalDeRecibos + Math.Abs(dtsMovimiento.Tables(0).Rows(0).Item("Importe"))

                            If dtsMovimiento.Tables(0).Rows(0).Item("Situacion") = "AN" Then 'Si es un anticipo, lo cambiamos a cancelado
                                sSQL = "UPDATE Recibos SET Situacion='CA' WHERE NumeroRecibo={0}"
                                oCmd = ComandoConParametros(oC, ocT, sSQL, RecibosACancelar.Rows(intI).Item("Recibo"))
                                oCmd.ExecuteNonQuery()
                                ' Client and amount come from the stored receipt, not from the
                                ' parameters, so the 'D' row is charged to whoever owns that
                                ' receipt.
                                lngCodigoDeClienteVale = dtsMovimiento.Tables(0).Rows(0).Item("CodigoDeCliente")
                                dblImporteVale = Math.Abs(dtsMovimiento.Tables(0).Rows(0).Item("Importe"))

                                ' A receipt with no TipoDocumento posts its devolution under "60".
                                ' Because {5} is unquoted, ComandoConParametros sends that string
                                ' as the number 60.
                                If dtsMovimiento.Tables(0).Rows(0).Item("TipoDocumento") Is System.DBNull.Value Then
                                    strTipoDocumentoVale = "60"
                                Else
                                    strTipoDocumentoVale = dtsMovimiento.Tables(0).Rows(0).Item("TipoDocumento")
                                End If

                                ' The receipt reference is series, dash, number, slash and the
                                ' two-digit year of FechaDocumento, for example "A-57/24". Mid in
                                ' the insert below keeps the whole description to 50 characters.
                                strSerieNumeroVale = dtsMovimiento.Tables(0).Rows(0).Item("Serie") & "-" & dtsMovimiento.Tables(0).Rows(0).Item("NumeroDocumento") & "/" & Right(dtsMovimiento.Tables(0).Rows(0).Item("FechaDocumento").Year.ToString, 2)
                                'Generamos el cargo por la devolución del anticipo
                                sTrazaError = "GenerarMovimiento"
                                sSQL = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                                sSQL = sSQL & " DescripcionConcepto,GeneradoPorTpvNet,NumeroDeTienda)"
                                sSQL = sSQL & " VALUES ({0},'{1}','{2}',{3},{4},{5},'{6}','{7}','{8}',1,{9})"
                                sSQL = sSQL & " ;SELECT scope_identity();"
                                oCmd = ComandoConParametros(oC, ocT, sSQL, lngCodigoDeClienteVale, FechaOperacion.Date.ToString, SerieFacturas, NumeroDocumento, Replace(dblImporteVale, ",", "."), strTipoDocumentoVale, "D", strCodigoDevolucionAnticipo, Mid(strDescripcionDevolucionAnticipo & " " & strSerieNumeroVale, 1, 50), NumeroDeTienda)
                                lngPosicionMov = oCmd.ExecuteScalar()
                                ' strPosicionMov now holds this devolution's id. The shortfall
                                ' receipt after the loop builds its Justificante from whichever id
                                ' the loop left here last.
                                strPosicionMov = sTipoTienda & "-" & lngPosicionMov.ToString

                                sSQL = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                                oCmd = ComandoConParametros(oC, ocT, sSQL, strPosicionMov, "MC" & Left(SerieFacturas & "000", 3) & Right(FechaOperacion.Date.Year, 2) & Right("00000000" & strPosicionMov.Substring(InStr(strPosicionMov, "-")), 8), lngPosicionMov)
                                oCmd.ExecuteNonQuery()

                                ' Only the first DiarioCaja row gets this ledger id: the one whose
                                ' absolute Importe equals the receipt amount and that has either
                                ' the devolution-to-account concept or the received-voucher
                                ' payment code.
                                If Not dsTablasRef.Tables("DiarioCaja") Is Nothing Then
                                    'Buscamos en que lugar del diario de caja viene la devolucion de anticipo
                                    For intJ As Integer = 0 To dsTablasRef.Tables("DiarioCaja").Rows.Count - 1
                                        If Math.Abs(dsTablasRef.Tables("DiarioCaja").Rows(intJ).Item("Importe")) = dblImporteVale Then
                                            If dsTablasRef.Tables("DiarioCaja").Rows(intJ).Item("ConceptoId") = strCodigoDevolucionACuenta OrElse dsTablasRef.Tables("DiarioCaja").Rows(intJ).Item("FormaDePago") = strCodigoValeRecibido Then
                                                dsTablasRef.Tables("DiarioCaja").Rows(intJ).Item("IdMovimientoCliente") = strPosicionMov
                                                Exit For
                                            End If
                                        End If
                                    Next
                                End If
                                sTrazaError = "GenerarMovimiento OK"
                            End If

                        Next 'for
                        ' Shortfall check. If vouchers plus the on-account payment cover less than
                        ' the named receipts, the gap becomes a new 'AN' receipt. For example,
                        ' receipts of 100 with ImporteVales 30 and PagadoACuenta 20 leave 50
                        ' uncovered.
                        If (ImporteVales + PagadoACuenta) < dblImporteTotalDeRecibos Then
                            sTrazaError = "ImporteVales + PagadoACuenta) < dblImporteTotalDeRecibos"
                            'Generamos el recibo Anticipo por el descuadre con la caja 
                            'Buscamos el último recibo del cliente
                            sSQL = "SELECT ISNULL(UltimoNumeroReciboCliente,0) FROM Empresa WITH (UPDLOCK, HOLDLOCK)"
                            ' The Empresa counter is read with UPDLOCK, HOLDLOCK, so its lock
                            ' lasts until this transaction ends and concurrent calls cannot take
                            ' the same number. The read, increment and write must stay together
                            ' inside the transaction. Every receipt insert below repeats this
                            ' pattern.
                            Dim lngNumRecibo As Long = ExecuteScalar(oC, sSQL, ocT)
                            lngNumRecibo = lngNumRecibo + 1
                            sSQL = "UPDATE Empresa SET UltimoNumeroReciboCliente={0}"
                            sSQL = String.Format(sSQL, lngNumRecibo)
                            ExecuteSQL(oC, sSQL, ocT)
                            sSQL = "INSERT INTO Recibos (NumeroRecibo,FechaExpedicion,NumeroDocumento,FechaDocumento,FechaVencimiento,Importe,CodigoDeCliente,FormaDePago,"
                            sSQL = sSQL & " Contabilizado,TipoDocumento,Situacion,Divisa1,Divisa2,Importe1,Importe2,Serie,NumeroDeTienda,Justificante,AñoDocumentoOrigen,"
                            sSQL = sSQL & " NumeroDocumentoOrigen,SerieDocumentoOrigen,Vendedor,EsACuenta)"
                            sSQL = sSQL & " VALUES ({0},'{1}',{2},'{3}','{4}',{5},{6},'{7}',0,{8},'AN','{9}','{10}',{11},{12},'{13}',{14},'{15}',{16},{17},'{18}',{19},1)"
                            ' The 'AN' receipt carries EsACuenta 1 and minus the gap as its
                            ' amount: -50 in the example. Importe2 is that amount times
                            ' dblFactorCambioDeDivisaADivisa1, rounded to intDecimalesDivisa1.
                            ' With origin "PC" it references PedidoNumero, PedidoSerie and the
                            ' habitual payment code; otherwise it uses NumeroDocumento,
                            ' SerieFacturas and the issued-voucher code. TipoDocumento is
                            ' iDocOrigen, and Mid cuts the Justificante to 15 characters.
                            oCmd = ComandoConParametros(oC, ocT, sSQL, lngNumRecibo, FechaOperacion.Date.ToString, IIf(TipoDeDocumentoOrigen = "PC", PedidoNumero, NumeroDocumento), FechaOperacion.Date.ToString, FechaOperacion.Date.ToString, Replace(((dblImporteTotalDeRecibos - (ImporteVales + PagadoACuenta)) * -1), ",", "."), CodigoDeCliente, IIf(TipoDeDocumentoOrigen = "PC", strFormaDePagoHabitual, strCodigoValeEmitido), iDocOrigen, strDivisa, strDivisa1, Replace(((dblImporteTotalDeRecibos - (ImporteVales + PagadoACuenta)) * -1), ",", "."), Replace(Math.Round(((dblImporteTotalDeRecibos - (ImporteVales + PagadoACuenta)) * -1) * dblFactorCambioDeDivisaADivisa1, intDecimalesDivisa1), ",", "."), IIf(TipoDeDocumentoOrigen = "PC", PedidoSerie, SerieFacturas), NumeroDeTienda, Mid("MC" & Left(SerieDocumentoImputacion & "000", 3) & Right(FechaOperacion.Date.Year, 2) & Right("00000000" & strPosicionMov.Substring(InStr(strPosicionMov, "-")), 8), 1, 15), FechaOperacion.Year, IIf(TipoDeDocumentoOrigen = "PC", PedidoNumero, NumeroDocumento), SerieDocumentoImputacion, Vendedor)
                            oCmd.ExecuteNonQuery()

                            sSQL = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,DescripcionConcepto,"
                            sSQL = sSQL & " GeneradoPorTpvNet, NumeroDeTienda)"
                            sSQL = sSQL & " VALUES ({0},'{1}','{2}',{3},{4},{5},'{6}','{7}','{8}',1,{9})"
                            sSQL = sSQL & " ;SELECT scope_identity();"
                            ' Matching 'H' row for the positive gap (50 in the example), always
                            ' filed under PedidoSerie and PedidoNumero. With origin "PC", the
                            ' description gains " Encargo serie-numero/yy", where Mid(PedidoAño,3)
                            ' turns 2024 into "24".
                            oCmd = ComandoConParametros(oC, ocT, sSQL, CodigoDeCliente, FechaOperacion.Date.ToString, PedidoSerie, PedidoNumero, Replace(Math.Abs(dblImporteTotalDeRecibos - (ImporteVales + PagadoACuenta)), ",", "."), iDocOrigen, "H", strCodigoAnticipo, strDescripcionAnticipo & IIf(TipoDeDocumentoOrigen = "PC", " Encargo " & PedidoSerie & "-" & PedidoNumero.ToString & "/" & Mid(PedidoAño.ToString, 3), ""), NumeroDeTienda)

                            lngPosicionMov = oCmd.ExecuteScalar()
                            strPosicionMov = sTipoTienda & "-" & lngPosicionMov.ToString

                            sSQL = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                            oCmd = ComandoConParametros(oC, ocT, sSQL, strPosicionMov, "MC" & Left(PedidoSerie & "000", 3) & Right(FechaOperacion.Date.Year, 2) & Right("00000000" & strPosicionMov.Substring(InStr(strPosicionMov, "-")), 8), lngPosicionMov)
                            oCmd.ExecuteNonQuery()
                            sTrazaError = "ImporteVales + PagadoACuenta) < dblImporteTotalDeRecibos OK"
                        End If
                        sTrazaError = "Fin ImporteVales + PagadoACuenta) < dblImporteTotalDeRecibos"

                    Catch ex As Exception
                        ' A failure anywhere in the named-receipt pass rolls the transaction back,
                        ' closes the connection and returns False with ex.Message plus the trace.
                        sMensajeError = ex.Message & " straza: " & sTrazaError
                        ocT.Rollback()
                        Aplicacion.CerrarConexion(oC)
                        Call EscribeLog(sMensajeError)
                        ProcesoCobrarOnline = False
                        Exit Function
                    End Try

                    sTrazaError = "Fin RecibosACancelar.Rows.Count"
                End If

                sTrazaError = "IRV = ImporteTotalVenta - ImporteVales + ImporteCambioVales - ImporteACredito"

                ' Rounding precision for the amount still due comes from Empresa.DecimalesImporte;
                ' with no result or a NULL value it falls back to 2 decimals.
                dttDecimalesImporte = ExecuteSQL2DT(oC, "SELECT DecimalesImporte FROM Empresa", ocT)
                If dttDecimalesImporte Is Nothing OrElse dttDecimalesImporte.Rows(0).Item("DecimalesImporte") Is System.DBNull.Value Then
                    intDecimalesImporte = 2
                Else
                    intDecimalesImporte = dttDecimalesImporte.Rows(0).Item("DecimalesImporte")
                End If
                ' IRV is the total, minus vouchers, plus voucher change, minus the part on credit,
                ' rounded. For example, 100 - 30 + 5 - 20 = 55. Its sign, and whether it is zero,
                ' steer most of the branches below.
                Dim dblIRV As Double = RedondearDecimalesImporte(ImporteTotalVenta - ImporteVales + ImporteCambioVales - ImporteACredito, oC, ocT, intDecimalesImporte)
                sTrazaError = "IRV = " & dblIRV.ToString

                ' An issued or received voucher, a credit sale or an "FC" document goes through
                ' the full ledger logic. Any other sale only links its journal rows, in the Else
                ' branch at the end.
                If ValeEmitido OrElse ValeRecibido OrElse ACredito OrElse TipoDeDocumento = "FC" Then
                    sTrazaError = "ValeEmitido OrElse ValeRecibido OrElse ACredito"

                    ' The empty Then skips the sale's own ledger rows when no voucher was issued,
                    ' no credit was used, and the document is not "FC" or bIgnorarCartera is set.
                    ' A received voucher on its own therefore posts no sale row here.
                    If Not ValeEmitido AndAlso Not ACredito AndAlso (TipoDeDocumento <> "FC" OrElse bIgnorarCartera = True) Then
                    Else
                        sTrazaError = "ValeEmitido OrElse ValeRecibido OrElse ACredito 1"
                        ' The sale row's amount is the absolute voucher amount for an issued
                        ' voucher on a non-"FC" document without credit; otherwise it is the full
                        ' ImporteTotalVenta.
                        If ValeEmitido AndAlso TipoDeDocumento <> "FC" AndAlso Not ACredito Then
                            dblImporteAmovimiento = Math.Abs(ImporteVales)
                        Else
                            dblImporteAmovimiento = ImporteTotalVenta
                        End If
                        ' This chooses the side and concept of the sale row. A positive total, or
                        ' one of the listed voucher/credit cases, posts 'D' under the invoice
                        ' concept. Failing that, "FC" still posts 'D' under the invoice concept, a
                        ' credit sale without an issued voucher posts 'D' under the collection
                        ' concept, and the rest posts 'H' under the advance concept.
                        If ImporteTotalVenta > 0 OrElse (ValeEmitido AndAlso TipoDeDocumento = "FC") OrElse (ValeEmitido AndAlso ACredito) OrElse (ACredito AndAlso dblIRV = 0 AndAlso Math.Abs(ImporteTotalVenta - ImporteACredito) > 0) Then
                            'Generamos el cargo por el importe de la venta
                            If TipoDeDocumento = "TK" AndAlso ACredito <> Nothing Then
                                strDH = "D"
                                strCodigoConcepto = strCodigoNuestraFactura
                                strDescripcionConcepto = "Ticket"
                            Else
                                strDH = "D"
                                strCodigoConcepto = strCodigoNuestraFactura
                                strDescripcionConcepto = strDescripcionNuestraFactura
                            End If
                        Else
                            If TipoDeDocumento = "FC" Then
                                strDH = "D"
                                strCodigoConcepto = strCodigoNuestraFactura
                                strDescripcionConcepto = strDescripcionNuestraFactura
                            Else
                                If ACredito And Not ValeEmitido Then
                                    strDH = "D"
                                    strCodigoConcepto = strCodigoNuestroCobro
                                    strDescripcionConcepto = strDescripcionNuestroCobro
                                Else
                                    strDH = "H"
                                    strCodigoConcepto = strCodigoAnticipo
                                    strDescripcionConcepto = strDescripcionAnticipo
                                End If
                            End If
                        End If

                        sSQL = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                        sSQL = sSQL & " DescripcionConcepto,GeneradoPorTpvNet,NumeroDeTienda)"
                        sSQL = sSQL & " VALUES ({0},'{1}','{2}',{3},{4},{5},'{6}','{7}','{8}',1,{9})"
                        sSQL = sSQL & " ;SELECT scope_identity();"
                        ' The command is built with current values but not executed yet. It runs
                        ' further down, after the optional change row, and only if that later
                        ' condition holds. The parameter values are fixed now, so later changes to
                        ' strCodigoConcepto do not alter this insert.
                        oCmd = ComandoConParametros(oC, ocT, sSQL, CodigoDeCliente, FechaOperacion.Date.ToString, SerieDocumentoImputacion, NumeroDocumento, Replace(dblImporteAmovimiento, ",", "."), intTipoDocumentoVencimiento, strDH, strCodigoConcepto, strDescripcionConcepto, NumeroDeTienda)

                        sTrazaError = "ValeEmitido"

                        ' Second row: voucher change, or the part paid at once on a credit sale.
                        ' It is inserted before the deferred sale row is executed.
                        If ImporteTotalVenta > 0 OrElse (ValeEmitido AndAlso ACredito) OrElse (ACredito AndAlso dblIRV = 0 AndAlso Math.Abs(ImporteTotalVenta - ImporteACredito) > 0) Then
                            If ImporteCambioVales > 0 OrElse (ValeEmitido AndAlso TipoDeDocumento = "FC") OrElse (ValeEmitido AndAlso ACredito) OrElse (ACredito AndAlso dblIRV = 0 AndAlso Math.Abs(ImporteTotalVenta - ImporteACredito) > 0) Then
                                Dim dblImporteAmovimiento2 As Double
                                Dim lngPosicionMov2 As Long
                                Dim oCmd2 As SqlCommand
                                'El vale si hay cambio va en positivo.
                                'En este último caso con el pago de acuenta es el valor original del vale
                                sTrazaError = "ImporteCambioVales"

                                strCodigoConcepto = strCodigoAnticipo
                                strDescripcionConcepto = strDescripcionAnticipo
                                ' The amount is picked in this order. With no change, an issued
                                ' voucher and "FC", it is |ImporteVales|. On a credit sale with
                                ' IRV 0, it is |total - credit|, under the collection concept
                                ' unless a voucher was issued. Otherwise it is
                                ' |ImporteCambioVales|. Example: total 100 and credit 60 with IRV
                                ' 0 give 40.
                                If ImporteCambioVales = 0 AndAlso ValeEmitido AndAlso TipoDeDocumento = "FC" Then
                                    dblImporteAmovimiento2 = Math.Abs(ImporteVales)
                                Else
                                    If ACredito AndAlso dblIRV = 0 Then
                                        dblImporteAmovimiento2 = Math.Abs(ImporteTotalVenta - ImporteACredito)
                                        If Not ValeEmitido Then
                                            strCodigoConcepto = strCodigoNuestroCobro
                                            strDescripcionConcepto = strDescripcionNuestroCobro
                                        End If
                                    Else
                                        dblImporteAmovimiento2 = Math.Abs(ImporteCambioVales)
                                    End If
                                End If
                                sTrazaError = "IRV"

                                sSQL2 = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                                sSQL2 = sSQL2 & " DescripcionConcepto,GeneradoPorTpvNet,NumeroDeTienda)"
                                sSQL2 = sSQL2 & " VALUES ({0},'{1}','{2}',{3},{4},{5},'{6}','{7}','{8}',1,{9})"
                                sSQL2 = sSQL2 & " ;SELECT scope_identity();"
                                ' Change rows always post as 'H' under SerieDocumentoImputacion,
                                ' the caller's document number and the caller's document type.
                                oCmd2 = ComandoConParametros(oC, ocT, sSQL2, CodigoDeCliente, FechaOperacion.Date.ToString, SerieDocumentoImputacion, NumeroDocumento, Replace(dblImporteAmovimiento2, ",", "."), intTipoDocumentoVencimiento, "H", strCodigoConcepto, strDescripcionConcepto, NumeroDeTienda)

                                lngPosicionMov2 = oCmd2.ExecuteScalar()
                                ' The change row's id becomes strPosicionMov; it is replaced just
                                ' below if the deferred sale row is executed.
                                strPosicionMov = sTipoTienda & "-" & lngPosicionMov2.ToString

                                sSQL2 = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                                oCmd2 = ComandoConParametros(oC, ocT, sSQL2, strPosicionMov, "MC" & Left(SerieDocumentoImputacion & "000", 3) & Right(FechaOperacion.Date.Year, 2) & Right("00000000" & strPosicionMov.Substring(InStr(strPosicionMov, "-")), 8), lngPosicionMov2)
                                oCmd2.ExecuteNonQuery()
                                sTrazaError = "IRV OK"
                            End If
                            sTrazaError = "ImporteCambioVales > 0 OrElse OK"
                        End If
                        sTrazaError = "ImporteCambioVales OK"
                        ' The deferred sale row runs only with no change, or with positive change
                        ' on a credit sale or an "FC" document. With any negative change, or
                        ' positive change without credit on a non-"FC" document, the prepared
                        ' command is dropped and no sale row is written.
                        If ImporteCambioVales = 0 OrElse (ImporteCambioVales > 0 AndAlso (ACredito OrElse TipoDeDocumento = "FC")) Then
                            sTrazaError = "IRV1"
                            ' Executes the command prepared earlier; its identity overwrites the
                            ' change row's id in strPosicionMov.
                            lngPosicionMov = oCmd.ExecuteScalar()
                            strPosicionMov = sTipoTienda & "-" & lngPosicionMov.ToString
                            strNumeroDocumentoVale = "MC" & Left(SerieDocumentoImputacion & "000", 3) & Right(FechaOperacion.Date.Year, 2) & Right("00000000" & strPosicionMov.Substring(InStr(strPosicionMov, "-")), 8)

                            ' strCodigoConcepto is read here after the change block, which assigns
                            ' it when it runs. This test therefore sees that block's value, not
                            ' the concept already bound into the sale row.
                            If strCodigoConcepto = strCodigoNuestraFactura Then
                                ' Invoice-concept rows take a Justificante from the document
                                ' number instead of the ledger id. Series "B", year 2024 and
                                ' NumeroDocumento 57 give "VEB002400000057".
                                strNumeroDocumentoVale = "VE" & Left(SerieDocumentoImputacion & "000", 3) & Right(FechaOperacion.Date.Year, 2) & Right("00000000" & NumeroDocumento, 8)
                            End If

                            sSQL = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                            oCmd = ComandoConParametros(oC, ocT, sSQL, strPosicionMov, strNumeroDocumentoVale, lngPosicionMov)
                            oCmd.ExecuteNonQuery()
                            sTrazaError = "IRV1 OK"
                        End If
                        sTrazaError = "End If"
                    End If
                    sTrazaError = "IRV = ImporteTotalVenta - ImporteVales + ImporteCambioVales - ImporteACredito OK"

                    ' With an issued voucher, every DiarioCaja row that has no link yet receives
                    ' the latest ledger id. There is no Nothing check on the table here, so a
                    ' missing DiarioCaja table throws and rolls everything back.
                    If ValeEmitido Then
                        'Si es un vale, ponemos el numero de documento de vale a los movimientos que vienen del primario o del secundario (Devolucion de anticipos en metalico o otras formas de pago)
                        For intI = 0 To dsTablasRef.Tables("DiarioCaja").Rows.Count - 1
                            If strPosicionMov.Length > 0 Then
                                If dsTablasRef.Tables("DiarioCaja").Rows(intI).Item("IdMovimientoCliente") Is DBNull.Value Then
                                    dsTablasRef.Tables("DiarioCaja").Rows(intI).Item("IdMovimientoCliente") = strPosicionMov
                                End If
                            End If
                        Next
                    End If

                    sTrazaError = "IRV <> 0 AndAlso ACredito) OrElse (ACredito AndAlso ValeEmitido"
                    ' AndAlso binds tighter than OrElse, so this reads as three alternatives. The
                    ' first is IRV non-zero with credit, the second is credit with an issued
                    ' voucher, and the third is "FC" with IRV non-zero or positive change.
                    ' ACredito <> Nothing again just means ACredito is True.
                    If dblIRV <> 0 AndAlso ACredito <> Nothing OrElse (ACredito AndAlso ValeEmitido) OrElse (TipoDeDocumento = "FC" AndAlso (dblIRV <> 0 OrElse ImporteCambioVales > 0)) Then
                        ' A positive IRV (or "FC" without change) with more than one journal row
                        ' posts one row per payment line. "FC" with bIgnorarCartera posts nothing,
                        ' and every other case posts one summary row.
                        If (dblIRV > 0 OrElse (TipoDeDocumento = "FC" AndAlso ImporteCambioVales = 0)) AndAlso dsTablasRef.Tables("DiarioCaja").Rows.Count > 1 Then
                            'Generar movimientos primario y secundario
                            For intI = 0 To dsTablasRef.Tables("DiarioCaja").Rows.Count - 1
                                ' Lines paid with the credit code or booked under the
                                ' devolution-to-account concept get no ledger row of their own in
                                ' this loop.
                                If dsTablasRef.Tables("DiarioCaja").Rows(intI).Item("FormaDePago") <> strCodigoCredito AndAlso dsTablasRef.Tables("DiarioCaja").Rows(intI).Item("ConceptoId") <> strCodigoDevolucionACuenta Then
                                    ' Lines with CobroOPago 'P' flip sign: a refund line of 10
                                    ' posts as -10, while a line of 40 posts as 40. All of them
                                    ' post as 'H' under the collection concept, and a row that
                                    ' already had a link keeps it.
                                    If dsTablasRef.Tables("DiarioCaja").Rows(intI).Item("CobroOPago") = "P" Then
                                        dblImporteAmovimiento = dsTablasRef.Tables("DiarioCaja").Rows(intI).Item("Importe") * -1
                                    Else
                                        dblImporteAmovimiento = dsTablasRef.Tables("DiarioCaja").Rows(intI).Item("Importe")
                                    End If

                                    sSQL = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                                    sSQL = sSQL & " DescripcionConcepto,GeneradoPorTpvNet,NumeroDeTienda)"
                                    sSQL = sSQL & " VALUES ({0},'{1}','{2}',{3},{4},{5},'{6}','{7}','{8}',1,{9})"
                                    sSQL = sSQL & " ;SELECT scope_identity();"
                                    oCmd = ComandoConParametros(oC, ocT, sSQL, CodigoDeCliente, FechaOperacion.Date.ToString, SerieDocumentoImputacion, NumeroDocumento, Replace(dblImporteAmovimiento, ",", "."), intTipoDocumentoVencimiento, "H", strCodigoNuestroCobro, strDescripcionNuestroCobro, NumeroDeTienda)

                                    lngPosicionMov = oCmd.ExecuteScalar()

                                    strPosicionMov = sTipoTienda & "-" & lngPosicionMov.ToString

                                    sSQL = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                                    oCmd = ComandoConParametros(oC, ocT, sSQL, strPosicionMov, "MC" & Left(SerieDocumentoImputacion & "000", 3) & Right(FechaOperacion.Date.Year, 2) & Right("00000000" & strPosicionMov.Substring(InStr(strPosicionMov, "-")), 8), lngPosicionMov)
                                    oCmd.ExecuteNonQuery()

                                    If strPosicionMov.Length > 0 Then
                                        If dsTablasRef.Tables("DiarioCaja").Rows(intI).Item("IdMovimientoCliente") Is DBNull.Value Then
                                            dsTablasRef.Tables("DiarioCaja").Rows(intI).Item("IdMovimientoCliente") = strPosicionMov
                                        End If
                                    End If
                                End If
                            Next
                            sTrazaError = "1"
                        ElseIf TipoDeDocumento = "FC" AndAlso bIgnorarCartera = True Then
                        Else
                            ' The summary amount is total minus credit for "FC" or an issued
                            ' voucher on credit; in every other case it is IRV. For example, a
                            ' total of 100 with 30 on credit gives 70.
                            If TipoDeDocumento = "FC" OrElse (ValeEmitido AndAlso ACredito <> Nothing) Then
                                dblImporteAmovimiento = ImporteTotalVenta - ImporteACredito
                            Else
                                dblImporteAmovimiento = dblIRV
                            End If

                            ' Positive IRV, "FC", and an issued voucher on credit post 'H' under
                            ' the collection concept. The remaining cases have IRV zero or
                            ' negative and post under the devolution-to-account concept: 'H' on a
                            ' credit sale, 'D' otherwise.
                            If dblIRV > 0 Then
                                strDH = "H"
                                strCodigoConcepto = strCodigoNuestroCobro
                                strDescripcionConcepto = strDescripcionNuestroCobro
                            ElseIf TipoDeDocumento = "FC" OrElse (ValeEmitido AndAlso ACredito <> Nothing) Then
                                strDH = "H"
                                strCodigoConcepto = strCodigoNuestroCobro
                                strDescripcionConcepto = strDescripcionNuestroCobro
                            Else
                                If ACredito Then
                                    strDH = "H"
                                Else
                                    strDH = "D"
                                End If
                                strCodigoConcepto = strCodigoDevolucionACuenta
                                strDescripcionConcepto = strDescripcionDevolucionACuenta
                            End If

                            sTrazaError = "2"
                            sSQL = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                            sSQL = sSQL & " DescripcionConcepto,GeneradoPorTpvNet,NumeroDeTienda)"
                            sSQL = sSQL & " VALUES ({0},'{1}','{2}',{3},{4},{5},'{6}','{7}','{8}',1,{9})"
                            sSQL = sSQL & " ;SELECT scope_identity();"
                            oCmd = ComandoConParametros(oC, ocT, sSQL, CodigoDeCliente, FechaOperacion.Date.ToString, SerieDocumentoImputacion, NumeroDocumento, Replace(dblImporteAmovimiento, ",", "."), intTipoDocumentoVencimiento, strDH, strCodigoConcepto, strDescripcionConcepto, NumeroDeTienda)

                            lngPosicionMov = oCmd.ExecuteScalar()

                            strPosicionMov = sTipoTienda & "-" & lngPosicionMov.ToString

                            sSQL = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                            oCmd = ComandoConParametros(oC, ocT, sSQL, strPosicionMov, "MC" & Left(SerieDocumentoImputacion & "000", 3) & Right(FechaOperacion.Date.Year, 2) & Right("00000000" & strPosicionMov.Substring(InStr(strPosicionMov, "-")), 8), lngPosicionMov)
                            oCmd.ExecuteNonQuery()
                            sTrazaError = "3"
                        End If
                        ' Journal rows still without a link take the last ledger id written,
                        ' whichever branch wrote it.
                        For intI = 0 To dsTablasRef.Tables("DiarioCaja").Rows.Count - 1
                            If strPosicionMov.Length > 0 Then
                                If dsTablasRef.Tables("DiarioCaja").Rows(intI).Item("IdMovimientoCliente") Is DBNull.Value Then
                                    dsTablasRef.Tables("DiarioCaja").Rows(intI).Item("IdMovimientoCliente") = strPosicionMov
                                End If
                            End If
                        Next
                        sTrazaError = "4"
                    End If

                    ' Any non-zero IRV leaves a receipt for that amount, unless the document is
                    ' "FC" with bIgnorarCartera.
                    If dblIRV <> 0 Then
                        If TipoDeDocumento = "FC" AndAlso bIgnorarCartera = True Then
                        Else

                            sTrazaError = "5"
                            'Generamos el recibo Anticipo por el descuadre con la caja 
                            'Buscamos el último recibo del cliente

                            sSQL = "SELECT ISNULL(UltimoNumeroReciboCliente,0) FROM Empresa WITH (UPDLOCK, HOLDLOCK)"
                            Dim lngNumRecibo As Long = ExecuteScalar(oC, sSQL, ocT)
                            lngNumRecibo = lngNumRecibo + 1

                            sSQL = "UPDATE Empresa SET UltimoNumeroReciboCliente={0}"
                            sSQL = String.Format(sSQL, lngNumRecibo)

                            ExecuteSQL(oC, sSQL, ocT)
                            sSQL = "INSERT INTO Recibos (NumeroRecibo,FechaExpedicion,NumeroDocumento,FechaDocumento,FechaVencimiento,Importe,CodigoDeCliente,FormaDePago,"
                            sSQL = sSQL & " Contabilizado,TipoDocumento,Situacion,Divisa1,Divisa2,Importe1,Importe2,Serie,NumeroDeTienda,Justificante,AñoDocumentoOrigen,"
                            sSQL = sSQL & " NumeroDocumentoOrigen,SerieDocumentoOrigen,Vendedor,EsACuenta)"
                            sSQL = sSQL & " VALUES ({0},'{1}',{2},'{3}','{4}',{5},{6},'{7}',0,{8},'CO','{9}','{10}',{11},{12},'{13}',{14},'{15}',{16},{17},'{18}',{19},0)"
                            ' This receipt has situation 'CO', the signed IRV (so a negative IRV
                            ' gives a negative receipt) and the habitual payment code. Its
                            ' Justificante comes from the last ledger id, cut to 15 characters.
                            oCmd = ComandoConParametros(oC, ocT, sSQL, lngNumRecibo, FechaOperacion.Date.ToString, NumeroDocumento, FechaOperacion.Date.ToString, FechaOperacion.Date.ToString, Replace(dblIRV, ",", "."), CodigoDeCliente, strFormaDePagoHabitual, intTipoDocumentoVencimiento, strDivisa, strDivisa1, Replace(dblIRV, ",", "."), Replace(Math.Round(dblIRV * dblFactorCambioDeDivisaADivisa1, intDecimalesDivisa1), ",", "."), SerieDocumentoImputacion, NumeroDeTienda, Mid("MC" & Left(SerieDocumentoImputacion & "000", 3) & Right(FechaOperacion.Date.Year, 2) & Right("00000000" & strPosicionMov.Substring(InStr(strPosicionMov, "-")), 8), 1, 15), FechaOperacion.Year, NumeroDocumento, SerieDocumentoImputacion, Vendedor)
                            oCmd.ExecuteNonQuery()

                            sTrazaError = "6"
                        End If
                    End If


                    ' An issued voucher is stored as an 'AN' receipt under the issued-voucher
                    ' payment code and SerieFacturas. The stored row is returned to the caller in
                    ' dttValeAImprimir.
                    If ValeEmitido Then
                        sTrazaError = "7"
                        'Generamos un anticipo por el vale emitido (Sólo en TPV Net)
                        'Buscamos el último recibo del cliente
                        sSQL = "SELECT ISNULL(UltimoNumeroReciboCliente,0) FROM Empresa WITH (UPDLOCK, HOLDLOCK)"
                        Dim lngNumRecibo As Long = ExecuteScalar(oC, sSQL, ocT)
                        lngNumRecibo = lngNumRecibo + 1

                        sSQL = "UPDATE Empresa SET UltimoNumeroReciboCliente={0}"
                        sSQL = String.Format(sSQL, lngNumRecibo)
                        ExecuteSQL(oC, sSQL, ocT)

                        ' With ImporteVales zero or positive, the amount is minus the change, so
                        ' change of 15 gives -15. With negative ImporteVales, it is ImporteVales
                        ' itself, for example -20.
                        dblImporteAmovimiento = IIf(ImporteVales >= 0, -1 * ImporteCambioVales, ImporteVales)

                        sSQL = "INSERT INTO Recibos (NumeroRecibo,FechaExpedicion,NumeroDocumento,FechaDocumento,FechaVencimiento,Importe,CodigoDeCliente,FormaDePago,"
                        sSQL = sSQL & " Contabilizado,TipoDocumento,Situacion,Divisa1,Divisa2,Importe1,Importe2,Serie,NumeroDeTienda,Justificante,AñoDocumentoOrigen,"
                        sSQL = sSQL & " NumeroDocumentoOrigen,SerieDocumentoOrigen,Vendedor,EsACuenta)"
                        sSQL = sSQL & " VALUES ({0},'{1}',{2},'{3}','{4}',{5},{6},'{7}',0,{8},'AN','{9}','{10}',{11},{12},'{13}',{14},'{15}',{16},{17},'{18}',{19},0)"
                        oCmd = ComandoConParametros(oC, ocT, sSQL, lngNumRecibo, FechaOperacion.Date.ToString, NumeroDocumento, FechaOperacion.Date.ToString, FechaOperacion.Date.ToString, Replace(dblImporteAmovimiento, ",", "."), CodigoDeCliente, strCodigoValeEmitido, intTipoDocumentoVencimiento, strDivisa, strDivisa1, Replace(dblImporteAmovimiento, ",", "."), Replace(Math.Round(dblImporteAmovimiento * dblFactorCambioDeDivisaADivisa1, intDecimalesDivisa1), ",", "."), SerieFacturas, NumeroDeTienda, "MC" & Left(SerieDocumentoImputacion & "000", 3) & Right(FechaOperacion.Date.Year, 2) & Right("00000000" & strPosicionMov.Substring(InStr(strPosicionMov, "-")), 8), FechaOperacion.Year, NumeroDocumento, SerieDocumentoImputacion, Vendedor)
                        oCmd.ExecuteNonQuery()

                        sSQL = "SELECT * FROM Recibos WHERE NumeroRecibo={0}"
                        sSQL = String.Format(sSQL, lngNumRecibo)
                        ' The receipt is read back inside the transaction, so the caller gets the
                        ' row as stored. Copy gives a separate table from the one ExecuteSQL2DT
                        ' returned, and the name "ValeAImprimir" is set on it.
                        dttValeAImprimir = ExecuteSQL2DT(oC, sSQL, ocT).Copy
                        dttValeAImprimir.TableName = "ValeAImprimir"

                        sTrazaError = "8"
                    End If

                    If ACredito Then
                        sTrazaError = "7"
                        Dim bGenerarRecibo As Boolean = True

                        ' A negative ImporteACredito first looks for a 'PC' receipt under the
                        ' credit code with the same absolute amount and type. If it finds one, it
                        ' cancels that receipt instead of writing a new one. For example, -30
                        ' cancels a pending receipt of 30; when none exists, a -30 receipt is
                        ' created below.
                        If ImporteACredito < 0 Then
                            Dim dtsRecibos As DataTable

                            'Si es un abono vamos a buscar el cargo en la cuenta de nuestro abono para cancelarlo
                            sSQL = "SELECT NumeroRecibo FROM Recibos "
                            sSQL = sSQL & " WHERE CodigoDeCliente={0} AND Importe={1} AND FormaDePago='{2}' AND Situacion='PC' AND TipoDocumento={3}"
                            oCmd = ComandoConParametros(oC, ocT, sSQL, CodigoDeCliente, Replace(Math.Abs(ImporteACredito), ",", "."), strCodigoCredito, intTipoDocumentoVencimiento)

                            dtsRecibos = LlenarDataSet(oCmd).Tables(0)

                            If Not dtsRecibos Is Nothing Then
                                If dtsRecibos.Rows.Count > 0 Then
                                    ' Only the first matching receipt is set to 'CA', even when
                                    ' several share the amount and type.
                                    ExecuteSQL(oC, "UPDATE Recibos SET Situacion='CA' WHERE NumeroRecibo=" & dtsRecibos.Rows(0).Item(0), ocT)
                                    bGenerarRecibo = False
                                End If
                            End If
                        End If

                        If bGenerarRecibo Then
                            'Buscamos el último recibo del cliente
                            sSQL = "SELECT ISNULL(UltimoNumeroReciboCliente,0) FROM Empresa WITH (UPDLOCK, HOLDLOCK)"
                            Dim lngNumRecibo As Long = ExecuteScalar(oC, sSQL, ocT)
                            lngNumRecibo = lngNumRecibo + 1

                            sSQL = "UPDATE Empresa SET UltimoNumeroReciboCliente={0}"
                            sSQL = String.Format(sSQL, lngNumRecibo)
                            ExecuteSQL(oC, sSQL, ocT)

                            sSQL = "INSERT INTO Recibos (NumeroRecibo,FechaExpedicion,NumeroDocumento,FechaDocumento,FechaVencimiento,Importe,CodigoDeCliente,FormaDePago,"
                            sSQL = sSQL & " Contabilizado,TipoDocumento,Situacion,Divisa1,Divisa2,Importe1,Importe2,Serie,NumeroDeTienda,Justificante,AñoDocumentoOrigen,"
                            sSQL = sSQL & " NumeroDocumentoOrigen,SerieDocumentoOrigen,Vendedor,EsACuenta)"
                            ' A 'PC' receipt under the credit code for the signed credit amount,
                            ' with its Justificante linked to the latest ledger id.
                            sSQL = sSQL & " VALUES ({0},'{1}',{2},'{3}','{4}',{5},{6},'{7}',0,{8},'PC','{9}','{10}',{11},{12},'{13}',{14},'{15}',{16},{17},'{18}',{19},0)"
                            oCmd = ComandoConParametros(oC, ocT, sSQL, lngNumRecibo, FechaOperacion.Date.ToString, NumeroDocumento, FechaOperacion.Date.ToString(), FechaOperacion.Date.ToString, Replace(ImporteACredito, ",", "."), CodigoDeCliente, strCodigoCredito, intTipoDocumentoVencimiento, strDivisa, strDivisa1, Replace(ImporteACredito, ",", "."), Replace(Math.Round(ImporteACredito * dblFactorCambioDeDivisaADivisa1, intDecimalesDivisa1), ",", "."), SerieDocumentoImputacion, NumeroDeTienda, "MC" & Left(SerieDocumentoImputacion & "000", 3) & Right(FechaOperacion.Date.Year, 2) & Right("00000000" & strPosicionMov.Substring(InStr(strPosicionMov, "-")), 8), FechaOperacion.Year, NumeroDocumento, SerieDocumentoImputacion, Vendedor)
                            oCmd.ExecuteNonQuery()


                            sTrazaError = "10"
                        End If
                    End If

                    ' Receipts named by the caller, second pass. The first pass already turned
                    ' every 'AN' among them into 'CA' inside this transaction, so only receipts in
                    ' other situations are handled here.
                    If ValeRecibido Then
                        sTrazaError = "11"
                        If RecibosACancelar.Rows.Count > 0 Then
                            'Caso de que le cobremos con un anticipo
                            'Cambiamos todos los anticipos a cobrados
                            Try
                                sTrazaError = "12"
                                For intI = 0 To RecibosACancelar.Rows.Count - 1
                                    sSQL = "SELECT * FROM Recibos WHERE NumeroRecibo={0}"
                                    oCmd = ComandoConParametros(oC, ocT, sSQL, RecibosACancelar.Rows(intI).Item("Recibo"))
                                    dtsMovimiento = LlenarDataSet(oCmd)
                                    ' Each such receipt becomes 'CO' and gets its own 'H' row
                                    ' under the collection concept.
                                    If dtsMovimiento.Tables(0).Rows(0).Item("Situacion") <> "AN" And dtsMovimiento.Tables(0).Rows(0).Item("Situacion") <> "CA" Then
                                        sSQL = "UPDATE Recibos SET Situacion='CO' WHERE NumeroRecibo={0}"
                                        oCmd = ComandoConParametros(oC, ocT, sSQL, RecibosACancelar.Rows(intI).Item("Recibo"))
                                        oCmd.ExecuteNonQuery()

                                        'Generamos el cargo por el descuerdo
                                        sSQL = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                                        sSQL = sSQL & " DescripcionConcepto,GeneradoPorTpvNet,NumeroDeTienda)"
                                        sSQL = sSQL & " VALUES ({0},'{1}','{2}',{3},{4},{5},'{6}','{7}','{8}',1,{9})"
                                        sSQL = sSQL & " ;SELECT scope_identity();"
                                        ' The 'H' row uses the receipt's own client, signed amount
                                        ' and document type rather than the sale's. Its
                                        ' description gets the receipt reference, cut to 50
                                        ' characters.
                                        oCmd = ComandoConParametros(oC, ocT, sSQL, dtsMovimiento.Tables(0).Rows(0).Item("CodigoDeCliente"), FechaOperacion.Date.ToString, SerieFacturas, NumeroDocumento, Replace(dtsMovimiento.Tables(0).Rows(0).Item("Importe"), ",", "."), dtsMovimiento.Tables(0).Rows(0).Item("TipoDocumento"), "H", strCodigoNuestroCobro, Mid(strDescripcionNuestroCobro & " " & dtsMovimiento.Tables(0).Rows(0).Item("Serie") & "-" & dtsMovimiento.Tables(0).Rows(0).Item("NumeroDocumento") & "/" & Right(dtsMovimiento.Tables(0).Rows(0).Item("FechaDocumento").Year.ToString, 2), 1, 50), NumeroDeTienda)

                                        lngPosicionMov = oCmd.ExecuteScalar()
                                        strPosicionMov = sTipoTienda & "-" & lngPosicionMov.ToString

                                        sSQL = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                                        oCmd = ComandoConParametros(oC, ocT, sSQL, strPosicionMov, "MC" & Left(SerieFacturas & "000", 3) & Right(FechaOperacion.Date.Year, 2) & Right("00000000" & strPosicionMov.Substring(InStr(strPosicionMov, "-")), 8), lngPosicionMov)
                                        oCmd.ExecuteNonQuery()
                                    End If
                                Next

                                sTrazaError = "13"
                            Catch ex As Exception
                                ' These catch blocks log strDescripcionTicket and the trace
                                ' marker, not ex.Message, before rolling back.
                                sMensajeError = strDescripcionTicket & " straza: " & sTrazaError
                                ocT.Rollback()
                                Aplicacion.CerrarConexion(oC)
                                Call EscribeLog(sMensajeError)
                                ProcesoCobrarOnline = False
                                Exit Function
                            End Try
                        Else
                            'Si no hay recibos que cancelar es porque se ha emitido un tiquet de devolucion para abonar a anticipos al cliente 10/07/2015
                            sTrazaError = "14"
                            ' No receipts were named, so the voucher amount is consumed against
                            ' the open receipts loaded earlier, oldest first.
                            dblImporteVale = ImporteVales

                            ' Holds the numbers of the receipts consumed, so the two passes below
                            ' can re-read them.
                            Dim tbRecibos As New DataTable
                            tbRecibos.Columns.Add("Recibo", GetType(System.Int64))

                            ' Each receipt is taken while the running amount is still positive,
                            ' and its signed Importe is added to it. ImporteVales 50 with receipts
                            ' -30 and -40 takes both (50 → 20 → -20), and a third receipt would be
                            ' left alone.
                            For intI = 0 To dttRecibosRecibidos.Rows.Count - 1
                                If dblImporteVale > 0 Then
                                    sSQL = "SELECT NumeroRecibo,Importe FROM Recibos WHERE NumeroRecibo={0}"
                                    sSQL = String.Format(sSQL, dttRecibosRecibidos.Rows(intI).Item("NumeroRecibo"))
                                    dtsMovimiento = ExecuteSQL2DS(oC, sSQL, ocT)

                                    Dim rowRecibo = tbRecibos.NewRow()
                                    rowRecibo("Recibo") = dtsMovimiento.Tables(0).Rows(0).Item("NumeroRecibo")
                                    tbRecibos.Rows.Add(rowRecibo)

                                    dblImporteVale = dblImporteVale + dtsMovimiento.Tables(0).Rows(0).Item("Importe")
                                Else : Exit For
                                End If
                            Next

                            sTrazaError = "15"
                            If tbRecibos.Rows.Count > 0 Then
                                sTrazaError = "16"
                                Try
                                    Dim bEs_Anticipo As Boolean = False
                                    Dim lngCodigoDeClienteVale As Integer = 0
                                    Dim dblImporteTotalDeRecibos As Double = 0

                                    Dim strTipoDocumentoVale As String = ""
                                    Dim strSerieNumeroVale As String = ""

                                    For intI = 0 To tbRecibos.Rows.Count - 1
                                        sSQL = "SELECT * FROM Recibos WHERE NumeroRecibo={0}"
                                        sSQL = String.Format(sSQL, tbRecibos.Rows(intI).Item("Recibo"))
                                        dtsMovimiento = ExecuteSQL2DS(oC, sSQL, ocT)

                                        ' Among the consumed receipts, each 'AN' becomes 'CA', and
                                        ' their absolute amounts are summed into one 'D'
                                        ' devolution row. Its description lists their references
                                        ' comma-separated, like "A-1/24,A-2/24", cut to 50
                                        ' characters. Client and document type come from the last
                                        ' 'AN' receipt read.
                                        If dtsMovimiento.Tables(0).Rows(0).Item("Situacion") = "AN" Then 'Si es un anticipo, lo cambiamos a cancelado
                                            sSQL = "UPDATE Recibos SET Situacion='CA' WHERE NumeroRecibo={0}"
                                            sSQL = String.Format(sSQL, tbRecibos.Rows(intI).Item("Recibo"))
                                            ExecuteSQL(oC, sSQL, ocT)

                                            bEs_Anticipo = True
                                            lngCodigoDeClienteVale = dtsMovimiento.Tables(0).Rows(0).Item("CodigoDeCliente")
                                            dblImporteTotalDeRecibos = dblImporteTotalDeRecibos + Math.Abs(dtsMovimiento.Tables(0).Rows(0).Item("Importe"))
                                            strTipoDocumentoVale = dtsMovimiento.Tables(0).Rows(0).Item("TipoDocumento")

                                            If strSerieNumeroVale <> "" Then
                                                strSerieNumeroVale = strSerieNumeroVale & ","
                                            End If

                                            strSerieNumeroVale = strSerieNumeroVale & dtsMovimiento.Tables(0).Rows(0).Item("Serie") & "-" & dtsMovimiento.Tables(0).Rows(0).Item("NumeroDocumento") & "/" & Right(dtsMovimiento.Tables(0).Rows(0).Item("FechaDocumento").Year.ToString, 2)
                                        End If
                                    Next

                                    If bEs_Anticipo Then
                                        'Generamos el cargo por el descuerdo
                                        sSQL = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                                        sSQL = sSQL & " DescripcionConcepto,GeneradoPorTpvNet,NumeroDeTienda)"
                                        sSQL = sSQL & " VALUES ({0},'{1}','{2}',{3},{4},{5},'{6}','{7}','{8}',1,{9})"
                                        sSQL = sSQL & " ;SELECT scope_identity();"
                                        oCmd = ComandoConParametros(oC, ocT, sSQL, lngCodigoDeClienteVale, FechaOperacion.Date.ToString, SerieFacturas, NumeroDocumento, Replace(dblImporteTotalDeRecibos, ",", "."), strTipoDocumentoVale, "D", strCodigoDevolucionAnticipo, Mid(strDescripcionDevolucionAnticipo & " " & strSerieNumeroVale, 1, 50), NumeroDeTienda)
                                        lngPosicionMov = oCmd.ExecuteScalar()

                                        strPosicionMov = sTipoTienda & "-" & lngPosicionMov.ToString

                                        sSQL = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                                        oCmd = ComandoConParametros(oC, ocT, sSQL, strPosicionMov, "MC" & Left(SerieFacturas & "000", 3) & Right(FechaOperacion.Date.Year, 2) & Right("00000000" & strPosicionMov.Substring(InStr(strPosicionMov, "-")), 8), lngPosicionMov)
                                        oCmd.ExecuteNonQuery()

                                        If Not dsTablasRef.Tables("DiarioCaja") Is Nothing Then
                                            'Buscamos en que lugar del diario de caja viene la devolucion de anticipo
                                            For intJ As Integer = 0 To dsTablasRef.Tables("DiarioCaja").Rows.Count - 1
                                                ' Here the journal row is matched on its signed
                                                ' Importe equalling the summed absolute total, with
                                                ' no concept or payment-code test, unlike the
                                                ' named-receipt case.
                                                If dsTablasRef.Tables("DiarioCaja").Rows(intJ).Item("Importe") = dblImporteTotalDeRecibos Then
                                                    dsTablasRef.Tables("DiarioCaja").Rows(intJ).Item("IdMovimientoCliente") = strPosicionMov
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                    End If
                                    sTrazaError = "17"
                                Catch ex As Exception
                                    sMensajeError = strDescripcionTicket & " straza:" & sTrazaError
                                    ocT.Rollback()
                                    Aplicacion.CerrarConexion(oC)
                                    Call EscribeLog(sMensajeError)
                                    ProcesoCobrarOnline = False
                                    Exit Function
                                End Try

                                sTrazaError = "18"

                                Try
                                    For intI = 0 To tbRecibos.Rows.Count - 1
                                        sSQL = "SELECT * FROM Recibos WHERE NumeroRecibo={0}"
                                        sSQL = String.Format(sSQL, tbRecibos.Rows(intI).Item("Recibo"))
                                        dtsMovimiento = ExecuteSQL2DS(oC, sSQL, ocT)
                                        ' Same second pass as for named receipts: any consumed
                                        ' receipt that is neither 'AN' nor 'CA' now becomes 'CO'
                                        ' with its own 'H' row.
                                        If dtsMovimiento.Tables(0).Rows(0).Item("Situacion") <> "AN" And dtsMovimiento.Tables(0).Rows(0).Item("Situacion") <> "CA" Then
                                            sSQL = "UPDATE Recibos SET Situacion='CO' WHERE NumeroRecibo={0}"
                                            sSQL = String.Format(sSQL, tbRecibos.Rows(intI).Item("Recibo"))
                                            ExecuteSQL(oC, sSQL, ocT)

                                            'Generamos el cargo por el descuerdo
                                            sSQL = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                                            sSQL = sSQL & " DescripcionConcepto,GeneradoPorTpvNet,NumeroDeTienda)"
                                            sSQL = sSQL & " VALUES ({0},'{1}','{2}',{3},{4},{5},'{6}','{7}','{8}',1,{9})"
                                            sSQL = sSQL & " ;SELECT scope_identity();"
                                            oCmd = ComandoConParametros(oC, ocT, sSQL, dtsMovimiento.Tables(0).Rows(0).Item("CodigoDeCliente"), FechaOperacion.Date.ToString, SerieFacturas, NumeroDocumento, Replace(dtsMovimiento.Tables(0).Rows(0).Item("Importe"), ",", "."), dtsMovimiento.Tables(0).Rows(0).Item("TipoDocumento"), "H", strCodigoNuestroCobro, Mid(strDescripcionNuestroCobro & " " & dtsMovimiento.Tables(0).Rows(0).Item("Serie") & "-" & dtsMovimiento.Tables(0).Rows(0).Item("NumeroDocumento") & "/" & Right(dtsMovimiento.Tables(0).Rows(0).Item("FechaDocumento").Year.ToString, 2), 1, 50), NumeroDeTienda)

                                            lngPosicionMov = oCmd.ExecuteScalar()

                                            strPosicionMov = sTipoTienda & "-" & lngPosicionMov.ToString

                                            sSQL = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                                            oCmd = ComandoConParametros(oC, ocT, sSQL, strPosicionMov, "MC" & Left(SerieFacturas & "000", 3) & Right(FechaOperacion.Date.Year, 2) & Right("00000000" & strPosicionMov.Substring(InStr(strPosicionMov, "-")), 8), lngPosicionMov)
                                            oCmd.ExecuteNonQuery()
                                        End If
                                    Next

                                    sTrazaError = "19"
                                Catch ex As Exception
                                    sMensajeError = strDescripcionTicket & " straza: " & sTrazaError
                                    ocT.Rollback()
                                    Aplicacion.CerrarConexion(oC)
                                    Call EscribeLog(sMensajeError)
                                    ProcesoCobrarOnline = False
                                    Exit Function
                                End Try
                            End If

                            'Si hay descuadre entre lo que nos ha pagado del vale (devolucion de anticipo) y si dicha devolucion no se ha podido abonar integramente 10/07/2015
                            If dblImporteVale <> 0 Then 'Anticipo recibido
                                ' Whatever remains of the voucher amount after consumption becomes
                                ' a new receipt and a ledger row for the signed remainder. A
                                ' remainder of zero writes nothing.
                                sTrazaError = "20"
                                'Creamos un anticipo al cliente
                                sSQL = "SELECT ISNULL(UltimoNumeroReciboCliente,0) FROM Empresa WITH (UPDLOCK, HOLDLOCK)"
                                Dim lngNumRecibo As Long = ExecuteScalar(oC, sSQL, ocT)
                                lngNumRecibo = lngNumRecibo + 1

                                sSQL = "UPDATE Empresa SET UltimoNumeroReciboCliente={0}"
                                sSQL = String.Format(sSQL, lngNumRecibo)
                                ExecuteSQL(oC, sSQL, ocT)

                                Dim strEstadoRecibo As String

                                ' A negative remainder gives an 'AN' receipt with an 'H' advance
                                ' row; a positive one gives a 'PC' receipt with a 'D' devolution
                                ' row. The -20 from the example writes an 'AN' receipt and an 'H'
                                ' row of -20; an unconsumed voucher of 50 writes a 'PC' receipt of
                                ' 50.
                                If dblImporteVale < 0 Then
                                    strEstadoRecibo = "AN"
                                    strDH = "H"
                                    strCodigoConcepto = strCodigoAnticipo
                                    strDescripcionConcepto = strDescripcionAnticipo
                                Else
                                    strEstadoRecibo = "PC"
                                    strDH = "D"
                                    strCodigoConcepto = strCodigoDevolucionAnticipo
                                    strDescripcionConcepto = strDescripcionDevolucionAnticipo
                                End If

                                sSQL = "INSERT INTO Recibos (NumeroRecibo,FechaExpedicion,NumeroDocumento,FechaDocumento,FechaVencimiento,Importe,CodigoDeCliente,FormaDePago,"
                                sSQL = sSQL & " Contabilizado,TipoDocumento,Situacion,Divisa1,Divisa2,Importe1,Importe2,Serie,NumeroDeTienda,Justificante,AñoDocumentoOrigen,"
                                sSQL = sSQL & " NumeroDocumentoOrigen,SerieDocumentoOrigen,Vendedor,EsACuenta)"
                                sSQL = sSQL & " VALUES ({0},'{1}',{2},'{3}','{4}',{5},{6},'{7}',0,{8},'{9}','{10}','{11}',{12},{13},'{14}',{15},'{16}',{17},{18},'{19}',{20},0)"
                                ' Here the situation is the quoted {9} parameter, so every later
                                ' placeholder is shifted by one compared with the other receipt
                                ' inserts.
                                oCmd = ComandoConParametros(oC, ocT, sSQL, lngNumRecibo, FechaOperacion.Date.ToString, NumeroDocumento, FechaOperacion.Date.ToString, FechaOperacion.Date.ToString, Replace(dblImporteVale, ",", "."), CodigoDeCliente, strFormaDePagoHabitual, intTipoDocumentoVencimiento, strEstadoRecibo, strDivisa, strDivisa1, Replace(dblImporteVale, ",", "."), Replace(Math.Round(dblImporteVale * dblFactorCambioDeDivisaADivisa1, intDecimalesDivisa1), ",", "."), SerieDocumentoImputacion, NumeroDeTienda, "MC" & Left(SerieDocumentoImputacion & "000", 3) & Right(FechaOperacion.Date.Year, 2) & Right("00000000" & strPosicionMov.Substring(InStr(strPosicionMov, "-")), 8), FechaOperacion.Year, NumeroDocumento, SerieDocumentoImputacion, Vendedor)
                                oCmd.ExecuteNonQuery()

                                'Generamos el cargo por la devolución del anticipo
                                sSQL = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                                sSQL = sSQL & " DescripcionConcepto,GeneradoPorTpvNet,NumeroDeTienda)"
                                sSQL = sSQL & " VALUES ({0},'{1}','{2}',{3},{4},{5},'{6}','{7}','{8}',1,{9})"
                                sSQL = sSQL & " ;SELECT scope_identity();"
                                oCmd = ComandoConParametros(oC, ocT, sSQL, CodigoDeCliente, FechaOperacion.Date.ToString, SerieDocumentoImputacion, NumeroDocumento, Replace(dblImporteVale, ",", "."), intTipoDocumentoVencimiento, strDH, strCodigoConcepto, strDescripcionConcepto, NumeroDeTienda)
                                lngPosicionMov = oCmd.ExecuteScalar()

                                strPosicionMov = sTipoTienda & "-" & lngPosicionMov.ToString

                                sSQL = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                                oCmd = ComandoConParametros(oC, ocT, sSQL, strPosicionMov, "MC" & Left(SerieDocumentoImputacion & "000", 3) & Right(FechaOperacion.Date.Year, 2) & Right("00000000" & strPosicionMov.Substring(InStr(strPosicionMov, "-")), 8), lngPosicionMov)
                                oCmd.ExecuteNonQuery()

                                sTrazaError = "21"
                            End If
                        End If
                    End If
                Else
                    ' Reached only for a sale with no voucher, no credit and a document other than
                    ' "FC". Journal rows are linked, overwriting any earlier link, to the id left
                    ' by the named-receipt step; when that step wrote nothing, they stay as they
                    ' are.
                    sTrazaError = "HE COBRADO UN ENCARGO Y TENIA UN ACUENTA"

                    ' This only changes the trace text; the loop below does its own check for the
                    ' table.
                    If dsTablasRef.Tables("DiarioCaja") Is Nothing Then
                        sTrazaError = "dttDiarioCaja is nothing al cancelar un encargo"
                    End If
                    'pongo el código de encargo
                    sTrazaError = "strPosicionMov: " & strPosicionMov
                    If Not dsTablasRef.Tables("DiarioCaja") Is Nothing Then
                        For intI = 0 To dsTablasRef.Tables("DiarioCaja").Rows.Count - 1
                            If strPosicionMov.Length > 0 Then
                                dsTablasRef.Tables("DiarioCaja").Rows(intI).Item("IdMovimientoCliente") = strPosicionMov
                            End If
                        Next
                    End If
                End If

                sTrazaError = "22"

                'Si se ha emitido alguna tarjeta regalo, crearemos el recibo como anticipo del cliente 03/10/2013
                If Not dsTablasRef.Tables("TarjetaRegalo") Is Nothing Then
                    ' Each gift-card row is handled by its sign. A negative Importe closes the
                    ' 'AN' receipt recorded for that card, while zero or positive opens a new one.
                    For intI = 0 To dsTablasRef.Tables("TarjetaRegalo").Rows.Count - 1
                        If dsTablasRef.Tables("TarjetaRegalo").Rows(intI).Item("Importe") < 0 Then
                            ' The card code is bound as a parameter and compared with LIKE, so it
                            ' matches Observaciones exactly unless it contains LIKE wildcards.
                            ' Only the first match is closed, and a card with no open 'AN' receipt
                            ' writes nothing.
                            sSQL = "SELECT * FROM Recibos WHERE Observaciones like '{0}' AND Situacion='AN'"
                            oCmd = ComandoConParametros(oC, ocT, sSQL, dsTablasRef.Tables("TarjetaRegalo").Rows(intI).Item("Tarjeta"))
                            dtsMovimiento = LlenarDataSet(oCmd)
                            If dtsMovimiento.Tables(0).Rows.Count > 0 Then
                                sSQL = "UPDATE Recibos SET Situacion='CO' WHERE NumeroRecibo=" & dtsMovimiento.Tables(0).Rows(0).Item("NumeroRecibo")
                                ExecuteSQL(oC, sSQL, ocT)

                                sSQL = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                                sSQL = sSQL & " DescripcionConcepto,GeneradoPorTpvNet,NumeroDeTienda)"
                                sSQL = sSQL & " VALUES ({0},'{1}','{2}',{3},{4},{5},'{6}','{7}','{8}',1,{9})"
                                sSQL = sSQL & " ;SELECT scope_identity();"
                                ' The 'H' row negates the stored receipt amount (a stored 25 posts
                                ' -25). It is charged to the receipt's own client and document
                                ' type.
                                oCmd = ComandoConParametros(oC, ocT, sSQL, dtsMovimiento.Tables(0).Rows(0).Item("CodigoDeCliente"), FechaOperacion.Date.ToString, SerieFacturas, NumeroDocumento, Replace(dtsMovimiento.Tables(0).Rows(0).Item("Importe") * -1, ",", "."), dtsMovimiento.Tables(0).Rows(0).Item("TipoDocumento"), "H", strCodigoNuestroCobro, Mid(strDescripcionNuestroCobro & " " & dtsMovimiento.Tables(0).Rows(0).Item("Serie") & "-" & dtsMovimiento.Tables(0).Rows(0).Item("NumeroDocumento") & "/" & Right(dtsMovimiento.Tables(0).Rows(0).Item("FechaDocumento").Year.ToString, 2), 1, 50), NumeroDeTienda)

                                lngPosicionMov = oCmd.ExecuteScalar()

                                strPosicionMov = sTipoTienda & "-" & lngPosicionMov.ToString

                                sSQL = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                                oCmd = ComandoConParametros(oC, ocT, sSQL, strPosicionMov, "MC" & Left(SerieFacturas & "000", 3) & Right(FechaOperacion.Date.Year, 2) & Right("00000000" & strPosicionMov.Substring(InStr(strPosicionMov, "-")), 8), lngPosicionMov)
                                oCmd.ExecuteNonQuery()
                            End If
                        Else
                            'Buscamos el último recibo del cliente
                            sSQL = "SELECT ISNULL(UltimoNumeroReciboCliente,0) FROM Empresa WITH (UPDLOCK, HOLDLOCK)"
                            Dim lngNumRecibo As Long = ExecuteScalar(oC, sSQL, ocT)
                            lngNumRecibo = lngNumRecibo + 1

                            sSQL = "UPDATE Empresa SET UltimoNumeroReciboCliente={0}"
                            sSQL = String.Format(sSQL, lngNumRecibo)
                            ExecuteSQL(oC, sSQL, ocT)

                            Dim strEstadoRecibo As String
                            ' The new 'AN' receipt holds the card amount and stores the card code
                            ' in Observaciones. That is the value the lookup above matches when a
                            ' negative row for the same card arrives.
                            strEstadoRecibo = "AN"
                            strDH = "H"
                            strCodigoConcepto = strCodigoAnticipo
                            strDescripcionConcepto = strDescripcionAnticipo

                            sSQL = "INSERT INTO Recibos (NumeroRecibo,FechaExpedicion,NumeroDocumento,FechaDocumento,FechaVencimiento,Importe,CodigoDeCliente,FormaDePago,"
                            sSQL = sSQL & " Contabilizado,TipoDocumento,Situacion,Divisa1,Divisa2,Importe1,Importe2,Serie,NumeroDeTienda,Justificante,AñoDocumentoOrigen,"
                            sSQL = sSQL & " NumeroDocumentoOrigen,SerieDocumentoOrigen,Vendedor,EsACuenta,Observaciones)"
                            sSQL = sSQL & " VALUES ({0},'{1}',{2},'{3}','{4}',{5},{6},'{7}',0,{8},'{9}','{10}','{11}',{12},{13},'{14}',{15},'{16}',{17},{18},'{19}',{20},0,'{21}')"
                            oCmd = ComandoConParametros(oC, ocT, sSQL, lngNumRecibo, FechaOperacion.Date.ToString, NumeroDocumento, FechaOperacion.Date.ToString, FechaOperacion.Date.ToString, Replace(dsTablasRef.Tables("TarjetaRegalo").Rows(intI).Item("Importe"), ",", "."), CodigoDeCliente, strFormaDePagoHabitual, intTipoDocumentoVencimiento, strEstadoRecibo, strDivisa, strDivisa1, Replace(dsTablasRef.Tables("TarjetaRegalo").Rows(intI).Item("Importe"), ",", "."), Replace(Math.Round(dsTablasRef.Tables("TarjetaRegalo").Rows(intI).Item("Importe") * dblFactorCambioDeDivisaADivisa1, intDecimalesDivisa1), ",", "."), SerieDocumentoImputacion, NumeroDeTienda, "MC" & Left(SerieDocumentoImputacion & "000", 3) & Right(FechaOperacion.Date.Year, 2) & Right("00000000" & strPosicionMov.Substring(InStr(strPosicionMov, "-")), 8), FechaOperacion.Year, NumeroDocumento, SerieDocumentoImputacion, Vendedor, dsTablasRef.Tables("TarjetaRegalo").Rows(intI).Item("Tarjeta"))
                            oCmd.ExecuteNonQuery()

                            sSQL = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                            sSQL = sSQL & " DescripcionConcepto,GeneradoPorTpvNet,NumeroDeTienda)"
                            sSQL = sSQL & " VALUES ({0},'{1}','{2}',{3},{4},{5},'{6}','{7}','{8}',1,{9})"
                            sSQL = sSQL & " ;SELECT scope_identity();"
                            oCmd = ComandoConParametros(oC, ocT, sSQL, CodigoDeCliente, FechaOperacion.Date.ToString, SerieDocumentoImputacion, NumeroDocumento, Replace(dsTablasRef.Tables("TarjetaRegalo").Rows(intI).Item("Importe"), ",", "."), intTipoDocumentoVencimiento, strDH, strCodigoConcepto, strDescripcionConcepto, NumeroDeTienda)

                            lngPosicionMov = oCmd.ExecuteScalar()

                            strPosicionMov = sTipoTienda & "-" & lngPosicionMov.ToString

                            sSQL = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                            oCmd = ComandoConParametros(oC, ocT, sSQL, strPosicionMov, "MC" & Left(SerieDocumentoImputacion & "000", 3) & Right(FechaOperacion.Date.Year, 2) & Right("00000000" & strPosicionMov.Substring(InStr(strPosicionMov, "-")), 8), lngPosicionMov)
                            oCmd.ExecuteNonQuery()
                        End If
                    Next
                End If

                sTrazaError = "23"
                ' Commit happens only here, after every step has succeeded. The connection is then
                ' closed and True returned.
                ocT.Commit()
                Aplicacion.CerrarConexion(oC)

                ProcesoCobrarOnline = True

            Catch ex As Exception
                ' After Commit or Rollback, a SqlTransaction's Connection is Nothing. This guard
                ' skips a second rollback when the failure comes after the transaction has
                ' finished, for example in CerrarConexion after Commit.
                If ocT.Connection IsNot Nothing Then ocT.Rollback()
                Aplicacion.CerrarConexion(oC)
                sMensajeError = ex.Message & " straza: " & sTrazaError
                Call EscribeLog(sMensajeError)
                ProcesoCobrarOnline = False
            End Try
        End If
    End Function

    Private Shared Function ComandoConParametros(ByVal oC As SqlConnection, ByVal ocT As SqlTransaction, ByVal sFormato As String, ByVal ParamArray aValores() As Object) As SqlCommand
        Dim oCmd As New SqlCommand()
        oCmd.Connection = oC
        oCmd.Transaction = ocT
        For intP As Integer = 0 To aValores.Length - 1
            Dim sNombre As String = "@p" & intP.ToString
            Dim oValor As Object = aValores(intP)
            Dim decValor As Decimal
            ' The test and replacement are per index and include the closing brace, so "{1}" never
            ' matches inside "{10}"; that one is left for its own turn.
            If sFormato.Contains("'{" & intP.ToString & "}'") Then
                sFormato = sFormato.Replace("'{" & intP.ToString & "}'", sNombre)
                oValor = Convert.ToString(oValor)
            ElseIf TypeOf oValor Is String AndAlso Decimal.TryParse(CStr(oValor), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, decValor) Then
                oValor = decValor
            End If
            sFormato = sFormato.Replace("{" & intP.ToString & "}", sNombre)
            ' Every value gets a parameter, even if its placeholder does not occur in the
            ' template.
            oCmd.Parameters.AddWithValue(sNombre, If(oValor Is Nothing, DBNull.Value, oValor))
        Next
        oCmd.CommandText = sFormato
        Return oCmd
    End Function

    ''' <summary>
    ''' Fills a new DataSet from the command. The command already carries the open connection and
    ''' transaction, so the read runs inside the caller's transaction. Only the adapter is disposed;
    ''' the command and connection stay with the caller.
    ''' </summary>
    Private Shared Function LlenarDataSet(ByVal oCmd As SqlCommand) As DataSet
        Dim dtsDatos As New DataSet
        Using oDA As New SqlDataAdapter(oCmd)
            oDA.Fill(dtsDatos)
        End Using
        Return dtsDatos
    End Function

End Class
