Imports IniFileIO = TelviZa.Helpers.IniFileIO
Public Class frmManagement

    Dim oConexion As System.Data.SqlServerCe.SqlCeConnection
    Dim oCommand As System.Data.SqlServerCe.SqlCeCommand
    Dim bCargando As Boolean = False

    ''' <summary>
    ''' Holds the error text from the last VGSQLCOMPACT call; the SQL panel treats an empty value as
    ''' success.
    ''' </summary>
    Private sError As String = ""

    Private Sub frmManagement_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Ini As IniFileIO = Nothing

        ' If the ini file is missing, Ini stays Nothing and neither box is filled from it.
        If System.IO.File.Exists(Application.StartupPath & "\VGETpvNet.ini") Then
            Ini = New IniFileIO(Application.StartupPath & "\VGETpvNet.ini")
        End If

        If Not Ini Is Nothing Then
            txtBase.Text = Ini.GetString("UltimaEmpresa", "BaseDeDatos", "")
            ' The stored password goes through Aplicacion.Encriptar with False before it is shown.
            txtPwd.Text = Aplicacion.Encriptar(Ini.GetString("UltimaEmpresa", "Password", ""), False)

            ' The stored values are kept only when the SQLCOMPACT key is "S" in either case; a
            ' missing key defaults to "N", which blanks both boxes.
            If Ini.GetString("UltimaEmpresa", "SQLCOMPACT", "N").ToUpper <> "S" Then
                Ini = Nothing
                txtBase.Text = ""
                txtPwd.Text = ""
            End If
        End If

        lbUltimaTabla.Text = ""
        ' With an empty path or password, Conectar returns without touching the tree.
        Conectar()

    End Sub
    Private Sub btConectar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btConectar.Click
        Conectar()
    End Sub

    ''' <summary>
    ''' Requires both a path and a password; if either is empty, the tree is left as it was.
    ''' Otherwise it rebuilds the tree as a Base root with Tablas and Vistas folders, and one child
    ''' per column under each table.
    ''' </summary>
    Sub Conectar()
        If txtBase.Text <> "" Then
            If txtPwd.Text = "" Then
                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor
            TVTablas.Nodes.Clear()

            ' The shared connection is closed and the settings set before the schema queries
            ' below, which open it again with them.
            VGSQLCOMPACT.CerrarConexion()
            BaseDeDatosSQLCompact.Database = txtBase.Text
            BaseDeDatosSQLCompact.Pwd = txtPwd.Text

            ' All three schema results are fetched up front, so the loop below filters them in
            ' memory with DataTable.Select instead of querying once per table.
            Dim dt As DataTable = VGSQLCOMPACT.ExecuteSQL2DT("SELECT TABLE_NAME FROM INFORMATION_SCHEMA.TABLES", sError)
            Dim dtCol As DataTable = VGSQLCOMPACT.ExecuteSQL2DT("SELECT COLUMN_NAME,TABLE_NAME,DATA_TYPE,CHARACTER_MAXIMUM_LENGTH,IS_NULLABLE FROM INFORMATION_SCHEMA.COLUMNS", sError)
            Dim dtIndexes As DataTable = VGSQLCOMPACT.ExecuteSQL2DT("SELECT COLUMN_NAME,TABLE_NAME FROM INFORMATION_SCHEMA.INDEXES WHERE PRIMARY_KEY=1", sError)
            ' A database that cannot be opened is reported, and the tree is left empty.
            If dt Is Nothing Then
                Me.Cursor = Cursors.Default
                MsgBox(sError)
                Exit Sub
            End If
            Dim drAux As DataRow
            Dim dr() As DataRow
            Dim drIndexes() As DataRow
            Dim sTipo As String

            ' Nodes are added with keys ("Base", "Tablas", "Vistas", table names) so that later
            ' lines can look them up by key; the two numbers are the image and selected-image
            ' indexes.
            TVTablas.Nodes.Add("Base", "SQL Server Compact [" & txtBase.Text & "]", 0, 0)
            TVTablas.Nodes("Base").Nodes.Add("Tablas", "Tablas", 1, 1)
            TVTablas.Nodes("Base").Nodes.Add("Vistas", "Vistas", 1, 1)
            TVTablas.Nodes("Base").Nodes("Vistas").Nodes.Add("INFORMATION_SCHEMA.COLUMNS", "INFORMATION_SCHEMA.COLUMNS", 8, 8)
            TVTablas.Nodes("Base").Nodes("Vistas").Nodes.Add("INFORMATION_SCHEMA.INDEXES", "INFORMATION_SCHEMA.INDEXES", 8, 8)
            TVTablas.Nodes("Base").Nodes("Vistas").Nodes.Add("INFORMATION_SCHEMA.KEY_COLUMN_USAGE", "INFORMATION_SCHEMA.KEY_COLUMN_USAGE", 8, 8)
            TVTablas.Nodes("Base").Nodes("Vistas").Nodes.Add("INFORMATION_SCHEMA.TABLES", "INFORMATION_SCHEMA.TABLES", 8, 8)
            TVTablas.Nodes("Base").Nodes("Vistas").Nodes.Add("INFORMATION_SCHEMA.TABLE_CONSTRAINTS", "INFORMATION_SCHEMA.TABLE_CONSTRAINTS", 8, 8)
            TVTablas.Nodes("Base").Nodes("Vistas").Nodes.Add("INFORMATION_SCHEMA.PROVIDER_TYPES", "INFORMATION_SCHEMA.PROVIDER_TYPES", 8, 8)
            TVTablas.Nodes("Base").Nodes("Vistas").Nodes.Add("INFORMATION_SCHEMA.REFERENTIAL_CONSTRAINTS", "INFORMATION_SCHEMA.REFERENTIAL_CONSTRAINTS", 8, 8)

            ' Each table node is keyed by its TABLE_NAME, and its columns are then added under it
            ' by that key.
            For i As Integer = 0 To dt.Rows.Count - 1
                TVTablas.Nodes("Base").Nodes("Tablas").Nodes.Add(dt.Rows(i)("TABLE_NAME"), dt.Rows(i)("TABLE_NAME"), 2, 2)
                dr = dtCol.Select("TABLE_NAME='" & dt.Rows(i)("TABLE_NAME") & "'")
                For Each drAux In dr
                    sTipo = drAux("DATA_TYPE")
                    ' Only text types show a length. For example, an nvarchar column with a
                    ' maximum length of 100 that is not nullable becomes "nvarchar(100), No NULL",
                    ' while an int column becomes just "int, ...".
                    If sTipo.ToUpper = "NVARCHAR" OrElse sTipo.ToUpper = "VARCHAR" Then sTipo = sTipo & "(" & drAux("CHARACTER_MAXIMUM_LENGTH") & ")"
                    If drAux("IS_NULLABLE") = "NO" Then sTipo = sTipo & ", No NULL" Else sTipo = sTipo & ", NULL"
                    ' A column counts as part of the primary key when an index row matches both
                    ' its table and its column. For example, Id becomes "Id (PK, int, No NULL)"
                    ' with image 7; other columns use image 3.
                    drIndexes = dtIndexes.Select("TABLE_NAME='" & dt.Rows(i)("TABLE_NAME") & "' AND COLUMN_NAME='" & drAux("COLUMN_NAME") & "'")
                    If drIndexes.Length > 0 Then
                        TVTablas.Nodes("Base").Nodes("Tablas").Nodes.Item(dt.Rows(i)("TABLE_NAME")).Nodes.Add(drAux("COLUMN_NAME"), drAux("COLUMN_NAME") & " (PK, " & sTipo & ")", 7, 7)
                    Else
                        TVTablas.Nodes("Base").Nodes("Tablas").Nodes.Item(dt.Rows(i)("TABLE_NAME")).Nodes.Add(drAux("COLUMN_NAME"), drAux("COLUMN_NAME") & " (" & sTipo & ")", 3, 3)
                    End If
                Next
            Next

            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub btFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btFile.Click
        ' Picks only .sdf files, starting in the application folder; it only fills the path box,
        ' and connecting waits for btConectar or btRefresh.
        OpenFileDialog1.Filter = "sdf Files (*.sdf)|*.sdf"
        OpenFileDialog1.InitialDirectory = Application.StartupPath
        If OpenFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        Dim sData As String = OpenFileDialog1.FileName
        txtBase.Text = sData
    End Sub

    Private Sub btSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSalir.Click
        ' Closes the shared connection, returns Cancel as the dialog result and disposes the form.
        VGSQLCOMPACT.CerrarConexion()
        Me.DialogResult = DialogResult.Cancel
        Me.Dispose()
    End Sub

#Region " Treeview "
    Private Sub TVTablas_NodeMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TVTablas.NodeMouseClick
        Try
            lbUltimaTabla.Text = ""
            ' Level 0 is the root and level 1 holds the Tablas and Vistas folders, so level 2 is a
            ' table or view; column nodes at level 3 are ignored.
            If e.Node.Level = 2 Then 'son las tablas
                ' Views are queried by their dotted name as is. Table names are bracketed with any
                ' ] doubled, so a table named a]b becomes [a]b]]].
                Dim sOrigen As String = If(e.Node.Parent.Name = "Vistas", e.Node.Name, "[" & e.Node.Name.Replace("]", "]]") & "]")
                Dim dt As DataTable = VGSQLCOMPACT.ExecuteSQL2DT("SELECT * FROM " & sOrigen, sError)
                DGV.DataSource = dt
                FilasDatatable.Text = dt.Rows.Count & " filas"
                lbUltimaTabla.Text = e.Node.Name
                ' The SQL box is prefilled only while it is visible and empty, so text the user
                ' typed is not replaced.
                If txtSQL.Visible AndAlso txtSQL.Text = "" Then txtSQL.Text = "SELECT * FROM " & sOrigen

                ' Hides the error box and gives the grid back its full height, using the same
                ' formula as Resize.
                If txtError.Visible Then
                    txtError.Text = ""
                    txtError.Visible = False
                    DGV.Height = Me.Height - DGV.Top - Me.BarraEstado.Height - 40
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

    Private Sub frmManagement_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        TVTablas.Height = Me.Height - TVTablas.Top - Me.BarraEstado.Height - 40
        DGV.Height = Me.Height - DGV.Top - Me.BarraEstado.Height - 40

        ' The tree takes 30 percent of the form width, converted to Integer; a form 1000 wide
        ' gives a tree 300 wide, and the grid starts 10 pixels to its right.
        TVTablas.Width = Me.Width / 100 * 30
        DGV.Left = TVTablas.Left + TVTablas.Width + 10
        DGV.Width = Me.Width - DGV.Left - 20

        btSalir.Left = Me.Width - btSalir.Width - 20
        lbUltimaTabla.Left = Me.Width - lbUltimaTabla.Width - 20

        txtSQL.Width = DGV.Width
        txtSQL.Left = DGV.Left
        btSQL.Left = DGV.Left
        btPlay.Left = btSQL.Left + btSQL.Width + 5

        txtError.Left = DGV.Left
        ' Keeps the error box just above the status bar, under the grid, and as wide as the grid.
        txtError.Top = Me.Height - BarraEstado.Height - txtError.Height - 40
        txtError.Width = DGV.Width
    End Sub

    ''' <summary>
    ''' Toggles the SQL panel. Hiding it clears the text, disables btPlay and moves the grid up;
    ''' showing it places the grid below the text box and prefills a SELECT on the last table.
    ''' </summary>
    Private Sub btSQL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSQL.Click
        If txtSQL.Visible Then
            txtSQL.Text = ""
            txtSQL.Visible = False
            btPlay.Enabled = False
            ' Heights are taken from the tree so that the grid's bottom edge stays level with it.
            DGV.Top = TVTablas.Top + 20
            DGV.Height = TVTablas.Height - 20
        Else
            DGV.Top = txtSQL.Top + txtSQL.Height + 5
            DGV.Height = TVTablas.Height - txtSQL.Height - 25
            txtSQL.Visible = True
            btPlay.Enabled = True
            If lbUltimaTabla.Text <> "" Then txtSQL.Text = "SELECT * FROM " & lbUltimaTabla.Text
        End If
    End Sub

    Private Sub btPlay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btPlay.Click
        Dim lRet As Integer
        Try
            If txtSQL.Text <> "" Then
                Dim sSQL As String = ""
                Dim sSQL2 As String = txtSQL.Text
                Dim iIni As Integer
                Dim iFin As Integer
                Do
                    iIni = InStr(sSQL2, "/*")
                    If iIni = 0 Then Exit Do
                    iFin = InStr(iIni + 2, sSQL2, "*/")
                    If iFin = 0 Then Exit Do
                    sSQL = sSQL & Mid(sSQL2, 1, iIni - 1)
                    sSQL2 = Mid(sSQL2, iFin + 2)
                Loop
                sSQL = sSQL & sSQL2

                Me.Cursor = Cursors.WaitCursor

                If txtError.Visible Then
                    txtError.Text = ""
                    txtError.Visible = False
                    DGV.Height = Me.Height - DGV.Top - Me.BarraEstado.Height - 40
                End If
                ' A text that begins with one of the keywords, ignoring case and leading blanks, runs
                ' as a command with an affected-row count, and anything else is read into the grid.
                Dim sInicio As String = sSQL.TrimStart()
                If sInicio.StartsWith("UPDATE", StringComparison.OrdinalIgnoreCase) OrElse sInicio.StartsWith("INSERT", StringComparison.OrdinalIgnoreCase) OrElse sInicio.StartsWith("DELETE", StringComparison.OrdinalIgnoreCase) Then
                    ' lRet receives the number of affected rows.
                    VGSQLCOMPACT.ExecuteSQL(sSQL, sError, lRet, Nothing)
                    If sError = "" Then
                        MsgBox("La última consulta afectó a " & lRet & " filas", MsgBoxStyle.Information, "SydeRel SQL Compact")
                        FilasDatatable.Text = lRet & " filas afectadas"
                    Else
                        txtError.Text = sError
                        txtError.Visible = True
                        ' The grid shrinks by the error box's height so both fit; the next query
                        ' or node click hides the box and restores the height.
                        DGV.Height = DGV.Height - txtError.Height
                    End If
                Else
                    Dim dt As DataTable = VGSQLCOMPACT.ExecuteSQL2DT(sSQL, sError)
                    ' The grid is bound to the result before the error check, so it shows whatever
                    ' ExecuteSQL2DT returned.
                    DGV.DataSource = dt
                    If sError = "" Then
                        FilasDatatable.Text = dt.Rows.Count & " filas"
                    Else
                        txtError.Text = sError
                        txtError.Visible = True
                        DGV.Height = DGV.Height - txtError.Height
                    End If
                End If

                Me.Cursor = Cursors.Default
            End If
        Catch ex As Exception
            ' Any exception restores the cursor before its message is shown.
            Me.Cursor = Cursors.Default
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btRefresh.Click
        ' Clears the tree and reconnects with the current box values; if the path or password is
        ' empty, the tree stays empty.
        TVTablas.Nodes.Clear()
        Conectar()
    End Sub

    ''' <summary>
    ''' Handling DataError with an empty body stops the grid from showing its default dialog when a
    ''' cell value cannot be displayed.
    ''' </summary>
    Private Sub DGV_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DGV.DataError
    End Sub
End Class
