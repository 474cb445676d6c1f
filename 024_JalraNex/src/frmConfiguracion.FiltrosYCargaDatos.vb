' Drives the article and family configuration grids of the form. CargarDatos loads the section's
' TpvArticulosConfiguracion rows into two tables: dttArticulos (EsFamilia=0, shown in DGV) and
' dttFamilias (EsFamilia=1, shown in DGVF). It also builds the one-row filter grids DGVAFiltro and
' DGVFFiltro. Every edit in a filter row, whether typed or picked from a color, font or list
' dialog, ends in CargarFiltro, which turns the row's non-empty cells into a DataView RowFilter on
' the matching table. Header clicks in a filter row sort the data grid by the same-named column,
' toggling a direction kept in each column's Tag. CargarDatos has to run before the handlers,
' because they read row 0 of the filter grids and the Tags it sets.
Imports System.ComponentModel

Partial Public Class frmConfiguracion
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Double-clicking a cell in the article filter row opens a picker suited to the column, writes
    ''' the choice into the clicked row's cell, then reapplies the filter. If the color or font
    ''' dialog is cancelled, Exit Sub skips the refilter.
    ''' </summary>
    Private Sub DGVAFiltro_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGVAFiltro.CellDoubleClick
        Dim dgrRow As DataGridViewRow
        Select Case DGVAFiltro.Columns(e.ColumnIndex).Name
            Case "CodigoDeArticulo"
                With frmListados
                    ' Lists only articles that are neither obsolete nor hidden in the TPV, with
                    ' their family description joined in for display.
                    .SQL = "SELECT CodigoDeArticulo as Articulo ,Articulos.Descripcion as Descripcion, FamiliasDeArticulos.Descripcion as Familia"
                    .SQL = .SQL + " FROM Articulos INNER JOIN FamiliasDeArticulos ON Articulos.Familia=FamiliasDeArticulos.CodigoDeFamilia WHERE Obsoleto=0 AND OcultarEnTPV=0"
                    .Caption = CadenaTraducida("Generico", "CodigoDeArticulos")
                    .AnchoCol1 = 120
                    .Origen = "Articulos"
                    .SeleccionMultiple = False
                    .RedimensionarControles()
                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                        ' SeleccionMultiple is False, but the loop still walks every selected row
                        ' and each one overwrites the same cell, so the last visited code is the
                        ' one that stays.
                        For Each dgrRow In .DGV.SelectedRows
                            DGVAFiltro.Item("CodigoDeArticulo", e.RowIndex).Value = dgrRow.Cells("Articulo").Value
                        Next
                        .Dispose()
                    End If
                End With
            Case "Color"
                If ColorDialog.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
                ' Stored as the Win32 integer with red in the low byte, so pure red becomes 255
                ' and pure blue 16711680. CargarFiltro compares this number with '='.
                DGVAFiltro.Item("Color", e.RowIndex).Value = ColorTranslator.ToWin32(ColorDialog.Color)
                ' The cell is painted in the picked color and its text in that same color, so the
                ' number is hidden and only the swatch shows.
                DGVAFiltro.Rows(e.RowIndex).Cells("Color").Style.BackColor = ColorTranslator.FromWin32(DGVAFiltro.Rows(e.RowIndex).Cells("Color").Value)
                DGVAFiltro.Rows(e.RowIndex).Cells("Color").Style.ForeColor = DGVAFiltro.Rows(e.RowIndex).Cells("Color").Style.BackColor
            Case "Fuente"
                If FontDialog.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
                ' Only the font family name is kept; the size and style chosen in the dialog are
                ' dropped.
                DGVAFiltro.Item("Fuente", e.RowIndex).Value = FontDialog.Font.Name
            Case "ColorFuente"
                If ColorDialog.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
                DGVAFiltro.Item("ColorFuente", e.RowIndex).Value = ColorTranslator.ToWin32(ColorDialog.Color)
            ' All three printer columns share one picker over TpvPerifericos rows of type 'I', and
            ' the result goes into whichever of the three was clicked.
            Case "NombrePeriferico1", "NombrePeriferico2", "NombrePeriferico3"
                With frmListados
                    .SQL = "SELECT CAST(NumeroDePeriferico AS nvarchar(5)) as Num ,NombrePeriferico as Impresora ,CAST(NumeroDeTienda AS nvarchar(10)) as Tienda , CAST(NumeroDeCaja as nvarchar(10)) as Caja FROM TpvPerifericos WHERE TipoPeriferico='I'"
                    .Caption = CadenaTraducida("Generico", "Impresora") & "s"
                    .AnchoCol1 = 100
                    .AnchoCol2 = 300
                    .Origen = "Impresoras"
                    .RedimensionarControles()
                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                        ' The value written is the form's Impresora, not a cell read from
                        ' frmListados.DGV as in the article case.
                        DGVAFiltro.Item(e.ColumnIndex, e.RowIndex).Value = Impresora
                        .Dispose()
                    End If
                End With
        End Select
        ' RefreshEdit shows the new cell value before CargarFiltro reads row 0 to rebuild the
        ' article RowFilter.
        DGVAFiltro.RefreshEdit()
        CargarFiltro(DGVAFiltro, True)
    End Sub

    ''' <summary>
    ''' Same flow as the article filter, but for the family row, whose values filter dttFamilias.
    ''' Here the CodigoDeArticulo column holds a family code, which is why its header reads Familia.
    ''' </summary>
    Private Sub DGVFFiltro_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGVFFiltro.CellDoubleClick
        Dim dgrRow As DataGridViewRow
        Select Case DGVFFiltro.Columns(e.ColumnIndex).Name
            Case "CodigoDeArticulo"
                With frmListados
                    ' Offers families with no FechaBaja or one later than today. Today's date goes
                    ' in as text, and CONVERT style 103 reads it as day/month/year.
                    .SQL = "SELECT CodigoDeFamilia as Familia ,Descripcion FROM FamiliasDeArticulos WHERE (FechaBaja is NULL Or FechaBaja>CONVERT(Datetime,'" & Now.Date.ToShortDateString & "',103))"
                    .Caption = CadenaTraducida("Generico", "Familias")
                    .AnchoCol1 = 120
                    .Origen = "Articulos"
                    .RedimensionarControles()
                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                        For Each dgrRow In .DGV.SelectedRows
                            ' The family code goes into CodigoDeArticulo because families and
                            ' articles share the TpvArticulosConfiguracion columns.
                            DGVFFiltro.Item("CodigoDeArticulo", e.RowIndex).Value = dgrRow.Cells("Familia").Value
                        Next
                        .Dispose()
                    End If
                End With
            Case "Color"
                If ColorDialog.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
                DGVFFiltro.Item("Color", e.RowIndex).Value = ColorTranslator.ToWin32(ColorDialog.Color)
                DGVFFiltro.Rows(e.RowIndex).Cells("Color").Style.BackColor = ColorTranslator.FromWin32(DGVFFiltro.Rows(e.RowIndex).Cells("Color").Value)
                DGVFFiltro.Rows(e.RowIndex).Cells("Color").Style.ForeColor = DGVFFiltro.Rows(e.RowIndex).Cells("Color").Style.BackColor
            Case "Fuente"
                If FontDialog.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
                DGVFFiltro.Item("Fuente", e.RowIndex).Value = FontDialog.Font.Name

            Case "ColorFuente"
                If ColorDialog.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
                DGVFFiltro.Item("ColorFuente", e.RowIndex).Value = ColorTranslator.ToWin32(ColorDialog.Color)

            Case "NombrePeriferico1", "NombrePeriferico2", "NombrePeriferico3"
                With frmListados
                    .SQL = "SELECT CAST(NumeroDePeriferico AS nvarchar(5)) as Num ,NombrePeriferico as Impresora ,CAST(NumeroDeTienda AS nvarchar(10)) as Tienda , CAST(NumeroDeCaja as nvarchar(10)) as Caja FROM TpvPerifericos WHERE TipoPeriferico='I'"
                    .Caption = CadenaTraducida("Generico", "Impresora") & "s"
                    .AnchoCol1 = 100
                    .AnchoCol2 = 300
                    .Origen = "Impresoras"
                    .RedimensionarControles()
                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                        DGVFFiltro.Item(e.ColumnIndex, e.RowIndex).Value = Impresora
                        .Dispose()
                    End If
                End With
        End Select
        DGVFFiltro.RefreshEdit()
        ' False selects dttFamilias as the table whose RowFilter is rebuilt.
        CargarFiltro(DGVFFiltro, False)

    End Sub

    ''' <summary>
    ''' Clicking a header in the family filter row sorts the family grid DGVF below it, not the
    ''' filter row, so the DGVF column is looked up by the name of the clicked filter column.
    ''' </summary>
    Private Sub DGVFFiltro_ColumnHeaderMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DGVFFiltro.ColumnHeaderMouseClick
        ' Right and middle clicks do nothing.
        If e.Button <> MouseButtons.Left Then Exit Sub

        With DGVF
            ' Every filter column also exists in DGVF, since both come from queries over the same
            ' table, so the lookup by name finds a column.
            Dim columna As DataGridViewColumn = .Columns(DGVFFiltro.Columns(e.ColumnIndex).Name)
            ' Tags start as Ascending in CargarDatos, so the first click sorts descending, the
            ' second ascending, and so on. Each column keeps its own direction.
            If columna.Tag = ListSortDirection.Ascending Then
                .Sort(columna, ListSortDirection.Descending)
                columna.Tag = ListSortDirection.Descending
            Else
                .Sort(columna, ListSortDirection.Ascending)
                columna.Tag = ListSortDirection.Ascending
            End If
        End With
    End Sub

    ''' <summary>
    ''' Clicking a header in the article filter row sorts the article grid DGV, matching the
    ''' column by name, as with DGVF above.
    ''' </summary>
    Private Sub DGVAFiltro_ColumnHeaderMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DGVAFiltro.ColumnHeaderMouseClick
        If e.Button <> MouseButtons.Left Then Exit Sub
        With DGV
            ' The column is taken from DGV, the article grid, so the sort direction lives in that
            ' grid's column Tag.
            Dim columna As DataGridViewColumn = .Columns(DGVAFiltro.Columns(e.ColumnIndex).Name)
            If columna.Tag = ListSortDirection.Ascending Then
                .Sort(columna, ListSortDirection.Descending)
                columna.Tag = ListSortDirection.Descending
            Else
                .Sort(columna, ListSortDirection.Ascending)
                columna.Tag = ListSortDirection.Ascending
            End If
        End With
    End Sub

    Private Sub DGVAFiltro_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGVAFiltro.CurrentCellDirtyStateChanged
        ' Committing on every dirty change pushes a keystroke or checkbox toggle into the cell at
        ' once. The article filter therefore follows the user while typing instead of waiting for
        ' the cell to be left.
        DGVAFiltro.CommitEdit(DataGridViewDataErrorContexts.Commit)
        CargarFiltro(DGVAFiltro, True)
    End Sub

    Private Sub DGVFFiltro_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGVFFiltro.CurrentCellDirtyStateChanged
        ' Same immediate commit and refilter for the family row.
        DGVFFiltro.CommitEdit(DataGridViewDataErrorContexts.Commit)
        CargarFiltro(DGVFFiltro, False)
    End Sub

    ''' <summary>
    ''' Restyles a filter cell after its value is validated. Only row 0 is touched because the
    ''' filter table holds a single row.
    ''' </summary>
    Private Sub DGVAFiltro_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGVAFiltro.CellValidated
        With DGVAFiltro
            Select Case .Columns(e.ColumnIndex).Name
                Case "Color", "ColorFuente"
                    ' A blank color cell goes back to black on white; a set one is painted fully
                    ' in its color, hiding the number as in the double-click handler.
                    If .Rows(0).Cells(e.ColumnIndex).Value IsNot DBNull.Value Then
                        .Rows(0).Cells(e.ColumnIndex).Style.BackColor = ColorTranslator.FromWin32(.Rows(0).Cells(e.ColumnIndex).Value)
                        .Rows(0).Cells(e.ColumnIndex).Style.ForeColor = ColorTranslator.FromWin32(.Rows(0).Cells(e.ColumnIndex).Value)
                    Else
                        .Rows(0).Cells(e.ColumnIndex).Style.BackColor = Color.White
                        .Rows(0).Cells(e.ColumnIndex).Style.ForeColor = Color.Black
                    End If
                Case "Fuente"
                    If .Rows(0).Cells("Fuente").Value IsNot DBNull.Value Then
                        Dim fuente As Font
                        ' Previews the chosen family at 11 points bold, taking the name from the
                        ' cell as text.
                        fuente = New Font(.Rows(0).Cells("Fuente").Value.ToString, 11, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                        ' The previous cell font is disposed only after the new one is assigned,
                        ' so the cell never refers to a disposed font.
                        Dim anterior As Font = .Rows(0).Cells("Fuente").Style.Font
                        .Rows(0).Cells("Fuente").Style.Font = fuente
                        If anterior IsNot Nothing Then anterior.Dispose()
                    End If
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Mirror of DGVAFiltro_CellValidated for the family filter row.
    ''' </summary>
    Private Sub DGVFFiltro_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGVFFiltro.CellValidated
        With DGVFFiltro
            Select Case .Columns(e.ColumnIndex).Name
                Case "Color", "ColorFuente"
                    If .Rows(0).Cells(e.ColumnIndex).Value IsNot DBNull.Value Then
                        .Rows(0).Cells(e.ColumnIndex).Style.BackColor = ColorTranslator.FromWin32(.Rows(0).Cells(e.ColumnIndex).Value)
                        .Rows(0).Cells(e.ColumnIndex).Style.ForeColor = ColorTranslator.FromWin32(.Rows(0).Cells(e.ColumnIndex).Value)
                    Else
                        .Rows(0).Cells(e.ColumnIndex).Style.BackColor = Color.White
                        .Rows(0).Cells(e.ColumnIndex).Style.ForeColor = Color.Black
                    End If
                Case "Fuente"
                    If .Rows(0).Cells("Fuente").Value IsNot DBNull.Value Then
                        Dim fuente As Font
                        fuente = New Font(.Rows(0).Cells("Fuente").Value.ToString, 11, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                        Dim anterior As Font = .Rows(0).Cells("Fuente").Style.Font
                        .Rows(0).Cells("Fuente").Style.Font = fuente
                        If anterior IsNot Nothing Then anterior.Dispose()
                    End If
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Builds a RowFilter from row 0 of a filter grid and applies it to dttArticulos when
    ''' bEsArticulo is True, otherwise to dttFamilias. Each non-empty cell adds one criterion,
    ''' joined with AND. When all cells are empty the filter is an empty string and every row is
    ''' shown.
    ''' </summary>
    Private Sub CargarFiltro(ByVal MiDGV As DataGridView, ByVal bEsArticulo As Boolean)
        Dim StrCriteriofinal As String = ""
        With MiDGV
            For i As Integer = 0 To .Columns.Count - 1
                ' A DBNull cell gives an empty string from ToString, so untouched cells add no
                ' criterion.
                If .Rows(0).Cells(i).Value.ToString.Length > 0 Then
                    Select Case .Columns(i).Name
                        ' Ocultar filters only when checked, adding 'Ocultar =True'. An unchecked
                        ' box adds nothing, so hidden and visible rows both show.
                        Case "Ocultar"
                            If .Rows(0).Cells(.Columns(i).Name).Value IsNot DBNull.Value Then
                                If .Rows(0).Cells(.Columns(i).Name).Value = True Then
                                    ' IIf prefixes ' AND ' only when a criterion is already
                                    ' present; for example, Color then Descripcion gives 'Color
                                    ' =255 AND Descripcion like ...'.
                                    StrCriteriofinal = StrCriteriofinal & IIf(StrCriteriofinal.Length > 0, " AND " & .Columns(i).Name & " =" & .Rows(0).Cells(.Columns(i).Name).Value, .Columns(i).Name & " =" & .Rows(0).Cells(.Columns(i).Name).Value)
                                End If
                            End If
                        Case "Color", "ColorFuente"
                            ' Colors match exactly on the stored Win32 integer, e.g. 'Color =255'.
                            StrCriteriofinal = StrCriteriofinal & IIf(StrCriteriofinal.Length > 0, " AND " & .Columns(i).Name & " =" & .Rows(0).Cells(.Columns(i).Name).Value, .Columns(i).Name & " =" & .Rows(0).Cells(.Columns(i).Name).Value)
                        Case Else
                            ' Other columns match as text prefixes, with single quotes doubled:
                            ' typing O'B in Descripcion gives Descripcion like 'O''B%'.
                            StrCriteriofinal = StrCriteriofinal & IIf(StrCriteriofinal.Length > 0, " AND " & .Columns(i).Name & " like '" & .Rows(0).Cells(.Columns(i).Name).Value.ToString.Replace("'", "''") & "%'", .Columns(i).Name & " like '" & .Rows(0).Cells(.Columns(i).Name).Value.ToString.Replace("'", "''") & "%'")
                    End Select
                End If
            Next
        End With
        ' The criteria use the filter grid's column names, which all exist in both data tables
        ' because every query reads the same table.
        If bEsArticulo Then
            dttArticulos.DefaultView.RowFilter = StrCriteriofinal
        Else
            dttFamilias.DefaultView.RowFilter = StrCriteriofinal
        End If
    End Sub

    ''' <summary>
    ''' Loads the current Seccion's article and family configuration rows and binds them to DGV and
    ''' DGVF. It then prepares the two one-row filter grids; the handlers above rely on those filter
    ''' rows and on the sort Tags set here.
    ''' </summary>
    Private Sub CargarDatos()
        dttArticulos = New DataTable
        dttFamilias = New DataTable
        ' PosicionBarra is cast to text so that the LIKE prefix criterion from CargarFiltro can
        ' apply to it.
        Dim strQuery As String = "SELECT CodigoDeArticulo,Descripcion,CAST(PosicionBarra as nvarchar(5)) as PosicionBarra,Color,Fuente,ColorFuente,NumeroPeriferico1,NombrePeriferico1,TiendaPeriferico1,CajaPeriferico1,"
        strQuery = strQuery & "NumeroPeriferico2,NombrePeriferico2,TiendaPeriferico2,CajaPeriferico2,NumeroPeriferico3,NombrePeriferico3,TiendaPeriferico3,CajaPeriferico3, Ocultar,"
        ' Seccion has its quotes doubled before it goes into the literal, and EsFamilia=0 keeps
        ' articles only.
        strQuery = strQuery & "EsFamilia,SeccionId,DocumentoPeriferico1,DocumentoPeriferico2,DocumentoPeriferico3 FROM TpvArticulosConfiguracion WHERE SeccionId='" & Replace(Seccion, "'", "''") & "' AND EsFamilia=0"
        dttArticulos = VGSQL.ExecuteSQL2DT(strQuery, False, True)

        strQuery = "SELECT CodigoDeArticulo,Descripcion,CAST(PosicionBarra as nvarchar(5)) as PosicionBarra,Color,Fuente,ColorFuente,NumeroPeriferico1,NombrePeriferico1,TiendaPeriferico1,CajaPeriferico1,"
        strQuery = strQuery & "NumeroPeriferico2,NombrePeriferico2,TiendaPeriferico2,CajaPeriferico2,NumeroPeriferico3,NombrePeriferico3,TiendaPeriferico3,CajaPeriferico3, Ocultar,"
        ' Same columns as the article query, differing only in EsFamilia=1, so both grids and both
        ' filter rows share one column layout.
        strQuery = strQuery & "EsFamilia,SeccionId,DocumentoPeriferico1,DocumentoPeriferico2,DocumentoPeriferico3 FROM TpvArticulosConfiguracion WHERE SeccionId='" & Replace(Seccion, "'", "''") & "' AND EsFamilia=1"
        dttFamilias = VGSQL.ExecuteSQL2DT(strQuery, False, True)

        DGV.DataSource = dttArticulos
        ' The printer numbers, shops, tills, documents and section stay bound but hidden; only
        ' names and display settings are shown.
        DGV.Columns("EsFamilia").Visible = False
        DGV.Columns("NumeroPeriferico1").Visible = False
        DGV.Columns("TiendaPeriferico1").Visible = False
        DGV.Columns("CajaPeriferico1").Visible = False
        DGV.Columns("NumeroPeriferico2").Visible = False
        DGV.Columns("TiendaPeriferico2").Visible = False
        DGV.Columns("CajaPeriferico2").Visible = False
        DGV.Columns("NumeroPeriferico3").Visible = False
        DGV.Columns("TiendaPeriferico3").Visible = False
        DGV.Columns("CajaPeriferico3").Visible = False
        DGV.Columns("SeccionId").Visible = False
        DGV.Columns("DocumentoPeriferico1").Visible = False
        DGV.Columns("DocumentoPeriferico2").Visible = False
        DGV.Columns("DocumentoPeriferico3").Visible = False
        DGV.Columns("Descripcion").Width = DGV.Columns("Descripcion").Width * 2
        DGV.Columns("Descripcion").ReadOnly = True

        DGVF.DataSource = dttFamilias
        DGVF.Columns("EsFamilia").Visible = False
        DGVF.Columns("NumeroPeriferico1").Visible = False
        DGVF.Columns("TiendaPeriferico1").Visible = False
        DGVF.Columns("CajaPeriferico1").Visible = False
        DGVF.Columns("NumeroPeriferico2").Visible = False
        DGVF.Columns("TiendaPeriferico2").Visible = False
        DGVF.Columns("CajaPeriferico2").Visible = False
        DGVF.Columns("NumeroPeriferico3").Visible = False
        DGVF.Columns("TiendaPeriferico3").Visible = False
        DGVF.Columns("CajaPeriferico3").Visible = False
        DGVF.Columns("SeccionId").Visible = False
        DGVF.Columns("DocumentoPeriferico1").Visible = False
        DGVF.Columns("DocumentoPeriferico2").Visible = False
        DGVF.Columns("DocumentoPeriferico3").Visible = False
        DGVF.Columns("Descripcion").Width = DGVF.Columns("Descripcion").Width * 2
        DGVF.Columns("Descripcion").ReadOnly = True
        'fin inicializar datos de grid
        DGVF.Columns("NombrePeriferico1").ReadOnly = True
        DGV.Columns("NombrePeriferico1").ReadOnly = True

        'filtro
        dttFiltroF = New DataTable
        dttFiltroA = New DataTable
        Dim dtrFiltroF As DataRow
        Dim dtrFiltroA As DataRow

        Dim strQueryFiltro As String = ""
        Dim dttFont As Font
        dttFont = New Font("Tahoma", 10, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
        strQueryFiltro = "SELECT CodigoDeArticulo,Descripcion,CAST(PosicionBarra as nvarchar(5)) as PosicionBarra,Color,Fuente,ColorFuente,NombrePeriferico1,NombrePeriferico2,NombrePeriferico3,Ocultar "
        ' 1<>1 returns no rows, only the column schema, giving an empty table shaped like the
        ' filter row.
        strQueryFiltro = strQueryFiltro & " FROM TpvArticulosConfiguracion WHERE 1<>1"
        dttFiltroF = VGSQL.ExecuteSQL2DT(strQueryFiltro, False, True)
        DGVFFiltro.DataSource = dttFiltroF

        ' A single blank row with DBNull in every cell becomes the filter row that every handler
        ' reads as Rows(0).
        dtrFiltroF = dttFiltroF.NewRow
        dttFiltroF.Rows.Add(dtrFiltroF)
        ' Sets every DGVF column to Ascending, so the first header click in the family filter
        ' sorts descending.
        For i As Integer = 0 To DGVF.Columns.Count - 1
            DGVF.Columns(i).Tag = ListSortDirection.Ascending
        Next
        With DGVFFiltro
            ' Both fonts derive from Tahoma 10: bold for headers, regular for cells.
            .ColumnHeadersDefaultCellStyle.Font = New Font(dttFont, FontStyle.Bold)
            .RowsDefaultCellStyle.Font = New Font(dttFont, FontStyle.Regular)
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .MultiSelect = False
            .ReadOnly = False
            .AllowUserToResizeRows = False
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            .AllowUserToResizeColumns = False
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToOrderColumns = False
            ' This later CellSelect setting replaces the FullRowSelect set above.
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            ' EditOnEnter puts a cell into edit mode as soon as it is entered, which, together
            ' with the dirty-state handler, makes the filter react while typing.
            .EditMode = DataGridViewEditMode.EditOnEnter
            ' Selected filter cells are drawn black on white instead of the default highlight
            ' colors.
            .RowsDefaultCellStyle.SelectionBackColor = Color.White
            .RowsDefaultCellStyle.SelectionForeColor = Color.Black
            ' In this grid the CodigoDeArticulo column holds a family code, so its header reads
            ' Familia.
            .Columns("CodigoDeArticulo").HeaderText = CadenaTraducida("Generico", "Familia")
            .Columns("Descripcion").HeaderText = CadenaTraducida("Generico", "Descripcion")
            .Columns("PosicionBarra").HeaderText = CadenaTraducida("Generico", "Posicion")
            .Columns("Color").HeaderText = CadenaTraducida("Generico", "Color")
            .Columns("Fuente").HeaderText = CadenaTraducida("Generico", "Fuente")
            .Columns("ColorFuente").HeaderText = CadenaTraducida("Generico", "Color") & " " & CadenaTraducida("Generico", "Fuente")
            .Columns("NombrePeriferico1").HeaderText = CadenaTraducida("Generico", "Impresora") & "1"
            .Columns("NombrePeriferico2").HeaderText = CadenaTraducida("Generico", "Impresora") & "2"
            .Columns("NombrePeriferico3").HeaderText = CadenaTraducida("Generico", "Impresora") & "3"
            .Columns("Ocultar").HeaderText = CadenaTraducida("Generico", "Ocultar")
            .Columns("Descripcion").Width = .Columns("Descripcion").Width * 2
        End With

        ' A second, separate table from the same schema query, so the article and family filter
        ' rows never share values.
        dttFiltroA = VGSQL.ExecuteSQL2DT(strQueryFiltro, False, True)
        DGVAFiltro.DataSource = dttFiltroA

        dtrFiltroA = dttFiltroA.NewRow
        dttFiltroA.Rows.Add(dtrFiltroA)
        ' Same initial Ascending Tags for DGV, used by the article header-click sort.
        For i As Integer = 0 To DGV.Columns.Count - 1
            DGV.Columns(i).Tag = ListSortDirection.Ascending
        Next
        With DGVAFiltro
            .ColumnHeadersDefaultCellStyle.Font = New Font(dttFont, FontStyle.Bold)
            .RowsDefaultCellStyle.Font = New Font(dttFont, FontStyle.Regular)
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .MultiSelect = False
            .ReadOnly = False
            .AllowUserToResizeRows = False
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            .AllowUserToResizeColumns = False
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToOrderColumns = False
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            .EditMode = DataGridViewEditMode.EditOnEnter
            .RowsDefaultCellStyle.SelectionBackColor = Color.White
            .RowsDefaultCellStyle.SelectionForeColor = Color.Black
            ' Unlike the family row, the code column here is titled as an article code.
            .Columns("CodigoDeArticulo").HeaderText = CadenaTraducida("Generico", "CodigoDeArticulo")
            .Columns("Descripcion").HeaderText = CadenaTraducida("Generico", "Descripcion")
            .Columns("PosicionBarra").HeaderText = CadenaTraducida("Generico", "Posicion")
            .Columns("Color").HeaderText = CadenaTraducida("Generico", "Color")
            .Columns("Fuente").HeaderText = CadenaTraducida("Generico", "Fuente")
            .Columns("ColorFuente").HeaderText = CadenaTraducida("Generico", "Color") & " " & CadenaTraducida("Generico", "Fuente")
            .Columns("NombrePeriferico1").HeaderText = CadenaTraducida("Generico", "Impresora") & "1"
            .Columns("NombrePeriferico2").HeaderText = CadenaTraducida("Generico", "Impresora") & "2"
            .Columns("NombrePeriferico3").HeaderText = CadenaTraducida("Generico", "Impresora") & "3"
            .Columns("Ocultar").HeaderText = CadenaTraducida("Generico", "Ocultar")
            .Columns("Descripcion").Width = .Columns("Descripcion").Width * 2
        End With
    End Sub
End Class
