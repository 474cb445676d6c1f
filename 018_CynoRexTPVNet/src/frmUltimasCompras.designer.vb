<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUltimasCompras
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents BtSalir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtTicket As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents GridCompras As DevExpress.XtraGrid.GridControl
    Friend WithEvents GDetalles As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents DArticulo As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents DDescripcion As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents DCantidad As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents DPrecio As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents DDto As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents DImporte As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GCabecera As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents CDoc As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CFecha As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CSerie As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CNumero As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CCantidad As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CImporte As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CTienda As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CCaja As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents DDoc As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents DFecha As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents DSerie As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents DNumero As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents DTienda As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents DCaja As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents DPLS As DevExpress.XtraGrid.Columns.GridColumn
#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim GridLevelNode1 As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode()
        Me.GDetalles = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.DArticulo = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.DDescripcion = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.DCantidad = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.DPrecio = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.DDto = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.DImporte = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.DDoc = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.DFecha = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.DSerie = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.DNumero = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.DTienda = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.DCaja = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.DPLS = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridCompras = New DevExpress.XtraGrid.GridControl()
        Me.GCabecera = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.CDoc = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CFecha = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CSerie = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CNumero = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CCantidad = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CImporte = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CTienda = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CCaja = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.BtSalir = New TelviZa.Win.Controls.WiCPanelButton()
        Me.BtTicket = New TelviZa.Win.Controls.WiCPanelButton()
        Me.lbWS = New DevExpress.XtraEditors.LabelControl()
        Me.PiWS = New DevExpress.XtraEditors.PictureEdit()
        CType(Me.GDetalles, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridCompras, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GCabecera, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiWS.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GDetalles
        '
        Me.GDetalles.ActiveFilterEnabled = False
        Me.GDetalles.Appearance.Row.BackColor = System.Drawing.Color.LightCyan
        Me.GDetalles.Appearance.Row.Options.UseBackColor = True
        Me.GDetalles.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.DArticulo, Me.DDescripcion, Me.DCantidad, Me.DPrecio, Me.DDto, Me.DImporte, Me.DDoc, Me.DFecha, Me.DSerie, Me.DNumero, Me.DTienda, Me.DCaja, Me.DPLS})
        Me.GDetalles.GridControl = Me.GridCompras
        Me.GDetalles.Name = "GDetalles"
        Me.GDetalles.OptionsCustomization.AllowFilter = False
        Me.GDetalles.OptionsDetail.AllowZoomDetail = False
        Me.GDetalles.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GDetalles.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.GDetalles.OptionsView.ShowGroupPanel = False
        Me.GDetalles.VertScrollVisibility = DevExpress.XtraGrid.Views.Base.ScrollVisibility.Never
        '
        'DArticulo
        '
        Me.DArticulo.AppearanceHeader.Options.UseTextOptions = True
        Me.DArticulo.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.DArticulo.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.DArticulo.Caption = "Artículo"
        Me.DArticulo.FieldName = "Articulo"
        Me.DArticulo.Name = "DArticulo"
        Me.DArticulo.OptionsColumn.AllowEdit = False
        Me.DArticulo.Visible = True
        Me.DArticulo.VisibleIndex = 0
        '
        'DDescripcion
        '
        Me.DDescripcion.AppearanceHeader.Options.UseTextOptions = True
        Me.DDescripcion.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.DDescripcion.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.DDescripcion.Caption = "Descripcion"
        Me.DDescripcion.FieldName = "Descripcion"
        Me.DDescripcion.Name = "DDescripcion"
        Me.DDescripcion.OptionsColumn.AllowEdit = False
        Me.DDescripcion.Visible = True
        Me.DDescripcion.VisibleIndex = 1
        '
        'DCantidad
        '
        Me.DCantidad.AppearanceHeader.Options.UseTextOptions = True
        Me.DCantidad.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.DCantidad.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.DCantidad.Caption = "Cantidad"
        Me.DCantidad.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.DCantidad.FieldName = "Cantidad"
        Me.DCantidad.Name = "DCantidad"
        Me.DCantidad.OptionsColumn.AllowEdit = False
        Me.DCantidad.Visible = True
        Me.DCantidad.VisibleIndex = 2
        '
        'DPrecio
        '
        Me.DPrecio.AppearanceHeader.Options.UseTextOptions = True
        Me.DPrecio.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.DPrecio.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.DPrecio.Caption = "Precio"
        Me.DPrecio.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.DPrecio.FieldName = "Precio"
        Me.DPrecio.Name = "DPrecio"
        Me.DPrecio.OptionsColumn.AllowEdit = False
        Me.DPrecio.Visible = True
        Me.DPrecio.VisibleIndex = 3
        '
        'DDto
        '
        Me.DDto.AppearanceHeader.Options.UseTextOptions = True
        Me.DDto.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.DDto.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.DDto.Caption = "Dto."
        Me.DDto.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.DDto.FieldName = "Dto"
        Me.DDto.Name = "DDto"
        Me.DDto.OptionsColumn.AllowEdit = False
        Me.DDto.Visible = True
        Me.DDto.VisibleIndex = 4
        '
        'DImporte
        '
        Me.DImporte.AppearanceHeader.Options.UseTextOptions = True
        Me.DImporte.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.DImporte.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.DImporte.Caption = "Importe"
        Me.DImporte.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.DImporte.FieldName = "Importe"
        Me.DImporte.Name = "DImporte"
        Me.DImporte.OptionsColumn.AllowEdit = False
        Me.DImporte.Visible = True
        Me.DImporte.VisibleIndex = 5
        '
        'DDoc
        '
        Me.DDoc.Caption = "Doc"
        Me.DDoc.FieldName = "Doc"
        Me.DDoc.Name = "DDoc"
        Me.DDoc.Visible = True
        Me.DDoc.VisibleIndex = 6
        '
        'DFecha
        '
        Me.DFecha.Caption = "Fecha"
        Me.DFecha.FieldName = "Fecha"
        Me.DFecha.Name = "DFecha"
        Me.DFecha.Visible = True
        Me.DFecha.VisibleIndex = 7
        '
        'DSerie
        '
        Me.DSerie.Caption = "Serie"
        Me.DSerie.FieldName = "Serie"
        Me.DSerie.Name = "DSerie"
        Me.DSerie.Visible = True
        Me.DSerie.VisibleIndex = 8
        '
        'DNumero
        '
        Me.DNumero.Caption = "Numero"
        Me.DNumero.FieldName = "Numero"
        Me.DNumero.Name = "DNumero"
        Me.DNumero.Visible = True
        Me.DNumero.VisibleIndex = 9
        '
        'DTienda
        '
        Me.DTienda.Caption = "Tienda"
        Me.DTienda.FieldName = "Tienda"
        Me.DTienda.Name = "DTienda"
        Me.DTienda.Visible = True
        Me.DTienda.VisibleIndex = 10
        '
        'DCaja
        '
        Me.DCaja.Caption = "Caja"
        Me.DCaja.FieldName = "Caja"
        Me.DCaja.Name = "DCaja"
        Me.DCaja.Visible = True
        Me.DCaja.VisibleIndex = 11
        '
        'DPLS
        '
        Me.DPLS.Caption = "PLS"
        Me.DPLS.FieldName = "PLS"
        Me.DPLS.Name = "DPLS"
        Me.DPLS.OptionsColumn.AllowEdit = False
        Me.DPLS.Visible = True
        Me.DPLS.VisibleIndex = 12
        '
        'GridCompras
        '
        GridLevelNode1.LevelTemplate = Me.GDetalles
        GridLevelNode1.RelationName = "Detalles"
        Me.GridCompras.LevelTree.Nodes.AddRange(New DevExpress.XtraGrid.GridLevelNode() {GridLevelNode1})
        Me.GridCompras.Location = New System.Drawing.Point(12, 12)
        Me.GridCompras.MainView = Me.GCabecera
        Me.GridCompras.Name = "GridCompras"
        Me.GridCompras.Size = New System.Drawing.Size(555, 416)
        Me.GridCompras.TabIndex = 72
        Me.GridCompras.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GCabecera, Me.GDetalles})
        '
        'GCabecera
        '
        Me.GCabecera.ActiveFilterEnabled = False
        Me.GCabecera.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.CDoc, Me.CFecha, Me.CSerie, Me.CNumero, Me.CCantidad, Me.CImporte, Me.CTienda, Me.CCaja})
        Me.GCabecera.GridControl = Me.GridCompras
        Me.GCabecera.Name = "GCabecera"
        Me.GCabecera.OptionsBehavior.Editable = False
        Me.GCabecera.OptionsCustomization.AllowFilter = False
        Me.GCabecera.OptionsDetail.AllowZoomDetail = False
        Me.GCabecera.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GCabecera.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.GCabecera.OptionsView.ShowGroupPanel = False
        '
        'CDoc
        '
        Me.CDoc.Caption = "Doc"
        Me.CDoc.FieldName = "Doc"
        Me.CDoc.Name = "CDoc"
        Me.CDoc.Visible = True
        Me.CDoc.VisibleIndex = 0
        '
        'CFecha
        '
        Me.CFecha.Caption = "Fecha"
        Me.CFecha.FieldName = "Fecha"
        Me.CFecha.Name = "CFecha"
        Me.CFecha.Visible = True
        Me.CFecha.VisibleIndex = 1
        '
        'CSerie
        '
        Me.CSerie.Caption = "Serie"
        Me.CSerie.FieldName = "Serie"
        Me.CSerie.Name = "CSerie"
        Me.CSerie.Visible = True
        Me.CSerie.VisibleIndex = 2
        '
        'CNumero
        '
        Me.CNumero.Caption = "Numero"
        Me.CNumero.FieldName = "Numero"
        Me.CNumero.Name = "CNumero"
        Me.CNumero.Visible = True
        Me.CNumero.VisibleIndex = 3
        '
        'CCantidad
        '
        Me.CCantidad.Caption = "Cantidad"
        Me.CCantidad.FieldName = "Cantidad"
        Me.CCantidad.Name = "CCantidad"
        Me.CCantidad.Visible = True
        Me.CCantidad.VisibleIndex = 4
        '
        'CImporte
        '
        Me.CImporte.Caption = "Importe"
        Me.CImporte.FieldName = "Importe"
        Me.CImporte.Name = "CImporte"
        Me.CImporte.Visible = True
        Me.CImporte.VisibleIndex = 5
        '
        'CTienda
        '
        Me.CTienda.Caption = "Tienda"
        Me.CTienda.FieldName = "Tienda"
        Me.CTienda.Name = "CTienda"
        Me.CTienda.Visible = True
        Me.CTienda.VisibleIndex = 6
        '
        'CCaja
        '
        Me.CCaja.Caption = "Caja"
        Me.CCaja.FieldName = "Caja"
        Me.CCaja.Name = "CCaja"
        Me.CCaja.Visible = True
        Me.CCaja.VisibleIndex = 7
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
        Me.BtSalir.Location = New System.Drawing.Point(573, 358)
        Me.BtSalir.MultiLineIfImageNull = True
        Me.BtSalir.Name = "BtSalir"
        Me.BtSalir.Size = New System.Drawing.Size(110, 70)
        Me.BtSalir.TabIndex = 71
        Me.BtSalir.TabStop = False
        Me.BtSalir.Text = "Salir"
        '
        'BtTicket
        '
        Me.BtTicket.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtTicket.Appearance.Options.UseBackColor = True
        Me.BtTicket.Appearance.Options.UseFont = True
        Me.BtTicket.Appearance.Options.UseTextOptions = True
        Me.BtTicket.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtTicket.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtTicket.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtTicket.ImageAutoScale = False
        Me.BtTicket.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtTicket.ImageButton = Nothing
        Me.BtTicket.ImageDrawBorder = False
        Me.BtTicket.ImagePadding = 5
        Me.BtTicket.Location = New System.Drawing.Point(573, 259)
        Me.BtTicket.MultiLineIfImageNull = True
        Me.BtTicket.Name = "BtTicket"
        Me.BtTicket.Size = New System.Drawing.Size(110, 70)
        Me.BtTicket.TabIndex = 70
        Me.BtTicket.TabStop = False
        Me.BtTicket.Text = "Ver ticket"
        '
        'lbWS
        '
        Me.lbWS.Appearance.Font = New System.Drawing.Font("Century Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbWS.Appearance.Options.UseFont = True
        Me.lbWS.Location = New System.Drawing.Point(454, 445)
        Me.lbWS.Name = "lbWS"
        Me.lbWS.Size = New System.Drawing.Size(31, 16)
        Me.lbWS.TabIndex = 87
        Me.lbWS.Text = "lbWs"
        '
        'PiWS
        '
        Me.PiWS.Location = New System.Drawing.Point(409, 438)
        Me.PiWS.Name = "PiWS"
        Me.PiWS.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Default
        Me.PiWS.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Stretch
        Me.PiWS.Size = New System.Drawing.Size(20, 20)
        Me.PiWS.TabIndex = 86
        '
        'frmUltimasCompras
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.CancelButton = Me.BtSalir
        Me.ClientSize = New System.Drawing.Size(695, 473)
        Me.ControlBox = False
        Me.Controls.Add(Me.lbWS)
        Me.Controls.Add(Me.PiWS)
        Me.Controls.Add(Me.GridCompras)
        Me.Controls.Add(Me.BtSalir)
        Me.Controls.Add(Me.BtTicket)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUltimasCompras"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        CType(Me.GDetalles, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridCompras, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GCabecera, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiWS.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbWS As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PiWS As DevExpress.XtraEditors.PictureEdit

#End Region

End Class
