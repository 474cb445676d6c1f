' Reverses or re-labels the form's current sale (Venta) when its document type changes, between a
' begin and a commit or rollback on the shared connection. Turning a ticket into an invoice (FC)
' or into the AC type writes negated copies of the original ticket's cash-journal, statistics,
' warehouse and loyalty-point rows under a freshly numbered ticket. For FC it then renumbers the
' sale header as an invoice. Turning an invoice back into a ticket only renumbers the header. The
' TextoSQL helper quotes the text values spliced into the SQL strings.
Imports DevExpress
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraBars
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports System.Resources
Imports System.Data
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.Utils
Imports DevExpress.XtraPrinting
Imports System.Data.Sql
Imports CynoRex.TPV.Net.Helpers.DAL
Imports DevExpress.Skins
Imports DevExpress.LookAndFeel
Imports System.Web.Mail


Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Funciones Auxiliares & Declaraciones"

    ''' <summary>
    ''' Turns a field value into text for an SQL string literal: Nothing and DBNull both give an
    ''' empty string, and each single quote is doubled, so "O'Neil" becomes "O''Neil". Callers still
    ''' add the surrounding quotes and any N prefix. Because null becomes '' rather than SQL null,
    ''' columns that must stay null are tested for DBNull before this is called.
    ''' </summary>
    Private Shared Function TextoSQL(ByVal valor As Object) As String
        If valor Is Nothing OrElse valor Is DBNull.Value Then Return ""
        Return CStr(valor).Replace("'", "''")
    End Function

    ''' <summary>
    ''' Returns True when every step ran without an exception, and False after one was caught and
    ''' reported. Only the pairs TK→FC, TK→AC and FC→TK change anything. bSoloImpresion skips the
    ''' reversal block. bProcesoCobro means the caller owns the transaction. bGrabar decides whether
    ''' reversal rows are written and is passed to the ticket numerator. dttTicketAFactura receives
    ''' the rows left to the caller, and comes back as Nothing when no credit line was met.
    ''' </summary>
    Function CambioTipoDeDocumentoDeVenta(ByVal TipoDocumentoOrigen As String, ByVal TipoDocumentoDestino As String, _
                                          Optional ByVal bSoloImpresion As Boolean = False, Optional ByVal bProcesoCobro As Boolean = False, _
                                          Optional ByVal bGrabar As Boolean = True, Optional ByRef dttTicketAFactura As DataTable = Nothing) As Boolean
        ' arrMovimientos gathers the identities of the cash-journal rows inserted here so they can
        ' be linked afterwards to the client movement; k, l and m hold the tape position, the last
        ' cash-journal identity and the last client-movement identity.
        Dim arrMovimientos As New ArrayList, i As Integer, j As Integer, v As Integer, k As Long, l As Long, m As Long, NumeroDeFactura As Long
        Dim sentencia As String, NumeroDeTicket As Integer, dttEstadisticas As DataTable, dttMovimientosAlmacen As DataTable, dttMovimientosPuntos As DataTable
        Dim dttNumerador As DataTable, dttDiarioCaja As DataTable, dttMovimientosCliente As DataTable
        Dim FechaSistema As String, CodigoDeLaFormaDePago As String
        Dim Drow As DataRow, Cuenta As String, NumeroDeCaja As Integer, NumeroDeTiendaOrigen As Integer
        Dim NumeroDeTicketOrigen As String, Fecha As String, FormaDePago As String, NumDoc2 As String, numMovimientoCliente As String = ""

        ' Taken once so every reversal row of this change carries the same timestamp. It is sent
        ' through CONVERT style 103, which reads day/month/year, so the text relies on the current
        ' culture writing the day first.
        FechaSistema = Now.ToString

        Try

            ' With bProcesoCobro set, the caller has already opened a transaction in these shared
            ' fields and will commit or roll it back itself. Otherwise one is opened here on the
            ' shared connection, compact or full SQL as blnSQLCompac says, and closed at the end
            ' of the Try.
            If Not bProcesoCobro Then
                If blnSQLCompac Then
                    TransactionCobrarCOMPACT = VGSQL.VGCnn().BeginTransaction
                Else
                    TransactionCobrarSQL = VGSQL.VGCnn().BeginTransaction
                End If
            End If

            Select Case TipoDocumentoOrigen

                Case "TK"

                    Select Case TipoDocumentoDestino

                        Case "FC", "AC"     'FICHEROS: DiarioCaja y Estadisticas

                            ' The whole reversal, from reading the original ticket through to the
                            ' loyalty points, runs only for a change that is not print-only; a
                            ' print-only change to FC still renumbers the header further down.
                            If bSoloImpresion = False Then

                                ' NumeroDeDocumentoOrigen names the ticket being converted; by
                                ' default it is taken to belong to this till.
                                NumeroDeTicketOrigen = Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen")
                                NumeroDeCaja = intNumeroDeCaja
                                NumDoc2 = "Ticket={0} AND Tienda={1} AND Caja={2} AND ConceptoId='{3}'"

                                ' A value carrying "-C" names a ticket from another till: for
                                ' "1234-C2", InStr gives 5, so Mid(...,1,4) yields ticket "1234"
                                ' and Mid(...,7) yields till 2.
                                If InStr(Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen"), "-C") > 0 Then
                                    NumeroDeTicketOrigen = Mid(Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen"), 1, InStr(Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen"), "-C") - 1)
                                    NumeroDeCaja = Mid(Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen"), InStr(Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen"), "-C") + 2)
                                End If

                                ' The original ticket's cash lines are looked up by its number,
                                ' this store, the till just worked out and ConceptoId 'TK'; a
                                ' number CLng cannot convert raises an exception that lands in the
                                ' Catch.
                                NumDoc2 = String.Format(NumDoc2, CLng(NumeroDeTicketOrigen), Aplicacion.intNumeroDeTienda, NumeroDeCaja, "TK")
                                ' Ordering by Posicion makes the reversal lines come out in the
                                ' same order as the original ones.
                                dttDiarioCaja = VGSQL.ExecuteSQL2DT("SELECT * FROM DiarioCaja WHERE " & NumDoc2 & " ORDER BY Posicion", False, True)

                                'Cogemos los coigos de la cinta del ticket.
                                k = Rutinas.NuevaPosicionCinta

                                'Obtenemos el nuevo numerador del Ticket
                                dttNumerador = Rutinas.NuevoNumeroDeTicket(Venta.Cabecera.Rows(0)("SerieDocumento"), bGrabar, Nothing)
                                ' Every reversal row shares the one tape position taken above and
                                ' this single new ticket number; the numerator receives the sale's
                                ' series and bGrabar.
                                NumeroDeTicket = dttNumerador.Rows(0)("NumeroDeTicketCliente")

                                ' Each cash line of the original ticket produces one negated cash
                                ' line under the new ticket. For credit payments handled locally
                                ' it also produces a client movement and a receipt update.
                                For i = 0 To dttDiarioCaja.Rows.Count - 1

                                    FormaDePago = dttDiarioCaja.Rows(i)("FormaDePago")

                                    ' When this option is on, a payment method flagged EsMoneda
                                    ' (null counts as 0) is replaced by the habitual payment
                                    ' method from the parameters. The reversal line and the rest
                                    ' of this iteration then use that method.
                                    If Parametros.Cobros.Configuracion.blnGenerarFacturaFormaDePagoHabitualOrigenTicket Then
                                        'Si es Excepción en el Campo TipoDeOperacion, la Buscamos y la Sustituimos Si Procede
                                        j = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN EsMoneda IS NULL THEN 0 ELSE EsMoneda END FROM FormasDePago WHERE FormaDePago='" & TextoSQL(dttDiarioCaja.Rows(i)("FormaDePago")) & "'", True)

                                        If j = 1 Then  'Esta codificado  como Moneda, Sustituimos por la que se indique en los 
                                            'Parametros Generales, formaDePago Habitual.
                                            FormaDePago = Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual
                                        End If
                                    End If

                                    ' The inserted line copies client, currency, series, format
                                    ' and credit flag from the original and negates the amount. It
                                    ' is marked 'P', printed, not cancelled and not sent to
                                    ' central, and is described as the translated
                                    ' "AnulacionTicket" text followed by the original ticket
                                    ' number.
                                    sentencia = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Concepto, "
                                    sentencia &= " FormaDePago, CobroOPago, Importe, Situacion, Vendedor,ConceptoId, Cliente, Divisa,"
                                    sentencia &= " CodigoDeCliente, Serie, Impreso, Cancelado, PosicionCinta, FormatoDocumento, EnviadoACentral,CobradoACredito)"
                                    sentencia &= " VALUES (" & intNumeroDeTienda & "," & intNumeroDeCaja & ",CONVERT(Datetime,'" & FechaSistema & "',103),"
                                    sentencia &= NumeroDeTicket & ",N'" & TextoSQL(CadenaTraducida("Generico", "AnulacionTicket", False) & ": " & dttDiarioCaja.Rows(i)("Ticket")) & "',"
                                    sentencia &= "N'" & TextoSQL(FormaDePago) & "',N'" & TextoSQL(dttDiarioCaja.Rows(i)("CobroOPago")) & "',"
                                    ' Amounts are negated, then the local decimal separator is
                                    ' swapped for a point so SQL reads them as numbers: with a
                                    ' comma separator, 12,5 becomes "-12.5".
                                    sentencia &= Replace(dttDiarioCaja.Rows(i)("Importe") * -1, sSeparadorDecimales, ".") & ","
                                    sentencia &= "'P'," & Venta.Cabecera.Rows(0)("CodigoDeVendedorUltimo") & ",N'" & TextoSQL(dttDiarioCaja.Rows(i)("ConceptoId")) & "',"
                                    sentencia &= dttDiarioCaja.Rows(i)("Cliente") & ",N'" & TextoSQL(dttDiarioCaja.Rows(i)("Divisa")) & "',"
                                    sentencia &= dttDiarioCaja.Rows(i)("Cliente") & ","
                                    sentencia &= "N'" & TextoSQL(dttDiarioCaja.Rows(i)("Serie")) & "',1,0,"
                                    sentencia &= k & ",N'" & TextoSQL(dttDiarioCaja.Rows(i)("FormatoDocumento")) & "',0,"
                                    ' A null credit flag is written as 0; otherwise the Boolean
                                    ' becomes 1 or 0.
                                    If dttDiarioCaja.Rows(i)("CobradoACredito") Is DBNull.Value Then
                                        sentencia &= "0)"
                                    Else
                                        sentencia &= IIf(dttDiarioCaja.Rows(i)("CobradoACredito"), 1, 0) & ")"
                                    End If

                                    ' With bGrabar off nothing is written and no rows are
                                    ' collected, so numMovimientoCliente stays empty and
                                    ' dttTicketAFactura is set to Nothing after the loop.
                                    If bGrabar Then
                                        ' On full SQL Server the new identity is read in the same
                                        ' batch with scope_identity(); the compact engine runs a
                                        ' separate SELECT @@IDENTITY right after the insert.
                                        If Not blnSQLCompac Then
                                            sentencia &= " ;SELECT scope_identity();"
                                            l = VGSQL.ExecuteSQLScalar(sentencia, True)
                                        Else
                                            VGSQL.ExecuteSQL(sentencia, False, True)
                                            sentencia = "SELECT @@IDENTITY"
                                            l = VGSQL.ExecuteSQLScalar(sentencia, True)
                                        End If
                                        ' Kept so the cash lines can be stamped with the client
                                        ' movement id once it is known.
                                        arrMovimientos.Add(l)

                                        ' A credit reversal is recorded locally only when the web
                                        ' service is off or the store's client treasury is not
                                        ' online. In every other case, including every non-credit
                                        ' line, the line is handed back to the caller through
                                        ' dttTicketAFactura.
                                        If (Not blnUtilizarWS OrElse Not dttTienda.Rows(0)("OnlineClienteTesoreria")) AndAlso FormaDePago = Parametros.FormasDePago.Configuracion.strCodigoCredito Then
                                            'Insertamos  el Registro en Movimientos de Cliente.
                                            sentencia = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                                            sentencia &= " DescripcionConcepto,GeneradoPorTpvNet, NumeroDeTienda)"
                                            sentencia &= " VALUES ({0},CONVERT(Datetime,'{1}',103),'{2}',{3},{4},{5},'{6}','{7}','{8}',1,{9})"
                                            ' The client movement is a credit ('H') for the
                                            ' negated amount, typed as a TPV ticket. It takes the
                                            ' sale's operation date, the new ticket number, the
                                            ' store's invoice series and the configured
                                            ' own-payment concept. Its description names the new
                                            ' ticket, while the cash line names the original one.
                                            sentencia = String.Format(sentencia, dttDiarioCaja.Rows(i)("Cliente"), Venta.Cabecera.Rows(0)("FechaOperacion"), _
                                                                       TextoSQL(dttTienda.Rows(0)("SerieFacturas")), NumeroDeTicket, _
                                                                       Replace(dttDiarioCaja.Rows(i)("Importe") * -1, sSeparadorDecimales, "."), TipoDocumento.TPVTicket, _
                                                                       "H", TextoSQL(Parametros.Conceptos.Configuracion.strCodigoNuestroCobro), TextoSQL(CadenaTraducida("Generico", "AnulacionTicket", False) & ": " & NumeroDeTicket), intNumeroDeTienda)

                                            ' The identity is fetched the same way as for the cash
                                            ' line above.
                                            If Not blnSQLCompac Then
                                                sentencia &= " ;SELECT scope_identity();"
                                                m = VGSQL.ExecuteSQLScalar(sentencia, True)

                                            Else

                                                VGSQL.ExecuteSQL(sentencia, False, True)
                                                sentencia = "SELECT @@IDENTITY"
                                                m = VGSQL.ExecuteSQLScalar(sentencia, True)
                                            End If

                                            ' The id is the movement's identity prefixed by "C" on
                                            ' the central site or by the store number, such as
                                            ' "3-57" for store 3 and identity 57.
                                            numMovimientoCliente = IIf(Rutinas.SoyCentral, "C", intNumeroDeTienda) & "-" & m

                                            'Actualizamos el Registro.
                                            sentencia = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' " & _
                                                        "WHERE Posicion={2}"
                                            ' The voucher is "MC", then the invoice series padded
                                            ' to three characters, then the last two digits of the
                                            ' operation year, then the part after the dash padded
                                            ' to eight digits. For series "A" and id "3-57", InStr
                                            ' gives 2 and the zero-based Substring(2) skips "3-".
                                            ' The result is "MCA00", the two year digits, then
                                            ' "00000057".
                                            sentencia = String.Format(sentencia, TextoSQL(numMovimientoCliente), TextoSQL("MC" & Strings.Left(dttTienda.Rows(0)("SerieFacturas") & "000", 3) & _
                                                                      Strings.Right(Venta.Cabecera.Rows(0)("FechaOperacion").Date.Year, 2) & _
                                                                    Strings.Right("00000000" & numMovimientoCliente.Substring(InStr(numMovimientoCliente, "-")), 8)), m)
                                            VGSQL.ExecuteSQL(sentencia, False, True)

                                            'Ahora Actualizamos la Tabla de Recibos de Cliente, buscamos el que tenga el mismo Importe
                                            Cuenta = " CodigoDeCliente={0} AND Importe={1} AND FormaDePago='{2}' AND Situacion='PC' AND TipoDocumento={3}"
                                            ' A receipt is matched by this client, the absolute
                                            ' amount, the credit payment method, situation 'PC'
                                            ' and the TPV ticket type. Every matching receipt is
                                            ' moved to 'CA', so several open receipts of the same
                                            ' amount would all change.
                                            Cuenta = String.Format(Cuenta, dttDiarioCaja.Rows(i)("Cliente"), _
                                                                   Replace(Math.Abs(dttDiarioCaja.Rows(i)("Importe")), sSeparadorDecimales, "."), TextoSQL(Parametros.FormasDePago.Configuracion.strCodigoCredito), _
                                                                   TipoDocumento.TPVTicket)
                                            VGSQL.ExecuteSQL("UPDATE Recibos SET Situacion='CA' WHERE " & Cuenta, False, True)
                                        Else
                                            ' This branch expects the caller to pass a table with
                                            ' Posicion, Importe, Ticket, FormaDePago, ConceptoId
                                            ' and Concepto columns; with the default Nothing,
                                            ' NewRow throws and the Catch rolls the change back.
                                            ' Each row carries the new cash-line identity, the
                                            ' negated amount and the new ticket number.
                                            Drow = dttTicketAFactura.NewRow
                                            Drow("Posicion") = l
                                            Drow("Importe") = dttDiarioCaja.Rows(i)("Importe") * -1
                                            Drow("Ticket") = NumeroDeTicket
                                            Drow("FormaDePago") = FormaDePago
                                            Drow("ConceptoId") = dttDiarioCaja.Rows(i)("ConceptoId")
                                            Drow("Concepto") = CadenaTraducida("Generico", "AnulacionTicket", False) & ": " & dttDiarioCaja.Rows(i)("Ticket")
                                            dttTicketAFactura.Rows.Add(Drow)

                                            ' For a credit line left to the caller, only the site
                                            ' prefix ("C" or the store number) is stored, without
                                            ' an identity. That is enough to keep
                                            ' dttTicketAFactura from being cleared below.
                                            If FormaDePago = Parametros.FormasDePago.Configuracion.strCodigoCredito Then
                                                numMovimientoCliente = IIf(Rutinas.SoyCentral, "C", intNumeroDeTienda)
                                            End If
                                        End If
                                    End If

                                Next

                                'Si por lo que sea no habia un movimiento de cliente
                                If numMovimientoCliente = "" Then
                                    ' Reached when no credit line was met or nothing was written,
                                    ' so the caller gets Nothing back instead of the collected
                                    ' rows. Otherwise, when the movement was recorded locally,
                                    ' each cash line inserted above is stamped with
                                    ' numMovimientoCliente, which holds the id from the last
                                    ' credit line processed.
                                    dttTicketAFactura = Nothing

                                    'Actualizamos el campo IdMovimientoCliente de DiarioCaja con el correspondiente a MovimientosCliente
                                ElseIf Not blnUtilizarWS OrElse Not dttTienda.Rows(0)("OnlineClienteTesoreria") Then

                                    'Actualizamos el campo IdMovimientoCliente de DiarioCaja con el correspondiente a MovimientosCliente
                                    For v = 0 To arrMovimientos.Count - 1
                                        VGSQL.ExecuteSQL("UPDATE DiarioCaja SET IdMovimientoCliente='" & TextoSQL(numMovimientoCliente) & "'" & " WHERE Posicion=" & arrMovimientos(v), False, True)
                                    Next

                                End If

                                'ESTADISTICAS
                                NumDoc2 = "NumeroDeFactura={0} AND NumeroDeTienda={1} AND NumeroDeCaja={2} AND TipoDocumento='{3}'"
                                ' Statistics rows of the original ticket are found by
                                ' NumeroDeFactura holding the ticket number, together with this
                                ' store, the resolved till and document type 'TK'.
                                NumDoc2 = String.Format(NumDoc2, CLng(NumeroDeTicketOrigen), intNumeroDeTienda, NumeroDeCaja, "TK")
                                dttEstadisticas = VGSQL.ExecuteSQL2DT("SELECT * FROM Estadisticas WHERE " & NumDoc2 & " ORDER BY Posicion", False, True)

                                ' Each statistics row is copied with quantity, costs, amount, tax
                                ' and surcharge negated, while the discount and the tax
                                ' percentages keep their sign. The copy is dated now, placed in
                                ' this store and till, numbered with the new ticket and marked
                                ' 'P'.
                                If bGrabar Then
                                    For i = 0 To dttEstadisticas.Rows.Count - 1

                                        sentencia = "INSERT INTO Estadisticas (FechaFactura,NumeroDeTienda,NumeroDeCaja, CodigoDeArticulo,Familia,Subfamilia,Fabricante,Marca,"
                                        sentencia &= "Temporada,Modelo,CodigoDeCliente, NumeroDeFactura, Serie, TipoDocumento, Cantidad, Vendedor,ImporteCoste,ImporteCosteTienda,PorDescuento, "
                                        sentencia &= " TipoDeCliente,CodigoDeProvincia,IvaIncluido,TipoIva,PorcentajeIva,PorcentajeRecargoEquivalencia,ImporteFactura,ImporteIva,ImporteRecargoEquivalencia, "
                                        sentencia &= " NumDoc2,Situacion, Divisa, Impreso,Pais,Zona,Color,Talla,CodigoBarrasBalanza,Comensales,CodigoParLotSerie,CodigoDeAlmacen,CobradoACredito,Sala) "
                                        sentencia &= " VALUES (CONVERT(Datetime,'" & FechaSistema & "',103),"
                                        sentencia &= intNumeroDeTienda & "," & intNumeroDeCaja & ","
                                        sentencia &= "N'" & Replace(dttEstadisticas.Rows(i)("CodigoDeArticulo"), "'", "''") & "',"

                                        ' Optional text columns are written as SQL null when the
                                        ' source is DBNull, and otherwise as N-quoted text with
                                        ' doubled quotes; the same pattern repeats for the columns
                                        ' below.
                                        If dttEstadisticas.Rows(i)("Familia") Is DBNull.Value Then
                                            sentencia &= "null,"
                                        Else
                                            sentencia &= "N'" & Replace(dttEstadisticas.Rows(i)("Familia"), "'", "''") & "',"
                                        End If

                                        If dttEstadisticas.Rows(i)("Subfamilia") Is DBNull.Value Then
                                            sentencia &= "null,"
                                        Else
                                            sentencia &= "N'" & Replace(dttEstadisticas.Rows(i)("Subfamilia"), "'", "''") & "',"
                                        End If

                                        If dttEstadisticas.Rows(i)("Fabricante") Is DBNull.Value Then
                                            sentencia &= "null,"
                                        Else
                                            sentencia &= "N'" & Replace(dttEstadisticas.Rows(i)("Fabricante"), "'", "''") & "',"
                                        End If

                                        If dttEstadisticas.Rows(i)("Marca") Is DBNull.Value Then
                                            sentencia &= "null,"
                                        Else
                                            sentencia &= "N'" & Replace(dttEstadisticas.Rows(i)("Marca"), "'", "''") & "',"
                                        End If

                                        If dttEstadisticas.Rows(i)("Temporada") Is DBNull.Value Then
                                            sentencia &= "null,"
                                        Else
                                            sentencia &= "N'" & Replace(dttEstadisticas.Rows(i)("Temporada"), "'", "''") & "',"
                                        End If

                                        If dttEstadisticas.Rows(i)("Modelo") Is DBNull.Value Then
                                            sentencia &= "null,"
                                        Else
                                            sentencia &= "N'" & Replace(dttEstadisticas.Rows(i)("Modelo"), "'", "''") & "',"
                                        End If

                                        sentencia &= dttEstadisticas.Rows(i)("CodigoDeCliente") & "," & NumeroDeTicket & ",'" & TextoSQL(dttEstadisticas.Rows(i)("Serie")) & "',"
                                        ' Serie and TipoDocumento are copied from the original
                                        ' row, so the copy keeps that row's series and document
                                        ' type.
                                        sentencia &= "'" & TextoSQL(dttEstadisticas.Rows(i)("TipoDocumento")) & "'," & Replace(dttEstadisticas.Rows(i)("Cantidad") * -1, sSeparadorDecimales, ".") & ","
                                        sentencia &= dttEstadisticas.Rows(i)("Vendedor") & ","
                                        sentencia &= Replace(dttEstadisticas.Rows(i)("ImporteCoste") * -1, sSeparadorDecimales, ".") & ","
                                        sentencia &= Replace(dttEstadisticas.Rows(i)("ImporteCosteTienda") * -1, sSeparadorDecimales, ".") & ","
                                        sentencia &= Replace(dttEstadisticas.Rows(i)("PorDescuento"), sSeparadorDecimales, ".") & ","

                                        If dttEstadisticas.Rows(i)("TipoDeCliente") Is DBNull.Value Then
                                            sentencia &= "null,"
                                        Else
                                            sentencia &= "'" & TextoSQL(dttEstadisticas.Rows(i)("TipoDeCliente")) & "',"
                                        End If

                                        If dttEstadisticas.Rows(i)("CodigoDeProvincia") Is DBNull.Value Then
                                            sentencia &= "null,"
                                        Else
                                            sentencia &= "'" & TextoSQL(dttEstadisticas.Rows(i)("CodigoDeProvincia")) & "',"
                                        End If

                                        ' A flag with no value defaults to 0, here and for
                                        ' Impreso.
                                        If dttEstadisticas.Rows(i)("IvaIncluido") Is DBNull.Value Then
                                            sentencia &= "0,"
                                        Else
                                            sentencia &= IIf(dttEstadisticas.Rows(i)("IvaIncluido"), 1, 0) & ","
                                        End If

                                        sentencia &= "'" & TextoSQL(dttEstadisticas.Rows(i)("TipoIva")) & "'," & Replace(dttEstadisticas.Rows(i)("PorcentajeIva"), sSeparadorDecimales, ".") & ","
                                        sentencia &= Replace(dttEstadisticas.Rows(i)("PorcentajeRecargoEquivalencia"), sSeparadorDecimales, ".") & ","
                                        sentencia &= Replace(dttEstadisticas.Rows(i)("ImporteFactura") * -1, sSeparadorDecimales, ".") & ","
                                        sentencia &= Replace(dttEstadisticas.Rows(i)("ImporteIva") * -1, sSeparadorDecimales, ".") & ","
                                        sentencia &= Replace(dttEstadisticas.Rows(i)("ImporteRecargoEquivalencia") * -1, sSeparadorDecimales, ".") & ","

                                        If dttEstadisticas.Rows(i)("NumDoc2") Is DBNull.Value Then
                                            sentencia &= "null,"
                                        Else
                                            sentencia &= "'" & TextoSQL(dttEstadisticas.Rows(i)("NumDoc2")) & "',"
                                        End If

                                        sentencia &= "'P'," & "'" & TextoSQL(dttEstadisticas.Rows(i)("Divisa")) & "',"

                                        If dttEstadisticas.Rows(i)("Impreso") Is DBNull.Value Then
                                            sentencia &= "0,"
                                        Else
                                            sentencia &= IIf(dttEstadisticas.Rows(i)("Impreso"), 1, 0) & ","
                                        End If

                                        If dttEstadisticas.Rows(i)("Pais") Is DBNull.Value Then
                                            sentencia &= "null,"
                                        Else
                                            sentencia &= "N'" & Replace(dttEstadisticas.Rows(i)("Pais"), "'", "''") & "',"
                                        End If

                                        If dttEstadisticas.Rows(i)("Zona") Is DBNull.Value Then
                                            sentencia &= "null,"
                                        Else
                                            sentencia &= "N'" & Replace(dttEstadisticas.Rows(i)("Zona"), "'", "''") & "',"
                                        End If

                                        If dttEstadisticas.Rows(i)("Color") Is DBNull.Value Then
                                            sentencia &= "null,"
                                        Else
                                            sentencia &= "N'" & Replace(dttEstadisticas.Rows(i)("Color"), "'", "''") & "',"
                                        End If

                                        If dttEstadisticas.Rows(i)("Talla") Is DBNull.Value Then
                                            sentencia &= "null,"
                                        Else
                                            sentencia &= "N'" & Replace(dttEstadisticas.Rows(i)("Talla"), "'", "''") & "',"
                                        End If

                                        If dttEstadisticas.Rows(i)("CodigoBarrasBalanza") Is DBNull.Value Then
                                            sentencia &= "null,"
                                        Else
                                            sentencia &= "'" & TextoSQL(dttEstadisticas.Rows(i)("CodigoBarrasBalanza")) & "',"
                                        End If

                                        ' Diners are negated like the amounts; a missing value is
                                        ' written as -1.
                                        If dttEstadisticas.Rows(i)("Comensales") Is DBNull.Value Then
                                            sentencia &= "-1,"
                                        Else
                                            sentencia &= (-1 * dttEstadisticas.Rows(i)("Comensales")) & ","
                                        End If

                                        If dttEstadisticas.Rows(i)("CodigoParLotSerie") Is DBNull.Value Then
                                            sentencia &= "null,"
                                        Else
                                            sentencia &= "'" & TextoSQL(dttEstadisticas.Rows(i)("CodigoParLotSerie")) & "',"
                                        End If

                                        ' CodigoDeAlmacen takes the store number rather than the
                                        ' value from the original row.
                                        sentencia &= intNumeroDeTienda & ","

                                        If dttEstadisticas.Rows(i)("CobradoACredito") Is DBNull.Value Then
                                            sentencia &= "null,"
                                        Else
                                            sentencia &= dttEstadisticas.Rows(i)("CobradoACredito") & ","
                                        End If

                                        If dttEstadisticas.Rows(i)("Sala") Is DBNull.Value Then
                                            sentencia &= "null)"
                                        Else
                                            sentencia &= "N'" & Replace(dttEstadisticas.Rows(i)("Sala"), "'", "''") & "')"
                                        End If

                                        VGSQL.ExecuteSQL(sentencia, False, True)


                                    Next
                                End If

                                ' Stock is restored by walking the sale lines held in memory and
                                ' looking up the original movement for each one.
                                If bGrabar Then
                                    'ACTUALIZAR  MOVIMIENTOS DE ALMACEN
                                    For i = 0 To Venta.Lineas.Rows.Count - 1
                                        ' A movement is matched by document "<Serie>-<original
                                        ' ticket>", this store as warehouse, type 'TK', the
                                        ' article and the quantity billed on the line. For series
                                        ' "T" and ticket 1234, the document is "T-1234".
                                        sentencia = "NumeroDocumento='{0}' AND Almacen={1} AND TipoDeMovimiento='{2}' AND CodigoDeArticulo='{3}' AND Cantidad={4}"
                                        sentencia = String.Format(sentencia, TextoSQL(dttTienda.Rows(0)("Serie") & "-" & NumeroDeTicketOrigen), intNumeroDeTienda, "TK", _
                                                                        TextoSQL(Venta.Lineas.Rows(i)("CodigoDeArticulo")), Replace(Venta.Lineas.Rows(i)("CantidadFacturada"), sSeparadorDecimales, "."))

                                        dttMovimientosAlmacen = VGSQL.ExecuteSQL2DT("SELECT * FROM MovimientosAlmacen WHERE " & sentencia & " ORDER BY Posicion", False, True)

                                        ' Only the first matching movement by Posicion is reversed
                                        ' for each sale line; a line with no match adds nothing.
                                        If dttMovimientosAlmacen IsNot Nothing AndAlso dttMovimientosAlmacen.Rows.Count > 0 Then
                                            'INSERTAMOS EL NUEVO MOVIMIENTO DE ALMACEN 
                                            sentencia = "INSERT INTO MovimientosAlmacen (CodigoDeArticulo,Almacen,FechaMovimiento,TipoDeMovimiento,EntradaOSalida,Referencia,"
                                            sentencia &= " NumeroDocumento,Cantidad,CodigoParLotSerie,PLS,Modelo,Color,Talla,CodigoDeAlmacen,PrecioCosteMedio,"
                                            sentencia &= " PrecioCosteReal,CodigoDeCliente) "
                                            sentencia &= " VALUES ('" & Replace(dttMovimientosAlmacen.Rows(0)("CodigoDeArticulo"), "'", "''") & "',"
                                            sentencia &= intNumeroDeTienda & ",CONVERT(Datetime,'" & FechaSistema & "',103),"
                                            ' The reversal keeps type 'TK', is recorded as 'S',
                                            ' and is filed under "<Serie>-<new ticket>" with the
                                            ' quantity negated.
                                            sentencia &= "'TK'," & "'S',N'" & Replace(dttMovimientosAlmacen.Rows(0)("Referencia"), "'", "''") & "',"
                                            sentencia &= "'" & TextoSQL(dttTienda.Rows(0)("Serie") & "-" & NumeroDeTicket) & "',"
                                            sentencia &= Replace(dttMovimientosAlmacen.Rows(0)("Cantidad") * -1, sSeparadorDecimales, ".") & ",'"
                                            ' A null lot-serial code is still written as ''
                                            ' through TextoSQL; PLS records whether a code
                                            ' existed, 0 for DBNull and 1 otherwise.
                                            sentencia &= TextoSQL(dttMovimientosAlmacen.Rows(0)("CodigoParLotSerie")) & "',"
                                            If dttMovimientosAlmacen.Rows(0)("CodigoParLotSerie") Is DBNull.Value Then
                                                sentencia &= "0,"
                                            Else
                                                sentencia &= "1,"
                                            End If

                                            If dttMovimientosAlmacen.Rows(0)("Modelo") Is DBNull.Value Then
                                                sentencia &= "null,"
                                            Else
                                                sentencia &= "N'" & TextoSQL(dttMovimientosAlmacen.Rows(0)("Modelo")) & "',"
                                            End If

                                            If dttMovimientosAlmacen.Rows(0)("Color") Is DBNull.Value Then
                                                sentencia &= "null,"
                                            Else
                                                sentencia &= "N'" & Replace(dttMovimientosAlmacen.Rows(0)("Color"), "'", "''") & "',"
                                            End If

                                            If dttMovimientosAlmacen.Rows(0)("Talla") Is DBNull.Value Then
                                                sentencia &= "null,"
                                            Else
                                                sentencia &= "N'" & Replace(dttMovimientosAlmacen.Rows(0)("Talla"), "'", "''") & "',"
                                            End If

                                            sentencia &= intNumeroDeTienda & ","

                                            If dttMovimientosAlmacen.Rows(0)("PrecioCosteMedio") Is DBNull.Value Then
                                                sentencia &= "null,"
                                            Else
                                                sentencia &= Replace(dttMovimientosAlmacen.Rows(0)("PrecioCosteMedio"), sSeparadorDecimales, ".") & ","
                                            End If

                                            If dttMovimientosAlmacen.Rows(0)("PrecioCosteReal") Is DBNull.Value Then
                                                sentencia &= "null,"
                                            Else
                                                sentencia &= Replace(dttMovimientosAlmacen.Rows(0)("PrecioCosteReal"), sSeparadorDecimales, ".") & ","
                                            End If

                                            sentencia &= dttMovimientosAlmacen.Rows(0)("CodigoDeCliente") & ")"

                                            VGSQL.ExecuteSQL(sentencia, False, True)
                                        End If
                                    Next
                                End If


                                'ACTUALIZAR  MOVIMIENTOS DE PUNTOS

                                If bGrabar Then

                                    ' Loyalty points are reversed only when the loyalty card
                                    ' feature is on, the customer is not the habitual customer,
                                    ' and the customer has a non-empty card number.
                                    If Parametros.LectorTarjetas.Fidelizacion.blnActivadaTarjetaFidelizacion Then
                                        If Venta.Cliente.Rows(0)("CodigoDeCliente") <> Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("CodigoDeCliente") Then
                                            If Not Venta.Cliente.Rows(0)("TarjetaFidelizacion") Is DBNull.Value Then
                                                If Venta.Cliente.Rows(0)("TarjetaFidelizacion").Length > 0 Then
                                                    ' The original ticket's point movements are found by
                                                    ' customer, card, the original ticket number and
                                                    ' type 'TK'.
                                                    sentencia = "SELECT * FROM MovimientosPuntos WHERE CodigoCliente={0} AND NumeroTarjeta='{1}' AND NumeroDocumento={2} AND TipoDocumento='TK'"
                                                    sentencia = String.Format(sentencia, Venta.Cliente.Rows(0)("CodigoDeCliente"), TextoSQL(Venta.Cliente.Rows(0)("TarjetaFidelizacion")), CLng(NumeroDeTicketOrigen))
                                                    dttMovimientosPuntos = VGSQL.ExecuteSQL2DT(sentencia, False, True)

                                                    With dttMovimientosPuntos

                                                        For i = 0 To dttMovimientosPuntos.Rows.Count - 1

                                                            sentencia = "INSERT INTO MovimientosPuntos (CodigoCliente,NumeroTarjeta,Puntos,TipoDocumento,NumeroDocumento, Serie,FechaEntrada,"
                                                            sentencia &= " FechaCaducidad, ImportePuntos,ImporteVenta, Vendedor,NumeroDeTienda,NumeroDeCaja)"
                                                            ' Each copy negates the points, the points amount
                                                            ' and the sale amount, and keeps the expiry, type
                                                            ' and series. It is numbered with the new ticket,
                                                            ' dated with the sale's operation date, and
                                                            ' attributed to the sale's salesperson, this store
                                                            ' and this till.
                                                            sentencia &= " VALUES (" & dttMovimientosPuntos.Rows(i)("CodigoCliente") & ",'" & TextoSQL(dttMovimientosPuntos.Rows(i)("NumeroTarjeta")) & "'," & dttMovimientosPuntos.Rows(i)("Puntos") * -1 & ",'" & TextoSQL(dttMovimientosPuntos.Rows(i)("TipoDocumento")) & "',"
                                                            sentencia &= NumeroDeTicket & ",'" & TextoSQL(dttMovimientosPuntos.Rows(i)("Serie")) & "',CONVERT(Datetime,'" & Venta.Cabecera.Rows(0)("FechaOperacion").Date.ToString & "',103),"

                                                            If dttMovimientosPuntos.Rows(i)("FechaCaducidad") Is DBNull.Value Then
                                                                sentencia &= "null,"
                                                            Else
                                                                sentencia &= "CONVERT(Datetime,'" & dttMovimientosPuntos.Rows(i)("FechaCaducidad") & "',103),"
                                                            End If

                                                            sentencia &= Replace(dttMovimientosPuntos.Rows(i)("ImportePuntos") * -1, sSeparadorDecimales, ".") & ","

                                                            sentencia &= Replace(dttMovimientosPuntos.Rows(i)("ImporteVenta") * -1, sSeparadorDecimales, ".") & "," & Venta.Vendedor.Rows(0)("Vendedor") & "," & intNumeroDeTienda & "," & intNumeroDeCaja & ")"

                                                            ' The scalar result is not used; the call only runs
                                                            ' the insert.
                                                            VGSQL.ExecuteSQLScalar(sentencia, True)
                                                        Next

                                                    End With

                                                End If
                                            End If
                                        End If
                                    End If
                                End If

                            End If  'bSoloImpresion

                            ' The last ticket number is also kept in the ini file under a key per
                            ' store and till; for example, store 3, till 2 uses "TicketT3C2". A
                            ' print-only change takes no new number, so the key is left alone.
                            If Not bSoloImpresion Then Aplicacion.oIniIO.WriteString(strNombreBaseDatos, "TicketT" & intNumeroDeTienda & "C" & intNumeroDeCaja, NumeroDeTicket)

                            ' For AC the header is left as it is. For FC it becomes a printed
                            ' invoice with a new tape position, the invoice format, the store's
                            ' invoice series and the next invoice number.
                            If TipoDocumentoDestino = "FC" Then
                                With Venta.Cabecera
                                    .Rows(0)("TipoDeDocumento") = "FC"
                                    .Rows(0)("DocumentoImpreso") = True

                                    .Rows(0)("PosicionCinta") = Rutinas.NuevaPosicionCinta
                                    .Rows(0)("FormatoDocumento") = Parametros.Impresion.Factura.strFormatoDocumento

                                    .Rows(0)("SerieDocumento") = dttTienda.Rows(0)("SerieFacturas")
                                    ' The invoice numerator receives the invoice series and
                                    ' bSoloImpresion, and the number is read from its
                                    ' UltimaFacturaClienteAñoActual column.
                                    .Rows(0)("NumeroDeDocumento") = Rutinas.NuevoNumeroDeFactura(.Rows(0)("SerieDocumento"), bSoloImpresion, Nothing).Rows(0)("UltimaFacturaClienteAñoActual")
                                End With
                            End If

                        ' Any other destination for a ticket changes nothing, but the transaction
                        ' is still committed and True returned.
                        Case Else

                    End Select  'Destino

                Case "FC"
                    ' Invoice back to ticket only rewrites the header: no cash, statistics, stock
                    ' or point rows are reversed. Inside this Case the origin test always holds,
                    ' so only the destination decides.
                    If TipoDocumentoOrigen = "FC" And TipoDocumentoDestino = "TK" Then
                        With Venta.Cabecera
                            .Rows(0)("TipoDeDocumento") = "TK"
                            .Rows(0)("DocumentoImpreso") = True

                            .Rows(0)("SerieDocumento") = dttTienda.Rows(0)("Serie")
                            ' The new ticket number is requested with True as the second argument,
                            ' whatever bGrabar or bSoloImpresion say, and read from
                            ' NumeroDeTicketCliente.
                            .Rows(0)("NumeroDeDocumento") = Rutinas.NuevoNumeroDeTicket(.Rows(0)("SerieDocumento"), True, Nothing).Rows(0)("NumeroDeTicketCliente")

                            .Rows(0)("PosicionCinta") = Rutinas.NuevaPosicionCinta
                            .Rows(0)("FormatoDocumento") = Parametros.Impresion.Ticket.strFormatoDocumento

                        End With

                    End If

            End Select  'Origen


            ' Committed only when the transaction was opened above; under bProcesoCobro the
            ' caller's transaction stays open.
            If Not bProcesoCobro Then
                If blnSQLCompac Then
                    TransactionCobrarCOMPACT.Commit()
                Else
                    TransactionCobrarSQL.Commit()
                End If
            End If

            CambioTipoDeDocumentoDeVenta = True

        Catch ex As Exception
            ' The message is reported with Informacion severity and the exception is not rethrown,
            ' so callers learn of the failure only from the False result.
            Aplicacion.ErrorHandler(ex.Message, Aplicacion.SeveridadError.Informacion)
            If Not bProcesoCobro Then
                If blnSQLCompac Then
                    TransactionCobrarCOMPACT.Rollback()
                Else
                    TransactionCobrarSQL.Rollback()
                End If
            End If
            CambioTipoDeDocumentoDeVenta = False
        End Try

    End Function

#End Region

End Class
