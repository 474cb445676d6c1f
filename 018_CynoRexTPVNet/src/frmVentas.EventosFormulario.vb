' Handles the sales form's window and keyboard events. Closing saves the grid layout, releases the
' current sale, resets the customer display, sends pending data and ends the process, with an
' optional shutdown of the machine. Key down and key up switch the action bar between its normal,
' Shift, Control and Alt layouts and run hidden menu shortcuts. Key press, only on touch screens,
' sets the default quantity, reads document barcodes, enforces supplement limits, inverts line
' signs and reads customer cards through txtInput and sClienteTarjeta. Resize repositions controls
' and hides or shows the scale's seller display.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports CynoRex.TPV.Net.Helpers.DAL
Imports TelviZa.Win.Controls
Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.TPV.Net.Tarjetas.frmPinPad
Imports Microsoft.PointOfService


Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Variables Privadas"
    ' Set by the first Closing: the Application.Exit it calls raises Closing on this form again.
    Private bCerrando As Boolean
#End Region

    Private Sub frmVentas_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Any later Closing returns here at once, so the release, device and exit steps below run
        ' a single time.
        If bCerrando Then Exit Sub
        bCerrando = True

        Try
            ' Drops any pending cell edit before the layout is saved, so a half-typed value is
            ' neither stored nor committed into the sale.
            GridView.CancelUpdateCurrentRow()
            Aplicacion.GuardaGridLayout(strSeccionLayout, GridView)
            ' In design mode there is no live sale to release, so both release calls are skipped.
            If Not Aplicacion.bEstadoModoDiseño Then
                If Parametros.Vendedores.Formulario.blnVincularVentaUnica Then
                    Aplicacion.Venta.LiberaVentaUnica()
                Else
                    Aplicacion.Venta.Libera()
                End If
            End If

            Dim intVisor As Integer
            ' intVisor is 1 only when a display configuration table exists with at least one row,
            ' so Rows(0) below is read only when it exists.
            If Not Parametros.VisorCliente.Configuracion.dttVisor Is Nothing AndAlso Parametros.VisorCliente.Configuracion.dttVisor.Rows.Count > 0 Then
                intVisor = 1
            Else
                intVisor = 0
            End If

            If Not intVisor = 0 AndAlso Parametros.VisorCliente.Configuracion.dttVisor.Rows(0).Item("Activo") Then
                ' Port type "O" drives the display through the OPOS device; errors from it are
                ' swallowed so a missing display cannot stop the shutdown. Any other port type
                ' goes through MensajeVisorCliente with "I".
                If Parametros.VisorCliente.Configuracion.dttVisor.Rows(0).Item("TipoPuerto").ToUpper = "O" Then
                    Try
                        DispositivosOPOS.Visor.ClearText()
                        DispositivosOPOS.Visor.DisplayText(Aplicacion.CadenaTraducida("Visor", "msg_NuevaVenta", False))
                    Catch
                    End Try
                Else
                    MensajeVisorCliente("I")
                End If
                sVisorInactivo = ""
            End If

            ' When the settings hide the Windows taskbar, it is shown again before the application
            ' exits.
            If Parametros.PantallaPrincipal.BarraWindows.bOcultar Then

                Dim objBarraTareas As New TaskBar
                TaskBar.Taskbar()
                TaskBar.Show()

            End If

            ' Pending sales and activity are sent before exit, while the handler for the sale's
            ' error event is still attached.
            ComprobarEnvioVentas()
            Aplicacion.EnviarActividad()

            If Not Aplicacion.bEstadoModoDiseño Then
                RemoveHandler Aplicacion.Venta.VentaError, AddressOf ErrorVenta
            End If

            If Parametros.General.Configuracion.blnApagarEquipoAlSalir AndAlso Not Aplicacion.bServicioTerminalServer Then
                ' The well-known Windows shutdown tool with -s -t 0 -f powers the machine off at
                ' once and forces open programs to close; terminal server sessions are excluded.
                System.Diagnostics.Process.Start("shutdown.exe", " -s -t 0 -f")
            End If

            Application.Exit()
            ' Unless an uncontrolled close is configured, End stops the process right after
            ' Application.Exit. The Catch also ends the process, so any failure above still closes
            ' the application.
            If Not Parametros.General.Configuracion.blnCierreNOControlado Then End
        Catch ex As Exception
            End
        End Try

    End Sub
    Private Sub frmVentas_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Keys are ignored in design mode.
        If Aplicacion.bEstadoModoDiseño Then Exit Sub

        bPulsadoShift = False
        ' arlMenusOcultos is read as a dictionary keyed by full KeyData (key plus modifiers), with
        ' the action name as value.
        Dim dicMenu As System.Collections.IDictionaryEnumerator = Aplicacion.arlMenusOcultos.GetEnumerator
        Dim st As String
        Try
            Dim dde As IDictionaryEnumerator = dicMenu
            While dde.MoveNext
                ' The first matching shortcut resets the bar to Normal, runs its action and
                ' leaves, so the Shift, Control and Alt handling below does not run for that
                ' keystroke.
                If dde.Key = e.KeyData Then
                    e.Handled = True
                    st = dde.Value
                    BarraAcciones1.Estado = BarraAcciones.EnumBarraAccionesVentas.Normal
                    BarraAcciones1.PosicionarControles()
                    ProcesaAccion(st, Me)
                    Exit Sub
                End If
            End While
        Catch
        End Try

        Try
            'Mayusculas
            If e.Shift Then
                ' Shift does not switch the bar while the input box is shown or a grid cell is
                ' being edited, so typed capitals reach those editors.
                If txtInput.Visible Then Exit Sub
                If GridView.IsEditing Then Exit Sub
                If Not GridView.IsEditing OrElse Venta.Lineas.Rows.Count = 0 Then
                    BarraAcciones1.Estado = BarraAcciones.EnumBarraAccionesVentas.Mayusculas
                    BarraAcciones1.PosicionarControles()
                    e.Handled = True
                End If
            End If

            'Control
            If e.Control Then
                BarraAcciones1.Estado = BarraAcciones.EnumBarraAccionesVentas.Control
                BarraAcciones1.PosicionarControles()
                e.Handled = True
            End If

            'ALT
            If e.KeyCode = Keys.Alt Or e.KeyCode = Keys.Menu Then
                BarraAcciones1.Estado = BarraAcciones.EnumBarraAccionesVentas.Alt
                BarraAcciones1.PosicionarControles()
                e.Handled = True
            End If

            'Escape
            If e.KeyCode = Keys.Escape AndAlso txtInput.Visible Then
                e.Handled = True
                OcultarInput(False)
            End If

            'Intro
            If e.KeyCode = Keys.Enter AndAlso txtInput.Visible Then
                ComprobarDatosIntroducidos(txtInput.Text)
                e.Handled = True
                OcultarInput(False)
            End If
        Catch
        End Try
    End Sub

    Private Sub frmVentas_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        'Mayusculas
        If e.KeyCode = Keys.ShiftKey AndAlso BarraAcciones1.Estado = BarraAcciones.EnumBarraAccionesVentas.Mayusculas Then
            BarraAcciones1.Estado = BarraAcciones.EnumBarraAccionesVentas.Normal
            BarraAcciones1.PosicionarControles()
            ' The input box is left alone while a grid cell is being edited.
            If Not GridView.IsEditing Then
                e.Handled = True
                OcultarInput(False)
            End If
        End If

        'Control
        If e.KeyCode = Keys.ControlKey AndAlso BarraAcciones1.Estado = BarraAcciones.EnumBarraAccionesVentas.Control Then
            BarraAcciones1.Estado = BarraAcciones.EnumBarraAccionesVentas.Normal
            BarraAcciones1.PosicionarControles()
            e.Handled = True
            OcultarInput(False)
        End If

        'ALT
        If (e.KeyCode = Keys.Alt Or e.KeyCode = Keys.Menu) AndAlso BarraAcciones1.Estado = BarraAcciones.EnumBarraAccionesVentas.Alt Then
            BarraAcciones1.Estado = BarraAcciones.EnumBarraAccionesVentas.Normal
            BarraAcciones1.PosicionarControles()
            e.Handled = True
            OcultarInput(False)
        End If

    End Sub
    Private Sub frmVentas_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        If Aplicacion.bEstadoModoDiseño Then Exit Sub
        ' All the shortcuts below apply only in touch-screen mode.
        If Parametros.General.Configuracion.blnPantallaTactil Then
            If Char.IsLetterOrDigit(e.KeyChar) Then
                If UCase(e.KeyChar) = "X" Then
                    If txtInput.Visible Then
                        ' Typing a positive number and then X sets the default quantity for new
                        ' lines; for example "3" then X gives CantidadPorDefecto 3 and the status
                        ' text "3x".
                        If IsNumeric(txtInput.Text) AndAlso CDbl(txtInput.Text) > 0 Then
                            If Not Parametros.PantallaPrincipal.Teclado.blnDesactivarPulsarXParaCantidad Then
                                ' Going over the maximum only shows a message and leaves the
                                ' default quantity as it was.
                                If Parametros.General.Configuracion.dblCantidadMaxima < txtInput.Text Then
                                    XtraMessageBox.Show(Me, Aplicacion.CadenaTraducida(strForm, "msg_CantidadMaxSuperada", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Else
                                    Venta.CantidadPorDefecto = CDbl(txtInput.Text)
                                    StbDatosVenta.Caption = Venta.CantidadPorDefecto & "x"
                                End If
                                OcultarInput(False)
                            End If
                        End If
                    End If

                Else
                    'Autoleer Codigo de barras de documentos
                    If Not txtInput.Visible Then
                        txtInput.Text = sClienteTarjeta & e.KeyChar
                        MostrarInput()
                        e.Handled = True
                    Else
                        'hay un cod de barras en proceso
                        If Parametros.General.Configuracion.blnLeerCBEnDocumentos AndAlso txtInput.Text.Length + 1 = 13 Then
                            Dim strCodigoBarras As String = txtInput.Text & e.KeyChar
                            Dim dttArticulo As DataTable = Nothing
                            Dim strError As String = ""
                            ' On success dttArticulo holds the document's row and strError holds
                            ' the code used to load the document.
                            If ComprobacionCodigoBarrasTPV(strCodigoBarras, dttArticulo, strError) Then

                                ' The first two characters give the document type, mapped to the
                                ' two-letter code used by the loaders. A type not listed leaves
                                ' strTipo empty.
                                Dim intTipo As Integer = Mid(strCodigoBarras, 1, 2)
                                Dim strTipo As String = ""
                                Select Case intTipo
                                    Case TipoDocumento.TPVEncargo : strTipo = "EC"
                                    Case TipoDocumento.TPVPCC : strTipo = "PC"
                                    Case TipoDocumento.TPVPRT : strTipo = "PR"
                                    Case TipoDocumento.TPVFactura : strTipo = "FC"
                                    Case TipoDocumento.TPVTicket, TipoDocumento.TPVCobro, TipoDocumento.TPVPago : strTipo = "TK"
                                    Case TipoDocumento.TPVPresupuesto : strTipo = "PP"
                                End Select

                                If intTipo = TipoDocumento.TPVEncargo Then
                                    ' The code is handed to the encargo or presupuesto action
                                    ' through sCargarPedidoSB only for the length of that call, so
                                    ' later manual uses of the action start empty.
                                    sCargarPedidoSB = strError
                                    ProcesaAccion("VentasEncargosDeCliente", sender)
                                    sCargarPedidoSB = ""
                                ElseIf intTipo = TipoDocumento.TPVPresupuesto Then
                                    sCargarPedidoSB = strError
                                    ProcesaAccion("VentasPresupuestos", sender)
                                    sCargarPedidoSB = ""
                                ElseIf intTipo = TipoDocumento.TPVPCC OrElse intTipo = TipoDocumento.TPVPRT Then
                                    Dim strSerie As String = ""
                                    Dim lngCliente As Long
                                    Dim intNumero As Integer

                                    ' The code is split into series, customer and number, which
                                    ' identify the order to show.
                                    CodigoDeDocumento(strError, strSerie, lngCliente, intNumero)
                                    VisualizarPedido(intNumero, strSerie, lngCliente, strTipo, 0)
                                Else
                                    Dim booSalirBuscador As Boolean
                                    Dim intCajaOrigen As Integer
                                    ' Other document types are shown from the first row. They are
                                    ' recovered from statistics only when the viewer sets
                                    ' booSalirBuscador, passing the cash register it reports as
                                    ' origin.
                                    VisualizarDocumento(dttArticulo.Rows(0), True, booSalirBuscador, intCajaOrigen)

                                    If booSalirBuscador Then
                                        ProcesoRecuperarDeEstadisticas(strTipo, dttArticulo.Rows(0).Item("Ticket"), intCajaOrigen, dttArticulo.Rows(0).Item("Caja"), dttArticulo.Rows(0).Item("CodigoDeCliente"), dttArticulo.Rows(0).Item("Fecha"), dttArticulo.Rows(0).Item("FormatoDocumento"), dttArticulo.Rows(0).Item("Serie"))
                                    End If

                                End If

                                OcultarInput(False)
                            End If
                        End If
                    End If
                End If
            ElseIf e.KeyChar = "+" Then
                ' A supplement line has a CBPLU code and ".." in its description. For such lines
                ' the increase is limited by the parent article's supplements per unit; all other
                ' lines get +1 directly in the Else branch.
                If Not GridView.GetRowCellValue(GridView.FocusedRowHandle, "CBPLU") Is System.DBNull.Value AndAlso GridView.GetRowCellValue(GridView.FocusedRowHandle, "CBPLU") <> "" AndAlso InStr(GridView.GetRowCellValue(GridView.FocusedRowHandle, "Descripcion"), "..") > 0 Then
                    'linea suplemento
                    Dim dtArticulo As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigDeArticulo='" & Replace(CStr(GridView.GetRowCellValue(GridView.FocusedRowHandle, "CBPLU")), "'", "''") & "'", False, True)
                    ' With no article row or no positive limit, the key does nothing for a
                    ' supplement line.
                    If Not dtArticulo Is Nothing AndAlso dtArticulo.Rows.Count > 0 AndAlso Not dtArticulo.Rows(0).Item("ArticulosExtendidoNumerador3") Is DBNull.Value AndAlso dtArticulo.Rows(0).Item("ArticulosExtendidoNumerador3") > 0 Then
                        Dim dblNRAsociados As Double = dtArticulo.Rows(0).Item("ArticulosExtendidoNumerador3")
                        'calcular maximo
                        Dim iPos As Integer = GridView.FocusedRowHandle
                        Dim dblCantidadOriginal As Double
                        ' Walks upward to the nearest line whose article code equals CBPLU and
                        ' takes its quantity. If none is found, the quantity stays 0, the maximum
                        ' is 0 and any increase is refused.
                        While iPos >= 0
                            If Venta.Lineas.Rows(iPos).Item("CodigoDeArticulo") = GridView.GetRowCellValue(GridView.FocusedRowHandle, "CBPLU") Then
                                dblCantidadOriginal = Venta.Lineas.Rows(iPos).Item("CantidadFacturada")
                                Exit While
                            End If
                            iPos -= 1
                        End While
                        ' For example, 2 supplements per unit on a base quantity of 3 gives a
                        ' maximum of 6.
                        dblNRAsociados *= dblCantidadOriginal 'ahora dblNR es el maximo de suplementos que se pueden aplicar al articulo

                        Dim iTope As Integer = Venta.Lineas.Rows.Count - 1
                        Dim dblNRactual As Double
                        iPos += 1
                        ' Sums the consecutive ".." lines below the base line, counting the
                        ' focused line with its +1 already applied. Suppose the focused line holds
                        ' 3 and another holds 2; that gives 2 + 4 = 6, which does not exceed 6, so
                        ' the increase is allowed.
                        While iPos <= iTope AndAlso InStr(Venta.Lineas.Rows(iPos).Item("Descripcion"), "..") > 0
                            If Not iPos = GridView.FocusedRowHandle Then
                                dblNRactual += Venta.Lineas.Rows(iPos).Item("CantidadFacturada")
                            Else
                                dblNRactual += 1 + GridView.GetRowCellValue(GridView.FocusedRowHandle, "CantidadFacturada")
                            End If
                            iPos += 1
                        End While

                        If dblNRactual > dblNRAsociados Then
                            Dim strMsg As String = Aplicacion.CadenaTraducida("Generico", "msg_SuperadosSuplementos", False)
                            strMsg = String.Format(strMsg, dtArticulo.Rows(0).Item("Descripcion"))
                            XtraMessageBox.Show(Me, strMsg, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Else
                            'incrementar cantidad de linea 
                            Dim dblCantidadActual As Double = GridView.GetRowCellValue(GridView.FocusedRowHandle, "CantidadFacturada")
                            ' ActualizaLinea finds the line by Contador. If it reports failure,
                            ' the grid cell is set back to its old quantity so the display matches
                            ' the sale.
                            Dim estado As Boolean = Aplicacion.Venta.ActualizaLinea(GridView.GetRowCellValue(GridView.FocusedRowHandle, "Contador"), "CantidadFacturada", 1 + GridView.GetRowCellValue(GridView.FocusedRowHandle, "CantidadFacturada"), True)
                            If Not estado Then
                                GridView.SetRowCellValue(GridView.FocusedRowHandle, "CantidadFacturada", dblCantidadActual)
                            End If
                        End If
                    End If
                Else
                    'incrementar cantidad de linea 
                    Dim dblCantidadActual As Double = GridView.GetRowCellValue(GridView.FocusedRowHandle, "CantidadFacturada")
                    Dim estado As Boolean = Aplicacion.Venta.ActualizaLinea(GridView.GetRowCellValue(GridView.FocusedRowHandle, "Contador"), "CantidadFacturada", 1 + GridView.GetRowCellValue(GridView.FocusedRowHandle, "CantidadFacturada"), True)
                    If Not estado Then
                        GridView.SetRowCellValue(GridView.FocusedRowHandle, "CantidadFacturada", dblCantidadActual)
                    End If
                End If

            ElseIf e.KeyChar = "-" Then
                ' With the input box open, "-" is treated as typed text and does not invert a
                ' sign.
                If Not txtInput.Visible Then
                    ' Either permission entry in the seller's list blocks sign inversion.
                    If InStr(sPermisosVendedor, ";UtilidadesInvertirSignoLinea;") > 0 OrElse InStr(sPermisosVendedor, ";UtilidadesInvertirSigno;") > 0 Then
                        XtraMessageBox.Show(Me, Aplicacion.CadenaTraducida(Me.Name, "msg_NoPermiso", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    End If

                    ' Lines of a sale loaded from an order ("PC") cannot be negated unless the
                    ' order settings allow returns.
                    If Venta.Cabecera.Rows(0).Item("TipoDeDocumentoOrigen") = "PC" AndAlso Not Parametros.PedidoCliente.Configuracion.blnPermitirDevoluciones Then
                        AccionesNoPermitidasEnEncargos()
                        Exit Sub
                    End If

                    With GridView
                        ' New quantity is minus the current one, so 2 becomes -2 and -2 becomes 2.
                        Aplicacion.Venta.ActualizaLinea(.GetRowCellValue(.FocusedRowHandle, .Columns("Contador")), "CantidadFacturada", -1 * .GetRowCellValue(.FocusedRowHandle, .Columns("CantidadFacturada")), True)
                    End With
                End If

            ElseIf Parametros.LectorTarjetas.Lectura.blnLectorTarjetasCliente And Parametros.LectorTarjetas.Lectura.strClienteInicio = e.KeyChar Then
                ' The card start character is remembered so the next letter or digit opens the
                ' input box already prefixed with it.
                sClienteTarjeta = Parametros.LectorTarjetas.Lectura.strClienteInicio

            ElseIf Parametros.LectorTarjetas.Lectura.blnLectorTarjetasCliente And Parametros.LectorTarjetas.Lectura.strClienteFin = e.KeyChar Then

                Dim st As String = txtInput.Text & Parametros.LectorTarjetas.Lectura.strClienteFin


                ' A card read is accepted only when framed by the start and end characters; the
                ' part between them is the customer code. With start "%" and end "?", input
                ' "%1234" plus "?" gives customer 1234.
                If Mid(st, 1, 1) = Parametros.LectorTarjetas.Lectura.strClienteInicio AndAlso Mid(st, st.Length, 1) = Parametros.LectorTarjetas.Lectura.strClienteFin Then
                    Dim codigodecliente As Integer
                    Try
                        'hay que pasar el cliente y se convierte la venta a factura 
                        codigodecliente = Mid(st, 2, st.Length - 2)
                        Aplicacion.Venta.CambioDeCliente(codigodecliente, Nothing)

                        ActualizaLiteralesCliente()
                    Catch ex As Exception
                        XtraMessageBox.Show(Me, Aplicacion.CadenaTraducida("frmCobrar", "msg_ErrorLectorTarjetas", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End Try
                    ' sClienteTarjeta is cleared only after a framed read; an unframed one keeps
                    ' it.
                    sClienteTarjeta = ""
                End If

            End If
        End If
    End Sub
    Private Sub frmVentas_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Controls are not repositioned during form load.
        If Not blnCargando Then PosicionaControles()

        Dim intBalanza As Integer
        ' intBalanza is 1 only when the form is minimized after loading and a scale configuration
        ' row exists; the value is then used as a Boolean, so any nonzero value counts as true.
        If Not blnCargando AndAlso Me.WindowState = FormWindowState.Minimized AndAlso Not Parametros.Balanza.Configuracion.dttBalanza Is Nothing AndAlso Parametros.Balanza.Configuracion.dttBalanza.Rows.Count > 0 Then
            intBalanza = 1
        Else
            intBalanza = 0
        End If

        If intBalanza AndAlso Parametros.Balanza.Configuracion.dttBalanza.Rows(0).Item("Activo") Then
            ' Each supported scale model, identified by NombreWin, has its own way of hiding the
            ' seller display while the form is minimized.
            Select Case Parametros.Balanza.Configuracion.dttBalanza.Rows(0).Item("NombreWin").ToUpper
                Case "DALBEBEX SCALE"
                    ShowMessageBlueDisplay("", 1, 20, 11, 0)
                Case "AVERY"
                    BalanzaDLL.OcultarVisorVendedor()
                Case "METTLERTOLEDO"
                    BalanzaMettlerToledo.OcultarVisor(True)
            End Select
        End If

        ' The matching calls below show the display again when the form is maximized; a normal
        ' window state runs neither block.
        If Not blnCargando AndAlso Me.WindowState = FormWindowState.Maximized AndAlso Not Parametros.Balanza.Configuracion.dttBalanza Is Nothing AndAlso Parametros.Balanza.Configuracion.dttBalanza.Rows.Count > 0 Then
            intBalanza = 1
        Else
            intBalanza = 0
        End If

        If intBalanza AndAlso Parametros.Balanza.Configuracion.dttBalanza.Rows(0).Item("Activo") Then
            Select Case Parametros.Balanza.Configuracion.dttBalanza.Rows(0).Item("NombreWin").ToUpper
                Case "DALBEBEX SCALE"
                    ShowDisplayPC(False)
                Case "AVERY"
                    BalanzaDLL.MostrarVisorVendedor()
                Case "METTLERTOLEDO"
                    BalanzaMettlerToledo.OcultarVisor(False)
            End Select
        End If

        If Not blnCargando AndAlso Me.WindowState = FormWindowState.Maximized Then

            ' On maximize, the articles bar is rebuilt for the family button selected at that
            ' moment, keeping its color.
            If Parametros.PantallaPrincipal.Familias.blnBarraVisible OrElse Parametros.PantallaPrincipal.ArticulosHabituales.blnBarraVisible Then
                Dim sCodigoFamilia As String = BarraFamilias1.PKBotonSeleccionado
                Dim cColor As Color = BarraFamilias1.ColorBotonSeleccionado
                BarraArticulos1.Reinicializar()
                BarraArticulos1.SetFamilia(sCodigoFamilia, cColor)
            End If

        End If

    End Sub
    Private Sub txtCodigoDeArticulo_EditValueChanging(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ChangingEventArgs) Handles txtCodigoDeArticulo.EditValueChanging
        ' Any value other than a lone "*", "+" or "-" sets bNoAplicarSignoEspecial; this handler
        ' never clears it.
        If e.NewValue <> "*" And e.NewValue <> "+" And e.NewValue <> "-" Then
            bNoAplicarSignoEspecial = True
        End If
    End Sub

End Class
