' A payment form built on a DevExpress XtraForm. It declares the designer controls: panel buttons,
' labels, a text edit, a check box, a calculator editor, a panel and a grid with five columns. It
' also declares the per-form and shared state fields. The constructor builds the controls through
' InitializeComponent and then locks the grid view against user filtering, grouping, sorting and
' column menus. It then sets the two change colours and runs PreparaLayout and PreparaGrid inside
' a Try, so a failure there is reported rather than thrown to the caller.
Imports DevExpress.XtraGrid.Columns
Partial Public Class frmCobrar
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Container for designer-created components; it is released only through Dispose when
    ''' disposing is True.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components can be Nothing when the designer created none. The base Dispose below still
        ' runs either way, including when disposing is False.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    ''' <summary>
    ''' WithEvents lets handlers bind to these controls with Handles clauses; the designer assigns
    ''' the instances in InitializeComponent.
    ''' </summary>
    Friend WithEvents pnbEurBillete5 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbEurBillete100 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbEurBillete200 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbEurBillete20 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbEurBillete50 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbEurMoneda020 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbEurMoneda050 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbEurMoneda1 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbEurBillete10 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents Grid As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents ColFormaDePago As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColDocumentoDePago As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColImporte As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColFactorCambioDivisa As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColImporteDivisaOrigen As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents txtImporte As TelviZa.Win.Controls.RepositoryItemWiCCalcEdit
    Friend WithEvents pnbEurMoneda2 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtFacCob As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtVendedor As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtRedondeo As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtRecibos As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtAceptar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtCancelar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtCliente As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents lblCambio As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lblImporte As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lblImporteCambio As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents BtPuntos As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents TecladoCobros1 As CynoRex.TPV.Net.TecladoCobros
    Friend WithEvents lblImporteVenta As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lbeTicket As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents ckTbPrint As System.Windows.Forms.CheckBox
    Friend WithEvents txteTicket As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents BtEliminareTicket As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents PnCobro As DevExpress.XtraEditors.PanelControl

#Region "Propiedades"

    Private dblImporteCambio As Double
    Private strCambio As String
    Private clrCambioPositivo As Color
    Private clrCambioNegativo As Color
    Private blnDecimalPendiente As Boolean = False
    Private bln2DecimalPendiente As Boolean = False
    Private intDecimalesPermitidos As Integer
    Private blnPrimeraEdicion As Boolean = True
    Private blnAcarreoImporte As Boolean = True
    Private blnGridClick As Boolean = False
    ''' <summary>
    ''' Created along with each form instance, so it is never Nothing until code assigns something
    ''' else to it.
    ''' </summary>
    Private dttFormasDePago As New DataTable
    ''' <summary>
    ''' Holds the literal "frmCobrar.Grid".
    ''' </summary>
    Private strSeccionLayout As String = "frmCobrar.Grid"
    Private blnCargando As Boolean = False
    Private dblResto As Double
    Private blnFacturarYCobrar As Boolean = False
    ''' <summary>
    ''' Shared fields like this one, the Venta geometry values and iVentaActual belong to the class
    ''' rather than to a form. Every frmCobrar instance reads and overwrites the same values.
    ''' </summary>
    Public Shared bRecargarVenta As Boolean = False
    Private bEliminarValor As Boolean
    Private aRecibosACancelar As New ArrayList
    Private dRestoDelVale As Double
    Private blnDevolverEnUnVale As Boolean = False
    Private dblImporteValesSeleccionados As Double
    Private dblImporteTotalDeRecibos As Double
    Private dblPagadoACuenta As Double
    Private ACuenta As Double
    Public Shared intAlturaStatus As Integer
    Public Shared intTopVenta As Integer
    Public Shared intHeightVenta As Integer
    Public Shared intWidthVenta As Integer
    Public Shared intLeftVenta As Integer
    Private blnIniciando As Boolean
    Private sClienteTarjeta As String = ""
    Private sClienteTarjetaFidelizacion As String = ""
    Private sValorCelda As String
    Private bAceptarRecibos As Boolean
    Private strObservaciones As String
    Private dImportePuntos As Double
    Private iPuntos As Integer
    Private iPuntosVenta As Integer
    Private iPuntosAcumulados As Integer
    Private sPermisosVendedor As String
    Private strCobroDirecto As String
    Public Shared iVentaActual As Integer
    Private iAñoOrigen As Integer
    Private sSerieOrigen As String
    Private iDocOrigen As Integer
    ''' <summary>
    ''' Set to 0 explicitly; the other Integer and Double fields also start at 0 by language
    ''' default.
    ''' </summary>
    Private iCajaOrigen As Integer = 0
    Private dttFormasPagoACuenta As DataTable
    Private blnCobrarEncargoTotal As Boolean
    Private blnComprobarSiProvieneDeUnTicket As Boolean
    Private bCanceladosValesPagos As Boolean = False
    Private dImporteValesPagos As Double = 0D

#End Region

    ''' <summary>
    ''' The order matters: InitializeComponent must create GridView before the With blocks touch it,
    ''' or they would fail on Nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' Llamada necesaria para el Diseñador de Windows Forms.
        InitializeComponent()

        ' Configuración personalizada del Grid
        With GridView.OptionsBehavior
            .KeepGroupExpandedOnSorting = False ' Para que se quede aquí y no haya bug con el agrupamiento
            'Devexpress 6.2.6
            .SmartVertScrollBar = False
        End With
        ' Users cannot filter, group or sort the rows, so the row order stays as the data supplies
        ' it.
        With GridView.OptionsCustomization
            .AllowFilter = False
            .AllowGroup = False
            .AllowSort = False
        End With
        ' Turning off the column, footer and group panel menus removes the right-click routes that
        ' could undo the settings above.
        With GridView.OptionsMenu
            .EnableColumnMenu = False
            .EnableFooterMenu = False
            .EnableGroupPanelMenu = False
        End With
        With GridView.OptionsView
            .ShowIndicator = False
            .ShowDetailButtons = False
            .ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
            ' Persiana de Agrupamiento a False
            .ShowFooter = False
            .ShowGroupPanel = False
            ' With no new-item row, rows cannot be added through the grid itself.
            .NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.None
        End With

        ' Inicializar variables para el control del cambio
        clrCambioPositivo = System.Drawing.Color.Blue
        ' These colours are assigned before the Try, so they hold their values even if
        ' PreparaLayout or PreparaGrid throws.
        clrCambioNegativo = System.Drawing.Color.Red

        ' PreparaLayout runs before PreparaGrid. If PreparaLayout throws, PreparaGrid is skipped.
        Try
            PreparaLayout()

            'Preparamos el Grid para su uso
            PreparaGrid()

        Catch ex As Exception
            ' The exception is shown in two message boxes and then swallowed. New still returns a
            ' form whose layout or grid may be only partly prepared.
            MsgBox("Error en el new")
            MsgBox(ex.Message)
        End Try
    End Sub

End Class
