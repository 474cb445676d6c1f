<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMenu
    Inherits DevExpress.XtraEditors.XtraForm

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GCD = New DevExpress.XtraGrid.GridControl
        Me.GVD = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.GridColumn1 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn2 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.txtDescripcion = New TelviZa.Win.Controls.RepositoryItemWiCTextEdit
        Me.GridColumn4 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.txtPrecio = New TelviZa.Win.Controls.RepositoryItemWiCCalcEdit
        Me.GridColumn5 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn7 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn9 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GCO = New DevExpress.XtraGrid.GridControl
        Me.GVO = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.CCodigoO = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CDescripcionO = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CPrecioO = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn3 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn6 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridColumn8 = New DevExpress.XtraGrid.Columns.GridColumn
        Me.btMas = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtMenos = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtSalir = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtImprimir = New TelviZa.Win.Controls.WiCPanelButton
        Me.cbDestino = New DevExpress.XtraEditors.ComboBoxEdit
        Me.btSubir = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtBajar = New TelviZa.Win.Controls.WiCPanelButton
        Me.lblImporteVenta = New TelviZa.Win.Controls.WiCLabel
        Me.lblImporte = New TelviZa.Win.Controls.WiCLabel
        Me.lbOrigen = New System.Windows.Forms.Label
        Me.PnImporte = New DevExpress.XtraEditors.PanelControl
        Me.lbComen = New TelviZa.Win.Controls.WiCLabel
        Me.txComen = New TelviZa.Win.Controls.WiCMemoEdit
        Me.BtDesc = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtPrecio = New TelviZa.Win.Controls.WiCPanelButton
        CType(Me.GCD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GVD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDescripcion, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPrecio, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GCO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GVO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbDestino.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PnImporte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txComen.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GCD
        '
        Me.GCD.EmbeddedNavigator.Name = ""
        Me.GCD.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GCD.Location = New System.Drawing.Point(475, 60)
        Me.GCD.MainView = Me.GVD
        Me.GCD.Name = "GCD"
        Me.GCD.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.txtDescripcion, Me.txtPrecio})
        Me.GCD.Size = New System.Drawing.Size(376, 620)
        Me.GCD.TabIndex = 77
        Me.GCD.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GVD})
        '
        'GVD
        '
        Me.GVD.Appearance.HeaderPanel.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GVD.Appearance.HeaderPanel.Options.UseFont = True
        Me.GVD.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn1, Me.GridColumn2, Me.GridColumn4, Me.GridColumn5, Me.GridColumn7, Me.GridColumn9})
        Me.GVD.GridControl = Me.GCD
        Me.GVD.Name = "GVD"
        Me.GVD.OptionsCustomization.AllowColumnMoving = False
        Me.GVD.OptionsCustomization.AllowFilter = False
        Me.GVD.OptionsCustomization.AllowGroup = False
        Me.GVD.OptionsDetail.AllowZoomDetail = False
        Me.GVD.OptionsMenu.EnableGroupPanelMenu = False
        Me.GVD.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GVD.OptionsSelection.MultiSelect = True
        Me.GVD.OptionsSelection.UseIndicatorForSelection = False
        Me.GVD.OptionsView.ColumnAutoWidth = False
        Me.GVD.OptionsView.ShowColumnHeaders = False
        Me.GVD.OptionsView.ShowDetailButtons = False
        Me.GVD.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.GVD.OptionsView.ShowGroupPanel = False
        Me.GVD.OptionsView.ShowHorzLines = False
        Me.GVD.OptionsView.ShowIndicator = False
        Me.GVD.OptionsView.ShowVertLines = False
        Me.GVD.RowHeight = 30
        Me.GVD.SortInfo.AddRange(New DevExpress.XtraGrid.Columns.GridColumnSortInfo() {New DevExpress.XtraGrid.Columns.GridColumnSortInfo(Me.GridColumn9, DevExpress.Data.ColumnSortOrder.Ascending)})
        '
        'GridColumn1
        '
        Me.GridColumn1.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridColumn1.AppearanceCell.Options.UseFont = True
        Me.GridColumn1.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridColumn1.AppearanceHeader.Options.UseFont = True
        Me.GridColumn1.Caption = "Codigo"
        Me.GridColumn1.FieldName = "CodigoDeArticulo"
        Me.GridColumn1.Name = "GridColumn1"
        Me.GridColumn1.Width = 50
        '
        'GridColumn2
        '
        Me.GridColumn2.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridColumn2.AppearanceCell.Options.UseFont = True
        Me.GridColumn2.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridColumn2.AppearanceHeader.Options.UseFont = True
        Me.GridColumn2.Caption = "Descripcion"
        Me.GridColumn2.ColumnEdit = Me.txtDescripcion
        Me.GridColumn2.FieldName = "Descripcion"
        Me.GridColumn2.Name = "GridColumn2"
        Me.GridColumn2.OptionsColumn.AllowEdit = False
        Me.GridColumn2.Visible = True
        Me.GridColumn2.VisibleIndex = 0
        Me.GridColumn2.Width = 300
        '
        'txtDescripcion
        '
        Me.txtDescripcion.AllowSpaces = True
        Me.txtDescripcion.AutoHeight = False
        Me.txtDescripcion.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.All
        Me.txtDescripcion.HighlightText = True
        Me.txtDescripcion.Mask.UseMaskAsDisplayFormat = True
        Me.txtDescripcion.Name = "txtDescripcion"
        Me.txtDescripcion.TouchScreenKeyboard = False
        '
        'GridColumn4
        '
        Me.GridColumn4.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridColumn4.AppearanceCell.Options.UseFont = True
        Me.GridColumn4.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridColumn4.AppearanceHeader.Options.UseFont = True
        Me.GridColumn4.Caption = "Precio"
        Me.GridColumn4.ColumnEdit = Me.txtPrecio
        Me.GridColumn4.FieldName = "Precio"
        Me.GridColumn4.Name = "GridColumn4"
        Me.GridColumn4.OptionsColumn.AllowEdit = False
        Me.GridColumn4.Visible = True
        Me.GridColumn4.VisibleIndex = 1
        Me.GridColumn4.Width = 60
        '
        'txtPrecio
        '
        Me.txtPrecio.AllowNegatives = False
        Me.txtPrecio.AutoHeight = False
        Me.txtPrecio.HighlightText = True
        Me.txtPrecio.Mask.EditMask = "n2"
        Me.txtPrecio.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.txtPrecio.Mask.UseMaskAsDisplayFormat = True
        Me.txtPrecio.Name = "txtPrecio"
        Me.txtPrecio.TouchScreenKeyboard = False
        '
        'GridColumn5
        '
        Me.GridColumn5.Caption = "Familia"
        Me.GridColumn5.FieldName = "Familia"
        Me.GridColumn5.Name = "GridColumn5"
        '
        'GridColumn7
        '
        Me.GridColumn7.Caption = "GridColumn7"
        Me.GridColumn7.FieldName = "Modificada"
        Me.GridColumn7.Name = "GridColumn7"
        '
        'GridColumn9
        '
        Me.GridColumn9.Caption = "Barra"
        Me.GridColumn9.FieldName = "PosicionBarra"
        Me.GridColumn9.Name = "GridColumn9"
        Me.GridColumn9.SortMode = DevExpress.XtraGrid.ColumnSortMode.Value
        '
        'GCO
        '
        Me.GCO.EmbeddedNavigator.Name = ""
        Me.GCO.Location = New System.Drawing.Point(16, 60)
        Me.GCO.MainView = Me.GVO
        Me.GCO.Name = "GCO"
        Me.GCO.Size = New System.Drawing.Size(376, 620)
        Me.GCO.TabIndex = 76
        Me.GCO.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GVO})
        '
        'GVO
        '
        Me.GVO.Appearance.HeaderPanel.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GVO.Appearance.HeaderPanel.Options.UseFont = True
        Me.GVO.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.CCodigoO, Me.CDescripcionO, Me.CPrecioO, Me.GridColumn3, Me.GridColumn6, Me.GridColumn8})
        Me.GVO.GridControl = Me.GCO
        Me.GVO.Name = "GVO"
        Me.GVO.OptionsBehavior.Editable = False
        Me.GVO.OptionsCustomization.AllowColumnMoving = False
        Me.GVO.OptionsCustomization.AllowFilter = False
        Me.GVO.OptionsCustomization.AllowGroup = False
        Me.GVO.OptionsDetail.AllowZoomDetail = False
        Me.GVO.OptionsMenu.EnableGroupPanelMenu = False
        Me.GVO.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GVO.OptionsSelection.MultiSelect = True
        Me.GVO.OptionsSelection.UseIndicatorForSelection = False
        Me.GVO.OptionsView.ColumnAutoWidth = False
        Me.GVO.OptionsView.ShowColumnHeaders = False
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
        Me.CCodigoO.Width = 50
        '
        'CDescripcionO
        '
        Me.CDescripcionO.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CDescripcionO.AppearanceCell.Options.UseFont = True
        Me.CDescripcionO.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CDescripcionO.AppearanceHeader.Options.UseFont = True
        Me.CDescripcionO.Caption = "Descripcion"
        Me.CDescripcionO.FieldName = "Descripcion"
        Me.CDescripcionO.Name = "CDescripcionO"
        Me.CDescripcionO.Visible = True
        Me.CDescripcionO.VisibleIndex = 0
        Me.CDescripcionO.Width = 300
        '
        'CPrecioO
        '
        Me.CPrecioO.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CPrecioO.AppearanceCell.Options.UseFont = True
        Me.CPrecioO.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CPrecioO.AppearanceHeader.Options.UseFont = True
        Me.CPrecioO.Caption = "Precio"
        Me.CPrecioO.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.CPrecioO.FieldName = "Precio"
        Me.CPrecioO.Name = "CPrecioO"
        Me.CPrecioO.Visible = True
        Me.CPrecioO.VisibleIndex = 1
        Me.CPrecioO.Width = 60
        '
        'GridColumn3
        '
        Me.GridColumn3.Caption = "Familia"
        Me.GridColumn3.FieldName = "Familia"
        Me.GridColumn3.Name = "GridColumn3"
        '
        'GridColumn6
        '
        Me.GridColumn6.Caption = "GridColumn6"
        Me.GridColumn6.FieldName = "Modificada"
        Me.GridColumn6.Name = "GridColumn6"
        '
        'GridColumn8
        '
        Me.GridColumn8.Caption = "Barra"
        Me.GridColumn8.FieldName = "PosicionBarra"
        Me.GridColumn8.Name = "GridColumn8"
        '
        'btMas
        '
        Me.btMas.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btMas.Appearance.Options.UseBackColor = True
        Me.btMas.Appearance.Options.UseFont = True
        Me.btMas.Appearance.Options.UseTextOptions = True
        Me.btMas.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btMas.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btMas.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.btMas.ImageAutoScale = False
        Me.btMas.ImageBorderColor = System.Drawing.Color.Blue
        Me.btMas.ImageButton = Nothing
        Me.btMas.ImageDrawBorder = False
        Me.btMas.ImagePadding = 5
        Me.btMas.Location = New System.Drawing.Point(403, 306)
        Me.btMas.MultiLineIfImageNull = False
        Me.btMas.Name = "btMas"
        Me.btMas.Size = New System.Drawing.Size(60, 43)
        Me.btMas.TabIndex = 75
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
        Me.BtMenos.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtMenos.ImageAutoScale = False
        Me.BtMenos.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtMenos.ImageButton = Nothing
        Me.BtMenos.ImageDrawBorder = False
        Me.BtMenos.ImagePadding = 5
        Me.BtMenos.Location = New System.Drawing.Point(403, 409)
        Me.BtMenos.MultiLineIfImageNull = True
        Me.BtMenos.Name = "BtMenos"
        Me.BtMenos.Size = New System.Drawing.Size(60, 44)
        Me.BtMenos.TabIndex = 74
        Me.BtMenos.TabStop = False
        Me.BtMenos.Text = "<<"
        '
        'BtSalir
        '
        Me.BtSalir.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtSalir.Appearance.Options.UseBackColor = True
        Me.BtSalir.Appearance.Options.UseFont = True
        Me.BtSalir.Appearance.Options.UseTextOptions = True
        Me.BtSalir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtSalir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtSalir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtSalir.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtSalir.ImageAutoScale = False
        Me.BtSalir.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtSalir.ImageButton = Nothing
        Me.BtSalir.ImageDrawBorder = False
        Me.BtSalir.ImagePadding = 5
        Me.BtSalir.Location = New System.Drawing.Point(880, 656)
        Me.BtSalir.MultiLineIfImageNull = True
        Me.BtSalir.Name = "BtSalir"
        Me.BtSalir.Size = New System.Drawing.Size(100, 75)
        Me.BtSalir.TabIndex = 82
        Me.BtSalir.TabStop = False
        Me.BtSalir.Text = "Salir"
        '
        'BtImprimir
        '
        Me.BtImprimir.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtImprimir.Appearance.Options.UseBackColor = True
        Me.BtImprimir.Appearance.Options.UseFont = True
        Me.BtImprimir.Appearance.Options.UseTextOptions = True
        Me.BtImprimir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtImprimir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtImprimir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtImprimir.ImageAutoScale = False
        Me.BtImprimir.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtImprimir.ImageButton = Nothing
        Me.BtImprimir.ImageDrawBorder = False
        Me.BtImprimir.ImagePadding = 5
        Me.BtImprimir.Location = New System.Drawing.Point(880, 16)
        Me.BtImprimir.MultiLineIfImageNull = True
        Me.BtImprimir.Name = "BtImprimir"
        Me.BtImprimir.Size = New System.Drawing.Size(100, 76)
        Me.BtImprimir.TabIndex = 84
        Me.BtImprimir.TabStop = False
        Me.BtImprimir.Text = "Imprimir"
        '
        'cbDestino
        '
        Me.cbDestino.EditValue = ""
        Me.cbDestino.Location = New System.Drawing.Point(474, 17)
        Me.cbDestino.Name = "cbDestino"
        Me.cbDestino.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbDestino.Properties.Appearance.Options.UseFont = True
        Me.cbDestino.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbDestino.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbDestino.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbDestino.Properties.DropDownRows = 10
        Me.cbDestino.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbDestino.Size = New System.Drawing.Size(376, 32)
        Me.cbDestino.TabIndex = 86
        '
        'btSubir
        '
        Me.btSubir.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btSubir.Appearance.Options.UseBackColor = True
        Me.btSubir.Appearance.Options.UseFont = True
        Me.btSubir.Appearance.Options.UseTextOptions = True
        Me.btSubir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btSubir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btSubir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.btSubir.ImageAutoScale = False
        Me.btSubir.ImageBorderColor = System.Drawing.Color.Blue
        Me.btSubir.ImageButton = Nothing
        Me.btSubir.ImageDrawBorder = False
        Me.btSubir.ImagePadding = 5
        Me.btSubir.Location = New System.Drawing.Point(856, 297)
        Me.btSubir.MultiLineIfImageNull = False
        Me.btSubir.Name = "btSubir"
        Me.btSubir.Size = New System.Drawing.Size(44, 60)
        Me.btSubir.TabIndex = 88
        Me.btSubir.TabStop = False
        '
        'BtBajar
        '
        Me.BtBajar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtBajar.Appearance.Options.UseBackColor = True
        Me.BtBajar.Appearance.Options.UseFont = True
        Me.BtBajar.Appearance.Options.UseTextOptions = True
        Me.BtBajar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtBajar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtBajar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtBajar.ImageAutoScale = False
        Me.BtBajar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtBajar.ImageButton = Nothing
        Me.BtBajar.ImageDrawBorder = False
        Me.BtBajar.ImagePadding = 5
        Me.BtBajar.Location = New System.Drawing.Point(856, 400)
        Me.BtBajar.MultiLineIfImageNull = True
        Me.BtBajar.Name = "BtBajar"
        Me.BtBajar.Size = New System.Drawing.Size(44, 60)
        Me.BtBajar.TabIndex = 87
        Me.BtBajar.TabStop = False
        '
        'lblImporteVenta
        '
        Me.lblImporteVenta.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImporteVenta.ForeColor = System.Drawing.Color.Black
        Me.lblImporteVenta.Location = New System.Drawing.Point(528, 696)
        Me.lblImporteVenta.Name = "lblImporteVenta"
        Me.lblImporteVenta.Size = New System.Drawing.Size(312, 26)
        Me.lblImporteVenta.TabIndex = 89
        Me.lblImporteVenta.Text = "lblImporteVenta"
        Me.lblImporteVenta.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblImporte
        '
        Me.lblImporte.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImporte.ForeColor = System.Drawing.Color.Black
        Me.lblImporte.Location = New System.Drawing.Point(480, 696)
        Me.lblImporte.Name = "lblImporte"
        Me.lblImporte.Size = New System.Drawing.Size(112, 26)
        Me.lblImporte.TabIndex = 90
        Me.lblImporte.Text = "lblImporte"
        Me.lblImporte.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbOrigen
        '
        Me.lbOrigen.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbOrigen.Location = New System.Drawing.Point(16, 16)
        Me.lbOrigen.Name = "lbOrigen"
        Me.lbOrigen.Size = New System.Drawing.Size(376, 32)
        Me.lbOrigen.TabIndex = 91
        Me.lbOrigen.Text = "Label1"
        '
        'PnImporte
        '
        Me.PnImporte.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PnImporte.Location = New System.Drawing.Point(475, 688)
        Me.PnImporte.Name = "PnImporte"
        Me.PnImporte.Size = New System.Drawing.Size(376, 48)
        Me.PnImporte.TabIndex = 92
        Me.PnImporte.Text = "PanelControl1"
        '
        'lbComen
        '
        Me.lbComen.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbComen.ForeColor = System.Drawing.Color.Black
        Me.lbComen.Location = New System.Drawing.Point(24, 696)
        Me.lbComen.Name = "lbComen"
        Me.lbComen.Size = New System.Drawing.Size(56, 26)
        Me.lbComen.TabIndex = 94
        Me.lbComen.Text = "Obs."
        Me.lbComen.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txComen
        '
        Me.txComen.Control = Nothing
        Me.txComen.EditValue = ""
        Me.txComen.Location = New System.Drawing.Point(88, 688)
        Me.txComen.Name = "txComen"
        Me.txComen.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txComen.Properties.Appearance.Options.UseFont = True
        Me.txComen.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.All
        Me.txComen.Properties.HighlightText = True
        Me.txComen.Properties.TouchScreenKeyboard = False
        Me.txComen.Size = New System.Drawing.Size(304, 48)
        Me.txComen.TabIndex = 95
        Me.txComen.Visible = False
        '
        'BtDesc
        '
        Me.BtDesc.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtDesc.Appearance.Options.UseBackColor = True
        Me.BtDesc.Appearance.Options.UseFont = True
        Me.BtDesc.Appearance.Options.UseTextOptions = True
        Me.BtDesc.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtDesc.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtDesc.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtDesc.ImageAutoScale = False
        Me.BtDesc.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtDesc.ImageButton = Nothing
        Me.BtDesc.ImageDrawBorder = False
        Me.BtDesc.ImagePadding = 5
        Me.BtDesc.Location = New System.Drawing.Point(880, 104)
        Me.BtDesc.MultiLineIfImageNull = True
        Me.BtDesc.Name = "BtDesc"
        Me.BtDesc.Size = New System.Drawing.Size(100, 76)
        Me.BtDesc.TabIndex = 96
        Me.BtDesc.TabStop = False
        Me.BtDesc.Text = "Cambiar descripcion"
        '
        'BtPrecio
        '
        Me.BtPrecio.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtPrecio.Appearance.Options.UseBackColor = True
        Me.BtPrecio.Appearance.Options.UseFont = True
        Me.BtPrecio.Appearance.Options.UseTextOptions = True
        Me.BtPrecio.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtPrecio.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtPrecio.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtPrecio.ImageAutoScale = False
        Me.BtPrecio.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtPrecio.ImageButton = Nothing
        Me.BtPrecio.ImageDrawBorder = False
        Me.BtPrecio.ImagePadding = 5
        Me.BtPrecio.Location = New System.Drawing.Point(880, 192)
        Me.BtPrecio.MultiLineIfImageNull = True
        Me.BtPrecio.Name = "BtPrecio"
        Me.BtPrecio.Size = New System.Drawing.Size(100, 76)
        Me.BtPrecio.TabIndex = 97
        Me.BtPrecio.TabStop = False
        Me.BtPrecio.Text = "Cambiar precio"
        '
        'frmMenu
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(986, 740)
        Me.ControlBox = False
        Me.Controls.Add(Me.BtPrecio)
        Me.Controls.Add(Me.BtDesc)
        Me.Controls.Add(Me.txComen)
        Me.Controls.Add(Me.lbComen)
        Me.Controls.Add(Me.lbOrigen)
        Me.Controls.Add(Me.lblImporte)
        Me.Controls.Add(Me.lblImporteVenta)
        Me.Controls.Add(Me.btSubir)
        Me.Controls.Add(Me.BtBajar)
        Me.Controls.Add(Me.cbDestino)
        Me.Controls.Add(Me.BtImprimir)
        Me.Controls.Add(Me.BtSalir)
        Me.Controls.Add(Me.GCD)
        Me.Controls.Add(Me.GCO)
        Me.Controls.Add(Me.btMas)
        Me.Controls.Add(Me.BtMenos)
        Me.Controls.Add(Me.PnImporte)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMenu"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmMenu"
        CType(Me.GCD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GVD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDescripcion, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPrecio, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GCO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GVO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbDestino.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PnImporte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txComen.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GCD As DevExpress.XtraGrid.GridControl
    Friend WithEvents GVD As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridColumn1 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn2 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn4 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GCO As DevExpress.XtraGrid.GridControl
    Friend WithEvents GVO As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents CCodigoO As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CDescripcionO As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CPrecioO As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents btMas As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtMenos As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtSalir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtImprimir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents cbDestino As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents GridColumn3 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn5 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn6 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn7 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents txtDescripcion As TelviZa.Win.Controls.RepositoryItemWiCTextEdit
    Friend WithEvents btSubir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtBajar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents GridColumn8 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn9 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents lblImporteVenta As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lblImporte As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lbOrigen As System.Windows.Forms.Label
    Friend WithEvents PnImporte As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lbComen As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents txComen As TelviZa.Win.Controls.WiCMemoEdit
    Friend WithEvents txtPrecio As TelviZa.Win.Controls.RepositoryItemWiCCalcEdit
    Friend WithEvents BtDesc As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtPrecio As TelviZa.Win.Controls.WiCPanelButton
End Class
