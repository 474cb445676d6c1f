' Runs SQL text against either a SQL Server database or a SQL Server Compact file, chosen on each
' call by Aplicacion.blnSQLCompac, through one shared connection per provider that VGCnn creates
' when first needed and reopens when closed. Each execution method builds a command on that
' connection and enlists it in Aplicacion's current transaction for the chosen provider when one
' is set. On any exception the method runs the same statement once more. Before that retry, if no
' transaction is active, Reconectar closes and discards the shared connection so that VGCnn opens
' a fresh one. Connection settings are read from Aplicacion only when a connection is created, so
' later changes take effect after CerrarConexion.
Imports System
Imports System.Data
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Threading
Public Class VGSQL

    ''' <summary>
    ''' Shared by every caller, one field per provider: VGCnn sets it and CerrarConexion resets it
    ''' to Nothing. If blnSQLCompac changes between calls, both fields can hold open connections at
    ''' once.
    ''' </summary>
    Private Shared oConexion As SqlClient.SqlConnection
    Private Shared oConexionCE As SqlServerCe.SqlCeConnection
 
    ''' <summary>
    ''' Returns a connection that is already open. If Open throws, the exception reaches VGCnn and
    ''' oConexion stays Nothing, so the next call tries again.
    ''' </summary>
    Private Shared Function VGCreateConnection() As System.Data.SqlClient.SqlConnection

        Dim oCnn As New SqlClient.SqlConnection(ConnectionStrings)

        oCnn.Open()
        Return oCnn

    End Function

    Private Shared Function VGCreateConnectionCE() As System.Data.SqlServerCe.SqlCeConnection

        Dim oCnn As New SqlServerCe.SqlCeConnection(ConnectionStringsCE)

        oCnn.Open()
        Return oCnn

    End Function


    ''' <summary>
    ''' Builds the string from Aplicacion's current values; for example, Database "Db1", Server
    ''' "Srv", User "u" and Pwd "p" give "Initial Catalog=Db1;Data Source=Srv;User Id=u;Pwd=p;".
    ''' </summary>
    Private Shared Function ConnectionStrings() As String
        Dim strCadena As String

        strCadena = "Initial Catalog=" & Aplicacion.Database & ";" _
        & "Data Source=" & Aplicacion.Server & ";User Id=" & Aplicacion.User & ";Pwd=" & Aplicacion.Pwd & ";"

        Return (strCadena)

    End Function


    ''' <summary>
    ''' Here Aplicacion.Database is used as the Data Source of the Compact file, with fixed size
    ''' limits, and the password is placed last.
    ''' </summary>
    Private Shared Function ConnectionStringsCE() As String
        Dim strCadena As String

        strCadena = "Data Source=" & Aplicacion.Database & ";Max Database Size =4091; Max Buffer Size = 1024; " _
        & "Password =" & Aplicacion.Pwd

        Return (strCadena)

    End Function


    ''' <summary>
    ''' Returns Object so that either provider's command constructor can take the result. Only the
    ''' Closed state causes a reopen; a connection in any other state is returned as it is, and a
    ''' failure on it sends the callers into their retry path.
    ''' </summary>
    Public Shared Function VGCnn() As Object

        If Aplicacion.blnSQLCompac Then
            If oConexionCE Is Nothing Then
                oConexionCE = VGCreateConnectionCE()
            ElseIf oConexionCE.State = ConnectionState.Closed Then
                oConexionCE.Open()
            End If
            Return oConexionCE
        Else
            If oConexion Is Nothing Then
                oConexion = VGCreateConnection()
            ElseIf oConexion.State = ConnectionState.Closed Then
                oConexion.Open()
            End If
            Return oConexion
        End If
    End Function

    ''' <summary>
    ''' Fills a DataTable from strSQL and returns a Copy of it, a separate table with the same
    ''' schema and rows.
    ''' </summary>
    Public Shared Function ExecuteSQL2DT(ByVal strSQL As String, Optional ByVal bIsProcedure As Boolean = False, Optional ByVal bMostrarMsg As Boolean = True) As DataTable

        If Aplicacion.blnSQLCompac Then
            Try

                Dim ocmdComand As SqlServerCe.SqlCeCommand
                Dim odataAdapter As SqlServerCe.SqlCeDataAdapter
                Dim dtReturnDT As DataTable
                dtReturnDT = New DataTable
                ocmdComand = New SqlServerCe.SqlCeCommand(strSQL, VGCnn)
                Try
                    ' If assigning the shared Compact transaction throws, the reference in
                    ' Aplicacion is cleared, so this command and all later ones run without a
                    ' transaction.
                    If Not Aplicacion.TransactionCobrarCOMPACT Is Nothing Then ocmdComand.Transaction = Aplicacion.TransactionCobrarCOMPACT
                Catch ex As Exception
                    Aplicacion.TransactionCobrarCOMPACT = Nothing
                End Try

                odataAdapter = New SqlServerCe.SqlCeDataAdapter(ocmdComand)
                Try
                    odataAdapter.Fill(dtReturnDT)

                    ExecuteSQL2DT = dtReturnDT.Copy()
                Finally
                    odataAdapter.Dispose()
                    ocmdComand.Dispose()
                End Try

            Catch ex As Exception
                ' When a transaction is active the connection is kept, because closing a
                ' SqlConnection or SqlCeConnection rolls back its pending transaction; the retry
                ' then runs on the same connection inside that transaction.
                If Aplicacion.TransactionCobrarCOMPACT Is Nothing Then
                    Reconectar()
                End If
                Dim ocmdComand As SqlServerCe.SqlCeCommand
                Dim odataAdapter As SqlServerCe.SqlCeDataAdapter
                Dim dtReturnDT As DataTable
                dtReturnDT = New DataTable
                ocmdComand = New SqlServerCe.SqlCeCommand(strSQL, VGCnn)
                If Not Aplicacion.TransactionCobrarCOMPACT Is Nothing Then ocmdComand.Transaction = Aplicacion.TransactionCobrarCOMPACT
                odataAdapter = New SqlServerCe.SqlCeDataAdapter(ocmdComand)
                ' The retried Fill is outside any Try, so a second failure propagates to the
                ' caller. Only a failure in Copy is shown, when bMostrarMsg is set, and turns the
                ' result into Nothing.
                odataAdapter.Fill(dtReturnDT)
                Try
                    ExecuteSQL2DT = dtReturnDT.Copy()
                Catch ex1 As Exception
                    If bMostrarMsg Then
                        MsgBox(ex1.Message & " sSQL -> " & strSQL)
                    End If
                    ExecuteSQL2DT = Nothing
                End Try
                
                odataAdapter.Dispose()
            End Try
        Else
            Try
                Dim ocmdComand As SqlClient.SqlCommand
                Dim odataAdapter As SqlClient.SqlDataAdapter
                Dim dtReturnDT As DataTable
                dtReturnDT = New DataTable
                ocmdComand = New SqlClient.SqlCommand(strSQL, VGCnn)
                ' The first attempt allows 180 seconds. The retry command below keeps the
                ' SqlCommand default of 30 seconds.
                ocmdComand.CommandTimeout = 180
                If Not Aplicacion.TransactionCobrarSQL Is Nothing Then ocmdComand.Transaction = Aplicacion.TransactionCobrarSQL

                odataAdapter = New SqlClient.SqlDataAdapter(ocmdComand)
                Try
                    odataAdapter.Fill(dtReturnDT)
                    ExecuteSQL2DT = dtReturnDT.Copy()
                Finally
                    odataAdapter.Dispose()
                    ocmdComand.Dispose()
                End Try
            Catch ex As Exception
                If Aplicacion.TransactionCobrarSQL Is Nothing Then
                    Reconectar()
                End If

                Dim ocmdComand As SqlClient.SqlCommand
                Dim odataAdapter As SqlClient.SqlDataAdapter
                Dim dtReturnDT As DataTable
                dtReturnDT = New DataTable
                ocmdComand = New SqlClient.SqlCommand(strSQL, VGCnn)
                If Not Aplicacion.TransactionCobrarSQL Is Nothing Then ocmdComand.Transaction = Aplicacion.TransactionCobrarSQL
                odataAdapter = New SqlClient.SqlDataAdapter(ocmdComand)
                odataAdapter.Fill(dtReturnDT)
                Try
                    ExecuteSQL2DT = dtReturnDT.Copy()
                Catch ex1 As Exception
                    If bMostrarMsg Then
                        MsgBox(ex1.Message & " sSQL -> " & strSQL)
                    End If

                    ExecuteSQL2DT = Nothing
                End Try
                
                odataAdapter.Dispose()
            End Try
        End If

    End Function


    ''' <summary>
    ''' Runs a statement that returns no rows and always returns "". A failure on the retry is shown
    ''' only when bMostrarMsg is True and is otherwise swallowed, so the caller cannot tell success
    ''' from failure.
    ''' </summary>
    Public Shared Function ExecuteSQL(ByVal sQuery As String, Optional ByVal bIsProcedure As Boolean = False, Optional ByVal bMostrarMsg As Boolean = True) As Object
        If Aplicacion.blnSQLCompac Then
            Dim ocmd As SqlServerCe.SqlCeCommand
            Dim sNomPro As String

            sNomPro = ""
            ExecuteSQL = ""

            Try
                ocmd = New SqlServerCe.SqlCeCommand(sQuery, VGCnn)
                Try
                    If Not Aplicacion.TransactionCobrarCOMPACT Is Nothing Then ocmd.Transaction = Aplicacion.TransactionCobrarCOMPACT
                Catch ex As Exception
                    Aplicacion.TransactionCobrarCOMPACT = Nothing
                End Try

                ocmd.ExecuteNonQuery()
                ocmd.Dispose()
                
            Catch ex As Exception
                If Aplicacion.TransactionCobrarCOMPACT Is Nothing Then
                    Reconectar()
                End If

                ocmd = New SqlServerCe.SqlCeCommand(sQuery, VGCnn)
                If Not Aplicacion.TransactionCobrarCOMPACT Is Nothing Then ocmd.Transaction = Aplicacion.TransactionCobrarCOMPACT
                ' With no active transaction, the retry waits 500 ms here in addition to the 500
                ' ms inside Reconectar, for 1000 ms in all.
                System.Threading.Thread.Sleep(500)
                Try
                    ocmd.ExecuteNonQuery()
                Catch ex1 As Exception
                    If bMostrarMsg Then
                        MsgBox(ex1.Message & " sSQL -> " & sQuery)
                    End If
                    
                End Try
                
                ocmd.Dispose()
            End Try
        Else
            Dim ocmd As SqlClient.SqlCommand
            Dim sNomPro As String

            sNomPro = ""
            ExecuteSQL = ""

            Try
                ocmd = New SqlClient.SqlCommand(sQuery, VGCnn)
                If Not Aplicacion.TransactionCobrarSQL Is Nothing Then ocmd.Transaction = Aplicacion.TransactionCobrarSQL
                ocmd.ExecuteNonQuery()
                ocmd.Dispose()
                

            Catch ex As Exception
                If Aplicacion.TransactionCobrarSQL Is Nothing Then
                    Reconectar()
                End If

                ocmd = New SqlClient.SqlCommand(sQuery, VGCnn)
                If Not Aplicacion.TransactionCobrarSQL Is Nothing Then ocmd.Transaction = Aplicacion.TransactionCobrarSQL
                System.Threading.Thread.Sleep(500)
                Try
                    ocmd.ExecuteNonQuery()
                Catch ex1 As Exception
                    If bMostrarMsg Then
                        MsgBox(ex1.Message & " sSQL -> " & sQuery)
                    End If
                    
                End Try
                ocmd.Dispose()
                
            End Try
        End If

    End Function

    ''' <summary>
    ''' Parameterized variant built on SqlClient types, with a single optional parameter. This
    ''' overload does not check blnSQLCompac.
    ''' </summary>
    Public Shared Sub ExecuteSQL(ByVal sQuery As String, ByVal param1 As SqlClient.SqlParameter)
        Try
            Dim ocmd As SqlClient.SqlCommand

            ocmd = New SqlClient.SqlCommand(sQuery, VGCnn)
            ' The first attempt allows 120 seconds; the retry uses the default 30 seconds.
            ocmd.CommandTimeout = 120
            If Not Aplicacion.TransactionCobrarSQL Is Nothing Then ocmd.Transaction = Aplicacion.TransactionCobrarSQL
            
            If Not param1 Is Nothing Then ocmd.Parameters.Add(param1)
            Try
                ocmd.ExecuteNonQuery()
            Finally
                ' Clearing the collection releases param1 from this command even when execution
                ' fails. A parameter can belong to only one collection, so without this the retry
                ' below could not add it again.
                ocmd.Parameters.Clear()
            End Try
            ocmd.Dispose()
           
        Catch ex As Exception
            If Aplicacion.TransactionCobrarSQL Is Nothing Then
                Reconectar()
            End If
            
            Dim ocmd As SqlClient.SqlCommand

            ocmd = New SqlClient.SqlCommand(sQuery, VGCnn)
            If Not Aplicacion.TransactionCobrarSQL Is Nothing Then ocmd.Transaction = Aplicacion.TransactionCobrarSQL
            
            If Not param1 Is Nothing Then ocmd.Parameters.Add(param1)
            System.Threading.Thread.Sleep(500)
            ' No Catch covers the retry, so a second failure propagates to the caller and the
            ' retry command is not disposed.
            ocmd.ExecuteNonQuery()
            ocmd.Dispose()
          
        End Try
    End Sub

    ''' <summary>
    ''' Compact counterpart of the overload above. It follows the same steps: it clears parameters
    ''' so param1 can be reused, waits before retrying, and lets a second failure propagate.
    ''' </summary>
    Public Shared Sub ExecuteSQL(ByVal sQuery As String, ByVal param1 As SqlServerCe.SqlCeParameter)
        Try
            Dim ocmd As SqlServerCe.SqlCeCommand

            ocmd = New SqlServerCe.SqlCeCommand(sQuery, VGCnn)
            Try
                If Not Aplicacion.TransactionCobrarCOMPACT Is Nothing Then ocmd.Transaction = Aplicacion.TransactionCobrarCOMPACT
            Catch ex As Exception
                ' Clears the shared Compact transaction when it cannot be assigned, as in
                ' ExecuteSQL2DT.
                Aplicacion.TransactionCobrarCOMPACT = Nothing
            End Try

            If Not param1 Is Nothing Then ocmd.Parameters.Add(param1)
            Try
                ocmd.ExecuteNonQuery()
            Finally
                ocmd.Parameters.Clear()
            End Try
            ocmd.Dispose()
            
        Catch ex As Exception
            If Aplicacion.TransactionCobrarCOMPACT Is Nothing Then
                Reconectar()
            End If

            Dim ocmd As SqlServerCe.SqlCeCommand

            ocmd = New SqlServerCe.SqlCeCommand(sQuery, VGCnn)
            If Not Aplicacion.TransactionCobrarCOMPACT Is Nothing Then ocmd.Transaction = Aplicacion.TransactionCobrarCOMPACT
            If Not param1 Is Nothing Then ocmd.Parameters.Add(param1)
            System.Threading.Thread.Sleep(500)
            ocmd.ExecuteNonQuery()
            ocmd.Dispose()
         
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first column of the first row. The result starts as "", so it stays "" when both
    ''' attempts fail. ExecuteScalar returns Nothing when there are no rows and DBNull when the
    ''' value is NULL.
    ''' </summary>
    Public Shared Function ExecuteSQLScalar(ByVal sQuery As String, Optional ByVal bMostrarMsg As Boolean = True) As Object
        If Aplicacion.blnSQLCompac Then

            Dim ocmd As SqlServerCe.SqlCeCommand
            Dim sNomPro As String

            sNomPro = ""
            ExecuteSQLScalar = ""

            Try

                ocmd = New SqlServerCe.SqlCeCommand(sQuery, VGCnn)
                Try
                    If Not Aplicacion.TransactionCobrarCOMPACT Is Nothing Then ocmd.Transaction = Aplicacion.TransactionCobrarCOMPACT
                Catch ex As Exception
                    Aplicacion.TransactionCobrarCOMPACT = Nothing
                End Try
                ExecuteSQLScalar = ocmd.ExecuteScalar()
                ocmd.Dispose()
                
            Catch ex As Exception
                If Aplicacion.TransactionCobrarCOMPACT Is Nothing Then
                    Reconectar()
                End If

                ocmd = New SqlServerCe.SqlCeCommand(sQuery, VGCnn)
                If Not Aplicacion.TransactionCobrarCOMPACT Is Nothing Then ocmd.Transaction = Aplicacion.TransactionCobrarCOMPACT

                Try
                    ' A second failure leaves the result at "" and is shown only if bMostrarMsg is
                    ' True.
                    ExecuteSQLScalar = ocmd.ExecuteScalar()
                Catch ex1 As Exception
                    If bMostrarMsg Then
                        MsgBox(ex1.Message & " sSQL -> " & sQuery)
                    End If
                End Try
                
                ocmd.Dispose()
               

            End Try
        Else
            Dim ocmd As SqlClient.SqlCommand
            Dim sNomPro As String

            sNomPro = ""
            ExecuteSQLScalar = ""

            Try

                ocmd = New SqlClient.SqlCommand(sQuery, VGCnn)
                If Not Aplicacion.TransactionCobrarSQL Is Nothing Then ocmd.Transaction = Aplicacion.TransactionCobrarSQL

                ExecuteSQLScalar = ocmd.ExecuteScalar()
                ocmd.Dispose()
               
            Catch ex As Exception
                If Aplicacion.TransactionCobrarSQL Is Nothing Then
                    Reconectar()
                End If

                ocmd = New SqlClient.SqlCommand(sQuery, VGCnn)
                If Not Aplicacion.TransactionCobrarSQL Is Nothing Then ocmd.Transaction = Aplicacion.TransactionCobrarSQL
                Try
                    ' As in the Compact branch, a failure here keeps the initial "" as the result.
                    ExecuteSQLScalar = ocmd.ExecuteScalar()
                Catch ex1 As Exception
                    If bMostrarMsg Then
                        MsgBox(ex1.Message & " sSQL -> " & sQuery)
                    End If
                End Try
                ocmd.Dispose()
                

            End Try
        End If
    End Function

    ''' <summary>
    ''' Closes and forgets the connection for the current provider so that the next VGCnn call
    ''' creates a new one. If the field is already Nothing, Close throws and the empty Catch
    ''' swallows it, which leaves the field unchanged.
    ''' </summary>
    Public Shared Sub CerrarConexion()
        Try

            If Aplicacion.blnSQLCompac Then
                oConexionCE.Close()
                oConexionCE = Nothing
            Else
                ' Empties every SqlClient pool, not only the pool for this connection string, so
                ' the next Open makes a new physical connection instead of reusing a pooled one.
                SqlClient.SqlConnection.ClearAllPools()
                oConexion.Close()
                oConexion = Nothing
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Waits 500 ms and then drops the current connection. Callers invoke it only when no
    ''' transaction is active, before they rebuild their command with VGCnn.
    ''' </summary>
    Public Shared Sub Reconectar()
        Try
            System.Threading.Thread.Sleep(500)
            CerrarConexion()
        Catch ex As Exception
        End Try
    End Sub
End Class
