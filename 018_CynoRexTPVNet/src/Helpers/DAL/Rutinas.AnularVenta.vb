' Voids a till sale, ticket or invoice, by writing mirror-image records instead of deleting the
' originals, all inside one transaction. AnularVenta gathers every DiarioCaja line of the chosen
' document and reserves one new ticket or invoice number for all reversing rows. It inserts a
' negated journal entry per line and, for credit or invoice lines, reverses the customer account
' either locally or through GrabarTesoreriaWS. It then negates the Estadisticas rows, writes stock
' movements for articles or their components, advances the document counter, audits and commits.
' LiteralSQL doubles single quotes in text spliced into the SQL.
Imports System.Data.SqlClient

Imports System.Security.Cryptography

Imports System.Xml.XPath
Imports System.Web.Services.Protocols

Imports System.Drawing.Printing
Imports System.Data.SqlServerCe

Imports CynoRex.Helpers.ClasesComunes
Imports CynoRex.Helpers.DAL
Imports CynoRex.Win.Helpers
Imports TelviZa.Win.Controls
Imports CynoRex.TPV.Net.Parametros

Namespace Helpers.DAL

    ' * Clase Rutinas.
    ' * Contiene todas las funciones y procedimientos del TPV.

    Partial Public Class Rutinas

        ''' <summary>
        ''' Returns True after committing, or False after a rollback when a treasury call fails or
        ''' any exception is raised. lPosicion is the Posicion key of any one DiarioCaja line of the
        ''' sale, and the other lines are found from it. A missing row is not checked for: the empty
        ''' lookup fails on Rows(0) inside the Try and so ends in the rollback path.
        ''' </summary>
        Public Shared Function AnularVenta(ByVal lPosicion As Long) As Boolean
            Dim Dt As DataTable
            Dim SQLTmp As String
            Dim vItems As String
            ' Running sum of the absolute amounts reversed on the customer account in the line
            ' loop. It later becomes the negated total of the closing invoice movement and
            ' receipt.
            Dim TotalCobrosAcuenta As Double
            Dim x As Integer
            ' Holds whichever new number was reserved: the next invoice number for "FC" documents,
            ' otherwise the next customer ticket number. Every reversing row, statistics copy and
            ' stock movement uses it as its document number.
            Dim Factura As Long
            Dim vCodigoDeArticulo As String
            Dim vSerie As String
            Dim cantidad As Double
            Dim dtE As DataTable
            Dim dtA As DataTable
            Dim dtC As DataTable
            Dim dtM As DataTable
            Dim Justificante As String
            ' Keeps its default of 0 until the loop, so the document-type check before the loop
            ' reads the first line of Dt.
            Dim Fila As Integer
            Dim JustificanteCobro As String
            Dim TipoDoc As Integer
            Dim dtT As DataTable
            Dim ImporteConSigno As Double
            Dim PosRecibo As Long
            Dim PosCobro As Long
            ' One tape position shared by every reversing journal line of this void.
            Dim PosicionCinta As Long
            Dim dtClientes3 As DataTable = Nothing
            ' Set once a credit receipt has been cancelled or matched. From then on no further
            ' per-line account movements are written for invoices, and the closing invoice
            ' movement after the loop is skipped.
            Dim SoloUnCobroAcuenta As Boolean
            ' Identity of the journal row just inserted, used to stamp IdMovimientoCliente on that
            ' same row at the end of the iteration.
            Dim PosDiarioCaja As Long

            'Obtenemos la posición de la línea
            Dim DtFila As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM DiarioCaja WHERE Posicion=" & lPosicion, False, True)
            Dim cc As New ArrayList()
            SoloUnCobroAcuenta = False

            ' The transaction is kept in a shared Aplicacion field chosen by the engine flag, so
            ' the commit and every rollback below must test the same flag to reach the same
            ' object. It begins before the Try, so a failure to begin reaches the caller instead
            ' of returning False.
            If Aplicacion.blnSQLCompac Then
                Aplicacion.TransactionCobrarCOMPACT = VGSQL.VGCnn.BeginTransaction()
            Else
                Aplicacion.TransactionCobrarSQL = VGSQL.VGCnn.BeginTransaction()
            End If

            ' Everything up to the commit runs inside the Try; the three early Return False paths
            ' roll back on their own before leaving.
            Try
                'Obtenemos todos los items a anular
                With DtFila
                    ' The document is identified by store, till and ticket number, plus series and
                    ' concept below; all five must match, so lines of other series or document
                    ' types that share the number are not voided.
                    SQLTmp = "SELECT * FROM DiarioCaja WHERE Tienda=" & .Rows(0)("Tienda") _
                    & " AND Caja=" & .Rows(0)("Caja") & " AND Ticket= " & .Rows(0)("Ticket")

                    SQLTmp = SQLTmp & (" AND Serie='" & LiteralSQL(.Rows(0)("Serie")) & "' AND ConceptoId='" & LiteralSQL(.Rows(0)("ConceptoId")) & "'")
                    Dt = VGSQL.ExecuteSQL2DT(SQLTmp, False, True)
                End With

                'Obtenemos la posición de los movimientos
                With Dt
                    ' Reserved before anything is written, so all inserted journal lines carry the
                    ' same value.
                    PosicionCinta = NuevaPosicionCinta()

                    'Dependiendo de si se anula una factura o un ticket
                    'establecemos unos ciertos valores
                    If .Rows(Fila)("ConceptoId") = "FC" Then 'Para las facturas
                        ' NuevoNumeroDeFactura returns a row from which the new invoice number is
                        ' taken. The table is kept in dtClientes3 because its number and series
                        ' are used again to advance the series counter at the end.
                        dtClientes3 = NuevoNumeroDeFactura(Nothing, False, Nothing)
                        Factura = dtClientes3.Rows(0)("UltimaFacturaClienteAñoActual")
                        ' Description stored on every reversal row and account movement: the
                        ' translated "Anulacion" text upper-cased, a space, the translated
                        ' "Factura" text, a colon and the original document number.
                        JustificanteCobro = Aplicacion.CadenaTraducidaT("General", "Anulacion", False).ToUpper & " " & Aplicacion.CadenaTraducidaT("Generico", "Factura", False) & ": " & .Rows(Fila)("Ticket")
                        TipoDoc = TipoDocumento.TPVFactura
                    Else 'Para los tickets 
                        ' Ticket numbers are reserved for the series of the original first line.
                        ' The returned NumeroDeTicketCliente is written back to Cajas at the end.
                        dtT = NuevoNumeroDeTicket(.Rows(0)("Serie"), False, Nothing)
                        Factura = dtT.Rows(0)("NumeroDeTicketCliente")
                        JustificanteCobro = Aplicacion.CadenaTraducidaT("General", "Anulacion", False).ToUpper & " " & Aplicacion.CadenaTraducidaT("Generico", "Ticket", False) & ": " & .Rows(Fila)("Ticket")
                        TipoDoc = TipoDocumento.TPVTicket
                    End If

                    'Recorremos las líneas del diario
                    For Fila = 0 To Dt.Rows.Count - 1
                        ' Cleared per line so the stamp at the end of the iteration only uses a
                        ' code created for this line.
                        Justificante = ""

                        'Insertamos una línea de movimiento por cada línea del recibo
                        SQLTmp = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Concepto, FormaDePago, CobroOPago, Importe, "
                        SQLTmp = SQLTmp & " Situacion, Vendedor,ConceptoId, Cliente, Divisa,CodigoDeCliente, Serie, Impreso, "
                        SQLTmp = SQLTmp & " Cancelado, PosicionCinta, FormatoDocumento, EnviadoACentral)"
                        ' Store and till are copied from the original line. The date is the
                        ' current one from ObtenerFecha, parsed by SQL Server style 103, which
                        ' reads day/month/year.
                        SQLTmp = SQLTmp & (" VALUES (" & .Rows(Fila)("Tienda") & "," _
                        & .Rows(Fila)("Caja") & ",CONVERT(Datetime,'" & Aplicacion.ObtenerFecha(True) & "',103),")

                        ' The Ticket column gets the new number and Concepto the void description,
                        ' while payment method and the cash-in/out flag are copied. The amount
                        ' that follows is negated and its culture decimal separator swapped for a
                        ' point, so with a comma separator 12,5 is written as -12.5.
                        SQLTmp = SQLTmp & Factura & ",N'" & LiteralSQL(JustificanteCobro) & "',N'" & LiteralSQL(.Rows(Fila)("FormaDePago")) & "',N'" & LiteralSQL(.Rows(Fila)("CobroOPago")) & "',"

                        'Invertimos en signo del importe
                        SQLTmp = SQLTmp & Replace(.Rows(Fila)("Importe") * -1, Aplicacion.sSeparadorDecimales, ".") & ","


                        ' Situacion 'P' on the reversal row. The vendor comes from the current
                        ' sale header, not from the original line.
                        SQLTmp = SQLTmp & "'P'," & Venta.Cabecera.Rows(0)("CodigoDeVendedorUltimo") & ",N'" & LiteralSQL(.Rows(Fila)("ConceptoId")) & "',"

                        ' Cliente fills both Cliente and CodigoDeCliente; Impreso and Cancelado
                        ' start at 0.
                        SQLTmp = SQLTmp & .Rows(Fila)("Cliente") & ",N'" & LiteralSQL(Aplicacion.strDivisa) & "'," & .Rows(Fila)("Cliente") & ",N'" & LiteralSQL(.Rows(Fila)("Serie")) & "',0,0,"

                        ' EnviadoACentral 0 leaves the new row flagged as not yet sent.
                        SQLTmp = SQLTmp & PosicionCinta & ",N'" & LiteralSQL(.Rows(Fila)("FormatoDocumento")) & "',0)"

                        ' SQL Server runs the insert and scope_identity() as one batch and returns
                        ' the new key. The Compact branch inserts first and then reads @@IDENTITY
                        ' with a second command on the same connection. The same pair of branches
                        ' repeats for every insert whose key is needed.
                        If Not Aplicacion.blnSQLCompac Then
                            SQLTmp = SQLTmp & " ;SELECT scope_identity();"
                            PosDiarioCaja = VGSQL.ExecuteSQLScalar(SQLTmp, True)
                        Else
                            VGSQL.ExecuteSQL(SQLTmp, False, True)
                            SQLTmp = "SELECT @@IDENTITY"
                            PosDiarioCaja = VGSQL.ExecuteSQLScalar(SQLTmp, True)
                        End If

                        'Chequeamos las formas de pago de la línea
                        If .Rows(Fila)("FormaDePago") = FormasDePago.Configuracion.strCodigoCredito OrElse .Rows(Fila)("ConceptoId") = "FC" Then
                            'Si es contado creamos un cobro a cuenta.
                            If .Rows(Fila)("FormaDePago") = FormasDePago.Configuracion.strCodigoCredito Then
                                ' Credit lines are reversed with the absolute amount, and invoice
                                ' lines paid any other way with the negated amount. A credit line
                                ' of -25.50 gives 25.50; a cash invoice line of 25.50 gives
                                ' -25.50.
                                ImporteConSigno = Math.Abs(.Rows(Fila)("Importe"))
                            Else
                                ImporteConSigno = .Rows(Fila)("Importe") * -1
                            End If

                            ' Local tables are used when web services are off or the store is not
                            ' online for customer treasury; otherwise the Else branch sends the
                            ' reversal through the web service.
                            If Not Aplicacion.blnUtilizarWS OrElse Not Aplicacion.dttTienda.Rows(0)("OnlineClienteTesoreria") Then
                                ' Only invoice lines write a local credit ('H') movement, and only
                                ' while no credit receipt has been cancelled yet.
                                If .Rows(Fila)("ConceptoId") = "FC" AndAlso Not SoloUnCobroAcuenta Then

                                    SQLTmp = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                                    SQLTmp = SQLTmp & " DescripcionConcepto,GeneradoPorTpvNet,NumeroDeTienda)"
                                    SQLTmp = SQLTmp & " VALUES ({0},CONVERT(Datetime,'{1}',103),'{2}',{3},{4},{5},'{6}','{7}','{8}',1,{9})"
                                    ' Each placeholder receives a value already prepared for SQL:
                                    ' text through LiteralSQL, the amount with a decimal point,
                                    ' and the date for style 103.
                                    SQLTmp = String.Format(SQLTmp, .Rows(Fila)("Cliente"), Aplicacion.ObtenerFecha(False), LiteralSQL(.Rows(Fila)("Serie")), Factura, Replace(ImporteConSigno, Aplicacion.sSeparadorDecimales, "."), TipoDoc, "H", LiteralSQL(Conceptos.Configuracion.strCodigoNuestroCobro), LiteralSQL(JustificanteCobro), .Rows(Fila)("Tienda"))
                                    If Not Aplicacion.blnSQLCompac Then
                                        SQLTmp = SQLTmp & " ;SELECT scope_identity();"
                                        PosCobro = VGSQL.ExecuteSQLScalar(SQLTmp, True)
                                    Else
                                        VGSQL.ExecuteSQL(SQLTmp, False, True)
                                        SQLTmp = "SELECT @@IDENTITY"
                                        PosCobro = VGSQL.ExecuteSQLScalar(SQLTmp, True)
                                    End If

                                    ' The movement code is "C" on the central site or the store
                                    ' number, a dash and the new identity; store 3 with identity
                                    ' 1234 gives "3-1234".
                                    Justificante = IIf(SoyCentral(), "C", Aplicacion.intNumeroDeTienda) & "-" & PosCobro.ToString

                                    SQLTmp = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                                    ' Justificante is "MC", the series padded or cut to three
                                    ' characters, the last two digits of the current year, and the
                                    ' part after the dash left-padded to eight digits. InStr is
                                    ' 1-based, so for "3-1234" it returns 2, Substring(2) yields
                                    ' "1234", and series "A" gives "MCA00", the year digits and
                                    ' "00001234".
                                    SQLTmp = String.Format(SQLTmp, LiteralSQL(Justificante), LiteralSQL("MC" & Left(.Rows(Fila)("Serie") & "000", 3) & Right(Aplicacion.ObtenerFecha(False).Date.Year, 2) & Right("00000000" & Justificante.Substring(InStr(Justificante, "-")), 8)), PosCobro)

                                    VGSQL.ExecuteSQL(SQLTmp, False, True)

                                    ' Accumulated so the closing debit movement after the loop
                                    ' matches what was reversed line by line.
                                    TotalCobrosAcuenta = TotalCobrosAcuenta + Math.Abs(ImporteConSigno)
                                End If

                                ' Cancels ('CA') every pending ('PC') credit receipt of the sale's
                                ' customer with the same absolute amount and document type. The
                                ' customer is taken from DtFila, not from the current line, and
                                ' all matching rows change, not just one.
                                If .Rows(Fila)("FormaDePago") = FormasDePago.Configuracion.strCodigoCredito Then
                                    'Borramos los recibos con importe total
                                    vItems = " CodigoDeCliente={0} AND Importe={1} AND FormaDePago='{2}' AND Situacion='PC' AND TipoDocumento={3}"
                                    vItems = String.Format(vItems, DtFila.Rows(0)("Cliente"), Replace(Math.Abs(ImporteConSigno), Aplicacion.sSeparadorDecimales, "."), LiteralSQL(FormasDePago.Configuracion.strCodigoCredito), TipoDoc)
                                    SQLTmp = "UPDATE Recibos SET Situacion='CA' WHERE " & vItems
                                    VGSQL.ExecuteSQL(SQLTmp, False, True)

                                    ' Marks the account as handled, so later invoice lines and the
                                    ' closing block add no further movements.
                                    SoloUnCobroAcuenta = True
                                End If

                            Else
                                ' Stays Nothing for non-credit lines, so they fall into the "no
                                ' receipt found" branch.
                                Dim dttRecibo As DataTable = Nothing

                                Dim vItemsRecibos As String

                                If .Rows(Fila)("FormaDePago") = FormasDePago.Configuracion.strCodigoCredito Then
                                    vItemsRecibos = " CodigoDeCliente={0} AND Importe={1} AND FormaDePago='{2}' AND Situacion='PC' AND TipoDocumento={3}"
                                    ' Matches the same pending credit receipts as the local
                                    ' branch, but through the remote Obtener call. ImporteConSigno
                                    ' is already positive here because only credit lines reach
                                    ' this step.
                                    vItemsRecibos = String.Format(vItemsRecibos, .Rows(Fila)("Cliente"), Replace(ImporteConSigno, Aplicacion.sSeparadorDecimales, "."), LiteralSQL(FormasDePago.Configuracion.strCodigoCredito), TipoDoc)
                                    SQLTmp = "SELECT * FROM Recibos WHERE " & vItemsRecibos

                                    ' Copy detaches the first result table from the returned
                                    ' DataSet; AdjustDSTimeZone then processes its dates before
                                    ' any field is read below.
                                    dttRecibo = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, SQLTmp).Tables(0).Copy
                                    'Tarea 3004: Adaptar fechas
                                    AdjustDSTimeZone(dttRecibo)
                                End If

                                ' With no pending receipt, only an invoice line not yet covered
                                ' sends a treasury record, with situation 'PC', the line amount in
                                ' both currencies, and the second amount multiplied by
                                ' dblFactorCambioDeDivisaADivisa1.
                                If dttRecibo Is Nothing OrElse dttRecibo.Rows.Count = 0 Then
                                    If .Rows(Fila)("ConceptoId") = "FC" AndAlso Not SoloUnCobroAcuenta Then
                                        ' A False result from the remote write rolls back the
                                        ' local transaction and returns False right away, without
                                        ' passing through the Catch.
                                        If Not GrabarTesoreriaWS(.Rows(Fila)("Cliente"), "", Aplicacion.ObtenerFecha(False),
                                               Conceptos.Configuracion.strCodigoNuestroCobro,
                                               JustificanteCobro, .Rows(Fila)("Serie"), Factura, ImporteConSigno, "H", "", TipoDoc,
                                               .Rows(Fila)("Tienda"), Justificante, 0, Aplicacion.ObtenerFecha(False), Factura,
                                               Aplicacion.ObtenerFecha(False), Aplicacion.ObtenerFecha(False), ImporteConSigno,
                                               DtFila.Rows(0)("Cliente"), FormasDePago.Configuracion.strCodigoCredito, False, 0, False,
                                               Venta.Cabecera.Rows(0)("CodigoDeVendedorUltimo"), "PC", Aplicacion.strDivisa, ImporteConSigno,
                                               Aplicacion.strDivisa1, ImporteConSigno * Aplicacion.dblFactorCambioDeDivisaADivisa1,
                                               CynoRex.TPV.Net.Parametros.General.Configuracion.dttTienda.Rows(0)("SerieFacturas"), "",
                                               DtFila.Rows(0)("Tienda"), TipoDoc, Aplicacion.ObtenerFecha(False).Year,
                                               CynoRex.TPV.Net.Parametros.General.Configuracion.dttTienda.Rows(0)("SerieFacturas"),
                                               Factura, False, False, "") Then
                                            If Aplicacion.blnSQLCompac Then
                                                Aplicacion.TransactionCobrarCOMPACT.Rollback()
                                            Else
                                                Aplicacion.TransactionCobrarSQL.Rollback()
                                            End If
                                            Return False
                                        End If
                                    End If
                                Else
                                    'Tarea 2953
                                    If Not GrabarTesoreriaWS(.Rows(Fila)("Cliente"), "", Aplicacion.ObtenerFecha(False),
                                        Conceptos.Configuracion.strCodigoNuestroCobro,
                                        JustificanteCobro,
                                        .Rows(Fila)("Serie"), Factura, ImporteConSigno, "H", "", TipoDoc,
                                        .Rows(Fila)("Tienda"), Justificante, CInt(dttRecibo.Rows(0)("NumeroRecibo")),
                                        CStr(dttRecibo.Rows(0)("FechaExpedicion")), CLng(dttRecibo.Rows(0)("NumeroDocumento")),
                                        CStr(dttRecibo.Rows(0)("FechaDocumento")), CStr(dttRecibo.Rows(0)("FechaVencimiento")),
                                        CDbl(dttRecibo.Rows(0)("Importe")), CInt(dttRecibo.Rows(0)("CodigoDeCliente")),
                                        CStr(dttRecibo.Rows(0)("FormaDePago")), False, 0, False, CInt(Venta.Cabecera.Rows(0)("CodigoDeVendedorUltimo")),
                                        "CA", Aplicacion.strDivisa, CDbl(dttRecibo.Rows(0)("Importe")),
                                        Aplicacion.strDivisa1, CDbl(dttRecibo.Rows(0)("Importe") * Aplicacion.dblFactorCambioDeDivisaADivisa1),
                                        CStr(dttRecibo.Rows(0)("Serie")), "", CInt(dttRecibo.Rows(0)("NumeroDeTienda")),
                                        TipoDoc, CInt(dttRecibo.Rows(0)("AñoDocumentoOrigen")),
                                        CStr(dttRecibo.Rows(0)("SerieDocumentoOrigen")), CLng(dttRecibo.Rows(0)("NumeroDocumentoOrigen")), False, False, "") Then

                                        If Aplicacion.blnSQLCompac Then
                                            Aplicacion.TransactionCobrarCOMPACT.Rollback()
                                        Else
                                            Aplicacion.TransactionCobrarSQL.Rollback()
                                        End If

                                        Return False
                                    Else
                                        ' A successful write forwarding the first matching receipt
                                        ' (number, dates, amount and origin document, with
                                        ' situation 'CA') marks the account handled, like the
                                        ' local cancellation does.
                                        SoloUnCobroAcuenta = True
                                    End If
                                End If

                                ' In this branch the absolute amount is added for every credit or
                                ' invoice line that reaches here, including invoice lines that
                                ' skipped the remote call because a receipt was already handled.
                                TotalCobrosAcuenta = TotalCobrosAcuenta + Math.Abs(ImporteConSigno)
                            End If

                            ' Justificante is filled by the local invoice branch and is also
                            ' passed to GrabarTesoreriaWS; the stamp runs only when it is
                            ' non-empty at this point.
                            If Justificante <> "" Then
                                ' Links the reversing journal row, found through its saved
                                ' identity, to the customer movement code.
                                VGSQL.ExecuteSQL("UPDATE DiarioCaja SET IdMovimientoCliente='" & LiteralSQL(Justificante) & "' WHERE Posicion=" & PosDiarioCaja, False, True)
                            End If
                        End If 'de If .Rows(Fila)("FormaDePago") = Configuracion.strCodigoCredito 
                    Next Fila 'De Recorremos las líneas del diario

                    'Si la venta se realizó a crédito creamos un pago 
                    'Por el total de la factura
                    If DtFila.Rows(0)("ConceptoId") = "FC" AndAlso Not SoloUnCobroAcuenta Then


                        ' Closing debit for the invoice, written only when no credit receipt was
                        ' handled during the loop, either locally or through the web service.
                        If Not Aplicacion.blnUtilizarWS OrElse Not Aplicacion.dttTienda.Rows(0)("OnlineClienteTesoreria") Then

                            'Creamos el movimiento de la cuenta del cliente
                            SQLTmp = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                            SQLTmp = SQLTmp & " DescripcionConcepto,GeneradoPorTpvNet,NumeroDeTienda)"
                            SQLTmp = SQLTmp & " VALUES ({0},CONVERT(Datetime,'{1}',103),'{2}',{3},{4},{5},'{6}','{7}','{8}',1,{9})"
                            ' Debit ('D') movement with the invoice concept code; its amount is
                            ' -TotalCobrosAcuenta, so two reversed lines of 30 and 20 give -50.
                            SQLTmp = String.Format(SQLTmp, DtFila.Rows(0)("Cliente"), Aplicacion.ObtenerFecha(False), LiteralSQL(DtFila.Rows(0)("Serie")), Factura, Replace(TotalCobrosAcuenta * -1, Aplicacion.sSeparadorDecimales, "."), TipoDoc, "D", LiteralSQL(Conceptos.Configuracion.strCodigoNuestraFactura), LiteralSQL(JustificanteCobro), DtFila.Rows(0)("Tienda"))
                            If Not Aplicacion.blnSQLCompac Then
                                SQLTmp = SQLTmp & " ;SELECT scope_identity();"
                                PosCobro = VGSQL.ExecuteSQLScalar(SQLTmp, True)
                            Else
                                VGSQL.ExecuteSQL(SQLTmp, False, True)
                                SQLTmp = "SELECT @@IDENTITY"
                                PosCobro = VGSQL.ExecuteSQLScalar(SQLTmp, True)
                            End If


                            ' Same "store-identity" code layout as the per-line movements, built
                            ' from the closing movement's new key.
                            Justificante = IIf(SoyCentral(), "C", Aplicacion.intNumeroDeTienda) & "-" & PosCobro.ToString

                            ' JustificanteCobro is overwritten with "VE", the padded series, the
                            ' year digits and the eight-digit new number; series "A" and number 77
                            ' give "VEA00", the year digits and "00000077". It is only used by the
                            ' update below.
                            JustificanteCobro = "VE" & Left(DtFila.Rows(0)("Serie") & "000", 3) & Right(Aplicacion.ObtenerFecha(False).Date.Year, 2) & Right("00000000" & Factura, 8)

                            SQLTmp = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                            SQLTmp = String.Format(SQLTmp, LiteralSQL(Justificante), LiteralSQL(JustificanteCobro), PosCobro)


                            VGSQL.ExecuteSQL(SQLTmp, False, True)

                            'Creamos un recibo con la descripción ANULACION N_FACTURA
                            PosRecibo = NuevoNumeroRecibo()
                            ' Receipt row with the next receipt number, situation 'CO', the
                            ' habitual payment method and the store's invoice series. Its
                            ' Justificante follows the "MC" layout but uses the store series
                            ' instead of the line series.
                            SQLTmp = "INSERT INTO Recibos (NumeroRecibo,FechaExpedicion,NumeroDocumento,FechaDocumento,FechaVencimiento,Importe,CodigoDeCliente,FormaDePago,"
                            SQLTmp = SQLTmp & " Contabilizado,TipoDocumento,Situacion,Divisa1,Divisa2,Importe1,Importe2,Serie,NumeroDeTienda,Justificante,AñoDocumentoOrigen,"
                            SQLTmp = SQLTmp & " NumeroDocumentoOrigen,SerieDocumentoOrigen,Vendedor,EsACuenta)"
                            SQLTmp = SQLTmp & " VALUES ({0},CONVERT(Datetime,'{1}',103),{2},CONVERT(Datetime,'{3}',103),CONVERT(Datetime,'{4}',103),{5},{6},'{7}',0,{8},'{9}','{10}','{11}',{12},{13},'{14}',{15},'{16}',{17},{18},'{19}',{20},0)"
                            ' Importe is the negated total, Importe1 is +TotalCobrosAcuenta, and
                            ' Importe2 is the negated total times dblFactorCambioDeDivisaADivisa1,
                            ' rounded to the company's DecimalesImporte; a total of 50 with factor
                            ' 2 gives -100.
                            SQLTmp = String.Format(SQLTmp, PosRecibo, _
                                                   Aplicacion.ObtenerFecha(False), Factura, Aplicacion.ObtenerFecha(False), _
                                                   Aplicacion.ObtenerFecha(False), Replace(TotalCobrosAcuenta * -1, Aplicacion.sSeparadorDecimales, "."), DtFila.Rows(0)("Cliente"), _
                                                   LiteralSQL(FormasDePago.Configuracion.strFormaDePagoHabitual), TipoDoc, "CO", _
                                                   LiteralSQL(Aplicacion.strDivisa), LiteralSQL(Aplicacion.strDivisa1), Replace(TotalCobrosAcuenta, Aplicacion.sSeparadorDecimales, "."), _
                                                   Replace(Math.Round(TotalCobrosAcuenta * -1 * Aplicacion.dblFactorCambioDeDivisaADivisa1, _
                                                   CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")), Aplicacion.sSeparadorDecimales, "."), _
                                                   LiteralSQL(CynoRex.TPV.Net.Parametros.General.Configuracion.dttTienda.Rows(0)("SerieFacturas")), _
                                                   DtFila.Rows(0)("Tienda"), LiteralSQL("MC" & Left(CynoRex.TPV.Net.Parametros.General.Configuracion.dttTienda.Rows(0)("SerieFacturas") & "000", 3) & Right(Aplicacion.ObtenerFecha(False).Year, 2) & Right("00000000" & Justificante.Substring(InStr(Justificante, "-")), 8)), _
                                                   Aplicacion.ObtenerFecha(False).Year, Factura, _
                                                   LiteralSQL(CynoRex.TPV.Net.Parametros.General.Configuracion.dttTienda.Rows(0)("SerieFacturas")), _
                                                   Venta.Cabecera.Rows(0)("CodigoDeVendedorUltimo"))

                            ' Runs without reading a key, since nothing later refers to the
                            ' receipt.
                            VGSQL.ExecuteSQL(SQLTmp, False, True)
                        Else
                            'Tarea 2953
                            Justificante = ""
                            ' Remote counterpart of the closing movement and receipt, with the
                            ' same debit amount and 'CO' situation. Justificante is cleared first
                            ' so no code left over from the last loop iteration is sent.
                            If Not GrabarTesoreriaWS(DtFila.Rows(0)("Cliente"), "", Aplicacion.ObtenerFecha(False),
                              Conceptos.Configuracion.strCodigoNuestraFactura,
                              JustificanteCobro, DtFila.Rows(0)("Serie"), Factura, TotalCobrosAcuenta * -1, "D", "", TipoDoc, DtFila.Rows(0)("Tienda"), Justificante,
                              0, Aplicacion.ObtenerFecha(False), Factura, Aplicacion.ObtenerFecha(False), Aplicacion.ObtenerFecha(False), TotalCobrosAcuenta * -1, DtFila.Rows(0)("Cliente"),
                              FormasDePago.Configuracion.strFormaDePagoHabitual, False, 0, False, Venta.Cabecera.Rows(0)("CodigoDeVendedorUltimo"),
                              "CO", Aplicacion.strDivisa, TotalCobrosAcuenta * -1, Aplicacion.strDivisa1, TotalCobrosAcuenta * -1 * Aplicacion.dblFactorCambioDeDivisaADivisa1,
                              CynoRex.TPV.Net.Parametros.General.Configuracion.dttTienda.Rows(0)("SerieFacturas"), "", DtFila.Rows(0)("Tienda"),
                              TipoDoc, Aplicacion.ObtenerFecha(False).Year, CynoRex.TPV.Net.Parametros.General.Configuracion.dttTienda.Rows(0)("SerieFacturas"),
                              Factura, False, True, "") Then
                                ' As in the loop, a failed remote write rolls back the local
                                ' transaction before returning False.
                                If Aplicacion.blnSQLCompac Then
                                    Aplicacion.TransactionCobrarCOMPACT.Rollback()
                                Else
                                    Aplicacion.TransactionCobrarSQL.Rollback()
                                End If
                                Return False
                            End If
                        End If
                    End If  'De If DtFila.Rows(0)("ConceptoId") = "FC"
                End With

                'Procedemos al ajuste de stocks y movimientos de almacén
                'Obtenemos las líneas del movimiento
                SQLTmp = "SELECT * FROM Estadisticas WHERE NumeroDeFactura={0} AND NumeroDeTienda={1} AND NumeroDeCaja={2} AND TipoDocumento='{3}' AND Serie='{4}'"
                ' The original statistics rows are found by old number, store, till, document type
                ' and series. These are the rows that get mirrored.
                SQLTmp = String.Format(SQLTmp, DtFila.Rows(0)("Ticket"), DtFila.Rows(0)("Tienda"), DtFila.Rows(0)("Caja"), LiteralSQL(DtFila.Rows(0)("ConceptoId")), LiteralSQL(DtFila.Rows(0)("Serie")))
                dtE = VGSQL.ExecuteSQL2DT(SQLTmp, False, True)

                ' For each statistics row, a negated copy is written first, and then the matching
                ' warehouse movement is looked up to decide whether stock movements are needed.
                For Fila = 0 To dtE.Rows.Count - 1
                    With dtE.Rows(Fila)
                        'Creamos el egistro en Estadisticas
                        SQLTmp = "INSERT INTO Estadisticas (FechaFactura,NumeroDeTienda,NumeroDeCaja,CodigoDeArticulo, Familia, Subfamilia, Fabricante,Marca,Temporada,Modelo, " _
                        & " CodigoDeCliente,NumeroDeFactura,Serie,TipoDocumento,Cantidad, ImporteCoste, ImporteCosteTienda,PorDescuento,Vendedor,TipoDeCliente, " _
                        & " CodigoDeProvincia,IvaIncluido,TipoIva,PorcentajeIva,PorcentajeRecargoEquivalencia,ImporteFactura,ImporteIva,ImporteRecargoEquivalencia," _
                        & " NumDoc2,Situacion,Pais, Zona, Color, Talla, Divisa, Impreso,CodigoBarrasBalanza, CobradoACredito,CodigoDeAlmacen,Sala,Modista,Comensales,CodigoParLotSerie) " _
                        & " VALUES (CONVERT(Datetime,'" & .Item("FechaFactura") & "',103)," _
                        & (.Item("NumeroDeTienda") & ",") _
                        & (.Item("NumeroDeCaja") & ",")
                        ' Nullable text columns all follow one pattern: DBNull becomes SQL null,
                        ' otherwise an N'' literal with quotes doubled.
                        If .Item("CodigoDeArticulo") Is DBNull.Value Then
                            SQLTmp = SQLTmp & "null,"
                        Else
                            SQLTmp = SQLTmp & "N'" & Replace(.Item("CodigoDeArticulo"), "'", "''") & "',"
                        End If
                        If .Item("Familia") Is DBNull.Value Then
                            SQLTmp = SQLTmp & "null,"
                        Else
                            SQLTmp = SQLTmp & "N'" & Replace(.Item("Familia"), "'", "''") & "',"
                        End If
                        If .Item("Subfamilia") Is DBNull.Value Then
                            SQLTmp = SQLTmp & "null,"
                        Else
                            SQLTmp = SQLTmp & "N'" & Replace(.Item("Subfamilia"), "'", "''") & "',"
                        End If
                        If .Item("Fabricante") Is DBNull.Value Then
                            SQLTmp = SQLTmp & "null,"
                        Else
                            SQLTmp = SQLTmp & "N'" & Replace(.Item("Fabricante"), "'", "''") & "',"
                        End If
                        If .Item("Marca") Is DBNull.Value Then
                            SQLTmp = SQLTmp & "null,"
                        Else
                            SQLTmp = SQLTmp & "N'" & Replace(.Item("Marca"), "'", "''") & "',"
                        End If
                        If .Item("Temporada") Is DBNull.Value Then
                            SQLTmp = SQLTmp & "null,"
                        Else
                            SQLTmp = SQLTmp & "N'" & Replace(.Item("Temporada"), "'", "''") & "',"
                        End If
                        If .Item("Modelo") Is DBNull.Value Then
                            SQLTmp = SQLTmp & "null,"
                        Else
                            SQLTmp = SQLTmp & "N'" & Replace(.Item("Modelo"), "'", "''") & "',"
                        End If
                        ' Customer and series are copied, while NumeroDeFactura takes the new
                        ' number.
                        SQLTmp = SQLTmp & .Item("CodigoDeCliente") & "," _
                        & Factura & ",'" _
                        & LiteralSQL(.Item("Serie")) & "',"
                        If .Item("TipoDocumento") Is DBNull.Value Then
                            SQLTmp = SQLTmp & "null,"
                        Else
                            SQLTmp = SQLTmp & "N'" & Replace(.Item("TipoDocumento"), "'", "''") & "',"
                        End If

                        'Devolvemos la cantidad en positivo
                        SQLTmp = SQLTmp & Replace(.Item("Cantidad") * -1, Aplicacion.sSeparadorDecimales, ".") & ","

                        ' Cost and amount columns are negated, while discount, VAT and surcharge
                        ' percentages are copied unchanged.
                        If .Item("ImporteCoste") Is DBNull.Value Then
                            SQLTmp = SQLTmp & "null,"
                        Else
                            SQLTmp = SQLTmp & Replace(.Item("ImporteCoste") * -1, Aplicacion.sSeparadorDecimales, ".") & ","
                        End If
                        If .Item("ImporteCosteTienda") Is DBNull.Value Then
                            SQLTmp = SQLTmp & "null,"
                        Else
                            SQLTmp = SQLTmp & Replace(.Item("ImporteCosteTienda") * -1, Aplicacion.sSeparadorDecimales, ".") & ","
                        End If
                        If .Item("PorDescuento") Is DBNull.Value Then
                            SQLTmp = SQLTmp & "null,"
                        Else
                            SQLTmp = SQLTmp & Replace(.Item("PorDescuento"), Aplicacion.sSeparadorDecimales, ".") & ","
                        End If
                        ' The vendor comes from the current sale header, as in the journal rows.
                        SQLTmp = SQLTmp & Venta.Cabecera.Rows(0)("CodigoDeVendedorUltimo") & ","
                        If .Item("TipoDeCliente") Is DBNull.Value Then
                            SQLTmp = SQLTmp & "null,"
                        Else
                            SQLTmp = SQLTmp & "N'" & Replace(.Item("TipoDeCliente"), "'", "''") & "',"
                        End If
                        If .Item("CodigoDeProvincia") Is DBNull.Value Then
                            SQLTmp = SQLTmp & "null,"
                        Else
                            SQLTmp = SQLTmp & "N'" & Replace(.Item("CodigoDeProvincia"), "'", "''") & "',"
                        End If
                        ' Booleans are written as 1 or 0.
                        SQLTmp = SQLTmp & IIf(.Item("IvaIncluido"), 1, 0) & ","
                        If .Item("TipoIva") Is DBNull.Value Then
                            SQLTmp = SQLTmp & "null,"
                        Else
                            SQLTmp = SQLTmp & "N'" & Replace(.Item("TipoIva"), "'", "''") & "',"
                        End If
                        If .Item("PorcentajeIva") Is DBNull.Value Then
                            SQLTmp = SQLTmp & "null,"
                        Else
                            SQLTmp = SQLTmp & Replace(.Item("PorcentajeIva"), Aplicacion.sSeparadorDecimales, ".") & ","
                        End If
                        If .Item("PorcentajeRecargoEquivalencia") Is DBNull.Value Then
                            SQLTmp = SQLTmp & "null,"
                        Else
                            SQLTmp = SQLTmp & Replace(.Item("PorcentajeRecargoEquivalencia"), Aplicacion.sSeparadorDecimales, ".") & ","
                        End If
                        If .Item("ImporteFactura") Is DBNull.Value Then
                            SQLTmp = SQLTmp & "null,"
                        Else
                            SQLTmp = SQLTmp & Replace(.Item("ImporteFactura") * -1, Aplicacion.sSeparadorDecimales, ".") & ","
                        End If
                        If .Item("ImporteIva") Is DBNull.Value Then
                            SQLTmp = SQLTmp & "null,"
                        Else
                            SQLTmp = SQLTmp & Replace(.Item("ImporteIva") * -1, Aplicacion.sSeparadorDecimales, ".") & ","
                        End If
                        If .Item("ImporteRecargoEquivalencia") Is DBNull.Value Then
                            SQLTmp = SQLTmp & "null,"
                        Else
                            SQLTmp = SQLTmp & Replace(.Item("ImporteRecargoEquivalencia") * -1, Aplicacion.sSeparadorDecimales, ".") & ","
                        End If
                        ' NumDoc2 is copied and Situacion is written as 'P' in both branches.
                        If .Item("NumDoc2") Is DBNull.Value Then
                            SQLTmp = SQLTmp & "null,'P',"
                        Else
                            SQLTmp = SQLTmp & .Item("NumDoc2") & ",'" _
                            & "P',"
                        End If
                        If .Item("Pais") Is DBNull.Value Then
                            SQLTmp = SQLTmp & "null,"
                        Else
                            SQLTmp = SQLTmp & "N'" & Replace(.Item("Pais"), "'", "''") & "',"
                        End If
                        If .Item("Zona") Is DBNull.Value Then
                            SQLTmp = SQLTmp & "null,"
                        Else
                            SQLTmp = SQLTmp & "N'" & Replace(.Item("Zona"), "'", "''") & "',"
                        End If
                        If .Item("Color") Is DBNull.Value Then
                            SQLTmp = SQLTmp & "null,"
                        Else
                            SQLTmp = SQLTmp & "N'" & Replace(.Item("Color"), "'", "''") & "',"
                        End If
                        If .Item("Talla") Is DBNull.Value Then
                            SQLTmp = SQLTmp & "null,"
                        Else
                            SQLTmp = SQLTmp & "N'" & Replace(.Item("Talla"), "'", "''") & "',"
                        End If
                        If .Item("Divisa") Is DBNull.Value Then
                            SQLTmp = SQLTmp & "null,"
                        Else
                            SQLTmp = SQLTmp & "N'" & Replace(.Item("Divisa"), "'", "''") & "',"
                        End If

                        SQLTmp = SQLTmp & IIf(.Item("Impreso"), 1, 0) & ","

                        If .Item("CodigoBarrasBalanza") Is DBNull.Value Then
                            SQLTmp = SQLTmp & "null,"
                        Else
                            SQLTmp = SQLTmp & "N'" & Replace(.Item("CodigoBarrasBalanza"), "'", "''") & "',"
                        End If
                        If .Item("CobradoACredito") Is DBNull.Value Then
                            SQLTmp = SQLTmp & "null,"
                        Else
                            SQLTmp = SQLTmp & .Item("CobradoACredito") & ","
                        End If
                        If .Item("CodigoDeAlmacen") Is DBNull.Value Then
                            SQLTmp = SQLTmp & "null,"
                        Else
                            SQLTmp = SQLTmp & .Item("CodigoDeAlmacen") & ","
                        End If
                        If .Item("Sala") Is DBNull.Value Then
                            SQLTmp = SQLTmp & "null,"
                        Else
                            SQLTmp = SQLTmp & "N'" & Replace(.Item("Sala"), "'", "''") & "',"
                        End If
                        If .Item("Modista") Is DBNull.Value Then
                            SQLTmp = SQLTmp & "null,"
                        Else
                            SQLTmp = SQLTmp & .Item("Modista") & ","
                        End If
                        ' The diners count is negated, and a null count is written as -1.
                        If .Item("Comensales") Is DBNull.Value Then
                            SQLTmp = SQLTmp & "-1,"
                        Else
                            SQLTmp = SQLTmp & (-1 * .Item("Comensales")) & ","
                        End If
                        If .Item("CodigoParLotSerie") Is DBNull.Value Then
                            SQLTmp = SQLTmp & "null)"
                        Else
                            SQLTmp = SQLTmp & "N'" & Replace(.Item("CodigoParLotSerie"), "'", "''") & "')"
                        End If
                        VGSQL.ExecuteSQL(SQLTmp, False, True)

                        ' Finds the original warehouse movement by document "Serie-Ticket", store
                        ' as warehouse, concept as movement type, article and the same unnegated
                        ' quantity. Without a match, no stock movement is written for this row.
                        SQLTmp = "SELECT * FROM MovimientosAlmacen WHERE NumeroDocumento='{0}' AND Almacen={1} AND TipoDeMovimiento='{2}' AND CodigoDeArticulo='{3}' AND Cantidad={4}"
                        ' The quantity uses a decimal point so the equality test compares against
                        ' the stored number.
                        SQLTmp = String.Format(SQLTmp, LiteralSQL(DtFila.Rows(0)("Serie") & "-" & DtFila.Rows(0)("Ticket")), DtFila.Rows(0)("Tienda"), LiteralSQL(DtFila.Rows(0)("ConceptoId")), _
                                               LiteralSQL(dtE.Rows(Fila)("CodigoDeArticulo")), Replace(dtE.Rows(Fila)("Cantidad"), Aplicacion.sSeparadorDecimales, "."))

                        dtM = VGSQL.ExecuteSQL2DT(SQLTmp, False, True)

                        If Not dtM Is Nothing AndAlso dtM.Rows.Count > 0 Then 'Si hay movimientos en el almacén
                            'Obtenemos los datos del artículo para determinar los campos a insertar
                            dtC = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(dtE.Rows(Fila)("CodigoDeArticulo"), "'", "''") & "'", False, True)
                            ' Articles absent from Articulos get no stock movement at all.
                            If Not dtC Is Nothing AndAlso dtC.Rows.Count > 0 Then 'Si no es un artículo importado
                                'Obtenemos los artículos que componen el escandallo
                                dtT = VGSQL.ExecuteSQL2DT("SELECT * FROM Escandallos WHERE ArticuloAlQueCompone='" & LiteralSQL(dtC.Rows(0)("CodigoDeArticulo")) & "'", False, True)
                                ' Component path: the article has escandallo rows and does not
                                ' track stock itself, so the stock goes back through its
                                ' components.
                                If (Not dtT Is Nothing AndAlso dtT.Rows.Count > 0) AndAlso Not dtC.Rows(0)("TratarStock") Then
                                    For x = 0 To dtT.Rows.Count - 1
                                        'Obtenemos los datos del Artículo.
                                        dtA = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(dtT.Rows(x)("CodigoDeArticulo"), "'", "''") & "'", False, True)

                                        If Not dtA Is Nothing AndAlso dtA.Rows.Count > 0 Then 'Si no es un artículo importado. 
                                            ' The double negation reduces to TratarStock being
                                            ' true, so only components that track stock get a
                                            ' movement.
                                            If Not CBool(Not dtA.Rows(0)("TratarStock")) Then
                                                vCodigoDeArticulo = dtA.Rows(0)("CodigoDeArticulo")

                                                ' Document number of the new movement: the store's
                                                ' invoice series plus the new number for invoices,
                                                ' or the line's series plus the new number for
                                                ' tickets, such as "A-78".
                                                If DtFila.Rows(0)("ConceptoId") = "FC" Then
                                                    vSerie = CynoRex.TPV.Net.Parametros.General.Configuracion.dttTienda.Rows(0)("SerieFacturas") & "-" & Factura
                                                Else
                                                    vSerie = .Item("Serie") & "-" & Factura
                                                End If

                                                ' A null component quantity gives 0, and a zero
                                                ' movement is still written.
                                                If dtT.Rows(x)("Cantidad") Is DBNull.Value Then
                                                    cantidad = 0
                                                Else
                                                    ' Component quantity times line quantity: 2 per unit
                                                    ' with 3 on the line gives 6, inserted below as -6.
                                                    cantidad = dtT.Rows(x)("Cantidad") * dtE.Rows(Fila)("Cantidad")

                                                    'PARCHE 2908 : Si se factura un escandallo en una unidad de medida distinta a la
                                                    'base del artículo: unidades, cajas, etc ..
                                                    'Cuando se devuelve se aumentan en el stock datos en unidades de medida erroneos
                                                    If Not dtA.Rows(0)("UnidadDeMedida") Is DBNull.Value AndAlso _
                                                       Not dtT.Rows(x)("UnidadDeMedida") Is DBNull.Value Then
                                                        ' Units are compared in upper case. If they differ
                                                        ' and an EquivalenciasUnidades row exists for the
                                                        ' pair, the quantity is divided by its Cantidad, so
                                                        ' 6 with 12 gives 0.5; without a row the quantity is
                                                        ' left unconverted.
                                                        If dtA.Rows(0)("UnidadDeMedida").ToUpper <> dtT.Rows(x)("UnidadDeMedida").ToString.ToUpper Then

                                                            Dim strWhereUnidades As String = "UnidadArticulo = '" & LiteralSQL(dtA.Rows(0)("UnidadDeMedida")) _
                                                                & "' AND UnidadEscandallo = '" & LiteralSQL(dtT.Rows(x)("UnidadDeMedida")) & "'"

                                                            Dim dttUnidades As DataTable = _
                                                                 VGSQL.ExecuteSQL2DT("SELECT * FROM EquivalenciasUnidades WHERE " & strWhereUnidades, False, True)

                                                            If Not dttUnidades Is Nothing AndAlso dttUnidades.Rows.Count > 0 Then
                                                                cantidad = cantidad / dttUnidades.Rows(0)("Cantidad")
                                                            End If

                                                        End If
                                                    End If
                                                End If

                                                'Construimos la SQL para los artículos que componen el escandallo
                                                SQLTmp = "INSERT INTO MovimientosAlmacen (CodigoDeArticulo,Almacen,FechaMovimiento,TipoDeMovimiento,EntradaOSalida,Referencia," _
                                                & " NumeroDocumento,Cantidad,CodigoParLotSerie,PLS,Modelo,Color,Talla,CodigoDeAlmacen,PrecioCosteMedio," _
                                                & " PrecioCosteReal,CodigoDeCliente) " _
                                                & " VALUES ('" _
                                                & Replace(vCodigoDeArticulo, "'", "''") & "'," _
                                                & Aplicacion.intNumeroDeTienda & _
                                                ",CONVERT(Datetime,'" & Aplicacion.ObtenerFecha(True) & "',103)," _
                                                & "'" & LiteralSQL(DtFila.Rows(0)("ConceptoId")) & "','S',"

                                                ' Referencia and CodigoParLotSerie come from the
                                                ' first original movement found above.
                                                If dtM.Rows(0)("Referencia") Is DBNull.Value Then
                                                    SQLTmp = SQLTmp & "null,"
                                                Else
                                                    SQLTmp = SQLTmp & "N'" & LiteralSQL(dtM.Rows(0)("Referencia")) & "',"
                                                End If
                                                ' The quantity is negated and EntradaOSalida is
                                                ' always 'S'. Almacen and CodigoDeAlmacen take the
                                                ' local store number, not the original line's store.
                                                SQLTmp = SQLTmp & "'" & LiteralSQL(vSerie) & "'," _
                                                & Replace(cantidad * -1, Aplicacion.sSeparadorDecimales, ".") & "," _
                                                & "'" & LiteralSQL(dtM.Rows(0)("CodigoParLotSerie")) & "',"
                                                ' PLS is 1 only when the original movement has a
                                                ' non-empty lot/serial code.
                                                If Not dtM.Rows(0)("CodigoParLotSerie") Is DBNull.Value AndAlso dtM.Rows(0)("CodigoParLotSerie") <> "" Then
                                                    SQLTmp = SQLTmp & "1,"
                                                Else
                                                    SQLTmp = SQLTmp & "0,"
                                                End If

                                                If dtA.Rows(0)("Modelo") Is DBNull.Value Then
                                                    SQLTmp = SQLTmp & "null,"
                                                Else
                                                    SQLTmp = SQLTmp & "N'" & LiteralSQL(dtA.Rows(0)("Modelo")) & "',"
                                                End If

                                                If dtA.Rows(0)("Color") Is DBNull.Value Then
                                                    SQLTmp = SQLTmp & "null,"
                                                Else
                                                    SQLTmp = SQLTmp & "N'" & Replace(dtA.Rows(0)("Color"), "'", "''") & "',"
                                                End If

                                                If dtA.Rows(0)("Talla") Is DBNull.Value Then
                                                    SQLTmp = SQLTmp & "null,"
                                                Else
                                                    SQLTmp = SQLTmp & "N'" & Replace(dtA.Rows(0)("Talla"), "'", "''") & "',"
                                                End If
                                                SQLTmp = SQLTmp & CStr(Aplicacion.intNumeroDeTienda) & ","
                                                If dtA.Rows(0)("PrecioCosteMedio") Is DBNull.Value Then
                                                    SQLTmp = SQLTmp & "null,"
                                                Else
                                                    SQLTmp = SQLTmp & Replace(dtA.Rows(0)("PrecioCosteMedio"), Aplicacion.sSeparadorDecimales, ".") & ","
                                                End If
                                                If dtA.Rows(0)("PrecioCosteReal") Is DBNull.Value Then
                                                    SQLTmp = SQLTmp & "null,"
                                                Else
                                                    SQLTmp = SQLTmp & Replace(dtA.Rows(0)("PrecioCosteReal"), Aplicacion.sSeparadorDecimales, ".") & ","
                                                End If
                                                SQLTmp = SQLTmp & dtE.Rows(Fila)("CodigoDeCliente") & ")"
                                                ' Run through ExecuteSQLScalar; the returned value
                                                ' is not used.
                                                VGSQL.ExecuteSQLScalar(SQLTmp, True)
                                            End If

                                        End If
                                    Next
                                    'El artículo no está formado por otros artículos. Tratarstock=1
                                ElseIf CBool(dtC.Rows(0)("TratarStock")) Then
                                    ' A stock-tracked article without components gets one movement
                                    ' for itself, using the negated statistics quantity and the
                                    ' article's own model, colour, size and cost prices.
                                    If DtFila.Rows(0)("ConceptoId") = "FC" Then
                                        vSerie = CynoRex.TPV.Net.Parametros.General.Configuracion.dttTienda.Rows(0)("SerieFacturas") & "-" & Factura
                                    Else
                                        vSerie = .Item("Serie") & "-" & Factura
                                    End If
                                    SQLTmp = "INSERT INTO MovimientosAlmacen (CodigoDeArticulo,Almacen,FechaMovimiento,TipoDeMovimiento,EntradaOSalida,Referencia," _
                                              & " NumeroDocumento,Cantidad,CodigoParLotSerie,PLS,Modelo,Color,Talla,CodigoDeAlmacen,PrecioCosteMedio," _
                                              & " PrecioCosteReal,CodigoDeCliente) " _
                                              & " VALUES ('" _
                                              & Replace(.Item("CodigoDeArticulo"), "'", "''") & "'," _
                                              & Aplicacion.intNumeroDeTienda & _
                                              ",CONVERT(Datetime,'" & Aplicacion.ObtenerFecha(True) & "',103)," _
                                              & "'" & LiteralSQL(DtFila.Rows(0)("ConceptoId")) & "','S',"

                                    If dtM.Rows(0)("Referencia") Is DBNull.Value Then
                                        SQLTmp = SQLTmp & "null,"
                                    Else
                                        SQLTmp = SQLTmp & "N'" & LiteralSQL(dtM.Rows(0)("Referencia")) & "',"
                                    End If
                                    ' Same column layout as the component branch, but the quantity
                                    ' is the statistics row's own quantity negated, with no unit
                                    ' conversion.
                                    SQLTmp = SQLTmp & "'" & LiteralSQL(vSerie) & "'," _
                                    & Replace(dtE.Rows(Fila)("Cantidad") * -1, Aplicacion.sSeparadorDecimales, ".") & "," _
                                    & "'" & LiteralSQL(dtM.Rows(0)("CodigoParLotSerie")) & "',"
                                    If Not dtM.Rows(0)("CodigoParLotSerie") Is DBNull.Value AndAlso dtM.Rows(0)("CodigoParLotSerie") <> "" Then
                                        SQLTmp = SQLTmp & "1,"
                                    Else
                                        SQLTmp = SQLTmp & "0,"
                                    End If

                                    If dtC.Rows(0)("Modelo") Is DBNull.Value Then
                                        SQLTmp = SQLTmp & "null,"
                                    Else
                                        SQLTmp = SQLTmp & "N'" & LiteralSQL(dtC.Rows(0)("Modelo")) & "',"
                                    End If

                                    If dtC.Rows(0)("Color") Is DBNull.Value Then
                                        SQLTmp = SQLTmp & "null,"
                                    Else
                                        SQLTmp = SQLTmp & "N'" & Replace(dtC.Rows(0)("Color"), "'", "''") & "',"
                                    End If

                                    If dtC.Rows(0)("Talla") Is DBNull.Value Then
                                        SQLTmp = SQLTmp & "null,"
                                    Else
                                        SQLTmp = SQLTmp & "N'" & Replace(dtC.Rows(0)("Talla"), "'", "''") & "',"
                                    End If
                                    SQLTmp = SQLTmp & CStr(Aplicacion.intNumeroDeTienda) & ","
                                    If dtC.Rows(0)("PrecioCosteMedio") Is DBNull.Value Then
                                        SQLTmp = SQLTmp & "null,"
                                    Else
                                        SQLTmp = SQLTmp & Replace(dtC.Rows(0)("PrecioCosteMedio"), Aplicacion.sSeparadorDecimales, ".") & ","
                                    End If
                                    If dtC.Rows(0)("PrecioCosteReal") Is DBNull.Value Then
                                        SQLTmp = SQLTmp & "null,"
                                    Else
                                        SQLTmp = SQLTmp & Replace(dtC.Rows(0)("PrecioCosteReal"), Aplicacion.sSeparadorDecimales, ".") & ","
                                    End If
                                    SQLTmp = SQLTmp & dtE.Rows(Fila)("CodigoDeCliente") & ")"
                                    VGSQL.ExecuteSQLScalar(SQLTmp, True)
                                End If
                            End If
                        End If
                    End With
                Next Fila 'De for

                ' The counters are updated after all rows: invoices in SeriesDocumentos, tickets
                ' in Cajas. The "less than" guard only moves a counter forward, so it is never
                ' lowered below a value already stored.
                If DtFila.Rows(0)("ConceptoId") = "FC" Then
                    ' With online invoices the update runs on the remote database through
                    ' EjecutarQuery; otherwise it runs locally. Number and series both come from
                    ' the row NuevoNumeroDeFactura returned.
                    If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0)("OnlineFacturasAlbaranes") Then
                        SQLTmp = "UPDATE SeriesDocumentos SET UltimaFacturaClienteAñoActual={0} WHERE Serie='{1}' AND UltimaFacturaClienteAñoActual<{0}"
                        SQLTmp = String.Format(SQLTmp, dtClientes3.Rows(0)("UltimaFacturaClienteAñoActual"), LiteralSQL(dtClientes3.Rows(0)("Serie")))
                        Aplicacion.WS.EjecutarQuery(Aplicacion.iOfficeClienteID, SQLTmp)
                    Else
                        SQLTmp = "UPDATE SeriesDocumentos SET UltimaFacturaClienteAñoActual={0} WHERE Serie='{1}' AND UltimaFacturaClienteAñoActual<{0}"
                        SQLTmp = String.Format(SQLTmp, dtClientes3.Rows(0)("UltimaFacturaClienteAñoActual"), LiteralSQL(dtClientes3.Rows(0)("Serie")))
                        VGSQL.ExecuteSQL(SQLTmp, False, True)
                    End If


                    'Auditoria
                    GrabarAuditoria(Aplicacion.CadenaTraducidaT("Generico", "Factura", False).ToUpper, "Deleted", DtFila.Rows(0)("Serie") & "-" & DtFila.Rows(0)("Ticket") & "/" & CDate(DtFila.Rows(0)("Fecha")).Year.ToString, "B")

                Else
                    ' The ticket counter update targets the local store and till numbers, not
                    ' those of the original line.
                    SQLTmp = "UPDATE Cajas SET NumeroDeTicketCliente=" _
                    & Factura & " WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & _
                    Aplicacion.intNumeroDeCaja & " AND NumeroDeTicketCliente<" & Factura
                    VGSQL.ExecuteSQL(SQLTmp, False, True)

                    'Auditoria
                    GrabarAuditoria(Aplicacion.CadenaTraducidaT("Generico", "Ticket", False).ToUpper, "Deleted", "T" & DtFila.Rows(0)("Tienda") & "C" & DtFila.Rows(0)("Caja") & "-" & DtFila.Rows(0)("Ticket"), "B")

                End If

                ' Commits only after the journal, account, statistics, stock, counter and audit
                ' steps have all run without error.
                If Aplicacion.blnSQLCompac Then
                    Aplicacion.TransactionCobrarCOMPACT.Commit()
                Else
                    Aplicacion.TransactionCobrarSQL.Commit()
                End If

                ' True means every local write was committed.
                Return True

            Catch ex As Exception
                ' Any exception, such as an empty DtFila or a failed conversion in a late-bound
                ' comparison, rolls back, shows ex.Message in a message box and returns False.
                If Aplicacion.blnSQLCompac Then
                    Aplicacion.TransactionCobrarCOMPACT.Rollback()
                Else
                    Aplicacion.TransactionCobrarSQL.Rollback()
                End If
                MsgBox(ex.Message)
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Converts any value to text and doubles its single quotes so it can sit inside a quoted
        ''' SQL literal; it's becomes it''s, and DBNull.Value or Nothing give an empty string.
        ''' </summary>
        Private Shared Function LiteralSQL(ByVal valor As Object) As String
            Return Replace(Convert.ToString(valor), "'", "''")
        End Function

    End Class

End Namespace
