Partial Class frmCobrar

    Inherits DevExpress.XtraEditors.XtraForm

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnbEurBillete5 = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbEurBillete100 = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbEurBillete200 = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbEurBillete20 = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbEurBillete50 = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbEurMoneda020 = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbEurMoneda050 = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbEurMoneda1 = New TelviZa.Win.Controls.WiCPanelButton
        Me.Grid = New DevExpress.XtraGrid.GridControl
        Me.GridView = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.ColFormaDePago = New DevExpress.XtraGrid.Columns.GridColumn
        Me.ColDocumentoDePago = New DevExpress.XtraGrid.Columns.GridColumn
        Me.ColImporte = New DevExpress.XtraGrid.Columns.GridColumn
        Me.txtImporte = New TelviZa.Win.Controls.RepositoryItemWiCCalcEdit
        Me.ColImporteDivisaOrigen = New DevExpress.XtraGrid.Columns.GridColumn
        Me.ColFactorCambioDivisa = New DevExpress.XtraGrid.Columns.GridColumn
        Me.pnbEurBillete10 = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbEurMoneda2 = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtFacCob = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtVendedor = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtRedondeo = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtRecibos = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtAceptar = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtCancelar = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtCliente = New TelviZa.Win.Controls.WiCPanelButton
        Me.lblCambio = New TelviZa.Win.Controls.WiCLabel
        Me.lblImporte = New TelviZa.Win.Controls.WiCLabel
        Me.lblImporteCambio = New TelviZa.Win.Controls.WiCLabel
        Me.BtPuntos = New TelviZa.Win.Controls.WiCPanelButton
        Me.PnCobro = New DevExpress.XtraEditors.PanelControl
        Me.lblImporteVenta = New TelviZa.Win.Controls.WiCLabel
        Me.TecladoCobros1 = New CynoRex.TPV.Net.TecladoCobros
        Me.lbeTicket = New TelviZa.Win.Controls.WiCLabel
        Me.ckTbPrint = New System.Windows.Forms.CheckBox
        Me.txteTicket = New TelviZa.Win.Controls.WiCTextEdit
        Me.BtEliminareTicket = New TelviZa.Win.Controls.WiCPanelButton
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtImporte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PnCobro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnCobro.SuspendLayout()
        CType(Me.txteTicket.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnbEurBillete5
        '
        Me.pnbEurBillete5.Appearance.Font = New System.Drawing.Font("Arial", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbEurBillete5.Appearance.Options.UseFont = True
        Me.pnbEurBillete5.Appearance.Options.UseTextOptions = True
        Me.pnbEurBillete5.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbEurBillete5.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.pnbEurBillete5.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnbEurBillete5.ImageAutoScale = True
        Me.pnbEurBillete5.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbEurBillete5.ImageButton = Nothing
        Me.pnbEurBillete5.ImageDrawBorder = False
        Me.pnbEurBillete5.ImagePadding = 7
        Me.pnbEurBillete5.Location = New System.Drawing.Point(485, 128)
        Me.pnbEurBillete5.MultiLineIfImageNull = True
        Me.pnbEurBillete5.Name = "pnbEurBillete5"
        Me.pnbEurBillete5.Size = New System.Drawing.Size(120, 62)
        Me.pnbEurBillete5.TabIndex = 1
        Me.pnbEurBillete5.TabStop = False
        Me.pnbEurBillete5.Tag = "5"
        '
        'pnbEurBillete100
        '
        Me.pnbEurBillete100.Appearance.Font = New System.Drawing.Font("Arial", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbEurBillete100.Appearance.Options.UseFont = True
        Me.pnbEurBillete100.Appearance.Options.UseTextOptions = True
        Me.pnbEurBillete100.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbEurBillete100.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.pnbEurBillete100.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnbEurBillete100.ImageAutoScale = True
        Me.pnbEurBillete100.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbEurBillete100.ImageButton = Nothing
        Me.pnbEurBillete100.ImageDrawBorder = False
        Me.pnbEurBillete100.ImagePadding = 7
        Me.pnbEurBillete100.Location = New System.Drawing.Point(485, 4)
        Me.pnbEurBillete100.MultiLineIfImageNull = True
        Me.pnbEurBillete100.Name = "pnbEurBillete100"
        Me.pnbEurBillete100.Size = New System.Drawing.Size(120, 62)
        Me.pnbEurBillete100.TabIndex = 8
        Me.pnbEurBillete100.TabStop = False
        Me.pnbEurBillete100.Tag = "100"
        '
        'pnbEurBillete200
        '
        Me.pnbEurBillete200.Appearance.Font = New System.Drawing.Font("Arial", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbEurBillete200.Appearance.Options.UseFont = True
        Me.pnbEurBillete200.Appearance.Options.UseTextOptions = True
        Me.pnbEurBillete200.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbEurBillete200.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.pnbEurBillete200.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnbEurBillete200.ImageAutoScale = True
        Me.pnbEurBillete200.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbEurBillete200.ImageButton = Nothing
        Me.pnbEurBillete200.ImageDrawBorder = False
        Me.pnbEurBillete200.ImagePadding = 7
        Me.pnbEurBillete200.Location = New System.Drawing.Point(360, 4)
        Me.pnbEurBillete200.MultiLineIfImageNull = True
        Me.pnbEurBillete200.Name = "pnbEurBillete200"
        Me.pnbEurBillete200.Size = New System.Drawing.Size(120, 62)
        Me.pnbEurBillete200.TabIndex = 9
        Me.pnbEurBillete200.TabStop = False
        Me.pnbEurBillete200.Tag = "200"
        '
        'pnbEurBillete20
        '
        Me.pnbEurBillete20.Appearance.Font = New System.Drawing.Font("Arial", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbEurBillete20.Appearance.Options.UseFont = True
        Me.pnbEurBillete20.Appearance.Options.UseTextOptions = True
        Me.pnbEurBillete20.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbEurBillete20.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.pnbEurBillete20.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnbEurBillete20.ImageAutoScale = True
        Me.pnbEurBillete20.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbEurBillete20.ImageButton = Nothing
        Me.pnbEurBillete20.ImageDrawBorder = False
        Me.pnbEurBillete20.ImagePadding = 7
        Me.pnbEurBillete20.Location = New System.Drawing.Point(485, 66)
        Me.pnbEurBillete20.MultiLineIfImageNull = True
        Me.pnbEurBillete20.Name = "pnbEurBillete20"
        Me.pnbEurBillete20.Size = New System.Drawing.Size(120, 62)
        Me.pnbEurBillete20.TabIndex = 12
        Me.pnbEurBillete20.TabStop = False
        Me.pnbEurBillete20.Tag = "20"
        '
        'pnbEurBillete50
        '
        Me.pnbEurBillete50.Appearance.Font = New System.Drawing.Font("Arial", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbEurBillete50.Appearance.Options.UseFont = True
        Me.pnbEurBillete50.Appearance.Options.UseTextOptions = True
        Me.pnbEurBillete50.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbEurBillete50.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.pnbEurBillete50.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnbEurBillete50.ImageAutoScale = True
        Me.pnbEurBillete50.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbEurBillete50.ImageButton = Nothing
        Me.pnbEurBillete50.ImageDrawBorder = False
        Me.pnbEurBillete50.ImagePadding = 7
        Me.pnbEurBillete50.Location = New System.Drawing.Point(360, 66)
        Me.pnbEurBillete50.MultiLineIfImageNull = True
        Me.pnbEurBillete50.Name = "pnbEurBillete50"
        Me.pnbEurBillete50.Size = New System.Drawing.Size(120, 62)
        Me.pnbEurBillete50.TabIndex = 13
        Me.pnbEurBillete50.TabStop = False
        Me.pnbEurBillete50.Tag = "50"
        '
        'pnbEurMoneda020
        '
        Me.pnbEurMoneda020.Appearance.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbEurMoneda020.Appearance.Options.UseFont = True
        Me.pnbEurMoneda020.Appearance.Options.UseTextOptions = True
        Me.pnbEurMoneda020.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbEurMoneda020.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.pnbEurMoneda020.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnbEurMoneda020.ImageAutoScale = True
        Me.pnbEurMoneda020.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbEurMoneda020.ImageButton = Nothing
        Me.pnbEurMoneda020.ImageDrawBorder = False
        Me.pnbEurMoneda020.ImagePadding = 7
        Me.pnbEurMoneda020.Location = New System.Drawing.Point(549, 191)
        Me.pnbEurMoneda020.MultiLineIfImageNull = True
        Me.pnbEurMoneda020.Name = "pnbEurMoneda020"
        Me.pnbEurMoneda020.ShowToolTips = False
        Me.pnbEurMoneda020.Size = New System.Drawing.Size(56, 56)
        Me.pnbEurMoneda020.TabIndex = 6
        Me.pnbEurMoneda020.TabStop = False
        Me.pnbEurMoneda020.Tag = "0.2"
        '
        'pnbEurMoneda050
        '
        Me.pnbEurMoneda050.Appearance.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbEurMoneda050.Appearance.Options.UseFont = True
        Me.pnbEurMoneda050.Appearance.Options.UseTextOptions = True
        Me.pnbEurMoneda050.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbEurMoneda050.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.pnbEurMoneda050.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnbEurMoneda050.ImageAutoScale = True
        Me.pnbEurMoneda050.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbEurMoneda050.ImageButton = Nothing
        Me.pnbEurMoneda050.ImageDrawBorder = False
        Me.pnbEurMoneda050.ImagePadding = 7
        Me.pnbEurMoneda050.Location = New System.Drawing.Point(486, 191)
        Me.pnbEurMoneda050.MultiLineIfImageNull = True
        Me.pnbEurMoneda050.Name = "pnbEurMoneda050"
        Me.pnbEurMoneda050.ShowToolTips = False
        Me.pnbEurMoneda050.Size = New System.Drawing.Size(56, 56)
        Me.pnbEurMoneda050.TabIndex = 7
        Me.pnbEurMoneda050.TabStop = False
        Me.pnbEurMoneda050.Tag = "0.5"
        '
        'pnbEurMoneda1
        '
        Me.pnbEurMoneda1.Appearance.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbEurMoneda1.Appearance.Options.UseFont = True
        Me.pnbEurMoneda1.Appearance.Options.UseTextOptions = True
        Me.pnbEurMoneda1.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbEurMoneda1.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.pnbEurMoneda1.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnbEurMoneda1.ImageAutoScale = True
        Me.pnbEurMoneda1.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbEurMoneda1.ImageButton = Nothing
        Me.pnbEurMoneda1.ImageDrawBorder = False
        Me.pnbEurMoneda1.ImagePadding = 7
        Me.pnbEurMoneda1.Location = New System.Drawing.Point(423, 191)
        Me.pnbEurMoneda1.MultiLineIfImageNull = True
        Me.pnbEurMoneda1.Name = "pnbEurMoneda1"
        Me.pnbEurMoneda1.ShowToolTips = False
        Me.pnbEurMoneda1.Size = New System.Drawing.Size(56, 56)
        Me.pnbEurMoneda1.TabIndex = 15
        Me.pnbEurMoneda1.TabStop = False
        Me.pnbEurMoneda1.Tag = "1"
        '
        'Grid
        '
        Me.Grid.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Grid.Location = New System.Drawing.Point(5, 4)
        Me.Grid.MainView = Me.GridView
        Me.Grid.Name = "Grid"
        Me.Grid.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.txtImporte})
        Me.Grid.Size = New System.Drawing.Size(351, 444)
        Me.Grid.TabIndex = 0
        Me.Grid.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView})
        '
        'GridView
        '
        Me.GridView.Appearance.FocusedCell.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridView.Appearance.FocusedCell.Options.UseFont = True
        Me.GridView.Appearance.FocusedRow.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridView.Appearance.FocusedRow.Options.UseFont = True
        Me.GridView.Appearance.HeaderPanel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridView.Appearance.HeaderPanel.Options.UseFont = True
        Me.GridView.Appearance.Row.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridView.Appearance.Row.Options.UseFont = True
        Me.GridView.Appearance.SelectedRow.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridView.Appearance.SelectedRow.Options.UseFont = True
        Me.GridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.ColFormaDePago, Me.ColDocumentoDePago, Me.ColImporte, Me.ColImporteDivisaOrigen, Me.ColFactorCambioDivisa})
        Me.GridView.GridControl = Me.Grid
        Me.GridView.Name = "GridView"
        Me.GridView.OptionsNavigation.AutoMoveRowFocus = False
        Me.GridView.OptionsView.ShowGroupPanel = False
        '
        'ColFormaDePago
        '
        Me.ColFormaDePago.Caption = "FormaDePago"
        Me.ColFormaDePago.FieldName = "FormaDePago"
        Me.ColFormaDePago.Name = "ColFormaDePago"
        '
        'ColDocumentoDePago
        '
        Me.ColDocumentoDePago.Caption = "DocumentoDePago"
        Me.ColDocumentoDePago.FieldName = "DocumentoDePago"
        Me.ColDocumentoDePago.Name = "ColDocumentoDePago"
        Me.ColDocumentoDePago.Visible = True
        Me.ColDocumentoDePago.VisibleIndex = 0
        '
        'ColImporte
        '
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
        Me.txtImporte.CaptionTouchScreen = My.Resources.RUM.frmSeleccionMesa_Grid_Col_Capacidad_CONF
        Me.txtImporte.HighlightText = True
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
        'pnbEurBillete10
        '
        Me.pnbEurBillete10.Appearance.Font = New System.Drawing.Font("Arial", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbEurBillete10.Appearance.Options.UseFont = True
        Me.pnbEurBillete10.Appearance.Options.UseTextOptions = True
        Me.pnbEurBillete10.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbEurBillete10.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.pnbEurBillete10.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnbEurBillete10.ImageAutoScale = True
        Me.pnbEurBillete10.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbEurBillete10.ImageButton = Nothing
        Me.pnbEurBillete10.ImageDrawBorder = False
        Me.pnbEurBillete10.ImagePadding = 7
        Me.pnbEurBillete10.Location = New System.Drawing.Point(360, 128)
        Me.pnbEurBillete10.MultiLineIfImageNull = True
        Me.pnbEurBillete10.Name = "pnbEurBillete10"
        Me.pnbEurBillete10.Size = New System.Drawing.Size(120, 62)
        Me.pnbEurBillete10.TabIndex = 22
        Me.pnbEurBillete10.TabStop = False
        Me.pnbEurBillete10.Tag = "10"
        '
        'pnbEurMoneda2
        '
        Me.pnbEurMoneda2.Appearance.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnbEurMoneda2.Appearance.Options.UseFont = True
        Me.pnbEurMoneda2.Appearance.Options.UseTextOptions = True
        Me.pnbEurMoneda2.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbEurMoneda2.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.pnbEurMoneda2.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnbEurMoneda2.ImageAutoScale = True
        Me.pnbEurMoneda2.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbEurMoneda2.ImageButton = Nothing
        Me.pnbEurMoneda2.ImageDrawBorder = False
        Me.pnbEurMoneda2.ImagePadding = 7
        Me.pnbEurMoneda2.Location = New System.Drawing.Point(360, 191)
        Me.pnbEurMoneda2.MultiLineIfImageNull = True
        Me.pnbEurMoneda2.Name = "pnbEurMoneda2"
        Me.pnbEurMoneda2.ShowToolTips = False
        Me.pnbEurMoneda2.Size = New System.Drawing.Size(56, 56)
        Me.pnbEurMoneda2.TabIndex = 43
        Me.pnbEurMoneda2.TabStop = False
        Me.pnbEurMoneda2.Tag = "2"
        '
        'BtFacCob
        '
        Me.BtFacCob.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtFacCob.Appearance.Options.UseBackColor = True
        Me.BtFacCob.Appearance.Options.UseFont = True
        Me.BtFacCob.Appearance.Options.UseTextOptions = True
        Me.BtFacCob.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtFacCob.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtFacCob.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtFacCob.ImageAutoScale = False
        Me.BtFacCob.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtFacCob.ImageButton = Nothing
        Me.BtFacCob.ImageDrawBorder = False
        Me.BtFacCob.ImagePadding = 0
        Me.BtFacCob.Location = New System.Drawing.Point(620, 196)
        Me.BtFacCob.MultiLineIfImageNull = True
        Me.BtFacCob.Name = "BtFacCob"
        Me.BtFacCob.Size = New System.Drawing.Size(112, 60)
        Me.BtFacCob.TabIndex = 4
        Me.BtFacCob.TabStop = False
        Me.BtFacCob.Text = "FacturarYCobrar"
        '
        'BtVendedor
        '
        Me.BtVendedor.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtVendedor.Appearance.Options.UseBackColor = True
        Me.BtVendedor.Appearance.Options.UseFont = True
        Me.BtVendedor.Appearance.Options.UseTextOptions = True
        Me.BtVendedor.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtVendedor.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtVendedor.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtVendedor.ImageAutoScale = False
        Me.BtVendedor.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtVendedor.ImageButton = Nothing
        Me.BtVendedor.ImageDrawBorder = False
        Me.BtVendedor.ImagePadding = 5
        Me.BtVendedor.Location = New System.Drawing.Point(620, 4)
        Me.BtVendedor.MultiLineIfImageNull = True
        Me.BtVendedor.Name = "BtVendedor"
        Me.BtVendedor.Size = New System.Drawing.Size(112, 60)
        Me.BtVendedor.TabIndex = 1
        Me.BtVendedor.TabStop = False
        Me.BtVendedor.Text = "Vendedor"
        '
        'BtRedondeo
        '
        Me.BtRedondeo.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtRedondeo.Appearance.Options.UseBackColor = True
        Me.BtRedondeo.Appearance.Options.UseFont = True
        Me.BtRedondeo.Appearance.Options.UseTextOptions = True
        Me.BtRedondeo.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtRedondeo.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtRedondeo.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtRedondeo.ImageAutoScale = False
        Me.BtRedondeo.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtRedondeo.ImageButton = Nothing
        Me.BtRedondeo.ImageDrawBorder = False
        Me.BtRedondeo.ImagePadding = 0
        Me.BtRedondeo.Location = New System.Drawing.Point(620, 260)
        Me.BtRedondeo.MultiLineIfImageNull = True
        Me.BtRedondeo.Name = "BtRedondeo"
        Me.BtRedondeo.Size = New System.Drawing.Size(112, 60)
        Me.BtRedondeo.TabIndex = 5
        Me.BtRedondeo.TabStop = False
        Me.BtRedondeo.Text = "Redondeo"
        '
        'BtRecibos
        '
        Me.BtRecibos.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtRecibos.Appearance.Options.UseBackColor = True
        Me.BtRecibos.Appearance.Options.UseFont = True
        Me.BtRecibos.Appearance.Options.UseTextOptions = True
        Me.BtRecibos.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtRecibos.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtRecibos.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtRecibos.ImageAutoScale = False
        Me.BtRecibos.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtRecibos.ImageButton = Nothing
        Me.BtRecibos.ImageDrawBorder = False
        Me.BtRecibos.ImagePadding = 0
        Me.BtRecibos.Location = New System.Drawing.Point(620, 324)
        Me.BtRecibos.MultiLineIfImageNull = True
        Me.BtRecibos.Name = "BtRecibos"
        Me.BtRecibos.Size = New System.Drawing.Size(112, 60)
        Me.BtRecibos.TabIndex = 6
        Me.BtRecibos.TabStop = False
        Me.BtRecibos.Text = "Recibos"
        '
        'BtAceptar
        '
        Me.BtAceptar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtAceptar.Appearance.Options.UseBackColor = True
        Me.BtAceptar.Appearance.Options.UseFont = True
        Me.BtAceptar.Appearance.Options.UseTextOptions = True
        Me.BtAceptar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtAceptar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtAceptar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtAceptar.ImageAutoScale = False
        Me.BtAceptar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtAceptar.ImageButton = Nothing
        Me.BtAceptar.ImageDrawBorder = False
        Me.BtAceptar.ImagePadding = 0
        Me.BtAceptar.Location = New System.Drawing.Point(620, 471)
        Me.BtAceptar.MultiLineIfImageNull = True
        Me.BtAceptar.Name = "BtAceptar"
        Me.BtAceptar.Size = New System.Drawing.Size(112, 60)
        Me.BtAceptar.TabIndex = 8
        Me.BtAceptar.TabStop = False
        Me.BtAceptar.Text = "Aceptar"
        '
        'BtCancelar
        '
        Me.BtCancelar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtCancelar.Appearance.Options.UseBackColor = True
        Me.BtCancelar.Appearance.Options.UseFont = True
        Me.BtCancelar.Appearance.Options.UseTextOptions = True
        Me.BtCancelar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtCancelar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtCancelar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtCancelar.ImageAutoScale = False
        Me.BtCancelar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtCancelar.ImageButton = Nothing
        Me.BtCancelar.ImageDrawBorder = False
        Me.BtCancelar.ImagePadding = 0
        Me.BtCancelar.Location = New System.Drawing.Point(620, 407)
        Me.BtCancelar.MultiLineIfImageNull = True
        Me.BtCancelar.Name = "BtCancelar"
        Me.BtCancelar.Size = New System.Drawing.Size(112, 60)
        Me.BtCancelar.TabIndex = 7
        Me.BtCancelar.TabStop = False
        Me.BtCancelar.Text = "Cancelar"
        '
        'BtCliente
        '
        Me.BtCliente.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtCliente.Appearance.Options.UseBackColor = True
        Me.BtCliente.Appearance.Options.UseFont = True
        Me.BtCliente.Appearance.Options.UseTextOptions = True
        Me.BtCliente.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtCliente.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtCliente.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtCliente.ImageAutoScale = False
        Me.BtCliente.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtCliente.ImageButton = Nothing
        Me.BtCliente.ImageDrawBorder = False
        Me.BtCliente.ImagePadding = 5
        Me.BtCliente.Location = New System.Drawing.Point(620, 68)
        Me.BtCliente.MultiLineIfImageNull = True
        Me.BtCliente.Name = "BtCliente"
        Me.BtCliente.Size = New System.Drawing.Size(112, 60)
        Me.BtCliente.TabIndex = 2
        Me.BtCliente.TabStop = False
        Me.BtCliente.Text = "Cliente"
        '
        'lblCambio
        '
        Me.lblCambio.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCambio.ForeColor = System.Drawing.Color.Black
        Me.lblCambio.Location = New System.Drawing.Point(4, 38)
        Me.lblCambio.Name = "lblCambio"
        Me.lblCambio.Size = New System.Drawing.Size(124, 26)
        Me.lblCambio.TabIndex = 69
        Me.lblCambio.Text = "lblCambio"
        Me.lblCambio.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblImporte
        '
        Me.lblImporte.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImporte.ForeColor = System.Drawing.Color.Black
        Me.lblImporte.Location = New System.Drawing.Point(5, 2)
        Me.lblImporte.Name = "lblImporte"
        Me.lblImporte.Size = New System.Drawing.Size(124, 26)
        Me.lblImporte.TabIndex = 68
        Me.lblImporte.Text = "lblImporte"
        Me.lblImporte.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblImporteCambio
        '
        Me.lblImporteCambio.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImporteCambio.ForeColor = System.Drawing.Color.Black
        Me.lblImporteCambio.Location = New System.Drawing.Point(206, 33)
        Me.lblImporteCambio.Name = "lblImporteCambio"
        Me.lblImporteCambio.Size = New System.Drawing.Size(140, 31)
        Me.lblImporteCambio.TabIndex = 67
        Me.lblImporteCambio.Text = "0,00"
        Me.lblImporteCambio.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BtPuntos
        '
        Me.BtPuntos.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtPuntos.Appearance.Options.UseBackColor = True
        Me.BtPuntos.Appearance.Options.UseFont = True
        Me.BtPuntos.Appearance.Options.UseTextOptions = True
        Me.BtPuntos.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtPuntos.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtPuntos.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtPuntos.ImageAutoScale = False
        Me.BtPuntos.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtPuntos.ImageButton = Nothing
        Me.BtPuntos.ImageDrawBorder = False
        Me.BtPuntos.ImagePadding = 0
        Me.BtPuntos.Location = New System.Drawing.Point(620, 132)
        Me.BtPuntos.MultiLineIfImageNull = True
        Me.BtPuntos.Name = "BtPuntos"
        Me.BtPuntos.Size = New System.Drawing.Size(112, 60)
        Me.BtPuntos.TabIndex = 3
        Me.BtPuntos.TabStop = False
        Me.BtPuntos.Text = "Puntos"
        '
        'PnCobro
        '
        Me.PnCobro.Controls.Add(Me.lblImporteVenta)
        Me.PnCobro.Controls.Add(Me.lblImporte)
        Me.PnCobro.Controls.Add(Me.lblImporteCambio)
        Me.PnCobro.Controls.Add(Me.lblCambio)
        Me.PnCobro.Location = New System.Drawing.Point(5, 452)
        Me.PnCobro.Name = "PnCobro"
        Me.PnCobro.Size = New System.Drawing.Size(351, 72)
        Me.PnCobro.TabIndex = 71
        '
        'lblImporteVenta
        '
        Me.lblImporteVenta.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImporteVenta.ForeColor = System.Drawing.Color.Black
        Me.lblImporteVenta.Location = New System.Drawing.Point(205, 2)
        Me.lblImporteVenta.Name = "lblImporteVenta"
        Me.lblImporteVenta.Size = New System.Drawing.Size(140, 31)
        Me.lblImporteVenta.TabIndex = 70
        Me.lblImporteVenta.Text = "0,00"
        Me.lblImporteVenta.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TecladoCobros1
        '
        Me.TecladoCobros1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.TecladoCobros1.Appearance.Options.UseBackColor = True
        Me.TecladoCobros1.Location = New System.Drawing.Point(360, 260)
        Me.TecladoCobros1.Name = "TecladoCobros1"
        Me.TecladoCobros1.Size = New System.Drawing.Size(245, 268)
        Me.TecladoCobros1.TabIndex = 72
        Me.TecladoCobros1.TecladoAlfanumerico = False
        '
        'lbeTicket
        '
        Me.lbeTicket.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbeTicket.ForeColor = System.Drawing.Color.Black
        Me.lbeTicket.Location = New System.Drawing.Point(7, 541)
        Me.lbeTicket.Name = "lbeTicket"
        Me.lbeTicket.Size = New System.Drawing.Size(85, 26)
        Me.lbeTicket.TabIndex = 73
        Me.lbeTicket.Text = "eTicket"
        Me.lbeTicket.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ckTbPrint
        '
        Me.ckTbPrint.Enabled = False
        Me.ckTbPrint.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckTbPrint.Location = New System.Drawing.Point(362, 534)
        Me.ckTbPrint.Name = "ckTbPrint"
        Me.ckTbPrint.Size = New System.Drawing.Size(243, 38)
        Me.ckTbPrint.TabIndex = 11
        Me.ckTbPrint.Text = "[También imprimir ticket]"
        '
        'txteTicket
        '
        Me.txteTicket.Control = Nothing
        Me.txteTicket.EnterMoveNextControl = True
        Me.txteTicket.Location = New System.Drawing.Point(77, 537)
        Me.txteTicket.Name = "txteTicket"
        Me.txteTicket.Properties.ActivarMayusculas = False
        Me.txteTicket.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[True]
        Me.txteTicket.Properties.AllowSpaces = False
        Me.txteTicket.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txteTicket.Properties.Appearance.Options.UseFont = True
        Me.txteTicket.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.Numeros
        Me.txteTicket.Properties.HighlightText = True
        Me.txteTicket.Properties.TouchScreenKeyboard = False
        Me.txteTicket.Size = New System.Drawing.Size(248, 26)
        Me.txteTicket.TabIndex = 9
        '
        'BtEliminareTicket
        '
        Me.BtEliminareTicket.Appearance.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtEliminareTicket.Appearance.Options.UseFont = True
        Me.BtEliminareTicket.Appearance.Options.UseTextOptions = True
        Me.BtEliminareTicket.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtEliminareTicket.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtEliminareTicket.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtEliminareTicket.ImageAutoScale = False
        Me.BtEliminareTicket.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtEliminareTicket.ImageButton = Imagenes.General_Borrar16_png
        Me.BtEliminareTicket.ImageDrawBorder = False
        Me.BtEliminareTicket.ImagePadding = 0
        Me.BtEliminareTicket.Location = New System.Drawing.Point(330, 537)
        Me.BtEliminareTicket.Margin = New System.Windows.Forms.Padding(0)
        Me.BtEliminareTicket.MultiLineIfImageNull = True
        Me.BtEliminareTicket.Name = "BtEliminareTicket"
        Me.BtEliminareTicket.ShowToolTips = False
        Me.BtEliminareTicket.Size = New System.Drawing.Size(28, 26)
        Me.BtEliminareTicket.TabIndex = 10
        Me.BtEliminareTicket.TabStop = False
        Me.BtEliminareTicket.Tag = "2"
        '
        'frmCobrar
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(743, 535)
        Me.ControlBox = False
        Me.Controls.Add(Me.BtEliminareTicket)
        Me.Controls.Add(Me.txteTicket)
        Me.Controls.Add(Me.ckTbPrint)
        Me.Controls.Add(Me.lbeTicket)
        Me.Controls.Add(Me.TecladoCobros1)
        Me.Controls.Add(Me.BtPuntos)
        Me.Controls.Add(Me.BtCliente)
        Me.Controls.Add(Me.BtAceptar)
        Me.Controls.Add(Me.BtCancelar)
        Me.Controls.Add(Me.BtRecibos)
        Me.Controls.Add(Me.BtRedondeo)
        Me.Controls.Add(Me.BtFacCob)
        Me.Controls.Add(Me.BtVendedor)
        Me.Controls.Add(Me.pnbEurMoneda2)
        Me.Controls.Add(Me.pnbEurBillete10)
        Me.Controls.Add(Me.Grid)
        Me.Controls.Add(Me.pnbEurMoneda1)
        Me.Controls.Add(Me.pnbEurBillete50)
        Me.Controls.Add(Me.pnbEurBillete20)
        Me.Controls.Add(Me.pnbEurBillete200)
        Me.Controls.Add(Me.pnbEurBillete100)
        Me.Controls.Add(Me.pnbEurBillete5)
        Me.Controls.Add(Me.pnbEurMoneda020)
        Me.Controls.Add(Me.pnbEurMoneda050)
        Me.Controls.Add(Me.PnCobro)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCobrar"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "frmCobrar"
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtImporte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PnCobro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnCobro.ResumeLayout(False)
        CType(Me.txteTicket.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
