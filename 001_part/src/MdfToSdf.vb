' Copies a SQL Server table's structure and rows into a SQL Server Compact database by reading SQL
' Server catalog views, generating SQL text and replaying it, adjusted, through
' Aplicacion.ExecuteSQLCE. CrearDatabaseSDF makes the empty Compact file; per table,
' CrearTablasSDF creates the table, TraspasarTodosLosDatos copies the rows, and CrearIndices and
' CrearClavesExternas add nonclustered indexes and foreign keys; Compactar then compacts the file
' in place. A table must exist before its rows are copied, and a foreign key can only be added
' once the table it references exists. The shared sError field carries each ExecuteSQLCE error
' text back as the return value, where an empty string means success.
Imports System.Data.sqlserverce
Imports System.IO
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web
Imports System.Drawing


Imports ObvoTec.Clases

Public Class MdfToSdf
    ''' <summary>
    ''' Shared by every method and every caller of the class; it is handed to
    ''' Aplicacion.ExecuteSQLCE and then tested for non-empty text to decide whether a statement
    ''' failed.
    ''' </summary>
    Private Shared sError As String = ""


    ''' <summary>
    ''' Compacts the Compact database under backup\ into a sibling .tmp file and swaps that file
    ''' over the original, returning True on success and False on any exception rather than
    ''' throwing.
    ''' </summary>
    Public Shared Function Compactar(ByVal sNombreBase As String, ByVal IdClienteSydeRel As Integer) As Boolean
        'compactamos la nueva base de datos
        Dim sDbFullpath As String = Aplicacion.PathAplicacion & "backup\" & sNombreBase
        ' For example, a base named Datos.sdf is compacted into backup\Datos.sdf.tmp in the same
        ' folder.
        Dim sDbFullpathTmp As String = Aplicacion.PathAplicacion & "backup\" & sNombreBase & ".tmp"

        Dim sConnectionstring As String
        ' A nonzero client id selects the connection string by id; zero falls back to lookup by
        ' database name. CrearDatabaseSDF uses the same rule.
        If IdClienteSydeRel <> 0 Then
            sConnectionstring = Aplicacion.ConnectionStringsCE(IdClienteSydeRel)
        Else
            sConnectionstring = Aplicacion.ConnectionStringsCE(sNombreBase)
        End If

        Dim engine As New SqlCeEngine(sConnectionstring)
        Try
            engine.Compact("Data Source = " & sDbFullpathTmp & "; Password =<password>")
            ' The engine is disposed before the files are swapped; the Finally block disposes it a
            ' second time on every path.
            engine.Dispose()
            ' File.Replace swaps the files and leaves the original in place if the swap fails.
            System.IO.File.Replace(sDbFullpathTmp, sDbFullpath, Nothing)
            Return True
        Catch ex As Exception
            Return False
        Finally
            engine.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Copies every row of sTabla from SQL Server into the Compact table of the same name,
    ''' returning an error message or an empty string. Nothing is copied, and an empty string comes
    ''' back, when reading the source fails, the source has no rows or the target already holds
    ''' rows, so a second run over the same table adds no duplicates. Values are written into the
    ''' SQL text as literals, except binary columns, which are sent as parameters.
    ''' </summary>
    Public Shared Function TraspasarTodosLosDatos(ByVal sTabla As String, ByVal oConexion As SqlConnection, ByVal oConexionCE As SqlCeConnection) As String
        Try
            Dim oDS As DataTable = Nothing
            Dim oDt As DataTable
            Dim oClaves As DataTable
            Dim iReg, iCol, i As Integer
            Dim sSQL, sSQLInValues, sSQLInSent, sColumnClave As String
            Dim objCommand As SqlServerCe.SqlCeParameter()
            sColumnClave = ""
            Try
                oDS = Aplicacion.ExecuteSQL2DT(oConexion, "SELECT * FROM [" & sTabla & "]", Nothing)
            Catch ex As Exception
                ' A failed source read returns the same empty string as a successful copy.
                Return ""
            End Try

            If oDS.Rows.Count = 0 Then
                Return ""
            End If

            'vemos si la tabla tiene datos en la destino
            oDt = Aplicacion.ExecuteSQL2DTCE(oConexionCE, "SELECT * FROM [" & sTabla & "]", "", Nothing)

            If Not oDt Is Nothing AndAlso oDt.Rows.Count > 0 Then
                Return ""
            End If

            'comprobamos si la tabla AutoNum o no
            sSQL = "SELECT sc.name as Columna,sc.is_Identity as Identidad FROM sys.objects so INNER JOIN sys.columns sc ON so.object_id=sc.object_id"
            ' Quotes in the table name are doubled for this literal; only identity columns come
            ' back, and the first one found is kept as the column to reseed later.
            sSQL += "  WHERE so.name='" & Replace(sTabla, "'", "''") & "' AND sc.is_Identity=1"

            oClaves = Aplicacion.ExecuteSQL2DT(oConexion, sSQL, Nothing)
            If Not oClaves Is Nothing AndAlso oClaves.Rows.Count > 0 Then
                sColumnClave = oClaves.Rows(0)("Columna")
            End If

            If Not oClaves Is Nothing AndAlso oClaves.Rows.Count > 0 Then
                ' With an identity column present, IDENTITY_INSERT lets the source key values be
                ' written as they are instead of being generated again, so rows that reference
                ' them keep matching.
                sSQL = "SET IDENTITY_INSERT [" & sTabla & "] ON "
                Aplicacion.ExecuteSQLCE(oConexionCE, sSQL, "", Nothing, 0, Nothing)
            End If

            ' insertar datos
            sSQL = "INSERT INTO [" & sTabla & "] ("
            For iCol = 0 To oDS.Columns.Count - 1
                ' UPSIZE_TS and LUNICO columns, compared case-insensitively, are left out; the
                ' value loop below applies the same filter, and the two must stay identical or
                ' values would shift into the wrong columns.
                If oDS.Columns(iCol).ColumnName.ToUpper <> "UPSIZE_TS" AndAlso oDS.Columns(iCol).ColumnName.ToUpper <> "LUNICO" Then
                    sSQL += "[" & oDS.Columns(iCol).ColumnName & "],"
                End If

            Next
            'quitamos la última coma y completamos la comulmna
            sSQL = Mid(sSQL, 1, sSQL.Length - 1) & ")"
            ' With the trailing comma cut, the header reads for example INSERT INTO [T] ([A],[B])
            ' VALUES ( and each row appends its own value list to it.
            sSQL = sSQL & " VALUES ("

            sSQLInValues = ""
            sSQLInSent = ""
            objCommand = Nothing
            For iReg = 0 To oDS.Rows.Count - 1
                sSQLInValues = ""
                i = 0
                ' The parameter array and its counter i start over for each row, so a row without
                ' binary columns passes Nothing and no earlier row's parameters are reused.
                objCommand = Nothing
                For iCol = 0 To oDS.Columns.Count - 1
                    If oDS.Columns(iCol).ColumnName.ToUpper <> "UPSIZE_TS" AndAlso oDS.Columns(iCol).ColumnName.ToUpper <> "LUNICO" Then
                        If Not oDS.Rows(iReg).Item(iCol) Is DBNull.Value Then
                            ' The branch is chosen by the column's .NET type name in upper case,
                            ' for example SYSTEM.STRING or SYSTEM.BYTE[].
                            Select Case oDS.Columns(iCol).DataType.ToString.ToUpper
                                Case "SYSTEM.STRING", "SYSTEM.CHAR"
                                    ' Strings are quoted with embedded quotes doubled, so it's is
                                    ' written as 'it''s'.
                                    sSQLInValues += "'" & Replace(oDS.Rows(iReg).Item(iCol), "'", "''") & "',"
                                Case "SYSTEM.GUID"
                                    sSQLInValues += "'" & Replace(oDS.Rows(iReg).Item(iCol).ToString, "'", "''") & "',"
                                Case "SYSTEM.DATETIME", "SYSTEM.DATETIME"
                                    ' Dates travel as day/month/year text read with style 103,
                                    ' whatever the current culture.
                                    sSQLInValues &= "CONVERT(Datetime,'" & CDate(oDS.Rows(iReg).Item(iCol)).ToString("dd/MM/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "',103),"
                                Case "SYSTEM.BOOLEAN"
                                    sSQLInValues &= IIf(oDS.Rows(iReg).Item(iCol), 1, 0) & ","
                                Case "SYSTEM.BYTE[]"
                                    ' Binary data goes as a parameter named after the column, for
                                    ' example column Foto becomes @Foto of type Image; ReDim
                                    ' Preserve grows the array by one for each binary column in
                                    ' the row.
                                    sSQLInValues += "@" & oDS.Columns(iCol).ColumnName & ","
                                    ReDim Preserve objCommand(i)
                                    objCommand(i) = New SqlServerCe.SqlCeParameter("@" & oDS.Columns(iCol).ColumnName, SqlDbType.Image)
                                    objCommand(i).Value = oDS.Rows(iReg).Item(iCol)
                                    i = i + 1

                                Case Else
                                    ' Every other type, numbers included, is turned into text and
                                    ' any comma becomes a dot, so a decimal that the current
                                    ' culture prints as 12,5 is written as 12.5.
                                    sSQLInValues += Replace(oDS.Rows(iReg).Item(iCol), ",", ".") & ","
                            End Select
                        Else
                            sSQLInValues += "null,"
                        End If
                    End If
                Next

                ' Drops the last comma and closes the list, giving for example 1,'it''s',null).
                sSQLInValues = Mid(sSQLInValues, 1, sSQLInValues.Length - 1) & ")"
                sSQLInSent = sSQL & " " & sSQLInValues
                Aplicacion.ExecuteSQLCE(oConexionCE, sSQLInSent, sError, Nothing, 0, objCommand)

                ' Copying stops at the first row that reports an error; rows inserted before it
                ' stay in the target.
                If sError <> "" Then
                    Exit For
                End If

            Next

            ' After the copy, IDENTITY_INSERT is switched off and the identity is reseeded past
            ' the largest copied key: if MAX returns 57, the column becomes IDENTITY (58, 1), so
            ' the next generated value does not collide with a copied one.
            If Not oClaves Is Nothing AndAlso oClaves.Rows.Count > 0 Then
                sSQL = "SET IDENTITY_INSERT [" & sTabla & "] OFF "
                Aplicacion.ExecuteSQLCE(oConexionCE, sSQL, "", Nothing, 0, Nothing)
                Dim iMaxCod As Integer
                sSQL = "SELECT MAX([" & sColumnClave & "]) As MaxID from [" & sTabla & "]"
                iMaxCod = Aplicacion.ExecuteSQLScalarCE(oConexionCE, sSQL, "", Nothing)
                iMaxCod = iMaxCod + 1
                sSQL = "ALTER TABLE [" & sTabla & "] ALTER COLUMN [" & sColumnClave & "] IDENTITY (" & iMaxCod & ", 1)"


                Aplicacion.ExecuteSQLCE(oConexionCE, sSQL, "", Nothing, 0, Nothing)
            End If

            ' Error text left in sError, joined with the statement text in sSQL, becomes the
            ' return value; otherwise an empty string signals success.
            If sError <> "" Then
                Return sError & " sSQL: " & sSQL
            Else
                Return ""
            End If

        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Generates CREATE INDEX statements for the table's nonclustered, non-primary-key indexes from
    ''' SQL Server catalog views and runs them one by one on the Compact connection, returning the
    ''' first error message or an empty string. The query matches s.name + '.' + o.name, so sTabla
    ''' must carry its schema, for example dbo.Clientes; any other form finds no table and no
    ''' indexes.
    ''' </summary>
    Public Shared Function CrearIndices(ByVal sTabla As String, ByVal oConexion As SqlConnection, ByVal oConexionCE As SqlCeConnection) As String
        Dim iReg As Integer
        Dim oCmdSQL As SqlCommand
        Dim oDt As DataTable
        'creamos los índices
        sError = ""
        Dim ssqIndice As String
        ssqIndice = ""
        Dim sSQLObtenerIndices As String = "DECLARE @table_name SYSNAME"
        sSQLObtenerIndices &= " SELECT @table_name = @sTabla"
        sSQLObtenerIndices &= " DECLARE "
        sSQLObtenerIndices &= " @object_name SYSNAME"
        sSQLObtenerIndices &= " , @object_id INT"
        sSQLObtenerIndices &= " SELECT "
        sSQLObtenerIndices &= " @object_name = '[' + s.name + '].[' + o.name + ']' , @object_id = o.[object_id]"
        sSQLObtenerIndices &= " FROM sys.objects o WITH (NOWAIT) JOIN sys.schemas s WITH (NOWAIT) ON o.[schema_id] = s.[schema_id]"
        sSQLObtenerIndices &= " WHERE s.name + '.' + o.name = @table_name AND o.[type] = 'U' AND o.is_ms_shipped = 0"
        sSQLObtenerIndices &= " ;WITH index_column AS "
        sSQLObtenerIndices &= " ("
        sSQLObtenerIndices &= "     SELECT "
        sSQLObtenerIndices &= "     ic.[object_id], ic.index_id, ic.is_descending_key, ic.is_included_column, c.name"
        sSQLObtenerIndices &= "     FROM sys.index_columns ic WITH (NOWAIT)"
        sSQLObtenerIndices &= "     JOIN sys.columns c WITH (NOWAIT) ON ic.[object_id] = c.[object_id] AND ic.column_id = c.column_id"
        sSQLObtenerIndices &= "     WHERE ic.[object_id] = @object_id"
        sSQLObtenerIndices &= " ),"

        sSQLObtenerIndices &= " fk_columns AS "
        sSQLObtenerIndices &= " ("
        sSQLObtenerIndices &= "     SELECT "
        sSQLObtenerIndices &= "     k.constraint_object_id, cname = c.name, rcname = rc.name"
        sSQLObtenerIndices &= "     FROM sys.foreign_key_columns k WITH (NOWAIT)"
        sSQLObtenerIndices &= "     JOIN sys.columns rc WITH (NOWAIT) ON rc.[object_id] = k.referenced_object_id AND rc.column_id = k.referenced_column_id "
        sSQLObtenerIndices &= "     JOIN sys.columns c WITH (NOWAIT) ON c.[object_id] = k.parent_object_id AND c.column_id = k.parent_column_id"
        sSQLObtenerIndices &= "     WHERE k.parent_object_id = @object_id"
        sSQLObtenerIndices &= "  )"

        ' Each result row is one statement such as CREATE UNIQUE NONCLUSTERED INDEX [IX_A] ON
        ' [dbo].[T] ([A] ASC, [B] DESC), with UNIQUE only for unique indexes.
        sSQLObtenerIndices &= "     SELECT CHAR(13) + 'CREATE' + CASE WHEN i.is_unique = 1 THEN ' UNIQUE' ELSE '' END "
        sSQLObtenerIndices &= "      + ' NONCLUSTERED INDEX [' + i.name + '] ON ' + @object_name + ' (' +"
        sSQLObtenerIndices &= "      STUFF(( SELECT ', [' + c.name + ']' + CASE WHEN c.is_descending_key = 1 THEN ' DESC' ELSE ' ASC' END"
        sSQLObtenerIndices &= "      FROM index_column c  WHERE(c.is_included_column = 0) AND c.index_id = i.index_id"
        ' FOR XML PATH('') joins the key columns into one string, and STUFF(…,1,2,'') removes its
        ' leading comma and space: ', [A] ASC, [B] DESC' becomes '[A] ASC, [B] DESC'.
        sSQLObtenerIndices &= "    FOR XML PATH(''), TYPE).value('.', 'NVARCHAR(MAX)'), 1, 2, '') + ')'  "
        sSQLObtenerIndices &= "     + ISNULL(CHAR(13) + 'INCLUDE (' + "
        sSQLObtenerIndices &= "      STUFF(( SELECT ', [' + c.name + ']'  FROM index_column c  WHERE(c.is_included_column = 1) AND c.index_id = i.index_id"
        ' With no included columns the inner query yields NULL, which makes the whole INCLUDE
        ' clause NULL, and ISNULL turns it into an empty string.
        sSQLObtenerIndices &= "    FOR XML PATH(''), TYPE).value('.', 'NVARCHAR(MAX)'), 1, 2, '') + ')', '')  + CHAR(13)"
        ' Type 2 limits the result to nonclustered indexes; primary keys are skipped, as
        ' CrearTablasSDF already declares them with the table.
        sSQLObtenerIndices &= "  FROM sys.indexes i WITH (NOWAIT)  WHERE i.[object_id] = @object_id  AND i.is_primary_key = 0 AND i.[type] = 2"

        Try
            oCmdSQL = New System.Data.SqlClient.SqlCommand(sSQLObtenerIndices, oConexion)
            ' A null table name is sent as an empty string, which matches no table.
            oCmdSQL.Parameters.AddWithValue("@sTabla", If(sTabla, ""))
            Dim DT As New DataTable()
            Dim DA As New SqlClient.SqlDataAdapter(oCmdSQL)
            DA.Fill(DT)
            oDt = DT.Copy()
            DA.Dispose()

            For iReg = 0 To oDt.Rows.Count - 1
                ' Only the [dbo]. prefix is removed, so ON [dbo].[T] becomes ON [T]; other schema
                ' names stay in the text.
                ssqIndice = Replace(oDt.Rows(iReg)(0), "[dbo].", "")
                Aplicacion.ExecuteSQLCE(oConexionCE, ssqIndice, sError, Nothing, 0, Nothing)

                If sError <> "" Then
                    Return sError
                End If
            Next

            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Generates one ALTER TABLE ... ADD CONSTRAINT ... FOREIGN KEY statement per foreign key of
    ''' the table from SQL Server catalog views and runs each on the Compact connection, returning
    ''' the first error message or an empty string. sTabla must be in schema.name form as in
    ''' CrearIndices.
    ''' </summary>
    Public Shared Function CrearClavesExternas(ByVal sTabla As String, ByVal oConexion As SqlConnection, ByVal oConexionCE As SqlCeConnection) As String
        Dim iReg, l As Integer
        Dim oCmdSQL As SqlCommand
        Dim oDt As DataTable
        Dim sSplit() As String
        ' creamos las claves externas
        sError = ""
        Dim sSQLClaveExterna, sSQLCompactoClave As String

        sSQLClaveExterna = "DECLARE @table_name SYSNAME"
        sSQLClaveExterna &= " SELECT @table_name = @sTabla"
        sSQLClaveExterna &= " DECLARE "
        sSQLClaveExterna &= " @object_name SYSNAME"
        sSQLClaveExterna &= " , @object_id INT"
        sSQLClaveExterna &= " SELECT "
        sSQLClaveExterna &= " @object_name = '[' + s.name + '].[' + o.name + ']' , @object_id = o.[object_id]"
        sSQLClaveExterna &= " FROM sys.objects o WITH (NOWAIT) JOIN sys.schemas s WITH (NOWAIT) ON o.[schema_id] = s.[schema_id]"
        sSQLClaveExterna &= " WHERE s.name + '.' + o.name = @table_name AND o.[type] = 'U' AND o.is_ms_shipped = 0"
        sSQLClaveExterna &= " ;WITH index_column AS "
        sSQLClaveExterna &= " ("
        sSQLClaveExterna &= "     SELECT "
        sSQLClaveExterna &= "     ic.[object_id], ic.index_id, ic.is_descending_key, ic.is_included_column, c.name"
        sSQLClaveExterna &= "     FROM sys.index_columns ic WITH (NOWAIT)"
        sSQLClaveExterna &= "     JOIN sys.columns c WITH (NOWAIT) ON ic.[object_id] = c.[object_id] AND ic.column_id = c.column_id"
        sSQLClaveExterna &= "     WHERE ic.[object_id] = @object_id"
        sSQLClaveExterna &= " ),"

        sSQLClaveExterna &= " fk_columns AS "
        sSQLClaveExterna &= " ("
        sSQLClaveExterna &= "     SELECT "
        sSQLClaveExterna &= "     k.constraint_object_id, cname = c.name, rcname = rc.name"
        sSQLClaveExterna &= "     FROM sys.foreign_key_columns k WITH (NOWAIT)"
        sSQLClaveExterna &= "     JOIN sys.columns rc WITH (NOWAIT) ON rc.[object_id] = k.referenced_object_id AND rc.column_id = k.referenced_column_id "
        sSQLClaveExterna &= "     JOIN sys.columns c WITH (NOWAIT) ON c.[object_id] = k.parent_object_id AND c.column_id = k.parent_column_id"
        sSQLClaveExterna &= "     WHERE k.parent_object_id = @object_id"
        sSQLClaveExterna &= "  )"
        sSQLClaveExterna &= "     SELECT CHAR(13) +"
        sSQLClaveExterna &= "      'ALTER TABLE ' + @object_name + "
        sSQLClaveExterna &= "          ' ADD CONSTRAINT [' + fk.name  + '] FOREIGN KEY(' "
        sSQLClaveExterna &= "          + STUFF(( SELECT ', [' + k.cname + ']' FROM fk_columns k WHERE(k.constraint_object_id = fk.[object_id])"
        sSQLClaveExterna &= "          FOR XML PATH(''), TYPE).value('.', 'NVARCHAR(MAX)'), 1, 2, '')"
        sSQLClaveExterna &= "          + ')' +"
        ' The referenced table keeps its schema through SCHEMA_NAME, for example REFERENCES
        ' [dbo].[Padre] ([Id]); the [dbo]. prefix is stripped later.
        sSQLClaveExterna &= "          ' REFERENCES [' + SCHEMA_NAME(ro.[schema_id]) + '].[' + ro.name + '] ('"
        sSQLClaveExterna &= "          + STUFF(( SELECT ', [' + k.rcname + ']' FROM fk_columns k  WHERE(k.constraint_object_id = fk.[object_id])"
        sSQLClaveExterna &= "          FOR XML PATH(''), TYPE).value('.', 'NVARCHAR(MAX)'), 1, 2, '')"
        sSQLClaveExterna &= "          + ')'"
        sSQLClaveExterna &= "        + CASE "
        ' Referential action codes 1, 2 and 3 map to CASCADE, SET NULL and SET DEFAULT; 0, no
        ' action, adds no clause.
        sSQLClaveExterna &= "           WHEN fk.delete_referential_action = 1 THEN ' ON DELETE CASCADE' "
        sSQLClaveExterna &= "           WHEN fk.delete_referential_action = 2 THEN ' ON DELETE SET NULL'"
        sSQLClaveExterna &= "           WHEN fk.delete_referential_action = 3 THEN ' ON DELETE SET DEFAULT' "
        sSQLClaveExterna &= "           ELSE ''  End"
        sSQLClaveExterna &= "        + CASE "
        sSQLClaveExterna &= "           WHEN fk.update_referential_action = 1 THEN ' ON UPDATE CASCADE'"
        sSQLClaveExterna &= "           WHEN fk.update_referential_action = 2 THEN ' ON UPDATE SET NULL'"
        sSQLClaveExterna &= "           WHEN fk.update_referential_action = 3 THEN ' ON UPDATE SET DEFAULT'  "
        sSQLClaveExterna &= "           ELSE ''  End"
        sSQLClaveExterna &= "    FROM sys.foreign_keys fk WITH (NOWAIT) JOIN sys.objects ro WITH (NOWAIT) ON ro.[object_id] = fk.referenced_object_id"
        sSQLClaveExterna &= "    WHERE fk.parent_object_id = @object_id"
        Try
            oCmdSQL = New System.Data.SqlClient.SqlCommand(sSQLClaveExterna, oConexion)
            oCmdSQL.Parameters.AddWithValue("@sTabla", If(sTabla, ""))
            Dim DT As New DataTable()
            Dim DA As New SqlClient.SqlDataAdapter(oCmdSQL)
            DA.Fill(DT)
            oDt = DT.Copy()
            DA.Dispose()

            For iReg = 0 To oDt.Rows.Count - 1
                sSQLCompactoClave = Replace(oDt.Rows(iReg)(0), "[dbo].", "")
                ' Splitting on ALTER TABLE removes that keyword from each piece, so it is put back
                ' when the piece runs; a row such as CR + 'ALTER TABLE [T] ADD ...' gives a first
                ' piece holding only CR and a second holding ' [T] ADD ...'.
                sSplit = Split(sSQLCompactoClave, "ALTER TABLE")

                For l = 0 To sSplit.Length - 1
                    ' Pieces that are empty once spaces and carriage returns are removed, like
                    ' that leading CR, are skipped.
                    If Replace(Trim(sSplit(l)), vbCr, "").Length > 0 Then
                        Aplicacion.ExecuteSQLCE(oConexionCE, "ALTER TABLE " & sSplit(l), sError, Nothing, 0, Nothing)

                        If sError <> "" Then
                            Return sError
                        End If
                    End If
                Next
            Next

            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Builds a single CREATE TABLE statement for the table from SQL Server catalog views, rewrites
    ''' some type names and a default function as text, and runs it on the Compact connection,
    ''' returning the error text, empty on success, or an exception message. As elsewhere, sTabla
    ''' must be in schema.name form.
    ''' </summary>
    Public Shared Function CrearTablasSDF(ByVal sTabla As String, ByVal oConexion As SqlConnection, ByVal oConexionCE As SqlCeConnection) As String
        Dim oCmdSQL As SqlCommand
        Dim ssqTabla As String
        'creamos las tablas
        ssqTabla = ""
        sError = ""
        Dim sSQLObtenerTablas As String = "DECLARE @table_name SYSNAME"
        sSQLObtenerTablas &= " SELECT @table_name = @sTabla"
        sSQLObtenerTablas &= " DECLARE "
        sSQLObtenerTablas &= " @object_name SYSNAME"
        sSQLObtenerTablas &= " , @object_id INT"
        sSQLObtenerTablas &= " SELECT "
        sSQLObtenerTablas &= " @object_name = '[' + s.name + '].[' + o.name + ']' , @object_id = o.[object_id]"
        sSQLObtenerTablas &= " FROM sys.objects o WITH (NOWAIT) JOIN sys.schemas s WITH (NOWAIT) ON o.[schema_id] = s.[schema_id]"
        sSQLObtenerTablas &= " WHERE s.name + '.' + o.name = @table_name AND o.[type] = 'U' AND o.is_ms_shipped = 0"
        sSQLObtenerTablas &= " ;WITH index_column AS "
        sSQLObtenerTablas &= " ("
        sSQLObtenerTablas &= "     SELECT "
        sSQLObtenerTablas &= "     ic.[object_id], ic.index_id, ic.is_descending_key, ic.is_included_column, c.name"
        sSQLObtenerTablas &= "     FROM sys.index_columns ic WITH (NOWAIT)"
        sSQLObtenerTablas &= "     JOIN sys.columns c WITH (NOWAIT) ON ic.[object_id] = c.[object_id] AND ic.column_id = c.column_id"
        sSQLObtenerTablas &= "     WHERE ic.[object_id] = @object_id"
        sSQLObtenerTablas &= " ),"

        sSQLObtenerTablas &= " fk_columns AS "
        sSQLObtenerTablas &= " ("
        sSQLObtenerTablas &= "     SELECT "
        sSQLObtenerTablas &= "     k.constraint_object_id, cname = c.name, rcname = rc.name"
        sSQLObtenerTablas &= "     FROM sys.foreign_key_columns k WITH (NOWAIT)"
        sSQLObtenerTablas &= "     JOIN sys.columns rc WITH (NOWAIT) ON rc.[object_id] = k.referenced_object_id AND rc.column_id = k.referenced_column_id "
        sSQLObtenerTablas &= "     JOIN sys.columns c WITH (NOWAIT) ON c.[object_id] = k.parent_object_id AND c.column_id = k.parent_column_id"
        sSQLObtenerTablas &= "     WHERE k.parent_object_id = @object_id"
        sSQLObtenerTablas &= "  )"
        ' Each column is emitted as TAB + ', [name] TYPE ...' + CR, and STUFF swaps the first TAB
        ' and comma for TAB and space, so only later columns start with a comma.
        sSQLObtenerTablas &= " SELECT  'CREATE TABLE ' + @object_name + CHAR(13) + '(' + CHAR(13) + STUFF(("
        sSQLObtenerTablas &= "   SELECT CHAR(9) + ', [' + c.name + '] ' + "
        sSQLObtenerTablas &= "      CASE WHEN c.is_computed = 1"
        sSQLObtenerTablas &= "      THEN 'AS ' + cc.[definition] "
        sSQLObtenerTablas &= "      ELSE UPPER(tp.name) + "
        sSQLObtenerTablas &= "          CASE WHEN tp.name IN ('varchar', 'char', 'varbinary', 'binary', 'text')"
        sSQLObtenerTablas &= "            THEN '(' + CASE WHEN c.max_length = -1 THEN 'MAX' ELSE CAST(c.max_length AS VARCHAR(5)) END + ')'"
        sSQLObtenerTablas &= "            WHEN tp.name IN ('nvarchar', 'nchar')"
        ' For nvarchar and nchar, max_length counts bytes, so it is halved: 100 bytes give
        ' NVARCHAR(50); -1 always means MAX.
        sSQLObtenerTablas &= "            THEN '(' + CASE WHEN c.max_length = -1 THEN 'MAX' ELSE CAST(c.max_length / 2 AS VARCHAR(5)) END + ')'"
        sSQLObtenerTablas &= "            WHEN tp.name IN ('datetime2', 'time2', 'datetimeoffset') "
        sSQLObtenerTablas &= "            THEN '(' + CAST(c.scale AS VARCHAR(5)) + ')'"
        sSQLObtenerTablas &= "            WHEN tp.name = 'decimal' "
        sSQLObtenerTablas &= "            THEN '(' + CAST(c.[precision] AS VARCHAR(5)) + ',' + CAST(c.scale AS VARCHAR(5)) + ')'"
        sSQLObtenerTablas &= "            ELSE ''"
        sSQLObtenerTablas &= "            END +"
        sSQLObtenerTablas &= "          CASE WHEN c.is_nullable = 1 THEN ' NULL' ELSE ' NOT NULL' END +"
        ' Default definitions are stored with their own parentheses, so this yields for example
        ' DEFAULT((0)) with no space needed.
        sSQLObtenerTablas &= "          CASE WHEN dc.[definition] IS NOT NULL THEN ' DEFAULT' + dc.[definition] ELSE '' END + "
        ' Seed and increment are cast to VARCHAR(40), keeping their full value. TraspasarTodosLosDatos
        ' reseeds after copying rows.
        sSQLObtenerTablas &= "          CASE WHEN ic.is_identity = 1 THEN ' IDENTITY(' + CAST(ISNULL(ic.seed_value, '0') AS VARCHAR(40)) + ',' "
        sSQLObtenerTablas &= "             + CAST(ISNULL(ic.increment_value, '1') AS VARCHAR(40)) + ')' ELSE '' END "
        sSQLObtenerTablas &= "          END + CHAR(13)"
        sSQLObtenerTablas &= "   FROM sys.columns c WITH (NOWAIT)"
        sSQLObtenerTablas &= "   JOIN sys.types tp WITH (NOWAIT) ON c.user_type_id = tp.user_type_id"
        sSQLObtenerTablas &= "   LEFT JOIN sys.computed_columns cc WITH (NOWAIT) ON c.[object_id] = cc.[object_id] AND c.column_id = cc.column_id"
        sSQLObtenerTablas &= "   LEFT JOIN sys.default_constraints dc WITH (NOWAIT) ON c.default_object_id != 0 AND c.[object_id] = dc.parent_object_id AND c.column_id = dc.parent_column_id"
        sSQLObtenerTablas &= "   LEFT JOIN sys.identity_columns ic WITH (NOWAIT) ON c.is_identity = 1 AND c.[object_id] = ic.[object_id] AND c.column_id = ic.column_id"
        sSQLObtenerTablas &= "   WHERE c.[object_id] = @object_id"
        sSQLObtenerTablas &= "   ORDER BY c.column_id"
        sSQLObtenerTablas &= "   FOR XML PATH(''), TYPE).value('.', 'NVARCHAR(MAX)'), 1, 2, CHAR(9) + ' ')"
        ' The primary key is appended as a table constraint built from the key columns of its
        ' unique index; ISNULL drops the clause when the table has no primary key.
        sSQLObtenerTablas &= "   + ISNULL((SELECT CHAR(9) + ', CONSTRAINT [' + k.name + '] PRIMARY KEY (' + "
        sSQLObtenerTablas &= "       (SELECT STUFF(("
        sSQLObtenerTablas &= "         SELECT ', [' + c.name + ']' "
        sSQLObtenerTablas &= "         FROM sys.index_columns ic WITH (NOWAIT)"
        sSQLObtenerTablas &= "         JOIN sys.columns c WITH (NOWAIT) ON c.[object_id] = ic.[object_id] AND c.column_id = ic.column_id"
        sSQLObtenerTablas &= "         WHERE(ic.is_included_column = 0)  AND ic.[object_id] = k.parent_object_id  AND ic.index_id = k.unique_index_id "
        sSQLObtenerTablas &= "         FOR XML PATH(N''), TYPE).value('.', 'NVARCHAR(MAX)'), 1, 2, ''))"
        sSQLObtenerTablas &= "         + ')' + CHAR(13)"
        sSQLObtenerTablas &= "       FROM sys.key_constraints k WITH (NOWAIT)"
        sSQLObtenerTablas &= "       WHERE k.parent_object_id = @object_id   AND k.[type] = 'PK'), '') + ')'  + CHAR(13)"

        Try
            oCmdSQL = New System.Data.SqlClient.SqlCommand(sSQLObtenerTablas, oConexion)
            oCmdSQL.Parameters.AddWithValue("@sTabla", If(sTabla, ""))
            ssqTabla = oCmdSQL.ExecuteScalar
            ssqTabla = Replace(ssqTabla, "[dbo].", "")
            ssqTabla = Replace(ssqTabla, "SMALLDATETIME", "DATETIME")
            ' ' VARCHAR' needs the leading space, so existing NVARCHAR is not touched, and it runs
            ' before the MAX rewrite, so VARCHAR(MAX) becomes NVARCHAR(MAX) and then
            ' NVARCHAR(4000).
            ssqTabla = Replace(ssqTabla, " VARCHAR", " NVARCHAR")
            ssqTabla = Replace(ssqTabla, "NVARCHAR(MAX)", "NVARCHAR(4000)")
            ' ' CHAR' also needs the space, so ' CHAR(10)' becomes ' NVARCHAR(10)' while NCHAR and
            ' NVARCHAR are left as they are.
            ssqTabla = Replace(ssqTabla, " CHAR", " NVARCHAR")
            ' Calls to the source database's OBTENERFECHAZONAHORARIA function in defaults are
            ' replaced by getdate().
            ssqTabla = Replace(ssqTabla, "[OBTENERFECHAZONAHORARIA]()", "getdate()")
            Aplicacion.ExecuteSQLCE(oConexionCE, ssqTabla, sError, Nothing, 0, Nothing)
            Return sError
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Creates an empty Compact database with SqlCeEngine, choosing the connection string the same
    ''' way as Compactar, after deleting any file of that name under backup\; returns an empty
    ''' string on success or the exception message.
    ''' </summary>
    Public Shared Function CrearDatabaseSDF(ByVal sNombreBase As String, ByVal IdClienteSydeRel As Integer) As String
        Dim sConnectionstring As String
        If IdClienteSydeRel <> 0 Then
            sConnectionstring = Aplicacion.ConnectionStringsCE(IdClienteSydeRel)
        Else
            sConnectionstring = Aplicacion.ConnectionStringsCE(sNombreBase)
        End If

        Dim engine As New SqlCeEngine(sConnectionstring)
        Try
            If File.Exists(Aplicacion.PathAplicacion & "backup\" & sNombreBase) Then
                File.Delete(Aplicacion.PathAplicacion & "backup\" & sNombreBase)
            End If
            engine.CreateDatabase()
            Return ""
        Catch ex As Exception
            Return ex.Message
        Finally
            engine.Dispose()
        End Try
    End Function
End Class
