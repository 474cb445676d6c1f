''' <summary>
''' Acts as an MDI parent: paired menu and toolbar entries each open a new management, transfer or
''' maintenance form inside it, and other menu items arrange the open children, close them or close
''' this window.
''' </summary>
Public Class MDISQL

    ''' <summary>
    ''' Counts child forms opened since this window was created; closing a child never lowers it.
    ''' </summary>
    Private m_ChildFormNumber As Integer

    Private Sub CargarManagement(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuManagement.Click, ToolManagement.Click
        ' A new instance is built on every click, so repeated clicks open several copies.
        Dim ChildForm As New frmManagement
        ' Setting MdiParent before Show makes the form open inside this window instead of as a
        ' separate top-level one.
        ChildForm.MdiParent = Me
        m_ChildFormNumber += 1
        ChildForm.Show()
    End Sub

    Private Sub CargarTraspaso(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuTraspaso.Click, ToolTraspaso.Click
        Dim ChildForm As New frmTraspaso
        ChildForm.MdiParent = Me
        m_ChildFormNumber += 1
        ChildForm.Show()
    End Sub

    Private Sub ToolMantenimiento_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuMantenimiento.Click, ToolMantenimiento.Click
        Dim ChildForm As New frmMantenimiento
        ChildForm.MdiParent = Me
        m_ChildFormNumber += 1
        ChildForm.Show()
    End Sub

    Private Sub ExitToolsStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click, ToolSalir.Click
        ' Closing the parent also closes every open child form.
        Me.Close()
    End Sub

    Private Sub CascadeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CascadeToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.Cascade)
    End Sub

    Private Sub TileVerticalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TileVerticalToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.TileVertical)
    End Sub

    Private Sub TileHorizontalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TileHorizontalToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.TileHorizontal)
    End Sub

    Private Sub ArrangeIconsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ArrangeIconsToolStripMenuItem.Click
        ' Only minimized children are affected, with their icons lined up along the bottom.
        Me.LayoutMdi(MdiLayout.ArrangeIcons)
    End Sub

    Private Sub CloseAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseAllToolStripMenuItem.Click
        ' Cerrar todos los formularios secundarios del principal.
        For Each ChildForm As Form In Me.MdiChildren
            ' MdiChildren returns a new array, so closing forms here does not disturb the loop.
            ChildForm.Close()
        Next
    End Sub

End Class
