' Declares a DevExpress XtraForm partial class that holds control fields for a grid with its view
' and columns, custom text, label, button and date controls, a combo box and a check box, plus
' private state fields. The constructor builds the controls through InitializeComponent, and the
' Dispose override releases the components container before handing off to the base form.
Imports DevExpress.Data
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraExport
Imports System.Data.SqlClient
Imports System.ServiceProcess
Imports Microsoft.VisualBasic
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmInventarios
    Inherits DevExpress.XtraEditors.XtraForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers attach to these controls through Handles clauses, and assigning a
    ''' new object to a field moves those handlers to that object.
    ''' </summary>
    Friend WithEvents txtRef As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents lbReferencia As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents cbInventarios As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents pnbSalir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents GridListado As DevExpress.XtraGrid.GridControl
    Friend WithEvents GCabecera As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents CCodigoDeArticulo As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CCantidad As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents BtImprimir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents CSubFamilia As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CFamilia As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents lbInventario As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents ckTotal As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents CDescripcion As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CFabricante As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CMarca As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CTemporada As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CPrecio As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents lbFecha As System.Windows.Forms.Label
    Friend WithEvents CPosicion As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CIdInventario As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CIncorporado As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CFecha As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CAlmacen As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CReferencia As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CEsRotativo As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents BtArticulos As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtBorrarLinea As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents btEliminar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtNuevo As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtActualizar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbRePag As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbAvPag As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtLectora As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtOptimizar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents DTFecha As TelviZa.Win.Controls.WiCDateEdit

    ''' <summary>
    ''' These Double fields start at 0 because they have no initializer.
    ''' </summary>
    Private lAnchoMaximizado As Double
    Private lAltoMaximizado As Double

    ''' <summary>
    ''' This is the only string field given a starting value; sPermisosVendedor starts as Nothing.
    ''' </summary>
    Private strSeccionLayout As String = "frmInventarios.Grid"
    Private blnSaltarFiltro As Boolean
    ''' <summary>
    ''' This flag starts True, while blnSaltarFiltro, bNoSaltar and blnInsertandoLinea start False.
    ''' </summary>
    Private blnCargando As Boolean = True
    Private bNoSaltar As Boolean

    Private blnInsertandoLinea As Boolean = False

    ''' <summary>
    ''' Holds Nothing until a DataTable is assigned, so code that reads its rows must run after that
    ''' assignment.
    ''' </summary>
    Private dttInventario As DataTable

    Private sPermisosVendedor As String

    ''' <summary>
    ''' The control fields declared above stay Nothing until InitializeComponent runs, so any setup
    ''' that touches them has to come after this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container is disposed only when disposing is True, meaning Dispose was
        ' called explicitly rather than from the finalizer. The Nothing check covers a form whose
        ' container was never created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on every path, so the base form always gets to release its own
        ' resources, whether or not components existed.
        MyBase.Dispose(disposing)
    End Sub

End Class
