' Declares a DevExpress XtraForm partial class: private fields that hold the form's state, a
' constructor that builds the designer layout, a Dispose override and the WithEvents controls.
' Only the constructor and Dispose run code here. The fields are read and written by the class's
' other members, and each field starts at its type's default unless it has an initializer.
Option Strict Off
Imports TelviZa.Win.Controls
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.Data
Imports System.Data.SqlClient
Imports System.Math
Imports TelviZa.Formularios
Imports TelviZa.Modulos
Imports TelviZa.Ficheros.Maestros
Imports TelviZa.Modulos.Funciones
Imports TelviZa.Formularios.Busquedas
Imports TelviZa.FicherosBase
Imports TelviZa.Ficheros.Movimientos
Imports TelviZa.Win.Controls.Globales
Imports TelviZa.Win.Helpers.Globales
Imports TelviZa.Configuracion
Imports TelviZa.Ficheros.Movimientos.Helpers

Partial Public Class frmMovimientoDeFondos
    Inherits DevExpress.XtraEditors.XtraForm

    Private dttConceptos As DataTable
    Private dttCliente As DataTable
    Private blnCargando As Boolean = False
    Private intIdCliente As Integer = 0
    ''' <summary>
    ''' Created with the form instance, so this table and arlRecibos start empty rather than
    ''' Nothing, while dttConceptos, dttCliente, dttFormasDePago, dttAlbaranCliente and dttSeries
    ''' stay Nothing until assigned.
    ''' </summary>
    Private dttImportesMovimiento As DataTable = New DataTable
    Private dttFormasDePago As DataTable
    Private dteFechaMovimiento As Date
    Private lngPosicionCinta As Long
    Private dblImporteTotal As Double = 0
    ''' <summary>
    ''' Starts True, while blnDecimalPendiente and bln2DecimalPendiente start False, so the
    ''' first-edit flag and the pending-decimal flags begin in opposite states.
    ''' </summary>
    Private blnPrimeraEdicion As Boolean = True
    Private blnDecimalPendiente As Boolean = False
    Private bln2DecimalPendiente As Boolean = False
    Private intDecimalesPermitidos As Integer
    Private blnAcarreoImporte As Boolean
    Private dttAlbaranCliente As DataTable
    Private strSeccionLayout As String = "frmMovimientoDeFondos.Grid"
    Private arlRecibos As ArrayList = New ArrayList
    Private dRestoACobrar As Double
    Private enmTipoMovimientoDeFondos As Constantes.TipoMovimientoDeFondos
    Private dblImporteValesSeleccionados As Double
    Private iAño As Integer
    ''' <summary>
    ''' sSerie, sEncargoACancelar, sPermisosVendedor and sFormaPagoEncargo have no initializer and
    ''' are Nothing until assigned, unlike sSeriePagoVale, which is explicitly initialised.
    ''' </summary>
    Private sSerie As String
    Private iNumero As Integer
    Private sEncargoACancelar As String
    Private sPermisosVendedor As String
    Private blnCobrarEncargoTotal As Boolean
    Private dACuentaEncargo As Double
    Private sFormaPagoEncargo As String
    Private icontadorSeries As Integer = 0
    Private dttSeries As DataTable
    Private bCreandoVale As Boolean = False
    Private dImporteValeCreado As Double = 0
    Private lNumeroDocPagoVale As Integer = 0
    Private sSeriePagoVale As String = ""

    Public Sub New()
        ' The base XtraForm is constructed before InitializeComponent creates and lays out the
        ' WithEvents controls declared below, and Handles-bound event handlers attach as those
        ' fields are set.
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregue cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container is released only when disposing is True, meaning an explicit
        ' Dispose call rather than finalization. MyBase.Dispose still runs in both cases so the
        ' base form always gets its own cleanup.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Assigned in InitializeComponent; because these are WithEvents fields, assigning a new
    ''' instance to one moves its Handles-bound handlers to that instance.
    ''' </summary>
    Friend WithEvents txtImporte As TelviZa.Win.Controls.RepositoryItemWiCCalcEdit
    Friend WithEvents Grid As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents ColFormaDePago As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColDocumentoDePago As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColImporte As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColFactorCambioDivisa As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColImporteDivisaOrigen As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents TecladoCobros1 As TecladoCobros
    Friend WithEvents BarraMovimientoFondos1 As BarraMovimientoFondos
    Friend WithEvents lblDescripcion As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents txtIdConcepto As TelviZa.Win.Controls.WiCCalcEdit
    Friend WithEvents pnlImporte As TelviZa.Win.Controls.WiCPanel
    Friend WithEvents PnlBotones As System.Windows.Forms.Panel
    Friend WithEvents BtAceptar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtCancelar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtCliente As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtRecibos As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents txtDescripcion As TelviZa.Win.Controls.WiCMemoEdit
    Friend WithEvents lbIImportes As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lbImportes As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lbTotal As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents BtSerie As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents lbITot As TelviZa.Win.Controls.WiCLabel

End Class
