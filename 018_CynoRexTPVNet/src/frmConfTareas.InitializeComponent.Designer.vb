Partial Public Class frmConfTareas
    Inherits DevExpress.XtraEditors.XtraForm

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.BtSalir = New TelviZa.Win.Controls.WiCPanelButton
        Me.TabConf = New DevExpress.XtraTab.XtraTabControl
        Me.BarraF = New DevExpress.XtraTab.XtraTabPage
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl
        Me.LabelControl6 = New DevExpress.XtraEditors.LabelControl
        Me.LabelControl7 = New DevExpress.XtraEditors.LabelControl
        Me.LabelControl8 = New DevExpress.XtraEditors.LabelControl
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl
        Me.lbTecla1 = New DevExpress.XtraEditors.LabelControl
        Me.lbTarea1 = New DevExpress.XtraEditors.LabelControl
        Me.lbPos1 = New DevExpress.XtraEditors.LabelControl
        Me.cbTecla8_1 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTarea8_1 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTecla7_1 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTarea7_1 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTecla6_1 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTarea6_1 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTecla5_1 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTarea5_1 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTecla4_1 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTarea4_1 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTecla3_1 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTarea3_1 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTecla2_1 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTarea2_1 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTecla1_1 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTarea1_1 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.BarraShift = New DevExpress.XtraTab.XtraTabPage
        Me.LabelControl9 = New DevExpress.XtraEditors.LabelControl
        Me.LabelControl10 = New DevExpress.XtraEditors.LabelControl
        Me.LabelControl11 = New DevExpress.XtraEditors.LabelControl
        Me.LabelControl12 = New DevExpress.XtraEditors.LabelControl
        Me.LabelControl13 = New DevExpress.XtraEditors.LabelControl
        Me.LabelControl14 = New DevExpress.XtraEditors.LabelControl
        Me.LabelControl15 = New DevExpress.XtraEditors.LabelControl
        Me.LabelControl16 = New DevExpress.XtraEditors.LabelControl
        Me.lbTecla2 = New DevExpress.XtraEditors.LabelControl
        Me.lbTarea2 = New DevExpress.XtraEditors.LabelControl
        Me.lbPos2 = New DevExpress.XtraEditors.LabelControl
        Me.cbTecla8_2 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTarea8_2 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTecla7_2 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTarea7_2 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTecla6_2 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTarea6_2 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTecla5_2 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTarea5_2 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTecla4_2 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTarea4_2 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTecla3_2 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTarea3_2 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTecla2_2 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTarea2_2 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTecla1_2 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTarea1_2 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.BarraCtrl = New DevExpress.XtraTab.XtraTabPage
        Me.LabelControl17 = New DevExpress.XtraEditors.LabelControl
        Me.LabelControl18 = New DevExpress.XtraEditors.LabelControl
        Me.LabelControl19 = New DevExpress.XtraEditors.LabelControl
        Me.LabelControl20 = New DevExpress.XtraEditors.LabelControl
        Me.LabelControl21 = New DevExpress.XtraEditors.LabelControl
        Me.LabelControl22 = New DevExpress.XtraEditors.LabelControl
        Me.LabelControl23 = New DevExpress.XtraEditors.LabelControl
        Me.LabelControl24 = New DevExpress.XtraEditors.LabelControl
        Me.lbTecla3 = New DevExpress.XtraEditors.LabelControl
        Me.lbTarea3 = New DevExpress.XtraEditors.LabelControl
        Me.lbPos3 = New DevExpress.XtraEditors.LabelControl
        Me.cbTecla8_3 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTarea8_3 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTecla7_3 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTarea7_3 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTecla6_3 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTarea6_3 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTecla5_3 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTarea5_3 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTecla4_3 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTarea4_3 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTecla3_3 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTarea3_3 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTecla2_3 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTarea2_3 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTecla1_3 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTarea1_3 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.BarraAlt = New DevExpress.XtraTab.XtraTabPage
        Me.LabelControl25 = New DevExpress.XtraEditors.LabelControl
        Me.LabelControl26 = New DevExpress.XtraEditors.LabelControl
        Me.LabelControl27 = New DevExpress.XtraEditors.LabelControl
        Me.LabelControl28 = New DevExpress.XtraEditors.LabelControl
        Me.LabelControl29 = New DevExpress.XtraEditors.LabelControl
        Me.LabelControl30 = New DevExpress.XtraEditors.LabelControl
        Me.LabelControl31 = New DevExpress.XtraEditors.LabelControl
        Me.LabelControl32 = New DevExpress.XtraEditors.LabelControl
        Me.lbTecla4 = New DevExpress.XtraEditors.LabelControl
        Me.lbTarea4 = New DevExpress.XtraEditors.LabelControl
        Me.lbPos4 = New DevExpress.XtraEditors.LabelControl
        Me.cbTecla8_4 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTarea8_4 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTecla7_4 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTarea7_4 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTecla6_4 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTarea6_4 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTecla5_4 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTarea5_4 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTecla4_4 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTarea4_4 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTecla3_4 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTarea3_4 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTecla2_4 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTarea2_4 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTecla1_4 = New DevExpress.XtraEditors.ImageComboBoxEdit
        Me.cbTarea1_4 = New DevExpress.XtraEditors.ImageComboBoxEdit
        CType(Me.TabConf, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabConf.SuspendLayout()
        Me.BarraF.SuspendLayout()
        CType(Me.cbTecla8_1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTarea8_1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTecla7_1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTarea7_1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTecla6_1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTarea6_1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTecla5_1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTarea5_1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTecla4_1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTarea4_1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTecla3_1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTarea3_1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTecla2_1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTarea2_1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTecla1_1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTarea1_1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BarraShift.SuspendLayout()
        CType(Me.cbTecla8_2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTarea8_2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTecla7_2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTarea7_2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTecla6_2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTarea6_2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTecla5_2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTarea5_2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTecla4_2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTarea4_2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTecla3_2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTarea3_2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTecla2_2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTarea2_2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTecla1_2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTarea1_2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BarraCtrl.SuspendLayout()
        CType(Me.cbTecla8_3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTarea8_3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTecla7_3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTarea7_3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTecla6_3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTarea6_3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTecla5_3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTarea5_3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTecla4_3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTarea4_3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTecla3_3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTarea3_3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTecla2_3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTarea2_3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTecla1_3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTarea1_3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BarraAlt.SuspendLayout()
        CType(Me.cbTecla8_4.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTarea8_4.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTecla7_4.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTarea7_4.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTecla6_4.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTarea6_4.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTecla5_4.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTarea5_4.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTecla4_4.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTarea4_4.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTecla3_4.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTarea3_4.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTecla2_4.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTarea2_4.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTecla1_4.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTarea1_4.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtSalir
        '
        Me.BtSalir.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.BtSalir.Appearance.Options.UseBackColor = True
        Me.BtSalir.Appearance.Options.UseFont = True
        Me.BtSalir.Appearance.Options.UseTextOptions = True
        Me.BtSalir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtSalir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtSalir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtSalir.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtSalir.ImageAutoScale = False
        Me.BtSalir.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtSalir.ImageButton = Nothing
        Me.BtSalir.ImageDrawBorder = False
        Me.BtSalir.ImagePadding = 5
        Me.BtSalir.Location = New System.Drawing.Point(404, 375)
        Me.BtSalir.MultiLineIfImageNull = True
        Me.BtSalir.Name = "BtSalir"
        Me.BtSalir.Size = New System.Drawing.Size(112, 56)
        Me.BtSalir.TabIndex = 66
        Me.BtSalir.TabStop = False
        Me.BtSalir.Text = "Salir"
        '
        'TabConf
        '
        Me.TabConf.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabConf.Appearance.Options.UseFont = True
        Me.TabConf.AppearancePage.Header.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabConf.AppearancePage.Header.Options.UseFont = True
        Me.TabConf.AppearancePage.Header.Options.UseTextOptions = True
        Me.TabConf.AppearancePage.Header.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.TabConf.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabConf.HeaderAutoFill = DevExpress.Utils.DefaultBoolean.True
        Me.TabConf.Location = New System.Drawing.Point(12, 16)
        Me.TabConf.Name = "TabConf"
        Me.TabConf.SelectedTabPage = Me.BarraF
        Me.TabConf.Size = New System.Drawing.Size(506, 351)
        Me.TabConf.TabIndex = 0
        Me.TabConf.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.BarraF, Me.BarraShift, Me.BarraCtrl, Me.BarraAlt})
        '
        'BarraF
        '
        Me.BarraF.Controls.Add(Me.LabelControl5)
        Me.BarraF.Controls.Add(Me.LabelControl6)
        Me.BarraF.Controls.Add(Me.LabelControl7)
        Me.BarraF.Controls.Add(Me.LabelControl8)
        Me.BarraF.Controls.Add(Me.LabelControl3)
        Me.BarraF.Controls.Add(Me.LabelControl4)
        Me.BarraF.Controls.Add(Me.LabelControl2)
        Me.BarraF.Controls.Add(Me.LabelControl1)
        Me.BarraF.Controls.Add(Me.lbTecla1)
        Me.BarraF.Controls.Add(Me.lbTarea1)
        Me.BarraF.Controls.Add(Me.lbPos1)
        Me.BarraF.Controls.Add(Me.cbTecla8_1)
        Me.BarraF.Controls.Add(Me.cbTarea8_1)
        Me.BarraF.Controls.Add(Me.cbTecla7_1)
        Me.BarraF.Controls.Add(Me.cbTarea7_1)
        Me.BarraF.Controls.Add(Me.cbTecla6_1)
        Me.BarraF.Controls.Add(Me.cbTarea6_1)
        Me.BarraF.Controls.Add(Me.cbTecla5_1)
        Me.BarraF.Controls.Add(Me.cbTarea5_1)
        Me.BarraF.Controls.Add(Me.cbTecla4_1)
        Me.BarraF.Controls.Add(Me.cbTarea4_1)
        Me.BarraF.Controls.Add(Me.cbTecla3_1)
        Me.BarraF.Controls.Add(Me.cbTarea3_1)
        Me.BarraF.Controls.Add(Me.cbTecla2_1)
        Me.BarraF.Controls.Add(Me.cbTarea2_1)
        Me.BarraF.Controls.Add(Me.cbTecla1_1)
        Me.BarraF.Controls.Add(Me.cbTarea1_1)
        Me.BarraF.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BarraF.Name = "BarraF"
        Me.BarraF.Size = New System.Drawing.Size(499, 316)
        Me.BarraF.Text = "[Panel 1]"
        '
        'LabelControl5
        '
        Me.LabelControl5.Appearance.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl5.Appearance.Options.UseFont = True
        Me.LabelControl5.Appearance.Options.UseTextOptions = True
        Me.LabelControl5.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl5.Location = New System.Drawing.Point(29, 168)
        Me.LabelControl5.Name = "LabelControl5"
        Me.LabelControl5.Size = New System.Drawing.Size(15, 29)
        Me.LabelControl5.TabIndex = 43
        Me.LabelControl5.Text = "5"
        '
        'LabelControl6
        '
        Me.LabelControl6.Appearance.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl6.Appearance.Options.UseFont = True
        Me.LabelControl6.Appearance.Options.UseTextOptions = True
        Me.LabelControl6.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl6.Location = New System.Drawing.Point(29, 200)
        Me.LabelControl6.Name = "LabelControl6"
        Me.LabelControl6.Size = New System.Drawing.Size(15, 29)
        Me.LabelControl6.TabIndex = 42
        Me.LabelControl6.Text = "6"
        '
        'LabelControl7
        '
        Me.LabelControl7.Appearance.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl7.Appearance.Options.UseFont = True
        Me.LabelControl7.Appearance.Options.UseTextOptions = True
        Me.LabelControl7.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl7.Location = New System.Drawing.Point(29, 232)
        Me.LabelControl7.Name = "LabelControl7"
        Me.LabelControl7.Size = New System.Drawing.Size(15, 29)
        Me.LabelControl7.TabIndex = 41
        Me.LabelControl7.Text = "7"
        '
        'LabelControl8
        '
        Me.LabelControl8.Appearance.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl8.Appearance.Options.UseFont = True
        Me.LabelControl8.Appearance.Options.UseTextOptions = True
        Me.LabelControl8.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl8.Location = New System.Drawing.Point(29, 264)
        Me.LabelControl8.Name = "LabelControl8"
        Me.LabelControl8.Size = New System.Drawing.Size(15, 29)
        Me.LabelControl8.TabIndex = 40
        Me.LabelControl8.Text = "8"
        '
        'LabelControl3
        '
        Me.LabelControl3.Appearance.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl3.Appearance.Options.UseFont = True
        Me.LabelControl3.Appearance.Options.UseTextOptions = True
        Me.LabelControl3.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl3.Location = New System.Drawing.Point(29, 104)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(15, 29)
        Me.LabelControl3.TabIndex = 39
        Me.LabelControl3.Text = "3"
        '
        'LabelControl4
        '
        Me.LabelControl4.Appearance.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl4.Appearance.Options.UseFont = True
        Me.LabelControl4.Appearance.Options.UseTextOptions = True
        Me.LabelControl4.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl4.Location = New System.Drawing.Point(29, 136)
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.Size = New System.Drawing.Size(15, 29)
        Me.LabelControl4.TabIndex = 38
        Me.LabelControl4.Text = "4"
        '
        'LabelControl2
        '
        Me.LabelControl2.Appearance.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl2.Appearance.Options.UseFont = True
        Me.LabelControl2.Appearance.Options.UseTextOptions = True
        Me.LabelControl2.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl2.Location = New System.Drawing.Point(29, 72)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(15, 29)
        Me.LabelControl2.TabIndex = 37
        Me.LabelControl2.Text = "2"
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl1.Appearance.Options.UseFont = True
        Me.LabelControl1.Appearance.Options.UseTextOptions = True
        Me.LabelControl1.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl1.Location = New System.Drawing.Point(29, 40)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(15, 29)
        Me.LabelControl1.TabIndex = 36
        Me.LabelControl1.Text = "1"
        '
        'lbTecla1
        '
        Me.lbTecla1.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTecla1.Appearance.Options.UseFont = True
        Me.lbTecla1.Appearance.Options.UseTextOptions = True
        Me.lbTecla1.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lbTecla1.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lbTecla1.Location = New System.Drawing.Point(388, 12)
        Me.lbTecla1.Name = "lbTecla1"
        Me.lbTecla1.Size = New System.Drawing.Size(100, 18)
        Me.lbTecla1.TabIndex = 35
        Me.lbTecla1.Text = "[Tecla]"
        '
        'lbTarea1
        '
        Me.lbTarea1.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTarea1.Appearance.Options.UseFont = True
        Me.lbTarea1.Appearance.Options.UseTextOptions = True
        Me.lbTarea1.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lbTarea1.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lbTarea1.Location = New System.Drawing.Point(77, 12)
        Me.lbTarea1.Name = "lbTarea1"
        Me.lbTarea1.Size = New System.Drawing.Size(286, 18)
        Me.lbTarea1.TabIndex = 34
        Me.lbTarea1.Text = "[Tarea]"
        '
        'lbPos1
        '
        Me.lbPos1.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPos1.Appearance.Options.UseFont = True
        Me.lbPos1.Appearance.Options.UseTextOptions = True
        Me.lbPos1.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lbPos1.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lbPos1.Location = New System.Drawing.Point(5, 12)
        Me.lbPos1.Name = "lbPos1"
        Me.lbPos1.Size = New System.Drawing.Size(62, 18)
        Me.lbPos1.TabIndex = 25
        Me.lbPos1.Text = "[Posición]"
        '
        'cbTecla8_1
        '
        Me.cbTecla8_1.Location = New System.Drawing.Point(388, 267)
        Me.cbTecla8_1.Name = "cbTecla8_1"
        Me.cbTecla8_1.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla8_1.Properties.Appearance.Options.UseFont = True
        Me.cbTecla8_1.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla8_1.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTecla8_1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTecla8_1.Properties.DropDownRows = 15
        Me.cbTecla8_1.Size = New System.Drawing.Size(95, 25)
        Me.cbTecla8_1.TabIndex = 16
        Me.cbTecla8_1.Tag = "8"
        '
        'cbTarea8_1
        '
        Me.cbTarea8_1.Location = New System.Drawing.Point(77, 267)
        Me.cbTarea8_1.Name = "cbTarea8_1"
        Me.cbTarea8_1.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea8_1.Properties.Appearance.Options.UseFont = True
        Me.cbTarea8_1.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea8_1.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTarea8_1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTarea8_1.Properties.DropDownRows = 15
        Me.cbTarea8_1.Size = New System.Drawing.Size(286, 25)
        Me.cbTarea8_1.TabIndex = 15
        Me.cbTarea8_1.Tag = "8"
        '
        'cbTecla7_1
        '
        Me.cbTecla7_1.Location = New System.Drawing.Point(388, 235)
        Me.cbTecla7_1.Name = "cbTecla7_1"
        Me.cbTecla7_1.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla7_1.Properties.Appearance.Options.UseFont = True
        Me.cbTecla7_1.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla7_1.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTecla7_1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTecla7_1.Properties.DropDownRows = 15
        Me.cbTecla7_1.Size = New System.Drawing.Size(95, 25)
        Me.cbTecla7_1.TabIndex = 14
        Me.cbTecla7_1.Tag = "7"
        '
        'cbTarea7_1
        '
        Me.cbTarea7_1.AllowDrop = True
        Me.cbTarea7_1.Location = New System.Drawing.Point(77, 235)
        Me.cbTarea7_1.Name = "cbTarea7_1"
        Me.cbTarea7_1.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea7_1.Properties.Appearance.Options.UseFont = True
        Me.cbTarea7_1.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea7_1.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTarea7_1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTarea7_1.Properties.DropDownRows = 15
        Me.cbTarea7_1.Size = New System.Drawing.Size(286, 25)
        Me.cbTarea7_1.TabIndex = 13
        Me.cbTarea7_1.Tag = "7"
        '
        'cbTecla6_1
        '
        Me.cbTecla6_1.Location = New System.Drawing.Point(388, 203)
        Me.cbTecla6_1.Name = "cbTecla6_1"
        Me.cbTecla6_1.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla6_1.Properties.Appearance.Options.UseFont = True
        Me.cbTecla6_1.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla6_1.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTecla6_1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTecla6_1.Properties.DropDownRows = 15
        Me.cbTecla6_1.Size = New System.Drawing.Size(95, 25)
        Me.cbTecla6_1.TabIndex = 12
        Me.cbTecla6_1.Tag = "6"
        '
        'cbTarea6_1
        '
        Me.cbTarea6_1.Location = New System.Drawing.Point(77, 203)
        Me.cbTarea6_1.Name = "cbTarea6_1"
        Me.cbTarea6_1.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea6_1.Properties.Appearance.Options.UseFont = True
        Me.cbTarea6_1.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea6_1.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTarea6_1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTarea6_1.Properties.DropDownRows = 15
        Me.cbTarea6_1.Size = New System.Drawing.Size(286, 25)
        Me.cbTarea6_1.TabIndex = 11
        Me.cbTarea6_1.Tag = "6"
        '
        'cbTecla5_1
        '
        Me.cbTecla5_1.Location = New System.Drawing.Point(388, 171)
        Me.cbTecla5_1.Name = "cbTecla5_1"
        Me.cbTecla5_1.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla5_1.Properties.Appearance.Options.UseFont = True
        Me.cbTecla5_1.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla5_1.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTecla5_1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTecla5_1.Properties.DropDownRows = 15
        Me.cbTecla5_1.Size = New System.Drawing.Size(95, 25)
        Me.cbTecla5_1.TabIndex = 10
        Me.cbTecla5_1.Tag = "5"
        '
        'cbTarea5_1
        '
        Me.cbTarea5_1.Location = New System.Drawing.Point(77, 171)
        Me.cbTarea5_1.Name = "cbTarea5_1"
        Me.cbTarea5_1.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea5_1.Properties.Appearance.Options.UseFont = True
        Me.cbTarea5_1.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea5_1.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTarea5_1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTarea5_1.Properties.DropDownRows = 15
        Me.cbTarea5_1.Size = New System.Drawing.Size(286, 25)
        Me.cbTarea5_1.TabIndex = 9
        Me.cbTarea5_1.Tag = "5"
        '
        'cbTecla4_1
        '
        Me.cbTecla4_1.Location = New System.Drawing.Point(388, 139)
        Me.cbTecla4_1.Name = "cbTecla4_1"
        Me.cbTecla4_1.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla4_1.Properties.Appearance.Options.UseFont = True
        Me.cbTecla4_1.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla4_1.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTecla4_1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTecla4_1.Properties.DropDownRows = 15
        Me.cbTecla4_1.Size = New System.Drawing.Size(95, 25)
        Me.cbTecla4_1.TabIndex = 8
        Me.cbTecla4_1.Tag = "4"
        '
        'cbTarea4_1
        '
        Me.cbTarea4_1.Location = New System.Drawing.Point(77, 139)
        Me.cbTarea4_1.Name = "cbTarea4_1"
        Me.cbTarea4_1.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea4_1.Properties.Appearance.Options.UseFont = True
        Me.cbTarea4_1.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea4_1.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTarea4_1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTarea4_1.Properties.DropDownRows = 15
        Me.cbTarea4_1.Size = New System.Drawing.Size(286, 25)
        Me.cbTarea4_1.TabIndex = 7
        Me.cbTarea4_1.Tag = "4"
        '
        'cbTecla3_1
        '
        Me.cbTecla3_1.Location = New System.Drawing.Point(388, 107)
        Me.cbTecla3_1.Name = "cbTecla3_1"
        Me.cbTecla3_1.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla3_1.Properties.Appearance.Options.UseFont = True
        Me.cbTecla3_1.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla3_1.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTecla3_1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTecla3_1.Properties.DropDownRows = 15
        Me.cbTecla3_1.Size = New System.Drawing.Size(95, 25)
        Me.cbTecla3_1.TabIndex = 6
        Me.cbTecla3_1.Tag = "3"
        '
        'cbTarea3_1
        '
        Me.cbTarea3_1.Location = New System.Drawing.Point(77, 107)
        Me.cbTarea3_1.Name = "cbTarea3_1"
        Me.cbTarea3_1.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea3_1.Properties.Appearance.Options.UseFont = True
        Me.cbTarea3_1.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea3_1.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTarea3_1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTarea3_1.Properties.DropDownRows = 15
        Me.cbTarea3_1.Size = New System.Drawing.Size(286, 25)
        Me.cbTarea3_1.TabIndex = 5
        Me.cbTarea3_1.Tag = "3"
        '
        'cbTecla2_1
        '
        Me.cbTecla2_1.Location = New System.Drawing.Point(388, 75)
        Me.cbTecla2_1.Name = "cbTecla2_1"
        Me.cbTecla2_1.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla2_1.Properties.Appearance.Options.UseFont = True
        Me.cbTecla2_1.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla2_1.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTecla2_1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTecla2_1.Properties.DropDownRows = 15
        Me.cbTecla2_1.Size = New System.Drawing.Size(95, 25)
        Me.cbTecla2_1.TabIndex = 4
        Me.cbTecla2_1.Tag = "2"
        '
        'cbTarea2_1
        '
        Me.cbTarea2_1.Location = New System.Drawing.Point(77, 75)
        Me.cbTarea2_1.Name = "cbTarea2_1"
        Me.cbTarea2_1.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea2_1.Properties.Appearance.Options.UseFont = True
        Me.cbTarea2_1.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea2_1.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTarea2_1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTarea2_1.Properties.DropDownRows = 15
        Me.cbTarea2_1.Size = New System.Drawing.Size(286, 25)
        Me.cbTarea2_1.TabIndex = 3
        Me.cbTarea2_1.Tag = "2"
        '
        'cbTecla1_1
        '
        Me.cbTecla1_1.Location = New System.Drawing.Point(388, 43)
        Me.cbTecla1_1.Name = "cbTecla1_1"
        Me.cbTecla1_1.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla1_1.Properties.Appearance.Options.UseFont = True
        Me.cbTecla1_1.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla1_1.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTecla1_1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTecla1_1.Properties.DropDownRows = 15
        Me.cbTecla1_1.Size = New System.Drawing.Size(95, 25)
        Me.cbTecla1_1.TabIndex = 2
        Me.cbTecla1_1.Tag = "1"
        '
        'cbTarea1_1
        '
        Me.cbTarea1_1.Location = New System.Drawing.Point(77, 43)
        Me.cbTarea1_1.Name = "cbTarea1_1"
        Me.cbTarea1_1.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea1_1.Properties.Appearance.Options.UseFont = True
        Me.cbTarea1_1.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea1_1.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTarea1_1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTarea1_1.Properties.DropDownRows = 15
        Me.cbTarea1_1.Size = New System.Drawing.Size(286, 25)
        Me.cbTarea1_1.TabIndex = 1
        Me.cbTarea1_1.Tag = "1"
        '
        'BarraShift
        '
        Me.BarraShift.Controls.Add(Me.LabelControl9)
        Me.BarraShift.Controls.Add(Me.LabelControl10)
        Me.BarraShift.Controls.Add(Me.LabelControl11)
        Me.BarraShift.Controls.Add(Me.LabelControl12)
        Me.BarraShift.Controls.Add(Me.LabelControl13)
        Me.BarraShift.Controls.Add(Me.LabelControl14)
        Me.BarraShift.Controls.Add(Me.LabelControl15)
        Me.BarraShift.Controls.Add(Me.LabelControl16)
        Me.BarraShift.Controls.Add(Me.lbTecla2)
        Me.BarraShift.Controls.Add(Me.lbTarea2)
        Me.BarraShift.Controls.Add(Me.lbPos2)
        Me.BarraShift.Controls.Add(Me.cbTecla8_2)
        Me.BarraShift.Controls.Add(Me.cbTarea8_2)
        Me.BarraShift.Controls.Add(Me.cbTecla7_2)
        Me.BarraShift.Controls.Add(Me.cbTarea7_2)
        Me.BarraShift.Controls.Add(Me.cbTecla6_2)
        Me.BarraShift.Controls.Add(Me.cbTarea6_2)
        Me.BarraShift.Controls.Add(Me.cbTecla5_2)
        Me.BarraShift.Controls.Add(Me.cbTarea5_2)
        Me.BarraShift.Controls.Add(Me.cbTecla4_2)
        Me.BarraShift.Controls.Add(Me.cbTarea4_2)
        Me.BarraShift.Controls.Add(Me.cbTecla3_2)
        Me.BarraShift.Controls.Add(Me.cbTarea3_2)
        Me.BarraShift.Controls.Add(Me.cbTecla2_2)
        Me.BarraShift.Controls.Add(Me.cbTarea2_2)
        Me.BarraShift.Controls.Add(Me.cbTecla1_2)
        Me.BarraShift.Controls.Add(Me.cbTarea1_2)
        Me.BarraShift.Name = "BarraShift"
        Me.BarraShift.Size = New System.Drawing.Size(499, 316)
        Me.BarraShift.Text = "[Panel 2]"
        '
        'LabelControl9
        '
        Me.LabelControl9.Appearance.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl9.Appearance.Options.UseFont = True
        Me.LabelControl9.Appearance.Options.UseTextOptions = True
        Me.LabelControl9.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl9.Location = New System.Drawing.Point(29, 168)
        Me.LabelControl9.Name = "LabelControl9"
        Me.LabelControl9.Size = New System.Drawing.Size(15, 29)
        Me.LabelControl9.TabIndex = 61
        Me.LabelControl9.Text = "5"
        '
        'LabelControl10
        '
        Me.LabelControl10.Appearance.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl10.Appearance.Options.UseFont = True
        Me.LabelControl10.Appearance.Options.UseTextOptions = True
        Me.LabelControl10.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl10.Location = New System.Drawing.Point(29, 200)
        Me.LabelControl10.Name = "LabelControl10"
        Me.LabelControl10.Size = New System.Drawing.Size(15, 29)
        Me.LabelControl10.TabIndex = 60
        Me.LabelControl10.Text = "6"
        '
        'LabelControl11
        '
        Me.LabelControl11.Appearance.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl11.Appearance.Options.UseFont = True
        Me.LabelControl11.Appearance.Options.UseTextOptions = True
        Me.LabelControl11.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl11.Location = New System.Drawing.Point(29, 232)
        Me.LabelControl11.Name = "LabelControl11"
        Me.LabelControl11.Size = New System.Drawing.Size(15, 29)
        Me.LabelControl11.TabIndex = 59
        Me.LabelControl11.Text = "7"
        '
        'LabelControl12
        '
        Me.LabelControl12.Appearance.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl12.Appearance.Options.UseFont = True
        Me.LabelControl12.Appearance.Options.UseTextOptions = True
        Me.LabelControl12.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl12.Location = New System.Drawing.Point(29, 264)
        Me.LabelControl12.Name = "LabelControl12"
        Me.LabelControl12.Size = New System.Drawing.Size(15, 29)
        Me.LabelControl12.TabIndex = 58
        Me.LabelControl12.Text = "8"
        '
        'LabelControl13
        '
        Me.LabelControl13.Appearance.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl13.Appearance.Options.UseFont = True
        Me.LabelControl13.Appearance.Options.UseTextOptions = True
        Me.LabelControl13.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl13.Location = New System.Drawing.Point(29, 104)
        Me.LabelControl13.Name = "LabelControl13"
        Me.LabelControl13.Size = New System.Drawing.Size(15, 29)
        Me.LabelControl13.TabIndex = 57
        Me.LabelControl13.Text = "3"
        '
        'LabelControl14
        '
        Me.LabelControl14.Appearance.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl14.Appearance.Options.UseFont = True
        Me.LabelControl14.Appearance.Options.UseTextOptions = True
        Me.LabelControl14.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl14.Location = New System.Drawing.Point(29, 136)
        Me.LabelControl14.Name = "LabelControl14"
        Me.LabelControl14.Size = New System.Drawing.Size(15, 29)
        Me.LabelControl14.TabIndex = 56
        Me.LabelControl14.Text = "4"
        '
        'LabelControl15
        '
        Me.LabelControl15.Appearance.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl15.Appearance.Options.UseFont = True
        Me.LabelControl15.Appearance.Options.UseTextOptions = True
        Me.LabelControl15.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl15.Location = New System.Drawing.Point(29, 72)
        Me.LabelControl15.Name = "LabelControl15"
        Me.LabelControl15.Size = New System.Drawing.Size(15, 29)
        Me.LabelControl15.TabIndex = 55
        Me.LabelControl15.Text = "2"
        '
        'LabelControl16
        '
        Me.LabelControl16.Appearance.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl16.Appearance.Options.UseFont = True
        Me.LabelControl16.Appearance.Options.UseTextOptions = True
        Me.LabelControl16.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl16.Location = New System.Drawing.Point(29, 40)
        Me.LabelControl16.Name = "LabelControl16"
        Me.LabelControl16.Size = New System.Drawing.Size(15, 29)
        Me.LabelControl16.TabIndex = 54
        Me.LabelControl16.Text = "1"
        '
        'lbTecla2
        '
        Me.lbTecla2.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTecla2.Appearance.Options.UseFont = True
        Me.lbTecla2.Appearance.Options.UseTextOptions = True
        Me.lbTecla2.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lbTecla2.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lbTecla2.Location = New System.Drawing.Point(388, 12)
        Me.lbTecla2.Name = "lbTecla2"
        Me.lbTecla2.Size = New System.Drawing.Size(100, 18)
        Me.lbTecla2.TabIndex = 53
        Me.lbTecla2.Text = "[Tecla]"
        '
        'lbTarea2
        '
        Me.lbTarea2.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTarea2.Appearance.Options.UseFont = True
        Me.lbTarea2.Appearance.Options.UseTextOptions = True
        Me.lbTarea2.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lbTarea2.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lbTarea2.Location = New System.Drawing.Point(77, 12)
        Me.lbTarea2.Name = "lbTarea2"
        Me.lbTarea2.Size = New System.Drawing.Size(286, 18)
        Me.lbTarea2.TabIndex = 52
        Me.lbTarea2.Text = "[Tarea]"
        '
        'lbPos2
        '
        Me.lbPos2.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPos2.Appearance.Options.UseFont = True
        Me.lbPos2.Appearance.Options.UseTextOptions = True
        Me.lbPos2.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lbPos2.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lbPos2.Location = New System.Drawing.Point(5, 12)
        Me.lbPos2.Name = "lbPos2"
        Me.lbPos2.Size = New System.Drawing.Size(62, 18)
        Me.lbPos2.TabIndex = 51
        Me.lbPos2.Text = "[Posición]"
        '
        'cbTecla8_2
        '
        Me.cbTecla8_2.Location = New System.Drawing.Point(388, 267)
        Me.cbTecla8_2.Name = "cbTecla8_2"
        Me.cbTecla8_2.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla8_2.Properties.Appearance.Options.UseFont = True
        Me.cbTecla8_2.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla8_2.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTecla8_2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTecla8_2.Properties.DropDownRows = 15
        Me.cbTecla8_2.Size = New System.Drawing.Size(95, 25)
        Me.cbTecla8_2.TabIndex = 32
        Me.cbTecla8_2.Tag = "8"
        '
        'cbTarea8_2
        '
        Me.cbTarea8_2.Location = New System.Drawing.Point(77, 267)
        Me.cbTarea8_2.Name = "cbTarea8_2"
        Me.cbTarea8_2.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea8_2.Properties.Appearance.Options.UseFont = True
        Me.cbTarea8_2.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea8_2.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTarea8_2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTarea8_2.Properties.DropDownRows = 15
        Me.cbTarea8_2.Size = New System.Drawing.Size(286, 25)
        Me.cbTarea8_2.TabIndex = 31
        Me.cbTarea8_2.Tag = "8"
        '
        'cbTecla7_2
        '
        Me.cbTecla7_2.Location = New System.Drawing.Point(388, 235)
        Me.cbTecla7_2.Name = "cbTecla7_2"
        Me.cbTecla7_2.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla7_2.Properties.Appearance.Options.UseFont = True
        Me.cbTecla7_2.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla7_2.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTecla7_2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTecla7_2.Properties.DropDownRows = 15
        Me.cbTecla7_2.Size = New System.Drawing.Size(95, 25)
        Me.cbTecla7_2.TabIndex = 30
        Me.cbTecla7_2.Tag = "7"
        '
        'cbTarea7_2
        '
        Me.cbTarea7_2.Location = New System.Drawing.Point(77, 235)
        Me.cbTarea7_2.Name = "cbTarea7_2"
        Me.cbTarea7_2.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea7_2.Properties.Appearance.Options.UseFont = True
        Me.cbTarea7_2.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea7_2.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTarea7_2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTarea7_2.Properties.DropDownRows = 15
        Me.cbTarea7_2.Size = New System.Drawing.Size(286, 25)
        Me.cbTarea7_2.TabIndex = 29
        Me.cbTarea7_2.Tag = "7"
        '
        'cbTecla6_2
        '
        Me.cbTecla6_2.Location = New System.Drawing.Point(388, 203)
        Me.cbTecla6_2.Name = "cbTecla6_2"
        Me.cbTecla6_2.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla6_2.Properties.Appearance.Options.UseFont = True
        Me.cbTecla6_2.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla6_2.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTecla6_2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTecla6_2.Properties.DropDownRows = 15
        Me.cbTecla6_2.Size = New System.Drawing.Size(95, 25)
        Me.cbTecla6_2.TabIndex = 28
        Me.cbTecla6_2.Tag = "6"
        '
        'cbTarea6_2
        '
        Me.cbTarea6_2.Location = New System.Drawing.Point(77, 203)
        Me.cbTarea6_2.Name = "cbTarea6_2"
        Me.cbTarea6_2.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea6_2.Properties.Appearance.Options.UseFont = True
        Me.cbTarea6_2.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea6_2.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTarea6_2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTarea6_2.Properties.DropDownRows = 15
        Me.cbTarea6_2.Size = New System.Drawing.Size(286, 25)
        Me.cbTarea6_2.TabIndex = 27
        Me.cbTarea6_2.Tag = "6"
        '
        'cbTecla5_2
        '
        Me.cbTecla5_2.Location = New System.Drawing.Point(388, 171)
        Me.cbTecla5_2.Name = "cbTecla5_2"
        Me.cbTecla5_2.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla5_2.Properties.Appearance.Options.UseFont = True
        Me.cbTecla5_2.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla5_2.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTecla5_2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTecla5_2.Properties.DropDownRows = 15
        Me.cbTecla5_2.Size = New System.Drawing.Size(95, 25)
        Me.cbTecla5_2.TabIndex = 26
        Me.cbTecla5_2.Tag = "5"
        '
        'cbTarea5_2
        '
        Me.cbTarea5_2.Location = New System.Drawing.Point(77, 171)
        Me.cbTarea5_2.Name = "cbTarea5_2"
        Me.cbTarea5_2.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea5_2.Properties.Appearance.Options.UseFont = True
        Me.cbTarea5_2.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea5_2.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTarea5_2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTarea5_2.Properties.DropDownRows = 15
        Me.cbTarea5_2.Size = New System.Drawing.Size(286, 25)
        Me.cbTarea5_2.TabIndex = 25
        Me.cbTarea5_2.Tag = "5"
        '
        'cbTecla4_2
        '
        Me.cbTecla4_2.Location = New System.Drawing.Point(388, 139)
        Me.cbTecla4_2.Name = "cbTecla4_2"
        Me.cbTecla4_2.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla4_2.Properties.Appearance.Options.UseFont = True
        Me.cbTecla4_2.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla4_2.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTecla4_2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTecla4_2.Properties.DropDownRows = 15
        Me.cbTecla4_2.Size = New System.Drawing.Size(95, 25)
        Me.cbTecla4_2.TabIndex = 24
        Me.cbTecla4_2.Tag = "4"
        '
        'cbTarea4_2
        '
        Me.cbTarea4_2.Location = New System.Drawing.Point(77, 139)
        Me.cbTarea4_2.Name = "cbTarea4_2"
        Me.cbTarea4_2.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea4_2.Properties.Appearance.Options.UseFont = True
        Me.cbTarea4_2.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea4_2.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTarea4_2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTarea4_2.Properties.DropDownRows = 15
        Me.cbTarea4_2.Size = New System.Drawing.Size(286, 25)
        Me.cbTarea4_2.TabIndex = 23
        Me.cbTarea4_2.Tag = "4"
        '
        'cbTecla3_2
        '
        Me.cbTecla3_2.Location = New System.Drawing.Point(388, 107)
        Me.cbTecla3_2.Name = "cbTecla3_2"
        Me.cbTecla3_2.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla3_2.Properties.Appearance.Options.UseFont = True
        Me.cbTecla3_2.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla3_2.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTecla3_2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTecla3_2.Properties.DropDownRows = 15
        Me.cbTecla3_2.Size = New System.Drawing.Size(95, 25)
        Me.cbTecla3_2.TabIndex = 22
        Me.cbTecla3_2.Tag = "3"
        '
        'cbTarea3_2
        '
        Me.cbTarea3_2.Location = New System.Drawing.Point(77, 107)
        Me.cbTarea3_2.Name = "cbTarea3_2"
        Me.cbTarea3_2.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea3_2.Properties.Appearance.Options.UseFont = True
        Me.cbTarea3_2.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea3_2.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTarea3_2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTarea3_2.Properties.DropDownRows = 15
        Me.cbTarea3_2.Size = New System.Drawing.Size(286, 25)
        Me.cbTarea3_2.TabIndex = 21
        Me.cbTarea3_2.Tag = "3"
        '
        'cbTecla2_2
        '
        Me.cbTecla2_2.Location = New System.Drawing.Point(388, 75)
        Me.cbTecla2_2.Name = "cbTecla2_2"
        Me.cbTecla2_2.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla2_2.Properties.Appearance.Options.UseFont = True
        Me.cbTecla2_2.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla2_2.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTecla2_2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTecla2_2.Properties.DropDownRows = 15
        Me.cbTecla2_2.Size = New System.Drawing.Size(95, 25)
        Me.cbTecla2_2.TabIndex = 20
        Me.cbTecla2_2.Tag = "2"
        '
        'cbTarea2_2
        '
        Me.cbTarea2_2.Location = New System.Drawing.Point(77, 75)
        Me.cbTarea2_2.Name = "cbTarea2_2"
        Me.cbTarea2_2.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea2_2.Properties.Appearance.Options.UseFont = True
        Me.cbTarea2_2.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea2_2.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTarea2_2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTarea2_2.Properties.DropDownRows = 15
        Me.cbTarea2_2.Size = New System.Drawing.Size(286, 25)
        Me.cbTarea2_2.TabIndex = 19
        Me.cbTarea2_2.Tag = "2"
        '
        'cbTecla1_2
        '
        Me.cbTecla1_2.Location = New System.Drawing.Point(388, 43)
        Me.cbTecla1_2.Name = "cbTecla1_2"
        Me.cbTecla1_2.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla1_2.Properties.Appearance.Options.UseFont = True
        Me.cbTecla1_2.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla1_2.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTecla1_2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTecla1_2.Properties.DropDownRows = 15
        Me.cbTecla1_2.Size = New System.Drawing.Size(95, 25)
        Me.cbTecla1_2.TabIndex = 18
        Me.cbTecla1_2.Tag = "1"
        '
        'cbTarea1_2
        '
        Me.cbTarea1_2.Location = New System.Drawing.Point(77, 43)
        Me.cbTarea1_2.Name = "cbTarea1_2"
        Me.cbTarea1_2.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea1_2.Properties.Appearance.Options.UseFont = True
        Me.cbTarea1_2.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea1_2.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTarea1_2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTarea1_2.Properties.DropDownRows = 15
        Me.cbTarea1_2.Size = New System.Drawing.Size(286, 25)
        Me.cbTarea1_2.TabIndex = 17
        Me.cbTarea1_2.Tag = "1"
        '
        'BarraCtrl
        '
        Me.BarraCtrl.Controls.Add(Me.LabelControl17)
        Me.BarraCtrl.Controls.Add(Me.LabelControl18)
        Me.BarraCtrl.Controls.Add(Me.LabelControl19)
        Me.BarraCtrl.Controls.Add(Me.LabelControl20)
        Me.BarraCtrl.Controls.Add(Me.LabelControl21)
        Me.BarraCtrl.Controls.Add(Me.LabelControl22)
        Me.BarraCtrl.Controls.Add(Me.LabelControl23)
        Me.BarraCtrl.Controls.Add(Me.LabelControl24)
        Me.BarraCtrl.Controls.Add(Me.lbTecla3)
        Me.BarraCtrl.Controls.Add(Me.lbTarea3)
        Me.BarraCtrl.Controls.Add(Me.lbPos3)
        Me.BarraCtrl.Controls.Add(Me.cbTecla8_3)
        Me.BarraCtrl.Controls.Add(Me.cbTarea8_3)
        Me.BarraCtrl.Controls.Add(Me.cbTecla7_3)
        Me.BarraCtrl.Controls.Add(Me.cbTarea7_3)
        Me.BarraCtrl.Controls.Add(Me.cbTecla6_3)
        Me.BarraCtrl.Controls.Add(Me.cbTarea6_3)
        Me.BarraCtrl.Controls.Add(Me.cbTecla5_3)
        Me.BarraCtrl.Controls.Add(Me.cbTarea5_3)
        Me.BarraCtrl.Controls.Add(Me.cbTecla4_3)
        Me.BarraCtrl.Controls.Add(Me.cbTarea4_3)
        Me.BarraCtrl.Controls.Add(Me.cbTecla3_3)
        Me.BarraCtrl.Controls.Add(Me.cbTarea3_3)
        Me.BarraCtrl.Controls.Add(Me.cbTecla2_3)
        Me.BarraCtrl.Controls.Add(Me.cbTarea2_3)
        Me.BarraCtrl.Controls.Add(Me.cbTecla1_3)
        Me.BarraCtrl.Controls.Add(Me.cbTarea1_3)
        Me.BarraCtrl.Name = "BarraCtrl"
        Me.BarraCtrl.Size = New System.Drawing.Size(499, 316)
        Me.BarraCtrl.Text = "[Panel 3]"
        '
        'LabelControl17
        '
        Me.LabelControl17.Appearance.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl17.Appearance.Options.UseFont = True
        Me.LabelControl17.Appearance.Options.UseTextOptions = True
        Me.LabelControl17.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl17.Location = New System.Drawing.Point(29, 168)
        Me.LabelControl17.Name = "LabelControl17"
        Me.LabelControl17.Size = New System.Drawing.Size(15, 29)
        Me.LabelControl17.TabIndex = 95
        Me.LabelControl17.Text = "5"
        '
        'LabelControl18
        '
        Me.LabelControl18.Appearance.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl18.Appearance.Options.UseFont = True
        Me.LabelControl18.Appearance.Options.UseTextOptions = True
        Me.LabelControl18.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl18.Location = New System.Drawing.Point(29, 200)
        Me.LabelControl18.Name = "LabelControl18"
        Me.LabelControl18.Size = New System.Drawing.Size(15, 29)
        Me.LabelControl18.TabIndex = 94
        Me.LabelControl18.Text = "6"
        '
        'LabelControl19
        '
        Me.LabelControl19.Appearance.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl19.Appearance.Options.UseFont = True
        Me.LabelControl19.Appearance.Options.UseTextOptions = True
        Me.LabelControl19.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl19.Location = New System.Drawing.Point(29, 232)
        Me.LabelControl19.Name = "LabelControl19"
        Me.LabelControl19.Size = New System.Drawing.Size(15, 29)
        Me.LabelControl19.TabIndex = 93
        Me.LabelControl19.Text = "7"
        '
        'LabelControl20
        '
        Me.LabelControl20.Appearance.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl20.Appearance.Options.UseFont = True
        Me.LabelControl20.Appearance.Options.UseTextOptions = True
        Me.LabelControl20.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl20.Location = New System.Drawing.Point(29, 264)
        Me.LabelControl20.Name = "LabelControl20"
        Me.LabelControl20.Size = New System.Drawing.Size(15, 29)
        Me.LabelControl20.TabIndex = 92
        Me.LabelControl20.Text = "8"
        '
        'LabelControl21
        '
        Me.LabelControl21.Appearance.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl21.Appearance.Options.UseFont = True
        Me.LabelControl21.Appearance.Options.UseTextOptions = True
        Me.LabelControl21.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl21.Location = New System.Drawing.Point(29, 104)
        Me.LabelControl21.Name = "LabelControl21"
        Me.LabelControl21.Size = New System.Drawing.Size(15, 29)
        Me.LabelControl21.TabIndex = 91
        Me.LabelControl21.Text = "3"
        '
        'LabelControl22
        '
        Me.LabelControl22.Appearance.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl22.Appearance.Options.UseFont = True
        Me.LabelControl22.Appearance.Options.UseTextOptions = True
        Me.LabelControl22.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl22.Location = New System.Drawing.Point(29, 136)
        Me.LabelControl22.Name = "LabelControl22"
        Me.LabelControl22.Size = New System.Drawing.Size(15, 29)
        Me.LabelControl22.TabIndex = 90
        Me.LabelControl22.Text = "4"
        '
        'LabelControl23
        '
        Me.LabelControl23.Appearance.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl23.Appearance.Options.UseFont = True
        Me.LabelControl23.Appearance.Options.UseTextOptions = True
        Me.LabelControl23.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl23.Location = New System.Drawing.Point(29, 72)
        Me.LabelControl23.Name = "LabelControl23"
        Me.LabelControl23.Size = New System.Drawing.Size(15, 29)
        Me.LabelControl23.TabIndex = 89
        Me.LabelControl23.Text = "2"
        '
        'LabelControl24
        '
        Me.LabelControl24.Appearance.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl24.Appearance.Options.UseFont = True
        Me.LabelControl24.Appearance.Options.UseTextOptions = True
        Me.LabelControl24.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl24.Location = New System.Drawing.Point(29, 40)
        Me.LabelControl24.Name = "LabelControl24"
        Me.LabelControl24.Size = New System.Drawing.Size(15, 29)
        Me.LabelControl24.TabIndex = 88
        Me.LabelControl24.Text = "1"
        '
        'lbTecla3
        '
        Me.lbTecla3.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTecla3.Appearance.Options.UseFont = True
        Me.lbTecla3.Appearance.Options.UseTextOptions = True
        Me.lbTecla3.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lbTecla3.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lbTecla3.Location = New System.Drawing.Point(388, 12)
        Me.lbTecla3.Name = "lbTecla3"
        Me.lbTecla3.Size = New System.Drawing.Size(100, 18)
        Me.lbTecla3.TabIndex = 87
        Me.lbTecla3.Text = "[Tecla]"
        '
        'lbTarea3
        '
        Me.lbTarea3.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTarea3.Appearance.Options.UseFont = True
        Me.lbTarea3.Appearance.Options.UseTextOptions = True
        Me.lbTarea3.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lbTarea3.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lbTarea3.Location = New System.Drawing.Point(77, 12)
        Me.lbTarea3.Name = "lbTarea3"
        Me.lbTarea3.Size = New System.Drawing.Size(286, 18)
        Me.lbTarea3.TabIndex = 86
        Me.lbTarea3.Text = "[Tarea]"
        '
        'lbPos3
        '
        Me.lbPos3.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPos3.Appearance.Options.UseFont = True
        Me.lbPos3.Appearance.Options.UseTextOptions = True
        Me.lbPos3.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lbPos3.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lbPos3.Location = New System.Drawing.Point(5, 12)
        Me.lbPos3.Name = "lbPos3"
        Me.lbPos3.Size = New System.Drawing.Size(62, 18)
        Me.lbPos3.TabIndex = 85
        Me.lbPos3.Text = "[Posición]"
        '
        'cbTecla8_3
        '
        Me.cbTecla8_3.Location = New System.Drawing.Point(388, 267)
        Me.cbTecla8_3.Name = "cbTecla8_3"
        Me.cbTecla8_3.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla8_3.Properties.Appearance.Options.UseFont = True
        Me.cbTecla8_3.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla8_3.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTecla8_3.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTecla8_3.Properties.DropDownRows = 15
        Me.cbTecla8_3.Size = New System.Drawing.Size(95, 25)
        Me.cbTecla8_3.TabIndex = 48
        Me.cbTecla8_3.Tag = "8"
        '
        'cbTarea8_3
        '
        Me.cbTarea8_3.Location = New System.Drawing.Point(77, 267)
        Me.cbTarea8_3.Name = "cbTarea8_3"
        Me.cbTarea8_3.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea8_3.Properties.Appearance.Options.UseFont = True
        Me.cbTarea8_3.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea8_3.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTarea8_3.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTarea8_3.Properties.DropDownRows = 15
        Me.cbTarea8_3.Size = New System.Drawing.Size(286, 25)
        Me.cbTarea8_3.TabIndex = 47
        Me.cbTarea8_3.Tag = "8"
        '
        'cbTecla7_3
        '
        Me.cbTecla7_3.Location = New System.Drawing.Point(388, 235)
        Me.cbTecla7_3.Name = "cbTecla7_3"
        Me.cbTecla7_3.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla7_3.Properties.Appearance.Options.UseFont = True
        Me.cbTecla7_3.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla7_3.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTecla7_3.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTecla7_3.Properties.DropDownRows = 15
        Me.cbTecla7_3.Size = New System.Drawing.Size(95, 25)
        Me.cbTecla7_3.TabIndex = 46
        Me.cbTecla7_3.Tag = "7"
        '
        'cbTarea7_3
        '
        Me.cbTarea7_3.Location = New System.Drawing.Point(77, 235)
        Me.cbTarea7_3.Name = "cbTarea7_3"
        Me.cbTarea7_3.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea7_3.Properties.Appearance.Options.UseFont = True
        Me.cbTarea7_3.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea7_3.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTarea7_3.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTarea7_3.Properties.DropDownRows = 15
        Me.cbTarea7_3.Size = New System.Drawing.Size(286, 25)
        Me.cbTarea7_3.TabIndex = 45
        Me.cbTarea7_3.Tag = "7"
        '
        'cbTecla6_3
        '
        Me.cbTecla6_3.Location = New System.Drawing.Point(388, 203)
        Me.cbTecla6_3.Name = "cbTecla6_3"
        Me.cbTecla6_3.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla6_3.Properties.Appearance.Options.UseFont = True
        Me.cbTecla6_3.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla6_3.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTecla6_3.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTecla6_3.Properties.DropDownRows = 15
        Me.cbTecla6_3.Size = New System.Drawing.Size(95, 25)
        Me.cbTecla6_3.TabIndex = 44
        Me.cbTecla6_3.Tag = "6"
        '
        'cbTarea6_3
        '
        Me.cbTarea6_3.Location = New System.Drawing.Point(77, 203)
        Me.cbTarea6_3.Name = "cbTarea6_3"
        Me.cbTarea6_3.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea6_3.Properties.Appearance.Options.UseFont = True
        Me.cbTarea6_3.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea6_3.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTarea6_3.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTarea6_3.Properties.DropDownRows = 15
        Me.cbTarea6_3.Size = New System.Drawing.Size(286, 25)
        Me.cbTarea6_3.TabIndex = 43
        Me.cbTarea6_3.Tag = "6"
        '
        'cbTecla5_3
        '
        Me.cbTecla5_3.Location = New System.Drawing.Point(388, 171)
        Me.cbTecla5_3.Name = "cbTecla5_3"
        Me.cbTecla5_3.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla5_3.Properties.Appearance.Options.UseFont = True
        Me.cbTecla5_3.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla5_3.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTecla5_3.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTecla5_3.Properties.DropDownRows = 15
        Me.cbTecla5_3.Size = New System.Drawing.Size(95, 25)
        Me.cbTecla5_3.TabIndex = 42
        Me.cbTecla5_3.Tag = "5"
        '
        'cbTarea5_3
        '
        Me.cbTarea5_3.Location = New System.Drawing.Point(77, 171)
        Me.cbTarea5_3.Name = "cbTarea5_3"
        Me.cbTarea5_3.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea5_3.Properties.Appearance.Options.UseFont = True
        Me.cbTarea5_3.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea5_3.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTarea5_3.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTarea5_3.Properties.DropDownRows = 15
        Me.cbTarea5_3.Size = New System.Drawing.Size(286, 25)
        Me.cbTarea5_3.TabIndex = 41
        Me.cbTarea5_3.Tag = "5"
        '
        'cbTecla4_3
        '
        Me.cbTecla4_3.Location = New System.Drawing.Point(388, 139)
        Me.cbTecla4_3.Name = "cbTecla4_3"
        Me.cbTecla4_3.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla4_3.Properties.Appearance.Options.UseFont = True
        Me.cbTecla4_3.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla4_3.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTecla4_3.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTecla4_3.Properties.DropDownRows = 15
        Me.cbTecla4_3.Size = New System.Drawing.Size(95, 25)
        Me.cbTecla4_3.TabIndex = 40
        Me.cbTecla4_3.Tag = "4"
        '
        'cbTarea4_3
        '
        Me.cbTarea4_3.Location = New System.Drawing.Point(77, 139)
        Me.cbTarea4_3.Name = "cbTarea4_3"
        Me.cbTarea4_3.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea4_3.Properties.Appearance.Options.UseFont = True
        Me.cbTarea4_3.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea4_3.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTarea4_3.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTarea4_3.Properties.DropDownRows = 15
        Me.cbTarea4_3.Size = New System.Drawing.Size(286, 25)
        Me.cbTarea4_3.TabIndex = 39
        Me.cbTarea4_3.Tag = "4"
        '
        'cbTecla3_3
        '
        Me.cbTecla3_3.Location = New System.Drawing.Point(388, 107)
        Me.cbTecla3_3.Name = "cbTecla3_3"
        Me.cbTecla3_3.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla3_3.Properties.Appearance.Options.UseFont = True
        Me.cbTecla3_3.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla3_3.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTecla3_3.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTecla3_3.Properties.DropDownRows = 15
        Me.cbTecla3_3.Size = New System.Drawing.Size(95, 25)
        Me.cbTecla3_3.TabIndex = 38
        Me.cbTecla3_3.Tag = "3"
        '
        'cbTarea3_3
        '
        Me.cbTarea3_3.Location = New System.Drawing.Point(77, 107)
        Me.cbTarea3_3.Name = "cbTarea3_3"
        Me.cbTarea3_3.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea3_3.Properties.Appearance.Options.UseFont = True
        Me.cbTarea3_3.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea3_3.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTarea3_3.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTarea3_3.Properties.DropDownRows = 15
        Me.cbTarea3_3.Size = New System.Drawing.Size(286, 25)
        Me.cbTarea3_3.TabIndex = 37
        Me.cbTarea3_3.Tag = "3"
        '
        'cbTecla2_3
        '
        Me.cbTecla2_3.Location = New System.Drawing.Point(388, 75)
        Me.cbTecla2_3.Name = "cbTecla2_3"
        Me.cbTecla2_3.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla2_3.Properties.Appearance.Options.UseFont = True
        Me.cbTecla2_3.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla2_3.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTecla2_3.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTecla2_3.Properties.DropDownRows = 15
        Me.cbTecla2_3.Size = New System.Drawing.Size(95, 25)
        Me.cbTecla2_3.TabIndex = 36
        Me.cbTecla2_3.Tag = "2"
        '
        'cbTarea2_3
        '
        Me.cbTarea2_3.Location = New System.Drawing.Point(77, 75)
        Me.cbTarea2_3.Name = "cbTarea2_3"
        Me.cbTarea2_3.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea2_3.Properties.Appearance.Options.UseFont = True
        Me.cbTarea2_3.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea2_3.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTarea2_3.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTarea2_3.Properties.DropDownRows = 15
        Me.cbTarea2_3.Size = New System.Drawing.Size(286, 25)
        Me.cbTarea2_3.TabIndex = 35
        Me.cbTarea2_3.Tag = "2"
        '
        'cbTecla1_3
        '
        Me.cbTecla1_3.Location = New System.Drawing.Point(388, 43)
        Me.cbTecla1_3.Name = "cbTecla1_3"
        Me.cbTecla1_3.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla1_3.Properties.Appearance.Options.UseFont = True
        Me.cbTecla1_3.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla1_3.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTecla1_3.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTecla1_3.Properties.DropDownRows = 15
        Me.cbTecla1_3.Size = New System.Drawing.Size(95, 25)
        Me.cbTecla1_3.TabIndex = 34
        Me.cbTecla1_3.Tag = "1"
        '
        'cbTarea1_3
        '
        Me.cbTarea1_3.Location = New System.Drawing.Point(77, 43)
        Me.cbTarea1_3.Name = "cbTarea1_3"
        Me.cbTarea1_3.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea1_3.Properties.Appearance.Options.UseFont = True
        Me.cbTarea1_3.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea1_3.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTarea1_3.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTarea1_3.Properties.DropDownRows = 15
        Me.cbTarea1_3.Size = New System.Drawing.Size(286, 25)
        Me.cbTarea1_3.TabIndex = 33
        Me.cbTarea1_3.Tag = "1"
        '
        'BarraAlt
        '
        Me.BarraAlt.Controls.Add(Me.LabelControl25)
        Me.BarraAlt.Controls.Add(Me.LabelControl26)
        Me.BarraAlt.Controls.Add(Me.LabelControl27)
        Me.BarraAlt.Controls.Add(Me.LabelControl28)
        Me.BarraAlt.Controls.Add(Me.LabelControl29)
        Me.BarraAlt.Controls.Add(Me.LabelControl30)
        Me.BarraAlt.Controls.Add(Me.LabelControl31)
        Me.BarraAlt.Controls.Add(Me.LabelControl32)
        Me.BarraAlt.Controls.Add(Me.lbTecla4)
        Me.BarraAlt.Controls.Add(Me.lbTarea4)
        Me.BarraAlt.Controls.Add(Me.lbPos4)
        Me.BarraAlt.Controls.Add(Me.cbTecla8_4)
        Me.BarraAlt.Controls.Add(Me.cbTarea8_4)
        Me.BarraAlt.Controls.Add(Me.cbTecla7_4)
        Me.BarraAlt.Controls.Add(Me.cbTarea7_4)
        Me.BarraAlt.Controls.Add(Me.cbTecla6_4)
        Me.BarraAlt.Controls.Add(Me.cbTarea6_4)
        Me.BarraAlt.Controls.Add(Me.cbTecla5_4)
        Me.BarraAlt.Controls.Add(Me.cbTarea5_4)
        Me.BarraAlt.Controls.Add(Me.cbTecla4_4)
        Me.BarraAlt.Controls.Add(Me.cbTarea4_4)
        Me.BarraAlt.Controls.Add(Me.cbTecla3_4)
        Me.BarraAlt.Controls.Add(Me.cbTarea3_4)
        Me.BarraAlt.Controls.Add(Me.cbTecla2_4)
        Me.BarraAlt.Controls.Add(Me.cbTarea2_4)
        Me.BarraAlt.Controls.Add(Me.cbTecla1_4)
        Me.BarraAlt.Controls.Add(Me.cbTarea1_4)
        Me.BarraAlt.Name = "BarraAlt"
        Me.BarraAlt.Size = New System.Drawing.Size(499, 316)
        Me.BarraAlt.Text = "[Panel 4]"
        '
        'LabelControl25
        '
        Me.LabelControl25.Appearance.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl25.Appearance.Options.UseFont = True
        Me.LabelControl25.Appearance.Options.UseTextOptions = True
        Me.LabelControl25.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl25.Location = New System.Drawing.Point(29, 168)
        Me.LabelControl25.Name = "LabelControl25"
        Me.LabelControl25.Size = New System.Drawing.Size(15, 29)
        Me.LabelControl25.TabIndex = 98
        Me.LabelControl25.Text = "5"
        '
        'LabelControl26
        '
        Me.LabelControl26.Appearance.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl26.Appearance.Options.UseFont = True
        Me.LabelControl26.Appearance.Options.UseTextOptions = True
        Me.LabelControl26.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl26.Location = New System.Drawing.Point(29, 200)
        Me.LabelControl26.Name = "LabelControl26"
        Me.LabelControl26.Size = New System.Drawing.Size(15, 29)
        Me.LabelControl26.TabIndex = 97
        Me.LabelControl26.Text = "6"
        '
        'LabelControl27
        '
        Me.LabelControl27.Appearance.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl27.Appearance.Options.UseFont = True
        Me.LabelControl27.Appearance.Options.UseTextOptions = True
        Me.LabelControl27.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl27.Location = New System.Drawing.Point(29, 232)
        Me.LabelControl27.Name = "LabelControl27"
        Me.LabelControl27.Size = New System.Drawing.Size(15, 29)
        Me.LabelControl27.TabIndex = 96
        Me.LabelControl27.Text = "7"
        '
        'LabelControl28
        '
        Me.LabelControl28.Appearance.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl28.Appearance.Options.UseFont = True
        Me.LabelControl28.Appearance.Options.UseTextOptions = True
        Me.LabelControl28.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl28.Location = New System.Drawing.Point(29, 264)
        Me.LabelControl28.Name = "LabelControl28"
        Me.LabelControl28.Size = New System.Drawing.Size(15, 29)
        Me.LabelControl28.TabIndex = 95
        Me.LabelControl28.Text = "8"
        '
        'LabelControl29
        '
        Me.LabelControl29.Appearance.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl29.Appearance.Options.UseFont = True
        Me.LabelControl29.Appearance.Options.UseTextOptions = True
        Me.LabelControl29.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl29.Location = New System.Drawing.Point(29, 104)
        Me.LabelControl29.Name = "LabelControl29"
        Me.LabelControl29.Size = New System.Drawing.Size(15, 29)
        Me.LabelControl29.TabIndex = 94
        Me.LabelControl29.Text = "3"
        '
        'LabelControl30
        '
        Me.LabelControl30.Appearance.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl30.Appearance.Options.UseFont = True
        Me.LabelControl30.Appearance.Options.UseTextOptions = True
        Me.LabelControl30.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl30.Location = New System.Drawing.Point(29, 136)
        Me.LabelControl30.Name = "LabelControl30"
        Me.LabelControl30.Size = New System.Drawing.Size(15, 29)
        Me.LabelControl30.TabIndex = 93
        Me.LabelControl30.Text = "4"
        '
        'LabelControl31
        '
        Me.LabelControl31.Appearance.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl31.Appearance.Options.UseFont = True
        Me.LabelControl31.Appearance.Options.UseTextOptions = True
        Me.LabelControl31.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl31.Location = New System.Drawing.Point(29, 72)
        Me.LabelControl31.Name = "LabelControl31"
        Me.LabelControl31.Size = New System.Drawing.Size(15, 29)
        Me.LabelControl31.TabIndex = 92
        Me.LabelControl31.Text = "2"
        '
        'LabelControl32
        '
        Me.LabelControl32.Appearance.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelControl32.Appearance.Options.UseFont = True
        Me.LabelControl32.Appearance.Options.UseTextOptions = True
        Me.LabelControl32.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.LabelControl32.Location = New System.Drawing.Point(29, 40)
        Me.LabelControl32.Name = "LabelControl32"
        Me.LabelControl32.Size = New System.Drawing.Size(15, 29)
        Me.LabelControl32.TabIndex = 91
        Me.LabelControl32.Text = "1"
        '
        'lbTecla4
        '
        Me.lbTecla4.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTecla4.Appearance.Options.UseFont = True
        Me.lbTecla4.Appearance.Options.UseTextOptions = True
        Me.lbTecla4.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lbTecla4.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lbTecla4.Location = New System.Drawing.Point(388, 12)
        Me.lbTecla4.Name = "lbTecla4"
        Me.lbTecla4.Size = New System.Drawing.Size(100, 18)
        Me.lbTecla4.TabIndex = 90
        Me.lbTecla4.Text = "[Tecla]"
        '
        'lbTarea4
        '
        Me.lbTarea4.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTarea4.Appearance.Options.UseFont = True
        Me.lbTarea4.Appearance.Options.UseTextOptions = True
        Me.lbTarea4.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lbTarea4.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lbTarea4.Location = New System.Drawing.Point(77, 12)
        Me.lbTarea4.Name = "lbTarea4"
        Me.lbTarea4.Size = New System.Drawing.Size(286, 18)
        Me.lbTarea4.TabIndex = 89
        Me.lbTarea4.Text = "[Tarea]"
        '
        'lbPos4
        '
        Me.lbPos4.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPos4.Appearance.Options.UseFont = True
        Me.lbPos4.Appearance.Options.UseTextOptions = True
        Me.lbPos4.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lbPos4.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lbPos4.Location = New System.Drawing.Point(5, 12)
        Me.lbPos4.Name = "lbPos4"
        Me.lbPos4.Size = New System.Drawing.Size(62, 18)
        Me.lbPos4.TabIndex = 88
        Me.lbPos4.Text = "[Posición]"
        '
        'cbTecla8_4
        '
        Me.cbTecla8_4.Location = New System.Drawing.Point(388, 267)
        Me.cbTecla8_4.Name = "cbTecla8_4"
        Me.cbTecla8_4.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla8_4.Properties.Appearance.Options.UseFont = True
        Me.cbTecla8_4.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla8_4.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTecla8_4.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTecla8_4.Properties.DropDownRows = 15
        Me.cbTecla8_4.Size = New System.Drawing.Size(95, 25)
        Me.cbTecla8_4.TabIndex = 64
        Me.cbTecla8_4.Tag = "8"
        '
        'cbTarea8_4
        '
        Me.cbTarea8_4.Location = New System.Drawing.Point(77, 267)
        Me.cbTarea8_4.Name = "cbTarea8_4"
        Me.cbTarea8_4.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea8_4.Properties.Appearance.Options.UseFont = True
        Me.cbTarea8_4.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea8_4.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTarea8_4.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTarea8_4.Properties.DropDownRows = 15
        Me.cbTarea8_4.Size = New System.Drawing.Size(286, 25)
        Me.cbTarea8_4.TabIndex = 63
        Me.cbTarea8_4.Tag = "8"
        '
        'cbTecla7_4
        '
        Me.cbTecla7_4.Location = New System.Drawing.Point(388, 235)
        Me.cbTecla7_4.Name = "cbTecla7_4"
        Me.cbTecla7_4.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla7_4.Properties.Appearance.Options.UseFont = True
        Me.cbTecla7_4.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla7_4.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTecla7_4.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTecla7_4.Properties.DropDownRows = 15
        Me.cbTecla7_4.Size = New System.Drawing.Size(95, 25)
        Me.cbTecla7_4.TabIndex = 62
        Me.cbTecla7_4.Tag = "7"
        '
        'cbTarea7_4
        '
        Me.cbTarea7_4.Location = New System.Drawing.Point(77, 235)
        Me.cbTarea7_4.Name = "cbTarea7_4"
        Me.cbTarea7_4.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea7_4.Properties.Appearance.Options.UseFont = True
        Me.cbTarea7_4.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea7_4.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTarea7_4.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTarea7_4.Properties.DropDownRows = 15
        Me.cbTarea7_4.Size = New System.Drawing.Size(286, 25)
        Me.cbTarea7_4.TabIndex = 61
        Me.cbTarea7_4.Tag = "7"
        '
        'cbTecla6_4
        '
        Me.cbTecla6_4.Location = New System.Drawing.Point(388, 203)
        Me.cbTecla6_4.Name = "cbTecla6_4"
        Me.cbTecla6_4.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla6_4.Properties.Appearance.Options.UseFont = True
        Me.cbTecla6_4.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla6_4.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTecla6_4.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTecla6_4.Properties.DropDownRows = 15
        Me.cbTecla6_4.Size = New System.Drawing.Size(95, 25)
        Me.cbTecla6_4.TabIndex = 60
        Me.cbTecla6_4.Tag = "6"
        '
        'cbTarea6_4
        '
        Me.cbTarea6_4.Location = New System.Drawing.Point(77, 203)
        Me.cbTarea6_4.Name = "cbTarea6_4"
        Me.cbTarea6_4.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea6_4.Properties.Appearance.Options.UseFont = True
        Me.cbTarea6_4.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea6_4.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTarea6_4.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTarea6_4.Properties.DropDownRows = 15
        Me.cbTarea6_4.Size = New System.Drawing.Size(286, 25)
        Me.cbTarea6_4.TabIndex = 59
        Me.cbTarea6_4.Tag = "6"
        '
        'cbTecla5_4
        '
        Me.cbTecla5_4.Location = New System.Drawing.Point(388, 171)
        Me.cbTecla5_4.Name = "cbTecla5_4"
        Me.cbTecla5_4.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla5_4.Properties.Appearance.Options.UseFont = True
        Me.cbTecla5_4.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla5_4.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTecla5_4.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTecla5_4.Properties.DropDownRows = 15
        Me.cbTecla5_4.Size = New System.Drawing.Size(95, 25)
        Me.cbTecla5_4.TabIndex = 58
        Me.cbTecla5_4.Tag = "5"
        '
        'cbTarea5_4
        '
        Me.cbTarea5_4.Location = New System.Drawing.Point(77, 171)
        Me.cbTarea5_4.Name = "cbTarea5_4"
        Me.cbTarea5_4.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea5_4.Properties.Appearance.Options.UseFont = True
        Me.cbTarea5_4.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea5_4.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTarea5_4.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTarea5_4.Properties.DropDownRows = 15
        Me.cbTarea5_4.Size = New System.Drawing.Size(286, 25)
        Me.cbTarea5_4.TabIndex = 57
        Me.cbTarea5_4.Tag = "5"
        '
        'cbTecla4_4
        '
        Me.cbTecla4_4.Location = New System.Drawing.Point(388, 139)
        Me.cbTecla4_4.Name = "cbTecla4_4"
        Me.cbTecla4_4.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla4_4.Properties.Appearance.Options.UseFont = True
        Me.cbTecla4_4.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla4_4.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTecla4_4.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTecla4_4.Properties.DropDownRows = 15
        Me.cbTecla4_4.Size = New System.Drawing.Size(95, 25)
        Me.cbTecla4_4.TabIndex = 56
        Me.cbTecla4_4.Tag = "4"
        '
        'cbTarea4_4
        '
        Me.cbTarea4_4.Location = New System.Drawing.Point(77, 139)
        Me.cbTarea4_4.Name = "cbTarea4_4"
        Me.cbTarea4_4.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea4_4.Properties.Appearance.Options.UseFont = True
        Me.cbTarea4_4.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea4_4.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTarea4_4.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTarea4_4.Properties.DropDownRows = 15
        Me.cbTarea4_4.Size = New System.Drawing.Size(286, 25)
        Me.cbTarea4_4.TabIndex = 55
        Me.cbTarea4_4.Tag = "4"
        '
        'cbTecla3_4
        '
        Me.cbTecla3_4.Location = New System.Drawing.Point(388, 107)
        Me.cbTecla3_4.Name = "cbTecla3_4"
        Me.cbTecla3_4.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla3_4.Properties.Appearance.Options.UseFont = True
        Me.cbTecla3_4.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla3_4.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTecla3_4.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTecla3_4.Properties.DropDownRows = 15
        Me.cbTecla3_4.Size = New System.Drawing.Size(95, 25)
        Me.cbTecla3_4.TabIndex = 54
        Me.cbTecla3_4.Tag = "3"
        '
        'cbTarea3_4
        '
        Me.cbTarea3_4.Location = New System.Drawing.Point(77, 107)
        Me.cbTarea3_4.Name = "cbTarea3_4"
        Me.cbTarea3_4.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea3_4.Properties.Appearance.Options.UseFont = True
        Me.cbTarea3_4.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea3_4.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTarea3_4.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTarea3_4.Properties.DropDownRows = 15
        Me.cbTarea3_4.Size = New System.Drawing.Size(286, 25)
        Me.cbTarea3_4.TabIndex = 53
        Me.cbTarea3_4.Tag = "3"
        '
        'cbTecla2_4
        '
        Me.cbTecla2_4.Location = New System.Drawing.Point(388, 75)
        Me.cbTecla2_4.Name = "cbTecla2_4"
        Me.cbTecla2_4.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla2_4.Properties.Appearance.Options.UseFont = True
        Me.cbTecla2_4.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla2_4.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTecla2_4.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTecla2_4.Properties.DropDownRows = 15
        Me.cbTecla2_4.Size = New System.Drawing.Size(95, 25)
        Me.cbTecla2_4.TabIndex = 52
        Me.cbTecla2_4.Tag = "2"
        '
        'cbTarea2_4
        '
        Me.cbTarea2_4.Location = New System.Drawing.Point(77, 75)
        Me.cbTarea2_4.Name = "cbTarea2_4"
        Me.cbTarea2_4.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea2_4.Properties.Appearance.Options.UseFont = True
        Me.cbTarea2_4.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea2_4.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTarea2_4.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTarea2_4.Properties.DropDownRows = 15
        Me.cbTarea2_4.Size = New System.Drawing.Size(286, 25)
        Me.cbTarea2_4.TabIndex = 51
        Me.cbTarea2_4.Tag = "2"
        '
        'cbTecla1_4
        '
        Me.cbTecla1_4.Location = New System.Drawing.Point(388, 43)
        Me.cbTecla1_4.Name = "cbTecla1_4"
        Me.cbTecla1_4.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla1_4.Properties.Appearance.Options.UseFont = True
        Me.cbTecla1_4.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTecla1_4.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTecla1_4.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTecla1_4.Properties.DropDownRows = 15
        Me.cbTecla1_4.Size = New System.Drawing.Size(95, 25)
        Me.cbTecla1_4.TabIndex = 50
        Me.cbTecla1_4.Tag = "1"
        '
        'cbTarea1_4
        '
        Me.cbTarea1_4.Location = New System.Drawing.Point(77, 43)
        Me.cbTarea1_4.Name = "cbTarea1_4"
        Me.cbTarea1_4.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea1_4.Properties.Appearance.Options.UseFont = True
        Me.cbTarea1_4.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarea1_4.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTarea1_4.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTarea1_4.Properties.DropDownRows = 15
        Me.cbTarea1_4.Size = New System.Drawing.Size(286, 25)
        Me.cbTarea1_4.TabIndex = 49
        Me.cbTarea1_4.Tag = "1"
        '
        'frmConfTareas
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(533, 442)
        Me.Controls.Add(Me.TabConf)
        Me.Controls.Add(Me.BtSalir)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConfTareas"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "[Tareas]"
        Me.TopMost = True
        CType(Me.TabConf, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabConf.ResumeLayout(False)
        Me.BarraF.ResumeLayout(False)
        Me.BarraF.PerformLayout()
        CType(Me.cbTecla8_1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTarea8_1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTecla7_1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTarea7_1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTecla6_1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTarea6_1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTecla5_1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTarea5_1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTecla4_1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTarea4_1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTecla3_1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTarea3_1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTecla2_1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTarea2_1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTecla1_1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTarea1_1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BarraShift.ResumeLayout(False)
        Me.BarraShift.PerformLayout()
        CType(Me.cbTecla8_2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTarea8_2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTecla7_2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTarea7_2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTecla6_2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTarea6_2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTecla5_2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTarea5_2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTecla4_2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTarea4_2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTecla3_2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTarea3_2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTecla2_2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTarea2_2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTecla1_2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTarea1_2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BarraCtrl.ResumeLayout(False)
        Me.BarraCtrl.PerformLayout()
        CType(Me.cbTecla8_3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTarea8_3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTecla7_3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTarea7_3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTecla6_3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTarea6_3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTecla5_3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTarea5_3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTecla4_3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTarea4_3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTecla3_3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTarea3_3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTecla2_3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTarea2_3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTecla1_3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTarea1_3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BarraAlt.ResumeLayout(False)
        Me.BarraAlt.PerformLayout()
        CType(Me.cbTecla8_4.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTarea8_4.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTecla7_4.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTarea7_4.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTecla6_4.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTarea6_4.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTecla5_4.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTarea5_4.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTecla4_4.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTarea4_4.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTecla3_4.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTarea3_4.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTecla2_4.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTarea2_4.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTecla1_4.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbTarea1_4.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
