Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors.Filtering.Templates
Imports CynoRex.Win.Helpers

Imports System.Data.SqlClient
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Data.SqlServerCe
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraNavBar
Imports TelviZa.Win.Controls
Imports CynoRex.TPV.Net.clsClaseComun
Imports CynoRex.Helpers

Imports CynoRex.Helpers.clsHelpers
Imports CynoRex.Helpers.clsColores
Imports DevExpress.XtraEditors.Controls
Imports CynoRex.TPV.Net.My.Resources
Imports CynoRex.Win.Helpers.frmHelperMotivos
Imports TelviZa.Helpers.clsRegistroTactil
Imports CynoRex.TPV.Net.My
Imports CynoRex.BL.Logica

Imports CynoRex.BL.Servicio



Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVentas))
        '' ColumnImporteImpuestos
        Me.ColImporteImpuestos.FieldName = "ImporteImpuestos"
        Me.ColImporteImpuestos.Name = "ColImporteImpuestos"
        '' ColumnRecargoImpuestos
        Me.ColImporteRecargoImpuestos.Caption = "ImporteRecargoImpuestos"
        Me.ColImporteRecargoImpuestos.FieldName = "ImporteRecargoImpuestos"
        Me.ColImporteRecargoImpuestos.Name = "ColImporteRecargoImpuestos"
        '' ColumnImporteVenta
        Me.ColImporteVenta.Caption = "ImporteVenta"
        Me.ColImporteVenta.FieldName = "ImporteVenta"
        Me.ColImporteVenta.Name = "ColImporteVenta"
        Me.ColImporteVenta.SummaryItem.DisplayFormat = "n0"
        Me.ColImporteVenta.SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
        '' ColumnObservaciones
        Me.ColObservaciones.Caption = "Comentarios"
        Me.ColObservaciones.ColumnEdit = Me.ComentariosMemo
        Me.ColObservaciones.FieldName = "Observaciones"
        Me.ColObservaciones.Name = "ColObservaciones"
        Me.ColObservaciones.OptionsColumn.AllowEdit = False
        Me.ColObservaciones.Visible = True
        Me.ColObservaciones.VisibleIndex = 8
        '' ComentariosMemo
        Me.ComentariosMemo.AutoHeight = False
        Me.ComentariosMemo.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ComentariosMemo.Name = "ComentariosMemo"
        '' ColumnPromocion
        Me.ColPromocion.Caption = "Promocion"
        Me.ColPromocion.FieldName = "ColPromocion"
        Me.ColPromocion.Name = "ColPromocion"
        Me.ColPromocion.UnboundType = DevExpress.Data.UnboundColumnType.String
        Me.ColPromocion.Visible = True
        Me.ColPromocion.VisibleIndex = 7
        '' ColumPvp
        Me.ColPvp.Caption = "ImportePVP"
        Me.ColPvp.FieldName = "ColPvp"
        Me.ColPvp.Name = "ColPvp"
        '' ColumnImpresoCocina
        Me.ImpresoCocina.Caption = "Cocina"
        Me.ImpresoCocina.FieldName = "ImpresoCocina"
        Me.ImpresoCocina.Name = "ImpresoCocina"
        '' ColumnFacturado
        Me.Facturado.Caption = "Facturado"
        Me.Facturado.FieldName = "Facturado"
        Me.Facturado.Name = "Facturado"
        '' PictureGray
        Me.PictureGray.Location = New System.Drawing.Point(684, 34)
        Me.PictureGray.Name = "PictureGray"
        Me.PictureGray.Size = New System.Drawing.Size(68, 56)
        Me.PictureGray.TabIndex = 29
        Me.PictureGray.TabStop = False
        Me.PictureGray.Visible = False
        '' BarraArticulos1
        Me.BarraArticulos1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.BarraArticulos1.Appearance.Options.UseBackColor = True
        Me.BarraArticulos1.Location = New System.Drawing.Point(472, 138)
        Me.BarraArticulos1.Name = "BarraArticulos1"
        Me.BarraArticulos1.Size = New System.Drawing.Size(372, 91)
        Me.BarraArticulos1.TabIndex = 31
        Me.BarraArticulos1.TabStop = False
        '' BarraFamilias1
        Me.BarraFamilias1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.BarraFamilias1.Appearance.Options.UseBackColor = True
        Me.BarraFamilias1.ColorBotonSeleccionado = System.Drawing.Color.Empty
        Me.BarraFamilias1.Location = New System.Drawing.Point(470, 34)
        Me.BarraFamilias1.Name = "BarraFamilias1"
        Me.BarraFamilias1.PKBotonSeleccionado = My.Resources.RUM.frmSeleccionMesa_Grid_Col_Capacidad_CONF
        Me.BarraFamilias1.Size = New System.Drawing.Size(200, 48)
        Me.BarraFamilias1.TabIndex = 32
        Me.BarraFamilias1.TabStop = False
        '' BarraAcciones1
        Me.BarraAcciones1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.BarraAcciones1.Appearance.Options.UseBackColor = True
        Me.BarraAcciones1.Estado = BarraAcciones.EnumBarraAccionesVentas.Normal
        Me.BarraAcciones1.Location = New System.Drawing.Point(168, 615)
        Me.BarraAcciones1.Name = "BarraAcciones1"
        Me.BarraAcciones1.Size = New System.Drawing.Size(568, 60)
        Me.BarraAcciones1.TabIndex = 33
        Me.BarraAcciones1.TabStop = False
        '' BarraTeclado1
        Me.BarraTeclado1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.BarraTeclado1.Appearance.Options.UseBackColor = True
        Me.BarraTeclado1.Location = New System.Drawing.Point(12, 442)
        Me.BarraTeclado1.Name = "BarraTeclado1"
        Me.BarraTeclado1.Size = New System.Drawing.Size(460, 100)
        Me.BarraTeclado1.TabIndex = 34
        Me.BarraTeclado1.TabStop = False
        '' BarraArticulosHabituales1
        Me.BarraArticulosHabituales1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.BarraArticulosHabituales1.Appearance.Options.UseBackColor = True
        Me.BarraArticulosHabituales1.Location = New System.Drawing.Point(472, 293)
        Me.BarraArticulosHabituales1.Name = "BarraArticulosHabituales1"
        Me.BarraArticulosHabituales1.Size = New System.Drawing.Size(200, 48)
        Me.BarraArticulosHabituales1.TabIndex = 36
        Me.BarraArticulosHabituales1.TabStop = False
        '' lblFamiliaDescripcion
        Me.lblFamiliaDescripcion.BackColor = System.Drawing.SystemColors.Control
        Me.lblFamiliaDescripcion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFamiliaDescripcion.Location = New System.Drawing.Point(472, 99)
        Me.lblFamiliaDescripcion.Name = "lblFamiliaDescripcion"
        Me.lblFamiliaDescripcion.Size = New System.Drawing.Size(256, 26)
        Me.lblFamiliaDescripcion.TabIndex = 38
        Me.lblFamiliaDescripcion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblFamiliaDescripcion.Visible = False
        '' lblArticulosHabitualesDescripcion
        Me.lblArticulosHabitualesDescripcion.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.lblArticulosHabitualesDescripcion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblArticulosHabitualesDescripcion.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblArticulosHabitualesDescripcion.Location = New System.Drawing.Point(472, 240)
        Me.lblArticulosHabitualesDescripcion.Name = "lblArticulosHabitualesDescripcion"
        Me.lblArticulosHabitualesDescripcion.Size = New System.Drawing.Size(312, 4)
        Me.lblArticulosHabitualesDescripcion.TabIndex = 39
        Me.lblArticulosHabitualesDescripcion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '' txtInput
        Me.txtInput.Control = Nothing
        Me.txtInput.EnterMoveNextControl = True
        Me.txtInput.Location = New System.Drawing.Point(4, 488)
        Me.txtInput.Name = "txtInput"
        Me.txtInput.Properties.ActivarMayusculas = False
        Me.txtInput.Properties.AllowSpaces = True
        Me.txtInput.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInput.Properties.Appearance.Options.UseFont = True
        Me.txtInput.Properties.AutoHeight = False
        Me.txtInput.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.Todos
        Me.txtInput.Properties.HighlightText = False
        Me.txtInput.Properties.TouchScreenKeyboard = False
        Me.txtInput.Size = New System.Drawing.Size(232, 46)
        Me.txtInput.TabIndex = 40
        Me.txtInput.TabStop = False
        '' Visor
        Me.Visor.Ancho = 256.0R
        Me.Visor.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.Visor.Appearance.Options.UseBackColor = True
        Me.Visor.Articulo = Nothing
        Me.Visor.Cambio = 0.0R
        Me.Visor.CambioTexto = "Cambio"
        Me.Visor.Cliente = Nothing
        Me.Visor.Importe = 0.0R
        Me.Visor.ImporteTot = 0.0R
        Me.Visor.LimpiarArticulo = True
        Me.Visor.Location = New System.Drawing.Point(150, 150)
        Me.Visor.Name = "Visor"
        Me.Visor.Recibido = 0.0R
        Me.Visor.RecibidoTexto = "Recibido"
        Me.Visor.Size = New System.Drawing.Size(256, 120)
        Me.Visor.TabIndex = 43
        Me.Visor.TabStop = False
        Me.Visor.VentaCobrada = False
        Me.Visor.VerNuevoMail = False
        Me.Visor.Visible = False
        '' BarManager1
        Me.BarManager1.AllowCustomization = False
        Me.BarManager1.AllowMoveBarOnToolbar = False
        Me.BarManager1.AllowQuickCustomization = False
        Me.BarManager1.AllowShowToolbarsPopup = False
        Me.BarManager1.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.StbStatus, Me.StbMenu})
        Me.BarManager1.DockControls.Add(Me.barDockControlTop)
        Me.BarManager1.DockControls.Add(Me.barDockControlBottom)
        Me.BarManager1.DockControls.Add(Me.barDockControlLeft)
        Me.BarManager1.DockControls.Add(Me.barDockControlRight)
        Me.BarManager1.Form = Me
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.StbLinUn, Me.StbFecha, Me.StbDatosVenta, Me.StbLogoVG, Me.BarSubItem1, Me.StbMenu1, Me.StbMenu2, Me.StbInf, Me.StbInfTop, Me.StbConexion, Me.StbEmergencia, Me.StbVendedor, Me.StbVersion, Me.StbSydeRel})
        Me.BarManager1.MainMenu = Me.StbMenu
        Me.BarManager1.MaxItemId = 28
        Me.BarManager1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemPictureEdit1, Me.RepositoryItemImageEdit1, Me.RepositoryItemPictureEdit2})
        Me.BarManager1.StatusBar = Me.StbStatus
        Me.BarManager1.UseF10KeyForMenu = False
        '' StbStatus
        Me.StbStatus.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.StbStatus.Appearance.Options.UseBackColor = True
        Me.StbStatus.Appearance.Options.UseTextOptions = True
        Me.StbStatus.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.StbStatus.BarName = "Status"
        Me.StbStatus.CanDockStyle = DevExpress.XtraBars.BarCanDockStyle.Bottom
        Me.StbStatus.DockCol = 0
        Me.StbStatus.DockRow = 0
        Me.StbStatus.DockStyle = DevExpress.XtraBars.BarDockStyle.Bottom
        Me.StbStatus.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.StbLinUn), New DevExpress.XtraBars.LinkPersistInfo(Me.StbDatosVenta), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.StbSydeRel, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(Me.StbConexion), New DevExpress.XtraBars.LinkPersistInfo(Me.StbVendedor), New DevExpress.XtraBars.LinkPersistInfo(Me.StbVersion), New DevExpress.XtraBars.LinkPersistInfo(Me.StbInf), New DevExpress.XtraBars.LinkPersistInfo(Me.StbFecha), New DevExpress.XtraBars.LinkPersistInfo(Me.StbLogoVG)})
        Me.StbStatus.OptionsBar.AllowQuickCustomization = False
        Me.StbStatus.OptionsBar.DrawDragBorder = False
        Me.StbStatus.OptionsBar.UseWholeRow = True
        Me.StbStatus.Text = "Status"
        '' StbLinUn
        Me.StbLinUn.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StbLinUn.Appearance.Options.UseFont = True
        Me.StbLinUn.Border = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.StbLinUn.Id = 0
        Me.StbLinUn.Name = "StbLinUn"
        Me.StbLinUn.TextAlignment = System.Drawing.StringAlignment.Near
        '' StbDatosVenta
        Me.StbDatosVenta.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StbDatosVenta.Appearance.Options.UseFont = True
        Me.StbDatosVenta.AutoSize = DevExpress.XtraBars.BarStaticItemSize.Spring
        Me.StbDatosVenta.Border = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.StbDatosVenta.Id = 7
        Me.StbDatosVenta.Name = "StbDatosVenta"
        Me.StbDatosVenta.TextAlignment = System.Drawing.StringAlignment.Near
        Me.StbDatosVenta.Width = 20
        '' StbSydeRel
        Me.StbSydeRel.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StbSydeRel.Appearance.ForeColor = System.Drawing.Color.Black
        Me.StbSydeRel.Appearance.Options.UseFont = True
        Me.StbSydeRel.Appearance.Options.UseForeColor = True
        Me.StbSydeRel.Border = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.StbSydeRel.Id = 27
        Me.StbSydeRel.Name = "StbSydeRel"
        Me.StbSydeRel.TextAlignment = System.Drawing.StringAlignment.Near
        '' StbConexion
        Me.StbConexion.Border = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.StbConexion.Id = 27
        Me.StbConexion.Name = "StbConexion"
        Me.StbConexion.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        Me.StbConexion.TextAlignment = System.Drawing.StringAlignment.Near
        '' StbVendedor
        Me.StbVendedor.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StbVendedor.Appearance.Options.UseFont = True
        Me.StbVendedor.Border = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.StbVendedor.Id = 25
        Me.StbVendedor.Name = "StbVendedor"
        Me.StbVendedor.TextAlignment = System.Drawing.StringAlignment.Near
        '' StbVersion
        Me.StbVersion.Appearance.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StbVersion.Appearance.Options.UseFont = True
        Me.StbVersion.Border = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.StbVersion.Id = 26
        Me.StbVersion.Name = "StbVersion"
        Me.StbVersion.TextAlignment = System.Drawing.StringAlignment.Near
        '' StbInf
        Me.StbInf.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StbInf.Appearance.Options.UseFont = True
        Me.StbInf.Border = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.StbInf.Id = 21
        Me.StbInf.Name = "StbInf"
        Me.StbInf.TextAlignment = System.Drawing.StringAlignment.Near
        '' StbFecha
        Me.StbFecha.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StbFecha.Appearance.Options.UseFont = True
        Me.StbFecha.Border = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.StbFecha.Id = 3
        Me.StbFecha.Name = "StbFecha"
        Me.StbFecha.TextAlignment = System.Drawing.StringAlignment.Near
        '' StbLogoVG
        Me.StbLogoVG.Border = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.StbLogoVG.Glyph = CType(resources.GetObject("StbLogoVG.Glyph"), System.Drawing.Image)
        Me.StbLogoVG.Id = 14
        Me.StbLogoVG.Name = "StbLogoVG"
        Me.StbLogoVG.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        Me.StbLogoVG.TextAlignment = System.Drawing.StringAlignment.Far
        '' StbMenu
        Me.StbMenu.BarItemHorzIndent = 8
        Me.StbMenu.BarName = "StbMenu"
        Me.StbMenu.DockCol = 0
        Me.StbMenu.DockRow = 0
        Me.StbMenu.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.StbMenu.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.StbInfTop)})
        Me.StbMenu.OptionsBar.AllowQuickCustomization = False
        Me.StbMenu.OptionsBar.DrawDragBorder = False
        Me.StbMenu.OptionsBar.MultiLine = True
        Me.StbMenu.OptionsBar.UseWholeRow = True
        Me.StbMenu.Text = "Menu"
        '' StbInfTop
        Me.StbInfTop.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.StbInfTop.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StbInfTop.Appearance.Options.UseFont = True
        Me.StbInfTop.Border = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.StbInfTop.Id = 22
        Me.StbInfTop.Name = "StbInfTop"
        Me.StbInfTop.TextAlignment = System.Drawing.StringAlignment.Near
        '' BarSubItem1
        Me.BarSubItem1.Caption = "PEpeeee"
        Me.BarSubItem1.Id = 15
        Me.BarSubItem1.Name = "BarSubItem1"
        '' StbMenu1
        Me.StbMenu1.Id = 19
        Me.StbMenu1.Name = "StbMenu1"
        '' StbMenu2
        Me.StbMenu2.Id = 20
        Me.StbMenu2.Name = "StbMenu2"
        '' StbEmergencia
        Me.StbEmergencia.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StbEmergencia.Appearance.Options.UseFont = True
        Me.StbEmergencia.Border = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.StbEmergencia.Id = 24
        Me.StbEmergencia.Name = "StbEmergencia"
        Me.StbEmergencia.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        Me.StbEmergencia.TextAlignment = System.Drawing.StringAlignment.Near
        '' RepositoryItemPictureEdit1
        Me.RepositoryItemPictureEdit1.AllowFocused = False
        Me.RepositoryItemPictureEdit1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.RepositoryItemPictureEdit1.Appearance.BackColor2 = System.Drawing.Color.Transparent
        Me.RepositoryItemPictureEdit1.Appearance.Image = CType(resources.GetObject("RepositoryItemPictureEdit1.Appearance.Image"), System.Drawing.Image)
        Me.RepositoryItemPictureEdit1.Appearance.Options.UseBackColor = True
        Me.RepositoryItemPictureEdit1.Appearance.Options.UseImage = True
        Me.RepositoryItemPictureEdit1.AppearanceDisabled.BackColor = System.Drawing.Color.Transparent
        Me.RepositoryItemPictureEdit1.AppearanceDisabled.Options.UseBackColor = True
        Me.RepositoryItemPictureEdit1.AppearanceFocused.BackColor = System.Drawing.Color.Transparent
        Me.RepositoryItemPictureEdit1.AppearanceFocused.Options.UseBackColor = True
        Me.RepositoryItemPictureEdit1.Name = "RepositoryItemPictureEdit1"
        Me.RepositoryItemPictureEdit1.PictureAlignment = System.Drawing.ContentAlignment.BottomCenter
        Me.RepositoryItemPictureEdit1.PictureStoreMode = DevExpress.XtraEditors.Controls.PictureStoreMode.Image
        '' RepositoryItemImageEdit1
        Me.RepositoryItemImageEdit1.AllowFocused = False
        Me.RepositoryItemImageEdit1.AllowNullInput = DevExpress.Utils.DefaultBoolean.False
        Me.RepositoryItemImageEdit1.Appearance.Image = CType(resources.GetObject("RepositoryItemImageEdit1.Appearance.Image"), System.Drawing.Image)
        Me.RepositoryItemImageEdit1.Appearance.Options.UseImage = True
        Me.RepositoryItemImageEdit1.AutoHeight = False
        Me.RepositoryItemImageEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemImageEdit1.Name = "RepositoryItemImageEdit1"
        '' RepositoryItemPictureEdit2
        Me.RepositoryItemPictureEdit2.Appearance.Image = CType(resources.GetObject("RepositoryItemPictureEdit2.Appearance.Image"), System.Drawing.Image)
        Me.RepositoryItemPictureEdit2.Appearance.Options.UseImage = True
        Me.RepositoryItemPictureEdit2.Name = "RepositoryItemPictureEdit2"
        Me.RepositoryItemPictureEdit2.ReadOnly = True
        '' TiFecha
        Me.TiFecha.Interval = 60000
        '' PiLogo
        Me.PiLogo.Location = New System.Drawing.Point(225, 429)
        Me.PiLogo.Name = "PiLogo"
        Me.PiLogo.Size = New System.Drawing.Size(267, 108)
        Me.PiLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLogo.TabIndex = 47
        Me.PiLogo.TabStop = False
        Me.PiLogo.Visible = False
        '' TiScanner
        Me.TiScanner.Interval = 500
        '' BarraSuplementos1
        Me.BarraSuplementos1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.BarraSuplementos1.Appearance.Options.UseBackColor = True
        Me.BarraSuplementos1.Location = New System.Drawing.Point(472, 364)
        Me.BarraSuplementos1.Name = "BarraSuplementos1"
        Me.BarraSuplementos1.Size = New System.Drawing.Size(200, 72)
        Me.BarraSuplementos1.TabIndex = 49
        Me.BarraSuplementos1.Visible = False
        '' lblSuplementos
        Me.lblSuplementos.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.lblSuplementos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSuplementos.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblSuplementos.Location = New System.Drawing.Point(472, 380)
        Me.lblSuplementos.Name = "lblSuplementos"
        Me.lblSuplementos.Size = New System.Drawing.Size(312, 4)
        Me.lblSuplementos.TabIndex = 51
        Me.lblSuplementos.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblSuplementos.Visible = False
        '' TiSuplementos
        Me.TiSuplementos.Interval = 10000
        '' lblAlternativos
        Me.lblAlternativos.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.lblAlternativos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAlternativos.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblAlternativos.Location = New System.Drawing.Point(469, 432)
        Me.lblAlternativos.Name = "lblAlternativos"
        Me.lblAlternativos.Size = New System.Drawing.Size(312, 4)
        Me.lblAlternativos.TabIndex = 52
        Me.lblAlternativos.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblAlternativos.Visible = False
        '' BarraAlternativos1
        Me.BarraAlternativos1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.BarraAlternativos1.Appearance.Options.UseBackColor = True
        Me.BarraAlternativos1.Location = New System.Drawing.Point(479, 451)
        Me.BarraAlternativos1.Name = "BarraAlternativos1"
        Me.BarraAlternativos1.Size = New System.Drawing.Size(197, 71)
        Me.BarraAlternativos1.TabIndex = 53
        Me.BarraAlternativos1.Visible = False
        '' TiAlternativos
        Me.TiAlternativos.Interval = 10000
        '' Fondo1
        Me.Fondo1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.Fondo1.Appearance.Options.UseBackColor = True
        Me.Fondo1.Location = New System.Drawing.Point(268, 322)
        Me.Fondo1.Name = "Fondo1"
        Me.Fondo1.Size = New System.Drawing.Size(148, 114)
        Me.Fondo1.TabIndex = 54
        '' BarraVendedores1
        Me.BarraVendedores1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.BarraVendedores1.Appearance.Options.UseBackColor = True
        Me.BarraVendedores1.Location = New System.Drawing.Point(242, 451)
        Me.BarraVendedores1.LookAndFeel.UseDefaultLookAndFeel = False
        Me.BarraVendedores1.Name = "BarraVendedores1"
        Me.BarraVendedores1.Size = New System.Drawing.Size(178, 57)
        Me.BarraVendedores1.TabIndex = 55
        Me.BarraVendedores1.Visible = False
        '' MenuNav
        Me.MenuNav.ActiveGroup = Me.Sector
        Me.MenuNav.Appearance.GroupHeader.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuNav.Appearance.GroupHeader.Options.UseFont = True
        Me.MenuNav.Appearance.NavigationPaneHeader.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuNav.Appearance.NavigationPaneHeader.Options.UseFont = True
        Me.MenuNav.ContentButtonHint = Nothing
        Me.MenuNav.Controls.Add(Me.GrupoOpcionesConf)
        Me.MenuNav.Controls.Add(Me.GrupoOpcionesSkin)
        Me.MenuNav.Controls.Add(Me.GrupoOpcionesSector)
        Me.MenuNav.Controls.Add(Me.BarrasVisibles)
        Me.MenuNav.Controls.Add(Me.GrupoOpcionesPerifericos)
        Me.MenuNav.Controls.Add(Me.GrupoOpcionesDocumentos)
        Me.MenuNav.Controls.Add(Me.GrupoOpcionesOpciones)
        Me.MenuNav.Dock = System.Windows.Forms.DockStyle.Left
        Me.MenuNav.Groups.AddRange(New DevExpress.XtraNavBar.NavBarGroup() {Me.Sector, Me.Configuracion, Me.Visibilidad, Me.Aspecto, Me.Perifericos, Me.Documentos, Me.Opciones})
        Me.MenuNav.Location = New System.Drawing.Point(0, 24)
        Me.MenuNav.Name = "MenuNav"
        Me.MenuNav.OptionsNavPane.ExpandedWidth = 300
        Me.MenuNav.PaintStyleKind = DevExpress.XtraNavBar.NavBarViewKind.NavigationPane
        Me.MenuNav.Size = New System.Drawing.Size(300, 953)
        Me.MenuNav.TabIndex = 56
        Me.MenuNav.Text = "NavBarControl1"
        Me.MenuNav.Visible = False
        '' Opciones
        Me.Opciones.Caption = "+ Opciones"
        Me.Opciones.ControlContainer = Me.GrupoOpcionesOpciones
        Me.Opciones.GroupStyle = DevExpress.XtraNavBar.NavBarGroupStyle.ControlContainer
        Me.Opciones.Name = "Opciones"
        Me.Opciones.SmallImage = CType(resources.GetObject("Opciones.SmallImage"), System.Drawing.Image)
        '' GrupoOpcionesOpciones
        Me.GrupoOpcionesOpciones.Controls.Add(Me.HLConfTareasNav)
        Me.GrupoOpcionesOpciones.Controls.Add(Me.HLConexionBD)
        Me.GrupoOpcionesOpciones.Controls.Add(Me.ckMasOpciones)
        Me.GrupoOpcionesOpciones.Controls.Add(Me.GCParametros)
        Me.GrupoOpcionesOpciones.Name = "GrupoOpcionesOpciones"
        Me.GrupoOpcionesOpciones.Size = New System.Drawing.Size(296, 609)
        Me.GrupoOpcionesOpciones.TabIndex = 5
        '' HLConfTareasNav
        Me.HLConfTareasNav.Dock = System.Windows.Forms.DockStyle.Top
        Me.HLConfTareasNav.EditValue = "[Configurar Tareas]"
        Me.HLConfTareasNav.Location = New System.Drawing.Point(0, 54)
        Me.HLConfTareasNav.Name = "HLConfTareasNav"
        Me.HLConfTareasNav.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.HLConfTareasNav.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HLConfTareasNav.Properties.Appearance.Options.UseBackColor = True
        Me.HLConfTareasNav.Properties.Appearance.Options.UseFont = True
        Me.HLConfTareasNav.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.HLConfTareasNav.Size = New System.Drawing.Size(296, 24)
        Me.HLConfTareasNav.TabIndex = 40
        '' HLConexionBD
        Me.HLConexionBD.Dock = System.Windows.Forms.DockStyle.Top
        Me.HLConexionBD.EditValue = "Conexión base de datos"
        Me.HLConexionBD.Location = New System.Drawing.Point(0, 30)
        Me.HLConexionBD.Name = "HLConexionBD"
        Me.HLConexionBD.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.HLConexionBD.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HLConexionBD.Properties.Appearance.Options.UseBackColor = True
        Me.HLConexionBD.Properties.Appearance.Options.UseFont = True
        Me.HLConexionBD.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.HLConexionBD.Size = New System.Drawing.Size(296, 24)
        Me.HLConexionBD.TabIndex = 35
        '' ckMasOpciones
        Me.ckMasOpciones.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckMasOpciones.Appearance.Options.UseFont = True
        Me.ckMasOpciones.Dock = System.Windows.Forms.DockStyle.Top
        Me.ckMasOpciones.Location = New System.Drawing.Point(0, 0)
        Me.ckMasOpciones.Name = "ckMasOpciones"
        Me.ckMasOpciones.Size = New System.Drawing.Size(296, 30)
        Me.ckMasOpciones.TabIndex = 36
        Me.ckMasOpciones.Text = "[+ Opciones]"
        '' GCParametros
        Me.GCParametros.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GCParametros.Location = New System.Drawing.Point(0, 109)
        Me.GCParametros.MainView = Me.GVParametros
        Me.GCParametros.Name = "GCParametros"
        Me.GCParametros.Size = New System.Drawing.Size(296, 500)
        Me.GCParametros.TabIndex = 25
        Me.GCParametros.ToolTipController = Me.ToolTipControllerParam
        Me.GCParametros.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GVParametros})
        Me.GCParametros.Visible = False
        '' GVParametros
        Me.GVParametros.GridControl = Me.GCParametros
        Me.GVParametros.Name = "GVParametros"
        Me.GVParametros.OptionsCustomization.AllowColumnMoving = False
        Me.GVParametros.OptionsNavigation.EnterMoveNextColumn = True
        Me.GVParametros.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GVParametros.OptionsSelection.EnableAppearanceFocusedRow = False
        Me.GVParametros.OptionsView.ShowAutoFilterRow = True
        Me.GVParametros.OptionsView.ShowDetailButtons = False
        Me.GVParametros.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.GVParametros.OptionsView.ShowGroupPanel = False
        Me.GVParametros.OptionsView.ShowIndicator = False
        Me.GVParametros.OptionsView.ShowPreviewLines = False
        '' GrupoOpcionesConf
        Me.GrupoOpcionesConf.Controls.Add(Me.ckETicket)
        Me.GrupoOpcionesConf.Controls.Add(Me.ckRegalo)
        Me.GrupoOpcionesConf.Controls.Add(Me.PnHoras)
        Me.GrupoOpcionesConf.Controls.Add(Me.HPTienda)
        Me.GrupoOpcionesConf.Controls.Add(Me.ckPermitirModificarVenta)
        Me.GrupoOpcionesConf.Controls.Add(Me.ckArqueoCiego)
        Me.GrupoOpcionesConf.Controls.Add(Me.ckApagarEquipo)
        Me.GrupoOpcionesConf.Controls.Add(Me.ckAjustarControles)
        Me.GrupoOpcionesConf.Controls.Add(Me.ckContraseña)
        Me.GrupoOpcionesConf.Controls.Add(Me.ckVendedor)
        Me.GrupoOpcionesConf.Controls.Add(Me.ckUnica)
        Me.GrupoOpcionesConf.Controls.Add(Me.ckTallas)
        Me.GrupoOpcionesConf.Controls.Add(Me.ckVentas)
        Me.GrupoOpcionesConf.Controls.Add(Me.ckTactil)
        Me.GrupoOpcionesConf.Name = "GrupoOpcionesConf"
        Me.GrupoOpcionesConf.Size = New System.Drawing.Size(296, 609)
        Me.GrupoOpcionesConf.TabIndex = 0
        '' ckETicket
        Me.ckETicket.Location = New System.Drawing.Point(9, 285)
        Me.ckETicket.Name = "ckETicket"
        Me.ckETicket.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckETicket.Properties.Appearance.Options.UseFont = True
        Me.ckETicket.Properties.Caption = "Activar eticket"
        Me.ckETicket.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckETicket.Size = New System.Drawing.Size(262, 24)
        Me.ckETicket.TabIndex = 43
        '' ckRegalo
        Me.ckRegalo.Location = New System.Drawing.Point(9, 135)
        Me.ckRegalo.Name = "ckRegalo"
        Me.ckRegalo.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckRegalo.Properties.Appearance.Options.UseFont = True
        Me.ckRegalo.Properties.Caption = "Activar ticket regalo"
        Me.ckRegalo.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckRegalo.Size = New System.Drawing.Size(262, 24)
        Me.ckRegalo.TabIndex = 42
        '' PnHoras
        Me.PnHoras.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PnHoras.Appearance.Options.UseBackColor = True
        Me.PnHoras.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PnHoras.Controls.Add(Me.lbHorasTarifa)
        Me.PnHoras.Controls.Add(Me.GCHorasTarifa)
        Me.PnHoras.Controls.Add(Me.btAddHora)
        Me.PnHoras.Controls.Add(Me.btEliminarHora)
        Me.PnHoras.Controls.Add(Me.cbTarHora)
        Me.PnHoras.Controls.Add(Me.TEHoraFin)
        Me.PnHoras.Controls.Add(Me.TEHoraIni)
        Me.PnHoras.Controls.Add(Me.cbDiaSemana)
        Me.PnHoras.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PnHoras.Location = New System.Drawing.Point(0, 374)
        Me.PnHoras.Name = "PnHoras"
        Me.PnHoras.Size = New System.Drawing.Size(296, 211)
        Me.PnHoras.TabIndex = 41
        '' lbHorasTarifa
        Me.lbHorasTarifa.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbHorasTarifa.Appearance.Options.UseFont = True
        Me.lbHorasTarifa.AutoEllipsis = True
        Me.lbHorasTarifa.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.lbHorasTarifa.Location = New System.Drawing.Point(6, -2)
        Me.lbHorasTarifa.Name = "lbHorasTarifa"
        Me.lbHorasTarifa.Size = New System.Drawing.Size(131, 16)
        Me.lbHorasTarifa.TabIndex = 39
        Me.lbHorasTarifa.Text = "Tarifas por dias /horas"
        '' GCHorasTarifa
        Me.GCHorasTarifa.Location = New System.Drawing.Point(3, 20)
        Me.GCHorasTarifa.MainView = Me.GVTarifasHoras
        Me.GCHorasTarifa.MenuManager = Me.BarManager1
        Me.GCHorasTarifa.Name = "GCHorasTarifa"
        Me.GCHorasTarifa.Size = New System.Drawing.Size(295, 123)
        Me.GCHorasTarifa.TabIndex = 38
        Me.GCHorasTarifa.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GVTarifasHoras})
        '' GVTarifasHoras
        Me.GVTarifasHoras.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.CId, Me.CDia, Me.CHoraInicio, Me.CHoraFin, Me.CTarifa})
        Me.GVTarifasHoras.GridControl = Me.GCHorasTarifa
        Me.GVTarifasHoras.Name = "GVTarifasHoras"
        Me.GVTarifasHoras.OptionsBehavior.Editable = False
        Me.GVTarifasHoras.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GVTarifasHoras.OptionsView.ShowGroupPanel = False
        Me.GVTarifasHoras.OptionsView.ShowIndicator = False
        '' CId
        Me.CId.Caption = "CId"
        Me.CId.FieldName = "Id"
        Me.CId.Name = "CId"
        '' CDia
        Me.CDia.Caption = "CDia"
        Me.CDia.FieldName = "NombreDia"
        Me.CDia.Name = "CDia"
        Me.CDia.Visible = True
        Me.CDia.VisibleIndex = 0
        '' CHoraInicio
        Me.CHoraInicio.Caption = "CHoraInicio"
        Me.CHoraInicio.DisplayFormat.FormatString = "t"
        Me.CHoraInicio.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.CHoraInicio.FieldName = "HoraInicio"
        Me.CHoraInicio.Name = "CHoraInicio"
        Me.CHoraInicio.Visible = True
        Me.CHoraInicio.VisibleIndex = 1
        '' CHoraFin
        Me.CHoraFin.Caption = "CHoraFin"
        Me.CHoraFin.DisplayFormat.FormatString = "t"
        Me.CHoraFin.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.CHoraFin.FieldName = "HoraFin"
        Me.CHoraFin.Name = "CHoraFin"
        Me.CHoraFin.Visible = True
        Me.CHoraFin.VisibleIndex = 2
        '' CTarifa
        Me.CTarifa.Caption = "CTarifa"
        Me.CTarifa.FieldName = "Tarifa"
        Me.CTarifa.Name = "CTarifa"
        Me.CTarifa.Visible = True
        Me.CTarifa.VisibleIndex = 3
        '' btAddHora
        Me.btAddHora.Appearance.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btAddHora.Appearance.ForeColor = System.Drawing.Color.Green
        Me.btAddHora.Appearance.Options.UseFont = True
        Me.btAddHora.Appearance.Options.UseForeColor = True
        Me.btAddHora.ImageLocation = DevExpress.XtraEditors.ImageLocation.TopCenter
        Me.btAddHora.Location = New System.Drawing.Point(259, 179)
        Me.btAddHora.Name = "btAddHora"
        Me.btAddHora.Size = New System.Drawing.Size(34, 25)
        Me.btAddHora.TabIndex = 44
        Me.btAddHora.Text = "[Añadir]"
        '' btEliminarHora
        Me.btEliminarHora.Appearance.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btEliminarHora.Appearance.ForeColor = System.Drawing.Color.Red
        Me.btEliminarHora.Appearance.Options.UseFont = True
        Me.btEliminarHora.Appearance.Options.UseForeColor = True
        Me.btEliminarHora.Location = New System.Drawing.Point(237, 150)
        Me.btEliminarHora.Name = "btEliminarHora"
        Me.btEliminarHora.Size = New System.Drawing.Size(55, 25)
        Me.btEliminarHora.TabIndex = 43
        Me.btEliminarHora.Text = "[Eliminar]"
        '' cbTarHora
        Me.cbTarHora.Location = New System.Drawing.Point(205, 179)
        Me.cbTarHora.Name = "cbTarHora"
        Me.cbTarHora.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbTarHora.Properties.Appearance.Options.UseFont = True
        Me.cbTarHora.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbTarHora.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbTarHora.Size = New System.Drawing.Size(51, 25)
        Me.cbTarHora.TabIndex = 42
        '' TEHoraFin
        Me.TEHoraFin.EditValue = New Date(2014, 2, 24, 0, 0, 0, 0)
        Me.TEHoraFin.Location = New System.Drawing.Point(147, 179)
        Me.TEHoraFin.MenuManager = Me.BarManager1
        Me.TEHoraFin.Name = "TEHoraFin"
        Me.TEHoraFin.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TEHoraFin.Properties.Appearance.Options.UseFont = True
        Me.TEHoraFin.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.TEHoraFin.Properties.DisplayFormat.FormatString = "t"
        Me.TEHoraFin.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.TEHoraFin.Properties.EditFormat.FormatString = "t"
        Me.TEHoraFin.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.TEHoraFin.Properties.Mask.EditMask = "t"
        Me.TEHoraFin.Size = New System.Drawing.Size(55, 25)
        Me.TEHoraFin.TabIndex = 41
        '' TEHoraIni
        Me.TEHoraIni.EditValue = New Date(2014, 2, 24, 0, 0, 0, 0)
        Me.TEHoraIni.Location = New System.Drawing.Point(87, 179)
        Me.TEHoraIni.MenuManager = Me.BarManager1
        Me.TEHoraIni.Name = "TEHoraIni"
        Me.TEHoraIni.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TEHoraIni.Properties.Appearance.Options.UseFont = True
        Me.TEHoraIni.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.TEHoraIni.Properties.DisplayFormat.FormatString = "t"
        Me.TEHoraIni.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.TEHoraIni.Properties.EditFormat.FormatString = "t"
        Me.TEHoraIni.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.TEHoraIni.Properties.Mask.EditMask = "t"
        Me.TEHoraIni.Size = New System.Drawing.Size(55, 25)
    End Sub
End Class
