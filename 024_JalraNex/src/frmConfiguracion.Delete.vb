' Deletes one configuration row from TpvArticulosConfiguracion, matched on a DataRow's article
' code and section, through whichever SQL Server provider the application is set to use.
Imports VB = Microsoft.VisualBasic
Imports CynoRex.Win.Controls
Imports CynoRex.Helpers
Imports System.Web.Services.Protocols
Imports System.Windows.Forms
Imports DevExpress.XtraEditors


' ///////////////////////////////////////////////////////////////////////////////
Partial Public Class frmConfiguracion
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Removes every stored row matching dr's CodigoDeArticulo and SeccionId; when none match,
    ''' nothing changes. The shared connection must already be open.
    ''' </summary>
    Private Sub Delete(ByVal dr As DataRow)

        ' DbCommand because the command is either SqlCommand or SqlCeCommand.
        Dim sqlcmd As Common.DbCommand
        ' The flag picks the command class, which must match the type of Aplicacion.oConexion.
        If Not Aplicacion.blnSQLCompac Then
            sqlcmd = New SqlClient.SqlCommand("DELETE FROM TpvArticulosConfiguracion WHERE CodigoDeArticulo = @Articulo AND SeccionId=@Seccion", Aplicacion.oConexion)
        Else
            sqlcmd = New SqlServerCe.SqlCeCommand("DELETE FROM TpvArticulosConfiguracion WHERE CodigoDeArticulo = @Articulo AND SeccionId=@Seccion", Aplicacion.oConexion)
        End If
        sqlcmd.Parameters.Add("@Articulo", SqlDbType.NVarChar, 31)
        sqlcmd.Parameters.Add("@Seccion", SqlDbType.NVarChar, 50)

        ' Values are read from the DataRow columns with the same names.
        sqlcmd.Parameters("@Articulo").Value = dr("CodigoDeArticulo")
        sqlcmd.Parameters("@Seccion").Value = dr("SeccionId")

        ' Finally disposes the command even when the delete throws, and the exception still
        ' reaches the caller.
        Try
            sqlcmd.ExecuteNonQuery()
        Finally
            sqlcmd.Dispose()
        End Try

    End Sub

End Class
