' Fills in the display side of a form that queries the cash-desk journal. One routine translates
' the captions and button texts, sets touch-keyboard and row-height options, and stacks the
' search, detail and summary panels on one spot with only the summary showing. Another rebuilds
' the summary grid's columns and footer totals from scratch. A third asks the data layer for
' ticket counts and the average ticket and writes them as footer text into both grids. The summary
' grid's columns must be rebuilt before the ticket figures are written, because rebuilding clears
' the column that holds that text.
Partial Public Class frmConsultaDiarioDeCaja
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Declaraciones"

#End Region

#Region "Métodos Privados"

    ''' <summary>
    ''' Reads the current filter fields (cash desk, Z, ticket, date range) and turns the returned
    ''' figures into footer captions. It only overwrites the DisplayFormat text of existing columns,
    ''' so each call replaces what the previous search left.
    ''' </summary>
    Private Sub CargarValoresTicket()


        '2011/04/15 - Se incorporan las llamadas TPV/#/038 -->
        Dim dblTM As Double
        ' Filled by TicketMedio below and only read afterwards; the diner count is used only in
        ' the per-diner branch.
        Dim intRecuentoTickets, intRecuentoComensales, intRecuentoClientes As Integer

        Dim strCliente As String = CadenaTraducida("Generico", "Operaciones")
        ' A non-empty configured literal replaces the translated default label for the clients or
        ' operations count.
        If Parametros.DiarioDeCaja.Formulario.sLiteralOperaciones <> "" Then strCliente = Parametros.DiarioDeCaja.Formulario.sLiteralOperaciones

        ' The last five arguments are read back after the call as the results for the filtered
        ' range.
        Helpers.DAL.Rutinas.TicketMedio(intNumeroDeCaja, intZ, intTicket, dteFechaInicio, dteFechaFin, intRecuentoTickets, dblTM, intRecuentoClientes, intRecuentoComensales)


        '2011/05/30 - No se visualizaban las globales -->
        If intRecuentoTickets > 0 Then
            ' The detail grid spreads the figures over three footer cells. For example, 8 tickets,
            ' an average of 12.5 and 5 clients give "TotalTickets: 8", "TicketMedio: 12.5" and
            ' "Operaciones: 5", using the translated words. The Double is joined with no format
            ' string, so its text follows the default conversion.
            GridViewDetalle.Columns("Fecha").SummaryItem.DisplayFormat = CadenaTraducida("Generico", "TotalTickets") & ": " & intRecuentoTickets
            GridViewDetalle.Columns("Concepto").SummaryItem.DisplayFormat = CadenaTraducida("Generico", "TicketMedio") & ": " & dblTM
            GridViewDetalle.Columns("Cliente").SummaryItem.DisplayFormat = strCliente & ": " & intRecuentoClientes

            ' The summary grid has one wide text cell, so the same three figures are joined with "
            ' / " in a single caption. This column only exists after PreparaGridResumen has run.
            GridViewResumen.Columns("DocumentoDePago").SummaryItem.DisplayFormat = CadenaTraducida("Generico", "TotalTickets") & ": " & intRecuentoTickets & " / " & CadenaTraducida("Generico", "TicketMedio") & ": " & dblTM & " / " & strCliente & ": " & intRecuentoClientes

            ' Only when the sector code equals "RES" and the per-diner flag is on are the captions
            ' rewritten to show the average per diner and the diner count.
            If Parametros.General.Configuracion.strSector = "RES" AndAlso Parametros.General.Configuracion.blnTicketMedioPorComensal Then
                GridViewDetalle.Columns("Concepto").SummaryItem.DisplayFormat = CadenaTraducida("Generico", "TicketMedio") & "/" & CadenaTraducida("Generico", "Comensales").ToLower & ": " & dblTM
                With GridViewDetalle.Columns("Cliente")
                    ' Appends to the caption just set above, so the diner part always follows the
                    ' client count.
                    .SummaryItem.DisplayFormat = .SummaryItem.DisplayFormat & " / " & CadenaTraducida("Generico", "Comensales") & ": " & intRecuentoComensales
                End With

                ' Rebuilt whole rather than appended, so the average label gets the per-diner
                ' wording and the diner count goes on the end.
                GridViewResumen.Columns("DocumentoDePago").SummaryItem.DisplayFormat = CadenaTraducida("Generico", "TotalTickets") & ": " & intRecuentoTickets & " / " & CadenaTraducida("Generico", "TicketMedio") & "/" & CadenaTraducida("Generico", "Comensales").ToLower & ": " & dblTM & " / " & strCliente & ": " & intRecuentoClientes & " / " & CadenaTraducida("Generico", "Comensales") & ": " & intRecuentoComensales
            End If
        Else
            ' With no tickets every caption is blanked, so totals from an earlier search do not
            ' stay on screen.
            GridViewDetalle.Columns("Fecha").SummaryItem.DisplayFormat = ""
            GridViewDetalle.Columns("Concepto").SummaryItem.DisplayFormat = ""
            GridViewDetalle.Columns("Cliente").SummaryItem.DisplayFormat = ""

            GridViewResumen.Columns("DocumentoDePago").SummaryItem.DisplayFormat = ""
        End If
        '2011/05/30 - No se visualizaban las globales <--


        '2011/04/15 - Se incorporan las llamadas TPV/#/038 <--

    End Sub

    ''' <summary>
    ''' Sets up the static look of the form from translated texts and configuration. It does not
    ''' load any data.
    ''' </summary>
    Private Sub PreparaLayout()

        ' A row height of zero or less keeps the height set at design time.
        If Parametros.General.Configuracion.intAltoFilaEnGrids > 0 Then
            Me.GridViewResumen.RowHeight = Parametros.General.Configuracion.intAltoFilaEnGrids
            Me.GridViewDetalle.RowHeight = Parametros.General.Configuracion.intAltoFilaEnGrids
        End If

        With Me

            .Text = Aplicacion.CadenaTraducida(Me.Name, "FormText")
            ' The translated captions carry a placeholder that String.Format fills with the
            ' currency text in strDivisa.
            .lblDetalle.Text = String.Format(CadenaTraducida(.Name, "lblDetalle"), strDivisa)
            .lblResumen.Text = String.Format(CadenaTraducida(.Name, "lblResumen"), strDivisa)

            .lblFechaInicial.Text = CadenaTraducida(.Name, "lblFechaInicial")
            .lblFechaFinal.Text = CadenaTraducida(.Name, "lblFechaFinal")
            .lblConcepto.Text = CadenaTraducida(.Name, "lblConcepto")
            .lblCaja.Text = CadenaTraducida(.Name, "lblCaja")
            .lblTicket.Text = CadenaTraducida("Generico", "Ticket")
            .lblCliente.Text = CadenaTraducida("frmSeleccionClientes_Busqueda", "lblCodigoDeClienteBusqueda")
            .lbVendedor.Text = CadenaTraducida("Generico", "Vendedor", True)
            .lbFP.Text = CadenaTraducida("Generico", "FormaPago")

            ' The two text boxes take the translated label text as their Tag, so the Tag matches
            ' the language in use.
            txtConcepto.Tag = .lblConcepto.Text
            txtNombre.Tag = .lblCliente.Text

            ' Each editable filter box follows the touch-screen setting, turning the on-screen
            ' keyboard on or off together.
            .txtNumeroDeCaja.Properties.TouchScreenKeyboard = Parametros.General.Configuracion.blnPantallaTactil
            .txtZ.Properties.TouchScreenKeyboard = Parametros.General.Configuracion.blnPantallaTactil
            .txtTicket.Properties.TouchScreenKeyboard = Parametros.General.Configuracion.blnPantallaTactil
            .txtCliente.Properties.TouchScreenKeyboard = Parametros.General.Configuracion.blnPantallaTactil
            .txtVendedor.Properties.TouchScreenKeyboard = Parametros.General.Configuracion.blnPantallaTactil
            .txtImporte.Properties.TouchScreenKeyboard = Parametros.General.Configuracion.blnPantallaTactil

            ' Button captions come from the shared navigation texts, so they match other screens.
            ' Buttons ending in D, R or B belong to the detail, summary and search panels.
            .BtAceptar.Text = Parametros.Navegacion.strAceptar
            .BtAnteriorD.Text = Parametros.Navegacion.strAnterior
            .BtAnteriorR.Text = Parametros.Navegacion.strAnterior
            .BtBuscarD.Text = Parametros.Navegacion.strBuscar
            .BtBuscarR.Text = Parametros.Navegacion.strBuscar
            .BtCancelar.Text = Parametros.Navegacion.strCancelar
            .BtDetalle.Text = Parametros.Navegacion.strDetalle
            .BtImprimirD.Text = Parametros.Navegacion.strImprimir
            .BtImprimirR.Text = Parametros.Navegacion.strImprimir
            .BtResumen.Text = Parametros.Navegacion.strResumen
            .BtSalirB.Text = Parametros.Navegacion.strSalir
            .BtSalirD.Text = Parametros.Navegacion.strSalir
            .BtSalirR.Text = Parametros.Navegacion.strSalir
            .BtSiguienteD.Text = Parametros.Navegacion.strSiguiente
            .BtSiguienteR.Text = Parametros.Navegacion.strSiguiente
            .BtTicket.Text = Parametros.Navegacion.strVerDocumento
            .BtImprimirD.Text = Parametros.Navegacion.strImprimir
            .BtImprimirR.Text = Parametros.Navegacion.strImprimir


            ' Button images are assigned only when the setting for showing images is on; otherwise
            ' the buttons keep what the designer gave them.
            If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
                .BtAceptar.ImageButton = Aplicacion.resImagenes.GetResource("General.Aceptar.png")
                .BtAnteriorD.ImageButton = Aplicacion.resImagenes.GetResource("General.Anterior1.png")
                .BtAnteriorR.ImageButton = Aplicacion.resImagenes.GetResource("General.Anterior1.png")
                .BtBuscarD.ImageButton = Aplicacion.resImagenes.GetResource("General.Buscar.png")
                .BtBuscarR.ImageButton = Aplicacion.resImagenes.GetResource("General.Buscar.png")
                .BtCancelar.ImageButton = Aplicacion.resImagenes.GetResource("General.Cancelar.png")
                .BtDetalle.ImageButton = Aplicacion.resImagenes.GetResource("General.Detalle.png")
                .BtImprimirD.ImageButton = Aplicacion.resImagenes.GetResource("General.ImprimirDetalle.png")
                .BtImprimirR.ImageButton = Aplicacion.resImagenes.GetResource("General.ImprimirResumen.png")
                .BtResumen.ImageButton = Aplicacion.resImagenes.GetResource("General.Resumen.png")
                .BtSalirB.ImageButton = Aplicacion.resImagenes.GetResource("General.Salir.png")
                .BtSalirD.ImageButton = Aplicacion.resImagenes.GetResource("General.Salir.png")
                .BtSalirR.ImageButton = Aplicacion.resImagenes.GetResource("General.Salir.png")
                .BtSiguienteD.ImageButton = Aplicacion.resImagenes.GetResource("General.Siguiente1.png")
                .BtSiguienteR.ImageButton = Aplicacion.resImagenes.GetResource("General.Siguiente1.png")
                .BtTicket.ImageButton = Aplicacion.resImagenes.GetResource("DiarioCaja.VerTicket.png")
            End If

            ' All three panels are moved to the search panel's position and size so they overlap
            ' exactly. Showing one and hiding the others switches the view, and the form starts on
            ' the summary panel.
            .pnlBuscar.Top = 4
            .pnlBuscar.Left = 4

            .pnlResumen.Location = .pnlBuscar.Location
            .pnlDetalle.Location = .pnlBuscar.Location

            .pnlDetalle.Size = .pnlBuscar.Size
            .pnlResumen.Size = .pnlBuscar.Size
            .pnlResumen.Visible = True
            .pnlDetalle.Visible = False
            .pnlBuscar.Visible = False

        End With

    End Sub

    ''' <summary>
    ''' Clears and re-creates the summary grid's columns each time, so calling it again never
    ''' duplicates them. It also wipes any footer text CargarValoresTicket wrote, which is why that
    ''' method must run after this one.
    ''' </summary>
    Private Sub PreparaGridResumen()
        ' One variable is reused: after each Add it points to a new column, so every Add adds a
        ' separate column.
        Dim Col As New DevExpress.XtraGrid.Columns.GridColumn

        'Quito todas las columnas que pudiera tener
        GridViewResumen.Columns.Clear()

        'Añado columns para que los datos se puedan mostrar en la botonera y en los separadores
        With Col
            .FieldName = "DocumentoDePago"
            .Caption = CadenaTraducida(Me.Name, "GridResumen_Col_DocumentoDePago")
            .VisibleIndex = 0
            .Width = 150
            ' Gets a custom summary type rather than a sum, so this text column has a footer cell
            ' whose DisplayFormat holds the ticket caption.
            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Custom
        End With
        GridViewResumen.Columns.Add(Col)
        Col = New DevExpress.XtraGrid.Columns.GridColumn
        With Col
            .FieldName = "Inicio"
            .Caption = CadenaTraducida(Me.Name, "GridResumen_Col_Inicio")
            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            ' The decimals come from the first row of the company table, so that row must exist. A
            ' value of 2 gives "n2", which shows 1234.5 as 1,234.50. The footer format is fixed at
            ' two decimals whatever the setting.
            .DisplayFormat.FormatString = "n" & Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")
            .VisibleIndex = 1
            .SummaryItem.DisplayFormat = "{0:n2}"
            ' The opening amount is always totalled in the footer, unlike the three columns that
            ' follow.
            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
            .Width = 50
        End With
        GridViewResumen.Columns.Add(Col)
        ' Alignment is applied after the column is added to the view.
        TelviZa.Win.Helpers.Grid.SetColumnHAlignment(Col, DevExpress.Utils.HorzAlignment.Far)
        Col = New DevExpress.XtraGrid.Columns.GridColumn
        With Col
            .FieldName = "Cobros"
            .Caption = CadenaTraducida(Me.Name, "GridResumen_Col_Cobros")
            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            .DisplayFormat.FormatString = "n" & Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")
            .VisibleIndex = 2
            ' The collections, payments and balance columns get a footer sum only when totals are
            ' not hidden and the form setting allows them. Otherwise they keep no summary type and
            ' their footer cells stay empty.
            If TotalesInvisibles = False AndAlso Parametros.DiarioDeCaja.Formulario.blnMostrarImportesTotales = True Then
                .SummaryItem.DisplayFormat = "{0:n2}"
                .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
            End If
            .Width = 50
        End With
        GridViewResumen.Columns.Add(Col)
        TelviZa.Win.Helpers.Grid.SetColumnHAlignment(Col, DevExpress.Utils.HorzAlignment.Far)
        Col = New DevExpress.XtraGrid.Columns.GridColumn
        With Col
            .FieldName = "Pagos"
            .Caption = CadenaTraducida(Me.Name, "GridResumen_Col_Pagos")
            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            .DisplayFormat.FormatString = "n" & Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")
            .VisibleIndex = 3
            If TotalesInvisibles = False AndAlso Parametros.DiarioDeCaja.Formulario.blnMostrarImportesTotales = True Then
                .SummaryItem.DisplayFormat = "{0:n2}"
                .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
            End If
            .Width = 50
        End With
        GridViewResumen.Columns.Add(Col)
        TelviZa.Win.Helpers.Grid.SetColumnHAlignment(Col, DevExpress.Utils.HorzAlignment.Far)
        Col = New DevExpress.XtraGrid.Columns.GridColumn
        With Col
            .FieldName = "Saldo"
            .Caption = CadenaTraducida(Me.Name, "GridResumen_Col_Saldo")
            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            .DisplayFormat.FormatString = "n" & Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")
            .VisibleIndex = 4
            If TotalesInvisibles = False AndAlso Parametros.DiarioDeCaja.Formulario.blnMostrarImportesTotales = True Then
                .SummaryItem.DisplayFormat = "{0:n2}"
                .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
            End If
            .Width = 50
        End With
        GridViewResumen.Columns.Add(Col)
        TelviZa.Win.Helpers.Grid.SetColumnHAlignment(Col, DevExpress.Utils.HorzAlignment.Far)

        'carga formato fuente grid resumen
        TelviZa.Win.Helpers.Grid.SetFont(Me.GridViewResumen, TelviZa.Win.Helpers.GridSection.Header, Parametros.DiarioDeCaja.Formulario.fntFuenteResumenCabecera)
        ' Body rows use their own font, while the footer reuses the header font.
        TelviZa.Win.Helpers.Grid.SetFont(Me.GridViewResumen, TelviZa.Win.Helpers.GridSection.Body, Parametros.DiarioDeCaja.Formulario.fntFuenteResumenLineas)
        TelviZa.Win.Helpers.Grid.SetFont(Me.GridViewResumen, TelviZa.Win.Helpers.GridSection.Footer, Parametros.DiarioDeCaja.Formulario.fntFuenteResumenCabecera)

    End Sub

#End Region

End Class
