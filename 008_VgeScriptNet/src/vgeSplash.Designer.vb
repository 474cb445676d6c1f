<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class vgeSplash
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(vgeSplash))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pbFAILED0 = New System.Windows.Forms.PictureBox()
        Me.pbOK0 = New System.Windows.Forms.PictureBox()
        Me.lbinfo0 = New System.Windows.Forms.Label()
        Me.pbFAILED5 = New System.Windows.Forms.PictureBox()
        Me.pbOK5 = New System.Windows.Forms.PictureBox()
        Me.pbFAILED4 = New System.Windows.Forms.PictureBox()
        Me.pbOK4 = New System.Windows.Forms.PictureBox()
        Me.pbFAILED2 = New System.Windows.Forms.PictureBox()
        Me.pbOK2 = New System.Windows.Forms.PictureBox()
        Me.pbFAILED1 = New System.Windows.Forms.PictureBox()
        Me.pbOK1 = New System.Windows.Forms.PictureBox()
        Me.lbinfo5 = New System.Windows.Forms.Label()
        Me.lbinfo3 = New System.Windows.Forms.Label()
        Me.lbinfo4 = New System.Windows.Forms.Label()
        Me.lbinfo1 = New System.Windows.Forms.Label()
        Me.pbFAILED3 = New System.Windows.Forms.PictureBox()
        Me.lbinfo2 = New System.Windows.Forms.Label()
        Me.pbOK3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lbinf = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        CType(Me.pbFAILED0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbOK0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbFAILED5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbOK5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbFAILED4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbOK4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbFAILED2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbOK2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbFAILED1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbOK1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbFAILED3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbOK3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Panel1.Controls.Add(Me.pbFAILED0)
        Me.Panel1.Controls.Add(Me.pbOK0)
        Me.Panel1.Controls.Add(Me.lbinfo0)
        Me.Panel1.Controls.Add(Me.pbFAILED5)
        Me.Panel1.Controls.Add(Me.pbOK5)
        Me.Panel1.Controls.Add(Me.pbFAILED4)
        Me.Panel1.Controls.Add(Me.pbOK4)
        Me.Panel1.Controls.Add(Me.pbFAILED2)
        Me.Panel1.Controls.Add(Me.pbOK2)
        Me.Panel1.Controls.Add(Me.pbFAILED1)
        Me.Panel1.Controls.Add(Me.pbOK1)
        Me.Panel1.Controls.Add(Me.lbinfo5)
        Me.Panel1.Controls.Add(Me.lbinfo3)
        Me.Panel1.Controls.Add(Me.lbinfo4)
        Me.Panel1.Controls.Add(Me.lbinfo1)
        Me.Panel1.Controls.Add(Me.pbFAILED3)
        Me.Panel1.Controls.Add(Me.lbinfo2)
        Me.Panel1.Controls.Add(Me.pbOK3)
        Me.Panel1.Location = New System.Drawing.Point(0, 60)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(476, 146)
        Me.Panel1.TabIndex = 0
        '
        'pbFAILED0
        '
        Me.pbFAILED0.Image = CType(resources.GetObject("pbFAILED0.Image"), System.Drawing.Image)
        Me.pbFAILED0.Location = New System.Drawing.Point(450, 9)
        Me.pbFAILED0.Name = "pbFAILED0"
        Me.pbFAILED0.Size = New System.Drawing.Size(18, 20)
        Me.pbFAILED0.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbFAILED0.TabIndex = 20
        Me.pbFAILED0.TabStop = False
        Me.pbFAILED0.Visible = False
        '
        'pbOK0
        '
        Me.pbOK0.Image = Global.VgeScriptNet.My.Resources.Resources.Marcar
        Me.pbOK0.Location = New System.Drawing.Point(426, 9)
        Me.pbOK0.Name = "pbOK0"
        Me.pbOK0.Size = New System.Drawing.Size(18, 20)
        Me.pbOK0.TabIndex = 19
        Me.pbOK0.TabStop = False
        Me.pbOK0.Visible = False
        '
        'lbinfo0
        '
        Me.lbinfo0.AutoSize = True
        Me.lbinfo0.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbinfo0.Location = New System.Drawing.Point(12, 9)
        Me.lbinfo0.Name = "lbinfo0"
        Me.lbinfo0.Size = New System.Drawing.Size(209, 16)
        Me.lbinfo0.TabIndex = 18
        Me.lbinfo0.Text = "Buscando instancias instaladas ..."
        Me.lbinfo0.Visible = False
        '
        'pbFAILED5
        '
        Me.pbFAILED5.Image = CType(resources.GetObject("pbFAILED5.Image"), System.Drawing.Image)
        Me.pbFAILED5.Location = New System.Drawing.Point(450, 109)
        Me.pbFAILED5.Name = "pbFAILED5"
        Me.pbFAILED5.Size = New System.Drawing.Size(18, 20)
        Me.pbFAILED5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbFAILED5.TabIndex = 17
        Me.pbFAILED5.TabStop = False
        Me.pbFAILED5.Visible = False
        '
        'pbOK5
        '
        Me.pbOK5.Image = Global.VgeScriptNet.My.Resources.Resources.Marcar
        Me.pbOK5.Location = New System.Drawing.Point(426, 109)
        Me.pbOK5.Name = "pbOK5"
        Me.pbOK5.Size = New System.Drawing.Size(18, 20)
        Me.pbOK5.TabIndex = 16
        Me.pbOK5.TabStop = False
        Me.pbOK5.Visible = False
        '
        'pbFAILED4
        '
        Me.pbFAILED4.Image = CType(resources.GetObject("pbFAILED4.Image"), System.Drawing.Image)
        Me.pbFAILED4.Location = New System.Drawing.Point(450, 89)
        Me.pbFAILED4.Name = "pbFAILED4"
        Me.pbFAILED4.Size = New System.Drawing.Size(18, 20)
        Me.pbFAILED4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbFAILED4.TabIndex = 15
        Me.pbFAILED4.TabStop = False
        Me.pbFAILED4.Visible = False
        '
        'pbOK4
        '
        Me.pbOK4.Image = Global.VgeScriptNet.My.Resources.Resources.Marcar
        Me.pbOK4.Location = New System.Drawing.Point(426, 89)
        Me.pbOK4.Name = "pbOK4"
        Me.pbOK4.Size = New System.Drawing.Size(18, 20)
        Me.pbOK4.TabIndex = 14
        Me.pbOK4.TabStop = False
        Me.pbOK4.Visible = False
        '
        'pbFAILED2
        '
        Me.pbFAILED2.Image = CType(resources.GetObject("pbFAILED2.Image"), System.Drawing.Image)
        Me.pbFAILED2.Location = New System.Drawing.Point(450, 49)
        Me.pbFAILED2.Name = "pbFAILED2"
        Me.pbFAILED2.Size = New System.Drawing.Size(18, 20)
        Me.pbFAILED2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbFAILED2.TabIndex = 13
        Me.pbFAILED2.TabStop = False
        Me.pbFAILED2.Visible = False
        '
        'pbOK2
        '
        Me.pbOK2.Image = Global.VgeScriptNet.My.Resources.Resources.Marcar
        Me.pbOK2.Location = New System.Drawing.Point(426, 49)
        Me.pbOK2.Name = "pbOK2"
        Me.pbOK2.Size = New System.Drawing.Size(18, 20)
        Me.pbOK2.TabIndex = 12
        Me.pbOK2.TabStop = False
        Me.pbOK2.Visible = False
        '
        'pbFAILED1
        '
        Me.pbFAILED1.Image = CType(resources.GetObject("pbFAILED1.Image"), System.Drawing.Image)
        Me.pbFAILED1.Location = New System.Drawing.Point(450, 29)
        Me.pbFAILED1.Name = "pbFAILED1"
        Me.pbFAILED1.Size = New System.Drawing.Size(18, 20)
        Me.pbFAILED1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbFAILED1.TabIndex = 11
        Me.pbFAILED1.TabStop = False
        Me.pbFAILED1.Visible = False
        '
        'pbOK1
        '
        Me.pbOK1.Image = Global.VgeScriptNet.My.Resources.Resources.Marcar
        Me.pbOK1.Location = New System.Drawing.Point(426, 29)
        Me.pbOK1.Name = "pbOK1"
        Me.pbOK1.Size = New System.Drawing.Size(18, 20)
        Me.pbOK1.TabIndex = 10
        Me.pbOK1.TabStop = False
        Me.pbOK1.Visible = False
        '
        'lbinfo5
        '
        Me.lbinfo5.AutoSize = True
        Me.lbinfo5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbinfo5.Location = New System.Drawing.Point(12, 109)
        Me.lbinfo5.Name = "lbinfo5"
        Me.lbinfo5.Size = New System.Drawing.Size(131, 16)
        Me.lbinfo5.TabIndex = 9
        Me.lbinfo5.Text = "Iniciando servicios ..."
        Me.lbinfo5.Visible = False
        '
        'lbinfo3
        '
        Me.lbinfo3.AutoSize = True
        Me.lbinfo3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbinfo3.Location = New System.Drawing.Point(12, 69)
        Me.lbinfo3.Name = "lbinfo3"
        Me.lbinfo3.Size = New System.Drawing.Size(203, 16)
        Me.lbinfo3.TabIndex = 8
        Me.lbinfo3.Text = "Registrando 'VgeSql2005.DLL' ..."
        Me.lbinfo3.Visible = False
        '
        'lbinfo4
        '
        Me.lbinfo4.AutoSize = True
        Me.lbinfo4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbinfo4.Location = New System.Drawing.Point(12, 89)
        Me.lbinfo4.Name = "lbinfo4"
        Me.lbinfo4.Size = New System.Drawing.Size(348, 16)
        Me.lbinfo4.TabIndex = 7
        Me.lbinfo4.Text = "Seguridad de red (intranet, recurso compartido, firewall) ..."
        Me.lbinfo4.Visible = False
        '
        'lbinfo1
        '
        Me.lbinfo1.AutoSize = True
        Me.lbinfo1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbinfo1.Location = New System.Drawing.Point(12, 29)
        Me.lbinfo1.Name = "lbinfo1"
        Me.lbinfo1.Size = New System.Drawing.Size(141, 16)
        Me.lbinfo1.TabIndex = 6
        Me.lbinfo1.Text = "Instalación Sql Server "
        Me.lbinfo1.Visible = False
        '
        'pbFAILED3
        '
        Me.pbFAILED3.Image = CType(resources.GetObject("pbFAILED3.Image"), System.Drawing.Image)
        Me.pbFAILED3.Location = New System.Drawing.Point(450, 69)
        Me.pbFAILED3.Name = "pbFAILED3"
        Me.pbFAILED3.Size = New System.Drawing.Size(18, 20)
        Me.pbFAILED3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pbFAILED3.TabIndex = 4
        Me.pbFAILED3.TabStop = False
        Me.pbFAILED3.Visible = False
        '
        'lbinfo2
        '
        Me.lbinfo2.AutoSize = True
        Me.lbinfo2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbinfo2.Location = New System.Drawing.Point(12, 49)
        Me.lbinfo2.Name = "lbinfo2"
        Me.lbinfo2.Size = New System.Drawing.Size(160, 16)
        Me.lbinfo2.TabIndex = 3
        Me.lbinfo2.Text = "Configurando SQL Server"
        Me.lbinfo2.Visible = False
        '
        'pbOK3
        '
        Me.pbOK3.Image = Global.VgeScriptNet.My.Resources.Resources.Marcar
        Me.pbOK3.Location = New System.Drawing.Point(426, 69)
        Me.pbOK3.Name = "pbOK3"
        Me.pbOK3.Size = New System.Drawing.Size(18, 20)
        Me.pbOK3.TabIndex = 1
        Me.pbOK3.TabStop = False
        Me.pbOK3.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(476, 60)
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'lbinf
        '
        Me.lbinf.BackColor = System.Drawing.SystemColors.Window
        Me.lbinf.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbinf.Location = New System.Drawing.Point(12, 9)
        Me.lbinf.Name = "lbinf"
        Me.lbinf.Size = New System.Drawing.Size(371, 48)
        Me.lbinf.TabIndex = 3
        Me.lbinf.Text = "Se están está configurando la aplicación para un óptimo funcionamiento, espere p" & _
            "or favor ..."
        '
        'vgeSplash
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(474, 198)
        Me.Controls.Add(Me.lbinf)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "vgeSplash"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configurando TelviZa para su primer uso"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.pbFAILED0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbOK0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbFAILED5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbOK5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbFAILED4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbOK4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbFAILED2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbOK2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbFAILED1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbOK1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbFAILED3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbOK3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pbOK3 As System.Windows.Forms.PictureBox
    Friend WithEvents lbinfo2 As System.Windows.Forms.Label
    Friend WithEvents pbFAILED3 As System.Windows.Forms.PictureBox
    Friend WithEvents lbinfo3 As System.Windows.Forms.Label
    Friend WithEvents lbinfo4 As System.Windows.Forms.Label
    Friend WithEvents lbinfo1 As System.Windows.Forms.Label
    Friend WithEvents lbinfo5 As System.Windows.Forms.Label
    Friend WithEvents pbFAILED5 As System.Windows.Forms.PictureBox
    Friend WithEvents pbOK5 As System.Windows.Forms.PictureBox
    Friend WithEvents pbFAILED4 As System.Windows.Forms.PictureBox
    Friend WithEvents pbOK4 As System.Windows.Forms.PictureBox
    Friend WithEvents pbFAILED2 As System.Windows.Forms.PictureBox
    Friend WithEvents pbOK2 As System.Windows.Forms.PictureBox
    Friend WithEvents pbFAILED1 As System.Windows.Forms.PictureBox
    Friend WithEvents pbOK1 As System.Windows.Forms.PictureBox
    Friend WithEvents pbFAILED0 As System.Windows.Forms.PictureBox
    Friend WithEvents pbOK0 As System.Windows.Forms.PictureBox
    Friend WithEvents lbinfo0 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lbinf As System.Windows.Forms.Label
End Class
