Partial Class BarraMesas
    Inherits DevExpress.XtraEditors.XtraUserControl

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' The IContainer is required by the Windows Form Designer.
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'BarraMesas
        '
        Me.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.Appearance.Options.UseBackColor = True
        Me.DoubleBuffered = True
        Me.Name = "BarraMesas"
        Me.Size = New System.Drawing.Size(200, 72)
        Me.ResumeLayout(False)

    End Sub

End Class
