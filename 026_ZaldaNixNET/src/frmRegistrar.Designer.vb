<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegistrar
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRegistrar))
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
        Me.btDemo = New System.Windows.Forms.Button()
        Me.BtCancelar = New System.Windows.Forms.Button()
        Me.BtAceptar = New System.Windows.Forms.Button()
        Me.lblInfRegistro = New System.Windows.Forms.Label()
        Me.PnAcciones = New System.Windows.Forms.GroupBox()
        Me.lbComoRegistrar = New System.Windows.Forms.Label()
        Me.ckActivacion = New System.Windows.Forms.CheckBox()
        Me.ckRegistro = New System.Windows.Forms.CheckBox()
        Me.lblOnline = New System.Windows.Forms.Label()
        Me.lbDomicilio = New System.Windows.Forms.Label()
        Me.txtDomicilio = New System.Windows.Forms.TextBox()
        Me.txtTelf = New System.Windows.Forms.TextBox()
        Me.txtCP = New System.Windows.Forms.TextBox()
        Me.txtPoblacion = New System.Windows.Forms.TextBox()
        Me.lbPoblacion = New System.Windows.Forms.Label()
        Me.lbtel = New System.Windows.Forms.Label()
        Me.lbFax = New System.Windows.Forms.Label()
        Me.txtFax = New System.Windows.Forms.TextBox()
        Me.lbEmail = New System.Windows.Forms.Label()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.lbNegocio = New System.Windows.Forms.Label()
        Me.lbPersona = New System.Windows.Forms.Label()
        Me.txtPersona = New System.Windows.Forms.TextBox()
        Me.cbNegocio = New System.Windows.Forms.ComboBox()
        Me.GBDistribuidor = New System.Windows.Forms.GroupBox()
        Me.txtDisContrato = New System.Windows.Forms.TextBox()
        Me.lbDisContrato = New System.Windows.Forms.Label()
        Me.txtCIF = New System.Windows.Forms.TextBox()
        Me.txtDisCliente = New System.Windows.Forms.TextBox()
        Me.lbCliente = New System.Windows.Forms.Label()
        Me.lbCIF = New System.Windows.Forms.Label()
        Me.btCloud = New System.Windows.Forms.Button()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnAcciones.SuspendLayout()
        Me.GBDistribuidor.SuspendLayout()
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
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 475)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(99, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Número de serie"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(12, 500)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(114, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Número de registro"
        '
        'txtRegistro
        '
        Me.txtRegistro.Enabled = False
        Me.txtRegistro.Location = New System.Drawing.Point(127, 495)
        Me.txtRegistro.Name = "txtRegistro"
        Me.txtRegistro.Size = New System.Drawing.Size(160, 20)
        Me.txtRegistro.TabIndex = 15
        '
        'txtSerie
        '
        Me.txtSerie.Location = New System.Drawing.Point(127, 469)
        Me.txtSerie.Name = "txtSerie"
        Me.txtSerie.Size = New System.Drawing.Size(160, 20)
        Me.txtSerie.TabIndex = 14
        '
        'txtUsuario
        '
        Me.txtUsuario.Location = New System.Drawing.Point(114, 162)
        Me.txtUsuario.MaxLength = 100
        Me.txtUsuario.Name = "txtUsuario"
        Me.txtUsuario.Size = New System.Drawing.Size(276, 20)
        Me.txtUsuario.TabIndex = 1
        '
        'txtEmpresa
        '
        Me.txtEmpresa.Location = New System.Drawing.Point(114, 137)
        Me.txtEmpresa.MaxLength = 100
        Me.txtEmpresa.Name = "txtEmpresa"
        Me.txtEmpresa.Size = New System.Drawing.Size(276, 20)
        Me.txtEmpresa.TabIndex = 0
        '
        'btDemo
        '
        Me.btDemo.Location = New System.Drawing.Point(311, 468)
        Me.btDemo.Name = "btDemo"
        Me.btDemo.Size = New System.Drawing.Size(83, 22)
        Me.btDemo.TabIndex = 18
        Me.btDemo.Text = "Versión demo"
        Me.btDemo.UseVisualStyleBackColor = True
        '
        'BtCancelar
        '
        Me.BtCancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtCancelar.Image = CType(resources.GetObject("BtCancelar.Image"), System.Drawing.Image)
        Me.BtCancelar.Location = New System.Drawing.Point(293, 541)
        Me.BtCancelar.Name = "BtCancelar"
        Me.BtCancelar.Size = New System.Drawing.Size(97, 50)
        Me.BtCancelar.TabIndex = 17
        Me.BtCancelar.Text = "Cancelar"
        Me.BtCancelar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.BtCancelar.UseVisualStyleBackColor = True
        '
        'BtAceptar
        '
        Me.BtAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtAceptar.Image = CType(resources.GetObject("BtAceptar.Image"), System.Drawing.Image)
        Me.BtAceptar.Location = New System.Drawing.Point(190, 540)
        Me.BtAceptar.Name = "BtAceptar"
        Me.BtAceptar.Size = New System.Drawing.Size(97, 51)
        Me.BtAceptar.TabIndex = 16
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
        'PnAcciones
        '
        Me.PnAcciones.Controls.Add(Me.lbComoRegistrar)
        Me.PnAcciones.Controls.Add(Me.ckActivacion)
        Me.PnAcciones.Controls.Add(Me.ckRegistro)
        Me.PnAcciones.Location = New System.Drawing.Point(7, 521)
        Me.PnAcciones.Name = "PnAcciones"
        Me.PnAcciones.Size = New System.Drawing.Size(383, 76)
        Me.PnAcciones.TabIndex = 37
        Me.PnAcciones.TabStop = False
        Me.PnAcciones.Text = "Lista de operaciones pendientes"
        Me.PnAcciones.Visible = False
        '
        'lbComoRegistrar
        '
        Me.lbComoRegistrar.AutoSize = True
        Me.lbComoRegistrar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lbComoRegistrar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbComoRegistrar.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lbComoRegistrar.Location = New System.Drawing.Point(247, 53)
        Me.lbComoRegistrar.Name = "lbComoRegistrar"
        Me.lbComoRegistrar.Size = New System.Drawing.Size(130, 13)
        Me.lbComoRegistrar.TabIndex = 2
        Me.lbComoRegistrar.Text = "Cómo registrar el producto"
        '
        'ckActivacion
        '
        Me.ckActivacion.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckActivacion.Enabled = False
        Me.ckActivacion.Location = New System.Drawing.Point(8, 49)
        Me.ckActivacion.Name = "ckActivacion"
        Me.ckActivacion.Size = New System.Drawing.Size(156, 17)
        Me.ckActivacion.TabIndex = 1
        Me.ckActivacion.Text = "Activación de producto      "
        Me.ckActivacion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ckActivacion.UseVisualStyleBackColor = True
        '
        'ckRegistro
        '
        Me.ckRegistro.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckRegistro.Enabled = False
        Me.ckRegistro.Location = New System.Drawing.Point(8, 24)
        Me.ckRegistro.Name = "ckRegistro"
        Me.ckRegistro.Size = New System.Drawing.Size(156, 17)
        Me.ckRegistro.TabIndex = 0
        Me.ckRegistro.Text = "Registro de producto          "
        Me.ckRegistro.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ckRegistro.UseVisualStyleBackColor = True
        '
        'lblOnline
        '
        Me.lblOnline.AutoSize = True
        Me.lblOnline.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblOnline.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOnline.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblOnline.Location = New System.Drawing.Point(9, 574)
        Me.lblOnline.Name = "lblOnline"
        Me.lblOnline.Size = New System.Drawing.Size(79, 13)
        Me.lblOnline.TabIndex = 38
        Me.lblOnline.Text = "Registro Online"
        '
        'lbDomicilio
        '
        Me.lbDomicilio.AutoSize = True
        Me.lbDomicilio.Location = New System.Drawing.Point(12, 195)
        Me.lbDomicilio.Name = "lbDomicilio"
        Me.lbDomicilio.Size = New System.Drawing.Size(49, 13)
        Me.lbDomicilio.TabIndex = 39
        Me.lbDomicilio.Text = "Domicilio"
        '
        'txtDomicilio
        '
        Me.txtDomicilio.Location = New System.Drawing.Point(114, 187)
        Me.txtDomicilio.MaxLength = 100
        Me.txtDomicilio.Name = "txtDomicilio"
        Me.txtDomicilio.Size = New System.Drawing.Size(276, 20)
        Me.txtDomicilio.TabIndex = 2
        '
        'txtTelf
        '
        Me.txtTelf.AcceptsReturn = True
        Me.txtTelf.Location = New System.Drawing.Point(114, 239)
        Me.txtTelf.MaxLength = 50
        Me.txtTelf.Name = "txtTelf"
        Me.txtTelf.Size = New System.Drawing.Size(107, 20)
        Me.txtTelf.TabIndex = 5
        '
        'txtCP
        '
        Me.txtCP.Location = New System.Drawing.Point(114, 213)
        Me.txtCP.MaxLength = 50
        Me.txtCP.Name = "txtCP"
        Me.txtCP.Size = New System.Drawing.Size(57, 20)
        Me.txtCP.TabIndex = 3
        '
        'txtPoblacion
        '
        Me.txtPoblacion.Location = New System.Drawing.Point(177, 213)
        Me.txtPoblacion.MaxLength = 100
        Me.txtPoblacion.Name = "txtPoblacion"
        Me.txtPoblacion.Size = New System.Drawing.Size(213, 20)
        Me.txtPoblacion.TabIndex = 4
        '
        'lbPoblacion
        '
        Me.lbPoblacion.AutoSize = True
        Me.lbPoblacion.Location = New System.Drawing.Point(12, 220)
        Me.lbPoblacion.Name = "lbPoblacion"
        Me.lbPoblacion.Size = New System.Drawing.Size(54, 13)
        Me.lbPoblacion.TabIndex = 44
        Me.lbPoblacion.Text = "Población"
        '
        'lbtel
        '
        Me.lbtel.AutoSize = True
        Me.lbtel.Location = New System.Drawing.Point(12, 245)
        Me.lbtel.Name = "lbtel"
        Me.lbtel.Size = New System.Drawing.Size(49, 13)
        Me.lbtel.TabIndex = 45
        Me.lbtel.Text = "Teléfono"
        '
        'lbFax
        '
        Me.lbFax.AutoSize = True
        Me.lbFax.Location = New System.Drawing.Point(253, 245)
        Me.lbFax.Name = "lbFax"
        Me.lbFax.Size = New System.Drawing.Size(24, 13)
        Me.lbFax.TabIndex = 46
        Me.lbFax.Text = "Fax"
        '
        'txtFax
        '
        Me.txtFax.AcceptsReturn = True
        Me.txtFax.Location = New System.Drawing.Point(283, 238)
        Me.txtFax.MaxLength = 50
        Me.txtFax.Name = "txtFax"
        Me.txtFax.Size = New System.Drawing.Size(107, 20)
        Me.txtFax.TabIndex = 6
        '
        'lbEmail
        '
        Me.lbEmail.AutoSize = True
        Me.lbEmail.Location = New System.Drawing.Point(12, 270)
        Me.lbEmail.Name = "lbEmail"
        Me.lbEmail.Size = New System.Drawing.Size(32, 13)
        Me.lbEmail.TabIndex = 48
        Me.lbEmail.Text = "Email"
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(114, 264)
        Me.txtEmail.MaxLength = 50
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(276, 20)
        Me.txtEmail.TabIndex = 7
        '
        'lbNegocio
        '
        Me.lbNegocio.AutoSize = True
        Me.lbNegocio.Location = New System.Drawing.Point(12, 320)
        Me.lbNegocio.Name = "lbNegocio"
        Me.lbNegocio.Size = New System.Drawing.Size(86, 13)
        Me.lbNegocio.TabIndex = 50
        Me.lbNegocio.Text = "Tipo de Negocio"
        '
        'lbPersona
        '
        Me.lbPersona.AutoSize = True
        Me.lbPersona.Location = New System.Drawing.Point(12, 295)
        Me.lbPersona.Name = "lbPersona"
        Me.lbPersona.Size = New System.Drawing.Size(91, 13)
        Me.lbPersona.TabIndex = 51
        Me.lbPersona.Text = "Persona contacto"
        '
        'txtPersona
        '
        Me.txtPersona.Location = New System.Drawing.Point(114, 290)
        Me.txtPersona.MaxLength = 50
        Me.txtPersona.Name = "txtPersona"
        Me.txtPersona.Size = New System.Drawing.Size(276, 20)
        Me.txtPersona.TabIndex = 8
        '
        'cbNegocio
        '
        Me.cbNegocio.FormattingEnabled = True
        Me.cbNegocio.Items.AddRange(New Object() {"Arreglos Ropa", "Bares/Cafeterías", "Bazar", "Boutiques", "Carnicerías", "Charcuterías", "Congelados", "Delicatessen", "Deportes", "Dietética y Nutrición", "Discotecas", "Electrodomésticos", "Electrónica / Informática", "Estética", "Fast Foods", "Ferreterías", "Floristerías", "Fotografía", "Fruterías", "Garden", "Hipermercados", "Hogar", "Jugueterías", "Lencerías", "Marroquinería/Complementos", "Muebles y complementos", "Ópticas", "Panaderías", "Parafarmacia", "Pastelerías", "Peluquerías", "Perfumerías", "Pescaderías", "Pirotecnia", "Pizzerías", "Regalo", "Restaurantes", "Ropa Infantil", "Supermercados", "Telefonía", "Textil Hogar", "Tintorerías", "Vinos, cavas, licores...", "Zapaterías", "Otros..."})
        Me.cbNegocio.Location = New System.Drawing.Point(114, 316)
        Me.cbNegocio.MaxLength = 50
        Me.cbNegocio.Name = "cbNegocio"
        Me.cbNegocio.Size = New System.Drawing.Size(276, 21)
        Me.cbNegocio.TabIndex = 9
        '
        'GBDistribuidor
        '
        Me.GBDistribuidor.Controls.Add(Me.txtDisContrato)
        Me.GBDistribuidor.Controls.Add(Me.lbDisContrato)
        Me.GBDistribuidor.Controls.Add(Me.txtCIF)
        Me.GBDistribuidor.Controls.Add(Me.txtDisCliente)
        Me.GBDistribuidor.Controls.Add(Me.lbCliente)
        Me.GBDistribuidor.Controls.Add(Me.lbCIF)
        Me.GBDistribuidor.Location = New System.Drawing.Point(7, 351)
        Me.GBDistribuidor.Name = "GBDistribuidor"
        Me.GBDistribuidor.Size = New System.Drawing.Size(383, 102)
        Me.GBDistribuidor.TabIndex = 10
        Me.GBDistribuidor.TabStop = False
        Me.GBDistribuidor.Text = "Datos distribuidor"
        '
        'txtDisContrato
        '
        Me.txtDisContrato.Location = New System.Drawing.Point(107, 71)
        Me.txtDisContrato.MaxLength = 50
        Me.txtDisContrato.Name = "txtDisContrato"
        Me.txtDisContrato.Size = New System.Drawing.Size(269, 20)
        Me.txtDisContrato.TabIndex = 13
        '
        'lbDisContrato
        '
        Me.lbDisContrato.AutoSize = True
        Me.lbDisContrato.Location = New System.Drawing.Point(7, 75)
        Me.lbDisContrato.Name = "lbDisContrato"
        Me.lbDisContrato.Size = New System.Drawing.Size(101, 13)
        Me.lbDisContrato.TabIndex = 45
        Me.lbDisContrato.Text = "Número de contrato"
        '
        'txtCIF
        '
        Me.txtCIF.Location = New System.Drawing.Point(107, 21)
        Me.txtCIF.MaxLength = 50
        Me.txtCIF.Name = "txtCIF"
        Me.txtCIF.Size = New System.Drawing.Size(269, 20)
        Me.txtCIF.TabIndex = 11
        '
        'txtDisCliente
        '
        Me.txtDisCliente.Location = New System.Drawing.Point(107, 46)
        Me.txtDisCliente.MaxLength = 50
        Me.txtDisCliente.Name = "txtDisCliente"
        Me.txtDisCliente.Size = New System.Drawing.Size(269, 20)
        Me.txtDisCliente.TabIndex = 12
        '
        'lbCliente
        '
        Me.lbCliente.AutoSize = True
        Me.lbCliente.Location = New System.Drawing.Point(7, 50)
        Me.lbCliente.Name = "lbCliente"
        Me.lbCliente.Size = New System.Drawing.Size(89, 13)
        Me.lbCliente.TabIndex = 44
        Me.lbCliente.Text = "Código de cliente"
        '
        'lbCIF
        '
        Me.lbCIF.AutoSize = True
        Me.lbCIF.Location = New System.Drawing.Point(7, 25)
        Me.lbCIF.Name = "lbCIF"
        Me.lbCIF.Size = New System.Drawing.Size(29, 13)
        Me.lbCIF.TabIndex = 43
        Me.lbCIF.Text = "C.I.F"
        '
        'btCloud
        '
        Me.btCloud.Location = New System.Drawing.Point(311, 495)
        Me.btCloud.Name = "btCloud"
        Me.btCloud.Size = New System.Drawing.Size(83, 22)
        Me.btCloud.TabIndex = 52
        Me.btCloud.Text = "Versión Cloud"
        Me.btCloud.UseVisualStyleBackColor = True
        '
        'frmRegistrar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtCancelar
        Me.ClientSize = New System.Drawing.Size(400, 596)
        Me.Controls.Add(Me.btCloud)
        Me.Controls.Add(Me.BtCancelar)
        Me.Controls.Add(Me.BtAceptar)
        Me.Controls.Add(Me.GBDistribuidor)
        Me.Controls.Add(Me.cbNegocio)
        Me.Controls.Add(Me.txtPersona)
        Me.Controls.Add(Me.lbPersona)
        Me.Controls.Add(Me.lbNegocio)
        Me.Controls.Add(Me.txtEmail)
        Me.Controls.Add(Me.lbEmail)
        Me.Controls.Add(Me.txtFax)
        Me.Controls.Add(Me.lbFax)
        Me.Controls.Add(Me.lbtel)
        Me.Controls.Add(Me.lbPoblacion)
        Me.Controls.Add(Me.txtTelf)
        Me.Controls.Add(Me.txtCP)
        Me.Controls.Add(Me.txtPoblacion)
        Me.Controls.Add(Me.txtDomicilio)
        Me.Controls.Add(Me.lbDomicilio)
        Me.Controls.Add(Me.lblOnline)
        Me.Controls.Add(Me.PnAcciones)
        Me.Controls.Add(Me.lblInfRegistro)
        Me.Controls.Add(Me.btDemo)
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
        Me.Name = "frmRegistrar"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Registro de TelviZa"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnAcciones.ResumeLayout(False)
        Me.PnAcciones.PerformLayout()
        Me.GBDistribuidor.ResumeLayout(False)
        Me.GBDistribuidor.PerformLayout()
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
    Friend WithEvents btDemo As System.Windows.Forms.Button
    Friend WithEvents BtCancelar As System.Windows.Forms.Button
    Friend WithEvents BtAceptar As System.Windows.Forms.Button
    Friend WithEvents lblInfRegistro As System.Windows.Forms.Label
    Friend WithEvents PnAcciones As System.Windows.Forms.GroupBox
    Friend WithEvents ckActivacion As System.Windows.Forms.CheckBox
    Friend WithEvents ckRegistro As System.Windows.Forms.CheckBox
    Friend WithEvents lbComoRegistrar As System.Windows.Forms.Label
    Friend WithEvents lblOnline As System.Windows.Forms.Label
    Friend WithEvents lbDomicilio As System.Windows.Forms.Label
    Friend WithEvents txtDomicilio As System.Windows.Forms.TextBox
    Friend WithEvents txtTelf As System.Windows.Forms.TextBox
    Friend WithEvents txtCP As System.Windows.Forms.TextBox
    Friend WithEvents txtPoblacion As System.Windows.Forms.TextBox
    Friend WithEvents lbPoblacion As System.Windows.Forms.Label
    Friend WithEvents lbtel As System.Windows.Forms.Label
    Friend WithEvents lbFax As System.Windows.Forms.Label
    Friend WithEvents txtFax As System.Windows.Forms.TextBox
    Friend WithEvents lbEmail As System.Windows.Forms.Label
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents lbNegocio As System.Windows.Forms.Label
    Friend WithEvents lbPersona As System.Windows.Forms.Label
    Friend WithEvents txtPersona As System.Windows.Forms.TextBox
    Friend WithEvents cbNegocio As System.Windows.Forms.ComboBox
    Friend WithEvents GBDistribuidor As System.Windows.Forms.GroupBox
    Friend WithEvents txtDisContrato As System.Windows.Forms.TextBox
    Friend WithEvents lbDisContrato As System.Windows.Forms.Label
    Friend WithEvents txtCIF As System.Windows.Forms.TextBox
    Friend WithEvents txtDisCliente As System.Windows.Forms.TextBox
    Friend WithEvents lbCliente As System.Windows.Forms.Label
    Friend WithEvents lbCIF As System.Windows.Forms.Label
    Friend WithEvents btCloud As System.Windows.Forms.Button
End Class
