' Provides shared data-access and logging helpers that switch between SQL Server and SQL Server
' Compact according to the shared flag blnSQLCompact. The class also holds instance properties for
' connection settings, retry values and options. The SqlCompact property copies its value into
' that flag, so setting it on any instance changes the provider used by every shared helper.
' ExecuteSQL2DT and EjecutarProcesoAlmacenado open their own connection from strConnectionString,
' while the ExecuteSQL overloads and ExecuteScalar reuse the shared oConexion, which callers must
' assign beforehand. EscribeLog writes to a daily file named by NombreFicheroLog and raises
' bActualizarPromocionesDiarias when the day changes.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Windows.Forms
Imports System.IO

''' <summary>
''' Shared fields are not serialized, so only the instance settings such as mServer, mUsuario and
''' mPassword travel with a serialized object.
''' </summary>
<Serializable()> Public Class Aplicacion
    Public Shared IdClienteSydeRel As Integer
    Public Shared blnSQLCompact As Boolean = False
    Public Shared strConnectionString As String
    ''' <summary>
    ''' Declared as Object so one field can hold either a SqlConnection or a SqlCeConnection; its
    ''' runtime type has to match blnSQLCompact, because it is assigned to the Connection of a
    ''' SqlCommand or a SqlCeCommand.
    ''' </summary>
    Public Shared oConexion As Object
    Private mBaseDatos As String
    Private mServer As String
    Private mUsuario As String
    Private mPassword As String
    Private mLog As Boolean
    Private mEnviarDatosDeTodasLasTiendas As Boolean
    Private mSqlCompact As Boolean
    Private iReintentos As Integer
    Private iIntervalos As Integer
    ''' <summary>
    ''' EscribeLog sets this to True whenever it switches to a new log file, and nothing in this
    ''' class resets it.
    ''' </summary>
    Public Shared bActualizarPromocionesDiarias As Boolean = False
    Public Shared Filename As String
    ''' <summary>
    ''' EscribeLog calls Close on this writer before opening a new one, so it must already be
    ''' assigned when the first message is logged.
    ''' </summary>
    Public Shared olog As System.IO.StreamWriter

    Public Property Reintentos() As Integer
        Get
            Return iReintentos
        End Get
        Set(ByVal Value As Integer)
            iReintentos = Value
        End Set
    End Property

    Public Property Intervalos() As Integer
        Get
            Return iIntervalos
        End Get
        Set(ByVal Value As Integer)
            iIntervalos = Value
        End Set
    End Property

    Public Property EnviarDatosDeTodasLasTiendas() As Boolean
        Get
            Return mEnviarDatosDeTodasLasTiendas
        End Get
        Set(ByVal Value As Boolean)
            mEnviarDatosDeTodasLasTiendas = Value
        End Set
    End Property

    Public Property LogExtendido() As Boolean
        Get
            Return mLog
        End Get
        Set(ByVal Value As Boolean)
            mLog = Value
        End Set
    End Property

    Public Property BaseDatos() As String
        Get
            Return mBaseDatos
        End Get
        Set(ByVal Value As String)
            mBaseDatos = Value
        End Set
    End Property
    Public Property Server() As String
        Get
            Return mServer
        End Get
        Set(ByVal Value As String)
            mServer = Value
        End Set
    End Property
    Public Property Usuario() As String
        Get
            Return mUsuario
        End Get
        Set(ByVal Value As String)
            mUsuario = Value
        End Set
    End Property
    Public Property Password() As String
        Get
            Return mPassword
        End Get
        Set(ByVal Value As String)
            mPassword = Value
        End Set
    End Property
    Public Property SqlCompact() As Boolean
        Get
            Return mSqlCompact
        End Get
        Set(ByVal Value As Boolean)
            mSqlCompact = Value
            ' Mirrors the instance value into the shared flag that every shared helper reads.
            blnSQLCompact = Value
        End Set
    End Property

    ''' <summary>
    ''' Opens a private connection and retries Open once, returning Nothing if both attempts fail;
    ''' otherwise it fills a table and returns a copy of it. Errors raised by Fill reach the caller
    ''' after the Finally block has disposed the adapter and closed the connection.
    ''' </summary>
    Public Shared Function ExecuteSQL2DT(ByVal sSQL As String) As DataTable

        Dim oDt As DataTable = New DataTable
        If blnSQLCompact Then
            Dim oDa As SqlCeDataAdapter
            Dim oConex As SqlCeConnection
            Dim oCom As New SqlCeCommand

            oConex = New SqlCeConnection(strConnectionString)
            Try
                oConex.Open()
            Catch ex As Exception
                Try
                    oConex.Open()
                Catch ex1 As Exception
                    Return Nothing
                End Try
            End Try
            oCom.Connection = oConex
            oCom.CommandText = sSQL
            oDa = New SqlCeDataAdapter(oCom)
            Try
                oDa.Fill(oDt)
            Finally
                oDa.Dispose()
                oConex.Close()
            End Try
        Else
            Dim oDa As SqlDataAdapter
            Dim oConex As SqlConnection
            Dim oCom As New SqlCommand

            oConex = New SqlConnection(strConnectionString)
            Try
                oConex.Open()
            Catch ex As Exception
                Try
                    oConex.Open()
                Catch ex1 As Exception
                    Return Nothing
                End Try
            End Try
            oCom.Connection = oConex
            ' Allows two minutes on SQL Server; the Compact branch keeps the provider default.
            oCom.CommandTimeout = 120
            oCom.CommandText = sSQL
            oDa = New SqlDataAdapter(oCom)
            Try
                oDa.Fill(oDt)
            Finally
                oDa.Dispose()
                oConex.Close()
                ' Discards pooled connections for this connection string after every call, so the
                ' next call opens a new physical connection.
                SqlConnection.ClearPool(oConex)
            End Try
        End If

        Return oDt.Copy
    End Function

    ''' <summary>
    ''' Runs a non-query on the shared oConexion, opening it only when its State is Closed and
    ''' retrying once. Returns False only when opening fails, because errors from the command itself
    ''' are not caught here and reach the caller. The affected-row count comes back through
    ''' lRegistrosAfectados; for example, an UPDATE touching 3 rows sets it to 3.
    ''' </summary>
    Public Shared Function ExecuteSQL(ByVal sSQL As String, Optional ByRef lRegistrosAfectados As Long = 0) As Boolean
        If blnSQLCompact Then
            Dim oComCE As New SqlCeCommand
            If oConexion.State = ConnectionState.Closed Then
                Try
                    oConexion.Open()
                Catch ex As Exception
                    Try
                        oConexion.Open()
                    Catch exx As Exception
                        Return False
                    End Try
                End Try
            End If

            oComCE.Connection = oConexion
            oComCE.CommandText = sSQL
            lRegistrosAfectados = oComCE.ExecuteNonQuery
            Return True
        End If
        ' This SQL Server path runs only when blnSQLCompact is False, since the Compact branch has
        ' already returned.
        Dim oCom As New Data.SqlClient.SqlCommand
        If oConexion.State = ConnectionState.Closed Then
            Try
                oConexion.Open()
            Catch ex As Exception
                Try
                    oConexion.Open()
                Catch exx As Exception
                    Return False
                End Try
            End Try
        End If

        oCom.Connection = oConexion
        oCom.CommandText = sSQL
        oCom.CommandTimeout = 300
        lRegistrosAfectados = oCom.ExecuteNonQuery
        SqlConnection.ClearPool(oConexion)
        Return True
    End Function

    ''' <summary>
    ''' The SqlParameter array type selects this overload, and it always builds a SqlCommand
    ''' whatever blnSQLCompact says. Returns an empty string on success or the exception message on
    ''' failure, so callers test the result against "".
    ''' </summary>
    Public Shared Function ExecuteSQL(ByVal sQuery As String, ByVal param1() As SqlParameter) As String
        Try
            Dim oCom As New Data.SqlClient.SqlCommand
            If oConexion.State = ConnectionState.Closed Then
                Try
                    oConexion.Open()
                Catch ex As Exception
                    Try
                        oConexion.Open()
                    Catch exx As Exception
                        ' ex holds the first Open failure, so its message is returned rather than
                        ' the message from the retry.
                        Return ex.Message
                    End Try
                End Try
            End If

            oCom.Connection = oConexion
            oCom.CommandText = sQuery
            oCom.CommandTimeout = 120

            ' Nothing means no parameters; otherwise each SqlParameter is attached to this command
            ' in array order.
            If Not param1 Is Nothing Then
                For i As Integer = 0 To param1.Length - 1
                    oCom.Parameters.Add(param1(i))
                Next
            End If

            oCom.ExecuteNonQuery()
            oCom.Dispose()

            Return ""

        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Compact counterpart that takes SqlCeParameter values and returns the same empty string or
    ''' message, but sets no command timeout.
    ''' </summary>
    Public Shared Function ExecuteSQL(ByVal sQuery As String, ByVal param1() As SqlCeParameter) As String
        Try
            Dim oCom As New SqlCeCommand
            If oConexion.State = ConnectionState.Closed Then
                Try
                    oConexion.Open()
                Catch ex As Exception
                    Try
                        oConexion.Open()
                    Catch exx As Exception
                        Return ex.Message
                    End Try
                End Try
            End If

            oCom.Connection = oConexion
            oCom.CommandText = sQuery

            If Not param1 Is Nothing Then
                For i As Integer = 0 To param1.Length - 1
                    oCom.Parameters.Add(param1(i))
                Next
            End If

            oCom.ExecuteNonQuery()
            oCom.Dispose()

            Return ""

        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' No return type is declared, so it returns Object: the first column of the first row, or
    ''' Nothing when oConexion fails to open twice.
    ''' </summary>
    Public Shared Function ExecuteScalar(ByVal sSQL As String)

        If blnSQLCompact Then
            Dim oComCE As New SqlCeCommand
            Dim sRes As Object

            If oConexion.State = ConnectionState.Closed Then
                Try
                    oConexion.Open()
                Catch ex As Exception
                    Try
                        oConexion.Open()
                    Catch exx As Exception
                        Return Nothing
                    End Try
                End Try
            End If

            oComCE.Connection = oConexion
            oComCE.CommandText = sSQL
            sRes = oComCE.ExecuteScalar
            Return sRes
        End If

        Dim oCom As New Data.SqlClient.SqlCommand
        Dim oRes As Object

        If oConexion.State = ConnectionState.Closed Then
            Try
                oConexion.Open()
            Catch ex As Exception
                Try
                    oConexion.Open()
                Catch exx As Exception
                    Return Nothing
                End Try
            End Try
        End If

        oCom.Connection = oConexion
        oCom.CommandTimeout = 120
        oCom.CommandText = sSQL
        oRes = oCom.ExecuteScalar
        SqlConnection.ClearPool(oConexion)
        Return oRes
    End Function

    ''' <summary>
    ''' Repairs the Compact database named by strConnectionString and keeps the rows it can recover;
    ''' any exception is discarded.
    ''' </summary>
    Public Shared Sub RepararSQLCompact()

        Try
            Using oEng As New SqlCeEngine(strConnectionString)
                oEng.Repair(Nothing, RepairOption.RecoverCorruptedRows)
            End Using
        Catch exx As Exception

        End Try
    End Sub
    ''' <summary>
    ''' On SQL Server, runs the stored procedure on a new connection and returns True when it
    ''' completes, or False on an open or execution failure. In Compact mode only the single name
    ''' below is emulated with UPDATE statements; any other name falls out of the Select and the
    ''' function returns its default of False.
    ''' </summary>
    Public Shared Function EjecutarProcesoAlmacenado(ByVal sStoreProcedure As String, Optional ByVal sParametro1 As String = "", Optional ByVal sNombresParametros As String = "", Optional ByVal bModoAsincrono As Boolean = False, Optional ByVal lTimeOut As Long = 60, Optional ByVal bVariosParametros As Boolean = False) As Boolean

        If blnSQLCompact Then
            Select Case sStoreProcedure
                Case "Garsadex_EliminarDatosPromocionesEnArticulos"
                    Dim sSQL As String

                    sSQL = "UPDATE Articulos SET EnOferta=0,CodigoPromocion = '', TipoPromocion = '' WHERE EnOferta = 1"
                    If Not ExecuteSQL(sSQL) Then Return False

                    sSQL = "UPDATE ArticulosModelo SET EnOferta=0,CodigoPromocion = '',  TipoPromocion = '' WHERE EnOferta = 1"
                    If Not ExecuteSQL(sSQL) Then Return False

                    Return True
            End Select
        Else
            Dim oCn As SqlConnection
            oCn = New SqlConnection(strConnectionString)
            Try
                If bModoAsincrono Then
                    ' The keyword is appended directly, so strConnectionString needs to end with a
                    ' semicolon for it to parse as a separate setting.
                    oCn.ConnectionString = strConnectionString & "async=true;"
                End If
                Try
                    oCn.Open()
                Catch ex As Exception
                    Try
                        oCn.Open()
                    Catch exx As Exception
                        Return False
                    End Try
                End Try

                Dim oCm As New SqlCommand(sStoreProcedure, oCn)
                oCm.CommandType = CommandType.StoredProcedure
                ' The Long is converted to the Integer CommandTimeout; a value outside the Integer
                ' range throws an overflow, which the Catch below turns into False.
                oCm.CommandTimeout = lTimeOut
                If sParametro1.Length > 0 Then
                    If bVariosParametros Then
                        Dim sSipar() As String
                        ' A % anywhere means the values are %-separated, which lets them contain
                        ' commas, while names are always comma-separated. For example, values
                        ' "1,5%2" with names "@a,@b" give @a="1,5" and @b="2", and values "5,7"
                        ' give @a="5" and @b="7".
                        If InStr(1, sParametro1, "%") > 0 Then
                            sSipar = Split(sParametro1, "%")
                        Else
                            sSipar = Split(sParametro1, ",")
                        End If
                        Dim sNombresSipar() As String = Split(sNombresParametros, ",")
                        Dim oParam As SqlParameter
                        ' The loop runs over the values, so there must be at least as many names;
                        ' a shortfall throws and the call returns False.
                        For i As Integer = 0 To UBound(sSipar)
                            oParam = New SqlParameter(sNombresSipar(i), sSipar(i))
                            oCm.Parameters.Add(oParam)
                        Next
                    Else
                        Dim oParam As New SqlParameter(sNombresParametros, sParametro1)
                        oCm.Parameters.Add(oParam)
                    End If

                End If
                oCm.ExecuteNonQuery()
                SqlConnection.ClearPool(oCn)
                Return True
            Catch ex As Exception
                Return False
            Finally
                ' Runs on every exit from the outer Try, including the early Return False after
                ' the second Open failure.
                oCn.Close()
            End Try
        End If
    End Function

    ''' <summary>
    ''' Appends to today's log while Filename still matches; otherwise it closes the current writer,
    ''' starts the new day's file and sets bActualizarPromocionesDiarias. Any exception, such as a
    ''' Close on a Nothing writer, is swallowed and the message is lost.
    ''' </summary>
    Public Shared Sub EscribeLog(ByVal sMsj As String)
        Try
            If Filename = NombreFicheroLog() Then
                olog.WriteLine(sMsj)
                olog.Flush()
            Else
                olog.Close()
                Filename = NombreFicheroLog()
                ' A StreamWriter created from a path alone overwrites an existing file of that
                ' name rather than appending to it.
                olog = New System.IO.StreamWriter(Filename)
                olog.WriteLine(sMsj)
                olog.Flush()
                bActualizarPromocionesDiarias = True
            End If
        Catch e As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Goes two folders up from the program's folder. Example: "C:\App\Server\Bin" gives
    ''' "C:\App\Logs\VGECC_yyyyMMdd.log".
    ''' </summary>
    Public Shared Function NombreFicheroLog() As String
        NombreFicheroLog = Path.GetDirectoryName(Path.GetDirectoryName(GetType(Aplicacion).Assembly.Location))
        ' Keeps the text up to and including the last separator, which drops the final folder
        ' name, then appends Logs.
        NombreFicheroLog = Mid(NombreFicheroLog, 1, InStrRev(NombreFicheroLog, Path.DirectorySeparatorChar)) & "Logs"
        ' The folder is created as a side effect of computing the name, and EscribeLog computes
        ' the name on every message.
        If Not Directory.Exists(NombreFicheroLog) Then
            Directory.CreateDirectory(NombreFicheroLog)
        End If
        ' Now.Date formatted as yyyyMMdd gives an eight-digit day stamp, so the name changes at
        ' midnight and EscribeLog switches files.
        NombreFicheroLog = NombreFicheroLog & Path.DirectorySeparatorChar & "VGECC_" & Format(Now.Date, "yyyyMMdd") & ".log"
    End Function

    ''' <summary>
    ''' Reads ZALDANIX.INI from the same parent folder used for the logs, passing "" as the
    ''' default.
    ''' </summary>
    Public Shared Function EmailNotificacionesCliente() As String
        Dim sRutaIniBD As String
        ' Drops the last folder of the startup path, so C:\App\Server\Bin becomes C:\App\Server;
        ' the next line then keeps C:\App\ and appends the file name.
        sRutaIniBD = Mid(Application.StartupPath, 1, InStrRev(Application.StartupPath, "\") - 1)
        sRutaIniBD = Mid(sRutaIniBD, 1, InStrRev(sRutaIniBD, "\")) & "ZALDANIX.INI"
        Dim objIniFile As New IniFileIO(sRutaIniBD)
        ' Returns the Email key from the Seguridad section, or the empty default when the key is
        ' absent.
        EmailNotificacionesCliente = objIniFile.GetString("Seguridad", "Email", "")
    End Function
End Class
