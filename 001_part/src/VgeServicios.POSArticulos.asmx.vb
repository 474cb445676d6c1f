' Provides two JSON web methods for a point-of-sale client: a paged, filtered article catalogue
' with prices and colours, and an employee password check. Each method takes one JSON string in
' `data`, reads a client id from it and resolves a per-client connection string through
' Aplicacion. Each builds SQL text, runs it through Aplicacion helpers and writes a hand-assembled
' JSON body straight to the HTTP response instead of returning a value. On any exception, the
' response holds only the exception message. ValorNumerico coerces store, register and client
' values to Long before they are concatenated into SQL.
Imports System.Web.Mail
Imports Newtonsoft.Json
Imports System.Data.SqlServerCe
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web

Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService


    ''' <summary>
    ''' Expects `data` keys IdClienteSydeRel, Usuario, EstadoPOS (itself JSON for POSEstado),
    ''' Familia, Where, CapacidadPagina and Pagina; a missing key throws and ends in the catch
    ''' block. Runs the full filtered query once to count pages, then a second TOP query for the
    ''' requested page, then enriches each row with image, colour, tax-adjusted price and promotion.
    ''' </summary>
    <WebMethod()> _
    <System.Web.Script.Services.ScriptMethod(ResponseFormat:=System.Web.Script.Services.ResponseFormat.Json, UseHttpGet:=True, XmlSerializeString:=False)> _
    Public Sub POSArticulos(ByVal data As String)
        Try

            Dim dataJson As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(data)
            Dim jsonReturn = "{"
            ' Selects which client database Aplicacion.CadenaDeConexion connects to; every later
            ' query runs against that connection string.
            Dim clienteOffice_Id As Integer = dataJson("IdClienteSydeRel")
            Dim Usuario As String = dataJson("Usuario")
            Dim POSEstado As POSEstado = JsonConvert.DeserializeObject(Of POSEstado)(dataJson("EstadoPOS").ToString)
            POSEstado.Fecha = Replace(POSEstado.Fecha, "Z", "")
            POSEstado.Tienda = ValorNumerico(POSEstado.Tienda)
            Dim Familia As String = dataJson("Familia")
            Dim Condiciones As String = dataJson("Where")
            ' Doubles single quotes so the search text stays inside the '%...%' literals of the
            ' LIKE clauses built later.
            Condiciones = Replace(Condiciones, "'", "''")
            Dim NumeroPagina As Integer = 1
            Dim CapacidadPagina As Integer = dataJson("CapacidadPagina")
            Dim TotalPaginas As Integer = 0
            Dim cn As String = Aplicacion.CadenaDeConexion(clienteOffice_Id)
            Dim dtArticulos As New DataTable
            Dim dtstArticulos As New DataSet
            Dim UrlImagen As String = ""
            Dim Tarifa As String
            Dim i As Integer
            ' The store's TPV rate is needed because every article query joins Tarifas to
            ' Tiendas.TarifaTPVNet; with no rate, those inner joins return no rows.
            Tarifa = Aplicacion.ExecuteScalar(cn, "SELECT ISNULL(TarifaTPVNet,'') FROM Tiendas WHERE NumeroDeTienda=" & POSEstado.Tienda)
            If Tarifa Is Nothing OrElse Tarifa = "" OrElse Tarifa = "" Then
                ' When the store has no TPV rate, copies the Tarifa column of Empresa into
                ' Tiendas.TarifaTPVNet for this store so the joins below can match.
                Tarifa = Aplicacion.ExecuteSQL(cn, "UPDATE Tiendas SET TarifaTPVNet=Tarifa FROM Empresa WHERE NumeroDeTienda=" & POSEstado.Tienda, Nothing)
            End If
            ' Guards the page-count division and Mod below against a zero page size.
            If CapacidadPagina = 0 Then CapacidadPagina = 1
            ' An empty Pagina keeps page 1; page 0 is later handled like page 1.
            If dataJson("Pagina").ToString <> "" Then NumeroPagina = CInt(dataJson("Pagina"))

            Dim CodigosDeArticulos As String = ""
            Dim SeccionId As String = ""

            'GetArticulos
            Dim Consulta As String

            ' Only the first Secciones row is used; its SeccionId restricts
            ' TpvArticulosConfiguracion, which supplies each article's colour.
            SeccionId = Aplicacion.ExecuteScalar(cn, "SELECT TOP 1 ISNULL(SeccionId,'1') FROM Secciones")

            ' Familia "0" means the register's usual-articles bar rather than a product family.
            If Familia = "0" Then
                Consulta = "SELECT Valor FROM TPVParametrosAlternativos " &
                    "WHERE NumeroDeTienda=" & POSEstado.Tienda & " AND NumeroDeCaja=" & ValorNumerico(POSEstado.Caja) & " AND Seccion='ArticulosHabituales' AND Clave='BarraCodigosDeArticulos'"
                CodigosDeArticulos = Replace(Aplicacion.ExecuteScalar(cn, Consulta), ",", "','")

                Consulta = "SELECT Articulos.CodigoDeArticulo, Articulos.Descripcion,'' as UrlImagen, ISNULL(Articulos.Modelo,'') as Modelo, Precio,"
                Consulta &= " TpvArticulosConfiguracion.Color as ColorId,'' as Color,0 as Descuento,Articulos.TipoIva"
                Consulta &= " FROM  Articulos INNER JOIN Tarifas ON Tarifas.CodigoDeArticulo=Articulos.CodigoDeArticulo "
                Consulta &= " INNER JOIN Tiendas ON Tarifas.Tarifa=Tiendas.TarifaTPVNet " & _
                            " AND Tiendas.NumeroDetienda=" & POSEstado.Tienda
                Consulta &= " LEFT JOIN TpvArticulosConfiguracion ON TpvArticulosConfiguracion.CodigoDeArticulo=Articulos.CodigoDeArticulo AND EsFamilia=0 AND SeccionId='" & SeccionId & "'"
                ' The barcode join can give one article several rows; the GROUP BY added below
                ' folds them back into one row per article.
                Consulta &= " LEFT JOIN CodigosDeBarras ON Articulos.CodigoDeArticulo=CodigosDeBarras.CodigoDeArticulo"
                Consulta &= " WHERE Articulos.CodigoDeArticulo IN ('" & CodigosDeArticulos & "')"
            Else

                Consulta = "SELECT Articulos.CodigoDeArticulo, Articulos.Descripcion,'' as UrlImagen, ISNULL(Articulos.Modelo,'') as Modelo,Precio,"
                Consulta &= " TpvArticulosConfiguracion.Color as ColorId,'' as Color,0 as Descuento,Articulos.TipoIva"
                Consulta &= " FROM  Articulos INNER JOIN Tarifas ON Tarifas.CodigoDeArticulo=Articulos.CodigoDeArticulo "
                Consulta &= " INNER JOIN Tiendas ON Tarifas.Tarifa=Tiendas.TarifaTPVNet " & _
                            " AND Tiendas.NumeroDetienda=" & POSEstado.Tienda
                Consulta &= " LEFT JOIN TpvArticulosConfiguracion ON TpvArticulosConfiguracion.CodigoDeARticulo=Articulos.CodigoDeArticulo AND EsFamilia=0 AND SeccionId='" & SeccionId & "'"
                Consulta &= " LEFT JOIN CodigosDeBarras ON Articulos.CodigoDeArticulo=CodigosDeBarras.CodigoDeArticulo"
                If Familia <> "" Then
                    Consulta &= " WHERE Familia=N'" & Replace(Familia, "'", "''") & "'"
                Else
                    ' A no-op condition so the search filter can always be appended with AND.
                    Consulta &= " WHERE 1=1"
                End If


            End If

            If Condiciones.Length > 0 Then
                ' Matches the search text anywhere in the article code, description, any barcode
                ' row or the EAN-13 field.
                Consulta &= " AND (Articulos.CodigoDeArticulo like '%" & Condiciones & "%' OR Articulos.Descripcion like '%" & Condiciones & "%' OR CodigosDeBarras.CodigoBarras like '%" & Condiciones & "%' OR Articulos.CodigoBarras_ean13 like '%" & Condiciones & "%')"
            End If

            Consulta &= " GROUP BY Articulos.CodigoDeArticulo, Articulos.Descripcion,Precio,Articulos.Modelo,TpvArticulosConfiguracion.Color,Articulos.TipoIva"
            Consulta &= " ORDER BY Articulos.Descripcion"

            ' This unpaged result is used only to count rows and to find the description at which
            ' a later page starts.
            Dim dtArticulosTotal As DataTable = Aplicacion.ExecuteSQL2DT(cn, Consulta)
            ' Rounds the page count up, e.g. 45 rows at 20 per page: Fix(2.25)=2, 45 Mod 20=5 adds
            ' one, giving 3 pages; an empty result still reports 1 page.
            TotalPaginas = Microsoft.VisualBasic.Fix(dtArticulosTotal.Rows.Count / CapacidadPagina)
            If dtArticulosTotal.Rows.Count Mod CapacidadPagina > 0 Then TotalPaginas += 1
            If TotalPaginas = 0 Then TotalPaginas = 1

            If NumeroPagina = 0 OrElse NumeroPagina = 1 Then
                If dtArticulosTotal.Rows.Count > CapacidadPagina Then
                    If Familia = "0" Then
                        ' The paged queries add empty UrlCodigo and UrlDescripcion columns that
                        ' the counting query does not have.
                        Consulta = "SELECT TOP " & CapacidadPagina & " Articulos.CodigoDeArticulo, Articulos.Descripcion,'' as UrlImagen, Precio,ISNULL(Articulos.Modelo,'') as Modelo,"
                        Consulta &= " TpvArticulosConfiguracion.Color as ColorId,'' as Color,0 as Descuento,'' as UrlCodigo,'' as UrlDescripcion,Articulos.TipoIva"
                        Consulta &= " FROM  Articulos INNER JOIN Tarifas ON Tarifas.CodigoDeArticulo=Articulos.CodigoDeArticulo "
                        Consulta &= " INNER JOIN Tiendas ON Tarifas.Tarifa=Tiendas.TarifaTPVNet " & _
                                    " AND Tiendas.NumeroDetienda=" & POSEstado.Tienda
                        Consulta &= " LEFT JOIN TpvArticulosConfiguracion ON TpvArticulosConfiguracion.CodigoDeARticulo=Articulos.CodigoDeArticulo AND EsFamilia=0 AND SeccionId='" & SeccionId & "'"
                        Consulta &= " LEFT JOIN CodigosDeBarras ON Articulos.CodigoDeArticulo=CodigosDeBarras.CodigoDeArticulo"
                        Consulta &= " WHERE " & " Articulos.CodigoDeArticulo IN ('" & CodigosDeArticulos & "')"
                    Else
                        Consulta = "SELECT TOP " & CapacidadPagina & " Articulos.CodigoDeArticulo, Articulos.Descripcion,'' as UrlImagen, Precio,ISNULL(Articulos.Modelo,'') as Modelo,"
                        Consulta &= " TpvArticulosConfiguracion.Color as ColorId,'' as Color,0 as Descuento,'' as UrlCodigo,'' as UrlDescripcion,Articulos.TipoIva"
                        Consulta &= " FROM  Articulos INNER JOIN Tarifas ON Tarifas.CodigoDeArticulo=Articulos.CodigoDeArticulo"
                        Consulta &= " INNER JOIN Tiendas ON Tarifas.Tarifa=Tiendas.TarifaTPVNet " & _
                            " AND Tiendas.NumeroDetienda=" & POSEstado.Tienda
                        Consulta &= " LEFT JOIN TpvArticulosConfiguracion ON TpvArticulosConfiguracion.CodigoDeARticulo=Articulos.CodigoDeArticulo AND EsFamilia=0 AND SeccionId='" & SeccionId & "'"
                        Consulta &= " LEFT JOIN CodigosDeBarras ON Articulos.CodigoDeArticulo=CodigosDeBarras.CodigoDeArticulo"
                        If Familia <> "" Then
                            Consulta &= " WHERE " & "Familia=N'" & Replace(Familia, "'", "''") & "'"
                        Else
                            Consulta &= " WHERE 1=1"
                        End If

                    End If

                    If Condiciones.Length > 0 Then
                        Consulta &= " AND (Articulos.CodigoDeArticulo like '%" & Condiciones & "%' OR Articulos.Descripcion like '%" & Condiciones & "%' OR CodigosDeBarras.CodigoBarras like '%" & Condiciones & "%' OR Articulos.CodigoBarras_ean13 like '%" & Condiciones & "%')"
                    End If

                    Consulta &= " GROUP BY Articulos.CodigoDeArticulo, Articulos.Descripcion,Precio,Articulos.Modelo,TpvArticulosConfiguracion.Color,Articulos.TipoIva"
                    Consulta &= " ORDER BY Articulos.Descripcion"
                    dtArticulos = Aplicacion.ExecuteSQL2DT(cn, Consulta)
                Else
                    ' Copy keeps the column set of the counting query, so a single-page answer has
                    ' no UrlCodigo or UrlDescripcion columns.
                    dtArticulos = dtArticulosTotal.Copy
                End If
            Else
                ' Zero-based index of the page's first row in the full result, e.g. page 3 at 20
                ' per page gives 40.
                Dim PrimeraFila As Integer = CapacidadPagina * (NumeroPagina - 1)
                If PrimeraFila < dtArticulosTotal.Rows.Count Then
                    If Familia = "0" Then
                        Consulta = "SELECT TOP " & CapacidadPagina & " Articulos.CodigoDeArticulo, Articulos.Descripcion,'' as UrlImagen, Precio,ISNULL(Articulos.Modelo,'') as Modelo,"
                        Consulta &= " TpvArticulosConfiguracion.Color as ColorId,'' as Color,0 as Descuento,'' as UrlCodigo,'' as UrlDescripcion,Articulos.TipoIva"
                        Consulta &= " FROM  Articulos INNER JOIN Tarifas ON Tarifas.CodigoDeArticulo=Articulos.CodigoDeArticulo "
                        Consulta &= " INNER JOIN Tiendas ON Tarifas.Tarifa=Tiendas.TarifaTPVNet " & _
                                    " AND Tiendas.NumeroDetienda=" & POSEstado.Tienda
                        Consulta &= " LEFT JOIN TpvArticulosConfiguracion ON TpvArticulosConfiguracion.CodigoDeARticulo=Articulos.CodigoDeArticulo AND EsFamilia=0 AND SeccionId=N'" & Replace(SeccionId, "'", "''") & "'"
                        Consulta &= " LEFT JOIN CodigosDeBarras ON Articulos.CodigoDeArticulo=CodigosDeBarras.CodigoDeArticulo"
                        ' Pages by description instead of offset: takes TOP n rows whose
                        ' Descripcion is at or after that of row PrimeraFila in the full,
                        ' description-ordered result.
                        Consulta &= " WHERE Articulos.CodigoDeArticulo IN ('" & CodigosDeArticulos & "') AND Articulos.Descripcion>=N'" & Replace(dtArticulosTotal.Rows(PrimeraFila)("Descripcion"), "'", "''") & "'"

                    Else
                        Consulta = "SELECT TOP " & CapacidadPagina & " Articulos.CodigoDeArticulo, Articulos.Descripcion,'' as UrlImagen, Precio,ISNULL(Articulos.Modelo,'') as Modelo,"
                        Consulta &= " TpvArticulosConfiguracion.Color as ColorId,'' as Color,0 as Descuento,'' as UrlCodigo,'' as UrlDescripcion,Articulos.TipoIva"
                        Consulta &= " FROM  Articulos INNER JOIN Tarifas ON Tarifas.CodigoDeArticulo=Articulos.CodigoDeArticulo "
                        Consulta &= " INNER JOIN Tiendas ON Tarifas.Tarifa=Tiendas.TarifaTPVNet " & _
                            " AND Tiendas.NumeroDetienda=" & POSEstado.Tienda
                        Consulta &= " LEFT JOIN TpvArticulosConfiguracion ON TpvArticulosConfiguracion.CodigoDeARticulo=Articulos.CodigoDeArticulo AND EsFamilia=0 AND SeccionId=N'" & Replace(SeccionId, "'", "''") & "'"
                        Consulta &= " LEFT JOIN CodigosDeBarras ON Articulos.CodigoDeArticulo=CodigosDeBarras.CodigoDeArticulo"
                        If Familia <> "" Then
                            Consulta &= " WHERE " & "Familia=N'" & Replace(Familia, "'", "''") & "'"
                        Else
                            Consulta &= " WHERE 1=1"
                        End If
                        Consulta &= " " & " AND Articulos.Descripcion>=N'" & Replace(dtArticulosTotal.Rows(PrimeraFila)("Descripcion"), "'", "''") & "'"
                    End If

                    If Condiciones.Length > 0 Then
                        Consulta &= " AND (Articulos.CodigoDeArticulo like '%" & Condiciones & "%' OR Articulos.Descripcion like '%" & Condiciones & "%' OR CodigosDeBarras.CodigoBarras like '%" & Condiciones & "%' OR Articulos.CodigoBarras_ean13 like '%" & Condiciones & "%')"
                    End If

                    Consulta &= " GROUP BY Articulos.CodigoDeArticulo, Articulos.Descripcion,Precio,Articulos.Modelo,TpvArticulosConfiguracion.Color,Articulos.TipoIva"
                    Consulta &= " ORDER BY Articulos.Descripcion"
                    dtArticulos = Aplicacion.ExecuteSQL2DT(cn, Consulta)
                Else
                    dtArticulos = dtArticulosTotal.Clone
                End If
            End If

            ' Each row triggers several extra queries (promotion, company, client, store, tariff,
            ' and VAT when it applies), so cost grows with the page size.
            For i = 0 To dtArticulos.Rows.Count - 1

                ' Fills the empty UrlImagen column through ObtenerUrlImagen using the article
                ' code, the "Articulos" kind and the model.
                dtArticulos.Rows(i)("UrlImagen") = ObtenerUrlImagen(clienteOffice_Id, dtArticulos.Rows(i)("CodigoDeArticulo"), "Articulos", dtArticulos.Rows(i)("Modelo"))
                If dtArticulos.Rows(i)("ColorId") Is DBNull.Value Then
                    dtArticulos.Rows(i)("Color") = ""
                Else
                    ' ColorId holds a Win32 colour integer in 0x00BBGGRR order; e.g. 255 becomes
                    ' red and ToHtml yields "#FF0000".
                    Dim MiColor As Drawing.Color = Drawing.ColorTranslator.FromWin32(dtArticulos.Rows(i)("ColorId"))
                    dtArticulos.Rows(i)("Color") = Drawing.ColorTranslator.ToHtml(MiColor).ToString
                End If

                Dim consultaConfiguracionEmpresa As String = "SELECT ISNULL(WIncluirVentaConImpuestos,1) as WIncluirVentaConImpuestos,ISNULL(WTratarSegundoImpuesto,0) as WTratarSegundoImpuesto,ISNULL(WIncluirVentaConImpuesto2,0) as WIncluirVentaConImpuesto2 FROM Empresa"
                Dim configuracionEmpresa As DataTable = Aplicacion.ExecuteSQL2DT(cn, consultaConfiguracionEmpresa)
                Dim consultaCliente As String = "SELECT ISNULL(RecargoEnElIva,0) as RecargoEnElIva,ISNULL(ExentoDeIva,0) as ExentoDeIva FROM Clientes WHERE CodigoDeCliente=" & ValorNumerico(POSEstado.Cliente)
                Dim InfoCliente As DataTable = Aplicacion.ExecuteSQL2DT(cn, consultaCliente)
                Dim consultaTarifa As String = "SELECT TarifaTPVNet  FROM Tiendas WHERE NumeroDeTienda=" & POSEstado.Tienda
                Dim infoTarifa As DataTable = Aplicacion.ExecuteSQL2DT(cn, consultaTarifa)
                Dim consultaIvaTarifa As String = "SELECT ISNULL(IvaIncluido,0) as IvaIncluido FROM TiposDeTarifa WHERE Tarifa=N'" & infoTarifa.Rows(0)("TarifaTPVNet") & "'"
                Dim infoIvaTarifa As DataTable = Aplicacion.ExecuteSQL2DT(cn, consultaIvaTarifa)


                ' Removes VAT only when the store's tariff includes VAT and the client is
                ' VAT-exempt; otherwise the tariff price is kept.
                If (infoIvaTarifa.Rows(0)("IvaIncluido") AndAlso InfoCliente.Rows(0)("ExentoDeIva")) Then
                    Dim valorIvaRecargoEquivalencia As Double = 0
                    Dim valorIva As Double = 0
                    ' Reads VAT rate (Valor) and equivalence surcharge (RecargoEquivalencia) for
                    ' the article's TipoIva; only the first matching row is used.
                    Dim consultaIva As String = "SELECT * FROM IvaEmpresa WHERE Tipo=N'" & dtArticulos.Rows(i)("TipoIva") & "'"
                    Dim configuracioIva = Aplicacion.ExecuteSQL2DT(cn, consultaIva)

                    If (InfoCliente.Rows(0)("RecargoEnElIva")) Then
                        valorIvaRecargoEquivalencia = configuracioIva.Rows(0)("RecargoEquivalencia")
                    Else
                        valorIvaRecargoEquivalencia = 0
                    End If

                    valorIva = configuracioIva.Rows(0)("Valor")

                    If (configuracionEmpresa.Rows(0)("WTratarSegundoImpuesto") AndAlso configuracionEmpresa.Rows(0)("WIncluirVentaConImpuesto2") AndAlso InfoCliente.Rows(0)("RecargoEnElIva")) Then
                        ' Strips VAT and then adds the surcharge, e.g. price 121 with VAT 21 and
                        ' surcharge 5.2: 100*121/121 = 100, then 100*105.2/100 = 105.2.
                        dtArticulos.Rows(i)("Precio") = ((100 * dtArticulos.Rows(i)("Precio")) / (100 + valorIva)) * (100 + valorIvaRecargoEquivalencia) / 100
                    Else
                        ' Strips VAT only, e.g. 121 with VAT 21 gives 100.
                        dtArticulos.Rows(i)("Precio") = (100 * dtArticulos.Rows(i)("Precio")) / (100 + valorIva)
                    End If
                End If

                ' Only the first PromocionesEscalado row for the article is considered.
                Dim ConsultaEscalado = "SELECT * FROM PromocionesEscalado WHERE CodigoDeArticulo='" & Replace(dtArticulos.Rows(i)("CodigoDeArticulo"), "'", "''") & "'"
                Dim dt As DataTable = Aplicacion.ExecuteSQL2DT(cn, ConsultaEscalado)
                If Not (dt Is Nothing) AndAlso dt.Rows.Count > 0 Then
                    ' A positive percentage goes into Descuento and leaves the price unchanged;
                    ' otherwise a non-null PrecioNeto replaces the price, including any VAT
                    ' adjustment made above.
                    If Not (dt.Rows(0)("PorDto") Is DBNull.Value) AndAlso dt.Rows(0)("PorDto") > 0 Then
                        dtArticulos.Rows(i)("Descuento") = dt.Rows(0)("PorDto")
                    ElseIf Not (dt.Rows(0)("PrecioNeto") Is DBNull.Value) Then
                        dtArticulos.Rows(i)("Precio") = dt.Rows(0)("PrecioNeto")
                    End If
                End If
            Next
            ' ColorId is only needed to compute Color, so it is dropped before serialising.
            dtArticulos.Columns.Remove("ColorId")

            dtArticulos.TableName = "Articulos"         'Para que el Json tenga un nombre
            dtstArticulos.Tables.Add(dtArticulos)
            ' Json.NET writes a DataSet as an object keyed by table name, e.g.
            ' {"Articulos":[...]}.
            UrlImagen = JsonConvert.SerializeObject(dtstArticulos, Newtonsoft.Json.Formatting.None)
            ' Removes the outer braces so the table property can be spliced after TotalPaginas,
            ' giving {"TotalPaginas": 3,"Articulos":[...]}.
            UrlImagen = Mid(UrlImagen, 2, UrlImagen.Length - 2)
            jsonReturn += """TotalPaginas"": " & TotalPaginas & ","
            jsonReturn &= UrlImagen
            jsonReturn &= "}"

            ' Clears anything already buffered so the body holds only the JSON built here.
            Context.Response.Clear()
            Context.Response.ContentType = "application/json"
            Context.Response.Write(jsonReturn)

        Catch ex As Exception
            ' The body is then the bare exception message, not JSON, so callers must handle a
            ' non-JSON response.
            Context.Response.Clear()
            Context.Response.Write(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Checks a salesperson code and password against Vendedores and writes {"resultado":true} when
    ''' at least one row matches, otherwise {"resultado":false}. A non-numeric Vendedor fails the
    ''' Integer conversion and ends in the catch block, which writes only the exception message.
    ''' </summary>
    <WebMethod()> _
    <System.Web.Script.Services.ScriptMethod(ResponseFormat:=System.Web.Script.Services.ResponseFormat.Json, UseHttpGet:=True, XmlSerializeString:=False)> _
    Public Sub POSValidateEmployee(ByVal data As String)
        Try
            Dim dataJson As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(data)
            Dim jsonReturn = "{""resultado"":"
            Dim clienteOffice_Id As Integer = dataJson("IdClienteSydeRel")
            Dim employee As Integer = dataJson("Vendedor")
            Dim password As String = dataJson("Password")
            Dim cn As String = Aplicacion.CadenaDeConexion(clienteOffice_Id)
            Dim dtEmployee As DataTable
            Dim existeEmployee As Boolean
            ' The code is an Integer and the password has its quotes doubled, so both stay inside
            ' the literal SQL comparison.
            Dim consultaEmployee As String = "SELECT * FROM Vendedores WHERE Vendedor=" & employee & " AND Clave='" & Replace(password, "'", "''") & "'"
            dtEmployee = Aplicacion.ExecuteSQL2DT(cn, consultaEmployee)
            If Not dtEmployee Is Nothing AndAlso dtEmployee.Rows.Count > 0 Then
                existeEmployee = True
            Else
                existeEmployee = False
            End If

            jsonReturn &= JsonConvert.SerializeObject(existeEmployee)
            jsonReturn &= "}"
            Context.Response.Clear()
            Context.Response.ContentType = "application/json"
            Context.Response.Write(jsonReturn)

        Catch ex As Exception
            Context.Response.Clear()
            Context.Response.Write(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Converts a value to Long with invariant culture, so "12" gives 12 regardless of server
    ''' locale; text that is not a whole number throws. Callers use it to keep store, register and
    ''' client values numeric before adding them to SQL text.
    ''' </summary>
    Private Shared Function ValorNumerico(ByVal valor As Object) As Long
        Return Convert.ToInt64(valor, System.Globalization.CultureInfo.InvariantCulture)
    End Function

End Class
