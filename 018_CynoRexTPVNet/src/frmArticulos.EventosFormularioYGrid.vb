' Handles the articles form's load, activation, keyboard, closing and grid interaction events. On
' load it records the screen and client sizes and prepares the layouts and grids. It then fills
' dtvArticulos in one of two ways. When online articles apply and automatic refresh is on, it goes
' through web-service record counts. Otherwise it uses the local load routines, filtered by
' Buffer, Filtro and TratarStock. Load ends with the WS status label and image set, a switch to
' list or search mode through ProcesaTecla, and blnCargando set to True. The first Activated then
' restores the stock layout, focuses the starting column and row, and sets blnSaltarFiltro, which
' the touch-screen focus handlers need. Grid clicks, double clicks and Enter all reach
' ProcesaTecla with keyAceptar, and Closing saves both grid layouts.
Partial Public Class frmArticulos
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Opens a prefilled reservation message addressed to the warehouse of the clicked stock row.
    ''' This happens only when messaging is enabled and the click lands on a data cell of the
    ''' StockReal column.
    ''' </summary>
    Private Sub GridStocks_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridStocks.Click
        If Not CynoRex.TPV.Net.Parametros.General.Configuracion.blnActivarMensajeria Then Exit Sub
        Dim hitInfo As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo
        Dim p As Drawing.Point
        With GridStocks
            ' MousePosition is in screen coordinates, so it must be converted to the grid's client
            ' coordinates before CalcHitInfo, or the hit test would resolve against the wrong
            ' area.
            p = New Drawing.Point(MousePosition.X, MousePosition.Y)
            p = .PointToClient(p)
            hitInfo = GridViewStocks.CalcHitInfo(p)
            ' Clicks on headers, empty space or indicators give other HitTest values and are
            ' ignored.
            If hitInfo.HitTest = DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitTest.RowCell Then
                ' The two excluded row handles keep GetRowCellValue below reading an ordinary data
                ' row.
                If Not GridViewStocks.FocusedRowHandle = Int32.MinValue And Not GridViewStocks.FocusedRowHandle = -999997 AndAlso GridViewStocks.FocusedColumn.FieldName = "StockReal" Then ' Solo si pulsan sobre la columna de stock real
                    Dim strMensaje As String = CynoRex.TPV.Net.Parametros.General.Configuracion.strMensajeReserva
                    ' strMensajeReserva acts as a composite format string, and any {0} placeholder
                    ' receives code and description joined by a space. For example, code A100 and
                    ' description Shirt give "A100 Shirt".
                    strMensaje = String.Format(strMensaje, txtCodigoDeArticuloFicha.Text & " " & txtDescripcionFicha.Text)
                    Dim f As New frmMensajeNuevo
                    f.Asunto = CadenaTraducida("Generico", "ReservaArticulo", False)
                    ' The recipient is the CodigoDeAlmacen value of the focused stock row, not of
                    ' the articles grid.
                    f.Para = GridViewStocks.GetRowCellValue(GridViewStocks.FocusedRowHandle, "CodigoDeAlmacen")
                    f.Mensaje = strMensaje
                    If f.ShowDialog() = DialogResult.OK Then

                    End If
                    ' Forms shown with ShowDialog are not disposed when they close, so the dialog
                    ' is disposed explicitly after it returns.
                    f.Dispose()
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Activated fires on every activation, but the blnCargando block runs once: Load sets the flag
    ''' to True and this block clears it. Later activations only clear the multiple selection.
    ''' </summary>
    Private Sub frmArticulos_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        If blnCargando Then
            ' Reads the stock grid layout from the same section that Closing writes to.
            RecuperaGridLayout(strSeccionLayoutStocks, GridViewStocks)

            ' Touch mode starts on Precio, the same column FocusedRowChanged returns to on data
            ' rows.
            If CynoRex.TPV.Net.Parametros.General.Configuracion.blnPantallaTactil Then
                GridViewArticulos.FocusedColumn = GridViewArticulos.Columns("Precio")
            Else
                GridViewArticulos.FocusedColumn = GridViewArticulos.Columns("CodigoDeArticulo")
            End If

            ' The permission string for the first seller row is searched for
            ' ";ModificarInterface;" with both semicolons. InStr returns 0 when it is absent. For
            ' example, ";Ventas;ModificarInterface;" gives 8, so column moving and resizing are
            ' both disabled.
            Dim strResultado As String = Helpers.DAL.Rutinas.PermisosVendedor(CLng(Venta.Vendedor.Rows(0).Item("Vendedor")))
            GridViewArticulos.OptionsCustomization.AllowColumnMoving = (InStr(strResultado, ";ModificarInterface;") = 0)
            GridViewArticulos.OptionsCustomization.AllowColumnResizing = (InStr(strResultado, ";ModificarInterface;") = 0)

            ' Starts on the first row with the grid focused; the block below may move the focus to
            ' the article in strArticuloFoco.
            GridViewArticulos.MoveFirst()
            GridArticulos.Focus()

            ' With blnFocoEnFiltro set, no row positioning by strArticuloFoco is attempted.
            If Not CynoRex.TPV.Net.Parametros.Articulos.Formulario.blnFocoEnFiltro Then

                If Not strArticuloFoco.Length = 0 Then
                    ' DataView.Find needs one key per sort column, in sort order. Sorting by
                    ' description therefore needs a two-element key (description, code), and the
                    ' description has to be read from the database first.
                    If CynoRex.TPV.Net.Parametros.Articulos.Formulario.blnOrdenarPorDescripcion Then
                        Dim aKeys(1) As Object
                        If CynoRex.TPV.Net.Parametros.General.Configuracion.blnActivarTallasYColores AndAlso Not SeleccionMultiple Then
                            ' Uses ArticulosModelo when sizes and colours apply to single
                            ' selection, as the load routines do. Quotes are doubled so the code
                            ' fits inside the N'' literal, and CASE turns a NULL description into
                            ' ''.
                            aKeys(0) = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Descripcion IS NULL THEN '' ELSE Descripcion END FROM ArticulosModelo WHERE CodigoDeArticulo=N'" & Replace(strArticuloFoco, "'", "''") & "'", True)
                        Else
                            aKeys(0) = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Descripcion IS NULL THEN '' ELSE Descripcion END FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(strArticuloFoco, "'", "''") & "'", True)
                        End If
                        aKeys(1) = strArticuloFoco
                        If Not dtvArticulos Is Nothing Then
                            ' Sort is assigned before Find because Find searches on the current
                            ' sort columns. The row index it returns is then mapped to a grid row
                            ' handle.
                            dtvArticulos.Sort = "Descripcion,CodigoDeArticulo"
                            GridViewArticulos.FocusedRowHandle = GridViewArticulos.GetRowHandle(dtvArticulos.Find(aKeys))
                        End If
                    Else
                        ' Code-only sorting needs just the article code as a single-element key.
                        Dim aKeys(0) As Object
                        aKeys(0) = strArticuloFoco
                        If Not dtvArticulos Is Nothing Then
                            dtvArticulos.Sort = "CodigoDeArticulo"
                            GridViewArticulos.FocusedRowHandle = GridViewArticulos.GetRowHandle(dtvArticulos.Find(aKeys))
                        End If
                    End If
                End If

            End If


            ' Clearing blnCargando keeps this block from running again. blnSaltarFiltro turns True
            ' only now, so the touch focus handlers ignore every focus change made during load and
            ' initial positioning.
            blnCargando = False
            blnSaltarFiltro = True
        End If

        ' In multiple-selection mode, any selection is cleared each time the form is reactivated.
        If ckMultiple.Checked Then GridViewArticulos.ClearSelection()

    End Sub

    ''' <summary>
    ''' Builds the form and decides where the article data comes from. The result of that data load
    ''' drives the WS status indicator.
    ''' </summary>
    Private Sub frmArticulos_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim intNumeroDeRegistros As Integer
        Dim blnResultado As Boolean = False

        ' The screen bounds of the monitor showing the form are stored as the maximized size, and
        ' the current client size as the normal size.
        lAnchoMaximizado = Screen.GetBounds(Me).Width
        lAltoMaximizado = Screen.GetBounds(Me).Height

        ' Kept False during load so the touch-screen focus handlers do not react to focus changes
        ' made while setting up.
        blnSaltarFiltro = False

        lAnchoNormal = Me.ClientSize.Width
        lAltoNormal = Me.ClientSize.Height

        Try

            ' Layout, grids and control positions are prepared before any data is bound.
            PreparaLayout()

            PreparaGridArticulos()

            PreparaGridStocks()

            PosicionaControles()

            txtCodigoDeArticuloBusqueda.Text = ""
            txtDescripcionBusqueda.Text = ""
            txtFamiliaDescripcionBusqueda.Text = ""
            txtFabricanteBusqueda.Text = ""
            txtMarcaBusqueda.Text = ""
            txtSubFamiliaBusqueda.Text = ""
            txtTemporadaBusqueda.Text = ""

            ' Online messages are on when the store has OnlineArticulos and the service is either
            ' in use or disabled. SydeRel always turns them on.
            Me.bMensajeOnline = If(blnUtilizarWS AndAlso dttTienda.Rows(0).Item("OnlineArticulos"), True, If(blnDesactivadosWS AndAlso dttTienda.Rows(0).Item("OnlineArticulos"), True, False))

            If blnSydeRel Then bMensajeOnline = True

            ' This web-service branch requires all of the following: WS in use, OnlineArticulos
            ' on, WS not disabled, no detail view, automatic refresh, and a configured query
            ' record count that is 0 or above the WS maximum. With a maximum of 200, a count of
            ' 500 or 0 takes this branch, while 100 does not.
            If blnUtilizarWS AndAlso dttTienda.Rows(0).Item("OnlineArticulos") AndAlso Not blnDesactivadosWS AndAlso
                      (Not (CynoRex.TPV.Net.Parametros.Articulos.Formulario.intRegistrosConsultaArticulos <= CynoRex.TPV.Net.Parametros.General.Configuracion.intRegistrosMaximosConsultaWS AndAlso Not CynoRex.TPV.Net.Parametros.Articulos.Formulario.intRegistrosConsultaArticulos = 0) AndAlso Not MostrarFicha AndAlso CynoRex.TPV.Net.Parametros.Articulos.Formulario.blnRefrescarAutomaticamente) Then
                '-------------------------------------------------------------------------------------------------------------------------------------------------------------
                '-- Aqui filtramos si tenemos que refrescar los datos o trabajamos con los datos cargado en el arranque de TPV
                '-------------------------------------------------------------------------------------------------------------------------------------------------------------
                If Not Buffer Is Nothing AndAlso Buffer.Length > 0 Then
                    Dim strMensaje As String = ""
                    ' Quotes are doubled and spaces become % wildcards. So a Buffer of "red shirt"
                    ' yields like '%red%shirt%'.
                    Dim strFiltro As String
                    If CynoRex.TPV.Net.Parametros.General.Configuracion.blnActivarTallasYColores AndAlso Not SeleccionMultiple Then
                        strFiltro = "ArticulosModelo.CodigoDeArticulo like '%" & Replace(Replace(Buffer, "'", "''"), " ", "%") & "%'"
                    Else
                        strFiltro = "Articulos.CodigoDeArticulo like '%" & Replace(Replace(Buffer, "'", "''"), " ", "%") & "%'"
                    End If

                    Try
                        ' blnDesactivadosWS is reset before each call and set when the call
                        ' throws. In that case intNumeroDeRegistros keeps its previous value,
                        ' which is 0 for the first call.
                        blnDesactivadosWS = False
                        'Contamos el nº de registros
                        intNumeroDeRegistros = WS.NumeroFilasArticulos(iOfficeClienteID, strFiltro, intNumeroDeTienda, If(CynoRex.TPV.Net.Parametros.General.Configuracion.blnActivarTallasYColores AndAlso Not SeleccionMultiple, 1, 0), strMensaje)
                    Catch ex As Exception
                        blnDesactivadosWS = True
                    End Try

                    ' When nothing matches on code, or the call failed, the count is repeated on
                    ' description. strFiltro then keeps the description filter for the load below.
                    If intNumeroDeRegistros = 0 Then
                        If CynoRex.TPV.Net.Parametros.General.Configuracion.blnActivarTallasYColores AndAlso Not SeleccionMultiple Then
                            strFiltro = "ArticulosModelo.Descripcion like '%" & Replace(Replace(Buffer, "'", "''"), " ", "%") & "%'"
                        Else
                            strFiltro = "Articulos.Descripcion like '%" & Replace(Replace(Buffer, "'", "''"), " ", "%") & "%'"
                        End If
                        Try
                            blnDesactivadosWS = False
                            'Contamos el nº de registros
                            intNumeroDeRegistros = WS.NumeroFilasArticulos(iOfficeClienteID, strFiltro, intNumeroDeTienda, If(CynoRex.TPV.Net.Parametros.General.Configuracion.blnActivarTallasYColores AndAlso Not SeleccionMultiple, 1, 0), strMensaje)
                        Catch ex As Exception
                            blnDesactivadosWS = True
                        End Try

                    End If


                    ' Too many matches switches to search mode instead of loading. Otherwise the
                    ' data is loaded with the last filter that was counted.
                    If intNumeroDeRegistros > CynoRex.TPV.Net.Parametros.General.Configuracion.intRegistrosMaximosConsultaWS Then
                        'Ponemos el control de búsqueda
                        ProcesaTecla(Me, CynoRex.TPV.Net.Parametros.Navegacion.keyBuscar)
                    Else
                        If CynoRex.TPV.Net.Parametros.General.Configuracion.blnActivarTallasYColores AndAlso Not SeleccionMultiple Then
                            blnResultado = CargaModelosEnTablaAplicacion(strFiltro, 0, False)
                        Else
                            blnResultado = CargaArticulosEnTablaAplicacion(strFiltro, 0, False)
                        End If
                        GridArticulos.DataSource = dtvArticulos

                        ' The WS label and image reflect whether the load routine reported
                        ' success.
                        If blnResultado Then
                            lbWS.ForeColor = Color.ForestGreen
                            lbWS.Text = CadenaTraducida("Generico", "WSOK", False).ToUpper
                            PiWS.Image = resImagenes.GetResource("General.WSOK.png")
                        Else
                            lbWS.ForeColor = Color.Red
                            lbWS.Text = CadenaTraducida("Generico", "WSKO", False).ToUpper
                            PiWS.Image = resImagenes.GetResource("General.WSKO.png")
                        End If
                        ProcesaTecla(Me, CynoRex.TPV.Net.Parametros.Navegacion.keyLista)

                    End If
                Else
                    ' An empty Buffer in web-service mode goes straight to search mode without
                    ' loading anything.
                    ProcesaTecla(Me, CynoRex.TPV.Net.Parametros.Navegacion.keyBuscar)

                End If
            Else
                ' Local path: a non-empty Buffer filters first by code, then falls back to
                ' description when the view is empty.
                If Not Buffer Is Nothing AndAlso Buffer.Length > 0 Then
                    'Si hay Buffer lo usamos para buscar el articulo, hay q respetar la opcion de WS: si hay WS mirar en internet
                    If MostrarFicha Then
                        ' The detail view always loads from Articulos, matching on code only, with
                        ' no description fallback. Its result is not kept in blnResultado.
                        CargaArticulosEnTablaAplicacion("Articulos.CodigoDeArticulo like '%" & Replace(Replace(Buffer, "'", "''"), " ", "%") & "%'", 0, False)
                    Else
                        If CynoRex.TPV.Net.Parametros.General.Configuracion.blnActivarTallasYColores AndAlso Not SeleccionMultiple Then
                            blnResultado = CargaModelosEnTablaAplicacion("ArticulosModelo.CodigoDeArticulo like '%" & Replace(Replace(Buffer, "'", "''"), " ", "%") & "%'", 0, False)
                            If dtvArticulos.Count = 0 Then
                                blnResultado = CargaModelosEnTablaAplicacion("ArticulosModelo.Descripcion like '%" & Replace(Replace(Buffer, "'", "''"), " ", "%") & "%'", 0, False)
                            End If
                        Else
                            blnResultado = CargaArticulosEnTablaAplicacion("Articulos.CodigoDeArticulo like '%" & Replace(Replace(Buffer, "'", "''"), " ", "%") & "%'", 0, False)
                            If dtvArticulos.Count = 0 Then
                                blnResultado = CargaArticulosEnTablaAplicacion("Articulos.Descripcion like '%" & Replace(Replace(Buffer, "'", "''"), " ", "%") & "%'", 0, False)
                            End If

                        End If
                    End If

                    GridArticulos.DataSource = dtvArticulos
                Else
                    ' With no Buffer, automatic refresh loads everything allowed by TratarStock
                    ' and Filtro.
                    If CynoRex.TPV.Net.Parametros.Articulos.Formulario.blnRefrescarAutomaticamente Then
                        If MostrarFicha Then
                            blnResultado = CargaArticulosEnTablaAplicacion("", 0, False)

                        ElseIf CynoRex.TPV.Net.Parametros.General.Configuracion.blnActivarTallasYColores AndAlso Not SeleccionMultiple Then
                            Dim strFiltro As String = ""
                            ' strFiltro is still empty here, so Filtro is used on its own when
                            ' present.
                            If Not Filtro Is Nothing AndAlso Filtro.Length > 0 Then strFiltro = strFiltro & IIf(strFiltro.Length > 0, " AND " & Filtro, Filtro)
                            blnResultado = CargaModelosEnTablaAplicacion(strFiltro, 0, False)
                        Else
                            Dim strFiltro As String = ""
                            ' TratarStock limits the list to stock-tracked articles, and a Filtro
                            ' is appended with AND. For example, "Articulos.TratarStock=1 AND "
                            ' followed by the Filtro text.
                            If TratarStock Then strFiltro = "Articulos.TratarStock=1"
                            If Not Filtro Is Nothing AndAlso Filtro.Length > 0 Then strFiltro = strFiltro & IIf(strFiltro.Length > 0, " AND " & Filtro, Filtro)
                            blnResultado = CargaArticulosEnTablaAplicacion(strFiltro, 0, False)
                        End If

                        GridArticulos.DataSource = dtvArticulos
                    Else
                        If MostrarFicha AndAlso CynoRex.TPV.Net.Parametros.General.Configuracion.blnActivarTallasYColores AndAlso Not SeleccionMultiple Then
                            'Si es ficha y hay tallas y colores trabajamos directamente con tabla Articulos, ya que si leen un articulo que se le da de baja al pasar a TPV peta
                            blnResultado = CargaArticulosEnTablaAplicacion("", 0, False)
                        ElseIf blnUtilizarWS AndAlso dttTienda.Rows(0).Item("OnlineArticulos") AndAlso Not blnDesactivadosWS Then
                            ' Online articles without automatic refresh load nothing here, but
                            ' count as success for the status label.
                            blnResultado = True
                        End If
                    End If
                End If
                ' The grid is set up after the data choice above. Whatever dtvArticulos it uses
                ' depends on that choice.
                CargaGridArticulos()
                ' After the grid is set up, a non-empty Buffer triggers a further load with an
                ' empty filter. Its result replaces blnResultado for the status label below.
                If Not Buffer Is Nothing AndAlso Buffer.Length > 0 Then
                    'Si hay buffer, estamos cargando la ficha del vendedor.
                    If CynoRex.TPV.Net.Parametros.General.Configuracion.blnActivarTallasYColores AndAlso Not SeleccionMultiple Then
                        blnResultado = CargaModelosEnTablaAplicacion("", 0, False)
                    Else
                        blnResultado = CargaArticulosEnTablaAplicacion("", 0, False)
                    End If

                End If
                ' Online with the service active, the label follows blnResultado; with the service
                ' disabled it always shows the KO state.
                If blnUtilizarWS AndAlso dttTienda.Rows(0).Item("OnlineArticulos") Then
                    If blnResultado Then
                        lbWS.ForeColor = Color.ForestGreen
                        lbWS.Text = CadenaTraducida("Generico", "WSOK", False).ToUpper
                        PiWS.Image = resImagenes.GetResource("General.WSOK.png")
                    Else
                        lbWS.ForeColor = Color.Red
                        lbWS.Text = CadenaTraducida("Generico", "WSKO", False).ToUpper
                        PiWS.Image = resImagenes.GetResource("General.WSKO.png")
                    End If
                ElseIf blnDesactivadosWS AndAlso dttTienda.Rows(0).Item("OnlineArticulos") Then
                    lbWS.ForeColor = Color.Red
                    lbWS.Text = CadenaTraducida("Generico", "WSKO", False).ToUpper
                    PiWS.Image = resImagenes.GetResource("General.WSKO.png")
                End If
                ProcesaTecla(Me, CynoRex.TPV.Net.Parametros.Navegacion.keyLista)

            End If

            ' The popup editor stays hidden and is linked to its container. GridArticulos_Click
            ' shows it only in design mode.
            PopupEditGrid.Visible = False
            PopupEditGrid.Properties.PopupControl = PopupContainerGrid


        Catch ex As Exception
            ' Any setup error is reported in a message box, and the form continues to open.
            MsgBox("Error Cargando Articulos: " & ex.Message)
        End Try

        ' Set even after an error, so the first Activated still performs the one-time positioning.
        blnCargando = True

    End Sub

    ''' <summary>
    ''' While the list panel is visible, Enter is mapped to keyAceptar and Up on the first row is
    ''' handled specially. Every other key, and every key when the list is hidden, goes to
    ''' ProcesaTecla, whose return value sets e.Handled.
    ''' </summary>
    Private Sub frmArticulos_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If pnlLista.Visible Then
            Select Case e.KeyData
                     'Si el cursor está en el grid de articulos y se le da para arriba, cerrar el formulario y recalcular el array
                Case Keys.Up
                    Dim LookRowHandle As Integer = GridViewArticulos.FocusedRowHandle
                    ' Only row handle 0 triggers the Ctrl+Home, Ctrl+Up, Enter sequence, sent to
                    ' whichever control has focus. On other rows Up is left unhandled, so the grid
                    ' moves up normally.
                    If LookRowHandle = 0 Then
                        SendKeys.Send("^{HOME}")
                        SendKeys.Send("^{UP}")
                        SendKeys.Send("{ENTER}")
                    End If
                Case Keys.Enter
                    e.Handled = ProcesaTecla(sender, CynoRex.TPV.Net.Parametros.Navegacion.keyAceptar)
                Case Else
                    e.Handled = ProcesaTecla(sender, e.KeyData)

            End Select
        Else
            e.Handled = ProcesaTecla(sender, e.KeyData)

        End If
    End Sub

    ''' <summary>
    ''' Both grid layouts are saved on closing; the stock layout is read back in the next first
    ''' activation.
    ''' </summary>
    Private Sub frmArticulos_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        GuardaGridLayout(strSeccionLayoutLista, GridViewArticulos)

        GuardaGridLayout(strSeccionLayoutStocks, GridViewStocks)

    End Sub

    ''' <summary>
    ''' In design mode, a click opens the column customisation popup at the mouse. Otherwise, a
    ''' touch-screen tap on a cell accepts the article.
    ''' </summary>
    Private Sub GridArticulos_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridArticulos.Click
        If bEstadoModoDiseño Then
            ' Places the popup so that its bottom edge sits at the mouse's vertical position.
            PopupEditGrid.Top = System.Windows.Forms.Control.MousePosition.Y - PopupEditGrid.Height
            PopupEditGrid.Left = MousePosition.X

            ' solo se carga si el desarrollador hace click sobre el
            ' control cuando está en modo diseño (bEstadoModoDiseño)
            CargarPopupGridArticulos()

            ' The container size is fixed each time before the popup is shown.
            PopupContainerGrid.Height = 371
            PopupContainerGrid.Width = 213

            PopupEditGrid.ShowPopup()
        Else
            If CynoRex.TPV.Net.Parametros.General.Configuracion.blnPantallaTactil Then
                ' bBloquearSegundoClick is True only while ProcesaTecla runs below. Any click
                ' handled during that time returns at once instead of accepting twice.
                If bBloquearSegundoClick Then Exit Sub
                Dim hitInfo As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo
                Dim p As Drawing.Point
                With GridArticulos
                    p = New Drawing.Point(MousePosition.X, MousePosition.Y)
                    p = .PointToClient(p)
                    hitInfo = GridViewArticulos.CalcHitInfo(p)
                    If hitInfo.HitTest = DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitTest.RowCell Then
                        bBloquearSegundoClick = True
                        ' Single taps accept only with single selection and when double-click
                        ' acceptance is off. Otherwise the selection or the DoubleClick handler
                        ' decides.
                        If Not SeleccionMultiple AndAlso Not CynoRex.TPV.Net.Parametros.Articulos.Formulario.blnAceptarConDobleClick Then
                            ProcesaTecla(sender, CynoRex.TPV.Net.Parametros.Navegacion.keyAceptar)
                        End If
                        bBloquearSegundoClick = False
                    End If
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Acceptance by double click on a data cell, in design mode never. It applies on non-touch
    ''' screens always, and on touch screens only when blnAceptarConDobleClick is set, which
    ''' complements the single-tap rule in GridArticulos_Click.
    ''' </summary>
    Private Sub GridArticulos_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridArticulos.DoubleClick
        If bEstadoModoDiseño Then Exit Sub

        If Not CynoRex.TPV.Net.Parametros.General.Configuracion.blnPantallaTactil OrElse CynoRex.TPV.Net.Parametros.Articulos.Formulario.blnAceptarConDobleClick Then
            Dim hitInfo As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo
            Dim p As Drawing.Point
            With GridArticulos
                p = New Drawing.Point(MousePosition.X, MousePosition.Y)
                p = .PointToClient(p)
                hitInfo = GridViewArticulos.CalcHitInfo(p)
                If hitInfo.HitTest = DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitTest.RowCell Then
                    ProcesaTecla(sender, CynoRex.TPV.Net.Parametros.Navegacion.keyAceptar)
                End If
            End With
        End If

    End Sub

    ''' <summary>
    ''' Shows the article photo enlarged in its own dialog, titled with code and description. With
    ''' no image it only beeps, and the dialog created up front is disposed in both branches.
    ''' </summary>
    Private Sub pctArticulo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pctArticulo.Click
        Dim f As New frmArticulosFoto

        If pctArticulo.EditValue Is Nothing Then
            Beep()
            f.Dispose()
        Else
            f.Text = Me.txtCodigoDeArticuloFicha.Text & " - " & Me.txtDescripcionFicha.Text
            f.pctArticulo.EditValue = pctArticulo.EditValue
            f.ShowDialog()
            f.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' On a touch screen after first activation, focusing a column while a negative row handle is
    ''' focused opens a pop-up keyboard with the cell's current value. On OK, the keyboard's Buffer
    ''' is written back into that cell.
    ''' </summary>
    Private Sub GridViewArticulos_FocusedColumnChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedColumnChangedEventArgs) Handles GridViewArticulos.FocusedColumnChanged
        If bEstadoModoDiseño Then Exit Sub

        If CynoRex.TPV.Net.Parametros.General.Configuracion.blnPantallaTactil AndAlso blnSaltarFiltro Then
            If Me.GridViewArticulos.FocusedRowHandle < 0 Then
                Dim campo As String
                Dim objValor As String

                objValor = GridViewArticulos.GetRowCellValue(GridViewArticulos.FocusedRowHandle, GridViewArticulos.Columns(e.FocusedColumn.FieldName))

                ' A missing value becomes "" so the keyboard always gets a string.
                If objValor Is Nothing Then objValor = ""

                Dim f = New frmTecladoEmergente(objValor)
                With f
                    ' The parent form's position and size are passed so the keyboard can place
                    ' itself relative to this form.
                    .PadreTop = Me.Top
                    .PadreHeight = Me.Height
                    .PadreWight = Me.Width
                    .HeightStatus = 0
                    .LeftVenta = Me.Left
                    .Text = e.FocusedColumn.Caption
                    If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        campo = .Buffer
                        Me.GridViewArticulos.SetRowCellValue(Me.GridViewArticulos.FocusedRowHandle, e.FocusedColumn.FieldName, campo)
                    End If
                    .Dispose()
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' On a touch screen, moving to a data row resets the focus to Precio. Negative row handles
    ''' keep their column, which leaves FocusedColumnChanged free to open the keyboard there.
    ''' </summary>
    Private Sub GridViewArticulos_FocusedRowChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs) Handles GridViewArticulos.FocusedRowChanged
        If bEstadoModoDiseño Then Exit Sub

        If CynoRex.TPV.Net.Parametros.General.Configuracion.blnPantallaTactil And blnSaltarFiltro Then
            If Me.GridViewArticulos.FocusedRowHandle >= 0 Then
                Me.GridViewArticulos.FocusedColumn = Me.GridViewArticulos.Columns("Precio")
            End If
        End If
    End Sub

    ''' <summary>
    ''' After every sort, Ctrl+Home is sent to the focused control, which in the grid moves to the
    ''' first row of the new order.
    ''' </summary>
    Private Sub GridViewArticulos_EndSorting(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridViewArticulos.EndSorting
        SendKeys.Send("^{HOME}")
    End Sub
End Class
