Partial Public Class frmPerifericos
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPerifericos))
        Me.cbTCharset.Location = New System.Drawing.Point(431, 4)
        Me.cbTCharset.Name = "cbTCharset"
        Me.cbTCharset.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTCharset.Properties.Appearance.Options.UseFont = True
        Me.cbTCharset.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTCharset.Properties.Items.AddRange(New Object() {"1", "2", "3", "4", "5"})
        Me.cbTCharset.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbTCharset.Size = New System.Drawing.Size(40, 21)
        Me.cbTCharset.TabIndex = 27
        Me.txTDLL.EditValue = "METTLERTOLEDO"
        Me.txTDLL.Location = New System.Drawing.Point(81, 139)
        Me.txTDLL.Name = "txTDLL"
        Me.txTDLL.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txTDLL.Properties.Appearance.Options.UseFont = True
        Me.txTDLL.Size = New System.Drawing.Size(159, 21)
        Me.txTDLL.TabIndex = 26
        Me.RDTPuertoX.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RDTPuertoX.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RDTPuertoX.Location = New System.Drawing.Point(6, 142)
        Me.RDTPuertoX.Name = "RDTPuertoX"
        Me.RDTPuertoX.Size = New System.Drawing.Size(68, 20)
        Me.RDTPuertoX.TabIndex = 25
        Me.RDTPuertoX.TabStop = True
        Me.RDTPuertoX.Text = "DLL"
        Me.RDTPuertoX.UseVisualStyleBackColor = True
        Me.txTOPOS.EditValue = "DALBEBEX POSPRINTER"
        Me.txTOPOS.Location = New System.Drawing.Point(81, 108)
        Me.txTOPOS.Name = "txTOPOS"
        Me.txTOPOS.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txTOPOS.Properties.Appearance.Options.UseFont = True
        Me.txTOPOS.Size = New System.Drawing.Size(159, 21)
        Me.txTOPOS.TabIndex = 24
        Me.RDTPuertoOPOS.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RDTPuertoOPOS.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RDTPuertoOPOS.Location = New System.Drawing.Point(6, 111)
        Me.RDTPuertoOPOS.Name = "RDTPuertoOPOS"
        Me.RDTPuertoOPOS.Size = New System.Drawing.Size(68, 20)
        Me.RDTPuertoOPOS.TabIndex = 23
        Me.RDTPuertoOPOS.TabStop = True
        Me.RDTPuertoOPOS.Text = "OPOS"
        Me.RDTPuertoOPOS.UseVisualStyleBackColor = True
        Me.RDTPuertoDriver.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RDTPuertoDriver.Checked = True
        Me.RDTPuertoDriver.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RDTPuertoDriver.Location = New System.Drawing.Point(6, 48)
        Me.RDTPuertoDriver.Name = "RDTPuertoDriver"
        Me.RDTPuertoDriver.Size = New System.Drawing.Size(68, 19)
        Me.RDTPuertoDriver.TabIndex = 22
        Me.RDTPuertoDriver.TabStop = True
        Me.RDTPuertoDriver.Text = "Driver"
        Me.RDTPuertoDriver.UseVisualStyleBackColor = True
        Me.cbDriver.Location = New System.Drawing.Point(81, 45)
        Me.cbDriver.Name = "cbDriver"
        Me.cbDriver.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbDriver.Properties.Appearance.Options.UseFont = True
        Me.cbDriver.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbDriver.Size = New System.Drawing.Size(440, 21)
        Me.cbDriver.TabIndex = 21
        Me.RDTPuertoLPT.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RDTPuertoLPT.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RDTPuertoLPT.Location = New System.Drawing.Point(6, 173)
        Me.RDTPuertoLPT.Name = "RDTPuertoLPT"
        Me.RDTPuertoLPT.Size = New System.Drawing.Size(68, 20)
        Me.RDTPuertoLPT.TabIndex = 20
        Me.RDTPuertoLPT.TabStop = True
        Me.RDTPuertoLPT.Text = "LPT"
        Me.RDTPuertoLPT.UseVisualStyleBackColor = True
        Me.cbLPT.Location = New System.Drawing.Point(81, 170)
        Me.cbLPT.Name = "cbLPT"
        Me.cbLPT.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbLPT.Properties.Appearance.Options.UseFont = True
        Me.cbLPT.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbLPT.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbLPT.Size = New System.Drawing.Size(68, 21)
        Me.cbLPT.TabIndex = 19
        Me.RDTPuertoCOM.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RDTPuertoCOM.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RDTPuertoCOM.Location = New System.Drawing.Point(6, 80)
        Me.RDTPuertoCOM.Name = "RDTPuertoCOM"
        Me.RDTPuertoCOM.Size = New System.Drawing.Size(68, 18)
        Me.RDTPuertoCOM.TabIndex = 13
        Me.RDTPuertoCOM.TabStop = True
        Me.RDTPuertoCOM.Text = "COM"
        Me.RDTPuertoCOM.UseVisualStyleBackColor = True
        Me.cbTCF.EditValue = "DSR/DTR"
        Me.cbTCF.Location = New System.Drawing.Point(440, 75)
        Me.cbTCF.Name = "cbTCF"
        Me.cbTCF.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTCF.Properties.Appearance.Options.UseFont = True
        Me.cbTCF.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTCF.Properties.Items.AddRange(New Object() {"DSR/DTR", "CTS/RTS", "XON/XOFF", "None"})
        Me.cbTCF.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbTCF.Size = New System.Drawing.Size(81, 21)
        Me.cbTCF.TabIndex = 12
        Me.cbTBitsP.EditValue = "1"
        Me.cbTBitsP.Location = New System.Drawing.Point(381, 75)
        Me.cbTBitsP.Name = "cbTBitsP"
        Me.cbTBitsP.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTBitsP.Properties.Appearance.Options.UseFont = True
        Me.cbTBitsP.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTBitsP.Properties.Items.AddRange(New Object() {"1", "1.5", "2"})
        Me.cbTBitsP.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbTBitsP.Size = New System.Drawing.Size(52, 21)
        Me.cbTBitsP.TabIndex = 11
        Me.cbTBDatos.EditValue = "8"
        Me.cbTBDatos.Location = New System.Drawing.Point(319, 75)
        Me.cbTBDatos.Name = "cbTBDatos"
        Me.cbTBDatos.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTBDatos.Properties.Appearance.Options.UseFont = True
        Me.cbTBDatos.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTBDatos.Properties.Items.AddRange(New Object() {"4", "5", "6", "7", "8"})
        Me.cbTBDatos.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbTBDatos.Size = New System.Drawing.Size(54, 21)
        Me.cbTBDatos.TabIndex = 10
        Me.cbTParidad.EditValue = "N"
        Me.cbTParidad.Location = New System.Drawing.Point(257, 76)
        Me.cbTParidad.Name = "cbTParidad"
        Me.cbTParidad.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTParidad.Properties.Appearance.Options.UseFont = True
        Me.cbTParidad.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTParidad.Properties.Items.AddRange(New Object() {"E", "O", "N", "M", "S"})
        Me.cbTParidad.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbTParidad.Size = New System.Drawing.Size(54, 21)
        Me.cbTParidad.TabIndex = 9
        Me.cbTVel.EditValue = "9600"
        Me.cbTVel.Location = New System.Drawing.Point(175, 76)
        Me.cbTVel.Name = "cbTVel"
        Me.cbTVel.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTVel.Properties.Appearance.Options.UseFont = True
        Me.cbTVel.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTVel.Properties.Items.AddRange(New Object() {"1200", "2400", "4800", "9600", "19200", "38400", "57600", "115200"})
        Me.cbTVel.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbTVel.Size = New System.Drawing.Size(76, 21)
        Me.cbTVel.TabIndex = 8
        Me.cbCOM.Location = New System.Drawing.Point(81, 76)
        Me.cbCOM.Name = "cbCOM"
        Me.cbCOM.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCOM.Properties.Appearance.Options.UseFont = True
        Me.cbCOM.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbCOM.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbCOM.Size = New System.Drawing.Size(68, 21)
        Me.cbCOM.TabIndex = 7
        Me.tbConfigurar.Appearance.Header.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbConfigurar.Appearance.Header.Options.UseFont = True
        Me.tbConfigurar.Appearance.Header.Options.UseTextOptions = True
        Me.tbConfigurar.Appearance.Header.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.tbConfigurar.Controls.Add(Me.PictureEdit6)
        Me.tbConfigurar.Controls.Add(Me.PictureEdit5)
        Me.tbConfigurar.Controls.Add(Me.PictureEdit7)
        Me.tbConfigurar.Controls.Add(Me.PictureEdit8)
        Me.tbConfigurar.Controls.Add(Me.PictureEdit3)
        Me.tbConfigurar.Controls.Add(Me.PictureEdit4)
        Me.tbConfigurar.Controls.Add(Me.PictureEdit2)
        Me.tbConfigurar.Controls.Add(Me.PictureEdit1)
        Me.tbConfigurar.Controls.Add(Me.PiPrint5KO)
        Me.tbConfigurar.Controls.Add(Me.PiPrint4KO)
        Me.tbConfigurar.Controls.Add(Me.PiEtKO)
        Me.tbConfigurar.Controls.Add(Me.PiPrint5OK)
        Me.tbConfigurar.Controls.Add(Me.PiPrint4OK)
        Me.tbConfigurar.Controls.Add(Me.PiScannerKeyboard)
        Me.tbConfigurar.Controls.Add(Me.ckActivarS)
        Me.tbConfigurar.Controls.Add(Me.ckActivarPrint5)
        Me.tbConfigurar.Controls.Add(Me.btConfAvPrint5)
        Me.tbConfigurar.Controls.Add(Me.btConfPrint5)
        Me.tbConfigurar.Controls.Add(Me.ckActivarPrint4)
        Me.tbConfigurar.Controls.Add(Me.btConfAvPrint4)
        Me.tbConfigurar.Controls.Add(Me.btConfPrint4)
        Me.tbConfigurar.Controls.Add(Me.PiEtOk)
        Me.tbConfigurar.Controls.Add(Me.ckActivarE)
        Me.tbConfigurar.Controls.Add(Me.btConfAvEt)
        Me.tbConfigurar.Controls.Add(Me.btConfEtiq)
        Me.tbConfigurar.Controls.Add(Me.lbPB)
        Me.tbConfigurar.Controls.Add(Me.ckActivarB)
        Me.tbConfigurar.Controls.Add(Me.btConfAvBalanza)
        Me.tbConfigurar.Controls.Add(Me.ckActivarC)
        Me.tbConfigurar.Controls.Add(Me.ckActivarV)
        Me.tbConfigurar.Controls.Add(Me.ckActivarD)
        Me.tbConfigurar.Controls.Add(Me.ckActivarT)
        Me.tbConfigurar.Controls.Add(Me.btConfAvCajon)
        Me.tbConfigurar.Controls.Add(Me.btConfAvVisor)
        Me.tbConfigurar.Controls.Add(Me.btConfAvDoc)
        Me.tbConfigurar.Controls.Add(Me.btConfAvTk)
        Me.tbConfigurar.Controls.Add(Me.PiCjKO)
        Me.tbConfigurar.Controls.Add(Me.PiViKO)
        Me.tbConfigurar.Controls.Add(Me.PiDocKO)
        Me.tbConfigurar.Controls.Add(Me.PiTkKO)
        Me.tbConfigurar.Controls.Add(Me.PiCjOk)
        Me.tbConfigurar.Controls.Add(Me.PiViOk)
        Me.tbConfigurar.Controls.Add(Me.PiDocOk)
        Me.tbConfigurar.Controls.Add(Me.PiTkOk)
        Me.tbConfigurar.Controls.Add(Me.PbConf)
        Me.tbConfigurar.Controls.Add(Me.btConfCajon)
        Me.tbConfigurar.Controls.Add(Me.btConfVisor)
        Me.tbConfigurar.Controls.Add(Me.btConfDoc)
        Me.tbConfigurar.Controls.Add(Me.btConfTickets)
        '
        'tbConfigurar
        '
        Me.tbConfigurar.Image = CType(resources.GetObject("tbConfigurar.Image"), System.Drawing.Image)
        Me.tbConfigurar.Name = "tbConfigurar"
        Me.tbConfigurar.Size = New System.Drawing.Size(544, 450)
        Me.tbConfigurar.Text = "Dispositivos"
        '
        'PictureEdit6
        '
        Me.PictureEdit6.EditValue = CType(resources.GetObject("PictureEdit6.EditValue"), Object)
        Me.PictureEdit6.Location = New System.Drawing.Point(20, 315)
        Me.PictureEdit6.Name = "PictureEdit6"
        Me.PictureEdit6.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PictureEdit6.Properties.Appearance.Options.UseBackColor = True
        Me.PictureEdit6.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PictureEdit6.Size = New System.Drawing.Size(32, 37)
        Me.PictureEdit6.TabIndex = 70
        '
        'PictureEdit5
        '
        Me.PictureEdit5.EditValue = CType(resources.GetObject("PictureEdit5.EditValue"), Object)
        Me.PictureEdit5.Location = New System.Drawing.Point(20, 273)
        Me.PictureEdit5.Name = "PictureEdit5"
        Me.PictureEdit5.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PictureEdit5.Properties.Appearance.Options.UseBackColor = True
        Me.PictureEdit5.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PictureEdit5.Size = New System.Drawing.Size(32, 37)
        Me.PictureEdit5.TabIndex = 69
        '
        'PictureEdit7
        '
        Me.PictureEdit7.EditValue = CType(resources.GetObject("PictureEdit7.EditValue"), Object)
        Me.PictureEdit7.Location = New System.Drawing.Point(20, 235)
        Me.PictureEdit7.Name = "PictureEdit7"
        Me.PictureEdit7.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PictureEdit7.Properties.Appearance.Options.UseBackColor = True
        Me.PictureEdit7.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PictureEdit7.Size = New System.Drawing.Size(32, 33)
        Me.PictureEdit7.TabIndex = 68
        '
        'PictureEdit8
        '
        Me.PictureEdit8.EditValue = CType(resources.GetObject("PictureEdit8.EditValue"), Object)
        Me.PictureEdit8.Location = New System.Drawing.Point(20, 192)
        Me.PictureEdit8.Name = "PictureEdit8"
        Me.PictureEdit8.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PictureEdit8.Properties.Appearance.Options.UseBackColor = True
        Me.PictureEdit8.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PictureEdit8.Size = New System.Drawing.Size(32, 32)
        Me.PictureEdit8.TabIndex = 67
        '
        'PictureEdit3
        '
        Me.PictureEdit3.EditValue = CType(resources.GetObject("PictureEdit3.EditValue"), Object)
        Me.PictureEdit3.Location = New System.Drawing.Point(20, 149)
        Me.PictureEdit3.Name = "PictureEdit3"
        Me.PictureEdit3.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PictureEdit3.Properties.Appearance.Options.UseBackColor = True
        Me.PictureEdit3.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PictureEdit3.Size = New System.Drawing.Size(32, 32)
        Me.PictureEdit3.TabIndex = 66
        '
        'PictureEdit4
        '
        Me.PictureEdit4.EditValue = CType(resources.GetObject("PictureEdit4.EditValue"), Object)
        Me.PictureEdit4.Location = New System.Drawing.Point(20, 107)
        Me.PictureEdit4.Name = "PictureEdit4"
        Me.PictureEdit4.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PictureEdit4.Properties.Appearance.Options.UseBackColor = True
        Me.PictureEdit4.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PictureEdit4.Size = New System.Drawing.Size(32, 32)
        Me.PictureEdit4.TabIndex = 65
        '
        'PictureEdit2
        '
        Me.PictureEdit2.EditValue = CType(resources.GetObject("PictureEdit2.EditValue"), Object)
        Me.PictureEdit2.Location = New System.Drawing.Point(20, 61)
        Me.PictureEdit2.Name = "PictureEdit2"
        Me.PictureEdit2.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PictureEdit2.Properties.Appearance.Options.UseBackColor = True
        Me.PictureEdit2.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PictureEdit2.Size = New System.Drawing.Size(35, 29)
        Me.PictureEdit2.TabIndex = 64
        '
        'PictureEdit1
        '
        Me.PictureEdit1.EditValue = CType(resources.GetObject("PictureEdit1.EditValue"), Object)
        Me.PictureEdit1.Location = New System.Drawing.Point(20, 14)
        Me.PictureEdit1.Name = "PictureEdit1"
        Me.PictureEdit1.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PictureEdit1.Properties.Appearance.Options.UseBackColor = True
        Me.PictureEdit1.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PictureEdit1.Size = New System.Drawing.Size(32, 37)
        Me.PictureEdit1.TabIndex = 63
        '
        'PiPrint5KO
        '
        Me.PiPrint5KO.EditValue = CType(resources.GetObject("PiPrint5KO.EditValue"), Object)
        Me.PiPrint5KO.Location = New System.Drawing.Point(349, 326)
        Me.PiPrint5KO.Name = "PiPrint5KO"
        Me.PiPrint5KO.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PiPrint5KO.Properties.Appearance.Options.UseBackColor = True
        Me.PiPrint5KO.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PiPrint5KO.Size = New System.Drawing.Size(35, 29)
        Me.PiPrint5KO.TabIndex = 53
        Me.PiPrint5KO.Visible = False
        '
        'PiPrint4KO
        '
        Me.PiPrint4KO.EditValue = CType(resources.GetObject("PiPrint4KO.EditValue"), Object)
        Me.PiPrint4KO.Location = New System.Drawing.Point(349, 282)
        Me.PiPrint4KO.Name = "PiPrint4KO"
        Me.PiPrint4KO.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PiPrint4KO.Properties.Appearance.Options.UseBackColor = True
        Me.PiPrint4KO.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PiPrint4KO.Size = New System.Drawing.Size(35, 29)
        Me.PiPrint4KO.TabIndex = 49
        Me.PiPrint4KO.Visible = False
        '
        'PiEtKO
        '
        Me.PiEtKO.EditValue = CType(resources.GetObject("PiEtKO.EditValue"), Object)
        Me.PiEtKO.Location = New System.Drawing.Point(349, 238)
        Me.PiEtKO.Name = "PiEtKO"
        Me.PiEtKO.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PiEtKO.Properties.Appearance.Options.UseBackColor = True
        Me.PiEtKO.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PiEtKO.Size = New System.Drawing.Size(35, 29)
        Me.PiEtKO.TabIndex = 44
        Me.PiEtKO.Visible = False
        '
        'PiPrint5OK
        '
        Me.PiPrint5OK.EditValue = CType(resources.GetObject("PiPrint5OK.EditValue"), Object)
        Me.PiPrint5OK.Location = New System.Drawing.Point(352, 323)
        Me.PiPrint5OK.Name = "PiPrint5OK"
        Me.PiPrint5OK.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PiPrint5OK.Properties.Appearance.Options.UseBackColor = True
        Me.PiPrint5OK.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PiPrint5OK.Size = New System.Drawing.Size(35, 29)
        Me.PiPrint5OK.TabIndex = 62
        Me.PiPrint5OK.Visible = False
        '
        'PiPrint4OK
        '
        Me.PiPrint4OK.EditValue = CType(resources.GetObject("PiPrint4OK.EditValue"), Object)
        Me.PiPrint4OK.Location = New System.Drawing.Point(352, 279)
        Me.PiPrint4OK.Name = "PiPrint4OK"
        Me.PiPrint4OK.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PiPrint4OK.Properties.Appearance.Options.UseBackColor = True
        Me.PiPrint4OK.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PiPrint4OK.Size = New System.Drawing.Size(35, 29)
        Me.PiPrint4OK.TabIndex = 61
        Me.PiPrint4OK.Visible = False
        '
        'PiScannerKeyboard
        '
        Me.PiScannerKeyboard.EditValue = CType(resources.GetObject("PiScannerKeyboard.EditValue"), Object)
        Me.PiScannerKeyboard.Location = New System.Drawing.Point(20, 368)
        Me.PiScannerKeyboard.Name = "PiScannerKeyboard"
        Me.PiScannerKeyboard.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PiScannerKeyboard.Properties.Appearance.Options.UseBackColor = True
        Me.PiScannerKeyboard.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PiScannerKeyboard.Size = New System.Drawing.Size(35, 29)
        Me.PiScannerKeyboard.TabIndex = 60
        '
        'ckActivarS
        '
        Me.ckActivarS.EditValue = True
        Me.ckActivarS.Enabled = False
        Me.ckActivarS.Location = New System.Drawing.Point(61, 374)
        Me.ckActivarS.Name = "ckActivarS"
        Me.ckActivarS.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckActivarS.Properties.Appearance.Options.UseFont = True
        Me.ckActivarS.Properties.AppearanceDisabled.ForeColor = System.Drawing.Color.Black
        Me.ckActivarS.Properties.AppearanceDisabled.Options.UseForeColor = True
        Me.ckActivarS.Properties.Caption = "[Scanner keyboard]"
        Me.ckActivarS.Size = New System.Drawing.Size(284, 23)
        Me.ckActivarS.TabIndex = 59
        '
        'ckActivarPrint5
        '
        Me.ckActivarPrint5.Location = New System.Drawing.Point(61, 330)
        Me.ckActivarPrint5.Name = "ckActivarPrint5"
        Me.ckActivarPrint5.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckActivarPrint5.Properties.Appearance.Options.UseFont = True
        Me.ckActivarPrint5.Properties.Caption = "[Impresora 5]"
        Me.ckActivarPrint5.Size = New System.Drawing.Size(168, 23)
        Me.ckActivarPrint5.TabIndex = 55
        Me.ckActivarPrint5.TabStop = False
        '
        'btConfAvPrint5
        '
        Me.btConfAvPrint5.AutoSize = True
        Me.btConfAvPrint5.Enabled = False
        Me.btConfAvPrint5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btConfAvPrint5.Location = New System.Drawing.Point(388, 330)
        Me.btConfAvPrint5.Name = "btConfAvPrint5"
        Me.btConfAvPrint5.Size = New System.Drawing.Size(142, 16)
        Me.btConfAvPrint5.TabIndex = 54
        Me.btConfAvPrint5.TabStop = True
        Me.btConfAvPrint5.Text = "[Configuración manual]"
        '
        'btConfPrint5
        '
        Me.btConfPrint5.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btConfPrint5.Appearance.Options.UseFont = True
        Me.btConfPrint5.Enabled = False
        Me.btConfPrint5.Image = CType(resources.GetObject("btConfPrint5.Image"), System.Drawing.Image)
        Me.btConfPrint5.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        Me.btConfPrint5.Location = New System.Drawing.Point(231, 320)
        Me.btConfPrint5.Name = "btConfPrint5"
        Me.btConfPrint5.Size = New System.Drawing.Size(114, 32)
        Me.btConfPrint5.TabIndex = 52
        Me.btConfPrint5.Text = "[Test de prueba]"
        '
        'ckActivarPrint4
        '
        Me.ckActivarPrint4.Location = New System.Drawing.Point(62, 286)
        Me.ckActivarPrint4.Name = "ckActivarPrint4"
        Me.ckActivarPrint4.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckActivarPrint4.Properties.Appearance.Options.UseFont = True
        Me.ckActivarPrint4.Properties.Caption = "[Impresora 4]"
        Me.ckActivarPrint4.Size = New System.Drawing.Size(168, 23)
        Me.ckActivarPrint4.TabIndex = 51
        '
        'btConfAvPrint4
        '
        Me.btConfAvPrint4.AutoSize = True
        Me.btConfAvPrint4.Enabled = False
        Me.btConfAvPrint4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btConfAvPrint4.Location = New System.Drawing.Point(389, 286)
        Me.btConfAvPrint4.Name = "btConfAvPrint4"
        Me.btConfAvPrint4.Size = New System.Drawing.Size(142, 16)
        Me.btConfAvPrint4.TabIndex = 50
        Me.btConfAvPrint4.TabStop = True
        Me.btConfAvPrint4.Text = "[Configuración manual]"
        '
        'btConfPrint4
        '
        Me.btConfPrint4.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btConfPrint4.Appearance.Options.UseFont = True
        Me.btConfPrint4.Enabled = False
        Me.btConfPrint4.Image = CType(resources.GetObject("btConfPrint4.Image"), System.Drawing.Image)
        Me.btConfPrint4.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        Me.btConfPrint4.Location = New System.Drawing.Point(232, 276)
        Me.btConfPrint4.Name = "btConfPrint4"
        Me.btConfPrint4.Size = New System.Drawing.Size(114, 32)
        Me.btConfPrint4.TabIndex = 48
        Me.btConfPrint4.Text = "[Test de prueba]"
        '
        'PiEtOk
        '
        Me.PiEtOk.EditValue = CType(resources.GetObject("PiEtOk.EditValue"), Object)
        Me.PiEtOk.Location = New System.Drawing.Point(352, 238)
        Me.PiEtOk.Name = "PiEtOk"
        Me.PiEtOk.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PiEtOk.Properties.Appearance.Options.UseBackColor = True
        Me.PiEtOk.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PiEtOk.Size = New System.Drawing.Size(35, 29)
        Me.PiEtOk.TabIndex = 47
        Me.PiEtOk.Visible = False
        '
        'ckActivarE
        '
        Me.ckActivarE.Location = New System.Drawing.Point(62, 242)
        Me.ckActivarE.Name = "ckActivarE"
        Me.ckActivarE.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckActivarE.Properties.Appearance.Options.UseFont = True
        Me.ckActivarE.Properties.Caption = "[Etiquetas]"
        Me.ckActivarE.Size = New System.Drawing.Size(168, 23)
        Me.ckActivarE.TabIndex = 46
        '
        'btConfAvEt
        '
        Me.btConfAvEt.AutoSize = True
        Me.btConfAvEt.Enabled = False
        Me.btConfAvEt.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btConfAvEt.Location = New System.Drawing.Point(389, 242)
        Me.btConfAvEt.Name = "btConfAvEt"
        Me.btConfAvEt.Size = New System.Drawing.Size(142, 16)
        Me.btConfAvEt.TabIndex = 45
        Me.btConfAvEt.TabStop = True
        Me.btConfAvEt.Text = "[Configuración manual]"
        '
        'btConfEtiq
        '
        Me.btConfEtiq.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btConfEtiq.Appearance.Options.UseFont = True
        Me.btConfEtiq.Enabled = False
        Me.btConfEtiq.Image = CType(resources.GetObject("btConfEtiq.Image"), System.Drawing.Image)
        Me.btConfEtiq.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        Me.btConfEtiq.Location = New System.Drawing.Point(232, 234)
        Me.btConfEtiq.Name = "btConfEtiq"
        Me.btConfEtiq.Size = New System.Drawing.Size(114, 32)
        Me.btConfEtiq.TabIndex = 43
        Me.btConfEtiq.Text = "[Test de prueba]"
        '
        'lbPB
        '
        Me.lbPB.Location = New System.Drawing.Point(33, 400)
        Me.lbPB.Name = "lbPB"
        Me.lbPB.Size = New System.Drawing.Size(497, 18)
        Me.lbPB.TabIndex = 42
        Me.lbPB.Text = "lbPB"
        Me.lbPB.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ckActivarB
        '
        Me.ckActivarB.Location = New System.Drawing.Point(61, 198)
        Me.ckActivarB.Name = "ckActivarB"
        Me.ckActivarB.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckActivarB.Properties.Appearance.Options.UseFont = True
        Me.ckActivarB.Properties.Caption = "[Balanza]"
        Me.ckActivarB.Size = New System.Drawing.Size(168, 23)
        Me.ckActivarB.TabIndex = 41
        '
        'btConfAvBalanza
        '
        Me.btConfAvBalanza.AutoSize = True
        Me.btConfAvBalanza.Enabled = False
        Me.btConfAvBalanza.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btConfAvBalanza.Location = New System.Drawing.Point(388, 200)
        Me.btConfAvBalanza.Name = "btConfAvBalanza"
        Me.btConfAvBalanza.Size = New System.Drawing.Size(142, 16)
        Me.btConfAvBalanza.TabIndex = 40
        Me.btConfAvBalanza.TabStop = True
        Me.btConfAvBalanza.Text = "[Configuración manual]"
        '
        'ckActivarC
        '
        Me.ckActivarC.Location = New System.Drawing.Point(61, 154)
        Me.ckActivarC.Name = "ckActivarC"
        Me.ckActivarC.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckActivarC.Properties.Appearance.Options.UseFont = True
        Me.ckActivarC.Properties.Caption = "[Cajon]"
        Me.ckActivarC.Size = New System.Drawing.Size(168, 23)
        Me.ckActivarC.TabIndex = 37
        '
        'ckActivarV
        '
        Me.ckActivarV.Location = New System.Drawing.Point(61, 110)
        Me.ckActivarV.Name = "ckActivarV"
        Me.ckActivarV.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckActivarV.Properties.Appearance.Options.UseFont = True
        Me.ckActivarV.Properties.Caption = "[Visor]"
        Me.ckActivarV.Size = New System.Drawing.Size(168, 23)
        Me.ckActivarV.TabIndex = 36
        '
        'ckActivarD
        '
        Me.ckActivarD.Location = New System.Drawing.Point(61, 67)
        Me.ckActivarD.Name = "ckActivarD"
        Me.ckActivarD.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckActivarD.Properties.Appearance.Options.UseFont = True
        Me.ckActivarD.Properties.Caption = "[Documentos]"
        Me.ckActivarD.Size = New System.Drawing.Size(168, 23)
        Me.ckActivarD.TabIndex = 35
        '
        'ckActivarT
        '
        Me.ckActivarT.Location = New System.Drawing.Point(61, 23)
        Me.ckActivarT.Name = "ckActivarT"
        Me.ckActivarT.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckActivarT.Properties.Appearance.Options.UseFont = True
        Me.ckActivarT.Properties.Caption = "[Tickets]"
        Me.ckActivarT.Size = New System.Drawing.Size(168, 23)
        Me.ckActivarT.TabIndex = 34
        '
        'btConfAvCajon
        '
        Me.btConfAvCajon.AutoSize = True
        Me.btConfAvCajon.Enabled = False
        Me.btConfAvCajon.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btConfAvCajon.Location = New System.Drawing.Point(388, 156)
        Me.btConfAvCajon.Name = "btConfAvCajon"
        Me.btConfAvCajon.Size = New System.Drawing.Size(142, 16)
        Me.btConfAvCajon.TabIndex = 33
        Me.btConfAvCajon.TabStop = True
        Me.btConfAvCajon.Text = "[Configuración manual]"
        '
        'btConfAvVisor
        '
        Me.btConfAvVisor.AutoSize = True
        Me.btConfAvVisor.Enabled = False
        Me.btConfAvVisor.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btConfAvVisor.Location = New System.Drawing.Point(388, 111)
        Me.btConfAvVisor.Name = "btConfAvVisor"
    End Sub

End Class
