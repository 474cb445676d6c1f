Partial Class frmPerifericos
    Inherits DevExpress.XtraEditors.XtraForm

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPerifericos))
        '
        'btConfAvVisor
        '
        Me.btConfAvVisor.Size = New System.Drawing.Size(142, 16)
        Me.btConfAvVisor.TabIndex = 32
        CType(Me.btConfAvVisor, System.Windows.Forms.Label).TabStop = True
        Me.btConfAvVisor.Text = "[Configuración manual]"
        '
        'btConfAvDoc
        '
        Me.btConfAvDoc.AutoSize = True
        Me.btConfAvDoc.Enabled = False
        Me.btConfAvDoc.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btConfAvDoc.Location = New System.Drawing.Point(388, 68)
        Me.btConfAvDoc.Name = "btConfAvDoc"
        Me.btConfAvDoc.Size = New System.Drawing.Size(142, 16)
        Me.btConfAvDoc.TabIndex = 31
        CType(Me.btConfAvDoc, System.Windows.Forms.Label).TabStop = True
        Me.btConfAvDoc.Text = "[Configuración manual]"
        '
        'btConfAvTk
        '
        Me.btConfAvTk.AutoSize = True
        Me.btConfAvTk.Enabled = False
        Me.btConfAvTk.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btConfAvTk.Location = New System.Drawing.Point(388, 24)
        Me.btConfAvTk.Name = "btConfAvTk"
        Me.btConfAvTk.Size = New System.Drawing.Size(142, 16)
        Me.btConfAvTk.TabIndex = 30
        CType(Me.btConfAvTk, System.Windows.Forms.Label).TabStop = True
        Me.btConfAvTk.Text = "[Configuración manual]"
        '
        'PiCjKO
        '
        Me.PiCjKO.EditValue = CType(resources.GetObject("PiCjKO.EditValue"), Object)
        Me.PiCjKO.Location = New System.Drawing.Point(349, 151)
        Me.PiCjKO.Name = "PiCjKO"
        Me.PiCjKO.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PiCjKO.Properties.Appearance.Options.UseBackColor = True
        Me.PiCjKO.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PiCjKO.Size = New System.Drawing.Size(35, 29)
        Me.PiCjKO.TabIndex = 29
        Me.PiCjKO.Visible = False
        '
        'PiViKO
        '
        Me.PiViKO.EditValue = CType(resources.GetObject("PiViKO.EditValue"), Object)
        Me.PiViKO.Location = New System.Drawing.Point(349, 107)
        Me.PiViKO.Name = "PiViKO"
        Me.PiViKO.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PiViKO.Properties.Appearance.Options.UseBackColor = True
        Me.PiViKO.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PiViKO.Size = New System.Drawing.Size(35, 29)
        Me.PiViKO.TabIndex = 28
        Me.PiViKO.Visible = False
        '
        'PiDocKO
        '
        Me.PiDocKO.EditValue = CType(resources.GetObject("PiDocKO.EditValue"), Object)
        Me.PiDocKO.Location = New System.Drawing.Point(350, 64)
        Me.PiDocKO.Name = "PiDocKO"
        Me.PiDocKO.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PiDocKO.Properties.Appearance.Options.UseBackColor = True
        Me.PiDocKO.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PiDocKO.Size = New System.Drawing.Size(35, 29)
        Me.PiDocKO.TabIndex = 27
        Me.PiDocKO.Visible = False
        '
        'PiTkKO
        '
        Me.PiTkKO.EditValue = CType(resources.GetObject("PiTkKO.EditValue"), Object)
        Me.PiTkKO.Location = New System.Drawing.Point(350, 20)
        Me.PiTkKO.Name = "PiTkKO"
        Me.PiTkKO.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PiTkKO.Properties.Appearance.Options.UseBackColor = True
        Me.PiTkKO.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PiTkKO.Size = New System.Drawing.Size(35, 29)
        Me.PiTkKO.TabIndex = 26
        Me.PiTkKO.Visible = False
        '
        'PiCjOk
        '
        Me.PiCjOk.EditValue = CType(resources.GetObject("PiCjOk.EditValue"), Object)
        Me.PiCjOk.Location = New System.Drawing.Point(346, 148)
        Me.PiCjOk.Name = "PiCjOk"
        Me.PiCjOk.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PiCjOk.Properties.Appearance.Options.UseBackColor = True
        Me.PiCjOk.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PiCjOk.Size = New System.Drawing.Size(35, 29)
        Me.PiCjOk.TabIndex = 25
        Me.PiCjOk.Visible = False
        '
        'PiViOk
        '
        Me.PiViOk.EditValue = CType(resources.GetObject("PiViOk.EditValue"), Object)
        Me.PiViOk.Location = New System.Drawing.Point(346, 104)
        Me.PiViOk.Name = "PiViOk"
        Me.PiViOk.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PiViOk.Properties.Appearance.Options.UseBackColor = True
        Me.PiViOk.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PiViOk.Size = New System.Drawing.Size(35, 29)
        Me.PiViOk.TabIndex = 24
        Me.PiViOk.Visible = False
        '
        'PiDocOk
        '
        Me.PiDocOk.EditValue = CType(resources.GetObject("PiDocOk.EditValue"), Object)
        Me.PiDocOk.Location = New System.Drawing.Point(347, 61)
        Me.PiDocOk.Name = "PiDocOk"
        Me.PiDocOk.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PiDocOk.Properties.Appearance.Options.UseBackColor = True
        Me.PiDocOk.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PiDocOk.Size = New System.Drawing.Size(35, 29)
        Me.PiDocOk.TabIndex = 23
        Me.PiDocOk.Visible = False
        '
        'PiTkOk
        '
        Me.PiTkOk.EditValue = CType(resources.GetObject("PiTkOk.EditValue"), Object)
        Me.PiTkOk.Location = New System.Drawing.Point(347, 18)
        Me.PiTkOk.Name = "PiTkOk"
        Me.PiTkOk.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PiTkOk.Properties.Appearance.Options.UseBackColor = True
        Me.PiTkOk.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PiTkOk.Size = New System.Drawing.Size(35, 29)
        Me.PiTkOk.TabIndex = 22
        Me.PiTkOk.Visible = False
        '
        'PbConf
        '
        Me.PbConf.Location = New System.Drawing.Point(33, 420)
        Me.PbConf.Name = "PbConf"
        Me.PbConf.Size = New System.Drawing.Size(497, 29)
        Me.PbConf.TabIndex = 21
        Me.PbConf.Visible = False
        '
        'btConfCajon
        '
        Me.btConfCajon.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btConfCajon.Appearance.Options.UseFont = True
        Me.btConfCajon.Enabled = False
        Me.btConfCajon.Image = CType(resources.GetObject("btConfCajon.Image"), System.Drawing.Image)
        Me.btConfCajon.ImageLocation = CType(1, DevExpress.XtraEditors.ImageLocation)
        Me.btConfCajon.Location = New System.Drawing.Point(231, 148)
        Me.btConfCajon.Name = "btConfCajon"
        Me.btConfCajon.Size = New System.Drawing.Size(114, 32)
        Me.btConfCajon.TabIndex = 19
        Me.btConfCajon.Text = "[Test de prueba]"
        '
        'btConfVisor
        '
        Me.btConfVisor.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btConfVisor.Appearance.Options.UseFont = True
        Me.btConfVisor.Enabled = False
        Me.btConfVisor.Image = CType(resources.GetObject("btConfVisor.Image"), System.Drawing.Image)
        Me.btConfVisor.ImageLocation = CType(1, DevExpress.XtraEditors.ImageLocation)
        Me.btConfVisor.Location = New System.Drawing.Point(231, 104)
        Me.btConfVisor.Name = "btConfVisor"
        Me.btConfVisor.Size = New System.Drawing.Size(114, 32)
        Me.btConfVisor.TabIndex = 16
        Me.btConfVisor.Text = "[Test de prueba]"
        '
        'btConfDoc
        '
        Me.btConfDoc.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btConfDoc.Appearance.Options.UseFont = True
        Me.btConfDoc.Enabled = False
        Me.btConfDoc.Image = CType(resources.GetObject("btConfDoc.Image"), System.Drawing.Image)
        Me.btConfDoc.ImageLocation = CType(1, DevExpress.XtraEditors.ImageLocation)
        Me.btConfDoc.Location = New System.Drawing.Point(231, 60)
        Me.btConfDoc.Name = "btConfDoc"
        Me.btConfDoc.Size = New System.Drawing.Size(114, 32)
        Me.btConfDoc.TabIndex = 13
        Me.btConfDoc.Text = "[Test de prueba]"
        '
        'btConfTickets
        '
        Me.btConfTickets.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btConfTickets.Appearance.Options.UseFont = True
        Me.btConfTickets.Enabled = False
        Me.btConfTickets.Image = CType(resources.GetObject("btConfTickets.Image"), System.Drawing.Image)
        Me.btConfTickets.ImageLocation = CType(1, DevExpress.XtraEditors.ImageLocation)
        Me.btConfTickets.Location = New System.Drawing.Point(231, 16)
        Me.btConfTickets.Name = "btConfTickets"
        Me.btConfTickets.Size = New System.Drawing.Size(114, 32)
        Me.btConfTickets.TabIndex = 10
        Me.btConfTickets.Text = "[Test]"
        '
        'TbDoc
        '
        Me.TbDoc.Appearance.Header.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TbDoc.Appearance.Header.Options.UseFont = True
        Me.TbDoc.Appearance.Header.Options.UseTextOptions = True
        Me.TbDoc.Appearance.Header.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.TbDoc.Controls.Add(Me.PNDocM)
        Me.TbDoc.Image = CType(resources.GetObject("TbDoc.Image"), System.Drawing.Image)
        Me.TbDoc.Name = "TbDoc"
        Me.TbDoc.Size = New System.Drawing.Size(544, 450)
        Me.TbDoc.Text = "Documentos"
        '
        'PNDocM
        '
        Me.PNDocM.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PNDocM.Controls.Add(Me.lbNumPerD)
        Me.PNDocM.Controls.Add(Me.btGrabarD)
        Me.PNDocM.Controls.Add(Me.BtDTest)
        Me.PNDocM.Controls.Add(Me.lbNombreD)
        Me.PNDocM.Controls.Add(Me.RDDPuertoDriver)
        Me.PNDocM.Controls.Add(Me.txNomD)
        Me.PNDocM.Controls.Add(Me.cbDriverDoc)
        Me.PNDocM.Location = New System.Drawing.Point(5, 3)
        Me.PNDocM.Name = "PNDocM"
        Me.PNDocM.Size = New System.Drawing.Size(531, 270)
        Me.PNDocM.TabIndex = 9
        '
        'lbNumPerD
        '
        Me.lbNumPerD.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbNumPerD.Appearance.Options.UseFont = True
        Me.lbNumPerD.Location = New System.Drawing.Point(9, 250)
        Me.lbNumPerD.Name = "lbNumPerD"
        Me.lbNumPerD.Size = New System.Drawing.Size(103, 14)
        Me.lbNumPerD.TabIndex = 35
        Me.lbNumPerD.Text = "[NumeroPeriferico]"
        '
        'btGrabarD
        '
        Me.btGrabarD.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btGrabarD.Appearance.Options.UseFont = True
        Me.btGrabarD.Image = CType(resources.GetObject("btGrabarD.Image"), System.Drawing.Image)
        Me.btGrabarD.ImageLocation = CType(1, DevExpress.XtraEditors.ImageLocation)
        Me.btGrabarD.Location = New System.Drawing.Point(351, 236)
        Me.btGrabarD.Name = "btGrabarD"
        Me.btGrabarD.Size = New System.Drawing.Size(171, 31)
        Me.btGrabarD.TabIndex = 31
        Me.btGrabarD.Text = "[Grabar configuracion]"
        '
        'BtDTest
        '
        Me.BtDTest.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtDTest.Appearance.Options.UseFont = True
        Me.BtDTest.Image = CType(resources.GetObject("BtDTest.Image"), System.Drawing.Image)
        Me.BtDTest.ImageLocation = CType(1, DevExpress.XtraEditors.ImageLocation)
        Me.BtDTest.Location = New System.Drawing.Point(168, 236)
        Me.BtDTest.Name = "BtDTest"
        Me.BtDTest.Size = New System.Drawing.Size(171, 31)
        Me.BtDTest.TabIndex = 12
        Me.BtDTest.Text = "[Test de prueba]"
        '
        'lbNombreD
        '
        Me.lbNombreD.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbNombreD.Appearance.Options.UseFont = True
        Me.lbNombreD.Location = New System.Drawing.Point(9, 11)
        Me.lbNombreD.Name = "lbNombreD"
        Me.lbNombreD.Size = New System.Drawing.Size(53, 14)
        Me.lbNombreD.TabIndex = 7
        Me.lbNombreD.Text = "[Nombre]"
        '
        'RDDPuertoDriver
        '
        Me.RDDPuertoDriver.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RDDPuertoDriver.Checked = True
        Me.RDDPuertoDriver.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RDDPuertoDriver.Location = New System.Drawing.Point(6, 48)
        Me.RDDPuertoDriver.Name = "RDDPuertoDriver"
        Me.RDDPuertoDriver.Size = New System.Drawing.Size(68, 19)
        Me.RDDPuertoDriver.TabIndex = 22
        Me.RDDPuertoDriver.TabStop = True
        Me.RDDPuertoDriver.Text = "Driver"
        Me.RDDPuertoDriver.UseVisualStyleBackColor = True
        '
        'txNomD
        '
        Me.txNomD.Location = New System.Drawing.Point(81, 6)
        Me.txNomD.Name = "txNomD"
        Me.txNomD.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txNomD.Properties.Appearance.Options.UseFont = True
        Me.txNomD.Size = New System.Drawing.Size(159, 21)
        Me.txNomD.TabIndex = 6
        '
        'cbDriverDoc
        '
        Me.cbDriverDoc.Location = New System.Drawing.Point(81, 45)
        Me.cbDriverDoc.Name = "cbDriverDoc"
        Me.cbDriverDoc.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbDriverDoc.Properties.Appearance.Options.UseFont = True
        Me.cbDriverDoc.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbDriverDoc.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbDriverDoc.Size = New System.Drawing.Size(440, 21)
        Me.cbDriverDoc.TabIndex = 21
        '
        'TbVisor
        '
        Me.TbVisor.Appearance.Header.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TbVisor.Appearance.Header.Options.UseFont = True
        Me.TbVisor.Appearance.Header.Options.UseTextOptions = True
        Me.TbVisor.Appearance.Header.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.TbVisor.Controls.Add(Me.PNVisorM)
        Me.TbVisor.Image = CType(resources.GetObject("TbVisor.Image"), System.Drawing.Image)
        Me.TbVisor.Name = "TbVisor"
        Me.TbVisor.Size = New System.Drawing.Size(544, 450)
        Me.TbVisor.Text = "Visor"
        '
        'PNVisorM
        '
        Me.PNVisorM.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PNVisorM.Controls.Add(Me.lbNumPerV)
        Me.PNVisorM.Controls.Add(Me.btGrabarV)
        Me.PNVisorM.Controls.Add(Me.BtVTest)
        Me.PNVisorM.Controls.Add(Me.lbVCharsetCC)
        Me.PNVisorM.Controls.Add(Me.lbNombreV)
        Me.PNVisorM.Controls.Add(Me.cbVCC)
        Me.PNVisorM.Controls.Add(Me.txNomV)
        Me.PNVisorM.Controls.Add(Me.cbVCharset)
        Me.PNVisorM.Controls.Add(Me.txVDLL)
        Me.PNVisorM.Controls.Add(Me.RDVPuertoX)
        Me.PNVisorM.Controls.Add(Me.txVOPOS)
        Me.PNVisorM.Controls.Add(Me.RDVPuertoOPOS)
        Me.PNVisorM.Controls.Add(Me.RDVPuertoDriver)
        Me.PNVisorM.Controls.Add(Me.cbDriverV)
        Me.PNVisorM.Controls.Add(Me.RDVPuertoLPT)
        Me.PNVisorM.Controls.Add(Me.cbLPTV)
        Me.PNVisorM.Controls.Add(Me.RDVPuertoCOM)
        Me.PNVisorM.Controls.Add(Me.cbVCF)
        Me.PNVisorM.Controls.Add(Me.cbVBitsP)
        Me.PNVisorM.Controls.Add(Me.cbVBDatos)
        Me.PNVisorM.Controls.Add(Me.cbVParidad)
        Me.PNVisorM.Controls.Add(Me.cbVVel)
        Me.PNVisorM.Controls.Add(Me.cbCOMV)
        Me.PNVisorM.Location = New System.Drawing.Point(5, 3)
        Me.PNVisorM.Name = "PNVisorM"
        Me.PNVisorM.Size = New System.Drawing.Size(531, 270)
        Me.PNVisorM.TabIndex = 13
        '
        'lbNumPerV
        '
        Me.lbNumPerV.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbNumPerV.Appearance.Options.UseFont = True
        Me.lbNumPerV.Location = New System.Drawing.Point(9, 250)
        Me.lbNumPerV.Name = "lbNumPerV"
        Me.lbNumPerV.Size = New System.Drawing.Size(103, 14)
        Me.lbNumPerV.TabIndex = 36
        Me.lbNumPerV.Text = "[NumeroPeriferico]"
        '
        'btGrabarV
        '
        Me.btGrabarV.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btGrabarV.Appearance.Options.UseFont = True
        Me.btGrabarV.Image = CType(resources.GetObject("btGrabarV.Image"), System.Drawing.Image)
        Me.btGrabarV.ImageLocation = CType(1, DevExpress.XtraEditors.ImageLocation)
        Me.btGrabarV.Location = New System.Drawing.Point(351, 236)
        Me.btGrabarV.Name = "btGrabarV"
        Me.btGrabarV.Size = New System.Drawing.Size(171, 31)
        Me.btGrabarV.TabIndex = 32
        Me.btGrabarV.Text = "[Grabar configuracion]"
        '
        'BtVTest
        '
        Me.BtVTest.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtVTest.Appearance.Options.UseFont = True
        Me.BtVTest.Image = CType(resources.GetObject("BtVTest.Image"), System.Drawing.Image)
        Me.BtVTest.ImageLocation = CType(1, DevExpress.XtraEditors.ImageLocation)
        Me.BtVTest.Location = New System.Drawing.Point(168, 236)
        Me.BtVTest.Name = "BtVTest"
        Me.BtVTest.Size = New System.Drawing.Size(171, 31)
        Me.BtVTest.TabIndex = 17
        Me.BtVTest.Text = "[Test de prueba]"
        '
        'lbVCharsetCC
        '
        Me.lbVCharsetCC.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbVCharsetCC.Appearance.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbVCharsetCC.Appearance.Options.UseFont = True
        Me.lbVCharsetCC.Appearance.Options.UseTextOptions = True
        Me.lbVCharsetCC.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lbVCharsetCC.Location = New System.Drawing.Point(260, 9)
        Me.lbVCharsetCC.Name = "lbVCharsetCC"
        Me.lbVCharsetCC.Size = New System.Drawing.Size(161, 14)
        Me.lbVCharsetCC.TabIndex = 29
        Me.lbVCharsetCC.Text = "[Charset / Código de control]"
        '
        'lbNombreV
        '
        Me.lbNombreV.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbNombreV.Appearance.Options.UseFont = True
        Me.lbNombreV.Location = New System.Drawing.Point(9, 11)
        Me.lbNombreV.Name = "lbNombreV"
        Me.lbNombreV.Size = New System.Drawing.Size(53, 14)
        Me.lbNombreV.TabIndex = 16
        Me.lbNombreV.Text = "[Nombre]"
        '
        'cbVCC
        '
        Me.cbVCC.EditValue = "2"
        Me.cbVCC.Location = New System.Drawing.Point(481, 4)
        Me.cbVCC.Name = "cbVCC"
        Me.cbVCC.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbVCC.Properties.Appearance.Options.UseFont = True
        Me.cbVCC.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbVCC.Properties.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6"})
        Me.cbVCC.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbVCC.Size = New System.Drawing.Size(40, 21)
        Me.cbVCC.TabIndex = 28
        '
        'txNomV
        '
        Me.txNomV.Location = New System.Drawing.Point(81, 6)
        Me.txNomV.Name = "txNomV"
        Me.txNomV.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txNomV.Properties.Appearance.Options.UseFont = True
        Me.txNomV.Size = New System.Drawing.Size(159, 21)
        Me.txNomV.TabIndex = 15
        '
        'cbVCharset
        '
        Me.cbVCharset.EditValue = "2"
        Me.cbVCharset.Location = New System.Drawing.Point(431, 4)
        Me.cbVCharset.Name = "cbVCharset"
        Me.cbVCharset.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbVCharset.Properties.Appearance.Options.UseFont = True
        Me.cbVCharset.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbVCharset.Properties.Items.AddRange(New Object() {"1", "2", "3", "4", "5"})
        Me.cbVCharset.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbVCharset.Size = New System.Drawing.Size(40, 21)
        Me.cbVCharset.TabIndex = 27
        '
        'txVDLL
        '
        Me.txVDLL.EditValue = "METTLERTOLEDO"
        Me.txVDLL.Location = New System.Drawing.Point(81, 139)
        Me.txVDLL.Name = "txVDLL"
        Me.txVDLL.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txVDLL.Properties.Appearance.Options.UseFont = True
        Me.txVDLL.Size = New System.Drawing.Size(159, 21)
        Me.txVDLL.TabIndex = 26
        '
        'RDVPuertoX
        '
        Me.RDVPuertoX.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RDVPuertoX.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RDVPuertoX.Location = New System.Drawing.Point(6, 142)
        Me.RDVPuertoX.Name = "RDVPuertoX"
        Me.RDVPuertoX.Size = New System.Drawing.Size(68, 20)
        Me.RDVPuertoX.TabIndex = 25
        Me.RDVPuertoX.TabStop = True
        Me.RDVPuertoX.Text = "DLL"
        Me.RDVPuertoX.UseVisualStyleBackColor = True
        '
        'txVOPOS
        '
        Me.txVOPOS.EditValue = "DALBEBEX DISPLAY"
        Me.txVOPOS.Location = New System.Drawing.Point(81, 108)
        Me.txVOPOS.Name = "txVOPOS"
        Me.txVOPOS.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txVOPOS.Properties.Appearance.Options.UseFont = True
        Me.txVOPOS.Size = New System.Drawing.Size(159, 21)
        Me.txVOPOS.TabIndex = 24
        '
        'RDVPuertoOPOS
        '
        Me.RDVPuertoOPOS.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RDVPuertoOPOS.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RDVPuertoOPOS.Location = New System.Drawing.Point(6, 111)
        Me.RDVPuertoOPOS.Name = "RDVPuertoOPOS"
        Me.RDVPuertoOPOS.Size = New System.Drawing.Size(68, 20)
        Me.RDVPuertoOPOS.TabIndex = 23
        Me.RDVPuertoOPOS.TabStop = True
        Me.RDVPuertoOPOS.Text = "OPOS"
        Me.RDVPuertoOPOS.UseVisualStyleBackColor = True
        '
        'RDVPuertoDriver
        '
        Me.RDVPuertoDriver.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RDVPuertoDriver.Checked = True
        Me.RDVPuertoDriver.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RDVPuertoDriver.Location = New System.Drawing.Point(6, 48)
        Me.RDVPuertoDriver.Name = "RDVPuertoDriver"
        Me.RDVPuertoDriver.Size = New System.Drawing.Size(68, 19)
        Me.RDVPuertoDriver.TabIndex = 22
        Me.RDVPuertoDriver.TabStop = True
        Me.RDVPuertoDriver.Text = "Driver"
        Me.RDVPuertoDriver.UseVisualStyleBackColor = True
        '
        'cbDriverV
        '
        Me.cbDriverV.Location = New System.Drawing.Point(81, 45)
        Me.cbDriverV.Name = "cbDriverV"
        Me.cbDriverV.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbDriverV.Properties.Appearance.Options.UseFont = True
        Me.cbDriverV.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbDriverV.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbDriverV.Size = New System.Drawing.Size(440, 21)
        Me.cbDriverV.TabIndex = 21
        '
        'RDVPuertoLPT
        '
        Me.RDVPuertoLPT.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RDVPuertoLPT.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RDVPuertoLPT.Location = New System.Drawing.Point(6, 173)
        Me.RDVPuertoLPT.Name = "RDVPuertoLPT"
        Me.RDVPuertoLPT.Size = New System.Drawing.Size(68, 20)
        Me.RDVPuertoLPT.TabIndex = 20
        Me.RDVPuertoLPT.TabStop = True
        Me.RDVPuertoLPT.Text = "LPT"
        Me.RDVPuertoLPT.UseVisualStyleBackColor = True
        '
        'cbLPTV
        '
        Me.cbLPTV.Location = New System.Drawing.Point(81, 170)
        Me.cbLPTV.Name = "cbLPTV"
        Me.cbLPTV.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbLPTV.Properties.Appearance.Options.UseFont = True
        Me.cbLPTV.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbLPTV.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbLPTV.Size = New System.Drawing.Size(68, 21)
        Me.cbLPTV.TabIndex = 19
        '
        'RDVPuertoCOM
        '
        Me.RDVPuertoCOM.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RDVPuertoCOM.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RDVPuertoCOM.Location = New System.Drawing.Point(6, 80)
        Me.RDVPuertoCOM.Name = "RDVPuertoCOM"
        Me.RDVPuertoCOM.Size = New System.Drawing.Size(68, 18)
        Me.RDVPuertoCOM.TabIndex = 13
        Me.RDVPuertoCOM.TabStop = True
        Me.RDVPuertoCOM.Text = "COM"
        Me.RDVPuertoCOM.UseVisualStyleBackColor = True
        '
        'cbVCF
        '
        Me.cbVCF.EditValue = "DSR/DTR"
        Me.cbVCF.Location = New System.Drawing.Point(440, 75)
        Me.cbVCF.Name = "cbVCF"
        Me.cbVCF.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbVCF.Properties.Appearance.Options.UseFont = True
        Me.cbVCF.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbVCF.Properties.Items.AddRange(New Object() {"DSR/DTR", "CTS/RTS", "XON/XOFF", "None"})
        Me.cbVCF.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbVCF.Size = New System.Drawing.Size(81, 21)
        Me.cbVCF.TabIndex = 12
        '
        'cbVBitsP
        '
        Me.cbVBitsP.EditValue = "1"
        Me.cbVBitsP.Location = New System.Drawing.Point(381, 75)
        Me.cbVBitsP.Name = "cbVBitsP"
        Me.cbVBitsP.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbVBitsP.Properties.Appearance.Options.UseFont = True
        Me.cbVBitsP.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbVBitsP.Properties.Items.AddRange(New Object() {"1", "1.5", "2"})
        Me.cbVBitsP.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbVBitsP.Size = New System.Drawing.Size(52, 21)
        Me.cbVBitsP.TabIndex = 11
        '
        'cbVBDatos
        '
        Me.cbVBDatos.EditValue = "8"
        Me.cbVBDatos.Location = New System.Drawing.Point(319, 75)
        Me.cbVBDatos.Name = "cbVBDatos"
        Me.cbVBDatos.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbVBDatos.Properties.Appearance.Options.UseFont = True
        Me.cbVBDatos.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbVBDatos.Properties.Items.AddRange(New Object() {"4", "5", "6", "7", "8"})
        Me.cbVBDatos.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbVBDatos.Size = New System.Drawing.Size(54, 21)
        Me.cbVBDatos.TabIndex = 10
        '
        'cbVParidad
        '
        Me.cbVParidad.EditValue = "N"
        Me.cbVParidad.Location = New System.Drawing.Point(257, 75)
        Me.cbVParidad.Name = "cbVParidad"
        Me.cbVParidad.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbVParidad.Properties.Appearance.Options.UseFont = True
        Me.cbVParidad.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbVParidad.Properties.Items.AddRange(New Object() {"E", "O", "N", "M", "S"})
        Me.cbVParidad.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbVParidad.Size = New System.Drawing.Size(54, 21)
        Me.cbVParidad.TabIndex = 9
        '
        'cbVVel
        '
        Me.cbVVel.EditValue = "9600"
        Me.cbVVel.Location = New System.Drawing.Point(175, 76)
        Me.cbVVel.Name = "cbVVel"
        Me.cbVVel.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbVVel.Properties.Appearance.Options.UseFont = True
        Me.cbVVel.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbVVel.Properties.Items.AddRange(New Object() {"1200", "2400", "4800", "9600", "19200", "38400", "57600", "115200"})
        Me.cbVVel.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbVVel.Size = New System.Drawing.Size(76, 21)
        Me.cbVVel.TabIndex = 8
        '
        'cbCOMV
        '
        Me.cbCOMV.Location = New System.Drawing.Point(81, 76)
        Me.cbCOMV.Name = "cbCOMV"
        Me.cbCOMV.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCOMV.Properties.Appearance.Options.UseFont = True
        Me.cbCOMV.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbCOMV.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbCOMV.Size = New System.Drawing.Size(68, 21)
        Me.cbCOMV.TabIndex = 7
        '
        'TbCajon
        '
        Me.TbCajon.Appearance.Header.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TbCajon.Appearance.Header.Options.UseFont = True
        Me.TbCajon.Appearance.Header.Options.UseImage = True
        Me.TbCajon.Appearance.Header.Options.UseTextOptions = True
        Me.TbCajon.Appearance.Header.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.TbCajon.Controls.Add(Me.PNCajonM)
        Me.TbCajon.Image = CType(resources.GetObject("TbCajon.Image"), System.Drawing.Image)
        Me.TbCajon.Name = "TbCajon"
        Me.TbCajon.Size = New System.Drawing.Size(544, 450)
        Me.TbCajon.Text = "Cajón"
        '
        'PNCajonM
        '
        Me.PNCajonM.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PNCajonM.Controls.Add(Me.cbSecuenciaCajon)
        Me.PNCajonM.Controls.Add(Me.lbSecuenciaCajon)
        Me.PNCajonM.Controls.Add(Me.txCIP)
        Me.PNCajonM.Controls.Add(Me.RDCPuertoIP)
        Me.PNCajonM.Controls.Add(Me.lbNumPerC)
        Me.PNCajonM.Controls.Add(Me.btGrabarC)
        Me.PNCajonM.Controls.Add(Me.BtCTest)
        Me.PNCajonM.Controls.Add(Me.lbCCharsetCC)
        Me.PNCajonM.Controls.Add(Me.txNomC)
        Me.PNCajonM.Controls.Add(Me.lbNombreC)
        Me.PNCajonM.Controls.Add(Me.cbCCC)
        Me.PNCajonM.Controls.Add(Me.cbCCharset)
        Me.PNCajonM.Controls.Add(Me.txCDLL)
        Me.PNCajonM.Controls.Add(Me.RDCPuertoX)
        Me.PNCajonM.Controls.Add(Me.txCOPOS)
        Me.PNCajonM.Controls.Add(Me.RDCPuertoOPOS)
        Me.PNCajonM.Controls.Add(Me.RDCPuertoDriver)
        Me.PNCajonM.Controls.Add(Me.cbDriverC)
        Me.PNCajonM.Controls.Add(Me.RDCPuertoLPT)
        Me.PNCajonM.Controls.Add(Me.cbLPTC)
        Me.PNCajonM.Controls.Add(Me.RDCPuertoCOM)
        Me.PNCajonM.Controls.Add(Me.cbCCF)
        Me.PNCajonM.Controls.Add(Me.cbCBitsP)
        Me.PNCajonM.Controls.Add(Me.cbCBDatos)
        Me.PNCajonM.Controls.Add(Me.cbCParidad)
        Me.PNCajonM.Controls.Add(Me.cbCVel)
        Me.PNCajonM.Controls.Add(Me.cbCOMC)
    End Sub

End Class
