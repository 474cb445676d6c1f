' Holds the state fields, control references and disposal logic of a partial form class that
' derives from the DevExpress XtraForm. The constructor only calls InitializeComponent, and in VB
' the instance field initializers run before that call, so the layout section key and the flag
' values are already set when it runs. Dispose frees the components container only on explicit
' disposal and always hands on to the base form. The Friend WithEvents fields expose each control
' to the whole assembly and let handlers attach through Handles clauses.
Imports System.Windows.Forms
Imports TelviZa.DB
Imports TelviZa.Win.Controls

Partial Public Class frmSeleccionClientes
    Inherits DevExpress.XtraEditors.XtraForm

    '-----------------------------------------------------------------------
#Region "Declaraciones"
    '-----------------------------------------------------------------------
    Private blnCargando As Boolean

    Private strConcepto As String

    ''' <summary>
    ''' Both tables start as Nothing, so any member access on them needs an assignment first or it
    ''' throws a NullReferenceException.
    ''' </summary>
    Private dtt As System.Data.DataTable
    Private dttStocks As System.Data.DataTable
    Private strFieldNameResizing As String
    ''' <summary>
    ''' This is the only string field here that starts with a non-empty value, so it is usable
    ''' before any other code in the class assigns it.
    ''' </summary>
    Private strSeccionLayout As String = "frmClientes.Lista"
#End Region 'Declaraciones
    ''' <summary>
    ''' Writing False explicitly matches the Boolean default, so these two initializers change
    ''' nothing at construction; they only make the starting state visible.
    ''' </summary>
    Private blnOcultarCodigoDeClienteHabitual As Boolean = False
    Private blnModificadasCondicionesPrecios As Boolean = False
    '-----------------------------------------------------------------------
#Region "Constructores"
    '-----------------------------------------------------------------------
    Public Sub New()
        InitializeComponent()
    End Sub

#End Region 'Constructores
    '-----------------------------------------------------------------------
#Region "Propiedades"
    '-----------------------------------------------------------------------
    Private strBuffer As String = ""
    ''' <summary>
    ''' Despite the region name, these are private fields rather than properties; the region only
    ''' groups lines and has no effect on access or behaviour.
    ''' </summary>
    Private blnPanelParaEdicion As Boolean = False
    Private blnNuevo As Boolean = False
    '-----------------------------------------------------------------------
#End Region 'Propiedades

    ''' <summary>
    ''' These four fields are declared as Double, so they can hold fractional sizes, and they start
    ''' at 0 until something assigns them.
    ''' </summary>
    Private lAnchoMaximizado As Double
    Private lAltoMaximizado As Double
    Private lAnchoNormal As Double
    Private lAltoNormal As Double

    ''' <summary>
    ''' strFiltro starts as Nothing while strNombre starts as an empty string, so code that calls
    ''' methods on the two fields directly treats them differently at startup.
    ''' </summary>
    Private strFiltro As String
    Private strNombre As String = ""
    Private blnMostrarFicha As Boolean = False
    Private blnSaltarFiltro As Boolean

    ''' <summary>
    ''' This flag and the permissions string below are not given values in this class's
    ''' declarations, so their state depends entirely on later assignments.
    ''' </summary>
    Private bMensajeOnline As Boolean = False

    Private sPermisosVendedor As String

    ''' <summary>
    ''' Required designer variable.
    ''' </summary>
    ''' <remarks></remarks>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Clean up any resources being used.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only on an explicit Dispose call; during finalization managed objects
        ' are left alone. components can still be Nothing here, and calling Dispose on it would
        ' then throw.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on both paths and after this class's own cleanup, so the form's
        ' window handle and child controls are still released; dropping it would leak them.
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' WithEvents makes every Handles clause that names one of these fields follow whatever
    ''' instance the field currently holds, so assigning a new control rewires its handlers
    ''' automatically.
    ''' </summary>
    Friend WithEvents txtTelefono1Busqueda As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents lblTelefono1Busqueda As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents txtNombreBusqueda As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents txtNIFBusqueda As TelviZa.Win.Controls.WiCTextEdit

    Friend WithEvents txtEmail2Ficha As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents BtAvanzada As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents lbTarjeta As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lbPuntos As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents txtTarjeta As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents txtPuntos As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents PnBtFicha As System.Windows.Forms.Panel
    Friend WithEvents BtAceptarF As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtSalirF As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtAnteriorF As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtSiguienteF As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtNuevoF As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtEditarF As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtLista As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtBuscarF As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents PnBtEditar As System.Windows.Forms.Panel
    Friend WithEvents BtAceptarE As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtCancelarE As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents PopupContainerGrid As DevExpress.XtraEditors.PopupContainerControl
    Friend WithEvents ckRefresco As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ckOrdenar As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ckGridFoco As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents cbGridSizeLin As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lbLineas As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ckGridBoldLin As DevExpress.XtraEditors.CheckButton
    Friend WithEvents FEGridLin As DevExpress.XtraEditors.FontEdit
    Friend WithEvents BtGridSalir As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents BtGridAceptar As TelviZa.Win.Controls.WiCPanelButton
    Friend WithEvents cbGridSizeCab As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lbCabecera As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ckGridBoldCab As DevExpress.XtraEditors.CheckButton
    Friend WithEvents FEGridCab As DevExpress.XtraEditors.FontEdit
    Friend WithEvents PopupEditGrid As DevExpress.XtraEditors.PopupContainerEdit
    Friend WithEvents HPConfAvClientes As DevExpress.XtraEditors.HyperLinkEdit
    Friend WithEvents lbWS As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PiWS As DevExpress.XtraEditors.PictureEdit
    ''' <summary>
    ''' The short type name resolves through the TelviZa.Win.Controls import. It is the same type as
    ''' the fully qualified WiCPanelButton declarations above, so moving or removing that import
    ''' breaks these lines.
    ''' </summary>
    Friend WithEvents pnbRePag As WiCPanelButton
    ''' <summary>
    ''' The pair of page buttons uses the short WiCPanelButton name, as the comment above explains.
    ''' </summary>
    Friend WithEvents pnbAvPag As WiCPanelButton
    Friend WithEvents ckGridAceptar As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lbCPFicha As WiCLabel
    Friend WithEvents PiTel1 As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents PiTelfPuntos As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents PiTel2 As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents lbWS1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PiWS1 As DevExpress.XtraEditors.PictureEdit

    ''' <summary>
    ''' These declarations also rely on the TelviZa.Win.Controls import for WiCLabel, WiCTextEdit and
    ''' WiCPanelButton. DevExpress types are always written out in full.
    ''' </summary>
    Friend WithEvents lbTipo As WiCLabel
    Friend WithEvents cbTipo As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lbApellidos As WiCLabel
    Friend WithEvents txtPuerta As WiCTextEdit
    Friend WithEvents lbPuerta As WiCLabel
    Friend WithEvents txtNumero As WiCTextEdit
    Friend WithEvents lbNumero As WiCLabel
    Friend WithEvents txtApellidos As WiCTextEdit
    Friend WithEvents lbImportePuntos As WiCLabel
    Friend WithEvents btGenerarTarjeta As WiCPanelButton
    Friend WithEvents txtAsociadoBusqueda As WiCTextEdit

    Friend WithEvents lbAsociadoBusqueda As WiCLabel
    ''' <summary>
    ''' The tab control and its two pages are separate fields, so code can reach a page directly
    ''' without going through the control's page collection.
    ''' </summary>
    Friend WithEvents TBClientes As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents tbGeneral As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tbExtras As DevExpress.XtraTab.XtraTabPage
    ''' <summary>
    ''' Friend makes each of these labels reachable from any code in the same assembly, so renaming
    ''' or removing one means checking users outside this class as well.
    ''' </summary>
    Friend WithEvents lbFecha1 As WiCLabel
    Friend WithEvents lbObs2 As WiCLabel
    Friend WithEvents lbObs3 As WiCLabel
    Friend WithEvents lbObs1 As WiCLabel
    Friend WithEvents lbNum3 As WiCLabel
    Friend WithEvents lbNum2 As WiCLabel
    Friend WithEvents lbNum1 As WiCLabel
    ''' <summary>
    ''' This last label keeps the same WiCLabel type and access as the ones above it; adding more
    ''' labels follows the same pattern of Friend WithEvents fields.
    ''' </summary>
    Friend WithEvents lbNombreex2 As WiCLabel

End Class
