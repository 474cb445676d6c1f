' Runs SQL against either a SQL Server database or a SQL Server Compact file, choosing on every
' call by reading Aplicacion.blnSQLCompac. Each public helper gets the one shared connection from
' VGCnn. If Aplicacion holds a transaction for that mode, the helper attaches it, then runs the
' command. On an exception it logs the error along with the query text. It drops the connection
' through Reconectar only when no transaction is active, then runs the same command once more, and
' a failure on that second run reaches the caller. CerrarConexion resets the shared connection so
' that the next VGCnn call builds a new one, and MantenerBase relies on this to release the
' Compact file before it verifies, repairs and compacts it.
Imports System.Data.SqlClient
Imports CynoRex.HelpersDB
Imports System.Data.SqlServerCe

Partial Public Class VGSQL

    ''' <summary>
    ''' Shared SQL Server connection that every SqlClient helper reuses. VGCnn creates it on first
    ''' use, and CerrarConexion sets it back to Nothing.
    ''' </summary>
    Private Shared oConexion As System.Data.SqlClient.SqlConnection
    ''' <summary>
    ''' Shared Compact connection, with the same lifecycle as oConexion but used only while
    ''' blnSQLCompac is True.
    ''' </summary>
    Private Shared oConexionCE As System.Data.SqlServerCe.SqlCeConnection

    ''' <summary>
    ''' Opens a new SQL Server connection. If Open throws, the exception reaches VGCnn's caller and
    ''' oConexion stays Nothing, so the next call tries again from scratch.
    ''' </summary>
    Private Shared Function VGCreateConnection() As SqlConnection
        Dim cn As SqlConnection

        cn = New SqlConnection(ConnectionStrings())
        cn.Open()

        Return cn
    End Function

    ''' <summary>
    ''' Compact counterpart of VGCreateConnection. ConnectionStringsCE is called here without
    ''' parentheses, which VB still treats as a call to the function.
    ''' </summary>
    Private Shared Function VGCreateConnectionCE() As SqlCeConnection
        Dim cn As SqlCeConnection
        cn = New SqlCeConnection(ConnectionStringsCE)
        cn.Open()
        Return cn
    End Function

    ''' <summary>
    ''' Builds a SQL Server login string from ConnectionParams, using SQL authentication with a user
    ''' and password and allowing 60 seconds to connect.
    ''' </summary>
    Private Shared Function ConnectionStrings() As String
        Return "Initial Catalog=" & ConnectionParams.Database & ";Data Source=" & ConnectionParams.Server & _
                ";User Id=" & ConnectionParams.User & ";Pwd=" & ConnectionParams.Pwd & ";Connection Timeout=60;"
    End Function
    ''' <summary>
    ''' For Compact, ConnectionParams.Database is the path of the database file and Pwd is its file
    ''' password. Server and User are not used in this mode.
    ''' </summary>
    Private Shared Function ConnectionStringsCE() As String
        Return "Data Source=" & ConnectionParams.Database & "; Max Database Size =4091; Max Buffer Size = 1024;LCID=1033; Password =" & ConnectionParams.Pwd
    End Function

    ''' <summary>
    ''' Returns the shared connection for the current mode as an untyped Object, which the command
    ''' constructors below accept. The connection is created on first use and reopened if it is
    ''' Closed. Only the Closed state triggers a reopen, and a connection in any other state is
    ''' returned as it is.
    ''' </summary>
    Public Shared Function VGCnn()
        If Aplicacion.blnSQLCompac Then
            If oConexionCE Is Nothing Then
                oConexionCE = VGCreateConnectionCE()
            Else
                If oConexionCE.State = ConnectionState.Closed Then oConexionCE.Open()
            End If
            Return oConexionCE
        Else
            If oConexion Is Nothing Then
                oConexion = VGCreateConnection()
            Else
                If oConexion.State = ConnectionState.Closed Then oConexion.Open()
            End If
            Return oConexion
        End If
    End Function

    ''' <summary>
    ''' Ejecuta una query contra la base de datos
    ''' </summary>
    Public Shared Function ExecuteSQL2DT(ByVal strSQL As String, Optional ByVal bIsProcedure As Boolean = False, Optional ByVal bMostrarMsg As Boolean = True) As System.Data.DataTable
        ' Fills a DataTable from a query in either mode and returns a copy of it. bIsProcedure and
        ' bMostrarMsg are not read in either branch.
        If Aplicacion.blnSQLCompac Then
            Dim oDTTemp As System.Data.DataTable
            Dim oCmd As System.Data.SqlServerCe.SqlCeCommand
            Dim oDA As System.Data.SqlServerCe.SqlCeDataAdapter
            Try
                oDTTemp = New System.Data.DataTable
                oCmd = New SqlCeCommand(strSQL, VGCnn)
                Try
                    ' If attaching the shared Compact transaction throws, the catch below discards
                    ' that transaction for the whole application, and the query then runs without
                    ' one.
                    If Not Aplicacion.TransactionCobrarCOMPACT Is Nothing Then oCmd.Transaction = Aplicacion.TransactionCobrarCOMPACT
                Catch ex As Exception
                    Aplicacion.TransactionCobrarCOMPACT = Nothing
                End Try
                oDA = New SqlCeDataAdapter(oCmd)
                oDA.Fill(oDTTemp)
                ' DataTable.Copy returns a separate table holding the same schema and rows, so the
                ' caller's result does not depend on oDTTemp.
                ExecuteSQL2DT = oDTTemp.Copy
                oDA.Dispose()
            Catch ex As Exception
                ' Errors are logged only once Main.oAplicacion exists, so a failure during startup
                ' goes straight to the retry.
                If Not Main.oAplicacion Is Nothing Then Aplicacion.GuardarError(ex.Message & " QUERY-> " & strSQL, ex.StackTrace.ToString)
                ' Reconnects only outside a transaction, because closing the connection would end
                ' any transaction bound to it. Inside a transaction the retry runs on the same
                ' connection.
                If Aplicacion.TransactionCobrarCOMPACT Is Nothing Then Reconectar()
                oDTTemp = New System.Data.DataTable
                ' The retry sits outside any Try, so if it fails again the exception propagates to
                ' the caller. Unlike ExecuteSQL there is no extra Sleep here, only the 500 ms
                ' inside Reconectar when it runs.
                oCmd = New SqlCeCommand(strSQL, VGCnn)
                If Not Aplicacion.TransactionCobrarCOMPACT Is Nothing Then oCmd.Transaction = Aplicacion.TransactionCobrarCOMPACT
                oDA = New SqlCeDataAdapter(oCmd)
                oDA.Fill(oDTTemp)
                ExecuteSQL2DT = oDTTemp.Copy
                oDA.Dispose()
            End Try


        Else
            Dim oDTTemp As System.Data.DataTable
            Dim oCmd As System.Data.SqlClient.SqlCommand
            Dim oDA As SqlDataAdapter
            Try
                oDTTemp = New System.Data.DataTable
                oCmd = New SqlClient.SqlCommand(strSQL, VGCnn)
                ' The 180-second timeout is set only on the first attempt. The retry command at
                ' the catch uses the provider's default timeout.
                oCmd.CommandTimeout = 180
                If Not Aplicacion.TransactionCobrarSQL Is Nothing Then oCmd.Transaction = Aplicacion.TransactionCobrarSQL
                oDA = New SqlClient.SqlDataAdapter(oCmd)
                oDA.Fill(oDTTemp)
                ExecuteSQL2DT = oDTTemp.Copy
                oDA.Dispose()
            Catch ex As Exception
                If Not Main.oAplicacion Is Nothing Then Aplicacion.GuardarError(ex.Message & " QUERY-> " & strSQL, ex.StackTrace.ToString)
                If Aplicacion.TransactionCobrarSQL Is Nothing Then Reconectar()
                oDTTemp = New System.Data.DataTable
                oCmd = New SqlClient.SqlCommand(strSQL, VGCnn)
                If Not Aplicacion.TransactionCobrarSQL Is Nothing Then oCmd.Transaction = Aplicacion.TransactionCobrarSQL
                oDA = New SqlClient.SqlDataAdapter(oCmd)
                oDA.Fill(oDTTemp)
                ExecuteSQL2DT = oDTTemp.Copy
                oDA.Dispose()
            End Try
        End If
    End Function

    ''' <summary>
    ''' Runs a statement that returns no rows. Every path that completes returns "", and the
    ''' affected-row count from ExecuteNonQuery is not kept.
    ''' </summary>
    Public Shared Function ExecuteSQL(ByVal sQuery As String, Optional ByVal bIsProcedure As Boolean = False, Optional ByVal bMostrarMsg As Boolean = True)
        If Aplicacion.blnSQLCompac Then
            Dim oCmd As System.Data.SqlServerCe.SqlCeCommand
            Dim sTexto As String = ""
            ExecuteSQL = ""
            Try
                oCmd = New SqlCeCommand(sQuery, VGCnn)

                Try
                    If Not Aplicacion.TransactionCobrarCOMPACT Is Nothing Then oCmd.Transaction = Aplicacion.TransactionCobrarCOMPACT
                Catch ex As Exception
                    Aplicacion.TransactionCobrarCOMPACT = Nothing
                End Try


                oCmd.ExecuteNonQuery()
                oCmd.Dispose()
            Catch ex As Exception
                If Not Main.oAplicacion Is Nothing Then Aplicacion.GuardarError(ex.Message & " QUERY-> " & sQuery, ex.StackTrace.ToString)
                If Aplicacion.TransactionCobrarCOMPACT Is Nothing Then Reconectar()
                oCmd = New SqlCeCommand(sQuery, VGCnn)
                If Not Aplicacion.TransactionCobrarCOMPACT Is Nothing Then oCmd.Transaction = Aplicacion.TransactionCobrarCOMPACT
                ' With this 500 ms plus the 500 ms inside Reconectar, a retry outside a
                ' transaction waits about one second before running again.
                System.Threading.Thread.Sleep(500)
                oCmd.ExecuteNonQuery()
                oCmd.Dispose()
            End Try
        Else
            Dim sTexto As String = ""
            Dim oCmd As SqlClient.SqlCommand
            ExecuteSQL = ""
            Try
                oCmd = New SqlClient.SqlCommand(sQuery, VGCnn)
                If Not Aplicacion.TransactionCobrarSQL Is Nothing Then oCmd.Transaction = Aplicacion.TransactionCobrarSQL
                oCmd.ExecuteNonQuery()
                oCmd.Dispose()
            Catch ex As Exception
                If Not Main.oAplicacion Is Nothing Then Aplicacion.GuardarError(ex.Message & " QUERY-> " & sQuery, ex.StackTrace.ToString)
                If Aplicacion.TransactionCobrarSQL Is Nothing Then Reconectar()
                oCmd = New SqlClient.SqlCommand(sQuery, VGCnn)
                If Not Aplicacion.TransactionCobrarSQL Is Nothing Then oCmd.Transaction = Aplicacion.TransactionCobrarSQL
                System.Threading.Thread.Sleep(500)
                oCmd.ExecuteNonQuery()
                oCmd.Dispose()
            End Try
        End If
    End Function
    ''' <summary>
    ''' Same retry flow as the overload above, but it writes the row count into the ByRef argument.
    ''' For example, an UPDATE that matches 3 rows sets lRegistrosAfectados to 3, and if the retry
    ''' path runs, the count comes from the second execution.
    ''' </summary>
    Public Shared Function ExecuteSQL(ByVal sQuery As String, ByRef lRegistrosAfectados As Long)
        If Aplicacion.blnSQLCompac Then
            Dim oCmd As System.Data.SqlServerCe.SqlCeCommand
            Dim sTexto As String = ""

            ExecuteSQL = ""
            Try
                oCmd = New SqlCeCommand(sQuery, VGCnn)
                Try
                    If Not Aplicacion.TransactionCobrarCOMPACT Is Nothing Then oCmd.Transaction = Aplicacion.TransactionCobrarCOMPACT
                Catch ex As Exception
                    Aplicacion.TransactionCobrarCOMPACT = Nothing
                End Try
                ' ExecuteNonQuery returns an Integer, which widens to Long here.
                lRegistrosAfectados = oCmd.ExecuteNonQuery()

                oCmd.Dispose()
            Catch ex As Exception
                If Not Main.oAplicacion Is Nothing Then Aplicacion.GuardarError(ex.Message & " QUERY-> " & sQuery, ex.StackTrace.ToString)
                If Aplicacion.TransactionCobrarCOMPACT Is Nothing Then Reconectar()
                oCmd = New SqlCeCommand(sQuery, VGCnn)
                If Not Aplicacion.TransactionCobrarCOMPACT Is Nothing Then oCmd.Transaction = Aplicacion.TransactionCobrarCOMPACT
                System.Threading.Thread.Sleep(500)
                lRegistrosAfectados = oCmd.ExecuteNonQuery()

                oCmd.Dispose()
            End Try
        Else
            Dim sTexto As String = ""
            Dim oCmd As SqlClient.SqlCommand

            ExecuteSQL = ""
            Try
                oCmd = New SqlClient.SqlCommand(sQuery, VGCnn)
                If Not Aplicacion.TransactionCobrarSQL Is Nothing Then oCmd.Transaction = Aplicacion.TransactionCobrarSQL
                lRegistrosAfectados = oCmd.ExecuteNonQuery()

                oCmd.Dispose()
            Catch ex As Exception
                If Not Main.oAplicacion Is Nothing Then Aplicacion.GuardarError(ex.Message & " QUERY-> " & sQuery, ex.StackTrace.ToString)
                If Aplicacion.TransactionCobrarSQL Is Nothing Then Reconectar()
                oCmd = New SqlClient.SqlCommand(sQuery, VGCnn)
                If Not Aplicacion.TransactionCobrarSQL Is Nothing Then oCmd.Transaction = Aplicacion.TransactionCobrarSQL
                System.Threading.Thread.Sleep(500)
                lRegistrosAfectados = oCmd.ExecuteNonQuery()

                oCmd.Dispose()
            End Try
        End If
    End Function
    ''' <summary>
    ''' Always builds a SqlClient command, whatever the mode flag, with a 120-second timeout on the
    ''' first attempt. A Nothing parameter runs the query with no parameters.
    ''' </summary>
    Public Shared Sub ExecuteSQL(ByVal sQuery As String, ByVal param1 As SqlClient.SqlParameter)
        Dim oCmd As SqlClient.SqlCommand

        Try
            oCmd = New SqlClient.SqlCommand(sQuery, VGCnn)
            oCmd.CommandTimeout = 120
            If Not Aplicacion.TransactionCobrarSQL Is Nothing Then oCmd.Transaction = Aplicacion.TransactionCobrarSQL
            If Not param1 Is Nothing Then oCmd.Parameters.Add(param1)
            oCmd.ExecuteNonQuery()
            oCmd.Dispose()
        Catch ex As Exception
            If Not Main.oAplicacion Is Nothing Then Aplicacion.GuardarError(ex.Message & " QUERY-> " & sQuery, ex.StackTrace.ToString)
            If Aplicacion.TransactionCobrarSQL Is Nothing Then Reconectar()
            ' Clears the parameter from the failed command so that the same SqlParameter object
            ' can be added to the retry command, because a SqlParameter can belong to only one
            ' parameter collection at a time. The Nothing check covers the case where the
            ' constructor itself threw.
            If Not oCmd Is Nothing Then oCmd.Parameters.Clear()
            oCmd = New SqlClient.SqlCommand(sQuery, VGCnn)
            If Not Aplicacion.TransactionCobrarSQL Is Nothing Then oCmd.Transaction = Aplicacion.TransactionCobrarSQL
            If Not param1 Is Nothing Then oCmd.Parameters.Add(param1)
            System.Threading.Thread.Sleep(500)
            oCmd.ExecuteNonQuery()
            oCmd.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Adds the parameters in array order. An empty or Nothing array runs the query with no
    ''' parameters.
    ''' </summary>
    Public Shared Sub ExecuteSQL(ByVal sQuery As String, ByVal param1() As SqlClient.SqlParameter)
        Dim oCmd As SqlClient.SqlCommand
        Dim i As Integer

        Try
            oCmd = New SqlClient.SqlCommand(sQuery, VGCnn)
            oCmd.CommandTimeout = 120
            If Not Aplicacion.TransactionCobrarSQL Is Nothing Then oCmd.Transaction = Aplicacion.TransactionCobrarSQL

            If Not param1 Is Nothing Then
                For i = 0 To param1.Length - 1
                    oCmd.Parameters.Add(param1(i))
                Next
            End If
            oCmd.ExecuteNonQuery()
            oCmd.Dispose()
        Catch ex As Exception
            If Not Main.oAplicacion Is Nothing Then Aplicacion.GuardarError(ex.Message & " QUERY-> " & sQuery, ex.StackTrace.ToString)
            If Aplicacion.TransactionCobrarSQL Is Nothing Then Reconectar()
            ' Detaches every parameter from the failed command before the same objects are added
            ' again, in the same order, to the retry command.
            If Not oCmd Is Nothing Then oCmd.Parameters.Clear()
            oCmd = New SqlClient.SqlCommand(sQuery, VGCnn)
            If Not Aplicacion.TransactionCobrarSQL Is Nothing Then oCmd.Transaction = Aplicacion.TransactionCobrarSQL
            Dim x As Integer
            If Not param1 Is Nothing Then
                For x = 0 To param1.Length - 1
                    oCmd.Parameters.Add(param1(x))
                Next
            End If
            System.Threading.Thread.Sleep(500)
            oCmd.ExecuteNonQuery()
            oCmd.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Compact version of the single-parameter overload, with the same transaction handling,
    ''' logging and single retry as the SqlClient one.
    ''' </summary>
    Public Shared Sub ExecuteSQL(ByVal sQuery As String, ByVal param1 As System.Data.SqlServerCe.SqlCeParameter)
        Dim oCmd As System.Data.SqlServerCe.SqlCeCommand

        Try
            oCmd = New SqlCeCommand(sQuery, VGCnn)
            Try
                If Not Aplicacion.TransactionCobrarCOMPACT Is Nothing Then oCmd.Transaction = Aplicacion.TransactionCobrarCOMPACT
            Catch ex As Exception
                Aplicacion.TransactionCobrarCOMPACT = Nothing
            End Try
            If Not param1 Is Nothing Then oCmd.Parameters.Add(param1)
            oCmd.ExecuteNonQuery()
            oCmd.Dispose()
        Catch ex As Exception
            If Not Main.oAplicacion Is Nothing Then Aplicacion.GuardarError(ex.Message & " QUERY-> " & sQuery, ex.StackTrace.ToString)
            If Aplicacion.TransactionCobrarCOMPACT Is Nothing Then Reconectar()
            ' Frees param1 from the failed command so that the same object can be attached to the
            ' retry command.
            If Not oCmd Is Nothing Then oCmd.Parameters.Clear()
            oCmd = New SqlCeCommand(sQuery, VGCnn)
            If Not Aplicacion.TransactionCobrarCOMPACT Is Nothing Then oCmd.Transaction = Aplicacion.TransactionCobrarCOMPACT
            If Not param1 Is Nothing Then oCmd.Parameters.Add(param1)
            System.Threading.Thread.Sleep(500)
            oCmd.ExecuteNonQuery()
            oCmd.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Compact array overload. Parameters are attached in array order on both the first and the
    ''' retry attempt.
    ''' </summary>
    Public Shared Sub ExecuteSQL(ByVal sQuery As String, ByVal param1() As System.Data.SqlServerCe.SqlCeParameter)
        Dim oCmd As System.Data.SqlServerCe.SqlCeCommand
        Dim i As Integer

        Try
            oCmd = New SqlCeCommand(sQuery, VGCnn)
            Try
                If Not Aplicacion.TransactionCobrarCOMPACT Is Nothing Then oCmd.Transaction = Aplicacion.TransactionCobrarCOMPACT
            Catch ex As Exception
                Aplicacion.TransactionCobrarCOMPACT = Nothing
            End Try

            If Not param1 Is Nothing Then
                For i = 0 To param1.Length - 1
                    oCmd.Parameters.Add(param1(i))
                Next
            End If
            oCmd.ExecuteNonQuery()
            oCmd.Dispose()
        Catch ex As Exception
            If Not Main.oAplicacion Is Nothing Then Aplicacion.GuardarError(ex.Message & " QUERY-> " & sQuery, ex.StackTrace.ToString)
            If Aplicacion.TransactionCobrarCOMPACT Is Nothing Then Reconectar()
            ' Detaches every parameter from the failed command before the same objects are added
            ' again to the retry command.
            If Not oCmd Is Nothing Then oCmd.Parameters.Clear()
            oCmd = New SqlCeCommand(sQuery, VGCnn)
            If Not Aplicacion.TransactionCobrarCOMPACT Is Nothing Then oCmd.Transaction = Aplicacion.TransactionCobrarCOMPACT
            Dim x As Integer
            If Not param1 Is Nothing Then
                For x = 0 To param1.Length - 1
                    oCmd.Parameters.Add(param1(x))
                Next
            End If
            System.Threading.Thread.Sleep(500)
            oCmd.ExecuteNonQuery()
            oCmd.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first column of the first row. The result stays "" only if execution never
    ''' assigns it. A query with no rows gives Nothing, and a null column value gives DBNull. Log
    ''' entries here use the prefix " SQL-&gt; " instead of " QUERY-&gt; ".
    ''' </summary>
    Public Shared Function ExecuteSQLScalar(ByVal sQuery As String, Optional ByVal bMostrarMsg As Boolean = True) As Object
        If Aplicacion.blnSQLCompac Then
            Dim oCmd As System.Data.SqlServerCe.SqlCeCommand
            Dim sTexto As String = ""
            ExecuteSQLScalar = ""
            Try
                oCmd = New SqlCeCommand(sQuery, VGCnn)
                Try
                    If Not Aplicacion.TransactionCobrarCOMPACT Is Nothing Then oCmd.Transaction = Aplicacion.TransactionCobrarCOMPACT
                Catch ex As Exception
                    Aplicacion.TransactionCobrarCOMPACT = Nothing
                End Try
                ExecuteSQLScalar = oCmd.ExecuteScalar()
                oCmd.Dispose()
            Catch ex As Exception
                If Not Main.oAplicacion Is Nothing Then Aplicacion.GuardarError(ex.Message & " SQL-> " & sQuery, ex.StackTrace.ToString)
                If Aplicacion.TransactionCobrarCOMPACT Is Nothing Then Reconectar()
                oCmd = New SqlCeCommand(sQuery, VGCnn)
                If Not Aplicacion.TransactionCobrarCOMPACT Is Nothing Then oCmd.Transaction = Aplicacion.TransactionCobrarCOMPACT
                ' The retry has no added Sleep and, like the first attempt, leaves any exception
                ' to the caller.
                ExecuteSQLScalar = oCmd.ExecuteScalar()
                oCmd.Dispose()
            End Try
        Else
            Dim sTexto As String = ""
            Dim oCmd As SqlClient.SqlCommand
            ExecuteSQLScalar = ""
            Try
                oCmd = New SqlClient.SqlCommand(sQuery, VGCnn)
                If Not Aplicacion.TransactionCobrarSQL Is Nothing Then oCmd.Transaction = Aplicacion.TransactionCobrarSQL
                ExecuteSQLScalar = oCmd.ExecuteScalar()
                oCmd.Dispose()
            Catch ex As Exception
                If Not Main.oAplicacion Is Nothing Then Aplicacion.GuardarError(ex.Message & " SQL-> " & sQuery, ex.StackTrace.ToString)
                If Aplicacion.TransactionCobrarSQL Is Nothing Then Reconectar()
                oCmd = New SqlClient.SqlCommand(sQuery, VGCnn)
                If Not Aplicacion.TransactionCobrarSQL Is Nothing Then oCmd.Transaction = Aplicacion.TransactionCobrarSQL
                ExecuteSQLScalar = oCmd.ExecuteScalar()
                oCmd.Dispose()
            End Try
        End If
    End Function

    ''' <summary>
    ''' SOLO EN CASOS PUNUTALES Y NO USAR A LA LIGERA
    ''' Se va mantener todo hasta el cierre del TPV
    ''' </summary>
    Public Shared Sub CerrarConexion()
        ' Closes only the connection for the current mode. Every exception is swallowed, including
        ' the one raised when the field is already Nothing, so calling this twice in a row is
        ' harmless.
        Try
            If Aplicacion.blnSQLCompac Then
                oConexionCE.Close()
                oConexionCE = Nothing
            Else
                ' Empties every SqlClient pool in the process, so the next Open makes a new
                ' physical connection instead of taking a pooled one.
                System.Data.SqlClient.SqlConnection.ClearAllPools()
                Call oConexion.Close()
                oConexion = Nothing
            End If
        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' Cierra la conexión (si hay alguna) para que en un siguiente
    ''' llamada a Cnn se vuelva a establecer
    ''' </summary>
    Public Shared Sub Reconectar()
        Try
            ' Waits 500 ms, then drops the shared connection, so the next VGCnn call opens a new
            ' one.
            System.Threading.Thread.Sleep(500)
            CerrarConexion()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Elimina huecos y libera espacio
    ''' </summary>
    Public Shared Sub MantenerBase()
        ' Acts only in Compact mode. The steps are: close the shared connection, back up the file,
        ' verify and repair it if needed, compact it into a temporary file, and replace the
        ' original with that file.
        If Aplicacion.blnSQLCompac Then
            Dim sFicheroBase, sFichero As String
            sFicheroBase = ConnectionParams.Database
            sFichero = ConnectionParams.Database & ".tmp"

            ' The engine uses the same data source and password as the shared Compact connection.
            Dim eng As New SqlCeEngine(ConnectionStringsCE)

            ' The inner Catch swallows every error, so a failure at any step silently stops the
            ' rest of the sequence, and the backup made before that step remains on disk.
            Try
                Try
                    ' The shared connection must be closed first so that the file is not held open
                    ' while it is copied, repaired and replaced.
                    CerrarConexion()
                    ' The backup name is the database path plus "." and the short date with its
                    ' slashes removed, so a date shown as dd/mm/yyyy becomes ddmmyyyy. Overwrite
                    ' is True, so a second run on the same day replaces that day's backup.
                    System.IO.File.Copy(sFicheroBase, Replace(sFicheroBase & "." & Now.Date.ToShortDateString, "/", ""), True)
                    ' Repair runs in place only when Verify reports a problem, and keeps every row
                    ' it can recover.
                    If Not eng.Verify() Then eng.Repair(Nothing, RepairOption.RecoverAllPossibleRows)
                    ' Removes any leftover temporary file so that Compact can create the target
                    ' file fresh.
                    System.IO.File.Delete(sFichero)
                    ' Writes the compacted copy to the .tmp file with the same password, so the
                    ' existing connection string still opens it after the swap.
                    eng.Compact("Data Source = " + sFichero + "; Password =" + ConnectionParams.Pwd)
                    eng.Dispose()
                    ' The original file is deleted and the compacted file is renamed into its
                    ' place. The next VGCnn call opens this new file.
                    System.IO.File.Delete(sFicheroBase)
                    System.IO.File.Move(sFichero, sFicheroBase)
                Catch ex As Exception
                End Try
            Finally
                eng.Dispose()
            End Try

        End If
    End Sub
    ''' <summary>
    ''' Runs a stored procedure and reports success as a Boolean. bModoAsincrono is not read.
    ''' </summary>
    Public Shared Function EjecutarProcesoAlmacenado(ByVal sStoreProcedure As String, Optional ByVal sParametro1 As String = "", Optional ByVal sNombresParametros As String = "", _
                                         Optional ByVal bModoAsincrono As Boolean = False, Optional ByVal lTimeOut As Long = 60, Optional ByVal bVariosParametros As Boolean = False) As Boolean
        ' Compact cannot run stored procedures, so a Select maps the one known procedure name to
        ' plain UPDATE statements. Any other name falls through, and the function returns its
        ' default False.
        If Aplicacion.blnSQLCompac Then
            Dim CADENA As String = sStoreProcedure
            Select Case CADENA
                Case "Vge_EliminarDatosPromocionesEnArticulos"
                    ' Clears the promotion fields only on rows currently flagged EnOferta = 1,
                    ' first in Articulos and then in ArticulosModelo. Both statements go through
                    ' ExecuteSQL with its retry behaviour.
                    Dim sql As String = "UPDATE Articulos SET EnOferta=0,CodigoPromocion = '', TipoPromocion = '' WHERE EnOferta = 1"
                    ExecuteSQL(sql)
                    sql = "UPDATE ArticulosModelo SET EnOferta=0,CodigoPromocion = '',  TipoPromocion = '' WHERE EnOferta = 1"
                    ExecuteSQL(sql)
                    Return True
            End Select
        Else
            Dim oCmd As SqlClient.SqlCommand
            Dim parameter As SqlParameter
            Dim i As Integer

            Try
                ' Sets CommandType to StoredProcedure and uses lTimeOut, which defaults to 60, as
                ' the command timeout in seconds.
                oCmd = New SqlClient.SqlCommand(sStoreProcedure, VGCnn)
                oCmd.CommandType = CommandType.StoredProcedure
                oCmd.CommandTimeout = lTimeOut
                ' An empty sParametro1 runs the procedure with no parameters, whatever
                ' sNombresParametros holds.
                If sParametro1.Length > 0 Then
                    If bVariosParametros Then
                        Dim parametros() As String
                        Dim nombres() As String
                        ' Values are split on "%" if any "%" is present, and otherwise on ",",
                        ' while names are always split on ",". For example, values "A%1,5" with
                        ' names "@a,@b" give @a = "A" and @b = "1,5". The loop follows the number
                        ' of values, so having more values than names raises an index error, and
                        ' the function then returns False.
                        If InStr(1, sParametro1, "%") > 0 Then
                            parametros = Split(sParametro1, "%", , CompareMethod.Binary)
                        Else
                            parametros = Split(sParametro1, ",", , CompareMethod.Binary)
                        End If
                        nombres = Split(sNombresParametros, ",", , CompareMethod.Binary)
                        For i = 0 To UBound(parametros)
                            parameter = New SqlClient.SqlParameter(nombres(i), parametros(i))
                            oCmd.Parameters.Add(parameter)
                        Next
                    Else
                        ' In single-parameter mode the whole of sParametro1 is passed, without
                        ' splitting, as the value of the one name given in sNombresParametros.
                        Dim parameter1 As SqlClient.SqlParameter = New SqlClient.SqlParameter(sNombresParametros, sParametro1)
                        oCmd.Parameters.Add(parameter1)
                    End If
                End If

                oCmd.ExecuteNonQuery()
                oCmd.Dispose()

                Return True
            Catch ex As Exception
                Return False
            End Try
        End If
    End Function

End Class
