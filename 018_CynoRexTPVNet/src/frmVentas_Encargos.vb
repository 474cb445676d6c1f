' Writes the lines of the current sale back to the customer order they came from, and then
' refreshes that order's header totals. It uses the web service when web use is on and the shop's
' OnlineEncargos flag is set, and otherwise runs SQL directly on the local database. When no order
' header is held, it either reloads the header or reloads the whole order and stops, and it bails
' out if the order was closed at another till. Screen lines carrying an order-line Contador in
' LineaDeDocumentoOrigen are updated, lines with 0 are inserted and receive their new Contador,
' and lines with EstadoLin 'D' are deleted and the rest renumbered unless the user picks a partial
' collection. When the order's Situacion is "RE" and reserve-stock updating is configured, every
' quantity change gives back the old reserve and takes the new one.
Imports System.Data.SqlClient
Imports CynoRex.TPV.Net.Helpers

Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm

#Region "VENTAS Encargos"
    ''' <summary>
    ''' bCobrandoEncargo True means the save happens while collecting the order: the
    ''' partial-collection prompt can appear and no printing is offered. False means a plain save:
    ''' there is no partial prompt, quantity edits on existing lines are always applied, and
    ''' printing is offered at the end. The result is False on Cancel, on the reload-and-stop path
    ''' or on any exception, and True otherwise, including when the order turns out to be finished
    ''' elsewhere.
    ''' </summary>
    Private Function GuardarDetallesEncargo(Optional ByVal bCobrandoEncargo As Boolean = True) As Boolean
        ' Starts True, so only the Catch or an explicit Return False reports failure.
        Dim bRes As Boolean = True
        ' Holds the web-service count of order lines with EstadoLin 'D'; it is also echoed in the
        ' deletion log entry.
        Dim arrLin As Integer
        Dim x As Integer
        Dim sSQL As String
        Dim dttLeerPed As DataTable
        Dim dtrLeerPed As DataRow
        Dim dttLeerPedAct As DataTable
        Dim dblCant As Double
        Dim y As Integer
        Dim dblImporteLinea As Double
        Dim dblPrecio As Double
        Dim dblPrecioSinIva As Double
        Dim dblImporteLineaPte As Double
        Dim lngId As Long
        Dim strModelo As String
        Dim bBorrarPed As Boolean
        Dim dttPed As DataTable
        ' Reused twice: first as the whole order's pending quantity, then, inside the update loop,
        ' as each line's new CantidadPteServir.
        Dim dblPteDevolver As Double
        Dim dtHelper As DataTable

        ' CabeceraPed is form state holding the order header; every later query is keyed by its
        ' Año, Serie and Numero, so it must be filled before the Try block.
        If CabeceraPed Is Nothing Then

            ' Yes reloads only the header and carries on saving the on-screen lines; No takes the
            ' Else branch, which reloads the whole order into the screen and returns False.
            If DevExpress.XtraEditors.XtraMessageBox.Show(Me, "Encargo previamente modicado, no se tendrán en cuenta los posibles cambios realizados en pantalla, ¿desea continuar?", CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Yes Then
                Dim tmpSerieP As String = ""
                ' NumeroDeDocumentoOrigen carries the order's document code, possibly followed by
                ' a "-C" suffix.
                Dim tmpNumP As String = Cabecera.Rows(0)("NumeroDeDocumentoOrigen")
                Dim tmpAnoP As Integer
                Dim tmpNumeroP As Integer

                ' Cuts at the first "-C": for "A-15-C1", InStr gives 5 and Mid(…, 1, 4) keeps
                ' "A-15".
                If InStr(Cabecera.Rows(0)("NumeroDeDocumentoOrigen"), "-C") > 0 Then
                    tmpNumP = Mid(Cabecera.Rows(0)("NumeroDeDocumentoOrigen"), 1, InStr(Cabecera.Rows(0)("NumeroDeDocumentoOrigen"), "-C") - 1)
                End If

                ' The trimmed code is split by CodigoDeDocumento, and the serie, number and year
                ' passed to it are then used to fetch the header.
                Call DAL.Rutinas.CodigoDeDocumento(tmpNumP, tmpSerieP, tmpNumeroP, tmpAnoP)

                'Si es WEB
                If blnUtilizarWS AndAlso dttTienda.Rows(0)("OnlineEncargos") Then
                    ' The web-service result is copied so that CabeceraPed does not share its
                    ' table with the returned DataSet.
                    CabeceraPed = WS.CargarPedidoCliente(iOfficeClienteID, tmpAnoP, tmpSerieP, tmpNumeroP).Tables(0).Copy
                Else
                    ' Serie is quoted with single quotes doubled, so a serie containing an
                    ' apostrophe still forms a valid literal.
                    CabeceraPed = VGSQL.ExecuteSQL2DT("SELECT * FROM PedidosClientes WHERE Año=" & tmpAnoP & " AND Serie='" & Replace(tmpSerieP, "'", "''") & "' AND Numero=" & tmpNumeroP, False, True)
                End If
            Else
                Dim tmpNumP As String = Cabecera.Rows(0)("NumeroDeDocumentoOrigen")
                If InStr(Cabecera.Rows(0)("NumeroDeDocumentoOrigen"), "-C") > 0 Then
                    tmpNumP = Mid(Cabecera.Rows(0)("NumeroDeDocumentoOrigen"), 1, InStr(Cabecera.Rows(0)("NumeroDeDocumentoOrigen"), "-C") - 1)
                End If

                ' Reloads the order for the current Mesa and returns False, so the caller does not
                ' go on with a save that used the discarded screen state.
                CargaPedidoCliente(tmpNumP, Cabecera.Rows(0)("Mesa"))
                Return False
            End If
        End If

        ' An order whose Situacion is "F" or whose Estado is "C" can no longer be saved; both
        ' checks test for DBNull first so that a null column does not fail the comparison.
        If (CabeceraPed.Rows(0)("Situacion") IsNot DBNull.Value AndAlso CabeceraPed.Rows(0)("Situacion") = "F") OrElse (CabeceraPed.Rows(0)("Estado") IsNot DBNull.Value AndAlso CabeceraPed.Rows(0)("Estado") = "C") Then
            DevExpress.XtraEditors.XtraMessageBox.Show(Me, "Encargo finalizado desde otra caja, ya no se encuentra disponible.", CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Empties the current sale, because its lines belong to an order that is no longer
            ' available.
            Aplicacion.Venta.Vacia()

            ' Resets the customer display only when a visor configuration row exists and is marked
            ' Activo.
            If (CynoRex.TPV.Net.Parametros.VisorCliente.Configuracion.dttVisor IsNot Nothing AndAlso _
            CynoRex.TPV.Net.Parametros.VisorCliente.Configuracion.dttVisor.Rows.Count > 0) AndAlso CynoRex.TPV.Net.Parametros.VisorCliente.Configuracion.dttVisor.Rows(0)("Activo") Then
                ' TipoPuerto "O" drives the display through the OPOS device; any error from it is
                ' swallowed so that a display fault cannot block the reset.
                If CynoRex.TPV.Net.Parametros.VisorCliente.Configuracion.dttVisor.Rows(0)("TipoPuerto").ToUpper = "O" Then
                    Try
                        DispositivosOPOS.Visor.ClearText()
                        DispositivosOPOS.Visor.DisplayText(CadenaTraducida("Visor", "msg_NuevaVenta", False))
                    Catch
                    End Try
                Else
                    MensajeVisorCliente("I")
                End If
                ' Clears the stored inactive-visor text after the display has been reset.
                sVisorInactivo = ""
            End If

            ' Keyboard mode only: if focus sits on the grid's insertion row, the pending edit is
            ' cancelled and focus is moved off and back so that no half-typed line is committed;
            ' errors here are ignored.
            If CynoRex.TPV.Net.Parametros.General.Configuracion.blnPantallaTactil = False Then
                Try
                    If EsLineaInsercion(GridView.FocusedRowHandle) Then
                        GridView.CloseEditor()
                        GridView.CancelUpdateCurrentRow()
                        GridView.MovePrev()
                        GridView.MoveLast()
                        GridView.MoveNext()
                    End If
                Catch ex As Exception

                End Try

            End If

            ' Rebinds the grid to the emptied sale lines and focuses the first row.
            Grid.DataSource = Venta.Lineas
            GridView.FocusedRowHandle = 0

            ' Runs the same hidden new-sale action the form uses elsewhere, leaving the till ready
            ' for a fresh sale.
            ProcesaAccion("OcultoNuevaVenta", Me)

            ' Returns True (bRes has not changed), so the caller does not treat this exit as an
            ' error.
            Return bRes

        End If

        'Borrando previamente las entradadas en almacen
        sSQL = ""

        ' Everything from here on is inside one Try; the first failing statement jumps to the
        ' Catch, and any work already sent to the database or web service stays in place.
        Try

            'Delete  Detalles
            If blnUtilizarWS AndAlso dttTienda.Rows(0)("OnlineEncargos") Then
                ' dttLeerPed is a fresh copy of the order header from the web service; its
                ' Situacion decides every reserve-stock movement and every CantidadReservada value
                ' below, and its row is later filled with totals and sent back.
                dttLeerPed = WS.CargarPedidoCliente(iOfficeClienteID, CabeceraPed.Rows(0)("Año"), CabeceraPed.Rows(0)("Serie"), CabeceraPed.Rows(0)("Numero")).Tables(0).Copy
                ' bCobrarEncargoTotalmente is not declared in this method, so it is class state
                ' that outlives the call; it is reset to True on each save and cleared only when
                ' the user accepts a partial collection.
                bCobrarEncargoTotalmente = True
                bBorrarPed = False

                ' Counts this order's lines marked EstadoLin 'D'; these are the lines the
                ' full-save path deletes.
                sSQL = "SELECT Count(*) as Total FROM DetallePedidosCliente WHERE Año={0} AND Serie='{1}' AND Numero={2} AND EstadoLin='{3}'"
                sSQL = String.Format(sSQL, CabeceraPed.Rows(0)("Año"), Replace(CabeceraPed.Rows(0)("Serie").ToString, "'", "''"), CabeceraPed.Rows(0)("Numero"), "D")
                arrLin = WS.ObtenerValor(iOfficeClienteID, sSQL)


                ' Sums the pending quantity of all lines whose EstadoLin is null or not 'F'; the
                ' CASE turns an empty sum into 0 so that ObtenerValor never returns null.
                sSQL = "SELECT CASE WHEN SUM(CantidadPteServir) IS NULL THEN 0 ELSE SUM(CantidadPteServir) END AS CantidadPte FROM DetallePedidosCliente WHERE Año={0} AND Serie='{1}' AND Numero={2} AND (EstadoLin IS NULL OR EstadoLin<>'{3}')"
                sSQL = String.Format(sSQL, CabeceraPed.Rows(0)("Año"), Replace(CabeceraPed.Rows(0)("Serie").ToString, "'", "''"), CabeceraPed.Rows(0)("Numero"), "F")

                dblPteDevolver = WS.ObtenerValor(iOfficeClienteID, sSQL)

                ' DataTable.Compute yields DBNull when the sale has no rows or every
                ' CantidadFacturada is null; the condition below checks for that before comparing.
                Dim objSumaCantidadFacturada As Object = Venta.Lineas.Compute("SUM(CantidadFacturada)", "")
                ' A partial collection is possible when 'D' lines exist or the order still has
                ' more pending than the screen bills. For example, 5 units pending against 3 on
                ' screen means 5 > 3, so the user is asked.
                If arrLin > 0 OrElse (objSumaCantidadFacturada IsNot DBNull.Value AndAlso dblPteDevolver > objSumaCantidadFacturada) Then
                    If bCobrandoEncargo = True Then
                        ' No leaves both flags as they are, so the code goes on to delete the 'D'
                        ' lines and save in full; Cancel returns False before anything has been
                        ' written.
                        Select Case DevExpress.XtraEditors.XtraMessageBox.Show(Me, CadenaTraducida(Me.Name, "msg_CobroParcialEncargo", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                            Case Windows.Forms.DialogResult.No
                            Case Windows.Forms.DialogResult.Cancel
                                Return False
                            Case Windows.Forms.DialogResult.Yes
                                ' Yes keeps the 'D' lines, marks the collection as partial and
                                ' records an audit entry tagged " / SP"; the header update further
                                ' down is then skipped through the GoTo.
                                bBorrarPed = True
                                bCobrarEncargoTotalmente = False
                                DAL.Rutinas.GrabarAuditoria(CadenaTraducidaT("Generico", "Encargo", False).ToUpper, CadenaTraducidaT("Generico", "Numero", False) & " / SP", CabeceraPed.Rows(0)("Serie") & "-" & CabeceraPed.Rows(0)("Numero") & "/" & CabeceraPed.Rows(0)("Año"), "M")
                        End Select
                    End If

                    ' Reached on a full save and also when neither a 'D' line nor a shortfall was
                    ' found; in the latter case the delete finds nothing and only the renumbering
                    ' has an effect.
                    If bBorrarPed = False Then
                        'ACTUALIZAMOS STOCK EN RESERVA
                        If Not dttLeerPed Is Nothing AndAlso dttLeerPed.Rows.Count > 0 AndAlso dttLeerPed.Rows(0)("Situacion") IsNot DBNull.Value AndAlso dttLeerPed.Rows(0)("Situacion") = "RE" AndAlso CynoRex.TPV.Net.Parametros.General.Configuracion.blnActualizarStockEnReserva = True Then
                            'Lo recargamos con las modificaciones que lleva.
                            sSQL = "SELECT * FROM DetallePedidosCliente WHERE Año={0} AND Serie='{1}' AND Numero={2} AND EstadoLin='{3}' ORDER BY NumLinea"
                            ' Reads the 'D' lines before deleting them, because their quantities
                            ' are needed to give back the reserve stock they were holding.
                            sSQL = String.Format(sSQL, CabeceraPed.Rows(0)("Año"), Replace(CabeceraPed.Rows(0)("Serie").ToString, "'", "''"), CabeceraPed.Rows(0)("Numero"), "D")
                            dttLeerPedAct = WS.Obtener(iOfficeClienteID, sSQL).Tables(0).Copy
                            DAL.Rutinas.AdjustDSTimeZone(dttLeerPedAct)
                            For Each dtrLeerPed In dttLeerPedAct.Rows
                                'Reponemos el stock que le estaban descontando al artículo.
                                DAL.Rutinas.GenerarMovimientoAlmacenReserva(dttLeerPed, dtrLeerPed, True)
                            Next
                        End If

                        ' Removes every 'D' line of the order in a single statement on the web
                        ' service.
                        sSQL = "DELETE FROM DetallePedidosCliente WHERE Año={0} AND Serie='{1}' AND Numero={2} AND EstadoLin='{3}'"
                        sSQL = String.Format(sSQL, CabeceraPed.Rows(0)("Año"), Replace(CabeceraPed.Rows(0)("Serie").ToString, "'", "''"), CabeceraPed.Rows(0)("Numero"), "D")
                        WS.EjecutarQuery(iOfficeClienteID, sSQL)
                        ' Writes the deleted count and the statement to the control log, prefixed
                        ' with the current time.
                        CintaDeControl.EscribeAFichero(strDirectorioLog, Now & "Borrando " & arrLin.ToString & " lineas de encargos   " & sSQL)

                        ' Re-reads the lines that remain, ordered by NumLinea, so that the
                        ' renumbering keeps their relative order.
                        sSQL = "SELECT * FROM DetallePedidosCliente WHERE Año={0} AND Serie='{1}' AND Numero={2} ORDER BY NumLinea"
                        sSQL = String.Format(sSQL, CabeceraPed.Rows(0)("Año"), Replace(CabeceraPed.Rows(0)("Serie").ToString, "'", "''"), CabeceraPed.Rows(0)("Numero"))
                        dttLeerPedAct = WS.Obtener(iOfficeClienteID, sSQL).Tables(0).Copy
                        DAL.Rutinas.AdjustDSTimeZone(dttLeerPedAct)

                        'Actualizamos los números de línea.
                        x = 1
                        ' Closes the gaps left by the deleted lines: lines numbered 1, 3 and 4
                        ' after deleting 2 become 1, 2 and 3, each written by Contador.
                        For Each dtrLeerPed In dttLeerPedAct.Rows
                            sSQL = "UPDATE DetallePedidosCliente SET NumLinea=" & x & " WHERE Contador=" & dtrLeerPed("Contador")
                            WS.EjecutarQuery(iOfficeClienteID, sSQL)
                            x += 1
                        Next

                    End If

                End If

                ' First pass: screen lines whose LineaDeDocumentoOrigen is non-zero hold the
                ' Contador of an existing order line and are updated in place.
                For y = 0 To Venta.Lineas.Rows.Count - 1
                    If Venta.Lineas.Rows(y)("LineaDeDocumentoOrigen") <> 0 Then
                        'SABER SI YA LE ESTA SUMANDO STOCK AL ARTICULO 
                        dttPed = WS.Obtener(iOfficeClienteID, "SELECT * FROM DetallePedidosCliente WHERE Contador=" & Venta.Lineas.Rows(y)("LineaDeDocumentoOrigen")).Tables(0).Copy
                        DAL.Rutinas.AdjustDSTimeZone(dttPed)

                        ' A Contador that no longer exists on the server is skipped, leaving that
                        ' screen line unsaved.
                        If Not dttPed Is Nothing AndAlso dttPed.Rows.Count > 0 Then

                            ' Null quantities are forced to 0 so that the comparisons and
                            ' subtractions below never meet DBNull.
                            If dttPed.Rows(0)("Cantidad") Is DBNull.Value OrElse dttPed.Rows(0)("Cantidad") Is Nothing Then dttPed.Rows(0)("Cantidad") = 0
                            If dttPed.Rows(0)("CantidadServida") Is DBNull.Value OrElse dttPed.Rows(0)("CantidadServida") Is Nothing Then dttPed.Rows(0)("CantidadServida") = 0
                            If dttPed.Rows(0)("CantidadPteServir") Is DBNull.Value OrElse dttPed.Rows(0)("CantidadPteServir") Is Nothing Then dttPed.Rows(0)("CantidadPteServir") = 0

                            ' Defaults for when the screen quantity does not change the stored
                            ' line: the stored Cantidad and pending quantity are written back as
                            ' they are.
                            dblCant = dttPed.Rows(0)("Cantidad")
                            dblPteDevolver = dttPed.Rows(0)("CantidadPteServir")

                            ' Billing more than was ever ordered replaces the ordered quantity.
                            ' For example, Cantidad 4 with CantidadServida 1 and 6 billed gives
                            ' Cantidad 6 and CantidadPteServir 5.
                            If dttPed.Rows(0)("Cantidad") < Venta.Lineas.Rows(y)("CantidadFacturada") Then
                                'ACTUALIZAMOS STOCK EN RESERVA
                                If Not dttLeerPed Is Nothing AndAlso dttLeerPed.Rows.Count > 0 AndAlso dttLeerPed.Rows(0)("Situacion") IsNot DBNull.Value AndAlso dttLeerPed.Rows(0)("Situacion") = "RE" AndAlso CynoRex.TPV.Net.Parametros.General.Configuracion.blnActualizarStockEnReserva = True Then
                                    'Reponemos el stock que le estaban descontando al artículo.
                                    DAL.Rutinas.GenerarMovimientoAlmacenReserva(dttLeerPed, dttPed.Rows(0), True)
                                End If

                                ' Pending is the new total minus what has already been served, so
                                ' served units are not counted again.
                                dblCant = Venta.Lineas.Rows(y)("CantidadFacturada")
                                dblPteDevolver = dblCant - dttPed.Rows(0)("CantidadServida")
                                dttPed.Rows(0)("Cantidad") = dblCant
                                dttPed.Rows(0)("CantidadPteServir") = dblPteDevolver

                                'ACTUALIZAMOS STOCK EN RESERVA
                                If Not dttLeerPed Is Nothing AndAlso dttLeerPed.Rows.Count > 0 AndAlso dttLeerPed.Rows(0)("Situacion") IsNot DBNull.Value AndAlso dttLeerPed.Rows(0)("Situacion") = "RE" AndAlso CynoRex.TPV.Net.Parametros.General.Configuracion.blnActualizarStockEnReserva = True Then
                                    'Le quitamos el stock que le estamos sumando al artículo (La CantidadFacturada).
                                    DAL.Rutinas.GenerarMovimientoAlmacenReserva(dttLeerPed, dttPed.Rows(0), False)
                                End If
                            Else
                                ' During a partial collection the stored quantities are left alone
                                ' here; this branch applies only to plain saves or to full
                                ' collections.
                                If bCobrandoEncargo = False OrElse bCobrarEncargoTotalmente Then 'PARA LOS PARCIALES SE HARÁ AL FINAL
                                    'Si ha cambiado la cantidad en pantalla
                                    If Venta.Lineas.Rows(y)("CantidadFacturada") <> dttPed.Rows(0)("CantidadPteServir") Then

                                        'ACTUALIZAMOS STOCK EN RESERVA
                                        If Not dttLeerPed Is Nothing AndAlso dttLeerPed.Rows.Count > 0 AndAlso dttLeerPed.Rows(0)("Situacion") IsNot DBNull.Value AndAlso dttLeerPed.Rows(0)("Situacion") = "RE" AndAlso CynoRex.TPV.Net.Parametros.General.Configuracion.blnActualizarStockEnReserva = True Then
                                            'Reponemos el stock que le estaban descontando al artículo.
                                            DAL.Rutinas.GenerarMovimientoAlmacenReserva(dttLeerPed, dttPed.Rows(0), True)
                                        End If

                                        'Si ha aumentado la cantidad
                                        If Venta.Lineas.Rows(y)("CantidadFacturada") > dttPed.Rows(0)("CantidadPteServir") Then
                                            ' Cantidad moves by the same amount as the pending
                                            ' quantity. For example, Cantidad 10 with 6 pending
                                            ' and 8 billed becomes 12, while 4 billed gives 10 − 2
                                            ' = 8.
                                            dblCant += (Venta.Lineas.Rows(y)("CantidadFacturada") - dttPed.Rows(0)("CantidadPteServir"))
                                        Else
                                            dblCant -= (dttPed.Rows(0)("CantidadPteServir") - Venta.Lineas.Rows(y)("CantidadFacturada"))
                                        End If

                                        ' The billed quantity becomes the new pending quantity.
                                        dblPteDevolver = Venta.Lineas.Rows(y)("CantidadFacturada")
                                        dttPed.Rows(0)("Cantidad") = dblCant
                                        dttPed.Rows(0)("CantidadPteServir") = dblPteDevolver

                                        'ACTUALIZAMOS STOCK EN RESERVA
                                        If Not dttLeerPed Is Nothing AndAlso dttLeerPed.Rows.Count > 0 AndAlso dttLeerPed.Rows(0)("Situacion") IsNot DBNull.Value AndAlso dttLeerPed.Rows(0)("Situacion") = "RE" AndAlso CynoRex.TPV.Net.Parametros.General.Configuracion.blnActualizarStockEnReserva = True Then
                                            'Le quitamos el stock que le estamos sumando al artículo (La CantidadFacturada).
                                            DAL.Rutinas.GenerarMovimientoAlmacenReserva(dttLeerPed, dttPed.Rows(0), False)
                                        End If
                                    End If
                                End If

                            End If

                            ' Line amount = Cantidad × (100 − PorDescuento)/100 × PrecioVenta,
                            ' rounded to the company's amount decimals. For example, 8 × 0.90 ×
                            ' 2.50 = 18.00.
                            dblImporteLinea = dblCant

                            dblImporteLinea = dblImporteLinea * ((100 - Venta.Lineas.Rows(y)("PorDescuento")) / 100)
                            dblImporteLinea = dblImporteLinea * Venta.Lineas.Rows(y)("PrecioVenta")

                            dblImporteLinea = RedondearDecimalesImporte(dblImporteLinea, CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)

                            ' A null PrecioVenta is stored as a price of 0.
                            If Venta.Lineas.Rows(y)("PrecioVenta") Is DBNull.Value Then
                                dblPrecio = 0
                            Else
                                dblPrecio = Venta.Lineas.Rows(y)("PrecioVenta")
                            End If

                            ' When the customer is VAT-exempt or does not buy with VAT included,
                            ' and the sale uses a tax-inclusive tariff, tax is stripped from the
                            ' price and the amount. For example, 12.10 at 21% gives 12.10 × 100 /
                            ' 121 = 10.00.
                            If (Cliente.Rows(0)("ExentoDeIva") OrElse Not Cliente.Rows(0)("VentasConIvaIncluido")) AndAlso (Not Cabecera Is Nothing AndAlso Cabecera.Rows(0)("TarifaImpuestosIncluidos")) Then
                                dblPrecio = RedondearDecimalesImporte(((dblPrecio * 100) / (100 + Venta.Lineas.Rows(y)("PorImpuestos"))), CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesPrecio)
                                dblImporteLinea = RedondearDecimalesImporte(((dblImporteLinea * 100) / (100 + Venta.Lineas.Rows(y)("PorImpuestos"))), CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)
                            End If

                            ' Pending amount = pending quantity × discount factor × price. Unlike
                            ' the price and amount above, tax is stripped from it only for
                            ' ExentoDeIva customers, regardless of the tariff flag.
                            dblImporteLineaPte = dblPteDevolver

                            dblImporteLineaPte = dblImporteLineaPte * ((100 - Venta.Lineas.Rows(y)("PorDescuento")) / 100)
                            dblImporteLineaPte = dblImporteLineaPte * Venta.Lineas.Rows(y)("PrecioVenta")

                            If Cliente.Rows(0)("ExentoDeIva") Then
                                dblImporteLineaPte = ((dblImporteLineaPte * 100) / (100 + Venta.Lineas.Rows(y)("PorImpuestos")))
                            Else
                                dblImporteLineaPte = dblImporteLineaPte
                            End If

                            dblImporteLineaPte = RedondearDecimalesImporte(dblImporteLineaPte, CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)

                            ' Numbers are turned into text with the local decimal separator, then
                            ' Replace swaps that separator for a dot so SQL reads them. For
                            ' example, "12,5" becomes "12.5" when the separator is a comma.
                            sSQL = "UPDATE DetallePedidosCliente SET Descripcion='{0}',Cantidad={1},CantidadPteServir={2},CantidadReservada={3},"
                            sSQL += " PorDescuento={4},PrecioVenta={5},Comentario={6},Importe={7},Precio1={8},Importe1={9},ImportePte={10}, ImportePte1={11}"
                            sSQL += " WHERE Contador={12}"
                            ' CantidadReservada mirrors the pending quantity only for orders in
                            ' Situacion "RE" and is 0 otherwise. Precio1, Importe1 and ImportePte1
                            ' are the same figures scaled by dblFactorCambioDeDivisaADivisa1.
                            sSQL = String.Format(sSQL,
                                                 Replace(Venta.Lineas.Rows(y)("Descripcion"), "'", "''"),
                                                 Replace(dblCant, sSeparadorDecimales, "."),
                                                 Replace(dblPteDevolver, sSeparadorDecimales, "."),
                                                 IIf(dttLeerPed.Rows(0)("Situacion") IsNot DBNull.Value AndAlso dttLeerPed.Rows(0)("Situacion") = "RE", Replace(dblPteDevolver, sSeparadorDecimales, "."), 0),
                                                 Replace(Venta.Lineas.Rows(y)("PorDescuento"), sSeparadorDecimales, "."),
                                                 Replace(dblPrecio, sSeparadorDecimales, "."),
                                                 If(Venta.Lineas.Rows(y)("Observaciones") Is DBNull.Value, "null", "'" & Replace(Venta.Lineas.Rows(y)("Observaciones"), "'", "''") & "'"),
                                                 Replace(dblImporteLinea, sSeparadorDecimales, "."),
                                                 Replace(dblPrecio * dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, "."),
                                                 Replace(dblImporteLinea * dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, "."),
                                                 Replace(dblImporteLineaPte, sSeparadorDecimales, "."),
                                                 Replace(dblImporteLineaPte * dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, "."),
                                                 Venta.Lineas.Rows(y)("LineaDeDocumentoOrigen"))
                            ' Updates a single order line, addressed by the Contador stored in
                            ' LineaDeDocumentoOrigen.
                            WS.EjecutarQuery(iOfficeClienteID, sSQL)

                        End If
                    End If
                Next

                'INSERTAR LAS NUEVAS LINEAS
                For y = 0 To Venta.Lineas.Rows.Count - 1
                    ' Second pass: a LineaDeDocumentoOrigen of 0 marks a screen line that has no
                    ' order line yet, so it is inserted.
                    If Venta.Lineas.Rows(y)("LineaDeDocumentoOrigen") = 0 Then

                        dblImporteLinea = Venta.Lineas.Rows(y)("CantidadFacturada")
                        dblImporteLinea = dblImporteLinea * ((100 - Venta.Lineas.Rows(y)("PorDescuento")) / 100)
                        dblImporteLinea = dblImporteLinea * Venta.Lineas.Rows(y)("PrecioVenta")
                        dblImporteLinea = RedondearDecimalesImporte(dblImporteLinea, CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)


                        ' Finds the company tax row whose Tipo matches the article's tax type. If
                        ' none matches, x ends at Rows.Count, and reading Rows(x) below throws
                        ' into the Catch.
                        For x = 0 To dttIVAEmpresa.Rows.Count - 1
                            If dttIVAEmpresa.Rows(x)("Tipo") = Venta.Lineas.Rows(y)("ArticulosTipoImpuesto") Then Exit For
                        Next

                        If Venta.Lineas.Rows(y)("PrecioVenta") Is DBNull.Value Then
                            dblPrecioSinIva = 0
                        Else
                            dblPrecioSinIva = Venta.Lineas.Rows(y)("PrecioVenta")
                        End If

                        ' Uses the same tax-stripping rule as the update pass, applied to the
                        ' price stored as PrecioVenta and to the line amount.
                        If (Cliente.Rows(0)("ExentoDeIva") OrElse Not Cliente.Rows(0)("VentasConIvaIncluido")) AndAlso (Not Cabecera Is Nothing AndAlso Cabecera.Rows(0)("TarifaImpuestosIncluidos")) Then
                            dblPrecioSinIva = RedondearDecimalesImporte(((dblPrecioSinIva * 100) / (100 + Venta.Lineas.Rows(y)("PorImpuestos"))), CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesPrecio)
                            dblImporteLinea = RedondearDecimalesImporte(((dblImporteLinea * 100) / (100 + Venta.Lineas.Rows(y)("PorImpuestos"))), CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)
                        End If

                        dblImporteLineaPte = Venta.Lineas.Rows(y)("CantidadFacturada")
                        dblImporteLineaPte = dblImporteLineaPte * ((100 - Venta.Lineas.Rows(y)("PorDescuento")) / 100)
                        dblImporteLineaPte = dblImporteLineaPte * Venta.Lineas.Rows(y)("PrecioVenta")
                        If Cliente.Rows(0)("ExentoDeIva") Then
                            dblImporteLineaPte = ((dblImporteLineaPte * 100) / (100 + Venta.Lineas.Rows(y)("PorImpuestos")))
                        Else
                            dblImporteLineaPte = dblImporteLineaPte
                        End If
                        dblImporteLineaPte = RedondearDecimalesImporte(dblImporteLineaPte, CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)

                        ' Modelo is read from the local Articulos table even in the web-service
                        ' branch; an empty result is stored as null.
                        strModelo = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Modelo IS NULL THEN '' ELSE Modelo END FROM Articulos WHERE CodigoDeArticulo='" & Replace(Venta.Lineas.Rows(y)("CodigoDeArticulo").ToString, "'", "''") & "'", True)

                        sSQL = "INSERT INTO DetallePedidosCliente (Año,Serie,Numero,Almacen,NumLinea,CodigoDeArticulo,"
                        sSQL += " Modelo,Comentario,Descripcion,Cantidad,"
                        sSQL += " CantidadPteServir,CantidadReservada, PorDescuento,"
                        sSQL += " PrecioVenta,TipoDeIva,PorIva,"
                        sSQL += " PorRecargoDeEquivalencia, Precio1,"
                        sSQL += " Importe,Importe1,ImportePte,ImportePte1,ComentarioImpreso)"
                        sSQL += " VALUES( " & CabeceraPed.Rows(0)("Año") & ",'" & Replace(CabeceraPed.Rows(0)("Serie").ToString, "'", "''") & "'," & CabeceraPed.Rows(0)("Numero") & ","
                        ' NuevoNumeroDetallePedidoCliente supplies NumLinea for the new line from
                        ' the order header.
                        sSQL += CabeceraPed.Rows(0)("CodigoDeAlmacen") & "," & DAL.Rutinas.NuevoNumeroDetallePedidoCliente(CabeceraPed) & ",'"
                        sSQL += Replace(Venta.Lineas.Rows(y)("CodigoDeArticulo"), "'", "''") & "',"
                        If strModelo = "" Then
                            sSQL += "null,"
                        Else
                            sSQL += "'" & Replace(strModelo, "'", "''") & "',"
                        End If
                        If Venta.Lineas.Rows(y)("Observaciones") Is DBNull.Value Then
                            sSQL += "null,"
                        Else
                            sSQL += "N'" & Replace(Venta.Lineas.Rows(y)("Observaciones"), "'", "''") & "',"
                        End If
                        If Venta.Lineas.Rows(y)("Descripcion") Is DBNull.Value Then
                            sSQL += "null,"
                        Else
                            sSQL += "N'" & Replace(Venta.Lineas.Rows(y)("Descripcion"), "'", "''") & "',"
                        End If
                        ' A new line starts with nothing served, so Cantidad and CantidadPteServir
                        ' are both the billed quantity.
                        sSQL += Replace(Venta.Lineas.Rows(y)("CantidadFacturada"), sSeparadorDecimales, ".") & ","
                        sSQL += Replace(Venta.Lineas.Rows(y)("CantidadFacturada"), sSeparadorDecimales, ".") & ","
                        ' Only orders in Situacion "RE" reserve the billed quantity; other orders
                        ' store 0.
                        If dttLeerPed.Rows(0)("Situacion") IsNot DBNull.Value AndAlso dttLeerPed.Rows(0)("Situacion") = "RE" Then
                            sSQL += Replace(Venta.Lineas.Rows(y)("CantidadFacturada"), sSeparadorDecimales, ".") & ","
                        Else
                            sSQL += "0,"
                        End If
                        If Venta.Lineas.Rows(y)("PorDescuento") Is DBNull.Value Then
                            sSQL += "null,"
                        Else
                            sSQL += Replace(Venta.Lineas.Rows(y)("PorDescuento"), sSeparadorDecimales, ".") & ","
                        End If
                        sSQL += Replace(dblPrecioSinIva, sSeparadorDecimales, ".") & ","
                        sSQL += "'" & Replace(Venta.Lineas.Rows(y)("ArticulosTipoImpuesto").ToString, "'", "''") & "',"
                        sSQL += Replace(dttIVAEmpresa.Rows(x)("Valor"), sSeparadorDecimales, ".") & ","
                        ' The equivalence surcharge rate from the tax row is stored only for
                        ' customers with RecargoEnElIva; other customers get 0.
                        If Cliente.Rows(0)("RecargoEnElIva") Then
                            sSQL += Replace(dttIVAEmpresa.Rows(x)("RecargoEquivalencia"), sSeparadorDecimales, ".") & ","
                        Else
                            sSQL += "0,"
                        End If

                        sSQL += Replace(dblPrecioSinIva * dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, ".") & ","
                        sSQL += Replace(dblImporteLinea, sSeparadorDecimales, ".") & ","
                        sSQL += Replace(dblImporteLinea * dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, ".") & ","
                        sSQL += Replace(dblImporteLineaPte, sSeparadorDecimales, ".") & ","
                        sSQL += Replace(dblImporteLineaPte * dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, ".") & ","
                        ' ComentarioImpreso is 1 exactly when the line has Observaciones, which
                        ' are stored as its Comentario.
                        If Venta.Lineas.Rows(y)("Observaciones") Is DBNull.Value Then
                            sSQL += "0)"
                        Else
                            sSQL += "1)"
                        End If
                        ' Appending scope_identity makes the same call return the Contador of the
                        ' row just inserted.
                        sSQL += " ;SELECT scope_identity();"
                        lngId = WS.ObtenerValor(iOfficeClienteID, sSQL)

                        ' Writing the new Contador back marks the line as existing, so a later
                        ' save of the same sale updates this row instead of inserting it again.
                        Venta.Lineas.Rows(y)("LineaDeDocumentoOrigen") = lngId

                        ' For "RE" orders, takes the billed quantity of the new line out of stock
                        ' through a reserve movement, passing the screen row itself.
                        If Not dttLeerPed Is Nothing AndAlso dttLeerPed.Rows.Count > 0 AndAlso dttLeerPed.Rows(0)("Situacion") IsNot DBNull.Value AndAlso dttLeerPed.Rows(0)("Situacion") = "RE" AndAlso CynoRex.TPV.Net.Parametros.General.Configuracion.blnActualizarStockEnReserva = True Then
                            'Le quitamos el stock que le estamos sumando al artículo (La CantidadFacturada).
                            DAL.Rutinas.GenerarMovimientoAlmacenReserva(dttLeerPed, Venta.Lineas.Rows(y), False)
                        End If

                    End If
                Next
                ' On a partial collection, the header totals, the audit entry and printing are all
                ' skipped; control jumps to just before the Catch.
                If bBorrarPed Then GoTo FinBorrado

                'UPDATE Pedidos Cliente
                If Not dttLeerPed Is Nothing AndAlso dttLeerPed.Rows.Count > 0 Then
                    ' Copies the sale total and the first three rows of Venta.Impuestos into the
                    ' header's three tax brackets, so Venta.Impuestos must have at least three
                    ' rows.
                    With dttLeerPed
                        .Rows(0)("Total") = Venta.ImporteTotalVenta
                        .Rows(0)("BaseImponible1") = Venta.Impuestos.Rows(0)("ImporteBase")
                        .Rows(0)("PorIva1") = Venta.Impuestos.Rows(0)("Valor")
                        .Rows(0)("CuotaIva1") = Venta.Impuestos.Rows(0)("ImporteImpuestos")
                        .Rows(0)("PorRecargo1") = Venta.Impuestos.Rows(0)("RecargoEquivalencia")
                        .Rows(0)("CuotaRecargo1") = Venta.Impuestos.Rows(0)("ImporteRecargoImpuestos")
                        .Rows(0)("BaseImponible2") = Venta.Impuestos.Rows(1)("ImporteBase")
                        .Rows(0)("PorIva2") = Venta.Impuestos.Rows(1)("Valor")
                        .Rows(0)("CuotaIva2") = Venta.Impuestos.Rows(1)("ImporteImpuestos")
                        .Rows(0)("PorRecargo2") = Venta.Impuestos.Rows(1)("RecargoEquivalencia")
                        .Rows(0)("CuotaRecargo2") = Venta.Impuestos.Rows(1)("ImporteRecargoImpuestos")
                        .Rows(0)("BaseImponible3") = Venta.Impuestos.Rows(2)("ImporteBase")
                        .Rows(0)("PorIva3") = Venta.Impuestos.Rows(2)("Valor")
                        .Rows(0)("CuotaIva3") = Venta.Impuestos.Rows(2)("ImporteImpuestos")
                        .Rows(0)("PorRecargo3") = Venta.Impuestos.Rows(2)("RecargoEquivalencia")
                        .Rows(0)("CuotaRecargo3") = Venta.Impuestos.Rows(2)("ImporteRecargoImpuestos")
                        ' The fields with an "a" suffix hold the same bases, quotas and total
                        ' converted with dblFactorCambioDeDivisaADivisa1.
                        .Rows(0)("BaseImponible1a") = Venta.Impuestos.Rows(0)("ImporteBase") * dblFactorCambioDeDivisaADivisa1
                        .Rows(0)("CuotaIva1a") = Venta.Impuestos.Rows(0)("ImporteImpuestos") * dblFactorCambioDeDivisaADivisa1
                        .Rows(0)("CuotaRecargo1a") = Venta.Impuestos.Rows(0)("ImporteRecargoImpuestos") * dblFactorCambioDeDivisaADivisa1
                        .Rows(0)("BaseImponible2a") = Venta.Impuestos.Rows(1)("ImporteBase") * dblFactorCambioDeDivisaADivisa1
                        .Rows(0)("CuotaIva2a") = Venta.Impuestos.Rows(1)("ImporteImpuestos") * dblFactorCambioDeDivisaADivisa1
                        .Rows(0)("CuotaRecargo2a") = Venta.Impuestos.Rows(1)("ImporteRecargoImpuestos") * dblFactorCambioDeDivisaADivisa1
                        .Rows(0)("BaseImponible3a") = Venta.Impuestos.Rows(2)("ImporteBase") * dblFactorCambioDeDivisaADivisa1
                        .Rows(0)("CuotaIva3a") = Venta.Impuestos.Rows(2)("ImporteImpuestos") * dblFactorCambioDeDivisaADivisa1
                        .Rows(0)("CuotaRecargo3a") = Venta.Impuestos.Rows(2)("ImporteRecargoImpuestos") * dblFactorCambioDeDivisaADivisa1
                        .Rows(0)("TotalA") = Venta.ImporteTotalVenta * dblFactorCambioDeDivisaADivisa1
                    End With

                    ' Sends the updated header row back through the web-service routine.
                    DAL.Rutinas.ActualizarEncargosWS(dttLeerPed, Nothing)
                End If
                'Auditar sobreescribir pedido cliente online
                DAL.Rutinas.GrabarAuditoria(CadenaTraducidaT("Generico", "Encargo", False).ToUpper, CadenaTraducidaT("Generico", "Numero", False), dttLeerPed.Rows(0)("Serie") & "-" & dttLeerPed.Rows(0)("Numero") & "/" & dttLeerPed.Rows(0)("Año"), "M")


                ' Printing is offered only on a plain save, never while collecting; the detailed
                ' order print follows the PedidoClienteDetalle setting without asking.
                If bCobrandoEncargo = False AndAlso DevExpress.XtraEditors.XtraMessageBox.Show(Me, CadenaTraducida("Generico", "msg_ImprimirEncargo", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    DAL.Rutinas.ImprimirPedido(dttLeerPed.Rows(0)("Año"), dttLeerPed.Rows(0)("Serie"), dttLeerPed.Rows(0)("Numero"), 0, 0)
                End If

                If bCobrandoEncargo = False AndAlso CynoRex.TPV.Net.Parametros.Impresion.PedidoClienteDetalle.blnImprimir Then
                    DAL.Rutinas.ImprimirPedidoDetalle(dttLeerPed.Rows(0)("Año"), dttLeerPed.Rows(0)("Serie"), dttLeerPed.Rows(0)("Numero"), 0)
                End If
            Else
                'SQLCLIENTE --> Ya hay un medio original para saber si lo que hay actualmente es insertar o actualizar
                'Primero hay que comparar con los que ya hay para ver el stock a descontar y el stock a quitar
                dttLeerPedAct = VGSQL.ExecuteSQL2DT("SELECT * FROM PedidosClientes WHERE Año=" & CabeceraPed.Rows(0)("Año") & " AND Serie='" & Replace(CabeceraPed.Rows(0)("Serie").ToString, "'", "''") & "' AND Numero=" & CabeceraPed.Rows(0)("Numero"), False, True)

                ' The local branch repeats the web logic with direct SQL; dttLeerPedAct, the
                ' header read just above, plays the role of dttLeerPed.
                bCobrarEncargoTotalmente = True
                bBorrarPed = False

                sSQL = "SELECT Count(*) as Total FROM DetallePedidosCliente WHERE Año={0} AND Serie='{1}' AND Numero={2} AND EstadoLin='{3}'"
                sSQL = String.Format(sSQL, CabeceraPed.Rows(0)("Año"), Replace(CabeceraPed.Rows(0)("Serie").ToString, "'", "''"), CabeceraPed.Rows(0)("Numero"), "D")
                ' Here dttPed first holds the one-row count of 'D' lines; it is reused later for
                ' each order line.
                dttPed = VGSQL.ExecuteSQL2DT(sSQL, False, True)
                sSQL = "SELECT SUM(CantidadPteServir) as CantidadPte FROM DetallePedidosCliente WHERE Año={0} AND Serie='{1}' AND Numero={2} AND (EstadoLin IS NULL OR EstadoLin<>'{3}')"
                sSQL = String.Format(sSQL, CabeceraPed.Rows(0)("Año"), Replace(CabeceraPed.Rows(0)("Serie").ToString, "'", "''"), CabeceraPed.Rows(0)("Numero"), "F")
                ' Unlike the web query, this SUM has no CASE, so an order with no matching lines
                ' returns DBNull, which the next step turns into 0.
                dtHelper = VGSQL.ExecuteSQL2DT(sSQL, False, True)

                ' Turns a null pending sum into 0 so that the comparison below always has a number
                ' to work with.
                If Not dtHelper Is Nothing AndAlso dtHelper.Rows.Count > 0 AndAlso dtHelper.Rows(0)("CantidadPte") Is DBNull.Value Then dtHelper.Rows(0)("CantidadPte") = 0

                Dim objSumaCantidadFacturada As Object = Venta.Lineas.Compute("SUM(CantidadFacturada)", "")
                ' Uses the same rule as the web branch: 'D' lines exist, or the order's pending
                ' quantity exceeds what the screen bills.
                If (Not dttPed Is Nothing AndAlso dttPed.Rows.Count > 0 AndAlso (dttPed.Rows(0)("Total") IsNot DBNull.Value AndAlso dttPed.Rows(0)("Total") > 0)) OrElse _
                   (objSumaCantidadFacturada IsNot DBNull.Value AndAlso Not dtHelper Is Nothing AndAlso dtHelper.Rows.Count > 0 AndAlso dtHelper.Rows(0)("CantidadPte") IsNot DBNull.Value AndAlso dtHelper.Rows(0)("CantidadPte") > objSumaCantidadFacturada) Then

                    If bCobrandoEncargo = True Then
                        ' Cancel returns before anything is deleted or written; Yes switches to a
                        ' partial collection and records the " / SP" audit entry.
                        Select Case DevExpress.XtraEditors.XtraMessageBox.Show(Me, CadenaTraducida(Me.Name, "msg_CobroParcialEncargo", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                            Case Windows.Forms.DialogResult.No
                            Case Windows.Forms.DialogResult.Cancel
                                Return False 'Salimos sin borrar, ya que hay lineas agrupadas pte
                            Case Windows.Forms.DialogResult.Yes
                                bBorrarPed = True
                                bCobrarEncargoTotalmente = False
                                DAL.Rutinas.GrabarAuditoria(CadenaTraducidaT("Generico", "Encargo", False).ToUpper, CadenaTraducidaT("Generico", "Numero", False) & " / SP", CabeceraPed.Rows(0)("Serie") & "-" & CabeceraPed.Rows(0)("Numero") & "/" & CabeceraPed.Rows(0)("Año"), "M")
                        End Select
                    End If

                    If bBorrarPed = False Then

                        'Delete  Detalles
                        sSQL = "Año={0} AND Serie='{1}' AND Numero={2} AND EstadoLin='{3}'"
                        ' sSQL holds only a WHERE fragment here, so the same filter selects the
                        ' 'D' lines for the reserve movements and then deletes them.
                        sSQL = String.Format(sSQL, CabeceraPed.Rows(0)("Año"), Replace(CabeceraPed.Rows(0)("Serie").ToString, "'", "''"), CabeceraPed.Rows(0)("Numero"), "D")

                        'ACTUALIZAMOS STOCK EN RESERVA
                        If Not dttLeerPedAct Is Nothing AndAlso dttLeerPedAct.Rows.Count > 0 AndAlso dttLeerPedAct.Rows(0)("Situacion") IsNot DBNull.Value AndAlso dttLeerPedAct.Rows(0)("Situacion") = "RE" AndAlso CynoRex.TPV.Net.Parametros.General.Configuracion.blnActualizarStockEnReserva = True Then
                            ' The 'D' lines are read before the delete so that the stock they were
                            ' reserving can be given back.
                            dtHelper = VGSQL.ExecuteSQL2DT("SELECT * FROM DetallePedidosCliente WHERE " & sSQL & " ORDER BY NumLinea", False, True)
                            For x = 0 To dtHelper.Rows.Count - 1
                                'Reponemos el stock que le estaban descontando al artículo.
                                DAL.Rutinas.GenerarMovimientoAlmacenReserva(dttLeerPedAct, dtHelper.Rows(x), True)
                            Next
                        End If

                        ' Deletes all 'D' lines of the order locally.
                        VGSQL.ExecuteSQL("DELETE FROM DetallePedidosCliente WHERE " & sSQL, False, True)

                        'Decimos en cinta de control
                        CintaDeControl.EscribeAFichero(strDirectorioLog, Now & "Borrando " & dttPed.Rows(0)("Total").ToString & " lineas de encargos   " & sSQL)

                        'LOS CONSULTAMOS ANTES PORQUE EN CAJA, SI SE CAE LA CONEXION SIMULADA EN BD TODO SALTA PERO EN LA REAL NO SALTA NADA
                        'Y EN CAJA AHORA NO SE PUEDEN INSERTAR REGISTROS EN BD PORQUE SALTA EL TABLAS 
                        sSQL = "Año={0} AND Serie='{1}' AND Numero={2}"
                        ' Re-reads the remaining lines in NumLinea order so they can be renumbered
                        ' from 1 without gaps.
                        sSQL = String.Format(sSQL, CabeceraPed.Rows(0)("Año"), Replace(CabeceraPed.Rows(0)("Serie").ToString, "'", "''"), CabeceraPed.Rows(0)("Numero"))
                        dtHelper = VGSQL.ExecuteSQL2DT("SELECT * FROM DetallePedidosCliente WHERE " & sSQL & " ORDER BY NumLinea", False, True)

                        'Actualizamos los números de línea.
                        x = 1
                        ' z walks the rows while x holds the number written, so the numbering
                        ' starts at 1 even though the rows are indexed from 0.
                        For z As Integer = 0 To dtHelper.Rows.Count - 1
                            VGSQL.ExecuteSQL("UPDATE DetallePedidosCliente SET Numlinea=" & x & " WHERE Contador=" & dtHelper.Rows(z)("Contador"), False, True)
                            x += 1
                        Next
                    End If
                End If

                ' Updates existing lines; the quantity rules match the web branch, but here the
                ' values are changed on the fetched dttPed row and then written out from it.
                For y = 0 To Venta.Lineas.Rows.Count - 1
                    If Venta.Lineas.Rows(y)("LineaDeDocumentoOrigen") <> 0 Then
                        'SABER SI YA LE ESTA SUMANDO STOCK AL ARTICULO 
                        dttPed = VGSQL.ExecuteSQL2DT("SELECT * FROM DetallePedidosCliente WHERE Contador=" & Venta.Lineas.Rows(y)("LineaDeDocumentoOrigen"), False, True)
                        If Not dttPed Is Nothing AndAlso dttPed.Rows.Count > 0 Then
                            With dttPed
                                ' Billing more than was ordered resets Cantidad to the billed
                                ' quantity and pending to billed minus served, with a null
                                ' CantidadServida counted as 0.
                                If .Rows(0)("Cantidad") < Venta.Lineas.Rows(y)("CantidadFacturada") Then
                                    'ACTUALIZAMOS STOCK EN RESERVA
                                    If Not dttLeerPedAct Is Nothing AndAlso dttLeerPedAct.Rows.Count > 0 AndAlso dttLeerPedAct.Rows(0)("Situacion") IsNot DBNull.Value AndAlso dttLeerPedAct.Rows(0)("Situacion") = "RE" AndAlso CynoRex.TPV.Net.Parametros.General.Configuracion.blnActualizarStockEnReserva = True Then
                                        'Reponemos el stock que le estaban descontando al artículo.
                                        DAL.Rutinas.GenerarMovimientoAlmacenReserva(dttLeerPedAct, dttPed.Rows(0), True)
                                    End If
                                    .Rows(0)("Cantidad") = Venta.Lineas.Rows(y)("CantidadFacturada")
                                    .Rows(0)("CantidadPteServir") = Venta.Lineas.Rows(y)("CantidadFacturada") - IIf(.Rows(0)("CantidadServida") Is DBNull.Value, 0, .Rows(0)("CantidadServida"))
                                    'ACTUALIZAMOS STOCK EN RESERVA
                                    If Not dttLeerPedAct Is Nothing AndAlso dttLeerPedAct.Rows.Count > 0 AndAlso dttLeerPedAct.Rows(0)("Situacion") IsNot DBNull.Value AndAlso dttLeerPedAct.Rows(0)("Situacion") = "RE" AndAlso CynoRex.TPV.Net.Parametros.General.Configuracion.blnActualizarStockEnReserva = True Then
                                        DAL.Rutinas.GenerarMovimientoAlmacenReserva(dttLeerPedAct, dttPed.Rows(0), False)
                                    End If
                                Else
                                    ' As in the web branch, partial collections leave the stored
                                    ' quantities untouched here.
                                    If bCobrandoEncargo = False OrElse bCobrarEncargoTotalmente Then 'PARA LOS ENCARGOS PARCIALES SE REALIZA FUERA DE ESTE BUCLE
                                        'Si ha cambiado la cantidad en pantalla
                                        If Venta.Lineas.Rows(y)("CantidadFacturada") <> .Rows(0)("CantidadPteServir") Then
                                            'ACTUALIZAMOS STOCK EN RESERVA
                                            If Not dttLeerPedAct Is Nothing AndAlso dttLeerPedAct.Rows.Count > 0 AndAlso dttLeerPedAct.Rows(0)("Situacion") IsNot DBNull.Value AndAlso dttLeerPedAct.Rows(0)("Situacion") = "RE" AndAlso CynoRex.TPV.Net.Parametros.General.Configuracion.blnActualizarStockEnReserva = True Then
                                                'Reponemos el stock que le estaban descontando al artículo.
                                                DAL.Rutinas.GenerarMovimientoAlmacenReserva(dttLeerPedAct, dttPed.Rows(0), True)
                                            End If

                                            ' Cantidad shifts by the change in the pending
                                            ' quantity. For example, Cantidad 10 with 6 pending
                                            ' and 4 billed becomes 8, with 4 pending.
                                            If Venta.Lineas.Rows(y)("CantidadFacturada") > .Rows(0)("CantidadPteServir") Then
                                                .Rows(0)("Cantidad") += (Venta.Lineas.Rows(y)("CantidadFacturada") - .Rows(0)("CantidadPteServir"))
                                            Else
                                                .Rows(0)("Cantidad") -= (.Rows(0)("CantidadPteServir") - Venta.Lineas.Rows(y)("CantidadFacturada"))
                                            End If
                                            .Rows(0)("CantidadPteServir") = Venta.Lineas.Rows(y)("CantidadFacturada")
                                            'ACTUALIZAMOS STOCK EN RESERVA
                                            If Not dttLeerPedAct Is Nothing AndAlso dttLeerPedAct.Rows.Count > 0 AndAlso dttLeerPedAct.Rows(0)("Situacion") IsNot DBNull.Value AndAlso dttLeerPedAct.Rows(0)("Situacion") = "RE" AndAlso CynoRex.TPV.Net.Parametros.General.Configuracion.blnActualizarStockEnReserva = True Then
                                                'Le quitamos el stock que le estamos sumando al artículo (La CantidadFacturada).
                                                DAL.Rutinas.GenerarMovimientoAlmacenReserva(dttLeerPedAct, dttPed.Rows(0), False)
                                            End If
                                        End If
                                    End If
                                End If

                                ' For "RE" orders, the reserved quantity follows the new pending
                                ' quantity.
                                If dttLeerPedAct.Rows(0)("Situacion") IsNot DBNull.Value AndAlso dttLeerPedAct.Rows(0)("Situacion") = "RE" Then .Rows(0)("CantidadReservada") = .Rows(0)("CantidadPteServir")

                                .Rows(0)("PorDescuento") = Venta.Lineas.Rows(y)("PorDescuento")
                                .Rows(0)("PrecioVenta") = Venta.Lineas.Rows(y)("PrecioVenta")
                                ' An empty or null on-screen comment keeps the stored Comentario,
                                ' and it is also left out of the UPDATE below.
                                If Venta.Lineas.Rows(y)("Observaciones") IsNot DBNull.Value AndAlso Venta.Lineas.Rows(y)("Observaciones") <> "" Then
                                    .Rows(0)("Comentario") = Venta.Lineas.Rows(y)("Observaciones")
                                End If
                                ' Importe is recalculated from the row's own Cantidad, discount
                                ' and price, rounded with -1 as the decimals argument.
                                dblImporteLinea = .Rows(0)("Cantidad")
                                dblImporteLinea = dblImporteLinea * ((100 - .Rows(0)("PorDescuento")) / 100)
                                dblImporteLinea = dblImporteLinea * .Rows(0)("PrecioVenta")
                                dblImporteLinea = RedondearDecimalesImporte(dblImporteLinea, -1)
                                .Rows(0)("Importe") = dblImporteLinea
                                .Rows(0)("Precio1") = .Rows(0)("PrecioVenta") * dblFactorCambioDeDivisaADivisa1
                                .Rows(0)("Importe1") = .Rows(0)("Importe") * dblFactorCambioDeDivisaADivisa1

                                ' ImportePte uses the pending quantity, with tax stripped only for
                                ' ExentoDeIva customers; it is set before the tax-stripping block
                                ' below, so it uses the price as entered.
                                dblImporteLinea = .Rows(0)("CantidadPteServir")
                                dblImporteLinea = dblImporteLinea * ((100 - .Rows(0)("PorDescuento")) / 100)
                                dblImporteLinea = dblImporteLinea * .Rows(0)("PrecioVenta")
                                If Cliente.Rows(0)("ExentoDeIva") Then
                                    dblImporteLinea = ((dblImporteLinea * 100) / (100 + Venta.Lineas.Rows(y)("PorImpuestos")))
                                Else
                                    dblImporteLinea = dblImporteLinea
                                End If
                                dblImporteLinea = RedondearDecimalesImporte(dblImporteLinea, -1)
                                .Rows(0)("ImportePte") = dblImporteLinea
                                .Rows(0)("ImportePte1") = .Rows(0)("ImportePte") * dblFactorCambioDeDivisaADivisa1
                                ' Runs after Importe and ImportePte are set: only PrecioVenta,
                                ' Importe and their converted copies lose the tax, rounded to the
                                ' price and amount decimals.
                                If (Cliente.Rows(0)("ExentoDeIva") OrElse Not Cliente.Rows(0)("VentasConIvaIncluido")) AndAlso (Not Cabecera Is Nothing AndAlso Cabecera.Rows(0)("TarifaImpuestosIncluidos")) Then
                                    .Rows(0)("PrecioVenta") = Math.Round(((.Rows(0)("PrecioVenta") * 100) / (100 + Venta.Lineas.Rows(y)("PorImpuestos"))), CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesPrecio)
                                    .Rows(0)("Importe") = Math.Round(((.Rows(0)("Importe") * 100) / (100 + Venta.Lineas.Rows(y)("PorImpuestos"))), CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)
                                    .Rows(0)("Precio1") = .Rows(0)("PrecioVenta") * dblFactorCambioDeDivisaADivisa1
                                    .Rows(0)("Importe1") = .Rows(0)("Importe") * dblFactorCambioDeDivisaADivisa1
                                End If
                            End With
                            ' Builds the UPDATE from the adjusted dttPed row. CantidadReservada is
                            ' written only when it is not null, and Comentario only when the
                            ' screen has text.
                            sSQL = "UPDATE DetallePedidosCliente SET "
                            sSQL &= "Descripcion=N'" & Replace(Venta.Lineas.Rows(y)("Descripcion"), "'", "''") & "',"
                            sSQL &= "Cantidad=" & Replace(dttPed.Rows(0)("Cantidad"), sSeparadorDecimales, ".") & ","
                            sSQL &= "CantidadPteServir=" & Replace(dttPed.Rows(0)("CantidadPteServir"), sSeparadorDecimales, ".") & ","
                            If dttPed.Rows(0)("CantidadReservada") IsNot DBNull.Value Then
                                sSQL &= "CantidadReservada=" & Replace(dttPed.Rows(0)("CantidadReservada"), sSeparadorDecimales, ".") & ","
                            End If
                            sSQL &= "PorDescuento=" & Replace(dttPed.Rows(0)("PorDescuento"), sSeparadorDecimales, ".") & ","
                            sSQL &= "PrecioVenta=" & Replace(dttPed.Rows(0)("PrecioVenta"), sSeparadorDecimales, ".") & ","
                            If Venta.Lineas.Rows(y)("Observaciones") IsNot DBNull.Value AndAlso Venta.Lineas.Rows(y)("Observaciones") <> "" Then
                                sSQL &= "Comentario=N'" & Replace(Venta.Lineas.Rows(y)("Observaciones"), "'", "''") & "',"
                            End If
                            sSQL &= "Importe=" & Replace(dttPed.Rows(0)("Importe"), sSeparadorDecimales, ".") & ","
                            sSQL &= "Precio1=" & Replace(dttPed.Rows(0)("Precio1"), sSeparadorDecimales, ".") & ","
                            sSQL &= "Importe1=" & Replace(dttPed.Rows(0)("Importe1"), sSeparadorDecimales, ".") & ","
                            sSQL &= "ImportePte=" & Replace(dttPed.Rows(0)("ImportePte"), sSeparadorDecimales, ".") & ","
                            sSQL &= "ImportePte1=" & Replace(dttPed.Rows(0)("ImportePte1"), sSeparadorDecimales, ".")
                            sSQL &= " WHERE Contador=" & Venta.Lineas.Rows(y)("LineaDeDocumentoOrigen")
                            VGSQL.ExecuteSQL(sSQL, False, True)
                        End If
                    End If
                Next
                'INSERTAR LAS NUEVAS LINEAS
                For y = 0 To Venta.Lineas.Rows.Count - 1
                    ' Inserts new lines locally and computes the same amounts as the web branch,
                    ' but uses Math.Round instead of RedondearDecimalesImporte.
                    If Venta.Lineas.Rows(y)("LineaDeDocumentoOrigen") = 0 Then

                        ' Uses the same tax-type lookup as the web branch; with no match, x equals
                        ' Rows.Count and the Rows(x) reads below throw into the Catch.
                        For x = 0 To dttIVAEmpresa.Rows.Count - 1
                            If dttIVAEmpresa.Rows(x)("Tipo") = Venta.Lineas.Rows(y)("ArticulosTipoImpuesto") Then Exit For
                        Next

                        dblImporteLinea = Venta.Lineas.Rows(y)("CantidadFacturada")
                        dblImporteLinea = dblImporteLinea * ((100 - Venta.Lineas.Rows(y)("PorDescuento")) / 100)

                        dblImporteLinea = dblImporteLinea * Venta.Lineas.Rows(y)("PrecioVenta")
                        dblImporteLinea = Math.Round(dblImporteLinea, CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)

                        If Venta.Lineas.Rows(y)("PrecioVenta") Is DBNull.Value Then
                            dblPrecioSinIva = 0
                        Else
                            dblPrecioSinIva = Venta.Lineas.Rows(y)("PrecioVenta")
                        End If
                        If (Cliente.Rows(0)("ExentoDeIva") OrElse Not Cliente.Rows(0)("VentasConIvaIncluido")) AndAlso (Not Cabecera Is Nothing AndAlso Cabecera.Rows(0)("TarifaImpuestosIncluidos")) Then
                            dblPrecioSinIva = Math.Round((((dblPrecioSinIva * 100) / (100 + Venta.Lineas.Rows(y)("PorImpuestos")))), CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesPrecio)
                            dblImporteLinea = Math.Round((((dblImporteLinea * 100) / (100 + Venta.Lineas.Rows(y)("PorImpuestos")))), CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)
                        End If

                        dblImporteLineaPte = Venta.Lineas.Rows(y)("CantidadFacturada")
                        dblImporteLineaPte = dblImporteLineaPte * ((100 - Venta.Lineas.Rows(y)("PorDescuento")) / 100)
                        dblImporteLineaPte = dblImporteLineaPte * Venta.Lineas.Rows(y)("PrecioVenta")
                        If Cliente.Rows(0)("ExentoDeIva") Then
                            dblImporteLineaPte = ((dblImporteLineaPte * 100) / (100 + Venta.Lineas.Rows(y)("PorImpuestos")))
                        Else
                            dblImporteLineaPte = dblImporteLineaPte
                        End If

                        dblImporteLineaPte = Math.Round(dblImporteLineaPte, CynoRex.TPV.Net.Parametros.General.Empresa.intDecimalesImporte)

                        sSQL = "INSERT INTO DetallePedidosCliente (Año,Serie,Numero,Almacen,NumLinea,CodigoDeArticulo,"
                        sSQL += " Comentario,Descripcion,Cantidad,CantidadPteServir,CantidadReservada, PorDescuento, PrecioVenta,TipoDeIva,PorIva,"
                        sSQL += " PorRecargoDeEquivalencia, Precio1,Importe,Importe1,ImportePte,ImportePte1,ComentarioImpreso)"
                        sSQL += " VALUES( " & CabeceraPed.Rows(0)("Año") & ",'" & Replace(CabeceraPed.Rows(0)("Serie").ToString, "'", "''") & "'," & CabeceraPed.Rows(0)("Numero") & ","
                        sSQL += CabeceraPed.Rows(0)("CodigoDeAlmacen") & "," & DAL.Rutinas.NuevoNumeroDetallePedidoCliente(CabeceraPed) & ",'"
                        sSQL += Replace(Venta.Lineas.Rows(y)("CodigoDeArticulo").ToString, "'", "''") & "',"
                        If Venta.Lineas.Rows(y)("Observaciones") Is DBNull.Value Then
                            sSQL += "null,"
                        Else
                            sSQL += "N'" & Replace(Venta.Lineas.Rows(y)("Observaciones"), "'", "''") & "',"
                        End If
                        If Venta.Lineas.Rows(y)("Descripcion") Is DBNull.Value Then
                            sSQL += "null,"
                        Else
                            sSQL += "N'" & Replace(Venta.Lineas.Rows(y)("Descripcion"), "'", "''") & "',"
                        End If
                        sSQL += Replace(Venta.Lineas.Rows(y)("CantidadFacturada"), sSeparadorDecimales, ".") & ","
                        ' The pending quantity is written as null when CantidadFacturada is null,
                        ' and as the billed quantity otherwise.
                        If Venta.Lineas.Rows(y)("CantidadFacturada") Is DBNull.Value Then
                            sSQL += "null,"
                        Else
                            sSQL += Replace(Venta.Lineas.Rows(y)("CantidadFacturada"), sSeparadorDecimales, ".") & ","
                        End If

                        ' Here orders not in Situacion "RE" get a null CantidadReservada, where
                        ' the web branch writes 0.
                        If dttLeerPedAct.Rows(0)("Situacion") Is DBNull.Value OrElse dttLeerPedAct.Rows(0)("Situacion") <> "RE" Then
                            sSQL += "null,"
                        Else
                            sSQL += Replace(Venta.Lineas.Rows(y)("CantidadFacturada"), sSeparadorDecimales, ".") & ","
                        End If
                        If Venta.Lineas.Rows(y)("PorDescuento") Is DBNull.Value Then
                            sSQL += "null,"
                        Else
                            sSQL += Replace(Venta.Lineas.Rows(y)("PorDescuento"), sSeparadorDecimales, ".") & ","
                        End If
                        sSQL += Replace(dblPrecioSinIva, sSeparadorDecimales, ".") & ","
                        If Venta.Lineas.Rows(y)("ArticulosTipoImpuesto") Is DBNull.Value Then
                            sSQL += "null,"
                        Else
                            sSQL += "N'" & Replace(Venta.Lineas.Rows(y)("ArticulosTipoImpuesto"), "'", "''") & "',"
                        End If
                        If dttIVAEmpresa.Rows(x)("Valor") Is DBNull.Value Then
                            sSQL += "null,"
                        Else
                            sSQL += Replace(dttIVAEmpresa.Rows(x)("Valor"), sSeparadorDecimales, ".") & ","
                        End If
                        If Not Cliente.Rows(0)("RecargoEnElIva") Then
                            sSQL += "0,"
                        Else
                            sSQL += Replace(dttIVAEmpresa.Rows(x)("RecargoEquivalencia"), sSeparadorDecimales, ".") & ","
                        End If
                        sSQL += Replace(dblPrecioSinIva * dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, ".") & ","
                        sSQL += Replace(dblImporteLinea, sSeparadorDecimales, ".") & ","
                        sSQL += Replace(dblImporteLinea * dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, ".") & ","
                        sSQL += Replace(dblImporteLineaPte, sSeparadorDecimales, ".") & ","
                        sSQL += Replace(dblImporteLineaPte * dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, ".") & ","
                        If Venta.Lineas.Rows(y)("Observaciones") Is DBNull.Value Then
                            sSQL += "0)"
                        Else
                            sSQL += "1)"
                        End If

                        ' For a standard SQL Server connection, the insert and scope_identity run
                        ' as one batch; for SQL Compact, the insert runs alone and @@IDENTITY is
                        ' read in a second command.
                        If blnSQLCompac = False Then
                            sSQL += " ;SELECT scope_identity();"
                            lngId = VGSQL.ExecuteSQLScalar(sSQL, True)
                        Else
                            VGSQL.ExecuteSQL(sSQL, False, True)
                            sSQL = "SELECT @@IDENTITY"
                            lngId = VGSQL.ExecuteSQLScalar(sSQL, True)
                        End If

                        ' Storing the new Contador turns the screen line into an existing order
                        ' line for any later save.
                        Venta.Lineas.Rows(y)("LineaDeDocumentoOrigen") = lngId

                        ' The inserted row is read back so the reserve movement receives the
                        ' stored order line rather than the screen row.
                        dtHelper = VGSQL.ExecuteSQL2DT("SELECT * FROM DetallePedidosCliente WHERE Contador=" & lngId, False, True)
                        If Not dttLeerPedAct Is Nothing AndAlso dttLeerPedAct.Rows.Count > 0 AndAlso dttLeerPedAct.Rows(0)("Situacion") IsNot DBNull.Value AndAlso dttLeerPedAct.Rows(0)("Situacion") = "RE" AndAlso CynoRex.TPV.Net.Parametros.General.Configuracion.blnActualizarStockEnReserva = True Then
                            'Le quitamos el stock que le estamos sumando al artículo (La CantidadFacturada).
                            DAL.Rutinas.GenerarMovimientoAlmacenReserva(dttLeerPedAct, dtHelper.Rows(0), False)
                        End If

                    End If
                Next
                ' A partial collection leaves the local header as it was; only a full collection
                ' or a plain save rewrites its totals.
                If bBorrarPed = False Then
                    'UPDATE Pedidos Cliente
                    If Not dttLeerPedAct Is Nothing AndAlso dttLeerPedAct.Rows.Count > 0 Then
                        With dttLeerPedAct
                            ' Writes the same totals and three tax brackets as the web branch,
                            ' plus Descuento1 reset to 0, addressed by the header's Año, Serie and
                            ' Numero.
                            sSQL = "UPDATE PedidosClientes SET "
                            sSQL &= " Total =" & Replace(Venta.ImporteTotalVenta, sSeparadorDecimales, ".") & ","
                            sSQL &= " BaseImponible1 =" & Replace(Venta.Impuestos.Rows(0)("ImporteBase"), sSeparadorDecimales, ".") & ","
                            sSQL &= " PorIva1 =" & Replace(Venta.Impuestos.Rows(0)("Valor"), sSeparadorDecimales, ".") & ","
                            sSQL &= " CuotaIva1 =" & Replace(Venta.Impuestos.Rows(0)("ImporteImpuestos"), sSeparadorDecimales, ".") & ","
                            sSQL &= " PorRecargo1 =" & Replace(Venta.Impuestos.Rows(0)("RecargoEquivalencia"), sSeparadorDecimales, ".") & ","
                            sSQL &= " CuotaRecargo1 =" & Replace(Venta.Impuestos.Rows(0)("ImporteRecargoImpuestos"), sSeparadorDecimales, ".") & ","
                            sSQL &= " BaseImponible2 =" & Replace(Venta.Impuestos.Rows(1)("ImporteBase"), sSeparadorDecimales, ".") & ","
                            sSQL &= " PorIva2 =" & Replace(Venta.Impuestos.Rows(1)("Valor"), sSeparadorDecimales, ".") & ","
                            sSQL &= " CuotaIva2 =" & Replace(Venta.Impuestos.Rows(1)("ImporteImpuestos"), sSeparadorDecimales, ".") & ","
                            sSQL &= " PorRecargo2 =" & Replace(Venta.Impuestos.Rows(1)("RecargoEquivalencia"), sSeparadorDecimales, ".") & ","
                            sSQL &= " CuotaRecargo2 =" & Replace(Venta.Impuestos.Rows(1)("ImporteRecargoImpuestos"), sSeparadorDecimales, ".") & ","
                            sSQL &= " BaseImponible3 =" & Replace(Venta.Impuestos.Rows(2)("ImporteBase"), sSeparadorDecimales, ".") & ","
                            sSQL &= " PorIva3 =" & Replace(Venta.Impuestos.Rows(2)("Valor"), sSeparadorDecimales, ".") & ","
                            sSQL &= " CuotaIva3 =" & Replace(Venta.Impuestos.Rows(2)("ImporteImpuestos"), sSeparadorDecimales, ".") & ","
                            sSQL &= " PorRecargo3 =" & Replace(Venta.Impuestos.Rows(2)("RecargoEquivalencia"), sSeparadorDecimales, ".") & ","
                            sSQL &= " CuotaRecargo3 =" & Replace(Venta.Impuestos.Rows(2)("ImporteRecargoImpuestos"), sSeparadorDecimales, ".") & ","
                            sSQL &= " BaseImponible1a =" & Replace(Venta.Impuestos.Rows(0)("ImporteBase") * dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, ".") & ","
                            sSQL &= " CuotaIva1a =" & Replace(Venta.Impuestos.Rows(0)("ImporteImpuestos") * dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, ".") & ","
                            sSQL &= " CuotaRecargo1a =" & Replace(Venta.Impuestos.Rows(0)("ImporteRecargoImpuestos") * dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, ".") & ","
                            sSQL &= " BaseImponible2a =" & Replace(Venta.Impuestos.Rows(1)("ImporteBase") * dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, ".") & ","
                            sSQL &= " CuotaIva2a =" & Replace(Venta.Impuestos.Rows(1)("ImporteImpuestos") * dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, ".") & ","
                            sSQL &= " CuotaRecargo2a =" & Replace(Venta.Impuestos.Rows(1)("ImporteRecargoImpuestos") * dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, ".") & ","
                            sSQL &= " BaseImponible3a =" & Replace(Venta.Impuestos.Rows(2)("ImporteBase") * dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, ".") & ","
                            sSQL &= " CuotaIva3a =" & Replace(Venta.Impuestos.Rows(2)("ImporteImpuestos") * dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, ".") & ","
                            sSQL &= " CuotaRecargo3a =" & Replace(Venta.Impuestos.Rows(2)("ImporteRecargoImpuestos") * dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, ".") & ","
                            sSQL &= " TotalA =" & Replace(Venta.ImporteTotalVenta * dblFactorCambioDeDivisaADivisa1, sSeparadorDecimales, ".") & ","
                            sSQL &= " Descuento1=0"
                            sSQL &= " WHERE Año=" & .Rows(0)("Año") & " AND Serie='" & Replace(.Rows(0)("Serie").ToString, "'", "''") & "' AND Numero=" & .Rows(0)("Numero")
                        End With

                        Call VGSQL.ExecuteSQL(sSQL, False, True)

                    End If
                    'Auditar sobreescribir pedido cliente
                    DAL.Rutinas.GrabarAuditoria(CadenaTraducidaT("Generico", "Encargo", False).ToUpper & "(SAVE)", CadenaTraducidaT("Generico", "Numero", False), dttLeerPedAct.Rows(0)("Serie") & "-" & dttLeerPedAct.Rows(0)("Numero") & "/" & dttLeerPedAct.Rows(0)("Año"), "M")

                    ' Printing follows the same rule as the web branch: it is offered only when
                    ' bCobrandoEncargo is False.
                    If bCobrandoEncargo = False AndAlso DevExpress.XtraEditors.XtraMessageBox.Show(Me, CadenaTraducida("Generico", "msg_ImprimirEncargo", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                        DAL.Rutinas.ImprimirPedido(dttLeerPedAct.Rows(0)("Año"), dttLeerPedAct.Rows(0)("Serie"), dttLeerPedAct.Rows(0)("Numero"), 0, 0)
                    End If

                    If bCobrandoEncargo = False AndAlso CynoRex.TPV.Net.Parametros.Impresion.PedidoClienteDetalle.blnImprimir Then
                        DAL.Rutinas.ImprimirPedidoDetalle(dttLeerPedAct.Rows(0)("Año"), dttLeerPedAct.Rows(0)("Serie"), dttLeerPedAct.Rows(0)("Numero"), 0)
                    End If
                End If
            End If
' Target of the web branch's GoTo for partial collections; from here the method goes straight to
' returning bRes.
FinBorrado:

        Catch ex As Exception
            ' Any failure, in SQL, in the web service or in a missing tax row, makes the method
            ' return False after the user is told.
            bRes = False
            DevExpress.XtraEditors.XtraMessageBox.Show(Me, "Error guardando Detalles de encargo: " & ex.Message)
            ' The log entry includes the last SQL text built, which points to the statement that
            ' was running or about to run when the error occurred.
            CintaDeControl.EscribeAFichero(strDirectorioLog, Now & "Error guardando Detalles de encargo: " & ex.Message & " sSQL:" & sSQL)
        End Try

        ' Reached after a successful save, after a partial collection, or after the Catch.
        Return bRes


    End Function
#End Region

End Class
