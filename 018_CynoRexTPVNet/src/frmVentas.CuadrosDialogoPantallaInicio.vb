' Handles the Accept and Exit buttons of the settings popups on the main sales screen: keyboard,
' product grid, image viewer, vendor buttons and action buttons. Each Accept handler writes the
' popup's control values through Aplicacion.TPVParametrosAlternativosGuarda under a section, group
' and key, then closes the popup and calls RefrescarPantalla so the screen is rebuilt. If any save
' throws, the Catch shows the error and the popup stays open, because ClosePopup comes after the
' saves inside the Try. Exit buttons only close the popup and save nothing. Per-action settings
' are keyed by sAccionActual and saved through Aplicacion.TPVTareasGuarda.
Imports CynoRex.TPV.Net.Negocio

Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Declaraciones"

#End Region


#Region "Cuadro de diálogo Pantalla Inicio - Teclado"
    Private Sub BtAceptarTeclado_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAceptarTeclado.Click
        Try
            ' A value of zero is stored as 1 and any other value is stored as typed. The same rule
            ' is used for every row, height and column count in this file.
            Aplicacion.TPVParametrosAlternativosGuarda("PantallaPrincipal", "Teclado", "Filas", IIf(SEFilasTeclado.Text = 0, 1, SEFilasTeclado.Text))
            Aplicacion.TPVParametrosAlternativosGuarda("PantallaPrincipal", "Teclado", "BarraMaxAltoBoton", IIf(SEAltoTeclado.Text = 0, 1, SEAltoTeclado.Text))
            Aplicacion.TPVParametrosAlternativosGuarda("PantallaPrincipal", "Teclado", "DescuentoAplicar", SEDtoTeclado.Text)

            ' A 100% discount with no button text gets the label "Invi." instead of an empty
            ' caption. Any other combination stores the typed text, even when it is empty.
            If SEDtoTeclado.Text = "100" AndAlso TxTecladoDtoLiteral.Text = "" Then
                Aplicacion.TPVParametrosAlternativosGuarda("PantallaPrincipal", "Teclado", "TextoBotonDescuento", "Invi.")
            Else
                Aplicacion.TPVParametrosAlternativosGuarda("PantallaPrincipal", "Teclado", "TextoBotonDescuento", TxTecladoDtoLiteral.Text)
            End If


            ' Fonts are stored as one string in the form "name;size;style", where style is only
            ' Bold or Regular, e.g. "Tahoma;12;Bold". Every font setting in this file uses the
            ' same layout.
            Aplicacion.TPVParametrosAlternativosGuarda("PantallaPrincipal", "Teclado", "BarraFuente", _
                                                        FETeclado.Text & ";" & _
                                                        cbTamañoFuenteTeclado.Text & ";" & _
                                                        IIf(ckBoldTeclado.Checked, "Bold", "Regular"))


            PopupEditTeclado.ClosePopup()
            RefrescarPantalla()

        Catch ex As Exception
            MsgBox("Error teclado: " + ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Closes the popup without saving, so edits made in the popup are not written.
    ''' </summary>
    Private Sub BtSalirTeclado_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSalirTeclado.Click
        PopupEditTeclado.ClosePopup()
    End Sub
#End Region

#Region "Cuadro de diálogo Pantalla Inicio - Grid Productos"
    Private Sub BtGridAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtGridAceptar.Click
        Try


            Aplicacion.TPVParametrosAlternativosGuarda("PantallaPrincipal", "Grid", "AltoFila", IIf(SEGridAlto.Text = 0, 1, SEGridAlto.Text))
            Aplicacion.TPVParametrosAlternativosGuarda("PantallaPrincipal", "Grid", "PorcentajeAncho", SEGridPorcentaje.Text)
            Aplicacion.TPVParametrosAlternativosGuarda("PantallaPrincipal", "Grid", "TextoNumerosDeSerie", txGridSerie.Text)
            Aplicacion.TPVParametrosAlternativosGuarda("PantallaPrincipal", "Grid", "FondoColorVendedorActivo", ckGridFondo.Checked)

            Aplicacion.TPVParametrosAlternativosGuarda("PantallaPrincipal", "Grid", "FuenteCabecera", _
                                                    FEGridCab.Text & ";" & _
                                                    cbGridSizeCab.Text & ";" & _
                                                    IIf(ckGridBoldCab.Checked, "Bold", "Regular"))
            Aplicacion.TPVParametrosAlternativosGuarda("PantallaPrincipal", "Grid", "FuenteLineas", _
                                                    FEGridLin.Text & ";" & _
                                                    cbGridSizeLin.Text & ";" & _
                                                    IIf(ckGridBoldLin.Checked, "Bold", "Regular"))

            ' These three flags go to the "General/Configuracion" section, not
            ' "PantallaPrincipal/Grid", even though they are edited in the grid popup.
            Aplicacion.TPVParametrosAlternativosGuarda("General", "Configuracion", "SumarArticulosIguales", ckSumar.Checked)
            Aplicacion.TPVParametrosAlternativosGuarda("General", "Configuracion", "VendedorPorLinea", ckGridVendedorLinea.Checked)
            Aplicacion.TPVParametrosAlternativosGuarda("General", "Configuracion", "ObservacionesPorLinea", ckGridObservacionesLinea.Checked)

            Aplicacion.TPVParametrosAlternativosGuarda("PantallaPrincipal", "Grid", "VerTotalImporte", ckVerTotalPie.Checked)

            Aplicacion.TPVParametrosAlternativosGuarda("General", "Configuracion", "DescuentoMaximo", SEDtoMax.Text)
            Aplicacion.TPVParametrosAlternativosGuarda("PantallaPrincipal", "Grid", "DecimalesDescuento", SENDec.Text)

            PopupEditGrid.ClosePopup()
            RefrescarPantalla()
        Catch ex As Exception
            MsgBox("Error grid: " + ex.Message)
        End Try
    End Sub
    Private Sub BtGridSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtGridSalir.Click
        PopupEditGrid.ClosePopup()
    End Sub
#End Region

#Region "Cuadro Diálogo Pantalla Inicio - Visor"
    Private Sub btAceptarVisor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAceptarVisor.Click
        Try
            ' The checkbox is applied to the viewer picture straight away as well as saved, so the
            ' change shows before the refresh.
            Aplicacion.TPVParametrosAlternativosGuarda("PantallaPrincipal", "Acciones", "MostrarFotoArticulo", ckVisor.Checked)
            Visor.PiArticulo.Visible = ckVisor.Checked
            If ckVisor.Checked Then
                ' Fills the picture from the first grid row's article. If that row has no article
                ' code, or the lookup throws, the generic 48x48 article image is shown instead.
                Try
                    If GridView.GetRowCellValue(0, "CodigoDeArticulo") Is Nothing Then
                        Visor.PiArticulo.Image = Aplicacion.resImagenes.GetResource("48x48-General.Articulos.png")
                    Else
                        MostrarArticuloEnVisor(GridView.GetRowCellValue(0, "CodigoDeArticulo"))
                    End If
                Catch ex As Exception
                    Visor.PiArticulo.Image = Aplicacion.resImagenes.GetResource("48x48-General.Articulos.png")
                End Try
            End If

            PopupEditVisor.ClosePopup()
            RefrescarPantalla()
        Catch ex As Exception
            MsgBox("Error visor: " + ex.Message)
        End Try
    End Sub
    Private Sub btSalirVisor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSalirVisor.Click
        PopupEditVisor.ClosePopup()
    End Sub
#End Region

#Region "Cuadro Diálogo Pantalla Inicio - Botones Vendedores"
    Private Sub btVendedoresAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btVendedoresAceptar.Click
        Try
            ' Joins the colour list into one string of Win32 colour integers separated by
            ' semicolons. For example, red and then blue become "255;16711680", because ToWin32
            ' packs colours as blue-green-red.
            Dim ind As Integer
            Dim sColores As String = ""
            For ind = 0 To dttFamColores.Rows.Count - 1
                ' Deleted rows stay in Rows, because added rows are accepted at once in
                ' BtVendedoresAdd_Click. Reading a field of a deleted row throws, so those rows
                ' must be skipped.
                If dttFamColores.Rows(ind).RowState = DataRowState.Deleted Then Continue For
                If sColores <> "" Then sColores = sColores + ";"
                sColores = sColores & ColorTranslator.ToWin32(CType(dttFamColores.Rows(ind)("Colores"), Color))
            Next


            Aplicacion.TPVParametrosAlternativosGuarda("PantallaPrincipal", "Vendedores", "AdaptarAGrid", ckVendedoresAdaptar.Checked)
            Aplicacion.TPVParametrosAlternativosGuarda("PantallaPrincipal", "Vendedores", "Vertical", ckVertical.Checked)
            Aplicacion.TPVParametrosAlternativosGuarda("Vendedores", "Formulario", "BarraColumnas", IIf(SEVendedoresColumnas.Text = 0, 1, SEVendedoresColumnas.Text))
            Aplicacion.TPVParametrosAlternativosGuarda("Vendedores", "Formulario", "BarraFilas", IIf(SEVendedoresFilas.Text = 0, 1, SEVendedoresFilas.Text))

            Aplicacion.TPVParametrosAlternativosGuarda("Vendedores", "Formulario", "BarraFuente", _
                                                    FEVendedores.Text & ";" & _
                                                    cbVendedoresSize.Text & ";" & _
                                                    IIf(ckVendedoresBold.Checked, "Bold", "Regular"))
            Aplicacion.TPVParametrosAlternativosGuarda("Vendedores", "Formulario", "BarraListaColores", sColores)
            Aplicacion.TPVParametrosAlternativosGuarda("Vendedores", "Formulario", "BarraMaxAltoBoton", IIf(SEVendedoresAlto.Text = 0, 1, SEVendedoresAlto.Text))
            Aplicacion.TPVParametrosAlternativosGuarda("Vendedores", "Formulario", "BarraMostrarFoto", ckVerFoto.Checked)
            Aplicacion.TPVParametrosAlternativosGuarda("Vendedores", "Formulario", "BarraUsarColores", ckVendedoresColores.Checked)
            Aplicacion.TPVParametrosAlternativosGuarda("Vendedores", "Formulario", "VerNombreEnBotonConImagen", ckVerNombreFoto.Checked)

            PopupEditVendedores.ClosePopup()
            RefrescarPantalla()

            ' Gives each vendor a colour from the saved list in turn. With 3 colours and 5
            ' vendors, vendors 0 to 4 get colours 0, 1, 2, 0, 1. The loop reads the Parametros
            ' lists, not dttFamColores, so it uses whatever those lists hold after the save and
            ' refresh above.
            If ckVendedoresColores.Checked Then
                For ind = 0 To Aplicacion.dttVendedores.Rows.Count - 1
                    ' The vendor colour list is used when it is enabled and not empty. Otherwise
                    ' the table-selection list is used under the same conditions. If neither
                    ' applies, the vendor's colour is left as it was.
                    If CynoRex.TPV.Net.Parametros.Vendedores.Formulario.blnBarraUsarColores AndAlso CynoRex.TPV.Net.Parametros.Vendedores.Formulario.arlBarraListaColores.Count > 0 Then
                        Aplicacion.dttVendedores.Rows(ind).Item("Color") = CynoRex.TPV.Net.Parametros.Vendedores.Formulario.arlBarraListaColores(ind Mod CynoRex.TPV.Net.Parametros.Vendedores.Formulario.arlBarraListaColores.Count)
                    ElseIf CynoRex.TPV.Net.Parametros.SeleccionMesa.Formulario.blnBarraUsarColores AndAlso CynoRex.TPV.Net.Parametros.SeleccionMesa.Formulario.arlBarraListaColores.Count > 0 Then
                        Aplicacion.dttVendedores.Rows(ind).Item("Color") = CynoRex.TPV.Net.Parametros.SeleccionMesa.Formulario.arlBarraListaColores(ind Mod CynoRex.TPV.Net.Parametros.SeleccionMesa.Formulario.arlBarraListaColores.Count)
                    End If
                Next
            End If

            ' Re-applies the current vendor so the sale, the vendor captions and the vendor colour
            ' pick up the new settings.
            Aplicacion.Venta.CambioDeVendedor(btnVendedor.PrimaryKey)
            ActualizaLiteralesVendedor()
            ActualizaColorVendedor()


        Catch ex As Exception
            MsgBox("Error vendedores: " + ex.Message)
        End Try
    End Sub
    Private Sub BtVendedoresSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtVendedoresSalir.Click
        PopupEditVendedores.ClosePopup()
    End Sub
    ''' <summary>
    ''' Paints each row of the colour list with the colour it holds. Any failure, such as a missing
    ''' value, is ignored and leaves the default appearance.
    ''' </summary>
    Private Sub GVVendedoresColores_RowStyle(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs) Handles GVVendedoresColores.RowStyle
        Try
            e.Appearance.BackColor = GVVendedoresColores.GetRowCellValue(e.RowHandle, "Colores")
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Adds the colour chosen in CEVendedores to the list. AcceptChanges marks the row Unchanged,
    ''' so a later Delete marks it Deleted instead of removing it from the table.
    ''' </summary>
    Private Sub BtVendedoresAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtVendedoresAdd.Click
        Dim NewRow As DataRow
        NewRow = dttFamColores.NewRow
        NewRow.Item("Colores") = CEVendedores.Color
        dttFamColores.Rows.Add(NewRow)
        NewRow.AcceptChanges()
    End Sub
    ''' <summary>
    ''' Removes the first undeleted row whose colour equals the focused row's colour. If the same
    ''' colour appears more than once, only the first match is deleted per click.
    ''' </summary>
    Private Sub BtVendedoresDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtVendedoresDel.Click
        Dim ind As DataRow
        For Each ind In dttFamColores.Rows
            If ind.RowState <> DataRowState.Deleted AndAlso ind.Item("Colores") = GVVendedoresColores.GetRowCellValue(GVVendedoresColores.FocusedRowHandle, "Colores") Then
                ind.Delete()
                Exit For
            End If
        Next
    End Sub
#End Region

#Region "Cuadro Diálogo Pantalla Inicio - Botones Acciones"
    ''' <summary>
    ''' Clears the font of the selected action by saving a null value, and empties the font box to
    ''' match. Nothing happens when no action is selected.
    ''' </summary>
    Private Sub BtTareasDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtTareasDel.Click
        If sAccionActual <> "" Then
            Aplicacion.TPVTareasGuarda(sAccionActual, "Fuente", DBNull.Value, True)
            Me.FEAccionesTareas.Text = ""
        End If
    End Sub

    Private Sub BtAccionesAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAccionesAceptar.Click
        Try

            Aplicacion.TPVParametrosAlternativosGuarda("PantallaPrincipal", "Acciones", "AdaptarAGrid", ckAccionesAdaptar.Checked)

            Aplicacion.TPVParametrosAlternativosGuarda("PantallaPrincipal", "Acciones", "BarraAltoBoton", IIf(SEAccionesAlto.Text = 0, 1, SEAccionesAlto.Text))
            Aplicacion.TPVParametrosAlternativosGuarda("PantallaPrincipal", "Acciones", "BarraFuente", FEAcciones.Text & ";" & cbAccionesSize.Text & ";" & IIf(ckAccionesBold.Checked, "Bold", "Regular"))
            Aplicacion.TPVParametrosAlternativosGuarda("PantallaPrincipal", "Acciones", "BarraFuenteSeleccionada", FEAccionesSel.Text & ";" & cbAccionesSizeSel.Text & ";" & IIf(ckAccionesBoldSel.Checked, "Bold", "Regular"))
            Aplicacion.TPVParametrosAlternativosGuarda("PantallaPrincipal", "Acciones", "BarraUsarColores", ckAccionesColores.Checked)
            Aplicacion.TPVParametrosAlternativosGuarda("PantallaPrincipal", "Acciones", "Filas", IIf(SEAccionesFilas.Text = 0, 1, SEAccionesFilas.Text))

            Aplicacion.TPVParametrosAlternativosGuarda("PantallaPrincipal", "Acciones", "MostrarFotoCliente", ckAccionesCliente.Checked)
            Aplicacion.TPVParametrosAlternativosGuarda("PantallaPrincipal", "Acciones", "MostrarFotoVendedor", ckAccionesVendedor.Checked)
            Aplicacion.TPVParametrosAlternativosGuarda("PantallaPrincipal", "Acciones", "Vertical", ckAccionesVertical.Checked)

            ' Per-action values are saved only when an action is selected. The bar-wide settings
            ' above are saved either way.
            If sAccionActual <> "" Then
                Aplicacion.TPVTareasGuarda(sAccionActual, "Tecla", Me.TxAccionesTecla.Text, True)
                ' A position of "0" is saved as null, and a transparent colour is saved as null.
                ' Any other colour is stored as a Win32 integer.
                Aplicacion.TPVTareasGuarda(sAccionActual, "Posicion", IIf(SEAccionesPosicion.Text = "0", DBNull.Value, SEAccionesPosicion.Text), False)
                Aplicacion.TPVTareasGuarda(sAccionActual, "Color", IIf(CEAccionesTareas.Color = Color.Transparent, DBNull.Value, System.Drawing.ColorTranslator.ToWin32(CEAccionesTareas.Color)), False)
                Aplicacion.TPVTareasGuarda(sAccionActual, "VisibleEnMenu", ckAccionesMenu.Checked, False)
                Aplicacion.TPVTareasGuarda(sAccionActual, "VisibleEnBarraAcciones", ckAccionesVerAcciones.Checked, False)
                ' The action's font is written only when both a font name and a size are set.
                ' Otherwise the stored font is left unchanged, and BtTareasDel_Click is the way to
                ' clear it.
                If FEAccionesTareas.Text <> "" AndAlso cbAccionesTareaSize.Text <> "" Then
                    Aplicacion.TPVTareasGuarda(sAccionActual, "Fuente", FEAccionesTareas.Text & ";" & cbAccionesTareaSize.Text & ";" & IIf(ckAccionesTareaBold.Checked, "Bold", "Regular"), True)
                End If

                Aplicacion.TPVTareasGuarda(sAccionActual, "Literal", Me.TxAccionesLiteral.Text, True)

            End If

            PopupEditAcciones.ClosePopup()

            RefrescarPantalla()
        Catch ex As Exception
            MsgBox("Error acciones: " + ex.Message)
        End Try
    End Sub

    Private Sub BtAccionesSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAccionesSalir.Click
        PopupEditAcciones.ClosePopup()
    End Sub

    ''' <summary>
    ''' Runs the selected action as if it had been clicked on the action bar. The handler builds the
    ''' same event arguments with sAccionActual and sets bActivadoClickAcciones before calling
    ''' BarraAcciones1_Click. The popup is closed first so the action runs without the popup open.
    ''' </summary>
    Private Sub BtAccionesClick_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAccionesClick.Click
        Dim ev As New BarraAccionesVentasEventArgs(sAccionActual)
        bActivadoClickAcciones = True
        PopupEditAcciones.ClosePopup()
        BarraAcciones1_Click(sender, ev)
    End Sub

    ''' <summary>
    ''' Both links open the task configuration form as a modal dialog. The screen is refreshed only
    ''' when that dialog returns Cancel, and the form is disposed once it has closed.
    ''' </summary>
    Private Sub HLConfTareas_OpenLink(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.OpenLinkEventArgs) Handles HLConfTareas.OpenLink, HLConfTareasNav.OpenLink
        PopupEditAcciones.ClosePopup()
        Dim fConf As New frmConfTareas
        If fConf.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            RefrescarPantalla()
        End If
        fConf.Dispose()
    End Sub


#End Region


    ''' <summary>
    ''' Clicks on this status item are acted on only in design mode, where they run the
    ''' "ArchivoModoDiseño" action. Outside design mode the click does nothing.
    ''' </summary>
    Private Sub StbDatosVenta_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles StbDatosVenta.ItemClick
        If Aplicacion.bEstadoModoDiseño Then
            ProcesaAccion("ArchivoModoDiseño", Me)
        End If

    End Sub
End Class
