' Wraps one shared SQL Server Compact connection, built from the BaseDeDatosSQLCompact database
' path and password, and runs SQL text on it. VGCnn creates or reopens that connection. Each
' Execute method builds a command on it, joins it to TransactionCE when that public field is set,
' and disposes the command afterwards. The Execute methods reset sMostrarMsg to empty on entry,
' catch every error, return Nothing and put the message there. CerrarConexion closes and drops the
' connection.
Imports System.Data.SqlServerCe
Imports CynoRex.Helpers
Public Class VGSQLCOMPACT

    '-----------------------------------------------------------------------------------------------------------------
    'Creamos una instancia de la base de SQL compact
    '------------------------------------------------------------------------------------------------------------------
    Public Shared oConexionCE As SqlCeConnection

    ''' <summary>
    ''' Public so callers can start a transaction and have every following Execute call join it; it
    ''' stays Nothing otherwise.
    ''' </summary>
    Public Shared TransactionCE As SqlCeTransaction = Nothing

    Private Shared Function VGCreateConnectionCE() As System.Data.SqlServerCe.SqlCeConnection
        Dim ogConexion As System.Data.SqlServerCe.SqlCeConnection

        ogConexion = New System.Data.SqlServerCe.SqlCeConnection(ConnectionStringsCE)

        ogConexion.Open()
        VGCreateConnectionCE = ogConexion
    End Function


    Public Shared Function ConnectionStringsCE() As String

        ConnectionStringsCE = "Data Source=" + BaseDeDatosSQLCompact.Database

        '------------------------------------------------------------------------------------------------------------------
        ConnectionStringsCE = ConnectionStringsCE + "; Max Database Size =4091; Max Buffer Size = 1024;LCID=1033; Password =" + BaseDeDatosSQLCompact.Pwd
    End Function

    'Coneccion a la Base de Datos
    Public Shared Function VGCnn() As System.Data.SqlServerCe.SqlCeConnection
        ' Creates the connection on first use and reopens it if closed; any other state is
        ' returned unchanged.
        If oConexionCE Is Nothing Then
            oConexionCE = VGCreateConnectionCE()

        ElseIf oConexionCE.State = ConnectionState.Closed Then
            oConexionCE.Open()
        End If

        VGCnn = oConexionCE

    End Function

    Public Shared Function ExecuteSQL2DT(ByVal strSQL As String, Optional ByRef sMostrarMsg As String = "") As DataTable
        sMostrarMsg = ""
        Try
            Dim dt As New DataTable
            Dim oCommand As SqlCeCommand
            oCommand = New SqlCeCommand(strSQL, VGCnn)
            Try
                ' If attaching the transaction throws, the field is cleared, and this command and
                ' every later one run outside any transaction.
                If TransactionCE Is Nothing = False Then oCommand.Transaction = TransactionCE
            Catch ex As Exception
                TransactionCE = Nothing
            End Try
            Dim adapter As New SqlCeDataAdapter(oCommand)
            ' The inner Finally disposes adapter and command even when Fill throws; the exception
            ' then reaches the outer Catch.
            Try
                adapter.Fill(dt)
                ExecuteSQL2DT = dt.Copy
            Finally
                adapter.Dispose()
                oCommand.Dispose()
            End Try

        Catch ex As Exception
            sMostrarMsg = ex.Message
            ExecuteSQL2DT = Nothing
        End Try
    End Function
    Public Shared Function ExecuteSQL(ByVal sQuery As String, Optional ByRef sMostrarMsg As String = "", Optional ByRef iFilasAfectadas As Integer = 0, Optional ByVal parametros As SqlCeParameter() = Nothing) As Object
        Dim oCommand As SqlCeCommand = Nothing
        Dim sDefable As String = ""
        ' An empty string marks success and Nothing marks failure. iFilasAfectadas is set only on
        ' success: an UPDATE touching 3 rows sets it to 3, while a failure leaves the caller's
        ' value untouched.
        ExecuteSQL = ""
        sMostrarMsg = ""
        Try
            oCommand = New SqlCeCommand(sQuery, VGCnn)

            Try
                If TransactionCE Is Nothing = False Then oCommand.Transaction = TransactionCE
            Catch ex As Exception
                TransactionCE = Nothing
            End Try

            '-------------------------------------------------------------------------------------------------
            If Not parametros Is Nothing Then
                ' Each supplied parameter is attached in array order; passing Nothing runs the
                ' text without parameters.
                For i As Integer = 0 To parametros.Length - 1
                    oCommand.Parameters.Add(parametros(i))
                Next
            End If
            '-------------------------------------------------------------------------------------------------

            iFilasAfectadas = oCommand.ExecuteNonQuery()

        Catch ex As Exception
            sMostrarMsg = ex.Message
            ExecuteSQL = Nothing
        Finally
            If oCommand IsNot Nothing Then oCommand.Dispose()
        End Try
    End Function
    '
    'Se usa al hacer un count(), ya sea para obtener el codigo que viene.
    '
    Public Shared Function ExecuteSQLScalar(ByVal sQuery As String, Optional ByRef sMostrarMsg As String = "") As Object
        Dim oCommand As SqlCeCommand = Nothing
        Dim sDefable As String = ""
        ExecuteSQLScalar = ""
        sMostrarMsg = ""
        Try

            oCommand = New SqlCeCommand(sQuery, VGCnn)

            Try
                If TransactionCE Is Nothing = False Then oCommand.Transaction = TransactionCE
            Catch ex As Exception
                TransactionCE = Nothing
            End Try
            ' Yields the first column of the first row. Nothing means either no rows or an error,
            ' and sMostrarMsg, reset on entry, tells the two apart. No ARITHABORT setting is sent
            ' here, unlike the SQL Server version.
            ExecuteSQLScalar = oCommand.ExecuteScalar()

        Catch ex As Exception
            sMostrarMsg = ex.Message
            ExecuteSQLScalar = Nothing
        Finally
            If oCommand IsNot Nothing Then oCommand.Dispose()
        End Try
    End Function

    Public Shared Sub CerrarConexion()
        Try
            ' Closes without clearing pools; if no connection exists, the exception is swallowed.
            oConexionCE.Close()
            oConexionCE = Nothing

        Catch ex As Exception

        End Try
    End Sub

End Class
