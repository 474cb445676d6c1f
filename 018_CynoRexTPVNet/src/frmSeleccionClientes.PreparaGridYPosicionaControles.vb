' Builds the client list grid and lays out the three stacked panels of the client selection form.
' PreparaGrid rebuilds the grid columns by field name, then gives them translated captions, filter
' conditions and fonts. The optional Departamento column exists only when a special client
' parameter is on, and both places that touch it check that same flag. PosicionaControles gives
' the search, list and record panels one shared rectangle, sizes the grid and its buttons from the
' form width, and then chains the record-panel fields off one another. Many placements read
' positions computed a few lines earlier, so the order of assignments matters.
Imports System.Data.SqlClient
Imports CynoRex.Helpers
Imports CynoRex.TPV.Net.ControlesDeSeleccion


Imports CynoRex.Zona
Imports TelviZa.Win.Controls
Imports System.Web.Services.Protocols

Partial Public Class frmSeleccionClientes
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Paint y Layout"

    ''' <summary>
    ''' Sets up the read-only, ungrouped grid with an auto-filter row. Captions and filter options
    ''' are later looked up by FieldName, so every name used below must match a column added here.
    ''' </summary>
    Private Sub PreparaGrid()
        With Me.GridView
            .OptionsCustomization.AllowGroup = False
            .OptionsBehavior.Editable = False
            .OptionsView.ShowIndicator = False
            .OptionsView.ShowGroupPanel = False
            .OptionsView.ShowAutoFilterRow = True
        End With
        ' Clearing first means that calling this again rebuilds the same set of columns instead of
        ' appending a second copy of each.
        Me.GridView.Columns.Clear()

        Dim gc As New DevExpress.XtraGrid.Columns.GridColumn
        With gc
            .FieldName = "CodigoDeCliente"
            .VisibleIndex = 0
        End With
        Me.GridView.Columns.Add(gc)
        ' Only the client code column gets an explicit near (left) horizontal alignment; the other
        ' columns keep the grid's default.
        TelviZa.Win.Helpers.Grid.SetColumnHAlignment(gc, DevExpress.Utils.HorzAlignment.Near)

        gc = New DevExpress.XtraGrid.Columns.GridColumn
        With gc
            .FieldName = "Nombre"
            .VisibleIndex = 1
        End With
        Me.GridView.Columns.Add(gc)

        gc = New DevExpress.XtraGrid.Columns.GridColumn
        With gc
            .FieldName = "Telefono1"
            .VisibleIndex = 2
        End With
        Me.GridView.Columns.Add(gc)

        gc = New DevExpress.XtraGrid.Columns.GridColumn
        With gc
            .FieldName = "CIF"
            .VisibleIndex = 3
        End With
        Me.GridView.Columns.Add(gc)

        gc = New DevExpress.XtraGrid.Columns.GridColumn
        With gc
            .FieldName = "CodigoPostal"
            .VisibleIndex = 4
        End With
        Me.GridView.Columns.Add(gc)

        gc = New DevExpress.XtraGrid.Columns.GridColumn
        With gc
            .FieldName = "Poblacion"
            .VisibleIndex = 5
        End With
        Me.GridView.Columns.Add(gc)

        gc = New DevExpress.XtraGrid.Columns.GridColumn
        With gc
            .FieldName = "RazonSocial"
            .VisibleIndex = 6
        End With
        Me.GridView.Columns.Add(gc)

        gc = New DevExpress.XtraGrid.Columns.GridColumn
        With gc
            .FieldName = "Descuento1"
            .VisibleIndex = 7
        End With
        Me.GridView.Columns.Add(gc)

        gc = New DevExpress.XtraGrid.Columns.GridColumn
        With gc
            .FieldName = "TarjetaFidelizacion"
            .VisibleIndex = 8
        End With
        Me.GridView.Columns.Add(gc)

        gc = New DevExpress.XtraGrid.Columns.GridColumn
        With gc
            .FieldName = "Telefono2"
            .VisibleIndex = 9
        End With
        Me.GridView.Columns.Add(gc)

        gc = New DevExpress.XtraGrid.Columns.GridColumn
        With gc
            .FieldName = "Observaciones"
            .VisibleIndex = 10
        End With
        Me.GridView.Columns.Add(gc)

        ' Departamento is added as the twelfth column (index 11) only when this parameter is True;
        ' the caption block below checks the same flag before touching it.
        If CynoRex.TPV.Net.Parametros.Especiales.Clientes.blnObtenerCodigoAsociadoDireccionesVarias = True Then
            gc = New DevExpress.XtraGrid.Columns.GridColumn
            With gc
                .FieldName = "Departamento"
                .VisibleIndex = 11
            End With
            Me.GridView.Columns.Add(gc)
        End If

        ' Most captions are translated under this form's Name as the section, but Dto, fidelity
        ' card and Observaciones use the shared "Generico" section.
        Me.GridView.Columns.Item("CodigoDeCliente").Caption = Aplicacion.CadenaTraducida(Name, "Lista_Grid_Col_CodigoDeCliente", False)
        Me.GridView.Columns.Item("Nombre").Caption = Aplicacion.CadenaTraducida(Name, "Lista_Grid_Col_Nombre", False)
        Me.GridView.Columns.Item("Telefono1").Caption = Aplicacion.CadenaTraducida(Name, "Lista_Grid_Col_Telefono1", False)
        Me.GridView.Columns.Item("CIF").Caption = Aplicacion.CadenaTraducida(Name, "Lista_Grid_Col_CIF", False)
        Me.GridView.Columns.Item("CodigoPostal").Caption = Aplicacion.CadenaTraducida(Name, "Lista_Grid_Col_CodigoPostal", False)
        Me.GridView.Columns.Item("Poblacion").Caption = Aplicacion.CadenaTraducida(Name, "Lista_Grid_Col_Poblacion", False)
        Me.GridView.Columns.Item("RazonSocial").Caption = Aplicacion.CadenaTraducida(Name, "Ficha_lblRazonSocialFicha", False)   'Razon social
        Me.GridView.Columns.Item("Descuento1").Caption = Aplicacion.CadenaTraducida("Generico", "Dto", False)   'Dto
        Me.GridView.Columns.Item("TarjetaFidelizacion").Caption = Aplicacion.CadenaTraducida("Generico", "TarjetaFidelizacion", False)   'Tarjeta fidelizacion
        Me.GridView.Columns.Item("Telefono2").Caption = Aplicacion.CadenaTraducida(Name, "Ficha_lblTelefono2Ficha", False)   'Telefono2
        Me.GridView.Columns.Item("Observaciones").Caption = Aplicacion.CadenaTraducida("Generico", "Observaciones", False)   'Observaciones
        If CynoRex.TPV.Net.Parametros.Especiales.Clientes.blnObtenerCodigoAsociadoDireccionesVarias = True Then
            ' This caption is not translated; it is taken as is from the special client parameter
            ' literal.
            Me.GridView.Columns.Item("Departamento").Caption = CynoRex.TPV.Net.Parametros.Especiales.Clientes.strLiteralCodigoAsociadoDireccionesVarias
        End If

        ' When blnCondicionLike is False, the text columns filter by substring (Contains).
        ' Descuento1 and Departamento are not listed and keep the grid's default auto-filter
        ' condition. When the flag is True, no column's condition is changed here.
        If CynoRex.TPV.Net.Parametros.Clientes.Formulario.blnCondicionLike = False Then
            Me.GridView.Columns.Item("CodigoDeCliente").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
            Me.GridView.Columns.Item("Nombre").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
            Me.GridView.Columns.Item("Telefono1").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
            Me.GridView.Columns.Item("CIF").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
            Me.GridView.Columns.Item("CodigoPostal").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
            Me.GridView.Columns.Item("Poblacion").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
            Me.GridView.Columns.Item("RazonSocial").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains   'Razon social
            Me.GridView.Columns.Item("TarjetaFidelizacion").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains    'Tarjeta fidelizacion
            Me.GridView.Columns.Item("Telefono2").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains    'Telefono2
            Me.GridView.Columns.Item("Observaciones").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains    'Observaciones
        End If

        ' The footer reuses the header font, not a separate footer font.
        TelviZa.Win.Helpers.Grid.SetFont(Me.GridView, TelviZa.Win.Helpers.GridSection.Header, CynoRex.TPV.Net.Parametros.Clientes.Formulario.fntFuenteCabeceraLista)
        TelviZa.Win.Helpers.Grid.SetFont(Me.GridView, TelviZa.Win.Helpers.GridSection.Body, CynoRex.TPV.Net.Parametros.Clientes.Formulario.fntFuenteLineasLista)
        TelviZa.Win.Helpers.Grid.SetFont(Me.GridView, TelviZa.Win.Helpers.GridSection.Footer, CynoRex.TPV.Net.Parametros.Clientes.Formulario.fntFuenteCabeceraLista)
    End Sub

    ''' <summary>
    ''' Recomputes every size and position from the current form and client size, so the results
    ''' depend on the form's dimensions at the time of the call.
    ''' </summary>
    Private Sub PosicionaControles()

        Me.pnlBuscar.Top = 0
        Me.pnlBuscar.Left = 0
        ' The list panel is 8 px narrower than the client area and takes its full height. The next
        ' lines copy its size and location to the other two panels, so all three occupy the same
        ' rectangle at the origin.
        With Me.pnlLista
            .Size = New Size(Me.ClientSize.Width - 8, Me.ClientSize.Height)
        End With
        Me.pnlFicha.Location = Me.pnlBuscar.Location
        Me.pnlLista.Location = Me.pnlFicha.Location
        Me.pnlBuscar.Size = Me.pnlLista.Size
        Me.pnlFicha.Size = Me.pnlLista.Size

        ' The web-service label and icon show only when online client lookup is on and either
        ' web-service flag is set.
        Me.lbWS.Visible = (Aplicacion.blnUtilizarWS OrElse Aplicacion.blnDesactivadosWS) AndAlso ConsultaClienteOnline
        Me.PiWS.Visible = (Aplicacion.blnUtilizarWS OrElse Aplicacion.blnDesactivadosWS) AndAlso ConsultaClienteOnline

        With Me.Grid
            .Top = 6
            .Left = 4
            ' The grid takes eight ninths of the form width minus 30, and the right-hand buttons
            ' take one ninth. For example, a width of 1030 gives Int(1000/9*8) = 888 for the grid
            ' and Int(1000/9) = 111 for a button.
            .Width = Int((Me.Width - 30) / 9 * 8)
            ' This reads lbWS.Visible as it was just set above. When the online message or the
            ' label is shown, the grid loses the icon's height so that the indicator row fits
            ' underneath it.
            If Me.bMensajeOnline OrElse Me.lbWS.Visible = True Then
                .Height = Me.pnlLista.Height - .Top - 8 - Me.PiWS.Height
            Else
                .Height = Me.pnlLista.Height - .Top - 8
            End If
        End With
        ' The icon sits 5 px below the grid and the label 3 px lower still, right-aligned to the
        ' grid's right edge, with the icon 5 px to the label's left.
        Me.PiWS.Top = (Me.Grid.Top + Me.Grid.Height) + 5
        Me.lbWS.Top = Me.PiWS.Top + 3
        Me.lbWS.Left = (Me.Grid.Left + Me.Grid.Width) - Me.lbWS.Width
        Me.PiWS.Left = Me.lbWS.Left - Me.PiWS.Width - 5
        ' Walks only two levels, the form's controls and their direct children. Children are
        ' classified by full type name and Name strings, so renaming a control or changing its
        ' type changes which branch it takes.
        For Each c As Control In Me.Controls
            For Each ch As Control In c.Controls
                ' Buttons inside pnlLista are one ninth wide and right-aligned 4 px from the panel
                ' edge. BtSalirL's bottom lines up with the grid's bottom, and BtAceptarL ends 3
                ' px above BtSalirL.
                If ch.GetType.ToString = "TelviZa.Win.Controls.WiCPanelButton" AndAlso c.Name = "pnlLista" Then
                    ch.Width = Int((Me.Width - 30) / 9)
                    ch.Left = c.Width - ch.Width - 4
                    If ch.Name = "BtAceptarL" Then
                        ch.Top = Me.Grid.Top + Me.Grid.Height - (ch.Height * 2) - 3
                    End If
                    If ch.Name = "BtSalirL" Then
                        ch.Top = Me.Grid.Top + Me.Grid.Height - ch.Height
                    End If
                ElseIf ch.GetType.ToString = "System.Windows.Forms.Panel" Then
                    For Each chPN As Control In ch.Controls
                        chPN.Width = Int(Me.Width / 7)
                    Next

                    ch.Width = Int(Me.Width / 7) + 5
                    ch.Left = c.Width - ch.Width
                    ch.Top = 10
                ElseIf ch.GetType.ToString = "TelviZa.Win.Controls.WiCPanelButton" AndAlso ch.Name <> "BtAvanzada" AndAlso ch.Name <> "BtRecibos" AndAlso ch.Name <> "BtUltimasCompras" AndAlso ch.Name <> "BtSaldo" Then
                    ch.Width = Int(Me.Width / 7)
                    ch.Left = c.Width - ch.Width - 4
                ElseIf ch.GetType.ToString = "TelviZa.Win.Controls.WiCPanelButton" Then
                    ch.Top = c.Height - ch.Height - 10
                    ch.Width = Int((c.Width - PnBtFicha.Width - 40) / 4)
                    Select Case ch.Name
                        Case "BtSaldo"
                            ch.Left = 12
                        Case "BtRecibos"
                            ch.Left = ch.Width + 17
                        Case "BtUltimasCompras"
                            ch.Left = (ch.Width * 2) + 22
                        Case "BtAvanzada"
                            ch.Left = (ch.Width * 3) + 27
                    End Select
                End If
            Next
        Next

        ' Notes fill the record panel up to 25 px before PnBtFicha. Many widths below are
        ' fractions of txtNotasFicha.Width, so this line must come first.
        Me.txtNotasFicha.Width = Me.pnlFicha.Width - PnBtFicha.Width - Me.txtNotasFicha.Left - 25

        ' The type combo ends 25 px left of PnBtFicha with its label directly before it; the
        ' number and door fields reuse the same columns.
        Me.cbTipo.Left = Me.PnBtFicha.Left - Me.cbTipo.Width - 25
        Me.lbTipo.Left = Me.cbTipo.Left - Me.lbTipo.Width

        Me.txtRazonSocialFicha.Width = Me.txtNotasFicha.Width
        ' This and the txtNombreFicha width read txtEmail2Ficha.Left and txtNIFFicha.Left as they
        ' stand here, before those controls are repositioned further down.
        Me.txtDomicilioFicha.Width = Me.txtEmail2Ficha.Left - Me.txtDomicilioFicha.Left
        Me.lbNumero.Left = Me.lbTipo.Left
        Me.txtNumero.Left = Me.cbTipo.Left

        Me.txtPuerta.Left = Me.PnBtFicha.Left - Me.txtPuerta.Width - 25
        Me.lbPuerta.Left = Me.txtPuerta.Left - Me.lbPuerta.Width

        ' The three phone-style boxes split evenly what remains after the two label widths plus 80
        ' px. For example, notes 600 with labels 60 and 40 give Int(420/3) = 140 each.
        Me.txtFaxFicha.Width = Int((Me.txtNotasFicha.Width - (Me.lblTelefono2Ficha.Width + Me.lblFaxFicha.Width + 80)) / 3)
        Me.txtTelefono2Ficha.Width = Int((Me.txtNotasFicha.Width - (Me.lblTelefono2Ficha.Width + Me.lblFaxFicha.Width + 80)) / 3)
        Me.txtTelefono1Ficha.Width = Int((Me.txtNotasFicha.Width - (Me.lblTelefono2Ficha.Width + Me.lblFaxFicha.Width + 80)) / 3)
        Me.txtCodigoPostalFicha.Width = Me.txtTelefono1Ficha.Width
        Me.txtNombreFicha.Width = Me.txtNIFFicha.Left - Me.txtNombreFicha.Left
        Me.txtCodigoDeClienteFicha.Width = Me.txtCodigoPostalFicha.Width

        ' Each left is chained from the control before it, so changing one width shifts everything
        ' after it on the row; population and NIF reuse the Telefono2 column.
        Me.PiTel1.Left = Me.txtTelefono1Ficha.Left + Me.txtTelefono1Ficha.Width + 3
        Me.lblTelefono2Ficha.Left = Me.PiTel1.Left + Me.PiTel1.Width + 5
        Me.lblPoblacionFicha.Left = Me.lblTelefono2Ficha.Left
        Me.txtTelefono2Ficha.Left = Me.lblTelefono2Ficha.Left + Me.lblTelefono2Ficha.Width
        Me.PiTel2.Left = Me.txtTelefono2Ficha.Left + Me.txtTelefono2Ficha.Width + 5
        Me.lblFaxFicha.Left = Me.PiTel2.Left + Me.PiTel2.Width + 12
        Me.txtFaxFicha.Left = Me.lblFaxFicha.Left + Me.lblFaxFicha.Width
        Me.txtPoblacionFicha.Left = Me.txtTelefono2Ficha.Left
        Me.lblNIFFicha.Left = Me.lblPoblacionFicha.Left
        Me.txtNIFFicha.Left = Me.txtPoblacionFicha.Left

        ' The two e-mail boxes split the notes width evenly after the second label plus 10 px;
        ' surnames then copy email2's column and width.
        Me.txtEmail1Ficha.Width = Int((Me.txtNotasFicha.Width - (Me.lbEmail2.Width + 10)) / 2)
        Me.txtEmail2Ficha.Width = Int((Me.txtNotasFicha.Width - (Me.lbEmail2.Width + 10)) / 2)
        Me.txtPoblacionFicha.Width = Me.pnlFicha.Width - PnBtFicha.Width - Me.txtPoblacionFicha.Left - 25
        Me.lbEmail2.Left = Me.txtEmail1Ficha.Left + Me.txtEmail1Ficha.Width + 10
        Me.txtEmail2Ficha.Left = Me.lbEmail2.Left + Me.lbEmail2.Width
        Me.txtApellidos.Left = Me.txtEmail2Ficha.Left
        Me.txtApellidos.Width = Me.txtEmail2Ficha.Width
        Me.lbApellidos.Left = Me.lbEmail2.Left

        ' The three IVA checkboxes take 3, 2 and 3 eighths of the notes width minus 45, with 25 px
        ' gaps. For example, notes 605 give a unit of Int(560/8) = 70, so widths are 210, 140 and
        ' 210.
        Me.chkVentasConIVAIncluidoFicha.Width = Int((Me.txtNotasFicha.Width - 45) / 8) * 3
        Me.chkExentoDeIVAFicha.Width = Int((Me.txtNotasFicha.Width - 45) / 8) * 2
        Me.chkRecargoEnElIVAFicha.Width = Int((Me.txtNotasFicha.Width - 45) / 8) * 3
        Me.chkExentoDeIVAFicha.Left = Me.chkVentasConIVAIncluidoFicha.Left + Me.chkVentasConIVAIncluidoFicha.Width + 25
        Me.chkRecargoEnElIVAFicha.Left = Me.chkExentoDeIVAFicha.Left + Me.chkExentoDeIVAFicha.Width + 25

        ' The card box gets two thirds and the points box one third of what is left after the
        ' discount box, the two labels, the points icon and 40 px; the lefts then chain with 15
        ' and 5 px gaps.
        Me.txtTarjeta.Width = (Int((Me.txtNotasFicha.Width - (Me.txtPorDescuento1Ficha.Width + Me.lbTarjeta.Width + Me.PiTelfPuntos.Width + Me.lbPuntos.Width + 40)) / 3) * 2)
        Me.txtPuntos.Width = Int((Me.txtNotasFicha.Width - (Me.txtPorDescuento1Ficha.Width + Me.lbTarjeta.Width + Me.PiTelfPuntos.Width + Me.lbPuntos.Width + 40)) / 3)
        Me.lbTarjeta.Left = Me.txtPorDescuento1Ficha.Left + Me.txtPorDescuento1Ficha.Width + 15
        Me.txtTarjeta.Left = Me.lbTarjeta.Left + Me.lbTarjeta.Width + 5
        Me.lbPuntos.Left = Me.txtTarjeta.Left + Me.txtTarjeta.Width + 15
        Me.txtPuntos.Left = Me.lbPuntos.Left + Me.lbPuntos.Width + 5
        Me.PiTelfPuntos.Left = Me.txtPuntos.Left + Me.txtPuntos.Width + 5

        ' The search boxes all share the name box width, which ends 25 px before the accept
        ' button's width from the panel's right edge.
        Me.txtNombreBusqueda.Width = Me.pnlBuscar.Width - Me.BtAceptarB.Width - Me.txtNombreBusqueda.Left - 25
        Me.txtNIFBusqueda.Width = Me.txtNombreBusqueda.Width
        Me.txtTelefono1Busqueda.Width = Me.txtNombreBusqueda.Width
        ' The points amount label and the generate-card button sit 10 px below the points and card
        ' boxes, so they must follow those boxes' placement above.
        Me.lbImportePuntos.Left = Me.txtPuntos.Left
        Me.lbImportePuntos.Top = Me.txtPuntos.Top + Me.txtPuntos.Height + 10
        Me.btGenerarTarjeta.Left = Me.txtTarjeta.Left
        Me.btGenerarTarjeta.Top = Me.txtTarjeta.Top + Me.txtTarjeta.Height + 10

    End Sub

#End Region

End Class
