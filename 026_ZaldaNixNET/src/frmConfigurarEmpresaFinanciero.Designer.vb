<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfigurarEmpresaFinanciero
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConfigurarEmpresaFinanciero))
        Me.tbGeneral = New System.Windows.Forms.TabPage
        Me.TextBoxINI = New System.Windows.Forms.TextBox
        Me.LabelINI = New System.Windows.Forms.Label
        Me.TextBoxBaseDatos = New System.Windows.Forms.TextBox
        Me.LabelBaseDatos = New System.Windows.Forms.Label
        Me.TextBoxServidor = New System.Windows.Forms.TextBox
        Me.LabelServidor = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Button4 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.CheckBox8 = New System.Windows.Forms.CheckBox
        Me.CheckBox7 = New System.Windows.Forms.CheckBox
        Me.CheckBox6 = New System.Windows.Forms.CheckBox
        Me.CheckBox5 = New System.Windows.Forms.CheckBox
        Me.CheckBox4 = New System.Windows.Forms.CheckBox
        Me.CheckBox3 = New System.Windows.Forms.CheckBox
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lb2 = New System.Windows.Forms.Label
        Me.Line2 = New System.Windows.Forms.Label
        Me.tbCuentas = New System.Windows.Forms.TabPage
        Me.PiLupa21 = New System.Windows.Forms.PictureBox
        Me.TextBox38 = New System.Windows.Forms.TextBox
        Me.Label100 = New System.Windows.Forms.Label
        Me.PiLupa20 = New System.Windows.Forms.PictureBox
        Me.TextBox37 = New System.Windows.Forms.TextBox
        Me.Label101 = New System.Windows.Forms.Label
        Me.Label102 = New System.Windows.Forms.Label
        Me.Label103 = New System.Windows.Forms.Label
        Me.CheckBox25 = New System.Windows.Forms.CheckBox
        Me.piLupa19 = New System.Windows.Forms.PictureBox
        Me.piLupa18 = New System.Windows.Forms.PictureBox
        Me.Label93 = New System.Windows.Forms.Label
        Me.piLupa15 = New System.Windows.Forms.PictureBox
        Me.TextBox18 = New System.Windows.Forms.TextBox
        Me.Label38 = New System.Windows.Forms.Label
        Me.piLupa14 = New System.Windows.Forms.PictureBox
        Me.TextBox17 = New System.Windows.Forms.TextBox
        Me.Label37 = New System.Windows.Forms.Label
        Me.piLupa13 = New System.Windows.Forms.PictureBox
        Me.TextBox16 = New System.Windows.Forms.TextBox
        Me.Label36 = New System.Windows.Forms.Label
        Me.piLupa12 = New System.Windows.Forms.PictureBox
        Me.TextBox15 = New System.Windows.Forms.TextBox
        Me.Label35 = New System.Windows.Forms.Label
        Me.piLupa11 = New System.Windows.Forms.PictureBox
        Me.TextBox14 = New System.Windows.Forms.TextBox
        Me.Label34 = New System.Windows.Forms.Label
        Me.piLupa10 = New System.Windows.Forms.PictureBox
        Me.TextBox13 = New System.Windows.Forms.TextBox
        Me.Label33 = New System.Windows.Forms.Label
        Me.piLupa9 = New System.Windows.Forms.PictureBox
        Me.TextBox12 = New System.Windows.Forms.TextBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.piLupa8 = New System.Windows.Forms.PictureBox
        Me.TextBox11 = New System.Windows.Forms.TextBox
        Me.Label31 = New System.Windows.Forms.Label
        Me.piLupa7 = New System.Windows.Forms.PictureBox
        Me.Textbox36 = New System.Windows.Forms.TextBox
        Me.TextBox10 = New System.Windows.Forms.TextBox
        Me.TextBox9 = New System.Windows.Forms.TextBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.piLupa6 = New System.Windows.Forms.PictureBox
        Me.piLupa5 = New System.Windows.Forms.PictureBox
        Me.piLupa4 = New System.Windows.Forms.PictureBox
        Me.piLupa3 = New System.Windows.Forms.PictureBox
        Me.piLupa2 = New System.Windows.Forms.PictureBox
        Me.piLupa1 = New System.Windows.Forms.PictureBox
        Me.TextBox8 = New System.Windows.Forms.TextBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.TextBox7 = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.tbSubCuentas = New System.Windows.Forms.TabPage
        Me.NumericUpDown5 = New System.Windows.Forms.NumericUpDown
        Me.NumericUpDown4 = New System.Windows.Forms.NumericUpDown
        Me.NumericUpDown3 = New System.Windows.Forms.NumericUpDown
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown
        Me.TextBox22 = New System.Windows.Forms.TextBox
        Me.TextBox21 = New System.Windows.Forms.TextBox
        Me.TextBox20 = New System.Windows.Forms.TextBox
        Me.TextBox19 = New System.Windows.Forms.TextBox
        Me.Label49 = New System.Windows.Forms.Label
        Me.Label48 = New System.Windows.Forms.Label
        Me.Label47 = New System.Windows.Forms.Label
        Me.Label46 = New System.Windows.Forms.Label
        Me.Label45 = New System.Windows.Forms.Label
        Me.Label44 = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.Label42 = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.tbDiarios = New System.Windows.Forms.TabPage
        Me.TextBox27 = New System.Windows.Forms.TextBox
        Me.Label57 = New System.Windows.Forms.Label
        Me.TextBox26 = New System.Windows.Forms.TextBox
        Me.Label56 = New System.Windows.Forms.Label
        Me.TextBox25 = New System.Windows.Forms.TextBox
        Me.Label55 = New System.Windows.Forms.Label
        Me.TextBox24 = New System.Windows.Forms.TextBox
        Me.Label54 = New System.Windows.Forms.Label
        Me.TextBox23 = New System.Windows.Forms.TextBox
        Me.Label53 = New System.Windows.Forms.Label
        Me.Label51 = New System.Windows.Forms.Label
        Me.Label52 = New System.Windows.Forms.Label
        Me.Label50 = New System.Windows.Forms.Label
        Me.tbTiendas = New System.Windows.Forms.TabPage
        Me.GridControl1 = New DevExpress.XtraGrid.GridControl
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.Button5 = New System.Windows.Forms.Button
        Me.piLupa16 = New System.Windows.Forms.PictureBox
        Me.TextBox29 = New System.Windows.Forms.TextBox
        Me.Label62 = New System.Windows.Forms.Label
        Me.Label61 = New System.Windows.Forms.Label
        Me.TextBox28 = New System.Windows.Forms.TextBox
        Me.Label60 = New System.Windows.Forms.Label
        Me.CheckBox10 = New System.Windows.Forms.CheckBox
        Me.CheckBox9 = New System.Windows.Forms.CheckBox
        Me.Label58 = New System.Windows.Forms.Label
        Me.Label59 = New System.Windows.Forms.Label
        Me.tbOtros = New System.Windows.Forms.TabPage
        Me.Button6 = New System.Windows.Forms.Button
        Me.Label99 = New System.Windows.Forms.Label
        Me.Label97 = New System.Windows.Forms.Label
        Me.Label98 = New System.Windows.Forms.Label
        Me.TextBox34 = New System.Windows.Forms.TextBox
        Me.Label94 = New System.Windows.Forms.Label
        Me.CheckBox12 = New System.Windows.Forms.CheckBox
        Me.CheckBox11 = New System.Windows.Forms.CheckBox
        Me.Label64 = New System.Windows.Forms.Label
        Me.Label65 = New System.Windows.Forms.Label
        Me.Label63 = New System.Windows.Forms.Label
        Me.tbFinanciero = New System.Windows.Forms.TabControl
        Me.tbContableGen = New System.Windows.Forms.TabPage
        Me.tbTesoreria = New System.Windows.Forms.TabPage
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tbTesoreriaGeneral = New System.Windows.Forms.TabPage
        Me.CheckBox30 = New System.Windows.Forms.CheckBox
        Me.CheckBox29 = New System.Windows.Forms.CheckBox
        Me.CheckBox28 = New System.Windows.Forms.CheckBox
        Me.CheckBox27 = New System.Windows.Forms.CheckBox
        Me.CheckBox26 = New System.Windows.Forms.CheckBox
        Me.Label95 = New System.Windows.Forms.Label
        Me.Label96 = New System.Windows.Forms.Label
        Me.NumericUpDown11 = New System.Windows.Forms.NumericUpDown
        Me.Label80 = New System.Windows.Forms.Label
        Me.piLupa17 = New System.Windows.Forms.PictureBox
        Me.TextBox35 = New System.Windows.Forms.TextBox
        Me.TextBox33 = New System.Windows.Forms.TextBox
        Me.Label79 = New System.Windows.Forms.Label
        Me.CheckBox14 = New System.Windows.Forms.CheckBox
        Me.CheckBox13 = New System.Windows.Forms.CheckBox
        Me.TextBox32 = New System.Windows.Forms.TextBox
        Me.Label78 = New System.Windows.Forms.Label
        Me.TextBox31 = New System.Windows.Forms.TextBox
        Me.Label77 = New System.Windows.Forms.Label
        Me.NumericUpDown10 = New System.Windows.Forms.NumericUpDown
        Me.Label76 = New System.Windows.Forms.Label
        Me.NumericUpDown9 = New System.Windows.Forms.NumericUpDown
        Me.Label75 = New System.Windows.Forms.Label
        Me.TextBox30 = New System.Windows.Forms.TextBox
        Me.Label74 = New System.Windows.Forms.Label
        Me.Label72 = New System.Windows.Forms.Label
        Me.Label73 = New System.Windows.Forms.Label
        Me.Label70 = New System.Windows.Forms.Label
        Me.Label71 = New System.Windows.Forms.Label
        Me.Label68 = New System.Windows.Forms.Label
        Me.Label69 = New System.Windows.Forms.Label
        Me.Label66 = New System.Windows.Forms.Label
        Me.Label67 = New System.Windows.Forms.Label
        Me.tbCartera = New System.Windows.Forms.TabPage
        Me.NumericUpDown14 = New System.Windows.Forms.NumericUpDown
        Me.Label92 = New System.Windows.Forms.Label
        Me.CheckBox24 = New System.Windows.Forms.CheckBox
        Me.CheckBox23 = New System.Windows.Forms.CheckBox
        Me.Label91 = New System.Windows.Forms.Label
        Me.CheckBox22 = New System.Windows.Forms.CheckBox
        Me.NumericUpDown13 = New System.Windows.Forms.NumericUpDown
        Me.Label90 = New System.Windows.Forms.Label
        Me.CheckBox21 = New System.Windows.Forms.CheckBox
        Me.Label89 = New System.Windows.Forms.Label
        Me.CheckBox20 = New System.Windows.Forms.CheckBox
        Me.NumericUpDown12 = New System.Windows.Forms.NumericUpDown
        Me.Label88 = New System.Windows.Forms.Label
        Me.Label87 = New System.Windows.Forms.Label
        Me.CheckBox19 = New System.Windows.Forms.CheckBox
        Me.CheckBox18 = New System.Windows.Forms.CheckBox
        Me.CheckBox17 = New System.Windows.Forms.CheckBox
        Me.CheckBox16 = New System.Windows.Forms.CheckBox
        Me.CheckBox15 = New System.Windows.Forms.CheckBox
        Me.Label85 = New System.Windows.Forms.Label
        Me.Label86 = New System.Windows.Forms.Label
        Me.Label83 = New System.Windows.Forms.Label
        Me.Label84 = New System.Windows.Forms.Label
        Me.Label81 = New System.Windows.Forms.Label
        Me.Label82 = New System.Windows.Forms.Label
        Me.btCancelar = New System.Windows.Forms.Button
        Me.btAceptar = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Dim tbContable As System.Windows.Forms.TabControl = New System.Windows.Forms.TabControl
        tbContable.SuspendLayout()
        Me.tbGeneral.SuspendLayout()
        Me.tbCuentas.SuspendLayout()
        CType(Me.PiLupa21, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiLupa20, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.piLupa19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.piLupa18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.piLupa15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.piLupa14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.piLupa13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.piLupa12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.piLupa11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.piLupa10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.piLupa9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.piLupa8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.piLupa7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.piLupa6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.piLupa5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.piLupa4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.piLupa3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.piLupa2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.piLupa1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbSubCuentas.SuspendLayout()
        CType(Me.NumericUpDown5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbDiarios.SuspendLayout()
        Me.tbTiendas.SuspendLayout()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.piLupa16, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbOtros.SuspendLayout()
        Me.tbFinanciero.SuspendLayout()
        Me.tbContableGen.SuspendLayout()
        Me.tbTesoreria.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tbTesoreriaGeneral.SuspendLayout()
        CType(Me.NumericUpDown11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.piLupa17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbCartera.SuspendLayout()
        CType(Me.NumericUpDown14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown12, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tbContable
        '
        tbContable.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        tbContable.Controls.Add(Me.tbGeneral)
        tbContable.Controls.Add(Me.tbCuentas)
        tbContable.Controls.Add(Me.tbSubCuentas)
        tbContable.Controls.Add(Me.tbDiarios)
        tbContable.Controls.Add(Me.tbTiendas)
        tbContable.Controls.Add(Me.tbOtros)
        tbContable.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.5!)
        tbContable.Location = New System.Drawing.Point(3, 6)
        tbContable.Multiline = True
        tbContable.Name = "tbContable"
        tbContable.SelectedIndex = 0
        tbContable.Size = New System.Drawing.Size(715, 457)
        tbContable.TabIndex = 0
        '
        'tbGeneral
        '
        Me.tbGeneral.Controls.Add(Me.TextBoxINI)
        Me.tbGeneral.Controls.Add(Me.LabelINI)
        Me.tbGeneral.Controls.Add(Me.TextBoxBaseDatos)
        Me.tbGeneral.Controls.Add(Me.LabelBaseDatos)
        Me.tbGeneral.Controls.Add(Me.TextBoxServidor)
        Me.tbGeneral.Controls.Add(Me.LabelServidor)
        Me.tbGeneral.Controls.Add(Me.Label9)
        Me.tbGeneral.Controls.Add(Me.TextBox1)
        Me.tbGeneral.Controls.Add(Me.Label8)
        Me.tbGeneral.Controls.Add(Me.Button4)
        Me.tbGeneral.Controls.Add(Me.Button3)
        Me.tbGeneral.Controls.Add(Me.ComboBox1)
        Me.tbGeneral.Controls.Add(Me.Label7)
        Me.tbGeneral.Controls.Add(Me.CheckBox8)
        Me.tbGeneral.Controls.Add(Me.CheckBox7)
        Me.tbGeneral.Controls.Add(Me.CheckBox6)
        Me.tbGeneral.Controls.Add(Me.CheckBox5)
        Me.tbGeneral.Controls.Add(Me.CheckBox4)
        Me.tbGeneral.Controls.Add(Me.CheckBox3)
        Me.tbGeneral.Controls.Add(Me.CheckBox2)
        Me.tbGeneral.Controls.Add(Me.CheckBox1)
        Me.tbGeneral.Controls.Add(Me.Label5)
        Me.tbGeneral.Controls.Add(Me.Label6)
        Me.tbGeneral.Controls.Add(Me.Label3)
        Me.tbGeneral.Controls.Add(Me.Label4)
        Me.tbGeneral.Controls.Add(Me.Label1)
        Me.tbGeneral.Controls.Add(Me.Label2)
        Me.tbGeneral.Controls.Add(Me.lb2)
        Me.tbGeneral.Controls.Add(Me.Line2)
        Me.tbGeneral.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.tbGeneral.Location = New System.Drawing.Point(4, 25)
        Me.tbGeneral.Name = "tbGeneral"
        Me.tbGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tbGeneral.Size = New System.Drawing.Size(707, 428)
        Me.tbGeneral.TabIndex = 0
        Me.tbGeneral.Text = "GENERAL"
        Me.tbGeneral.UseVisualStyleBackColor = True
        '
        'TextBoxINI
        '
        Me.TextBoxINI.AcceptsReturn = True
        Me.TextBoxINI.Location = New System.Drawing.Point(339, 65)
        Me.TextBoxINI.Name = "TextBoxINI"
        Me.TextBoxINI.Size = New System.Drawing.Size(230, 22)
        Me.TextBoxINI.TabIndex = 6
        Me.TextBoxINI.Visible = False
        '
        'LabelINI
        '
        Me.LabelINI.AutoSize = True
        Me.LabelINI.Location = New System.Drawing.Point(256, 68)
        Me.LabelINI.Name = "LabelINI"
        Me.LabelINI.Size = New System.Drawing.Size(54, 16)
        Me.LabelINI.TabIndex = 5
        Me.LabelINI.Text = "Path INI"
        Me.LabelINI.Visible = False
        '
        'TextBoxBaseDatos
        '
        Me.TextBoxBaseDatos.AcceptsReturn = True
        Me.TextBoxBaseDatos.Location = New System.Drawing.Point(339, 37)
        Me.TextBoxBaseDatos.Name = "TextBoxBaseDatos"
        Me.TextBoxBaseDatos.Size = New System.Drawing.Size(230, 22)
        Me.TextBoxBaseDatos.TabIndex = 4
        Me.TextBoxBaseDatos.Visible = False
        '
        'LabelBaseDatos
        '
        Me.LabelBaseDatos.AutoSize = True
        Me.LabelBaseDatos.Location = New System.Drawing.Point(256, 40)
        Me.LabelBaseDatos.Name = "LabelBaseDatos"
        Me.LabelBaseDatos.Size = New System.Drawing.Size(79, 16)
        Me.LabelBaseDatos.TabIndex = 3
        Me.LabelBaseDatos.Text = "Base Datos"
        Me.LabelBaseDatos.Visible = False
        '
        'TextBoxServidor
        '
        Me.TextBoxServidor.Location = New System.Drawing.Point(339, 10)
        Me.TextBoxServidor.Name = "TextBoxServidor"
        Me.TextBoxServidor.Size = New System.Drawing.Size(230, 22)
        Me.TextBoxServidor.TabIndex = 2
        Me.TextBoxServidor.Visible = False
        '
        'LabelServidor
        '
        Me.LabelServidor.AutoSize = True
        Me.LabelServidor.Location = New System.Drawing.Point(256, 13)
        Me.LabelServidor.Name = "LabelServidor"
        Me.LabelServidor.Size = New System.Drawing.Size(59, 16)
        Me.LabelServidor.TabIndex = 1
        Me.LabelServidor.Text = "Servidor"
        Me.LabelServidor.Visible = False
        '
        'Label9
        '
        Me.Label9.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label9.Location = New System.Drawing.Point(48, 354)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(444, 31)
        Me.Label9.TabIndex = 28
        Me.Label9.Text = "Seleccione el tipo de contabilidad de la lista proporcionada, " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "y no olvide introducir la ruta" & _
          " de acceso."
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(48, 321)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(313, 22)
        Me.TextBox1.TabIndex = 27
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 324)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(36, 16)
        Me.Label8.TabIndex = 26
        Me.Label8.Text = "Ruta"
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(410, 293)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(160, 26)
        Me.Button4.TabIndex = 24
        Me.Button4.TabStop = False
        Me.Button4.Text = "Conversión NPGC 2008"
        Me.Button4.UseVisualStyleBackColor = True
        Me.Button4.Visible = False
        '
        'Button3
        '
        Me.Button3.Image = CType(resources.GetObject("Button3.Image"), System.Drawing.Image)
        Me.Button3.Location = New System.Drawing.Point(367, 293)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(37, 26)
        Me.Button3.TabIndex = 25
        Me.Button3.TabStop = False
        Me.Button3.UseVisualStyleBackColor = True
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {CONTA_VGE, "ContaPlus", "ContaPlus 2008", "ContaPlus 2009", "Contabilidad Sage", "Daconex"})
        Me.ComboBox1.Location = New System.Drawing.Point(48, 293)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(313, 24)
        Me.ComboBox1.TabIndex = 23
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 296)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(36, 16)
        Me.Label7.TabIndex = 22
        Me.Label7.Text = "Tipo"
        '
        'CheckBox8
        '
        Me.CheckBox8.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox8.Location = New System.Drawing.Point(159, 239)
        Me.CheckBox8.Name = "CheckBox8"
        Me.CheckBox8.Size = New System.Drawing.Size(111, 20)
        Me.CheckBox8.TabIndex = 19
        Me.CheckBox8.Text = "Pagos"
        Me.CheckBox8.UseVisualStyleBackColor = True
        '
        'CheckBox7
        '
        Me.CheckBox7.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox7.Location = New System.Drawing.Point(6, 239)
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.Size = New System.Drawing.Size(111, 20)
        Me.CheckBox7.TabIndex = 18
        Me.CheckBox7.Text = "Cobros"
        Me.CheckBox7.UseVisualStyleBackColor = True
        '
        'CheckBox6
        '
        Me.CheckBox6.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox6.Location = New System.Drawing.Point(329, 177)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.Size = New System.Drawing.Size(111, 20)
        Me.CheckBox6.TabIndex = 15
        Me.CheckBox6.Text = "Bancos"
        Me.CheckBox6.UseVisualStyleBackColor = True
        '
        'CheckBox5
        '
        Me.CheckBox5.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox5.Location = New System.Drawing.Point(159, 177)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(111, 20)
        Me.CheckBox5.TabIndex = 14
        Me.CheckBox5.Text = "Proveedores"
        Me.CheckBox5.UseVisualStyleBackColor = True
        '
        'CheckBox4
        '
        Me.CheckBox4.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox4.Location = New System.Drawing.Point(6, 177)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(111, 20)
        Me.CheckBox4.TabIndex = 13
        Me.CheckBox4.Text = "Clientes"
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'CheckBox3
        '
        Me.CheckBox3.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox3.Location = New System.Drawing.Point(162, 116)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(108, 20)
        Me.CheckBox3.TabIndex = 10
        Me.CheckBox3.Text = "Compras"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox2.Location = New System.Drawing.Point(6, 116)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(111, 20)
        Me.CheckBox2.TabIndex = 9
        Me.CheckBox2.Text = "Ventas"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox1.Location = New System.Drawing.Point(6, 12)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(176, 20)
        Me.CheckBox1.TabIndex = 0
        Me.CheckBox1.Text = "Activar enlace contable"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label5.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label5.Location = New System.Drawing.Point(16, 273)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(84, 16)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "Contabilidad"
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label6.Location = New System.Drawing.Point(3, 285)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(695, 2)
        Me.Label6.TabIndex = 21
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label3.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label3.Location = New System.Drawing.Point(16, 216)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(171, 16)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Cartera desde contabilidad"
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label4.Location = New System.Drawing.Point(3, 228)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(695, 2)
        Me.Label4.TabIndex = 17
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label1.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label1.Location = New System.Drawing.Point(16, 154)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 16)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Alta de"
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label2.Location = New System.Drawing.Point(3, 166)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(695, 2)
        Me.Label2.TabIndex = 12
        '
        'lb2
        '
        Me.lb2.AutoSize = True
        Me.lb2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.lb2.ForeColor = System.Drawing.SystemColors.Desktop
        Me.lb2.Location = New System.Drawing.Point(16, 93)
        Me.lb2.Name = "lb2"
        Me.lb2.Size = New System.Drawing.Size(57, 16)
        Me.lb2.TabIndex = 7
        Me.lb2.Text = "Enlaces"
        '
        'Line2
        '
        Me.Line2.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Line2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Line2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Line2.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Line2.Location = New System.Drawing.Point(3, 105)
        Me.Line2.Name = "Line2"
        Me.Line2.Size = New System.Drawing.Size(695, 2)
        Me.Line2.TabIndex = 8
        '
        'tbCuentas
        '
        Me.tbCuentas.Controls.Add(Me.PiLupa21)
        Me.tbCuentas.Controls.Add(Me.TextBox38)
        Me.tbCuentas.Controls.Add(Me.Label100)
        Me.tbCuentas.Controls.Add(Me.PiLupa20)
        Me.tbCuentas.Controls.Add(Me.TextBox37)
        Me.tbCuentas.Controls.Add(Me.Label101)
        Me.tbCuentas.Controls.Add(Me.Label102)
        Me.tbCuentas.Controls.Add(Me.Label103)
        Me.tbCuentas.Controls.Add(Me.CheckBox25)
        Me.tbCuentas.Controls.Add(Me.piLupa19)
        Me.tbCuentas.Controls.Add(Me.piLupa18)
        Me.tbCuentas.Controls.Add(Me.Label93)
        Me.tbCuentas.Controls.Add(Me.piLupa15)
        Me.tbCuentas.Controls.Add(Me.TextBox18)
        Me.tbCuentas.Controls.Add(Me.Label38)
        Me.tbCuentas.Controls.Add(Me.piLupa14)
        Me.tbCuentas.Controls.Add(Me.TextBox17)
        Me.tbCuentas.Controls.Add(Me.Label37)
        Me.tbCuentas.Controls.Add(Me.piLupa13)
        Me.tbCuentas.Controls.Add(Me.TextBox16)
        Me.tbCuentas.Controls.Add(Me.Label36)
        Me.tbCuentas.Controls.Add(Me.piLupa12)
        Me.tbCuentas.Controls.Add(Me.TextBox15)
        Me.tbCuentas.Controls.Add(Me.Label35)
        Me.tbCuentas.Controls.Add(Me.piLupa11)
        Me.tbCuentas.Controls.Add(Me.TextBox14)
        Me.tbCuentas.Controls.Add(Me.Label34)
        Me.tbCuentas.Controls.Add(Me.piLupa10)
        Me.tbCuentas.Controls.Add(Me.TextBox13)
        Me.tbCuentas.Controls.Add(Me.Label33)
        Me.tbCuentas.Controls.Add(Me.piLupa9)
        Me.tbCuentas.Controls.Add(Me.TextBox12)
        Me.tbCuentas.Controls.Add(Me.Label32)
        Me.tbCuentas.Controls.Add(Me.piLupa8)
        Me.tbCuentas.Controls.Add(Me.TextBox11)
        Me.tbCuentas.Controls.Add(Me.Label31)
        Me.tbCuentas.Controls.Add(Me.piLupa7)
        Me.tbCuentas.Controls.Add(Me.Textbox36)
        Me.tbCuentas.Controls.Add(Me.TextBox10)
        Me.tbCuentas.Controls.Add(Me.TextBox9)
        Me.tbCuentas.Controls.Add(Me.Label30)
        Me.tbCuentas.Controls.Add(Me.Label29)
        Me.tbCuentas.Controls.Add(Me.piLupa6)
        Me.tbCuentas.Controls.Add(Me.piLupa5)
        Me.tbCuentas.Controls.Add(Me.piLupa4)
        Me.tbCuentas.Controls.Add(Me.piLupa3)
        Me.tbCuentas.Controls.Add(Me.piLupa2)
        Me.tbCuentas.Controls.Add(Me.piLupa1)
        Me.tbCuentas.Controls.Add(Me.TextBox8)
        Me.tbCuentas.Controls.Add(Me.Label28)
        Me.tbCuentas.Controls.Add(Me.TextBox7)
        Me.tbCuentas.Controls.Add(Me.Label27)
        Me.tbCuentas.Controls.Add(Me.TextBox6)
        Me.tbCuentas.Controls.Add(Me.Label26)
        Me.tbCuentas.Controls.Add(Me.TextBox5)
        Me.tbCuentas.Controls.Add(Me.TextBox4)
        Me.tbCuentas.Controls.Add(Me.TextBox3)
        Me.tbCuentas.Controls.Add(Me.TextBox2)
        Me.tbCuentas.Controls.Add(Me.Label25)
        Me.tbCuentas.Controls.Add(Me.Label24)
        Me.tbCuentas.Controls.Add(Me.Label23)
        Me.tbCuentas.Controls.Add(Me.Label22)
        Me.tbCuentas.Controls.Add(Me.Label20)
        Me.tbCuentas.Controls.Add(Me.Label21)
        Me.tbCuentas.Controls.Add(Me.Label18)
        Me.tbCuentas.Controls.Add(Me.Label19)
        Me.tbCuentas.Controls.Add(Me.Label16)
        Me.tbCuentas.Controls.Add(Me.Label17)
        Me.tbCuentas.Controls.Add(Me.Label14)
        Me.tbCuentas.Controls.Add(Me.Label15)
        Me.tbCuentas.Controls.Add(Me.Label12)
        Me.tbCuentas.Controls.Add(Me.Label13)
        Me.tbCuentas.Controls.Add(Me.Label10)
        Me.tbCuentas.Controls.Add(Me.Label11)
        Me.tbCuentas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.tbCuentas.Location = New System.Drawing.Point(4, 25)
        Me.tbCuentas.Name = "tbCuentas"
        Me.tbCuentas.Padding = New System.Windows.Forms.Padding(3)
        Me.tbCuentas.Size = New System.Drawing.Size(707, 428)
        Me.tbCuentas.TabIndex = 1
        Me.tbCuentas.Text = "CUENTAS"
        Me.tbCuentas.UseVisualStyleBackColor = True
        '
        'PiLupa21
        '
        Me.PiLupa21.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PiLupa21.Image = CType(resources.GetObject("PiLupa21.Image"), System.Drawing.Image)
        Me.PiLupa21.Location = New System.Drawing.Point(574, 398)
        Me.PiLupa21.Name = "PiLupa21"
        Me.PiLupa21.Size = New System.Drawing.Size(24, 24)
        Me.PiLupa21.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupa21.TabIndex = 221
        Me.PiLupa21.TabStop = False
        '
        'TextBox38
        '
        Me.TextBox38.AcceptsReturn = True
        Me.TextBox38.Location = New System.Drawing.Point(475, 401)
        Me.TextBox38.Name = "TextBox38"
        Me.TextBox38.Size = New System.Drawing.Size(93, 22)
        Me.TextBox38.TabIndex = 219
        '
        'Label100
        '
        Me.Label100.AutoSize = True
        Me.Label100.Location = New System.Drawing.Point(369, 404)
        Me.Label100.Name = "Label100"
        Me.Label100.Size = New System.Drawing.Size(72, 16)
        Me.Label100.TabIndex = 218
        Me.Label100.Text = "Soportado"
        '
        'PiLupa20
        '
        Me.PiLupa20.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PiLupa20.Image = CType(resources.GetObject("PiLupa20.Image"), System.Drawing.Image)
        Me.PiLupa20.Location = New System.Drawing.Point(232, 401)
        Me.PiLupa20.Name = "PiLupa20"
        Me.PiLupa20.Size = New System.Drawing.Size(24, 24)
        Me.PiLupa20.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupa20.TabIndex = 220
        Me.PiLupa20.TabStop = False
        '
        'TextBox37
        '
        Me.TextBox37.Location = New System.Drawing.Point(133, 401)
        Me.TextBox37.Name = "TextBox37"
        Me.TextBox37.Size = New System.Drawing.Size(93, 22)
        Me.TextBox37.TabIndex = 217
        '
        'Label101
        '
        Me.Label101.AutoSize = True
        Me.Label101.Location = New System.Drawing.Point(6, 404)
        Me.Label101.Name = "Label101"
        Me.Label101.Size = New System.Drawing.Size(82, 16)
        Me.Label101.TabIndex = 216
        Me.Label101.Text = "Repercutido"
        '
        'Label102
        '
        Me.Label102.AutoSize = True
        Me.Label102.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label102.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label102.Location = New System.Drawing.Point(19, 381)
        Me.Label102.Name = "Label102"
        Me.Label102.Size = New System.Drawing.Size(116, 16)
        Me.Label102.TabIndex = 214
        Me.Label102.Text = "Iva no comunitario"
        '
        'Label103
        '
        Me.Label103.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label103.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label103.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label103.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label103.Location = New System.Drawing.Point(6, 391)
        Me.Label103.Name = "Label103"
        Me.Label103.Size = New System.Drawing.Size(695, 2)
        Me.Label103.TabIndex = 215
        '
        'CheckBox25
        '
        Me.CheckBox25.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox25.Location = New System.Drawing.Point(9, 310)
        Me.CheckBox25.Name = "CheckBox25"
        Me.CheckBox25.Size = New System.Drawing.Size(139, 20)
        Me.CheckBox25.TabIndex = 42
        Me.CheckBox25.Text = "M340"
        Me.CheckBox25.UseVisualStyleBackColor = True
        '
        'piLupa19
        '
        Me.piLupa19.Cursor = System.Windows.Forms.Cursors.Hand
        Me.piLupa19.Image = CType(resources.GetObject("piLupa19.Image"), System.Drawing.Image)
        Me.piLupa19.Location = New System.Drawing.Point(198, 153)
        Me.piLupa19.Name = "piLupa19"
        Me.piLupa19.Size = New System.Drawing.Size(24, 24)
        Me.piLupa19.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.piLupa19.TabIndex = 213
        Me.piLupa19.TabStop = False
        '
        'piLupa18
        '
        Me.piLupa18.Cursor = System.Windows.Forms.Cursors.Hand
        Me.piLupa18.Image = CType(resources.GetObject("piLupa18.Image"), System.Drawing.Image)
        Me.piLupa18.Location = New System.Drawing.Point(646, 25)
        Me.piLupa18.Name = "piLupa18"
        Me.piLupa18.Size = New System.Drawing.Size(24, 24)
        Me.piLupa18.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.piLupa18.TabIndex = 212
        Me.piLupa18.TabStop = False
        '
        'Label93
        '
        Me.Label93.AutoSize = True
        Me.Label93.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label93.Location = New System.Drawing.Point(159, 311)
        Me.Label93.Name = "Label93"
        Me.Label93.Size = New System.Drawing.Size(321, 16)
        Me.Label93.TabIndex = 43
        Me.Label93.Text = "Declaración de operaciones en los libros de registro"
        Me.Label93.Visible = False
        '
        'piLupa15
        '
        Me.piLupa15.Cursor = System.Windows.Forms.Cursors.Hand
        Me.piLupa15.Image = CType(resources.GetObject("piLupa15.Image"), System.Drawing.Image)
        Me.piLupa15.Location = New System.Drawing.Point(574, 352)
        Me.piLupa15.Name = "piLupa15"
        Me.piLupa15.Size = New System.Drawing.Size(24, 24)
        Me.piLupa15.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.piLupa15.TabIndex = 209
        Me.piLupa15.TabStop = False
        '
        'TextBox18
        '
        Me.TextBox18.Location = New System.Drawing.Point(475, 355)
        Me.TextBox18.Name = "TextBox18"
        Me.TextBox18.Size = New System.Drawing.Size(93, 22)
        Me.TextBox18.TabIndex = 49
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(369, 358)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(72, 16)
        Me.Label38.TabIndex = 48
        Me.Label38.Text = "Soportado"
        '
        'piLupa14
        '
        Me.piLupa14.Cursor = System.Windows.Forms.Cursors.Hand
        Me.piLupa14.Image = CType(resources.GetObject("piLupa14.Image"), System.Drawing.Image)
        Me.piLupa14.Location = New System.Drawing.Point(232, 355)
        Me.piLupa14.Name = "piLupa14"
        Me.piLupa14.Size = New System.Drawing.Size(24, 24)
        Me.piLupa14.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.piLupa14.TabIndex = 206
        Me.piLupa14.TabStop = False
        '
        'TextBox17
        '
        Me.TextBox17.Location = New System.Drawing.Point(133, 355)
        Me.TextBox17.Name = "TextBox17"
        Me.TextBox17.Size = New System.Drawing.Size(93, 22)
        Me.TextBox17.TabIndex = 47
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(6, 358)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(82, 16)
        Me.Label37.TabIndex = 46
        Me.Label37.Text = "Repercutido"
        '
        'piLupa13
        '
        Me.piLupa13.Cursor = System.Windows.Forms.Cursors.Hand
        Me.piLupa13.Image = CType(resources.GetObject("piLupa13.Image"), System.Drawing.Image)
        Me.piLupa13.Location = New System.Drawing.Point(575, 278)
        Me.piLupa13.Name = "piLupa13"
        Me.piLupa13.Size = New System.Drawing.Size(24, 24)
        Me.piLupa13.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.piLupa13.TabIndex = 203
        Me.piLupa13.TabStop = False
        '
        'TextBox16
        '
        Me.TextBox16.Location = New System.Drawing.Point(476, 279)
        Me.TextBox16.Name = "TextBox16"
        Me.TextBox16.Size = New System.Drawing.Size(93, 22)
        Me.TextBox16.TabIndex = 41
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(369, 282)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(89, 16)
        Me.Label36.TabIndex = 40
        Me.Label36.Text = "No deducible"
        '
        'piLupa12
        '
        Me.piLupa12.Cursor = System.Windows.Forms.Cursors.Hand
        Me.piLupa12.Image = CType(resources.GetObject("piLupa12.Image"), System.Drawing.Image)
        Me.piLupa12.Location = New System.Drawing.Point(232, 278)
        Me.piLupa12.Name = "piLupa12"
        Me.piLupa12.Size = New System.Drawing.Size(24, 24)
        Me.piLupa12.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.piLupa12.TabIndex = 200
        Me.piLupa12.TabStop = False
        '
        'TextBox15
        '
        Me.TextBox15.Location = New System.Drawing.Point(133, 278)
        Me.TextBox15.Name = "TextBox15"
        Me.TextBox15.Size = New System.Drawing.Size(93, 22)
        Me.TextBox15.TabIndex = 39
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(6, 282)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(114, 16)
        Me.Label35.TabIndex = 38
        Me.Label35.Text = "Rec.Equivalencia"
        '
        'piLupa11
        '
        Me.piLupa11.Cursor = System.Windows.Forms.Cursors.Hand
        Me.piLupa11.Image = CType(resources.GetObject("piLupa11.Image"), System.Drawing.Image)
        Me.piLupa11.Location = New System.Drawing.Point(575, 248)
        Me.piLupa11.Name = "piLupa11"
        Me.piLupa11.Size = New System.Drawing.Size(24, 24)
        Me.piLupa11.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.piLupa11.TabIndex = 197
        Me.piLupa11.TabStop = False
        '
        'TextBox14
        '
        Me.TextBox14.Location = New System.Drawing.Point(476, 250)
        Me.TextBox14.Name = "TextBox14"
        Me.TextBox14.Size = New System.Drawing.Size(93, 22)
        Me.TextBox14.TabIndex = 37
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(369, 253)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(72, 16)
        Me.Label34.TabIndex = 36
        Me.Label34.Text = "Soportado"
        '
        'piLupa10
        '
        Me.piLupa10.Cursor = System.Windows.Forms.Cursors.Hand
        Me.piLupa10.Image = CType(resources.GetObject("piLupa10.Image"), System.Drawing.Image)
        Me.piLupa10.Location = New System.Drawing.Point(232, 250)
        Me.piLupa10.Name = "piLupa10"
        Me.piLupa10.Size = New System.Drawing.Size(24, 24)
        Me.piLupa10.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.piLupa10.TabIndex = 194
        Me.piLupa10.TabStop = False
        '
        'TextBox13
        '
        Me.TextBox13.Location = New System.Drawing.Point(133, 250)
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox13.Size = New System.Drawing.Size(93, 22)
        Me.TextBox13.TabIndex = 35
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(6, 254)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(82, 16)
        Me.Label33.TabIndex = 34
        Me.Label33.Text = "Repercutido"
        '
        'piLupa9
        '
        Me.piLupa9.Cursor = System.Windows.Forms.Cursors.Hand
        Me.piLupa9.Image = CType(resources.GetObject("piLupa9.Image"), System.Drawing.Image)
        Me.piLupa9.Location = New System.Drawing.Point(575, 201)
        Me.piLupa9.Name = "piLupa9"
        Me.piLupa9.Size = New System.Drawing.Size(24, 24)
        Me.piLupa9.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.piLupa9.TabIndex = 191
        Me.piLupa9.TabStop = False
        '
        'TextBox12
        '
        Me.TextBox12.Location = New System.Drawing.Point(476, 201)
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.Size = New System.Drawing.Size(93, 22)
        Me.TextBox12.TabIndex = 31
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(369, 204)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(101, 16)
        Me.Label32.TabIndex = 30
        Me.Label32.Text = "Ingresos financ."
        '
        'piLupa8
        '
        Me.piLupa8.Cursor = System.Windows.Forms.Cursors.Hand
        Me.piLupa8.Image = CType(resources.GetObject("piLupa8.Image"), System.Drawing.Image)
        Me.piLupa8.Location = New System.Drawing.Point(232, 199)
        Me.piLupa8.Name = "piLupa8"
        Me.piLupa8.Size = New System.Drawing.Size(24, 24)
        Me.piLupa8.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.piLupa8.TabIndex = 188
        Me.piLupa8.TabStop = False
        '
        'TextBox11
        '
        Me.TextBox11.Location = New System.Drawing.Point(133, 201)
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.Size = New System.Drawing.Size(93, 22)
        Me.TextBox11.TabIndex = 29
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(6, 204)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(121, 16)
        Me.Label31.TabIndex = 28
        Me.Label31.Text = "Descuentos financ."
        '
        'piLupa7
        '
        Me.piLupa7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.piLupa7.Image = CType(resources.GetObject("piLupa7.Image"), System.Drawing.Image)
        Me.piLupa7.Location = New System.Drawing.Point(646, 153)
        Me.piLupa7.Name = "piLupa7"
        Me.piLupa7.Size = New System.Drawing.Size(24, 24)
        Me.piLupa7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.piLupa7.TabIndex = 185
        Me.piLupa7.TabStop = False
        '
        'Textbox36
        '
        Me.Textbox36.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Textbox36.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Textbox36.Enabled = False
        Me.Textbox36.Location = New System.Drawing.Point(422, 153)
        Me.Textbox36.Name = "Textbox36"
        Me.Textbox36.Size = New System.Drawing.Size(218, 22)
        Me.Textbox36.TabIndex = 25
        Me.Textbox36.TabStop = False
        '
        'TextBox10
        '
        Me.TextBox10.Location = New System.Drawing.Point(323, 153)
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Size = New System.Drawing.Size(93, 22)
        Me.TextBox10.TabIndex = 24
        '
        'TextBox9
        '
        Me.TextBox9.Location = New System.Drawing.Point(99, 153)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(93, 22)
        Me.TextBox9.TabIndex = 22
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(262, 156)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(36, 16)
        Me.Label30.TabIndex = 23
        Me.Label30.Text = "Tipo"
        Me.ToolTip1.SetToolTip(Me.Label30, " Tipo cliente empleados ")
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(6, 156)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(50, 16)
        Me.Label29.TabIndex = 21
        Me.Label29.Text = "Cuenta"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ToolTip1.SetToolTip(Me.Label29, " Cuenta cliente empleados ")
        '
        'piLupa6
        '
        Me.piLupa6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.piLupa6.Image = CType(resources.GetObject("piLupa6.Image"), System.Drawing.Image)
        Me.piLupa6.Location = New System.Drawing.Point(646, 99)
        Me.piLupa6.Name = "piLupa6"
        Me.piLupa6.Size = New System.Drawing.Size(24, 24)
        Me.piLupa6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.piLupa6.TabIndex = 179
        Me.piLupa6.TabStop = False
        '
        'piLupa5
        '
        Me.piLupa5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.piLupa5.Image = CType(resources.GetObject("piLupa5.Image"), System.Drawing.Image)
        Me.piLupa5.Location = New System.Drawing.Point(422, 101)
        Me.piLupa5.Name = "piLupa5"
        Me.piLupa5.Size = New System.Drawing.Size(24, 24)
        Me.piLupa5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.piLupa5.TabIndex = 178
        Me.piLupa5.TabStop = False
        '
        'piLupa4
        '
        Me.piLupa4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.piLupa4.Image = CType(resources.GetObject("piLupa4.Image"), System.Drawing.Image)
        Me.piLupa4.Location = New System.Drawing.Point(198, 101)
        Me.piLupa4.Name = "piLupa4"
        Me.piLupa4.Size = New System.Drawing.Size(24, 24)
        Me.piLupa4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.piLupa4.TabIndex = 177
        Me.piLupa4.TabStop = False
        '
        'piLupa3
        '
        Me.piLupa3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.piLupa3.Image = CType(resources.GetObject("piLupa3.Image"), System.Drawing.Image)
        Me.piLupa3.Location = New System.Drawing.Point(198, 50)
        Me.piLupa3.Name = "piLupa3"
        Me.piLupa3.Size = New System.Drawing.Size(24, 24)
        Me.piLupa3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.piLupa3.TabIndex = 176
        Me.piLupa3.TabStop = False
        '
        'piLupa2
        '
        Me.piLupa2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.piLupa2.Image = CType(resources.GetObject("piLupa2.Image"), System.Drawing.Image)
        Me.piLupa2.Location = New System.Drawing.Point(422, 23)
        Me.piLupa2.Name = "piLupa2"
        Me.piLupa2.Size = New System.Drawing.Size(24, 24)
        Me.piLupa2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.piLupa2.TabIndex = 175
        Me.piLupa2.TabStop = False
        '
        'piLupa1
        '
        Me.piLupa1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.piLupa1.Image = CType(resources.GetObject("piLupa1.Image"), System.Drawing.Image)
        Me.piLupa1.Location = New System.Drawing.Point(198, 25)
        Me.piLupa1.Name = "piLupa1"
        Me.piLupa1.Size = New System.Drawing.Size(24, 24)
        Me.piLupa1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.piLupa1.TabIndex = 174
        Me.piLupa1.TabStop = False
        '
        'TextBox8
        '
        Me.TextBox8.Location = New System.Drawing.Point(546, 101)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(94, 22)
        Me.TextBox8.TabIndex = 18
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(497, 104)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(47, 16)
        Me.Label28.TabIndex = 17
        Me.Label28.Text = "Portes"
        '
        'TextBox7
        '
        Me.TextBox7.Location = New System.Drawing.Point(322, 101)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(94, 22)
        Me.TextBox7.TabIndex = 16
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(262, 104)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(50, 16)
        Me.Label27.TabIndex = 15
        Me.Label27.Text = "Ventas"
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(99, 101)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(93, 22)
        Me.TextBox6.TabIndex = 14
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(6, 104)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(56, 16)
        Me.Label26.TabIndex = 13
        Me.Label26.Text = "Clientes"
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(98, 50)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(94, 22)
        Me.TextBox5.TabIndex = 10
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(546, 25)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(94, 22)
        Me.TextBox4.TabIndex = 8
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(322, 25)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(94, 22)
        Me.TextBox3.TabIndex = 6
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(99, 25)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(93, 22)
        Me.TextBox2.TabIndex = 4
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(6, 56)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(26, 16)
        Me.Label25.TabIndex = 9
        Me.Label25.Text = "Irpf"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(497, 28)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(47, 16)
        Me.Label24.TabIndex = 7
        Me.Label24.Text = "Portes"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(262, 28)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(63, 16)
        Me.Label23.TabIndex = 5
        Me.Label23.Text = "Compras"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(6, 28)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(87, 16)
        Me.Label22.TabIndex = 3
        Me.Label22.Text = "Proveedores"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label20.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label20.Location = New System.Drawing.Point(19, 335)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(123, 16)
        Me.Label20.TabIndex = 44
        Me.Label20.Text = "Iva intracomunitario"
        '
        'Label21
        '
        Me.Label21.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label21.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label21.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label21.Location = New System.Drawing.Point(6, 345)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(695, 2)
        Me.Label21.TabIndex = 45
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label18.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label18.Location = New System.Drawing.Point(19, 229)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(26, 16)
        Me.Label18.TabIndex = 32
        Me.Label18.Text = "Iva"
        '
        'Label19
        '
        Me.Label19.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label19.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label19.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label19.Location = New System.Drawing.Point(6, 239)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(695, 2)
        Me.Label19.TabIndex = 33
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label16.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label16.Location = New System.Drawing.Point(19, 181)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(71, 16)
        Me.Label16.TabIndex = 26
        Me.Label16.Text = "Financiero"
        '
        'Label17
        '
        Me.Label17.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label17.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label17.Location = New System.Drawing.Point(6, 191)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(695, 2)
        Me.Label17.TabIndex = 27
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label14.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label14.Location = New System.Drawing.Point(19, 133)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(78, 16)
        Me.Label14.TabIndex = 19
        Me.Label14.Text = "Empleados"
        '
        'Label15
        '
        Me.Label15.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label15.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label15.Location = New System.Drawing.Point(6, 143)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(695, 2)
        Me.Label15.TabIndex = 20
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label12.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label12.Location = New System.Drawing.Point(19, 81)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(50, 16)
        Me.Label12.TabIndex = 11
        Me.Label12.Text = "Ventas"
        '
        'Label13
        '
        Me.Label13.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label13.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label13.Location = New System.Drawing.Point(6, 91)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(695, 2)
        Me.Label13.TabIndex = 12
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label10.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label10.Location = New System.Drawing.Point(19, 5)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(63, 16)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "Compras"
        '
        'Label11
        '
        Me.Label11.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label11.Location = New System.Drawing.Point(6, 15)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(695, 2)
        Me.Label11.TabIndex = 2
        '
        'tbSubCuentas
        '
        Me.tbSubCuentas.Controls.Add(Me.NumericUpDown5)
        Me.tbSubCuentas.Controls.Add(Me.NumericUpDown4)
        Me.tbSubCuentas.Controls.Add(Me.NumericUpDown3)
        Me.tbSubCuentas.Controls.Add(Me.NumericUpDown2)
        Me.tbSubCuentas.Controls.Add(Me.NumericUpDown1)
        Me.tbSubCuentas.Controls.Add(Me.TextBox22)
        Me.tbSubCuentas.Controls.Add(Me.TextBox21)
        Me.tbSubCuentas.Controls.Add(Me.TextBox20)
        Me.tbSubCuentas.Controls.Add(Me.TextBox19)
        Me.tbSubCuentas.Controls.Add(Me.Label49)
        Me.tbSubCuentas.Controls.Add(Me.Label48)
        Me.tbSubCuentas.Controls.Add(Me.Label47)
        Me.tbSubCuentas.Controls.Add(Me.Label46)
        Me.tbSubCuentas.Controls.Add(Me.Label45)
        Me.tbSubCuentas.Controls.Add(Me.Label44)
        Me.tbSubCuentas.Controls.Add(Me.Label43)
        Me.tbSubCuentas.Controls.Add(Me.Label41)
        Me.tbSubCuentas.Controls.Add(Me.Label42)
        Me.tbSubCuentas.Controls.Add(Me.Label39)
        Me.tbSubCuentas.Controls.Add(Me.Label40)
        Me.tbSubCuentas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.tbSubCuentas.Location = New System.Drawing.Point(4, 25)
        Me.tbSubCuentas.Name = "tbSubCuentas"
        Me.tbSubCuentas.Size = New System.Drawing.Size(707, 428)
        Me.tbSubCuentas.TabIndex = 2
        Me.tbSubCuentas.Text = "SUBCUENTAS"
        Me.tbSubCuentas.UseVisualStyleBackColor = True
        '
        'NumericUpDown5
        '
        Me.NumericUpDown5.Location = New System.Drawing.Point(274, 231)
        Me.NumericUpDown5.Name = "NumericUpDown5"
        Me.NumericUpDown5.Size = New System.Drawing.Size(55, 22)
        Me.NumericUpDown5.TabIndex = 19
        '
        'NumericUpDown4
        '
        Me.NumericUpDown4.Location = New System.Drawing.Point(274, 201)
        Me.NumericUpDown4.Name = "NumericUpDown4"
        Me.NumericUpDown4.Size = New System.Drawing.Size(55, 22)
        Me.NumericUpDown4.TabIndex = 16
        '
        'NumericUpDown3
        '
        Me.NumericUpDown3.Location = New System.Drawing.Point(274, 172)
        Me.NumericUpDown3.Name = "NumericUpDown3"
        Me.NumericUpDown3.Size = New System.Drawing.Size(55, 22)
        Me.NumericUpDown3.TabIndex = 13
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.Location = New System.Drawing.Point(425, 145)
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(55, 22)
        Me.NumericUpDown2.TabIndex = 10
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(274, 144)
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(55, 22)
        Me.NumericUpDown1.TabIndex = 9
        '
        'TextBox22
        '
        Me.TextBox22.Location = New System.Drawing.Point(118, 228)
        Me.TextBox22.Name = "TextBox22"
        Me.TextBox22.Size = New System.Drawing.Size(100, 22)
        Me.TextBox22.TabIndex = 18
        '
        'TextBox21
        '
        Me.TextBox21.Location = New System.Drawing.Point(118, 200)
        Me.TextBox21.Name = "TextBox21"
        Me.TextBox21.Size = New System.Drawing.Size(100, 22)
        Me.TextBox21.TabIndex = 15
        '
        'TextBox20
        '
        Me.TextBox20.Location = New System.Drawing.Point(118, 172)
        Me.TextBox20.Name = "TextBox20"
        Me.TextBox20.Size = New System.Drawing.Size(100, 22)
        Me.TextBox20.TabIndex = 12
        '
        'TextBox19
        '
        Me.TextBox19.Location = New System.Drawing.Point(118, 144)
        Me.TextBox19.Name = "TextBox19"
        Me.TextBox19.Size = New System.Drawing.Size(100, 22)
        Me.TextBox19.TabIndex = 8
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(6, 231)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(54, 16)
        Me.Label49.TabIndex = 17
        Me.Label49.Text = "Bancos"
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(6, 203)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(79, 16)
        Me.Label48.TabIndex = 14
        Me.Label48.Text = "Acreedores"
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(6, 147)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(56, 16)
        Me.Label47.TabIndex = 6
        Me.Label47.Text = "Clientes"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(6, 175)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(87, 16)
        Me.Label46.TabIndex = 11
        Me.Label46.Text = "Proveedores"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label45.Location = New System.Drawing.Point(19, 22)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(572, 32)
        Me.Label45.TabIndex = 0
        Me.Label45.Text = "Por ejemplo: En su contabilidad tiene las cuentas de clientes 4300001 y en VisualG" & _
            "est" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "trabaja únicamente con las últimas 4 cifras, entonces como prefi" & _
            "jo ponga 430 y como longitud 7."
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label44.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label44.Location = New System.Drawing.Point(399, 102)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(109, 32)
        Me.Label44.TabIndex = 5
        Me.Label44.Text = "Longitud máxima" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "de cuenta tienda"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label43.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label43.Location = New System.Drawing.Point(250, 102)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(109, 32)
        Me.Label43.TabIndex = 4
        Me.Label43.Text = "Longitud máxima" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "de cuenta"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label41.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label41.Location = New System.Drawing.Point(136, 102)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(48, 32)
        Me.Label41.TabIndex = 3
        Me.Label41.Text = "Prefijo" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "cuenta"
        '
        'Label42
        '
        Me.Label42.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label42.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label42.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label42.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label42.Location = New System.Drawing.Point(103, 120)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(530, 2)
        Me.Label42.TabIndex = 7
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label39.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label39.Location = New System.Drawing.Point(19, 79)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(238, 16)
        Me.Label39.TabIndex = 1
        Me.Label39.Text = "Generación automática de subcuentas"
        '
        'Label40
        '
        Me.Label40.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label40.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label40.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label40.Location = New System.Drawing.Point(6, 89)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(695, 2)
        Me.Label40.TabIndex = 2
        '
        'tbDiarios
        '
        Me.tbDiarios.Controls.Add(Me.TextBox27)
        Me.tbDiarios.Controls.Add(Me.Label57)
        Me.tbDiarios.Controls.Add(Me.TextBox26)
        Me.tbDiarios.Controls.Add(Me.Label56)
        Me.tbDiarios.Controls.Add(Me.TextBox25)
        Me.tbDiarios.Controls.Add(Me.Label55)
        Me.tbDiarios.Controls.Add(Me.TextBox24)
        Me.tbDiarios.Controls.Add(Me.Label54)
        Me.tbDiarios.Controls.Add(Me.TextBox23)
        Me.tbDiarios.Controls.Add(Me.Label53)
        Me.tbDiarios.Controls.Add(Me.Label51)
        Me.tbDiarios.Controls.Add(Me.Label52)
        Me.tbDiarios.Controls.Add(Me.Label50)
        Me.tbDiarios.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.tbDiarios.Location = New System.Drawing.Point(4, 25)
        Me.tbDiarios.Name = "tbDiarios"
        Me.tbDiarios.Size = New System.Drawing.Size(707, 428)
        Me.tbDiarios.TabIndex = 3
        Me.tbDiarios.Text = "DIARIOS"
        Me.tbDiarios.UseVisualStyleBackColor = True
        '
        'TextBox27
        '
        Me.TextBox27.Location = New System.Drawing.Point(271, 111)
        Me.TextBox27.Name = "TextBox27"
        Me.TextBox27.Size = New System.Drawing.Size(100, 22)
        Me.TextBox27.TabIndex = 169
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(205, 117)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(47, 16)
        Me.Label57.TabIndex = 168
        Me.Label57.Text = "Varios"
        '
        'TextBox26
        '
        Me.TextBox26.Location = New System.Drawing.Point(62, 111)
        Me.TextBox26.Name = "TextBox26"
        Me.TextBox26.Size = New System.Drawing.Size(100, 22)
        Me.TextBox26.TabIndex = 167
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(6, 114)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(36, 16)
        Me.Label56.TabIndex = 166
        Me.Label56.Text = "Caja"
        '
        'TextBox25
        '
        Me.TextBox25.Location = New System.Drawing.Point(471, 83)
        Me.TextBox25.Name = "TextBox25"
        Me.TextBox25.Size = New System.Drawing.Size(100, 22)
        Me.TextBox25.TabIndex = 165
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(415, 86)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(54, 16)
        Me.Label55.TabIndex = 164
        Me.Label55.Text = "Bancos"
        '
        'TextBox24
        '
        Me.TextBox24.Location = New System.Drawing.Point(271, 83)
        Me.TextBox24.Name = "TextBox24"
        Me.TextBox24.Size = New System.Drawing.Size(100, 22)
        Me.TextBox24.TabIndex = 163
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(205, 86)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(63, 16)
        Me.Label54.TabIndex = 162
        Me.Label54.Text = "Compras"
        '
        'TextBox23
        '
        Me.TextBox23.Location = New System.Drawing.Point(62, 83)
        Me.TextBox23.Name = "TextBox23"
        Me.TextBox23.Size = New System.Drawing.Size(100, 22)
        Me.TextBox23.TabIndex = 161
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(6, 86)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(50, 16)
        Me.Label53.TabIndex = 160
        Me.Label53.Text = "Ventas"
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label51.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label51.Location = New System.Drawing.Point(19, 63)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(63, 16)
        Me.Label51.TabIndex = 159
        Me.Label51.Text = "Diario de"
        '
        'Label52
        '
        Me.Label52.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label52.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label52.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label52.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label52.Location = New System.Drawing.Point(6, 73)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(695, 2)
        Me.Label52.TabIndex = 158
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label50.Location = New System.Drawing.Point(19, 22)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(300, 16)
        Me.Label50.TabIndex = 157
        Me.Label50.Text = "Códigos de los diarios contables para su enlace."
        '
        'tbTiendas
        '
        Me.tbTiendas.Controls.Add(Me.GridControl1)
        Me.tbTiendas.Controls.Add(Me.Button5)
        Me.tbTiendas.Controls.Add(Me.piLupa16)
        Me.tbTiendas.Controls.Add(Me.TextBox29)
        Me.tbTiendas.Controls.Add(Me.Label62)
        Me.tbTiendas.Controls.Add(Me.Label61)
        Me.tbTiendas.Controls.Add(Me.TextBox28)
        Me.tbTiendas.Controls.Add(Me.Label60)
        Me.tbTiendas.Controls.Add(Me.CheckBox10)
        Me.tbTiendas.Controls.Add(Me.CheckBox9)
        Me.tbTiendas.Controls.Add(Me.Label58)
        Me.tbTiendas.Controls.Add(Me.Label59)
        Me.tbTiendas.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.tbTiendas.Location = New System.Drawing.Point(4, 25)
        Me.tbTiendas.Name = "tbTiendas"
        Me.tbTiendas.Size = New System.Drawing.Size(707, 428)
        Me.tbTiendas.TabIndex = 4
        Me.tbTiendas.Text = "TIENDAS"
        Me.tbTiendas.UseVisualStyleBackColor = True
        '
        'GridControl1
        '
        Me.GridControl1.Location = New System.Drawing.Point(9, 123)
        Me.GridControl1.MainView = Me.GridView1
        Me.GridControl1.Name = "GridControl1"
        Me.GridControl1.Size = New System.Drawing.Size(689, 276)
        Me.GridControl1.TabIndex = 182
        Me.GridControl1.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView1})
        '
        'GridView1
        '
        Me.GridView1.GridControl = Me.GridControl1
        Me.GridView1.HorzScrollVisibility = DevExpress.XtraGrid.Views.Base.ScrollVisibility.Always
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridView1.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridView1.OptionsSelection.MultiSelect = True
        Me.GridView1.OptionsView.ColumnAutoWidth = False
        Me.GridView1.OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Bottom
        Me.GridView1.OptionsView.ShowAutoFilterRow = True
        Me.GridView1.OptionsView.ShowGroupPanel = False
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(274, 405)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(30, 24)
        Me.Button5.TabIndex = 181
        Me.Button5.Text = "..."
        Me.Button5.UseVisualStyleBackColor = True
        '
        'piLupa16
        '
        Me.piLupa16.Cursor = System.Windows.Forms.Cursors.Hand
        Me.piLupa16.Image = CType(resources.GetObject("piLupa16.Image"), System.Drawing.Image)
        Me.piLupa16.Location = New System.Drawing.Point(244, 405)
        Me.piLupa16.Name = "piLupa16"
        Me.piLupa16.Size = New System.Drawing.Size(24, 24)
        Me.piLupa16.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.piLupa16.TabIndex = 180
        Me.piLupa16.TabStop = False
        '
        'TextBox29
        '
        Me.TextBox29.Location = New System.Drawing.Point(63, 405)
        Me.TextBox29.Name = "TextBox29"
        Me.TextBox29.Size = New System.Drawing.Size(175, 22)
        Me.TextBox29.TabIndex = 179
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Location = New System.Drawing.Point(6, 408)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(51, 16)
        Me.Label62.TabIndex = 168
        Me.Label62.Text = "Tienda"
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label61.Location = New System.Drawing.Point(6, 104)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(373, 16)
        Me.Label61.TabIndex = 166
        Me.Label61.Text = "Conceptos necesarios para el enlace automático con tiendas"
        '
        'TextBox28
        '
        Me.TextBox28.Location = New System.Drawing.Point(461, 46)
        Me.TextBox28.Name = "TextBox28"
        Me.TextBox28.Size = New System.Drawing.Size(100, 22)
        Me.TextBox28.TabIndex = 165
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Location = New System.Drawing.Point(237, 49)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(218, 16)
        Me.Label60.TabIndex = 164
        Me.Label60.Text = "Importe de facturas de recopilación"
        '
        'CheckBox10
        '
        Me.CheckBox10.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox10.Location = New System.Drawing.Point(6, 48)
        Me.CheckBox10.Name = "CheckBox10"
        Me.CheckBox10.Size = New System.Drawing.Size(186, 20)
        Me.CheckBox10.TabIndex = 163
        Me.CheckBox10.Text = "Recopilar por cliente"
        Me.CheckBox10.UseVisualStyleBackColor = True
        '
        'CheckBox9
        '
        Me.CheckBox9.AutoSize = True
        Me.CheckBox9.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox9.Location = New System.Drawing.Point(6, 20)
        Me.CheckBox9.Name = "CheckBox9"
        Me.CheckBox9.Size = New System.Drawing.Size(186, 20)
        Me.CheckBox9.TabIndex = 162
        Me.CheckBox9.Text = "Realizar un asiento por dia"
        Me.CheckBox9.UseVisualStyleBackColor = True
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label58.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label58.Location = New System.Drawing.Point(19, 84)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(73, 16)
        Me.Label58.TabIndex = 161
        Me.Label58.Text = "Conceptos"
        '
        'Label59
        '
        Me.Label59.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label59.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label59.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label59.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label59.Location = New System.Drawing.Point(6, 94)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(695, 2)
        Me.Label59.TabIndex = 160
        '
        'tbOtros
        '
        Me.tbOtros.Controls.Add(Me.Button6)
        Me.tbOtros.Controls.Add(Me.Label99)
        Me.tbOtros.Controls.Add(Me.Label97)
        Me.tbOtros.Controls.Add(Me.Label98)
        Me.tbOtros.Controls.Add(Me.TextBox34)
        Me.tbOtros.Controls.Add(Me.Label94)
        Me.tbOtros.Controls.Add(Me.CheckBox12)
        Me.tbOtros.Controls.Add(Me.CheckBox11)
        Me.tbOtros.Controls.Add(Me.Label64)
        Me.tbOtros.Controls.Add(Me.Label65)
        Me.tbOtros.Controls.Add(Me.Label63)
        Me.tbOtros.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.tbOtros.Location = New System.Drawing.Point(4, 25)
        Me.tbOtros.Name = "tbOtros"
        Me.tbOtros.Size = New System.Drawing.Size(707, 428)
        Me.tbOtros.TabIndex = 5
        Me.tbOtros.Text = "OTROS"
        Me.tbOtros.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(326, 23)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(160, 26)
        Me.Button6.TabIndex = 168
        Me.Button6.TabStop = False
        Me.Button6.Text = "Actualizar AEAT..."
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Label99
        '
        Me.Label99.AutoSize = True
        Me.Label99.Location = New System.Drawing.Point(6, 28)
        Me.Label99.Name = "Label99"
        Me.Label99.Size = New System.Drawing.Size(300, 16)
        Me.Label99.TabIndex = 167
        Me.Label99.Text = "Actualización del tipo de documento identificativo"
        '
        'Label97
        '
        Me.Label97.AutoSize = True
        Me.Label97.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label97.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label97.Location = New System.Drawing.Point(19, 0)
        Me.Label97.Name = "Label97"
        Me.Label97.Size = New System.Drawing.Size(44, 16)
        Me.Label97.TabIndex = 166
        Me.Label97.Text = "AEAT"
        '
        'Label98
        '
        Me.Label98.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label98.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label98.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label98.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label98.Location = New System.Drawing.Point(6, 10)
        Me.Label98.Name = "Label98"
        Me.Label98.Size = New System.Drawing.Size(695, 2)
        Me.Label98.TabIndex = 165
        '
        'TextBox34
        '
        Me.TextBox34.Location = New System.Drawing.Point(386, 283)
        Me.TextBox34.Name = "TextBox34"
        Me.TextBox34.Size = New System.Drawing.Size(100, 22)
        Me.TextBox34.TabIndex = 164
        Me.TextBox34.Visible = False
        '
        'Label94
        '
        Me.Label94.AutoSize = True
        Me.Label94.Location = New System.Drawing.Point(306, 286)
        Me.Label94.Name = "Label94"
        Me.Label94.Size = New System.Drawing.Size(71, 16)
        Me.Label94.TabIndex = 163
        Me.Label94.Text = "% Prorrata"
        Me.Label94.Visible = False
        '
        'CheckBox12
        '
        Me.CheckBox12.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox12.Location = New System.Drawing.Point(163, 285)
        Me.CheckBox12.Name = "CheckBox12"
        Me.CheckBox12.Size = New System.Drawing.Size(84, 20)
        Me.CheckBox12.TabIndex = 162
        Me.CheckBox12.Text = "General"
        Me.CheckBox12.UseVisualStyleBackColor = True
        Me.CheckBox12.Visible = False
        '
        'CheckBox11
        '
        Me.CheckBox11.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox11.Location = New System.Drawing.Point(6, 285)
        Me.CheckBox11.Name = "CheckBox11"
        Me.CheckBox11.Size = New System.Drawing.Size(97, 20)
        Me.CheckBox11.TabIndex = 161
        Me.CheckBox11.Text = "Especial"
        Me.CheckBox11.UseVisualStyleBackColor = True
        Me.CheckBox11.Visible = False
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label64.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label64.Location = New System.Drawing.Point(19, 262)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(242, 16)
        Me.Label64.TabIndex = 160
        Me.Label64.Text = "Régimen de prorrata (deducción % iva)"
        Me.Label64.Visible = False
        '
        'Label65
        '
        Me.Label65.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label65.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label65.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label65.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label65.Location = New System.Drawing.Point(6, 276)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(695, 2)
        Me.Label65.TabIndex = 159
        Me.Label65.Visible = False
        '
        'Label63
        '
        Me.Label63.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label63.Location = New System.Drawing.Point(6, 195)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(592, 72)
        Me.Label63.TabIndex = 158
        Me.Label63.Text = resources.GetString("Label63.Text")
        Me.Label63.Visible = False
        '
        'tbFinanciero
        '
        Me.tbFinanciero.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.tbFinanciero.Controls.Add(Me.tbContableGen)
        Me.tbFinanciero.Controls.Add(Me.tbTesoreria)
        Me.tbFinanciero.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.tbFinanciero.Location = New System.Drawing.Point(0, 12)
        Me.tbFinanciero.Name = "tbFinanciero"
        Me.tbFinanciero.SelectedIndex = 0
        Me.tbFinanciero.Size = New System.Drawing.Size(732, 497)
        Me.tbFinanciero.TabIndex = 0
        '
        'tbContableGen
        '
        Me.tbContableGen.Controls.Add(tbContable)
        Me.tbContableGen.Location = New System.Drawing.Point(4, 28)
        Me.tbContableGen.Name = "tbContableGen"
        Me.tbContableGen.Padding = New System.Windows.Forms.Padding(3)
        Me.tbContableGen.Size = New System.Drawing.Size(724, 465)
        Me.tbContableGen.TabIndex = 0
        Me.tbContableGen.Text = "CONTABLE"
        Me.tbContableGen.UseVisualStyleBackColor = True
        '
        'tbTesoreria
        '
        Me.tbTesoreria.Controls.Add(Me.TabControl1)
        Me.tbTesoreria.Location = New System.Drawing.Point(4, 28)
        Me.tbTesoreria.Name = "tbTesoreria"
        Me.tbTesoreria.Padding = New System.Windows.Forms.Padding(3)
        Me.tbTesoreria.Size = New System.Drawing.Size(724, 465)
        Me.tbTesoreria.TabIndex = 1
        Me.tbTesoreria.Text = "TESORERIA"
        Me.tbTesoreria.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.TabControl1.Controls.Add(Me.tbTesoreriaGeneral)
        Me.TabControl1.Controls.Add(Me.tbCartera)
        Me.TabControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.5!)
        Me.TabControl1.Location = New System.Drawing.Point(3, 6)
        Me.TabControl1.Multiline = True
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(718, 456)
        Me.TabControl1.TabIndex = 1
        '
        'tbTesoreriaGeneral
        '
        Me.tbTesoreriaGeneral.Controls.Add(Me.CheckBox30)
        Me.tbTesoreriaGeneral.Controls.Add(Me.CheckBox29)
        Me.tbTesoreriaGeneral.Controls.Add(Me.CheckBox28)
        Me.tbTesoreriaGeneral.Controls.Add(Me.CheckBox27)
        Me.tbTesoreriaGeneral.Controls.Add(Me.CheckBox26)
        Me.tbTesoreriaGeneral.Controls.Add(Me.Label95)
        Me.tbTesoreriaGeneral.Controls.Add(Me.Label96)
        Me.tbTesoreriaGeneral.Controls.Add(Me.NumericUpDown11)
        Me.tbTesoreriaGeneral.Controls.Add(Me.Label80)
        Me.tbTesoreriaGeneral.Controls.Add(Me.piLupa17)
        Me.tbTesoreriaGeneral.Controls.Add(Me.TextBox35)
        Me.tbTesoreriaGeneral.Controls.Add(Me.TextBox33)
        Me.tbTesoreriaGeneral.Controls.Add(Me.Label79)
        Me.tbTesoreriaGeneral.Controls.Add(Me.CheckBox14)
        Me.tbTesoreriaGeneral.Controls.Add(Me.CheckBox13)
        Me.tbTesoreriaGeneral.Controls.Add(Me.TextBox32)
        Me.tbTesoreriaGeneral.Controls.Add(Me.Label78)
        Me.tbTesoreriaGeneral.Controls.Add(Me.TextBox31)
        Me.tbTesoreriaGeneral.Controls.Add(Me.Label77)
        Me.tbTesoreriaGeneral.Controls.Add(Me.NumericUpDown10)
        Me.tbTesoreriaGeneral.Controls.Add(Me.Label76)
        Me.tbTesoreriaGeneral.Controls.Add(Me.NumericUpDown9)
        Me.tbTesoreriaGeneral.Controls.Add(Me.Label75)
        Me.tbTesoreriaGeneral.Controls.Add(Me.TextBox30)
        Me.tbTesoreriaGeneral.Controls.Add(Me.Label74)
        Me.tbTesoreriaGeneral.Controls.Add(Me.Label72)
        Me.tbTesoreriaGeneral.Controls.Add(Me.Label73)
        Me.tbTesoreriaGeneral.Controls.Add(Me.Label70)
        Me.tbTesoreriaGeneral.Controls.Add(Me.Label71)
        Me.tbTesoreriaGeneral.Controls.Add(Me.Label68)
        Me.tbTesoreriaGeneral.Controls.Add(Me.Label69)
        Me.tbTesoreriaGeneral.Controls.Add(Me.Label66)
        Me.tbTesoreriaGeneral.Controls.Add(Me.Label67)
        Me.tbTesoreriaGeneral.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.tbTesoreriaGeneral.Location = New System.Drawing.Point(4, 25)
        Me.tbTesoreriaGeneral.Name = "tbTesoreriaGeneral"
        Me.tbTesoreriaGeneral.Padding = New System.Windows.Forms.Padding(3)
        Me.tbTesoreriaGeneral.Size = New System.Drawing.Size(710, 427)
        Me.tbTesoreriaGeneral.TabIndex = 0
        Me.tbTesoreriaGeneral.Text = "GENERAL"
        Me.tbTesoreriaGeneral.UseVisualStyleBackColor = True
        '
        'CheckBox30
        '
        Me.CheckBox30.Location = New System.Drawing.Point(228, 396)
        Me.CheckBox30.Name = "CheckBox30"
        Me.CheckBox30.Size = New System.Drawing.Size(187, 20)
        Me.CheckBox30.TabIndex = 188
        Me.CheckBox30.Text = "Actualizar todos"
        Me.ToolTip1.SetToolTip(Me.CheckBox30, " Actualizar clientes y proveedores ")
        Me.CheckBox30.UseVisualStyleBackColor = True
        '
        'CheckBox29
        '
        Me.CheckBox29.Location = New System.Drawing.Point(11, 396)
        Me.CheckBox29.Name = "CheckBox29"
        Me.CheckBox29.Size = New System.Drawing.Size(187, 20)
        Me.CheckBox29.TabIndex = 187
        Me.CheckBox29.Text = "Mantener días de pago"
        Me.CheckBox29.UseVisualStyleBackColor = True
        '
        'CheckBox28
        '
        Me.CheckBox28.Location = New System.Drawing.Point(421, 370)
        Me.CheckBox28.Name = "CheckBox28"
        Me.CheckBox28.Size = New System.Drawing.Size(175, 20)
        Me.CheckBox28.TabIndex = 186
        Me.CheckBox28.Text = "Máximo 60 días"
        Me.CheckBox28.UseVisualStyleBackColor = True
        '
        'CheckBox27
        '
        Me.CheckBox27.Location = New System.Drawing.Point(228, 370)
        Me.CheckBox27.Name = "CheckBox27"
        Me.CheckBox27.Size = New System.Drawing.Size(173, 20)
        Me.CheckBox27.TabIndex = 185
        Me.CheckBox27.Text = "Máximo 75 días"
        Me.CheckBox27.UseVisualStyleBackColor = True
        '
        'CheckBox26
        '
        Me.CheckBox26.Location = New System.Drawing.Point(11, 370)
        Me.CheckBox26.Name = "CheckBox26"
        Me.CheckBox26.Size = New System.Drawing.Size(187, 20)
        Me.CheckBox26.TabIndex = 184
        Me.CheckBox26.Text = "Máximo 85 días"
        Me.CheckBox26.UseVisualStyleBackColor = True
        '
        'Label95
        '
        Me.Label95.AutoSize = True
        Me.Label95.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label95.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label95.Location = New System.Drawing.Point(19, 346)
        Me.Label95.Name = "Label95"
        Me.Label95.Size = New System.Drawing.Size(73, 16)
        Me.Label95.TabIndex = 183
        Me.Label95.Text = "Morosidad"
        '
        'Label96
        '
        Me.Label96.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label96.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label96.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label96.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label96.Location = New System.Drawing.Point(6, 359)
        Me.Label96.Name = "Label96"
        Me.Label96.Size = New System.Drawing.Size(698, 2)
        Me.Label96.TabIndex = 182
        '
        'NumericUpDown11
        '
        Me.NumericUpDown11.Location = New System.Drawing.Point(139, 308)
        Me.NumericUpDown11.Name = "NumericUpDown11"
        Me.NumericUpDown11.Size = New System.Drawing.Size(101, 22)
        Me.NumericUpDown11.TabIndex = 181
        '
        'Label80
        '
        Me.Label80.AutoSize = True
        Me.Label80.Location = New System.Drawing.Point(6, 310)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(109, 16)
        Me.Label80.TabIndex = 180
        Me.Label80.Text = "Días entre cartas"
        '
        'piLupa17
        '
        Me.piLupa17.Cursor = System.Windows.Forms.Cursors.Hand
        Me.piLupa17.Image = CType(resources.GetObject("piLupa17.Image"), System.Drawing.Image)
        Me.piLupa17.Location = New System.Drawing.Point(575, 249)
        Me.piLupa17.Name = "piLupa17"
        Me.piLupa17.Size = New System.Drawing.Size(24, 24)
        Me.piLupa17.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.piLupa17.TabIndex = 179
        Me.piLupa17.TabStop = False
        '
        'TextBox35
        '
        Me.TextBox35.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.TextBox35.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox35.Enabled = False
        Me.TextBox35.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.TextBox35.Location = New System.Drawing.Point(246, 250)
        Me.TextBox35.Name = "TextBox35"
        Me.TextBox35.Size = New System.Drawing.Size(323, 22)
        Me.TextBox35.TabIndex = 178
        Me.TextBox35.TabStop = False
        '
        'TextBox33
        '
        Me.TextBox33.Location = New System.Drawing.Point(139, 249)
        Me.TextBox33.Name = "TextBox33"
        Me.TextBox33.Size = New System.Drawing.Size(101, 22)
        Me.TextBox33.TabIndex = 177
        '
        'Label79
        '
        Me.Label79.AutoSize = True
        Me.Label79.Location = New System.Drawing.Point(6, 252)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(127, 16)
        Me.Label79.TabIndex = 176
        Me.Label79.Text = "Documento habitual"
        '
        'CheckBox14
        '
        Me.CheckBox14.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox14.Location = New System.Drawing.Point(246, 224)
        Me.CheckBox14.Name = "CheckBox14"
        Me.CheckBox14.Size = New System.Drawing.Size(220, 20)
        Me.CheckBox14.TabIndex = 175
        Me.CheckBox14.Text = "Incluir 'para abonar en cuenta'"
        Me.CheckBox14.UseVisualStyleBackColor = True
        '
        'CheckBox13
        '
        Me.CheckBox13.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox13.Location = New System.Drawing.Point(6, 224)
        Me.CheckBox13.Name = "CheckBox13"
        Me.CheckBox13.Size = New System.Drawing.Size(147, 20)
        Me.CheckBox13.TabIndex = 174
        Me.CheckBox13.Text = "Al portador"
        Me.CheckBox13.UseVisualStyleBackColor = True
        '
        'TextBox32
        '
        Me.TextBox32.Location = New System.Drawing.Point(87, 162)
        Me.TextBox32.Name = "TextBox32"
        Me.TextBox32.Size = New System.Drawing.Size(482, 22)
        Me.TextBox32.TabIndex = 173
        '
        'Label78
        '
        Me.Label78.AutoSize = True
        Me.Label78.Location = New System.Drawing.Point(6, 165)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(52, 16)
        Me.Label78.TabIndex = 172
        Me.Label78.Text = "Firma 2"
        '
        'TextBox31
        '
        Me.TextBox31.Location = New System.Drawing.Point(87, 134)
        Me.TextBox31.Name = "TextBox31"
        Me.TextBox31.Size = New System.Drawing.Size(482, 22)
        Me.TextBox31.TabIndex = 171
        '
        'Label77
        '
        Me.Label77.AutoSize = True
        Me.Label77.Location = New System.Drawing.Point(6, 137)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(52, 16)
        Me.Label77.TabIndex = 170
        Me.Label77.Text = "Firma 1"
        '
        'NumericUpDown10
        '
        Me.NumericUpDown10.Location = New System.Drawing.Point(449, 77)
        Me.NumericUpDown10.Maximum = New Decimal(New Integer() {1000000000, 0, 0, 0})
        Me.NumericUpDown10.Name = "NumericUpDown10"
        Me.NumericUpDown10.Size = New System.Drawing.Size(120, 22)
        Me.NumericUpDown10.TabIndex = 169
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.Location = New System.Drawing.Point(300, 79)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(126, 16)
        Me.Label76.TabIndex = 168
        Me.Label76.Text = "Remesa proveedor"
        '
        'NumericUpDown9
        '
        Me.NumericUpDown9.Location = New System.Drawing.Point(87, 77)
        Me.NumericUpDown9.Maximum = New Decimal(New Integer() {1000000000, 0, 0, 0})
        Me.NumericUpDown9.Name = "NumericUpDown9"
        Me.NumericUpDown9.Size = New System.Drawing.Size(126, 22)
        Me.NumericUpDown9.TabIndex = 167
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.Location = New System.Drawing.Point(6, 79)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(60, 16)
        Me.Label75.TabIndex = 166
        Me.Label75.Text = "Remesa"
        '
        'TextBox30
        '
        Me.TextBox30.Location = New System.Drawing.Point(87, 17)
        Me.TextBox30.Name = "TextBox30"
        Me.TextBox30.Size = New System.Drawing.Size(126, 22)
        Me.TextBox30.TabIndex = 165
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.Location = New System.Drawing.Point(6, 20)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(75, 16)
        Me.Label74.TabIndex = 164
        Me.Label74.Text = "Sufijo titular"
        '
        'Label72
        '
        Me.Label72.AutoSize = True
        Me.Label72.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label72.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label72.Location = New System.Drawing.Point(19, 287)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(179, 16)
        Me.Label72.TabIndex = 163
        Me.Label72.Text = "Reclamación de impagados"
        '
        'Label73
        '
        Me.Label73.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label73.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label73.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label73.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label73.Location = New System.Drawing.Point(6, 300)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(698, 2)
        Me.Label73.TabIndex = 162
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label70.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label70.Location = New System.Drawing.Point(19, 201)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(58, 16)
        Me.Label70.TabIndex = 161
        Me.Label70.Text = "Talones"
        '
        'Label71
        '
        Me.Label71.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label71.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label71.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label71.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label71.Location = New System.Drawing.Point(6, 213)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(698, 2)
        Me.Label71.TabIndex = 160
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label68.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label68.Location = New System.Drawing.Point(19, 114)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(84, 16)
        Me.Label68.TabIndex = 159
        Me.Label68.Text = "Apoderados"
        '
        'Label69
        '
        Me.Label69.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label69.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label69.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label69.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label69.Location = New System.Drawing.Point(6, 126)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(698, 2)
        Me.Label69.TabIndex = 158
        '
        'Label66
        '
        Me.Label66.AutoSize = True
        Me.Label66.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label66.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label66.Location = New System.Drawing.Point(19, 56)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(110, 16)
        Me.Label66.TabIndex = 157
        Me.Label66.Text = "Último código de"
        '
        'Label67
        '
        Me.Label67.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label67.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label67.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label67.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label67.Location = New System.Drawing.Point(6, 68)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(698, 2)
        Me.Label67.TabIndex = 156
        '
        'tbCartera
        '
        Me.tbCartera.Controls.Add(Me.NumericUpDown14)
        Me.tbCartera.Controls.Add(Me.Label92)
        Me.tbCartera.Controls.Add(Me.CheckBox24)
        Me.tbCartera.Controls.Add(Me.CheckBox23)
        Me.tbCartera.Controls.Add(Me.Label91)
        Me.tbCartera.Controls.Add(Me.CheckBox22)
        Me.tbCartera.Controls.Add(Me.NumericUpDown13)
        Me.tbCartera.Controls.Add(Me.Label90)
        Me.tbCartera.Controls.Add(Me.CheckBox21)
        Me.tbCartera.Controls.Add(Me.Label89)
        Me.tbCartera.Controls.Add(Me.CheckBox20)
        Me.tbCartera.Controls.Add(Me.NumericUpDown12)
        Me.tbCartera.Controls.Add(Me.Label88)
        Me.tbCartera.Controls.Add(Me.Label87)
        Me.tbCartera.Controls.Add(Me.CheckBox19)
        Me.tbCartera.Controls.Add(Me.CheckBox18)
        Me.tbCartera.Controls.Add(Me.CheckBox17)
        Me.tbCartera.Controls.Add(Me.CheckBox16)
        Me.tbCartera.Controls.Add(Me.CheckBox15)
        Me.tbCartera.Controls.Add(Me.Label85)
        Me.tbCartera.Controls.Add(Me.Label86)
        Me.tbCartera.Controls.Add(Me.Label83)
        Me.tbCartera.Controls.Add(Me.Label84)
        Me.tbCartera.Controls.Add(Me.Label81)
        Me.tbCartera.Controls.Add(Me.Label82)
        Me.tbCartera.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.tbCartera.Location = New System.Drawing.Point(4, 25)
        Me.tbCartera.Name = "tbCartera"
        Me.tbCartera.Padding = New System.Windows.Forms.Padding(3)
        Me.tbCartera.Size = New System.Drawing.Size(710, 427)
        Me.tbCartera.TabIndex = 1
        Me.tbCartera.Text = "CANCELAR CARTERA"
        Me.tbCartera.UseVisualStyleBackColor = True
        '
        'NumericUpDown14
        '
        Me.NumericUpDown14.Location = New System.Drawing.Point(69, 331)
        Me.NumericUpDown14.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.NumericUpDown14.Name = "NumericUpDown14"
        Me.NumericUpDown14.Size = New System.Drawing.Size(84, 22)
        Me.NumericUpDown14.TabIndex = 193
        '
        'Label92
        '
        Me.Label92.AutoSize = True
        Me.Label92.Location = New System.Drawing.Point(6, 333)
        Me.Label92.Name = "Label92"
        Me.Label92.Size = New System.Drawing.Size(52, 16)
        Me.Label92.TabIndex = 192
        Me.Label92.Text = "Nº días"
        '
        'CheckBox24
        '
        Me.CheckBox24.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox24.Location = New System.Drawing.Point(194, 305)
        Me.CheckBox24.Name = "CheckBox24"
        Me.CheckBox24.Size = New System.Drawing.Size(118, 20)
        Me.CheckBox24.TabIndex = 191
        Me.CheckBox24.Text = "Pagados"
        Me.CheckBox24.UseVisualStyleBackColor = True
        '
        'CheckBox23
        '
        Me.CheckBox23.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox23.Location = New System.Drawing.Point(65, 305)
        Me.CheckBox23.Name = "CheckBox23"
        Me.CheckBox23.Size = New System.Drawing.Size(90, 20)
        Me.CheckBox23.TabIndex = 190
        Me.CheckBox23.Text = "Cobrados"
        Me.CheckBox23.UseVisualStyleBackColor = True
        '
        'Label91
        '
        Me.Label91.AutoSize = True
        Me.Label91.Location = New System.Drawing.Point(6, 305)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(53, 16)
        Me.Label91.TabIndex = 189
        Me.Label91.Text = "Efectos"
        '
        'CheckBox22
        '
        Me.CheckBox22.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox22.Location = New System.Drawing.Point(6, 277)
        Me.CheckBox22.Name = "CheckBox22"
        Me.CheckBox22.Size = New System.Drawing.Size(149, 20)
        Me.CheckBox22.TabIndex = 188
        Me.CheckBox22.Text = "Cambiar"
        Me.CheckBox22.UseVisualStyleBackColor = True
        '
        'NumericUpDown13
        '
        Me.NumericUpDown13.Location = New System.Drawing.Point(69, 209)
        Me.NumericUpDown13.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.NumericUpDown13.Name = "NumericUpDown13"
        Me.NumericUpDown13.Size = New System.Drawing.Size(84, 22)
        Me.NumericUpDown13.TabIndex = 187
        '
        'Label90
        '
        Me.Label90.AutoSize = True
        Me.Label90.Location = New System.Drawing.Point(6, 211)
        Me.Label90.Name = "Label90"
        Me.Label90.Size = New System.Drawing.Size(52, 16)
        Me.Label90.TabIndex = 186
        Me.Label90.Text = "Nº días"
        '
        'CheckBox21
        '
        Me.CheckBox21.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox21.Location = New System.Drawing.Point(65, 183)
        Me.CheckBox21.Name = "CheckBox21"
        Me.CheckBox21.Size = New System.Drawing.Size(90, 20)
        Me.CheckBox21.TabIndex = 185
        Me.CheckBox21.Text = "Enviados"
        Me.CheckBox21.UseVisualStyleBackColor = True
        '
        'Label89
        '
        Me.Label89.AutoSize = True
        Me.Label89.Location = New System.Drawing.Point(6, 183)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(53, 16)
        Me.Label89.TabIndex = 184
        Me.Label89.Text = "Efectos"
        '
        'CheckBox20
        '
        Me.CheckBox20.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox20.Location = New System.Drawing.Point(6, 155)
        Me.CheckBox20.Name = "CheckBox20"
        Me.CheckBox20.Size = New System.Drawing.Size(149, 20)
        Me.CheckBox20.TabIndex = 183
        Me.CheckBox20.Text = "Cambiar"
        Me.CheckBox20.UseVisualStyleBackColor = True
        '
        'NumericUpDown12
        '
        Me.NumericUpDown12.Location = New System.Drawing.Point(71, 91)
        Me.NumericUpDown12.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.NumericUpDown12.Name = "NumericUpDown12"
        Me.NumericUpDown12.Size = New System.Drawing.Size(84, 22)
        Me.NumericUpDown12.TabIndex = 182
        '
        'Label88
        '
        Me.Label88.AutoSize = True
        Me.Label88.Location = New System.Drawing.Point(6, 93)
        Me.Label88.Name = "Label88"
        Me.Label88.Size = New System.Drawing.Size(52, 16)
        Me.Label88.TabIndex = 181
        Me.Label88.Text = "Nº días"
        '
        'Label87
        '
        Me.Label87.AutoSize = True
        Me.Label87.Location = New System.Drawing.Point(6, 65)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(67, 16)
        Me.Label87.TabIndex = 180
        Me.Label87.Text = "Remesas"
        '
        'CheckBox19
        '
        Me.CheckBox19.AutoSize = True
        Me.CheckBox19.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox19.Location = New System.Drawing.Point(492, 64)
        Me.CheckBox19.Name = "CheckBox19"
        Me.CheckBox19.Size = New System.Drawing.Size(77, 20)
        Me.CheckBox19.TabIndex = 179
        Me.CheckBox19.Text = "Talones"
        Me.CheckBox19.UseVisualStyleBackColor = True
        '
        'CheckBox18
        '
        Me.CheckBox18.AutoSize = True
        Me.CheckBox18.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox18.Location = New System.Drawing.Point(357, 65)
        Me.CheckBox18.Name = "CheckBox18"
        Me.CheckBox18.Size = New System.Drawing.Size(92, 20)
        Me.CheckBox18.TabIndex = 178
        Me.CheckBox18.Text = "Descuento"
        Me.CheckBox18.UseVisualStyleBackColor = True
        '
        'CheckBox17
        '
        Me.CheckBox17.AutoSize = True
        Me.CheckBox17.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox17.Location = New System.Drawing.Point(188, 65)
        Me.CheckBox17.Name = "CheckBox17"
        Me.CheckBox17.Size = New System.Drawing.Size(124, 20)
        Me.CheckBox17.TabIndex = 177
        Me.CheckBox17.Text = "Cobro aplazado"
        Me.CheckBox17.UseVisualStyleBackColor = True
        '
        'CheckBox16
        '
        Me.CheckBox16.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox16.Location = New System.Drawing.Point(87, 65)
        Me.CheckBox16.Name = "CheckBox16"
        Me.CheckBox16.Size = New System.Drawing.Size(68, 20)
        Me.CheckBox16.TabIndex = 176
        Me.CheckBox16.Text = "Cobro"
        Me.CheckBox16.UseVisualStyleBackColor = True
        '
        'CheckBox15
        '
        Me.CheckBox15.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBox15.Location = New System.Drawing.Point(4, 37)
        Me.CheckBox15.Name = "CheckBox15"
        Me.CheckBox15.Size = New System.Drawing.Size(151, 20)
        Me.CheckBox15.TabIndex = 175
        Me.CheckBox15.Text = "Cambiar"
        Me.CheckBox15.UseVisualStyleBackColor = True
        '
        'Label85
        '
        Me.Label85.AutoSize = True
        Me.Label85.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label85.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label85.Location = New System.Drawing.Point(19, 254)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(149, 16)
        Me.Label85.TabIndex = 163
        Me.Label85.Text = "Situación a 'Cancelado'"
        '
        'Label86
        '
        Me.Label86.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label86.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label86.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label86.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label86.Location = New System.Drawing.Point(6, 266)
        Me.Label86.Name = "Label86"
        Me.Label86.Size = New System.Drawing.Size(698, 2)
        Me.Label86.TabIndex = 162
        '
        'Label83
        '
        Me.Label83.AutoSize = True
        Me.Label83.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label83.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label83.Location = New System.Drawing.Point(19, 132)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(132, 16)
        Me.Label83.TabIndex = 161
        Me.Label83.Text = "Situación a 'Pagado'"
        '
        'Label84
        '
        Me.Label84.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label84.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label84.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label84.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label84.Location = New System.Drawing.Point(6, 143)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(698, 2)
        Me.Label84.TabIndex = 160
        '
        'Label81
        '
        Me.Label81.AutoSize = True
        Me.Label81.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label81.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Label81.Location = New System.Drawing.Point(19, 14)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(136, 16)
        Me.Label81.TabIndex = 159
        Me.Label81.Text = "Situación a 'Cobrado'"
        '
        'Label82
        '
        Me.Label82.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label82.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label82.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label82.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label82.Location = New System.Drawing.Point(6, 26)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(698, 2)
        Me.Label82.TabIndex = 158
        '
        'btCancelar
        '
        Me.btCancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancelar.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btCancelar.Image = CType(resources.GetObject("btCancelar.Image"), System.Drawing.Image)
        Me.btCancelar.Location = New System.Drawing.Point(609, 514)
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
        Me.btAceptar.Location = New System.Drawing.Point(487, 514)
        Me.btAceptar.Name = "btAceptar"
        Me.btAceptar.Size = New System.Drawing.Size(100, 50)
        Me.btAceptar.TabIndex = 1
        Me.btAceptar.TabStop = False
        Me.btAceptar.Text = "Aceptar"
        Me.btAceptar.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btAceptar.UseVisualStyleBackColor = True
        '
        'frmConfigurarEmpresaFinanciero
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btCancelar
        Me.ClientSize = New System.Drawing.Size(744, 573)
        Me.Controls.Add(Me.btCancelar)
        Me.Controls.Add(Me.btAceptar)
        Me.Controls.Add(Me.tbFinanciero)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConfigurarEmpresaFinanciero"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Financiero"
        tbContable.ResumeLayout(False)
        Me.tbGeneral.ResumeLayout(False)
        Me.tbGeneral.PerformLayout()
        Me.tbCuentas.ResumeLayout(False)
        Me.tbCuentas.PerformLayout()
        CType(Me.PiLupa21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiLupa20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.piLupa19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.piLupa18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.piLupa15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.piLupa14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.piLupa13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.piLupa12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.piLupa11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.piLupa10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.piLupa9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.piLupa8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.piLupa7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.piLupa6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.piLupa5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.piLupa4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.piLupa3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.piLupa2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.piLupa1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbSubCuentas.ResumeLayout(False)
        Me.tbSubCuentas.PerformLayout()
        CType(Me.NumericUpDown5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbDiarios.ResumeLayout(False)
        Me.tbDiarios.PerformLayout()
        Me.tbTiendas.ResumeLayout(False)
        Me.tbTiendas.PerformLayout()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.piLupa16, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbOtros.ResumeLayout(False)
        Me.tbOtros.PerformLayout()
        Me.tbFinanciero.ResumeLayout(False)
        Me.tbContableGen.ResumeLayout(False)
        Me.tbTesoreria.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.tbTesoreriaGeneral.ResumeLayout(False)
        Me.tbTesoreriaGeneral.PerformLayout()
        CType(Me.NumericUpDown11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.piLupa17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown9, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbCartera.ResumeLayout(False)
        Me.tbCartera.PerformLayout()
        CType(Me.NumericUpDown14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown12, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
