Partial Public Class frmArqueoOCierreDeCaja
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Holds the designer components that Dispose releases.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    Friend WithEvents pnlDeclaracionDeFondos As TelviZa.Win.Controls.WiCPanel
    Friend WithEvents llnDeclaracionDeFondos As TelviZa.Win.Controls.WiCLabelLine
    Friend WithEvents GridDeclaracion As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridViewDeclaracion As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents ColDeclaracionFormaDePago As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColDeclaracionDocumentoDePago As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColDeclaracionSaldoInicial As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColDeclaracionCobros As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColDeclaracionPagos As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColDeclaracionSaldoCaja As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColDeclaracionFactorCambioDeDivisa As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents txtDeclaracion As TelviZa.Win.Controls.RepositoryItemWiCCalcEdit
    Friend WithEvents ColDeclaracionDeclaracion As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents BtAceptarD As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtSiguienteD As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtAnteriorD As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtCancelarD As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnlSalidaDeFondos As TelviZa.Win.Controls.WiCPanel
    Friend WithEvents btDeclaracion As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents btAceptarS As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents btSiguienteS As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents btAnteriorS As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents btCancelarS As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents llnSalidaDeFondos As TelviZa.Win.Controls.WiCLabelLine
    Friend WithEvents GridSalida As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridViewSalida As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents ColSalidaFormaDePago As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColSalidaDocumentoDePago As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColSalidaAIngresar As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColSalidaImporte As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents txtSalidaImporte As TelviZa.Win.Controls.RepositoryItemWiCCalcEdit
    Friend WithEvents BtMonedas As TelviZa.Win.Controls.WiCPanelButton

    ''' <summary>
    ''' Each panel has its own Anterior, Siguiente, Aceptar and Cancelar buttons (the D and S
    ''' suffixes), so one set of key constants serves whichever panel is shown.
    ''' </summary>
    Private Const TeclaDeclaracion As Keys = Keys.F6
    Private Const TeclaMonedas As Keys = Keys.F3
    Private Const TeclaAceptar As Keys = Keys.F12
    Private Const TeclaCancelar As Keys = Keys.Escape
    Private Const TeclaAnterior As Keys = Keys.Up
    Private Const TeclaSiguiente As Keys = Keys.Down
    ''' <summary>
    ''' Keys.Prior and Keys.Next have the same values as Keys.PageUp and Keys.PageDown, so these
    ''' constants bind the Page Up and Page Down keys.
    ''' </summary>
    Private Const TeclaPaginaArriba As Keys = Keys.Prior
    Private Const TeclaPaginaAbajo As Keys = Keys.Next
    Private Const TeclaInicio As Keys = Keys.Home
    Private Const TeclaFin As Keys = Keys.End

    '[ Atributos para el cierre de caja, controles a nivel de formulario ]
#Region "Declaraciones Privadas"

    Dim dteFechaOperacion As DateTime

    ''' <summary>
    ''' Almacena los diferentes elementos que se muestran en la GridSalida
    ''' </summary>
    ''' <remarks></remarks>
    Dim dttGridSalida As New DataTable

    ''' <summary>
    ''' Almacena los diferentes elementos que se muestran en la GridDeclaracion
    ''' </summary>
    ''' <remarks></remarks>
    Dim dttGridDeclaracion As DataTable

    ''' <summary>
    ''' Almacena el número de Z correspondiente al cierre en curso
    ''' </summary>
    ''' <remarks></remarks>
    Dim intZ As Integer

    ''' <summary>
    ''' Almacena la posición en la que se produce el cierre de la caja
    ''' </summary>
    ''' <remarks></remarks>
    Dim lngPosicionCintaDeclaracion As Long
    ''' <summary>
    ''' Journal positions for the withdrawal and the start of day, kept next to the declaration
    ''' position above.
    ''' </summary>
    Dim lngPosicionCintaSalida As Long
    Dim lngPosicionCintaInicioDia As Long

    ''' <summary>
    ''' Tablas intermedias
    ''' </summary>
    ''' <remarks></remarks>
    Dim dttInformeDeclaracion As New DataTable
    Dim dttInformeSalida As New DataTable
    Dim dttImportesInicioDia As New DataTable

    ''' <summary>
    ''' Almacena el importe total del panel de salida
    ''' </summary>
    ''' <remarks></remarks>
    Dim dblImporteSalidaDeFondos As Double
    ''' <summary>
    ''' Totals for the declaration and start-of-day amounts, kept next to the withdrawal total
    ''' above.
    ''' </summary>
    Dim dblImporteDeclaracionDeFondos As Double
    Dim dblImporteInicioDia As Double

    ''' <summary>
    ''' Almacena el panel que está siendo mostrado al usuario
    ''' </summary>
    Dim enmPanelActivo As enmPanel

    ''' <summary>
    ''' Almacena si se está realizando una declaración de fondos
    ''' </summary>
    Dim blnModoDeclaracionFondos As Boolean

    ''' <summary>
    ''' Indica si se está cargando el formulario
    ''' </summary>
    Dim blnCargando As Boolean = False

    ''' <summary>
    ''' Almacena el desglose para su escritura en caso de tickets
    ''' </summary>
    Dim dttDesglose As DataTable

#End Region

    ''' <summary>
    ''' InitializeComponent has to run first, because the two grid preparation calls below work on
    ''' grid controls that the designer code creates and that are Nothing until then.
    ''' </summary>
    Public Sub New()

        ' Llamada necesaria para el Diseñador.
        InitializeComponent()

        PreparaGridDeclaracion()

        PreparaGridSalidaDeFondos()

    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only when disposing is True, meaning an explicit Dispose call;
        ' on the finalizer path other managed objects may already be gone. The base Dispose runs
        ' in both cases.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
