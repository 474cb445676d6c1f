' Declares part of a Windows form with fields for a SQL Server connection string, its connection
' object and two Boolean flags.
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports CrystalDecisions.Shared
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmEliminarDatos
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

#Region "Declaraciones"
    Dim strConnectionString As String
    Dim MiConexion As SqlClient.SqlConnection

    ''' <summary>
    ''' Both Boolean fields start as False when the form is created.
    ''' </summary>
    Dim blnProcesando As Boolean
    Dim blnParar As Boolean
#End Region

End Class
