Partial Class frmInventarios
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim StyleFormatCondition1 As DevExpress.XtraGrid.StyleFormatCondition = New DevExpress.XtraGrid.StyleFormatCondition()
        Dim StyleFormatCondition2 As DevExpress.XtraGrid.StyleFormatCondition = New DevExpress.XtraGrid.StyleFormatCondition()
        Dim StyleFormatCondition3 As DevExpress.XtraGrid.StyleFormatCondition = New DevExpress.XtraGrid.StyleFormatCondition()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInventarios))
        Me.txtRef = New TelviZa.Win.Controls.WiCTextEdit()
        Me.lbReferencia = New TelviZa.Win.Controls.WiCLabel()
        Me.cbInventarios = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.pnbSalir = New TelviZa.Win.Controls.WiCPanelButton()
        Me.GridListado = New DevExpress.XtraGrid.GridControl()
        Me.GCabecera = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.CPosicion = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CIdInventario = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CIncorporado = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CFecha = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CAlmacen = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CReferencia = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CCodigoDeArticulo = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CDescripcion = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CCantidad = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CEsRotativo = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CFamilia = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CSubFamilia = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CTemporada = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CMarca = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CFabricante = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CPrecio = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.BtImprimir = New TelviZa.Win.Controls.WiCPanelButton()
        Me.lbInventario = New TelviZa.Win.Controls.WiCLabel()
        Me.ckTotal = New DevExpress.XtraEditors.CheckEdit()
        Me.lbFecha = New System.Windows.Forms.Label()
        Me.DTFecha = New TelviZa.Win.Controls.WiCDateEdit()
        Me.BtArticulos = New TelviZa.Win.Controls.WiCPanelButton()
        Me.BtBorrarLinea = New TelviZa.Win.Controls.WiCPanelButton()
        Me.btEliminar = New TelviZa.Win.Controls.WiCPanelButton()
        Me.BtNuevo = New TelviZa.Win.Controls.WiCPanelButton()
        Me.BtActualizar = New TelviZa.Win.Controls.WiCPanelButton()
        Me.pnbRePag = New TelviZa.Win.Controls.WiCPanelButton()
        Me.pnbAvPag = New TelviZa.Win.Controls.WiCPanelButton()
        Me.BtLectora = New TelviZa.Win.Controls.WiCPanelButton()
        Me.BtOptimizar = New TelviZa.Win.Controls.WiCPanelButton()
        CType(Me.txtRef.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbInventarios.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridListado, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GCabecera, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckTotal.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DTFecha.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DTFecha.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtRef
        '
        Me.txtRef.Control = Nothing
        Me.txtRef.EnterMoveNextControl = True
        Me.txtRef.Location = New System.Drawing.Point(480, 12)
        Me.txtRef.Name = "txtRef"
        Me.txtRef.Properties.ActivarMayusculas = False
        Me.txtRef.Properties.AllowSpaces = True
        Me.txtRef.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRef.Properties.Appearance.Options.UseFont = True
        Me.txtRef.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.None
        Me.txtRef.Properties.HighlightText = True
        Me.txtRef.Properties.MaxLength = 10
        Me.txtRef.Properties.TouchScreenKeyboard = False
        Me.txtRef.Size = New System.Drawing.Size(254, 26)
        Me.txtRef.TabIndex = 6
        '
        'lbReferencia
        '
        Me.lbReferencia.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbReferencia.Location = New System.Drawing.Point(384, 17)
        Me.lbReferencia.Name = "lbReferencia"
        Me.lbReferencia.Size = New System.Drawing.Size(100, 21)
        Me.lbReferencia.TabIndex = 5
        Me.lbReferencia.Text = "Referencia"
        Me.lbReferencia.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbInventarios
        '
        Me.cbInventarios.AllowDrop = True
        Me.cbInventarios.Location = New System.Drawing.Point(152, 14)
        Me.cbInventarios.Name = "cbInventarios"
        Me.cbInventarios.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.False
        Me.cbInventarios.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbInventarios.Properties.Appearance.Options.UseFont = True
        Me.cbInventarios.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbInventarios.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbInventarios.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbInventarios.Properties.DropDownRows = 10
        Me.cbInventarios.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.cbInventarios.Size = New System.Drawing.Size(187, 26)
        Me.cbInventarios.TabIndex = 2
        '
        'pnbSalir
        '
        Me.pnbSalir.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbSalir.Appearance.Options.UseBackColor = True
        Me.pnbSalir.Appearance.Options.UseFont = True
        Me.pnbSalir.Appearance.Options.UseTextOptions = True
        Me.pnbSalir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbSalir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.pnbSalir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnbSalir.ImageAutoScale = False
        Me.pnbSalir.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbSalir.ImageButton = Nothing
        Me.pnbSalir.ImageDrawBorder = False
        Me.pnbSalir.ImagePadding = 5
        Me.pnbSalir.Location = New System.Drawing.Point(759, 508)
        Me.pnbSalir.MultiLineIfImageNull = True
        Me.pnbSalir.Name = "pnbSalir"
        Me.pnbSalir.Size = New System.Drawing.Size(100, 45)
        Me.pnbSalir.TabIndex = 12
        Me.pnbSalir.TabStop = False
        Me.pnbSalir.Text = "Salir"
        '
        'GridListado
        '
        Me.GridListado.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridListado.Location = New System.Drawing.Point(12, 95)
        Me.GridListado.MainView = Me.GCabecera
        Me.GridListado.Name = "GridListado"
        Me.GridListado.Size = New System.Drawing.Size(726, 461)
        Me.GridListado.TabIndex = 0
        Me.GridListado.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GCabecera})
        '
        'GCabecera
        '
        Me.GCabecera.ActiveFilterEnabled = False
        Me.GCabecera.Appearance.FooterPanel.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GCabecera.Appearance.FooterPanel.Options.UseFont = True
        Me.GCabecera.Appearance.GroupRow.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GCabecera.Appearance.GroupRow.Options.UseFont = True
        Me.GCabecera.Appearance.OddRow.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.GCabecera.Appearance.OddRow.BackColor2 = System.Drawing.SystemColors.InactiveCaptionText
        Me.GCabecera.Appearance.OddRow.Options.UseBackColor = True
        Me.GCabecera.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.CPosicion, Me.CIdInventario, Me.CIncorporado, Me.CFecha, Me.CAlmacen, Me.CReferencia, Me.CCodigoDeArticulo, Me.CDescripcion, Me.CCantidad, Me.CEsRotativo, Me.CFamilia, Me.CSubFamilia, Me.CTemporada, Me.CMarca, Me.CFabricante, Me.CPrecio})
        StyleFormatCondition1.Appearance.ForeColor = System.Drawing.Color.Red
        StyleFormatCondition1.Appearance.Options.UseForeColor = True
        StyleFormatCondition1.Condition = DevExpress.XtraGrid.FormatConditionEnum.Less
        StyleFormatCondition1.Value1 = "0"
        StyleFormatCondition2.Appearance.ForeColor = System.Drawing.Color.Red
        StyleFormatCondition2.Appearance.Options.UseForeColor = True
        StyleFormatCondition2.Condition = DevExpress.XtraGrid.FormatConditionEnum.Less
        StyleFormatCondition2.Value1 = "0"
        StyleFormatCondition3.Appearance.ForeColor = System.Drawing.Color.Red
        StyleFormatCondition3.Appearance.Options.UseForeColor = True
        StyleFormatCondition3.Condition = DevExpress.XtraGrid.FormatConditionEnum.Less
        StyleFormatCondition3.Value1 = "0"
        Me.GCabecera.FormatConditions.AddRange(New DevExpress.XtraGrid.StyleFormatCondition() {StyleFormatCondition1, StyleFormatCondition2, StyleFormatCondition3})
        Me.GCabecera.GridControl = Me.GridListado
        Me.GCabecera.Name = "GCabecera"
        Me.GCabecera.OptionsCustomization.AllowGroup = False
        Me.GCabecera.OptionsNavigation.AutoFocusNewRow = True
        Me.GCabecera.OptionsNavigation.EnterMoveNextColumn = True
        Me.GCabecera.OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Bottom
        Me.GCabecera.OptionsView.RowAutoHeight = True
        Me.GCabecera.OptionsView.ShowAutoFilterRow = True
        Me.GCabecera.OptionsView.ShowFooter = True
        Me.GCabecera.OptionsView.ShowGroupPanel = False
        '
        'CPosicion
        '
        Me.CPosicion.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CPosicion.AppearanceCell.Options.UseFont = True
        Me.CPosicion.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CPosicion.AppearanceHeader.Options.UseFont = True
        Me.CPosicion.Caption = "Posicion"
        Me.CPosicion.FieldName = "Posicion"
        Me.CPosicion.Name = "CPosicion"
        Me.CPosicion.OptionsColumn.AllowEdit = False
        Me.CPosicion.OptionsColumn.AllowFocus = False
        Me.CPosicion.Visible = True
        Me.CPosicion.VisibleIndex = 0
        '
        'CIdInventario
        '
        Me.CIdInventario.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CIdInventario.AppearanceCell.Options.UseFont = True
        Me.CIdInventario.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CIdInventario.AppearanceHeader.Options.UseFont = True
        Me.CIdInventario.Caption = "IdInventario"
        Me.CIdInventario.FieldName = "IdInventario"
        Me.CIdInventario.Name = "CIdInventario"
        Me.CIdInventario.OptionsColumn.AllowEdit = False
        Me.CIdInventario.OptionsColumn.AllowFocus = False
        Me.CIdInventario.Visible = True
        Me.CIdInventario.VisibleIndex = 1
        '
        'CIncorporado
        '
        Me.CIncorporado.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CIncorporado.AppearanceCell.Options.UseFont = True
        Me.CIncorporado.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CIncorporado.AppearanceHeader.Options.UseFont = True
        Me.CIncorporado.Caption = "Incorporado"
        Me.CIncorporado.FieldName = "Incorporado"
        Me.CIncorporado.Name = "CIncorporado"
        Me.CIncorporado.OptionsColumn.AllowEdit = False
        Me.CIncorporado.OptionsColumn.AllowFocus = False
        Me.CIncorporado.Visible = True
        Me.CIncorporado.VisibleIndex = 2
        '
        'CFecha
        '
        Me.CFecha.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CFecha.AppearanceCell.Options.UseFont = True
        Me.CFecha.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CFecha.AppearanceHeader.Options.UseFont = True
        Me.CFecha.Caption = "Fecha"
        Me.CFecha.FieldName = "Fecha"
        Me.CFecha.Name = "CFecha"
        Me.CFecha.OptionsColumn.AllowEdit = False
        Me.CFecha.OptionsColumn.AllowFocus = False
        Me.CFecha.Visible = True
        Me.CFecha.VisibleIndex = 3
        '
        'CAlmacen
        '
        Me.CAlmacen.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CAlmacen.AppearanceCell.Options.UseFont = True
        Me.CAlmacen.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CAlmacen.AppearanceHeader.Options.UseFont = True
        Me.CAlmacen.Caption = "Almacen"
        Me.CAlmacen.FieldName = "Almacen"
        Me.CAlmacen.Name = "CAlmacen"
        Me.CAlmacen.OptionsColumn.AllowEdit = False
        Me.CAlmacen.OptionsColumn.AllowFocus = False
        Me.CAlmacen.Visible = True
        Me.CAlmacen.VisibleIndex = 4
        '
        'CReferencia
        '
        Me.CReferencia.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CReferencia.AppearanceCell.Options.UseFont = True
        Me.CReferencia.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CReferencia.AppearanceHeader.Options.UseFont = True
        Me.CReferencia.Caption = "Referencia"
        Me.CReferencia.FieldName = "Referencia"
        Me.CReferencia.Name = "CReferencia"
        Me.CReferencia.OptionsColumn.AllowEdit = False
        Me.CReferencia.OptionsColumn.AllowFocus = False
        Me.CReferencia.Visible = True
        Me.CReferencia.VisibleIndex = 5
        '
        'CCodigoDeArticulo
        '
        Me.CCodigoDeArticulo.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CCodigoDeArticulo.AppearanceCell.Options.UseFont = True
        Me.CCodigoDeArticulo.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CCodigoDeArticulo.AppearanceHeader.Options.UseFont = True
        Me.CCodigoDeArticulo.Caption = "CodigoDeArticulo"
        Me.CCodigoDeArticulo.FieldName = "CodigoDeArticulo"
        Me.CCodigoDeArticulo.Name = "CCodigoDeArticulo"
        Me.CCodigoDeArticulo.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.False
        Me.CCodigoDeArticulo.Visible = True
        Me.CCodigoDeArticulo.VisibleIndex = 6
        '
        'CDescripcion
        '
        Me.CDescripcion.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CDescripcion.AppearanceCell.Options.UseFont = True
        Me.CDescripcion.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CDescripcion.AppearanceHeader.Options.UseFont = True
        Me.CDescripcion.Caption = "Descripcion"
        Me.CDescripcion.FieldName = "Descripcion"
        Me.CDescripcion.Name = "CDescripcion"
        Me.CDescripcion.OptionsColumn.AllowEdit = False
        Me.CDescripcion.OptionsColumn.AllowFocus = False
        Me.CDescripcion.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.False
        Me.CDescripcion.Visible = True
        Me.CDescripcion.VisibleIndex = 7
        '
        'CCantidad
        '
        Me.CCantidad.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CCantidad.AppearanceCell.Options.UseFont = True
        Me.CCantidad.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CCantidad.AppearanceHeader.Options.UseFont = True
        Me.CCantidad.Caption = "Cantidad"
        Me.CCantidad.FieldName = "Cantidad"
        Me.CCantidad.Name = "CCantidad"
        Me.CCantidad.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.False
        Me.CCantidad.SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
        Me.CCantidad.UnboundType = DevExpress.Data.UnboundColumnType.Integer
        Me.CCantidad.Visible = True
        Me.CCantidad.VisibleIndex = 8
        '
        'CEsRotativo
        '
        Me.CEsRotativo.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CEsRotativo.AppearanceCell.Options.UseFont = True
        Me.CEsRotativo.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CEsRotativo.AppearanceHeader.Options.UseFont = True
        Me.CEsRotativo.Caption = "EsRotativo"
        Me.CEsRotativo.FieldName = "EsRotativo"
        Me.CEsRotativo.Name = "CEsRotativo"
        Me.CEsRotativo.OptionsColumn.AllowEdit = False
        Me.CEsRotativo.OptionsColumn.AllowFocus = False
        Me.CEsRotativo.Visible = True
        Me.CEsRotativo.VisibleIndex = 9
        '
        'CFamilia
        '
        Me.CFamilia.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CFamilia.AppearanceCell.Options.UseFont = True
        Me.CFamilia.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CFamilia.AppearanceHeader.Options.UseFont = True
        Me.CFamilia.Caption = "Familia"
        Me.CFamilia.FieldName = "Familia"
        Me.CFamilia.Name = "CFamilia"
        Me.CFamilia.OptionsColumn.AllowEdit = False
        Me.CFamilia.OptionsColumn.AllowFocus = False
        Me.CFamilia.Visible = True
        Me.CFamilia.VisibleIndex = 10
        '
        'CSubFamilia
        '
        Me.CSubFamilia.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CSubFamilia.AppearanceCell.Options.UseFont = True
        Me.CSubFamilia.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CSubFamilia.AppearanceHeader.Options.UseFont = True
        Me.CSubFamilia.Caption = "SubFamilia"
        Me.CSubFamilia.FieldName = "SubFamilia"
        Me.CSubFamilia.Name = "CSubFamilia"
        Me.CSubFamilia.OptionsColumn.AllowEdit = False
        Me.CSubFamilia.OptionsColumn.AllowFocus = False
        Me.CSubFamilia.Visible = True
        Me.CSubFamilia.VisibleIndex = 11
        '
        'CTemporada
        '
        Me.CTemporada.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CTemporada.AppearanceCell.Options.UseFont = True
        Me.CTemporada.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CTemporada.AppearanceHeader.Options.UseFont = True
        Me.CTemporada.Caption = "Temporada"
        Me.CTemporada.FieldName = "Temporada"
        Me.CTemporada.Name = "CTemporada"
        Me.CTemporada.OptionsColumn.AllowEdit = False
        Me.CTemporada.OptionsColumn.AllowFocus = False
        Me.CTemporada.Visible = True
        Me.CTemporada.VisibleIndex = 12
        '
        'CMarca
        '
        Me.CMarca.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CMarca.AppearanceCell.Options.UseFont = True
        Me.CMarca.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CMarca.AppearanceHeader.Options.UseFont = True
        Me.CMarca.Caption = "Marca"
        Me.CMarca.FieldName = "Marca"
        Me.CMarca.Name = "CMarca"
        Me.CMarca.OptionsColumn.AllowEdit = False
        Me.CMarca.OptionsColumn.AllowFocus = False
        Me.CMarca.Visible = True
        Me.CMarca.VisibleIndex = 13
        '
        'CFabricante
        '
        Me.CFabricante.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CFabricante.AppearanceCell.Options.UseFont = True
        Me.CFabricante.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CFabricante.AppearanceHeader.Options.UseFont = True
        Me.CFabricante.Caption = "Fabricante"
        Me.CFabricante.FieldName = "Fabricante"
        Me.CFabricante.Name = "CFabricante"
        Me.CFabricante.OptionsColumn.AllowEdit = False
        Me.CFabricante.OptionsColumn.AllowFocus = False
        Me.CFabricante.Visible = True
        Me.CFabricante.VisibleIndex = 14
        '
        'CPrecio
        '
        Me.CPrecio.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CPrecio.AppearanceCell.Options.UseFont = True
        Me.CPrecio.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CPrecio.AppearanceHeader.Options.UseFont = True
        Me.CPrecio.Caption = "Precio"
        Me.CPrecio.FieldName = "Precio"
        Me.CPrecio.Name = "CPrecio"
        Me.CPrecio.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.False
        Me.CPrecio.Visible = True
        Me.CPrecio.VisibleIndex = 15
        '
        'BtImprimir
        '
        Me.BtImprimir.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtImprimir.Appearance.Options.UseBackColor = True
        Me.BtImprimir.Appearance.Options.UseFont = True
        Me.BtImprimir.Appearance.Options.UseTextOptions = True
        Me.BtImprimir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtImprimir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtImprimir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtImprimir.ImageAutoScale = False
        Me.BtImprimir.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtImprimir.ImageButton = Nothing
        Me.BtImprimir.ImageDrawBorder = False
        Me.BtImprimir.ImagePadding = 5
        Me.BtImprimir.Location = New System.Drawing.Point(759, 200)
        Me.BtImprimir.MultiLineIfImageNull = True
        Me.BtImprimir.Name = "BtImprimir"
        Me.BtImprimir.Size = New System.Drawing.Size(100, 45)
        Me.BtImprimir.TabIndex = 9
        Me.BtImprimir.TabStop = False
        Me.BtImprimir.Text = "Imprimir"
        '
        'lbInventario
        '
        Me.lbInventario.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbInventario.Location = New System.Drawing.Point(16, 17)
        Me.lbInventario.Name = "lbInventario"
        Me.lbInventario.Size = New System.Drawing.Size(138, 21)
        Me.lbInventario.TabIndex = 1
        Me.lbInventario.Text = "Inventario"
        Me.lbInventario.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ckTotal
        '
        Me.ckTotal.Location = New System.Drawing.Point(480, 49)
        Me.ckTotal.Name = "ckTotal"
        Me.ckTotal.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckTotal.Properties.Appearance.Options.UseFont = True
        Me.ckTotal.Properties.Caption = "Inventario Total"
        Me.ckTotal.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckTotal.Size = New System.Drawing.Size(258, 23)
        Me.ckTotal.TabIndex = 7
        '
        'lbFecha
        '
        Me.lbFecha.AutoSize = True
        Me.lbFecha.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFecha.Location = New System.Drawing.Point(16, 52)
        Me.lbFecha.Name = "lbFecha"
        Me.lbFecha.Size = New System.Drawing.Size(49, 18)
        Me.lbFecha.TabIndex = 3
        Me.lbFecha.Text = "Fecha"
        '
        'DTFecha
        '
        Me.DTFecha.Control = Nothing
        Me.DTFecha.EditValue = New Date(2013, 2, 14, 17, 33, 26, 888)
        Me.DTFecha.Location = New System.Drawing.Point(152, 44)
        Me.DTFecha.Name = "DTFecha"
        Me.DTFecha.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.False
        Me.DTFecha.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTFecha.Properties.Appearance.Options.UseFont = True
        Me.DTFecha.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTFecha.Properties.AppearanceDropDown.Options.UseFont = True
        Me.DTFecha.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.DTFecha.Properties.DisplayFormat.FormatString = "dd/MM/yyyy"
        Me.DTFecha.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.DTFecha.Properties.EditFormat.FormatString = "dd/MM/yyyy"
        Me.DTFecha.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.DTFecha.Properties.HighlightText = True
        Me.DTFecha.Properties.Mask.EditMask = "dd/MM/yyyy"
        Me.DTFecha.Properties.NullDate = "now"
        Me.DTFecha.Properties.TouchScreenKeyboard = False
        Me.DTFecha.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton, New DevExpress.XtraEditors.Controls.EditorButton})
        Me.DTFecha.Size = New System.Drawing.Size(187, 29)
        Me.DTFecha.TabIndex = 4
        '
        'BtArticulos
        '
        Me.BtArticulos.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtArticulos.Appearance.Options.UseBackColor = True
        Me.BtArticulos.Appearance.Options.UseFont = True
        Me.BtArticulos.Appearance.Options.UseTextOptions = True
        Me.BtArticulos.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtArticulos.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtArticulos.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtArticulos.ImageAutoScale = False
        Me.BtArticulos.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtArticulos.ImageButton = Nothing
        Me.BtArticulos.ImageDrawBorder = False
        Me.BtArticulos.ImagePadding = 5
        Me.BtArticulos.Location = New System.Drawing.Point(759, 8)
        Me.BtArticulos.MultiLineIfImageNull = True
        Me.BtArticulos.Name = "BtArticulos"
        Me.BtArticulos.Size = New System.Drawing.Size(100, 45)
        Me.BtArticulos.TabIndex = 8
        Me.BtArticulos.TabStop = False
        Me.BtArticulos.Text = "Articulos"
        '
        'BtBorrarLinea
        '
        Me.BtBorrarLinea.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtBorrarLinea.Appearance.Options.UseBackColor = True
        Me.BtBorrarLinea.Appearance.Options.UseFont = True
        Me.BtBorrarLinea.Appearance.Options.UseTextOptions = True
        Me.BtBorrarLinea.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtBorrarLinea.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtBorrarLinea.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtBorrarLinea.ImageAutoScale = False
        Me.BtBorrarLinea.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtBorrarLinea.ImageButton = Nothing
        Me.BtBorrarLinea.ImageDrawBorder = False
        Me.BtBorrarLinea.ImagePadding = 5
        Me.BtBorrarLinea.Location = New System.Drawing.Point(759, 248)
        Me.BtBorrarLinea.MultiLineIfImageNull = True
        Me.BtBorrarLinea.Name = "BtBorrarLinea"
        Me.BtBorrarLinea.Size = New System.Drawing.Size(100, 45)
        Me.BtBorrarLinea.TabIndex = 10
        Me.BtBorrarLinea.TabStop = False
        Me.BtBorrarLinea.Text = "Borrar Linea"
        '
        'btEliminar
        '
        Me.btEliminar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btEliminar.Appearance.Options.UseBackColor = True
        Me.btEliminar.Appearance.Options.UseFont = True
        Me.btEliminar.Appearance.Options.UseTextOptions = True
        Me.btEliminar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btEliminar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btEliminar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btEliminar.ImageAutoScale = False
        Me.btEliminar.ImageBorderColor = System.Drawing.Color.Blue
        Me.btEliminar.ImageButton = Nothing
        Me.btEliminar.ImageDrawBorder = False
        Me.btEliminar.ImagePadding = 5
        Me.btEliminar.Location = New System.Drawing.Point(759, 344)
        Me.btEliminar.MultiLineIfImageNull = True
        Me.btEliminar.Name = "btEliminar"
        Me.btEliminar.Size = New System.Drawing.Size(100, 45)
        Me.btEliminar.TabIndex = 11
        Me.btEliminar.TabStop = False
        Me.btEliminar.Text = "Eliminar"
        '
        'BtNuevo
        '
        Me.BtNuevo.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtNuevo.Appearance.Options.UseBackColor = True
        Me.BtNuevo.Appearance.Options.UseFont = True
        Me.BtNuevo.Appearance.Options.UseTextOptions = True
        Me.BtNuevo.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtNuevo.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtNuevo.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtNuevo.ImageAutoScale = False
        Me.BtNuevo.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtNuevo.ImageButton = Nothing
        Me.BtNuevo.ImageDrawBorder = False
        Me.BtNuevo.ImagePadding = 5
        Me.BtNuevo.Location = New System.Drawing.Point(759, 296)
        Me.BtNuevo.MultiLineIfImageNull = True
        Me.BtNuevo.Name = "BtNuevo"
        Me.BtNuevo.Size = New System.Drawing.Size(100, 45)
        Me.BtNuevo.TabIndex = 102
        Me.BtNuevo.TabStop = False
        Me.BtNuevo.Text = "Nuevo"
        '
        'BtActualizar
        '
        Me.BtActualizar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtActualizar.Appearance.Options.UseBackColor = True
        Me.BtActualizar.Appearance.Options.UseFont = True
        Me.BtActualizar.Appearance.Options.UseTextOptions = True
        Me.BtActualizar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtActualizar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtActualizar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtActualizar.ImageAutoScale = False
        Me.BtActualizar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtActualizar.ImageButton = Nothing
        Me.BtActualizar.ImageDrawBorder = False
        Me.BtActualizar.ImagePadding = 5
        Me.BtActualizar.Location = New System.Drawing.Point(758, 440)
        Me.BtActualizar.MultiLineIfImageNull = True
        Me.BtActualizar.Name = "BtActualizar"
        Me.BtActualizar.Size = New System.Drawing.Size(100, 45)
        Me.BtActualizar.TabIndex = 103
        Me.BtActualizar.TabStop = False
        Me.BtActualizar.Text = "Actualizar"
        '
        'pnbRePag
        '
        Me.pnbRePag.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.pnbRePag.Appearance.Options.UseBackColor = True
        Me.pnbRePag.Appearance.Options.UseFont = True
        Me.pnbRePag.Appearance.Options.UseTextOptions = True
        Me.pnbRePag.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbRePag.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.pnbRePag.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnbRePag.ImageAutoScale = False
        Me.pnbRePag.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbRePag.ImageButton = Nothing
        Me.pnbRePag.ImageDrawBorder = False
        Me.pnbRePag.ImagePadding = 5
        Me.pnbRePag.Location = New System.Drawing.Point(759, 56)
        Me.pnbRePag.MultiLineIfImageNull = True
        Me.pnbRePag.Name = "pnbRePag"
        Me.pnbRePag.Size = New System.Drawing.Size(100, 45)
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
        Me.pnbAvPag.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnbAvPag.ImageAutoScale = False
        Me.pnbAvPag.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbAvPag.ImageButton = Nothing
        Me.pnbAvPag.ImageDrawBorder = False
        Me.pnbAvPag.ImagePadding = 5
        Me.pnbAvPag.Location = New System.Drawing.Point(759, 104)
        Me.pnbAvPag.MultiLineIfImageNull = True
        Me.pnbAvPag.Name = "pnbAvPag"
        Me.pnbAvPag.Size = New System.Drawing.Size(100, 45)
        Me.pnbAvPag.TabIndex = 105
        Me.pnbAvPag.TabStop = False
        Me.pnbAvPag.Text = "Av. Pag"
        '
        'BtLectora
        '
        Me.BtLectora.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtLectora.Appearance.Options.UseBackColor = True
        Me.BtLectora.Appearance.Options.UseFont = True
        Me.BtLectora.Appearance.Options.UseTextOptions = True
        Me.BtLectora.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtLectora.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtLectora.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtLectora.ImageAutoScale = False
        Me.BtLectora.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtLectora.ImageButton = Nothing
        Me.BtLectora.ImageDrawBorder = False
        Me.BtLectora.ImagePadding = 5
        Me.BtLectora.Location = New System.Drawing.Point(759, 152)
        Me.BtLectora.MultiLineIfImageNull = True
        Me.BtLectora.Name = "BtLectora"
        Me.BtLectora.Size = New System.Drawing.Size(100, 45)
        Me.BtLectora.TabIndex = 104
        Me.BtLectora.TabStop = False
        Me.BtLectora.Text = "Lectora"
        '
        'BtOptimizar
        '
        Me.BtOptimizar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtOptimizar.Appearance.Options.UseBackColor = True
        Me.BtOptimizar.Appearance.Options.UseFont = True
        Me.BtOptimizar.Appearance.Options.UseTextOptions = True
        Me.BtOptimizar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtOptimizar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtOptimizar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtOptimizar.ImageAutoScale = False
        Me.BtOptimizar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtOptimizar.ImageButton = Nothing
        Me.BtOptimizar.ImageDrawBorder = False
        Me.BtOptimizar.ImagePadding = 5
        Me.BtOptimizar.Location = New System.Drawing.Point(759, 392)
        Me.BtOptimizar.MultiLineIfImageNull = True
        Me.BtOptimizar.Name = "BtOptimizar"
        Me.BtOptimizar.Size = New System.Drawing.Size(100, 45)
        Me.BtOptimizar.TabIndex = 107
        Me.BtOptimizar.TabStop = False
        Me.BtOptimizar.Text = "Optimizar"
        '
        'frmInventarios
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(870, 568)
        Me.Controls.Add(Me.BtOptimizar)
        Me.Controls.Add(Me.pnbRePag)
        Me.Controls.Add(Me.pnbAvPag)
        Me.Controls.Add(Me.BtLectora)
        Me.Controls.Add(Me.BtActualizar)
        Me.Controls.Add(Me.BtNuevo)
        Me.Controls.Add(Me.btEliminar)
        Me.Controls.Add(Me.BtBorrarLinea)
        Me.Controls.Add(Me.BtArticulos)
        Me.Controls.Add(Me.lbFecha)
        Me.Controls.Add(Me.DTFecha)
        Me.Controls.Add(Me.cbInventarios)
        Me.Controls.Add(Me.ckTotal)
        Me.Controls.Add(Me.lbInventario)
        Me.Controls.Add(Me.BtImprimir)
        Me.Controls.Add(Me.GridListado)
        Me.Controls.Add(Me.pnbSalir)
        Me.Controls.Add(Me.txtRef)
        Me.Controls.Add(Me.lbReferencia)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "frmInventarios"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmInventarios"
        CType(Me.txtRef.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbInventarios.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridListado, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GCabecera, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckTotal.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DTFecha.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DTFecha.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
