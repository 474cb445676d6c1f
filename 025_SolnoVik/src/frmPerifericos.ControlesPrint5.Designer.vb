Partial Class frmPerifericos
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart6()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPerifericos))
        '
        'RDPrint4PuertoLPT
        '
        Me.RDPrint4PuertoLPT.Location = New System.Drawing.Point(6, 173)
        Me.RDPrint4PuertoLPT.Name = "RDPrint4PuertoLPT"
        Me.RDPrint4PuertoLPT.Size = New System.Drawing.Size(68, 20)
        Me.RDPrint4PuertoLPT.TabIndex = 20
        Me.RDPrint4PuertoLPT.TabStop = True
        Me.RDPrint4PuertoLPT.Text = "LPT"
        Me.RDPrint4PuertoLPT.UseVisualStyleBackColor = True
        '
        'cbLPTPrint4
        '
        Me.cbLPTPrint4.Location = New System.Drawing.Point(81, 170)
        Me.cbLPTPrint4.Name = "cbLPTPrint4"
        Me.cbLPTPrint4.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbLPTPrint4.Properties.Appearance.Options.UseFont = True
        Me.cbLPTPrint4.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbLPTPrint4.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbLPTPrint4.Size = New System.Drawing.Size(68, 21)
        Me.cbLPTPrint4.TabIndex = 19
        '
        'RDPrint4PuertoCOM
        '
        Me.RDPrint4PuertoCOM.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RDPrint4PuertoCOM.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RDPrint4PuertoCOM.Location = New System.Drawing.Point(6, 80)
        Me.RDPrint4PuertoCOM.Name = "RDPrint4PuertoCOM"
        Me.RDPrint4PuertoCOM.Size = New System.Drawing.Size(68, 18)
        Me.RDPrint4PuertoCOM.TabIndex = 13
        Me.RDPrint4PuertoCOM.TabStop = True
        Me.RDPrint4PuertoCOM.Text = "COM"
        Me.RDPrint4PuertoCOM.UseVisualStyleBackColor = True
        '
        'cbPrint4CF
        '
        Me.cbPrint4CF.EditValue = "DSR/DTR"
        Me.cbPrint4CF.Location = New System.Drawing.Point(440, 75)
        Me.cbPrint4CF.Name = "cbPrint4CF"
        Me.cbPrint4CF.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbPrint4CF.Properties.Appearance.Options.UseFont = True
        Me.cbPrint4CF.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbPrint4CF.Properties.Items.AddRange(New Object() {"DSR/DTR", "CTS/RTS", "XON/XOFF", "None"})
        Me.cbPrint4CF.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbPrint4CF.Size = New System.Drawing.Size(81, 21)
        Me.cbPrint4CF.TabIndex = 12
        '
        'cbPrint4BitsP
        '
        Me.cbPrint4BitsP.EditValue = "1"
        Me.cbPrint4BitsP.Location = New System.Drawing.Point(381, 75)
        Me.cbPrint4BitsP.Name = "cbPrint4BitsP"
        Me.cbPrint4BitsP.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbPrint4BitsP.Properties.Appearance.Options.UseFont = True
        Me.cbPrint4BitsP.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbPrint4BitsP.Properties.Items.AddRange(New Object() {"1", "1.5", "2"})
        Me.cbPrint4BitsP.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbPrint4BitsP.Size = New System.Drawing.Size(52, 21)
        Me.cbPrint4BitsP.TabIndex = 11
        '
        'cbPrint4BDatos
        '
        Me.cbPrint4BDatos.EditValue = "8"
        Me.cbPrint4BDatos.Location = New System.Drawing.Point(319, 75)
        Me.cbPrint4BDatos.Name = "cbPrint4BDatos"
        Me.cbPrint4BDatos.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbPrint4BDatos.Properties.Appearance.Options.UseFont = True
        Me.cbPrint4BDatos.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbPrint4BDatos.Properties.Items.AddRange(New Object() {"4", "5", "6", "7", "8"})
        Me.cbPrint4BDatos.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbPrint4BDatos.Size = New System.Drawing.Size(54, 21)
        Me.cbPrint4BDatos.TabIndex = 10
        '
        'cbPrint4Paridad
        '
        Me.cbPrint4Paridad.EditValue = "N"
        Me.cbPrint4Paridad.Location = New System.Drawing.Point(257, 76)
        Me.cbPrint4Paridad.Name = "cbPrint4Paridad"
        Me.cbPrint4Paridad.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbPrint4Paridad.Properties.Appearance.Options.UseFont = True
        Me.cbPrint4Paridad.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbPrint4Paridad.Properties.Items.AddRange(New Object() {"E", "O", "N", "M", "S"})
        Me.cbPrint4Paridad.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbPrint4Paridad.Size = New System.Drawing.Size(54, 21)
        Me.cbPrint4Paridad.TabIndex = 9
        '
        'cbPrint4Vel
        '
        Me.cbPrint4Vel.EditValue = "9600"
        Me.cbPrint4Vel.Location = New System.Drawing.Point(175, 76)
        Me.cbPrint4Vel.Name = "cbPrint4Vel"
        Me.cbPrint4Vel.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbPrint4Vel.Properties.Appearance.Options.UseFont = True
        Me.cbPrint4Vel.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbPrint4Vel.Properties.Items.AddRange(New Object() {"1200", "2400", "4800", "9600", "19200", "38400", "57600", "115200"})
        Me.cbPrint4Vel.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbPrint4Vel.Size = New System.Drawing.Size(76, 21)
        Me.cbPrint4Vel.TabIndex = 8
        '
        'cbCOMPrint4
        '
        Me.cbCOMPrint4.Location = New System.Drawing.Point(81, 76)
        Me.cbCOMPrint4.Name = "cbCOMPrint4"
        Me.cbCOMPrint4.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCOMPrint4.Properties.Appearance.Options.UseFont = True
        Me.cbCOMPrint4.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbCOMPrint4.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbCOMPrint4.Size = New System.Drawing.Size(68, 21)
        Me.cbCOMPrint4.TabIndex = 7
        '
        'tbPrint5
        '
        Me.tbPrint5.Appearance.Header.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbPrint5.Appearance.Header.Options.UseFont = True
        Me.tbPrint5.Appearance.Header.Options.UseTextOptions = True
        Me.tbPrint5.Appearance.Header.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.tbPrint5.Controls.Add(Me.PnPrint5)
        Me.tbPrint5.Image = CType(resources.GetObject("tbPrint5.Image"), System.Drawing.Image)
        Me.tbPrint5.Name = "tbPrint5"
        Me.tbPrint5.Size = New System.Drawing.Size(544, 450)
        Me.tbPrint5.Text = "[Print 5]"
        '
        'PnPrint5
        '
        Me.PnPrint5.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PnPrint5.Controls.Add(Me.lbNumPerPrint5)
        Me.PnPrint5.Controls.Add(Me.ckDIN4Print5)
        Me.PnPrint5.Controls.Add(Me.btGrabarPrint5)
        Me.PnPrint5.Controls.Add(Me.lbNomPrint5)
        Me.PnPrint5.Controls.Add(Me.BtPrint5Test)
        Me.PnPrint5.Controls.Add(Me.txNomPrint5)
        Me.PnPrint5.Controls.Add(Me.lbPrint5CharsetCC)
        Me.PnPrint5.Controls.Add(Me.cbPrint5CC)
        Me.PnPrint5.Controls.Add(Me.cbPrint5Charset)
        Me.PnPrint5.Controls.Add(Me.txPrint5DLL)
        Me.PnPrint5.Controls.Add(Me.RDPrint5PuertoX)
        Me.PnPrint5.Controls.Add(Me.txPrint5OPOS)
        Me.PnPrint5.Controls.Add(Me.RDPrint5PuertoOPOS)
        Me.PnPrint5.Controls.Add(Me.RDPrint5PuertoDriver)
        Me.PnPrint5.Controls.Add(Me.cbDriverPrint5)
        Me.PnPrint5.Controls.Add(Me.RDPrint5PuertoLPT)
        Me.PnPrint5.Controls.Add(Me.cbLPTPrint5)
        Me.PnPrint5.Controls.Add(Me.RDPrint5PuertoCOM)
        Me.PnPrint5.Controls.Add(Me.cbPrint5CF)
        Me.PnPrint5.Controls.Add(Me.cbPrint5BitsP)
        Me.PnPrint5.Controls.Add(Me.cbPrint5BDatos)
        Me.PnPrint5.Controls.Add(Me.cbPrint5Paridad)
        Me.PnPrint5.Controls.Add(Me.cbPrint5Vel)
        Me.PnPrint5.Controls.Add(Me.cbCOMPrint5)
        Me.PnPrint5.Location = New System.Drawing.Point(5, 3)
        Me.PnPrint5.Name = "PnPrint5"
        Me.PnPrint5.Size = New System.Drawing.Size(531, 269)
        Me.PnPrint5.TabIndex = 5
        '
        'lbNumPerPrint5
        '
        Me.lbNumPerPrint5.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbNumPerPrint5.Appearance.Options.UseFont = True
        Me.lbNumPerPrint5.Location = New System.Drawing.Point(9, 249)
        Me.lbNumPerPrint5.Name = "lbNumPerPrint5"
        Me.lbNumPerPrint5.Size = New System.Drawing.Size(103, 14)
        Me.lbNumPerPrint5.TabIndex = 38
        Me.lbNumPerPrint5.Text = "[NumeroPeriferico]"
        '
        'ckDIN4Print5
        '
        Me.ckDIN4Print5.Location = New System.Drawing.Point(395, 169)
        Me.ckDIN4Print5.Name = "ckDIN4Print5"
        Me.ckDIN4Print5.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckDIN4Print5.Properties.Appearance.Options.UseFont = True
        Me.ckDIN4Print5.Properties.Caption = "Formato DIN4"
        Me.ckDIN4Print5.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckDIN4Print5.Size = New System.Drawing.Size(126, 21)
        Me.ckDIN4Print5.TabIndex = 32
        '
        'btGrabarPrint5
        '
        Me.btGrabarPrint5.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btGrabarPrint5.Appearance.Options.UseFont = True
        Me.btGrabarPrint5.Image = CType(resources.GetObject("btGrabarPrint5.Image"), System.Drawing.Image)
        Me.btGrabarPrint5.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        Me.btGrabarPrint5.Location = New System.Drawing.Point(351, 236)
        Me.btGrabarPrint5.Name = "btGrabarPrint5"
        Me.btGrabarPrint5.Size = New System.Drawing.Size(171, 31)
        Me.btGrabarPrint5.TabIndex = 30
        Me.btGrabarPrint5.Text = "[Grabar configuracion]"
        '
        'lbNomPrint5
        '
        Me.lbNomPrint5.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbNomPrint5.Appearance.Options.UseFont = True
        Me.lbNomPrint5.Location = New System.Drawing.Point(9, 11)
        Me.lbNomPrint5.Name = "lbNomPrint5"
        Me.lbNomPrint5.Size = New System.Drawing.Size(53, 14)
        Me.lbNomPrint5.TabIndex = 5
        Me.lbNomPrint5.Text = "[Nombre]"
        '
        'BtPrint5Test
        '
        Me.BtPrint5Test.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtPrint5Test.Appearance.Options.UseFont = True
        Me.BtPrint5Test.Image = CType(resources.GetObject("BtPrint5Test.Image"), System.Drawing.Image)
        Me.BtPrint5Test.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        Me.BtPrint5Test.Location = New System.Drawing.Point(168, 236)
        Me.BtPrint5Test.Name = "BtPrint5Test"
        Me.BtPrint5Test.Size = New System.Drawing.Size(171, 31)
        Me.BtPrint5Test.TabIndex = 9
        Me.BtPrint5Test.Text = "[Test de prueba]"
        '
        'txNomPrint5
        '
        Me.txNomPrint5.Location = New System.Drawing.Point(81, 6)
        Me.txNomPrint5.Name = "txNomPrint5"
        Me.txNomPrint5.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txNomPrint5.Properties.Appearance.Options.UseFont = True
        Me.txNomPrint5.Size = New System.Drawing.Size(159, 21)
        Me.txNomPrint5.TabIndex = 4
        '
        'lbPrint5CharsetCC
        '
        Me.lbPrint5CharsetCC.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPrint5CharsetCC.Appearance.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbPrint5CharsetCC.Appearance.Options.UseFont = True
        Me.lbPrint5CharsetCC.Appearance.Options.UseTextOptions = True
        Me.lbPrint5CharsetCC.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lbPrint5CharsetCC.Location = New System.Drawing.Point(260, 9)
        Me.lbPrint5CharsetCC.Name = "lbPrint5CharsetCC"
        Me.lbPrint5CharsetCC.Size = New System.Drawing.Size(161, 14)
        Me.lbPrint5CharsetCC.TabIndex = 29
        Me.lbPrint5CharsetCC.Text = "[Charset / Código de control]"
        '
        'cbPrint5CC
        '
        Me.cbPrint5CC.EditValue = "1"
        Me.cbPrint5CC.Location = New System.Drawing.Point(481, 4)
        Me.cbPrint5CC.Name = "cbPrint5CC"
        Me.cbPrint5CC.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbPrint5CC.Properties.Appearance.Options.UseFont = True
        Me.cbPrint5CC.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbPrint5CC.Properties.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6"})
        Me.cbPrint5CC.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbPrint5CC.Size = New System.Drawing.Size(40, 21)
        Me.cbPrint5CC.TabIndex = 28
        '
        'cbPrint5Charset
        '
        Me.cbPrint5Charset.EditValue = "1"
        Me.cbPrint5Charset.Location = New System.Drawing.Point(431, 4)
        Me.cbPrint5Charset.Name = "cbPrint5Charset"
        Me.cbPrint5Charset.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbPrint5Charset.Properties.Appearance.Options.UseFont = True
        Me.cbPrint5Charset.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbPrint5Charset.Properties.Items.AddRange(New Object() {"1", "2", "3", "4", "5"})
        Me.cbPrint5Charset.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbPrint5Charset.Size = New System.Drawing.Size(40, 21)
        Me.cbPrint5Charset.TabIndex = 27
        '
        'txPrint5DLL
        '
        Me.txPrint5DLL.EditValue = "METTLERTOLEDO"
        Me.txPrint5DLL.Location = New System.Drawing.Point(81, 139)
        Me.txPrint5DLL.Name = "txPrint5DLL"
        Me.txPrint5DLL.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txPrint5DLL.Properties.Appearance.Options.UseFont = True
        Me.txPrint5DLL.Size = New System.Drawing.Size(159, 21)
        Me.txPrint5DLL.TabIndex = 26
        '
        'RDPrint5PuertoX
        '
        Me.RDPrint5PuertoX.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RDPrint5PuertoX.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RDPrint5PuertoX.Location = New System.Drawing.Point(6, 142)
        Me.RDPrint5PuertoX.Name = "RDPrint5PuertoX"
        Me.RDPrint5PuertoX.Size = New System.Drawing.Size(68, 20)
        Me.RDPrint5PuertoX.TabIndex = 25
        Me.RDPrint5PuertoX.TabStop = True
        Me.RDPrint5PuertoX.Text = "DLL"
        Me.RDPrint5PuertoX.UseVisualStyleBackColor = True
        '
        'txPrint5OPOS
        '
        Me.txPrint5OPOS.EditValue = "DALBEBEX POSPRINTER"
        Me.txPrint5OPOS.Location = New System.Drawing.Point(81, 108)
        Me.txPrint5OPOS.Name = "txPrint5OPOS"
        Me.txPrint5OPOS.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txPrint5OPOS.Properties.Appearance.Options.UseFont = True
        Me.txPrint5OPOS.Size = New System.Drawing.Size(159, 21)
        Me.txPrint5OPOS.TabIndex = 24
        '
        'RDPrint5PuertoOPOS
        '
        Me.RDPrint5PuertoOPOS.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RDPrint5PuertoOPOS.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RDPrint5PuertoOPOS.Location = New System.Drawing.Point(6, 111)
        Me.RDPrint5PuertoOPOS.Name = "RDPrint5PuertoOPOS"
        Me.RDPrint5PuertoOPOS.Size = New System.Drawing.Size(68, 20)
        Me.RDPrint5PuertoOPOS.TabIndex = 23
        Me.RDPrint5PuertoOPOS.TabStop = True
        Me.RDPrint5PuertoOPOS.Text = "OPOS"
        Me.RDPrint5PuertoOPOS.UseVisualStyleBackColor = True
        '
        'RDPrint5PuertoDriver
        '
        Me.RDPrint5PuertoDriver.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RDPrint5PuertoDriver.Checked = True
        Me.RDPrint5PuertoDriver.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RDPrint5PuertoDriver.Location = New System.Drawing.Point(6, 48)
        Me.RDPrint5PuertoDriver.Name = "RDPrint5PuertoDriver"
        Me.RDPrint5PuertoDriver.Size = New System.Drawing.Size(68, 19)
        Me.RDPrint5PuertoDriver.TabIndex = 22
        Me.RDPrint5PuertoDriver.TabStop = True
        Me.RDPrint5PuertoDriver.Text = "Driver"
        Me.RDPrint5PuertoDriver.UseVisualStyleBackColor = True
        '
        'cbDriverPrint5
        '
        Me.cbDriverPrint5.Location = New System.Drawing.Point(81, 45)
        Me.cbDriverPrint5.Name = "cbDriverPrint5"
        Me.cbDriverPrint5.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbDriverPrint5.Properties.Appearance.Options.UseFont = True
        Me.cbDriverPrint5.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbDriverPrint5.Size = New System.Drawing.Size(440, 21)
        Me.cbDriverPrint5.TabIndex = 21
        '
        'RDPrint5PuertoLPT
        '
        Me.RDPrint5PuertoLPT.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RDPrint5PuertoLPT.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RDPrint5PuertoLPT.Location = New System.Drawing.Point(6, 173)
        Me.RDPrint5PuertoLPT.Name = "RDPrint5PuertoLPT"
        Me.RDPrint5PuertoLPT.Size = New System.Drawing.Size(68, 20)
        Me.RDPrint5PuertoLPT.TabIndex = 20
        Me.RDPrint5PuertoLPT.TabStop = True
        Me.RDPrint5PuertoLPT.Text = "LPT"
        Me.RDPrint5PuertoLPT.UseVisualStyleBackColor = True
        '
        'cbLPTPrint5
        '
        Me.cbLPTPrint5.Location = New System.Drawing.Point(81, 170)
        Me.cbLPTPrint5.Name = "cbLPTPrint5"
        Me.cbLPTPrint5.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbLPTPrint5.Properties.Appearance.Options.UseFont = True
        Me.cbLPTPrint5.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbLPTPrint5.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbLPTPrint5.Size = New System.Drawing.Size(68, 21)
        Me.cbLPTPrint5.TabIndex = 19
        '
        'RDPrint5PuertoCOM
        '
        Me.RDPrint5PuertoCOM.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RDPrint5PuertoCOM.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RDPrint5PuertoCOM.Location = New System.Drawing.Point(6, 80)
        Me.RDPrint5PuertoCOM.Name = "RDPrint5PuertoCOM"
        Me.RDPrint5PuertoCOM.Size = New System.Drawing.Size(68, 18)
        Me.RDPrint5PuertoCOM.TabIndex = 13
        Me.RDPrint5PuertoCOM.TabStop = True
        Me.RDPrint5PuertoCOM.Text = "COM"
        Me.RDPrint5PuertoCOM.UseVisualStyleBackColor = True
        '
        'cbPrint5CF
        '
        Me.cbPrint5CF.EditValue = "DSR/DTR"
        Me.cbPrint5CF.Location = New System.Drawing.Point(440, 75)
        Me.cbPrint5CF.Name = "cbPrint5CF"
        Me.cbPrint5CF.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbPrint5CF.Properties.Appearance.Options.UseFont = True
        Me.cbPrint5CF.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbPrint5CF.Properties.Items.AddRange(New Object() {"DSR/DTR", "CTS/RTS", "XON/XOFF", "None"})
        Me.cbPrint5CF.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbPrint5CF.Size = New System.Drawing.Size(81, 21)
        Me.cbPrint5CF.TabIndex = 12
        '
        'cbPrint5BitsP
        '
        Me.cbPrint5BitsP.EditValue = "1"
        Me.cbPrint5BitsP.Location = New System.Drawing.Point(381, 75)
        Me.cbPrint5BitsP.Name = "cbPrint5BitsP"
        Me.cbPrint5BitsP.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbPrint5BitsP.Properties.Appearance.Options.UseFont = True
        Me.cbPrint5BitsP.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbPrint5BitsP.Properties.Items.AddRange(New Object() {"1", "1.5", "2"})
        Me.cbPrint5BitsP.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbPrint5BitsP.Size = New System.Drawing.Size(52, 21)
        Me.cbPrint5BitsP.TabIndex = 11
        '
        'cbPrint5BDatos
        '
        Me.cbPrint5BDatos.EditValue = "8"
        Me.cbPrint5BDatos.Location = New System.Drawing.Point(319, 75)
        Me.cbPrint5BDatos.Name = "cbPrint5BDatos"
        Me.cbPrint5BDatos.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbPrint5BDatos.Properties.Appearance.Options.UseFont = True
        Me.cbPrint5BDatos.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbPrint5BDatos.Properties.Items.AddRange(New Object() {"4", "5", "6", "7", "8"})
        Me.cbPrint5BDatos.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbPrint5BDatos.Size = New System.Drawing.Size(54, 21)
        Me.cbPrint5BDatos.TabIndex = 10
        '
        'cbPrint5Paridad
        '
        Me.cbPrint5Paridad.EditValue = "N"
        Me.cbPrint5Paridad.Location = New System.Drawing.Point(257, 76)
        Me.cbPrint5Paridad.Name = "cbPrint5Paridad"
        Me.cbPrint5Paridad.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbPrint5Paridad.Properties.Appearance.Options.UseFont = True
        Me.cbPrint5Paridad.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbPrint5Paridad.Properties.Items.AddRange(New Object() {"E", "O", "N", "M", "S"})
        Me.cbPrint5Paridad.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbPrint5Paridad.Size = New System.Drawing.Size(54, 21)
        Me.cbPrint5Paridad.TabIndex = 9
        '
        'cbPrint5Vel
        '
        Me.cbPrint5Vel.EditValue = "9600"
        Me.cbPrint5Vel.Location = New System.Drawing.Point(175, 76)
        Me.cbPrint5Vel.Name = "cbPrint5Vel"
        Me.cbPrint5Vel.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbPrint5Vel.Properties.Appearance.Options.UseFont = True
        Me.cbPrint5Vel.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbPrint5Vel.Properties.Items.AddRange(New Object() {"1200", "2400", "4800", "9600", "19200", "38400", "57600", "115200"})
        Me.cbPrint5Vel.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbPrint5Vel.Size = New System.Drawing.Size(76, 21)
        Me.cbPrint5Vel.TabIndex = 8
        '
        'cbCOMPrint5
        '
        Me.cbCOMPrint5.Location = New System.Drawing.Point(81, 76)
        Me.cbCOMPrint5.Name = "cbCOMPrint5"
        Me.cbCOMPrint5.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCOMPrint5.Properties.Appearance.Options.UseFont = True
        Me.cbCOMPrint5.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbCOMPrint5.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbCOMPrint5.Size = New System.Drawing.Size(68, 21)
        Me.cbCOMPrint5.TabIndex = 7
        '
        'btSalir
        '
        Me.btSalir.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btSalir.Appearance.Options.UseFont = True
        Me.btSalir.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btSalir.Image = CType(resources.GetObject("btSalir.Image"), System.Drawing.Image)
        Me.btSalir.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        Me.btSalir.Location = New System.Drawing.Point(579, 474)
        Me.btSalir.Name = "btSalir"
        Me.btSalir.Size = New System.Drawing.Size(117, 31)
        Me.btSalir.TabIndex = 11
        Me.btSalir.Text = "[SALIR]"
        '
        'cbSecuenciaCajon
        '
        Me.cbSecuenciaCajon.Location = New System.Drawing.Point(81, 248)
        Me.cbSecuenciaCajon.Name = "cbSecuenciaCajon"
        Me.cbSecuenciaCajon.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbSecuenciaCajon.Properties.Appearance.Options.UseFont = True
        Me.cbSecuenciaCajon.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbSecuenciaCajon.Size = New System.Drawing.Size(159, 21)
        Me.cbSecuenciaCajon.TabIndex = 52
        '
        'frmPerifericos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(713, 513)
        Me.Controls.Add(Me.btSalir)
        Me.Controls.Add(Me.tbPerifericos)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmPerifericos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configuración de periféricos"
        Me.TopMost = True
        CType(Me.tbPerifericos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbPerifericos.ResumeLayout(False)
        Me.TbTickets.ResumeLayout(False)
        CType(Me.PNTicketsM, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PNTicketsM.ResumeLayout(False)

    End Sub

End Class
