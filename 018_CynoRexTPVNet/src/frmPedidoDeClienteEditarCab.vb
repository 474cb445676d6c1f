' Partial form class holding the field state and control declarations for an editing screen, plus
' its constructor and Dispose override. The constructor runs InitializeComponent first, then locks
' down GridView so users cannot filter, group, sort or open column menus, and hides the indicator,
' detail buttons, filter panel, group panel and new-item row. Last, it calls PreparaLayout and
' PreparaGrid. The private fields cover totals, amounts on account, delivery date and time,
' observations, series, number, year and several flags, all shared across the class's members.
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports TelviZa.Win.Controls
Imports CynoRex.Win.Controls.ControlsHelper
Imports CynoRex.Helpers
Imports CynoRex.Win.Helpers
Imports CynoRex.Helpers.AppHelper

Imports CynoRex.TPV.Net.frmPedidoDeClienteEditar

Imports CynoRex.LogicaTelviZa.TPV

Partial Public Class frmPedidoDeClienteEditarCab
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Created at construction, so this table is never Nothing, even before any rows are loaded
    ''' into it.
    ''' </summary>
    Private dttFormasDePago As New DataTable

    'Variables para el pedido
    Private dTotalImporte As Double
    Private dEntregaACuenta As Double
    Private sFechaEntrega As String
    Private sObservaciones As String
    Private dblACuenta As Double


    ''' <summary>
    ''' Starts True, while the fields without an initializer take Visual Basic defaults: 0 for
    ''' numbers, False for Booleans and Nothing for strings.
    ''' </summary>
    Private blnPrimeraEdicion As Boolean = True


    Private blnDecimalPendiente As Boolean = False
    Private sFormaPago As String
    Private sPedido As String
    Private bEliminarValor As Boolean
    ''' <summary>
    ''' Fixed text joining the form name and the view name; it holds a value from construction,
    ''' unlike most string fields here.
    ''' </summary>
    Private strSeccionLayout As String = "frmPedidoDeClienteEditarCab.GridView"
    Private bPedidoCliente As Boolean = False
    Private sSerie As String
    Private lNumero As Long
    Private lAño As Integer
    Private lngPosicionCinta As Long

    Private bln2DecimalPendiente As Boolean = False

    ''' <summary>
    ''' Defaults to 0 until something assigns it, so code reading it earlier sees zero allowed
    ''' decimals.
    ''' </summary>
    Private intDecimalesPermitidos As Integer

    Private bAbrirCajon As Boolean

    Private dttSeries As DataTable
    ''' <summary>
    ''' Counter starting at zero for each new form instance.
    ''' </summary>
    Private icontadorSeries As Integer = 0
    Private sPedidoFinal As String
    Private sSituacion As String
    Private sHoraEntrega As String
    Private sPermisosVendedor As String
    Private sModista As String
    Private bCambiadaSituacionOK As Boolean
    Private blnEsReserva As Boolean = False
    Private blnEsPresupuesto As Boolean = False

    Private lPresupuestoVendedor As Long
    Private lPresupuestoCliente As Long

    ''' <summary>
    ''' Order matters: GridView has no initializer in its declaration, so every option block below
    ''' relies on InitializeComponent having run first.
    ''' </summary>
    Public Sub New()
        InitializeComponent() 'Requerido por el Diseñador de Windows Forms

        With GridView.OptionsBehavior
            .KeepGroupExpandedOnSorting = False
            .SmartVertScrollBar = False
        End With

        ' With filtering, grouping and sorting disabled, rows stay in the order they are bound,
        ' and the user cannot rearrange them.
        With GridView.OptionsCustomization
            .AllowFilter = False
            .AllowGroup = False
            .AllowSort = False
        End With

        With GridView.OptionsMenu
            .EnableColumnMenu = False
            .EnableGroupPanelMenu = False
        End With

        With GridView.OptionsView
            .ShowIndicator = False
            .ShowDetailButtons = False
            .ShowFilterPanelMode = ShowFilterPanelMode.Never
            .ShowGroupPanel = False
            ' No blank entry row is shown, so rows can only come from the bound data or from code.
            .NewItemRowPosition = NewItemRowPosition.None
        End With

        ' Both preparation calls run after all view options are set, so they work on the
        ' locked-down view.
        PreparaLayout()

        PreparaGrid()

    End Sub

    'Formulario reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only on an explicit dispose with an existing container; a
        ' finalizer call, where disposing is False, skips it. The base Dispose runs in every case.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring the controls WithEvents lets Handles clauses attach to them; the grid, its view
    ''' and its columns are Private, while the rest are Friend and visible across the assembly.
    ''' </summary>
    Friend WithEvents BtCancelar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtAceptar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents LbFecha As System.Windows.Forms.Label
    Friend WithEvents LbObs As System.Windows.Forms.Label
    Friend WithEvents BtVendedor As TelviZa.Win.Controls.WiCPanelButton
    Private WithEvents Grid As DevExpress.XtraGrid.GridControl
    Private WithEvents GridView As DevExpress.XtraGrid.Views.Grid.GridView
    Private WithEvents ColFormaDePago As DevExpress.XtraGrid.Columns.GridColumn
    Private WithEvents ColDocumentoDePago As DevExpress.XtraGrid.Columns.GridColumn
    Private WithEvents ColImporte As DevExpress.XtraGrid.Columns.GridColumn
    Private WithEvents ColImporteDivisaOrigen As DevExpress.XtraGrid.Columns.GridColumn
    Private WithEvents ColFactorCambioDivisa As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents PnImportes As TelviZa.Win.Controls.WiCPanel
    Friend WithEvents lbTotal As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lblPendiente As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lbIPen As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lbITot As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents TC As CynoRex.TPV.Net.TecladoCobros
    Friend WithEvents BtCliente As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents lbIACuenta As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lbACuenta As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents txtImporte As TelviZa.Win.Controls.RepositoryItemWiCCalcEdit
    Friend WithEvents lbIImportes As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lbImportes As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents txObs As TelviZa.Win.Controls.WiCMemoEdit
    Friend WithEvents DtFecha As DevExpress.XtraEditors.DateEdit
    Friend WithEvents BtSerie As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents lbSituacion As System.Windows.Forms.Label
    Friend WithEvents RG As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents DtHora As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents cbModista As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lbCambio As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lbICambio As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents BtEnviarSms As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtAlmacen As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents LinkPersonalizable As System.Windows.Forms.LinkLabel
    Friend WithEvents lbModista As System.Windows.Forms.Label
End Class
