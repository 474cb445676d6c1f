' Runs SQL text against SQL Server through one shared connection built from the ConnectionParams
' values. VGCnn creates and opens that connection on first use and reopens it when closed, and
' every execute method gets its connection from it. Queries return a copied DataTable or a scalar;
' errors are caught and shown in a message box rather than raised. CerrarConexion clears the pools
' and drops the shared connection, so the next call builds a new one.
Imports System.Data.SqlClient

Public Class VGSQL

    Private Shared oConexion As SqlConnection


    Private Shared Function VGCreateConnection() As SqlConnection

        ' The connection string is read only when the connection is created, so later changes to
        ' ConnectionParams apply only after CerrarConexion discards the current connection.
        Dim cnn As New SqlClient.SqlConnection(ConnectionStrings)
        cnn.Open()

        Return cnn

    End Function

    Private Shared Function ConnectionStrings() As String

        Dim sConn As String

        sConn = "Initial Catalog=" & ConnectionParams.Database & ";" & _
                "Data Source=" & ConnectionParams.Server & ";" & _
                "User Id=" & ConnectionParams.User & ";" & _
                "Pwd=" & ConnectionParams.Pwd & ";"

        Return sConn

    End Function

    Public Shared Function VGCnn() As SqlConnection

        ' An existing connection is reopened only when its state is Closed; any other state is
        ' returned unchanged.
        If oConexion Is Nothing Then
            oConexion = VGCreateConnection()
        Else
            If oConexion.State = ConnectionState.Closed Then
                oConexion.Open()
            End If
        End If

        Return oConexion

    End Function

    Public Shared Function ExecuteSQL2DT(ByVal strSQL As String, Optional ByVal bIsProcedure As Boolean = False, Optional ByVal bMostrarMsg As Boolean = True) As DataTable

        Try

            Dim oDT As New DataTable
            Dim oCmd As New SqlClient.SqlCommand(strSQL, VGCnn())
            oCmd.CommandTimeout = 180
            Dim Adp As New SqlClient.SqlDataAdapter(oCmd)
            Adp.Fill(oDT)
            ExecuteSQL2DT = oDT.Copy
            Adp.Dispose()

        Catch ex As Exception
            If bMostrarMsg Then
                MsgBox("Error ExecuteSQL2DT: " & ex.Message & " QUERY: " & strSQL)
            End If
            ' Callers must check for Nothing before reading rows, because a failed query returns
            ' Nothing rather than raising.
            ExecuteSQL2DT = Nothing
        End Try

    End Function


    Public Shared Function ExecuteSQL(ByVal sQuery As String, Optional ByVal bIsProcedure As Boolean = False, Optional ByVal bMostrarMsg As Boolean = True)

        Dim oCmd As SqlCommand, oCmd2, sSQL As String
        ' The return value is always an empty string; when bMostrarMsg is true, failures are
        ' reported only through the message box.
        ExecuteSQL = ""
        oCmd2 = ""
        Try
            oCmd = New SqlCommand(sQuery, VGCnn)
            oCmd.ExecuteNonQuery()
            oCmd.Dispose()
        Catch ex As Exception
            If bMostrarMsg Then
                MsgBox("Error ExecuteSQL: " & ex.Message & " QUERY: " & sQuery)
            End If
        End Try

    End Function

    Public Shared Sub ExecuteSQL(ByVal sQuery As String, ByVal param1 As SqlClient.SqlParameter)

        Try
            Dim oCmd As New SqlCommand(sQuery, VGCnn)
            oCmd.CommandTimeout = 120
            ' When param1 is Nothing, the statement runs without parameters; this overload always
            ' shows errors.
            If Not param1 Is Nothing Then
                oCmd.Parameters.Add(param1)
            End If
            oCmd.ExecuteNonQuery()
            oCmd.Dispose()
        Catch ex As Exception
            MsgBox("Error ExecuteSQL: " & ex.Message & " QUERY: " & sQuery)
        End Try

    End Sub

    Public Shared Function ExecuteSQLScalar(ByVal sQuery As String, Optional ByVal bMostrarMsg As Boolean = True)

        Dim oCmd As SqlCommand, oCmd2, sSQL As String
        ' Setting the result first means a failed query returns an empty string instead of
        ' raising.
        ExecuteSQLScalar = ""
        oCmd2 = ""
        Try
            oCmd = New SqlCommand(sQuery, VGCnn)
            ExecuteSQLScalar = oCmd.ExecuteScalar()
            oCmd.Dispose()
        Catch ex As Exception
            If bMostrarMsg Then
                MsgBox("Error ExecuteSQLScalar: " & ex.Message & " QUERY: " & sQuery)
            End If
        End Try

    End Function

    Public Shared Sub CerrarConexion()

        Try
            ' Any exception here is swallowed, including the one when oConexion is already
            ' Nothing, so a repeated call only clears the pools again.
            SqlClient.SqlConnection.ClearAllPools()
            oConexion.Close()
            oConexion = Nothing
        Catch ex As Exception

        End Try

    End Sub

End Class
