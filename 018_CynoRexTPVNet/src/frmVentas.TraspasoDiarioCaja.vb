' Records the current sale, held in the shared Venta object, in the cash journal (table
' DiarioCaja). It writes one row for each non-zero payment amount in Venta.ImportesDePago, rows
' that consume order advances, rows for cancelled receipts when a voucher is received, a change
' row, and a zero-amount row for a free sale. The single shared function reads Venta's header,
' lines, client and payment tables and several shared settings (store, till, currency, decimal
' separator, gateway flag). It builds each INSERT as text and runs it through VGSQL. It returns
' the identities it reads back, in insertion order, or Nothing after logging an error.
#Region "Imports"

Imports TelviZa.Win.Controls
Imports CynoRex.TPV.Net.Helpers
Imports CynoRex.Win.Helpers.SqlHelpers
Imports CynoRex.Win.Helpers
Imports CynoRex.Win.Helpers.HelpersHTML
Imports CynoRex.SyncService.Sync
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports CynoRex.TPV.Net.Helpers.DAL
Imports DevExpress.XtraBars
Imports DevExpress

#End Region

Partial Public Class frmVentas
    Inherits XtraForm

#Region "Traspaso DiarioCaja"
    ''' <summary>
    ''' RecibosACancelar holds DataTables, and only the first row of each is read; AnticiposEncargo
    ''' holds receipt numbers. No transaction is opened here, so rows inserted before an exception
    ''' stay in the table even though the caller receives Nothing.
    ''' </summary>
    Public Shared Function ActualizaDiarioDeCaja(Optional ByVal blnCambioEnUnVale As Boolean = False, Optional ByVal RecibosACancelar As ArrayList = Nothing, Optional ByVal AnticiposEncargo As ArrayList = Nothing) As ArrayList
        Dim lngIDRegistroDiarioCaja As Long
        Dim strSQL As String = ""
        ' Despite its name, this flag only decides whether the free-sale row at the end is
        ' written. It turns True for any non-zero payment row and for the change row.
        Dim blnCobradoACredito As Boolean
        blnCobradoACredito = False
        ' Collects the identity read back after each insert that requests one. Rows written for
        ' RecibosACancelar are never added.
        Dim arrIDsRegistrosDiarioCaja As New ArrayList
        Dim blnFormaDePagoEntregaACuenta As Boolean
        Dim blnFormaDePagoValeRecibido As Boolean = False
        Dim strDescripcionDiarioCaja As String
        ' Holds the payment code written to the main row of the current payment. The
        ' advance-return branch swaps it for the habitual code.
        Dim strFormaDePagoHabitual As String
        ' Keeps its value across loop iterations. It is the payment code later reused for the
        ' advance-consumption rows.
        Dim strFormaDeCobro As String = ""
        Dim intNumeroDeDocumento As Integer
        ' Declared outside the loop, so after the loop it holds the code of the last payment row.
        ' The change row relies on that value.
        Dim strFormaDePago As String = ""
        Dim intEsUnaMoneda As Integer
        Dim intCodigoVendedor As Integer
        Dim strOperacion As String

        Try
            For intRow = 0 To Venta.ImportesDePago.Rows.Count - 1
                ' Reset for each payment; True means the advances already produced this payment's
                ' rows, so the main insert must be skipped.
                blnFormaDePagoEntregaACuenta = False
                strFormaDePago = Venta.ImportesDePago.Rows(intRow)("FormaDePago")
                'Si lo que recibimos con el cliente es un anticipo realmente estamos creditando su cuenta
                'con la plata del anticipo. Esto quiere decir que lo que se produce es una nota de credito
                'por la venta de hoy y un anticipo recibido por la misma plata.
                Dim dblImporte As Double
                ' Rounded to the company's number of decimals before the zero test. With 2
                ' decimals, an amount of 0.004 becomes 0 and that payment writes nothing.
                dblImporte = Math.Round(Venta.ImportesDePago.Rows(intRow)("ImporteDivOrigenNuevo"), CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)
                If Not (dblImporte = 0) Then
                    Dim dblValorEntrada As Double

                    ' documento
                    Dim strConcatenaADescripcionDoc As String
                    Dim strConcepto As String
                    strConcatenaADescripcionDoc = ""
                    strConcepto = ""
                    strFormaDePagoHabitual = Venta.ImportesDePago.Rows(intRow)("FormaDePago")
                    ' An issued voucher goes in as a payment ('P') with the sign flipped, so 25 is
                    ' stored as -25. Every other payment code is a collection ('C') with its sign
                    ' kept.
                    If strFormaDePago = Parametros.FormasDePago.Configuracion.strCodigoValeEmitido Then
                        strOperacion = "P"
                        dblValorEntrada = Math.Round(-1 * dblImporte, CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)
                    Else
                        strOperacion = "C"
                        dblValorEntrada = Math.Round(dblImporte, CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)
                    End If
                    'Ticket o Factura con codigo de vendedor
                    If Venta.Cabecera.Rows(0)("CodigoDeVendedorUltimo") = 0 Then
                        intCodigoVendedor = Venta.Lineas.Rows(0)("CodigoDeVendedor")
                    Else
                        intCodigoVendedor = Venta.Cabecera.Rows(0)("CodigoDeVendedorUltimo")
                    End If

                    ' For "PC" or any other type, the description and concept stay empty, and
                    ' intNumeroDeDocumento keeps the value from an earlier iteration (0 on the
                    ' first).
                    Select Case Venta.Cabecera.Rows(0)("TipoDeDocumento")
                        Case "TK"
                            intNumeroDeDocumento = Venta.Cabecera.Rows(0)("NumeroDeDocumento")
                            ' Produces the translated word followed by ": ", the number and
                            ' Venta.sIdentificacionTicketFacturado. When the origin document is
                            ' "PC", " / EC: " and the origin number are appended.
                            strConcatenaADescripcionDoc = (CadenaTraducidaT("Generico", "Ticket", False)) & ": " & intNumeroDeDocumento & Venta.sIdentificacionTicketFacturado
                            strConcepto = "TK"
                            If Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "PC" Then
                                strConcatenaADescripcionDoc &= " / EC: " & Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen")
                            End If
                        Case "FC"
                            intNumeroDeDocumento = Venta.Cabecera.Rows(0)("NumeroDeDocumento")
                            strConcatenaADescripcionDoc = (CadenaTraducidaT("Generico", "Factura", False)) & ": " & intNumeroDeDocumento
                            strConcepto = "FC"
                            If Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "PC" Then
                                strConcatenaADescripcionDoc &= " / EC: " & Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen")
                            End If
                        Case "PC"
                    End Select
                    Dim strSQLEsMoneda As String
                    ' EsMoneda is read per payment code, with NULL read as 0. The code is
                    ' concatenated straight into the query text.
                    strSQLEsMoneda = "SELECT CASE WHEN EsMoneda IS NULL THEN 0 ELSE EsMoneda END" & _
                                        " FROM FormasDePago WHERE FormaDePago='" & strFormaDePago & "'"


                    intEsUnaMoneda = VGSQL.ExecuteSQLScalar(strSQLEsMoneda, True)

                    ' Only when the sale went through the payment gateway and the code's EsMoneda
                    ' is 1. Then " (F)" is appended when PayLINK.PedirFirma is "S", and " (P)"
                    ' otherwise.
                    If blnCobradoConPasarelaPago AndAlso intEsUnaMoneda = 1 Then
                        If PasarelaPago.PayLINK.PedirFirma = "S" Then
                            strConcatenaADescripcionDoc &= " (F)"
                        Else
                            strConcatenaADescripcionDoc &= " (P)"
                        End If
                    End If

                    ' Tracks the collection code across payments, ignoring advance payments. For
                    ' payments X, habitual H, then Y, the code becomes X, then H, and stays H,
                    ' because only the first code or the habitual one is taken.
                    If Not strFormaDePago = Parametros.FormasDePago.Configuracion.strCodigoPagoEntregaACuenta Then
                        If strFormaDeCobro = "" OrElse strFormaDePago = Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual Then
                            strFormaDeCobro = strFormaDePago
                        End If
                    End If
                    If strFormaDePago = Parametros.FormasDePago.Configuracion.strCodigoPagoEntregaACuenta Then
                        'el anticipo puede consumirse en lineas de encargo, en varios encargos a la vez
                        'Antes de hacer nada se localizan los encargos de los que procede el anticipo
                        If Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "PC" AndAlso Not AnticiposEncargo Is Nothing AndAlso AnticiposEncargo.Count > 0 Then
                            'Entrega a cuenta


                            Dim dblImporteAnticipo As Double
                            Dim dblValorAnticipo As Double
                            Dim dttRecibo As DataTable = Nothing

                            ' The remainder still to spread over the receipts, always positive
                            ' whatever the sign of the payment.
                            dblImporteAnticipo = Math.Abs(dblImporte)
                            ' Receipts are used in the order given, and the walk stops as soon as
                            ' the rounded remainder reaches zero.
                            For intIndexEncargo = 0 To AnticiposEncargo.Count - 1
                                If Math.Round(dblImporteAnticipo, CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte) = 0 Then Exit For
                                ' The receipt is fetched through the web service when both the
                                ' global flag and the store's OnlineClienteTesoreria are set.
                                ' Otherwise it comes from the local Recibos table. Either way, row
                                ' 0 is assumed to exist.
                                If blnUtilizarWS AndAlso dttTienda.Rows(0)("OnlineClienteTesoreria") Then
                                    CynoRex.TPV.Net.Helpers.DAL.Rutinas.ObtenerReciboWS(dttRecibo, AnticiposEncargo(intIndexEncargo))
                                Else
                                    dttRecibo = VGSQL.ExecuteSQL2DT("SELECT * FROM Recibos WHERE NumeroRecibo=" & AnticiposEncargo(intIndexEncargo), False, True)

                                End If

                                ' Only order-type receipts write a row and reduce the remainder;
                                ' any other type is passed over.
                                If dttRecibo.Rows(0)("TipoDocumento") = TipoDocumento.TPVEncargo Then
                                    ' Prefers the collection code found in earlier payment rows
                                    ' and falls back to the receipt's own code. IIf evaluates both
                                    ' arguments, so the receipt column is read either way.
                                    Dim strFormaDePagoAnticipo As String = IIf(Not strFormaDeCobro = "", strFormaDeCobro, dttRecibo.Rows(0)("FormaDePago"))
                                    ' With a remainder of 30 and a receipt of -50, 50 > 30, so -30
                                    ' is booked and the remainder becomes 0. With a receipt of
                                    ' -20, the stored -20 is booked and the remainder becomes 10.
                                    If Math.Abs(dttRecibo.Rows(0)("Importe")) > dblImporteAnticipo Then
                                        dblValorAnticipo = Math.Round(-1 * dblImporteAnticipo, CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)
                                    Else
                                        dblValorAnticipo = dttRecibo.Rows(0)("Importe")
                                    End If
                                    dblImporteAnticipo -= Math.Abs(dblValorAnticipo)
                                    ' Cuts everything from "-C" onward, so "E123-C2" gives InStr 5
                                    ' and Mid(…,1,4) = "E123". A number without "-C" is used
                                    ' unchanged.
                                    Dim strDocumentoEncargo As String = Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen")
                                    If InStr(Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen"), "-C") > 0 Then
                                        strDocumentoEncargo = Mid(Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen"), 1, InStr(Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen"), "-C") - 1)
                                    End If
                                    strDescripcionDiarioCaja = String.Format(Parametros.PedidoCliente.Configuracion.strDescripcionDevolucionEncargoEnDiario, strDocumentoEncargo)
                                    ' One row per consumed receipt, written as a collection 'C'
                                    ' with situation 'P' and the advance-return concept. Ticket is
                                    ' the sale's number, and CobradoACredito is 1 whenever
                                    ' Venta.ImporteACredito is non-zero.
                                    strSQL = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Concepto, "
                                    strSQL = strSQL & " FormaDePago, CobroOPago, Importe, "
                                    strSQL = strSQL & " Situacion, Vendedor,ConceptoId, Cliente, Divisa,"
                                    strSQL = strSQL & " CodigoDeCliente, Serie, Impreso, "
                                    strSQL = strSQL & " Cancelado, PosicionCinta, FormatoDocumento, EnviadoACentral,CobradoACredito)"
                                    ' The date goes in as text converted with style 103
                                    ' (dd/mm/yyyy), so FechaOperacion.ToString must give
                                    ' day-month-year order under the running culture.
                                    strSQL = strSQL & " VALUES (" & intNumeroDeTienda & "," & intNumeroDeCaja & ",CONVERT(Datetime,'" & Venta.Cabecera.Rows(0)("FechaOperacion").ToString & "',103),"
                                    strSQL = strSQL & Venta.Cabecera.Rows(0)("NumeroDeDocumento") & ","
                                    strSQL = strSQL & "N'" & strDescripcionDiarioCaja & "',N'" & strFormaDePagoAnticipo & "','C',"
                                    ' Swaps the culture's decimal separator for "." so SQL reads
                                    ' the number correctly; under a comma culture, -30,5 becomes
                                    ' -30.5.
                                    strSQL = strSQL & Replace(dblValorAnticipo, sSeparadorDecimales, ".") & ","
                                    strSQL = strSQL & "'P'," & Venta.Cabecera.Rows(0)("CodigoDeVendedorUltimo") & ",N'" & Parametros.Conceptos.Configuracion.strCodigoDevolucionACuenta & "',"
                                    strSQL = strSQL & Venta.Cliente.Rows(0)("CodigoDeCliente") & ",N'" & strDivisa & "',"
                                    strSQL = strSQL & Venta.Cliente.Rows(0)("CodigoDeCliente") & ",N'"
                                    strSQL = strSQL & Venta.Cabecera.Rows(0)("SerieDocumento") & "'," & IIf(Venta.Cabecera.Rows(0)("DocumentoImpreso"), 1, 0) & ",0,"
                                    strSQL = strSQL & Venta.Cabecera.Rows(0)("PosicionCinta") & ",N'" & Venta.Cabecera.Rows(0)("FormatoDocumento") & "',0,"
                                    strSQL = strSQL & IIf(Venta.ImporteACredito = 0, 0, 1) & ")"
                                    ' On full SQL Server the identity comes back in the same batch
                                    ' via scope_identity. On the compact engine the insert runs
                                    ' first and @@IDENTITY is queried as a separate command.
                                    If Not blnSQLCompac Then
                                        strSQL &= " ;SELECT scope_identity();"
                                        lngIDRegistroDiarioCaja = VGSQL.ExecuteSQLScalar(strSQL, True)
                                    Else
                                        VGSQL.ExecuteSQL(strSQL, False, True)
                                        strSQL = "SELECT @@IDENTITY"
                                        lngIDRegistroDiarioCaja = VGSQL.ExecuteSQLScalar(strSQL, True)
                                    End If
                                    arrIDsRegistrosDiarioCaja.Add(lngIDRegistroDiarioCaja)
                                End If
                            Next
                            ' Set even when no receipt qualified, so this payment's main insert is
                            ' skipped in every case once advances were passed in.
                            blnFormaDePagoEntregaACuenta = True
                        Else
                            ' Plain advance return: the sign is flipped, the concept is the
                            ' advance-return code and the habitual payment code is used. For
                            ' order-based sales the description becomes the configured template
                            ' filled with the order number.
                            dblValorEntrada *= -1
                            strConcepto = Parametros.Conceptos.Configuracion.strCodigoDevolucionACuenta
                            strFormaDePagoHabitual = Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual
                            If Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "PC" Then
                                Dim strDocumentoEncargo As String = Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen")
                                If InStr(Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen"), "-C") > 0 Then
                                    strDocumentoEncargo = Mid(Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen"), 1, InStr(Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen"), "-C") - 1)
                                End If
                                strConcatenaADescripcionDoc = String.Format(Parametros.PedidoCliente.Configuracion.strDescripcionDevolucionEncargoEnDiario, strDocumentoEncargo)
                            End If
                        End If
                    End If

                    'Blindaje. No debería haber realmente ningún vale emitido
                    If strFormaDePago = Parametros.FormasDePago.Configuracion.strCodigoValeRecibido Then
                        ' Runs once for each non-zero received-voucher payment row, so the
                        ' cancelled receipts are written again for each such row.
                        blnFormaDePagoValeRecibido = True
                        If Not RecibosACancelar Is Nothing AndAlso RecibosACancelar.Count > 0 Then
                            'vale recibido en devolucion
                            Dim dblImporteValesRecibidos As Double
                            Dim tbmRecibo As DataTable = Nothing
                            dblImporteValesRecibidos = 0
                            For Each tbmRecibo In RecibosACancelar
                                ' Only cash-receipt types are written, and each becomes a 'C' row
                                ' at the receipt's stored amount with Impreso fixed at 1. The
                                ' description is the configured text, series-number and the last
                                ' two digits of the document's year. No identity is read back.
                                If tbmRecibo.Rows(0)("TipoDocumento") = TipoDocumento.TPVCobro Then
                                    Dim strDescripcionRecibo As String = ""
                                    Dim strConceptoRecibo As String = ""
                                    strDescripcionRecibo = Parametros.Conceptos.Configuracion.strDescripcionDevolucionAnticipo & " " & tbmRecibo.Rows(0)("Serie") & "-" & tbmRecibo.Rows(0)("NumeroDocumento") & "/" & Microsoft.VisualBasic.Right(tbmRecibo.Rows(0)("FechaDocumento").Year.ToString, 2)
                                    strConceptoRecibo = Parametros.Conceptos.Configuracion.strCodigoDevolucionACuenta
                                    strSQL = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Concepto, "
                                    strSQL = strSQL & " FormaDePago, CobroOPago, Importe, "
                                    strSQL = strSQL & " Situacion, Vendedor,ConceptoId, Cliente, Divisa,"
                                    strSQL = strSQL & " CodigoDeCliente, Serie, Impreso, "
                                    strSQL = strSQL & " Cancelado, PosicionCinta, FormatoDocumento, EnviadoACentral,CobradoACredito)"
                                    strSQL = strSQL & " VALUES (" & intNumeroDeTienda & "," & intNumeroDeCaja & ",CONVERT(Datetime,'" & Venta.Cabecera.Rows(0)("FechaOperacion").ToString & "',103),"
                                    strSQL = strSQL & Venta.Cabecera.Rows(0)("NumeroDeDocumento") & ","
                                    strSQL = strSQL & "N'" & strDescripcionRecibo & "',N'" & tbmRecibo.Rows(0)("FormaDePago") & "','C',"
                                    strSQL = strSQL & Replace(tbmRecibo.Rows(0)("Importe"), sSeparadorDecimales, ".") & ","
                                    strSQL = strSQL & "'P'," & Venta.Cabecera.Rows(0)("CodigoDeVendedorUltimo") & ",N'" & strConceptoRecibo & "',"
                                    strSQL = strSQL & Venta.Cliente.Rows(0)("CodigoDeCliente") & ",N'" & strDivisa & "',"
                                    strSQL = strSQL & Venta.Cliente.Rows(0)("CodigoDeCliente") & ",N'"
                                    strSQL = strSQL & Venta.Cabecera.Rows(0)("SerieDocumento") & "',1,0,"
                                    strSQL = strSQL & Venta.Cabecera.Rows(0)("PosicionCinta") & ",N'" & Venta.Cabecera.Rows(0)("FormatoDocumento") & "',0,"
                                    strSQL = strSQL & IIf(Venta.ImporteACredito = 0, 0, 1) & ")"

                                    VGSQL.ExecuteSQL(strSQL, False, True)
                                End If
                            Next tbmRecibo

                        End If

                    End If

                    ' The main row for this payment uses the number, description, concept, payment
                    ' code, operation and signed value chosen above.
                    strSQL = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Concepto, "
                    strSQL = strSQL & " FormaDePago, CobroOPago, Importe, "
                    strSQL = strSQL & " Situacion, Vendedor,ConceptoId, Cliente, Divisa,"
                    strSQL = strSQL & " CodigoDeCliente, Serie, Impreso, "
                    strSQL = strSQL & " Cancelado, PosicionCinta, FormatoDocumento, EnviadoACentral,CobradoACredito)"
                    strSQL = strSQL & " VALUES (" & intNumeroDeTienda & "," & intNumeroDeCaja & ",CONVERT(Datetime,'" & Venta.Cabecera.Rows(0)("FechaOperacion").ToString & "',103),"
                    strSQL = strSQL & intNumeroDeDocumento & ","
                    strSQL = strSQL & "N'" & strConcatenaADescripcionDoc & "',N'" & strFormaDePagoHabitual & "',N'" & strOperacion & "',"
                    strSQL = strSQL & Replace(dblValorEntrada, sSeparadorDecimales, ".") & ","
                    strSQL = strSQL & "'P'," & intCodigoVendedor & ",N'" & strConcepto & "',"
                    strSQL = strSQL & Venta.Cliente.Rows(0)("CodigoDeCliente") & ",N'" & strDivisa & "',"
                    strSQL = strSQL & Venta.Cliente.Rows(0)("CodigoDeCliente") & ",N'"
                    strSQL = strSQL & Venta.Cabecera.Rows(0)("SerieDocumento") & "'," & IIf(Venta.Cabecera.Rows(0)("DocumentoImpreso"), 1, 0) & ",0,"
                    strSQL = strSQL & Venta.Cabecera.Rows(0)("PosicionCinta") & ",N'" & Venta.Cabecera.Rows(0)("FormatoDocumento") & "', 0,"
                    strSQL = strSQL & IIf(Venta.ImporteACredito = 0, 0, 1) & ")"
                    ' Skipped when advances were consumed, because those rows already represent
                    ' this payment. The SQL text is still built.
                    If Not blnFormaDePagoEntregaACuenta Then
                        If Not blnSQLCompac Then
                            strSQL &= " ;SELECT scope_identity();"
                            lngIDRegistroDiarioCaja = VGSQL.ExecuteSQLScalar(strSQL, True)
                        Else
                            VGSQL.ExecuteSQL(strSQL, False, True)
                            strSQL = "SELECT @@IDENTITY"
                            lngIDRegistroDiarioCaja = VGSQL.ExecuteSQLScalar(strSQL, True)
                        End If
                        arrIDsRegistrosDiarioCaja.Add(lngIDRegistroDiarioCaja)
                    End If
                    ' Marks that a row was handled for this payment, which stops the free-sale row
                    ' later.
                    blnCobradoACredito = True
                End If
            Next
            ' Written only when there is change and the caller did not say it was given as a
            ' voucher. Uses non-short-circuit And, so both sides are evaluated.
            If Not Venta.ImporteCambioVales = 0 And Not blnCambioEnUnVale Then
                Dim strDiario As String = ""
                Dim strFormaDePagoCambio As String = ""
                Select Case Venta.Cabecera.Rows(0)("TipoDeDocumento")
                    Case "TK"
                        strDiario = (CadenaTraducida("Generico", "Ticket", False)) & ": " & Venta.Cabecera.Rows(0)("NumeroDeDocumento")
                    Case "FC"
                        strDiario = (CadenaTraducida("Generico", "Factura", False)) & ": " & Venta.Cabecera.Rows(0)("NumeroDeDocumento")
                End Select
                ' Compares against the last payment row's code, and against "" when the payment
                ' table was empty. "PV" or the configured change code goes into the ConceptoId
                ' column, while FormaDePago stays the habitual code.
                If strFormaDePago = Parametros.FormasDePago.Configuracion.strCodigoValeRecibido Then
                    strFormaDePagoCambio = "PV"
                Else
                    strFormaDePagoCambio = Parametros.FormasDePago.Configuracion.strCodigoCambio
                End If
                Dim dblValorEntrada As Double

                ' The change amount is rounded and stored with its sign as given, as a payment
                ' 'P'.
                dblValorEntrada = Math.Round(Venta.ImporteCambioVales, CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)

                strSQL = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Concepto, "
                strSQL = strSQL & " FormaDePago, CobroOPago, Importe, "
                strSQL = strSQL & " Situacion, Vendedor,ConceptoId, Cliente, Divisa,"
                strSQL = strSQL & " CodigoDeCliente, Serie, Impreso, "
                strSQL = strSQL & " Cancelado, PosicionCinta, FormatoDocumento, EnviadoACentral,CobradoACredito)"
                strSQL = strSQL & " VALUES (" & intNumeroDeTienda & "," & intNumeroDeCaja & ",CONVERT(Datetime,'" & Venta.Cabecera.Rows(0)("FechaOperacion").ToString & "',103),"
                strSQL = strSQL & Venta.Cabecera.Rows(0)("NumeroDeDocumento") & ","
                strSQL = strSQL & "N'" & strDiario & "',N'" & Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual & "','P',"
                strSQL = strSQL & Replace(dblValorEntrada, sSeparadorDecimales, ".") & ","
                strSQL = strSQL & "'P'," & Venta.Cabecera.Rows(0)("CodigoDeVendedorUltimo") & ",N'" & strFormaDePagoCambio & "',"
                strSQL = strSQL & Venta.Cliente.Rows(0)("CodigoDeCliente") & ",'" & strDivisa & "',"
                strSQL = strSQL & Venta.Cliente.Rows(0)("CodigoDeCliente") & ",N'"
                strSQL = strSQL & Venta.Cabecera.Rows(0)("SerieDocumento") & "'," & IIf(Venta.Cabecera.Rows(0)("DocumentoImpreso"), 1, 0) & ",0,"
                strSQL = strSQL & Venta.Cabecera.Rows(0)("PosicionCinta") & ",N'" & Venta.Cabecera.Rows(0)("FormatoDocumento") & "',0,"
                strSQL = strSQL & IIf(Venta.ImporteACredito = 0, 0, 1) & ")"
                If Not blnSQLCompac Then
                    strSQL &= " ;SELECT scope_identity();"
                    lngIDRegistroDiarioCaja = VGSQL.ExecuteSQLScalar(strSQL, True)
                Else
                    VGSQL.ExecuteSQL(strSQL, False, True)
                    strSQL = "SELECT @@IDENTITY"
                    lngIDRegistroDiarioCaja = VGSQL.ExecuteSQLScalar(strSQL, True)
                End If
                arrIDsRegistrosDiarioCaja.Add(lngIDRegistroDiarioCaja)
                blnCobradoACredito = True

            End If
            ' A sale totalling 0 that produced no payment or change row still gets one zero-amount
            ' 'P' row under the TK/FC concept, so the document appears in the journal.
            If Venta.ImporteTotalVenta = 0 And Not blnCobradoACredito Then
                'venta gratuita 
                Dim strDiario As String = ""
                Dim strConcepto As String = ""
                Select Case Venta.Cabecera.Rows(0)("TipoDeDocumento")
                    Case "TK"
                        strDiario = (CadenaTraducida("Generico", "Ticket", False)) & ": " & Venta.Cabecera.Rows(0)("NumeroDeDocumento")
                        strConcepto = "TK"
                    Case "FC"
                        strDiario = (CadenaTraducida("Generico", "Factura", False)) & ": " & Venta.Cabecera.Rows(0)("NumeroDeDocumento")
                        strConcepto = "FC"
                End Select
                Dim dblValorEntrada As Double

                dblValorEntrada = Math.Round(0, CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)
                strSQL = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Concepto, "
                strSQL = strSQL & " FormaDePago, CobroOPago, Importe, "
                strSQL = strSQL & " Situacion, Vendedor,ConceptoId, Cliente, Divisa,"
                strSQL = strSQL & " CodigoDeCliente, Serie, Impreso, "
                strSQL = strSQL & " Cancelado, PosicionCinta, FormatoDocumento, EnviadoACentral,CobradoACredito)"
                strSQL = strSQL & " VALUES (" & intNumeroDeTienda & "," & intNumeroDeCaja & ",CONVERT(Datetime,'" & Venta.Cabecera.Rows(0)("FechaOperacion").ToString & "',103),"
                strSQL = strSQL & Venta.Cabecera.Rows(0)("NumeroDeDocumento") & ","
                strSQL = strSQL & "N'" & strDiario & "',N'" & Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual & "','P',"
                strSQL = strSQL & Replace(dblValorEntrada, sSeparadorDecimales, ".") & ","
                strSQL = strSQL & "'P'," & Venta.Cabecera.Rows(0)("CodigoDeVendedorUltimo") & ",N'" & strConcepto & "',"
                strSQL = strSQL & Venta.Cliente.Rows(0)("CodigoDeCliente") & ",N'" & strDivisa & "',"
                strSQL = strSQL & Venta.Cliente.Rows(0)("CodigoDeCliente") & ",N'"
                strSQL = strSQL & Venta.Cabecera.Rows(0)("SerieDocumento") & "'," & IIf(Venta.Cabecera.Rows(0)("DocumentoImpreso"), 1, 0) & ",0,"
                strSQL = strSQL & Venta.Cabecera.Rows(0)("PosicionCinta") & ",N'" & Venta.Cabecera.Rows(0)("FormatoDocumento") & "',0,"
                strSQL = strSQL & IIf(Venta.ImporteACredito = 0, 0, 1) & ")"
                If Not blnSQLCompac Then
                    strSQL &= " ;SELECT scope_identity();"
                    lngIDRegistroDiarioCaja = VGSQL.ExecuteSQLScalar(strSQL, True)
                Else
                    VGSQL.ExecuteSQL(strSQL, False, True)
                    strSQL = "SELECT @@IDENTITY"
                    lngIDRegistroDiarioCaja = VGSQL.ExecuteSQLScalar(strSQL, True)
                End If
                arrIDsRegistrosDiarioCaja.Add(lngIDRegistroDiarioCaja)
            End If
            ' An empty list means nothing requested an identity, while Nothing signals failure, so
            ' callers must tell the two apart.
            Return arrIDsRegistrosDiarioCaja
        Catch ex As Exception
            ' The log line includes the last SQL text built, which is the statement that was
            ' running, or the one just finished, when the error occurred.
            CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now & "   ACtualizarDiarioCaja1: " & ex.Message & " SQL: " & strSQL)
            Aplicacion.ErrorHandler(ex, Aplicacion.SeveridadError.Informacion)
            Return Nothing
        End Try

    End Function

#End Region

End Class
