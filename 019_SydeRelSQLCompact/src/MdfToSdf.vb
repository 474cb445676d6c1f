' Copies SQL Server tables one at a time into a SQL Server Compact database, covering the
' structure, the rows, the nonclustered indexes and the foreign keys. CrearDatabaseSDF creates the
' .sdf file and prepares the shared command on the source connection. CrearTablasSDF, CrearIndices
' and CrearClavesExternas all use that command, so CrearDatabaseSDF must run before them. Those
' three methods run T-SQL against the source catalog views that writes DDL as text, strip the
' "[dbo]." prefix, and execute the result through VGSQLCOMPACT. TraspasarTodosLosDatos reads rows
' through VGSQL and writes each one as a literal INSERT. Every function returns an empty string
' when it ends without error and a message otherwise, and CerrarConexiones closes both sides at
' the end.
Imports System.IO
Imports System.Globalization
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports CynoRex.Helpers

Public Class MdfToSdf

    ''' <summary>
    ''' Created by CrearDatabaseSDF on VGSQL.VGCnn with ARITHABORT set on that session. The three
    ''' DDL-generating methods reuse it by overwriting CommandText, so calling them before
    ''' CrearDatabaseSDF throws on Nothing, and they return that exception's message.
    ''' </summary>
    Private Shared oCmdEstructura As SqlCommand

    ''' <summary>
    ''' Shared error slot. Each function clears it on entry and checks it after each
    ''' VGSQLCOMPACT.ExecuteSQL call that receives it, so a non-empty value stops the current copy.
    ''' Concurrent calls would overwrite each other's value.
    ''' </summary>
    Private Shared sError As String = ""

    ''' <summary>
    ''' Copies every row of sTabla from the source into the same-named Compact table, which must
    ''' already exist. The method returns without copying if that table already holds rows, so a
    ''' rerun does not duplicate data.
    ''' </summary>
    Public Shared Function TraspasarTodosLosDatos(ByVal sTabla As String) As String
        Try
            Dim oDt As DataTable
            Dim oDtColIdentidad As DataTable
            Dim oData As DataTable
            Dim j, k As Integer

            Dim sColumnaIdentidad As String = ""
            Dim sSQL As String

            Dim iIDMax As Integer

            Dim oParams As SqlCeParameter()
            Dim iNumParams As Integer

            Dim sSQLValores, sSQLInsert As String

            Dim iUltimoID As Integer = 0
            Dim bContinuar As Boolean = True
            Dim bPasoIdent As Boolean = False
            sError = ""
            ' Reads the Compact copy first. Any row there, or a Nothing result from the helper,
            ' makes the method return an empty string without touching the source.
            oDt = VGSQLCOMPACT.ExecuteSQL2DT("SELECT * FROM [" & sTabla & "]")
            If Not oDt Is Nothing AndAlso oDt.Rows.Count > 0 Then Return ""
            If oDt Is Nothing Then Return ""
            'Obtener la posible columnas identidad
            sSQL = "SELECT sc.name as Columna,sc.is_Identity as Identidad FROM sys.objects so INNER JOIN sys.columns sc ON so.object_id=sc.object_id"
            sSQL += "  WHERE so.name='" & sTabla & "' AND sc.is_Identity=1"

            ' Looks up the identity column on the source by bare table name, without a schema, and
            ' keeps only the first match. An empty sColumnaIdentidad later selects the
            ' single-pass, unpaged path.
            oDtColIdentidad = VGSQL.ExecuteSQL2DT(sSQL)
            If Not oDtColIdentidad Is Nothing AndAlso oDtColIdentidad.Rows.Count > 0 Then

                sColumnaIdentidad = oDtColIdentidad.Rows(0).Item("Columna")
            End If
            ' IDENTITY_INSERT lets the INSERTs carry the source identity values, so keys
            ' referenced by other tables keep their numbers. It is switched off again after the
            ' loop.
            If Not oDtColIdentidad Is Nothing AndAlso oDtColIdentidad.Rows.Count > 0 Then
                sSQL = "SET IDENTITY_INSERT [" & sTabla & "] ON "
                VGSQLCOMPACT.ExecuteSQL(sSQL)
            End If
            While bContinuar
                'Select de los datos que se van a trasportar
                If sColumnaIdentidad <> "" Then
                    ' Pages through the table in identity order, 5000 rows at a time. Example: the
                    ' first pass has no WHERE clause. If its last row has Id 5000, the next pass
                    ' adds "WHERE [Id] > 5000", and an empty page ends the loop.
                    sSQL = "SELECT TOP 5000 * FROM [" & sTabla & "]" & If(bPasoIdent, " WHERE [" & sColumnaIdentidad & "] > " & iUltimoID, "") & " ORDER BY [" & sColumnaIdentidad & "]"
                Else
                    sSQL = "SELECT * FROM [" & sTabla & "]"
                End If
                oData = VGSQL.ExecuteSQL2DT(sSQL)
                If oData.Rows.Count > 0 Then
                    'Preparar la variable de inserción
                    sSQL = "INSERT INTO [" & sTabla & "] ("
                    'Columnas
                    For j = 0 To oData.Columns.Count - 1
                        ' UPSIZE_TS and LUNICO columns are skipped, compared case-insensitively.
                        ' The same test in the value loop keeps the column list and the value list
                        ' aligned.
                        If oData.Columns(j).ColumnName.ToUpper <> "UPSIZE_TS" And oData.Columns(j).ColumnName.ToUpper <> "LUNICO" Then sSQL += "[" & oData.Columns(j).ColumnName & "],"
                    Next
                    ' Drops the trailing comma left by the loop before closing the column list.
                    sSQL = Mid(sSQL, 1, sSQL.Length - 1) & ")"
                    sSQL = sSQL & " VALUES ("
                    sSQLValores = ""
                    sSQLInsert = ""
                    oParams = Nothing
                    For j = 0 To oData.Rows.Count - 1
                        sSQLValores = ""
                        iNumParams = 0
                        oParams = Nothing

                        ' Builds one VALUES list per row as literal SQL text, choosing the
                        ' formatting from the .NET type of the DataTable column.
                        For k = 0 To oData.Columns.Count - 1
                            If oData.Columns(k).ColumnName.ToUpper <> "UPSIZE_TS" And oData.Columns(k).ColumnName.ToUpper <> "LUNICO" Then

                                If oData.Rows(j).Item(k) IsNot DBNull.Value Then
                                    Select Case oData.Columns(k).DataType.ToString.ToUpper
                                        Case "SYSTEM.STRING", "SYSTEM.CHAR"
                                            ' Single quotes are doubled so that text such as
                                            ' O'Brien stays inside the literal.
                                            sSQLValores += "'" & Replace(oData.Rows(j).Item(k), "'", "''") & "',"
                                        Case "SYSTEM.GUID"
                                            sSQLValores += "'" & Replace(oData.Rows(j).Item(k).ToString, "'", "''") & "',"
                                        Case "SYSTEM.DATETIME", "SYSTEM.DATETIME"
                                            ' The value is written as day/month/year text
                                            ' and read back with style 103 (day/month/year),
                                            ' so the two must agree.
                                            sSQLValores += "CONVERT(Datetime,'" & CDate(oData.Rows(j).Item(k)).ToString("dd/MM/yyyy HH:mm:ss", CultureInfo.InvariantCulture) & "',103),"
                                        Case "SYSTEM.BOOLEAN"
                                            ' Booleans become the literals 1 and 0.
                                            sSQLValores += IIf(CBool(oData.Rows(j).Item(k)), 1, 0) & ","
                                        Case "SYSTEM.BYTE[]"
                                            ' Binary data is not inlined. A named parameter
                                            ' @ColumnName is placed in the text, and a matching
                                            ' SqlCeParameter of type Image carries the bytes.
                                            ' oParams stays Nothing for rows without binary
                                            ' values.
                                            sSQLValores += "@" & oData.Columns(k).ColumnName & ","
                                            ReDim Preserve oParams(iNumParams)
                                            oParams(iNumParams) = New SqlCeParameter("@" & oData.Columns(k).ColumnName, SqlDbType.Image)
                                            oParams(iNumParams).Value = oData.Rows(j).Item(k)
                                            iNumParams += 1
                                        Case Else
                                            ' Other values, mainly numbers, are converted to text
                                            ' in the current culture. Any comma is then turned
                                            ' into a dot, so 3,75 in a comma-decimal culture
                                            ' becomes 3.75.
                                            sSQLValores += Replace(oData.Rows(j).Item(k), ",", ".") & ","
                                    End Select
                                Else
                                    sSQLValores += "null,"
                                End If
                            End If
                        Next
                        ' Removes the last comma and closes the VALUES list. This assumes at least
                        ' one column survives the UPSIZE_TS/LUNICO filter.
                        sSQLValores = Mid(sSQLValores, 1, sSQLValores.Length - 1) & ")"
                        sSQLInsert = sSQL & " " & sSQLValores
                        ' Each row is sent as its own statement, and a failure is reported through
                        ' sError.
                        VGSQLCOMPACT.ExecuteSQL(sSQLInsert, sError, , oParams)
                        If sColumnaIdentidad <> "" Then
                            ' Records the identity value of the row just sent, so the next page
                            ' starts after it. bPasoIdent switches on the WHERE filter and, later,
                            ' the reseed.
                            iUltimoID = oData.Rows(j).Item(sColumnaIdentidad)

                            bPasoIdent = True
                        End If

                        ' The first failed insert stops both the row loop and the paging loop.
                        If sError <> "" Then
                            bContinuar = False
                            Exit For
                        End If
                    Next
                    ' Without an identity column, the single SELECT already returned the whole
                    ' table, so one pass is enough.
                    If sColumnaIdentidad = "" Then bContinuar = False
                Else
                    bContinuar = False
                End If
            End While
            If Not oDtColIdentidad Is Nothing AndAlso oDtColIdentidad.Rows.Count > 0 Then
                sSQL = "SET IDENTITY_INSERT [" & sTabla & "] OFF "
                VGSQLCOMPACT.ExecuteSQL(sSQL)
                ' Reseeds only when rows were copied with explicit identity values. Otherwise the
                ' Compact counter would restart at its seed and collide with the copied keys.
                If bPasoIdent Then
                    ' Ponemos el contador del campo identidad en el máximo del existente + 1
                    sSQL = "SELECT MAX([" & sColumnaIdentidad & "]) As MaxID from [" & sTabla & "]"
                    iIDMax = VGSQLCOMPACT.ExecuteSQLScalar(sSQL)

                    iIDMax += 1
                    ' Example: if MAX returns 120, the column becomes IDENTITY (121, 1). The
                    ' increment is always written as 1.
                    sSQL = "ALTER TABLE [" & sTabla & "] ALTER COLUMN [" & sColumnaIdentidad & "] IDENTITY (" & iIDMax & ", 1)"
                    VGSQLCOMPACT.ExecuteSQL(sSQL)
                End If

            End If

            ' The appended text is whatever sSQL last held. With an identity column this is the
            ' IDENTITY_INSERT OFF or ALTER TABLE text, not the failing INSERT.
            If sError <> "" Then Return sError & " sSQL: " & sSQL
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    Public Shared Function CrearIndices(ByVal sTabla As String) As String
        sError = ""
        Dim sSQL As String
        sSQL = "DECLARE @table_name SYSNAME"
        sSQL = sSQL & " SELECT @table_name = '" & sTabla & "'"
        sSQL = sSQL & " DECLARE "
        sSQL = sSQL & " @object_name SYSNAME"
        sSQL = sSQL & " , @object_id INT"
        sSQL = sSQL & " SELECT "
        sSQL = sSQL & " @object_name = '[' + s.name + '].[' + o.name + ']' , @object_id = o.[object_id]"
        sSQL = sSQL & " FROM sys.objects o WITH (NOWAIT) JOIN sys.schemas s WITH (NOWAIT) ON o.[schema_id] = s.[schema_id]"
        sSQL = sSQL & " WHERE s.name + '.' + o.name = @table_name AND o.[type] = 'U' AND o.is_ms_shipped = 0"

        sSQL = sSQL & " ;WITH index_column AS "
        sSQL = sSQL & " ("
        sSQL = sSQL & "     SELECT "
        sSQL = sSQL & "     ic.[object_id], ic.index_id, ic.is_descending_key, ic.is_included_column, c.name"
        sSQL = sSQL & "     FROM sys.index_columns ic WITH (NOWAIT)"
        sSQL = sSQL & "     JOIN sys.columns c WITH (NOWAIT) ON ic.[object_id] = c.[object_id] AND ic.column_id = c.column_id"
        sSQL = sSQL & "     WHERE ic.[object_id] = @object_id"
        sSQL = sSQL & " ),"

        sSQL = sSQL & " fk_columns AS "
        sSQL = sSQL & " ("
        sSQL = sSQL & "     SELECT "
        sSQL = sSQL & "     k.constraint_object_id, cname = c.name, rcname = rc.name"
        sSQL = sSQL & "     FROM sys.foreign_key_columns k WITH (NOWAIT)"
        sSQL = sSQL & "     JOIN sys.columns rc WITH (NOWAIT) ON rc.[object_id] = k.referenced_object_id AND rc.column_id = k.referenced_column_id "
        sSQL = sSQL & "     JOIN sys.columns c WITH (NOWAIT) ON c.[object_id] = k.parent_object_id AND c.column_id = k.parent_column_id"
        sSQL = sSQL & "     WHERE k.parent_object_id = @object_id"
        sSQL = sSQL & "  )"
        ' Each result row is one CREATE [UNIQUE] NONCLUSTERED INDEX statement. STUFF over FOR XML
        ' PATH joins the key columns and cuts the leading ", ", so ", [A] ASC, [B] DESC" becomes
        ' "[A] ASC, [B] DESC".
        sSQL = sSQL & "     SELECT CHAR(13) + 'CREATE' + CASE WHEN i.is_unique = 1 THEN ' UNIQUE' ELSE '' END "
        sSQL = sSQL & "      + ' NONCLUSTERED INDEX [' + i.name + '] ON ' + @object_name + ' (' +"
        sSQL = sSQL & "      STUFF(( SELECT ', [' + c.name + ']' + CASE WHEN c.is_descending_key = 1 THEN ' DESC' ELSE ' ASC' END"
        sSQL = sSQL & "      FROM index_column c  WHERE(c.is_included_column = 0) AND c.index_id = i.index_id"
        sSQL = sSQL & "    FOR XML PATH(''), TYPE).value('.', 'NVARCHAR(MAX)'), 1, 2, '') + ')'  "
        ' With no included columns, the inner STUFF yields NULL and ISNULL drops the whole INCLUDE
        ' clause.
        sSQL = sSQL & "     + ISNULL(CHAR(13) + 'INCLUDE (' + "
        sSQL = sSQL & "      STUFF(( SELECT ', [' + c.name + ']'  FROM index_column c  WHERE(c.is_included_column = 1) AND c.index_id = i.index_id"
        sSQL = sSQL & "    FOR XML PATH(''), TYPE).value('.', 'NVARCHAR(MAX)'), 1, 2, '') + ')', '')  + CHAR(13)"
        sSQL = sSQL & "  FROM sys.indexes i WITH (NOWAIT)  WHERE i.[object_id] = @object_id  AND i.is_primary_key = 0 AND i.[type] = 2"


        Try
            Dim oDA As SqlDataAdapter
            oCmdEstructura.CommandText = sSQL
            Dim oDTAux As New DataTable

            ' The generating query runs on the source connection through the shared command. Its
            ' output is then executed on Compact one statement at a time.
            oDA = New SqlDataAdapter(oCmdEstructura)
            oDA.Fill(oDTAux)
            Dim oDataTable As DataTable = oDTAux.Copy
            oDA.Dispose()
            Dim i As Integer
            Dim sSQLOracle As String

            For i = 0 To oDataTable.Rows.Count - 1
                ' Removes the schema qualifier from the generated text before running it on
                ' Compact. The first failing statement ends the method with its error.
                sSQLOracle = Replace(oDataTable.Rows(i).Item(0), "[dbo].", "")
                VGSQLCOMPACT.ExecuteSQL(sSQLOracle, sError)
                If sError <> "" Then Return sError

            Next
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Recreates the foreign keys of sTabla on the Compact side, again matching sTabla as
    ''' "schema.table". Referenced tables need to exist there first for the ALTER TABLE statements
    ''' to succeed.
    ''' </summary>
    Public Shared Function CrearClavesExternas(ByVal sTabla As String) As String
        sError = ""
        Dim sSQL As String
        sSQL = "DECLARE @table_name SYSNAME"
        sSQL = sSQL & " SELECT @table_name = '" & sTabla & "'"
        sSQL = sSQL & " DECLARE "
        sSQL = sSQL & " @object_name SYSNAME"
        sSQL = sSQL & " , @object_id INT"
        sSQL = sSQL & " SELECT "
        sSQL = sSQL & " @object_name = '[' + s.name + '].[' + o.name + ']' , @object_id = o.[object_id]"
        sSQL = sSQL & " FROM sys.objects o WITH (NOWAIT) JOIN sys.schemas s WITH (NOWAIT) ON o.[schema_id] = s.[schema_id]"
        sSQL = sSQL & " WHERE s.name + '.' + o.name = @table_name AND o.[type] = 'U' AND o.is_ms_shipped = 0"

        sSQL = sSQL & " ;WITH index_column AS "
        sSQL = sSQL & " ("
        sSQL = sSQL & "     SELECT "
        sSQL = sSQL & "     ic.[object_id], ic.index_id, ic.is_descending_key, ic.is_included_column, c.name"
        sSQL = sSQL & "     FROM sys.index_columns ic WITH (NOWAIT)"
        sSQL = sSQL & "     JOIN sys.columns c WITH (NOWAIT) ON ic.[object_id] = c.[object_id] AND ic.column_id = c.column_id"
        sSQL = sSQL & "     WHERE ic.[object_id] = @object_id"
        sSQL = sSQL & " ),"

        sSQL = sSQL & " fk_columns AS "
        sSQL = sSQL & " ("
        sSQL = sSQL & "     SELECT "
        sSQL = sSQL & "     k.constraint_object_id, cname = c.name, rcname = rc.name"
        sSQL = sSQL & "     FROM sys.foreign_key_columns k WITH (NOWAIT)"
        sSQL = sSQL & "     JOIN sys.columns rc WITH (NOWAIT) ON rc.[object_id] = k.referenced_object_id AND rc.column_id = k.referenced_column_id "
        sSQL = sSQL & "     JOIN sys.columns c WITH (NOWAIT) ON c.[object_id] = k.parent_object_id AND c.column_id = k.parent_column_id"
        sSQL = sSQL & "     WHERE k.parent_object_id = @object_id"
        sSQL = sSQL & "  )"
        ' Builds one ALTER TABLE ... ADD CONSTRAINT ... FOREIGN KEY statement per key, with the
        ' parent and referenced column lists joined by the same STUFF/FOR XML pattern.
        sSQL = sSQL & "     SELECT CHAR(13) +"
        sSQL = sSQL & "      'ALTER TABLE ' + @object_name + "
        sSQL = sSQL & "          ' ADD CONSTRAINT [' + fk.name  + '] FOREIGN KEY(' "
        sSQL = sSQL & "          + STUFF(( SELECT ', [' + k.cname + ']' FROM fk_columns k WHERE(k.constraint_object_id = fk.[object_id])"
        sSQL = sSQL & "          FOR XML PATH(''), TYPE).value('.', 'NVARCHAR(MAX)'), 1, 2, '')"
        sSQL = sSQL & "          + ')' +"
        sSQL = sSQL & "          ' REFERENCES [' + SCHEMA_NAME(ro.[schema_id]) + '].[' + ro.name + '] ('"
        sSQL = sSQL & "          + STUFF(( SELECT ', [' + k.rcname + ']' FROM fk_columns k  WHERE(k.constraint_object_id = fk.[object_id])"
        sSQL = sSQL & "          FOR XML PATH(''), TYPE).value('.', 'NVARCHAR(MAX)'), 1, 2, '')"
        sSQL = sSQL & "          + ')'"
        ' referential_action values 1, 2 and 3 map to CASCADE, SET NULL and SET DEFAULT. Anything
        ' else, such as 0, adds no clause.
        sSQL = sSQL & "        + CASE "
        sSQL = sSQL & "           WHEN fk.delete_referential_action = 1 THEN ' ON DELETE CASCADE' "
        sSQL = sSQL & "           WHEN fk.delete_referential_action = 2 THEN ' ON DELETE SET NULL'"
        sSQL = sSQL & "           WHEN fk.delete_referential_action = 3 THEN ' ON DELETE SET DEFAULT' "
        sSQL = sSQL & "           ELSE ''  End"
        sSQL = sSQL & "        + CASE "
        sSQL = sSQL & "           WHEN fk.update_referential_action = 1 THEN ' ON UPDATE CASCADE'"
        sSQL = sSQL & "           WHEN fk.update_referential_action = 2 THEN ' ON UPDATE SET NULL'"
        sSQL = sSQL & "           WHEN fk.update_referential_action = 3 THEN ' ON UPDATE SET DEFAULT'  "
        sSQL = sSQL & "           ELSE ''  End"
        sSQL = sSQL & "    FROM sys.foreign_keys fk WITH (NOWAIT) JOIN sys.objects ro WITH (NOWAIT) ON ro.[object_id] = fk.referenced_object_id"
        sSQL = sSQL & "    WHERE fk.parent_object_id = @object_id"
        Try
            Dim oDA As SqlDataAdapter
            oCmdEstructura.CommandText = sSQL
            Dim oDTAux As New DataTable

            oDA = New SqlDataAdapter(oCmdEstructura)
            oDA.Fill(oDTAux)
            Dim oDataTable As DataTable = oDTAux.Copy
            oDA.Dispose()
            Dim i As Integer
            Dim sSQLOracle As String

            Dim oSqls As String()
            Dim j As Integer

            For i = 0 To oDataTable.Rows.Count - 1
                ' Only "[dbo]." is removed, so a reference to a table in another schema keeps its
                ' schema prefix.
                sSQLOracle = Replace(oDataTable.Rows(i).Item(0), "[dbo].", "")
                ' Each row starts with CHAR(13) before "ALTER TABLE", so the split yields a blank
                ' first element that the length test discards. Each remaining piece gets its
                ' "ALTER TABLE " prefix back before running.
                oSqls = Split(sSQLOracle, "ALTER TABLE")
                For j = 0 To oSqls.Length - 1
                    ' Trim removes only spaces, so vbCr is removed separately before deciding that
                    ' a piece is empty.
                    If Replace(Trim(oSqls(j)), vbCr, "").Length > 0 Then

                        VGSQLCOMPACT.ExecuteSQL("ALTER TABLE " & oSqls(j), sError)
                        If sError <> "" Then Return sError
                    End If
                Next
            Next
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Generates and runs on Compact the CREATE TABLE statement for sTabla, given as
    ''' "schema.table". The statement contains the columns in column_id order and the primary key
    ''' constraint.
    ''' </summary>
    Public Shared Function CrearTablasSDF(ByVal sTabla As String) As String
        sError = ""
        Dim sSQL As String
        sSQL = "DECLARE @table_name SYSNAME"
        sSQL = sSQL & " SELECT @table_name = '" & sTabla & "'"
        sSQL = sSQL & " DECLARE "
        sSQL = sSQL & " @object_name SYSNAME"
        sSQL = sSQL & " , @object_id INT"
        sSQL = sSQL & " SELECT "
        sSQL = sSQL & " @object_name = '[' + s.name + '].[' + o.name + ']' , @object_id = o.[object_id]"
        sSQL = sSQL & " FROM sys.objects o WITH (NOWAIT) JOIN sys.schemas s WITH (NOWAIT) ON o.[schema_id] = s.[schema_id]"
        sSQL = sSQL & " WHERE s.name + '.' + o.name = @table_name AND o.[type] = 'U' AND o.is_ms_shipped = 0"

        sSQL = sSQL & " ;WITH index_column AS "
        sSQL = sSQL & " ("
        sSQL = sSQL & "     SELECT "
        sSQL = sSQL & "     ic.[object_id], ic.index_id, ic.is_descending_key, ic.is_included_column, c.name"
        sSQL = sSQL & "     FROM sys.index_columns ic WITH (NOWAIT)"
        sSQL = sSQL & "     JOIN sys.columns c WITH (NOWAIT) ON ic.[object_id] = c.[object_id] AND ic.column_id = c.column_id"
        sSQL = sSQL & "     WHERE ic.[object_id] = @object_id"
        sSQL = sSQL & " ),"

        sSQL = sSQL & " fk_columns AS "
        sSQL = sSQL & " ("
        sSQL = sSQL & "     SELECT "
        sSQL = sSQL & "     k.constraint_object_id, cname = c.name, rcname = rc.name"
        sSQL = sSQL & "     FROM sys.foreign_key_columns k WITH (NOWAIT)"
        sSQL = sSQL & "     JOIN sys.columns rc WITH (NOWAIT) ON rc.[object_id] = k.referenced_object_id AND rc.column_id = k.referenced_column_id "
        sSQL = sSQL & "     JOIN sys.columns c WITH (NOWAIT) ON c.[object_id] = k.parent_object_id AND c.column_id = k.parent_column_id"
        sSQL = sSQL & "     WHERE k.parent_object_id = @object_id"
        sSQL = sSQL & "  )"
        ' Every column fragment starts with CHAR(9) and ", ". STUFF replaces the first two
        ' characters of the first fragment with a tab and a space, so only the first column loses
        ' its comma.
        sSQL = sSQL & " SELECT  'CREATE TABLE ' + @object_name + CHAR(13) + '(' + CHAR(13) + STUFF(("
        sSQL = sSQL & "   SELECT CHAR(9) + ', [' + c.name + '] ' + "
        sSQL = sSQL & "      CASE WHEN c.is_computed = 1"
        sSQL = sSQL & "      THEN 'AS ' + cc.[definition] "
        ' Type names are upper-cased here, and the later text replacements depend on that.
        sSQL = sSQL & "      ELSE UPPER(tp.name) + "
        sSQL = sSQL & "          CASE WHEN tp.name IN ('varchar', 'char', 'varbinary', 'binary', 'text')"
        sSQL = sSQL & "            THEN '(' + CASE WHEN c.max_length = -1 THEN 'MAX' ELSE CAST(c.max_length AS VARCHAR(5)) END + ')'"
        sSQL = sSQL & "            WHEN tp.name IN ('nvarchar', 'nchar')"
        ' max_length is in bytes and nchar/nvarchar use two bytes per character, so max_length 100
        ' becomes NVARCHAR(50). A value of -1 means MAX.
        sSQL = sSQL & "            THEN '(' + CASE WHEN c.max_length = -1 THEN 'MAX' ELSE CAST(c.max_length / 2 AS VARCHAR(5)) END + ')'"
        sSQL = sSQL & "            WHEN tp.name IN ('datetime2', 'time2', 'datetimeoffset') "
        sSQL = sSQL & "            THEN '(' + CAST(c.scale AS VARCHAR(5)) + ')'"
        sSQL = sSQL & "            WHEN tp.name = 'decimal' "
        ' decimal keeps precision and scale; for example, precision 18 and scale 2 give
        ' DECIMAL(18,2).
        sSQL = sSQL & "            THEN '(' + CAST(c.[precision] AS VARCHAR(5)) + ',' + CAST(c.scale AS VARCHAR(5)) + ')'"
        sSQL = sSQL & "            ELSE ''"
        sSQL = sSQL & "            END +"
        sSQL = sSQL & "          CASE WHEN c.is_nullable = 1 THEN ' NULL' ELSE ' NOT NULL' END +"
        ' Default definitions are copied as stored, with their own parentheses, giving text such
        ' as " DEFAULT(0)".
        sSQL = sSQL & "          CASE WHEN dc.[definition] IS NOT NULL THEN ' DEFAULT' + dc.[definition] ELSE '' END + "
        ' ISNULL supplies seed 0 and increment 1 when the identity row has no values.
        sSQL = sSQL & "          CASE WHEN ic.is_identity = 1 THEN ' IDENTITY(' + CAST(ISNULL(ic.seed_value, '0') AS VARCHAR(40)) + ',' "
        sSQL = sSQL & "             + CAST(ISNULL(ic.increment_value, '1') AS VARCHAR(40)) + ')' ELSE '' END "
        sSQL = sSQL & "          END + CHAR(13)"
        sSQL = sSQL & "   FROM sys.columns c WITH (NOWAIT)"
        sSQL = sSQL & "   JOIN sys.types tp WITH (NOWAIT) ON c.user_type_id = tp.user_type_id"
        sSQL = sSQL & "   LEFT JOIN sys.computed_columns cc WITH (NOWAIT) ON c.[object_id] = cc.[object_id] AND c.column_id = cc.column_id"
        sSQL = sSQL & "   LEFT JOIN sys.default_constraints dc WITH (NOWAIT) ON c.default_object_id != 0 AND c.[object_id] = dc.parent_object_id AND c.column_id = dc.parent_column_id"
        sSQL = sSQL & "   LEFT JOIN sys.identity_columns ic WITH (NOWAIT) ON c.is_identity = 1 AND c.[object_id] = ic.[object_id] AND c.column_id = ic.column_id"
        sSQL = sSQL & "   WHERE c.[object_id] = @object_id"
        sSQL = sSQL & "   ORDER BY c.column_id"
        sSQL = sSQL & "   FOR XML PATH(''), TYPE).value('.', 'NVARCHAR(MAX)'), 1, 2, CHAR(9) + ' ')"
        ' The primary key is appended as a CONSTRAINT clause, and ISNULL leaves it out for tables
        ' without one.
        sSQL = sSQL & "   + ISNULL((SELECT CHAR(9) + ', CONSTRAINT [' + k.name + '] PRIMARY KEY (' + "
        sSQL = sSQL & "       (SELECT STUFF(("
        sSQL = sSQL & "         SELECT ', [' + c.name + ']' "
        sSQL = sSQL & "         FROM sys.index_columns ic WITH (NOWAIT)"
        sSQL = sSQL & "         JOIN sys.columns c WITH (NOWAIT) ON c.[object_id] = ic.[object_id] AND c.column_id = ic.column_id"
        sSQL = sSQL & "         WHERE(ic.is_included_column = 0)  AND ic.[object_id] = k.parent_object_id  AND ic.index_id = k.unique_index_id "
        sSQL = sSQL & "         FOR XML PATH(N''), TYPE).value('.', 'NVARCHAR(MAX)'), 1, 2, ''))"
        sSQL = sSQL & "         + ')' + CHAR(13)"
        sSQL = sSQL & "       FROM sys.key_constraints k WITH (NOWAIT)"
        sSQL = sSQL & "       WHERE k.parent_object_id = @object_id   AND k.[type] = 'PK'), '') + ')'  + CHAR(13)"
        Try
            oCmdEstructura.CommandText = sSQL
            ' The whole script returns a single value, which is the complete CREATE TABLE text.
            Dim sSQLOracle As String = oCmdEstructura.ExecuteScalar()
            ' The order of these replacements matters. Removing "[dbo]." first turns
            ' "[dbo].[OBTENERFECHAZONAHORARIA]()" into the form matched below. " VARCHAR" becomes
            ' " NVARCHAR" before NVARCHAR(MAX) is capped, so VARCHAR(MAX) ends as NVARCHAR(4000).
            ' The leading space keeps existing NVARCHAR and NCHAR from being matched again.
            ' Replace is case-sensitive, which is why the upper-cased type names matter.
            sSQLOracle = Replace(sSQLOracle, "[dbo].", "")
            sSQLOracle = Replace(sSQLOracle, "SMALLDATETIME", "DATETIME")
            sSQLOracle = Replace(sSQLOracle, " VARCHAR", " NVARCHAR")
            sSQLOracle = Replace(sSQLOracle, "NVARCHAR(MAX)", "NVARCHAR(4000)")
            sSQLOracle = Replace(sSQLOracle, " CHAR", " NVARCHAR")
            sSQLOracle = Replace(sSQLOracle, "[OBTENERFECHAZONAHORARIA]()", "getdate()")
            VGSQLCOMPACT.ExecuteSQL(sSQLOracle, sError)

            ' Returns the Compact error text, which is empty on success.
            Return sError
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Creates the .sdf file, replacing any existing one after confirmation in interactive mode, or
    ''' silently otherwise. It then prepares the shared structure command. The existence check and
    ''' the delete use BaseDeDatosSQLCompact.Database, while the engine uses the connection string,
    ''' so both must name the same file.
    ''' </summary>
    Public Shared Function CrearDatabaseSDF() As String
        Dim oEng As New SqlCeEngine(VGSQLCOMPACT.ConnectionStringsCE)
        Try

            If Not System.IO.File.Exists(BaseDeDatosSQLCompact.Database) Then
                oEng.CreateDatabase()
            Else
                If Aplicacion.blnInterficie Then
                    If MsgBox("Ya existe la base de datos " & BaseDeDatosSQLCompact.Database & ", ¿desea sobreescribirla?", vbYesNo) = vbYes Then
                        File.Delete(BaseDeDatosSQLCompact.Database)
                        oEng.CreateDatabase()
                    Else
                        ' Cancelling returns before oCmdEstructura is created, so the structure
                        ' methods cannot be used afterwards.
                        Return "Proceso cancelado"
                    End If
                Else
                    File.Delete(BaseDeDatosSQLCompact.Database)
                    oEng.CreateDatabase()
                End If
            End If
            ' The xml .value() calls in the generated scripts need ARITHABORT ON on the session.
            ' Setting it once on VGSQL.VGCnn covers every later use of this command, and the
            ' connection must already be open here.
            oCmdEstructura = New SqlCommand("SET ARITHABORT ON", VGSQL.VGCnn)
            oCmdEstructura.ExecuteNonQuery()
            Return ""
        Catch ex As Exception
            Return ex.Message
        Finally
            ' The engine is disposed on every exit, including the cancel return.
            oEng.Dispose()
        End Try

    End Function
    ''' <summary>
    ''' Closes the structure command's connection, which is VGSQL.VGCnn, then asks VGSQL and
    ''' VGSQLCOMPACT to close theirs.
    ''' </summary>
    Public Shared Sub CerrarConexiones()
        Try
            ' Any exception skips the closes after it and is discarded.
            If oCmdEstructura IsNot Nothing Then oCmdEstructura.Connection.Close()
            VGSQL.CerrarConexion()
            VGSQLCOMPACT.CerrarConexion()

        Catch ex As Exception
        End Try

    End Sub

End Class
