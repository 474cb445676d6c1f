' Declares the controls and private state of a DevExpress form that has a search area, a summary
' grid and a detail grid, plus several groups of panel buttons. The constructor builds the
' designer controls first. It then sets both grid views to the same read-only display: no
' grouping, no filtering, no row indicator, no group panel, and a visible footer. The private
' fields hold header filter values, the two grid tables, data about one document, layout storage
' keys, window sizes and a payment form with an amount. Dispose releases the designer's component
' container before the base form cleans up.
Imports DevExpress.XtraEditors
Imports System.Security.Principal
Imports TelviZa.Win.Controls
Imports TelviZa.ControlsAplicacion.Win
Imports DevExpress.XtraGrid.Views.Grid
Imports TelviZa.BL.TPV
Imports TelviZa.DL.TPV
Imports Microsoft.SqlServer.Management.Smo
Imports TelviZa.Imaging
Imports TelviZa.POS

Partial Public Class frmConsultaDiarioDeCaja
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Container for the designer's non-visual components; it stays Nothing when none are
    ''' registered, which is why Dispose checks it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared WithEvents so handlers can attach through Handles clauses, and Friend so other code
    ''' in the same assembly can reach the controls.
    ''' </summary>
    Friend WithEvents txtNumeroDeCaja As TelviZa.Win.Controls.WiCCalcEdit
    Friend WithEvents txtConcepto As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents lblFechaInicial As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lblCaja As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lblFechaFinal As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lblConcepto As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents GridDetalle As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridViewDetalle As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents WiCLabel1 As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents txtZ As TelviZa.Win.Controls.WiCCalcEdit
    Friend WithEvents pnlBuscar As TelviZa.Win.Controls.WiCPanel
    Friend WithEvents pnlResumen As TelviZa.Win.Controls.WiCPanel
    Friend WithEvents pnlDetalle As TelviZa.Win.Controls.WiCPanel
    Friend WithEvents lblResumen As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lblDetalle As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents BtImprimirD As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtSalirD As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtAnteriorD As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtSiguienteD As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtTicket As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtResumen As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtBuscarD As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtSalirR As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtAnteriorR As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtSiguienteR As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtImprimirR As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtDetalle As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtBuscarR As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtSalirB As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtCancelar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtAceptar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents GridResumen As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridViewResumen As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents txtTicket As TelviZa.Win.Controls.WiCCalcEdit
    Friend WithEvents lblTicket As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents txtFechaInicio As DevExpress.XtraEditors.DateEdit
    Friend WithEvents txtFechaFin As DevExpress.XtraEditors.DateEdit
    Friend WithEvents txtCliente As TelviZa.Win.Controls.WiCCalcEdit
    Friend WithEvents lblCliente As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents txtVendedor As TelviZa.Win.Controls.WiCCalcEdit
    Friend WithEvents lbVendedor As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents txtImporte As TelviZa.Win.Controls.WiCCalcEdit
    Friend WithEvents lbFP As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lbImporte As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents cbFP As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents txtNombre As TelviZa.Win.Controls.WiCTextEdit

#Region "Variables locales"

    'Fechas del encabezado
    Dim dteFechaInicio As Date
    Dim dteFechaFin As Date

    'Concepto del encabezado
    Dim strConcepto As String
    Dim strNombre As String

    'Numero del encabezado
    Dim intNumeroDeCaja As Integer
    Dim intZ As Integer

    'Codigo del Cliente
    Dim lNumeroCliente As Long

    'Codigo de Vendedor
    Dim lNumeroVendedor As Long

    'Numero de ticket
    Dim intTicket As Integer

    'Dataset del grid de Resumen y de Detalle
    Dim dttGridResumen As DataTable
    Dim dttGridDetalle As DataTable

    ''' <summary>
    ''' None of these document fields is assigned here, so each starts at its type default: Nothing
    ''' for the strings, 0 for the numbers and False for the flags.
    ''' </summary>
    Dim strTipoDeDocumento As String
    Dim intCaja As Integer
    Dim intCliente As Int64
    Dim strFechaDoc As String
    Dim strFormatoDeDocumento As String
    Dim strSerie As String
    Dim blnRecuperarTicket As Boolean
    Dim intSignoTicket As Integer
    Dim intNumeroDeDocumento As Integer

    ''' <summary>
    ''' Starts as False; nothing in this file sets it.
    ''' </summary>
    Dim blnCargando As Boolean

    'Tag para guardar y/o recuperar el layout del GridArticulos
    Dim strSeccionLayoutResumen As String = "frmConsultaDiarioCaja.GridResumen"
    ''' <summary>
    ''' The two keys differ only in their suffix, so each grid's layout is saved and restored under
    ''' its own section.
    ''' </summary>
    Dim strSeccionLayoutDetalle As String = "frmConsultaDiarioCaja.GridDetalle"

    ' Tamaño del formulario
    Dim lAnchoMaximizado As Double
    ''' <summary>
    ''' Declared as Double although the names start with l; they start at 0 until something assigns
    ''' a size.
    ''' </summary>
    Dim lAltoMaximizado As Double
    Dim lAnchoNormal As Double
    Dim lAltoNormal As Double
    Dim bInvisibles As Boolean

    ''' <summary>
    ''' Without assignment, sFormaPago is Nothing and dImporte is 0.
    ''' </summary>
    Dim sFormaPago As String
    Dim dImporte As Double

#End Region

#Region "Constructor"

    ''' -----------------------------------------------------------------------------
    ''' frmConsultaDiarioDeCaja.New()
    ''' <summary>
    '''     Inicializa los componentes Windows del formulario
    ''' </summary>
    '''-----------------------------------------------------------------------------
    Public Sub New()
        ' Runs the XtraForm base constructor before any control of this form exists.
        MyBase.New()

        'Llamada necesaria por el Diseñador de Windows Forms.
        InitializeComponent()

        ' This must run after InitializeComponent, because the With block uses GridViewResumen and
        ' would fail on a null view. Editable = False makes the summary grid display-only.
        ' ShowFooter keeps a footer row visible for totals.
        With Me.GridViewResumen
            .OptionsCustomization.AllowGroup = False
            .OptionsCustomization.AllowFilter = False
            .OptionsBehavior.Editable = False
            .OptionsView.ShowIndicator = False
            .OptionsView.ShowGroupPanel = False
            .OptionsView.ShowFooter = True
        End With

        ' The detail grid gets exactly the same settings as the summary grid. Changing one block
        ' without the other makes the two grids behave differently.
        With Me.GridViewDetalle
            .OptionsCustomization.AllowGroup = False
            .OptionsCustomization.AllowFilter = False
            .OptionsBehavior.Editable = False
            .OptionsView.ShowIndicator = False
            .OptionsView.ShowGroupPanel = False
            .OptionsView.ShowFooter = True
        End With

    End Sub

#End Region

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose (disposing True) and only if
        ' the container was created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call always runs, whatever the value of disposing, so the form's own window and
        ' control resources are released even when components is Nothing.
        MyBase.Dispose(disposing)
    End Sub

End Class
