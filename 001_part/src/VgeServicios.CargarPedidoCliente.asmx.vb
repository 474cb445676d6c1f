' Returns, as a DataSet, the customer order rows matching year, series and number, once the SOAP
' credentials header checks out against the client's connection string.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Web.Script.Services
Imports CynoRex.Helpers
Imports System

Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Function CargarPedidoCliente(IdClienteSydeRel As Integer, Año As Int64, Serie As String, Numero As Int64) As System.Data.DataSet
        Dim sCon As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        If oCredenciales.ComprobarCredenciales(sCon) Then
            Dim sSQL = "SELECT * FROM PedidosClientes WHERE Año={0} AND Serie='{1}' AND Numero={2}"
            ' A null series becomes empty and single quotes are doubled, so O'B is written as O''B
            ' inside the literal.
            sSQL = String.Format(sSQL, Año, If(Serie, String.Empty).Replace("'", "''"), Numero)
            Dim ds As DataSet = Aplicacion.ExecuteSQL2DS(sCon, sSQL)
            ' Server UTC offset as a tick string; one hour ahead gives 36000000000.
            ds.ExtendedProperties("UTCDifference") = TimeZone.CurrentTimeZone.GetUtcOffset(Date.Now).Ticks.ToString
            Return ds
        Else
            ' Failed credentials return Nothing.
            Return Nothing
        End If
    End Function

End Class
