' Holds the application's shared settings and helpers for a Windows Forms tool that connects to
' SQL Server. Argumentos fills the connection and run settings from a comma-separated command-line
' string. EstablecerRutaRecursoCompartido works out the base folder: the server's VGE share if it
' holds ZALDANIX.INI, otherwise the program's startup folder. EscribirEnLog and TratarError then
' write under that folder's Logs subfolder. Encriptar swaps characters between two fixed
' alphabets, and TableExists checks a table through whatever ADO.NET connection it is given.
Imports Microsoft.VisualBasic
Imports System.IO

Imports System.drawing
Imports System.Data
Imports System.Data.Common
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.Odbc
Imports Microsoft.Win32


Imports VgeSQL2005

Imports System.Runtime.InteropServices
Imports System.text

Public Class Aplicacion
    Public Shared gsFicheroini As String

    Private Declare Ansi Function GetWindowsDirectory Lib "kernel32" Alias "GetWindowsDirectoryA" (ByVal lpBuffer As String, ByVal nSize As Long) As Long
    Public Shared strDirectorioWindows As String
    Public Shared strComputerName As String = ""
    Public Shared oIniIO As IniFileIO
    ''' <summary>
    ''' These connection and run settings are filled by Argumentos; Servidor is also used to find
    ''' the shared folder.
    ''' </summary>
    Public Shared Servidor As String
    Public Shared BaseDatos As String
    Public Shared Usuario As String
    Public Shared Password As String
    Public Shared PathCliente As String
    Public Shared Modo As String
    Public Shared FechaProceso As String
    Public Shared RutaImportacion As String
    Public Shared RutaExportacion As String
    Public Shared RutaLog As String

    ''' <summary>
    ''' Holds the shared folder path. It stays empty until EstablecerRutaRecursoCompartido runs with
    ''' bObtener True.
    ''' </summary>
    Public Shared RutaRecursoCompartido As String = ""
    Public Shared Function NombrePC() As String
        Dim sNombreComputador As String = "Desconocido"

        '//obtener el nombre del equipo
        sNombreComputador = SystemInformation.ComputerName


        Return sNombreComputador
    End Function
    ''' <summary>
    ''' Only writes the message to the log; the caller carries on after it returns.
    ''' </summary>
    Public Shared Sub TratarError(ByVal sMens As String, ByVal sFichero As String)
        EscribirEnLog(sMens, sFichero)
        Return

    End Sub
    ''' <summary>
    ''' With bObtener False it returns the stored RutaRecursoCompartido, which may still be empty.
    ''' With True it works the path out again and stores it.
    ''' </summary>
    Public Shared Function EstablecerRutaRecursoCompartido(ByVal sServidor As String, Optional ByVal bObtener As Boolean = False) As String
        Dim sRuta As String
        Dim i As Integer
        Dim strFicheroAbrobo As String
        Dim strDominio As String
        Try
            If bObtener Then
                Dim bRecurso As Boolean = True
                If sServidor = "(LOCAL)" Then
                    sServidor = NombrePC()
                End If
                'TENEMOS setuito que el servidor pueda tener definida una ruta absoluta
                strDominio = sServidor
                ' A server given with an instance, such as "SRV01\SQL2005", yields host "SRV01",
                ' so the check looks for \\SRV01\VGE\ZALDANIX.INI.
                i = InStr(sServidor, "\")
                If i > 0 Then
                    '//me quedo con el dominio
                    strDominio = Left(sServidor, i - 1)
                End If
                strFicheroAbrobo = Dir$("\\" & strDominio & "\VGE\ZALDANIX.INI", vbNormal)
                If strFicheroAbrobo <> "" Then
                    sRuta = "\\" & strDominio & "\VGE"
                Else
                    sRuta = Application.StartupPath
                End If

                '//si el último caracter no es "\", lo añado
                If Right(sRuta, 1) <> "\" Then sRuta += "\"
                RutaRecursoCompartido = sRuta
            Else
                sRuta = RutaRecursoCompartido
            End If

        Catch ex As Exception
            ' On any error it falls back to the startup folder, but RutaRecursoCompartido is not
            ' updated.
            sRuta = Application.StartupPath
            '//si el último caracter no es "\", lo añado
            If Right(sRuta, 1) <> "\" Then sRuta += "\"

        End Try

        Return sRuta
    End Function
    ''' <summary>
    ''' The default True makes every call probe the network share again. Any exception gives back an
    ''' empty string.
    ''' </summary>
    Public Shared Function NombreRecursoCompartido(Optional ByVal bRecursoCompartido As Boolean = True) As String
        Dim sRuta As String = ""
        Try
            '//obtengo el servidor del entorno
            If Servidor = "" Then
                Servidor = NombrePC()

            End If
            sRuta = EstablecerRutaRecursoCompartido(Servidor, bRecursoCompartido)
        Catch ex As Exception

        End Try
        Return sRuta
    End Function

    ''' <summary>
    ''' Each character's position in the first alphabet picks the character at the same position in
    ''' the second; False maps back the other way. Characters found in neither alphabet stay
    ''' unchanged, and only the first 255 characters are processed.
    ''' </summary>
    Public Shared Function Encriptar(ByVal Text As String, ByVal bModoEncriptacion As Boolean) As String
        Dim i As Integer
        Dim c As Integer

        If bModoEncriptacion = True Then
            For i = 1 To 255
                If Len(Mid$(Text, i, 1)) = 0 Then Exit For
                c = InStr("ABCDEFGHIJKLMNÑOPQRSTUVWXYZabcdefghijklmnñopqrstuvwxyz0123456789 ", Mid$(Text, i, 1))
                If c > 0 Then Text = Mid$(Text, 1, i - 1) & Mid$("CHKOPIEÑNMQRABDFZWLYSVUJGTXchkopieñnmqrabdfzwlysvujgtx3701549862#", c, 1) & Mid$(Text, i + 1)
            Next i
        Else
            For i = 1 To 255
                If Len(Mid$(Text, i, 1)) = 0 Then Exit For
                c = InStr("CHKOPIEÑNMQRABDFZWLYSVUJGTXchkopieñnmqrabdfzwlysvujgtx3701549862#", Mid$(Text, i, 1))
                If c > 0 Then Text = Mid$(Text, 1, i - 1) & Mid$("ABCDEFGHIJKLMNÑOPQRSTUVWXYZabcdefghijklmnñopqrstuvwxyz0123456789 ", c, 1) & Mid$(Text, i + 1)
            Next i
        End If

        Encriptar = Text
    End Function


    ''' <summary>
    ''' Expects "KEY=value" pairs separated by commas, such as "sql = SRV01 , bd=Gestion", which
    ''' sets Servidor to "SRV01" and BaseDatos to "Gestion". Keys ignore case and spaces are
    ''' trimmed.
    ''' </summary>
    Public Shared Sub Argumentos(ByVal CmdArgs As String)
        Dim Cadena() As String
        Dim CadenaInt() As String
        Dim i As Integer

        If CmdArgs.Length > 0 Then
            Try
                Cadena = Split(CmdArgs, ",")
                If UBound(Cadena) > -1 Then
                    For i = 0 To UBound(Cadena)
                        CadenaInt = Split(Cadena(i), "=")
                        ' A pair whose value itself contains '=' splits into more than two parts
                        ' and is skipped. Unknown keys are ignored too.
                        If UBound(CadenaInt) = 1 Then
                            Select Case UCase(Trim(CadenaInt(0)))
                                Case "SQL"
                                    Servidor = Trim(CadenaInt(1))
                                Case "BD"
                                    BaseDatos = Trim(CadenaInt(1))
                                Case "USUARIO"
                                    Usuario = Trim(CadenaInt(1))
                                Case "PASSWORD"
                                    Password = Trim(CadenaInt(1))
                                Case "PATHCLIENTE"
                                    PathCliente = Trim(CadenaInt(1))
                                Case "MODO"
                                    Modo = Trim(CadenaInt(1))
                                Case "FECHAPROCESO"
                                    FechaProceso = Trim(CadenaInt(1))
                            End Select
                        End If
                    Next
                End If
            Catch ex As Exception
                ' If parsing fails, only the server and database are cleared; settings already
                ' read are kept.
                Servidor = ""
                BaseDatos = ""
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Reads only the table's schema. Any failure, including a missing table or an unusable
    ''' connection, returns False.
    ''' </summary>
    Public Shared Function TableExists(ByVal connection As System.Data.Common.DbConnection, ByVal tableName As String) As Boolean

        'Validamos los parámetros
        If connection Is Nothing OrElse tableName = String.Empty Then Return False

        Try

            'Creamos la consulta sql que nos devolverá el esquema vacío de la tabla
            Dim cmdText As String = "SELECT * FROM [" & tableName.Replace("]", "]]") & "]"

            'Creamos el DataAdapter en función de la conexión que nos han pasado
            Dim adapter As DbDataAdapter = Nothing

            ' The data adapter is chosen to match the connection's provider. Any other connection
            ' type is handled as SqlClient.
            If TypeOf connection Is OdbcConnection Then
                'Hemos encontrado una conexión compatible con ODBC
                adapter = New OdbcDataAdapter(cmdText, TryCast(connection, OdbcConnection))
            ElseIf TypeOf connection Is OleDbConnection Then
                'Hemos encontrado una conexión compatible con OLE-DB
                adapter = New OleDbDataAdapter(cmdText, TryCast(connection, OleDbConnection))
            Else
                adapter = New SqlClient.SqlDataAdapter(cmdText, TryCast(connection, SqlClient.SqlConnection))

            End If


            'Traemos el esquema de la tabla y comprobamos que sólo tenemos metadatos de una (única) tabla
            Dim ds As New DataSet()
            ' The table is mapped under its own name, so exactly one table in the DataSet means
            ' the schema was found.
            adapter.FillSchema(ds, SchemaType.Mapped, tableName)
            Return ds.Tables.Count = 1
        Catch
            Return False
        Finally
            connection = Nothing
        End Try

    End Function


    ''' <summary>
    ''' Opens, appends and closes the file on every call. I/O errors are not caught and reach the
    ''' caller.
    ''' </summary>
    Public Shared Sub EscribirEnLog(ByVal Texto As String, ByVal sFichero As String)

        Dim Archivo As Stream
        Dim StrBackup As StreamWriter

        ' The log folder is worked out once, from the shared folder plus "Logs\", and reused
        ' afterwards.
        If Len(RutaLog) = 0 Then
            RutaLog = NombreRecursoCompartido & "Logs" & "\"


        End If
        If sFichero = "" Then
            ' The 4-digit year and 2-digit month in the name give each month its own log file.
            sFichero = RutaLog & "VGSABECO_" & Format(Year(Now), "0000") & Format(Month(Now), "00") & ".log"
        End If

        If Not (File.Exists(sFichero)) Then
            Dim sDirectorio As String = Path.GetDirectoryName(sFichero)
            ' Creates the missing folder first, because File.Create fails if the directory does
            ' not exist.
            If sDirectorio <> "" Then Directory.CreateDirectory(sDirectorio)
            Archivo = File.Create(sFichero)
            Archivo.Close()
        End If
        ' Appends to the file, encoding the text with code page 850.
        StrBackup = New StreamWriter(sFichero, True, System.Text.Encoding.GetEncoding(850))
        StrBackup.Write(Texto + vbNewLine)
        StrBackup.Close()

    End Sub
End Class
