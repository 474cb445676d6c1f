Imports DevExpress.XtraEditors.Controls
Imports TelviZa.TPV.Net.clsTPVHelper
Imports CynoRex.Win.Controls.compPropuestaClientePlazosRapidosLote
Imports TelviZa.Win.Controls
Imports CynoRex.Win.Helpers

Partial Public Class frmPedidoDeClienteEditarCab
    Inherits DevExpress.XtraEditors.XtraForm


    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.BtCancelar = New TelviZa.Win.Controls.WiCPanelButton()
        Me.BtAceptar = New TelviZa.Win.Controls.WiCPanelButton()
        Me.LbFecha = New System.Windows.Forms.Label()
        Me.LbObs = New System.Windows.Forms.Label()
        Me.BtVendedor = New TelviZa.Win.Controls.WiCPanelButton()
        Me.Grid = New DevExpress.XtraGrid.GridControl()
        Me.GridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ColFormaDePago = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ColDocumentoDePago = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ColImporte = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.txtImporte = New TelviZa.Win.Controls.RepositoryItemWiCCalcEdit()
        Me.ColImporteDivisaOrigen = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ColFactorCambioDivisa = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.PnImportes = New TelviZa.Win.Controls.WiCPanel()
        Me.lbICambio = New TelviZa.Win.Controls.WiCLabel()
        Me.lbITot = New TelviZa.Win.Controls.WiCLabel()
        Me.lbIPen = New TelviZa.Win.Controls.WiCLabel()
        Me.lbIACuenta = New TelviZa.Win.Controls.WiCLabel()
        Me.lbCambio = New TelviZa.Win.Controls.WiCLabel()
        Me.lbIImportes = New TelviZa.Win.Controls.WiCLabel()
        Me.lbImportes = New TelviZa.Win.Controls.WiCLabel()
        Me.lbACuenta = New TelviZa.Win.Controls.WiCLabel()
        Me.lbTotal = New TelviZa.Win.Controls.WiCLabel()
        Me.lblPendiente = New TelviZa.Win.Controls.WiCLabel()
        Me.TC = New TecladoCobros()
        Me.BtCliente = New TelviZa.Win.Controls.WiCPanelButton()
        Me.txObs = New TelviZa.Win.Controls.WiCMemoEdit()
        Me.DtFecha = New DevExpress.XtraEditors.DateEdit()
        Me.BtSerie = New TelviZa.Win.Controls.WiCPanelButton()
        Me.lbSituacion = New System.Windows.Forms.Label()
        Me.RG = New DevExpress.XtraEditors.RadioGroup()
        Me.DtHora = New TelviZa.Win.Controls.WiCTextEdit()
        Me.lbModista = New System.Windows.Forms.Label()
        Me.cbModista = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.BtEnviarSms = New TelviZa.Win.Controls.WiCPanelButton()
        Me.BtAlmacen = New TelviZa.Win.Controls.WiCPanelButton()
        Me.LinkPersonalizable = New System.Windows.Forms.LinkLabel()
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtImporte, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnImportes.SuspendLayout()
        CType(Me.txObs.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtFecha.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtFecha.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RG.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DtHora.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbModista.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtCancelar
        '
        Me.BtCancelar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtCancelar.Appearance.Options.UseBackColor = True
        Me.BtCancelar.Appearance.Options.UseFont = True
        Me.BtCancelar.Appearance.Options.UseTextOptions = True
        Me.BtCancelar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtCancelar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtCancelar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtCancelar.ImageAutoScale = False
        Me.BtCancelar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtCancelar.ImageButton = Nothing
        Me.BtCancelar.ImageDrawBorder = False
        Me.BtCancelar.ImagePadding = 5
        Me.BtCancelar.Location = New System.Drawing.Point(600, 361)
        Me.BtCancelar.MultiLineIfImageNull = True
        Me.BtCancelar.Name = "BtCancelar"
        Me.BtCancelar.Size = New System.Drawing.Size(120, 78)
        Me.BtCancelar.TabIndex = 11
        Me.BtCancelar.TabStop = False
        Me.BtCancelar.Text = "Cancelar"
        '
        'BtAceptar
        '
        Me.BtAceptar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtAceptar.Appearance.Options.UseBackColor = True
        Me.BtAceptar.Appearance.Options.UseFont = True
        Me.BtAceptar.Appearance.Options.UseTextOptions = True
        Me.BtAceptar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtAceptar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtAceptar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtAceptar.ImageAutoScale = False
        Me.BtAceptar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtAceptar.ImageButton = Nothing
        Me.BtAceptar.ImageDrawBorder = False
        Me.BtAceptar.ImagePadding = 5
        Me.BtAceptar.Location = New System.Drawing.Point(600, 446)
        Me.BtAceptar.MultiLineIfImageNull = True
        Me.BtAceptar.Name = "BtAceptar"
        Me.BtAceptar.Size = New System.Drawing.Size(120, 78)
        Me.BtAceptar.TabIndex = 12
        Me.BtAceptar.TabStop = False
        Me.BtAceptar.Text = "Aceptar"
        '
        'LbFecha
        '
        Me.LbFecha.AutoSize = True
        Me.LbFecha.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbFecha.Location = New System.Drawing.Point(336, 10)
        Me.LbFecha.Name = "LbFecha"
        Me.LbFecha.Size = New System.Drawing.Size(109, 15)
        Me.LbFecha.TabIndex = 1
        Me.LbFecha.Text = "Fecha  de entrega:"
        '
        'LbObs
        '
        Me.LbObs.AutoSize = True
        Me.LbObs.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbObs.Location = New System.Drawing.Point(336, 32)
        Me.LbObs.Name = "LbObs"
        Me.LbObs.Size = New System.Drawing.Size(103, 16)
        Me.LbObs.TabIndex = 3
        Me.LbObs.Text = "Observaciones:"
        '
        'BtVendedor
        '
        Me.BtVendedor.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtVendedor.Appearance.Options.UseBackColor = True
        Me.BtVendedor.Appearance.Options.UseFont = True
        Me.BtVendedor.Appearance.Options.UseTextOptions = True
        Me.BtVendedor.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtVendedor.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtVendedor.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtVendedor.ImageAutoScale = False
        Me.BtVendedor.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtVendedor.ImageButton = Nothing
        Me.BtVendedor.ImageDrawBorder = False
        Me.BtVendedor.ImagePadding = 5
        Me.BtVendedor.Location = New System.Drawing.Point(600, 10)
        Me.BtVendedor.MultiLineIfImageNull = True
        Me.BtVendedor.Name = "BtVendedor"
        Me.BtVendedor.ShowToolTips = False
        Me.BtVendedor.Size = New System.Drawing.Size(120, 78)
        Me.BtVendedor.TabIndex = 8
        Me.BtVendedor.TabStop = False
        Me.BtVendedor.Text = "Vendedor"
        '
        'Grid
        '
        Me.Grid.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Grid.Location = New System.Drawing.Point(8, 8)
        Me.Grid.MainView = Me.GridView
        Me.Grid.Name = "Grid"
        Me.Grid.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.txtImporte})
        Me.Grid.Size = New System.Drawing.Size(320, 368)
        Me.Grid.TabIndex = 0
        Me.Grid.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView})
        '
        'GridView
        '
        Me.GridView.Appearance.FocusedCell.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridView.Appearance.FocusedCell.Options.UseFont = True
        Me.GridView.Appearance.FocusedRow.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridView.Appearance.FocusedRow.Options.UseFont = True
        Me.GridView.Appearance.FooterPanel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridView.Appearance.FooterPanel.Options.UseFont = True
        Me.GridView.Appearance.HeaderPanel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridView.Appearance.HeaderPanel.Options.UseFont = True
        Me.GridView.Appearance.Row.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridView.Appearance.Row.Options.UseFont = True
        Me.GridView.Appearance.SelectedRow.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridView.Appearance.SelectedRow.Options.UseFont = True
        Me.GridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.ColFormaDePago, Me.ColDocumentoDePago, Me.ColImporte, Me.ColImporteDivisaOrigen, Me.ColFactorCambioDivisa})
        Me.GridView.GridControl = Me.Grid
        Me.GridView.Name = "GridView"
        Me.GridView.OptionsBehavior.KeepGroupExpandedOnSorting = False
        Me.GridView.OptionsBehavior.SmartVertScrollBar = False
        Me.GridView.OptionsNavigation.AutoMoveRowFocus = False
        Me.GridView.OptionsView.ShowFooter = True
        '
        'ColFormaDePago
        '
        Me.ColFormaDePago.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ColFormaDePago.AppearanceHeader.Options.UseFont = True
        Me.ColFormaDePago.AppearanceHeader.Options.UseTextOptions = True
        Me.ColFormaDePago.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.ColFormaDePago.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.ColFormaDePago.Caption = "FormaDePago"
        Me.ColFormaDePago.FieldName = "FormaDePago"
        Me.ColFormaDePago.Name = "ColFormaDePago"
        '
        'ColDocumentoDePago
        '
        Me.ColDocumentoDePago.AppearanceHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ColDocumentoDePago.AppearanceHeader.Options.UseFont = True
        Me.ColDocumentoDePago.AppearanceHeader.Options.UseTextOptions = True
        Me.ColDocumentoDePago.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.ColDocumentoDePago.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.ColDocumentoDePago.Caption = "DocumentoDePago"
        Me.ColDocumentoDePago.FieldName = "DocumentoDePago"
        Me.ColDocumentoDePago.Name = "ColDocumentoDePago"
        Me.ColDocumentoDePago.OptionsColumn.AllowFocus = False
        Me.ColDocumentoDePago.OptionsColumn.ReadOnly = True
        Me.ColDocumentoDePago.Visible = True
        Me.ColDocumentoDePago.VisibleIndex = 0
        '
        'ColImporte
        '
        Me.ColImporte.AppearanceCell.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ColImporte.AppearanceCell.Options.UseFont = True
        Me.ColImporte.AppearanceCell.Options.UseTextOptions = True
        Me.ColImporte.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ColImporte.AppearanceHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ColImporte.AppearanceHeader.Options.UseFont = True
        Me.ColImporte.AppearanceHeader.Options.UseTextOptions = True
        Me.ColImporte.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.ColImporte.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.ColImporte.Caption = "Importe"
        Me.ColImporte.ColumnEdit = Me.txtImporte
        Me.ColImporte.FieldName = "Importe"
        Me.ColImporte.Name = "ColImporte"
        Me.ColImporte.SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
        Me.ColImporte.Visible = True
        Me.ColImporte.VisibleIndex = 1
        '
        'txtImporte
        '
        Me.txtImporte.AllowNegatives = True
        Me.txtImporte.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.txtImporte.AutoHeight = False
        Me.txtImporte.CaptionTouchScreen = My.Resources.RUM.frmSeleccionMesa_Grid_Col_Capacidad_CONF
        Me.txtImporte.HighlightText = True
        Me.txtImporte.Mask.EditMask = "f2"
        Me.txtImporte.Mask.UseMaskAsDisplayFormat = True
        Me.txtImporte.Name = "txtImporte"
        Me.txtImporte.NullText = "0"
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
        'PnImportes
        '
        Me.PnImportes.Controls.Add(Me.lbICambio)
        Me.PnImportes.Controls.Add(Me.lbITot)
        Me.PnImportes.Controls.Add(Me.lbIPen)
        Me.PnImportes.Controls.Add(Me.lbIACuenta)
        Me.PnImportes.Controls.Add(Me.lbCambio)
        Me.PnImportes.Controls.Add(Me.lbIImportes)
        Me.PnImportes.Controls.Add(Me.lbImportes)
        Me.PnImportes.Controls.Add(Me.lbACuenta)
        Me.PnImportes.Controls.Add(Me.lbTotal)
        Me.PnImportes.Controls.Add(Me.lblPendiente)
        Me.PnImportes.Location = New System.Drawing.Point(8, 392)
        Me.PnImportes.Name = "PnImportes"
        Me.PnImportes.Size = New System.Drawing.Size(320, 128)
        Me.PnImportes.TabIndex = 6
        '
        'lbICambio
        '
        Me.lbICambio.BackColor = System.Drawing.Color.Transparent
        Me.lbICambio.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbICambio.ForeColor = System.Drawing.Color.DarkGreen
        Me.lbICambio.Location = New System.Drawing.Point(202, 100)
        Me.lbICambio.Name = "lbICambio"
        Me.lbICambio.Size = New System.Drawing.Size(110, 29)
        Me.lbICambio.TabIndex = 16
        Me.lbICambio.Text = "0,00"
        Me.lbICambio.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbITot
        '
        Me.lbITot.BackColor = System.Drawing.Color.Transparent
        Me.lbITot.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbITot.ForeColor = System.Drawing.Color.Black
        Me.lbITot.Location = New System.Drawing.Point(202, 75)
        Me.lbITot.Name = "lbITot"
        Me.lbITot.Size = New System.Drawing.Size(110, 29)
        Me.lbITot.TabIndex = 10
        Me.lbITot.Text = "0,00"
        Me.lbITot.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbIPen
        '
        Me.lbIPen.BackColor = System.Drawing.Color.Transparent
        Me.lbIPen.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbIPen.ForeColor = System.Drawing.Color.Red
        Me.lbIPen.Location = New System.Drawing.Point(202, 50)
        Me.lbIPen.Name = "lbIPen"
        Me.lbIPen.Size = New System.Drawing.Size(110, 29)
        Me.lbIPen.TabIndex = 9
        Me.lbIPen.Text = "0,00"
        Me.lbIPen.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbIACuenta
        '
        Me.lbIACuenta.BackColor = System.Drawing.Color.Transparent
        Me.lbIACuenta.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbIACuenta.ForeColor = System.Drawing.Color.Green
        Me.lbIACuenta.Location = New System.Drawing.Point(202, 25)
        Me.lbIACuenta.Name = "lbIACuenta"
        Me.lbIACuenta.Size = New System.Drawing.Size(110, 29)
        Me.lbIACuenta.TabIndex = 12
        Me.lbIACuenta.Text = "0,00"
        Me.lbIACuenta.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbCambio
        '
        Me.lbCambio.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbCambio.ForeColor = System.Drawing.Color.Black
        Me.lbCambio.Location = New System.Drawing.Point(0, 103)
        Me.lbCambio.Name = "lbCambio"
        Me.lbCambio.Size = New System.Drawing.Size(103, 26)
        Me.lbCambio.TabIndex = 15
        Me.lbCambio.Text = "Cambio:"
        Me.lbCambio.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbIImportes
        '
        Me.lbIImportes.BackColor = System.Drawing.Color.Transparent
        Me.lbIImportes.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbIImportes.ForeColor = System.Drawing.Color.DarkBlue
        Me.lbIImportes.Location = New System.Drawing.Point(202, 0)
        Me.lbIImportes.Name = "lbIImportes"
        Me.lbIImportes.Size = New System.Drawing.Size(110, 29)
        Me.lbIImportes.TabIndex = 14
        Me.lbIImportes.Text = "0,00"
        Me.lbIImportes.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbImportes
        '
        Me.lbImportes.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbImportes.ForeColor = System.Drawing.Color.Black
        Me.lbImportes.Location = New System.Drawing.Point(0, -1)
        Me.lbImportes.Name = "lbImportes"
        Me.lbImportes.Size = New System.Drawing.Size(132, 26)
        Me.lbImportes.TabIndex = 13
        Me.lbImportes.Text = "Total Importes:"
        Me.lbImportes.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbACuenta
        '
        Me.lbACuenta.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbACuenta.ForeColor = System.Drawing.Color.Black
        Me.lbACuenta.Location = New System.Drawing.Point(0, 25)
        Me.lbACuenta.Name = "lbACuenta"
        Me.lbACuenta.Size = New System.Drawing.Size(184, 26)
        Me.lbACuenta.TabIndex = 11
        Me.lbACuenta.Text = "A Cuenta anterior:"
        Me.lbACuenta.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbTotal
        '
        Me.lbTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTotal.ForeColor = System.Drawing.Color.Black
        Me.lbTotal.Location = New System.Drawing.Point(0, 77)
        Me.lbTotal.Name = "lbTotal"
        Me.lbTotal.Size = New System.Drawing.Size(86, 26)
        Me.lbTotal.TabIndex = 8
        Me.lbTotal.Text = "TOTAL:"
        Me.lbTotal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPendiente
        '
        Me.lblPendiente.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPendiente.ForeColor = System.Drawing.Color.Black
        Me.lblPendiente.Location = New System.Drawing.Point(0, 51)
        Me.lblPendiente.Name = "lblPendiente"
        Me.lblPendiente.Size = New System.Drawing.Size(103, 26)
        Me.lblPendiente.TabIndex = 7
        Me.lblPendiente.Text = "Pendiente:"
        Me.lblPendiente.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TC
        '
        Me.TC.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.TC.Appearance.Options.UseBackColor = True
        Me.TC.Location = New System.Drawing.Point(336, 280)
        Me.TC.Name = "TC"
        Me.TC.Size = New System.Drawing.Size(248, 248)
        Me.TC.TabIndex = 7
        Me.TC.TecladoAlfanumerico = False
        '
        'BtCliente
        '
        Me.BtCliente.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtCliente.Appearance.Options.UseBackColor = True
        Me.BtCliente.Appearance.Options.UseFont = True
        Me.BtCliente.Appearance.Options.UseTextOptions = True
        Me.BtCliente.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtCliente.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtCliente.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtCliente.ImageAutoScale = False
        Me.BtCliente.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtCliente.ImageButton = Nothing
        Me.BtCliente.ImageDrawBorder = False
        Me.BtCliente.ImagePadding = 5
        Me.BtCliente.Location = New System.Drawing.Point(600, 95)
        Me.BtCliente.MultiLineIfImageNull = True
        Me.BtCliente.Name = "BtCliente"
        Me.BtCliente.Size = New System.Drawing.Size(120, 78)
        Me.BtCliente.TabIndex = 9
        Me.BtCliente.TabStop = False
        Me.BtCliente.Text = "Cliente"
        '
        'txObs
        '
        Me.txObs.Control = Nothing
        Me.txObs.EnterMoveNextControl = True
        Me.txObs.Location = New System.Drawing.Point(336, 56)
        Me.txObs.Name = "txObs"
        Me.txObs.Properties.AcceptsTab = True
        Me.txObs.Properties.ActivarMayusculas = False
        Me.txObs.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.All
        Me.txObs.Properties.HighlightText = True
        Me.txObs.Properties.TouchScreenKeyboard = False
        Me.txObs.Size = New System.Drawing.Size(248, 120)
        Me.txObs.TabIndex = 4
        '
        'DtFecha
        '
        Me.DtFecha.EditValue = New Date(2013, 2, 14, 17, 33, 26, 888)
        Me.DtFecha.Location = New System.Drawing.Point(448, 8)
        Me.DtFecha.Name = "DtFecha"
        Me.DtFecha.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.DtFecha.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtFecha.Properties.Appearance.Options.UseFont = True
        Me.DtFecha.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DtFecha.Properties.AppearanceDropDown.Options.UseFont = True
        Me.DtFecha.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.DtFecha.Properties.DisplayFormat.FormatString = "dd/MM/yyyy"
        Me.DtFecha.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.DtFecha.Properties.EditFormat.FormatString = "dd/MM/yyyy"
        Me.DtFecha.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.DtFecha.Properties.Mask.EditMask = "dd/MM/yyyy"
        Me.DtFecha.Properties.NullDate = "Now"
        Me.DtFecha.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(), New DevExpress.XtraEditors.Controls.EditorButton(), New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.DtFecha.Size = New System.Drawing.Size(95, 24)
        Me.DtFecha.TabIndex = 2
        '
        'BtSerie
        '
        Me.BtSerie.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtSerie.Appearance.Options.UseBackColor = True
        Me.BtSerie.Appearance.Options.UseFont = True
        Me.BtSerie.Appearance.Options.UseTextOptions = True
        Me.BtSerie.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtSerie.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtSerie.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtSerie.ImageAutoScale = False
        Me.BtSerie.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtSerie.ImageButton = Nothing
        Me.BtSerie.ImageDrawBorder = False
        Me.BtSerie.ImagePadding = 5
        Me.BtSerie.Location = New System.Drawing.Point(600, 181)
        Me.BtSerie.MultiLineIfImageNull = True
        Me.BtSerie.Name = "BtSerie"
        Me.BtSerie.Size = New System.Drawing.Size(120, 78)
        Me.BtSerie.TabIndex = 10
        Me.BtSerie.TabStop = False
        Me.BtSerie.Text = "Serie"
        '
        'lbSituacion
        '
        Me.lbSituacion.AutoSize = True
        Me.lbSituacion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSituacion.Location = New System.Drawing.Point(336, 184)
        Me.lbSituacion.Name = "lbSituacion"
        Me.lbSituacion.Size = New System.Drawing.Size(63, 16)
        Me.lbSituacion.TabIndex = 5
        Me.lbSituacion.Text = "Situacion"
        '
        'RG
        '
        Me.RG.Location = New System.Drawing.Point(336, 208)
        Me.RG.Name = "RG"
        Me.RG.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RG.Properties.Appearance.Options.UseFont = True
        Me.RG.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.[Default]
        Me.RG.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(Nothing, "Pendiente"), New DevExpress.XtraEditors.Controls.RadioGroupItem(Nothing, "Parcial"), New DevExpress.XtraEditors.Controls.RadioGroupItem(True, "Ok"), New DevExpress.XtraEditors.Controls.RadioGroupItem(False, "Pedido")})
        Me.RG.Size = New System.Drawing.Size(180, 64)
        Me.RG.TabIndex = 6
        '
        'DtHora
        '
        Me.DtHora.Control = Nothing
        Me.DtHora.EditValue = "10:50"
        Me.DtHora.EnterMoveNextControl = True
        Me.DtHora.Location = New System.Drawing.Point(544, 8)
        Me.DtHora.Name = "DtHora"
        Me.DtHora.Properties.ActivarMayusculas = False
        Me.DtHora.Properties.AllowSpaces = False
        Me.DtHora.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!)
        Me.DtHora.Properties.Appearance.Options.UseFont = True
        Me.DtHora.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.All
        Me.DtHora.Properties.DisplayFormat.FormatString = "t"
        Me.DtHora.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.DtHora.Properties.EditFormat.FormatString = "d"
        Me.DtHora.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.DtHora.Properties.HighlightText = True
        Me.DtHora.Properties.TouchScreenKeyboard = False
        Me.DtHora.Size = New System.Drawing.Size(43, 24)
        Me.DtHora.TabIndex = 3
        '
        'lbModista
        '
        Me.lbModista.AutoSize = True
        Me.lbModista.Enabled = False
        Me.lbModista.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbModista.Location = New System.Drawing.Point(336, 152)
        Me.lbModista.Name = "lbModista"
        Me.lbModista.Size = New System.Drawing.Size(56, 16)
        Me.lbModista.TabIndex = 13
        Me.lbModista.Text = "Modista"
        '
        'cbModista
        '
        Me.cbModista.EditValue = My.Resources.RUM.frmSeleccionMesa_Grid_Col_Capacidad_CONF
        Me.cbModista.Enabled = False
        Me.cbModista.Location = New System.Drawing.Point(416, 145)
        Me.cbModista.Name = "cbModista"
        Me.cbModista.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbModista.Properties.Appearance.Options.UseFont = True
        Me.cbModista.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbModista.Properties.AppearanceDropDown.Options.UseFont = True
        Me.cbModista.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbModista.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbModista.Size = New System.Drawing.Size(168, 22)
        Me.cbModista.TabIndex = 14
        '
        'BtEnviarSms
        '
        Me.BtEnviarSms.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtEnviarSms.Appearance.Options.UseBackColor = True
        Me.BtEnviarSms.Appearance.Options.UseFont = True
        Me.BtEnviarSms.Appearance.Options.UseTextOptions = True
        Me.BtEnviarSms.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtEnviarSms.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtEnviarSms.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtEnviarSms.ImageAutoScale = False
        Me.BtEnviarSms.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtEnviarSms.ImageButton = Nothing
        Me.BtEnviarSms.ImageDrawBorder = False
        Me.BtEnviarSms.ImagePadding = 5
        Me.BtEnviarSms.Location = New System.Drawing.Point(519, 210)
        Me.BtEnviarSms.MultiLineIfImageNull = True
        Me.BtEnviarSms.Name = "BtEnviarSms"
        Me.BtEnviarSms.Size = New System.Drawing.Size(60, 60)
        Me.BtEnviarSms.TabIndex = 15
        Me.BtEnviarSms.TabStop = False
        Me.BtEnviarSms.Text = "Enviar SMS"
        '
        'BtAlmacen
        '
        Me.BtAlmacen.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtAlmacen.Appearance.Options.UseBackColor = True
        Me.BtAlmacen.Appearance.Options.UseFont = True
        Me.BtAlmacen.Appearance.Options.UseTextOptions = True
        Me.BtAlmacen.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtAlmacen.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtAlmacen.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtAlmacen.ImageAutoScale = False
        Me.BtAlmacen.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtAlmacen.ImageButton = Nothing
        Me.BtAlmacen.ImageDrawBorder = False
        Me.BtAlmacen.ImagePadding = 5
        Me.BtAlmacen.Location = New System.Drawing.Point(600, 268)
        Me.BtAlmacen.MultiLineIfImageNull = True
        Me.BtAlmacen.Name = "BtAlmacen"
        Me.BtAlmacen.Size = New System.Drawing.Size(120, 78)
        Me.BtAlmacen.TabIndex = 16
        Me.BtAlmacen.TabStop = False
        Me.BtAlmacen.Text = "Almacen"
        '
        'LinkPersonalizable
        '
        Me.LinkPersonalizable.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkPersonalizable.Location = New System.Drawing.Point(405, 184)
        Me.LinkPersonalizable.Name = "LinkPersonalizable"
        Me.LinkPersonalizable.Size = New System.Drawing.Size(179, 16)
        Me.LinkPersonalizable.TabIndex = 17
        Me.LinkPersonalizable.TabStop = True
        Me.LinkPersonalizable.Text = "LinkLabel1"
        Me.LinkPersonalizable.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmPedidoDeClienteEditarCab
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(730, 536)
        Me.ControlBox = False
        Me.Controls.Add(Me.LinkPersonalizable)
        Me.Controls.Add(Me.BtAlmacen)
        Me.Controls.Add(Me.BtEnviarSms)
        Me.Controls.Add(Me.DtHora)
        Me.Controls.Add(Me.RG)
        Me.Controls.Add(Me.lbSituacion)
        Me.Controls.Add(Me.LbObs)
        Me.Controls.Add(Me.LbFecha)
        Me.Controls.Add(Me.BtSerie)
        Me.Controls.Add(Me.DtFecha)
        Me.Controls.Add(Me.txObs)
        Me.Controls.Add(Me.Grid)
        Me.Controls.Add(Me.BtCliente)
        Me.Controls.Add(Me.TC)
        Me.Controls.Add(Me.PnImportes)
        Me.Controls.Add(Me.BtVendedor)
        Me.Controls.Add(Me.BtCancelar)
        Me.Controls.Add(Me.BtAceptar)
        Me.Controls.Add(Me.cbModista)
        Me.Controls.Add(Me.lbModista)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPedidoDeClienteEditarCab"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmPedidoDeClienteEditarCab"
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtImporte, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnImportes.ResumeLayout(False)
        CType(Me.txObs.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtFecha.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtFecha.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RG.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DtHora.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbModista.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
