' Collects SQL Server connection details plus a folder, file name and password for a SQL Compact
' .sdf file, then builds that file from the server database. Server and database lists are filled
' lazily when their combos are entered, and changing the server clears the database list and
' credentials. btTraspasar_Click copies the form values into BaseDeDatosSQL, BaseDeDatosSQLCompact
' and Aplicacion.sTablasExcluir before calling LanzarProcesoCreacionSDF. That method creates the
' empty file, then the tables with indices, then foreign keys, then copies data, stopping at the
' first non-empty error string.
Imports IniFileIO = TelviZa.Helpers.IniFileIO

Public Class frmTraspaso

    Private Sub btDirect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btDirect.Click
        FBD.ShowNewFolderButton = True
        FBD.ShowDialog()
        txtDestino.Text = FBD.SelectedPath
    End Sub

    Private Sub btSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSalir.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        ' DialogResult is set to Cancel before disposing, so a caller waiting on ShowDialog sees
        ' Cancel.
        Me.Dispose()
    End Sub

    Private Sub frmTraspaso_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim objFileIni As IniFileIO = Nothing

        If System.IO.File.Exists(Application.StartupPath & "\VGETpvNet.ini") Then
            objFileIni = New IniFileIO(Application.StartupPath & "\VGETpvNet.ini")
        End If

        If Not objFileIni Is Nothing Then
            ' A value of "S" in any case (default "N") leaves every field blank; otherwise the
            ' last used server, database, user and password are restored.
            If objFileIni.GetString("UltimaEmpresa", "SQLCOMPACT", "N").ToUpper = "S" Then
                Exit Sub
            Else
                cbServidor.Text = objFileIni.GetString("UltimaEmpresa", "Servidor", "")
                cbBase.Text = objFileIni.GetString("UltimaEmpresa", "BaseDeDatos", "")
                txtUsuario.Text = objFileIni.GetString("UltimaEmpresa", "Usuario", "")
                ' The stored password passes through Aplicacion.Encriptar with False before it is
                ' shown.
                txtPwd.Text = Aplicacion.Encriptar(objFileIni.GetString("UltimaEmpresa", "Password", ""), False)
            End If
        End If

    End Sub

    Private Sub cbServidor_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbServidor.Enter
        ' Servers are enumerated only while the list is empty; if enumeration adds nothing, it
        ' runs again on the next entry.
        If cbServidor.Items.Count = 0 Then
            CargarServidoresSQL()
        End If
    End Sub


    Private Sub cbServidor_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbServidor.TextChanged
        ' The clearing only happens once servers are loaded, so the values restored in Load, when
        ' the list is still empty, are kept.
        If cbServidor.Items.Count > 0 Then
            cbBase.Items.Clear()
            cbBase.Text = ""
            txtPwd.Text = ""
            txtUsuario.Text = ""
        End If
    End Sub

    Private Sub cbBase_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbBase.Enter
        ' The database list is rebuilt on entry whenever it is empty, which includes after a
        ' server change cleared it.
        If cbBase.Items.Count = 0 Then
            CargarBDDSQL()
        End If
    End Sub

    Private Sub btOpciones_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOpciones.Click
        If cbBase.Text <> "" And cbServidor.Text <> "" And txtUsuario.Text <> "" Then
            Me.Cursor = Cursors.WaitCursor
            ' Conexion must be set before ShowDialog; disposing afterwards means the next open
            ' starts from a new default instance.
            frmSeleccionTablas.Conexion = "Initial Catalog=" & cbBase.Text & ";Data Source=" & _
                                          cbServidor.Text & ";User Id=" & Me.txtUsuario.Text & ";Pwd=" & Me.txtPwd.Text
            If frmSeleccionTablas.ShowDialog = Windows.Forms.DialogResult.OK Then
                Me.txtTablas.Text = frmSeleccionTablas.Tablas
            End If
            frmSeleccionTablas.Dispose()
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub btTraspasar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btTraspasar.Click
        Dim strError As String = ""
        ' Every one of the six inputs must be non-empty; the Compact password is required as well.
        If cbBase.Text <> "" And cbServidor.Text <> "" And Me.txtUsuario.Text <> "" And txtDestino.Text <> "" And _
            Me.txtPwdCompact.Text <> "" And txtNombre.Text <> "" Then
            Dim sRuta As String = Me.txtDestino.Text
            ' The upper-cased name is searched anywhere for ".SDF", so "datos" becomes "datos.sdf"
            ' while "Datos.SDF" is left alone.
            If InStr(Me.txtNombre.Text.ToUpper, ".SDF") = 0 Then
                Me.txtNombre.Text &= ".sdf"
            End If
            '***** Abrimos la conexión al Servidor SQL primero
            BaseDeDatosSQL.Server = cbServidor.Text
            BaseDeDatosSQL.Database = cbBase.Text
            BaseDeDatosSQL.User = Me.txtUsuario.Text
            BaseDeDatosSQL.Pwd = Me.txtPwd.Text
            '****
            If Mid(txtDestino.Text, txtDestino.Text.Length, 1) = "\" Then
                sRuta = Mid(txtDestino.Text, 1, txtDestino.Text.Length - 1)
            End If
            BaseDeDatosSQLCompact.Database = sRuta & "\" & Me.txtNombre.Text
            BaseDeDatosSQLCompact.Pwd = Me.txtPwdCompact.Text

            Aplicacion.sTablasExcluir = Me.txtTablas.Text
            strError = LanzarProcesoCreacionSDF()
            ' Connections are closed whether the process succeeded or returned an error.
            MdfToSdf.CerrarConexiones()

            Me.Cursor = Cursors.Default
            If strError <> "" Then
                ' On failure the progress bar and label are reset and hidden before the message is
                ' shown.
                Me.pbTotal.Minimum = 0
                Me.pbTotal.Maximum = 0
                Me.pbTotal.Visible = False
                Me.lbInf.Visible = False
                MsgBox(strError, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
            Else
                Me.lbInf.Text = "Proceso finalizado correctamente"
                MsgBox("Proceso finalizado correctamente", MsgBoxStyle.Information + MsgBoxStyle.OkOnly)
            End If
        Else
            MsgBox("Faltan datos por cumplimentar", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
        End If

    End Sub

    ''' <summary>
    ''' Returns an empty string on success or the first error text; early returns reset the cursor,
    ''' and the caller resets it again.
    ''' </summary>
    Private Function LanzarProcesoCreacionSDF() As String
        Dim strSql As String = ""
        Dim strError As String = ""

        Me.Cursor = Cursors.WaitCursor

        '****** Creamos la Base de Datos de Compact vacía
        strError = MdfToSdf.CrearDatabaseSDF
        If strError <> "" Then Return strError

        '***** Empezamos a crear las tablas del compact, pero primero extraemos las tablas del SQL
        strSql = "SELECT TABLE_NAME FROM INFORMATION_SCHEMA.TABLES " & _
                 "WHERE TABLE_TYPE='BASE TABLE' AND TABLE_NAME<>'dtproperties' ORDER BY TABLE_NAME"
        Dim dtTablas As DataTable = VGSQL.ExecuteSQL2DT(strSql, strError)
        If strError <> "" Then
            Me.Cursor = Cursors.Default
            Return strError
        End If

        Dim sTabla As String = ""
        Me.pbTotal.Minimum = 0
        ' The bar counts tables: each table that gets both CrearTablasSDF and CrearIndices without
        ' error adds one, and it is reset to 0 for the second pass.
        Me.pbTotal.Maximum = dtTablas.Rows.Count
        Me.pbTotal.Visible = True
        Me.lbInf.Visible = True
        ' DoEvents lets the label and bar repaint while the long loop blocks the UI thread.
        Application.DoEvents()
        For i As Integer = 0 To dtTablas.Rows.Count - 1
            Me.lbInf.Text = "Creando tabla " & dtTablas.Rows(i)("TABLE_NAME") & "..."
            Application.DoEvents()
            ' Names from INFORMATION_SCHEMA are prefixed with "dbo." before being handed to
            ' MdfToSdf.
            sTabla = "dbo." & dtTablas.Rows(i)("TABLE_NAME")
            strError = MdfToSdf.CrearTablasSDF(sTabla)
            If strError <> "" Then
                Me.Cursor = Cursors.Default
                Return strError
            Else
                strError = MdfToSdf.CrearIndices(sTabla)
                If strError <> "" Then
                    Me.Cursor = Cursors.Default
                    Return strError
                Else
                    Me.pbTotal.Value += 1
                End If
            End If
        Next
        Me.pbTotal.Value = 0
        ' Foreign keys are added in a separate pass, so each CrearClavesExternas call runs only
        ' after every listed table has been created.
        For i As Integer = 0 To dtTablas.Rows.Count - 1
            Me.lbInf.Text = "Creando índices " & dtTablas.Rows(i)("TABLE_NAME") & "..."
            Application.DoEvents()
            sTabla = "dbo." & dtTablas.Rows(i)("TABLE_NAME")
            strError = MdfToSdf.CrearClavesExternas(sTabla)
            If strError <> "" Then
                Me.Cursor = Cursors.Default
                Return strError
            Else
                Me.pbTotal.Value += 1
            End If
        Next


        Try
            ' Single quotes in the server name are doubled; any exception from this call is caught
            ' and does not stop the run.
            strSql = "EXEC sp_addlinkedserver '" & Replace(BaseDeDatosSQL.Server, "'", "''") & "', 'SQL Server'"
            VGSQL.ExecuteSQL(strSql, "")
        Catch ex As Exception

        End Try


        ' indid 0 or 1 selects the heap or clustered row of each table, so SUM(rows) counts each
        ' table's rows once, limited to names listed in Vge_Tablas; closing brackets in names are
        ' doubled for the bracketed identifiers.
        strSql = "USE [" & Replace(BaseDeDatosSQL.Database, "]", "]]") & "] Select(SUM(i.rows)) FROM sysindexes i WHERE " & _
                     "( indid IN ( 0, 1 ) AND  object_name( i.id ) NOT LIKE 'sys%' AND " & _
                     "object_name( i.id ) NOT LIKE 'dt%'"
        strSql &= " AND " & _
                     " object_name( i.id ) IN " & _
                        "(SELECT Tabla from [" & Replace(BaseDeDatosSQL.Server, "]", "]]") & "].[" & Replace(BaseDeDatosSQL.Database, "]", "]]") & "].dbo.Vge_Tablas) " & _
                     "AND groupid = 1)"

        Dim iRegistros As Integer = VGSQL.ExecuteSQLScalar(strSql, "")
        Me.pbTotal.Visible = True
        Me.pbTotal.Minimum = 0

        ' Rows are ordered by nivel ascending and then by name, so tables with lower nivel values
        ' are copied first.
        strSql = "SELECT Tabla,nivel,ISNULL(Dependencias,'') as Dependencias from Vge_Tablas Order by nivel asc,Tabla"
        Dim dt As DataTable = VGSQL.ExecuteSQL2DT(strSql, strError)
        If strError <> "" Then
            Me.Cursor = Cursors.Default
            Return strError
        End If

        Me.pbTotal.Value = 0
        Me.pbTotal.Maximum = dt.Rows.Count

        For i As Integer = 0 To dt.Rows.Count - 1
            ' Exclusion matches the bracketed name, so a list such as "[Clientes][Ventas]" skips
            ' Ventas; skipped tables still advance the bar, letting it reach Maximum.
            If InStr(Aplicacion.sTablasExcluir, "[" & dt.Rows(i)("Tabla") & "]") = 0 Then
                Me.lbInf.Text = "Traspasando datos " & dt.Rows(i)("Tabla") & "..."
                Application.DoEvents()
                strError = MdfToSdf.TraspasarTodosLosDatos(dt.Rows(i)("Tabla"))
                If strError <> "" Then
                    Me.Cursor = Cursors.Default
                    Return strError
                End If
            End If
            Me.pbTotal.Value += 1
        Next

        Me.Cursor = Cursors.Default
        Return ""
    End Function


    Private Sub CargarServidoresSQL()
        Dim dr As DataRow
        Dim dte As DataTable
        Dim sServer As String = ""
        Dim sServerName As String
        Try
            Me.Cursor = Cursors.WaitCursor
            dte = Microsoft.SqlServer.Management.Smo.SmoApplication.EnumAvailableSqlServers
            For Each dr In dte.Rows
                ' A non-empty Instance gives "Server\Instance"; otherwise the bare server name is
                ' added.
                If dr("Instance") IsNot System.DBNull.Value And dr("Instance").ToString.Length > 0 Then
                    sServerName = dr("Server").ToString & "\" & dr("Instance").ToString
                Else
                    sServerName = dr("Server").ToString
                End If
                Me.cbServidor.Items.Add(sServerName)
            Next

            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox("Error conectando con servidores: " & ex.Message)
        End Try
    End Sub

    Private Sub CargarBDDSQL()
        ' Nothing is loaded without a server; the connection uses the user and password currently
        ' typed on the form.
        If Me.cbServidor.Text = "" Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim iRow As Integer
            Dim dtEmp As DataTable
            Me.cbBase.Items.Clear()

            Dim connectionString As String = "Initial Catalog=Master;Data Source=" & _
                                             Me.cbServidor.Text & ";User Id=" & Me.txtUsuario.Text & ";Pwd=" & Me.txtPwd.Text

            Dim strSQl As String
            Using conexion As New System.Data.SqlClient.SqlConnection
                conexion.ConnectionString = connectionString
                conexion.Open()
                ' Both queries exclude master, model, msdb and tempdb case-insensitively; only the
                ' catalog qualification differs with an empty password.
                If txtPwd.Text = "" Then
                    strSQl = "SELECT Name FROM master.dbo.sysdatabases WHERE UPPER(Name) <> UPPER('Master') And UPPER(Name) <> UPPER('Model') "
                    strSQl &= "And UPPER(Name) <> UPPER('msdb') And UPPER(Name) <> UPPER('tempdb')"
                Else
                    strSQl = "SELECT Name FROM SYSDATABASES WHERE UPPER(Name) <> UPPER('Master') And UPPER(Name) <> UPPER('Model') "
                    strSQl &= "And UPPER(Name) <> UPPER('msdb') And UPPER(Name) <> UPPER('tempdb')"
                End If

                Dim dataset As New DataSet
                Dim comando As New System.Data.SqlClient.SqlCommand(strSQl, conexion)
                Dim adpt As New SqlClient.SqlDataAdapter(comando)

                adpt.Fill(dataset)
                ' The result table is copied out of the DataSet before the Using block closes the
                ' connection.
                dtEmp = dataset.Tables(0).Copy()
            End Using

            If dtEmp.Rows.Count > 0 Then
                For iRow = 0 To dtEmp.Rows.Count - 1
                    Me.cbBase.Items.Add(dtEmp.Rows(iRow).Item("Name"))
                Next iRow
            End If

            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            ' Any failure, including a refused login, is reported and leaves the database list
            ' empty.
            MsgBox("Error abriendo empresa " & ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
        End Try
    End Sub


End Class
