' Turns an existing customer order, found through the form's CodigoEncargo, into a PCC document
' inside one database transaction. It resolves the order's year, series and number and reads the
' order header. It may record reserve stock movements, then rewrites the header's state and type.
' Linked receipts and customer movements are retyped from TPVEncargo to TPVPCC. The transaction
' lives in shared Aplicacion fields selected by blnSQLCompac, so begin, commit and rollback must
' all take the same branch, and the user may print only after commit.
Imports CynoRex.TPV.Net.Helpers.DAL
Imports System.Data.SqlClient
Imports CynoRex.TPV.Net.Helpers.DAL.Rutinas
Imports DevExpress.XtraEditors

Partial Public Class frmPedidoDeClienteAcciones : Inherits DevExpress.XtraEditors.XtraForm

        ''' <summary>
        ''' Returns True only when every step, including the optional print, finishes; any exception
        ''' is logged as critical and gives False.
        ''' </summary>
        Private Function GenerarDocumentoPCC() As Boolean
            Dim AñoPCC As Integer
            Dim NumeroPCC As Long
            Dim SeriePCC As String = ""
            Dim TransaccionAbierta As Boolean = False

            Try

                '-Obtenemos el último número y serie del tipo de documento elegido
                Rutinas.CodigoDeDocumento(Me.CodigoEncargo, SeriePCC, NumeroPCC, AñoPCC)

                ' Read before the transaction opens; if no header row exists, the later unchecked
                ' Rows(0) access throws and the catch rolls back.
                Dim dtbPCC As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM PedidosClientes WHERE " & _
                                                              "Año=" & AñoPCC & " AND " & _
                                                              "Serie='" & Replace(SeriePCC, "'", "''") & "' AND " & _
                                                              "Numero=" & NumeroPCC, False, True)

                If Aplicacion.blnSQLCompac Then
                    Aplicacion.TransactionCobrarCOMPACT = VGSQL.VGCnn.BeginTransaction
                Else
                    Aplicacion.TransactionCobrarSQL = VGSQL.VGCnn.BeginTransaction
                End If
                ' Set only after BeginTransaction succeeds, so the catch never rolls back a
                ' transaction that was not opened.
                TransaccionAbierta = True

                Dim Condicion As String
                ' Reserve movements are written only for orders in situation RE and only when the
                ' configuration updates stock on reservation; each detail line is passed with the
                ' header table and True.
                If Not dtbPCC Is Nothing AndAlso _
                   dtbPCC.Rows.Count > 0 AndAlso _
                   dtbPCC.Rows(0).Item("Situacion") = "RE" AndAlso _
                   TPV.Net.Parametros.General.Configuracion.blnActualizarStockEnReserva Then
                    Condicion = "Año={0} AND Serie='{1}' AND Numero={2}"
                    Condicion = String.Format(Condicion, AñoPCC, Replace(SeriePCC, "'", "''"), NumeroPCC)
                    Dim dtbDetalle As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM DetallePedidosCliente WHERE " & Condicion, False, True)
                    For Each drwLinea As DataRow In dtbDetalle.Rows
                        GenerarMovimientoAlmacenReserva(dtbPCC, drwLinea, True)
                    Next
                End If

                '-Ahora actualizamos el Estado del pedido a Presupuesto
                Dim Sql As String
                ' SuPedido appends the store number, so store 3 gives 'PCC3'; EnviadoACentral is
                ' reset to 0.
                Sql = "UPDATE PedidosClientes SET Situacion='P',TipoPedidoTienda='PCC',SuPedido='PCC" & Aplicacion.intNumeroDeTienda & "',EnviadoACentral=0 "
                Sql &= " WHERE Año=" & AñoPCC & " AND Serie='" & Replace(SeriePCC, "'", "''") & "' AND Numero=" & NumeroPCC
                VGSQL.ExecuteSQL(Sql, False, True)

                ' Runs only for a nonzero EntregaACuenta when the web service is off or the store
                ' lacks OnlineClienteTesoreria; rows match on number, client, escaped series,
                ' store, the old TPVEncargo type and their date's year against the order's Año.
                If (Not Aplicacion.blnUtilizarWS OrElse Not Aplicacion.dttTienda.Rows(0)("OnlineClienteTesoreria")) AndAlso _
                    Not dtbPCC.Rows(0)("EntregaACuenta") Is DBNull.Value AndAlso _
                    dtbPCC.Rows(0)("EntregaACuenta") <> 0 Then
                    '-Block de recibos
                    Dim Cdn As String = "NumeroDocumento={0} AND CodigoDeCliente={1} AND Serie='{2}' AND NumeroDeTienda={3} AND TipoDocumento={4} AND DATEPART(year,FechaDocumento)={5}"
                    Cdn = String.Format(Cdn, dtbPCC.Rows(0)("Numero"), dtbPCC.Rows(0)("CodigoDeCliente"), Replace(Convert.ToString(dtbPCC.Rows(0)("Serie")), "'", "''"), dtbPCC.Rows(0)("Tienda"), TipoDocumento.TPVEncargo, dtbPCC.Rows(0)("Año"))
                    VGSQL.ExecuteSQL("UPDATE Recibos SET TipoDocumento=" & TipoDocumento.TPVPCC & " WHERE " & Cdn, False, True)
                    '-Fin block de recibos

                    '-Block de movimientosdecliente
                    Cdn = "NumeroDocumento={0} AND CodigoCliente={1} AND Serie='{2}' AND NumeroDeTienda={3} AND TipoDocumento={4} AND DATEPART(year,Fecha)={5}"
                    Cdn = String.Format(Cdn, dtbPCC.Rows(0)("Numero"), dtbPCC.Rows(0)("CodigoDeCliente"), Replace(Convert.ToString(dtbPCC.Rows(0)("Serie")), "'", "''"), dtbPCC.Rows(0)("Tienda"), TipoDocumento.TPVEncargo, dtbPCC.Rows(0)("Año"))
                    VGSQL.ExecuteSQL("UPDATE MovimientosCliente SET TipoDocumento=" & TipoDocumento.TPVPCC & " WHERE " & Cdn, False, True)
                    '-Fin block de movimientos de cliente
                End If

                If Aplicacion.blnSQLCompac Then
                    Aplicacion.TransactionCobrarCOMPACT.Commit()
                Else
                    Aplicacion.TransactionCobrarSQL.Commit()
                End If
                ' Cleared right after commit, so a failure while printing keeps the committed
                ' changes yet still returns False.
                TransaccionAbierta = False

                If XtraMessageBox.Show(Aplicacion.CadenaTraducida(Me.Name, "msg_DocOk", False), _
                                        Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), _
                                        MessageBoxButtons.YesNo, _
                                        MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    ImprimirPedido(dtbPCC.Rows(0)("Año"), dtbPCC.Rows(0)("Serie"), dtbPCC.Rows(0)("Numero"), 2, 0)
                End If


                Return True

            Catch ex As Exception
                Aplicacion.ErrorHandler(ex.Message, Aplicacion.SeveridadError.Critico)
                If TransaccionAbierta Then
                    If Aplicacion.blnSQLCompac Then
                        Aplicacion.TransactionCobrarCOMPACT.Rollback()
                    Else
                        Aplicacion.TransactionCobrarSQL.Rollback()
                    End If
                End If

                Return False
            End Try
        End Function

    End Class
