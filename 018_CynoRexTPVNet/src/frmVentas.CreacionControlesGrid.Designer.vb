Imports TelviZa.Win.Controls
Imports DevExpress.XtraEditors.Repository

Partial Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.components = New System.ComponentModel.Container
        Me.Grid = New DevExpress.XtraGrid.GridControl
        Me.GridView = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.ColNumeroDeTienda = New DevExpress.XtraGrid.Columns.GridColumn
        Me.ColMesa = New DevExpress.XtraGrid.Columns.GridColumn
        Me.ColContador = New DevExpress.XtraGrid.Columns.GridColumn
        Me.ColNumeroDeCaja = New DevExpress.XtraGrid.Columns.GridColumn
        Me.ColFecha = New DevExpress.XtraGrid.Columns.GridColumn
        Me.ColCodigoDeArticulo = New DevExpress.XtraGrid.Columns.GridColumn
        Me.txtCodigoDeArticulo = New TelviZa.Win.Controls.RepositoryItemWiCTextEdit
        Me.ColDescripcion = New DevExpress.XtraGrid.Columns.GridColumn
        Me.txtDescripcion = New TelviZa.Win.Controls.RepositoryItemWiCTextEdit
        Me.ColPrecioVenta = New DevExpress.XtraGrid.Columns.GridColumn
        Me.txtPrecioVenta = New TelviZa.Win.Controls.RepositoryItemWiCCalcEdit
        Me.ColPorDescuento = New DevExpress.XtraGrid.Columns.GridColumn
        Me.txtPorDescuento = New TelviZa.Win.Controls.RepositoryItemWiCCalcEdit
        Me.ColCantidadFacturada = New DevExpress.XtraGrid.Columns.GridColumn
        Me.txtCantidadFacturada = New TelviZa.Win.Controls.RepositoryItemWiCCalcEdit
        Me.ColImporte = New DevExpress.XtraGrid.Columns.GridColumn
        Me.ColCodigoDeVendedor = New DevExpress.XtraGrid.Columns.GridColumn
        Me.ColArticulosTipoImpuesto = New DevExpress.XtraGrid.Columns.GridColumn
        Me.ColPorImpuestos = New DevExpress.XtraGrid.Columns.GridColumn
        Me.ColPorRecargoImpuestos = New DevExpress.XtraGrid.Columns.GridColumn
        Me.ColImporteBase = New DevExpress.XtraGrid.Columns.GridColumn
        Me.ColImporteImpuestos = New DevExpress.XtraGrid.Columns.GridColumn
        Me.ColImporteRecargoImpuestos = New DevExpress.XtraGrid.Columns.GridColumn
        Me.ColImporteVenta = New DevExpress.XtraGrid.Columns.GridColumn
        Me.ColObservaciones = New DevExpress.XtraGrid.Columns.GridColumn
        Me.ComentariosMemo = New DevExpress.XtraEditors.Repository.RepositoryItemMemoExEdit
        Me.ColPromocion = New DevExpress.XtraGrid.Columns.GridColumn
        Me.ColPvp = New DevExpress.XtraGrid.Columns.GridColumn
        Me.ImpresoCocina = New DevExpress.XtraGrid.Columns.GridColumn
        Me.Facturado = New DevExpress.XtraGrid.Columns.GridColumn
        Me.PictureGray = New System.Windows.Forms.PictureBox
        Me.BarraArticulos1 = New BarraArticulos()
        Me.BarraFamilias1 = New BarraFamilias()
        Me.BarraAcciones1 = New BarraAcciones()
        Me.BarraTeclado1 = New BarraTeclado()
        Me.BarraArticulosHabituales1 = New BarraArticulosHabituales()
        Me.lblFamiliaDescripcion = New System.Windows.Forms.Label
        Me.lblArticulosHabitualesDescripcion = New System.Windows.Forms.Label
        Me.txtInput = New TelviZa.Win.Controls.WiCTextEdit
        Me.Visor = New VisorVenta
        Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.StbStatus = New DevExpress.XtraBars.Bar
        Me.StbLinUn = New DevExpress.XtraBars.BarStaticItem
        Me.StbDatosVenta = New DevExpress.XtraBars.BarStaticItem
        Me.StbSydeRel = New DevExpress.XtraBars.BarStaticItem
        Me.StbConexion = New DevExpress.XtraBars.BarStaticItem
        Me.StbVendedor = New DevExpress.XtraBars.BarStaticItem
        Me.StbVersion = New DevExpress.XtraBars.BarStaticItem
        Me.StbInf = New DevExpress.XtraBars.BarStaticItem
        Me.StbFecha = New DevExpress.XtraBars.BarStaticItem
        Me.StbLogoVG = New DevExpress.XtraBars.BarStaticItem
        Me.StbMenu = New DevExpress.XtraBars.Bar
        Me.StbInfTop = New DevExpress.XtraBars.BarStaticItem
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl
        Me.BarSubItem1 = New DevExpress.XtraBars.BarSubItem
        Me.StbMenu1 = New DevExpress.XtraBars.BarSubItem
        Me.StbMenu2 = New DevExpress.XtraBars.BarSubItem
        Me.StbEmergencia = New DevExpress.XtraBars.BarStaticItem
        Me.RepositoryItemPictureEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
        Me.RepositoryItemImageEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemImageEdit
        Me.RepositoryItemPictureEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
        Me.TiFecha = New System.Windows.Forms.Timer(Me.components)
        Me.PiLogo = New System.Windows.Forms.PictureBox
        Me.TiInactividad = New System.Windows.Forms.Timer(Me.components)
        Me.TiInactividadVenta = New System.Windows.Forms.Timer(Me.components)
        Me.TiInactividadSincronizar = New System.Windows.Forms.Timer(Me.components)
        Me.TiComprobarRobo = New System.Windows.Forms.Timer(Me.components)
        Me.TiLiberarVentaActiva = New System.Windows.Forms.Timer(Me.components)
        Me.TiScanner = New System.Windows.Forms.Timer(Me.components)
        Me.TiVentaBucle = New System.Windows.Forms.Timer(Me.components)
        Me.OFD = New System.Windows.Forms.OpenFileDialog
        Me.BarraSuplementos1 = New BarraSuplementos()
        Me.lblSuplementos = New System.Windows.Forms.Label
        Me.TiSuplementos = New System.Windows.Forms.Timer(Me.components)
        Me.lblAlternativos = New System.Windows.Forms.Label
        Me.BarraAlternativos1 = New BarraAlternativos()
        Me.TiAlternativos = New System.Windows.Forms.Timer(Me.components)
        Me.Fondo1 = New Fondo
        Me.BarraVendedores1 = New BarraVendedores()
        Me.MenuNav = New DevExpress.XtraNavBar.NavBarControl
        Me.Opciones = New DevExpress.XtraNavBar.NavBarGroup
        Me.GrupoOpcionesOpciones = New DevExpress.XtraNavBar.NavBarGroupControlContainer
        Me.HLConfTareasNav = New DevExpress.XtraEditors.HyperLinkEdit
        Me.HLConexionBD = New DevExpress.XtraEditors.HyperLinkEdit
        Me.ckMasOpciones = New DevExpress.XtraEditors.CheckButton
        Me.GCParametros = New DevExpress.XtraGrid.GridControl
        Me.GVParametros = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.ToolTipControllerParam = New DevExpress.Utils.ToolTipController(Me.components)
        Me.GrupoOpcionesConf = New DevExpress.XtraNavBar.NavBarGroupControlContainer
        Me.ckETicket = New DevExpress.XtraEditors.CheckEdit
        Me.ckRegalo = New DevExpress.XtraEditors.CheckEdit
        Me.PnHoras = New DevExpress.XtraEditors.PanelControl
        Me.lbHorasTarifa = New DevExpress.XtraEditors.LabelControl
        Me.GCHorasTarifa = New DevExpress.XtraGrid.GridControl
        Me.GVTarifasHoras = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.CId = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CDia = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CHoraInicio = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CHoraFin = New DevExpress.XtraGrid.Columns.GridColumn
        Me.CTarifa = New DevExpress.XtraGrid.Columns.GridColumn
        Me.btAddHora = New DevExpress.XtraEditors.SimpleButton
        Me.btEliminarHora = New DevExpress.XtraEditors.SimpleButton
        Me.cbTarHora = New DevExpress.XtraEditors.ComboBoxEdit
        Me.TEHoraFin = New DevExpress.XtraEditors.TimeEdit
        Me.TEHoraIni = New DevExpress.XtraEditors.TimeEdit
        Me.cbDiaSemana = New DevExpress.XtraEditors.ComboBoxEdit
        Me.HPTienda = New DevExpress.XtraEditors.HyperLinkEdit
        Me.ckPermitirModificarVenta = New DevExpress.XtraEditors.CheckEdit
        Me.ckArqueoCiego = New DevExpress.XtraEditors.CheckEdit
        Me.ckApagarEquipo = New DevExpress.XtraEditors.CheckEdit
        Me.ckAjustarControles = New DevExpress.XtraEditors.CheckEdit
        Me.ckContraseña = New DevExpress.XtraEditors.CheckEdit
        Me.ckVendedor = New DevExpress.XtraEditors.CheckEdit
        Me.ckUnica = New DevExpress.XtraEditors.CheckEdit
        Me.ckTallas = New DevExpress.XtraEditors.CheckEdit
        Me.ckVentas = New DevExpress.XtraEditors.CheckEdit
        Me.ckTactil = New DevExpress.XtraEditors.CheckEdit
        Me.GrupoOpcionesSkin = New DevExpress.XtraNavBar.NavBarGroupControlContainer
        Me.HLRestaurar = New DevExpress.XtraEditors.HyperLinkEdit
        Me.RGAspecto = New DevExpress.XtraEditors.RadioGroup
        Me.GrupoOpcionesSector = New DevExpress.XtraNavBar.NavBarGroupControlContainer
        Me.lbEstablecimiento = New DevExpress.XtraEditors.LabelControl
        Me.PictureEdit5 = New DevExpress.XtraEditors.PictureEdit
        Me.WiCHorizontalRule1 = New TelviZa.Win.Controls.WiCHorizontalRule
        Me.cbEstablecimientos = New DevExpress.XtraEditors.ComboBoxEdit
        Me.HiperConfSecciones = New DevExpress.XtraEditors.HyperLinkEdit
        Me.WiCHorizontalRule2 = New TelviZa.Win.Controls.WiCHorizontalRule
        Me.lbRetail = New DevExpress.XtraEditors.LabelControl
        Me.PictureEdit4 = New DevExpress.XtraEditors.PictureEdit
        Me.PictureEdit3 = New DevExpress.XtraEditors.PictureEdit
        Me.PictureEdit2 = New DevExpress.XtraEditors.PictureEdit
        Me.PictureEdit1 = New DevExpress.XtraEditors.PictureEdit
        Me.ckGenerico = New DevExpress.XtraEditors.CheckEdit
        Me.ckRestauracion = New DevExpress.XtraEditors.CheckEdit
        Me.ckConfeccion = New DevExpress.XtraEditors.CheckEdit
        Me.ckAlimentacion = New DevExpress.XtraEditors.CheckEdit
        Me.HLSalirDiseño = New DevExpress.XtraEditors.HyperLinkEdit
        Me.BarrasVisibles = New DevExpress.XtraNavBar.NavBarGroupControlContainer
        Me.lbInf = New DevExpress.XtraEditors.LabelControl
        Me.ckBarraFamArt = New DevExpress.XtraEditors.CheckEdit
        Me.ckSubFamilias = New DevExpress.XtraEditors.CheckEdit
        Me.ckBarraArtHab = New DevExpress.XtraEditors.CheckEdit
        Me.ckBarraComp = New DevExpress.XtraEditors.CheckEdit
        Me.ckBarraAlt = New DevExpress.XtraEditors.CheckEdit
        Me.ckBarraTec = New DevExpress.XtraEditors.CheckEdit
        Me.ckBarraVen = New DevExpress.XtraEditors.CheckEdit
        Me.ckMenu = New DevExpress.XtraEditors.CheckEdit
        Me.ckBorde = New DevExpress.XtraEditors.CheckEdit
        Me.GrupoOpcionesPerifericos = New DevExpress.XtraNavBar.NavBarGroupControlContainer
        Me.lbPerifericos = New DevExpress.XtraEditors.LabelControl
        Me.HLPerifericos = New DevExpress.XtraEditors.HyperLinkEdit
        Me.CLPerifericos = New DevExpress.XtraEditors.CheckedListBoxControl
        Me.GrupoOpcionesDocumentos = New DevExpress.XtraNavBar.NavBarGroupControlContainer
        Me.GCDoc = New DevExpress.XtraGrid.GridControl
        Me.GVDoc = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.PiEditar = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
        Me.lbDtiRPT = New DevExpress.XtraEditors.LabelControl
        Me.HLManualDTI = New DevExpress.XtraEditors.HyperLinkEdit
        Me.Sector = New DevExpress.XtraNavBar.NavBarGroup
        Me.Configuracion = New DevExpress.XtraNavBar.NavBarGroup
        Me.Visibilidad = New DevExpress.XtraNavBar.NavBarGroup
        Me.Aspecto = New DevExpress.XtraNavBar.NavBarGroup
        Me.Perifericos = New DevExpress.XtraNavBar.NavBarGroup
        Me.Documentos = New DevExpress.XtraNavBar.NavBarGroup
        Me.PopupContainerFamilia = New DevExpress.XtraEditors.PopupContainerControl
        Me.BtFamSalir = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtFamClick = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtFamAceptar = New TelviZa.Win.Controls.WiCPanelButton
        Me.TabFamilias = New DevExpress.XtraTab.XtraTabControl
        Me.TabFamDiseño = New DevExpress.XtraTab.XtraTabPage
        Me.ckArticuloFavorito = New DevExpress.XtraEditors.CheckEdit
        Me.ckActivarBt = New DevExpress.XtraEditors.CheckEdit
        Me.PnFamilia = New DevExpress.XtraEditors.PanelControl
        Me.lbImpr3 = New DevExpress.XtraEditors.LabelControl
        Me.lbPosicion1 = New DevExpress.XtraEditors.LabelControl
        Me.lbImpr2 = New DevExpress.XtraEditors.LabelControl
        Me.cbFamImp3 = New DevExpress.XtraEditors.ComboBoxEdit
        Me.SEFamPosicion = New DevExpress.XtraEditors.SpinEdit
        Me.cbFamImp2 = New DevExpress.XtraEditors.ComboBoxEdit
        Me.lbColor1 = New DevExpress.XtraEditors.LabelControl
        Me.cbFamImp1 = New DevExpress.XtraEditors.ComboBoxEdit
        Me.lbImpr1 = New DevExpress.XtraEditors.LabelControl
        Me.ckOcultarFambt = New DevExpress.XtraEditors.CheckEdit
        Me.CEFamBoton = New DevExpress.XtraEditors.ColorEdit
        Me.FEFamBt = New DevExpress.XtraEditors.FontEdit
        Me.lbFuente2 = New DevExpress.XtraEditors.LabelControl
        Me.ckFambtNegrita = New DevExpress.XtraEditors.CheckButton
        Me.cbFamBtSize = New DevExpress.XtraEditors.ComboBoxEdit
        Me.CEFambtFuente = New DevExpress.XtraEditors.ColorEdit
        Me.TFamParam = New DevExpress.XtraTab.XtraTabPage
        Me.cbFamAlineacion = New DevExpress.XtraEditors.ComboBoxEdit
        Me.lbFamAlinear = New DevExpress.XtraEditors.LabelControl
        Me.ckFamVerStock = New DevExpress.XtraEditors.CheckEdit
        Me.ckFamVerPrecio = New DevExpress.XtraEditors.CheckEdit
        Me.ckFamColorFondo = New DevExpress.XtraEditors.CheckEdit
        Me.btFamAddColor = New DevExpress.XtraEditors.SimpleButton
        Me.btFamDelColor = New DevExpress.XtraEditors.SimpleButton
        Me.GCColores = New DevExpress.XtraGrid.GridControl
        Me.GVColores = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.cbFamFuenteSel = New DevExpress.XtraEditors.ComboBoxEdit
        Me.cbFamFuente = New DevExpress.XtraEditors.ComboBoxEdit
        Me.BtFamFueSel = New DevExpress.XtraEditors.CheckButton
        Me.BtFamFue = New DevExpress.XtraEditors.CheckButton
        Me.ColorEditFam = New DevExpress.XtraEditors.ColorEdit
        Me.FontEditFamSel = New DevExpress.XtraEditors.FontEdit
        Me.FontEditFam = New DevExpress.XtraEditors.FontEdit
        Me.SEFamTam = New DevExpress.XtraEditors.SpinEdit
        Me.SEFamCol = New DevExpress.XtraEditors.SpinEdit
        Me.SEFamFilas = New DevExpress.XtraEditors.SpinEdit
        Me.lbColores1 = New DevExpress.XtraEditors.LabelControl
        Me.lbFuenteSel = New DevExpress.XtraEditors.LabelControl
        Me.lbFuente1 = New DevExpress.XtraEditors.LabelControl
        Me.ckFamDesc = New DevExpress.XtraEditors.CheckEdit
        Me.ckFamColores = New DevExpress.XtraEditors.CheckEdit
        Me.ckFamImagen = New DevExpress.XtraEditors.CheckEdit
        Me.lbAlto1 = New DevExpress.XtraEditors.LabelControl
        Me.lbColumnas1 = New DevExpress.XtraEditors.LabelControl
        Me.lbFilas1 = New DevExpress.XtraEditors.LabelControl
        Me.PopupEditFamilia = New DevExpress.XtraEditors.PopupContainerEdit
        Me.PopupEditHabSupAlt = New DevExpress.XtraEditors.PopupContainerEdit
        Me.PopupContainerHabSupAlt = New DevExpress.XtraEditors.PopupContainerControl
        Me.bt3Salir = New TelviZa.Win.Controls.WiCPanelButton
        Me.bt3Aceptar = New TelviZa.Win.Controls.WiCPanelButton
        Me.TabHabSupAlt = New DevExpress.XtraTab.XtraTabControl
        Me.THabSupAltParam = New DevExpress.XtraTab.XtraTabPage
        Me.cbHabSupAltAlineacion = New DevExpress.XtraEditors.ComboBoxEdit
        Me.lbHabSupAltAlinear = New DevExpress.XtraEditors.LabelControl
        Me.ckHabSupAltVerStock = New DevExpress.XtraEditors.CheckEdit
        Me.ckHabSupAltVerPrecio = New DevExpress.XtraEditors.CheckEdit
        Me.ckOrigen = New DevExpress.XtraEditors.CheckEdit
        Me.lbSeg = New DevExpress.XtraEditors.LabelControl
        Me.SE3Inactividad = New DevExpress.XtraEditors.SpinEdit
        Me.txArticulos = New DevExpress.XtraEditors.TextEdit
        Me.ck3Flotante = New DevExpress.XtraEditors.CheckEdit
        Me.lbInactividad = New DevExpress.XtraEditors.LabelControl
        Me.lbArticulos = New DevExpress.XtraEditors.LabelControl
        Me.bt3AddColor = New DevExpress.XtraEditors.SimpleButton
        Me.bt3DelColor = New DevExpress.XtraEditors.SimpleButton
        Me.GC3Colores = New DevExpress.XtraGrid.GridControl
        Me.GV3Colores = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.cb3size = New DevExpress.XtraEditors.ComboBoxEdit
        Me.ck3Bold = New DevExpress.XtraEditors.CheckButton
        Me.CE3Color = New DevExpress.XtraEditors.ColorEdit
        Me.FE3Fuente = New DevExpress.XtraEditors.FontEdit
        Me.SE3Alto = New DevExpress.XtraEditors.SpinEdit
        Me.SE3Col = New DevExpress.XtraEditors.SpinEdit
        Me.SE3Filas = New DevExpress.XtraEditors.SpinEdit
        Me.lbColores2 = New DevExpress.XtraEditors.LabelControl
        Me.lbFuente3 = New DevExpress.XtraEditors.LabelControl
        Me.ck3UsarColores = New DevExpress.XtraEditors.CheckEdit
        Me.ck3Imagen = New DevExpress.XtraEditors.CheckEdit
        Me.lbAlto2 = New DevExpress.XtraEditors.LabelControl
        Me.lbColumnas2 = New DevExpress.XtraEditors.LabelControl
        Me.lbFilas2 = New DevExpress.XtraEditors.LabelControl
        Me.PopupEditTeclado = New DevExpress.XtraEditors.PopupContainerEdit
        Me.PopupContainerTeclado = New DevExpress.XtraEditors.PopupContainerControl
        Me.TxTecladoDtoLiteral = New DevExpress.XtraEditors.TextEdit
        Me.BtSalirTeclado = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtAceptarTeclado = New TelviZa.Win.Controls.WiCPanelButton
        Me.SEFilasTeclado = New DevExpress.XtraEditors.SpinEdit
        Me.lbFilas5 = New DevExpress.XtraEditors.LabelControl
        Me.lbDtoTexto = New DevExpress.XtraEditors.LabelControl
        Me.lbAlto5 = New DevExpress.XtraEditors.LabelControl
        Me.cbTamañoFuenteTeclado = New DevExpress.XtraEditors.ComboBoxEdit
        Me.lbFuente7 = New DevExpress.XtraEditors.LabelControl
        Me.ckBoldTeclado = New DevExpress.XtraEditors.CheckButton
        Me.SEDtoTeclado = New DevExpress.XtraEditors.SpinEdit
        Me.SEAltoTeclado = New DevExpress.XtraEditors.SpinEdit
        Me.FETeclado = New DevExpress.XtraEditors.FontEdit
        Me.PopupEditGrid = New DevExpress.XtraEditors.PopupContainerEdit
        Me.PopupContainerGrid = New DevExpress.XtraEditors.PopupContainerControl
        Me.SENDec = New DevExpress.XtraEditors.SpinEdit
        Me.lbDtoGrid = New DevExpress.XtraEditors.LabelControl
        Me.SEDtoMax = New DevExpress.XtraEditors.SpinEdit
        Me.ckVerTotalPie = New DevExpress.XtraEditors.CheckEdit
        Me.ckGridObservacionesLinea = New DevExpress.XtraEditors.CheckEdit
        Me.ckGridVendedorLinea = New DevExpress.XtraEditors.CheckEdit
        Me.ckSumar = New DevExpress.XtraEditors.CheckEdit
        Me.ckGridFondo = New DevExpress.XtraEditors.CheckEdit
        Me.cbGridSizeLin = New DevExpress.XtraEditors.ComboBoxEdit
        Me.lbFuenteLin = New DevExpress.XtraEditors.LabelControl
        Me.ckGridBoldLin = New DevExpress.XtraEditors.CheckButton
        Me.FEGridLin = New DevExpress.XtraEditors.FontEdit
        Me.txGridSerie = New DevExpress.XtraEditors.TextEdit
        Me.BtGridSalir = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtGridAceptar = New TelviZa.Win.Controls.WiCPanelButton
        Me.SEGridPorcentaje = New DevExpress.XtraEditors.SpinEdit
        Me.lbPantalla = New DevExpress.XtraEditors.LabelControl
        Me.lbnSerie = New DevExpress.XtraEditors.LabelControl
        Me.lbAltoFila = New DevExpress.XtraEditors.LabelControl
        Me.cbGridSizeCab = New DevExpress.XtraEditors.ComboBoxEdit
        Me.lbFuenteCab = New DevExpress.XtraEditors.LabelControl
        Me.ckGridBoldCab = New DevExpress.XtraEditors.CheckButton
        Me.SEGridAlto = New DevExpress.XtraEditors.SpinEdit
        Me.FEGridCab = New DevExpress.XtraEditors.FontEdit
        Me.PopupEditVisor = New DevExpress.XtraEditors.PopupContainerEdit
        Me.PopupContainerVisor = New DevExpress.XtraEditors.PopupContainerControl
        Me.ckVisor = New DevExpress.XtraEditors.CheckEdit
        Me.btSalirVisor = New TelviZa.Win.Controls.WiCPanelButton
        Me.btAceptarVisor = New TelviZa.Win.Controls.WiCPanelButton
        Me.PopupEditVendedores = New DevExpress.XtraEditors.PopupContainerEdit
        Me.PopupContainerVendedores = New DevExpress.XtraEditors.PopupContainerControl
        Me.ckVertical = New DevExpress.XtraEditors.CheckEdit
        Me.ckVendedoresAdaptar = New DevExpress.XtraEditors.CheckEdit
        Me.BtVendedoresSalir = New TelviZa.Win.Controls.WiCPanelButton
        Me.btVendedoresAceptar = New TelviZa.Win.Controls.WiCPanelButton
        Me.ckVerNombreFoto = New DevExpress.XtraEditors.CheckEdit
        Me.lbFilas3 = New DevExpress.XtraEditors.LabelControl
        Me.lbColumnas3 = New DevExpress.XtraEditors.LabelControl
        Me.lbAlto3 = New DevExpress.XtraEditors.LabelControl
        Me.BtVendedoresAdd = New DevExpress.XtraEditors.SimpleButton
        Me.ckVerFoto = New DevExpress.XtraEditors.CheckEdit
        Me.BtVendedoresDel = New DevExpress.XtraEditors.SimpleButton
        Me.ckVendedoresColores = New DevExpress.XtraEditors.CheckEdit
        Me.GCVendedores = New DevExpress.XtraGrid.GridControl
        Me.GVVendedoresColores = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.lbFuente4 = New DevExpress.XtraEditors.LabelControl
        Me.cbVendedoresSize = New DevExpress.XtraEditors.ComboBoxEdit
        Me.lbColores3 = New DevExpress.XtraEditors.LabelControl
        Me.ckVendedoresBold = New DevExpress.XtraEditors.CheckButton
        Me.SEVendedoresFilas = New DevExpress.XtraEditors.SpinEdit
        Me.CEVendedores = New DevExpress.XtraEditors.ColorEdit
        Me.SEVendedoresColumnas = New DevExpress.XtraEditors.SpinEdit
        Me.FEVendedores = New DevExpress.XtraEditors.FontEdit
        Me.SEVendedoresAlto = New DevExpress.XtraEditors.SpinEdit
        Me.PopupEditAcciones = New DevExpress.XtraEditors.PopupContainerEdit
        Me.PopupContainerAcciones = New DevExpress.XtraEditors.PopupContainerControl
        Me.BtAccionesSalir = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtAccionesClick = New TelviZa.Win.Controls.WiCPanelButton
        Me.BtAccionesAceptar = New TelviZa.Win.Controls.WiCPanelButton
        Me.TabAcciones = New DevExpress.XtraTab.XtraTabControl
        Me.TabTareas = New DevExpress.XtraTab.XtraTabPage
        Me.BtTareasDel = New DevExpress.XtraEditors.SimpleButton
        Me.TxAccionesLiteral = New DevExpress.XtraEditors.TextEdit
        Me.lbLiteral = New DevExpress.XtraEditors.LabelControl
        Me.ckAccionesMenu = New DevExpress.XtraEditors.CheckEdit
        Me.ckAccionesVerAcciones = New DevExpress.XtraEditors.CheckEdit
        Me.TxAccionesTecla = New DevExpress.XtraEditors.TextEdit
        Me.lbTecla = New DevExpress.XtraEditors.LabelControl
        Me.lbPosicion2 = New DevExpress.XtraEditors.LabelControl
        Me.CEAccionesTareas = New DevExpress.XtraEditors.ColorEdit
        Me.cbAccionesTareaSize = New DevExpress.XtraEditors.ComboBoxEdit
        Me.SEAccionesPosicion = New DevExpress.XtraEditors.SpinEdit
        Me.ckAccionesTareaBold = New DevExpress.XtraEditors.CheckButton
        Me.lbFuente6 = New DevExpress.XtraEditors.LabelControl
        Me.FEAccionesTareas = New DevExpress.XtraEditors.FontEdit
        Me.TabAccionesPanel = New DevExpress.XtraTab.XtraTabPage
        Me.HLConfTareas = New DevExpress.XtraEditors.HyperLinkEdit
        Me.ckAccionesVendedor = New DevExpress.XtraEditors.CheckEdit
        Me.ckAccionesCliente = New DevExpress.XtraEditors.CheckEdit
        Me.cbAccionesSizeSel = New DevExpress.XtraEditors.ComboBoxEdit
        Me.cbAccionesSize = New DevExpress.XtraEditors.ComboBoxEdit
        Me.ckAccionesBoldSel = New DevExpress.XtraEditors.CheckButton
        Me.ckAccionesBold = New DevExpress.XtraEditors.CheckButton
        Me.FEAccionesSel = New DevExpress.XtraEditors.FontEdit
        Me.FEAcciones = New DevExpress.XtraEditors.FontEdit
        Me.SEAccionesAlto = New DevExpress.XtraEditors.SpinEdit
        Me.SEAccionesFilas = New DevExpress.XtraEditors.SpinEdit
        Me.lbFuenteSel2 = New DevExpress.XtraEditors.LabelControl
        Me.lbFuente5 = New DevExpress.XtraEditors.LabelControl
        Me.ckAccionesVertical = New DevExpress.XtraEditors.CheckEdit
        Me.ckAccionesColores = New DevExpress.XtraEditors.CheckEdit
        Me.ckAccionesAdaptar = New DevExpress.XtraEditors.CheckEdit
        Me.lbAlto4 = New DevExpress.XtraEditors.LabelControl
        Me.lbFilas4 = New DevExpress.XtraEditors.LabelControl
        CType(Me.Grid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCodigoDeArticulo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDescripcion, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPrecioVenta, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPorDescuento, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCantidadFacturada, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComentariosMemo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureGray, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtInput.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemPictureEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemImageEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemPictureEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MenuNav, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuNav.SuspendLayout()
        Me.GrupoOpcionesOpciones.SuspendLayout()
        CType(Me.HLConfTareasNav.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HLConexionBD.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GCParametros, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GVParametros, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrupoOpcionesConf.SuspendLayout()
        CType(Me.ckETicket.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckRegalo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PnHoras, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnHoras.SuspendLayout()
        CType(Me.GCHorasTarifa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GVTarifasHoras, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTarHora.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TEHoraFin.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TEHoraIni.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbDiaSemana.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HPTienda.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckPermitirModificarVenta.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckArqueoCiego.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckApagarEquipo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckAjustarControles.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckContraseña.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckVendedor.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckUnica.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckTallas.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckVentas.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckTactil.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrupoOpcionesSkin.SuspendLayout()
        CType(Me.HLRestaurar.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RGAspecto.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrupoOpcionesSector.SuspendLayout()
        CType(Me.PictureEdit5.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbEstablecimientos.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HiperConfSecciones.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureEdit4.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureEdit3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureEdit2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckGenerico.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckRestauracion.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckConfeccion.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckAlimentacion.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HLSalirDiseño.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BarrasVisibles.SuspendLayout()
        CType(Me.ckBarraFamArt.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckSubFamilias.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckBarraArtHab.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckBarraComp.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckBarraAlt.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckBarraTec.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckBarraVen.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckMenu.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckBorde.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrupoOpcionesPerifericos.SuspendLayout()
        CType(Me.HLPerifericos.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CLPerifericos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrupoOpcionesDocumentos.SuspendLayout()
        CType(Me.GCDoc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GVDoc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PiEditar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HLManualDTI.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupContainerFamilia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PopupContainerFamilia.SuspendLayout()
        CType(Me.TabFamilias, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabFamilias.SuspendLayout()
        Me.TabFamDiseño.SuspendLayout()
        CType(Me.ckArticuloFavorito.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckActivarBt.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PnFamilia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnFamilia.SuspendLayout()
        CType(Me.cbFamImp3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SEFamPosicion.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbFamImp2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbFamImp1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckOcultarFambt.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CEFamBoton.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FEFamBt.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbFamBtSize.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CEFambtFuente.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TFamParam.SuspendLayout()
        CType(Me.cbFamAlineacion.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckFamVerStock.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckFamVerPrecio.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckFamColorFondo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GCColores, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GVColores, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbFamFuenteSel.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbFamFuente.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ColorEditFam.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FontEditFamSel.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FontEditFam.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SEFamTam.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SEFamCol.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SEFamFilas.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckFamDesc.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckFamColores.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckFamImagen.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupEditFamilia.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupEditHabSupAlt.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupContainerHabSupAlt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PopupContainerHabSupAlt.SuspendLayout()
        CType(Me.TabHabSupAlt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabHabSupAlt.SuspendLayout()
        Me.THabSupAltParam.SuspendLayout()
        CType(Me.cbHabSupAltAlineacion.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckHabSupAltVerStock.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckHabSupAltVerPrecio.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckOrigen.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SE3Inactividad.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txArticulos.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ck3Flotante.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GC3Colores, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GV3Colores, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cb3size.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CE3Color.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FE3Fuente.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SE3Alto.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SE3Col.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SE3Filas.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ck3UsarColores.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ck3Imagen.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupEditTeclado.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupContainerTeclado, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PopupContainerTeclado.SuspendLayout()
        CType(Me.TxTecladoDtoLiteral.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SEFilasTeclado.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbTamañoFuenteTeclado.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SEDtoTeclado.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SEAltoTeclado.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FETeclado.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupEditGrid.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupContainerGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PopupContainerGrid.SuspendLayout()
        CType(Me.SENDec.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SEDtoMax.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckVerTotalPie.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckGridObservacionesLinea.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckGridVendedorLinea.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckSumar.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckGridFondo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbGridSizeLin.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FEGridLin.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txGridSerie.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SEGridPorcentaje.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbGridSizeCab.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SEGridAlto.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FEGridCab.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupEditVisor.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupContainerVisor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PopupContainerVisor.SuspendLayout()
        CType(Me.ckVisor.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupEditVendedores.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupContainerVendedores, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PopupContainerVendedores.SuspendLayout()
        CType(Me.ckVertical.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckVendedoresAdaptar.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckVerNombreFoto.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckVerFoto.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckVendedoresColores.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GCVendedores, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GVVendedoresColores, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbVendedoresSize.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SEVendedoresFilas.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CEVendedores.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SEVendedoresColumnas.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FEVendedores.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SEVendedoresAlto.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupEditAcciones.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupContainerAcciones, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PopupContainerAcciones.SuspendLayout()
        CType(Me.TabAcciones, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabAcciones.SuspendLayout()
        Me.TabTareas.SuspendLayout()
        CType(Me.TxAccionesLiteral.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckAccionesMenu.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckAccionesVerAcciones.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxAccionesTecla.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CEAccionesTareas.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbAccionesTareaSize.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SEAccionesPosicion.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FEAccionesTareas.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabAccionesPanel.SuspendLayout()
        CType(Me.HLConfTareas.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckAccionesVendedor.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckAccionesCliente.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbAccionesSizeSel.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbAccionesSize.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FEAccionesSel.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FEAcciones.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SEAccionesAlto.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SEAccionesFilas.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckAccionesVertical.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckAccionesColores.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckAccionesAdaptar.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Grid
        '
        Me.Grid.Location = New System.Drawing.Point(4, 80)
        Me.Grid.MainView = Me.GridView
        Me.Grid.Name = "Grid"
        Me.Grid.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.txtCodigoDeArticulo, Me.txtDescripcion, Me.txtPrecioVenta, Me.txtPorDescuento, Me.txtCantidadFacturada, Me.ComentariosMemo})
        Me.Grid.Size = New System.Drawing.Size(460, 356)
        Me.Grid.TabIndex = 0
        Me.Grid.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView})
        '
        'GridView
        '
        Me.GridView.ActiveFilterEnabled = False
        Me.GridView.Appearance.EvenRow.BackColor = System.Drawing.Color.White
        Me.GridView.Appearance.EvenRow.Options.UseBackColor = True
        Me.GridView.Appearance.FocusedCell.BackColor = System.Drawing.Color.White
        Me.GridView.Appearance.FocusedCell.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridView.Appearance.FocusedCell.Options.UseBackColor = True
        Me.GridView.Appearance.FocusedCell.Options.UseForeColor = True
        Me.GridView.Appearance.FocusedRow.BackColor = System.Drawing.Color.White
        Me.GridView.Appearance.FocusedRow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridView.Appearance.FocusedRow.Options.UseBackColor = True
        Me.GridView.Appearance.FocusedRow.Options.UseForeColor = True
        Me.GridView.Appearance.HideSelectionRow.BackColor = System.Drawing.Color.White
        Me.GridView.Appearance.HideSelectionRow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridView.Appearance.HideSelectionRow.Options.UseBackColor = True
        Me.GridView.Appearance.HideSelectionRow.Options.UseForeColor = True
        Me.GridView.Appearance.Row.BackColor = System.Drawing.Color.White
        Me.GridView.Appearance.Row.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridView.Appearance.Row.Options.UseBackColor = True
        Me.GridView.Appearance.Row.Options.UseForeColor = True
        Me.GridView.Appearance.SelectedRow.BackColor = System.Drawing.Color.White
        Me.GridView.Appearance.SelectedRow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridView.Appearance.SelectedRow.Options.UseBackColor = True
        Me.GridView.Appearance.SelectedRow.Options.UseForeColor = True
        Me.GridView.Appearance.TopNewRow.BackColor = System.Drawing.Color.White
        Me.GridView.Appearance.TopNewRow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GridView.Appearance.TopNewRow.Options.UseBackColor = True
        Me.GridView.Appearance.TopNewRow.Options.UseForeColor = True
        Me.GridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.ColNumeroDeTienda, Me.ColMesa, Me.ColContador, Me.ColNumeroDeCaja, Me.ColFecha, Me.ColCodigoDeArticulo, Me.ColDescripcion, Me.ColPrecioVenta, Me.ColPorDescuento, Me.ColCantidadFacturada, Me.ColImporte, Me.ColCodigoDeVendedor, Me.ColArticulosTipoImpuesto, Me.ColPorImpuestos, Me.ColPorRecargoImpuestos, Me.ColImporteBase, Me.ColImporteImpuestos, Me.ColImporteRecargoImpuestos, Me.ColImporteVenta, Me.ColObservaciones, Me.ColPromocion, Me.ColPvp, Me.ImpresoCocina, Me.Facturado})
        Me.GridView.GridControl = Me.Grid
        Me.GridView.Name = "GridView"
        Me.GridView.OptionsBehavior.AutoPopulateColumns = False
        Me.GridView.OptionsBehavior.Editable = False
        Me.GridView.OptionsCustomization.AllowFilter = False
        Me.GridView.OptionsCustomization.AllowGroup = False
        Me.GridView.OptionsCustomization.AllowSort = False
        Me.GridView.OptionsMenu.EnableColumnMenu = False
        Me.GridView.OptionsMenu.EnableFooterMenu = False
        Me.GridView.OptionsMenu.EnableGroupPanelMenu = False
        Me.GridView.OptionsNavigation.EnterMoveNextColumn = True
        Me.GridView.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridView.OptionsSelection.EnableAppearanceFocusedRow = False
        Me.GridView.OptionsView.ShowDetailButtons = False
        Me.GridView.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.GridView.OptionsView.ShowGroupPanel = False
        Me.GridView.OptionsView.ShowVertLines = False
        '
        'ColNumeroDeTienda
        '
        Me.ColNumeroDeTienda.Caption = "NumeroDeTienda"
        Me.ColNumeroDeTienda.FieldName = "NumeroDeTienda"
        Me.ColNumeroDeTienda.Name = "ColNumeroDeTienda"
        '
        'ColMesa
        '
        Me.ColMesa.Caption = "Mesa"
        Me.ColMesa.FieldName = "Mesa"
        Me.ColMesa.Name = "ColMesa"
        '
        'ColContador
        '
        Me.ColContador.Caption = "Contador"
        Me.ColContador.FieldName = "Contador"
        Me.ColContador.Name = "ColContador"
        Me.ColContador.OptionsColumn.AllowEdit = False
        Me.ColContador.OptionsColumn.ReadOnly = True
        '
        'ColNumeroDeCaja
        '
        Me.ColNumeroDeCaja.Caption = "NumeroDeCaja"
        Me.ColNumeroDeCaja.FieldName = "NumeroDeCaja"
        Me.ColNumeroDeCaja.Name = "ColNumeroDeCaja"
        '
        'ColFecha
        '
        Me.ColFecha.Caption = "Fecha"
        Me.ColFecha.FieldName = "Fecha"
        Me.ColFecha.Name = "ColFecha"
        '
        'ColCodigoDeArticulo
        '
        Me.ColCodigoDeArticulo.Caption = "CodigoDeArticulo"
        Me.ColCodigoDeArticulo.ColumnEdit = Me.txtCodigoDeArticulo
        Me.ColCodigoDeArticulo.FieldName = "CodigoDeArticulo"
        Me.ColCodigoDeArticulo.Name = "ColCodigoDeArticulo"
        Me.ColCodigoDeArticulo.OptionsColumn.AllowEdit = False
        Me.ColCodigoDeArticulo.OptionsColumn.ReadOnly = True
        Me.ColCodigoDeArticulo.Visible = True
        Me.ColCodigoDeArticulo.VisibleIndex = 0
        '
        'txtCodigoDeArticulo
        '
        Me.txtCodigoDeArticulo.ActivarMayusculas = False
        Me.txtCodigoDeArticulo.AllowSpaces = True
        Me.txtCodigoDeArticulo.AutoHeight = False
        Me.txtCodigoDeArticulo.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.All
        Me.txtCodigoDeArticulo.HighlightText = True
        Me.txtCodigoDeArticulo.Name = "txtCodigoDeArticulo"
        Me.txtCodigoDeArticulo.TouchScreenKeyboard = False
        '
        'ColDescripcion
        '
        Me.ColDescripcion.Caption = "Descripcion"
        Me.ColDescripcion.ColumnEdit = Me.txtDescripcion
        Me.ColDescripcion.FieldName = "Descripcion"
        Me.ColDescripcion.Name = "ColDescripcion"
        Me.ColDescripcion.OptionsColumn.AllowEdit = False
        Me.ColDescripcion.OptionsColumn.ReadOnly = True
        Me.ColDescripcion.Visible = True
        Me.ColDescripcion.VisibleIndex = 1
        '
        'txtDescripcion
        '
        Me.txtDescripcion.ActivarMayusculas = False
        Me.txtDescripcion.AllowSpaces = True
        Me.txtDescripcion.Appearance.Options.UseTextOptions = True
        Me.txtDescripcion.CharactersAllowed = TelviZa.Win.Controls.CharactersAllowed.All
        Me.txtDescripcion.HighlightText = True
        Me.txtDescripcion.Name = "txtDescripcion"
        Me.txtDescripcion.TouchScreenKeyboard = False
        '
        'ColPrecioVenta
        '
        Me.ColPrecioVenta.Caption = "PrecioVenta"
        Me.ColPrecioVenta.ColumnEdit = Me.txtPrecioVenta
        Me.ColPrecioVenta.FieldName = "PrecioVenta"
        Me.ColPrecioVenta.Name = "ColPrecioVenta"
        Me.ColPrecioVenta.OptionsColumn.ReadOnly = True
        Me.ColPrecioVenta.Visible = True
        Me.ColPrecioVenta.VisibleIndex = 2
        '
        'txtPrecioVenta
        '
        Me.txtPrecioVenta.AllowNegatives = False
        Me.txtPrecioVenta.AutoHeight = False
        Me.txtPrecioVenta.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.txtPrecioVenta.CaptionTouchScreen = My.Resources.RUM.frmSeleccionMesa_Grid_Col_Capacidad_CONF
        Me.txtPrecioVenta.HighlightText = True
        Me.txtPrecioVenta.Mask.UseMaskAsDisplayFormat = True
        Me.txtPrecioVenta.Name = "txtPrecioVenta"
        Me.txtPrecioVenta.TouchScreenKeyboard = False
        '
        'ColPorDescuento
        '
        Me.ColPorDescuento.Caption = "PorDescuento"
        Me.ColPorDescuento.ColumnEdit = Me.txtPorDescuento
        Me.ColPorDescuento.FieldName = "PorDescuento"
        Me.ColPorDescuento.Name = "ColPorDescuento"
        Me.ColPorDescuento.OptionsColumn.ReadOnly = True
        Me.ColPorDescuento.Visible = True
        Me.ColPorDescuento.VisibleIndex = 3
        '
        'txtPorDescuento
        '
        Me.txtPorDescuento.AllowNegatives = False
        Me.txtPorDescuento.AutoHeight = False
        Me.txtPorDescuento.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.txtPorDescuento.CaptionTouchScreen = My.Resources.RUM.frmSeleccionMesa_Grid_Col_Capacidad_CONF
        Me.txtPorDescuento.HighlightText = True
        Me.txtPorDescuento.Mask.EditMask = "n0"
        Me.txtPorDescuento.Mask.UseMaskAsDisplayFormat = True
        Me.txtPorDescuento.Name = "txtPorDescuento"
        Me.txtPorDescuento.TouchScreenKeyboard = False
        '
        'ColCantidadFacturada
        '
        Me.ColCantidadFacturada.Caption = "CantidadFacturada"
        Me.ColCantidadFacturada.ColumnEdit = Me.txtCantidadFacturada
        Me.ColCantidadFacturada.FieldName = "CantidadFacturada"
        Me.ColCantidadFacturada.Name = "ColCantidadFacturada"
        Me.ColCantidadFacturada.OptionsColumn.ReadOnly = True
        Me.ColCantidadFacturada.Visible = True
        Me.ColCantidadFacturada.VisibleIndex = 4
        '
        'txtCantidadFacturada
        '
        Me.txtCantidadFacturada.AllowNegatives = False
        Me.txtCantidadFacturada.AutoHeight = False
        Me.txtCantidadFacturada.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.txtCantidadFacturada.CaptionTouchScreen = My.Resources.RUM.frmSeleccionMesa_Grid_Col_Capacidad_CONF
        Me.txtCantidadFacturada.HighlightText = True
        Me.txtCantidadFacturada.Mask.UseMaskAsDisplayFormat = True
        Me.txtCantidadFacturada.Name = "txtCantidadFacturada"
        Me.txtCantidadFacturada.TouchScreenKeyboard = False
        '
        'ColImporte
        '
        Me.ColImporte.Caption = "Importe"
        Me.ColImporte.DisplayFormat.FormatString = "#,##0.#0"
        Me.ColImporte.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.ColImporte.FieldName = "Importe"
        Me.ColImporte.Name = "ColImporte"
        Me.ColImporte.OptionsColumn.AllowEdit = False
        Me.ColImporte.OptionsColumn.ReadOnly = True
        Me.ColImporte.SummaryItem.DisplayFormat = "{0:n2}"
        Me.ColImporte.SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
        Me.ColImporte.Visible = True
        Me.ColImporte.VisibleIndex = 5
        '
        'ColCodigoDeVendedor
        '
        Me.ColCodigoDeVendedor.Caption = "Vendedor"
        Me.ColCodigoDeVendedor.FieldName = "CodigoDeVendedor"
        Me.ColCodigoDeVendedor.Name = "ColCodigoDeVendedor"
        Me.ColCodigoDeVendedor.Visible = True
        Me.ColCodigoDeVendedor.VisibleIndex = 6
        '
        'ColArticulosTipoImpuesto
        '
        Me.ColArticulosTipoImpuesto.Caption = "ArticulosTipoImpuesto"
        Me.ColArticulosTipoImpuesto.FieldName = "ArticulosTipoImpuesto"
        Me.ColArticulosTipoImpuesto.Name = "ColArticulosTipoImpuesto"
        '
        'ColPorImpuestos
        '
        Me.ColPorImpuestos.Caption = "PorImpuestos"
        Me.ColPorImpuestos.FieldName = "PorImpuestos"
        Me.ColPorImpuestos.Name = "ColPorImpuestos"
        '
        'ColPorRecargoImpuestos
        '
        Me.ColPorRecargoImpuestos.Caption = "PorRecargoImpuestos"
        Me.ColPorRecargoImpuestos.FieldName = "PorRecargoImpuestos"
        Me.ColPorRecargoImpuestos.Name = "ColPorRecargoImpuestos"
        '
        'ColImporteBase
        '
        Me.ColImporteBase.Caption = "ImporteBase"
        Me.ColImporteBase.FieldName = "ImporteBase"
        Me.ColImporteBase.Name = "ColImporteBase"
        '
        'ColImporteImpuestos
        '
        Me.ColImporteImpuestos.Caption = "ImporteImpuestos"
        Me.InitializeComponentPart2()
        Me.InitializeComponentPart3()
        Me.InitializeComponentPart4()
        Me.InitializeComponentPart5()
        Me.InitializeComponentPart6()
        Me.InitializeComponentPart7()
        Me.InitializeComponentPart8()
    End Sub
End Class
