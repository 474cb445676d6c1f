Imports CrystalDecisions.CrystalReports.Engine
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors
Imports TelviZa.Win.Controls
Imports System.Drawing.Printing
Imports CynoRex.Helpers.Data
Imports CynoRex.PDA.VentasGenericas
Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.TPV.Net.Parametros.General
Imports CynoRex.TPV.Net.Importacion
Imports CynoRex.Win.Helpers
Imports CynoRex.TPV.Net.Helpers
Imports CynoRex.TPV.Net.Helpers.DAL
Imports System.IO.Ports
Imports System.Data.SqlServerCe


Partial Public Class frmMovimientoDeFondos
    Inherits DevExpress.XtraEditors.XtraForm


#Region "Procesar el Movimiento de Cobro/Pago"


    ''' <summary>
    ''' bCobradosAnticiposYACreditos = True turns off what this method calls the voucher condition,
    ''' so every receipt gets its own DiarioCaja line instead of one aggregate credit line.
    ''' bEsACredito is only consulted when both the selected vouchers and the collected total are
    ''' negative. The method ends in Commit. It can also roll back and return early after a failed
    ''' web-service step.
    ''' </summary>
    Private Sub ProcesaMovimientoDeFondos(ByVal bCobradosAnticiposYACreditos As Boolean, ByVal bEsACredito As Boolean)
        Dim i, iIdRecibo As Integer
        Dim lngPosicion, lngPosicionRelacionada, lngPosicionMovimiento As Long
        Dim strDescripcion, strIdConcepto As String
        Dim sSQL, sCobroOPago, sSerieFicticia, sFormatoDocumento, sFormaDePago As String
        Dim bImprimir As Boolean
        Dim arlNumeroDeCobros As ArrayList
        Dim drwNew As DataRow
        Dim arlDataRow() As DataRow
        Dim dteFicticia, dttRecibos, dttDatosCliente As DataTable
        Dim dblImporteSinDescuento As Double
        Dim dblImportePorFormasDePago, dblTotalIgual, dblRestoDeImportes As Double
        Dim dblImporteTotalFinal As Double
        Dim dblTotalCobradoPorFormasDePago As Double
        Dim dblImporteDiferencia As Double
        Dim strIdMovimientoCliente As String = ""
        Dim blnTodosCobradosPorCredito As Boolean
        Dim dblImportePago As Double

        ' Both tables start as Nothing because they are filled only inside the Cobro branch or the
        ' difference phase. Later code reads Rows(0) from them, so it depends on those loads
        ' having happened first.
        dteFicticia = Nothing
        dttDatosCliente = Nothing

        'Obtener el Número de Cobros
        arlNumeroDeCobros = New ArrayList

        strDescripcion = ""
        ' Accumulators are reset here on every call. Several of them are read in a later phase, so
        ' each must start at zero before the receipt loop.
        dblImporteDiferencia = 0
        dblImporteTotalFinal = 0
        dblTotalCobradoPorFormasDePago = 0
        dblTotalIgual = 0
        sSerieFicticia = ""
        ' It starts True and only the phase-one scan can clear it. When the scan is skipped it
        ' stays True, but the later concept switch also needs dblTotalIgual to equal a line
        ' amount. dblTotalIgual stays 0 here, and zero-amount lines are skipped first, so that
        ' switch then never fires.
        blnTodosCobradosPorCredito = True
        dblImportePago = 0

        ' Every path inside this Try ends either in Commit at the bottom or in Rollback on
        ' whichever transaction field matches blnSQLCompac. Any new early exit must keep that
        ' pairing.
        Try
            ' The transaction is opened on the shared VGSQL connection and kept on Aplicacion, one
            ' field per engine, so the same flag selects the right object for Commit and Rollback.
            If Aplicacion.blnSQLCompac = True Then
                Aplicacion.TransactionCobrarCOMPACT = VGSQL.VGCnn.BeginTransaction
            Else
                Aplicacion.TransactionCobrarSQL = VGSQL.VGCnn.BeginTransaction
            End If

            ' The same two-part test, web services enabled and the store's OnlineClienteTesoreria
            ' column true, decides on every later step whether receipts and treasury go through
            ' the web-service helpers or through local SQL.
            If Aplicacion.blnUtilizarWS = True AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineClienteTesoreria") = True Then
                Cursor = CargarCursorWS(True)
            End If

            ' The date and tape position are taken once, so every DiarioCaja row written in this
            ' call shares the same Fecha and PosicionCinta.
            dteFechaMovimiento = Aplicacion.ObtenerFecha(True)
            lngPosicionCinta = NuevaPosicionCinta()

            'Obtiene los importes por las formas de pago
            'Se obtiene el Total Sumado de los Cobros de las Formas de Pago antes de nada
            Dim lngDatarowCount As Integer
            Dim lngNuevoAnticipo As Integer
            Dim lngPosicionAbono, lngPosicionAnticipo As Long
            Dim strIdMovimientoClienteNuevoAnticipo As String

            lngDatarowCount = GridView.DataRowCount - 1
            ' dblImporteTotal is a form field. It is zeroed here and then accumulates every grid
            ' line's rounded amount in the second phase, zero lines included.
            dblImporteTotal = 0
            lngPosicionAbono = 0
            lngNuevoAnticipo = 0
            dblImportePorFormasDePago = 0

            'TotalCobrado
            dblImporteTotalFinal = CalcularTotalCobrado()
            'Restando los cobrados con Vales de Compra
            dblRestoDeImportes = Venta.RedondearDecimalesImporte(dblImporteTotalFinal - ImporteValesSeleccionados, Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))

            ' dblImportePago will sum the receipts settled with any payment form other than credit
            ' or issued voucher, and it later decides whether grid lines are posted.
            ' dblRestoDeImportes, computed just above, is the total minus the selected vouchers
            ' rounded to the company's decimals: total 100 and vouchers 80 give 20, which drives
            ' the difference phase.
            dblImportePago = 0

            'Inicio del cobro
            If TipoMovimientoDeFondos = Constantes.TipoMovimientoDeFondos.Cobro AndAlso dblImporteTotalFinal <> 0 AndAlso arlRecibos.Count > 0 Then
                ' dteFicticia is reused as the one-row table of the receipt currently being
                ' handled in both receipt loops.
                dteFicticia = Nothing

                ' The client row feeds CuentaContable into later treasury inserts, which read
                ' Rows(0) directly, so the client code must exist in Clientes.
                dttDatosCliente = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & intIdCliente, False, True)

                ' AndAlso binds tighter than OrElse, so this reads (vouchers > 0 and total > 0) or
                ' (vouchers < 0 and total < 0 and bEsACredito), here called the voucher condition.
                ' Example: vouchers 80, total 100 meets it; vouchers -80, total -100 meets it only
                ' when bEsACredito is True.
                If bCobradosAnticiposYACreditos = False AndAlso (ImporteValesSeleccionados > 0 AndAlso dblImporteTotalFinal > 0 OrElse ImporteValesSeleccionados < 0 AndAlso dblImporteTotalFinal < 0 AndAlso bEsACredito = True) Then

                    ' The scan checks every selected receipt before anything is written, because
                    ' the aggregate credit line is only posted when all of them qualify.
                    For lngPosicionAbono = 0 To arlRecibos.Count - 1
                        If Aplicacion.blnUtilizarWS = True AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineClienteTesoreria") = True Then
                            ' A False result from the web-service lookup rolls back everything
                            ' written so far in this call and leaves the method.
                            If Not ObtenerReciboWS(dteFicticia, CType(arlRecibos.Item(lngPosicionAbono), Long)) Then
                                If Aplicacion.blnSQLCompac = True Then
                                    Aplicacion.TransactionCobrarCOMPACT.Rollback()
                                Else
                                    Aplicacion.TransactionCobrarSQL.Rollback()
                                End If
                                Exit Sub
                            End If
                        Else
                            ' The local path reads the receipt by its number and uses Rows(0), so
                            ' each number in arlRecibos must match an existing Recibos row.
                            dteFicticia = VGSQL.ExecuteSQL2DT("SELECT * FROM Recibos WHERE NumeroRecibo=" & arlRecibos.Item(lngPosicionAbono), False, True)
                        End If
                        ' A receipt without TipoDocumento, or with any payment form other than the
                        ' credit code, disqualifies the whole batch from the aggregate credit
                        ' line.
                        If IsDBNull(dteFicticia.Rows(0).Item("TipoDocumento")) Then
                            blnTodosCobradosPorCredito = False
                        End If
                        If dteFicticia.Rows(0).Item("FormaDePago") <> FormasDePago.Configuracion.strCodigoCredito Then
                            blnTodosCobradosPorCredito = False
                        End If
                    Next

                    ' When all receipts are credit ones, a single DiarioCaja line with the credit
                    ' payment form and CobradoACredito = 1 replaces the per-receipt lines of the
                    ' next loop.
                    If blnTodosCobradosPorCredito = True Then
                        ' The selected concept is read by position, so concept number n is
                        ' expected at row n-1 of dttConceptos. Mid keeps the description at 50
                        ' characters at most.
                        strDescripcion = Mid(dttConceptos.Rows(CInt(txtIdConcepto.EditValue) - 1).Item("Descripcion") & " - " & txtDescripcion.Text, 1, 50)
                        strIdConcepto = dttConceptos.Rows(CInt(txtIdConcepto.EditValue) - 1).Item("IdConcepto")
                        ' If a concept with id 'CO' exists it overrides the selected one for the
                        ' description and ConceptoId.
                        arlDataRow = dttConceptos.Select("IdConcepto='CO'", "IdConcepto")
                        If arlDataRow.Length > 0 Then
                            strDescripcion = Mid(arlDataRow(0).Item("Descripcion") & " - " & txtDescripcion.Text, 1, 50)
                            strIdConcepto = arlDataRow(0).Item("IdConcepto")
                        End If
                        ' Ticket is written as 0 because the row's own identity is not known until
                        ' after the insert. It is filled in by the update further down.
                        sSQL = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Concepto, "
                        sSQL = sSQL & " FormaDePago, CobroOPago, Importe, Situacion, Vendedor,ConceptoId, Cliente, Divisa,"
                        sSQL = sSQL & " CodigoDeCliente, Serie, Impreso, Cancelado, PosicionCinta, FormatoDocumento, EnviadoACentral,CobradoACredito)"
                        sSQL = sSQL & " VALUES (" & Aplicacion.intNumeroDeTienda & "," & Aplicacion.intNumeroDeCaja & _
                        ",CONVERT(Datetime,'" & dteFechaMovimiento & "',103),"
                        sSQL = sSQL & "0,"
                        sSQL = sSQL & "N'" & Replace(strDescripcion, "'", "''") & "',"
                        sSQL = sSQL & "N'" & ComillasSQL(FormasDePago.Configuracion.strCodigoCredito) & "','C',"
                        ' The amount is minus the smaller of total and vouchers: total 100 with
                        ' vouchers 80 gives -80, and total 60 with vouchers 80 gives -60. Replace
                        ' turns the locale decimal separator into a dot for the SQL literal, so
                        ' 12,5 becomes 12.5.
                        sSQL = sSQL & Replace(-1 * IIf(dblImporteTotalFinal > ImporteValesSeleccionados, ImporteValesSeleccionados, dblImporteTotalFinal), Aplicacion.sSeparadorDecimales, ".") & ","
                        sSQL = sSQL & "'P'," & Parametros.General.Configuracion.dttVendedorHabitual.Rows(0).Item("Vendedor") & ","
                        sSQL = sSQL & "N'" & ComillasSQL(strIdConcepto) & "',"
                        ' Cliente and CodigoDeCliente both receive the client code, or NULL when
                        ' there is no positive client id.
                        If intIdCliente > 0 Then
                            sSQL = sSQL & intIdCliente & ","
                        Else
                            sSQL = sSQL & "null,"
                        End If
                        sSQL = sSQL & "'" & ComillasSQL(Aplicacion.strDivisa) & "',"
                        If intIdCliente > 0 Then
                            sSQL = sSQL & intIdCliente & ","
                        Else
                            sSQL = sSQL & "null,"
                        End If
                        ' An Integer used as a condition is true for any nonzero value, so a
                        ' negative id picks SerieFacturas here even though the two tests above
                        ' wrote NULL for it.
                        If intIdCliente Then
                            sSQL = sSQL & "N'" & ComillasSQL(dttTienda.Rows(0).Item("SerieFacturas")) & "',"
                        Else
                            sSQL = sSQL & "N'" & ComillasSQL(dttTienda.Rows(0).Item("Serie")) & "',"
                        End If
                        ' Impreso records the print setting for collections as 1 or 0. Cancelado
                        ' is written as 0.
                        sSQL = sSQL & IIf(Impresion.Cobros.blnImprimir = True, 1, 0) & ",0,"
                        ' The last two values set EnviadoACentral to 0 and CobradoACredito to 1,
                        ' which marks this as the aggregate credit line.
                        sSQL = sSQL & lngPosicionCinta & ",N'" & ComillasSQL(Impresion.Cobros.strFormatoDocumento) & "',0,1)"

                        ' SQL Server returns the new identity from the same batch through
                        ' scope_identity(). The Compact path runs the insert and a separate SELECT
                        ' @@IDENTITY as two commands.
                        If Aplicacion.blnSQLCompac = False Then
                            sSQL = sSQL & " ;SELECT scope_identity();"
                            lngPosicionRelacionada = CType(VGSQL.ExecuteSQLScalar(sSQL, True), Long)
                        Else
                            VGSQL.ExecuteSQL(sSQL, False, True)
                            sSQL = "SELECT @@IDENTITY"
                            lngPosicionRelacionada = CType(VGSQL.ExecuteSQLScalar(sSQL, True), Long)
                        End If


                        ' The row's Ticket is set to its own Posicion. Later steps use
                        ' lngPosicionRelacionada as the document number for linked treasury rows.
                        VGSQL.ExecuteSQL("UPDATE DiarioCaja SET Ticket=" & lngPosicionRelacionada & " WHERE Posicion=" & lngPosicionRelacionada, False, True)
                        ' dblTotalIgual keeps the absolute credit amount, for example 80. A later
                        ' grid line of exactly that amount switches its concept to the collection
                        ' concept.
                        dblTotalIgual = Math.Abs(-1 * IIf(dblImporteTotalFinal > ImporteValesSeleccionados, ImporteValesSeleccionados, dblImporteTotalFinal))

                    End If
                End If

                'Inserta los Recibos en el Diario de Caja
                For lngPosicionAbono = 0 To arlRecibos.Count - 1
                    ' The receipts are fetched again because the scan above only inspected them.
                    ' This loop writes and updates them, and a failed web-service fetch again
                    ' rolls back and exits.
                    If Aplicacion.blnUtilizarWS = True AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineClienteTesoreria") = True Then
                        If Not ObtenerReciboWS(dteFicticia, CType(arlRecibos.Item(lngPosicionAbono), Long)) Then
                            If Aplicacion.blnSQLCompac = True Then
                                Aplicacion.TransactionCobrarCOMPACT.Rollback()
                            Else
                                Aplicacion.TransactionCobrarSQL.Rollback()
                            End If
                            Exit Sub
                        End If
                    Else
                        dteFicticia = VGSQL.ExecuteSQL2DT("SELECT * FROM Recibos WHERE NumeroRecibo=" & arlRecibos.Item(lngPosicionAbono), False, True)
                    End If

                    ' This is the negation of the voucher condition: per-receipt DiarioCaja lines
                    ' are written only when the aggregate credit path was not eligible.
                    If Not (bCobradosAnticiposYACreditos = False AndAlso (ImporteValesSeleccionados > 0 AndAlso dblImporteTotalFinal > 0 OrElse ImporteValesSeleccionados < 0 AndAlso dblImporteTotalFinal < 0 AndAlso bEsACredito = True)) Then

                        ' A receipt with no TipoDocumento gets no DiarioCaja line. It is still
                        ' marked collected and audited further down.
                        If Not IsDBNull(dteFicticia.Rows(0).Item("TipoDocumento")) Then
                            strDescripcion = Mid(dttConceptos.Rows(CInt(txtIdConcepto.EditValue) - 1).Item("Descripcion") & " - " & txtDescripcion.Text, 1, 50)
                            strIdConcepto = dttConceptos.Rows(CInt(txtIdConcepto.EditValue) - 1).Item("IdConcepto")
                            arlDataRow = dttConceptos.Select("IdConcepto='CO'", "IdConcepto")
                            If arlDataRow.Length > 0 Then
                                ' With a 'CO' concept the description becomes the concept text,
                                ' the translated word for ticket and the receipt's
                                ' NumeroDocumento, cut to 50 characters.
                                strDescripcion = Mid(arlDataRow(0).Item("Descripcion") & " - " & Aplicacion.CadenaTraducida("Generico", "Ticket", False) & ":" & dteFicticia.Rows(0).Item("NumeroDocumento"), 1, 50)
                                strIdConcepto = arlDataRow(0).Item("IdConcepto")
                            End If
                            ' Credit and issued-voucher receipts are posted with their sign
                            ' reversed, so a receipt of 30 becomes -30. Any other payment form
                            ' keeps its sign and is added to dblImportePago: a cash receipt of 50
                            ' writes 50 and raises dblImportePago by 50.
                            If dteFicticia.Rows(0).Item("FormaDePago") = FormasDePago.Configuracion.strCodigoCredito _
                                OrElse dteFicticia.Rows(0).Item("FormaDePago") = FormasDePago.Configuracion.strCodigoValeEmitido Then
                                dblImporteDiferencia = -1 * dteFicticia.Rows(0).Item("Importe")
                            Else
                                dblImportePago = dblImportePago + dteFicticia.Rows(0).Item("Importe")
                                dblImporteDiferencia = dteFicticia.Rows(0).Item("Importe")
                            End If
                            'Insertar el Recibo en el Diario de Caja
                            sSQL = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Concepto, "
                            sSQL = sSQL & " FormaDePago, CobroOPago, Importe, Situacion, Vendedor,ConceptoId, Cliente, Divisa,"
                            sSQL = sSQL & " CodigoDeCliente, Serie, Impreso, Cancelado, PosicionCinta, FormatoDocumento, EnviadoACentral,CobradoACredito)"
                            sSQL = sSQL & " VALUES (" & Aplicacion.intNumeroDeTienda & "," & Aplicacion.intNumeroDeCaja & _
                            ",CONVERT(Datetime,'" & dteFechaMovimiento & "',103),"
                            sSQL = sSQL & "0,"
                            sSQL = sSQL & "N'" & Replace(strDescripcion, "'", "''") & "',"
                            ' An issued voucher being collected is stored in the cash journal
                            ' under the received-voucher payment code instead of its own code.
                            If dteFicticia.Rows(0).Item("FormaDePago") = FormasDePago.Configuracion.strCodigoValeEmitido Then
                                sSQL = sSQL & "N'" & ComillasSQL(FormasDePago.Configuracion.strCodigoValeRecibido) & "',"
                            Else
                                sSQL = sSQL & "'" & ComillasSQL(dteFicticia.Rows(0).Item("FormaDePago")) & "',"
                            End If
                            ' Like the aggregate line, each per-receipt line is inserted with
                            ' Ticket 0 and CobradoACredito 1. Its Ticket is then set to its own
                            ' Posicion.
                            sSQL = sSQL & "'C',"
                            sSQL = sSQL & Replace(dblImporteDiferencia, Aplicacion.sSeparadorDecimales, ".") & ","
                            sSQL = sSQL & "'P'," & Parametros.General.Configuracion.dttVendedorHabitual.Rows(0).Item("Vendedor") & ","
                            sSQL = sSQL & "N'" & ComillasSQL(strIdConcepto) & "',"
                            If intIdCliente > 0 Then
                                sSQL = sSQL & intIdCliente & ","
                            Else
                                sSQL = sSQL & "null,"
                            End If
                            sSQL = sSQL & "'" & ComillasSQL(Aplicacion.strDivisa) & "',"
                            If intIdCliente > 0 Then
                                sSQL = sSQL & intIdCliente & ","
                            Else
                                sSQL = sSQL & "null,"
                            End If
                            If intIdCliente Then
                                sSQL = sSQL & "N'" & ComillasSQL(dttTienda.Rows(0).Item("SerieFacturas")) & "',"
                            Else
                                sSQL = sSQL & "N'" & ComillasSQL(dttTienda.Rows(0).Item("Serie")) & "',"
                            End If
                            sSQL = sSQL & IIf(Impresion.Cobros.blnImprimir = True, 1, 0) & ",0,"
                            sSQL = sSQL & lngPosicionCinta & ",N'" & ComillasSQL(Impresion.Cobros.strFormatoDocumento) & "',0,1)"

                            ' The same identity retrieval as above. lngPosicionRelacionada then
                            ' points at this receipt's DiarioCaja line, and the treasury link
                            ' below updates that line.
                            If Aplicacion.blnSQLCompac = False Then
                                sSQL = sSQL & " ;SELECT scope_identity();"
                                lngPosicionRelacionada = CType(VGSQL.ExecuteSQLScalar(sSQL, True), Long)
                            Else
                                VGSQL.ExecuteSQL(sSQL, False, True)
                                sSQL = "SELECT @@IDENTITY"
                                lngPosicionRelacionada = CType(VGSQL.ExecuteSQLScalar(sSQL, True), Long)
                            End If
                            VGSQL.ExecuteSQL("UPDATE DiarioCaja SET Ticket=" & lngPosicionRelacionada & " WHERE Posicion=" & lngPosicionRelacionada, False, True)
                        End If
                    End If

                    'Actualiza el Recibo a Cobrado
                    dteFicticia.Rows(0).Item("Situacion") = "CO"
                    ' The in-memory Situacion has just been set to 'CO' so the web-service update
                    ' sends the collected state. Under the voucher condition the receipt is only
                    ' closed, with no treasury movement.
                    If ImporteValesSeleccionados > 0 AndAlso dblImporteTotalFinal > 0 OrElse ImporteValesSeleccionados < 0 AndAlso dblImporteTotalFinal < 0 AndAlso bEsACredito = True Then
                        If Aplicacion.blnUtilizarWS = True AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineClienteTesoreria") = True Then
                            If Not UpdateReciboWS(dteFicticia) Then
                                If Aplicacion.blnSQLCompac = True Then
                                    Aplicacion.TransactionCobrarCOMPACT.Rollback()
                                Else
                                    Aplicacion.TransactionCobrarSQL.Rollback()
                                End If
                                Exit Sub
                            End If
                        Else
                            VGSQL.ExecuteSQL("UPDATE Recibos SET Situacion='CO' WHERE NumeroRecibo=" & dteFicticia.Rows(0).Item("NumeroRecibo"), False, True)
                        End If
                    Else

                        ' Outside the voucher condition, every receipt not paid with an issued
                        ' voucher also gets a credit ('H') movement in the client's treasury
                        ' before it is closed.
                        If dteFicticia.Rows(0).Item("FormaDePago") <> FormasDePago.Configuracion.strCodigoValeEmitido Then
                            'Insertar en la Tesoreria del Cliente/Proveedor
                            If Aplicacion.blnUtilizarWS = True AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineClienteTesoreria") Then
                                ' The web-service call receives the receipt's full field set plus
                                ' the client account, or an empty string when CuentaContable is
                                ' NULL. A False result rolls back and leaves.
                                If Not GrabarTesoreriaWS(intIdCliente, IIf(dttDatosCliente.Rows(0).Item("CuentaContable") Is DBNull.Value, "", dttDatosCliente.Rows(0).Item("CuentaContable")), dteFechaMovimiento.Date, _
                                                            Conceptos.Configuracion.strCodigoNuestroCobro, Conceptos.Configuracion.strDescripcionNuestroCobro, dttTienda.Rows(0).Item("SerieFacturas"), _
                                                            dteFicticia.Rows(0).Item("NumeroDocumento"), dteFicticia.Rows(0).Item("Importe"), "H", "", TipoDocumento.TPVCobro, _
                                                            Aplicacion.intNumeroDeTienda, strIdMovimientoCliente, arlRecibos.Item(lngPosicionAbono), dteFicticia.Rows(0).Item("FechaExpedicion"), dteFicticia.Rows(0).Item("NumeroDocumento"), dteFicticia.Rows(0).Item("FechaDocumento"), _
                                                            dteFicticia.Rows(0).Item("FechaVencimiento"), dteFicticia.Rows(0).Item("Importe"), intIdCliente, dteFicticia.Rows(0).Item("FormaDePago"), _
                                                            False, 1, CBool(dteFicticia.Rows(0).Item("Contabilizado")), CInt(dteFicticia.Rows(0).Item("Vendedor")), "CO", dteFicticia.Rows(0).Item("Divisa1"), CDbl(dteFicticia.Rows(0).Item("Importe1")), _
                                                            dteFicticia.Rows(0).Item("Divisa2"), CDbl(dteFicticia.Rows(0).Item("Importe2")), dteFicticia.Rows(0).Item("Serie"), dteFicticia.Rows(0).Item("Justificante"), CInt(dteFicticia.Rows(0).Item("NumeroDeTienda")), _
                                                            dteFicticia.Rows(0).Item("TipoDocumento"), CType(dteFicticia.Rows(0).Item("AñoDocumentoOrigen"), Integer), dteFicticia.Rows(0).Item("SerieDocumentoOrigen"), CType(dteFicticia.Rows(0).Item("NumeroDocumentoOrigen"), Long), CBool(dteFicticia.Rows(0).Item("EsACuenta")), False, "") Then
                                    If Aplicacion.blnSQLCompac = True Then
                                        Aplicacion.TransactionCobrarCOMPACT.Rollback()
                                    Else
                                        Aplicacion.TransactionCobrarSQL.Rollback()
                                    End If
                                    Exit Sub
                                End If
                            Else
                                ' The local treasury row is a credit ('H') of the receipt amount,
                                ' typed as a TPV collection, numbered with the receipt's
                                ' NumeroDocumento and flagged GeneradoPorTpvNet = 1.
                                sSQL = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                                sSQL = sSQL & " DescripcionConcepto,GeneradoPorTpvNet, NumeroDeTienda,Cuenta)"
                                sSQL = sSQL & " VALUES ("
                                sSQL = sSQL & intIdCliente & ",CONVERT(Datetime,'" & dteFechaMovimiento.Date & "',103),'" & ComillasSQL(dttTienda.Rows(0).Item("SerieFacturas")) & "',"
                                sSQL = sSQL & dteFicticia.Rows(0).Item("NumeroDocumento") & ","
                                sSQL = sSQL & Replace(dteFicticia.Rows(0).Item("Importe"), Aplicacion.sSeparadorDecimales, ".") & ","
                                sSQL = sSQL & TipoDocumento.TPVCobro & ",'H',"
                                sSQL = sSQL & "'" & ComillasSQL(Conceptos.Configuracion.strCodigoNuestroCobro) & "','" & ComillasSQL(Conceptos.Configuracion.strDescripcionNuestroCobro) & "',"
                                sSQL = sSQL & "1," & Aplicacion.intNumeroDeTienda & ","
                                ' Cuenta takes the client's accounting account, or SQL NULL when
                                ' the column is empty.
                                If Not dttDatosCliente.Rows(0).Item("CuentaContable") Is DBNull.Value Then
                                    sSQL = sSQL & "'" & ComillasSQL(dttDatosCliente.Rows(0).Item("CuentaContable")) & "')"
                                Else
                                    sSQL = sSQL & "null)"
                                End If

                                ' The movement's identity is needed to build its public id and its
                                ' Justificante in the next statements.
                                If Aplicacion.blnSQLCompac = False Then
                                    sSQL = sSQL & " ;SELECT scope_identity();"
                                    lngPosicionMovimiento = CType(VGSQL.ExecuteSQLScalar(sSQL, True), Long)
                                Else
                                    VGSQL.ExecuteSQL(sSQL, False, True)
                                    sSQL = "SELECT @@IDENTITY"
                                    lngPosicionMovimiento = CType(VGSQL.ExecuteSQLScalar(sSQL, True), Long)
                                End If

                                ' The id is "C" on the central installation, or the store number
                                ' otherwise, then a dash and the identity. For example, store 3
                                ' with identity 457 gives "3-457".
                                strIdMovimientoCliente = IIf(SoyCentral() = True, "C", Aplicacion.intNumeroDeTienda) & "-" & lngPosicionMovimiento
                                sSQL = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                                ' Justificante is "MC", the first three characters of
                                ' SerieFacturas padded with zeros, the last two digits of the
                                ' year, and the part after the dash left-padded to eight digits.
                                ' Substring(InStr(...)) works because InStr is 1-based and
                                ' Substring is 0-based, so "3-457" yields "457". Series "AB" then
                                ' gives "MCAB0", the year digits and "00000457".
                                sSQL = String.Format(sSQL, ComillasSQL(strIdMovimientoCliente), ComillasSQL("MC" & Strings.Left(dttTienda.Rows(0).Item("SerieFacturas") & "000", 3) & Strings.Right(dteFechaMovimiento.Date.Year, 2) _
                                                     & Strings.Right("00000000" & strIdMovimientoCliente.Substring(InStr(strIdMovimientoCliente, "-")), 8)), lngPosicionMovimiento)
                                VGSQL.ExecuteSQL(sSQL, False, True)

                                'Actualiza el Recibo a Cobrado
                                VGSQL.ExecuteSQL("UPDATE Recibos SET Situacion='CO' WHERE NumeroRecibo=" & dteFicticia.Rows(0).Item("NumeroRecibo"), False, True)
                            End If
                            'actualiza el movimiento del diario con el movimiento de Cliente
                            If Not IsDBNull(dteFicticia.Rows(0).Item("TipoDocumento")) Then VGSQL.ExecuteSQL("UPDATE DiarioCaja SET IdMovimientoCliente='" & ComillasSQL(strIdMovimientoCliente) & "' WHERE Posicion=" & lngPosicionRelacionada, False, True)
                        Else
                            ' A receipt paid with an issued voucher only has its state set to
                            ' collected, remotely or locally. It gets no treasury movement and no
                            ' journal link.
                            If Aplicacion.blnUtilizarWS = True AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineClienteTesoreria") Then
                                If Not UpdateReciboWS(dteFicticia) Then
                                    If Aplicacion.blnSQLCompac = True Then
                                        Aplicacion.TransactionCobrarCOMPACT.Rollback()
                                    Else
                                        Aplicacion.TransactionCobrarSQL.Rollback()
                                    End If
                                    Exit Sub
                                End If
                            Else
                                VGSQL.ExecuteSQL("UPDATE Recibos SET Situacion='CO' WHERE NumeroRecibo=" & dteFicticia.Rows(0).Item("NumeroRecibo"), False, True)
                            End If
                        End If
                    End If
                    ' One audit record is written per receipt, with the translated receipts label
                    ' in upper case, the collection caption and the receipt number, inside the
                    ' same transaction.
                    GrabarAuditoria(Aplicacion.CadenaTraducidaT("Generico", "pnbRecibos", False).ToUpper, _
                               Aplicacion.CadenaTraducidaT("frmMovimientoDeFondos", "FormText_Cobro", False), dteFicticia.Rows(0).Item("NumeroRecibo"), "M")
                Next
            End If

            ' The voucher-creation fields are form state. They are reset for each call and set in
            ' the loop only for a Pago paid with an issued voucher.
            bCreandoVale = False
            dImporteValeCreado = 0
            'Realizar el Cobro/Pago y Actualizar las Formas de Pago y el Diario de Caja
            For iIdRecibo = 0 To GridView.DataRowCount - 1 'Nos cargamos la última pq es la línea en blanco para el getrowcellvalue (caram que hay más lineas).

                ' Each visible grid line supplies its payment form and its original-currency
                ' amount, rounded to the company's decimals.
                sFormaDePago = GridView.GetRowCellValue(iIdRecibo, GridView.Columns("FormaDePago"))
                dblImportePorFormasDePago = Venta.RedondearDecimalesImporte(GridView.GetRowCellValue(iIdRecibo, GridView.Columns("ImporteDivisaOrigen")), Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))

                ' The running total includes every line, including those skipped just below.
                dblImporteTotal = dblImporteTotal + dblImportePorFormasDePago

                ' Zero lines produce no queue row and no DiarioCaja line, and are never added to
                ' arlNumeroDeCobros.
                If Venta.RedondearDecimalesImporte(dblImportePorFormasDePago, Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")) = 0 Then
                    Continue For
                End If

                ' For a Cobro, grid lines are posted only when the receipts settled by non-credit
                ' forms do not already add up to the total. With 100 total and 100 of cash
                ' receipts already journaled, no grid line is written again.
                If TipoMovimientoDeFondos = Constantes.TipoMovimientoDeFondos.Pago OrElse _
                    TipoMovimientoDeFondos = Constantes.TipoMovimientoDeFondos.SalidaDeFondos OrElse _
                    (TipoMovimientoDeFondos = Constantes.TipoMovimientoDeFondos.Cobro AndAlso dblImportePago <> dblImporteTotalFinal) Then


                    ' When those receipts exceed the total, the first smaller line absorbs the
                    ' excess once. With dblImportePago 120, total 100 and a line of 100, the line
                    ' becomes -20 and dblImportePago drops to 0, so later lines are posted as they
                    ' are.
                    If TipoMovimientoDeFondos = Constantes.TipoMovimientoDeFondos.Cobro AndAlso dblImportePago <> 0 AndAlso dblImportePago > dblImporteTotalFinal AndAlso dblImportePorFormasDePago < dblImportePago Then
                        dblImportePorFormasDePago = dblImportePorFormasDePago - dblImportePago
                        dblImportePago = 0
                    End If


                    'Actualizar la Cola de la Tabla de Importes ImportesMovimiento
                    drwNew = dttImportesMovimiento.NewRow
                    ' Every posted line is queued in dttImportesMovimiento with the raw grid
                    ' values. The queued amounts are read from the grid, so the adjustment above
                    ' does not reach them.
                    drwNew("FormaDePago") = sFormaDePago
                    drwNew("DocumentoDePago") = GridView.GetRowCellValue(iIdRecibo, GridView.Columns("DocumentoDePago"))
                    drwNew("Importe") = GridView.GetRowCellValue(iIdRecibo, GridView.Columns("Importe"))
                    drwNew("ImporteDivisaOrigen") = GridView.GetRowCellValue(iIdRecibo, GridView.Columns("ImporteDivisaOrigen"))
                    dttImportesMovimiento.Rows.Add(drwNew)

                    ' A Pago paid with the issued-voucher code, when voucher payments are enabled,
                    ' flags that a voucher is being created and keeps its amount. The difference
                    ' phase relies on both values.
                    If TipoMovimientoDeFondos = Constantes.TipoMovimientoDeFondos.Pago AndAlso Pagos.Configuracion.blnActivarFPVales = True AndAlso sFormaDePago = FormasDePago.Configuracion.strCodigoValeEmitido Then
                        bCreandoVale = True
                        dImporteValeCreado = GridView.GetRowCellValue(iIdRecibo, GridView.Columns("Importe"))
                    End If

                    ' The description and concept start from the selected concept on each line.
                    ' Only the credit case below overrides them.
                    strDescripcion = Mid(dttConceptos.Rows(CInt(txtIdConcepto.EditValue) - 1).Item("Descripcion") & " - " & txtDescripcion.Text, 1, 50)
                    strIdConcepto = dttConceptos.Rows(CInt(txtIdConcepto.EditValue) - 1).Item("IdConcepto")
                    ' sCobroOPago defaults to 'C'. The Pago and SalidaDeFondos cases change it to
                    ' 'P'.
                    sFormatoDocumento = "" : sSerieFicticia = "" : sCobroOPago = "C"

                    ' Each movement type brings its own document format and print setting. The
                    ' series is SerieFacturas for a client collection or a Pago that creates a
                    ' voucher for a client, and the plain store series otherwise.
                    Select Case TipoMovimientoDeFondos
                        Case Constantes.TipoMovimientoDeFondos.Cobro
                            sFormatoDocumento = Impresion.Cobros.strFormatoDocumento
                            If intIdCliente <> 0 Then
                                sSerieFicticia = dttTienda.Rows(0).Item("SerieFacturas")
                            Else
                                sSerieFicticia = dttTienda.Rows(0).Item("Serie")
                            End If
                            bImprimir = Impresion.Cobros.blnImprimir
                            ' A line whose amount equals the aggregate credit amount keeps the
                            ' selected concept if its Asiento is 4. Otherwise it takes the 'CO'
                            ' concept when that exists.
                            If blnTodosCobradosPorCredito Then
                                If dblTotalIgual = dblImportePorFormasDePago Then
                                    arlDataRow = dttConceptos.Select("IdConcepto='" & strIdConcepto & "'", "IdConcepto")
                                    If arlDataRow.Length > 0 AndAlso arlDataRow(0).Item("Asiento") <> 4 Then arlDataRow = dttConceptos.Select("IdConcepto='CO'", "IdConcepto")
                                    If arlDataRow.Length > 0 Then
                                        strDescripcion = Mid(arlDataRow(0).Item("Descripcion") & " - " & txtDescripcion.Text, 1, 50)
                                        strIdConcepto = arlDataRow(0).Item("IdConcepto")
                                    End If
                                End If
                            End If
                        Case Constantes.TipoMovimientoDeFondos.Pago
                            sCobroOPago = "P"
                            sFormatoDocumento = Impresion.Pagos.strFormatoDocumento
                            If bCreandoVale Then
                                If intIdCliente <> 0 Then
                                    sSerieFicticia = dttTienda.Rows(0).Item("SerieFacturas")
                                Else
                                    sSerieFicticia = dttTienda.Rows(0).Item("Serie")
                                End If
                            Else
                                sSerieFicticia = dttTienda.Rows(0).Item("Serie")
                            End If
                            bImprimir = Impresion.Pagos.blnImprimir
                        Case Constantes.TipoMovimientoDeFondos.SalidaDeFondos
                            sCobroOPago = "P"
                            sFormatoDocumento = Impresion.SalidaDeFondos.strFormatoDocumento
                            sSerieFicticia = dttTienda.Rows(0).Item("Serie")
                            bImprimir = Impresion.SalidaDeFondos.blnImprimir
                    End Select


                    ' Grid lines are inserted with CobradoACredito = 0, which distinguishes them
                    ' from the receipt and aggregate lines above. The signed, possibly adjusted
                    ' amount is what gets written.
                    sSQL = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Concepto, "
                    sSQL = sSQL & " FormaDePago, CobroOPago, Importe, Situacion, Vendedor,ConceptoId, Cliente, Divisa,"
                    sSQL = sSQL & " CodigoDeCliente, Serie, Impreso, Cancelado, PosicionCinta, FormatoDocumento, EnviadoACentral,CobradoACredito)"
                    sSQL = sSQL & " VALUES (" & Aplicacion.intNumeroDeTienda & "," & Aplicacion.intNumeroDeCaja & _
                    ",CONVERT(Datetime,'" & dteFechaMovimiento & "',103),"
                    sSQL = sSQL & "0,"
                    sSQL = sSQL & "N'" & Replace(strDescripcion, "'", "''") & "',"
                    sSQL = sSQL & "N'" & ComillasSQL(sFormaDePago) & "',"
                    sSQL = sSQL & "N'" & sCobroOPago & "',"
                    sSQL = sSQL & Replace(dblImportePorFormasDePago, Aplicacion.sSeparadorDecimales, ".") & ","
                    sSQL = sSQL & "'P'," & Parametros.General.Configuracion.dttVendedorHabitual.Rows(0).Item("Vendedor") & ","
                    sSQL = sSQL & "N'" & ComillasSQL(strIdConcepto) & "',"
                    If intIdCliente > 0 Then
                        sSQL = sSQL & intIdCliente & ","
                    Else
                        sSQL = sSQL & "null,"
                    End If
                    sSQL = sSQL & "'" & ComillasSQL(Aplicacion.strDivisa) & "',"
                    If intIdCliente > 0 Then
                        sSQL = sSQL & intIdCliente & ","
                    Else
                        sSQL = sSQL & "null,"
                    End If
                    sSQL = sSQL & "'" & ComillasSQL(sSerieFicticia) & "',"
                    sSQL = sSQL & IIf(bImprimir = True, 1, 0) & ",0,"
                    sSQL = sSQL & lngPosicionCinta & ",N'" & ComillasSQL(sFormatoDocumento) & "',0,0)"

                    If Aplicacion.blnSQLCompac = False Then
                        sSQL = sSQL & " ;SELECT scope_identity();"
                        lngPosicionRelacionada = CType(VGSQL.ExecuteSQLScalar(sSQL, True), Long)
                    Else
                        VGSQL.ExecuteSQL(sSQL, False, True)
                        sSQL = "SELECT @@IDENTITY"
                        lngPosicionRelacionada = CType(VGSQL.ExecuteSQLScalar(sSQL, True), Long)
                    End If
                    ' As with the receipt lines, Ticket is set to the row's own identity right
                    ' after the insert.
                    VGSQL.ExecuteSQL("UPDATE DiarioCaja SET Ticket=" & lngPosicionRelacionada & " WHERE Posicion=" & lngPosicionRelacionada, False, True)

                    ' The journal position and series of the issued-voucher line are published in
                    ' form fields, where other code can pick up the document that created the
                    ' voucher.
                    If bCreandoVale AndAlso sFormaDePago = FormasDePago.Configuracion.strCodigoValeEmitido Then
                        lNumeroDocPagoVale = lngPosicionRelacionada
                        sSeriePagoVale = sSerieFicticia
                    End If

                    If TipoMovimientoDeFondos = Constantes.TipoMovimientoDeFondos.Cobro Then

                        ' This sign test has no bEsACredito term. A negative-voucher Cobro
                        ' therefore still gets a treasury movement per grid line here even when
                        ' bEsACredito is False.
                        If ImporteValesSeleccionados > 0 AndAlso dblImporteTotalFinal > 0 OrElse ImporteValesSeleccionados < 0 AndAlso dblImporteTotalFinal < 0 Then
                            ' The document number comes from the free-text description. "Ticket:
                            ' 1234" yields 1234, and "Tickets: 12,34" yields the text after the
                            ' last comma, 34. Anything else falls back to the new DiarioCaja
                            ' position.
                            If InStr(txtDescripcion.Text, ",") = 0 AndAlso InStr(txtDescripcion.Text, ":") > 0 AndAlso IsNumeric(Mid(txtDescripcion.Text, InStr(txtDescripcion.Text, ":") + 1)) Then
                                lngPosicion = CType(Trim(Mid(txtDescripcion.Text, InStr(txtDescripcion.Text, ":") + 1)), Long)
                            Else
                                If InStr(txtDescripcion.Text, ",") > 0 AndAlso InStr(txtDescripcion.Text, ":") > 0 AndAlso IsNumeric(Mid(Mid(txtDescripcion.Text, InStr(txtDescripcion.Text, ":") + 1), InStrRev(Mid(txtDescripcion.Text, InStr(txtDescripcion.Text, ":") + 1), ",") + 1)) Then
                                    lngPosicion = CType(Mid(Mid(txtDescripcion.Text, InStr(txtDescripcion.Text, ":") + 1), InStrRev(Mid(txtDescripcion.Text, InStr(txtDescripcion.Text, ":") + 1), ",") + 1), Long)
                                Else
                                    lngPosicion = lngPosicionRelacionada
                                End If
                            End If
                            'Insertar el movimiento en la Tesoreria del Cliente/Proveedor
                            If Aplicacion.blnUtilizarWS = True AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineClienteTesoreria") Then
                                ' The web-service variant receives the same fields as the local
                                ' insert below. A False result rolls back and leaves.
                                If Not InsertarMovimientoClienteWS(intIdCliente, IIf(dttDatosCliente.Rows(0).Item("CuentaContable") Is DBNull.Value, "", dttDatosCliente.Rows(0).Item("CuentaContable")), dteFechaMovimiento.Date, _
                                                                  Conceptos.Configuracion.strCodigoNuestroCobro, Conceptos.Configuracion.strDescripcionNuestroCobro, _
                                                                  dttTienda.Rows(0).Item("SerieFacturas"), lngPosicion, dblImportePorFormasDePago, "H", "", TipoDocumento.TPVCobro, _
                                                                  Aplicacion.intNumeroDeTienda, strIdMovimientoCliente) Then
                                    If Aplicacion.blnSQLCompac = True Then
                                        Aplicacion.TransactionCobrarCOMPACT.Rollback()
                                    Else
                                        Aplicacion.TransactionCobrarSQL.Rollback()
                                    End If
                                    Exit Sub
                                End If
                            Else
                                ' Each posted grid amount becomes its own credit ('H') treasury
                                ' movement, numbered with the document number parsed above.
                                sSQL = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                                sSQL = sSQL & " DescripcionConcepto,GeneradoPorTpvNet, NumeroDeTienda,Cuenta)"
                                sSQL = sSQL & " VALUES ("
                                sSQL = sSQL & intIdCliente & ",CONVERT(Datetime,'" & dteFechaMovimiento.Date & "',103),'" & ComillasSQL(dttTienda.Rows(0).Item("SerieFacturas")) & "',"
                                sSQL = sSQL & lngPosicion & ","
                                sSQL = sSQL & Replace(dblImportePorFormasDePago, Aplicacion.sSeparadorDecimales, ".") & ","
                                sSQL = sSQL & TipoDocumento.TPVCobro & ",'H',"
                                sSQL = sSQL & "'" & ComillasSQL(Conceptos.Configuracion.strCodigoNuestroCobro) & "','" & ComillasSQL(Conceptos.Configuracion.strDescripcionNuestroCobro) & "',"
                                sSQL = sSQL & "1," & Aplicacion.intNumeroDeTienda & ","
                                If Not dttDatosCliente.Rows(0).Item("CuentaContable") Is DBNull.Value Then
                                    sSQL = sSQL & "'" & ComillasSQL(dttDatosCliente.Rows(0).Item("CuentaContable")) & "')"
                                Else
                                    sSQL = sSQL & "null)"
                                End If

                                If Aplicacion.blnSQLCompac = False Then
                                    sSQL = sSQL & " ;SELECT scope_identity();"
                                    lngPosicionMovimiento = CType(VGSQL.ExecuteSQLScalar(sSQL, True), Long)
                                Else
                                    VGSQL.ExecuteSQL(sSQL, False, True)
                                    sSQL = "SELECT @@IDENTITY"
                                    lngPosicionMovimiento = CType(VGSQL.ExecuteSQLScalar(sSQL, True), Long)
                                End If

                                ' The id and Justificante are built exactly as for receipt
                                ' movements. The id is then written into the DiarioCaja line just
                                ' posted.
                                strIdMovimientoCliente = IIf(SoyCentral() = True, "C", Aplicacion.intNumeroDeTienda) & "-" & lngPosicionMovimiento
                                sSQL = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                                sSQL = String.Format(sSQL, ComillasSQL(strIdMovimientoCliente), ComillasSQL("MC" & Strings.Left(dttTienda.Rows(0).Item("SerieFacturas") & "000", 3) & Strings.Right(dteFechaMovimiento.Date.Year, 2) _
                                                     & Strings.Right("00000000" & strIdMovimientoCliente.Substring(InStr(strIdMovimientoCliente, "-")), 8)), lngPosicionMovimiento)
                                VGSQL.ExecuteSQL(sSQL, False, True)
                            End If
                            'actualiza el movimiento del diario con el movimiento de Cliente
                            VGSQL.ExecuteSQL("UPDATE DiarioCaja SET IdMovimientoCliente='" & ComillasSQL(strIdMovimientoCliente) & "' WHERE Posicion=" & lngPosicionRelacionada, False, True)
                        End If
                    End If
                    ' arlNumeroDeCobros collects the DiarioCaja positions of posted grid lines
                    ' only. The difference phase reads them back from the database.
                    arlNumeroDeCobros.Add(lngPosicionRelacionada)

                End If
            Next

            'Grabar la Diferencia

            If TipoMovimientoDeFondos = Constantes.TipoMovimientoDeFondos.Cobro OrElse (TipoMovimientoDeFondos = Constantes.TipoMovimientoDeFondos.Pago AndAlso Pagos.Configuracion.blnActivarFPVales = True AndAlso bCreandoVale = True) Then
                'Diferencia>0...
                If dblRestoDeImportes <> 0 Then
                    ' Declared Nothing here and loaded from the first posted line, or from each
                    ' line in turn, depending on the branch.
                    Dim dttMovimiento As DataTable = Nothing

                    ' The client is reloaded because this phase can also run for a Pago, where the
                    ' receipt phase did not load it.
                    dttDatosCliente = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & intIdCliente, False, True)

                    ' A gap with selected receipts and a total different from the vouchers is
                    ' booked against the first posted grid line. The other branch handles
                    ' collections without receipts or with an exact match.
                    If arlRecibos.Count > 0 AndAlso dblImporteTotalFinal <> ImporteValesSeleccionados Then
                        ' If no grid line was posted, indexing item 0 of the empty list raises an
                        ' exception, which the Catch rolls back, logs and rethrows.
                        dttMovimiento = VGSQL.ExecuteSQL2DT("SELECT * FROM DiarioCaja WHERE Posicion=" & arlNumeroDeCobros(0), False, True)

                        ' Less collected than vouchered, with both amounts of the same sign,
                        ' creates a "PC" receipt for |resto| under the credit code. Vouchers 100
                        ' and total 80 give 20. Otherwise an "AN" advance of -|resto| is created
                        ' under the line's payment form: vouchers 80 and total 100 give -20. In
                        ' the PC case lngPosicion keeps the value from the grid loop.
                        If ImporteValesSeleccionados < 0 AndAlso dblImporteTotalFinal < 0 AndAlso dblImporteTotalFinal < ImporteValesSeleccionados OrElse ImporteValesSeleccionados > 0 AndAlso dblImporteTotalFinal > 0 AndAlso dblImporteTotalFinal < ImporteValesSeleccionados Then
                            dblImporteSinDescuento = (Math.Abs(dblRestoDeImportes))
                            strIdMovimientoClienteNuevoAnticipo = "PC"
                            sSerieFicticia = FormasDePago.Configuracion.strCodigoCredito
                        Else
                            dblImporteSinDescuento = (Math.Abs(dblRestoDeImportes) * -1)
                            strIdMovimientoClienteNuevoAnticipo = "AN"
                            sSerieFicticia = dttMovimiento.Rows(0).Item("FormaDePago")
                            lngPosicion = lngPosicionRelacionada
                        End If

                        ' When both amounts are positive, only a receipt is created, with no
                        ' treasury movement. Mixed or negative signs go to the branch that also
                        ' writes a Debe/Haber treasury entry.
                        If ImporteValesSeleccionados > 0 AndAlso dblImporteTotalFinal > 0 Then
                            If Aplicacion.blnUtilizarWS = True AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineClienteTesoreria") Then
                                ' The web-service receipt uses the same field set as the local
                                ' insert below, including a Justificante built from the newest
                                ' client movement id.
                                If Not InsertarReciboWS(Aplicacion.ObtenerFecha(False), lngPosicion, dteFechaMovimiento.Date, _
                                                        dteFechaMovimiento.Date, dblImporteSinDescuento, intIdCliente, _
                                                        sSerieFicticia, False, 1, False, Venta.Vendedor.Rows(0).Item("Vendedor"), _
                                                        strIdMovimientoClienteNuevoAnticipo, Aplicacion.strDivisa, dblImporteSinDescuento, Aplicacion.strDivisa1, dblImporteSinDescuento * Aplicacion.dblFactorCambioDeDivisaADivisa1, _
                                                        dttMovimiento.Rows(0).Item("Serie"), "MC" & Strings.Left(dttMovimiento.Rows(0).Item("Serie") & "000", 3) _
                                                        & Strings.Right(dteFechaMovimiento.Date.Year, 2) & Strings.Right("00000000" & strIdMovimientoCliente.Substring(InStr(strIdMovimientoCliente, "-")), 8), _
                                                        Aplicacion.intNumeroDeTienda, TipoDocumento.TPVCobro, Year(dteFechaMovimiento.Date), dttMovimiento.Rows(0).Item("Serie"), lngPosicionRelacionada, True) Then
                                    If Aplicacion.blnSQLCompac = True Then
                                        Aplicacion.TransactionCobrarCOMPACT.Rollback()
                                    Else
                                        Aplicacion.TransactionCobrarSQL.Rollback()
                                    End If
                                    Exit Sub
                                End If
                            Else
                                ' Situacion takes the "PC" or "AN" marker, and NumeroDocumento
                                ' doubles as NumeroDocumentoOrigen. Importe1 is the plain amount
                                ' and Importe2 is the amount times the currency factor rounded to
                                ' the company's decimals, so 20 at a factor of 1.1 gives 22.
                                sSQL = "INSERT INTO Recibos (NumeroRecibo,FechaExpedicion,NumeroDocumento,FechaDocumento,FechaVencimiento,Importe,CodigoDeCliente,FormaDePago,"
                                sSQL = sSQL & " Contabilizado,TipoDocumento,Situacion,Divisa1,Divisa2,Importe1,Importe2,Serie,NumeroDeTienda,Justificante,AñoDocumentoOrigen,"
                                sSQL = sSQL & " NumeroDocumentoOrigen,SerieDocumentoOrigen,Vendedor,EsACuenta)"
                                sSQL = sSQL & " VALUES ({0},CONVERT(Datetime,'{1}',103),{2},CONVERT(Datetime,'{3}',103),CONVERT(Datetime,'{3}',103),{4},{5},'{6}',0,{7},'{18}','{8}','{9}',{10},{11},'{12}',{13},'{14}',{15},{2},'{16}',{17},1)"
                                ' NuevoNumeroRecibo supplies the receipt number. The Justificante
                                ' reuses the client movement id created last in the grid loop or
                                ' receipt loop.
                                sSQL = String.Format(sSQL, NuevoNumeroRecibo, Aplicacion.ObtenerFecha(False), lngPosicion, dteFechaMovimiento.Date _
                                                    , Replace(CStr(dblImporteSinDescuento), Aplicacion.sSeparadorDecimales, "."), intIdCliente, ComillasSQL(sSerieFicticia) _
                                                    , TipoDocumento.TPVCobro, ComillasSQL(Aplicacion.strDivisa), ComillasSQL(Aplicacion.strDivisa1) _
                                                    , Replace(CStr(dblImporteSinDescuento), Aplicacion.sSeparadorDecimales, ".") _
                                                    , Replace(CStr(Math.Round(dblImporteSinDescuento * Aplicacion.dblFactorCambioDeDivisaADivisa1, Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))), Aplicacion.sSeparadorDecimales, ".") _
                                                    , ComillasSQL(dttMovimiento.Rows(0).Item("Serie")), Aplicacion.intNumeroDeTienda, ComillasSQL("MC" & Strings.Left(dttMovimiento.Rows(0).Item("Serie") & "000", 3) _
                                                    & Strings.Right(dteFechaMovimiento.Date.Year, 2) & Strings.Right("00000000" & strIdMovimientoCliente.Substring(InStr(strIdMovimientoCliente, "-")), 8)), Year(dteFechaMovimiento.Date), ComillasSQL(dttMovimiento.Rows(0).Item("Serie")), Venta.Vendedor.Rows(0).Item("Vendedor"), ComillasSQL(strIdMovimientoClienteNuevoAnticipo), lngPosicionRelacionada)
                                VGSQL.ExecuteSQL(sSQL, False, True)

                            End If
                        Else
                            'Anticipo Tipo Haber o Debe
                            Dim strDH As String
                            ' Both amounts negative with the total below the vouchers is posted as
                            ' debit ('D'). For vouchers -100 and total -120 the entry is 20 on the
                            ' debit side. Every other case in this branch is credit ('H').
                            If ImporteValesSeleccionados < 0 AndAlso dblImporteTotalFinal < 0 AndAlso dblImporteTotalFinal < ImporteValesSeleccionados Then
                                strDH = "D"
                            Else
                                strDH = "H"
                            End If
                            If Aplicacion.blnUtilizarWS = True AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineClienteTesoreria") Then
                                ' One web-service call records both the treasury movement and the
                                ' matching receipt that the local path writes in two steps.
                                If Not GrabarTesoreriaWS(intIdCliente, IIf(dttDatosCliente.Rows(0).Item("CuentaContable") Is DBNull.Value, "", dttDatosCliente.Rows(0).Item("CuentaContable")), dteFechaMovimiento.Date, _
                                                         Conceptos.Configuracion.strCodigoNuestroCobro, Conceptos.Configuracion.strDescripcionNuestroCobro, _
                                                         dttTienda.Rows(0).Item("SerieFacturas"), lngPosicionRelacionada, Math.Abs(dblRestoDeImportes), strDH, "", TipoDocumento.TPVCobro, _
                                                         Aplicacion.intNumeroDeTienda, strIdMovimientoCliente, _
                                                         0, Aplicacion.ObtenerFecha(False), lngPosicionRelacionada, dteFechaMovimiento.Date, _
                                                        dteFechaMovimiento.Date, dblImporteSinDescuento, intIdCliente, sSerieFicticia, False, 1, False, Venta.Vendedor.Rows(0).Item("Vendedor"), strIdMovimientoClienteNuevoAnticipo, Aplicacion.strDivisa, dblImporteSinDescuento, Aplicacion.strDivisa1, dblImporteSinDescuento * Aplicacion.dblFactorCambioDeDivisaADivisa1, _
                                                        dttMovimiento.Rows(0).Item("Serie"), "MC" & Strings.Left(dttMovimiento.Rows(0).Item("Serie") & "000", 3) _
                                                        & Strings.Right(dteFechaMovimiento.Date.Year, 2) & Strings.Right("00000000" & strIdMovimientoCliente.Substring(InStr(strIdMovimientoCliente, "-")), 8), _
                                                        Aplicacion.intNumeroDeTienda, TipoDocumento.TPVCobro, Year(dteFechaMovimiento.Date), dttMovimiento.Rows(0).Item("Serie"), lngPosicionRelacionada, True, True, "") Then
                                    If Aplicacion.blnSQLCompac = True Then
                                        Aplicacion.TransactionCobrarCOMPACT.Rollback()
                                    Else
                                        Aplicacion.TransactionCobrarSQL.Rollback()
                                    End If
                                    Exit Sub
                                End If
                            Else

                                ' The local path first writes the treasury movement for |resto| on
                                ' the chosen side, numbered with the last DiarioCaja position,
                                ' then builds its id and Justificante the same way as above.
                                sSQL = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                                sSQL = sSQL & " DescripcionConcepto,GeneradoPorTpvNet, NumeroDeTienda,Cuenta)"
                                sSQL = sSQL & " VALUES ("
                                sSQL = sSQL & intIdCliente & ",CONVERT(Datetime,'" & dteFechaMovimiento.Date & "',103),'" & ComillasSQL(dttTienda.Rows(0).Item("SerieFacturas")) & "',"
                                sSQL = sSQL & lngPosicionRelacionada & ","
                                sSQL = sSQL & Replace(Math.Abs(dblRestoDeImportes), Aplicacion.sSeparadorDecimales, ".") & ","
                                sSQL = sSQL & TipoDocumento.TPVCobro & ","
                                sSQL = sSQL & "'" & strDH & "',"
                                sSQL = sSQL & "'" & ComillasSQL(Conceptos.Configuracion.strCodigoNuestroCobro) & "','" & ComillasSQL(Conceptos.Configuracion.strDescripcionNuestroCobro) & "',"
                                sSQL = sSQL & "1," & Aplicacion.intNumeroDeTienda & ","
                                If Not dttDatosCliente.Rows(0).Item("CuentaContable") Is DBNull.Value Then
                                    sSQL = sSQL & "'" & ComillasSQL(dttDatosCliente.Rows(0).Item("CuentaContable")) & "')"
                                Else
                                    sSQL = sSQL & "null)"
                                End If

                                If Aplicacion.blnSQLCompac = False Then
                                    sSQL = sSQL & " ;SELECT scope_identity();"
                                    lngPosicionMovimiento = CType(VGSQL.ExecuteSQLScalar(sSQL, True), Long)
                                Else
                                    VGSQL.ExecuteSQL(sSQL, False, True)
                                    sSQL = "SELECT @@IDENTITY"
                                    lngPosicionMovimiento = CType(VGSQL.ExecuteSQLScalar(sSQL, True), Long)
                                End If

                                strIdMovimientoCliente = IIf(SoyCentral() = True, "C", Aplicacion.intNumeroDeTienda) & "-" & lngPosicionMovimiento
                                sSQL = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                                sSQL = String.Format(sSQL, ComillasSQL(strIdMovimientoCliente), ComillasSQL("MC" & Strings.Left(dttTienda.Rows(0).Item("SerieFacturas") & "000", 3) & Strings.Right(dteFechaMovimiento.Date.Year, 2) _
                                                     & Strings.Right("00000000" & strIdMovimientoCliente.Substring(InStr(strIdMovimientoCliente, "-")), 8)), lngPosicionMovimiento)
                                VGSQL.ExecuteSQL(sSQL, False, True)

                                ' The receipt written next reuses the movement id just created for
                                ' its Justificante, which ties the two rows together.
                                sSQL = "INSERT INTO Recibos (NumeroRecibo,FechaExpedicion,NumeroDocumento,FechaDocumento,FechaVencimiento,Importe,CodigoDeCliente,FormaDePago,"
                                sSQL = sSQL & " Contabilizado,TipoDocumento,Situacion,Divisa1,Divisa2,Importe1,Importe2,Serie,NumeroDeTienda,Justificante,AñoDocumentoOrigen,"
                                sSQL = sSQL & " NumeroDocumentoOrigen,SerieDocumentoOrigen,Vendedor,EsACuenta)"
                                sSQL = sSQL & " VALUES ({0},CONVERT(Datetime,'{1}',103),{2},CONVERT(Datetime,'{3}',103),CONVERT(Datetime,'{3}',103),{4},{5},'{6}',0,{7},'{18}','{8}','{9}',{10},{11},'{12}',{13},'{14}',{15},{2},'{16}',{17},1)"
                                sSQL = String.Format(sSQL, NuevoNumeroRecibo, Aplicacion.ObtenerFecha(False), lngPosicionRelacionada, dteFechaMovimiento.Date _
                                                    , Replace(CStr(dblImporteSinDescuento), Aplicacion.sSeparadorDecimales, "."), intIdCliente, ComillasSQL(sSerieFicticia) _
                                                    , TipoDocumento.TPVCobro, ComillasSQL(Aplicacion.strDivisa), ComillasSQL(Aplicacion.strDivisa1) _
                                                    , Replace(CStr(dblImporteSinDescuento), Aplicacion.sSeparadorDecimales, ".") _
                                                    , Replace(CStr(Math.Round(dblImporteSinDescuento * Aplicacion.dblFactorCambioDeDivisaADivisa1, Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))), Aplicacion.sSeparadorDecimales, ".") _
                                                    , ComillasSQL(dttMovimiento.Rows(0).Item("Serie")), Aplicacion.intNumeroDeTienda, ComillasSQL("MC" & Strings.Left(dttMovimiento.Rows(0).Item("Serie") & "000", 3) _
                                                    & Strings.Right(dteFechaMovimiento.Date.Year, 2) & Strings.Right("00000000" & strIdMovimientoCliente.Substring(InStr(strIdMovimientoCliente, "-")), 8)), Year(dteFechaMovimiento.Date), ComillasSQL(dttMovimiento.Rows(0).Item("Serie")), Venta.Vendedor.Rows(0).Item("Vendedor"), ComillasSQL(strIdMovimientoClienteNuevoAnticipo))
                                VGSQL.ExecuteSQL(sSQL, False, True)
                            End If
                            ' The first posted grid line, not the last, is linked to the new
                            ' client movement.
                            VGSQL.ExecuteSQL("UPDATE DiarioCaja SET IdMovimientoCliente ='" & ComillasSQL(strIdMovimientoCliente) & "' WHERE Posicion=" & dttMovimiento.Rows(0).Item("Posicion"), False, True)

                        End If
                    Else
                        ' With blnIgnorarCartera set, no advance or receipt is generated for the
                        ' posted lines.
                        If Not Cobros.Configuracion.blnIgnorarCartera Then
                            'Grabar la Diferencia
                            For iIdRecibo = 0 To arlNumeroDeCobros.Count - 1
                                ' Each posted line is reread from DiarioCaja so its stored amount,
                                ' payment form and series drive the advance.
                                dttMovimiento = VGSQL.ExecuteSQL2DT("SELECT * FROM DiarioCaja WHERE Posicion=" & arlNumeroDeCobros(iIdRecibo), False, True)
                                ' AndAlso binds tighter than OrElse, so every posted line
                                ' qualifies for a Cobro. For a Pago only the issued-voucher line
                                ' whose amount equals dImporteValeCreado qualifies.
                                If TipoMovimientoDeFondos = Constantes.TipoMovimientoDeFondos.Cobro OrElse (TipoMovimientoDeFondos = Constantes.TipoMovimientoDeFondos.Pago AndAlso Pagos.Configuracion.blnActivarFPVales = True AndAlso bCreandoVale = True AndAlso dImporteValeCreado = dttMovimiento.Rows(0).Item("Importe")) AndAlso dttMovimiento.Rows(0).Item("FormaDePago") = FormasDePago.Configuracion.strCodigoValeEmitido Then
                                    If Aplicacion.blnUtilizarWS = True AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineClienteTesoreria") Then
                                        ' A Cobro uses the collection concept and document type,
                                        ' while a Pago uses the advance concept and the payment
                                        ' type. The receipt part is sent with the line amount
                                        ' negated and marked "AN".
                                        If Not GrabarTesoreriaWS(intIdCliente, IIf(dttDatosCliente.Rows(0).Item("CuentaContable") Is DBNull.Value, "", dttDatosCliente.Rows(0).Item("CuentaContable")), dteFechaMovimiento.Date, _
                                                                 IIf(TipoMovimientoDeFondos = Constantes.TipoMovimientoDeFondos.Cobro, Conceptos.Configuracion.strCodigoNuestroCobro, Conceptos.Configuracion.strCodigoAnticipo), IIf(TipoMovimientoDeFondos = Constantes.TipoMovimientoDeFondos.Cobro, Conceptos.Configuracion.strDescripcionNuestroCobro, Conceptos.Configuracion.strDescripcionAnticipo), _
                                                                dttTienda.Rows(0).Item("SerieFacturas"), lngPosicionRelacionada, dttMovimiento.Rows(0).Item("Importe"), "H", "", IIf(TipoMovimientoDeFondos = Constantes.TipoMovimientoDeFondos.Cobro, TipoDocumento.TPVCobro, TipoDocumento.TPVPago), _
                                                                Aplicacion.intNumeroDeTienda, strIdMovimientoCliente, _
                                                                0, Aplicacion.ObtenerFecha(False), lngPosicionRelacionada, dteFechaMovimiento.Date, _
                                                                 dteFechaMovimiento.Date, (dttMovimiento.Rows(0).Item("Importe") * -1), intIdCliente, dttMovimiento.Rows(0).Item("FormaDePago"), _
                                                                 False, 1, False, Venta.Vendedor.Rows(0).Item("Vendedor"), "AN", Aplicacion.strDivisa, (dttMovimiento.Rows(0).Item("Importe") * -1), Aplicacion.strDivisa1, dttMovimiento.Rows(0).Item("Importe") * -1 * Aplicacion.dblFactorCambioDeDivisaADivisa1, _
                                                                 dttMovimiento.Rows(0).Item("Serie"), "MC" & Strings.Left(dttMovimiento.Rows(0).Item("Serie") & "000", 3) _
                                                                 & Strings.Right(dteFechaMovimiento.Date.Year, 2) & Strings.Right("00000000" & strIdMovimientoCliente.Substring(InStr(strIdMovimientoCliente, "-")), 8), _
                                                                 Aplicacion.intNumeroDeTienda, IIf(TipoMovimientoDeFondos = Constantes.TipoMovimientoDeFondos.Cobro, TipoDocumento.TPVCobro, TipoDocumento.TPVPago), Year(dteFechaMovimiento.Date), dttMovimiento.Rows(0).Item("Serie"), lngPosicionRelacionada, True, True, "") Then
                                            If Aplicacion.blnSQLCompac = True Then
                                                Aplicacion.TransactionCobrarCOMPACT.Rollback()
                                            Else
                                                Aplicacion.TransactionCobrarSQL.Rollback()
                                            End If
                                            Exit Sub
                                        End If
                                    Else
                                        'Generar un Anticipo en el Cliente y de esa forma tener la contrapartida para que no se descuadre
                                        sSQL = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                                        ' The counter movement is a credit ('H') of the line's
                                        ' stored amount. Its document number is
                                        ' lngPosicionRelacionada, the last DiarioCaja position
                                        ' created in the grid loop, for every line processed here.
                                        sSQL = sSQL & " DescripcionConcepto,GeneradoPorTpvNet, NumeroDeTienda,Cuenta)"
                                        sSQL = sSQL & " VALUES ("
                                        sSQL = sSQL & intIdCliente & ",CONVERT(Datetime,'" & dteFechaMovimiento.Date & "',103),'" & ComillasSQL(dttTienda.Rows(0).Item("SerieFacturas")) & "',"
                                        sSQL = sSQL & lngPosicionRelacionada & ","
                                        sSQL = sSQL & Replace(dttMovimiento.Rows(0).Item("Importe"), Aplicacion.sSeparadorDecimales, ".") & ","
                                        ' The document type and concept follow the movement type,
                                        ' matching the web-service branch above.
                                        If TipoMovimientoDeFondos = Constantes.TipoMovimientoDeFondos.Cobro Then
                                            sSQL = sSQL & TipoDocumento.TPVCobro & ","
                                        Else
                                            sSQL = sSQL & TipoDocumento.TPVPago & ","
                                        End If
                                        sSQL = sSQL & "'H',"
                                        If TipoMovimientoDeFondos = Constantes.TipoMovimientoDeFondos.Cobro Then
                                            sSQL = sSQL & "'" & ComillasSQL(Conceptos.Configuracion.strCodigoNuestroCobro) & "','" & ComillasSQL(Conceptos.Configuracion.strDescripcionNuestroCobro) & "',"
                                        Else
                                            sSQL = sSQL & "'" & ComillasSQL(Conceptos.Configuracion.strCodigoAnticipo) & "','" & ComillasSQL(Conceptos.Configuracion.strDescripcionAnticipo) & "',"
                                        End If
                                        sSQL = sSQL & "1," & Aplicacion.intNumeroDeTienda & ","
                                        If Not dttDatosCliente.Rows(0).Item("CuentaContable") Is DBNull.Value Then
                                            sSQL = sSQL & "'" & ComillasSQL(dttDatosCliente.Rows(0).Item("CuentaContable")) & "')"
                                        Else
                                            sSQL = sSQL & "null)"
                                        End If

                                        If Aplicacion.blnSQLCompac = False Then
                                            sSQL = sSQL & " ;SELECT scope_identity();"
                                            lngPosicionMovimiento = CType(VGSQL.ExecuteSQLScalar(sSQL, True), Long)
                                        Else
                                            VGSQL.ExecuteSQL(sSQL, False, True)
                                            sSQL = "SELECT @@IDENTITY"
                                            lngPosicionMovimiento = CType(VGSQL.ExecuteSQLScalar(sSQL, True), Long)
                                        End If

                                        strIdMovimientoCliente = IIf(SoyCentral() = True, "C", Aplicacion.intNumeroDeTienda) & "-" & lngPosicionMovimiento
                                        sSQL = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
                                        sSQL = String.Format(sSQL, ComillasSQL(strIdMovimientoCliente), ComillasSQL("MC" & Strings.Left(dttTienda.Rows(0).Item("SerieFacturas") & "000", 3) & Strings.Right(dteFechaMovimiento.Date.Year, 2) _
                                                             & Strings.Right("00000000" & strIdMovimientoCliente.Substring(InStr(strIdMovimientoCliente, "-")), 8)), lngPosicionMovimiento)
                                        VGSQL.ExecuteSQL(sSQL, False, True)

                                        ' de paso, tb lo insertamos en la tabla recibos para que no se descuadre
                                        sSQL = "INSERT INTO Recibos (NumeroRecibo,FechaExpedicion,NumeroDocumento,FechaDocumento,FechaVencimiento,Importe,CodigoDeCliente,FormaDePago,"
                                        sSQL = sSQL & " Contabilizado,TipoDocumento,Situacion,Divisa1,Divisa2,Importe1,Importe2,Serie,NumeroDeTienda,Justificante,AñoDocumentoOrigen,"
                                        sSQL = sSQL & " NumeroDocumentoOrigen,SerieDocumentoOrigen,Vendedor,EsACuenta)"
                                        ' The matching receipt is written with Situacion 'AN' and
                                        ' the line amount negated, so a line of 50 produces a
                                        ' receipt of -50 alongside the 50 credit movement.
                                        sSQL = sSQL & " VALUES ({0},CONVERT(Datetime,'{1}',103),{2},CONVERT(Datetime,'{3}',103),CONVERT(Datetime,'{3}',103),{4},{5},'{6}',0,{7},'AN','{8}','{9}',{10},{11},'{12}',{13},'{14}',{15},{2},'{16}',{17},1)"
                                        sSQL = String.Format(sSQL, NuevoNumeroRecibo, Aplicacion.ObtenerFecha(False), lngPosicionRelacionada, dteFechaMovimiento.Date _
                                                            , Replace(CStr(dttMovimiento.Rows(0).Item("Importe") * -1), Aplicacion.sSeparadorDecimales, "."), intIdCliente, ComillasSQL(dttMovimiento.Rows(0).Item("FormaDePago")) _
                                                            , IIf(TipoMovimientoDeFondos = Constantes.TipoMovimientoDeFondos.Cobro, TipoDocumento.TPVCobro, TipoDocumento.TPVPago), ComillasSQL(Aplicacion.strDivisa), ComillasSQL(Aplicacion.strDivisa1) _
                                                            , Replace(CStr(dttMovimiento.Rows(0).Item("Importe") * -1), Aplicacion.sSeparadorDecimales, ".") _
                                                            , Replace(CStr(Math.Round((dttMovimiento.Rows(0).Item("Importe") * -1) * Aplicacion.dblFactorCambioDeDivisaADivisa1, Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))), Aplicacion.sSeparadorDecimales, ".") _
                                                            , ComillasSQL(dttMovimiento.Rows(0).Item("Serie")), Aplicacion.intNumeroDeTienda, ComillasSQL("MC" & Strings.Left(dttMovimiento.Rows(0).Item("Serie") & "000", 3) _
                                                            & Strings.Right(dteFechaMovimiento.Date.Year, 2) & Strings.Right("00000000" & strIdMovimientoCliente.Substring(InStr(strIdMovimientoCliente, "-")), 8)), Year(dteFechaMovimiento.Date), ComillasSQL(dttMovimiento.Rows(0).Item("Serie")), Venta.Vendedor.Rows(0).Item("Vendedor"))
                                        VGSQL.ExecuteSQL(sSQL, False, True)

                                    End If
                                    ' Each qualifying line is linked to the client movement
                                    ' created for it. On the web-service path,
                                    ' strIdMovimientoCliente is whatever value the call left in
                                    ' it.
                                    VGSQL.ExecuteSQL("UPDATE DiarioCaja SET IdMovimientoCliente ='" & ComillasSQL(strIdMovimientoCliente) & "' WHERE Posicion=" & dttMovimiento.Rows(0).Item("Posicion"), False, True)
                                End If
                            Next
                        End If
                    End If
                End If
            End If

            ' Commit is reached only when no step returned early and nothing threw. Until then,
            ' the other code sharing the connection does not see any of the rows written above.
            If Aplicacion.blnSQLCompac = True Then
                Aplicacion.TransactionCobrarCOMPACT.Commit()
            Else
                Aplicacion.TransactionCobrarSQL.Commit()
            End If

        Catch ex As Exception
            ' An exception is logged and rethrown after the rollback, so the caller neither
            ' prints nor closes with OK. A failed web-service step returns normally.
            If Aplicacion.blnSQLCompac = True Then
                Aplicacion.TransactionCobrarCOMPACT.Rollback()
            Else
                Aplicacion.TransactionCobrarSQL.Rollback()
            End If
            Aplicacion.ErrorHandler(ex.Message, Aplicacion.SeveridadError.Informacion)
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Makes a value usable inside a quoted SQL literal by doubling each single quote, so it's
    ''' becomes it''s. Convert.ToString turns Nothing or DBNull into an empty string, so NULL
    ''' columns become empty text, not SQL NULL.
    ''' </summary>
    Private Shared Function ComillasSQL(ByVal valor As Object) As String
        Return Convert.ToString(valor).Replace("'", "''")
    End Function
#End Region


End Class
