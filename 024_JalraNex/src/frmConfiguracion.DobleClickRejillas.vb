' Handles events on two grids of the configuration form: DGVF, whose rows are article families,
' and DGV, whose rows are single articles, each row carrying a display colour, a font, a font
' colour and up to three printers. Double-clicking the code column opens the shared frmListados
' picker and appends every chosen code not already present to dttFamilias or dttArticulos.
' Double-clicking a style column opens a colour or font dialog and writes the result into the
' clicked row, while the printer columns reuse the picker over TpvPerifericos. CellEnter locks and
' unlocks columns depending on whether the row has a code, DataError shows conversion errors and
' rolls the edit back, and DataBindingComplete repaints DGVF from the stored style values.
Imports System.Data.Sql
Imports System.Data.SqlClient

Partial Public Class frmConfiguracion
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Picks the action from the Name of the double-clicked column, so renaming a grid column
    ''' silently disables its double-click behaviour; columns not listed in the Select Case do
    ''' nothing.
    ''' </summary>
    Private Sub DGVF_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGVF.CellDoubleClick
        Dim strColumna As String
        strColumna = DGVF.Columns(e.ColumnIndex).Name
        Select Case strColumna
            'AÑADIR UN ARTICULO A TRAVES DE UN RECUADRO DE BUSQUEDA
            Case "CodigoDeArticulo"
                ' bNoValidar stays True while the picker is open and the new rows are added, and
                ' is set back to False afterwards whatever the dialog result.
                bNoValidar = True
                With frmListados
                    ' Lists only families with no FechaBaja or with one later than today; today's
                    ' date is sent as text through the current culture's short date format and
                    ' read back by SQL Server with style 103 (dd/mm/yyyy), so the two must agree
                    ' for the filter to hold.
                    .SQL = "SELECT CodigoDeFamilia as Familia ,Descripcion " & _
                            "FROM FamiliasDeArticulos WHERE (FechaBaja is NULL Or FechaBaja>CONVERT(Datetime,'" & Now.Date.ToShortDateString & "',103))"
                    .Caption = CadenaTraducida("Generico", "Familias")
                    .AnchoCol1 = 120
                    .Origen = "Articulos"
                    ' Multiple selection lets one pass of the picker add several families at once;
                    ' each selected row is handled by the loop below.
                    .SeleccionMultiple = True
                    .RedimensionarControles()
                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                        Dim fila As Windows.Forms.DataGridViewRow
                        Dim drResultados() As DataRow
                        Dim drNew As DataRow

                        ' Family codes from the picker's "Familia" column are stored in the
                        ' CodigoDeArticulo column, so families and articles share one key column
                        ' and are told apart by EsFamilia.
                        For Each fila In .DGV.SelectedRows
                            ' Skips codes already in the table, so picking the same family twice
                            ' adds it once; apostrophes are doubled so the code fits inside the
                            ' quoted filter, for example O'B becomes 'O''B'.
                            drResultados = dttFamilias.Select("CodigoDeArticulo='" & Replace(fila.Cells("Familia").Value & "", "'", "''") & "'")
                            If drResultados.Length = 0 Then
                                drNew = dttFamilias.NewRow
                                drNew("CodigoDeArticulo") = fila.Cells("Familia").Value
                                drNew("Descripcion") = fila.Cells("Descripcion").Value
                                drNew("EsFamilia") = True
                                drNew("Ocultar") = False
                                ' New rows take the section currently held in Seccion, so the row
                                ' belongs to whichever section is active when the picker closes.
                                drNew("SeccionId") = Seccion
                                dttFamilias.Rows.Add(drNew)
                            End If
                        Next
                        ' RefreshEdit makes the grid show the rows just added to its table without
                        ' waiting for the user to leave the cell.
                        DGVF.RefreshEdit()
                        .Dispose()
                    End If
                End With
                bNoValidar = False

                'ABRE AUTOMATICAMENTE EL SELECTOR DE COLOR
            Case "Color"
                ' Gives up only when no row is selected and the current row's code is DBNull; an
                ' empty-string code does not stop the dialog here, while CellEnter treats empty
                ' and DBNull alike.
                If DGVF.SelectedRows.Count = 0 AndAlso DGVF.Rows(DGVF.CurrentRow.Index).Cells("CodigoDeArticulo").Value Is DBNull.Value Then Exit Sub
                If ColorDialog.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
                ' Stores the colour as a Win32 integer with red in the low byte, so pure red is
                ' saved as 255 and pure blue as 16711680; DataBindingComplete turns it back with
                ' FromWin32.
                DGVF.Item("Color", e.RowIndex).Value = System.Drawing.ColorTranslator.ToWin32(ColorDialog.Color)
                DGVF.RefreshEdit()
                'ABRE AUTOMATICAMENTE EL SELECTOR DE FUENTE
            Case "Fuente"
                If DGVF.SelectedRows.Count = 0 AndAlso DGVF.Rows(DGVF.CurrentRow.Index).Cells("CodigoDeArticulo").Value Is DBNull.Value Then Exit Sub
                ' The dialog opens on the font already shown in the current row's Fuente cell, so
                ' accepting without changes keeps that style.
                FontDialog.Font = DGVF.Rows(DGVF.CurrentRow.Index).Cells("Fuente").Style.Font
                If FontDialog.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
                ' Saves the font as Name;Size;Style with any decimal comma turned into a point,
                ' for example Tahoma at 11,25 bold becomes "Tahoma;11.25;Bold"; this text is what
                ' StrFont2Font receives when the grid is repainted.
                DGVF.Item("Fuente", e.RowIndex).Value = FontDialog.Font.Name & ";" & Replace(FontDialog.Font.Size, ",", ".") & ";" & FontDialog.Font.Style.ToString
                DGVF.RefreshEdit()
                'ABRE AUTOMATICAMENTE EL SELECTOR DE COLOR PARA LA FUENTE
            Case "ColorFuente"
                If DGVF.SelectedRows.Count = 0 AndAlso DGVF.Rows(DGVF.CurrentRow.Index).Cells("CodigoDeArticulo").Value Is DBNull.Value Then Exit Sub
                If ColorDialog.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
                ' Same Win32 integer encoding as the Color column; this value sets the text colour
                ' of the Descripcion cell when DGVF is repainted.
                DGVF.Item("ColorFuente", e.RowIndex).Value = System.Drawing.ColorTranslator.ToWin32(ColorDialog.Color)
                DGVF.RefreshEdit()

            ' Each of the three printer slots fills its own set of five columns (number, name,
            ' shop, till and document), so the three cases differ only in the column suffix.
            Case "NombrePeriferico1"
                If DGVF.SelectedRows.Count = 0 AndAlso DGVF.Rows(DGVF.CurrentRow.Index).Cells("CodigoDeArticulo").Value Is DBNull.Value Then Exit Sub

                With frmListados
                    ' Lists only peripherals of type 'I', with the numeric columns cast to text so
                    ' the picker shows them as plain strings.
                    .SQL = "SELECT CAST(NumeroDePeriferico AS nvarchar(5)) as Num ,NombrePeriferico as Impresora ,CAST(NumeroDeTienda AS nvarchar(10)) as Tienda , CAST(NumeroDeCaja as nvarchar(10)) as Caja " & _
                            "FROM TpvPerifericos WHERE TipoPeriferico='I'"
                    .Caption = CadenaTraducida("Generico", "Impresora") & "s"
                    .AnchoCol1 = 100
                    .AnchoCol2 = 300
                    .Origen = "Impresoras"
                    .RedimensionarControles()
                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                        ' The values held in Periferico, Impresora, Tienda, Caja and Plantilla
                        ' when the picker returns OK are copied into slot 1 of the clicked row.
                        DGVF.Item("NumeroPeriferico1", e.RowIndex).Value = Periferico
                        DGVF.Item("NombrePeriferico1", e.RowIndex).Value = Impresora
                        DGVF.Item("TiendaPeriferico1", e.RowIndex).Value = Tienda
                        DGVF.Item("CajaPeriferico1", e.RowIndex).Value = Caja
                        DGVF.Item("DocumentoPeriferico1", e.RowIndex).Value = Plantilla
                        ' A printer with a non-empty document is shown in blue, the same marking
                        ' DataBindingComplete gives rows whose DocumentoPeriferico1 is not DBNull.
                        If Not Plantilla Is Nothing AndAlso Plantilla <> "" Then DGVF.Item("NombrePeriferico1", e.RowIndex).Style.ForeColor = System.Drawing.Color.Blue
                        .Dispose()
                    End If
                End With
                DGVF.RefreshEdit()

            ' Same as slot 1, writing into the columns ending in 2.
            Case "NombrePeriferico2"
                If DGVF.SelectedRows.Count = 0 AndAlso DGVF.Rows(DGVF.CurrentRow.Index).Cells("CodigoDeArticulo").Value Is DBNull.Value Then Exit Sub

                With frmListados
                    .SQL = "SELECT CAST(NumeroDePeriferico AS nvarchar(5)) as Num ,NombrePeriferico as Impresora ,CAST(NumeroDeTienda AS nvarchar(10)) as Tienda , CAST(NumeroDeCaja as nvarchar(10)) as Caja " & _
                            "FROM TpvPerifericos WHERE TipoPeriferico='I'"
                    .Caption = CadenaTraducida("Generico", "Impresora") & "s"
                    .AnchoCol1 = 100
                    .AnchoCol2 = 300
                    .Origen = "Impresoras"
                    .RedimensionarControles()
                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                        DGVF.Item("NumeroPeriferico2", e.RowIndex).Value = Periferico
                        DGVF.Item("NombrePeriferico2", e.RowIndex).Value = Impresora
                        DGVF.Item("TiendaPeriferico2", e.RowIndex).Value = Tienda
                        DGVF.Item("CajaPeriferico2", e.RowIndex).Value = Caja
                        DGVF.Item("DocumentoPeriferico2", e.RowIndex).Value = Plantilla
                        If Not Plantilla Is Nothing AndAlso Plantilla <> "" Then DGVF.Item("NombrePeriferico2", e.RowIndex).Style.ForeColor = System.Drawing.Color.Blue
                        .Dispose()
                    End If
                End With
                DGVF.RefreshEdit()

            ' Same as slot 1, writing into the columns ending in 3.
            Case "NombrePeriferico3"
                If DGVF.SelectedRows.Count = 0 AndAlso DGVF.Rows(DGVF.CurrentRow.Index).Cells("CodigoDeArticulo").Value Is DBNull.Value Then Exit Sub

                With frmListados
                    .SQL = "SELECT CAST(NumeroDePeriferico AS nvarchar(5)) as Num ,NombrePeriferico as Impresora ,CAST(NumeroDeTienda AS nvarchar(10)) as Tienda , CAST(NumeroDeCaja as nvarchar(10)) as Caja " & _
                            "FROM TpvPerifericos WHERE TipoPeriferico='I'"
                    .Caption = CadenaTraducida("Generico", "Impresora") & "s"
                    .AnchoCol1 = 100
                    .AnchoCol2 = 300
                    .Origen = "Impresoras"
                    .RedimensionarControles()
                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                        DGVF.Item("NumeroPeriferico3", e.RowIndex).Value = Periferico
                        DGVF.Item("NombrePeriferico3", e.RowIndex).Value = Impresora
                        DGVF.Item("TiendaPeriferico3", e.RowIndex).Value = Tienda
                        DGVF.Item("CajaPeriferico3", e.RowIndex).Value = Caja
                        DGVF.Item("DocumentoPeriferico3", e.RowIndex).Value = Plantilla
                        If Not Plantilla Is Nothing AndAlso Plantilla <> "" Then DGVF.Item("NombrePeriferico3", e.RowIndex).Style.ForeColor = System.Drawing.Color.Blue
                        .Dispose()
                    End If
                End With
                DGVF.RefreshEdit()

        End Select
    End Sub
    ''' <summary>
    ''' Mirrors the DGVF handler for the articles grid, except that the code column lists articles
    ''' and marks new rows with EsFamilia False.
    ''' </summary>
    Private Sub DGV_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellDoubleClick
        Dim strColumna As String
        strColumna = DGV.Columns(e.ColumnIndex).Name
        Select Case strColumna
            'AÑADIR UN ARTICULO A TRAVES DE UN RECUADRO DE BUSQUEDA
            Case "CodigoDeArticulo"
                bNoValidar = True
                With frmListados
                    ' When TallasActivadas is set, articles come from ArticulosModelo instead of
                    ' Articulos; both queries leave out obsolete articles and those hidden in the
                    ' TPV and join families to show the family description.
                    If TallasActivadas Then
                        .SQL = "SELECT CodigoDeArticulo as Articulo ,ArticulosModelo.Descripcion as Descripcion, FamiliasDeArticulos.Descripcion as Familia"
                        .SQL = .SQL & " FROM ArticulosModelo INNER JOIN FamiliasDeArticulos ON ArticulosModelo.Familia=FamiliasDeArticulos.CodigoDeFamilia WHERE Obsoleto=0 AND OcultarEnTPV=0"
                    Else
                        .SQL = "SELECT CodigoDeArticulo as Articulo ,Articulos.Descripcion as Descripcion, FamiliasDeArticulos.Descripcion as Familia"
                        .SQL = .SQL & " FROM Articulos INNER JOIN FamiliasDeArticulos ON Articulos.Familia=FamiliasDeArticulos.CodigoDeFamilia WHERE Obsoleto=0 AND OcultarEnTPV=0"
                    End If
                    .Caption = CadenaTraducida("Generico", "CodigoDeArticulos")
                    .AnchoCol1 = 120
                    .Origen = "Articulos"
                    .SeleccionMultiple = True
                    .RedimensionarControles()
                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                        Dim fila As Windows.Forms.DataGridViewRow
                        Dim drResultados() As DataRow
                        Dim drNew As DataRow

                        For Each fila In .DGV.SelectedRows
                            ' Article codes come from the picker's "Articulo" column; a code
                            ' already in dttArticulos is skipped, with apostrophes doubled as in
                            ' the families grid.
                            drResultados = dttArticulos.Select("CodigoDeArticulo='" & Replace(fila.Cells("Articulo").Value & "", "'", "''") & "'")
                            If drResultados.Length = 0 Then
                                drNew = dttArticulos.NewRow
                                drNew("CodigoDeArticulo") = fila.Cells("Articulo").Value
                                drNew("Descripcion") = fila.Cells("Descripcion").Value
                                ' EsFamilia False marks the row as a single article, the
                                ' counterpart of the True set for rows added to the families grid.
                                drNew("EsFamilia") = False
                                drNew("Ocultar") = False
                                drNew("SeccionId") = Seccion
                                dttArticulos.Rows.Add(drNew)
                            End If
                        Next
                        DGV.RefreshEdit()
                        .Dispose()
                    End If
                End With
                bNoValidar = False

                'ABRE AUTOMATICAMENTE EL SELECTOR DE COLOR
            Case "Color"
                ' Same guard as in DGVF: the dialog is skipped only when nothing is selected and
                ' the current row's code is DBNull.
                If DGV.SelectedRows.Count = 0 AndAlso DGV.Rows(DGV.CurrentRow.Index).Cells("CodigoDeArticulo").Value Is DBNull.Value Then Exit Sub
                If ColorDialog.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
                DGV.Item("Color", e.RowIndex).Value = System.Drawing.ColorTranslator.ToWin32(ColorDialog.Color)
                DGV.RefreshEdit()
                'ABRE AUTOMATICAMENTE EL SELECTOR DE FUENTE
            Case "Fuente"
                If DGV.SelectedRows.Count = 0 AndAlso DGV.Rows(DGV.CurrentRow.Index).Cells("CodigoDeArticulo").Value Is DBNull.Value Then Exit Sub
                ' The font is read from the current row while the result is written to the clicked
                ' row e.RowIndex; these are normally the same row after a double-click.
                FontDialog.Font = DGV.Rows(DGV.CurrentRow.Index).Cells("Fuente").Style.Font
                If FontDialog.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
                ' Uses the same Name;Size;Style text as the families grid.
                DGV.Item("Fuente", e.RowIndex).Value = FontDialog.Font.Name & ";" & Replace(FontDialog.Font.Size, ",", ".") & ";" & FontDialog.Font.Style.ToString
                DGV.RefreshEdit()
                'ABRE AUTOMATICAMENTE EL SELECTOR DE COLOR PARA LA FUENTE
            Case "ColorFuente"
                If DGV.SelectedRows.Count = 0 AndAlso DGV.Rows(DGV.CurrentRow.Index).Cells("CodigoDeArticulo").Value Is DBNull.Value Then Exit Sub
                If ColorDialog.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
                DGV.Item("ColorFuente", e.RowIndex).Value = System.Drawing.ColorTranslator.ToWin32(ColorDialog.Color)
                DGV.RefreshEdit()
            ' The three printer cases repeat the families grid's logic on DGV, writing the
            ' picker's values into the matching numbered columns.
            Case "NombrePeriferico1"
                If DGV.SelectedRows.Count = 0 AndAlso DGV.Rows(DGV.CurrentRow.Index).Cells("CodigoDeArticulo").Value Is DBNull.Value Then Exit Sub

                With frmListados
                    .SQL = "SELECT CAST(NumeroDePeriferico AS nvarchar(5)) as Num ,NombrePeriferico as Impresora ,CAST(NumeroDeTienda AS nvarchar(10)) as Tienda , CAST(NumeroDeCaja as nvarchar(10)) as Caja " & _
                            "FROM TpvPerifericos WHERE TipoPeriferico='I'"
                    .Caption = CadenaTraducida("Generico", "Impresora") & "s"
                    .AnchoCol1 = 100
                    .AnchoCol2 = 300
                    .Origen = "Impresoras"
                    .RedimensionarControles()
                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                        DGV.Item("NumeroPeriferico1", e.RowIndex).Value = Periferico
                        DGV.Item("NombrePeriferico1", e.RowIndex).Value = Impresora
                        DGV.Item("TiendaPeriferico1", e.RowIndex).Value = Tienda
                        DGV.Item("CajaPeriferico1", e.RowIndex).Value = Caja
                        DGV.Item("DocumentoPeriferico1", e.RowIndex).Value = Plantilla
                        If Not Plantilla Is Nothing AndAlso Plantilla <> "" Then DGV.Item("NombrePeriferico1", e.RowIndex).Style.ForeColor = System.Drawing.Color.Blue
                        .Dispose()
                    End If
                End With
                DGV.RefreshEdit()

            Case "NombrePeriferico2"
                If DGV.SelectedRows.Count = 0 AndAlso DGV.Rows(DGV.CurrentRow.Index).Cells("CodigoDeArticulo").Value Is DBNull.Value Then Exit Sub

                With frmListados
                    .SQL = "SELECT CAST(NumeroDePeriferico AS nvarchar(5)) as Num ,NombrePeriferico as Impresora ,CAST(NumeroDeTienda AS nvarchar(10)) as Tienda , CAST(NumeroDeCaja as nvarchar(10)) as Caja " & _
                            "FROM TpvPerifericos WHERE TipoPeriferico='I'"
                    .Caption = CadenaTraducida("Generico", "Impresora") & "s"
                    .AnchoCol1 = 100
                    .AnchoCol2 = 300
                    .Origen = "Impresoras"
                    .RedimensionarControles()
                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                        DGV.Item("NumeroPeriferico2", e.RowIndex).Value = Periferico
                        DGV.Item("NombrePeriferico2", e.RowIndex).Value = Impresora
                        DGV.Item("TiendaPeriferico2", e.RowIndex).Value = Tienda
                        DGV.Item("CajaPeriferico2", e.RowIndex).Value = Caja
                        DGV.Item("DocumentoPeriferico2", e.RowIndex).Value = Plantilla
                        If Not Plantilla Is Nothing AndAlso Plantilla <> "" Then DGV.Item("NombrePeriferico2", e.RowIndex).Style.ForeColor = System.Drawing.Color.Blue
                        .Dispose()
                    End If
                End With
                DGV.RefreshEdit()

            Case "NombrePeriferico3"
                If DGV.SelectedRows.Count = 0 AndAlso DGV.Rows(DGV.CurrentRow.Index).Cells("CodigoDeArticulo").Value Is DBNull.Value Then Exit Sub

                With frmListados
                    .SQL = "SELECT CAST(NumeroDePeriferico AS nvarchar(5)) as Num ,NombrePeriferico as Impresora ,CAST(NumeroDeTienda AS nvarchar(10)) as Tienda , CAST(NumeroDeCaja as nvarchar(10)) as Caja " & _
                            "FROM TpvPerifericos WHERE TipoPeriferico='I'"
                    .Caption = CadenaTraducida("Generico", "Impresora") & "s"
                    .AnchoCol1 = 100
                    .AnchoCol2 = 300
                    .Origen = "Impresoras"
                    .RedimensionarControles()
                    If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                        DGV.Item("NumeroPeriferico3", e.RowIndex).Value = Periferico
                        DGV.Item("NombrePeriferico3", e.RowIndex).Value = Impresora
                        DGV.Item("TiendaPeriferico3", e.RowIndex).Value = Tienda
                        DGV.Item("CajaPeriferico3", e.RowIndex).Value = Caja
                        DGV.Item("DocumentoPeriferico3", e.RowIndex).Value = Plantilla
                        If Not Plantilla Is Nothing AndAlso Plantilla <> "" Then DGV.Item("NombrePeriferico3", e.RowIndex).Style.ForeColor = System.Drawing.Color.Blue
                        .Dispose()
                    End If
                End With
                DGV.RefreshEdit()

        End Select
    End Sub

    ''' <summary>
    ''' Runs whenever a cell gets focus and switches read-only on whole columns, so the state
    ''' follows the row the user is currently in.
    ''' </summary>
    Private Sub DGVF_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGVF.CellEnter
        ' Entering a code cell that already has text makes the code column read-only; entering any
        ' other cell, or an empty code cell, makes it editable again. Appending "" turns a missing
        ' value into text so that Length can be checked.
        If DGVF.Columns(e.ColumnIndex).Name = "CodigoDeArticulo" AndAlso (DGVF.Item(e.ColumnIndex, e.RowIndex).Value & "").Length > 0 Then
            DGVF.Columns("CodigoDeArticulo").ReadOnly = True
        Else : DGVF.Columns("CodigoDeArticulo").ReadOnly = False
        End If
        ' Colour, font, font colour and Ocultar stay locked until the current row has a non-empty
        ' code, so style values cannot be entered on a row without an article or family.
        If DGVF.CurrentRow.Cells("CodigoDeArticulo").Value Is DBNull.Value OrElse (DGVF.CurrentRow.Cells("CodigoDeArticulo").Value & "").Length = 0 Then
            DGVF.Columns("Color").ReadOnly = True
            DGVF.Columns("Fuente").ReadOnly = True
            DGVF.Columns("ColorFuente").ReadOnly = True
            DGVF.Columns("Ocultar").ReadOnly = True
        Else
            DGVF.Columns("Color").ReadOnly = False
            DGVF.Columns("Fuente").ReadOnly = False
            DGVF.Columns("ColorFuente").ReadOnly = False
            DGVF.Columns("Ocultar").ReadOnly = False
        End If
    End Sub
    ''' <summary>
    ''' Same locking rules as DGVF_CellEnter, applied to the articles grid.
    ''' </summary>
    Private Sub DGV_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellEnter
        If DGV.Columns(e.ColumnIndex).Name = "CodigoDeArticulo" AndAlso (DGV.Item(e.ColumnIndex, e.RowIndex).Value & "").Length > 0 Then
            DGV.Columns("CodigoDeArticulo").ReadOnly = True
        Else : DGV.Columns("CodigoDeArticulo").ReadOnly = False
        End If
        If DGV.CurrentRow.Cells("CodigoDeArticulo").Value Is DBNull.Value OrElse (DGV.CurrentRow.Cells("CodigoDeArticulo").Value & "").Length = 0 Then
            DGV.Columns("Color").ReadOnly = True
            DGV.Columns("Fuente").ReadOnly = True
            DGV.Columns("ColorFuente").ReadOnly = True
            DGV.Columns("Ocultar").ReadOnly = True
        Else
            DGV.Columns("Color").ReadOnly = False
            DGV.Columns("Fuente").ReadOnly = False
            DGV.Columns("ColorFuente").ReadOnly = False
            DGV.Columns("Ocultar").ReadOnly = False
        End If

    End Sub

    ''' <summary>
    ''' An exception with an empty message is ignored; any other is shown in a message box before
    ''' the edit is cancelled.
    ''' </summary>
    Private Sub DGVF_DataError(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DGVF.DataError
        If Not e.Exception.Message.Length > 0 Then Exit Sub
        DevExpress.XtraEditors.XtraMessageBox.Show(e.Exception.Message, CadenaTraducida("Generico", "msg.Aviso"), Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
        ' CancelEdit drops the rejected value and puts back what the cell held before the edit.
        DGVF.CancelEdit()
    End Sub

    ''' <summary>
    ''' Same handling as DGVF_DataError for the articles grid.
    ''' </summary>
    Private Sub DGV_DataError(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DGV.DataError
        If Not e.Exception.Message.Length > 0 Then Exit Sub
        DevExpress.XtraEditors.XtraMessageBox.Show(e.Exception.Message, CadenaTraducida("Generico", "msg.Aviso"), Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
        DGV.CancelEdit()
    End Sub
    ''' <summary>
    ''' Repaints every family row from its stored values after binding. Colour cells show only their
    ''' colour because back and fore colour are the same, and Descripcion takes the row's background
    ''' colour, text colour and font.
    ''' </summary>
    Private Sub DGVF_DataBindingComplete(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewBindingCompleteEventArgs) Handles DGVF.DataBindingComplete
        ' Stops one row short of the end, so the last row is never styled; in a grid that allows
        ' adding rows that row is the blank new-row entry.
        For i As Integer = 0 To DGVF.Rows.Count - 2
            ' A DBNull colour resets the cells to a white background with black text, so styles
            ' left over from a previous binding do not remain.
            If DGVF.Rows(i).Cells("Color").Value IsNot DBNull.Value Then
                DGVF.Rows(i).Cells("Color").Style.BackColor = System.Drawing.ColorTranslator.FromWin32(DGVF.Rows(i).Cells("Color").Value)
                DGVF.Rows(i).Cells("Color").Style.ForeColor = System.Drawing.ColorTranslator.FromWin32(DGVF.Rows(i).Cells("Color").Value)
                DGVF.Rows(i).Cells("Descripcion").Style.BackColor = System.Drawing.ColorTranslator.FromWin32(DGVF.Rows(i).Cells("Color").Value)
            Else : DGVF.Rows(i).Cells("Color").Style.BackColor = System.Drawing.Color.White
                DGVF.Rows(i).Cells("Color").Style.ForeColor = System.Drawing.Color.Black
                DGVF.Rows(i).Cells("Descripcion").Style.BackColor = System.Drawing.Color.White
            End If
            ' The font colour paints its own cell as a swatch and sets the Descripcion text
            ' colour, with black used when no value is stored.
            If DGVF.Rows(i).Cells("ColorFuente").Value IsNot DBNull.Value Then
                DGVF.Rows(i).Cells("ColorFuente").Style.BackColor = System.Drawing.ColorTranslator.FromWin32(DGVF.Rows(i).Cells("ColorFuente").Value)
                DGVF.Rows(i).Cells("ColorFuente").Style.ForeColor = System.Drawing.ColorTranslator.FromWin32(DGVF.Rows(i).Cells("ColorFuente").Value)
                DGVF.Rows(i).Cells("Descripcion").Style.ForeColor = System.Drawing.ColorTranslator.FromWin32(DGVF.Rows(i).Cells("ColorFuente").Value)
            Else : DGVF.Rows(i).Cells("ColorFuente").Style.BackColor = System.Drawing.Color.White
                DGVF.Rows(i).Cells("ColorFuente").Style.ForeColor = System.Drawing.Color.Black
                DGVF.Rows(i).Cells("Descripcion").Style.ForeColor = System.Drawing.Color.Black
            End If
            ' A stored font is applied to both the Fuente and Descripcion cells; if the text
            ' cannot be turned into a font, the exception is swallowed and both cells keep their
            ' current font.
            If DGVF.Rows(i).Cells("Fuente").Value IsNot DBNull.Value Then
                Dim newFont As Font
                Try
                    newFont = StrFont2Font(DGVF.Rows(i).Cells("Fuente").Value)
                    DGVF.Rows(i).Cells("Fuente").Style.Font = newFont
                    DGVF.Rows(i).Cells("Descripcion").Style.Font = newFont
                Catch ex As Exception

                End Try
            Else
                ' With no stored font, only Descripcion is given Tahoma 11 point bold, and the
                ' Fuente cell keeps the grid's default font.
                Dim newFont As Font
                Try
                    newFont = New Font("Tahoma", 11, FontStyle.Bold, GraphicsUnit.Point, 0)
                    DGVF.Rows(i).Cells("Descripcion").Style.Font = newFont
                Catch ex As Exception

                End Try

            End If
            ' A printer name turns blue when its document column holds any non-DBNull value, even
            ' an empty string, unlike the double-click handler, which tests the text for
            ' emptiness.
            If DGVF.Rows(i).Cells("DocumentoPeriferico1").Value IsNot DBNull.Value Then DGVF.Rows(i).Cells("NombrePeriferico1").Style.ForeColor = System.Drawing.Color.Blue
            If DGVF.Rows(i).Cells("DocumentoPeriferico2").Value IsNot DBNull.Value Then DGVF.Rows(i).Cells("NombrePeriferico2").Style.ForeColor = System.Drawing.Color.Blue
            If DGVF.Rows(i).Cells("DocumentoPeriferico3").Value IsNot DBNull.Value Then DGVF.Rows(i).Cells("NombrePeriferico3").Style.ForeColor = System.Drawing.Color.Blue
        Next
    End Sub
End Class
