''' <summary>
''' A lookup dialog that runs the SQL query set through SQL, shows the result in DGV, and lets the
''' user pick a row, which is written to another form according to Origen. The properties must be
''' set before the form loads, because the Load handler calls PreparaLayout, which reads them.
''' PreparaLayout fills dtt, binds it to DGV, and builds DGVFiltro as a one-row grid with the same
''' columns, whose headers sort DGV and whose cells filter dtt's default view. The keys, the buttons
''' and a double click all go through ProcesaTecla: F12 copies the current row's cells to the target
''' form and returns OK, and Escape returns Cancel.
''' </summary>
Public Class frmListados
    Private sSQL As String
    Private sCaption As String
    Private iAncho1 As Integer = 0
    Private iAncho2 As Integer = 0
    Private sOrigen As String
    Private bMultiple As Boolean = False
    ''' <summary>
    ''' Holds the query result bound to DGV. The filter handler changes its DefaultView.RowFilter,
    ''' so it must be the table PreparaLayout assigned.
    ''' </summary>
    Dim dtt As New DataTable
    ''' <summary>
    ''' An empty clone of dtt holding the single row in which the user types filter text.
    ''' </summary>
    Dim dttFiltro As New DataTable


#Region " Properties "

    Public Property SQL() As String
        Get
            Return sSQL
        End Get
        Set(ByVal value As String)
            sSQL = value
        End Set
    End Property

    Public Property Caption() As String
        Get
            Return sCaption
        End Get
        Set(ByVal value As String)
            sCaption = value
        End Set
    End Property

    Public Property AnchoCol1() As Integer
        Get
            Return iAncho1
        End Get
        Set(ByVal value As Integer)
            iAncho1 = value
        End Set
    End Property

    Public Property AnchoCol2() As Integer
        Get
            Return iAncho2
        End Get
        Set(ByVal value As Integer)
            iAncho2 = value
        End Set
    End Property

    ''' <summary>
    ''' Selects both the extra "Report" column in PreparaLayout and the target form that
    ''' ProcesaTecla writes to. Values not handled there just close the dialog.
    ''' </summary>
    Public Property Origen() As String
        Get
            Return sOrigen
        End Get
        Set(ByVal value As String)
            sOrigen = value
        End Set
    End Property

    Public Property SeleccionMultiple() As Boolean
        Get
            Return bMultiple
        End Get
        Set(ByVal value As Boolean)
            bMultiple = value
        End Set
    End Property

#End Region

#Region " Eventos "

    Private Sub frmListados_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        e.Handled = ProcesaTecla(sender, e.KeyData)
    End Sub

    Private Sub frmListados_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        PreparaLayout()
    End Sub

    Private Sub pnbAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbAceptar.Click
        ProcesaTecla(sender, Keys.F12)
    End Sub

    Private Sub pnbSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbSalir.Click
        ProcesaTecla(sender, Keys.Escape)
    End Sub

    Private Sub DGV_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGV.DoubleClick
        ProcesaTecla(sender, Keys.F12)
    End Sub

    ''' <summary>
    ''' DGV hides its own headers, so the filter grid's headers sort it. The same column index is
    ''' used on both grids, which works because both get the same columns in the same order.
    ''' </summary>
    Private Sub DGVFiltro_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DGVFiltro.ColumnHeaderMouseClick
        If e.Button <> Windows.Forms.MouseButtons.Left Then Exit Sub
        If Not DGV.Columns(e.ColumnIndex).IsDataBound Then Exit Sub

        ' Tag holds the last sort direction of the column. Since it starts at Ascending, the first
        ' click sorts descending and each click after that flips the direction.
        If DGV.Columns(e.ColumnIndex).Tag = System.ComponentModel.ListSortDirection.Ascending Then
            DGV.Sort(DGV.Columns(e.ColumnIndex), System.ComponentModel.ListSortDirection.Descending)
            DGV.Columns(e.ColumnIndex).Tag = System.ComponentModel.ListSortDirection.Descending
        Else
            DGV.Sort(DGV.Columns(e.ColumnIndex), System.ComponentModel.ListSortDirection.Ascending)
            DGV.Columns(e.ColumnIndex).Tag = System.ComponentModel.ListSortDirection.Ascending
        End If
    End Sub

    Private Sub DGVFiltro_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGVFiltro.CurrentCellDirtyStateChanged
        ' Committing right away stores the edited text in the filter row so the loop below can
        ' read it, and the filter is rebuilt on each edit.
        DGVFiltro.CommitEdit(DataGridViewDataErrorContexts.Commit)

        Dim sFiltro As String = ""

        For iCol As Integer = 0 To DGVFiltro.Columns.Count - 1
            ' Only columns that exist in dtt take part, so the extra "Report" filter column is
            ' skipped.
            If dtt.Columns.Contains(DGVFiltro.Columns(iCol).Name) AndAlso Not DGVFiltro.Rows(0).Cells(iCol).Value Is Nothing AndAlso DGVFiltro.Rows(0).Cells(iCol).Value.ToString.Length > 0 Then
                ' Builds a prefix match per non-empty cell, joined with AND, e.g. "Convert(Nombre,
                ' 'System.String') like 'O''B%'" for O'B. Quotes are doubled for RowFilter syntax. If every cell is
                ' empty, the filter is blank and all rows show.
                sFiltro &= If(sFiltro.Length > 0, " AND ", "") & "Convert(" & DGVFiltro.Columns(iCol).Name & ", 'System.String') like '" & DGVFiltro.Rows(0).Cells(DGVFiltro.Columns(iCol).Name).Value.ToString.Replace("'", "''") & "%'"
            End If
        Next

        dtt.DefaultView.RowFilter = sFiltro
    End Sub

    Private Sub DGVFiltro_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DGVFiltro.DataError
        ' Fires when the typed text can't be converted to the cloned column's type, for example
        ' letters in a numeric column. The edit is cancelled so the filter row keeps its last
        ' valid value.
        If e.Exception.Message.Length > 0 Then
            DevExpress.XtraEditors.XtraMessageBox.Show(e.Exception.Message, CadenaTraducida("Generico", "msg.Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            DGVFiltro.CancelEdit()
        End If
    End Sub

#End Region

#Region " Funciones "

    ''' <summary>
    ''' Fills the screen the form is on and places the buttons at the right and the grids in the
    ''' remaining space. With a screen 768 high, DGV gets 698 minus the filter grid's height.
    ''' </summary>
    Public Sub RedimensionarControles()

        Me.Width = Screen.GetBounds(Me).Width
        Me.Height = Screen.GetBounds(Me).Height

        Me.Top = 0
        Me.Left = 0

        pnbSalir.Top = Me.Height - pnbAceptar.Height - 60
        pnbSalir.Left = Me.Width - pnbSalir.Width - 20

        pnbAceptar.Left = pnbSalir.Left

        DGV.Height = Me.Height - 70 - DGVFiltro.Height
        DGV.Width = Me.Width - pnbSalir.Width - 40
        DGVFiltro.Width = DGV.Width

    End Sub

    ''' <summary>
    ''' Builds the grids from the properties, so it must run after they are set.
    ''' </summary>
    Private Sub PreparaLayout()
        Dim dr As DataRow
        Dim f1 As Font

        dtt = VGSQL.ExecuteSQL2DT(sSQL, False, True)
        DGV.DataSource = dtt

        ' Ordenación del grid
        For i As Integer = 0 To DGV.Columns.Count - 1
            ' Starts every column at Ascending so the header-click toggle has a defined previous
            ' state.
            DGV.Columns(i).Tag = System.ComponentModel.ListSortDirection.Ascending
        Next

        ' The filter grid gets the query's columns but no data.
        dttFiltro = dtt.Clone()
        DGVFiltro.DataSource = dttFiltro

        ' Adds the single filter row. AllowUserToAddRows is set to False further down, so Rows(0)
        ' stays the only row the filter handler reads.
        dr = dttFiltro.NewRow

        dttFiltro.Rows.Add(dr)

        Dim ComboCol As DataGridViewComboBoxColumn
        If Origen = "Impresoras" Then
            ComboCol = New DataGridViewComboBoxColumn
            ComboCol.Name = "Report"

            ' The list is split on ";", so "a;b" gives two choices in the combo.
            If sPlantillasCocina <> "" Then
                Dim s() As String = Split(sPlantillasCocina, ";")

                For i As Integer = 0 To s.Length - 1
                    ComboCol.Items.Add(s(i))
                Next
            End If
            ' The combo column goes after the data columns, so it is not part of dtt and its
            ' choice exists only in the grid.
            DGV.Columns.Insert(DGV.Columns.Count, ComboCol)

            ' A matching column keeps DGVFiltro's column indexes aligned with DGV's.
            DGVFiltro.Columns.Add("Report", "Report")

        End If

        Me.Text = Caption

        ' If the query returns fewer columns than expected, the exception is swallowed. A width
        ' already set on column 0 still stands.
        Try
            If AnchoCol1 > 0 Then
                DGV.Columns(0).Width = AnchoCol1
                DGVFiltro.Columns(0).Width = AnchoCol1
            End If
            If AnchoCol2 > 0 Then
                DGV.Columns(1).Width = AnchoCol2
                DGVFiltro.Columns(1).Width = AnchoCol2
            End If
        Catch ex As Exception
        End Try

        f1 = New Font("Tahoma", 11, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
        DGV.ColumnHeadersDefaultCellStyle.Font = New Font(f1, FontStyle.Bold)
        With DGV
            .RowsDefaultCellStyle.Font = New Font(f1, FontStyle.Regular)
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .MultiSelect = SeleccionMultiple
            ' The grid is left editable here, but the loop below makes every column except
            ' "Report" read-only, so only the printer template can be changed.
            .ReadOnly = False
            .AllowUserToResizeRows = False
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            .AllowUserToOrderColumns = False
            .AllowUserToResizeColumns = False
            .ColumnHeadersVisible = False
        End With

        With DGVFiltro
            .ColumnHeadersDefaultCellStyle.Font = New Font(f1, FontStyle.Bold)
            .RowsDefaultCellStyle.Font = New Font(f1, FontStyle.Regular)
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .MultiSelect = False
            .ReadOnly = False
            .AllowUserToResizeRows = False
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            .AllowUserToResizeColumns = False
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToOrderColumns = False
            ' This overrides the FullRowSelect set a few lines above, so single cells of the
            ' filter row can be selected for typing.
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            .EditMode = DataGridViewEditMode.EditOnEnter
            .RowsDefaultCellStyle.SelectionBackColor = Color.White
            .RowsDefaultCellStyle.SelectionForeColor = Color.Black
        End With

        For i As Integer = 0 To DGV.Columns.Count - 1
            If DGV.Columns(i).Name <> "Report" Then
                DGV.Columns(i).ReadOnly = True
            End If
        Next

        pnbAceptar.Text = CadenaTraducida("Generico", "pnbAceptar", "F12", False, True)
        pnbSalir.Text = CadenaTraducida("Generico", "pnbSalir", "Esc", False, True)

        pnbSalir.ImageButton = resImagenes.GetResource("General.Salir.png")
        pnbAceptar.ImageButton = resImagenes.GetResource("General.Aceptar.png")

    End Sub

    Private Function ProcesaTecla(ByVal sender As Object, ByVal Key As Keys) As Boolean

        Select Case Key
            Case Keys.F12
                ' The row is taken from CurrentRow, not from the selected rows, so with multiple
                ' selection only the current row is returned.
                If DGV.SelectedRows.Count > 0 Then
                    Select Case Origen
                        Case "Clientes"
                            ' Gives the client as the first two cells joined by a dash, for
                            ' example "5 - Norte".
                            frmSeccionFicha.Cliente = DGV.Rows(DGV.CurrentRow.Index).Cells(0).Value & " - " & DGV.Rows(DGV.CurrentRow.Index).Cells(1).Value
                        Case "Impresoras"
                            frmConfiguracion.Periferico = DGV.Rows(DGV.CurrentRow.Index).Cells(0).Value
                            frmConfiguracion.Impresora = DGV.Rows(DGV.CurrentRow.Index).Cells(1).Value
                            ' CInt fails if these cells are empty, because DBNull can't be
                            ' converted.
                            frmConfiguracion.Tienda = CInt(DGV.Rows(DGV.CurrentRow.Index).Cells(2).Value)
                            frmConfiguracion.Caja = CInt(DGV.Rows(DGV.CurrentRow.Index).Cells(3).Value)
                            frmConfiguracion.Plantilla = DGV.Rows(DGV.CurrentRow.Index).Cells(4).Value
                        Case "Articulos"
                        ' For these origins the dialog only returns OK, and the caller reads
                        ' whatever it needs.
                        Case "Secciones"
                    End Select

                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
            Case Keys.Escape
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
                ' Disposing closes the form right after DialogResult is set to Cancel.
                Dispose()

        End Select

    End Function

#End Region

End Class
