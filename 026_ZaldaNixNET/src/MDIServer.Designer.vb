<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MDIServer
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.MnStrip = New System.Windows.Forms.MenuStrip
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ActivarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.IniciarServicioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DetenerServicioToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TmrTracker = New System.Windows.Forms.Timer(Me.components)
        Me.MnStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'MnStrip
        '
        Me.MnStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.ToolStripMenuItem2})
        Me.MnStrip.Location = New System.Drawing.Point(0, 0)
        Me.MnStrip.MdiWindowListItem = Me.ToolStripMenuItem2
        Me.MnStrip.Name = "MnStrip"
        Me.MnStrip.Size = New System.Drawing.Size(1024, 24)
        Me.MnStrip.TabIndex = 0
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Text = "&Archivo"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Text = "&Ventanas"
        '
        'ActivarToolStripMenuItem
        '
        Me.ActivarToolStripMenuItem.Name = "ActivarToolStripMenuItem"
        Me.ActivarToolStripMenuItem.Text = "Activar"
        '
        'IniciarServicioToolStripMenuItem
        '
        Me.IniciarServicioToolStripMenuItem.Name = "IniciarServicioToolStripMenuItem"
        Me.IniciarServicioToolStripMenuItem.Text = "Iniciar servicio"
        '
        'DetenerServicioToolStripMenuItem
        '
        Me.DetenerServicioToolStripMenuItem.Name = "DetenerServicioToolStripMenuItem"
        Me.DetenerServicioToolStripMenuItem.Text = "Detener servicio"
        '
        'Timer1
        '
        Me.Timer1.Interval = 5000
        '
        'TmrTracker
        '
        Me.TmrTracker.Interval = 2000
        '
        'MDIServer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1024, 700)
        Me.Controls.Add(Me.MnStrip)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MnStrip
        Me.Name = "MDIServer"
        Me.Text = "ZaldaNix"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MnStrip.ResumeLayout(False)
        Me.MnStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MnStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents TmrTracker As System.Windows.Forms.Timer
    Friend WithEvents ActivarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IniciarServicioToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DetenerServicioToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
