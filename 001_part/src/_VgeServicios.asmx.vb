' Exposes SOAP web methods that each read the rows of one table in a per-client database, matching
' one to five key values, and return them as a DataSet. Every method takes the same path: get a
' connection string for IdClienteSydeRel from Aplicacion.CadenaDeConexion, build a SELECT * text
' with the keys written into it, pass both to Aplicacion.ExecuteSQL2DS and return its DataSet.
' Exceptions raised while building or running the query are caught; the method then returns
' Nothing and puts the message in the ByRef sMsg, so callers must check sMsg or a Nothing result.
' Every method also carries the oCredenciales SOAP header in both directions.
Imports Microsoft.VisualBasic
Imports System
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

    ''' <summary>
    ''' With the header direction set to InOut, ASP.NET reads oCredenciales from the request and
    ''' writes it back into the response. Any value it holds after the call therefore reaches the
    ''' client.
    ''' </summary>
    <WebMethod()> _
    <SoapHeaderAttribute("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerTpvParametros(ByVal IdClienteSydeRel As Integer, ByVal sAmbito As String, ByVal sSeccion As String, ByVal sClave As String, ByRef sMsg As String) As DataSet

        ' This lookup runs before the Try. An exception from it is not turned into sMsg; it leaves
        ' the web method and reaches the client as a SOAP fault. Every method below has the same
        ' order.
        Dim conexionOffice As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim strSQL As String

        ' Setting the result to Nothing first means a failure inside the Try returns Nothing
        ' together with a message, and never a partly built DataSet.
        ObtenerTpvParametros = Nothing
        ' Clearing sMsg means an empty sMsg on return signals success. Any text the client sent in
        ' this parameter is overwritten.
        sMsg = ""
        Try
            ' Each text key goes inside single quotes, and any quote in it is doubled, as T-SQL
            ' needs for a quote inside a literal. For example, A'B becomes Ambito='A''B'. Keys are
            ' matched for equality as the column collation decides. A Nothing or empty key becomes
            ' '' and matches only empty values, never NULL.
            strSQL = "SELECT * FROM TpvParametros WHERE Ambito='" & Replace(sAmbito, "'", "''") & "' AND Seccion='" & Replace(sSeccion, "'", "''") & "' AND Clave='" & Replace(sClave, "'", "''") & "'"
            ' A key combination with no rows is not treated as an error here, so sMsg stays empty.
            ' Callers must check the returned tables for rows themselves.
            ObtenerTpvParametros = Aplicacion.ExecuteSQL2DS(conexionOffice, strSQL)
        Catch ex As Exception
            ' Only the exception message is returned. Its type and stack trace are dropped, and
            ' the result keeps the Nothing set above.
            sMsg = ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Same three text keys as ObtenerTpvParametros, but read from TpvParametrosAlternativos with
    ''' two numeric keys added in front.
    ''' </summary>
    <WebMethod()> _
    <SoapHeaderAttribute("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerTpvParametrosAlternativos(ByVal IdClienteSydeRel As Integer, ByVal NumeroDeTienda As Integer, ByVal NumeroDeCaja As Integer, ByVal sAmbito As String, ByVal sSeccion As String, ByVal sClave As String, ByRef sMsg As String) As DataSet

        Dim conexionOffice As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim strSQL As String

        ObtenerTpvParametrosAlternativos = Nothing
        sMsg = ""
        Try
            ' Integers are written without quotes, as their decimal text. For example,
            ' NumeroDeTienda=3 and NumeroDeCaja=12 give NumeroDeTienda=3 AND NumeroDeCaja=12. A
            ' negative value keeps its minus sign, so -1 gives NumeroDeTienda=-1.
            strSQL = "SELECT * FROM TpvParametrosAlternativos WHERE NumeroDeTienda=" & NumeroDeTienda & " AND NumeroDeCaja=" & NumeroDeCaja
            ' The leading space before AND keeps this clause apart from the number that ends the
            ' previous line. Without it the text would read 12AND and the query would fail, which
            ' would surface only through sMsg.
            strSQL = strSQL & " AND Ambito='" & Replace(sAmbito, "'", "''") & "' AND Seccion='" & Replace(sSeccion, "'", "''") & "' AND Clave='" & Replace(sClave, "'", "''") & "'"
            ObtenerTpvParametrosAlternativos = Aplicacion.ExecuteSQL2DS(conexionOffice, strSQL)
        Catch ex As Exception
            ' The caught message is returned the same way as in ObtenerTpvParametros.
            sMsg = ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Mixes one numeric key and one text key. The numeric one is written bare and the text one is
    ''' quoted.
    ''' </summary>
    <WebMethod()> _
    <SoapHeaderAttribute("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerTpvPermisosVendedores(ByVal IdClienteSydeRel As Integer, ByVal iVendedor As Integer, ByVal sTPVTareaID As String, ByRef sMsg As String) As DataSet

        Dim conexionOffice As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim strSQL As String

        ObtenerTpvPermisosVendedores = Nothing
        sMsg = ""
        Try
            ' For example, iVendedor=7 and sTPVTareaID=X1 give WHERE Vendedor=7 AND
            ' TPVTareaID='X1'.
            strSQL = "SELECT * FROM TpvPermisosVendedores WHERE Vendedor=" & iVendedor & " AND TPVTareaID='" & Replace(sTPVTareaID, "'", "''") & "'"
            ObtenerTpvPermisosVendedores = Aplicacion.ExecuteSQL2DS(conexionOffice, strSQL)
        Catch ex As Exception
            ' Any failure in the query leaves the result as Nothing and returns the exception text
            ' here.
            sMsg = ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Looks up rows by a store number and an article code.
    ''' </summary>
    <WebMethod()> _
    <SoapHeaderAttribute("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerArticulosTienda(ByVal IdClienteSydeRel As Integer, ByVal iTienda As Integer, ByVal sArticulo As String, ByRef sMsg As String) As DataSet

        Dim conexionOffice As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim strSQL As String

        ObtenerArticulosTienda = Nothing
        sMsg = ""
        Try
            ' Unlike the other text keys in this class, the article code is written as an N'...'
            ' Unicode literal, so non-ASCII characters reach the server as Unicode.
            ' ObtenerProveedorAlternativo and ObtenerDescripcionArticulosIdioma compare their
            ' CodigoDeArticulo with a plain '...' literal.
            strSQL = "SELECT * FROM ArticulosTienda WHERE NumeroDeTienda=" & iTienda & " AND CodigoDeArticulo=N'" & Replace(sArticulo, "'", "''") & "'"
            ObtenerArticulosTienda = Aplicacion.ExecuteSQL2DS(conexionOffice, strSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Keyed by a numeric control id plus a text macro name.
    ''' </summary>
    <WebMethod()> _
    <SoapHeaderAttribute("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerTPVPerifericosCodigosDeControl(ByVal IdClienteSydeRel As Integer, ByVal iControl As Integer, ByVal sMacro As String, ByRef sMsg As String) As DataSet

        Dim conexionOffice As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim strSQL As String

        ObtenerTPVPerifericosCodigosDeControl = Nothing
        sMsg = ""
        Try
            ' For example, iControl=2 and sMacro=CUT give IdCodigoDeControl=2 AND Macro='CUT'.
            ' Both must match for a row to be returned.
            strSQL = "SELECT * FROM TPVPerifericosCodigosDeControl WHERE IdCodigoDeControl=" & iControl & " AND Macro='" & Replace(sMacro, "'", "''") & "'"
            ObtenerTPVPerifericosCodigosDeControl = Aplicacion.ExecuteSQL2DS(conexionOffice, strSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

    End Function

    ''' <summary>
    ''' The first of several methods below that take a single text key, sCodigo, each compared to a
    ''' different column.
    ''' </summary>
    <WebMethod()> _
    <SoapHeaderAttribute("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerTiposDeReparto(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As DataSet

        Dim conexionOffice As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim strSQL As String

        ObtenerTiposDeReparto = Nothing
        sMsg = ""
        Try
            ' sCodigo is compared with the TipoDeReparto column.
            strSQL = "SELECT * FROM TiposDeReparto WHERE TipoDeReparto='" & Replace(sCodigo, "'", "''") & "'"
            ObtenerTiposDeReparto = Aplicacion.ExecuteSQL2DS(conexionOffice, strSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

    End Function

    ''' <summary>
    ''' The only method here whose sole key is numeric, so no text is quoted.
    ''' </summary>
    <WebMethod()> _
    <SoapHeaderAttribute("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
   Public Function ObtenerProveedor(ByVal IdClienteSydeRel As Integer, ByVal CodigoDeProveedor As Integer, ByRef sMsg As String) As DataSet

        Dim conexionOffice As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim strSQL As String

        ObtenerProveedor = Nothing
        sMsg = ""
        Try
            ' An Integer can hold no quote, so it is written bare. The space after = makes no
            ' difference to the SQL.
            strSQL = "SELECT * FROM Proveedores WHERE CodigoDeProveedor= " & CodigoDeProveedor
            ObtenerProveedor = Aplicacion.ExecuteSQL2DS(conexionOffice, strSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Combines a numeric supplier key with a text article key.
    ''' </summary>
    <WebMethod()> _
    <SoapHeaderAttribute("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerProveedorAlternativo(ByVal IdClienteSydeRel As Integer, ByVal CodigoDeProveedor As Integer, ByVal sArticulo As String, ByRef sMsg As String) As DataSet

        Dim conexionOffice As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim strSQL As String

        ObtenerProveedorAlternativo = Nothing
        sMsg = ""
        Try
            ' The supplier number is matched in the Proveedor column, not CodigoDeProveedor as in
            ' ObtenerProveedor.
            strSQL = "SELECT * FROM ProveedoresAlternativos WHERE Proveedor=" & CodigoDeProveedor & " AND CodigoDeArticulo='" & Replace(sArticulo, "'", "''") & "'"
            ObtenerProveedorAlternativo = Aplicacion.ExecuteSQL2DS(conexionOffice, strSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Single text key, compared with the AgenciaDeTransporte column.
    ''' </summary>
    <WebMethod()> _
    <SoapHeaderAttribute("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
   Public Function ObtenerAgenciaDeTransporte(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As DataSet

        Dim conexionOffice As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim strSQL As String

        ObtenerAgenciaDeTransporte = Nothing
        sMsg = ""
        Try
            ' Quote doubling works the same way as in ObtenerTpvParametros, so a code containing a
            ' quote still fits in one literal.
            strSQL = "SELECT * FROM AgenciasDeTransporte WHERE AgenciaDeTransporte='" & Replace(sCodigo, "'", "''") & "'"
            ObtenerAgenciaDeTransporte = Aplicacion.ExecuteSQL2DS(conexionOffice, strSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Single text key, compared with IdConcepto as quoted text.
    ''' </summary>
    <WebMethod()> _
    <SoapHeaderAttribute("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
   Public Function ObtenerConceptoCuenta(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As DataSet

        Dim conexionOffice As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim strSQL As String

        ObtenerConceptoCuenta = Nothing
        sMsg = ""
        Try
            ' IdConcepto is written as a quoted literal, so the database decides how the text
            ' compares with the column.
            strSQL = "SELECT * FROM ConceptosCuentas WHERE IdConcepto='" & Replace(sCodigo, "'", "''") & "'"
            ObtenerConceptoCuenta = Aplicacion.ExecuteSQL2DS(conexionOffice, strSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Despite the parameter name, sCodigo is compared with the Descripcion column. Callers must
    ''' pass the exact description text.
    ''' </summary>
    <WebMethod()> _
    <SoapHeaderAttribute("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
   Public Function ObtenerDepartamento(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As DataSet

        Dim conexionOffice As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim strSQL As String

        ObtenerDepartamento = Nothing
        sMsg = ""
        Try
            ' The match on Descripcion is an equality test, so a partial description returns no
            ' rows.
            strSQL = "SELECT * FROM Departamentos WHERE Descripcion='" & Replace(sCodigo, "'", "''") & "'"
            ObtenerDepartamento = Aplicacion.ExecuteSQL2DS(conexionOffice, strSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Single text key, compared with the Divisa column.
    ''' </summary>
    <WebMethod()> _
    <SoapHeaderAttribute("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerDivisa(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As DataSet

        Dim conexionOffice As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim strSQL As String

        ObtenerDivisa = Nothing
        sMsg = ""
        Try
            ' A Nothing code becomes Divisa='', so only rows with an empty Divisa are returned.
            strSQL = "SELECT * FROM Divisas WHERE Divisa='" & Replace(sCodigo, "'", "''") & "'"
            ObtenerDivisa = Aplicacion.ExecuteSQL2DS(conexionOffice, strSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Single text key, compared with the Idioma column.
    ''' </summary>
    <WebMethod()> _
    <SoapHeaderAttribute("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerIdioma(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As DataSet

        Dim conexionOffice As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim strSQL As String

        ObtenerIdioma = Nothing
        sMsg = ""
        Try
            strSQL = "SELECT * FROM Idiomas WHERE Idioma='" & Replace(sCodigo, "'", "''") & "'"
            ObtenerIdioma = Aplicacion.ExecuteSQL2DS(conexionOffice, strSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Single text key, compared with the Codigo column of Grupos.
    ''' </summary>
    <WebMethod()> _
    <SoapHeaderAttribute("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerGrupo(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As DataSet

        Dim conexionOffice As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim strSQL As String

        ObtenerGrupo = Nothing
        sMsg = ""
        Try
            strSQL = "SELECT * FROM Grupos WHERE Codigo='" & Replace(sCodigo, "'", "''") & "'"
            ObtenerGrupo = Aplicacion.ExecuteSQL2DS(conexionOffice, strSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Single text key, compared with the Pais column.
    ''' </summary>
    <WebMethod()> _
    <SoapHeaderAttribute("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
   Public Function ObtenerPais(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As DataSet

        Dim conexionOffice As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim strSQL As String

        ObtenerPais = Nothing
        sMsg = ""
        Try
            strSQL = "SELECT * FROM Paises WHERE Pais='" & Replace(sCodigo, "'", "''") & "'"
            ObtenerPais = Aplicacion.ExecuteSQL2DS(conexionOffice, strSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Single text key, compared with CodigoDeProvincia.
    ''' </summary>
    <WebMethod()> _
    <SoapHeaderAttribute("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerProvincia(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As DataSet

        Dim conexionOffice As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim strSQL As String

        ObtenerProvincia = Nothing
        sMsg = ""
        Try
            ' The province code is quoted as text, so a value such as 08 is sent as '08' with its
            ' leading zero.
            strSQL = "SELECT * FROM Provincias WHERE CodigoDeProvincia='" & Replace(sCodigo, "'", "''") & "'"
            ObtenerProvincia = Aplicacion.ExecuteSQL2DS(conexionOffice, strSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Single text key, compared with the Codigo column of Usuarios.
    ''' </summary>
    <WebMethod()> _
    <SoapHeaderAttribute("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
   Public Function ObtenerUsuario(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As DataSet

        Dim conexionOffice As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim strSQL As String

        ObtenerUsuario = Nothing
        sMsg = ""
        Try
            ' All columns of the matching rows are returned as they are.
            strSQL = "SELECT * FROM Usuarios WHERE Codigo='" & Replace(sCodigo, "'", "''") & "'"
            ObtenerUsuario = Aplicacion.ExecuteSQL2DS(conexionOffice, strSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Single text key, compared with the Tarea column.
    ''' </summary>
    <WebMethod()> _
    <SoapHeaderAttribute("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerTarea(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As DataSet

        Dim conexionOffice As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim strSQL As String

        ObtenerTarea = Nothing
        sMsg = ""
        Try
            strSQL = "SELECT * FROM Tareas WHERE Tarea='" & Replace(sCodigo, "'", "''") & "'"
            ObtenerTarea = Aplicacion.ExecuteSQL2DS(conexionOffice, strSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Single text key, compared with IdProceso as quoted text.
    ''' </summary>
    <WebMethod()> _
    <SoapHeaderAttribute("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
   Public Function ObtenerProceso(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As DataSet

        Dim conexionOffice As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim strSQL As String

        ObtenerProceso = Nothing
        sMsg = ""
        Try
            ' The id is passed as a String and quoted, so the comparison follows the type of the
            ' IdProceso column.
            strSQL = "SELECT * FROM ProcesosEspeciales WHERE IdProceso='" & Replace(sCodigo, "'", "''") & "'"
            ObtenerProceso = Aplicacion.ExecuteSQL2DS(conexionOffice, strSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Single text key, compared with the Temporada column.
    ''' </summary>
    <WebMethod()> _
    <SoapHeaderAttribute("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
   Public Function ObtenerTemporada(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As DataSet

        Dim conexionOffice As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim strSQL As String

        ObtenerTemporada = Nothing
        sMsg = ""
        Try
            strSQL = "SELECT * FROM Temporadas WHERE Temporada='" & Replace(sCodigo, "'", "''") & "'"
            ObtenerTemporada = Aplicacion.ExecuteSQL2DS(conexionOffice, strSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Combines a numeric warehouse key with a text concept key.
    ''' </summary>
    <WebMethod()> _
    <SoapHeaderAttribute("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerConceptosCuentasAlternativa(ByVal IdClienteSydeRel As Integer, ByVal Almacen As Integer, ByVal sConcepto As String, ByRef sMsg As String) As DataSet

        Dim conexionOffice As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim strSQL As String

        ObtenerConceptosCuentasAlternativa = Nothing
        sMsg = ""
        Try
            ' For example, Almacen=1 and sConcepto=C9 give CodigoDeAlmacen=1 AND IdConcepto='C9'.
            strSQL = "SELECT * FROM ConceptosCuentasAlternativas WHERE CodigoDeAlmacen=" & Almacen & " AND IdConcepto='" & Replace(sConcepto, "'", "''") & "'"
            ObtenerConceptosCuentasAlternativa = Aplicacion.ExecuteSQL2DS(conexionOffice, strSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Combines a numeric customer key with a text centre key.
    ''' </summary>
    <WebMethod()> _
    <SoapHeaderAttribute("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerDireccionesEnvioCliente(ByVal IdClienteSydeRel As Integer, ByVal Cliente As Integer, ByVal sCentro As String, ByRef sMsg As String) As DataSet

        Dim conexionOffice As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim strSQL As String

        ObtenerDireccionesEnvioCliente = Nothing
        sMsg = ""
        Try
            ' The centre is quoted. An empty sCentro matches only rows whose Centro is an empty
            ' string.
            strSQL = "SELECT * FROM DireccionesEnvioCliente WHERE Cliente=" & Cliente & " AND Centro='" & Replace(sCentro, "'", "''") & "'"
            ObtenerDireccionesEnvioCliente = Aplicacion.ExecuteSQL2DS(conexionOffice, strSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Two text keys, article and language, are both quoted and joined with AND.
    ''' </summary>
    <WebMethod()> _
    <SoapHeaderAttribute("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
  Public Function ObtenerDescripcionArticulosIdioma(ByVal IdClienteSydeRel As Integer, ByVal sArticulo As String, ByVal sIdioma As String, ByRef sMsg As String) As DataSet

        Dim conexionOffice As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim strSQL As String

        ObtenerDescripcionArticulosIdioma = Nothing
        sMsg = ""
        Try
            ' Both values get their quotes doubled separately. For example, article A1 in language
            ' ES gives CodigoDeArticulo='A1' AND Idioma='ES'.
            strSQL = "SELECT * FROM DescripcionArticulosIdioma WHERE CodigoDeArticulo='" & Replace(sArticulo, "'", "''") & "' AND Idioma='" & Replace(sIdioma, "'", "''") & "'"
            ObtenerDescripcionArticulosIdioma = Aplicacion.ExecuteSQL2DS(conexionOffice, strSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Two text keys, family and language, are both required to match.
    ''' </summary>
    <WebMethod()> _
    <SoapHeaderAttribute("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
   Public Function ObtenerDescripcionFamiliasIdiomas(ByVal IdClienteSydeRel As Integer, ByVal sFamilia As String, ByVal sIdioma As String, ByRef sMsg As String) As DataSet

        Dim conexionOffice As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim strSQL As String

        ObtenerDescripcionFamiliasIdiomas = Nothing
        sMsg = ""
        Try
            ' A row is returned only when both the family and the language match.
            strSQL = "SELECT * FROM DescripcionFamiliasIdiomas WHERE Familia='" & Replace(sFamilia, "'", "''") & "' AND Idioma='" & Replace(sIdioma, "'", "''") & "'"
            ObtenerDescripcionFamiliasIdiomas = Aplicacion.ExecuteSQL2DS(conexionOffice, strSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Two text keys, subfamily and language, follow the same pattern as
    ''' ObtenerDescripcionFamiliasIdiomas.
    ''' </summary>
    <WebMethod()> _
    <SoapHeaderAttribute("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerDescripcionSubFamiliasIdiomas(ByVal IdClienteSydeRel As Integer, ByVal sSubFamilia As String, ByVal sIdioma As String, ByRef sMsg As String) As DataSet

        Dim conexionOffice As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim strSQL As String

        ObtenerDescripcionSubFamiliasIdiomas = Nothing
        sMsg = ""
        Try
            ' Both keys are quoted with their quotes doubled, and the caught message is returned
            ' through sMsg like every method above.
            strSQL = "SELECT * FROM DescripcionSubFamiliasIdiomas WHERE SubFamilia='" & Replace(sSubFamilia, "'", "''") & "' AND Idioma='" & Replace(sIdioma, "'", "''") & "'"
            ObtenerDescripcionSubFamiliasIdiomas = Aplicacion.ExecuteSQL2DS(conexionOffice, strSQL)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

    End Function

End Class
