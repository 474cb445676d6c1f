' Lists cash-journal tickets ('TK') and invoices ('FC') from DiarioCaja and reprints the ones the
' user ticks. Toolbar clicks and keyboard shortcuts all go through ProcesaTecla, which searches,
' toggles the selection, prints or closes the form. A search runs CargarGrid first and
' FormateaGrid second. CargarGrid builds the query from the two checkboxes, the date ranges and
' the till and series lists, binds the result and adds the Seleccionar column. FormateaGrid can
' only caption and lock columns once that binding exists. Printing reads the hidden key columns of
' each ticked row to fetch that document's lines again.
Imports CynoRex.TPV.Net.FrontEnd.Helpers
Imports CynoRex.TPV.Net.Helpers
Imports CynoRex.TPV.Net.Helpers.DAL
Imports CynoRex.TPV.Net.CrystalReportRpt
Imports TelviZa.Win.Controls
Imports System.ServiceProcess

Public Class frmReImpresionDoc
    ''' <summary>
    ''' Only the Seleccionar column is handled. The pending value is written to the row while the
    ''' editor is still open, so the row already holds the new tick state before the cell loses
    ''' focus. Every other column is made read-only by FormateaGrid.
    ''' </summary>
    Private Sub GCabecera_CellValueChanging(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles GCabecera.CellValueChanging
        If e.Column.FieldName = "Seleccionar" Then
            GCabecera.SetRowCellValue(e.RowHandle, "Seleccionar", e.Value)
        End If
    End Sub

    ''' <summary>
    ''' e.Handled takes ProcesaTecla's return value, so keys it does not recognise keep their normal
    ''' processing.
    ''' </summary>
    Private Sub frmReImpresionDoc_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        '  Procesamos teclas de acceso directo
        e.Handled = Me.ProcesaTecla(sender, e.KeyData)
    End Sub

    Private Sub frmReImpresionDoc_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Preparamos los colores
        Call PreparaLayout()
    End Sub

    ''' <summary>
    ''' If a date editor is left empty, it falls back to today, so the range built in CargarGrid
    ''' still has both bounds. DEF* are the invoice bounds and DET* the ticket bounds.
    ''' </summary>
    Private Sub DEFDesde_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DEFDesde.LostFocus
        If DEFDesde.EditValue Is Nothing Then
            DEFDesde.EditValue = Now.Date
        End If
    End Sub

    Private Sub DEFHasta_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DEFHasta.LostFocus
        If DEFHasta.EditValue Is Nothing Then
            DEFHasta.EditValue = Now.Date
        End If
    End Sub

    Private Sub DETDesde_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DETDesde.LostFocus
        If DETDesde.EditValue Is Nothing Then
            DETDesde.EditValue = Now.Date
        End If
    End Sub

    Private Sub DETHasta_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DETHasta.LostFocus

        If DETHasta.EditValue Is Nothing Then
            DETHasta.EditValue = Now.Date
        End If
    End Sub

    Private Sub PiCaja_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PiCaja.Click
        ' Buscadora de cajas
        Dim sSQL As String

        ' Only the tills of the current shop are offered. CargarGrid splits txtCaja on commas, so
        ' the box can also be typed as a list such as "1,3".
        sSQL = "SELECT NumeroDeCaja,NombreCaja" & _
               " FROM Cajas WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda

        txtCaja.Text = Buscadora(sSQL, "NumeroDeCaja", "Cajas", True)

    End Sub

    Private Sub PiSerie_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PiSerie.Click
        ' Buscadora de series
        Dim sSQL As String

        ' Series are not filtered by shop. txtSerie is split on commas in CargarGrid in the same
        ' way.
        sSQL = "SELECT Serie FROM SeriesDocumentos "

        txtSerie.Text = Buscadora(sSQL, "Serie", "Series", True)

    End Sub

    ''' <summary>
    ''' Every button delegates to ProcesaTecla, so a click and its shortcut share one code path. F4
    ''' is fixed here, while the other keys come from Parametros.Navegacion.
    ''' </summary>
    Private Sub BtBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtBuscar.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyBuscar)
    End Sub

    Private Sub btSeleccionar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSeleccionar.Click
        ProcesaTecla(sender, Keys.F4)
    End Sub

    Private Sub BtImprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtImprimir.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyImprimir)
    End Sub

    Private Sub BtSalir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtSalir.Click
        ProcesaTecla(sender, Parametros.Navegacion.keySalir)
    End Sub

    Private Sub PreparaLayout()

        ' Cosas del look & feel
        With Me
            ' On touch screens the grid rows are made 30 pixels tall.
            If Parametros.General.Configuracion.blnPantallaTactil Then
                GCabecera.RowHeight = 30
            End If

            .Text = Aplicacion.CadenaTraducida("Accion", "OtrosImpresionMasiva", False) ' Texto del formulario
            .ckTickets.Text = Aplicacion.CadenaTraducida("Generico", "Ticket", False) 'Literal del Check Tickets
            .ckFacturas.Text = Aplicacion.CadenaTraducida("Generico", "Factura", False) 'Literal del Check Facturas
            .lbTicketsDesde.Text = Aplicacion.CadenaTraducida("Generico", "Desde", False) ' Texto de Fecha desde
            .lbFacDesde.Text = Aplicacion.CadenaTraducida("Generico", "Desde", False) ' Texto de Fecha desde
            .lbTicketsHasta.Text = Aplicacion.CadenaTraducida("Generico", "Hasta", False) '  Texto de Fecha hasta
            .lbFacHasta.Text = Aplicacion.CadenaTraducida("Generico", "Hasta", False) '  Texto de Fecha hasta
            ' The "/s" suffix marks that the till and series boxes accept comma-separated lists.
            .lbCaja.Text = Aplicacion.CadenaTraducida("frmINI", "Caja", False) & "/s" ' Texto de Caja
            .lbSeries.Text = Aplicacion.CadenaTraducida("Generico", "Serie", False) & "/s" ' Texto de Serie
            .BtSalir.Text = Parametros.Navegacion.strSalir
            .BtImprimir.Text = Parametros.Navegacion.strImprimir
            .BtBuscar.Text = Parametros.Navegacion.strBuscar
            ' The button starts with the deselect-all text because freshly loaded rows are ticked
            ' by default. The F4 branch of ProcesaTecla decides which way to toggle by comparing
            ' this text with the translated select-all string.
            .btSeleccionar.Text = Aplicacion.CadenaTraducida("Generico", "DesSeleccionarTodo", "F4", True, True, False)

            ' Imagenes de los botones
            If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
                .BtSalir.ImageButton = Aplicacion.resImagenes.GetResource("General.Salir.png")
                .BtImprimir.ImageButton = Aplicacion.resImagenes.GetResource("32x32-General.Imprimir.png")
                .BtBuscar.ImageButton = Aplicacion.resImagenes.GetResource("General.Buscar.png")
                .btSeleccionar.ImageButton = Aplicacion.resImagenes.GetResource("General.Confirmar.png")
            End If

            ' Formatos de las fechas
            DETDesde.Properties.DisplayFormat.FormatString = Aplicacion.sFormatoFecha
            DETDesde.Properties.Mask.EditMask = Aplicacion.sFormatoFecha
            DETHasta.Properties.DisplayFormat.FormatString = Aplicacion.sFormatoFecha
            DETHasta.Properties.Mask.EditMask = Aplicacion.sFormatoFecha
            DEFHasta.Properties.DisplayFormat.FormatString = Aplicacion.sFormatoFecha
            DEFHasta.Properties.Mask.EditMask = Aplicacion.sFormatoFecha
            DEFDesde.Properties.DisplayFormat.FormatString = Aplicacion.sFormatoFecha
            DEFDesde.Properties.Mask.EditMask = Aplicacion.sFormatoFecha

            ' Valores iniciales de las fechas
            .DETDesde.EditValue = DateAdd(DateInterval.Day, -7, Now.Date)
            .DETHasta.EditValue = Now.Date
            .DEFDesde.EditValue = DateAdd(DateInterval.Day, -7, Now.Date)
            .DEFHasta.EditValue = Now.Date

            ' Caja
            .txtCaja.Text = Aplicacion.intNumeroDeCaja

            ' Serie
            .txtSerie.Text = Aplicacion.dttTienda.Rows(0).Item("Serie")
        End With

    End Sub

    ''' <summary>
    ''' Returns True when the key matched one of the cases and False otherwise. The KeyDown handler
    ''' uses this to mark the key as handled.
    ''' </summary>
    Private Function ProcesaTecla(ByVal sender As Object, ByVal Key As Keys) As Boolean

        Dim blnRet As Boolean = True ' Para devolver un valor que nos indique si se ha procesado la tecla

        Select Case Key

            Case Parametros.Navegacion.keySalir
                ' Setting DialogResult closes the form when it is shown modally.
                Me.DialogResult = Windows.Forms.DialogResult.Cancel

            Case Parametros.Navegacion.keyBuscar

                ' FormateaGrid refers to columns by name, so it must run after CargarGrid has
                ' bound the data.
                Call CargarGrid()
                Call FormateaGrid()

            Case Parametros.Navegacion.keyImprimir
                With GCabecera
                    Dim sSQL As String
                    Dim dttDatos As DataTable

                    Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

                    ' The loop walks row handles 0 to RowCount-1, so printing follows the grid's
                    ' current sort (Fecha ascending after a load) and its auto-filter.
                    For i As Integer = 0 To .RowCount - 1
                        If .GetRowCellValue(i, "Seleccionar") Then
                            ' Each document is identified by number, series, concept ('TK' or 'FC'
                            ' from the Doc alias), year of Fecha, shop and till. Ticket, Serie and
                            ' Tienda are hidden columns but are still read here.
                            sSQL = "Ticket={0} AND Serie='{1}' AND ConceptoId='{2}' AND DATEPART(year,Fecha)={3} AND Tienda={4} AND Caja={5}"
                            sSQL = String.Format(sSQL, .GetRowCellValue(i, "Ticket"), .GetRowCellValue(i, "Serie"), .GetRowCellValue(i, "Doc"), Year(.GetRowCellValue(i, "Fecha")), .GetRowCellValue(i, "Tienda"), .GetRowCellValue(i, "Caja"))

                            ' The document's lines are fetched ordered by Posicion. Only the first
                            ' line and its Caja are passed to GenerarImpresionTicket.
                            dttDatos = VGSQL.ExecuteSQL2DT("SELECT * FROM DiarioCaja WHERE " & sSQL & " ORDER BY Posicion", False, True)
                            ' A Nothing or empty result skips that row without any message. The
                            ' argument i < .RowCount - 1 is True for every handle except the last,
                            ' whether or not later rows are ticked.
                            If Not dttDatos Is Nothing AndAlso (dttDatos.Rows.Count > 0) Then
                                ' Generamos la impresión del ticket
                                Call GenerarImpresionTicket(dttDatos.Rows(0), dttDatos.Rows(0).Item("Caja"), 1, _
                                                            False, False, False, i < .RowCount - 1, _
                                                            Parametros.Especiales.Ticket.blnDescArtxDescFam, False)

                            End If
                        End If
                    Next i

                    Me.Cursor = System.Windows.Forms.Cursors.Default
                End With


            ' If the button shows select-all, every row is ticked and the text switches to
            ' deselect-all; otherwise every row is unticked and the text switches back. After a
            ' load the text reads deselect-all, so the first F4 unticks all rows.
            Case Keys.F4
                ' Si el texto es Marcar todos...
                Dim blnEst As Boolean
                If btSeleccionar.Text = Aplicacion.CadenaTraducida("Generico", "SeleccionarTodo", "F4", False, True, False) Then
                    ' Lo marcamos para poder desmarcar los elementos
                    btSeleccionar.Text = Aplicacion.CadenaTraducida("Generico", "DesSeleccionarTodo", "F4", True, True, False)
                    blnEst = True
                Else
                    ' Lo marcamos para poder marcar los elementos
                    btSeleccionar.Text = Aplicacion.CadenaTraducida("Generico", "SeleccionarTodo", "F4", False, True, False)
                    blnEst = False
                End If
                For i As Integer = 0 To GCabecera.RowCount - 1
                    GCabecera.SetRowCellValue(i, "Seleccionar", blnEst)
                Next i

            Case Else
                ' Returning False leaves the key for the form's normal handling.
                blnRet = False ' Para indicar que no hemos procesado la tecla

        End Select

        Return blnRet

    End Function

    Private Sub FormateaGrid()

        ' The whole body sits inside a Try with an empty Catch. If any named column is missing,
        ' for example when nothing was loaded, the remaining formatting stops silently at that
        ' point.
        Try

            GCabecera.Columns("Doc").Caption = Aplicacion.CadenaTraducida("Generico", "Tipo", False)
            GCabecera.Columns("Numero").Caption = Aplicacion.CadenaTraducida("Generico", "Numero", False)
            GCabecera.Columns("Concepto").Caption = Aplicacion.CadenaTraducida("frmConsultaDiarioDeCaja", "lblConcepto", False)
            GCabecera.Columns("Fecha").Caption = Aplicacion.CadenaTraducida("Generico", "Fecha", False)
            GCabecera.Columns("Importe").Caption = Aplicacion.CadenaTraducida("Generico", "Importe", False)

            ' The company's own shop label is used when LiteralTienda is neither null nor empty;
            ' otherwise the translated default is used.
            If Not Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralTienda") Is DBNull.Value AndAlso Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralTienda") <> "" Then
                GCabecera.Columns("Tienda").Caption = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralTienda")
            Else
                GCabecera.Columns("Tienda").Caption = Aplicacion.CadenaTraducida("frmINI", "Tienda", False)
            End If
            GCabecera.Columns("Caja").Caption = Aplicacion.CadenaTraducida("frmINI", "Caja", False)


            GCabecera.Columns("Importe").DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            ' The numeric format is "n" followed by the company's decimal count. For example,
            ' DecimalesImporte 2 gives "n2", which shows 1234.5 as 1,234.50 with culture
            ' separators.
            GCabecera.Columns("Importe").DisplayFormat.FormatString = "n" & Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")

            GCabecera.Columns("Fecha").DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
            ' Fecha shows the time as well as the date, because a single day can hold many
            ' documents.
            GCabecera.Columns("Fecha").DisplayFormat.FormatString = Aplicacion.sFormatoFecha & " HH:mm"

            ' Serie, Ticket and Tienda are hidden, but the print case still reads them as keys.
            GCabecera.Columns("Serie").Visible = False
            GCabecera.Columns("Ticket").Visible = False
            GCabecera.Columns("Tienda").Visible = False

            ' Every data column is locked, which leaves Seleccionar as the only editable cell.
            GCabecera.Columns("Doc").OptionsColumn.AllowEdit = False
            GCabecera.Columns("Numero").OptionsColumn.AllowEdit = False
            GCabecera.Columns("Concepto").OptionsColumn.AllowEdit = False
            GCabecera.Columns("Fecha").OptionsColumn.AllowEdit = False
            GCabecera.Columns("Importe").OptionsColumn.AllowEdit = False
            GCabecera.Columns("Tienda").OptionsColumn.AllowEdit = False
            GCabecera.Columns("Caja").OptionsColumn.AllowEdit = False
            GCabecera.Columns("Serie").OptionsColumn.AllowEdit = False
            GCabecera.Columns("Ticket").OptionsColumn.AllowEdit = False

            TelviZa.Win.Helpers.Grid.SetFont(GCabecera, TelviZa.Win.Helpers.GridSection.Header, Parametros.PedidoCliente.Formulario.fntFuenteCabecera)
            TelviZa.Win.Helpers.Grid.SetFont(GCabecera, TelviZa.Win.Helpers.GridSection.Footer, Parametros.PedidoCliente.Formulario.fntFuenteCabecera)

            ' The auto-filter row matches these text columns by substring rather than by prefix.
            GCabecera.Columns("Doc").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
            GCabecera.Columns("Numero").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
            GCabecera.Columns("Concepto").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        Catch ex As Exception

        End Try

    End Sub

    Private Sub CargarGrid()

        ' sFechasT and sFechasF are built separately as the WHERE fragments for tickets and
        ' invoices. Each is filled only if its checkbox is ticked.
        Dim sSQL As String = "" ' Sentencia SQL de carga sin el Ticket = 0
        Dim sCajas() As String
        Dim sSeries() As String
        Dim i As Integer

        Dim dttDatos As DataTable

        Dim colBoolean As DataColumn

        Dim sFechasT As String
        Dim sFechasF As String

        sFechasT = ""
        sFechasF = ""

        colBoolean = New DataColumn()

        If ckTickets.Checked Then
            ' A reversed range is swapped rather than rejected. The upper bound is the day after
            ' the end date, compared with <=, so every time on the end date is included. For
            ' example, days 5 to 7 become Fecha >= day 5 00:00 and Fecha <= day 8 00:00. Style 103
            ' is SQL Server's dd/mm/yyyy, and InvariantCulture keeps the slashes.
            If DateDiff(DateInterval.Day, DETDesde.EditValue, DETHasta.EditValue) < 0 Then
                sFechasT = " (Fecha >=CONVERT(Datetime,'" & CDate(DETHasta.EditValue).ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "',103) AND Fecha<=CONVERT(Datetime,'" & _
                            DateAdd(DateInterval.Day, 1, CDate(DETDesde.EditValue)).ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "',103))"
            Else
                sFechasT = " (Fecha >=CONVERT(Datetime,'" & CDate(DETDesde.EditValue).ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "',103) AND Fecha<=CONVERT(Datetime,'" & _
                            DateAdd(DateInterval.Day, 1, CDate(DETHasta.EditValue)).ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "',103))"
            End If
        End If
        ' The invoice range follows the same swap and next-day bound, using the DEF editors.
        If ckFacturas.Checked Then
            If DateDiff(DateInterval.Day, DEFDesde.EditValue, DEFHasta.EditValue) < 0 Then
                sFechasF = " (Fecha >=CONVERT(Datetime,'" & CDate(DEFHasta.EditValue).ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "',103) AND Fecha<=CONVERT(Datetime,'" & _
                            DateAdd(DateInterval.Day, 1, CDate(DEFDesde.EditValue)).ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "',103))"
            Else
                sFechasF = " (Fecha >=CONVERT(Datetime,'" & CDate(DEFDesde.EditValue).ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "',103) AND Fecha<=CONVERT(Datetime,'" & _
                            DateAdd(DateInterval.Day, 1, CDate(DEFHasta.EditValue)).ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "',103))"
            End If
        End If


        ' Each till goes through Val, so a non-numeric entry becomes 0. The list is ORed inside
        ' brackets after the date fragment. For example, "1,3" appends " AND ( Caja= 1 OR Caja= 3
        ' )".
        If Not txtCaja.Text = "" Then
            sCajas = Split(txtCaja.Text, ",")
            If ckTickets.Checked Then
                If sFechasT.Length > 0 Then sFechasT = sFechasT & " AND ("
            End If
            If ckFacturas.Checked Then
                If sFechasF.Length > 0 Then sFechasF = sFechasF & " AND ("
            End If

            For i = 0 To UBound(sCajas)
                If i > 0 Then
                    If ckTickets.Checked Then
                        sFechasT = sFechasT & " OR "
                    End If
                    If ckFacturas.Checked Then
                        sFechasF = sFechasF & " OR "
                    End If
                End If
                If ckTickets.Checked Then
                    sFechasT = sFechasT & " Caja= " & Val(sCajas(i))
                End If
                If ckFacturas.Checked Then
                    sFechasF = sFechasF & " Caja= " & Val(sCajas(i))
                End If

            Next i
            If ckTickets.Checked Then
                If sFechasT.Length > 0 Then sFechasT = sFechasT & " )"
            End If

            If ckFacturas.Checked Then
                If sFechasF.Length > 0 Then sFechasF = sFechasF & " )"
            End If

        End If

        ' Series values have single quotes doubled so they stay inside the SQL literal. Spaces are
        ' not trimmed, so "A, B" compares against ' B'.
        If Not txtSerie.Text = "" Then
            sSeries = Split(txtSerie.Text, ",")

            If ckTickets.Checked Then
                If sFechasT.Length > 0 Then sFechasT = sFechasT & " AND ("
            End If
            If ckFacturas.Checked Then
                If sFechasF.Length > 0 Then sFechasF = sFechasF & " AND ("
            End If

            For i = 0 To UBound(sSeries)
                If i > 0 Then
                    If ckTickets.Checked Then
                        sFechasT = sFechasT & " OR "
                    End If
                    If ckFacturas.Checked Then
                        sFechasF = sFechasF & " OR "
                    End If
                End If
                If ckTickets.Checked Then
                    sFechasT = sFechasT & " Serie= '" & Replace(sSeries(i), "'", "''") & "'"
                End If
                If ckFacturas.Checked Then
                    sFechasF = sFechasF & " Serie= '" & Replace(sSeries(i), "'", "''") & "'"
                End If
            Next i
            If ckTickets.Checked Then
                If sFechasT.Length > 0 Then sFechasT = sFechasT & " )"
            End If

            If ckFacturas.Checked Then
                If sFechasF.Length > 0 Then sFechasF = sFechasF & " )"
            End If
        End If


        ' Rows are grouped by concept, ticket, text, date, shop, till and series, and their
        ' Importe is summed into one grid row per group. Numero joins series and number, so series
        ' A with ticket 125 shows "A-125".
        If ckTickets.Checked Then
            sSQL = "SELECT conceptoid as Doc,serie + '-' + cast(ticket as nvarchar(20)) as Numero,Concepto,Fecha,sum(importe) as Importe,Tienda,Caja,Serie,Ticket  "
            sSQL = sSQL & " FROM diariocaja "
            sSQL = sSQL & " WHERE ticket<>0 AND ConceptoId='TK'"
            sSQL = sSQL & IIf(sFechasT.Length > 0, " AND " & sFechasT, sFechasT)
            sSQL = sSQL & " GROUP BY conceptoid,ticket,concepto,fecha,tienda,caja,serie "
        End If


        ' UNION merges both selects, which share the same column list, and drops identical rows.
        If (ckTickets.Checked) AndAlso (ckFacturas.Checked) Then sSQL = sSQL & " UNION"

        If ckFacturas.Checked Then
            sSQL = sSQL & " SELECT conceptoid as Doc,serie + '-' + cast(ticket as nvarchar(20)) as Numero,Concepto,Fecha,sum(importe) as Importe,Tienda,Caja,Serie,Ticket  "
            sSQL = sSQL & " FROM diariocaja "
            sSQL = sSQL & " WHERE ticket<>0 AND ConceptoId='FC'"
            sSQL = sSQL & IIf(sFechasF.Length > 0, " AND " & sFechasF, sFechasF)
            sSQL = sSQL & " GROUP BY conceptoid,ticket,concepto,fecha,tienda,caja,serie "
        End If

        ' If neither checkbox is ticked there is no query, and the grid keeps whatever it showed
        ' before.
        If sSQL = "" Then
            Exit Sub
        End If


        ' A Nothing result leaves the grid unchanged and skips adding the selection column.
        dttDatos = VGSQL.ExecuteSQL2DT(sSQL, False, True)
        If dttDatos Is Nothing Then
            Exit Sub
        End If



        ' Adding a column with DefaultValue True to a table that already has rows fills those rows
        ' with True, so every loaded document starts ticked.
        colBoolean.DataType = System.Type.GetType("System.Boolean")
        colBoolean.ColumnName = "Seleccionar"
        colBoolean.DefaultValue = True

        dttDatos.Columns.Add(colBoolean)

        Try
            dttDatos.TableName = "Tickets"
            ' Binding the new table replaces the previous results. Sorting by Fecha ascending sets
            ' the print order, and Seleccionar cannot be sorted.
            GridPrincipal.DataSource = dttDatos

            GCabecera.Columns("Fecha").SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
            GCabecera.Columns("Seleccionar").OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.False
            GCabecera.FocusedRowHandle = 0
        Catch ex As Exception
            ' A failure while binding is reported to the user instead of being propagated.
            MsgBox("Error cargando tabla " & ex.Message)
        End Try


    End Sub
End Class
