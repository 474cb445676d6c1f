<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAdjuntarDemos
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAdjuntarDemos))
        Me.ckDemoTC = New System.Windows.Forms.CheckBox()
        Me.ckDemoGP = New System.Windows.Forms.CheckBox()
        Me.ckVGE_HS = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.BtCancelar = New System.Windows.Forms.Button()
        Me.BtAceptar = New System.Windows.Forms.Button()
        Me.PiTC = New System.Windows.Forms.PictureBox()
        Me.PiGP = New System.Windows.Forms.PictureBox()
        Me.PiHS = New System.Windows.Forms.PictureBox()
        Me.PiOkTC = New System.Windows.Forms.PictureBox()
        Me.PiOkGP = New System.Windows.Forms.PictureBox()
        Me.PiOkHS = New System.Windows.Forms.PictureBox()
        Me.PiKOTC = New System.Windows.Forms.PictureBox()
        Me.PiKOGP = New System.Windows.Forms.PictureBox()
        Me.PiKOHS = New System.Windows.Forms.PictureBox()
        CType(Me.PiTC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiGP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiHS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiOkTC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiOkGP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiOkHS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiKOTC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiKOGP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiKOHS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ckDemoTC
        '
        Me.ckDemoTC.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckDemoTC.Checked = True
        Me.ckDemoTC.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ckDemoTC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckDemoTC.Location = New System.Drawing.Point(4, 28)
        Me.ckDemoTC.Name = "ckDemoTC"
        Me.ckDemoTC.Size = New System.Drawing.Size(102, 19)
        Me.ckDemoTC.TabIndex = 1
        Me.ckDemoTC.Text = "DemoTC"
        Me.ckDemoTC.UseVisualStyleBackColor = True
        '
        'ckDemoGP
        '
        Me.ckDemoGP.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckDemoGP.Checked = True
        Me.ckDemoGP.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ckDemoGP.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckDemoGP.Location = New System.Drawing.Point(4, 53)
        Me.ckDemoGP.Name = "ckDemoGP"
        Me.ckDemoGP.Size = New System.Drawing.Size(102, 19)
        Me.ckDemoGP.TabIndex = 2
        Me.ckDemoGP.Text = "DemoGP"
        Me.ckDemoGP.UseVisualStyleBackColor = True
        '
        'ckVGE_HS
        '
        Me.ckVGE_HS.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckVGE_HS.Checked = True
        Me.ckVGE_HS.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ckVGE_HS.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckVGE_HS.Location = New System.Drawing.Point(4, 79)
        Me.ckVGE_HS.Name = "ckVGE_HS"
        Me.ckVGE_HS.Size = New System.Drawing.Size(102, 21)
        Me.ckVGE_HS.TabIndex = 3
        Me.ckVGE_HS.Text = "Vge_HS"
        Me.ckVGE_HS.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label1.Location = New System.Drawing.Point(112, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(330, 16)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Base de datos con tallas, colores y gestión de tiendas"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label2.Location = New System.Drawing.Point(112, 53)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(221, 16)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Base de datos para Gestión Pymes"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label3.Location = New System.Drawing.Point(112, 80)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(192, 16)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Base de datos para hosteleria."
        '
        'BtCancelar
        '
        Me.BtCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtCancelar.Image = CType(resources.GetObject("BtCancelar.Image"), System.Drawing.Image)
        Me.BtCancelar.Location = New System.Drawing.Point(381, 129)
        Me.BtCancelar.Name = "BtCancelar"
        Me.BtCancelar.Size = New System.Drawing.Size(97, 51)
        Me.BtCancelar.TabIndex = 119
        Me.BtCancelar.Text = "Cancelar"
        Me.BtCancelar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BtCancelar.UseVisualStyleBackColor = True
        '
        'BtAceptar
        '
        Me.BtAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtAceptar.Image = CType(resources.GetObject("BtAceptar.Image"), System.Drawing.Image)
        Me.BtAceptar.Location = New System.Drawing.Point(278, 129)
        Me.BtAceptar.Name = "BtAceptar"
        Me.BtAceptar.Size = New System.Drawing.Size(97, 51)
        Me.BtAceptar.TabIndex = 118
        Me.BtAceptar.Text = "Aceptar"
        Me.BtAceptar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BtAceptar.UseVisualStyleBackColor = True
        '
        'PiTC
        '
        Me.PiTC.BackColor = System.Drawing.SystemColors.Control
        Me.PiTC.Image = CType(resources.GetObject("PiTC.Image"), System.Drawing.Image)
        Me.PiTC.Location = New System.Drawing.Point(450, 19)
        Me.PiTC.Name = "PiTC"
        Me.PiTC.Size = New System.Drawing.Size(28, 28)
        Me.PiTC.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiTC.TabIndex = 120
        Me.PiTC.TabStop = False
        Me.PiTC.Visible = False
        '
        'PiGP
        '
        Me.PiGP.BackColor = System.Drawing.SystemColors.Control
        Me.PiGP.Image = CType(resources.GetObject("PiGP.Image"), System.Drawing.Image)
        Me.PiGP.Location = New System.Drawing.Point(450, 44)
        Me.PiGP.Name = "PiGP"
        Me.PiGP.Size = New System.Drawing.Size(28, 28)
        Me.PiGP.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiGP.TabIndex = 121
        Me.PiGP.TabStop = False
        Me.PiGP.Visible = False
        '
        'PiHS
        '
        Me.PiHS.BackColor = System.Drawing.SystemColors.Control
        Me.PiHS.Image = CType(resources.GetObject("PiHS.Image"), System.Drawing.Image)
        Me.PiHS.Location = New System.Drawing.Point(450, 72)
        Me.PiHS.Name = "PiHS"
        Me.PiHS.Size = New System.Drawing.Size(28, 28)
        Me.PiHS.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiHS.TabIndex = 122
        Me.PiHS.TabStop = False
        Me.PiHS.Visible = False
        '
        'PiOkTC
        '
        Me.PiOkTC.BackColor = System.Drawing.SystemColors.Control
        Me.PiOkTC.Image = CType(resources.GetObject("PiOkTC.Image"), System.Drawing.Image)
        Me.PiOkTC.Location = New System.Drawing.Point(450, 20)
        Me.PiOkTC.Name = "PiOkTC"
        Me.PiOkTC.Size = New System.Drawing.Size(24, 24)
        Me.PiOkTC.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiOkTC.TabIndex = 123
        Me.PiOkTC.TabStop = False
        Me.PiOkTC.Visible = False
        '
        'PiOkGP
        '
        Me.PiOkGP.BackColor = System.Drawing.SystemColors.Control
        Me.PiOkGP.Image = CType(resources.GetObject("PiOkGP.Image"), System.Drawing.Image)
        Me.PiOkGP.Location = New System.Drawing.Point(450, 45)
        Me.PiOkGP.Name = "PiOkGP"
        Me.PiOkGP.Size = New System.Drawing.Size(24, 24)
        Me.PiOkGP.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiOkGP.TabIndex = 124
        Me.PiOkGP.TabStop = False
        Me.PiOkGP.Visible = False
        '
        'PiOkHS
        '
        Me.PiOkHS.BackColor = System.Drawing.SystemColors.Control
        Me.PiOkHS.Image = CType(resources.GetObject("PiOkHS.Image"), System.Drawing.Image)
        Me.PiOkHS.Location = New System.Drawing.Point(450, 72)
        Me.PiOkHS.Name = "PiOkHS"
        Me.PiOkHS.Size = New System.Drawing.Size(24, 24)
        Me.PiOkHS.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiOkHS.TabIndex = 125
        Me.PiOkHS.TabStop = False
        Me.PiOkHS.Visible = False
        '
        'PiKOTC
        '
        Me.PiKOTC.BackColor = System.Drawing.SystemColors.Control
        Me.PiKOTC.Image = CType(resources.GetObject("PiKOTC.Image"), System.Drawing.Image)
        Me.PiKOTC.Location = New System.Drawing.Point(450, 20)
        Me.PiKOTC.Name = "PiKOTC"
        Me.PiKOTC.Size = New System.Drawing.Size(24, 24)
        Me.PiKOTC.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiKOTC.TabIndex = 126
        Me.PiKOTC.TabStop = False
        Me.PiKOTC.Visible = False
        '
        'PiKOGP
        '
        Me.PiKOGP.BackColor = System.Drawing.SystemColors.Control
        Me.PiKOGP.Image = CType(resources.GetObject("PiKOGP.Image"), System.Drawing.Image)
        Me.PiKOGP.Location = New System.Drawing.Point(450, 48)
        Me.PiKOGP.Name = "PiKOGP"
        Me.PiKOGP.Size = New System.Drawing.Size(24, 24)
        Me.PiKOGP.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiKOGP.TabIndex = 127
        Me.PiKOGP.TabStop = False
        Me.PiKOGP.Visible = False
        '
        'PiKOHS
        '
        Me.PiKOHS.BackColor = System.Drawing.SystemColors.Control
        Me.PiKOHS.Image = CType(resources.GetObject("PiKOHS.Image"), System.Drawing.Image)
        Me.PiKOHS.Location = New System.Drawing.Point(450, 75)
        Me.PiKOHS.Name = "PiKOHS"
        Me.PiKOHS.Size = New System.Drawing.Size(24, 24)
        Me.PiKOHS.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiKOHS.TabIndex = 128
        Me.PiKOHS.TabStop = False
        Me.PiKOHS.Visible = False
        '
        'frmAdjuntarDemos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(490, 185)
        Me.Controls.Add(Me.PiKOHS)
        Me.Controls.Add(Me.PiKOGP)
        Me.Controls.Add(Me.PiKOTC)
        Me.Controls.Add(Me.PiOkHS)
        Me.Controls.Add(Me.PiOkGP)
        Me.Controls.Add(Me.PiOkTC)
        Me.Controls.Add(Me.PiHS)
        Me.Controls.Add(Me.PiGP)
        Me.Controls.Add(Me.PiTC)
        Me.Controls.Add(Me.BtCancelar)
        Me.Controls.Add(Me.BtAceptar)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ckVGE_HS)
        Me.Controls.Add(Me.ckDemoGP)
        Me.Controls.Add(Me.ckDemoTC)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAdjuntarDemos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Adjuntar automáticamente bases de datos ejemplo de TelviZa"
        Me.TopMost = True
        CType(Me.PiTC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiGP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiHS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiOkTC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiOkGP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiOkHS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiKOTC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiKOGP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiKOHS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ckDemoTC As System.Windows.Forms.CheckBox
    Friend WithEvents ckDemoGP As System.Windows.Forms.CheckBox
    Friend WithEvents ckVGE_HS As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents BtCancelar As System.Windows.Forms.Button
    Friend WithEvents BtAceptar As System.Windows.Forms.Button
    Friend WithEvents PiTC As System.Windows.Forms.PictureBox
    Friend WithEvents PiGP As System.Windows.Forms.PictureBox
    Friend WithEvents PiHS As System.Windows.Forms.PictureBox
    Friend WithEvents PiOkTC As System.Windows.Forms.PictureBox
    Friend WithEvents PiOkGP As System.Windows.Forms.PictureBox
    Friend WithEvents PiOkHS As System.Windows.Forms.PictureBox
    Friend WithEvents PiKOTC As System.Windows.Forms.PictureBox
    Friend WithEvents PiKOGP As System.Windows.Forms.PictureBox
    Friend WithEvents PiKOHS As System.Windows.Forms.PictureBox
End Class
