' Shared helpers that build SQL Server connection strings from app settings and run queries
' through them, plus matching helpers for SQL Server Compact database files under the
' application's backup folder. Most SQL Server helpers come in two forms: one takes a connection
' string, opens its own connection, tries Open twice, runs with a 300-second command timeout and
' closes the connection and clears its pool in a Finally; the other takes the caller's connection,
' opens it only if closed, can enlist a transaction and leaves it open. The Compact helpers report
' errors through a ByRef message string instead of throwing. PathAplicacion must be set by a
' constructor call before any Compact connection string is built.
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.IO
Imports System.Configuration


Public Class Aplicacion
    Public Shared strVersion As String
    Public Shared strLicenciaUrl As String = "http://licencias.example/Licencia.asmx"
    Public Shared WSLicencia As New wsLicencia.VgeLicencia
    Public Shared Log As System.IO.StreamWriter
    Public Shared PathAplicacion As String
    ''' <summary>
    ''' Flag for PathAplicacion: 0 means the path has not been captured yet. The constructor sets it
    ''' to 1, and Dispose resets it so the next New captures the path again.
    ''' </summary>
    Public Shared instancia As Integer = 0


    Public Sub New()
        If instancia = 0 Then
            ' MapPath("./") resolves against the current request, so the first instance must be
            ' created while HttpContext.Current is available. The result ends with a backslash,
            ' which ConnectionStringsCE relies on.
            PathAplicacion = HttpContext.Current.Server.MapPath("./")
            instancia = 1
        End If
    End Sub
    ''' <summary>
    ''' Only clears the flag. PathAplicacion keeps its old value until the next constructor call
    ''' overwrites it.
    ''' </summary>
    Public Shared Sub Dispose()
        instancia = 0
    End Sub
    ''' <summary>
    ''' Builds a UNC path \\server\VGE\ from the Server setting. For example, "DBHOST\SQLEXPRESS"
    ''' gives "\\DBHOST\VGE\", and any value containing LOCAL in any case, such as "(local)", is
    ''' replaced by this machine's name.
    ''' </summary>
    Public Shared Function RutaVgeUpdate() As String
        Dim sServidor As String, sPathVGEUpdate As String

        If InStr(ConfigurationManager.AppSettings("Server").ToUpper, "LOCAL") > 0 Then
            sServidor = Environment.MachineName
        ElseIf InStr(ConfigurationManager.AppSettings("Server"), "\") > 0 Then
            ' Mid is 1-based, so this keeps every character before the first backslash, dropping
            ' the instance name.
            sServidor = Mid(ConfigurationManager.AppSettings("Server"), 1, InStr(ConfigurationManager.AppSettings("Server"), "\") - 1)
        Else
            sServidor = ConfigurationManager.AppSettings("Server")
        End If

        sPathVGEUpdate = "\\" & sServidor & "\VGE\"

        Return sPathVGEUpdate
    End Function

#Region "Métodos de acceso a Base de Datos y Ejecución de Sql"

    ''' <summary>
    ''' Combines the Server, User and PWD settings with a database chosen by client id. For example,
    ''' id 12 with no DatabaseSydeRel and no cnsWebDB gives Initial Catalog=VGE_12.
    ''' </summary>
    Public Shared Function CadenaDeConexion(Optional IdClienteSydeRel As Integer = 0) As String
        Dim CadDeConexion As String, DBname As String
        ' Id 0 selects the default database. Any other id uses DatabaseSydeRel when set, which
        ' is the same name for every client, or else a lookup in cnsWebDB.
        If IdClienteSydeRel = 0 Then
            DBname = ConfigurationManager.AppSettings("Database")
        Else
            If ConfigurationManager.AppSettings("DatabaseSydeRel") <> "" Then
                DBname = ConfigurationManager.AppSettings("DatabaseSydeRel")
            Else
                Dim cnsWebDB = ConfigurationManager.AppSettings("cnsWebDB")
                If Not cnsWebDB Is Nothing AndAlso cnsWebDB.Length > 0 Then
                    ' ISNULL turns a null column into an empty string. A missing row, or a failed
                    ' open in the string-based ExecuteScalar, yields Nothing, which VB also treats
                    ' as equal to "". All three cases fall back to VGE_<id>.
                    DBname = ExecuteScalar(cnsWebDB, "SELECT ISNULL(ClientesExtendidoNombreEx2,'') FROM Clientes WHERE CodigoDeCliente=" & IdClienteSydeRel)
                    If DBname = "" Then
                        DBname = "VGE_" & IdClienteSydeRel.ToString
                    End If
                Else
                    DBname = "VGE_" & IdClienteSydeRel.ToString
                End If

            End If
        End If

        CadDeConexion = "Initial Catalog=" & DBname

        CadDeConexion += ";Data Source=" & ConfigurationManager.AppSettings("Server")
        CadDeConexion += ";User Id=" & ConfigurationManager.AppSettings("User")
        CadDeConexion += ";Pwd=" & ConfigurationManager.AppSettings("PWD")
        ' Connect Timeout is in seconds and limits only the time to open. Commands run by the
        ' helpers below have their own 300-second timeout.
        CadDeConexion &= " ;Connect Timeout=120"

        Return CadDeConexion
    End Function

    ''' <summary>
    ''' Open failures are swallowed, so the returned connection may still be Closed. The
    ''' connection-based helpers reopen a closed connection themselves, and any failure then throws
    ''' from there.
    ''' </summary>
    Public Shared Function AbrirConexion(ByVal strConnectionString As String) As SqlConnection
        Dim oConexion As New SqlConnection(strConnectionString)

        Try
            oConexion.Open()
        Catch ex As Exception
        End Try
        Return oConexion
    End Function
    ''' <summary>
    ''' ClearPool also discards the pooled physical connections for this connection string, so the
    ''' next open builds a new one. Errors are ignored, including a Nothing argument.
    ''' </summary>
    Public Shared Sub CerrarConexion(ByRef oConexion As SqlConnection)
        Try
            oConexion.Close()
            SqlConnection.ClearPool(oConexion)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The caller owns the connection and any transaction, and the connection stays open
    ''' afterwards. A SqlParameter can belong to only one command's collection, so the same array
    ''' cannot be reused in another call while still attached.
    ''' </summary>
    Public Shared Function ExecuteSQL2DT(ByVal oConexion As SqlConnection, ByVal sSQL As String, Optional ByVal Transaccion As SqlTransaction = Nothing, Optional ByVal Parametros As SqlParameter() = Nothing) As DataTable
        If oConexion.State = ConnectionState.Closed Then oConexion.Open()
        Dim oCommand As New SqlCommand
        Dim oTable As New DataTable
        oCommand.Connection = oConexion
        oCommand.CommandTimeout = 300
        If Not Transaccion Is Nothing Then
            oCommand.Transaction = Transaccion
        End If
        oCommand.CommandText = sSQL
        If Parametros IsNot Nothing Then oCommand.Parameters.AddRange(Parametros)
        Dim oAdaptador As New SqlDataAdapter(oCommand)
        oAdaptador.Fill(oTable)
        oAdaptador.Dispose()
        Return oTable
    End Function
    ''' <summary>
    ''' Returns Nothing when both open attempts fail, so callers must test for Nothing before using
    ''' the table. Errors from the query itself propagate after the Finally has closed the
    ''' connection.
    ''' </summary>
    Public Shared Function ExecuteSQL2DT(ByVal strConnectionString As String, ByVal sSQL As String) As DataTable
        Dim oCommand As New SqlCommand
        Dim oConexion As New SqlConnection(strConnectionString)
        Dim oTable As New DataTable
        Try
            oConexion.Open()
        Catch ex As Exception
            ' A single immediate retry, with no delay between the attempts.
            Try
                oConexion.Open()
            Catch ex2 As Exception
                Return Nothing
            End Try
        End Try
        oCommand.Connection = oConexion
        oCommand.CommandTimeout = 300
        oCommand.CommandText = sSQL
        Dim oAdaptador As New SqlDataAdapter(oCommand)
        Try
            oAdaptador.Fill(oTable)
            oAdaptador.Dispose()
        Finally
            oConexion.Close()
            SqlConnection.ClearPool(oConexion)
        End Try
        Return oTable
    End Function
    ''' <summary>
    ''' Same contract as the string-based ExecuteSQL2DT, but each result set returned by the batch
    ''' becomes its own DataTable in the DataSet.
    ''' </summary>
    Public Shared Function ExecuteSQL2DS(ByVal strConnectionString As String, ByVal sSQL As String) As DataSet
        Dim oCommand As New SqlCommand
        Dim oConexion As New SqlConnection(strConnectionString)
        Dim ods As New DataSet
        Try
            oConexion.Open()
        Catch ex As Exception
            Try
                oConexion.Open()
            Catch ex2 As Exception
                Return Nothing
            End Try
        End Try
        oCommand.Connection = oConexion
        oCommand.CommandText = sSQL
        oCommand.CommandTimeout = 300
        Dim oAdaptador As New SqlDataAdapter(oCommand)
        Try
            oAdaptador.Fill(ods)
            oAdaptador.Dispose()
        Finally
            oConexion.Close()
            SqlConnection.ClearPool(oConexion)
        End Try
        Return ods
    End Function
    ''' <summary>
    ''' Uses the caller's connection and transaction, and does not close the connection.
    ''' </summary>
    Public Shared Function ExecuteSQL2DS(ByVal oConexion As SqlConnection, ByVal sSQL As String, Optional ByVal Transaccion As SqlTransaction = Nothing) As DataSet
        If oConexion.State = ConnectionState.Closed Then oConexion.Open()
        Dim oCommand As New SqlCommand
        Dim ods As New DataSet
        oCommand.Connection = oConexion
        If Not Transaccion Is Nothing Then
            oCommand.Transaction = Transaccion
        End If
        oCommand.CommandText = sSQL
        oCommand.CommandTimeout = 300
        Dim oAdaptador As New SqlDataAdapter(oCommand)
        oAdaptador.Fill(ods)
        oAdaptador.Dispose()
        Return ods
    End Function
    ''' <summary>
    ''' Returns the first column of the first row. Nothing covers both "no rows" and "could not
    ''' connect", and a null value comes back as DBNull.
    ''' </summary>
    Public Shared Function ExecuteScalar(ByVal strConnectionString As String, ByVal sSQL As String) As Object
        Dim oCommand As New SqlCommand
        Dim oConexion As New SqlConnection(strConnectionString)
        Dim ret As Object
        Try
            oConexion.Open()
        Catch ex As Exception
            Try
                oConexion.Open()
            Catch ex2 As Exception
                Return Nothing
            End Try
        End Try
        oCommand.Connection = oConexion
        oCommand.CommandText = sSQL
        oCommand.CommandTimeout = 300
        Try
            ret = oCommand.ExecuteScalar
        Finally
            oConexion.Close()
            SqlConnection.ClearPool(oConexion)
        End Try
        Return ret
    End Function
    ''' <summary>
    ''' Unlike the string-based overload, this one propagates open and query errors instead of
    ''' returning Nothing.
    ''' </summary>
    Public Shared Function ExecuteScalar(ByVal oConexion As SqlConnection, ByVal sSQL As String, Optional ByVal Transaccion As SqlTransaction = Nothing, Optional ByVal Parametros As SqlParameter() = Nothing) As Object
        If oConexion.State = ConnectionState.Closed Then oConexion.Open()
        Dim oCommand As New SqlCommand
        oCommand.Connection = oConexion
        If Not Transaccion Is Nothing Then
            oCommand.Transaction = Transaccion
        End If
        oCommand.CommandTimeout = 300
        oCommand.CommandText = sSQL
        If Parametros IsNot Nothing Then oCommand.Parameters.AddRange(Parametros)
        Dim oValor As Object = oCommand.ExecuteScalar
        Return oValor
    End Function
    ''' <summary>
    ''' Returns False only when the connection cannot be opened. A failing statement throws after
    ''' the Finally closes the connection, and param1 allows binding one parameter.
    ''' </summary>
    Public Shared Function ExecuteSQL(ByVal strConnectionString As String, ByVal sSQL As String, Optional ByVal param1 As SqlParameter = Nothing) As Boolean
        Dim oCommand As New SqlCommand
        Dim oConexion As New SqlConnection(strConnectionString)
        Try
            oConexion.Open()
        Catch ex As Exception
            Try
                oConexion.Open()
            Catch ex2 As Exception
                Return False
            End Try
        End Try
        oCommand.Connection = oConexion
        oCommand.CommandTimeout = 300
        oCommand.CommandText = sSQL
        If param1 IsNot Nothing Then
            oCommand.Parameters.Add(param1)
        End If
        Try
            oCommand.ExecuteNonQuery()
        Finally
            oConexion.Close()
            SqlConnection.ClearPool(oConexion)
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Returns True whenever no exception is thrown. Failures surface as exceptions, not as False.
    ''' </summary>
    Public Shared Function ExecuteSQL(ByVal oConexion As SqlConnection, ByVal sSQL As String, Optional ByVal Transaccion As SqlTransaction = Nothing, Optional ByVal Parametros As SqlParameter() = Nothing) As Boolean
        If oConexion.State = ConnectionState.Closed Then oConexion.Open()
        Dim oCommand As New SqlCommand
        oCommand.Connection = oConexion
        If Not Transaccion Is Nothing Then
            oCommand.Transaction = Transaccion
        End If
        oCommand.CommandTimeout = 300
        oCommand.CommandText = sSQL
        If Parametros IsNot Nothing Then oCommand.Parameters.AddRange(Parametros)
        oCommand.ExecuteNonQuery()
        Return True
    End Function
    ''' <summary>
    ''' Returns ExecuteNonQuery's affected-row count, or 0 if the connection cannot be opened.
    ''' Statements that report no row count, such as DDL or batches run under SET NOCOUNT ON, give
    ''' -1.
    ''' </summary>
    Public Shared Function ExecuteSQLFiles(ByVal strConnectionString As String, ByVal sSQL As String) As Integer
        Dim oCommand As New SqlCommand
        Dim oConexion As New SqlConnection(strConnectionString)
        Dim iFilas As Long = 0
        Try
            oConexion.Open()
        Catch ex As Exception
            Try
                oConexion.Open()
            Catch ex2 As Exception
                Return 0
            End Try
        End Try
        oCommand.Connection = oConexion
        oCommand.CommandTimeout = 300
        oCommand.CommandText = sSQL
        Try
            iFilas = oCommand.ExecuteNonQuery()
        Finally
            oConexion.Close()
            SqlConnection.ClearPool(oConexion)
        End Try
        Return iFilas
    End Function

#End Region
#Region "Métodos de acceso a Base de Datos y Ejecución de Sql en Compact Edition"
    Public Shared Function ConnectionStringsCE(ByVal IdClienteSydeRel As Integer) As String
        Dim strConnectionString As String
        ' Database size is in megabytes and buffer size in kilobytes. LCID sets the locale used
        ' when the file is created. For example, id 7 opens <app>\backup\VGE_7.sdf.
        strConnectionString = "Data Source=" & PathAplicacion & "backup\VGE_" & IdClienteSydeRel & ".sdf; Max Database Size =4091; Max Buffer Size = 1024;LCID=1033; Password =<CE_PASSWORD>"
        Return strConnectionString
    End Function
    ''' <summary>
    ''' sNombreBase is used verbatim as the file name, so it must include the .sdf extension.
    ''' </summary>
    Public Shared Function ConnectionStringsCE(ByVal sNombreBase As String) As String
        Dim strConnectionString As String
        strConnectionString = "Data Source=" & PathAplicacion & "backup\" & sNombreBase & "; Max Database Size =4091; Max Buffer Size = 1024;LCID=1033; Password =<CE_PASSWORD>"
        Return strConnectionString
    End Function
    ''' <summary>
    ''' On failure, returns Nothing and puts the exception message in sError. Callers must test for
    ''' Nothing rather than rely on an exception.
    ''' </summary>
    Public Shared Function AbrirConexionCE(ByVal IdClienteSydeRel As Integer, ByRef sError As String) As SqlCeConnection
        Dim oConexion As SqlCeConnection
        Try
            sError = ""
            oConexion = New SqlCeConnection(Aplicacion.ConnectionStringsCE(IdClienteSydeRel))
            oConexion.Open()
            Return oConexion
        Catch ex As Exception
            sError = ex.Message
            Return Nothing
        End Try
    End Function
    Public Shared Function AbrirConexionCE(ByVal sNombreBase As String, ByRef sError As String) As SqlCeConnection
        Dim oConexion As SqlCeConnection
        Try
            sError = ""
            oConexion = New SqlCeConnection(Aplicacion.ConnectionStringsCE(sNombreBase))
            oConexion.Open()
            Return oConexion
        Catch ex As Exception
            sError = ex.Message
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Through ByRef, this clears the caller's variable as well. Calling it with Nothing makes
    ''' Close throw, which is ignored.
    ''' </summary>
    Public Shared Sub CerrarConexionCE(ByRef oConnectionCE As SqlCeConnection)
        Try
            oConnectionCE.Close()
            oConnectionCE = Nothing
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Returns Nothing and fills sMostrarMsg on any error. An empty sMostrarMsg means success, and
    ''' the returned table is a copy detached from the filled one.
    ''' </summary>
    Public Shared Function ExecuteSQL2DTCE(ByVal oConnectionCE As SqlCeConnection, ByVal strSQL As String, ByRef sMostrarMsg As String, Optional ByVal TransactionCE As SqlCeTransaction = Nothing) As DataTable
        Dim dt As New DataTable, oCommand As SqlCeCommand, daDataAdapter As SqlCeDataAdapter

        sMostrarMsg = ""
        Try
            oCommand = New SqlCeCommand(strSQL, oConnectionCE)
            ' If the transaction cannot be attached, only the local reference is cleared and the
            ' command still runs, outside the transaction.
            Try
                If Not TransactionCE Is Nothing Then
                    oCommand.Transaction = TransactionCE
                End If
            Catch ex As Exception
                TransactionCE = Nothing
            End Try

            daDataAdapter = New SqlCeDataAdapter(oCommand)
            daDataAdapter.Fill(dt)
            daDataAdapter.Dispose()
            Return dt.Copy
        Catch ex As Exception
            sMostrarMsg = ex.Message

            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Nothing is returned both on error and when the query yields no rows. Check sMostrarMsg to
    ''' tell the two apart.
    ''' </summary>
    Public Shared Function ExecuteSQLScalarCE(ByVal oConnectionCE As SqlCeConnection, ByVal sQuery As String, ByRef sMostrarMsg As String, Optional ByVal TransactionCE As SqlCeTransaction = Nothing) As Object
        Dim sError As String = ""
        Dim oCommand As SqlCeCommand, oRetorno As Object = ""
        sMostrarMsg = ""
        Try
            oCommand = New SqlCeCommand(sQuery, oConnectionCE)
            Try
                If Not TransactionCE Is Nothing Then
                    oCommand.Transaction = TransactionCE
                End If
            Catch ex As Exception
                TransactionCE = Nothing
            End Try
            ' The command is disposed only on the success path.
            oRetorno = oCommand.ExecuteScalar
            oCommand.Dispose()

        Catch ex As Exception
            sMostrarMsg = ex.Message
            Return Nothing
        End Try
        Return oRetorno
    End Function
    ''' <summary>
    ''' The return value is "" on success and Nothing on failure. The actual row count comes back
    ''' through the ByRef iFilasAfectadas.
    ''' </summary>
    Public Shared Function ExecuteSQLCE(ByVal oConnectionCE As SqlCeConnection, ByVal sQuery As String, ByRef sMostrarMsg As String, Optional ByVal TransactionCE As SqlCeTransaction = Nothing, Optional ByRef iFilasAfectadas As Integer = 0, Optional ByVal parametros() As SqlCeParameter = Nothing) As Object
        Dim sError As String = ""
        Dim oCommand As SqlCeCommand, oRetorno As Object = ""

        sMostrarMsg = ""
        Try
            oCommand = New SqlCeCommand(sQuery, oConnectionCE)
            Try
                If Not TransactionCE Is Nothing Then
                    oCommand.Transaction = TransactionCE
                End If
            Catch ex As Exception
                TransactionCE = Nothing
            End Try
            If Not parametros Is Nothing Then
                For i As Integer = 0 To parametros.Length - 1
                    ' Parameters are added in array order, so their order must match the
                    ' placeholders in sQuery.
                    oCommand.Parameters.Add(parametros(i))
                Next
            End If
            iFilasAfectadas = oCommand.ExecuteNonQuery()
            oCommand.Dispose()

        Catch ex As Exception
            sMostrarMsg = ex.Message
            Return Nothing
        End Try
        Return oRetorno


    End Function
#End Region
End Class
