<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmUnirMesas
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

    Friend WithEvents GDetalles As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GC As DevExpress.XtraGrid.GridControl
    Friend WithEvents GCabecera As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents BtSalir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents CSalaD As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CMesaD As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CNombreD As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CCapacidadD As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CSalaO As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CMesaO As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CNombreO As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CCapacidadO As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GDetallesD As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GCabeceraD As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents CDescO As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CCantidadO As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CPrecioO As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CImporteO As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CDescD As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CCantidadD As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CPrecioD As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CImporteD As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents btMas As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtMenos As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents GCD As DevExpress.XtraGrid.GridControl
    Friend WithEvents BtUnir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtSeparar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents CSituacionO As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents SituacionDesc As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents btSiguiente As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents btAnterior As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtSiguienteD As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtAnteriorD As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtTraspasar As TelviZa.Win.Controls.WiCPanelButton

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim Detalles As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode()
        Dim DetallesD As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode()
        Me.GDetalles = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.CDescO = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CCantidadO = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CPrecioO = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CImporteO = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GC = New DevExpress.XtraGrid.GridControl()
        Me.GCabecera = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.CSalaO = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CMesaO = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CNombreO = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CCapacidadO = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CSituacionO = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.SituacionDesc = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GDetallesD = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.CDescD = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CCantidadD = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CPrecioD = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CImporteD = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GCD = New DevExpress.XtraGrid.GridControl()
        Me.GCabeceraD = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.CSalaD = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CMesaD = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CNombreD = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.CCapacidadD = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.BtSalir = New TelviZa.Win.Controls.WiCPanelButton()
        Me.btMas = New TelviZa.Win.Controls.WiCPanelButton()
        Me.BtMenos = New TelviZa.Win.Controls.WiCPanelButton()
        Me.BtUnir = New TelviZa.Win.Controls.WiCPanelButton()
        Me.BtSeparar = New TelviZa.Win.Controls.WiCPanelButton()
        Me.BtTraspasar = New TelviZa.Win.Controls.WiCPanelButton()
        Me.btSiguiente = New TelviZa.Win.Controls.WiCPanelButton()
        Me.btAnterior = New TelviZa.Win.Controls.WiCPanelButton()
        Me.BtSiguienteD = New TelviZa.Win.Controls.WiCPanelButton()
        Me.BtAnteriorD = New TelviZa.Win.Controls.WiCPanelButton()
        CType(Me.GDetalles, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GCabecera, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GDetallesD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GCD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GCabeceraD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GDetalles
        '
        Me.GDetalles.ActiveFilterEnabled = False
        Me.GDetalles.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.CDescO, Me.CCantidadO, Me.CPrecioO, Me.CImporteO})
        Me.GDetalles.GridControl = Me.GC
        Me.GDetalles.Name = "GDetalles"
        Me.GDetalles.OptionsCustomization.AllowFilter = False
        Me.GDetalles.OptionsDetail.AllowZoomDetail = False
        Me.GDetalles.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GDetalles.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.GDetalles.OptionsView.ShowGroupPanel = False
        Me.GDetalles.VertScrollVisibility = DevExpress.XtraGrid.Views.Base.ScrollVisibility.Never
        '
        'CDescO
        '
        Me.CDescO.AppearanceHeader.Options.UseTextOptions = True
        Me.CDescO.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.CDescO.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.CDescO.Caption = "Descripcion"
        Me.CDescO.FieldName = "Descripcion"
        Me.CDescO.Name = "CDescO"
        Me.CDescO.OptionsColumn.AllowEdit = False
        Me.CDescO.Visible = True
        Me.CDescO.VisibleIndex = 0
        Me.CDescO.Width = 100
        '
        'CCantidadO
        '
        Me.CCantidadO.AppearanceHeader.Options.UseTextOptions = True
        Me.CCantidadO.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.CCantidadO.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.CCantidadO.Caption = "Cantidad"
        Me.CCantidadO.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.CCantidadO.FieldName = "CantidadFacturada"
        Me.CCantidadO.Name = "CCantidadO"
        Me.CCantidadO.OptionsColumn.AllowEdit = False
        Me.CCantidadO.Visible = True
        Me.CCantidadO.VisibleIndex = 1
        '
        'CPrecioO
        '
        Me.CPrecioO.AppearanceHeader.Options.UseTextOptions = True
        Me.CPrecioO.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.CPrecioO.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.CPrecioO.Caption = "Precio"
        Me.CPrecioO.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.CPrecioO.FieldName = "PrecioVenta"
        Me.CPrecioO.Name = "CPrecioO"
        Me.CPrecioO.OptionsColumn.AllowEdit = False
        Me.CPrecioO.Visible = True
        Me.CPrecioO.VisibleIndex = 2
        '
        'CImporteO
        '
        Me.CImporteO.AppearanceHeader.Options.UseTextOptions = True
        Me.CImporteO.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.CImporteO.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.CImporteO.Caption = "Importe"
        Me.CImporteO.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.CImporteO.FieldName = "Importe"
        Me.CImporteO.Name = "CImporteO"
        Me.CImporteO.OptionsColumn.AllowEdit = False
        Me.CImporteO.Visible = True
        Me.CImporteO.VisibleIndex = 3
        '
        'GC
        '
        Detalles.LevelTemplate = Me.GDetalles
        Detalles.RelationName = "Detalles"
        Me.GC.LevelTree.Nodes.AddRange(New DevExpress.XtraGrid.GridLevelNode() {Detalles})
        Me.GC.Location = New System.Drawing.Point(7, 7)
        Me.GC.MainView = Me.GCabecera
        Me.GC.Name = "GC"
        Me.GC.Size = New System.Drawing.Size(425, 545)
        Me.GC.TabIndex = 9
        Me.GC.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GCabecera, Me.GDetalles})
        '
        'GCabecera
        '
        Me.GCabecera.ActiveFilterEnabled = False
        Me.GCabecera.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.CSalaO, Me.CMesaO, Me.CNombreO, Me.CCapacidadO, Me.CSituacionO, Me.SituacionDesc})
        Me.GCabecera.GridControl = Me.GC
        Me.GCabecera.Name = "GCabecera"
        Me.GCabecera.OptionsBehavior.Editable = False
        Me.GCabecera.OptionsCustomization.AllowFilter = False
        Me.GCabecera.OptionsDetail.AllowZoomDetail = False
        Me.GCabecera.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GCabecera.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.GCabecera.OptionsView.ShowGroupPanel = False
        Me.GCabecera.OptionsView.ShowIndicator = False
        Me.GCabecera.RowHeight = 40
        '
        'CSalaO
        '
        Me.CSalaO.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CSalaO.AppearanceCell.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.CSalaO.AppearanceCell.Options.UseFont = True
        Me.CSalaO.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CSalaO.AppearanceHeader.Options.UseFont = True
        Me.CSalaO.AppearanceHeader.Options.UseTextOptions = True
        Me.CSalaO.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.CSalaO.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.CSalaO.Caption = "Sala"
        Me.CSalaO.FieldName = "SeccionId"
        Me.CSalaO.MinWidth = 40
        Me.CSalaO.Name = "CSalaO"
        Me.CSalaO.OptionsColumn.AllowEdit = False
        Me.CSalaO.Visible = True
        Me.CSalaO.VisibleIndex = 0
        Me.CSalaO.Width = 120
        '
        'CMesaO
        '
        Me.CMesaO.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CMesaO.AppearanceCell.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.CMesaO.AppearanceCell.Options.UseFont = True
        Me.CMesaO.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CMesaO.AppearanceHeader.Options.UseFont = True
        Me.CMesaO.AppearanceHeader.Options.UseTextOptions = True
        Me.CMesaO.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.CMesaO.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.CMesaO.Caption = "Mesa"
        Me.CMesaO.FieldName = "Mesa"
        Me.CMesaO.Name = "CMesaO"
        Me.CMesaO.Width = 80
        '
        'CNombreO
        '
        Me.CNombreO.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CNombreO.AppearanceCell.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.CNombreO.AppearanceCell.Options.UseFont = True
        Me.CNombreO.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CNombreO.AppearanceHeader.Options.UseFont = True
        Me.CNombreO.AppearanceHeader.Options.UseTextOptions = True
        Me.CNombreO.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.CNombreO.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.CNombreO.Caption = "Nombre"
        Me.CNombreO.FieldName = "Observaciones"
        Me.CNombreO.MinWidth = 40
        Me.CNombreO.Name = "CNombreO"
        Me.CNombreO.OptionsColumn.AllowEdit = False
        Me.CNombreO.Visible = True
        Me.CNombreO.VisibleIndex = 1
        Me.CNombreO.Width = 120
        '
        'CCapacidadO
        '
        Me.CCapacidadO.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CCapacidadO.AppearanceCell.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.CCapacidadO.AppearanceCell.Options.UseFont = True
        Me.CCapacidadO.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CCapacidadO.AppearanceHeader.Options.UseFont = True
        Me.CCapacidadO.AppearanceHeader.Options.UseTextOptions = True
        Me.CCapacidadO.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.CCapacidadO.Caption = "Cap."
        Me.CCapacidadO.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.CCapacidadO.FieldName = "Capacidad"
        Me.CCapacidadO.Name = "CCapacidadO"
        Me.CCapacidadO.Visible = True
        Me.CCapacidadO.VisibleIndex = 2
        Me.CCapacidadO.Width = 40
        '
        'CSituacionO
        '
        Me.CSituacionO.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CSituacionO.AppearanceCell.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.CSituacionO.AppearanceCell.Options.UseFont = True
        Me.CSituacionO.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CSituacionO.AppearanceHeader.Options.UseFont = True
        Me.CSituacionO.AppearanceHeader.Options.UseTextOptions = True
        Me.CSituacionO.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.CSituacionO.Caption = "Situacion"
        Me.CSituacionO.FieldName = "Situacion"
        Me.CSituacionO.Name = "CSituacionO"
        Me.CSituacionO.Visible = True
        Me.CSituacionO.VisibleIndex = 3
        '
        'SituacionDesc
        '
        Me.SituacionDesc.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SituacionDesc.AppearanceCell.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.SituacionDesc.AppearanceCell.Options.UseFont = True
        Me.SituacionDesc.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SituacionDesc.AppearanceHeader.Options.UseFont = True
        Me.SituacionDesc.AppearanceHeader.Options.UseTextOptions = True
        Me.SituacionDesc.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.SituacionDesc.Caption = "SituacionDesc"
        Me.SituacionDesc.FieldName = "SituacionDesc"
        Me.SituacionDesc.Name = "SituacionDesc"
        Me.SituacionDesc.UnboundType = DevExpress.Data.UnboundColumnType.[String]
        Me.SituacionDesc.Visible = True
        Me.SituacionDesc.VisibleIndex = 4
        '
        'GDetallesD
        '
        Me.GDetallesD.ActiveFilterEnabled = False
        Me.GDetallesD.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.CDescD, Me.CCantidadD, Me.CPrecioD, Me.CImporteD})
        Me.GDetallesD.GridControl = Me.GCD
        Me.GDetallesD.Name = "GDetallesD"
        Me.GDetallesD.OptionsCustomization.AllowFilter = False
        Me.GDetallesD.OptionsDetail.AllowZoomDetail = False
        Me.GDetallesD.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GDetallesD.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.GDetallesD.OptionsView.ShowGroupPanel = False
        Me.GDetallesD.VertScrollVisibility = DevExpress.XtraGrid.Views.Base.ScrollVisibility.Never
        '
        'CDescD
        '
        Me.CDescD.AppearanceHeader.Options.UseTextOptions = True
        Me.CDescD.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.CDescD.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.CDescD.Caption = "Descripcion"
        Me.CDescD.FieldName = "Descripcion"
        Me.CDescD.Name = "CDescD"
        Me.CDescD.OptionsColumn.AllowEdit = False
        Me.CDescD.Visible = True
        Me.CDescD.VisibleIndex = 0
        Me.CDescD.Width = 100
        '
        'CCantidadD
        '
        Me.CCantidadD.AppearanceHeader.Options.UseTextOptions = True
        Me.CCantidadD.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.CCantidadD.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.CCantidadD.Caption = "Cantidad"
        Me.CCantidadD.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.CCantidadD.FieldName = "CantidadFacturada"
        Me.CCantidadD.Name = "CCantidadD"
        Me.CCantidadD.OptionsColumn.AllowEdit = False
        Me.CCantidadD.Visible = True
        Me.CCantidadD.VisibleIndex = 1
        '
        'CPrecioD
        '
        Me.CPrecioD.AppearanceHeader.Options.UseTextOptions = True
        Me.CPrecioD.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.CPrecioD.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.CPrecioD.Caption = "Precio"
        Me.CPrecioD.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.CPrecioD.FieldName = "PrecioVenta"
        Me.CPrecioD.Name = "CPrecioD"
        Me.CPrecioD.OptionsColumn.AllowEdit = False
        Me.CPrecioD.Visible = True
        Me.CPrecioD.VisibleIndex = 2
        '
        'CImporteD
        '
        Me.CImporteD.AppearanceHeader.Options.UseTextOptions = True
        Me.CImporteD.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.CImporteD.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.CImporteD.Caption = "Importe"
        Me.CImporteD.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.CImporteD.FieldName = "Importe"
        Me.CImporteD.Name = "CImporteD"
        Me.CImporteD.OptionsColumn.AllowEdit = False
        Me.CImporteD.Visible = True
        Me.CImporteD.VisibleIndex = 3
        '
        'GCD
        '
        DetallesD.LevelTemplate = Me.GDetallesD
        DetallesD.RelationName = "Detalles"
        Me.GCD.LevelTree.Nodes.AddRange(New DevExpress.XtraGrid.GridLevelNode() {DetallesD})
        Me.GCD.Location = New System.Drawing.Point(544, 8)
        Me.GCD.MainView = Me.GCabeceraD
        Me.GCD.Name = "GCD"
        Me.GCD.Size = New System.Drawing.Size(416, 545)
        Me.GCD.TabIndex = 64
        Me.GCD.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GCabeceraD, Me.GDetallesD})
        '
        'GCabeceraD
        '
        Me.GCabeceraD.ActiveFilterEnabled = False
        Me.GCabeceraD.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.CSalaD, Me.CMesaD, Me.CNombreD, Me.CCapacidadD})
        Me.GCabeceraD.GridControl = Me.GCD
        Me.GCabeceraD.Name = "GCabeceraD"
        Me.GCabeceraD.OptionsBehavior.Editable = False
        Me.GCabeceraD.OptionsCustomization.AllowFilter = False
        Me.GCabeceraD.OptionsDetail.AllowZoomDetail = False
        Me.GCabeceraD.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GCabeceraD.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.GCabeceraD.OptionsView.ShowGroupPanel = False
        Me.GCabeceraD.OptionsView.ShowIndicator = False
        Me.GCabeceraD.RowHeight = 40
        '
        'CSalaD
        '
        Me.CSalaD.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CSalaD.AppearanceCell.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.CSalaD.AppearanceCell.Options.UseFont = True
        Me.CSalaD.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CSalaD.AppearanceHeader.Options.UseFont = True
        Me.CSalaD.AppearanceHeader.Options.UseTextOptions = True
        Me.CSalaD.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.CSalaD.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.CSalaD.Caption = "Sala"
        Me.CSalaD.FieldName = "SeccionId"
        Me.CSalaD.MinWidth = 40
        Me.CSalaD.Name = "CSalaD"
        Me.CSalaD.OptionsColumn.AllowEdit = False
        Me.CSalaD.Visible = True
        Me.CSalaD.VisibleIndex = 0
        Me.CSalaD.Width = 120
        '
        'CMesaD
        '
        Me.CMesaD.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CMesaD.AppearanceCell.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.CMesaD.AppearanceCell.Options.UseFont = True
        Me.CMesaD.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CMesaD.AppearanceHeader.Options.UseFont = True
        Me.CMesaD.AppearanceHeader.Options.UseTextOptions = True
        Me.CMesaD.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.CMesaD.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.CMesaD.Caption = "Mesa"
        Me.CMesaD.FieldName = "Mesa"
        Me.CMesaD.Name = "CMesaD"
        Me.CMesaD.Width = 80
        '
        'CNombreD
        '
        Me.CNombreD.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CNombreD.AppearanceCell.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.CNombreD.AppearanceCell.Options.UseFont = True
        Me.CNombreD.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CNombreD.AppearanceHeader.Options.UseFont = True
        Me.CNombreD.AppearanceHeader.Options.UseTextOptions = True
        Me.CNombreD.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.CNombreD.AppearanceHeader.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.CNombreD.Caption = "Nombre"
        Me.CNombreD.FieldName = "Observaciones"
        Me.CNombreD.MinWidth = 40
        Me.CNombreD.Name = "CNombreD"
        Me.CNombreD.OptionsColumn.AllowEdit = False
        Me.CNombreD.Visible = True
        Me.CNombreD.VisibleIndex = 1
        Me.CNombreD.Width = 120
        '
        'CCapacidadD
        '
        Me.CCapacidadD.AppearanceCell.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CCapacidadD.AppearanceCell.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.CCapacidadD.AppearanceCell.Options.UseFont = True
        Me.CCapacidadD.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CCapacidadD.AppearanceHeader.Options.UseFont = True
        Me.CCapacidadD.AppearanceHeader.Options.UseTextOptions = True
        Me.CCapacidadD.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.CCapacidadD.Caption = "Cap."
        Me.CCapacidadD.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.CCapacidadD.FieldName = "Capacidad"
        Me.CCapacidadD.Name = "CCapacidadD"
        Me.CCapacidadD.Visible = True
        Me.CCapacidadD.VisibleIndex = 2
        Me.CCapacidadD.Width = 40
        '
        'BtSalir
        '
        Me.BtSalir.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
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
        Me.BtSalir.Location = New System.Drawing.Point(976, 480)
        Me.BtSalir.MultiLineIfImageNull = True
        Me.BtSalir.Name = "BtSalir"
        Me.BtSalir.Size = New System.Drawing.Size(90, 70)
        Me.BtSalir.TabIndex = 61
        Me.BtSalir.TabStop = False
        Me.BtSalir.Text = "Salir"
        '
        'btMas
        '
        Me.btMas.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btMas.Appearance.Options.UseBackColor = True
        Me.btMas.Appearance.Options.UseFont = True
        Me.btMas.Appearance.Options.UseTextOptions = True
        Me.btMas.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btMas.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btMas.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.btMas.ImageAutoScale = False
        Me.btMas.ImageBorderColor = System.Drawing.Color.Blue
        Me.btMas.ImageButton = Nothing
        Me.btMas.ImageDrawBorder = False
        Me.btMas.ImagePadding = 5
        Me.btMas.Location = New System.Drawing.Point(456, 184)
        Me.btMas.MultiLineIfImageNull = True
        Me.btMas.Name = "btMas"
        Me.btMas.Size = New System.Drawing.Size(60, 40)
        Me.btMas.TabIndex = 66
        Me.btMas.TabStop = False
        Me.btMas.Text = ">>"
        '
        'BtMenos
        '
        Me.BtMenos.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtMenos.Appearance.Options.UseBackColor = True
        Me.BtMenos.Appearance.Options.UseFont = True
        Me.BtMenos.Appearance.Options.UseTextOptions = True
        Me.BtMenos.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtMenos.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtMenos.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtMenos.ImageAutoScale = False
        Me.BtMenos.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtMenos.ImageButton = Nothing
        Me.BtMenos.ImageDrawBorder = False
        Me.BtMenos.ImagePadding = 5
        Me.BtMenos.Location = New System.Drawing.Point(456, 304)
        Me.BtMenos.MultiLineIfImageNull = True
        Me.BtMenos.Name = "BtMenos"
        Me.BtMenos.Size = New System.Drawing.Size(60, 40)
        Me.BtMenos.TabIndex = 65
        Me.BtMenos.TabStop = False
        Me.BtMenos.Text = "<<"
        '
        'BtUnir
        '
        Me.BtUnir.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtUnir.Appearance.Options.UseBackColor = True
        Me.BtUnir.Appearance.Options.UseFont = True
        Me.BtUnir.Appearance.Options.UseTextOptions = True
        Me.BtUnir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtUnir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtUnir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtUnir.Enabled = False
        Me.BtUnir.ImageAutoScale = False
        Me.BtUnir.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtUnir.ImageButton = Nothing
        Me.BtUnir.ImageDrawBorder = False
        Me.BtUnir.ImagePadding = 5
        Me.BtUnir.Location = New System.Drawing.Point(976, 8)
        Me.BtUnir.MultiLineIfImageNull = True
        Me.BtUnir.Name = "BtUnir"
        Me.BtUnir.Size = New System.Drawing.Size(90, 70)
        Me.BtUnir.TabIndex = 67
        Me.BtUnir.TabStop = False
        Me.BtUnir.Text = "Unir"
        '
        'BtSeparar
        '
        Me.BtSeparar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtSeparar.Appearance.Options.UseBackColor = True
        Me.BtSeparar.Appearance.Options.UseFont = True
        Me.BtSeparar.Appearance.Options.UseTextOptions = True
        Me.BtSeparar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtSeparar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtSeparar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtSeparar.Enabled = False
        Me.BtSeparar.ImageAutoScale = False
        Me.BtSeparar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtSeparar.ImageButton = Nothing
        Me.BtSeparar.ImageDrawBorder = False
        Me.BtSeparar.ImagePadding = 5
        Me.BtSeparar.Location = New System.Drawing.Point(976, 88)
        Me.BtSeparar.MultiLineIfImageNull = True
        Me.BtSeparar.Name = "BtSeparar"
        Me.BtSeparar.Size = New System.Drawing.Size(90, 70)
        Me.BtSeparar.TabIndex = 68
        Me.BtSeparar.TabStop = False
        Me.BtSeparar.Text = "Separar"
        '
        'BtTraspasar
        '
        Me.BtTraspasar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtTraspasar.Appearance.Options.UseBackColor = True
        Me.BtTraspasar.Appearance.Options.UseFont = True
        Me.BtTraspasar.Appearance.Options.UseTextOptions = True
        Me.BtTraspasar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtTraspasar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtTraspasar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtTraspasar.Enabled = False
        Me.BtTraspasar.ImageAutoScale = False
        Me.BtTraspasar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtTraspasar.ImageButton = Nothing
        Me.BtTraspasar.ImageDrawBorder = False
        Me.BtTraspasar.ImagePadding = 5
        Me.BtTraspasar.Location = New System.Drawing.Point(976, 168)
        Me.BtTraspasar.MultiLineIfImageNull = True
        Me.BtTraspasar.Name = "BtTraspasar"
        Me.BtTraspasar.Size = New System.Drawing.Size(90, 70)
        Me.BtTraspasar.TabIndex = 69
        Me.BtTraspasar.TabStop = False
        Me.BtTraspasar.Text = "Traspasar"
        '
        'btSiguiente
        '
        Me.btSiguiente.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.btSiguiente.Appearance.Options.UseBackColor = True
        Me.btSiguiente.Appearance.Options.UseFont = True
        Me.btSiguiente.Appearance.Options.UseTextOptions = True
        Me.btSiguiente.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btSiguiente.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btSiguiente.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.btSiguiente.ImageAutoScale = False
        Me.btSiguiente.ImageBorderColor = System.Drawing.Color.Blue
        Me.btSiguiente.ImageButton = Nothing
        Me.btSiguiente.ImageDrawBorder = False
        Me.btSiguiente.ImagePadding = 5
        Me.btSiguiente.Location = New System.Drawing.Point(438, 491)
        Me.btSiguiente.MultiLineIfImageNull = True
        Me.btSiguiente.Name = "btSiguiente"
        Me.btSiguiente.Size = New System.Drawing.Size(40, 60)
        Me.btSiguiente.TabIndex = 71
        Me.btSiguiente.TabStop = False
        Me.btSiguiente.Text = "Siguiente"
        '
        'btAnterior
        '
        Me.btAnterior.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.btAnterior.Appearance.Options.UseBackColor = True
        Me.btAnterior.Appearance.Options.UseFont = True
        Me.btAnterior.Appearance.Options.UseTextOptions = True
        Me.btAnterior.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btAnterior.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btAnterior.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.btAnterior.ImageAutoScale = False
        Me.btAnterior.ImageBorderColor = System.Drawing.Color.Blue
        Me.btAnterior.ImageButton = Nothing
        Me.btAnterior.ImageDrawBorder = False
        Me.btAnterior.ImagePadding = 5
        Me.btAnterior.Location = New System.Drawing.Point(438, 425)
        Me.btAnterior.MultiLineIfImageNull = True
        Me.btAnterior.Name = "btAnterior"
        Me.btAnterior.Size = New System.Drawing.Size(40, 60)
        Me.btAnterior.TabIndex = 70
        Me.btAnterior.TabStop = False
        Me.btAnterior.Text = "Anterior"
        '
        'BtSiguienteD
        '
        Me.BtSiguienteD.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtSiguienteD.Appearance.Options.UseBackColor = True
        Me.BtSiguienteD.Appearance.Options.UseFont = True
        Me.BtSiguienteD.Appearance.Options.UseTextOptions = True
        Me.BtSiguienteD.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtSiguienteD.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtSiguienteD.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtSiguienteD.ImageAutoScale = False
        Me.BtSiguienteD.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtSiguienteD.ImageButton = Nothing
        Me.BtSiguienteD.ImageDrawBorder = False
        Me.BtSiguienteD.ImagePadding = 5
        Me.BtSiguienteD.Location = New System.Drawing.Point(502, 490)
        Me.BtSiguienteD.MultiLineIfImageNull = True
        Me.BtSiguienteD.Name = "BtSiguienteD"
        Me.BtSiguienteD.Size = New System.Drawing.Size(40, 60)
        Me.BtSiguienteD.TabIndex = 73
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
        Me.BtAnteriorD.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.BtAnteriorD.ImageAutoScale = False
        Me.BtAnteriorD.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtAnteriorD.ImageButton = Nothing
        Me.BtAnteriorD.ImageDrawBorder = False
        Me.BtAnteriorD.ImagePadding = 5
        Me.BtAnteriorD.Location = New System.Drawing.Point(502, 424)
        Me.BtAnteriorD.MultiLineIfImageNull = True
        Me.BtAnteriorD.Name = "BtAnteriorD"
        Me.BtAnteriorD.Size = New System.Drawing.Size(40, 60)
        Me.BtAnteriorD.TabIndex = 72
        Me.BtAnteriorD.TabStop = False
        Me.BtAnteriorD.Text = "Anterior"
        '
        'frmUnirMesas
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(1074, 560)
        Me.ControlBox = False
        Me.Controls.Add(Me.BtSiguienteD)
        Me.Controls.Add(Me.BtAnteriorD)
        Me.Controls.Add(Me.btSiguiente)
        Me.Controls.Add(Me.btAnterior)
        Me.Controls.Add(Me.GCD)
        Me.Controls.Add(Me.BtTraspasar)
        Me.Controls.Add(Me.BtSeparar)
        Me.Controls.Add(Me.BtUnir)
        Me.Controls.Add(Me.btMas)
        Me.Controls.Add(Me.BtMenos)
        Me.Controls.Add(Me.BtSalir)
        Me.Controls.Add(Me.GC)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUnirMesas"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.TopMost = True
        CType(Me.GDetalles, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GCabecera, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GDetallesD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GCD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GCabeceraD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
