Imports TelviZa.Win.Controls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLocalizadorDoc
    Inherits DevExpress.XtraEditors.XtraForm

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents BtSalir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtTicket As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents GridPrincipal As DevExpress.XtraGrid.GridControl
    Friend WithEvents DArticulo As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents DDescripcion As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents DCantidad As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents DPrecio As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents DDto As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents DImporte As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GCabecera As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents DDoc As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents DFecha As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents DSerie As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents DNumero As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents DTienda As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents DCaja As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents DPLS As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents txDoc As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents lbInt As System.Windows.Forms.Label
    Friend WithEvents BtBuscar As TelviZa.Win.Controls.WiCPanelButton
    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.DArticulo = New DevExpress.XtraGrid.Columns.GridColumn
        Me.DDescripcion = New DevExpress.XtraGrid.Columns.GridColumn
        Me.DCantidad = New DevExpress.XtraGrid.Columns.GridColumn
        Me.DPrecio = New DevExpress.XtraGrid.Columns.GridColumn
        Me.DDto = New DevExpress.XtraGrid.Columns.GridColumn
        Me.DImporte = New DevExpress.XtraGrid.Columns.GridColumn
        Me.DDoc = New DevExpress.XtraGrid.Columns.GridColumn
        Me.DFecha = New DevExpress.XtraGrid.Columns.GridColumn
        Me.DSerie = New DevExpress.XtraGrid.Columns.GridColumn
        Me.DNumero = New DevExpress.XtraGrid.Columns.GridColumn
        Me.DTienda = New DevExpress.XtraGrid.Columns.GridColumn
        Me.DCaja = New DevExpress.XtraGrid.Columns.GridColumn
        Me.DPLS = New DevExpress.XtraGrid.Columns.GridColumn
        Me.GridPrincipal = New DevExpress.XtraGrid.GridControl
        Me.GCabecera = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.BtSalir = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtTicket = New TelviZa.Win.Controls.WiCPanelButton
        Me.txDoc = New TelviZa.Win.Controls.WiCTextEdit
        Me.lbInt = New System.Windows.Forms.Label
        Me.BtBuscar = New TelviZa.Win.Controls.WiCPanelButton
        CType(Me.GridPrincipal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GCabecera, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txDoc.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        Me.DDoc.Caption = "GridColumn1"
        Me.DDoc.FieldName = "Doc"
        Me.DDoc.Name = "DDoc"
        Me.DDoc.Visible = True
        Me.DDoc.VisibleIndex = 6
        '
        'DFecha
        '
        Me.DFecha.Caption = "GridColumn2"
        Me.DFecha.FieldName = "Fecha"
        Me.DFecha.Name = "DFecha"
        Me.DFecha.Visible = True
        Me.DFecha.VisibleIndex = 7
        '
        'DSerie
        '
        Me.DSerie.Caption = "GridColumn3"
        Me.DSerie.FieldName = "Serie"
        Me.DSerie.Name = "DSerie"
        Me.DSerie.Visible = True
        Me.DSerie.VisibleIndex = 8
        '
        'DNumero
        '
        Me.DNumero.Caption = "GridColumn4"
        Me.DNumero.FieldName = "Numero"
        Me.DNumero.Name = "DNumero"
        Me.DNumero.Visible = True
        Me.DNumero.VisibleIndex = 9
        '
        'DTienda
        '
        Me.DTienda.Caption = "GridColumn5"
        Me.DTienda.FieldName = "Tienda"
        Me.DTienda.Name = "DTienda"
        Me.DTienda.Visible = True
        Me.DTienda.VisibleIndex = 10
        '
        'DCaja
        '
        Me.DCaja.Caption = "GridColumn6"
        Me.DCaja.FieldName = "Caja"
        Me.DCaja.Name = "DCaja"
        Me.DCaja.Visible = True
        Me.DCaja.VisibleIndex = 11
        '
        'DPLS
        '
        Me.DPLS.Caption = "GridColumn1"
        Me.DPLS.FieldName = "PLS"
        Me.DPLS.Name = "DPLS"
        Me.DPLS.Visible = True
        Me.DPLS.VisibleIndex = 12
        '
        'GridPrincipal
        '
        Me.GridPrincipal.Location = New System.Drawing.Point(12, 73)
        Me.GridPrincipal.MainView = Me.GCabecera
        Me.GridPrincipal.Name = "GridPrincipal"
        Me.GridPrincipal.Size = New System.Drawing.Size(623, 355)
        Me.GridPrincipal.TabIndex = 4
        Me.GridPrincipal.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GCabecera})
        '
        'GCabecera
        '
        Me.GCabecera.ActiveFilterEnabled = False
        Me.GCabecera.GridControl = Me.GridPrincipal
        Me.GCabecera.Name = "GCabecera"
        Me.GCabecera.OptionsBehavior.Editable = False
        Me.GCabecera.OptionsCustomization.AllowFilter = False
        Me.GCabecera.OptionsDetail.AllowZoomDetail = False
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
        Me.BtSalir.Location = New System.Drawing.Point(643, 358)
        Me.BtSalir.MultiLineIfImageNull = True
        Me.BtSalir.Name = "BtSalir"
        Me.BtSalir.Size = New System.Drawing.Size(110, 70)
        Me.BtSalir.TabIndex = 3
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
        Me.BtTicket.Location = New System.Drawing.Point(643, 261)
        Me.BtTicket.MultiLineIfImageNull = True
        Me.BtTicket.Name = "BtTicket"
        Me.BtTicket.Size = New System.Drawing.Size(110, 70)
        Me.BtTicket.TabIndex = 2
        Me.BtTicket.TabStop = False
        Me.BtTicket.Text = "Ver Documento"
        '
        'txDoc
        '
        Me.txDoc.Control = Nothing
        Me.txDoc.EnterMoveNextControl = True
        Me.txDoc.Location = New System.Drawing.Point(235, 31)
        Me.txDoc.Name = "txDoc"
        Me.txDoc.Properties.ActivarMayusculas = False
        Me.txDoc.Properties.AllowSpaces = False
        Me.txDoc.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txDoc.Properties.Appearance.Options.UseFont = True
        Me.txDoc.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.None
        Me.txDoc.Properties.HighlightText = True
        Me.txDoc.Properties.TouchScreenKeyboard = False
        Me.txDoc.Size = New System.Drawing.Size(244, 26)
        Me.txDoc.TabIndex = 0
        '
        'lbInt
        '
        Me.lbInt.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbInt.Location = New System.Drawing.Point(12, 18)
        Me.lbInt.Name = "lbInt"
        Me.lbInt.Size = New System.Drawing.Size(226, 49)
        Me.lbInt.TabIndex = 73
        Me.lbInt.Text = "Introduzca nº de documento"
        Me.lbInt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.BtBuscar.Location = New System.Drawing.Point(643, 12)
        Me.BtBuscar.MultiLineIfImageNull = True
        Me.BtBuscar.Name = "BtBuscar"
        Me.BtBuscar.Size = New System.Drawing.Size(110, 70)
        Me.BtBuscar.TabIndex = 1
        Me.BtBuscar.TabStop = False
        Me.BtBuscar.Text = "Buscar"
        '
        'frmLocalizadorDoc
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.CancelButton = Me.BtSalir
        Me.ClientSize = New System.Drawing.Size(763, 440)
        Me.ControlBox = False
        Me.Controls.Add(Me.BtBuscar)
        Me.Controls.Add(Me.txDoc)
        Me.Controls.Add(Me.lbInt)
        Me.Controls.Add(Me.GridPrincipal)
        Me.Controls.Add(Me.BtSalir)
        Me.Controls.Add(Me.BtTicket)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLocalizadorDoc"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        CType(Me.GridPrincipal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GCabecera, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txDoc.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
