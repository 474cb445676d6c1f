' Declares the controls of a Windows Forms configuration window and handles the window's disposal.
' The window holds date pickers, numeric spinners, check boxes, labels, an email text box, and a
' tab page with a grid and buttons. The constructor builds all of these through
' InitializeComponent before anything else runs. Dispose releases the component container and then
' the form itself.
Imports System.Data.SqlClient

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmConfigurarAgent
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally guarantees the base form is disposed even if disposing the component
        ' container throws.
        Try
            ' When disposing is False, the call comes from finalization and managed objects must
            ' not be touched. The container can also be Nothing when no non-visual component was
            ' ever added, so the check avoids a null reference.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base call releases the form's window handle and its child controls, so it must
            ' run on every path.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods in the class attach to these controls with Handles clauses. Friend
    ''' makes them reachable from other code in the same assembly. Each field stays Nothing until
    ''' InitializeComponent assigns it.
    ''' </summary>
    Friend WithEvents DTChequeValor As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTCheque As System.Windows.Forms.DateTimePicker
    Friend WithEvents UDPuntosMin As System.Windows.Forms.NumericUpDown
    Friend WithEvents UDGenerarCheque As System.Windows.Forms.NumericUpDown
    Friend WithEvents UDCheque As System.Windows.Forms.NumericUpDown
    Friend WithEvents UDPuntos As System.Windows.Forms.NumericUpDown
    Friend WithEvents ckCheque As System.Windows.Forms.CheckBox
    Friend WithEvents ckActPuntos As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lb26 As System.Windows.Forms.Label
    Friend WithEvents lb25 As System.Windows.Forms.Label
    Friend WithEvents lb24 As System.Windows.Forms.Label
    Friend WithEvents lb23 As System.Windows.Forms.Label
    Friend WithEvents lb27 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lb28 As System.Windows.Forms.Label
    Friend WithEvents btDoc As System.Windows.Forms.Button
    Friend WithEvents UDLogs As System.Windows.Forms.NumericUpDown
    Friend WithEvents lb29 As System.Windows.Forms.Label
    Friend WithEvents ckEliminarLogs As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents lbEmail As System.Windows.Forms.Label
    Friend WithEvents TbCopias As System.Windows.Forms.TabPage
    ''' <summary>
    ''' The column fields declared after this grid are kept so that code can refer to individual
    ''' columns by name rather than by index.
    ''' </summary>
    Friend WithEvents GVCopias As System.Windows.Forms.DataGridView
    Friend WithEvents BtEliminarCopia As System.Windows.Forms.Button
    Friend WithEvents BtEditarCopia As System.Windows.Forms.Button
    Friend WithEvents BtNuevaCopia As System.Windows.Forms.Button
    Friend WithEvents Posicion As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Ubicacion As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NombreCopia As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Tablas As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Imagenes As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents UDSincro As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents UDCinta As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents ckEliminarErroresSincronizacion As System.Windows.Forms.CheckBox
    Friend WithEvents ckEliminarCintaControl As System.Windows.Forms.CheckBox
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewCheckBoxColumn1 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Flag As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Cierre As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Parametros As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents UDEliminacionRegistros As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents ckEliminarEliminacionRegistros As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Starts as False for every new instance of the form. Because it is Private, only code inside
    ''' this class can change it.
    ''' </summary>
    Private bEliminarImagenes As Boolean = False

    ''' <summary>
    ''' InitializeComponent must run first, because every control field is Nothing until it creates
    ''' and places them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
