' Runs the security form's startup and its event handlers. On load, the user and group context
' menus are built, then Display sets the current user, connects to the database, enables tabs from
' the user's permission bits and picks the starting tab from lId. If Display fails,
' bErrorInicializar stops Shown from loading the security system and makes VisibleChanged dispose
' the form. Later, one click handler routes the buttons by control name, and tab changes reload
' users, groups or companies and reset the command buttons through HabilitarCmds. The handlers
' coordinate through the form flags bPrimerDisplay, bEmpresesCarregades and bPrimeraCarrega.
Imports System.Data.SqlClient

Partial Public Class frmSeguretat
    Inherits System.Windows.Forms.Form

    'V617

    ' V823

    Private Function Display() As Boolean

        Dim I As Integer = 0

        ' gModoTS is True only when ModoTS is exactly "S". Any other value, including an empty
        ' one, gives False.
        gModoTS = IIf(Aplicacion.ModoTS = "S", True, False)
        'V617
        Aplicacion.Usuario_Aplicacion = IIf(Aplicacion.Usuario_Aplicacion = "", "Administrador", Aplicacion.Usuario_Aplicacion)

        ' V520
        Aplicacion.UsuariAplicacio = New CUsuari()
        ' This user object carries only its code. CargarUsuariosAplicacion later swaps it for the
        ' fully loaded user that has the same code.
        Aplicacion.UsuariAplicacio.CodiUsuari = Aplicacion.Usuario_Aplicacion

        ' These two calls run outside the Try, so an exception in them is not caught by this
        ' function's Catch. It goes up to frmSeguretat_Load instead.
        ConectarBD()
        CargarAuditoria()

        Try
            ' bPrimerDisplay stays True until the end of Display. While it is set, the tab change
            ' handler does not call CarregarUsuaris or CarregarGrups for the tab selected here.
            bPrimeraCarrega = False
            bEmpresesCarregades = False
            bPrimerDisplay = True
            bChkCarregarSistemaSeguretat = False

            ' Grabar starts disabled. A successful permission copy in ItemList_OnClick enables it
            ' again.
            InhabilitarControl(btGrabar, True)

            ' Activa las tabs que tiene permiso el usuario
            Dim bContinuar As Boolean = False

            ' With the security system active, all three tabs are disabled first, and then only
            ' the tabs whose permission bit is set are enabled again.
            If ActivatSistemaSeguretat() Then

                TabSeguretat.TabPages("TabUsuarios").Enabled = False
                TabSeguretat.TabPages("TabGrupos").Enabled = False
                TabSeguretat.TabPages("TabTraspaso").Enabled = False

                Dim bPermisos As Byte = ObtenirPermisosSeguretatUsuari()

                ' V682-CBA
                If bPermisos > 0 Then

                    If (bPermisos And 1) <> 0 Then
                        TabSeguretat.TabPages("TabUsuarios").Enabled = True
                        I = 0
                    End If

                    If (bPermisos And 2) <> 0 Then
                        TabSeguretat.TabPages("TabGrupos").Enabled = True
                        I = 1
                    End If

                    If (bPermisos And 4) <> 0 Then
                        TabSeguretat.TabPages("TabTraspaso").Enabled = True
                        I = 2
                    End If

                    bContinuar = True
                Else
                    ' With zero permissions, Display returns False. Load then sets
                    ' bErrorInicializar, and VisibleChanged disposes the form.
                    sStr = "No tiene autorización para acceder a las opciones de seguridad."
                    MsgBox(sStr, MsgBoxStyle.Critical, Aplicacion.Traducir("Aviso"))
                    Return False
                End If
            Else

                ' Without an active security system, no tab is disabled and the default tab is
                ' groups (index 1).
                I = 1
                bContinuar = True
            End If

            If bContinuar Then
                Dim bFet As Boolean = False
                ' lId asks for a tab: 391 is users, 390 is groups and 392 is transfer. The help
                ' topic is set even when the requested tab is disabled and the fallback is used.
                Select Case lId
                    ' V680-CBA
                    Case 391
                        If TabSeguretat.TabPages("TabUsuarios").Enabled Then
                            TabSeguretat.SelectedTab = TabSeguretat.TabPages("TabUsuarios")
                            HabilitarCmds(TabSeguretat.TabPages.IndexOf(TabSeguretat.TabPages("TabUsuarios")))
                            bFet = True
                        End If
                        Aplicacion.HelpTopicId = "99900602"
                    Case 390
                        If TabSeguretat.TabPages("TabGrupos").Enabled Then
                            TabSeguretat.SelectedTab = TabSeguretat.TabPages("TabGrupos")
                            HabilitarCmds(TabSeguretat.TabPages.IndexOf(TabSeguretat.TabPages("TabGrupos")))
                            bFet = True
                        End If
                        Aplicacion.HelpTopicId = "99900601"
                    Case 392
                        If TabSeguretat.TabPages("TabTraspaso").Enabled Then
                            TabSeguretat.SelectedTab = TabSeguretat.TabPages("TabTraspaso")
                            HabilitarCmds(TabSeguretat.TabPages.IndexOf(TabSeguretat.TabPages("TabTraspaso")))
                            bFet = True
                        End If
                        Aplicacion.HelpTopicId = "99900601"
                End Select
                If Not bFet Then
                    TabSeguretat.SelectedTab = TabSeguretat.TabPages(I)
                    HabilitarCmds(I)
                End If
            End If

            bPrimerDisplay = False
            Return True

        Catch
            ' Any exception raised from the first flag reset onward ends here, and Display returns
            ' False.
            sStr = "Ha ocurrido algún problema al inicializar el sistema de seguridad."
            Aplicacion.ContinuarTrasError(sStr, MsgBoxStyle.Critical, True)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' The groups load only once. If GrupsAplicacio is already set, the function returns True
    ''' without reloading. It also returns True when ObtenirGrups fails, in which case ListGrupos is
    ''' left unfilled.
    ''' </summary>
    Private Function CargarGruposAplicacion(Optional ByVal bObtenerUsuariosGrupo As Boolean = True) As Boolean

        Try
            If GrupsAplicacio Is Nothing Then
                GrupsAplicacio = New cGrups()
                'V648
                GrupsAplicacio.MiConexion = MiConexion

                If GrupsAplicacio.ObtenirGrups() Then
                    GrupsAplicacio.MostrarGrups(ListGrupos, ImageList1, "")
                    If bObtenerUsuariosGrupo Then
                        ' Each group gets the form's connection before its member users are read.
                        For Each Grup In GrupsAplicacio.Grups
                            'V648
                            Grup.MiConexion = MiConexion
                            Grup.ObtenirUsuarisGrup()
                        Next
                    End If
                End If
            End If

            Return True

        Catch

            sStr = "Se ha producido un error activando los grupos de usuarios de la aplicación."
            Aplicacion.ContinuarTrasError(sStr, MsgBoxStyle.Critical, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Users follow the same load-once pattern as groups. A reload needs UsuarisAplicacio to be
    ''' Nothing first.
    ''' </summary>
    Private Function CargarUsuariosAplicacion(Optional ByVal bObtenerGruposUsuario As Boolean = True) As Boolean
        Try
            If UsuarisAplicacio Is Nothing Then
                UsuarisAplicacio = New cUsuaris()
                'V648
                UsuarisAplicacio.MiConexion = MiConexion

                If UsuarisAplicacio.ObtenirUsuaris() Then
                    UsuarisAplicacio.MostrarUsuaris(ListUsuarios, ImageList1, "")
                    If bObtenerGruposUsuario Then
                        For Each Usuari In UsuarisAplicacio.Usuaris
                            'V648
                            Usuari.MiConexion = MiConexion
                            Usuari.ObtenirGrupsUsuari()
                        Next
                    End If

                    ' The placeholder user from Display is replaced by the loaded object with the
                    ' same code. The loop does not stop early, so with duplicate codes the last
                    ' match wins. If nothing matches, the placeholder stays.
                    For Each unusuario As CUsuari In UsuarisAplicacio.Usuaris
                        If unusuario.CodiUsuari = Aplicacion.UsuariAplicacio.CodiUsuari Then
                            Aplicacion.UsuariAplicacio = unusuario
                        End If
                    Next

                End If
            End If

            Return True

        Catch

            sStr = "Se ha producido un error activando los usuarios de la aplicación."
            Aplicacion.ContinuarTrasError(sStr, MsgBoxStyle.Critical, True)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' This works on the Usuari member rather than a parameter. Any error is swallowed, and
    ''' ListGruposUsuario keeps its previous contents.
    ''' </summary>
    Private Function CargarGruposUsuario() As Boolean
        Try
            'V648
            Usuari.MiConexion = MiConexion
            If Usuari.ObtenirGrupsUsuari() Then
                Usuari.MostrarGrupsUsuari(ListGruposUsuario, ImageList1)
            End If
        Catch

        End Try
    End Function


    ' Muestra las empresas de gestion
    Public Sub CarregarEmpreses(ByVal LlocCarrega As ListView)

        Dim I As Integer = 1
        Dim sEmpresa As String = ""
        Dim sLletra As String = ""
        Dim sOrigen As String
        Dim sStr As String
        Dim arItems() As String
        ' arItems always keeps one spare empty slot at the end, because of the ReDim Preserve
        ' after each read. That is why the listing loop stops at UBound - 1.
        ReDim arItems(0)

        Try

            Aplicacion.ObtenerGarsadexIni()

            If System.IO.File.Exists(gsFicheroGARSADEXIni) Then

                ' Lee las opciones de configuración del fichero ZaldaNix.ini
                Dim iniFile As New IniFileIO(gsFicheroGARSADEXIni)

                ' Slot I - 1 always holds key "Empresa I", even when the key is missing and its
                ' value is empty, so the numbering stays aligned. For example, Empresa 1 = A,
                ' Empresa 2 = the active database and Empresa 3 = "*" give {A, "", "*", ""}.
                Do
                    ' Lee el nombre de la empresa
                    sLletra = "Empresa " & I.ToString
                    sEmpresa = iniFile.GetString("EMPRESAS", sLletra, "")

                    ' Quitamos la empresa activa
                    arItems(UBound(arItems)) = IIf(UCase(sEmpresa) <> UCase(MiConexion.Database.ToString), sEmpresa, "")
                    ReDim Preserve arItems(UBound(arItems) + 1)
                    I = I + 1

                Loop Until sEmpresa = "*" Or I > 99

                ' Carga una a una
                With ListaEmpresas

                    Dim Item As ListViewItem
                    Dim ItemSub As ListViewItem.ListViewSubItem

                    .Clear()
                    .Columns.Add("Nombre", 200)
                    .Columns.Add("Servidor", 200)
                    ' Sorting is ascending, so the list order is alphabetical rather than the ini
                    ' order. The item selected below is therefore the first name alphabetically.
                    .Sorting = SortOrder.Ascending
                    .MultiSelect = True
                    For I = 0 To UBound(arItems) - 1
                        If arItems(I) <> "" Then
                            ' I + 1 turns the zero-based array index back into the company's
                            ' section name.
                            sLletra = "Empresa " & (I + 1)
                            ' A company is listed only if its own section has a non-empty
                            ' ServidorSQL value. The "*" terminator is subject to the same test.
                            sOrigen = UCase(iniFile.GetString(sLletra, "ServidorSQL", ""))
                            If Len(sOrigen) > 0 Then
                                ' Quitamos la empresa activa
                                If UCase(arItems(I)) <> UCase(MiConexion.Database.ToString) Then
                                    Item = New ListViewItem()
                                    Item.Name = arItems(I)
                                    Item.Text = arItems(I)
                                    Item.ToolTipText = arItems(I)

                                    ItemSub = New ListViewItem.ListViewSubItem()
                                    ItemSub.Text = sOrigen

                                    Item.SubItems.Add(ItemSub)
                                    .Items.Add(Item)
                                End If
                            End If
                        End If
                    Next

                    If .Items.Count > 0 Then .Items.Item(0).Selected = True
                End With
            End If
            ' The flag is set even when the ini file does not exist and nothing was listed. After
            ' an exception it stays unset.
            bEmpresesCarregades = True

        Catch ex As Exception
            sStr = "No se han podido mostrar las empresas de gestión."
            Aplicacion.ContinuarTrasError(sStr & Err.Description, MsgBoxStyle.Critical, True)

        End Try

    End Sub

    ''' <summary>
    ''' Tabs 0 and 1 enable Nuevo, Eliminar and Copiar, and tab 2 disables them. Any other index
    ''' leaves the buttons unchanged.
    ''' </summary>
    Private Sub HabilitarCmds(ByVal iTab As Integer)
        Try

            Select Case iTab
                Case 0
                    ' Usuario
                    Aplicacion.HabilitarControl(btNuevo, True)
                    Aplicacion.HabilitarControl(btEliminar, True)
                    Aplicacion.HabilitarControl(btCopiar, True)

                Case 1
                    ' Grupo
                    Aplicacion.HabilitarControl(btNuevo, True)
                    Aplicacion.HabilitarControl(btEliminar, True)
                    Aplicacion.HabilitarControl(btCopiar, True)

                Case 2
                    ' Traspaso
                    Aplicacion.InhabilitarControl(btNuevo, True)
                    Aplicacion.InhabilitarControl(btEliminar, True)
                    Aplicacion.InhabilitarControl(btCopiar, True)

            End Select

        Catch
        End Try

    End Sub


    ''' <summary>
    ''' Every item goes to the same handler. An item added here without a matching case in
    ''' ItemList_OnClick does nothing when clicked.
    ''' </summary>
    Private Sub ActivarMenuContextualUsuarios()
        Dim Menu As New ContextMenu

        With Menu
            .MenuItems.Add("Editar usuario...", New EventHandler(AddressOf ItemList_OnClick))
            .MenuItems.Add("Cambiar contraseña...", New EventHandler(AddressOf ItemList_OnClick))
            .MenuItems.Add("Copiar permisos de usuario...", New EventHandler(AddressOf ItemList_OnClick))
        End With

        ListUsuarios.ContextMenu = Menu
    End Sub

    Private Sub ActivarMenuContextualGrupos()
        Dim Menu As New ContextMenu

        With Menu
            .MenuItems.Add("Editar grupo...", New EventHandler(AddressOf ItemList_OnClick))
            .MenuItems.Add("Copiar permisos de grupo...", New EventHandler(AddressOf ItemList_OnClick))
        End With

        ListGrupos.ContextMenu = Menu
    End Sub

    Protected Sub ItemList_OnClick(ByVal sender As Object, ByVal e As EventArgs)

        ' Dispatch is by menu caption, so these cases must match the texts added in
        ' ActivarMenuContextualUsuarios/Grupos exactly. Every case does nothing unless an item is
        ' selected in its list.
        Select Case sender.text
            Case "Editar usuario..."
                If ListUsuarios.SelectedIndices.Count = 0 Then Exit Sub

                ' Editing and copying user permissions first have to pass
                ' ControlUsuarioAdministrador. Changing the password is not checked by it here.
                If ControlUsuarioAdministrador(True) Then

                    EditarUsuari(ListUsuarios.Items(ListUsuarios.SelectedIndices(0)).Text)
                End If

            Case "Cambiar contraseña..."
                If ListUsuarios.SelectedIndices.Count = 0 Then Exit Sub
                CambiarPassWord((ListUsuarios.Items(ListUsuarios.SelectedIndices(0)).Text))


            Case "Copiar permisos de usuario..."
                If ListUsuarios.SelectedIndices.Count = 0 Then Exit Sub

                If ControlUsuarioAdministrador(False) Then
                    ' Only a successful user permission copy enables Grabar here. The group copy
                    ' below does not touch it.
                    If CopiarPermisosUsuari((ListUsuarios.Items(ListUsuarios.SelectedIndices(0)).Text)) Then
                        HabilitarControl(btGrabar, True)
                    End If
                End If

            Case "Editar grupo..."
                If ListGrupos.SelectedIndices.Count = 0 Then Exit Sub

                If ControlGrupoAdministradores(True) Then
                    EditarGrup(ListGrupos.Items(ListGrupos.SelectedIndices(0)).Text)
                End If

            Case "Copiar permisos de grupo..."
                If ListGrupos.SelectedIndices.Count = 0 Then Exit Sub
                If ControlGrupoAdministradores(False) Then

                    CopiarPermisosGrup((ListGrupos.Items(ListGrupos.SelectedIndices(0)).Text))

                End If

        End Select
    End Sub

    ''' <summary>
    ''' This runs on every way the form closes, including Salir and the dispose after a failed
    ''' start.
    ''' </summary>
    Private Sub frmSeguretat_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed

        SalirForzadoConfiguracionEmpresa(False)


    End Sub

    Private Sub frmSeguretat_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        Aplicacion.Intro(sender, e)

    End Sub

    Private Sub frmSeguretat_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        ' F8 is accepted but does nothing. F12 saves by clicking Grabar in code, so it takes the
        ' same path as the button.
        If e.KeyCode = Keys.F8 Then
        ElseIf e.KeyCode = Keys.F12 Then
            btGrabar.PerformClick()

        ElseIf e.KeyCode = Keys.F1 Then
            ' The help topic comes from the last setting made by Display or by the tab change
            ' handler.
            Aplicacion.Help(Aplicacion.HelpTopicId)

        End If
    End Sub


    Private Sub btAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSalir.Click, btGrabar.Click, btCopiar.Click, btNuevo.Click, btEliminar.Click, btTraspasarSeguridad.Click

        ' Names are compared in upper case on both sides, so the match ignores case.
        Select Case UCase(sender.name)
            Case UCase("BtNuevo")
                ' Nuevo and Eliminar act only on the users and groups tabs. On the transfer tab
                ' they do nothing.
                Select Case TabSeguretat.TabPages.IndexOf(TabSeguretat.SelectedTab)
                    Case 0
                        NouUsuari()

                    Case 1
                        NouGrup()

                End Select

            Case UCase("BtEliminar")

                Select Case TabSeguretat.TabPages.IndexOf(TabSeguretat.SelectedTab)
                    Case 0
                        EsborrarUsuari()

                    Case 1
                        EsborrarGrup()

                End Select

            Case UCase("BtGrabar")
                ' Muestra carátula de espera
                Dim Frm As New frmMissatge()
                Dim sStr As String

                With Frm
                    sStr = "Grabando sistema de seguridad..."
                    .LbMissatge1.Text = sStr

                    sStr = "Espere un momento por favor..."
                    .LbMissatge2.Text = sStr

                    sStr = "(Recuerde que las modificaciones tendrán efecto la próxima vez que abra la empresa)"
                    .LbMissatge3.Text = sStr

                    .Show()
                    ' DoEvents lets the wait form paint before the save blocks the UI thread.
                    System.Windows.Forms.Application.DoEvents()

                    Dim bGrabarOK As Boolean = GravarSistemaSeguretat()

                    ' Carga el sistema de seguridad
                    If bGrabarOK Then Aplicacion.InhabilitarControl(btGrabar, True) : CarregarSistemaSeguretat()
                End With

                Frm.Dispose()

            Case UCase("BtSalir")
                ' Disposing the form raises frmSeguretat_Disposed.
                Dispose()

            Case UCase("btTraspasarSeguridad")
                ' blnProcesando is set before the transfer starts and is not reset in this
                ' handler.
                blnProcesando = True
                TraspassarSistemaSeguretat()

        End Select
    End Sub

    Private Sub frmSeguretat_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ActivarMenuContextualUsuarios()
        ActivarMenuContextualGrupos()

        ' Solo mostrar usaurios y grupos de la empresa

        bErrorInicializar = Not Display()


    End Sub

    Private Sub ListGrupos_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListGrupos.SelectedIndexChanged
        If ListGrupos.SelectedIndices.Count > 0 Then
            ' Grupo
            Dim Grup As cGrup = GrupsAplicacio.Grups(ListGrupos.Items(ListGrupos.SelectedIndices(0)).Text)
            GridControlPermisosGrupo.Enabled = True

            M_CargarTabla_Permisos(enumTipoSeguridad.TipoGrupo, Grup.Permisos)

            ' The grid stays disabled for the "Administradores" group, compared without regard to
            ' case.
            GridControlPermisosGrupo.Enabled = UCase(Grup.CodiGrup.ToString()) <> UCase("Administradores")

            ' Grupos
            LabelUsuarioDe.Text = LabelUsuarioDe.Tag + " " + DataStr(Grup.CodiGrup)
            Grup.MostrarUsuarisGrup(ListUsuariosGrupo, ImageList1)
        End If

    End Sub

    Private Sub ListUsuarios_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListUsuarios.SelectedIndexChanged

        Dim Usuari As CUsuari
        Try
            If ListUsuarios.SelectedIndices.Count > 0 Then
                ' Users are looked up by list text in the same way as groups. The grid is disabled
                ' only for the user "Administrador".
                Usuari = UsuarisAplicacio.Usuaris(ListUsuarios.Items(ListUsuarios.SelectedIndices(0)).Text)
                GridControlPermisosUsuario.Enabled = True

                M_CargarTabla_Permisos(enumTipoSeguridad.TipoUsuario, Usuari.Permisos)

                GridControlPermisosUsuario.Enabled = UCase(Usuari.CodiUsuari.ToString()) <> UCase("Administrador")

                LabelMiembroDe.Text = LabelMiembroDe.Tag + " " + DataStr(Usuari.CodiUsuari)
                Usuari.MostrarGrupsUsuari(ListGruposUsuario, ImageList1)
            End If
        Catch
            sStr = "No se ha podido activar el usuario seleccionado."
            Aplicacion.ContinuarTrasError(sStr, MsgBoxStyle.Critical, True)
        End Try

    End Sub

    Private Sub TabSeguretat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabSeguretat.SelectedIndexChanged
        Try
            Select Case TabSeguretat.TabPages.IndexOf(TabSeguretat.SelectedTab)
                Case 0
                    'Usuario
                    If bPrimerDisplay = False Then CarregarUsuaris()
                    If Aplicacion.UsuariAplicacio.CodiUsuari <> "" Then
                        'Usuario normal
                        If ListUsuarios.SelectedItems.Count > 0 Then

                            Dim Usuari As CUsuari = UsuarisAplicacio.Usuaris(ListUsuarios.SelectedItems(0).Text)
                            Usuari.MostrarGrupsUsuari(ListGruposUsuario, ImageList1)

                            ' The permissions grid reloads only when
                            ' RefrescarPermisosUsuariEnSSTab is set. The flag is then cleared, so
                            ' each request refreshes the grid once.
                            If RefrescarPermisosUsuariEnSSTab Then
                                M_CargarTabla_Permisos(enumTipoSeguridad.TipoUsuario, Usuari.Permisos)

                            End If
                            RefrescarPermisosUsuariEnSSTab = False

                        End If

                    Else
                        If ListUsuarios.SelectedItems.Count > 0 Then

                            Dim Usuari As CUsuari = UsuarisAplicacio.Usuaris(ListUsuarios.SelectedItems(0).Text)
                            Usuari.MostrarGrupsUsuari(ListGruposUsuario, ImageList1)

                            If RefrescarPermisosUsuariEnSSTab Then
                                M_CargarTabla_Permisos(enumTipoSeguridad.TipoUsuario, Usuari.Permisos)

                            End If
                            RefrescarPermisosUsuariEnSSTab = False

                        End If
                    End If
                    Aplicacion.HelpTopicId = "99900602"
                Case 1
                    'Grupo
                    If bPrimerDisplay = False Then CarregarGrups()
                    If Aplicacion.UsuariAplicacio.CodiUsuari <> "" Then

                        ' Grupo
                        If ListGrupos.SelectedItems.Count > 0 Then

                            Dim Grup As cGrup = GrupsAplicacio.Grups(ListGrupos.SelectedItems(0).Text)

                            M_CargarTabla_Permisos(enumTipoSeguridad.TipoGrupo, Grup.Permisos)
                        End If
                    Else

                        If ListGrupos.SelectedItems.Count > 0 Then

                            Dim Grup As cGrup = GrupsAplicacio.Grups(ListGrupos.SelectedItems(0))
                            M_CargarTabla_Permisos(enumTipoSeguridad.TipoGrupo, Grup.Permisos)
                        End If
                    End If
                    Aplicacion.HelpTopicId = "99900601"
                Case 2
                    'Traspaso
                    If Not bEmpresesCarregades Then
                        CarregarEmpreses(ListaEmpresas)
                        bEmpresesCarregades = True

                    End If
                    Aplicacion.HelpTopicId = "99900601"
            End Select

            ' The command buttons are reset after every tab change, whichever tab is chosen.
            HabilitarCmds(TabSeguretat.TabPages.IndexOf(TabSeguretat.SelectedTab))

        Catch
            sStr = "No se ha podido activar la pestaña seleccionada."
            Aplicacion.ContinuarTrasError(sStr, MsgBoxStyle.Critical, True)
        End Try
    End Sub

    Private Sub frmSeguretat_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If Not bErrorInicializar Then
            ' bPrimeraCarrega is True only while this first CarregarSistemaSeguretat call runs.
            bPrimeraCarrega = True
            CarregarSistemaSeguretat()

            bPrimeraCarrega = False
            LabelEmpresa.Text = Aplicacion.BaseDatos

        End If


    End Sub

    Private Sub frmSeguretat_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' When the start failed, the form disposes itself as its visibility changes. Shown has
        ' already skipped loading the security system.
        If bErrorInicializar Then
            Dispose()
        End If
    End Sub


End Class
