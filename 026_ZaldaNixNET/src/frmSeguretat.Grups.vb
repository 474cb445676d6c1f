Partial Public Class frmSeguretat
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "

#End Region

    Private Sub NouGrup()

        Dim AltaGrup As Boolean = False
        Dim GrupNou As cGrup
        Dim itmX As ListViewItem
        Dim sbitmX As ListViewItem.ListViewSubItem

        Me.Cursor = Cursors.WaitCursor

        Call CarregarGrups()
        Call CarregarUsuaris()

        Dim MiForm As New frmDataG

        '**************************************************
        '* Creem un nou grup
        '***************************************************

        With MiForm
            .MiConexion = MiConexion
            ' The dialog gets its own cGrups instance, filled from the current groups, rather than
            ' Me.GrupsAplicacio itself.
            .GrupsAplicacio = New cGrups
            .GrupsAplicacio.CopiarGrups(Me.GrupsAplicacio)

            .StartPosition = FormStartPosition.CenterScreen
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then

                AltaGrup = .AltaGrup
                GrupNou = .Grup

            End If
            MiForm.Dispose()
        End With

        If AltaGrup Then

            ' Enabling btGrabar signals that there are unsaved changes.
            HabilitarControl(Me.btGrabar, True)

            Dim NouGrupCopia As New cGrup

            NouGrupCopia.CopiarDadesGrup(GrupNou)

            ' CodiGrup is the collection key; adding a second group with the same code raises an
            ' error.
            Me.GrupsAplicacio.Grups.Add(NouGrupCopia, NouGrupCopia.CodiGrup)

            With Me.ListGrupos
                itmX = New ListViewItem
                itmX.Name = NouGrupCopia.CodiGrup
                itmX.Text = NouGrupCopia.CodiGrup
                itmX.ToolTipText = NouGrupCopia.Nom
                itmX.ImageIndex = 1
                sbitmX = New ListViewItem.ListViewSubItem
                With sbitmX
                    .Text = itmX.ToolTipText
                End With
                itmX.SubItems.Add(sbitmX)
                .Items.Add(itmX)
            End With

            ' Items.Item looks the row up by key, which works only because Name was set to
            ' CodiGrup above.
            Me.ListGrupos.Items.Item(NouGrupCopia.CodiGrup).Selected = True
            ' "A" marks the group as added and not yet saved; editing and deleting read this tag.
            Me.ListGrupos.Items.Item(NouGrupCopia.CodiGrup).Tag = "A"
            Call Me.M_CargarTabla_Permisos(enumTipoSeguridad.TipoGrupo, NouGrupCopia.Permisos)
            Call NouGrupCopia.MostrarUsuarisGrup(Me.ListUsuariosGrupo, Me.ImageList1)
        End If

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Returns True when the action may proceed. It also returns True when no group is selected.
    ''' The name check ignores case, and bEditar only chooses which message is shown.
    ''' </summary>
    Private Function ControlGrupoAdministradores(Optional ByVal bEditar As Boolean = True) As Boolean
        Dim msg As String = ""

        If Me.ListGrupos.SelectedItems.Count > 0 Then
            If UCase(Me.ListGrupos.Items(Me.ListGrupos.SelectedIndices(0)).Text) = UCase("Administradores") Then
                Microsoft.VisualBasic.Beep()
                If bEditar Then
                    msg = "No está permitido editar el grupo 'ADMINISTRADORES'."
                Else
                    msg = "No está permitido eliminar, ni copiar los permisos, para el grupo 'ADMINISTRADORES'."
                End If
                MsgBox(msg, MsgBoxStyle.Exclamation, Traducir("Aviso"))
            End If
        End If
        Return msg = ""

    End Function

    Private Sub EditarGrup(ByVal CodiGrup As String)

        Dim GrupViejo As cGrup
        Dim UsuariViejo As String = ""
        Dim CodiGrupAntic As String = ""
        Dim AltaModificacioGrup As String
        Dim AltaGrup As Boolean = False


        Me.Cursor = Cursors.WaitCursor

        Call CarregarGrups()
        Call CarregarUsuaris()

        Dim MiForm As New frmDataG

        '***************************************************
        '* Modificacion de los datos de un grup
        '***************************************************
        Dim itmX As cGrup
        Dim MiUsuario As CUsuari

        With MiForm
            .MiConexion = MiConexion
            .GrupsAplicacio = New cGrups
            .GrupsAplicacio.CopiarGrups(Me.GrupsAplicacio)

            .Grup = New cGrup
            .Grup.CopiarDadesGrup(Me.GrupsAplicacio.Grups(CodiGrup))

            ' Tag records the pending state: empty means saved and unchanged, "A" means added and
            ' never saved, "M" means modified, and "M" followed by a code means renamed, with the
            ' code as saved after the first character.
            If Len(Me.ListGrupos.Items(Me.ListGrupos.SelectedIndices(0)).Tag) = 0 Then
                UsuariViejo = CodiGrup
                AltaModificacioGrup = "M"
            ElseIf Len(Me.ListGrupos.Items(Me.ListGrupos.SelectedIndices(0)).Tag) > 1 Then
                UsuariViejo = Mid(Me.ListGrupos.Items(Me.ListGrupos.SelectedIndices(0)).Tag, 2)
                AltaModificacioGrup = "M"
            Else
                If Me.ListGrupos.Items(Me.ListGrupos.SelectedIndices(0)).Tag = "M" Then
                    UsuariViejo = CodiGrup
                    AltaModificacioGrup = "M"
                Else
                    ' A group added in this session keeps "A" even when edited, and UsuariViejo
                    ' stays empty, so the tag below becomes "A" again.
                    AltaModificacioGrup = "A"
                End If
            End If

            CodiGrupAntic = CodiGrup

            .StartPosition = FormStartPosition.CenterScreen
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then

                AltaGrup = .GrupModificat
                GrupViejo = .Grup

            End If
            MiForm.Dispose()

            If .GrupModificat Then

                HabilitarControl(Me.btGrabar, True)

                Dim GrupNouModificat As New cGrup

                GrupNouModificat.CopiarDadesGrup(GrupViejo)

                ' The collection is keyed by CodiGrup, which the dialog may have changed, so the
                ' entry is removed under the old key and added again under the new one.
                Me.GrupsAplicacio.Grups.Remove(CodiGrupAntic)
                Me.GrupsAplicacio.Grups.Add(GrupNouModificat, GrupNouModificat.CodiGrup)

                Me.GrupsAplicacio.MostrarGrups(Me.ListGrupos, Me.ImageList1, "")

                Me.ListGrupos.Items.Item(GrupNouModificat.CodiGrup).Selected = True
                ' The comparison ignores case. If the code is back to the saved one, the tag keeps
                ' only the mode. Otherwise the saved code stays appended so the save and delete
                ' steps can still find the old group, e.g. "M" & "VENTAS".
                If UCase(GrupNouModificat.CodiGrup) = UCase(UsuariViejo) Then
                    Me.ListGrupos.Items(Me.ListGrupos.SelectedIndices(0)).Tag = AltaModificacioGrup
                Else
                    Me.ListGrupos.Items(Me.ListGrupos.SelectedIndices(0)).Tag = AltaModificacioGrup & UsuariViejo
                End If

                Call Me.M_CargarTabla_Permisos(enumTipoSeguridad.TipoGrupo, GrupNouModificat.Permisos)

                Call GrupNouModificat.MostrarUsuarisGrup(Me.ListUsuariosGrupo, Me.ImageList1)

                'S'han de canviar a tots els usuaris de l'aplicació que pertanyin al grup 'ListGrupos.Items(0)', per GrupsAplicacio
                'Per comprobar que troben en el seu array de grups.

                For Each MiUsuario In Me.UsuarisAplicacio.Usuaris
                    ' Users hold their own group entries keyed by code, so each entry pointing at
                    ' the old code is replaced by the edited group under its new key.
                    For Each itmX In MiUsuario.GrupsUsuari
                        If itmX.CodiGrup = CodiGrupAntic Then
                            MiUsuario.GrupsUsuari.Remove(CodiGrupAntic)
                            MiUsuario.GrupsUsuari.Add(GrupNouModificat, GrupNouModificat.CodiGrup)
                            Exit For
                        End If
                    Next
                Next

            End If

        End With

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub EsborrarGrup()

        Dim MiGrup As cGrup
        Dim ValorBoton As Integer

        Call CarregarUsuaris()

        If ControlGrupoAdministradores(False) Then
            ' The row text is the group code, which is also the collection key.
            MiGrup = GrupsAplicacio.Grups.Item(Me.ListGrupos.Items(Me.ListGrupos.SelectedIndices(0)).Text)

            Microsoft.VisualBasic.Beep()
            Dim msg As String = "¿Está seguro que desea eliminar el grupo"
            ValorBoton = MsgBox(msg & Space(1) & MiGrup.CodiGrup & "?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, Traducir("Aviso"))

            If ValorBoton = MsgBoxResult.Yes Then

                Dim itmX As cGrup
                Dim MiUsuario As CUsuari
                Dim encontrado As Boolean

                HabilitarControl(Me.btGrabar, True)

                Me.GrupsAplicacio.Grups.Remove(MiGrup.CodiGrup)

                If Len(Me.ListGrupos.Items(Me.ListGrupos.SelectedIndices(0)).Tag) > 0 Then
                    ' A group tagged "A" was never saved, so nothing is queued for deletion.
                    If Me.ListGrupos.Items(Me.ListGrupos.SelectedIndices(0)).Tag <> "A" Then
                        If Me.ListGrupos.Items(Me.ListGrupos.SelectedIndices(0)).Tag = "M" Then
                            Me.CodisGrupsEsborrats.Add(MiGrup.CodiGrup)
                        Else
                            'Quan s'està editant aquest grup, es guarda el CodiGrup abans de la modificacio, 
                            'per això cal eliminar els permisos del grup antic
                            Me.CodisGrupsEsborrats.Add(Mid(Me.ListGrupos.Items(Me.ListGrupos.SelectedIndices(0)).Tag, 2))
                        End If
                    End If
                Else
                    ' An unchanged group is deleted under its current code, which is also the
                    ' saved one.
                    Me.CodisGrupsEsborrats.Add(MiGrup.CodiGrup)
                End If

                'Elimina el grup de l'arrau d'usuaris que ja conté els permisos sense el grup eliminat
                For Each MiUsuario In Me.UsuarisAplicacio.Usuaris
                    encontrado = False
                    For Each itmX In MiUsuario.GrupsUsuari
                        If itmX.CodiGrup = MiGrup.CodiGrup Then
                            encontrado = True
                            MiUsuario.GrupsUsuari.Remove(MiGrup.CodiGrup)
                        End If
                    Next
                Next

                ' RemoveByKey works because each row's Name is the group code.
                Me.ListGrupos.Items.RemoveByKey(MiGrup.CodiGrup)

                'Si ens queda algun grup, mostrem el primer d'ells
                If Me.ListGrupos.Items.Count > 0 Then
                    ' The first remaining group is selected and shown so the user and permission
                    ' lists don't keep showing the deleted group.
                    Me.ListGrupos.Items(0).Selected = True
                    MiGrup = GrupsAplicacio.Grups.Item(Me.ListGrupos.Items(0).Text)
                    MiGrup.MostrarUsuarisGrup(Me.ListUsuariosGrupo, Me.ImageList1)
                    Call M_CargarTabla_Permisos(enumTipoSeguridad.TipoGrupo, MiGrup.Permisos)
                Else
                    ' With no groups left there is nothing to select, so only the member list is
                    ' cleared.
                    Me.ListUsuariosGrupo.Clear()
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Replaces the permissions of the group CodiGrup with copies of those from a group picked in a
    ''' dialog. Despite the names, GrupOrigen is the group being overwritten and GrupDestino is the
    ''' source. Returns True only when a copy was made. Any error ends the copy and returns False,
    ''' and changes made before the error stay.
    ''' </summary>
    Private Function CopiarPermisosGrup(ByVal CodiGrup As String) As Boolean

        Dim NomGrup As String = ""
        Dim GrupOrigen As cGrup
        Dim GrupDestino As cGrup
        Dim ret As Boolean = False

        Try

            'Cas que no existeixin grups, s'ha de tornar a empezar
            If Me.ListGrupos.Items.Count > 1 Then
                Call CarregarUsuaris()

                Dim MiForm As New frmDataUG

                '******************************************************************************************************
                '* Se muestra el formulario de selección de grupo de dónde quieren copiarse los permisos y usuarios
                '******************************************************************************************************

                With MiForm
                    .ModeFuncionament = 1 'Només carrega la llista de grups
                    .GrupOrigen = CodiGrup
                    ' Unlike the other dialogs, this one receives the live collection itself.
                    .GrupsAplicacio = Me.GrupsAplicacio

                    .StartPosition = FormStartPosition.CenterScreen
                    Try
                        If .ShowDialog() = Windows.Forms.DialogResult.OK Then

                            NomGrup = .GrupSeleccionat

                        End If
                    Finally
                        MiForm.Dispose()
                    End Try

                End With

                ' An empty name means the dialog was cancelled or nothing was chosen, so the
                ' function returns False.
                If NomGrup = "" Then
                Else
                    Dim itmX As cPermis
                    Dim itmXnou As cPermis
                    Dim MiUsu As CUsuari
                    Dim UsuariIntern As CUsuari

                    GrupOrigen = GrupsAplicacio.Grups(CodiGrup)

                    GrupDestino = GrupsAplicacio.Grups(NomGrup)

                    'Itera els usuaris eliminant-los del grup seleccionat
                    For Each MiUsu In GrupOrigen.UsuarisGrup
                        UsuariIntern = UsuarisAplicacio.Usuaris(MiUsu.CodiUsuari)
                        UsuariIntern.EliminarDeGrup(Me.GrupsAplicacio, GrupOrigen)
                    Next

                    ' The old permissions are dropped entirely rather than merged.
                    GrupOrigen.Permisos = New Collection

                    'Itera permisos del grup origen i els clona al grup seleccionat
                    For Each itmX In GrupDestino.Permisos
                        'Clona el permis
                        itmXnou = New cPermis

                        itmXnou.CopiarDadesPermis(itmX)

                        GrupOrigen.Permisos.Add(itmXnou, itmXnou.CodiTasca)
                    Next

                    'Itera els usuaris i els associa al nou grup
                    For Each MiUsu In GrupOrigen.UsuarisGrup
                        UsuariIntern = UsuarisAplicacio.Usuaris(MiUsu.CodiUsuari)
                        UsuariIntern.AfegirAGrup(GrupOrigen)

                        'Si no ha estat assignat, es marca el tag de la fila amb M
                        If Len(Me.ListUsuarios.Items(MiUsu.CodiUsuari).Tag) = 0 Then
                            Me.ListUsuarios.Items(MiUsu.CodiUsuari).Tag = "M"
                        End If

                    Next

                    'Si no ha estat creat, es marca el tag de la fila amb M
                    If Len(Me.ListGrupos.Items(GrupOrigen.CodiGrup).Tag) = 0 Then
                        Me.ListGrupos.Items(GrupOrigen.CodiGrup).Tag = "M"
                    End If

                    'Mostrem els nous permisos
                    Call M_CargarTabla_Permisos(enumTipoSeguridad.TipoGrupo, GrupOrigen.Permisos)

                    'Als usuaris que ja pertanyen al grup Origen, si es visualitza el apartat de permisos d'usuari, s'ha actualitzat cada vegada que es visualitza
                    'ja que a SSTab1_Click s'actualitzan els permisos de l'usuari (PerUsuari) mostrant els permisos del grup al que pertany
                    'Això no passa si es visualitza el apartat de permisos de grup, perquè els permisos o, no existeixen encara, o s'han de modificar
                    'per tant, si posteriorment s'observen els permisos de l'usuari, encara es mostraràn els permisos que ja tenia! Cal doncs actualitzar
                    'la llista
                    Me.RefrescarPermisosUsuariEnSSTab = True

                    ret = True

                End If
            Else
                Microsoft.VisualBasic.Beep()
                Dim msg As String = "No existen grupos de los que copiar permisos."
                MsgBox(msg, MsgBoxStyle.Information, Traducir("Aviso"))
            End If

        Catch
        End Try

        Return ret

    End Function


End Class
