' Loads the security settings into this form and keeps the user and group permission grids in step
' with the user and group objects held in form fields. CarregarSistemaSeguretat reads whether
' security is active, resets the cached UsuarisAplicacio and GrupsAplicacio to Nothing, and loads
' only the tab that is selected. CarregarUsuaris and CarregarGrups load their object only while it
' is Nothing, and then build the grid for the first entry through M_CargarTabla_Permisos.
' ActualizarPermisos copies the grid's current row into a new cPermis and applies it to the
' selected user or group. It then redraws the checkboxes in place with Refrescar_Tabla_Permisos
' and restores the scroll position and focus. ObtenirPermisosSeguretatUsuari packs three write
' permissions of the connected user into a bit mask.
Partial Public Class frmSeguretat
    Inherits System.Windows.Forms.Form

    ' ************************************************************************************
    '   Nombre del Modulo  : frmSeguretat
    '   Descripció         : Contiene la gestion del sistema de seguridad ( grupos, usuarios
    '                        y permisos de usuarios )
    ' ************************************************************************************

    Private Sub CarregarSistemaSeguretat()
        '******************************************************************************
        'Llegeix els dos Registres guardats al Fitxer d'Inici
        'Si estan buits desactiva la seguretat. En cas contrari mostra els Grups
        '******************************************************************************
        Me.Cursor = Cursors.WaitCursor

        ' Any exception while loading is reported through ContinuarTrasError with a fixed message;
        ' the cursor is restored after the Try block, so it is reset on both paths.
        Try

            Me.SeguretatActivada = ActivatSistemaSeguretat()

            If Me.SeguretatActivada Then
                ' The flag is set before Checked is changed, so it already holds its new value
                ' when the checkbox changes; when security is off the checkbox is left as it was,
                ' not cleared.
                Me.bChkCarregarSistemaSeguretat = True
                Me.CheckBoxActivarSeguretat.Checked = True
            Else
                Me.bChkCarregarSistemaSeguretat = False
            End If

            ' Setting UsuarisAplicacio and GrupsAplicacio to Nothing is what forces a reload,
            ' because CarregarUsuaris and CarregarGrups only load while their object is Nothing.
            Me.CodisUsuarisEsborrats = New Collection
            Me.CodisGrupsEsborrats = New Collection
            Me.UsuarisAplicacio = Nothing
            Me.GrupsAplicacio = Nothing

            ' Only the selected tab is filled; the objects for the other tab stay Nothing until a
            ' loader runs. Tab names must match these strings exactly, and any other tab loads
            ' nothing.
            Select Case Me.TabSeguretat.SelectedTab.Name

                Case "TabUsuarios"
                    Me.CarregarUsuaris()

                Case "TabGrupos"
                    Me.CarregarGrups()

                Case "TabTraspaso"
                    'carregar les empreses del servidor TS
                    If Me.bEmpresesCarregades = False Then
                        ' bEmpresesCarregades is not reset above, so reloading the security system
                        ' does not reload the company list once it has been filled.
                        Me.CarregarEmpreses(Me.ListaEmpresas)
                        Me.bEmpresesCarregades = True
                    End If

            End Select

        Catch ex As Exception

            Me.sStr = "Se ha producido un error cargando el sistema de seguridad."
            Aplicacion.ContinuarTrasError(Me.sStr, MsgBoxStyle.Critical, True)

        End Try

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Calling this again does nothing until UsuarisAplicacio is set back to Nothing, so
    ''' ActualizarPermisos can call it before every change without rebuilding the grid.
    ''' </summary>
    Private Sub CarregarUsuaris()
        Dim Usuari As CUsuari

        Me.Cursor = Cursors.WaitCursor

        Try

            If Me.UsuarisAplicacio Is Nothing Then

                ' When the load reports False, nothing is shown and UsuarisAplicacio is left as
                ' the loader set it.
                If CargarUsuariosAplicacion(True) Then 'Cargamos el objeto UsuarisAplicacio

                    'Mostrar els usuaris
                    If Me.UsuarisAplicacio.Usuaris.Count > 0 Then
                        ' Usuaris is a VB Collection, which is 1-based, so index 1 is the first
                        ' user.
                        Usuari = Me.UsuarisAplicacio.Usuaris(1)

                        ' The form's connection is handed to the user object before its Permisos
                        ' collection is read for the grid.
                        Usuari.MiConexion = MiConexion

                        Me.M_CargarTabla_Permisos(Aplicacion.enumTipoSeguridad.TipoUsuario, Usuari.Permisos)
                        ' List items are keyed by user code. If no item has this key, the lookup
                        ' yields Nothing and the assignment raises an error that is caught below.
                        ' The following line disables the grid for the user whose code is
                        ' "Administrador", with case ignored through UCase.
                        Me.ListUsuarios.Items(Usuari.CodiUsuari.ToString).Selected = True

                        'deshabilitar cambios en las opnes de administrador
                        Me.GridControlPermisosUsuario.Enabled = Not (UCase(Usuari.CodiUsuari.ToString) = UCase("Administrador"))

                    End If

                    Usuari = Nothing

                End If

            End If

        Catch ex As Exception

            Me.sStr = "Se ha producido un error cargando los usuarios de la aplicación."
            Aplicacion.ContinuarTrasError(Me.sStr, MsgBoxStyle.Critical, True)

        End Try

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' This mirrors CarregarUsuaris for groups: it loads only while GrupsAplicacio is Nothing and
    ''' shows the permissions of the first group.
    ''' </summary>
    Private Sub CarregarGrups()

        Me.Cursor = Cursors.WaitCursor

        Try

            If Me.GrupsAplicacio Is Nothing Then

                If CargarGruposAplicacion(True) Then 'Cargamos el objeto GrupsAplicacio

                    Dim Grup As cGrup

                    'Mostrar els grups
                    If Me.GrupsAplicacio.Grups.Count > 0 Then

                        ' Grups is also 1-based, so index 1 is the first group.
                        Grup = Me.GrupsAplicacio.Grups(1)
                        Grup.MiConexion = Me.MiConexion

                        'Marcamos el primero de los grupos obtenidos
                        M_CargarTabla_Permisos(Aplicacion.enumTipoSeguridad.TipoGrupo, Grup.Permisos)

                        ' ListGrupos items are keyed by group code. The grid is then disabled for
                        ' the group whose code equals "Administradores", with case ignored.
                        Me.ListGrupos.Items(Grup.CodiGrup.ToString).Selected = True

                        'deshabilitar cambios en las opciones de administrador
                        Me.GridControlPermisosGrupo.Enabled = Not (UCase(Grup.CodiGrup.ToString) = UCase("Administradores"))
                    End If

                    Grup = Nothing

                End If

            End If

        Catch ex As Exception

            Me.sStr = "Se ha producido un error cargando los grupos de usuarios de la aplicación."
            Aplicacion.ContinuarTrasError(Me.sStr, MsgBoxStyle.Critical, True)

        End Try

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Returns a bit mask of the connected user's write permissions: 1 for U0602, 2 for U0601 and 4
    ''' for U0603. For example, write on U0601 and U0603 gives 2 Or 4 = 6; no matching rows gives 0.
    ''' </summary>
    Private Function ObtenirPermisosSeguretatUsuari() As Byte
        Dim DTObj As DataTable
        Dim iRow As Integer
        Dim StrExe As String
        Dim StrMsg As String
        Dim Resp As String

        ' Any error jumps to Error_trap, which resets the result to 0, so a failure never returns
        ' a partly built mask.
        On Error GoTo Error_trap

        ObtenirPermisosSeguretatUsuari = 0

        'Permisos que tiene el usuario conectado
        StrExe = "SELECT PermisosUsuarios.Tarea, PermisosUsuarios.Escritura, PermisosUsuarios.Lectura " _
            & "From PermisosUsuarios " _
            & "WHERE PermisosUsuarios.Codigo=" & Aplicacion.DataStr(Aplicacion.UsuariAplicacio.CodiUsuari) _
            & " AND (PermisosUsuarios.Tarea=" & Aplicacion.DataStr("U0601") _
            & " OR PermisosUsuarios.Tarea=" & Aplicacion.DataStr("U0602") _
            & " OR PermisosUsuarios.Tarea=" & Aplicacion.DataStr("U0603") & ")"


        ' The query returns only rows of the connected user for the three task codes; the user
        ' code is quoted through DataStr.
        DTObj = Aplicacion.EjecutarDT(StrExe, Me.MiConexion)

        'Recorremos los permisos del usuario
        If DTObj.Rows.Count > 0 Then
            For iRow = 0 To DTObj.Rows.Count - 1
                ' Only rows whose Escritura is True add a bit; rows with read access alone leave
                ' the mask unchanged.
                If Aplicacion.CheckDBNull(DTObj.Rows(iRow).Item("Escritura"), Aplicacion.enumObjectType.BoolType) = True Then
                    ' Task codes are compared as exact strings. Because bits are combined with Or,
                    ' duplicate rows for one task set the same bit only once.
                    Select Case Aplicacion.CheckDBNull(DTObj.Rows(iRow).Item("Tarea"), Aplicacion.enumObjectType.StrType)
                        Case "U0602"
                            'Permiso Grupo
                            ObtenirPermisosSeguretatUsuari = ObtenirPermisosSeguretatUsuari Or 1

                        Case "U0601"
                            'Permiso Usuario
                            ObtenirPermisosSeguretatUsuari = ObtenirPermisosSeguretatUsuari Or 2

                        Case "U0603"
                            'Permiso Traspasos
                            ObtenirPermisosSeguretatUsuari = ObtenirPermisosSeguretatUsuari Or 4

                    End Select
                End If
            Next
        End If

        ' This exit keeps the success path from falling into Error_trap, which would reset the
        ' result to 0.
        Exit Function

Error_trap:

        ObtenirPermisosSeguretatUsuari = 0

        StrMsg = "No es posible conseguir los permisos de seguridad del usuario"
        ' The message shown is the fixed text, a carriage return and the error's description.
        Resp = StrMsg + vbCr + Err.Description + "."

        MsgBox(Resp, MsgBoxStyle.Critical)

        Exit Function
    End Function

    ''' <summary>
    ''' Rebuilds the chosen grid from nothing: six fixed columns, then one row per permission that
    ''' passes the filters. Index picks both the grid and its expand checkbox; any other value
    ''' leaves without changes.
    ''' </summary>
    Private Sub M_CargarTabla_Permisos(Index As Aplicacion.enumTipoSeguridad, Permisos As Collection)
        Dim Permiso As cPermis
        Dim I As Integer
        Dim iFila As Integer
        Dim Col As DataColumn
        Dim NivellTxt As Integer
        Dim NoExpandirPermisos As Boolean
        Dim MostrarPermiso As Boolean
        Dim GridControl As DataGridView

        Me.Cursor = Cursors.WaitCursor

        Try

            Select Case Index
                Case Aplicacion.enumTipoSeguridad.TipoUsuario

                    'expandir permisos visibles
                    NoExpandirPermisos = Not Me.CheckBoxExpandirPermisosUsuario.Checked
                    GridControl = Me.GridControlPermisosUsuario

                Case Aplicacion.enumTipoSeguridad.TipoGrupo

                    'expandir permisos visibles
                    NoExpandirPermisos = Not Me.CheckBoxExpandirPermisosGrupo.Checked
                    GridControl = Me.GridControlPermisosGrupo

                Case Else
                    Exit Sub

            End Select

            With GridControl
                ' Clearing the columns of a DataGridView also removes its rows, so each call
                ' starts from an empty grid.
                .Columns.Clear()
                .RowHeadersVisible = False
                .MultiSelect = False
                .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing

                ' One DataColumn is reused only to carry the name and caption of the text columns;
                ' the grid columns themselves are added by name.
                Col = New DataColumn()

                'Añadimos las columnas al objeto Grid
                For I = 0 To 5 Step 1
                    Select Case I
                        Case 0
                            Col.ColumnName = "Tarea"
                            Col.Caption = Col.ColumnName.ToString()
                            .Columns.Add(Col.ColumnName, Col.Caption)
                            .Columns(I).ReadOnly = True
                            .Columns(I).Width = 220

                        Case 1
                            Col.ColumnName = "Código"
                            Col.Caption = Col.ColumnName.ToString()
                            .Columns.Add(Col.ColumnName, Col.Caption)
                            .Columns(I).ReadOnly = True
                            .Columns(I).Width = 80

                        Case 2
                            Dim colGridDataPermiso As New DataGridViewCheckBoxColumn()
                            colGridDataPermiso.Name = "Permiso"
                            colGridDataPermiso.HeaderText = colGridDataPermiso.Name
                            .Columns.Insert(I, colGridDataPermiso)
                            .Columns(I).ReadOnly = False
                            .Columns(I).HeaderCell.Style.Alignment = DataGridViewContentAlignment.BottomCenter
                            .Columns(I).Width = 60

                        Case 3
                            Dim colGridDataNivel As New DataGridViewCheckBoxColumn()
                            colGridDataNivel.Name = "Nivel"
                            colGridDataNivel.HeaderText = colGridDataNivel.Name
                            .Columns.Insert(I, colGridDataNivel)
                            ' Nivel is hidden and holds UltimNivell, so ActualizarPermisos can
                            ' read it back into a cPermis.
                            .Columns(I).Visible = False
                            .Columns(I).ReadOnly = True
                            .Columns(I).Width = 5

                        Case 4
                            Dim colGridDataLectura As New DataGridViewCheckBoxColumn()
                            colGridDataLectura.Name = "Lectura"
                            colGridDataLectura.HeaderText = colGridDataLectura.Name
                            .Columns.Insert(I, colGridDataLectura)
                            .Columns(I).HeaderCell.Style.Alignment = DataGridViewContentAlignment.BottomCenter
                            .Columns(I).Width = 60

                        Case 5
                            Col.ColumnName = "Numero"
                            Col.Caption = Col.ColumnName.ToString()
                            .Columns.Add(Col.ColumnName, Col.Caption)
                            .Columns(I).Visible = False
                            .Columns(I).ReadOnly = True
                            .Columns(I).Width = 5

                    End Select
                Next I

                ' iFila counts the rows inserted so far, so it is both the next insert position
                ' and the value stored in Numero.
                iFila = 0

                'Introducimos las filas(items) en el objeto Grid
                For Each Permiso In Permisos

                    MostrarPermiso = True

                    If MostrarPermiso = True Then

                        ' Skips task "115" and any code starting with "T" in either case.
                        ' Refrescar_Tabla_Permisos applies the same filter, so both methods walk
                        ' the same set of rows.
                        If Aplicacion.CheckDBNull(Permiso.CodiTasca, Aplicacion.enumObjectType.StrType) <> "115" _
                            And Not UCase(Mid$(Aplicacion.CheckDBNull(Permiso.CodiTasca, Aplicacion.enumObjectType.StrType), 1, 1)) = "T" Then

                            ' With expanding switched off, only codes of length 0 or 1 are shown;
                            ' for example "1" is shown and "101" appears only when the checkbox is
                            ' ticked.
                            If Not (Len(Permiso.CodiTasca) > 1 And NoExpandirPermisos) Then

                                'Añadimos los items(filas) a el objeto Grid
                                NivellTxt = Len(Permiso.CodiTasca)
                                ' Indentation depends on code length: length 1 gets 0 spaces,
                                ' otherwise length + 3. For example, "101" gets 6 spaces; Mid$ of
                                ' Space(10) caps this at 10, so codes of 7 or more characters all
                                ' get 10 spaces.
                                If NivellTxt = 1 Then NivellTxt = 0 Else NivellTxt = NivellTxt + 3

                                'Creamos una nueva fila que se situara el la posicion (ITEMS.Count) del objeto Grid
                                Dim row = New DataGridViewRow()
                                row.CreateCells(GridControl)

                                ' Ampersands are removed from the task name before it is shown.
                                row.Cells(.Columns("Tarea").Index).Value = Replace(Mid$(Space(10), 1, NivellTxt) & Permiso.NomTasca, "&", "")
                                row.Cells(.Columns("Código").Index).Value = Permiso.CodiTasca
                                row.Cells(.Columns("Permiso").Index).Value = Permiso.TascaPermesa
                                ' In gModoTS mode, the Permiso checkbox of tasks 101 and 102
                                ' cannot be edited.
                                If (Permiso.CodiTasca = "101" Or Permiso.CodiTasca = "102") And gModoTS = True Then
                                    row.Cells(.Columns("Permiso").Index).ReadOnly = True
                                Else
                                    row.Cells(.Columns("Permiso").Index).ReadOnly = False
                                End If

                                row.Cells(.Columns("Nivel").Index).Value = Permiso.UltimNivell
                                ' Lectura shows the read-only flag only when the task is allowed;
                                ' a task that is not allowed always shows Lectura unticked.
                                row.Cells(.Columns("Lectura").Index).Value = IIf(Permiso.TascaPermesa = True, Permiso.TascaPermesaSoloLectura, False)

                                'El numero es para guardar en que item hay que hacer click para grabar la seguridad
                                row.Cells(.Columns("Numero").Index).Value = iFila

                                ' Lectura can be edited only on tasks 103, 104, 105 and 106.
                                row.Cells(.Columns("Lectura").Index).ReadOnly = Not (Permiso.CodiTasca = "103" Or Permiso.CodiTasca = "104" Or Permiso.CodiTasca = "105" Or Permiso.CodiTasca = "106")

                                ' Because iFila equals the current row count, each row is appended
                                ' and rows keep the order of the Permisos collection.
                                .Rows.Insert(iFila, row)

                                iFila = iFila + 1

                            End If

                        End If

                    End If

                Next

            End With

            GridControl.Refresh()
            ' All rows are coloured, and focus moves to the Permiso cell of row 0. With no rows,
            ' PasarFocoACelda swallows the resulting error.
            ColorearPermisos(GridControl, True)

            PasarFocoACelda(GridControl, GridControl.Columns.IndexOf(GridControl.Columns("Permiso")), 0)

        Catch ex As Exception
            sStr = "Se ha producido un error cargando la tabla de permisos."
            Aplicacion.ContinuarTrasError(sStr, MsgBoxStyle.Critical, True)

        End Try

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Builds a cPermis from the current row of the user grid, with TascaPermesa forced to False,
    ''' and returns what ControlActivarPermis reports for the selected user. The loaders run first
    ''' so that both objects exist. Any error, such as no selected user making SelectedIndices(0)
    ''' fail, returns False.
    ''' </summary>
    Private Function ControlActualizarPermisosUsuarioGrupo() As Boolean
        Dim iRow As Integer
        Dim Permiso As cPermis

        Try

            CarregarUsuaris()
            CarregarGrups()

            'obtenemos el usuario seleccionado en la tabla de permisos
            Dim Usuari As CUsuari = UsuarisAplicacio.Usuaris(ListUsuarios.Items.Item(ListUsuarios.SelectedIndices(0)).Text)

            'obtenemos la tarea (permiso) a modificar del grid
            iRow = GridControlPermisosUsuario.Rows.IndexOf(GridControlPermisosUsuario.CurrentRow)

            Permiso = New cPermis
            With Permiso
                .CodiTasca = GridControlPermisosUsuario.Rows(iRow).Cells("Código").Value
                .NomTasca = GridControlPermisosUsuario.Rows(iRow).Cells("Tarea").Value
                .TascaPermesa = False
                .UltimNivell = GridControlPermisosUsuario.Rows(iRow).Cells("Nivel").Value
                .TascaPermesaSoloLectura = GridControlPermisosUsuario.Rows(iRow).Cells("Lectura").Value
            End With

            ControlActualizarPermisosUsuarioGrupo = Usuari.ControlActivarPermis(Permiso, Me.GrupsAplicacio)

        Catch ex As Exception
            ControlActualizarPermisosUsuarioGrupo = False

        End Try

    End Function

    ''' <summary>
    ''' Index 0 applies the current grid row to the selected user and Index 1 to the selected group.
    ''' bUpdatando stays True while this runs and is cleared after the Try block and on the early
    ''' return for no selected user.
    ''' </summary>
    Private Sub ActualizarPermisos(Index As Integer)

        Dim Grup As cGrup
        Dim iRowReco As Long
        Dim iRowSelec As Long
        Dim oFocus As New Object
        Dim Permiso As cPermis
        Dim Usuari As CUsuari
        Dim RslPermiso As Boolean
        Dim Gridpermis As DataGridView

        Try

            bUpdatando = True

            Me.CarregarUsuaris()
            Me.CarregarGrups()

            Select Case Index
                Case 0 'Cambio de permisos a un Usuario
                    'Cargamos el object Usuari
                    If Me.ListUsuarios.SelectedItems.Count > 0 Then
                        ' The user object is looked up by the Text of the selected list item.
                        Usuari = Me.UsuarisAplicacio.Usuaris(Me.ListUsuarios.Items(Me.ListUsuarios.SelectedIndices(0)).Text)
                        Gridpermis = GridControlPermisosUsuario
                    Else
                        bUpdatando = False
                        Return
                    End If
                Case 1 'Cambio de permisosa un grupo
                    'Cargamos el objeto Grup
                    Grup = Me.GrupsAplicacio.Grups(Me.ListGrupos.Items(Me.ListGrupos.SelectedIndices(0)).Text)
                    Gridpermis = GridControlPermisosGrupo
                Case Else
                    Exit Sub
            End Select

            'Primera fila visible del objeto Grid
            iRowReco = Gridpermis.Rows.GetFirstRow(DataGridViewElementStates.Displayed)

            'Obtenemos el numero de la fila actual del objeto Grid que vamos a modificar el permiso
            iRowSelec = Gridpermis.Rows.IndexOf(Gridpermis.CurrentRow)

            'Cargamos las variables con los datos de la línea del Grid seleccionda
            Permiso = New cPermis
            With Permiso
                ' Every field is read by column name from the row that is current in the grid,
                ' including the hidden Nivel column.
                .CodiTasca = Gridpermis.Rows(iRowSelec).Cells("Código").Value
                .NomTasca = Gridpermis.Rows(iRowSelec).Cells("Tarea").Value
                .TascaPermesa = Gridpermis.Rows(iRowSelec).Cells("Permiso").Value
                .UltimNivell = Gridpermis.Rows(iRowSelec).Cells("Nivel").Value
                .TascaPermesaSoloLectura = Gridpermis.Rows(iRowSelec).Cells("Lectura").Value
            End With

            'Actualizamos los objetos Usuari y Grup con la nueva tarea
            Select Case Index
                Case 0 'Cambio de permisos a un Usuario
                    ' The Boolean result gates all of the list, tag and grid updates below.
                    RslPermiso = Usuari.ActivarPermis(Permiso, Me.GrupsAplicacio)

                Case 1

                    'Al modificarlos permisos del un grupo debemos eliminar el grup de los
                    'usuaris que pertenecen i tornar a crear els permisos 
                    For Each Usuari In Grup.UsuarisGrup
                        ' Each member is taken out of the group before the group's permission
                        ' changes; the matching AfegirAGrup loop further down runs only when
                        ' Grup.ActivarPermis returns True.
                        Me.UsuarisAplicacio.Usuaris(Usuari.CodiUsuari).EliminarDeGrup(Me.GrupsAplicacio, Grup)
                    Next

                    RslPermiso = Grup.ActivarPermis(Permiso)

            End Select

            If RslPermiso Then
                Select Case Index
                    Case 0 'Cambio de permisos a un Usuario

                        ' The user's group list is redrawn after the change.
                        Usuari.MostrarGrupsUsuari(Me.ListGruposUsuario, Me.ImageList1)

                        ' A user item is tagged "M" only when its Tag is empty, so any tag it
                        ' already has is kept.
                        If Len(Me.ListUsuarios.Items(Usuari.CodiUsuari).Tag) = 0 Then
                            Me.ListUsuarios.Items(Usuari.CodiUsuari).Tag = "M"
                        End If

                    Case 1 'Cambio de permisos a un grupo

                        ' The flag is reset here and set back to True only when one member of the
                        ' group is the user selected in ListUsuarios.
                        Me.RefrescarPermisosUsuariEnSSTab = False

                        For Each Usuari In Grup.UsuarisGrup
                            Me.UsuarisAplicacio.Usuaris(Usuari.CodiUsuari).AfegirAGrup(Grup)

                            'se comprueba si el usuario es el mismo que esta viendose para refrescar la pestaña de permisos
                            If Me.ListUsuarios.SelectedItems.Count > 0 AndAlso Usuari.CodiUsuari = Me.UsuarisAplicacio.Usuaris(Me.ListUsuarios.Items(Me.ListUsuarios.SelectedIndices(0)).Text).CodiUsuari Then
                                Me.RefrescarPermisosUsuariEnSSTab = True
                            End If

                            If Len(Me.ListUsuarios.Items(Usuari.CodiUsuari).Tag) = 0 Then
                                Me.ListUsuarios.Items(Usuari.CodiUsuari).Tag = "M"
                            End If

                        Next

                        If Len(Me.ListGrupos.Items(Grup.CodiGrup).Tag) = 0 Then
                            Me.ListGrupos.Items(Grup.CodiGrup).Tag = "M"
                        End If
                End Select
                Select Case Index
                    Case 0 'Cambio de permisos a un Usuario

                        ' The grid is refreshed in place rather than rebuilt, so the rows, their
                        ' order and the saved scroll row stay valid. PasarFocoACelda then restores
                        ' the first visible row and the edited cell, and the save button is
                        ' enabled.
                        Me.Refrescar_Tabla_Permisos(Index, Usuari.Permisos)

                    Case 1

                        Me.Refrescar_Tabla_Permisos(Index, Grup.Permisos)

                End Select

                'Pasamos el foco del GRID a la tarea dentro del GRID modificado en los permisos
                Me.PasarFocoACelda(Gridpermis, Gridpermis.Columns.IndexOf(Gridpermis.Columns("Permiso")), iRowSelec, iRowReco)

                'Habilitamos el botón grabar
                Aplicacion.HabilitarControl(Me.btGrabar, True)

            End If
        Catch ex As Exception
            Me.sStr = "Ha sido imposible actualizar la tabla de permisos."
            Aplicacion.ContinuarTrasError(Me.sStr, MsgBoxStyle.Critical, True)

        End Try

        ' Runs after the Try block, so the flag is also cleared after a caught error.
        bUpdatando = False

    End Sub

    ''' <summary>
    ''' Updates the Permiso and Lectura cells of rows already in the grid, matched by Código,
    ''' without adding or removing rows. A permission that has no row is ignored.
    ''' </summary>
    Private Sub Refrescar_Tabla_Permisos(Index As Integer, Permisos As Collection)
        Dim NoExpandirPermisos As Boolean
        Dim I As Long
        Dim Permiso As cPermis
        Dim Gridpermis As DataGridView
        Dim item As DataGridViewRow

        Try

            Select Case Index
                Case 0

                    'expandir permisos visibles
                    NoExpandirPermisos = Not Me.CheckBoxExpandirPermisosUsuario.Checked
                    Gridpermis = Me.GridControlPermisosUsuario


                Case 1

                    'expandir permisos visibles
                    NoExpandirPermisos = Not Me.CheckBoxExpandirPermisosGrupo.Checked
                    Gridpermis = Me.GridControlPermisosGrupo

                Case Else
                    Exit Sub
            End Select

            I = 0

            For Each Permiso In Permisos

                If Aplicacion.CheckDBNull(Permiso.CodiTasca, Aplicacion.enumObjectType.StrType) <> "115" _
                    And Not UCase(Mid$(Aplicacion.CheckDBNull(Permiso.CodiTasca, Aplicacion.enumObjectType.StrType), 1, 1)) = "T" Then

                    If Not (Len(Permiso.CodiTasca) > 1 And NoExpandirPermisos) Then

                        'buscar fila pari
                        For Each item In Gridpermis.Rows
                            ' Every row is scanned for each permission, so all rows with the same
                            ' code get updated.
                            If item.Cells("Código").Value = Permiso.CodiTasca Then
                                item.Cells("Permiso").Value = Permiso.TascaPermesa
                                item.Cells("Lectura").Value = IIf(Permiso.TascaPermesa = True, Permiso.TascaPermesaSoloLectura, False)
                            End If
                        Next

                    End If

                End If

            Next

            ' Colours are reapplied because the Permiso values may have changed.
            ColorearPermisos(Gridpermis, True)

        Catch ex As Exception
            Me.sStr = ex.Message + Space(1) + "Ha sido imposible refrescar la visualización de la tabla de permisos."
            Aplicacion.ContinuarTrasError(Me.sStr, MsgBoxStyle.Critical, True)

        End Try

    End Sub

    ''' <summary>
    ''' Colours a row light green when its Permiso cell is True and misty rose otherwise; an empty
    ''' cell converts to False. The hidden Numero cell is not coloured.
    ''' </summary>
    Private Sub ColorearPermiso(sender As Object)
        Dim Fila As System.Windows.Forms.DataGridViewRow
        Dim ColorFila As System.Drawing.Color

        Fila = CType(sender, System.Windows.Forms.DataGridViewRow)

        With Fila
            ColorFila = CType(IIf(CType(Fila.Cells("Permiso").Value, Boolean) = True, System.Drawing.Color.LightGreen, System.Drawing.Color.MistyRose), System.Drawing.Color)
            .Cells("Tarea").Style.BackColor = ColorFila
            .Cells("Código").Style.BackColor = ColorFila
            .Cells("Permiso").Style.BackColor = ColorFila
            .Cells("Nivel").Style.BackColor = ColorFila
            .Cells("Lectura").Style.BackColor = ColorFila
        End With

    End Sub

    ''' <summary>
    ''' With bTodos set, every row is recoloured; otherwise only the current row is, if there is
    ''' one. Errors are swallowed, so a failed recolour never interrupts the caller.
    ''' </summary>
    Private Sub ColorearPermisos(sender As Object, Optional bTodos As Boolean = False)
        Dim Grid As System.Windows.Forms.DataGridView
        Dim Fila As System.Windows.Forms.DataGridViewRow

        Try

            Grid = CType(sender, System.Windows.Forms.DataGridView)

            If bTodos Then
                For Each Fila In Grid.Rows
                    ColorearPermiso(Fila)
                Next

            Else
                If Not Grid.CurrentRow Is Nothing Then
                    ColorearPermiso(Grid.CurrentRow)
                End If

            End If

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Restores the scroll position only when iPrimeraFilaVisible is above 0, then selects the row
    ''' and makes the given cell current. Errors such as an index out of range are ignored.
    ''' </summary>
    Private Sub PasarFocoACelda(Grid As DataGridView, iColumna As Integer, iFila As Integer, Optional iPrimeraFilaVisible As Long = 0)
        Try

            With Grid

                If iPrimeraFilaVisible > 0 Then
                    .FirstDisplayedScrollingRowIndex = iPrimeraFilaVisible
                End If

                .Rows(iFila).Selected = True
                .CurrentCell = .Rows(iFila).Cells(iColumna)

            End With

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Only sets bModificado; nothing in this part of the class clears it.
    ''' </summary>
    Private Sub Modificado()
        'controlar cambios en la seguridad

        Me.bModificado = True

    End Sub

End Class
