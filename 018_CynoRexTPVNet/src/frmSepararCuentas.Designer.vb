Partial Class frmSepararCuentas
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTE: The following pr5ocedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSepararCuentas))
        Me.btMas = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtMenos = New TelviZa.Win.Controls.WiCPanelButton
        Me.GCO = New DevExpress.XtraGrid.GridControl
        Me.GVO = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.CCodigoO = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CDescripcionO = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CCantidadO = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CPrecioO = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CImporteO = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CContadorO = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CDto = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GCD = New DevExpress.XtraGrid.GridControl
        Me.GVD = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.GridColumn1 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn2 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn3 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn4 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn5 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CContadorD = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CProp = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CDtoD = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridCobro = New DevExpress.XtraGrid.GridControl
        Me.GridView = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.ColFormaDePago = New DevExpress.XtraGrid.Columns.GridColumn
        Me.ColDocumentoDePago = New DevExpress.XtraGrid.Columns.GridColumn
        Me.ColImporte = New DevExpress.XtraGrid.Columns.GridColumn
        Me.txtImporte = New TelviZa.Win.Controls.RepositoryItemWiCCalcEdit
        Me.ColImporteDivisaOrigen = New DevExpress.XtraGrid.Columns.GridColumn
        Me.ColFactorCambioDivisa = New DevExpress.XtraGrid.Columns.GridColumn
        Me.lblCambio = New TelviZa.Win.Controls.WiCLabel
        Me.lblImporteVenta = New TelviZa.Win.Controls.WiCLabel
        Me.lblImporte = New TelviZa.Win.Controls.WiCLabel
        Me.lblImporteCambio = New TelviZa.Win.Controls.WiCLabel
        Me.PnOpciones = New System.Windows.Forms.Panel
        Me.SEComensales = New DevExpress.XtraEditors.SpinEdit
        Me.lbComensales = New System.Windows.Forms.Label
        Me.RBP = New System.Windows.Forms.RadioButton
        Me.RBM = New System.Windows.Forms.RadioButton
        Me.PnBotones = New System.Windows.Forms.Panel
        Me.BtCobrar = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtSalir = New TelviZa.Win.Controls.WiCPanelButton
        Me.STO = New System.Windows.Forms.CheckBox
        Me.STD = New System.Windows.Forms.CheckBox
        Me.PnCobro = New DevExpress.XtraEditors.PanelControl
        CType(Me.GCO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GVO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GCD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GVD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridCobro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtImporte, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnOpciones.SuspendLayout()
        CType(Me.SEComensales.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnBotones.SuspendLayout()
        CType(Me.PnCobro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnCobro.SuspendLayout()
        Me.SuspendLayout()
        '
        'btMas
        '
        Me.btMas.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btMas.Appearance.Options.UseBackColor = True
        Me.btMas.Appearance.Options.UseFont = True
        Me.btMas.Appearance.Options.UseTextOptions = True
        Me.btMas.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btMas.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btMas.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btMas.ImageAutoScale = False
        Me.btMas.ImageBorderColor = System.Drawing.Color.Blue
        Me.btMas.ImageButton = Nothing
        Me.btMas.ImageDrawBorder = False
        Me.btMas.ImagePadding = 5
        Me.btMas.Location = New System.Drawing.Point(424, 85)
        Me.btMas.MultiLineIfImageNull = True
        Me.btMas.Name = "btMas"
        Me.btMas.Size = New System.Drawing.Size(60, 40)
        Me.btMas.TabIndex = 70
        Me.btMas.TabStop = False
        Me.btMas.Text = ">>"
        '
        'BtMenos
        '
        Me.BtMenos.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtMenos.Appearance.Options.UseBackColor = True
        Me.BtMenos.Appearance.Options.UseFont = True
        Me.BtMenos.Appearance.Options.UseTextOptions = True
        Me.BtMenos.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtMenos.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtMenos.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtMenos.ImageAutoScale = False
        Me.BtMenos.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtMenos.ImageButton = Nothing
        Me.BtMenos.ImageDrawBorder = False
        Me.BtMenos.ImagePadding = 5
        Me.BtMenos.Location = New System.Drawing.Point(424, 178)
        Me.BtMenos.MultiLineIfImageNull = True
        Me.BtMenos.Name = "BtMenos"
        Me.BtMenos.Size = New System.Drawing.Size(60, 40)
        Me.BtMenos.TabIndex = 69
        Me.BtMenos.TabStop = False
        Me.BtMenos.Text = "<<"
        '
        'GCO
        '
        Me.GCO.Location = New System.Drawing.Point(8, 12)
        Me.GCO.MainView = Me.GVO
        Me.GCO.Name = "GCO"
        Me.GCO.Size = New System.Drawing.Size(398, 297)
        Me.GCO.TabIndex = 71
        Me.GCO.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GVO})
        '
        'GVO
        '
        Me.GVO.Appearance.HeaderPanel.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GVO.Appearance.HeaderPanel.Options.UseFont = True
        Me.GVO.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.CCodigoO, Me.CDescripcionO, Me.CCantidadO, Me.CPrecioO, Me.CImporteO, Me.CContadorO, Me.CDto})
        Me.GVO.GridControl = Me.GCO
        Me.GVO.Name = "GVO"
        Me.GVO.OptionsBehavior.Editable = False
        Me.GVO.OptionsCustomization.AllowFilter = False
        Me.GVO.OptionsCustomization.AllowGroup = False
        Me.GVO.OptionsDetail.AllowZoomDetail = False
        Me.GVO.OptionsMenu.EnableGroupPanelMenu = False
        Me.GVO.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GVO.OptionsSelection.MultiSelect = True
        Me.GVO.OptionsSelection.UseIndicatorForSelection = False
        Me.GVO.OptionsView.ColumnAutoWidth = False
        Me.GVO.OptionsView.ShowDetailButtons = False
        Me.GVO.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.GVO.OptionsView.ShowGroupPanel = False
        Me.GVO.OptionsView.ShowIndicator = False
        Me.GVO.RowHeight = 30
        '
        'CCodigoO
        '
        Me.CCodigoO.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CCodigoO.AppearanceCell.Options.UseFont = True
        Me.CCodigoO.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CCodigoO.AppearanceHeader.Options.UseFont = True
        Me.CCodigoO.Caption = "Codigo"
        Me.CCodigoO.FieldName = "CodigoDeArticulo"
        Me.CCodigoO.Name = "CCodigoO"
        Me.CCodigoO.Width = 51
        '
        'CDescripcionO
        '
        Me.CDescripcionO.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CDescripcionO.AppearanceHeader.Options.UseFont = True
        Me.CDescripcionO.Caption = "Descripcion"
        Me.CDescripcionO.FieldName = "Descripcion"
        Me.CDescripcionO.Name = "CDescripcionO"
        Me.CDescripcionO.Visible = True
        Me.CDescripcionO.VisibleIndex = 0
        Me.CDescripcionO.Width = 77
        '
        'CCantidadO
        '
        Me.CCantidadO.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CCantidadO.AppearanceHeader.Options.UseFont = True
        Me.CCantidadO.Caption = "Cantidad"
        Me.CCantidadO.FieldName = "CantidadFacturada"
        Me.CCantidadO.Name = "CCantidadO"
        Me.CCantidadO.Visible = True
        Me.CCantidadO.VisibleIndex = 1
        Me.CCantidadO.Width = 62
        '
        'CPrecioO
        '
        Me.CPrecioO.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CPrecioO.AppearanceHeader.Options.UseFont = True
        Me.CPrecioO.Caption = "Precio"
        Me.CPrecioO.FieldName = "PrecioVenta"
        Me.CPrecioO.Name = "CPrecioO"
        Me.CPrecioO.Width = 47
        '
        'CImporteO
        '
        Me.CImporteO.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CImporteO.AppearanceHeader.Options.UseFont = True
        Me.CImporteO.Caption = "Importe"
        Me.CImporteO.FieldName = "Importe"
        Me.CImporteO.Name = "CImporteO"
        Me.CImporteO.Visible = True
        Me.CImporteO.VisibleIndex = 2
        Me.CImporteO.Width = 57
        '
        'CContadorO
        '
        Me.CContadorO.Caption = "Contador"
        Me.CContadorO.FieldName = "Contador"
        Me.CContadorO.Name = "CContadorO"
        Me.CContadorO.Width = 77
        '
        'CDto
        '
        Me.CDto.Caption = "CDtoO"
        Me.CDto.FieldName = "PorDescuento"
        Me.CDto.Name = "CDto"
        Me.CDto.Width = 59
        '
        'GCD
        '
        Me.GCD.Location = New System.Drawing.Point(502, 12)
        Me.GCD.MainView = Me.GVD
        Me.GCD.Name = "GCD"
        Me.GCD.Size = New System.Drawing.Size(398, 297)
        Me.GCD.TabIndex = 73
        Me.GCD.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GVD})
        '
        'GVD
        '
        Me.GVD.Appearance.HeaderPanel.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GVD.Appearance.HeaderPanel.Options.UseFont = True
        Me.GVD.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn1, Me.GridColumn2, Me.GridColumn3, Me.GridColumn4, Me.GridColumn5, Me.CContadorD, Me.CProp, Me.CDtoD})
        Me.GVD.GridControl = Me.GCD
        Me.GVD.Name = "GVD"
        Me.GVD.OptionsBehavior.Editable = False
        Me.GVD.OptionsCustomization.AllowFilter = False
        Me.GVD.OptionsCustomization.AllowGroup = False
        Me.GVD.OptionsDetail.AllowZoomDetail = False
        Me.GVD.OptionsMenu.EnableGroupPanelMenu = False
        Me.GVD.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GVD.OptionsSelection.MultiSelect = True
        Me.GVD.OptionsSelection.UseIndicatorForSelection = False
        Me.GVD.OptionsView.ColumnAutoWidth = False
        Me.GVD.OptionsView.ShowDetailButtons = False
        Me.GVD.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.GVD.OptionsView.ShowGroupPanel = False
        Me.GVD.OptionsView.ShowIndicator = False
        Me.GVD.RowHeight = 30
        '
        'GridColumn1
        '
        Me.GridColumn1.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridColumn1.AppearanceHeader.Options.UseFont = True
        Me.GridColumn1.Caption = "Codigo"
        Me.GridColumn1.FieldName = "CodigoDeArticulo"
        Me.GridColumn1.Name = "GridColumn1"
        Me.GridColumn1.Width = 51
        '
        'GridColumn2
        '
        Me.GridColumn2.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridColumn2.AppearanceHeader.Options.UseFont = True
        Me.GridColumn2.Caption = "Descripcion"
        Me.GridColumn2.FieldName = "Descripcion"
        Me.GridColumn2.Name = "GridColumn2"
        Me.GridColumn2.Visible = True
        Me.GridColumn2.VisibleIndex = 0
        Me.GridColumn2.Width = 77
        '
        'GridColumn3
        '
        Me.GridColumn3.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridColumn3.AppearanceHeader.Options.UseFont = True
        Me.GridColumn3.Caption = "Cantidad"
        Me.GridColumn3.FieldName = "CantidadFacturada"
        Me.GridColumn3.Name = "GridColumn3"
        Me.GridColumn3.Visible = True
        Me.GridColumn3.VisibleIndex = 1
        Me.GridColumn3.Width = 62
        '
        'GridColumn4
        '
        Me.GridColumn4.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridColumn4.AppearanceHeader.Options.UseFont = True
        Me.GridColumn4.Caption = "Precio"
        Me.GridColumn4.FieldName = "PrecioVenta"
        Me.GridColumn4.Name = "GridColumn4"
        Me.GridColumn4.Width = 47
        '
        'GridColumn5
        '
        Me.GridColumn5.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridColumn5.AppearanceHeader.Options.UseFont = True
        Me.GridColumn5.Caption = "Importe"
        Me.GridColumn5.FieldName = "Importe"
        Me.GridColumn5.Name = "GridColumn5"
        Me.GridColumn5.Visible = True
        Me.GridColumn5.VisibleIndex = 2
        Me.GridColumn5.Width = 57
        '
        'CContadorD
        '
        Me.CContadorD.Caption = "Contador"
        Me.CContadorD.FieldName = "Contador"
        Me.CContadorD.Name = "CContadorD"
        Me.CContadorD.Width = 77
        '
        'CProp
        '
        Me.CProp.Caption = "%"
        Me.CProp.FieldName = "Proporcional"
        Me.CProp.Name = "CProp"
        Me.CProp.Width = 28
        '
        'CDtoD
        '
        Me.CDtoD.Caption = "Descuento"
        Me.CDtoD.FieldName = "PorDescuento"
        Me.CDtoD.Name = "CDtoD"
        Me.CDtoD.Width = 85
        '
        'GridCobro
        '
        Me.GridCobro.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridCobro.Location = New System.Drawing.Point(178, 354)
        Me.GridCobro.MainView = Me.GridView
        Me.GridCobro.Name = "GridCobro"
        Me.GridCobro.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.txtImporte})
        Me.GridCobro.Size = New System.Drawing.Size(521, 256)
        Me.GridCobro.TabIndex = 78
        Me.GridCobro.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView})
        '
        'GridView
        '
        Me.GridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.ColFormaDePago, Me.ColDocumentoDePago, Me.ColImporte, Me.ColImporteDivisaOrigen, Me.ColFactorCambioDivisa})
        Me.GridView.GridControl = Me.GridCobro
        Me.GridView.Name = "GridView"
        Me.GridView.OptionsNavigation.AutoMoveRowFocus = False
        '
        'ColFormaDePago
        '
        Me.ColFormaDePago.Caption = "FormaDePago"
        Me.ColFormaDePago.FieldName = "FormaDePago"
        Me.ColFormaDePago.Name = "ColFormaDePago"
        '
        'ColDocumentoDePago
        '
        Me.ColDocumentoDePago.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ColDocumentoDePago.AppearanceHeader.Options.UseFont = True
        Me.ColDocumentoDePago.Caption = "DocumentoDePago"
        Me.ColDocumentoDePago.FieldName = "DocumentoDePago"
        Me.ColDocumentoDePago.Name = "ColDocumentoDePago"
        Me.ColDocumentoDePago.OptionsColumn.AllowEdit = False
        Me.ColDocumentoDePago.Visible = True
        Me.ColDocumentoDePago.VisibleIndex = 0
        '
        'ColImporte
        '
        Me.ColImporte.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ColImporte.AppearanceHeader.Options.UseFont = True
        Me.ColImporte.Caption = "Importe"
        Me.ColImporte.ColumnEdit = Me.txtImporte
        Me.ColImporte.FieldName = "Importe"
        Me.ColImporte.Name = "ColImporte"
        Me.ColImporte.Visible = True
        Me.ColImporte.VisibleIndex = 1
        '
        'txtImporte
        '
        Me.txtImporte.AllowNegatives = False
        Me.txtImporte.AutoHeight = False
        Me.txtImporte.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.txtImporte.CaptionTouchScreen = My.Resources.RUM.frmSeleccionMesa_Grid_Col_Capacidad_GEN
        Me.txtImporte.HighlightText = True
        Me.txtImporte.Mask.EditMask = "f"
        Me.txtImporte.Mask.UseMaskAsDisplayFormat = True
        Me.txtImporte.Name = "txtImporte"
        Me.txtImporte.TouchScreenKeyboard = False
        '
        'ColImporteDivisaOrigen
        '
        Me.ColImporteDivisaOrigen.Caption = "ImporteDivisaOrigen"
        Me.ColImporteDivisaOrigen.FieldName = "ImporteDivisaOrigen"
        Me.ColImporteDivisaOrigen.Name = "ColImporteDivisaOrigen"
        '
        'ColFactorCambioDivisa
        '
        Me.ColFactorCambioDivisa.Caption = "FactorCambioDivisa"
        Me.ColFactorCambioDivisa.FieldName = "FactorCambioDivisa"
        Me.ColFactorCambioDivisa.Name = "ColFactorCambioDivisa"
        '
        'lblCambio
        '
        Me.lblCambio.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCambio.ForeColor = System.Drawing.Color.Black
        Me.lblCambio.Location = New System.Drawing.Point(0, 27)
        Me.lblCambio.Name = "lblCambio"
        Me.lblCambio.Size = New System.Drawing.Size(88, 26)
        Me.lblCambio.TabIndex = 83
        Me.lblCambio.Text = "lblCambio"
        Me.lblCambio.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblImporteVenta
        '
        Me.lblImporteVenta.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImporteVenta.ForeColor = System.Drawing.Color.Black
        Me.lblImporteVenta.Location = New System.Drawing.Point(234, 2)
        Me.lblImporteVenta.Name = "lblImporteVenta"
        Me.lblImporteVenta.Size = New System.Drawing.Size(194, 25)
        Me.lblImporteVenta.TabIndex = 80
        Me.lblImporteVenta.Text = "lblImporteVenta"
        Me.lblImporteVenta.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblImporte
        '
        Me.lblImporte.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImporte.ForeColor = System.Drawing.Color.Black
        Me.lblImporte.Location = New System.Drawing.Point(0, 0)
        Me.lblImporte.Name = "lblImporte"
        Me.lblImporte.Size = New System.Drawing.Size(88, 26)
        Me.lblImporte.TabIndex = 82
        Me.lblImporte.Text = "lblImporte"
        Me.lblImporte.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblImporteCambio
        '
        Me.lblImporteCambio.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImporteCambio.ForeColor = System.Drawing.Color.Black
        Me.lblImporteCambio.Location = New System.Drawing.Point(234, 28)
        Me.lblImporteCambio.Name = "lblImporteCambio"
        Me.lblImporteCambio.Size = New System.Drawing.Size(194, 25)
        Me.lblImporteCambio.TabIndex = 81
        Me.lblImporteCambio.Text = "lblImporteCambio"
        Me.lblImporteCambio.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PnOpciones
        '
        Me.PnOpciones.Controls.Add(Me.SEComensales)
        Me.PnOpciones.Controls.Add(Me.lbComensales)
        Me.PnOpciones.Controls.Add(Me.RBP)
        Me.PnOpciones.Controls.Add(Me.RBM)
        Me.PnOpciones.Location = New System.Drawing.Point(8, 358)
        Me.PnOpciones.Name = "PnOpciones"
        Me.PnOpciones.Size = New System.Drawing.Size(144, 144)
        Me.PnOpciones.TabIndex = 85
        '
        'SEComensales
        '
        Me.SEComensales.EditValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEComensales.Enabled = False
        Me.SEComensales.Location = New System.Drawing.Point(90, 100)
        Me.SEComensales.Name = "SEComensales"
        Me.SEComensales.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SEComensales.Properties.Appearance.Options.UseFont = True
        Me.SEComensales.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.SEComensales.Properties.MaxValue = New Decimal(New Integer() {99, 0, 0, 0})
        Me.SEComensales.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEComensales.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.SEComensales.Size = New System.Drawing.Size(54, 29)
        Me.SEComensales.TabIndex = 89
        '
        'lbComensales
        '
        Me.lbComensales.AutoSize = True
        Me.lbComensales.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbComensales.Location = New System.Drawing.Point(2, 107)
        Me.lbComensales.Name = "lbComensales"
        Me.lbComensales.Size = New System.Drawing.Size(86, 18)
        Me.lbComensales.TabIndex = 88
        Me.lbComensales.Text = "Comensales"
        '
        'RBP
        '
        Me.RBP.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RBP.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RBP.Location = New System.Drawing.Point(5, 60)
        Me.RBP.Name = "RBP"
        Me.RBP.Size = New System.Drawing.Size(131, 33)
        Me.RBP.TabIndex = 86
        Me.RBP.Text = "Proporcional"
        '
        'RBM
        '
        Me.RBM.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RBM.Checked = True
        Me.RBM.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RBM.Location = New System.Drawing.Point(5, 17)
        Me.RBM.Name = "RBM"
        Me.RBM.Size = New System.Drawing.Size(131, 30)
        Me.RBM.TabIndex = 85
        Me.RBM.TabStop = True
        Me.RBM.Text = "Manual"
        '
        'PnBotones
        '
        Me.PnBotones.Controls.Add(Me.BtCobrar)
        Me.PnBotones.Controls.Add(Me.BtSalir)
        Me.PnBotones.Location = New System.Drawing.Point(796, 355)
        Me.PnBotones.Name = "PnBotones"
        Me.PnBotones.Size = New System.Drawing.Size(104, 312)
        Me.PnBotones.TabIndex = 86
        '
        'BtCobrar
        '
        Me.BtCobrar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtCobrar.Appearance.Options.UseBackColor = True
        Me.BtCobrar.Appearance.Options.UseFont = True
        Me.BtCobrar.Appearance.Options.UseTextOptions = True
        Me.BtCobrar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtCobrar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtCobrar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtCobrar.Enabled = False
        Me.BtCobrar.ImageAutoScale = False
        Me.BtCobrar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtCobrar.ImageButton = Nothing
        Me.BtCobrar.ImageDrawBorder = False
        Me.BtCobrar.ImagePadding = 5
        Me.BtCobrar.Location = New System.Drawing.Point(3, 3)
        Me.BtCobrar.MultiLineIfImageNull = True
        Me.BtCobrar.Name = "BtCobrar"
        Me.BtCobrar.Size = New System.Drawing.Size(99, 75)
        Me.BtCobrar.TabIndex = 81
        Me.BtCobrar.TabStop = False
        Me.BtCobrar.Text = "Cobrar"
        '
        'BtSalir
        '
        Me.BtSalir.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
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
        Me.BtSalir.Location = New System.Drawing.Point(0, 234)
        Me.BtSalir.MultiLineIfImageNull = True
        Me.BtSalir.Name = "BtSalir"
        Me.BtSalir.Size = New System.Drawing.Size(99, 75)
        Me.BtSalir.TabIndex = 80
        Me.BtSalir.TabStop = False
        Me.BtSalir.Text = "Salir"
        '
        'STO
        '
        Me.STO.Appearance = System.Windows.Forms.Appearance.Button
        Me.STO.BackColor = System.Drawing.Color.AliceBlue
        Me.STO.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.STO.Location = New System.Drawing.Point(9, 306)
        Me.STO.Name = "STO"
        Me.STO.Size = New System.Drawing.Size(397, 35)
        Me.STO.TabIndex = 88
        Me.STO.Text = "Seleccionar todo"
        Me.STO.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.STO.UseVisualStyleBackColor = False
        '
        'STD
        '
        Me.STD.Appearance = System.Windows.Forms.Appearance.Button
        Me.STD.BackColor = System.Drawing.Color.AliceBlue
        Me.STD.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.STD.Location = New System.Drawing.Point(502, 306)
        Me.STD.Name = "STD"
        Me.STD.Size = New System.Drawing.Size(398, 35)
        Me.STD.TabIndex = 89
        Me.STD.Text = "Seleccionar todo"
        Me.STD.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.STD.UseVisualStyleBackColor = False
        '
        'PnCobro
        '
        Me.PnCobro.Controls.Add(Me.lblImporteVenta)
        Me.PnCobro.Controls.Add(Me.lblImporteCambio)
        Me.PnCobro.Controls.Add(Me.lblCambio)
        Me.PnCobro.Controls.Add(Me.lblImporte)
        Me.PnCobro.Location = New System.Drawing.Point(234, 613)
        Me.PnCobro.Name = "PnCobro"
        Me.PnCobro.Size = New System.Drawing.Size(436, 54)
        Me.PnCobro.TabIndex = 90
        '
        'frmSepararCuentas
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(912, 679)
        Me.ControlBox = False
        Me.Controls.Add(Me.GCD)
        Me.Controls.Add(Me.GridCobro)
        Me.Controls.Add(Me.STD)
        Me.Controls.Add(Me.STO)
        Me.Controls.Add(Me.PnBotones)
        Me.Controls.Add(Me.PnOpciones)
        Me.Controls.Add(Me.GCO)
        Me.Controls.Add(Me.btMas)
        Me.Controls.Add(Me.BtMenos)
        Me.Controls.Add(Me.PnCobro)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSepararCuentas"
        Me.ShowInTaskbar = False
        Me.Text = "frmSepararCuentas"
        CType(Me.GCO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GVO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GCD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GVD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridCobro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtImporte, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnOpciones.ResumeLayout(False)
        Me.PnOpciones.PerformLayout()
        CType(Me.SEComensales.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnBotones.ResumeLayout(False)
        CType(Me.PnCobro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnCobro.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
