Partial Class frmConfigurarEmpresaGeneral
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConfigurarEmpresaGeneral))
        Me.TbPConfiguracionEmpresa = New System.Windows.Forms.TabControl()
        Me.TBGeneral = New System.Windows.Forms.TabPage()
        Me.piLupa06 = New System.Windows.Forms.PictureBox()
        Me.piLupa04 = New System.Windows.Forms.PictureBox()
        Me.lbRegistroMercantil = New System.Windows.Forms.Label()
        Me.lbEmail2 = New System.Windows.Forms.Label()
        Me.lbEmail1 = New System.Windows.Forms.Label()
        Me.txt14 = New System.Windows.Forms.TextBox()
        Me.txt13 = New System.Windows.Forms.TextBox()
        Me.txt09 = New System.Windows.Forms.TextBox()
        Me.lbTelefono2 = New System.Windows.Forms.Label()
        Me.txt05 = New System.Windows.Forms.TextBox()
        Me.txt07 = New System.Windows.Forms.TextBox()
        Me.txt12 = New System.Windows.Forms.TextBox()
        Me.txt11 = New System.Windows.Forms.TextBox()
        Me.txt10 = New System.Windows.Forms.TextBox()
        Me.txt08 = New System.Windows.Forms.TextBox()
        Me.txt06 = New System.Windows.Forms.TextBox()
        Me.txt04 = New System.Windows.Forms.TextBox()
        Me.txt03 = New System.Windows.Forms.TextBox()
        Me.txt02 = New System.Windows.Forms.TextBox()
        Me.lbNombre = New System.Windows.Forms.Label()
        Me.txt01 = New System.Windows.Forms.TextBox()
        Me.lbFax = New System.Windows.Forms.Label()
        Me.lbWeb = New System.Windows.Forms.Label()
        Me.lbTelefono1 = New System.Windows.Forms.Label()
        Me.lbProvincia = New System.Windows.Forms.Label()
        Me.lbPoblacion = New System.Windows.Forms.Label()
        Me.lbDomicilio = New System.Windows.Forms.Label()
        Me.lbNif = New System.Windows.Forms.Label()
        Me.lbNumero = New System.Windows.Forms.Label()
        Me.txt00 = New System.Windows.Forms.TextBox()
        Me.TBOtros = New System.Windows.Forms.TabPage()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lb2 = New System.Windows.Forms.Label()
        Me.Line2 = New System.Windows.Forms.Label()
        Me.piLupa23 = New System.Windows.Forms.PictureBox()
        Me.txt24 = New System.Windows.Forms.TextBox()
        Me.txt23 = New System.Windows.Forms.TextBox()
        Me.piLupa21 = New System.Windows.Forms.PictureBox()
        Me.txt22 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.piLupa19 = New System.Windows.Forms.PictureBox()
        Me.piLupa17 = New System.Windows.Forms.PictureBox()
        Me.piLupa15 = New System.Windows.Forms.PictureBox()
        Me.txt20 = New System.Windows.Forms.TextBox()
        Me.txt18 = New System.Windows.Forms.TextBox()
        Me.txt16 = New System.Windows.Forms.TextBox()
        Me.Bt03 = New System.Windows.Forms.Button()
        Me.ud01 = New System.Windows.Forms.NumericUpDown()
        Me.pi01 = New System.Windows.Forms.PictureBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lb01 = New System.Windows.Forms.Label()
        Me.dt01 = New System.Windows.Forms.DateTimePicker()
        Me.txt21 = New System.Windows.Forms.TextBox()
        Me.txt19 = New System.Windows.Forms.TextBox()
        Me.txt17 = New System.Windows.Forms.TextBox()
        Me.txt15 = New System.Windows.Forms.TextBox()
        Me.TBAuditoria = New System.Windows.Forms.TabPage()
        Me.ck05 = New System.Windows.Forms.CheckBox()
        Me.ck04 = New System.Windows.Forms.CheckBox()
        Me.ck03 = New System.Windows.Forms.CheckBox()
        Me.ck06 = New System.Windows.Forms.CheckBox()
        Me.ck02 = New System.Windows.Forms.CheckBox()
        Me.ck01 = New System.Windows.Forms.CheckBox()
        Me.TbTiendas = New System.Windows.Forms.TabPage()
        Me.piLupa27 = New System.Windows.Forms.PictureBox()
        Me.txt28 = New System.Windows.Forms.TextBox()
        Me.txt27 = New System.Windows.Forms.TextBox()
        Me.piLupa25 = New System.Windows.Forms.PictureBox()
        Me.txt26 = New System.Windows.Forms.TextBox()
        Me.txt25 = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.ck07 = New System.Windows.Forms.CheckBox()
        Me.btCancelar = New System.Windows.Forms.Button()
        Me.btAceptar = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.OpFisica = New System.Windows.Forms.RadioButton()
        Me.OpJuridica = New System.Windows.Forms.RadioButton()
        Me.TbPConfiguracionEmpresa.SuspendLayout()
        Me.TBGeneral.SuspendLayout()
        CType(Me.piLupa06, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.piLupa04, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TBOtros.SuspendLayout()
        CType(Me.piLupa23, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.piLupa21, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.piLupa19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.piLupa17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.piLupa15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ud01, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pi01, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TBAuditoria.SuspendLayout()
        Me.TbTiendas.SuspendLayout()
        CType(Me.piLupa27, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.piLupa25, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TbPConfiguracionEmpresa
        '
        Me.TbPConfiguracionEmpresa.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.TbPConfiguracionEmpresa.Controls.Add(Me.TBGeneral)
        Me.TbPConfiguracionEmpresa.Controls.Add(Me.TBOtros)
        Me.TbPConfiguracionEmpresa.Controls.Add(Me.TBAuditoria)
        Me.TbPConfiguracionEmpresa.Controls.Add(Me.TbTiendas)
        Me.TbPConfiguracionEmpresa.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TbPConfiguracionEmpresa.Location = New System.Drawing.Point(0, 9)
        Me.TbPConfiguracionEmpresa.Name = "TbPConfiguracionEmpresa"
        Me.TbPConfiguracionEmpresa.SelectedIndex = 0
        Me.TbPConfiguracionEmpresa.Size = New System.Drawing.Size(627, 422)
        Me.TbPConfiguracionEmpresa.TabIndex = 0
        '
        'TBGeneral
        '
        Me.TBGeneral.BackColor = System.Drawing.SystemColors.Control
        Me.TBGeneral.Controls.Add(Me.GroupBox1)
        Me.TBGeneral.Controls.Add(Me.piLupa06)
        Me.TBGeneral.Controls.Add(Me.piLupa04)
        Me.TBGeneral.Controls.Add(Me.lbRegistroMercantil)
        Me.TBGeneral.Controls.Add(Me.lbEmail2)
        Me.TBGeneral.Controls.Add(Me.lbEmail1)
        Me.TBGeneral.Controls.Add(Me.txt14)
        Me.TBGeneral.Controls.Add(Me.txt13)
        Me.TBGeneral.Controls.Add(Me.txt09)
        Me.TBGeneral.Controls.Add(Me.lbTelefono2)
        Me.TBGeneral.Controls.Add(Me.txt05)
        Me.TBGeneral.Controls.Add(Me.txt07)
        Me.TBGeneral.Controls.Add(Me.txt12)
        Me.TBGeneral.Controls.Add(Me.txt11)
        Me.TBGeneral.Controls.Add(Me.txt10)
        Me.TBGeneral.Controls.Add(Me.txt08)
        Me.TBGeneral.Controls.Add(Me.txt06)
        Me.TBGeneral.Controls.Add(Me.txt04)
        Me.TBGeneral.Controls.Add(Me.txt03)
        Me.TBGeneral.Controls.Add(Me.txt02)
        Me.TBGeneral.Controls.Add(Me.lbNombre)
        Me.TBGeneral.Controls.Add(Me.txt01)
        Me.TBGeneral.Controls.Add(Me.lbFax)
        Me.TBGeneral.Controls.Add(Me.lbWeb)
        Me.TBGeneral.Controls.Add(Me.lbTelefono1)
        Me.TBGeneral.Controls.Add(Me.lbProvincia)
        Me.TBGeneral.Controls.Add(Me.lbPoblacion)
        Me.TBGeneral.Controls.Add(Me.lbDomicilio)
        Me.TBGeneral.Controls.Add(Me.lbNif)
        Me.TBGeneral.Controls.Add(Me.lbNumero)
        Me.TBGeneral.Controls.Add(Me.txt00)
        Me.TBGeneral.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TBGeneral.Location = New System.Drawing.Point(4, 28)
        Me.TBGeneral.Name = "TBGeneral"
        Me.TBGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.TBGeneral.Size = New System.Drawing.Size(619, 390)
        Me.TBGeneral.TabIndex = 0
        Me.TBGeneral.Text = "GENERAL"
        Me.TBGeneral.UseVisualStyleBackColor = True
        '
        'piLupa06
        '
        Me.piLupa06.Cursor = System.Windows.Forms.Cursors.Hand
        Me.piLupa06.Image = CType(resources.GetObject("piLupa06.Image"), System.Drawing.Image)
        Me.piLupa06.Location = New System.Drawing.Point(588, 129)
        Me.piLupa06.Name = "piLupa06"
        Me.piLupa06.Size = New System.Drawing.Size(24, 24)
        Me.piLupa06.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.piLupa06.TabIndex = 133
        Me.piLupa06.TabStop = False
        '
        'piLupa04
        '
        Me.piLupa04.Cursor = System.Windows.Forms.Cursors.Hand
        Me.piLupa04.Image = CType(resources.GetObject("piLupa04.Image"), System.Drawing.Image)
        Me.piLupa04.Location = New System.Drawing.Point(588, 101)
        Me.piLupa04.Name = "piLupa04"
        Me.piLupa04.Size = New System.Drawing.Size(24, 24)
        Me.piLupa04.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.piLupa04.TabIndex = 132
        Me.piLupa04.TabStop = False
        '
        'lbRegistroMercantil
        '
        Me.lbRegistroMercantil.AutoSize = True
        Me.lbRegistroMercantil.Location = New System.Drawing.Point(8, 300)
        Me.lbRegistroMercantil.Name = "lbRegistroMercantil"
        Me.lbRegistroMercantil.Size = New System.Drawing.Size(116, 16)
        Me.lbRegistroMercantil.TabIndex = 26
        Me.lbRegistroMercantil.Text = "Registro mercantil"
        '
        'lbEmail2
        '
        Me.lbEmail2.AutoSize = True
        Me.lbEmail2.Location = New System.Drawing.Point(8, 272)
        Me.lbEmail2.Name = "lbEmail2"
        Me.lbEmail2.Size = New System.Drawing.Size(56, 16)
        Me.lbEmail2.TabIndex = 24
        Me.lbEmail2.Text = "E-Mail 2"
        '
        'lbEmail1
        '
        Me.lbEmail1.AutoSize = True
        Me.lbEmail1.Location = New System.Drawing.Point(8, 244)
        Me.lbEmail1.Name = "lbEmail1"
        Me.lbEmail1.Size = New System.Drawing.Size(56, 16)
        Me.lbEmail1.TabIndex = 22
        Me.lbEmail1.Text = "E-Mail 1"
        '
        'txt14
        '
        Me.txt14.Location = New System.Drawing.Point(130, 297)
        Me.txt14.Multiline = True
        Me.txt14.Name = "txt14"
        Me.txt14.Size = New System.Drawing.Size(452, 39)
        Me.txt14.TabIndex = 27
        '
        'txt13
        '
        Me.txt13.Location = New System.Drawing.Point(130, 270)
        Me.txt13.Name = "txt13"
        Me.txt13.Size = New System.Drawing.Size(452, 22)
        Me.txt13.TabIndex = 25
        '
        'txt09
        '
        Me.txt09.Location = New System.Drawing.Point(405, 157)
        Me.txt09.Name = "txt09"
        Me.txt09.Size = New System.Drawing.Size(177, 22)
        Me.txt09.TabIndex = 17
        '
        'lbTelefono2
        '
        Me.lbTelefono2.AutoSize = True
        Me.lbTelefono2.Location = New System.Drawing.Point(327, 160)
        Me.lbTelefono2.Name = "lbTelefono2"
        Me.lbTelefono2.Size = New System.Drawing.Size(72, 16)
        Me.lbTelefono2.TabIndex = 16
        Me.lbTelefono2.Text = "Teléfono 2"
        '
        'txt05
        '
        Me.txt05.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txt05.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt05.Enabled = False
        Me.txt05.Location = New System.Drawing.Point(266, 101)
        Me.txt05.Name = "txt05"
        Me.txt05.Size = New System.Drawing.Size(316, 22)
        Me.txt05.TabIndex = 10
        Me.txt05.TabStop = False
        '
        'txt07
        '
        Me.txt07.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txt07.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt07.Enabled = False
        Me.txt07.Location = New System.Drawing.Point(266, 129)
        Me.txt07.Name = "txt07"
        Me.txt07.Size = New System.Drawing.Size(316, 22)
        Me.txt07.TabIndex = 13
        Me.txt07.TabStop = False
        '
        'txt12
        '
        Me.txt12.Location = New System.Drawing.Point(130, 241)
        Me.txt12.Name = "txt12"
        Me.txt12.Size = New System.Drawing.Size(452, 22)
        Me.txt12.TabIndex = 23
        '
        'txt11
        '
        Me.txt11.Location = New System.Drawing.Point(130, 213)
        Me.txt11.Name = "txt11"
        Me.txt11.Size = New System.Drawing.Size(452, 22)
        Me.txt11.TabIndex = 21
        '
        'txt10
        '
        Me.txt10.Location = New System.Drawing.Point(130, 185)
        Me.txt10.Name = "txt10"
        Me.txt10.Size = New System.Drawing.Size(452, 22)
        Me.txt10.TabIndex = 19
        '
        'txt08
        '
        Me.txt08.Location = New System.Drawing.Point(130, 157)
        Me.txt08.Name = "txt08"
        Me.txt08.Size = New System.Drawing.Size(177, 22)
        Me.txt08.TabIndex = 15
        '
        'txt06
        '
        Me.txt06.Location = New System.Drawing.Point(130, 129)
        Me.txt06.Name = "txt06"
        Me.txt06.Size = New System.Drawing.Size(130, 22)
        Me.txt06.TabIndex = 12
        '
        'txt04
        '
        Me.txt04.Location = New System.Drawing.Point(130, 101)
        Me.txt04.Name = "txt04"
        Me.txt04.Size = New System.Drawing.Size(130, 22)
        Me.txt04.TabIndex = 9
        '
        'txt03
        '
        Me.txt03.Location = New System.Drawing.Point(130, 73)
        Me.txt03.Name = "txt03"
        Me.txt03.Size = New System.Drawing.Size(452, 22)
        Me.txt03.TabIndex = 7
        '
        'txt02
        '
        Me.txt02.AccessibleDescription = ""
        Me.txt02.Location = New System.Drawing.Point(130, 45)
        Me.txt02.Name = "txt02"
        Me.txt02.Size = New System.Drawing.Size(452, 22)
        Me.txt02.TabIndex = 5
        '
        'lbNombre
        '
        Me.lbNombre.AutoSize = True
        Me.lbNombre.Location = New System.Drawing.Point(6, 48)
        Me.lbNombre.Name = "lbNombre"
        Me.lbNombre.Size = New System.Drawing.Size(57, 16)
        Me.lbNombre.TabIndex = 4
        Me.lbNombre.Text = "Nombre"
        '
        'txt01
        '
        Me.txt01.Location = New System.Drawing.Point(446, 17)
        Me.txt01.Name = "txt01"
        Me.txt01.Size = New System.Drawing.Size(136, 22)
        Me.txt01.TabIndex = 3
        '
        'lbFax
        '
        Me.lbFax.AutoSize = True
        Me.lbFax.Location = New System.Drawing.Point(8, 188)
        Me.lbFax.Name = "lbFax"
        Me.lbFax.Size = New System.Drawing.Size(30, 16)
        Me.lbFax.TabIndex = 18
        Me.lbFax.Text = "Fax"
        '
        'lbWeb
        '
        Me.lbWeb.AutoSize = True
        Me.lbWeb.Location = New System.Drawing.Point(8, 216)
        Me.lbWeb.Name = "lbWeb"
        Me.lbWeb.Size = New System.Drawing.Size(37, 16)
        Me.lbWeb.TabIndex = 20
        Me.lbWeb.Text = "Web"
        '
        'lbTelefono1
        '
        Me.lbTelefono1.AutoSize = True
        Me.lbTelefono1.Location = New System.Drawing.Point(6, 160)
        Me.lbTelefono1.Name = "lbTelefono1"
        Me.lbTelefono1.Size = New System.Drawing.Size(72, 16)
        Me.lbTelefono1.TabIndex = 14
        Me.lbTelefono1.Text = "Teléfono 1"
        '
        'lbProvincia
        '
        Me.lbProvincia.AutoSize = True
        Me.lbProvincia.Location = New System.Drawing.Point(6, 132)
        Me.lbProvincia.Name = "lbProvincia"
        Me.lbProvincia.Size = New System.Drawing.Size(64, 16)
        Me.lbProvincia.TabIndex = 11
        Me.lbProvincia.Text = "Provincia"
        '
        'lbPoblacion
        '
        Me.lbPoblacion.AutoSize = True
        Me.lbPoblacion.Location = New System.Drawing.Point(6, 104)
        Me.lbPoblacion.Name = "lbPoblacion"
        Me.lbPoblacion.Size = New System.Drawing.Size(69, 16)
        Me.lbPoblacion.TabIndex = 8
        Me.lbPoblacion.Text = "Población"
        '
        'lbDomicilio
        '
        Me.lbDomicilio.AutoSize = True
        Me.lbDomicilio.Location = New System.Drawing.Point(6, 76)
        Me.lbDomicilio.Name = "lbDomicilio"
        Me.lbDomicilio.Size = New System.Drawing.Size(64, 16)
        Me.lbDomicilio.TabIndex = 6
        Me.lbDomicilio.Text = "Domicilio"
        '
        'lbNif
        '
        Me.lbNif.AutoSize = True
        Me.lbNif.Location = New System.Drawing.Point(419, 20)
        Me.lbNif.Name = "lbNif"
        Me.lbNif.Size = New System.Drawing.Size(29, 16)
        Me.lbNif.TabIndex = 2
        Me.lbNif.Text = "NIF"
        '
        'lbNumero
        '
        Me.lbNumero.AutoSize = True
        Me.lbNumero.Location = New System.Drawing.Point(6, 20)
        Me.lbNumero.Name = "lbNumero"
        Me.lbNumero.Size = New System.Drawing.Size(94, 16)
        Me.lbNumero.TabIndex = 0
        Me.lbNumero.Text = "Núm.Empresa"
        '
        'txt00
        '
        Me.txt00.BackColor = System.Drawing.SystemColors.Info
        Me.txt00.Location = New System.Drawing.Point(130, 17)
        Me.txt00.Name = "txt00"
        Me.txt00.Size = New System.Drawing.Size(86, 22)
        Me.txt00.TabIndex = 1
        '
        'TBOtros
        '
        Me.TBOtros.BackColor = System.Drawing.Color.Transparent
        Me.TBOtros.Controls.Add(Me.Label5)
        Me.TBOtros.Controls.Add(Me.Label11)
        Me.TBOtros.Controls.Add(Me.lb2)
        Me.TBOtros.Controls.Add(Me.Line2)
        Me.TBOtros.Controls.Add(Me.piLupa23)
        Me.TBOtros.Controls.Add(Me.txt24)
        Me.TBOtros.Controls.Add(Me.txt23)
        Me.TBOtros.Controls.Add(Me.piLupa21)
        Me.TBOtros.Controls.Add(Me.txt22)
        Me.TBOtros.Controls.Add(Me.Label8)
        Me.TBOtros.Controls.Add(Me.piLupa19)
        Me.TBOtros.Controls.Add(Me.piLupa17)
        Me.TBOtros.Controls.Add(Me.piLupa15)
        Me.TBOtros.Controls.Add(Me.txt20)
        Me.TBOtros.Controls.Add(Me.txt18)
        Me.TBOtros.Controls.Add(Me.txt16)
        Me.TBOtros.Controls.Add(Me.Bt03)
        Me.TBOtros.Controls.Add(Me.ud01)
        Me.TBOtros.Controls.Add(Me.pi01)
        Me.TBOtros.Controls.Add(Me.Label6)
        Me.TBOtros.Controls.Add(Me.Label4)
        Me.TBOtros.Controls.Add(Me.Label3)
        Me.TBOtros.Controls.Add(Me.Label2)
        Me.TBOtros.Controls.Add(Me.Label1)
        Me.TBOtros.Controls.Add(Me.lb01)
        Me.TBOtros.Controls.Add(Me.dt01)
        Me.TBOtros.Controls.Add(Me.txt21)
        Me.TBOtros.Controls.Add(Me.txt19)
        Me.TBOtros.Controls.Add(Me.txt17)
        Me.TBOtros.Controls.Add(Me.txt15)
        Me.TBOtros.Location = New System.Drawing.Point(4, 28)
        Me.TBOtros.Name = "TBOtros"
        Me.TBOtros.Padding = New System.Windows.Forms.Padding(3)
        Me.TBOtros.Size = New System.Drawing.Size(619, 390)
        Me.TBOtros.TabIndex = 1
        Me.TBOtros.Text = "OTROS"
        Me.TBOtros.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label5.Location = New System.Drawing.Point(19, 228)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(39, 16)
        Me.Label5.TabIndex = 145
        Me.Label5.Text = "Logo"
        '
        'Label11
        '
        Me.Label11.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label11.Location = New System.Drawing.Point(4, 235)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(606, 2)
        Me.Label11.TabIndex = 144
        '
        'lb2
        '
        Me.lb2.AutoSize = True
        Me.lb2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb2.ForeColor = System.Drawing.SystemColors.Desktop
        Me.lb2.Location = New System.Drawing.Point(19, 138)
        Me.lb2.Name = "lb2"
        Me.lb2.Size = New System.Drawing.Size(53, 16)
        Me.lb2.TabIndex = 143
        Me.lb2.Text = "Divisas"
        '
        'Line2
        '
        Me.Line2.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Line2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Line2.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Line2.Location = New System.Drawing.Point(4, 145)
        Me.Line2.Name = "Line2"
        Me.Line2.Size = New System.Drawing.Size(606, 2)
        Me.Line2.TabIndex = 142
        '
        'piLupa23
        '
        Me.piLupa23.Cursor = System.Windows.Forms.Cursors.Hand
        Me.piLupa23.Image = CType(resources.GetObject("piLupa23.Image"), System.Drawing.Image)
        Me.piLupa23.Location = New System.Drawing.Point(588, 188)
        Me.piLupa23.Name = "piLupa23"
        Me.piLupa23.Size = New System.Drawing.Size(24, 24)
        Me.piLupa23.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.piLupa23.TabIndex = 141
        Me.piLupa23.TabStop = False
        '
        'txt24
        '
        Me.txt24.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txt24.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt24.Enabled = False
        Me.txt24.Location = New System.Drawing.Point(216, 188)
        Me.txt24.Name = "txt24"
        Me.txt24.Size = New System.Drawing.Size(368, 22)
        Me.txt24.TabIndex = 19
        Me.txt24.TabStop = False
        '
        'txt23
        '
        Me.txt23.Location = New System.Drawing.Point(78, 188)
        Me.txt23.Name = "txt23"
        Me.txt23.Size = New System.Drawing.Size(132, 22)
        Me.txt23.TabIndex = 18
        '
        'piLupa21
        '
        Me.piLupa21.Cursor = System.Windows.Forms.Cursors.Hand
        Me.piLupa21.Image = CType(resources.GetObject("piLupa21.Image"), System.Drawing.Image)
        Me.piLupa21.Location = New System.Drawing.Point(588, 160)
        Me.piLupa21.Name = "piLupa21"
        Me.piLupa21.Size = New System.Drawing.Size(24, 24)
        Me.piLupa21.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.piLupa21.TabIndex = 138
        Me.piLupa21.TabStop = False
        '
        'txt22
        '
        Me.txt22.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txt22.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt22.Enabled = False
        Me.txt22.Location = New System.Drawing.Point(216, 161)
        Me.txt22.Name = "txt22"
        Me.txt22.Size = New System.Drawing.Size(368, 22)
        Me.txt22.TabIndex = 16
        Me.txt22.TabStop = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(4, 166)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(58, 16)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "Habitual"
        '
        'piLupa19
        '
        Me.piLupa19.Cursor = System.Windows.Forms.Cursors.Hand
        Me.piLupa19.Image = CType(resources.GetObject("piLupa19.Image"), System.Drawing.Image)
        Me.piLupa19.Location = New System.Drawing.Point(588, 103)
        Me.piLupa19.Name = "piLupa19"
        Me.piLupa19.Size = New System.Drawing.Size(24, 24)
        Me.piLupa19.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.piLupa19.TabIndex = 135
        Me.piLupa19.TabStop = False
        '
        'piLupa17
        '
        Me.piLupa17.Cursor = System.Windows.Forms.Cursors.Hand
        Me.piLupa17.Image = CType(resources.GetObject("piLupa17.Image"), System.Drawing.Image)
        Me.piLupa17.Location = New System.Drawing.Point(588, 75)
        Me.piLupa17.Name = "piLupa17"
        Me.piLupa17.Size = New System.Drawing.Size(24, 24)
        Me.piLupa17.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.piLupa17.TabIndex = 134
        Me.piLupa17.TabStop = False
        '
        'piLupa15
        '
        Me.piLupa15.Cursor = System.Windows.Forms.Cursors.Hand
        Me.piLupa15.Image = CType(resources.GetObject("piLupa15.Image"), System.Drawing.Image)
        Me.piLupa15.Location = New System.Drawing.Point(588, 45)
        Me.piLupa15.Name = "piLupa15"
        Me.piLupa15.Size = New System.Drawing.Size(24, 24)
        Me.piLupa15.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.piLupa15.TabIndex = 133
        Me.piLupa15.TabStop = False
        '
        'txt20
        '
        Me.txt20.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txt20.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt20.Enabled = False
        Me.txt20.Location = New System.Drawing.Point(214, 103)
        Me.txt20.Name = "txt20"
        Me.txt20.Size = New System.Drawing.Size(368, 22)
        Me.txt20.TabIndex = 12
        Me.txt20.TabStop = False
        '
        'txt18
        '
        Me.txt18.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txt18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt18.Enabled = False
        Me.txt18.Location = New System.Drawing.Point(214, 75)
        Me.txt18.Name = "txt18"
        Me.txt18.Size = New System.Drawing.Size(368, 22)
        Me.txt18.TabIndex = 9
        Me.txt18.TabStop = False
        '
        'txt16
        '
        Me.txt16.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txt16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt16.Enabled = False
        Me.txt16.Location = New System.Drawing.Point(214, 47)
        Me.txt16.Name = "txt16"
        Me.txt16.Size = New System.Drawing.Size(368, 22)
        Me.txt16.TabIndex = 6
        Me.txt16.TabStop = False
        '
        'Bt03
        '
        Me.Bt03.Image = CType(resources.GetObject("Bt03.Image"), System.Drawing.Image)
        Me.Bt03.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Bt03.Location = New System.Drawing.Point(472, 244)
        Me.Bt03.Name = "Bt03"
        Me.Bt03.Size = New System.Drawing.Size(112, 35)
        Me.Bt03.TabIndex = 21
        Me.Bt03.TabStop = False
        Me.Bt03.Text = "      Examinar"
        Me.Bt03.UseVisualStyleBackColor = True
        '
        'ud01
        '
        Me.ud01.Location = New System.Drawing.Point(78, 18)
        Me.ud01.Maximum = New Decimal(New Integer() {3000, 0, 0, 0})
        Me.ud01.Name = "ud01"
        Me.ud01.Size = New System.Drawing.Size(130, 22)
        Me.ud01.TabIndex = 1
        Me.ud01.Tag = "Ejercicio actual"
        Me.ud01.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'pi01
        '
        Me.pi01.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pi01.Location = New System.Drawing.Point(78, 244)
        Me.pi01.Name = "pi01"
        Me.pi01.Size = New System.Drawing.Size(234, 132)
        Me.pi01.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pi01.TabIndex = 15
        Me.pi01.TabStop = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(4, 190)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(77, 16)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "Secundaria"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 105)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(39, 16)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Zona"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 77)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(35, 16)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Pais"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(49, 16)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Idioma"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(368, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(118, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Fecha de bloqueo"
        '
        'lb01
        '
        Me.lb01.AutoSize = True
        Me.lb01.Location = New System.Drawing.Point(6, 20)
        Me.lb01.Name = "lb01"
        Me.lb01.Size = New System.Drawing.Size(60, 16)
        Me.lb01.TabIndex = 0
        Me.lb01.Text = "Ejercicio"
        '
        'dt01
        '
        Me.dt01.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dt01.CustomFormat = ""
        Me.dt01.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dt01.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dt01.Location = New System.Drawing.Point(492, 15)
        Me.dt01.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Me.dt01.Name = "dt01"
        Me.dt01.Size = New System.Drawing.Size(90, 22)
        Me.dt01.TabIndex = 3
        Me.dt01.Value = New Date(1900, 1, 1, 0, 0, 0, 0)
        '
        'txt21
        '
        Me.txt21.Location = New System.Drawing.Point(78, 160)
        Me.txt21.Name = "txt21"
        Me.txt21.Size = New System.Drawing.Size(132, 22)
        Me.txt21.TabIndex = 15
        '
        'txt19
        '
        Me.txt19.Location = New System.Drawing.Point(78, 102)
        Me.txt19.Name = "txt19"
        Me.txt19.Size = New System.Drawing.Size(130, 22)
        Me.txt19.TabIndex = 11
        '
        'txt17
        '
        Me.txt17.Location = New System.Drawing.Point(78, 74)
        Me.txt17.Name = "txt17"
        Me.txt17.Size = New System.Drawing.Size(130, 22)
        Me.txt17.TabIndex = 8
        '
        'txt15
        '
        Me.txt15.Location = New System.Drawing.Point(78, 46)
        Me.txt15.Name = "txt15"
        Me.txt15.Size = New System.Drawing.Size(130, 22)
        Me.txt15.TabIndex = 5
        '
        'TBAuditoria
        '
        Me.TBAuditoria.BackColor = System.Drawing.Color.Transparent
        Me.TBAuditoria.Controls.Add(Me.ck05)
        Me.TBAuditoria.Controls.Add(Me.ck04)
        Me.TBAuditoria.Controls.Add(Me.ck03)
        Me.TBAuditoria.Controls.Add(Me.ck06)
        Me.TBAuditoria.Controls.Add(Me.ck02)
        Me.TBAuditoria.Controls.Add(Me.ck01)
        Me.TBAuditoria.Location = New System.Drawing.Point(4, 28)
        Me.TBAuditoria.Name = "TBAuditoria"
        Me.TBAuditoria.Padding = New System.Windows.Forms.Padding(3)
        Me.TBAuditoria.Size = New System.Drawing.Size(619, 390)
        Me.TBAuditoria.TabIndex = 2
        Me.TBAuditoria.Text = "AUDITORIA"
        Me.TBAuditoria.UseVisualStyleBackColor = True
        '
        'ck05
        '
        Me.ck05.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ck05.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ck05.Location = New System.Drawing.Point(8, 126)
        Me.ck05.Name = "ck05"
        Me.ck05.Size = New System.Drawing.Size(165, 20)
        Me.ck05.TabIndex = 4
        Me.ck05.Text = "Informes"
        Me.ck05.UseVisualStyleBackColor = True
        '
        'ck04
        '
        Me.ck04.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ck04.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ck04.Location = New System.Drawing.Point(8, 100)
        Me.ck04.Name = "ck04"
        Me.ck04.Size = New System.Drawing.Size(165, 20)
        Me.ck04.TabIndex = 3
        Me.ck04.Text = "Cartera y tesoreria"
        Me.ck04.UseVisualStyleBackColor = True
        '
        'ck03
        '
        Me.ck03.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ck03.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ck03.Location = New System.Drawing.Point(8, 74)
        Me.ck03.Name = "ck03"
        Me.ck03.Size = New System.Drawing.Size(165, 20)
        Me.ck03.TabIndex = 2
        Me.ck03.Text = "Documentos"
        Me.ck03.UseVisualStyleBackColor = True
        '
        'ck06
        '
        Me.ck06.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ck06.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ck06.Location = New System.Drawing.Point(8, 152)
        Me.ck06.Name = "ck06"
        Me.ck06.Size = New System.Drawing.Size(165, 20)
        Me.ck06.TabIndex = 5
        Me.ck06.Text = "Tareas"
        Me.ck06.UseVisualStyleBackColor = True
        '
        'ck02
        '
        Me.ck02.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ck02.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ck02.Location = New System.Drawing.Point(8, 48)
        Me.ck02.Name = "ck02"
        Me.ck02.Size = New System.Drawing.Size(165, 20)
        Me.ck02.TabIndex = 1
        Me.ck02.Text = "Maestros"
        Me.ck02.UseVisualStyleBackColor = True
        '
        'ck01
        '
        Me.ck01.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ck01.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ck01.Location = New System.Drawing.Point(8, 22)
        Me.ck01.Name = "ck01"
        Me.ck01.Size = New System.Drawing.Size(165, 20)
        Me.ck01.TabIndex = 0
        Me.ck01.Text = "Control sesión"
        Me.ck01.UseVisualStyleBackColor = True
        '
        'TbTiendas
        '
        Me.TbTiendas.Controls.Add(Me.piLupa27)
        Me.TbTiendas.Controls.Add(Me.txt28)
        Me.TbTiendas.Controls.Add(Me.txt27)
        Me.TbTiendas.Controls.Add(Me.piLupa25)
        Me.TbTiendas.Controls.Add(Me.txt26)
        Me.TbTiendas.Controls.Add(Me.txt25)
        Me.TbTiendas.Controls.Add(Me.Label10)
        Me.TbTiendas.Controls.Add(Me.Label9)
        Me.TbTiendas.Controls.Add(Me.ck07)
        Me.TbTiendas.Location = New System.Drawing.Point(4, 28)
        Me.TbTiendas.Name = "TbTiendas"
        Me.TbTiendas.Size = New System.Drawing.Size(619, 390)
        Me.TbTiendas.TabIndex = 3
        Me.TbTiendas.Text = "TIENDAS"
        Me.TbTiendas.UseVisualStyleBackColor = True
        '
        'piLupa27
        '
        Me.piLupa27.Cursor = System.Windows.Forms.Cursors.Hand
        Me.piLupa27.Image = CType(resources.GetObject("piLupa27.Image"), System.Drawing.Image)
        Me.piLupa27.Location = New System.Drawing.Point(584, 95)
        Me.piLupa27.Name = "piLupa27"
        Me.piLupa27.Size = New System.Drawing.Size(24, 24)
        Me.piLupa27.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.piLupa27.TabIndex = 139
        Me.piLupa27.TabStop = False
        '
        'txt28
        '
        Me.txt28.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txt28.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt28.Enabled = False
        Me.txt28.Location = New System.Drawing.Point(262, 95)
        Me.txt28.Name = "txt28"
        Me.txt28.Size = New System.Drawing.Size(316, 22)
        Me.txt28.TabIndex = 6
        Me.txt28.TabStop = False
        '
        'txt27
        '
        Me.txt27.Location = New System.Drawing.Point(154, 94)
        Me.txt27.Name = "txt27"
        Me.txt27.Size = New System.Drawing.Size(102, 22)
        Me.txt27.TabIndex = 5
        '
        'piLupa25
        '
        Me.piLupa25.Cursor = System.Windows.Forms.Cursors.Hand
        Me.piLupa25.Image = CType(resources.GetObject("piLupa25.Image"), System.Drawing.Image)
        Me.piLupa25.Location = New System.Drawing.Point(584, 65)
        Me.piLupa25.Name = "piLupa25"
        Me.piLupa25.Size = New System.Drawing.Size(24, 24)
        Me.piLupa25.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.piLupa25.TabIndex = 136
        Me.piLupa25.TabStop = False
        '
        'txt26
        '
        Me.txt26.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txt26.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txt26.Enabled = False
        Me.txt26.Location = New System.Drawing.Point(262, 67)
        Me.txt26.Name = "txt26"
        Me.txt26.Size = New System.Drawing.Size(316, 22)
        Me.txt26.TabIndex = 3
        Me.txt26.TabStop = False
        '
        'txt25
        '
        Me.txt25.Location = New System.Drawing.Point(154, 66)
        Me.txt25.Name = "txt25"
        Me.txt25.Size = New System.Drawing.Size(102, 22)
        Me.txt25.TabIndex = 2
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(8, 97)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(127, 39)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "Número de tienda (Vacio si es central)"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(8, 69)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(140, 16)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "Número de subcentral"
        '
        'ck07
        '
        Me.ck07.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ck07.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ck07.Location = New System.Drawing.Point(8, 26)
        Me.ck07.Name = "ck07"
        Me.ck07.Size = New System.Drawing.Size(247, 20)
        Me.ck07.TabIndex = 0
        Me.ck07.Text = "Modo funcionamiento subcentral"
        Me.ck07.UseVisualStyleBackColor = True
        '
        'btCancelar
        '
        Me.btCancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btCancelar.Image = CType(resources.GetObject("btCancelar.Image"), System.Drawing.Image)
        Me.btCancelar.Location = New System.Drawing.Point(486, 437)
        Me.btCancelar.Name = "btCancelar"
        Me.btCancelar.Size = New System.Drawing.Size(100, 50)
        Me.btCancelar.TabIndex = 2
        Me.btCancelar.TabStop = False
        Me.btCancelar.Text = "Cancelar"
        Me.btCancelar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btCancelar.UseVisualStyleBackColor = True
        '
        'btAceptar
        '
        Me.btAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btAceptar.Image = CType(resources.GetObject("btAceptar.Image"), System.Drawing.Image)
        Me.btAceptar.Location = New System.Drawing.Point(376, 437)
        Me.btAceptar.Name = "btAceptar"
        Me.btAceptar.Size = New System.Drawing.Size(100, 50)
        Me.btAceptar.TabIndex = 1
        Me.btAceptar.TabStop = False
        Me.btAceptar.Text = "Aceptar"
        Me.btAceptar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btAceptar.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.OpJuridica)
        Me.GroupBox1.Controls.Add(Me.OpFisica)
        Me.GroupBox1.Location = New System.Drawing.Point(11, 339)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(350, 45)
        Me.GroupBox1.TabIndex = 28
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Persona"
        '
        'OpFisica
        '
        Me.OpFisica.AutoSize = True
        Me.OpFisica.Location = New System.Drawing.Point(119, 19)
        Me.OpFisica.Name = "OpFisica"
        Me.OpFisica.Size = New System.Drawing.Size(62, 20)
        Me.OpFisica.TabIndex = 0
        Me.OpFisica.TabStop = True
        Me.OpFisica.Text = "Física"
        Me.OpFisica.UseVisualStyleBackColor = True
        '
        'OpJuridica
        '
        Me.OpJuridica.AutoSize = True
        Me.OpJuridica.Location = New System.Drawing.Point(223, 19)
        Me.OpJuridica.Name = "OpJuridica"
        Me.OpJuridica.Size = New System.Drawing.Size(73, 20)
        Me.OpJuridica.TabIndex = 1
        Me.OpJuridica.TabStop = True
        Me.OpJuridica.Text = "Jurídica"
        Me.OpJuridica.UseVisualStyleBackColor = True
        '
        'frmConfigurarEmpresaGeneral
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btCancelar
        Me.ClientSize = New System.Drawing.Size(631, 493)
        Me.Controls.Add(Me.btCancelar)
        Me.Controls.Add(Me.btAceptar)
        Me.Controls.Add(Me.TbPConfiguracionEmpresa)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConfigurarEmpresaGeneral"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "General"
        Me.TbPConfiguracionEmpresa.ResumeLayout(False)
        Me.TBGeneral.ResumeLayout(False)
        Me.TBGeneral.PerformLayout()
        CType(Me.piLupa06, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.piLupa04, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TBOtros.ResumeLayout(False)
        Me.TBOtros.PerformLayout()
        CType(Me.piLupa23, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.piLupa21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.piLupa19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.piLupa17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.piLupa15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ud01, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pi01, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TBAuditoria.ResumeLayout(False)
        Me.TbTiendas.ResumeLayout(False)
        Me.TbTiendas.PerformLayout()
        CType(Me.piLupa27, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.piLupa25, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
