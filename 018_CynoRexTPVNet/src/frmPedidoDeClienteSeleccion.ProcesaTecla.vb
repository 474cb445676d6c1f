' Turns a navigation or action key into an operation on the order selection grid. ProcesaTecla
' first checks the seller's blocked actions. It then matches the key against the configured keys:
' moving between rows, returning the chosen order through PedidoCliente, DialogResult and
' ConvertirAAlbaran, editing the header in a dialog, printing, generating from the order, or
' cancelling it. Cancelling is the long path: inside a transaction held on Aplicacion it can write
' reserve stock movements, books the refund in DiarioCaja and client movements, and either pays it
' back or issues a voucher, locally or through the web service depending on the store's flags.
' Every check reads grid columns named by InitData, including its translated Situacion labels.
Imports CynoRex.TPV.Net.Helpers
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls


Partial Public Class frmPedidoDeClienteSeleccion
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Returns False only when the key matches none of the cases, so the caller can pass it on.
    ''' Every handled or refused key returns True, including one blocked by permissions. Accion
    ''' names the action for the permission check and may be left empty.
    ''' </summary>
    Private Function ProcesaTecla(ByVal sender As Object, ByVal Key As System.Windows.Forms.Keys, Optional ByVal Accion As String = "") As Boolean
        ProcesaTecla = True
        ' Cleared on every key so a value left by an earlier press never reaches the caller; only
        ' the Albarán key sets it.
        ConvertirAAlbaran = False

        ' Select Case True runs only the first case whose expression is True, so the permission
        ' check comes before any key and a blocked action never runs.
        Select Case True
            ' The action is wrapped in semicolons so it matches a whole entry: Accion "Borrar" is
            ' found in ";Editar;Borrar;" but not in ";BorrarTodo;".
            Case InStr(sPermisosVendedor, ";" & Accion & ";") > 0
                DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("frmVentas", "msg_NoPermiso", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)

            ' Escape cancels even when keySalir is mapped to another key.
            Case Key = Parametros.Navegacion.keySalir, Key = System.Windows.Forms.Keys.Escape
                Me.DialogResult = Windows.Forms.DialogResult.Cancel

            Case Key = Parametros.Navegacion.keyAnterior
                ' The focused view's name tells whether the key moves through the orders or
                ' through the expanded lines of one order.
                Select Case GC.FocusedView.Name
                    Case "GCabecera"
                        ' On the first order, focus goes to the Codigo column and keystrokes are
                        ' queued. SendKeys.Send only queues them, so they are processed after this
                        ' method returns, after the MovePrev below.
                        If GCabecera.FocusedRowHandle = 0 Then
                            GCabecera.FocusedColumn = GCabecera.Columns("Codigo")
                            SendKeys.Send("^{HOME}")
                            SendKeys.Send("^{UP}")
                            SendKeys.Send("^{ENTER}")
                            GCabecera.MovePrev()
                        Else
                            GCabecera.MovePrev()
                            TelviZa.Win.Helpers.Grid.ShowAndSelectEditor(Me.GCabecera)
                        End If
                    Case "GDetalles"
                        GDetalles.MovePrev()
                        TelviZa.Win.Helpers.Grid.ShowAndSelectEditor(Me.GDetalles)
                End Select
            ' Moves to the next row of whichever view has focus; with no next row the view stays
            ' where it is.
            Case Key = Parametros.Navegacion.keySiguiente
                Select Case GC.FocusedView.Name
                    Case "GCabecera"
                        GCabecera.MoveNext()
                        TelviZa.Win.Helpers.Grid.ShowAndSelectEditor(Me.GCabecera)
                    Case "GDetalles"
                        GDetalles.MoveNext()
                        TelviZa.Win.Helpers.Grid.ShowAndSelectEditor(Me.GDetalles)
                End Select
            Case Key = Parametros.Navegacion.keyAceptar
                ' The row with handle -999997 is never returned. Finished orders are ignored, and
                ' orders held for risk need a key before they are accepted.
                If GCabecera.FocusedRowHandle = -999997 Then
                    Exit Function
                ElseIf GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Situacion") IsNot DBNull.Value AndAlso GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Situacion") = Aplicacion.CadenaTraducida("Generico", "Finalizados", False) Then
                    Exit Function
                ElseIf GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Situacion") IsNot DBNull.Value AndAlso GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Situacion") = Aplicacion.CadenaTraducida("frmPedidoDeClienteSeleccion", "RetenidoRiesgo", False) Then
                    Dim lngImporte As Long = 0
                    Dim lngClave As Long
                    Dim lngFactor As Long = 0
                    ' Keeps the last five characters of the client code, or the whole code when it
                    ' has five or fewer. "123456" starts at 6-4=2 and gives "23456"; "123" gives a
                    ' start below 1, which becomes 1, and stays "123". Remaining characters that
                    ' are not numeric make CDbl below throw.
                    Dim strCodigoCliente As String = Mid(GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "CodigoDeCliente"), IIf((GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "CodigoDeCliente").ToString.Length - 4) < 1, 1, GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "CodigoDeCliente").ToString.Length - 4))

                    If Parametros.General.Empresa.dttEmpresa.Rows(0)("FactorClaveRiesgo") IsNot DBNull.Value Then
                        lngFactor = Parametros.General.Empresa.dttEmpresa.Rows(0)("FactorClaveRiesgo")
                    End If
                    ' A missing or zero factor falls back to today's day of the month, so the
                    ' expected key then changes every day.
                    If lngFactor = 0 Then lngFactor = Now().Day
                    ' The key is the last four digits of the product: "23456" with factor 7 gives
                    ' 164192 and key 4192. A product of fewer than four digits, such as 125, is
                    ' used whole.
                    lngImporte = Math.Abs(Int(CDbl(strCodigoCliente) * lngFactor))
                    lngImporte = Val(Microsoft.VisualBasic.Right(CStr(lngImporte), 4))

                    ' Val reads the leading number of the typed text and gives 0 for empty or
                    ' non-numeric input. A mismatch shows a message and leaves the selection form
                    ' open.
                    lngClave = Val(InputBox(Aplicacion.CadenaTraducida("frmMovimientoDeFondos", "msg_IntroducirClave", False) & " :", Aplicacion.CadenaTraducida("frmMovimientoDeFondos", "msg_ClienteBloqueado", False), ""))
                    If lngClave <> lngImporte Then
                        DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("frmMovimientoDeFondos", "msg_ClaveIncorrecta", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                        Exit Function
                    End If
                End If
                ' The order is returned only when ComprobarEncargoNoEnReposo returns True. Setting
                ' DialogResult then closes this modal form.
                If ComprobarEncargoNoEnReposo() Then
                    Me.PedidoCliente = GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Codigo")
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If

            ' Editing works through frmPedidoDeClienteEditarCab and writes the accepted values
            ' back into the grid row; this method runs no SQL for it.
            Case Key = Parametros.Navegacion.keyEditar
                If Not BtEditar.Enabled Then
                    Exit Function
                End If
                ' Finished orders cannot be edited. The same label comparison guards deletion,
                ' generation and Albarán.
                If (GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Situacion") = Aplicacion.CadenaTraducida("Generico", "Finalizados", False)) Then Exit Function

                Dim frm As New frmPedidoDeClienteEditarCab()
                ' -1 means the sale's seller or client was not switched, so nothing is restored
                ' afterwards.
                Dim lngVendedorOriginal As Integer = -1
                Dim lngClienteOriginal As Integer = -1
                With frm
                    .EsReserva = Me.EsReserva
                    .PedidoClienteCentral = Me.PedidoClienteCentral
                    .TotalImporte = GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Total")
                    .Situacion = CStr(GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Situacion"))
                    Dim datFecha As Date
                    ' A missing delivery date starts from ObtenerFecha's current date. The time
                    ' becomes text without padding, e.g. 09:05 becomes "9:5", and is joined back
                    ' to the date with CDate after OK.
                    datFecha = IIf(GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "FechaEntrega") Is DBNull.Value, Aplicacion.ObtenerFecha(True), GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "FechaEntrega"))
                    .FechaEntrega = datFecha.Date
                    .HoraEntrega = datFecha.Hour & ":" & datFecha.Minute
                    .Observaciones = IIf(GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Observaciones") Is DBNull.Value, "", GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Observaciones"))
                    If Not GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Modista") Is DBNull.Value Then
                        .Modista = GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Modista")
                    End If
                    ' The dialog works with the sale's current client and seller, so they are
                    ' switched to the order's own for its duration and the main screen's texts are
                    ' refreshed. The originals are saved first so they can be restored below.
                    If GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "CodigoDeCliente") <> Venta.Cliente.Rows(0)("CodigoDeCliente") Then
                        lngClienteOriginal = Venta.Cliente.Rows(0)("CodigoDeCliente")
                        Aplicacion.Venta.CambioDeCliente(GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "CodigoDeCliente"), Nothing)
                        Aplicacion.PantallaPrincipal.ActualizaLiteralesCliente()
                    End If
                    ' A Vendedor of 0 means the order has no seller, so the current one is kept.
                    If GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Vendedor") <> 0 AndAlso GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Vendedor") <> Venta.Vendedor.Rows(0)("Vendedor") Then
                        lngVendedorOriginal = Venta.Vendedor.Rows(0)("Vendedor")
                        Aplicacion.Venta.CambioDeVendedor(GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Vendedor"))
                        Aplicacion.PantallaPrincipal.ActualizaLiteralesVendedor()
                    End If
                    .FormaPago = GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "FormaDePago")
                    .Pedido = PedidoCliente
                    ' On OK the row takes the client and seller now on the sale, which the dialog
                    ' may have changed. The payment on account is written only when the dialog's
                    ' pending amount is positive.
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        GCabecera.SetRowCellValue(GCabecera.FocusedRowHandle, "FechaEntrega", CDate(.FechaEntrega & " " & .HoraEntrega))
                        If .EntregaACuentaPendiente > 0 Then GCabecera.SetRowCellValue(GCabecera.FocusedRowHandle, "EntregaACuenta", .EntregaACuentaPendiente)
                        GCabecera.SetRowCellValue(GCabecera.FocusedRowHandle, "Observaciones", .Observaciones)
                        GCabecera.SetRowCellValue(GCabecera.FocusedRowHandle, "CodigoDeCliente", Venta.Cliente.Rows(0)("CodigoDeCliente"))
                        GCabecera.SetRowCellValue(GCabecera.FocusedRowHandle, "Nombre", Venta.Cliente.Rows(0)("Nombre"))
                        GCabecera.SetRowCellValue(GCabecera.FocusedRowHandle, "Vendedor", Venta.Vendedor.Rows(0)("Vendedor"))
                        GCabecera.SetRowCellValue(GCabecera.FocusedRowHandle, "FormaDePago", .FormaPago)
                        GCabecera.SetRowCellValue(GCabecera.FocusedRowHandle, "Situacion", .Situacion)
                        GCabecera.SetRowCellValue(GCabecera.FocusedRowHandle, "Modista", .Modista)
                    End If
                    .Close()
                    .Dispose()
                End With
                ' The original seller and client are restored only when they still differ, so the
                ' sale ends as it was before the key was pressed.
                If lngVendedorOriginal <> -1 AndAlso lngVendedorOriginal <> Venta.Vendedor.Rows(0)("Vendedor") Then
                    Aplicacion.Venta.CambioDeVendedor(lngVendedorOriginal)
                    Aplicacion.PantallaPrincipal.ActualizaLiteralesVendedor()
                End If
                If lngClienteOriginal <> -1 AndAlso lngClienteOriginal <> Venta.Cliente.Rows(0)("CodigoDeCliente") Then
                    Aplicacion.Venta.CambioDeCliente(lngClienteOriginal, Nothing)
                    Aplicacion.PantallaPrincipal.ActualizaLiteralesCliente()
                End If


            ' Deleting cancels the focused order.
            Case Key = Parametros.Navegacion.keyEliminar
                If Not BtBorrar.Enabled Then
                    Exit Function
                End If
                If (GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Situacion") = Aplicacion.CadenaTraducida("Generico", "Finalizados", False)) Then Exit Function

                ' On the row with handle -999997, deleting only empties the focused cell and
                ' queues a backspace.
                If GCabecera.FocusedRowHandle = -999997 Then
                    GCabecera.SetRowCellValue(GCabecera.FocusedRowHandle, GCabecera.FocusedColumn.FieldName, "")
                    SendKeys.Send("{BS}")
                Else
                    ' A real order also needs the PedidoCliente deletion flag and then a
                    ' confirmation that names its code.
                    If Not Parametros.Especiales.PedidoCliente.blnPermitirBorrar Then Exit Function
                    Dim intAño As Integer, lngNumero As Long

                    Dim strSerie As String = "", lngRecibo As Long
                    Dim blnImprimirTicket As Boolean = True, dblImporte As Double, lngPosicionNotaDeCredito As Long
                    Dim dttRecibo As DataTable = Nothing, strCodigoJustificante As String = ""
                    Dim dttMovimientoCliente As System.Data.DataTable = Nothing
                    Dim strSql As String
                    Dim Mensaje As String
                    ' From here on, strSerie, lngNumero and intAño are the order key in every
                    ' query and service call, so this call must fill them from the Codigo text.
                    DAL.Rutinas.CodigoDeDocumento(GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Codigo"), strSerie, lngNumero, intAño)

                    Mensaje = Aplicacion.CadenaTraducida(Name, "msg_Eliminar", False)
                    Mensaje = String.Format(Mensaje, GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Codigo"))

                    If DevExpress.XtraEditors.XtraMessageBox.Show(Mensaje, _
                                                 Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), _
                                                      System.Windows.Forms.MessageBoxButtons.YesNo, Windows.Forms.MessageBoxIcon.Information) = Windows.Forms.DialogResult.No Then Exit Function

                    ' Shop orders with online service are cancelled through EliminarPedido; all
                    ' other orders are changed in the local database directly. Both paths open a
                    ' transaction on VGSQL.VGCnn and keep it in Aplicacion's property for the
                    ' engine in use, and every exit below must roll it back or commit it.
                    If Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0)("OnlineEncargos")) Then
                        If Aplicacion.blnSQLCompac Then
                            Aplicacion.TransactionCobrarCOMPACT = VGSQL.VGCnn.BeginTransaction
                        Else
                            Aplicacion.TransactionCobrarSQL = VGSQL.VGCnn.BeginTransaction
                        End If
                        Dim dttPedidoCliente As System.Data.DataTable
                        Dim intCodigoDeCliente As Integer
                        Dim strConcepto As String
                        Dim lngPosicionDevolucion As Long
                        ' Becomes True right after the commit; the Catch uses it to avoid rolling
                        ' back a committed transaction.
                        Dim blnConfirmado As Boolean = False
                        Try
                            ' The header comes from the service and its first row gives the
                            ' client. An order the service does not return makes Rows(0) throw,
                            ' which the Catch shows and rolls back.
                            dttPedidoCliente = Aplicacion.WS.CargarPedidoCliente(Aplicacion.iOfficeClienteID, intAño, strSerie, lngNumero).Tables(0).Copy
                            intCodigoDeCliente = dttPedidoCliente.Rows(0)("CodigoDeCliente")

                            ' With stock updated on reservations, each line of a reservation goes
                            ' to GenerarMovimientoAlmacenReserva before the order is removed.
                            If Me.EsReserva AndAlso Parametros.General.Configuracion.blnActualizarStockEnReserva Then
                                strSql = "SELECT * FROM DetallePedidosCliente WHERE Serie='{0}' AND Año={1} AND Numero={2}"
                                strSql = String.Format(strSql, strSerie, intAño, lngNumero)
                                Dim dttDetallePedidoCliente As DataTable = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, strSql).Tables(0).Copy
                                DAL.Rutinas.AdjustDSTimeZone(dttDetallePedidoCliente)
                                Dim Row As DataRow

                                For Each Row In dttDetallePedidoCliente.Rows
                                    DAL.Rutinas.GenerarMovimientoAlmacenReserva(dttPedidoCliente, Row, True)
                                Next
                            End If
                            ' lngRecibo is the client credited with any voucher. It starts as the
                            ' order's client and may change to the client configured for deleted
                            ' payments.
                            lngRecibo = intCodigoDeCliente
                            ' Sums the receipts in situation AN for this order, year and store.
                            ' The CASE turns a sum over no rows into 0, and Math.Abs makes the
                            ' refund positive whatever sign is stored.
                            strSql = "SELECT CASE WHEN SUM(Importe) IS NULL THEN 0 ELSE SUM(Importe) END AS TotImporte FROM Recibos WHERE"
                            strSql &= " Situacion='{0}' AND NumeroDocumento={1} AND TipoDocumento={2} AND Serie='{3}' AND DATEPART(year,FechaDocumento)={4} AND CodigoDeCliente={5} AND NumeroDeTienda={6}"
                            strSql = String.Format(strSql, "AN", GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Numero"), TipoDocumento.TPVEncargo, strSerie, intAño, intCodigoDeCliente, Aplicacion.intNumeroDeTienda)
                            dblImporte = Math.Abs(CDbl(Aplicacion.WS.ObtenerValor(Aplicacion.iOfficeClienteID, strSql)))

                            ' A nonzero total means money was paid on account. Yes to the first
                            ' question issues a voucher. Otherwise, when the configured client for
                            ' deleted payments exists, a second question can move the voucher to
                            ' that client; in every other case the money is paid back with the
                            ' usual payment method.
                            If dblImporte <> 0 Then
                                If DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("frmCobrar", "msg_PreguntarSiEmitirVale", False), _
                                                               Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), _
                                                                    System.Windows.Forms.MessageBoxButtons.YesNo, Windows.Forms.MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                                    blnImprimirTicket = False
                                ElseIf Parametros.Cobros.Configuracion.intClienteAsignacionCobrosEliminados > 0 AndAlso DAL.Existe.Cliente(Parametros.Cobros.Configuracion.intClienteAsignacionCobrosEliminados) Then
                                    If DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("frmPedidoDeClienteSeleccion", "msg_AsignarClienteCobros", False), _
                                                                   Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), _
                                                                        System.Windows.Forms.MessageBoxButtons.YesNo, Windows.Forms.MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                                        lngRecibo = Parametros.Cobros.Configuracion.intClienteAsignacionCobrosEliminados
                                        blnImprimirTicket = False
                                    End If
                                End If
                                ' The concept is a format text whose {0} receives the order code
                                ' with a two-digit year, e.g. "A-125/19".
                                strConcepto = String.Format(Parametros.PedidoCliente.Configuracion.strDescripcionDevolucionEncargoEnDiario, strSerie & "-" & lngNumero & "/" & Format(dttPedidoCliente.Rows(0)("FechaDocumento"), "yy"))
                                strSql = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Concepto, " & _
                                         " FormaDePago, CobroOPago, Importe, "

                                strSql &= " Situacion, Vendedor,ConceptoId, Cliente, Divisa, CodigoDeCliente, Serie, Impreso, "
                                strSql &= " Cancelado, PosicionCinta, FormatoDocumento, EnviadoACentral)"

                                strSql &= " VALUES (" & Aplicacion.intNumeroDeTienda & "," & Aplicacion.intNumeroDeCaja & ",CONVERT(Datetime,'" & Aplicacion.ObtenerFecha(True) & "',103),"
                                strSql &= lngNumero & ",N'" & strConcepto & "',N'" & IIf(blnImprimirTicket, Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual, Parametros.FormasDePago.Configuracion.strCodigoValeEmitido) & "',"
                                ' The refund row is negative: 20.5 is stored as -20.5, with 'C'
                                ' for a cash refund or 'P' when a voucher replaces it. Replace
                                ' swaps the local decimal separator for a dot so the SQL literal
                                ' parses, e.g. "-20,5" becomes "-20.5".
                                strSql &= IIf(blnImprimirTicket, "'C'", "'P'") & "," & Replace(-1 * dblImporte, Aplicacion.sSeparadorDecimales, ".") & ","
                                strSql &= "'P'," & GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Vendedor") & ",N'" & Parametros.Conceptos.Configuracion.strCodigoDevolucionACuenta & "',"
                                strSql &= intCodigoDeCliente & ",N'" & Aplicacion.strDivisa & "'," & GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "CodigoDeCliente") & ",'" & strSerie & "',1,0,"
                                strSql &= DAL.Rutinas.NuevaPosicionCinta() & ",N'" & Venta.Cabecera.Rows(0)("FormatoDocumento") & "',0)"
                                ' SQL Server returns the new Posicion from scope_identity in the
                                ' same batch. SQL Server Compact runs one statement per command,
                                ' so @@IDENTITY is read afterwards on the same connection.
                                If Not Aplicacion.blnSQLCompac Then
                                    strSql &= " ;SELECT scope_identity();"
                                    lngPosicionDevolucion = VGSQL.ExecuteSQLScalar(strSql, True)
                                Else
                                    VGSQL.ExecuteSQL(strSql, False, True)
                                    strSql = "SELECT @@IDENTITY"
                                    lngPosicionDevolucion = VGSQL.ExecuteSQLScalar(strSql, True)
                                End If

                                lngPosicionNotaDeCredito = 0
                                ' When a voucher is issued, a second row records it with the
                                ' positive amount, concept TK and lngRecibo as client, so the two
                                ' rows add up to zero in the cash journal.
                                If Not blnImprimirTicket Then
                                    strConcepto = "Vale encargo nº " & strSerie & "-" & lngNumero & "/" & Format(dttPedidoCliente.Rows(0)("FechaDocumento"), "yy")
                                    strSql = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Concepto, " & _
                                             " FormaDePago, CobroOPago, Importe, "

                                    strSql &= " Situacion, Vendedor,ConceptoId, Cliente, Divisa, CodigoDeCliente, Serie, Impreso, "
                                    strSql &= " Cancelado, PosicionCinta, FormatoDocumento, EnviadoACentral)"

                                    strSql &= " VALUES (" & Aplicacion.intNumeroDeTienda & "," & Aplicacion.intNumeroDeCaja & ",CONVERT(Datetime,'" & Aplicacion.ObtenerFecha(True) & "',103),"
                                    strSql &= lngNumero & ",N'" & strConcepto & "',N'" & Parametros.FormasDePago.Configuracion.strCodigoValeEmitido & "',"
                                    strSql &= "'P'," & Replace(dblImporte, Aplicacion.sSeparadorDecimales, ".") & ","
                                    strSql &= "'P'," & GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Vendedor") & ",'TK'," & lngRecibo & ",N'" & Aplicacion.strDivisa & "'," & lngRecibo & ",N'" & strSerie & "',1,0,"
                                    strSql &= Venta.Cabecera.Rows(0)("PosicionCinta") & ",N'" & Venta.Cabecera.Rows(0)("FormatoDocumento") & "',0)"
                                    If Not Aplicacion.blnSQLCompac Then
                                        strSql &= " ;SELECT scope_identity();"
                                        lngPosicionNotaDeCredito = VGSQL.ExecuteSQLScalar(strSql, True)
                                    Else
                                        VGSQL.ExecuteSQL(strSql, False, True)
                                        strSql = "SELECT @@IDENTITY"
                                        lngPosicionNotaDeCredito = VGSQL.ExecuteSQLScalar(strSql, True)
                                    End If
                                End If

                                ' The rows just inserted are read back inside the open transaction
                                ' to be sent to EliminarPedido.
                                strSql = "SELECT * FROM DiarioCaja WHERE Posicion=" & lngPosicionDevolucion
                                If lngPosicionNotaDeCredito > 0 Then strSql &= " OR Posicion=" & lngPosicionNotaDeCredito
                                dttMovimientoCliente = VGSQL.ExecuteSQL2DT(strSql, False, True)

                            End If


                            ' Filled by EliminarPedido; an empty value after the call is what lets
                            ' the deletion go ahead.
                            Dim strNumeroACuenta As String = ""

                            If Not dttMovimientoCliente Is Nothing Then dttMovimientoCliente.TableName = "DiarioCaja"
                            ' The current UTC offset is attached to the tables as a tick count:
                            ' UTC+1 gives "36000000000", since one hour is 36,000,000,000 ticks of
                            ' 100 ns.
                            If Not dttMovimientoCliente Is Nothing Then dttMovimientoCliente.ExtendedProperties("UTCDifference") = System.TimeZone.CurrentTimeZone.GetUtcOffset(Now()).Ticks.ToString
                            If Not dttRecibo Is Nothing Then dttRecibo.ExtendedProperties("UTCDifference") = System.TimeZone.CurrentTimeZone.GetUtcOffset(Now()).Ticks.ToString
                            Aplicacion.WS.EliminarPedido(Aplicacion.iOfficeClienteID, lngNumero, strSerie, intAño, Aplicacion.intNumeroDeTienda, dblImporte, _
                                              blnImprimirTicket, lngRecibo, Parametros.Conceptos.Configuracion.strCodigoDevolucionACuenta, _
                                              Parametros.Conceptos.Configuracion.strDescripcionDevolucionACuenta & " " & Aplicacion.CadenaTraducida("Generico", "Encargo", False) & " " & GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Codigo"), _
                                              Parametros.FormasDePago.Configuracion.strCodigoValeEmitido, Aplicacion.strDivisa, Aplicacion.strDivisa1, Parametros.Conceptos.Configuracion.strCodigoAnticipo, _
                                              Aplicacion.dttTienda.Rows(0)("SerieFacturas"), Parametros.Conceptos.Configuracion.strDescripcionAnticipo, dttMovimientoCliente, dttRecibo, strNumeroACuenta)

                            ' A non-empty strNumeroACuenta is shown to the user and all local
                            ' inserts are rolled back.
                            If strNumeroACuenta <> "" Then
                                MsgBox(strNumeroACuenta)
                                If Aplicacion.blnSQLCompac Then
                                    Aplicacion.TransactionCobrarCOMPACT.Rollback()
                                Else : Aplicacion.TransactionCobrarSQL.Rollback()
                                End If
                                Exit Function
                            Else
                                ' Any IdMovimientoCliente values in the rows after the call are
                                ' copied to the local DiarioCaja rows with the same Posicion.
                                If Not dttMovimientoCliente Is Nothing AndAlso dttMovimientoCliente.Rows.Count > 0 Then
                                    For i As Integer = 0 To dttMovimientoCliente.Rows.Count - 1
                                        strSql = "UPDATE DiarioCaja SET IdMovimientoCliente='{0}' WHERE Posicion={1}"
                                        strSql = String.Format(strSql, dttMovimientoCliente.Rows(i)("IdMovimientoCliente"), dttMovimientoCliente.Rows(i)("Posicion"))
                                        VGSQL.ExecuteSQL(strSql, False, True)
                                    Next i

                                End If
                            End If

                            ' Audit, grid removal and commit come last, so the row leaves the grid
                            ' only after every earlier step has succeeded.
                            DAL.Rutinas.GrabarAuditoria(Aplicacion.CadenaTraducidaT("Generico", "Encargo", False).ToUpper, _
                                                Aplicacion.CadenaTraducidaT("Generico", "Numero", False), _
                                                GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Codigo"), "B")
                            GCabecera.DeleteRow(GCabecera.FocusedRowHandle)
                            If Aplicacion.blnSQLCompac Then
                                Aplicacion.TransactionCobrarCOMPACT.Commit()
                            Else : Aplicacion.TransactionCobrarSQL.Commit()
                            End If
                            ' Set straight after the commit so that an error while printing is not
                            ' followed by a rollback of a committed transaction.
                            blnConfirmado = True

                            ' Printing happens only when money was involved: a voucher prints from
                            ' dttRecibo, and a cash refund prints the first DiarioCaja row read
                            ' back above.
                            If dblImporte <> 0 Then
                                If Not blnImprimirTicket Then
                                    DAL.Rutinas.ImprimirVale(True, dttRecibo, Nothing)
                                Else
                                    DAL.Rutinas.ImprimirPagoDevEncargo(dttMovimientoCliente.Rows(0))
                                End If
                            End If
                        Catch ex As Exception
                            ' Any error before the commit undoes every local insert made on this
                            ' connection.
                            MsgBox(ex.Message)
                            If Not blnConfirmado Then
                                If Aplicacion.blnSQLCompac Then
                                    Aplicacion.TransactionCobrarCOMPACT.Rollback()
                                Else : Aplicacion.TransactionCobrarSQL.Rollback()
                                End If
                            End If
                        End Try
                    Else
                        If Aplicacion.blnSQLCompac Then
                            Aplicacion.TransactionCobrarCOMPACT = VGSQL.VGCnn.BeginTransaction
                        Else
                            Aplicacion.TransactionCobrarSQL = VGSQL.VGCnn.BeginTransaction
                        End If
                        Dim detPedidosClientes As System.Data.DataTable
                        Dim dttDiarioCaja As System.Data.DataTable
                        Dim dttElementos As System.Data.DataTable
                        Dim strElemento As String
                        Dim lngPosicionCaja As Long
                        Dim lngPosicionNacimiento As Long
                        Dim lngPosicionVenta As Long
                        Dim blnConfirmado As Boolean = False
                        Try
                            ' The header is read inside the transaction; its first row supplies
                            ' the FechaDocumento and client used further down.
                            strSql = "SELECT * FROM PedidosClientes WHERE Año=" & intAño & " AND Serie='" & strSerie & "' AND Numero=" & lngNumero
                            detPedidosClientes = VGSQL.ExecuteSQL2DT(strSql, False, True)

                            strElemento = "Serie='{0}' AND Año={1} AND Numero={2}"
                            strElemento = String.Format(strElemento, strSerie, intAño, lngNumero)
                            ' Same reserve stock step as the online branch, with the lines taken
                            ' in NumLinea order from the local table.
                            If Me.EsReserva AndAlso Parametros.General.Configuracion.blnActualizarStockEnReserva Then
                                dttElementos = VGSQL.ExecuteSQL2DT("SELECT * FROM DetallePedidosCliente WHERE " & strElemento & " ORDER BY NumLinea", False, True)
                                For i As Integer = 0 To dttElementos.Rows.Count - 1
                                    DAL.Rutinas.GenerarMovimientoAlmacenReserva(detPedidosClientes, dttElementos.Rows(i), True)
                                Next

                            End If

                            VGSQL.ExecuteSQL("DELETE FROM DetallePedidosCliente WHERE " & strElemento, False, True)
                            strSql = "INSERT INTO DetallePedidosCliente (Año,Serie,Numero,NumLinea,Descripcion,EstadoLin) VALUES ("
                            strSql &= intAño & ",'" & strSerie & "'," & lngNumero & ",1,'*** ANULADO ***','C')"
                            VGSQL.ExecuteSQL(strSql, False, True)

                            VGSQL.ExecuteSQL("UPDATE PedidosClientes SET Estado='C' WHERE Año=" & intAño & " AND Serie='" & strSerie & "' AND Numero=" & lngNumero, False, True)
                            Dim intCodigoDeCliente As Integer
                            ' The client is read after the update through the same transaction, so
                            ' it sees the header as just changed.
                            intCodigoDeCliente = VGSQL.ExecuteSQLScalar("SELECT CodigoDeCliente FROM PedidosClientes WHERE Año=" & intAño & " AND Serie='" & strSerie & "' AND Numero=" & lngNumero, True)
                            '2.Grabación en Auditoria
                            DAL.Rutinas.GrabarAuditoria(Aplicacion.CadenaTraducidaT("Generico", "Encargo", False).ToUpper, _
                                                Aplicacion.CadenaTraducidaT("Generico", "Numero", False), _
                                                GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Codigo"), "B")
                            ' Same receipt sum as the online branch, using the client from the
                            ' header read above.
                            strSql = "SELECT CASE WHEN SUM(Importe) IS NULL THEN 0 ELSE SUM(Importe) END AS TotImporte FROM Recibos WHERE"
                            strSql &= " Situacion='{0}' AND NumeroDocumento={1} AND TipoDocumento={2} AND Serie='{3}' AND DATEPART(year,FechaDocumento)={4} AND CodigoDeCliente={5} AND NumeroDeTienda={6}"
                            strSql = String.Format(strSql, "AN", GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Numero"), TipoDocumento.TPVEncargo, strSerie, intAño, detPedidosClientes.Rows(0)("CodigoDeCliente"), Aplicacion.intNumeroDeTienda)

                            ' With client treasury online, the sum comes from the service, and a
                            ' failure cancels the whole deletion; otherwise it comes from the
                            ' local Recibos table.
                            If Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0)("OnlineClienteTesoreria")) Then
                                Try
                                    dblImporte = Math.Abs(CDbl(Aplicacion.WS.ObtenerValor(Aplicacion.iOfficeClienteID, strSql)))
                                Catch ex As Exception
                                    MsgBox(ex.Message)
                                    If Aplicacion.blnSQLCompac Then : Aplicacion.TransactionCobrarCOMPACT.Rollback() : Else : Aplicacion.TransactionCobrarSQL.Rollback() : End If
                                    Exit Function
                                End Try
                            Else
                                dblImporte = Math.Abs(CDbl(VGSQL.ExecuteSQLScalar(strSql, True)))
                            End If
                            ' Same voucher questions and lngRecibo rule as the online branch.
                            If dblImporte <> 0 Then
                                lngRecibo = intCodigoDeCliente
                                If DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("frmCobrar", "msg_PreguntarSiEmitirVale", False), _
                                                                   Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), _
                                                                        System.Windows.Forms.MessageBoxButtons.YesNo, Windows.Forms.MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                                    blnImprimirTicket = False
                                ElseIf Parametros.Cobros.Configuracion.intClienteAsignacionCobrosEliminados > 0 AndAlso DAL.Existe.Cliente(Parametros.Cobros.Configuracion.intClienteAsignacionCobrosEliminados) Then
                                    If DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("frmPedidoDeClienteSeleccion", "msg_AsignarClienteCobros", False), _
                                                                   Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), _
                                                                        System.Windows.Forms.MessageBoxButtons.YesNo, Windows.Forms.MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                                        lngRecibo = Parametros.Cobros.Configuracion.intClienteAsignacionCobrosEliminados
                                        blnImprimirTicket = False
                                    End If
                                End If

                                ' The refund is first booked on the client's account as a 'D'
                                ' movement for the positive amount, either through the service or
                                ' locally. A service failure rolls back and resets the cursor.
                                If Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0)("OnlineClienteTesoreria")) Then
                                    If Not DAL.Rutinas.InsertarMovimientoClienteWS(intCodigoDeCliente, "", Aplicacion.ObtenerFecha(False), Parametros.Conceptos.Configuracion.strCodigoDevolucionACuenta, _
                                                                                                       Parametros.Conceptos.Configuracion.strDescripcionDevolucionACuenta & " " & Aplicacion.CadenaTraducida("Generico", "Encargo", False) & " " & GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Codigo"), strSerie, GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Numero"), dblImporte, "D", "", TipoDocumento.TPVEncargo, Aplicacion.intNumeroDeTienda, strCodigoJustificante) Then
                                        If Aplicacion.blnSQLCompac Then
                                            Aplicacion.TransactionCobrarCOMPACT.Rollback()
                                        Else
                                            Aplicacion.TransactionCobrarSQL.Rollback()
                                        End If
                                        Me.Cursor = Cursors.Default
                                        Exit Function
                                    End If
                                Else
                                    strSql = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                                    strSql &= " DescripcionConcepto,GeneradoPorTpvNet, NumeroDeTienda)"
                                    strSql &= " VALUES ({0},CONVERT(Datetime,'{1}',103),'{2}',{3},{4},{5},'{6}','{7}','{8}',1,{9})"
                                    strSql = String.Format(strSql, _
                                                           intCodigoDeCliente, _
                                                           Aplicacion.ObtenerFecha(False), _
                                                           strSerie, _
                                                           GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Numero"), _
                                                           Replace(dblImporte, Aplicacion.sSeparadorDecimales, "."), _
                                                           TipoDocumento.TPVEncargo, _
                                                           "D", _
                                                           Parametros.Conceptos.Configuracion.strCodigoDevolucionACuenta, _
                                                           Parametros.Conceptos.Configuracion.strDescripcionDevolucionACuenta & " " & Aplicacion.CadenaTraducida("Generico", "Encargo", False) & " " & GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Codigo"), _
                                                           Aplicacion.intNumeroDeTienda)

                                    If Not Aplicacion.blnSQLCompac Then
                                        strSql = strSql & " ;SELECT scope_identity();"
                                        lngPosicionNacimiento = VGSQL.ExecuteSQLScalar(strSql, True)
                                    Else
                                        VGSQL.ExecuteSQL(strSql, False, True)
                                        strSql = "SELECT @@IDENTITY"
                                        lngPosicionNacimiento = VGSQL.ExecuteSQLScalar(strSql, True)
                                    End If


                                    ' The movement id is "C" at central or the store number, a
                                    ' dash and the new Posicion: store 12 and Posicion 345 give
                                    ' "12-345". The Justificante is "MC", the series padded with
                                    ' zeros to three characters, the two-digit year and the part
                                    ' after the dash padded to eight digits: series "A" in 2019
                                    ' gives "MCA001900000345". InStr is 1-based, so using it as
                                    ' the 0-based Substring index starts just after the dash.
                                    strCodigoJustificante = IIf(DAL.Rutinas.SoyCentral, "C", Aplicacion.intNumeroDeTienda) & "-" & lngPosicionNacimiento
                                    strSql = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                                    strSql = String.Format(strSql, strCodigoJustificante, "MC" & Microsoft.VisualBasic.Left(strSerie & "000", 3) & Microsoft.VisualBasic.Right(CStr(Aplicacion.ObtenerFecha(False).Date.Year), 2) & Microsoft.VisualBasic.Right("00000000" & strCodigoJustificante.Substring(InStr(strCodigoJustificante, "-")), 8), lngPosicionNacimiento)
                                    VGSQL.ExecuteSQL(strSql, False, True)
                                End If

                                ' This DiarioCaja row carries the movement id in
                                ' IdMovimientoCliente to link it to the client movement. In the
                                ' service path the id is whatever InsertarMovimientoClienteWS
                                ' leaves in strCodigoJustificante.
                                strSql = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Concepto, " & _
                                         " FormaDePago, CobroOPago, Importe, "

                                strSql &= " Situacion, Vendedor,ConceptoId, Cliente, Divisa, CodigoDeCliente, Serie, Impreso, "
                                strSql &= " Cancelado, PosicionCinta, FormatoDocumento, EnviadoACentral,IdMovimientoCliente)"

                                strSql &= " VALUES (" & Aplicacion.intNumeroDeTienda & "," & Aplicacion.intNumeroDeCaja & ",CONVERT(Datetime,'" & Aplicacion.ObtenerFecha(True) & "',103),"
                                strSql &= lngNumero & ",N'" & _
                                            String.Format(Parametros.PedidoCliente.Configuracion.strDescripcionDevolucionEncargoEnDiario, strSerie & "-" & lngNumero & "/" & Format(detPedidosClientes.Rows(0)("FechaDocumento"), "yy")) & "',"

                                If blnImprimirTicket Then
                                    strSql = strSql & "N'" & Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual & "','C',"
                                Else
                                    strSql = strSql & "N'" & Parametros.FormasDePago.Configuracion.strCodigoValeEmitido & "','P',"
                                End If
                                strSql &= Replace(-1 * dblImporte, Aplicacion.sSeparadorDecimales, ".") & ","
                                strSql &= "'P'," & GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Vendedor") & ",'" & Parametros.Conceptos.Configuracion.strCodigoDevolucionACuenta & "',"
                                strSql &= intCodigoDeCliente & ",N'" & Aplicacion.strDivisa & "'," & GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "CodigoDeCliente") & ",N'"
                                strSql &= strSerie & "',1,0,"
                                strSql &= DAL.Rutinas.NuevaPosicionCinta() & ",N'" & Parametros.Impresion.Pagos.strFormatoDocumento & "',0,"
                                strSql &= "'" & strCodigoJustificante & "')"

                                ' Same identity retrieval as above; the Posicion becomes part of
                                ' the voucher receipt's Justificante.
                                If Not Aplicacion.blnSQLCompac Then
                                    strSql &= " ;SELECT scope_identity();"
                                    lngPosicionCaja = VGSQL.ExecuteSQLScalar(strSql, True)
                                Else
                                    VGSQL.ExecuteSQL(strSql, False, True)
                                    strSql = "SELECT @@IDENTITY"
                                    lngPosicionCaja = VGSQL.ExecuteSQLScalar(strSql, True)
                                End If
                                ' Read back so a cash refund can be printed after the commit.
                                strSql = "SELECT * FROM DiarioCaja WHERE Posicion=" & lngPosicionCaja

                                dttDiarioCaja = VGSQL.ExecuteSQL2DT(strSql, False, True)
                                Dim Recibo As System.Data.DataTable = Nothing
                                ' The order's open receipts, in situation AN, are set to CA.
                                ' Online this is done one receipt at a time, and any refusal rolls
                                ' back the whole deletion.
                                strElemento = "Situacion='{0}' AND NumeroDocumento={1} AND TipoDocumento={2} AND Serie='{3}' AND CodigoDeCliente={4} AND NumeroDeTienda={5}"
                                strElemento = String.Format(strElemento, "AN", GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Numero"), TipoDocumento.TPVEncargo, strSerie, intCodigoDeCliente, Aplicacion.intNumeroDeTienda)
                                If Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0)("OnlineClienteTesoreria")) Then
                                    If Not DAL.Rutinas.ObtenerRecibosVariosWS(strElemento, Recibo) Then
                                        If Aplicacion.blnSQLCompac Then : Aplicacion.TransactionCobrarCOMPACT.Rollback() : Else : Aplicacion.TransactionCobrarSQL.Rollback() : End If
                                        Exit Function
                                    End If
                                Else
                                    Recibo = VGSQL.ExecuteSQL2DT("SELECT * FROM Recibos WHERE " & strElemento & " ORDER BY NumeroRecibo", False, True)
                                End If
                                If Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0)("OnlineClienteTesoreria")) Then
                                    For i As Integer = 0 To Recibo.Rows.Count - 1
                                        If Not Aplicacion.WS.UpdateRecibo(Aplicacion.iOfficeClienteID, Recibo.Rows(i)("NumeroRecibo"), "CA", "") Then
                                            If Aplicacion.blnSQLCompac Then : Aplicacion.TransactionCobrarCOMPACT.Rollback() : Else : Aplicacion.TransactionCobrarSQL.Rollback() : End If
                                            Exit Function
                                        End If
                                    Next
                                Else
                                    VGSQL.ExecuteSQL("UPDATE Recibos SET Situacion='CA' WHERE " & strElemento, False, True)
                                End If

                                ' A voucher becomes a new receipt in situation AN for lngRecibo,
                                ' with the negative amount and a Justificante built the same way
                                ' from the cash row's Posicion.
                                If Not blnImprimirTicket Then
                                    Dim lngNumeroRecibo As Long
                                    lngNumeroRecibo = DAL.Rutinas.NuevoNumeroRecibo()
                                    If Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0)("OnlineClienteTesoreria")) Then
                                        If Not DAL.Rutinas.InsertarReciboWS(Aplicacion.ObtenerFecha(False), GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Numero"), Aplicacion.ObtenerFecha(False), Aplicacion.ObtenerFecha(False), _
                                                                      -1 * dblImporte, lngRecibo, Parametros.FormasDePago.Configuracion.strCodigoValeEmitido, False, 1, False, Venta.Vendedor.Rows(0)("Vendedor"), _
                                                                      "AN", Aplicacion.strDivisa, -1 * dblImporte, Aplicacion.strDivisa1, -1 * dblImporte * Aplicacion.dblFactorCambioDeDivisaADivisa1, _
                                                                      strSerie, "MC" & _
                                                                      Microsoft.VisualBasic.Left(strSerie & "000", 3) & _
                                                                      Microsoft.VisualBasic.Right(CStr(Year(Aplicacion.ObtenerFecha(False))), 2) & Microsoft.VisualBasic.Right("00000000" & lngPosicionCaja, 8), _
                                                                    Venta.Cabecera.Rows(0)("NumeroDeTienda"), TipoDocumento.TPVTicket, Year(Aplicacion.ObtenerFecha(False)), strSerie, _
                                                                    GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Numero"), True) Then
                                            If Aplicacion.blnSQLCompac Then : Aplicacion.TransactionCobrarCOMPACT.Rollback() : Else : Aplicacion.TransactionCobrarSQL.Rollback() : End If
                                            Exit Function
                                        End If

                                        ' The service insert reports only success, so the new
                                        ' receipt is found again by its fields, newest number
                                        ' first. dttRecibo is what the voucher printout uses.
                                        strSql = "SELECT * FROM Recibos WHERE FechaExpedicion=CONVERT(Datetime,'" & Aplicacion.ObtenerFecha(False) & "',103)"
                                        strSql &= " AND NumeroDocumento=" & GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Numero")
                                        strSql &= " AND FechaDocumento=CONVERT(Datetime,'" & Aplicacion.ObtenerFecha(False) & "',103)"
                                        strSql &= " AND Importe=" & Replace(-1 * dblImporte, Aplicacion.sSeparadorDecimales, ".")
                                        strSql &= " AND CodigoDeCliente=" & lngRecibo
                                        strSql &= " AND NumeroDeTienda=" & Venta.Cabecera.Rows(0)("NumeroDeTienda")
                                        strSql &= " AND Serie='" & strSerie & "'"
                                        strSql &= " AND FormaDePago='" & Parametros.FormasDePago.Configuracion.strCodigoValeEmitido & "'"
                                        strSql &= " AND TipoDocumento='" & TipoDocumento.TPVTicket & "' AND Situacion='AN' ORDER BY NumeroRecibo DESC"
                                        dttRecibo = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, strSql).Tables(0)
                                        DAL.Rutinas.AdjustDSTimeZone(dttRecibo)
                                    Else
                                        strSql = "INSERT INTO Recibos (NumeroRecibo,FechaExpedicion,NumeroDocumento,FechaDocumento,FechaVencimiento,Importe,CodigoDeCliente,FormaDePago,"
                                        strSql &= " Contabilizado,TipoDocumento,Situacion,Divisa1,Divisa2,Importe1,Importe2,Serie,NumeroDeTienda,Justificante,AñoDocumentoOrigen,"
                                        strSql &= " NumeroDocumentoOrigen,SerieDocumentoOrigen,Vendedor,EsACuenta)"
                                        strSql &= " VALUES ({0},CONVERT(Datetime,'{1}',103),{2},CONVERT(Datetime,'{3}',103),CONVERT(Datetime,'{3}',103),{4},{5},'{6}',0,{7},'AN','{8}','{9}',{10},{11},'{12}',{13},'{14}',{15},{2},'{16}',{17},1)"
                                        ' Importe2 is the amount in the second currency, rounded
                                        ' to the company's amount decimals: 10 with factor 1.5
                                        ' gives -15. Placeholder {2} fills both NumeroDocumento
                                        ' and NumeroDocumentoOrigen, and {3} fills both the
                                        ' document date and the due date.
                                        strSql = String.Format(strSql, lngNumeroRecibo, Aplicacion.ObtenerFecha(False), GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Numero"), Aplicacion.ObtenerFecha(False), _
                                                               Replace(-1 * dblImporte, Aplicacion.sSeparadorDecimales, "."), lngRecibo, Parametros.FormasDePago.Configuracion.strCodigoValeEmitido, _
                                                               TipoDocumento.TPVTicket, Aplicacion.strDivisa, Aplicacion.strDivisa1, Replace(dblImporte * -1, Aplicacion.sSeparadorDecimales, "."), _
                                                               Replace(Math.Round(-1 * (dblImporte * Aplicacion.dblFactorCambioDeDivisaADivisa1), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")), Aplicacion.sSeparadorDecimales, "."), _
                                                               strSerie, Venta.Cabecera.Rows(0)("NumeroDeTienda"), "MC" & _
                                                               Microsoft.VisualBasic.Left(strSerie & "000", 3) & _
                                                               Microsoft.VisualBasic.Right(CStr(Year(Aplicacion.ObtenerFecha(False))), 2) & Microsoft.VisualBasic.Right("00000000" & lngPosicionCaja, 8), _
                                                               Year(Aplicacion.ObtenerFecha(False)), strSerie, Venta.Vendedor.Rows(0)("Vendedor"))

                                        VGSQL.ExecuteSQL(strSql, False, True)
                                        dttRecibo = VGSQL.ExecuteSQL2DT("SELECT * FROM Recibos WHERE NumeroRecibo=" & lngNumeroRecibo, False, True)
                                    End If

                                    ' The voucher is then credited to lngRecibo's account as an
                                    ' 'H' movement under the advance concept, in the store's
                                    ' invoice series.
                                    If Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0)("OnlineClienteTesoreria")) Then
                                        If Not DAL.Rutinas.InsertarMovimientoClienteWS(lngRecibo, "", Aplicacion.ObtenerFecha(False), Parametros.Conceptos.Configuracion.strCodigoAnticipo, Parametros.Conceptos.Configuracion.strDescripcionAnticipo, _
                                                                Parametros.General.Configuracion.dttTienda.Rows(0)("SerieFacturas"), lngNumero, dblImporte, "H", "", TipoDocumento.TPVTicket, Aplicacion.intNumeroDeTienda, strCodigoJustificante) Then
                                            If Aplicacion.blnSQLCompac Then
                                                Aplicacion.TransactionCobrarCOMPACT.Rollback()
                                            Else : Aplicacion.TransactionCobrarSQL.Rollback()
                                            End If
                                            Me.Cursor = Cursors.Default
                                            Exit Function
                                        End If
                                    Else
                                        strSql = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                                        strSql &= " DescripcionConcepto,GeneradoPorTpvNet, NumeroDeTienda)"
                                        strSql &= " VALUES ({0},CONVERT(Datetime,'{1}',103),'{2}',{3},{4},{5},'{6}','{7}','{8}',1,{9})"
                                        strSql = String.Format(strSql, _
                                                               lngRecibo, _
                                                               Aplicacion.ObtenerFecha(False), _
                                                               Parametros.General.Configuracion.dttTienda.Rows(0)("SerieFacturas"), _
                                                               lngNumero, _
                                                               Replace(dblImporte, Aplicacion.sSeparadorDecimales, "."), _
                                                               TipoDocumento.TPVTicket, _
                                                               "H", _
                                                               Parametros.Conceptos.Configuracion.strCodigoAnticipo, _
                                                               Parametros.Conceptos.Configuracion.strDescripcionAnticipo, _
                                                               Aplicacion.intNumeroDeTienda)

                                        If Not Aplicacion.blnSQLCompac Then
                                            strSql = strSql & " ;SELECT scope_identity();"
                                            lngPosicionVenta = VGSQL.ExecuteSQLScalar(strSql, True)
                                        Else
                                            VGSQL.ExecuteSQL(strSql, False, True)
                                            strSql = "SELECT @@IDENTITY"
                                            lngPosicionVenta = VGSQL.ExecuteSQLScalar(strSql, True)
                                        End If
                                        ' Same id and Justificante rule as the refund movement,
                                        ' but with the invoice series in place of the order's
                                        ' series.
                                        strCodigoJustificante = IIf(DAL.Rutinas.SoyCentral, "C", Aplicacion.intNumeroDeTienda) & "-" & lngPosicionVenta
                                        strSql = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                                        strSql = String.Format(strSql, strCodigoJustificante, "MC" & Microsoft.VisualBasic.Left((Parametros.General.Configuracion.dttTienda.Rows(0)("SerieFacturas") & "000"), 3) & Microsoft.VisualBasic.Right(CStr(Aplicacion.ObtenerFecha(False).Date.Year), 2) & Microsoft.VisualBasic.Right("00000000" & strCodigoJustificante.Substring(InStr(strCodigoJustificante, "-")), 8), lngPosicionVenta)
                                        VGSQL.ExecuteSQL(strSql, False, True)
                                    End If

                                    ' The voucher row takes a fresh PosicionCinta, which is also
                                    ' stored on the current sale header.
                                    Venta.Cabecera.Rows(0)("PosicionCinta") = DAL.Rutinas.NuevaPosicionCinta()
                                    strSql = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Concepto, " & _
                                             " FormaDePago, CobroOPago, Importe, "

                                    strSql &= " Situacion, Vendedor,ConceptoId, Cliente, Divisa, CodigoDeCliente, Serie, Impreso, "
                                    strSql &= " Cancelado, PosicionCinta, FormatoDocumento, EnviadoACentral,IdMovimientoCliente)"

                                    strSql &= " VALUES (" & Aplicacion.intNumeroDeTienda & "," & Aplicacion.intNumeroDeCaja & ",CONVERT(Datetime,'" & Aplicacion.ObtenerFecha(True) & "',103),"
                                    strSql &= lngNumero & ",N'Vale encargo nº " & strSerie & "-" & lngNumero & "/" & Format(detPedidosClientes.Rows(0)("FechaDocumento"), "yy") & "','" & Parametros.FormasDePago.Configuracion.strCodigoValeEmitido & "',"
                                    strSql &= "'P'," & Replace(dblImporte, Aplicacion.sSeparadorDecimales, ".") & ","
                                    strSql &= "'P'," & GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Vendedor") & ",'TK',"
                                    strSql &= lngRecibo & ",N'" & Aplicacion.strDivisa & "'," & lngRecibo & ",'"
                                    strSql &= strSerie & "',1,0,"
                                    strSql &= Venta.Cabecera.Rows(0)("PosicionCinta") & ",N'" & Parametros.Impresion.Vale.strFormatoDocumento & "',0,"
                                    strSql &= "'" & strCodigoJustificante & "')"
                                    VGSQL.ExecuteSQL(strSql, False, True)

                                End If
                            End If
                            ' Same ending as the online branch: the row leaves the grid just
                            ' before the commit, and blnConfirmado keeps a printing error from
                            ' causing a rollback.
                            GCabecera.DeleteRow(GCabecera.FocusedRowHandle)
                            If Aplicacion.blnSQLCompac Then
                                Aplicacion.TransactionCobrarCOMPACT.Commit()
                            Else : Aplicacion.TransactionCobrarSQL.Commit()
                            End If
                            blnConfirmado = True

                            If dblImporte <> 0 Then
                                If Not blnImprimirTicket Then
                                    DAL.Rutinas.ImprimirVale(True, dttRecibo, Nothing)
                                Else
                                    DAL.Rutinas.ImprimirPagoDevEncargo(dttDiarioCaja.Rows(0))
                                End If
                            End If
                        Catch ex As Exception

                            ' An error before the commit undoes every local change of the
                            ' cancellation, including the line and header updates.
                            MsgBox(ex.Message)
                            If Not blnConfirmado Then
                                If Aplicacion.blnSQLCompac Then
                                    Aplicacion.TransactionCobrarCOMPACT.Rollback()
                                Else : Aplicacion.TransactionCobrarSQL.Rollback()
                                End If
                            End If
                        End Try
                    End If
                End If

            ' Print and the other action keys do nothing while their button is disabled, so the
            ' rules that enable the buttons also govern the keys.
            Case Key = Parametros.Navegacion.keyImprimir
                If Not BtImprimir.Enabled Then
                    Exit Function
                End If
                Imprimir()

            ' Generating opens frmPedidoDeClienteAcciones for the focused order and reloads the
            ' list with InitData after OK, so the grid shows the state after generation.
            Case Key = Parametros.Navegacion.keyPedido
                If Not BtGenerar.Enabled Then
                    Exit Function
                End If
                If (GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Situacion") = Aplicacion.CadenaTraducida("Generico", "Finalizados", False)) Then Exit Function

                Dim frmA As New frmPedidoDeClienteAcciones
                With frmA
                    .Generar = True
                    .CodigoEncargo = GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Codigo")

                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        Me.InitData()
                        .Close()
                        .Dispose()
                    Else
                        .Dispose()
                    End If
                End With

            ' Returns the order like Aceptar, but sets ConvertirAAlbaran for the caller. This path
            ' checks the Finalizados label and the -999997 handle but asks for no risk key.
            Case Key = Parametros.Navegacion.keyAlbaran
                If Not BtAlbaran.Enabled Then
                    Exit Function
                End If
                If (GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Situacion") = Aplicacion.CadenaTraducida("Generico", "Finalizados", False)) Then Exit Function

                If GCabecera.FocusedRowHandle <> -999997 Then
                    If ComprobarEncargoNoEnReposo() Then
                        Me.PedidoCliente = GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Codigo")
                        ConvertirAAlbaran = True
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                    End If
                End If

            ' Any other key is reported as not handled.
            Case Else
                ProcesaTecla = False
        End Select


    End Function

End Class
