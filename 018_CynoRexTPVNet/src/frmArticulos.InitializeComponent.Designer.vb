Partial Class frmArticulos
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmArticulos))
        Me.GridArticulos = New DevExpress.XtraGrid.GridControl
        Me.GridViewArticulos = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.lblFamiliaBusqueda = New TelviZa.Win.Controls.WiCLabel
        Me.lblCodigoDeArticuloBusqueda = New TelviZa.Win.Controls.WiCLabel
        Me.lblDescripcionArticuloBusqueda = New TelviZa.Win.Controls.WiCLabel
        Me.pnlBuscar = New TelviZa.Win.Controls.WiCPanel
        Me.PiLupaFamilia = New System.Windows.Forms.PictureBox
        Me.PiLupaTemp = New System.Windows.Forms.PictureBox
        Me.PiLupaFab = New System.Windows.Forms.PictureBox
        Me.PiLupaMarca = New System.Windows.Forms.PictureBox
        Me.PiLupaSubFamilia = New System.Windows.Forms.PictureBox
        Me.BtAceptarP3 = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtSalirP3 = New TelviZa.Win.Controls.WiCPanelButton
        Me.btCancelar = New TelviZa.Win.Controls.WiCPanelButton
        Me.txtTemporadaBusqueda = New TelviZa.Win.Controls.WiCTextEdit
        Me.lblTemporadaBusqueda = New TelviZa.Win.Controls.WiCLabel
        Me.txtFabricanteBusqueda = New TelviZa.Win.Controls.WiCTextEdit
        Me.lblFabricanteBusqueda = New TelviZa.Win.Controls.WiCLabel
        Me.txtMarcaBusqueda = New TelviZa.Win.Controls.WiCTextEdit
        Me.lblMarcaBusqueda = New TelviZa.Win.Controls.WiCLabel
        Me.txtSubFamiliaBusqueda = New TelviZa.Win.Controls.WiCTextEdit
        Me.lblSubFamiliaBusqueda = New TelviZa.Win.Controls.WiCLabel
        Me.txtDescripcionBusqueda = New TelviZa.Win.Controls.WiCTextEdit
        Me.txtFamiliaDescripcionBusqueda = New TelviZa.Win.Controls.WiCTextEdit
        Me.txtCodigoDeArticuloBusqueda = New TelviZa.Win.Controls.WiCTextEdit
        Me.pnlFicha = New TelviZa.Win.Controls.WiCPanel
        Me.lbWS2 = New DevExpress.XtraEditors.LabelControl
        Me.PiWS2 = New DevExpress.XtraEditors.PictureEdit
        Me.btNext = New TelviZa.Win.Controls.WiCPanelButton
        Me.btPrev = New TelviZa.Win.Controls.WiCPanelButton
        Me.txtUbicacion = New TelviZa.Win.Controls.WiCTextEdit
        Me.lbUbicacion = New TelviZa.Win.Controls.WiCLabel
        Me.txtPrecioPromocion = New TelviZa.Win.Controls.WiCLabel
        Me.txtPromocion = New TelviZa.Win.Controls.WiCLabel
        Me.BtVerMov = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtLista = New TelviZa.Win.Controls.WiCPanelButton
        Me.btBuscarP2 = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtAceptarP2 = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtSiguienteP2 = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtAnteriorP2 = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtSalirP2 = New TelviZa.Win.Controls.WiCPanelButton
        Me.txtSubFamiliaDescripcionFicha = New TelviZa.Win.Controls.WiCTextEdit
        Me.txtTemporadaDescripcionFicha = New TelviZa.Win.Controls.WiCTextEdit
        Me.txtTemporadaFicha = New TelviZa.Win.Controls.WiCTextEdit
        Me.lblTemporadaFicha = New TelviZa.Win.Controls.WiCLabel
        Me.txtFabricanteNombreFicha = New TelviZa.Win.Controls.WiCTextEdit
        Me.txtFamiliaDescripcionFicha = New TelviZa.Win.Controls.WiCTextEdit
        Me.txtFamiliaFicha = New TelviZa.Win.Controls.WiCTextEdit
        Me.lblFamiliaFicha = New TelviZa.Win.Controls.WiCLabel
        Me.txtMarcaDescripcionFicha = New TelviZa.Win.Controls.WiCTextEdit
        Me.txtFabricanteFicha = New TelviZa.Win.Controls.WiCTextEdit
        Me.lblFabricanteFicha = New TelviZa.Win.Controls.WiCLabel
        Me.txtSubfamiliaFicha = New TelviZa.Win.Controls.WiCTextEdit
        Me.lblSubFamiliaFicha = New TelviZa.Win.Controls.WiCLabel
        Me.txtMarcaFicha = New TelviZa.Win.Controls.WiCTextEdit
        Me.lblMarcaFicha = New TelviZa.Win.Controls.WiCLabel
        Me.GridStocks = New DevExpress.XtraGrid.GridControl
        Me.GridViewStocks = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.txtDescripcionTecnica = New DevExpress.XtraEditors.MemoEdit
        Me.txtProveedorNombre = New TelviZa.Win.Controls.WiCTextEdit
        Me.lblPorDescuentoFicha = New TelviZa.Win.Controls.WiCTextEdit
        Me.lblPctDescuento = New TelviZa.Win.Controls.WiCLabel
        Me.txtPrecioDivisa = New TelviZa.Win.Controls.WiCTextEdit
        Me.txtCodigoDeProveedor = New TelviZa.Win.Controls.WiCTextEdit
        Me.lblCodigoDeProveedorFicha = New TelviZa.Win.Controls.WiCLabel
        Me.lblPrecioDivisa1Ficha = New TelviZa.Win.Controls.WiCLabel
        Me.txtPrecio = New TelviZa.Win.Controls.WiCTextEdit
        Me.lblPrecioDivisaFicha = New TelviZa.Win.Controls.WiCLabel
        Me.txtDescripcionFicha = New TelviZa.Win.Controls.WiCTextEdit
        Me.lblDescripcionFicha = New TelviZa.Win.Controls.WiCLabel
        Me.lblCodigoDeArticuloFicha = New TelviZa.Win.Controls.WiCLabel
        Me.txtCodigoDeArticuloFicha = New TelviZa.Win.Controls.WiCTextEdit
        Me.pctArticulo = New DevExpress.XtraEditors.PictureEdit
        Me.lbRva = New DevExpress.XtraEditors.LabelControl
        Me.pnlLista = New TelviZa.Win.Controls.WiCPanel
        Me.LkAyuda = New System.Windows.Forms.LinkLabel
        Me.BtNuevoP1 = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtEditarP1 = New TelviZa.Win.Controls.WiCPanelButton
        Me.lkSydeRel = New System.Windows.Forms.LinkLabel
        Me.ckSeleccionarTodo = New System.Windows.Forms.CheckBox
        Me.ckMultiple = New System.Windows.Forms.CheckBox
        Me.lbWS = New DevExpress.XtraEditors.LabelControl
        Me.PiWS = New DevExpress.XtraEditors.PictureEdit
        Me.PopupContainerGrid = New DevExpress.XtraEditors.PopupContainerControl
        Me.txAlmacenes = New DevExpress.XtraEditors.TextEdit
        Me.lbAlmacenes = New DevExpress.XtraEditors.LabelControl
        Me.ckGridAceptar = New DevExpress.XtraEditors.CheckEdit
        Me.HPConfAvArticulos = New DevExpress.XtraEditors.HyperLinkEdit
        Me.ckGridStock = New DevExpress.XtraEditors.CheckEdit
        Me.ckGridPromo = New DevExpress.XtraEditors.CheckEdit
        Me.ckRefresco = New DevExpress.XtraEditors.CheckEdit
        Me.ckOrdenar = New DevExpress.XtraEditors.CheckEdit
        Me.ckGridFoco = New DevExpress.XtraEditors.CheckEdit
        Me.cbGridSizeLin = New DevExpress.XtraEditors.ComboBoxEdit
        Me.lbLineas = New DevExpress.XtraEditors.LabelControl
        Me.ckGridBoldLin = New DevExpress.XtraEditors.CheckButton
        Me.FEGridLin = New DevExpress.XtraEditors.FontEdit
        Me.BtGridSalir = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtGridAceptar = New TelviZa.Win.Controls.WiCPanelButton
        Me.cbGridSizeCab = New DevExpress.XtraEditors.ComboBoxEdit
        Me.lbCabecera = New DevExpress.XtraEditors.LabelControl
        Me.ckGridBoldCab = New DevExpress.XtraEditors.CheckButton
        Me.FEGridCab = New DevExpress.XtraEditors.FontEdit
        Me.PopupEditGrid = New DevExpress.XtraEditors.PopupContainerEdit
        Me.pnbRePag = New TelviZa.Win.Controls.WiCPanelButton
        Me.pnbAvPag = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtRefrescar = New TelviZa.Win.Controls.WiCPanelButton
        Me.btBuscarP1 = New TelviZa.Win.Controls.WiCPanelButton
        Me.btFicha = New TelviZa.Win.Controls.WiCPanelButton
        Me.btAceptarP1 = New TelviZa.Win.Controls.WiCPanelButton
        Me.btSiguienteP1 = New TelviZa.Win.Controls.WiCPanelButton
        Me.btAnteriorP1 = New TelviZa.Win.Controls.WiCPanelButton
        Me.btSalirP1 = New TelviZa.Win.Controls.WiCPanelButton
        CType(Me.GridArticulos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewArticulos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBuscar.SuspendLayout()
        CType(Me.PiLupaFamilia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiLupaTemp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiLupaFab, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiLupaMarca, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiLupaSubFamilia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTemporadaBusqueda.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFabricanteBusqueda.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMarcaBusqueda.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSubFamiliaBusqueda.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDescripcionBusqueda.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFamiliaDescripcionBusqueda.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCodigoDeArticuloBusqueda.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFicha.SuspendLayout()
        CType(Me.PiWS2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtUbicacion.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSubFamiliaDescripcionFicha.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTemporadaDescripcionFicha.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTemporadaFicha.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFabricanteNombreFicha.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFamiliaDescripcionFicha.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFamiliaFicha.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMarcaDescripcionFicha.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFabricanteFicha.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSubfamiliaFicha.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMarcaFicha.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridStocks, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewStocks, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDescripcionTecnica.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtProveedorNombre.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblPorDescuentoFicha.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPrecioDivisa.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCodigoDeProveedor.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPrecio.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDescripcionFicha.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCodigoDeArticuloFicha.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctArticulo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlLista.SuspendLayout()
        CType(Me.PiWS.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupContainerGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PopupContainerGrid.SuspendLayout()
        CType(Me.txAlmacenes.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckGridAceptar.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HPConfAvArticulos.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckGridStock.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckGridPromo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckRefresco.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckOrdenar.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckGridFoco.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbGridSizeLin.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FEGridLin.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbGridSizeCab.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FEGridCab.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupEditGrid.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        'GridArticulos
        Me.GridArticulos.Location = New System.Drawing.Point(7, 10)
        Me.GridArticulos.MainView = Me.GridViewArticulos
        Me.GridArticulos.Name = "GridArticulos"
        Me.GridArticulos.Size = New System.Drawing.Size(597, 541)
        Me.GridArticulos.TabIndex = 10
        Me.GridArticulos.TabStop = False
        Me.GridArticulos.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridViewArticulos})
        'GridViewArticulos
        Me.GridViewArticulos.Appearance.ColumnFilterButton.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridViewArticulos.Appearance.ColumnFilterButton.Options.UseFont = True
        Me.GridViewArticulos.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.None
        Me.GridViewArticulos.GridControl = Me.GridArticulos
        Me.GridViewArticulos.Name = "GridViewArticulos"
        Me.GridViewArticulos.OptionsBehavior.AllowPartialRedrawOnScrolling = False
        Me.GridViewArticulos.OptionsFilter.AllowColumnMRUFilterList = False
        Me.GridViewArticulos.OptionsFilter.AllowMRUFilterList = False
        Me.GridViewArticulos.OptionsFilter.ColumnFilterPopupMaxRecordsCount = 0
        Me.GridViewArticulos.OptionsFilter.ColumnFilterPopupRowCount = 4
        Me.GridViewArticulos.OptionsFilter.MRUColumnFilterListCount = 0
        Me.GridViewArticulos.OptionsFilter.MRUFilterListCount = 0
        Me.GridViewArticulos.OptionsFilter.MRUFilterListPopupCount = 0
        Me.GridViewArticulos.OptionsNavigation.EnterMoveNextColumn = True
        Me.GridViewArticulos.OptionsSelection.EnableAppearanceFocusedCell = False
        'lblFamiliaBusqueda
        Me.lblFamiliaBusqueda.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFamiliaBusqueda.Location = New System.Drawing.Point(8, 77)
        Me.lblFamiliaBusqueda.Name = "lblFamiliaBusqueda"
        Me.lblFamiliaBusqueda.Size = New System.Drawing.Size(106, 46)
        Me.lblFamiliaBusqueda.TabIndex = 5
        Me.lblFamiliaBusqueda.Text = "Familia"
        Me.lblFamiliaBusqueda.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'lblCodigoDeArticuloBusqueda
        Me.lblCodigoDeArticuloBusqueda.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCodigoDeArticuloBusqueda.Location = New System.Drawing.Point(8, -1)
        Me.lblCodigoDeArticuloBusqueda.Name = "lblCodigoDeArticuloBusqueda"
        Me.lblCodigoDeArticuloBusqueda.Size = New System.Drawing.Size(114, 47)
        Me.lblCodigoDeArticuloBusqueda.TabIndex = 1
        Me.lblCodigoDeArticuloBusqueda.Text = "Artículo"
        Me.lblCodigoDeArticuloBusqueda.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'lblDescripcionArticuloBusqueda
        Me.lblDescripcionArticuloBusqueda.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescripcionArticuloBusqueda.Location = New System.Drawing.Point(8, 38)
        Me.lblDescripcionArticuloBusqueda.Name = "lblDescripcionArticuloBusqueda"
        Me.lblDescripcionArticuloBusqueda.Size = New System.Drawing.Size(114, 47)
        Me.lblDescripcionArticuloBusqueda.TabIndex = 3
        Me.lblDescripcionArticuloBusqueda.Text = "Descripción"
        Me.lblDescripcionArticuloBusqueda.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'pnlBuscar
        Me.pnlBuscar.Controls.Add(Me.PiLupaFamilia)
        Me.pnlBuscar.Controls.Add(Me.PiLupaTemp)
        Me.pnlBuscar.Controls.Add(Me.PiLupaFab)
        Me.pnlBuscar.Controls.Add(Me.PiLupaMarca)
        Me.pnlBuscar.Controls.Add(Me.PiLupaSubFamilia)
        Me.pnlBuscar.Controls.Add(Me.BtAceptarP3)
        Me.pnlBuscar.Controls.Add(Me.BtSalirP3)
        Me.pnlBuscar.Controls.Add(Me.btCancelar)
        Me.pnlBuscar.Controls.Add(Me.txtTemporadaBusqueda)
        Me.pnlBuscar.Controls.Add(Me.lblTemporadaBusqueda)
        Me.pnlBuscar.Controls.Add(Me.txtFabricanteBusqueda)
        Me.pnlBuscar.Controls.Add(Me.lblFabricanteBusqueda)
        Me.pnlBuscar.Controls.Add(Me.txtMarcaBusqueda)
        Me.pnlBuscar.Controls.Add(Me.lblMarcaBusqueda)
        Me.pnlBuscar.Controls.Add(Me.txtSubFamiliaBusqueda)
        Me.pnlBuscar.Controls.Add(Me.lblSubFamiliaBusqueda)
        Me.pnlBuscar.Controls.Add(Me.txtDescripcionBusqueda)
        Me.pnlBuscar.Controls.Add(Me.txtFamiliaDescripcionBusqueda)
        Me.pnlBuscar.Controls.Add(Me.txtCodigoDeArticuloBusqueda)
        Me.pnlBuscar.Controls.Add(Me.lblFamiliaBusqueda)
        Me.pnlBuscar.Controls.Add(Me.lblCodigoDeArticuloBusqueda)
        Me.pnlBuscar.Controls.Add(Me.lblDescripcionArticuloBusqueda)
        Me.pnlBuscar.Location = New System.Drawing.Point(0, 0)
        Me.pnlBuscar.Name = "pnlBuscar"
        Me.pnlBuscar.Size = New System.Drawing.Size(745, 600)
        Me.pnlBuscar.TabIndex = 11
        'PiLupaFamilia
        Me.PiLupaFamilia.Image = Imagenes.General_Desactivado_png
        Me.PiLupaFamilia.Location = New System.Drawing.Point(568, 89)
        Me.PiLupaFamilia.Name = "PiLupaFamilia"
        Me.PiLupaFamilia.Size = New System.Drawing.Size(32, 32)
        Me.PiLupaFamilia.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupaFamilia.TabIndex = 86
        Me.PiLupaFamilia.TabStop = False
        'PiLupaTemp
        Me.PiLupaTemp.Image = Imagenes.General_Desactivado_png
        Me.PiLupaTemp.Location = New System.Drawing.Point(568, 244)
        Me.PiLupaTemp.Name = "PiLupaTemp"
        Me.PiLupaTemp.Size = New System.Drawing.Size(32, 32)
        Me.PiLupaTemp.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupaTemp.TabIndex = 85
        Me.PiLupaTemp.TabStop = False
        'PiLupaFab
        Me.PiLupaFab.Image = Imagenes.General_Desactivado_png
        Me.PiLupaFab.Location = New System.Drawing.Point(568, 205)
        Me.PiLupaFab.Name = "PiLupaFab"
        Me.PiLupaFab.Size = New System.Drawing.Size(32, 32)
        Me.PiLupaFab.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupaFab.TabIndex = 84
        Me.PiLupaFab.TabStop = False
        'PiLupaMarca
        Me.PiLupaMarca.Image = Imagenes.General_Desactivado_png
        Me.PiLupaMarca.Location = New System.Drawing.Point(568, 166)
        Me.PiLupaMarca.Name = "PiLupaMarca"
        Me.PiLupaMarca.Size = New System.Drawing.Size(32, 32)
        Me.PiLupaMarca.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupaMarca.TabIndex = 83
        Me.PiLupaMarca.TabStop = False
        'PiLupaSubFamilia
        Me.PiLupaSubFamilia.Image = Imagenes.General_Desactivado_png
        Me.PiLupaSubFamilia.Location = New System.Drawing.Point(568, 127)
        Me.PiLupaSubFamilia.Name = "PiLupaSubFamilia"
        Me.PiLupaSubFamilia.Size = New System.Drawing.Size(32, 32)
        Me.PiLupaSubFamilia.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PiLupaSubFamilia.TabIndex = 82
        Me.PiLupaSubFamilia.TabStop = False
        'BtAceptarP3
        Me.BtAceptarP3.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtAceptarP3.Appearance.Options.UseBackColor = True
        Me.BtAceptarP3.Appearance.Options.UseFont = True
        Me.BtAceptarP3.Appearance.Options.UseTextOptions = True
        Me.BtAceptarP3.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtAceptarP3.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtAceptarP3.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtAceptarP3.ImageAutoScale = False
        Me.BtAceptarP3.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtAceptarP3.ImageButton = Nothing
        Me.BtAceptarP3.ImageDrawBorder = False
        Me.BtAceptarP3.ImagePadding = 5
        Me.BtAceptarP3.Location = New System.Drawing.Point(626, 100)
        Me.BtAceptarP3.MultiLineIfImageNull = True
        Me.BtAceptarP3.Name = "BtAceptarP3"
        Me.BtAceptarP3.Size = New System.Drawing.Size(110, 80)
        Me.BtAceptarP3.TabIndex = 78
        Me.BtAceptarP3.TabStop = False
        Me.BtAceptarP3.Text = "Aceptar"
        'BtSalirP3
        Me.BtSalirP3.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtSalirP3.Appearance.Options.UseBackColor = True
        Me.BtSalirP3.Appearance.Options.UseFont = True
        Me.BtSalirP3.Appearance.Options.UseTextOptions = True
        Me.BtSalirP3.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtSalirP3.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtSalirP3.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtSalirP3.ImageAutoScale = False
        Me.BtSalirP3.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtSalirP3.ImageButton = Nothing
        Me.BtSalirP3.ImageDrawBorder = False
        Me.BtSalirP3.ImagePadding = 5
        Me.BtSalirP3.Location = New System.Drawing.Point(626, 190)
        Me.BtSalirP3.MultiLineIfImageNull = True
        Me.BtSalirP3.Name = "BtSalirP3"
        Me.BtSalirP3.Size = New System.Drawing.Size(110, 80)
        Me.BtSalirP3.TabIndex = 77
        Me.BtSalirP3.TabStop = False
        Me.BtSalirP3.Text = "Salir"
        'btCancelar
        Me.btCancelar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.btCancelar.Appearance.Options.UseBackColor = True
        Me.btCancelar.Appearance.Options.UseFont = True
        Me.btCancelar.Appearance.Options.UseTextOptions = True
        Me.btCancelar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btCancelar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btCancelar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btCancelar.ImageAutoScale = False
        Me.btCancelar.ImageBorderColor = System.Drawing.Color.Blue
        Me.btCancelar.ImageButton = Nothing
        Me.btCancelar.ImageDrawBorder = False
        Me.btCancelar.ImagePadding = 5
        Me.btCancelar.Location = New System.Drawing.Point(626, 10)
        Me.btCancelar.MultiLineIfImageNull = True
        Me.btCancelar.Name = "btCancelar"
        Me.btCancelar.Size = New System.Drawing.Size(110, 80)
        Me.btCancelar.TabIndex = 37
        Me.btCancelar.TabStop = False
        Me.btCancelar.Text = "Cancelar"
        'txtTemporadaBusqueda
        Me.txtTemporadaBusqueda.Control = Nothing
        Me.txtTemporadaBusqueda.EnterMoveNextControl = True
        Me.txtTemporadaBusqueda.Location = New System.Drawing.Point(120, 244)
        Me.txtTemporadaBusqueda.Name = "txtTemporadaBusqueda"
        Me.txtTemporadaBusqueda.Properties.ActivarMayusculas = False
        Me.txtTemporadaBusqueda.Properties.AllowSpaces = True
        Me.txtTemporadaBusqueda.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTemporadaBusqueda.Properties.Appearance.Options.UseFont = True
        Me.txtTemporadaBusqueda.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.CharactersAllowedAll
        Me.txtTemporadaBusqueda.Properties.HighlightText = True
        Me.txtTemporadaBusqueda.Properties.TouchScreenKeyboard = False
        Me.txtTemporadaBusqueda.Size = New System.Drawing.Size(443, 24)
        Me.txtTemporadaBusqueda.TabIndex = 21
        'lblTemporadaBusqueda
        Me.lblTemporadaBusqueda.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTemporadaBusqueda.Location = New System.Drawing.Point(8, 232)
        Me.lblTemporadaBusqueda.Name = "lblTemporadaBusqueda"
        Me.lblTemporadaBusqueda.Size = New System.Drawing.Size(106, 46)
        Me.lblTemporadaBusqueda.TabIndex = 24
        Me.lblTemporadaBusqueda.Text = "Temporada"
        Me.lblTemporadaBusqueda.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'txtFabricanteBusqueda
        Me.txtFabricanteBusqueda.Control = Nothing
        Me.txtFabricanteBusqueda.EnterMoveNextControl = True
        Me.txtFabricanteBusqueda.Location = New System.Drawing.Point(120, 205)
        Me.txtFabricanteBusqueda.Name = "txtFabricanteBusqueda"
        Me.txtFabricanteBusqueda.Properties.ActivarMayusculas = False
        Me.txtFabricanteBusqueda.Properties.AllowSpaces = True
        Me.txtFabricanteBusqueda.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFabricanteBusqueda.Properties.Appearance.Options.UseFont = True
        Me.txtFabricanteBusqueda.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.CharactersAllowedAll
        Me.txtFabricanteBusqueda.Properties.HighlightText = True
        Me.txtFabricanteBusqueda.Properties.TouchScreenKeyboard = False
        Me.txtFabricanteBusqueda.Size = New System.Drawing.Size(443, 24)
        Me.txtFabricanteBusqueda.TabIndex = 20
        'lblFabricanteBusqueda
        Me.lblFabricanteBusqueda.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFabricanteBusqueda.Location = New System.Drawing.Point(8, 193)
        Me.lblFabricanteBusqueda.Name = "lblFabricanteBusqueda"
        Me.lblFabricanteBusqueda.Size = New System.Drawing.Size(106, 47)
        Me.lblFabricanteBusqueda.TabIndex = 22
        Me.lblFabricanteBusqueda.Text = "Fabricante"
        Me.lblFabricanteBusqueda.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'txtMarcaBusqueda
        Me.txtMarcaBusqueda.Control = Nothing
        Me.txtMarcaBusqueda.EnterMoveNextControl = True
        Me.txtMarcaBusqueda.Location = New System.Drawing.Point(120, 166)
        Me.txtMarcaBusqueda.Name = "txtMarcaBusqueda"
        Me.txtMarcaBusqueda.Properties.ActivarMayusculas = False
        Me.txtMarcaBusqueda.Properties.AllowSpaces = True
        Me.txtMarcaBusqueda.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMarcaBusqueda.Properties.Appearance.Options.UseFont = True
        Me.txtMarcaBusqueda.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.CharactersAllowedAll
        Me.txtMarcaBusqueda.Properties.HighlightText = True
        Me.txtMarcaBusqueda.Properties.TouchScreenKeyboard = False
        Me.txtMarcaBusqueda.Size = New System.Drawing.Size(443, 24)
        Me.txtMarcaBusqueda.TabIndex = 19
        'lblMarcaBusqueda
        Me.lblMarcaBusqueda.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMarcaBusqueda.Location = New System.Drawing.Point(8, 154)
        Me.lblMarcaBusqueda.Name = "lblMarcaBusqueda"
        Me.lblMarcaBusqueda.Size = New System.Drawing.Size(106, 47)
        Me.lblMarcaBusqueda.TabIndex = 20
        Me.lblMarcaBusqueda.Text = "Marca"
        Me.lblMarcaBusqueda.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'txtSubFamiliaBusqueda
        Me.txtSubFamiliaBusqueda.Control = Nothing
        Me.txtSubFamiliaBusqueda.EnterMoveNextControl = True
        Me.txtSubFamiliaBusqueda.Location = New System.Drawing.Point(120, 127)
        Me.txtSubFamiliaBusqueda.Name = "txtSubFamiliaBusqueda"
        Me.txtSubFamiliaBusqueda.Properties.ActivarMayusculas = False
        Me.txtSubFamiliaBusqueda.Properties.AllowSpaces = True
        Me.txtSubFamiliaBusqueda.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSubFamiliaBusqueda.Properties.Appearance.Options.UseFont = True
        Me.txtSubFamiliaBusqueda.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.CharactersAllowedAll
        Me.txtSubFamiliaBusqueda.Properties.HighlightText = True
        Me.txtSubFamiliaBusqueda.Properties.TouchScreenKeyboard = False
        Me.txtSubFamiliaBusqueda.Size = New System.Drawing.Size(443, 24)
        Me.txtSubFamiliaBusqueda.TabIndex = 18
        'lblSubFamiliaBusqueda
        Me.lblSubFamiliaBusqueda.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubFamiliaBusqueda.Location = New System.Drawing.Point(8, 116)
        Me.lblSubFamiliaBusqueda.Name = "lblSubFamiliaBusqueda"
        Me.lblSubFamiliaBusqueda.Size = New System.Drawing.Size(106, 46)
        Me.lblSubFamiliaBusqueda.TabIndex = 18
        Me.lblSubFamiliaBusqueda.Text = "Subfamilia"
        Me.lblSubFamiliaBusqueda.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'txtDescripcionBusqueda
        Me.txtDescripcionBusqueda.Control = Nothing
        Me.txtDescripcionBusqueda.EnterMoveNextControl = True
        Me.txtDescripcionBusqueda.Location = New System.Drawing.Point(120, 50)
        Me.txtDescripcionBusqueda.Name = "txtDescripcionBusqueda"
        Me.txtDescripcionBusqueda.Properties.ActivarMayusculas = False
        Me.txtDescripcionBusqueda.Properties.AllowSpaces = True
        Me.txtDescripcionBusqueda.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescripcionBusqueda.Properties.Appearance.Options.UseFont = True
        Me.txtDescripcionBusqueda.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.CharactersAllowedAll
        Me.txtDescripcionBusqueda.Properties.HighlightText = True
        Me.txtDescripcionBusqueda.Properties.TouchScreenKeyboard = False
        Me.txtDescripcionBusqueda.Size = New System.Drawing.Size(443, 24)
        Me.txtDescripcionBusqueda.TabIndex = 16
        'txtFamiliaDescripcionBusqueda
        Me.txtFamiliaDescripcionBusqueda.Control = Nothing
        Me.txtFamiliaDescripcionBusqueda.EnterMoveNextControl = True
        Me.txtFamiliaDescripcionBusqueda.Location = New System.Drawing.Point(120, 89)
        Me.txtFamiliaDescripcionBusqueda.Name = "txtFamiliaDescripcionBusqueda"
        Me.txtFamiliaDescripcionBusqueda.Properties.ActivarMayusculas = False
        Me.txtFamiliaDescripcionBusqueda.Properties.AllowSpaces = True
        Me.txtFamiliaDescripcionBusqueda.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFamiliaDescripcionBusqueda.Properties.Appearance.Options.UseFont = True
        Me.txtFamiliaDescripcionBusqueda.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.CharactersAllowedAll
        Me.txtFamiliaDescripcionBusqueda.Properties.HighlightText = True
        Me.txtFamiliaDescripcionBusqueda.Properties.TouchScreenKeyboard = False
        Me.txtFamiliaDescripcionBusqueda.Size = New System.Drawing.Size(443, 24)
        Me.txtFamiliaDescripcionBusqueda.TabIndex = 17
        'txtCodigoDeArticuloBusqueda
        Me.txtCodigoDeArticuloBusqueda.Control = Nothing
        Me.txtCodigoDeArticuloBusqueda.EnterMoveNextControl = True
        Me.txtCodigoDeArticuloBusqueda.Location = New System.Drawing.Point(120, 11)
        Me.txtCodigoDeArticuloBusqueda.Name = "txtCodigoDeArticuloBusqueda"
        Me.txtCodigoDeArticuloBusqueda.Properties.ActivarMayusculas = False
        Me.txtCodigoDeArticuloBusqueda.Properties.AllowSpaces = True
        Me.txtCodigoDeArticuloBusqueda.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCodigoDeArticuloBusqueda.Properties.Appearance.Options.UseFont = True
        Me.txtCodigoDeArticuloBusqueda.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.CharactersAllowedAll
        Me.txtCodigoDeArticuloBusqueda.Properties.HighlightText = True
        Me.txtCodigoDeArticuloBusqueda.Properties.TouchScreenKeyboard = False
        Me.txtCodigoDeArticuloBusqueda.Size = New System.Drawing.Size(136, 24)
        Me.txtCodigoDeArticuloBusqueda.TabIndex = 15
        'pnlFicha
        Me.pnlFicha.Controls.Add(Me.lbWS2)
        Me.pnlFicha.Controls.Add(Me.PiWS2)
        Me.pnlFicha.Controls.Add(Me.btNext)
        Me.pnlFicha.Controls.Add(Me.btPrev)
        Me.pnlFicha.Controls.Add(Me.txtUbicacion)
        Me.pnlFicha.Controls.Add(Me.lbUbicacion)
        Me.pnlFicha.Controls.Add(Me.txtPrecioPromocion)
        Me.pnlFicha.Controls.Add(Me.txtPromocion)
        Me.pnlFicha.Controls.Add(Me.BtVerMov)
        Me.pnlFicha.Controls.Add(Me.BtLista)
        Me.pnlFicha.Controls.Add(Me.btBuscarP2)
        Me.pnlFicha.Controls.Add(Me.BtAceptarP2)
        Me.pnlFicha.Controls.Add(Me.BtSiguienteP2)
        Me.pnlFicha.Controls.Add(Me.BtAnteriorP2)
        Me.pnlFicha.Controls.Add(Me.BtSalirP2)
        Me.pnlFicha.Controls.Add(Me.txtSubFamiliaDescripcionFicha)
        Me.pnlFicha.Controls.Add(Me.txtTemporadaDescripcionFicha)
        Me.pnlFicha.Controls.Add(Me.txtTemporadaFicha)
        Me.pnlFicha.Controls.Add(Me.lblTemporadaFicha)
        Me.pnlFicha.Controls.Add(Me.txtFabricanteNombreFicha)
        Me.pnlFicha.Controls.Add(Me.txtFamiliaDescripcionFicha)
        Me.pnlFicha.Controls.Add(Me.txtFamiliaFicha)
        Me.pnlFicha.Controls.Add(Me.lblFamiliaFicha)
        Me.pnlFicha.Controls.Add(Me.txtMarcaDescripcionFicha)
        Me.pnlFicha.Controls.Add(Me.txtFabricanteFicha)
        Me.pnlFicha.Controls.Add(Me.lblFabricanteFicha)
        Me.pnlFicha.Controls.Add(Me.txtSubfamiliaFicha)
        Me.pnlFicha.Controls.Add(Me.lblSubFamiliaFicha)
        Me.pnlFicha.Controls.Add(Me.txtMarcaFicha)
        Me.pnlFicha.Controls.Add(Me.lblMarcaFicha)
        Me.pnlFicha.Controls.Add(Me.GridStocks)
        Me.pnlFicha.Controls.Add(Me.txtDescripcionTecnica)
        Me.pnlFicha.Controls.Add(Me.txtProveedorNombre)
        Me.pnlFicha.Controls.Add(Me.lblPorDescuentoFicha)
        Me.pnlFicha.Controls.Add(Me.lblPctDescuento)
        Me.pnlFicha.Controls.Add(Me.txtPrecioDivisa)
        Me.pnlFicha.Controls.Add(Me.txtCodigoDeProveedor)
        Me.pnlFicha.Controls.Add(Me.lblCodigoDeProveedorFicha)
        Me.pnlFicha.Controls.Add(Me.lblPrecioDivisa1Ficha)
        Me.pnlFicha.Controls.Add(Me.txtPrecio)
        Me.pnlFicha.Controls.Add(Me.lblPrecioDivisaFicha)
        Me.pnlFicha.Controls.Add(Me.txtDescripcionFicha)
        Me.pnlFicha.Controls.Add(Me.lblDescripcionFicha)
        Me.pnlFicha.Controls.Add(Me.lblCodigoDeArticuloFicha)
        Me.pnlFicha.Controls.Add(Me.txtCodigoDeArticuloFicha)
        Me.pnlFicha.Controls.Add(Me.pctArticulo)
        Me.pnlFicha.Controls.Add(Me.lbRva)
        Me.pnlFicha.Location = New System.Drawing.Point(0, 0)
        Me.pnlFicha.Name = "pnlFicha"
        Me.pnlFicha.Size = New System.Drawing.Size(745, 597)
        Me.pnlFicha.TabIndex = 13
        'lbWS2
        Me.lbWS2.Appearance.Font = New System.Drawing.Font("Century Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbWS2.Appearance.Options.UseFont = True
        Me.lbWS2.Appearance.Options.UseTextOptions = True
        Me.lbWS2.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.lbWS2.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.lbWS2.Location = New System.Drawing.Point(382, 280)
        Me.lbWS2.Name = "lbWS2"
        Me.lbWS2.Size = New System.Drawing.Size(31, 16)
        Me.lbWS2.TabIndex = 87
        Me.lbWS2.Text = "lbWs"
        'PiWS2
        Me.PiWS2.Location = New System.Drawing.Point(357, 276)
        Me.PiWS2.Name = "PiWS2"
        Me.PiWS2.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PiWS2.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Stretch
        Me.PiWS2.Size = New System.Drawing.Size(20, 20)
        Me.PiWS2.TabIndex = 86
        'btNext
        Me.btNext.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.btNext.Appearance.Options.UseBackColor = True
        Me.btNext.Appearance.Options.UseFont = True
        Me.btNext.Appearance.Options.UseTextOptions = True
        Me.btNext.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btNext.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btNext.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btNext.ImageAutoScale = False
        Me.btNext.ImageBorderColor = System.Drawing.Color.Blue
        Me.btNext.ImageButton = Nothing
        Me.btNext.ImageDrawBorder = False
        Me.btNext.ImagePadding = 5
        Me.btNext.Location = New System.Drawing.Point(512, 16)
        Me.btNext.MultiLineIfImageNull = True
        Me.btNext.Name = "btNext"
        Me.btNext.Size = New System.Drawing.Size(88, 24)
        Me.btNext.TabIndex = 85
        Me.btNext.TabStop = False
        'btPrev
        Me.btPrev.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.btPrev.Appearance.Options.UseBackColor = True
        Me.btPrev.Appearance.Options.UseFont = True
        Me.btPrev.Appearance.Options.UseTextOptions = True
        Me.btPrev.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btPrev.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btPrev.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btPrev.ImageAutoScale = False
        Me.btPrev.ImageBorderColor = System.Drawing.Color.Blue
        Me.btPrev.ImageButton = Nothing
        Me.btPrev.ImageDrawBorder = False
        Me.btPrev.ImagePadding = 5
        Me.btPrev.Location = New System.Drawing.Point(424, 16)
        Me.btPrev.MultiLineIfImageNull = True
        Me.btPrev.Name = "btPrev"
        Me.btPrev.Size = New System.Drawing.Size(88, 24)
        Me.btPrev.TabIndex = 84
        Me.btPrev.TabStop = False
        'txtUbicacion
        Me.txtUbicacion.Control = Nothing
        Me.txtUbicacion.EnterMoveNextControl = True
        Me.txtUbicacion.Location = New System.Drawing.Point(76, 276)
        Me.txtUbicacion.Name = "txtUbicacion"
        Me.txtUbicacion.Properties.ActivarMayusculas = False
        Me.txtUbicacion.Properties.AllowSpaces = True
        Me.txtUbicacion.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.CharactersAllowedAll
        Me.txtUbicacion.Properties.HighlightText = True
        Me.txtUbicacion.Properties.ReadOnly = True
        Me.txtUbicacion.Properties.TouchScreenKeyboard = False
        Me.txtUbicacion.Size = New System.Drawing.Size(46, 20)
        Me.txtUbicacion.TabIndex = 58
        'lbUbicacion
        Me.lbUbicacion.Location = New System.Drawing.Point(4, 279)
        Me.lbUbicacion.Name = "lbUbicacion"
        Me.lbUbicacion.Size = New System.Drawing.Size(64, 27)
        Me.lbUbicacion.TabIndex = 57
        Me.lbUbicacion.Text = "Ubicacion"
        Me.lbUbicacion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'txtPrecioPromocion
        Me.txtPrecioPromocion.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPrecioPromocion.Location = New System.Drawing.Point(320, 101)
        Me.txtPrecioPromocion.Name = "txtPrecioPromocion"
        Me.txtPrecioPromocion.Size = New System.Drawing.Size(96, 28)
        Me.txtPrecioPromocion.TabIndex = 81
        Me.txtPrecioPromocion.Text = "35,25"
        Me.txtPrecioPromocion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'txtPromocion
        Me.txtPromocion.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPromocion.Location = New System.Drawing.Point(128, 103)
        Me.txtPromocion.Name = "txtPromocion"
        Me.txtPromocion.Size = New System.Drawing.Size(166, 28)
        Me.txtPromocion.TabIndex = 80
        Me.txtPromocion.Text = "Promoción tal "
        Me.txtPromocion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'BtVerMov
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
        Me.BtVerMov.Location = New System.Drawing.Point(424, 252)
        Me.BtVerMov.MultiLineIfImageNull = True
        Me.BtVerMov.Name = "BtVerMov"
        Me.BtVerMov.Size = New System.Drawing.Size(178, 48)
        Me.BtVerMov.TabIndex = 79
        Me.BtVerMov.TabStop = False
        Me.BtVerMov.Text = "Últimos movimientos"
        'BtLista
        Me.BtLista.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtLista.Appearance.Options.UseBackColor = True
        Me.BtLista.Appearance.Options.UseFont = True
        Me.BtLista.Appearance.Options.UseTextOptions = True
        Me.BtLista.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtLista.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtLista.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtLista.ImageAutoScale = False
        Me.BtLista.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtLista.ImageButton = Nothing
        Me.BtLista.ImageDrawBorder = False
        Me.BtLista.ImagePadding = 5
        Me.BtLista.Location = New System.Drawing.Point(626, 10)
        Me.BtLista.MultiLineIfImageNull = True
        Me.BtLista.Name = "BtLista"
        Me.BtLista.Size = New System.Drawing.Size(110, 80)
        Me.BtLista.TabIndex = 78
        Me.BtLista.TabStop = False
        Me.BtLista.Text = "Lista"
        'btBuscarP2
        Me.btBuscarP2.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.btBuscarP2.Appearance.Options.UseBackColor = True
        Me.btBuscarP2.Appearance.Options.UseFont = True
        Me.btBuscarP2.Appearance.Options.UseTextOptions = True
        Me.btBuscarP2.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btBuscarP2.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btBuscarP2.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btBuscarP2.ImageAutoScale = False
        Me.btBuscarP2.ImageBorderColor = System.Drawing.Color.Blue
        Me.btBuscarP2.ImageButton = Nothing
        Me.btBuscarP2.ImageDrawBorder = False
        Me.btBuscarP2.ImagePadding = 5
        Me.btBuscarP2.Location = New System.Drawing.Point(626, 100)
        Me.btBuscarP2.MultiLineIfImageNull = True
        Me.btBuscarP2.Name = "btBuscarP2"
        Me.btBuscarP2.Size = New System.Drawing.Size(110, 80)
        Me.btBuscarP2.TabIndex = 77
        Me.btBuscarP2.TabStop = False
        Me.btBuscarP2.Text = "Buscar"
        'BtAceptarP2
        Me.BtAceptarP2.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtAceptarP2.Appearance.Options.UseBackColor = True
        Me.BtAceptarP2.Appearance.Options.UseFont = True
        Me.BtAceptarP2.Appearance.Options.UseTextOptions = True
        Me.BtAceptarP2.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtAceptarP2.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtAceptarP2.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtAceptarP2.ImageAutoScale = False
        Me.BtAceptarP2.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtAceptarP2.ImageButton = Nothing
        Me.BtAceptarP2.ImageDrawBorder = False
        Me.BtAceptarP2.ImagePadding = 5
        Me.BtAceptarP2.Location = New System.Drawing.Point(626, 370)
        Me.BtAceptarP2.MultiLineIfImageNull = True
        Me.BtAceptarP2.Name = "BtAceptarP2"
        Me.BtAceptarP2.Size = New System.Drawing.Size(110, 80)
        Me.BtAceptarP2.TabIndex = 76
        Me.BtAceptarP2.TabStop = False
        Me.BtAceptarP2.Text = "Aceptar"
        'BtSiguienteP2
        Me.BtSiguienteP2.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtSiguienteP2.Appearance.Options.UseBackColor = True
        Me.BtSiguienteP2.Appearance.Options.UseFont = True
        Me.BtSiguienteP2.Appearance.Options.UseTextOptions = True
        Me.BtSiguienteP2.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtSiguienteP2.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtSiguienteP2.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtSiguienteP2.ImageAutoScale = False
        Me.BtSiguienteP2.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtSiguienteP2.ImageButton = Nothing
        Me.BtSiguienteP2.ImageDrawBorder = False
        Me.BtSiguienteP2.ImagePadding = 5
        Me.BtSiguienteP2.Location = New System.Drawing.Point(626, 280)
        Me.BtSiguienteP2.MultiLineIfImageNull = True
        Me.BtSiguienteP2.Name = "BtSiguienteP2"
        Me.BtSiguienteP2.Size = New System.Drawing.Size(110, 80)
        Me.BtSiguienteP2.TabIndex = 75
        Me.BtSiguienteP2.TabStop = False
        Me.BtSiguienteP2.Text = "Siguiente"
        'BtAnteriorP2
        Me.BtAnteriorP2.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtAnteriorP2.Appearance.Options.UseBackColor = True
        Me.BtAnteriorP2.Appearance.Options.UseFont = True
        Me.BtAnteriorP2.Appearance.Options.UseTextOptions = True
        Me.BtAnteriorP2.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtAnteriorP2.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtAnteriorP2.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtAnteriorP2.ImageAutoScale = False
        Me.BtAnteriorP2.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtAnteriorP2.ImageButton = Nothing
        Me.BtAnteriorP2.ImageDrawBorder = False
        Me.BtAnteriorP2.ImagePadding = 5
        Me.BtAnteriorP2.Location = New System.Drawing.Point(626, 190)
        Me.BtAnteriorP2.MultiLineIfImageNull = True
        Me.BtAnteriorP2.Name = "BtAnteriorP2"
        Me.BtAnteriorP2.Size = New System.Drawing.Size(110, 80)
        Me.BtAnteriorP2.TabIndex = 74
        Me.BtAnteriorP2.TabStop = False
        Me.BtAnteriorP2.Text = "Anterior"
        'BtSalirP2
        Me.BtSalirP2.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtSalirP2.Appearance.Options.UseBackColor = True
        Me.BtSalirP2.Appearance.Options.UseFont = True
        Me.BtSalirP2.Appearance.Options.UseTextOptions = True
        Me.BtSalirP2.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtSalirP2.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtSalirP2.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtSalirP2.ImageAutoScale = False
        Me.BtSalirP2.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtSalirP2.ImageButton = Nothing
        Me.BtSalirP2.ImageDrawBorder = False
        Me.BtSalirP2.ImagePadding = 5
        Me.BtSalirP2.Location = New System.Drawing.Point(626, 460)
        Me.BtSalirP2.MultiLineIfImageNull = True
        Me.BtSalirP2.Name = "BtSalirP2"
        Me.BtSalirP2.Size = New System.Drawing.Size(110, 80)
        Me.BtSalirP2.TabIndex = 73
        Me.BtSalirP2.TabStop = False
        Me.BtSalirP2.Text = "Salir"
        'txtSubFamiliaDescripcionFicha
        Me.txtSubFamiliaDescripcionFicha.Control = Nothing
        Me.txtSubFamiliaDescripcionFicha.EnterMoveNextControl = True
        Me.txtSubFamiliaDescripcionFicha.Location = New System.Drawing.Point(128, 180)
        Me.txtSubFamiliaDescripcionFicha.Name = "txtSubFamiliaDescripcionFicha"
        Me.txtSubFamiliaDescripcionFicha.Properties.ActivarMayusculas = False
        Me.txtSubFamiliaDescripcionFicha.Properties.AllowSpaces = True
        Me.txtSubFamiliaDescripcionFicha.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.CharactersAllowedAll
        Me.txtSubFamiliaDescripcionFicha.Properties.HighlightText = True
        Me.txtSubFamiliaDescripcionFicha.Properties.ReadOnly = True
        Me.txtSubFamiliaDescripcionFicha.Properties.TouchScreenKeyboard = False
        Me.txtSubFamiliaDescripcionFicha.Size = New System.Drawing.Size(288, 20)
        Me.txtSubFamiliaDescripcionFicha.TabIndex = 50
        'txtTemporadaDescripcionFicha
        Me.txtTemporadaDescripcionFicha.Control = Nothing
        Me.txtTemporadaDescripcionFicha.EnterMoveNextControl = True
        Me.txtTemporadaDescripcionFicha.Location = New System.Drawing.Point(128, 252)
        Me.txtTemporadaDescripcionFicha.Name = "txtTemporadaDescripcionFicha"
        Me.txtTemporadaDescripcionFicha.Properties.ActivarMayusculas = False
        Me.txtTemporadaDescripcionFicha.Properties.AllowSpaces = True
        Me.txtTemporadaDescripcionFicha.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.CharactersAllowedAll
        Me.txtTemporadaDescripcionFicha.Properties.HighlightText = True
        Me.txtTemporadaDescripcionFicha.Properties.ReadOnly = True
        Me.txtTemporadaDescripcionFicha.Properties.TouchScreenKeyboard = False
        Me.txtTemporadaDescripcionFicha.Size = New System.Drawing.Size(288, 20)
        Me.txtTemporadaDescripcionFicha.TabIndex = 56
        'txtTemporadaFicha
        Me.txtTemporadaFicha.Control = Nothing
        Me.txtTemporadaFicha.EnterMoveNextControl = True
        Me.txtTemporadaFicha.Location = New System.Drawing.Point(76, 252)
        Me.txtTemporadaFicha.Name = "txtTemporadaFicha"
        Me.txtTemporadaFicha.Properties.ActivarMayusculas = False
        Me.txtTemporadaFicha.Properties.AllowSpaces = True
        Me.txtTemporadaFicha.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.CharactersAllowedAll
        Me.txtTemporadaFicha.Properties.HighlightText = True
        Me.txtTemporadaFicha.Properties.ReadOnly = True
        Me.txtTemporadaFicha.Properties.TouchScreenKeyboard = False
        Me.txtTemporadaFicha.Size = New System.Drawing.Size(46, 20)
        Me.txtTemporadaFicha.TabIndex = 55
        'lblTemporadaFicha
        Me.lblTemporadaFicha.Location = New System.Drawing.Point(4, 256)
        Me.lblTemporadaFicha.Name = "lblTemporadaFicha"
        Me.lblTemporadaFicha.Size = New System.Drawing.Size(64, 17)
        Me.lblTemporadaFicha.TabIndex = 69
        Me.lblTemporadaFicha.Text = "Temporada"
        Me.lblTemporadaFicha.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'txtFabricanteNombreFicha
        Me.txtFabricanteNombreFicha.Control = Nothing
        Me.txtFabricanteNombreFicha.EnterMoveNextControl = True
        Me.txtFabricanteNombreFicha.Location = New System.Drawing.Point(128, 228)
        Me.txtFabricanteNombreFicha.Name = "txtFabricanteNombreFicha"
        Me.txtFabricanteNombreFicha.Properties.ActivarMayusculas = False
        Me.txtFabricanteNombreFicha.Properties.AllowSpaces = True
        Me.txtFabricanteNombreFicha.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.CharactersAllowedAll
        Me.txtFabricanteNombreFicha.Properties.HighlightText = True
        Me.txtFabricanteNombreFicha.Properties.ReadOnly = True
        Me.txtFabricanteNombreFicha.Properties.TouchScreenKeyboard = False
        Me.txtFabricanteNombreFicha.Size = New System.Drawing.Size(288, 20)
        Me.txtFabricanteNombreFicha.TabIndex = 54
        'txtFamiliaDescripcionFicha
        Me.txtFamiliaDescripcionFicha.Control = Nothing
        Me.txtFamiliaDescripcionFicha.EnterMoveNextControl = True
        Me.txtFamiliaDescripcionFicha.Location = New System.Drawing.Point(128, 156)
        Me.txtFamiliaDescripcionFicha.Name = "txtFamiliaDescripcionFicha"
        Me.txtFamiliaDescripcionFicha.Properties.ActivarMayusculas = False
        Me.txtFamiliaDescripcionFicha.Properties.AllowSpaces = True
        Me.txtFamiliaDescripcionFicha.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.CharactersAllowedAll
        Me.txtFamiliaDescripcionFicha.Properties.HighlightText = True
        Me.txtFamiliaDescripcionFicha.Properties.ReadOnly = True
        Me.txtFamiliaDescripcionFicha.Properties.TouchScreenKeyboard = False
        Me.txtFamiliaDescripcionFicha.Size = New System.Drawing.Size(288, 20)
        Me.txtFamiliaDescripcionFicha.TabIndex = 48
        'txtFamiliaFicha
        Me.txtFamiliaFicha.Control = Nothing
        Me.txtFamiliaFicha.EnterMoveNextControl = True
        Me.txtFamiliaFicha.Location = New System.Drawing.Point(76, 156)
        Me.txtFamiliaFicha.Name = "txtFamiliaFicha"
        Me.txtFamiliaFicha.Properties.ActivarMayusculas = False
        Me.txtFamiliaFicha.Properties.AllowSpaces = True
        Me.txtFamiliaFicha.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.CharactersAllowedAll
        Me.txtFamiliaFicha.Properties.HighlightText = True
        Me.txtFamiliaFicha.Properties.ReadOnly = True
        Me.txtFamiliaFicha.Properties.TouchScreenKeyboard = False
        Me.txtFamiliaFicha.Size = New System.Drawing.Size(46, 20)
        Me.txtFamiliaFicha.TabIndex = 47
        'lblFamiliaFicha
        Me.lblFamiliaFicha.Location = New System.Drawing.Point(4, 160)
        Me.lblFamiliaFicha.Name = "lblFamiliaFicha"
        Me.lblFamiliaFicha.Size = New System.Drawing.Size(64, 17)
        Me.lblFamiliaFicha.TabIndex = 64
        Me.lblFamiliaFicha.Text = "Familia"
        Me.lblFamiliaFicha.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'txtMarcaDescripcionFicha
        Me.txtMarcaDescripcionFicha.Control = Nothing
        Me.txtMarcaDescripcionFicha.EnterMoveNextControl = True
        Me.txtMarcaDescripcionFicha.Location = New System.Drawing.Point(128, 204)
        Me.txtMarcaDescripcionFicha.Name = "txtMarcaDescripcionFicha"
        Me.txtMarcaDescripcionFicha.Properties.ActivarMayusculas = False
        Me.txtMarcaDescripcionFicha.Properties.AllowSpaces = True
        Me.txtMarcaDescripcionFicha.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.CharactersAllowedAll
        Me.txtMarcaDescripcionFicha.Properties.HighlightText = True
        Me.txtMarcaDescripcionFicha.Properties.ReadOnly = True
        Me.txtMarcaDescripcionFicha.Properties.TouchScreenKeyboard = False
        Me.txtMarcaDescripcionFicha.Size = New System.Drawing.Size(288, 20)
        Me.txtMarcaDescripcionFicha.TabIndex = 52
        'txtFabricanteFicha
        Me.txtFabricanteFicha.Control = Nothing
        Me.txtFabricanteFicha.EnterMoveNextControl = True
        Me.txtFabricanteFicha.Location = New System.Drawing.Point(76, 228)
        Me.txtFabricanteFicha.Name = "txtFabricanteFicha"
        Me.txtFabricanteFicha.Properties.ActivarMayusculas = False
        Me.txtFabricanteFicha.Properties.AllowSpaces = True
        Me.txtFabricanteFicha.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.CharactersAllowedAll
        Me.txtFabricanteFicha.Properties.HighlightText = True
        Me.txtFabricanteFicha.Properties.ReadOnly = True
        Me.txtFabricanteFicha.Properties.TouchScreenKeyboard = False
        Me.txtFabricanteFicha.Size = New System.Drawing.Size(46, 20)
        Me.txtFabricanteFicha.TabIndex = 53
        'lblFabricanteFicha
        Me.lblFabricanteFicha.Location = New System.Drawing.Point(4, 232)
        Me.lblFabricanteFicha.Name = "lblFabricanteFicha"
        Me.lblFabricanteFicha.Size = New System.Drawing.Size(64, 17)
        Me.lblFabricanteFicha.TabIndex = 61
        Me.lblFabricanteFicha.Text = "Fabricante"
        Me.lblFabricanteFicha.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'txtSubfamiliaFicha
        Me.txtSubfamiliaFicha.Control = Nothing
        Me.txtSubfamiliaFicha.EnterMoveNextControl = True
        Me.txtSubfamiliaFicha.Location = New System.Drawing.Point(76, 180)
        Me.txtSubfamiliaFicha.Name = "txtSubfamiliaFicha"
        Me.txtSubfamiliaFicha.Properties.ActivarMayusculas = False
        Me.txtSubfamiliaFicha.Properties.AllowSpaces = True
        Me.txtSubfamiliaFicha.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.CharactersAllowedAll
        Me.txtSubfamiliaFicha.Properties.HighlightText = True
        Me.txtSubfamiliaFicha.Properties.ReadOnly = True
        Me.txtSubfamiliaFicha.Properties.TouchScreenKeyboard = False
        Me.txtSubfamiliaFicha.Size = New System.Drawing.Size(46, 20)
        Me.txtSubfamiliaFicha.TabIndex = 49
        'lblSubFamiliaFicha
        Me.lblSubFamiliaFicha.Location = New System.Drawing.Point(4, 184)
        Me.lblSubFamiliaFicha.Name = "lblSubFamiliaFicha"
        Me.lblSubFamiliaFicha.Size = New System.Drawing.Size(68, 25)
        Me.lblSubFamiliaFicha.TabIndex = 59
        Me.lblSubFamiliaFicha.Text = "Subfamilia"
        Me.lblSubFamiliaFicha.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'txtMarcaFicha
        Me.txtMarcaFicha.Control = Nothing
        Me.txtMarcaFicha.EnterMoveNextControl = True
        Me.txtMarcaFicha.Location = New System.Drawing.Point(76, 204)
        Me.txtMarcaFicha.Name = "txtMarcaFicha"
        Me.txtMarcaFicha.Properties.ActivarMayusculas = False
        Me.txtMarcaFicha.Properties.AllowSpaces = True
        Me.txtMarcaFicha.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.CharactersAllowedAll
        Me.txtMarcaFicha.Properties.HighlightText = True
        Me.txtMarcaFicha.Properties.ReadOnly = True
        Me.txtMarcaFicha.Properties.TouchScreenKeyboard = False
        Me.txtMarcaFicha.Size = New System.Drawing.Size(46, 20)
        Me.txtMarcaFicha.TabIndex = 51
        'lblMarcaFicha
        Me.lblMarcaFicha.Location = New System.Drawing.Point(4, 208)
        Me.lblMarcaFicha.Name = "lblMarcaFicha"
        Me.lblMarcaFicha.Size = New System.Drawing.Size(64, 18)
        Me.lblMarcaFicha.TabIndex = 57
        Me.lblMarcaFicha.Text = "Marca"
        Me.lblMarcaFicha.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'GridStocks
        Me.GridStocks.Location = New System.Drawing.Point(8, 308)
        Me.GridStocks.MainView = Me.GridViewStocks
        Me.GridStocks.Name = "GridStocks"
        Me.GridStocks.Size = New System.Drawing.Size(592, 232)
        Me.GridStocks.TabIndex = 0
        Me.GridStocks.TabStop = False
        Me.GridStocks.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridViewStocks})
        'GridViewStocks
        Me.GridViewStocks.Appearance.GroupPanel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridViewStocks.Appearance.GroupPanel.Options.UseFont = True
        Me.GridViewStocks.Appearance.GroupPanel.Options.UseTextOptions = True
        Me.GridViewStocks.Appearance.GroupPanel.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridViewStocks.Appearance.GroupPanel.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.GridViewStocks.Appearance.GroupPanel.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.GridViewStocks.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.None
        Me.GridViewStocks.GridControl = Me.GridStocks
        Me.GridViewStocks.GroupPanelText = "Stocks"
        Me.GridViewStocks.Name = "GridViewStocks"
        Me.GridViewStocks.OptionsCustomization.AllowFilter = False
        Me.GridViewStocks.OptionsView.ShowFooter = True
        Me.GridViewStocks.OptionsView.ShowGroupPanel = False
        'txtDescripcionTecnica
        Me.txtDescripcionTecnica.EditValue = My.Resources.RUM.frmSeleccionMesa_Grid_Col_Capacidad_GEN
        Me.txtDescripcionTecnica.EnterMoveNextControl = True
        Me.txtDescripcionTecnica.Location = New System.Drawing.Point(76, 64)
        Me.txtDescripcionTecnica.Name = "txtDescripcionTecnica"
        Me.txtDescripcionTecnica.Properties.ReadOnly = True
        Me.txtDescripcionTecnica.Size = New System.Drawing.Size(340, 36)
        Me.txtDescripcionTecnica.TabIndex = 41
        'txtProveedorNombre
        Me.txtProveedorNombre.Control = Nothing
        Me.txtProveedorNombre.EnterMoveNextControl = True
        Me.txtProveedorNombre.Location = New System.Drawing.Point(128, 132)
        Me.txtProveedorNombre.Name = "txtProveedorNombre"
        Me.txtProveedorNombre.Properties.ActivarMayusculas = False
        Me.txtProveedorNombre.Properties.AllowSpaces = True
        Me.txtProveedorNombre.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.CharactersAllowedAll
        Me.txtProveedorNombre.Properties.HighlightText = True
        Me.txtProveedorNombre.Properties.ReadOnly = True
        Me.txtProveedorNombre.Properties.TouchScreenKeyboard = False
        Me.txtProveedorNombre.Size = New System.Drawing.Size(288, 20)
        Me.txtProveedorNombre.TabIndex = 46
        'lblPorDescuentoFicha
        Me.lblPorDescuentoFicha.Control = Nothing
        Me.lblPorDescuentoFicha.EnterMoveNextControl = True
        Me.lblPorDescuentoFicha.Location = New System.Drawing.Point(352, 108)
        Me.lblPorDescuentoFicha.Name = "lblPorDescuentoFicha"
        Me.lblPorDescuentoFicha.Properties.ActivarMayusculas = False
        Me.lblPorDescuentoFicha.Properties.AllowSpaces = True
        Me.lblPorDescuentoFicha.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.CharactersAllowedAll
        Me.lblPorDescuentoFicha.Properties.HighlightText = True
        Me.lblPorDescuentoFicha.Properties.ReadOnly = True
        Me.lblPorDescuentoFicha.Properties.TouchScreenKeyboard = False
        Me.lblPorDescuentoFicha.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblPorDescuentoFicha.Size = New System.Drawing.Size(65, 20)
        Me.lblPorDescuentoFicha.TabIndex = 44
        'lblPctDescuento
        Me.lblPctDescuento.Location = New System.Drawing.Point(294, 102)
        Me.lblPctDescuento.Name = "lblPctDescuento"
        Me.lblPctDescuento.Size = New System.Drawing.Size(51, 28)
        Me.lblPctDescuento.TabIndex = 44
        Me.lblPctDescuento.Text = "% Dto"
        Me.lblPctDescuento.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'txtPrecioDivisa
        Me.txtPrecioDivisa.Control = Nothing
        Me.txtPrecioDivisa.EnterMoveNextControl = True
        Me.txtPrecioDivisa.Location = New System.Drawing.Point(175, 108)
        Me.txtPrecioDivisa.Name = "txtPrecioDivisa"
        Me.txtPrecioDivisa.Properties.ActivarMayusculas = False
        Me.txtPrecioDivisa.Properties.AllowSpaces = True
        Me.txtPrecioDivisa.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.CharactersAllowedAll
        Me.txtPrecioDivisa.Properties.HighlightText = True
        Me.txtPrecioDivisa.Properties.ReadOnly = True
        Me.txtPrecioDivisa.Properties.TouchScreenKeyboard = False
        Me.txtPrecioDivisa.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.txtPrecioDivisa.Size = New System.Drawing.Size(65, 20)
        Me.txtPrecioDivisa.TabIndex = 43
        'txtCodigoDeProveedor
        Me.txtCodigoDeProveedor.Control = Nothing
        Me.txtCodigoDeProveedor.EnterMoveNextControl = True
        Me.txtCodigoDeProveedor.Location = New System.Drawing.Point(76, 132)
        Me.txtCodigoDeProveedor.Name = "txtCodigoDeProveedor"
        Me.txtCodigoDeProveedor.Properties.ActivarMayusculas = False
        Me.txtCodigoDeProveedor.Properties.AllowSpaces = True
        Me.txtCodigoDeProveedor.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.CharactersAllowedAll
        Me.txtCodigoDeProveedor.Properties.HighlightText = True
        Me.txtCodigoDeProveedor.Properties.ReadOnly = True
        Me.txtCodigoDeProveedor.Properties.TouchScreenKeyboard = False
        Me.txtCodigoDeProveedor.Size = New System.Drawing.Size(46, 20)
        Me.txtCodigoDeProveedor.TabIndex = 45
        'lblCodigoDeProveedorFicha
        Me.lblCodigoDeProveedorFicha.Location = New System.Drawing.Point(4, 136)
        Me.lblCodigoDeProveedorFicha.Name = "lblCodigoDeProveedorFicha"
        Me.lblCodigoDeProveedorFicha.Size = New System.Drawing.Size(64, 17)
        Me.lblCodigoDeProveedorFicha.TabIndex = 50
        Me.lblCodigoDeProveedorFicha.Text = "Proveedor"
        Me.lblCodigoDeProveedorFicha.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'lblPrecioDivisa1Ficha
        Me.lblPrecioDivisa1Ficha.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrecioDivisa1Ficha.Location = New System.Drawing.Point(128, 109)
        Me.lblPrecioDivisa1Ficha.Name = "lblPrecioDivisa1Ficha"
        Me.lblPrecioDivisa1Ficha.Size = New System.Drawing.Size(46, 20)
        Me.lblPrecioDivisa1Ficha.TabIndex = 46
        Me.lblPrecioDivisa1Ficha.Text = "Precio (€)"
        Me.lblPrecioDivisa1Ficha.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'txtPrecio
        Me.txtPrecio.Control = Nothing
        Me.txtPrecio.EnterMoveNextControl = True
        Me.txtPrecio.Location = New System.Drawing.Point(76, 108)
        Me.txtPrecio.Name = "txtPrecio"
        Me.txtPrecio.Properties.ActivarMayusculas = False
        Me.txtPrecio.Properties.AllowSpaces = True
        Me.txtPrecio.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.CharactersAllowedAll
        Me.txtPrecio.Properties.HighlightText = True
        Me.txtPrecio.Properties.ReadOnly = True
        Me.txtPrecio.Properties.TouchScreenKeyboard = False
        Me.txtPrecio.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.txtPrecio.Size = New System.Drawing.Size(46, 20)
        Me.txtPrecio.TabIndex = 42
        'lblPrecioDivisaFicha
        Me.lblPrecioDivisaFicha.Location = New System.Drawing.Point(4, 112)
        Me.lblPrecioDivisaFicha.Name = "lblPrecioDivisaFicha"
        Me.lblPrecioDivisaFicha.Size = New System.Drawing.Size(64, 17)
        Me.lblPrecioDivisaFicha.TabIndex = 42
        Me.lblPrecioDivisaFicha.Text = "Precio (€)"
        Me.lblPrecioDivisaFicha.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'txtDescripcionFicha
        Me.txtDescripcionFicha.Control = Nothing
        Me.txtDescripcionFicha.EnterMoveNextControl = True
        Me.txtDescripcionFicha.Location = New System.Drawing.Point(76, 40)
        Me.txtDescripcionFicha.Name = "txtDescripcionFicha"
        Me.txtDescripcionFicha.Properties.ActivarMayusculas = False
        Me.txtDescripcionFicha.Properties.AllowSpaces = True
        Me.txtDescripcionFicha.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.CharactersAllowedAll
        Me.txtDescripcionFicha.Properties.HighlightText = True
        Me.txtDescripcionFicha.Properties.ReadOnly = True
        Me.txtDescripcionFicha.Properties.TouchScreenKeyboard = False
        Me.txtDescripcionFicha.Size = New System.Drawing.Size(340, 20)
        Me.txtDescripcionFicha.TabIndex = 40
        'lblDescripcionFicha
        Me.lblDescripcionFicha.Location = New System.Drawing.Point(4, 46)
        Me.lblDescripcionFicha.Name = "lblDescripcionFicha"
        Me.lblDescripcionFicha.Size = New System.Drawing.Size(64, 37)
        Me.lblDescripcionFicha.TabIndex = 40
        Me.lblDescripcionFicha.Text = "Descripción"
        Me.lblDescripcionFicha.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'lblCodigoDeArticuloFicha
        Me.lblCodigoDeArticuloFicha.Location = New System.Drawing.Point(4, 16)
        Me.lblCodigoDeArticuloFicha.Name = "lblCodigoDeArticuloFicha"
        Me.lblCodigoDeArticuloFicha.Size = New System.Drawing.Size(64, 17)
        Me.lblCodigoDeArticuloFicha.TabIndex = 38
        Me.lblCodigoDeArticuloFicha.Text = "Código"
        Me.lblCodigoDeArticuloFicha.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'txtCodigoDeArticuloFicha
        Me.txtCodigoDeArticuloFicha.Control = Nothing
        Me.txtCodigoDeArticuloFicha.EnterMoveNextControl = True
        Me.txtCodigoDeArticuloFicha.Location = New System.Drawing.Point(76, 16)
        Me.txtCodigoDeArticuloFicha.Name = "txtCodigoDeArticuloFicha"
        Me.txtCodigoDeArticuloFicha.Properties.ActivarMayusculas = False
        Me.txtCodigoDeArticuloFicha.Properties.AllowSpaces = True
        Me.txtCodigoDeArticuloFicha.Properties.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.CharactersAllowedAll
        Me.txtCodigoDeArticuloFicha.Properties.HighlightText = True
        Me.txtCodigoDeArticuloFicha.Properties.ReadOnly = True
        Me.txtCodigoDeArticuloFicha.Properties.TouchScreenKeyboard = False
        Me.txtCodigoDeArticuloFicha.Size = New System.Drawing.Size(340, 20)
        Me.txtCodigoDeArticuloFicha.TabIndex = 39
        'pctArticulo
        Me.pctArticulo.Location = New System.Drawing.Point(424, 44)
        Me.pctArticulo.Name = "pctArticulo"
        Me.pctArticulo.Properties.AllowFocused = False
        Me.pctArticulo.Properties.ReadOnly = True
        Me.pctArticulo.Properties.ShowMenu = False
        Me.pctArticulo.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Zoom
        Me.pctArticulo.Size = New System.Drawing.Size(176, 200)
        Me.pctArticulo.TabIndex = 54
        'lbRva
        Me.lbRva.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbRva.Appearance.Options.UseFont = True
        Me.lbRva.Appearance.Options.UseTextOptions = True
        Me.lbRva.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.lbRva.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lbRva.Location = New System.Drawing.Point(12, 545)
        Me.lbRva.Name = "lbRva"
        Me.lbRva.Size = New System.Drawing.Size(588, 18)
        Me.lbRva.TabIndex = 88
        Me.lbRva.Text = "Reserva"
        'pnlLista
        Me.pnlLista.Controls.Add(Me.LkAyuda)
        Me.pnlLista.Controls.Add(Me.BtNuevoP1)
        Me.pnlLista.Controls.Add(Me.BtEditarP1)
        Me.pnlLista.Controls.Add(Me.lkSydeRel)
        Me.pnlLista.Controls.Add(Me.ckSeleccionarTodo)
        Me.pnlLista.Controls.Add(Me.ckMultiple)
        Me.pnlLista.Controls.Add(Me.lbWS)
        Me.pnlLista.Controls.Add(Me.PiWS)
        Me.pnlLista.Controls.Add(Me.PopupContainerGrid)
        Me.pnlLista.Controls.Add(Me.PopupEditGrid)
        Me.pnlLista.Controls.Add(Me.pnbRePag)
        Me.pnlLista.Controls.Add(Me.pnbAvPag)
        Me.pnlLista.Controls.Add(Me.BtRefrescar)
        Me.pnlLista.Controls.Add(Me.btBuscarP1)
        Me.pnlLista.Controls.Add(Me.btFicha)
        Me.pnlLista.Controls.Add(Me.btAceptarP1)
        Me.pnlLista.Controls.Add(Me.btSiguienteP1)
        Me.pnlLista.Controls.Add(Me.btAnteriorP1)
        Me.pnlLista.Controls.Add(Me.btSalirP1)
        Me.pnlLista.Controls.Add(Me.GridArticulos)
        Me.pnlLista.Location = New System.Drawing.Point(0, 0)
        Me.pnlLista.Name = "pnlLista"
        Me.pnlLista.Size = New System.Drawing.Size(745, 594)
        Me.pnlLista.TabIndex = 12
        'LkAyuda
        Me.LkAyuda.AutoSize = True
        Me.LkAyuda.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LkAyuda.Location = New System.Drawing.Point(12, 566)
        Me.LkAyuda.Name = "LkAyuda"
        Me.LkAyuda.Size = New System.Drawing.Size(68, 14)
        Me.LkAyuda.TabIndex = 111
        Me.LkAyuda.TabStop = True
        Me.LkAyuda.Text = "[Ayúdame]"
        Me.LkAyuda.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LkAyuda.Visible = False
        'BtNuevoP1
        Me.BtNuevoP1.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtNuevoP1.Appearance.Options.UseBackColor = True
        Me.BtNuevoP1.Appearance.Options.UseFont = True
        Me.BtNuevoP1.Appearance.Options.UseTextOptions = True
        Me.BtNuevoP1.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtNuevoP1.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtNuevoP1.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtNuevoP1.ImageAutoScale = False
        Me.BtNuevoP1.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtNuevoP1.ImageButton = Nothing
        Me.BtNuevoP1.ImageDrawBorder = False
        Me.BtNuevoP1.ImagePadding = 5
        Me.BtNuevoP1.Location = New System.Drawing.Point(626, 119)
        Me.BtNuevoP1.MultiLineIfImageNull = True
        Me.BtNuevoP1.Name = "BtNuevoP1"
        Me.BtNuevoP1.Size = New System.Drawing.Size(110, 53)
        Me.BtNuevoP1.TabIndex = 110
        Me.BtNuevoP1.TabStop = False
        Me.BtNuevoP1.Text = "Nuevo"
        'BtEditarP1
        Me.BtEditarP1.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtEditarP1.Appearance.Options.UseBackColor = True
        Me.BtEditarP1.Appearance.Options.UseFont = True
        Me.BtEditarP1.Appearance.Options.UseTextOptions = True
        Me.BtEditarP1.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtEditarP1.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtEditarP1.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtEditarP1.ImageAutoScale = False
        Me.BtEditarP1.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtEditarP1.ImageButton = Nothing
        Me.BtEditarP1.ImageDrawBorder = False
        Me.BtEditarP1.ImagePadding = 5
        Me.BtEditarP1.Location = New System.Drawing.Point(626, 174)
        Me.BtEditarP1.MultiLineIfImageNull = True
        Me.BtEditarP1.Name = "BtEditarP1"
        Me.BtEditarP1.Size = New System.Drawing.Size(110, 53)
        Me.BtEditarP1.TabIndex = 109
        Me.BtEditarP1.TabStop = False
        Me.BtEditarP1.Text = "Editar"
        'lkSydeRel
        Me.lkSydeRel.AutoSize = True
        Me.lkSydeRel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lkSydeRel.Location = New System.Drawing.Point(331, 563)
        Me.lkSydeRel.Name = "lkSydeRel"
        Me.lkSydeRel.Size = New System.Drawing.Size(127, 14)
        Me.lkSydeRel.TabIndex = 108
        Me.lkSydeRel.TabStop = True
        Me.lkSydeRel.Text = "Gestionar mis artículos"
        Me.lkSydeRel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lkSydeRel.Visible = False
        'ckSeleccionarTodo
        Me.ckSeleccionarTodo.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckSeleccionarTodo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckSeleccionarTodo.Location = New System.Drawing.Point(551, 338)
        Me.ckSeleccionarTodo.Name = "ckSeleccionarTodo"
        Me.ckSeleccionarTodo.Size = New System.Drawing.Size(112, 37)
        Me.ckSeleccionarTodo.TabIndex = 107
        Me.ckSeleccionarTodo.Text = "Seleccionar todo"
        Me.ckSeleccionarTodo.Visible = False
        'ckMultiple
        Me.ckMultiple.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ckMultiple.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckMultiple.Location = New System.Drawing.Point(551, 282)
        Me.ckMultiple.Name = "ckMultiple"
        Me.ckMultiple.Size = New System.Drawing.Size(112, 37)
        Me.ckMultiple.TabIndex = 106
        Me.ckMultiple.Text = "Selección múltiple"
        Me.ckMultiple.Visible = False
        'lbWS
        Me.lbWS.Appearance.Font = New System.Drawing.Font("Century Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbWS.Appearance.Options.UseFont = True
        Me.lbWS.Location = New System.Drawing.Point(305, 564)
        Me.lbWS.Name = "lbWS"
        Me.lbWS.Size = New System.Drawing.Size(31, 16)
        Me.lbWS.TabIndex = 83
        Me.lbWS.Text = "lbWs"
        Me.lbWS.Visible = False
        'PiWS
        Me.PiWS.EditValue = resources.GetObject("PiWS.EditValue")
        Me.PiWS.Location = New System.Drawing.Point(260, 557)
        Me.PiWS.Name = "PiWS"
        Me.PiWS.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PiWS.Properties.Appearance.Options.UseBackColor = True
        Me.PiWS.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PiWS.Properties.PictureStoreMode = DevExpress.XtraEditors.Controls.PictureStoreMode.Image
        Me.PiWS.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Stretch
        Me.PiWS.Size = New System.Drawing.Size(20, 20)
        Me.PiWS.TabIndex = 82
        Me.PiWS.Visible = False
        'PopupContainerGrid
        Me.PopupContainerGrid.Controls.Add(Me.txAlmacenes)
        Me.PopupContainerGrid.Controls.Add(Me.lbAlmacenes)
        Me.PopupContainerGrid.Controls.Add(Me.ckGridAceptar)
        Me.PopupContainerGrid.Controls.Add(Me.HPConfAvArticulos)
        Me.PopupContainerGrid.Controls.Add(Me.ckGridStock)
        Me.PopupContainerGrid.Controls.Add(Me.ckGridPromo)
        Me.PopupContainerGrid.Controls.Add(Me.ckRefresco)
        Me.PopupContainerGrid.Controls.Add(Me.ckOrdenar)
        Me.PopupContainerGrid.Controls.Add(Me.ckGridFoco)
        Me.PopupContainerGrid.Controls.Add(Me.cbGridSizeLin)
        Me.PopupContainerGrid.Controls.Add(Me.lbLineas)
        Me.PopupContainerGrid.Controls.Add(Me.ckGridBoldLin)
        Me.PopupContainerGrid.Controls.Add(Me.FEGridLin)
        Me.PopupContainerGrid.Controls.Add(Me.BtGridSalir)
        Me.PopupContainerGrid.Controls.Add(Me.BtGridAceptar)
        Me.PopupContainerGrid.Controls.Add(Me.cbGridSizeCab)
        Me.PopupContainerGrid.Controls.Add(Me.lbCabecera)
        Me.PopupContainerGrid.Controls.Add(Me.ckGridBoldCab)
        Me.PopupContainerGrid.Controls.Add(Me.FEGridCab)
        Me.PopupContainerGrid.Location = New System.Drawing.Point(140, 160)
        Me.PopupContainerGrid.Name = "PopupContainerGrid"
        Me.PopupContainerGrid.Size = New System.Drawing.Size(213, 371)
        Me.PopupContainerGrid.TabIndex = 81
        'txAlmacenes
        Me.txAlmacenes.Location = New System.Drawing.Point(12, 269)
        Me.txAlmacenes.Name = "txAlmacenes"
        Me.txAlmacenes.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txAlmacenes.Properties.Appearance.Options.UseFont = True
        Me.txAlmacenes.Size = New System.Drawing.Size(184, 22)
        Me.txAlmacenes.TabIndex = 40
        'lbAlmacenes
        Me.lbAlmacenes.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbAlmacenes.Appearance.Options.UseFont = True
        Me.lbAlmacenes.Location = New System.Drawing.Point(12, 252)
        Me.lbAlmacenes.Name = "lbAlmacenes"
        Me.lbAlmacenes.Size = New System.Drawing.Size(157, 16)
        Me.lbAlmacenes.TabIndex = 39
        Me.lbAlmacenes.Text = "Almacenes ocultos en stock"
        'ckGridAceptar
        Me.ckGridAceptar.Location = New System.Drawing.Point(12, 225)
        Me.ckGridAceptar.Name = "ckGridAceptar"
        Me.ckGridAceptar.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckGridAceptar.Properties.Appearance.Options.UseFont = True
        Me.ckGridAceptar.Properties.Caption = "Aceptar con doble click"
        Me.ckGridAceptar.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckGridAceptar.Size = New System.Drawing.Size(188, 21)
        Me.ckGridAceptar.TabIndex = 38
        'HPConfAvArticulos
        Me.HPConfAvArticulos.EditValue = "Configuración avanzada"
        Me.HPConfAvArticulos.Location = New System.Drawing.Point(3, 298)
        Me.HPConfAvArticulos.Name = "HPConfAvArticulos"
        Me.HPConfAvArticulos.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.HPConfAvArticulos.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HPConfAvArticulos.Properties.Appearance.Options.UseBackColor = True
        Me.HPConfAvArticulos.Properties.Appearance.Options.UseFont = True
        Me.HPConfAvArticulos.Properties.Appearance.Options.UseTextOptions = True
        Me.HPConfAvArticulos.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.HPConfAvArticulos.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.HPConfAvArticulos.Size = New System.Drawing.Size(203, 20)
        Me.HPConfAvArticulos.TabIndex = 37
        'ckGridStock
        Me.ckGridStock.Location = New System.Drawing.Point(12, 204)
        Me.ckGridStock.Name = "ckGridStock"
        Me.ckGridStock.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckGridStock.Properties.Appearance.Options.UseFont = True
        Me.ckGridStock.Properties.Caption = "Ver columna de stock"
        Me.ckGridStock.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckGridStock.Size = New System.Drawing.Size(188, 21)
        Me.ckGridStock.TabIndex = 33
        'ckGridPromo
        Me.ckGridPromo.Location = New System.Drawing.Point(12, 184)
        Me.ckGridPromo.Name = "ckGridPromo"
        Me.ckGridPromo.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckGridPromo.Properties.Appearance.Options.UseFont = True
        Me.ckGridPromo.Properties.Caption = "Ver columna promoción"
        Me.ckGridPromo.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckGridPromo.Size = New System.Drawing.Size(188, 21)
        Me.ckGridPromo.TabIndex = 32
        'ckRefresco
        Me.ckRefresco.Location = New System.Drawing.Point(12, 164)
        Me.ckRefresco.Name = "ckRefresco"
        Me.ckRefresco.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckRefresco.Properties.Appearance.Options.UseFont = True
        Me.ckRefresco.Properties.Caption = "Refresco automático"
        Me.ckRefresco.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckRefresco.Size = New System.Drawing.Size(188, 21)
        Me.ckRefresco.TabIndex = 31
        'ckOrdenar
        Me.ckOrdenar.Location = New System.Drawing.Point(12, 144)
        Me.ckOrdenar.Name = "ckOrdenar"
        Me.ckOrdenar.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckOrdenar.Properties.Appearance.Options.UseFont = True
        Me.ckOrdenar.Properties.Caption = "Ordenar por descripción"
        Me.ckOrdenar.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckOrdenar.Size = New System.Drawing.Size(188, 21)
        Me.ckOrdenar.TabIndex = 30
        'ckGridFoco
        Me.ckGridFoco.Location = New System.Drawing.Point(12, 124)
        Me.ckGridFoco.Name = "ckGridFoco"
        Me.ckGridFoco.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckGridFoco.Properties.Appearance.Options.UseFont = True
        Me.ckGridFoco.Properties.Caption = "Foco en filtro"
        Me.ckGridFoco.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ckGridFoco.Size = New System.Drawing.Size(188, 21)
        Me.ckGridFoco.TabIndex = 29
        'cbGridSizeLin
        Me.cbGridSizeLin.Location = New System.Drawing.Point(125, 68)
        Me.cbGridSizeLin.Name = "cbGridSizeLin"
        Me.cbGridSizeLin.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbGridSizeLin.Properties.Appearance.Options.UseFont = True
        Me.cbGridSizeLin.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbGridSizeLin.Properties.Items.AddRange(New Object() {"8", "9", "10", "11", "12", "14", "16", "18", "20", "22", "24", "26", "28", "36", "48", "72"})
        Me.cbGridSizeLin.Size = New System.Drawing.Size(43, 22)
        Me.cbGridSizeLin.TabIndex = 26
        'lbLineas
        Me.lbLineas.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLineas.Appearance.Options.UseFont = True
        Me.lbLineas.Location = New System.Drawing.Point(12, 74)
        Me.lbLineas.Name = "lbLineas"
        Me.lbLineas.Size = New System.Drawing.Size(76, 16)
        Me.lbLineas.TabIndex = 23
        Me.lbLineas.Text = "Fuente lineas"
        'ckGridBoldLin
        Me.ckGridBoldLin.Appearance.Font = New System.Drawing.Font("Arial Black", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckGridBoldLin.Appearance.Options.UseFont = True
        Me.ckGridBoldLin.Location = New System.Drawing.Point(169, 68)
        Me.ckGridBoldLin.Name = "ckGridBoldLin"
        Me.ckGridBoldLin.Size = New System.Drawing.Size(27, 22)
        Me.ckGridBoldLin.TabIndex = 25
        Me.ckGridBoldLin.Text = "N"
        'FEGridLin
        Me.FEGridLin.AllowDrop = True
        Me.FEGridLin.Location = New System.Drawing.Point(12, 96)
        Me.FEGridLin.Name = "FEGridLin"
        Me.FEGridLin.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FEGridLin.Properties.Appearance.Options.UseFont = True
        Me.FEGridLin.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.FEGridLin.Size = New System.Drawing.Size(186, 22)
        Me.FEGridLin.TabIndex = 24
        'BtGridSalir
        Me.BtGridSalir.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtGridSalir.Appearance.Options.UseFont = True
        Me.BtGridSalir.Appearance.Options.UseTextOptions = True
        Me.BtGridSalir.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtGridSalir.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.BtGridSalir.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtGridSalir.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtGridSalir.ImageAutoScale = True
        Me.BtGridSalir.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtGridSalir.ImageButton = Nothing
        Me.BtGridSalir.ImageDrawBorder = False
        Me.BtGridSalir.ImagePadding = 10
        Me.BtGridSalir.Location = New System.Drawing.Point(134, 327)
        Me.BtGridSalir.MultiLineIfImageNull = True
        Me.BtGridSalir.Name = "BtGridSalir"
        Me.BtGridSalir.Size = New System.Drawing.Size(64, 32)
        Me.BtGridSalir.TabIndex = 3
        Me.BtGridSalir.TabStop = False
        Me.BtGridSalir.Text = "SALIR"
        'BtGridAceptar
        Me.BtGridAceptar.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtGridAceptar.Appearance.Options.UseFont = True
        Me.BtGridAceptar.Appearance.Options.UseTextOptions = True
        Me.BtGridAceptar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtGridAceptar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.BtGridAceptar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtGridAceptar.ImageAutoScale = True
        Me.BtGridAceptar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtGridAceptar.ImageButton = Nothing
        Me.BtGridAceptar.ImageDrawBorder = False
        Me.BtGridAceptar.ImagePadding = 10
        Me.BtGridAceptar.Location = New System.Drawing.Point(12, 327)
        Me.BtGridAceptar.MultiLineIfImageNull = True
        Me.BtGridAceptar.Name = "BtGridAceptar"
        Me.BtGridAceptar.Size = New System.Drawing.Size(64, 32)
        Me.BtGridAceptar.TabIndex = 1
        Me.BtGridAceptar.TabStop = False
        Me.BtGridAceptar.Text = "ACEPTAR"
        'cbGridSizeCab
        Me.cbGridSizeCab.Location = New System.Drawing.Point(125, 8)
        Me.cbGridSizeCab.Name = "cbGridSizeCab"
        Me.cbGridSizeCab.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbGridSizeCab.Properties.Appearance.Options.UseFont = True
        Me.cbGridSizeCab.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbGridSizeCab.Properties.Items.AddRange(New Object() {"8", "9", "10", "11", "12", "14", "16", "18", "20", "22", "24", "26", "28", "36", "48", "72"})
        Me.cbGridSizeCab.Size = New System.Drawing.Size(43, 22)
        Me.cbGridSizeCab.TabIndex = 21
        'lbCabecera
        Me.lbCabecera.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbCabecera.Appearance.Options.UseFont = True
        Me.lbCabecera.Location = New System.Drawing.Point(12, 14)
        Me.lbCabecera.Name = "lbCabecera"
        Me.lbCabecera.Size = New System.Drawing.Size(95, 16)
        Me.lbCabecera.TabIndex = 6
        Me.lbCabecera.Text = "Fuente cabecera"
        'ckGridBoldCab
        Me.ckGridBoldCab.Appearance.Font = New System.Drawing.Font("Arial Black", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckGridBoldCab.Appearance.Options.UseFont = True
        Me.ckGridBoldCab.Location = New System.Drawing.Point(174, 8)
        Me.ckGridBoldCab.Name = "ckGridBoldCab"
        Me.ckGridBoldCab.Size = New System.Drawing.Size(27, 22)
        Me.ckGridBoldCab.TabIndex = 18
        Me.ckGridBoldCab.Text = "N"
        'FEGridCab
        Me.FEGridCab.Location = New System.Drawing.Point(12, 36)
        Me.FEGridCab.Name = "FEGridCab"
        Me.FEGridCab.Properties.Appearance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FEGridCab.Properties.Appearance.Options.UseFont = True
        Me.FEGridCab.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.FEGridCab.Size = New System.Drawing.Size(186, 22)
        Me.FEGridCab.TabIndex = 12
        'PopupEditGrid
        Me.PopupEditGrid.Location = New System.Drawing.Point(140, 152)
        Me.PopupEditGrid.Name = "PopupEditGrid"
        Me.PopupEditGrid.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Plus)})
        Me.PopupEditGrid.Properties.PopupSizeable = False
        Me.PopupEditGrid.Properties.ShowPopupCloseButton = False
        Me.PopupEditGrid.Size = New System.Drawing.Size(100, 20)
        Me.PopupEditGrid.TabIndex = 80
        'pnbRePag
        Me.pnbRePag.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.pnbRePag.Appearance.Options.UseBackColor = True
        Me.pnbRePag.Appearance.Options.UseFont = True
        Me.pnbRePag.Appearance.Options.UseTextOptions = True
        Me.pnbRePag.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbRePag.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.pnbRePag.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnbRePag.ImageAutoScale = False
        Me.pnbRePag.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbRePag.ImageButton = Nothing
        Me.pnbRePag.ImageDrawBorder = False
        Me.pnbRePag.ImagePadding = 5
        Me.pnbRePag.Location = New System.Drawing.Point(626, 342)
        Me.pnbRePag.MultiLineIfImageNull = True
        Me.pnbRePag.Name = "pnbRePag"
        Me.pnbRePag.Size = New System.Drawing.Size(110, 53)
        Me.pnbRePag.TabIndex = 48
        Me.pnbRePag.TabStop = False
        Me.pnbRePag.Text = "Re Pag"
        'pnbAvPag
        Me.pnbAvPag.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.pnbAvPag.Appearance.Options.UseBackColor = True
        Me.pnbAvPag.Appearance.Options.UseFont = True
        Me.pnbAvPag.Appearance.Options.UseTextOptions = True
        Me.pnbAvPag.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.pnbAvPag.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.pnbAvPag.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.pnbAvPag.ImageAutoScale = False
        Me.pnbAvPag.ImageBorderColor = System.Drawing.Color.Blue
        Me.pnbAvPag.ImageButton = Nothing
        Me.pnbAvPag.ImageDrawBorder = False
        Me.pnbAvPag.ImagePadding = 5
        Me.pnbAvPag.Location = New System.Drawing.Point(626, 398)
        Me.pnbAvPag.MultiLineIfImageNull = True
        Me.pnbAvPag.Name = "pnbAvPag"
        Me.pnbAvPag.Size = New System.Drawing.Size(110, 53)
        Me.pnbAvPag.TabIndex = 47
        Me.pnbAvPag.TabStop = False
        Me.pnbAvPag.Text = "Av. Pag"
        'BtRefrescar
        Me.BtRefrescar.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.BtRefrescar.Appearance.Options.UseBackColor = True
        Me.BtRefrescar.Appearance.Options.UseFont = True
        Me.BtRefrescar.Appearance.Options.UseTextOptions = True
        Me.BtRefrescar.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.BtRefrescar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.BtRefrescar.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.BtRefrescar.ImageAutoScale = False
        Me.BtRefrescar.ImageBorderColor = System.Drawing.Color.Blue
        Me.BtRefrescar.ImageButton = Nothing
        Me.BtRefrescar.ImageDrawBorder = False
        Me.BtRefrescar.ImagePadding = 5
        Me.BtRefrescar.Location = New System.Drawing.Point(626, 454)
        Me.BtRefrescar.MultiLineIfImageNull = True
        Me.BtRefrescar.Name = "BtRefrescar"
        Me.BtRefrescar.Size = New System.Drawing.Size(110, 53)
        Me.BtRefrescar.TabIndex = 46
        Me.BtRefrescar.TabStop = False
        Me.BtRefrescar.Text = "Refrescar"
        'btBuscarP1
        Me.btBuscarP1.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.btBuscarP1.Appearance.Options.UseBackColor = True
        Me.btBuscarP1.Appearance.Options.UseFont = True
        Me.btBuscarP1.Appearance.Options.UseTextOptions = True
        Me.btBuscarP1.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btBuscarP1.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btBuscarP1.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btBuscarP1.ImageAutoScale = False
        Me.btBuscarP1.ImageBorderColor = System.Drawing.Color.Blue
        Me.btBuscarP1.ImageButton = Nothing
        Me.btBuscarP1.ImageDrawBorder = False
        Me.btBuscarP1.ImagePadding = 5
        Me.btBuscarP1.Location = New System.Drawing.Point(626, 63)
        Me.btBuscarP1.MultiLineIfImageNull = True
        Me.btBuscarP1.Name = "btBuscarP1"
        Me.btBuscarP1.Size = New System.Drawing.Size(110, 53)
        Me.btBuscarP1.TabIndex = 45
        Me.btBuscarP1.TabStop = False
        Me.btBuscarP1.Text = "Buscar"
        'btFicha
        Me.btFicha.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.btFicha.Appearance.Options.UseBackColor = True
        Me.btFicha.Appearance.Options.UseFont = True
        Me.btFicha.Appearance.Options.UseTextOptions = True
        Me.btFicha.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btFicha.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btFicha.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btFicha.ImageAutoScale = False
        Me.btFicha.ImageBorderColor = System.Drawing.Color.Blue
        Me.btFicha.ImageButton = Nothing
        Me.btFicha.ImageDrawBorder = False
        Me.btFicha.ImagePadding = 5
        Me.btFicha.Location = New System.Drawing.Point(626, 7)
        Me.btFicha.MultiLineIfImageNull = True
        Me.btFicha.Name = "btFicha"
        Me.btFicha.Size = New System.Drawing.Size(110, 53)
        Me.btFicha.TabIndex = 38
        Me.btFicha.TabStop = False
        Me.btFicha.Text = "Ficha"
        'btAceptarP1
        Me.btAceptarP1.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.btAceptarP1.Appearance.Options.UseBackColor = True
        Me.btAceptarP1.Appearance.Options.UseFont = True
        Me.btAceptarP1.Appearance.Options.UseTextOptions = True
        Me.btAceptarP1.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btAceptarP1.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btAceptarP1.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btAceptarP1.ImageAutoScale = False
        Me.btAceptarP1.ImageBorderColor = System.Drawing.Color.Blue
        Me.btAceptarP1.ImageButton = Nothing
        Me.btAceptarP1.ImageDrawBorder = False
        Me.btAceptarP1.ImagePadding = 5
        Me.btAceptarP1.Location = New System.Drawing.Point(626, 522)
        Me.btAceptarP1.MultiLineIfImageNull = True
        Me.btAceptarP1.Name = "btAceptarP1"
        Me.btAceptarP1.Size = New System.Drawing.Size(110, 53)
        Me.btAceptarP1.TabIndex = 37
        Me.btAceptarP1.TabStop = False
        Me.btAceptarP1.Text = "Aceptar"
        'btSiguienteP1
        Me.btSiguienteP1.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.btSiguienteP1.Appearance.Options.UseBackColor = True
        Me.btSiguienteP1.Appearance.Options.UseFont = True
        Me.btSiguienteP1.Appearance.Options.UseTextOptions = True
        Me.btSiguienteP1.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btSiguienteP1.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btSiguienteP1.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btSiguienteP1.ImageAutoScale = False
        Me.btSiguienteP1.ImageBorderColor = System.Drawing.Color.Blue
        Me.btSiguienteP1.ImageButton = Nothing
        Me.btSiguienteP1.ImageDrawBorder = False
        Me.btSiguienteP1.ImagePadding = 5
        Me.btSiguienteP1.Location = New System.Drawing.Point(626, 286)
        Me.btSiguienteP1.MultiLineIfImageNull = True
        Me.btSiguienteP1.Name = "btSiguienteP1"
        Me.btSiguienteP1.Size = New System.Drawing.Size(110, 53)
        Me.btSiguienteP1.TabIndex = 35
        Me.btSiguienteP1.TabStop = False
        Me.btSiguienteP1.Text = "Siguiente"
        'btAnteriorP1
        Me.btAnteriorP1.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.btAnteriorP1.Appearance.Options.UseBackColor = True
        Me.btAnteriorP1.Appearance.Options.UseFont = True
        Me.btAnteriorP1.Appearance.Options.UseTextOptions = True
        Me.btAnteriorP1.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btAnteriorP1.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btAnteriorP1.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btAnteriorP1.ImageAutoScale = False
        Me.btAnteriorP1.ImageBorderColor = System.Drawing.Color.Blue
        Me.btAnteriorP1.ImageButton = Nothing
        Me.btAnteriorP1.ImageDrawBorder = False
        Me.btAnteriorP1.ImagePadding = 5
        Me.btAnteriorP1.Location = New System.Drawing.Point(626, 230)
        Me.btAnteriorP1.MultiLineIfImageNull = True
        Me.btAnteriorP1.Name = "btAnteriorP1"
        Me.btAnteriorP1.Size = New System.Drawing.Size(110, 53)
        Me.btAnteriorP1.TabIndex = 34
        Me.btAnteriorP1.TabStop = False
        Me.btAnteriorP1.Text = "Anterior"
        'btSalirP1
        Me.btSalirP1.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.btSalirP1.Appearance.Options.UseBackColor = True
        Me.btSalirP1.Appearance.Options.UseFont = True
        Me.btSalirP1.Appearance.Options.UseTextOptions = True
        Me.btSalirP1.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.btSalirP1.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.btSalirP1.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.btSalirP1.ImageAutoScale = False
        Me.btSalirP1.ImageBorderColor = System.Drawing.Color.Blue
        Me.btSalirP1.ImageButton = Nothing
        Me.btSalirP1.ImageDrawBorder = False
        Me.btSalirP1.ImagePadding = 5
        Me.btSalirP1.Location = New System.Drawing.Point(626, 578)
        Me.btSalirP1.MultiLineIfImageNull = True
        Me.btSalirP1.Name = "btSalirP1"
        Me.btSalirP1.Size = New System.Drawing.Size(110, 53)
        Me.btSalirP1.TabIndex = 32
        Me.btSalirP1.TabStop = False
        Me.btSalirP1.Text = "Salir"
        'frmArticulos
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(750, 592)
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlFicha)
        Me.Controls.Add(Me.pnlLista)
        Me.Controls.Add(Me.pnlBuscar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmArticulos"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " "
        CType(Me.GridArticulos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewArticulos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBuscar.ResumeLayout(False)
        Me.pnlBuscar.PerformLayout()
        CType(Me.PiLupaFamilia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiLupaTemp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiLupaFab, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiLupaMarca, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PiLupaSubFamilia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTemporadaBusqueda.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFabricanteBusqueda.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMarcaBusqueda.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSubFamiliaBusqueda.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDescripcionBusqueda.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFamiliaDescripcionBusqueda.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCodigoDeArticuloBusqueda.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFicha.ResumeLayout(False)
        Me.pnlFicha.PerformLayout()
        CType(Me.PiWS2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUbicacion.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSubFamiliaDescripcionFicha.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTemporadaDescripcionFicha.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTemporadaFicha.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFabricanteNombreFicha.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFamiliaDescripcionFicha.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFamiliaFicha.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMarcaDescripcionFicha.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFabricanteFicha.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSubfamiliaFicha.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMarcaFicha.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridStocks, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewStocks, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDescripcionTecnica.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtProveedorNombre.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblPorDescuentoFicha.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPrecioDivisa.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCodigoDeProveedor.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPrecio.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDescripcionFicha.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCodigoDeArticuloFicha.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctArticulo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlLista.ResumeLayout(False)
        Me.pnlLista.PerformLayout()
        CType(Me.PiWS.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupContainerGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PopupContainerGrid.ResumeLayout(False)
        Me.PopupContainerGrid.PerformLayout()
        CType(Me.txAlmacenes.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckGridAceptar.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HPConfAvArticulos.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckGridStock.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckGridPromo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckRefresco.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckOrdenar.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckGridFoco.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbGridSizeLin.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FEGridLin.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbGridSizeCab.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FEGridCab.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupEditGrid.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
