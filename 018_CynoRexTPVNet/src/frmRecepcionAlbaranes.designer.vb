<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRecepcionAlbaranes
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
        Dim GridLevelNode1 As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode
        Me.GDetalles = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.DArticulo = New DevExpress.XtraGrid.Columns.GridColumn
        Me.DDescripcion = New DevExpress.XtraGrid.Columns.GridColumn
        Me.DCantidad = New DevExpress.XtraGrid.Columns.GridColumn
        Me.DPrecio = New DevExpress.XtraGrid.Columns.GridColumn
        Me.DAño = New DevExpress.XtraGrid.Columns.GridColumn
        Me.DSerie = New DevExpress.XtraGrid.Columns.GridColumn
        Me.DNumero = New DevExpress.XtraGrid.Columns.GridColumn
        Me.DTipoDeIva = New DevExpress.XtraGrid.Columns.GridColumn
        Me.DPorIva = New DevExpress.XtraGrid.Columns.GridColumn
        Me.DPorRecargoDeEquivalencia = New DevExpress.XtraGrid.Columns.GridColumn
        Me.DPorDescuento = New DevExpress.XtraGrid.Columns.GridColumn
        Me.DContador = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GC = New DevExpress.XtraGrid.GridControl
        Me.GCabecera = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.CAlbaran = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CFecha = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CSerie = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CNumero = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CAño = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CTotal = New DevExpress.XtraGrid.Columns.GridColumn
        Me.cAlmacen = New DevExpress.XtraGrid.Columns.GridColumn
        Me.COrigen = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CNombreAlm = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CSeleccionar = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CVendedor = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CRecepcionado = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CAlbaranCliente = New DevExpress.XtraGrid.Columns.GridColumn
        Me.pnlBotones = New TelviZa.Win.Controls.WiCPanel
        Me.BtEtiquetas = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtSiguiente = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtAnterior = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtConfirmar = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtSalir = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtImprimir = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtAceptar = New TelviZa.Win.Controls.WiCPanelButton
        Me.lbWS = New DevExpress.XtraEditors.LabelControl
        Me.PiWS = New DevExpress.XtraEditors.PictureEdit
        Me.DComentario = New DevExpress.XtraGrid.Columns.GridColumn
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
        Me.GDetalles.Appearance.Row.BackColor = System.Drawing.Color.Linen
        Me.GDetalles.Appearance.Row.Options.UseBackColor = True
        Me.GDetalles.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.DArticulo, Me.DDescripcion, Me.DCantidad, Me.DPrecio, Me.DAño, Me.DSerie, Me.DNumero, Me.DTipoDeIva, Me.DPorIva, Me.DPorRecargoDeEquivalencia, Me.DPorDescuento, Me.DContador, Me.DComentario})
        Me.GDetalles.GridControl = Me.GC
        Me.GDetalles.Name = "GDetalles"
        Me.GDetalles.OptionsBehavior.Editable = False
        Me.GDetalles.OptionsCustomization.AllowFilter = False
        Me.GDetalles.OptionsDetail.AllowZoomDetail = False
        Me.GDetalles.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GDetalles.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.GDetalles.OptionsView.ShowGroupPanel = False
        '
        'DArticulo
        '
        Me.DArticulo.AppearanceHeader.Options.UseTextOptions = True
        Me.DArticulo.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.DArticulo.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.DArticulo.Caption = "Artículo"
        Me.DArticulo.FieldName = "CodigoDeArticulo"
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
        Me.DPrecio.FieldName = "PrecioVenta"
        Me.DPrecio.Name = "DPrecio"
        Me.DPrecio.OptionsColumn.AllowEdit = False
        Me.DPrecio.Visible = True
        Me.DPrecio.VisibleIndex = 3
        '
        'DAño
        '
        Me.DAño.Caption = "GridColumn2"
        Me.DAño.FieldName = "Año"
        Me.DAño.Name = "DAño"
        Me.DAño.Visible = True
        Me.DAño.VisibleIndex = 4
        '
        'DSerie
        '
        Me.DSerie.Caption = "GridColumn3"
        Me.DSerie.FieldName = "Serie"
        Me.DSerie.Name = "DSerie"
        Me.DSerie.Visible = True
        Me.DSerie.VisibleIndex = 5
        '
        'DNumero
        '
        Me.DNumero.Caption = "GridColumn4"
        Me.DNumero.FieldName = "Numero"
        Me.DNumero.Name = "DNumero"
        Me.DNumero.Visible = True
        Me.DNumero.VisibleIndex = 6
        '
        'DTipoDeIva
        '
        Me.DTipoDeIva.Caption = "TipoDeIva"
        Me.DTipoDeIva.FieldName = "TipoDeIva"
        Me.DTipoDeIva.Name = "DTipoDeIva"
        Me.DTipoDeIva.Visible = True
        Me.DTipoDeIva.VisibleIndex = 7
        '
        'DPorIva
        '
        Me.DPorIva.Caption = "PorIva"
        Me.DPorIva.FieldName = "PorIva"
        Me.DPorIva.Name = "DPorIva"
        Me.DPorIva.Visible = True
        Me.DPorIva.VisibleIndex = 8
        '
        'DPorRecargoDeEquivalencia
        '
        Me.DPorRecargoDeEquivalencia.Caption = "PorRecargoDeEquivalencia"
        Me.DPorRecargoDeEquivalencia.FieldName = "PorRecargoDeEquivalencia"
        Me.DPorRecargoDeEquivalencia.Name = "DPorRecargoDeEquivalencia"
        Me.DPorRecargoDeEquivalencia.Visible = True
        Me.DPorRecargoDeEquivalencia.VisibleIndex = 9
        '
        'DPorDescuento
        '
        Me.DPorDescuento.Caption = "PorDescuento"
        Me.DPorDescuento.FieldName = "PorDescuento"
        Me.DPorDescuento.Name = "DPorDescuento"
        Me.DPorDescuento.Visible = True
        Me.DPorDescuento.VisibleIndex = 10
        '
        'DContador
        '
        Me.DContador.Caption = "Contador"
        Me.DContador.FieldName = "Contador"
        Me.DContador.Name = "DContador"
        '
        'GridLevelNode1
        '
        GridLevelNode1.LevelTemplate = Me.GDetalles
        GridLevelNode1.RelationName = "Detalles"
        '
        'GC
        '
        Me.GC.LevelTree.Nodes.AddRange(New DevExpress.XtraGrid.GridLevelNode() {GridLevelNode1})
        Me.GC.Location = New System.Drawing.Point(12, 13)
        Me.GC.MainView = Me.GCabecera
        Me.GC.Name = "GC"
        Me.GC.Size = New System.Drawing.Size(650, 622)
        Me.GC.TabIndex = 73
        Me.GC.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GCabecera, Me.GDetalles})
        '
        'GCabecera
        '
        Me.GCabecera.ActiveFilterEnabled = False
        Me.GCabecera.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.CAlbaran, Me.CFecha, Me.CSerie, Me.CNumero, Me.CAño, Me.CTotal, Me.cAlmacen, Me.COrigen, Me.CNombreAlm, Me.CSeleccionar, Me.CVendedor, Me.CRecepcionado, Me.CAlbaranCliente})
        Me.GCabecera.GridControl = Me.GC
        Me.GCabecera.Name = "GCabecera"
        Me.GCabecera.OptionsCustomization.AllowFilter = False
        Me.GCabecera.OptionsDetail.AllowZoomDetail = False
        Me.GCabecera.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GCabecera.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.GCabecera.OptionsView.ShowGroupPanel = False
        '
        'CAlbaran
        '
        Me.CAlbaran.Caption = "Albaran"
        Me.CAlbaran.FieldName = "Albaran"
        Me.CAlbaran.Name = "CAlbaran"
        Me.CAlbaran.OptionsColumn.AllowEdit = False
        Me.CAlbaran.Visible = True
        Me.CAlbaran.VisibleIndex = 0
        '
        'CFecha
        '
        Me.CFecha.Caption = "Fecha"
        Me.CFecha.FieldName = "FechaDocumento"
        Me.CFecha.Name = "CFecha"
        Me.CFecha.OptionsColumn.AllowEdit = False
        Me.CFecha.Visible = True
        Me.CFecha.VisibleIndex = 1
        '
        'CSerie
        '
        Me.CSerie.Caption = "Serie"
        Me.CSerie.FieldName = "Serie"
        Me.CSerie.Name = "CSerie"
        Me.CSerie.OptionsColumn.AllowEdit = False
        '
        'CNumero
        '
        Me.CNumero.Caption = "Numero"
        Me.CNumero.FieldName = "Numero"
        Me.CNumero.Name = "CNumero"
        Me.CNumero.OptionsColumn.AllowEdit = False
        '
        'CAño
        '
        Me.CAño.Caption = "Año"
        Me.CAño.FieldName = "Año"
        Me.CAño.Name = "CAño"
        Me.CAño.OptionsColumn.AllowEdit = False
        '
        'CTotal
        '
        Me.CTotal.Caption = "Total"
        Me.CTotal.FieldName = "Total"
        Me.CTotal.Name = "CTotal"
        Me.CTotal.OptionsColumn.AllowEdit = False
        Me.CTotal.Visible = True
        Me.CTotal.VisibleIndex = 2
        '
        'cAlmacen
        '
        Me.cAlmacen.Caption = "Almacen"
        Me.cAlmacen.FieldName = "CodigoDeAlmacen"
        Me.cAlmacen.Name = "cAlmacen"
        Me.cAlmacen.OptionsColumn.AllowEdit = False
        Me.cAlmacen.Visible = True
        Me.cAlmacen.VisibleIndex = 3
        '
        'COrigen
        '
        Me.COrigen.Caption = "Origen"
        Me.COrigen.FieldName = "SuPedido"
        Me.COrigen.Name = "COrigen"
        Me.COrigen.OptionsColumn.AllowEdit = False
        Me.COrigen.Visible = True
        Me.COrigen.VisibleIndex = 6
        '
        'CNombreAlm
        '
        Me.CNombreAlm.Caption = "CNombreAlm"
        Me.CNombreAlm.FieldName = "NombreDelAlmacen"
        Me.CNombreAlm.Name = "CNombreAlm"
        Me.CNombreAlm.OptionsColumn.AllowEdit = False
        Me.CNombreAlm.Visible = True
        Me.CNombreAlm.VisibleIndex = 4
        '
        'CSeleccionar
        '
        Me.CSeleccionar.Caption = "Seleccionar"
        Me.CSeleccionar.FieldName = "Seleccionar"
        Me.CSeleccionar.Name = "CSeleccionar"
        Me.CSeleccionar.Visible = True
        Me.CSeleccionar.VisibleIndex = 5
        '
        'CVendedor
        '
        Me.CVendedor.Caption = "Vendedor"
        Me.CVendedor.FieldName = "Vendedor"
        Me.CVendedor.Name = "CVendedor"
        Me.CVendedor.OptionsColumn.AllowEdit = False
        Me.CVendedor.Visible = True
        Me.CVendedor.VisibleIndex = 7
        '
        'CRecepcionado
        '
        Me.CRecepcionado.Caption = "Recepcionado"
        Me.CRecepcionado.FieldName = "Recepcionado"
        Me.CRecepcionado.Name = "CRecepcionado"
        '
        'CAlbaranCliente
        '
        Me.CAlbaranCliente.Caption = "AlbaranCliente"
        Me.CAlbaranCliente.FieldName = "AlbaranCliente"
        Me.CAlbaranCliente.Name = "CAlbaranCliente"
        Me.CAlbaranCliente.Visible = True
        Me.CAlbaranCliente.VisibleIndex = 8
        '
        'pnlBotones
        '
        Me.pnlBotones.Controls.Add(Me.BtEtiquetas)
        Me.pnlBotones.Controls.Add(Me.BtSiguiente)
        Me.pnlBotones.Controls.Add(Me.BtAnterior)
        Me.pnlBotones.Controls.Add(Me.BtConfirmar)
        Me.pnlBotones.Controls.Add(Me.BtSalir)
        Me.pnlBotones.Controls.Add(Me.BtImprimir)
        Me.pnlBotones.Controls.Add(Me.BtAceptar)
        Me.pnlBotones.Location = New System.Drawing.Point(668, 13)
        Me.pnlBotones.Name = "pnlBotones"
        Me.pnlBotones.Size = New System.Drawing.Size(120, 619)
        Me.pnlBotones.TabIndex = 9
        '
        'BtEtiquetas
        '
        Me.BtEtiquetas.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtEtiquetas.Appearance.Options.UseBackColor = True
        Me.BtEtiquetas.Appearance.Options.UseFont = True
        Me.BtEtiquetas.Appearance.Options.UseTextOptions = True
        Me.BtEtiquetas.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtEtiquetas.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtEtiquetas.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtEtiquetas.ImageAutoScale = False
        Me.BtEtiquetas.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtEtiquetas.ImageButton = Nothing
        Me.BtEtiquetas.ImageDrawBorder = False
        Me.BtEtiquetas.ImagePadding = 5
        Me.BtEtiquetas.Location = New System.Drawing.Point(5, 340)
        Me.BtEtiquetas.MultiLineIfImageNull = True
        Me.BtEtiquetas.Name = "BtEtiquetas"
        Me.BtEtiquetas.ShowToolTips = False
        Me.BtEtiquetas.Size = New System.Drawing.Size(110, 80)
        Me.BtEtiquetas.TabIndex = 61
        Me.BtEtiquetas.TabStop = False
        Me.BtEtiquetas.Text = "Etiquetas"
        '
        'BtSiguiente
        '
        Me.BtSiguiente.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtSiguiente.Appearance.Options.UseBackColor = True
        Me.BtSiguiente.Appearance.Options.UseFont = True
        Me.BtSiguiente.Appearance.Options.UseTextOptions = True
        Me.BtSiguiente.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtSiguiente.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtSiguiente.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtSiguiente.ImageAutoScale = False
        Me.BtSiguiente.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtSiguiente.ImageButton = Nothing
        Me.BtSiguiente.ImageDrawBorder = False
        Me.BtSiguiente.ImagePadding = 5
        Me.BtSiguiente.Location = New System.Drawing.Point(4, 255)
        Me.BtSiguiente.MultiLineIfImageNull = True
        Me.BtSiguiente.Name = "BtSiguiente"
        Me.BtSiguiente.ShowToolTips = False
        Me.BtSiguiente.Size = New System.Drawing.Size(110, 80)
        Me.BtSiguiente.TabIndex = 57
        Me.BtSiguiente.TabStop = False
        Me.BtSiguiente.Text = "Siguiente"
        '
        'BtAnterior
        '
        Me.BtAnterior.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtAnterior.Appearance.Options.UseBackColor = True
        Me.BtAnterior.Appearance.Options.UseFont = True
        Me.BtAnterior.Appearance.Options.UseTextOptions = True
        Me.BtAnterior.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtAnterior.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtAnterior.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtAnterior.ImageAutoScale = False
        Me.BtAnterior.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtAnterior.ImageButton = Nothing
        Me.BtAnterior.ImageDrawBorder = False
        Me.BtAnterior.ImagePadding = 5
        Me.BtAnterior.Location = New System.Drawing.Point(4, 170)
        Me.BtAnterior.MultiLineIfImageNull = True
        Me.BtAnterior.Name = "BtAnterior"
        Me.BtAnterior.ShowToolTips = False
        Me.BtAnterior.Size = New System.Drawing.Size(110, 80)
        Me.BtAnterior.TabIndex = 56
        Me.BtAnterior.TabStop = False
        Me.BtAnterior.Text = "Anterior"
        '
        'BtConfirmar
        '
        Me.BtConfirmar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtConfirmar.Appearance.Options.UseBackColor = True
        Me.BtConfirmar.Appearance.Options.UseFont = True
        Me.BtConfirmar.Appearance.Options.UseTextOptions = True
        Me.BtConfirmar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtConfirmar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtConfirmar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtConfirmar.ImageAutoScale = False
        Me.BtConfirmar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtConfirmar.ImageButton = Nothing
        Me.BtConfirmar.ImageDrawBorder = False
        Me.BtConfirmar.ImagePadding = 5
        Me.BtConfirmar.Location = New System.Drawing.Point(4, 85)
        Me.BtConfirmar.MultiLineIfImageNull = True
        Me.BtConfirmar.Name = "BtConfirmar"
        Me.BtConfirmar.ShowToolTips = False
        Me.BtConfirmar.Size = New System.Drawing.Size(110, 80)
        Me.BtConfirmar.TabIndex = 55
        Me.BtConfirmar.TabStop = False
        Me.BtConfirmar.Text = "Confirmar"
        '
        'BtSalir
        '
        Me.BtSalir.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtSalir.Appearance.Options.UseBackColor = True
        Me.BtSalir.Appearance.Options.UseFont = True
        Me.BtSalir.Appearance.Options.UseTextOptions = True
        Me.BtSalir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtSalir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtSalir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtSalir.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtSalir.ImageAutoScale = False
        Me.BtSalir.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtSalir.ImageButton = Nothing
        Me.BtSalir.ImageDrawBorder = False
        Me.BtSalir.ImagePadding = 5
        Me.BtSalir.Location = New System.Drawing.Point(4, 537)
        Me.BtSalir.MultiLineIfImageNull = True
        Me.BtSalir.Name = "BtSalir"
        Me.BtSalir.ShowToolTips = False
        Me.BtSalir.Size = New System.Drawing.Size(110, 80)
        Me.BtSalir.TabIndex = 60
        Me.BtSalir.TabStop = False
        Me.BtSalir.Text = "Salir"
        '
        'BtImprimir
        '
        Me.BtImprimir.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtImprimir.Appearance.Options.UseBackColor = True
        Me.BtImprimir.Appearance.Options.UseFont = True
        Me.BtImprimir.Appearance.Options.UseTextOptions = True
        Me.BtImprimir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtImprimir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtImprimir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtImprimir.ImageAutoScale = False
        Me.BtImprimir.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtImprimir.ImageButton = Nothing
        Me.BtImprimir.ImageDrawBorder = False
        Me.BtImprimir.ImagePadding = 5
        Me.BtImprimir.Location = New System.Drawing.Point(4, 0)
        Me.BtImprimir.MultiLineIfImageNull = True
        Me.BtImprimir.Name = "BtImprimir"
        Me.BtImprimir.ShowToolTips = False
        Me.BtImprimir.Size = New System.Drawing.Size(110, 80)
        Me.BtImprimir.TabIndex = 53
        Me.BtImprimir.TabStop = False
        Me.BtImprimir.Text = "Imprimir"
        '
        'BtAceptar
        '
        Me.BtAceptar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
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
        Me.BtAceptar.Location = New System.Drawing.Point(4, 452)
        Me.BtAceptar.MultiLineIfImageNull = True
        Me.BtAceptar.Name = "BtAceptar"
        Me.BtAceptar.ShowToolTips = False
        Me.BtAceptar.Size = New System.Drawing.Size(110, 80)
        Me.BtAceptar.TabIndex = 59
        Me.BtAceptar.TabStop = False
        Me.BtAceptar.Text = "Aceptar"
        '
        'lbWS
        '
        Me.lbWS.Appearance.Font = New System.Drawing.Font("Century Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbWS.Appearance.Options.UseFont = True
        Me.lbWS.Location = New System.Drawing.Point(478, 0)
        Me.lbWS.Name = "lbWS"
        Me.lbWS.Size = New System.Drawing.Size(31, 16)
        Me.lbWS.TabIndex = 87
        Me.lbWS.Text = "lbWs"
        '
        'PiWS
        '
        Me.PiWS.Location = New System.Drawing.Point(440, -4)
        Me.PiWS.Name = "PiWS"
        Me.PiWS.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PiWS.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Stretch
        Me.PiWS.Size = New System.Drawing.Size(20, 20)
        Me.PiWS.TabIndex = 86
        '
        'DComentario
        '
        Me.DComentario.AppearanceHeader.Options.UseTextOptions = True
        Me.DComentario.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.DComentario.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.DComentario.Caption = "Obs."
        Me.DComentario.FieldName = "Comentario"
        Me.DComentario.Name = "DComentario"
        Me.DComentario.OptionsColumn.AllowEdit = False
        Me.DComentario.Visible = True
        Me.DComentario.VisibleIndex = 11
        '
        'frmRecepcionAlbaranes
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(795, 639)
        Me.ControlBox = False
        Me.Controls.Add(Me.lbWS)
        Me.Controls.Add(Me.GC)
        Me.Controls.Add(Me.PiWS)
        Me.Controls.Add(Me.pnlBotones)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRecepcionAlbaranes"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmRecepcionAlbaranes"
        CType(Me.GDetalles, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GCabecera, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBotones.ResumeLayout(False)
        CType(Me.PiWS.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlBotones As TelviZa.Win.Controls.WiCPanel
    Friend WithEvents BtSiguiente As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtAnterior As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtConfirmar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtSalir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtImprimir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtAceptar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents GC As DevExpress.XtraGrid.GridControl
    Friend WithEvents GDetalles As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents DArticulo As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents DDescripcion As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents DCantidad As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents DPrecio As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents DAño As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents DSerie As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents DNumero As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GCabecera As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents CAlbaran As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CFecha As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CSerie As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CNumero As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CAño As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CTotal As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents cAlmacen As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CSeleccionar As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents DTipoDeIva As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents DPorIva As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents DPorRecargoDeEquivalencia As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents DPorDescuento As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents DContador As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents COrigen As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CNombreAlm As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CVendedor As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CRecepcionado As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents lbWS As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PiWS As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents BtEtiquetas As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents CAlbaranCliente As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents DComentario As DevExpress.XtraGrid.Columns.GridColumn

End Class
