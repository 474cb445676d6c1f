' Web service methods that create and check a per-client SQL Server database restored from a
' template backup, plus a reversible character-substitution routine. CrearBaseDeDatos reads the
' client's row in the Clientes table of the licences database and derives the target database
' name. It restores the template through master, retrying on some errors, and then sets
' ClientesExtendidoBooleano1 so later calls skip the restore.
' ComprobarBaseDastosCreadaSydeRelEnServidor derives the name the same way and asks master whether
' that database exists. Both rely on the Server, User, PWD and cnsWebDB application settings.
Imports System.Web.Services
Imports System.Web.Services.Protocols

Imports System
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.IO
Imports System.Web.Script.Services

Imports System.Xml.Serialization

Imports CynoRex.Helpers

Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService


#Region "Zona Licencias next Version"

    ''' <summary>
    ''' Swaps characters by position between the two tables. With sDesenCriptar False, a character
    ''' at position n of sLEY becomes the character at position n of Cript; with True the lookup
    ''' runs from Cript back to sLEY. Characters found in neither table pass through unchanged, the
    ''' length never changes, and only the first 255 characters are processed.
    ''' </summary>
    Private Function Encriptar(ByVal Text As String, ByVal sDesenCriptar As Boolean) As String

        Dim sRet As String

 
        Dim i As Integer
        Dim ley As Integer
        Const sLEY = "ABCDEFGHIJKLMNÑOPQRSTUVWXYZabcdefghijklmnñopqrstuvwxyz0123456789@ "
        Const Cript = "CHKOPIEÑNMQRABDFZWLYSVUJGTXchkopieñnmqrabdfzwlysvujgtx3701549862*#"

        If sDesenCriptar = False Then
            For i = 1 To 255
                ' Mid returns an empty string once i passes the end, so the loop stops at the
                ' text's length.
                If Mid(Text, i, 1).Length = 0 Then Exit For
                ' InStr is 1-based and returns 0 when the character is absent, which leaves that
                ' character untouched.
                ley = InStr(sLEY, Mid(Text, i, 1))
                If ley > 0 Then
                    ' Only the single character at i is replaced, so later positions keep their
                    ' indexes.
                    Text = Left(Text, i - 1) + Mid(Cript, ley, 1) + Mid(Text, i + 1)
                End If
            Next
            sRet = Text

        Else
            For i = 1 To 255
                If Mid(Text, i, 1).Length = 0 Then Exit For
                ley = InStr(Cript, Mid(Text, i, 1))
                If ley > 0 Then
                    Text = Left(Text, i - 1) + Mid(sLEY, ley, 1) + Mid(Text, i + 1)
                End If
            Next
            sRet = Text
        End If

        Return sRet

    End Function


#End Region

#Region "Zona   Restaurar Base PArametrizada SydeRel"


    ''' <summary>
    ''' An unknown client returns False with sMsg set. A client already flagged returns True without
    ''' touching the server. Otherwise the result reflects how the restore loop ended.
    ''' </summary>
    <WebMethod()> _
    Public Function CrearBaseDeDatos(ByVal IdClienteSydeRel As Long, ByRef sMsg As String) As Boolean

        Dim sSql As String
        Dim sConnLicencias As String
        Dim bResul As Boolean
        Dim dt As DataTable
        Dim cn As SqlConnection

        sConnLicencias = System.Configuration.ConfigurationManager.AppSettings("cnsWebDB")

        cn = New SqlConnection

        bResul = True
        sMsg = ""

        cn = Aplicacion.AbrirConexion(sConnLicencias)

        ' ISNULL turns a missing custom database name into an empty string.
        sSql = "SELECT ClientesExtendidoBooleano1,ISNULL(ClientesExtendidoNombreEx2,'') as Base FROM Clientes WHERE CodigoDeCliente=" & IdClienteSydeRel
        dt = Aplicacion.ExecuteSQL2DT(cn, sSql, Nothing)

        ' The licences connection is closed here, before the restore, and is closed again in the
        ' Finally block.
        Aplicacion.CerrarConexion(cn)

        If dt.Rows.Count = 0 Then
            sMsg = "Cliente no encontrado: " & IdClienteSydeRel
            Return False
        End If

        If Not dt.Rows(0)("ClientesExtendidoBooleano1") Then

            Dim cmd As New SqlCommand
            Dim cn2 As New SqlClient.SqlConnection
            Dim cnStringBuilder As New System.Data.SqlClient.SqlConnectionStringBuilder
            Dim sRestore As String
            Dim iRecord As Integer = 0

            Dim nTimeout As Long = 60

            Dim nResult As Integer

            ' Default name is VGE_ plus the client code, so client 125 gives VGE_125; a non-empty
            ' Base column replaces it.
            Dim sNombreBaseNueva As String = "VGE_" & IdClienteSydeRel

            If Not dt.Rows(0)("Base") Is DBNull.Value Then
                If dt.Rows(0)("Base") <> "" Then
                    sNombreBaseNueva = dt.Rows(0)("Base")
                End If
            End If

            ' Doubling closing brackets keeps the name a single bracketed identifier in the
            ' RESTORE text. The file-name form doubles quotes instead, because it sits inside
            ' quoted path literals.
            Dim sNombreSql As String = "[" & sNombreBaseNueva.Replace("]", "]]") & "]"
            Dim sNombreFichero As String = sNombreBaseNueva.Replace("'", "''")

            Dim sRutaPCopia As String = System.Configuration.ConfigurationManager.AppSettings("UbicacionPlantillaWeb")
            Dim sRutaDestino As String = System.Configuration.ConfigurationManager.AppSettings("UbicacionBasesDatos")

            ' Without a destination folder, the restore reuses the file locations stored in the
            ' backup. Otherwise the logical files VG_DATOS and VG_REGISTRO move to
            ' <folder>\<name>.mdf and <folder>\<name>_log.ldf.
            If sRutaDestino = "" Then
                sRestore = "RESTORE DATABASE " & sNombreSql & " FROM DISK = '" & _
                                                                          sRutaPCopia & _
                                                                           "' WITH REPLACE "
            Else
                sRestore = "RESTORE DATABASE " & sNombreSql & " FROM DISK = '" & _
                                                                            sRutaPCopia & _
                                                                            "' WITH  MOVE 'VG_DATOS' TO '" & _
                                                                            sRutaDestino & _
                                                                            "\" & sNombreFichero & ".mdf'" & _
                                                                            ",  MOVE 'VG_REGISTRO' TO '" & _
                                                                            sRutaDestino & _
                                                                            "\" & sNombreFichero & "_log.ldf'" & _
                                                                            ", " & _
                                                                            " REPLACE "
            End If

            ' The restore runs on a connection to master, not the target database, using SQL
            ' authentication taken from the settings.
            cnStringBuilder.DataSource = System.Configuration.ConfigurationManager.AppSettings("Server")
            cnStringBuilder.InitialCatalog = "master"
            cnStringBuilder.IntegratedSecurity = False
            cnStringBuilder.UserID = System.Configuration.ConfigurationManager.AppSettings("User")
            cnStringBuilder.Password = System.Configuration.ConfigurationManager.AppSettings("PWD")

            cn2 = New SqlClient.SqlConnection(cnStringBuilder.ConnectionString)
            Try
                cn2.Open()

                cmd = New SqlClient.SqlCommand(sRestore, cn2)

                ' SqlCommand's default timeout is 30 seconds, so either branch gives the first
                ' attempt 60 seconds.
                If nTimeout > cmd.CommandTimeout Then
                    cmd.CommandTimeout = nTimeout
                Else
                    cmd.CommandTimeout = 60
                End If

                nResult = 0

                ' ExecuteNonQuery returns -1 for statements other than INSERT, UPDATE and DELETE,
                ' so a successful restore ends the loop after one pass. Error paths leave nResult
                ' at 0 and either retry or exit.
                While nResult = 0 And iRecord < 10
                    Try
                        nResult = cmd.ExecuteNonQuery()
                        ' The flag is written only after the restore returns without an exception.
                        sSql = "UPDATE Clientes SET ClientesExtendidoBooleano1=1 WHERE CodigoDeCliente=" & IdClienteSydeRel
                        Aplicacion.ExecuteSQL(cn, sSql, Nothing)
                    Catch ex As Exception
                        '' Control de error ejecución del backup si no lanzo el script de restauración.
                        Dim sRutaLog As String = "C:\Inetpub\www.tpvweb.example\VgeTpvNetServices_SYDEREL\VGECC.log"
                        ' Each failed attempt is appended to the log file before the retry
                        ' decision.
                        Dim flujo As New IO.StreamWriter(sRutaLog, True)
                        flujo.WriteLine("IdClienteSydeRel: " & CType(IdClienteSydeRel, String) & " ERROR: " & Now & "  CrearBaseDeDatos Error" & ex.Message & " ex.GetHashCode:" & ex.GetHashCode)
                        flujo.Flush()
                        flujo.Close()
                        '' Fin control de error                    

                        If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 3101 Then
                            '' Hay ua sesión con la bse de datos utilizándolo durante restauración
                            If iRecord >= 9 Then
                                sMsg = "Error restaurando copia: " & ex.Message
                                bResul = False
                                Exit While
                            Else
                                ' For error 3101, each retry adds 30 seconds, so the timeout goes
                                ' 60, 90 and so on up to 330 on the tenth attempt. If that attempt
                                ' also fails, iRecord is 9 and the method gives up.
                                iRecord += 1
                                nTimeout = nTimeout + 30
                                cmd.CommandTimeout = nTimeout
                            End If
                        ElseIf cn2.State <> ConnectionState.Open AndAlso iRecord < 9 Then
                            ' A closed connection is reopened and the restore retried, sharing the
                            ' same iRecord counter as the 3101 retries.
                            iRecord += 1
                            cn2.Open()
                        ElseIf ex.GetHashCode = 40644060 Then
                            ' An exception with exactly this hash code is treated as success:
                            ' nResult becomes 1, the loop ends and bResul stays True.
                            nResult = 1
                        Else
                            ' Any other error stops at once and includes the RESTORE text in sMsg.
                            sMsg = "Error restaurando copia: " & ex.Message & " RESTORE: " & sRestore
                            bResul = False
                            Exit While
                        End If
                    End Try
                End While
            Finally
                ' Both connections are closed whatever path the loop took.
                cn2.Close()
                Aplicacion.CerrarConexion(cn)
            End Try

        End If

        Return bResul

    End Function

#End Region

#Region "Comprobar Existencia base de datos"

    ''' <summary>
    ''' Name resolution mirrors CrearBaseDeDatos. The Clientes name column is used when cnsWebDB is
    ''' set and the column is non-empty; otherwise the name is VGE_ plus the client code.
    ''' </summary>
    <WebMethod()> _
    Public Function ComprobarBaseDastosCreadaSydeRelEnServidor(ByVal IdClienteSydeRel As Long, ByRef sMsg As String) As Boolean

        Dim sConexionServidor As String

        sConexionServidor = "Initial Catalog=master;Data Source=" & System.Configuration.ConfigurationManager.AppSettings("Server")

        sConexionServidor += ";User Id=" & System.Configuration.ConfigurationManager.AppSettings("User")
        sConexionServidor += ";Pwd=" & System.Configuration.ConfigurationManager.AppSettings("PWD")
        sConexionServidor += " ;Connect Timeout=120"

        Dim sConnLicencias As String
        Dim Respuesta As Integer


        sConnLicencias = System.Configuration.ConfigurationManager.AppSettings("cnsWebDB")

        Dim cmdMaster As New SqlCommand
        Dim cn As New SqlConnection(sConexionServidor)

        Try
            cn.Open()
        Catch ex As Exception
            ' One extra open attempt is made. If it also fails, the second exception is rethrown
            ' to the caller.
            Try
                cn.Open()
            Catch ex2 As Exception
                Throw
            End Try
        End Try

        cmdMaster.Connection = cn

        Dim sBaseComprobar As String
        Dim sSQl As String

        If sConnLicencias IsNot Nothing AndAlso sConnLicencias.Length > 0 Then
            sBaseComprobar = Aplicacion.ExecuteScalar(sConnLicencias, "SELECT ISNULL(ClientesExtendidoNombreEx2,'') FROM Clientes WHERE CodigoDeCliente=" & IdClienteSydeRel)
            If sBaseComprobar = "" Then
                sBaseComprobar = "VGE_" & (IdClienteSydeRel).ToString()
            End If
        Else
            sBaseComprobar = "VGE_" & (IdClienteSydeRel).ToString()
        End If

        sSQl = "SELECT CASE WHEN dbid IS NULL THEN 0 ELSE dbid END FROM sysdatabases  WHERE name=@name"
        cmdMaster.CommandText = sSQl
        cmdMaster.Parameters.AddWithValue("@name", sBaseComprobar)

        ' With no matching row, ExecuteScalar returns Nothing, which converts to 0. Existing
        ' databases have a dbid of at least 1.
        Respuesta = cmdMaster.ExecuteScalar

        cn.Close()
        ' Any non-zero dbid converts to True, so the result is True exactly when sysdatabases
        ' holds the name.
        If Respuesta Then
            Return True
        Else
            Return False
        End If


    End Function

#End Region

End Class
