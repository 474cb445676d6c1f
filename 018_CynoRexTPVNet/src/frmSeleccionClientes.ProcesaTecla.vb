' Handles navigation and action keys for a customer selection form that switches between three
' panels: a grid list, a detail card and a search panel. Which panel is visible decides what most
' keys do. Each case resizes and lays out the form, changes the title and buttons, and calls the
' form's helpers to load or show data. The flags blnPanelParaEdicion and blnNuevo are set when
' entering edit mode and read when Accept is pressed. A chosen customer is returned in Buffer and
' Nombre with DialogResult OK, and some cases call ProcesaTecla again with keyLista to go back to
' the list.
Imports System.Windows.Forms
Imports DevExpress.XtraEditors
Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.TPV.Net.Helpers.DAL

Partial Public Class frmSeleccionClientes
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Funciones privadas "

    ''' <summary>
    ''' Returns True for every key matched by a case, even when that case exits early through Exit
    ''' Function. Only Case Else returns False, so the caller can tell handled keys from unhandled
    ''' ones. The sender argument is not read.
    ''' </summary>
    Private Function ProcesaTecla(ByVal sender As Object, ByVal Key As System.Windows.Forms.Keys) As Boolean
        ProcesaTecla = True

        ' Cleared at the start of every call, including recursive calls and keys that fall through
        ' to Case Else.
        ModificadasCondicionesPrecio = False

        Select Case Key
            Case Parametros.Navegacion.keySiguiente
                ' Moves forward in both views. When the card is showing, it is refilled from the
                ' newly focused grid row so the card follows the grid.
                GridView.MoveNext()
                If Not pnlLista.Visible Then
                    MuestraFicha()
                    txtCodigoDeClienteFicha.Focus()
                End If
            Case Parametros.Navegacion.keyAnterior
                If pnlLista.Visible Then
                    ' At the first data row, this queues Ctrl+Home, Ctrl+Up and Enter, the same
                    ' sequence used below when blnFocoEnFiltro is set. SendKeys.Send does not wait
                    ' for the keys to be processed, so the MovePrev below runs before they arrive.
                    If GridView.FocusedRowHandle = 0 Then
                        SendKeys.Send("^{HOME}")
                        SendKeys.Send("^{UP}")
                        SendKeys.Send("{ENTER}")

                    End If
                    GridView.MovePrev()
                End If
                ' This is a separate If, not an Else, but the list branch above does not change
                ' pnlLista, so at most one of the two branches runs.
                If Not pnlLista.Visible Then
                    GridView.MovePrev()
                    MuestraFicha()
                    txtCodigoDeClienteFicha.Focus()
                End If
            ' The paging, Home and End keys only act in the list view and do nothing on the card
            ' or search panels.
            Case Parametros.Navegacion.keyAvPag
                If pnlLista.Visible Then
                    GridView.MoveNextPage()
                End If
            Case Parametros.Navegacion.keyRePag
                If pnlLista.Visible Then
                    GridView.MovePrevPage()
                End If
            Case Parametros.Navegacion.keyInicio
                If pnlLista.Visible Then
                    GridView.MoveFirst()
                End If
            Case Parametros.Navegacion.keyFin
                If pnlLista.Visible Then
                    GridView.MoveLast()
                End If
            Case Parametros.Navegacion.keyInsertar
                ' In design mode the key counts as handled but does nothing.
                If Aplicacion.bEstadoModoDiseño Then Exit Function
                ' Finding the token means the salesperson is refused. The leading and trailing
                ' semicolons match the whole token only, so the permission string must have a
                ' semicolon at each end for its first and last entries to match.
                If InStr(sPermisosVendedor, ";AltaYEditarCliente;") > 0 Then
                    XtraMessageBox.Show(Me, Aplicacion.CadenaTraducida("frmVentas", "msg_NoPermiso", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Function
                End If
                ' A new customer needs a customer prefix on the first store row. If that field is
                ' DBNull, creation stops with an information message.
                If Aplicacion.dttTienda.Rows(0)("PrefijoClientes") Is DBNull.Value Then
                    XtraMessageBox.Show(Aplicacion.CadenaTraducida(Name, "msg_NoClienteNuevo", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Function
                End If
                ' The card and search panels use the normal size, centred on screen, and the list
                ' uses the maximised size at 0,0. PosicionaControles runs after each size change
                ' to lay the controls out again.
                Me.Width = lAnchoNormal
                Me.Height = lAltoNormal
                PosicionaControles()
                Me.CenterToScreen()
                ' Accept reads both flags. blnPanelParaEdicion sends Accept to validate and save,
                ' and blnNuevo makes a successful save return the new customer instead of going
                ' back to the list.
                blnPanelParaEdicion = True
                blnNuevo = True
                Me.Text = Aplicacion.CadenaTraducida(Name, "Ficha_lblFichaNuevo", False)
                ' Balance, receipts, last purchases and advanced buttons are hidden because there
                ' is no saved customer yet.
                BtSaldo.Visible = False
                BtRecibos.Visible = False
                BtUltimasCompras.Visible = False
                BtAvanzada.Visible = False
                pnlLista.Visible = False
                pnlFicha.Visible = True
                pnlBuscar.Visible = False
                PnBtFicha.Visible = False
                PnBtEditar.Visible = True
                ' The fields are cleared before NuevoCliente runs, and the controls are made
                ' editable only afterwards.
                CamposVacios()
                ' When the till row asks for activity logging, a line is written as the timestamp
                ' in dd/MM/yyyy HH:mm:ss format, three spaces, then the action text.
                If dttCaja.Rows(0)("RegistrarActividad") Then
                    CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioActividad, Now.ToString("dd/MM/yyyy HH:mm:ss") & "   " & "Nuevo cliente")
                End If
                NuevoCliente()
                ReadOnlyControls(False)
                txtCodigoDeClienteFicha.Focus()

                ' The card panel has its own web service indicator, lbWS1 and PiWS1, separate from
                ' the list's lbWS and PiWS. It shows green OK while blnDesactivadosWS is False and
                ' red KO otherwise.
                If Aplicacion.blnUtilizarWS AndAlso ConsultaClienteOnline Then
                    If Not Aplicacion.blnDesactivadosWS Then
                        lbWS1.ForeColor = Color.ForestGreen
                        lbWS1.Text = Aplicacion.CadenaTraducida("Generico", "WSOK", False).ToUpper
                        PiWS1.Image = Aplicacion.resImagenes.GetResource("General.WSOK.png")
                    Else
                        lbWS1.ForeColor = Color.Red
                        lbWS1.Text = Aplicacion.CadenaTraducida("Generico", "WSKO", False).ToUpper
                        PiWS1.Image = Aplicacion.resImagenes.GetResource("General.WSKO.png")
                    End If
                End If

            Case Parametros.Navegacion.keyEditar
                If Aplicacion.bEstadoModoDiseño Then Exit Function

                ' Edit uses the same permission token check as new-customer creation.
                If InStr(sPermisosVendedor, ";AltaYEditarCliente;") > 0 Then
                    XtraMessageBox.Show(Me, Aplicacion.CadenaTraducida("frmVentas", "msg_NoPermiso", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Function
                End If

                ' Editing is refused for the habitual customer, while the search panel is showing,
                ' and while the grid's auto filter row is focused. Each refusal still returns
                ' True.
                If GridView.GetRowCellValue(GridView.FocusedRowHandle, GridView.Columns("CodigoDeCliente")) = Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("CodigoDeCliente") Then Exit Function
                If pnlBuscar.Visible Then Exit Function
                If GridView.FocusedRowHandle = DevExpress.XtraGrid.GridControl.AutoFilterRowHandle Then Exit Function

                Me.Width = lAnchoNormal
                Me.Height = lAltoNormal
                PosicionaControles()
                Me.CenterToScreen()
                blnPanelParaEdicion = True
                blnNuevo = False
                BtSaldo.Visible = True
                BtRecibos.Visible = True

                ' The advanced button is hidden when customers are looked up online.
                ' BtUltimasCompras is not changed here, so it keeps whatever visibility it had.
                If Aplicacion.blnUtilizarWS AndAlso ConsultaClienteOnline Then
                    BtAvanzada.Visible = False
                Else
                    BtAvanzada.Visible = True
                End If

                Me.Text = Aplicacion.CadenaTraducida(Name, "Ficha_lblFichaEdicion", False)
                If dttCaja.Rows(0)("RegistrarActividad") Then
                    CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioActividad, Now.ToString("dd/MM/yyyy HH:mm:ss") & "   " & "Editar cliente: " & GridView.GetRowCellValue(GridView.FocusedRowHandle, GridView.Columns("CodigoDeCliente")))
                End If
                pnlLista.Visible = False
                pnlFicha.Visible = True
                pnlBuscar.Visible = False
                PnBtFicha.Visible = False
                PnBtEditar.Visible = True
                ' Mandatory fields are marked before the card is filled, and the controls are
                ' unlocked last.
                MarcarCamposObligatorios()
                MuestraFicha()
                ReadOnlyControls(False)
                txtCodigoDeClienteFicha.Focus()
            ' keyLista and keyFicha act as one toggle. From the card they go to the maximised
            ' list, and from the list they open the focused row as a read-only card.
            Case Parametros.Navegacion.keyLista, Parametros.Navegacion.keyFicha
                ' When MostrarFicha is True and the card is showing, the Else branch runs, but
                ' pnlLista is hidden there, so the key does nothing.
                If pnlFicha.Visible AndAlso Not MostrarFicha Then
                    Me.Top = 0
                    Me.Left = 0
                    Me.Width = lAnchoMaximizado
                    Me.Height = lAltoMaximizado
                    PosicionaControles()
                    Me.Text = Aplicacion.CadenaTraducida(Name, "Lista_lblLista", False)
                    pnlLista.Visible = True
                    pnlFicha.Visible = False
                    pnlBuscar.Visible = False
                    Grid.Focus()

                    ' The keystrokes are queued after Grid.Focus so they reach the grid once this
                    ' method returns.
                    If Clientes.Formulario.blnFocoEnFiltro Then
                        SendKeys.Send("^{HOME}")
                        SendKeys.Send("^{UP}")
                        SendKeys.Send("{ENTER}")
                    End If

                    If Aplicacion.blnUtilizarWS AndAlso ConsultaClienteOnline Then
                        If Not Aplicacion.blnDesactivadosWS Then
                            lbWS.ForeColor = Color.ForestGreen
                            lbWS.Text = Aplicacion.CadenaTraducida("Generico", "WSOK", False).ToUpper
                            PiWS.Image = Aplicacion.resImagenes.GetResource("General.WSOK.png")
                        Else
                            lbWS.ForeColor = Color.Red
                            lbWS.Text = Aplicacion.CadenaTraducida("Generico", "WSKO", False).ToUpper
                            PiWS.Image = Aplicacion.resImagenes.GetResource("General.WSKO.png")
                        End If
                    End If

                Else

                    If pnlLista.Visible Then
                        If Aplicacion.bEstadoModoDiseño Then Exit Function

                        ' With the auto filter row focused, nothing happens. A card is only opened
                        ' for a data row.
                        If GridView.FocusedRowHandle = DevExpress.XtraGrid.GridControl.AutoFilterRowHandle Then

                        Else

                            ' Here the card is filled before the form is resized, unlike the edit
                            ' path.
                            MuestraFicha()
                            Me.Width = lAnchoNormal
                            Me.Height = lAltoNormal
                            PosicionaControles()
                            Me.CenterToScreen()
                            BtSaldo.Visible = True
                            BtRecibos.Visible = True
                            BtUltimasCompras.Visible = True
                            If Aplicacion.blnUtilizarWS AndAlso ConsultaClienteOnline Then
                                BtAvanzada.Visible = False
                            Else
                                BtAvanzada.Visible = True
                            End If

                            Me.Text = Aplicacion.CadenaTraducida(Name, "Ficha_lblFicha", False)
                            pnlLista.Visible = False
                            pnlFicha.Visible = True
                            pnlBuscar.Visible = False
                            PnBtFicha.Visible = True
                            PnBtEditar.Visible = False
                            ' The read-only card shows the PnBtFicha buttons. Edit and new mode
                            ' show PnBtEditar instead.
                            ReadOnlyControls(True)
                            txtCodigoDeClienteFicha.Focus()
                        End If

                    End If
                End If
            ' Opens the search panel from any panel at normal size, with focus on the code box.
            Case Parametros.Navegacion.keyBuscar
                If Aplicacion.bEstadoModoDiseño Then Exit Function

                Me.Width = lAnchoNormal
                Me.Height = lAltoNormal
                PosicionaControles()
                Me.CenterToScreen()
                pnlLista.Visible = False
                pnlFicha.Visible = False
                pnlBuscar.Visible = True
                Me.Text = Aplicacion.CadenaTraducida(Name, "Busqueda_lblBusqueda", False)
                txtCodigoDeClienteBusqueda.Focus()
            ' Accept checks panels in a fixed order: search, then list, then card. The first
            ' visible one decides the action.
            Case Parametros.Navegacion.keyAceptar
                If Aplicacion.bEstadoModoDiseño Then Exit Function

                If pnlBuscar.Visible Then
                    Dim bCancelado As Boolean

                    bCancelado = False
                    ' In online mode, the matching rows are counted before anything is loaded. For
                    ' example, with a limit of 500, a count of 750 gives the too-many-rows
                    ' message, 0 gives the no-data message, and both keep the search panel open. A
                    ' count of 120 loads the rows.
                    If Aplicacion.blnUtilizarWS AndAlso ConsultaClienteOnline Then
                        Dim blnResultado As Boolean
                        Dim lngRegistros As Integer

                        blnResultado = False
                        Filtro = ObtenerFiltro()
                        Try
                            ' The flag is reset before the web service call, so a successful call
                            ' clears an earlier outage.
                            Aplicacion.blnDesactivadosWS = False

                            ' The row count comes from NumeroFilasClientesDireccionesVarias when
                            ' that special option is on, and from the web service otherwise.
                            If Parametros.Especiales.Clientes.blnObtenerCodigoAsociadoDireccionesVarias Then
                                lngRegistros = NumeroFilasClientesDireccionesVarias(Filtro)
                            Else
                                lngRegistros = Aplicacion.WS.NumeroFilasClientes(Aplicacion.iOfficeClienteID, Filtro)
                            End If

                            If lngRegistros > General.Configuracion.intRegistrosMaximosConsultaWS Then
                                XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "msg_SuperadoMaxFilas", False), _
                                                    Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), _
                                                    MessageBoxButtons.OK, MessageBoxIcon.Information)
                                bCancelado = True
                            Else
                                If lngRegistros = 0 Then
                                    XtraMessageBox.Show(Aplicacion.CadenaTraducida(Name, "msg_NoHayDatos", False), _
                                                        Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), _
                                                        MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    bCancelado = True
                                Else
                                    blnResultado = CargaClientesEnTablaAplicacion(Filtro, False)
                                End If
                            End If

                        Catch ex As Exception
                            ' Any exception during counting or loading marks the web service as
                            ' down, and the load is tried again with the same filter. Its result
                            ' then sets the indicator.
                            Aplicacion.blnDesactivadosWS = True
                            blnResultado = CargaClientesEnTablaAplicacion(Filtro, False)
                        End Try

                        ' blnResultado is only True after a load that succeeded. A search
                        ' cancelled for too many or zero rows leaves it False, so the indicator
                        ' shows KO.
                        If blnResultado Then
                            lbWS.ForeColor = Color.ForestGreen
                            lbWS.Text = Aplicacion.CadenaTraducida("Generico", "WSOK", False).ToUpper
                            PiWS.Image = Aplicacion.resImagenes.GetResource("General.WSOK.png")
                        Else
                            lbWS.ForeColor = Color.Red
                            lbWS.Text = Aplicacion.CadenaTraducida("Generico", "WSKO", False).ToUpper
                            PiWS.Image = Aplicacion.resImagenes.GetResource("General.WSKO.png")
                        End If
                    End If
                    ' In offline mode bCancelado stays False, so the list is always shown and the
                    ' grid reloaded. Filtro is only recomputed on the online path.
                    If Not bCancelado Then
                        Me.Top = 0
                        Me.Left = 0
                        Me.Width = lAnchoMaximizado
                        Me.Height = lAltoMaximizado
                        pnlFicha.Visible = False
                        pnlBuscar.Visible = False
                        pnlLista.Visible = True

                        CargaGrid()
                        Grid.Focus()
                    End If
                ElseIf pnlLista.Visible Then
                    ' In the list, a data row and the auto filter row are handled differently. No
                    ' focused row does nothing.
                    If GridView.FocusedRowHandle <> DevExpress.Data.CurrencyDataController.InvalidRow Then

                        If GridView.FocusedRowHandle <> DevExpress.XtraGrid.GridControl.AutoFilterRowHandle Then


                            ' Buffer keeps the raw cell value, while the SQL uses Val of it. For
                            ' example, "00123" becomes 123 and an empty value becomes 0.
                            Buffer = GridView.GetRowCellValue(GridView.FocusedRowHandle, GridView.Columns("CodigoDeCliente"))
                            Nombre = "" & GridView.GetRowCellValue(GridView.FocusedRowHandle, GridView.Columns("Nombre"))
                            Dim dttCliente As System.Data.DataTable

                            ' If the customer is missing locally and the web service is in use, it
                            ' must be created from the central copy, or selection stops. Without
                            ' the web service, selection goes on even with no local row.
                            dttCliente = ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & Val(Buffer), False, True)
                            If dttCliente Is Nothing OrElse dttCliente.Rows.Count = 0 Then
                                If Aplicacion.blnUtilizarWS Then
                                    If Not AltaClienteDesdeCentral(Buffer) Then
                                        Exit Function
                                    End If
                                End If
                            End If

                            ' When the habitual customer is hidden, picking it is ignored.
                            If OcultarCodigoDeClienteHabitual Then
                                If GridView.GetRowCellValue(GridView.FocusedRowHandle, "CodigoDeCliente") = Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("CodigoDeCliente") Then Exit Function
                            End If

                            ' A blocked customer keeps the dialog open. An obsolete customer also
                            ' stops here, and only a customer that is neither closes the dialog
                            ' with OK.
                            If Not ClienteBloqueado(Buffer) Then
                                If ClienteObsoleto(Buffer) Then Exit Function
                                Me.DialogResult = DialogResult.OK
                            End If
                        Else
                            ' On the auto filter row, a code typed into the filter is taken as the
                            ' choice if it matches a customer. ObtenerWHEREClientes must return a
                            ' clause starting with WHERE, because " AND ..." is appended to it.
                            If GridView.GetRowCellValue(GridView.FocusedRowHandle, "CodigoDeCliente") <> "" Then
                                If OcultarCodigoDeClienteHabitual Then
                                    If GridView.GetRowCellValue(GridView.FocusedRowHandle, "CodigoDeCliente") = Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("CodigoDeCliente") Then Exit Function
                                End If

                                Dim dttCliente As System.Data.DataTable

                                dttCliente = ExecuteSQL2DT("SELECT * FROM Clientes " & ObtenerWHEREClientes() & " AND CodigoDeCliente=" & Val(GridView.GetRowCellValue(GridView.FocusedRowHandle, GridView.Columns("CodigoDeCliente"))), False, True)
                                If Not (dttCliente Is Nothing OrElse dttCliente.Rows.Count = 0) Then
                                    ' Unlike the data-row path, Buffer here holds the numeric Val
                                    ' of the code, and no obsolete check is made.
                                    Buffer = Val(GridView.GetRowCellValue(GridView.FocusedRowHandle, GridView.Columns("CodigoDeCliente")))
                                    Nombre = "" & GridView.GetRowCellValue(GridView.FocusedRowHandle, GridView.Columns("Nombre"))
                                    If ClienteBloqueado(Buffer) Then Exit Function

                                    Me.DialogResult = DialogResult.OK
                                End If

                            End If
                        End If
                    End If
                ElseIf pnlFicha.Visible Then

                    ' On the card, Accept saves when in edit or new mode. In read-only mode it
                    ' selects the focused grid row.
                    If blnPanelParaEdicion Then

                        If Not ComprobacionCamposObligatorios() Then
                            XtraMessageBox.Show(Aplicacion.CadenaTraducida(Name, "msg_FaltanCamposObligatorios", False), _
                                                Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), _
                                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Else
                            ' If GuardaRegistro fails, the card stays open in edit mode and only
                            ' the cursor is restored.
                            If GuardaRegistro() Then
                                Me.Cursor = Cursors.Default


                                ' After a save, an unknown postal code is added to Poblaciones
                                ' with the typed town name. The country defaults to ES when the
                                ' store row has no country. Any error is shown and logged but does
                                ' not undo the saved customer.
                                Try
                                    If txtCodigoPostalFicha.Text <> "" Then
                                        Dim strSQL As String, dttPoblacion As System.Data.DataTable

                                        strSQL = "SELECT * FROM Poblaciones WHERE CodigoPostal='" & txtCodigoPostalFicha.Text.Replace("'", "''") & "'"

                                        dttPoblacion = ExecuteSQL2DT(strSQL, False, True)

                                        If dttPoblacion.Rows.Count = 0 Then
                                            strSQL = "INSERT INTO Poblaciones (Pais,CodigoPostal,NombreDeLaPoblacion) VALUES ('{0}','{1}','{2}')"
                                            strSQL = String.Format(strSQL, IIf(dttTienda.Rows(0)("Pais") Is DBNull.Value, "ES", dttTienda.Rows(0)("Pais")), txtCodigoPostalFicha.Text.Replace("'", "''"), txtPoblacionFicha.Text.Replace("'", "''"))

                                            ExecuteSQL(strSQL, False, True)
                                        End If

                                    End If
                                Catch ex As Exception
                                    XtraMessageBox.Show("Error añadiendo poblacion: " & ex.Message, _
                                                        Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), _
                                                        MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                    Aplicacion.ErrorHandler(ex, Aplicacion.SeveridadError.Informacion)
                                End Try


                                ' A new customer is returned straight away. It is first fetched
                                ' from the central copy if the local Clientes table does not have
                                ' it yet.
                                If blnNuevo Then
                                    Buffer = txtCodigoDeClienteFicha.EditValue
                                    Nombre = txtNombreFicha.EditValue
                                    Dim dttCliente As System.Data.DataTable

                                    dttCliente = ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & Val(Buffer), False, True)
                                    If dttCliente Is Nothing OrElse dttCliente.Rows.Count = 0 Then
                                        If Aplicacion.blnUtilizarWS Then
                                            If Not AltaClienteDesdeCentral(Buffer) Then
                                                Exit Function
                                            End If
                                        End If
                                    End If

                                    Me.DialogResult = DialogResult.OK
                                Else
                                    ' After editing, the data is reloaded from the online filter
                                    ' or from everything when automatic refresh is on. The grid is
                                    ' then moved back to the edited code.
                                    If Aplicacion.blnUtilizarWS AndAlso ConsultaClienteOnline Then
                                        CargaClientesEnTablaAplicacion(Filtro, False)
                                        CargaGrid()
                                    ElseIf Parametros.Clientes.Formulario.blnRefrescarAutomaticamente Then
                                        CargaClientesEnTablaAplicacion("", False)
                                        CargaGrid()
                                    End If

                                    Global.TelviZa.Win.Helpers.Grid.SetRowByValue(GridView, "CodigoDeCliente", txtCodigoDeClienteFicha.EditValue)

                                    ' The recursive call goes from the card to the list, unless
                                    ' MostrarFicha is set. The scan after it then looks through
                                    ' row handles from 0 to DataRowCount and focuses the first one
                                    ' whose code matches the card.
                                    ProcesaTecla(Me, Parametros.Navegacion.keyLista)
                                    Dim xx As Integer
                                    For xx = 0 To GridView.DataRowCount()
                                        If GridView.GetRowCellValue(xx, GridView.Columns("CodigoDeCliente")) = txtCodigoDeClienteFicha.EditValue Then Exit For
                                    Next xx

                                    GridView.FocusedRowHandle = xx

                                    ' Cleared only after returning to the list, so a failed save
                                    ' or validation keeps the card in edit mode.
                                    blnPanelParaEdicion = False

                                End If
                            Else

                                Me.Cursor = Cursors.Default

                            End If
                        End If
                    Else
                        ' In the read-only card, Accept picks the grid's focused row, with the
                        ' same local lookup, central fetch, habitual and blocked checks as the
                        ' list. No obsolete check is made here.
                        If GridView.FocusedRowHandle <> DevExpress.Data.CurrencyDataController.InvalidRow And GridView.FocusedRowHandle <> DevExpress.XtraGrid.GridControl.AutoFilterRowHandle Then


                            Buffer = GridView.GetRowCellValue(GridView.FocusedRowHandle, GridView.Columns("CodigoDeCliente"))
                            Nombre = GridView.GetRowCellValue(GridView.FocusedRowHandle, GridView.Columns("Nombre"))
                            Dim dttCliente As System.Data.DataTable

                            dttCliente = ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & Val(Buffer), False, True)
                            If dttCliente Is Nothing OrElse dttCliente.Rows.Count = 0 Then
                                If Aplicacion.blnUtilizarWS Then
                                    If Not AltaClienteDesdeCentral(Buffer) Then
                                        Exit Function
                                    End If
                                End If
                            End If

                            If OcultarCodigoDeClienteHabitual Then
                                If GridView.GetRowCellValue(GridView.FocusedRowHandle, "CodigoDeCliente") = Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("CodigoDeCliente") Then Exit Function
                            End If

                            If ClienteBloqueado(Buffer) Then Exit Function
                            Me.DialogResult = DialogResult.OK
                        End If
                    End If
                End If
            ' Closing always cancels the dialog, whatever panel is showing.
            Case Parametros.Navegacion.keySalir
                Me.DialogResult = DialogResult.Cancel
            ' Both keys refresh when the list is showing: the rows are reloaded with the current
            ' filter, or an empty one when Filtro is Nothing. On other panels they open the
            ' receipts dialog instead.
            Case Parametros.Navegacion.keyRecibos, Parametros.Navegacion.keyRefrescar
                If pnlLista.Visible Then
                    If Aplicacion.blnUtilizarWS AndAlso ConsultaClienteOnline AndAlso Not Aplicacion.blnDesactivadosWS Then
                        ' The web service cursor is used only when online lookup is on and the
                        ' service is not marked as down.
                        Me.Cursor = CargarCursorWS(True)
                    Else
                        Me.Cursor = Cursors.WaitCursor
                    End If
                    CargaClientesEnTablaAplicacion(IIf(Filtro Is Nothing, "", Filtro), True)
                    CargaGrid()
                    Me.Cursor = Cursors.Default
                    Exit Function
                End If

                If Aplicacion.bEstadoModoDiseño Then Exit Function

                ' Receipts are not opened in design mode or when economic data is locked.
                If Parametros.Clientes.Formulario.blnBloquearDatosEconomicos Then Exit Function

                ' The receipts form gets call origin 5, the customer code from the card's text
                ' box, and an empty ArrayList of receipts to cancel.
                Dim frmSR As New frmSeleccionRecibos, rcAnula As New ArrayList
                With frmSR
                    .OrigenLlamada = 5
                    .CodigoDeCliente = txtCodigoDeClienteFicha.Text
                    .RecibosACancelar = rcAnula


                    .ShowDialog()
                End With

                ' The modal form is closed and disposed as soon as ShowDialog returns.
                frmSR.Close()
                frmSR.Dispose()
            ' Cancel always leaves edit mode. From the card it returns to the list through the
            ' recursive keyLista call.
            Case Parametros.Navegacion.keyCancelar
                blnPanelParaEdicion = False
                If pnlFicha.Visible Then
                    ProcesaTecla(Me, Parametros.Navegacion.keyLista)
                ElseIf pnlBuscar.Visible Then
                    pnlFicha.Visible = False
                    pnlBuscar.Visible = False
                    Me.Width = lAnchoMaximizado
                    Me.Height = lAltoMaximizado
                    Me.Top = 0
                    Me.Left = 0
                    PosicionaControles()
                    Me.Text = Aplicacion.CadenaTraducida(Name, "Lista_lblLista", False)
                    pnlLista.Visible = True
                    txtCodigoDeClienteBusqueda.Text = ""
                    txtNombreBusqueda.Text = ""
                    txtNIFBusqueda.Text = ""
                    txtTelefono1Busqueda.Text = ""

                    If Aplicacion.blnUtilizarWS AndAlso ConsultaClienteOnline Then
                        Me.DialogResult = DialogResult.Cancel
                    Else
                        CargaGrid()
                    End If
                End If
            ' Unhandled keys return False so the caller can process them.
            Case Else
                ProcesaTecla = False
        End Select

    End Function

#End Region

End Class
