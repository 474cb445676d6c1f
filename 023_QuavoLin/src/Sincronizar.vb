Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

''' <summary>
''' The till's synchronisation functions (its communications class) under the name the service
''' calls them, and the watermark that the service keeps per store.
''' </summary>
Public Class Sincronizar
    Inherits CynoRex.TPV.Net.ServicioComunicaciones

    ''' <summary>
    ''' Saves the date of the last central change applied to the store.
    ''' </summary>
    Public Shared Sub SincronizacionOK(ByVal iTienda As Integer, ByVal sFecha As String)
        Dim sSQL As String = "UPDATE Tiendas SET FechaUltimaIncorporacion=@Fecha WHERE NumeroDeTienda=@Tienda"
        If Aplicacion.blnSQLCompact Then
            Aplicacion.ExecuteSQL(sSQL, New SqlCeParameter() {New SqlCeParameter("@Fecha", CDate(sFecha)), New SqlCeParameter("@Tienda", iTienda)})
        Else
            Aplicacion.ExecuteSQL(sSQL, New SqlParameter() {New SqlParameter("@Fecha", CDate(sFecha)), New SqlParameter("@Tienda", iTienda)})
        End If
    End Sub
End Class
