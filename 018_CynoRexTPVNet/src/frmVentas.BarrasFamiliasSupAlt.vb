' Handles clicks and focus on the sales form's family, supplement and alternative button bars,
' working in one of two modes. In design mode, a click places the matching design popup next to
' the mouse, loads that bar's settings and closes the other design popups. Otherwise, a family
' click fills the article bar, first offering a subfamily choice if one is configured. A
' supplement click adds a line tied to the focused sale line, and an alternative click adds a line
' and can remove the focused one. The flags blnCargando and blnRefrescando block the design
' popups, and sHabSupAlt tells CargarBotonHabSupAlt which bar to load. The Previous/Next events of
' the floating bars turn TiSuplementos and TiAlternativos off and back on, and every Enter handler
' sends focus back to the grid.
Option Explicit On 

Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Threading.Thread
Imports CynoRex.TPV.Net.Helpers.Tablas
Imports CynoRex.TPV.Net.Helpers.DAL
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid

Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Variables Locales"


#End Region

#Region "Grid"

#End Region


    ''' <summary>
    ''' Entering the keyboard bar passes focus straight back to the grid, so typed input keeps going
    ''' to the sale lines.
    ''' </summary>
    Private Sub BarraTeclado1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarraTeclado1.Enter

        'Set the focus
        Me.Grid.Focus()

    End Sub


    ''' <summary>
    ''' sSubFamilia is ByRef: the caller gets back the description of the chosen subfamily, or an
    ''' empty string when the whole family is shown or no subfamily was picked.
    ''' </summary>
    Private Sub BarraFamilias1_Click(ByVal sender As Object, ByVal e As BarraFamiliasEventArgs, ByRef sSubFamilia As String, ByVal cColor As Color) Handles BarraFamilias1.Click

        ' The sender is stored in the form-level btnFamilia before anything else. The cast throws
        ' if the sender is not a BotonFamilia2.
        btnFamilia = CType(sender, BotonFamilia2)
        ' The design popup opens only in design mode while bActivadoClickFamilias is False. In
        ' design mode with the form loading or refreshing, the click does nothing at all, because
        ' the inner test fails and the Else branch is never reached.
        If Aplicacion.bEstadoModoDiseño = True And Me.bActivadoClickFamilias = False Then
            If Me.blnCargando = False And Me.blnRefrescando = False Then
                PopupEditFamilia.ClosePopup()

                ' Popup placement, worked through with a container height of 400. With the mouse
                ' at Y=300 and iDesbordamiento=900, both halves fit (300≥200 and 600≥200), so Top
                ' is 100 and the popup is centred on the cursor. With the mouse at Y=800, only 100
                ' is left below, which is under 500 and less than the half height. Since 800>400,
                ' the popup is opened upward with Top = 800 minus the popup height.
                Dim iLocation As Integer = Control.MousePosition.Y 'Ubicación del ratón
                ' Usable height is the form height minus two status-bar heights, standing for the
                ' top and bottom sale data strips. It sets how much room is left below the cursor.
                Dim iDesbordamiento As Integer = Me.Height - (StbDatosVenta.Height * 2) 'Cintas superior e inferior de los datos de venta

                If iLocation >= Int((PopupContainerFamilia.Height / 2)) AndAlso (iDesbordamiento - iLocation) >= Int((PopupContainerFamilia.Height / 2)) Then
                    PopupEditFamilia.Top = iLocation - Int((PopupContainerFamilia.Height / 2))
                ElseIf (iDesbordamiento - iLocation) < 500 Then
                    ' The test uses the container's height, but the Top values below are worked
                    ' out from PopupEditFamilia's own height.
                    If iLocation > PopupContainerFamilia.Height Then
                        'Hay que abrirlo hacia arriba
                        PopupEditFamilia.Top = iLocation - PopupEditFamilia.Height
                    Else
                        'Hay que abrirlo hacia arriba hasta donde nos cubra
                        PopupEditFamilia.Top = iLocation - (PopupEditFamilia.Height - (iDesbordamiento - iLocation))
                    End If
                Else
                    '500 seria el alto maximo
                    PopupEditFamilia.Top = iLocation - PopupEditFamilia.Height
                End If

                ' The popup's left edge lines up with the cursor's screen X.
                PopupEditFamilia.Left = Control.MousePosition.X

                ''Cargar configuracion
                CargarBotonFamilias(DirectCast(sender, BotonFamilia2).PrimaryKey, True)

                ' The tab caption is built from two translated strings joined by a space, and the
                ' parameters tab is selected so the popup opens on the family settings.
                TFamParam.Text = CadenaTraducida("Diseño", "Panel", False) & " " & CadenaTraducida("Generico", "Familia", False)
                Me.TabFamilias.SelectedTabPage = Me.TFamParam
                Me.TabFamDiseño.PageEnabled = True

                ' bPopupDeFamilias marks that the open design popup belongs to the family bar.
                Me.bPopupDeFamilias = True

                ' The other design popups are closed so that only the family panel stays open.
                PopupEditHabSupAlt.ClosePopup()
                PopupEditTeclado.ClosePopup()
                PopupEditGrid.ClosePopup()
                PopupEditVisor.ClosePopup()
                PopupEditVendedores.ClosePopup()
                PopupEditAcciones.ClosePopup()

                ' The container is brought to the front before ShowPopup so that other controls do
                ' not cover it.
                Me.PopupContainerFamilia.BringToFront()

                PopupEditFamilia.ShowPopup()
                Exit Sub
            End If

        Else
            ' When sales are shared between tills and all tills' sales are shown,
            ' ComprobarSiVentaRobada runs before the family changes.
            If Parametros.Caja.Configuracion.blnCompartirVentasEntreCajas Then
                If Parametros.Caja.Configuracion.blnMostrarVentasDeTodasLasCajas Then
                    ComprobarSiVentaRobada()
                End If
            End If

            OcultarInput(False)

            Dim sDescripcionFamilia As String
            ' An empty key means the bar had no family to offer. The user is warned and the
            ' handler returns before any query runs.
            If e.PrimaryKey = "" Then
                XtraMessageBox.Show(Me, "No se han encontrado familias para visualizar, consulte los parámetros OcultarListado y la configuración de secciones.", CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            ' Single quotes in the key are doubled so it fits inside the SQL literal. The CASE
            ' turns a NULL description into an empty string.
            sDescripcionFamilia = ExecuteSQLScalar("SELECT CASE WHEN Descripcion IS NULL THEN '' ELSE Descripcion END FROM FamiliasDeArticulos WHERE CodigoDeFamilia='" & Replace(e.PrimaryKey, "'", "''") & "'", True)

            ' sSubFamilia is cleared first, so every path that does not pick a subfamily returns
            ' empty.
            sSubFamilia = ""
            ' Changing family resets the supplement bar and hides its label when that bar is
            ' visible.
            If Parametros.PantallaPrincipal.Suplementos.blnBarraVisible Then
                Me.lblSuplementos.Visible = False
                Me.BarraSuplementos1.Reinicializar()
            End If
            ' In floating mode over the usual articles, the label and the supplement bar itself
            ' are hidden.
            If Parametros.PantallaPrincipal.Suplementos.blnBarraFlotanteEnArticulosHabituales Then
                Me.lblArticulosHabitualesDescripcion.Visible = False
                Me.BarraSuplementos1.Visible = False
            End If
            ' The alternatives bar is reset and hidden in the same way as the supplements bar.
            If Parametros.PantallaPrincipal.Alternativos.blnBarraVisible Then
                Me.lblAlternativos.Visible = False
                Me.BarraAlternativos1.Reinicializar()
            End If
            If Parametros.PantallaPrincipal.Alternativos.blnBarraFlotanteEnArticulosHabituales Then
                Me.BarraAlternativos1.Visible = False
            End If

            ' Subfamily selection runs only when the parameter is on and the form is not loading;
            ' otherwise the whole family is shown.
            If Parametros.General.Configuracion.blnSeleccionSubfamilia AndAlso Not blnCargando Then

                ' The query lists each subfamily that has at least one article in this family
                ' passing the ObtenerWHEREArticulos filter, with GROUP BY removing repeats. The
                ' appended AND clauses need that returned text to already open a WHERE clause.
                strSQL = "SELECT SubFamilias.SubFamilia FROM SubFamilias INNER JOIN Articulos ON SubFamilias.SubFamilia=Articulos.SubFamilia "
                strSQL += " " & Rutinas.ObtenerWHEREArticulos()
                strSQL += "  AND Articulos.Familia=N'" & Replace(e.PrimaryKey, "'", "''") & "'"
                ' With the family/subfamily hierarchy turned on, the subfamily's own Familia must
                ' also match. Without it, a subfamily is listed whenever any of its articles
                ' belong to this family.
                If Parametros.General.Empresa.blnActivarJerarquiaFamiliaSubfamilia Then
                    strSQL += "  AND SubFamilias.Familia=N'" & Replace(e.PrimaryKey, "'", "''") & "'"
                End If
                strSQL += " GROUP BY SubFamilias.SubFamilia"

                ' An empty result means the family has no subfamilies, so the dialog is skipped
                ' and the whole family is shown.
                Dim rsSubFamilias As DataTable = ExecuteSQL2DT(strSQL, False, True)

                If rsSubFamilias.Rows.Count > 0 Then

                    ' The form is greyed out, depending on the SubFamilias setting, while the
                    ' modal dialog is open, and restored after it is disposed.
                    FormularioGris(Parametros.SubFamilias.Formulario.blnPantallaGris)

                    'Si hay Subfamilias en la familia seleccionada muestra el formulario de selección de Subfamilia
                    ofrmSeleccionSubFamilia = New frmSeleccionSubFamilia
                    ' The dialog receives the family code and description. On OK, its Buffer holds
                    ' the chosen subfamily code, which is used both for the article bar and for
                    ' the description lookup.
                    With ofrmSeleccionSubFamilia
                        .CodigoDeFamilia = e.PrimaryKey
                        .DescripcionFamilia = sDescripcionFamilia
                        'Si se ha seleccionado Subfamilia
                        If .ShowDialog() = DialogResult.OK Then
                            'Crear la matriz de registros que muestra los productos de la SUBFAMILIA seleccionada
                            BarraArticulos1.SetFamilia(e.PrimaryKey, .Buffer, cColor)

                            ' The description lookup matches on the family as well only under the
                            ' hierarchy, because only then can the same subfamily code appear in
                            ' several families. A NULL description falls back to the code.
                            If Parametros.General.Empresa.blnActivarJerarquiaFamiliaSubfamilia Then
                                strSQL = "SELECT CASE WHEN Descripcion IS NULL THEN SubFamilia ELSE Descripcion END FROM SubFamilias WHERE Familia='{0}' AND SubFamilia='{1}'"
                                strSQL = String.Format(strSQL, Replace(e.PrimaryKey, "'", "''"), Replace(.Buffer, "'", "''"))
                            Else
                                strSQL = "SELECT CASE WHEN Descripcion IS NULL THEN SubFamilia ELSE Descripcion END FROM SubFamilias WHERE SubFamilia='{0}'"
                                strSQL = String.Format(strSQL, Replace(.Buffer, "'", "''"))
                            End If
                            sSubFamilia = ExecuteSQLScalar(strSQL, True)
                        Else
                            ' Cancelling the dialog still shows the family, but with all of its
                            ' articles.
                            BarraArticulos1.SetFamilia(e.PrimaryKey, cColor)
                        End If
                    End With
                    ' The dialog is disposed straight after use, because a new one is created on
                    ' every click.
                    ofrmSeleccionSubFamilia.Dispose()

                    FormularioGris(False)

                Else
                    'Si NO hay Subfamilias en la familia seleccionada se muestran todos los productos de la FAMILIA
                    BarraArticulos1.SetFamilia(e.PrimaryKey, cColor)
                End If
            Else
                'Si No está activado el parámetro de SELECCIONAR SUBFAMILIA se muestran todos los productos de la FAMILIA
                BarraArticulos1.SetFamilia(e.PrimaryKey, cColor)
            End If

            ' When the click came in design mode with bActivadoClickFamilias set, it worked as a
            ' normal family selection. The flag is now cleared, so the next click opens the design
            ' popup again.
            If Aplicacion.bEstadoModoDiseño = True And Me.bActivadoClickFamilias = True Then
                Me.bActivadoClickFamilias = False
            End If
        End If

    End Sub

#Region "Suplementos"

    ''' <summary>
    ''' Entering the supplements bar sends focus back to the sale grid.
    ''' </summary>
    Private Sub BarraSuplementos1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarraSuplementos1.Enter

        'Set the focus
        Me.Grid.Focus()

    End Sub

    ''' <summary>
    ''' In design mode this handler opens the supplements design popup. Otherwise it adds the
    ''' clicked supplement below the focused sale line, or adds its size and colour variants.
    ''' </summary>
    Private Sub BarraSuplementos1_Click(ByVal sender As System.Object, ByVal e As BarraSuplementosEventArgs) Handles BarraSuplementos1.Click

        ' Placement below follows the same rules as the family popup, using
        ' PopupContainerHabSupAlt's current size. This handler does not reset that size, unlike
        ' the alternatives handler.
        If Aplicacion.bEstadoModoDiseño = True Then


            If Me.blnCargando = False And Me.blnRefrescando = False Then
                PopupEditHabSupAlt.ClosePopup()

                Dim iLocation As Integer = Control.MousePosition.Y 'Ubicación del ratón
                Dim iDesbordamiento As Integer = Me.Height - (StbDatosVenta.Height * 2)

                If iLocation >= Int((PopupContainerHabSupAlt.Height / 2)) AndAlso (iDesbordamiento - iLocation) >= Int((PopupContainerHabSupAlt.Height / 2)) Then
                    PopupEditHabSupAlt.Top = iLocation - Int((PopupContainerHabSupAlt.Height / 2))
                ElseIf (iDesbordamiento - iLocation) < 500 Then
                    If iLocation > PopupContainerHabSupAlt.Height Then
                        'Hay que abrirlo hacia arriba
                        PopupEditHabSupAlt.Top = iLocation - PopupEditHabSupAlt.Height
                    Else
                        'Hay que abrirlo hacia arriba hasta donde nos cubra
                        PopupEditHabSupAlt.Top = iLocation - (PopupEditHabSupAlt.Height - (iDesbordamiento - iLocation))
                    End If
                Else
                    '500 seria el alto maximo
                    PopupEditHabSupAlt.Top = iLocation - PopupEditHabSupAlt.Height
                End If

                PopupEditHabSupAlt.Left = Control.MousePosition.X


                ' sHabSupAlt must be set before CargarBotonHabSupAlt, which receives it to know
                ' which bar's settings to load. The same popup is shared with the alternatives
                ' bar.
                Me.sHabSupAlt = "SUPLEMENTOS"

                THabSupAltParam.Text = CadenaTraducida("Diseño", "Panel", False) & " " & CadenaTraducida("Diseño", "Complementos", True)

                ''Cargar configuracion
                CargarBotonHabSupAlt(Me.sHabSupAlt)

                PopupEditFamilia.ClosePopup()
                PopupEditTeclado.ClosePopup()
                PopupEditGrid.ClosePopup()
                PopupEditVisor.ClosePopup()
                PopupEditVendedores.ClosePopup()
                PopupEditAcciones.ClosePopup()

                PopupEditHabSupAlt.ShowPopup()
                Exit Sub
            End If

        Else
            Try

                ' A row handle of Integer.MinValue is DevExpress's invalid handle, meaning no row
                ' is focused. A supplement needs a line to attach to, so the handler returns.
                If GridView.FocusedRowHandle = Integer.MinValue Then Exit Sub

                ' ComprobarInactividadVentaActiva is called with False here and with True after
                ' the insertion, so the two calls bracket adding the line.
                ComprobarInactividadVentaActiva(False)

                ' TiSuplementos stays disabled while the line is added and is turned back on at
                ' the end of the normal path.
                Me.TiSuplementos.Enabled = False
                Dim Modelo As String = e.PrimaryKey
                Dim Descripcion As String
                Dim PrecioVenta As Double
                Dim blnActivado As Boolean = False
                ' With sizes and colours on, more than one article sharing this code as Modelo
                ' marks it as a model with variants. Those open the model dialog instead of being
                ' inserted directly.
                If Parametros.General.Configuracion.blnActivarTallasYColores Then
                    Dim WHERE = "Modelo=N'" & Replace(Modelo, "'", "''") & "'"
                    Dim rsArticulos As DataTable = ExecuteSQL2DT("SELECT * FROM Articulos WHERE " & WHERE, False, True)
                    If rsArticulos.Rows.Count > 1 Then blnActivado = True
                End If
                If Parametros.General.Configuracion.blnActivarTallasYColores AndAlso blnActivado Then

                    Dim ofrmModelos As New frmModelos
                    With ofrmModelos
                        .Modelo = e.PrimaryKey
                        If .CargarDatos() Then
                            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                                ' The chosen variant buttons are inserted at the focused row. The
                                ' supplements force-price-zero setting is passed on. On success,
                                ' the status caption is cleared and the default quantity is reset
                                ' from configuration.
                                If DescargarArticulosModelo(.aBotones, .PrecioIgual0, Parametros.PantallaPrincipal.Suplementos.blnForzarPrecio0, True, GridView.FocusedRowHandle) Then
                                    Me.StbDatosVenta.Caption = ""
                                    Venta.CantidadPorDefecto = Parametros.General.Configuracion.intCantidadPorDefecto
                                End If
                            End If
                        End If
                        ' The model form is closed and disposed whatever the dialog's result.
                        .Close()
                        .Dispose()
                    End With

                Else
                    ' The description is cut to 50 characters and prefixed with ".. " unless it
                    ' already contains "..", then cut to 50 again. For example, "Queso" becomes
                    ' ".. Queso", while a 50-character name keeps only its first 47 characters
                    ' after the prefix.
                    Descripcion = Mid(ExecuteSQLScalar("SELECT CASE WHEN Descripcion IS NULL THEN '' ELSE Descripcion END FROM Articulos WHERE CodigoDeArticulo=N'" &
                                                   Replace(e.PrimaryKey, "'", "''") & "'", True), 1, 50)
                    If InStr(Descripcion, "..", CompareMethod.Binary) = 0 Then
                        Descripcion = Mid(".. " & Descripcion, 1, 50)
                    End If
                    ' With the force setting on, the supplement is added at price 0. Otherwise it
                    ' is priced through Aplicacion.Venta.PrecioVenta for its code.
                    If Parametros.PantallaPrincipal.Suplementos.blnForzarPrecio0 Then
                        PrecioVenta = 0
                    Else
                        PrecioVenta = Aplicacion.Venta.PrecioVenta(Modelo)
                    End If

                    Dim bPasaControlSuplementos As Boolean = True

                    'limitar la cantidad de suplementos por articulo
                    Dim dtArticuloOrigen As DataTable = ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(Parametros.PantallaPrincipal.Suplementos.sArticuloOrigenMenu, "'", "''") & "'", False, True)
                    ' The limit applies only when the configured origin menu article exists and
                    ' its ArticulosExtendidoNumerador3 is non-null and above zero. That value is
                    ' the number of supplements allowed per unit of the origin line.
                    If Not dtArticuloOrigen Is Nothing AndAlso dtArticuloOrigen.Rows.Count > 0 AndAlso dtArticuloOrigen.Rows(0)("ArticulosExtendidoNumerador3") IsNot DBNull.Value AndAlso dtArticuloOrigen.Rows(0)("ArticulosExtendidoNumerador3") > 0 Then
                        Dim dMaxSuplementos As Double = dtArticuloOrigen.Rows(0)("ArticulosExtendidoNumerador3")
                        Dim iCont As Integer
                        Dim dCant As Double
                        Dim dCantMenu As Double
                        ' The lines are walked from last to first. Quantities of every line after
                        ' the origin article are added to dCantMenu. On reaching the origin line,
                        ' its quantity goes into dCant, the default quantity of the supplement
                        ' about to be added is counted, and the loop stops.
                        For iCont = Venta.Lineas.Rows.Count - 1 To 0 Step -1
                            If Venta.Lineas.Rows(iCont)("CodigoDeArticulo") = Parametros.PantallaPrincipal.Suplementos.sArticuloOrigenMenu Then
                                dCant = Venta.Lineas.Rows(iCont)("CantidadFacturada")
                                dCantMenu += Venta.CantidadPorDefecto
                                Exit For
                            Else
                                dCantMenu += Venta.Lineas.Rows(iCont)("CantidadFacturada")
                            End If
                        Next
                        ' Worked case: 3 supplements allowed per unit on an origin line of
                        ' quantity 2 gives a limit of 6. Two later lines of 2 each plus a default
                        ' quantity of 1 makes 5, which passes. Three such lines make 7, which is
                        ' refused. If no origin line is found, dCant stays 0 and any positive
                        ' total goes over the limit.
                        dMaxSuplementos = dMaxSuplementos * dCant
                        If dCantMenu > dMaxSuplementos Then
                            Dim sMsg As String = CadenaTraducida("Generico", "msg_SuperadosSuplementos", False)
                            ' The translated message is a format string whose first placeholder
                            ' takes the origin article's description.
                            sMsg = String.Format(sMsg, dtArticuloOrigen.Rows(0)("Descripcion"))
                            XtraMessageBox.Show(Me, sMsg, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            bPasaControlSuplementos = False
                        End If
                    End If

                    If bPasaControlSuplementos Then
                        ' The quantity is the sale's default unless case quantities are turned on
                        ' and the article has a CantidadPorCaja above zero. In that case, that
                        ' value is used instead.
                        Dim dCantI As Double = Venta.CantidadPorDefecto
                        If Parametros.General.Configuracion.blnHabilitarCantidadPorCaja Then
                            Dim dtArticulo As DataTable = ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(Modelo, "'", "''") & "'", False, True)
                            If Not dtArticulo Is Nothing AndAlso dtArticulo.Rows.Count > 0 AndAlso dtArticulo.Rows(0)("CantidadPorCaja") IsNot DBNull.Value AndAlso dtArticulo.Rows(0)("CantidadPorCaja") > 0 Then dCantI = dtArticulo.Rows(0)("CantidadPorCaja")
                        End If
                        ' The line is inserted at the focused row handle, so it sits with the line
                        ' it supplements.
                        Aplicacion.Venta.InsertaLinea(Modelo, Descripcion, PrecioVenta, 0, dCantI, 0, "", "", True, False, Me.GridView.FocusedRowHandle)
                    End If

                End If
                ' On non-touch screens, automatic line jump moves focus past the last row ready
                ' for new input. Without it, focus goes to the quantity column so the added amount
                ' can be edited at once.
                If Not Parametros.General.Configuracion.blnPantallaTactil Then
                    If Parametros.General.Configuracion.blnSaltoLineaAutomatico Then
                        GridView.MoveLast()
                        GridView.MoveNext()
                    Else
                        GridView.FocusedColumn = Me.GridView.Columns("CantidadFacturada")
                    End If
                End If
                Me.TiSuplementos.Enabled = True
                ComprobarInactividadVentaActiva(True)
                ' In self-service mode, the action OcultoImpresionEtiquetas runs after each
                ' addition.
                If Parametros.General.Configuracion.blnAutoservicio Then ProcesaAccion("OcultoImpresionEtiquetas", Me)

            Catch ex As Exception
                ' Any error is shown in a plain message box. The remaining steps, including
                ' turning TiSuplementos back on, are then skipped.
                MsgBox(ex.Message)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' In floating mode, TiSuplementos is disabled while the bar pages forward and turned back on
    ''' by the matching Terminado event.
    ''' </summary>
    Private Sub BarraSuplementos1_ClickSiguiente(ByVal sender As Object, ByVal e As BarraSuplementosEventArgs) Handles BarraSuplementos1.ClickSiguiente

        If Parametros.PantallaPrincipal.Suplementos.blnBarraFlotanteEnArticulosHabituales Then
            Me.TiSuplementos.Enabled = False
        End If

    End Sub

    Private Sub BarraSuplementos1_ClickSiguienteTerminado(ByVal sender As Object, ByVal e As BarraSuplementosEventArgs) Handles BarraSuplementos1.ClickSiguienteTerminado

        If Parametros.PantallaPrincipal.Suplementos.blnBarraFlotanteEnArticulosHabituales Then
            Me.TiSuplementos.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Paging backward follows the same disable-then-re-enable pairing as paging forward.
    ''' </summary>
    Private Sub BarraSuplementos1_ClickAnterior(ByVal sender As Object, ByVal e As BarraSuplementosEventArgs) Handles BarraSuplementos1.ClickAnterior

        If Parametros.PantallaPrincipal.Suplementos.blnBarraFlotanteEnArticulosHabituales Then
            Me.TiSuplementos.Enabled = False
        End If

    End Sub

    Private Sub BarraSuplementos1_ClickAnteriorTerminado(ByVal sender As Object, ByVal e As BarraSuplementosEventArgs) Handles BarraSuplementos1.ClickAnteriorTerminado

        If Parametros.PantallaPrincipal.Suplementos.blnBarraFlotanteEnArticulosHabituales Then
            Me.TiSuplementos.Enabled = True
        End If

    End Sub

#End Region

#Region "Alternativos"

    ''' <summary>
    ''' In design mode this handler opens the alternatives design popup. Otherwise it adds the
    ''' clicked alternative and, unless configured to add it as an extra article, removes the
    ''' focused line it replaces.
    ''' </summary>
    Private Sub BarraAlternativos1_Click(ByVal sender As Object, ByVal e As BarraAlternativosEventArgs) Handles BarraAlternativos1.Click

        Dim Modelo As String = e.PrimaryKey
        Dim Descripcion As String
        Dim PrecioVenta As Double
        Dim blnActivado As Boolean = False

        If Aplicacion.bEstadoModoDiseño = True Then
            If Me.blnCargando = False And Me.blnRefrescando = False Then

                PopupEditHabSupAlt.ClosePopup()
                ' The shared container is given a fixed 483×233 size before placement, so the
                ' half-height tests below use 483.
                PopupContainerHabSupAlt.Height = 483
                PopupContainerHabSupAlt.Width = 233

                Dim iLocation As Integer = Control.MousePosition.Y 'Ubicación del ratón
                Dim iDesbordamiento As Integer = Me.Height - (StbDatosVenta.Height * 2)

                If iLocation >= Int((PopupContainerHabSupAlt.Height / 2)) AndAlso (iDesbordamiento - iLocation) >= Int((PopupContainerHabSupAlt.Height / 2)) Then
                    PopupEditHabSupAlt.Top = iLocation - Int((PopupContainerHabSupAlt.Height / 2))
                ElseIf (iDesbordamiento - iLocation) < 500 Then
                    If iLocation > PopupContainerHabSupAlt.Height Then
                        'Hay que abrirlo hacia arriba
                        PopupEditHabSupAlt.Top = iLocation - PopupEditHabSupAlt.Height
                    Else
                        'Hay que abrirlo hacia arriba hasta donde nos cubra
                        PopupEditHabSupAlt.Top = iLocation - (PopupEditHabSupAlt.Height - (iDesbordamiento - iLocation))
                    End If
                Else
                    '500 seria el alto maximo
                    PopupEditHabSupAlt.Top = iLocation - PopupEditHabSupAlt.Height
                End If

                PopupEditHabSupAlt.Left = Control.MousePosition.X


                ' The same popup as supplements is reused; sHabSupAlt switches
                ' CargarBotonHabSupAlt to the alternatives settings.
                Me.sHabSupAlt = "ALTERNATIVOS"

                THabSupAltParam.Text = CadenaTraducida("Diseño", "Panel", False) & " " & CadenaTraducida("Diseño", "Alternativos", False)


                ''Cargar configuracion
                CargarBotonHabSupAlt(Me.sHabSupAlt)

                PopupEditFamilia.ClosePopup()
                PopupEditTeclado.ClosePopup()
                PopupEditGrid.ClosePopup()
                PopupEditVisor.ClosePopup()
                PopupEditVendedores.ClosePopup()
                PopupEditAcciones.ClosePopup()

                PopupEditHabSupAlt.ShowPopup()
                Exit Sub
            End If
        Else

            Try

                ' TiAlternativos is disabled before the focused-row check, unlike the supplements
                ' handler, which checks the row first.
                Me.TiAlternativos.Enabled = False

                If GridView.FocusedRowHandle = Integer.MinValue Then Exit Sub

                ComprobarInactividadVentaActiva(False)

                If Parametros.General.Configuracion.blnActivarTallasYColores Then
                    Dim WHERE = "Modelo=N'" & Replace(Modelo, "'", "''") & "'"
                    Dim rsArticulos As DataTable = ExecuteSQL2DT("SELECT * FROM Articulos WHERE " & WHERE, False, True)
                    If rsArticulos.Rows.Count > 1 Then blnActivado = True
                End If

                ' The Contador of the focused line is read before anything is inserted, so it
                ' still identifies the line that was clicked on and can be removed afterwards.
                Dim iDesbloqueaRestaurante As Integer = GridView.GetRowCellValue(GridView.FocusedRowHandle, "Contador")

                If Parametros.General.Configuracion.blnActivarTallasYColores AndAlso blnActivado Then
                    Dim ofrmModelos As New frmModelos
                    With ofrmModelos
                        .Modelo = e.PrimaryKey
                        If .CargarDatos() Then
                            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                                ' Unlike supplements, variants are added without forcing price
                                ' zero, and the fourth flag is False.
                                If DescargarArticulosModelo(.aBotones, .PrecioIgual0, False, False, GridView.FocusedRowHandle) Then
                                    Me.StbDatosVenta.Caption = ""
                                    Venta.CantidadPorDefecto = Parametros.General.Configuracion.intCantidadPorDefecto
                                End If
                            End If
                        End If
                        .Close()
                        .Dispose()
                    End With
                Else
                    ' An alternative keeps its full description and normal price, with no ".."
                    ' prefix or 50-character cut, and is added at the default quantity.
                    Descripcion = ExecuteSQLScalar("SELECT CASE WHEN Descripcion IS NULL THEN '' ELSE Descripcion END FROM Articulos WHERE CodigoDeArticulo=N'" &
                                                   Replace(e.PrimaryKey, "'", "''") & "'", True)
                    PrecioVenta = Aplicacion.Venta.PrecioVenta(Modelo)
                    Aplicacion.Venta.InsertaLinea(Modelo, Descripcion, PrecioVenta, 0, Venta.CantidadPorDefecto, 0, "", "", True, False, Me.GridView.FocusedRowHandle)

                End If
                ' When alternatives are not added as articles, the original line saved in
                ' iDesbloqueaRestaurante is deleted, so the new line replaces it.
                If Not Parametros.PantallaPrincipal.Alternativos.blnAñadirComoArticulo Then
                    Aplicacion.Venta.SuprimeLinea(iDesbloqueaRestaurante)
                End If
                ' Focus after insertion follows the same touch and line-jump rules as supplements.
                If Not Parametros.General.Configuracion.blnPantallaTactil Then
                    If Parametros.General.Configuracion.blnSaltoLineaAutomatico Then
                        GridView.MoveLast()
                        GridView.MoveNext()
                    Else
                        GridView.FocusedColumn = Me.GridView.Columns("CantidadFacturada")
                    End If
                End If
                Me.TiAlternativos.Enabled = True
                Me.ComprobarInactividadVentaActiva(True)

                If Parametros.General.Configuracion.blnAutoservicio Then ProcesaAccion("OcultoImpresionEtiquetas", Me)

            Catch ex As Exception
                ' Errors are shown as a message box, which skips re-enabling TiAlternativos and
                ' the closing ComprobarInactividadVentaActiva call.
                MsgBox(ex.Message)
            End Try
        End If

    End Sub

#End Region

    ''' <summary>
    ''' In floating mode, paging the alternatives bar disables TiAlternativos until the matching
    ''' Terminado event turns it back on.
    ''' </summary>
    Private Sub BarraAlternativos1_ClickAnterior(ByVal sender As Object, ByVal e As BarraAlternativosEventArgs) Handles BarraAlternativos1.ClickAnterior

        If Parametros.PantallaPrincipal.Alternativos.blnBarraFlotanteEnArticulosHabituales Then
            Me.TiAlternativos.Enabled = False
        End If

    End Sub

    Private Sub BarraAlternativos1_ClickAnteriorTerminado(ByVal sender As Object, ByVal e As BarraAlternativosEventArgs) Handles BarraAlternativos1.ClickAnteriorTerminado

        If Parametros.PantallaPrincipal.Alternativos.blnBarraFlotanteEnArticulosHabituales Then
            Me.TiAlternativos.Enabled = True
        End If

    End Sub

    Private Sub BarraAlternativos1_ClickSiguiente(ByVal sender As Object, ByVal e As BarraAlternativosEventArgs) Handles BarraAlternativos1.ClickSiguiente

        If Parametros.PantallaPrincipal.Alternativos.blnBarraFlotanteEnArticulosHabituales Then
            Me.TiAlternativos.Enabled = False
        End If

    End Sub

    Private Sub BarraAlternativos1_ClickSiguienteTerminado(ByVal sender As Object, ByVal e As BarraAlternativosEventArgs) Handles BarraAlternativos1.ClickSiguienteTerminado

        If Parametros.PantallaPrincipal.Alternativos.blnBarraFlotanteEnArticulosHabituales Then
            Me.TiAlternativos.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Focus leaves the alternatives bar at once and returns to the grid.
    ''' </summary>
    Private Sub BarraAlternativos1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarraAlternativos1.Enter

        'Set the focus
        Me.Grid.Focus()

    End Sub


    ''' <summary>
    ''' The family bar also gives focus back to the grid, so clicks on it never keep keyboard input.
    ''' </summary>
    Private Sub BarraFamilias1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarraFamilias1.Enter

        'Set the focus
        Me.Grid.Focus()

    End Sub

#Region "Controls"

#End Region


End Class
