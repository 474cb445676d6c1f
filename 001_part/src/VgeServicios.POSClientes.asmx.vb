' Serves the POS customer search as paged JSON. POSClientes runs the whole filtered customer query
' once, to count the rows and to find where the requested page starts. It then fetches only that
' page with TOP and a lower bound on CodigoDeCliente. The page table goes out through a DataSet,
' placed after a TotalPaginas field, and any exception is returned as the bare message text.
Imports System.Data
Imports System.Web
Imports System.Web.Services
Imports System.Web.Script.Services
Imports System.Web.Services.Protocols
Imports System.Collections.Generic
Imports System.Web.Script.Serialization
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports Newtonsoft.Json

Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

#Region "Métodos WebService"

    <WebMethod()>
    <ScriptMethod(ResponseFormat:=ResponseFormat.Json, XmlSerializeString:=False, UseHttpGet:=True)>
    Public Sub POSClientes(ByVal data As String)
        Try
            ' The request is one JSON object with IdClienteSydeRel, Usuario, Where, Pagina and
            ' CapacidadPagina. A missing key makes the dictionary lookup throw, and the Catch
            ' turns that into a plain-text message.
            Dim dcData As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(data)
            Dim Str As String = "{"

            Dim IdClienteSydeRel As Integer = dcData("IdClienteSydeRel")
            Dim Usuario As String = dcData("Usuario")
            Dim Where As String = dcData("Where")
            Dim iPage As Integer = 1
            Dim Capacidad As Integer = CInt(dcData("CapacidadPagina"))
            Dim cTotal As Integer = 0

            Dim CadenaConexion As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)

            Dim dt As New DataTable
            Dim ds As New DataSet
            Dim JSONString As String = ""

            If dcData("Pagina").ToString = "" Then
            Else
                iPage = CInt(dcData("Pagina"))
            End If


            Dim SQL As String = "SELECT CodigoDeCliente,Nombre,Telefono1,CIF,'" + System.Configuration.ConfigurationManager.AppSettings("UrlConexionSydeRel") + "Clientes.aspx?Id='+ cast(CodigoDeCliente as nvarchar(25)) As UrlFicha FROM Clientes"
            ' Single quotes are doubled so the search text stays inside the LIKE literals, and
            ' this one escaped value feeds all three query variants below.
            Where = Where.Replace("'", "''")
            If Where.Length > 0 Then
                SQL = SQL & " WHERE CodigoDeCliente like '%" & Where & "%' OR Nombre like '%" & Where & "%' OR CIF like '%" & Where & "%'"
            End If

            Dim dtTotales As DataTable = Aplicacion.ExecuteSQL2DT(CadenaConexion, SQL & " ORDER BY CodigoDeCliente")
            ' The page count is a ceiling division: 23 rows at capacity 10 give Fix(2.3)=2, plus 1
            ' for the remainder, so 3. No rows give 0, which is raised to 1. A CapacidadPagina of
            ' 0 throws here.
            cTotal = CInt(Fix(dtTotales.Rows.Count / Capacidad))
            If dtTotales.Rows.Count Mod Capacidad > 0 Then
                cTotal += 1
            End If
            If cTotal = 0 Then cTotal = 1
            ' Pages 0 and 1 both mean the first page, and when every row fits on it the table
            ' already fetched is copied instead of querying again.
            If iPage = 0 OrElse iPage = 1 Then
                If dtTotales.Rows.Count > Capacidad Then
                    SQL = "SELECT TOP " & CStr(Capacidad) & " CodigoDeCliente,Nombre,Telefono1,CIF,'" + System.Configuration.ConfigurationManager.AppSettings("UrlConexionSydeRel") + "Clientes.aspx?Id='+ cast(CodigoDeCliente as nvarchar(25)) As UrlFicha FROM Clientes"
                    If Where.Length > 0 Then
                        SQL = SQL & " WHERE CodigoDeCliente like '%" & Where & "%' OR Nombre like '%" & Where & "%' OR CIF like '%" & Where & "%'"
                    End If
                    SQL = SQL & " ORDER BY CodigoDeCliente"
                    dt = Aplicacion.ExecuteSQL2DT(CadenaConexion, SQL)
                Else
                    dt = dtTotales.Copy()

                End If
            Else
                ' A later page starts at the code found in row Inicio of the ordered full result.
                ' Page 3 at capacity 10 uses row 20, and TOP 10 from that code onward gives rows
                ' 20 to 29. A page past the end leaves dt as the empty table declared above.
                Dim Inicio As Integer = (Capacidad * (iPage - 1))
                If Inicio < dtTotales.Rows.Count Then
                    SQL = "SELECT TOP " & CStr(Capacidad) & " CodigoDeCliente,Nombre,Telefono1,CIF,'" + System.Configuration.ConfigurationManager.AppSettings("UrlConexionSydeRel") + "Clientes.aspx?Id='+ cast(CodigoDeCliente as nvarchar(25)) As UrlFicha FROM Clientes"
                    SQL = SQL & (" WHERE CodigoDeCliente>=" & dtTotales.Rows(Inicio)("CodigoDeCliente"))
                    If Where.Length > 0 Then
                        SQL = SQL & " AND (CodigoDeCliente like '%" & Where & "%' OR Nombre like '%" & Where & "%' OR CIF like '%" & Where & "%')"
                    End If
                    SQL = SQL & " ORDER BY CodigoDeCliente"
                    dt = Aplicacion.ExecuteSQL2DT(CadenaConexion, SQL)
                End If

            End If

            dt.TableName = "Clientes"
            ds.Tables.Add(dt)
            JSONString = JsonConvert.SerializeObject(ds, Newtonsoft.Json.Formatting.None)
            ' Newtonsoft writes the DataSet as {"Clientes":[...]}. Mid drops the first and last
            ' characters so the table entry can sit inside the outer object next to TotalPaginas.
            JSONString = Mid(JSONString, 2, JSONString.Length - 2)

            Str = Str & """TotalPaginas"": " & cTotal & ","
            Str = Str & JSONString
            Str = Str & "}"
            Context.Response.Clear()
            Context.Response.ContentType = "application/json"
            Context.Response.Write(Str)
        Catch ex As Exception
            Context.Response.Clear()
            Context.Response.Write(ex.Message)
        End Try
    End Sub

#End Region

End Class
