' Handles the article form's list and card panels: stock cells are coloured, rows can be
' multi-selected by touch, and the option buttons are routed to ProcesaTecla with a Navegacion
' key. Cancelling behaves differently in web-service mode and local mode. The article picture can
' step through three stored images, and a popup edits list settings and applies them. The
' SeleccionMultiple flag is set by the checkbox handler and read both by the touch handler and by
' the web-service row count in cancel. A saved setting is written to storage and to the in-memory
' Parametros before the grid applies it.
Imports TelviZa.Win
Imports TelviZa.Business.Documentos.Ventas
Imports TelviZa.Web
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.Data.Filtering
Imports CynoRex.TPV.Net.Parametros

Partial Public Class frmArticulos
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Paints StockReal red when it is DBNull or at most zero, and black otherwise. For example, 0
    ''' or -2 is red and 5 is black. OrElse short-circuits, so the numeric comparison never runs on
    ''' a DBNull value.
    ''' </summary>
    Private Sub GridViewStocks_CustomDrawCell(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles GridViewStocks.CustomDrawCell
        If e.Column.FieldName = "StockReal" Then
            If GridViewStocks.GetDataRow(e.RowHandle)("StockReal") Is DBNull.Value OrElse GridViewStocks.GetDataRow(e.RowHandle)("StockReal") <= 0 Then
                e.Appearance.ForeColor = Color.Red
            Else
                e.Appearance.ForeColor = Color.Black
            End If
        End If
    End Sub

    ''' <summary>
    ''' SeleccionMultiple is the shared flag that the touch handler and the cancel button's
    ''' web-service count both read. Turning multiple selection off disables "select all" and
    ''' unchecks it. That fires its CheckedChanged handler only if it was checked, which then clears
    ''' the grid selection.
    ''' </summary>
    Private Sub ckMultiple_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ckMultiple.CheckedChanged
        SeleccionMultiple = ckMultiple.Checked
        ckSeleccionarTodo.Enabled = ckMultiple.Checked
        If Not ckSeleccionarTodo.Enabled Then
            ckSeleccionarTodo.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Selects or clears every row of GridViewArticulos, so the selection follows the checkbox
    ''' state.
    ''' </summary>
    Private Sub ckSeleccionarTodo_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ckSeleccionarTodo.CheckedChanged
        If ckSeleccionarTodo.Checked Then
            GridViewArticulos.SelectAll()
        Else
            GridViewArticulos.ClearSelection()
        End If
    End Sub

    ''' <summary>
    ''' Touch-screen row toggling applies only when both the touch-screen setting and multiple
    ''' selection are on. Otherwise the grid keeps its normal click behaviour.
    ''' </summary>
    Private Sub GridArticulos_MouseDown(sender As Object, e As MouseEventArgs) Handles GridArticulos.MouseDown
        If Configuracion.blnPantallaTactil AndAlso SeleccionMultiple Then
            Me.OnMouseDown(e)
        End If
    End Sub

    ''' <summary>
    ''' Hit-tests the point against the articles grid view. A press outside any row returns without
    ''' doing anything. A press on a row focuses that cell and inverts only that row's selection, so
    ''' a second tap on the same row deselects it.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(e As System.Windows.Forms.MouseEventArgs)
        Dim hi As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo
        hi = GridViewArticulos.CalcHitInfo(e.Location)
        If Not hi.InRow Then
            Exit Sub
        Else
            GridViewArticulos.FocusedRowHandle = hi.RowHandle
            GridViewArticulos.FocusedColumn = hi.Column
            GridViewArticulos.InvertRowSelection(hi.RowHandle)
            ' Marking the DevExpress mouse args as handled stops the grid running its own click
            ' selection, which would otherwise undo the toggle just made.
            DevExpress.Utils.DXMouseEventArgs.GetMouseArgs(e).Handled = True
        End If
    End Sub

    '//////////////// procesamiento botones de opciones ///////////////
    Private Sub btFicha_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btFicha.Click
        ' Each option button only forwards its sender and a Navegacion key to ProcesaTecla. The
        ' P1, P2 and P3 copies on different panels share a key, so they behave identically.
        ProcesaTecla(sender, Navegacion.keyFicha)
    End Sub

    Private Sub btLista_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtLista.Click
        ProcesaTecla(sender, Navegacion.keyLista)
    End Sub
    'buscar
    Private Sub btBuscarP1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btBuscarP1.Click
        ProcesaTecla(sender, Navegacion.keyBuscar)
    End Sub

    Private Sub btBuscarP2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btBuscarP2.Click
        ProcesaTecla(sender, Navegacion.keyBuscar)
    End Sub
    'anterior
    Private Sub btAnteriorP1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btAnteriorP1.Click
        ProcesaTecla(sender, Navegacion.keyAnterior)
    End Sub

    Private Sub btAnteriorP2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtAnteriorP2.Click
        ProcesaTecla(sender, Navegacion.keyAnterior)
    End Sub
    'siguiente
    Private Sub btSiguienteP1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btSiguienteP1.Click
        ProcesaTecla(sender, Navegacion.keySiguiente)
    End Sub

    Private Sub btSiguienteP2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtSiguienteP2.Click
        ProcesaTecla(sender, Navegacion.keySiguiente)
    End Sub
    'aceptar
    Private Sub btAceptarP1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btAceptarP1.Click
        ProcesaTecla(sender, Navegacion.keyAceptar)
    End Sub

    Private Sub btAceptarP2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtAceptarP2.Click
        ProcesaTecla(sender, Navegacion.keyAceptar)
    End Sub
    Private Sub btAceptarP3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtAceptarP3.Click
        ProcesaTecla(sender, Navegacion.keyAceptar)
    End Sub

    'salir
    Private Sub btSalirP1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btSalirP1.Click
        ProcesaTecla(sender, Navegacion.keySalir)
    End Sub

    Private Sub btSalirP2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtSalirP2.Click
        ProcesaTecla(sender, Navegacion.keySalir)
    End Sub

    Private Sub btSalirP3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtSalirP3.Click
        ProcesaTecla(sender, Navegacion.keySalir)
    End Sub

    'refrescar
    Private Sub BtRefrescar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtRefrescar.Click
        ProcesaTecla(sender, Navegacion.keyRefrescar)
    End Sub

    Private Sub pnbAvPag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnbAvPag.Click
        ProcesaTecla(sender, Navegacion.keyAvPag)
    End Sub

    Private Sub pnbRePag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnbRePag.Click
        ProcesaTecla(sender, Navegacion.keyRePag)
    End Sub

    Private Sub BtEditarP1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtEditarP1.Click
        ProcesaTecla(sender, Navegacion.keyEditar)
    End Sub

    Private Sub BtNuevoP1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtNuevoP1.Click
        ProcesaTecla(sender, Navegacion.keyInsertar)
    End Sub

    Private Sub btcancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btCancelar.Click
        ' Web-service mode needs both blnUtilizarWS and the OnlineArticulos column of the first
        ' tienda row to be true. The service then counts the rows the current ObtenerFiltro would
        ' return. The fourth argument is 0 when tallas y colores is off or multiple selection is
        ' on, and 1 otherwise.
        If IIf(Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0)("OnlineArticulos"), True, False) Then
            Dim rResu As Integer = 0
            Dim sibseCode As String = ""
            Try
                ' Resets the disabled flag before each attempt, so it reflects only the outcome of
                ' this call.
                Aplicacion.blnDesactivadosWS = False
                rResu = Aplicacion.WS.NumeroFilasArticulos(Aplicacion.iOfficeClienteID, ObtenerFiltro, _
                            Aplicacion.intNumeroDeTienda, If(Not Configuracion.blnActivarTallasYColores OrElse SeleccionMultiple, 0, 1), sibseCode)
            Catch ex As Exception
                ' A failed call leaves rResu at 0, so after the flag is set the dialog is
                ' cancelled by the check below.
                Aplicacion.blnDesactivadosWS = True
            End Try
            ' Accepts only when the count is above zero and within the configured maximum. For
            ' example, with a maximum of 500, a count of 120 accepts, while a count of 0 or 800
            ' closes the form with Cancel.
            If rResu <= Configuracion.intRegistrosMaximosConsultaWS AndAlso rResu > 0 Then
                ProcesaTecla(sender, Navegacion.keyAceptar)
            Else
                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            End If
        Else
            ' In local mode the form is restored to its maximized bounds and the controls are
            ' repositioned. Every search box is then cleared and the list panel is shown.
            Me.Top = 0
            Me.Left = 0
            Me.Width = lAnchoMaximizado
            Me.Height = lAltoMaximizado
            Call PosicionaControles()
            'limpiamos los filtros
            txtCodigoDeArticuloBusqueda.Text = ""
            txtDescripcionBusqueda.Text = ""
            txtFamiliaDescripcionBusqueda.Text = ""
            txtSubFamiliaBusqueda.Text = ""
            txtFabricanteBusqueda.Text = ""
            txtMarcaBusqueda.Text = ""
            txtTemporadaBusqueda.Text = ""
            pnlFicha.Visible = False
            pnlBuscar.Visible = False
            pnlLista.Visible = True
            ' Reloads the grid after the filters are emptied, so the list is loaded with all
            ' search boxes blank.
            CargaGridArticulos()
        End If

    End Sub

    ''' <summary>
    ''' Shows the movement history for the code in the card panel as a modal dialog, then disposes
    ''' the form once it closes.
    ''' </summary>
    Private Sub BtVerMov_Click(sender As System.Object, e As System.EventArgs) Handles BtVerMov.Click
        Dim frmVerMov As New frmHistoricoMovimientos
        With frmVerMov
            .Articulo = txtCodigoDeArticuloFicha.Text
            .ShowDialog()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' pctArticulo.Tag holds which image is shown: "1", "2" or "3" maps to the columns Imagen,
    ''' Imagen1 and Imagen2. Previous steps one down, from 2 to 1 or from 3 to 2. Tag "1" or any
    ''' other value changes nothing, and a Tag of Nothing exits before any query. The article row is
    ''' re-read on every click, and Rows(0) is read directly, so the card code must match a row.
    ''' </summary>
    Private Sub btPrev_Click(sender As System.Object, e As System.EventArgs) Handles btPrev.Click
        If pctArticulo.Tag Is Nothing Then
            Exit Sub
        End If
        ' Quotes are doubled to keep the code inside the SQL literal, so O'Neil becomes O''Neil.
        ' The N prefix makes the literal Unicode.
        Dim dt As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(txtCodigoDeArticuloFicha.Text, "'", "''") & "'", False, True)
        Dim dtModelo As DataTable
        ' With tallas y colores active and a Modelo on the article, the images come from the
        ' ArticulosModelo row of that model instead of the article itself.
        If Empresa.blnTallasColores AndAlso Not dt.Rows(0)("Modelo") Is DBNull.Value Then
            dtModelo = VGSQL.ExecuteSQL2DT("SELECT * FROM ArticulosModelo WHERE CodigoDeArticulo=N'" & Replace(dt.Rows(0)("Modelo"), "'", "''") & "'", False, True)
            Select Case pctArticulo.Tag.ToString
                Case "2"
                    If Not dtModelo.Rows(0)("Imagen") Is DBNull.Value Then
                        Try
                            pctArticulo.EditValue = dtModelo.Rows(0)("Imagen")
                            ' Tag moves only after the picture assignment succeeds. A null target
                            ' column or a failed assignment leaves both the picture and the Tag
                            ' unchanged.
                            pctArticulo.Tag = "1"
                        Catch ex As Exception
                        End Try
                    End If
                Case "3"
                    If Not dtModelo.Rows(0)("Imagen1") Is DBNull.Value Then
                        Try
                            pctArticulo.EditValue = dtModelo.Rows(0)("Imagen1")
                            pctArticulo.Tag = "2"
                        Catch ex As Exception
                        End Try
                    End If
            End Select

        Else
            Select Case pctArticulo.Tag.ToString
                Case "2"
                    If Not dt.Rows(0)("Imagen") Is DBNull.Value Then
                        Try
                            pctArticulo.EditValue = dt.Rows(0)("Imagen")
                            pctArticulo.Tag = "1"
                        Catch ex As Exception
                        End Try
                    End If
                Case "3"
                    If Not dt.Rows(0)("Imagen1") Is DBNull.Value Then
                        Try
                            pctArticulo.EditValue = dt.Rows(0)("Imagen1")
                            pctArticulo.Tag = "2"
                        Catch ex As Exception
                        End Try
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Mirrors btPrev_Click upward: "1" moves to Imagen1 and "2" to Imagen2. At "3" there is no
    ''' higher case, so nothing changes.
    ''' </summary>
    Private Sub btNext_Click(sender As System.Object, e As System.EventArgs) Handles btNext.Click
        If pctArticulo.Tag Is Nothing Then
            Exit Sub
        End If
        Dim dt As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(txtCodigoDeArticuloFicha.Text, "'", "''") & "'", False, True)
        Dim dtModelo As DataTable
        If Empresa.blnTallasColores AndAlso Not dt.Rows(0)("Modelo") Is DBNull.Value Then
            dtModelo = VGSQL.ExecuteSQL2DT("SELECT * FROM ArticulosModelo WHERE CodigoDeArticulo=N'" & Replace(dt.Rows(0)("Modelo"), "'", "''") & "'", False, True)
            Select Case pctArticulo.Tag.ToString
                Case "1"
                    If Not dtModelo.Rows(0)("Imagen1") Is DBNull.Value Then
                        Try
                            pctArticulo.EditValue = dtModelo.Rows(0)("Imagen1")
                            pctArticulo.Tag = "2"
                        Catch ex As Exception

                        End Try
                    End If
                Case "2"
                    If Not dtModelo.Rows(0)("Imagen2") Is DBNull.Value Then
                        Try
                            pctArticulo.EditValue = dtModelo.Rows(0)("Imagen2")
                            pctArticulo.Tag = "3"
                        Catch ex As Exception

                        End Try
                    End If
            End Select

        Else
            Select Case pctArticulo.Tag.ToString
                Case "1"
                    If Not dt.Rows(0)("Imagen1") Is DBNull.Value Then
                        Try
                            pctArticulo.EditValue = dt.Rows(0)("Imagen1")
                            pctArticulo.Tag = "2"
                        Catch ex As Exception

                        End Try
                    End If
                Case "2"
                    If Not dt.Rows(0)("Imagen2") Is DBNull.Value Then
                        Try
                            pctArticulo.EditValue = dt.Rows(0)("Imagen2")
                            pctArticulo.Tag = "3"
                        Catch ex As Exception

                        End Try
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' First calls ActivarFiltro on the SydeRel service with the user, the session id and "A". It
    ''' then opens the default browser at a login page, passing the user and the password from
    ''' Rutinas.Encriptar as query parameters.
    ''' </summary>
    Private Sub lkSydeRel_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lkSydeRel.LinkClicked
        Aplicacion.WSSydeRel.ActivarFiltro(Aplicacion.strSydeRelUsuario, Aplicacion.strOfficeSessionID, "A", "", "")
        System.Diagnostics.Process.Start("http://clientes.example/Login.aspx?Id=" & Aplicacion.strSydeRelUsuario & "&Pwd=" & CynoRex.TPV.Net.Helpers.DAL.Rutinas.Encriptar(Aplicacion.strSydeRelPwd, True))
    End Sub

    ''' <summary>
    ''' Picks the help video by language: "ESP" and "CAT" share one video, and every other value
    ''' opens the second.
    ''' </summary>
    Private Sub LkAyuda_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LkAyuda.LinkClicked
        If Aplicacion.strSydeRelIdioma = "ESP" OrElse Aplicacion.strSydeRelIdioma = "CAT" Then
            System.Diagnostics.Process.Start("http://youtu.be/edR2D-kBx9c")
        Else
            System.Diagnostics.Process.Start("http://youtu.be/_0f50IHvzTU")
        End If
    End Sub

#Region "Popup Grid Articulos"

    ''' <summary>
    ''' Fills the popup editors from the in-memory Parametros values, so the popup shows the
    ''' settings currently in effect. BtGridAceptar_Click writes them back. Font size goes into a
    ''' combo text and bold into a checkbox, matching the way they are recombined on save.
    ''' </summary>
    Private Sub CargarPopupGridArticulos()
        FEGridCab.Text = Parametros.Articulos.Formulario.fntFuenteCabeceraLista.Name
        cbGridSizeCab.Text = Parametros.Articulos.Formulario.fntFuenteCabeceraLista.Size
        ckGridBoldCab.Checked = Parametros.Articulos.Formulario.fntFuenteCabeceraLista.Bold
        FEGridLin.Text = Parametros.Articulos.Formulario.fntFuenteLineasLista.Name
        cbGridSizeLin.Text = Parametros.Articulos.Formulario.fntFuenteLineasLista.Size
        ckGridBoldLin.Checked = Parametros.Articulos.Formulario.fntFuenteLineasLista.Bold
        ckGridFoco.Checked = Parametros.Articulos.Formulario.blnFocoEnFiltro
        ckOrdenar.Checked = Parametros.Articulos.Formulario.blnOrdenarPorDescripcion
        ckRefresco.Checked = Parametros.Articulos.Formulario.blnRefrescarAutomaticamente
        ckGridPromo.Checked = Parametros.Articulos.Formulario.blnVerPromocion
        ckGridStock.Checked = Parametros.Articulos.Formulario.blnVerStock
        ckGridAceptar.Checked = Parametros.Articulos.Formulario.blnAceptarConDobleClick
        txAlmacenes.Text = Parametros.Articulos.Formulario.strMostrarAlmacenesEnStock
    End Sub

    ''' <summary>
    ''' Each setting is persisted under section Articulos/Formulario, then copied into the in-memory
    ''' Parametros so this session uses it without reloading. The stored key names differ from the
    ''' property names, for example VerColumnaStock for blnVerStock. After the popup closes, the new
    ''' values are applied to the grid.
    ''' </summary>
    Private Sub BtGridAceptar_Click(sender As System.Object, e As System.EventArgs) Handles BtGridAceptar.Click
        Aplicacion.TPVParametrosAlternativosGuarda("Articulos", "Formulario", "FocoEnFiltro", ckGridFoco.Checked)  ' No va a leer el filtro, se posiciona directamente en el grid
        Aplicacion.TPVParametrosAlternativosGuarda("Articulos", "Formulario", "OrdenarPorDescripcion", ckOrdenar.Checked)       ' Si cambia el filtro, ordenar la lista automáticamente
        Aplicacion.TPVParametrosAlternativosGuarda("Articulos", "Formulario", "RefrescarAutomaticamente", ckRefresco.Checked)   ' Si cambia el filtro, refresca la lista automáticamente
        ' Fonts are stored as "name;size;style" with the style as Bold or Regular. For example,
        ' Tahoma at size 10 with bold checked saves as "Tahoma;10;Bold".
        Aplicacion.TPVParametrosAlternativosGuarda("Articulos", "Formulario", "FuenteCabeceraLista", FEGridCab.Text & ";" & cbGridSizeCab.Text & ";" & IIf(ckGridBoldCab.Checked, "Bold", "Regular"))
        Aplicacion.TPVParametrosAlternativosGuarda("Articulos", "Formulario", "FuenteLineasLista", FEGridLin.Text & ";" & cbGridSizeLin.Text & ";" & IIf(ckGridBoldLin.Checked, "Bold", "Regular"))
        Aplicacion.TPVParametrosAlternativosGuarda("Articulos", "Formulario", "VerColumnaPromocion", ckGridPromo.Checked)
        Aplicacion.TPVParametrosAlternativosGuarda("Articulos", "Formulario", "VerColumnaStock", ckGridStock.Checked)
        Aplicacion.TPVParametrosAlternativosGuarda("Articulos", "Formulario", "AceptarConDobleClick", ckGridAceptar.Checked)
        Aplicacion.TPVParametrosAlternativosGuarda("Articulos", "Formulario", "MostrarAlmacenesEnStock", txAlmacenes.Text)
        ' StrFont2Font is given the same string that was just saved, so the stored and in-memory
        ' fonts match.
        Parametros.Articulos.Formulario.fntFuenteCabeceraLista = StrFont2Font(FEGridCab.Text & ";" & cbGridSizeCab.Text & ";" & IIf(ckGridBoldCab.Checked, "Bold", "Regular"))
        Parametros.Articulos.Formulario.fntFuenteLineasLista = StrFont2Font(FEGridLin.Text & ";" & cbGridSizeLin.Text & ";" & IIf(ckGridBoldLin.Checked, "Bold", "Regular"))
        Parametros.Articulos.Formulario.blnFocoEnFiltro = ckGridFoco.Checked
        Parametros.Articulos.Formulario.blnOrdenarPorDescripcion = ckOrdenar.Checked
        Parametros.Articulos.Formulario.blnRefrescarAutomaticamente = ckRefresco.Checked
        Parametros.Articulos.Formulario.blnVerPromocion = ckGridPromo.Checked
        Parametros.Articulos.Formulario.blnVerStock = ckGridStock.Checked
        Parametros.Articulos.Formulario.blnAceptarConDobleClick = ckGridAceptar.Checked
        Parametros.Articulos.Formulario.strMostrarAlmacenesEnStock = txAlmacenes.Text
        PopupEditGrid.ClosePopup()

        ' Column visibility is applied right away from the updated parameters rather than waiting
        ' for a grid reload.
        GridViewArticulos.Columns("StockReal").Visible = Parametros.Articulos.Formulario.blnVerStock
        GridViewArticulos.Columns("Promocion").Visible = Parametros.Articulos.Formulario.blnVerPromocion

        TelviZa.Win.Helpers.Grid.SetFont(GridViewArticulos, TelviZa.Win.Helpers.GridSection.Header, Parametros.Articulos.Formulario.fntFuenteCabeceraLista)
        TelviZa.Win.Helpers.Grid.SetFont(GridViewArticulos, TelviZa.Win.Helpers.GridSection.Rows, Parametros.Articulos.Formulario.fntFuenteLineasLista)
        ' Group rows reuse the header font, so there is no separate group-row setting to save.
        TelviZa.Win.Helpers.Grid.SetFont(GridViewArticulos, TelviZa.Win.Helpers.GridSection.GroupRow, Parametros.Articulos.Formulario.fntFuenteCabeceraLista)

        ' The manual refresh button is shown only when automatic refresh is off.
        BtRefrescar.Visible = Not Parametros.Articulos.Formulario.blnRefrescarAutomaticamente
    End Sub

    ''' <summary>
    ''' Closes without saving anything. The edited control values stay until
    ''' CargarPopupGridArticulos fills them again.
    ''' </summary>
    Private Sub BtGridSalir_Click(sender As System.Object, e As System.EventArgs) Handles BtGridSalir.Click
        PopupEditGrid.ClosePopup()
    End Sub


#End Region

    ''' <summary>
    ''' Writes an audit entry, then launches ERP task "715" with a "PAR#" string whose prefix
    ''' depends on OrigenParametros. "G" gets "PAR#0#0#Articulos#Formulario" and "T" gets
    ''' "PAR#Articulos#Formulario". "C" inserts the store number and intNumeroDeCaja, so store 3 and
    ''' caja 2 give "PAR#3#2#Articulos#Formulario". Any other origin only writes the audit entry.
    ''' </summary>
    Private Sub HPConfAvArticulos_OpenLink(ByVal sender As Object, _
                                           ByVal e As DevExpress.XtraEditors.Controls.OpenLinkEventArgs) Handles HPConfAvArticulos.OpenLink
        Dim strTarea As String = "Articulos#Formulario"
        Dim strTitulo As String = "Acceso a configuración"
        Dim strProyecto As String = "TPVNET"

        CynoRex.TPV.Net.Helpers.DAL.Rutinas.GrabarAuditoria("TPVPARAMETROS", strTitulo, strProyecto, "Sesión")


        Select Case Aplicacion.OrigenParametros
            Case "G"
                Aplicacion.LanzaTareaERP("715", "PAR#0#0#" & strTarea)
            Case "T"
                Aplicacion.LanzaTareaERP("715", "PAR#" & strTarea)
            Case "C"

                Aplicacion.LanzaTareaERP("715", "PAR#" & Aplicacion.intNumeroDeTienda & "#" & Aplicacion.intNumeroDeCaja & "#" & strTarea)
        End Select
    End Sub

    ''' <summary>
    ''' Opens the Buscadora lookup over FamiliasDeArticulos and writes the Descripcion it returns
    ''' into the family search box.
    ''' </summary>
    Private Sub PiLupaFamilia_Click(ByVal sender As Object, _
                                    ByVal e As System.EventArgs) Handles PiLupaFamilia.Click
        Dim strSql As String
        strSql = "SELECT CodigoDeFamilia,Descripcion FROM FamiliasDeArticulos"
        txtFamiliaDescripcionBusqueda.Text = CynoRex.TPV.Net.Helpers.DAL.Rutinas.Buscadora(strSql, "Descripcion", "Articulos", False)

    End Sub

End Class
