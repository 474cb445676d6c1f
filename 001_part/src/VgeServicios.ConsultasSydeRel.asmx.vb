' Exposes reporting and messaging calls as ASMX web methods on the VgeServicios web service. Each
' method reads either a tenant database chosen by IdClienteSydeRel or the central database named
' by the cnsWebDB setting. All methods but Banner first call SesionActiva with the user and
' session id, and stop there when it fails. Queries are built as SQL text, run through the
' Aplicacion helpers and returned as named DataTables inside a DataSet. Per-user restrictions come
' from ObtenerFiltroUsuarioSydeRel, which yields a filter type and a value that narrow the
' queries. Errors are not thrown to the caller: the message goes into the ByRef sMsg, and the
' method returns Nothing or False.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web
Imports System.Web.HttpContext
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing.Imaging
Imports System.Math
Imports System.Net.Mail
Imports System.Configuration
Imports System.Web.Script.Services
Imports Newtonsoft.Json
Imports CynoRex.Helpers

Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

    ''' <summary>
    ''' Returns sales totals grouped by calendar month for the last 18 months, newest month first,
    ''' with Fecha, Año, Mes and Importe columns. Rows are narrowed by the user's filter, by
    ''' restricted warehouses and by the company's wholesale setting, and amounts include taxes when
    ''' the company is configured that way.
    ''' </summary>
    <WebMethod()> _
    Public Function VentasPorMeses(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByRef sMsg As String) As DataSet
        If Not SesionActiva(strUsuario, strSessionID, sMsg) Then
            Return Nothing
        End If
        Dim strCnx As String
        strCnx = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim ds As New DataSet
        Dim strSQL As String = ""
        Dim sTipoFiltro As String = ""
        Dim sCorreo As String = ""
        Dim sWhere As String = ""
        Dim DT As New DataTable
        ' Both company flags are read from Empresa before the Try block, so a failure reading them
        ' escapes the method instead of landing in sMsg.
        Dim WIncluirVentaConImpuestos As Boolean = Aplicacion.ExecuteScalar(strCnx, "SELECT WIncluirVentaConImpuestos FROM Empresa")
        Dim WIncluirVentaAlMayor As Boolean = Aplicacion.ExecuteScalar(strCnx, "SELECT WIncluirVentaAlMayor FROM Empresa")
        ' Both bounds are formatted as dd/MM/yyyy to match SQL Server CONVERT style 103, which the
        ' WHERE clause below uses.
        Dim dtDesde As String = Format(DateAdd(DateInterval.Month, -18, Now.Date), "dd/MM/yyyy")
        Dim dtHasta As String = Format(Now.Date, "dd/MM/yyyy")

        Try

            With DT
                .Columns.Add("Fecha", System.Type.GetType("System.String"))
                .Columns.Add("Importe", System.Type.GetType("System.Double"))

            End With
            DT.TableName = "VentaMeses"
            ObtenerFiltroUsuarioSydeRel(strUsuario, strSessionID, sTipoFiltro, sCorreo)
            sMsg = ""
            ' The upper bound is the day after today with a strict less-than, so invoices stamped
            ' at any time today are still counted.
            sWhere = " FechaFactura >= CONVERT(datetime,'" & dtDesde & "',103) AND " & " FechaFactura < DATEADD(day,1,CONVERT(datetime,'" & dtHasta & "' ,103))"

            ' Filter types A and F compare against quoted text with apostrophes doubled. C and T
            ' are appended unquoted, so for those sCorreo must be a plain number. Any other type
            ' adds no condition.
            If sTipoFiltro <> "" AndAlso sCorreo <> "" Then
                Select Case sTipoFiltro
                    Case "A" 'Articulo
                        sWhere = sWhere & " AND Estadisticas.CodigoDeArticulo=N'" & Replace(sCorreo, "'", "''") & "'"
                    Case "F"
                        sWhere = sWhere & " AND Estadisticas.Familia=N'" & Replace(sCorreo, "'", "''") & "'"
                    Case "C"
                        sWhere = sWhere & " AND Estadisticas.CodigoDeCliente=" & sCorreo
                    Case "T"
                        sWhere = sWhere & " AND Estadisticas.NumeroDeTienda=" & sCorreo
                End Select
            End If
            ' AlmacenesPermitidos must return a non-empty comma-separated list, because it is
            ' placed verbatim inside IN (...).
            If PermisoAlmacenesRestringidos(strUsuario) Then
                sWhere = sWhere & " AND Estadisticas.NumeroDeTienda IN (" & AlmacenesPermitidos(strUsuario) & ")"
            End If
            ' When the wholesale flag is off, rows with store 0 or no store are dropped, leaving
            ' only store sales.
            If WIncluirVentaAlMayor = 0 Then
                sWhere = sWhere & " AND (Estadisticas.NumeroDeTienda <> 0 AND NOT Estadisticas.NumeroDeTienda IS NULL)"
            End If

            strSQL = "SELECT (CAST(datepart(month,FechaFactura) as nvarchar(2)) + '/' + Cast(datepart(year,FechaFactura) as nvarchar(4))) as Fecha,"
            strSQL = strSQL & " datepart(year,FechaFactura) as Año ,datepart(month,FechaFactura) as Mes,"

            ' ISNULL(SUM(...),0) gives 0 instead of null when a month's amounts are all null.
            If WIncluirVentaConImpuestos Then
                strSQL = strSQL & " ISNULL(SUM(ImporteFactura+ImporteIva+ImporteRecargoEquivalencia),0) AS Importe FROM Estadisticas WHERE " & sWhere
            Else
                strSQL = strSQL & " ISNULL(SUM(ImporteFactura),0) AS Importe FROM Estadisticas  WHERE " & sWhere
            End If

            ' The GROUP BY repeats the label expression along with year and month, so all three
            ' selected columns are valid. Ordering by year and then month, both descending, puts
            ' the latest month first.
            strSQL = strSQL & " GROUP BY CAST(datepart(month,FechaFactura) as nvarchar(2)) + '/' + Cast(datepart(year,FechaFactura) as nvarchar(4))," & _
            " datepart(year,FechaFactura),datepart(month,FechaFactura)"
            strSQL = strSQL & " ORDER BY datepart(year,FechaFactura) DESC ,datepart(month,FechaFactura) DESC"

            DT = Aplicacion.ExecuteSQL2DT(strCnx, strSQL)
            Dim nDecImporte As Integer
            ' Decimal places for amounts come from the company record and default to 2 when unset;
            ' for example, 1234.5678 becomes 1234.57.
            nDecImporte = Aplicacion.ExecuteScalar(strCnx, "SELECT ISNULL(DecimalesImporte,2) FROM Empresa")
            For i As Integer = 0 To DT.Rows.Count - 1
                DT.Rows(i)("Importe") = Round(DT.Rows(i)("Importe"), nDecImporte)

                ' Fecha arrives as month/year text with an unpadded month. It is converted with
                ' CType under the server culture and rewritten as 01/MM/yyyy, so the month is
                ' zero-padded and the day is fixed at 01.
                DT.Rows(i)("Fecha") = "01" & "/" & Format(CType(DT.Rows(i)("Fecha"), Date), "MM/yyyy")
            Next

            ds.Tables.Add(DT)
            Return ds

        Catch ex As Exception
            ' Any failure while building or running the query leaves the error text in sMsg and
            ' returns Nothing.
            sMsg = ex.Message
            Return Nothing

        End Try

    End Function

    ''' <summary>
    ''' Returns open customer orders as two tables. An order counts as open when SuPedido starts
    ''' with EC, Estado is null or empty, and Situacion is not F. PedidosClientes holds the detail
    ''' rows, and Totales holds one overall row plus one row per Situacion.
    ''' </summary>
    <WebMethod()> _
    Public Function PedidosPendientes(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByRef sMsg As String) As DataSet
        If Not SesionActiva(strUsuario, strSessionID, sMsg) Then
            Return Nothing
        End If
        Dim strCnx As String
        strCnx = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim ds As New DataSet
        Dim sTipoFiltro As String = ""
        Dim sCorreo As String = ""
        Dim strSQL As String
        Try

            ObtenerFiltroUsuarioSydeRel(strUsuario, strSessionID, sTipoFiltro, sCorreo)
            sMsg = ""

            ' Codigo joins the series, the number and the last two digits of the year; for
            ' example, series A, number 15 and year 2019 give A-15/19.
            strSQL = "SELECT (PedidosClientes.Serie + '-' + CAST(PedidosClientes.Numero AS nvarchar(50)) + '/' + "
            strSQL = strSQL & " SUBSTRING(CAST(PedidosClientes.Año AS nvarchar(4)), 3, 2)) AS Codigo,"
            strSQL = strSQL & " Serie,Año,Numero,FechaDocumento,FechaEntrega,PedidosClientes.Nombre as Nombre,Total,EntregaACuenta,PedidosClientes.Observaciones as Observaciones,CodigoDeCliente,"
            strSQL = strSQL & " Vendedor, Situacion "
            strSQL = strSQL & " FROM PedidosClientes "
            strSQL = strSQL & " WHERE SuPedido like 'EC%' AND  (Estado IS NULL OR Estado='') AND Situacion<>'F'"

            ' Only the client (C) and store (T) filters apply here. Article or family filters
            ' leave the list unfiltered. Both values are appended unquoted.
            If sTipoFiltro <> "" AndAlso sCorreo <> "" Then
                Select Case sTipoFiltro
                    Case "C"
                        strSQL = strSQL & " AND PedidosClientes.CodigoDeCliente=" & sCorreo
                    Case "T"
                        strSQL = strSQL & " AND PedidosClientes.Tienda=" & sCorreo
                End Select
            End If
            Dim DT As DataTable = Aplicacion.ExecuteSQL2DT(strCnx, strSQL)
            DT.TableName = "PedidosClientes"
            ds.Tables.Add(DT)
            ' Orden 1 marks the overall total, labelled Total in Situacion, and the branch after
            ' UNION adds Orden 2 rows for each Situacion. The different Orden values stop UNION's
            ' duplicate removal from merging the total with an identical per-Situacion row. No
            ' ORDER BY is given, so callers can sort by Orden.
            strSQL = " SELECT 1 as Orden,'Total' as Situacion,Count(*) as Pedidos, SUM(Total) as Importe, SUM(EntregaACuenta) as ACuenta FROM PedidosClientes"
            strSQL = strSQL & " WHERE SuPedido like 'EC%' AND  (Estado IS NULL OR Estado='') AND Situacion<>'F'"

            ' Each UNION branch has its own WHERE clause, so the same filter is appended to both
            ' to keep the totals consistent with the detail table.
            If sTipoFiltro <> "" AndAlso sCorreo <> "" Then
                Select Case sTipoFiltro
                    Case "C"
                        strSQL = strSQL & " AND PedidosClientes.CodigoDeCliente=" & sCorreo
                    Case "T"
                        strSQL = strSQL & " AND PedidosClientes.Tienda=" & sCorreo
                End Select
            End If
            strSQL = strSQL & " UNION"
            strSQL = strSQL & " SELECT 2 as Orden,Situacion, Count(*) as Pedidos, SUM(Total) as Importe, SUM(EntregaACuenta) as ACuenta FROM PedidosClientes"
            strSQL = strSQL & " WHERE SuPedido like 'EC%' AND  (Estado IS NULL OR Estado='') AND Situacion<>'F'"
            If sTipoFiltro <> "" AndAlso sCorreo <> "" Then
                Select Case sTipoFiltro
                    Case "C"
                        strSQL = strSQL & " AND PedidosClientes.CodigoDeCliente=" & sCorreo
                    Case "T"
                        strSQL = strSQL & " AND PedidosClientes.Tienda=" & sCorreo
                End Select
            End If
            strSQL = strSQL & " GROUP BY Situacion"
            Dim DT2 As DataTable = Aplicacion.ExecuteSQL2DT(strCnx, strSQL)
            DT2.TableName = "Totales"
            ds.Tables.Add(DT2)
            Return ds
        Catch ex As Exception
            sMsg = ex.Message
            Return Nothing

        End Try

    End Function

    ''' <summary>
    ''' Returns an Articulo table with the price from the company's tariff and the current
    ''' promotion, plus a Stock table with real stock per warehouse.
    ''' </summary>
    <WebMethod()> _
    Public Function FichaArticuloStock(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByRef sMsg As String) As DataSet
        If Not SesionActiva(strUsuario, strSessionID, sMsg) Then
            Return Nothing
        End If
        Dim strCnx As String
        strCnx = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim ds As New DataSet
        Dim sTipofiltro As String = ""
        Dim SCorreo As String = ""

        Try
            ObtenerFiltroUsuarioSydeRel(strUsuario, strSessionID, sTipofiltro, SCorreo)
            Dim strSQL As String

            sMsg = ""
            strSQL = "SELECT Articulos.CodigoDeArticulo, Articulos.Descripcion, Articulos.Familia, FamiliasDeArticulos.Descripcion AS FamiliaDesc, '' AS Imagen,"
            strSQL = strSQL & " Articulos.TipoIva,Valor,  Articulos.TipoPromocion,Articulos.CodigoPromocion,Tarifas.Tarifa as Tarifa, Tarifas.Precio as Precio,"
            ' For promotion type AP, the offer is the net price as text with the decimal point
            ' changed to a comma. Otherwise it is the discount percentage followed by %. Oferta is
            ' null when no PromocionesEscalado row matches, because both branches are built from
            ' its columns.
            strSQL = strSQL & "  (CASE Articulos.TipoPromocion WHEN 'AP' THEN REPLACE(CAST(PromocionesEscalado.PrecioNeto AS nvarchar(10)),'.',',')"
            strSQL = strSQL & "   ELSE CAST(PromocionesEscalado.PorDto as nvarchar(4)) + '%' END) AS Oferta"
            strSQL = strSQL & " FROM  Articulos INNER JOIN FamiliasDeArticulos ON Articulos.Familia = FamiliasDeArticulos.CodigoDeFamilia "
            ' Inner joins require a family, a VAT type in IvaEmpresa and a price in the company's
            ' tariff. An article missing any of these is not returned.
            strSQL = strSQL & " INNER JOIN IvaEmpresa ON  IvaEmpresa.Tipo=Articulos.TipoIva INNER JOIN Tarifas ON Tarifas.CodigoDeArticulo=Articulos.CodigoDeArticulo"
            strSQL = strSQL & " INNER JOIN Empresa ON Tarifas.Tarifa=Empresa.Tarifa LEFT JOIN Promociones ON Articulos.CodigoPromocion = Promociones.CodigoPromocion"
            strSQL = strSQL & " LEFT JOIN PromocionesEscalado ON PromocionesEscalado.CodigoPromocion=Articulos.CodigoPromocion AND " & _
            " PromocionesEscalado.CodigoDeArticulo = Articulos.CodigoDeArticulo"

            ' Only an article filter (A) adds a WHERE clause. With any other filter, or none,
            ' every article is returned.
            If sTipofiltro <> "" AndAlso SCorreo <> "" Then
                Select Case sTipofiltro
                    Case "A" 'Articulo
                        strSQL = strSQL & " WHERE Articulos.CodigoDeArticulo=N'" & Replace(SCorreo, "'", "''") & "'"
                End Select
            End If
            Dim DT As DataTable = Aplicacion.ExecuteSQL2DT(strCnx, strSQL)
            DT.TableName = "Articulo"
            ' The image URL is looked up only when the user is filtered to a single article, and
            ' it is written into the first row.
            If sTipofiltro = "A" AndAlso SCorreo <> "" AndAlso DT.Rows.Count > 0 Then

                DT.Rows(0)("Imagen") = ImagenUrlArticulo(IdClienteSydeRel, strUsuario, strSessionID, SCorreo, sMsg)
            End If
            ds.Tables.Add(DT)

            strSQL = "SELECT Almacen,NombreDelAlmacen, StockReal FROM Stocks INNER JOIN Almacenes ON Stocks.Almacen=Almacenes.CodigoDeAlmacen"

            ' As above, stock is limited to one article only under the A filter; otherwise every
            ' warehouse row for every article is returned.
            If sTipofiltro <> "" AndAlso SCorreo <> "" Then
                Select Case sTipofiltro
                    Case "A" 'Articulo
                        strSQL = strSQL & " WHERE CodigoDeArticulo=N'" & Replace(SCorreo, "'", "''") & "'"

                End Select
            End If
            Dim DT2 As DataTable = Aplicacion.ExecuteSQL2DT(strCnx, strSQL)
            DT2.TableName = "Stock"
            ds.Tables.Add(DT2)
            Return ds
        Catch ex As Exception
            sMsg = ex.Message
            Return Nothing

        End Try

    End Function

    ''' <summary>
    ''' Searches articles, families, clients and stores for strBuscar anywhere in their code or
    ''' name. The Busqueda table's Tipo column uses the same letters A, F, C and T as the user
    ''' filter types.
    ''' </summary>
    <WebMethod()> _
    Public Function Buscar(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByVal strBuscar As String, ByRef sMsg As String) As DataSet

        If Not SesionActiva(strUsuario, strSessionID, sMsg) Then
            Return Nothing
        End If
        Dim strCnx As String
        strCnx = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim ds As New DataSet
        Try

            sMsg = ""
            ' The result cap comes from Empresa and is 100 when unset.
            Dim nMaximoRegistros As Int64 = Aplicacion.ExecuteScalar(strCnx, "SELECT ISNULL(RegistrosMaximosWS,100) FROM Empresa")
            Dim sBuscar As String = Replace(strBuscar, "'", "''")
            Dim aux As String = "SELECT 'A' as Tipo,CodigoDeArticulo as Codigo, Descripcion as Nombre FROM Articulos WHERE CodigoDeArticulo like '%" & sBuscar & "%' OR Descripcion like '%" & sBuscar & "%'"
            aux = aux & " UNION "
            aux = aux & "SELECT 'F',CodigoDeFamilia, Descripcion FROM FamiliasDeArticulos WHERE CodigoDeFamilia like '%" & sBuscar & "%' OR Descripcion like '%" & sBuscar & "%'"
            aux = aux & " UNION "
            ' Numeric codes are cast to nvarchar so that LIKE can match partial digits and the
            ' UNION column types line up with the text codes.
            aux = aux & "SELECT 'C',CAST(CodigoDeCliente as nvarchar(100)), Nombre FROM Clientes WHERE CAST(CodigoDeCliente as nvarchar(100)) like '%" & sBuscar & "%' OR Nombre like '%" & sBuscar & "%'"
            aux = aux & " UNION "
            aux = aux & "SELECT 'T',CAST(NumeroDeTienda as nvarchar(100)), Nombre FROM Tiendas WHERE CAST(NumeroDeTienda as nvarchar(100)) like '%" & sBuscar & "%' OR Nombre like '%" & sBuscar & "%'"
            Dim DT As DataTable = Aplicacion.ExecuteSQL2DT(strCnx, aux)

            DT.TableName = "Busqueda"
            ' Too many matches are signalled with sMsg set to "-1" and no DataSet, so the caller
            ' can tell them apart from an error message. With the default cap, 101 matches return
            ' Nothing.
            If DT.Rows.Count > nMaximoRegistros Then
                sMsg = "-1"
                Return Nothing
            Else
                ds.Tables.Add(DT)
                Return ds
            End If
        Catch ex As Exception
            sMsg = ex.Message
            Return Nothing

        End Try

    End Function


    ''' <summary>
    ''' Inserts a message row into Mensajes for one store, or for every store in Tiendas when
    ''' iTienda is 0. Returns True after all inserts have run.
    ''' </summary>
    <WebMethod()> _
    Public Function EnviarMensajeSydeRel(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByVal strMensaje As String, ByVal iTienda As Integer, ByRef sMsg As String) As Boolean
        If Not SesionActiva(strUsuario, strSessionID, sMsg) Then
            ' Nothing converts to False for this Boolean result.
            Return Nothing
        End If
        Dim strCnx As String
        strCnx = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim strSQL As String
        Dim d As DataTable
        Try

            sMsg = ""
            Dim i As Integer
            If iTienda = 0 Then
                d = Aplicacion.ExecuteSQL2DT(strCnx, "SELECT NumeroDeTienda FROM Tiendas")
                ' Runs one INSERT per store. If one fails, the loop stops and the rows already
                ' inserted remain, since no transaction wraps them here.
                For i = 0 To d.Rows.Count - 1
                    strSQL = " INSERT INTO Mensajes (Tipo ,Mensaje, Asunto, Fecha ,Tienda)"
                    strSQL = strSQL & " VALUES('Mensaje',N'" & Replace(strMensaje, "'", "''") & "','SYDEREL','" & FechaSQL(Now) & "'," & d.Rows(i)("NumeroDeTienda") & ")"
                    Aplicacion.ExecuteSQL(strCnx, strSQL)
                Next
            Else
                strSQL = " INSERT INTO Mensajes (Tipo ,Mensaje, Asunto, Fecha ,Tienda)"
                strSQL = strSQL & " VALUES('Mensaje',N'" & Replace(strMensaje, "'", "''") & "','SYDEREL','" & FechaSQL(Now) & "'," & iTienda & ")"
                Aplicacion.ExecuteSQL(strCnx, strSQL)

            End If
            Return True

        Catch ex As Exception
            sMsg = ex.Message
            Return False

        End Try
    End Function

    ''' <summary>
    ''' Returns the caller's user profile from the central database, with company name, currency and
    ''' the count of open sessions added as extra columns.
    ''' </summary>
    <WebMethod()> _
    Public Function MisDatos(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByRef sMsg As String) As DataSet
        If Not SesionActiva(strUsuario, strSessionID, sMsg) Then
            Return Nothing
        End If
        Dim strCnx As String
        ' User, client and session data are read from the central database named by cnsWebDB, not
        ' from the tenant database.
        strCnx = System.Configuration.ConfigurationManager.AppSettings("cnsWebDB")
        Dim ds As New DataSet
        Try
            Dim strSQL As String
            sMsg = ""
            strSQL = "SELECT Usuario, WUsuarios.Nombre, TiposDeCliente.Descripcion, WUsuarios.Idioma FROM WUsuarios INNER JOIN Clientes ON "
            strSQL = strSQL & " WUsuarios.CodigoDeCliente=Clientes.CodigoDeCliente INNER JOIN TiposDeCliente ON"
            strSQL = strSQL & " TiposDecliente.TipoDecliente = Clientes.TipoDeCliente"
            strSQL = strSQL & " WHERE WUsuarios.CodigoDeCliente = " & IdClienteSydeRel & " AND Usuario='" & Replace(strUsuario, "'", "''") & "'"
            Dim DT As DataTable = Aplicacion.ExecuteSQL2DT(strCnx, strSQL)
            DT.TableName = "Busqueda"
            With DT
                .Columns.Add("NombreEmpresa", System.Type.GetType("System.String"))
                .Columns.Add("Divisa", System.Type.GetType("System.String"))
                .Columns.Add("SesionesOcupadas", System.Type.GetType("System.Int32"))
            End With
            strSQL = "SELECT Count(*) FROM WCacheSession WHERE CodigoCliente=" & IdClienteSydeRel & " AND FechaCierre is NULL"
            ' Rows(0) assumes the user query matched; if it did not, the exception is caught and
            ' reported through sMsg. Open sessions are those with a null FechaCierre.
            DT.Rows(0)("SesionesOcupadas") = Aplicacion.ExecuteScalar(strCnx, strSQL)

            Dim sUrl As String
            sUrl = Aplicacion.ExecuteScalar(strCnx, "SELECT ISNULL(ClientesExtendidoObservaciones2,'') FROM Clientes WHERE CodigoDeCliente=" & IdClienteSydeRel)
            Dim DT2 As DataTable

            ' When the client record holds a service address other than the standard shared one
            ' (compared without regard to case), company data comes from that remote service.
            ' Otherwise it is read from the tenant database.
            If sUrl <> "" AndAlso sUrl.ToUpper <> "http://www.pos-hosting.example/VgeTpvNetServices/VgeServicios.asmx".ToUpper Then

                Dim ws As New WebAdmin.VgeServicios
                ws.Url = sUrl
                sMsg = ws.Url
                ' Copy detaches the first table from the remote DataSet before the proxy is
                ' disposed.
                DT2 = ws.ObtenerDatosF(0, "SELECT Nombre as NombreEmpresa,Divisa FROM Empresa").Tables(0).Copy()
                sMsg = ""
                ws.Dispose()
            Else
                Dim strCnx2 As String
                strCnx2 = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
                DT2 = Aplicacion.ExecuteSQL2DT(strCnx2, "SELECT Nombre as NombreEmpresa,Divisa FROM Empresa")

            End If
            DT.Rows(0)("NombreEmpresa") = DT2.Rows(0)("NombreEmpresa")
            DT.Rows(0)("Divisa") = DT2.Rows(0)("Divisa")


            ds.Tables.Add(DT)
            Return ds
        Catch ex As Exception
            sMsg = ex.Message
            Return Nothing

        End Try
    End Function


    ''' <summary>
    ''' Reads the user's stored Clave from the central database, passes it through Encriptar, and
    ''' mails the result to the user name, which serves as the recipient address.
    ''' </summary>
    <WebMethod()> _
    Public Function EnviarPasswordPorMail(ByVal strUsuario As String, ByVal strSessionID As String, ByRef sMsg As String) As Boolean
        If Not SesionActiva(strUsuario, strSessionID, sMsg) Then
            Return False
        End If
        Dim strCnx As String
        strCnx = System.Configuration.ConfigurationManager.AppSettings("cnsWebDB")
        Dim strPws As String
        Try

            sMsg = ""
            Dim strSQL As String
            strSQL = "SELECT Clave FROM WUsuarios WHERE Usuario='" + Replace(strUsuario, "'", "''") + "'"
            strPws = Encriptar(Aplicacion.ExecuteScalar(strCnx, strSQL), True)


            Dim strDatos As String = "<html>"
            strDatos = strDatos & "<meta http-equiv='Content-Type' content='text/html; charset=iso-8859-1' />"
            strDatos = strDatos & "<body>"
            strDatos = strDatos & " Password: " & strPws

            Dim objNC As New Net.NetworkCredential
            Using oMsg As New MailMessage(), smtp As New SmtpClient(System.Configuration.ConfigurationManager.AppSettings("ServidorSMTP"))
                oMsg.From = New MailAddress(System.Configuration.ConfigurationManager.AppSettings("MailDe"), "SydeRel Software Online")
                ' strUsuario must be a valid e-mail address; otherwise adding the recipient throws
                ' and the error is returned in sMsg.
                oMsg.To.Add(strUsuario)
                oMsg.Subject = "Password SydeRel"
                oMsg.Body = strDatos
                oMsg.IsBodyHtml = True 'Por defecto es Falso
                oMsg.Priority = MailPriority.Normal
                objNC.UserName = System.Configuration.ConfigurationManager.AppSettings("MailDe")
                objNC.Password = System.Configuration.ConfigurationManager.AppSettings("PwdSMTP")
                ' Port 587 with EnableSsl set upgrades the SMTP connection with STARTTLS,
                ' authenticating as the sender account from configuration. The Using block
                ' disposes both the message and the client even if Send fails.
                smtp.Port = 587
                smtp.EnableSsl = True
                smtp.DeliveryMethod = SmtpDeliveryMethod.Network 'Si no es así, nos da error al enviar el mail
                smtp.UseDefaultCredentials = False
                smtp.Credentials = objNC
                smtp.Send(oMsg)
            End Using

            Return True
        Catch ex As Exception
            sMsg = ex.Message
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Returns banner image and link URLs for the user, falling back to those of the client's
    ''' client type when the user has none.
    ''' </summary>
    <WebMethod()> _
    Public Function Banner(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByRef sMsg As String) As DataSet

        Dim strCnx As String
        strCnx = System.Configuration.ConfigurationManager.AppSettings("cnsWebDB")
        Dim ds As New DataSet
        Try

            Dim strSQL As String
            ' ISNULL turns missing URLs into empty strings, so the comparisons below never meet
            ' DBNull.
            strSQL = "SELECT ISNULL(UrlImagen,'') as UrlImagen,ISNULL(UrlWeb,'') as UrlWeb FROM WUsuarios" & _
                     " WHERE WUsuarios.CodigoDeCliente = " & IdClienteSydeRel & " AND Usuario='" & Replace(strUsuario, "'", "''") & "'"

            Dim DT As DataTable = Aplicacion.ExecuteSQL2DT(strCnx, strSQL)
            ' Falls back when no user row exists or both URLs are empty; a single non-empty URL
            ' keeps the user's row. The fallback result is returned as it is, even if it is also
            ' empty.
            If DT Is Nothing OrElse DT.Rows.Count = 0 OrElse (DT.Rows(0)("UrlImagen") = "" AndAlso DT.Rows(0)("UrlWeb") = "") Then
                strSQL = "SELECT ISNULL(UrlImagen,'') as UrlImagen,ISNULL(UrlWeb,'') as UrlWeb FROM TiposDeCliente INNER JOIN Clientes ON TiposDeCliente.TipoDeCliente=Clientes.TipoDeCliente"
                strSQL = strSQL & " WHERE Clientes.CodigoDeCliente = " & IdClienteSydeRel
                DT = Aplicacion.ExecuteSQL2DT(strCnx, strSQL)
            End If

            DT.TableName = "Banner"
            ds.Tables.Add(DT)
            Return ds
        Catch ex As Exception
            sMsg = ex.Message
            Return Nothing

        End Try
    End Function


End Class
