' Handles clicks on the vendor bar, the article bar and the usual-articles bar of the sales form.
' In design mode (Aplicacion.bEstadoModoDiseño) a click closes the other popups, opens a
' configuration popup at the mouse position and stops there. Otherwise a vendor click moves the
' sale to another vendor, possibly loading a free or new table first, and writes an audit record.
' An article click refreshes the supplements and alternatives bars for that article and inserts a
' sale line through Aplicacion.Venta.InsertaLinea. It then follows up according to the return
' code, with serial numbers or the frmModelos dialog. The article handlers share form fields such
' as btnArticulo, bActivadoClickFamilias and iTopPantalla with the rest of the partial class.
Imports DevExpress.Utils
Imports DevExpress.Utils.Frames
Imports CynoRex.TPV.Net.PopUp
Imports CynoRex.TPV.Net.Botones
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports System.ServiceProcess
Imports dbs = System.Data.SqlClient
Imports Microsoft.PointOfService
Imports System.Threading
Imports CynoRex.Clases.Licencias
Imports CynoRex.Helpers.Runtimes
Imports VGSQL = CynoRex.Helpers.Sql
Imports CynoRex.TPV.Net.Clases
Imports CynoRex.TPV.Net.Enumerados
Imports CynoRex.TPV.Net.Configuraciones
Imports CynoRex.TPV.Net.Factories
Imports CynoRex.TPV.Net.Helpers.DAL

Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Variables privadas del formulario "

#End Region

#Region " Click en botones de barras. Añadir según sus artículos a las ventas "

    ''' <summary>
    ''' Either opens the vendor design popup or switches the current sale to the clicked vendor. The
    ''' switch happens only when the vendor differs, passes VendedorIdentificadoCorrectamente and,
    ''' if table linking is configured, gets a table.
    ''' </summary>
    Private Sub BarraVendedores1_Click(ByVal sender As Object, ByVal e As CynoRex.TPV.Net.BarraVendedoresEventArgs) Handles BarraVendedores1.Click

        ' The design popup is only opened outside loading and refresh. While blnCargando or
        ' blnRefrescando is set, the click falls through to the normal vendor-change path below.
        If Aplicacion.bEstadoModoDiseño AndAlso Not blnCargando AndAlso Not blnRefrescando Then
            ' Keeps the clicked bar button in the form field btnVendedor before the popup contents
            ' are loaded with CargarPopupVendedores.
            btnVendedor = sender
            'Ocultamos todos los popup y mostramos el de sub-menu
            PopupEditVendedores.ClosePopup()
            ' Control.MousePosition is in screen coordinates, so the popup opens where the pointer
            ' was when the click was handled.
            PopupEditVendedores.Top = Windows.Forms.Control.MousePosition.Y
            PopupEditVendedores.Left = Windows.Forms.Control.MousePosition.X
            Call CargarPopupVendedores()
            ' Every other design popup is closed before ShowPopup, so only the vendor popup
            ' remains open.
            Call PopupEditFamilia.ClosePopup()
            Call PopupEditHabSupAlt.ClosePopup()
            Call PopupEditTeclado.ClosePopup()
            Call PopupEditGrid.ClosePopup()
            Call PopupEditVisor.ClosePopup()
            Call PopupEditAcciones.ClosePopup()
            PopupEditVendedores.ShowPopup()
            Exit Sub
        End If

        ' Runs only when sales are both shared between tills and shown from all tills, before
        ' anything about the current sale is changed.
        If Parametros.Caja.Configuracion.blnCompartirVentasEntreCajas AndAlso Parametros.Caja.Configuracion.blnMostrarVentasDeTodasLasCajas Then
            Call ComprobarSiVentaRobada()
        End If

        Dim blnCambiarPestaña As Boolean = True

        Call OcultarInput(False)

        ' Clicking the vendor that already owns the sale does nothing. Row 0 of Venta.Vendedor is
        ' read as the current vendor, so that table must hold at least one row here.
        If e.PrimaryKey = Venta.Vendedor.Rows(0)("Vendedor") Then Exit Sub
        If Not VendedorIdentificadoCorrectamente(e.PrimaryKey) Then Exit Sub

        Dim intMesa As Integer
        ' The current vendor is captured before CambioDeVendedor replaces it, so the audit entry
        ' can record "old - new". For example, moving from vendor 3 to vendor 7 records "3 - 7".
        Dim intVendedorOriginal As Integer = Venta.Vendedor.Rows(0)("Vendedor")

        ' With either option set, the vendor needs a table. If CogerPrimeraLibreOCrear returns a
        ' positive number, that table is loaded. Zero or a negative value cancels the whole
        ' change, so the sale stays with the original vendor.
        If (Parametros.Vendedores.Formulario.blnVincularVentaUnica OrElse Parametros.Vendedores.Formulario.blnObtenerVentaPorDefecto) Then
            intMesa = Mesa.CogerPrimeraLibreOCrear(e.PrimaryKey, False)
            If intMesa > 0 Then
                Call CargaMesa(intMesa)
            Else
                blnCambiarPestaña = False
            End If
        End If

        If blnCambiarPestaña Then

            'Recargamos la pantalla con la situacion actualizada
            Aplicacion.Venta.CambioDeVendedor(e.PrimaryKey)

            ActualizaLiteralesVendedor()

            ' The audit record joins translated literals for the action and the description, then
            ' the old and new vendor codes, with type "M". Venta.Vendedor is read after
            ' CambioDeVendedor, so it already shows the new vendor.
            Call Helpers.DAL.Rutinas.GrabarAuditoria(Aplicacion.CadenaTraducidaT("Generico", "Cambio", False).ToUpper & Aplicacion.CadenaTraducidaT("Generico", "Vendedor", True).ToUpper, _
                                                     Aplicacion.CadenaTraducidaT("frmSeleccionMesa", "msg_Situacion_EnUso", False).ToLower() & "-" & Aplicacion.CadenaTraducidaT("Generico", "pnbNuevo", False).ToLower(), _
                                               CStr(intVendedorOriginal) & " - " & Venta.Vendedor.Rows(0)("Vendedor"), "M")

            ' Only when configured, the empty area of the grid takes the background colour that
            ' comes with the clicked vendor button.
            If Parametros.PantallaPrincipal.Grid.blnColorFondoVendedor Then GridView.Appearance.Empty.BackColor = e.ColorFondo
            ' The vendor bar is reinitialised only when single-sale linking is on and the bar is
            ' visible.
            If Parametros.Vendedores.Formulario.blnVincularVentaUnica AndAlso Parametros.PantallaPrincipal.Vendedores.blnBarraVisible Then BarraVendedores1.Reinicializar()

            'Refrescamos el vendedor actual en la barra de estado
            StbVendedor.Caption = Venta.Vendedor.Rows(0)("Nombre").ToUpper()
        End If

    End Sub

    ''' <summary>
    ''' Either opens the family design popup for the clicked article button, or adds the article to
    ''' the sale. Before adding, it refreshes the supplements and alternatives bars, handles the
    ''' follow-up chosen by InsertaLinea and may insert every alternative.
    ''' </summary>
    Private Sub BarraArticulos1_Click(ByVal sender As Object, ByVal e As CynoRex.TPV.Net.BarraArticulosEventArgs) Handles BarraArticulos1.Click

        ' Set before any branch, because both the design popup and the family preview further down
        ' read btnArticulo.PrimaryKey.
        btnArticulo = sender

        ' bActivadoClickFamilias skips the popup so the click reaches the preview at the end of
        ' this method. That flag is cleared there, so the following click opens the popup again.
        If Aplicacion.bEstadoModoDiseño AndAlso Not bActivadoClickFamilias Then

            If blnCargando OrElse blnRefrescando Then Exit Sub

            'Ocultamos todos los popup y mostramos el de familias
            PopupEditFamilia.ClosePopup()
            Dim iTop As Integer = Windows.Forms.Control.MousePosition.Y

            ' The usable height is the form height minus twice the status bar height. For example,
            ' a 1000-pixel form with a 30-pixel status bar gives iDistancia = 940.
            Dim iDistancia As Integer = Me.Height - (StbDatosVenta.Height * 2)

            ' Example with iDistancia 940 and a 600-pixel container (half 300). Mouse Y 400 gives
            ' 400 ≥ 300 and 540 ≥ 300, so Top = 100 and the popup is centred on the pointer. Mouse
            ' Y 200 fails the first test and 740 is not below 500, so Top = 200. Mouse Y 700 gives
            ' 240 < 500 and 700 > 600, so the popup ends at the pointer.
            If iTop >= Int(PopupContainerFamilia.Height / 2) AndAlso CInt(iDistancia - iTop) >= Int(PopupContainerFamilia.Height / 2) Then
                'si hay sitio para el popup por arriba y por debajo del punto del ratón, ponemos encima del punto el medio del popup centrado en el ratón
                PopupEditFamilia.Top = CInt(iTop - Int(PopupContainerFamilia.Height / 2))
            ElseIf CInt(iDistancia - iTop) < 500 Then
                'si NO hay sitio para el popup por debajo de donde está el ratón
                If iTop > PopupContainerFamilia.Height Then
                    'pero si hay por encima
                    PopupEditFamilia.Top = CInt(iTop - PopupEditFamilia.Height)
                Else
                    'y además no hay por encima
                    PopupEditFamilia.Top = CInt(iTop - (PopupEditFamilia.Height - (iDistancia - iTop)))
                End If
            Else
                'si no hay sitio por arriba pero hay por debajo ponemos el inicio del popup en la posición del ratón, por debajo
                PopupEditFamilia.Top = iTop
            End If

            PopupEditFamilia.Left = Windows.Forms.Control.MousePosition.X
            ' Fills the family buttons for the clicked article key before the popup is shown.
            Call CargarBotonFamilias(btnArticulo.PrimaryKey, False)


            ' The tab caption uses the company's LiteralModelo only when it is neither DBNull nor
            ' empty. Otherwise it falls back to the translated "Articulos" literal. Row 0 of
            ' dttEmpresa must exist.
            If CType(Parametros.General.Empresa.dttEmpresa.Rows(0), System.Data.DataRow).Item("LiteralModelo") IsNot DBNull.Value AndAlso CType(Parametros.General.Empresa.dttEmpresa.Rows(0), System.Data.DataRow).Item("LiteralModelo") <> "" Then
                TFamParam.Text = Aplicacion.CadenaTraducida("Diseño", "Panel", False) & " " & CType(Parametros.General.Empresa.dttEmpresa.Rows(0), System.Data.DataRow).Item("LiteralModelo")
            Else
                TFamParam.Text = Aplicacion.CadenaTraducida("Diseño", "Panel", False) & " " & Aplicacion.CadenaTraducida("Diseño", "Articulos", False)
            End If
            TabFamilias.SelectedTabPage = TFamParam

            'cargamos las familias Mostramos el grid de familias para la selección del cliente
            bPopupDeFamilias = False
            TabFamDiseño.PageEnabled = True

            Call PopupEditHabSupAlt.ClosePopup()
            Call PopupEditTeclado.ClosePopup()
            Call PopupEditGrid.ClosePopup()
            Call PopupEditVisor.ClosePopup()
            Call PopupEditVendedores.ClosePopup()
            Call PopupEditAcciones.ClosePopup()
            ' The container is brought to the front and repainted before ShowPopup, so it is drawn
            ' above the other controls.
            PopupContainerFamilia.BringToFront()
            PopupContainerFamilia.Refresh()
            PopupEditFamilia.ShowPopup()
            Exit Sub
        End If

        ' Runs under the same shared-and-all-tills condition as in the vendor handler.
        If Parametros.Caja.Configuracion.blnCompartirVentasEntreCajas AndAlso Parametros.Caja.Configuracion.blnMostrarVentasDeTodasLasCajas Then
            Call ComprobarSiVentaRobada()
        End If

        Call OcultarInput(False)

        Dim intHayNumeroSerie As Integer
        ' Holds a Double despite its prefix. It is captured before InsertaLinea, so the
        ' alternatives added below use the quantity in effect before the model dialog can reset
        ' Venta.CantidadPorDefecto.
        Dim intCantidadPorDefecto As Double

        Try
            If Parametros.PantallaPrincipal.Suplementos.blnBarraVisible Then

                Parametros.PantallaPrincipal.Suplementos.sArticuloOrigenMenu = "" 'los cargamos a empty porque si lo dejamos en "HABITUALES" pintan los últimos que cargaron los habituales
                ' The bar is made visible before SetArticulo. Its NumeroBotones afterwards
                ' reflects the clicked article.
                Me.BarraSuplementos1.Visible = True
                Me.BarraSuplementos1.SetArticulo(e.PrimaryKey)

                If Parametros.PantallaPrincipal.Suplementos.blnBarraFlotanteEnArticulosHabituales Then
                    ' In floating mode the bar stays visible only if the article has supplements.
                    ' For example, with 0 buttons it is hidden and TiSuplementos is left as it
                    ' was.
                    Me.BarraSuplementos1.Visible = BarraSuplementos1.NumeroBotones > 0
                    If Me.BarraSuplementos1.Visible Then
                        TiSuplementos.Enabled = True
                    End If
                Else
                    If Not BarraSuplementos1 Is Nothing Then
                        'Actualizamos el visible de la etiqueta lblSuplemento
                        lblSuplementos.Visible = BarraSuplementos1.NumeroBotones > 0 And Me.BarraSuplementos1.Top <> iTopPantalla
                    End If
                End If

            End If

            If Parametros.PantallaPrincipal.Alternativos.blnBarraVisible Then

                Me.BarraAlternativos1.Visible = True
                Me.BarraAlternativos1.SetArticulo(e.PrimaryKey)

                If Parametros.PantallaPrincipal.Alternativos.blnBarraFlotanteEnArticulosHabituales Then
                    Me.BarraAlternativos1.Visible = BarraAlternativos1.NumeroBotones > 0

                    If Me.BarraAlternativos1.Visible Then
                        TiAlternativos.Enabled = True
                    End If
                Else
                    ' Same rule as for supplements: the label shows only with alternatives present
                    ' and the bar away from iTopPantalla.
                    lblAlternativos.Visible = BarraAlternativos1.NumeroBotones > 0 AndAlso Me.BarraAlternativos1.Top <> iTopPantalla
                End If
            End If
        Catch ex As Exception
            ' A failure while preparing the bars is shown to the user, and the sale still goes on
            ' to insert the line.
            MsgBox(ex.Message)
        End Try

        ' Design-mode preview reached through bActivadoClickFamilias. The flag is reset first, and
        ' then the grid is rebound to a one-row table for the clicked article instead of changing
        ' the sale.
        If Aplicacion.bEstadoModoDiseño AndAlso bActivadoClickFamilias Then
            bActivadoClickFamilias = False

            Dim dataTable As DataTable
            dataTable = New DataTable()
            dataTable.Columns.Add("CodigoDeArticulo", GetType(String))
            dataTable.Columns.Add("Descripcion", GetType(String))
            dataTable.Columns.Add("PrecioVenta", GetType(Double))
            dataTable.Columns.Add("CantidadFacturada", GetType(Double))
            dataTable.Columns.Add("PorDescuento", GetType(Double))
            dataTable.Columns.Add("Importe", GetType(Double))
            Dim row As DataRow
            row = dataTable.NewRow()
            row("CodigoDeArticulo") = btnArticulo.PrimaryKey
            ' The key is embedded with single quotes doubled, and a NULL description comes back as
            ' an empty string.
            row("Descripcion") = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Descripcion IS NULL THEN '' ELSE Descripcion END FROM Articulos WHERE CodigoDeArticulo='" & Replace(btnArticulo.PrimaryKey, "'", "''") & "'", True)
            row("PrecioVenta") = 0
            row("CantidadFacturada") = 1
            row("PorDescuento") = 0
            row("Importe") = 1
            dataTable.Rows.Add(row)
            ' AcceptChanges leaves the preview row in the Unchanged state before it is bound to
            ' Grid.
            row.AcceptChanges()
            Grid.DataSource = dataTable
            Exit Sub
        End If

        ' Called with False before any line is inserted and with True after the insertion and any
        ' alternatives, bracketing all changes to the sale in this method.
        ComprobarInactividadVentaActiva(False)

        intCantidadPorDefecto = Venta.CantidadPorDefecto
        ' The return code picks the follow-up. 1 or 2 starts the serial-number flow with
        ' LanzarNumerosDeSerie and PrecioIgualACero, and 3 opens frmModelos for the article. Any
        ' other value needs no extra step.
        intHayNumeroSerie = Aplicacion.Venta.InsertaLinea(e.PrimaryKey, True, GridView.FocusedRowHandle)

        If intHayNumeroSerie = 1 OrElse intHayNumeroSerie = 2 Then

            StbDatosVenta.Caption = ""
            Call LanzarNumerosDeSerie()
            Call PrecioIgualACero()
            If Not Parametros.General.Configuracion.blnPantallaTactil Then

                'Parece mentira, pero es la primera vez que me ocurre en el Framework 2.0
                'No muestra el contenido de un listbox aunque esté activo el saltolinea automático y le cargemos datos si no hacemos este movimiento
                If Parametros.General.Configuracion.blnSaltoLineaAutomatico Then
                    GridView.MoveLast()
                    GridView.MoveNext()
                Else
                    ' Without automatic line jump, focus goes to the quantity column of the
                    ' focused row so the quantity can be edited.
                    GridView.FocusedColumn = GridView.Columns("CantidadFacturada")
                End If
            End If
            ' Only this handler runs CantidadIgualACeroDePeso after the serial-number flow; the
            ' usual-articles handler does not.
            Call CantidadIgualACeroDePeso()
        ElseIf intHayNumeroSerie = 3 Then

            Dim objFrmModelos As New frmModelos
            With objFrmModelos
                .Modelo = e.PrimaryKey
                ' The dialog is shown only when CargarDatos succeeds.
                If .CargarDatos Then
                    If objFrmModelos.ShowDialog = Windows.Forms.DialogResult.OK Then
                        ' The model's chosen buttons and price flag are unloaded as lines at the
                        ' focused row. On success the default quantity goes back to the configured
                        ' value.
                        If Helpers.DAL.Rutinas.DescargarArticulosModelo(.aBotones, .PrecioIgual0, False, False, GridView.FocusedRowHandle) Then
                            StbDatosVenta.Caption = ""
                            Venta.CantidadPorDefecto = Parametros.General.Configuracion.intCantidadPorDefecto
                        End If
                        If Not Parametros.General.Configuracion.blnPantallaTactil Then
                            'Parece mentira, pero es la primera vez que me ocurre en el Framework 2.0
                            'No muestra el contenido de un listbox aunque esté activo el saltolinea automático y le cargemos datos si no hacemos este movimiento
                            If Parametros.General.Configuracion.blnSaltoLineaAutomatico Then
                                GridView.MoveLast()
                                GridView.MoveNext()
                            Else
                                GridView.FocusedColumn = GridView.Columns("CantidadFacturada")
                            End If

                        End If
                    End If
                End If
                ' The dialog is closed and disposed whether or not it was shown or accepted.
                objFrmModelos.Close()
                objFrmModelos.Dispose()
            End With
        End If

        If Parametros.PantallaPrincipal.Alternativos.blnBarraVisible Then
            If Parametros.PantallaPrincipal.Alternativos.blnIncorporarAutomaticamente Then
                If BarraAlternativos1.NumeroBotones > 0 Then
                    'Damos de alta todos los articulos alternativos
                    Dim j As Integer
                    ' Inserts every row of MisAlternativos with its own price from PrecioVenta, a
                    ' discount of 0 and the quantity captured before the insert.
                    For j = 0 To CInt(BarraAlternativos1.MisAlternativos.Rows.Count - 1)
                        Aplicacion.Venta.InsertaLinea(CStr(BarraAlternativos1.MisAlternativos.Rows(j)("CodigoDeArticulo")), CStr(BarraAlternativos1.MisAlternativos.Rows(j)("Descripcion")), Aplicacion.Venta.PrecioVenta(CStr(BarraAlternativos1.MisAlternativos.Rows(j)("CodigoDeArticulo"))), 0, intCantidadPorDefecto, 0, "", "", True, False, GridView.FocusedRowHandle)
                    Next
                    If Not Parametros.General.Configuracion.blnPantallaTactil Then
                        'Parece mentira, pero es la primera vez que me ocurre en el Framework 2.0
                        'No muestra el contenido de un listbox aunque esté activo el saltolinea automático y le cargemos datos si no hacemos este movimiento
                        If Parametros.General.Configuracion.blnSaltoLineaAutomatico Then
                            GridView.MoveLast()
                            GridView.MoveNext()
                        Else
                            GridView.FocusedColumn = GridView.Columns("CantidadFacturada")
                        End If

                    End If
                End If
            End If
        End If

        ' Closes the bracket opened before InsertaLinea.
        ComprobarInactividadVentaActiva(True)

        If Parametros.General.Configuracion.blnAutoservicio Then
            ' In self-service mode each added article triggers the "OcultoImpresionEtiquetas"
            ' action.
            ProcesaAccion("OcultoImpresionEtiquetas", Me)
        End If

    End Sub

    Private Sub BarraArticulos1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarraArticulos1.Enter
        ' Focus is handed straight back to the grid, so keyboard input keeps going to the sale
        ' lines and not to the bar.
        Grid.Focus()
    End Sub

    ''' <summary>
    ''' Same flow as BarraArticulos1_Click for usual articles, with some differences. Design mode
    ''' opens the shared HabSupAlt popup. Bars are refreshed before any stolen-sale check. There is
    ''' no weight-quantity step, and alternatives use the default quantity read after the insert.
    ''' </summary>
    Private Sub BarraArticulosHabituales1_Click(ByVal sender As Object, ByVal e As CynoRex.TPV.Net.BarraArticulosEventArgs) Handles BarraArticulosHabituales1.Click

        If Aplicacion.bEstadoModoDiseño Then
            If blnCargando OrElse blnRefrescando Then Exit Sub

            'Ocultamos todos los popup y mostramos el de sub-menu
            PopupEditHabSupAlt.ClosePopup()
            PopupEditHabSupAlt.Top = Windows.Forms.Control.MousePosition.Y
            PopupEditHabSupAlt.Left = Windows.Forms.Control.MousePosition.X
            ' sHabSupAlt is the shared field that tells CargarBotonHabSupAlt which set to load.
            ' Here it is set to "HABITUALES".
            sHabSupAlt = "HABITUALES"
            THabSupAltParam.Text = Aplicacion.CadenaTraducida("Diseño", "Panel", False) & " " & Aplicacion.CadenaTraducida("Diseño", "Habituales", False)
            Call CargarBotonHabSupAlt(sHabSupAlt)
            Call PopupEditFamilia.ClosePopup()
            Call PopupEditTeclado.ClosePopup()
            Call PopupEditGrid.ClosePopup()
            Call PopupEditVisor.ClosePopup()
            Call PopupEditVendedores.ClosePopup()
            Call PopupEditAcciones.ClosePopup()
            PopupEditHabSupAlt.ShowPopup()
            Exit Sub
        End If

        If Parametros.Caja.Configuracion.blnCompartirVentasEntreCajas AndAlso Parametros.Caja.Configuracion.blnMostrarVentasDeTodasLasCajas Then
            Call ComprobarSiVentaRobada()
        End If

        Call OcultarInput(False)

        If Parametros.PantallaPrincipal.Suplementos.blnBarraVisible Then
            Me.BarraSuplementos1.Visible = True
            Me.BarraSuplementos1.SetArticulo(e.PrimaryKey)

            ' Unlike the article handler, floating mode here also requires buttons. With 0 buttons
            ' the Else branch runs, which hides both the label and the bar.
            If Parametros.PantallaPrincipal.Suplementos.blnBarraFlotanteEnArticulosHabituales And BarraSuplementos1.NumeroBotones > 0 Then
                Me.BarraSuplementos1.Visible = True
                If Me.BarraSuplementos1.Visible Then
                    TiSuplementos.Enabled = True
                End If
            Else
                ' For example, with 2 buttons and the bar at iTopPantalla, the label stays hidden
                ' but the bar is shown.
                lblSuplementos.Visible = CBool(BarraSuplementos1.NumeroBotones > 0 And Me.BarraSuplementos1.Top <> iTopPantalla)
                Me.BarraSuplementos1.Visible = BarraSuplementos1.NumeroBotones > 0
            End If
        End If

        If Parametros.PantallaPrincipal.Alternativos.blnBarraVisible Then
            Me.BarraAlternativos1.Visible = True
            Me.BarraAlternativos1.SetArticulo(e.PrimaryKey)

            If Parametros.PantallaPrincipal.Alternativos.blnBarraFlotanteEnArticulosHabituales And BarraAlternativos1.NumeroBotones > 0 Then
                Me.BarraAlternativos1.Visible = True
                If Me.BarraAlternativos1.Visible Then
                    TiAlternativos.Enabled = True
                End If
            Else
                ' Same rule as the supplements branch: the label needs buttons and a position
                ' other than iTopPantalla, and the bar's visibility follows the button count.
                lblAlternativos.Visible = BarraAlternativos1.NumeroBotones > 0 And Me.BarraAlternativos1.Top <> iTopPantalla
                Me.BarraAlternativos1.Visible = BarraAlternativos1.NumeroBotones > 0
            End If
        End If

        Dim intHayNumeroSerie As Integer

        ' Brackets the insertion together with the True call further down, as in the article
        ' handler.
        ComprobarInactividadVentaActiva(False)

        intHayNumeroSerie = Aplicacion.Venta.InsertaLinea(e.PrimaryKey, True, GridView.FocusedRowHandle)

        ' The same return codes as in the article handler choose between the serial-number flow
        ' and frmModelos.
        If intHayNumeroSerie = 1 Or intHayNumeroSerie = 2 Then
            StbDatosVenta.Caption = ""
            Call LanzarNumerosDeSerie()
            Call PrecioIgualACero()

            If Not Parametros.General.Configuracion.blnPantallaTactil Then
                'Parece mentira, pero es la primera vez que me ocurre en el Framework 2.0
                'No muestra el contenido de un listbox aunque esté activo el saltolinea automático y le cargemos datos si no hacemos este movimiento
                If Parametros.General.Configuracion.blnSaltoLineaAutomatico Then
                    GridView.MoveLast()
                    GridView.MoveNext()
                Else
                    GridView.FocusedColumn = GridView.Columns("CantidadFacturada")
                End If
            End If

        ElseIf intHayNumeroSerie = 3 Then
            Dim objFrmModelos As New frmModelos
            With objFrmModelos
                .Modelo = e.PrimaryKey
                ' The dialog is shown only after CargarDatos succeeds. It is closed and disposed
                ' afterwards in every case.
                If .CargarDatos Then
                    If objFrmModelos.ShowDialog = Windows.Forms.DialogResult.OK Then
                        If Helpers.DAL.Rutinas.DescargarArticulosModelo(.aBotones, .PrecioIgual0, False, False, GridView.FocusedRowHandle) Then
                            StbDatosVenta.Caption = ""
                            ' A successful model unload resets the default quantity, and the
                            ' alternatives loop below then reads that reset value.
                            Venta.CantidadPorDefecto = Parametros.General.Configuracion.intCantidadPorDefecto
                        End If
                        If Not Parametros.General.Configuracion.blnPantallaTactil Then
                            'Parece mentira, pero es la primera vez que me ocurre en el Framework 2.0
                            'No muestra el contenido de un listbox aunque esté activo el saltolinea automático y le cargemos datos si no hacemos este movimiento
                            If Parametros.General.Configuracion.blnSaltoLineaAutomatico Then
                                GridView.MoveLast()
                                GridView.MoveNext()
                            Else
                                GridView.FocusedColumn = GridView.Columns("CantidadFacturada")
                            End If
                        End If
                    End If
                End If
                objFrmModelos.Close()
                objFrmModelos.Dispose()
            End With
        End If

        If Parametros.PantallaPrincipal.Alternativos.blnBarraVisible Then
            If Parametros.PantallaPrincipal.Alternativos.blnIncorporarAutomaticamente Then
                If BarraAlternativos1.NumeroBotones > 0 Then
                    'Damos de alta todos los articulos alternativos
                    Dim j As Integer
                    For j = 0 To CInt(BarraAlternativos1.MisAlternativos.Rows.Count - 1)
                        ' Reads Venta.CantidadPorDefecto on each pass, after the insertion and any
                        ' model reset, rather than a value captured earlier.
                        Aplicacion.Venta.InsertaLinea(CStr(BarraAlternativos1.MisAlternativos.Rows(j)("CodigoDeArticulo")), CStr(BarraAlternativos1.MisAlternativos.Rows(j)("Descripcion")), Aplicacion.Venta.PrecioVenta(CStr(BarraAlternativos1.MisAlternativos.Rows(j)("CodigoDeArticulo"))), 0, Venta.CantidadPorDefecto, 0, "", "", True, False, GridView.FocusedRowHandle)
                    Next
                    If Not Parametros.General.Configuracion.blnPantallaTactil Then
                        'Parece mentira, pero es la primera vez que me ocurre en el Framework 2.0
                        'No muestra el contenido de un listbox aunque esté activo el saltolinea automático y le cargemos datos si no hacemos este movimiento
                        If Parametros.General.Configuracion.blnSaltoLineaAutomatico Then
                            GridView.MoveLast()
                            GridView.MoveNext()
                        Else
                            GridView.FocusedColumn = GridView.Columns("CantidadFacturada")
                        End If

                    End If
                End If
            End If
        End If
        ComprobarInactividadVentaActiva(True)

        If Parametros.General.Configuracion.blnAutoservicio Then
            ' In self-service mode the same label-printing action follows each added usual
            ' article.
            ProcesaAccion("OcultoImpresionEtiquetas", Me)
        End If

    End Sub

    Private Sub BarraArticulosHabituales1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarraArticulosHabituales1.Enter
        ' Returns focus to the grid as soon as the usual-articles bar receives it.
        Grid.Focus()
    End Sub

#End Region

End Class
