' Each web method here reads rows from one table of a per-client database and returns them as a
' DataSet. Every method follows the same path. It resolves a connection string from
' IdClienteSydeRel, builds a SELECT by joining the filter values into the SQL text, and runs it
' through Aplicacion.ExecuteSQL2DS. Failures come back through the ByRef sMsg rather than as an
' exception, and each method exchanges the oCredenciales SOAP header in both directions.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Math
Imports System.Web

Imports CynoRex.Helpers
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

#Region "Desglose Monetario"

    <WebMethod()> _
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerDesgloseMonetario(ByVal IdClienteSydeRel As Integer, ByVal sFormaPago As String, ByVal dImporte As Double, ByRef sMsg As String) As DataSet

        Dim sCadena As String, oDs As DataSet
        Dim sQuery As String

        ' The connection string is resolved outside the Try, so an exception raised here reaches
        ' the caller as a SOAP fault instead of being placed in sMsg.
        sCadena = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        oDs = Nothing
        ' sMsg is cleared first, so an empty message after the call means the query step raised no
        ' exception.
        sMsg = ""

        Try

            ' Single quotes are doubled so text stays inside the literal, for example ab'c becomes
            ' ab''c. CStr formats the amount in the current culture, so in a comma-decimal culture
            ' 12.5 comes out as 12,5; the second Replace turns it back into 12.5 so SQL reads it
            ' as a number.
            sQuery = "SELECT * FROM DesgloseMonetario WHERE FormaDePago='" & Replace(sFormaPago, "'", "''") _
                     & "' AND Base=" & Replace(CStr(dImporte), ",", ".")

            oDs = Aplicacion.ExecuteSQL2DS(sCadena, sQuery)

        Catch ex As Exception
            ' On failure oDs stays Nothing and only the exception text travels back to the caller.
            sMsg = ex.Message
        End Try

        Return oDs
    End Function

#End Region

#Region "Poblaciones"

    <WebMethod()> _
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerPoblacion(ByVal IdClienteSydeRel As Integer, ByVal sPais As String, ByVal sCP As String, ByRef sMsg As String) As DataSet

        Dim sCadena As String, oDs As DataSet
        Dim sQuery As String

        sCadena = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        oDs = Nothing
        sMsg = ""

        Try

            ' Both values are compared as quoted text, so a postal code such as 08001 keeps its
            ' leading zero.
            sQuery = "SELECT * FROM Poblaciones WHERE Pais='" & Replace(sPais, "'", "''") _
                     & "' AND CodigoPostal='" & Replace(sCP, "'", "''") & "'"

            oDs = Aplicacion.ExecuteSQL2DS(sCadena, sQuery)

        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return oDs
    End Function

#End Region

#Region "PermisosUsuarios"

    <WebMethod()> _
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerPermisosUsuarios(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sTarea As String, ByRef sMsg As String) As DataSet

        Dim sCadena As String, oDs As DataSet
        Dim sQuery As String

        sCadena = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        oDs = Nothing
        sMsg = ""

        Try

            ' The two conditions are joined with AND, so a row is returned only when both Codigo
            ' and Tarea match.
            sQuery = "SELECT * FROM PermisosUsuarios WHERE Codigo='" & Replace(sCodigo, "'", "''") _
                     & "' AND Tarea='" & Replace(sTarea, "'", "''") & "'"

            oDs = Aplicacion.ExecuteSQL2DS(sCadena, sQuery)

        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return oDs
    End Function

#End Region

#Region "PermisosGrupos"

    <WebMethod()> _
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerPermisosGrupos(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sTarea As String, ByRef sMsg As String) As DataSet

        Dim sCadena As String, oDs As DataSet
        Dim sQuery As String

        sCadena = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        oDs = Nothing
        sMsg = ""

        Try

            ' This is the same query as the user-permissions method; only the table read is
            ' different.
            sQuery = "SELECT * FROM PermisosGrupos WHERE Codigo='" & Replace(sCodigo, "'", "''") _
                     & "' AND Tarea='" & Replace(sTarea, "'", "''") & "'"

            oDs = Aplicacion.ExecuteSQL2DS(sCadena, sQuery)

        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return oDs
    End Function

#End Region

#Region "PuntosDesglose"

    <WebMethod()> _
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerPuntosDesglose(ByVal IdClienteSydeRel As Integer, ByVal sPromocion As String, ByVal sArticulo As String, ByVal EsArticulo As Boolean, ByVal EsTemporada As Boolean, ByVal EsMarca As Boolean, ByVal EsFabricante As Boolean, ByVal EsSubFamilia As Boolean, ByVal EsFamilia As Boolean, ByRef sMsg As String) As DataSet

        Dim sCadena As String, oDs As DataSet
        Dim sQuery As String

        sCadena = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        oDs = Nothing
        sMsg = ""

        Try

            sQuery = "SELECT * FROM PuntosDesglose WHERE CodigoPromocion='" & Replace(sPromocion, "'", "''") _
                     & "' AND CodigoProducto='" & Replace(sArticulo, "'", "''") & "'"
            ' IIf returns 1 or 0 as an Object, and & turns it into the digit. With EsArticulo True
            ' and the other flags False, this line appends " AND EsArticulo=1 AND EsTemporada=0
            ' AND EsMarca=0".
            sQuery = sQuery & " AND EsArticulo=" & IIf(EsArticulo, 1, 0) & " AND EsTemporada=" & IIf(EsTemporada, 1, 0) & " AND EsMarca=" & IIf(EsMarca, 1, 0)
            ' All six flags are always filtered, so a row must match the False flags as 0 too, not
            ' just the True ones.
            sQuery = sQuery & " AND EsFabricante=" & IIf(EsFabricante, 1, 0) & " AND EsSubFamilia=" & IIf(EsSubFamilia, 1, 0) & " AND EsFamilia=" & IIf(EsFamilia, 1, 0)

            oDs = Aplicacion.ExecuteSQL2DS(sCadena, sQuery)

        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return oDs
    End Function

#End Region

#Region "Clientes"

    <WebMethod()> _
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerCliente(ByVal IdClienteSydeRel As Integer, ByVal CodigoDeCliente As Integer, ByRef sMsg As String) As DataSet

        Dim sCadena As String, oDs As DataSet, sQuery As String
        sCadena = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        oDs = Nothing
        sMsg = ""

        Try
            ' CodigoDeCliente is an Integer, so it is appended without quotes or escaping; 42
            ' yields "WHERE CodigoDeCliente= 42".
            sQuery = "SELECT * FROM Clientes WHERE CodigoDeCliente= " & CodigoDeCliente
            oDs = Aplicacion.ExecuteSQL2DS(sCadena, sQuery)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return oDs
    End Function

#End Region

End Class
