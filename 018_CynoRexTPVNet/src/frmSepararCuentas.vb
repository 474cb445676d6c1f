' Declares the controls and state of a DevExpress XtraForm that holds two item grids (GCO and GCD,
' with views GVO and GVD) and a payment grid (GridCobro) whose view has payment method, payment
' document, amount, origin-currency amount and exchange factor columns. The constructor runs
' InitializeComponent before anything else, so every designer-created control exists when the
' payment view's options are locked down and the two change colours are set. Dispose frees the
' designer component container only when disposing is True, and in every case then passes the call
' to the base form.
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors
Imports TelviZa.Win.Controls

''' <summary>
''' Proceso que permite separar cuentas durante el proceso de venta.
''' </summary>
''' <remarks>Proceso que permite separar cuentas durante el proceso de venta.</remarks>
Partial Public Class frmSepararCuentas
    Inherits DevExpress.XtraEditors.XtraForm

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btMas As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtMenos As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents GVO As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents CCodigoO As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CDescripcionO As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CCantidadO As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CPrecioO As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CImporteO As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn1 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn2 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn3 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn4 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn5 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GCO As DevExpress.XtraGrid.GridControl
    Friend WithEvents GCD As DevExpress.XtraGrid.GridControl
    Friend WithEvents GVD As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents CContadorO As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CContadorD As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CProp As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents ColFormaDePago As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColDocumentoDePago As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColImporte As DevExpress.XtraGrid.Columns.GridColumn
    ''' <summary>
    ''' A repository item is an in-place cell editor rather than a standalone control, so it only
    ''' shows up inside a grid cell that uses it.
    ''' </summary>
    Friend WithEvents txtImporte As TelviZa.Win.Controls.RepositoryItemWiCCalcEdit
    Friend WithEvents ColImporteDivisaOrigen As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColFactorCambioDivisa As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents lblCambio As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lblImporteVenta As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lblImporte As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lblImporteCambio As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents GridCobro As DevExpress.XtraGrid.GridControl
    Friend WithEvents PnOpciones As System.Windows.Forms.Panel
    Friend WithEvents RBP As System.Windows.Forms.RadioButton
    Friend WithEvents RBM As System.Windows.Forms.RadioButton
    Friend WithEvents PnBotones As System.Windows.Forms.Panel
    Friend WithEvents BtCobrar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtSalir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents STO As System.Windows.Forms.CheckBox
    Friend WithEvents STD As System.Windows.Forms.CheckBox
    Friend WithEvents CDto As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CDtoD As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents lbComensales As System.Windows.Forms.Label
    Friend WithEvents PnCobro As DevExpress.XtraEditors.PanelControl
    Friend WithEvents SEComensales As DevExpress.XtraEditors.SpinEdit

#Region "Declaraciones"
    ''' <summary>
    ''' Being Shared, this value belongs to the class, so every instance of the form in the process
    ''' reads and writes the same number.
    ''' </summary>
    Public Shared MiMesaActual As Integer

    ''' <summary>
    ''' Created along with the form, so it is a usable empty table from construction onward, whereas
    ''' dttOrigen and dttDestino stay Nothing until something assigns them.
    ''' </summary>
    Private dttFormasDePago As New System.Data.DataTable

    Private dttOrigen As System.Data.DataTable
    Private dttDestino As System.Data.DataTable
    Private MesasACobrar As Integer
    Private MiSeccion As String

    ''' <summary>
    ''' Starts True, so it is on for each new form unless it is explicitly cleared.
    ''' </summary>
    Private blnAcarreoImporte As Boolean = True

    Private dblImporteCambio As Double

    Private clrCambioPositivo As System.Drawing.Color
    Private clrCambioNegativo As System.Drawing.Color
    Private strCambio As String

    Private bEliminarValor As Boolean
    Private dblResto As Double
    Private bVentaProporcional As Boolean = False

    Private sIdentificacionTicketFacturado As String

    ''' <summary>
    ''' Shared and set to False only once per process, so a True left by one form instance is still
    ''' seen by later instances until it is reset.
    ''' </summary>
    Public Shared ModificadaVenta As Boolean = False
#End Region

#Region "Metodos generales"
    ''' <summary>
    ''' Inicializa el formulario.
    ''' </summary>
    Public Sub New()

        ' The base XtraForm must be built before the designer code adds controls to it.
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent().
        Me.GridView.OptionsBehavior.KeepGroupExpandedOnSorting = False
        ' With smart scrolling off, the view uses its standard vertical scroll bar instead of
        ' adjusting it to the visible rows.
        Me.GridView.OptionsBehavior.SmartVertScrollBar = False

        ' Filtering, grouping and sorting by the user are all disabled, so the payment rows always
        ' keep the order of their data source.
        Me.GridView.OptionsCustomization.AllowFilter = False
        Me.GridView.OptionsCustomization.AllowGroup = False
        Me.GridView.OptionsCustomization.AllowSort = False

        ' The column, footer and group-panel context menus are turned off as well, so the
        ' filtering, grouping and sorting blocked above cannot be reached through them either.
        Me.GridView.OptionsMenu.EnableColumnMenu = False
        Me.GridView.OptionsMenu.EnableFooterMenu = False
        Me.GridView.OptionsMenu.EnableGroupPanelMenu = False

        Me.GridView.OptionsView.ShowIndicator = False
        Me.GridView.OptionsView.ShowDetailButtons = False
        Me.GridView.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.GridView.OptionsView.ShowFooter = False
        Me.GridView.OptionsView.ShowGroupPanel = False
        ' The view shows no blank row for typing a new record, and the indicator, detail buttons,
        ' filter panel, footer and group panel are all hidden.
        Me.GridView.OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.None

        ' Blue and red are stored for a positive and a negative change amount.
        clrCambioPositivo = System.Drawing.Color.Blue
        clrCambioNegativo = System.Drawing.Color.Red

    End Sub

    ''' <summary>
    ''' Libera el objeto instanciado.
    ''' </summary>
    ''' <param name="disposing">Valor que indica si libera el objeto.</param>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' When disposing is False, the managed component container is left alone and only the base
        ' class cleanup runs.
        If disposing Then
            ' components stays Nothing if the designer created no components that need it, so the
            ' check avoids a null reference.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
#End Region

End Class
