' Fills the sales form's configuration popups from the current parameters and rebuilds the whole
' screen after parameters change. The three CargarPopup methods only copy values from the
' Parametros sections into editor controls. For actions, values also come from the
' TPVTareasAlternativos and TPVTareas tables. Nothing is written back. RefrescarPantalla sets
' Instancia to zero on Aplicacion and on the parameter sections, builds a new Aplicacion from the
' startup arguments, then reinitialises the bars, grid, captions and layout in a fixed order.
' blnRefrescando and blnCargando stay raised while that runs and are cleared afterwards.
#Region "Imports"
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Docking


#End Region

Partial Public Class frmVentas
    Inherits XtraForm

#Region "Funcions Locals i Utilitats Generals"

#Region "Carga de informes y ventanas PopUp"

    ''' <summary>
    ''' Mirrors the show-article-photo setting into the viewer popup's checkbox. The value is read
    ''' from the Acciones section, not from a viewer-specific one.
    ''' </summary>
    Private Sub CargarPopupVisor()
        ckVisor.Checked = Parametros.PantallaPrincipal.Acciones.blnMostrarFotoArticulo

    End Sub

    ''' <summary>
    ''' Loads the sellers popup in two stages: first the layout, font and photo options from the
    ''' Vendedores parameters, then the stored list of button colours into dttFamColores, which is
    ''' bound to GCVendedores at the end.
    ''' </summary>
    Private Sub CargarPopupVendedores()
        Dim sValores As String = ""


        ' Clearing first means reopening the popup does not append the stored colours onto the
        ' rows from the previous opening.
        dttFamColores.Rows.Clear()

        'carga los datos
        ckVendedoresAdaptar.Checked = Parametros.PantallaPrincipal.Vendedores.blnAdaptarAGrid

        ckVertical.Checked = Parametros.PantallaPrincipal.Vendedores.blnVertical
        ' Integer settings are assigned to Text, so they pass through Visual Basic's implicit
        ' number-to-string conversion.
        SEVendedoresColumnas.Text = Parametros.Vendedores.Formulario.intBarraColumnas
        SEVendedoresFilas.Text = Parametros.Vendedores.Formulario.intBarraFilas

        ' The stored font is split across three editors: name, size and bold. Other styles of that
        ' font are not shown.
        FEVendedores.Text = Parametros.Vendedores.Formulario.fntBarraFuente.Name
        cbVendedoresSize.Text = Parametros.Vendedores.Formulario.fntBarraFuente.Size
        ckVendedoresBold.Checked = Parametros.Vendedores.Formulario.fntBarraFuente.Bold

        SEVendedoresAlto.Text = Parametros.Vendedores.Formulario.intBarraMaxAltoBoton

        ckVerFoto.Checked = Parametros.Vendedores.Formulario.blnBarraMostrarFoto
        ckVendedoresColores.Checked = Parametros.Vendedores.Formulario.blnBarraUsarColores
        ckVerNombreFoto.Checked = Parametros.Vendedores.Formulario.blnVerNombreConFoto

        Dim drwColor As DataRow
        Dim i As Integer

        'carrega el llistat de colors
        sValores = Parametros.Shared.CargaValor("Vendedores", "Formulario", "BarraListaColores", "")
        ' An empty stored value leaves the table empty, so the grid is bound with no colours.
        If sValores.Length > 0 Then
            Dim j As Integer

            ' The count is taken on the value with a trailing separator appended, while Token
            ' below reads the original value. Each position from 1 to j becomes one row.
            j = TelviZa.Helpers.String.NumToken(sValores & ";", ";")
            For i = 1 To j
                drwColor = dttFamColores.NewRow
                ' Each token goes through CInt, so a non-numeric entry raises an exception. The
                ' integer is read as a Win32 colour value with red in the low byte, so 255 gives
                ' pure red.
                drwColor.Item("Colores") = System.Drawing.ColorTranslator.FromWin32(CInt(TelviZa.Helpers.String.Token(sValores, i, ";")))
                dttFamColores.Rows.Add(drwColor)
            Next
        End If
        ' Binding happens after the rows are added, so the grid opens with the full list.
        GCVendedores.DataSource = dttFamColores
    End Sub
    ''' <summary>
    ''' Loads the actions popup. The bar-wide layout and font settings are always loaded. A
    ''' non-empty sAccionActual also loads that action's key, position, colour, visibility, font and
    ''' caption.
    ''' </summary>
    Private Sub CargarPopupAcciones(ByVal sAccionActual As String)
        'carga los datos

        ckAccionesAdaptar.Checked = Parametros.PantallaPrincipal.Acciones.blnAdaptarAGrid

        SEAccionesAlto.Text = Parametros.PantallaPrincipal.Acciones.intBarraAltoBoton
        FEAcciones.Text = Parametros.PantallaPrincipal.Acciones.fntBarraFuente.Name
        cbAccionesSize.Text = Parametros.PantallaPrincipal.Acciones.fntBarraFuente.Size
        ckAccionesBold.Checked = Parametros.PantallaPrincipal.Acciones.fntBarraFuente.Bold

        FEAccionesSel.Text = Parametros.PantallaPrincipal.Acciones.fntBarraFuenteSeleccionada.Name
        cbAccionesSizeSel.Text = Parametros.PantallaPrincipal.Acciones.fntBarraFuenteSeleccionada.Size
        ckAccionesBoldSel.Checked = Parametros.PantallaPrincipal.Acciones.fntBarraFuenteSeleccionada.Bold

        ckAccionesColores.Checked = Parametros.PantallaPrincipal.Acciones.blnBarraUsarColores
        SEAccionesFilas.Text = Parametros.PantallaPrincipal.Acciones.intFilas
        ckAccionesCliente.Checked = Parametros.PantallaPrincipal.Acciones.blnMostrarFotoCliente
        ckAccionesVendedor.Checked = Parametros.PantallaPrincipal.Acciones.blnMostrarFotoVendedor
        ckAccionesVertical.Checked = Parametros.PantallaPrincipal.Acciones.blnVertical

        ' The extra button is shown only for these five action names and hidden for every other
        ' one, including an empty name.
        If sAccionActual = "ArchivoSalir" OrElse sAccionActual = "ArchivoVendedores" OrElse _
            sAccionActual = "ArchivoArticulos" OrElse sAccionActual = "ArchivoClientes" OrElse sAccionActual = "OcultoSeleccionarMesa" Then
            BtAccionesClick.Visible = True
        Else
            BtAccionesClick.Visible = False
        End If

        If sAccionActual <> "" Then
            Dim dttAccionTNTareas As DataTable
            Dim dttAccionTareas As DataTable = Nothing
            Dim sWhere As String
            Dim fFuente As Font

            ' First lookup: an override row for this exact store and till.
            sWhere = "NumeroDeTienda={0} AND NumeroDeCaja={1} AND Accion='{2}'"
            ' Doubling single quotes keeps a name such as O'X inside the SQL string literal.
            sWhere = String.Format(sWhere, Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja, sAccionActual.Replace("'", "''"))
            dttAccionTNTareas = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVTareasAlternativos WHERE " & sWhere, False, True)

            ' Second lookup, only when the first found nothing: till number 0, the store-wide
            ' override.
            If dttAccionTNTareas Is Nothing OrElse dttAccionTNTareas.Rows.Count = 0 Then
                sWhere = "NumeroDeTienda={0} AND NumeroDeCaja={1} AND Accion='{2}'"
                sWhere = String.Format(sWhere, Aplicacion.intNumeroDeTienda, 0, sAccionActual.Replace("'", "''"))
                dttAccionTNTareas = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVTareasAlternativos WHERE " & sWhere, False, True)

                ' Third lookup, only when neither override exists: the general TPVTareas table,
                ' keyed by action alone.
                If dttAccionTNTareas Is Nothing OrElse dttAccionTNTareas.Rows.Count = 0 Then
                    sWhere = "Accion='{0}'"
                    sWhere = String.Format(sWhere, sAccionActual.Replace("'", "''"))
                    dttAccionTareas = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVTareas WHERE " & sWhere, False, True)
                End If
            End If

            ' The branch depends only on whether an override row was found. When none was, the
            ' first row of dttAccionTareas is read, so the TPVTareas query must have returned a
            ' row for this action.
            If dttAccionTNTareas Is Nothing OrElse dttAccionTNTareas.Rows.Count = 0 Then
                'carga valores
                With dttAccionTareas
                    ' IIf evaluates both arguments before choosing. A DBNull key is shown as an
                    ' empty string.
                    TxAccionesTecla.Text = IIf(.Rows(0).Item("Tecla") Is DBNull.Value, "", .Rows(0).Item("Tecla"))

                    ' A missing position is shown as 0.
                    SEAccionesPosicion.Text = IIf(Not .Rows(0).Item("Posicion") Is DBNull.Value, .Rows(0).Item("Posicion"), 0)

                    ' In this branch, only DBNull counts as no colour.
                    If .Rows(0).Item("Color") Is DBNull.Value Then
                        CEAccionesTareas.Color = Color.Transparent
                    Else
                        Try
                            ' A stored colour that cannot be converted falls back to Transparent
                            ' instead of stopping the load.
                            CEAccionesTareas.Color = System.Drawing.ColorTranslator.FromWin32(.Rows(0).Item("Color"))
                        Catch ex As Exception
                            CEAccionesTareas.Color = Color.Transparent
                        End Try
                    End If

                    ' The flags are assigned directly and rely on implicit conversion to Boolean.
                    ckAccionesMenu.Checked = .Rows(0).Item("VisibleEnMenu")
                    ckAccionesVerAcciones.Checked = .Rows(0).Item("VisibleEnBarraAcciones")

                    ' With no font of its own, the task shows the bar font's size and bold state
                    ' with an empty name. In that case the name editor shows that no specific font
                    ' was chosen.
                    If .Rows(0).Item("Fuente") Is DBNull.Value OrElse .Rows(0).Item("Fuente") = "" Then
                        fFuente = Parametros.PantallaPrincipal.Acciones.fntBarraFuente
                        FEAccionesTareas.Text = ""
                    Else
                        ' The stored text is turned into a Font by StrFont2Font. Its name, size
                        ' and bold state then fill the three editors.
                        fFuente = Parametros.Shared.StrFont2Font(.Rows(0).Item("Fuente"))

                        FEAccionesTareas.Text = fFuente.Name
                    End If

                    ' Size and bold always come from fFuente, whichever source set it.
                    cbAccionesTareaSize.Text = fFuente.Size
                    ckAccionesTareaBold.Checked = fFuente.Bold

                    TxAccionesLiteral.Text = IIf(.Rows(0).Item("Literal") Is DBNull.Value, "", .Rows(0).Item("Literal"))

                End With
            Else
                'carga valores
                With dttAccionTNTareas
                    ' Same field mapping as the branch above, read from the first matching
                    ' override row.
                    TxAccionesTecla.Text = IIf(.Rows(0).Item("Tecla") Is DBNull.Value, "", .Rows(0).Item("Tecla"))

                    SEAccionesPosicion.Text = IIf(Not .Rows(0).Item("Posicion") Is DBNull.Value, .Rows(0).Item("Posicion"), 0)

                    ' Unlike the general-table branch, an empty string is also treated as no
                    ' colour here.
                    If .Rows(0).Item("Color") Is DBNull.Value OrElse .Rows(0).Item("Color") = "" Then
                        CEAccionesTareas.Color = Color.Transparent
                    Else
                        Try
                            CEAccionesTareas.Color = System.Drawing.ColorTranslator.FromWin32(.Rows(0).Item("Color"))
                        Catch ex As Exception
                            CEAccionesTareas.Color = Color.Transparent
                        End Try
                    End If

                    ckAccionesMenu.Checked = .Rows(0).Item("VisibleEnMenu")

                    ckAccionesVerAcciones.Checked = .Rows(0).Item("VisibleEnBarraAcciones")

                    If .Rows(0).Item("Fuente") Is DBNull.Value OrElse .Rows(0).Item("Fuente") = "" Then
                        fFuente = Parametros.PantallaPrincipal.Acciones.fntBarraFuente
                        FEAccionesTareas.Text = ""
                    Else
                        fFuente = Parametros.Shared.StrFont2Font(.Rows(0).Item("Fuente"))

                        FEAccionesTareas.Text = fFuente.Name
                    End If

                    cbAccionesTareaSize.Text = fFuente.Size
                    ckAccionesTareaBold.Checked = fFuente.Bold

                    TxAccionesLiteral.Text = IIf(.Rows(0).Item("Literal") Is DBNull.Value, "", .Rows(0).Item("Literal"))

                End With
            End If

        End If
    End Sub
#End Region

#Region "Refrescando Pantalla"

    ''' <summary>
    ''' Rebuilds the sales screen from freshly created parameters. Order matters: parameter sections
    ''' are reset and Aplicacion is recreated before any bar is reinitialised, and the family bar
    ''' goes before the article bar.
    ''' </summary>
    Private Sub RefrescarPantalla()
        Dim sFamActual1 As String
        Dim nFamColor As Color

        Try

            ' When refresh is disabled, the method returns before the cursor or any flag is
            ' touched.
            If Not Parametros.General.Configuracion.blnHabilitarRefrescoEnBarra Then
                Exit Sub
            End If

            ' Timing traces like this one are written through Debug.Print, which is compiled only
            ' into debug builds.
            Debug.Print("Inicio Refresco pantalla: " & (Now()).TimeOfDay.ToString & ":" & Now.Second & ":" & Now.Millisecond)

            Cursor = Cursors.WaitCursor
            ' Raised for the whole rebuild and cleared after the Try block, together with
            ' blnCargando.
            blnRefrescando = True


            ' Every parameter section below has its Instancia set to zero before the new
            ' Aplicacion is built.
            Aplicacion.Instancia = 0
            Aplicacion.blnRefrescandoParametros = True
            Parametros.Shared.Instancia = 0
            Parametros.ArqueoDeCaja.Configuracion.Instancia = 0
            Parametros.ArqueoDeCaja.Formulario.Instancia = 0
            Parametros.Articulos.Formulario.Instancia = 0
            Parametros.Balanza.Configuracion.Instancia = 0
            Parametros.Caja.Configuracion.Instancia = 0
            Parametros.Cajon.Configuracion.Instancia = 0
            Parametros.Clientes.Formulario.Instancia = 0
            Parametros.Cobros.Configuracion.Instancia = 0
            Parametros.Pagos.Configuracion.Instancia = 0
            Parametros.Cobros.Formulario.Instancia = 0
            Parametros.Conceptos.Configuracion.Instancia = 0
            Parametros.DiarioDeCaja.Formulario.Instancia = 0
            Parametros.Especiales.Configuracion.Instancia = 0
            Parametros.FormasDePago.Configuracion.Instancia = 0
            Parametros.General.Configuracion.Instancia = 0
            Parametros.General.Empresa.Instancia = 0
            Parametros.Impresion.AlbaranCliente.Instancia = 0
            Parametros.Impresion.AlbaranTraspaso.Instancia = 0
            Parametros.Impresion.ArqueoDeCaja.Instancia = 0
            Parametros.Impresion.Cobros.Instancia = 0
            Parametros.Impresion.DiarioDeCaja.Instancia = 0
            Parametros.Impresion.Factura.Instancia = 0
            Parametros.Impresion.General.Instancia = 0
            Parametros.Impresion.InicioDeDia.Instancia = 0
            Parametros.Impresion.Pagos.Instancia = 0
            Parametros.Impresion.PedidoCliente.Instancia = 0
            Parametros.Impresion.PedidoClienteDetalle.Instancia = 0
            Parametros.Impresion.SalidaDeFondos.Instancia = 0
            Parametros.Impresion.Ticket.Instancia = 0
            Parametros.Impresion.Vale.Instancia = 0
            Parametros.InicioDeDia.Formulario.Instancia = 0
            Parametros.MovimientoDeFondos.Formulario.Instancia = 0
            Parametros.Navegacion.Instancia = 0
            Parametros.PantallaPrincipal.Acciones.Instancia = 0
            Parametros.PantallaPrincipal.Articulos.Instancia = 0
            Parametros.PantallaPrincipal.ArticulosHabituales.Instancia = 0
            Parametros.PantallaPrincipal.BarraEstado.Instancia = 0
            Parametros.PantallaPrincipal.Familias.Instancia = 0
            Parametros.PantallaPrincipal.Grid.Instancia = 0
            Parametros.PantallaPrincipal.Menu.Instancia = 0
            Parametros.PantallaPrincipal.Sincronizar.Instancia = 0
            Parametros.PantallaPrincipal.Teclado.Instancia = 0

            Parametros.PedidoCliente.Configuracion.Instancia = 0
            Parametros.PedidoCliente.Formulario.Instancia = 0
            Parametros.SeleccionMesa.Formulario.Instancia = 0
            Parametros.Shared.Instancia = 0
            Parametros.SubFamilias.Formulario.Instancia = 0
            Parametros.Vendedores.Formulario.Instancia = 0
            Parametros.VisorCliente.Configuracion.Instancia = 0
            Parametros.Impresion.VentasPorArticulo.Instancia = 0
            Parametros.Impresion.Mensajes.Instancia = 0
            Parametros.LectorTarjetas.Lectura.Instancia = 0
            Parametros.LectorTarjetas.Fidelizacion.Instancia = 0
            Parametros.PantallaPrincipal.BarraWindows.Instancia = 0
            Parametros.Scanner.Configuracion.Instancia = 0
            Parametros.Articulos.Desglose.Instancia = 0
            Parametros.PantallaPrincipal.Suplementos.Instancia = 0
            Parametros.Impresion.Menu.Instancia = 0

            Parametros.Menu.Configuracion.Instancia = 0
            Parametros.Especiales.Fidelizacion.Instancia = 0
            Parametros.Impresion.ControlHorario.Instancia = 0
            Parametros.PantallaPrincipal.Alternativos.Instancia = 0
            Parametros.PantallaPrincipal.BordePantalla.Instancia = 0

            Parametros.Impresion.Etiquetas.Instancia = 0
            Parametros.PantallaPrincipal.Vendedores.Instancia = 0
            Parametros.Facturas.Configuracion.Instancia = 0
            Parametros.Impresion.Existencias.Instancia = 0
            Parametros.Especiales.PedidoCliente.Instancia = 0
            Parametros.Especiales.Venta.Instancia = 0
            Parametros.Especiales.Clientes.Instancia = 0
            Parametros.General.SMS.Instancia = 0
            Parametros.LectorTarjetas.TarjetaRegalo.Instancia = 0
            Parametros.Impresion.Presupuesto.Instancia = 0
            Parametros.Impresion.Inventario.Instancia = 0
            Parametros.AlbaranTraspaso.Configuracion.Instancia = 0

            ' Built after the resets, from the same arguments the program started with.
            oAplicacion = New Aplicacion(sArgumentosInicio)

            blnCargando = True

            Debug.Print("Reinicializa famlias-articulos: " & (Now()).TimeOfDay.ToString & ":" & Now.Second & ":" & Now.Millisecond)

            ' The family bar is reinitialised first because its selected key and colour drive
            ' which articles SetFamilia loads.
            BarraFamilias1.Reinicializar()
            sFamActual1 = BarraFamilias1.PKBotonSeleccionado
            nFamColor = BarraFamilias1.ColorBotonSeleccionado
            BarraArticulos1.Reinicializar()
            BarraArticulos1.SetFamilia(sFamActual1, nFamColor) 'refresca articlees

            Debug.Print("Reinicializa barras secundarias: " & (Now()).TimeOfDay.ToString & ":" & Now.Second & ":" & Now.Millisecond)

            BarraArticulosHabituales1.Reinicializar()

            BarraSuplementos1.Reinicializar()
            BarraAlternativos1.Reinicializar()
            BarraAcciones1.Reinicializar()
            Visor.Refrescar()

            ' The logo background follows the current skin's version of the system control colour.
            PiLogo.BackColor = Aplicacion.SkinActual.TranslateColor(SystemColors.Control)

            BarraTeclado1.Reinicializar()
            BarraVendedores1.Reinicializar()
            ' Line-level seller and remarks columns appear only when their options are enabled.
            GridView.Columns("CodigoDeVendedor").Visible = Parametros.General.Configuracion.blnVendedorPorLinea
            GridView.Columns("Observaciones").Visible = Parametros.General.Configuracion.blnObservacionesPorLinea
            TelviZa.Win.Helpers.Grid.SetFont(GridView, GridSection.Header, Parametros.PantallaPrincipal.Grid.fntFuenteCabecera)
            TelviZa.Win.Helpers.Grid.SetFont(GridView, GridSection.Body, Parametros.PantallaPrincipal.Grid.fntFuenteLineas)

            ' Zero or a negative setting both become 0.
            If Parametros.PantallaPrincipal.Grid.intAltoFila > 0 Then
                GridView.RowHeight = Parametros.PantallaPrincipal.Grid.intAltoFila
            Else
                GridView.RowHeight = 0
            End If

            ' The grid is forced to initialise before footer visibility is set.
            Grid.ForceInitialize()
            ' The footer shows when the first till row is flagged Pda or the total-amount option
            ' is on. The Pda test needs dttCaja to hold at least one row.
            GridView.OptionsView.ShowFooter = Aplicacion.dttCaja.Rows(0).Item("Pda") OrElse Parametros.PantallaPrincipal.Grid.blnVerTotalImporte

            ' Sale, seller colour, customer, payment and seller captions are recomputed from the
            ' reloaded parameters before the layout is redone.
            ActualizaLiteralesVenta()

            ActualizaColorVendedor()

            ActualizaLiteralesCliente()

            ActualizaLiteralesCobrar("")

            ActualizaLiteralesVendedor()


            ' Layout runs after the captions are set.
            PosicionaControles()

            ' In alternating mode both the family and article bars start hidden.
            If Parametros.PantallaPrincipal.Familias.blnAlternarFamiliasConArticulosHabituales Then
                BarraFamilias1.Visible = False
                BarraArticulos1.Visible = False
            End If

            ' Both status captions are cleared first, so at most one receives the form title
            ' below.
            StbInf.Caption = ""
            StbInfTop.Caption = ""

            ' With the screen border hidden, the title goes to the bottom caption when the menu is
            ' also hidden, and to the top caption otherwise.
            If Parametros.PantallaPrincipal.BordePantalla.bOcultar Then
                If Parametros.PantallaPrincipal.Menu.blnOcultar Then
                    StbInf.Caption = Trim(Me.Text)
                Else
                    StbInfTop.Caption = Trim(Me.Text)
                End If
            End If


            Debug.Print("FIN Reinicializa : " & (Now()).TimeOfDay.ToString & ":" & Now.Second & ":" & Now.Millisecond)

            blnCargando = False
        Catch ex As Exception
            ' Any error in the rebuild is shown in a message box. The lines after the Try block
            ' still run.
            MsgBox(ex.Message)
        End Try

        ' These resets run whether the Try block finished or failed, so the form never stays
        ' flagged as refreshing.
        Cursor = Cursors.Default
        blnRefrescando = False
        blnCargando = False

    End Sub
#End Region

#End Region

End Class
