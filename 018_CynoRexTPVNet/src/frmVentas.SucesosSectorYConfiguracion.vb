' Event handlers for the sales form's configuration panel, which mirror each option checkbox into
' the in-memory Parametros tree and persist it with TPVParametrosAlternativosGuarda or
' TPVTareasGuarda. Four sector checkboxes act as one exclusive choice: picking one stores the
' sector code, reloads the establishment list filtered by Siglas and saves whichever establishment
' is shown. Changing the establishment then offers to apply a preset of checkbox states and stored
' parameters for the current sector. The shared flag blnCargando makes handlers return before
' saving, so programmatic Checked changes during loading or while a preset is applied do not write
' settings one by one. RefrescarPantalla runs after changes that affect the screen layout.
Imports CynoRex.Serializacion
Imports CynoRex.TPV.Net.BaseDatos
Imports CynoRex.Diseño
Imports CynoRex.Comunicaciones.HTTP
Imports DevExpress.XtraEditors

Partial Public Class frmVentas
    Inherits XtraForm

#Region " Sucesos "

    ''' <summary>
    ''' Fires on every text change of the establishment combo, including changes made by code,
    ''' unless blnCargando is set.
    ''' </summary>
    Private Sub cbEstablecimientos_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbEstablecimientos.TextChanged
        If blnCargando Then Exit Sub

        ' The establishment is stored and saved before the question below, so answering No keeps
        ' the new establishment and only skips the sector preset.
        Parametros.General.Configuracion.strEstablecimiento = cbEstablecimientos.Text
        TPVParametrosAlternativosGuarda("General", "Configuracion", "Establecimiento", cbEstablecimientos.Text)

        Beep()

        ' Button2 (No) is the default, so pressing Enter leaves the current options untouched.
        If XtraMessageBox.Show(Me, CadenaTraducida("Diseño", "msg_CambiarConf", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub

        ' With blnCargando set, the Checked assignments below trigger handlers that return early,
        ' apart from the enable/disable logic in ckUnica_CheckedChanged, which runs before its
        ' flag test. All checkbox states are written together after End Select.
        blnCargando = True

        ' The sector comes from Parametros, set by the sector checkbox handlers, and ToUpper makes
        ' the match case-insensitive. There is no Case Else, so an unlisted code changes no
        ' checkbox but the block after End Select still saves their current states.
        Select Case Parametros.General.Configuracion.strSector.ToUpper
            ' Both codes receive the same preset, matching the GEN checkbox, whose establishment
            ' filter accepts Siglas GEN or RET.
            Case "RET", "GEN"
                ckTallas.Visible = False
                ckTallas.Checked = False

                ' Clearing ckUnica before re-enabling ckVendedor and ckContraseña keeps the two in
                ' line with ckUnica_CheckedChanged, which disables them while ckUnica is ticked.
                ckUnica.Checked = False
                ckVendedor.Checked = False
                ckVendedor.Enabled = True
                ckContraseña.Checked = False
                ckContraseña.Enabled = True

                ckVentas.Checked = True
                ckVentas.Enabled = True
                ckVentas.Text = CadenaTraducida("Diseño", "VentaEspera", False)

                ckTactil.Checked = True
                ckBarraTec.Checked = True

                ckPermitirModificarVenta.Checked = False
                ckPermitirModificarVenta.Visible = False

                ckBarraFamArt.Checked = True

                ckBarraArtHab.Checked = True

                ckBarraAlt.Checked = False

                ckBarraComp.Checked = False

                ckBarraVen.Checked = False

                ' These saves have no checkbox behind them, so they are written straight to
                ' storage here and are not repeated in the common block after End Select.
                TPVParametrosAlternativosGuarda("General", "Configuracion", "VendedorPorLinea", 0)

                TPVParametrosAlternativosGuarda("Impresion", "Ticket", "ImprimirSV", 1)

                TPVParametrosAlternativosGuarda("PantallaPrincipal", "Grid", "PorcentajeAncho", 50)

                TPVParametrosAlternativosGuarda("SeleccionMesa", "Formulario", "PantallaCompleta", 0)
                TPVParametrosAlternativosGuarda("SeleccionMesa", "Formulario", "DeshabilitarBotonImprimir", 1)

                ' All three tasks are hidden outside restaurants. The OcultoImprimirTicket
                ' action-bar value is written again after End Select from the sector test, which
                ' also gives False for this sector.
                TPVTareasGuarda("OtrosCreacionMenu", "VisibleEnBarraAcciones", 0, False)
                TPVTareasGuarda("OtrosCreacionMenu", "VisibleEnMenu", 0, False)

                TPVTareasGuarda("OcultoImprimirTicket", "VisibleEnBarraAcciones", 0, False)

                TPVTareasGuarda("VentasFacturaDeCliente", "VisibleEnBarraAcciones", 0, False)
                TPVTareasGuarda("VentasFacturaDeCliente", "VisibleEnMenu", 0, False)

            ' Food shops differ from the generic preset in ImprimirSV 0 and in the branch on
            ' blnSydeRel below, which decides ckUnica, ckVentas and the sellers bar.
            Case "ALI"
                ckTallas.Visible = False
                ckTallas.Checked = False

                ckTactil.Checked = True

                ckVendedor.Checked = False

                ckContraseña.Checked = False

                ckBarraTec.Checked = True

                ckVentas.Text = CadenaTraducida("Diseño", "VentaEspera", False)
                ckPermitirModificarVenta.Checked = False
                ckPermitirModificarVenta.Visible = False

                ckBarraFamArt.Checked = True

                ckBarraArtHab.Checked = True

                ckBarraAlt.Checked = False

                ckBarraComp.Checked = False

                TPVParametrosAlternativosGuarda("General", "Configuracion", "VendedorPorLinea", 0)

                ' Unlike the generic and clothing presets, which save 1, this sector saves
                ' ImprimirSV as 0.
                TPVParametrosAlternativosGuarda("Impresion", "Ticket", "ImprimirSV", 0)

                TPVParametrosAlternativosGuarda("PantallaPrincipal", "Grid", "PorcentajeAncho", 50)

                TPVParametrosAlternativosGuarda("SeleccionMesa", "Formulario", "PantallaCompleta", 0)
                TPVParametrosAlternativosGuarda("SeleccionMesa", "Formulario", "DeshabilitarBotonImprimir", 1)

                TPVTareasGuarda("OtrosCreacionMenu", "VisibleEnBarraAcciones", 0, False)
                TPVTareasGuarda("OtrosCreacionMenu", "VisibleEnMenu", 0, False)

                TPVTareasGuarda("OcultoImprimirTicket", "VisibleEnBarraAcciones", 0, False)

                TPVTareasGuarda("VentasFacturaDeCliente", "VisibleEnBarraAcciones", 0, False)
                TPVTareasGuarda("VentasFacturaDeCliente", "VisibleEnMenu", 0, False)

                ' With blnSydeRel, food shops keep parked sales on and ckUnica off. Otherwise
                ' ckUnica is ticked, parked sales are off but still selectable, and the sellers
                ' bar shows.
                If blnSydeRel Then
                    ckUnica.Checked = False
                    ckVendedor.Enabled = True
                    ckContraseña.Enabled = True

                    ckVentas.Checked = True
                    ckVentas.Enabled = True

                    ckBarraVen.Checked = False
                Else
                    ' If ckUnica was unticked, ticking it runs ckUnica_CheckedChanged, which
                    ' unticks and disables ckVendedor and ckContraseña even though blnCargando is
                    ' set.
                    ckUnica.Checked = True

                    ckVentas.Checked = False
                    ckVentas.Enabled = True

                    ckBarraVen.Checked = True
                End If

            ' Clothing is the only preset that shows ckTallas, left unticked for the user to turn
            ' on. It also turns on the alternatives and supplements bars and widens the grid to 88
            ' percent against 50 elsewhere.
            Case "CONF"
                ckTallas.Visible = True
                ckTallas.Checked = False

                ckTactil.Checked = True

                ckBarraTec.Checked = True
                ckVentas.Checked = True
                ckVentas.Enabled = True
                ckVentas.Text = CadenaTraducida("Diseño", "VentaEspera", False)

                ckUnica.Checked = False
                ckVendedor.Checked = False
                ckContraseña.Checked = False

                ckPermitirModificarVenta.Checked = False
                ckPermitirModificarVenta.Visible = False

                ckBarraFamArt.Checked = True
                ckBarraArtHab.Checked = True
                ckBarraAlt.Checked = True
                ckBarraComp.Checked = True

                ckBarraVen.Checked = False

                TPVParametrosAlternativosGuarda("General", "Configuracion", "VendedorPorLinea", 0)

                TPVParametrosAlternativosGuarda("Impresion", "Ticket", "ImprimirSV", 1)

                TPVParametrosAlternativosGuarda("PantallaPrincipal", "Grid", "PorcentajeAncho", 88)

                TPVParametrosAlternativosGuarda("SeleccionMesa", "Formulario", "PantallaCompleta", 0)
                TPVParametrosAlternativosGuarda("SeleccionMesa", "Formulario", "DeshabilitarBotonImprimir", 1)

                TPVTareasGuarda("OtrosCreacionMenu", "VisibleEnBarraAcciones", 0, False)
                TPVTareasGuarda("OtrosCreacionMenu", "VisibleEnMenu", 0, False)

                TPVTareasGuarda("OcultoImprimirTicket", "VisibleEnBarraAcciones", 0, False)

                TPVTareasGuarda("VentasFacturaDeCliente", "VisibleEnBarraAcciones", 0, False)
                TPVTareasGuarda("VentasFacturaDeCliente", "VisibleEnMenu", 0, False)

            ' Restaurants force parked sales on and lock the checkbox. They also show and tick
            ' ckPermitirModificarVenta, which every other preset hides and clears.
            Case "RES"
                ckTallas.Visible = False
                ckTallas.Checked = False

                ckTactil.Checked = True

                ckVentas.Checked = True
                ckBarraTec.Checked = True
                ckVentas.Enabled = False
                ' The caption is the translated OcultoMesa text with "s" appended. For example, a
                ' translation "Mesa" gives "Mesas".
                ckVentas.Text = CadenaTraducida("Accion", "OcultoMesa", False) & "s"
                ckUnica.Checked = False
                ckVendedor.Checked = False
                ckContraseña.Checked = False

                ckPermitirModificarVenta.Checked = True
                ckPermitirModificarVenta.Visible = True

                ckBarraFamArt.Checked = True

                ckBarraArtHab.Checked = True

                ckBarraAlt.Checked = False

                ckBarraComp.Checked = True

                ckBarraVen.Checked = False

                TPVParametrosAlternativosGuarda("General", "Configuracion", "VendedorPorLinea", 0)

                TPVParametrosAlternativosGuarda("Impresion", "Ticket", "ImprimirSV", 0)

                TPVParametrosAlternativosGuarda("PantallaPrincipal", "Grid", "PorcentajeAncho", 50)

                ' These table-selection settings are written only by this preset: empty resting
                ' sales shown, coloured bar and full screen.
                TPVParametrosAlternativosGuarda("SeleccionMesa", "Formulario", "MostrarVentasEnReposoVacias", 1)

                TPVParametrosAlternativosGuarda("SeleccionMesa", "Formulario", "BarraUsarColores", 1)

                TPVParametrosAlternativosGuarda("SeleccionMesa", "Formulario", "PantallaCompleta", 1)

                TPVParametrosAlternativosGuarda("General", "Configuracion", "DeshabilitarBotonImprimir", 0)

                ' The three tasks hidden by the other presets are shown here and given action-bar
                ' positions: 1 for OtrosCreacionMenu and 6 for both OcultoImprimirTicket and
                ' VentasFacturaDeCliente.
                TPVTareasGuarda("OtrosCreacionMenu", "VisibleEnBarraAcciones", 1, False)
                TPVTareasGuarda("OtrosCreacionMenu", "VisibleEnMenu", 1, False)
                TPVTareasGuarda("OtrosCreacionMenu", "Posicion", 1, False)

                TPVTareasGuarda("OcultoImprimirTicket", "VisibleEnBarraAcciones", 1, False)
                TPVTareasGuarda("OcultoImprimirTicket", "Posicion", 6, False)

                TPVTareasGuarda("VentasFacturaDeCliente", "VisibleEnBarraAcciones", 1, False)
                TPVTareasGuarda("VentasFacturaDeCliente", "VisibleEnMenu", 1, False)
                TPVTareasGuarda("VentasFacturaDeCliente", "Posicion", 6, False)
                ' This is the only call in the file that passes a string value and True as the
                ' last argument. It assigns the key text Shift+F11 to the customer-invoice task.
                TPVTareasGuarda("VentasFacturaDeCliente", "Tecla", "Shift+F11", True)

                ' Line summing, per-line observations and the grid's total-amount column are all
                ' switched off for restaurants.
                TPVParametrosAlternativosGuarda("General", "Configuracion", "SumarArticulosIguales", 0)

                TPVParametrosAlternativosGuarda("General", "Configuracion", "VendedorPorLinea", 0)

                TPVParametrosAlternativosGuarda("General", "Configuracion", "ObservacionesPorLinea", 0)

                TPVParametrosAlternativosGuarda("PantallaPrincipal", "Grid", "VerTotalImporte", 0)

        End Select


        ' This common block runs for every sector. Each checkbox's CheckState is turned into a
        ' Boolean, stored in Parametros and saved, whether or not the branch above changed that
        ' checkbox.
        Parametros.General.Configuracion.blnPermitirModificarVentaFacturada = ckPermitirModificarVenta.CheckState = CheckState.Checked
        TPVParametrosAlternativosGuarda("General", "Configuracion", "PermitirModificarVentaFacturada", Parametros.General.Configuracion.blnPermitirModificarVentaFacturada)

        Parametros.General.Configuracion.blnActivarTallasYColores = ckTallas.CheckState = CheckState.Checked
        TPVParametrosAlternativosGuarda("General", "Configuracion", "ActivarTallasYColores", Parametros.General.Configuracion.blnActivarTallasYColores)

        Parametros.Vendedores.Formulario.blnVincularVentaUnica = ckUnica.CheckState = CheckState.Checked
        TPVParametrosAlternativosGuarda("Vendedores", "Formulario", "VincularVentaUnica", Parametros.Vendedores.Formulario.blnVincularVentaUnica)

        Parametros.General.Configuracion.blnPedirVendedorInicioVenta = ckVendedor.CheckState = CheckState.Checked
        TPVParametrosAlternativosGuarda("General", "Configuracion", "PedirVendedorInicioVenta", Parametros.General.Configuracion.blnPedirVendedorInicioVenta)

        Parametros.General.Configuracion.blnPedirVendedorContraseña = ckContraseña.CheckState = CheckState.Checked
        TPVParametrosAlternativosGuarda("General", "Configuracion", "PedirVendedorContraseña", Parametros.General.Configuracion.blnPedirVendedorContraseña)

        Parametros.General.Configuracion.blnVentasEnReposo = ckVentas.CheckState = CheckState.Checked
        TPVParametrosAlternativosGuarda("General", "Configuracion", "VentaEnEspera", Parametros.General.Configuracion.blnVentasEnReposo)
        ' The OcultoSeleccionarMesa action is visible exactly when parked sales are on. Unlike
        ' ckVentas_CheckedChanged, this path does not set its position.
        TPVTareasGuarda("OcultoSeleccionarMesa", "VisibleEnBarraAcciones", ckVentas.CheckState = CheckState.Checked, False)

        Parametros.General.Configuracion.blnPantallaTactil = ckTactil.CheckState = CheckState.Checked
        TPVParametrosAlternativosGuarda("General", "Configuracion", "PantallaTactil", Parametros.General.Configuracion.blnPantallaTactil)

        Parametros.PantallaPrincipal.Teclado.blnBarraVisible = ckBarraTec.CheckState = CheckState.Checked
        TPVParametrosAlternativosGuarda("PantallaPrincipal", "Teclado", "BarraVisible", Parametros.PantallaPrincipal.Teclado.blnBarraVisible)

        Parametros.PantallaPrincipal.Familias.blnBarraVisible = ckBarraFamArt.CheckState = CheckState.Checked
        TPVParametrosAlternativosGuarda("PantallaPrincipal", "Familias", "BarraVisible", Parametros.PantallaPrincipal.Familias.blnBarraVisible)

        Parametros.PantallaPrincipal.ArticulosHabituales.blnBarraVisible = ckBarraArtHab.CheckState = CheckState.Checked
        TPVParametrosAlternativosGuarda("PantallaPrincipal", "ArticulosHabituales", "BarraVisible", Parametros.PantallaPrincipal.ArticulosHabituales.blnBarraVisible)

        Parametros.PantallaPrincipal.Alternativos.blnBarraVisible = ckBarraAlt.CheckState = CheckState.Checked
        TPVParametrosAlternativosGuarda("PantallaPrincipal", "Alternativos", "BarraVisible", Parametros.PantallaPrincipal.Alternativos.blnBarraVisible)

        Parametros.PantallaPrincipal.Suplementos.blnBarraVisible = ckBarraComp.CheckState = CheckState.Checked
        TPVParametrosAlternativosGuarda("PantallaPrincipal", "Suplementos", "BarraVisible", Parametros.PantallaPrincipal.Suplementos.blnBarraVisible)

        Parametros.PantallaPrincipal.Vendedores.blnBarraVisible = ckBarraVen.CheckState = CheckState.Checked
        TPVParametrosAlternativosGuarda("PantallaPrincipal", "Vendedores", "BarraVisible", Parametros.PantallaPrincipal.Vendedores.blnBarraVisible)

        ' The ArchivoVendedores action is the inverse of the sellers bar: it appears in the action
        ' bar only when ckBarraVen is unticked.
        TPVTareasGuarda("ArchivoVendedores", "VisibleEnBarraAcciones", ckBarraVen.CheckState = CheckState.Unchecked, False)
        ' This overrides the OcultoImprimirTicket values written in the branches, so the ticket
        ' action is visible only when the sector is RES.
        TPVTareasGuarda("OcultoImprimirTicket", "VisibleEnBarraAcciones", Parametros.General.Configuracion.strSector.ToUpper = "RES", False)

        ' The flag is cleared before RefrescarPantalla, so later user clicks on the checkboxes are
        ' saved by their own handlers again.
        blnCargando = False

        RefrescarPantalla()
    End Sub

    ''' <summary>
    ''' The handler only reacts to becoming ticked. Unticking the other three fires their
    ''' CheckedChanged handlers, which exit at once because those boxes are now unticked.
    ''' </summary>
    Private Sub ckGenerico_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckGenerico.CheckedChanged
        If Not ckGenerico.Checked Then Exit Sub

        ckAlimentacion.Checked = False
        ckConfeccion.Checked = False
        ckRestauracion.Checked = False

        ' Exclusivity is enforced even while loading, but nothing is stored until loading has
        ' finished.
        If blnCargando Then Exit Sub

        ' The sector is assigned before the establishments are reloaded. If the reload changes
        ' cbEstablecimientos.Text, cbEstablecimientos_TextChanged then builds its preset for the
        ' new sector.
        Parametros.General.Configuracion.strSector = "GEN"

        PnHoras.Visible = False
        TPVParametrosAlternativosGuarda("General", "Configuracion", "Sector", "GEN")

        ' The argument is a filter expression on the Siglas column. The generic sector accepts two
        ' codes, each other sector accepts only its own.
        CargarEstablecimientos("Siglas='GEN' Or Siglas='RET'")

        ' The combo text is read after the reload, so whatever establishment is now shown becomes
        ' the stored one, even if it equals the previous value.
        Parametros.General.Configuracion.strEstablecimiento = cbEstablecimientos.Text
        TPVParametrosAlternativosGuarda("General", "Configuracion", "Establecimiento", cbEstablecimientos.Text)
    End Sub

    ''' <summary>
    ''' This follows the same steps as ckGenerico_CheckedChanged, with sector ALI and establishments
    ''' filtered to Siglas ALI.
    ''' </summary>
    Private Sub ckAlimentacion_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckAlimentacion.CheckedChanged
        If Not ckAlimentacion.Checked Then Exit Sub

        ckGenerico.Checked = False
        ckConfeccion.Checked = False
        ckRestauracion.Checked = False

        If blnCargando Then Exit Sub

        Parametros.General.Configuracion.strSector = "ALI"

        PnHoras.Visible = False
        TPVParametrosAlternativosGuarda("General", "Configuracion", "Sector", "ALI")

        CargarEstablecimientos("Siglas='ALI'")

        Parametros.General.Configuracion.strEstablecimiento = cbEstablecimientos.Text
        TPVParametrosAlternativosGuarda("General", "Configuracion", "Establecimiento", cbEstablecimientos.Text)
    End Sub

    ''' <summary>
    ''' This follows the same steps as ckGenerico_CheckedChanged, with sector CONF and
    ''' establishments filtered to Siglas CONF.
    ''' </summary>
    Private Sub ckConfeccion_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckConfeccion.CheckedChanged
        If Not ckConfeccion.Checked Then Exit Sub

        ckGenerico.Checked = False
        ckAlimentacion.Checked = False
        ckRestauracion.Checked = False

        If blnCargando Then Exit Sub

        Parametros.General.Configuracion.strSector = "CONF"

        PnHoras.Visible = False
        TPVParametrosAlternativosGuarda("General", "Configuracion", "Sector", "CONF")

        CargarEstablecimientos("Siglas='CONF'")

        Parametros.General.Configuracion.strEstablecimiento = cbEstablecimientos.Text
        TPVParametrosAlternativosGuarda("General", "Configuracion", "Establecimiento", cbEstablecimientos.Text)
    End Sub

    ''' <summary>
    ''' This follows the same steps as the other sector handlers, except that PnHoras is shown,
    ''' which happens only for the restaurant sector.
    ''' </summary>
    Private Sub ckRestauracion_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckRestauracion.CheckedChanged
        If Not ckRestauracion.Checked Then Exit Sub

        ckGenerico.Checked = False
        ckAlimentacion.Checked = False
        ckConfeccion.Checked = False

        If blnCargando Then Exit Sub

        Parametros.General.Configuracion.strSector = "RES"
        PnHoras.Visible = True
        TPVParametrosAlternativosGuarda("General", "Configuracion", "Sector", "RES")

        CargarEstablecimientos("Siglas='RES'")

        Parametros.General.Configuracion.strEstablecimiento = cbEstablecimientos.Text
        TPVParametrosAlternativosGuarda("General", "Configuracion", "Establecimiento", cbEstablecimientos.Text)
    End Sub

    ''' <summary>
    ''' The enable/disable part runs before the blnCargando test, so it also applies while loading
    ''' and while a preset is applied. Unticking ckVendedor and ckContraseña here fires their
    ''' handlers, which save False when not loading.
    ''' </summary>
    Private Sub ckUnica_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckUnica.CheckedChanged
        If ckUnica.Checked Then
            ckVendedor.Checked = False
            ckContraseña.Checked = False
            ckVendedor.Enabled = False
            ckContraseña.Enabled = False
        Else
            ckVendedor.Enabled = True
            ckContraseña.Enabled = True
        End If

        ' Only the linked-sale flag itself is saved here. The seller and password values are saved
        ' by their own handlers.
        If blnCargando Then Exit Sub

        Parametros.Vendedores.Formulario.blnVincularVentaUnica = ckUnica.CheckState = CheckState.Checked
        TPVParametrosAlternativosGuarda("Vendedores", "Formulario", "VincularVentaUnica", Parametros.Vendedores.Formulario.blnVincularVentaUnica)
    End Sub

    ''' <summary>
    ''' Each single-option handler below follows one pattern: return while loading, store the
    ''' Boolean from CheckState in Parametros, save it, and refresh the screen only when the layout
    ''' depends on it.
    ''' </summary>
    Private Sub ckTactil_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckTactil.CheckedChanged
        If blnCargando Then Exit Sub

        Parametros.General.Configuracion.blnPantallaTactil = ckTactil.CheckState = CheckState.Checked
        TPVParametrosAlternativosGuarda("General", "Configuracion", "PantallaTactil", Parametros.General.Configuracion.blnPantallaTactil)

        RefrescarPantalla()
    End Sub

    Private Sub ckVentas_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckVentas.CheckedChanged
        If blnCargando Then Exit Sub

        Parametros.General.Configuracion.blnVentasEnReposo = ckVentas.CheckState = CheckState.Checked
        TPVParametrosAlternativosGuarda("General", "Configuracion", "VentaEnEspera", Parametros.General.Configuracion.blnVentasEnReposo)
        ' The table-selection action follows parked sales. Its position is set to 1 only when it
        ' becomes visible, and the stored position is left unchanged when it is hidden.
        TPVTareasGuarda("OcultoSeleccionarMesa", "VisibleEnBarraAcciones", ckVentas.CheckState = CheckState.Checked, False)
        If ckVentas.CheckState = CheckState.Checked Then TPVTareasGuarda("OcultoSeleccionarMesa", "Posicion", 1, False)

        RefrescarPantalla()
    End Sub

    Private Sub ckVendedor_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckVendedor.CheckedChanged
        If blnCargando Then Exit Sub

        Parametros.General.Configuracion.blnPedirVendedorInicioVenta = ckVendedor.CheckState = CheckState.Checked
        TPVParametrosAlternativosGuarda("General", "Configuracion", "PedirVendedorInicioVenta", Parametros.General.Configuracion.blnPedirVendedorInicioVenta)

        ' Turning on the seller prompt also forces the seller form to full screen. Turning it off
        ' leaves that saved setting as it was.
        If Parametros.General.Configuracion.blnPedirVendedorInicioVenta Then
            Parametros.Vendedores.Formulario.blnPantallaCompleta = True
            TPVParametrosAlternativosGuarda("Vendedores", "Formulario", "PantallaCompleta", Parametros.Vendedores.Formulario.blnPantallaCompleta)
        End If
    End Sub

    Private Sub ckContraseña_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckContraseña.CheckedChanged
        If blnCargando Then Exit Sub

        Parametros.General.Configuracion.blnPedirVendedorContraseña = ckContraseña.CheckState = CheckState.Checked
        TPVParametrosAlternativosGuarda("General", "Configuracion", "PedirVendedorContraseña", Parametros.General.Configuracion.blnPedirVendedorContraseña)
    End Sub

    ''' <summary>
    ''' Only the sizes-and-colours flag is saved here. No screen refresh follows.
    ''' </summary>
    Private Sub ckTallas_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckTallas.CheckedChanged
        If blnCargando Then Exit Sub

        Parametros.General.Configuracion.blnActivarTallasYColores = ckTallas.CheckState = CheckState.Checked
        TPVParametrosAlternativosGuarda("General", "Configuracion", "ActivarTallasYColores", Parametros.General.Configuracion.blnActivarTallasYColores)
    End Sub

    ''' <summary>
    ''' This only stores and saves the shut-down-on-exit flag. Nothing in this file reads it.
    ''' </summary>
    Private Sub ckApagarEquipo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckApagarEquipo.CheckedChanged
        If blnCargando Then Exit Sub

        Parametros.General.Configuracion.blnApagarEquipoAlSalir = ckApagarEquipo.CheckState = CheckState.Checked
        TPVParametrosAlternativosGuarda("General", "Configuracion", "ApagarEquipoAlSalir", Parametros.General.Configuracion.blnApagarEquipoAlSalir)
    End Sub

    ''' <summary>
    ''' The screen is refreshed because this flag changes how the main screen's action controls are
    ''' sized.
    ''' </summary>
    Private Sub ckAjustarControles_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckAjustarControles.CheckedChanged
        If blnCargando Then Exit Sub

        Parametros.PantallaPrincipal.Acciones.blnAjustarControlesAutomaticamente = ckAjustarControles.CheckState = CheckState.Checked
        TPVParametrosAlternativosGuarda("PantallaPrincipal", "Acciones", "AjustarControlesAutomaticamente", Parametros.PantallaPrincipal.Acciones.blnAjustarControlesAutomaticamente)

        RefrescarPantalla()
    End Sub

    ''' <summary>
    ''' In the restaurant preset the common block saves this same flag. This handler covers a later
    ''' manual change.
    ''' </summary>
    Private Sub ckPermitirModificarVenta_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckPermitirModificarVenta.CheckedChanged
        If blnCargando Then Exit Sub

        Parametros.General.Configuracion.blnPermitirModificarVentaFacturada = ckPermitirModificarVenta.CheckState = CheckState.Checked
        TPVParametrosAlternativosGuarda("General", "Configuracion", "PermitirModificarVentaFacturada", Parametros.General.Configuracion.blnPermitirModificarVentaFacturada)
    End Sub

    ''' <summary>
    ''' The blind cash-count flag is stored under the ArqueoDeCaja section, not under General.
    ''' </summary>
    Private Sub ckArqueoCiego_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckArqueoCiego.CheckedChanged
        If blnCargando Then Exit Sub

        Parametros.ArqueoDeCaja.Configuracion.blnArqueoCiego = ckArqueoCiego.CheckState = CheckState.Checked
        TPVParametrosAlternativosGuarda("ArqueoDeCaja", "Configuracion", "ArqueoCiego", Parametros.ArqueoDeCaja.Configuracion.blnArqueoCiego)

    End Sub

    ''' <summary>
    ''' Keeps at least one sector ticked. For example, with only ckGenerico ticked, unticking it
    ''' makes all four Unchecked, so it is ticked again. That re-tick runs
    ''' ckGenerico_CheckedChanged, which saves GEN again and reloads the establishments unless
    ''' loading.
    ''' </summary>
    Private Sub ckGenerico_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckGenerico.CheckStateChanged
        If ckGenerico.CheckState = CheckState.Unchecked AndAlso _
            ckAlimentacion.CheckState = CheckState.Unchecked AndAlso _
            ckConfeccion.CheckState = CheckState.Unchecked AndAlso _
            ckRestauracion.CheckState = CheckState.Unchecked Then
            ckGenerico.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' This is the same guard as ckGenerico_CheckStateChanged. It re-ticks ckAlimentacion when it
    ''' would leave no sector selected.
    ''' </summary>
    Private Sub ckAlimentacion_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckAlimentacion.CheckStateChanged
        If ckAlimentacion.CheckState = CheckState.Unchecked AndAlso _
            ckGenerico.CheckState = CheckState.Unchecked AndAlso _
            ckConfeccion.CheckState = CheckState.Unchecked AndAlso _
            ckRestauracion.CheckState = CheckState.Unchecked Then
            ckAlimentacion.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' This is the same guard as ckGenerico_CheckStateChanged. It re-ticks ckConfeccion when it
    ''' would leave no sector selected.
    ''' </summary>
    Private Sub ckConfeccion_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckConfeccion.CheckStateChanged
        If ckConfeccion.CheckState = CheckState.Unchecked AndAlso _
            ckGenerico.CheckState = CheckState.Unchecked AndAlso _
            ckAlimentacion.CheckState = CheckState.Unchecked AndAlso _
            ckRestauracion.CheckState = CheckState.Unchecked Then
            ckConfeccion.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' This is the same guard as ckGenerico_CheckStateChanged. It re-ticks ckRestauracion when it
    ''' would leave no sector selected.
    ''' </summary>
    Private Sub ckRestauracion_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckRestauracion.CheckStateChanged
        If ckRestauracion.CheckState = CheckState.Unchecked AndAlso _
            ckGenerico.CheckState = CheckState.Unchecked AndAlso _
            ckAlimentacion.CheckState = CheckState.Unchecked AndAlso _
            ckConfeccion.CheckState = CheckState.Unchecked Then
            ckRestauracion.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' The families bar visibility is saved and the screen refreshed at once, like the value the
    ''' establishment preset writes for this bar.
    ''' </summary>
    Private Sub ckBarraFamArt_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckBarraFamArt.CheckedChanged
        If blnCargando Then Exit Sub

        Parametros.PantallaPrincipal.Familias.blnBarraVisible = ckBarraFamArt.CheckState = CheckState.Checked
        TPVParametrosAlternativosGuarda("PantallaPrincipal", "Familias", "BarraVisible", Parametros.PantallaPrincipal.Familias.blnBarraVisible)

        RefrescarPantalla()
    End Sub


#End Region
End Class
