' Serves master-data lookups over ASMX SOAP, one table per web method: each method gets a
' connection string for the caller's IdClienteSydeRel, builds a single SELECT * filtered by the
' given key or keys, and returns the matching rows as a DataSet. Every method follows the same
' order: clear sMsg, build and run the query inside a Try, and on an exception copy its message
' into sMsg while ds stays Nothing. String keys have their single quotes doubled before being
' placed inside quoted SQL literals, and integer keys are appended as plain digits.
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Data.SqlClient
Imports CynoRex.Helpers

Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

    ''' <summary>
    ''' The SoapHeader attribute binds the incoming oCredenciales header to the member of that name,
    ''' and InOut sends it back in the response. ByRef sMsg is returned to the SOAP client as an
    ''' output value next to the DataSet.
    ''' </summary>
    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerArticulosModelo(IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As DataSet

        ' This call sits outside the Try, so if resolving the connection string throws, the
        ' exception reaches the caller as a SOAP fault and does not go into sMsg.
        Dim sCon As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)

        Dim ds As DataSet = Nothing
        Dim sSQL As String
        ' sMsg is cleared first, so it is non-empty only when the query step threw. An empty
        ' result set still returns a DataSet with sMsg left as "".
        sMsg = ""

        Try
            ' Replace doubles each apostrophe so the code fits inside the quoted literal. For
            ' example, sCodigo = AB'1 produces WHERE CodigoDeArticulo='AB''1'. The filter is an
            ' exact match on CodigoDeArticulo, so several rows come back only if the table holds
            ' duplicates of that code.
            sSQL = "SELECT * FROM ArticulosModelo WHERE CodigoDeArticulo='" & Replace(sCodigo, "'", "''") & "'"
            ' Whatever ExecuteSQL2DS returns is passed on unchanged. Because SELECT * is used, the
            ' column set the client receives follows the table's current schema.
            ds = Aplicacion.ExecuteSQL2DS(sCon, sSQL)
        Catch ex As Exception
            ' Only the message text is kept. The exception type and stack are dropped, and ds
            ' stays Nothing for this call.
            sMsg = ex.Message
        End Try

        ' The caller must check sMsg or test for Nothing before reading tables, because a failed
        ' query returns Nothing rather than an empty DataSet.
        Return ds
    End Function


    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerArticulos(IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As DataSet

        Dim sCon As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)

        Dim ds As DataSet = Nothing
        Dim sSQL As String
        sMsg = ""

        Try
            ' Same lookup as ObtenerArticulosModelo, but against Articulos. The code is compared
            ' the same way, with quotes doubled.
            sSQL = "SELECT * FROM Articulos WHERE CodigoDeArticulo='" & Replace(sCodigo, "'", "''") & "'"
            ds = Aplicacion.ExecuteSQL2DS(sCon, sSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return ds
    End Function

    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerArticulosDescripcionIdioma(IdClienteSydeRel As Integer, ByVal sCodigo As String, sIdiomaTienda As String, ByRef sMsg As String) As DataSet

        Dim sCon As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)

        Dim ds As DataSet = Nothing
        Dim sSQL As String
        sMsg = ""

        Try
            ' Both filters must match, for example sCodigo = X1 and sIdiomaTienda = ES give WHERE
            ' CodigoDeArticulo='X1' AND Idioma='ES'. Each value is escaped on its own.
            sSQL = "SELECT * FROM DescripcionArticulosIdioma WHERE CodigoDeArticulo='" & Replace(sCodigo, "'", "''") & "' AND Idioma='" & Replace(sIdiomaTienda, "'", "''") & "'"
            ds = Aplicacion.ExecuteSQL2DS(sCon, sSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return ds
    End Function

    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerCodigosDeBarras(IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As DataSet

        Dim sCon As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)

        Dim ds As DataSet = Nothing
        Dim sSQL As String
        sMsg = ""

        Try
            ' The key here is matched against CodigoBarras, not CodigoDeArticulo, so sCodigo
            ' carries a barcode value even though the parameter name matches the article lookups.
            sSQL = "SELECT * FROM CodigosDeBarras WHERE CodigoBarras='" & Replace(sCodigo, "'", "''") & "'"
            ds = Aplicacion.ExecuteSQL2DS(sCon, sSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return ds
    End Function

    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerVendedores(IdClienteSydeRel As Integer, ByVal iCodigo As Integer, ByRef sMsg As String) As DataSet

        Dim sCon As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)

        Dim ds As DataSet = Nothing
        Dim sSQL As String
        sMsg = ""

        Try
            ' The Integer is turned into text by &, so iCodigo = 12 yields WHERE Vendedor=12 and
            ' -3 yields Vendedor=-3. No quoting is needed because only digits and a sign can
            ' appear.
            sSQL = "SELECT * FROM Vendedores WHERE Vendedor=" & iCodigo
            ds = Aplicacion.ExecuteSQL2DS(sCon, sSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return ds
    End Function

    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerEmpresa(IdClienteSydeRel As Integer, ByVal iCodigo As Integer, ByRef sMsg As String) As DataSet

        Dim sCon As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)

        Dim ds As DataSet = Nothing
        Dim sSQL As String
        sMsg = ""

        Try
            ' Same numeric pattern, filtering Empresa on NumeroDeEmpresa.
            sSQL = "SELECT * FROM Empresa WHERE NumeroDeEmpresa=" & iCodigo
            ds = Aplicacion.ExecuteSQL2DS(sCon, sSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return ds
    End Function

    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerBanco(IdClienteSydeRel As Integer, ByVal iCodigo As Integer, ByRef sMsg As String) As DataSet

        Dim sCon As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)

        Dim ds As DataSet = Nothing
        Dim sSQL As String
        sMsg = ""

        Try
            ' Numeric filter on CodigoDeBanco. If no bank has that code, the result is an empty
            ' DataSet with sMsg left empty.
            sSQL = "SELECT * FROM Bancos WHERE CodigoDeBanco=" & iCodigo
            ds = Aplicacion.ExecuteSQL2DS(sCon, sSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return ds
    End Function

    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerDireccionesVarias(IdClienteSydeRel As Integer, ByVal iCodigo As Integer, ByRef sMsg As String) As DataSet

        Dim sCon As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)

        Dim ds As DataSet = Nothing
        Dim sSQL As String
        sMsg = ""

        Try
            ' Rows in DireccionesVarias are selected by Posicion, using the integer the caller
            ' passes as iCodigo.
            sSQL = "SELECT * FROM DireccionesVarias WHERE Posicion=" & iCodigo
            ds = Aplicacion.ExecuteSQL2DS(sCon, sSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return ds
    End Function

    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerTiendas(IdClienteSydeRel As Integer, ByVal iCodigo As Integer, ByRef sMsg As String) As DataSet

        Dim sCon As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)

        Dim ds As DataSet = Nothing
        Dim sSQL As String
        sMsg = ""

        Try
            ' Numeric filter on NumeroDeTienda. The same store number is also the first key in
            ' ObtenerCajas.
            sSQL = "SELECT * FROM Tiendas WHERE NumeroDeTienda=" & iCodigo
            ds = Aplicacion.ExecuteSQL2DS(sCon, sSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return ds
    End Function

    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerCajas(IdClienteSydeRel As Integer, ByVal iTienda As Integer, ByVal iCaja As Integer, ByRef sMsg As String) As DataSet

        Dim sCon As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)

        Dim ds As DataSet = Nothing
        Dim sSQL As String
        sMsg = ""

        Try
            ' Two integer keys joined with AND. For example, iTienda = 3 and iCaja = 2 give WHERE
            ' NumeroDeTienda=3 AND NumeroDeCaja=2, so a till is identified only together with its
            ' store.
            sSQL = "SELECT * FROM Cajas WHERE NumeroDeTienda=" & iTienda & " AND NumeroDeCaja=" & iCaja
            ds = Aplicacion.ExecuteSQL2DS(sCon, sSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return ds
    End Function


    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerTiendasGrupo(IdClienteSydeRel As Integer, ByVal iTiendaMaster As Integer, ByVal iTienda As Integer, ByRef sMsg As String) As DataSet

        Dim sCon As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)

        Dim ds As DataSet = Nothing
        Dim sSQL As String
        sMsg = ""

        Try
            ' Both TiendaMaster and Tienda must match, so this tests whether one particular store
            ' belongs to one particular master store.
            sSQL = "SELECT * FROM TiendasGrupo WHERE TiendaMaster=" & iTiendaMaster & " AND Tienda=" & iTienda
            ds = Aplicacion.ExecuteSQL2DS(sCon, sSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return ds
    End Function
    
    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
Public Function ObtenerTPVPerifericosCharset(IdClienteSydeRel As Integer, ByVal iCharset As Integer, ByVal sSecuenciaEntrada As String, ByRef sMsg As String) As DataSet

        Dim sCon As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)

        Dim ds As DataSet = Nothing
        Dim sSQL As String
        sMsg = ""

        Try
            ' The COLLATE clause makes the SecuenciaEntrada comparison case- and accent-sensitive
            ' whatever the column's default collation is. An input of "a" therefore does not match
            ' a stored "A", which matters when byte sequences are stored as text. IdCharset is an
            ' integer filter added before it.
            sSQL = "SELECT * FROM TPVPerifericosCharset WHERE IdCharset=" & iCharset & " AND SecuenciaEntrada COLLATE Latin1_General_CS_AS='" & Replace(sSecuenciaEntrada, "'", "''") & "'"
            ds = Aplicacion.ExecuteSQL2DS(sCon, sSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return ds
    End Function
    
    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerTipoTarifa(IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As DataSet

        Dim sCon As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)

        Dim ds As DataSet = Nothing
        Dim sSQL As String
        sMsg = ""

        Try
            ' TiposDeTarifa is keyed by the text code Tarifa, so the value is quoted and escaped
            ' like the other string keys.
            sSQL = "SELECT * FROM TiposDeTarifa WHERE Tarifa='" & Replace(sCodigo, "'", "''") & "'"
            ds = Aplicacion.ExecuteSQL2DS(sCon, sSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return ds
    End Function

    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerTarifa(IdClienteSydeRel As Integer, ByVal sTarifa As String, ByVal sArticulo As String, ByRef sMsg As String) As DataSet

        Dim sCon As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)

        Dim ds As DataSet = Nothing
        Dim sSQL As String
        sMsg = ""

        Try
            ' A price row needs both the tariff and the article code. For example, sTarifa = T1
            ' and sArticulo = A9 give WHERE Tarifa='T1' AND CodigoDeArticulo='A9'.
            sSQL = "SELECT * FROM Tarifas WHERE Tarifa='" & Replace(sTarifa, "'", "''") & "' AND CodigoDeArticulo='" & Replace(sArticulo, "'", "''") & "'"
            ds = Aplicacion.ExecuteSQL2DS(sCon, sSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return ds
    End Function
    
    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerPromocion(IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As DataSet

        Dim sCon As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)

        Dim ds As DataSet = Nothing
        Dim sSQL As String
        sMsg = ""

        Try
            ' Single promotion header looked up by CodigoPromocion.
            sSQL = "SELECT * FROM Promociones WHERE CodigoPromocion='" & Replace(sCodigo, "'", "''") & "'"
            ds = Aplicacion.ExecuteSQL2DS(sCon, sSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return ds
    End Function

    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerPromocionEscalado(IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As DataSet

        Dim sCon As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)

        Dim ds As DataSet = Nothing
        Dim sSQL As String
        sMsg = ""

        Try
            ' Here the promotion code is matched against IdPromo in PromocionesEscalado, so every
            ' scale row of that promotion is returned, not just one row.
            sSQL = "SELECT * FROM PromocionesEscalado WHERE IdPromo='" & Replace(sCodigo, "'", "''") & "'"
            ds = Aplicacion.ExecuteSQL2DS(sCon, sSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return ds
    End Function

    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerClientesPreciosEscalado(IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As DataSet

        Dim sCon As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)

        Dim ds As DataSet = Nothing
        Dim sSQL As String
        sMsg = ""

        Try
            ' Same IdPromo filter as ObtenerPromocionEscalado, applied to ClientesPreciosEscalado,
            ' so one call can return several rows.
            sSQL = "SELECT * FROM ClientesPreciosEscalado WHERE IdPromo='" & Replace(sCodigo, "'", "''") & "'"
            ds = Aplicacion.ExecuteSQL2DS(sCon, sSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return ds
    End Function
    
    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerArticulosAlternativos(IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sAlternativo As String, ByRef sMsg As String) As DataSet

        Dim sCon As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)

        Dim ds As DataSet = Nothing
        Dim sSQL As String
        sMsg = ""

        Try
            ' The pair Codi plus Alternativo is matched, so the result says whether that specific
            ' alternative link exists. It does not list every alternative of the article.
            sSQL = "SELECT * FROM ArticulosAlternativos WHERE Codi='" & Replace(sCodigo, "'", "''") & "' AND Alternativo='" & Replace(sAlternativo, "'", "''") & "'"
            ds = Aplicacion.ExecuteSQL2DS(sCon, sSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return ds
    End Function

    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerArticulosModeloAlternativos(IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sAlternativo As String, ByRef sMsg As String) As DataSet

        Dim sCon As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)

        Dim ds As DataSet = Nothing
        Dim sSQL As String
        sMsg = ""

        Try
            ' Same pair lookup as ObtenerArticulosAlternativos, against the model-level table
            ' ArticulosModeloAlternativos.
            sSQL = "SELECT * FROM ArticulosModeloAlternativos WHERE Codi='" & Replace(sCodigo, "'", "''") & "' AND Alternativo='" & Replace(sAlternativo, "'", "''") & "'"
            ds = Aplicacion.ExecuteSQL2DS(sCon, sSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return ds
    End Function
    
    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerArticulosComplementarios(IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sComplementario As String, ByRef sMsg As String) As DataSet

        Dim sCon As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)

        Dim ds As DataSet = Nothing
        Dim sSQL As String
        sMsg = ""

        Try
            ' Pair lookup on Codi plus Complementario. An empty DataSet means that complementary
            ' link is absent.
            sSQL = "SELECT * FROM ArticulosComplementarios WHERE Codi='" & Replace(sCodigo, "'", "''") & "' AND Complementario='" & Replace(sComplementario, "'", "''") & "'"
            ds = Aplicacion.ExecuteSQL2DS(sCon, sSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return ds
    End Function

    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerArticulosModeloComplementarios(IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal sComplementario As String, ByRef sMsg As String) As DataSet

        Dim sCon As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)

        Dim ds As DataSet = Nothing
        Dim sSQL As String
        sMsg = ""

        Try
            ' Model-level counterpart of ObtenerArticulosComplementarios, with the same two
            ' quoted, escaped keys.
            sSQL = "SELECT * FROM ArticulosModeloComplementarios WHERE Codi='" & Replace(sCodigo, "'", "''") & "' AND Complementario='" & Replace(sComplementario, "'", "''") & "'"
            ds = Aplicacion.ExecuteSQL2DS(sCon, sSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return ds
    End Function
    
    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerColores(IdClienteSydeRel As Integer, ByVal sIdColor As String, ByRef sMsg As String) As DataSet

        Dim sCon As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)

        Dim ds As DataSet = Nothing
        Dim sSQL As String
        sMsg = ""

        Try
            ' IdColor is compared as a quoted string even though its name suggests an identifier,
            ' so leading zeros or letters in the code are kept as sent.
            sSQL = "SELECT * FROM Colores WHERE IdColor='" & Replace(sIdColor, "'", "''") & "'"
            ds = Aplicacion.ExecuteSQL2DS(sCon, sSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return ds
    End Function

    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerColoresDesglose(IdClienteSydeRel As Integer, ByVal sIdMatriz As String, ByVal sIdColor As String, ByRef sMsg As String) As DataSet

        Dim sCon As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)

        Dim ds As DataSet = Nothing
        Dim sSQL As String
        sMsg = ""

        Try
            ' The breakdown rows are matched by both matrix and color, so the same color under
            ' another IdMatriz is not returned.
            sSQL = "SELECT * FROM ColoresDesglose WHERE IdMatriz='" & Replace(sIdMatriz, "'", "''") & "' AND IdColor='" & Replace(sIdColor, "'", "''") & "'"
            ds = Aplicacion.ExecuteSQL2DS(sCon, sSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return ds
    End Function
    
    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerFabricante(IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As DataSet

        Dim sCon As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)

        Dim ds As DataSet = Nothing
        Dim sSQL As String
        sMsg = ""

        Try
            ' Quoted string filter on Fabricante.
            sSQL = "SELECT * FROM Fabricantes WHERE Fabricante='" & Replace(sCodigo, "'", "''") & "'"
            ds = Aplicacion.ExecuteSQL2DS(sCon, sSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return ds
    End Function

    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerFamilia(IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As DataSet

        Dim sCon As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)

        Dim ds As DataSet = Nothing
        Dim sSQL As String
        sMsg = ""

        Try
            ' Quoted string filter on CodigoDeFamilia.
            sSQL = "SELECT * FROM FamiliasDeArticulos WHERE CodigoDeFamilia='" & Replace(sCodigo, "'", "''") & "'"
            ds = Aplicacion.ExecuteSQL2DS(sCon, sSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return ds
    End Function

    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerFormaDePago(IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As DataSet

        Dim sCon As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)

        Dim ds As DataSet = Nothing
        Dim sSQL As String
        sMsg = ""

        Try
            ' FormasDePago is filtered on the text column FormaDePago, following the same escaping
            ' and error path as every other method.
            sSQL = "SELECT * FROM FormasDePago WHERE FormaDePago='" & Replace(sCodigo, "'", "''") & "'"
            ds = Aplicacion.ExecuteSQL2DS(sCon, sSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

        ' As everywhere else, the result is either the query's DataSet or Nothing, with sMsg
        ' holding the reason when it is Nothing.
        Return ds
    End Function

End Class
