<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReImpresionDoc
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ckTickets = New DevExpress.XtraEditors.CheckEdit
        Me.ckFacturas = New DevExpress.XtraEditors.CheckEdit
        Me.DETDesde = New TelviZa.Win.Controls.WiCDateEdit
        Me.lbTicketsDesde = New DevExpress.XtraEditors.LabelControl
        Me.lbTicketsHasta = New DevExpress.XtraEditors.LabelControl
        Me.DETHasta = New TelviZa.Win.Controls.WiCDateEdit
        Me.lbFacHasta = New DevExpress.XtraEditors.LabelControl
        Me.DEFHasta = New TelviZa.Win.Controls.WiCDateEdit
        Me.lbFacDesde = New DevExpress.XtraEditors.LabelControl
        Me.DEFDesde = New TelviZa.Win.Controls.WiCDateEdit
        Me.lbCaja = New DevExpress.XtraEditors.LabelControl
        Me.txtCaja = New DevExpress.XtraEditors.TextEdit
        Me.txtSerie = New DevExpress.XtraEditors.TextEdit
        Me.lbSeries = New DevExpress.XtraEditors.LabelControl
        Me.PiCaja = New System.Windows.Forms.PictureBox
        Me.PiSerie = New System.Windows.Forms.PictureBox
        Me.GridPrincipal = New DevExpress.XtraGrid.GridControl
        Me.GCabecera = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.BtSalir = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtImprimir = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtBuscar = New TelviZa.Win.Controls.WiCPanelButton
        Me.btSeleccionar = New TelviZa.Win.Controls.WiCPanelButton
        CType(Me.ckTickets.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckFacturas.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DETDesde.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DETDesde.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DETHasta.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DETHasta.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DEFHasta.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DEFHasta.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DEFDesde.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DEFDesde.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCaja.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSerie.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiCaja, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiSerie, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridPrincipal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GCabecera, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ckTickets
        '
        Me.ckTickets.EditValue = True
        Me.ckTickets.Location = New System.Drawing.Point(12, 18)
        Me.ckTickets.Name = "ckTickets"
        Me.ckTickets.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckTickets.Properties.Appearance.Options.UseFont = True
        Me.ckTickets.Properties.Caption = "Tickets"
        Me.ckTickets.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckTickets.Size = New System.Drawing.Size(111, 24)
        Me.ckTickets.TabIndex = 0
        '
        'ckFacturas
        '
        Me.ckFacturas.EditValue = True
        Me.ckFacturas.Location = New System.Drawing.Point(12, 57)
        Me.ckFacturas.Name = "ckFacturas"
        Me.ckFacturas.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckFacturas.Properties.Appearance.Options.UseFont = True
        Me.ckFacturas.Properties.Caption = "Facturas"
        Me.ckFacturas.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckFacturas.Size = New System.Drawing.Size(111, 24)
        Me.ckFacturas.TabIndex = 1
        '
        'DETDesde
        '
        Me.DETDesde.Control = Nothing
        Me.DETDesde.EditValue = New Date(2009, 2, 6, 0, 0, 0, 0)
        Me.DETDesde.Location = New System.Drawing.Point(215, 14)
        Me.DETDesde.Name = "DETDesde"
        Me.DETDesde.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DETDesde.Properties.Appearance.Options.UseFont = True
        Me.DETDesde.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DETDesde.Properties.AppearanceDropDown.Options.UseFont = True
        Me.DETDesde.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.DETDesde.Properties.DisplayFormat.FormatString = "dd/MM/yyyy"
        Me.DETDesde.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.DETDesde.Properties.EditFormat.FormatString = "dd/MM/yyyy"
        Me.DETDesde.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.DETDesde.Properties.HideSelection = False
        Me.DETDesde.Properties.HighlightText = True
        Me.DETDesde.Properties.Mask.EditMask = "dd/MM/yyyy"
        Me.DETDesde.Properties.TouchScreenKeyboard = False
        Me.DETDesde.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton, New DevExpress.XtraEditors.Controls.EditorButton})
        Me.DETDesde.Size = New System.Drawing.Size(135, 26)
        Me.DETDesde.TabIndex = 2
        '
        'lbTicketsDesde
        '
        Me.lbTicketsDesde.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTicketsDesde.Appearance.Options.UseFont = True
        Me.lbTicketsDesde.Location = New System.Drawing.Point(151, 21)
        Me.lbTicketsDesde.Name = "lbTicketsDesde"
        Me.lbTicketsDesde.Size = New System.Drawing.Size(43, 19)
        Me.lbTicketsDesde.TabIndex = 3
        Me.lbTicketsDesde.Text = "Desde"
        '
        'lbTicketsHasta
        '
        Me.lbTicketsHasta.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTicketsHasta.Appearance.Options.UseFont = True
        Me.lbTicketsHasta.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lbTicketsHasta.Location = New System.Drawing.Point(381, 20)
        Me.lbTicketsHasta.Name = "lbTicketsHasta"
        Me.lbTicketsHasta.Size = New System.Drawing.Size(58, 19)
        Me.lbTicketsHasta.TabIndex = 5
        Me.lbTicketsHasta.Text = "Hasta"
        '
        'DETHasta
        '
        Me.DETHasta.Control = Nothing
        Me.DETHasta.EditValue = New Date(2009, 2, 6, 0, 0, 0, 0)
        Me.DETHasta.Location = New System.Drawing.Point(445, 14)
        Me.DETHasta.Name = "DETHasta"
        Me.DETHasta.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DETHasta.Properties.Appearance.Options.UseFont = True
        Me.DETHasta.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DETHasta.Properties.AppearanceDropDown.Options.UseFont = True
        Me.DETHasta.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.DETHasta.Properties.DisplayFormat.FormatString = "dd/MM/yyyy"
        Me.DETHasta.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.DETHasta.Properties.EditFormat.FormatString = "dd/MM/yyyy"
        Me.DETHasta.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.DETHasta.Properties.HideSelection = False
        Me.DETHasta.Properties.HighlightText = True
        Me.DETHasta.Properties.Mask.EditMask = "dd/MM/yyyy"
        Me.DETHasta.Properties.TouchScreenKeyboard = False
        Me.DETHasta.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton, New DevExpress.XtraEditors.Controls.EditorButton})
        Me.DETHasta.Size = New System.Drawing.Size(135, 26)
        Me.DETHasta.TabIndex = 4
        '
        'lbFacHasta
        '
        Me.lbFacHasta.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFacHasta.Appearance.Options.UseFont = True
        Me.lbFacHasta.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lbFacHasta.Location = New System.Drawing.Point(381, 59)
        Me.lbFacHasta.Name = "lbFacHasta"
        Me.lbFacHasta.Size = New System.Drawing.Size(58, 19)
        Me.lbFacHasta.TabIndex = 9
        Me.lbFacHasta.Text = "Hasta"
        '
        'DEFHasta
        '
        Me.DEFHasta.Control = Nothing
        Me.DEFHasta.EditValue = New Date(2009, 2, 6, 0, 0, 0, 0)
        Me.DEFHasta.Location = New System.Drawing.Point(445, 53)
        Me.DEFHasta.Name = "DEFHasta"
        Me.DEFHasta.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DEFHasta.Properties.Appearance.Options.UseFont = True
        Me.DEFHasta.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DEFHasta.Properties.AppearanceDropDown.Options.UseFont = True
        Me.DEFHasta.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.DEFHasta.Properties.DisplayFormat.FormatString = "dd/MM/yyyy"
        Me.DEFHasta.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.DEFHasta.Properties.EditFormat.FormatString = "dd/MM/yyyy"
        Me.DEFHasta.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.DEFHasta.Properties.HideSelection = False
        Me.DEFHasta.Properties.HighlightText = True
        Me.DEFHasta.Properties.Mask.EditMask = "dd/MM/yyyy"
        Me.DEFHasta.Properties.TouchScreenKeyboard = False
        Me.DEFHasta.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton, New DevExpress.XtraEditors.Controls.EditorButton})
        Me.DEFHasta.Size = New System.Drawing.Size(135, 26)
        Me.DEFHasta.TabIndex = 8
        '
        'lbFacDesde
        '
        Me.lbFacDesde.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFacDesde.Appearance.Options.UseFont = True
        Me.lbFacDesde.Location = New System.Drawing.Point(151, 60)
        Me.lbFacDesde.Name = "lbFacDesde"
        Me.lbFacDesde.Size = New System.Drawing.Size(43, 19)
        Me.lbFacDesde.TabIndex = 7
        Me.lbFacDesde.Text = "Desde"
        '
        'DEFDesde
        '
        Me.DEFDesde.Control = Nothing
        Me.DEFDesde.EditValue = New Date(2009, 2, 6, 0, 0, 0, 0)
        Me.DEFDesde.Location = New System.Drawing.Point(215, 53)
        Me.DEFDesde.Name = "DEFDesde"
        Me.DEFDesde.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DEFDesde.Properties.Appearance.Options.UseFont = True
        Me.DEFDesde.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DEFDesde.Properties.AppearanceDropDown.Options.UseFont = True
        Me.DEFDesde.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.DEFDesde.Properties.DisplayFormat.FormatString = "dd/MM/yyyy"
        Me.DEFDesde.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.DEFDesde.Properties.EditFormat.FormatString = "dd/MM/yyyy"
        Me.DEFDesde.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.DEFDesde.Properties.HideSelection = False
        Me.DEFDesde.Properties.HighlightText = True
        Me.DEFDesde.Properties.Mask.EditMask = "dd/MM/yyyy"
        Me.DEFDesde.Properties.TouchScreenKeyboard = False
        Me.DEFDesde.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton, New DevExpress.XtraEditors.Controls.EditorButton})
        Me.DEFDesde.Size = New System.Drawing.Size(135, 26)
        Me.DEFDesde.TabIndex = 6
        '
        'lbCaja
        '
        Me.lbCaja.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbCaja.Appearance.Options.UseFont = True
        Me.lbCaja.Location = New System.Drawing.Point(151, 98)
        Me.lbCaja.Name = "lbCaja"
        Me.lbCaja.Size = New System.Drawing.Size(44, 19)
        Me.lbCaja.TabIndex = 10
        Me.lbCaja.Text = "Caja/s"
        '
        'txtCaja
        '
        Me.txtCaja.Location = New System.Drawing.Point(215, 91)
        Me.txtCaja.Name = "txtCaja"
        Me.txtCaja.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCaja.Properties.Appearance.Options.UseFont = True
        Me.txtCaja.Size = New System.Drawing.Size(112, 26)
        Me.txtCaja.TabIndex = 11
        '
        'txtSerie
        '
        Me.txtSerie.Location = New System.Drawing.Point(445, 91)
        Me.txtSerie.Name = "txtSerie"
        Me.txtSerie.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSerie.Properties.Appearance.Options.UseFont = True
        Me.txtSerie.Size = New System.Drawing.Size(111, 26)
        Me.txtSerie.TabIndex = 13
        '
        'lbSeries
        '
        Me.lbSeries.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSeries.Appearance.Options.UseFont = True
        Me.lbSeries.Location = New System.Drawing.Point(381, 98)
        Me.lbSeries.Name = "lbSeries"
        Me.lbSeries.Size = New System.Drawing.Size(48, 19)
        Me.lbSeries.TabIndex = 12
        Me.lbSeries.Text = "Serie/s"
        '
        'PiCaja
        '
        Me.PiCaja.Image = Imagenes.General_Desactivado_png
        Me.PiCaja.Location = New System.Drawing.Point(328, 92)
        Me.PiCaja.Name = "PiCaja"
        Me.PiCaja.Size = New System.Drawing.Size(32, 32)
        Me.PiCaja.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiCaja.TabIndex = 88
        Me.PiCaja.TabStop = False
        '
        'PiSerie
        '
        Me.PiSerie.Image = Imagenes.General_Desactivado_png
        Me.PiSerie.Location = New System.Drawing.Point(558, 92)
        Me.PiSerie.Name = "PiSerie"
        Me.PiSerie.Size = New System.Drawing.Size(32, 32)
        Me.PiSerie.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiSerie.TabIndex = 87
        Me.PiSerie.TabStop = False
        '
        'GridPrincipal
        '
        Me.GridPrincipal.Location = New System.Drawing.Point(12, 130)
        Me.GridPrincipal.MainView = Me.GCabecera
        Me.GridPrincipal.Name = "GridPrincipal"
        Me.GridPrincipal.Size = New System.Drawing.Size(578, 271)
        Me.GridPrincipal.TabIndex = 89
        Me.GridPrincipal.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GCabecera})
        '
        'GCabecera
        '
        Me.GCabecera.ActiveFilterEnabled = False
        Me.GCabecera.GridControl = Me.GridPrincipal
        Me.GCabecera.Name = "GCabecera"
        Me.GCabecera.OptionsCustomization.AllowFilter = False
        Me.GCabecera.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GCabecera.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.GCabecera.OptionsView.ShowGroupPanel = False
        '
        'BtSalir
        '
        Me.BtSalir.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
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
        Me.BtSalir.Location = New System.Drawing.Point(613, 319)
        Me.BtSalir.MultiLineIfImageNull = True
        Me.BtSalir.Name = "BtSalir"
        Me.BtSalir.Size = New System.Drawing.Size(110, 82)
        Me.BtSalir.TabIndex = 91
        Me.BtSalir.TabStop = False
        Me.BtSalir.Text = "Salir"
        '
        'BtImprimir
        '
        Me.BtImprimir.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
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
        Me.BtImprimir.Location = New System.Drawing.Point(613, 94)
        Me.BtImprimir.MultiLineIfImageNull = True
        Me.BtImprimir.Name = "BtImprimir"
        Me.BtImprimir.Size = New System.Drawing.Size(110, 82)
        Me.BtImprimir.TabIndex = 90
        Me.BtImprimir.TabStop = False
        Me.BtImprimir.Text = "Imprimir"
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
        Me.BtBuscar.Location = New System.Drawing.Point(613, 0)
        Me.BtBuscar.MultiLineIfImageNull = True
        Me.BtBuscar.Name = "BtBuscar"
        Me.BtBuscar.Size = New System.Drawing.Size(110, 85)
        Me.BtBuscar.TabIndex = 92
        Me.BtBuscar.TabStop = False
        Me.BtBuscar.Text = "Buscar"
        '
        'btSeleccionar
        '
        Me.btSeleccionar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btSeleccionar.Appearance.Options.UseBackColor = True
        Me.btSeleccionar.Appearance.Options.UseFont = True
        Me.btSeleccionar.Appearance.Options.UseTextOptions = True
        Me.btSeleccionar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btSeleccionar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btSeleccionar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btSeleccionar.ImageAutoScale = False
        Me.btSeleccionar.ImageBorderColor = System.Drawing.Color.Blue
        Me.btSeleccionar.ImageButton = Nothing
        Me.btSeleccionar.ImageDrawBorder = False
        Me.btSeleccionar.ImagePadding = 5
        Me.btSeleccionar.Location = New System.Drawing.Point(613, 189)
        Me.btSeleccionar.MultiLineIfImageNull = True
        Me.btSeleccionar.Name = "btSeleccionar"
        Me.btSeleccionar.Size = New System.Drawing.Size(110, 82)
        Me.btSeleccionar.TabIndex = 93
        Me.btSeleccionar.TabStop = False
        Me.btSeleccionar.Text = "Seleccionar"
        '
        'frmReImpresionDoc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(740, 413)
        Me.ControlBox = False
        Me.Controls.Add(Me.btSeleccionar)
        Me.Controls.Add(Me.BtBuscar)
        Me.Controls.Add(Me.BtSalir)
        Me.Controls.Add(Me.BtImprimir)
        Me.Controls.Add(Me.GridPrincipal)
        Me.Controls.Add(Me.PiCaja)
        Me.Controls.Add(Me.PiSerie)
        Me.Controls.Add(Me.txtSerie)
        Me.Controls.Add(Me.lbSeries)
        Me.Controls.Add(Me.txtCaja)
        Me.Controls.Add(Me.lbCaja)
        Me.Controls.Add(Me.lbFacHasta)
        Me.Controls.Add(Me.DEFHasta)
        Me.Controls.Add(Me.lbFacDesde)
        Me.Controls.Add(Me.DEFDesde)
        Me.Controls.Add(Me.lbTicketsHasta)
        Me.Controls.Add(Me.DETHasta)
        Me.Controls.Add(Me.lbTicketsDesde)
        Me.Controls.Add(Me.DETDesde)
        Me.Controls.Add(Me.ckFacturas)
        Me.Controls.Add(Me.ckTickets)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.Name = "frmReImpresionDoc"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmReImpresionDoc"
        CType(Me.ckTickets.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckFacturas.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DETDesde.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DETDesde.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DETHasta.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DETHasta.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DEFHasta.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DEFHasta.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DEFDesde.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DEFDesde.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCaja.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSerie.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiCaja, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiSerie, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridPrincipal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GCabecera, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ckTickets As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ckFacturas As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents DETDesde As TelviZa.Win.Controls.WiCDateEdit
    Friend WithEvents lbTicketsDesde As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbTicketsHasta As DevExpress.XtraEditors.LabelControl
    Friend WithEvents DETHasta As TelviZa.Win.Controls.WiCDateEdit
    Friend WithEvents lbFacHasta As DevExpress.XtraEditors.LabelControl
    Friend WithEvents DEFHasta As TelviZa.Win.Controls.WiCDateEdit
    Friend WithEvents lbFacDesde As DevExpress.XtraEditors.LabelControl
    Friend WithEvents DEFDesde As TelviZa.Win.Controls.WiCDateEdit
    Friend WithEvents lbCaja As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtCaja As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtSerie As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lbSeries As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PiCaja As System.Windows.Forms.PictureBox
    Friend WithEvents PiSerie As System.Windows.Forms.PictureBox
    Friend WithEvents GridPrincipal As DevExpress.XtraGrid.GridControl
    Friend WithEvents GCabecera As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents BtSalir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtImprimir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtBuscar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents btSeleccionar As TelviZa.Win.Controls.WiCPanelButton
End Class
