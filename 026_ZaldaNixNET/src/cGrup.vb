''' <summary>
''' Holds one user group's header fields together with keyed collections of its task permissions and
''' member users, and reads and writes them through the shared connection MiConexion.
''' ObtenirPermisos and ObtenirUsuarisGrup replace those collections with database rows, and
''' ActivarPermis then spreads a permission change through the ordered Permisos collection, treating
''' later, longer task codes as children and earlier, shorter ones as parents. Gravar rewrites the
''' group by deleting its row and inserting the group and each permission inside one transaction,
''' while Esborrar only deletes; both pass an audit entry to ActualizarAuditoriaSeguridad with
''' taAuditoria. CopiarDadesGrup builds an independent copy of another group, and MostrarUsuarisGrup
''' draws the loaded members into a ListView. MiConexion must be assigned before any database
''' method, and Gravar needs it open because it begins a transaction on it.
''' </summary>
Public Class cGrup
    Public CodiGrup As String
    Public Nom As String
    Public DataAlta As String
    Public DataUltimaModificacio As String
    ''' <summary>
    ''' Keyed by CodiTasca; its order (by Tarea when loaded by ObtenirPermisos) is what
    ''' ActivarPermis and TotsFillsDesactivats walk by position, so entries must stay in that order.
    ''' </summary>
    Public Permisos As Collection
    ''' <summary>
    ''' Keyed by CodiUsuari; replaced as a whole by ObtenirUsuarisGrup and by CopiarDadesGrup.
    ''' </summary>
    Public UsuarisGrup As Collection '-> Afegit??
    Public Nivel As Integer
    '-> Afegit??
    Public MiConexion As SqlClient.SqlConnection
    ''' <summary>
    ''' Passed unchanged to ActualizarAuditoriaSeguridad on every delete and save.
    ''' </summary>
    Public taAuditoria As DataTable
    '<-
    Public Function Esborrar() As Boolean
        Dim sSQL As String
        On Error GoTo Ending
        Esborrar = True
        ' Replace doubles each single quote so a code such as O'Neil stays inside the SQL string
        ' literal.
        sSQL = "DELETE FROM Grupos WHERE Codigo='" & Replace(CodiGrup, "'", "''") & "'"
        Call Aplicacion.Ejecutar(MiConexion, sSQL, "", 0)
        ' Audited with action "B" only after the delete statement returns without error.
        Call ActualizarAuditoriaSeguridad(taAuditoria, "Grupo", CodiGrup, "B", "USUARIOS")
        Exit Function
Ending:
        Esborrar = False
        Dim sStr1 As String
        Dim sStr2 As String
        sStr1 = "Error al intentar borrar el grupo:"
        sStr2 = sStr1 & Space(1) & CodiGrup & "." & vbCr & Err.Description
        ' On Retry, Resume reruns the statement that failed; any other answer leaves the function
        ' returning False.
        If ContinuarTrasError(sStr2, MsgBoxStyle.Critical, False) = MsgBoxResult.Retry Then Resume
    End Function
    Public Function Gravar(ByVal Estat As String) As Boolean
        Dim ComandoSQL As SqlClient.SqlCommand
        Dim sCodiGrup As String
        Dim sSQL As String
        Dim EstatAccio As String
        Dim Permis As cPermis
        '-> Canvi?? 
        Dim trn As SqlClient.SqlTransaction
        '<-
        EstatAccio = Left(Estat, 1)
        ComandoSQL = New SqlClient.SqlCommand
        trn = Nothing
        trn = MiConexion.BeginTransaction()
        '-> Canvi?? 
        ComandoSQL.Connection = MiConexion
        ComandoSQL.CommandTimeout = 3600
        ' Every statement below runs in this one transaction, so the delete, the group insert and
        ' the permission inserts are committed or rolled back together.
        ComandoSQL.Transaction = trn
        '<-
        On Error GoTo ErrorGravaGrup
        Gravar = True
        If Estat <> "A" Then
            If Len(Estat) > 1 Then
                sCodiGrup = Mid(Estat, 2)
            Else
                ' Estat of a single character other than "A" deletes and reinserts the row under
                ' the current CodiGrup.
                sCodiGrup = CodiGrup
            End If

            '-> Canvi?? 
            sSQL = "DELETE FROM Grupos WHERE Codigo='" & Replace(sCodiGrup, "'", "''") & "'"
            ComandoSQL.CommandText = sSQL
            ComandoSQL.ExecuteNonQuery()
            '<-
            If sCodiGrup <> CodiGrup Then
                Call ActualizarAuditoriaSeguridad(taAuditoria, "Grupo", sCodiGrup, "B", "USUARIOS")
            End If
        End If
        '-> Canvi?? Ja que el metode Grabar produeix un error en la inserccio grup-permisos del llistat
        sSQL = "INSERT INTO Grupos " & _
                     "(Codigo, Nombre, FechaAlta, FechaUltimaModificacion, Nivel) " & _
              "VALUES (" & DataStr(CodiGrup) & ", " & _
                            DataStr(CheckDBNull(Nom, enumObjectType.StrType)) & ", " & _
                            DataDate(CheckDBNull(DataAlta, enumObjectType.StrType), False) & ", " & _
                            DataDate(CheckDBNull(DataUltimaModificacio, enumObjectType.StrType), False) & ", " & _
                            DataStr(CheckDBNull(Nivel, enumObjectType.IntType)) & ")"
        '-> Canvi?? Ja que el metode Grabar produeix un error en la inserccio grup-permisos del llistat
        ComandoSQL.CommandText = sSQL
        ComandoSQL.ExecuteNonQuery()
        '<-
        Call ActualizarAuditoriaSeguridad(taAuditoria, "Grupo", CodiGrup, EstatAccio, "USUARIOS")
        ' One PermisosGrupos row per entry in Permisos, writing TascaPermesa as Escritura and
        ' TascaPermesaSoloLectura as Lectura.
        For Each Permis In Permisos
            'Si es la tasca d'accés desde l'EDC
            If Permis.CodiTasca = "115" Then 'Acceso desde EDC
                'Els permisos han d'estar sempre actius
                Permis.TascaPermesa = True
            End If
            '-> Canvi?? Ja que el metode Grabar produeix un error en la inserccio grup-permisos del llistat
            sSQL = "INSERT INTO PermisosGrupos " & _
                        "(Codigo, Tarea, Escritura, Lectura) " & _
                  "VALUES (" & DataStr(CodiGrup) & ", " & _
                                DataStr(Permis.CodiTasca) & ", " & _
                                DataBool(CheckDBNull(Permis.TascaPermesa, enumObjectType.BoolType)) & ", " & _
                                DataBool(CheckDBNull(Permis.TascaPermesaSoloLectura, enumObjectType.BoolType)) & ")"
            '-> Canvi?? Ja que el metode Grabar produeix un error en la inserccio grup-permisos del llistat
            ComandoSQL.CommandText = sSQL
            ComandoSQL.ExecuteNonQuery()
            '<-
        Next
        ' Reached only when every insert succeeded; it is the only place the transaction is
        ' committed.
        trn.Commit()
        Exit Function
ErrorGravaGrup:
        ' Error number 3201 continues with the next statement inside the still-open transaction;
        ' any other error rolls back everything and returns False.
        If Err.Number = 3201 Then Resume Next
        trn.Rollback()
        Gravar = False
        Dim sStr1 As String
        Dim sStr2 As String
        sStr1 = "Error al intentar grabar el grupo:"
        sStr2 = sStr1 & Space(1) & CodiGrup & "." & vbCr & Err.Description
        ' There is no Resume here, because the transaction has already been rolled back; the
        ' answer of the dialog is ignored.
        Call ContinuarTrasError(sStr2, MsgBoxStyle.Critical, True)
    End Function
    Public Function ObtenirUsuarisGrup() As Boolean
        Dim Adaptador As SqlClient.SqlDataAdapter
        Dim taUsuarisGrup As DataTable
        On Error GoTo ErrorObtenirUsuarisGrup
        ObtenirUsuarisGrup = True
        '-> Canvi funció.
        Dim TempUsuari As CUsuari
        ' The collection is replaced before the query, so on failure UsuarisGrup is left empty
        ' instead of holding the old members.
        UsuarisGrup = New Collection
        '-> Canvi funció.
        Dim sSQL As String
        '-> Canvi funció.
        sSQL = "SELECT DISTINCT Pertenencias.Grupo, " & _
                                  "Usuarios.Codigo, " & _
                                  "Usuarios.Nombre, " & _
                                  "Usuarios.Clave, " & _
                                  "Usuarios.FechaAlta, " & _
                                  "Usuarios.FechaUltimaModificacion, " & _
                                  "Usuarios.Nivel " & _
                "FROM Usuarios INNER JOIN " & _
                     "Pertenencias ON Usuarios.Codigo = Pertenencias.Usuario " & _
                "WHERE Pertenencias.Grupo = '" & Replace(CodiGrup, "'", "''") & "' " & _
                "ORDER BY Usuarios.Codigo"
        '-> Canvi funció.
        Adaptador = New SqlClient.SqlDataAdapter(sSQL, MiConexion)
        Dim DataSet As New DataSet
        Adaptador.Fill(DataSet)
        taUsuarisGrup = New DataTable
        ' The copied table is independent of the DataSet filled by the adapter.
        taUsuarisGrup = DataSet.Tables(0).Copy
        If taUsuarisGrup.Rows.Count > 0 Then
            '-> Canvi funció.
            Dim i As Integer
            For i = 0 To taUsuarisGrup.Rows.Count - 1
                TempUsuari = New CUsuari
                With TempUsuari
                    .CodiUsuari = CheckDBNull(taUsuarisGrup.Rows(i).Item("Codigo"), enumObjectType.StrType)
                    .Nom = CheckDBNull(taUsuarisGrup.Rows(i).Item("Nombre"), enumObjectType.StrType)
                    .DataAlta = CheckDBNull(taUsuarisGrup.Rows(i).Item("FechaAlta"), enumObjectType.StrType)
                    .DataUltimaModificacio = CheckDBNull(taUsuarisGrup.Rows(i).Item("FechaUltimaModificacion"), enumObjectType.StrType)
                End With
                ' A second row with the same CodiUsuari would raise a duplicate-key error and go
                ' to the error handler.
                UsuarisGrup.Add(TempUsuari, TempUsuari.CodiUsuari) 'Add the element(TempUsuari) to Collection with key = TempUsuari.CodiUsuari
            Next
        End If
        Exit Function
ErrorObtenirUsuarisGrup:
        ObtenirUsuarisGrup = False
        Dim MissStr As String
        Dim MissTitol As String
        MissStr = "No se han podido recuperar los usuarios del grupo"
        MissTitol = MissStr & Space(1) & CodiGrup & "." & vbCr
        ' Retry reruns the failing statement; otherwise the function returns False with whatever
        ' users were added so far.
        If ContinuarTrasError(MissTitol & Err.Description, MsgBoxStyle.Critical, False) = MsgBoxResult.Retry Then Resume
    End Function
    '-> Canvi al metode ta inclus el metode ObtenirUsuarisGrup.
    Public Sub MostrarUsuarisGrup(ByVal LlocDibuix As System.Windows.Forms.ListView, ByVal oList As System.Windows.Forms.ImageList)
        Try
            '-> Canvi a tot el metode.
            With LlocDibuix
                '-> Canvi?? (No s'utilitza cap metode amb paramètres opcionals)
                '-> Esborrem tots els ítems i elements del ListView LlocDibuix
                '   i assignem l'ImageList oList.
                .Clear()
                .SmallImageList = oList
                '-> Definim les columnes i files del ListView LlocDibuix
                '   Definim las col·lumna Código con 100 unitats de anchura
                .Columns.Add("Código", 100)                'sizeable column
                .Columns.Add("Nombre", 300)                'sizeable column
                '-> Definim ordenació de caràtula
                .Sorting = SortOrder.Ascending
                '-> Carreguem els elements del ListView LlocDibuix
                '   Per cada element del tipus CUsuari de la colecció UsuarisGrup [iterats per "x"]:
                Dim X As CUsuari
                For Each X In UsuarisGrup
                    Dim l As New System.Windows.Forms.ListViewItem
                    l.Name = X.CodiUsuari   'Imprimim el codi d'usuari
                    l.Text = X.CodiUsuari   'Imprimim el codi d'usuari
                    l.ToolTipText = X.Nom   'Imprimim el nom d'usuari
                    ' Every row uses the first image of oList.
                    l.ImageIndex = 0        'item image index (column 0)
                    'Set a subitem with the user name
                    Dim sub_Item As New System.Windows.Forms.ListViewItem.ListViewSubItem  'we will add a subitems
                    ' The second column shows the user name, the same text used as the tooltip.
                    sub_Item.Text = l.ToolTipText
                    l.SubItems.Add(sub_Item)
                    'Add the item to your ListView
                    .Items.Add(l)        'add the item to the list view control
                Next
            End With
            '<-Canvi a tot el metode
        Catch ex As Exception
            Dim MissStr As String
            Dim MissTitol As String
            MissStr = "No se han podido mostrar los usuarios del grupo"
            MissTitol = MissStr & Space(1) & BaseDatos & "." & vbCr
            ' Errors are reported but not retried, and the list may be left partly filled.
            Call ContinuarTrasError(MissTitol & Err.Description, MsgBoxStyle.Critical, True)
        End Try
    End Sub
    Public Function ObtenirPermisos() As Boolean
        Dim Adaptador As SqlClient.SqlDataAdapter
        Dim TaPermisos As DataTable
        Dim HayPermisos As Boolean
        Dim PermisTotsDesActius As Boolean
        On Error GoTo ErrorObtenirPermisos
        Dim SQL As String
        HayPermisos = False
        TaPermisos = New DataTable
        PermisTotsDesActius = False
        ObtenirPermisos = True
        ' First looks for the permissions stored for this group, joined to Tareas for the task
        ' name and image.
        SQL = "SELECT DISTINCT PermisosGrupos.Tarea, " & _
                              "Tareas.NombreTarea, " & _
                              " PermisosGrupos.Escritura," & _
                              " PermisosGrupos.Lectura, " & _
                              " Tareas.Imagen " & _
              " FROM Tareas INNER JOIN PermisosGrupos ON Tareas.Tarea = PermisosGrupos.Tarea " & _
              " WHERE PermisosGrupos.Codigo = " & DataStr(CodiGrup) & " " & _
              " ORDER BY PermisosGrupos.Tarea"
        Permisos = New Collection
        Adaptador = New SqlClient.SqlDataAdapter(SQL, MiConexion)
        Dim DataSet As New DataSet
        Adaptador.Fill(DataSet)
        TaPermisos = DataSet.Tables(0).Copy
        HayPermisos = (TaPermisos.Rows.Count > 0)
        ' A group with no stored permissions (such as a new one) instead gets every task in
        ' Tareas, with both flags forced off below, so it can show the full task list unticked.
        If HayPermisos = False Then
            Adaptador.Dispose()
            DataSet.Dispose()
            TaPermisos.Dispose()
            SQL = "SELECT DISTINCT Tareas.Tarea, " & _
                                  "Tareas.NombreTarea, " & _
                                  " Tareas.Menu," & _
                                  " Tareas.Imagen " & _
                  " FROM Tareas " & _
                  " ORDER BY Tareas.Tarea"
            Adaptador = New SqlClient.SqlDataAdapter(SQL, MiConexion)
            DataSet = New DataSet
            Adaptador.Fill(DataSet)
            TaPermisos = DataSet.Tables(0).Copy
            HayPermisos = (TaPermisos.Rows.Count > 0)
            ' Set only on this fallback path; it makes the loop below ignore the Escritura and
            ' Lectura columns, which this query does not select.
            PermisTotsDesActius = True
        End If
        If HayPermisos Then
            Dim i As Integer
            Dim Permis As cPermis
            For i = 0 To TaPermisos.Rows.Count - 1
                Permis = New cPermis
                With Permis
                    .CodiTasca = CheckDBNull(TaPermisos.Rows(i).Item("Tarea"), enumObjectType.StrType)
                    .NomTasca = CheckDBNull(TaPermisos.Rows(i).Item("NombreTarea"), enumObjectType.StrType)
                    If PermisTotsDesActius Then
                        .TascaPermesa = False
                        .TascaPermesaSoloLectura = False
                    Else
                        .TascaPermesa = CheckDBNull(TaPermisos.Rows(i).Item("Escritura"), enumObjectType.BoolType)
                        .TascaPermesaSoloLectura = CheckDBNull(TaPermisos.Rows(i).Item("Lectura"), enumObjectType.BoolType)
                    End If
                    ' A task counts as last level when its Imagen value is non-empty after null
                    ' handling.
                    .UltimNivell = (Len(CheckDBNull(TaPermisos.Rows(i).Item("Imagen"), enumObjectType.StrType)) > 0)
                End With
                ' Key is the task code, and insertion order follows ORDER BY Tarea, which the
                ' position-based walks in ActivarPermis depend on.
                Permisos.Add(Permis, Permis.CodiTasca)
            Next
        End If
        Exit Function
ErrorObtenirPermisos:
        ObtenirPermisos = False
        Dim MissStr As String
        Dim MissTitol As String
        MissStr = "No se han podido recuperar los permisos del grupo"
        MissTitol = MissStr & Space(1) & CodiGrup & "." & vbCr
        If ContinuarTrasError(MissTitol & Err.Description, MsgBoxStyle.Critical, False) = MsgBoxResult.Retry Then Resume
    End Function
    ''' <summary>
    ''' Grup.Permisos and Grup.UsuarisGrup must not be Nothing; new instances start with empty
    ''' collections from the constructor.
    ''' </summary>
    Public Sub CopiarDadesGrup(ByVal Grup As cGrup)
        Dim CopPermis As cPermis
        Dim Permis As cPermis
        Dim TempUsuari As CUsuari
        Dim CopUsuari As CUsuari
        Dim TempGrup As cGrup
        CodiGrup = Grup.CodiGrup
        Nom = Grup.Nom
        DataAlta = Grup.DataAlta
        DataUltimaModificacio = Grup.DataUltimaModificacio
        Nivel = Grup.Nivel
        ' Each permission is copied through CopiarDadesPermis into a new cPermis, so changes to
        ' the copy do not reach Grup.
        Permisos = New Collection
        For Each Permis In Grup.Permisos
            CopPermis = New cPermis
            CopPermis.CopiarDadesPermis(Permis)
            Permisos.Add(CopPermis, CopPermis.CodiTasca)
        Next
        'Afegit Usuaris
        UsuarisGrup = New Collection
        For Each CopUsuari In Grup.UsuarisGrup
            TempUsuari = New CUsuari
            With TempUsuari
                .CodiUsuari = CopUsuari.CodiUsuari
                .Nom = CopUsuari.Nom
                .PWD = CopUsuari.PWD
                .DataAlta = CopUsuari.DataAlta
                .DataUltimaModificacio = CopUsuari.DataUltimaModificacio
                .Nivel = CopUsuari.Nivel
                ' CheckDBNull is applied to these three flags as they are copied.
                .ForzarNivel = CheckDBNull(CopUsuari.ForzarNivel, enumObjectType.BoolType)
                .VerCostesTiendas = CheckDBNull(CopUsuari.VerCostesTiendas, enumObjectType.BoolType)
                .Credenciales = CheckDBNull(CopUsuari.Credenciales, enumObjectType.BoolType)
                .Permisos = New Collection
                For Each Permis In CopUsuari.Permisos
                    CopPermis = New cPermis
                    CopPermis.CopiarDadesPermis(Permis)
                    .Permisos.Add(CopPermis, CopPermis.CodiTasca)
                Next
                .GrupsUsuari = New Collection
                ' Groups nested inside a copied user get only their header fields, with empty
                ' permission and user collections, so the copy does not recurse back through the
                ' users.
                For Each TempGrup In CopUsuari.GrupsUsuari
                    Dim NouGrup As New cGrup
                    With NouGrup
                        .CodiGrup = TempGrup.CodiGrup
                        .Nom = TempGrup.Nom
                        .DataAlta = TempGrup.DataAlta
                        .DataUltimaModificacio = TempGrup.DataUltimaModificacio
                        .Nivel = TempGrup.Nivel
                    End With
                    .GrupsUsuari.Add(NouGrup, NouGrup.CodiGrup)
                Next
            End With
            UsuarisGrup.Add(TempUsuari, TempUsuari.CodiUsuari)
        Next
    End Sub
    '-> Canvi de tot el "procediment".
    Public Sub MostrarPermisos(ByVal LlocMostra As System.Windows.Forms.Control, _
                               Optional ByVal Expandit As Boolean = False)

    End Sub
    ''' <summary>
    ''' Applies the flags of Permis to the entry with the same code and then changes neighbours by
    ''' position in Permisos, where code length marks the level. The entry must exist in Permisos,
    ''' or the indexer throws. It always returns True.
    ''' </summary>
    Public Function ActivarPermis(ByVal Permis As cPermis) As Boolean
        Dim Fila as Integer
        Dim Fila1 As Integer
        Dim MidaLargada As Integer
        Dim MidaLarg1 As Integer
        Dim LargadaTempsNivell As integer
        Dim NivellActual As integer
        Dim UltimPermisActivat As Boolean
        ' 0 per cada nivell per baix  que es ve desack
        ' > 0 per cada tasca que li toca , que s'ira desactivant fins els nova tasca activada
        ActivarPermis = True
        '-> Canvi més avall.
        Permisos(Permis.CodiTasca).TascaPermesa = Permis.TascaPermesa
        UltimPermisActivat = Permis.TascaPermesa
        MidaLargada = Len(Permis.CodiTasca)
        ' The read-only flag is set only on this entry; children and parents below receive only
        ' TascaPermesa.
        Permisos(Permis.CodiTasca).TascaPermesaSoloLectura = Permis.TascaPermesaSoloLectura
        Fila = 0
        ' Counts up to the 1-based position of the target. With codes "1","11","111","12","2" and
        ' target "11", LargadaTempsNivell ends at 2.
        For Fila1 = 1 To Permisos.Count
            LargadaTempsNivell = LargadaTempsNivell + 1
            If Permisos(Fila1).CodiTasca = Permis.CodiTasca Then Exit For
        Next
        Fila = LargadaTempsNivell
        ' Children start at the next entry; when the target is last, Fila stays on the target,
        ' whose length is not greater than itself, so no child is changed.
        If Fila <> Permisos.Count Then Fila = Fila + 1
        MidaLarg1 = Len(Permisos(Fila).CodiTasca)
        If MidaLarg1 > MidaLargada Then
            ' Every following entry with a longer code is a descendant and gets the new value. For
            ' target "11", "111" (length 3) is set, and "12" (length 2) stops the loop.
            Do While MidaLarg1 > MidaLargada
                Permisos(Fila).TascaPermesa = UltimPermisActivat
                If Fila < Permisos.Count Then
                    Fila = Fila + 1
                Else
                    Exit Do
                End If
                MidaLarg1 = Len(Permisos(Fila).CodiTasca)
            Loop
        End If
        ' Parents are sought backwards from the entry before the target, with NivellActual
        ' starting at the target's code length.
        Fila = LargadaTempsNivell
        If Fila <> 1 Then Fila = Fila - 1
        NivellActual = MidaLargada
        MidaLarg1 = Len(Permisos(Fila).CodiTasca)
        ' On deactivation a parent is switched off only if TotsFillsDesactivats finds none of its
        ' descendants still active; on activation every parent is switched on.
        If UltimPermisActivat = False Then
            Do While NivellActual > 1
                ' Each earlier entry shorter than the current level is the nearest parent at that
                ' level. For target "111", "11" is found at level 2, then "1" at level 1, which
                ' ends the loop because length 1 is the top level.
                If MidaLarg1 < NivellActual Then
                    If TotsFillsDesactivats(Permisos, Fila) Then
                        Permisos(Fila).TascaPermesa = UltimPermisActivat
                    End If
                    NivellActual = MidaLarg1
                End If
                Fila = Fila - 1
                If Fila < 1 Then Exit Do
                MidaLarg1 = Len(Permisos(Fila).CodiTasca)
            Loop
        Else
            Do While NivellActual > 1
                If MidaLarg1 < NivellActual Then
                    Permisos(Fila).TascaPermesa = UltimPermisActivat
                    NivellActual = MidaLarg1
                End If
                Fila = Fila - 1
                If Fila < 1 Then Exit Do
                MidaLarg1 = Len(Permisos(Fila).CodiTasca)
            Loop
        End If
        Return True
    End Function
    '-> Canvi?? 
    Private Function TotsFillsDesactivats(ByVal Permisos As Collection, ByVal Fila As Integer) As Boolean
        Dim MidaLargada As Integer
        Dim MidaLarg1 As Integer
        TotsFillsDesactivats = True
        MidaLargada = Len(Permisos(Fila).CodiTasca)
        If Fila <> Permisos.Count Then Fila = Fila + 1
        MidaLarg1 = Len(Permisos(Fila).CodiTasca)
        Do While MidaLarg1 > MidaLargada
            If Permisos(Fila).TascaPermesa Then
                TotsFillsDesactivats = False
                Exit Do
            Else
                If Fila < Permisos.Count Then
                    Fila = Fila + 1
                    MidaLarg1 = Len(Permisos(Fila).CodiTasca)
                Else
                    Exit Do
                End If
            End If
        Loop
    End Function
#Region " Classe privada "
    ''' <summary>
    ''' Both collections start empty, so loops over them and CopiarDadesGrup work before anything is
    ''' loaded.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        UsuarisGrup = New Collection
        Permisos = New Collection
    End Sub
#End Region
End Class
