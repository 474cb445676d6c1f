' Lays out every control of the sales form in one pass, reading the display settings in
' PantallaPrincipal and the till's Pda flag. The work runs in a fixed order: window border and
' size first, then the vertical bars on the right that reserve width, then the grid width, then
' the right-hand column stacked top to bottom, then the horizontal bars along the bottom, the
' visor and logo, and finally the grid's top and height. An optional pass after that shares out
' the column's height. Later steps read the Top, Height and Visible values that earlier steps set,
' so the order matters. Local offsets and the form fields iTopPantalla and iVisorHeight carry
' sizes between the steps.
Imports CynoRex.TPV.Net.Negocio
Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.TPV.Net.Dispositivos
Imports DevExpress.XtraNavBar
Imports TelviZa.Win.Controls
Imports DevExpress.XtraEditors
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CynoRex.TPV.Net.Negocio.TAgrupacion
Imports CynoRex.TPV.Net.Impresion


Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm

    Private Sub PosicionaControles()

        ' dttCaja must hold at least one row. The Pda column of its first row is converted
        ' implicitly to Boolean. When True, it removes the border and the menu offset, skips the
        ' logo and collapses the visor into the grid further down.
        Dim bBarraPda As Boolean = Aplicacion.dttCaja.Rows(0).Item("Pda")

        ' The three section labels take the skin's translation of ControlDark, so they match the
        ' active skin rather than the raw system colour.
        lblSuplementos.BackColor = Aplicacion.SkinActual.TranslateColor(System.Drawing.SystemColors.ControlDark)
        lblArticulosHabitualesDescripcion.BackColor = Aplicacion.SkinActual.TranslateColor(System.Drawing.SystemColors.ControlDark)
        lblAlternativos.BackColor = Aplicacion.SkinActual.TranslateColor(System.Drawing.SystemColors.ControlDark)

        ' The form is borderless when the screen border is set to be hidden or when running as a
        ' PDA.
        If PantallaPrincipal.BordePantalla.bOcultar OrElse bBarraPda Then
            Me.FormBorderStyle = FormBorderStyle.None
        Else
            Me.FormBorderStyle = FormBorderStyle.Sizable
        End If

        ' On first load, a Normal window is maximized and pinned to the origin. The block below
        ' may then turn it back to Normal at full screen size.
        If blnCargando AndAlso Me.WindowState = FormWindowState.Normal Then
            Me.WindowState = FormWindowState.Maximized
            Me.Top = 0
            Me.Left = 0
        End If

        ' When the Windows taskbar stays visible and the form keeps its border, the jump skips the
        ' full-screen resize, and the maximized window keeps the size Windows gives it.
        If Not PantallaPrincipal.BarraWindows.bOcultar Then
            If PantallaPrincipal.BordePantalla.bOcultar OrElse bBarraPda Then
            Else
                GoTo SaltaPantallaNormal
            End If
        End If

        ' Reached when the taskbar is hidden or the form is borderless. Screen.GetBounds returns
        ' the whole bounds of the form's screen, not its working area, so the Normal window covers
        ' the full screen, taskbar area included.
        If blnCargando OrElse Me.WindowState = FormWindowState.Maximized Then
            Me.WindowState = FormWindowState.Normal
            Me.Width = Screen.GetBounds(Me).Width
            Me.Height = Screen.GetBounds(Me).Height
            Me.Top = 0
            Me.Left = 0
        End If

SaltaPantallaNormal:

        ' Vertical offset of everything below the menu. With the menu hidden or in PDA mode it is
        ' -5, so "iTopMenu + 10" gives 5 and "iTopMenu + 14" gives 9 instead of leaving a gap for
        ' StbMenu1.
        Dim iTopMenu As Integer

        If PantallaPrincipal.Menu.blnOcultar OrElse bBarraPda Then
            iTopMenu = -5
        Else
            iTopMenu = StbMenu1.Height
        End If

        ' Mi_Ancho and Mi_Alto act as a minimum form size, applied after any full-screen resize.
        If Me.Width < Mi_Ancho Then
            Me.Width = Mi_Ancho
        End If

        If Me.Height < Mi_Alto Then
            Me.Height = Mi_Alto
        End If

        Dim iBarraAcciones As Integer


        ' The width a vertical actions bar reserves is rows times button height plus 5; for
        ' example 2 × 60 + 5 = 125. The bar hugs the right edge and runs from below the menu to 10
        ' px above the status bar, but it is never shorter than it is wide. When the bar is
        ' horizontal the reserve is 0, so later width sums subtract nothing.
        If PantallaPrincipal.Acciones.blnVertical Then

            iBarraAcciones = PantallaPrincipal.Acciones.intFilas * PantallaPrincipal.Acciones.intBarraAltoBoton + 5

            With BarraAcciones1
                .Top = iTopMenu + 10
                .Left = Me.ClientSize.Width - iBarraAcciones
                .Height = Me.ClientSize.Height - StbDatosVenta.Height - .Top - 10
                If .Height < iBarraAcciones Then .Height = iBarraAcciones
                .Width = iBarraAcciones
            End With

        Else
            iBarraAcciones = 0
        End If
        '----------------------------------------------------------------------------
        Dim iBarraVendedores As Integer


        ' A vertical sellers bar reserves columns times the maximum button height plus 5. It sits
        ' just left of a vertical actions bar, or against the right edge. With a horizontal,
        ' full-width actions bar it also stops above that bar's current height plus a 20 px
        ' margin.
        If PantallaPrincipal.Vendedores.blnBarraVisible AndAlso PantallaPrincipal.Vendedores.blnVertical Then

            iBarraVendedores = Vendedores.Formulario.intBarraColumnas * Vendedores.Formulario.intBarraMaxAltoBoton + 5

            With BarraVendedores1
                .Top = iTopMenu + 10
                If PantallaPrincipal.Acciones.blnVertical Then
                    .Left = BarraAcciones1.Left - iBarraVendedores
                    .Height = Me.ClientSize.Height - StbDatosVenta.Height - .Top - 10
                Else
                    .Left = Me.ClientSize.Width - iBarraVendedores
                    If PantallaPrincipal.Acciones.blnAdaptarAGrid Then
                        .Height = Me.ClientSize.Height - StbDatosVenta.Height - .Top - 12
                    Else
                        .Height = Me.ClientSize.Height - StbDatosVenta.Height - BarraAcciones1.Height - .Top - 20
                    End If
                End If

                If .Height < iBarraVendedores Then .Height = iBarraVendedores
                .Width = iBarraVendedores
            End With
        Else
            iBarraVendedores = 0
        End If

        '---------------------------------------------------------------

        Grid.Left = 4

        ' With no right-hand bar shown, the grid fills the client width less 4 px on each side and
        ' the reserved vertical bars. Otherwise it takes a percentage of the client width; for
        ' example 60% of 1024 is 614.4, which is rounded when stored in the Integer Width.
        If Not PantallaPrincipal.Familias.blnBarraVisible AndAlso
           Not PantallaPrincipal.ArticulosHabituales.blnBarraVisible AndAlso
           Not PantallaPrincipal.Suplementos.blnBarraVisible AndAlso
           Not PantallaPrincipal.Alternativos.blnBarraVisible Then
            Grid.Width = Me.ClientSize.Width - 8 - iBarraAcciones - iBarraVendedores
        Else
            With Grid
                .Width = (PantallaPrincipal.Grid.intPorcentajeAncho / 100) * Me.ClientSize.Width
            End With
        End If

        ' Provisional height only: every branch of the grid block further down sets Grid.Height
        ' again.
        Grid.Height = 1 / 2 * Me.Height

        ' The families bar heads the right column, 4 px right of the grid and below the menu, and
        ' its width leaves room for the vertical bars. The articles bar follows 6 px below it with
        ' the same left edge and width.
        If PantallaPrincipal.Familias.blnBarraVisible Then

            With BarraFamilias1
                .Top = iTopMenu + 10
                .Left = Grid.Left + Grid.Width + 4
                .Width = Me.ClientSize.Width - .Left - 4 - iBarraAcciones - iBarraVendedores
                .ActualizaLayout()
            End With

            With BarraArticulos1
                .Top = BarraFamilias1.Top + BarraFamilias1.Height + 6

                .Left = BarraFamilias1.Left
                .Width = Me.ClientSize.Width - .Left - 4 - iBarraAcciones - iBarraVendedores

                .ActualizaLayout()
            End With
        Else
            ' Without families, the articles bar collapses to zero height at the top and is hidden
            ' just below.
            BarraArticulos1.Top = 0
            BarraArticulos1.Height = 0
        End If

        BarraFamilias1.Visible = PantallaPrincipal.Familias.blnBarraVisible
        BarraArticulos1.Visible = PantallaPrincipal.Familias.blnBarraVisible

        ' iTopPantalla records the same top offset the right column uses when no families bar sits
        ' above it.
        iTopPantalla = iTopMenu + 14

        ' The frequent-articles label goes under the articles bar only when families show
        ' permanently. When families alternate with frequent articles or are absent, it starts at
        ' the column top. Its final visibility is set a few lines below from the frequent-articles
        ' setting.
        With lblArticulosHabitualesDescripcion
            If PantallaPrincipal.Familias.blnBarraVisible AndAlso Not PantallaPrincipal.Familias.blnAlternarFamiliasConArticulosHabituales Then
                .Top = BarraArticulos1.Top + BarraArticulos1.Height + 2
            Else
                .Top = iTopMenu + 14

                lblArticulosHabitualesDescripcion.Visible = False
            End If

            .Left = Grid.Left + Grid.Width + 4
            .Width = Me.ClientSize.Width - .Left - 4 - iBarraAcciones - iBarraVendedores
        End With

        ' The frequent-articles bar sits 2 px under its label and shares the label's left edge and
        ' width.
        With BarraArticulosHabituales1
            .Top = lblArticulosHabitualesDescripcion.Top + lblArticulosHabitualesDescripcion.Height + 2
            .Left = Grid.Left + Grid.Width + 4
            .Width = Me.ClientSize.Width - .Left - 4 - iBarraAcciones - iBarraVendedores
            .Reinicializar()
        End With

        If PantallaPrincipal.ArticulosHabituales.blnBarraVisible Then
            BarraArticulosHabituales1.Visible = True
            lblArticulosHabitualesDescripcion.Visible = True
        Else
            BarraArticulosHabituales1.Visible = False
            lblArticulosHabitualesDescripcion.Visible = False
        End If

        ' The supplements bar first takes the frequent-articles slot, and lblSuplementos takes the
        ' label's slot. When set to float over frequent articles, both stay hidden. Otherwise the
        ' frequent-articles label and bar move down below the supplements bar, stacking
        ' supplements above them. For example, a bar at 100 with height 80 puts the label at 182
        ' and, with a label height of 20, the frequent bar at 204.
        If PantallaPrincipal.Suplementos.blnBarraVisible Then
            With lblSuplementos
                .Top = lblArticulosHabitualesDescripcion.Top
                .Left = lblArticulosHabitualesDescripcion.Left
                .Width = lblArticulosHabitualesDescripcion.Width
            End With

            With BarraSuplementos1
                .Top = BarraArticulosHabituales1.Top
                .Left = BarraArticulosHabituales1.Left
                .Width = BarraArticulosHabituales1.Width
                .ActualizaLayout()
            End With


            If PantallaPrincipal.Suplementos.blnBarraFlotanteEnArticulosHabituales Then
                BarraSuplementos1.Visible = False
                lblSuplementos.Visible = False
            Else
                lblArticulosHabitualesDescripcion.Top = BarraSuplementos1.Top + BarraSuplementos1.Height + 2

                BarraArticulosHabituales1.Top = lblArticulosHabitualesDescripcion.Top + lblArticulosHabitualesDescripcion.Height + 2
                BarraArticulosHabituales1.ActualizaLayout()

                BarraSuplementos1.Visible = True
            End If
        Else
            BarraSuplementos1.Visible = False
        End If


        ' The alternatives bar takes whatever slot the frequent-articles label and bar hold now,
        ' which is below supplements when those stack. It then pushes frequent articles down under
        ' itself, giving the order supplements, alternatives, frequent articles.
        If PantallaPrincipal.Alternativos.blnBarraVisible Then
            With lblAlternativos
                .Top = lblArticulosHabitualesDescripcion.Top
                .Left = lblArticulosHabitualesDescripcion.Left
                .Width = lblArticulosHabitualesDescripcion.Width
            End With

            With BarraAlternativos1
                .Top = BarraArticulosHabituales1.Top
                .Left = BarraArticulosHabituales1.Left
                .Width = BarraArticulosHabituales1.Width

                .ActualizaLayout()
            End With

            If PantallaPrincipal.Alternativos.blnBarraFlotanteEnArticulosHabituales Then
                BarraAlternativos1.Visible = False
                lblAlternativos.Visible = False
            Else
                lblArticulosHabitualesDescripcion.Top = BarraAlternativos1.Top + BarraAlternativos1.Height + 2

                BarraArticulosHabituales1.Top = lblArticulosHabitualesDescripcion.Top + lblArticulosHabitualesDescripcion.Height + 2
                BarraArticulosHabituales1.ActualizaLayout()

                ' A floating supplements bar is moved again to follow the frequent-articles slot,
                ' so it stays over that bar after the shift.
                If PantallaPrincipal.Suplementos.blnBarraVisible AndAlso PantallaPrincipal.Suplementos.blnBarraFlotanteEnArticulosHabituales Then
                    lblSuplementos.Top = lblArticulosHabitualesDescripcion.Top
                    BarraSuplementos1.Top = BarraArticulosHabituales1.Top

                    BarraSuplementos1.ActualizaLayout()
                End If

                BarraAlternativos1.Visible = True
            End If
        Else
            BarraAlternativos1.Visible = False
        End If

        ' A vertical actions bar keeps the place set earlier. A horizontal one starts at x = 4,
        ' spans either the grid width or the client width less 7, and sits 15 px above the status
        ' bar.
        With BarraAcciones1
            If PantallaPrincipal.Acciones.blnVertical Then
            Else
                .Left = 4
                If PantallaPrincipal.Acciones.blnAdaptarAGrid Then
                    .Width = Grid.Width

                Else
                    .Width = Me.ClientSize.Width - .Left - 3
                End If
                .Top = Me.ClientSize.Height - .Height - StbDatosVenta.Height - 15
            End If
            .ActualizaLayout()
        End With

        ' A horizontal sellers bar is rows times the maximum button height plus 5 tall. It sits
        ' directly above a horizontal actions bar, or 10 px above the status bar when actions are
        ' vertical. A vertical sellers bar keeps its earlier place. The bar's own
        ' PosicionaControles runs after its size and position are set.
        With BarraVendedores1
            If PantallaPrincipal.Vendedores.blnBarraVisible Then
                If PantallaPrincipal.Vendedores.blnVertical Then

                Else
                    .Left = 4
                    If PantallaPrincipal.Vendedores.blnAdaptarAGrid Then
                        .Width = Grid.Width

                    Else
                        If PantallaPrincipal.Acciones.blnVertical Then
                            .Width = Me.ClientSize.Width - .Left - BarraAcciones1.Width - 5
                        Else

                            .Width = Me.ClientSize.Width - .Left - 3
                        End If
                    End If
                    .Height = Vendedores.Formulario.intBarraFilas * Vendedores.Formulario.intBarraMaxAltoBoton + 5
                    If PantallaPrincipal.Acciones.blnVertical Then
                        .Top = Me.ClientSize.Height - .Height - StbDatosVenta.Height - 10
                    Else
                        .Top = BarraAcciones1.Top - BarraVendedores1.Height
                    End If

                End If
                BarraVendedores1.Visible = True
                .PosicionaControles()
            Else
                BarraVendedores1.Visible = False
            End If
        End With

        ' The keyboard bar appears only when its setting is on and the till is configured as a
        ' touch screen. It matches the grid width and stacks above whichever bottom bars are
        ' horizontal and visible. iBarraTeclado keeps its height plus 8 so the grid height can
        ' reserve it.
        Dim iBarraTeclado As Integer
        With BarraTeclado1
            If PantallaPrincipal.Teclado.blnBarraVisible AndAlso General.Configuracion.blnPantallaTactil Then
                BarraTeclado1.Visible = True
                .Left = 4
                .Width = Grid.Width
                .ActualizaLayout()

                If PantallaPrincipal.Acciones.blnVertical Then
                    If BarraVendedores1.Visible AndAlso Not PantallaPrincipal.Vendedores.blnVertical Then
                        .Top = Me.ClientSize.Height - StbDatosVenta.Height - BarraVendedores1.Height - .Height - 18
                    Else
                        .Top = Me.ClientSize.Height - StbDatosVenta.Height - .Height - 14
                    End If
                Else
                    If BarraVendedores1.Visible AndAlso Not PantallaPrincipal.Vendedores.blnVertical Then
                        .Top = Me.ClientSize.Height - BarraAcciones1.Height - BarraVendedores1.Height - StbDatosVenta.Height - .Height - 20
                    Else
                        .Top = Me.ClientSize.Height - BarraAcciones1.Height - StbDatosVenta.Height - .Height - 20
                    End If
                End If
                iBarraTeclado = BarraTeclado1.Height + 8
            Else
                BarraTeclado1.Visible = False
                iBarraTeclado = 0
            End If
        End With

        ' The visor's width comes from its Ancho. Setting Left to Grid.Width - Width + 5, with the
        ' grid at x = 4, makes the visor end one pixel right of the grid's right edge.
        With Visor
            .Width = .Ancho
            If PantallaPrincipal.Menu.blnOcultar OrElse bBarraPda Then
                .Top = 5
            Else
                .Top = iTopMenu + 10
            End If

            .Left = Grid.Width - .Width + 5

        End With

        Dim dAlto As Double
        Dim dAncho As Double
        Dim dViewAncho As Double
        Dim dViewAlto As Double

        ' The logo is placed only while hidden and not in PDA mode, inside the box left of the
        ' visor: Visor.Left - 10 wide and Visor.Height - 12 tall. Its proportions come from the
        ' picture box's current size, not from the image.
        With PiLogo
            If Not .Visible AndAlso Not bBarraPda Then

                .Top = 8
                .Left = 6

                dViewAncho = Visor.Left - 10
                dViewAlto = Visor.Height - 12
                dAncho = PiLogo.Width
                dAlto = PiLogo.Height

                .SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage

                ' Each branch scales one side to the box and keeps the aspect ratio, then rescales
                ' from the other side if the first result still overflows. For example, 400×200 in
                ' a 300×100 box becomes 100 tall and 400 / (200 / 100) = 200 wide, which fits. A
                ' logo that already fits keeps its size.
                If dAncho > dViewAncho And dAlto > dViewAlto Then

                    If dViewAncho > dViewAlto Then
                        .Height = dViewAlto
                        .Width = dAncho / (dAlto / dViewAlto)

                        If .Width > dViewAncho Then
                            .Width = dViewAncho
                            .Height = dAlto / (dAncho / dViewAncho)
                        End If
                    Else
                        .Width = dViewAncho
                        .Height = dAlto / (dAncho / dViewAncho)

                        If .Height > dViewAlto Then
                            .Height = dViewAlto
                            .Width = dAncho / (dAlto / dViewAlto)
                        End If
                    End If
                ElseIf dAncho <= dViewAncho And dAlto <= dViewAlto Then
                    .Height = dAlto
                    .Width = dAncho
                ElseIf dAncho > dViewAncho Then
                    .Width = dViewAncho
                    .Height = dAlto / (dAncho / dViewAncho)

                    If .Height > dViewAlto Then
                        .Height = dViewAlto
                        .Width = dAncho / (dAlto / dViewAlto)
                    End If
                Else
                    .Height = dViewAlto
                    .Width = dAncho / (dAlto / dViewAlto)

                    If .Width > dViewAncho Then
                        .Width = dViewAncho
                        .Height = dAlto / (dAncho / dViewAncho)
                    End If
                End If

                Dim resultadoY As Integer
                ' Math.Round with 0 digits uses banker's rounding, so a 100 px box holding a 75 px
                ' logo gives 12.5, which becomes an offset of 12.
                resultadoY = Math.Round((dViewAlto - .Height) / 2, 0)
                .Top = .Top + resultadoY

                .Visible = True
            End If
        End With

        ' Remembers the last non-zero visor height, because PDA mode sets Visor.Height to 0 just
        ' below. The families bar reuses that height in PDA mode.
        If Visor.Height > 0 Then
            iVisorHeight = Visor.Height
        End If

        ' In PDA mode the grid takes the visor's top and the visor collapses. Otherwise the grid
        ' starts under the visor. Its height is the client height less the status bar, the
        ' keyboard reserve, any horizontal bottom bars, the visor and the menu offset, with a 25
        ' or 30 px margin. For example, 768 - 100 - 25 - 0 - 80 - 24 - 30 gives 509.
        With Grid
            If bBarraPda Then
                .Top = Visor.Top
                Visor.Height = 0
            Else
                .Top = Visor.Top + Visor.Height
            End If

            If PantallaPrincipal.Acciones.blnVertical Then
                If BarraVendedores1.Visible AndAlso Not PantallaPrincipal.Vendedores.blnVertical Then
                    .Height = Me.ClientSize.Height - StbDatosVenta.Height - iBarraTeclado - BarraVendedores1.Height - Visor.Height - iTopMenu - 25
                Else
                    .Height = Me.ClientSize.Height - StbDatosVenta.Height - iBarraTeclado - Visor.Height - iTopMenu - 25
                End If
            Else
                If BarraVendedores1.Visible AndAlso Not PantallaPrincipal.Vendedores.blnVertical Then
                    .Height = Me.ClientSize.Height - BarraAcciones1.Height - BarraVendedores1.Height - StbDatosVenta.Height - iBarraTeclado - Visor.Height - iTopMenu - 30
                Else
                    .Height = Me.ClientSize.Height - BarraAcciones1.Height - StbDatosVenta.Height - iBarraTeclado - Visor.Height - iTopMenu - 30
                End If
            End If
            ' The automatic pass first stretches the families bar to reach the grid's top, or to
            ' the saved visor height in PDA mode. iAltoNecesario starts as the column height left
            ' below the families bar.
            If PantallaPrincipal.Acciones.blnAjustarControlesAutomaticamente Then
                Dim iAltoNecesario As Integer
                Dim iAltoBotonesSuperiores As Integer
                Dim iNumeroFilasNecesarias As Integer


                If PantallaPrincipal.Familias.blnBarraVisible Then
                    If bBarraPda Then
                        BarraFamilias1.Height = iVisorHeight
                    Else
                        BarraFamilias1.Height = .Top - BarraFamilias1.Top
                    End If
                    BarraFamilias1.ActualizaLayout()
                End If


                If PantallaPrincipal.Familias.blnBarraVisible Then
                    iAltoNecesario = Me.ClientSize.Height - StbDatosVenta.Height - BarraFamilias1.Height - iTopMenu - 25
                Else
                    iAltoNecesario = Me.ClientSize.Height - StbDatosVenta.Height - iTopMenu - 25

                End If

                iAltoBotonesSuperiores = 0

                ' Full-width horizontal bars run under the right column, so their heights plus 8
                ' come off iAltoNecesario. Bars adapted to the grid sit only under the grid, so
                ' their heights go into iAltoBotonesSuperiores instead, as does the keyboard.
                If Not PantallaPrincipal.Acciones.blnVertical AndAlso Not PantallaPrincipal.Acciones.blnAdaptarAGrid Then
                    iAltoNecesario -= BarraAcciones1.Height + 8
                Else
                    If Not PantallaPrincipal.Acciones.blnVertical Then
                        iAltoBotonesSuperiores = iAltoBotonesSuperiores + BarraAcciones1.Height
                    End If
                End If

                If PantallaPrincipal.Vendedores.blnBarraVisible AndAlso Not PantallaPrincipal.Vendedores.blnVertical AndAlso Not PantallaPrincipal.Vendedores.blnAdaptarAGrid Then
                    iAltoNecesario -= BarraVendedores1.Height + 8
                Else
                    If Not PantallaPrincipal.Vendedores.blnVertical AndAlso PantallaPrincipal.Vendedores.blnBarraVisible Then
                        iAltoBotonesSuperiores = iAltoBotonesSuperiores + BarraVendedores1.Height
                    End If
                End If

                If BarraTeclado1.Visible AndAlso iBarraTeclado > 0 Then
                    iAltoBotonesSuperiores = iAltoBotonesSuperiores + iBarraTeclado

                End If

                ' Counts the stacked rows the column must hold: frequent articles, plus
                ' supplements and alternatives when not floating. Each row also costs its label's
                ' height plus 2 px.
                iNumeroFilasNecesarias = 0
                If PantallaPrincipal.ArticulosHabituales.blnBarraVisible Then iNumeroFilasNecesarias += 1

                If PantallaPrincipal.Suplementos.blnBarraVisible AndAlso Not PantallaPrincipal.Suplementos.blnBarraFlotanteEnArticulosHabituales Then
                    iNumeroFilasNecesarias += 1
                End If

                If PantallaPrincipal.Alternativos.blnBarraVisible AndAlso Not PantallaPrincipal.Alternativos.blnBarraFlotanteEnArticulosHabituales Then
                    iNumeroFilasNecesarias += 1
                End If

                If iNumeroFilasNecesarias > 0 Then
                    iAltoNecesario = iAltoNecesario - lblArticulosHabitualesDescripcion.Height * iNumeroFilasNecesarias
                    iAltoNecesario = iAltoNecesario - 2 * iNumeroFilasNecesarias

                    If PantallaPrincipal.Familias.blnBarraVisible Then

                        iAltoNecesario = iAltoNecesario - 6
                        ' Each row claims 20% of the space. If the bars under the grid take at
                        ' least that share of iAltoNecesario, the articles bar matches the grid
                        ' height. Otherwise it gives up that share of the grid height; for
                        ' example, a 500 px grid with 2 rows loses 200 and keeps 300.
                        If iAltoBotonesSuperiores >= iAltoNecesario / 100 * (iNumeroFilasNecesarias * 20) Then
                            BarraArticulos1.Height = .Height
                        Else
                            BarraArticulos1.Height = .Height - CInt(.Height / 100 * (iNumeroFilasNecesarias * 20))
                        End If
                        With BarraArticulos1
                            .Top = BarraFamilias1.Top + BarraFamilias1.Height + 6
                            .ActualizaLayout()
                        End With
                        With lblArticulosHabitualesDescripcion
                            ' When families alternate with frequent articles, the label goes back
                            ' to the column top, and a further 14 px comes off the remaining
                            ' height.
                            If Not PantallaPrincipal.Familias.blnAlternarFamiliasConArticulosHabituales Then
                                .Top = BarraArticulos1.Top + BarraArticulos1.Height + 2
                            Else
                                .Top = iTopMenu + 14
                                iAltoNecesario = iAltoNecesario - 14
                            End If

                        End With
                        ' The articles bar's height is taken from the remaining space before it is
                        ' split among the rows.
                        iAltoNecesario = iAltoNecesario - BarraArticulos1.Height

                    Else
                        lblArticulosHabitualesDescripcion.Top = iTopMenu + 14
                    End If

                    ' Each row gets an equal share of what remains. The Double quotient is rounded
                    ' into the Integer Height, and the stacking below repeats the first pass with
                    ' the new heights.
                    With BarraArticulosHabituales1
                        .Top = lblArticulosHabitualesDescripcion.Top + lblArticulosHabitualesDescripcion.Height + 2
                        .Height = iAltoNecesario / iNumeroFilasNecesarias
                        BarraArticulosHabituales1.Reinicializar()
                    End With

                    If PantallaPrincipal.Suplementos.blnBarraVisible Then
                        lblSuplementos.Top = lblArticulosHabitualesDescripcion.Top

                        With BarraSuplementos1
                            .Top = BarraArticulosHabituales1.Top
                            .Height = iAltoNecesario / iNumeroFilasNecesarias

                            .ActualizaLayout()
                        End With

                        If Not PantallaPrincipal.Suplementos.blnBarraFlotanteEnArticulosHabituales Then
                            lblArticulosHabitualesDescripcion.Top = BarraSuplementos1.Top + BarraSuplementos1.Height + 2

                            BarraArticulosHabituales1.Top = lblArticulosHabitualesDescripcion.Top + lblArticulosHabitualesDescripcion.Height + 2
                            BarraArticulosHabituales1.ActualizaLayout()
                        End If
                    End If

                    If PantallaPrincipal.Alternativos.blnBarraVisible Then

                        BarraAlternativos1.Height = iAltoNecesario / iNumeroFilasNecesarias
                        BarraAlternativos1.Top = BarraArticulosHabituales1.Top
                        lblAlternativos.Top = lblArticulosHabitualesDescripcion.Top

                        BarraAlternativos1.ActualizaLayout()

                        If Not PantallaPrincipal.Alternativos.blnBarraFlotanteEnArticulosHabituales Then
                            lblArticulosHabitualesDescripcion.Top = BarraAlternativos1.Top + BarraAlternativos1.Height + 2

                            BarraArticulosHabituales1.Top = lblArticulosHabitualesDescripcion.Top + lblArticulosHabitualesDescripcion.Height + 2
                            BarraArticulosHabituales1.ActualizaLayout()

                            If PantallaPrincipal.Suplementos.blnBarraVisible AndAlso PantallaPrincipal.Suplementos.blnBarraFlotanteEnArticulosHabituales Then
                                lblSuplementos.Top = lblArticulosHabitualesDescripcion.Top
                                BarraSuplementos1.Top = BarraArticulosHabituales1.Top

                                BarraSuplementos1.ActualizaLayout()
                            End If
                        End If
                    End If
                Else
                    ' With no rows to share, the articles bar takes all the remaining height less
                    ' its 6 px gap, provided families are shown.
                    If PantallaPrincipal.Familias.blnBarraVisible Then
                        BarraArticulos1.Top = BarraFamilias1.Top + BarraFamilias1.Height + 6
                        BarraArticulos1.Height = iAltoNecesario - 6
                        BarraArticulos1.ActualizaLayout()

                    End If
                End If
            End If
        End With


        ' The hidden input box lines up with the grid's bottom edge and width, so it covers the
        ' grid's last strip when shown.
        With txtInput
            .Left = Grid.Left
            .Top = Grid.Top + Grid.Height - .Height
            .Visible = False
            .Width = Grid.Width

        End With
        ' The background starts at 0 when the menu is hidden; otherwise it starts at iTopMenu + 5,
        ' which also gives 0 in PDA mode since iTopMenu is then -5. It spans the form's outer
        ' width and stops 10 px above the status bar.
        Fondo1.Top = IIf(PantallaPrincipal.Menu.blnOcultar, 0, iTopMenu + 5)

        Fondo1.Left = 0
        Fondo1.Height = Me.ClientSize.Height - Fondo1.Top - StbDatosVenta.Height - 10
        Fondo1.Width = Me.Width
        Fondo1.SendToBack()

        ' After the background is sent to the back, the grid, the input box and MenuNav are
        ' brought forward in that order, leaving MenuNav topmost. PreparaBarraAcciones runs last,
        ' once every position is final.
        Grid.BringToFront()
        txtInput.BringToFront()
        MenuNav.BringToFront()
        PreparaBarraAcciones()

    End Sub

End Class
