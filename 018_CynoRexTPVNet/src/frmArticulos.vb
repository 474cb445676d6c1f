' Part of a DevExpress XtraForm: private fields hold two DataTables, two layout section keys, and
' state for loading, column resizing, filtering, window sizes and selection. The constructor
' builds the controls through InitializeComponent, and Dispose releases the designer's component
' container. The search panel, its labels and text boxes, and the Ficha text boxes are declared
' WithEvents, so Handles clauses can bind to their events.
Partial Public Class frmArticulos
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Declaraciones locales"
    Private strConcepto As String
    Private dtt As DataTable
    Private dttStocks As DataTable

    ''' <summary>
    ''' Both keys begin with the form name and differ only in the suffix, so the list and stocks
    ''' settings never share a section.
    ''' </summary>
    Private strSeccionLayoutLista As String = "frmArticulos.Lista"
    Private strSeccionLayoutStocks As String = "frmArticulos.Stocks"

    Private blnCargando As Boolean

    Private blnStartResizing As Boolean
    Private strFieldNameResizing As String
    Private strBuffer As String

    ''' <summary>
    ''' At class level Dim declares a private field, the same as the Private fields around it.
    ''' </summary>
    Dim blnMostrarFicha As Boolean = False

    ''' <summary>
    ''' These Double fields start at 0 until assigned.
    ''' </summary>
    Private lAnchoMaximizado As Double

    Private lAltoMaximizado As Double

    Private lAnchoNormal As Double

    Private lAltoNormal As Double

    Private blnSaltarFiltro As Boolean
    Dim strFiltro As String
    Private strArticuloFoco As String
    Private bBloquearSegundoClick As Boolean
    Private bMensajeOnline As Boolean = False
    Private bSeleccionMultiple As Boolean
    Private bTratarStock As Boolean
#End Region

    ''' <summary>
    ''' InitializeComponent must run first so that every WithEvents control exists before any other
    ''' code uses it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Windows Form Designer generated code "
	'Form reemplaza a Dispose para limpiar la lista de componentes.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		' Managed components are released only on an explicit Dispose; when called from a
		' finalizer, just the base call runs.
		If disposing Then
			' The container stays Nothing if the designer created no components that need it.
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		' Base disposal runs whatever the disposing flag is.
		MyBase.Dispose(disposing)
	End Sub
	'Requerido por el Diseñador de Windows Forms
	Private components As System.ComponentModel.IContainer
	Friend WithEvents pnlBuscar As TelviZa.Win.Controls.WiCPanel
    Friend WithEvents lblFamiliaBusqueda As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lblCodigoDeArticuloBusqueda As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lblDescripcionArticuloBusqueda As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents txtDescripcionBusqueda As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents txtCodigoDeArticuloBusqueda As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents txtSubFamiliaBusqueda As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents lblSubFamiliaBusqueda As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents txtMarcaBusqueda As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents lblMarcaBusqueda As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents txtFabricanteBusqueda As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents lblFabricanteBusqueda As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents txtTemporadaBusqueda As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents lblTemporadaBusqueda As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents txtSubFamiliaDescripcionFicha As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents txtTemporadaDescripcionFicha As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents txtTemporadaFicha As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents lblTemporadaFicha As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents txtFabricanteNombreFicha As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents txtFamiliaDescripcionFicha As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents txtFamiliaFicha As TelviZa.Win.Controls.WiCTextEdit
#End Region
End Class
