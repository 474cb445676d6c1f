' Event handlers for the security form's user and group permission grids and three of its
' checkboxes. Both grids share each handler; the sender is late-bound under Option Strict Off and
' is told apart by its control name. Entering a cell before "Permiso" moves focus to that column.
' In the user grid, ticking "Permiso" is checked before it is committed. Each value change
' recolours the grid and updates the permissions unless bUpdatando is set.
Option Strict Off
Option Explicit On
Partial Public Class frmSeguretat
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Grid column positions; members take values 0 to 5 in declaration order.
    ''' </summary>
    Private Enum enumColumnaPermisos
        ColNomTasca
        ColPermiso
        ColCodiTasca
        ColUltimNivell
        ColLectura
        ColBookmark
    End Enum

    ''
    '' Esdeveniments especifics de les grids
    ''

    Private Sub GridControlPermisosGrupo_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GridControlPermisosUsuario.CellEnter, GridControlPermisosGrupo.CellEnter
        Try
            Dim iCol, iRow As Integer

            ' Despite its name, iCol receives the current row index, passed on as the target row.
            iCol = sender.Rows.IndexOf(sender.CurrentRow)

            ' Focus is kept off columns before "Permiso" by moving it there in the same row; any
            ' error is swallowed.
            If sender.CurrentCell.ColumnIndex < sender.CurrentRow.Cells("Permiso").ColumnIndex Then
                iRow = sender.Rows.GetFirstRow(DataGridViewElementStates.Displayed)
                PasarFocoACelda(sender, sender.columns.indexof(sender.columns("Permiso")), iCol, iRow)
            End If
        Catch
        End Try
    End Sub

    Private Sub GridControlPermisosGrupo_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridControlPermisosUsuario.CurrentCellDirtyStateChanged, GridControlPermisosGrupo.CurrentCellDirtyStateChanged
        Try
            ' Raised when a checkbox is clicked, before the cell is left, so the edit can be
            ' committed or undone at once.
            If sender.IsCurrentCellDirty Then
                Dim bResCanviTasca As Boolean = True

                '' Mira si ha d'entrar a C_MirarPermisosTascaAdherida
                If sender.name = "GridControlPermisosUsuario" And sender.CurrentCell.ColumnIndex = sender.CurrentRow.Cells("Permiso").ColumnIndex Then
                    ' Only granting a permission needs ControlActualizarPermisosUsuarioGrupo;
                    ' clearing one commits directly.
                    If sender.currentrow.cells("Permiso").value Then
                        bResCanviTasca = ControlActualizarPermisosUsuarioGrupo()
                    End If

                    If bResCanviTasca Then
                        ' Committing raises CellValueChanged; CancelEdit restores the previous
                        ' value, so a refused grant leaves the box unticked.
                        sender.CommitEdit(DataGridViewDataErrorContexts.Commit)
                    Else
                        sender.canceledit()
                    End If
                End If
            End If
        Catch
        End Try
    End Sub

    Private Sub GridControlPermisosGrupo_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GridControlPermisosUsuario.CellValueChanged, GridControlPermisosGrupo.CellValueChanged
        Try
            If Not bUpdatando Then
                If sender.CurrentCell.ColumnIndex = sender.CurrentRow.Cells("Permiso").ColumnIndex Then
                    ColorearPermisos(sender, False)
                End If
                ' The grid name selects the security type, e.g. a change in
                ' GridControlPermisosGrupo updates TipoGrupo.
                ActualizarPermisos(IIf(sender.name = "GridControlPermisosUsuario", Aplicacion.enumTipoSeguridad.TipoUsuario, Aplicacion.enumTipoSeguridad.TipoGrupo))
            End If
        Catch
        End Try
    End Sub

    Private Sub CheckBoxExpandirPermisosGrupo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxExpandirPermisosUsuario.CheckedChanged, CheckBoxExpandirPermisosGrupo.CheckedChanged, CheckBoxActivarSeguretat.CheckedChanged
        Dim oGrup As cGrup
        Dim oUsu As CUsuari

        Select Case sender.name
            Case "CheckBoxExpandirPermisosUsuario"
                If ListUsuarios.SelectedItems.Count > 0 Then
                    ' Looks up the user by the text of the first selected item; with nothing
                    ' selected, the table is not reloaded.
                    oUsu = UsuarisAplicacio.Usuaris.Item(ListUsuarios.Items.Item(ListUsuarios.SelectedIndices(0)).Text)
                    M_CargarTabla_Permisos(Aplicacion.enumTipoSeguridad.TipoUsuario, oUsu.Permisos)
                End If
            Case "CheckBoxExpandirPermisosGrupo"
                If ListGrupos.SelectedItems.Count > 0 Then
                    oGrup = GrupsAplicacio.Grups.Item(ListGrupos.Items.Item(ListGrupos.SelectedIndices(0)).Text)
                    M_CargarTabla_Permisos(Aplicacion.enumTipoSeguridad.TipoGrupo, oGrup.Permisos)
                End If
            Case "CheckBoxActivarSeguretat"
                ' While bPrimeraCarrega and bChkCarregarSistemaSeguretat are both set, a change
                ' only clears the latter flag; any later toggle enables btGrabar.
                If bPrimeraCarrega And bChkCarregarSistemaSeguretat Then
                    bChkCarregarSistemaSeguretat = False
                Else
                    Aplicacion.HabilitarControl(btGrabar, True)
                End If
        End Select
    End Sub

    Private Sub TabUsuarios_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabUsuarios.Click
    End Sub

End Class
