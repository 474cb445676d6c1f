' Checks the caller's SOAP credentials header against a connection string chosen by client id,
' then reads the AlbaranCliente rows matching a year, series and number. The rows come back as a
' DataSet tagged with the server's UTC offset.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web.Script.Services
Imports CynoRex.Helpers
Imports System.Security.Cryptography
Imports System.Data.SqlServerCe
Imports System.Web
Imports Newtonsoft.Json
Imports System.Data.SqlClient
Imports System.Math
Imports CynoRex.Helpers.Aplicacion
Imports System.Data
Imports VG3
Imports System.Web.HttpUtility
Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

#Region " Variables "

#End Region

#Region " Facturas "

    ''' <summary>
    ''' The oCredenciales header is both read from the request and written back into the response.
    ''' </summary>
    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
Public Function CargarAlbaranCliente(ByVal IdClienteSydeRel As Integer, ByVal Año As Long, ByVal Serie As String, ByVal Numero As Long) As DataSet
        Dim _CadenaConexion As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        If oCredenciales.ComprobarCredenciales(_CadenaConexion) Then
            Dim _Sql As String = "SELECT * FROM AlbaranCliente WHERE " & _
                                    "Año={0} AND " & _
                                    "Serie='{1}' AND " & _
                                    "Numero={2}"
            ' A null Serie becomes empty and its single quotes are doubled, so "A'B" is embedded
            ' as 'A''B'; Año and Numero are numeric and are inserted unquoted.
            _Sql = String.Format(_Sql, Año, If(Serie, "").Replace("'", "''"), Numero)
            Dim _Ds As DataSet = Aplicacion.ExecuteSQL2DS(_CadenaConexion, _Sql)
            ' The offset is stored in ticks as a string, so UTC+1 gives "36000000000".
            _Ds.ExtendedProperties("UTCDifference") = System.TimeZone.CurrentTimeZone.GetUtcOffset(Date.Now).Ticks.ToString()
            Return _Ds
        Else
            ' Callers whose credentials fail get Nothing rather than an exception.
            Return Nothing
        End If
    End Function

#End Region

End Class
