' Declares the state for a DevExpress XtraForm: public shared strings and flags that any code can
' set before or while the form exists, per-instance working fields, and designer controls held
' WithEvents. The constructor builds the controls through InitializeComponent. Dispose releases
' the designer's component container before handing off to the base form.
Imports CargaImagenes.CBaseDatos
Imports System.IO
Imports TelviZa.CLNegocio
Imports TelviZa.CInterfaz
Imports TelviZa.CArticulos
Imports TelviZa.CSQL.MetodosSQL
Imports TelviZa.CSQL.ConexBD
Imports TelviZa.Win.Controls.Utils
Imports TelviZa.CAplicacion
Imports DevExpress.Utils
Imports TelviZa.CMarketing
Imports TelviZa.CComponentes.VistaDatos
Imports TelviZa.CComponentes
Imports TelviZa.Win.Controls

Imports TelviZa.CGeneral
Imports TelviZa.Win.Controls.General

Partial Public Class frmPrincipal
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Shared fields hold one copy for the whole class, so a value assigned before a form is
    ''' created is seen by every instance; each string starts as an empty string rather than
    ''' Nothing.
    ''' </summary>
    Public Shared sArgBase As String = ""

    Public Shared sArgServidor As String = ""
    Public Shared sArgUsuario As String = ""
    Public Shared sArgPWD As String = ""
    Public Shared sArgTabla As String = ""
    Public Shared sArgCampo As String = ""

    ''' <summary>
    ''' Left unassigned, so it is Nothing until code sets it, and any use before that raises a null
    ''' reference.
    ''' </summary>
    Dim oDtt As DataTable
    Dim strConnection As String = ""
    Dim strSQL As String = ""
    Dim blnProcesar As Boolean

    Dim oSQLDa As Object
    Dim blnCargando As Boolean = False
    Dim bParar As Boolean = False
    Dim sRuta As String

    Dim slog As StreamWriter
    ''' <summary>
    ''' Shared flags default to False and keep whatever value was last set for all instances of the
    ''' form.
    ''' </summary>
    Public Shared blnSQLCompac As Boolean = False
    Public Shared blnEntradaPorArgumentosBloquear As Boolean = False

    Dim bPKNumerico As Boolean
    Dim XELocalizer As XtraEditorsLocalizer
    Dim bActivadasTallasYColores As Boolean
    ''' <summary>
    ''' Field initializers run inside the constructor before InitializeComponent, so this search
    ''' form is created each time a frmPrincipal is created, whether or not it is shown.
    ''' </summary>
    Dim ofrmArticulos As New frmBuscadoraArticulos

    Dim strResolucion1 As String
    Dim strResolucion2 As String
    Dim strResolucion3 As String

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses attach to these controls, and assigning a new control to a
    ''' field moves those handlers from the old control to the new one.
    ''' </summary>
    Friend WithEvents PnExtension As DevExpress.XtraEditors.GroupControl
    Friend WithEvents cboExtension As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lblExtension As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents WiCLabel8 As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents pBar As DevExpress.XtraEditors.ProgressBarControl
    Friend WithEvents TbImportar As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents TbExportar As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents Tab As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents cbCamposImagen As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbCampos As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbTablas As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbBases As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents PnRuta As DevExpress.XtraEditors.GroupControl
    Friend WithEvents cbRuta As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents WiCLabel7 As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents WiCLabel1 As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents WiCLabel2 As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents WiCLabel5 As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents WiCLabel6 As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents lblUsuario As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents cbServidor As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents PnResolucion As DevExpress.XtraEditors.GroupControl
    Friend WithEvents Op1 As System.Windows.Forms.RadioButton
    Friend WithEvents Op2 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents WiCLabel3 As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents WiCLabel4 As TelviZa.Win.Controls.WiCLabel
    Friend WithEvents cboExtension1 As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents txtDirectorio As TelviZa.Win.Controls.WiCButtonEdit
    Friend WithEvents txtDirectorio1 As TelviZa.Win.Controls.WiCButtonEdit
    Friend WithEvents txtUsuario As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents txtPassword As TelviZa.Win.Controls.WiCTextEdit
    Friend WithEvents btnCargarDatos As TelviZa.Win.Controls.WiCPanelButton

    ''' <summary>
    ''' InitializeComponent must run here, because until it does every WithEvents control field is
    ''' still Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The disposing flag is False on the finalizer path, where managed components must not be
        ' touched, and components stays Nothing if the designer never needed a container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call still runs on both paths, so the form's own handle and child controls are
        ' always released.
        MyBase.Dispose(disposing)
    End Sub

End Class
