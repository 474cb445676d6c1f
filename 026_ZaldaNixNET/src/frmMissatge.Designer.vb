<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMissatge
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMissatge))
        Me.LbMissatge1 = New System.Windows.Forms.Label
        Me.LbMissatge3 = New System.Windows.Forms.Label
        Me.LbMissatge2 = New System.Windows.Forms.Label
        Me.Imatge = New System.Windows.Forms.PictureBox
        CType(Me.Imatge, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LbMissatge1
        '
        Me.LbMissatge1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbMissatge1.ForeColor = System.Drawing.SystemColors.Desktop
        Me.LbMissatge1.Location = New System.Drawing.Point(58, 9)
        Me.LbMissatge1.Name = "LbMissatge1"
        Me.LbMissatge1.Size = New System.Drawing.Size(419, 35)
        Me.LbMissatge1.TabIndex = 41
        Me.LbMissatge1.Tag = ""
        Me.LbMissatge1.Text = "Mensaje1"
        '
        'LbMissatge3
        '
        Me.LbMissatge3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbMissatge3.ForeColor = System.Drawing.SystemColors.Desktop
        Me.LbMissatge3.Location = New System.Drawing.Point(59, 79)
        Me.LbMissatge3.Name = "LbMissatge3"
        Me.LbMissatge3.Size = New System.Drawing.Size(418, 21)
        Me.LbMissatge3.TabIndex = 42
        Me.LbMissatge3.Tag = ""
        Me.LbMissatge3.Text = "Mensaje3"
        '
        'LbMissatge2
        '
        Me.LbMissatge2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbMissatge2.ForeColor = System.Drawing.SystemColors.Desktop
        Me.LbMissatge2.Location = New System.Drawing.Point(59, 48)
        Me.LbMissatge2.Name = "LbMissatge2"
        Me.LbMissatge2.Size = New System.Drawing.Size(418, 26)
        Me.LbMissatge2.TabIndex = 43
        Me.LbMissatge2.Tag = ""
        Me.LbMissatge2.Text = "Mensaje2"
        '
        'Imatge
        '
        Me.Imatge.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Imatge.Image = CType(resources.GetObject("Imatge.Image"), System.Drawing.Image)
        Me.Imatge.Location = New System.Drawing.Point(13, 9)
        Me.Imatge.Margin = New System.Windows.Forms.Padding(4)
        Me.Imatge.Name = "Imatge"
        Me.Imatge.Size = New System.Drawing.Size(24, 24)
        Me.Imatge.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Imatge.TabIndex = 199
        Me.Imatge.TabStop = False
        Me.Imatge.Visible = False
        '
        'frmMissatge
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(489, 128)
        Me.ControlBox = False
        Me.Controls.Add(Me.Imatge)
        Me.Controls.Add(Me.LbMissatge2)
        Me.Controls.Add(Me.LbMissatge3)
        Me.Controls.Add(Me.LbMissatge1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMissatge"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Aviso"
        CType(Me.Imatge, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LbMissatge1 As System.Windows.Forms.Label
    Friend WithEvents LbMissatge3 As System.Windows.Forms.Label
    Friend WithEvents LbMissatge2 As System.Windows.Forms.Label
    Friend WithEvents Imatge As System.Windows.Forms.PictureBox
End Class
