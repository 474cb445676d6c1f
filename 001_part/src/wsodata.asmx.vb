' Serves point-of-sale clients: private helpers work out the average ticket per operation or per
' diner from the cash journal, look up an article's price in a store's tariff and map a currency
' code to a symbol, while the web methods answer JSON or DataSet requests. Each method resolves a
' per-client connection string with Aplicacion.CadenaDeConexion from the client id and runs all
' its queries on it. The JSON endpoint reports whether this month's statistics rows reached a
' threshold and, if they did, calls DesActivarFiltro. The DataSet methods first check
' ComprobarCredencialesPS and return Nothing when credentials are refused or a query fails.
Imports Microsoft.VisualBasic
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web.Script.Services
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Web.UI.WebControls
Imports Newtonsoft.Json
Imports ICSharpCode.SharpZipLib.Zip

Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

#Region "Auxiliares"

    ''' <summary>
    ''' Results come back only through the ByRef parameters. Journal rows are picked by precedence:
    ''' Z code when intZ &gt; 0, else the ticket when intTicket &gt; 0, else rows with no Z code
    ''' when the start date is empty, else the date range. Any exception is swallowed and leaves the
    ''' outputs as far as they were set. iComensales is never reset here, so outside the RES sector
    ''' it keeps the caller's value.
    ''' </summary>
    Private Sub TicketMedio(ByVal IdClienteSydeRel As Int32, ByVal oTiendaPOS As POSTienda, ByVal intZ As Int32, ByVal intTicket As Int32, ByVal dteFechaInicio As String, ByVal dteFechaFin As String, ByRef iTotalTickets As Int32, ByRef dTicketMedio As Double, ByRef iOperaciones As Int32, ByRef iComensales As Int32)
        Dim sCadenaDeConexion As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)

        Try
            Dim intNumDeClientes As Int32
            Dim intCandadoCliente As Int32
            Dim sSQL As String
            Dim sSector As String
            Dim dtDiarioCaja As DataTable
            Dim sSeparadorDecimales As String
            Dim intDecimales As Int32

            sSQL = "SELECT * FROM TpvParametrosAlternativos WHERE Clave='Sector' AND NumeroDeTienda=" & oTiendaPOS.NumeroDeTienda & " AND NumeroDeCaja=" & oTiendaPOS.NumeroDeCaja
            ' Only a sector of "RES" (any case) switches the average to per-diner; a missing row
            ' gives an empty string and the per-operation path.
            sSector = If(Convert.ToString(Aplicacion.ExecuteScalar(sCadenaDeConexion, sSQL)), "")

            ' The separator and decimal count are used later to turn a rounded total into a
            ' dot-decimal literal for DataTable.Select.
            sSeparadorDecimales = Aplicacion.ExecuteScalar(sCadenaDeConexion, "SELECT ISNULL(WSeparadorDecimales,',') FROM Empresa")
            intDecimales = Aplicacion.ExecuteScalar(sCadenaDeConexion, "SELECT DecimalesImporte FROM Empresa")

            iTotalTickets = 0
            dTicketMedio = 0
            iOperaciones = 0

            ' Each row is one Ticket/Tienda/Caja/ConceptoId group with its net Total. Contador is
            ' -1 for a negative net total and 1 otherwise, so a zero total counts as a sale.
            sSQL = " SELECT  Ticket,Tienda,Caja,ConceptoId, SUM(Importe) as Total, "
            sSQL = sSQL & " CASE WHEN SUM(Importe)  < 0 THEN -1 ELSE 1 END Contador"
            sSQL = sSQL & " FROM DiarioCaja WHERE (ConceptoId='TK' OR ConceptoId='FC') AND  Tienda = {0} AND Caja=" & oTiendaPOS.NumeroDeCaja & " AND "
            If intZ > 0 Then
                sSQL = sSQL & " CodigoZ ={1} GROUP BY Ticket,Tienda,Caja,ConceptoId"
                sSQL = String.Format(sSQL, oTiendaPOS.NumeroDeTienda, intZ)
            ElseIf intTicket > 0 Then
                sSQL = sSQL & " Ticket ={1} GROUP BY Ticket,Tienda,Caja,ConceptoId"
                sSQL = String.Format(sSQL, oTiendaPOS.NumeroDeTienda, intTicket)
            ElseIf dteFechaInicio = "" Then
                sSQL = sSQL & " CodigoZ is null GROUP BY Ticket,Tienda,Caja,ConceptoId"
                sSQL = String.Format(sSQL, oTiendaPOS.NumeroDeTienda)
            Else
                sSQL = sSQL & " Fecha >= '{1}' AND  Fecha <= '{2}' GROUP BY Ticket,Tienda,Caja,ConceptoId"
                sSQL = String.Format(sSQL, oTiendaPOS.NumeroDeTienda, TelviZa.Helpers.DateTime.Date2StartDateTime(CType(dteFechaInicio, Date)), TelviZa.Helpers.DateTime.Date2EndDateTime(CType(dteFechaFin, Date)))

            End If

            dtDiarioCaja = Aplicacion.ExecuteSQL2DT(sCadenaDeConexion, sSQL)
            If dtDiarioCaja IsNot Nothing AndAlso dtDiarioCaja.Rows.Count > 0 Then

                ' Counts every group, positive and negative alike.
                iTotalTickets = dtDiarioCaja.Rows.Count

                Dim lOperaciones As Int64 = 0
                Dim lOperacionesAnuladas As Int64 = 0
                Dim intComensalesAnuladas As Int32 = 0
                Dim intComensales As Int32 = 0
                Try
                    ' Compute returns DBNull when no row matches the filter, so the cast throws
                    ' and the empty Catch keeps the count at 0.
                    lOperaciones = CType(dtDiarioCaja.Compute("SUM(Contador)", "Contador>0"), Int64)
                Catch ex As Exception
                End Try

                Try
                    lOperacionesAnuladas = CType(dtDiarioCaja.Compute("SUM(Contador)", "Contador<0"), Int64)
                Catch ex As Exception
                End Try

                ' The same grouped query is wrapped to fetch only the negative groups.
                sSQL = "SELECT * FROM (" & sSQL & ") t1 WHERE t1.Contador<0"
                Dim dtDiarioCajaAnuladas As DataTable = Aplicacion.ExecuteSQL2DT(sCadenaDeConexion, sSQL)

                ' For each negative group, a positive group with the same ConceptoId and the same
                ' absolute Total counts as cancelled, so the operation count drops by one; an
                ' unmatched negative adds one. Example: sales of 10 and 20 and a return of -10
                ' start at 2 operations, the match brings it to 1, and the net total 20 / 1 gives
                ' an average of 20.
                For iRowComensales As Int32 = 0 To dtDiarioCajaAnuladas.Rows.Count - 1

                    ' The total is rounded to intDecimales and its separator replaced by "." so
                    ' the filter parses; for example 12,5 becomes 12.5.
                    Dim result As DataRow() = dtDiarioCaja.Select("ConceptoId='" & dtDiarioCajaAnuladas.Rows(iRowComensales)("ConceptoId") & "' AND Total=" & Replace(CStr(Math.Round(Math.Abs(dtDiarioCajaAnuladas.Rows.Item(iRowComensales)("Total")), intDecimales)), sSeparadorDecimales, "."))
                    If result.Length > 0 Then
                        lOperaciones = lOperaciones - 1

                        If sSector.ToUpper() = "RES" Then
                            ' Diners default to 1 when null and are subtracted twice, because the
                            ' loop below adds the diners of both the sale and the return. Example:
                            ' a 2-diner sale and its return add 4 there and remove 4 here.
                            intComensalesAnuladas = intComensalesAnuladas + (2 * Math.Abs(Aplicacion.ExecuteScalar(sCadenaDeConexion, "SELECT TOP 1 CASE WHEN Comensales IS NULL THEN 1 ELSE Comensales END FROM Estadisticas WHERE NumeroDeTienda=" & dtDiarioCajaAnuladas.Rows(iRowComensales)("Tienda") & " AND NumeroDeCaja=" & dtDiarioCajaAnuladas.Rows(iRowComensales)("Caja") & " AND NumeroDeFactura=" & dtDiarioCajaAnuladas.Rows(iRowComensales)("Ticket") & " AND TipoDocumento='" & dtDiarioCajaAnuladas.Rows(iRowComensales)("ConceptoId") & "'")))
                        End If
                    Else
                        lOperaciones = lOperaciones + 1
                    End If

                Next

                iOperaciones = lOperaciones

                ' In the RES sector each group costs one extra query against Estadisticas for its
                ' diner count.
                If sSector.ToUpper() = "RES" Then
                    For iRowComensales As Int32 = 0 To dtDiarioCaja.Rows.Count - 1
                        intComensales = intComensales + Math.Abs(Aplicacion.ExecuteScalar(sCadenaDeConexion, "SELECT TOP 1 CASE WHEN Comensales IS NULL THEN 1 ELSE Comensales END FROM Estadisticas WHERE NumeroDeTienda=" & dtDiarioCaja.Rows(iRowComensales)("Tienda") & " AND NumeroDeCaja=" & dtDiarioCaja.Rows(iRowComensales)("Caja") & " AND NumeroDeFactura=" & dtDiarioCaja.Rows(iRowComensales)("Ticket") & " AND TipoDocumento='" & dtDiarioCaja.Rows(iRowComensales)("ConceptoId") & "'"))
                    Next
                    iComensales = intComensales - intComensalesAnuladas
                    If iComensales > 0 Then
                        ' The average divides the net total by the diners, rounded to
                        ' intDecimales; with no diners left it stays 0.
                        dTicketMedio = Math.Round(dtDiarioCaja.Compute("SUM(Total)", "") / iComensales, intDecimales)
                    End If
                Else
                    ' Other sectors divide net sales minus returns by the adjusted operation
                    ' count; with zero operations the average stays 0.
                    If iOperaciones > 0 Then
                        '########## VENTAS    -     DEVOLUCIONES  ############
                        dTicketMedio = Math.Round(dtDiarioCaja.Compute("SUM(Total)", "") / iOperaciones, intDecimales)
                    End If
                End If

            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Reads the store's TarifaTpvNET tariff name, then takes the Precio of the first Tarifas row
    ''' for that tariff and article, or 0 when there is none. Quotes in both values are doubled
    ''' before they go into the literals.
    ''' </summary>
    Private Function PrecioTarifa(ByVal IdClienteSydeRel As Int32, ByVal oTiendaPOS As POSTienda, ByVal sCodigoDeArticulo As String) As Double
        Dim sCadenaDeConexion As String
        Dim dtTarifas As DataTable = Nothing
        Dim dPrecio As Double
        Dim sTarifaTienda As String

        sCadenaDeConexion = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        sTarifaTienda = Aplicacion.ExecuteScalar(sCadenaDeConexion, "SELECT TarifaTpvNET FROM Tiendas WHERE NumeroDeTienda=" & oTiendaPOS.NumeroDeTienda)
        dtTarifas = Aplicacion.ExecuteSQL2DT(sCadenaDeConexion, "SELECT * FROM Tarifas WHERE Tarifa='" & Replace(sTarifaTienda, "'", "''") & "' AND CodigoDeArticulo=N'" & Replace(sCodigoDeArticulo, "'", "''") & "'")
        If dtTarifas IsNot Nothing AndAlso dtTarifas.Rows.Count > 0 Then
            dPrecio = dtTarifas.Rows(0)("Precio")
        Else
            dPrecio = 0
        End If
        PrecioTarifa = dPrecio

    End Function

    ''' <summary>
    ''' GET-enabled JSON endpoint. The data argument is a JSON object, and a missing
    ''' IdClienteSydeRel, Usuario or IdSession key throws before any response is written. On every
    ''' other path the reply is {"resultado":true} or {"resultado":false}.
    ''' </summary>
    <WebMethod()>
    <ScriptMethod(ResponseFormat:=ResponseFormat.Json, XmlSerializeString:=False, UseHttpGet:=True)>
    Public Sub POSSuperadasTransacciones(ByVal data As String)
        Dim resultado As Boolean

        Dim request As Dictionary(Of String, Object)

        request = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(data)
        Dim iIdClienteSydeRel As Int32 = request("IdClienteSydeRel")
        Dim Usuario As String = request("Usuario")
        Dim IdSession As String = request("IdSession")

        Dim sCadenaDeConexion As String = Aplicacion.CadenaDeConexion(iIdClienteSydeRel)
        ' Counts the Estadisticas rows whose FechaFactura falls in the current month and year of
        ' the database server clock.
        Dim sSQL As String = "SELECT count(*) As Total FROM Estadisticas WHERE DATEPART(MONTH,FechaFactura)=DATEPART(MONTH,getdate()) AND DATEPART(year,FechaFactura)=DATEPART(year,getdate())"
        Dim resultStr As String
        resultado = False

        resultStr = "{""resultado"":"

        Dim tipoCliente As Int32 = ObtenerTipoClienteSydeRel(iIdClienteSydeRel)
        ' Only client type 1 is checked; every other type gets false.
        If tipoCliente = 1 Then

            Try
                Dim ventasDelMes As Int32 = Aplicacion.ExecuteScalar(sCadenaDeConexion, sSQL)

                ' At 500 or more rows the filter is deactivated for this user and session and true
                ' is returned; a failing query leaves false.
                If ventasDelMes >= 500 Then
                    DesActivarFiltro(Usuario, IdSession, "")
                    resultado = True
                End If
            Catch ex As Exception

            End Try


        End If

        resultStr += JsonConvert.SerializeObject(resultado)
        resultStr += "}"
        ' The buffered output is cleared and the JSON is written straight to the response, since
        ' the method returns nothing.
        Context.Response.Clear()
        Context.Response.ContentType = "application/json"
        Context.Response.Write(resultStr)

    End Sub

    ''' <summary>
    ''' Matches the code case-insensitively, and codes not listed give the generic currency sign.
    ''' Several codes share "$". A Nothing argument throws on ToUpper.
    ''' </summary>
    Private Function ObtenerMonedaSegunDivisa(ByVal sDivisa As String) As String
        Dim sMoneda As String = "¤" 'Indefinido
        Select Case sDivisa.ToUpper

            Case "EUR"
                sMoneda = "€"
            Case "USD", "COP", "ARS", "CLP", "MXN", "CAD", "HKD", "AUD", "CLP", "NZD", "SGD"
                sMoneda = "$"
            Case "GBP", "EGP"
                sMoneda = "£"
            Case "JPY"
                sMoneda = "¥"
            Case "BGN", "LEV"
                sMoneda = "Lv"
            Case "INR"
                sMoneda = "₹"
            Case "AOA"
                sMoneda = "Kz"
            Case "ZAR"
                sMoneda = "R"
            Case "PHP"
                sMoneda = "₱"
            Case "PKR", "LKR"
                sMoneda = "Rs"
            Case "IDR"
                sMoneda = "Rp"
            Case "NGN"
                sMoneda = "₦"
            Case "AED"
                sMoneda = "د.إ"
            Case "BDT"
                sMoneda = "৳"
            Case "THB"
                sMoneda = "฿"
            Case "MYR"
                sMoneda = "RM"
            Case "NAD"
                sMoneda = "N$"
            Case "KRW"
                sMoneda = "₩"
        End Select

        ObtenerMonedaSegunDivisa = sMoneda
    End Function

#End Region

    ''' <summary>
    ''' Runs the SQL text passed by the caller, once the client id and serial number pass
    ''' ComprobarCredencialesPS. The log line after execution reads Tables(0), so a statement with
    ''' no result set throws there and comes back as Nothing.
    ''' </summary>
    <WebMethod()>
    Public Function GetDataPS(ByVal IdClienteSydeRel As Int32, ByVal idNumSerie As String, ByVal sSQL As String) As DataSet
        Dim dSDatos As DataSet
        EscribeLog("GetDataPS ENTRANDO CON sSQL: " & sSQL)

        If ComprobarCredencialesPS(IdClienteSydeRel, idNumSerie) Then
            EscribeLog("GetDataPS CREDENCUALES OK")
            Dim sCadenaDeConexion As String
            sCadenaDeConexion = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
            EscribeLog("GetDataPS CONEXION OK")

            Try
                dSDatos = Aplicacion.ExecuteSQL2DS(sCadenaDeConexion, sSQL)
                EscribeLog("GetDataPS EJECUTAR  OK ->>>" & dSDatos.Tables(0).Rows.Count)
                Return dSDatos
            Catch ex As Exception
                EscribeLog("GetDataPS error: " & ex.Message & " sSQL: " & sSQL)
                Return Nothing
            End Try
        Else
            ' IF credential
            EscribeLog("GetDataPS wrong credentials: " & idNumSerie)
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns per-warehouse stock for one article, limited to a single warehouse when
    ''' NumeroDeAlmacen &gt; 0.
    ''' </summary>
    <WebMethod()>
    Public Function GetStocksPS(ByVal IdClienteSydeRel As Int32, ByVal idNumSerie As String, ByVal NumeroDeAlmacen As Int32, ByVal Articulo As String) As DataSet
        Dim dSDatos As DataSet

        If ComprobarCredencialesPS(IdClienteSydeRel, idNumSerie) Then
            Dim sCadenaDeConexion As String
            sCadenaDeConexion = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
            Dim sSQL As String
            Try
                sSQL = "SELECT Almacenes.CodigoDeAlmacen AS CodigoDeAlmacen, Almacenes.NombreDelAlmacen AS NombreDelAlmacen, Stocks.StockReal AS StockReal, "
                sSQL &= "Stocks.StockReservado, Stocks.PendienteServir, Stocks.PendienteRecibir "
                sSQL &= "FROM Almacenes INNER JOIN "
                sSQL &= "Stocks ON Almacenes.CodigoDeAlmacen = Stocks.Almacen INNER JOIN "
                sSQL &= "Articulos ON Stocks.CodigoDeArticulo = Articulos.CodigoDeArticulo "
                sSQL &= "WHERE Articulos.CodigoDeArticulo = '{0}' "
                If NumeroDeAlmacen > 0 Then
                    sSQL &= " AND Stocks.Almacen={1}"
                    ' The {1} placeholder is appended only with the warehouse filter, so each
                    ' branch passes String.Format exactly the arguments its text uses.
                    sSQL = String.Format(sSQL, Replace(Articulo, "'", "''"), NumeroDeAlmacen)
                Else
                    sSQL = String.Format(sSQL, Replace(Articulo, "'", "''"))
                End If

                dSDatos = Aplicacion.ExecuteSQL2DS(sCadenaDeConexion, sSQL)

                'Pendiente de recibir
                sSQL = "SELECT Almacen,SumaCantidadPteRecibir FROM vTotalPteRecibir WHERE CodigoDeArticulo='" & Replace(Articulo, "'", "''") & "'"
                ' PendienteRecibir is overwritten with the first vTotalPteRecibir row whose
                ' Almacen equals the warehouse code; warehouses absent from the view keep the
                ' value read from Stocks.
                Dim dtPteRecibir As DataTable = Aplicacion.ExecuteSQL2DT(sCadenaDeConexion, sSQL)

                For row As Int32 = 0 To dSDatos.Tables(0).Rows.Count - 1
                    For rowPteRecibir As Int32 = 0 To dtPteRecibir.Rows.Count - 1
                        If dSDatos.Tables(0).Rows(row)("CodigoDeAlmacen") = dtPteRecibir.Rows(rowPteRecibir)("Almacen") Then
                            dSDatos.Tables(0).Rows(row)("PendienteRecibir") = dtPteRecibir.Rows(rowPteRecibir)("SumaCantidadPteRecibir")
                            Exit For
                        End If
                    Next
                Next

                ' AcceptChanges marks the overwritten values as unchanged, so the returned DataSet
                ' carries no pending row changes.
                dSDatos.Tables(0).AcceptChanges()
                Return dSDatos
            Catch ex As Exception
                EscribeLog("GetStocksPS error: " & ex.Message & " Alm: " & NumeroDeAlmacen & "; Art: " & Articulo)
                Return Nothing
            End Try
        Else
            ' IF credential
            EscribeLog("GetStocksPS wrong credentials: " & idNumSerie)
            Return Nothing
        End If
    End Function

End Class
