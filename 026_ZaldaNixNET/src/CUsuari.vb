' Holds one user record with its task permissions and group memberships, and loads it from and
' saves it to the database through MiConexion. Permisos is a Collection of cPermis keyed by task
' code, and GrupsUsuari is a Collection of cGrup keyed by group code. ObtenirPermisos and
' ObtenirGrupsUsuari fill these collections from the database. AfegirAGrup, EliminarDeGrup and
' ActivarPermis then change them in memory, reading the application-wide cGrups for group
' permissions. Gravar writes the user row and its PermisosUsuarios rows in one transaction, and
' GravarPertenencias writes the memberships separately. The Validar* methods check comma-separated
' codes against lookup tables before saving.
Imports System.Data.SqlClient

Public Class CUsuari
    ''' <summary>
    ''' Key of the user in Usuarios.Codigo, PermisosUsuarios.Codigo and Pertenencias.Usuario, and
    ''' the key ActivarPermis removes from a group's UsuarisGrup; a code equal to ADMINISTRADOR in
    ''' any letter case passes every level check in PermisoEstadisticasProcesosEspeciales.
    ''' </summary>
    Public CodiUsuari As String
    Public Nom As String
    ''' <summary>
    ''' Gravar writes this value to the Clave column only after passing it through Encriptar with
    ''' False; PasswordTEN is written the same way, while SMTPPassword is written as it stands.
    ''' </summary>
    Public PWD As String
    Public Firma As String
    Public Departamento As String
    Public Outlook As Boolean
    Public DataAlta As String
    Public DataUltimaModificacio As String
    Public Tendes As String
    ''' <summary>
    ''' Series and Tarifas are each written as a single text column; ValidarSerie and ValidarTarifa
    ''' accept them as comma-separated lists and quote every item for an IN clause.
    ''' </summary>
    Public Series As String
    Public TiendasStockVisible As String
    Public Tarifas As String
    Public EMail As String
    ''' <summary>
    ''' Keyed by CodiTasca. ActivarPermis also walks it by position and assumes the task-code order
    ''' that ObtenirPermisos produces, where each child code follows its parent and is longer than
    ''' it.
    ''' </summary>
    Public Permisos As New Collection
    ''' <summary>
    ''' Keyed by CodiGrup, so adding a group twice raises the duplicate-key error that AfegirAGrup
    ''' reports. The cGrup entries loaded here carry only code, name and dates; the group
    ''' permissions are read from the application's cGrups.
    ''' </summary>
    Public GrupsUsuari As New Collection
    ''' <summary>
    ''' Compared against a process level in PermisoEstadisticasProcesosEspeciales; Gravar stores a 0
    ''' as 1 and changes the field to match.
    ''' </summary>
    Public Nivel As Integer
    Public ForzarNivel As Boolean
    Public VerCostesTiendas As Boolean
    Public Credenciales As Boolean
    Public SMTPServidor As String
    Public SMTPPuerto As String
    Public SMTPUsuario As String
    Public SMTPPassword As String
    Public SMTPEnvio As Boolean
    Public BloquearEdicionListas As Boolean
    ''' <summary>
    ''' Zero counts as no linked store in ControlTiendaVinculada, which then returns False without
    ''' querying.
    ''' </summary>
    Public TiendaVinculada As Long
    Public PathTENIni As String
    Public UsuarioTEN As String
    Public PasswordTEN As String
    ''' <summary>
    ''' Every database method uses this connection. Gravar opens a transaction on it, so it must
    ''' already be open when Gravar is called.
    ''' </summary>
    Public MiConexion As SqlConnection
    Public daUsuario As SqlDataAdapter
    Public dtUsuario As DataTable
    Public Modificado As Boolean = False
    ''' <summary>
    ''' Passed to ActualizarAuditoriaSeguridad when the user is deleted in Esborrar.
    ''' </summary>
    Public taAuditoria As DataTable

    ''' <summary>
    ''' Only builds the query text and does not run it. Single quotes in the code are doubled, so
    ''' O'Neil becomes 'O''Neil'. The default "-1" yields a query filtered on Codigo = '-1'.
    ''' </summary>
    Public Function SQLUsuario(Optional ByVal Codigo As String = "-1") As String
        Dim SQL As String = "SELECT [Codigo],[Nombre] ,[Clave] ,[FechaAlta] ,[FechaUltimaModificacion] ,[Firma] " _
                            & ",[Tiendas] ,[Series] ,[Email] ,[Nivel] ,[TiendasStockVisible] ,[Departamento] ,[Outlook] ,[lUnico] " _
                            & ",[SMTPServidor] ,[SMTPPuerto] ,[SMTPUsuario] ,[SMTPPassword] ,[SMTPEnvio] ,[ForzarNivel] " _
                            & ",[VerCostesTiendas] ,[Credenciales] ,[Tarifas] ,[PathTENIni] ,[UsuarioTEN] ,[PasswordTEN] " _
                            & " FROM [Usuarios] WHERE Codigo = '" & Replace(Codigo, "'", "''") & "'"
        Return SQL
    End Function

    ''' <summary>
    ''' Adds a group and merges its permissions into the user's set with OR, so joining a group can
    ''' grant tasks but never revoke them. When Permisos is empty, the group's own cPermis entries
    ''' are added as they are, with no merge. If Permisos is not empty, every task the group lists
    ''' must already be a key in Permisos. A missing key raises an error that goes to the generic
    ''' branch of the handler, after the group has already been added.
    ''' </summary>
    Public Function AfegirAGrup(ByVal Grup As cGrup) As Boolean
        On Error GoTo error_handler

        AfegirAGrup = True
        ' The group is added before any permission changes, so a duplicate group fails here with
        ' error 457 and leaves Permisos untouched.
        GrupsUsuari.Add(Grup, Grup.CodiGrup)
        If Permisos.Count > 0 Then
            Dim bTascaPermesa As Boolean
            Dim Permis As cPermis
            For Each Permis In Grup.Permisos
                ' Example: the user has task 10 switched off and the group grants it, so False Or
                ' True makes it granted. A granted task stays granted whatever the group holds.
                bTascaPermesa = Permisos(Permis.CodiTasca).TascaPermesa Or Permis.TascaPermesa
                Permisos(Permis.CodiTasca).TascaPermesa = bTascaPermesa
                Permisos(Permis.CodiTasca).TascaPermesaSoloLectura = _
                        Permisos(Permis.CodiTasca).TascaPermesaSoloLectura Or Permis.TascaPermesaSoloLectura
            Next
        Else
            Dim Permis As cPermis
            For Each Permis In Grup.Permisos
                Permisos.Add(Permis, Permis.CodiTasca)
            Next
        End If

        Exit Function

error_handler:
        ' Error 457 is the Collection duplicate-key error, raised by adding a group the user
        ' already belongs to. This case is reported as a warning and is never retried.
        If Err.Number = 457 Then
            Dim sMissatgeError As String
            Dim sTitolError As String
            sMissatgeError = "No se ha podido añadir el usuario al grupo"
            sTitolError = sMissatgeError & Space(1) & Grup.CodiGrup
            sMissatgeError = ". El usuario ya forma parte de este grupo."
            sTitolError = sTitolError & sMissatgeError
            ContinuarTrasError(sTitolError, MsgBoxStyle.Exclamation, True)
        Else
            ' Resume runs the failing statement again when the answer is Retry; any other answer
            ' falls through and the method returns False.
            If ContinuarTrasError(Err.Description, MsgBoxStyle.Critical, False) = MsgBoxResult.Retry Then
                Resume
            End If
        End If

        AfegirAGrup = False
    End Function

    ''' <summary>
    ''' Removes a group and revokes each task that the group granted, unless another remaining group
    ''' still grants it. Remaining groups are checked through GrupsAplicacio by code, because the
    ''' user's own cGrup entries carry no permissions. Read-only flags and the tasks the removed
    ''' group did not grant are left as they are.
    ''' </summary>
    Public Function EliminarDeGrup(ByVal GrupsAplicacio As cGrups, ByVal Grup As cGrup) As Boolean
        On Error GoTo error_handler

        EliminarDeGrup = True
        GrupsUsuari.Remove(Grup.CodiGrup)
        Dim Permis As cPermis
        For Each Permis In Grup.Permisos
            If Permis.TascaPermesa Then
                ' True means the task is revoked. It stays True only if no remaining group grants
                ' the task, or if no groups remain.
                Dim bSiguienteNivel As Boolean
                bSiguienteNivel = True
                If GrupsUsuari.Count > 0 Then
                    Dim gt As cGrup
                    ' Example: the user is in groups A and B, and both grant task 10. Removing A
                    ' finds that B still grants it, so the task stays on. Removing B afterwards
                    ' leaves no groups, so the task is switched off.
                    For Each gt In GrupsUsuari
                        If GrupsAplicacio.Grups(gt.CodiGrup).Permisos(Permis.CodiTasca).TascaPermesa Then
                            bSiguienteNivel = False
                            Exit For
                        End If
                    Next

                Else
                    bSiguienteNivel = True
                End If

                If bSiguienteNivel Then
                    Permisos(Permis.CodiTasca).TascaPermesa = False
                End If
            End If
        Next

        Exit Function

error_handler:

        If ContinuarTrasError(Err.Description, MsgBoxStyle.Critical, False) = MsgBoxResult.Retry Then
            Resume
        End If
        EliminarDeGrup = False
    End Function

    ''' <summary>
    ''' An Estat of "A" writes the user as a new row and any other value updates the existing row.
    ''' Then all of the user's PermisosUsuarios rows are replaced by one row for each entry in
    ''' Permisos. Every statement runs on one command inside one transaction, so any failure rolls
    ''' back the whole save and returns False. BeginTransaction runs before On Error is set, so an
    ''' exception at that point goes to the caller rather than to errorhandler.
    ''' </summary>
    Public Function Gravar(ByVal Estat As String) As Boolean
        Dim sPrimerCaracterEstat As String = Left(Estat, 1)
        Dim cmInserir As New System.Data.SqlClient.SqlCommand
        Dim tr As SqlClient.SqlTransaction = Nothing
        tr = MiConexion.BeginTransaction

        cmInserir.Connection = MiConexion
        ' The timeout is in seconds, so 3600 allows one hour for each statement.
        cmInserir.CommandTimeout = 3600
        cmInserir.Transaction = tr

        On Error GoTo errorhandler

        Gravar = True

        Dim sSQL As String
        If Nivel = 0 Then Nivel = 1
        If Estat = "A" Then
            ' A row that already exists with this code is deleted first, so "A" replaces the row
            ' rather than failing on a duplicate key. The deletion is part of the transaction and
            ' is undone on rollback.
            sSQL = "IF (SELECT count(Codigo) FROM Usuarios WHERE Codigo='" & Replace(CodiUsuari, "'", "''") & "')>0 " _
            & " DELETE FROM Usuarios WHERE Codigo='" & Replace(CodiUsuari, "'", "''") & "'"
            cmInserir.CommandText = sSQL
            cmInserir.ExecuteNonQuery()

            ' The column list and the VALUES list must stay in the same order, because values are
            ' matched to columns only by position.
            sSQL = "INSERT INTO Usuarios " _
            & " (Codigo, Nombre, Clave, FechaAlta, Tiendas, Series, Email, Nivel, TiendasStockVisible," _
                    & "Firma,Departamento, " _
                    & " Outlook, SMTPServidor, SMTPPuerto, SMTPUsuario, SMTPPassword, SMTPEnvio, ForzarNivel, VerCostesTiendas, " _
                    & " Credenciales, " _
                    & " BloquearEdicionListas, TiendaVinculada, Tarifas, " _
                    & " PathTENIni, UsuarioTEN, PasswordTEN)" _
            & " VALUES (" _
            & DataStr(CodiUsuari) & ", " _
            & DataStr(CheckDBNull(Nom, enumObjectType.StrType)) & ", " _
            & DataStr(Encriptar(CheckDBNull(PWD, enumObjectType.StrType), False)) & ", " _
            & DataDate(CheckDBNull(DataAlta, enumObjectType.StrType), False) & ", " _
            & DataStr(CheckDBNull(Tendes, enumObjectType.StrType)) & ", " _
            & DataStr(CheckDBNull(Series, enumObjectType.StrType)) & ", " _
            & DataStr(CheckDBNull(EMail, enumObjectType.StrType)) & ", " _
            & DataStr(CheckDBNull(Nivel, enumObjectType.IntType)) & ", " _
            & DataStr(CheckDBNull(TiendasStockVisible, enumObjectType.StrType)) & ", " _
            & DataStr(CheckDBNull(Firma, enumObjectType.StrType)) & ", " _
            & DataStr(CheckDBNull(Departamento, enumObjectType.StrType)) & ", " _
            & DataBool(CheckDBNull(Outlook, enumObjectType.BoolType)) & ", " _
            & DataStr(CheckDBNull(SMTPServidor, enumObjectType.StrType)) & ", " _
            & DataStr(CheckDBNull(SMTPPuerto, enumObjectType.StrType)) & ", " _
            & DataStr(CheckDBNull(SMTPUsuario, enumObjectType.StrType)) & ", " _
            & DataStr(CheckDBNull(SMTPPassword, enumObjectType.StrType)) & ", " _
            & DataBool(CheckDBNull(SMTPEnvio, enumObjectType.BoolType)) & ", " _
            & DataBool(CheckDBNull(Me.ForzarNivel, enumObjectType.BoolType)) & ", " _
            & DataBool(CheckDBNull(Me.VerCostesTiendas, enumObjectType.StrType)) & ", " _
            & DataBool(CheckDBNull(Me.Credenciales, enumObjectType.StrType)) & ", " _
            & DataBool(Me.BloquearEdicionListas) & ", " _
            & DataLng(Me.TiendaVinculada) & ", " _
            & DataStr(Me.Tarifas) & ", " _
            & DataStr(CheckDBNull(PathTENIni, enumObjectType.StrType)) & ", " _
            & DataStr(CheckDBNull(UsuarioTEN, enumObjectType.StrType)) & ", " _
            & DataStr(Encriptar(CheckDBNull(PasswordTEN, enumObjectType.StrType), False)) _
             & " )"
        Else
            ' FechaAlta is not in the SET list, so an update keeps the original creation date.
            ' Nivel is written without DataStr, as the bare value returned by CheckDBNull.
            sSQL = "UPDATE Usuarios SET " _
            & "Nombre = " & DataStr(Nom) & ", " _
            & "Clave = " & DataStr(Encriptar(CheckDBNull(PWD, enumObjectType.StrType), False)) & ", " _
            & "Firma = " & DataStr(CheckDBNull(Firma, enumObjectType.StrType)) & ", " _
            & "Tiendas = " & DataStr(CheckDBNull(Tendes, enumObjectType.StrType)) & ", " _
            & "Series = " & DataStr(CheckDBNull(Series, enumObjectType.StrType)) & ", " _
            & "Email = " & DataStr(CheckDBNull(EMail, enumObjectType.StrType)) & ", " _
            & "Nivel = " & CheckDBNull(Nivel, enumObjectType.IntType) & ", " _
            & "TiendasStockVisible = " & DataStr(CheckDBNull(TiendasStockVisible, enumObjectType.StrType)) & ", " _
            & "Departamento = " & DataStr(CheckDBNull(Departamento, enumObjectType.StrType)) & ", " _
            & "Outlook = " & DataBool(CheckDBNull(Outlook, enumObjectType.BoolType)) & ", " _
            & "SMTPServidor = " & DataStr(CheckDBNull(SMTPServidor, enumObjectType.StrType)) & ", " _
            & "SMTPPuerto = " & DataStr(CheckDBNull(SMTPPuerto, enumObjectType.StrType)) & ", " _
            & "SMTPUsuario = " & DataStr(CheckDBNull(SMTPUsuario, enumObjectType.StrType)) & ", " _
            & "SMTPPassword = " & DataStr(CheckDBNull(SMTPPassword, enumObjectType.StrType)) & ", " _
            & "SMTPEnvio = " & DataBool(CheckDBNull(SMTPEnvio, enumObjectType.BoolType)) & ", " _
            & "ForzarNivel = " & DataBool(CheckDBNull(Me.ForzarNivel, enumObjectType.BoolType)) & ", " _
            & "VerCostesTiendas = " & DataBool(CheckDBNull(Me.VerCostesTiendas, enumObjectType.BoolType)) & ", " _
            & "Credenciales = " & DataBool(CheckDBNull(Me.Credenciales, enumObjectType.BoolType)) & ", " _
            & "BloquearEdicionListas = " & DataBool(CheckDBNull(Me.BloquearEdicionListas, enumObjectType.BoolType)) & ", " _
            & "TiendaVinculada = " & DataLng(CheckDBNull(Me.TiendaVinculada, enumObjectType.IntType)) & ", " _
            & "Tarifas = " & DataStr(CheckDBNull(Me.Tarifas, enumObjectType.StrType)) & ", " _
            & "PathTENIni = " & DataStr(CheckDBNull(PathTENIni, enumObjectType.StrType)) & ", " _
            & "UsuarioTEN = " & DataStr(CheckDBNull(UsuarioTEN, enumObjectType.StrType)) & ", " _
            & "PasswordTEN = " & DataStr(Encriptar(CheckDBNull(PasswordTEN, enumObjectType.StrType), False)) _
            & " " _
            & "WHERE Codigo = " & DataStr(CheckDBNull(CodiUsuari, enumObjectType.StrType))
        End If

        cmInserir.CommandText = sSQL
        cmInserir.ExecuteNonQuery()

        ' The permissions are replaced in full, so a task missing from Permisos loses its row.
        ' With an empty Permisos the user has no rows left, and ObtenirPermisos then loads every
        ' task switched off.
        sSQL = "DELETE FROM PermisosUsuarios WHERE Codigo = " & DataStr(CodiUsuari)
        cmInserir.CommandText = sSQL
        cmInserir.ExecuteNonQuery()

        Dim Permis As cPermis
        For Each Permis In Permisos
            ' Task "115" is always saved as granted, and the cPermis held in Permisos is changed
            ' too, so the in-memory state matches what is written.
            If Permis.CodiTasca = "115" Then
                Permis.TascaPermesa = True
            End If
            ' Escritura takes TascaPermesa and Lectura takes TascaPermesaSoloLectura, the same
            ' mapping ObtenirPermisos reads back.
            sSQL = "INSERT INTO PermisosUsuarios " _
            & "(Codigo, Tarea, Escritura, Lectura) " _
            & "VALUES (" & DataStr(CodiUsuari) & ", " _
            & DataStr(Permis.CodiTasca) & ", " _
            & DataBool(Permis.TascaPermesa) & ", " _
            & DataBool(Permis.TascaPermesaSoloLectura) _
            & ")"

            cmInserir.CommandText = sSQL
            cmInserir.ExecuteNonQuery()
        Next
        ' The commit is reached only after the user row and every permission row have been
        ' written.
        tr.Commit()

        Exit Function

errorhandler:
        ' Rolls back the delete and every insert or update made so far. This handler offers no
        ' Resume, so a failed save is never retried in place.
        tr.Rollback()
        Gravar = False
        Dim sMissatgeError As String = "Error al intentar grabar el usuario:"
        Dim sCaption As String = sMissatgeError & Space(1) & CodiUsuari & "." & vbCr & Err.Description
        Call ContinuarTrasError(sCaption, MsgBoxStyle.Critical, True)
    End Function

    ''' <summary>
    ''' Replaces the user's rows in Pertenencias with one row for each group in GrupsUsuari. It runs
    ''' through Ejecutar and not inside Gravar's transaction, so its writes do not depend on whether
    ''' Gravar committed. On Retry, Resume runs the failing statement again and the loop continues
    ''' from there.
    ''' </summary>
    Public Function GravarPertenencias() As Boolean
        On Error GoTo error_handler

        GravarPertenencias = True
        Dim sSQL As String
        sSQL = "DELETE FROM Pertenencias WHERE Usuario = " & DataStr(CodiUsuari)
        Call Ejecutar(MiConexion, sSQL, "", 0)
        Dim ur As cGrup
        For Each ur In GrupsUsuari
            sSQL = "INSERT INTO Pertenencias (Usuario, Grupo) VALUES (" _
            & DataStr(CodiUsuari) & "," _
            & DataStr(ur.CodiGrup) & ")"
            Call Ejecutar(MiConexion, sSQL, "", 0)
        Next

        Exit Function

error_handler:
        GravarPertenencias = False
        Dim sMissatgeError As String = "Error al intentar grabar el usuario pertenencias:"
        Dim sCaption As String = sMissatgeError & Space(1) & CodiUsuari & "." & vbCr & Err.Description
        If ContinuarTrasError(sCaption, MsgBoxStyle.Critical, False) = MsgBoxResult.Retry Then Resume

    End Function

    ''' <summary>
    ''' Copies every persisted field from another user and rebuilds both collections from new
    ''' cPermis and cGrup objects, filled by CopiarDadesPermis and CopiarDadesGrup. Because the
    ''' objects are new, changing a permission in the copy does not change the source's collection
    ''' entries. MiConexion, taAuditoria and the adapter fields are not copied.
    ''' </summary>
    Public Sub CopiarDadesUsuari(ByVal Usuari As CUsuari)
        CodiUsuari = Usuari.CodiUsuari
        Nom = Usuari.Nom
        PWD = Usuari.PWD
        DataAlta = Usuari.DataAlta
        DataUltimaModificacio = Usuari.DataUltimaModificacio
        Tendes = Usuari.Tendes
        Series = Usuari.Series
        Firma = Usuari.Firma
        Departamento = Usuari.Departamento
        Outlook = Usuari.Outlook
        TiendasStockVisible = Usuari.TiendasStockVisible
        EMail = Usuari.EMail
        Nivel = Usuari.Nivel
        ForzarNivel = Usuari.ForzarNivel
        VerCostesTiendas = Usuari.VerCostesTiendas
        Credenciales = Usuari.Credenciales
        SMTPServidor = Usuari.SMTPServidor
        SMTPPuerto = Usuari.SMTPPuerto
        SMTPUsuario = Usuari.SMTPUsuario
        SMTPPassword = Usuari.SMTPPassword
        SMTPEnvio = Usuari.SMTPEnvio
        BloquearEdicionListas = Usuari.BloquearEdicionListas
        TiendaVinculada = Usuari.TiendaVinculada
        Tarifas = Usuari.Tarifas
        PathTENIni = Usuari.PathTENIni
        UsuarioTEN = Usuari.UsuarioTEN
        PasswordTEN = Usuari.PasswordTEN

        Dim ur As cGrup
        Dim in_p As cGrup
        Dim pm As cPermis
        Dim lpm As cPermis
        ' New collections are created before filling, so entries from an earlier state of this
        ' object are dropped instead of causing duplicate-key errors.
        Permisos = New Collection
        For Each pm In Usuari.Permisos
            lpm = New cPermis
            lpm.CopiarDadesPermis(pm)
            Permisos.Add(lpm, lpm.CodiTasca)
        Next
        GrupsUsuari = New Collection
        For Each in_p In Usuari.GrupsUsuari
            ur = New cGrup
            ur.CopiarDadesGrup(in_p)
            GrupsUsuari.Add(ur, ur.CodiGrup)
        Next

    End Sub

    ''' <summary>
    ''' Deletes the Usuarios row, records the deletion in EliminacionRegistros as table Usuarios
    ''' with key field Codigo, then writes a security audit entry with action "B". Each statement
    ''' runs on its own through Ejecutar, so a failure partway leaves the earlier statements
    ''' applied.
    ''' </summary>
    Public Function Esborrar() As Boolean
        On Error GoTo error_handler

        Esborrar = True

        Dim sSQL As String
        sSQL = "DELETE FROM Usuarios WHERE Codigo='" & Replace(CodiUsuari, "'", "''") & "'"
        Call Ejecutar(MiConexion, sSQL, "", 0)
        sSQL = "INSERT INTO EliminacionRegistros (Tabla,CampoClave,Codigo) " _
                & " SELECT 'Usuarios','Codigo', " & DataStr(CodiUsuari)
        Call Ejecutar(MiConexion, sSQL, "", 0)

        ActualizarAuditoriaSeguridad(Me.taAuditoria, "Usuario", CodiUsuari, "B", "USUARIOS")

        Exit Function

error_handler:
        Esborrar = False
        Dim sMissatgeError As String = "Error al intentar borrar el usuario:"
        Dim sCaption As String = sMissatgeError & Space(1) & CodiUsuari & "." & vbCr & Err.Description
        If ContinuarTrasError(sCaption, MsgBoxStyle.Critical, False) = MsgBoxResult.Retry Then Resume

    End Function

    ''' <summary>
    ''' Rebuilds GrupsUsuari from Pertenencias joined with Grupos and Usuarios, in group-code order.
    ''' A user with no memberships ends with an empty collection and a True result. The loaded
    ''' groups carry no permissions, so the merge done by AfegirAGrup is not repeated here.
    ''' </summary>
    Public Function ObtenirGrupsUsuari() As Boolean
        On Error GoTo error_handler

        ObtenirGrupsUsuari = True
        GrupsUsuari = New Collection
        Dim sSQL As String
        sSQL = "SELECT DISTINCT Pertenencias.Usuario, Grupos.Codigo, " _
                & " Grupos.Nombre, Grupos.FechaAlta, Grupos.FechaUltimaModificacion " _
                & " FROM Grupos INNER JOIN (Usuarios INNER JOIN Pertenencias ON " _
                & " Usuarios.Codigo = Pertenencias.Usuario) ON Grupos.Codigo = " _
                & " Pertenencias.Grupo " _
                & " WHERE ((Pertenencias.Usuario='" & Replace(CodiUsuari, "'", "''") & "')) " _
                & " ORDER BY Grupos.Codigo"

        Dim da As New SqlDataAdapter(sSQL, MiConexion)
        Dim ds As New DataSet
        da.Fill(ds)
        Dim dt As New DataTable
        ' The copy separates the table from the DataSet that filled it; the code reads rows only
        ' from this copy.
        dt = ds.Tables(0).Copy
        If dt.Rows.Count > 0 Then
            Dim iFila As Integer
            For iFila = 0 To dt.Rows.Count - 1
                Dim ur As New cGrup
                With ur
                    .CodiGrup = CheckDBNull(dt.Rows(iFila)("Codigo"), enumObjectType.StrType)
                    .Nom = CheckDBNull(dt.Rows(iFila)("Nombre"), enumObjectType.StrType)
                    .DataAlta = CheckDBNull(dt.Rows(iFila)("FechaAlta"), enumObjectType.StrType)
                    .DataUltimaModificacio = CheckDBNull(dt.Rows(iFila)("FechaUltimaModificacion"), enumObjectType.StrType)
                End With
                GrupsUsuari.Add(ur, ur.CodiGrup)
            Next

        End If
        Exit Function

error_handler:
        ObtenirGrupsUsuari = False
        Dim sMissatgeError As String
        sMissatgeError = "No se han podido recuperar los grupos del usuario"
        Dim sCaption As String = sMissatgeError & Space(1) & CodiUsuari & "." & vbCr
        If ContinuarTrasError(sCaption & Err.Description, MsgBoxStyle.Critical, False) = MsgBoxResult.Retry Then
            Resume
        End If
    End Function

    ''' <summary>
    ''' Clears the ListView, including its columns, and fills one row per group. The item text and
    ''' key are the group code, and both the tooltip and the second column show the name. Ascending
    ''' sort orders the rows by item text, which is the code. Every item uses image index 1, so
    ''' oList must contain at least two images.
    ''' </summary>
    Public Sub MostrarGrupsUsuari(ByVal LlocDibuix As System.Windows.Forms.ListView, ByVal oList As System.Windows.Forms.ImageList)
        Dim ur As cGrup
        Try
            With LlocDibuix
                .Clear()
                .SmallImageList = oList
                .Columns.Add("Código", 100)
                .Columns.Add("Nombre", 300)
                .Sorting = System.Windows.Forms.SortOrder.Ascending
                For Each ur In GrupsUsuari
                    Dim ItemX As New System.Windows.Forms.ListViewItem
                    With ItemX
                        .Name = ur.CodiGrup
                        .Text = ur.CodiGrup
                        .ToolTipText = ur.Nom
                        .ImageIndex = 1
                    End With
                    Dim SubItemX As New System.Windows.Forms.ListViewItem.ListViewSubItem
                    With SubItemX
                        .Text = ItemX.ToolTipText
                    End With
                    ItemX.SubItems.Add(SubItemX)
                    .Items.Add(ItemX)
                Next

            End With

        Catch ex As Exception
            Dim sMissatgeError As String
            sMissatgeError = "No se han podido mostrar los grupos del usuario"
            Dim sCaption As String = sMissatgeError & Space(1) & BaseDatos & "." & vbCr
            Call ContinuarTrasError(sCaption & Err.Description, MsgBoxStyle.Critical, True)
        End Try
    End Sub

    ''' <summary>
    ''' Example: a process needs level 2 and the user has Nivel 3. If the General parameter
    ''' UsuariosForzarNivel is "S" and this user has ForzarNivel, the level must match exactly, so
    ''' the result is False. Otherwise Nivel &gt;= 2 gives True. A code of ADMINISTRADOR passes in
    ''' both cases, and any exception, such as a failed parameter read, returns False.
    ''' </summary>
    Public Function PermisoEstadisticasProcesosEspeciales(ByVal iNivelProceso As Integer) As Boolean
        Try
            If Parametro(MiConexion, "General", "UsuariosForzarNivel", "", "") = "S" And ForzarNivel Then
                Return Nivel = iNivelProceso Or UCase(CodiUsuari) = "ADMINISTRADOR"
            Else
                Return Nivel >= iNivelProceso Or UCase(CodiUsuari) = "ADMINISTRADOR"
            End If
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Permis carries the requested new state. Only a switch-off needs confirmation, and only when
    ''' one of the user's groups grants the task according to GrupsAplicacio. The user then sees the
    ''' list of those groups and the result is True only for OK. Every other case returns True and
    ''' any exception returns False. ActivarPermis makes the change this question warns about.
    ''' </summary>
    Public Function ControlActivarPermis(ByVal Permis As cPermis, ByVal GrupsAplicacio As cGrups) As Boolean
        'Abans del Canvi comprovem que I) : Penediment de Nivell
        Dim sMissatgeError As String = ""
        Dim autor
        Dim GrupsTotsNivellsSuperiors As Collection
        Try

            If Permis.TascaPermesa = False Then
                GrupsTotsNivellsSuperiors = New Collection

                'En primer lloc comprovem si puc desactivar el permis segons els nivells superiors
                Dim ur As cGrup
                For Each ur In GrupsUsuari
                    If GrupsAplicacio.Grups(ur.CodiGrup).Permisos(Permis.CodiTasca).TascaPermesa Then
                        GrupsTotsNivellsSuperiors.Add(ur.CodiGrup)
                    End If
                Next

                If GrupsTotsNivellsSuperiors.Count > 0 Then
                    For Each autor In GrupsTotsNivellsSuperiors
                        sMissatgeError = sMissatgeError & autor & ","
                    Next
                    ' Drops the trailing comma left by the join loop, so "G1,G2," becomes "G1,G2".
                    sMissatgeError = Mid(sMissatgeError, 1, Len(sMissatgeError) - 1)
                    Beep()
                    Dim sText As String = "Atención: si desactiva este permiso el usuario dejará automáticamente de pertenecer al/los grupo/s:"
                    Dim sTitulo As String = sText & Space(1) & sMissatgeError
                    sText = ". Pulse Aceptar para desactivar el permiso y Cancelar para dejarlo como estaba."
                    sTitulo = sTitulo & sText

                    ControlActivarPermis = MsgBox(prompt:=sTitulo, Buttons:=MsgBoxStyle.Critical Or MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, Title:=Traducir("Aviso")) = MsgBoxResult.Ok
                    Exit Function
                Else
                    Return True
                End If
            End If
            Return True
        Catch
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Applies the requested state in Permis to the user's copy of that task, then spreads it down
    ''' to the descendants and up to the ancestors. Descendants and ancestors are found by position
    ''' and code length in Permisos. A switch-off first removes the user from every group that
    ''' grants the task, on both sides of the link. The method has no error handler and no False
    ''' path, so it returns True or throws. A task code missing from Permisos throws when its state
    ''' is written.
    ''' </summary>
    Public Function ActivarPermis(ByVal Permis As cPermis, ByVal GrupsAplicacio As cGrups) As Boolean
        'Abans del Canvi comprovem que I) : Penediment de Nivell
        ActivarPermis = True
        Dim autor
        Dim GrupsTotsNivellsSuperiors As Collection
        If Permis.TascaPermesa = False Then
            GrupsTotsNivellsSuperiors = New Collection

            'En primer lloc comprovem si puc desactivar el permis segons els nivells superiors
            Dim ur As cGrup
            'Anàlisi del possible penediment del nivell
            For Each ur In GrupsUsuari
                If GrupsAplicacio.Grups(ur.CodiGrup).Permisos(Permis.CodiTasca).TascaPermesa Then
                    GrupsTotsNivellsSuperiors.Add(ur.CodiGrup)
                End If
            Next

            If GrupsTotsNivellsSuperiors.Count > 0 Then
                For Each autor In GrupsTotsNivellsSuperiors
                    ' The group is removed from both sides: the user's GrupsUsuari by group code
                    ' and the application group's UsuarisGrup by user code.
                    GrupsUsuari.Remove(autor)
                    GrupsAplicacio.Grups(autor).UsuarisGrup.Remove(CodiUsuari)
                Next
            End If
        End If

        'Abans d'eixir continuem amb els processos específics: II) Penediment de Nivell
        Permisos(Permis.CodiTasca).TascaPermesa = Permis.TascaPermesa

        'II) : Penediment de Nivell pel principi del codi i pe el principi del nivell
        'Ve a ser equivalent a la SQ de cada fulla:
        'Sentencia: SolCodTascaPare (Veure S.P.DeTascas)
        Dim substr As Integer
        Dim FilaIteracio As Integer
        Dim FilaCodiTasca As Integer
        Dim IndexPermis As Integer
        Dim LongitudAvantpassat As Integer
        Dim ActivitatFilaFillActual As Boolean
        Dim LongitudBasicCodiTasca As Integer
        ActivitatFilaFillActual = Permis.TascaPermesa
        LongitudBasicCodiTasca = Len(Permis.CodiTasca)
        'Comprovem que no existisquen fills actius:
        Permisos(Permis.CodiTasca).TascaPermesaSoloLectura = Permis.TascaPermesaSoloLectura
        FilaIteracio = 0
        'Calculem la Fila de recorregut del Decrement
        For IndexPermis = 1 To Permisos.Count
            FilaCodiTasca = FilaCodiTasca + 1
            If Permisos(IndexPermis).CodiTasca = Permis.CodiTasca Then
                Exit For
            End If
        Next
        FilaIteracio = FilaCodiTasca
        ' Moves to the row after the task. For the last row it stays on the task itself, whose
        ' length is not greater than its own, so the downward pass changes nothing.
        If FilaIteracio <> Permisos.Count Then
            FilaIteracio = FilaIteracio + 1
        End If

        substr = Len(Permisos(FilaIteracio).CodiTasca)
        If substr > LongitudBasicCodiTasca Then
            ' Example with the order 1, 11, 111, 12 and task 11 switched off: 111 is longer, so it
            ' is switched off; 12 has the same length as 11, so the pass stops there. Only length
            ' is compared, so this relies on descendants coming straight after their parent.
            While substr > LongitudBasicCodiTasca
                'Defecte original (Novembre del 2010) Cal continuar buscant (mentre la Tasca inferior siga major que la de la interior)
                Permisos(FilaIteracio).TascaPermesa = ActivitatFilaFillActual
                FilaIteracio = FilaIteracio + 1
                If FilaIteracio > Permisos.Count Then
                    Exit While
                End If
                substr = Len(Permisos(FilaIteracio).CodiTasca)
            End While
        End If
        'I) : Activació del Nivell (ja que és un permís que el que pot fer és perjudicar el seu I)
        FilaIteracio = FilaCodiTasca
        ' For the first row the walk starts at the task itself. Its length is not shorter than its
        ' own, so no ancestor is touched before the index drops to 0.
        If FilaIteracio <> 1 Then
            FilaIteracio = FilaIteracio - 1
        End If

        ' Upward pass: walking backwards, each row whose code is shorter than the last ancestor
        ' found is the next ancestor. LongitudAvantpassat tracks that length and the walk ends once it reaches 1.
        ' Example with the order 1, 11, 111, 12 and 111 switched off: 11 is switched off because
        ' 111 was its only child. 1 stays on if 12 is still on.
        LongitudAvantpassat = LongitudBasicCodiTasca
        substr = Len(Permisos(FilaIteracio).CodiTasca)
        ' A switch-on needs no check of sibling rows: every ancestor has to be on, so the walk
        ' takes the unconditional branch.
        If ActivitatFilaFillActual = True Then
            GoTo BuscarSenseEstatActiu
        End If
        While LongitudAvantpassat > 1
            If substr < LongitudAvantpassat Then
                If TotsFillsDesactivats(Permisos, FilaIteracio) Then
                    Permisos(FilaIteracio).TascaPermesa = ActivitatFilaFillActual
                End If
                LongitudAvantpassat = substr
            End If
            FilaIteracio = FilaIteracio - 1
            If FilaIteracio < 1 Then GoTo Sortir
            substr = Len(Permisos(FilaIteracio).CodiTasca)
        End While

        GoTo Sortir
' Example with the order 1, 11, 111, 12 and task 111 switched on: walking back, 11 is shorter than
' 3, so it is switched on and the tracked length becomes 2. Then 1 is shorter than 2, so it is
' switched on and the tracked length becomes 1, which ends the loop.
BuscarSenseEstatActiu:
        While LongitudAvantpassat > 1
            If substr < LongitudAvantpassat Then
                Permisos(FilaIteracio).TascaPermesa = ActivitatFilaFillActual
                LongitudAvantpassat = substr
            End If
            FilaIteracio = FilaIteracio - 1
            If FilaIteracio < 1 Then GoTo Sortir
            substr = Len(Permisos(FilaIteracio).CodiTasca)
            '2a fixació Cal seguir baixant a nivells menors
        End While

Sortir:
        Exit Function

    End Function

    ''' <summary>
    ''' Returns False as soon as any row after Fila with a longer code is granted, and True
    ''' otherwise. If Fila is the last row, the start index stays on the parent, whose length is not
    ''' longer than its own, so the result is True. Example with the order 1, 11, 111, 12 and 111
    ''' switched off, checking 11: 111 is off and 12 ends the scan, so the result is True. The
    ''' parameter Permisos is the collection passed in, and it hides the field of the same name.
    ''' </summary>
    Private Function TotsFillsDesactivats(ByVal Permisos As Microsoft.VisualBasic.Collection, ByVal Fila As Integer) As Boolean
        TotsFillsDesactivats = True
        Dim subsaux As Integer
        Dim longpare As Integer
        longpare = Len(Permisos(Fila).CodiTasca)
        If Fila <> Permisos.Count Then
            Fila = Fila + 1
        End If

        subsaux = Len(Permisos(Fila).CodiTasca)
        Do While subsaux > longpare
            If Permisos(Fila).TascaPermesa = True Then
                TotsFillsDesactivats = False
                Exit Function
            End If
            If Fila >= Permisos.Count Then
                GoTo Sortir
            End If
            Fila = Fila + 1
            subsaux = Len(Permisos(Fila).CodiTasca)
        Loop
Sortir:
    End Function

    Public Sub MostrarPermisos()

    End Sub

    ''' <summary>
    ''' Loads the user's task permissions from PermisosUsuarios joined with Tareas, ordered by task,
    ''' which is the order ActivarPermis depends on. If the user has no rows, every task in Tareas
    ''' is loaded with both flags False. When the user has some rows, tasks without a row are left
    ''' out of Permisos.
    ''' </summary>
    Public Function ObtenirPermisos() As Boolean
        'Idea nova:
        'Carreguem tots els elements del Menú i per cada un 
        'es posa true si és un permis de l'usuari
        Dim bDadesAutomatiques As Boolean = False
        Dim sSQL As String
        Dim dt As New DataTable
        Dim bDirectementTasca As Boolean = False
        On Error GoTo error_handler

        ObtenirPermisos = True

        sSQL = "SELECT DISTINCT PermisosUsuarios.Tarea, Tareas.NombreTarea, " _
        & " PermisosUsuarios.Escritura, PermisosUsuarios.Lectura, Tareas.Imagen " _
            & " FROM Tareas INNER JOIN PermisosUsuarios " _
            & " ON Tareas.Tarea = PermisosUsuarios.Tarea " _
            & " WHERE PermisosUsuarios.Codigo = " & DataStr(CodiUsuari) & " " _
            & " ORDER BY PermisosUsuarios.Tarea"

        Permisos = New Collection
        Dim da As New SqlDataAdapter(sSQL, MiConexion)
        Dim ds As New DataSet
        da.Fill(ds)
        dt = ds.Tables(0).Copy
        ' When the user has no rows, the second query replaces the first, and the loop below takes
        ' its flags from bDadesAutomatiques instead of from columns that query does not return.
        bDirectementTasca = dt.Rows.Count > 0
        If (bDirectementTasca = False) Then
            da.Dispose()
            ds.Dispose()
            dt.Dispose()
            sSQL = "SELECT DISTINCT Tareas.Tarea, Tareas.NombreTarea, " _
            & " Tareas.Menu, Tareas.Imagen " _
                & " FROM Tareas " _
                & " ORDER BY Tareas.Tarea"
            da = New SqlDataAdapter(sSQL, MiConexion)
            ds = New DataSet
            da.Fill(ds)
            dt = ds.Tables(0).Copy
            bDirectementTasca = dt.Rows.Count > 0
            bDadesAutomatiques = True
        End If

        If bDirectementTasca Then
            Dim iFila As Integer
            For iFila = 0 To dt.Rows.Count - 1
                Dim up As New cPermis
                With up
                    .CodiTasca = CheckDBNull(dt.Rows(iFila)("Tarea"), enumObjectType.StrType)
                    .NomTasca = CheckDBNull(dt.Rows(iFila)("NombreTarea"), enumObjectType.StrType)
                    If bDadesAutomatiques Then
                        .TascaPermesa = False
                        .TascaPermesaSoloLectura = False
                    Else
                        .TascaPermesa = CheckDBNull(dt.Rows(iFila)("Escritura"), enumObjectType.BoolType)
                        .TascaPermesaSoloLectura = CheckDBNull(dt.Rows(iFila)("Lectura"), enumObjectType.BoolType)
                    End If
                    ' UltimNivell is True when the task's Imagen is not empty. Example: "" gives
                    ' length 0, so the flag is False.
                    .UltimNivell = Len(CheckDBNull(dt.Rows(iFila)("Imagen"), enumObjectType.StrType)) > 0
                End With
                Permisos.Add(up, up.CodiTasca)
            Next

        End If
        Exit Function

error_handler:
        ObtenirPermisos = False
        Dim sMissatgeError As String
        sMissatgeError = "No se han podido recuperar los permisos del usuario"
        Dim sCaption As String = sMissatgeError & Space(1) & CodiUsuari & "." & vbCr
        If ContinuarTrasError(sCaption & Err.Description, MsgBoxStyle.Critical, False) = MsgBoxResult.Retry Then

        End If
    End Function


    ''' <summary>
    ''' With no code and no name the task counts as allowed. A code greater than 0 is looked up by
    ''' key, and a missing key raises an error that On Error Resume Next skips, so the result stays
    ''' False. Otherwise the first task whose name matches ignoring case gives the result.
    ''' </summary>
    Public Function EsTascaPermesa(Optional ByVal sCodiTasca As String = "", Optional ByVal sNomTasca As String = "") As Boolean
        ''' <summary>
        ''' Funció per a determinar si la tasca és permesa a un usuari.
        ''' </summary>
        ''' <param name="sCodiTasca">Codi de tasca.</param>
        ''' <param name="sNomTasca">Nom de tasca.</param>
        ''' <returns></returns>
        ''' <remarks></remarks>

        Dim oPermis As New cPermis
        On Error Resume Next
        EsTascaPermesa = False

        ' Comprovar paràmetres de tasca.
        If sCodiTasca = "" And sNomTasca = "" Then
            EsTascaPermesa = True
            Exit Function
        End If

        ' Comprovar si disposa de permís.
        If sCodiTasca <> "" AndAlso sCodiTasca > 0 Then
            EsTascaPermesa = Permisos(sCodiTasca).TascaPermesa
        Else
            If Permisos.Count > 0 Then
                For Each oPermis In Permisos
                    If UCase(oPermis.NomTasca) = UCase(sNomTasca) Then
                        EsTascaPermesa = oPermis.TascaPermesa
                        Exit For
                    End If
                Next
            End If
        End If

    End Function

    ''' <summary>
    ''' Delegates to BuscarTienda with its default field, so an empty store code is valid. Only a
    ''' failed lookup sets the message, which is why sMensajeValidacion is left untouched on
    ''' success.
    ''' </summary>
    Public Function ValidarTienda(ByVal sCodTienda As String, Optional ByRef sMensajeValidacion As String = "") As Boolean
        Dim bTienda As Boolean
        bTienda = BuscarTienda(sCodTienda, "")
        If Not bTienda Then
            sMensajeValidacion = "No existe la/s tienda/s."
        End If
        Return bTienda
    End Function

    ''' <summary>
    ''' Without sCampo, the store exists when the selected NumerodeTienda is greater than 0. With
    ''' sCampo, the value of that column read as a Boolean is returned instead. The code goes
    ''' through Val, so "12abc" looks up store 12 and "abc" looks up store 0. An empty code returns
    ''' True without a query.
    ''' </summary>
    Public Function BuscarTienda(ByVal sTienda As String, Optional ByVal sCampo As String = "") As Boolean
        Dim bExisteix As Boolean = False
        Dim Resultado As Object
        Dim bDevoverCampoTest As Boolean
        If sTienda <> "" Then
            If sCampo = "" Then
                sCampo = "NumerodeTienda"
            Else
                bDevoverCampoTest = True
            End If

            Dim str As String = "SELECT " & sCampo & " FROM Tiendas " & _
            "WHERE NumerodeTienda= " & DataLng(Val(sTienda))
            Resultado = EjecutarScalar(MiConexion, str, "")
            bExisteix = CheckDBNull(Resultado, enumObjectType.IntType) > 0
            If bDevoverCampoTest Then
                bExisteix = CheckDBNull(Resultado, enumObjectType.BoolType)
            End If
        Else
            bExisteix = True
        End If

        Return bExisteix
    End Function

    Public Function BuscarAlmacen(ByVal sAlmacen As String) As Boolean

    End Function
    ''' <summary>
    ''' The SQL text for the IN list is built straight from sCodAlmacen. It is accepted only after
    ''' the loop below has allowed nothing but digits, commas and spaces.
    ''' </summary>
    Public Function ValidarAlmacen(ByVal sCodAlmacen As String, ByRef sMensajeValidacion As String) As Boolean
        ''' <summary>
        ''' Funció per a validar la tenda/es configurada/es.
        ''' </summary>
        ''' <param name="sCodAlmacen">Codis de tenda separats per comes.</param>
        ''' <param name="sMensajeValidacion">Missatge que es generarà com a resposta.</param>
        ''' <returns>Validació</returns>
        ''' <remarks></remarks>

        Try

            Dim Resultado As Boolean

            ' Comrpovar que el camp no està buit.
            If Trim(sCodAlmacen) = "" Then
                ValidarAlmacen = True
                Exit Function
            End If

            Dim sSQL As String

            sMensajeValidacion = ""

            ' Només s'accepten codis numèrics separats per comes.
            Dim cCaracter As Char
            For Each cCaracter In sCodAlmacen
                If Not (Char.IsDigit(cCaracter) Or cCaracter = ","c Or cCaracter = " "c) Then
                    sMensajeValidacion = "Hay un error en los datos."
                    ValidarAlmacen = False
                    Exit Function
                End If
            Next

            ' When the Almacen parameter MostrarAlmacenTransitoEnListasAlmacen is "S", the
            ' company's transit warehouse is excluded from the count, so it does not count as a
            ' valid code. In the other branch, "WHERE 1=1" lets the IN clause be appended with AND
            ' in both cases.
            If Parametro(MiConexion, "Almacen", "MostrarAlmacenTransitoEnListasAlmacen", "", "") <> "S" Then
                sSQL = "SELECT COUNT(*) AS Cuenta FROM Almacenes WHERE 1=1 "
            Else
                Dim lAlmacenTransito As Long = EjecutarScalar(MiConexion, "SELECT ISNULL(AlmacenTransito,0) FROM Empresa", "")
                sSQL = "SELECT COUNT(*) AS Cuenta FROM Almacenes WHERE CodigoDeAlmacen <> " & lAlmacenTransito
            End If


            sSQL = sSQL & " AND CodigoDeAlmacen IN (" & sCodAlmacen & ") "

            If ValidarTodosElementos(MiConexion, sSQL, sCodAlmacen, Resultado) Then
                ValidarAlmacen = True
                Exit Function
            Else
                ' The value of Resultado set by ValidarTodosElementos decides between the singular
                ' and the plural message.
                sMensajeValidacion = IIf(Resultado, "No existe el almacén.", "No existe alguno de los almacenes.")
                ValidarAlmacen = False
            End If

        Catch
            sMensajeValidacion = "Hay un error en los datos."
            ValidarAlmacen = False
        End Try

    End Function
    Public Function ValidarSerie(ByVal sSerie As String, ByRef sMensajeValidacion As String) As Boolean
        ''' <summary>
        ''' Funció per a validar l'/les sèrie(s) configurada(s).
        ''' </summary>
        ''' <param name="sSerie">Sèrie/s separades per coma.</param>
        ''' <param name="sMensajeValidacion">Missatge que es generarà com a resposta.</param>
        ''' <returns>Validació</returns>
        ''' <remarks></remarks>

        Try

            Dim Resultado As Boolean

            ' Comrpovar que el camp no està buit.
            If Trim(sSerie) = "" Then
                ValidarSerie = True
                Exit Function
            End If

            Dim sSQL As String

            sMensajeValidacion = ""
            sSQL = "SELECT COUNT(*) AS Cuenta FROM SeriesDocumentos "

            ' Each quote is doubled and each comma becomes a quoted separator, so "A,B" becomes
            ' ('A','B'). Spaces are kept, so "A, B" looks for ' B'.
            sSQL = sSQL & " WHERE Serie IN ('" & Replace(Replace(sSerie, "'", "''"), ",", "','") & "') "

            If ValidarTodosElementos(MiConexion, sSQL, sSerie, Resultado) Then
                ValidarSerie = True
                Exit Function
            Else
                sMensajeValidacion = IIf(Resultado, "No existe la serie.", "No existe alguna de las series.")
                ValidarSerie = False
            End If

        Catch
            sMensajeValidacion = "Hay un error en los datos."
            ValidarSerie = False
        End Try

    End Function
    Public Function ValidarDepartamento(ByVal sDepartamento As String, ByRef sMensajeValidacion As String) As Boolean
        ''' <summary>
        ''' Funció per a validar el departament configurat.
        ''' </summary>
        ''' <param name="sDepartamento">Departament.</param>
        ''' <param name="sMensajeValidacion">Missatge que es generarà com a resposta.</param>
        ''' <returns>Validació</returns>
        ''' <remarks></remarks>

        Try

            Dim Resultado As Boolean
            Dim bResultado As Boolean

            ' Comrpovar que el camp no està buit.
            If Trim(sDepartamento) = "" Then
                ValidarDepartamento = True
                Exit Function
            End If

            Dim sSQL As String

            sMensajeValidacion = ""
            sSQL = "SELECT Descripcion FROM Departamentos "

            sSQL = sSQL & " WHERE Descripcion = '" & Replace(sDepartamento, "'", "''") & "' "
            ' A department is valid only when ValidarTodosElementos succeeds and Resultado is also
            ' True; both outcomes give the same message.
            bResultado = ValidarTodosElementos(MiConexion, sSQL, sDepartamento, Resultado)
            If bResultado Then
                bResultado = Resultado
            End If

            If bResultado Then
                ValidarDepartamento = True
                Exit Function
            Else
                sMensajeValidacion = "No existe el departamento."
                ValidarDepartamento = False
            End If

        Catch
            sMensajeValidacion = "Hay un error en los datos."
            ValidarDepartamento = False
        End Try

    End Function

    Public Function BuscarSerie(ByVal sSerie As String) As Boolean

    End Function

    ''' <summary>
    ''' TiendaVinculada is a Long, so comparing it with Nothing tests for zero. Example: 0 returns
    ''' False with no query, and 7 checks store 7 through BuscarTienda, or the column named by
    ''' sCampo.
    ''' </summary>
    Public Function ControlTiendaVinculada(Optional ByVal sCampo As String = "") As Boolean
        If TiendaVinculada <> Nothing Then
            Return BuscarTienda(TiendaVinculada, sCampo)
        End If
    End Function

    Public Function ValidarTarifa(ByVal sTarifa As String, ByRef sMensajeValidacion As String) As Boolean
        ''' <summary>
        ''' Funció per a validar la tarifa/es configurada/es.
        ''' </summary>
        ''' <param name="sTarifa">Tarifa/es separada/es per comes.</param>
        ''' <param name="sMensajeValidacion">Missatge que es generarà com a resposta.</param>
        ''' <returns>Validació</returns>
        ''' <remarks></remarks>

        Try

            Dim Resultado As Boolean

            ' Comrpovar que el camp no està buit.
            If Trim(sTarifa) = "" Then
                ValidarTarifa = True
                Exit Function
            End If

            Dim sSQL As String

            sMensajeValidacion = ""
            sSQL = "SELECT COUNT(*) AS Cuenta FROM TiposDeTarifa "
            ' Uses the same quoting as ValidarSerie, so "T1,T2" becomes ('T1','T2') and the count
            ' is checked against TiposDeTarifa.
            sSQL = sSQL & " WHERE Tarifa IN ('" & Replace(Replace(sTarifa, "'", "''"), ",", "','") & "') "


            If ValidarTodosElementos(MiConexion, sSQL, sTarifa, Resultado) Then
                ValidarTarifa = True
                Exit Function
            Else
                sMensajeValidacion = IIf(Resultado, "No existe la tarifa.", "No existe alguna de las tarifas.")
                ValidarTarifa = False
            End If

        Catch
            sMensajeValidacion = "Hay un error en los datos."
            ValidarTarifa = False
        End Try

    End Function

End Class
