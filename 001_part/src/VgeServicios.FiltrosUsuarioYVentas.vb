' Web methods that keep a per-session sales filter for a user and report sales from the client
' database. ObtenerFiltroUsuarioSydeRel, ObtenerDatoUsuarioSydeRel, PermisoAlmacenesRestringidos
' and AlmacenesPermitidos read the web user database named by the cnsWebDB setting. When that
' setting is empty, they forward the same call to a remote VgeServicios. ActivarFiltro and
' DesActivarFiltro store or clear the filter in WCacheSession after a session check.
' VentasPorTienda and ResumenVentas share one pattern: session check, company flags, a date range
' from ObtenerPeriodo, the stored filter and the allowed stores. They then run a query whose
' amounts are rounded to the company's decimal places.
Imports System.Web.Services
Imports System.Text.RegularExpressions
Imports CynoRex.Helpers
Imports System.Configuration
Imports System.Data.SqlClient

Partial Class VgeServicios
    Inherits System.Web.Services.WebService

#Region "Metodos Webservice"

    ''' Antes de ejecutar una operacion se comprueba que el usuario siga logueado y que no haya sido desconectado o expulsado.
    <WebMethod()> _
    Public Sub ObtenerFiltroUsuarioSydeRel(ByVal strUsuario As String, ByVal strSessionID As String, ByRef sTipoFiltro As String, ByRef sFiltro As String)
        Dim cnsWebDB As String

        cnsWebDB = ConfigurationManager.AppSettings("cnsWebDB")

        ' Any exception, local or remote, is swallowed, and the outputs keep whatever values they
        ' had at that point.
        Try
            ' An empty cnsWebDB setting means the call is forwarded to a remote VgeServicios,
            ' whose ByRef outputs become the results.
            If cnsWebDB = "" Then
                Dim localService As New WebAdmin.VgeServicios()

                localService.Url = "http://servicios.example/TpvNetServices/VgeServicios.asmx"
                localService.ObtenerFiltroUsuarioSydeRel(strUsuario, strSessionID, sTipoFiltro, sFiltro)
                localService.Dispose()
            Else
                Dim CnxWeb As New SqlConnection
                Dim sSQL As String
                Dim dtrDatos As DataTable

                ' Outputs are cleared first, so a missing WCacheSession row yields two empty
                ' strings, which the sales methods treat as no filter.
                sTipoFiltro = ""
                sFiltro = ""

                CnxWeb = AbrirConexion(cnsWebDB)
                Try
                    ' ISNULL turns null columns into empty strings, so the String assignments
                    ' below never receive DBNull; quotes in user and session are doubled.
                    sSQL = "SELECT ISNULL(TipoFiltro,'') as TipoFiltro, ISNULL(Filtro,'') as Filtro FROM WCacheSession WHERE SessionID ='" & Replace(strSessionID, "'", "''") & "' AND Usuario=N'" & Replace(strUsuario, "'", "''") & "'"
                    dtrDatos = ExecuteSQL2DT(CnxWeb, sSQL)
                    If dtrDatos.Rows.Count > 0 Then
                        sTipoFiltro = dtrDatos.Rows(0).Item("TipoFiltro")
                        sFiltro = dtrDatos.Rows(0).Item("Filtro")
                    End If
                Finally
                    ' Finally closes the connection even when the query fails.
                    CerrarConexion(CnxWeb)
                End Try
                dtrDatos = Nothing
                CnxWeb = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the column sCampo of the user's WUsuarios row. The result is Nothing when the name
    ''' fails the check, the user is missing or any error occurs.
    ''' </summary>
    <WebMethod()> Public Function ObtenerDatoUsuarioSydeRel(ByVal strUsuario As String, ByVal sCampo As String) As Object
        Dim retVal As Object
        Dim cnsWebDB As String
        Dim sSQL As String

        cnsWebDB = ConfigurationManager.AppSettings("cnsWebDB")

        ' The column name is concatenated into the SELECT, so only word characters pass. For
        ' example, "Administrador" is accepted, while "a,b" returns Nothing before any database
        ' access.
        If sCampo Is Nothing OrElse Not Regex.IsMatch(sCampo, "^\w+$") Then Return Nothing

        sSQL = "SELECT " & sCampo & " FROM WUsuarios WHERE Usuario=N'" & Replace(strUsuario, "'", "''") & "'"

        retVal = Nothing
        Try
            ' Same local or remote split as in ObtenerFiltroUsuarioSydeRel; a remote result is
            ' returned unchanged.
            If cnsWebDB = "" Then
                Dim localService As New WebAdmin.VgeServicios()

                localService.Url = "http://servicios.example/TpvNetServices/VgeServicios.asmx"
                retVal = localService.ObtenerDatoUsuarioSydeRel(strUsuario, sCampo)
                localService.Dispose()
            Else
                Dim CnxWeb As New SqlConnection

                CnxWeb = AbrirConexion(cnsWebDB)
                Try
                    retVal = ExecuteScalar(CnxWeb, sSQL)
                Finally
                    CerrarConexion(CnxWeb)
                End Try
            End If
        Catch ex As Exception

        End Try

        Return retVal
    End Function

    ''' <summary>
    ''' Stores the filter type and value for this user's session; VentasPorTienda and ResumenVentas
    ''' read it back on every call. An inactive session returns False with sMsg from SesionActiva.
    ''' </summary>
    <WebMethod()> Public Function ActivarFiltro(ByVal strUsuario As String, ByVal strSessionID As String, ByVal TipoFiltro As String, ByVal Filtro As String, ByRef sMsg As String) As Boolean
        Dim sSQL As String
        Dim cnsWebDB As String

        If SesionActiva(strUsuario, strSessionID, sMsg) = False Then Return False

        cnsWebDB = ConfigurationManager.AppSettings("cnsWebDB")
        Dim CnxWeb As New SqlConnection

        sMsg = ""

        Try
            CnxWeb = AbrirConexion(cnsWebDB)
            Try
                ' The sales queries apply only types A, F, C and T; any other type is stored here
                ' but ignored there.
                sSQL = "UPDATE WCacheSession SET TipoFiltro='" & Replace(TipoFiltro, "'", "''") & "', Filtro=N'" & Replace(Filtro, "'", "''") & "' WHERE SessionID='" & Replace(strSessionID, "'", "''") & "' AND Usuario=N'" & Replace(strUsuario, "'", "''") & "'"
                ExecuteSQL(CnxWeb, sSQL)
            Finally
                CerrarConexion(CnxWeb)
            End Try

            ' True means the UPDATE ran, even if no row matched the session and user.
            Return True
        Catch ex As Exception
            ' Connection or SQL errors come back through sMsg and False.
            sMsg = ex.Message
            Return False
        End Try
    End Function

    <WebMethod()> Public Function DesActivarFiltro(ByVal strUsuario As String, ByVal strSessionID As String, ByRef sMsg As String) As Boolean
        Dim sSQL As String
        Dim cnsWebDB As String

        If SesionActiva(strUsuario, strSessionID, sMsg) = False Then Return False

        cnsWebDB = ConfigurationManager.AppSettings("cnsWebDB")
        Dim CnxWeb As New SqlConnection

        sMsg = ""

        Try
            CnxWeb = AbrirConexion(cnsWebDB)
            Try
                ' Nulling both columns makes ObtenerFiltroUsuarioSydeRel return empty strings,
                ' which switches filtering off.
                sSQL = "UPDATE WCacheSession SET TipoFiltro=null, Filtro=null WHERE SessionID='" & Replace(strSessionID, "'", "''") & "' AND Usuario=N'" & Replace(strUsuario, "'", "''") & "'"
                ExecuteSQL(CnxWeb, sSQL)
            Finally
                CerrarConexion(CnxWeb)
            End Try

            Return True
        Catch ex As Exception
            sMsg = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns one row per store with its sales total for the chosen period. It returns Nothing
    ''' with sMsg on an error or an inactive session.
    ''' </summary>
    <WebMethod()> Public Function VentasPorTienda(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByVal iPeriodo As Integer, ByRef sFechas As String, ByRef sMsg As String) As DataSet
        Dim sSQL As String
        Dim sWhere As String
        Dim CnxOficePos As String
        Dim dsDatos As DataSet
        Dim sDesde, sHasta As String
        Dim sFiltro As String
        Dim sTipoFiltro As String
        Dim bIvaIncluido As Boolean
        Dim bVentaMayor As Boolean
        Dim iDecimalesImporte As Integer

        If SesionActiva(strUsuario, strSessionID, sMsg) = False Then Return Nothing

        CnxOficePos = CadenaDeConexion(CInt(IdClienteSydeRel))
        sTipoFiltro = ""
        sFiltro = ""

        ' The two company flags are read before the Try, so an error here propagates to the caller
        ' instead of going into sMsg.
        bIvaIncluido = ExecuteScalar(CnxOficePos, "SELECT WIncluirVentaConImpuestos FROM Empresa")
        bVentaMayor = ExecuteScalar(CnxOficePos, "SELECT WIncluirVentaAlMayor FROM Empresa")

        ' Today is only the default; ObtenerPeriodo overwrites both values.
        sDesde = Format(Now.Date, "dd/MM/yyyy")
        sHasta = Format(Now.Date, "dd/MM/yyyy")

        Try
            Call ObtenerFiltroUsuarioSydeRel(strUsuario, strSessionID, sTipoFiltro, sFiltro)
            Call ObtenerPeriodo(IdClienteSydeRel, iPeriodo, sDesde, sHasta, sFechas)
            sMsg = ""

            ' Both bounds use style 103, matching the dd/MM/yyyy text ObtenerPeriodo produces.
            sWhere = " CONVERT(nvarchar(10),FechaFactura,103) >= CONVERT(datetime,'" & sDesde & "',103) AND  CONVERT(nvarchar(10),FechaFactura,103) <=CONVERT(datetime,'" & sHasta & "' ,103)"

            ' The stored filter applies only when type and value are both set: A matches
            ' CodigoDeArticulo, F Familia, C CodigoDeCliente, T NumeroDeTienda; any other type
            ' adds nothing.
            If sTipoFiltro <> "" AndAlso sFiltro <> "" Then
                Select Case sTipoFiltro
                    Case "A"
                        sWhere = sWhere & " AND Estadisticas.CodigoDeArticulo=N'" & Replace(sFiltro, "'", "''") & "'"
                    Case "F"
                        sWhere = sWhere & " AND Estadisticas.Familia=N'" & Replace(sFiltro, "'", "''") & "'"
                    Case "C"
                        sWhere = sWhere & " AND Estadisticas.CodigoDeCliente=N'" & Replace(sFiltro, "'", "''") & "'"
                    Case "T"
                        sWhere = sWhere & " AND Estadisticas.NumeroDeTienda=N'" & Replace(sFiltro, "'", "''") & "'"
                End Select
            End If

            '' Si es un usuario con almacenes_permitidos, entonces terminaremos de filtrar por tienda con AlmacenesPermitidos
            If PermisoAlmacenesRestringidos(strUsuario) Then
                ' The allowed list is inserted verbatim into IN (...), so it must be a
                ' comma-separated list of store numbers such as 1,4,7.
                sWhere = sWhere & " AND Estadisticas.NumeroDeTienda IN (" & AlmacenesPermitidos(strUsuario) & ")"
            End If

            ' With WIncluirVentaAlMayor off, rows with store 0 or no store are left out.
            If bVentaMayor = False Then
                sWhere = sWhere & " AND (Estadisticas.NumeroDeTienda <> 0 AND NOT Estadisticas.NumeroDeTienda IS NULL)"
            End If

            ' With WIncluirVentaConImpuestos on, the total adds ImporteIva and
            ' ImporteRecargoEquivalencia to ImporteFactura; otherwise only ImporteFactura is
            ' summed.
            If bIvaIncluido = True Then
                sSQL = "SELECT ISNULL(Estadisticas.NumeroDeTienda,0) AS NumeroDeTienda,  "
                ' The label is number-name, e.g. 5-Centro. When no Tiendas row matches, the
                ' concatenation is null and the label falls back to the store number.
                sSQL = sSQL & " ISNULL((CAST(Estadisticas.NumeroDeTienda as nvarchar(12)) + '-' + Nombre),Estadisticas.NumeroDeTienda) AS Tienda,"
                sSQL = sSQL & " ISNULL(SUM(ImporteFactura+ImporteIva+ImporteRecargoEquivalencia),0) AS Importe"
                sSQL = sSQL & " FROM  Estadisticas LEFT OUTER JOIN Tiendas ON Estadisticas.NumeroDeTienda=Tiendas.NumeroDeTienda"
                sSQL = sSQL & " WHERE " & sWhere
                sSQL = sSQL & " GROUP BY Estadisticas.NumeroDeTienda,Nombre"
            Else
                sSQL = "SELECT ISNULL(Estadisticas.NumeroDeTienda,0) AS NumeroDeTienda,  "
                sSQL = sSQL & " ISNULL((CAST(Estadisticas.NumeroDeTienda as nvarchar(12)) + '-' + Nombre),Estadisticas.NumeroDeTienda) AS Tienda,"
                sSQL = sSQL & " ISNULL(SUM(ImporteFactura),0) AS Importe"
                sSQL = sSQL & " FROM  Estadisticas LEFT OUTER JOIN Tiendas ON Estadisticas.NumeroDeTienda=Tiendas.NumeroDeTienda"
                sSQL = sSQL & " WHERE " & sWhere
                sSQL = sSQL & " GROUP BY Estadisticas.NumeroDeTienda,Nombre"
            End If
            sSQL = sSQL & " ORDER BY Estadisticas.NumeroDeTienda"
            dsDatos = ExecuteSQL2DS(CnxOficePos, sSQL)


            ' Amounts are rounded to DecimalesImporte places, 2 when unset; e.g. 123.456 becomes
            ' 123.46.
            iDecimalesImporte = ExecuteScalar(CnxOficePos, "SELECT ISNULL(DecimalesImporte,2) FROM Empresa")
            For i As Integer = 0 To dsDatos.Tables(0).Rows.Count - 1
                dsDatos.Tables(0).Rows(i).Item("Importe") = Math.Round(dsDatos.Tables(0).Rows(i).Item("Importe"), iDecimalesImporte)
            Next

            Return dsDatos
        Catch ex As Exception
            sMsg = ex.Message
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' True when the user's AlmacenesPermitidos is not empty; False for an empty value, an unknown
    ''' user or any error.
    ''' </summary>
    <WebMethod()> Public Function PermisoAlmacenesRestringidos(ByVal strUsuario As String) As Boolean
        Dim cnsWebDB As String
        Dim retVal As Boolean

        cnsWebDB = ConfigurationManager.AppSettings("cnsWebDB")
        retVal = False
        Try
            If cnsWebDB = "" Then
                Dim localService As New WebAdmin.VgeServicios()
                localService.Url = "http://servicios.example/TpvNetServices/VgeServicios.asmx"
                retVal = localService.PermisoAlmacenesRestringidos(strUsuario)
                localService.Dispose()
            Else
                Dim CnxWeb As New SqlConnection
                Dim Sql As String
                Dim strResultado As String

                Sql = "SELECT ISNULL(AlmacenesPermitidos,'') FROM WUsuarios WHERE Usuario=N'" & Replace(strUsuario, "'", "''") & "'"
                CnxWeb = AbrirConexion(cnsWebDB)
                Try
                    ' For an unknown user the scalar is Nothing, and the Length call then throws
                    ' into the Catch, giving False.
                    strResultado = ExecuteScalar(CnxWeb, Sql)

                    If strResultado.Length > 0 Then retVal = True
                Finally
                    CerrarConexion(CnxWeb)
                End Try
            End If
        Catch ex As Exception
            retVal = False
        End Try

        Return retVal
    End Function

    ''' <summary>
    ''' Returns the raw AlmacenesPermitidos text used in the IN list of the sales queries, or an
    ''' empty string on error.
    ''' </summary>
    <WebMethod()> Public Function AlmacenesPermitidos(ByVal strUsuario As String) As String
        Dim cnsWebDB As String
        Dim retVal As String

        cnsWebDB = ConfigurationManager.AppSettings("cnsWebDB")
        retVal = ""
        Try
            If cnsWebDB = "" Then
                Dim localService As New WebAdmin.VgeServicios()
                localService.Url = "http://servicios.example/TpvNetServices/VgeServicios.asmx"
                retVal = localService.AlmacenesPermitidos(strUsuario)
                localService.Dispose()
            Else
                Dim CnxWeb As New SqlConnection
                Dim Sql As String

                Sql = "SELECT ISNULL(AlmacenesPermitidos,'') FROM WUsuarios WHERE Usuario=N'" & Replace(strUsuario, "'", "''") & "'"
                CnxWeb = AbrirConexion(cnsWebDB)
                Try
                    retVal = ExecuteScalar(CnxWeb, Sql)
                Finally
                    CerrarConexion(CnxWeb)
                End Try
            End If
        Catch ex As Exception
            Return ""
        End Try

        Return retVal
    End Function

    ''' <summary>
    ''' Returns a single summary row for the period with ImporteVentas, Operaciones,
    ''' ImporteDescuentos, ImporteBeneficios and ImporteImpuestos.
    ''' </summary>
    <WebMethod()> Public Function ResumenVentas(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByVal iPeriodo As Integer, ByRef sFechas As String, ByRef sMsg As String) As DataSet
        Dim sSQL As String
        Dim sWhere As String
        Dim CnxOficePos As String
        Dim dsDatos As DataSet
        Dim sDesde, sHasta As String
        Dim sFiltro As String
        Dim sTipoFiltro As String
        Dim bIvaIncluido As Boolean
        Dim bVentaMayor As Boolean
        Dim iDecimalesImporte As Integer

        If SesionActiva(strUsuario, strSessionID, sMsg) = False Then Return Nothing

        CnxOficePos = CadenaDeConexion(CInt(IdClienteSydeRel))
        sTipoFiltro = ""
        sFiltro = ""

        bIvaIncluido = ExecuteScalar(CnxOficePos, "SELECT WIncluirVentaConImpuestos FROM Empresa")
        bVentaMayor = ExecuteScalar(CnxOficePos, "SELECT WIncluirVentaAlMayor FROM Empresa")

        sDesde = Format(Now.Date, "dd/MM/yyyy")
        sHasta = Format(Now.Date, "dd/MM/yyyy")

        Try
            Call ObtenerFiltroUsuarioSydeRel(strUsuario, strSessionID, sTipoFiltro, sFiltro)
            Call ObtenerPeriodo(IdClienteSydeRel, iPeriodo, sDesde, sHasta, sFechas)
            sMsg = ""

            sWhere = " CONVERT(nvarchar(10),FechaFactura,103) >= CONVERT(datetime,'" & sDesde & "',103) AND  CONVERT(nvarchar(10),FechaFactura,103) <=CONVERT(datetime,'" & sHasta & "' ,103)"

            If sTipoFiltro <> "" AndAlso sFiltro <> "" Then
                Select Case sTipoFiltro
                    Case "A"
                        sWhere = sWhere & " AND Estadisticas.CodigoDeArticulo=N'" & Replace(sFiltro, "'", "''") & "'"
                    Case "F"
                        sWhere = sWhere & " AND Estadisticas.Familia=N'" & Replace(sFiltro, "'", "''") & "'"
                    Case "C"
                        sWhere = sWhere & " AND Estadisticas.CodigoDeCliente=N'" & Replace(sFiltro, "'", "''") & "'"
                    Case "T"
                        sWhere = sWhere & " AND Estadisticas.NumeroDeTienda=N'" & Replace(sFiltro, "'", "''") & "'"
                End Select
            End If

            '' Si es un usuario con almacenes_permitidos, entonces terminaremos de filtrar por tienda con AlmacenesPermitidos
            If PermisoAlmacenesRestringidos(strUsuario) Then
                sWhere = sWhere & " AND Estadisticas.NumeroDeTienda IN (" & AlmacenesPermitidos(strUsuario) & ")"
            End If

            If bVentaMayor = False Then
                sWhere = sWhere & " AND (Estadisticas.NumeroDeTienda <> 0 AND NOT Estadisticas.NumeroDeTienda IS NULL)"
            End If


            ' The outer query aggregates without GROUP BY, so it always yields one row, with zeros
            ' and a count of 0 when nothing matches.
            sSQL = "SELECT ISNULL(SUM(ImporteVentas),0) as ImporteVentas ,count(*) as Operaciones, ISNULL(SUM(ImporteDescuentos),0) as ImporteDescuentos ,"
            sSQL = sSQL & " ISNULL(SUM(ImporteBeneficios),0) as ImporteBeneficios,ISNULL(SUM(ImporteImpuestos),0) as ImporteImpuestos "
            sSQL = sSQL & " FROM ("
            ' The inner query groups by store, till, invoice number and document type, so each
            ' inner row is one invoice and count(*) above counts invoices.
            sSQL = sSQL & "  SELECT ISNULL(NumeroDeTienda,0) as NumeroDeTienda,NumeroDeCaja,NumeroDeFactura,TipoDocumento,"
            If bIvaIncluido = True Then
                sSQL = sSQL & "  ISNULL(SUM(ImporteFactura+ ImporteIva+ImporteRecargoEquivalencia),0) AS ImporteVentas, "
            Else
                sSQL = sSQL & "  ISNULL(SUM(ImporteFactura),0) AS ImporteVentas,"
            End If

            sSQL = sSQL & "   ISNULL(SUM(ImporteCoste),0) as ImporteCoste,"
            ' Each discount is gross minus net: ImporteFactura*100/(100-PorDescuento) -
            ' ImporteFactura; e.g. 90 at 10 gives 100 - 90 = 10. A discount of 100 becomes 99.9999
            ' to avoid dividing by zero.
            sSQL = sSQL & "   ISNULL(SUM((ImporteFactura*100)/(100-"
            sSQL = sSQL & "   CASE WHEN PorDescuento =  100 THEN 99.9999"
            sSQL = sSQL & "   ELSE PorDescuento END) -ImporteFactura),0) as ImporteDescuentos,"
            ' ImporteBeneficios is ImporteFactura minus ImporteCoste, without taxes whatever the
            ' tax flag.
            sSQL = sSQL & "   ISNULL((SUM(ImporteFactura)-SUM(ImporteCoste)),0) as ImporteBeneficios,"
            ' ImporteImpuestos sums only ImporteIva, not the equivalence surcharge.
            sSQL = sSQL & "   ISNULL(SUM(ImporteIva),0) as ImporteImpuestos"
            sSQL = sSQL & "   FROM Estadisticas  WHERE " & sWhere
            sSQL = sSQL & "   GROUP BY NumeroDeTienda,NumeroDeCaja,NumeroDeFactura,TipoDocumento) AS T1"
            dsDatos = ExecuteSQL2DS(CnxOficePos, sSQL)

            iDecimalesImporte = ExecuteScalar(CnxOficePos, "SELECT ISNULL(DecimalesImporte,2) FROM Empresa")
            For i As Integer = 0 To dsDatos.Tables(0).Rows.Count - 1
                dsDatos.Tables(0).Rows(i).Item("ImporteVentas") = Math.Round(dsDatos.Tables(0).Rows(i).Item("ImporteVentas"), iDecimalesImporte)
                dsDatos.Tables(0).Rows(i).Item("ImporteDescuentos") = Math.Round(dsDatos.Tables(0).Rows(i).Item("ImporteDescuentos"), iDecimalesImporte)

                ' The user's Administrador value is converted to Boolean. A false value, including
                ' Nothing from a failed lookup, sets ImporteBeneficios to 0.
                If ObtenerDatoUsuarioSydeRel(strUsuario, "Administrador") Then
                    dsDatos.Tables(0).Rows(i).Item("ImporteBeneficios") = Math.Round(dsDatos.Tables(0).Rows(i).Item("ImporteBeneficios"), iDecimalesImporte)
                Else
                    dsDatos.Tables(0).Rows(i).Item("ImporteBeneficios") = Math.Round(0, iDecimalesImporte)
                End If

                dsDatos.Tables(0).Rows(i).Item("ImporteImpuestos") = Math.Round(dsDatos.Tables(0).Rows(i).Item("ImporteImpuestos"), iDecimalesImporte)
            Next


            Return dsDatos
        Catch ex As Exception
            sMsg = ex.Message
            Return Nothing
        End Try
    End Function


#End Region

End Class
