' Routes the customer selection form's UI events into its shared key dispatcher ProcesaTecla, so
' touch buttons, keyboard keys and grid clicks all become the same Parametros.Navegacion key
' codes. Load lays out the form and fills the local customer table, either from the online service
' or from the stored filter. It then loads the grid, switches to the list and sets the
' online-status labels, and finally sets blnCargando. Activated does its setup only while
' blnCargando is true: it restores the grid layout, focuses the customer in Buffer, applies vendor
' permissions and sets blnSaltarFiltro, which both grid focus handlers check before acting.
' Closing saves the layout under the same section name, and design mode (bEstadoModoDiseño) turns
' grid clicks into the column popup.
Imports System.ComponentModel
Partial Public Class frmSeleccionClientes

    Inherits DevExpress.XtraEditors.XtraForm

#Region "Declaraciones"


#End Region


#Region "Eventos producidos por objetos del formulario"

    ''' <summary>
    ''' A scalar query turns a null ClienteObsoleto flag into 0, and a true result shows a
    ''' translated warning and returns True. The code passes through Val and CLng first, so "12abc"
    ''' becomes 12 and text with no leading digits becomes 0 before it is concatenated into the SQL.
    ''' </summary>
    Private Function ClienteObsoleto(ByVal Buffer As String) As Boolean

        Dim Obsoleto As Boolean = False
        If ExecuteSQLScalar("SELECT CASE WHEN ClienteObsoleto IS NULL THEN 0 ELSE ClienteObsoleto END as ClienteObsoleto FROM Clientes WHERE CodigoDeCliente=" & CLng(Val(Buffer)), True) Then
            DevExpress.XtraEditors.XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ClienteObsoleto", False), CadenaTraducida("Generico", "msg_Aviso", False), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
            Obsoleto = True
        End If
        Return Obsoleto
    End Function

    ''' <summary>
    ''' Sends to the first phone field of the card, in the same "VR" mode as the second phone icon.
    ''' </summary>
    Private Sub PiTel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiTel1.Click
        EnviarSMS(Me.txtTelefono1Ficha.Text, "VR")
    End Sub

    Private Sub PiTel2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiTel2.Click
        EnviarSMS(Me.txtTelefono2Ficha.Text, "VR")
    End Sub

    ''' <summary>
    ''' Unlike the two phone icons, this passes no number and uses the "FD" mode.
    ''' </summary>
    Private Sub PiTelfPuntos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiTelfPuntos.Click
        EnviarSMS("", "FD")
    End Sub

    ''' <summary>
    ''' Opens the on-screen keyboard only on a touch screen, with the list visible, after the first
    ''' activation, and when the focused row handle is negative. In the XtraGrid a negative handle
    ''' marks a special row, such as the filter row, rather than a data row.
    ''' </summary>
    Private Sub GridView_FocusedColumnChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedColumnChangedEventArgs) Handles GridView.FocusedColumnChanged
        If bEstadoModoDiseño Then Exit Sub

        If Parametros.General.Configuracion.blnPantallaTactil AndAlso Me.pnlLista.Visible AndAlso Me.blnSaltarFiltro AndAlso Me.GridView.FocusedRowHandle < 0 Then

            ' GetRowCellValue returns an Object that is Nothing for an empty cell, so the next
            ' line turns that into an empty string for the keyboard.
            Dim Buffer As String = Me.GridView.GetRowCellValue(Me.GridView.FocusedRowHandle, Me.GridView.Columns(e.FocusedColumn.FieldName))
            If Buffer Is Nothing Then Buffer = ""

            Dim oTeclado As New frmTecladoEmergente(Buffer)
            With oTeclado
                ' Passes this form's position and size so the keyboard can place itself relative
                ' to the form.
                .PadreTop = Me.Top
                .PadreHeight = Me.Height
                .PadreWight = Me.Width
                .HeightStatus = 0
                .LeftVenta = Me.Left

                .Text = e.FocusedColumn.Caption
                ' The upper-case state is carried over between keyboard openings through
                ' blnMostrarEnMayusculasTecladoAlfa, which is written back after the dialog
                ' closes.
                If blnMostrarEnMayusculasTecladoAlfa Then
                    .enmEstadoTeclado = frmTecladoEmergente.TouchScreenKeyboardEstados.Mayusculas
                End If

                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    Dim ValorFinal = .Buffer
                    ' Loyalty card input is reformatted only when it is non-empty and at least one
                    ' of the two ignore options is set; any other column gets the typed text
                    ' unchanged.
                    If .Buffer.Length > 0 AndAlso e.FocusedColumn.FieldName = "TarjetaFidelizacion" Then
                        If Parametros.Especiales.Fidelizacion.blnIgnorar0 OrElse Parametros.Especiales.Fidelizacion.blnIgnorarDigitoControl Then
                            ValorFinal = Helpers.DAL.Rutinas.FormatearTarjetaFidelizacion(ValorFinal)
                        End If
                    End If
                    ' Any exception from writing the value is caught and dropped, so the cell
                    ' keeps its previous content.
                    Try
                        Me.GridView.SetRowCellValue(Me.GridView.FocusedRowHandle, e.FocusedColumn.FieldName, ValorFinal)
                    Catch ex As Exception

                    End Try

                End If
                ' Saved whether the dialog ended with OK or not, so a change of case made before
                ' cancelling still carries over.
                blnMostrarEnMayusculasTecladoAlfa = (.enmEstadoTeclado = frmTecladoEmergente.TouchScreenKeyboardEstados.Mayusculas)

                ' The keyboard is a modal form created per use, so it is disposed here once its
                ' Buffer has been read.
                .Dispose()
            End With
        End If
    End Sub

    Private Sub GridView_FocusedRowChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles GridView.FocusedRowChanged
        If bEstadoModoDiseño Then Exit Sub

        ' On a touchscreen, moving to a data row puts the caret on CodigoPostal,
        ' once the first activation has finished.
        If Parametros.General.Configuracion.blnPantallaTactil And Me.blnSaltarFiltro AndAlso Me.GridView.FocusedRowHandle >= 0 Then
            ' Works with FocusedColumnChanged: on a touch screen, data rows land on CodigoPostal,
            ' while the keyboard popup opens only for negative handles.
            Me.GridView.FocusedColumn = Me.GridView.Columns("CodigoPostal")
        End If
    End Sub


    Private Sub frmSeleccionClientes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim bClientesCargados As Boolean = False

        ' Keeps both the screen size and the current client size in fields for the layout code.
        lAnchoMaximizado = Screen.GetBounds(Me).Width
        lAltoMaximizado = Screen.GetBounds(Me).Height
        lAnchoNormal = Me.ClientSize.Width
        lAltoNormal = Me.ClientSize.Height

        Me.PreparaLayout()
        Me.PreparaGrid()

        ' Equivalent to ConsultaClienteOnline AndAlso (blnUtilizarWS OrElse blnDesactivadosWS);
        ' with online lookup requested and the service only deactivated, bMensajeOnline is still
        ' True.
        Me.bMensajeOnline = If(blnUtilizarWS AndAlso ConsultaClienteOnline, True, If(blnDesactivadosWS AndAlso ConsultaClienteOnline, True, False))
        Me.PosicionaControles()

        'Inicializar campos
        Me.txtCodigoDeClienteBusqueda.Text = ""
        Me.txtNombreBusqueda.Text = ""
        Me.txtNIFBusqueda.Text = ""
        Me.txtTelefono1Busqueda.Text = ""
        Me.txtAsociadoBusqueda.Text = ""

        'Si funciona el WS, carga directamente los registros del WS
        If blnUtilizarWS AndAlso ConsultaClienteOnline AndAlso Not blnDesactivadosWS Then
            ' If the configured query size exceeds the service maximum, no card is requested and
            ' auto refresh is on, nothing is loaded and keyBuscar is dispatched instead. For
            ' example, 500 configured rows against a maximum of 100 takes this branch.
            If Parametros.Clientes.Formulario.intRegistrosConsultaClientes > Parametros.General.Configuracion.intRegistrosMaximosConsultaWS AndAlso Me.MostrarFicha = False AndAlso Parametros.Clientes.Formulario.blnRefrescarAutomaticamente Then
                Me.ProcesaTecla(Me, Parametros.Navegacion.keyBuscar)
            Else
                If Me.MostrarFicha Then
                    ' With a card to show, only the customer whose code is in Buffer is loaded,
                    ' instead of the whole filter.
                    bClientesCargados = CargaClientesEnTablaAplicacion("CodigoDeCliente=" & Me.Buffer, False)
                Else
                    bClientesCargados = CargaClientesEnTablaAplicacion(Me.Filtro, False)
                End If
                Me.CargaGrid()
                Me.ProcesaTecla(Me, Parametros.Navegacion.keyLista)
            End If
        Else
            ' AndAlso binds tighter than OrElse, so this reads: auto refresh OrElse (filter
            ' present AndAlso non-empty). With neither, the table is not reloaded, and CargaGrid
            ' shows whatever it already holds.
            If Parametros.Clientes.Formulario.blnRefrescarAutomaticamente OrElse (Not Me.Filtro Is Nothing) AndAlso Me.Filtro.Length > 0 Then
                bClientesCargados = CargaClientesEnTablaAplicacion(Me.Filtro, False)
            End If

            Me.CargaGrid()
            Me.ProcesaTecla(Me, Parametros.Navegacion.keyLista)
        End If
        ' bClientesCargados is set only by the load calls above, so the keyBuscar branch, which
        ' loads nothing here, also shows the KO state.
        If blnUtilizarWS AndAlso ConsultaClienteOnline Then
            If bClientesCargados Then
                Me.lbWS.ForeColor = Color.ForestGreen
                Me.lbWS.Text = CadenaTraducida("Generico", "WSOK", False).ToUpper
                Me.PiWS.Image = resImagenes.GetResource("General.WSOK.png")
                Me.lbWS1.ForeColor = Color.ForestGreen
                Me.lbWS1.Text = CadenaTraducida("Generico", "WSOK", False).ToUpper
                Me.PiWS1.Image = resImagenes.GetResource("General.WSOK.png")
            Else
                Me.lbWS.ForeColor = Color.Red
                Me.lbWS.Text = CadenaTraducida("Generico", "WSKO", False).ToUpper
                Me.PiWS.Image = resImagenes.GetResource("General.WSKO.png")
                Me.lbWS1.ForeColor = Color.Red
                Me.lbWS1.Text = CadenaTraducida("Generico", "WSKO", False).ToUpper
                Me.PiWS1.Image = resImagenes.GetResource("General.WSKO.png")
            End If
        Else
            ' With the service deactivated but online lookup requested, both label pairs always
            ' show KO. With neither, the whole indicator is hidden.
            If blnDesactivadosWS AndAlso ConsultaClienteOnline Then
                Me.lbWS.ForeColor = Color.Red
                Me.lbWS.Text = CadenaTraducida("Generico", "WSKO", False).ToUpper
                Me.PiWS.Image = resImagenes.GetResource("General.WSKO.png")
                Me.lbWS1.ForeColor = Color.Red
                Me.lbWS1.Text = CadenaTraducida("Generico", "WSKO", False).ToUpper
                Me.PiWS1.Image = resImagenes.GetResource("General.WSKO.png")
            Else
                Me.lbWS.Visible = False
                Me.PiWS.Visible = False
                Me.lbWS1.Visible = False
                Me.PiWS1.Visible = False
            End If
        End If
        ' Puts the icon 5 px below the grid and the label 3 px lower than the icon's top. The
        ' label is right-aligned to the grid's right edge, and the icon sits 5 px to its left.
        ' Only the lbWS and PiWS pair is placed here.
        Me.PiWS.Top = Me.Grid.Top + Me.Grid.Height + 5
        Me.lbWS.Top = Me.PiWS.Top + 3
        Me.lbWS.Left = Me.Grid.Left + Me.Grid.Width - Me.lbWS.Width
        Me.PiWS.Left = Me.lbWS.Left - Me.PiWS.Width - 5

        ' A manual refresh button appears only when the list does not refresh by itself.
        Me.BtRefrescar.Visible = Not Parametros.Clientes.Formulario.blnRefrescarAutomaticamente

        ' The column popup stays hidden until a design-mode click on the grid shows it.
        Me.PopupEditGrid.Visible = False
        Me.PopupEditGrid.Properties.PopupControl = Me.PopupContainerGrid
        ' Set last, so that Activated runs its one-time setup only after Load has filled the grid.
        Me.blnCargando = True

    End Sub

    Private Sub frmSeleccionClientes_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If pnlLista.Visible Then
            Dim iPosicionActual As Integer
            ' In the list, Up is not passed to ProcesaTecla at all. On row 0 it queues Ctrl+Home,
            ' Ctrl+Up and Enter with SendKeys and leaves e.Handled false, and on other rows it
            ' does nothing here.
            Select Case e.KeyData
                Case Keys.Up
                    iPosicionActual = Me.GridView.FocusedRowHandle
                    If iPosicionActual = 0 Then
                        System.Windows.Forms.SendKeys.Send("^{HOME}")
                        System.Windows.Forms.SendKeys.Send("^{UP}")
                        System.Windows.Forms.SendKeys.Send("{ENTER}")
                    End If


                ' Enter is mapped to keyAceptar; every other key, and every key when the list is
                ' hidden, goes to ProcesaTecla as its raw KeyData.
                Case Keys.Enter
                    e.Handled = Me.ProcesaTecla(sender, Parametros.Navegacion.keyAceptar)
                Case Else
                    e.Handled = Me.ProcesaTecla(sender, e.KeyData)
            End Select
        Else
            e.Handled = Me.ProcesaTecla(sender, e.KeyData)
        End If
    End Sub

    Private Sub frmSeleccionClientes_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Activated fires each time the form regains focus. Because blnCargando is cleared below,
        ' the setup runs only on the first activation after Load.
        If Me.blnCargando Then

            'Seleccionar el cliente apuntado por la variable miembro Buffer.
            RecuperaGridLayout(Me.strSeccionLayout, Me.GridView)

            ' Selects the customer passed in Buffer; with an empty Buffer the first row is
            ' focused.
            If Me.Buffer.Length > 0 Then
                TelviZa.Win.Helpers.Grid.SetRowByValue(Me.GridView, "CodigoDeCliente", Me.Buffer)
            Else
                Me.GridView.MoveFirst()
            End If

            Me.GridView.FocusedColumn = Me.GridView.Columns.Item("CodigoDeCliente")

            'Obtener permisosVendedor
            Me.sPermisosVendedor = Helpers.DAL.Rutinas.PermisosVendedor(Venta.Vendedor.Rows(0)("Vendedor"))
            ' The permission string is delimited by semicolons. InStr returns 0 when
            ' ";ModificarInterface;" is absent, so a vendor whose string contains that token gets
            ' column moving and resizing turned off.
            Me.GridView.OptionsCustomization.AllowColumnMoving = (InStr(Me.sPermisosVendedor, ";ModificarInterface;") = 0)
            Me.GridView.OptionsCustomization.AllowColumnResizing = (InStr(Me.sPermisosVendedor, ";ModificarInterface;") = 0)

            Me.Grid.Focus()
            Me.blnCargando = False
            ' Set only here, so the focus-change handlers neither open the keyboard nor move the
            ' column while the form is still loading.
            Me.blnSaltarFiltro = True

            ' On a touch screen this overrides the CodigoDeCliente column chosen above.
            If Parametros.General.Configuracion.blnPantallaTactil Then
                Me.GridView.FocusedColumn = Me.GridView.Columns("CodigoPostal")
            End If

        End If
    End Sub

    Private Sub frmSeleccionClientes_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        ' Writes under strSeccionLayout, the same section that Activated reads back on the next
        ' opening.
        GuardaGridLayout(Me.strSeccionLayout, Me.GridView)

    End Sub


    Private Sub Grid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid.Click
        If bEstadoModoDiseño Then
            ' Places the popup at the mouse, with its bottom edge on the cursor, and gives it a
            ' fixed 311 x 213 size before showing it.
            Me.PopupEditGrid.Top = System.Windows.Forms.Control.MousePosition.Y - Me.PopupEditGrid.Height
            Me.PopupEditGrid.Left = System.Windows.Forms.Control.MousePosition.X
            Me.CargarPopupGridClientes()
            Me.PopupContainerGrid.Height = 311
            Me.PopupContainerGrid.Width = 213
            Me.PopupEditGrid.ShowPopup()
        Else
            ' On a touch screen, one tap on a data cell accepts the row, unless acceptance by
            ' double click is configured.
            If Parametros.General.Configuracion.blnPantallaTactil Then
                Dim posicion As New System.Drawing.Point(System.Windows.Forms.Control.MousePosition.X, System.Windows.Forms.Control.MousePosition.Y)
                posicion = Me.Grid.PointToClient(posicion)
                Dim hi As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo = Me.GridView.CalcHitInfo(posicion)
                ' CalcHitInfo needs grid client coordinates, which is why the screen mouse
                ' position is converted with PointToClient first.
                If hi.HitTest = DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitTest.RowCell AndAlso Not Parametros.Clientes.Formulario.blnAceptarConDobleClick Then
                    Me.ProcesaTecla(sender, Parametros.Navegacion.keyAceptar)
                End If
            End If
        End If
    End Sub

    Private Sub Grid_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Grid.DoubleClick
        If bEstadoModoDiseño Then Exit Sub

        ' Mirrors Grid_Click. Without a touch screen, or with double-click acceptance configured,
        ' a double click accepts; on a touch screen without it, the single tap does, so exactly
        ' one of the two gestures accepts.
        If Not Parametros.General.Configuracion.blnPantallaTactil OrElse Parametros.Clientes.Formulario.blnAceptarConDobleClick Then
            Dim posicion As New System.Drawing.Point(System.Windows.Forms.Control.MousePosition.X, System.Windows.Forms.Control.MousePosition.Y)
            posicion = Me.Grid.PointToClient(posicion)
            Dim hi As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo = Me.GridView.CalcHitInfo(posicion)
            If hi.HitTest = DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitTest.RowCell Then
                Me.ProcesaTecla(sender, Parametros.Navegacion.keyAceptar)
            End If
        End If

    End Sub

    Private Sub frmSeleccionClientes_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        ' Re-runs the same layout pass used by Load whenever the form changes size.
        Me.PosicionaControles()

    End Sub

    Private Sub txtCodigoDeClienteBusqueda_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCodigoDeClienteBusqueda.LostFocus
        ' A lone "0" in the code box is blanked when focus leaves it.
        If Me.txtCodigoDeClienteBusqueda.Text = "0" Then Me.txtCodigoDeClienteBusqueda.Text = ""
    End Sub

#Region "Rutinas de control Pantalla Tactil"
    ''' <summary>
    ''' Most handlers in this region only forward a navigation key to ProcesaTecla, and several
    ''' buttons share one key; for example, the four Aceptar buttons all send keyAceptar. What a key
    ''' does is therefore decided in ProcesaTecla, not here.
    ''' </summary>
    Private Sub BtLista_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtLista.Click
        Me.ProcesaTecla(sender, Parametros.Navegacion.keyLista)
    End Sub

    Private Sub BtBuscarF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtBuscarF.Click
        Me.ProcesaTecla(sender, Parametros.Navegacion.keyBuscar)
    End Sub

    Private Sub BtNuevoF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtNuevoF.Click
        Me.ProcesaTecla(sender, Parametros.Navegacion.keyInsertar)
    End Sub

    Private Sub BtEditarF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtEditarF.Click
        Me.ProcesaTecla(sender, Parametros.Navegacion.keyEditar)
    End Sub

    Private Sub BtAnteriorF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAnteriorF.Click
        Me.ProcesaTecla(sender, Parametros.Navegacion.keyAnterior)
    End Sub

    Private Sub BtSiguienteF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSiguienteF.Click
        Me.ProcesaTecla(sender, Parametros.Navegacion.keySiguiente)
    End Sub

    Private Sub BtAceptarF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAceptarF.Click
        Me.ProcesaTecla(sender, Parametros.Navegacion.keyAceptar)
    End Sub

    Private Sub BtSalirF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSalirF.Click
        Me.ProcesaTecla(sender, Parametros.Navegacion.keySalir)
    End Sub

    Private Sub BtCancelarE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancelarE.Click
        Me.ProcesaTecla(sender, Parametros.Navegacion.keyCancelar)
    End Sub

    Private Sub BtAceptarE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAceptarE.Click
        Me.ProcesaTecla(sender, Parametros.Navegacion.keyAceptar)
    End Sub

    Private Sub BtAceptarB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAceptarB.Click
        Me.ProcesaTecla(sender, Parametros.Navegacion.keyAceptar)
    End Sub

    Private Sub BtAceptarL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAceptarL.Click
        Me.ProcesaTecla(sender, Parametros.Navegacion.keyAceptar)
    End Sub

    Private Sub BtAnteriorL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAnteriorL.Click
        Me.ProcesaTecla(sender, Parametros.Navegacion.keyAnterior)
    End Sub

    Private Sub BtBuscarL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtBuscarL.Click
        Me.ProcesaTecla(sender, Parametros.Navegacion.keyBuscar)
    End Sub

    Private Sub BtCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancelar.Click
        Me.ProcesaTecla(sender, Parametros.Navegacion.keyCancelar)
    End Sub

    Private Sub BtEditarL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtEditarL.Click
        Me.ProcesaTecla(sender, Parametros.Navegacion.keyEditar)
    End Sub

    Private Sub BtFicha_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtFicha.Click
        Me.ProcesaTecla(sender, Parametros.Navegacion.keyFicha)
    End Sub

    Private Sub BtNuevoL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtNuevoL.Click
        Me.ProcesaTecla(sender, Parametros.Navegacion.keyInsertar)
    End Sub

    Private Sub BtNuevoB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtNuevoB.Click
        Me.ProcesaTecla(sender, Parametros.Navegacion.keyInsertar)
    End Sub

    Private Sub BtSalirB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSalirB.Click
        Me.ProcesaTecla(sender, Parametros.Navegacion.keySalir)
    End Sub

    Private Sub BtSalirL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSalirL.Click
        Me.ProcesaTecla(sender, Parametros.Navegacion.keySalir)
    End Sub

    Private Sub BtSiguienteL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSiguienteL.Click
        Me.ProcesaTecla(sender, Parametros.Navegacion.keySiguiente)
    End Sub

    Private Sub BtSaldo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSaldo.Click

        ' Does nothing when economic data is blocked. Otherwise it reads the customer locally and,
        ' if the customer is missing and online lookup is on, first tries to register it from the
        ' central service.
        If Parametros.Clientes.Formulario.blnBloquearDatosEconomicos Then Exit Sub
        Dim dTotal As Double
        Dim dttCliente As DataTable = ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & CLng(Val(txtCodigoDeClienteFicha.Text)), False, True)
        If (dttCliente Is Nothing OrElse dttCliente.Rows.Count = 0) AndAlso blnUtilizarWS AndAlso ConsultaClienteOnline Then
            ' A failed registration ends the handler without showing a balance; a successful one
            ' repeats the local query.
            If Helpers.DAL.Rutinas.AltaClienteDesdeCentral(CInt(Val(txtCodigoDeClienteFicha.Text))) Then
                dttCliente = ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & CLng(Val(txtCodigoDeClienteFicha.Text)), False, True)
            Else
                Exit Sub
            End If
        End If


        dTotal = Helpers.DAL.Rutinas.ObtenerSaldoCliente(dttCliente)

        Dim sMsg As String = CadenaTraducida(Me.Name, "msg_Saldo", False)
        ' The translated text takes the balance as its first format argument and the currency from
        ' the first company row as its second.
        sMsg = String.Format(sMsg, dTotal, Parametros.General.Empresa.dttEmpresa.Rows(0)("Divisa"))
        DevExpress.XtraEditors.XtraMessageBox.Show(sMsg, Me.Text, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)


    End Sub

    Private Sub BtRecibos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtRecibos.Click
        Me.ProcesaTecla(sender, Parametros.Navegacion.keyRecibos)
    End Sub

    Private Sub BtRefrescar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtRefrescar.Click
        Me.ProcesaTecla(sender, Parametros.Navegacion.keyRefrescar)
    End Sub

    Private Sub BtUltimasCompras_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtUltimasCompras.Click
        Dim oForm As New frmUltimasCompras
        With oForm
            ' Converts the card's code with CInt directly, so the field must hold a valid integer
            ' at this point.
            .Cliente = CInt(Me.txtCodigoDeClienteFicha.Text)
            .ShowDialog()
            .Dispose()
        End With
    End Sub

    Private Sub BtAvanzada_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAvanzada.Click
        ' Runs only when neither blnSydeRel nor blnCloud is set. The argument joins 0, "#" and the
        ' card's code, so code 57 gives "0#57".
        If Not blnSydeRel Then
            If blnCloud Then Exit Sub
            LanzaTareaERP("104", 0 & "#" & txtCodigoDeClienteFicha.Text)
        End If
    End Sub

    Private Sub pnbAvPag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbAvPag.Click
        ' Page down is sent as a navigation key, like the other buttons, so paging is also handled
        ' by ProcesaTecla.
        Me.ProcesaTecla(sender, Parametros.Navegacion.keyAvPag)
    End Sub

    Private Sub pnbRePag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbRePag.Click
        Me.ProcesaTecla(sender, Parametros.Navegacion.keyRePag)
    End Sub


#End Region

#End Region

#Region "Interfaz del formulario"

#End Region
End Class
