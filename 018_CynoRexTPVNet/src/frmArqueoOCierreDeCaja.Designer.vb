Partial Class frmArqueoOCierreDeCaja
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTE: El Diseñador de Windows Forms requiere el siguiente procedimiento
    'Puede modificarse usando el Diseñador de Windows Forms. 
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlDeclaracionDeFondos = New TelviZa.Win.Controls.WiCPanel
        Me.BtMonedas = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtAceptarD = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtSiguienteD = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtAnteriorD = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtCancelarD = New TelviZa.Win.Controls.WiCPanelButton
        Me.llnDeclaracionDeFondos = New TelviZa.Win.Controls.WiCLabelLine
        Me.GridDeclaracion = New DevExpress.XtraGrid.GridControl
        Me.GridViewDeclaracion = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.ColDeclaracionFormaDePago = New DevExpress.XtraGrid.Columns.GridColumn
        Me.ColDeclaracionDocumentoDePago = New DevExpress.XtraGrid.Columns.GridColumn
        Me.ColDeclaracionSaldoInicial = New DevExpress.XtraGrid.Columns.GridColumn
        Me.ColDeclaracionCobros = New DevExpress.XtraGrid.Columns.GridColumn
        Me.ColDeclaracionPagos = New DevExpress.XtraGrid.Columns.GridColumn
        Me.ColDeclaracionSaldoCaja = New DevExpress.XtraGrid.Columns.GridColumn
        Me.ColDeclaracionDeclaracion = New DevExpress.XtraGrid.Columns.GridColumn
        Me.txtDeclaracion = New TelviZa.Win.Controls.RepositoryItemWiCCalcEdit
        Me.ColDeclaracionFactorCambioDeDivisa = New DevExpress.XtraGrid.Columns.GridColumn
        Me.pnlSalidaDeFondos = New TelviZa.Win.Controls.WiCPanel
        Me.btDeclaracion = New TelviZa.Win.Controls.WiCPanelButton
        Me.btAceptarS = New TelviZa.Win.Controls.WiCPanelButton
        Me.btSiguienteS = New TelviZa.Win.Controls.WiCPanelButton
        Me.btAnteriorS = New TelviZa.Win.Controls.WiCPanelButton
        Me.btCancelarS = New TelviZa.Win.Controls.WiCPanelButton
        Me.llnSalidaDeFondos = New TelviZa.Win.Controls.WiCLabelLine
        Me.GridSalida = New DevExpress.XtraGrid.GridControl
        Me.GridViewSalida = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.ColSalidaFormaDePago = New DevExpress.XtraGrid.Columns.GridColumn
        Me.ColSalidaDocumentoDePago = New DevExpress.XtraGrid.Columns.GridColumn
        Me.ColSalidaAIngresar = New DevExpress.XtraGrid.Columns.GridColumn
        Me.ColSalidaImporte = New DevExpress.XtraGrid.Columns.GridColumn
        Me.txtSalidaImporte = New TelviZa.Win.Controls.RepositoryItemWiCCalcEdit
        Me.pnlDeclaracionDeFondos.SuspendLayout()
        CType(Me.GridDeclaracion, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewDeclaracion, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDeclaracion, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSalidaDeFondos.SuspendLayout()
        CType(Me.GridSalida, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewSalida, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSalidaImporte, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlDeclaracionDeFondos
        '
        Me.pnlDeclaracionDeFondos.Controls.Add(Me.BtMonedas)
        Me.pnlDeclaracionDeFondos.Controls.Add(Me.BtAceptarD)
        Me.pnlDeclaracionDeFondos.Controls.Add(Me.BtSiguienteD)
        Me.pnlDeclaracionDeFondos.Controls.Add(Me.BtAnteriorD)
        Me.pnlDeclaracionDeFondos.Controls.Add(Me.BtCancelarD)
        Me.pnlDeclaracionDeFondos.Controls.Add(Me.llnDeclaracionDeFondos)
        Me.pnlDeclaracionDeFondos.Controls.Add(Me.GridDeclaracion)
        Me.pnlDeclaracionDeFondos.Location = New System.Drawing.Point(0, 20)
        Me.pnlDeclaracionDeFondos.Name = "pnlDeclaracionDeFondos"
        Me.pnlDeclaracionDeFondos.Size = New System.Drawing.Size(740, 521)
        Me.pnlDeclaracionDeFondos.TabIndex = 1
        '
        'BtMonedas
        '
        Me.BtMonedas.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtMonedas.Appearance.Options.UseBackColor = True
        Me.BtMonedas.Appearance.Options.UseFont = True
        Me.BtMonedas.Appearance.Options.UseTextOptions = True
        Me.BtMonedas.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtMonedas.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtMonedas.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtMonedas.ImageAutoScale = False
        Me.BtMonedas.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtMonedas.ImageButton = Nothing
        Me.BtMonedas.ImageDrawBorder = False
        Me.BtMonedas.ImagePadding = 5
        Me.BtMonedas.Location = New System.Drawing.Point(624, 231)
        Me.BtMonedas.MultiLineIfImageNull = True
        Me.BtMonedas.Name = "BtMonedas"
        Me.BtMonedas.Size = New System.Drawing.Size(112, 94)
        Me.BtMonedas.TabIndex = 51
        Me.BtMonedas.TabStop = False
        Me.BtMonedas.Text = "Recuento monetario"
        '
        'BtAceptarD
        '
        Me.BtAceptarD.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtAceptarD.Appearance.Options.UseBackColor = True
        Me.BtAceptarD.Appearance.Options.UseFont = True
        Me.BtAceptarD.Appearance.Options.UseTextOptions = True
        Me.BtAceptarD.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtAceptarD.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtAceptarD.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtAceptarD.ImageAutoScale = False
        Me.BtAceptarD.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtAceptarD.ImageButton = Nothing
        Me.BtAceptarD.ImageDrawBorder = False
        Me.BtAceptarD.ImagePadding = 5
        Me.BtAceptarD.Location = New System.Drawing.Point(624, 415)
        Me.BtAceptarD.MultiLineIfImageNull = True
        Me.BtAceptarD.Name = "BtAceptarD"
        Me.BtAceptarD.Size = New System.Drawing.Size(112, 94)
        Me.BtAceptarD.TabIndex = 50
        Me.BtAceptarD.TabStop = False
        Me.BtAceptarD.Text = "Aceptar"
        '
        'BtSiguienteD
        '
        Me.BtSiguienteD.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtSiguienteD.Appearance.Options.UseBackColor = True
        Me.BtSiguienteD.Appearance.Options.UseFont = True
        Me.BtSiguienteD.Appearance.Options.UseTextOptions = True
        Me.BtSiguienteD.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtSiguienteD.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtSiguienteD.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtSiguienteD.ImageAutoScale = False
        Me.BtSiguienteD.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtSiguienteD.ImageButton = Nothing
        Me.BtSiguienteD.ImageDrawBorder = False
        Me.BtSiguienteD.ImagePadding = 5
        Me.BtSiguienteD.Location = New System.Drawing.Point(624, 128)
        Me.BtSiguienteD.MultiLineIfImageNull = True
        Me.BtSiguienteD.Name = "BtSiguienteD"
        Me.BtSiguienteD.Size = New System.Drawing.Size(112, 94)
        Me.BtSiguienteD.TabIndex = 49
        Me.BtSiguienteD.TabStop = False
        Me.BtSiguienteD.Text = "Siguiente"
        '
        'BtAnteriorD
        '
        Me.BtAnteriorD.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtAnteriorD.Appearance.Options.UseBackColor = True
        Me.BtAnteriorD.Appearance.Options.UseFont = True
        Me.BtAnteriorD.Appearance.Options.UseTextOptions = True
        Me.BtAnteriorD.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtAnteriorD.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtAnteriorD.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtAnteriorD.ImageAutoScale = False
        Me.BtAnteriorD.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtAnteriorD.ImageButton = Nothing
        Me.BtAnteriorD.ImageDrawBorder = False
        Me.BtAnteriorD.ImagePadding = 5
        Me.BtAnteriorD.Location = New System.Drawing.Point(624, 25)
        Me.BtAnteriorD.MultiLineIfImageNull = True
        Me.BtAnteriorD.Name = "BtAnteriorD"
        Me.BtAnteriorD.Size = New System.Drawing.Size(112, 95)
        Me.BtAnteriorD.TabIndex = 48
        Me.BtAnteriorD.TabStop = False
        Me.BtAnteriorD.Text = "Anterior"
        '
        'BtCancelarD
        '
        Me.BtCancelarD.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtCancelarD.Appearance.Options.UseBackColor = True
        Me.BtCancelarD.Appearance.Options.UseFont = True
        Me.BtCancelarD.Appearance.Options.UseTextOptions = True
        Me.BtCancelarD.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtCancelarD.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtCancelarD.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtCancelarD.ImageAutoScale = False
        Me.BtCancelarD.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtCancelarD.ImageButton = Nothing
        Me.BtCancelarD.ImageDrawBorder = False
        Me.BtCancelarD.ImagePadding = 5
        Me.BtCancelarD.Location = New System.Drawing.Point(624, 317)
        Me.BtCancelarD.MultiLineIfImageNull = True
        Me.BtCancelarD.Name = "BtCancelarD"
        Me.BtCancelarD.Size = New System.Drawing.Size(112, 94)
        Me.BtCancelarD.TabIndex = 47
        Me.BtCancelarD.TabStop = False
        Me.BtCancelarD.Text = "Cancelar"
        '
        'llnDeclaracionDeFondos
        '
        Me.llnDeclaracionDeFondos.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llnDeclaracionDeFondos.LineVAlign = TelviZa.Win.Controls.WiCLabelLine.VAlignment.Middle
        Me.llnDeclaracionDeFondos.Location = New System.Drawing.Point(0, 0)
        Me.llnDeclaracionDeFondos.Name = "llnDeclaracionDeFondos"
        Me.llnDeclaracionDeFondos.Size = New System.Drawing.Size(620, 20)
        Me.llnDeclaracionDeFondos.TabIndex = 0
        Me.llnDeclaracionDeFondos.TabStop = False
        Me.llnDeclaracionDeFondos.Text = "Declaración de Fondos"
        Me.llnDeclaracionDeFondos.TextAlign = TelviZa.Win.Controls.WiCLabelLine.Alignment.Left
        Me.llnDeclaracionDeFondos.TextMarginSpace = 4
        Me.llnDeclaracionDeFondos.TextPadding = 1
        '
        'GridDeclaracion
        '
        '
        'GridDeclaracion.EmbeddedNavigator
        '
        Me.GridDeclaracion.EmbeddedNavigator.Name = ""
        Me.GridDeclaracion.Location = New System.Drawing.Point(7, 25)
        Me.GridDeclaracion.MainView = Me.GridViewDeclaracion
        Me.GridDeclaracion.Name = "GridDeclaracion"
        Me.GridDeclaracion.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.txtDeclaracion})
        Me.GridDeclaracion.Size = New System.Drawing.Size(605, 288)
        Me.GridDeclaracion.TabIndex = 1
        Me.GridDeclaracion.TabStop = False
        Me.GridDeclaracion.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridViewDeclaracion})
        '
        'GridViewDeclaracion
        '
        Me.GridViewDeclaracion.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.ColDeclaracionFormaDePago, Me.ColDeclaracionDocumentoDePago, Me.ColDeclaracionSaldoInicial, Me.ColDeclaracionCobros, Me.ColDeclaracionPagos, Me.ColDeclaracionSaldoCaja, Me.ColDeclaracionDeclaracion, Me.ColDeclaracionFactorCambioDeDivisa})
        Me.GridViewDeclaracion.GridControl = Me.GridDeclaracion
        Me.GridViewDeclaracion.Name = "GridViewDeclaracion"
        '
        'ColDeclaracionFormaDePago
        '
        Me.ColDeclaracionFormaDePago.Caption = "FormaDePago"
        Me.ColDeclaracionFormaDePago.FieldName = "FormaDePago"
        Me.ColDeclaracionFormaDePago.Name = "ColDeclaracionFormaDePago"
        Me.ColDeclaracionFormaDePago.Visible = True
        Me.ColDeclaracionFormaDePago.VisibleIndex = 0
        '
        'ColDeclaracionDocumentoDePago
        '
        Me.ColDeclaracionDocumentoDePago.Caption = "DocumentoDePago"
        Me.ColDeclaracionDocumentoDePago.FieldName = "DocumentoDePago"
        Me.ColDeclaracionDocumentoDePago.Name = "ColDeclaracionDocumentoDePago"
        Me.ColDeclaracionDocumentoDePago.Visible = True
        Me.ColDeclaracionDocumentoDePago.VisibleIndex = 1
        '
        'ColDeclaracionSaldoInicial
        '
        Me.ColDeclaracionSaldoInicial.Caption = "SaldoInicial"
        Me.ColDeclaracionSaldoInicial.FieldName = "SaldoInicial"
        Me.ColDeclaracionSaldoInicial.Name = "ColDeclaracionSaldoInicial"
        Me.ColDeclaracionSaldoInicial.Visible = True
        Me.ColDeclaracionSaldoInicial.VisibleIndex = 2
        '
        'ColDeclaracionCobros
        '
        Me.ColDeclaracionCobros.Caption = "Cobros"
        Me.ColDeclaracionCobros.FieldName = "Cobros"
        Me.ColDeclaracionCobros.Name = "ColDeclaracionCobros"
        Me.ColDeclaracionCobros.Visible = True
        Me.ColDeclaracionCobros.VisibleIndex = 3
        '
        'ColDeclaracionPagos
        '
        Me.ColDeclaracionPagos.Caption = "Pagos"
        Me.ColDeclaracionPagos.FieldName = "Pagos"
        Me.ColDeclaracionPagos.Name = "ColDeclaracionPagos"
        Me.ColDeclaracionPagos.Visible = True
        Me.ColDeclaracionPagos.VisibleIndex = 4
        '
        'ColDeclaracionSaldoCaja
        '
        Me.ColDeclaracionSaldoCaja.Caption = "SaldoCaja"
        Me.ColDeclaracionSaldoCaja.FieldName = "SaldoCaja"
        Me.ColDeclaracionSaldoCaja.Name = "ColDeclaracionSaldoCaja"
        Me.ColDeclaracionSaldoCaja.Visible = True
        Me.ColDeclaracionSaldoCaja.VisibleIndex = 5
        '
        'ColDeclaracionDeclaracion
        '
        Me.ColDeclaracionDeclaracion.Caption = "Declaracion"
        Me.ColDeclaracionDeclaracion.ColumnEdit = Me.txtDeclaracion
        Me.ColDeclaracionDeclaracion.DisplayFormat.FormatString = "n2"
        Me.ColDeclaracionDeclaracion.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.ColDeclaracionDeclaracion.FieldName = "Declaracion"
        Me.ColDeclaracionDeclaracion.Name = "ColDeclaracionDeclaracion"
        Me.ColDeclaracionDeclaracion.Visible = True
        Me.ColDeclaracionDeclaracion.VisibleIndex = 7
        '
        'txtDeclaracion
        '
        Me.txtDeclaracion.AllowNegatives = False
        Me.txtDeclaracion.AutoHeight = False
        Me.txtDeclaracion.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.txtDeclaracion.HighlightText = True
        Me.txtDeclaracion.Mask.UseMaskAsDisplayFormat = True
        Me.txtDeclaracion.Name = "txtDeclaracion"
        Me.txtDeclaracion.TouchScreenKeyboard = False
        '
        'ColDeclaracionFactorCambioDeDivisa
        '
        Me.ColDeclaracionFactorCambioDeDivisa.Caption = "FactorCambioDeDivisa"
        Me.ColDeclaracionFactorCambioDeDivisa.FieldName = "FactorCambioDeDivisa"
        Me.ColDeclaracionFactorCambioDeDivisa.Name = "ColDeclaracionFactorCambioDeDivisa"
        Me.ColDeclaracionFactorCambioDeDivisa.Visible = True
        Me.ColDeclaracionFactorCambioDeDivisa.VisibleIndex = 6
        '
        'pnlSalidaDeFondos
        '
        Me.pnlSalidaDeFondos.Controls.Add(Me.llnSalidaDeFondos)
        Me.pnlSalidaDeFondos.Controls.Add(Me.btDeclaracion)
        Me.pnlSalidaDeFondos.Controls.Add(Me.btAceptarS)
        Me.pnlSalidaDeFondos.Controls.Add(Me.btSiguienteS)
        Me.pnlSalidaDeFondos.Controls.Add(Me.btAnteriorS)
        Me.pnlSalidaDeFondos.Controls.Add(Me.btCancelarS)
        Me.pnlSalidaDeFondos.Controls.Add(Me.GridSalida)
        Me.pnlSalidaDeFondos.Location = New System.Drawing.Point(0, 0)
        Me.pnlSalidaDeFondos.Name = "pnlSalidaDeFondos"
        Me.pnlSalidaDeFondos.Size = New System.Drawing.Size(744, 521)
        Me.pnlSalidaDeFondos.TabIndex = 13
        '
        'btDeclaracion
        '
        Me.btDeclaracion.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.btDeclaracion.Appearance.Options.UseBackColor = True
        Me.btDeclaracion.Appearance.Options.UseFont = True
        Me.btDeclaracion.Appearance.Options.UseTextOptions = True
        Me.btDeclaracion.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btDeclaracion.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btDeclaracion.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btDeclaracion.ImageAutoScale = False
        Me.btDeclaracion.ImageBorderColor = System.Drawing.Color.Blue
        Me.btDeclaracion.ImageButton = Nothing
        Me.btDeclaracion.ImageDrawBorder = False
        Me.btDeclaracion.ImagePadding = 5
        Me.btDeclaracion.Location = New System.Drawing.Point(624, 26)
        Me.btDeclaracion.MultiLineIfImageNull = True
        Me.btDeclaracion.Name = "btDeclaracion"
        Me.btDeclaracion.Size = New System.Drawing.Size(112, 95)
        Me.btDeclaracion.TabIndex = 47
        Me.btDeclaracion.TabStop = False
        Me.btDeclaracion.Text = "Declaración"
        '
        'btAceptarS
        '
        Me.btAceptarS.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.btAceptarS.Appearance.Options.UseBackColor = True
        Me.btAceptarS.Appearance.Options.UseFont = True
        Me.btAceptarS.Appearance.Options.UseTextOptions = True
        Me.btAceptarS.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btAceptarS.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btAceptarS.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btAceptarS.ImageAutoScale = False
        Me.btAceptarS.ImageBorderColor = System.Drawing.Color.Blue
        Me.btAceptarS.ImageButton = Nothing
        Me.btAceptarS.ImageDrawBorder = False
        Me.btAceptarS.ImagePadding = 5
        Me.btAceptarS.Location = New System.Drawing.Point(624, 417)
        Me.btAceptarS.MultiLineIfImageNull = True
        Me.btAceptarS.Name = "btAceptarS"
        Me.btAceptarS.Size = New System.Drawing.Size(112, 95)
        Me.btAceptarS.TabIndex = 46
        Me.btAceptarS.TabStop = False
        Me.btAceptarS.Text = "Aceptar"
        '
        'btSiguienteS
        '
        Me.btSiguienteS.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.btSiguienteS.Appearance.Options.UseBackColor = True
        Me.btSiguienteS.Appearance.Options.UseFont = True
        Me.btSiguienteS.Appearance.Options.UseTextOptions = True
        Me.btSiguienteS.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btSiguienteS.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btSiguienteS.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btSiguienteS.ImageAutoScale = False
        Me.btSiguienteS.ImageBorderColor = System.Drawing.Color.Blue
        Me.btSiguienteS.ImageButton = Nothing
        Me.btSiguienteS.ImageDrawBorder = False
        Me.btSiguienteS.ImagePadding = 5
        Me.btSiguienteS.Location = New System.Drawing.Point(624, 234)
        Me.btSiguienteS.MultiLineIfImageNull = True
        Me.btSiguienteS.Name = "btSiguienteS"
        Me.btSiguienteS.Size = New System.Drawing.Size(112, 94)
        Me.btSiguienteS.TabIndex = 45
        Me.btSiguienteS.TabStop = False
        Me.btSiguienteS.Text = "Siguiente"
        '
        'btAnteriorS
        '
        Me.btAnteriorS.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.btAnteriorS.Appearance.Options.UseBackColor = True
        Me.btAnteriorS.Appearance.Options.UseFont = True
        Me.btAnteriorS.Appearance.Options.UseTextOptions = True
        Me.btAnteriorS.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btAnteriorS.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btAnteriorS.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btAnteriorS.ImageAutoScale = False
        Me.btAnteriorS.ImageBorderColor = System.Drawing.Color.Blue
        Me.btAnteriorS.ImageButton = Nothing
        Me.btAnteriorS.ImageDrawBorder = False
        Me.btAnteriorS.ImagePadding = 5
        Me.btAnteriorS.Location = New System.Drawing.Point(624, 130)
        Me.btAnteriorS.MultiLineIfImageNull = True
        Me.btAnteriorS.Name = "btAnteriorS"
        Me.btAnteriorS.Size = New System.Drawing.Size(112, 94)
        Me.btAnteriorS.TabIndex = 44
        Me.btAnteriorS.TabStop = False
        Me.btAnteriorS.Text = "Anterior"
        '
        'btCancelarS
        '
        Me.btCancelarS.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.btCancelarS.Appearance.Options.UseBackColor = True
        Me.btCancelarS.Appearance.Options.UseFont = True
        Me.btCancelarS.Appearance.Options.UseTextOptions = True
        Me.btCancelarS.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btCancelarS.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btCancelarS.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btCancelarS.ImageAutoScale = False
        Me.btCancelarS.ImageBorderColor = System.Drawing.Color.Blue
        Me.btCancelarS.ImageButton = Nothing
        Me.btCancelarS.ImageDrawBorder = False
        Me.btCancelarS.ImagePadding = 5
        Me.btCancelarS.Location = New System.Drawing.Point(624, 318)
        Me.btCancelarS.MultiLineIfImageNull = True
        Me.btCancelarS.Name = "btCancelarS"
        Me.btCancelarS.Size = New System.Drawing.Size(112, 94)
        Me.btCancelarS.TabIndex = 43
        Me.btCancelarS.TabStop = False
        Me.btCancelarS.Text = "Cancelar"
        '
        'llnSalidaDeFondos
        '
        Me.llnSalidaDeFondos.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.llnSalidaDeFondos.LineVAlign = TelviZa.Win.Controls.WiCLabelLine.VAlignment.Middle
        Me.llnSalidaDeFondos.Location = New System.Drawing.Point(0, 0)
        Me.llnSalidaDeFondos.Name = "llnSalidaDeFondos"
        Me.llnSalidaDeFondos.Size = New System.Drawing.Size(620, 20)
        Me.llnSalidaDeFondos.TabIndex = 0
        Me.llnSalidaDeFondos.TabStop = False
        Me.llnSalidaDeFondos.Text = "Salida de Fondos"
        Me.llnSalidaDeFondos.TextAlign = TelviZa.Win.Controls.WiCLabelLine.Alignment.Left
        Me.llnSalidaDeFondos.TextMarginSpace = 4
        Me.llnSalidaDeFondos.TextPadding = 2
        '
        'GridSalida
        '
        '
        'GridSalida.EmbeddedNavigator
        '
        Me.GridSalida.EmbeddedNavigator.Name = ""
        Me.GridSalida.Location = New System.Drawing.Point(8, 26)
        Me.GridSalida.MainView = Me.GridViewSalida
        Me.GridSalida.Name = "GridSalida"
        Me.GridSalida.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.txtSalidaImporte})
        Me.GridSalida.Size = New System.Drawing.Size(604, 288)
        Me.GridSalida.TabIndex = 1
        Me.GridSalida.TabStop = False
        Me.GridSalida.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridViewSalida})
        '
        'GridViewSalida
        '
        Me.GridViewSalida.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.ColSalidaFormaDePago, Me.ColSalidaDocumentoDePago, Me.ColSalidaAIngresar, Me.ColSalidaImporte})
        Me.GridViewSalida.GridControl = Me.GridSalida
        Me.GridViewSalida.Name = "GridViewSalida"
        '
        'ColSalidaFormaDePago
        '
        Me.ColSalidaFormaDePago.Caption = "FormaDePago"
        Me.ColSalidaFormaDePago.FieldName = "FormaDePago"
        Me.ColSalidaFormaDePago.Name = "ColSalidaFormaDePago"
        Me.ColSalidaFormaDePago.Visible = True
        Me.ColSalidaFormaDePago.VisibleIndex = 0
        '
        'ColSalidaDocumentoDePago
        '
        Me.ColSalidaDocumentoDePago.Caption = "DocumentoDePago"
        Me.ColSalidaDocumentoDePago.FieldName = "DocumentoDePago"
        Me.ColSalidaDocumentoDePago.Name = "ColSalidaDocumentoDePago"
        Me.ColSalidaDocumentoDePago.Visible = True
        Me.ColSalidaDocumentoDePago.VisibleIndex = 1
        '
        'ColSalidaAIngresar
        '
        Me.ColSalidaAIngresar.Caption = "AIngresar"
        Me.ColSalidaAIngresar.FieldName = "AIngresar"
        Me.ColSalidaAIngresar.Name = "ColSalidaAIngresar"
        Me.ColSalidaAIngresar.Visible = True
        Me.ColSalidaAIngresar.VisibleIndex = 2
        '
        'ColSalidaImporte
        '
        Me.ColSalidaImporte.Caption = "Importe"
        Me.ColSalidaImporte.ColumnEdit = Me.txtSalidaImporte
        Me.ColSalidaImporte.DisplayFormat.FormatString = "n2"
        Me.ColSalidaImporte.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.ColSalidaImporte.FieldName = "Importe"
        Me.ColSalidaImporte.Name = "ColSalidaImporte"
        Me.ColSalidaImporte.Visible = True
        Me.ColSalidaImporte.VisibleIndex = 3
        '
        'txtSalidaImporte
        '
        Me.txtSalidaImporte.AllowNegatives = False
        Me.txtSalidaImporte.AutoHeight = False
        Me.txtSalidaImporte.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.txtSalidaImporte.HighlightText = True
        Me.txtSalidaImporte.Mask.UseMaskAsDisplayFormat = True
        Me.txtSalidaImporte.Name = "txtSalidaImporte"
        Me.txtSalidaImporte.TouchScreenKeyboard = False
        '
        'frmArqueoOCierreDeCaja
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(750, 525)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlDeclaracionDeFondos)
        Me.Controls.Add(Me.pnlSalidaDeFondos)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmArqueoOCierreDeCaja"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmArqueoOCierreDeCaja"
        Me.pnlDeclaracionDeFondos.ResumeLayout(False)
        CType(Me.GridDeclaracion, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewDeclaracion, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDeclaracion, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSalidaDeFondos.ResumeLayout(False)
        CType(Me.GridSalida, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewSalida, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSalidaImporte, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
