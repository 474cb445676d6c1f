' Turns the current customer order into a PCC order saved through the web service, in two
' variants. GenerarDocumentoPCCOnline reads the order from the local tables, cancels it locally,
' reverses any amount paid on account and then sends a copy.
' GenerarDocumentoPCCOnlineEncargosOnline reads the order from the web service and asks the
' service to delete the original once the copy is saved. Both use the shared
' TransactionCobrarCOMPACT or TransactionCobrarSQL, picked by blnSQLCompac, and commit only after
' InsertarPedidosClienteWS succeeds. Printing happens after the commit, so an error while printing
' rolls nothing back.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports System.Math
Imports System.ServiceProcess
Imports CynoRex.TPV.Net.Parametros.General.Configuracion
Imports CynoRex.TPV.Net.Parametros.Configuracion
Imports CynoRex.TPV.Net.Parametros.Conceptos.Configuracion
Imports CynoRex.TPV.Net.Helpers.DAL.Rutinas
Imports CynoRex.TPV.Net.Globales.Funciones
Imports CynoRex.TPV.Net.Helpers.DAL.RutinasCobros
Imports CynoRex.TPV.Net.Parametros.FormasDePago

Partial Public Class frmPedidoDeClienteAcciones
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Returns True only after the commit. Each Exit Try leaves through End Try and returns the
    ''' default False. The header, lines and till entries are read before the transaction opens.
    ''' </summary>
    Private Function GenerarDocumentoPCCOnline() As Boolean

        Dim dttPedido As DataTable
        Dim dttDetallePedido As DataTable
        Dim drwTemporal As DataRow
        Dim sSql As String
        Dim sSerie As String = ""
        Dim iAño As Integer
        Dim lNumero As Long
        Dim Justificante As String = ""
        Dim dttbCache As DataTable
        Dim sGroupBy As String
        Dim dttDiarioCaja As DataTable
        Dim blnTransaccionAbierta As Boolean = False

        Try

            ' True selects the cursor used for web service work, matching the service calls made
            ' below.
            Me.Cursor = CargarCursorWS(True)

            CodigoDeDocumento(CodigoEncargo, sSerie, lNumero, iAño)

            sSql = "SELECT * FROM PedidosClientes WHERE Año=" & iAño & " AND Serie='" & sSerie & "' AND Numero=" & lNumero

            dttPedido = VGSQL.ExecuteSQL2DT(sSql, False, True)

            sGroupBy = "Año={0} AND Serie='{1}' AND Numero={2}"
            sGroupBy = String.Format(sGroupBy, iAño, sSerie, lNumero)
            dttbCache = VGSQL.ExecuteSQL2DT("SELECT * FROM DetallePedidosCliente WHERE " & sGroupBy & " ORDER BY Contador", False, True)

            ' The lines are copied before the local lines are deleted further down. The copy keeps
            ' the original lines, and it is what InsertarPedidosClienteWS sends.
            dttDetallePedido = dttbCache.Copy

            ' Selects till entries of concept 'AC' for this order's ticket number, header
            ' warehouse as Tienda, year of FechaDocumento, customer and series. They travel with
            ' the new order to the web service.
            sGroupBy = "Ticket={0} AND Tienda={1} AND DATEPART(year,Fecha)={2} AND CodigoDeCliente={3} AND Serie='{4}' AND ConceptoId='{5}'"
            sGroupBy = String.Format(sGroupBy, dttPedido.Rows(0).Item("Numero"), dttPedido.Rows(0).Item("CodigoDeAlmacen"), dttPedido.Rows(0).Item("FechaDocumento").Year, dttPedido.Rows(0).Item("CodigoDeCliente"), dttPedido.Rows(0).Item("Serie"), "AC")
            dttDiarioCaja = VGSQL.ExecuteSQL2DT("SELECT * FROM DiarioCaja WHERE " & sGroupBy & " ORDER BY Posicion", False, True)

            If blnSQLCompac Then
                TransactionCobrarCOMPACT = VGSQL.VGCnn.BeginTransaction
            Else
                TransactionCobrarSQL = VGSQL.VGCnn.BeginTransaction
            End If
            ' Tells the Catch block that a rollback is owed if an exception reaches it.
            blnTransaccionAbierta = True

            ' Estado 'C' cancels the local order inside the transaction, so a later failure
            ' restores it.
            sSql = "UPDATE PedidosClientes SET Estado='C'WHERE Año=" & iAño & " AND Serie='" & sSerie & "' AND Numero=" & lNumero

            VGSQL.ExecuteSQL(sSql, False, True)

            ' From here sGroupBy selects the order's lines by series, year and number, taken from
            ' the header row.
            sGroupBy = "Serie='{0}' AND Año={1} AND Numero={2}"
            sGroupBy = String.Format(sGroupBy, dttPedido.Rows(0).Item("Serie"), dttPedido.Rows(0).Item("Año"), dttPedido.Rows(0).Item("Numero"))

            If Not dttPedido Is Nothing Then
                If dttPedido.Rows.Count > 0 Then
                    ' Only orders in situation 'RE' get reserve stock movements, one per line in
                    ' NumLinea order. This happens only when blnActualizarStockEnReserva is set.
                    If dttPedido.Rows(0).Item("Situacion") = "RE" Then
                        If blnActualizarStockEnReserva Then
                            Dim dttDetalle As DataTable
                            dttDetalle = VGSQL.ExecuteSQL2DT(" SELECT * FROM DetallePedidosCliente WHERE " & sGroupBy & " ORDER BY NumLinea", False, True)
                            For i = 0 To dttDetalle.Rows.Count - 1
                                GenerarMovimientoAlmacenReserva(dttPedido, dttDetalle.Rows(i), True)
                            Next
                        End If
                    End If
                End If
            End If

            ' Changes only the in-memory header. That header is the copy later sent as the new
            ' order with situation 'P'.
            dttPedido.Rows(0).Item("Situacion") = "P"

            VGSQL.ExecuteSQL("DELETE FROM DetallePedidosCliente WHERE " & sGroupBy, False, True)

            sSql = "INSERT INTO DetallePedidosCliente (Año,Serie,Numero,NumLinea,Descripcion,EstadoLin) VALUES ("

            sSql = sSql & dttPedido.Rows(0).Item("Año") & ",'" & dttPedido.Rows(0).Item("Serie") & "'," & dttPedido.Rows(0).Item("Numero") & ",1,'*** ANULADO ***','C')"

            VGSQL.ExecuteSQL(sSql, False, True)

            ' A null or zero EntregaACuenta skips the refund steps entirely.
            If Not dttPedido.Rows(0).Item("EntregaACuenta") Is DBNull.Value Then
                If dttPedido.Rows(0).Item("EntregaACuenta") <> 0 Then
                    Dim dttRecibosVarios As DataTable
                    dttRecibosVarios = Nothing
                    ' Looks for a local credit ('H') movement of concept 'AN' for this document.
                    ' If none exists locally, the refund movement and receipt cancellation go
                    ' through the web service. Otherwise they are written to the local tables.
                    sSql = "CodigoCliente={0} AND CodigoConcepto='AN' AND Serie='{1}' AND NumeroDocumento={2} AND DATEPART(year,Fecha)={3} AND DH='H' AND TipoDocumento={4} AND NumeroDeTienda={5}"
                    sSql = String.Format(sSql, dttPedido.Rows(0).Item("CodigoDeCliente"), dttPedido.Rows(0).Item("Serie"), dttPedido.Rows(0).Item("Numero"),
                                         dttPedido.Rows(0).Item("Año"), TipoDocumento.TPVEncargo, intNumeroDeTienda)
                    Dim dttMovimiento As DataTable
                    dttMovimiento = VGSQL.ExecuteSQL2DT("SELECT * FROM MovimientosCliente WHERE " & sSql, False, True)
                    If (dttMovimiento Is Nothing) OrElse (dttMovimiento.Rows.Count = 0) Then
                        ' The refund is a debit ('D') movement for the full EntregaACuenta under
                        ' strCodigoDevolucionACuenta, and Justificante is still empty here. Any
                        ' service failure rolls back and leaves with False.
                        If Not InsertarMovimientoClienteWS(CLng(dttPedido.Rows(0).Item("CodigoDeCliente")), "", CStr(ObtenerFecha(False)), strCodigoDevolucionACuenta,
                                                           (strDescripcionDevolucionACuenta & " " & CadenaTraducida("Generico", "Encargo", False) & " ") & dttPedido.Rows(0).Item("Numero"), sSerie,
                                                           CLng(dttPedido.Rows(0).Item("Numero")), CDbl(dttPedido.Rows(0).Item("EntregaACuenta")), "D", "", CStr(TipoDocumento.TPVEncargo), intNumeroDeTienda, Justificante) Then
                            If blnSQLCompac Then
                                TransactionCobrarCOMPACT.Rollback()
                            Else
                                TransactionCobrarSQL.Rollback()
                            End If
                            Me.Cursor = Cursors.Default
                            Exit Try
                        End If

                        sSql = "Situacion='{0}' AND NumeroDocumento={1} AND TipoDocumento={2} AND Serie='{3}'"
                        sSql = String.Format(sSql, "AN", dttPedido.Rows(0).Item("Numero"), TipoDocumento.TPVEncargo, dttPedido.Rows(0).Item("Serie"))
                        If Not ObtenerRecibosVariosWS(sSql, dttRecibosVarios) Then
                            If blnSQLCompac Then
                                TransactionCobrarCOMPACT.Rollback()
                            Else
                                TransactionCobrarSQL.Rollback()
                            End If
                            Me.Cursor = Cursors.Default
                            Exit Try
                        End If

                        ' Each 'AN' receipt of this document is set to 'CA' on the service. The
                        ' first failed update stops the loop and rolls everything back.
                        For Each drwTemporal In dttRecibosVarios.Rows
                            drwTemporal.Item("Situacion") = "CA"
                            If Not WS.UpdateRecibo(iOfficeClienteID, drwTemporal("NumeroRecibo"), "CA", "") Then
                                If blnSQLCompac Then
                                    TransactionCobrarCOMPACT.Rollback()
                                Else
                                    TransactionCobrarSQL.Rollback()
                                End If
                                Me.Cursor = Cursors.Default
                                Exit Try
                            End If
                        Next
                    Else
                        ' Local form of the same debit movement. The amount's decimal separator is
                        ' swapped for a point so the SQL reads it as a number.
                        sSql = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                        sSql = sSql + " DescripcionConcepto,GeneradoPorTpvNet, NumeroDeTienda)"
                        sSql = sSql + " VALUES ({0},CONVERT(Datetime,'{1}',103),'{2}',{3},{4},{5},'{6}','{7}','{8}',1,{9})"
                        sSql = String.Format(sSql, dttPedido.Rows(0).Item("CodigoDeCliente"), ObtenerFecha(False), sSerie, dttPedido.Rows(0).Item("Numero"),
                                             Replace(dttPedido.Rows(0).Item("EntregaACuenta"), sSeparadorDecimales, "."), TipoDocumento.TPVEncargo, "D",
                                             strCodigoDevolucionACuenta, (strDescripcionDevolucionACuenta & " " & CadenaTraducida("Generico", "Encargo", False) & " ") & dttPedido.Rows(0).Item("Numero"), intNumeroDeTienda)

                        Dim lId As Long

                        ' SQL Server returns the new key from the same batch with
                        ' scope_identity(). The Compact path runs a second statement with
                        ' @@IDENTITY after the insert.
                        If Not blnSQLCompac Then
                            sSql = sSql & " ;SELECT scope_identity();"

                            lId = CLng(VGSQL.ExecuteSQLScalar(sSql, True))
                        Else
                            VGSQL.ExecuteSQL(sSql, False, True)

                            sSql = "SELECT @@IDENTITY"

                            lId = CLng(VGSQL.ExecuteSQLScalar(sSql, True))
                        End If


                        ' Justificante is "C-" plus the id at the central, or else the store
                        ' number, a dash and the id. The UPDATE writes that value to
                        ' IdMovimientoCliente. It writes a longer code to Justificante: "MC", the
                        ' series padded or cut to 3 characters, the current year's last two
                        ' digits, and the part after the dash padded to 8 digits. Example: store
                        ' 5, id 123 and series "A" give "5-123" and "MCA00", then the year digits,
                        ' then "00000123".
                        Justificante = IIf(SoyCentral, "C", intNumeroDeTienda) & "-" & lId
                        sSql = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                        sSql = String.Format(sSql, Justificante, "MC" & Microsoft.VisualBasic.Left(sSerie & "000", 3) & Microsoft.VisualBasic.Right(CStr(ObtenerFecha(False).Date.Year), 2) & Microsoft.VisualBasic.Right("00000000" & Justificante.Substring(InStr(Justificante, "-")), 8), lId)

                        VGSQL.ExecuteSQL(sSql, False, True)

                        sSql = "Situacion='{0}' AND NumeroDocumento={1} AND TipoDocumento={2} AND Serie='{3}'"
                        sSql = String.Format(sSql, "AN", dttPedido.Rows(0).Item("Numero"), TipoDocumento.TPVEncargo,
                                             dttPedido.Rows(0).Item("Serie"))
                        ' Local receipts of situation 'AN' for this document become 'CA', as in
                        ' the service branch.
                        VGSQL.ExecuteSQL("UPDATE Recibos SET Situacion='CA' WHERE " & sSql, False, True)
                    End If
                End If
            End If

            ' Tags the copy as a PCC order from this store, so store 12 gives SuPedido "PCC12".
            ' Observaciones also gets " ToPCC" appended.
            dttPedido.Rows(0).Item("SuPedido") = "PCC" & intNumeroDeTienda
            dttPedido.Rows(0).Item("TipoPedidoTienda") = "PCC"
            dttPedido.Rows(0).Item("Observaciones") &= " ToPCC"

            ' Sends the header, the saved copy of the original lines and the till entries to the
            ' service under the original number lNumero.
            If Not InsertarPedidosClienteWS(dttPedido, dttDetallePedido, lNumero, dttDiarioCaja) Then

                If blnSQLCompac Then
                    TransactionCobrarCOMPACT.Rollback()
                Else
                    TransactionCobrarSQL.Rollback()
                End If

                Me.Cursor = Cursors.Default
                Exit Try
            End If

            If blnSQLCompac Then
                TransactionCobrarCOMPACT.Commit()
            Else
                TransactionCobrarSQL.Commit()
            End If
            blnTransaccionAbierta = False

            Me.Cursor = Cursors.Default

            ' The print offer comes after the commit. Answering Yes prints with 2 and 0 passed to
            ' ImprimirPedido.
            If XtraMessageBox.Show(CadenaTraducida(Me.Name, "msg_DocOk", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                ImprimirPedido(dttPedido.Rows(0).Item("Año"), dttPedido.Rows(0).Item("Serie"), lNumero, 2, 0)
            End If

            ' 1 converts to True for the Boolean result.
            Return 1
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            ErrorHandler(ex.Message, SeveridadError.Critico)
            ' Rolls back only a transaction that was begun and not yet committed. An error before
            ' BeginTransaction or after Commit rolls back nothing.
            If blnTransaccionAbierta AndAlso blnSQLCompac Then
                TransactionCobrarCOMPACT.Rollback()
            ElseIf blnTransaccionAbierta Then
                TransactionCobrarSQL.Rollback()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Same conversion for an order held on the web service. Here the transaction opens before
    ''' anything is read, and each failure returns 0, which converts to False.
    ''' </summary>
    Private Function GenerarDocumentoPCCOnlineEncargosOnline() As Boolean

        Dim dttPedido As DataTable
        Dim dttDetallePedido As DataTable
        Dim drwTemporal As DataRow
        Dim sSql As String
        Dim sSerie As String = ""
        Dim iAño As Integer
        Dim lNumero As Long
        Dim sMensaje As String
        Dim dceImporte As Double
        Dim dttDiarioCaja As DataTable
        Dim blnTransaccionAbierta As Boolean = False

        Try

            If blnSQLCompac Then
                TransactionCobrarCOMPACT = VGSQL.VGCnn.BeginTransaction
            Else
                TransactionCobrarSQL = VGSQL.VGCnn.BeginTransaction
            End If
            blnTransaccionAbierta = True

            Me.Cursor = CargarCursorWS(True)

            CodigoDeDocumento(CodigoEncargo, sSerie, lNumero, iAño)

            ' Header and lines come from the service, and Copy gives each its own table apart from
            ' the returned DataSet. AdjustDSTimeZone is applied only to the lines.
            dttPedido = WS.CargarPedidoCliente(iOfficeClienteID, iAño, sSerie, lNumero).Tables(0).Copy

            sSql = "SELECT * FROM DetallePedidosCliente WHERE Año={0} AND Serie='{1}' AND Numero={2}"
            sSql = String.Format(sSql, iAño, sSerie, lNumero)

            dttDetallePedido = WS.Obtener(iOfficeClienteID, sSql).Tables(0).Copy

            AdjustDSTimeZone(dttDetallePedido)

            ' Till entries are read locally with this store's number as Tienda, not the header's
            ' warehouse as in the first variant. The table is named "DiarioCaja" when it exists.
            sSql = "SELECT * FROM DiarioCaja WHERE Ticket={0} AND Tienda={1} AND DATEPART(year,Fecha)={2} AND CodigoDeCliente={3} AND Serie='{4}' AND ConceptoId='{5}'"
            sSql = String.Format(sSql, dttPedido.Rows(0).Item("Numero"), intNumeroDeTienda, dttPedido.Rows(0).Item("FechaDocumento").Year, dttPedido.Rows(0).Item("CodigoDeCliente"), dttPedido.Rows(0).Item("Serie"), "AC")
            dttDiarioCaja = VGSQL.ExecuteSQL2DT(sSql, False, True)

            If Not dttDiarioCaja Is Nothing Then
                dttDiarioCaja.TableName = "DiarioCaja"
            End If

            If Not dttPedido Is Nothing Then
                If dttPedido.Rows.Count > 0 Then
                    If dttPedido.Rows(0).Item("Situacion") = "RE" Then

                        If blnActualizarStockEnReserva Then
                            For Each drwTemporal In dttDetallePedido.Rows
                                GenerarMovimientoAlmacenReserva(dttPedido, drwTemporal, True)
                            Next
                        End If
                    End If
                End If
            End If

            sMensaje = ""

            ' Totals the order's 'AN' receipts on the service. The CASE gives 0 when no receipt
            ' matches, and Abs makes the amount positive, so receipts summing to -50 give 50.
            sSql = "SELECT CASE WHEN SUM(Importe) IS NULL THEN 0 ELSE SUM(Importe) END AS TotImporte FROM Recibos WHERE"
            sSql &= " Situacion='{0}' AND NumeroDocumento={1} AND TipoDocumento={2} AND Serie='{3}' AND DATEPART(year,FechaDocumento)={4} AND CodigoDeCliente={5} AND NumeroDeTienda={6}"
            sSql = String.Format(sSql, "AN", lNumero, TipoDocumento.TPVEncargo, sSerie, iAño, dttPedido.Rows(0).Item("CodigoDeCliente"), intNumeroDeTienda)
            dceImporte = Math.Abs(CDbl(WS.ObtenerValor(iOfficeClienteID, sSql)))

            ' Unlike the first variant, Estado is set to null on the copy sent, and no local row
            ' is marked 'C'.
            dttPedido.Rows(0).Item("Situacion") = "P"
            dttPedido.Rows(0).Item("Estado") = DBNull.Value
            dttPedido.Rows(0).Item("SuPedido") = "PCC" & intNumeroDeTienda
            dttPedido.Rows(0).Item("TipoPedidoTienda") = "PCC"
            dttPedido.Rows(0).Item("Observaciones") &= " ToPCC"

            If Not InsertarPedidosClienteWS(dttPedido, dttDetallePedido, lNumero, dttDiarioCaja) Then

                If blnSQLCompac Then
                    TransactionCobrarCOMPACT.Rollback()
                Else
                    TransactionCobrarSQL.Rollback()
                End If

                Me.Cursor = Cursors.Default
                Return 0
            End If

            ' Once the copy is saved, the service deletes the original, given dceImporte plus the
            ' refund, voucher and advance codes. Any text left in sMensaje counts as failure: it
            ' is reported, the transaction is rolled back and 0 is returned.
            WS.EliminarPedido(iOfficeClienteID, dttPedido.Rows(0).Item("Numero"), dttPedido.Rows(0).Item("Serie"), dttPedido.Rows(0).Item("Año"), intNumeroDeTienda, dceImporte, True,
                                    dttPedido.Rows(0).Item("CodigoDeCliente"), strCodigoDevolucionACuenta, (strDescripcionDevolucionACuenta & " " & CadenaTraducida("Generico", "Encargo", False) & " ") & dttPedido.Rows(0).Item("Numero"), CynoRex.TPV.Net.Parametros.FormasDePago.Configuracion.strCodigoValeEmitido, strDivisa, strDivisa1, CynoRex.TPV.Net.Parametros.Conceptos.Configuracion.strCodigoAnticipo, dttTienda.Rows(0).Item("SerieFacturas"), strDescripcionAnticipo, Nothing, Nothing, sMensaje)
            If sMensaje <> "" Then
                Me.Cursor = Cursors.Default
                ErrorHandler(sMensaje, SeveridadError.Critico)

                If blnSQLCompac Then
                    TransactionCobrarCOMPACT.Rollback()
                Else
                    TransactionCobrarSQL.Rollback()
                End If

                Return 0
            End If

            If blnSQLCompac Then
                TransactionCobrarCOMPACT.Commit()
            Else
                TransactionCobrarSQL.Commit()
            End If
            blnTransaccionAbierta = False

            Me.Cursor = Cursors.Default

            ' Prints without asking, with the same arguments as the first variant's optional
            ' print.
            ImprimirPedido(dttPedido.Rows(0).Item("Año"), dttPedido.Rows(0).Item("Serie"), lNumero, 2, 0)

            Return 1
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            ErrorHandler(ex.Message, SeveridadError.Critico)
            If blnTransaccionAbierta AndAlso blnSQLCompac Then
                TransactionCobrarCOMPACT.Rollback()
            ElseIf blnTransaccionAbierta Then
                TransactionCobrarSQL.Rollback()
            End If
        End Try

    End Function


End Class
