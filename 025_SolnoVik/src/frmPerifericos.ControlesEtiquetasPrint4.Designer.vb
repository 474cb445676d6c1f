Partial Public Class frmPerifericos
    Inherits DevExpress.XtraEditors.XtraForm

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPerifericos))
        Me.cbBParidad.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbBParidad.Properties.Items.AddRange(New Object() {"E", "O", "N", "M", "S"})
        Me.cbBParidad.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbBParidad.Size = New System.Drawing.Size(54, 21)
        Me.cbBParidad.TabIndex = 9
        '
        'cbBVel
        '
        Me.cbBVel.EditValue = "9600"
        Me.cbBVel.Location = New System.Drawing.Point(175, 107)
        Me.cbBVel.Name = "cbBVel"
        Me.cbBVel.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbBVel.Properties.Appearance.Options.UseFont = True
        Me.cbBVel.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbBVel.Properties.Items.AddRange(New Object() {"1200", "2400", "4800", "9600", "19200", "38400", "57600", "115200"})
        Me.cbBVel.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbBVel.Size = New System.Drawing.Size(76, 21)
        Me.cbBVel.TabIndex = 8
        '
        'cbCOMB
        '
        Me.cbCOMB.Location = New System.Drawing.Point(81, 107)
        Me.cbCOMB.Name = "cbCOMB"
        Me.cbCOMB.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCOMB.Properties.Appearance.Options.UseFont = True
        Me.cbCOMB.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbCOMB.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbCOMB.Size = New System.Drawing.Size(68, 21)
        Me.cbCOMB.TabIndex = 7
        '
        'tbEtiquetas
        '
        Me.tbEtiquetas.Appearance.Header.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbEtiquetas.Appearance.Header.Options.UseFont = True
        Me.tbEtiquetas.Appearance.Header.Options.UseImage = True
        Me.tbEtiquetas.Appearance.Header.Options.UseTextOptions = True
        Me.tbEtiquetas.Appearance.Header.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.tbEtiquetas.Controls.Add(Me.PNEtiquetas)
        Me.tbEtiquetas.Image = CType(resources.GetObject("tbEtiquetas.Image"), System.Drawing.Image)
        Me.tbEtiquetas.Name = "tbEtiquetas"
        Me.tbEtiquetas.Size = New System.Drawing.Size(544, 450)
        Me.tbEtiquetas.Text = "Etiquetas"
        '
        'PNEtiquetas
        '
        Me.PNEtiquetas.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PNEtiquetas.Controls.Add(Me.lbNumPerE)
        Me.PNEtiquetas.Controls.Add(Me.lbModeloE)
        Me.PNEtiquetas.Controls.Add(Me.cbModeloE)
        Me.PNEtiquetas.Controls.Add(Me.ckDIN4Etiq)
        Me.PNEtiquetas.Controls.Add(Me.btGrabarE)
        Me.PNEtiquetas.Controls.Add(Me.lbNombreE)
        Me.PNEtiquetas.Controls.Add(Me.BtETest)
        Me.PNEtiquetas.Controls.Add(Me.txNomE)
        Me.PNEtiquetas.Controls.Add(Me.lbECharsetCC)
        Me.PNEtiquetas.Controls.Add(Me.cbECC)
        Me.PNEtiquetas.Controls.Add(Me.cbECharset)
        Me.PNEtiquetas.Controls.Add(Me.txEDLL)
        Me.PNEtiquetas.Controls.Add(Me.RDEPuertoX)
        Me.PNEtiquetas.Controls.Add(Me.txEOPOS)
        Me.PNEtiquetas.Controls.Add(Me.RDEPuertoOPOS)
        Me.PNEtiquetas.Controls.Add(Me.RDEPuertoDriver)
        Me.PNEtiquetas.Controls.Add(Me.cbDriverE)
        Me.PNEtiquetas.Controls.Add(Me.RDEPuertoLPT)
        Me.PNEtiquetas.Controls.Add(Me.cbLPTE)
        Me.PNEtiquetas.Controls.Add(Me.RDEPuertoCOM)
        Me.PNEtiquetas.Controls.Add(Me.cbECF)
        Me.PNEtiquetas.Controls.Add(Me.cbEBitsP)
        Me.PNEtiquetas.Controls.Add(Me.cbEBDatos)
        Me.PNEtiquetas.Controls.Add(Me.cbEParidad)
        Me.PNEtiquetas.Controls.Add(Me.cbEVel)
        Me.PNEtiquetas.Controls.Add(Me.cbCOME)
        Me.PNEtiquetas.Location = New System.Drawing.Point(5, 3)
        Me.PNEtiquetas.Name = "PNEtiquetas"
        Me.PNEtiquetas.Size = New System.Drawing.Size(531, 269)
        Me.PNEtiquetas.TabIndex = 3
        '
        'lbNumPerE
        '
        Me.lbNumPerE.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbNumPerE.Appearance.Options.UseFont = True
        Me.lbNumPerE.Location = New System.Drawing.Point(9, 248)
        Me.lbNumPerE.Name = "lbNumPerE"
        Me.lbNumPerE.Size = New System.Drawing.Size(103, 14)
        Me.lbNumPerE.TabIndex = 38
        Me.lbNumPerE.Text = "[NumeroPeriferico]"
        '
        'lbModeloE
        '
        Me.lbModeloE.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbModeloE.Appearance.Options.UseFont = True
        Me.lbModeloE.Location = New System.Drawing.Point(341, 199)
        Me.lbModeloE.Name = "lbModeloE"
        Me.lbModeloE.Size = New System.Drawing.Size(49, 14)
        Me.lbModeloE.TabIndex = 34
        Me.lbModeloE.Text = "[Modelo]"
        '
        'cbModeloE
        '
        Me.cbModeloE.Location = New System.Drawing.Point(396, 196)
        Me.cbModeloE.Name = "cbModeloE"
        Me.cbModeloE.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbModeloE.Properties.Appearance.Options.UseFont = True
        Me.cbModeloE.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbModeloE.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbModeloE.Size = New System.Drawing.Size(125, 21)
        Me.cbModeloE.TabIndex = 33
        '
        'ckDIN4Etiq
        '
        Me.ckDIN4Etiq.Location = New System.Drawing.Point(395, 169)
        Me.ckDIN4Etiq.Name = "ckDIN4Etiq"
        Me.ckDIN4Etiq.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckDIN4Etiq.Properties.Appearance.Options.UseFont = True
        Me.ckDIN4Etiq.Properties.Caption = "Formato DIN4"
        Me.ckDIN4Etiq.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckDIN4Etiq.Size = New System.Drawing.Size(126, 21)
        Me.ckDIN4Etiq.TabIndex = 32
        '
        'btGrabarE
        '
        Me.btGrabarE.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btGrabarE.Appearance.Options.UseFont = True
        Me.btGrabarE.Image = CType(resources.GetObject("btGrabarE.Image"), System.Drawing.Image)
        Me.btGrabarE.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter
        Me.btGrabarE.Location = New System.Drawing.Point(351, 236)
        Me.btGrabarE.Name = "btGrabarE"
        Me.btGrabarE.Size = New System.Drawing.Size(171, 31)
        Me.btGrabarE.TabIndex = 30
        Me.btGrabarE.Text = "[Grabar configuracion]"
        '
        'lbNombreE
        '
        Me.lbNombreE.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbNombreE.Appearance.Options.UseFont = True
        Me.lbNombreE.Location = New System.Drawing.Point(9, 11)
        Me.lbNombreE.Name = "lbNombreE"
        Me.lbNombreE.Size = New System.Drawing.Size(53, 14)
        Me.lbNombreE.TabIndex = 5
        Me.lbNombreE.Text = "[Nombre]"
        '
        'BtETest
        '
        Me.BtETest.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtETest.Appearance.Options.UseFont = True
        Me.BtETest.Image = CType(resources.GetObject("BtETest.Image"), System.Drawing.Image)
        Me.BtETest.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter
        Me.BtETest.Location = New System.Drawing.Point(168, 236)
        Me.BtETest.Name = "BtETest"
        Me.BtETest.Size = New System.Drawing.Size(171, 31)
        Me.BtETest.TabIndex = 9
        Me.BtETest.Text = "[Test de prueba]"
        '
        'txNomE
        '
        Me.txNomE.Location = New System.Drawing.Point(81, 6)
        Me.txNomE.Name = "txNomE"
        Me.txNomE.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txNomE.Properties.Appearance.Options.UseFont = True
        Me.txNomE.Size = New System.Drawing.Size(159, 21)
        Me.txNomE.TabIndex = 4
        '
        'lbECharsetCC
        '
        Me.lbECharsetCC.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbECharsetCC.Appearance.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbECharsetCC.Appearance.Options.UseFont = True
        Me.lbECharsetCC.Appearance.Options.UseTextOptions = True
        Me.lbECharsetCC.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lbECharsetCC.Location = New System.Drawing.Point(260, 9)
        Me.lbECharsetCC.Name = "lbECharsetCC"
        Me.lbECharsetCC.Size = New System.Drawing.Size(161, 14)
        Me.lbECharsetCC.TabIndex = 29
        Me.lbECharsetCC.Text = "[Charset / Código de control]"
        '
        'cbECC
        '
        Me.cbECC.EditValue = "1"
        Me.cbECC.Location = New System.Drawing.Point(481, 4)
        Me.cbECC.Name = "cbECC"
        Me.cbECC.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbECC.Properties.Appearance.Options.UseFont = True
        Me.cbECC.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbECC.Properties.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6"})
        Me.cbECC.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbECC.Size = New System.Drawing.Size(40, 21)
        Me.cbECC.TabIndex = 28
        '
        'cbECharset
        '
        Me.cbECharset.EditValue = "1"
        Me.cbECharset.Location = New System.Drawing.Point(431, 4)
        Me.cbECharset.Name = "cbECharset"
        Me.cbECharset.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbECharset.Properties.Appearance.Options.UseFont = True
        Me.cbECharset.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbECharset.Properties.Items.AddRange(New Object() {"1", "2", "3", "4", "5"})
        Me.cbECharset.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbECharset.Size = New System.Drawing.Size(40, 21)
        Me.cbECharset.TabIndex = 27
        '
        'txEDLL
        '
        Me.txEDLL.EditValue = "METTLERTOLEDO"
        Me.txEDLL.Location = New System.Drawing.Point(81, 139)
        Me.txEDLL.Name = "txEDLL"
        Me.txEDLL.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txEDLL.Properties.Appearance.Options.UseFont = True
        Me.txEDLL.Size = New System.Drawing.Size(159, 21)
        Me.txEDLL.TabIndex = 26
        '
        'RDEPuertoX
        '
        Me.RDEPuertoX.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RDEPuertoX.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RDEPuertoX.Location = New System.Drawing.Point(6, 142)
        Me.RDEPuertoX.Name = "RDEPuertoX"
        Me.RDEPuertoX.Size = New System.Drawing.Size(68, 20)
        Me.RDEPuertoX.TabIndex = 25
        Me.RDEPuertoX.TabStop = True
        Me.RDEPuertoX.Text = "DLL"
        Me.RDEPuertoX.UseVisualStyleBackColor = True
        '
        'txEOPOS
        '
        Me.txEOPOS.EditValue = "DALBEBEX POSPRINTER"
        Me.txEOPOS.Location = New System.Drawing.Point(81, 108)
        Me.txEOPOS.Name = "txEOPOS"
        Me.txEOPOS.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txEOPOS.Properties.Appearance.Options.UseFont = True
        Me.txEOPOS.Size = New System.Drawing.Size(159, 21)
        Me.txEOPOS.TabIndex = 24
        '
        'RDEPuertoOPOS
        '
        Me.RDEPuertoOPOS.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RDEPuertoOPOS.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RDEPuertoOPOS.Location = New System.Drawing.Point(6, 111)
        Me.RDEPuertoOPOS.Name = "RDEPuertoOPOS"
        Me.RDEPuertoOPOS.Size = New System.Drawing.Size(68, 20)
        Me.RDEPuertoOPOS.TabIndex = 23
        Me.RDEPuertoOPOS.TabStop = True
        Me.RDEPuertoOPOS.Text = "OPOS"
        Me.RDEPuertoOPOS.UseVisualStyleBackColor = True
        '
        'RDEPuertoDriver
        '
        Me.RDEPuertoDriver.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RDEPuertoDriver.Checked = True
        Me.RDEPuertoDriver.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RDEPuertoDriver.Location = New System.Drawing.Point(6, 48)
        Me.RDEPuertoDriver.Name = "RDEPuertoDriver"
        Me.RDEPuertoDriver.Size = New System.Drawing.Size(68, 19)
        Me.RDEPuertoDriver.TabIndex = 22
        Me.RDEPuertoDriver.TabStop = True
        Me.RDEPuertoDriver.Text = "Driver"
        Me.RDEPuertoDriver.UseVisualStyleBackColor = True
        '
        'cbDriverE
        '
        Me.cbDriverE.Location = New System.Drawing.Point(81, 45)
        Me.cbDriverE.Name = "cbDriverE"
        Me.cbDriverE.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbDriverE.Properties.Appearance.Options.UseFont = True
        Me.cbDriverE.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbDriverE.Size = New System.Drawing.Size(440, 21)
        Me.cbDriverE.TabIndex = 21
        '
        'RDEPuertoLPT
        '
        Me.RDEPuertoLPT.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RDEPuertoLPT.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RDEPuertoLPT.Location = New System.Drawing.Point(6, 173)
        Me.RDEPuertoLPT.Name = "RDEPuertoLPT"
        Me.RDEPuertoLPT.Size = New System.Drawing.Size(68, 20)
        Me.RDEPuertoLPT.TabIndex = 20
        Me.RDEPuertoLPT.TabStop = True
        Me.RDEPuertoLPT.Text = "LPT"
        Me.RDEPuertoLPT.UseVisualStyleBackColor = True
        '
        'cbLPTE
        '
        Me.cbLPTE.Location = New System.Drawing.Point(81, 170)
        Me.cbLPTE.Name = "cbLPTE"
        Me.cbLPTE.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbLPTE.Properties.Appearance.Options.UseFont = True
        Me.cbLPTE.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbLPTE.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbLPTE.Size = New System.Drawing.Size(68, 21)
        Me.cbLPTE.TabIndex = 19
        '
        'RDEPuertoCOM
        '
        Me.RDEPuertoCOM.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RDEPuertoCOM.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RDEPuertoCOM.Location = New System.Drawing.Point(6, 80)
        Me.RDEPuertoCOM.Name = "RDEPuertoCOM"
        Me.RDEPuertoCOM.Size = New System.Drawing.Size(68, 18)
        Me.RDEPuertoCOM.TabIndex = 13
        Me.RDEPuertoCOM.TabStop = True
        Me.RDEPuertoCOM.Text = "COM"
        Me.RDEPuertoCOM.UseVisualStyleBackColor = True
        '
        'cbECF
        '
        Me.cbECF.EditValue = "DSR/DTR"
        Me.cbECF.Location = New System.Drawing.Point(440, 75)
        Me.cbECF.Name = "cbECF"
        Me.cbECF.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbECF.Properties.Appearance.Options.UseFont = True
        Me.cbECF.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbECF.Properties.Items.AddRange(New Object() {"DSR/DTR", "CTS/RTS", "XON/XOFF", "None"})
        Me.cbECF.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbECF.Size = New System.Drawing.Size(81, 21)
        Me.cbECF.TabIndex = 12
        '
        'cbEBitsP
        '
        Me.cbEBitsP.EditValue = "1"
        Me.cbEBitsP.Location = New System.Drawing.Point(381, 75)
        Me.cbEBitsP.Name = "cbEBitsP"
        Me.cbEBitsP.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbEBitsP.Properties.Appearance.Options.UseFont = True
        Me.cbEBitsP.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbEBitsP.Properties.Items.AddRange(New Object() {"1", "1.5", "2"})
        Me.cbEBitsP.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbEBitsP.Size = New System.Drawing.Size(52, 21)
        Me.cbEBitsP.TabIndex = 11
        '
        'cbEBDatos
        '
        Me.cbEBDatos.EditValue = "8"
        Me.cbEBDatos.Location = New System.Drawing.Point(319, 75)
        Me.cbEBDatos.Name = "cbEBDatos"
        Me.cbEBDatos.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbEBDatos.Properties.Appearance.Options.UseFont = True
        Me.cbEBDatos.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbEBDatos.Properties.Items.AddRange(New Object() {"4", "5", "6", "7", "8"})
        Me.cbEBDatos.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbEBDatos.Size = New System.Drawing.Size(54, 21)
        Me.cbEBDatos.TabIndex = 10
        '
        'cbEParidad
        '
        Me.cbEParidad.EditValue = "N"
        Me.cbEParidad.Location = New System.Drawing.Point(257, 76)
        Me.cbEParidad.Name = "cbEParidad"
        Me.cbEParidad.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbEParidad.Properties.Appearance.Options.UseFont = True
        Me.cbEParidad.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbEParidad.Properties.Items.AddRange(New Object() {"E", "O", "N", "M", "S"})
        Me.cbEParidad.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbEParidad.Size = New System.Drawing.Size(54, 21)
        Me.cbEParidad.TabIndex = 9
        '
        'cbEVel
        '
        Me.cbEVel.EditValue = "9600"
        Me.cbEVel.Location = New System.Drawing.Point(175, 76)
        Me.cbEVel.Name = "cbEVel"
        Me.cbEVel.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbEVel.Properties.Appearance.Options.UseFont = True
        Me.cbEVel.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbEVel.Properties.Items.AddRange(New Object() {"1200", "2400", "4800", "9600", "19200", "38400", "57600", "115200"})
        Me.cbEVel.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbEVel.Size = New System.Drawing.Size(76, 21)
        Me.cbEVel.TabIndex = 8
        '
        'cbCOME
        '
        Me.cbCOME.Location = New System.Drawing.Point(81, 76)
        Me.cbCOME.Name = "cbCOME"
        Me.cbCOME.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCOME.Properties.Appearance.Options.UseFont = True
        Me.cbCOME.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbCOME.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbCOME.Size = New System.Drawing.Size(68, 21)
        Me.cbCOME.TabIndex = 7
        '
        'tbPrint4
        '
        Me.tbPrint4.Appearance.Header.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbPrint4.Appearance.Header.Options.UseFont = True
        Me.tbPrint4.Appearance.Header.Options.UseTextOptions = True
        Me.tbPrint4.Appearance.Header.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.tbPrint4.Controls.Add(Me.PnPrint4)
        Me.tbPrint4.Image = CType(resources.GetObject("tbPrint4.Image"), System.Drawing.Image)
        Me.tbPrint4.Name = "tbPrint4"
        Me.tbPrint4.Size = New System.Drawing.Size(544, 450)
        Me.tbPrint4.Text = "[Print 4]"
        '
        'PnPrint4
        '
        Me.PnPrint4.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PnPrint4.Controls.Add(Me.lbNumPerPrint4)
        Me.PnPrint4.Controls.Add(Me.ckDIN4Print4)
        Me.PnPrint4.Controls.Add(Me.btGrabarPrint4)
        Me.PnPrint4.Controls.Add(Me.lbNomPrint4)
        Me.PnPrint4.Controls.Add(Me.BtPrint4Test)
        Me.PnPrint4.Controls.Add(Me.txNomPrint4)
        Me.PnPrint4.Controls.Add(Me.lbPrint4CharsetCC)
        Me.PnPrint4.Controls.Add(Me.cbPrint4CC)
        Me.PnPrint4.Controls.Add(Me.cbPrint4Charset)
        Me.PnPrint4.Controls.Add(Me.txPrint4DLL)
        Me.PnPrint4.Controls.Add(Me.RDPrint4PuertoX)
        Me.PnPrint4.Controls.Add(Me.txPrint4OPOS)
        Me.PnPrint4.Controls.Add(Me.RDPrint4PuertoOPOS)
        Me.PnPrint4.Controls.Add(Me.RDPrint4PuertoDriver)
        Me.PnPrint4.Controls.Add(Me.cbDriverPrint4)
        Me.PnPrint4.Controls.Add(Me.RDPrint4PuertoLPT)
        Me.PnPrint4.Controls.Add(Me.cbLPTPrint4)
        Me.PnPrint4.Controls.Add(Me.RDPrint4PuertoCOM)
        Me.PnPrint4.Controls.Add(Me.cbPrint4CF)
        Me.PnPrint4.Controls.Add(Me.cbPrint4BitsP)
        Me.PnPrint4.Controls.Add(Me.cbPrint4BDatos)
        Me.PnPrint4.Controls.Add(Me.cbPrint4Paridad)
        Me.PnPrint4.Controls.Add(Me.cbPrint4Vel)
        Me.PnPrint4.Controls.Add(Me.cbCOMPrint4)
        Me.PnPrint4.Location = New System.Drawing.Point(5, 3)
        Me.PnPrint4.Name = "PnPrint4"
        Me.PnPrint4.Size = New System.Drawing.Size(531, 269)
        Me.PnPrint4.TabIndex = 4
        '
        'lbNumPerPrint4
        '
        Me.lbNumPerPrint4.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbNumPerPrint4.Appearance.Options.UseFont = True
        Me.lbNumPerPrint4.Location = New System.Drawing.Point(9, 250)
        Me.lbNumPerPrint4.Name = "lbNumPerPrint4"
        Me.lbNumPerPrint4.Size = New System.Drawing.Size(103, 14)
        Me.lbNumPerPrint4.TabIndex = 38
        Me.lbNumPerPrint4.Text = "[NumeroPeriferico]"
        '
        'ckDIN4Print4
        '
        Me.ckDIN4Print4.Location = New System.Drawing.Point(395, 169)
        Me.ckDIN4Print4.Name = "ckDIN4Print4"
        Me.ckDIN4Print4.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckDIN4Print4.Properties.Appearance.Options.UseFont = True
        Me.ckDIN4Print4.Properties.Caption = "Formato DIN4"
        Me.ckDIN4Print4.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckDIN4Print4.Size = New System.Drawing.Size(126, 21)
        Me.ckDIN4Print4.TabIndex = 32
        '
        'btGrabarPrint4
        '
        Me.btGrabarPrint4.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btGrabarPrint4.Appearance.Options.UseFont = True
        Me.btGrabarPrint4.Image = CType(resources.GetObject("btGrabarPrint4.Image"), System.Drawing.Image)
        Me.btGrabarPrint4.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter
        Me.btGrabarPrint4.Location = New System.Drawing.Point(351, 236)
        Me.btGrabarPrint4.Name = "btGrabarPrint4"
        Me.btGrabarPrint4.Size = New System.Drawing.Size(171, 31)
        Me.btGrabarPrint4.TabIndex = 30
        Me.btGrabarPrint4.Text = "[Grabar configuracion]"
        '
        'lbNomPrint4
        '
        Me.lbNomPrint4.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbNomPrint4.Appearance.Options.UseFont = True
        Me.lbNomPrint4.Location = New System.Drawing.Point(9, 11)
        Me.lbNomPrint4.Name = "lbNomPrint4"
        Me.lbNomPrint4.Size = New System.Drawing.Size(53, 14)
        Me.lbNomPrint4.TabIndex = 5
        Me.lbNomPrint4.Text = "[Nombre]"
        '
        'BtPrint4Test
        '
        Me.BtPrint4Test.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtPrint4Test.Appearance.Options.UseFont = True
        Me.BtPrint4Test.Image = CType(resources.GetObject("BtPrint4Test.Image"), System.Drawing.Image)
        Me.BtPrint4Test.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter
        Me.BtPrint4Test.Location = New System.Drawing.Point(168, 236)
        Me.BtPrint4Test.Name = "BtPrint4Test"
        Me.BtPrint4Test.Size = New System.Drawing.Size(171, 31)
        Me.BtPrint4Test.TabIndex = 9
        Me.BtPrint4Test.Text = "[Test de prueba]"
        '
        'txNomPrint4
        '
        Me.txNomPrint4.Location = New System.Drawing.Point(81, 6)
        Me.txNomPrint4.Name = "txNomPrint4"
        Me.txNomPrint4.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txNomPrint4.Properties.Appearance.Options.UseFont = True
        Me.txNomPrint4.Size = New System.Drawing.Size(159, 21)
        Me.txNomPrint4.TabIndex = 4
        '
        'lbPrint4CharsetCC
        '
        Me.lbPrint4CharsetCC.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPrint4CharsetCC.Appearance.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbPrint4CharsetCC.Appearance.Options.UseFont = True
        Me.lbPrint4CharsetCC.Appearance.Options.UseTextOptions = True
        Me.lbPrint4CharsetCC.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lbPrint4CharsetCC.Location = New System.Drawing.Point(260, 9)
        Me.lbPrint4CharsetCC.Name = "lbPrint4CharsetCC"
        Me.lbPrint4CharsetCC.Size = New System.Drawing.Size(161, 14)
        Me.lbPrint4CharsetCC.TabIndex = 29
        Me.lbPrint4CharsetCC.Text = "[Charset / Código de control]"
        '
        'cbPrint4CC
        '
        Me.cbPrint4CC.EditValue = "1"
        Me.cbPrint4CC.Location = New System.Drawing.Point(481, 4)
        Me.cbPrint4CC.Name = "cbPrint4CC"
        Me.cbPrint4CC.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbPrint4CC.Properties.Appearance.Options.UseFont = True
        Me.cbPrint4CC.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbPrint4CC.Properties.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6"})
        Me.cbPrint4CC.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbPrint4CC.Size = New System.Drawing.Size(40, 21)
        Me.cbPrint4CC.TabIndex = 28
        '
        'cbPrint4Charset
        '
        Me.cbPrint4Charset.EditValue = "1"
        Me.cbPrint4Charset.Location = New System.Drawing.Point(431, 4)
        Me.cbPrint4Charset.Name = "cbPrint4Charset"
        Me.cbPrint4Charset.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbPrint4Charset.Properties.Appearance.Options.UseFont = True
        Me.cbPrint4Charset.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbPrint4Charset.Properties.Items.AddRange(New Object() {"1", "2", "3", "4", "5"})
        Me.cbPrint4Charset.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbPrint4Charset.Size = New System.Drawing.Size(40, 21)
        Me.cbPrint4Charset.TabIndex = 27
        '
        'txPrint4DLL
        '
        Me.txPrint4DLL.EditValue = "METTLERTOLEDO"
        Me.txPrint4DLL.Location = New System.Drawing.Point(81, 139)
        Me.txPrint4DLL.Name = "txPrint4DLL"
        Me.txPrint4DLL.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txPrint4DLL.Properties.Appearance.Options.UseFont = True
        Me.txPrint4DLL.Size = New System.Drawing.Size(159, 21)
        Me.txPrint4DLL.TabIndex = 26
        '
        'RDPrint4PuertoX
        '
        Me.RDPrint4PuertoX.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RDPrint4PuertoX.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RDPrint4PuertoX.Location = New System.Drawing.Point(6, 142)
        Me.RDPrint4PuertoX.Name = "RDPrint4PuertoX"
        Me.RDPrint4PuertoX.Size = New System.Drawing.Size(68, 20)
        Me.RDPrint4PuertoX.TabIndex = 25
        Me.RDPrint4PuertoX.TabStop = True
        Me.RDPrint4PuertoX.Text = "DLL"
        Me.RDPrint4PuertoX.UseVisualStyleBackColor = True
        '
        'txPrint4OPOS
        '
        Me.txPrint4OPOS.EditValue = "DALBEBEX POSPRINTER"
        Me.txPrint4OPOS.Location = New System.Drawing.Point(81, 108)
        Me.txPrint4OPOS.Name = "txPrint4OPOS"
        Me.txPrint4OPOS.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txPrint4OPOS.Properties.Appearance.Options.UseFont = True
        Me.txPrint4OPOS.Size = New System.Drawing.Size(159, 21)
        Me.txPrint4OPOS.TabIndex = 24
        '
        'RDPrint4PuertoOPOS
        '
        Me.RDPrint4PuertoOPOS.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RDPrint4PuertoOPOS.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RDPrint4PuertoOPOS.Location = New System.Drawing.Point(6, 111)
        Me.RDPrint4PuertoOPOS.Name = "RDPrint4PuertoOPOS"
        Me.RDPrint4PuertoOPOS.Size = New System.Drawing.Size(68, 20)
        Me.RDPrint4PuertoOPOS.TabIndex = 23
        Me.RDPrint4PuertoOPOS.TabStop = True
        Me.RDPrint4PuertoOPOS.Text = "OPOS"
        Me.RDPrint4PuertoOPOS.UseVisualStyleBackColor = True
        '
        'RDPrint4PuertoDriver
        '
        Me.RDPrint4PuertoDriver.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RDPrint4PuertoDriver.Checked = True
        Me.RDPrint4PuertoDriver.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RDPrint4PuertoDriver.Location = New System.Drawing.Point(6, 48)
        Me.RDPrint4PuertoDriver.Name = "RDPrint4PuertoDriver"
        Me.RDPrint4PuertoDriver.Size = New System.Drawing.Size(68, 19)
        Me.RDPrint4PuertoDriver.TabIndex = 22
        Me.RDPrint4PuertoDriver.TabStop = True
        Me.RDPrint4PuertoDriver.Text = "Driver"
        Me.RDPrint4PuertoDriver.UseVisualStyleBackColor = True
        '
        'cbDriverPrint4
        '
        Me.cbDriverPrint4.Location = New System.Drawing.Point(81, 45)
        Me.cbDriverPrint4.Name = "cbDriverPrint4"
        Me.cbDriverPrint4.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbDriverPrint4.Properties.Appearance.Options.UseFont = True
        Me.cbDriverPrint4.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbDriverPrint4.Size = New System.Drawing.Size(440, 21)
        Me.cbDriverPrint4.TabIndex = 21
        '
        'RDPrint4PuertoLPT
        '
        Me.RDPrint4PuertoLPT.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RDPrint4PuertoLPT.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))

    End Sub

End Class
