<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmActivar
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmActivar))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lbCopyRight = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtRegistro = New System.Windows.Forms.TextBox()
        Me.txtSerie = New System.Windows.Forms.TextBox()
        Me.txtUsuario = New System.Windows.Forms.TextBox()
        Me.txtEmpresa = New System.Windows.Forms.TextBox()
        Me.btCopiar1 = New System.Windows.Forms.Button()
        Me.BtCancelar = New System.Windows.Forms.Button()
        Me.BtAceptar = New System.Windows.Forms.Button()
        Me.lblInfRegistro = New System.Windows.Forms.Label()
        Me.lbComoActivar = New System.Windows.Forms.Label()
        Me.lblOnline = New System.Windows.Forms.Label()
        Me.txtClaveActivacion = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.btCopiar2 = New System.Windows.Forms.Button()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(400, 103)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'lbCopyRight
        '
        Me.lbCopyRight.AutoSize = True
        Me.lbCopyRight.BackColor = System.Drawing.Color.White
        Me.lbCopyRight.Font = New System.Drawing.Font("Century Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbCopyRight.Location = New System.Drawing.Point(111, 74)
        Me.lbCopyRight.Name = "lbCopyRight"
        Me.lbCopyRight.Size = New System.Drawing.Size(281, 17)
        Me.lbCopyRight.TabIndex = 1
        Me.lbCopyRight.Text = "Copyright© 1995-2011 TelviZa Software, s.l."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 145)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Empresa"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 170)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(43, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Usuario"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 195)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(84, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Número de serie"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 220)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(96, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Número de registro"
        '
        'txtRegistro
        '
        Me.txtRegistro.Enabled = False
        Me.txtRegistro.Location = New System.Drawing.Point(114, 215)
        Me.txtRegistro.Name = "txtRegistro"
        Me.txtRegistro.Size = New System.Drawing.Size(187, 20)
        Me.txtRegistro.TabIndex = 3
        '
        'txtSerie
        '
        Me.txtSerie.Enabled = False
        Me.txtSerie.Location = New System.Drawing.Point(114, 189)
        Me.txtSerie.Name = "txtSerie"
        Me.txtSerie.Size = New System.Drawing.Size(187, 20)
        Me.txtSerie.TabIndex = 2
        '
        'txtUsuario
        '
        Me.txtUsuario.Enabled = False
        Me.txtUsuario.Location = New System.Drawing.Point(114, 163)
        Me.txtUsuario.Name = "txtUsuario"
        Me.txtUsuario.Size = New System.Drawing.Size(276, 20)
        Me.txtUsuario.TabIndex = 1
        '
        'txtEmpresa
        '
        Me.txtEmpresa.Enabled = False
        Me.txtEmpresa.Location = New System.Drawing.Point(114, 137)
        Me.txtEmpresa.Name = "txtEmpresa"
        Me.txtEmpresa.Size = New System.Drawing.Size(276, 20)
        Me.txtEmpresa.TabIndex = 0
        '
        'btCopiar1
        '
        Me.btCopiar1.Image = CType(resources.GetObject("btCopiar1.Image"), System.Drawing.Image)
        Me.btCopiar1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btCopiar1.Location = New System.Drawing.Point(307, 188)
        Me.btCopiar1.Name = "btCopiar1"
        Me.btCopiar1.Size = New System.Drawing.Size(83, 23)
        Me.btCopiar1.TabIndex = 5
        Me.btCopiar1.Text = "Copiar"
        Me.btCopiar1.UseVisualStyleBackColor = True
        '
        'BtCancelar
        '
        Me.BtCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtCancelar.Image = CType(resources.GetObject("BtCancelar.Image"), System.Drawing.Image)
        Me.BtCancelar.Location = New System.Drawing.Point(293, 350)
        Me.BtCancelar.Name = "BtCancelar"
        Me.BtCancelar.Size = New System.Drawing.Size(97, 50)
        Me.BtCancelar.TabIndex = 7
        Me.BtCancelar.Text = "Cancelar"
        Me.BtCancelar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BtCancelar.UseVisualStyleBackColor = True
        '
        'BtAceptar
        '
        Me.BtAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtAceptar.Image = CType(resources.GetObject("BtAceptar.Image"), System.Drawing.Image)
        Me.BtAceptar.Location = New System.Drawing.Point(190, 349)
        Me.BtAceptar.Name = "BtAceptar"
        Me.BtAceptar.Size = New System.Drawing.Size(97, 51)
        Me.BtAceptar.TabIndex = 6
        Me.BtAceptar.Text = "Aceptar"
        Me.BtAceptar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BtAceptar.UseVisualStyleBackColor = True
        '
        'lblInfRegistro
        '
        Me.lblInfRegistro.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfRegistro.Location = New System.Drawing.Point(7, 103)
        Me.lblInfRegistro.Name = "lblInfRegistro"
        Me.lblInfRegistro.Size = New System.Drawing.Size(383, 30)
        Me.lblInfRegistro.TabIndex = 36
        Me.lblInfRegistro.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbComoActivar
        '
        Me.lbComoActivar.AutoSize = True
        Me.lbComoActivar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lbComoActivar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbComoActivar.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lbComoActivar.Location = New System.Drawing.Point(258, 320)
        Me.lbComoActivar.Name = "lbComoActivar"
        Me.lbComoActivar.Size = New System.Drawing.Size(125, 13)
        Me.lbComoActivar.TabIndex = 2
        Me.lbComoActivar.Text = "Cómo activar el producto"
        '
        'lblOnline
        '
        Me.lblOnline.AutoSize = True
        Me.lblOnline.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblOnline.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOnline.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblOnline.Location = New System.Drawing.Point(9, 383)
        Me.lblOnline.Name = "lblOnline"
        Me.lblOnline.Size = New System.Drawing.Size(79, 13)
        Me.lblOnline.TabIndex = 38
        Me.lblOnline.Text = "Registro Online"
        '
        'txtClaveActivacion
        '
        Me.txtClaveActivacion.Location = New System.Drawing.Point(171, 272)
        Me.txtClaveActivacion.Name = "txtClaveActivacion"
        Me.txtClaveActivacion.Size = New System.Drawing.Size(219, 20)
        Me.txtClaveActivacion.TabIndex = 4
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 277)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(156, 13)
        Me.Label5.TabIndex = 40
        Me.Label5.Text = "Introduzca clave de activación:"
        '
        'btCopiar2
        '
        Me.btCopiar2.Image = CType(resources.GetObject("btCopiar2.Image"), System.Drawing.Image)
        Me.btCopiar2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btCopiar2.Location = New System.Drawing.Point(307, 214)
        Me.btCopiar2.Name = "btCopiar2"
        Me.btCopiar2.Size = New System.Drawing.Size(83, 23)
        Me.btCopiar2.TabIndex = 41
        Me.btCopiar2.Text = "Copiar"
        Me.btCopiar2.UseVisualStyleBackColor = True
        '
        'frmActivar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(400, 403)
        Me.Controls.Add(Me.btCopiar2)
        Me.Controls.Add(Me.txtClaveActivacion)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lbComoActivar)
        Me.Controls.Add(Me.lblOnline)
        Me.Controls.Add(Me.lblInfRegistro)
        Me.Controls.Add(Me.BtCancelar)
        Me.Controls.Add(Me.BtAceptar)
        Me.Controls.Add(Me.btCopiar1)
        Me.Controls.Add(Me.txtEmpresa)
        Me.Controls.Add(Me.txtUsuario)
        Me.Controls.Add(Me.txtSerie)
        Me.Controls.Add(Me.txtRegistro)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lbCopyRight)
        Me.Controls.Add(Me.PictureBox1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmActivar"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Activar producto"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lbCopyRight As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtRegistro As System.Windows.Forms.TextBox
    Friend WithEvents txtSerie As System.Windows.Forms.TextBox
    Friend WithEvents txtUsuario As System.Windows.Forms.TextBox
    Friend WithEvents txtEmpresa As System.Windows.Forms.TextBox
    Friend WithEvents btCopiar1 As System.Windows.Forms.Button
    Friend WithEvents BtCancelar As System.Windows.Forms.Button
    Friend WithEvents BtAceptar As System.Windows.Forms.Button
    Friend WithEvents lblInfRegistro As System.Windows.Forms.Label
    Friend WithEvents lbComoActivar As System.Windows.Forms.Label
    Friend WithEvents lblOnline As System.Windows.Forms.Label
    Friend WithEvents txtClaveActivacion As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btCopiar2 As System.Windows.Forms.Button
End Class
