' Handles the user side of the security form and the transfer of the security system to other
' companies' databases. The add, edit, delete, copy-permissions and password routines change the
' form's in-memory UsuarisAplicacio and GrupsAplicacio collections, then mirror the change in
' ListUsuarios, ListGruposUsuario and the permission table, and enable btGrabar so it can be saved
' later. Pending state lives in each ListUsuarios item's Tag: empty for an untouched user, "A" for
' one created by NouUsuari, "M" for a modified one, and "M" followed by the earlier code for a
' user whose code was renamed. EsborrarUsuari reads that Tag to decide which code goes into
' CodisUsuarisEsborrats. The transfer routines let the user pick companies, call
' TraspassarSSAEmpresa for each one and report any failures.
#Region "Imports"

Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Math
Imports System.Security.Cryptography
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.BandedGrid
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Imports System.Drawing
Imports System.Data.Sql
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports System.Management
Imports System.Security.Permissions

#End Region

Partial Public Class frmSeguretat
    Inherits System.Windows.Forms.Form

#Region "Variables Locals"
#End Region

#Region "Controls"
#End Region

#Region "Usuaris"
    ''' <summary>
    ''' CarregarGrups runs first so the groups given to frmDataU are current. Nothing in the form
    ''' changes unless the dialog closes with OK and its AltaUsuari flag is True.
    ''' </summary>
    Private Sub NouUsuari()
        'Aquest Procediment crida al formulari de dades d´un usuari
        'I si s´han introduit les dades correctament afegeix l´usuari a la llista
        Dim UsuariCorrecte As Boolean = False
        Dim Usuari As CUsuari
        Dim Grup As cGrup

        Try
            Dim fDataU As frmDataU
            Me.Cursor = Cursors.WaitCursor
            CarregarGrups()

            'Mostra la pantalla de dades de l'usuari
            fDataU = New frmDataU

            With fDataU
                .MiConexion = Me.MiConexion
                ' Mail options are switched on only when the company's HostName field is not
                ' empty.
                .ActivarMail = (Aplicacion.CampoEmpresa(Me.MiConexion, "HostName") <> "")
                ' UsuariosForzarNivel is True only when the General parameter is exactly "S". Any
                ' other value, including an empty one, gives False.
                .UsuariosForzarNivel = IIf(Aplicacion.Parametro(Me.MiConexion, "General", "UsuariosForzarNivel", "", "") <> "S", False, True)
                'Passa els usuaris actuals i el grup
                '---------------------------------------
                .UsuarisAplicacio = New cUsuaris
                ' The dialog gets new cUsuaris and cGrups objects filled from the form's
                ' collections, not the form's own instances. The form's data is only touched in
                ' the block that follows a successful dialog.
                .UsuarisAplicacio.CopiarUsuaris(Me.UsuarisAplicacio)

                'Passa els grups
                '--------------
                .GrupsAplicacio = New cGrups
                .GrupsAplicacio.CopiarGrups(Me.GrupsAplicacio)

                'Mostra la pantalla de dades
                '---------------------------
                .StartPosition = FormStartPosition.CenterScreen
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    UsuariCorrecte = .AltaUsuari
                    Usuari = .Usuari
                    ' The dialog's results are read before it is disposed.
                End If
                fDataU.Dispose()
            End With

            'Si s'ha introduit correctament, afegeix l'element a la llista
            'I el selecciona
            If UsuariCorrecte = True Then

                Call HabilitarControl(btGrabar, True)

                'Fa la modificació a la col.lecció d'usuaris
                '------------------------------------------
                Dim UsuariModificacions As New CUsuari
                ' What gets stored is a new CUsuari filled from the dialog's result, not the
                ' dialog's own object.
                UsuariModificacions.CopiarDadesUsuari(Usuari)
                ' A code made only of digits, such as 123, is stored as [123]. That bracketed form
                ' becomes both the collection key and the list item name, so every later lookup by
                ' code must use it.
                If IsNumeric(UsuariModificacions.CodiUsuari) Then UsuariModificacions.CodiUsuari = "[" & UsuariModificacions.CodiUsuari & "]"
                ' A VB Collection throws when Add gets a key that already exists. The Catch then
                ' ends the routine before the list view is changed.
                Me.UsuarisAplicacio.Usuaris.Add(UsuariModificacions, UsuariModificacions.CodiUsuari)

                'Fa la modificació visual al ListView
                '----------------------------------
                With Me.ListUsuarios
                    Dim Item As New ListViewItem
                    ' The item's Name is set to the code so that Items(code) lookups here and in
                    ' the other routines can find it.
                    Item.Name = UsuariModificacions.CodiUsuari
                    Item.Text = UsuariModificacions.CodiUsuari
                    Item.ToolTipText = UsuariModificacions.Nom
                    Item.ImageIndex = 0
                    Dim subitmdes As New ListViewItem.ListViewSubItem
                    subitmdes.Text = Item.ToolTipText
                    Item.SubItems.Add(subitmdes)
                    .Items.Add(Item)
                End With

                ' The item is selected and then tagged "A". That tag keeps EsborrarUsuari from
                ' recording the code as deleted, and it keeps the user marked as new through
                ' EditarUsuari.
                Me.ListUsuarios.Items(UsuariModificacions.CodiUsuari).Selected = True

                'Marca l'usuari com a nou
                '---------------------------
                Me.ListUsuarios.Items(UsuariModificacions.CodiUsuari).Tag = "A"

                'Mostra permisos
                '--------------
                Me.M_CargarTabla_Permisos(Aplicacion.enumTipoSeguridad.TipoUsuario, UsuariModificacions.Permisos)

                'Mostra els seus grups
                '---------------------
                UsuariModificacions.MostrarGrupsUsuari(Me.ListGruposUsuario, Me.ImageList1)

                'Modifica els grups on pertany el nou usuari
                '-------------------------------------------
                For Each Grup In UsuariModificacions.GrupsUsuari
                    ' Each group listed in the user's GrupsUsuari is looked up in GrupsAplicacio
                    ' by its code, so that group has to exist there. The user is added to the
                    ' group's members under its own code.
                    Me.GrupsAplicacio.Grups(Grup.CodiGrup).UsuarisGrup.Add(UsuariModificacions, UsuariModificacions.CodiUsuari)
                Next
            End If
            Me.Cursor = Cursors.Default
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns True when no user is selected or when the selected item's text is not Administrador.
    ''' In that case it returns False, after a warning whose text depends on bEditar (True for edit,
    ''' False for delete or copying permissions). The result depends only on whether msg was filled.
    ''' </summary>
    Private Function ControlUsuarioAdministrador(Optional ByVal bEditar As Boolean = True) As Boolean
        '-Control eliminación y edición del ADMINISTRADOR
        '-Retorna True si es correcto. Y False si no se puede
        '-eliminar/editar el usuario ADMINISTRADOR
        Dim msg As String = ""

        Try
            If Me.ListUsuarios.SelectedItems.Count > 0 Then
                ' Both sides are upper-cased, so a user whose code is spelled "administrador" in
                ' any case is blocked too.
                If UCase(Me.ListUsuarios.Items(Me.ListUsuarios.SelectedIndices(0)).Text) = UCase("Administrador") Then
                    Beep()
                    If bEditar Then
                        msg = "No está permitido editar el usuario 'ADMINISTRADOR'." & Chr(13) & _
                              "Sólo se permite cambiar la contraseña. " & _
                              "Para ello pulse el botón derecho del ratón y " & _
                              "seleccione la opción correspondiente."
                    Else
                        msg = "No está permitido eliminar, ni copiar los permisos, " & _
                              "para el usuario 'ADMINISTRADOR'."
                    End If
                    MsgBox(msg, MsgBoxStyle.Exclamation, Aplicacion.Traducir("Aviso"))
                End If
            End If
        Catch ex As Exception

        End Try

        Return IIf(msg = "", True, False)
    End Function

    ''' <summary>
    ''' Returns True only when the dialog closes with OK and reports UsuariModificat. The user's
    ''' code may change in the dialog, so the code passed in is saved as CodiUsuariAnterior and used
    ''' to remove the old entries.
    ''' </summary>
    Private Function EditarUsuari(ByVal CodiUsuari As String) As Boolean
        '----------------------------------------------------------------
        'Aquest procediment edita un usuari
        '----------------------------------------------------------------
        Dim CodiUsuariGrup As String = ""
        Dim CodiUsuariAnterior As String = ""
        Dim UsuariCorrecte As Boolean = False

        Try
            Dim fDataU As frmDataU
            Me.Cursor = Cursors.WaitCursor
            CarregarGrups()

            'Mostra la pantalla de dades de l'usuari
            fDataU = New frmDataU

            'Inicialitza la variable que controla si s'ha modificat o no
            'L'usuari
            UsuariCorrecte = False

            ' The state and CodiUsuariGrup are worked out from the item's Tag before the dialog
            ' opens. An empty or missing Tag gives a Len of 0, which equals Nothing; that case
            ' means a stored user, so its state is "M" and its current code is the one to
            ' remember.
            Dim EstatEspecialUsuari As String
            Dim Grup As cGrup
            Dim GrupUsuari As cGrup
            Dim UsuariCol As CUsuari

            With fDataU
                .ActivarMail = (Aplicacion.CampoEmpresa(Me.MiConexion, "HostName") <> "")
                .UsuariosForzarNivel = IIf(Aplicacion.Parametro(Me.MiConexion, "General", "UsuariosForzarNivel", "", "") <> "S", False, True)
                'Passa els usuaris
                '------------------
                .UsuarisAplicacio = New cUsuaris
                .UsuarisAplicacio.CopiarUsuaris(Me.UsuarisAplicacio)

                '--Recupera les dades de l'usuari
                '----------------------------------------
                'Passa els grups
                '--------------
                .GrupsAplicacio = New cGrups
                .GrupsAplicacio.CopiarGrups(Me.GrupsAplicacio)

                .Usuari = New CUsuari
                ' The dialog edits a new CUsuari filled from the stored user, so the stored one
                ' stays as it was if the dialog is cancelled.
                .Usuari.CopiarDadesUsuari(Me.UsuarisAplicacio.Usuaris(CodiUsuari))
                .Usuari.MiConexion = MiConexion

                'Determina quin tipus de estat pot ser
                If Len(ListUsuarios.Items(CodiUsuari).Tag) = Nothing Then
                    EstatEspecialUsuari = "M"
                    CodiUsuariGrup = CodiUsuari
                ElseIf Len(ListUsuarios.Items(CodiUsuari).Tag) > 1 Then
                    ' A Tag such as MPEPE belongs to a user that was already renamed. Mid from
                    ' position 2 recovers the earlier code, PEPE, so the first stored code carries
                    ' through later renames.
                    CodiUsuariGrup = Mid(ListUsuarios.Items(CodiUsuari).Tag, 2)
                    EstatEspecialUsuari = "M"
                ElseIf ListUsuarios.Items(CodiUsuari).Tag = "M" Then
                    '-Si està marcat com a modificat mantén miraculosament
                    '-El seu viu y actiu estat de M
                    EstatEspecialUsuari = "M"
                    CodiUsuariGrup = CodiUsuari
                Else
                    ' Only the "A" Tag reaches this branch. CodiUsuariGrup stays empty, so after
                    ' the edit the Tag becomes "A" plus an empty string, which is "A" whether or
                    ' not the code was renamed.
                    EstatEspecialUsuari = "A"
                End If

                '--Manté una còpia del codi de l'usuari
                CodiUsuariAnterior = CodiUsuari

                'Mostra la pantalla de dades
                '------------------------------
                .StartPosition = FormStartPosition.CenterScreen
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    UsuariCorrecte = .UsuariModificat
                    UsuariCol = .Usuari
                End If
                fDataU.Dispose()
            End With

            'Si s'ha introduit correctament, afegeix l'element a la llista
            'I el selecciona
            If UsuariCorrecte = True Then
                Call HabilitarControl(btGrabar, True)

                'Fa la modificació a la col.lecció d'usuaris
                '------------------------------------------
                Dim UsuariModificacions As New CUsuari
                UsuariModificacions.CopiarDadesUsuari(UsuariCol)

                'Col.lecció d'usuaris
                '-------------------
                Me.UsuarisAplicacio.Usuaris.Remove(CodiUsuariAnterior)
                ' The old key is removed before the Add, so saving under an unchanged code does
                ' not hit the duplicate-key error.
                Me.UsuarisAplicacio.Usuaris.Add(UsuariModificacions, UsuariModificacions.CodiUsuari)

                'Llista d'usuaris
                '----------------
                Me.UsuarisAplicacio.MostrarUsuaris(Me.ListUsuarios, Me.ImageList1, "")
                ' MostrarUsuaris has rebuilt the list, so the item is found under its possibly new
                ' code and its Tag is written again below.
                Me.ListUsuarios.Items(UsuariModificacions.CodiUsuari).Selected = True
                ' For example, an untouched user PEPE renamed to JOAN gets the Tag MPEPE, and the
                ' same user renamed back to PEPE gets just M. The comparison ignores case.
                If UCase(UsuariModificacions.CodiUsuari) = UCase(CodiUsuariGrup) Then
                    Me.ListUsuarios.Items(UsuariModificacions.CodiUsuari).Tag = EstatEspecialUsuari
                Else
                    Me.ListUsuarios.Items(UsuariModificacions.CodiUsuari).Tag = EstatEspecialUsuari & CodiUsuariGrup
                End If

                'Mostra permisos
                '--------------
                Me.M_CargarTabla_Permisos(Aplicacion.enumTipoSeguridad.TipoUsuario, UsuariModificacions.Permisos)

                'Mostra els seus grups
                '---------------------
                UsuariModificacions.MostrarGrupsUsuari(Me.ListGruposUsuario, Me.ImageList1)

                'Modifica els grups on pertany el nou usuari
                '-------------------------------------------
                For Each Grup In Me.GrupsAplicacio.Grups

                    ' Every group first loses its member stored under the old code. The inner loop
                    ' below then adds the edited user, under its current code, only to the groups
                    ' listed in its GrupsUsuari.
                    For Each UsuariCol In Grup.UsuarisGrup
                        If UsuariCol.CodiUsuari = CodiUsuariAnterior Then
                            Me.GrupsAplicacio.Grups(Grup.CodiGrup).UsuarisGrup.Remove(CodiUsuariAnterior)
                        End If
                    Next

                    For Each GrupUsuari In UsuariModificacions.GrupsUsuari
                        If Grup.CodiGrup = GrupUsuari.CodiGrup Then
                            Me.GrupsAplicacio.Grups(Grup.CodiGrup).UsuarisGrup.Add(UsuariModificacions, UsuariModificacions.CodiUsuari)
                        End If
                    Next
                Next

            End If
            Me.Cursor = Cursors.Default
        Catch ex As Exception

        End Try

        Return UsuariCorrecte
    End Function

    ''' <summary>
    ''' Deletion is refused for the Administrador user through ControlUsuarioAdministrador(False).
    ''' The selected item's text is used as the collection key, and the confirmation's default
    ''' button is No.
    ''' </summary>
    Private Sub EsborrarUsuari()
        'Aquest Procediment esborra un usuari
        Try
            Dim res As Integer
            Dim Grup As cGrup
            Dim UsuariColeccio As CUsuari
            Dim Usuari As CUsuari

            Dim Msg As String

            'Carrega el fitxer de grups
            CarregarGrups()

            If Me.ControlUsuarioAdministrador(False) Then
                Usuari = UsuarisAplicacio.Usuaris(ListUsuarios.Items(ListUsuarios.SelectedIndices(0)).Text)
                Beep()
                Msg = "¿Está seguro que desea eliminar el usuario"
                res = MsgBox(Msg & Space(1) & Usuari.CodiUsuari & "?", MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo, Aplicacion.Traducir("Aviso"))

                'Si esta seguro
                If res = vbYes Then
                    'Coses Visuals
                    Call HabilitarControl(btGrabar, True)

                    ' The user is removed from the collection before its Tag is read. This works
                    ' because the list item still exists until MostrarUsuaris rebuilds the list
                    ' further down, so the Tag checks must stay before that call.
                    Me.UsuarisAplicacio.Usuaris.Remove(Usuari.CodiUsuari)

                    'Manté una cópia de l'usuari esborrat
                    '-----------------------------------
                    If Len(ListUsuarios.Items(Usuari.CodiUsuari).Tag) > 0 Then
                        ' An "A" user was never stored, so no code is recorded. An "M" user
                        ' records its current code, and a renamed user (for example MPEPE) records
                        ' the earlier code, PEPE, found after the first character.
                        If ListUsuarios.Items(Usuari.CodiUsuari).Tag <> "A" Then
                            If ListUsuarios.Items(Usuari.CodiUsuari).Tag = "M" Then
                                Me.CodisUsuarisEsborrats.Add(Usuari.CodiUsuari)
                            Else
                                Me.CodisUsuarisEsborrats.Add(Mid(ListUsuarios.Items(Usuari.CodiUsuari).Tag, 2))
                            End If
                        End If
                    Else
                        ' An empty Tag means an untouched stored user, so its own code is recorded
                        ' as deleted.
                        Me.CodisUsuarisEsborrats.Add(Usuari.CodiUsuari)
                    End If

                    'Esborrem l'usuari dels seus grups
                    '----------------------------------
                    For Each Grup In Me.GrupsAplicacio.Grups
                        For Each UsuariColeccio In Grup.UsuarisGrup
                            If UsuariColeccio.CodiUsuari = Usuari.CodiUsuari Then Grup.UsuarisGrup.Remove(Usuari.CodiUsuari)
                        Next
                    Next

                    'Mostrem els usuaris
                    '---------------------
                    Me.UsuarisAplicacio.MostrarUsuaris(Me.ListUsuarios, Me.ImageList1, "")

                    ' After the rebuild, the group list and the permission table are refilled only
                    ' if some item is selected.
                    If Me.ListUsuarios.SelectedItems.Count > 0 Then
                        Usuari = UsuarisAplicacio.Usuaris(Me.ListUsuarios.SelectedItems(0).Text)
                        Usuari.MostrarGrupsUsuari(Me.ListGruposUsuario, Me.ImageList1)

                        'Mostra els permisos
                        '-------------------
                        Me.M_CargarTabla_Permisos(Aplicacion.enumTipoSeguridad.TipoUsuario, Usuari.Permisos)
                    End If

                End If
            End If
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' CodiUsuari is the user that receives permissions; the user picked in frmDataUG is the
    ''' source. Returns True only when the whole copy finishes.
    ''' </summary>
    Private Function CopiarPermisosUsuari(ByVal CodiUsuari As String) As Boolean
        'Variables
        Dim UsuariCorrecte = False
        Dim PermisUsuari As cPermis
        Dim PermisCopia As cPermis
        Dim Msg As String
        Dim UsuariPermisos As String = ""
        Dim GrupOriginal As cGrup
        Dim GrupNou As cGrup
        Dim UsuariOriginal As CUsuari
        Dim UsuariNou As CUsuari
        Dim UsuariGrup As CUsuari

        CopiarPermisosUsuari = False

        Try
            ' At least two users must be listed: the target and one other to copy from.
            If Me.ListUsuarios.Items.Count > 1 Then
                'Carrega els grups
                '---------------------------------------
                CarregarGrups()

                Dim frm As New frmDataUG

                'Permet escollir un usuari
                '--------------------------
                With frm
                    .ModeFuncionament = 0

                    'Mostra els usuaris
                    '------------------
                    .UsuariOrigen = CodiUsuari
                    .UsuarisAplicacio = Me.UsuarisAplicacio

                    '---------------------------------------------------------
                    .StartPosition = FormStartPosition.CenterScreen
                    If .ShowDialog = Windows.Forms.DialogResult.OK Then
                        UsuariPermisos = .UsuariSeleccionat
                    End If
                    frm.Dispose()
                End With

                ' UsuariPermisos is still empty when the dialog is cancelled or returns no user.
                ' The function then returns False, as set at the start.
                If UsuariPermisos = "" Then
                    Exit Function
                End If

                ' Note the naming: UsuariOriginal is the target being overwritten, and UsuariNou
                ' is the source being copied from.
                UsuariOriginal = Me.UsuarisAplicacio.Usuaris(CodiUsuari)
                UsuariNou = Me.UsuarisAplicacio.Usuaris(UsuariPermisos)

                'Primer Borra els seus permisos
                '------------------------------
                'Treu el usuari dels seus grups
                '-------------------------------
                For Each GrupOriginal In Me.GrupsAplicacio.Grups
                    For Each UsuariGrup In GrupOriginal.UsuarisGrup
                        If UsuariGrup.CodiUsuari = UsuariOriginal.CodiUsuari Then
                            GrupOriginal.UsuarisGrup.Remove(UsuariOriginal.CodiUsuari)
                        End If
                    Next
                Next

                'Comença a copiar l'usuari i afegir els permisos
                UsuariOriginal.GrupsUsuari = New Collection


                'Primer de tot posa cada usuari al seu grup
                '-------------------------------------------
                For Each GrupOriginal In UsuariNou.GrupsUsuari

                    ' The target's group memberships are replaced by new cGrup objects filled from
                    ' the source's groups. The target is also added to each of those groups in
                    ' GrupsAplicacio, so both sides of the membership match.
                    GrupNou = New cGrup
                    GrupNou.CopiarDadesGrup(GrupOriginal)
                    UsuariOriginal.GrupsUsuari.Add(GrupNou, GrupNou.CodiGrup)
                    Me.GrupsAplicacio.Grups(GrupOriginal.CodiGrup).UsuarisGrup.Add(UsuariOriginal, UsuariOriginal.CodiUsuari)

                Next

                'Copia els permisos
                '-------------------
                UsuariOriginal.Permisos = New Collection

                ' Permissions are rebuilt as new cPermis objects keyed by CodiTasca. The target is
                ' then tagged "M" only if its Tag was empty, so existing "A" or "M"+code tags are
                ' kept.
                For Each PermisUsuari In UsuariNou.Permisos
                    'Copia els permisos
                    '-----------------
                    PermisCopia = New cPermis
                    PermisCopia.CopiarDadesPermis(PermisUsuari)
                    UsuariOriginal.Permisos.Add(PermisCopia, PermisCopia.CodiTasca)
                Next

                'Marca l'usuari com a modificat
                '------------------------------
                If Len(ListUsuarios.Items(UsuariOriginal.CodiUsuari).Tag) = 0 Then ListUsuarios.Items(UsuariOriginal.CodiUsuari).Tag = "M"

                'Mostra els permisos
                '---------------------
                Me.M_CargarTabla_Permisos(Aplicacion.enumTipoSeguridad.TipoUsuario, UsuariOriginal.Permisos)

                'Mostra els grups
                '---------------
                UsuariOriginal.MostrarGrupsUsuari(Me.ListGruposUsuario, Me.ImageList1)

                UsuariCorrecte = True

            Else
                Beep()
                Msg = "No existen usuarios de los que copiar permisos."
                MsgBox(Msg, MsgBoxStyle.Information, Aplicacion.Traducir("Aviso"))
            End If

        Catch ex As Exception

        End Try

        CopiarPermisosUsuari = UsuariCorrecte

    End Function

#End Region

#Region "PassWords"
    ''' <summary>
    ''' The password dialog works on a new CUsuari filled from the stored user. The stored user
    ''' changes only if the dialog closes with OK and the password it returns is different.
    ''' </summary>
    Private Sub CambiarPassWord(ByVal CodiUsuari As String)
        'Aquest procediment canvia la paraula de pas de l'usuari

        Dim Msg As String = ""
        Dim UsuariCorrecte = False
        Dim Usuari As CUsuari

        Dim fPWD = New frmPWD
        Try
            With fPWD
                .Usuari = New CUsuari
                .Usuari.CopiarDadesUsuari(Me.UsuarisAplicacio.Usuaris(CodiUsuari))

                'Mostra la pantalla de dades
                '------------------------------
                .StartPosition = FormStartPosition.CenterScreen
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    UsuariCorrecte = True
                    Usuari = .Usuari
                End If
                fPWD.Dispose()
            End With

            If UsuariCorrecte = True Then
                Msg = Usuari.PWD
                ' When the new password equals the stored one, neither the save button nor the Tag
                ' is touched.
                If Msg <> Me.UsuarisAplicacio.Usuaris(CodiUsuari).PWD Then
                    Call HabilitarControl(btGrabar, True)
                    Me.UsuarisAplicacio.Usuaris(CodiUsuari).PWD = Msg
                    ' The Tag is set to "M" only when it is empty, so "A" and renamed tags keep
                    ' their meaning.
                    If Len(ListUsuarios.Items(CodiUsuari).Tag) = 0 Then Me.ListUsuarios.Items(CodiUsuari).Tag = "M"
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub
#End Region

#Region "Traspàs"
    ''' <summary>
    ''' For example, BaseDatos EMP1 and Servidor SRV give "Initial Catalog=EMP1;Data Source=SRV;User
    ''' Id=…;Pwd=…;TimeOut=60". The user and password come from Aplicacion, not from MiConexion, and
    ''' the timeout is in seconds. The result is returned as an Object holding that string.
    ''' </summary>
    Private Function ObtenerConnectionStringEmpresaDestino(ByVal BaseDatos As String, ByVal Servidor As String) As Object
        'Retorna la cadena de connexió a la base de dades de l'empresa de destí
        Dim ConnectionString As Object = ""

        Try
            ConnectionString = "Initial Catalog=" & BaseDatos & ";Data Source=" & Servidor & ";User Id=" & Aplicacion.Usuario & ";Pwd=" & Aplicacion.Password
            ConnectionString = ConnectionString & ";TimeOut=60"
        Catch ex As Exception

        End Try

        ObtenerConnectionStringEmpresaDestino = ConnectionString
    End Function

    ''' <summary>
    ''' Unlike the other routines, errors here go to the ErrorTraspas label through On Error GoTo.
    ''' Companies that simply fail the transfer are collected and listed afterwards instead.
    ''' </summary>
    Private Sub TraspassarSistemaSeguretat()
        'Aquest procediment traspassa el sistema de seguretat a les empreses seleccionades
        Dim Empresa As ListViewItem
        Dim EmpresaError As Object
        Dim EmpresesSeleccionades As Collection
        Dim EmpresesError As Collection
        Dim LlistaEmpreses As String = ""

        On Error GoTo ErrorTraspas

        EmpresesSeleccionades = New Collection
        Dim Correcte As Boolean
        Dim Resposta As Integer
        Dim Msg As String

        ' Nothing is done without at least one selected company.
        If ListaEmpresas.SelectedItems.Count = 0 Then
            Beep()
            Msg = "Debe seleccionar al menos una empresa para poder traspasar el sistema de seguridad."
            MsgBox(Msg, MsgBoxStyle.Information, Aplicacion.Traducir("Aviso"))
            Exit Sub
        End If

        Dim MsgComplet As String
        ' Every editing routine enables btGrabar, so an enabled button means there are changes not
        ' yet saved. The warning's default button is Cancel.
        If btGrabar.Enabled Then
            Beep()
            Msg = "Atención! Se han realizado cambios en el sistema de seguridad. Debería grabar el sistema de seguridad antes de realizar el traspaso si desea que las modificaciones realizadas queden registradas en las empresas de destino."
            MsgComplet = Msg & vbCr & vbCr
            Msg = "Pulse Aceptar si desea realizar el traspaso y Cancelar en caso contrario."
            MsgComplet = MsgComplet & Msg
            Resposta = MsgBox(MsgComplet, MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.OkCancel, Aplicacion.Traducir("Aviso"))
            If Resposta = vbCancel Then
                Exit Sub
            End If
        End If

        'Recull les empreses seleccionades
        '---------------------------------
        For Each Empresa In ListaEmpresas.SelectedItems
            ' The selected items are copied into a Collection before the long transfer loop, so
            ' the loop does not iterate the live selection.
            EmpresesSeleccionades.Add(Empresa)
            LlistaEmpreses = LlistaEmpreses & Empresa.Text & ", "
        Next
        ' Cutting the last two characters removes the trailing comma and space, so "E1, E2, "
        ' becomes "E1, E2". The list is never empty here, because the selection was checked
        ' earlier.
        LlistaEmpreses = Mid(LlistaEmpreses, 1, Len(LlistaEmpreses) - 2)

        Beep()
        Msg = "¿Está seguro que quiere traspasar el sistema de seguridad a la/s empresa/s:"
        MsgComplet = Msg & Space(1) & LlistaEmpreses & "?"
        Resposta = MsgBox(MsgComplet, MsgBoxStyle.Question + MsgBoxStyle.YesNo, Aplicacion.Traducir("Aviso"))

        If Resposta = vbYes Then
            ProgressBar1.Visible = True
            LabelInfo.Visible = True

            'Traspassa el sistema a cada empresa
            '-----------------------------------
            EmpresesError = New Collection
            For Each Empresa In EmpresesSeleccionades
                ' Each company's text and the text of its second column are passed to
                ' TraspassarSSAEmpresa. A False result only adds the company to the error list,
                ' and the loop goes on.
                Correcte = TraspassarSSAEmpresa(Empresa.Text, Empresa.SubItems(1).Text)
                If Not Correcte Then
                    EmpresesError.Add(Empresa.Text)
                End If
            Next

            LabelInfo.Text = Aplicacion.Traducir("Información")
            ' The progress bar is reset to its minimum once all companies have been processed.
            ProgressBar1.Value = ProgressBar1.Minimum

            'Informa de les empreses que no s'han pogut traspassar
            '-----------------------------------------------------
            If EmpresesError.Count > 0 Then
                LlistaEmpreses = ""
                For Each EmpresaError In EmpresesError
                    LlistaEmpreses = LlistaEmpreses & EmpresaError & ", "
                Next
                ' The failed company names are joined and trimmed the same way as the selection
                ' list.
                LlistaEmpreses = Mid(LlistaEmpreses, 1, Len(LlistaEmpreses) - 2)

                Beep()
                Msg = "No se ha/n podido traspasar la/s empresa/s:"
                MsgComplet = Msg & Space(1) & LlistaEmpreses & "."
                Resposta = MsgBox(MsgComplet, MsgBoxStyle.Exclamation, Aplicacion.Traducir("Aviso"))
            End If
        End If

        Exit Sub

ErrorTraspas:
        Msg = "Error al traspasar el sistema de seguridad."
        MsgComplet = Msg & vbCr & Err.Description & "."
        ' Answering Retry makes Resume run the failing statement again. Any other answer ends the
        ' routine.
        If Aplicacion.ContinuarTrasError(MsgComplet, MsgBoxStyle.Critical, False) = MsgBoxResult.Retry Then
            Resume
        End If
    End Sub

    ''' <summary>
    ''' Returns the version that BaseDeDatosTelviZa leaves in VersioBaseDades when it returns True,
    ''' 0 when it returns False, and -3 when it throws.
    ''' </summary>
    Private Function Comprovar_Versio_BaseDadesDesti(ByVal empresa As String, ByVal Servidor As String) As Integer
        'Retorna la versió de la base de dades de destí
        Dim Versio As Integer
        Dim VersioBaseDades As Integer

        Try
            If Aplicacion.BaseDeDatosTelviZa(empresa, Servidor, Aplicacion.Usuario, Aplicacion.Password, VersioBaseDades) Then
                Versio = VersioBaseDades
            End If
        Catch ex As Exception
            Versio = -3
        End Try

        Return Versio
    End Function
#End Region

End Class
