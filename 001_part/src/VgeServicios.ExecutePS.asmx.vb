' Checks the client id and serial number, writes an audit row holding the start of the submitted
' SQL, then runs that SQL on the client's connection string. It returns an empty string on
' success, the exception message on failure, or "Credentials error".
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web
Imports System.Xml.Serialization
Imports System.Data.SqlClient
Imports System.Math
Imports System.Web.Script.Services
Imports Newtonsoft.Json
Imports CynoRex.Helpers

Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService


    <WebMethod()>
    Public Function ExecutePS(IdClienteSydeRel As Integer, idNumSerie As String, sSQL As String) As String
        If ComprobarCredencialesPS(IdClienteSydeRel, idNumSerie) = True Then
            Dim cadenaConexion As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)


            Try
                Dim sSQLAuditoria = "INSERT INTO Auditoria (Accion,CampoClave,Codigo,Fecha,Tabla) VALUES ("
                ' The dd/MM/yyyy text matches CONVERT style 103, so day and month are not swapped.
                sSQLAuditoria &= "@Accion,'WS','WS_SQL',CONVERT(Datetime,'" & Now.ToString("dd/MM/yyyy HH:mm:ss") & "',103),'WEB')"

                ' Mid keeps the first 50 characters; the audit row is written before the statement
                ' runs.
                Aplicacion.ExecuteSQL(cadenaConexion, sSQLAuditoria, New SqlParameter("@Accion", Mid(sSQL, 1, 50)))

                Aplicacion.ExecuteSQL(cadenaConexion, sSQL, Nothing)

                Return ""
            Catch ex As Exception
                EscribeLog("ExecutePS error: " & ex.Message & " sSQL: " & sSQL)
                ' Callers tell success apart by the empty return value.
                Return ex.Message
            End Try
        Else
            EscribeLog("ExecutePS wrong credentials: " & idNumSerie)
            'el número de serie no coincide con la licencia
            Return "Credentials error"
        End If
    End Function

End Class
