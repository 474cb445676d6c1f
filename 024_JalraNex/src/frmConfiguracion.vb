' Defines a DevExpress XtraForm whose constructor builds its controls through InitializeComponent
' and whose Dispose override releases the designer's component container before the base form's
' cleanup. It declares two tab pages inside a tab control, four data grids, several panel buttons,
' and font and color dialogs, plus private per-instance state and one shared string.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls

Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmConfiguracion
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Código generado por el Diseñador de Windows Forms "

    Public Sub New()
        ' The base form must be constructed before InitializeComponent attaches controls to it.
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' When disposing is False the call comes from the finalizer, so other managed objects such
        ' as the container are left alone.
        If disposing Then
            ' The container stays Nothing if the designer created no components, so the check
            ' avoids a null dereference.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base cleanup runs on both paths, after the container has been released.
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods with Handles clauses bind to these controls' events.
    ''' </summary>
    Friend WithEvents DGV As System.Windows.Forms.DataGridView
    Friend WithEvents TB As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents Familias As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents Articulos As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents pnbSalir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents pnbAceptar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents btColores As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtFuentes As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtImpresora1 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents FontDialog As System.Windows.Forms.FontDialog
    Friend WithEvents ColorDialog As System.Windows.Forms.ColorDialog
    Friend WithEvents BtArticulos As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtFuenteColores As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtImpresora2 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtImpresora3 As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtEliminar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents DGVF As System.Windows.Forms.DataGridView
    Friend WithEvents DGVFFiltro As System.Windows.Forms.DataGridView
    Friend WithEvents DGVAFiltro As System.Windows.Forms.DataGridView
    Friend WithEvents btImportar As TelviZa.Win.Controls.WiCPanelButton
#End Region

    Private sSeccion As String
    Private dttArticulos As System.Data.DataTable
    Private dttFamilias As System.Data.DataTable
    Private dttFiltroF As System.Data.DataTable
    Private dttFiltroA As System.Data.DataTable

    Private sImpresora As String
    Private iCaja As Integer
    Private iTienda As Integer
    Private iPeriferico As Integer
    Private sPlantilla As String
    ''' <summary>
    ''' Starts False for each new form instance.
    ''' </summary>
    Private bNoValidar As Boolean = False

    ''' <summary>
    ''' Shared, so every instance of the form reads and writes this one value.
    ''' </summary>
    Private Shared sFuente As String

End Class
