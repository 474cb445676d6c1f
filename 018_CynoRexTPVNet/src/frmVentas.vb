' Declares the state of a DevExpress XtraForm and contains no procedures: two Long constants,
' references to helper forms, editors, grids, timers, popups and nav-bar containers, DataTables,
' and scalar fields. Every field is declared without New or an initializer, so object references
' start as Nothing, numbers as 0, Booleans as False and Strings as Nothing until something assigns
' them. Fields marked Shared hold a single value common to every frmVentas instance and outlive
' any one form. All other fields belong to one form instance. WithEvents fields let Handles
' clauses follow whatever object is currently assigned to them.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports TelviZa.Win.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraNavBar
Imports DevExpress.XtraTab

Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm
    ' ------------------------------------------------------------------------------
#Region " Declaraciones "
    ' ------------------------------------------------------------------------------
    Private components As System.ComponentModel.IContainer

    ' Constantes
    Private Const Mi_Alto As Long = 320
    ''' <summary>
    ''' Mi_Alto and Mi_Ancho are Long compile-time constants; most WinForms size properties are
    ''' Integer, so using them there needs a narrowing conversion, written explicitly with CInt
    ''' under Option Strict On.
    ''' </summary>
    Private Const Mi_Ancho As Long = 240
    ' Variables
    Friend WithEvents PictureGray As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' ofrmArticulos and the other form-typed fields each hold at most one form reference per
    ''' frmVentas and start as Nothing, so code that reaches through one must first assign an
    ''' instance.
    ''' </summary>
    Private ofrmArticulos As frmArticulos
    ''' <summary>
    ''' strSQL is a field rather than a local, so text built in one routine stays visible to the
    ''' next until it is overwritten.
    ''' </summary>
    Private strSQL As String
    Private intDummy As Integer
    Private sSeccion As String
    ''' <summary>
    ''' dttTemp, like dttPuntos, dttFamColores and dttTPVFamConf further down, stays Nothing until
    ''' assigned; reading Rows from it before then throws NullReferenceException.
    ''' </summary>
    Private dttTemp As DataTable
    ''' <summary>
    ''' These String fields start as Nothing; calling an instance method such as Trim on one still
    ''' holding Nothing throws, while the Len function returns 0 for it.
    ''' </summary>
    Private strTextoLineas As String
    Private strTextoUnidades As String
    Private strTextoDevueltas As String
    Private strTextoFamilia As String
    Private strTextoPrefijoTicket As String
    Private strTextoPrefijoFactura As String
    ''' <summary>
    ''' lngUltimaPosicionCinta is Shared, so every frmVentas instance reads and writes the same
    ''' Long. Closing and reopening the form keeps its last value instead of resetting it to 0.
    ''' </summary>
    Private Shared lngUltimaPosicionCinta As Long
    ''' <summary>
    ''' intUltimoNumeroDeDocumento and strUltimoTipoDeDocumento are instance fields, unlike the
    ''' Shared field above, so each new frmVentas starts them at 0 and Nothing.
    ''' </summary>
    Private intUltimoNumeroDeDocumento As Integer
    Private strUltimoTipoDeDocumento As String
    Private ofrmCobrar As frmCobrar
    Private ofrmSeleccionSubFamilia As frmSeleccionSubFamilia
    Private ofrmSeleccionVendedor As frmSeleccionVendedor
    Private ofrmSeleccionMesa As frmSeleccionMesa
    Private ofrmFiltroVenta As frmFiltroVentasPorArticulo
    ''' <summary>
    ''' The seven intLiteralAccion fields are Integers that start at 0 until assigned.
    ''' </summary>
    Private intLiteralAccionCliente As Integer
    Private intLiteralAccionVendedor As Integer
    Private intLiteralAccionVenta As Integer
    Private intLiteralAccionCobrar As Integer
    Private intLiteralAccionImprimirTicket As Integer
    Private intLiteralAccionFacturar As Integer
    Private intLiteralAccionAlbaran As Integer

    ''' <summary>
    ''' Because these bar fields are WithEvents, reassigning one detaches its Handles-bound handlers
    ''' from the old object and attaches them to the new one. Setting it to Nothing leaves those
    ''' handlers attached to nothing.
    ''' </summary>
    Friend WithEvents BarraArticulos1 As BarraArticulos
    Friend WithEvents BarraFamilias1 As BarraFamilias
    Friend WithEvents BarraAcciones1 As BarraAcciones
    Friend WithEvents BarraTeclado1 As BarraTeclado
    Friend WithEvents BarraArticulosHabituales1 As BarraArticulosHabituales

    ' Acciones
    Private oBotonVendedor As BotonAccion
    ''' <summary>
    ''' oBotonVendedor through oBotonAlbaran are plain Private fields without WithEvents. Events
    ''' raised by these BotonAccion objects can reach this form only through handlers attached with
    ''' AddHandler, never through Handles.
    ''' </summary>
    Private oBotonCliente As BotonAccion
    Private oBotonVenta As BotonAccion
    Private oBotonCobrar As BotonAccion
    Private oBotonImprimirTicket As BotonAccion
    Private oBotonFacturar As BotonAccion
    Private oBotonAlbaran As BotonAccion
    ' Textos últimos documento
    Private strTextoUltimoTicket As String
    Friend WithEvents lblFamiliaDescripcion As System.Windows.Forms.Label
    Friend WithEvents txtInput As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents txtCodigoDeArticulo As TelviZa.Win.Controls.RepositoryItemWiCTextEdit
    Friend WithEvents txtDescripcion As TelviZa.Win.Controls.RepositoryItemWiCTextEdit
    Friend WithEvents txtPrecioVenta As TelviZa.Win.Controls.RepositoryItemWiCCalcEdit
    Friend WithEvents txtPorDescuento As TelviZa.Win.Controls.RepositoryItemWiCCalcEdit
    Friend WithEvents txtCantidadFacturada As TelviZa.Win.Controls.RepositoryItemWiCCalcEdit
    ''' <summary>
    ''' oCajon and oScannerSerial are declared without New, so they remain Nothing until an instance
    ''' is assigned.
    ''' </summary>
    Private oCajon As DirectPrintHelper
    Private oScannerSerial As DirectPrintHelperSerial
    ' Permisos
    Private sPermisosVendedor As String
    Friend WithEvents Visor As VisorVenta
    Friend WithEvents RepositoryItemPictureEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
    Friend WithEvents RepositoryItemImageEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemImageEdit
    Friend WithEvents RepositoryItemPictureEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
    ''' <summary>
    ''' TiFecha and the other System.Windows.Forms.Timer fields raise Tick on the UI thread through
    ''' the message loop. Their handlers may therefore touch controls directly, and a tick waits
    ''' while another handler is still running.
    ''' </summary>
    Friend WithEvents TiFecha As System.Windows.Forms.Timer
    Friend WithEvents PiLogo As System.Windows.Forms.PictureBox
    Friend WithEvents TiInactividad As System.Windows.Forms.Timer
    Friend WithEvents TiInactividadVenta As System.Windows.Forms.Timer
    Friend WithEvents TiInactividadSincronizar As System.Windows.Forms.Timer
    Friend WithEvents TiComprobarRobo As System.Windows.Forms.Timer
    Friend WithEvents TiScanner As System.Windows.Forms.Timer
    Friend WithEvents TiVentaBucle As System.Windows.Forms.Timer
    ''' <summary>
    ''' OFD.ShowDialog returns DialogResult.OK only when a file is confirmed, and FileName holds
    ''' that choice afterwards.
    ''' </summary>
    Friend WithEvents OFD As System.Windows.Forms.OpenFileDialog
    ''' <summary>
    ''' blnCargandoMesa and bNoSaltar start False, like every Boolean field here.
    ''' </summary>
    Private blnCargandoMesa As Boolean
    Private bNoSaltar As Boolean
    Friend WithEvents BarraSuplementos1 As BarraSuplementos
    Friend WithEvents lblArticulosHabitualesDescripcion As System.Windows.Forms.Label
    Friend WithEvents lblSuplementos As System.Windows.Forms.Label
    Friend WithEvents TiSuplementos As System.Windows.Forms.Timer
    Private blnTecladoBloqueado As Boolean
    Friend WithEvents lblAlternativos As System.Windows.Forms.Label
    Friend WithEvents BarraAlternativos1 As BarraAlternativos
    Friend WithEvents TiAlternativos As System.Windows.Forms.Timer
    Friend WithEvents Fondo1 As Fondo

    ''' <summary>
    ''' BarStaticItem fields such as StbEmergencia, StbConexion, StbVendedor and StbSydeRel show
    ''' text through their Caption. Like other bar items, they raise ItemClick.
    ''' </summary>
    Friend WithEvents StbEmergencia As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents StbConexion As DevExpress.XtraBars.BarStaticItem

    Friend WithEvents BarraVendedores1 As BarraVendedores
    Friend WithEvents StbVendedor As DevExpress.XtraBars.BarStaticItem

    ''' <summary>
    ''' MenuNav is a NavBarControl; each NavBarGroupControlContainer field below can host ordinary
    ''' controls inside a nav-bar group.
    ''' </summary>
    Friend WithEvents MenuNav As DevExpress.XtraNavBar.NavBarControl

    Friend WithEvents GrupoOpcionesConf As DevExpress.XtraNavBar.NavBarGroupControlContainer

    ''' <summary>
    ''' CheckEdit raises CheckedChanged on every change, including one made from code, so setting
    ''' Checked while loading values also runs its handlers.
    ''' </summary>
    Friend WithEvents ckContraseña As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ckVendedor As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ckUnica As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ckTallas As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ckVentas As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ckTactil As DevExpress.XtraEditors.CheckEdit

    Friend WithEvents GrupoOpcionesSkin As DevExpress.XtraNavBar.NavBarGroupControlContainer

    ''' <summary>
    ''' RGAspecto exposes the chosen item through SelectedIndex and EditValue; SelectedIndex is -1
    ''' when nothing is selected.
    ''' </summary>
    Friend WithEvents RGAspecto As DevExpress.XtraEditors.RadioGroup

    Friend WithEvents GrupoOpcionesSector As DevExpress.XtraNavBar.NavBarGroupControlContainer

    Friend WithEvents PictureEdit4 As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents PictureEdit3 As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents PictureEdit2 As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents PictureEdit1 As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents ckGenerico As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ckRestauracion As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ckConfeccion As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ckAlimentacion As DevExpress.XtraEditors.CheckEdit

    Friend WithEvents BarrasVisibles As DevExpress.XtraNavBar.NavBarGroupControlContainer

    Friend WithEvents ckBarraVen As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ckBarraTec As DevExpress.XtraEditors.CheckEdit

    Friend WithEvents lbArticulos As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txArticulos As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lbSeg As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SE3Inactividad As DevExpress.XtraEditors.SpinEdit
    ''' <summary>
    ''' A PopupContainerControl is shown only when a PopupContainerEdit's Properties.PopupControl
    ''' points to it, as is the case for PopupEditTeclado and the other PopupEdit fields.
    ''' </summary>
    Friend WithEvents PopupContainerTeclado As DevExpress.XtraEditors.PopupContainerControl
    Friend WithEvents BtSalirTeclado As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtAceptarTeclado As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents cbTamañoFuenteTeclado As DevExpress.XtraEditors.ComboBoxEdit
    ''' <summary>
    ''' CheckButton is a toggle whose pressed state is read from Checked.
    ''' </summary>
    Friend WithEvents ckBoldTeclado As DevExpress.XtraEditors.CheckButton
    ''' <summary>
    ''' A FontEdit's EditValue is a font family name, not a Font object; the size and bold settings
    ''' are held by the separate editors declared beside it.
    ''' </summary>
    Friend WithEvents FETeclado As DevExpress.XtraEditors.FontEdit
    ''' <summary>
    ''' A SpinEdit's Value is Decimal, so storing it in an Integer needs a conversion such as CInt,
    ''' which rounds halves to even: 2.5 becomes 2.
    ''' </summary>
    Friend WithEvents SEAltoTeclado As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents SEDtoTeclado As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents SEFilasTeclado As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents lbFuente7 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbAlto5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbDtoTexto As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbFilas5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PopupEditTeclado As DevExpress.XtraEditors.PopupContainerEdit
    Friend WithEvents TxTecladoDtoLiteral As DevExpress.XtraEditors.TextEdit
    Friend WithEvents PopupContainerGrid As DevExpress.XtraEditors.PopupContainerControl
    Friend WithEvents txGridSerie As DevExpress.XtraEditors.TextEdit
    Friend WithEvents BtGridSalir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtGridAceptar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents SEGridPorcentaje As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents lbPantalla As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbnSerie As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbAltoFila As DevExpress.XtraEditors.LabelControl
    ''' <summary>
    ''' ComboBoxEdit.EditValue is an Object, usually the item text, so a numeric font size read from
    ''' it must be converted.
    ''' </summary>
    Friend WithEvents cbGridSizeCab As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lbFuenteCab As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ckGridBoldCab As DevExpress.XtraEditors.CheckButton
    Friend WithEvents SEGridAlto As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents FEGridCab As DevExpress.XtraEditors.FontEdit
    Friend WithEvents PopupEditGrid As DevExpress.XtraEditors.PopupContainerEdit
    Friend WithEvents ckGridFondo As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents cbGridSizeLin As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lbFuenteLin As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ckGridBoldLin As DevExpress.XtraEditors.CheckButton
    Friend WithEvents FEGridLin As DevExpress.XtraEditors.FontEdit
    Friend WithEvents PopupContainerVisor As DevExpress.XtraEditors.PopupContainerControl
    Friend WithEvents btSalirVisor As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents btAceptarVisor As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents PopupEditVisor As DevExpress.XtraEditors.PopupContainerEdit
    Friend WithEvents ckVisor As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents PopupEditVendedores As DevExpress.XtraEditors.PopupContainerEdit
    Friend WithEvents PopupContainerVendedores As DevExpress.XtraEditors.PopupContainerControl
    Friend WithEvents BtVendedoresSalir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents btVendedoresAceptar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents ckVerNombreFoto As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lbFilas3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbColumnas3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbAlto3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BtVendedoresAdd As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ckVerFoto As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents BtVendedoresDel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ckVendedoresColores As DevExpress.XtraEditors.CheckEdit
    ''' <summary>
    ''' GCVendedores displays rows only through a view; GVVendedoresColores has to be its MainView
    ''' or a registered view to show anything.
    ''' </summary>
    Friend WithEvents GCVendedores As DevExpress.XtraGrid.GridControl
    Friend WithEvents lbFuente4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cbVendedoresSize As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lbColores3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ckVendedoresBold As DevExpress.XtraEditors.CheckButton
    Friend WithEvents SEVendedoresFilas As DevExpress.XtraEditors.SpinEdit
    ''' <summary>
    ''' ColorEdit exposes the chosen value through its Color property as System.Drawing.Color.
    ''' </summary>
    Friend WithEvents CEVendedores As DevExpress.XtraEditors.ColorEdit
    Friend WithEvents SEVendedoresColumnas As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents FEVendedores As DevExpress.XtraEditors.FontEdit
    Friend WithEvents SEVendedoresAlto As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents ckVertical As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ckVendedoresAdaptar As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents GVVendedoresColores As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents PopupEditAcciones As DevExpress.XtraEditors.PopupContainerEdit
    Friend WithEvents PopupContainerAcciones As DevExpress.XtraEditors.PopupContainerControl
    Friend WithEvents BtAccionesSalir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtAccionesClick As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtAccionesAceptar As TelviZa.Win.Controls.WiCPanelButton
    ''' <summary>
    ''' TabAcciones shows its pages, such as TabTareas, through SelectedTabPage; only one page is
    ''' visible at a time.
    ''' </summary>
    Friend WithEvents TabAcciones As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents TabTareas As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents lbPosicion2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SEAccionesPosicion As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents FEAccionesTareas As DevExpress.XtraEditors.FontEdit
    Friend WithEvents lbFuente6 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ckAccionesTareaBold As DevExpress.XtraEditors.CheckButton
    Friend WithEvents cbAccionesTareaSize As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents CEAccionesTareas As DevExpress.XtraEditors.ColorEdit

    Friend WithEvents lbDtoGrid As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SEDtoMax As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents ckVerTotalPie As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents SENDec As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents PnHoras As DevExpress.XtraEditors.PanelControl
    ''' <summary>
    ''' GCHorasTarifa shows data through GVTarifasHoras, whose columns CId through CTarifa bind by
    ''' FieldName. A column whose FieldName matches no data field shows empty cells.
    ''' </summary>
    Friend WithEvents GCHorasTarifa As DevExpress.XtraGrid.GridControl
    Friend WithEvents GVTarifasHoras As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents CId As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CDia As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CHoraInicio As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CHoraFin As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CTarifa As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents btAddHora As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btEliminarHora As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cbTarHora As DevExpress.XtraEditors.ComboBoxEdit
    ''' <summary>
    ''' TimeEdit holds a full DateTime, so comparing TEHoraIni with TEHoraFin also compares the date
    ''' part unless TimeOfDay is used.
    ''' </summary>
    Friend WithEvents TEHoraFin As DevExpress.XtraEditors.TimeEdit
    Friend WithEvents TEHoraIni As DevExpress.XtraEditors.TimeEdit
    Friend WithEvents cbDiaSemana As DevExpress.XtraEditors.ComboBoxEdit
    ''' <summary>
    ''' Clicking a HyperLinkEdit raises OpenLink; a handler that sets e.Handled stops the default
    ''' attempt to open the link text.
    ''' </summary>
    Friend WithEvents HiperConfSecciones As DevExpress.XtraEditors.HyperLinkEdit
    Friend WithEvents HLConfTareas As DevExpress.XtraEditors.HyperLinkEdit
    Friend WithEvents HLSalirDiseño As DevExpress.XtraEditors.HyperLinkEdit
    Friend WithEvents ckRegalo As DevExpress.XtraEditors.CheckEdit
    ''' <summary>
    ''' A repository item such as PiEditar is not a control on its own. It takes effect only when
    ''' assigned to a column's ColumnEdit or to an editor's Properties.
    ''' </summary>
    Friend WithEvents PiEditar As DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
    Friend WithEvents lbDtiRPT As DevExpress.XtraEditors.LabelControl
    Friend WithEvents HLConexionBD As DevExpress.XtraEditors.HyperLinkEdit
    Friend WithEvents ckMasOpciones As DevExpress.XtraEditors.CheckButton
    Friend WithEvents HLManualDTI As DevExpress.XtraEditors.HyperLinkEdit
    Friend WithEvents ckArticuloFavorito As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents StbSydeRel As DevExpress.XtraBars.BarStaticItem
    ''' <summary>
    ''' ToolTipControllerParam affects only controls whose ToolTipController property is set to it.
    ''' </summary>
    Friend WithEvents ToolTipControllerParam As DevExpress.Utils.ToolTipController
    Friend WithEvents HLRestaurar As DevExpress.XtraEditors.HyperLinkEdit
    Friend WithEvents ckETicket As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents HLConfTareasNav As DevExpress.XtraEditors.HyperLinkEdit
#End Region
    ' ------------------------------------------------------------------------------
    Private bPulsadoShift As Boolean
    ''' <summary>
    ''' iPuntosDeLaVenta and iPuntosUtilizados are Shared, so values left by one form instance are
    ''' still there when the next instance opens, until reassigned.
    ''' </summary>
    Private Shared iPuntosDeLaVenta As Integer
    Private Shared iPuntosUtilizados As Integer
    Private dttPuntos As DataTable
    ''' <summary>
    ''' iVendedorActual starts at 0 until assigned.
    ''' </summary>
    Private iVendedorActual As Integer
    Private bPulsadaTeclaArticulos As Boolean
    Private sValorAFiltrar As String
    Private iTopPantalla As Integer
    Private dttFamColores As DataTable
    ''' <summary>
    ''' btnFamilia, btnArticulo and btnVendedor each keep a single reference, so assigning a new
    ''' button replaces the previous one.
    ''' </summary>
    Private btnFamilia As BotonFamilia2
    Private btnArticulo As BotonArticulo2
    Private btnVendedor As BotonVendedor
    Private dttTPVFamConf As DataTable


    ''' <summary>
    ''' alTicketUltimaImpresion is a Shared ArrayList declared without New, so it is Nothing for
    ''' every instance until first assigned. Items come back as Object and need a cast.
    ''' </summary>
    Private Shared alTicketUltimaImpresion As System.Collections.ArrayList
    Private Shared strUltimoFicheroImpreso As String
    ''' <summary>
    ''' bCambiarClienteTarjetaRegalo and bLineaTarjetaRegalo start False for each new form.
    ''' </summary>
    Private bCambiarClienteTarjetaRegalo As Boolean
    Private bLineaTarjetaRegalo As Boolean
    ''' <summary>
    ''' intSignoTicket starts at 0 until assigned.
    ''' </summary>
    Private intSignoTicket As Integer

    'Variable para grabar el tamaño del visor
    Private iVisorHeight As Integer
End Class
