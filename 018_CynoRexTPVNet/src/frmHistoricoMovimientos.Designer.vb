<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHistoricoMovimientos
    Inherits DevExpress.XtraEditors.XtraForm

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents BtSalir As TelviZa.Win.Controls.WiCPanelButton

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim StyleFormatCondition1 As DevExpress.XtraGrid.StyleFormatCondition = New DevExpress.XtraGrid.StyleFormatCondition()
        Dim StyleFormatCondition2 As DevExpress.XtraGrid.StyleFormatCondition = New DevExpress.XtraGrid.StyleFormatCondition()
        Dim StyleFormatCondition3 As DevExpress.XtraGrid.StyleFormatCondition = New DevExpress.XtraGrid.StyleFormatCondition()
        Me.CStock = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CSalida = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CEntrada = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CTipoMov = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridHistorico = New DevExpress.XtraGrid.GridControl
        Me.GCabecera = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.CFecha = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CDoc = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CReferencia = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CParLotSerie = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CEntradaOSalida = New DevExpress.XtraGrid.Columns.GridColumn
        Me.BtSalir = New TelviZa.Win.Controls.WiCPanelButton
        Me.lbWS = New DevExpress.XtraEditors.LabelControl
        Me.PiWS = New DevExpress.XtraEditors.PictureEdit
        Me.lblFechaInicial = New TelviZa.Win.Controls.WiCLabel
        Me.PiLupa = New System.Windows.Forms.PictureBox
        Me.txtTienda = New TelviZa.Win.Controls.WiCTextEdit
        Me.lbTienda = New TelviZa.Win.Controls.WiCLabel
        Me.BtVerMov = New TelviZa.Win.Controls.WiCPanelButton
        Me.DTFecha = New DevExpress.XtraEditors.DateEdit
        CType(Me.GridHistorico, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GCabecera, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiWS.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiLupa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTienda.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DTFecha.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DTFecha.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CStock
        '
        Me.CStock.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CStock.AppearanceCell.Options.UseFont = True
        Me.CStock.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CStock.AppearanceHeader.Options.UseFont = True
        Me.CStock.Caption = "Stock"
        Me.CStock.FieldName = "Cantidad"
        Me.CStock.Name = "CStock"
        Me.CStock.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.CStock.Visible = True
        Me.CStock.VisibleIndex = 6
        '
        'CSalida
        '
        Me.CSalida.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CSalida.AppearanceCell.Options.UseFont = True
        Me.CSalida.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CSalida.AppearanceHeader.Options.UseFont = True
        Me.CSalida.Caption = "Salida"
        Me.CSalida.FieldName = "Salida"
        Me.CSalida.Name = "CSalida"
        Me.CSalida.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.CSalida.SummaryItem.DisplayFormat = "{0:n2}"
        Me.CSalida.SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.[Sum]
        Me.CSalida.Visible = True
        Me.CSalida.VisibleIndex = 4
        '
        'CEntrada
        '
        Me.CEntrada.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CEntrada.AppearanceCell.Options.UseFont = True
        Me.CEntrada.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CEntrada.AppearanceHeader.Options.UseFont = True
        Me.CEntrada.Caption = "Entrada"
        Me.CEntrada.FieldName = "Entrada"
        Me.CEntrada.Name = "CEntrada"
        Me.CEntrada.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.CEntrada.SummaryItem.DisplayFormat = "{0:n2}"
        Me.CEntrada.SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.[Sum]
        Me.CEntrada.Visible = True
        Me.CEntrada.VisibleIndex = 5
        '
        'CTipoMov
        '
        Me.CTipoMov.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CTipoMov.AppearanceCell.Options.UseFont = True
        Me.CTipoMov.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CTipoMov.AppearanceHeader.Options.UseFont = True
        Me.CTipoMov.Caption = "TipoMov"
        Me.CTipoMov.FieldName = "TipoDeMovimiento"
        Me.CTipoMov.Name = "CTipoMov"
        Me.CTipoMov.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.CTipoMov.Visible = True
        Me.CTipoMov.VisibleIndex = 1
        '
        'GridHistorico
        '
        Me.GridHistorico.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridHistorico.Location = New System.Drawing.Point(12, 60)
        Me.GridHistorico.MainView = Me.GCabecera
        Me.GridHistorico.Name = "GridHistorico"
        Me.GridHistorico.Size = New System.Drawing.Size(622, 497)
        Me.GridHistorico.TabIndex = 7
        Me.GridHistorico.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GCabecera})
        '
        'GCabecera
        '
        Me.GCabecera.ActiveFilterEnabled = False
        Me.GCabecera.Appearance.FooterPanel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GCabecera.Appearance.FooterPanel.Options.UseFont = True
        Me.GCabecera.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.CFecha, Me.CTipoMov, Me.CDoc, Me.CReferencia, Me.CParLotSerie, Me.CEntradaOSalida, Me.CSalida, Me.CEntrada, Me.CStock})
        StyleFormatCondition1.Appearance.ForeColor = System.Drawing.Color.Red
        StyleFormatCondition1.Appearance.Options.UseForeColor = True
        StyleFormatCondition1.Column = Me.CStock
        StyleFormatCondition1.Condition = DevExpress.XtraGrid.FormatConditionEnum.Less
        StyleFormatCondition1.Value1 = "0"
        StyleFormatCondition2.Appearance.ForeColor = System.Drawing.Color.Red
        StyleFormatCondition2.Appearance.Options.UseForeColor = True
        StyleFormatCondition2.Column = Me.CSalida
        StyleFormatCondition2.Condition = DevExpress.XtraGrid.FormatConditionEnum.Less
        StyleFormatCondition2.Value1 = "0"
        StyleFormatCondition3.Appearance.ForeColor = System.Drawing.Color.Red
        StyleFormatCondition3.Appearance.Options.UseForeColor = True
        StyleFormatCondition3.Column = Me.CEntrada
        StyleFormatCondition3.Condition = DevExpress.XtraGrid.FormatConditionEnum.Less
        StyleFormatCondition3.Value1 = "0"
        Me.GCabecera.FormatConditions.AddRange(New DevExpress.XtraGrid.StyleFormatCondition() {StyleFormatCondition1, StyleFormatCondition2, StyleFormatCondition3})
        Me.GCabecera.GridControl = Me.GridHistorico
        Me.GCabecera.Name = "GCabecera"
        Me.GCabecera.OptionsBehavior.Editable = False
        Me.GCabecera.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GCabecera.OptionsView.RowAutoHeight = True
        Me.GCabecera.OptionsView.ShowFooter = True
        Me.GCabecera.OptionsView.ShowGroupPanel = False
        '
        'CFecha
        '
        Me.CFecha.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CFecha.AppearanceCell.Options.UseFont = True
        Me.CFecha.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CFecha.AppearanceHeader.Options.UseFont = True
        Me.CFecha.Caption = "Fecha"
        Me.CFecha.FieldName = "FechaMovimiento"
        Me.CFecha.Name = "CFecha"
        Me.CFecha.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.CFecha.Visible = True
        Me.CFecha.VisibleIndex = 0
        '
        'CDoc
        '
        Me.CDoc.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CDoc.AppearanceCell.Options.UseFont = True
        Me.CDoc.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CDoc.AppearanceHeader.Options.UseFont = True
        Me.CDoc.Caption = "Doc"
        Me.CDoc.FieldName = "NumeroDocumento"
        Me.CDoc.Name = "CDoc"
        Me.CDoc.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.CDoc.Visible = True
        Me.CDoc.VisibleIndex = 2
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
        Me.CReferencia.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.CReferencia.Visible = True
        Me.CReferencia.VisibleIndex = 3
        '
        'CParLotSerie
        '
        Me.CParLotSerie.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CParLotSerie.AppearanceCell.Options.UseFont = True
        Me.CParLotSerie.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CParLotSerie.AppearanceHeader.Options.UseFont = True
        Me.CParLotSerie.Caption = "CodigoParLotSerie"
        Me.CParLotSerie.FieldName = "CodigoParLotSerie"
        Me.CParLotSerie.Name = "CParLotSerie"
        Me.CParLotSerie.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        '
        'CEntradaOSalida
        '
        Me.CEntradaOSalida.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CEntradaOSalida.AppearanceCell.Options.UseFont = True
        Me.CEntradaOSalida.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CEntradaOSalida.AppearanceHeader.Options.UseFont = True
        Me.CEntradaOSalida.Caption = "EntradaOSalida"
        Me.CEntradaOSalida.FieldName = "EntradaOSalida"
        Me.CEntradaOSalida.Name = "CEntradaOSalida"
        Me.CEntradaOSalida.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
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
        Me.BtSalir.Location = New System.Drawing.Point(676, 504)
        Me.BtSalir.MultiLineIfImageNull = True
        Me.BtSalir.Name = "BtSalir"
        Me.BtSalir.Size = New System.Drawing.Size(110, 82)
        Me.BtSalir.TabIndex = 6
        Me.BtSalir.TabStop = False
        Me.BtSalir.Text = "Salir"
        '
        'lbWS
        '
        Me.lbWS.Appearance.Font = New System.Drawing.Font("Century Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbWS.Appearance.Options.UseFont = True
        Me.lbWS.Location = New System.Drawing.Point(588, 570)
        Me.lbWS.Name = "lbWS"
        Me.lbWS.Size = New System.Drawing.Size(31, 16)
        Me.lbWS.TabIndex = 87
        Me.lbWS.Text = "lbWs"
        '
        'PiWS
        '
        Me.PiWS.Location = New System.Drawing.Point(543, 563)
        Me.PiWS.Name = "PiWS"
        Me.PiWS.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PiWS.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Stretch
        Me.PiWS.Size = New System.Drawing.Size(20, 20)
        Me.PiWS.TabIndex = 86
        '
        'lblFechaInicial
        '
        Me.lblFechaInicial.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFechaInicial.Location = New System.Drawing.Point(15, 16)
        Me.lblFechaInicial.Name = "lblFechaInicial"
        Me.lblFechaInicial.Size = New System.Drawing.Size(100, 17)
        Me.lblFechaInicial.TabIndex = 0
        Me.lblFechaInicial.Text = "Fecha Inicial"
        Me.lblFechaInicial.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PiLupa
        '
        Me.PiLupa.Image = Imagenes.General_Desactivado_png
        Me.PiLupa.Location = New System.Drawing.Point(602, 12)
        Me.PiLupa.Name = "PiLupa"
        Me.PiLupa.Size = New System.Drawing.Size(32, 32)
        Me.PiLupa.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupa.TabIndex = 92
        Me.PiLupa.TabStop = False
        '
        'txtTienda
        '
        Me.txtTienda.Control = Nothing
        Me.txtTienda.EnterMoveNextControl = True
        Me.txtTienda.Location = New System.Drawing.Point(308, 12)
        Me.txtTienda.Name = "txtTienda"
        Me.txtTienda.Properties.ActivarMayusculas = False
        Me.txtTienda.Properties.AllowSpaces = True
        Me.txtTienda.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTienda.Properties.Appearance.Options.UseFont = True
        Me.txtTienda.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.Todos
        Me.txtTienda.Properties.HighlightText = True
        Me.txtTienda.Properties.TouchScreenKeyboard = False
        Me.txtTienda.Size = New System.Drawing.Size(288, 24)
        Me.txtTienda.TabIndex = 3
        '
        'lbTienda
        '
        Me.lbTienda.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTienda.Location = New System.Drawing.Point(254, 14)
        Me.lbTienda.Name = "lbTienda"
        Me.lbTienda.Size = New System.Drawing.Size(63, 21)
        Me.lbTienda.TabIndex = 2
        Me.lbTienda.Text = "Tienda"
        Me.lbTienda.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtVerMov
        '
        Me.BtVerMov.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtVerMov.Appearance.Options.UseBackColor = True
        Me.BtVerMov.Appearance.Options.UseFont = True
        Me.BtVerMov.Appearance.Options.UseTextOptions = True
        Me.BtVerMov.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtVerMov.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtVerMov.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtVerMov.ImageAutoScale = False
        Me.BtVerMov.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtVerMov.ImageButton = Nothing
        Me.BtVerMov.ImageDrawBorder = False
        Me.BtVerMov.ImagePadding = 5
        Me.BtVerMov.Location = New System.Drawing.Point(676, 414)
        Me.BtVerMov.MultiLineIfImageNull = True
        Me.BtVerMov.Name = "BtVerMov"
        Me.BtVerMov.Size = New System.Drawing.Size(110, 82)
        Me.BtVerMov.TabIndex = 4
        Me.BtVerMov.TabStop = False
        Me.BtVerMov.Text = "Ver Movimientos"
        '
        'DTFecha
        '
        Me.DTFecha.EditValue = New Date(2013, 2, 14, 17, 33, 26, 888)
        Me.DTFecha.Location = New System.Drawing.Point(117, 12)
        Me.DTFecha.Name = "DTFecha"
        Me.DTFecha.Properties.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.DTFecha.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTFecha.Properties.Appearance.Options.UseFont = True
        Me.DTFecha.Properties.AppearanceDropDown.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DTFecha.Properties.AppearanceDropDown.Options.UseFont = True
        Me.DTFecha.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.DTFecha.Properties.DisplayFormat.FormatString = "dd/MM/yyyy"
        Me.DTFecha.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.DTFecha.Properties.EditFormat.FormatString = "dd/MM/yyyy"
        Me.DTFecha.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        Me.DTFecha.Properties.Mask.EditMask = "dd/MM/yyyy"
        Me.DTFecha.Properties.NullDate = "now"
        Me.DTFecha.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton, New DevExpress.XtraEditors.Controls.EditorButton})
        Me.DTFecha.Size = New System.Drawing.Size(131, 25)
        Me.DTFecha.TabIndex = 1
        '
        'frmHistoricoMovimientos
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.CancelButton = Me.BtSalir
        Me.ClientSize = New System.Drawing.Size(798, 598)
        Me.ControlBox = False
        Me.Controls.Add(Me.DTFecha)
        Me.Controls.Add(Me.BtVerMov)
        Me.Controls.Add(Me.PiLupa)
        Me.Controls.Add(Me.txtTienda)
        Me.Controls.Add(Me.lbTienda)
        Me.Controls.Add(Me.lblFechaInicial)
        Me.Controls.Add(Me.lbWS)
        Me.Controls.Add(Me.PiWS)
        Me.Controls.Add(Me.GridHistorico)
        Me.Controls.Add(Me.BtSalir)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmHistoricoMovimientos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        CType(Me.GridHistorico, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GCabecera, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiWS.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiLupa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTienda.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DTFecha.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DTFecha.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GridHistorico As DevExpress.XtraGrid.GridControl
    Friend WithEvents GCabecera As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents CDoc As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CFecha As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CTipoMov As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CReferencia As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CEntrada As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CParLotSerie As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CStock As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents lbWS As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PiWS As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents lblFechaInicial As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents PiLupa As System.Windows.Forms.PictureBox
    Friend WithEvents txtTienda As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents lbTienda As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents BtVerMov As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents CSalida As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CEntradaOSalida As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents DTFecha As DevExpress.XtraEditors.DateEdit
End Class
