' Runs one till action, named by its action code, and then the helpers that each action calls:
' deleting lines or the whole sale, flipping quantity signs, switching tables, opening journals,
' orders and quotes, turning tickets into invoices and back, design mode and scale commands.
' ProcesaAccion first checks the code against the seller's forbidden list. It then dispatches to
' an inline dialog or to a helper below. Many helpers end by calling
' ProcesaAccion("OcultoNuevaVenta") again, so a finished flow always starts a fresh sale through
' the same path. All of them read and write the shared sale (Venta / Aplicacion.Venta, whose
' header is row 0 of Cabecera). After every dispatch, bActivadoClickAcciones is reset and focus
' returns to the grid.
Imports DevExpress.XtraEditors
Imports CynoRex.TPV.Net.Parametros

Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Acciones "

    ''' <summary>
    ''' Runs the till action named by accion (the Accion code of TPVTareas), whether it comes
    ''' from the action bar, the menu, a shortcut key or the form's own code. An action the
    ''' seller has no permission for (TPVPermisosVendedores, Acceso=0) is refused.
    ''' </summary>
    Private Sub ProcesaAccion(ByVal accion As String, ByVal sender As Object)
        ' A Nothing code is tested first, so the string comparisons after OrElse never see it.
        ' Empty and "-" codes run nothing at all.
        If accion Is Nothing OrElse accion = "" OrElse accion = "-" Then Exit Sub

        ' sPermisosVendedor holds the forbidden codes with semicolons between them. Searching for
        ' ";code;" rather than the bare code stops one code matching inside a longer one. For
        ' example, ";CajaCobros;CajaPagos;" contains ";CajaPagos;", so CajaPagos is refused, while
        ' "Pagos" alone would not match. An entry is found only when a semicolon both precedes and
        ' follows it in the string.
        If InStr(sPermisosVendedor, ";" & accion & ";") > 0 Then
            XtraMessageBox.Show(CadenaTraducida(strForm, "msg_NoPermiso"), CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' Cleared here because the Exit Sub skips the reset that runs after the Select.
            bActivadoClickAcciones = False
            Exit Sub
        End If

        ' An exception from any handler is logged with the action code and swallowed. The flag
        ' reset and the grid focus after the Try still run.
        Try
            Select Case accion

                '---------------------------------------- Oculto
                Case "OcultoNuevaVenta"
                    ' Every flow that finishes a sale re-enters through this code: the table
                    ' chosen by Mesa.Selecciona is loaded as the new current sale.
                    CargaMesa(Mesa.Selecciona())

                Case "OcultoCobrar", "OcultoCobrarDirecto", "OcultoCobrarDirectoTarjeta", "OcultoFacturarYCobrar"
                    ' The order details are saved first only when the sale was loaded from an
                    ' order (origin "PC"). If that save fails, Exit Select skips collection, but
                    ' the flag reset and grid focus at the end still run.
                    If Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "PC" Then
                        If Not GuardarDetallesEncargo(True) Then Exit Select
                    End If
                    ' ProcesoCobrar receives the action code itself, so it can tell the four
                    ' collect variants apart. Only a True result starts a new sale, through a
                    ' recursive call.
                    If ProcesoCobrar(accion) Then ProcesaAccion("OcultoNuevaVenta", sender)

                Case "OcultoBorrarLinea"
                    BorrarLinea()

                Case "OcultoBorrarVenta"
                    BorrarVenta()

                Case "OcultoDescuento"
                    ' A sale with no lines has no discount to edit, so it only beeps.
                    If Venta.Lineas.Rows.Count = 0 Then
                        Beep()
                    Else
                        ' When focus is on the row being typed, it moves to the last grid row, so
                        ' the discount edited belongs to an existing line.
                        If EsLineaInsercion(GridView.FocusedRowHandle) Then GridView.FocusedRowHandle = GridView.RowCount - 1
                        GridView.FocusedColumn = GridView.Columns("PorDescuento")
                        EditaCelda()
                    End If

                Case "OcultoImprimirTicket", "OcultoImprimirTicketSV"
                    ' A sale with lines prints its ticket; an empty sale goes to ImprimirDocumento
                    ' instead.
                    If Aplicacion.Venta.TotalLineas > 0 Then
                        ' The current flag is saved, set from the action code and restored after
                        ' printing, so the "SV" variant affects only this one print.
                        Dim blnSV As Boolean = Impresion.Ticket.blnImprimirTicketSV
                        Impresion.Ticket.blnImprimirTicketSV = (accion = "OcultoImprimirTicketSV")
                        BaseImprimirTicket(True, False, False, False)
                        Impresion.Ticket.blnImprimirTicketSV = blnSV
                    Else
                        ImprimirDocumento()
                    End If

                Case "OcultoImprimirFactura"
                    ' Only a sale whose document type is "FC" prints an invoice; any other type
                    ' gets an information notice.
                    If Venta.Cabecera.Rows(0)("TipoDeDocumento") = "FC" Then
                        ImprimirFactura(True, "")
                    Else
                        XtraMessageBox.Show(Me, CadenaTraducida(Me.Name, "msg_NoImprimirFactura", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If

                Case "OcultoAvisoCocina"
                    ImpresionAvisosCocina()

                Case "OcultoImpresionEtiquetas"
                    ImpresionEtiquetas()

                Case "OcultoMesa", "OcultoSeleccionarMesa", "OcultoSeleccionarMesa_RetenerVenta", "OcultoSeleccionarMesa_VentasEnCurso"
                    SeleccionarMesa()

                '---------------------------------------- Caja
                Case "CajaArqueoOCierreDeCaja", "CajaDeclaracionDeFondos"
                    Dim oArqueo As New frmArqueoOCierreDeCaja
                    ' Funds-declaration mode is on only for CajaDeclaracionDeFondos; the cash
                    ' count or close uses the same form with it off.
                    oArqueo.ModoDeclaracionFondos = (accion = "CajaDeclaracionDeFondos")
                    oArqueo.ShowDialog()
                    oArqueo.Dispose()
                    ActualizaLiteralesVenta()

                Case "CajaCobros", "CajaPagos", "CajaSalidaDeFondos"
                    Dim oMovimiento As New frmMovimientoDeFondos
                    ' Any code reaching Case Else here can only be CajaSalidaDeFondos, since the
                    ' outer Case admits just three codes.
                    Select Case accion
                        Case "CajaCobros"
                            oMovimiento.TipoMovimientoDeFondos = Constantes.TipoMovimientoDeFondos.Cobro
                        Case "CajaPagos"
                            oMovimiento.TipoMovimientoDeFondos = Constantes.TipoMovimientoDeFondos.Pago
                        Case Else
                            oMovimiento.TipoMovimientoDeFondos = Constantes.TipoMovimientoDeFondos.SalidaDeFondos
                    End Select
                    oMovimiento.ShowDialog()
                    oMovimiento.Dispose()

                Case "CajaConsultaDiarioDeCaja", "VentasDiarioDeVentas"
                    ' The argument becomes bTotalesVisibles: totals are shown for the cash journal
                    ' and hidden for the sales journal.
                    ConsultarDiarioDeCaja(accion = "CajaConsultaDiarioDeCaja")

                Case "CajaInicioDiaTurno"
                    Dim oInicio As New frmInicioDiaTurno
                    oInicio.ShowDialog()
                    oInicio.Dispose()

                '---------------------------------------- Ventas
                Case "VentasEncargosDeCliente", "VentasReservas"
                    ' bEsReserva is True only for VentasReservas; customer orders and bookings
                    ' share the same flow.
                    SeleccionarPedidoCliente(accion = "VentasReservas")

                Case "VentasPresupuestos"
                    SeleccionarPresupuesto()

                Case "VentasAlbaranesDeCliente"
                    ' The sale becomes a customer's delivery note. An order loaded into the sale is
                    ' saved first (as when it is collected) and the note delivers it.
                    If Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "PC" Then
                        If Not GuardarDetallesEncargo(True) Then Exit Select
                    End If
                    Dim oAlbaran As New frmMovimientoDeFondos
                    oAlbaran.TipoMovimientoDeFondos = Constantes.TipoMovimientoDeFondos.AlbaranCliente
                    ' For an order, the delivery note is told which order number to cancel and
                    ' whether the whole order is collected, from bCobrarEncargoTotalmente.
                    If Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "PC" Then
                        oAlbaran.CancelarEncargo = Venta.Cabecera.Rows(0)("NumeroDeDocumentoOrigen")
                        oAlbaran.CobrarEncargoTotal = bCobrarEncargoTotalmente
                    End If
                    ' Only an accepted note empties the sale and starts a new one. A cancelled
                    ' dialog leaves the sale loaded, although the order details were already saved
                    ' above.
                    If oAlbaran.ShowDialog() = DialogResult.OK Then
                        Aplicacion.Venta.Vacia()
                        ProcesaAccion("OcultoNuevaVenta", sender)
                    End If
                    oAlbaran.Dispose()

                Case "VentasFacturaDeCliente"
                    CambiarTicketFactura(sender)

                Case "VentasVentasPorArticulo"
                    ' ofrmFiltroVenta is a form-level field that is replaced by a new form on each
                    ' run.
                    ofrmFiltroVenta = New frmFiltroVentasPorArticulo
                    ofrmFiltroVenta.ShowDialog()
                    ofrmFiltroVenta.Dispose()

                '---------------------------------------- Stocks
                Case "StocksExistencias"
                    Dim oExistencias As New frmListadoExistencias
                    oExistencias.ShowDialog()
                    oExistencias.Dispose()

                Case "StocksInventario", "StocksEntradaDeInventarioFisico"
                    Dim oInventario As New frmInventarios
                    oInventario.ShowDialog()
                    oInventario.Dispose()

                Case "StocksPedidosACentral", "StocksPropuestaDePedidoAutomatico"
                    ' Shop replenishment (from the sale's lines, or a search) or a customer order to
                    ' the central store.
                    Dim oPedido As New frmPedidoDeClienteAcciones
                    oPedido.ShowDialog()
                    oPedido.Dispose()

                Case "StocksRecepcionDeMercancias"
                    CargaAlbaranTraspaso()

                Case "StocksTraspasoAOtraTienda"
                    Dim oTraspaso As New frmTraspasoTiendas
                    oTraspaso.EsEntrada = False
                    oTraspaso.ShowDialog()
                    oTraspaso.Dispose()

                Case "StocksArticulosExtendido"
                    ' The stock by size and colour (or the card) of the article on the display.
                    Visor_ClickImagen()

                '---------------------------------------- Archivo
                Case "ArchivoArticulos"
                    ofrmArticulos = New frmArticulos
                    ofrmArticulos.MostrarFicha = True
                    ' Buffer and ArticuloFoco are cleared so the articles form opens with no
                    ' preset search or focused article.
                    ofrmArticulos.Buffer = ""
                    ofrmArticulos.ArticuloFoco = ""
                    ' A pending article filter is applied once and then cleared after the dialog,
                    ' so the next opening starts unfiltered.
                    If sWHEREArticulos <> "" Then ofrmArticulos.Filtro = sWHEREArticulos
                    ofrmArticulos.ShowDialog()
                    ofrmArticulos.Dispose()
                    sWHEREArticulos = ""
                    ' Models are reloaded only when sizes and colours are active, since the
                    ' articles dialog may have changed them.
                    If General.Configuracion.blnActivarTallasYColores Then Aplicacion.CargaModelosEnTablaAplicacion("", 0, False)
                    GridView.FocusedColumn = GridView.Columns("CodigoDeArticulo")

                Case "ArchivoClientes"
                    ' A customer change is refused while the sale is a loaded order.
                    If Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "PC" Then
                        AccionesNoPermitidasEnEncargos()
                    Else
                        ' The customer filter in sWHEREClientes is used once and then cleared.
                        SeleccionarCliente(False, sWHEREClientes)
                        sWHEREClientes = ""
                    End If

                Case "ArchivoVendedores"
                    ' Permissions are reloaded only when a seller was actually chosen, so
                    ' sPermisosVendedor then belongs to the new seller.
                    If SeleccionarVendedor() Then PermisosVendedor()

                Case "ArchivoModoDiseño"
                    CambiarModoDiseño()

                Case "ArchivoConfigurarTPV"
                    Dim oConf As New frmConfTareas
                    ' The screen is refreshed only when the configuration dialog returns Cancel.
                    If oConf.ShowDialog() = DialogResult.Cancel Then RefrescarPantalla()
                    oConf.Dispose()

                Case "ArchivoConfiguracionAvanzada"
                    ' The till configuration program (SyvoTra), as the design-mode link starts it.
                    HLConexionBD_OpenLink(Me, Nothing)

                Case "ArchivoAccesoAOficina"
                    ' The path keeps StartupPath up to and including its last backslash, then
                    ' appends the file name. For example, "C:\App\Bin" becomes "C:\App\" and then
                    ' "C:\App\VGE.exe".
                    Dim sOficina As String = Mid(Application.StartupPath, 1, InStrRev(Application.StartupPath, "\")) & "VGE.exe"
                    ' The office program starts only when neither blnSydeRel nor blnCloud is set
                    ' and the file exists; otherwise nothing happens.
                    If Not blnSydeRel AndAlso Not blnCloud AndAlso IO.File.Exists(sOficina) Then
                        TelviZa.Win.Helpers.Shell.Shell(sOficina, AppWinStyle.NormalFocus)
                    End If

                Case "ArchivoSalir"
                    Me.Close()

                '---------------------------------------- Utilidades
                Case "UtilidadesAperturaDeCajon"
                    ' The action code is passed on unchanged to the drawer-opening routine.
                    Aplicacion.ProcesoAperturaDeCajon(accion)

                Case "UtilidadesComunicaciones"
                    ' "Sincronizar ahora" closes the settings with OK: the synchronisation runs
                    ' with its notice, from the forced date when one was given.
                    Dim oSincronizar As New frmSincronizar
                    If oSincronizar.ShowDialog() = DialogResult.OK Then
                        Helpers.DAL.Rutinas.LanzarSincronizar(True, False, False, oSincronizar.ForzarFecha)
                        RefrescarPantalla()
                    End If
                    oSincronizar.Dispose()

                Case "UtilidadesConfigurarINI"
                    Dim oIni As New frmUsuarioIni
                    ' The dialog lists the servers, shops and tills of the till's own edition and mode.
                    oIni.EsSydeRel = blnSydeRel
                    oIni.EsSQLCompact = Aplicacion.blnSQLCompac
                    If oIni.ShowDialog() = DialogResult.OK Then
                        ' The three INI keys are written only when the dialog is accepted.
                        ' SQLCOMPACT is stored as "S" or "N".
                        Aplicacion.oIniIO.WriteString("UltimaEmpresa", "SQLCOMPACT", IIf(oIni.EsSQLCompact, "S", "N"))
                        Aplicacion.oIniIO.WriteString("Tienda", "NumeroDeTienda", oIni.TiendaPOS)
                        Aplicacion.oIniIO.WriteString("Caja", "NumeroDeCaja", oIni.CajaPOS)
                    End If
                    oIni.Dispose()

                Case "UtilidadesControlHorario"
                    ' The clocking screen: a seller's code, then Entrada/Salida (frmSeleccionVendedor
                    ' asks frmPedirHoraControlHorario for a missing mark itself).
                    Dim oControlHorario As New frmSeleccionVendedor
                    oControlHorario.EsControlHorario = True
                    ' Controls are resized before ShowDialog, so the clocking layout is in place
                    ' when the form appears.
                    oControlHorario.RedimensionarControles()
                    oControlHorario.ShowDialog()
                    oControlHorario.Dispose()

                Case "UtilidadesGestionEtiquetas"
                    Dim oEtiquetas As New frmEtiquetasImprimir
                    oEtiquetas.ShowDialog()
                    oEtiquetas.Dispose()

                Case "UtilidadesImprimirDocumentos"
                    ' Finding one document by its number and showing it (the form's title is this action's).
                    Dim oLocalizador As New frmLocalizadorDoc
                    oLocalizador.ShowDialog()
                    oLocalizador.Dispose()

                Case "UtilidadesVerUltimoTicket"
                    RecuperarTicket()

                Case "UtilidadesInvertirSigno"
                    ' A row of -1 makes InvertirSigno flip every line.
                    InvertirSigno(-1)

                Case "UtilidadesInvertirSignoLinea"
                    InvertirSigno(GridView.FocusedRowHandle)

                Case "UtilidadesLeerArticulosTerminalPortatil"
                    ' Totals are recalculated only when LeerLectora reports True.
                    If Helpers.DAL.Tablas.LeerLectora(False, "") Then CalculaTotales()

                Case "UtilidadesMensajeria"
                    Dim oMensajes As New frmMensajes
                    If oMensajes.ShowDialog() = DialogResult.OK Then
                        ' The new-mail indicator on the display is refreshed only when the
                        ' messages dialog returns OK.
                        Visor.VerNuevoMail = Helpers.DAL.Existe.CorreoPendiente
                    End If
                    oMensajes.Dispose()

                Case "UtilidadesOcultarVerBarraArticulosFamilia"
                    BarraArticulos1.Visible = Not BarraArticulos1.Visible
                    ' The families bar copies the articles bar's new state, so the two are always
                    ' shown or hidden together, even if they differed before.
                    BarraFamilias1.Visible = BarraArticulos1.Visible
                    PosicionaControles()

                Case "UtilidadesOcultarVerTeclado"
                    BarraTeclado1.Visible = Not BarraTeclado1.Visible
                    PosicionaControles()

                Case "UtilidadesPlantillas"
                    Dim oPlantillas As New frmPlantillasImpresion
                    oPlantillas.ShowDialog()
                    oPlantillas.Dispose()

                Case "UtilidadesShell"
                    If General.Configuracion.sLanzarUtilidadesShell <> "" Then
                        TelviZa.Win.Helpers.Shell.Shell(General.Configuracion.sLanzarUtilidadesShell, AppWinStyle.NormalFocus)
                    End If

                Case "UtilidadesTareaVGE"
                    ' Three modes: SydeRel opens the shop dialog; cloud without the office program
                    ' only refreshes; otherwise the configured command runs if one is set. Cloud
                    ' with the program present falls through to that third branch.
                    If blnSydeRel Then
                        Dim oTienda As New frmMiTienda
                        If oTienda.ShowDialog() = DialogResult.OK Then RefrescarPantalla()
                        oTienda.Dispose()
                    ElseIf blnCloud AndAlso Not IO.File.Exists(Mid(Application.StartupPath, 1, InStrRev(Application.StartupPath, "\")) & "\VGE.exe") Then
                        RefrescarPantalla()
                    ElseIf General.Configuracion.sLanzarUtilidadesTareaVGE <> "" Then
                        TelviZa.Win.Helpers.Shell.Shell(General.Configuracion.sLanzarUtilidadesTareaVGE, AppWinStyle.NormalFocus)
                    End If

                Case "UtilidadesCalculadora", "UtilidadesCambioDeFecha", "UtilidadesCorreoElectronico"
                    ' No code of the program does these.

                '---------------------------------------- Otros
                Case "OtrosBalanzaACero", "OtrosBalanzaDestarar", "OtrosTaraBalanza"
                    ' The action code itself selects zero, untare or tare inside OperacionBalanza.
                    OperacionBalanza(accion)

                Case "OtrosConfigurarSecciones"
                    ' The tables layout program (JalraNex), as the design-mode link starts it.
                    HiperConfSecciones_OpenLink(Me, Nothing)

                Case "OtrosCreacionMenu"
                    Dim oMenu As New frmMenu
                    oMenu.ShowDialog()
                    oMenu.Dispose()

                Case "OtrosImpresionMasiva"
                    ' Printing again the tickets and invoices of a period (the form's title is this action's).
                    Dim oReImpresion As New frmReImpresionDoc
                    oReImpresion.ShowDialog()
                    oReImpresion.Dispose()

                '---------------------------------------- Ayuda
                Case "AyudaAcercaDe"
                    Dim oAbout As New frmAbout
                    oAbout.ShowDialog()
                    oAbout.Dispose()

                Case "AyudaSoporteTecnicoRemoto"
                    If IO.File.Exists(General.Configuracion.strSoporteRemoto) Then
                        TelviZa.Win.Helpers.Shell.Shell(General.Configuracion.strSoporteRemoto, AppWinStyle.NormalFocus)
                    End If

                Case "AyudaIndice", "AyudaBuscarAyudaSobre", "AyudaUsoDeLaAyuda"
                    ' The program has no help file.

            End Select

        Catch ex As Exception
            ' Logged at Informacion severity with the action code in the message; the user sees no
            ' error dialog here.
            Aplicacion.ErrorHandler("ProcesaAccion " & accion & ": " & ex.Message, Aplicacion.SeveridadError.Informacion)
        End Try

        ' Reached by every path that does not exit early, including each recursive call, so nested
        ' calls reset the flag and focus the grid too.
        bActivadoClickAcciones = False
        ' Grid focus is attempted only while a sale and the grid both exist, for example not after
        ' ArchivoSalir has disposed them.
        If Not Aplicacion.Venta Is Nothing AndAlso Not Grid Is Nothing Then Grid.Focus()
    End Sub

    ''' <summary>
    ''' Deletes the focused line of the sale (or drops the line being typed).
    ''' </summary>
    Private Sub BorrarLinea()
        Dim iFila As Integer = GridView.FocusedRowHandle
        ' On the row being typed, the pending edit is cancelled and nothing is deleted from the
        ' sale.
        If EsLineaInsercion(iFila) Then
            GridView.CancelUpdateCurrentRow()
            Exit Sub
        End If
        ' Contador, not the grid row handle, identifies the line inside the sale for the calls
        ' that follow.
        Dim iContador As Integer = GridView.GetRowCellValue(iFila, "Contador")
        ' For sector "RES", the kitchen cancellation runs before SuprimeLinea, while the line is
        ' still in the sale.
        If General.Configuracion.strSector.ToUpper = "RES" Then Aplicacion.Venta.AnulacionCocina(iContador)
        Aplicacion.Venta.SuprimeLinea(iContador)
        CalculaTotales()
        ' Focus moves to the last row, so the next typing continues at the end of the sale.
        GridView.MoveLast()
    End Sub

    ''' <summary>
    ''' Empties the whole sale, after the cashier confirms, and starts a new one.
    ''' </summary>
    Private Sub BorrarVenta()
        ' An empty sale only beeps, and the confirmation is never asked.
        If Aplicacion.Venta.TotalLineas = 0 Then
            Beep()
            Exit Sub
        End If
        If XtraMessageBox.Show(Me, CadenaTraducida("Generico", "msg_AnularVenta", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub

        ' Changes made to a loaded order ("PC") or quote ("PP") are undone before the sale is
        ' emptied. Other origins need nothing.
        Select Case Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen")
            Case "PC"
                DeshagoCambiosEncargo()
            Case "PP"
                DeshagoCambiosPresupuesto()
        End Select
        ' For sector "RES", the kitchen cancellation runs for the whole sale, with no line given.
        If General.Configuracion.strSector.ToUpper = "RES" Then Aplicacion.Venta.AnulacionCocina()
        ' The audit entry uses the action's translated caption, uppercased and with "&" removed,
        ' so "&Anular" is recorded as "ANULAR". The table and the total are read before Vacia
        ' clears them.
        Helpers.DAL.Rutinas.GrabarAuditoria(Replace(CadenaTraducidaT("Accion", "OcultoBorrarVenta", False).ToUpper, "&", ""), Venta.Cabecera.Rows(0)("Mesa").ToString, Venta.ImporteTotalVenta.ToString, "B")
        Aplicacion.Venta.Vacia()
        ' Re-enters the dispatcher to start a new sale, with Me as sender.
        ProcesaAccion("OcultoNuevaVenta", Me)
    End Sub

    ''' <summary>
    ''' Flips the sign of the quantity of one line, or of every line when iFila is -1.
    ''' </summary>
    Private Sub InvertirSigno(ByVal iFila As Integer)
        ' A sale with no lines only beeps.
        If Venta.Lineas.Rows.Count = 0 Then
            Beep()
            Exit Sub
        End If
        ' A loaded order refuses sign changes unless returns are allowed in the orders
        ' configuration.
        If Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "PC" AndAlso Not PedidoCliente.Configuracion.blnPermitirDevoluciones Then
            AccionesNoPermitidasEnEncargos()
            Exit Sub
        End If
        Dim i As Integer
        For i = 0 To GridView.RowCount - 1
            ' The row being typed is always skipped. With -1 every other row is flipped; otherwise
            ' only the row whose index equals iFila is flipped.
            If (iFila = -1 OrElse i = iFila) AndAlso Not EsLineaInsercion(i) Then
                ' The grid value is negated, so 3 becomes -3 and -2 becomes 2.
                GridView.SetRowCellValue(i, "CantidadFacturada", GridView.GetRowCellValue(i, "CantidadFacturada") * -1)
                ' The negated value is read back from the grid and written to the sale line found
                ' by Contador, so the grid and the sale stay equal.
                Aplicacion.Venta.ActualizaLinea(GridView.GetRowCellValue(i, "Contador"), "CantidadFacturada", GridView.GetRowCellValue(i, "CantidadFacturada"), True)
            End If
        Next
        ' Totals are recalculated once, after all rows are flipped.
        CalculaTotales()
    End Sub

    ''' <summary>
    ''' Parks the current sale and lets the cashier pick another table or sale.
    ''' </summary>
    Private Sub SeleccionarMesa()
        ' The current table is read before Libera, so it can be reloaded if no other table is
        ' chosen.
        Dim iMesaActual As Integer = Venta.Cabecera.Rows(0)("Mesa")
        Aplicacion.Venta.Libera()
        ofrmSeleccionMesa = New frmSeleccionMesa
        With ofrmSeleccionMesa
            .Buffer = iMesaActual
            .RedimensionarControles()
            Dim resp As DialogResult = .ShowDialog()
            ' OK or Yes with a non-empty Buffer loads the chosen table. Any other result reloads
            ' the previous table, so a sale is always loaded afterwards. A non-numeric Buffer
            ' makes CInt throw, and ProcesaAccion catches it.
            If (resp = DialogResult.OK OrElse resp = DialogResult.Yes) AndAlso .Buffer <> "" Then
                CargaMesa(CInt(.Buffer))
            Else
                CargaMesa(iMesaActual)
            End If
            ' When a collection finished inside the table form, the display shows its total,
            ' change and amount received.
            If .FinalizadoCobro Then
                Visor.VentaCobrada = True
                Visor.ImporteTot = .ImporteTotal
                Visor.Cambio = .ImporteCambio
                Visor.Recibido = .ImporteRecibido
            End If
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Shows the cash journal; a ticket chosen there is loaded back into the sale.
    ''' </summary>
    Private Sub ConsultarDiarioDeCaja(ByVal bTotalesVisibles As Boolean)
        Dim oDiario As New frmConsultaDiarioDeCaja
        With oDiario
            ' The form's flag is the inverse of the argument: TotalesInvisibles is True when
            ' totals must be hidden.
            .TotalesInvisibles = Not bTotalesVisibles
            ' A ticket is recovered only when the dialog is accepted and the user asked for
            ' recovery.
            If .ShowDialog() = DialogResult.OK AndAlso .RecuperarTicket Then
                ' The sign is kept in the form-level intSignoTicket as well as being passed to the
                ' recovery.
                intSignoTicket = .SignoTicket
                ProcesoRecuperarDeEstadisticas(.TipoDeDocumento, .NumeroDeDocumento, .SignoTicket, .Caja, .Cliente, .FechaDocumento, .FormatoDocumento, .Serie)
            End If
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Customer orders (or bookings): when the sale is an order being edited, its changes are
    ''' saved or undone first; then an order is chosen and loaded into the sale.
    ''' </summary>
    Private Sub SeleccionarPedidoCliente(ByVal bEsReserva As Boolean)
        ' Three cases: an order already loaded is saved or undone and the sale restarts; a sale
        ' with lines becomes a new order; an empty sale picks an existing order.
        If Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "PC" Then
            If XtraMessageBox.Show(Me, CadenaTraducida(Me.Name, "msg_ModificacionEncargo", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                ' If the save fails, the method stops and the order stays loaded; the sale is
                ' emptied only after a successful save or an undo.
                If Not GuardarDetallesEncargo(False) Then Exit Sub
            Else
                DeshagoCambiosEncargo()
            End If
            Aplicacion.Venta.Vacia()
            ProcesaAccion("OcultoNuevaVenta", Me)
            Exit Sub
        End If
        If Aplicacion.Venta.TotalLineas > 0 Then
            ' The lines of the sale become a new order of a named customer (as the central order
            ' of frmPedidoDeClienteAcciones is made), with what is paid on account.
            If Venta.Cliente.Rows(0)("CodigoDeCliente") = General.Configuracion.dttClienteHabitual.Rows(0)("CodigoDeCliente") Then SeleccionarCliente(True, "")
            If Venta.Cliente.Rows(0)("CodigoDeCliente") = General.Configuracion.dttClienteHabitual.Rows(0)("CodigoDeCliente") Then Exit Sub
            Dim oNuevo As New frmPedidoDeClienteEditarCab
            With oNuevo
                .EsReserva = bEsReserva
                .PedidoClienteCentral = False
                .TotalImporte = Venta.ImporteTotalVenta
                ' The delivery date is the program's current date plus intDiasEntrega days, for
                ' example day 10 plus 3 gives day 13.
                .FechaEntrega = DateAdd(DateInterval.Day, PedidoCliente.Configuracion.intDiasEntrega, Aplicacion.ObtenerFecha(False))
                ' Hour and minute are joined without padding, so 9:05 becomes "9:5".
                .HoraEntrega = Now.Hour.ToString & ":" & Now.Minute.ToString
                .Observaciones = ""
                .FormaPago = Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual
                .Pedido = ""
                If .ShowDialog() = DialogResult.OK Then
                    Aplicacion.Venta.Vacia()
                    ProcesaAccion("OcultoNuevaVenta", Me)
                End If
                .Dispose()
            End With
            Exit Sub
        End If
        Dim oPedido As New frmPedidoDeClienteSeleccion
        With oPedido
            .EsReserva = bEsReserva
            ' The same sCargarPedidoSB value is handed to the selection form.
            .CargarPedido = sCargarPedidoSB
            ' Loading needs both an accepted dialog and a non-empty order code.
            If .ShowDialog() = DialogResult.OK AndAlso .PedidoCliente <> "" Then
                ' The empty sale is released first (as CargaPresupuesto does), so the order loads on it.
                Aplicacion.Venta.Libera()
                ' The order is loaded onto the table read from the header after Libera.
                CargaPedidoCliente(.PedidoCliente, Venta.Cabecera.Rows(0)("Mesa"))
                ' "Albarán" in the orders window: the order is delivered with a delivery note.
                If .ConvertirAAlbaran Then ProcesaAccion("VentasAlbaranesDeCliente", Me)
            End If
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Quotes: a quote being edited is saved (or its changes undone) first; then a quote is
    ''' chosen and its lines loaded into the sale.
    ''' </summary>
    Private Sub SeleccionarPresupuesto()
        ' Same three cases as orders: a loaded quote is saved or undone, a sale with lines becomes
        ' a quote, and an empty sale picks a quote.
        If Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "PP" Then
            If XtraMessageBox.Show(Me, CadenaTraducida(Me.Name, "msg_ModificacionPresupuesto", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                ' A failed save stops here and leaves the quote loaded.
                If Not GuardarDetallesPresupuesto() Then Exit Sub
            Else
                DeshagoCambiosPresupuesto()
            End If
            Aplicacion.Venta.Vacia()
            ProcesaAccion("OcultoNuevaVenta", Me)
            Exit Sub
        End If
        If Aplicacion.Venta.TotalLineas > 0 Then
            ' The lines of the sale become a new quote (frmPresupuestosEditar with no code).
            Dim oNuevo As New frmPresupuestosEditar
            oNuevo.Presupuesto = ""
            oNuevo.Observaciones = ""
            oNuevo.Contacto = ""
            ' The sale is emptied and restarted only when the new quote is accepted.
            If oNuevo.ShowDialog() = DialogResult.OK Then
                Aplicacion.Venta.Vacia()
                ProcesaAccion("OcultoNuevaVenta", Me)
            End If
            oNuevo.Dispose()
            Exit Sub
        End If
        Dim oPresupuesto As New frmPresupuestos
        With oPresupuesto
            ' The same sCargarPedidoSB field used for orders is handed to the quotes form.
            .CargarPresupuesto = sCargarPedidoSB
            ' Loading needs an accepted dialog and detail lines; with no lines nothing is loaded.
            If .ShowDialog() = DialogResult.OK AndAlso Not .LineasDetalle Is Nothing Then
                CargaPresupuesto(.LineasDetalle, .Presupuesto, Venta.Cabecera.Rows(0)("Mesa"))
            End If
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' A recovered ticket becomes an invoice (and an invoice a ticket); a new sale is collected
    ''' as an invoice.
    ''' </summary>
    Private Sub CambiarTicketFactura(ByVal sender As Object)
        ' An empty sale only beeps.
        If Aplicacion.Venta.TotalLineas = 0 Then
            Beep()
            Exit Sub
        End If
        Dim sTipo As String = Venta.Cabecera.Rows(0)("TipoDeDocumento")
        ' Document number 0 means the sale was never saved, so it is collected directly as an
        ' invoice through OcultoFacturarYCobrar.
        If Venta.Cabecera.Rows(0)("NumeroDeDocumento") = 0 Then
            ProcesaAccion("OcultoFacturarYCobrar", sender)
        ElseIf sTipo = "TK" Then
            If XtraMessageBox.Show(Me, CadenaTraducida(Me.Name, "msg_CambioDocTKaFC", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                ' An invoice needs a named customer: the default customer triggers a selection,
                ' and if it is still the default the change is abandoned.
                If Venta.Cliente.Rows(0)("CodigoDeCliente") = General.Configuracion.dttClienteHabitual.Rows(0)("CodigoDeCliente") Then SeleccionarCliente(True, "")
                If Venta.Cliente.Rows(0)("CodigoDeCliente") = General.Configuracion.dttClienteHabitual.Rows(0)("CodigoDeCliente") Then Exit Sub
                ' Only a successful type change prints the invoice, empties the sale and starts a
                ' new one.
                If CambioTipoDeDocumentoDeVenta("TK", "FC") Then
                    ImprimirFactura(True, "")
                    Aplicacion.Venta.Vacia()
                    ProcesaAccion("OcultoNuevaVenta", sender)
                End If
            End If
        ElseIf sTipo = "FC" Then
            If XtraMessageBox.Show(Me, CadenaTraducida(Me.Name, "msg_CambioDocFCaTK", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                ' Going from invoice to ticket asks for no customer. Document types other than
                ' "TK" and "FC" do nothing.
                If CambioTipoDeDocumentoDeVenta("FC", "TK") Then
                    Aplicacion.Venta.Vacia()
                    ProcesaAccion("OcultoNuevaVenta", sender)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enters or leaves design mode of the sales screen.
    ''' </summary>
    Private Sub CambiarModoDiseño()
        ' Toggles the shared design-mode flag. The audit entry is recorded both on entering and on
        ' leaving.
        Aplicacion.bEstadoModoDiseño = Not Aplicacion.bEstadoModoDiseño
        Helpers.DAL.Rutinas.GrabarAuditoria(Replace(CadenaTraducidaT("Accion", "ArchivoModoDiseño", False).ToUpper, "&", ""), "Configuration access", "TPVNET", "Sesión")
        ' The design navigation menu is visible exactly while design mode is on.
        MenuNav.Visible = Aplicacion.bEstadoModoDiseño
        If Aplicacion.bEstadoModoDiseño Then
            ' The status caption shows a loading message while the design data loads, and is
            ' cleared afterwards.
            StbDatosVenta.Caption = CadenaTraducida(Me.Name, "msg_CargandoModoDise", False)
            MenuNav.OptionsNavPane.NavPaneState = DevExpress.XtraNavBar.NavPaneState.Collapsed
            CargarDatosModoDiseño()
            StbDatosVenta.Caption = ""
        End If
        ' The screen is refreshed in both directions so it matches the new mode.
        RefrescarPantalla()
    End Sub

    ''' <summary>
    ''' Zero, tare or tare release of the scale configured for this till.
    ''' </summary>
    Private Sub OperacionBalanza(ByVal accion As String)
        ' With no scale table or no rows, nothing is sent.
        If Balanza.Configuracion.dttBalanza Is Nothing OrElse Balanza.Configuracion.dttBalanza.Rows.Count = 0 Then Exit Sub
        ' An inactive scale ignores every command.
        If Not CBool(Balanza.Configuracion.dttBalanza.Rows(0)("Activo")) Then Exit Sub
        ' Prefixing "" turns a DBNull name into an empty string before ToUpper.
        Dim sNombre As String = ("" & Balanza.Configuracion.dttBalanza.Rows(0)("NombreWin")).ToUpper
        ' The port type picks the driver: "O" does nothing, "X" uses the scale's name, and any
        ' other type uses the serial helper.
        Select Case Balanza.Configuracion.dttBalanza.Rows(0)("TipoPuerto").ToUpper
            Case "O"
                ' The OPOS scale path has no zero or tare in the program.
            Case "X"
                ' Under "X" only two names are handled; any other name sends nothing.
                Select Case sNombre
                    Case "AVERY"
                        Select Case accion
                            Case "OtrosBalanzaACero" : BalanzaDLL.BalanzaZero()
                            Case "OtrosBalanzaDestarar" : BalanzaDLL.DesTarar()
                            ' For this scale any code other than zero or untare tares. The next
                            ' scale instead matches all three codes explicitly.
                            Case Else : BalanzaDLL.Tarar()
                        End Select
                    Case "METTLERTOLEDO"
                        Select Case accion
                            Case "OtrosBalanzaACero" : BalanzaMettlerToledo.BalanzaZero()
                            Case "OtrosBalanzaDestarar" : BalanzaMettlerToledo.DesTarar()
                            Case "OtrosTaraBalanza" : BalanzaMettlerToledo.Tarar()
                        End Select
                End Select
            Case Else
                ' On the serial path, as above, any code that is neither zero nor untare is sent
                ' as a tare.
                Select Case accion
                    Case "OtrosBalanzaACero" : BalanzaHelperSerial.BalanzaZeroBizerba()
                    Case "OtrosBalanzaDestarar" : BalanzaHelperSerial.DesTararBizerba()
                    Case Else : BalanzaHelperSerial.TararBizerba()
                End Select
        End Select
    End Sub

#End Region

End Class
