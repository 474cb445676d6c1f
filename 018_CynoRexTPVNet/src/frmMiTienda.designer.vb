<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMiTienda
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMiTienda))
        Me.lbTlf = New DevExpress.XtraEditors.LabelControl
        Me.btAceptar = New DevExpress.XtraEditors.SimpleButton
        Me.BtSalir = New DevExpress.XtraEditors.SimpleButton
        Me.lbEmpresa = New DevExpress.XtraEditors.LabelControl
        Me.lbTienda = New DevExpress.XtraEditors.LabelControl
        Me.lbDomicilio = New DevExpress.XtraEditors.LabelControl
        Me.ckFamilias = New DevExpress.XtraEditors.CheckEdit
        Me.txtDomicilio = New TelviZa.Win.Controls.WiCTextEdit
        Me.lbCP = New DevExpress.XtraEditors.LabelControl
        Me.txtCP = New TelviZa.Win.Controls.WiCTextEdit
        Me.lbPoblacion = New DevExpress.XtraEditors.LabelControl
        Me.txtWeb = New TelviZa.Win.Controls.WiCTextEdit
        Me.txtPoblacion = New TelviZa.Win.Controls.WiCTextEdit
        Me.lbWeb = New DevExpress.XtraEditors.LabelControl
        Me.txtTlf = New TelviZa.Win.Controls.WiCTextEdit
        Me.WiCHorizontalRule1 = New TelviZa.Win.Controls.WiCHorizontalRule
        Me.lbConf = New DevExpress.XtraEditors.LabelControl
        Me.lbFavoritos = New DevExpress.XtraEditors.LabelControl
        Me.btAñadir = New DevExpress.XtraEditors.SimpleButton
        Me.btQuitar = New DevExpress.XtraEditors.SimpleButton
        Me.GCFavoritos = New DevExpress.XtraGrid.GridControl
        Me.GVFavoritos = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.Codigo = New DevExpress.XtraGrid.Columns.GridColumn
        Me.Descripcion = New DevExpress.XtraGrid.Columns.GridColumn
        Me.Posicion = New DevExpress.XtraGrid.Columns.GridColumn
        Me.RIPosicion = New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit
        Me.RepositoryItemSpinEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit
        Me.txtTienda = New TelviZa.Win.Controls.WiCTextEdit
        Me.txtEmpresa = New TelviZa.Win.Controls.WiCTextEdit
        Me.lbMiTienda = New DevExpress.XtraEditors.LabelControl
        Me.WiCHorizontalRule2 = New TelviZa.Win.Controls.WiCHorizontalRule
        Me.lbInfFav = New DevExpress.XtraEditors.LabelControl
        Me.PiFav = New DevExpress.XtraEditors.PictureEdit
        Me.txtNif = New TelviZa.Win.Controls.WiCTextEdit
        Me.lbNif = New DevExpress.XtraEditors.LabelControl
        Me.txtEmail = New TelviZa.Win.Controls.WiCTextEdit
        Me.lbEmail = New DevExpress.XtraEditors.LabelControl
        Me.WiCHorizontalRule3 = New TelviZa.Win.Controls.WiCHorizontalRule
        Me.lkEmpresa = New System.Windows.Forms.LinkLabel
        CType(Me.ckFamilias.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDomicilio.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCP.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtWeb.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPoblacion.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTlf.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GCFavoritos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GVFavoritos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RIPosicion, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemSpinEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTienda.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEmpresa.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiFav.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNif.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEmail.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbTlf
        '
        Me.lbTlf.Appearance.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTlf.Appearance.Options.UseFont = True
        Me.lbTlf.Location = New System.Drawing.Point(360, 160)
        Me.lbTlf.Name = "lbTlf"
        Me.lbTlf.Size = New System.Drawing.Size(70, 21)
        Me.lbTlf.TabIndex = 6
        Me.lbTlf.Text = "[Telefono]"
        '
        'btAceptar
        '
        Me.btAceptar.Appearance.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btAceptar.Appearance.Options.UseFont = True
        Me.btAceptar.Image = Imagenes.General_Aceptar_png
        Me.btAceptar.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        Me.btAceptar.Location = New System.Drawing.Point(589, 559)
        Me.btAceptar.Name = "btAceptar"
        Me.btAceptar.Size = New System.Drawing.Size(116, 46)
        Me.btAceptar.TabIndex = 15
        Me.btAceptar.Text = "Aceptar"
        '
        'BtSalir
        '
        Me.BtSalir.Appearance.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtSalir.Appearance.Options.UseFont = True
        Me.BtSalir.Image = Imagenes.General_Salir_png
        Me.BtSalir.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        Me.BtSalir.Location = New System.Drawing.Point(589, 611)
        Me.BtSalir.Name = "BtSalir"
        Me.BtSalir.Size = New System.Drawing.Size(116, 46)
        Me.BtSalir.TabIndex = 16
        Me.BtSalir.Text = "Salir"
        '
        'lbEmpresa
        '
        Me.lbEmpresa.Appearance.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbEmpresa.Appearance.Options.UseFont = True
        Me.lbEmpresa.Location = New System.Drawing.Point(28, 55)
        Me.lbEmpresa.Name = "lbEmpresa"
        Me.lbEmpresa.Size = New System.Drawing.Size(72, 21)
        Me.lbEmpresa.TabIndex = 0
        Me.lbEmpresa.Text = "[Empresa]"
        '
        'lbTienda
        '
        Me.lbTienda.Appearance.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTienda.Appearance.Options.UseFont = True
        Me.lbTienda.Location = New System.Drawing.Point(29, 160)
        Me.lbTienda.Name = "lbTienda"
        Me.lbTienda.Size = New System.Drawing.Size(57, 21)
        Me.lbTienda.TabIndex = 2
        Me.lbTienda.Text = "[Tienda]"
        '
        'lbDomicilio
        '
        Me.lbDomicilio.Appearance.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbDomicilio.Appearance.Options.UseFont = True
        Me.lbDomicilio.Location = New System.Drawing.Point(29, 190)
        Me.lbDomicilio.Name = "lbDomicilio"
        Me.lbDomicilio.Size = New System.Drawing.Size(71, 21)
        Me.lbDomicilio.TabIndex = 4
        Me.lbDomicilio.Text = "[Domicilio]"
        '
        'ckFamilias
        '
        Me.ckFamilias.Location = New System.Drawing.Point(29, 298)
        Me.ckFamilias.Name = "ckFamilias"
        Me.ckFamilias.Properties.Appearance.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckFamilias.Properties.Appearance.Options.UseFont = True
        Me.ckFamilias.Properties.Appearance.Options.UseTextOptions = True
        Me.ckFamilias.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.ckFamilias.Properties.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.ckFamilias.Properties.Caption = "[Mostrar articulos clasificados por familias]"
        Me.ckFamilias.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckFamilias.Size = New System.Drawing.Size(326, 26)
        Me.ckFamilias.TabIndex = 110
        '
        'txtDomicilio
        '
        Me.txtDomicilio.Control = Nothing
        Me.txtDomicilio.EnterMoveNextControl = True
        Me.txtDomicilio.Location = New System.Drawing.Point(123, 185)
        Me.txtDomicilio.Name = "txtDomicilio"
        Me.txtDomicilio.Properties.ActivarMayusculas = False
        Me.txtDomicilio.Properties.AllowSpaces = True
        Me.txtDomicilio.Properties.Appearance.BackColor = System.Drawing.Color.White
        Me.txtDomicilio.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDomicilio.Properties.Appearance.Options.UseBackColor = True
        Me.txtDomicilio.Properties.Appearance.Options.UseFont = True
        Me.txtDomicilio.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.None
        Me.txtDomicilio.Properties.HighlightText = True
        Me.txtDomicilio.Properties.TouchScreenKeyboard = False
        Me.txtDomicilio.Size = New System.Drawing.Size(220, 26)
        Me.txtDomicilio.TabIndex = 111
        '
        'lbCP
        '
        Me.lbCP.Appearance.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbCP.Appearance.Options.UseFont = True
        Me.lbCP.Location = New System.Drawing.Point(360, 220)
        Me.lbCP.Name = "lbCP"
        Me.lbCP.Size = New System.Drawing.Size(107, 21)
        Me.lbCP.TabIndex = 112
        Me.lbCP.Text = "[Código Postal]"
        '
        'txtCP
        '
        Me.txtCP.Control = Nothing
        Me.txtCP.EnterMoveNextControl = True
        Me.txtCP.Location = New System.Drawing.Point(472, 215)
        Me.txtCP.Name = "txtCP"
        Me.txtCP.Properties.ActivarMayusculas = False
        Me.txtCP.Properties.AllowSpaces = True
        Me.txtCP.Properties.Appearance.BackColor = System.Drawing.Color.White
        Me.txtCP.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCP.Properties.Appearance.Options.UseBackColor = True
        Me.txtCP.Properties.Appearance.Options.UseFont = True
        Me.txtCP.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.None
        Me.txtCP.Properties.HighlightText = True
        Me.txtCP.Properties.TouchScreenKeyboard = False
        Me.txtCP.Size = New System.Drawing.Size(220, 26)
        Me.txtCP.TabIndex = 113
        '
        'lbPoblacion
        '
        Me.lbPoblacion.Appearance.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbPoblacion.Appearance.Options.UseFont = True
        Me.lbPoblacion.Location = New System.Drawing.Point(29, 220)
        Me.lbPoblacion.Name = "lbPoblacion"
        Me.lbPoblacion.Size = New System.Drawing.Size(78, 21)
        Me.lbPoblacion.TabIndex = 114
        Me.lbPoblacion.Text = "[Poblacion]"
        '
        'txtWeb
        '
        Me.txtWeb.Control = Nothing
        Me.txtWeb.Enabled = False
        Me.txtWeb.EnterMoveNextControl = True
        Me.txtWeb.Location = New System.Drawing.Point(123, 80)
        Me.txtWeb.Name = "txtWeb"
        Me.txtWeb.Properties.ActivarMayusculas = False
        Me.txtWeb.Properties.AllowSpaces = True
        Me.txtWeb.Properties.Appearance.BackColor = System.Drawing.Color.White
        Me.txtWeb.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWeb.Properties.Appearance.Options.UseBackColor = True
        Me.txtWeb.Properties.Appearance.Options.UseFont = True
        Me.txtWeb.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.None
        Me.txtWeb.Properties.HighlightText = True
        Me.txtWeb.Properties.TouchScreenKeyboard = False
        Me.txtWeb.Size = New System.Drawing.Size(569, 26)
        Me.txtWeb.TabIndex = 115
        '
        'txtPoblacion
        '
        Me.txtPoblacion.Control = Nothing
        Me.txtPoblacion.EnterMoveNextControl = True
        Me.txtPoblacion.Location = New System.Drawing.Point(123, 215)
        Me.txtPoblacion.Name = "txtPoblacion"
        Me.txtPoblacion.Properties.ActivarMayusculas = False
        Me.txtPoblacion.Properties.AllowSpaces = True
        Me.txtPoblacion.Properties.Appearance.BackColor = System.Drawing.Color.White
        Me.txtPoblacion.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPoblacion.Properties.Appearance.Options.UseBackColor = True
        Me.txtPoblacion.Properties.Appearance.Options.UseFont = True
        Me.txtPoblacion.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.None
        Me.txtPoblacion.Properties.HighlightText = True
        Me.txtPoblacion.Properties.TouchScreenKeyboard = False
        Me.txtPoblacion.Size = New System.Drawing.Size(220, 26)
        Me.txtPoblacion.TabIndex = 118
        '
        'lbWeb
        '
        Me.lbWeb.Appearance.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbWeb.Appearance.Options.UseFont = True
        Me.lbWeb.Location = New System.Drawing.Point(28, 85)
        Me.lbWeb.Name = "lbWeb"
        Me.lbWeb.Size = New System.Drawing.Size(41, 21)
        Me.lbWeb.TabIndex = 117
        Me.lbWeb.Text = "[Web]"
        '
        'txtTlf
        '
        Me.txtTlf.Control = Nothing
        Me.txtTlf.EnterMoveNextControl = True
        Me.txtTlf.Location = New System.Drawing.Point(472, 155)
        Me.txtTlf.Name = "txtTlf"
        Me.txtTlf.Properties.ActivarMayusculas = False
        Me.txtTlf.Properties.AllowSpaces = True
        Me.txtTlf.Properties.Appearance.BackColor = System.Drawing.Color.White
        Me.txtTlf.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTlf.Properties.Appearance.Options.UseBackColor = True
        Me.txtTlf.Properties.Appearance.Options.UseFont = True
        Me.txtTlf.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.None
        Me.txtTlf.Properties.HighlightText = True
        Me.txtTlf.Properties.TouchScreenKeyboard = False
        Me.txtTlf.Size = New System.Drawing.Size(220, 26)
        Me.txtTlf.TabIndex = 116
        '
        'WiCHorizontalRule1
        '
        Me.WiCHorizontalRule1.ForeColor = System.Drawing.Color.RoyalBlue
        Me.WiCHorizontalRule1.Location = New System.Drawing.Point(123, 139)
        Me.WiCHorizontalRule1.Name = "WiCHorizontalRule1"
        Me.WiCHorizontalRule1.Size = New System.Drawing.Size(578, 2)
        Me.WiCHorizontalRule1.TabIndex = 119
        '
        'lbConf
        '
        Me.lbConf.Appearance.Font = New System.Drawing.Font("Arial Unicode MS", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbConf.Appearance.ForeColor = System.Drawing.Color.RoyalBlue
        Me.lbConf.Appearance.Options.UseFont = True
        Me.lbConf.Appearance.Options.UseForeColor = True
        Me.lbConf.Location = New System.Drawing.Point(12, 122)
        Me.lbConf.Name = "lbConf"
        Me.lbConf.Size = New System.Drawing.Size(81, 20)
        Me.lbConf.TabIndex = 120
        Me.lbConf.Text = "[Mi tienda]"
        '
        'lbFavoritos
        '
        Me.lbFavoritos.Appearance.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbFavoritos.Appearance.Options.UseFont = True
        Me.lbFavoritos.Location = New System.Drawing.Point(67, 335)
        Me.lbFavoritos.Name = "lbFavoritos"
        Me.lbFavoritos.Size = New System.Drawing.Size(134, 21)
        Me.lbFavoritos.TabIndex = 121
        Me.lbFavoritos.Text = "[Artículos favoritos]"
        '
        'btAñadir
        '
        Me.btAñadir.Appearance.Font = New System.Drawing.Font("Arial Unicode MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btAñadir.Appearance.Options.UseFont = True
        Me.btAñadir.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        Me.btAñadir.Location = New System.Drawing.Point(561, 363)
        Me.btAñadir.Name = "btAñadir"
        Me.btAñadir.Size = New System.Drawing.Size(62, 32)
        Me.btAñadir.TabIndex = 123
        Me.btAñadir.Text = "Añadir"
        '
        'btQuitar
        '
        Me.btQuitar.Appearance.Font = New System.Drawing.Font("Arial Unicode MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btQuitar.Appearance.Options.UseFont = True
        Me.btQuitar.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        Me.btQuitar.Location = New System.Drawing.Point(561, 406)
        Me.btQuitar.Name = "btQuitar"
        Me.btQuitar.Size = New System.Drawing.Size(62, 32)
        Me.btQuitar.TabIndex = 124
        Me.btQuitar.Text = "Quitar"
        '
        'GCFavoritos
        '
        Me.GCFavoritos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GCFavoritos.Location = New System.Drawing.Point(28, 362)
        Me.GCFavoritos.MainView = Me.GVFavoritos
        Me.GCFavoritos.Name = "GCFavoritos"
        Me.GCFavoritos.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RIPosicion})
        Me.GCFavoritos.ServerMode = True
        Me.GCFavoritos.Size = New System.Drawing.Size(513, 295)
        Me.GCFavoritos.TabIndex = 125
        Me.GCFavoritos.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GVFavoritos})
        '
        'GVFavoritos
        '
        Me.GVFavoritos.Appearance.HeaderPanel.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GVFavoritos.Appearance.HeaderPanel.Options.UseFont = True
        Me.GVFavoritos.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.Codigo, Me.Descripcion, Me.Posicion})
        Me.GVFavoritos.GridControl = Me.GCFavoritos
        Me.GVFavoritos.Name = "GVFavoritos"
        Me.GVFavoritos.OptionsCustomization.AllowColumnMoving = False
        Me.GVFavoritos.OptionsCustomization.AllowFilter = False
        Me.GVFavoritos.OptionsCustomization.AllowGroup = False
        Me.GVFavoritos.OptionsDetail.AllowZoomDetail = False
        Me.GVFavoritos.OptionsMenu.EnableGroupPanelMenu = False
        Me.GVFavoritos.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GVFavoritos.OptionsSelection.UseIndicatorForSelection = False
        Me.GVFavoritos.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.GVFavoritos.OptionsView.ShowGroupPanel = False
        Me.GVFavoritos.OptionsView.ShowVertLines = False
        Me.GVFavoritos.RowHeight = 30
        Me.GVFavoritos.SortInfo.AddRange(New DevExpress.XtraGrid.Columns.GridColumnSortInfo() {New DevExpress.XtraGrid.Columns.GridColumnSortInfo(Me.Posicion, DevExpress.Data.ColumnSortOrder.Ascending)})
        '
        'Codigo
        '
        Me.Codigo.AppearanceCell.Font = New System.Drawing.Font("Arial Unicode MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Codigo.AppearanceCell.Options.UseFont = True
        Me.Codigo.AppearanceHeader.Font = New System.Drawing.Font("Arial Unicode MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Codigo.AppearanceHeader.Options.UseFont = True
        Me.Codigo.AppearanceHeader.Options.UseTextOptions = True
        Me.Codigo.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.Codigo.Caption = "Codigo"
        Me.Codigo.FieldName = "CodigoDeArticulo"
        Me.Codigo.Name = "Codigo"
        Me.Codigo.OptionsColumn.AllowEdit = False
        Me.Codigo.OptionsColumn.ReadOnly = True
        Me.Codigo.Visible = True
        Me.Codigo.VisibleIndex = 0
        Me.Codigo.Width = 55
        '
        'Descripcion
        '
        Me.Descripcion.AppearanceCell.Font = New System.Drawing.Font("Arial Unicode MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Descripcion.AppearanceCell.Options.UseFont = True
        Me.Descripcion.AppearanceHeader.Font = New System.Drawing.Font("Arial Unicode MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Descripcion.AppearanceHeader.Options.UseFont = True
        Me.Descripcion.AppearanceHeader.Options.UseTextOptions = True
        Me.Descripcion.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.Descripcion.Caption = "Descripcion"
        Me.Descripcion.FieldName = "Descripcion"
        Me.Descripcion.Name = "Descripcion"
        Me.Descripcion.OptionsColumn.AllowEdit = False
        Me.Descripcion.OptionsColumn.ReadOnly = True
        Me.Descripcion.Visible = True
        Me.Descripcion.VisibleIndex = 1
        Me.Descripcion.Width = 200
        '
        'Posicion
        '
        Me.Posicion.AppearanceCell.Font = New System.Drawing.Font("Arial Unicode MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Posicion.AppearanceCell.Options.UseFont = True
        Me.Posicion.AppearanceHeader.Font = New System.Drawing.Font("Arial Unicode MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Posicion.AppearanceHeader.Options.UseFont = True
        Me.Posicion.AppearanceHeader.Options.UseTextOptions = True
        Me.Posicion.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.Posicion.Caption = "Posicion"
        Me.Posicion.ColumnEdit = Me.RIPosicion
        Me.Posicion.FieldName = "Posicion"
        Me.Posicion.Name = "Posicion"
        Me.Posicion.SortMode = DevExpress.XtraGrid.ColumnSortMode.Value
        Me.Posicion.Visible = True
        Me.Posicion.VisibleIndex = 2
        '
        'RIPosicion
        '
        Me.RIPosicion.AutoHeight = False
        Me.RIPosicion.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.RIPosicion.DisplayFormat.FormatString = "N0"
        Me.RIPosicion.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.RIPosicion.EditFormat.FormatString = "N0"
        Me.RIPosicion.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.RIPosicion.IsFloatValue = False
        Me.RIPosicion.Mask.EditMask = "N0"
        Me.RIPosicion.MaxValue = New Decimal(New Integer() {9999999, 0, 0, 0})
        Me.RIPosicion.MinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.RIPosicion.Name = "RIPosicion"
        Me.RIPosicion.NullText = "1"
        '
        'RepositoryItemSpinEdit1
        '
        Me.RepositoryItemSpinEdit1.AutoHeight = False
        Me.RepositoryItemSpinEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.RepositoryItemSpinEdit1.Name = "RepositoryItemSpinEdit1"
        '
        'txtTienda
        '
        Me.txtTienda.Control = Nothing
        Me.txtTienda.EnterMoveNextControl = True
        Me.txtTienda.Location = New System.Drawing.Point(123, 155)
        Me.txtTienda.Name = "txtTienda"
        Me.txtTienda.Properties.ActivarMayusculas = False
        Me.txtTienda.Properties.AllowSpaces = True
        Me.txtTienda.Properties.Appearance.BackColor = System.Drawing.Color.White
        Me.txtTienda.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTienda.Properties.Appearance.Options.UseBackColor = True
        Me.txtTienda.Properties.Appearance.Options.UseFont = True
        Me.txtTienda.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.None
        Me.txtTienda.Properties.HighlightText = True
        Me.txtTienda.Properties.TouchScreenKeyboard = False
        Me.txtTienda.Size = New System.Drawing.Size(220, 26)
        Me.txtTienda.TabIndex = 126
        '
        'txtEmpresa
        '
        Me.txtEmpresa.Control = Nothing
        Me.txtEmpresa.Enabled = False
        Me.txtEmpresa.EnterMoveNextControl = True
        Me.txtEmpresa.Location = New System.Drawing.Point(123, 50)
        Me.txtEmpresa.Name = "txtEmpresa"
        Me.txtEmpresa.Properties.ActivarMayusculas = False
        Me.txtEmpresa.Properties.AllowSpaces = True
        Me.txtEmpresa.Properties.Appearance.BackColor = System.Drawing.Color.White
        Me.txtEmpresa.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEmpresa.Properties.Appearance.Options.UseBackColor = True
        Me.txtEmpresa.Properties.Appearance.Options.UseFont = True
        Me.txtEmpresa.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.None
        Me.txtEmpresa.Properties.HighlightText = True
        Me.txtEmpresa.Properties.TouchScreenKeyboard = False
        Me.txtEmpresa.Size = New System.Drawing.Size(220, 26)
        Me.txtEmpresa.TabIndex = 127
        '
        'lbMiTienda
        '
        Me.lbMiTienda.Appearance.Font = New System.Drawing.Font("Arial Unicode MS", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbMiTienda.Appearance.ForeColor = System.Drawing.Color.RoyalBlue
        Me.lbMiTienda.Appearance.Options.UseFont = True
        Me.lbMiTienda.Appearance.Options.UseForeColor = True
        Me.lbMiTienda.Location = New System.Drawing.Point(12, 12)
        Me.lbMiTienda.Name = "lbMiTienda"
        Me.lbMiTienda.Size = New System.Drawing.Size(109, 20)
        Me.lbMiTienda.TabIndex = 128
        Me.lbMiTienda.Text = "[My company]"
        '
        'WiCHorizontalRule2
        '
        Me.WiCHorizontalRule2.ForeColor = System.Drawing.Color.RoyalBlue
        Me.WiCHorizontalRule2.Location = New System.Drawing.Point(123, 25)
        Me.WiCHorizontalRule2.Name = "WiCHorizontalRule2"
        Me.WiCHorizontalRule2.Size = New System.Drawing.Size(578, 2)
        Me.WiCHorizontalRule2.TabIndex = 129
        '
        'lbInfFav
        '
        Me.lbInfFav.Appearance.Font = New System.Drawing.Font("Arial Unicode MS", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbInfFav.Appearance.ForeColor = System.Drawing.Color.RoyalBlue
        Me.lbInfFav.Appearance.Options.UseFont = True
        Me.lbInfFav.Appearance.Options.UseForeColor = True
        Me.lbInfFav.Appearance.Options.UseTextOptions = True
        Me.lbInfFav.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.lbInfFav.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.lbInfFav.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lbInfFav.Location = New System.Drawing.Point(379, 297)
        Me.lbInfFav.Name = "lbInfFav"
        Me.lbInfFav.Size = New System.Drawing.Size(322, 50)
        Me.lbInfFav.TabIndex = 130
        Me.lbInfFav.Text = "[Si los artículos no se muestran por categorías, en pantalla sólo se visualizarán" & _
            " los artículos marcados como favoritos]"
        '
        'PiFav
        '
        Me.PiFav.EditValue = CType(resources.GetObject("PiFav.EditValue"), Object)
        Me.PiFav.Location = New System.Drawing.Point(29, 335)
        Me.PiFav.Name = "PiFav"
        Me.PiFav.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PiFav.Properties.Appearance.Options.UseBackColor = True
        Me.PiFav.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PiFav.Properties.PictureStoreMode = DevExpress.XtraEditors.Controls.PictureStoreMode.Image
        Me.PiFav.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
        Me.PiFav.Size = New System.Drawing.Size(29, 21)
        Me.PiFav.TabIndex = 132
        '
        'txtNif
        '
        Me.txtNif.Control = Nothing
        Me.txtNif.Enabled = False
        Me.txtNif.EnterMoveNextControl = True
        Me.txtNif.Location = New System.Drawing.Point(472, 50)
        Me.txtNif.Name = "txtNif"
        Me.txtNif.Properties.ActivarMayusculas = False
        Me.txtNif.Properties.AllowSpaces = True
        Me.txtNif.Properties.Appearance.BackColor = System.Drawing.Color.White
        Me.txtNif.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNif.Properties.Appearance.Options.UseBackColor = True
        Me.txtNif.Properties.Appearance.Options.UseFont = True
        Me.txtNif.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.None
        Me.txtNif.Properties.HighlightText = True
        Me.txtNif.Properties.TouchScreenKeyboard = False
        Me.txtNif.Size = New System.Drawing.Size(220, 26)
        Me.txtNif.TabIndex = 134
        '
        'lbNif
        '
        Me.lbNif.Appearance.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbNif.Appearance.Options.UseFont = True
        Me.lbNif.Location = New System.Drawing.Point(360, 55)
        Me.lbNif.Name = "lbNif"
        Me.lbNif.Size = New System.Drawing.Size(27, 21)
        Me.lbNif.TabIndex = 133
        Me.lbNif.Text = "[Nif]"
        '
        'txtEmail
        '
        Me.txtEmail.Control = Nothing
        Me.txtEmail.EnterMoveNextControl = True
        Me.txtEmail.Location = New System.Drawing.Point(472, 185)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Properties.ActivarMayusculas = False
        Me.txtEmail.Properties.AllowSpaces = True
        Me.txtEmail.Properties.Appearance.BackColor = System.Drawing.Color.White
        Me.txtEmail.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEmail.Properties.Appearance.Options.UseBackColor = True
        Me.txtEmail.Properties.Appearance.Options.UseFont = True
        Me.txtEmail.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.None
        Me.txtEmail.Properties.HighlightText = True
        Me.txtEmail.Properties.TouchScreenKeyboard = False
        Me.txtEmail.Size = New System.Drawing.Size(220, 26)
        Me.txtEmail.TabIndex = 136
        '
        'lbEmail
        '
        Me.lbEmail.Appearance.Font = New System.Drawing.Font("Arial Unicode MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbEmail.Appearance.Options.UseFont = True
        Me.lbEmail.Location = New System.Drawing.Point(360, 190)
        Me.lbEmail.Name = "lbEmail"
        Me.lbEmail.Size = New System.Drawing.Size(45, 21)
        Me.lbEmail.TabIndex = 135
        Me.lbEmail.Text = "[eMail]"
        '
        'WiCHorizontalRule3
        '
        Me.WiCHorizontalRule3.Location = New System.Drawing.Point(20, 280)
        Me.WiCHorizontalRule3.Name = "WiCHorizontalRule3"
        Me.WiCHorizontalRule3.Size = New System.Drawing.Size(676, 2)
        Me.WiCHorizontalRule3.TabIndex = 137
        '
        'lkEmpresa
        '
        Me.lkEmpresa.Font = New System.Drawing.Font("Arial Unicode MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lkEmpresa.LinkColor = System.Drawing.Color.RoyalBlue
        Me.lkEmpresa.Location = New System.Drawing.Point(203, 109)
        Me.lkEmpresa.Name = "lkEmpresa"
        Me.lkEmpresa.Size = New System.Drawing.Size(489, 18)
        Me.lkEmpresa.TabIndex = 138
        Me.lkEmpresa.TabStop = True
        Me.lkEmpresa.Text = "[Pulse aquí para modificar los datos de su empresa accediendo su web de syderel" & _
            "]"
        Me.lkEmpresa.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmMiTienda
        '
        Me.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(717, 673)
        Me.Controls.Add(Me.lkEmpresa)
        Me.Controls.Add(Me.WiCHorizontalRule3)
        Me.Controls.Add(Me.txtEmail)
        Me.Controls.Add(Me.lbEmail)
        Me.Controls.Add(Me.txtNif)
        Me.Controls.Add(Me.lbNif)
        Me.Controls.Add(Me.PiFav)
        Me.Controls.Add(Me.lbInfFav)
        Me.Controls.Add(Me.WiCHorizontalRule2)
        Me.Controls.Add(Me.lbMiTienda)
        Me.Controls.Add(Me.txtEmpresa)
        Me.Controls.Add(Me.txtTienda)
        Me.Controls.Add(Me.GCFavoritos)
        Me.Controls.Add(Me.btQuitar)
        Me.Controls.Add(Me.btAñadir)
        Me.Controls.Add(Me.lbFavoritos)
        Me.Controls.Add(Me.lbConf)
        Me.Controls.Add(Me.WiCHorizontalRule1)
        Me.Controls.Add(Me.txtPoblacion)
        Me.Controls.Add(Me.lbWeb)
        Me.Controls.Add(Me.txtTlf)
        Me.Controls.Add(Me.txtWeb)
        Me.Controls.Add(Me.lbPoblacion)
        Me.Controls.Add(Me.txtCP)
        Me.Controls.Add(Me.lbCP)
        Me.Controls.Add(Me.txtDomicilio)
        Me.Controls.Add(Me.ckFamilias)
        Me.Controls.Add(Me.lbDomicilio)
        Me.Controls.Add(Me.lbTienda)
        Me.Controls.Add(Me.lbEmpresa)
        Me.Controls.Add(Me.BtSalir)
        Me.Controls.Add(Me.btAceptar)
        Me.Controls.Add(Me.lbTlf)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.LookAndFeel.SkinName = "Blue"
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMiTienda"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "  "
        Me.TopMost = True
        CType(Me.ckFamilias.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDomicilio.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCP.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtWeb.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPoblacion.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTlf.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GCFavoritos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GVFavoritos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RIPosicion, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemSpinEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTienda.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEmpresa.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiFav.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNif.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEmail.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btAceptar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtSalir As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lbTlf As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbEmpresa As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbTienda As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbDomicilio As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ckFamilias As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents txtDomicilio As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents lbCP As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtCP As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents lbPoblacion As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtWeb As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents txtPoblacion As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents lbWeb As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtTlf As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents WiCHorizontalRule1 As TelviZa.Win.Controls.WiCHorizontalRule
    Friend WithEvents lbConf As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbFavoritos As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btAñadir As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btQuitar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents GCFavoritos As DevExpress.XtraGrid.GridControl
    Friend WithEvents GVFavoritos As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Codigo As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents Descripcion As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents Posicion As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents txtTienda As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents txtEmpresa As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents RepositoryItemSpinEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit
    Friend WithEvents lbMiTienda As DevExpress.XtraEditors.LabelControl
    Friend WithEvents WiCHorizontalRule2 As TelviZa.Win.Controls.WiCHorizontalRule
    Friend WithEvents RIPosicion As DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit
    Friend WithEvents lbInfFav As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PiFav As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents txtNif As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents lbNif As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtEmail As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents lbEmail As DevExpress.XtraEditors.LabelControl
    Friend WithEvents WiCHorizontalRule3 As TelviZa.Win.Controls.WiCHorizontalRule
    Friend WithEvents lkEmpresa As System.Windows.Forms.LinkLabel
End Class
