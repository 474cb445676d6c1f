<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAvisoSincronizando
    Inherits DevExpress.XtraEditors.XtraForm

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not components Is Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PBSincronizar = New DevExpress.XtraEditors.ProgressBarControl
        Me.lbSincronizar = New DevExpress.XtraEditors.LabelControl
        CType(Me.PBSincronizar.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PBSincronizar
        '
        Me.PBSincronizar.Location = New System.Drawing.Point(12, 49)
        Me.PBSincronizar.Name = "PBSincronizar"
        Me.PBSincronizar.Size = New System.Drawing.Size(297, 37)
        Me.PBSincronizar.TabIndex = 2
        '
        'lbSincronizar
        '
        Me.lbSincronizar.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSincronizar.Appearance.Options.UseFont = True
        Me.lbSincronizar.Appearance.Options.UseTextOptions = True
        Me.lbSincronizar.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lbSincronizar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.lbSincronizar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.lbSincronizar.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lbSincronizar.Location = New System.Drawing.Point(1, 0)
        Me.lbSincronizar.Name = "lbSincronizar"
        Me.lbSincronizar.Size = New System.Drawing.Size(319, 43)
        Me.lbSincronizar.TabIndex = 3
        Me.lbSincronizar.Text = "[Sincronizando....]"
        '
        'Appearance
        '
        Me.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.Appearance.Options.UseBackColor = True
        '
        'frmAvisoSincronizando
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(321, 100)
        Me.ControlBox = False
        Me.Controls.Add(Me.lbSincronizar)
        Me.Controls.Add(Me.PBSincronizar)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Location = New System.Drawing.Point(100, 200)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAvisoSincronizando"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.TopMost = True
        CType(Me.PBSincronizar.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PBSincronizar As DevExpress.XtraEditors.ProgressBarControl
    Friend WithEvents lbSincronizar As DevExpress.XtraEditors.LabelControl
End Class
