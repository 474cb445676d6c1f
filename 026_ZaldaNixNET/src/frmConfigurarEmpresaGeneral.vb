' Declares a Windows Forms form: its controls, and the connection, adapter, table and flag fields
' that its methods share. The constructor only calls InitializeComponent. Dispose frees the
' component container first, then the base form.
Imports System.Data.SqlClient
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmConfigurarEmpresaGeneral
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents control fields stay Nothing until something assigns them, so controls must not be
    ''' used before InitializeComponent has run.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if disposing the container throws.
        Try
            ' When disposing is False, the call comes from the finalizer and managed objects must
            ' not be touched; components is Nothing when no component was added to it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base Form.Dispose releases the window handle and the child controls.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses attach to these controls; assigning a new object to a field
    ''' moves its handlers to that object.
    ''' </summary>
    Friend WithEvents ud01 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Bt03 As System.Windows.Forms.Button
    Friend WithEvents piLupa19 As System.Windows.Forms.PictureBox
    Friend WithEvents piLupa17 As System.Windows.Forms.PictureBox
    Friend WithEvents piLupa15 As System.Windows.Forms.PictureBox
    Friend WithEvents txt20 As System.Windows.Forms.TextBox
    Friend WithEvents txt18 As System.Windows.Forms.TextBox
    Friend WithEvents txt16 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents piLupa23 As System.Windows.Forms.PictureBox
    Friend WithEvents txt24 As System.Windows.Forms.TextBox
    Friend WithEvents txt23 As System.Windows.Forms.TextBox
    Friend WithEvents piLupa21 As System.Windows.Forms.PictureBox
    Friend WithEvents txt22 As System.Windows.Forms.TextBox
    Friend WithEvents ck05 As System.Windows.Forms.CheckBox
    Friend WithEvents ck04 As System.Windows.Forms.CheckBox
    Friend WithEvents ck03 As System.Windows.Forms.CheckBox
    Friend WithEvents ck06 As System.Windows.Forms.CheckBox
    Friend WithEvents ck02 As System.Windows.Forms.CheckBox
    Friend WithEvents ck01 As System.Windows.Forms.CheckBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents ck07 As System.Windows.Forms.CheckBox
    Friend WithEvents piLupa27 As System.Windows.Forms.PictureBox
    Friend WithEvents txt28 As System.Windows.Forms.TextBox
    Friend WithEvents txt27 As System.Windows.Forms.TextBox
    Friend WithEvents piLupa25 As System.Windows.Forms.PictureBox
    Friend WithEvents txt26 As System.Windows.Forms.TextBox
    Friend WithEvents txt25 As System.Windows.Forms.TextBox
    Friend WithEvents lb2 As System.Windows.Forms.Label
    Friend WithEvents Line2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents OpJuridica As System.Windows.Forms.RadioButton
    Friend WithEvents OpFisica As System.Windows.Forms.RadioButton

    ''' <summary>
    ''' Dim fields at class level are Private and hold per-instance state shared by every method of
    ''' this class.
    ''' </summary>
    Dim strConnectionString As String
    Dim MiConexion As Data.SqlClient.SqlConnection
    Dim daEmpresa As SqlDataAdapter
    Dim taEmpresa As DataTable
    Dim sSql As String
    Dim sStr As String
    ''' <summary>
    ''' Both flags start False, as Boolean fields default to False.
    ''' </summary>
    Dim bBuscadora As Boolean
    Dim bModificado As Boolean
    Dim iEjercicioActual As Integer


    Dim daAuditoria As SqlDataAdapter
    ''' <summary>
    ''' Unlike the Private fields above, taAuditoria is Public, so other classes can read or replace
    ''' this table.
    ''' </summary>
    Public taAuditoria As DataTable

End Class
