' Handles the keys and button actions of the customer order header form. Each call first checks
' the seller's permission list for the requested action, then acts on the key. Accept runs the
' payment gateway, processes the order online or locally, opens the drawer and prints. Seller and
' customer keys open pickers, and a customer change also rewrites the stored order, receipts and
' customer movements. Enter moves focus, and the SMS and F7 keys open their dialogs. The branches
' share the form's state in Pedido, EsPresupuesto, PedidoClienteCentral, blnUtilizarWS, dttTienda
' and Venta.Cliente.
Imports System.Math

Imports CynoRex.Helpers.VGSQL
Imports CynoRex.Helpers.DAL
Imports CynoRex.TPV.Net.Helpers.DAL

Imports DevExpress.Utils
Imports DevExpress.Data
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Base
Imports WinCapaManWin = TelviZa.Win.Controls

Partial Public Class frmPedidoDeClienteEditarCab
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Variables Privadas"

#End Region

#Region "Funciones Privadas"

    ''' <summary>
    ''' Returns True when the key was acted on, including when permission was refused, and False for
    ''' keys it ignores or an Enter it cannot route. Accion names the action to check against the
    ''' seller's permissions and may be omitted.
    ''' </summary>
    Private Function ProcesaTecla(ByVal sender As Object, ByVal Key As Keys, Optional ByVal Accion As String = "") As Boolean
        ' Set before any branch so the permission refusal and every handled key report True unless
        ' a branch clears it.
        ProcesaTecla = True

        ' The action is matched as a whole entry of the semicolon-delimited list, so "12" does not
        ' match inside ";112;". For example, with a list of ";ANULAR;COBRAR;", the action "ANULAR"
        ' is found. A match means the seller lacks permission, so the warning is shown and nothing
        ' else runs.
        If InStr(sPermisosVendedor, ";" + Accion + ";") > 0 Then

            XtraMessageBox.Show(CadenaTraducida("frmVentas", "msg_NoPermiso", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            Exit Function

        End If

        Select Case Key

            ' Cancel and exit behave the same: they close the modal form with Cancel and save
            ' nothing.
            Case Parametros.Navegacion.keyCancelar, Parametros.Navegacion.keySalir
                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

            Case Parametros.Navegacion.keyAceptar
                ' The wait cursor is reset to Default on every failure path inside the Try and at
                ' the end. The gateway and drawer exits below leave it as is.
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

                ' Diagnostic message boxes like this one appear only when the error-message
                ' setting is on; they trace the accept sequence.
                If Parametros.General.Configuracion.blnMostrarMensajesError = True Then MsgBox("CargaImportesPago")

                CargaImportesPago()

                ' If the gateway call with False fails, the Select is left with no DialogResult,
                ' so the form stays open and nothing has been processed yet.
                If Aplicacion.PasarelaDePago(False, TipoMovimientoDeFondos.Otros) = False Then
                    Exit Select

                End If

                If Parametros.General.Configuracion.blnMostrarMensajesError = True Then MsgBox("llamada a Procesar pedido")

                ' Stays 0 on every path except the central online one, which sets 2. The value is
                ' passed to Imprimir and ImprimirDetallePedido.
                Dim iTipoPedido As Integer = 0 'Tipo de  cual Pedido. 0-Sin Ej¡ecutar Modificaciones en Origen 
                Try


                    If Parametros.General.Configuracion.blnMostrarMensajesError = True Then MsgBox("Mi pedido es: " + Pedido.ToString)
                    ' The path is chosen in this order: a central order with the web service and
                    ' the store's OnlinePedidosCliente flag; a non-central order with the web
                    ' service and OnlineEncargos; a local quote; and otherwise a local order.
                    ' dttTienda must hold at least one row for these checks.
                    If PedidoClienteCentral = True AndAlso blnUtilizarWS = True AndAlso dttTienda.Rows(0).Item("OnlinePedidosCliente") = True Then
                        If ProcesaPCCOnline() = False Then
                            ' Each failure path calls the gateway again with True, closes the form
                            ' with Cancel and skips drawer and printing.
                            Aplicacion.PasarelaDePago(True, TipoMovimientoDeFondos.Otros)
                            Me.Cursor = System.Windows.Forms.Cursors.Default
                            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                            Exit Select
                        End If
                        iTipoPedido = 2 ' Modificaciones OnLine
                    ElseIf PedidoClienteCentral = False AndAlso blnUtilizarWS = True AndAlso dttTienda.Rows(0).Item("OnlineEncargos") = True Then
                        ' A quote goes through the quote-to-order conversion even on the online
                        ' path.
                        If EsPresupuesto = True Then
                            If ProcesaPresupuestoToEncargo() = False Then
                                Aplicacion.PasarelaDePago(True, TipoMovimientoDeFondos.Otros)
                                Me.Cursor = System.Windows.Forms.Cursors.Default
                                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                                Exit Select
                            End If
                        Else
                            ' The Boolean passed is True when Pedido is empty, which means no
                            ' order number exists yet.
                            If ProcesaEncargoOnline(Pedido = "") = False Then
                                Aplicacion.PasarelaDePago(True, TipoMovimientoDeFondos.Otros)
                                Me.Cursor = System.Windows.Forms.Cursors.Default
                                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                                Exit Select
                            End If
                        End If
                        iTipoPedido = 0

                        ' An automatic "EC" SMS to the sale's customer is sent only if the
                        ' processing step set bCambiadaSituacionOK and SMS is enabled.
                        If bCambiadaSituacionOK = True AndAlso Parametros.General.Configuracion.blnActivarSMS Then

                            EnvioAutomaticoSMS(Venta.Cliente.Rows(0)("CodigoDeCliente"), "EC")

                        End If


                    ElseIf EsPresupuesto = True Then
                        ' Local quote conversion, reached when the online-orders path does not
                        ' apply.
                        If ProcesaPresupuestoToEncargo() = False Then
                            Aplicacion.PasarelaDePago(True, TipoMovimientoDeFondos.Otros)
                            Me.Cursor = System.Windows.Forms.Cursors.Default
                            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                            Exit Select

                        Else

                            If bCambiadaSituacionOK = True AndAlso Parametros.General.Configuracion.blnActivarSMS Then

                                EnvioAutomaticoSMS(Venta.Cliente.Rows(0)("CodigoDeCliente"), "EC")

                            End If

                        End If
                    Else
                        ' Default local processing; as with the online call, the argument is True
                        ' when Pedido is empty.
                        If ProcesaPedidoCliente(Pedido = "") = False Then
                            Aplicacion.PasarelaDePago(True, TipoMovimientoDeFondos.Otros)
                            Me.Cursor = System.Windows.Forms.Cursors.Default
                            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                            Exit Select


                        Else

                            If bCambiadaSituacionOK = True AndAlso Parametros.General.Configuracion.blnActivarSMS Then

                                EnvioAutomaticoSMS(Venta.Cliente.Rows(0)("CodigoDeCliente"), "EC")

                            End If

                        End If

                    End If
                Catch ex As Exception
                    ' Any exception during processing is handled like a failed processing call:
                    ' gateway called with True, Cancel, and no drawer or printing.
                    If Parametros.General.Configuracion.blnMostrarMensajesError = True Then MsgBox("Error en procesa pedido: " & ex.Message)
                    Aplicacion.PasarelaDePago(True, TipoMovimientoDeFondos.Otros)
                    Me.Cursor = System.Windows.Forms.Cursors.Default
                    Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                    Exit Select
                End Try


                ' The drawer step runs when the form requested it or any cash-device integration
                ' is on. If the drawer process fails, the order is already processed, but printing
                ' is skipped and the form stays open.
                If (bAbrirCajon = True _
                    OrElse Parametros.Cajon.Configuracion.blnIntegracionCashLogyPOS = True _
                    OrElse Parametros.Cajon.Configuracion.blnIntegracionCashGuard = True _
                    OrElse Parametros.Cajon.Configuracion.blnIntegracionDB2Cash = True) _
                    AndAlso Aplicacion.ProcesoAperturaDeCajon("Encargo") = False Then
                    Exit Select
                End If

                ' Printing happens only after successful processing and drawer handling.
                Imprimir(iTipoPedido)

                ImprimirAnticipos()
                ' Cleared after printing so the gateway charge is not reused by a later sale.
                Aplicacion.blnCobradoConPasarelaPago = False 'para que el cobro solo se utilice una vez

                ' The detail printout is optional and uses the same order type as the main print.
                If Parametros.Impresion.PedidoClienteDetalle.blnImprimir = True Then
                    ImprimirDetallePedido(iTipoPedido)
                End If

                Me.Cursor = System.Windows.Forms.Cursors.Default
                ' OK is set only at the end of the full accept sequence.
                Me.DialogResult = System.Windows.Forms.DialogResult.OK

            ' Only a different seller triggers the change and enables Accept. Button images
            ' refresh whenever the picker returns OK.
            Case Parametros.Navegacion.keyVendedores
                Dim frmVendedor = New frmSeleccionVendedor
                With frmVendedor
                    .RedimensionarControles()
                    If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                        If .Vendedor <> Venta.Vendedor.Rows(0).Item("Vendedor") Then
                            Aplicacion.Venta.CambioDeVendedor(.Vendedor)
                            Aplicacion.PantallaPrincipal.ActualizaLiteralesVendedor()
                            BtAceptar.Enabled = True
                        End If
                        MostrarImagenBotones("VENDEDOR")
                    End If
                End With

                ' The picker is closed and disposed after use whatever its result.
                frmVendedor.Close()
                frmVendedor.Dispose()

            Case Parametros.Navegacion.keyClientes
                Dim FrmSeleccionCliente = New frmSeleccionClientes
                With FrmSeleccionCliente
                    ' The picker starts from the current customer code, so returning it unchanged
                    ' is detected as no change below.
                    .Buffer = Venta.Cliente.Rows(0)("CodigoDeCliente")
                    .OcultarCodigoDeClienteHabitual = True
                    If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                        If .Buffer <> Venta.Cliente.Rows(0)("CodigoDeCliente") Then

                            ' The old code is captured before CambioDeCliente replaces the row.
                            ' The receipt and movement updates need it to find rows still filed
                            ' under the previous customer.
                            Dim CodigoCliente As Integer = Venta.Cliente.Rows(0)("CodigoDeCliente")
                            Aplicacion.Venta.CambioDeCliente(.Buffer, Nothing)
                            Aplicacion.PantallaPrincipal.ActualizaLiteralesCliente()

                            ' Only an already saved order, not a quote, is rewritten in the
                            ' database. A new order or a quote changes only the in-memory sale.
                            If EsPresupuesto = False AndAlso Pedido <> "" Then
                                Dim serie As String = ""
                                Dim numero As Long
                                Dim Año As Integer
                                ' Splits Pedido into serie, numero and Año, which form the WHERE
                                ' key of the order update and the document key of the later
                                ' updates.
                                CodigoDeDocumento(Pedido, serie, numero, Año)
                                Dim sSql As String
                                ' Each nullable customer column is written as null when DBNull.
                                ' Flags become 1 or 0, and text is quoted with single quotes
                                ' doubled, so O'Neill becomes 'O''Neill'. Every piece ends in a
                                ' comma except the last (Nombre), so reordering the columns means
                                ' moving that comma.
                                sSql = "UPDATE PedidosClientes SET CodigoDeCliente=" & Venta.Cliente.Rows(0)("CodigoDeCliente") & ","

                                If Venta.Cliente.Rows(0)("ExentoDeIva") Is DBNull.Value Then
                                    sSql = sSql + "ClienteExentoDeIva=null,"
                                Else
                                    sSql = sSql + "ClienteExentoDeIva=" + IIf(Venta.Cliente.Rows(0)("ExentoDeIva"), 1, 0).ToString + ","
                                End If

                                If Venta.Cliente.Rows(0)("VentasConIvaIncluido") Is DBNull.Value Then
                                    sSql = sSql + "ClienteConVentasIvaIncluido=null,"
                                Else
                                    sSql = sSql + "ClienteConVentasIvaIncluido=" + IIf(Venta.Cliente.Rows(0)("VentasConIvaIncluido"), 1, 0).ToString + ","
                                End If

                                If Venta.Cliente.Rows(0)("RecargoEnElIva") Is DBNull.Value Then
                                    sSql = sSql + "ClienteConRecargoDeEquivalencia=null,"
                                Else
                                    sSql = sSql + "ClienteConRecargoDeEquivalencia=" + IIf(Venta.Cliente.Rows(0)("RecargoEnElIva"), 1, 0).ToString + ","
                                End If

                                If Venta.Cliente.Rows(0)("CodigoDeCuenta") Is DBNull.Value Then
                                    sSql = sSql + "CodigoDeCuenta=null,"
                                Else
                                    sSql = sSql + "CodigoDeCuenta='" + Replace(CStr(Venta.Cliente.Rows(0)("CodigoDeCuenta")), "'", "''") + "',"
                                End If

                                If Venta.Cliente.Rows(0)("CodigoPostalCobro") Is DBNull.Value Then
                                    sSql = sSql + "CodigoPostalCobro=null,"
                                Else
                                    sSql = sSql + "CodigoPostalCobro='" + Replace(CStr(Venta.Cliente.Rows(0)("CodigoPostalCobro")), "'", "''") + "',"
                                End If

                                If Venta.Cliente.Rows(0)("DomicilioAgenciaCobro") Is DBNull.Value Then
                                    sSql = sSql + "DomicilioAgenciaCobro=null,"
                                Else
                                    sSql = sSql + "DomicilioAgenciaCobro='" + Replace(CStr(Venta.Cliente.Rows(0)("DomicilioAgenciaCobro")), "'", "''") + "',"
                                End If

                                If Venta.Cliente.Rows(0)("PoblacionCobro") Is DBNull.Value Then
                                    sSql = sSql + "PoblacionCobro=null,"
                                Else
                                    sSql = sSql + "PoblacionCobro='" + Replace(CStr(Venta.Cliente.Rows(0)("PoblacionCobro")), "'", "''") + "',"
                                End If

                                If Venta.Cliente.Rows(0)("TipoFacturacion") Is DBNull.Value Then
                                    sSql = sSql + "TipoDeFacturacion=null,"
                                Else
                                    sSql = sSql + "TipoDeFacturacion='" + Replace(CStr(Venta.Cliente.Rows(0)("TipoFacturacion")), "'", "''") + "',"

                                End If

                                If Venta.Cliente.Rows(0)("Domicilio") Is DBNull.Value Then
                                    sSql = sSql + "DomicilioCliente=null,"
                                Else
                                    sSql = sSql + "DomicilioCliente='" + Replace(CStr(Venta.Cliente.Rows(0)("Domicilio")), "'", "''") + "',"

                                End If

                                If Venta.Cliente.Rows(0)("Poblacion") Is DBNull.Value Then
                                    sSql = sSql + "PoblacionCliente=null,"
                                Else
                                    sSql = sSql + "PoblacionCliente='" + Replace(CStr(Venta.Cliente.Rows(0)("Poblacion")), "'", "''") + "',"

                                End If

                                If Venta.Cliente.Rows(0)("CodigoPostal") Is DBNull.Value Then
                                    sSql = sSql + "CodigoPostalCliente=null,"
                                Else
                                    sSql = sSql + "CodigoPostalCliente='" + Replace(CStr(Venta.Cliente.Rows(0)("CodigoPostal")), "'", "''") + "',"

                                End If

                                If Venta.Cliente.Rows(0)("Provincia") Is DBNull.Value Then
                                    sSql = sSql + "ProvinciaCliente=null,"
                                Else
                                    sSql = sSql + "ProvinciaCliente='" + Replace(CStr(Venta.Cliente.Rows(0)("Provincia")), "'", "''") + "',"

                                End If
                                If Venta.Cliente.Rows(0)("CIF") Is DBNull.Value Then
                                    sSql = sSql + "CifCliente=null,"
                                Else
                                    sSql = sSql + "CifCliente='" + Replace(CStr(Venta.Cliente.Rows(0)("CIF")), "'", "''") + "',"
                                End If

                                If Venta.Cliente.Rows(0)("Pais") Is DBNull.Value Then
                                    sSql = sSql + "PaisCliente=null,"
                                Else
                                    sSql = sSql + "PaisCliente='" + Replace(CStr(Venta.Cliente.Rows(0)("Pais")), "'", "''") + "',"
                                End If
                                ' Country and province are each copied into two order columns: the
                                ' customer-prefixed one and the plain one.
                                If Venta.Cliente.Rows(0)("Pais") Is DBNull.Value Then
                                    sSql = sSql + "Pais=null,"
                                Else
                                    sSql = sSql + "Pais='" + Replace(CStr(Venta.Cliente.Rows(0)("Pais")), "'", "''") + "',"

                                End If
                                If Venta.Cliente.Rows(0)("Provincia") Is DBNull.Value Then
                                    sSql = sSql + "Provincia=null,"
                                Else
                                    sSql = sSql + "Provincia='" + Replace(CStr(Venta.Cliente.Rows(0)("Provincia")), "'", "''") + "',"

                                End If

                                If Venta.Cliente.Rows(0)("Nombre") Is DBNull.Value Then
                                    sSql = sSql + "Nombre=null"
                                Else
                                    sSql = sSql + "Nombre='" + Replace(CStr(Venta.Cliente.Rows(0)("Nombre")), "'", "''") + "'"

                                End If

                                ' The series is escaped like the other text values; numero and Año
                                ' are numeric and inserted as is.
                                sSql = sSql + " WHERE Numero=" + numero.ToString + " AND Año=" + Año.ToString + " AND Serie='" + Replace(serie, "'", "''") + "'"
                                ' The order update goes through the web service when online orders
                                ' are enabled, otherwise to the local database.
                                If blnUtilizarWS = True AndAlso dttTienda.Rows(0).Item("OnlineEncargos") = True Then
                                    WS.EjecutarQuery(Aplicacion.iOfficeClienteID, sSql)
                                Else
                                    VGSQL.ExecuteSQL(sSql, False, True)
                                End If
                                ' Placeholders {0} to {3} are filled by String.Format below; the
                                ' new customer code is concatenated beforehand. The filter on the
                                ' old code limits the change to receipts of this document that
                                ' belonged to the previous customer.
                                sSql = "UPDATE Recibos SET CodigoDeCliente=" & Venta.Cliente.Rows(0)("CodigoDeCliente") & _
                                " WHERE NumeroDocumento={0} AND TipoDocumento={1} "
                                sSql = sSql + " AND CodigoDeCliente={2} AND Serie='{3}'"

                                sSql = String.Format(sSql, numero, TipoDocumento.TPVEncargo, CodigoCliente, Replace(serie, "'", "''"))

                                ' Receipts and customer movements follow the store's
                                ' OnlineClienteTesoreria flag rather than OnlineEncargos, so they
                                ' may go to a different target than the order update.
                                If blnUtilizarWS = True AndAlso dttTienda.Rows(0).Item("OnlineClienteTesoreria") = True Then
                                    WS.EjecutarQuery(Aplicacion.iOfficeClienteID, sSql)
                                Else
                                    VGSQL.ExecuteSQL(sSql, False, True)
                                End If

                                ' Same pattern for customer movements, whose column is named
                                ' CodigoCliente rather than CodigoDeCliente.
                                sSql = "UPDATE MovimientosCliente SET CodigoCliente=" & Venta.Cliente.Rows(0)("CodigoDeCliente") & _
                                " WHERE NumeroDocumento={0} AND TipoDocumento={1} "
                                sSql = sSql + " AND CodigoCliente={2} AND Serie='{3}'"

                                sSql = String.Format(sSql, numero, TipoDocumento.TPVEncargo, CodigoCliente, Replace(serie, "'", "''"))

                                If blnUtilizarWS = True AndAlso dttTienda.Rows(0).Item("OnlineClienteTesoreria") = True Then
                                    WS.EjecutarQuery(Aplicacion.iOfficeClienteID, sSql)
                                Else
                                    VGSQL.ExecuteSQL(sSql, False, True)
                                End If
                            End If
                            ' Accept is enabled after any customer change, whether or not the
                            ' database was touched.
                            BtAceptar.Enabled = True
                        End If
                        ' Button images refresh whenever the picker returns OK, even if the
                        ' customer did not change.
                        MostrarImagenBotones("CLIENTE")
                    End If
                End With
                FrmSeleccionCliente.Close()
                FrmSeleccionCliente.Dispose()

            Case Keys.Enter
                Try
                    ' The focused control's parent identifies the editor, so focus inside the
                    ' observations editor is sent on to the grid.
                    Select Case Me.ActiveControl.Parent.Name
                        Case "txObs"
                            Grid.Focus()

                        Case Else

                            ' Inside the grid, the active control's grandparent is the grid
                            ' itself, so Enter advances one row. Any other location returns False
                            ' and leaves the key unhandled.
                            Select Case Me.ActiveControl.Parent.Parent.Name
                                Case "Grid"
                                    Me.GridView.MoveNext()

                                Case Else
                                    ProcesaTecla = False

                            End Select

                    End Select
                Catch ex As Exception
                    ' A missing parent makes the name lookup throw; the Enter is then reported as
                    ' unhandled instead of failing.
                    ProcesaTecla = False
                End Try


            Case Parametros.Navegacion.keyEnviarSMS

                ' The key acts only while the SMS button is enabled, so it follows the same
                ' availability as the button.
                If BtEnviarSms.Enabled = True Then

                    Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                    Dim FrmEnvioSMS As New frmEnviarSMS
                    With FrmEnvioSMS
                        .Cliente = Venta.Cliente.Rows(0)("CodigoDeCliente")
                        ' "EC" is the same SMS type used by the automatic send after accept.
                        .Tipo = "EC"
                        .ShowDialog()

                    End With
                    Me.Cursor = System.Windows.Forms.Cursors.Default
                    FrmEnvioSMS.Close()
                    FrmEnvioSMS.Dispose()

                End If

            ' F7 is a fixed key rather than a configured one, and it acts only while the warehouse
            ' button is visible.
            Case Keys.F7
                If BtAlmacen.Visible = True Then

                    Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                    Dim frmAlmacenLinea As New frmAlmacenPorLinea
                    With frmAlmacenLinea
                        ' The warehouse dialog gets the same order number and flags this form
                        ' works with.
                        .Pedido = Pedido
                        .EsPresupuesto = EsPresupuesto
                        .PedidoClienteCentral = PedidoClienteCentral

                    End With

                    If frmAlmacenLinea.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

                        frmAlmacenLinea.Close()
                        frmAlmacenLinea.Dispose()

                        Me.Cursor = System.Windows.Forms.Cursors.Default
                        ' After an OK in the warehouse dialog, this form closes with OK only for a
                        ' saved order that is not a quote. Otherwise it stays open.
                        If Pedido <> "" AndAlso EsPresupuesto = False Then
                            Me.DialogResult = System.Windows.Forms.DialogResult.OK
                        End If

                    Else
                        frmAlmacenLinea.Close()
                        frmAlmacenLinea.Dispose()
                        Me.Cursor = System.Windows.Forms.Cursors.Default
                    End If
                End If



            Case Else
                ' Unrecognised keys return False.
                ProcesaTecla = False
        End Select

    End Function

#End Region

End Class
