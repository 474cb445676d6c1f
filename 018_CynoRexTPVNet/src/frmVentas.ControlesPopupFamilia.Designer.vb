Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVentas))
        Me.PiEditar.Name = "PiEditar"
        Me.PiEditar.NullText = " "
        Me.PiEditar.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Zoom
        '
        'lbDtiRPT
        '
        Me.lbDtiRPT.Appearance.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbDtiRPT.Appearance.Options.UseFont = True
        Me.lbDtiRPT.Appearance.Options.UseTextOptions = True
        Me.lbDtiRPT.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.lbDtiRPT.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lbDtiRPT.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.lbDtiRPT.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lbDtiRPT.Location = New System.Drawing.Point(0, 540)
        Me.lbDtiRPT.Name = "lbDtiRPT"
        Me.lbDtiRPT.Size = New System.Drawing.Size(296, 45)
        Me.lbDtiRPT.TabIndex = 27
        Me.lbDtiRPT.Text = "Formato DTI para impresoras de tickets, formato RPT para impresoras de documentos"
        '
        'HLManualDTI
        '
        Me.HLManualDTI.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.HLManualDTI.EditValue = "[Manual dti]"
        Me.HLManualDTI.Location = New System.Drawing.Point(0, 585)
        Me.HLManualDTI.Name = "HLManualDTI"
        Me.HLManualDTI.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.HLManualDTI.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HLManualDTI.Properties.Appearance.Options.UseBackColor = True
        Me.HLManualDTI.Properties.Appearance.Options.UseFont = True
        Me.HLManualDTI.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.HLManualDTI.Size = New System.Drawing.Size(296, 24)
        Me.HLManualDTI.TabIndex = 39
        '
        'Sector
        '
        Me.Sector.Caption = "Sector"
        Me.Sector.ControlContainer = Me.GrupoOpcionesSector
        Me.Sector.Expanded = True
        Me.Sector.GroupCaptionUseImage = DevExpress.XtraNavBar.NavBarImage.Large
        Me.Sector.GroupStyle = DevExpress.XtraNavBar.NavBarGroupStyle.ControlContainer
        Me.Sector.Name = "Sector"
        Me.Sector.SmallImage = CType(resources.GetObject("Sector.SmallImage"), System.Drawing.Image)
        '
        'Configuracion
        '
        Me.Configuracion.Caption = "Configuración"
        Me.Configuracion.ControlContainer = Me.GrupoOpcionesConf
        Me.Configuracion.GroupStyle = DevExpress.XtraNavBar.NavBarGroupStyle.ControlContainer
        Me.Configuracion.Name = "Configuracion"
        Me.Configuracion.SmallImage = CType(resources.GetObject("Configuracion.SmallImage"), System.Drawing.Image)
        '
        'Visibilidad
        '
        Me.Visibilidad.Caption = "Elementos visibles"
        Me.Visibilidad.ControlContainer = Me.BarrasVisibles
        Me.Visibilidad.GroupStyle = DevExpress.XtraNavBar.NavBarGroupStyle.ControlContainer
        Me.Visibilidad.Name = "Visibilidad"
        Me.Visibilidad.SmallImage = CType(resources.GetObject("Visibilidad.SmallImage"), System.Drawing.Image)
        '
        'Aspecto
        '
        Me.Aspecto.Caption = "Aspecto"
        Me.Aspecto.ControlContainer = Me.GrupoOpcionesSkin
        Me.Aspecto.GroupStyle = DevExpress.XtraNavBar.NavBarGroupStyle.ControlContainer
        Me.Aspecto.Name = "Aspecto"
        Me.Aspecto.SmallImage = CType(resources.GetObject("Aspecto.SmallImage"), System.Drawing.Image)
        '
        'Perifericos
        '
        Me.Perifericos.Caption = "Perifericos"
        Me.Perifericos.ControlContainer = Me.GrupoOpcionesPerifericos
        Me.Perifericos.GroupStyle = DevExpress.XtraNavBar.NavBarGroupStyle.ControlContainer
        Me.Perifericos.Name = "Perifericos"
        Me.Perifericos.SmallImage = CType(resources.GetObject("Perifericos.SmallImage"), System.Drawing.Image)
        '
        'Documentos
        '
        Me.Documentos.Caption = "Documentos"
        Me.Documentos.ControlContainer = Me.GrupoOpcionesDocumentos
        Me.Documentos.GroupStyle = DevExpress.XtraNavBar.NavBarGroupStyle.ControlContainer
        Me.Documentos.Name = "Documentos"
        Me.Documentos.SmallImage = CType(resources.GetObject("Documentos.SmallImage"), System.Drawing.Image)
        '
        'PopupContainerFamilia
        '
        Me.PopupContainerFamilia.Controls.Add(Me.BtFamSalir)
        Me.PopupContainerFamilia.Controls.Add(Me.BtFamClick)
        Me.PopupContainerFamilia.Controls.Add(Me.BtFamAceptar)
        Me.PopupContainerFamilia.Controls.Add(Me.TabFamilias)
        Me.PopupContainerFamilia.Location = New System.Drawing.Point(796, 25)
        Me.PopupContainerFamilia.Name = "PopupContainerFamilia"
        Me.PopupContainerFamilia.Size = New System.Drawing.Size(233, 493)
        Me.PopupContainerFamilia.TabIndex = 70
        '
        'BtFamSalir
        '
        Me.BtFamSalir.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtFamSalir.Appearance.Options.UseFont = True
        Me.BtFamSalir.Appearance.Options.UseTextOptions = True
        Me.BtFamSalir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtFamSalir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.BtFamSalir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtFamSalir.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtFamSalir.ImageAutoScale = True
        Me.BtFamSalir.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtFamSalir.ImageButton = Nothing
        Me.BtFamSalir.ImageDrawBorder = False
        Me.BtFamSalir.ImagePadding = 10
        Me.BtFamSalir.Location = New System.Drawing.Point(163, 456)
        Me.BtFamSalir.MultiLineIfImageNull = True
        Me.BtFamSalir.Name = "BtFamSalir"
        Me.BtFamSalir.Size = New System.Drawing.Size(64, 32)
        Me.BtFamSalir.TabIndex = 3
        Me.BtFamSalir.TabStop = False
        Me.BtFamSalir.Text = "SALIR"
        '
        'BtFamClick
        '
        Me.BtFamClick.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtFamClick.Appearance.Options.UseFont = True
        Me.BtFamClick.Appearance.Options.UseTextOptions = True
        Me.BtFamClick.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtFamClick.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.BtFamClick.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtFamClick.ImageAutoScale = True
        Me.BtFamClick.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtFamClick.ImageButton = Nothing
        Me.BtFamClick.ImageDrawBorder = False
        Me.BtFamClick.ImagePadding = 10
        Me.BtFamClick.Location = New System.Drawing.Point(88, 456)
        Me.BtFamClick.MultiLineIfImageNull = True
        Me.BtFamClick.Name = "BtFamClick"
        Me.BtFamClick.Size = New System.Drawing.Size(64, 32)
        Me.BtFamClick.TabIndex = 2
        Me.BtFamClick.TabStop = False
        Me.BtFamClick.Text = "&CLICK"
        '
        'BtFamAceptar
        '
        Me.BtFamAceptar.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtFamAceptar.Appearance.Options.UseFont = True
        Me.BtFamAceptar.Appearance.Options.UseTextOptions = True
        Me.BtFamAceptar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtFamAceptar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.BtFamAceptar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtFamAceptar.ImageAutoScale = True
        Me.BtFamAceptar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtFamAceptar.ImageButton = Nothing
        Me.BtFamAceptar.ImageDrawBorder = False
        Me.BtFamAceptar.ImagePadding = 10
        Me.BtFamAceptar.Location = New System.Drawing.Point(6, 456)
        Me.BtFamAceptar.MultiLineIfImageNull = True
        Me.BtFamAceptar.Name = "BtFamAceptar"
        Me.BtFamAceptar.Size = New System.Drawing.Size(64, 32)
        Me.BtFamAceptar.TabIndex = 1
        Me.BtFamAceptar.TabStop = False
        Me.BtFamAceptar.Text = "ACEPTAR"
        '
        'TabFamilias
        '
        Me.TabFamilias.Appearance.Options.UseFont = True
        Me.TabFamilias.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabFamilias.Location = New System.Drawing.Point(3, 0)
        Me.TabFamilias.Name = "TabFamilias"
        Me.TabFamilias.SelectedTabPage = Me.TabFamDiseño
        Me.TabFamilias.Size = New System.Drawing.Size(227, 451)
        Me.TabFamilias.TabIndex = 0
        Me.TabFamilias.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.TFamParam, Me.TabFamDiseño})
        '
        'TabFamDiseño
        '
        Me.TabFamDiseño.Appearance.Header.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabFamDiseño.Appearance.Header.Options.UseFont = True
        Me.TabFamDiseño.Controls.Add(Me.ckArticuloFavorito)
        Me.TabFamDiseño.Controls.Add(Me.ckActivarBt)
        Me.TabFamDiseño.Controls.Add(Me.PnFamilia)
        Me.TabFamDiseño.Name = "TabFamDiseño"
        Me.TabFamDiseño.Size = New System.Drawing.Size(220, 419)
        Me.TabFamDiseño.Text = "Botón"
        '
        'ckArticuloFavorito
        '
        Me.ckArticuloFavorito.Location = New System.Drawing.Point(11, 391)
        Me.ckArticuloFavorito.Name = "ckArticuloFavorito"
        Me.ckArticuloFavorito.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckArticuloFavorito.Properties.Appearance.Options.UseFont = True
        Me.ckArticuloFavorito.Properties.Caption = "[Articulo favorito]"
        Me.ckArticuloFavorito.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckArticuloFavorito.Size = New System.Drawing.Size(199, 21)
        Me.ckArticuloFavorito.TabIndex = 37
        Me.ckArticuloFavorito.Visible = False
        '
        'ckActivarBt
        '
        Me.ckActivarBt.Location = New System.Drawing.Point(13, 3)
        Me.ckActivarBt.Name = "ckActivarBt"
        Me.ckActivarBt.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckActivarBt.Properties.Appearance.Options.UseFont = True
        Me.ckActivarBt.Properties.Caption = "Activar configuración individual"
        Me.ckActivarBt.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckActivarBt.Size = New System.Drawing.Size(199, 21)
        Me.ckActivarBt.TabIndex = 36
        '
        'PnFamilia
        '
        Me.PnFamilia.Controls.Add(Me.lbImpr3)
        Me.PnFamilia.Controls.Add(Me.lbPosicion1)
        Me.PnFamilia.Controls.Add(Me.lbImpr2)
        Me.PnFamilia.Controls.Add(Me.cbFamImp3)
        Me.PnFamilia.Controls.Add(Me.SEFamPosicion)
        Me.PnFamilia.Controls.Add(Me.cbFamImp2)
        Me.PnFamilia.Controls.Add(Me.lbColor1)
        Me.PnFamilia.Controls.Add(Me.cbFamImp1)
        Me.PnFamilia.Controls.Add(Me.lbImpr1)
        Me.PnFamilia.Controls.Add(Me.ckOcultarFambt)
        Me.PnFamilia.Controls.Add(Me.CEFamBoton)
        Me.PnFamilia.Controls.Add(Me.FEFamBt)
        Me.PnFamilia.Controls.Add(Me.lbFuente2)
        Me.PnFamilia.Controls.Add(Me.ckFambtNegrita)
        Me.PnFamilia.Controls.Add(Me.cbFamBtSize)
        Me.PnFamilia.Controls.Add(Me.CEFambtFuente)
        Me.PnFamilia.Location = New System.Drawing.Point(3, 28)
        Me.PnFamilia.Name = "PnFamilia"
        Me.PnFamilia.Size = New System.Drawing.Size(215, 309)
        Me.PnFamilia.TabIndex = 35
        '
        'lbImpr3
        '
        Me.lbImpr3.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbImpr3.Appearance.Options.UseFont = True
        Me.lbImpr3.Location = New System.Drawing.Point(14, 224)
        Me.lbImpr3.Name = "lbImpr3"
        Me.lbImpr3.Size = New System.Drawing.Size(70, 16)
        Me.lbImpr3.TabIndex = 34
        Me.lbImpr3.Text = "Impresora 3"
        '
        'lbPosicion1
        '
        Me.lbPosicion1.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPosicion1.Appearance.Options.UseFont = True
        Me.lbPosicion1.Location = New System.Drawing.Point(13, 20)
        Me.lbPosicion1.Name = "lbPosicion1"
        Me.lbPosicion1.Size = New System.Drawing.Size(46, 16)
        Me.lbPosicion1.TabIndex = 10
        Me.lbPosicion1.Text = "Posicion"
        '
        'lbImpr2
        '
        Me.lbImpr2.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbImpr2.Appearance.Options.UseFont = True
        Me.lbImpr2.Location = New System.Drawing.Point(14, 174)
        Me.lbImpr2.Name = "lbImpr2"
        Me.lbImpr2.Size = New System.Drawing.Size(70, 16)
        Me.lbImpr2.TabIndex = 33
        Me.lbImpr2.Text = "Impresora 2"
        '
        'cbFamImp3
        '
        Me.cbFamImp3.Location = New System.Drawing.Point(14, 246)
        Me.cbFamImp3.Name = "cbFamImp3"
        Me.cbFamImp3.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbFamImp3.Properties.Appearance.Options.UseFont = True
        Me.cbFamImp3.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbFamImp3.Size = New System.Drawing.Size(195, 22)
        Me.cbFamImp3.TabIndex = 31
        '
        'SEFamPosicion
        '
        Me.SEFamPosicion.EditValue = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.SEFamPosicion.Location = New System.Drawing.Point(64, 17)
        Me.SEFamPosicion.Name = "SEFamPosicion"
        Me.SEFamPosicion.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SEFamPosicion.Properties.Appearance.Options.UseFont = True
        Me.SEFamPosicion.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.SEFamPosicion.Properties.IsFloatValue = False
        Me.SEFamPosicion.Properties.Mask.EditMask = "d"
        Me.SEFamPosicion.Properties.MaxValue = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.SEFamPosicion.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEFamPosicion.Size = New System.Drawing.Size(56, 22)
        Me.SEFamPosicion.TabIndex = 11
        '
        'cbFamImp2
        '
        Me.cbFamImp2.Location = New System.Drawing.Point(14, 196)
        Me.cbFamImp2.Name = "cbFamImp2"
        Me.cbFamImp2.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbFamImp2.Properties.Appearance.Options.UseFont = True
        Me.cbFamImp2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbFamImp2.Size = New System.Drawing.Size(195, 22)
        Me.cbFamImp2.TabIndex = 30
        '
        'lbColor1
        '
        Me.lbColor1.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbColor1.Appearance.Options.UseFont = True
        Me.lbColor1.Location = New System.Drawing.Point(126, 20)
        Me.lbColor1.Name = "lbColor1"
        Me.lbColor1.Size = New System.Drawing.Size(30, 16)
        Me.lbColor1.TabIndex = 15
        Me.lbColor1.Text = "Color"
        '
        'cbFamImp1
        '
        Me.cbFamImp1.Location = New System.Drawing.Point(14, 139)
        Me.cbFamImp1.Name = "cbFamImp1"
        Me.cbFamImp1.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbFamImp1.Properties.Appearance.Options.UseFont = True
        Me.cbFamImp1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbFamImp1.Size = New System.Drawing.Size(195, 22)
        Me.cbFamImp1.TabIndex = 29
        '
        'lbImpr1
        '
        Me.lbImpr1.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbImpr1.Appearance.Options.UseFont = True
        Me.lbImpr1.Location = New System.Drawing.Point(14, 117)
        Me.lbImpr1.Name = "lbImpr1"
        Me.lbImpr1.Size = New System.Drawing.Size(70, 16)
        Me.lbImpr1.TabIndex = 32
        Me.lbImpr1.Text = "Impresora 1"
        '
        'ckOcultarFambt
        '
        Me.ckOcultarFambt.Location = New System.Drawing.Point(16, 283)
        Me.ckOcultarFambt.Name = "ckOcultarFambt"
        Me.ckOcultarFambt.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckOcultarFambt.Properties.Appearance.Options.UseFont = True
        Me.ckOcultarFambt.Properties.Caption = "Ocultar"
        Me.ckOcultarFambt.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckOcultarFambt.Size = New System.Drawing.Size(193, 21)
        Me.ckOcultarFambt.TabIndex = 28
        '
        'CEFamBoton
        '
        Me.CEFamBoton.EditValue = System.Drawing.Color.Empty
        Me.CEFamBoton.Location = New System.Drawing.Point(160, 16)
        Me.CEFamBoton.Name = "CEFamBoton"
        Me.CEFamBoton.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CEFamBoton.Size = New System.Drawing.Size(49, 20)
        Me.CEFamBoton.TabIndex = 16
        '
        'FEFamBt
        '
        Me.FEFamBt.Location = New System.Drawing.Point(13, 82)
        Me.FEFamBt.Name = "FEFamBt"
        Me.FEFamBt.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[True]
        Me.FEFamBt.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FEFamBt.Properties.Appearance.Options.UseFont = True
        Me.FEFamBt.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.FEFamBt.Size = New System.Drawing.Size(196, 22)
        Me.FEFamBt.TabIndex = 23
        '
        'lbFuente2
        '
        Me.lbFuente2.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFuente2.Appearance.Options.UseFont = True
        Me.lbFuente2.Location = New System.Drawing.Point(13, 60)
        Me.lbFuente2.Name = "lbFuente2"
        Me.lbFuente2.Size = New System.Drawing.Size(39, 16)
        Me.lbFuente2.TabIndex = 22
        Me.lbFuente2.Text = "Fuente"
        '
        'ckFambtNegrita
        '
        Me.ckFambtNegrita.Appearance.Font = New System.Drawing.Font("Arial Black", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckFambtNegrita.Appearance.Options.UseFont = True
        Me.ckFambtNegrita.Location = New System.Drawing.Point(127, 56)
        Me.ckFambtNegrita.Name = "ckFambtNegrita"
        Me.ckFambtNegrita.Size = New System.Drawing.Size(27, 22)
        Me.ckFambtNegrita.TabIndex = 24
        Me.ckFambtNegrita.Text = "N"
        '
        'cbFamBtSize
        '
        Me.cbFamBtSize.EditValue = "10"
        Me.cbFamBtSize.Location = New System.Drawing.Point(64, 56)
        Me.cbFamBtSize.Name = "cbFamBtSize"
        Me.cbFamBtSize.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbFamBtSize.Properties.Appearance.Options.UseFont = True
        Me.cbFamBtSize.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbFamBtSize.Properties.Items.AddRange(New Object() {"8", "9", "10", "11", "12", "14", "16", "18", "20", "22", "24", "26", "28", "36", "48", "72"})
        Me.cbFamBtSize.Size = New System.Drawing.Size(56, 22)
        Me.cbFamBtSize.TabIndex = 25
        Me.cbFamBtSize.TabStop = False
        '
        'CEFambtFuente
        '
        Me.CEFambtFuente.EditValue = System.Drawing.Color.Empty
        Me.CEFambtFuente.Location = New System.Drawing.Point(160, 56)
        Me.CEFambtFuente.Name = "CEFambtFuente"
        Me.CEFambtFuente.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CEFambtFuente.Size = New System.Drawing.Size(49, 20)
        Me.CEFambtFuente.TabIndex = 27
        '
        'TFamParam
        '
        Me.TFamParam.Appearance.Header.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TFamParam.Appearance.Header.Options.UseFont = True
        Me.TFamParam.Controls.Add(Me.cbFamAlineacion)
        Me.TFamParam.Controls.Add(Me.lbFamAlinear)
        Me.TFamParam.Controls.Add(Me.ckFamVerStock)
        Me.TFamParam.Controls.Add(Me.ckFamVerPrecio)
        Me.TFamParam.Controls.Add(Me.ckFamColorFondo)
        Me.TFamParam.Controls.Add(Me.btFamAddColor)
        Me.TFamParam.Controls.Add(Me.btFamDelColor)
        Me.TFamParam.Controls.Add(Me.GCColores)
        Me.TFamParam.Controls.Add(Me.cbFamFuenteSel)
        Me.TFamParam.Controls.Add(Me.cbFamFuente)
        Me.TFamParam.Controls.Add(Me.BtFamFueSel)
        Me.TFamParam.Controls.Add(Me.BtFamFue)
        Me.TFamParam.Controls.Add(Me.ColorEditFam)
        Me.TFamParam.Controls.Add(Me.FontEditFamSel)
        Me.TFamParam.Controls.Add(Me.FontEditFam)
        Me.TFamParam.Controls.Add(Me.SEFamTam)
        Me.TFamParam.Controls.Add(Me.SEFamCol)
        Me.TFamParam.Controls.Add(Me.SEFamFilas)
        Me.TFamParam.Controls.Add(Me.lbColores1)
        Me.TFamParam.Controls.Add(Me.lbFuenteSel)
        Me.TFamParam.Controls.Add(Me.lbFuente1)
        Me.TFamParam.Controls.Add(Me.ckFamDesc)
        Me.TFamParam.Controls.Add(Me.ckFamColores)
        Me.TFamParam.Controls.Add(Me.ckFamImagen)
        Me.TFamParam.Controls.Add(Me.lbAlto1)
        Me.TFamParam.Controls.Add(Me.lbColumnas1)
        Me.TFamParam.Controls.Add(Me.lbFilas1)
        Me.TFamParam.Name = "TFamParam"
        Me.TFamParam.Size = New System.Drawing.Size(220, 419)
        Me.TFamParam.Text = "Panel"
        '
        'cbFamAlineacion
        '
        Me.cbFamAlineacion.EditValue = "Centrada"
        Me.cbFamAlineacion.Location = New System.Drawing.Point(132, 339)
        Me.cbFamAlineacion.Name = "cbFamAlineacion"
        Me.cbFamAlineacion.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbFamAlineacion.Properties.Appearance.Options.UseFont = True
        Me.cbFamAlineacion.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbFamAlineacion.Properties.Items.AddRange(New Object() {"Centrada", "Izquierda", "Derecha"})
        Me.cbFamAlineacion.Size = New System.Drawing.Size(80, 22)
        Me.cbFamAlineacion.TabIndex = 39
        '
        'lbFamAlinear
        '
        Me.lbFamAlinear.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFamAlinear.Appearance.Options.UseFont = True
        Me.lbFamAlinear.Location = New System.Drawing.Point(13, 345)
        Me.lbFamAlinear.Name = "lbFamAlinear"
        Me.lbFamAlinear.Size = New System.Drawing.Size(104, 16)
        Me.lbFamAlinear.TabIndex = 38
        Me.lbFamAlinear.Text = "Alineación imagen"
        '
        'ckFamVerStock
        '
        Me.ckFamVerStock.Location = New System.Drawing.Point(13, 390)
        Me.ckFamVerStock.Name = "ckFamVerStock"
        Me.ckFamVerStock.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckFamVerStock.Properties.Appearance.Options.UseFont = True
        Me.ckFamVerStock.Properties.Caption = "Visualizar stock"
        Me.ckFamVerStock.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckFamVerStock.Size = New System.Drawing.Size(200, 21)
        Me.ckFamVerStock.TabIndex = 37
        '
        'ckFamVerPrecio
        '
        Me.ckFamVerPrecio.Location = New System.Drawing.Point(13, 367)
        Me.ckFamVerPrecio.Name = "ckFamVerPrecio"
        Me.ckFamVerPrecio.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckFamVerPrecio.Properties.Appearance.Options.UseFont = True
        Me.ckFamVerPrecio.Properties.Caption = "Visualizar precio"
        Me.ckFamVerPrecio.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckFamVerPrecio.Size = New System.Drawing.Size(200, 21)
        Me.ckFamVerPrecio.TabIndex = 36
        '
        'ckFamColorFondo
        '
        Me.ckFamColorFondo.Location = New System.Drawing.Point(12, 166)
        Me.ckFamColorFondo.Name = "ckFamColorFondo"
        Me.ckFamColorFondo.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckFamColorFondo.Properties.Appearance.Options.UseFont = True
        Me.ckFamColorFondo.Properties.Caption = "Mostrar color de fondo"
        Me.ckFamColorFondo.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckFamColorFondo.Size = New System.Drawing.Size(200, 21)
        Me.ckFamColorFondo.TabIndex = 28
        '
        'btFamAddColor
        '
        Me.btFamAddColor.Appearance.Font = New System.Drawing.Font("Wingdings 2", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.btFamAddColor.Appearance.ForeColor = System.Drawing.Color.Green
        Me.btFamAddColor.Appearance.Options.UseFont = True
        Me.btFamAddColor.Appearance.Options.UseForeColor = True
        Me.btFamAddColor.Image = CType(resources.GetObject("btFamAddColor.Image"), System.Drawing.Image)
        Me.btFamAddColor.Location = New System.Drawing.Point(189, 284)
        Me.btFamAddColor.Name = "btFamAddColor"
        Me.btFamAddColor.Size = New System.Drawing.Size(25, 25)
        Me.btFamAddColor.TabIndex = 27
        '
        'btFamDelColor
        '
        Me.btFamDelColor.Appearance.Font = New System.Drawing.Font("Wingdings 2", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.btFamDelColor.Appearance.ForeColor = System.Drawing.Color.Red
        Me.btFamDelColor.Appearance.Options.UseFont = True
        Me.btFamDelColor.Appearance.Options.UseForeColor = True
        Me.btFamDelColor.Image = CType(resources.GetObject("btFamDelColor.Image"), System.Drawing.Image)
        Me.btFamDelColor.Location = New System.Drawing.Point(161, 284)
        Me.btFamDelColor.Name = "btFamDelColor"
        Me.btFamDelColor.Size = New System.Drawing.Size(25, 25)
        Me.btFamDelColor.TabIndex = 26
        '
        'GCColores
        '
        Me.GCColores.Location = New System.Drawing.Point(62, 235)
        Me.GCColores.MainView = Me.GVColores
        Me.GCColores.Name = "GCColores"
        Me.GCColores.Size = New System.Drawing.Size(93, 74)
        Me.GCColores.TabIndex = 23
        Me.GCColores.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GVColores})
        '
        'GVColores
        '
        Me.GVColores.GridControl = Me.GCColores
        Me.GVColores.Name = "GVColores"
        Me.GVColores.OptionsBehavior.Editable = False
        Me.GVColores.OptionsCustomization.AllowColumnMoving = False
        Me.GVColores.OptionsCustomization.AllowColumnResizing = False
        Me.GVColores.OptionsCustomization.AllowFilter = False
        Me.GVColores.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GVColores.OptionsSelection.EnableAppearanceFocusedRow = False
        Me.GVColores.OptionsView.ShowColumnHeaders = False
        Me.GVColores.OptionsView.ShowDetailButtons = False
        Me.GVColores.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.GVColores.OptionsView.ShowGroupPanel = False
        Me.GVColores.OptionsView.ShowIndicator = False
        Me.GVColores.OptionsView.ShowPreviewLines = False
        Me.GVColores.OptionsView.ShowVertLines = False
        '
        'cbFamFuenteSel
        '
        Me.cbFamFuenteSel.Location = New System.Drawing.Point(132, 145)
        Me.cbFamFuenteSel.Name = "cbFamFuenteSel"
        Me.cbFamFuenteSel.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbFamFuenteSel.Properties.Appearance.Options.UseFont = True
        Me.cbFamFuenteSel.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbFamFuenteSel.Properties.Items.AddRange(New Object() {"8", "9", "10", "11", "12", "14", "16", "18", "20", "22", "24", "26", "28", "36", "48", "72"})
        Me.cbFamFuenteSel.Size = New System.Drawing.Size(49, 22)
        Me.cbFamFuenteSel.TabIndex = 22
        '
        'cbFamFuente
        '
        Me.cbFamFuente.Location = New System.Drawing.Point(132, 88)
        Me.cbFamFuente.Name = "cbFamFuente"
        Me.cbFamFuente.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbFamFuente.Properties.Appearance.Options.UseFont = True
        Me.cbFamFuente.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbFamFuente.Properties.Items.AddRange(New Object() {"8", "9", "10", "11", "12", "14", "16", "18", "20", "22", "24", "26", "28", "36", "48", "72"})
        Me.cbFamFuente.Size = New System.Drawing.Size(49, 22)
        Me.cbFamFuente.TabIndex = 21
        '
        'BtFamFueSel
        '
        Me.BtFamFueSel.Appearance.Font = New System.Drawing.Font("Arial Black", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtFamFueSel.Appearance.Options.UseFont = True
        Me.BtFamFueSel.Location = New System.Drawing.Point(185, 145)
        Me.BtFamFueSel.Name = "BtFamFueSel"
        Me.BtFamFueSel.Size = New System.Drawing.Size(27, 22)
        Me.BtFamFueSel.TabIndex = 19
        Me.BtFamFueSel.Text = "N"
        '
        'BtFamFue
        '
        Me.BtFamFue.Appearance.Font = New System.Drawing.Font("Arial Black", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtFamFue.Appearance.Options.UseFont = True
        Me.BtFamFue.Location = New System.Drawing.Point(185, 89)
        Me.BtFamFue.Name = "BtFamFue"
        Me.BtFamFue.Size = New System.Drawing.Size(27, 22)
        Me.BtFamFue.TabIndex = 18
        Me.BtFamFue.Text = "N"
        '
        'ColorEditFam
        '
        Me.ColorEditFam.EditValue = System.Drawing.Color.Empty
        Me.ColorEditFam.Location = New System.Drawing.Point(163, 234)
        Me.ColorEditFam.Name = "ColorEditFam"
        Me.ColorEditFam.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ColorEditFam.Size = New System.Drawing.Size(49, 20)
        Me.ColorEditFam.TabIndex = 14
        '
        'FontEditFamSel
        '
        Me.FontEditFamSel.Location = New System.Drawing.Point(13, 170)
        Me.FontEditFamSel.Name = "FontEditFamSel"
        Me.FontEditFamSel.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FontEditFamSel.Properties.Appearance.Options.UseFont = True
        Me.FontEditFamSel.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.FontEditFamSel.Size = New System.Drawing.Size(199, 22)
        Me.FontEditFamSel.TabIndex = 13
        '
        'FontEditFam
        '
        Me.FontEditFam.Location = New System.Drawing.Point(13, 114)
        Me.FontEditFam.Name = "FontEditFam"
        Me.FontEditFam.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FontEditFam.Properties.Appearance.Options.UseFont = True
        Me.FontEditFam.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.FontEditFam.Size = New System.Drawing.Size(199, 22)
        Me.FontEditFam.TabIndex = 12
        '
        'SEFamTam
        '
        Me.SEFamTam.EditValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEFamTam.Location = New System.Drawing.Point(58, 44)
        Me.SEFamTam.Name = "SEFamTam"
        Me.SEFamTam.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SEFamTam.Properties.Appearance.Options.UseFont = True
        Me.SEFamTam.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.SEFamTam.Properties.Mask.EditMask = "n0"
    End Sub
End Class
