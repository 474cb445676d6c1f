' Runs SQL text against either SQL Server or SQL Server Compact, chosen per call by
' Aplicacion.blnSQLCompac, over a single cached connection per provider that VGCnn hands out. Each
' execute method builds a command on VGCnn and enlists it in the matching shared transaction from
' Aplicacion when one is set. On a first failure it makes one retry. Before that retry the
' connection is dropped through Reconectar only when no transaction is active, so VGCnn opens a
' fresh one; inside a transaction the retry reuses the same connection. The parameter overloads
' pick the provider by parameter type rather than by the flag.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Public Class VGSQL

    ''' <summary>
    ''' Cached connections, shared by all callers: VGCnn creates them lazily, and CerrarConexion
    ''' closes them and resets them to Nothing.
    ''' </summary>
    Private Shared oConexion As SqlConnection
    Private Shared oConexionCE As SqlCeConnection

    ''' <summary>
    ''' Opens the connection immediately, so a bad server or login fails here and reaches the caller
    ''' of VGCnn.
    ''' </summary>
    Private Shared Function VGCreateConnection() As SqlClient.SqlConnection
        Dim cn As New SqlConnection(ConnectionStrings())
        cn.Open()
        Return cn
    End Function

    Private Shared Function VGCreateConnectionCE() As SqlCeConnection
        Dim cn As New SqlCeConnection(ConnectionStringsCE())
        cn.Open()
        Return cn
    End Function

    ''' <summary>
    ''' Builds the string by plain concatenation of the Aplicacion settings, in the order catalog,
    ''' server, user, password.
    ''' </summary>
    Private Shared Function ConnectionStrings() As String
        Dim ConnectionString As String
        ConnectionString = "Initial Catalog=" & Aplicacion.Database _
                            & ";Data Source=" & Aplicacion.Server _
                            & ";User Id=" & Aplicacion.User _
                            & ";Pwd=" & Aplicacion.Pwd & ";"
        Return ConnectionString

    End Function

    ''' <summary>
    ''' In Compact mode Aplicacion.Database is used as the Data Source, the database file, and
    ''' Aplicacion.Pwd as the password.
    ''' </summary>
    Private Shared Function ConnectionStringsCE() As String
        Dim ConnectionString As String
        ConnectionString = "Data Source=" & Aplicacion.Database & ";Max Database Size =4091; Max Buffer Size = 1024; Password =" & Aplicacion.Pwd
        Return ConnectionString
    End Function

    ''' <summary>
    ''' Declared without a return type, so it returns Object, and callers pass it straight into the
    ''' command constructors. Only the Closed state triggers Open. Any other state returns the
    ''' object unchanged, and it is the callers' failure path, through Reconectar, that replaces it.
    ''' </summary>
    Public Shared Function VGCnn()
        If Aplicacion.blnSQLCompac = True Then
            If oConexionCE Is Nothing Then
                oConexionCE = VGCreateConnectionCE()
            Else
                If oConexionCE.State = ConnectionState.Closed Then
                    oConexionCE.Open()
                End If
            End If
            Return oConexionCE
        Else
            If oConexion Is Nothing Then
                oConexion = VGCreateConnection()
            Else
                If oConexion.State = ConnectionState.Closed Then
                    oConexion.Open()
                End If
            End If
            Return oConexion
        End If
    End Function

    ''' <summary>
    ''' Fills a new DataTable from the query and returns a copy of it. On the first failure it
    ''' retries once with a new command and adapter.
    ''' </summary>
    Public Shared Function ExecuteSQL2DT(ByVal strSQL As String, Optional ByVal bIsProcedure As Boolean = False, Optional ByVal bMostrarMsg As Boolean = True) As DataTable
        If Aplicacion.blnSQLCompac = True Then
            Try
                Dim dt As DataTable = New DataTable()
                Dim oCommand As SqlCeCommand = New SqlCeCommand(strSQL, VGCnn)
                Try
                    ' If assigning the transaction throws, the shared Compact transaction is
                    ' cleared, so this call and later ones run outside it.
                    If Not Aplicacion.TransactionCobrarCOMPACT Is Nothing Then
                        oCommand.Transaction = Aplicacion.TransactionCobrarCOMPACT
                    End If
                Catch ex As Exception
                    Aplicacion.TransactionCobrarCOMPACT = Nothing
                End Try
                Dim oDA As SqlCeDataAdapter = New SqlCeDataAdapter(oCommand)
                oDA.Fill(dt)
                ExecuteSQL2DT = dt.Copy()
                oDA.Dispose()
            Catch ex As Exception
                ' The connection is closed only outside a transaction, because closing it would
                ' end the transaction that later commands still expect.
                If Aplicacion.TransactionCobrarCOMPACT Is Nothing Then
                    Reconectar()
                End If
                Dim dt As DataTable = New DataTable()
                Dim oCommand As SqlCeCommand = New SqlCeCommand(strSQL, VGCnn)
                If Not Aplicacion.TransactionCobrarCOMPACT Is Nothing Then
                    oCommand.Transaction = Aplicacion.TransactionCobrarCOMPACT
                End If
                Dim oDA As SqlCeDataAdapter = New SqlCeDataAdapter(oCommand)
                ' This second Fill is outside the inner Try, so a repeated failure propagates to
                ' the caller. The message box and Nothing result cover only the copy.
                oDA.Fill(dt)
                Try
                    ExecuteSQL2DT = dt.Copy()
                Catch ex2 As Exception
                    If bMostrarMsg = True Then
                        MsgBox(ex2.Message & " sSQL -> " & strSQL)
                    End If
                    ExecuteSQL2DT = Nothing
                End Try
                oDA.Dispose()
            End Try
        Else
            Try
                Dim dt As DataTable = New DataTable()
                Dim oCommand As SqlCommand = New SqlCommand(strSQL, VGCnn)
                ' The 180-second timeout applies only to the first attempt. The retry command
                ' below keeps the provider's default timeout.
                oCommand.CommandTimeout = 180
                If Not Aplicacion.TransactionCobrarSQL Is Nothing Then
                    oCommand.Transaction = Aplicacion.TransactionCobrarSQL
                End If
                Dim oDA As SqlDataAdapter = New SqlDataAdapter(oCommand)
                oDA.Fill(dt)
                ExecuteSQL2DT = dt.Copy()
                oDA.Dispose()
            Catch ex As Exception
                If Aplicacion.TransactionCobrarSQL Is Nothing Then
                    Reconectar()
                End If
                Dim dt As DataTable = New DataTable()
                Dim oCommand As SqlCommand = New SqlCommand(strSQL, VGCnn)
                If Not Aplicacion.TransactionCobrarSQL Is Nothing Then
                    oCommand.Transaction = Aplicacion.TransactionCobrarSQL
                End If
                Dim oDA As SqlDataAdapter = New SqlDataAdapter(oCommand)
                oDA.Fill(dt)
                Try
                    ExecuteSQL2DT = dt.Copy()
                Catch ex2 As Exception
                    If bMostrarMsg = True Then
                        MsgBox(ex2.Message & " sSQL -> " & strSQL)
                    End If
                    ExecuteSQL2DT = Nothing
                End Try
                oDA.Dispose()
            End Try
        End If

    End Function


    ''' <summary>
    ''' Returns an empty string on success, or the error message when the second attempt fails. That
    ''' failure is also shown in a message box when bMostrarMsg is True.
    ''' </summary>
    Public Shared Function ExecuteSQL(ByVal sQuery As String, Optional ByVal bIsProcedure As Boolean = False, Optional ByVal bMostrarMsg As Boolean = True)
        Dim strError As String
        If Aplicacion.blnSQLCompac = True Then
            strError = ""
            ' The result starts empty and is replaced by a message only when the retry fails, so
            ' callers can test for an empty string to detect success.
            ExecuteSQL = ""
            Try
                Dim oCommand As SqlCeCommand
                oCommand = New SqlCeCommand(sQuery, VGCnn)
                Try
                    If Not Aplicacion.TransactionCobrarCOMPACT Is Nothing Then
                        oCommand.Transaction = Aplicacion.TransactionCobrarCOMPACT
                    End If
                Catch ex As Exception
                    Aplicacion.TransactionCobrarCOMPACT = Nothing
                End Try
                oCommand.ExecuteNonQuery()
                oCommand.Dispose()
            Catch ex As Exception
                If Aplicacion.TransactionCobrarCOMPACT Is Nothing Then
                    Reconectar()
                End If
                Dim oCommand As SqlCeCommand
                oCommand = New SqlCeCommand(sQuery, VGCnn)
                If Not Aplicacion.TransactionCobrarCOMPACT Is Nothing Then
                    oCommand.Transaction = Aplicacion.TransactionCobrarCOMPACT
                End If
                ' This adds to the 500 ms that Reconectar already waits, so a retry outside a
                ' transaction pauses about one second in total. Inside a transaction it pauses 500
                ' ms.
                System.Threading.Thread.Sleep(500)
                Try
                    oCommand.ExecuteNonQuery()
                Catch ex2 As Exception
                    ExecuteSQL = ex2.Message
                    If bMostrarMsg = True Then
                        MsgBox(ex2.Message & " sSQL -> " & sQuery)
                    End If
                End Try
                oCommand.Dispose()
            End Try
        Else
            'SQL SERVER
            strError = ""
            ExecuteSQL = ""
            Try
                Dim oCommand As SqlCommand
                oCommand = New SqlCommand(sQuery, VGCnn)
                If Not Aplicacion.TransactionCobrarSQL Is Nothing Then
                    oCommand.Transaction = Aplicacion.TransactionCobrarSQL
                End If
                oCommand.ExecuteNonQuery()
                oCommand.Dispose()
            Catch ex As Exception
                If Aplicacion.TransactionCobrarSQL Is Nothing Then
                    Reconectar()
                End If
                Dim oCommand As SqlCommand
                oCommand = New SqlCommand(sQuery, VGCnn)
                If Not Aplicacion.TransactionCobrarSQL Is Nothing Then
                    oCommand.Transaction = Aplicacion.TransactionCobrarSQL
                End If
                System.Threading.Thread.Sleep(500)
                Try
                    oCommand.ExecuteNonQuery()
                Catch ex2 As Exception
                    ExecuteSQL = ex2.Message
                    If bMostrarMsg = True Then
                        MsgBox(ex2.Message & " sSQL -> " & sQuery)
                    End If
                End Try
                oCommand.Dispose()
            End Try
        End If

    End Function


    ''' <summary>
    ''' Always uses a SqlCommand and the SQL Server transaction, whatever blnSQLCompac says. Unlike
    ''' the other execute methods, a failed retry throws to the caller instead of showing a message.
    ''' </summary>
    Public Shared Sub ExecuteSQL(ByVal sQuery As String, ByVal param1 As SqlParameter)
        Try
            Dim oCommand As New SqlCommand(sQuery, VGCnn)
            ' This 120-second timeout applies only to the first attempt; the retry keeps the
            ' default timeout.
            oCommand.CommandTimeout = 120
            If Not Aplicacion.TransactionCobrarSQL Is Nothing Then
                oCommand.Transaction = Aplicacion.TransactionCobrarSQL
            End If
            If Not param1 Is Nothing Then
                oCommand.Parameters.Add(param1)
            End If

            Try
                oCommand.ExecuteNonQuery()
            Finally
                ' Clearing in Finally detaches param1 from the first command even when execution
                ' fails. A SqlParameter can belong to only one command's collection, and the retry
                ' adds it again.
                oCommand.Parameters.Clear()
            End Try
            oCommand.Dispose()


        Catch ex As Exception
            If Aplicacion.TransactionCobrarSQL Is Nothing Then
                Reconectar()
            End If
            Dim oCommand As New SqlCommand(sQuery, VGCnn)
            If Not Aplicacion.TransactionCobrarSQL Is Nothing Then
                oCommand.Transaction = Aplicacion.TransactionCobrarSQL
            End If
            If Not param1 Is Nothing Then
                oCommand.Parameters.Add(param1)
            End If
            System.Threading.Thread.Sleep(500)
            ' There is no inner Try here, so a second failure propagates to the caller.
            oCommand.ExecuteNonQuery()
            oCommand.Dispose()
        End Try
    End Sub


    ''' <summary>
    ''' Compact counterpart of the overload above: it always uses a SqlCeCommand and the Compact
    ''' transaction, and a failed retry throws to the caller.
    ''' </summary>
    Public Shared Sub ExecuteSQL(ByVal sQuery As String, ByVal param1 As SqlCeParameter)
        Try
            Dim oCommand As New SqlCeCommand(sQuery, VGCnn)
            Try
                If Not Aplicacion.TransactionCobrarCOMPACT Is Nothing Then
                    oCommand.Transaction = Aplicacion.TransactionCobrarCOMPACT
                End If
            Catch ex As Exception
                Aplicacion.TransactionCobrarCOMPACT = Nothing
            End Try
            If Not param1 Is Nothing Then
                oCommand.Parameters.Add(param1)
            End If
            oCommand.ExecuteNonQuery()
            oCommand.Dispose()
        Catch ex As Exception
            If Aplicacion.TransactionCobrarCOMPACT Is Nothing Then
                Reconectar()
            End If
            Dim oCommand As New SqlCeCommand(sQuery, VGCnn)
            If Not Aplicacion.TransactionCobrarCOMPACT Is Nothing Then
                oCommand.Transaction = Aplicacion.TransactionCobrarCOMPACT
            End If
            If Not param1 Is Nothing Then
                oCommand.Parameters.Add(param1)
            End If
            System.Threading.Thread.Sleep(500)
            ' A second failure propagates to the caller with no message box.
            oCommand.ExecuteNonQuery()
            oCommand.Dispose()
        End Try
    End Sub


    ''' <summary>
    ''' Returns whatever ExecuteScalar yields as Object, that is the first column of the first row.
    ''' If the retry also fails, the pre-set empty string is returned, so an empty string can mean
    ''' either failure or an empty value.
    ''' </summary>
    Public Shared Function ExecuteSQLScalar(ByVal sQuery As String, Optional ByVal bMostrarMsg As Boolean = True)
        Dim strError As String
        If Aplicacion.blnSQLCompac = True Then
            strError = ""
            ExecuteSQLScalar = ""
            Try
                Dim oCommand As SqlCeCommand
                oCommand = New SqlCeCommand(sQuery, VGCnn)
                Try
                    If Not Aplicacion.TransactionCobrarCOMPACT Is Nothing Then
                        oCommand.Transaction = Aplicacion.TransactionCobrarCOMPACT
                    End If
                Catch ex As Exception
                    Aplicacion.TransactionCobrarCOMPACT = Nothing
                End Try
                ExecuteSQLScalar = oCommand.ExecuteScalar
                oCommand.Dispose()
            Catch ex As Exception
                If Aplicacion.TransactionCobrarCOMPACT Is Nothing Then
                    Reconectar()
                End If
                Dim oCommand As SqlCeCommand
                oCommand = New SqlCeCommand(sQuery, VGCnn)
                If Not Aplicacion.TransactionCobrarCOMPACT Is Nothing Then
                    oCommand.Transaction = Aplicacion.TransactionCobrarCOMPACT
                End If
                ' Unlike ExecuteSQL, this retry has no extra sleep; it waits only for the 500 ms
                ' inside Reconectar, when that runs.
                Try
                    ExecuteSQLScalar = oCommand.ExecuteScalar
                Catch ex2 As Exception
                    If bMostrarMsg = True Then
                        MsgBox(ex2.Message & " sSQL -> " & sQuery)
                    End If
                End Try
                oCommand.Dispose()
            End Try
        Else
            'SQL SERVER
            strError = ""
            ExecuteSQLScalar = ""
            Try
                Dim oCommand As SqlCommand
                oCommand = New SqlCommand(sQuery, VGCnn)
                If Not Aplicacion.TransactionCobrarSQL Is Nothing Then
                    oCommand.Transaction = Aplicacion.TransactionCobrarSQL
                End If
                ExecuteSQLScalar = oCommand.ExecuteScalar
                oCommand.Dispose()
            Catch ex As Exception
                If Aplicacion.TransactionCobrarSQL Is Nothing Then
                    Reconectar()
                End If
                Dim oCommand As SqlCommand
                oCommand = New SqlCommand(sQuery, VGCnn)
                If Not Aplicacion.TransactionCobrarSQL Is Nothing Then
                    oCommand.Transaction = Aplicacion.TransactionCobrarSQL
                End If
                Try
                    ExecuteSQLScalar = oCommand.ExecuteScalar
                Catch ex2 As Exception
                    If bMostrarMsg = True Then
                        MsgBox(ex2.Message & " sSQL -> " & sQuery)
                    End If
                End Try
                oCommand.Dispose()
            End Try
        End If

    End Function


    ''' <summary>
    ''' Closes and forgets the active provider's cached connection, so the next VGCnn call builds a
    ''' new one. Every exception is swallowed. For example, if the field is already Nothing, Close
    ''' throws and the method returns quietly. If Close itself fails, the reset to Nothing is
    ''' skipped.
    ''' </summary>
    Public Shared Sub CerrarConexion()
        Try
            If Aplicacion.blnSQLCompac = True Then
                oConexionCE.Close()
                oConexionCE = Nothing
            Else
                ' Clears every SQL Server pool, so the next open gets a new physical connection
                ' instead of a pooled one that may be dead.
                SqlClient.SqlConnection.ClearAllPools()
                oConexion.Close()
                oConexion = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Waits 500 ms and then closes the cached connection; it never reopens it. The reopen happens
    ''' in VGCnn on the next command.
    ''' </summary>
    Public Shared Sub Reconectar()
        Try
            System.Threading.Thread.Sleep(500)
            CerrarConexion()
        Catch ex As Exception
            'no cerro
        End Try
    End Sub

End Class
