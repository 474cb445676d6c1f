' Declares a Windows Forms window made of buttons, check boxes, list views, two data grids, a
' progress bar and labels, together with the state it keeps: user and group collections, two
' collections for deleted codes, many boolean flags, and a SQL connection, data adapter and table.
' A SQL transaction field starts unset. Dispose releases the component container before the base
' form's own cleanup. The constructor runs InitializeComponent, so the controls exist before any
' other member uses them.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSeguretat
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally makes sure the base form is still disposed even if releasing the container
        ' throws; when disposing is False, the container is left alone.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind handlers to these controls, and assigning a new control
    ''' to a field moves those handlers to it.
    ''' </summary>
    Friend WithEvents btSalir As System.Windows.Forms.Button
    Friend WithEvents btGrabar As System.Windows.Forms.Button
    Friend WithEvents CheckBoxExpandirPermisosUsuario As System.Windows.Forms.CheckBox
    Friend WithEvents btCopiar As System.Windows.Forms.Button
    Friend WithEvents btNuevo As System.Windows.Forms.Button
    Friend WithEvents btEliminar As System.Windows.Forms.Button
    Friend WithEvents ListUsuarios As System.Windows.Forms.ListView
    Friend WithEvents CheckBoxExpandirPermisosGrupo As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LabelUsuarioDe As System.Windows.Forms.Label
    Friend WithEvents ListUsuariosGrupo As System.Windows.Forms.ListView
    Friend WithEvents ListGrupos As System.Windows.Forms.ListView
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents CheckBoxActivarSeguretat As System.Windows.Forms.CheckBox
    Friend WithEvents ListaEmpresas As System.Windows.Forms.ListView
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LabelEmpresaOrigen As System.Windows.Forms.Label
    Friend WithEvents LabelEmpresa As System.Windows.Forms.Label
    Friend WithEvents btTraspasarSeguridad As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents LabelInfo As System.Windows.Forms.Label
    Friend WithEvents GridControlPermisosUsuario As System.Windows.Forms.DataGridView
    Friend WithEvents GridControlPermisosGrupo As System.Windows.Forms.DataGridView

    ''' <summary>
    ''' These are public, so callers can set them before showing the form; gModoTS starts as False.
    ''' </summary>
    Public lId As Integer
    Public gModoTS As Boolean = False
    '********************* DECLARACIONS GENERALS *********************
    Private GrupsAplicacio As cGrups
    Private Grup As cGrup
    Private UsuarisAplicacio As cUsuaris
    Private Usuari As CUsuari
    Private CodisUsuarisEsborrats As Collection
    Private CodisGrupsEsborrats As Collection
    Private SeguretatActivada As Boolean

    'Per als Datagrids
    Private bPrimeraCarrega As Boolean
    Private bPrimerDisplay As Boolean
    Private bChkCarregarSistemaSeguretat As Boolean
    Private RefrescarPermisosUsuariEnSSTab As Boolean
    Private bEmpresesCarregades As Boolean

    Private bUpdatando As Boolean
    Private bModificado As Boolean

    ''' <summary>
    ''' At class level, Dim is private like the fields around it, and the flag starts False.
    ''' </summary>
    Dim bErrorInicializar As Boolean = False
    Private bBuscadora As Boolean
    Private strConnectionString As String
    Private MiConexion As SqlClient.SqlConnection
    ''' <summary>
    ''' The adapter and table are created along with the form, so they are never Nothing, even
    ''' before any query runs.
    ''' </summary>
    Private daUsuario As New SqlClient.SqlDataAdapter
    Private dtUsuario As New DataTable

    Private sSql As String, sStr As String
    Private blnParar As Boolean
    Private blnProcesando As Boolean
    ''' <summary>
    ''' This starts as Nothing until a transaction is begun, so code using it has to allow for
    ''' Nothing.
    ''' </summary>
    Private TransactionTraspaso As SqlClient.SqlTransaction = Nothing

    Private daAuditoria As System.Data.SqlClient.SqlDataAdapter
    ''' <summary>
    ''' Unlike the adapter above it, this table is public, so code outside the form can read or
    ''' replace it. It is Nothing until assigned.
    ''' </summary>
    Public taAuditoria As DataTable

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
