' Sets the article form's captions, images and control visibility from configuration. Captions
' come either from the translation lookup CadenaTraducida or from the shared Parametros.Navegacion
' strings. The family, subfamily, brand, maker and season labels use the company's own literal
' from row 0 of the company table when that cell is not DBNull. Button images load only when the
' main screen setting asks for them, and company flags hide the controls of optional catalog
' dimensions. The new and edit buttons are then shown or disabled by SydeRel permissions, article
' count and franchise settings, which reads row 0 of the company, store and permission tables, so
' each of those tables needs at least one row.
Partial Public Class frmArticulos
    Inherits DevExpress.XtraEditors.XtraForm


    Private Sub PreparaLayout()

        ' A configured row height of zero or less keeps the grid's designed height; only a
        ' positive value overrides it.
        If Parametros.General.Configuracion.intAltoFilaEnGrids > 0 Then
            Me.GridViewArticulos.RowHeight = Parametros.General.Configuracion.intAltoFilaEnGrids
        End If


        With Me

            ' The company literal replaces the translated title only when it is neither DBNull nor
            ' an empty string. The label lines below test only for DBNull, so an empty literal
            ' there gives a blank label.
            If Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralModelo") IsNot DBNull.Value AndAlso Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralModelo") <> "" Then
                .Text = Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralModelo")
            Else
                ' With no usable company literal, the form's own name is the translation section
                ' and FormText is the key.
                .Text = CadenaTraducida(Me.Name, "FormText", False)
            End If

            .lblCodigoDeArticuloBusqueda.Text = CadenaTraducida(Me.Name, "Busqueda_lblCodigoDeArticuloBusqueda", False)

            .lblDescripcionArticuloBusqueda.Text = CadenaTraducida(Me.Name, "Busqueda_lblDescripcionArticuloBusqueda", False)

            IIf(Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralTemporada") Is DBNull.Value, CadenaTraducida(Me.Name, "Busqueda_lblTemporadaBusqueda", False), Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralTemporada"))

            ' IIf evaluates both branches, so CadenaTraducida runs for each label even when the
            ' company literal is used. Its Object result is converted implicitly when assigned to
            ' Text.
            .lblFamiliaBusqueda.Text = IIf(Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralFamilia") Is DBNull.Value, CadenaTraducida(Me.Name, "Busqueda_lblFamiliaBusqueda", False), Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralFamilia"))

            .lblSubFamiliaBusqueda.Text = IIf(Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralSubfamilia") Is DBNull.Value, CadenaTraducida(Me.Name, "Busqueda_lblSubFamiliaBusqueda", False), Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralSubfamilia"))

            .lblMarcaBusqueda.Text = IIf(Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralMarca") Is DBNull.Value, CadenaTraducida(Me.Name, "Busqueda_lblMarcaBusqueda", False), Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralMarca"))

            .lblFabricanteBusqueda.Text = IIf(Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralFabricante") Is DBNull.Value, CadenaTraducida(Me.Name, "Busqueda_lblFabricanteBusqueda", False), Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralFabricante"))

            .lblTemporadaBusqueda.Text = IIf(Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralTemporada") Is DBNull.Value, CadenaTraducida(Me.Name, "Busqueda_lblTemporadaBusqueda", False), Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralTemporada"))

            ' Card labels use their own Ficha_ translation keys, separate from the search keys
            ' above, but fall back to the same company literals.
            .lblCodigoDeArticuloFicha.Text = CadenaTraducida(Me.Name, "Ficha_lblCodigoDeArticuloFicha", False)
            .lblDescripcionFicha.Text = CadenaTraducida(Me.Name, "Ficha_lblDescripcionFicha", False)
            .lblPrecioDivisaFicha.Text = CadenaTraducida(Me.Name, "Ficha_lblPrecioDivisaFicha", False)
            .lblPrecioDivisa1Ficha.Text = CadenaTraducida(Me.Name, "Ficha_lblPrecioDivisa1Ficha", False)
            .lblPctDescuento.Text = CadenaTraducida(Me.Name, "Ficha_lblPorDescuentoFicha", False)
            .lblCodigoDeProveedorFicha.Text = CadenaTraducida(Me.Name, "Ficha_lblCodigoDeProveedorFicha", False)
            .lblFamiliaFicha.Text = IIf(Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralFamilia") Is DBNull.Value, CadenaTraducida(Me.Name, "Ficha_lblFamiliaFicha", False), Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralFamilia"))

            .lblSubFamiliaFicha.Text = IIf(Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralSubfamilia") Is DBNull.Value, CadenaTraducida(Me.Name, "Ficha_lblSubfamiliaFicha", False), Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralSubfamilia"))

            .lblMarcaFicha.Text = IIf(Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralMarca") Is DBNull.Value, CadenaTraducida(Me.Name, "Ficha_lblMarcaFicha", False), Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralMarca"))

            .lblFabricanteFicha.Text = IIf(Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralFabricante") Is DBNull.Value, CadenaTraducida(Me.Name, "Ficha_lblFabricanteFicha", False), Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralFabricante"))

            .lblTemporadaFicha.Text = IIf(Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralTemporada") Is DBNull.Value, CadenaTraducida(Me.Name, "Ficha_lblTemporadaFicha", False), Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralTemporada"))


            .lbUbicacion.Text = CadenaTraducida(Me.Name, "Ficha_lblUbicacion", False)

            ' Each search box's Tag takes the caption just set on its label. These copies must
            ' stay after the label assignments, or the Tags would hold the designer captions
            ' instead.
            Me.txtCodigoDeArticuloBusqueda.Tag = .lblCodigoDeArticuloBusqueda.Text
            Me.txtDescripcionBusqueda.Tag = .lblDescripcionArticuloBusqueda.Text
            Me.txtFamiliaDescripcionBusqueda.Tag = .lblFamiliaBusqueda.Text
            Me.txtSubFamiliaBusqueda.Tag = .lblSubFamiliaBusqueda.Text
            Me.txtMarcaBusqueda.Tag = .lblMarcaBusqueda.Text
            Me.txtFabricanteBusqueda.Tag = .lblFabricanteBusqueda.Text
            Me.txtTemporadaBusqueda.Tag = .lblTemporadaBusqueda.Text


            ' Navigation captions come from the shared Parametros.Navegacion strings rather than
            ' per-form translations.
            .btCancelar.Text = Parametros.Navegacion.strCancelar
            .btAceptarP1.Text = Parametros.Navegacion.strAceptar
            .BtAceptarP2.Text = Parametros.Navegacion.strAceptar
            .BtAceptarP3.Text = Parametros.Navegacion.strAceptar
            .btSalirP1.Text = Parametros.Navegacion.strSalir
            .BtSalirP2.Text = Parametros.Navegacion.strSalir
            .BtSalirP3.Text = Parametros.Navegacion.strSalir

            .BtLista.Text = Parametros.Navegacion.strLista
            .btFicha.Text = Parametros.Navegacion.strFicha

            .btBuscarP1.Text = Parametros.Navegacion.strBuscar
            .btBuscarP2.Text = Parametros.Navegacion.strBuscar

            .btAnteriorP1.Text = Parametros.Navegacion.strAnterior
            .BtAnteriorP2.Text = Parametros.Navegacion.strAnterior


            .btSiguienteP1.Text = Parametros.Navegacion.strSiguiente
            .BtSiguienteP2.Text = Parametros.Navegacion.strSiguiente

            .BtRefrescar.Text = Parametros.Navegacion.strRefrescar

            .pnbAvPag.Text = Parametros.Navegacion.strAvPag
            .pnbRePag.Text = Parametros.Navegacion.strRePag

            Me.ckMultiple.Text = CadenaTraducida("Generico", "SeleccionMultiple", False)
            Me.ckSeleccionarTodo.Text = CadenaTraducida("Generico", "SeleccionarTodo", False)

            Me.BtNuevoP1.Text = Parametros.Navegacion.strInsertar
            Me.BtEditarP1.Text = Parametros.Navegacion.strEditar

        End With
        ' Action bar images load only when this main screen setting is on; otherwise this block
        ' leaves the buttons' images as designed.
        If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
            With Me
                .btCancelar.ImageButton = resImagenes.GetResource("General.Cancelar.png")
                .btAceptarP1.ImageButton = resImagenes.GetResource("General.Aceptar.png")
                .BtAceptarP2.ImageButton = resImagenes.GetResource("General.Aceptar.png")
                .BtAceptarP3.ImageButton = resImagenes.GetResource("General.Aceptar.png")
                .btSalirP1.ImageButton = resImagenes.GetResource("General.Salir.png")
                .BtSalirP2.ImageButton = resImagenes.GetResource("General.Salir.png")
                .BtSalirP3.ImageButton = resImagenes.GetResource("General.Salir.png")

                .BtLista.ImageButton = resImagenes.GetResource("Articulos.Lista.png")
                .btFicha.ImageButton = resImagenes.GetResource("Articulos.Ficha.png")


                ' The P1 previous and next buttons use the numbered image variants, while the page
                ' buttons and the P2 buttons share the plain arrows.
                .btAnteriorP1.ImageButton = resImagenes.GetResource("General.Anterior1.png")
                .pnbRePag.ImageButton = resImagenes.GetResource("General.Anterior.png")
                .BtAnteriorP2.ImageButton = resImagenes.GetResource("General.Anterior.png")
                .btSiguienteP1.ImageButton = resImagenes.GetResource("General.Siguiente1.png")
                .pnbAvPag.ImageButton = resImagenes.GetResource("General.Siguiente.png")
                .BtSiguienteP2.ImageButton = resImagenes.GetResource("General.Siguiente.png")
                .btBuscarP1.ImageButton = resImagenes.GetResource("General.Buscar.png")
                .btBuscarP2.ImageButton = resImagenes.GetResource("General.Buscar.png")
                .BtRefrescar.ImageButton = resImagenes.GetResource("General.Refrescar.png")
                Me.BtNuevoP1.ImageButton = resImagenes.GetResource("General.Insertar.png")
                Me.BtEditarP1.ImageButton = resImagenes.GetResource("General.Editar.png")

            End With
        End If
        ' These two arrow images are set outside the setting check, so they load whether or not
        ' bar images are enabled.
        Me.btPrev.ImageButton = resImagenes.GetResource("General.Previo.png")
        Me.btNext.ImageButton = resImagenes.GetResource("General.Next.png")

        ' A disabled dimension hides all of its controls together: the search box and label, the
        ' card label, the code and description boxes, and the lookup icon. The same pattern
        ' repeats for makers, brands and seasons below.
        If Not Parametros.General.Empresa.blnSubfamilias Then
            With Me
                .txtSubFamiliaBusqueda.Visible = False
                .lblSubFamiliaFicha.Visible = False
                .txtSubfamiliaFicha.Visible = False
                .txtSubFamiliaDescripcionFicha.Visible = False
                .PiLupaSubFamilia.Visible = False
                Me.lblSubFamiliaBusqueda.Visible = False
            End With
        End If

        If Not Parametros.General.Empresa.blnFabricantes Then
            With Me
                .txtFabricanteBusqueda.Visible = False
                .lblFabricanteFicha.Visible = False
                .txtFabricanteFicha.Visible = False
                .txtFabricanteNombreFicha.Visible = False
                .PiLupaFab.Visible = False
                Me.lblFabricanteBusqueda.Visible = False
            End With
        End If

        If Not Parametros.General.Empresa.blnMarcas Then
            With Me
                .txtMarcaBusqueda.Visible = False
                .lblMarcaFicha.Visible = False
                .txtMarcaFicha.Visible = False
                .txtMarcaDescripcionFicha.Visible = False
                .PiLupaMarca.Visible = False
                Me.lblMarcaBusqueda.Visible = False
            End With
        End If

        If Not Parametros.General.Empresa.blnTemporadas Then
            With Me
                .lblTemporadaBusqueda.Visible = False
                .txtTemporadaBusqueda.Visible = False
                .lblTemporadaFicha.Visible = False
                .txtTemporadaFicha.Visible = False
                .txtTemporadaDescripcionFicha.Visible = False
                Me.lblTemporadaBusqueda.Visible = False
                .PiLupaTemp.Visible = False
            End With
        End If

        ' The manual refresh button is shown only when automatic refreshing is off.
        Me.BtRefrescar.Visible = Not Parametros.Articulos.Formulario.blnRefrescarAutomaticamente

        Me.BtVerMov.Text = CadenaTraducida(Me.Name, "BtVerMov", False)
        If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
            Me.BtVerMov.ImageButton = resImagenes.GetResource("TPVTareas.StocksTraspasoAOtraTienda.png")
        End If

        Me.lbRva.Text = CadenaTraducida("Generico", "SolicitarReserva", False)

        ' The reservation-request label appears only when messaging is enabled in configuration.
        Me.lbRva.Visible = Parametros.General.Configuracion.blnActivarMensajeria
        ' The button is visible only in SydeRel mode with a permissions table loaded. Then the
        ' PermisoEditarArticulos value of its first row decides. In every other case the first
        ' branch evaluates to False.
        Me.BtNuevoP1.Visible = If((Not blnSydeRel OrElse dttPermisosUsuarioSydeRel Is Nothing), Not (Not blnSydeRel OrElse dttPermisosUsuarioSydeRel Is Nothing), dttPermisosUsuarioSydeRel.Rows(0)("PermisoEditarArticulos"))

        ' Edit visibility copies the new button's visibility, so both follow the same permission
        ' check.
        Me.BtEditarP1.Visible = Me.BtNuevoP1.Visible

        ' AndAlso skips the count query unless the button is visible and iSydeRelTipo is 1. With
        ' 500 or more articles, the button stays visible but is disabled and its caption gains a
        ' second line. For example, 499 rows leaves it enabled and 500 disables it.
        If Me.BtNuevoP1.Visible AndAlso iSydeRelTipo = 1 AndAlso VGSQL.ExecuteSQLScalar("SELECT Count(*) FROM Articulos", True) >= 500 Then
            Me.BtNuevoP1.Enabled = False
            Me.BtNuevoP1.Text += vbCrLf + "(*premium)"
        End If

        ' This runs after the count check, so a master franchise disables the new button whatever
        ' the count gave. The cell must hold a value CBool can convert.
        If CBool(Parametros.General.Empresa.dttEmpresa.Rows(0)("MasterFranquicia")) Then
            Me.BtNuevoP1.Enabled = False
        End If

        ' With this option on, the supplier code, name and label are hidden when row 0 of
        ' dttTienda is marked as a franchise and shown otherwise. With it off, their visibility is
        ' left as it was.
        If Parametros.Articulos.Formulario.blnOcultarProveedorSiFranquicia Then
            Me.txtProveedorNombre.Visible = Not dttTienda.Rows(0)("Franquicia")
            Me.txtCodigoDeProveedor.Visible = Not dttTienda.Rows(0)("Franquicia")
            Me.lblCodigoDeProveedorFicha.Visible = Not dttTienda.Rows(0)("Franquicia")
        End If


        ' Multiple selection is offered only on touch screens when SeleccionMultiple is set. The
        ' box's checked state still follows SeleccionMultiple even while it stays hidden.
        Me.ckMultiple.Visible = Parametros.General.Configuracion.blnPantallaTactil AndAlso SeleccionMultiple
        Me.ckMultiple.Checked = SeleccionMultiple

        ' Select-all is visible exactly when the multiple-selection box is, so it has the same
        ' touch-screen condition.
        Me.ckSeleccionarTodo.Visible = Me.ckMultiple.Visible

        ' Both link captions are upper-cased after translation, so the translated text's case does
        ' not carry through.
        lkSydeRel.Text = CadenaTraducida("Generico", "GestionArticulos", False).ToUpper
        LkAyuda.Text = CadenaTraducida("Generico", "NecesitoAyuda", False).ToUpper


        'GridView
        lbCabecera.Text = CadenaTraducida("Diseño", "Fuente", False) & " " & CadenaTraducida("Diseño", "Cabecera", False)
        ' The grid design captions come from the Diseño translation section. Like the header label
        ' above, each font label joins two translated strings with a space.
        lbLineas.Text = CadenaTraducida("Diseño", "Fuente", False) & " " & CadenaTraducida("Diseño", "Lineas", False)
        ckGridFoco.Text = CadenaTraducida("Diseño", "Foco", False)
        ckOrdenar.Text = CadenaTraducida("Diseño", "OrdenarxDes", False)
        ckRefresco.Text = CadenaTraducida("Diseño", "Refresco", False)
        ckGridPromo.Text = CadenaTraducida("Diseño", "VerPromo", False)
        ckGridStock.Text = CadenaTraducida("Diseño", "VerStock", False)
        ckGridAceptar.Text = CadenaTraducida("Diseño", "AceptarConDobleClick", False)
        lbAlmacenes.Text = CadenaTraducida("Diseño", "AlmacenesOcultar", False)

        ' The grid panel's accept and exit buttons use upper-cased generic translations, unlike
        ' the bar buttons, which take Parametros.Navegacion strings.
        BtGridAceptar.Text = CadenaTraducida("Generico", "pnbAceptar", False).ToUpper
        BtGridSalir.Text = CadenaTraducida("Generico", "pnbSalir", False).ToUpper

        ' The advanced configuration link takes its caption from the Accion section, the only use
        ' of that section in this method.
        HPConfAvArticulos.Text = CadenaTraducida("Accion", "ArchivoConfiguracionAvanzada", False)

    End Sub

End Class
