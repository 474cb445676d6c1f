<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmListadoExistencias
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

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim StyleFormatCondition1 As DevExpress.XtraGrid.StyleFormatCondition = New DevExpress.XtraGrid.StyleFormatCondition
        Dim StyleFormatCondition2 As DevExpress.XtraGrid.StyleFormatCondition = New DevExpress.XtraGrid.StyleFormatCondition
        Dim StyleFormatCondition3 As DevExpress.XtraGrid.StyleFormatCondition = New DevExpress.XtraGrid.StyleFormatCondition
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmListadoExistencias))
        Me.CStockReal = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CImporte = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CDisponible = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CPrecio = New DevExpress.XtraGrid.Columns.GridColumn
        Me.PiLupaAlmacen = New System.Windows.Forms.PictureBox
        Me.txtAlmacen = New TelviZa.Win.Controls.WiCTextEdit
        Me.lbAlmacen = New TelviZa.Win.Controls.WiCLabel
        Me.cbPrecio = New DevExpress.XtraEditors.ComboBoxEdit
        Me.pnbAceptar = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbSalir = New TelviZa.Win.Controls.WiCPanelButton
        Me.lbWS = New DevExpress.XtraEditors.LabelControl
        Me.PiWS = New DevExpress.XtraEditors.PictureEdit
        Me.GridListado = New DevExpress.XtraGrid.GridControl
        Me.GCabecera = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.CCodigoDeArticulo = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CDescripcion = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CFamilia = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CSubFamilia = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CFabricante = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CMarca = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CTemporada = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CPteServir = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CReservado = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CPteRecibir = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CColor = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CTalla = New DevExpress.XtraGrid.Columns.GridColumn
        Me.BtImprimir = New TelviZa.Win.Controls.WiCPanelButton
        Me.lbValorar = New TelviZa.Win.Controls.WiCLabel
        Me.ckStock = New DevExpress.XtraEditors.CheckEdit
        Me.ckObsoletos = New DevExpress.XtraEditors.CheckEdit
        CType(Me.PiLupaAlmacen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAlmacen.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbPrecio.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiWS.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridListado, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GCabecera, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckStock.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckObsoletos.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        'CStockReal
        Me.CStockReal.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CStockReal.AppearanceCell.Options.UseFont = True
        Me.CStockReal.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CStockReal.AppearanceHeader.Options.UseFont = True
        Me.CStockReal.Caption = "StockReal"
        Me.CStockReal.FieldName = "StockReal"
        Me.CStockReal.Name = "CStockReal"
        Me.CStockReal.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.CStockReal.SummaryItem.DisplayFormat = "{0:n2}"
        Me.CStockReal.SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
        Me.CStockReal.Visible = True
        Me.CStockReal.VisibleIndex = 3
        'CImporte
        Me.CImporte.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CImporte.AppearanceCell.Options.UseFont = True
        Me.CImporte.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CImporte.AppearanceHeader.Options.UseFont = True
        Me.CImporte.Caption = "Importe"
        Me.CImporte.FieldName = "Importe"
        Me.CImporte.Name = "CImporte"
        Me.CImporte.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.CImporte.SummaryItem.DisplayFormat = "{0:n2}"
        Me.CImporte.SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
        Me.CImporte.Visible = True
        Me.CImporte.VisibleIndex = 5
        'CDisponible
        Me.CDisponible.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CDisponible.AppearanceCell.Options.UseFont = True
        Me.CDisponible.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CDisponible.AppearanceHeader.Options.UseFont = True
        Me.CDisponible.Caption = "Disponible"
        Me.CDisponible.FieldName = "Disponible"
        Me.CDisponible.Name = "CDisponible"
        Me.CDisponible.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.CDisponible.SummaryItem.DisplayFormat = "{0:n2}"
        Me.CDisponible.SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
        'CPrecio
        Me.CPrecio.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CPrecio.AppearanceCell.Options.UseFont = True
        Me.CPrecio.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CPrecio.AppearanceHeader.Options.UseFont = True
        Me.CPrecio.Caption = "Precio"
        Me.CPrecio.FieldName = "Precio"
        Me.CPrecio.Name = "CPrecio"
        Me.CPrecio.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.CPrecio.Visible = True
        Me.CPrecio.VisibleIndex = 4
        'PiLupaAlmacen
        Me.PiLupaAlmacen.Image = Imagenes.General_Desactivado_png
        Me.PiLupaAlmacen.Location = New System.Drawing.Point(359, 12)
        Me.PiLupaAlmacen.Name = "PiLupaAlmacen"
        Me.PiLupaAlmacen.Size = New System.Drawing.Size(32, 32)
        Me.PiLupaAlmacen.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupaAlmacen.TabIndex = 101
        Me.PiLupaAlmacen.TabStop = False
        'txtAlmacen
        Me.txtAlmacen.Control = Nothing
        Me.txtAlmacen.EnterMoveNextControl = True
        Me.txtAlmacen.Location = New System.Drawing.Point(116, 17)
        Me.txtAlmacen.Name = "txtAlmacen"
        Me.txtAlmacen.Properties.ActivarMayusculas = False
        Me.txtAlmacen.Properties.AllowSpaces = True
        Me.txtAlmacen.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAlmacen.Properties.Appearance.Options.UseFont = True
        Me.txtAlmacen.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.Todos
        Me.txtAlmacen.Properties.HighlightText = True
        Me.txtAlmacen.Properties.TouchScreenKeyboard = False
        Me.txtAlmacen.Size = New System.Drawing.Size(234, 24)
        Me.txtAlmacen.TabIndex = 12
        'lbAlmacen
        Me.lbAlmacen.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbAlmacen.Location = New System.Drawing.Point(16, 13)
        Me.lbAlmacen.Name = "lbAlmacen"
        Me.lbAlmacen.Size = New System.Drawing.Size(100, 32)
        Me.lbAlmacen.TabIndex = 99
        Me.lbAlmacen.Text = "Almacén"
        Me.lbAlmacen.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'cbPrecio
        Me.cbPrecio.Location = New System.Drawing.Point(116, 53)
        Me.cbPrecio.Name = "cbPrecio"
        Me.cbPrecio.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.cbPrecio.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbPrecio.Properties.Appearance.Options.UseFont = True
        Me.cbPrecio.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbPrecio.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbPrecio.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbPrecio.Properties.DropDownRows = 10
        Me.cbPrecio.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbPrecio.Size = New System.Drawing.Size(234, 24)
        Me.cbPrecio.TabIndex = 14
        'pnbAceptar
        Me.pnbAceptar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbAceptar.Appearance.Options.UseBackColor = True
        Me.pnbAceptar.Appearance.Options.UseFont = True
        Me.pnbAceptar.Appearance.Options.UseTextOptions = True
        Me.pnbAceptar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbAceptar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.pnbAceptar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnbAceptar.ImageAutoScale = False
        Me.pnbAceptar.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbAceptar.ImageButton = Nothing
        Me.pnbAceptar.ImageDrawBorder = False
        Me.pnbAceptar.ImagePadding = 5
        Me.pnbAceptar.Location = New System.Drawing.Point(682, 12)
        Me.pnbAceptar.MultiLineIfImageNull = True
        Me.pnbAceptar.Name = "pnbAceptar"
        Me.pnbAceptar.Size = New System.Drawing.Size(100, 65)
        Me.pnbAceptar.TabIndex = 16
        Me.pnbAceptar.TabStop = False
        Me.pnbAceptar.Text = "Refrescar"
        'pnbSalir
        Me.pnbSalir.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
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
        Me.pnbSalir.Location = New System.Drawing.Point(682, 491)
        Me.pnbSalir.MultiLineIfImageNull = True
        Me.pnbSalir.Name = "pnbSalir"
        Me.pnbSalir.Size = New System.Drawing.Size(100, 65)
        Me.pnbSalir.TabIndex = 17
        Me.pnbSalir.TabStop = False
        Me.pnbSalir.Text = "Salir"
        'lbWS
        Me.lbWS.Appearance.Font = New System.Drawing.Font("Century Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbWS.Appearance.Options.UseFont = True
        Me.lbWS.Location = New System.Drawing.Point(633, 76)
        Me.lbWS.Name = "lbWS"
        Me.lbWS.Size = New System.Drawing.Size(31, 16)
        Me.lbWS.TabIndex = 128
        Me.lbWS.Text = "lbWs"
        Me.lbWS.Visible = False
        'PiWS
        Me.PiWS.Location = New System.Drawing.Point(597, 71)
        Me.PiWS.Name = "PiWS"
        Me.PiWS.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PiWS.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Stretch
        Me.PiWS.Size = New System.Drawing.Size(20, 20)
        Me.PiWS.TabIndex = 127
        Me.PiWS.Visible = False
        'GridListado
        Me.GridListado.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridListado.Location = New System.Drawing.Point(12, 95)
        Me.GridListado.MainView = Me.GCabecera
        Me.GridListado.Name = "GridListado"
        Me.GridListado.Size = New System.Drawing.Size(652, 461)
        Me.GridListado.TabIndex = 126
        Me.GridListado.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GCabecera})
        'GCabecera
        Me.GCabecera.ActiveFilterEnabled = False
        Me.GCabecera.Appearance.FooterPanel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GCabecera.Appearance.FooterPanel.Options.UseFont = True
        Me.GCabecera.Appearance.GroupRow.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GCabecera.Appearance.GroupRow.Options.UseFont = True
        Me.GCabecera.Appearance.OddRow.BackColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.GCabecera.Appearance.OddRow.BackColor2 = System.Drawing.SystemColors.InactiveCaptionText
        Me.GCabecera.Appearance.OddRow.Options.UseBackColor = True
        Me.GCabecera.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.CCodigoDeArticulo, Me.CDescripcion, Me.CFamilia, Me.CSubFamilia, Me.CFabricante, Me.CMarca, Me.CTemporada, Me.CPteServir, Me.CReservado, Me.CPteRecibir, Me.CDisponible, Me.CStockReal, Me.CPrecio, Me.CImporte, Me.CColor, Me.CTalla})
        StyleFormatCondition1.Appearance.ForeColor = System.Drawing.Color.Red
        StyleFormatCondition1.Appearance.Options.UseForeColor = True
        StyleFormatCondition1.Column = Me.CStockReal
        StyleFormatCondition1.Condition = DevExpress.XtraGrid.FormatConditionEnum.Less
        StyleFormatCondition1.Value1 = "0"
        StyleFormatCondition2.Appearance.ForeColor = System.Drawing.Color.Red
        StyleFormatCondition2.Appearance.Options.UseForeColor = True
        StyleFormatCondition2.Column = Me.CImporte
        StyleFormatCondition2.Condition = DevExpress.XtraGrid.FormatConditionEnum.Less
        StyleFormatCondition2.Value1 = "0"
        StyleFormatCondition3.Appearance.ForeColor = System.Drawing.Color.Red
        StyleFormatCondition3.Appearance.Options.UseForeColor = True
        StyleFormatCondition3.Column = Me.CDisponible
        StyleFormatCondition3.Condition = DevExpress.XtraGrid.FormatConditionEnum.Less
        StyleFormatCondition3.Value1 = "0"
        Me.GCabecera.FormatConditions.AddRange(New DevExpress.XtraGrid.StyleFormatCondition() {StyleFormatCondition1, StyleFormatCondition2, StyleFormatCondition3})
        Me.GCabecera.GridControl = Me.GridListado
        Me.GCabecera.Name = "GCabecera"
        Me.GCabecera.OptionsBehavior.Editable = False
        Me.GCabecera.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GCabecera.OptionsView.RowAutoHeight = True
        Me.GCabecera.OptionsView.ShowAutoFilterRow = True
        Me.GCabecera.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.GCabecera.OptionsView.ShowFooter = True
        Me.GCabecera.OptionsView.ShowGroupPanel = False
        'CCodigoDeArticulo
        Me.CCodigoDeArticulo.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CCodigoDeArticulo.AppearanceCell.Options.UseFont = True
        Me.CCodigoDeArticulo.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CCodigoDeArticulo.AppearanceHeader.Options.UseFont = True
        Me.CCodigoDeArticulo.Caption = "CodigoDeArticulo"
        Me.CCodigoDeArticulo.FieldName = "CodigoDeArticulo"
        Me.CCodigoDeArticulo.Name = "CCodigoDeArticulo"
        Me.CCodigoDeArticulo.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.CCodigoDeArticulo.Visible = True
        Me.CCodigoDeArticulo.VisibleIndex = 0
        'CDescripcion
        Me.CDescripcion.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CDescripcion.AppearanceCell.Options.UseFont = True
        Me.CDescripcion.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CDescripcion.AppearanceHeader.Options.UseFont = True
        Me.CDescripcion.Caption = "Descripcion"
        Me.CDescripcion.FieldName = "Descripcion"
        Me.CDescripcion.Name = "CDescripcion"
        Me.CDescripcion.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.CDescripcion.Visible = True
        Me.CDescripcion.VisibleIndex = 1
        'CFamilia
        Me.CFamilia.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CFamilia.AppearanceCell.Options.UseFont = True
        Me.CFamilia.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CFamilia.AppearanceHeader.Options.UseFont = True
        Me.CFamilia.Caption = "Familia"
        Me.CFamilia.FieldName = "Familia"
        Me.CFamilia.Name = "CFamilia"
        Me.CFamilia.Visible = True
        Me.CFamilia.VisibleIndex = 2
        'CSubFamilia
        Me.CSubFamilia.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CSubFamilia.AppearanceCell.Options.UseFont = True
        Me.CSubFamilia.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CSubFamilia.AppearanceHeader.Options.UseFont = True
        Me.CSubFamilia.Caption = "SubFamilia"
        Me.CSubFamilia.FieldName = "SubFamilia"
        Me.CSubFamilia.Name = "CSubFamilia"
        'CFabricante
        Me.CFabricante.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CFabricante.AppearanceCell.Options.UseFont = True
        Me.CFabricante.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CFabricante.AppearanceHeader.Options.UseFont = True
        Me.CFabricante.Caption = "Fabricante"
        Me.CFabricante.FieldName = "Fabricante"
        Me.CFabricante.Name = "CFabricante"
        'CMarca
        Me.CMarca.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CMarca.AppearanceCell.Options.UseFont = True
        Me.CMarca.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CMarca.AppearanceHeader.Options.UseFont = True
        Me.CMarca.Caption = "Marca"
        Me.CMarca.FieldName = "Marca"
        Me.CMarca.Name = "CMarca"
        'CTemporada
        Me.CTemporada.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CTemporada.AppearanceCell.Options.UseFont = True
        Me.CTemporada.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CTemporada.AppearanceHeader.Options.UseFont = True
        Me.CTemporada.Caption = "Temporada"
        Me.CTemporada.FieldName = "Temporada"
        Me.CTemporada.Name = "CTemporada"
        'CPteServir
        Me.CPteServir.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CPteServir.AppearanceCell.Options.UseFont = True
        Me.CPteServir.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CPteServir.AppearanceHeader.Options.UseFont = True
        Me.CPteServir.Caption = "Pte. Servir"
        Me.CPteServir.FieldName = "PteServir"
        Me.CPteServir.Name = "CPteServir"
        Me.CPteServir.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.CPteServir.SummaryItem.DisplayFormat = "{0:n2}"
        Me.CPteServir.SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
        'CReservado
        Me.CReservado.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CReservado.AppearanceCell.Options.UseFont = True
        Me.CReservado.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CReservado.AppearanceHeader.Options.UseFont = True
        Me.CReservado.Caption = "Reservado"
        Me.CReservado.FieldName = "Reservado"
        Me.CReservado.Name = "CReservado"
        Me.CReservado.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.CReservado.SummaryItem.DisplayFormat = "{0:n2}"
        Me.CReservado.SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
        'CPteRecibir
        Me.CPteRecibir.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CPteRecibir.AppearanceCell.Options.UseFont = True
        Me.CPteRecibir.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CPteRecibir.AppearanceHeader.Options.UseFont = True
        Me.CPteRecibir.Caption = "Pte. Recibir"
        Me.CPteRecibir.FieldName = "PteRecibir"
        Me.CPteRecibir.Name = "CPteRecibir"
        Me.CPteRecibir.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.CPteRecibir.SummaryItem.DisplayFormat = "{0:n2}"
        Me.CPteRecibir.SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
        'CColor
        Me.CColor.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CColor.AppearanceCell.Options.UseFont = True
        Me.CColor.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CColor.AppearanceHeader.Options.UseFont = True
        Me.CColor.Caption = "Color"
        Me.CColor.FieldName = "Color"
        Me.CColor.Name = "CColor"
        Me.CColor.Visible = True
        Me.CColor.VisibleIndex = 6
        'CTalla
        Me.CTalla.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CTalla.AppearanceCell.Options.UseFont = True
        Me.CTalla.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CTalla.AppearanceHeader.Options.UseFont = True
        Me.CTalla.Caption = "Talla"
        Me.CTalla.FieldName = "Talla"
        Me.CTalla.Name = "CTalla"
        Me.CTalla.Visible = True
        Me.CTalla.VisibleIndex = 7
        'BtImprimir
        Me.BtImprimir.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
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
        Me.BtImprimir.Location = New System.Drawing.Point(682, 83)
        Me.BtImprimir.MultiLineIfImageNull = True
        Me.BtImprimir.Name = "BtImprimir"
        Me.BtImprimir.Size = New System.Drawing.Size(100, 65)
        Me.BtImprimir.TabIndex = 129
        Me.BtImprimir.TabStop = False
        Me.BtImprimir.Text = "Imprimir"
        'lbValorar
        Me.lbValorar.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbValorar.Location = New System.Drawing.Point(16, 50)
        Me.lbValorar.Name = "lbValorar"
        Me.lbValorar.Size = New System.Drawing.Size(97, 33)
        Me.lbValorar.TabIndex = 130
        Me.lbValorar.Text = "Valorado a"
        Me.lbValorar.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'ckStock
        Me.ckStock.Location = New System.Drawing.Point(415, 18)
        Me.ckStock.Name = "ckStock"
        Me.ckStock.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckStock.Properties.Appearance.Options.UseFont = True
        Me.ckStock.Properties.Caption = "Mostrar artículos con stock"
        Me.ckStock.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckStock.Size = New System.Drawing.Size(249, 23)
        Me.ckStock.TabIndex = 131
        'ckObsoletos
        Me.ckObsoletos.Location = New System.Drawing.Point(416, 40)
        Me.ckObsoletos.Name = "ckObsoletos"
        Me.ckObsoletos.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckObsoletos.Properties.Appearance.Options.UseFont = True
        Me.ckObsoletos.Properties.Caption = "Mostrar artículos obsoletos"
        Me.ckObsoletos.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckObsoletos.Size = New System.Drawing.Size(249, 23)
        Me.ckObsoletos.TabIndex = 132
        'frmListadoExistencias
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(794, 568)
        Me.Controls.Add(Me.ckObsoletos)
        Me.Controls.Add(Me.cbPrecio)
        Me.Controls.Add(Me.ckStock)
        Me.Controls.Add(Me.lbValorar)
        Me.Controls.Add(Me.BtImprimir)
        Me.Controls.Add(Me.lbWS)
        Me.Controls.Add(Me.PiWS)
        Me.Controls.Add(Me.GridListado)
        Me.Controls.Add(Me.pnbAceptar)
        Me.Controls.Add(Me.pnbSalir)
        Me.Controls.Add(Me.PiLupaAlmacen)
        Me.Controls.Add(Me.txtAlmacen)
        Me.Controls.Add(Me.lbAlmacen)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmListadoExistencias"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmListadoExistencias"
        CType(Me.PiLupaAlmacen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAlmacen.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbPrecio.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiWS.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridListado, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GCabecera, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckStock.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckObsoletos.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PiLupaAlmacen As System.Windows.Forms.PictureBox
    Friend WithEvents txtAlmacen As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents lbAlmacen As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents cbPrecio As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents pnbAceptar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbSalir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents lbWS As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PiWS As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents GridListado As DevExpress.XtraGrid.GridControl
    Friend WithEvents GCabecera As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents CCodigoDeArticulo As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CPteServir As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CReservado As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CPteRecibir As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CStockReal As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CPrecio As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CImporte As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents BtImprimir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents CSubFamilia As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CFamilia As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents lbValorar As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents ckStock As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents CDescripcion As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CDisponible As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CFabricante As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CMarca As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CTemporada As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ckObsoletos As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents CColor As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CTalla As DevExpress.XtraGrid.Columns.GridColumn
End Class
