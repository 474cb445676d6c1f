' Checks the SOAP credentials header against the client's own database, then returns that client's
' matching invoice rows as a DataSet tagged with the server's UTC offset.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web.Script.Services
Imports System.Web
Imports System.Linq
Imports CynoRex.Helpers
Imports System.Xml.Serialization
Imports Newtonsoft.Json
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Data.SqlServerCe

Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

    <WebMethod()> _
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function CargarFacturaCliente(ByVal IdClienteSydeRel As Integer, ByVal Año As Long, ByVal Serie As String, ByVal Numero As Long) As DataSet
        Dim Conexion As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        If oCredenciales.ComprobarCredenciales(Conexion) Then
            Dim SQL As String = "SELECT * FROM FacturasClientes WHERE Año={0} AND Serie='{1}' AND Numero={2}"
            ' Single quotes in Serie are doubled, so O'B becomes O''B inside the quoted literal,
            ' while Año and Numero are numeric and formatted directly.
            SQL = String.Format(SQL, Año, Replace(Serie, "'", "''"), Numero)
            Dim Ds As DataSet = Aplicacion.ExecuteSQL2DS(Conexion, SQL)
            ' The offset is stored as ticks text, so UTC+1 gives 36000000000.
            Ds.ExtendedProperties("UTCDifference") = TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now).Ticks.ToString
            Return Ds
        Else
            ' A failed credential check returns Nothing rather than a fault, so callers must test
            ' for it.
            Return Nothing
        End If
    End Function

End Class
