' Declares a DevExpress XtraForm's grid, grid columns, editors, labels and panel buttons, along
' with the form's private state fields, its constructor and its disposal. The controls are Friend
' WithEvents fields, so event handlers elsewhere in the class can bind to them with Handles
' clauses. Option Strict Off permits late binding and implicit narrowing conversions in this file.
Option Strict Off

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmEtiquetasImprimir
    Inherits DevExpress.XtraEditors.XtraForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are declared WithEvents, assigning a new control to one detaches its
    ''' handlers from the old control and attaches them to the new one.
    ''' </summary>
    Friend WithEvents pnbSalir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents GridListado As DevExpress.XtraGrid.GridControl
    Friend WithEvents GCabecera As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents CCodigoDeArticulo As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CImpresiones As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents BtImprimir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents CFamilia As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CPrecioEtiqueta As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CPrecioAnterior As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CObs As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents BtArticulos As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbRePag As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbAvPag As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents DTFechaE As TelviZa.Win.Controls.WiCDateEdit
    Friend WithEvents lbPrecio As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbEntradas As DevExpress.XtraEditors.LabelControl
    Friend WithEvents DTFechaP As TelviZa.Win.Controls.WiCDateEdit
    Friend WithEvents lbOferta As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btMasEntradas As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents btMasPrecios As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents btMasOferta As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents CPosicion As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents cbPromo As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbEtiquetas As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lbEtiqueta As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbPosicion As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SEPosicion As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents CDescripcion As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CCB As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents cbPrecio1 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lbPrecio1y2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cbPrecio2 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents BtPrecio1y2 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents cbImpresora As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lbImpresora As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SENumPrint As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents lbNImpresiones As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btRefrescar As TelviZa.Win.Controls.WiCPanelButton

    ''' <summary>
    ''' Both sizes start at zero until something assigns them.
    ''' </summary>
    Private lAnchoMaximizado As Double
    Private lAltoMaximizado As Double
    Private blnSaltarFiltro As Boolean
    ''' <summary>
    ''' Starts as True from construction, unlike the other flags, which start as False.
    ''' </summary>
    Private blnCargando As Boolean = True
    Private bNoSaltar As Boolean
    Private blnInsertandoLinea As Boolean = False


#Region "carga de datos"

    ''' <summary>
    ''' The field initializer creates this table, so it already exists, empty, before the
    ''' constructor body calls InitializeComponent.
    ''' </summary>
    Private dttEtiquetas As New DataTable

#End Region

    ''' <summary>
    ''' The field initializers above run after the base XtraForm constructor and before this body.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' When disposing is False, the call comes from finalization, where managed objects must
        ' not be touched. The Nothing check covers a form whose container was never created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs whether or not the container was disposed, so the base form always releases its own
        ' resources.
        MyBase.Dispose(disposing)
    End Sub

End Class
