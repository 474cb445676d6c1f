' Gives the application one shared SQL Server connection and helpers that run SQL text on it.
' VGCnn opens the connection lazily from the BaseDeDatosSQL settings and reopens it when closed.
' Each Execute method builds a command on that connection and joins it to Transaction when that
' field is set. Errors never leave the Execute methods: they return Nothing and put the exception
' message in sMostrarMsg. CerrarConexion drops the connection so the next VGCnn call builds a new
' one.
Imports System.Data.SqlClient
Imports CynoRex.Helpers
Public Class VGSQL

    '
    'Manera de acceder a la base de datos por Aplicaciones 
    'SQL
    '
    Private Shared oConexion As SqlConnection
    Private Shared Transaction As SqlTransaction
    Private Shared Function VGCreateConnection() As SqlConnection

        Dim ogConexion As SqlConnection
        ogConexion = New SqlConnection(ConnectionStrings)

        ogConexion.Open()
        VGCreateConnection = ogConexion
    End Function
    Private Shared Function ConnectionStrings() As String
        ConnectionStrings = "Initial Catalog=" + BaseDeDatosSQL.Database + ";" & _
                                   "Data Source=" + BaseDeDatosSQL.Server + ";" & _
                                   "User Id=" + BaseDeDatosSQL.User + ";" & _
                                   "Pwd=" + BaseDeDatosSQL.Pwd + ";"
    End Function
    ''' <summary>
    ''' Returns the shared connection, creating it on first use and reopening it if closed; a
    ''' connection in any other state is returned as is.
    ''' </summary>
    Public Shared Function VGCnn() As SqlConnection

        If oConexion Is Nothing Then
            oConexion = VGCreateConnection()

        ElseIf oConexion.State = ConnectionState.Closed Then
            oConexion.Open()
        End If

        VGCnn = oConexion

    End Function
    Public Shared Function ExecuteSQL2DT(ByVal strSQL As String, Optional ByRef sMostrarMsg As String = "") As DataTable

        Try
            Dim dt As New DataTable
            Dim oCommand As SqlCommand
            oCommand = New SqlCommand(strSQL, VGCnn)
            oCommand.CommandTimeout = 180
            If Transaction IsNot Nothing Then oCommand.Transaction = Transaction
            Dim adapter As New SqlDataAdapter(oCommand)
            adapter.Fill(dt)
            ' The caller gets a copy of the filled table; on failure it gets Nothing, and
            ' sMostrarMsg is written only then.
            ExecuteSQL2DT = dt.Copy
            adapter.Dispose()

        Catch ex As Exception

            sMostrarMsg = ex.Message
            ExecuteSQL2DT = Nothing
        End Try

    End Function
    Public Shared Function ExecuteSQL(ByVal sQuery As String, ByRef sMostrarMsg As String) As Object

        Dim oCommand As SqlCommand
        Dim sDefable As String = ""
        ' An empty string marks success and Nothing marks failure, which is how callers tell the
        ' two apart; affected rows are not reported.
        ExecuteSQL = ""
        Try

            oCommand = New SqlCommand(sQuery, VGCnn)
            If Transaction IsNot Nothing Then oCommand.Transaction = Transaction
            oCommand.ExecuteNonQuery()
            oCommand.Dispose()

        Catch ex As Exception
            sMostrarMsg = ex.Message
            ExecuteSQL = Nothing
        End Try

    End Function
    'Se usa al hacer un count(), ya sea para obtener el codigo que viene.
    Public Shared Function ExecuteSQLScalar(ByVal sQuery As String, ByRef sMostrarMsg As String) As Object
        Dim oCommand As SqlCommand
        Dim sDefable As String = ""
        ExecuteSQLScalar = ""
        Try

            oCommand = New SqlCommand(sQuery, VGCnn)
            If Transaction IsNot Nothing Then oCommand.Transaction = Transaction
            ' SET ARITHABORT ON runs first on the same command; the option holds for the
            ' connection's session, so it is in effect when the query runs next.
            oCommand.CommandText = "SET ARITHABORT ON"
            oCommand.ExecuteNonQuery()

            oCommand.CommandText = sQuery
            ExecuteSQLScalar = oCommand.ExecuteScalar()
            oCommand.Dispose()

        Catch ex As Exception

            sMostrarMsg = ex.Message
            ExecuteSQLScalar = Nothing
        End Try

    End Function

    Public Shared Sub CerrarConexion()
        Try

            ' Clears every pool before closing; if no connection exists yet, the exception is
            ' swallowed, so a repeated call has no visible effect.
            SqlConnection.ClearAllPools()
            oConexion.Close()
            oConexion = Nothing
        Catch ex As Exception

        End Try
    End Sub
End Class
