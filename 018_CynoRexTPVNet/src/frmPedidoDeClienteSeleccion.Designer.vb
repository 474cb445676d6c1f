Imports TelviZa.Win.Controls
Partial Class frmPedidoDeClienteSeleccion
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim LevelNode5 As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode
        Me.GDetalles = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.CArticulo = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CDesc = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CCantidad = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CCantidadPte = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CCantidadServida = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CCantidadReservada = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CPrecio = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CDto = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CImporte = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CAlmacen = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GC = New DevExpress.XtraGrid.GridControl
        Me.GCabecera = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.CAño = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CSerie = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CNumero = New DevExpress.XtraGrid.Columns.GridColumn
        Me.Codigo = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CFechaPed = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CFechaEnt = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CNombre = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CTotal = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CACuenta = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CPendiente = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CObs = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CodigoDeCliente = New DevExpress.XtraGrid.Columns.GridColumn
        Me.Vendedor = New DevExpress.XtraGrid.Columns.GridColumn
        Me.FormaDePago = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CSituacion = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CModista = New DevExpress.XtraGrid.Columns.GridColumn
        Me.BtSalir = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtImprimir = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnlBotones = New TelviZa.Win.Controls.WiCPanel
        Me.BtAceptar = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtAlbaran = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtGenerar = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtBorrar = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtSiguiente = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtAnterior = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtEditar = New TelviZa.Win.Controls.WiCPanelButton
        Me.lbWS = New DevExpress.XtraEditors.LabelControl
        Me.PiWS = New DevExpress.XtraEditors.PictureEdit
        CType(Me.GDetalles, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GCabecera, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBotones.SuspendLayout()
        CType(Me.PiWS.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GDetalles
        '
        Me.GDetalles.ActiveFilterEnabled = False
        Me.GDetalles.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.CArticulo, Me.CDesc, Me.CCantidad, Me.CCantidadPte, Me.CCantidadServida, Me.CCantidadReservada, Me.CPrecio, Me.CDto, Me.CImporte, Me.CAlmacen})
        Me.GDetalles.GridControl = Me.GC
        Me.GDetalles.Name = "GDetalles"
        Me.GDetalles.OptionsCustomization.AllowFilter = False
        Me.GDetalles.OptionsDetail.AllowZoomDetail = False
        Me.GDetalles.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GDetalles.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.GDetalles.OptionsView.ShowGroupPanel = False
        '
        'CArticulo
        '
        Me.CArticulo.AppearanceHeader.Options.UseTextOptions = True
        Me.CArticulo.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.CArticulo.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.CArticulo.Caption = "Artículo"
        Me.CArticulo.FieldName = "CodigoDeArticulo"
        Me.CArticulo.Name = "CArticulo"
        Me.CArticulo.OptionsColumn.AllowEdit = False
        Me.CArticulo.Visible = True
        Me.CArticulo.VisibleIndex = 0
        '
        'CDesc
        '
        Me.CDesc.AppearanceHeader.Options.UseTextOptions = True
        Me.CDesc.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.CDesc.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.CDesc.Caption = "Descripcion"
        Me.CDesc.FieldName = "Descripcion"
        Me.CDesc.Name = "CDesc"
        Me.CDesc.OptionsColumn.AllowEdit = False
        Me.CDesc.Visible = True
        Me.CDesc.VisibleIndex = 1
        '
        'CCantidad
        '
        Me.CCantidad.AppearanceHeader.Options.UseTextOptions = True
        Me.CCantidad.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.CCantidad.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.CCantidad.Caption = "Cantidad"
        Me.CCantidad.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.CCantidad.FieldName = "Cantidad"
        Me.CCantidad.Name = "CCantidad"
        Me.CCantidad.OptionsColumn.AllowEdit = False
        Me.CCantidad.Visible = True
        Me.CCantidad.VisibleIndex = 2
        '
        'CCantidadPte
        '
        Me.CCantidadPte.AppearanceHeader.Options.UseTextOptions = True
        Me.CCantidadPte.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.CCantidadPte.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.CCantidadPte.Caption = "Pte. Servir"
        Me.CCantidadPte.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.CCantidadPte.FieldName = "CantidadPteServir"
        Me.CCantidadPte.Name = "CCantidadPte"
        Me.CCantidadPte.OptionsColumn.AllowEdit = False
        Me.CCantidadPte.Visible = True
        Me.CCantidadPte.VisibleIndex = 3
        '
        'CCantidadServida
        '
        Me.CCantidadServida.AppearanceHeader.Options.UseTextOptions = True
        Me.CCantidadServida.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.CCantidadServida.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.CCantidadServida.Caption = "Servida"
        Me.CCantidadServida.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.CCantidadServida.FieldName = "CantidadServida"
        Me.CCantidadServida.Name = "CCantidadServida"
        Me.CCantidadServida.OptionsColumn.AllowEdit = False
        Me.CCantidadServida.Visible = True
        Me.CCantidadServida.VisibleIndex = 4
        '
        'CCantidadReservada
        '
        Me.CCantidadReservada.Caption = "Reservado"
        Me.CCantidadReservada.FieldName = "CantidadReservada"
        Me.CCantidadReservada.Name = "CCantidadReservada"
        Me.CCantidadReservada.OptionsColumn.AllowEdit = False
        Me.CCantidadReservada.Visible = True
        Me.CCantidadReservada.VisibleIndex = 5
        '
        'CPrecio
        '
        Me.CPrecio.AppearanceHeader.Options.UseTextOptions = True
        Me.CPrecio.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.CPrecio.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.CPrecio.Caption = "Precio"
        Me.CPrecio.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.CPrecio.FieldName = "PrecioVenta"
        Me.CPrecio.Name = "CPrecio"
        Me.CPrecio.OptionsColumn.AllowEdit = False
        Me.CPrecio.Visible = True
        Me.CPrecio.VisibleIndex = 6
        '
        'CDto
        '
        Me.CDto.AppearanceHeader.Options.UseTextOptions = True
        Me.CDto.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.CDto.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.CDto.Caption = "Dto."
        Me.CDto.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.CDto.FieldName = "PorDescuento"
        Me.CDto.Name = "CDto"
        Me.CDto.OptionsColumn.AllowEdit = False
        Me.CDto.Visible = True
        Me.CDto.VisibleIndex = 7
        '
        'CImporte
        '
        Me.CImporte.AppearanceHeader.Options.UseTextOptions = True
        Me.CImporte.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.CImporte.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.CImporte.Caption = "Importe"
        Me.CImporte.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.CImporte.FieldName = "Importe"
        Me.CImporte.Name = "CImporte"
        Me.CImporte.OptionsColumn.AllowEdit = False
        Me.CImporte.Visible = True
        Me.CImporte.VisibleIndex = 8
        '
        'CAlmacen
        '
        Me.CAlmacen.Caption = "Almacen"
        Me.CAlmacen.FieldName = "Almacen"
        Me.CAlmacen.Name = "CAlmacen"
        Me.CAlmacen.OptionsColumn.AllowEdit = False
        Me.CAlmacen.Visible = True
        Me.CAlmacen.VisibleIndex = 9
        '
        'GC
        '
        LevelNode5.LevelTemplate = Me.GDetalles
        LevelNode5.RelationName = "Detalles"
        Me.GC.LevelTree.Nodes.AddRange(New DevExpress.XtraGrid.GridLevelNode() {LevelNode5})
        Me.GC.Location = New System.Drawing.Point(8, 12)
        Me.GC.MainView = Me.GCabecera
        Me.GC.Name = "GC"
        Me.GC.Size = New System.Drawing.Size(648, 615)
        Me.GC.TabIndex = 8
        Me.GC.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GCabecera, Me.GDetalles})
        '
        'GCabecera
        '
        Me.GCabecera.ActiveFilterEnabled = False
        Me.GCabecera.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.CAño, Me.CSerie, Me.CNumero, Me.Codigo, Me.CFechaPed, Me.CFechaEnt, Me.CNombre, Me.CTotal, Me.CACuenta, Me.CPendiente, Me.CObs, Me.CodigoDeCliente, Me.Vendedor, Me.FormaDePago, Me.CSituacion, Me.CModista})
        Me.GCabecera.GridControl = Me.GC
        Me.GCabecera.Name = "GCabecera"
        Me.GCabecera.OptionsCustomization.AllowFilter = False
        Me.GCabecera.OptionsDetail.AllowZoomDetail = False
        Me.GCabecera.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GCabecera.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.GCabecera.OptionsView.ShowGroupPanel = False
        '
        'CAño
        '
        Me.CAño.AppearanceCell.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.CAño.AppearanceCell.BackColor2 = System.Drawing.Color.White
        Me.CAño.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CAño.AppearanceCell.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.CAño.AppearanceCell.Options.UseBackColor = True
        Me.CAño.AppearanceCell.Options.UseFont = True
        Me.CAño.AppearanceHeader.Options.UseTextOptions = True
        Me.CAño.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.CAño.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.CAño.Caption = "Año"
        Me.CAño.FieldName = "Año"
        Me.CAño.Name = "CAño"
        Me.CAño.OptionsColumn.AllowEdit = False
        '
        'CSerie
        '
        Me.CSerie.AppearanceCell.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.CSerie.AppearanceCell.BackColor2 = System.Drawing.Color.White
        Me.CSerie.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CSerie.AppearanceCell.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.CSerie.AppearanceCell.Options.UseBackColor = True
        Me.CSerie.AppearanceCell.Options.UseFont = True
        Me.CSerie.Caption = "Serie"
        Me.CSerie.FieldName = "Serie"
        Me.CSerie.Name = "CSerie"
        Me.CSerie.OptionsColumn.AllowEdit = False
        '
        'CNumero
        '
        Me.CNumero.AppearanceCell.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.CNumero.AppearanceCell.BackColor2 = System.Drawing.Color.White
        Me.CNumero.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CNumero.AppearanceCell.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.CNumero.AppearanceCell.Options.UseBackColor = True
        Me.CNumero.AppearanceCell.Options.UseFont = True
        Me.CNumero.Caption = "Numero"
        Me.CNumero.FieldName = "Numero"
        Me.CNumero.Name = "CNumero"
        Me.CNumero.OptionsColumn.AllowEdit = False
        '
        'Codigo
        '
        Me.Codigo.AppearanceCell.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.Codigo.AppearanceCell.BackColor2 = System.Drawing.Color.White
        Me.Codigo.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Codigo.AppearanceCell.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Codigo.AppearanceCell.Options.UseBackColor = True
        Me.Codigo.AppearanceCell.Options.UseFont = True
        Me.Codigo.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Codigo.AppearanceHeader.Options.UseFont = True
        Me.Codigo.AppearanceHeader.Options.UseTextOptions = True
        Me.Codigo.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.Codigo.Caption = "Pedido"
        Me.Codigo.FieldName = "Codigo"
        Me.Codigo.Name = "Codigo"
        Me.Codigo.OptionsColumn.AllowEdit = False
        Me.Codigo.Visible = True
        Me.Codigo.VisibleIndex = 0
        '
        'CFechaPed
        '
        Me.CFechaPed.AppearanceCell.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.CFechaPed.AppearanceCell.BackColor2 = System.Drawing.Color.White
        Me.CFechaPed.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CFechaPed.AppearanceCell.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.CFechaPed.AppearanceCell.Options.UseBackColor = True
        Me.CFechaPed.AppearanceCell.Options.UseFont = True
        Me.CFechaPed.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CFechaPed.AppearanceHeader.Options.UseFont = True
        Me.CFechaPed.AppearanceHeader.Options.UseTextOptions = True
        Me.CFechaPed.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.CFechaPed.Caption = "Fecha Pedido"
        Me.CFechaPed.FieldName = "FechaDocumento"
        Me.CFechaPed.Name = "CFechaPed"
        Me.CFechaPed.OptionsColumn.AllowEdit = False
        Me.CFechaPed.Visible = True
        Me.CFechaPed.VisibleIndex = 1
        '
        'CFechaEnt
        '
        Me.CFechaEnt.AppearanceCell.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.CFechaEnt.AppearanceCell.BackColor2 = System.Drawing.Color.White
        Me.CFechaEnt.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CFechaEnt.AppearanceCell.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.CFechaEnt.AppearanceCell.Options.UseBackColor = True
        Me.CFechaEnt.AppearanceCell.Options.UseFont = True
        Me.CFechaEnt.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CFechaEnt.AppearanceHeader.Options.UseFont = True
        Me.CFechaEnt.AppearanceHeader.Options.UseTextOptions = True
        Me.CFechaEnt.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.CFechaEnt.Caption = "Fecha Entrega"
        Me.CFechaEnt.FieldName = "FechaEntrega"
        Me.CFechaEnt.Name = "CFechaEnt"
        Me.CFechaEnt.OptionsColumn.AllowEdit = False
        Me.CFechaEnt.Visible = True
        Me.CFechaEnt.VisibleIndex = 2
        '
        'CNombre
        '
        Me.CNombre.AppearanceCell.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.CNombre.AppearanceCell.BackColor2 = System.Drawing.Color.White
        Me.CNombre.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CNombre.AppearanceCell.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.CNombre.AppearanceCell.Options.UseBackColor = True
        Me.CNombre.AppearanceCell.Options.UseFont = True
        Me.CNombre.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CNombre.AppearanceHeader.Options.UseFont = True
        Me.CNombre.AppearanceHeader.Options.UseTextOptions = True
        Me.CNombre.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.CNombre.Caption = "Nombre"
        Me.CNombre.FieldName = "Nombre"
        Me.CNombre.Name = "CNombre"
        Me.CNombre.OptionsColumn.AllowEdit = False
        Me.CNombre.Visible = True
        Me.CNombre.VisibleIndex = 3
        '
        'CTotal
        '
        Me.CTotal.AppearanceCell.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.CTotal.AppearanceCell.BackColor2 = System.Drawing.Color.White
        Me.CTotal.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CTotal.AppearanceCell.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.CTotal.AppearanceCell.Options.UseBackColor = True
        Me.CTotal.AppearanceCell.Options.UseFont = True
        Me.CTotal.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CTotal.AppearanceHeader.Options.UseFont = True
        Me.CTotal.AppearanceHeader.Options.UseTextOptions = True
        Me.CTotal.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.CTotal.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.CTotal.Caption = "Total"
        Me.CTotal.FieldName = "Total"
        Me.CTotal.Name = "CTotal"
        Me.CTotal.OptionsColumn.AllowEdit = False
        Me.CTotal.Visible = True
        Me.CTotal.VisibleIndex = 4
        '
        'CACuenta
        '
        Me.CACuenta.AppearanceCell.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.CACuenta.AppearanceCell.BackColor2 = System.Drawing.Color.White
        Me.CACuenta.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CACuenta.AppearanceCell.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.CACuenta.AppearanceCell.Options.UseBackColor = True
        Me.CACuenta.AppearanceCell.Options.UseFont = True
        Me.CACuenta.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CACuenta.AppearanceHeader.Options.UseFont = True
        Me.CACuenta.AppearanceHeader.Options.UseTextOptions = True
        Me.CACuenta.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.CACuenta.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.CACuenta.Caption = "A cuenta"
        Me.CACuenta.FieldName = "EntregaACuenta"
        Me.CACuenta.Name = "CACuenta"
        Me.CACuenta.OptionsColumn.AllowEdit = False
        Me.CACuenta.Visible = True
        Me.CACuenta.VisibleIndex = 5
        '
        'CPendiente
        '
        Me.CPendiente.AppearanceCell.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.CPendiente.AppearanceCell.BackColor2 = System.Drawing.Color.White
        Me.CPendiente.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CPendiente.AppearanceCell.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.CPendiente.AppearanceCell.Options.UseBackColor = True
        Me.CPendiente.AppearanceCell.Options.UseFont = True
        Me.CPendiente.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CPendiente.AppearanceHeader.Options.UseFont = True
        Me.CPendiente.AppearanceHeader.Options.UseTextOptions = True
        Me.CPendiente.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.CPendiente.Caption = "Pendiente"
        Me.CPendiente.FieldName = "Pendiente"
        Me.CPendiente.Name = "CPendiente"
        Me.CPendiente.OptionsColumn.AllowEdit = False
        Me.CPendiente.UnboundType = DevExpress.Data.UnboundColumnType.[Decimal]
        '
        'CObs
        '
        Me.CObs.AppearanceCell.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.CObs.AppearanceCell.BackColor2 = System.Drawing.Color.White
        Me.CObs.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.CObs.AppearanceCell.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.CObs.AppearanceCell.Options.UseBackColor = True
        Me.CObs.AppearanceCell.Options.UseFont = True
        Me.CObs.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CObs.AppearanceHeader.Options.UseFont = True
        Me.CObs.AppearanceHeader.Options.UseTextOptions = True
        Me.CObs.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.CObs.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.CObs.Caption = "Observaciones"
        Me.CObs.FieldName = "Observaciones"
        Me.CObs.Name = "CObs"
        Me.CObs.OptionsColumn.AllowEdit = False
        '
        'CodigoDeCliente
        '
        Me.CodigoDeCliente.AppearanceCell.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.CodigoDeCliente.AppearanceCell.BackColor2 = System.Drawing.Color.White
        Me.CodigoDeCliente.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodigoDeCliente.AppearanceCell.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.CodigoDeCliente.AppearanceCell.Options.UseBackColor = True
        Me.CodigoDeCliente.AppearanceCell.Options.UseFont = True
        Me.CodigoDeCliente.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CodigoDeCliente.AppearanceHeader.Options.UseFont = True
        Me.CodigoDeCliente.Caption = "Cliente"
        Me.CodigoDeCliente.FieldName = "CodigoDeCliente"
        Me.CodigoDeCliente.Name = "CodigoDeCliente"
        Me.CodigoDeCliente.OptionsColumn.AllowEdit = False
        '
        'Vendedor
        '
        Me.Vendedor.AppearanceCell.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.Vendedor.AppearanceCell.BackColor2 = System.Drawing.Color.White
        Me.Vendedor.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Vendedor.AppearanceCell.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Vendedor.AppearanceCell.Options.UseBackColor = True
        Me.Vendedor.AppearanceCell.Options.UseFont = True
        Me.Vendedor.Caption = "Vendedor"
        Me.Vendedor.FieldName = "Vendedor"
        Me.Vendedor.Name = "Vendedor"
        Me.Vendedor.OptionsColumn.AllowEdit = False
        '
        'FormaDePago
        '
        Me.FormaDePago.AppearanceCell.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.FormaDePago.AppearanceCell.BackColor2 = System.Drawing.Color.White
        Me.FormaDePago.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormaDePago.AppearanceCell.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.FormaDePago.AppearanceCell.Options.UseBackColor = True
        Me.FormaDePago.AppearanceCell.Options.UseFont = True
        Me.FormaDePago.Caption = "FormaPago"
        Me.FormaDePago.FieldName = "FormaDePago"
        Me.FormaDePago.Name = "FormaDePago"
        Me.FormaDePago.OptionsColumn.AllowEdit = False
        '
        'CSituacion
        '
        Me.CSituacion.AppearanceCell.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.CSituacion.AppearanceCell.BackColor2 = System.Drawing.Color.White
        Me.CSituacion.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CSituacion.AppearanceCell.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.CSituacion.AppearanceCell.Options.UseBackColor = True
        Me.CSituacion.AppearanceCell.Options.UseFont = True
        Me.CSituacion.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CSituacion.AppearanceHeader.Options.UseFont = True
        Me.CSituacion.AppearanceHeader.Options.UseTextOptions = True
        Me.CSituacion.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.CSituacion.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.CSituacion.Caption = "Situacion"
        Me.CSituacion.FieldName = "Situacion"
        Me.CSituacion.Name = "CSituacion"
        Me.CSituacion.OptionsColumn.AllowEdit = False
        Me.CSituacion.Visible = True
        Me.CSituacion.VisibleIndex = 6
        '
        'CModista
        '
        Me.CModista.AppearanceCell.BackColor = System.Drawing.Color.FromArgb(CType(CType(216, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.CModista.AppearanceCell.BackColor2 = System.Drawing.Color.White
        Me.CModista.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CModista.AppearanceCell.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.CModista.AppearanceCell.Options.UseBackColor = True
        Me.CModista.AppearanceCell.Options.UseFont = True
        Me.CModista.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CModista.AppearanceHeader.Options.UseFont = True
        Me.CModista.Caption = "Modista"
        Me.CModista.FieldName = "Modista"
        Me.CModista.Name = "CModista"
        Me.CModista.OptionsColumn.AllowEdit = False
        Me.CModista.Visible = True
        Me.CModista.VisibleIndex = 7
        '
        'BtSalir
        '
        Me.BtSalir.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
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
        Me.BtSalir.Location = New System.Drawing.Point(4, 560)
        Me.BtSalir.MultiLineIfImageNull = True
        Me.BtSalir.Name = "BtSalir"
        Me.BtSalir.ShowToolTips = False
        Me.BtSalir.Size = New System.Drawing.Size(110, 55)
        Me.BtSalir.TabIndex = 60
        Me.BtSalir.TabStop = False
        Me.BtSalir.Text = "Salir"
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
        Me.BtImprimir.Location = New System.Drawing.Point(4, 0)
        Me.BtImprimir.MultiLineIfImageNull = True
        Me.BtImprimir.Name = "BtImprimir"
        Me.BtImprimir.ShowToolTips = False
        Me.BtImprimir.Size = New System.Drawing.Size(110, 55)
        Me.BtImprimir.TabIndex = 53
        Me.BtImprimir.TabStop = False
        Me.BtImprimir.Text = "Imprimir"
        '
        'pnlBotones
        '
        Me.pnlBotones.Controls.Add(Me.BtAceptar)
        Me.pnlBotones.Controls.Add(Me.BtAlbaran)
        Me.pnlBotones.Controls.Add(Me.BtGenerar)
        Me.pnlBotones.Controls.Add(Me.BtBorrar)
        Me.pnlBotones.Controls.Add(Me.BtSiguiente)
        Me.pnlBotones.Controls.Add(Me.BtAnterior)
        Me.pnlBotones.Controls.Add(Me.BtEditar)
        Me.pnlBotones.Controls.Add(Me.BtSalir)
        Me.pnlBotones.Controls.Add(Me.BtImprimir)
        Me.pnlBotones.Location = New System.Drawing.Point(664, 9)
        Me.pnlBotones.Name = "pnlBotones"
        Me.pnlBotones.Size = New System.Drawing.Size(120, 619)
        Me.pnlBotones.TabIndex = 5
        '
        'BtAceptar
        '
        Me.BtAceptar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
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
        Me.BtAceptar.Location = New System.Drawing.Point(4, 499)
        Me.BtAceptar.MultiLineIfImageNull = True
        Me.BtAceptar.Name = "BtAceptar"
        Me.BtAceptar.ShowToolTips = False
        Me.BtAceptar.Size = New System.Drawing.Size(110, 55)
        Me.BtAceptar.TabIndex = 62
        Me.BtAceptar.TabStop = False
        Me.BtAceptar.Text = "Aceptar"
        '
        'BtAlbaran
        '
        Me.BtAlbaran.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtAlbaran.Appearance.Options.UseBackColor = True
        Me.BtAlbaran.Appearance.Options.UseFont = True
        Me.BtAlbaran.Appearance.Options.UseTextOptions = True
        Me.BtAlbaran.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtAlbaran.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtAlbaran.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtAlbaran.ImageAutoScale = False
        Me.BtAlbaran.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtAlbaran.ImageButton = Nothing
        Me.BtAlbaran.ImageDrawBorder = False
        Me.BtAlbaran.ImagePadding = 5
        Me.BtAlbaran.Location = New System.Drawing.Point(4, 372)
        Me.BtAlbaran.MultiLineIfImageNull = True
        Me.BtAlbaran.Name = "BtAlbaran"
        Me.BtAlbaran.ShowToolTips = False
        Me.BtAlbaran.Size = New System.Drawing.Size(110, 55)
        Me.BtAlbaran.TabIndex = 61
        Me.BtAlbaran.TabStop = False
        Me.BtAlbaran.Text = "Albarán"
        '
        'BtGenerar
        '
        Me.BtGenerar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtGenerar.Appearance.Options.UseBackColor = True
        Me.BtGenerar.Appearance.Options.UseFont = True
        Me.BtGenerar.Appearance.Options.UseTextOptions = True
        Me.BtGenerar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtGenerar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtGenerar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtGenerar.ImageAutoScale = False
        Me.BtGenerar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtGenerar.ImageButton = Nothing
        Me.BtGenerar.ImageDrawBorder = False
        Me.BtGenerar.ImagePadding = 5
        Me.BtGenerar.Location = New System.Drawing.Point(4, 310)
        Me.BtGenerar.MultiLineIfImageNull = True
        Me.BtGenerar.Name = "BtGenerar"
        Me.BtGenerar.ShowToolTips = False
        Me.BtGenerar.Size = New System.Drawing.Size(110, 55)
        Me.BtGenerar.TabIndex = 58
        Me.BtGenerar.TabStop = False
        Me.BtGenerar.Text = "Generar..."
        '
        'BtBorrar
        '
        Me.BtBorrar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtBorrar.Appearance.Options.UseBackColor = True
        Me.BtBorrar.Appearance.Options.UseFont = True
        Me.BtBorrar.Appearance.Options.UseTextOptions = True
        Me.BtBorrar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtBorrar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtBorrar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtBorrar.ImageAutoScale = False
        Me.BtBorrar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtBorrar.ImageButton = Nothing
        Me.BtBorrar.ImageDrawBorder = False
        Me.BtBorrar.ImagePadding = 5
        Me.BtBorrar.Location = New System.Drawing.Point(4, 124)
        Me.BtBorrar.MultiLineIfImageNull = True
        Me.BtBorrar.Name = "BtBorrar"
        Me.BtBorrar.ShowToolTips = False
        Me.BtBorrar.Size = New System.Drawing.Size(110, 55)
        Me.BtBorrar.TabIndex = 58
        Me.BtBorrar.TabStop = False
        Me.BtBorrar.Text = "Eliminar"
        '
        'BtSiguiente
        '
        Me.BtSiguiente.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtSiguiente.Appearance.Options.UseBackColor = True
        Me.BtSiguiente.Appearance.Options.UseFont = True
        Me.BtSiguiente.Appearance.Options.UseTextOptions = True
        Me.BtSiguiente.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtSiguiente.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtSiguiente.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtSiguiente.ImageAutoScale = False
        Me.BtSiguiente.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtSiguiente.ImageButton = Nothing
        Me.BtSiguiente.ImageDrawBorder = False
        Me.BtSiguiente.ImagePadding = 5
        Me.BtSiguiente.Location = New System.Drawing.Point(4, 248)
        Me.BtSiguiente.MultiLineIfImageNull = True
        Me.BtSiguiente.Name = "BtSiguiente"
        Me.BtSiguiente.ShowToolTips = False
        Me.BtSiguiente.Size = New System.Drawing.Size(110, 55)
        Me.BtSiguiente.TabIndex = 57
        Me.BtSiguiente.TabStop = False
        Me.BtSiguiente.Text = "Siguiente"
        '
        'BtAnterior
        '
        Me.BtAnterior.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtAnterior.Appearance.Options.UseBackColor = True
        Me.BtAnterior.Appearance.Options.UseFont = True
        Me.BtAnterior.Appearance.Options.UseTextOptions = True
        Me.BtAnterior.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtAnterior.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtAnterior.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtAnterior.ImageAutoScale = False
        Me.BtAnterior.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtAnterior.ImageButton = Nothing
        Me.BtAnterior.ImageDrawBorder = False
        Me.BtAnterior.ImagePadding = 5
        Me.BtAnterior.Location = New System.Drawing.Point(4, 186)
        Me.BtAnterior.MultiLineIfImageNull = True
        Me.BtAnterior.Name = "BtAnterior"
        Me.BtAnterior.ShowToolTips = False
        Me.BtAnterior.Size = New System.Drawing.Size(110, 55)
        Me.BtAnterior.TabIndex = 56
        Me.BtAnterior.TabStop = False
        Me.BtAnterior.Text = "Anterior"
        '
        'BtEditar
        '
        Me.BtEditar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtEditar.Appearance.Options.UseBackColor = True
        Me.BtEditar.Appearance.Options.UseFont = True
        Me.BtEditar.Appearance.Options.UseTextOptions = True
        Me.BtEditar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtEditar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtEditar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtEditar.ImageAutoScale = False
        Me.BtEditar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtEditar.ImageButton = Nothing
        Me.BtEditar.ImageDrawBorder = False
        Me.BtEditar.ImagePadding = 5
        Me.BtEditar.Location = New System.Drawing.Point(4, 62)
        Me.BtEditar.MultiLineIfImageNull = True
        Me.BtEditar.Name = "BtEditar"
        Me.BtEditar.ShowToolTips = False
        Me.BtEditar.Size = New System.Drawing.Size(110, 55)
        Me.BtEditar.TabIndex = 55
        Me.BtEditar.TabStop = False
        Me.BtEditar.Text = "Editar"
        '
        'lbWS
        '
        Me.lbWS.Appearance.Font = New System.Drawing.Font("Century Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbWS.Appearance.Options.UseFont = True
        Me.lbWS.Location = New System.Drawing.Point(556, 621)
        Me.lbWS.Name = "lbWS"
        Me.lbWS.Size = New System.Drawing.Size(31, 16)
        Me.lbWS.TabIndex = 85
        Me.lbWS.Text = "lbWs"
        '
        'PiWS
        '
        Me.PiWS.Location = New System.Drawing.Point(511, 616)
        Me.PiWS.Name = "PiWS"
        Me.PiWS.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Default
        Me.PiWS.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Stretch
        Me.PiWS.Size = New System.Drawing.Size(20, 20)
        Me.PiWS.TabIndex = 84
        '
        'frmPedidoDeClienteSeleccion
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.CancelButton = Me.BtSalir
        Me.ClientSize = New System.Drawing.Size(788, 636)
        Me.ControlBox = False
        Me.Controls.Add(Me.lbWS)
        Me.Controls.Add(Me.PiWS)
        Me.Controls.Add(Me.GC)
        Me.Controls.Add(Me.pnlBotones)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPedidoDeClienteSeleccion"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " "
        CType(Me.GDetalles, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GCabecera, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBotones.ResumeLayout(False)
        CType(Me.PiWS.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
