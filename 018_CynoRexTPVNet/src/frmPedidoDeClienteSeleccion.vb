' Declares the designer half of a DevExpress XtraForm built around one GridControl with two grid
' views, GCabecera and GDetalles, and a panel of WiCPanelButton actions. Keyboard shortcuts are
' fixed as Keys constants, and private flags and strings hold the form's state. Each grid view has
' its own layout section key. The constructor runs InitializeComponent, and Dispose releases the
' designer's component container before the base form is disposed.
Imports DevExpress.Utils
Imports CynoRex.Win.Helpers
Imports DevExpress.XtraEditors
Imports System.ComponentModel
Imports DevExpress.Data

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmPedidoDeClienteSeleccion
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Declarar Teclas"

    ''' <summary>
    ''' Keyboard shortcuts are compile-time constants, so changing one means rebuilding; TeclaFicha
    ''' and TeclaLista are both F5.
    ''' </summary>
    Private Const TeclaFicha As Keys = Keys.F5
    Private Const TeclaLista As Keys = Keys.F5
    Private Const TeclaBuscar As Keys = Keys.F6
    Private Const TeclaAceptar As Keys = Keys.F12
    Private Const TeclaSalir As Keys = Keys.Escape
    Private Const TeclaAnterior As Keys = Keys.Up
    Private Const TeclaSiguiente As Keys = Keys.Down
    Private Const TeclaPaginaArriba As Keys = Keys.PageUp
    Private Const TeclaPaginaAbajo As Keys = Keys.PageDown
    Private Const TeclaInicio As Keys = Keys.Home
    Private Const TeclaFin As Keys = Keys.End
    Private Const TeclaCancelar As Keys = Keys.F11
    Private Const TeclaInsertar As Keys = Keys.F7
    Private Const TeclaEditar As Keys = Keys.F8

#End Region

#Region "Declaraciones"
    ''' <summary>
    ''' Private form state; none of these fields is read or written within this part of the class.
    ''' </summary>
    Private blnPanelParaEdicion As Boolean = False
    Private blnNuevo As Boolean = False
    Private strPedidoCliente As String
    ''' <summary>
    ''' Each section key joins the form's class name with a grid view's name, one for GCabecera and
    ''' one for GDetalles, so the two views never share a key.
    ''' </summary>
    Private strSeccionLayout As String = "frmPedidoDeClienteSeleccion.GCabecera"
    Private strSeccionLayout1 As String = "frmPedidoDeClienteSeleccion.GDetalles"

    Private bPedidoCliente As Boolean = False
    Private bPedidoReposicion As Boolean = False

    Dim blnSaltarFiltro As Boolean
    Dim blnCargando As Boolean
    Dim blnConvertirAAlbaran As Boolean
    Dim sPermisosVendedor As String

    ''' <summary>
    ''' Stored as Double even though the names suggest pixel sizes.
    ''' </summary>
    Private lAnchoMaximizado As Double
    Private lAltoMaximizado As Double

    Private strCargarPedido As String = ""
    Private blnEsReserva As Boolean = False
    Private bVerFinalizados As Boolean = False

#End Region

    ''' <summary>
    ''' Fields declared WithEvents start as Nothing, and the constructor's only step is
    ''' InitializeComponent, so any extra setup must come after that call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only on an explicit Dispose (disposing True) and only if it
        ' was created. A finalizer call skips it, because managed objects may already be gone.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form is disposed in every case, after the container, so its own cleanup runs
        ' last.
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these fields are WithEvents, any Handles clause bound to them follows the field.
    ''' Assigning a new control to one moves those handlers to the new object.
    ''' </summary>
    Friend WithEvents BtSalir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtImprimir As TelviZa.Win.Controls.WiCPanelButton

    Friend WithEvents BtEditar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtAnterior As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtSiguiente As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents CDesc As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CCantidad As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CPrecio As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CDto As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CImporte As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CFechaPed As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CFechaEnt As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CNombre As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CTotal As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CACuenta As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CPendiente As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CObs As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents Codigo As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CArticulo As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CNumero As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CSerie As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CAño As DevExpress.XtraGrid.Columns.GridColumn
    ''' <summary>
    ''' GDetalles and GCabecera are two views on the single GridControl GC. The column fields that
    ''' follow belong to whichever view the designer adds them to.
    ''' </summary>
    Friend WithEvents GDetalles As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GC As DevExpress.XtraGrid.GridControl
    Friend WithEvents GCabecera As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents CodigoDeCliente As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents Vendedor As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents FormaDePago As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents BtBorrar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents CCantidadServida As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CCantidadPte As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents BtGenerar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents CSituacion As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents pnlBotones As TelviZa.Win.Controls.WiCPanel
    Friend WithEvents BtAlbaran As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents lbWS As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PiWS As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents BtAceptar As TelviZa.Win.Controls.WiCPanelButton
    ''' <summary>
    ''' These column fields are declared like the earlier ones but come after the button and picture
    ''' controls.
    ''' </summary>
    Friend WithEvents CCantidadReservada As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CAlmacen As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents CModista As DevExpress.XtraGrid.Columns.GridColumn

End Class
