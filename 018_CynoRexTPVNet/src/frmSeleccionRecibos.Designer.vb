<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSeleccionRecibos
    Inherits DevExpress.XtraEditors.XtraForm
#Region "Código generado por el Diseñador de Windows Forms "

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer
    Friend WithEvents PnlRecibos As System.Windows.Forms.Panel
    Friend WithEvents BtBuscar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents lblImporteVale As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lblRepartir As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lblImporteRecibos As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lblImporte As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents BtAceptar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtCancelar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents Grid As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents NumeroRecibo As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents FExped As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents NumeroDocumento As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents FDoc As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents Importe As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents Seleccionar As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents PnlBuscar As System.Windows.Forms.Panel
    Friend WithEvents BtBAceptar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtBCancelar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents lblRecibo As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents txtTicket As TelviZa.Win.Controls.WiCCalcEdit
    Friend WithEvents DTFecha1 As DevExpress.XtraEditors.DateEdit
    Friend WithEvents DTFecha2 As DevExpress.XtraEditors.DateEdit
    Friend WithEvents lblFechaInicial As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lblFechaFinal As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lblDoc As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents txtDoc As TelviZa.Win.Controls.WiCCalcEdit
    Friend WithEvents Situacion As DevExpress.XtraGrid.Columns.GridColumn
    ' NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    ' Se puede modificar usando el Diseñador de Windows Forms.  
    ' No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PnlRecibos = New System.Windows.Forms.Panel()
        Me.Grid = New DevExpress.XtraGrid.GridControl()
        Me.GridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.NumeroRecibo = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.FExped = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.NumeroDocumento = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.FDoc = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.Situacion = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.Importe = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.Seleccionar = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.PnlBuscar = New System.Windows.Forms.Panel()
        Me.lblDoc = New TelviZa.Win.Controls.WiCLabel()
        Me.txtDoc = New TelviZa.Win.Controls.WiCCalcEdit()
        Me.DTFecha1 = New DevExpress.XtraEditors.DateEdit()
        Me.DTFecha2 = New DevExpress.XtraEditors.DateEdit()
        Me.lblFechaInicial = New TelviZa.Win.Controls.WiCLabel()
        Me.lblFechaFinal = New TelviZa.Win.Controls.WiCLabel()
        Me.lblRecibo = New TelviZa.Win.Controls.WiCLabel()
        Me.txtTicket = New TelviZa.Win.Controls.WiCCalcEdit()
        Me.BtBuscar = New TelviZa.Win.Controls.WiCPanelButton()
        Me.lblImporteVale = New TelviZa.Win.Controls.WiCLabel()
        Me.lblRepartir = New TelviZa.Win.Controls.WiCLabel()
        Me.lblImporteRecibos = New TelviZa.Win.Controls.WiCLabel()
        Me.lblImporte = New TelviZa.Win.Controls.WiCLabel()
        Me.BtAceptar = New TelviZa.Win.Controls.WiCPanelButton()
        Me.BtCancelar = New TelviZa.Win.Controls.WiCPanelButton()
        Me.BtBAceptar = New TelviZa.Win.Controls.WiCPanelButton()
        Me.BtBCancelar = New TelviZa.Win.Controls.WiCPanelButton()
        Me.PnlRecibos.SuspendLayout()
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlBuscar.SuspendLayout()
        CType(Me.txtDoc.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DTFecha1.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DTFecha1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DTFecha2.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DTFecha2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTicket.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PnlRecibos
        '
        Me.PnlRecibos.Controls.Add(Me.BtBuscar)
        Me.PnlRecibos.Controls.Add(Me.lblImporteVale)
        Me.PnlRecibos.Controls.Add(Me.lblRepartir)
        Me.PnlRecibos.Controls.Add(Me.lblImporteRecibos)
        Me.PnlRecibos.Controls.Add(Me.lblImporte)
        Me.PnlRecibos.Controls.Add(Me.BtAceptar)
        Me.PnlRecibos.Controls.Add(Me.BtCancelar)
        Me.PnlRecibos.Controls.Add(Me.Grid)
        Me.PnlRecibos.Location = New System.Drawing.Point(0, 0)
        Me.PnlRecibos.Name = "PnlRecibos"
        Me.PnlRecibos.Size = New System.Drawing.Size(760, 480)
        Me.PnlRecibos.TabIndex = 70
        '
        'Grid
        '
        Me.Grid.Location = New System.Drawing.Point(12, 12)
        Me.Grid.MainView = Me.GridView
        Me.Grid.Name = "Grid"
        Me.Grid.Size = New System.Drawing.Size(612, 415)
        Me.Grid.TabIndex = 70
        Me.Grid.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView})
        '
        'GridView
        '
        Me.GridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.NumeroRecibo, Me.FExped, Me.NumeroDocumento, Me.FDoc, Me.Situacion, Me.Importe, Me.Seleccionar})
        Me.GridView.GridControl = Me.Grid
        Me.GridView.Name = "GridView"
        Me.GridView.OptionsView.ShowAutoFilterRow = True
        Me.GridView.OptionsView.ShowGroupPanel = False
        '
        'NumeroRecibo
        '
        Me.NumeroRecibo.Caption = "Nº Recibo"
        Me.NumeroRecibo.Name = "NumeroRecibo"
        Me.NumeroRecibo.OptionsColumn.AllowEdit = False
        Me.NumeroRecibo.OptionsColumn.ReadOnly = True
        Me.NumeroRecibo.Visible = True
        Me.NumeroRecibo.VisibleIndex = 0
        '
        'FExped
        '
        Me.FExped.Caption = "Fecha Expedicion"
        Me.FExped.Name = "FExped"
        Me.FExped.OptionsColumn.AllowEdit = False
        Me.FExped.OptionsColumn.ReadOnly = True
        Me.FExped.Visible = True
        Me.FExped.VisibleIndex = 1
        '
        'NumeroDocumento
        '
        Me.NumeroDocumento.Caption = "Nº Documento"
        Me.NumeroDocumento.Name = "NumeroDocumento"
        Me.NumeroDocumento.OptionsColumn.AllowEdit = False
        Me.NumeroDocumento.OptionsColumn.ReadOnly = True
        Me.NumeroDocumento.Visible = True
        Me.NumeroDocumento.VisibleIndex = 2
        '
        'FDoc
        '
        Me.FDoc.Caption = "Fecha Recibo"
        Me.FDoc.Name = "FDoc"
        Me.FDoc.OptionsColumn.AllowEdit = False
        Me.FDoc.OptionsColumn.ReadOnly = True
        Me.FDoc.Visible = True
        Me.FDoc.VisibleIndex = 3
        '
        'Situacion
        '
        Me.Situacion.Caption = "Situacion"
        Me.Situacion.Name = "Situacion"
        Me.Situacion.Visible = True
        Me.Situacion.VisibleIndex = 4
        '
        'Importe
        '
        Me.Importe.Caption = "Importe"
        Me.Importe.Name = "Importe"
        Me.Importe.OptionsColumn.AllowEdit = False
        Me.Importe.OptionsColumn.ReadOnly = True
        Me.Importe.Visible = True
        Me.Importe.VisibleIndex = 5
        '
        'Seleccionar
        '
        Me.Seleccionar.Caption = "Seleccionar"
        Me.Seleccionar.FieldName = "Seleccionar"
        Me.Seleccionar.Name = "Seleccionar"
        Me.Seleccionar.Visible = True
        Me.Seleccionar.VisibleIndex = 6
        '
        'PnlBuscar
        '
        Me.PnlBuscar.Controls.Add(Me.lblDoc)
        Me.PnlBuscar.Controls.Add(Me.txtDoc)
        Me.PnlBuscar.Controls.Add(Me.DTFecha1)
        Me.PnlBuscar.Controls.Add(Me.DTFecha2)
        Me.PnlBuscar.Controls.Add(Me.lblFechaInicial)
        Me.PnlBuscar.Controls.Add(Me.lblFechaFinal)
        Me.PnlBuscar.Controls.Add(Me.lblRecibo)
        Me.PnlBuscar.Controls.Add(Me.txtTicket)
        Me.PnlBuscar.Controls.Add(Me.BtBAceptar)
        Me.PnlBuscar.Controls.Add(Me.BtBCancelar)
        Me.PnlBuscar.Location = New System.Drawing.Point(0, 0)
        Me.PnlBuscar.Name = "PnlBuscar"
        Me.PnlBuscar.Size = New System.Drawing.Size(760, 480)
        Me.PnlBuscar.TabIndex = 71
        Me.PnlBuscar.Visible = False
        '
        'lblDoc
        '
        Me.lblDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDoc.Location = New System.Drawing.Point(28, 80)
        Me.lblDoc.Name = "lblDoc"
        Me.lblDoc.Size = New System.Drawing.Size(108, 17)
        Me.lblDoc.TabIndex = 3
        Me.lblDoc.Text = "Nº Documento"
        Me.lblDoc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDoc
        '
        Me.txtDoc.Control = Nothing
        Me.txtDoc.EditValue = "0"
        Me.txtDoc.EnterMoveNextControl = True
        Me.txtDoc.Location = New System.Drawing.Point(140, 76)
        Me.txtDoc.Name = "txtDoc"
        Me.txtDoc.Properties.AllowNegatives = False
        Me.txtDoc.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDoc.Properties.Appearance.Options.UseFont = True
        Me.txtDoc.Properties.CaptionTouchScreen = My.Resources.RUM.frmSeleccionMesa_Grid_Col_Capacidad_ALI
        Me.txtDoc.Properties.HighlightText = True
        Me.txtDoc.Properties.Mask.EditMask = "n0"
        Me.txtDoc.Properties.Mask.UseMaskAsDisplayFormat = True
        Me.txtDoc.Properties.TouchScreenKeyboard = False
        Me.txtDoc.Size = New System.Drawing.Size(100, 24)
        Me.txtDoc.TabIndex = 4
        '
        'DTFecha1
        '
        Me.DTFecha1.EditValue = New Date(2013, 2, 14, 17, 33, 26, 888)
        Me.DTFecha1.Location = New System.Drawing.Point(140, 120)
        Me.DTFecha1.Name = "DTFecha1"
        Me.DTFecha1.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.DTFecha1.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTFecha1.Properties.Appearance.Options.UseFont = True
        Me.DTFecha1.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTFecha1.Properties.AppearanceDropDown.Options.UseFont = True
        Me.DTFecha1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Up)})
        Me.DTFecha1.Properties.DisplayFormat.FormatString = "dd/MM/yyyy"
        Me.DTFecha1.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.DTFecha1.Properties.EditFormat.FormatString = "dd/MM/yyyy"
        Me.DTFecha1.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.DTFecha1.Properties.Mask.EditMask = "dd/MM/yyyy"
        Me.DTFecha1.Properties.NullDate = "now"
        Me.DTFecha1.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(), New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.DTFecha1.Size = New System.Drawing.Size(100, 24)
        Me.DTFecha1.TabIndex = 6
        '
        'DTFecha2
        '
        Me.DTFecha2.EditValue = New Date(2013, 2, 14, 17, 33, 26, 888)
        Me.DTFecha2.Location = New System.Drawing.Point(140, 164)
        Me.DTFecha2.Name = "DTFecha2"
        Me.DTFecha2.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.DTFecha2.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTFecha2.Properties.Appearance.Options.UseFont = True
        Me.DTFecha2.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTFecha2.Properties.AppearanceDropDown.Options.UseFont = True
        Me.DTFecha2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Up)})
        Me.DTFecha2.Properties.DisplayFormat.FormatString = "dd/MM/yyyy"
        Me.DTFecha2.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.DTFecha2.Properties.EditFormat.FormatString = "dd/MM/yyyy"
        Me.DTFecha2.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.DTFecha2.Properties.Mask.EditMask = "dd/MM/yyyy"
        Me.DTFecha2.Properties.NullDate = "now"
        Me.DTFecha2.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(), New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.DTFecha2.Size = New System.Drawing.Size(100, 24)
        Me.DTFecha2.TabIndex = 8
        '
        'lblFechaInicial
        '
        Me.lblFechaInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFechaInicial.Location = New System.Drawing.Point(28, 124)
        Me.lblFechaInicial.Name = "lblFechaInicial"
        Me.lblFechaInicial.Size = New System.Drawing.Size(100, 17)
        Me.lblFechaInicial.TabIndex = 5
        Me.lblFechaInicial.Text = "Fecha Inicial"
        Me.lblFechaInicial.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFechaFinal
        '
        Me.lblFechaFinal.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFechaFinal.Location = New System.Drawing.Point(28, 168)
        Me.lblFechaFinal.Name = "lblFechaFinal"
        Me.lblFechaFinal.Size = New System.Drawing.Size(100, 17)
        Me.lblFechaFinal.TabIndex = 7
        Me.lblFechaFinal.Text = "Fecha Final"
        Me.lblFechaFinal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblRecibo
        '
        Me.lblRecibo.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRecibo.Location = New System.Drawing.Point(28, 36)
        Me.lblRecibo.Name = "lblRecibo"
        Me.lblRecibo.Size = New System.Drawing.Size(86, 17)
        Me.lblRecibo.TabIndex = 1
        Me.lblRecibo.Text = "Nº Recibo"
        Me.lblRecibo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTicket
        '
        Me.txtTicket.Control = Nothing
        Me.txtTicket.EditValue = "0"
        Me.txtTicket.EnterMoveNextControl = True
        Me.txtTicket.Location = New System.Drawing.Point(140, 32)
        Me.txtTicket.Name = "txtTicket"
        Me.txtTicket.Properties.AllowNegatives = False
        Me.txtTicket.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTicket.Properties.Appearance.Options.UseFont = True
        Me.txtTicket.Properties.CaptionTouchScreen = My.Resources.RUM.frmSeleccionMesa_Grid_Col_Capacidad_ALI
        Me.txtTicket.Properties.HighlightText = True
        Me.txtTicket.Properties.Mask.EditMask = "n0"
        Me.txtTicket.Properties.Mask.UseMaskAsDisplayFormat = True
        Me.txtTicket.Properties.TouchScreenKeyboard = False
        Me.txtTicket.Size = New System.Drawing.Size(100, 24)
        Me.txtTicket.TabIndex = 2
        '
        'BtBuscar
        '
        Me.BtBuscar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtBuscar.Appearance.Options.UseBackColor = True
        Me.BtBuscar.Appearance.Options.UseFont = True
        Me.BtBuscar.Appearance.Options.UseTextOptions = True
        Me.BtBuscar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtBuscar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtBuscar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtBuscar.ImageAutoScale = False
        Me.BtBuscar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtBuscar.ImageButton = Nothing
        Me.BtBuscar.ImageDrawBorder = False
        Me.BtBuscar.ImagePadding = 5
        Me.BtBuscar.Location = New System.Drawing.Point(634, 9)
        Me.BtBuscar.MultiLineIfImageNull = True
        Me.BtBuscar.Name = "BtBuscar"
        Me.BtBuscar.Size = New System.Drawing.Size(112, 94)
        Me.BtBuscar.TabIndex = 77
        Me.BtBuscar.TabStop = False
        Me.BtBuscar.Text = "Buscar"
        '
        'lblImporteVale
        '
        Me.lblImporteVale.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImporteVale.ForeColor = System.Drawing.Color.Red
        Me.lblImporteVale.Location = New System.Drawing.Point(124, 444)
        Me.lblImporteVale.Name = "lblImporteVale"
        Me.lblImporteVale.Size = New System.Drawing.Size(148, 28)
        Me.lblImporteVale.TabIndex = 76
        Me.lblImporteVale.Text = "lblImporteVale"
        Me.lblImporteVale.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblRepartir
        '
        Me.lblRepartir.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRepartir.ForeColor = System.Drawing.Color.Black
        Me.lblRepartir.Location = New System.Drawing.Point(-156, 366)
        Me.lblRepartir.Name = "lblRepartir"
        Me.lblRepartir.Size = New System.Drawing.Size(121, 28)
        Me.lblRepartir.TabIndex = 75
        Me.lblRepartir.Text = "A Cancelar:"
        Me.lblRepartir.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblImporteRecibos
        '
        Me.lblImporteRecibos.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImporteRecibos.ForeColor = System.Drawing.Color.Black
        Me.lblImporteRecibos.Location = New System.Drawing.Point(448, 444)
        Me.lblImporteRecibos.Name = "lblImporteRecibos"
        Me.lblImporteRecibos.Size = New System.Drawing.Size(172, 28)
        Me.lblImporteRecibos.TabIndex = 73
        Me.lblImporteRecibos.Text = "lblImporteRecibos"
        Me.lblImporteRecibos.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblImporte
        '
        Me.lblImporte.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImporte.ForeColor = System.Drawing.Color.Black
        Me.lblImporte.Location = New System.Drawing.Point(328, 444)
        Me.lblImporte.Name = "lblImporte"
        Me.lblImporte.Size = New System.Drawing.Size(116, 28)
        Me.lblImporte.TabIndex = 74
        Me.lblImporte.Text = "lblImporte"
        Me.lblImporte.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtAceptar
        '
        Me.BtAceptar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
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
        Me.BtAceptar.ImagePadding = 5
        Me.BtAceptar.Location = New System.Drawing.Point(634, 244)
        Me.BtAceptar.MultiLineIfImageNull = True
        Me.BtAceptar.Name = "BtAceptar"
        Me.BtAceptar.Size = New System.Drawing.Size(112, 94)
        Me.BtAceptar.TabIndex = 72
        Me.BtAceptar.TabStop = False
        Me.BtAceptar.Text = "Aceptar"
        '
        'BtCancelar
        '
        Me.BtCancelar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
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
        Me.BtCancelar.ImagePadding = 5
        Me.BtCancelar.Location = New System.Drawing.Point(634, 132)
        Me.BtCancelar.MultiLineIfImageNull = True
        Me.BtCancelar.Name = "BtCancelar"
        Me.BtCancelar.Size = New System.Drawing.Size(112, 94)
        Me.BtCancelar.TabIndex = 71
        Me.BtCancelar.TabStop = False
        Me.BtCancelar.Text = "Cancelar"
        '
        'BtBAceptar
        '
        Me.BtBAceptar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtBAceptar.Appearance.Options.UseBackColor = True
        Me.BtBAceptar.Appearance.Options.UseFont = True
        Me.BtBAceptar.Appearance.Options.UseTextOptions = True
        Me.BtBAceptar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtBAceptar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtBAceptar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtBAceptar.ImageAutoScale = False
        Me.BtBAceptar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtBAceptar.ImageButton = Nothing
        Me.BtBAceptar.ImageDrawBorder = False
        Me.BtBAceptar.ImagePadding = 5
        Me.BtBAceptar.Location = New System.Drawing.Point(634, 132)
        Me.BtBAceptar.MultiLineIfImageNull = True
        Me.BtBAceptar.Name = "BtBAceptar"
        Me.BtBAceptar.Size = New System.Drawing.Size(112, 94)
        Me.BtBAceptar.TabIndex = 74
        Me.BtBAceptar.TabStop = False
        Me.BtBAceptar.Text = "Aceptar"
        '
        'BtBCancelar
        '
        Me.BtBCancelar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtBCancelar.Appearance.Options.UseBackColor = True
        Me.BtBCancelar.Appearance.Options.UseFont = True
        Me.BtBCancelar.Appearance.Options.UseTextOptions = True
        Me.BtBCancelar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtBCancelar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtBCancelar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtBCancelar.ImageAutoScale = False
        Me.BtBCancelar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtBCancelar.ImageButton = Nothing
        Me.BtBCancelar.ImageDrawBorder = False
        Me.BtBCancelar.ImagePadding = 5
        Me.BtBCancelar.Location = New System.Drawing.Point(634, 20)
        Me.BtBCancelar.MultiLineIfImageNull = True
        Me.BtBCancelar.Name = "BtBCancelar"
        Me.BtBCancelar.Size = New System.Drawing.Size(112, 94)
        Me.BtBCancelar.TabIndex = 73
        Me.BtBCancelar.TabStop = False
        Me.BtBCancelar.Text = "Cancelar"
        '
        'frmSeleccionRecibos
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(754, 476)
        Me.ControlBox = False
        Me.Controls.Add(Me.PnlRecibos)
        Me.Controls.Add(Me.PnlBuscar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSeleccionRecibos"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmSeleccionRecibos"
        Me.PnlRecibos.ResumeLayout(False)
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlBuscar.ResumeLayout(False)
        CType(Me.txtDoc.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DTFecha1.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DTFecha1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DTFecha2.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DTFecha2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTicket.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region
End Class
