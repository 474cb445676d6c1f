Partial Class frmEtiquetasImprimir
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim StyleFormatCondition1 As DevExpress.XtraGrid.StyleFormatCondition = New DevExpress.XtraGrid.StyleFormatCondition()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEtiquetasImprimir))
        Me.CImpresiones = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.pnbSalir = New TelviZa.Win.Controls.WiCPanelButton()
        Me.GridListado = New DevExpress.XtraGrid.GridControl()
        Me.GCabecera = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.CPosicion = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CCodigoDeArticulo = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CDescripcion = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CFamilia = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CPrecioEtiqueta = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CPrecioAnterior = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CObs = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CCB = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.BtImprimir = New TelviZa.Win.Controls.WiCPanelButton()
        Me.DTFechaE = New TelviZa.Win.Controls.WiCDateEdit()
        Me.BtArticulos = New TelviZa.Win.Controls.WiCPanelButton()
        Me.pnbRePag = New TelviZa.Win.Controls.WiCPanelButton()
        Me.pnbAvPag = New TelviZa.Win.Controls.WiCPanelButton()
        Me.lbPrecio = New DevExpress.XtraEditors.LabelControl()
        Me.lbEntradas = New DevExpress.XtraEditors.LabelControl()
        Me.DTFechaP = New TelviZa.Win.Controls.WiCDateEdit()
        Me.lbOferta = New DevExpress.XtraEditors.LabelControl()
        Me.btMasEntradas = New TelviZa.Win.Controls.WiCPanelButton()
        Me.btMasPrecios = New TelviZa.Win.Controls.WiCPanelButton()
        Me.btMasOferta = New TelviZa.Win.Controls.WiCPanelButton()
        Me.cbPromo = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbEtiquetas = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lbEtiqueta = New DevExpress.XtraEditors.LabelControl()
        Me.lbPosicion = New DevExpress.XtraEditors.LabelControl()
        Me.SEPosicion = New DevExpress.XtraEditors.SpinEdit()
        Me.cbPrecio1 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lbPrecio1y2 = New DevExpress.XtraEditors.LabelControl()
        Me.cbPrecio2 = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.BtPrecio1y2 = New TelviZa.Win.Controls.WiCPanelButton()
        Me.cbImpresora = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lbImpresora = New DevExpress.XtraEditors.LabelControl()
        Me.SENumPrint = New DevExpress.XtraEditors.SpinEdit()
        Me.lbNImpresiones = New DevExpress.XtraEditors.LabelControl()
        Me.btRefrescar = New TelviZa.Win.Controls.WiCPanelButton()
        CType(Me.GridListado, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GCabecera, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DTFechaE.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DTFechaE.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DTFechaP.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DTFechaP.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbPromo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbEtiquetas.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SEPosicion.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbPrecio1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbPrecio2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbImpresora.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SENumPrint.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CImpresiones
        '
        Me.CImpresiones.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CImpresiones.AppearanceCell.Options.UseFont = True
        Me.CImpresiones.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CImpresiones.AppearanceHeader.Options.UseFont = True
        Me.CImpresiones.Caption = "Nº Impresiones"
        Me.CImpresiones.FieldName = "Impresiones"
        Me.CImpresiones.Name = "CImpresiones"
        Me.CImpresiones.OptionsFilter.AllowAutoFilter = False
        Me.CImpresiones.OptionsFilter.AllowFilter = False
        Me.CImpresiones.SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
        Me.CImpresiones.UnboundType = DevExpress.Data.UnboundColumnType.[Integer]
        Me.CImpresiones.Visible = True
        Me.CImpresiones.VisibleIndex = 7
        '
        'pnbSalir
        '
        Me.pnbSalir.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbSalir.Appearance.Options.UseBackColor = True
        Me.pnbSalir.Appearance.Options.UseFont = True
        Me.pnbSalir.Appearance.Options.UseTextOptions = True
        Me.pnbSalir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbSalir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.pnbSalir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.pnbSalir.ImageAutoScale = False
        Me.pnbSalir.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbSalir.ImageButton = Nothing
        Me.pnbSalir.ImageDrawBorder = False
        Me.pnbSalir.ImagePadding = 5
        Me.pnbSalir.Location = New System.Drawing.Point(906, 668)
        Me.pnbSalir.MultiLineIfImageNull = True
        Me.pnbSalir.Name = "pnbSalir"
        Me.pnbSalir.Size = New System.Drawing.Size(100, 60)
        Me.pnbSalir.TabIndex = 12
        Me.pnbSalir.TabStop = False
        Me.pnbSalir.Text = "Salir"
        '
        'GridListado
        '
        Me.GridListado.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridListado.Location = New System.Drawing.Point(12, 149)
        Me.GridListado.MainView = Me.GCabecera
        Me.GridListado.Name = "GridListado"
        Me.GridListado.Size = New System.Drawing.Size(873, 579)
        Me.GridListado.TabIndex = 0
        Me.GridListado.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GCabecera})
        '
        'GCabecera
        '
        Me.GCabecera.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.CPosicion, Me.CCodigoDeArticulo, Me.CDescripcion, Me.CFamilia, Me.CPrecioEtiqueta, Me.CPrecioAnterior, Me.CObs, Me.CImpresiones, Me.CCB})
        StyleFormatCondition1.Appearance.ForeColor = System.Drawing.Color.Red
        StyleFormatCondition1.Appearance.Options.UseForeColor = True
        StyleFormatCondition1.Column = Me.CImpresiones
        StyleFormatCondition1.Condition = DevExpress.XtraGrid.FormatConditionEnum.LessOrEqual
        StyleFormatCondition1.Value1 = "0"
        Me.GCabecera.FormatConditions.AddRange(New DevExpress.XtraGrid.StyleFormatCondition() {StyleFormatCondition1})
        Me.GCabecera.GridControl = Me.GridListado
        Me.GCabecera.Name = "GCabecera"
        Me.GCabecera.OptionsCustomization.AllowGroup = False
        Me.GCabecera.OptionsNavigation.AutoFocusNewRow = True
        Me.GCabecera.OptionsNavigation.EnterMoveNextColumn = True
        Me.GCabecera.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GCabecera.OptionsSelection.MultiSelect = True
        Me.GCabecera.OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Bottom
        Me.GCabecera.OptionsView.RowAutoHeight = True
        Me.GCabecera.OptionsView.ShowAutoFilterRow = True
        Me.GCabecera.OptionsView.ShowFooter = True
        Me.GCabecera.OptionsView.ShowGroupPanel = False
        '
        'CPosicion
        '
        Me.CPosicion.Caption = "Posicion"
        Me.CPosicion.FieldName = "Posicion"
        Me.CPosicion.Name = "CPosicion"
        Me.CPosicion.Visible = True
        Me.CPosicion.VisibleIndex = 0
        '
        'CCodigoDeArticulo
        '
        Me.CCodigoDeArticulo.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CCodigoDeArticulo.AppearanceCell.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.CCodigoDeArticulo.AppearanceCell.Options.UseFont = True
        Me.CCodigoDeArticulo.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CCodigoDeArticulo.AppearanceHeader.Options.UseFont = True
        Me.CCodigoDeArticulo.Caption = "CodigoDeArticulo"
        Me.CCodigoDeArticulo.FieldName = "CodigoDeArticulo"
        Me.CCodigoDeArticulo.Name = "CCodigoDeArticulo"
        Me.CCodigoDeArticulo.SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Count
        Me.CCodigoDeArticulo.Visible = True
        Me.CCodigoDeArticulo.VisibleIndex = 1
        '
        'CDescripcion
        '
        Me.CDescripcion.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CDescripcion.AppearanceCell.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.CDescripcion.AppearanceCell.Options.UseFont = True
        Me.CDescripcion.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CDescripcion.AppearanceHeader.Options.UseFont = True
        Me.CDescripcion.Caption = "Descripcion"
        Me.CDescripcion.FieldName = "Descripcion"
        Me.CDescripcion.Name = "CDescripcion"
        Me.CDescripcion.OptionsColumn.AllowEdit = False
        Me.CDescripcion.OptionsColumn.ReadOnly = True
        Me.CDescripcion.Visible = True
        Me.CDescripcion.VisibleIndex = 2
        '
        'CFamilia
        '
        Me.CFamilia.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CFamilia.AppearanceCell.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.CFamilia.AppearanceCell.Options.UseFont = True
        Me.CFamilia.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CFamilia.AppearanceHeader.Options.UseFont = True
        Me.CFamilia.Caption = "Familia"
        Me.CFamilia.FieldName = "Familia"
        Me.CFamilia.Name = "CFamilia"
        Me.CFamilia.OptionsColumn.AllowEdit = False
        Me.CFamilia.OptionsColumn.ReadOnly = True
        Me.CFamilia.Visible = True
        Me.CFamilia.VisibleIndex = 3
        '
        'CPrecioEtiqueta
        '
        Me.CPrecioEtiqueta.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CPrecioEtiqueta.AppearanceCell.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.CPrecioEtiqueta.AppearanceCell.Options.UseFont = True
        Me.CPrecioEtiqueta.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CPrecioEtiqueta.AppearanceHeader.Options.UseFont = True
        Me.CPrecioEtiqueta.Caption = "Precio etiqueta"
        Me.CPrecioEtiqueta.FieldName = "PrecioEtiqueta"
        Me.CPrecioEtiqueta.Name = "CPrecioEtiqueta"
        Me.CPrecioEtiqueta.OptionsColumn.AllowEdit = False
        Me.CPrecioEtiqueta.OptionsColumn.ReadOnly = True
        Me.CPrecioEtiqueta.OptionsFilter.AllowAutoFilter = False
        Me.CPrecioEtiqueta.OptionsFilter.AllowFilter = False
        Me.CPrecioEtiqueta.Visible = True
        Me.CPrecioEtiqueta.VisibleIndex = 4
        '
        'CPrecioAnterior
        '
        Me.CPrecioAnterior.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CPrecioAnterior.AppearanceCell.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.CPrecioAnterior.AppearanceCell.Options.UseFont = True
        Me.CPrecioAnterior.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CPrecioAnterior.AppearanceHeader.Options.UseFont = True
        Me.CPrecioAnterior.Caption = "Precio anterior"
        Me.CPrecioAnterior.FieldName = "PrecioAnterior"
        Me.CPrecioAnterior.Name = "CPrecioAnterior"
        Me.CPrecioAnterior.OptionsColumn.AllowEdit = False
        Me.CPrecioAnterior.OptionsColumn.ReadOnly = True
        Me.CPrecioAnterior.OptionsFilter.AllowAutoFilter = False
        Me.CPrecioAnterior.OptionsFilter.AllowFilter = False
        Me.CPrecioAnterior.Visible = True
        Me.CPrecioAnterior.VisibleIndex = 5
        '
        'CObs
        '
        Me.CObs.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CObs.AppearanceCell.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.CObs.AppearanceCell.Options.UseFont = True
        Me.CObs.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CObs.AppearanceHeader.Options.UseFont = True
        Me.CObs.Caption = "Observaciones"
        Me.CObs.FieldName = "Observaciones"
        Me.CObs.Name = "CObs"
        Me.CObs.OptionsColumn.AllowEdit = False
        Me.CObs.OptionsColumn.ReadOnly = True
        Me.CObs.Visible = True
        Me.CObs.VisibleIndex = 6
        '
        'CCB
        '
        Me.CCB.Caption = "CB"
        Me.CCB.FieldName = "CB"
        Me.CCB.Name = "CCB"
        '
        'BtImprimir
        '
        Me.BtImprimir.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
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
        Me.BtImprimir.Location = New System.Drawing.Point(906, 216)
        Me.BtImprimir.MultiLineIfImageNull = True
        Me.BtImprimir.Name = "BtImprimir"
        Me.BtImprimir.Size = New System.Drawing.Size(100, 60)
        Me.BtImprimir.TabIndex = 9
        Me.BtImprimir.TabStop = False
        Me.BtImprimir.Text = "Imprimir"
        '
        'DTFechaE
        '
        Me.DTFechaE.Control = Nothing
        Me.DTFechaE.EditValue = New Date(2013, 2, 14, 17, 33, 26, 888)
        Me.DTFechaE.Location = New System.Drawing.Point(208, 8)
        Me.DTFechaE.Name = "DTFechaE"
        Me.DTFechaE.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.DTFechaE.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTFechaE.Properties.Appearance.Options.UseFont = True
        Me.DTFechaE.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTFechaE.Properties.AppearanceDropDown.Options.UseFont = True
        Me.DTFechaE.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.DTFechaE.Properties.DisplayFormat.FormatString = "dd/MM/yyyy"
        Me.DTFechaE.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.DTFechaE.Properties.EditFormat.FormatString = "dd/MM/yyyy"
        Me.DTFechaE.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.DTFechaE.Properties.HighlightText = True
        Me.DTFechaE.Properties.Mask.EditMask = "dd/MM/yyyy"
        Me.DTFechaE.Properties.NullDate = "now"
        Me.DTFechaE.Properties.TouchScreenKeyboard = False
        Me.DTFechaE.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(), New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.DTFechaE.Size = New System.Drawing.Size(124, 29)
        Me.DTFechaE.TabIndex = 4
        '
        'BtArticulos
        '
        Me.BtArticulos.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtArticulos.Appearance.Options.UseBackColor = True
        Me.BtArticulos.Appearance.Options.UseFont = True
        Me.BtArticulos.Appearance.Options.UseTextOptions = True
        Me.BtArticulos.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtArticulos.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtArticulos.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtArticulos.ImageAutoScale = False
        Me.BtArticulos.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtArticulos.ImageButton = Nothing
        Me.BtArticulos.ImageDrawBorder = False
        Me.BtArticulos.ImagePadding = 5
        Me.BtArticulos.Location = New System.Drawing.Point(906, 8)
        Me.BtArticulos.MultiLineIfImageNull = True
        Me.BtArticulos.Name = "BtArticulos"
        Me.BtArticulos.Size = New System.Drawing.Size(100, 60)
        Me.BtArticulos.TabIndex = 8
        Me.BtArticulos.TabStop = False
        Me.BtArticulos.Text = "Articulos"
        '
        'pnbRePag
        '
        Me.pnbRePag.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.pnbRePag.Appearance.Options.UseBackColor = True
        Me.pnbRePag.Appearance.Options.UseFont = True
        Me.pnbRePag.Appearance.Options.UseTextOptions = True
        Me.pnbRePag.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbRePag.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.pnbRePag.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.pnbRePag.ImageAutoScale = False
        Me.pnbRePag.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbRePag.ImageButton = Nothing
        Me.pnbRePag.ImageDrawBorder = False
        Me.pnbRePag.ImagePadding = 5
        Me.pnbRePag.Location = New System.Drawing.Point(906, 76)
        Me.pnbRePag.MultiLineIfImageNull = True
        Me.pnbRePag.Name = "pnbRePag"
        Me.pnbRePag.Size = New System.Drawing.Size(100, 60)
        Me.pnbRePag.TabIndex = 106
        Me.pnbRePag.TabStop = False
        Me.pnbRePag.Text = "Re Pag"
        '
        'pnbAvPag
        '
        Me.pnbAvPag.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.pnbAvPag.Appearance.Options.UseBackColor = True
        Me.pnbAvPag.Appearance.Options.UseFont = True
        Me.pnbAvPag.Appearance.Options.UseTextOptions = True
        Me.pnbAvPag.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbAvPag.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.pnbAvPag.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.pnbAvPag.ImageAutoScale = False
        Me.pnbAvPag.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbAvPag.ImageButton = Nothing
        Me.pnbAvPag.ImageDrawBorder = False
        Me.pnbAvPag.ImagePadding = 5
        Me.pnbAvPag.Location = New System.Drawing.Point(906, 145)
        Me.pnbAvPag.MultiLineIfImageNull = True
        Me.pnbAvPag.Name = "pnbAvPag"
        Me.pnbAvPag.Size = New System.Drawing.Size(100, 60)
        Me.pnbAvPag.TabIndex = 105
        Me.pnbAvPag.TabStop = False
        Me.pnbAvPag.Text = "Av. Pag"
        '
        'lbPrecio
        '
        Me.lbPrecio.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPrecio.Appearance.Options.UseFont = True
        Me.lbPrecio.Location = New System.Drawing.Point(19, 53)
        Me.lbPrecio.Name = "lbPrecio"
        Me.lbPrecio.Size = New System.Drawing.Size(180, 18)
        Me.lbPrecio.TabIndex = 108
        Me.lbPrecio.Text = "[Precios cambiados desde:]"
        '
        'lbEntradas
        '
        Me.lbEntradas.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbEntradas.Appearance.Options.UseFont = True
        Me.lbEntradas.Location = New System.Drawing.Point(19, 17)
        Me.lbEntradas.Name = "lbEntradas"
        Me.lbEntradas.Size = New System.Drawing.Size(118, 18)
        Me.lbEntradas.TabIndex = 109
        Me.lbEntradas.Text = "[Entradas desde:]"
        '
        'DTFechaP
        '
        Me.DTFechaP.Control = Nothing
        Me.DTFechaP.EditValue = New Date(2013, 2, 14, 17, 33, 26, 888)
        Me.DTFechaP.Location = New System.Drawing.Point(208, 43)
        Me.DTFechaP.Name = "DTFechaP"
        Me.DTFechaP.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.DTFechaP.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTFechaP.Properties.Appearance.Options.UseFont = True
        Me.DTFechaP.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTFechaP.Properties.AppearanceDropDown.Options.UseFont = True
        Me.DTFechaP.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.DTFechaP.Properties.DisplayFormat.FormatString = "dd/MM/yyyy"
        Me.DTFechaP.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.DTFechaP.Properties.EditFormat.FormatString = "dd/MM/yyyy"
        Me.DTFechaP.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.DTFechaP.Properties.HighlightText = True
        Me.DTFechaP.Properties.Mask.EditMask = "dd/MM/yyyy"
        Me.DTFechaP.Properties.NullDate = "now"
        Me.DTFechaP.Properties.TouchScreenKeyboard = False
        Me.DTFechaP.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(), New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.DTFechaP.Size = New System.Drawing.Size(124, 29)
        Me.DTFechaP.TabIndex = 110
        '
        'lbOferta
        '
        Me.lbOferta.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbOferta.Appearance.Options.UseFont = True
        Me.lbOferta.Location = New System.Drawing.Point(19, 89)
        Me.lbOferta.Name = "lbOferta"
        Me.lbOferta.Size = New System.Drawing.Size(156, 18)
        Me.lbOferta.TabIndex = 111
        Me.lbOferta.Text = "[En oferta (Precio/Dto)]"
        '
        'btMasEntradas
        '
        Me.btMasEntradas.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btMasEntradas.Appearance.Options.UseBackColor = True
        Me.btMasEntradas.Appearance.Options.UseFont = True
        Me.btMasEntradas.Appearance.Options.UseTextOptions = True
        Me.btMasEntradas.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btMasEntradas.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.btMasEntradas.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.btMasEntradas.ImageAutoScale = True
        Me.btMasEntradas.ImageBorderColor = System.Drawing.Color.Blue
        Me.btMasEntradas.ImageButton = Nothing
        Me.btMasEntradas.ImageDrawBorder = False
        Me.btMasEntradas.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.btMasEntradas.ImagePadding = 5
        Me.btMasEntradas.Location = New System.Drawing.Point(338, 8)
        Me.btMasEntradas.MultiLineIfImageNull = True
        Me.btMasEntradas.Name = "btMasEntradas"
        Me.btMasEntradas.Size = New System.Drawing.Size(85, 29)
        Me.btMasEntradas.TabIndex = 112
        Me.btMasEntradas.TabStop = False
        Me.btMasEntradas.Text = "Añadir"
        '
        'btMasPrecios
        '
        Me.btMasPrecios.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btMasPrecios.Appearance.Options.UseBackColor = True
        Me.btMasPrecios.Appearance.Options.UseFont = True
        Me.btMasPrecios.Appearance.Options.UseTextOptions = True
        Me.btMasPrecios.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btMasPrecios.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.btMasPrecios.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.btMasPrecios.ImageAutoScale = True
        Me.btMasPrecios.ImageBorderColor = System.Drawing.Color.Blue
        Me.btMasPrecios.ImageButton = Nothing
        Me.btMasPrecios.ImageDrawBorder = False
        Me.btMasPrecios.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.btMasPrecios.ImagePadding = 5
        Me.btMasPrecios.Location = New System.Drawing.Point(338, 43)
        Me.btMasPrecios.MultiLineIfImageNull = True
        Me.btMasPrecios.Name = "btMasPrecios"
        Me.btMasPrecios.Size = New System.Drawing.Size(85, 29)
        Me.btMasPrecios.TabIndex = 113
        Me.btMasPrecios.TabStop = False
        Me.btMasPrecios.Text = "Añadir"
        '
        'btMasOferta
        '
        Me.btMasOferta.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btMasOferta.Appearance.Options.UseBackColor = True
        Me.btMasOferta.Appearance.Options.UseFont = True
        Me.btMasOferta.Appearance.Options.UseTextOptions = True
        Me.btMasOferta.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btMasOferta.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.btMasOferta.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.btMasOferta.ImageAutoScale = True
        Me.btMasOferta.ImageBorderColor = System.Drawing.Color.Blue
        Me.btMasOferta.ImageButton = Nothing
        Me.btMasOferta.ImageDrawBorder = False
        Me.btMasOferta.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.btMasOferta.ImagePadding = 5
        Me.btMasOferta.Location = New System.Drawing.Point(338, 78)
        Me.btMasOferta.MultiLineIfImageNull = True
        Me.btMasOferta.Name = "btMasOferta"
        Me.btMasOferta.Size = New System.Drawing.Size(85, 29)
        Me.btMasOferta.TabIndex = 114
        Me.btMasOferta.TabStop = False
        Me.btMasOferta.Text = "Añadir"
        '
        'cbPromo
        '
        Me.cbPromo.Location = New System.Drawing.Point(208, 79)
        Me.cbPromo.Name = "cbPromo"
        Me.cbPromo.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbPromo.Properties.Appearance.Options.UseFont = True
        Me.cbPromo.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbPromo.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbPromo.Size = New System.Drawing.Size(124, 29)
        Me.cbPromo.TabIndex = 115
        '
        'cbEtiquetas
        '
        Me.cbEtiquetas.AllowDrop = True
        Me.cbEtiquetas.EditValue = My.Resources.RUM.frmSeleccionMesa_Grid_Col_Capacidad_CONF
        Me.cbEtiquetas.Location = New System.Drawing.Point(605, 79)
        Me.cbEtiquetas.Name = "cbEtiquetas"
        Me.cbEtiquetas.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbEtiquetas.Properties.Appearance.Options.UseFont = True
        Me.cbEtiquetas.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbEtiquetas.Properties.Items.AddRange(New Object() {"Apli 485 x 254 mm (Ref.10558)", "Avery 485 x 254 mm (Ref.3657)"})
        Me.cbEtiquetas.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbEtiquetas.Size = New System.Drawing.Size(280, 25)
        Me.cbEtiquetas.TabIndex = 117
        '
        'lbEtiqueta
        '
        Me.lbEtiqueta.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbEtiqueta.Appearance.Options.UseFont = True
        Me.lbEtiqueta.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.lbEtiqueta.Location = New System.Drawing.Point(519, 84)
        Me.lbEtiqueta.Name = "lbEtiqueta"
        Me.lbEtiqueta.Size = New System.Drawing.Size(57, 18)
        Me.lbEtiqueta.TabIndex = 116
        Me.lbEtiqueta.Text = "[Plantilla]"
        '
        'lbPosicion
        '
        Me.lbPosicion.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPosicion.Appearance.Options.UseFont = True
        Me.lbPosicion.Appearance.Options.UseTextOptions = True
        Me.lbPosicion.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.lbPosicion.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.lbPosicion.Location = New System.Drawing.Point(519, 13)
        Me.lbPosicion.Name = "lbPosicion"
        Me.lbPosicion.Size = New System.Drawing.Size(196, 18)
        Me.lbPosicion.TabIndex = 118
        Me.lbPosicion.Text = "Imprimir a partir de la posición"
        '
        'SEPosicion
        '
        Me.SEPosicion.EditValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEPosicion.Location = New System.Drawing.Point(738, 4)
        Me.SEPosicion.Name = "SEPosicion"
        Me.SEPosicion.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SEPosicion.Properties.Appearance.Options.UseFont = True
        Me.SEPosicion.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.SEPosicion.Properties.IsFloatValue = False
        Me.SEPosicion.Properties.Mask.EditMask = "N00"
        Me.SEPosicion.Properties.MaxValue = New Decimal(New Integer() {999, 0, 0, 0})
        Me.SEPosicion.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SEPosicion.Size = New System.Drawing.Size(147, 29)
        Me.SEPosicion.TabIndex = 119
        '
        'cbPrecio1
        '
        Me.cbPrecio1.Location = New System.Drawing.Point(208, 114)
        Me.cbPrecio1.Name = "cbPrecio1"
        Me.cbPrecio1.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbPrecio1.Properties.Appearance.Options.UseFont = True
        Me.cbPrecio1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbPrecio1.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbPrecio1.Size = New System.Drawing.Size(60, 29)
        Me.cbPrecio1.TabIndex = 121
        '
        'lbPrecio1y2
        '
        Me.lbPrecio1y2.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPrecio1y2.Appearance.Options.UseFont = True
        Me.lbPrecio1y2.Location = New System.Drawing.Point(19, 124)
        Me.lbPrecio1y2.Name = "lbPrecio1y2"
        Me.lbPrecio1y2.Size = New System.Drawing.Size(77, 18)
        Me.lbPrecio1y2.TabIndex = 120
        Me.lbPrecio1y2.Text = "Precio 1 y 2"
        '
        'cbPrecio2
        '
        Me.cbPrecio2.Location = New System.Drawing.Point(272, 114)
        Me.cbPrecio2.Name = "cbPrecio2"
        Me.cbPrecio2.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbPrecio2.Properties.Appearance.Options.UseFont = True
        Me.cbPrecio2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbPrecio2.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbPrecio2.Size = New System.Drawing.Size(60, 29)
        Me.cbPrecio2.TabIndex = 123
        '
        'BtPrecio1y2
        '
        Me.BtPrecio1y2.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtPrecio1y2.Appearance.Options.UseBackColor = True
        Me.BtPrecio1y2.Appearance.Options.UseFont = True
        Me.BtPrecio1y2.Appearance.Options.UseTextOptions = True
        Me.BtPrecio1y2.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtPrecio1y2.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.BtPrecio1y2.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtPrecio1y2.ImageAutoScale = True
        Me.BtPrecio1y2.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtPrecio1y2.ImageButton = Nothing
        Me.BtPrecio1y2.ImageDrawBorder = False
        Me.BtPrecio1y2.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.BtPrecio1y2.ImagePadding = 5
        Me.BtPrecio1y2.Location = New System.Drawing.Point(338, 113)
        Me.BtPrecio1y2.MultiLineIfImageNull = True
        Me.BtPrecio1y2.Name = "BtPrecio1y2"
        Me.BtPrecio1y2.Size = New System.Drawing.Size(85, 29)
        Me.BtPrecio1y2.TabIndex = 124
        Me.BtPrecio1y2.TabStop = False
        Me.BtPrecio1y2.Text = "Actualizar"
        '
        'cbImpresora
        '
        Me.cbImpresora.AllowDrop = True
        Me.cbImpresora.EditValue = My.Resources.RUM.frmSeleccionMesa_Grid_Col_Capacidad_CONF
        Me.cbImpresora.Location = New System.Drawing.Point(605, 114)
        Me.cbImpresora.Name = "cbImpresora"
        Me.cbImpresora.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbImpresora.Properties.Appearance.Options.UseFont = True
        Me.cbImpresora.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbImpresora.Properties.Items.AddRange(New Object() {"Apli 485 x 254 mm (Ref.10558)", "Avery 485 x 254 mm (Ref.3657)"})
        Me.cbImpresora.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbImpresora.Size = New System.Drawing.Size(280, 25)
        Me.cbImpresora.TabIndex = 126
        '
        'lbImpresora
        '
        Me.lbImpresora.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbImpresora.Appearance.Options.UseFont = True
        Me.lbImpresora.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.lbImpresora.Location = New System.Drawing.Point(519, 120)
        Me.lbImpresora.Name = "lbImpresora"
        Me.lbImpresora.Size = New System.Drawing.Size(80, 18)
        Me.lbImpresora.TabIndex = 125
        Me.lbImpresora.Text = "[Impresora]"
        '
        'SENumPrint
        '
        Me.SENumPrint.EditValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SENumPrint.Location = New System.Drawing.Point(738, 39)
        Me.SENumPrint.Name = "SENumPrint"
        Me.SENumPrint.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SENumPrint.Properties.Appearance.Options.UseFont = True
        Me.SENumPrint.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.SENumPrint.Properties.IsFloatValue = False
        Me.SENumPrint.Properties.Mask.EditMask = "N00"
        Me.SENumPrint.Properties.MaxValue = New Decimal(New Integer() {999, 0, 0, 0})
        Me.SENumPrint.Properties.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SENumPrint.Size = New System.Drawing.Size(108, 29)
        Me.SENumPrint.TabIndex = 128
        '
        'lbNImpresiones
        '
        Me.lbNImpresiones.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbNImpresiones.Appearance.Options.UseFont = True
        Me.lbNImpresiones.Appearance.Options.UseTextOptions = True
        Me.lbNImpresiones.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.lbNImpresiones.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.lbNImpresiones.Location = New System.Drawing.Point(519, 49)
        Me.lbNImpresiones.Name = "lbNImpresiones"
        Me.lbNImpresiones.Size = New System.Drawing.Size(203, 18)
        Me.lbNImpresiones.TabIndex = 127
        Me.lbNImpresiones.Text = "[Actualizar Nº Impresiones  a:]"
        '
        'btRefrescar
        '
        Me.btRefrescar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btRefrescar.Appearance.Options.UseBackColor = True
        Me.btRefrescar.Appearance.Options.UseFont = True
        Me.btRefrescar.Appearance.Options.UseTextOptions = True
        Me.btRefrescar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btRefrescar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.btRefrescar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.btRefrescar.ImageAutoScale = False
        Me.btRefrescar.ImageBorderColor = System.Drawing.Color.Blue
        Me.btRefrescar.ImageButton = CType(resources.GetObject("btRefrescar.ImageButton"), System.Drawing.Image)
        Me.btRefrescar.ImageDrawBorder = False
        Me.btRefrescar.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.btRefrescar.ImagePadding = 5
        Me.btRefrescar.Location = New System.Drawing.Point(852, 39)
        Me.btRefrescar.MultiLineIfImageNull = True
        Me.btRefrescar.Name = "btRefrescar"
        Me.btRefrescar.Size = New System.Drawing.Size(33, 29)
        Me.btRefrescar.TabIndex = 129
        Me.btRefrescar.TabStop = False
        '
        'frmEtiquetasImprimir
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1018, 740)
        Me.ControlBox = False
        Me.Controls.Add(Me.btRefrescar)
        Me.Controls.Add(Me.SENumPrint)
        Me.Controls.Add(Me.lbNImpresiones)
        Me.Controls.Add(Me.cbImpresora)
        Me.Controls.Add(Me.lbImpresora)
        Me.Controls.Add(Me.BtPrecio1y2)
        Me.Controls.Add(Me.cbPrecio2)
        Me.Controls.Add(Me.cbPrecio1)
        Me.Controls.Add(Me.lbPrecio1y2)
        Me.Controls.Add(Me.SEPosicion)
        Me.Controls.Add(Me.lbPosicion)
        Me.Controls.Add(Me.cbEtiquetas)
        Me.Controls.Add(Me.lbEtiqueta)
        Me.Controls.Add(Me.cbPromo)
        Me.Controls.Add(Me.btMasOferta)
        Me.Controls.Add(Me.btMasPrecios)
        Me.Controls.Add(Me.btMasEntradas)
        Me.Controls.Add(Me.lbOferta)
        Me.Controls.Add(Me.DTFechaP)
        Me.Controls.Add(Me.lbEntradas)
        Me.Controls.Add(Me.lbPrecio)
        Me.Controls.Add(Me.pnbRePag)
        Me.Controls.Add(Me.pnbAvPag)
        Me.Controls.Add(Me.BtArticulos)
        Me.Controls.Add(Me.DTFechaE)
        Me.Controls.Add(Me.BtImprimir)
        Me.Controls.Add(Me.GridListado)
        Me.Controls.Add(Me.pnbSalir)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmEtiquetasImprimir"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmImpresionEtiquetas"
        CType(Me.GridListado, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GCabecera, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DTFechaE.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DTFechaE.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DTFechaP.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DTFechaP.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbPromo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbEtiquetas.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SEPosicion.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbPrecio1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbPrecio2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbImpresora.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SENumPrint.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
