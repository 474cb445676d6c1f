' Fills the form's drop-down lists from the schema and data of the database the user picks, and
' tells whether the chosen key column holds text. Each routine reads the same controls. When
' cbServidor holds exactly "SQL Server Compact", the code opens a SqlCe file named in cbBases. Any
' other text is used as the server name, with cbBases as the catalog and txtUsuario and
' txtPassword as the login. The chain runs from database to tables, then from table to key, image
' and path columns, then from key column to its values, and each step reads the text chosen in the
' step before. Each routine opens its own connection, runs one query, appends rows and closes;
' none of them clears a list first.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Data
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid

Partial Public Class frmPrincipal
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Procedimientos Carga de Datos"
    ''' <summary>
    ''' Fills cbTablas with the table names of the chosen database. Items are appended and never
    ''' cleared here, so the caller must clear the list first or names repeat. If the open fails it
    ''' shows the error and returns without any change. If the read fails the text is cleared, but
    ''' names already added stay.
    ''' </summary>
    Private Sub CargarTablas()
        Dim Sql As String
        ' An empty database text leaves the list untouched, so no connection is ever attempted
        ' without a Data Source.
        If cbBases.Text = "" Then Exit Sub

        ' The comparison is exact and case-sensitive, so any other spelling goes down the server
        ' branch and is used as a server name.
        If cbServidor.Text = "SQL Server Compact" Then
            ' Compact exposes its tables through INFORMATION_SCHEMA.TABLES, and TABLE_TYPE 'TABLE'
            ' keeps only user tables.
            Sql = "SELECT TABLE_NAME FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_TYPE = 'TABLE'"

            Dim SQLCOM As SqlServerCe.SqlCeCommand
            Dim SQLREADER As SqlServerCe.SqlCeDataReader
            Dim CONEXION As SqlServerCe.SqlCeConnection

            Dim Cadconexion As String

            ' For Compact the database text is the file path, and the password is the only
            ' credential; no user name is sent.
            Cadconexion = "Data Source=" & cbBases.Text & "; Max Database Size =4091; Max Buffer Size = 1024;Password =" & txtPassword.Text
            CONEXION = New SqlServerCe.SqlCeConnection(Cadconexion)
            SQLCOM = New SqlServerCe.SqlCeCommand(Sql, CONEXION)

            Try
                CONEXION.Open()
            Catch ex As Exception
                XtraMessageBox.Show(ex.Message)
                Exit Sub
            End Try

            Try
                SQLREADER = SQLCOM.ExecuteReader()

                While SQLREADER.Read
                    cbTablas.Properties.Items.Add(SQLREADER.GetString(0))
                End While
                SQLREADER.Close()
            Catch ex As Exception
                cbTablas.Text = ""
                Exit Sub
            End Try

            CONEXION.Close()

        Else
            ' User tables are the sysobjects rows with xtype 'U'. The join with syscolumns plus
            ' GROUP BY gives one row per table that has at least one column, sorted by name.
            Sql = "SELECT sysobjects.name AS Tabla FROM sysobjects INNER JOIN syscolumns ON sysobjects.id = syscolumns.id "
            Sql += "WHERE (sysobjects.xtype = 'U') GROUP BY sysobjects.name " & _
            "ORDER BY sysobjects.name"

            Dim SQLCOM As SqlClient.SqlCommand
            Dim SQLREADER As SqlClient.SqlDataReader
            Dim CONEXION As SqlClient.SqlConnection

            Dim Cadconexion As String

            ' Each server connection string in this file uses SQL authentication through User Id
            ' and Pwd, with cbServidor doubling as the Data Source.
            Cadconexion = "Initial Catalog=" & cbBases.Text & ";Data Source=" & cbServidor.Text & ";User Id=" & txtUsuario.Text & ";Pwd=" & txtPassword.Text
            CONEXION = New SqlClient.SqlConnection(Cadconexion)
            SQLCOM = New SqlClient.SqlCommand(Sql, CONEXION)

            Try
                CONEXION.Open()
            Catch ex As Exception
                XtraMessageBox.Show(ex.Message)
                Exit Sub
            End Try

            Try
                SQLREADER = SQLCOM.ExecuteReader()

                While SQLREADER.Read
                    cbTablas.Properties.Items.Add(SQLREADER.GetString(0))
                End While
                SQLREADER.Close()
            Catch ex As Exception
                cbTablas.Text = ""
                Exit Sub
            End Try

            CONEXION.Close()
        End If
    End Sub

    ''' <summary>
    ''' Despite its name, this appends to cbCampos only the primary key columns of the table in
    ''' cbTablas, so a composite key gives one item per column. Unlike CargarTablas, a failed open
    ''' is silent and leaves the list as it was.
    ''' </summary>
    Private Sub CargarCampos()
        Dim Sql As String
        If cbTablas.Text = "" Then Exit Sub

        If cbServidor.Text = "SQL Server Compact" Then
            ' PRIMARY_KEY=1 keeps only the index rows that belong to the primary key, and the
            ' table name is bound as a parameter rather than pasted into the text.
            Sql = "SELECT COLUMN_NAME FROM INFORMATION_SCHEMA.INDEXES WHERE PRIMARY_KEY=1 AND TABLE_NAME=@Tabla"

            Dim SQLCOM As SqlServerCe.SqlCeCommand
            Dim SQLREADER As SqlServerCe.SqlCeDataReader
            Dim CONEXION As SqlServerCe.SqlCeConnection

            Dim Cadconexion As String

            Cadconexion = "Data Source=" & cbBases.Text & "; Max Database Size =4091; Max Buffer Size = 1024;Password =" & txtPassword.Text
            CONEXION = New SqlServerCe.SqlCeConnection(Cadconexion)
            SQLCOM = New SqlServerCe.SqlCeCommand(Sql, CONEXION)
            SQLCOM.Parameters.AddWithValue("@Tabla", cbTablas.Text)

            Try
                CONEXION.Open()
            Catch ex As Exception
                Exit Sub
            End Try

            Try
                SQLREADER = SQLCOM.ExecuteReader()

                While SQLREADER.Read
                    ' ToUpper makes the match case-insensitive, so a column called upsize_ts or
                    ' UPSIZE_TS is left out in the same way.
                    If SQLREADER.GetString(0).ToUpper <> "UPSIZE_TS" Then
                        cbCampos.Properties.Items.Add(SQLREADER.GetString(0))
                    End If
                End While
                SQLREADER.Close()
            Catch ex As Exception
                cbCampos.Text = ""
                Exit Sub
            End Try

            CONEXION.Close()

        Else
            ' The constraint and key column rows are matched on schema, table and constraint name,
            ' so only the columns of the table's PRIMARY KEY constraint come back.
            Sql = "Select col.column_name FROM information_schema.table_constraints Const INNER JOIN "
            Sql += "Information_schema.key_column_usage Col ON Const.Table_schema = Col.Table_schema AND "
            Sql += "Const.Table_name = Col.Table_name AND Const.constraint_name = Col.constraint_name "
            Sql += "WHERE (Const.Constraint_type = 'PRIMARY KEY') AND (Const.Table_name= @Tabla)"

            Dim SQLCOM As SqlClient.SqlCommand
            Dim SQLREADER As SqlClient.SqlDataReader
            Dim CONEXION As SqlClient.SqlConnection

            Dim Cadconexion As String

            Cadconexion = "Initial Catalog=" & cbBases.Text & ";Data Source=" & cbServidor.Text & ";User Id=" & txtUsuario.Text & ";Pwd=" & txtPassword.Text
            CONEXION = New SqlClient.SqlConnection(Cadconexion)
            SQLCOM = New SqlClient.SqlCommand(Sql, CONEXION)
            SQLCOM.Parameters.AddWithValue("@Tabla", cbTablas.Text)

            Try
                CONEXION.Open()
            Catch ex As Exception
                Exit Sub
            End Try

            Try
                SQLREADER = SQLCOM.ExecuteReader()

                While SQLREADER.Read
                    If SQLREADER.GetString(0).ToUpper <> "UPSIZE_TS" Then
                        cbCampos.Properties.Items.Add(SQLREADER.GetString(0))
                    End If
                End While
                SQLREADER.Close()
            Catch ex As Exception
                cbCampos.Text = ""
                Exit Sub
            End Try

            CONEXION.Close()
        End If
    End Sub

    ''' <summary>
    ''' Appends to cbCamposImagen the columns of the chosen table whose data type is image, using
    ''' the same two branches and the same silent return when the open fails.
    ''' </summary>
    Private Sub CargarCamposImagen()
        Dim Sql As String
        If cbTablas.Text = "" Then Exit Sub

        If cbServidor.Text = "SQL Server Compact" Then
            Sql = "select Column_name from information_schema.columns where table_name=@Tabla AND Data_type='image'"

            Dim SQLCOM As SqlServerCe.SqlCeCommand
            Dim SQLREADER As SqlServerCe.SqlCeDataReader
            Dim CONEXION As SqlServerCe.SqlCeConnection

            Dim Cadconexion As String

            Cadconexion = "Data Source=" & cbBases.Text & "; Max Database Size =4091; Max Buffer Size = 1024;Password =" & txtPassword.Text
            CONEXION = New SqlServerCe.SqlCeConnection(Cadconexion)
            SQLCOM = New SqlServerCe.SqlCeCommand(Sql, CONEXION)
            SQLCOM.Parameters.AddWithValue("@Tabla", cbTablas.Text)

            Try
                CONEXION.Open()
            Catch ex As Exception
                Exit Sub
            End Try

            Try
                SQLREADER = SQLCOM.ExecuteReader()

                While SQLREADER.Read
                    If SQLREADER.GetString(0).ToUpper <> "UPSIZE_TS" Then
                        cbCamposImagen.Properties.Items.Add(SQLREADER.GetString(0))
                    End If
                End While
                SQLREADER.Close()
            Catch ex As Exception
                cbCamposImagen.Text = ""
                Exit Sub
            End Try

            CONEXION.Close()

        Else
            ' Each column's type name comes from joining syscolumns.xtype to systypes.xtype; the
            ' table is matched by name only, without a schema.
            Sql = "Select syscolumns.name FROM sysobjects INNER JOIN syscolumns ON sysobjects.id = syscolumns.id INNER JOIN "
            Sql += "systypes ON syscolumns.xtype = systypes.xtype WHERE (sysobjects.name = @Tabla) AND (systypes.name = 'image')"

            Dim SQLCOM As SqlClient.SqlCommand
            Dim SQLREADER As SqlClient.SqlDataReader
            Dim CONEXION As SqlClient.SqlConnection

            Dim Cadconexion As String

            Cadconexion = "Initial Catalog=" & cbBases.Text & ";Data Source=" & cbServidor.Text & ";User Id=" & txtUsuario.Text & ";Pwd=" & txtPassword.Text
            CONEXION = New SqlClient.SqlConnection(Cadconexion)
            SQLCOM = New SqlClient.SqlCommand(Sql, CONEXION)
            SQLCOM.Parameters.AddWithValue("@Tabla", cbTablas.Text)

            Try
                CONEXION.Open()
            Catch ex As Exception
                Exit Sub
            End Try

            Try
                SQLREADER = SQLCOM.ExecuteReader()

                While SQLREADER.Read
                    If SQLREADER.GetString(0).ToUpper <> "UPSIZE_TS" Then
                        cbCamposImagen.Properties.Items.Add(SQLREADER.GetString(0))
                    End If
                End While
                SQLREADER.Close()
            Catch ex As Exception
                cbCamposImagen.Text = ""
                Exit Sub
            End Try

            CONEXION.Close()
        End If
    End Sub

    ''' <summary>
    ''' Lists ntext or nvarchar columns, which are offered as path columns. Compact is queried
    ''' through INFORMATION_SCHEMA instead of the server catalog tables.
    ''' </summary>
    Private Sub CargarCamposRuta()
        Dim Sql As String
        If cbTablas.Text = "" Then Exit Sub

        ' The server query is built first and is kept only when the branch below is not Compact,
        ' which replaces it with the INFORMATION_SCHEMA form.
        Sql = "Select syscolumns.name FROM sysobjects INNER JOIN syscolumns ON sysobjects.id = syscolumns.id INNER JOIN "
        Sql += "systypes ON syscolumns.xtype = systypes.xtype WHERE (sysobjects.name = @Tabla) AND (systypes.name = 'ntext' OR systypes.name = 'nvarchar')"

        If cbServidor.Text = "SQL Server Compact" Then
            Sql = "select Column_name from information_schema.columns where table_name=@Tabla AND (Data_type='ntext' OR Data_type='nvarchar')"
            Dim SQLCOM As SqlServerCe.SqlCeCommand
            Dim SQLREADER As SqlServerCe.SqlCeDataReader
            Dim CONEXION As SqlServerCe.SqlCeConnection

            Dim Cadconexion As String
            Cadconexion = "Data Source=" & cbBases.Text & ";Max Database Size =4091; Max Buffer Size = 1024; Password =" & txtPassword.Text
            CONEXION = New SqlServerCe.SqlCeConnection(Cadconexion)
            SQLCOM = New SqlServerCe.SqlCeCommand(Sql, CONEXION)
            SQLCOM.Parameters.AddWithValue("@Tabla", cbTablas.Text)
            Try
                CONEXION.Open()
            Catch ex As Exception
                Exit Sub
            End Try
            Try
                SQLREADER = SQLCOM.ExecuteReader()
                While SQLREADER.Read
                    If SQLREADER.GetString(0).ToUpper <> "UPSIZE_TS" Then cbRuta.Properties.Items.Add(SQLREADER.GetString(0))
                End While
                SQLREADER.Close()
            Catch ex As Exception
                ' In this branch a read failure closes the connection before the path list text is
                ' cleared; rows already added stay in cbRuta.
                CONEXION.Close() : cbRuta.Text = "" : Exit Sub
            End Try
            CONEXION.Close()
        Else
            Dim SQLCOM As SqlClient.SqlCommand
            Dim SQLREADER As SqlClient.SqlDataReader
            Dim CONEXION As SqlClient.SqlConnection

            Dim Cadconexion As String
            Cadconexion = "Initial Catalog=" & cbBases.Text & ";Data Source=" & cbServidor.Text & ";User Id=" & txtUsuario.Text & ";Pwd=" & txtPassword.Text
            CONEXION = New SqlClient.SqlConnection(Cadconexion)
            SQLCOM = New SqlClient.SqlCommand(Sql, CONEXION)
            SQLCOM.Parameters.AddWithValue("@Tabla", cbTablas.Text)

            Try
                CONEXION.Open()
            Catch ex As Exception
                Exit Sub
            End Try
            Try
                SQLREADER = SQLCOM.ExecuteReader()
                While SQLREADER.Read
                    If SQLREADER.GetString(0).ToUpper <> "UPSIZE_TS" Then cbRuta.Properties.Items.Add(SQLREADER.GetString(0))
                End While
                SQLREADER.Close()
            Catch ex As Exception
                cbRuta.Text = "" : Exit Sub
            End Try
            CONEXION.Close()
        End If

    End Sub

    ''' <summary>
    ''' Loads every value of the chosen key column into both cbDesde and cbHasta, so the from and to
    ''' lists hold the same values; cbTablas must already hold a table that owns that column.
    ''' </summary>
    Private Sub CargarValorCamposPK()
        Dim Sql, Cadconexion As String
        If cbCampos.Text = "" Then Exit Sub
        ' Identifiers cannot be parameters, so the table and column names are wrapped in brackets
        ' with each ] doubled; for example, a column named a]b becomes [a]]b]. ORDER BY returns
        ' the values in ascending order, and they land in both lists in that order.
        Sql = "SELECT [" & cbCampos.Text.Replace("]", "]]") & "] FROM [" & cbTablas.Text.Replace("]", "]]") & "] ORDER BY [" & cbCampos.Text.Replace("]", "]]") & "]"
        If cbServidor.Text = "SQL Server Compact" Then
            Dim SQLCOM As SqlServerCe.SqlCeCommand
            Dim SQLREADER As SqlServerCe.SqlCeDataReader
            Dim CONEXION As SqlServerCe.SqlCeConnection

            Cadconexion = "Data Source=" & cbBases.Text & "; Max Database Size =4091; Max Buffer Size = 1024;Password =" & txtPassword.Text
            CONEXION = New SqlServerCe.SqlCeConnection(Cadconexion)
            SQLCOM = New SqlServerCe.SqlCeCommand(Sql, CONEXION)

            Try
                CONEXION.Open()
            Catch ex As Exception
                Exit Sub
            End Try

            Try
                ' The wait cursor covers only the read and is put back on both the normal path and
                ' the failure path.
                Cursor = Cursors.WaitCursor
                SQLREADER = SQLCOM.ExecuteReader()

                While SQLREADER.Read
                    ' GetValue keeps each key in its native type, so numeric keys are stored as
                    ' numbers rather than as text.
                    cbDesde.Properties.Items.Add(SQLREADER.GetValue(0))
                    cbHasta.Properties.Items.Add(SQLREADER.GetValue(0))
                End While

                SQLREADER.Close()
                Cursor = Cursors.Default
            Catch ex As Exception
                Cursor = Cursors.Default
                ' On failure the reader, if it was opened, is closed, then the connection, and
                ' both texts are cleared; values added before the error stay in both lists.
                If SQLREADER IsNot Nothing Then SQLREADER.Close()
                CONEXION.Close()
                cbHasta.Text = "" : cbDesde.Text = "" : Exit Sub
            End Try
            CONEXION.Close()
        Else
            Dim SQLCOM As SqlClient.SqlCommand
            Dim SQLREADER As SqlClient.SqlDataReader
            Dim CONEXION As SqlClient.SqlConnection

            Cadconexion = "Initial Catalog=" & cbBases.Text & ";Data Source=" & cbServidor.Text & ";User Id=" & txtUsuario.Text & ";Pwd=" & txtPassword.Text
            CONEXION = New SqlClient.SqlConnection(Cadconexion)
            SQLCOM = New SqlClient.SqlCommand(Sql, CONEXION)

            Try
                CONEXION.Open()
            Catch ex As Exception
                Exit Sub
            End Try

            Try
                Cursor = Cursors.WaitCursor
                SQLREADER = SQLCOM.ExecuteReader()

                While SQLREADER.Read
                    cbDesde.Properties.Items.Add(SQLREADER.GetValue(0))
                    cbHasta.Properties.Items.Add(SQLREADER.GetValue(0))
                End While

                SQLREADER.Close()
                Cursor = Cursors.Default
            Catch ex As Exception
                Cursor = Cursors.Default
                If SQLREADER IsNot Nothing Then SQLREADER.Close()
                CONEXION.Close()
                cbHasta.Text = "" : cbDesde.Text = "" : Exit Sub
            End Try
            CONEXION.Close()
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the chosen key column's type is anything other than nvarchar, so the
    ''' caller can treat the key as non-text. It returns False when the open or read fails or when
    ''' no row matches.
    ''' </summary>
    Private Function EsCodigoNumerico() As Boolean
        Dim Resp As Boolean = False
        Dim Sql As String = "SELECT systypes.name FROM sysobjects INNER JOIN syscolumns ON sysobjects.id = syscolumns.id INNER JOIN"
        ' sysname is defined on top of nvarchar and shares its xtype, so joining on xtype alone
        ' would also return a sysname row; excluding it leaves the column's real type name.
        Sql += " systypes ON syscolumns.xtype = systypes.xtype WHERE  (sysobjects.name = @Tabla AND syscolumns.name= @Campo AND systypes.name <> 'sysname')"

        If cbServidor.Text = "SQL Server Compact" Then
            ' Compact reports the type name directly in INFORMATION_SCHEMA.COLUMNS, so no join on
            ' type codes is needed.
            Sql = "SELECT DATA_TYPE FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME=@Tabla AND COLUMN_NAME=@Campo"
            Dim SQLCOM As SqlServerCe.SqlCeCommand
            Dim SQLREADER As SqlServerCe.SqlCeDataReader
            Dim CONEXION As SqlServerCe.SqlCeConnection

            Dim Cadconexion As String

            Cadconexion = "Data Source=" & cbBases.Text & "; Max Database Size =4091; Max Buffer Size = 1024;Password =" & txtPassword.Text
            CONEXION = New SqlServerCe.SqlCeConnection(Cadconexion)
            SQLCOM = New SqlServerCe.SqlCeCommand(Sql, CONEXION)
            SQLCOM.Parameters.AddWithValue("@Tabla", cbTablas.Text)
            SQLCOM.Parameters.AddWithValue("@Campo", cbCampos.Text)

            Try
                CONEXION.Open()
            Catch ex As Exception
                ' Exit Function returns the function's own default value, False, because Resp is
                ' returned only at the end.
                Exit Function
            End Try

            Try
                SQLREADER = SQLCOM.ExecuteReader()
                While SQLREADER.Read
                    ' The type is compared in upper case. For example, int becomes INT, which
                    ' differs from NVARCHAR, so Resp becomes True; nvarchar leaves Resp False, and
                    ' so does a missing row.
                    If SQLREADER.GetString(0).ToUpper <> "NVARCHAR" Then Resp = True
                End While
                SQLREADER.Close()
            Catch ex As Exception
                CONEXION.Close()
                ' A failure after Resp was set still returns False, since Exit Function skips the
                ' final Return.
                Exit Function
            End Try
            CONEXION.Close()
        Else
            Dim SQLCOM As SqlClient.SqlCommand
            Dim SQLREADER As SqlClient.SqlDataReader
            Dim CONEXION As SqlClient.SqlConnection

            Dim Cadconexion As String

            Cadconexion = "Initial Catalog=" & cbBases.Text & ";Data Source=" & cbServidor.Text & ";User Id=" & txtUsuario.Text & ";Pwd=" & txtPassword.Text
            CONEXION = New SqlClient.SqlConnection(Cadconexion)
            SQLCOM = New SqlClient.SqlCommand(Sql, CONEXION)
            SQLCOM.Parameters.AddWithValue("@Tabla", cbTablas.Text)
            SQLCOM.Parameters.AddWithValue("@Campo", cbCampos.Text)

            Try
                CONEXION.Open()
            Catch ex As Exception
                Exit Function
            End Try

            Try
                SQLREADER = SQLCOM.ExecuteReader()

                While SQLREADER.Read
                    ' The same test as the Compact branch; with sysname excluded, a single row is
                    ' expected for a column name that is unique within its table.
                    If SQLREADER.GetString(0).ToUpper <> "NVARCHAR" Then Resp = True
                End While
                SQLREADER.Close()
            Catch ex As Exception
                ' As in the Compact branch, a read failure makes the function return False
                ' whatever Resp held.
                Exit Function
            End Try
            CONEXION.Close()
        End If
        ' Resp stays False when the reader returns no rows, for example when the table or column
        ' text matches nothing.
        Return Resp
    End Function
#End Region

End Class
