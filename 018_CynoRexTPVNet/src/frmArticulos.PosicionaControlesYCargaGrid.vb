' Lays out the article form's panels and controls from the current form size, and loads the
' article grid from the shared article view held in Aplicacion. PosicionaControles gives the
' search, list and detail panels the same origin and size. It then places each control from widths
' set earlier in the same method, so the order of the assignments matters. Inside pnlLista the
' grid takes eight ninths of the width and the panel buttons take one ninth. CargaGridArticulos
' binds Aplicacion.dtvArticulos, or shows a warning and clears the search boxes when that view is
' Nothing or empty.
Imports DevExpress.XtraEditors

Partial Public Class frmArticulos
    Inherits DevExpress.XtraEditors.XtraForm

    Private Sub PosicionaControles()
        pnlBuscar.Top = 0
        pnlBuscar.Left = 0

        ' pnlLista leaves an 8 px right margin, and the other panels copy its size, so it has to
        ' be sized first.
        pnlLista.Size = New Size(Me.ClientSize.Width - 8, Me.ClientSize.Height)
        ' pnlBuscar is at (0,0), so pnlFicha and then pnlLista end up at the same origin.
        pnlFicha.Location = pnlBuscar.Location
        pnlLista.Location = pnlFicha.Location
        pnlBuscar.Size = pnlLista.Size
        pnlFicha.Size = pnlLista.Size

        ' True when either flag is set and the store's OnlineArticulos value is True. It reads row
        ' 0 of dttTienda outside the Try below, so that table needs at least one row.
        lbWS.Visible = If(Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0).Item("OnlineArticulos")) _
                        , True _
                        , If(Aplicacion.blnDesactivadosWS AndAlso CBool(Aplicacion.dttTienda.Rows(0).Item("OnlineArticulos")) _
                        , True _
                        , False))

        PiWS.Visible = If(Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0).Item("OnlineArticulos")) _
                        , True _
                        , If(Aplicacion.blnDesactivadosWS AndAlso CBool(Aplicacion.dttTienda.Rows(0).Item("OnlineArticulos")) _
                        , True _
                        , False))

        ' Same rule as the lines above, but keyed on the OnlineStocks column.
        lbWS2.Visible = If(Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0).Item("OnlineStocks")) _
                        , True _
                        , If(Aplicacion.blnDesactivadosWS AndAlso CBool(Aplicacion.dttTienda.Rows(0).Item("OnlineStocks")) _
                        , True _
                        , False))

        PiWS2.Visible = If(Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0).Item("OnlineStocks")) _
                    , True _
                    , If(Aplicacion.blnDesactivadosWS AndAlso CBool(Aplicacion.dttTienda.Rows(0).Item("OnlineStocks")) _
                    , True _
                    , False))


        lkSydeRel.Visible = Aplicacion.blnSydeRel
        LkAyuda.Visible = Aplicacion.blnSydeRel

        With GridArticulos
            .Top = 10
            .Left = 4
            ' Grid gets 8/9 of (form width − 30). For example, Width 930 gives 900/9*8 = 800, and
            ' the buttons set in the loop below get the remaining 900/9 = 100.
            .Width = Int((Me.Width - 30) / 9 * 8)
            ' When bMensajeOnline is set, the grid is shortened by PiWS's height so the online
            ' indicator row fits under it.
            If bMensajeOnline Then
                .Height = pnlLista.Height - .Top - 8 - PiWS.Height
            Else
                .Height = pnlLista.Height - .Top - 8
            End If
        End With

        ' The indicator row sits 5 px below the grid. lbWS is right-aligned to the grid's right
        ' edge, and PiWS sits 5 px to its left.
        PiWS.Top = GridArticulos.Top + GridArticulos.Height + 5
        lbWS.Top = PiWS.Top + 3
        lbWS.Left = GridArticulos.Left + GridArticulos.Width - lbWS.Width
        PiWS.Left = lbWS.Left - PiWS.Width - 5

        Dim ctl As Control
        ' Walks only the direct children of each top-level control, and recognises panel buttons
        ' by their full type name.
        For Each ctl In Me.Controls
            Dim ctl2 As Control
            For Each ctl2 In ctl.Controls
                ' List-panel buttons form a right-hand column 4 px from the panel edge. The accept
                ' button sits two button heights above the grid bottom, with both check boxes
                ' stacked 10 px apart above it. The exit button's bottom lines up with the grid's
                ' bottom.
                If ctl2.GetType().ToString() = "TelviZa.Win.Controls.WiCPanelButton" And ctl.Name = "pnlLista" Then
                    ctl2.Width = Int((Me.Width - 30) / 9)
                    ctl2.Left = ctl.Width - ctl2.Width - 4
                    If ctl2.Name = "btAceptarP1" Then
                        ctl2.Top = GridArticulos.Top + GridArticulos.Height - (ctl2.Height * 2) - 5
                        ckSeleccionarTodo.Top = ctl2.Top - ckSeleccionarTodo.Height - 10
                        ckMultiple.Top = ckSeleccionarTodo.Top - ckMultiple.Height - 10
                    End If
                    If ctl2.Name = "btSalirP1" Then
                        ctl2.Top = GridArticulos.Top + GridArticulos.Height - ctl2.Height
                    End If
                ElseIf ctl2.GetType().ToString() = "TelviZa.Win.Controls.WiCPanelButton" Then
                    ' Buttons in any other panel get 1/7 of that panel's width, flush with its
                    ' right edge.
                    ctl2.Width = Int(ctl.Width / 7)
                    ctl2.Left = ctl.Width - ctl2.Width
                End If
            Next
        Next

        ' Depends on btAceptarP1.Left having been set in the loop above.
        ckMultiple.Left = btAceptarP1.Left
        ckSeleccionarTodo.Left = btAceptarP1.Left

        ' Exceptions are swallowed here, so a failure partway through leaves the remaining
        ' controls where they were.
        Try
            'pnlBuscar
            txtDescripcionBusqueda.Width = pnlBuscar.Width - btCancelar.Width - _
                                            lblDescripcionArticuloBusqueda.Width - 50 - _
                                            PiLupaFamilia.Width
            txtFamiliaDescripcionBusqueda.Width = txtDescripcionBusqueda.Width
            txtSubFamiliaBusqueda.Width = txtDescripcionBusqueda.Width
            txtMarcaBusqueda.Width = txtDescripcionBusqueda.Width
            txtFabricanteBusqueda.Width = txtDescripcionBusqueda.Width
            txtTemporadaBusqueda.Width = txtDescripcionBusqueda.Width

            PiLupaFamilia.Top = txtFamiliaDescripcionBusqueda.Top
            PiLupaSubFamilia.Top = txtSubFamiliaBusqueda.Top
            PiLupaMarca.Top = txtMarcaBusqueda.Top
            PiLupaFab.Top = txtFabricanteBusqueda.Top
            PiLupaTemp.Top = txtTemporadaBusqueda.Top

            PiLupaFamilia.Left = txtFamiliaDescripcionBusqueda.Left + txtFamiliaDescripcionBusqueda.Width
            PiLupaSubFamilia.Left = PiLupaFamilia.Left
            PiLupaMarca.Left = PiLupaFamilia.Left
            PiLupaFab.Left = PiLupaFamilia.Left
            PiLupaTemp.Left = PiLupaFamilia.Left

            'pnlFicha
            GridStocks.Width = pnlFicha.Width - BtLista.Width - GridStocks.Left - 10

            ' The picture takes a quarter of the detail panel. The movements button matches its
            ' width, and prev/next split that width in half.
            pctArticulo.Width = Int(pnlFicha.Width / 4) : BtVerMov.Width = pctArticulo.Width
            btPrev.Width = Int(pctArticulo.Width / 2) : btNext.Width = btPrev.Width
            ' The detail text boxes are derived from GridStocks's width, so GridStocks must be
            ' sized first.
            txtCodigoDeArticuloFicha.Width = GridStocks.Width - BtVerMov.Width - 80
            txtDescripcionFicha.Width = txtCodigoDeArticuloFicha.Width
            txtDescripcionTecnica.Width = txtCodigoDeArticuloFicha.Width
            pctArticulo.Left = txtCodigoDeArticuloFicha.Left + txtCodigoDeArticuloFicha.Width + 10
            btPrev.Left = pctArticulo.Left : btNext.Left = btPrev.Left + btPrev.Width
            BtVerMov.Left = pctArticulo.Left

            ' Each promotion box gets 2/5 of (code width − 15). For example, 515 gives 500/5*2 =
            ' 200.
            txtPromocion.Width = Int(((txtCodigoDeArticuloFicha.Width - 15) / 5) * 2) : txtPrecioPromocion.Width = txtPromocion.Width
            txtPromocion.Left = txtPrecio.Width + txtPrecio.Left + 10
            txtPrecioPromocion.Left = txtPromocion.Left + txtPromocion.Width

            ' The currency price box and the discount label share half of the code width left
            ' after the fixed-width price and labels.
            txtPrecioDivisa.Width = Int((txtCodigoDeArticuloFicha.Width - txtPrecio.Width - lblPrecioDivisa1Ficha.Width - lblPctDescuento.Width - 25) / 2)
            lblPorDescuentoFicha.Width = txtPrecioDivisa.Width
            lblPrecioDivisa1Ficha.Left = txtPrecio.Left + txtPrecio.Width + 10
            txtPrecioDivisa.Left = lblPrecioDivisa1Ficha.Left + lblPrecioDivisa1Ficha.Width
            lblPctDescuento.Left = txtPrecioDivisa.Left + txtPrecioDivisa.Width + 10
            lblPorDescuentoFicha.Left = lblPctDescuento.Left + lblPctDescuento.Width + 5

            txtProveedorNombre.Width = txtDescripcionFicha.Width - txtPrecio.Width - 5
            txtFamiliaDescripcionFicha.Width = txtProveedorNombre.Width
            txtSubFamiliaDescripcionFicha.Width = txtProveedorNombre.Width
            txtMarcaDescripcionFicha.Width = txtProveedorNombre.Width
            txtFabricanteNombreFicha.Width = txtProveedorNombre.Width
            txtTemporadaDescripcionFicha.Width = txtProveedorNombre.Width

            lbRva.Left = GridStocks.Left : lbRva.Top = GridStocks.Top + GridStocks.Height + 2
            lbRva.Width = GridStocks.Width

            PiWS2.Left = lbWS2.Left - 25

            lkSydeRel.Top = lbWS.Top
            ' Keeps lkSydeRel on the indicator row, to the left of the status icon and label.
            lkSydeRel.Left = GridArticulos.Left + GridArticulos.Width - lkSydeRel.Width - PiWS2.Width - lbWS.Width - 10

            LkAyuda.Top = lkSydeRel.Top
            LkAyuda.Left = GridArticulos.Left
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' With an empty or missing view, the grid's existing DataSource is left unchanged.
    ''' </summary>
    Private Sub CargaGridArticulos()
        Me.Cursor = Cursors.WaitCursor
        If Aplicacion.dtvArticulos Is Nothing OrElse Aplicacion.dtvArticulos.Count = 0 Then
            Me.Cursor = Cursors.Default
            XtraMessageBox.Show(Aplicacion.CadenaTraducida(Me.Name, "msg_NoHayDatos", False), Aplicacion.CadenaTraducida(Me.Name, "FormText", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtCodigoDeArticuloBusqueda.Text = ""
            txtDescripcionBusqueda.Text = ""
            txtFamiliaDescripcionBusqueda.Text = ""
            txtFabricanteBusqueda.Text = ""
            txtMarcaBusqueda.Text = ""
            txtSubFamiliaBusqueda.Text = ""
            txtTemporadaBusqueda.Text = ""
            GridArticulos.Focus()
        Else
            GridArticulos.DataSource = Aplicacion.dtvArticulos
            GridArticulos.Focus()
            Me.Cursor = Cursors.Default
        End If
        ' Runs in both branches, moving focus to the first row.
        GridViewArticulos.FocusedRowHandle = 0
    End Sub

End Class
