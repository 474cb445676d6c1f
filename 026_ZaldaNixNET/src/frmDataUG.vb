''' <summary>
''' Selección del usuario (ModeFuncionament = 0) o del grupo (ModeFuncionament = 1) del que se copian
''' los permisos. El usuario o grupo de origen no se muestra.
''' </summary>
Public Class frmDataUG

    ''' <summary>
    ''' 0 lists users and fills UsuariSeleccionat. Any other value lists groups and fills
    ''' GrupSeleccionat.
    ''' </summary>
    Public ModeFuncionament As Integer
    Public UsuariOrigen As String = ""
    Public GrupOrigen As String = ""
    Public UsuarisAplicacio As cUsuaris
    Public GrupsAplicacio As cGrups
    Public UsuariSeleccionat As String = ""
    Public GrupSeleccionat As String = ""

    Private Sub frmDataUG_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim oGrup As cGrup
        Dim oItem As ListViewItem

        If ModeFuncionament = 0 Then
            Me.Text = "Copiar permisos de usuario"
            UsuarisAplicacio.MostrarUsuaris(ListaUG, Nothing, UsuariOrigen)
        Else
            Me.Text = "Copiar permisos de grupo"
            With ListaUG
                .Clear()
                .Columns.Add("Código", 100)
                .Columns.Add("Nombre", 300)
                ' Ascending sorting orders the items by their text, which is the group code.
                .Sorting = SortOrder.Ascending
                For Each oGrup In GrupsAplicacio.Grups
                    ' The comparison ignores case, so a group whose code differs from GrupOrigen
                    ' only in case is also left out.
                    If UCase(oGrup.CodiGrup) <> UCase(GrupOrigen) Then
                        ' Each item's Name is its group code, which btAceptar reads back as the
                        ' selection.
                        oItem = .Items.Add(oGrup.CodiGrup, oGrup.CodiGrup, 0)
                        oItem.SubItems.Add(oGrup.Nom)
                    End If
                Next
            End With
        End If
    End Sub

    Private Sub btAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancelar.Click, btAceptar.Click
        Select Case UCase(sender.name)
            Case UCase("btAceptar")
                ' With nothing selected, a warning shows and the dialog stays open.
                If ListaUG.SelectedItems.Count = 0 Then
                    MsgBox("Debe seleccionar un elemento de la lista.", MsgBoxStyle.Exclamation, Traducir("Aviso"))
                    Exit Sub
                End If
                If ModeFuncionament = 0 Then
                    ' Only the first selected item is used.
                    UsuariSeleccionat = ListaUG.SelectedItems(0).Name
                Else
                    GrupSeleccionat = ListaUG.SelectedItems(0).Name
                End If
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Case UCase("btCancelar")
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End Select
    End Sub

    Private Sub ListaUG_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListaUG.DoubleClick
        ' A double-click goes through the accept button, so the same empty-selection check and
        ' result apply.
        btAceptar.PerformClick()
    End Sub

End Class
