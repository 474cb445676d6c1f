<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfigurarEmpresaArchivo
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConfigurarEmpresaArchivo))
        Me.TbPConfiguracionEmpresaArchivo = New System.Windows.Forms.TabControl
        Me.PArticulos = New System.Windows.Forms.TabPage
        Me.TBArticulos = New System.Windows.Forms.TabControl
        Me.PGeneral = New System.Windows.Forms.TabPage
        Me.CheckBox9 = New System.Windows.Forms.CheckBox
        Me.CheckBox8 = New System.Windows.Forms.CheckBox
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown
        Me.TextBox10 = New System.Windows.Forms.TextBox
        Me.ComboBox2 = New System.Windows.Forms.ComboBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.TextBox9 = New System.Windows.Forms.TextBox
        Me.TextBox8 = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.TextBox7 = New System.Windows.Forms.TextBox
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lb2 = New System.Windows.Forms.Label
        Me.Line2 = New System.Windows.Forms.Label
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.CheckBox7 = New System.Windows.Forms.CheckBox
        Me.CheckBox4 = New System.Windows.Forms.CheckBox
        Me.CheckBox5 = New System.Windows.Forms.CheckBox
        Me.CheckBox6 = New System.Windows.Forms.CheckBox
        Me.CheckBox3 = New System.Windows.Forms.CheckBox
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.PNumeracion = New System.Windows.Forms.TabPage
        Me.CheckBox58 = New System.Windows.Forms.CheckBox
        Me.CheckBox57 = New System.Windows.Forms.CheckBox
        Me.ComboBox4 = New System.Windows.Forms.ComboBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.ComboBox3 = New System.Windows.Forms.ComboBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.TextBox12 = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.TextBox11 = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown
        Me.Label16 = New System.Windows.Forms.Label
        Me.PExtras = New System.Windows.Forms.TabPage
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.CheckBox30 = New System.Windows.Forms.CheckBox
        Me.CheckBox29 = New System.Windows.Forms.CheckBox
        Me.CheckBox28 = New System.Windows.Forms.CheckBox
        Me.CheckBox27 = New System.Windows.Forms.CheckBox
        Me.CheckBox26 = New System.Windows.Forms.CheckBox
        Me.CheckBox25 = New System.Windows.Forms.CheckBox
        Me.CheckBox24 = New System.Windows.Forms.CheckBox
        Me.CheckBox23 = New System.Windows.Forms.CheckBox
        Me.TextBox33 = New System.Windows.Forms.TextBox
        Me.TextBox32 = New System.Windows.Forms.TextBox
        Me.TextBox31 = New System.Windows.Forms.TextBox
        Me.TextBox30 = New System.Windows.Forms.TextBox
        Me.TextBox29 = New System.Windows.Forms.TextBox
        Me.TextBox28 = New System.Windows.Forms.TextBox
        Me.TextBox27 = New System.Windows.Forms.TextBox
        Me.TextBox26 = New System.Windows.Forms.TextBox
        Me.TextBox25 = New System.Windows.Forms.TextBox
        Me.TextBox23 = New System.Windows.Forms.TextBox
        Me.TextBox22 = New System.Windows.Forms.TextBox
        Me.TextBox21 = New System.Windows.Forms.TextBox
        Me.TextBox20 = New System.Windows.Forms.TextBox
        Me.TextBox19 = New System.Windows.Forms.TextBox
        Me.TextBox18 = New System.Windows.Forms.TextBox
        Me.TextBox17 = New System.Windows.Forms.TextBox
        Me.TextBox16 = New System.Windows.Forms.TextBox
        Me.CheckBox21 = New System.Windows.Forms.CheckBox
        Me.CheckBox20 = New System.Windows.Forms.CheckBox
        Me.CheckBox19 = New System.Windows.Forms.CheckBox
        Me.CheckBox18 = New System.Windows.Forms.CheckBox
        Me.CheckBox17 = New System.Windows.Forms.CheckBox
        Me.CheckBox16 = New System.Windows.Forms.CheckBox
        Me.CheckBox15 = New System.Windows.Forms.CheckBox
        Me.CheckBox14 = New System.Windows.Forms.CheckBox
        Me.CheckBox13 = New System.Windows.Forms.CheckBox
        Me.TextBox15 = New System.Windows.Forms.TextBox
        Me.CheckBox12 = New System.Windows.Forms.CheckBox
        Me.TextBox14 = New System.Windows.Forms.TextBox
        Me.CheckBox11 = New System.Windows.Forms.CheckBox
        Me.TextBox13 = New System.Windows.Forms.TextBox
        Me.CheckBox10 = New System.Windows.Forms.CheckBox
        Me.PClientes = New System.Windows.Forms.TabPage
        Me.TBClientes = New System.Windows.Forms.TabControl
        Me.PCLGeneral = New System.Windows.Forms.TabPage
        Me.CheckBox33 = New System.Windows.Forms.CheckBox
        Me.RadioButton6 = New System.Windows.Forms.RadioButton
        Me.RadioButton5 = New System.Windows.Forms.RadioButton
        Me.RadioButton4 = New System.Windows.Forms.RadioButton
        Me.RadioButton3 = New System.Windows.Forms.RadioButton
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.Label38 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.CheckBox32 = New System.Windows.Forms.CheckBox
        Me.ComboBox5 = New System.Windows.Forms.ComboBox
        Me.Label37 = New System.Windows.Forms.Label
        Me.piLupa42 = New System.Windows.Forms.PictureBox
        Me.TextBox43 = New System.Windows.Forms.TextBox
        Me.TextBox42 = New System.Windows.Forms.TextBox
        Me.Label35 = New System.Windows.Forms.Label
        Me.piLupa40 = New System.Windows.Forms.PictureBox
        Me.TextBox41 = New System.Windows.Forms.TextBox
        Me.TextBox40 = New System.Windows.Forms.TextBox
        Me.Label34 = New System.Windows.Forms.Label
        Me.piLupa38 = New System.Windows.Forms.PictureBox
        Me.TextBox39 = New System.Windows.Forms.TextBox
        Me.TextBox38 = New System.Windows.Forms.TextBox
        Me.Label33 = New System.Windows.Forms.Label
        Me.piLupa36 = New System.Windows.Forms.PictureBox
        Me.TextBox37 = New System.Windows.Forms.TextBox
        Me.TextBox36 = New System.Windows.Forms.TextBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.piLupa34 = New System.Windows.Forms.PictureBox
        Me.TextBox35 = New System.Windows.Forms.TextBox
        Me.TextBox34 = New System.Windows.Forms.TextBox
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.CheckBox31 = New System.Windows.Forms.CheckBox
        Me.PCLExtras = New System.Windows.Forms.TabPage
        Me.Label36 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.Label42 = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.Label44 = New System.Windows.Forms.Label
        Me.CheckBox22 = New System.Windows.Forms.CheckBox
        Me.CheckBox34 = New System.Windows.Forms.CheckBox
        Me.CheckBox35 = New System.Windows.Forms.CheckBox
        Me.CheckBox36 = New System.Windows.Forms.CheckBox
        Me.CheckBox37 = New System.Windows.Forms.CheckBox
        Me.CheckBox38 = New System.Windows.Forms.CheckBox
        Me.CheckBox39 = New System.Windows.Forms.CheckBox
        Me.CheckBox40 = New System.Windows.Forms.CheckBox
        Me.TextBox24 = New System.Windows.Forms.TextBox
        Me.TextBox44 = New System.Windows.Forms.TextBox
        Me.TextBox45 = New System.Windows.Forms.TextBox
        Me.TextBox46 = New System.Windows.Forms.TextBox
        Me.TextBox47 = New System.Windows.Forms.TextBox
        Me.TextBox48 = New System.Windows.Forms.TextBox
        Me.TextBox49 = New System.Windows.Forms.TextBox
        Me.TextBox50 = New System.Windows.Forms.TextBox
        Me.TextBox51 = New System.Windows.Forms.TextBox
        Me.TextBox52 = New System.Windows.Forms.TextBox
        Me.TextBox53 = New System.Windows.Forms.TextBox
        Me.TextBox54 = New System.Windows.Forms.TextBox
        Me.TextBox55 = New System.Windows.Forms.TextBox
        Me.TextBox56 = New System.Windows.Forms.TextBox
        Me.TextBox57 = New System.Windows.Forms.TextBox
        Me.TextBox58 = New System.Windows.Forms.TextBox
        Me.TextBox59 = New System.Windows.Forms.TextBox
        Me.CheckBox41 = New System.Windows.Forms.CheckBox
        Me.CheckBox42 = New System.Windows.Forms.CheckBox
        Me.CheckBox43 = New System.Windows.Forms.CheckBox
        Me.CheckBox44 = New System.Windows.Forms.CheckBox
        Me.CheckBox45 = New System.Windows.Forms.CheckBox
        Me.CheckBox46 = New System.Windows.Forms.CheckBox
        Me.CheckBox47 = New System.Windows.Forms.CheckBox
        Me.CheckBox48 = New System.Windows.Forms.CheckBox
        Me.CheckBox49 = New System.Windows.Forms.CheckBox
        Me.TextBox60 = New System.Windows.Forms.TextBox
        Me.CheckBox50 = New System.Windows.Forms.CheckBox
        Me.TextBox61 = New System.Windows.Forms.TextBox
        Me.CheckBox51 = New System.Windows.Forms.CheckBox
        Me.TextBox62 = New System.Windows.Forms.TextBox
        Me.CheckBox52 = New System.Windows.Forms.CheckBox
        Me.PCLEnlaces = New System.Windows.Forms.TabPage
        Me.Label60 = New System.Windows.Forms.Label
        Me.Label62 = New System.Windows.Forms.Label
        Me.Label63 = New System.Windows.Forms.Label
        Me.Label64 = New System.Windows.Forms.Label
        Me.TextBox91 = New System.Windows.Forms.TextBox
        Me.TextBox92 = New System.Windows.Forms.TextBox
        Me.TextBox102 = New System.Windows.Forms.TextBox
        Me.CheckBox98 = New System.Windows.Forms.CheckBox
        Me.TextBox103 = New System.Windows.Forms.TextBox
        Me.CheckBox99 = New System.Windows.Forms.CheckBox
        Me.PVarios = New System.Windows.Forms.TabPage
        Me.Label53 = New System.Windows.Forms.Label
        Me.CheckBox59 = New System.Windows.Forms.CheckBox
        Me.TextBox63 = New System.Windows.Forms.TextBox
        Me.Label51 = New System.Windows.Forms.Label
        Me.Label52 = New System.Windows.Forms.Label
        Me.NumericUpDown4 = New System.Windows.Forms.NumericUpDown
        Me.NumericUpDown3 = New System.Windows.Forms.NumericUpDown
        Me.Label50 = New System.Windows.Forms.Label
        Me.Label49 = New System.Windows.Forms.Label
        Me.CheckBox56 = New System.Windows.Forms.CheckBox
        Me.CheckBox55 = New System.Windows.Forms.CheckBox
        Me.CheckBox54 = New System.Windows.Forms.CheckBox
        Me.CheckBox53 = New System.Windows.Forms.CheckBox
        Me.Label47 = New System.Windows.Forms.Label
        Me.Label48 = New System.Windows.Forms.Label
        Me.Label45 = New System.Windows.Forms.Label
        Me.Label46 = New System.Windows.Forms.Label
        Me.btCancelar = New System.Windows.Forms.Button
        Me.btAceptar = New System.Windows.Forms.Button
        Me.Label54 = New System.Windows.Forms.Label
        Me.Label55 = New System.Windows.Forms.Label
        Me.Label56 = New System.Windows.Forms.Label
        Me.Label57 = New System.Windows.Forms.Label
        Me.Label58 = New System.Windows.Forms.Label
        Me.Label59 = New System.Windows.Forms.Label
        Me.CheckBox60 = New System.Windows.Forms.CheckBox
        Me.CheckBox61 = New System.Windows.Forms.CheckBox
        Me.CheckBox62 = New System.Windows.Forms.CheckBox
        Me.CheckBox63 = New System.Windows.Forms.CheckBox
        Me.CheckBox64 = New System.Windows.Forms.CheckBox
        Me.CheckBox65 = New System.Windows.Forms.CheckBox
        Me.CheckBox66 = New System.Windows.Forms.CheckBox
        Me.CheckBox67 = New System.Windows.Forms.CheckBox
        Me.TextBox64 = New System.Windows.Forms.TextBox
        Me.TextBox65 = New System.Windows.Forms.TextBox
        Me.TextBox66 = New System.Windows.Forms.TextBox
        Me.TextBox67 = New System.Windows.Forms.TextBox
        Me.TextBox68 = New System.Windows.Forms.TextBox
        Me.TextBox69 = New System.Windows.Forms.TextBox
        Me.TextBox70 = New System.Windows.Forms.TextBox
        Me.TextBox71 = New System.Windows.Forms.TextBox
        Me.TextBox72 = New System.Windows.Forms.TextBox
        Me.TextBox73 = New System.Windows.Forms.TextBox
        Me.TextBox74 = New System.Windows.Forms.TextBox
        Me.TextBox75 = New System.Windows.Forms.TextBox
        Me.TextBox76 = New System.Windows.Forms.TextBox
        Me.TextBox77 = New System.Windows.Forms.TextBox
        Me.TextBox78 = New System.Windows.Forms.TextBox
        Me.TextBox79 = New System.Windows.Forms.TextBox
        Me.TextBox80 = New System.Windows.Forms.TextBox
        Me.CheckBox68 = New System.Windows.Forms.CheckBox
        Me.CheckBox69 = New System.Windows.Forms.CheckBox
        Me.CheckBox70 = New System.Windows.Forms.CheckBox
        Me.CheckBox71 = New System.Windows.Forms.CheckBox
        Me.CheckBox72 = New System.Windows.Forms.CheckBox
        Me.CheckBox73 = New System.Windows.Forms.CheckBox
        Me.CheckBox74 = New System.Windows.Forms.CheckBox
        Me.CheckBox75 = New System.Windows.Forms.CheckBox
        Me.CheckBox76 = New System.Windows.Forms.CheckBox
        Me.TextBox81 = New System.Windows.Forms.TextBox
        Me.CheckBox77 = New System.Windows.Forms.CheckBox
        Me.TextBox82 = New System.Windows.Forms.TextBox
        Me.CheckBox78 = New System.Windows.Forms.CheckBox
        Me.TextBox83 = New System.Windows.Forms.TextBox
        Me.CheckBox79 = New System.Windows.Forms.CheckBox
        Me.TbPConfiguracionEmpresaArchivo.SuspendLayout()
        Me.PArticulos.SuspendLayout()
        Me.TBArticulos.SuspendLayout()
        Me.PGeneral.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PNumeracion.SuspendLayout()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PExtras.SuspendLayout()
        Me.PClientes.SuspendLayout()
        Me.TBClientes.SuspendLayout()
        Me.PCLGeneral.SuspendLayout()
        CType(Me.piLupa42, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.piLupa40, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.piLupa38, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.piLupa36, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.piLupa34, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PCLExtras.SuspendLayout()
        Me.PCLEnlaces.SuspendLayout()
        Me.PVarios.SuspendLayout()
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TbPConfiguracionEmpresaArchivo
        '
        Me.TbPConfiguracionEmpresaArchivo.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.TbPConfiguracionEmpresaArchivo.Controls.Add(Me.PArticulos)
        Me.TbPConfiguracionEmpresaArchivo.Controls.Add(Me.PClientes)
        Me.TbPConfiguracionEmpresaArchivo.Controls.Add(Me.PVarios)
        Me.TbPConfiguracionEmpresaArchivo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TbPConfiguracionEmpresaArchivo.ItemSize = New System.Drawing.Size(76, 24)
        Me.TbPConfiguracionEmpresaArchivo.Location = New System.Drawing.Point(0, 0)
        Me.TbPConfiguracionEmpresaArchivo.Name = "TbPConfiguracionEmpresaArchivo"
        Me.TbPConfiguracionEmpresaArchivo.SelectedIndex = 0
        Me.TbPConfiguracionEmpresaArchivo.Size = New System.Drawing.Size(626, 464)
        Me.TbPConfiguracionEmpresaArchivo.TabIndex = 0
        '
        'PArticulos
        '
        Me.PArticulos.Controls.Add(Me.TBArticulos)
        Me.PArticulos.Location = New System.Drawing.Point(4, 28)
        Me.PArticulos.Name = "PArticulos"
        Me.PArticulos.Padding = New System.Windows.Forms.Padding(3)
        Me.PArticulos.Size = New System.Drawing.Size(618, 432)
        Me.PArticulos.TabIndex = 0
        Me.PArticulos.Text = "ARTÍCULOS"
        Me.PArticulos.UseVisualStyleBackColor = True
        '
        'TBArticulos
        '
        Me.TBArticulos.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TBArticulos.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.TBArticulos.Controls.Add(Me.PGeneral)
        Me.TBArticulos.Controls.Add(Me.PNumeracion)
        Me.TBArticulos.Controls.Add(Me.PExtras)
        Me.TBArticulos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.5!)
        Me.TBArticulos.ItemSize = New System.Drawing.Size(60, 24)
        Me.TBArticulos.Location = New System.Drawing.Point(3, 6)
        Me.TBArticulos.Multiline = True
        Me.TBArticulos.Name = "TBArticulos"
        Me.TBArticulos.SelectedIndex = 0
        Me.TBArticulos.Size = New System.Drawing.Size(609, 420)
        Me.TBArticulos.TabIndex = 0
        '
        'PGeneral
        '
        Me.PGeneral.Controls.Add(Me.CheckBox9)
        Me.PGeneral.Controls.Add(Me.CheckBox8)
        Me.PGeneral.Controls.Add(Me.NumericUpDown1)
        Me.PGeneral.Controls.Add(Me.TextBox10)
        Me.PGeneral.Controls.Add(Me.ComboBox2)
        Me.PGeneral.Controls.Add(Me.Label15)
        Me.PGeneral.Controls.Add(Me.Label14)
        Me.PGeneral.Controls.Add(Me.Label13)
        Me.PGeneral.Controls.Add(Me.Label11)
        Me.PGeneral.Controls.Add(Me.Label12)
        Me.PGeneral.Controls.Add(Me.TextBox9)
        Me.PGeneral.Controls.Add(Me.TextBox8)
        Me.PGeneral.Controls.Add(Me.Label10)
        Me.PGeneral.Controls.Add(Me.Label9)
        Me.PGeneral.Controls.Add(Me.TextBox7)
        Me.PGeneral.Controls.Add(Me.TextBox6)
        Me.PGeneral.Controls.Add(Me.TextBox5)
        Me.PGeneral.Controls.Add(Me.TextBox4)
        Me.PGeneral.Controls.Add(Me.Label8)
        Me.PGeneral.Controls.Add(Me.Label7)
        Me.PGeneral.Controls.Add(Me.Label6)
        Me.PGeneral.Controls.Add(Me.Label5)
        Me.PGeneral.Controls.Add(Me.TextBox3)
        Me.PGeneral.Controls.Add(Me.TextBox2)
        Me.PGeneral.Controls.Add(Me.TextBox1)
        Me.PGeneral.Controls.Add(Me.Label4)
        Me.PGeneral.Controls.Add(Me.Label3)
        Me.PGeneral.Controls.Add(Me.Label2)
        Me.PGeneral.Controls.Add(Me.lb2)
        Me.PGeneral.Controls.Add(Me.Line2)
        Me.PGeneral.Controls.Add(Me.ComboBox1)
        Me.PGeneral.Controls.Add(Me.Label1)
        Me.PGeneral.Controls.Add(Me.CheckBox7)
        Me.PGeneral.Controls.Add(Me.CheckBox4)
        Me.PGeneral.Controls.Add(Me.CheckBox5)
        Me.PGeneral.Controls.Add(Me.CheckBox6)
        Me.PGeneral.Controls.Add(Me.CheckBox3)
        Me.PGeneral.Controls.Add(Me.CheckBox2)
        Me.PGeneral.Controls.Add(Me.CheckBox1)
        Me.PGeneral.Location = New System.Drawing.Point(4, 28)
        Me.PGeneral.Name = "PGeneral"
        Me.PGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.PGeneral.Size = New System.Drawing.Size(601, 388)
        Me.PGeneral.TabIndex = 0
        Me.PGeneral.Text = "GENERAL"
        Me.PGeneral.UseVisualStyleBackColor = True
        '
        'CheckBox9
        '
        Me.CheckBox9.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.CheckBox9.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CheckBox9.Location = New System.Drawing.Point(4, 95)
        Me.CheckBox9.Name = "CheckBox9"
        Me.CheckBox9.Size = New System.Drawing.Size(126, 20)
        Me.CheckBox9.TabIndex = 9
        Me.CheckBox9.Text = "Tratar cajas"
        Me.CheckBox9.UseVisualStyleBackColor = True
        '
        'CheckBox8
        '
        Me.CheckBox8.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.CheckBox8.Location = New System.Drawing.Point(216, 69)
        Me.CheckBox8.Name = "CheckBox8"
        Me.CheckBox8.Size = New System.Drawing.Size(110, 20)
        Me.CheckBox8.TabIndex = 8
        Me.CheckBox8.Text = "Temporadas"
        Me.CheckBox8.UseVisualStyleBackColor = True
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.NumericUpDown1.Location = New System.Drawing.Point(508, 338)
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(44, 22)
        Me.NumericUpDown1.TabIndex = 35
        '
        'TextBox10
        '
        Me.TextBox10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TextBox10.Location = New System.Drawing.Point(230, 336)
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Size = New System.Drawing.Size(114, 22)
        Me.TextBox10.TabIndex = 33
        '
        'ComboBox2
        '
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Location = New System.Drawing.Point(62, 336)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(47, 24)
        Me.ComboBox2.Sorted = True
        Me.ComboBox2.TabIndex = 31
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label15.Location = New System.Drawing.Point(409, 340)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(93, 16)
        Me.Label15.TabIndex = 34
        Me.Label15.Text = "Días novedad"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label14.Location = New System.Drawing.Point(157, 339)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(67, 16)
        Me.Label14.TabIndex = 32
        Me.Label14.Text = "U.Medida"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label13.Location = New System.Drawing.Point(6, 339)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(38, 16)
        Me.Label13.TabIndex = 30
        Me.Label13.Text = "I.V.A."
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label11.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label11.Location = New System.Drawing.Point(17, 317)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(126, 16)
        Me.Label11.TabIndex = 165
        Me.Label11.Text = "Valores por defecto"
        '
        'Label12
        '
        Me.Label12.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label12.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label12.Location = New System.Drawing.Point(4, 325)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(586, 2)
        Me.Label12.TabIndex = 164
        '
        'TextBox9
        '
        Me.TextBox9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TextBox9.Location = New System.Drawing.Point(372, 284)
        Me.TextBox9.MaxLength = 15
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(180, 22)
        Me.TextBox9.TabIndex = 29
        '
        'TextBox8
        '
        Me.TextBox8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TextBox8.Location = New System.Drawing.Point(87, 284)
        Me.TextBox8.MaxLength = 15
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(175, 22)
        Me.TextBox8.TabIndex = 27
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label10.Location = New System.Drawing.Point(297, 287)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(29, 16)
        Me.Label10.TabIndex = 28
        Me.Label10.Text = "Kits"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label9.Location = New System.Drawing.Point(6, 287)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(80, 16)
        Me.Label9.TabIndex = 26
        Me.Label9.Text = "Temporada"
        '
        'TextBox7
        '
        Me.TextBox7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TextBox7.Location = New System.Drawing.Point(372, 255)
        Me.TextBox7.MaxLength = 15
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(180, 22)
        Me.TextBox7.TabIndex = 25
        '
        'TextBox6
        '
        Me.TextBox6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TextBox6.Location = New System.Drawing.Point(87, 256)
        Me.TextBox6.MaxLength = 15
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(175, 22)
        Me.TextBox6.TabIndex = 23
        '
        'TextBox5
        '
        Me.TextBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TextBox5.Location = New System.Drawing.Point(372, 228)
        Me.TextBox5.MaxLength = 15
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(180, 22)
        Me.TextBox5.TabIndex = 21
        '
        'TextBox4
        '
        Me.TextBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TextBox4.Location = New System.Drawing.Point(87, 228)
        Me.TextBox4.MaxLength = 15
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(175, 22)
        Me.TextBox4.TabIndex = 19
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label8.Location = New System.Drawing.Point(297, 258)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(46, 16)
        Me.Label8.TabIndex = 24
        Me.Label8.Text = "Marca"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label7.Location = New System.Drawing.Point(6, 259)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(72, 16)
        Me.Label7.TabIndex = 22
        Me.Label7.Text = "Fabricante"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label6.Location = New System.Drawing.Point(297, 231)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(71, 16)
        Me.Label6.TabIndex = 20
        Me.Label6.Text = "Subfamilia"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label5.Location = New System.Drawing.Point(6, 231)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 16)
        Me.Label5.TabIndex = 18
        Me.Label5.Text = "Familia"
        '
        'TextBox3
        '
        Me.TextBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TextBox3.Location = New System.Drawing.Point(372, 200)
        Me.TextBox3.MaxLength = 15
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(180, 22)
        Me.TextBox3.TabIndex = 17
        '
        'TextBox2
        '
        Me.TextBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TextBox2.Location = New System.Drawing.Point(87, 199)
        Me.TextBox2.MaxLength = 15
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(175, 22)
        Me.TextBox2.TabIndex = 15
        '
        'TextBox1
        '
        Me.TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TextBox1.Location = New System.Drawing.Point(87, 168)
        Me.TextBox1.MaxLength = 15
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(175, 22)
        Me.TextBox1.TabIndex = 13
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label4.Location = New System.Drawing.Point(297, 203)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(39, 16)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "Talla"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label3.Location = New System.Drawing.Point(6, 202)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 16)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Color"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label2.Location = New System.Drawing.Point(6, 174)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 16)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Modelo"
        '
        'lb2
        '
        Me.lb2.AutoSize = True
        Me.lb2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.lb2.ForeColor = System.Drawing.SystemColors.Desktop
        Me.lb2.Location = New System.Drawing.Point(17, 151)
        Me.lb2.Name = "lb2"
        Me.lb2.Size = New System.Drawing.Size(59, 16)
        Me.lb2.TabIndex = 145
        Me.lb2.Text = "Literales"
        '
        'Line2
        '
        Me.Line2.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Line2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Line2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Line2.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Line2.Location = New System.Drawing.Point(4, 160)
        Me.Line2.Name = "Line2"
        Me.Line2.Size = New System.Drawing.Size(586, 2)
        Me.Line2.TabIndex = 144
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"< Ninguno >", "FA - Fabricante", "FM - Familia", "MA - Marca", "SF - Subfamilia"})
        Me.ComboBox1.Location = New System.Drawing.Point(209, 120)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(117, 24)
        Me.ComboBox1.Sorted = True
        Me.ComboBox1.TabIndex = 11
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label1.Location = New System.Drawing.Point(6, 123)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(197, 16)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Vincular proveedor habitual con"
        '
        'CheckBox7
        '
        Me.CheckBox7.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.CheckBox7.Location = New System.Drawing.Point(4, 69)
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.Size = New System.Drawing.Size(126, 20)
        Me.CheckBox7.TabIndex = 7
        Me.CheckBox7.Text = "Tallas y colores"
        Me.CheckBox7.UseVisualStyleBackColor = True
        '
        'CheckBox4
        '
        Me.CheckBox4.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.CheckBox4.Location = New System.Drawing.Point(4, 43)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(126, 20)
        Me.CheckBox4.TabIndex = 4
        Me.CheckBox4.Text = "Fabricantes"
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'CheckBox5
        '
        Me.CheckBox5.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.CheckBox5.Location = New System.Drawing.Point(216, 43)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(110, 20)
        Me.CheckBox5.TabIndex = 5
        Me.CheckBox5.Text = "Marcas"
        Me.CheckBox5.UseVisualStyleBackColor = True
        '
        'CheckBox6
        '
        Me.CheckBox6.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.CheckBox6.Location = New System.Drawing.Point(412, 43)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.Size = New System.Drawing.Size(140, 20)
        Me.CheckBox6.TabIndex = 6
        Me.CheckBox6.Text = "Activar jerarquía"
        Me.CheckBox6.UseVisualStyleBackColor = True
        '
        'CheckBox3
        '
        Me.CheckBox3.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.CheckBox3.Location = New System.Drawing.Point(412, 17)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(140, 20)
        Me.CheckBox3.TabIndex = 3
        Me.CheckBox3.Text = "Activar jerarquía"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.CheckBox2.Location = New System.Drawing.Point(216, 17)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(110, 20)
        Me.CheckBox2.TabIndex = 2
        Me.CheckBox2.Text = "SubFamilias"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.CheckBox1.Location = New System.Drawing.Point(4, 17)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(126, 20)
        Me.CheckBox1.TabIndex = 1
        Me.CheckBox1.Text = "Familias"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'PNumeracion
        '
        Me.PNumeracion.Controls.Add(Me.CheckBox58)
        Me.PNumeracion.Controls.Add(Me.CheckBox57)
        Me.PNumeracion.Controls.Add(Me.ComboBox4)
        Me.PNumeracion.Controls.Add(Me.Label21)
        Me.PNumeracion.Controls.Add(Me.ComboBox3)
        Me.PNumeracion.Controls.Add(Me.Label22)
        Me.PNumeracion.Controls.Add(Me.TextBox12)
        Me.PNumeracion.Controls.Add(Me.Label20)
        Me.PNumeracion.Controls.Add(Me.Label18)
        Me.PNumeracion.Controls.Add(Me.Label19)
        Me.PNumeracion.Controls.Add(Me.TextBox11)
        Me.PNumeracion.Controls.Add(Me.Label17)
        Me.PNumeracion.Controls.Add(Me.NumericUpDown2)
        Me.PNumeracion.Controls.Add(Me.Label16)
        Me.PNumeracion.Location = New System.Drawing.Point(4, 28)
        Me.PNumeracion.Name = "PNumeracion"
        Me.PNumeracion.Padding = New System.Windows.Forms.Padding(3)
        Me.PNumeracion.Size = New System.Drawing.Size(601, 388)
        Me.PNumeracion.TabIndex = 1
        Me.PNumeracion.Text = "NUMERACIÓN"
        Me.PNumeracion.UseVisualStyleBackColor = True
        '
        'CheckBox58
        '
        Me.CheckBox58.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox58.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.CheckBox58.Location = New System.Drawing.Point(6, 123)
        Me.CheckBox58.Name = "CheckBox58"
        Me.CheckBox58.Size = New System.Drawing.Size(169, 20)
        Me.CheckBox58.TabIndex = 5
        Me.CheckBox58.Text = "Numeración automática"
        Me.CheckBox58.UseVisualStyleBackColor = True
        '
        'CheckBox57
        '
        Me.CheckBox57.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox57.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.CheckBox57.Location = New System.Drawing.Point(6, 20)
        Me.CheckBox57.Name = "CheckBox57"
        Me.CheckBox57.Size = New System.Drawing.Size(189, 20)
        Me.CheckBox57.TabIndex = 0
        Me.CheckBox57.Text = "Numeración automática"
        Me.CheckBox57.UseVisualStyleBackColor = True
        '
        'ComboBox4
        '
        Me.ComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.ComboBox4.FormattingEnabled = True
        Me.ComboBox4.Items.AddRange(New Object() {"FILE -> (DESACTIVADO)", "Predeterminada Windows", "Térmica: DATAMAX -> COM1", "Térmica: DATAMAX -> COM2", "Térmica: METO Bandit -> COM1", "Térmica: METO Bandit -> COM2", "Térmica: TEC -> COM1", "Térmica: TEC -> COM2", "Térmica: ZEBRA -> COM1", "Térmica: ZEBRA -> COM2"})
        Me.ComboBox4.Location = New System.Drawing.Point(160, 212)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(210, 24)
        Me.ComboBox4.Sorted = True
        Me.ComboBox4.TabIndex = 11
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label21.Location = New System.Drawing.Point(6, 215)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(127, 16)
        Me.Label21.TabIndex = 10
        Me.Label21.Text = "Impresora etiquetas"
        '
        'ComboBox3
        '
        Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.ComboBox3.FormattingEnabled = True
        Me.ComboBox3.Items.AddRange(New Object() {"2 de 5", "CODEBAR-39", "EAN-13"})
        Me.ComboBox3.Location = New System.Drawing.Point(160, 179)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(210, 24)
        Me.ComboBox3.Sorted = True
        Me.ComboBox3.TabIndex = 9
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label22.Location = New System.Drawing.Point(6, 182)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(145, 16)
        Me.Label22.TabIndex = 8
        Me.Label22.Text = "Formato código barras"
        '
        'TextBox12
        '
        Me.TextBox12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TextBox12.Location = New System.Drawing.Point(160, 149)
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.Size = New System.Drawing.Size(210, 22)
        Me.TextBox12.TabIndex = 7
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label20.Location = New System.Drawing.Point(6, 152)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(94, 16)
        Me.Label20.TabIndex = 6
        Me.Label20.Text = "Último número"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label18.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label18.Location = New System.Drawing.Point(21, 96)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(120, 16)
        Me.Label18.TabIndex = 147
        Me.Label18.Text = "Códigos de barras"
        '
        'Label19
        '
        Me.Label19.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label19.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label19.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label19.Location = New System.Drawing.Point(8, 104)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(586, 2)
        Me.Label19.TabIndex = 146
        '
        'TextBox11
        '
        Me.TextBox11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TextBox11.Location = New System.Drawing.Point(355, 45)
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.Size = New System.Drawing.Size(197, 22)
        Me.TextBox11.TabIndex = 4
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label17.Location = New System.Drawing.Point(255, 48)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(94, 16)
        Me.Label17.TabIndex = 3
        Me.Label17.Text = "Último número"
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.NumericUpDown2.Location = New System.Drawing.Point(147, 46)
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(48, 22)
        Me.NumericUpDown2.TabIndex = 2
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label16.Location = New System.Drawing.Point(6, 48)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(118, 16)
        Me.Label16.TabIndex = 1
        Me.Label16.Text = "Número de dígitos"
        '
        'PExtras
        '
        Me.PExtras.Controls.Add(Me.Label28)
        Me.PExtras.Controls.Add(Me.Label26)
        Me.PExtras.Controls.Add(Me.Label27)
        Me.PExtras.Controls.Add(Me.Label25)
        Me.PExtras.Controls.Add(Me.Label23)
        Me.PExtras.Controls.Add(Me.Label24)
        Me.PExtras.Controls.Add(Me.CheckBox30)
        Me.PExtras.Controls.Add(Me.CheckBox29)
        Me.PExtras.Controls.Add(Me.CheckBox28)
        Me.PExtras.Controls.Add(Me.CheckBox27)
        Me.PExtras.Controls.Add(Me.CheckBox26)
        Me.PExtras.Controls.Add(Me.CheckBox25)
        Me.PExtras.Controls.Add(Me.CheckBox24)
        Me.PExtras.Controls.Add(Me.CheckBox23)
        Me.PExtras.Controls.Add(Me.TextBox33)
        Me.PExtras.Controls.Add(Me.TextBox32)
        Me.PExtras.Controls.Add(Me.TextBox31)
        Me.PExtras.Controls.Add(Me.TextBox30)
        Me.PExtras.Controls.Add(Me.TextBox29)
        Me.PExtras.Controls.Add(Me.TextBox28)
        Me.PExtras.Controls.Add(Me.TextBox27)
        Me.PExtras.Controls.Add(Me.TextBox26)
        Me.PExtras.Controls.Add(Me.TextBox25)
        Me.PExtras.Controls.Add(Me.TextBox23)
        Me.PExtras.Controls.Add(Me.TextBox22)
        Me.PExtras.Controls.Add(Me.TextBox21)
        Me.PExtras.Controls.Add(Me.TextBox20)
        Me.PExtras.Controls.Add(Me.TextBox19)
        Me.PExtras.Controls.Add(Me.TextBox18)
        Me.PExtras.Controls.Add(Me.TextBox17)
        Me.PExtras.Controls.Add(Me.TextBox16)
        Me.PExtras.Controls.Add(Me.CheckBox21)
        Me.PExtras.Controls.Add(Me.CheckBox20)
        Me.PExtras.Controls.Add(Me.CheckBox19)
        Me.PExtras.Controls.Add(Me.CheckBox18)
        Me.PExtras.Controls.Add(Me.CheckBox17)
        Me.PExtras.Controls.Add(Me.CheckBox16)
        Me.PExtras.Controls.Add(Me.CheckBox15)
        Me.PExtras.Controls.Add(Me.CheckBox14)
        Me.PExtras.Controls.Add(Me.CheckBox13)
        Me.PExtras.Controls.Add(Me.TextBox15)
        Me.PExtras.Controls.Add(Me.CheckBox12)
        Me.PExtras.Controls.Add(Me.TextBox14)
        Me.PExtras.Controls.Add(Me.CheckBox11)
        Me.PExtras.Controls.Add(Me.TextBox13)
        Me.PExtras.Controls.Add(Me.CheckBox10)
        Me.PExtras.Location = New System.Drawing.Point(4, 28)
        Me.PExtras.Name = "PExtras"
        Me.PExtras.Padding = New System.Windows.Forms.Padding(3)
        Me.PExtras.Size = New System.Drawing.Size(601, 388)
        Me.PExtras.TabIndex = 2
        Me.PExtras.Text = "EXTRAS"
        Me.PExtras.UseVisualStyleBackColor = True
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label28.Location = New System.Drawing.Point(8, 353)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(543, 32)
        Me.Label28.TabIndex = 153
        Me.Label28.Text = "Campos extras, que al estar activos, aparecerán con el literal especificado en el " & _
            "mantenimiento de artículos."
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label26.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label26.Location = New System.Drawing.Point(481, 9)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(59, 16)
        Me.Label26.TabIndex = 152
        Me.Label26.Text = "Literales"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label27.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label27.Location = New System.Drawing.Point(389, 9)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(49, 16)
        Me.Label27.TabIndex = 151
        Me.Label27.Text = "Activar"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label25.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label25.Location = New System.Drawing.Point(200, 9)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(59, 16)
        Me.Label25.TabIndex = 150
        Me.Label25.Text = "Literales"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label23.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label23.Location = New System.Drawing.Point(108, 9)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(49, 16)
        Me.Label23.TabIndex = 149
        Me.Label23.Text = "Activar"
        '
        'Label24
        '
        Me.Label24.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label24.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label24.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label24.Location = New System.Drawing.Point(8, 17)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(586, 2)
        Me.Label24.TabIndex = 148
        '
        'CheckBox30
        '
        Me.CheckBox30.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox30.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.CheckBox30.Location = New System.Drawing.Point(329, 256)
        Me.CheckBox30.Name = "CheckBox30"
        Me.CheckBox30.Size = New System.Drawing.Size(105, 17)
        Me.CheckBox30.TabIndex = 38
        Me.CheckBox30.Text = "Booleano 3"
        Me.CheckBox30.UseVisualStyleBackColor = True
        '
        'CheckBox29
        '
        Me.CheckBox29.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox29.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.CheckBox29.Location = New System.Drawing.Point(329, 228)
        Me.CheckBox29.Name = "CheckBox29"
        Me.CheckBox29.Size = New System.Drawing.Size(105, 17)
        Me.CheckBox29.TabIndex = 36
        Me.CheckBox29.Text = "Booleano 2"
        Me.CheckBox29.UseVisualStyleBackColor = True
        '
        'CheckBox28
        '
        Me.CheckBox28.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox28.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.CheckBox28.Location = New System.Drawing.Point(329, 200)
        Me.CheckBox28.Name = "CheckBox28"
        Me.CheckBox28.Size = New System.Drawing.Size(105, 17)
        Me.CheckBox28.TabIndex = 34
        Me.CheckBox28.Text = "Booleano 1"
        Me.CheckBox28.UseVisualStyleBackColor = True
        '
        'CheckBox27
        '
        Me.CheckBox27.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox27.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.CheckBox27.Location = New System.Drawing.Point(329, 171)
        Me.CheckBox27.Name = "CheckBox27"
        Me.CheckBox27.Size = New System.Drawing.Size(105, 17)
        Me.CheckBox27.TabIndex = 32
        Me.CheckBox27.Text = "Acumulado 3"
        Me.CheckBox27.UseVisualStyleBackColor = True
        '
        'CheckBox26
        '
        Me.CheckBox26.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox26.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.CheckBox26.Location = New System.Drawing.Point(329, 143)
        Me.CheckBox26.Name = "CheckBox26"
        Me.CheckBox26.Size = New System.Drawing.Size(105, 17)
        Me.CheckBox26.TabIndex = 30
        Me.CheckBox26.Text = "Acumulado 2"
        Me.CheckBox26.UseVisualStyleBackColor = True
        '
        'CheckBox25
        '
        Me.CheckBox25.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox25.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.CheckBox25.Location = New System.Drawing.Point(329, 115)
        Me.CheckBox25.Name = "CheckBox25"
        Me.CheckBox25.Size = New System.Drawing.Size(105, 17)
        Me.CheckBox25.TabIndex = 28
        Me.CheckBox25.Text = "Acumulado 1"
        Me.CheckBox25.UseVisualStyleBackColor = True
        '
        'CheckBox24
        '
        Me.CheckBox24.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox24.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.CheckBox24.Location = New System.Drawing.Point(329, 87)
        Me.CheckBox24.Name = "CheckBox24"
        Me.CheckBox24.Size = New System.Drawing.Size(105, 17)
        Me.CheckBox24.TabIndex = 26
        Me.CheckBox24.Text = "Numerador 3"
        Me.CheckBox24.UseVisualStyleBackColor = True
        '
        'CheckBox23
        '
        Me.CheckBox23.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox23.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.CheckBox23.Location = New System.Drawing.Point(329, 59)
        Me.CheckBox23.Name = "CheckBox23"
        Me.CheckBox23.Size = New System.Drawing.Size(105, 17)
        Me.CheckBox23.TabIndex = 24
        Me.CheckBox23.Text = "Numerador 2"
        Me.CheckBox23.UseVisualStyleBackColor = True
        '
        'TextBox33
        '
        Me.TextBox33.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TextBox33.Location = New System.Drawing.Point(440, 253)
        Me.TextBox33.MaxLength = 20
        Me.TextBox33.Name = "TextBox33"
        Me.TextBox33.Size = New System.Drawing.Size(111, 22)
        Me.TextBox33.TabIndex = 39
        '
        'TextBox32
        '
        Me.TextBox32.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TextBox32.Location = New System.Drawing.Point(440, 226)
        Me.TextBox32.MaxLength = 20
        Me.TextBox32.Name = "TextBox32"
        Me.TextBox32.Size = New System.Drawing.Size(111, 22)
        Me.TextBox32.TabIndex = 37
        '
        'TextBox31
        '
        Me.TextBox31.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TextBox31.Location = New System.Drawing.Point(441, 199)
        Me.TextBox31.MaxLength = 20
        Me.TextBox31.Name = "TextBox31"
        Me.TextBox31.Size = New System.Drawing.Size(111, 22)
        Me.TextBox31.TabIndex = 35
        '
        'TextBox30
        '
        Me.TextBox30.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TextBox30.Location = New System.Drawing.Point(440, 171)
        Me.TextBox30.MaxLength = 20
        Me.TextBox30.Name = "TextBox30"
        Me.TextBox30.Size = New System.Drawing.Size(111, 22)
        Me.TextBox30.TabIndex = 33
        '
        'TextBox29
        '
        Me.TextBox29.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TextBox29.Location = New System.Drawing.Point(440, 143)
        Me.TextBox29.MaxLength = 20
        Me.TextBox29.Name = "TextBox29"
        Me.TextBox29.Size = New System.Drawing.Size(111, 22)
        Me.TextBox29.TabIndex = 31
        '
        'TextBox28
        '
        Me.TextBox28.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TextBox28.Location = New System.Drawing.Point(440, 113)
        Me.TextBox28.MaxLength = 20
        Me.TextBox28.Name = "TextBox28"
        Me.TextBox28.Size = New System.Drawing.Size(111, 22)
        Me.TextBox28.TabIndex = 29
        '
        'TextBox27
        '
        Me.TextBox27.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TextBox27.Location = New System.Drawing.Point(440, 87)
        Me.TextBox27.MaxLength = 20
        Me.TextBox27.Name = "TextBox27"
        Me.TextBox27.Size = New System.Drawing.Size(111, 22)
        Me.TextBox27.TabIndex = 27
        '
        'TextBox26
        '
        Me.TextBox26.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TextBox26.Location = New System.Drawing.Point(440, 59)
        Me.TextBox26.MaxLength = 20
        Me.TextBox26.Name = "TextBox26"
        Me.TextBox26.Size = New System.Drawing.Size(111, 22)
        Me.TextBox26.TabIndex = 25
        '
        'TextBox25
        '
        Me.TextBox25.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TextBox25.Location = New System.Drawing.Point(440, 31)
        Me.TextBox25.MaxLength = 20
        Me.TextBox25.Name = "TextBox25"
        Me.TextBox25.Size = New System.Drawing.Size(111, 22)
        Me.TextBox25.TabIndex = 23
        '
        'TextBox23
        '
        Me.TextBox23.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TextBox23.Location = New System.Drawing.Point(159, 311)
        Me.TextBox23.MaxLength = 20
        Me.TextBox23.Name = "TextBox23"
        Me.TextBox23.Size = New System.Drawing.Size(111, 22)
        Me.TextBox23.TabIndex = 21
        '
        'TextBox22
        '
        Me.TextBox22.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TextBox22.Location = New System.Drawing.Point(159, 283)
        Me.TextBox22.MaxLength = 20
        Me.TextBox22.Name = "TextBox22"
        Me.TextBox22.Size = New System.Drawing.Size(111, 22)
        Me.TextBox22.TabIndex = 19
        '
        'TextBox21
        '
        Me.TextBox21.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TextBox21.Location = New System.Drawing.Point(159, 254)
        Me.TextBox21.MaxLength = 20
        Me.TextBox21.Name = "TextBox21"
        Me.TextBox21.Size = New System.Drawing.Size(111, 22)
        Me.TextBox21.TabIndex = 17
        '
        'TextBox20
        '
        Me.TextBox20.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TextBox20.Location = New System.Drawing.Point(159, 226)
        Me.TextBox20.MaxLength = 20
        Me.TextBox20.Name = "TextBox20"
        Me.TextBox20.Size = New System.Drawing.Size(111, 22)
        Me.TextBox20.TabIndex = 15
        '
        'TextBox19
        '
        Me.TextBox19.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TextBox19.Location = New System.Drawing.Point(159, 198)
        Me.TextBox19.MaxLength = 20
        Me.TextBox19.Name = "TextBox19"
        Me.TextBox19.Size = New System.Drawing.Size(111, 22)
        Me.TextBox19.TabIndex = 13
        '
        'TextBox18
        '
        Me.TextBox18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TextBox18.Location = New System.Drawing.Point(159, 170)
        Me.TextBox18.MaxLength = 20
        Me.TextBox18.Name = "TextBox18"
        Me.TextBox18.Size = New System.Drawing.Size(111, 22)
        Me.TextBox18.TabIndex = 11
        '
        'TextBox17
        '
        Me.TextBox17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TextBox17.Location = New System.Drawing.Point(159, 142)
        Me.TextBox17.MaxLength = 20
        Me.TextBox17.Name = "TextBox17"
        Me.TextBox17.Size = New System.Drawing.Size(111, 22)
        Me.TextBox17.TabIndex = 9
        '
        'TextBox16
        '
        Me.TextBox16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TextBox16.Location = New System.Drawing.Point(159, 114)
        Me.TextBox16.MaxLength = 20
        Me.TextBox16.Name = "TextBox16"
        Me.TextBox16.Size = New System.Drawing.Size(111, 22)
        Me.TextBox16.TabIndex = 7
        '
        'CheckBox21
        '
        Me.CheckBox21.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox21.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.CheckBox21.Location = New System.Drawing.Point(7, 313)
        Me.CheckBox21.Name = "CheckBox21"
        Me.CheckBox21.Size = New System.Drawing.Size(146, 17)
        Me.CheckBox21.TabIndex = 20
        Me.CheckBox21.Text = "Nombre extentido 2"
        Me.CheckBox21.UseVisualStyleBackColor = True
        '
        'CheckBox20
        '
        Me.CheckBox20.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox20.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.CheckBox20.Location = New System.Drawing.Point(7, 285)
        Me.CheckBox20.Name = "CheckBox20"
        Me.CheckBox20.Size = New System.Drawing.Size(146, 17)
        Me.CheckBox20.TabIndex = 18
        Me.CheckBox20.Text = "Nombre extentido 1"
        Me.CheckBox20.UseVisualStyleBackColor = True
        '
        'CheckBox19
        '
        Me.CheckBox19.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox19.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.CheckBox19.Location = New System.Drawing.Point(7, 256)
        Me.CheckBox19.Name = "CheckBox19"
        Me.CheckBox19.Size = New System.Drawing.Size(146, 17)
        Me.CheckBox19.TabIndex = 16
        Me.CheckBox19.Text = "Nombre 3"
        Me.CheckBox19.UseVisualStyleBackColor = True
        '
        'CheckBox18
        '
        Me.CheckBox18.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.CheckBox18.Location = New System.Drawing.Point(7, 228)
        Me.CheckBox18.Name = "CheckBox18"
        Me.CheckBox18.Size = New System.Drawing.Size(146, 17)
        Me.CheckBox18.TabIndex = 14
        Me.CheckBox18.Text = "Nombre 2"
        Me.CheckBox18.UseVisualStyleBackColor = True
        '
        'CheckBox17
        '
        Me.CheckBox17.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.CheckBox17.Location = New System.Drawing.Point(7, 200)
        Me.CheckBox17.Name = "CheckBox17"
        Me.CheckBox17.Size = New System.Drawing.Size(146, 17)
        Me.CheckBox17.TabIndex = 12
        Me.CheckBox17.Text = "Nombre 1"
        Me.CheckBox17.UseVisualStyleBackColor = True
        '
        'CheckBox16
        '
        Me.CheckBox16.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.CheckBox16.Location = New System.Drawing.Point(7, 172)
        Me.CheckBox16.Name = "CheckBox16"
        Me.CheckBox16.Size = New System.Drawing.Size(146, 17)
        Me.CheckBox16.TabIndex = 10
        Me.CheckBox16.Text = "Observaciones 3"
        Me.CheckBox16.UseVisualStyleBackColor = True
        '
        'CheckBox15
        '
        Me.CheckBox15.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.CheckBox15.Location = New System.Drawing.Point(7, 144)
        Me.CheckBox15.Name = "CheckBox15"
        Me.CheckBox15.Size = New System.Drawing.Size(146, 17)
        Me.CheckBox15.TabIndex = 8
        Me.CheckBox15.Text = "Observaciones 2"
        Me.CheckBox15.UseVisualStyleBackColor = True
        '
        'CheckBox14
        '
        Me.CheckBox14.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.CheckBox14.Location = New System.Drawing.Point(7, 116)
        Me.CheckBox14.Name = "CheckBox14"
        Me.CheckBox14.Size = New System.Drawing.Size(146, 17)
        Me.CheckBox14.TabIndex = 6
        Me.CheckBox14.Text = "Observaciones 1"
        Me.CheckBox14.UseVisualStyleBackColor = True
        '
        'CheckBox13
        '
        Me.CheckBox13.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.CheckBox13.Location = New System.Drawing.Point(7, 88)
        Me.CheckBox13.Name = "CheckBox13"
        Me.CheckBox13.Size = New System.Drawing.Size(146, 17)
        Me.CheckBox13.TabIndex = 4
        Me.CheckBox13.Text = "Fecha 3"
        Me.CheckBox13.UseVisualStyleBackColor = True
        '
        'TextBox15
        '
        Me.TextBox15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TextBox15.Location = New System.Drawing.Point(159, 86)
        Me.TextBox15.MaxLength = 20
        Me.TextBox15.Name = "TextBox15"
        Me.TextBox15.Size = New System.Drawing.Size(111, 22)
        Me.TextBox15.TabIndex = 5
        '
        'CheckBox12
        '
        Me.CheckBox12.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.CheckBox12.Location = New System.Drawing.Point(329, 32)
        Me.CheckBox12.Name = "CheckBox12"
        Me.CheckBox12.Size = New System.Drawing.Size(105, 17)
        Me.CheckBox12.TabIndex = 22
        Me.CheckBox12.Text = "Numerador 1"
        Me.CheckBox12.UseVisualStyleBackColor = True
        '
        'TextBox14
        '
        Me.TextBox14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TextBox14.Location = New System.Drawing.Point(159, 58)
        Me.TextBox14.MaxLength = 20
        Me.TextBox14.Name = "TextBox14"
        Me.TextBox14.Size = New System.Drawing.Size(111, 22)
        Me.TextBox14.TabIndex = 3
        '
        'CheckBox11
        '
        Me.CheckBox11.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.CheckBox11.Location = New System.Drawing.Point(7, 60)
        Me.CheckBox11.Name = "CheckBox11"
        Me.CheckBox11.Size = New System.Drawing.Size(146, 17)
        Me.CheckBox11.TabIndex = 2
        Me.CheckBox11.Text = "Fecha 2"
        Me.CheckBox11.UseVisualStyleBackColor = True
        '
        'TextBox13
        '
        Me.TextBox13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TextBox13.Location = New System.Drawing.Point(159, 31)
        Me.TextBox13.MaxLength = 20
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox13.Size = New System.Drawing.Size(111, 22)
        Me.TextBox13.TabIndex = 1
        '
        'CheckBox10
        '
        Me.CheckBox10.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.CheckBox10.Location = New System.Drawing.Point(7, 32)
        Me.CheckBox10.Name = "CheckBox10"
        Me.CheckBox10.Size = New System.Drawing.Size(146, 17)
        Me.CheckBox10.TabIndex = 0
        Me.CheckBox10.Text = "Fecha 1"
        Me.CheckBox10.UseVisualStyleBackColor = True
        '
        'PClientes
        '
        Me.PClientes.Controls.Add(Me.TBClientes)
        Me.PClientes.Location = New System.Drawing.Point(4, 28)
        Me.PClientes.Name = "PClientes"
        Me.PClientes.Size = New System.Drawing.Size(618, 432)
        Me.PClientes.TabIndex = 1
        Me.PClientes.Text = "CLIENTES"
        Me.PClientes.UseVisualStyleBackColor = True
        '
        'TBClientes
        '
        Me.TBClientes.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TBClientes.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.TBClientes.Controls.Add(Me.PCLGeneral)
        Me.TBClientes.Controls.Add(Me.PCLExtras)
        Me.TBClientes.Controls.Add(Me.PCLEnlaces)
        Me.TBClientes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.5!)
        Me.TBClientes.Location = New System.Drawing.Point(4, 8)
        Me.TBClientes.Name = "TBClientes"
        Me.TBClientes.SelectedIndex = 0
        Me.TBClientes.Size = New System.Drawing.Size(608, 420)
        Me.TBClientes.TabIndex = 0
        '
        'PCLGeneral
        '
        Me.PCLGeneral.Controls.Add(Me.CheckBox33)
        Me.PCLGeneral.Controls.Add(Me.RadioButton6)
        Me.PCLGeneral.Controls.Add(Me.RadioButton5)
        Me.PCLGeneral.Controls.Add(Me.RadioButton4)
        Me.PCLGeneral.Controls.Add(Me.RadioButton3)
        Me.PCLGeneral.Controls.Add(Me.RadioButton2)
        Me.PCLGeneral.Controls.Add(Me.RadioButton1)
        Me.PCLGeneral.Controls.Add(Me.Label38)
        Me.PCLGeneral.Controls.Add(Me.Label39)
        Me.PCLGeneral.Controls.Add(Me.CheckBox32)
        Me.PCLGeneral.Controls.Add(Me.ComboBox5)
        Me.PCLGeneral.Controls.Add(Me.Label37)
        Me.PCLGeneral.Controls.Add(Me.piLupa42)
        Me.PCLGeneral.Controls.Add(Me.TextBox43)
        Me.PCLGeneral.Controls.Add(Me.TextBox42)
        Me.PCLGeneral.Controls.Add(Me.Label35)
        Me.PCLGeneral.Controls.Add(Me.piLupa40)
        Me.PCLGeneral.Controls.Add(Me.TextBox41)
        Me.PCLGeneral.Controls.Add(Me.TextBox40)
        Me.PCLGeneral.Controls.Add(Me.Label34)
        Me.PCLGeneral.Controls.Add(Me.piLupa38)
        Me.PCLGeneral.Controls.Add(Me.TextBox39)
        Me.PCLGeneral.Controls.Add(Me.TextBox38)
        Me.PCLGeneral.Controls.Add(Me.Label33)
        Me.PCLGeneral.Controls.Add(Me.piLupa36)
        Me.PCLGeneral.Controls.Add(Me.TextBox37)
        Me.PCLGeneral.Controls.Add(Me.TextBox36)
        Me.PCLGeneral.Controls.Add(Me.Label32)
        Me.PCLGeneral.Controls.Add(Me.piLupa34)
        Me.PCLGeneral.Controls.Add(Me.TextBox35)
        Me.PCLGeneral.Controls.Add(Me.TextBox34)
        Me.PCLGeneral.Controls.Add(Me.Label31)
        Me.PCLGeneral.Controls.Add(Me.Label29)
        Me.PCLGeneral.Controls.Add(Me.Label30)
        Me.PCLGeneral.Controls.Add(Me.CheckBox31)
        Me.PCLGeneral.Location = New System.Drawing.Point(4, 25)
        Me.PCLGeneral.Name = "PCLGeneral"
        Me.PCLGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.PCLGeneral.Size = New System.Drawing.Size(600, 391)
        Me.PCLGeneral.TabIndex = 0
        Me.PCLGeneral.Text = "GENERAL"
        Me.PCLGeneral.UseVisualStyleBackColor = True
        '
        'CheckBox33
        '
        Me.CheckBox33.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox33.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.CheckBox33.Location = New System.Drawing.Point(258, 253)
        Me.CheckBox33.Name = "CheckBox33"
        Me.CheckBox33.Size = New System.Drawing.Size(195, 20)
        Me.CheckBox33.TabIndex = 19
        Me.CheckBox33.Text = "Factura por albarán"
        Me.CheckBox33.UseVisualStyleBackColor = True
        '
        'RadioButton6
        '
        Me.RadioButton6.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RadioButton6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.RadioButton6.Location = New System.Drawing.Point(363, 353)
        Me.RadioButton6.Name = "RadioButton6"
        Me.RadioButton6.Size = New System.Drawing.Size(90, 17)
        Me.RadioButton6.TabIndex = 25
        Me.RadioButton6.Text = "Diaria"
        Me.RadioButton6.UseVisualStyleBackColor = True
        '
        'RadioButton5
        '
        Me.RadioButton5.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RadioButton5.Checked = True
        Me.RadioButton5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.RadioButton5.Location = New System.Drawing.Point(193, 353)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Size = New System.Drawing.Size(90, 17)
        Me.RadioButton5.TabIndex = 24
        Me.RadioButton5.TabStop = True
        Me.RadioButton5.Text = "Mensual"
        Me.RadioButton5.UseVisualStyleBackColor = True
        '
        'RadioButton4
        '
        Me.RadioButton4.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RadioButton4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.RadioButton4.Location = New System.Drawing.Point(6, 353)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(90, 17)
        Me.RadioButton4.TabIndex = 23
        Me.RadioButton4.Text = "Bimensual"
        Me.RadioButton4.UseVisualStyleBackColor = True
        '
        'RadioButton3
        '
        Me.RadioButton3.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RadioButton3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.RadioButton3.Location = New System.Drawing.Point(363, 332)
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.Size = New System.Drawing.Size(90, 17)
        Me.RadioButton3.TabIndex = 22
        Me.RadioButton3.Text = "Semanal"
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        Me.RadioButton2.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RadioButton2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.RadioButton2.Location = New System.Drawing.Point(193, 332)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(90, 17)
        Me.RadioButton2.TabIndex = 21
        Me.RadioButton2.Text = "Quincenal"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RadioButton1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.RadioButton1.Location = New System.Drawing.Point(6, 332)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(90, 17)
        Me.RadioButton1.TabIndex = 20
        Me.RadioButton1.Text = "Trimestral"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label38.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label38.Location = New System.Drawing.Point(21, 311)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(104, 16)
        Me.Label38.TabIndex = 182
        Me.Label38.Text = "Tipo facturación"
        '
        'Label39
        '
        Me.Label39.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label39.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label39.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label39.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label39.Location = New System.Drawing.Point(8, 320)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(585, 2)
        Me.Label39.TabIndex = 181
        '
        'CheckBox32
        '
        Me.CheckBox32.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox32.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.CheckBox32.Location = New System.Drawing.Point(6, 253)
        Me.CheckBox32.Name = "CheckBox32"
        Me.CheckBox32.Size = New System.Drawing.Size(195, 20)
        Me.CheckBox32.TabIndex = 18
        Me.CheckBox32.Text = "Albarán valorado"
        Me.CheckBox32.UseVisualStyleBackColor = True
        '
        'ComboBox5
        '
        Me.ComboBox5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.ComboBox5.FormattingEnabled = True
        Me.ComboBox5.Location = New System.Drawing.Point(149, 223)
        Me.ComboBox5.Name = "ComboBox5"
        Me.ComboBox5.Size = New System.Drawing.Size(52, 24)
        Me.ComboBox5.Sorted = True
        Me.ComboBox5.TabIndex = 17
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label37.Location = New System.Drawing.Point(6, 227)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(108, 16)
        Me.Label37.TabIndex = 16
        Me.Label37.Text = "Serie facturacion"
        '
        'piLupa42
        '
        Me.piLupa42.Cursor = System.Windows.Forms.Cursors.Hand
        Me.piLupa42.Image = CType(resources.GetObject("piLupa42.Image"), System.Drawing.Image)
        Me.piLupa42.Location = New System.Drawing.Point(560, 194)
        Me.piLupa42.Name = "piLupa42"
        Me.piLupa42.Size = New System.Drawing.Size(24, 24)
        Me.piLupa42.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.piLupa42.TabIndex = 173
        Me.piLupa42.TabStop = False
        '
        'TextBox43
        '
        Me.TextBox43.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.TextBox43.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox43.Enabled = False
        Me.TextBox43.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TextBox43.Location = New System.Drawing.Point(207, 196)
        Me.TextBox43.Name = "TextBox43"
        Me.TextBox43.Size = New System.Drawing.Size(345, 22)
        Me.TextBox43.TabIndex = 15
        Me.TextBox43.TabStop = False
        '
        'TextBox42
        '
        Me.TextBox42.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TextBox42.Location = New System.Drawing.Point(149, 195)
        Me.TextBox42.Name = "TextBox42"
        Me.TextBox42.Size = New System.Drawing.Size(52, 22)
        Me.TextBox42.TabIndex = 14
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label35.Location = New System.Drawing.Point(6, 198)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(43, 16)
        Me.Label35.TabIndex = 13
        Me.Label35.Text = "Tarifa"
        '
        'piLupa40
        '
        Me.piLupa40.Cursor = System.Windows.Forms.Cursors.Hand
        Me.piLupa40.Image = CType(resources.GetObject("piLupa40.Image"), System.Drawing.Image)
        Me.piLupa40.Location = New System.Drawing.Point(560, 165)
        Me.piLupa40.Name = "piLupa40"
        Me.piLupa40.Size = New System.Drawing.Size(24, 24)
        Me.piLupa40.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.piLupa40.TabIndex = 169
        Me.piLupa40.TabStop = False
        '
        'TextBox41
        '
        Me.TextBox41.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.TextBox41.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox41.Enabled = False
        Me.TextBox41.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TextBox41.Location = New System.Drawing.Point(207, 167)
        Me.TextBox41.Name = "TextBox41"
        Me.TextBox41.Size = New System.Drawing.Size(345, 22)
        Me.TextBox41.TabIndex = 12
        Me.TextBox41.TabStop = False
        '
        'TextBox40
        '
        Me.TextBox40.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TextBox40.Location = New System.Drawing.Point(149, 166)
        Me.TextBox40.Name = "TextBox40"
        Me.TextBox40.Size = New System.Drawing.Size(52, 22)
        Me.TextBox40.TabIndex = 11
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label34.Location = New System.Drawing.Point(6, 169)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(68, 16)
        Me.Label34.TabIndex = 10
        Me.Label34.Text = "Vendedor"
        '
        'piLupa38
        '
        Me.piLupa38.Cursor = System.Windows.Forms.Cursors.Hand
        Me.piLupa38.Image = CType(resources.GetObject("piLupa38.Image"), System.Drawing.Image)
        Me.piLupa38.Location = New System.Drawing.Point(560, 135)
        Me.piLupa38.Name = "piLupa38"
        Me.piLupa38.Size = New System.Drawing.Size(24, 24)
        Me.piLupa38.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.piLupa38.TabIndex = 165
        Me.piLupa38.TabStop = False
        '
        'TextBox39
        '
        Me.TextBox39.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.TextBox39.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox39.Enabled = False
        Me.TextBox39.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TextBox39.Location = New System.Drawing.Point(207, 137)
        Me.TextBox39.Name = "TextBox39"
        Me.TextBox39.Size = New System.Drawing.Size(345, 22)
        Me.TextBox39.TabIndex = 9
        Me.TextBox39.TabStop = False
        '
        'TextBox38
        '
        Me.TextBox38.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TextBox38.Location = New System.Drawing.Point(149, 136)
        Me.TextBox38.Name = "TextBox38"
        Me.TextBox38.Size = New System.Drawing.Size(52, 22)
        Me.TextBox38.TabIndex = 8
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label33.Location = New System.Drawing.Point(6, 139)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(101, 16)
        Me.Label33.TabIndex = 7
        Me.Label33.Text = "Forma de pago"
        '
        'piLupa36
        '
        Me.piLupa36.Cursor = System.Windows.Forms.Cursors.Hand
        Me.piLupa36.Image = CType(resources.GetObject("piLupa36.Image"), System.Drawing.Image)
        Me.piLupa36.Location = New System.Drawing.Point(560, 105)
        Me.piLupa36.Name = "piLupa36"
        Me.piLupa36.Size = New System.Drawing.Size(24, 24)
        Me.piLupa36.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.piLupa36.TabIndex = 161
        Me.piLupa36.TabStop = False
        '
        'TextBox37
        '
        Me.TextBox37.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.TextBox37.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox37.Enabled = False
        Me.TextBox37.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TextBox37.Location = New System.Drawing.Point(207, 107)
        Me.TextBox37.Name = "TextBox37"
        Me.TextBox37.Size = New System.Drawing.Size(345, 22)
        Me.TextBox37.TabIndex = 6
        Me.TextBox37.TabStop = False
        '
        'TextBox36
        '
        Me.TextBox36.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TextBox36.Location = New System.Drawing.Point(149, 106)
        Me.TextBox36.Name = "TextBox36"
        Me.TextBox36.Size = New System.Drawing.Size(52, 22)
        Me.TextBox36.TabIndex = 5
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label32.Location = New System.Drawing.Point(6, 109)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(78, 16)
        Me.Label32.TabIndex = 4
        Me.Label32.Text = "Tipo cliente"
        '
        'piLupa34
        '
        Me.piLupa34.Cursor = System.Windows.Forms.Cursors.Hand
        Me.piLupa34.Image = CType(resources.GetObject("piLupa34.Image"), System.Drawing.Image)
        Me.piLupa34.Location = New System.Drawing.Point(560, 75)
        Me.piLupa34.Name = "piLupa34"
        Me.piLupa34.Size = New System.Drawing.Size(24, 24)
        Me.piLupa34.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.piLupa34.TabIndex = 157
        Me.piLupa34.TabStop = False
        '
        'TextBox35
        '
        Me.TextBox35.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.TextBox35.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox35.Enabled = False
        Me.TextBox35.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TextBox35.Location = New System.Drawing.Point(207, 77)
        Me.TextBox35.Name = "TextBox35"
        Me.TextBox35.Size = New System.Drawing.Size(345, 22)
        Me.TextBox35.TabIndex = 3
        Me.TextBox35.TabStop = False
        '
        'TextBox34
        '
        Me.TextBox34.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TextBox34.Location = New System.Drawing.Point(149, 75)
        Me.TextBox34.Name = "TextBox34"
        Me.TextBox34.Size = New System.Drawing.Size(52, 22)
        Me.TextBox34.TabIndex = 2
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label31.Location = New System.Drawing.Point(6, 78)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(121, 16)
        Me.Label31.TabIndex = 1
        Me.Label31.Text = "Agencia transporte"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label29.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label29.Location = New System.Drawing.Point(22, 51)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(126, 16)
        Me.Label29.TabIndex = 150
        Me.Label29.Text = "Valores por defecto"
        '
        'Label30
        '
        Me.Label30.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label30.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label30.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label30.Location = New System.Drawing.Point(9, 60)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(585, 2)
        Me.Label30.TabIndex = 149
        '
        'CheckBox31
        '
        Me.CheckBox31.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox31.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.CheckBox31.Location = New System.Drawing.Point(6, 20)
        Me.CheckBox31.Name = "CheckBox31"
        Me.CheckBox31.Size = New System.Drawing.Size(195, 20)
        Me.CheckBox31.TabIndex = 0
        Me.CheckBox31.Text = "Numeración automática"
        Me.CheckBox31.UseVisualStyleBackColor = True
        '
        'PCLExtras
        '
        Me.PCLExtras.Controls.Add(Me.Label36)
        Me.PCLExtras.Controls.Add(Me.Label40)
        Me.PCLExtras.Controls.Add(Me.Label41)
        Me.PCLExtras.Controls.Add(Me.Label42)
        Me.PCLExtras.Controls.Add(Me.Label43)
        Me.PCLExtras.Controls.Add(Me.Label44)
        Me.PCLExtras.Controls.Add(Me.CheckBox22)
        Me.PCLExtras.Controls.Add(Me.CheckBox34)
        Me.PCLExtras.Controls.Add(Me.CheckBox35)
        Me.PCLExtras.Controls.Add(Me.CheckBox36)
        Me.PCLExtras.Controls.Add(Me.CheckBox37)
        Me.PCLExtras.Controls.Add(Me.CheckBox38)
        Me.PCLExtras.Controls.Add(Me.CheckBox39)
        Me.PCLExtras.Controls.Add(Me.CheckBox40)
        Me.PCLExtras.Controls.Add(Me.TextBox24)
        Me.PCLExtras.Controls.Add(Me.TextBox44)
        Me.PCLExtras.Controls.Add(Me.TextBox45)
        Me.PCLExtras.Controls.Add(Me.TextBox46)
        Me.PCLExtras.Controls.Add(Me.TextBox47)
        Me.PCLExtras.Controls.Add(Me.TextBox48)
        Me.PCLExtras.Controls.Add(Me.TextBox49)
        Me.PCLExtras.Controls.Add(Me.TextBox50)
        Me.PCLExtras.Controls.Add(Me.TextBox51)
        Me.PCLExtras.Controls.Add(Me.TextBox52)
        Me.PCLExtras.Controls.Add(Me.TextBox53)
        Me.PCLExtras.Controls.Add(Me.TextBox54)
        Me.PCLExtras.Controls.Add(Me.TextBox55)
        Me.PCLExtras.Controls.Add(Me.TextBox56)
        Me.PCLExtras.Controls.Add(Me.TextBox57)
        Me.PCLExtras.Controls.Add(Me.TextBox58)
        Me.PCLExtras.Controls.Add(Me.TextBox59)
        Me.PCLExtras.Controls.Add(Me.CheckBox41)
        Me.PCLExtras.Controls.Add(Me.CheckBox42)
        Me.PCLExtras.Controls.Add(Me.CheckBox43)
        Me.PCLExtras.Controls.Add(Me.CheckBox44)
        Me.PCLExtras.Controls.Add(Me.CheckBox45)
        Me.PCLExtras.Controls.Add(Me.CheckBox46)
        Me.PCLExtras.Controls.Add(Me.CheckBox47)
        Me.PCLExtras.Controls.Add(Me.CheckBox48)
        Me.PCLExtras.Controls.Add(Me.CheckBox49)
        Me.PCLExtras.Controls.Add(Me.TextBox60)
        Me.PCLExtras.Controls.Add(Me.CheckBox50)
        Me.PCLExtras.Controls.Add(Me.TextBox61)
        Me.PCLExtras.Controls.Add(Me.CheckBox51)
        Me.PCLExtras.Controls.Add(Me.TextBox62)
        Me.PCLExtras.Controls.Add(Me.CheckBox52)
        Me.PCLExtras.Location = New System.Drawing.Point(4, 25)
        Me.PCLExtras.Name = "PCLExtras"
        Me.PCLExtras.Padding = New System.Windows.Forms.Padding(3)
        Me.PCLExtras.Size = New System.Drawing.Size(600, 391)
        Me.PCLExtras.TabIndex = 1
        Me.PCLExtras.Text = "EXTRAS"
        Me.PCLExtras.UseVisualStyleBackColor = True
        '
        'Label36
        '
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.Label36.Location = New System.Drawing.Point(8, 353)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(543, 32)
        Me.Label36.TabIndex = 40
        Me.Label36.Text = "Campos extras, que al estar activos, aparecerán con el literal especificado en el" & _
            " mantenimiento de clientes" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label40.Location = New System.Drawing.Point(492, 11)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(59, 16)
        Me.Label40.TabIndex = 198
        Me.Label40.Text = "Literales"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label41.Location = New System.Drawing.Point(389, 9)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(49, 16)
        Me.Label41.TabIndex = 197
        Me.Label41.Text = "Activar"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label42.Location = New System.Drawing.Point(211, 9)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(59, 16)
        Me.Label42.TabIndex = 196
        Me.Label42.Text = "Literales"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label43.Location = New System.Drawing.Point(108, 9)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(49, 16)
        Me.Label43.TabIndex = 195
        Me.Label43.Text = "Activar"
        '
        'Label44
        '
        Me.Label44.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label44.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label44.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label44.Location = New System.Drawing.Point(8, 19)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(585, 2)
        Me.Label44.TabIndex = 194
        '
        'CheckBox22
        '
        Me.CheckBox22.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox22.Location = New System.Drawing.Point(329, 256)
        Me.CheckBox22.Name = "CheckBox22"
        Me.CheckBox22.Size = New System.Drawing.Size(105, 17)
        Me.CheckBox22.TabIndex = 38
        Me.CheckBox22.Text = "Booleano 3"
        Me.CheckBox22.UseVisualStyleBackColor = True
        '
        'CheckBox34
        '
        Me.CheckBox34.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox34.Location = New System.Drawing.Point(329, 228)
        Me.CheckBox34.Name = "CheckBox34"
        Me.CheckBox34.Size = New System.Drawing.Size(105, 17)
        Me.CheckBox34.TabIndex = 36
        Me.CheckBox34.Text = "Booleano 2"
        Me.CheckBox34.UseVisualStyleBackColor = True
        '
        'CheckBox35
        '
        Me.CheckBox35.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox35.Location = New System.Drawing.Point(329, 200)
        Me.CheckBox35.Name = "CheckBox35"
        Me.CheckBox35.Size = New System.Drawing.Size(105, 17)
        Me.CheckBox35.TabIndex = 34
        Me.CheckBox35.Text = "Booleano 1"
        Me.CheckBox35.UseVisualStyleBackColor = True
        '
        'CheckBox36
        '
        Me.CheckBox36.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox36.Location = New System.Drawing.Point(329, 171)
        Me.CheckBox36.Name = "CheckBox36"
        Me.CheckBox36.Size = New System.Drawing.Size(105, 17)
        Me.CheckBox36.TabIndex = 32
        Me.CheckBox36.Text = "Acumulado 3"
        Me.CheckBox36.UseVisualStyleBackColor = True
        '
        'CheckBox37
        '
        Me.CheckBox37.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox37.Location = New System.Drawing.Point(329, 143)
        Me.CheckBox37.Name = "CheckBox37"
        Me.CheckBox37.Size = New System.Drawing.Size(105, 17)
        Me.CheckBox37.TabIndex = 30
        Me.CheckBox37.Text = "Acumulado 2"
        Me.CheckBox37.UseVisualStyleBackColor = True
        '
        'CheckBox38
        '
        Me.CheckBox38.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox38.Location = New System.Drawing.Point(329, 115)
        Me.CheckBox38.Name = "CheckBox38"
        Me.CheckBox38.Size = New System.Drawing.Size(105, 17)
        Me.CheckBox38.TabIndex = 28
        Me.CheckBox38.Text = "Acumulado 1"
        Me.CheckBox38.UseVisualStyleBackColor = True
        '
        'CheckBox39
        '
        Me.CheckBox39.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox39.Location = New System.Drawing.Point(329, 87)
        Me.CheckBox39.Name = "CheckBox39"
        Me.CheckBox39.Size = New System.Drawing.Size(105, 17)
        Me.CheckBox39.TabIndex = 26
        Me.CheckBox39.Text = "Numerador 3"
        Me.CheckBox39.UseVisualStyleBackColor = True
        '
        'CheckBox40
        '
        Me.CheckBox40.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox40.Location = New System.Drawing.Point(329, 59)
        Me.CheckBox40.Name = "CheckBox40"
        Me.CheckBox40.Size = New System.Drawing.Size(105, 17)
        Me.CheckBox40.TabIndex = 24
        Me.CheckBox40.Text = "Numerador 2"
        Me.CheckBox40.UseVisualStyleBackColor = True
        '
        'TextBox24
        '
        Me.TextBox24.Location = New System.Drawing.Point(440, 251)
        Me.TextBox24.MaxLength = 20
        Me.TextBox24.Name = "TextBox24"
        Me.TextBox24.Size = New System.Drawing.Size(111, 20)
        Me.TextBox24.TabIndex = 39
        '
        'TextBox44
        '
        Me.TextBox44.Location = New System.Drawing.Point(440, 223)
        Me.TextBox44.MaxLength = 20
        Me.TextBox44.Name = "TextBox44"
        Me.TextBox44.Size = New System.Drawing.Size(111, 20)
        Me.TextBox44.TabIndex = 37
        '
        'TextBox45
        '
        Me.TextBox45.Location = New System.Drawing.Point(440, 195)
        Me.TextBox45.MaxLength = 20
        Me.TextBox45.Name = "TextBox45"
        Me.TextBox45.Size = New System.Drawing.Size(111, 20)
        Me.TextBox45.TabIndex = 35
        '
        'TextBox46
        '
        Me.TextBox46.Location = New System.Drawing.Point(440, 167)
        Me.TextBox46.MaxLength = 20
        Me.TextBox46.Name = "TextBox46"
        Me.TextBox46.Size = New System.Drawing.Size(111, 20)
        Me.TextBox46.TabIndex = 33
        '
        'TextBox47
        '
        Me.TextBox47.Location = New System.Drawing.Point(440, 139)
        Me.TextBox47.MaxLength = 20
        Me.TextBox47.Name = "TextBox47"
        Me.TextBox47.Size = New System.Drawing.Size(111, 20)
        Me.TextBox47.TabIndex = 31
        '
        'TextBox48
        '
        Me.TextBox48.Location = New System.Drawing.Point(440, 111)
        Me.TextBox48.MaxLength = 20
        Me.TextBox48.Name = "TextBox48"
        Me.TextBox48.Size = New System.Drawing.Size(111, 20)
        Me.TextBox48.TabIndex = 29
        '
        'TextBox49
        '
        Me.TextBox49.Location = New System.Drawing.Point(440, 83)
        Me.TextBox49.MaxLength = 20
        Me.TextBox49.Name = "TextBox49"
        Me.TextBox49.Size = New System.Drawing.Size(111, 20)
        Me.TextBox49.TabIndex = 27
        '
        'TextBox50
        '
        Me.TextBox50.Location = New System.Drawing.Point(440, 55)
        Me.TextBox50.MaxLength = 20
        Me.TextBox50.Name = "TextBox50"
        Me.TextBox50.Size = New System.Drawing.Size(111, 20)
        Me.TextBox50.TabIndex = 25
        '
        'TextBox51
        '
        Me.TextBox51.Location = New System.Drawing.Point(440, 28)
        Me.TextBox51.MaxLength = 20
        Me.TextBox51.Name = "TextBox51"
        Me.TextBox51.Size = New System.Drawing.Size(111, 20)
        Me.TextBox51.TabIndex = 23
        '
        'TextBox52
        '
        Me.TextBox52.Location = New System.Drawing.Point(159, 310)
        Me.TextBox52.MaxLength = 20
        Me.TextBox52.Name = "TextBox52"
        Me.TextBox52.Size = New System.Drawing.Size(111, 20)
        Me.TextBox52.TabIndex = 21
        '
        'TextBox53
        '
        Me.TextBox53.Location = New System.Drawing.Point(159, 282)
        Me.TextBox53.MaxLength = 20
        Me.TextBox53.Name = "TextBox53"
        Me.TextBox53.Size = New System.Drawing.Size(111, 20)
        Me.TextBox53.TabIndex = 19
        '
        'TextBox54
        '
        Me.TextBox54.Location = New System.Drawing.Point(159, 253)
        Me.TextBox54.MaxLength = 20
        Me.TextBox54.Name = "TextBox54"
        Me.TextBox54.Size = New System.Drawing.Size(111, 20)
        Me.TextBox54.TabIndex = 17
        '
        'TextBox55
        '
        Me.TextBox55.Location = New System.Drawing.Point(159, 225)
        Me.TextBox55.MaxLength = 20
        Me.TextBox55.Name = "TextBox55"
        Me.TextBox55.Size = New System.Drawing.Size(111, 20)
        Me.TextBox55.TabIndex = 15
        '
        'TextBox56
        '
        Me.TextBox56.Location = New System.Drawing.Point(159, 197)
        Me.TextBox56.MaxLength = 20
        Me.TextBox56.Name = "TextBox56"
        Me.TextBox56.Size = New System.Drawing.Size(111, 20)
        Me.TextBox56.TabIndex = 13
        '
        'TextBox57
        '
        Me.TextBox57.Location = New System.Drawing.Point(159, 169)
        Me.TextBox57.MaxLength = 20
        Me.TextBox57.Name = "TextBox57"
        Me.TextBox57.Size = New System.Drawing.Size(111, 20)
        Me.TextBox57.TabIndex = 11
        '
        'TextBox58
        '
        Me.TextBox58.Location = New System.Drawing.Point(159, 141)
        Me.TextBox58.MaxLength = 20
        Me.TextBox58.Name = "TextBox58"
        Me.TextBox58.Size = New System.Drawing.Size(111, 20)
        Me.TextBox58.TabIndex = 9
        '
        'TextBox59
        '
        Me.TextBox59.Location = New System.Drawing.Point(159, 113)
        Me.TextBox59.MaxLength = 20
        Me.TextBox59.Name = "TextBox59"
        Me.TextBox59.Size = New System.Drawing.Size(111, 20)
        Me.TextBox59.TabIndex = 7
        '
        'CheckBox41
        '
        Me.CheckBox41.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox41.Location = New System.Drawing.Point(7, 314)
        Me.CheckBox41.Name = "CheckBox41"
        Me.CheckBox41.Size = New System.Drawing.Size(146, 17)
        Me.CheckBox41.TabIndex = 20
        Me.CheckBox41.Text = "Nombre extentido 2"
        Me.CheckBox41.UseVisualStyleBackColor = True
        '
        'CheckBox42
        '
        Me.CheckBox42.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox42.Location = New System.Drawing.Point(7, 286)
        Me.CheckBox42.Name = "CheckBox42"
        Me.CheckBox42.Size = New System.Drawing.Size(146, 17)
        Me.CheckBox42.TabIndex = 18
        Me.CheckBox42.Text = "Nombre extentido 1"
        Me.CheckBox42.UseVisualStyleBackColor = True
        '
        'CheckBox43
        '
        Me.CheckBox43.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox43.Location = New System.Drawing.Point(7, 257)
        Me.CheckBox43.Name = "CheckBox43"
        Me.CheckBox43.Size = New System.Drawing.Size(146, 17)
        Me.CheckBox43.TabIndex = 16
        Me.CheckBox43.Text = "Nombre 3"
        Me.CheckBox43.UseVisualStyleBackColor = True
        '
        'CheckBox44
        '
        Me.CheckBox44.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox44.Location = New System.Drawing.Point(7, 229)
        Me.CheckBox44.Name = "CheckBox44"
        Me.CheckBox44.Size = New System.Drawing.Size(146, 17)
        Me.CheckBox44.TabIndex = 14
        Me.CheckBox44.Text = "Nombre 2"
        Me.CheckBox44.UseVisualStyleBackColor = True
        '
        'CheckBox45
        '
        Me.CheckBox45.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox45.Location = New System.Drawing.Point(7, 201)
        Me.CheckBox45.Name = "CheckBox45"
        Me.CheckBox45.Size = New System.Drawing.Size(146, 17)
        Me.CheckBox45.TabIndex = 12
        Me.CheckBox45.Text = "Nombre 1"
        Me.CheckBox45.UseVisualStyleBackColor = True
        '
        'CheckBox46
        '
        Me.CheckBox46.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox46.Location = New System.Drawing.Point(7, 173)
        Me.CheckBox46.Name = "CheckBox46"
        Me.CheckBox46.Size = New System.Drawing.Size(146, 17)
        Me.CheckBox46.TabIndex = 10
        Me.CheckBox46.Text = "Observaciones 3"
        Me.CheckBox46.UseVisualStyleBackColor = True
        '
        'CheckBox47
        '
        Me.CheckBox47.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox47.Location = New System.Drawing.Point(7, 145)
        Me.CheckBox47.Name = "CheckBox47"
        Me.CheckBox47.Size = New System.Drawing.Size(146, 17)
        Me.CheckBox47.TabIndex = 8
        Me.CheckBox47.Text = "Observaciones 2"
        Me.CheckBox47.UseVisualStyleBackColor = True
        '
        'CheckBox48
        '
        Me.CheckBox48.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox48.Location = New System.Drawing.Point(7, 117)
        Me.CheckBox48.Name = "CheckBox48"
        Me.CheckBox48.Size = New System.Drawing.Size(146, 17)
        Me.CheckBox48.TabIndex = 6
        Me.CheckBox48.Text = "Observaciones 1"
        Me.CheckBox48.UseVisualStyleBackColor = True
        '
        'CheckBox49
        '
        Me.CheckBox49.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox49.Location = New System.Drawing.Point(7, 89)
        Me.CheckBox49.Name = "CheckBox49"
        Me.CheckBox49.Size = New System.Drawing.Size(146, 17)
        Me.CheckBox49.TabIndex = 4
        Me.CheckBox49.Text = "Fecha 3"
        Me.CheckBox49.UseVisualStyleBackColor = True
        '
        'TextBox60
        '
        Me.TextBox60.Location = New System.Drawing.Point(159, 85)
        Me.TextBox60.MaxLength = 20
        Me.TextBox60.Name = "TextBox60"
        Me.TextBox60.Size = New System.Drawing.Size(111, 20)
        Me.TextBox60.TabIndex = 5
        '
        'CheckBox50
        '
        Me.CheckBox50.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox50.Location = New System.Drawing.Point(329, 32)
        Me.CheckBox50.Name = "CheckBox50"
        Me.CheckBox50.Size = New System.Drawing.Size(105, 17)
        Me.CheckBox50.TabIndex = 22
        Me.CheckBox50.Text = "Numerador 1"
        Me.CheckBox50.UseVisualStyleBackColor = True
        '
        'TextBox61
        '
        Me.TextBox61.Location = New System.Drawing.Point(159, 57)
        Me.TextBox61.MaxLength = 20
        Me.TextBox61.Name = "TextBox61"
        Me.TextBox61.Size = New System.Drawing.Size(111, 20)
        Me.TextBox61.TabIndex = 3
        '
        'CheckBox51
        '
        Me.CheckBox51.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox51.Location = New System.Drawing.Point(7, 61)
        Me.CheckBox51.Name = "CheckBox51"
        Me.CheckBox51.Size = New System.Drawing.Size(146, 17)
        Me.CheckBox51.TabIndex = 2
        Me.CheckBox51.Text = "Fecha 2"
        Me.CheckBox51.UseVisualStyleBackColor = True
        '
        'TextBox62
        '
        Me.TextBox62.Location = New System.Drawing.Point(159, 29)
        Me.TextBox62.MaxLength = 20
        Me.TextBox62.Name = "TextBox62"
        Me.TextBox62.Size = New System.Drawing.Size(111, 20)
        Me.TextBox62.TabIndex = 1
        '
        'CheckBox52
        '
        Me.CheckBox52.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox52.Location = New System.Drawing.Point(7, 33)
        Me.CheckBox52.Name = "CheckBox52"
        Me.CheckBox52.Size = New System.Drawing.Size(146, 17)
        Me.CheckBox52.TabIndex = 0
        Me.CheckBox52.Text = "Fecha 1"
        Me.CheckBox52.UseVisualStyleBackColor = True
        '
        'PCLEnlaces
        '
        Me.PCLEnlaces.Controls.Add(Me.Label60)
        Me.PCLEnlaces.Controls.Add(Me.Label62)
        Me.PCLEnlaces.Controls.Add(Me.Label63)
        Me.PCLEnlaces.Controls.Add(Me.Label64)
        Me.PCLEnlaces.Controls.Add(Me.TextBox91)
        Me.PCLEnlaces.Controls.Add(Me.TextBox92)
        Me.PCLEnlaces.Controls.Add(Me.TextBox102)
        Me.PCLEnlaces.Controls.Add(Me.CheckBox98)
        Me.PCLEnlaces.Controls.Add(Me.TextBox103)
        Me.PCLEnlaces.Controls.Add(Me.CheckBox99)
        Me.PCLEnlaces.Location = New System.Drawing.Point(4, 25)
        Me.PCLEnlaces.Name = "PCLEnlaces"
        Me.PCLEnlaces.Padding = New System.Windows.Forms.Padding(3)
        Me.PCLEnlaces.Size = New System.Drawing.Size(600, 391)
        Me.PCLEnlaces.TabIndex = 2
        Me.PCLEnlaces.Text = "ENLACES"
        Me.PCLEnlaces.UseVisualStyleBackColor = True
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label60.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label60.Location = New System.Drawing.Point(283, 11)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(51, 16)
        Me.Label60.TabIndex = 2
        Me.Label60.Text = "Tablas"
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label62.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label62.Location = New System.Drawing.Point(211, 9)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(59, 16)
        Me.Label62.TabIndex = 1
        Me.Label62.Text = "Literales"
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label63.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label63.Location = New System.Drawing.Point(108, 9)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(49, 16)
        Me.Label63.TabIndex = 0
        Me.Label63.Text = "Activar"
        '
        'Label64
        '
        Me.Label64.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label64.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label64.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label64.Location = New System.Drawing.Point(8, 19)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(585, 2)
        Me.Label64.TabIndex = 3
        '
        'TextBox91
        '
        Me.TextBox91.Location = New System.Drawing.Point(286, 57)
        Me.TextBox91.MaxLength = 20
        Me.TextBox91.Name = "TextBox91"
        Me.TextBox91.Size = New System.Drawing.Size(241, 20)
        Me.TextBox91.TabIndex = 9
        '
        'TextBox92
        '
        Me.TextBox92.Location = New System.Drawing.Point(286, 29)
        Me.TextBox92.MaxLength = 20
        Me.TextBox92.Name = "TextBox92"
        Me.TextBox92.Size = New System.Drawing.Size(241, 20)
        Me.TextBox92.TabIndex = 6
        '
        'TextBox102
        '
        Me.TextBox102.Location = New System.Drawing.Point(159, 57)
        Me.TextBox102.MaxLength = 20
        Me.TextBox102.Name = "TextBox102"
        Me.TextBox102.Size = New System.Drawing.Size(111, 20)
        Me.TextBox102.TabIndex = 8
        '
        'CheckBox98
        '
        Me.CheckBox98.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox98.Location = New System.Drawing.Point(7, 61)
        Me.CheckBox98.Name = "CheckBox98"
        Me.CheckBox98.Size = New System.Drawing.Size(146, 17)
        Me.CheckBox98.TabIndex = 7
        Me.CheckBox98.Text = "Relacionado 2"
        Me.CheckBox98.UseVisualStyleBackColor = True
        '
        'TextBox103
        '
        Me.TextBox103.Location = New System.Drawing.Point(159, 29)
        Me.TextBox103.MaxLength = 20
        Me.TextBox103.Name = "TextBox103"
        Me.TextBox103.Size = New System.Drawing.Size(111, 20)
        Me.TextBox103.TabIndex = 5
        '
        'CheckBox99
        '
        Me.CheckBox99.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox99.Location = New System.Drawing.Point(7, 33)
        Me.CheckBox99.Name = "CheckBox99"
        Me.CheckBox99.Size = New System.Drawing.Size(146, 17)
        Me.CheckBox99.TabIndex = 4
        Me.CheckBox99.Text = "Relacionado 1"
        Me.CheckBox99.UseVisualStyleBackColor = True
        '
        'PVarios
        '
        Me.PVarios.Controls.Add(Me.Label53)
        Me.PVarios.Controls.Add(Me.CheckBox59)
        Me.PVarios.Controls.Add(Me.TextBox63)
        Me.PVarios.Controls.Add(Me.Label51)
        Me.PVarios.Controls.Add(Me.Label52)
        Me.PVarios.Controls.Add(Me.NumericUpDown4)
        Me.PVarios.Controls.Add(Me.NumericUpDown3)
        Me.PVarios.Controls.Add(Me.Label50)
        Me.PVarios.Controls.Add(Me.Label49)
        Me.PVarios.Controls.Add(Me.CheckBox56)
        Me.PVarios.Controls.Add(Me.CheckBox55)
        Me.PVarios.Controls.Add(Me.CheckBox54)
        Me.PVarios.Controls.Add(Me.CheckBox53)
        Me.PVarios.Controls.Add(Me.Label47)
        Me.PVarios.Controls.Add(Me.Label48)
        Me.PVarios.Controls.Add(Me.Label45)
        Me.PVarios.Controls.Add(Me.Label46)
        Me.PVarios.Location = New System.Drawing.Point(4, 28)
        Me.PVarios.Name = "PVarios"
        Me.PVarios.Padding = New System.Windows.Forms.Padding(3)
        Me.PVarios.Size = New System.Drawing.Size(618, 432)
        Me.PVarios.TabIndex = 2
        Me.PVarios.Text = "VARIOS"
        Me.PVarios.UseVisualStyleBackColor = True
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label53.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label53.Location = New System.Drawing.Point(234, 270)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(44, 16)
        Me.Label53.TabIndex = 197
        Me.Label53.Text = "Literal"
        '
        'CheckBox59
        '
        Me.CheckBox59.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox59.Location = New System.Drawing.Point(8, 271)
        Me.CheckBox59.Name = "CheckBox59"
        Me.CheckBox59.Size = New System.Drawing.Size(179, 17)
        Me.CheckBox59.TabIndex = 190
        Me.CheckBox59.Text = "Activar mantenimiento"
        Me.CheckBox59.UseVisualStyleBackColor = True
        '
        'TextBox63
        '
        Me.TextBox63.Location = New System.Drawing.Point(284, 267)
        Me.TextBox63.MaxLength = 20
        Me.TextBox63.Name = "TextBox63"
        Me.TextBox63.Size = New System.Drawing.Size(275, 22)
        Me.TextBox63.TabIndex = 189
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label51.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label51.Location = New System.Drawing.Point(23, 235)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(168, 16)
        Me.Label51.TabIndex = 188
        Me.Label51.Text = "Tabla auxiliar de personas"
        '
        'Label52
        '
        Me.Label52.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label52.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label52.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label52.Location = New System.Drawing.Point(9, 241)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(571, 2)
        Me.Label52.TabIndex = 187
        '
        'NumericUpDown4
        '
        Me.NumericUpDown4.Location = New System.Drawing.Point(350, 105)
        Me.NumericUpDown4.Name = "NumericUpDown4"
        Me.NumericUpDown4.Size = New System.Drawing.Size(45, 22)
        Me.NumericUpDown4.TabIndex = 6
        '
        'NumericUpDown3
        '
        Me.NumericUpDown3.Location = New System.Drawing.Point(142, 105)
        Me.NumericUpDown3.Name = "NumericUpDown3"
        Me.NumericUpDown3.Size = New System.Drawing.Size(45, 22)
        Me.NumericUpDown3.TabIndex = 4
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(237, 107)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(93, 16)
        Me.Label50.TabIndex = 5
        Me.Label50.Text = "Día de pago 2"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(6, 107)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(93, 16)
        Me.Label49.TabIndex = 3
        Me.Label49.Text = "Día de pago 1"
        '
        'CheckBox56
        '
        Me.CheckBox56.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox56.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.CheckBox56.Location = New System.Drawing.Point(6, 192)
        Me.CheckBox56.Name = "CheckBox56"
        Me.CheckBox56.Size = New System.Drawing.Size(181, 20)
        Me.CheckBox56.TabIndex = 7
        Me.CheckBox56.Text = "Numeración automática"
        Me.CheckBox56.UseVisualStyleBackColor = True
        '
        'CheckBox55
        '
        Me.CheckBox55.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox55.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.CheckBox55.Location = New System.Drawing.Point(237, 79)
        Me.CheckBox55.Name = "CheckBox55"
        Me.CheckBox55.Size = New System.Drawing.Size(158, 20)
        Me.CheckBox55.TabIndex = 2
        Me.CheckBox55.Text = "Albarán valorado"
        Me.CheckBox55.UseVisualStyleBackColor = True
        '
        'CheckBox54
        '
        Me.CheckBox54.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox54.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.CheckBox54.Location = New System.Drawing.Point(6, 79)
        Me.CheckBox54.Name = "CheckBox54"
        Me.CheckBox54.Size = New System.Drawing.Size(181, 20)
        Me.CheckBox54.TabIndex = 1
        Me.CheckBox54.Text = "Artículo en pedido"
        Me.CheckBox54.UseVisualStyleBackColor = True
        '
        'CheckBox53
        '
        Me.CheckBox53.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox53.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.CheckBox53.Location = New System.Drawing.Point(6, 53)
        Me.CheckBox53.Name = "CheckBox53"
        Me.CheckBox53.Size = New System.Drawing.Size(181, 20)
        Me.CheckBox53.TabIndex = 0
        Me.CheckBox53.Text = "Numeración automática"
        Me.CheckBox53.UseVisualStyleBackColor = True
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label47.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label47.Location = New System.Drawing.Point(20, 162)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(83, 16)
        Me.Label47.TabIndex = 186
        Me.Label47.Text = "Vendedores"
        '
        'Label48
        '
        Me.Label48.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label48.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label48.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label48.Location = New System.Drawing.Point(6, 168)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(571, 2)
        Me.Label48.TabIndex = 185
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label45.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label45.Location = New System.Drawing.Point(20, 23)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(87, 16)
        Me.Label45.TabIndex = 184
        Me.Label45.Text = "Proveedores"
        '
        'Label46
        '
        Me.Label46.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label46.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label46.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label46.Location = New System.Drawing.Point(6, 31)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(571, 2)
        Me.Label46.TabIndex = 183
        '
        'btCancelar
        '
        Me.btCancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btCancelar.Image = CType(resources.GetObject("btCancelar.Image"), System.Drawing.Image)
        Me.btCancelar.Location = New System.Drawing.Point(463, 470)
        Me.btCancelar.Name = "btCancelar"
        Me.btCancelar.Size = New System.Drawing.Size(100, 50)
        Me.btCancelar.TabIndex = 1
        Me.btCancelar.TabStop = False
        Me.btCancelar.Text = "Cancelar"
        Me.btCancelar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btCancelar.UseVisualStyleBackColor = True
        '
        'btAceptar
        '
        Me.btAceptar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btAceptar.Image = CType(resources.GetObject("btAceptar.Image"), System.Drawing.Image)
        Me.btAceptar.Location = New System.Drawing.Point(345, 470)
        Me.btAceptar.Name = "btAceptar"
        Me.btAceptar.Size = New System.Drawing.Size(100, 50)
        Me.btAceptar.TabIndex = 0
        Me.btAceptar.TabStop = False
        Me.btAceptar.Text = "Aceptar"
        Me.btAceptar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btAceptar.UseVisualStyleBackColor = True
        '
        'Label54
        '
        Me.Label54.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.Label54.Location = New System.Drawing.Point(8, 353)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(543, 32)
        Me.Label54.TabIndex = 40
        Me.Label54.Text = "Campos extras, que al estar activos, aparecerán con el literal especificado en el" & _
            " mantenimiento de clientes" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label55.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label55.Location = New System.Drawing.Point(492, 11)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(59, 16)
        Me.Label55.TabIndex = 198
        Me.Label55.Text = "Literales"
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label56.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label56.Location = New System.Drawing.Point(389, 9)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(49, 16)
        Me.Label56.TabIndex = 197
        Me.Label56.Text = "Activar"
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label57.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label57.Location = New System.Drawing.Point(211, 9)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(59, 16)
        Me.Label57.TabIndex = 196
        Me.Label57.Text = "Literales"
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label58.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label58.Location = New System.Drawing.Point(108, 9)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(49, 16)
        Me.Label58.TabIndex = 195
        Me.Label58.Text = "Activar"
        '
        'Label59
        '
        Me.Label59.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label59.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label59.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label59.Location = New System.Drawing.Point(8, 19)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(585, 2)
        Me.Label59.TabIndex = 194
        '
        'CheckBox60
        '
        Me.CheckBox60.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox60.Location = New System.Drawing.Point(329, 256)
        Me.CheckBox60.Name = "CheckBox60"
        Me.CheckBox60.Size = New System.Drawing.Size(105, 17)
        Me.CheckBox60.TabIndex = 38
        Me.CheckBox60.Text = "Booleano 3"
        Me.CheckBox60.UseVisualStyleBackColor = True
        '
        'CheckBox61
        '
        Me.CheckBox61.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox61.Location = New System.Drawing.Point(329, 228)
        Me.CheckBox61.Name = "CheckBox61"
        Me.CheckBox61.Size = New System.Drawing.Size(105, 17)
        Me.CheckBox61.TabIndex = 36
        Me.CheckBox61.Text = "Booleano 2"
        Me.CheckBox61.UseVisualStyleBackColor = True
        '
        'CheckBox62
        '
        Me.CheckBox62.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox62.Location = New System.Drawing.Point(329, 200)
        Me.CheckBox62.Name = "CheckBox62"
        Me.CheckBox62.Size = New System.Drawing.Size(105, 17)
        Me.CheckBox62.TabIndex = 34
        Me.CheckBox62.Text = "Booleano 1"
        Me.CheckBox62.UseVisualStyleBackColor = True
        '
        'CheckBox63
        '
        Me.CheckBox63.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox63.Location = New System.Drawing.Point(329, 171)
        Me.CheckBox63.Name = "CheckBox63"
        Me.CheckBox63.Size = New System.Drawing.Size(105, 17)
        Me.CheckBox63.TabIndex = 32
        Me.CheckBox63.Text = "Acumulado 3"
        Me.CheckBox63.UseVisualStyleBackColor = True
        '
        'CheckBox64
        '
        Me.CheckBox64.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox64.Location = New System.Drawing.Point(329, 143)
        Me.CheckBox64.Name = "CheckBox64"
        Me.CheckBox64.Size = New System.Drawing.Size(105, 17)
        Me.CheckBox64.TabIndex = 30
        Me.CheckBox64.Text = "Acumulado 2"
        Me.CheckBox64.UseVisualStyleBackColor = True
        '
        'CheckBox65
        '
        Me.CheckBox65.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox65.Location = New System.Drawing.Point(329, 115)
        Me.CheckBox65.Name = "CheckBox65"
        Me.CheckBox65.Size = New System.Drawing.Size(105, 17)
        Me.CheckBox65.TabIndex = 28
        Me.CheckBox65.Text = "Acumulado 1"
        Me.CheckBox65.UseVisualStyleBackColor = True
        '
        'CheckBox66
        '
        Me.CheckBox66.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox66.Location = New System.Drawing.Point(329, 87)
        Me.CheckBox66.Name = "CheckBox66"
        Me.CheckBox66.Size = New System.Drawing.Size(105, 17)
        Me.CheckBox66.TabIndex = 26
        Me.CheckBox66.Text = "Numerador 3"
        Me.CheckBox66.UseVisualStyleBackColor = True
        '
        'CheckBox67
        '
        Me.CheckBox67.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox67.Location = New System.Drawing.Point(329, 59)
        Me.CheckBox67.Name = "CheckBox67"
        Me.CheckBox67.Size = New System.Drawing.Size(105, 17)
        Me.CheckBox67.TabIndex = 24
        Me.CheckBox67.Text = "Numerador 2"
        Me.CheckBox67.UseVisualStyleBackColor = True
        '
        'TextBox64
        '
        Me.TextBox64.Location = New System.Drawing.Point(440, 251)
        Me.TextBox64.MaxLength = 20
        Me.TextBox64.Name = "TextBox64"
        Me.TextBox64.Size = New System.Drawing.Size(111, 20)
        Me.TextBox64.TabIndex = 39
        '
        'TextBox65
        '
        Me.TextBox65.Location = New System.Drawing.Point(440, 223)
        Me.TextBox65.MaxLength = 20
        Me.TextBox65.Name = "TextBox65"
        Me.TextBox65.Size = New System.Drawing.Size(111, 20)
        Me.TextBox65.TabIndex = 37
        '
        'TextBox66
        '
        Me.TextBox66.Location = New System.Drawing.Point(440, 195)
        Me.TextBox66.MaxLength = 20
        Me.TextBox66.Name = "TextBox66"
        Me.TextBox66.Size = New System.Drawing.Size(111, 20)
        Me.TextBox66.TabIndex = 35
        '
        'TextBox67
        '
        Me.TextBox67.Location = New System.Drawing.Point(440, 167)
        Me.TextBox67.MaxLength = 20
        Me.TextBox67.Name = "TextBox67"
        Me.TextBox67.Size = New System.Drawing.Size(111, 20)
        Me.TextBox67.TabIndex = 33
        '
        'TextBox68
        '
        Me.TextBox68.Location = New System.Drawing.Point(440, 139)
        Me.TextBox68.MaxLength = 20
        Me.TextBox68.Name = "TextBox68"
        Me.TextBox68.Size = New System.Drawing.Size(111, 20)
        Me.TextBox68.TabIndex = 31
        '
        'TextBox69
        '
        Me.TextBox69.Location = New System.Drawing.Point(440, 111)
        Me.TextBox69.MaxLength = 20
        Me.TextBox69.Name = "TextBox69"
        Me.TextBox69.Size = New System.Drawing.Size(111, 20)
        Me.TextBox69.TabIndex = 29
        '
        'TextBox70
        '
        Me.TextBox70.Location = New System.Drawing.Point(440, 83)
        Me.TextBox70.MaxLength = 20
        Me.TextBox70.Name = "TextBox70"
        Me.TextBox70.Size = New System.Drawing.Size(111, 20)
        Me.TextBox70.TabIndex = 27
        '
        'TextBox71
        '
        Me.TextBox71.Location = New System.Drawing.Point(440, 55)
        Me.TextBox71.MaxLength = 20
        Me.TextBox71.Name = "TextBox71"
        Me.TextBox71.Size = New System.Drawing.Size(111, 20)
        Me.TextBox71.TabIndex = 25
        '
        'TextBox72
        '
        Me.TextBox72.Location = New System.Drawing.Point(440, 28)
        Me.TextBox72.MaxLength = 20
        Me.TextBox72.Name = "TextBox72"
        Me.TextBox72.Size = New System.Drawing.Size(111, 20)
        Me.TextBox72.TabIndex = 23
        '
        'TextBox73
        '
        Me.TextBox73.Location = New System.Drawing.Point(159, 310)
        Me.TextBox73.MaxLength = 20
        Me.TextBox73.Name = "TextBox73"
        Me.TextBox73.Size = New System.Drawing.Size(111, 20)
        Me.TextBox73.TabIndex = 21
        '
        'TextBox74
        '
        Me.TextBox74.Location = New System.Drawing.Point(159, 282)
        Me.TextBox74.MaxLength = 20
        Me.TextBox74.Name = "TextBox74"
        Me.TextBox74.Size = New System.Drawing.Size(111, 20)
        Me.TextBox74.TabIndex = 19
        '
        'TextBox75
        '
        Me.TextBox75.Location = New System.Drawing.Point(159, 253)
        Me.TextBox75.MaxLength = 20
        Me.TextBox75.Name = "TextBox75"
        Me.TextBox75.Size = New System.Drawing.Size(111, 20)
        Me.TextBox75.TabIndex = 17
        '
        'TextBox76
        '
        Me.TextBox76.Location = New System.Drawing.Point(159, 225)
        Me.TextBox76.MaxLength = 20
        Me.TextBox76.Name = "TextBox76"
        Me.TextBox76.Size = New System.Drawing.Size(111, 20)
        Me.TextBox76.TabIndex = 15
        '
        'TextBox77
        '
        Me.TextBox77.Location = New System.Drawing.Point(159, 197)
        Me.TextBox77.MaxLength = 20
        Me.TextBox77.Name = "TextBox77"
        Me.TextBox77.Size = New System.Drawing.Size(111, 20)
        Me.TextBox77.TabIndex = 13
        '
        'TextBox78
        '
        Me.TextBox78.Location = New System.Drawing.Point(159, 169)
        Me.TextBox78.MaxLength = 20
        Me.TextBox78.Name = "TextBox78"
        Me.TextBox78.Size = New System.Drawing.Size(111, 20)
        Me.TextBox78.TabIndex = 11
        '
        'TextBox79
        '
        Me.TextBox79.Location = New System.Drawing.Point(159, 141)
        Me.TextBox79.MaxLength = 20
        Me.TextBox79.Name = "TextBox79"
        Me.TextBox79.Size = New System.Drawing.Size(111, 20)
        Me.TextBox79.TabIndex = 9
        '
        'TextBox80
        '
        Me.TextBox80.Location = New System.Drawing.Point(159, 113)
        Me.TextBox80.MaxLength = 20
        Me.TextBox80.Name = "TextBox80"
        Me.TextBox80.Size = New System.Drawing.Size(111, 20)
        Me.TextBox80.TabIndex = 7
        '
        'CheckBox68
        '
        Me.CheckBox68.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox68.Location = New System.Drawing.Point(7, 314)
        Me.CheckBox68.Name = "CheckBox68"
        Me.CheckBox68.Size = New System.Drawing.Size(146, 17)
        Me.CheckBox68.TabIndex = 20
        Me.CheckBox68.Text = "Nombre extentido 2"
        Me.CheckBox68.UseVisualStyleBackColor = True
        '
        'CheckBox69
        '
        Me.CheckBox69.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox69.Location = New System.Drawing.Point(7, 286)
        Me.CheckBox69.Name = "CheckBox69"
        Me.CheckBox69.Size = New System.Drawing.Size(146, 17)
        Me.CheckBox69.TabIndex = 18
        Me.CheckBox69.Text = "Nombre extentido 1"
        Me.CheckBox69.UseVisualStyleBackColor = True
        '
        'CheckBox70
        '
        Me.CheckBox70.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox70.Location = New System.Drawing.Point(7, 257)
        Me.CheckBox70.Name = "CheckBox70"
        Me.CheckBox70.Size = New System.Drawing.Size(146, 17)
        Me.CheckBox70.TabIndex = 16
        Me.CheckBox70.Text = "Nombre 3"
        Me.CheckBox70.UseVisualStyleBackColor = True
        '
        'CheckBox71
        '
        Me.CheckBox71.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox71.Location = New System.Drawing.Point(7, 229)
        Me.CheckBox71.Name = "CheckBox71"
        Me.CheckBox71.Size = New System.Drawing.Size(146, 17)
        Me.CheckBox71.TabIndex = 14
        Me.CheckBox71.Text = "Nombre 2"
        Me.CheckBox71.UseVisualStyleBackColor = True
        '
        'CheckBox72
        '
        Me.CheckBox72.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox72.Location = New System.Drawing.Point(7, 201)
        Me.CheckBox72.Name = "CheckBox72"
        Me.CheckBox72.Size = New System.Drawing.Size(146, 17)
        Me.CheckBox72.TabIndex = 12
        Me.CheckBox72.Text = "Nombre 1"
        Me.CheckBox72.UseVisualStyleBackColor = True
        '
        'CheckBox73
        '
        Me.CheckBox73.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox73.Location = New System.Drawing.Point(7, 173)
        Me.CheckBox73.Name = "CheckBox73"
        Me.CheckBox73.Size = New System.Drawing.Size(146, 17)
        Me.CheckBox73.TabIndex = 10
        Me.CheckBox73.Text = "Observaciones 3"
        Me.CheckBox73.UseVisualStyleBackColor = True
        '
        'CheckBox74
        '
        Me.CheckBox74.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox74.Location = New System.Drawing.Point(7, 145)
        Me.CheckBox74.Name = "CheckBox74"
        Me.CheckBox74.Size = New System.Drawing.Size(146, 17)
        Me.CheckBox74.TabIndex = 8
        Me.CheckBox74.Text = "Observaciones 2"
        Me.CheckBox74.UseVisualStyleBackColor = True
        '
        'CheckBox75
        '
        Me.CheckBox75.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox75.Location = New System.Drawing.Point(7, 117)
        Me.CheckBox75.Name = "CheckBox75"
        Me.CheckBox75.Size = New System.Drawing.Size(146, 17)
        Me.CheckBox75.TabIndex = 6
        Me.CheckBox75.Text = "Observaciones 1"
        Me.CheckBox75.UseVisualStyleBackColor = True
        '
        'CheckBox76
        '
        Me.CheckBox76.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox76.Location = New System.Drawing.Point(7, 89)
        Me.CheckBox76.Name = "CheckBox76"
        Me.CheckBox76.Size = New System.Drawing.Size(146, 17)
        Me.CheckBox76.TabIndex = 4
        Me.CheckBox76.Text = "Fecha 3"
        Me.CheckBox76.UseVisualStyleBackColor = True
        '
        'TextBox81
        '
        Me.TextBox81.Location = New System.Drawing.Point(159, 85)
        Me.TextBox81.MaxLength = 20
        Me.TextBox81.Name = "TextBox81"
        Me.TextBox81.Size = New System.Drawing.Size(111, 20)
        Me.TextBox81.TabIndex = 5
        '
        'CheckBox77
        '
        Me.CheckBox77.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox77.Location = New System.Drawing.Point(329, 32)
        Me.CheckBox77.Name = "CheckBox77"
        Me.CheckBox77.Size = New System.Drawing.Size(105, 17)
        Me.CheckBox77.TabIndex = 22
        Me.CheckBox77.Text = "Numerador 1"
        Me.CheckBox77.UseVisualStyleBackColor = True
        '
        'TextBox82
        '
        Me.TextBox82.Location = New System.Drawing.Point(159, 57)
        Me.TextBox82.MaxLength = 20
        Me.TextBox82.Name = "TextBox82"
        Me.TextBox82.Size = New System.Drawing.Size(111, 20)
        Me.TextBox82.TabIndex = 3
        '
        'CheckBox78
        '
        Me.CheckBox78.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox78.Location = New System.Drawing.Point(7, 61)
        Me.CheckBox78.Name = "CheckBox78"
        Me.CheckBox78.Size = New System.Drawing.Size(146, 17)
        Me.CheckBox78.TabIndex = 2
        Me.CheckBox78.Text = "Fecha 2"
        Me.CheckBox78.UseVisualStyleBackColor = True
        '
        'TextBox83
        '
        Me.TextBox83.Location = New System.Drawing.Point(159, 29)
        Me.TextBox83.MaxLength = 20
        Me.TextBox83.Name = "TextBox83"
        Me.TextBox83.Size = New System.Drawing.Size(111, 20)
        Me.TextBox83.TabIndex = 1
        '
        'CheckBox79
        '
        Me.CheckBox79.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox79.Location = New System.Drawing.Point(7, 33)
        Me.CheckBox79.Name = "CheckBox79"
        Me.CheckBox79.Size = New System.Drawing.Size(146, 17)
        Me.CheckBox79.TabIndex = 0
        Me.CheckBox79.Text = "Fecha 1"
        Me.CheckBox79.UseVisualStyleBackColor = True
        '
        'frmConfigurarEmpresaArchivo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btCancelar
        Me.ClientSize = New System.Drawing.Size(628, 526)
        Me.Controls.Add(Me.btCancelar)
        Me.Controls.Add(Me.btAceptar)
        Me.Controls.Add(Me.TbPConfiguracionEmpresaArchivo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConfigurarEmpresaArchivo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Archivo"
        Me.TbPConfiguracionEmpresaArchivo.ResumeLayout(False)
        Me.PArticulos.ResumeLayout(False)
        Me.TBArticulos.ResumeLayout(False)
        Me.PGeneral.ResumeLayout(False)
        Me.PGeneral.PerformLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PNumeracion.ResumeLayout(False)
        Me.PNumeracion.PerformLayout()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PExtras.ResumeLayout(False)
        Me.PExtras.PerformLayout()
        Me.PClientes.ResumeLayout(False)
        Me.TBClientes.ResumeLayout(False)
        Me.PCLGeneral.ResumeLayout(False)
        Me.PCLGeneral.PerformLayout()
        CType(Me.piLupa42, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.piLupa40, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.piLupa38, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.piLupa36, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.piLupa34, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PCLExtras.ResumeLayout(False)
        Me.PCLExtras.PerformLayout()
        Me.PCLEnlaces.ResumeLayout(False)
        Me.PCLEnlaces.PerformLayout()
        Me.PVarios.ResumeLayout(False)
        Me.PVarios.PerformLayout()
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
