' Builds the opening configuration for a point-of-sale till and writes it as one JSON object. It
' decodes the request JSON and settles which store and till to use. It reads that till's settings,
' one value per key, into a POSConfiguracion, and loads the default client. It then builds the
' family list with HTML colors. The response is assembled by hand: a "Configuracion" property
' followed by the dataset's "Familias" table. Any failure writes the exception message as plain
' text instead of JSON.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web.Script.Services
Imports System.Web
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core
Imports Newtonsoft.Json
Imports VgeDBMaster
Imports CynoRex.Helpers
Imports System.Data.SqlClient
Imports System.Math
Imports VGE.SOA
Imports VGE.Entidades
Imports VGE.Entidades.Serializadas
Imports VGE.Datos
Imports VGE.Negocio
Imports VGE.Negocio.Territorios
Imports System.Drawing
Imports VGE.Agenda


Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

#Region "POSLogin"

    ''' <summary>
    ''' Exposed for HTTP GET; as a Sub it writes the response body itself rather than returning a
    ''' value for the framework to serialize.
    ''' </summary>
    <WebMethod()>
    <ScriptMethod(ResponseFormat:=ResponseFormat.Json, UseHttpGet:=True, XmlSerializeString:=False)>
    Public Sub POSLoginCaja(ByVal data As String)
        ' Any error inside the block ends in the Catch, which writes only the message text. That
        ' includes a missing request key, an empty lookup table or a failed conversion.
        Try
            Dim strJSON As String
            Dim Result As String
            Dim dataJSON As Dictionary(Of String, Object)
            Dim IdClienteSydeRel As Integer
            Dim Usuario As String
            Dim tiendaLogin As POSTienda

            'Recupera los datos
            '------------------
            dataJSON = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(data)

            'cargar objetos
            '-----------------------------------
            Result = "{"

            'recupera los elementos.
            '--------------------------------
            IdClienteSydeRel = dataJSON("IdClienteSydeRel")
            ' Values come back from the dictionary as Object and are converted implicitly. The
            ' nested tiendaCaja value is a JSON token, so ToString gives its JSON text, which is
            ' then deserialized into POSTienda.
            Usuario = dataJSON("Usuario")
            tiendaLogin = JsonConvert.DeserializeObject(Of POSTienda)(dataJSON("tiendaCaja").ToString)

            ' Two databases are involved: the client's own database, whose connection string is
            ' resolved from the client id, and a shared web database named in the "cnsWebDB" app
            ' setting, which is only used for the user lookup.
            Dim CadenaConexion As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
            Dim cadenaWebDB As String = System.Configuration.ConfigurationManager.AppSettings("cnsWebDB")
            Dim dsPOS As New DataSet

            strJSON = ""
            'En el caso de que no tenga una tienda por defecto
            Dim strSql As String
            ' If either number is zero, both numbers and both names are replaced by the first till
            ' joined to its store. For example, store 3 with till 0 becomes whatever pair that row
            ' holds. TOP 1 has no ORDER BY, so the database decides which row that is. With no
            ' tills at all, Rows(0) throws. This must run before the parameter check and every
            ' lookup below, because they all filter on these numbers.
            If tiendaLogin.NumeroDeTienda = 0 OrElse tiendaLogin.NumeroDeCaja = 0 Then
                strSql = "SELECT TOP 1 Tiendas.NumeroDetienda,Tiendas.Nombre ,NumeroDeCaja,NombreCaja FROM Cajas INNER JOIN Tiendas ON Tiendas.NumeroDeTienda=Cajas.NumeroDeTienda"
                Dim dtTienda As DataTable = Aplicacion.ExecuteSQL2DT(CadenaConexion, strSql)
                tiendaLogin.NumeroDeTienda = dtTienda.Rows(0)("NumeroDetienda")
                tiendaLogin.NombreTienda = dtTienda.Rows(0)("Nombre")
                tiendaLogin.NumeroDeCaja = dtTienda.Rows(0)("NumeroDeCaja")
                tiendaLogin.NombreCaja = dtTienda.Rows(0)("NombreCaja")
            End If

            'Revisar los parámetros alternativos para imprimir el ticket
            '--------------------------------------------------------------
            ComprobarCreacionParametrosAlternativos(IdClienteSydeRel, tiendaLogin.NumeroDeTienda, tiendaLogin.NumeroDeCaja)

            Dim POSConfig As New POSConfiguracion

            ' Single quotes in the user name are doubled so the literal stays intact inside the
            ' SQL string.
            strSql = "SELECT Idioma FROM WUsuarios WHERE Usuario='" & Usuario.Replace("'", "''") & "'"
            Dim Idioma As String = Aplicacion.ExecuteScalar(cadenaWebDB, strSql)

            ' Each setting is a single scalar keyed by store, till, Seccion and Clave, and is
            ' assigned to a typed property through implicit conversion.
            strSql = "SELECT Valor FROM TPVParametrosAlternativos WHERE NumeroDeTienda=" & tiendaLogin.NumeroDeTienda & " AND NumeroDeCaja=" & tiendaLogin.NumeroDeCaja & " AND Seccion='Ticket' AND Clave='Imprimir'"
            POSConfig.Imprimir = Aplicacion.ExecuteScalar(CadenaConexion, strSql)

            strSql = "SELECT Valor FROM TPVParametrosAlternativos WHERE NumeroDeTienda=" & tiendaLogin.NumeroDeTienda & " AND NumeroDeCaja=" & tiendaLogin.NumeroDeCaja & " AND Seccion='Grid' AND Clave='PorcentajeAncho'"
            POSConfig.PorcentajeAnchoTicket = Aplicacion.ExecuteScalar(CadenaConexion, strSql)

            strSql = "SELECT Valor FROM TPVParametrosAlternativos WHERE NumeroDeTienda=" & tiendaLogin.NumeroDeTienda & " AND NumeroDeCaja=" & tiendaLogin.NumeroDeCaja & " AND Seccion='Articulos' AND Clave='VerPrecioBoton'"
            POSConfig.VisualizarPrecioEnBoton = Aplicacion.ExecuteScalar(CadenaConexion, strSql)

            strSql = "SELECT Valor FROM TPVParametrosAlternativos WHERE NumeroDeTienda=" & tiendaLogin.NumeroDeTienda & " AND NumeroDeCaja=" & tiendaLogin.NumeroDeCaja & " AND Seccion='Familias' AND Clave='BarraVisible'"
            ' The stored flag is inverted: a visible family bar gives MostrarSoloFavoritos =
            ' False, which later adds the full family list to the Favoritos entry.
            POSConfig.MostrarSoloFavoritos = Not CBool(Aplicacion.ExecuteScalar(CadenaConexion, strSql))

            strSql = "SELECT Valor FROM TPVParametrosAlternativos WHERE NumeroDeTienda=" & tiendaLogin.NumeroDeTienda & " AND NumeroDeCaja=" & tiendaLogin.NumeroDeCaja & " AND Seccion='Ticket' AND Clave='eTicket'"
            POSConfig.eTicket = Aplicacion.ExecuteScalar(CadenaConexion, strSql)

            'Cargamos el cliente por defecto.
            '--------------------------------------------------------------
            Dim clientePorDefecto As POSCliente
            ' This first query, keyed only by Clave with no Seccion, is not run by itself. Its
            ' scalar result is concatenated into the next statement as the client code. If no
            ' client matches, Rows(0) throws.
            strSql = "SELECT Valor FROM TPVParametrosAlternativos WHERE NumeroDeTienda=" & tiendaLogin.NumeroDeTienda & " AND NumeroDeCaja=" & tiendaLogin.NumeroDeCaja & " AND Clave='Cliente'"
            strSql = "SELECT CodigoDeCliente,Nombre,Telefono1,CIF FROM Clientes WHERE CodigoDeCliente=" & Aplicacion.ExecuteScalar(CadenaConexion, strSql)
            Dim dtBuscaCliente As DataTable = Aplicacion.ExecuteSQL2DT(CadenaConexion, strSql)
            clientePorDefecto = New POSCliente
            clientePorDefecto.CodigoDeCliente = dtBuscaCliente.Rows(0)("CodigoDeCliente")
            ' Null columns are mapped to empty strings, so the serialized client never carries
            ' nulls for these fields.
            clientePorDefecto.Nombre = IIf(dtBuscaCliente.Rows(0)("Nombre") Is DBNull.Value, "", dtBuscaCliente.Rows(0)("Nombre"))
            clientePorDefecto.Telefono1 = IIf(dtBuscaCliente.Rows(0)("Telefono1") Is DBNull.Value, "", dtBuscaCliente.Rows(0)("Telefono1"))
            clientePorDefecto.CIF = IIf(dtBuscaCliente.Rows(0)("CIF") Is DBNull.Value, "", dtBuscaCliente.Rows(0)("CIF"))
            clientePorDefecto.UrlFicha = System.Configuration.ConfigurationManager.AppSettings("UrlConexionSydeRel") & "Clientes.aspx?Id=" & clientePorDefecto.CodigoDeCliente
            POSConfig.ClientePorDefecto = clientePorDefecto

            strSql = "SELECT Valor FROM TPVParametrosAlternativos WHERE NumeroDeTienda=" & tiendaLogin.NumeroDeTienda & " AND NumeroDeCaja=" & tiendaLogin.NumeroDeCaja & " AND Seccion='Grid' AND Clave='VisualizarColumnaCodigoArticulo'"
            POSConfig.VisualizarColumnaCodigoArticulo = Aplicacion.ExecuteScalar(CadenaConexion, strSql)

            strSql = "SELECT Valor FROM TPVParametrosAlternativos WHERE NumeroDeTienda=" & tiendaLogin.NumeroDeTienda & " AND NumeroDeCaja=" & tiendaLogin.NumeroDeCaja & " AND Seccion='Grid' AND Clave='VisualizarColumnaDescuento'"
            POSConfig.VisualizarColumnaDescuento = Aplicacion.ExecuteScalar(CadenaConexion, strSql)

            strSql = "SELECT Valor FROM TPVParametrosAlternativos WHERE NumeroDeTienda=" & tiendaLogin.NumeroDeTienda & " AND NumeroDeCaja=" & tiendaLogin.NumeroDeCaja & " AND Seccion='Grid' AND Clave='VisualizarColumnaPrecio'"
            POSConfig.VisualizarColumnaPrecio = Aplicacion.ExecuteScalar(CadenaConexion, strSql)

            ' The configuration is serialized first and closed with a comma. The brace-stripped
            ' dataset fragment appended below must follow it for the object to be valid.
            Result = Result & """Configuracion"": " & JsonConvert.SerializeObject(POSConfig, Formatting.None) & ","

            'Recupera las familias
            '-------------------------------------------------------
            Dim TablaFamiliasFinal As New DataTable
            Dim TablaFamiliasAColor As New DataTable
            dsPOS.Tables.Clear()
            'Cargamos la sección activa
            Dim idSeccionActiva As String = Aplicacion.ExecuteScalar(CadenaConexion, "SELECT TOP 1 ISNULL(SeccionId,'1') FROM Secciones")
            ' This adds the pseudo-family "Favoritos" with code '0', tagged with the active
            ' section. Its color and hide flag come from the configuration row where
            ' CodigoDeArticulo='0' and EsFamilia=1. Because the SELECT has a WHERE but no FROM, it
            ' returns one row when the entry is not hidden and none when it is.
            strSql = "SELECT '" & idSeccionActiva & "' as SeccionId,'0' as CodigoDeFamilia, 'Favoritos' as Descripcion,"
            strSql = strSql & " (SELECT Color FROM  TpvArticulosConfiguracion WHERE CodigoDeArticulo='0' AND EsFamilia=1 AND SeccionId='" & idSeccionActiva & "') as ColorId,'' as Color,"
            strSql = strSql & " ISNULL((SELECT Ocultar FROM  TpvArticulosConfiguracion WHERE CodigoDeArticulo='0' AND EsFamilia=1 AND SeccionId='" & idSeccionActiva & "'),0) as Ocultar"
            strSql = strSql & " WHERE  ISNULL((SELECT Ocultar FROM  TpvArticulosConfiguracion WHERE CodigoDeArticulo='0' AND EsFamilia=1 AND SeccionId='" & idSeccionActiva & "'),0)  = 0"
            ' Two more sets are unioned in. The first is families with no configuration row in the
            ' active section, which get an empty section and a null color. The second is
            ' configured families in that section that are not hidden. UNION also drops exact
            ' duplicate rows.
            If POSConfig.MostrarSoloFavoritos = False Then
                'Obtiene las Familias que estén configuradas para perzonalización
                strSql = strSql & "  UNION"
                'Obtiene las Familias que no estén configuradas para personalización
                strSql = strSql & " SELECT '' as SeccionId,CodigoDeFamilia,Descripcion,NULL as ColorId,'' as Color,0 as Ocultar FROM FamiliasDeArticulos"
                strSql = strSql & " WHERE CodigoDeFamilia NOT IN (SELECT CodigoDeArticulo FROM TpvArticulosConfiguracion "
                strSql = strSql & " WHERE EsFamilia=1 AND SeccionId='" & idSeccionActiva & "')"
                strSql = strSql & " UNION"
                strSql = strSql & " SELECT SeccionId,TpvArticulosConfiguracion.CodigoDeArticulo as CodigoDeArticulo,TpvArticulosConfiguracion.Descripcion, TpvArticulosConfiguracion.Color as ColorId,"
                strSql = strSql & " '' as Color,TpvArticulosConfiguracion.Ocultar"
                strSql = strSql & " FROM  TpvArticulosConfiguracion INNER JOIN FamiliasDeArticulos ON "
                strSql = strSql & " TpvArticulosConfiguracion.CodigoDeArticulo = FamiliasDeArticulos.CodigoDeFamilia And EsFamilia = 1 WHERE SeccionId='" & idSeccionActiva & "'"
                strSql = strSql & " AND TpvArticulosConfiguracion.Ocultar = 0"
                strSql = strSql & " ORDER BY CodigoDeFamilia"
            End If

            TablaFamiliasAColor = Aplicacion.ExecuteSQL2DT(CadenaConexion, strSql)
            ' The rows are re-sorted by CodigoDeFamilia, which also covers the favorites-only
            ' query that has no ORDER BY. CopyToDataTable throws on an empty row array, so an
            ' empty result is replaced by a column-only Clone.
            TablaFamiliasFinal = If(TablaFamiliasAColor.Rows.Count > 0, TablaFamiliasAColor.Select("", "CodigoDeFamilia").CopyToDataTable, TablaFamiliasAColor.Clone())
            For ind As Integer = 0 To TablaFamiliasFinal.Rows.Count - 1
                Dim clr As Color
                ' A null or zero ColorId leaves Color empty. Any other value is read as a Win32
                ' color and written as HTML; for example, 255 becomes "#FF0000".
                If TablaFamiliasFinal.Rows(ind)("ColorId") Is DBNull.Value OrElse TablaFamiliasFinal.Rows(ind)("ColorId") = 0 Then
                    TablaFamiliasFinal.Rows(ind)("Color") = ""
                Else
                    clr = ColorTranslator.FromWin32(TablaFamiliasFinal.Rows(ind)("ColorId"))
                    TablaFamiliasFinal.Rows(ind)("Color") = ColorTranslator.ToHtml(clr).ToString
                End If
            Next
            ' Only the HTML color string is sent to the client, so the numeric source column is
            ' dropped after conversion.
            TablaFamiliasFinal.Columns.Remove("ColorId")
            ' The table name becomes the JSON property name when the DataSet is serialized.
            TablaFamiliasFinal.TableName = "Familias"
            dsPOS.Tables.Add(TablaFamiliasFinal)

            ' The DataSet serializes as {"Familias":[...]}. Mid keeps everything between the outer
            ' braces; for example, {"Familias":[]} has 15 characters and Mid(s, 2, 13) gives
            ' "Familias":[]. That fragment can then be appended after the comma.
            strJSON = JsonConvert.SerializeObject(dsPOS, Formatting.None)
            strJSON = Mid(strJSON, 2, strJSON.Length - 2)
            Result &= strJSON
            Result &= "}"
            ' Clear drops anything already buffered so the body holds only this JSON.
            Context.Response.Clear()
            Context.Response.ContentType = "application/json"
            Context.Response.Write(Result)
        Catch ex As Exception
            ' On error the body is replaced by the bare message text, and no content type is set
            ' on this path.
            Context.Response.Clear()
            Context.Response.Write(ex.Message)
        End Try

    End Sub

#End Region

End Class
