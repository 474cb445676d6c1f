Imports TelviZa.Win.Controls
Imports CynoRex.Helpers

Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraGrid.Views.Base

Partial Public Class frmSeleccionClientes
    Inherits DevExpress.XtraEditors.XtraForm
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart3()
        Me.lbApellidos.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.PiTel2.EditValue = Imagenes._24x24_General_Mobil_png
        Me.PiTel2.Location = New System.Drawing.Point(370, 137)
        Me.PiTel2.Name = "PiTel2"
        Me.PiTel2.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PiTel2.Properties.Appearance.Options.UseBackColor = True
        Me.PiTel2.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PiTel2.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Zoom
        Me.PiTel2.Size = New System.Drawing.Size(24, 24)
        Me.PiTel2.TabIndex = 83
        Me.txtDomicilioFicha.Control = Nothing
        Me.txtDomicilioFicha.EnterMoveNextControl = True
        Me.txtDomicilioFicha.Location = New System.Drawing.Point(87, 83)
        Me.txtDomicilioFicha.Name = "txtDomicilioFicha"
        Me.txtDomicilioFicha.Properties.ActivarMayusculas = False
        Me.txtDomicilioFicha.Properties.AllowSpaces = True
        Me.txtDomicilioFicha.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.None
        Me.txtDomicilioFicha.Properties.HighlightText = True
        Me.txtDomicilioFicha.Properties.MaxLength = 50
        Me.txtDomicilioFicha.Properties.ReadOnly = True
        Me.txtDomicilioFicha.Properties.TouchScreenKeyboard = False
        Me.txtDomicilioFicha.Size = New System.Drawing.Size(276, 20)
        Me.txtDomicilioFicha.TabIndex = 14
        Me.PiTel1.EditValue = Imagenes._24x24_General_Mobil_png
        Me.PiTel1.Location = New System.Drawing.Point(188, 137)
        Me.PiTel1.Name = "PiTel1"
        Me.PiTel1.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PiTel1.Properties.Appearance.Options.UseBackColor = True
        Me.PiTel1.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PiTel1.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Zoom
        Me.PiTel1.Size = New System.Drawing.Size(24, 24)
        Me.PiTel1.TabIndex = 82
        Me.txtNIFFicha.Control = Nothing
        Me.txtNIFFicha.EnterMoveNextControl = True
        Me.txtNIFFicha.Location = New System.Drawing.Point(276, 5)
        Me.txtNIFFicha.Name = "txtNIFFicha"
        Me.txtNIFFicha.Properties.ActivarMayusculas = False
        Me.txtNIFFicha.Properties.AllowSpaces = True
        Me.txtNIFFicha.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.Alphanumeric
        Me.txtNIFFicha.Properties.HighlightText = True
        Me.txtNIFFicha.Properties.MaxLength = 25
        Me.txtNIFFicha.Properties.ReadOnly = True
        Me.txtNIFFicha.Properties.TouchScreenKeyboard = False
        Me.txtNIFFicha.Size = New System.Drawing.Size(89, 20)
        Me.txtNIFFicha.TabIndex = 4
        Me.lblNotasFicha.Location = New System.Drawing.Point(3, 212)
        Me.lblNotasFicha.Name = "lblNotasFicha"
        Me.lblNotasFicha.Size = New System.Drawing.Size(76, 17)
        Me.lblNotasFicha.TabIndex = 37
        Me.lblNotasFicha.Text = "Notas"
        Me.lblNotasFicha.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cbTipo.Location = New System.Drawing.Point(404, 5)
        Me.cbTipo.Name = "cbTipo"
        Me.cbTipo.Properties.Appearance.BackColor = System.Drawing.Color.White
        Me.cbTipo.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTipo.Properties.Appearance.Options.UseBackColor = True
        Me.cbTipo.Properties.Appearance.Options.UseFont = True
        Me.cbTipo.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTipo.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbTipo.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTipo.Properties.ReadOnly = True
        Me.cbTipo.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbTipo.Size = New System.Drawing.Size(140, 20)
        Me.cbTipo.TabIndex = 6
        Me.txtCodigoPostalFicha.Control = Nothing
        Me.txtCodigoPostalFicha.EnterMoveNextControl = True
        Me.txtCodigoPostalFicha.Location = New System.Drawing.Point(87, 109)
        Me.txtCodigoPostalFicha.Name = "txtCodigoPostalFicha"
        Me.txtCodigoPostalFicha.Properties.ActivarMayusculas = False
        Me.txtCodigoPostalFicha.Properties.AllowSpaces = True
        Me.txtCodigoPostalFicha.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.Alphanumeric
        Me.txtCodigoPostalFicha.Properties.HighlightText = True
        Me.txtCodigoPostalFicha.Properties.MaxLength = 10
        Me.txtCodigoPostalFicha.Properties.ReadOnly = True
        Me.txtCodigoPostalFicha.Properties.TouchScreenKeyboard = False
        Me.txtCodigoPostalFicha.Size = New System.Drawing.Size(97, 20)
        Me.txtCodigoPostalFicha.TabIndex = 20
        Me.lbTipo.Location = New System.Drawing.Point(375, 7)
        Me.lbTipo.Name = "lbTipo"
        Me.lbTipo.Size = New System.Drawing.Size(36, 18)
        Me.lbTipo.TabIndex = 5
        Me.lbTipo.Text = "Tipo"
        Me.lbTipo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblRazonSocialFicha.Location = New System.Drawing.Point(3, 59)
        Me.lblRazonSocialFicha.Name = "lblRazonSocialFicha"
        Me.lblRazonSocialFicha.Size = New System.Drawing.Size(80, 23)
        Me.lblRazonSocialFicha.TabIndex = 11
        Me.lblRazonSocialFicha.Text = "Razón Social"
        Me.lblRazonSocialFicha.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtRazonSocialFicha.Control = Nothing
        Me.txtRazonSocialFicha.EnterMoveNextControl = True
        Me.txtRazonSocialFicha.Location = New System.Drawing.Point(87, 57)
        Me.txtRazonSocialFicha.Name = "txtRazonSocialFicha"
        Me.txtRazonSocialFicha.Properties.ActivarMayusculas = False
        Me.txtRazonSocialFicha.Properties.AllowSpaces = True
        Me.txtRazonSocialFicha.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.None
        Me.txtRazonSocialFicha.Properties.HighlightText = True
        Me.txtRazonSocialFicha.Properties.MaxLength = 50
        Me.txtRazonSocialFicha.Properties.ReadOnly = True
        Me.txtRazonSocialFicha.Properties.TouchScreenKeyboard = False
        Me.txtRazonSocialFicha.Size = New System.Drawing.Size(456, 20)
        Me.txtRazonSocialFicha.TabIndex = 12
        Me.lblIVAFicha.Location = New System.Drawing.Point(3, 189)
        Me.lblIVAFicha.Name = "lblIVAFicha"
        Me.lblIVAFicha.Size = New System.Drawing.Size(79, 13)
        Me.lblIVAFicha.TabIndex = 33
        Me.lblIVAFicha.Text = "IVA"
        Me.lblIVAFicha.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtEmail2Ficha.Control = Nothing
        Me.txtEmail2Ficha.EnterMoveNextControl = True
        Me.txtEmail2Ficha.Location = New System.Drawing.Point(364, 163)
        Me.txtEmail2Ficha.Name = "txtEmail2Ficha"
        Me.txtEmail2Ficha.Properties.ActivarMayusculas = False
        Me.txtEmail2Ficha.Properties.AllowSpaces = True
        Me.txtEmail2Ficha.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.None
        Me.txtEmail2Ficha.Properties.HighlightText = True
        Me.txtEmail2Ficha.Properties.MaxLength = 50
        Me.txtEmail2Ficha.Properties.ReadOnly = True
        Me.txtEmail2Ficha.Properties.TouchScreenKeyboard = False
        Me.txtEmail2Ficha.Size = New System.Drawing.Size(180, 20)
        Me.txtEmail2Ficha.TabIndex = 32
        Me.chkVentasConIVAIncluidoFicha.Location = New System.Drawing.Point(87, 186)
        Me.chkVentasConIVAIncluidoFicha.Name = "chkVentasConIVAIncluidoFicha"
        Me.chkVentasConIVAIncluidoFicha.Properties.AllowFocused = False
        Me.chkVentasConIVAIncluidoFicha.Properties.Caption = "Ventas con IVA incluído"
        Me.chkVentasConIVAIncluidoFicha.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.chkVentasConIVAIncluidoFicha.Properties.ReadOnly = True
        Me.chkVentasConIVAIncluidoFicha.Size = New System.Drawing.Size(180, 19)
        Me.chkVentasConIVAIncluidoFicha.TabIndex = 34
        Me.lbEmail2.Location = New System.Drawing.Point(276, 165)
        Me.lbEmail2.Name = "lbEmail2"
        Me.lbEmail2.Size = New System.Drawing.Size(52, 17)
        Me.lbEmail2.TabIndex = 31
        Me.lbEmail2.Text = "Email 2"
        Me.lbEmail2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtPorDescuento1Ficha.Control = Nothing
        Me.txtPorDescuento1Ficha.EditValue = "0"
        Me.txtPorDescuento1Ficha.Enabled = False
        Me.txtPorDescuento1Ficha.EnterMoveNextControl = True
        Me.txtPorDescuento1Ficha.Location = New System.Drawing.Point(87, 381)
        Me.txtPorDescuento1Ficha.Name = "txtPorDescuento1Ficha"
        Me.txtPorDescuento1Ficha.Properties.AllowNegatives = False
        Me.txtPorDescuento1Ficha.Properties.Appearance.Options.UseTextOptions = True
        Me.txtPorDescuento1Ficha.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txtPorDescuento1Ficha.Properties.CaptionTouchScreen = My.Resources.RUM.frmSeleccionMesa_Grid_Col_Capacidad_GEN
        Me.txtPorDescuento1Ficha.Properties.HighlightText = True
        Me.txtPorDescuento1Ficha.Properties.Mask.EditMask = "d0"
        Me.txtPorDescuento1Ficha.Properties.Mask.UseMaskAsDisplayFormat = True
        Me.txtPorDescuento1Ficha.Properties.TouchScreenKeyboard = False
        Me.txtPorDescuento1Ficha.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPorDescuento1Ficha.Size = New System.Drawing.Size(37, 20)
        Me.txtPorDescuento1Ficha.TabIndex = 40
        Me.txtNotasFicha.Control = Nothing
        Me.txtNotasFicha.EnterMoveNextControl = True
        Me.txtNotasFicha.Location = New System.Drawing.Point(87, 211)
        Me.txtNotasFicha.Name = "txtNotasFicha"
        Me.txtNotasFicha.Properties.ActivarMayusculas = False
        Me.txtNotasFicha.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.None
        Me.txtNotasFicha.Properties.HighlightText = True
        Me.txtNotasFicha.Properties.TouchScreenKeyboard = False
        Me.txtNotasFicha.Size = New System.Drawing.Size(456, 162)
        Me.txtNotasFicha.TabIndex = 38
        Me.lbCPFicha.Location = New System.Drawing.Point(3, 112)
        Me.lbCPFicha.Name = "lbCPFicha"
        Me.lbCPFicha.Size = New System.Drawing.Size(76, 17)
        Me.lbCPFicha.TabIndex = 19
        Me.lbCPFicha.Text = "Código Postal"
        Me.lbCPFicha.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbEmail.Location = New System.Drawing.Point(3, 163)
        Me.lbEmail.Name = "lbEmail"
        Me.lbEmail.Size = New System.Drawing.Size(76, 17)
        Me.lbEmail.TabIndex = 29
        Me.lbEmail.Text = "Email 1"
        Me.lbEmail.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkRecargoEnElIVAFicha.Location = New System.Drawing.Point(401, 188)
        Me.chkRecargoEnElIVAFicha.Name = "chkRecargoEnElIVAFicha"
        Me.chkRecargoEnElIVAFicha.Properties.AllowFocused = False
        Me.chkRecargoEnElIVAFicha.Properties.Caption = "RecargoEquivalencia"
        Me.chkRecargoEnElIVAFicha.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.chkRecargoEnElIVAFicha.Properties.ReadOnly = True
        Me.chkRecargoEnElIVAFicha.Size = New System.Drawing.Size(144, 19)
        Me.chkRecargoEnElIVAFicha.TabIndex = 36
        Me.txtEmail1Ficha.Control = Nothing
        Me.txtEmail1Ficha.EnterMoveNextControl = True
        Me.txtEmail1Ficha.Location = New System.Drawing.Point(87, 161)
        Me.txtEmail1Ficha.Name = "txtEmail1Ficha"
        Me.txtEmail1Ficha.Properties.ActivarMayusculas = False
        Me.txtEmail1Ficha.Properties.AllowSpaces = True
        Me.txtEmail1Ficha.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.None
        Me.txtEmail1Ficha.Properties.HighlightText = True
        Me.txtEmail1Ficha.Properties.MaxLength = 50
        Me.txtEmail1Ficha.Properties.ReadOnly = True
        Me.txtEmail1Ficha.Properties.TouchScreenKeyboard = False
        Me.txtEmail1Ficha.Size = New System.Drawing.Size(180, 20)
        Me.txtEmail1Ficha.TabIndex = 30
        Me.chkExentoDeIVAFicha.Location = New System.Drawing.Point(276, 188)
        Me.chkExentoDeIVAFicha.Name = "chkExentoDeIVAFicha"
        Me.chkExentoDeIVAFicha.Properties.AllowFocused = False
        Me.chkExentoDeIVAFicha.Properties.Caption = "Exento de IVA"
        Me.chkExentoDeIVAFicha.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.chkExentoDeIVAFicha.Properties.ReadOnly = True
        Me.chkExentoDeIVAFicha.Size = New System.Drawing.Size(103, 19)
        Me.chkExentoDeIVAFicha.TabIndex = 35
        Me.lblNIFFicha.Location = New System.Drawing.Point(212, 7)
        Me.lblNIFFicha.Name = "lblNIFFicha"
        Me.lblNIFFicha.Size = New System.Drawing.Size(58, 18)
        Me.lblNIFFicha.TabIndex = 3
        Me.lblNIFFicha.Text = "NIF"
        Me.lblNIFFicha.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtFaxFicha.Control = Nothing
        Me.txtFaxFicha.EnterMoveNextControl = True
        Me.txtFaxFicha.Location = New System.Drawing.Point(452, 137)
        Me.txtFaxFicha.Name = "txtFaxFicha"
        Me.txtFaxFicha.Properties.ActivarMayusculas = False
        Me.txtFaxFicha.Properties.AllowSpaces = True
        Me.txtFaxFicha.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.None
        Me.txtFaxFicha.Properties.HighlightText = True
        Me.txtFaxFicha.Properties.MaxLength = 25
        Me.txtFaxFicha.Properties.ReadOnly = True
        Me.txtFaxFicha.Properties.TouchScreenKeyboard = False
        Me.txtFaxFicha.Size = New System.Drawing.Size(92, 20)
        Me.txtFaxFicha.TabIndex = 28
        Me.lblPoblacionFicha.Location = New System.Drawing.Point(212, 108)
        Me.lblPoblacionFicha.Name = "lblPoblacionFicha"
        Me.lblPoblacionFicha.Size = New System.Drawing.Size(63, 25)
        Me.lblPoblacionFicha.TabIndex = 21
        Me.lblPoblacionFicha.Text = "Población"
        Me.lblPoblacionFicha.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblFaxFicha.Location = New System.Drawing.Point(408, 139)
        Me.lblFaxFicha.Name = "lblFaxFicha"
        Me.lblFaxFicha.Size = New System.Drawing.Size(36, 17)
        Me.lblFaxFicha.TabIndex = 27
        Me.lblFaxFicha.Text = "Fax"
        Me.lblFaxFicha.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtPoblacionFicha.Control = Nothing
        Me.txtPoblacionFicha.EnterMoveNextControl = True
        Me.txtPoblacionFicha.Location = New System.Drawing.Point(276, 111)
        Me.txtPoblacionFicha.Name = "txtPoblacionFicha"
        Me.txtPoblacionFicha.Properties.ActivarMayusculas = False
        Me.txtPoblacionFicha.Properties.AllowSpaces = True
        Me.txtPoblacionFicha.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.None
        Me.txtPoblacionFicha.Properties.HighlightText = True
        Me.txtPoblacionFicha.Properties.MaxLength = 50
        Me.txtPoblacionFicha.Properties.ReadOnly = True
        Me.txtPoblacionFicha.Properties.TouchScreenKeyboard = False
        Me.txtPoblacionFicha.Size = New System.Drawing.Size(269, 20)
        Me.txtPoblacionFicha.TabIndex = 22
        Me.txtTelefono2Ficha.Control = Nothing
        Me.txtTelefono2Ficha.EnterMoveNextControl = True
        Me.txtTelefono2Ficha.Location = New System.Drawing.Point(276, 137)
        Me.txtTelefono2Ficha.Name = "txtTelefono2Ficha"
        Me.txtTelefono2Ficha.Properties.ActivarMayusculas = False
        Me.txtTelefono2Ficha.Properties.AllowSpaces = True
        Me.txtTelefono2Ficha.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.None
        Me.txtTelefono2Ficha.Properties.HighlightText = True
        Me.txtTelefono2Ficha.Properties.MaxLength = 25
        Me.txtTelefono2Ficha.Properties.ReadOnly = True
        Me.txtTelefono2Ficha.Properties.TouchScreenKeyboard = False
        Me.txtTelefono2Ficha.Size = New System.Drawing.Size(89, 20)
        Me.txtTelefono2Ficha.TabIndex = 26
        Me.lblTelefono2Ficha.Location = New System.Drawing.Point(211, 136)
        Me.lblTelefono2Ficha.Name = "lblTelefono2Ficha"
        Me.lblTelefono2Ficha.Size = New System.Drawing.Size(66, 23)
        Me.lblTelefono2Ficha.TabIndex = 25
        Me.lblTelefono2Ficha.Text = "Telephone 2"
        Me.lblTelefono2Ficha.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.tbExtras.Controls.Add(Me.PiLupaRel2)
        Me.tbExtras.Controls.Add(Me.PiLupaRel1)
        Me.tbExtras.Controls.Add(Me.lbRelacionado2)
        Me.tbExtras.Controls.Add(Me.txRel2)
        Me.tbExtras.Controls.Add(Me.lbRelacionado1)
        Me.tbExtras.Controls.Add(Me.txRel1)
        Me.tbExtras.Controls.Add(Me.ckBool3)
        Me.tbExtras.Controls.Add(Me.ckBool2)
        Me.tbExtras.Controls.Add(Me.meObs3)
        Me.tbExtras.Controls.Add(Me.meObs2)
        Me.tbExtras.Controls.Add(Me.ckBool1)
        Me.tbExtras.Controls.Add(Me.meObs1)
        Me.tbExtras.Controls.Add(Me.seAcum3)
        Me.tbExtras.Controls.Add(Me.seAcum2)
        Me.tbExtras.Controls.Add(Me.seAcum1)
        Me.tbExtras.Controls.Add(Me.lbAcum3)
        Me.tbExtras.Controls.Add(Me.lbAcum2)
        Me.tbExtras.Controls.Add(Me.lbAcum1)
        Me.tbExtras.Controls.Add(Me.seNum3)
        Me.tbExtras.Controls.Add(Me.seNum2)
        Me.tbExtras.Controls.Add(Me.seNum1)
        Me.tbExtras.Controls.Add(Me.dtFecha3)
        Me.tbExtras.Controls.Add(Me.dtFecha2)
        Me.tbExtras.Controls.Add(Me.dtFecha1)
        Me.tbExtras.Controls.Add(Me.lbObs2)
        Me.tbExtras.Controls.Add(Me.lbObs3)
        Me.tbExtras.Controls.Add(Me.lbObs1)
        Me.tbExtras.Controls.Add(Me.lbNum3)
        Me.tbExtras.Controls.Add(Me.lbNum2)
        Me.tbExtras.Controls.Add(Me.lbNum1)
        Me.tbExtras.Controls.Add(Me.lbNombreex2)
        Me.tbExtras.Controls.Add(Me.txNombreEx2)
        Me.tbExtras.Controls.Add(Me.lbNombreex1)
        Me.tbExtras.Controls.Add(Me.txNombreEx1)
        Me.tbExtras.Controls.Add(Me.lbNombre3)
        Me.tbExtras.Controls.Add(Me.txNombre3)
        Me.tbExtras.Controls.Add(Me.lbNombre2)
        Me.tbExtras.Controls.Add(Me.txNombre2)
        Me.tbExtras.Controls.Add(Me.lbNombre1)
        Me.tbExtras.Controls.Add(Me.txNombre1)
        Me.tbExtras.Controls.Add(Me.lbFecha3)
        Me.tbExtras.Controls.Add(Me.lbFecha2)
        Me.tbExtras.Controls.Add(Me.lbFecha1)
        Me.tbExtras.Name = "tbExtras"
        Me.tbExtras.Size = New System.Drawing.Size(577, 428)
        Me.tbExtras.Text = "[Extras]"
        Me.PiLupaRel2.Image = Imagenes.General_Desactivado_png
        Me.PiLupaRel2.Location = New System.Drawing.Point(543, 120)
        Me.PiLupaRel2.Name = "PiLupaRel2"
        Me.PiLupaRel2.Size = New System.Drawing.Size(24, 24)
        Me.PiLupaRel2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PiLupaRel2.TabIndex = 87
        Me.PiLupaRel2.TabStop = False
        Me.PiLupaRel2.Visible = False
        Me.PiLupaRel1.Image = Imagenes.General_Desactivado_png
        Me.PiLupaRel1.Location = New System.Drawing.Point(249, 120)
        Me.PiLupaRel1.Name = "PiLupaRel1"
        Me.PiLupaRel1.Size = New System.Drawing.Size(24, 24)
        Me.PiLupaRel1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PiLupaRel1.TabIndex = 86
        Me.PiLupaRel1.TabStop = False
        Me.PiLupaRel1.Visible = False
        Me.lbRelacionado2.Location = New System.Drawing.Point(296, 123)
        Me.lbRelacionado2.Name = "lbRelacionado2"
        Me.lbRelacionado2.Size = New System.Drawing.Size(76, 18)
        Me.lbRelacionado2.TabIndex = 39
        Me.lbRelacionado2.Text = "lbRel2"
        Me.lbRelacionado2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbRelacionado2.Visible = False
        Me.txRel2.Control = Nothing
        Me.txRel2.EnterMoveNextControl = True
        Me.txRel2.Location = New System.Drawing.Point(376, 121)
        Me.txRel2.Name = "txRel2"
        Me.txRel2.Properties.ActivarMayusculas = False
        Me.txRel2.Properties.AllowSpaces = True
        Me.txRel2.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.None
        Me.txRel2.Properties.HighlightText = True
        Me.txRel2.Properties.TouchScreenKeyboard = False
        Me.txRel2.Size = New System.Drawing.Size(165, 20)
        Me.txRel2.TabIndex = 40
        Me.txRel2.Visible = False
        Me.lbRelacionado1.Location = New System.Drawing.Point(3, 123)
        Me.lbRelacionado1.Name = "lbRelacionado1"
        Me.lbRelacionado1.Size = New System.Drawing.Size(76, 18)
        Me.lbRelacionado1.TabIndex = 37
        Me.lbRelacionado1.Text = "lbRel1"
        Me.lbRelacionado1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbRelacionado1.Visible = False
        Me.txRel1.Control = Nothing
        Me.txRel1.EnterMoveNextControl = True
        Me.txRel1.Location = New System.Drawing.Point(83, 121)
        Me.txRel1.Name = "txRel1"
        Me.txRel1.Properties.ActivarMayusculas = False
        Me.txRel1.Properties.AllowSpaces = True
        Me.txRel1.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.None
        Me.txRel1.Properties.HighlightText = True
        Me.txRel1.Properties.TouchScreenKeyboard = False
        Me.txRel1.Size = New System.Drawing.Size(165, 20)
        Me.txRel1.TabIndex = 38
        Me.txRel1.Visible = False
        Me.ckBool3.Location = New System.Drawing.Point(390, 399)
        Me.ckBool3.Name = "ckBool3"
        Me.ckBool3.Properties.AllowFocused = False
        Me.ckBool3.Properties.Caption = "ckBool3"
        Me.ckBool3.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckBool3.Properties.ReadOnly = True
        Me.ckBool3.Size = New System.Drawing.Size(172, 19)
        Me.ckBool3.TabIndex = 36
        Me.ckBool3.Visible = False
        Me.ckBool2.Location = New System.Drawing.Point(198, 399)
        Me.ckBool2.Name = "ckBool2"
        Me.ckBool2.Properties.AllowFocused = False
        Me.ckBool2.Properties.Caption = "ckBool2"
        Me.ckBool2.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckBool2.Properties.ReadOnly = True
        Me.ckBool2.Size = New System.Drawing.Size(173, 19)
        Me.ckBool2.TabIndex = 35
        Me.ckBool2.Visible = False
        Me.meObs3.Control = Nothing
        Me.meObs3.EnterMoveNextControl = True
        Me.meObs3.Location = New System.Drawing.Point(83, 327)
        Me.meObs3.Name = "meObs3"
        Me.meObs3.Properties.ActivarMayusculas = False
        Me.meObs3.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.None
        Me.meObs3.Properties.HighlightText = True
        Me.meObs3.Properties.TouchScreenKeyboard = False
        Me.meObs3.Size = New System.Drawing.Size(479, 51)
        Me.meObs3.TabIndex = 33
        Me.meObs3.Visible = False
        Me.meObs2.Control = Nothing
        Me.meObs2.EnterMoveNextControl = True
        Me.meObs2.Location = New System.Drawing.Point(83, 267)
        Me.meObs2.Name = "meObs2"
        Me.meObs2.Properties.ActivarMayusculas = False
        Me.meObs2.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.None
        Me.meObs2.Properties.HighlightText = True
        Me.meObs2.Properties.TouchScreenKeyboard = False
        Me.meObs2.Size = New System.Drawing.Size(479, 51)
        Me.meObs2.TabIndex = 31
        Me.meObs2.Visible = False
        Me.ckBool1.Location = New System.Drawing.Point(3, 399)
        Me.ckBool1.Name = "ckBool1"
        Me.ckBool1.Properties.AllowFocused = False
        Me.ckBool1.Properties.Caption = "ckBool1"
        Me.ckBool1.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckBool1.Properties.ReadOnly = True
        Me.ckBool1.Size = New System.Drawing.Size(177, 19)
        Me.ckBool1.TabIndex = 34
        Me.ckBool1.Visible = False
        Me.meObs1.Control = Nothing
        Me.meObs1.EnterMoveNextControl = True
        Me.meObs1.Location = New System.Drawing.Point(83, 207)
        Me.meObs1.Name = "meObs1"
        Me.meObs1.Properties.ActivarMayusculas = False
        Me.meObs1.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.None
        Me.meObs1.Properties.HighlightText = True
        Me.meObs1.Properties.TouchScreenKeyboard = False
        Me.meObs1.Size = New System.Drawing.Size(479, 51)
        Me.meObs1.TabIndex = 29
        Me.meObs1.Visible = False
        Me.seAcum3.EditValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.seAcum3.Location = New System.Drawing.Point(467, 177)
        Me.seAcum3.Name = "seAcum3"
        Me.seAcum3.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.seAcum3.Size = New System.Drawing.Size(97, 20)
        Me.seAcum3.TabIndex = 27
        Me.seAcum3.Visible = False
        Me.seAcum2.EditValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.seAcum2.Location = New System.Drawing.Point(274, 177)
        Me.seAcum2.Name = "seAcum2"
        Me.seAcum2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.seAcum2.Size = New System.Drawing.Size(97, 20)
        Me.seAcum2.TabIndex = 25
        Me.seAcum2.Visible = False
        Me.seAcum1.EditValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.seAcum1.Location = New System.Drawing.Point(83, 177)
        Me.seAcum1.Name = "seAcum1"
        Me.seAcum1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.seAcum1.Size = New System.Drawing.Size(97, 20)
        Me.seAcum1.TabIndex = 23
        Me.seAcum1.Visible = False
        Me.lbAcum3.Location = New System.Drawing.Point(387, 179)
        Me.lbAcum3.Name = "lbAcum3"
        Me.lbAcum3.Size = New System.Drawing.Size(76, 18)
        Me.lbAcum3.TabIndex = 26
        Me.lbAcum3.Text = "lbAcum3"
        Me.lbAcum3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbAcum3.Visible = False
        Me.lbAcum2.Location = New System.Drawing.Point(195, 179)
        Me.lbAcum2.Name = "lbAcum2"
        Me.lbAcum2.Size = New System.Drawing.Size(76, 18)
        Me.lbAcum2.TabIndex = 24
        Me.lbAcum2.Text = "lbAcum2"
        Me.lbAcum2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbAcum2.Visible = False
        Me.lbAcum1.Location = New System.Drawing.Point(3, 179)
        Me.lbAcum1.Name = "lbAcum1"
        Me.lbAcum1.Size = New System.Drawing.Size(76, 18)
        Me.lbAcum1.TabIndex = 22
        Me.lbAcum1.Text = "lbAcum1"
        Me.lbAcum1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbAcum1.Visible = False
        Me.seNum3.EditValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.seNum3.Location = New System.Drawing.Point(467, 147)
        Me.seNum3.Name = "seNum3"
        Me.seNum3.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.seNum3.Properties.IsFloatValue = False
        Me.seNum3.Properties.Mask.EditMask = "N00"
        Me.seNum3.Size = New System.Drawing.Size(97, 20)
        Me.seNum3.TabIndex = 21
        Me.seNum3.Visible = False
        Me.seNum2.EditValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.seNum2.Location = New System.Drawing.Point(274, 147)
        Me.seNum2.Name = "seNum2"
        Me.seNum2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.seNum2.Properties.IsFloatValue = False
        Me.seNum2.Properties.Mask.EditMask = "N00"
        Me.seNum2.Size = New System.Drawing.Size(97, 20)
        Me.seNum2.TabIndex = 19
        Me.seNum2.Visible = False
        Me.seNum1.EditValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.seNum1.Location = New System.Drawing.Point(83, 147)
        Me.seNum1.Name = "seNum1"
        Me.seNum1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.seNum1.Properties.IsFloatValue = False
        Me.seNum1.Properties.Mask.EditMask = "N00"
        Me.seNum1.Size = New System.Drawing.Size(97, 20)
        Me.seNum1.TabIndex = 17
        Me.seNum1.Visible = False
        Me.dtFecha3.EditValue = Nothing
        Me.dtFecha3.Location = New System.Drawing.Point(467, 5)
        Me.dtFecha3.Name = "dtFecha3"
        Me.dtFecha3.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.dtFecha3.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.dtFecha3.Size = New System.Drawing.Size(97, 20)
        Me.dtFecha3.TabIndex = 5
        Me.dtFecha3.Visible = False
        Me.dtFecha2.EditValue = Nothing
        Me.dtFecha2.Location = New System.Drawing.Point(275, 5)
        Me.dtFecha2.Name = "dtFecha2"
        Me.dtFecha2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.dtFecha2.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.dtFecha2.Size = New System.Drawing.Size(97, 20)
        Me.dtFecha2.TabIndex = 3
        Me.dtFecha2.Visible = False
        Me.dtFecha1.EditValue = Nothing
        Me.dtFecha1.Location = New System.Drawing.Point(83, 5)
        Me.dtFecha1.Name = "dtFecha1"
        Me.dtFecha1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.dtFecha1.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.dtFecha1.Size = New System.Drawing.Size(97, 20)
        Me.dtFecha1.TabIndex = 1
        Me.dtFecha1.Visible = False
        Me.lbObs2.Location = New System.Drawing.Point(3, 269)
        Me.lbObs2.Name = "lbObs2"
        Me.lbObs2.Size = New System.Drawing.Size(76, 18)
        Me.lbObs2.TabIndex = 30
        Me.lbObs2.Text = "lbObs2"
        Me.lbObs2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbObs2.Visible = False
        Me.lbObs3.Location = New System.Drawing.Point(3, 329)
        Me.lbObs3.Name = "lbObs3"
        Me.lbObs3.Size = New System.Drawing.Size(76, 18)
        Me.lbObs3.TabIndex = 32
        Me.lbObs3.Text = "lbObs3"
        Me.lbObs3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbObs3.Visible = False
        Me.lbObs1.Location = New System.Drawing.Point(3, 209)
        Me.lbObs1.Name = "lbObs1"
        Me.lbObs1.Size = New System.Drawing.Size(76, 18)
        Me.lbObs1.TabIndex = 28
        Me.lbObs1.Text = "lbObs1"
        Me.lbObs1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbObs1.Visible = False
        Me.lbNum3.Location = New System.Drawing.Point(387, 149)
        Me.lbNum3.Name = "lbNum3"
        Me.lbNum3.Size = New System.Drawing.Size(76, 18)
        Me.lbNum3.TabIndex = 20
    End Sub
End Class
