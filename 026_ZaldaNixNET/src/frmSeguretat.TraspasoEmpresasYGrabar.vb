' Reads and writes an on/off flag for the security system, which is stored as the text of the
' Tareas row with code Z01. It copies the security tables (users, groups, their permissions and
' memberships) from the current database into a target company database, and it saves the user and
' group edits made in this form together with audit rows. The copy runs on the target connection
' under the form-level TransactionTraspaso. Each helper enlists its command in that transaction
' whenever it is set. The save path relies on MiConexion being opened by ConectarBD and on
' daAuditoria/taAuditoria being prepared by CargarAuditoria first.
Imports System.Data.SqlClient

Partial Public Class frmSeguretat
    Inherits System.Windows.Forms.Form

#Region "TRASPASO SISTEMA DE SEGURIDAD A EMPRESAS"
    ''' <summary>
    ''' Returns True when security is active, judged only by one character of the Z01 task name read
    ''' through the form's MiConexion; any read error is reported and treated as inactive.
    ''' </summary>
    Public Function ActivatSistemaSeguretat() As Boolean
        '----
        '---- Devuelve el estado del sistema de seguridad
        '----
        Dim Mensaje As String
        Dim SiActiva As String
        Try
            Mensaje = "SELECT NombreTarea FROM Tareas WHERE Tarea='Z01'"
            SiActiva = Aplicacion.EjecutarScalar(MiConexion, Mensaje, "")
            ' Worked example: in "Ver costes y márgenes" the 15th character is "á", so the result
            ' is True; in "Ver costes y margenes" it is "a", giving False. A text shorter than 15
            ' characters never equals "a" and so yields True.
            ActivatSistemaSeguretat = Not (Mid(SiActiva, 15, 1) = "a")
        Catch x As Exception
            Mensaje = "Error al leer el sistema de seguridad."
            Call Aplicacion.ContinuarTrasError(Mensaje, MsgBoxStyle.Critical, True)
            ActivatSistemaSeguretat = False
        End Try
    End Function

    ''' <summary>
    ''' Writes the flag that ActivatSistemaSeguretat reads, on whatever connection is passed. The
    ''' parameter shadows the form's MiConexion, so the same code serves both the current database
    ''' and a transfer target.
    ''' </summary>
    Public Function ActivarSistemaSeguridad(ByVal MiConexion As SqlConnection, Optional ByVal bActivar As Boolean = True) As Boolean
        '----
        '---- Pone el estado del sistema de seguridad
        '----
        Dim Mensaje As String
        Dim MiComando As SqlCommand = New SqlCommand()
        Dim intRegistros As Long

        intRegistros = 0
        Try
            If bActivar Then
                ' The two texts differ only in the accent on the 15th character: the accented form
                ' means active and the plain form means inactive.
                Mensaje = "UPDATE Tareas SET Tareas.NombreTarea ='Ver costes y márgenes'  WHERE (Tareas.Tarea = " & Aplicacion.DataStr("Z01") & ")"
            Else
                Mensaje = "UPDATE Tareas SET Tareas.NombreTarea ='Ver costes y margenes'  WHERE (Tareas.Tarea = " & Aplicacion.DataStr("Z01") & ")"
            End If
            MiComando.Connection = MiConexion
            MiComando.CommandTimeout = 3600
            ' A command on a connection with an open transaction must carry that transaction or
            ' ADO.NET refuses to run it, so the shared TransactionTraspaso is attached whenever it
            ' exists.
            If TransactionTraspaso IsNot Nothing Then
                MiComando.Transaction = TransactionTraspaso
            End If
            MiComando.CommandText = Mensaje
            intRegistros = MiComando.ExecuteNonQuery()
            MiComando.Dispose()

            ' True means the UPDATE ran without error, even if no Z01 row existed and zero rows
            ' were changed.
            ActivarSistemaSeguridad = True
        Catch x As Exception
            ActivarSistemaSeguridad = False
        End Try
    End Function

    ''' <summary>
    ''' Replaces the target company's security tables with the current database's contents and
    ''' copies the on/off flag, all in one transaction. Returns False on an outdated or unreadable
    ''' target, a failed step, or an exception.
    ''' </summary>
    Private Function TraspassarSSAEmpresa(ByVal empresa As String, ByVal Servidor As String) As Boolean
        Dim Mensaje As String
        Dim blnData As Boolean
        Dim blnIniciado As Boolean
        Dim TransactionEngadirEmpresa As Boolean
        Dim MiConexionDestino As SqlConnection
        Dim sDestino As String
        Dim MiComando As SqlCommand
        Dim pgbrProgres As ProgressBar
        Dim instr As String
        Dim i As String

        pgbrProgres = Me.ProgressBar1
        MiComando = New SqlCommand()
        instr = ""

        TransactionEngadirEmpresa = False
        blnData = False

        ' The connection is created here but opened only after the version check passes.
        MiConexionDestino = New SqlConnection(ObtenerConnectionStringEmpresaDestino(empresa, Servidor))
        TraspassarSSAEmpresa = True
        Me.Cursor = Cursors.WaitCursor

        Try
            Me.Cursor = Cursors.WaitCursor
            Me.LabelInfo.Text = "Actualizando seguridad..."
            System.Windows.Forms.Application.DoEvents()

            ' A stop request leaves before any work is done, and the function still returns True.
            If blnParar Then Exit Try

            sDestino = empresa

            ' A result of -3 from the version check aborts the transfer with False and shows no
            ' message here.
            Dim versioEmpresa As Integer = Comprovar_Versio_BaseDadesDesti(empresa, Servidor)
            If versioEmpresa = -3 Then
                TraspassarSSAEmpresa = False
                Exit Try
            End If

            Dim versioReferencia As Integer
            ' With no reference version known, the target's own version is used, so the "older
            ' version" branch can never trigger.
            If Aplicacion.UltimaVersionBD = "" Then
                versioReferencia = versioEmpresa
            Else
                versioReferencia = CInt(Aplicacion.UltimaVersionBD)
            End If
            If versioEmpresa < versioReferencia Then
                Beep()
                i = "La base de datos de la empresa"
                Mensaje = i & Space(1) & empresa & Space(1)
                i = "es de una versión antigua."
                Mensaje = Mensaje & i & vbCr
                i = "Para poder traspasar el sistema de seguridad a la empresa"
                Mensaje = Mensaje & i & Space(1) & empresa & Space(1)
                i = "debe actualizar la empresa a la versión actual de TelviZa. Para ello solamente es necesario que abra la empresa con alguna de la aplicaciones de TelviZa."
                Mensaje = Mensaje & i
                MsgBox(Mensaje, MsgBoxStyle.Information, Aplicacion.Traducir("Aviso"))
                TraspassarSSAEmpresa = False
            Else

                blnIniciado = True
                i = "Traspasando seguridad a"
                Me.LabelInfo.Text = i & Space(1) & empresa
                System.Windows.Forms.Application.DoEvents()

                pgbrProgres.Minimum = 0
                ' Eleven steps in total: five deletes, five copies and the flag update, each
                ' advancing the bar by one.
                pgbrProgres.Maximum = 11
                pgbrProgres.Value = 0
                System.Windows.Forms.Application.DoEvents()
                MiConexionDestino.Open()
                MiComando.Connection = MiConexionDestino
                MiComando.CommandTimeout = 3600

                Try
                    ' Registers the source server as a linked server on the target, so that
                    ' TraspasoTablaSQL can read it by a four-part name. Errors are ignored, for
                    ' example when the server is already registered.
                    instr = "EXEC sp_addlinkedserver @server = @Servidor, @srvproduct = N'SQL Server'"
                    MiComando.CommandText = instr
                    MiComando.Parameters.AddWithValue("@Servidor", Aplicacion.Servidor)
                    MiComando.ExecuteNonQuery()
                Catch x As Exception
                End Try

                'INICIO DE TRANSACTION
                If TransactionTraspaso Is Nothing Then
                    ' Only a transaction started here is owned by this call;
                    ' TransactionEngadirEmpresa records that ownership for commit, rollback and
                    ' cleanup.
                    TransactionTraspaso = MiConexionDestino.BeginTransaction()
                    TransactionEngadirEmpresa = True
                End If

                ' If a transaction already existed, none of the steps run, yet the connection is
                ' closed, TransactionTraspaso is cleared and the result stays True.
                If TransactionEngadirEmpresa Then
                    ' Link tables are emptied before Usuarios and Grupos. The copies below run in
                    ' the reverse order, so link rows never exist without their user and group
                    ' rows at any point. Each step runs only if all the previous ones succeeded.
                    blnData = EliminarRegistrosTabla(MiConexionDestino, "Pertenencias")

                    If pgbrProgres.Value + 1 <= pgbrProgres.Maximum Then pgbrProgres.Value += 1
                    If blnData = True Then
                        blnData = EliminarRegistrosTabla(MiConexionDestino, "PermisosUsuarios")
                        If pgbrProgres.Value + 1 <= pgbrProgres.Maximum Then pgbrProgres.Value += 1
                    End If
                    If blnData = True Then
                        blnData = EliminarRegistrosTabla(MiConexionDestino, "PermisosGrupos")
                        If pgbrProgres.Value + 1 <= pgbrProgres.Maximum Then pgbrProgres.Value += 1
                    End If
                    If blnData = True Then
                        blnData = EliminarRegistrosTabla(MiConexionDestino, "Usuarios")
                        If pgbrProgres.Value + 1 <= pgbrProgres.Maximum Then pgbrProgres.Value += 1
                    End If
                    If blnData = True Then
                        blnData = EliminarRegistrosTabla(MiConexionDestino, "Grupos")
                        If pgbrProgres.Value + 1 <= pgbrProgres.Maximum Then pgbrProgres.Value += 1
                    End If
                    If blnData = True Then
                        ' The copy steps start here, once all five tables are empty. Each one
                        ' inserts the source rows through TraspasoTablaSQL.
                        blnData = TraspasoTablaSQL(MiConexionDestino, "Usuarios")
                        If pgbrProgres.Value + 1 <= pgbrProgres.Maximum Then pgbrProgres.Value += 1
                    End If
                    If blnData = True Then
                        blnData = TraspasoTablaSQL(MiConexionDestino, "Grupos")
                        If pgbrProgres.Value + 1 <= pgbrProgres.Maximum Then pgbrProgres.Value += 1
                    End If
                    If blnData = True Then
                        blnData = TraspasoTablaSQL(MiConexionDestino, "PermisosUsuarios")
                        If pgbrProgres.Value + 1 <= pgbrProgres.Maximum Then pgbrProgres.Value += 1
                    End If
                    If blnData = True Then
                        blnData = TraspasoTablaSQL(MiConexionDestino, "PermisosGrupos")
                        If pgbrProgres.Value + 1 <= pgbrProgres.Maximum Then pgbrProgres.Value += 1
                    End If
                    If blnData = True Then
                        blnData = TraspasoTablaSQL(MiConexionDestino, "Pertenencias")
                        If pgbrProgres.Value + 1 <= pgbrProgres.Maximum Then pgbrProgres.Value += 1
                    End If
                    If blnData = True Then
                        ' Reads the flag from the current database, then writes that same state
                        ' into the target inside the transfer transaction.
                        blnData = ActivarSistemaSeguridad(MiConexionDestino, ActivatSistemaSeguretat())
                        If pgbrProgres.Value + 1 <= pgbrProgres.Maximum Then pgbrProgres.Value += 1
                    End If

                    If blnData = True Then
                        ' All eleven steps are committed together; any single failure rolls back
                        ' every delete and insert.
                        TransactionTraspaso.Commit()
                    Else
                        TransactionTraspaso.Rollback()
                        TraspassarSSAEmpresa = False
                    End If
                End If  'TransactionEngadirEmpresa=True

                MiConexionDestino.Close()
                ' Clearing the shared field lets the next company transfer start its own
                ' transaction.
                TransactionTraspaso = Nothing
                pgbrProgres = Nothing

                Me.Cursor = Cursors.Default
            End If
        Catch x As Exception
            TraspassarSSAEmpresa = False
            i = "Error traspasando seguridad a"
            Me.LabelInfo.Text = i & Space(1) & empresa
            System.Windows.Forms.Application.DoEvents()
            Call Aplicacion.ContinuarTrasError(Err.Description, MsgBoxStyle.Critical, True)

            ' Rolls back only when this call began the transaction, and only after it reached the
            ' stage where the connection was opened.
            If blnIniciado Then
                If TransactionEngadirEmpresa Then
                    TransactionTraspaso.Rollback()
                    MiConexionDestino.Close()
                    TransactionTraspaso = Nothing
                End If
            End If
            Me.Cursor = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Empties a table in batches of up to 1000 rows keyed by sClave (default lUnico), inside
    ''' TransactionTraspaso when one is set. Table and key names are inserted into the SQL text as
    ''' they are, so they must be valid identifiers.
    ''' </summary>
    Private Function EliminarRegistrosTabla(ByVal ConexionDestino As SqlConnection, ByVal sTabla As String, Optional ByVal sClave As String = "lUnico") As Boolean
        Dim MiComando As SqlCommand = New SqlCommand()
        Me.Cursor = Cursors.WaitCursor
        Try

            MiComando.Connection = ConexionDestino
            MiComando.CommandTimeout = 3600
            If TransactionTraspaso IsNot Nothing Then
                MiComando.Transaction = TransactionTraspaso
            End If

            Dim QuerySelect As String

            ' DELETE
            '------------------
            QuerySelect = "DELETE t1 FROM " & sTabla & " t1 "
            ' Each run deletes the rows whose key matches one of the first 1000 keys found, so a
            ' single statement never touches more than 1000 rows.
            QuerySelect = QuerySelect & " JOIN ( SELECT TOP 1000 " & sTabla & "." & sClave & " FROM " & sTabla & ") AS t2 ON t1." & sClave & "=t2." & sClave
            MiComando.CommandText = QuerySelect

            Dim CantidadProcesada As Long = 1

            ' Repeats until nothing is deleted. Example: 2500 rows take runs removing 1000, 1000,
            ' 500 and then 0, which is four executions.
            While CantidadProcesada > 0
                CantidadProcesada = MiComando.ExecuteNonQuery()
            End While

            EliminarRegistrosTabla = True

        Catch ex As Exception

            EliminarRegistrosTabla = False

        End Try

    End Function

    ''' <summary>
    ''' Copies a table row by row. It reads from the current database through MiConexion and builds
    ''' one INSERT per row on the target connection.
    ''' </summary>
    Private Function TraspasoTabla(ByVal ConexionDestino As SqlConnection, ByVal sTabla As String) As Boolean

        Dim i As Int32
        Dim k As Int32
        Dim MiComando As SqlCommand = New SqlCommand()
        Me.Cursor = Cursors.WaitCursor

        Try
            sSql = "SELECT * FROM " + sTabla
            ' Uses the form-level sSql, unlike TraspasoTablaSQL, which declares its own.
            Dim MiDt As DataTable = Aplicacion.EjecutarDT(sSql, MiConexion)

            If MiDt.Rows.Count > 0 Then

                'Averiguamos que tablas y columnas tiene esa tabla en la base de datos principal:
                sSql = "SELECT sc.name as Columna,sc.is_Identity as Identidad FROM sys.objects so INNER JOIN sys.columns sc ON so.[object_id]=sc.[object_id] WHERE so.name='" + sTabla + "'"
                Dim MiDt2 As DataTable = Aplicacion.EjecutarDT(sSql, MiConexion)

                'Ahora montamos el insert completo y solo queda (sin identidades):
                Dim MiStrColumns As String = ""

                Dim j As Int32
                For j = 0 To MiDt2.Rows.Count - 1
                    Dim bAuxiliar As Boolean
                    ' upsize_ts, lUnico and identity columns are left out, so the target generates
                    ' those values itself.
                    If MiDt2.Rows(j).Item("Columna").ToString.ToUpper = "UPSIZE_TS" OrElse MiDt2.Rows(j).Item("Columna").ToString.ToUpper = "LUNICO" Then
                        bAuxiliar = False
                    Else
                        bAuxiliar = True
                    End If

                    If bAuxiliar AndAlso Not MiDt2.Rows(j).Item("Identidad") Then
                        MiStrColumns = MiStrColumns & MiDt2.Rows(j).Item("Columna") & ","
                    End If
                Next
                ' Removes the trailing comma. If no column qualifies, the length becomes -1, Mid
                ' throws, and the function returns False through the catch.
                MiStrColumns = Mid(MiStrColumns, 1, MiStrColumns.Length - 1)

                Dim MidtRs As DataTable = New DataTable
                Dim daRs As SqlDataAdapter = New SqlDataAdapter("SELECT * FROM " + sTabla, MiConexion)
                daRs.MissingSchemaAction = MissingSchemaAction.AddWithKey
                daRs.Fill(MidtRs)

                For k = 0 To MidtRs.Rows.Count - 1
                    Dim StrDatos() As String
                    StrDatos = Split(MiStrColumns, ",", -1)
                    Dim strValues As String = ""
                    For i = 0 To UBound(StrDatos)
                        ' Every value is turned into a string literal through CheckDBNull and
                        ' DataStr, whatever the column's type.
                        strValues = strValues & Aplicacion.DataStr(Aplicacion.CheckDBNull(MidtRs.Rows(k).Item(StrDatos(i)), Aplicacion.enumObjectType.StrType)) & ","
                    Next

                    strValues = Mid(strValues, 1, strValues.Length - 1)

                    sSql = "INSERT INTO " & sTabla & "(" & MiStrColumns & ")  VALUES(" & strValues & ") "

                    MiComando.CommandText = sSql
                    MiComando.Connection = ConexionDestino
                    MiComando.CommandTimeout = 3600
                    If TransactionTraspaso IsNot Nothing Then
                        MiComando.Transaction = TransactionTraspaso
                    End If
                    MiComando.ExecuteNonQuery()
                    MiComando.Dispose()
                Next

            End If

            Return True

        Catch x As Exception
            Call Aplicacion.ContinuarTrasError("Error" + Err.Description, MsgBoxStyle.OkOnly, True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Copies a table with set-based INSERT…SELECT statements run on the target. It reads the
    ''' source through the linked server that TraspassarSSAEmpresa registers, in pages of
    ''' Aplicacion.NumReg rows.
    ''' </summary>
    Private Function TraspasoTablaSQL(ByVal ConexionDestino As SqlConnection, ByVal sTabla As String) As Boolean
        'Traspaso de Tabla SQL:

        Dim i As Int32
        Dim MiComando As SqlCommand = New SqlCommand()
        Dim lResultado As Boolean = True
        Me.Cursor = Cursors.WaitCursor
        Dim sSql As String

        Try

            ' Sets the shared page size to 1000, which stays in effect for other code that reads
            ' NumReg afterwards.
            Aplicacion.NumReg = 1000

            MiComando.Connection = ConexionDestino
            MiComando.CommandTimeout = 3600

            sSql = "SELECT sc.name as Columna,sc.is_Identity as Identidad FROM sys.objects so INNER JOIN sys.columns sc ON so.[object_id]=sc.[object_id] WHERE so.name='" + sTabla + "'"
            ' Column metadata comes from the source database, so the target table must have the
            ' same column names.
            Dim MiDt2 As DataTable = Aplicacion.EjecutarDT(sSql, MiConexion)

            'Ahora montamos el insert completo y solo queda (sin identidades):
            Dim MiStrColumns As String = ""
            ' ROW_NUMBER needs an ORDER BY; lUnico gives a stable order when the table has it,
            ' otherwise a constant satisfies it without naming a column.
            Dim strColumnaSelect As String = "(select 0)"
            For i = 0 To MiDt2.Rows.Count - 1
                Dim bAuxiliar As Boolean
                If MiDt2.Rows(i).Item("Columna").ToString.ToUpper = "UPSIZE_TS" _
                OrElse MiDt2.Rows(i).Item("Columna").ToString.ToUpper = "LUNICO" Then
                    bAuxiliar = False
                    If MiDt2.Rows(i).Item("Columna").ToString.ToUpper = "LUNICO" Then
                        ' When lUnico exists it orders the pages, giving repeatable page
                        ' boundaries between statements.
                        strColumnaSelect = "[" & MiDt2.Rows(i).Item("Columna") & "]"
                    End If
                Else
                    bAuxiliar = True
                End If

                If bAuxiliar AndAlso Not MiDt2.Rows(i).Item("Identidad") Then
                    MiStrColumns = MiStrColumns & "[" & MiDt2.Rows(i).Item("Columna") & "]" & ","
                End If
            Next

            ' An empty column list makes Mid throw, and the method returns False.
            MiStrColumns = Mid(MiStrColumns, 1, MiStrColumns.Length - 1)

            Dim contador As Long = 0
            Dim CantidadProcesada As Long = 1


            '           EXEMPLE INSERT

            '           INSERT INTO [SERVERNAME].DATABASE.dbo.TAULA (_ files llistades Explicitament _)
            '           SELECT [_files_][ llistades implisitament excepte enter autoincrementable] FROM [SERVERNAME].DATABASE.dbo.TAULA

            While CantidadProcesada > 0

                'Construim la consulta:
                sSql = ""
                ' The target is named by the destination connection's DataSource and Database, and
                ' the source by Aplicacion.Servidor and BaseDatos. The whole statement therefore
                ' runs on the target server.
                sSql = sSql & " INSERT INTO [" & ConexionDestino.DataSource & "]." & ConexionDestino.Database & ".dbo.[" & sTabla & "] (" & MiStrColumns & ")"
                sSql = sSql & " SELECT " & MiStrColumns & " FROM "
                sSql = sSql & " ( SELECT *, ROW_NUMBER() OVER (ORDER BY " & strColumnaSelect & ") AS RowNumber "
                sSql = sSql & "   FROM [" & Aplicacion.Servidor & "]." & Aplicacion.BaseDatos & ".dbo.[" & sTabla & "] ) MiTabla"
                ' ROW_NUMBER starts at 1 while contador starts at 0. With 2500 rows, the pages
                ' 0–999, 1000–1999 and 2000–2999 insert 999, 1000 and 501 rows, and the page
                ' 3000–3999 inserts 0, which ends the loop.
                sSql = sSql & "  WHERE RowNumber BETWEEN " & CStr(contador) & " AND " & CStr(contador + Aplicacion.NumReg - 1)

                MiComando.CommandText = sSql
                If TransactionTraspaso IsNot Nothing Then
                    MiComando.Transaction = TransactionTraspaso
                End If

                CantidadProcesada = MiComando.ExecuteNonQuery

                ' ExecuteNonQuery returns -1 when row counts are suppressed, so any non-positive
                ' value is treated as "no more rows".
                If CantidadProcesada <= 0 Then
                    CantidadProcesada = 0
                Else
                    contador = contador + Aplicacion.NumReg
                End If

            End While

            MiComando.Dispose()

            Return True
        Catch x As Exception
            MiComando.Dispose()
            Return False
        End Try
    End Function
#End Region

#Region "GRABAR SEGURIDAD"
    ''' <summary>
    ''' Saves the pending changes from the lists in a fixed order: deletions, new groups then new
    ''' users, modified groups then modified users, memberships, audit rows, and finally the on/off
    ''' flag. Returns True whenever it finishes without an exception, whatever the individual saves
    ''' returned.
    ''' </summary>
    Private Function GravarSistemaSeguretat() As Boolean
        Dim oGrup As cGrup
        Dim oUsuari As CUsuari
        Dim item As ListViewItem
        Dim obj As Object
        Dim intNumReg As Integer

        Me.Cursor = Cursors.WaitCursor
        'variables locales USUARIOS
        Dim intlResultado As Boolean = True

        '----
        '---- Cargamos los usuarios y grupos de acceso y protección por el caso que alguien tenga
        '---- cargadas sus colecciones vacias.
        '----
        CarregarUsuaris()
        ' CarregarUsuaris and CarregarGrups fill the collections first, so the lookups by
        ' item.Name below find objects even if the form had not loaded them.
        CarregarGrups()



        '----
        '---- Borrado de usuarios y grupos CodigosGruposEsborrats
        '----
        For Each obj In CodisGrupsEsborrats
            ' Deleted groups are removed before deleted users, using fresh objects that hold only
            ' the code and the connection.
            oGrup = New cGrup
            oGrup.CodiGrup = obj
            oGrup.MiConexion = MiConexion
            intNumReg = oGrup.Esborrar
            oGrup = Nothing
        Next

        For Each obj In CodisUsuarisEsborrats
            oUsuari = New CUsuari
            oUsuari.MiConexion = MiConexion
            oUsuari.CodiUsuari = obj
            intNumReg = oUsuari.Esborrar
            oUsuari = Nothing
        Next
        '----
        '---- Traspaso de usuarios y grupos dados de alta
        '----
        For Each item In ListGrupos.Items
            ' Tag "A" marks an item added in this session, and only these are written in this
            ' pass.
            If item.Tag = "A" Then
                oGrup = GrupsAplicacio.Grups(item.Name)
                oGrup.MiConexion = MiConexion
                intNumReg = oGrup.Gravar(item.Tag)
                '---- Auditoria (Activar o desactivar)
                Call Aplicacion.ActualizarAuditoriaSeguridad(taAuditoria, "Grupo", item.Name, _
                                                        Mid(item.Tag, 1, 1), "USUARIOS")
            End If
        Next

        For Each item In ListUsuarios.Items
            If item.Tag = "A" Then
                oUsuari = UsuarisAplicacio.Usuaris(item.Name)
                oUsuari.MiConexion = MiConexion
                intNumReg = oUsuari.Gravar(item.Tag)
                '---- Auditoria (Activar o desactivar)
                Call Aplicacion.ActualizarAuditoriaSeguridad(taAuditoria, "Usuario", item.Name, _
                                                        Mid(item.Tag, 1, 1), "USUARIOS")
            End If
        Next
        '----
        '---- Traspaso de usuarios y grupos modificados
        '----
        For Each item In ListGrupos.Items
            ' Any other non-empty tag counts as modified. Len of a missing tag is 0, so untouched
            ' items are skipped.
            If item.Tag <> "A" And Len(item.Tag) > 0 Then
                oGrup = GrupsAplicacio.Grups(item.Name)
                oGrup.MiConexion = MiConexion
                intNumReg = oGrup.Gravar(item.Tag)
                '---- Auditoria (Activar o desactivar)
                Call Aplicacion.ActualizarAuditoriaSeguridad(taAuditoria, "Grupo", item.Name, _
                                                        Mid(item.Tag, 1, 1), "USUARIOS")
            End If
        Next
        For Each item In ListUsuarios.Items
            If item.Tag <> "A" And Len(item.Tag) > 0 Then
                oUsuari = UsuarisAplicacio.Usuaris(item.Name)
                oUsuari.MiConexion = MiConexion
                intNumReg = oUsuari.Gravar(item.Tag)
                '---- Auditoria (Activar o desactivar)
                Call Aplicacion.ActualizarAuditoriaSeguridad(taAuditoria, "Usuario", item.Name, _
                                                        Mid(item.Tag, 1, 1), "USUARIOS")
            End If
        Next

        '----
        '---- Carga las pertenencias de los usuarios y grupos caso de que esten cargadas
        '----
        For Each item In ListUsuarios.Items
            ' Memberships are saved after all user and group rows exist, first for new users and
            ' then for modified ones.
            If item.Tag = "A" Then
                oUsuari = UsuarisAplicacio.Usuaris(item.Name)
                oUsuari.MiConexion = MiConexion
                intNumReg = oUsuari.GravarPertenencias
                '---- Auditoria (Activar o desactivar)
                Call Aplicacion.ActualizarAuditoriaSeguridad(taAuditoria, "Usuario", item.Name, _
                                                        Mid(item.Tag, 1, 1), "USUARIOS")
            End If
        Next
        For Each item In ListUsuarios.Items
            If item.Tag <> "A" And Len(item.Tag) > 0 Then
                oUsuari = UsuarisAplicacio.Usuaris(item.Name)
                oUsuari.MiConexion = MiConexion
                intNumReg = oUsuari.GravarPertenencias
                '---- Auditoria (Activar o desactivar)
                Call Aplicacion.ActualizarAuditoriaSeguridad(taAuditoria, "Usuario", item.Name, _
                                                        Mid(item.Tag, 1, 1), "USUARIOS")
            End If
        Next
        ' Sends to the database the audit rows that ActualizarAuditoriaSeguridad added to
        ' taAuditoria; it needs the commands built in CargarAuditoria.
        daAuditoria.Update(taAuditoria)
        ' The flag is written last. Its Boolean result is stored in an Integer and does not change
        ' this method's return value.
        intNumReg = GravarEstatSistemaSeguretat()

        Me.Cursor = Cursors.Default
        GravarSistemaSeguretat = True
    End Function

    ''' <summary>
    ''' Saves the security checkbox state to the current database and reports a failure, also
    ''' returning it to the caller.
    ''' </summary>
    Public Function GravarEstatSistemaSeguretat() As Boolean
        'guarda el estado de la caja de verificación de activar/desactivar seguridad
        GravarEstatSistemaSeguretat = ActivarSistemaSeguridad(MiConexion, CheckBoxActivarSeguretat.Checked)

        If Not GravarEstatSistemaSeguretat Then
            Call Aplicacion.ContinuarTrasError("Error al grabar el estado (activado/desactivado) del sistema de seguridad.", vbCritical, True)

        End If
    End Function

    ''' <summary>
    ''' Opens the form-level MiConexion from the configuration connection string and returns True
    ''' only if Open succeeded.
    ''' </summary>
    Private Function ConectarBD() As Boolean
        Dim bActivarBD As Boolean = False
        Dim xError As Exception

        strConnectionString = Aplicacion.ObtenerConnectionStringConfiguracionEmpresa

        Try
            MiConexion = New SqlConnection()
            MiConexion.ConnectionString = strConnectionString
            MiConexion.Open()
            bActivarBD = True
            If Not bActivarBD Then
                MsgBox("Ha ocurrido un error accediendo a la base de datos " & Aplicacion.BaseDatos & ". ", MsgBoxStyle.Critical)
            End If


        Catch x As Exception
            ' Keeps the exception only to show its message; the result stays False.
            xError = x
            MsgBox("Error abriendo la conexión con " & Aplicacion.BaseDatos & ": " & xError.Message, MsgBoxStyle.Critical)
        End Try
        ConectarBD = bActivarBD
    End Function

    ''' <summary>
    ''' Prepares daAuditoria and taAuditoria for GravarSistemaSeguretat. It loads rows where
    ''' Posicion is 0 and generates the insert, update and delete commands from that query.
    ''' </summary>
    Private Function CargarAuditoria() As Boolean
        Dim sSql As String
        Dim xError As Exception
        Dim Builder As SqlCommandBuilder
        Dim blnOK As Boolean
        Try
            sSql = "select * from Auditoria where Posicion = 0"
            daAuditoria = New SqlDataAdapter(sSql, MiConexion)
            taAuditoria = New DataTable
            daAuditoria.Fill(taAuditoria)

            ' SqlCommandBuilder needs a key column in the select result to generate update and
            ' delete commands; if it cannot, the call throws and the result is False.
            Builder = New SqlCommandBuilder(daAuditoria)
            daAuditoria.UpdateCommand = Builder.GetUpdateCommand
            daAuditoria.InsertCommand = Builder.GetInsertCommand
            daAuditoria.DeleteCommand = Builder.GetDeleteCommand

            blnOK = True
        Catch x As Exception
            xError = x
            blnOK = False
        End Try
        CargarAuditoria = blnOK
    End Function
#End Region

End Class
