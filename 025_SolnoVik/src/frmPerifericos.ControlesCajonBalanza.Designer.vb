Partial Class frmPerifericos
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPerifericos))
        '
        'PNCajonM
        '
        Me.PNCajonM.Location = New System.Drawing.Point(5, 3)
        Me.PNCajonM.Name = "PNCajonM"
        Me.PNCajonM.Size = New System.Drawing.Size(531, 333)
        Me.PNCajonM.TabIndex = 21
        '
        'lbSecuenciaCajon
        '
        Me.lbSecuenciaCajon.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSecuenciaCajon.Appearance.Options.UseFont = True
        Me.lbSecuenciaCajon.Location = New System.Drawing.Point(9, 251)
        Me.lbSecuenciaCajon.Name = "lbSecuenciaCajon"
        Me.lbSecuenciaCajon.Size = New System.Drawing.Size(40, 14)
        Me.lbSecuenciaCajon.TabIndex = 51
        Me.lbSecuenciaCajon.Text = "[Cajon]"
        '
        'txCIP
        '
        Me.txCIP.EditValue = "192.168.192.168"
        Me.txCIP.Location = New System.Drawing.Point(175, 196)
        Me.txCIP.Name = "txCIP"
        Me.txCIP.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCIP.Properties.Appearance.Options.UseFont = True
        Me.txCIP.Size = New System.Drawing.Size(136, 21)
        Me.txCIP.TabIndex = 39
        '
        'RDCPuertoIP
        '
        Me.RDCPuertoIP.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RDCPuertoIP.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RDCPuertoIP.Location = New System.Drawing.Point(6, 199)
        Me.RDCPuertoIP.Name = "RDCPuertoIP"
        Me.RDCPuertoIP.Size = New System.Drawing.Size(143, 22)
        Me.RDCPuertoIP.TabIndex = 38
        Me.RDCPuertoIP.TabStop = True
        Me.RDCPuertoIP.Text = "Epson TM-i Series"
        Me.RDCPuertoIP.UseVisualStyleBackColor = True
        '
        'lbNumPerC
        '
        Me.lbNumPerC.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbNumPerC.Appearance.Options.UseFont = True
        Me.lbNumPerC.Location = New System.Drawing.Point(15, 315)
        Me.lbNumPerC.Name = "lbNumPerC"
        Me.lbNumPerC.Size = New System.Drawing.Size(103, 14)
        Me.lbNumPerC.TabIndex = 37
        Me.lbNumPerC.Text = "[NumeroPeriferico]"
        '
        'btGrabarC
        '
        Me.btGrabarC.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btGrabarC.Appearance.Options.UseFont = True
        Me.btGrabarC.Image = CType(resources.GetObject("btGrabarC.Image"), System.Drawing.Image)
        Me.btGrabarC.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.btGrabarC.Location = New System.Drawing.Point(357, 299)
        Me.btGrabarC.Name = "btGrabarC"
        Me.btGrabarC.Size = New System.Drawing.Size(171, 31)
        Me.btGrabarC.TabIndex = 33
        Me.btGrabarC.Text = "[Grabar configuracion]"
        '
        'BtCTest
        '
        Me.BtCTest.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtCTest.Appearance.Options.UseFont = True
        Me.BtCTest.Image = CType(resources.GetObject("BtCTest.Image"), System.Drawing.Image)
        Me.BtCTest.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.BtCTest.Location = New System.Drawing.Point(174, 299)
        Me.BtCTest.Name = "BtCTest"
        Me.BtCTest.Size = New System.Drawing.Size(171, 31)
        Me.BtCTest.TabIndex = 25
        Me.BtCTest.Text = "[Test de prueba]"
        '
        'lbCCharsetCC
        '
        Me.lbCCharsetCC.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbCCharsetCC.Appearance.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbCCharsetCC.Appearance.Options.UseFont = True
        Me.lbCCharsetCC.Appearance.Options.UseTextOptions = True
        Me.lbCCharsetCC.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lbCCharsetCC.Location = New System.Drawing.Point(260, 9)
        Me.lbCCharsetCC.Name = "lbCCharsetCC"
        Me.lbCCharsetCC.Size = New System.Drawing.Size(161, 14)
        Me.lbCCharsetCC.TabIndex = 29
        Me.lbCCharsetCC.Text = "[Charset / Código de control]"
        '
        'txNomC
        '
        Me.txNomC.Location = New System.Drawing.Point(81, 6)
        Me.txNomC.Name = "txNomC"
        Me.txNomC.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txNomC.Properties.Appearance.Options.UseFont = True
        Me.txNomC.Size = New System.Drawing.Size(159, 21)
        Me.txNomC.TabIndex = 23
        '
        'lbNombreC
        '
        Me.lbNombreC.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbNombreC.Appearance.Options.UseFont = True
        Me.lbNombreC.Location = New System.Drawing.Point(9, 11)
        Me.lbNombreC.Name = "lbNombreC"
        Me.lbNombreC.Size = New System.Drawing.Size(53, 14)
        Me.lbNombreC.TabIndex = 24
        Me.lbNombreC.Text = "[Nombre]"
        '
        'cbCCC
        '
        Me.cbCCC.EditValue = "1"
        Me.cbCCC.Location = New System.Drawing.Point(481, 4)
        Me.cbCCC.Name = "cbCCC"
        Me.cbCCC.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCCC.Properties.Appearance.Options.UseFont = True
        Me.cbCCC.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbCCC.Properties.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6"})
        Me.cbCCC.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbCCC.Size = New System.Drawing.Size(40, 21)
        Me.cbCCC.TabIndex = 28
        '
        'cbCCharset
        '
        Me.cbCCharset.EditValue = "1"
        Me.cbCCharset.Location = New System.Drawing.Point(431, 4)
        Me.cbCCharset.Name = "cbCCharset"
        Me.cbCCharset.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCCharset.Properties.Appearance.Options.UseFont = True
        Me.cbCCharset.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbCCharset.Properties.Items.AddRange(New Object() {"1", "2", "3", "4", "5"})
        Me.cbCCharset.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbCCharset.Size = New System.Drawing.Size(40, 21)
        Me.cbCCharset.TabIndex = 27
        '
        'txCDLL
        '
        Me.txCDLL.EditValue = "METTLERTOLEDO"
        Me.txCDLL.Location = New System.Drawing.Point(81, 139)
        Me.txCDLL.Name = "txCDLL"
        Me.txCDLL.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCDLL.Properties.Appearance.Options.UseFont = True
        Me.txCDLL.Size = New System.Drawing.Size(159, 21)
        Me.txCDLL.TabIndex = 26
        '
        'RDCPuertoX
        '
        Me.RDCPuertoX.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RDCPuertoX.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RDCPuertoX.Location = New System.Drawing.Point(6, 142)
        Me.RDCPuertoX.Name = "RDCPuertoX"
        Me.RDCPuertoX.Size = New System.Drawing.Size(68, 20)
        Me.RDCPuertoX.TabIndex = 25
        Me.RDCPuertoX.TabStop = True
        Me.RDCPuertoX.Text = "DLL"
        Me.RDCPuertoX.UseVisualStyleBackColor = True
        '
        'txCOPOS
        '
        Me.txCOPOS.EditValue = "DALBEBEX CASHDRAWER"
        Me.txCOPOS.Location = New System.Drawing.Point(81, 108)
        Me.txCOPOS.Name = "txCOPOS"
        Me.txCOPOS.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txCOPOS.Properties.Appearance.Options.UseFont = True
        Me.txCOPOS.Size = New System.Drawing.Size(159, 21)
        Me.txCOPOS.TabIndex = 24
        '
        'RDCPuertoOPOS
        '
        Me.RDCPuertoOPOS.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RDCPuertoOPOS.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RDCPuertoOPOS.Location = New System.Drawing.Point(6, 111)
        Me.RDCPuertoOPOS.Name = "RDCPuertoOPOS"
        Me.RDCPuertoOPOS.Size = New System.Drawing.Size(68, 20)
        Me.RDCPuertoOPOS.TabIndex = 23
        Me.RDCPuertoOPOS.TabStop = True
        Me.RDCPuertoOPOS.Text = "OPOS"
        Me.RDCPuertoOPOS.UseVisualStyleBackColor = True
        '
        'RDCPuertoDriver
        '
        Me.RDCPuertoDriver.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RDCPuertoDriver.Checked = True
        Me.RDCPuertoDriver.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RDCPuertoDriver.Location = New System.Drawing.Point(6, 48)
        Me.RDCPuertoDriver.Name = "RDCPuertoDriver"
        Me.RDCPuertoDriver.Size = New System.Drawing.Size(68, 20)
        Me.RDCPuertoDriver.TabIndex = 22
        Me.RDCPuertoDriver.TabStop = True
        Me.RDCPuertoDriver.Text = "Driver"
        Me.RDCPuertoDriver.UseVisualStyleBackColor = True
        '
        'cbDriverC
        '
        Me.cbDriverC.Location = New System.Drawing.Point(81, 45)
        Me.cbDriverC.Name = "cbDriverC"
        Me.cbDriverC.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbDriverC.Properties.Appearance.Options.UseFont = True
        Me.cbDriverC.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbDriverC.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbDriverC.Size = New System.Drawing.Size(440, 21)
        Me.cbDriverC.TabIndex = 21
        '
        'RDCPuertoLPT
        '
        Me.RDCPuertoLPT.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RDCPuertoLPT.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RDCPuertoLPT.Location = New System.Drawing.Point(6, 173)
        Me.RDCPuertoLPT.Name = "RDCPuertoLPT"
        Me.RDCPuertoLPT.Size = New System.Drawing.Size(68, 18)
        Me.RDCPuertoLPT.TabIndex = 20
        Me.RDCPuertoLPT.TabStop = True
        Me.RDCPuertoLPT.Text = "LPT"
        Me.RDCPuertoLPT.UseVisualStyleBackColor = True
        '
        'cbLPTC
        '
        Me.cbLPTC.Location = New System.Drawing.Point(81, 170)
        Me.cbLPTC.Name = "cbLPTC"
        Me.cbLPTC.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbLPTC.Properties.Appearance.Options.UseFont = True
        Me.cbLPTC.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbLPTC.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbLPTC.Size = New System.Drawing.Size(68, 21)
        Me.cbLPTC.TabIndex = 19
        '
        'RDCPuertoCOM
        '
        Me.RDCPuertoCOM.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RDCPuertoCOM.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RDCPuertoCOM.Location = New System.Drawing.Point(6, 80)
        Me.RDCPuertoCOM.Name = "RDCPuertoCOM"
        Me.RDCPuertoCOM.Size = New System.Drawing.Size(68, 20)
        Me.RDCPuertoCOM.TabIndex = 13
        Me.RDCPuertoCOM.TabStop = True
        Me.RDCPuertoCOM.Text = "COM"
        Me.RDCPuertoCOM.UseVisualStyleBackColor = True
        '
        'cbCCF
        '
        Me.cbCCF.EditValue = "DSR/DTR"
        Me.cbCCF.Location = New System.Drawing.Point(440, 75)
        Me.cbCCF.Name = "cbCCF"
        Me.cbCCF.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCCF.Properties.Appearance.Options.UseFont = True
        Me.cbCCF.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbCCF.Properties.Items.AddRange(New Object() {"DSR/DTR", "CTS/RTS", "XON/XOFF", "None"})
        Me.cbCCF.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbCCF.Size = New System.Drawing.Size(81, 21)
        Me.cbCCF.TabIndex = 12
        '
        'cbCBitsP
        '
        Me.cbCBitsP.EditValue = "1"
        Me.cbCBitsP.Location = New System.Drawing.Point(381, 75)
        Me.cbCBitsP.Name = "cbCBitsP"
        Me.cbCBitsP.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCBitsP.Properties.Appearance.Options.UseFont = True
        Me.cbCBitsP.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbCBitsP.Properties.Items.AddRange(New Object() {"1", "1.5", "2"})
        Me.cbCBitsP.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbCBitsP.Size = New System.Drawing.Size(52, 21)
        Me.cbCBitsP.TabIndex = 11
        '
        'cbCBDatos
        '
        Me.cbCBDatos.EditValue = "8"
        Me.cbCBDatos.Location = New System.Drawing.Point(319, 75)
        Me.cbCBDatos.Name = "cbCBDatos"
        Me.cbCBDatos.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCBDatos.Properties.Appearance.Options.UseFont = True
        Me.cbCBDatos.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbCBDatos.Properties.Items.AddRange(New Object() {"4", "5", "6", "7", "8"})
        Me.cbCBDatos.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbCBDatos.Size = New System.Drawing.Size(54, 21)
        Me.cbCBDatos.TabIndex = 10
        '
        'cbCParidad
        '
        Me.cbCParidad.EditValue = "N"
        Me.cbCParidad.Location = New System.Drawing.Point(257, 75)
        Me.cbCParidad.Name = "cbCParidad"
        Me.cbCParidad.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCParidad.Properties.Appearance.Options.UseFont = True
        Me.cbCParidad.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbCParidad.Properties.Items.AddRange(New Object() {"E", "O", "N", "M", "S"})
        Me.cbCParidad.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbCParidad.Size = New System.Drawing.Size(54, 21)
        Me.cbCParidad.TabIndex = 9
        '
        'cbCVel
        '
        Me.cbCVel.EditValue = "9600"
        Me.cbCVel.Location = New System.Drawing.Point(175, 76)
        Me.cbCVel.Name = "cbCVel"
        Me.cbCVel.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCVel.Properties.Appearance.Options.UseFont = True
        Me.cbCVel.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbCVel.Properties.Items.AddRange(New Object() {"1200", "2400", "4800", "9600", "19200", "38400", "57600", "115200"})
        Me.cbCVel.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbCVel.Size = New System.Drawing.Size(76, 21)
        Me.cbCVel.TabIndex = 8
        '
        'cbCOMC
        '
        Me.cbCOMC.Location = New System.Drawing.Point(81, 76)
        Me.cbCOMC.Name = "cbCOMC"
        Me.cbCOMC.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCOMC.Properties.Appearance.Options.UseFont = True
        Me.cbCOMC.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbCOMC.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbCOMC.Size = New System.Drawing.Size(68, 21)
        Me.cbCOMC.TabIndex = 7
        '
        'tbBalanza
        '
        Me.tbBalanza.Appearance.Header.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbBalanza.Appearance.Header.Options.UseFont = True
        Me.tbBalanza.Appearance.Header.Options.UseImage = True
        Me.tbBalanza.Appearance.Header.Options.UseTextOptions = True
        Me.tbBalanza.Appearance.Header.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.tbBalanza.Controls.Add(Me.pnBalanza)
        Me.tbBalanza.Image = CType(resources.GetObject("tbBalanza.Image"), System.Drawing.Image)
        Me.tbBalanza.Name = "tbBalanza"
        Me.tbBalanza.Size = New System.Drawing.Size(544, 450)
        Me.tbBalanza.Text = "Balanza"
        '
        'pnBalanza
        '
        Me.pnBalanza.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnBalanza.Controls.Add(Me.lbNumPerB)
        Me.pnBalanza.Controls.Add(Me.cbModelo)
        Me.pnBalanza.Controls.Add(Me.lbModelo)
        Me.pnBalanza.Controls.Add(Me.btGrabarB)
        Me.pnBalanza.Controls.Add(Me.lbNombreB)
        Me.pnBalanza.Controls.Add(Me.txNomB)
        Me.pnBalanza.Controls.Add(Me.lbBCharsetCC)
        Me.pnBalanza.Controls.Add(Me.cbBCC)
        Me.pnBalanza.Controls.Add(Me.cbBCharset)
        Me.pnBalanza.Controls.Add(Me.txBDLL)
        Me.pnBalanza.Controls.Add(Me.RDBPuertoX)
        Me.pnBalanza.Controls.Add(Me.txBOPOS)
        Me.pnBalanza.Controls.Add(Me.RDBPuertoOPOS)
        Me.pnBalanza.Controls.Add(Me.RDBPuertoDriver)
        Me.pnBalanza.Controls.Add(Me.cbDriverB)
        Me.pnBalanza.Controls.Add(Me.RDBPuertoLPT)
        Me.pnBalanza.Controls.Add(Me.cbLPTB)
        Me.pnBalanza.Controls.Add(Me.RDBPuertoCOM)
        Me.pnBalanza.Controls.Add(Me.cbBCF)
        Me.pnBalanza.Controls.Add(Me.cbBBitsP)
        Me.pnBalanza.Controls.Add(Me.cbBBDatos)
        Me.pnBalanza.Controls.Add(Me.cbBParidad)
        Me.pnBalanza.Controls.Add(Me.cbBVel)
        Me.pnBalanza.Controls.Add(Me.cbCOMB)
        Me.pnBalanza.Location = New System.Drawing.Point(5, 3)
        Me.pnBalanza.Name = "pnBalanza"
        Me.pnBalanza.Size = New System.Drawing.Size(531, 270)
        Me.pnBalanza.TabIndex = 3
        '
        'lbNumPerB
        '
        Me.lbNumPerB.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbNumPerB.Appearance.Options.UseFont = True
        Me.lbNumPerB.Location = New System.Drawing.Point(9, 250)
        Me.lbNumPerB.Name = "lbNumPerB"
        Me.lbNumPerB.Size = New System.Drawing.Size(103, 14)
        Me.lbNumPerB.TabIndex = 38
        Me.lbNumPerB.Text = "[NumeroPeriferico]"
        '
        'cbModelo
        '
        Me.cbModelo.Location = New System.Drawing.Point(81, 45)
        Me.cbModelo.Name = "cbModelo"
        Me.cbModelo.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbModelo.Properties.Appearance.Options.UseFont = True
        Me.cbModelo.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbModelo.Properties.Items.AddRange(New Object() {"DALBEBEX.C-122", "DALBEBEX L", "DATAPROCESS", "EPELSA", "CAMPESA-DINA", "TEC SL", "MOBBA", "AVERY", "BIZERBA"})
        Me.cbModelo.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbModelo.Size = New System.Drawing.Size(159, 21)
        Me.cbModelo.TabIndex = 32
        '
        'lbModelo
        '
        Me.lbModelo.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbModelo.Appearance.Options.UseFont = True
        Me.lbModelo.Location = New System.Drawing.Point(9, 52)
        Me.lbModelo.Name = "lbModelo"
        Me.lbModelo.Size = New System.Drawing.Size(49, 14)
        Me.lbModelo.TabIndex = 31
        Me.lbModelo.Text = "[Modelo]"
        '
        'btGrabarB
        '
        Me.btGrabarB.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btGrabarB.Appearance.Options.UseFont = True
        Me.btGrabarB.Image = CType(resources.GetObject("btGrabarB.Image"), System.Drawing.Image)
        Me.btGrabarB.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.btGrabarB.Location = New System.Drawing.Point(351, 236)
        Me.btGrabarB.Name = "btGrabarB"
        Me.btGrabarB.Size = New System.Drawing.Size(171, 31)
        Me.btGrabarB.TabIndex = 30
        Me.btGrabarB.Text = "[Grabar configuracion]"
        '
        'lbNombreB
        '
        Me.lbNombreB.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbNombreB.Appearance.Options.UseFont = True
        Me.lbNombreB.Location = New System.Drawing.Point(9, 11)
        Me.lbNombreB.Name = "lbNombreB"
        Me.lbNombreB.Size = New System.Drawing.Size(53, 14)
        Me.lbNombreB.TabIndex = 5
        Me.lbNombreB.Text = "[Nombre]"
        '
        'txNomB
        '
        Me.txNomB.Location = New System.Drawing.Point(81, 6)
        Me.txNomB.Name = "txNomB"
        Me.txNomB.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txNomB.Properties.Appearance.Options.UseFont = True
        Me.txNomB.Size = New System.Drawing.Size(159, 21)
        Me.txNomB.TabIndex = 4
        '
        'lbBCharsetCC
        '
        Me.lbBCharsetCC.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbBCharsetCC.Appearance.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbBCharsetCC.Appearance.Options.UseFont = True
        Me.lbBCharsetCC.Appearance.Options.UseTextOptions = True
        Me.lbBCharsetCC.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lbBCharsetCC.Location = New System.Drawing.Point(260, 9)
        Me.lbBCharsetCC.Name = "lbBCharsetCC"
        Me.lbBCharsetCC.Size = New System.Drawing.Size(161, 14)
        Me.lbBCharsetCC.TabIndex = 29
        Me.lbBCharsetCC.Text = "[Charset / Código de control]"
        '
        'cbBCC
        '
        Me.cbBCC.EditValue = "1"
        Me.cbBCC.Location = New System.Drawing.Point(481, 4)
        Me.cbBCC.Name = "cbBCC"
        Me.cbBCC.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbBCC.Properties.Appearance.Options.UseFont = True
        Me.cbBCC.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbBCC.Properties.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6"})
        Me.cbBCC.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbBCC.Size = New System.Drawing.Size(40, 21)
        Me.cbBCC.TabIndex = 28
        '
        'cbBCharset
        '
        Me.cbBCharset.EditValue = "1"
        Me.cbBCharset.Location = New System.Drawing.Point(431, 4)
        Me.cbBCharset.Name = "cbBCharset"
        Me.cbBCharset.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbBCharset.Properties.Appearance.Options.UseFont = True
        Me.cbBCharset.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbBCharset.Properties.Items.AddRange(New Object() {"1", "2", "3", "4", "5"})
        Me.cbBCharset.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbBCharset.Size = New System.Drawing.Size(40, 21)
        Me.cbBCharset.TabIndex = 27
        '
        'txBDLL
        '
        Me.txBDLL.EditValue = "METTLERTOLEDO"
        Me.txBDLL.Location = New System.Drawing.Point(81, 170)
        Me.txBDLL.Name = "txBDLL"
        Me.txBDLL.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txBDLL.Properties.Appearance.Options.UseFont = True
        Me.txBDLL.Size = New System.Drawing.Size(159, 21)
        Me.txBDLL.TabIndex = 26
        '
        'RDBPuertoX
        '
        Me.RDBPuertoX.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RDBPuertoX.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RDBPuertoX.Location = New System.Drawing.Point(6, 173)
        Me.RDBPuertoX.Name = "RDBPuertoX"
        Me.RDBPuertoX.Size = New System.Drawing.Size(68, 20)
        Me.RDBPuertoX.TabIndex = 25
        Me.RDBPuertoX.TabStop = True
        Me.RDBPuertoX.Text = "DLL"
        Me.RDBPuertoX.UseVisualStyleBackColor = True
        '
        'txBOPOS
        '
        Me.txBOPOS.EditValue = "DALBEBEX POSPRINTER"
        Me.txBOPOS.Location = New System.Drawing.Point(81, 139)
        Me.txBOPOS.Name = "txBOPOS"
        Me.txBOPOS.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txBOPOS.Properties.Appearance.Options.UseFont = True
        Me.txBOPOS.Size = New System.Drawing.Size(159, 21)
        Me.txBOPOS.TabIndex = 24
        '
        'RDBPuertoOPOS
        '
        Me.RDBPuertoOPOS.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RDBPuertoOPOS.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RDBPuertoOPOS.Location = New System.Drawing.Point(6, 142)
        Me.RDBPuertoOPOS.Name = "RDBPuertoOPOS"
        Me.RDBPuertoOPOS.Size = New System.Drawing.Size(68, 20)
        Me.RDBPuertoOPOS.TabIndex = 23
        Me.RDBPuertoOPOS.TabStop = True
        Me.RDBPuertoOPOS.Text = "OPOS"
        Me.RDBPuertoOPOS.UseVisualStyleBackColor = True
        '
        'RDBPuertoDriver
        '
        Me.RDBPuertoDriver.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RDBPuertoDriver.Checked = True
        Me.RDBPuertoDriver.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RDBPuertoDriver.Location = New System.Drawing.Point(6, 79)
        Me.RDBPuertoDriver.Name = "RDBPuertoDriver"
        Me.RDBPuertoDriver.Size = New System.Drawing.Size(68, 19)
        Me.RDBPuertoDriver.TabIndex = 22
        Me.RDBPuertoDriver.TabStop = True
        Me.RDBPuertoDriver.Text = "Driver"
        Me.RDBPuertoDriver.UseVisualStyleBackColor = True
        '
        'cbDriverB
        '
        Me.cbDriverB.Location = New System.Drawing.Point(81, 77)
        Me.cbDriverB.Name = "cbDriverB"
        Me.cbDriverB.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbDriverB.Properties.Appearance.Options.UseFont = True
        Me.cbDriverB.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbDriverB.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbDriverB.Size = New System.Drawing.Size(440, 21)
        Me.cbDriverB.TabIndex = 21
        '
        'RDBPuertoLPT
        '
        Me.RDBPuertoLPT.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RDBPuertoLPT.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RDBPuertoLPT.Location = New System.Drawing.Point(6, 204)
        Me.RDBPuertoLPT.Name = "RDBPuertoLPT"
        Me.RDBPuertoLPT.Size = New System.Drawing.Size(68, 20)
        Me.RDBPuertoLPT.TabIndex = 20
        Me.RDBPuertoLPT.TabStop = True
        Me.RDBPuertoLPT.Text = "LPT"
        Me.RDBPuertoLPT.UseVisualStyleBackColor = True
        '
        'cbLPTB
        '
        Me.cbLPTB.Location = New System.Drawing.Point(81, 201)
        Me.cbLPTB.Name = "cbLPTB"
        Me.cbLPTB.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbLPTB.Properties.Appearance.Options.UseFont = True
        Me.cbLPTB.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbLPTB.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbLPTB.Size = New System.Drawing.Size(68, 21)
        Me.cbLPTB.TabIndex = 19
        '
        'RDBPuertoCOM
        '
        Me.RDBPuertoCOM.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RDBPuertoCOM.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RDBPuertoCOM.Location = New System.Drawing.Point(6, 111)
        Me.RDBPuertoCOM.Name = "RDBPuertoCOM"
        Me.RDBPuertoCOM.Size = New System.Drawing.Size(68, 18)
        Me.RDBPuertoCOM.TabIndex = 13
        Me.RDBPuertoCOM.TabStop = True
        Me.RDBPuertoCOM.Text = "COM"
        Me.RDBPuertoCOM.UseVisualStyleBackColor = True
        '
        'cbBCF
        '
        Me.cbBCF.EditValue = "DSR/DTR"
        Me.cbBCF.Location = New System.Drawing.Point(440, 106)
        Me.cbBCF.Name = "cbBCF"
        Me.cbBCF.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbBCF.Properties.Appearance.Options.UseFont = True
        Me.cbBCF.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbBCF.Properties.Items.AddRange(New Object() {"DSR/DTR", "CTS/RTS", "XON/XOFF", "None"})
        Me.cbBCF.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbBCF.Size = New System.Drawing.Size(81, 21)
        Me.cbBCF.TabIndex = 12
        '
        'cbBBitsP
        '
        Me.cbBBitsP.EditValue = "1"
        Me.cbBBitsP.Location = New System.Drawing.Point(381, 106)
        Me.cbBBitsP.Name = "cbBBitsP"
        Me.cbBBitsP.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbBBitsP.Properties.Appearance.Options.UseFont = True
        Me.cbBBitsP.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbBBitsP.Properties.Items.AddRange(New Object() {"1", "1.5", "2"})
        Me.cbBBitsP.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbBBitsP.Size = New System.Drawing.Size(52, 21)
        Me.cbBBitsP.TabIndex = 11
        '
        'cbBBDatos
        '
        Me.cbBBDatos.EditValue = "8"
        Me.cbBBDatos.Location = New System.Drawing.Point(319, 106)
        Me.cbBBDatos.Name = "cbBBDatos"
        Me.cbBBDatos.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbBBDatos.Properties.Appearance.Options.UseFont = True
        Me.cbBBDatos.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbBBDatos.Properties.Items.AddRange(New Object() {"4", "5", "6", "7", "8"})
        Me.cbBBDatos.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbBBDatos.Size = New System.Drawing.Size(54, 21)
        Me.cbBBDatos.TabIndex = 10
        '
        'cbBParidad
        '
        Me.cbBParidad.EditValue = "N"
        Me.cbBParidad.Location = New System.Drawing.Point(257, 107)
        Me.cbBParidad.Name = "cbBParidad"
        Me.cbBParidad.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbBParidad.Properties.Appearance.Options.UseFont = True
    End Sub
End Class
