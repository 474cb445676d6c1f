' Builds the single JSON document a point-of-sale client loads at start-up: settings, links,
' interface strings, product families, advertising data, stores and tills, sellers and payment
' methods. The one web method parses a JSON request and checks that the caller's session row is
' still open. It then settles on a store and till, falling back to one picked by the database when
' the client sends none or an unknown pair. Two databases are queried: the shared one named by the
' cnsWebDB setting for session and user rows, and the customer's own database for everything else.
' Each section is serialized with Json.NET and appended, in a fixed order, to a hand-built string.
' Any exception ends the request with only its message as the response body.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.ComponentModel
Imports System.Web
Imports System.Web.Script.Services
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports System.Security.Cryptography
Imports System.Xml.Serialization
Imports System.Threading
Imports System.Data
Imports System.Data.SqlClient
Imports System.EventArgs
Imports Newtonsoft.Json
Imports System.Configuration
Imports System.Drawing
Imports System.Web.Configuration
Imports CynoRex.Helpers

Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

#Region "Métodos WS para REST"
#Region "SydeRel"
    ''' <summary>
    ''' Callable by HTTP GET as a script method. The Sub returns nothing, so the client receives
    ''' only what is written to Context.Response by hand: the JSON at the end, or the exception text
    ''' in the catch. The data argument must be a JSON object with the keys IdClienteSydeRel,
    ''' Usuario, IdSesion and tiendaCaja. A missing key makes the dictionary lookup throw
    ''' KeyNotFoundException, which ends up as a plain-text error.
    ''' </summary>
    <WebMethod()>
    <ScriptMethod(UseHttpGet:=True, XmlSerializeString:=False, ResponseFormat:=ResponseFormat.Json)>
    Public Sub POSLogin(ByVal data As String)
        ' The Try wraps the whole method. Bad JSON, a closed session, a missing row or a failed
        ' query all produce the same kind of reply: the message text alone, with no JSON wrapper
        ' and no error status set here.
        Try
            ' Deserializing into a dictionary of Object leaves nested objects as Json.NET tokens.
            ' That is why tiendaCaja is turned back into text with ToString and parsed a second
            ' time into POSTienda. JSON integers arrive boxed as Long, and assigning one to the
            ' Integer below relies on VB's implicit narrowing, which throws OverflowException past
            ' the Integer range.
            Dim objetoPlano As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(data)

            ' The reply is assembled by concatenation. It starts with the opening brace, and each
            ' section appends "Name": value followed by a comma. The payment-method section is
            ' last and adds no comma before the closing brace. Moving or adding a section means
            ' moving its comma too, or the output stops being valid JSON.
            Dim resultado As String = "{"
            Dim IdClienteSydeRel As Integer = objetoPlano("IdClienteSydeRel")
            Dim Usuario As String = objetoPlano("Usuario")
            Dim IdSesion As String = objetoPlano("IdSesion")
            ' Example: a tiendaCaja of {"NumeroDeTienda":2,"NumeroDeCaja":5} gives a POSTienda
            ' with store 2 and till 5. A client that sends 0 for either number is sent through the
            ' fallback further down.
            Dim tiendaCaja As POSTienda = JsonConvert.DeserializeObject(Of POSTienda)(objetoPlano("tiendaCaja").ToString())
            ' CadenaConexión is looked up from the numeric customer id and points at that
            ' customer's own database. CadenaPlanConnection comes from the cnsWebDB app setting.
            ' WCacheSession and WUsuarios are read from the latter; every other table is read from
            ' the former.
            Dim CadenaConexión = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
            Dim CadenaPlanConnection As String = ConfigurationManager.AppSettings("cnsWebDB")
            ' Only an open portal session of this user and this customer may load the POS.
            Using cnPlan As New SqlConnection(CadenaPlanConnection), cmdSesion As New SqlCommand("SELECT COUNT(*) FROM WCacheSession WHERE SessionID=@Sesion AND Usuario=@Usuario AND CodigoCliente=@Cliente AND FechaCierre IS NULL", cnPlan)
                ' The three values are bound as parameters. The customer id is passed as its
                ' decimal text, for example 12 becomes "12".
                cmdSesion.Parameters.AddWithValue("@Sesion", IdSesion)
                cmdSesion.Parameters.AddWithValue("@Usuario", Usuario)
                cmdSesion.Parameters.AddWithValue("@Cliente", IdClienteSydeRel.ToString)
                cnPlan.Open()
                ' The count is the number of open session rows for this session, user and
                ' customer. Zero means there is no such row, or its FechaCierre is set. In that
                ' case the exception message "SESION CADUCADA" becomes the whole response. The
                ' Using block closes this connection before any other work starts.
                If CInt(cmdSesion.ExecuteScalar()) = 0 Then Throw New Exception("SESION CADUCADA")
            End Using
            ' One DataSet is reused for four sections. Each section clears it before adding its
            ' single table, so each serialization contains exactly one table.
            Dim ds As New DataSet
            Dim Idioma As String = ""

            Dim Consulta As String

            'BUSCAMOS SI LOS DATOS ENVIADOS DE TIENDA Y CAJA TIENEN ALMACÉN Y SI EXISTE EL PROPIO REGISTRO EN Cajas
            Dim nuevaConsulta As String
            Dim dt As DataTable
            ' comprobarCaja becomes True only when both numbers are positive and no Cajas row
            ' matches the pair. In every other case it stays False.
            Dim comprobarCaja = False
            If tiendaCaja.NumeroDeTienda > 0 AndAlso tiendaCaja.NumeroDeCaja > 0 Then
                ' The numbers are concatenated as numerals. Example: store 2 and till 5 give
                ' SELECT * FROM Cajas WHERE NumeroDeTienda=2 AND NumeroDeCaja=5.
                nuevaConsulta = "SELECT * FROM Cajas WHERE NumeroDeTienda=" & tiendaCaja.NumeroDeTienda &
                    " AND NumeroDeCaja=" & tiendaCaja.NumeroDeCaja
                dt = Aplicacion.ExecuteSQL2DT(CadenaConexión, nuevaConsulta)
                ' Either Nothing or an empty table from the helper counts as a missing till.
                If dt Is Nothing OrElse dt.Rows.Count = 0 Then
                    comprobarCaja = True
                End If
            End If

            ' The fallback is skipped only when both numbers are nonzero and the pair was not
            ' found missing. A 0 in either number, or a positive pair absent from Cajas, falls
            ' through to the default-till lookup. A negative number passes this nonzero test
            ' without the existence check above, so it is kept exactly as sent.
            If tiendaCaja.NumeroDeTienda <> 0 AndAlso tiendaCaja.NumeroDeCaja <> 0 Then
                ' The GoTo jumps over the fallback straight to LoadData. Everything after that
                ' label filters on tiendaCaja, so both paths must leave it holding a store and a
                ' till.
                If Not comprobarCaja Then GoTo LoadData
            End If

            'Si llega hasta aquí es o porque le hemos enviado numerotienda = 0 o ..numerocaja=0 (desde el movil no se lo envio y hay que ver cual de ellos es el que tiene almacén o caja)
            'O bien porque no exite la tienda&caja.numerotienda, caja.numerocaja-> se recupera la información de la primera caja que encuentre enlazando con su tienda que es la que tiene el almacén
            'Para simplificar lo que hago es , si se le envia 0 o no existe->devolvere la primera la consulta que siga la condición que tenga almacen. 
            nuevaConsulta = "SELECT TOP 1 Tiendas.NumeroDetienda,Tiendas.Nombre ,NumeroDeCaja,NombreCaja FROM Cajas" &
                " INNER JOIN Tiendas ON Tiendas.NumeroDeTienda=Cajas.NumeroDeTienda"
            ' TOP 1 has no ORDER BY, so the database decides which joined row comes first. The
            ' inner join limits candidates to tills whose store exists in Tiendas. If no such till
            ' exists, Rows(0) throws and the client receives the exception message.
            Dim primero As DataTable = Aplicacion.ExecuteSQL2DT(CadenaConexión, nuevaConsulta)
            ' All four fields are overwritten on this path, names included, so nothing the client
            ' sent is kept. Column lookup by name ignores case, so "NumeroDetienda" finds the
            ' NumeroDeTienda column.
            tiendaCaja.NumeroDeTienda = primero.Rows(0)("NumeroDetienda")
            tiendaCaja.NombreTienda = primero.Rows(0)("Nombre")
            tiendaCaja.NumeroDeCaja = primero.Rows(0)("NumeroDeCaja")
            tiendaCaja.NombreCaja = primero.Rows(0)("NombreCaja")
' Both paths meet here with tiendaCaja set. The parameter creation call, the WebPOS=1 update of
' the session rows and every per-till read below use that store and till.
LoadData:

            'CREAMOS LOS PARÁMETROS ALTERNATIVOS SI NO LOS TIENE.
            ComprobarCreacionParametrosAlternativos(IdClienteSydeRel, tiendaCaja.NumeroDeTienda, tiendaCaja.NumeroDeCaja)

            'Ponemos en cache que tiene TPV.
            Aplicacion.ExecuteSQL(CadenaPlanConnection, "UPDATE WCacheSession SET WebPOS=1 WHERE SessionID='" & Replace(IdSesion, "'", "''") & "' AND Usuario='" & Replace(Usuario, "'", "''") & "'", Nothing)
            'Configuracion
            Dim configuracion = New POSConfiguracion()

            ' The user's language code comes from the shared database and later selects one branch
            ' of the translation Select Case. Single quotes in the user name are doubled so the
            ' string literal stays intact.
            Consulta = "SELECT Idioma FROM WUsuarios WHERE Usuario='" & Replace(Usuario, "'", "''") & "'"
            Idioma = Aplicacion.ExecuteScalar(CadenaPlanConnection, Consulta)

            ' Each per-till setting is the single Valor in TPVParametrosAlternativos keyed by
            ' store, till, Seccion and Clave. They are read only after the parameter-creation call
            ' above has run for the same pair.
            Consulta = "SELECT Valor FROM TPVParametrosAlternativos WHERE NumeroDeTienda=" & tiendaCaja.NumeroDeTienda & " AND NumeroDeCaja=" & tiendaCaja.NumeroDeCaja & " AND Seccion='Ticket' AND Clave='Imprimir'"
            ' Imprimir, PorcentajeAnchoTicket and VisualizarPrecioEnBoton receive the scalar
            ' directly. VB's implicit conversion to each property's type therefore decides how the
            ' stored text is read.
            configuracion.Imprimir = Aplicacion.ExecuteScalar(CadenaConexión, Consulta)

            Consulta = "SELECT Valor FROM TPVParametrosAlternativos WHERE NumeroDeTienda=" & tiendaCaja.NumeroDeTienda & " AND NumeroDeCaja=" & tiendaCaja.NumeroDeCaja & " AND Seccion='Grid' AND Clave='PorcentajeAncho'"
            configuracion.PorcentajeAnchoTicket = Aplicacion.ExecuteScalar(CadenaConexión, Consulta)

            Consulta = "SELECT Valor FROM TPVParametrosAlternativos WHERE NumeroDeTienda=" & tiendaCaja.NumeroDeTienda & " AND NumeroDeCaja=" & tiendaCaja.NumeroDeCaja & " AND Seccion='Articulos' AND Clave='VerPrecioBoton'"
            configuracion.VisualizarPrecioEnBoton = Aplicacion.ExecuteScalar(CadenaConexión, Consulta)

            Consulta = "SELECT Valor FROM TPVParametrosAlternativos WHERE NumeroDeTienda=" & tiendaCaja.NumeroDeTienda & " AND NumeroDeCaja=" & tiendaCaja.NumeroDeCaja & " AND Seccion='Familias' AND Clave='BarraVisible'"
            ' The flag is the inverse of the stored BarraVisible value. Example: Valor "True"
            ' converts to True, so MostrarSoloFavoritos becomes False and the family query later
            ' adds every family. "False" makes the flag True, and only the Favorites entry is
            ' loaded.
            configuracion.MostrarSoloFavoritos = Not CBool(Aplicacion.ExecuteScalar(CadenaConexión, Consulta))

            ' The number and date formats come from the company table. ISNULL supplies the shown
            ' default when the column is NULL; for example, a NULL WSeparadorDecimales gives ",".
            ' Each value is a separate round trip to the customer database.
            configuracion.SeparadorDecimales = Aplicacion.ExecuteScalar(CadenaConexión, "SELECT ISNULL(WSeparadorDecimales,',') FROM Empresa")

            configuracion.SeparadorMiles = Aplicacion.ExecuteScalar(CadenaConexión, "SELECT ISNULL(WSeparadorMiles,'.') FROM Empresa")

            configuracion.NumeroDecimalesImporte = Aplicacion.ExecuteScalar(CadenaConexión, "SELECT ISNULL(DecimalesImporte,2) FROM Empresa")

            configuracion.NumeroDecimalesCantidad = Aplicacion.ExecuteScalar(CadenaConexión, "SELECT ISNULL(DecimalesCantidad,0) FROM Empresa")

            configuracion.SimboloMoneda = Aplicacion.ExecuteScalar(CadenaConexión, "SELECT ISNULL(WSimboloMonetario,'€') FROM Empresa")

            configuracion.FormatoFecha = Aplicacion.ExecuteScalar(CadenaConexión, "SELECT ISNULL(WFormatoFecha,'dd/MM/yyyy') FROM Empresa")

            Consulta = "SELECT Valor FROM TPVParametrosAlternativos WHERE NumeroDeTienda=" & tiendaCaja.NumeroDeTienda & " AND NumeroDeCaja=" & tiendaCaja.NumeroDeCaja & " AND Seccion='Ticket' AND Clave='eTicket'"
            configuracion.eTicket = Aplicacion.ExecuteScalar(CadenaConexión, Consulta)

            ' The default customer is set per till, under Seccion Configuracion, scope Caja and
            ' key Cliente.
            Consulta = "SELECT Valor FROM TPVParametrosAlternativos WHERE NumeroDeTienda=" & tiendaCaja.NumeroDeTienda & " AND NumeroDeCaja=" & tiendaCaja.NumeroDeCaja & " AND Clave='Cliente' AND Ambito = 'Caja' AND Seccion = 'Configuracion'"
            Dim codigoCliente = Aplicacion.ExecuteScalar(CadenaConexión, Consulta)

            ' codigoCliente is placed into the query without quotes, so the stored Valor must be a
            ' numeric customer code. If no customer row comes back, Rows(0) below throws and the
            ' request fails with that message.
            Consulta = "SELECT CodigoDeCliente,Nombre,Telefono1,CIF FROM Clientes WHERE CodigoDeCliente=" & codigoCliente
            Dim cliente As DataTable = Aplicacion.ExecuteSQL2DT(CadenaConexión, Consulta)

            Dim Cliente1 = New POSCliente()

            ' The code goes through CInt. The three text columns are mapped from DBNull to "" with
            ' IIf. IIf evaluates both branches, which is harmless here because each branch only
            ' reads the row.
            Cliente1.CodigoDeCliente = CInt(cliente.Rows(0)("CodigoDeCliente"))
            Cliente1.Nombre = IIf(cliente.Rows(0)("Nombre") Is DBNull.Value, "", cliente.Rows(0)("Nombre"))
            Cliente1.Telefono1 = IIf(cliente.Rows(0)("Telefono1") Is DBNull.Value, "", cliente.Rows(0)("Telefono1"))
            Cliente1.CIF = IIf(cliente.Rows(0)("CIF") Is DBNull.Value, "", cliente.Rows(0)("CIF"))
            ' The configured UrlConexionSydeRel base is used as is, with the page appended.
            ' Example: for customer code 57 the link ends in Clientes.aspx?Id=57, and the base
            ' must already end with a slash.
            Cliente1.UrlFicha = ConfigurationManager.AppSettings("UrlConexionSydeRel") & "Clientes.aspx?Id=" & Cliente1.CodigoDeCliente

            configuracion.ClientePorDefecto = Cliente1

            ' The three grid-column switches are read the same way as the other per-till settings.
            ' They use Seccion Grid and differ only in Clave.
            Consulta = "SELECT Valor FROM TPVParametrosAlternativos WHERE NumeroDeTienda=" & tiendaCaja.NumeroDeTienda & " AND NumeroDeCaja=" & tiendaCaja.NumeroDeCaja & " AND Seccion='Grid' AND Clave='VisualizarColumnaCodigoArticulo'"
            configuracion.VisualizarColumnaCodigoArticulo = Aplicacion.ExecuteScalar(CadenaConexión, Consulta)

            Consulta = "SELECT Valor FROM TPVParametrosAlternativos WHERE NumeroDeTienda=" & tiendaCaja.NumeroDeTienda & " AND NumeroDeCaja=" & tiendaCaja.NumeroDeCaja & " AND Seccion='Grid' AND Clave='VisualizarColumnaDescuento'"
            configuracion.VisualizarColumnaDescuento = Aplicacion.ExecuteScalar(CadenaConexión, Consulta)

            Consulta = "SELECT Valor FROM TPVParametrosAlternativos WHERE NumeroDeTienda=" & tiendaCaja.NumeroDeTienda & " AND NumeroDeCaja=" & tiendaCaja.NumeroDeCaja & " AND Seccion='Grid' AND Clave='VisualizarColumnaPrecio'"
            configuracion.VisualizarColumnaPrecio = Aplicacion.ExecuteScalar(CadenaConexión, Consulta)

            ' Json.NET serializes the whole object, so its property names become the keys the
            ' client reads. The default customer is nested inside it as an object.
            resultado &= """Configuracion"": " & JsonConvert.SerializeObject(configuracion) & ","

            'Links
            Dim _Links = New POSLinks()
            ' All four links share the UrlConexionSydeRel base. CrearCliente points at the same
            ' customer page as UrlFicha but with Id=0, and Renovar also passes Id=0.
            _Links.CrearCliente = ConfigurationManager.AppSettings("UrlConexionSydeRel") & "Clientes.aspx?Id=0"
            _Links.Configuracion = ConfigurationManager.AppSettings("UrlConexionSydeRel") & "ConfigurationPOS.aspx"
            _Links.BackOffice = ConfigurationManager.AppSettings("UrlConexionSydeRel") & "Default.aspx"
            _Links.Renovar = ConfigurationManager.AppSettings("UrlConexionSydeRel") & "RenovarSubscripcion.aspx?Id=0"

            resultado &= """Links"": " & JsonConvert.SerializeObject(_Links) & ","

            'Cadenas de literales.
            Dim Cadenas = New POSCadenas()
            ' The empty DataTable is replaced right away by the query result. Every Rows(0) below
            ' assumes the company table has at least one row; otherwise the request fails.
            Dim Empresa As DataTable = New DataTable
            Consulta = "SELECT LiteralModelo,LiteralFamilia,LiteralSubFamilia,LiteralTemporada,LiteralFabricante,LiteralMarca,LiteralColor,LiteralTalla,LiteralTienda FROM Empresa"
            Empresa = Aplicacion.ExecuteSQL2DT(CadenaConexión, Consulta)

            ' Only ES, CA, EN, FR, PT, ZH, DE, IT and NL have branches, matched as exact strings.
            ' A NULL, empty or other code skips them all: the POSCadenas fields keep their initial
            ' values and the literal columns stay as stored. Each branch does two things. It fills
            ' empty or NULL company literals with that language's default in the in-memory row
            ' only; nothing is written back. It then sets the same list of interface strings, so a
            ' new string has to be added to every branch.
            Select Case Idioma
                Case "ES"
                    ' OrElse short-circuits, so the comparison with "" runs only when the value is
                    ' not DBNull. A name the company has stored always wins over the default.
                    ' Example: a NULL LiteralModelo under ES becomes "Artículos", while a stored
                    ' "Productos" is left untouched.
                    If Empresa.Rows(0)("LiteralModelo") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralModelo") = "" Then Empresa.Rows(0)("LiteralModelo") = "Artículos"
                    If Empresa.Rows(0)("LiteralFamilia") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralFamilia") = "" Then Empresa.Rows(0)("LiteralFamilia") = "Familias"
                    If Empresa.Rows(0)("LiteralSubFamilia") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralSubFamilia") = "" Then Empresa.Rows(0)("LiteralSubFamilia") = "SubFamilias"
                    If Empresa.Rows(0)("LiteralTemporada") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralTemporada") = "" Then Empresa.Rows(0)("LiteralTemporada") = "Temporadas"
                    If Empresa.Rows(0)("LiteralFabricante") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralFabricante") = "" Then Empresa.Rows(0)("LiteralFabricante") = "Fabricantes"
                    If Empresa.Rows(0)("LiteralMarca") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralMarca") = "" Then Empresa.Rows(0)("LiteralMarca") = "Marcas"
                    If Empresa.Rows(0)("LiteralColor") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralColor") = "" Then Empresa.Rows(0)("LiteralColor") = "Colores"
                    If Empresa.Rows(0)("LiteralTalla") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralTalla") = "" Then Empresa.Rows(0)("LiteralTalla") = "Tallas"
                    If Empresa.Rows(0)("LiteralTienda") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralTienda") = "" Then Empresa.Rows(0)("LiteralTienda") = "Tiendas"

                    ' Posweb, SydeRel, Z, X and Ok get identical values in every language branch.
                    Cadenas.Posweb = "WebPOS"
                    Cadenas.Tareas = "Tareas"
                    Cadenas.SydeRel = "SydeRel"
                    Cadenas.InicioDia = "Inicio Dia"
                    Cadenas.Arqueo = "Arqueo"
                    Cadenas.Cobros = "Cobros"
                    Cadenas.Pagos = "Pagos"
                    Cadenas.TipBusquedaProducto = "Introduzca código de producto, de barras o descripción"
                    Cadenas.Importe = "Importe"
                    Cadenas.Espera = "Espera"
                    Cadenas.Devolucion = "Devolución"
                    Cadenas.Pagar = "Pagar"
                    Cadenas.Z = "Z"
                    Cadenas.X = "X"
                    Cadenas.Ok = "Ok"
                    Cadenas.Cancelar = "Cancelar"
                    Cadenas.SeleccioneCifra = "Seleccione cifra"
                    Cadenas.Cobrar = "Cobrar"
                    Cadenas.TotalAPagar = "Total a pagar"
                    Cadenas.Factura = "Factura"
                    Cadenas.ETicket = "eTicket"
                    Cadenas.TambienImprimir = "también Imprimir"
                    Cadenas.Email = "Email"
                    Cadenas.TipEmail = "Introduzca el email del cliente"
                    Cadenas.DescripcionCobroPago = "Descripción"
                    Cadenas.TipDescripcionCobroPago = "Introduzca la descripción"
                    Cadenas.FormaDePago = "Forma de pago"
                    Cadenas.SeleccioneElCliente = "Seleccione el Cliente"
                    Cadenas.TipSeleccioneElCliente = "Introduzca el nombre o cif del cliente"
                    Cadenas.CodigoCliente = "Código"
                    Cadenas.NombreCliente = "Nombre"
                    Cadenas.TelefonoCliente = "Teléfono"
                    Cadenas.CifCliente = "Cif"
                    Cadenas.NuevoCliente = "Nuevo Cliente"
                    Cadenas.SeleccioneTiendaCaja = "Seleccione Tienda (Caja)"
                    Cadenas.SeleccioneVendedor = "Seleccione Vendedor"
                    Cadenas.SeleccioneVentaEspera = "Seleccione Venta Espera"
                    Cadenas.NuevaVenta = "Nueva Venta"
                    Cadenas.Total = "Total"
                    Cadenas.Lineas = "Lineas"
                    Cadenas.Seleccionada = "Seleccionada"
                    Cadenas.Impuestos = "Impuestos"
                    Cadenas.Recibido = "Recibido"
                    Cadenas.Cambio = "Cambio"
                    Cadenas.TotalDeclarado = "Total declarado"
                    Cadenas.SinResultados = "No se encontraron registros coincidentes"
                    Cadenas.Descripcion = "Descripción"
                    Cadenas.Cantidad = "Cantidad"
                    Cadenas.Codigo = "Código"
                    Cadenas.Precio = "Precio"
                    Cadenas.ArqueoCaja = "Arqueo de caja"
                    Cadenas.DiferenciasCaja = "Diferencias de caja"
                    Cadenas.Descuento = "Descuento"
                    ' SesionCerrada and SuperadasTransacciones are only sent as text with the
                    ' other strings. Nothing in this method counts operations or closes other
                    ' sessions.
                    Cadenas.SesionCerrada = "Abierta otra sesión SydeRel con este usuario, esta sesión se cerrará."
                    Cadenas.SuperadasTransacciones = "Superadas el número de operaciones máximas permitidas para una versión Free."
                    Cadenas.Configuracion = "Configuración"
                    Cadenas.ImprimirUltimoTicket = "Imprimir último ticket"
                    ' Favoritos is also used below as the description of the Favorites
                    ' pseudo-family. There it is placed between single quotes without escaping, so
                    ' the value in every branch must contain no apostrophe; all current values
                    ' satisfy this.
                    Cadenas.Favoritos = "Favoritos"
                    Cadenas.Imprimir = "Imprimir"
                    Cadenas.Refrescar = "Refrescar"
                ' Catalan branch: the same nine literal defaults and the same string fields as the
                ' Spanish branch above, in the same order.
                Case "CA"
                    If Empresa.Rows(0)("LiteralModelo") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralModelo") = "" Then Empresa.Rows(0)("LiteralModelo") = "Articles"
                    If Empresa.Rows(0)("LiteralFamilia") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralFamilia") = "" Then Empresa.Rows(0)("LiteralFamilia") = "Families"
                    If Empresa.Rows(0)("LiteralSubFamilia") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralSubFamilia") = "" Then Empresa.Rows(0)("LiteralSubFamilia") = "SubFamilies"
                    If Empresa.Rows(0)("LiteralTemporada") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralTemporada") = "" Then Empresa.Rows(0)("LiteralTemporada") = "Temporades"
                    If Empresa.Rows(0)("LiteralFabricante") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralFabricante") = "" Then Empresa.Rows(0)("LiteralFabricante") = "Fabricants"
                    If Empresa.Rows(0)("LiteralMarca") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralMarca") = "" Then Empresa.Rows(0)("LiteralMarca") = "Marques"
                    If Empresa.Rows(0)("LiteralColor") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralColor") = "" Then Empresa.Rows(0)("LiteralColor") = "Colors"
                    If Empresa.Rows(0)("LiteralTalla") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralTalla") = "" Then Empresa.Rows(0)("LiteralTalla") = "Talles"
                    If Empresa.Rows(0)("LiteralTienda") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralTienda") = "" Then Empresa.Rows(0)("LiteralTienda") = "Botigues"

                    Cadenas.Posweb = "WebPOS"
                    Cadenas.Tareas = "Tareas"
                    Cadenas.SydeRel = "SydeRel"
                    Cadenas.InicioDia = "Inici Dia"
                    Cadenas.Arqueo = "Arqueig"
                    Cadenas.Cobros = "Cobraments"
                    Cadenas.Pagos = "Pagaments"
                    Cadenas.TipBusquedaProducto = "Introdueixi codi de producte, de barres o descripció"
                    Cadenas.Importe = "Import"
                    Cadenas.Espera = "Espera"
                    Cadenas.Devolucion = "Devolució"
                    Cadenas.Pagar = "Pagar"
                    Cadenas.Z = "Z"
                    Cadenas.X = "X"
                    Cadenas.Ok = "Ok"
                    Cadenas.Cancelar = "Cancel.lar"
                    Cadenas.SeleccioneCifra = "Seleccioneu xifra"
                    Cadenas.Cobrar = "Cobrar"
                    Cadenas.TotalAPagar = "Total a pagar"
                    Cadenas.Factura = "Factura"
                    Cadenas.ETicket = "eTicket"
                    Cadenas.TambienImprimir = "també Imprimir"
                    Cadenas.Email = "Email"
                    Cadenas.TipEmail = "Introduïu el email del client"
                    Cadenas.DescripcionCobroPago = "Descripció"
                    Cadenas.TipDescripcionCobroPago = "Introduïu la descripció"
                    Cadenas.FormaDePago = "Forma de pagament"
                    Cadenas.SeleccioneElCliente = "Seleccioneu el Client"
                    Cadenas.TipSeleccioneElCliente = "Introduïu el nom o CIF del client"
                    Cadenas.CodigoCliente = "Codi"
                    Cadenas.NombreCliente = "Nom"
                    Cadenas.TelefonoCliente = "Telèfon"
                    Cadenas.CifCliente = "Cif"
                    Cadenas.NuevoCliente = "Nou Client"
                    Cadenas.SeleccioneTiendaCaja = "Sel.leccioni botiga (Caixa)"
                    Cadenas.SeleccioneVendedor = "Sel.leccioni Venedor"
                    Cadenas.SeleccioneVentaEspera = "Sel.leccioni Venda Espera"
                    Cadenas.NuevaVenta = "Nova Venda"
                    Cadenas.Total = "Total"
                    Cadenas.Lineas = "Línies"
                    Cadenas.Seleccionada = "Sel.leccionada"
                    Cadenas.Impuestos = "Impostos"
                    Cadenas.Recibido = "Rebut"
                    Cadenas.Cambio = "Canvi"
                    Cadenas.TotalDeclarado = "Total declarat"
                    Cadenas.SinResultados = "No s'han trobat registres coincidents"
                    Cadenas.Descripcion = "Descripció"
                    Cadenas.Cantidad = "Quantitat"
                    Cadenas.Codigo = "Codi"
                    Cadenas.Precio = "Preu"
                    Cadenas.ArqueoCaja = "Arqueig de caixa"
                    Cadenas.DiferenciasCaja = "Diferències de caixa"
                    Cadenas.Descuento = "Descompte"
                    Cadenas.SesionCerrada = "Oberta una altra sessió SydeRel amb aquest usuari, aquesta sessió es tancarà."
                    Cadenas.SuperadasTransacciones = "Superades el nombre d'operacions màximes permeses per una versió Free."
                    Cadenas.Configuracion = "Configuració"
                    Cadenas.ImprimirUltimoTicket = "Imprimir últim ticket"
                    Cadenas.Favoritos = "Favorits"
                    Cadenas.Imprimir = "Imprimir"
                    Cadenas.Refrescar = "Refrescar"
                ' English branch, built the same way; only the texts differ.
                Case "EN"
                    If Empresa.Rows(0)("LiteralModelo") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralModelo") = "" Then Empresa.Rows(0)("LiteralModelo") = "Products"
                    If Empresa.Rows(0)("LiteralFamilia") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralFamilia") = "" Then Empresa.Rows(0)("LiteralFamilia") = "Categories"
                    If Empresa.Rows(0)("LiteralSubFamilia") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralSubFamilia") = "" Then Empresa.Rows(0)("LiteralSubFamilia") = "SubCategories"
                    If Empresa.Rows(0)("LiteralTemporada") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralTemporada") = "" Then Empresa.Rows(0)("LiteralTemporada") = "Seasons"
                    If Empresa.Rows(0)("LiteralFabricante") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralFabricante") = "" Then Empresa.Rows(0)("LiteralFabricante") = "Manufacturers"
                    If Empresa.Rows(0)("LiteralMarca") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralMarca") = "" Then Empresa.Rows(0)("LiteralMarca") = "Brands"
                    If Empresa.Rows(0)("LiteralColor") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralColor") = "" Then Empresa.Rows(0)("LiteralColor") = "Colors"
                    If Empresa.Rows(0)("LiteralTalla") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralTalla") = "" Then Empresa.Rows(0)("LiteralTalla") = "Sizes"
                    If Empresa.Rows(0)("LiteralTienda") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralTienda") = "" Then Empresa.Rows(0)("LiteralTienda") = "Stores"

                    Cadenas.Posweb = "WebPOS"
                    Cadenas.Tareas = "Tasks"
                    Cadenas.SydeRel = "SydeRel"
                    Cadenas.InicioDia = "Start day"
                    Cadenas.Arqueo = "Close day"
                    Cadenas.Cobros = "Cash in"
                    Cadenas.Pagos = "Expenses"
                    Cadenas.TipBusquedaProducto = "Enter product id, barcode or description"
                    Cadenas.Importe = "Amount"
                    Cadenas.Espera = "Hold"
                    Cadenas.Devolucion = "Returns"
                    Cadenas.Pagar = "Pay"
                    Cadenas.Z = "Z"
                    Cadenas.X = "X"
                    Cadenas.Ok = "Ok"
                    Cadenas.Cancelar = "Cancel"
                    Cadenas.SeleccioneCifra = "Select value"
                    Cadenas.Cobrar = "Pay"
                    Cadenas.TotalAPagar = "Total amount"
                    Cadenas.Factura = "Invoice"
                    Cadenas.ETicket = "eReceipt"
                    Cadenas.TambienImprimir = "also Print"
                    Cadenas.Email = "Email"
                    Cadenas.TipEmail = "Enter the customer's email"
                    Cadenas.DescripcionCobroPago = "Description"
                    Cadenas.TipDescripcionCobroPago = "Enter description"
                    Cadenas.FormaDePago = "Mode of payment"
                    Cadenas.SeleccioneElCliente = "Select customer"
                    Cadenas.TipSeleccioneElCliente = "Enter customer's name or cif"
                    Cadenas.CodigoCliente = "Id"
                    Cadenas.NombreCliente = "Name"
                    Cadenas.TelefonoCliente = "Phone"
                    Cadenas.CifCliente = "Cif"
                    Cadenas.NuevoCliente = "New customer"
                    Cadenas.SeleccioneTiendaCaja = "Select store (POS)"
                    Cadenas.SeleccioneVendedor = "Select employee"
                    Cadenas.SeleccioneVentaEspera = "Select hold sale"
                    Cadenas.NuevaVenta = "New sale"
                    Cadenas.Total = "Total"
                    Cadenas.Lineas = "Lines"
                    Cadenas.Seleccionada = "Select"
                    Cadenas.Impuestos = "Taxes"
                    Cadenas.Recibido = "Received"
                    Cadenas.Cambio = "Change"
                    Cadenas.TotalDeclarado = "Total declared"
                    Cadenas.SinResultados = "No matching records found"
                    Cadenas.Descripcion = "Description"
                    Cadenas.Cantidad = "Quantity"
                    Cadenas.Codigo = "Code"
                    Cadenas.Precio = "Price"
                    Cadenas.ArqueoCaja = "Cash Count"
                    Cadenas.DiferenciasCaja = "Differences POS"
                    Cadenas.Descuento = "Discount"
                    Cadenas.SesionCerrada = "SydeRel open another session with this user, this session will be closed."
                    Cadenas.SuperadasTransacciones = "Exceeded the maximum allowable number of operations for a Free version."
                    Cadenas.Configuracion = "Settings"
                    Cadenas.ImprimirUltimoTicket = "Print last receipt"
                    Cadenas.Favoritos = "Favorites"
                    Cadenas.Imprimir = "Print"
                    Cadenas.Refrescar = "Refresh"
                ' French branch, with the same structure as the others.
                Case "FR"
                    If Empresa.Rows(0)("LiteralModelo") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralModelo") = "" Then Empresa.Rows(0)("LiteralModelo") = "Articles"
                    If Empresa.Rows(0)("LiteralFamilia") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralFamilia") = "" Then Empresa.Rows(0)("LiteralFamilia") = "Familles"
                    If Empresa.Rows(0)("LiteralSubFamilia") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralSubFamilia") = "" Then Empresa.Rows(0)("LiteralSubFamilia") = "SubFamilles"
                    If Empresa.Rows(0)("LiteralTemporada") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralTemporada") = "" Then Empresa.Rows(0)("LiteralTemporada") = "Saisons"
                    If Empresa.Rows(0)("LiteralFabricante") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralFabricante") = "" Then Empresa.Rows(0)("LiteralFabricante") = "Fabricants"
                    If Empresa.Rows(0)("LiteralMarca") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralMarca") = "" Then Empresa.Rows(0)("LiteralMarca") = "Marques"
                    If Empresa.Rows(0)("LiteralColor") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralColor") = "" Then Empresa.Rows(0)("LiteralColor") = "Couleurs"
                    If Empresa.Rows(0)("LiteralTalla") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralTalla") = "" Then Empresa.Rows(0)("LiteralTalla") = "Tailles"
                    If Empresa.Rows(0)("LiteralTienda") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralTienda") = "" Then Empresa.Rows(0)("LiteralTienda") = "Magasins"

                    Cadenas.Posweb = "WebPOS"
                    Cadenas.Tareas = "Tâches"
                    Cadenas.SydeRel = "SydeRel"
                    Cadenas.InicioDia = "Commencez la journée"
                    Cadenas.Arqueo = "Fermer jour"
                    Cadenas.Cobros = "Cash in"
                    Cadenas.Pagos = "Dépenses"
                    Cadenas.TipBusquedaProducto = "Entrez l'identité de produit, code barre ou la description"
                    Cadenas.Importe = "Montant"
                    Cadenas.Espera = "Hold"
                    Cadenas.Devolucion = "Retours"
                    Cadenas.Pagar = "Payer"
                    Cadenas.Z = "Z"
                    Cadenas.X = "X"
                    Cadenas.Ok = "Ok"
                    Cadenas.Cancelar = "Annuler"
                    Cadenas.SeleccioneCifra = "Sélectionner la valeur"
                    Cadenas.Cobrar = "Payer"
                    Cadenas.TotalAPagar = "Montant total"
                    Cadenas.Factura = "Facture"
                    Cadenas.ETicket = "eTicket"
                    Cadenas.TambienImprimir = "imprimer"
                    Cadenas.Email = "Email"
                    Cadenas.TipEmail = "Entrez l'email du client"
                    Cadenas.DescripcionCobroPago = "Description"
                    Cadenas.TipDescripcionCobroPago = "Entrez une description"
                    Cadenas.FormaDePago = "Mode de paiement"
                    Cadenas.SeleccioneElCliente = "Sélectionnez la clientèle"
                    Cadenas.TipSeleccioneElCliente = "Entrez le nom ou le caf du client"
                    Cadenas.CodigoCliente = "Id"
                    Cadenas.NombreCliente = "Nome"
                    Cadenas.TelefonoCliente = "Téléphone"
                    Cadenas.CifCliente = "Cif"
                    Cadenas.NuevoCliente = "Nouveau client"
                    Cadenas.SeleccioneTiendaCaja = "Sélectionner un magasin (POS)"
                    Cadenas.SeleccioneVendedor = "Sélectionner employé"
                    Cadenas.SeleccioneVentaEspera = "Sélectionner la vente de maintien"
                    Cadenas.NuevaVenta = "Nouvelle vente"
                    Cadenas.Total = "Total"
                    Cadenas.Lineas = "Lignes"
                    Cadenas.Seleccionada = "Select"
                    Cadenas.Impuestos = "Taxes"
                    Cadenas.Recibido = "Reçu"
                    Cadenas.Cambio = "Change"
                    Cadenas.TotalDeclarado = "Total a déclaré"
                    Cadenas.SinResultados = "Aucun enregistrement correspondant trouvé"
                    Cadenas.Descripcion = "Description"
                    Cadenas.Cantidad = "Quantité"
                    Cadenas.Codigo = "Code"
                    Cadenas.Precio = "Prix"
                    Cadenas.ArqueoCaja = "Comptage de caisse"
                    Cadenas.DiferenciasCaja = "Différences POS "
                    Cadenas.Descuento = "Réduction"
                    Cadenas.SesionCerrada = "SydeRel ouvrir une autre session avec cet utilisateur, cette session sera fermée."
                    Cadenas.SuperadasTransacciones = "Dépassé le nombre maximal d'opérations pour une version gratuite."
                    Cadenas.Configuracion = "Paramètres"
                    Cadenas.ImprimirUltimoTicket = "Imprimer dernière réception"
                    Cadenas.Favoritos = "Favoris"
                    Cadenas.Imprimir = "Imprimer"
                    Cadenas.Refrescar = "Rafraîchir"
                ' Portuguese branch, with the same structure as the others.
                Case "PT"
                    If Empresa.Rows(0)("LiteralModelo") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralModelo") = "" Then Empresa.Rows(0)("LiteralModelo") = "Artigos"
                    If Empresa.Rows(0)("LiteralFamilia") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralFamilia") = "" Then Empresa.Rows(0)("LiteralFamilia") = "Famílias"
                    If Empresa.Rows(0)("LiteralSubFamilia") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralSubFamilia") = "" Then Empresa.Rows(0)("LiteralSubFamilia") = "SubFamílias"
                    If Empresa.Rows(0)("LiteralTemporada") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralTemporada") = "" Then Empresa.Rows(0)("LiteralTemporada") = "Temporadas"
                    If Empresa.Rows(0)("LiteralFabricante") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralFabricante") = "" Then Empresa.Rows(0)("LiteralFabricante") = "Fabricantes"
                    If Empresa.Rows(0)("LiteralMarca") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralMarca") = "" Then Empresa.Rows(0)("LiteralMarca") = "Marcas"
                    If Empresa.Rows(0)("LiteralColor") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralColor") = "" Then Empresa.Rows(0)("LiteralColor") = "Cores"
                    If Empresa.Rows(0)("LiteralTalla") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralTalla") = "" Then Empresa.Rows(0)("LiteralTalla") = "Tamanho"
                    If Empresa.Rows(0)("LiteralTienda") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralTienda") = "" Then Empresa.Rows(0)("LiteralTienda") = "Lojas"

                    Cadenas.Posweb = "WebPOS"
                    Cadenas.Tareas = "Tarefas"
                    Cadenas.SydeRel = "SydeRel"
                    Cadenas.InicioDia = "Abertura de caixa"
                    Cadenas.Arqueo = "Encerramento de caixa"
                    Cadenas.Cobros = "Entradas de caixa"
                    Cadenas.Pagos = "Saídas de caixa"
                    Cadenas.TipBusquedaProducto = "Digite id de produto, codebar ou descrição"
                    Cadenas.Importe = "Valor"
                    Cadenas.Espera = "em Curso"
                    Cadenas.Devolucion = "Retorna"
                    Cadenas.Pagar = "Pagar"
                    Cadenas.Z = "Z"
                    Cadenas.X = "X"
                    Cadenas.Ok = "Ok"
                    Cadenas.Cancelar = "Cancelar"
                    Cadenas.SeleccioneCifra = "Selecione valor"
                    Cadenas.Cobrar = "Pagar"
                    Cadenas.TotalAPagar = "Valor total"
                    Cadenas.Factura = "Fatura"
                    Cadenas.ETicket = "eTicket"
                    Cadenas.TambienImprimir = "também imprimir"
                    Cadenas.Email = "Email"
                    Cadenas.TipEmail = "Digite e-mail do cliente"
                    Cadenas.DescripcionCobroPago = "Descrição"
                    Cadenas.TipDescripcionCobroPago = "Digite descrição"
                    Cadenas.FormaDePago = "Forma de pagamento"
                    Cadenas.SeleccioneElCliente = "Select cliente"
                    Cadenas.TipSeleccioneElCliente = "Digite o nome ou cif do cliente"
                    Cadenas.CodigoCliente = "Id"
                    Cadenas.NombreCliente = "Nome"
                    Cadenas.TelefonoCliente = "Telefone"
                    Cadenas.CifCliente = "Cif"
                    Cadenas.NuevoCliente = "Novo cliente"
                    Cadenas.SeleccioneTiendaCaja = "Select loja (POS)"
                    Cadenas.SeleccioneVendedor = "Select empregado"
                    Cadenas.SeleccioneVentaEspera = "Select venda em curso"
                    Cadenas.NuevaVenta = "Nova venda"
                    Cadenas.Total = "Total"
                    Cadenas.Lineas = "Linhas"
                    Cadenas.Seleccionada = "Selecionar"
                    Cadenas.Impuestos = "Impostos"
                    Cadenas.Recibido = "Recebido"
                    Cadenas.Cambio = "Change"
                    Cadenas.TotalDeclarado = "Total declarou"
                    Cadenas.SinResultados = "Não há registros correspondentes foram encontrados"
                    Cadenas.Descripcion = "Descrição"
                    Cadenas.Cantidad = "Quantidade"
                    Cadenas.Codigo = "Código"
                    Cadenas.Precio = "Preço"
                    Cadenas.ArqueoCaja = "Contagem de dinheiro"
                    Cadenas.DiferenciasCaja = "Diferenças caixa"
                    Cadenas.Descuento = "Desconto"
                    Cadenas.SesionCerrada = "SydeRel abrir outra sessão com esse usuário, esta sessão será encerrada."
                    Cadenas.SuperadasTransacciones = "Excedeu o número máximo permitido de operações para uma versão grátis."
                    Cadenas.Configuracion = "Configurações"
                    Cadenas.ImprimirUltimoTicket = "Imprimir último recibo"
                    Cadenas.Favoritos = "Favoritos"
                    Cadenas.Imprimir = "Imprimir"
                    Cadenas.Refrescar = "Refrescar"
                ' Chinese branch. The texts are UTF-8 literals that Json.NET writes out unchanged
                ' when the Cadenas object is serialized.
                Case "ZH"
                    If Empresa.Rows(0)("LiteralModelo") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralModelo") = "" Then Empresa.Rows(0)("LiteralModelo") = "用品"
                    If Empresa.Rows(0)("LiteralFamilia") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralFamilia") = "" Then Empresa.Rows(0)("LiteralFamilia") = "家庭"
                    If Empresa.Rows(0)("LiteralSubFamilia") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralSubFamilia") = "" Then Empresa.Rows(0)("LiteralSubFamilia") = "亚科"
                    If Empresa.Rows(0)("LiteralTemporada") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralTemporada") = "" Then Empresa.Rows(0)("LiteralTemporada") = "季节"
                    If Empresa.Rows(0)("LiteralFabricante") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralFabricante") = "" Then Empresa.Rows(0)("LiteralFabricante") = "制造商"
                    If Empresa.Rows(0)("LiteralMarca") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralMarca") = "" Then Empresa.Rows(0)("LiteralMarca") = "品牌"
                    If Empresa.Rows(0)("LiteralColor") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralColor") = "" Then Empresa.Rows(0)("LiteralColor") = "颜色"
                    If Empresa.Rows(0)("LiteralTalla") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralTalla") = "" Then Empresa.Rows(0)("LiteralTalla") = "大小"
                    If Empresa.Rows(0)("LiteralTienda") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralTienda") = "" Then Empresa.Rows(0)("LiteralTienda") = "专卖店"

                    Cadenas.Posweb = "WebPOS"
                    Cadenas.Tareas = "任务"
                    Cadenas.SydeRel = "SydeRel"
                    Cadenas.InicioDia = "启动日"
                    Cadenas.Arqueo = "关天"
                    Cadenas.Cobros = "现金"
                    Cadenas.Pagos = "支出"
                    Cadenas.TipBusquedaProducto = "请输入产品编号，条形码数据或说明"
                    Cadenas.Importe = "金额"
                    Cadenas.Espera = "持有"
                    Cadenas.Devolucion = "返回"
                    Cadenas.Pagar = "支付"
                    Cadenas.Z = "Z"
                    Cadenas.X = "X"
                    Cadenas.Ok = "Ok"
                    Cadenas.Cancelar = "取消"
                    Cadenas.SeleccioneCifra = "选择值"
                    Cadenas.Cobrar = "支付"
                    Cadenas.TotalAPagar = "合计金额"
                    Cadenas.Factura = "发票"
                    Cadenas.ETicket = "eReceipt"
                    Cadenas.TambienImprimir = "同时打印"
                    Cadenas.Email = "电子邮件"
                    Cadenas.TipEmail = "请输入客户的电子邮件"
                    Cadenas.DescripcionCobroPago = "说明"
                    Cadenas.TipDescripcionCobroPago = "输入说明"
                    Cadenas.FormaDePago = "支付方式"
                    Cadenas.SeleccioneElCliente = "选择客户"
                    Cadenas.TipSeleccioneElCliente = "输入客户名称或CIF"
                    Cadenas.CodigoCliente = "Id"
                    Cadenas.NombreCliente = "姓名"
                    Cadenas.TelefonoCliente = "电话"
                    Cadenas.CifCliente = "到岸价格"
                    Cadenas.NuevoCliente = "新客户"
                    Cadenas.SeleccioneTiendaCaja = "选择商店（POS）"
                    Cadenas.SeleccioneVendedor = "选择员工"
                    Cadenas.SeleccioneVentaEspera = "选择保持销售"
                    Cadenas.NuevaVenta = "新买卖"
                    Cadenas.Total = "总计"
                    Cadenas.Lineas = "行"
                    Cadenas.Seleccionada = "选择"
                    Cadenas.Impuestos = "税"
                    Cadenas.Recibido = "接收"
                    Cadenas.Cambio = "更改"
                    Cadenas.TotalDeclarado = "总申报"
                    Cadenas.SinResultados = "没有找到匹配的记录"
                    Cadenas.Descripcion = "描述"
                    Cadenas.Cantidad = "数量"
                    Cadenas.Codigo = "码"
                    Cadenas.Precio = "价格"
                    Cadenas.ArqueoCaja = "现金盘点"
                    Cadenas.DiferenciasCaja = "POS机的区别 "
                    Cadenas.Descuento = "折扣"
                    Cadenas.SesionCerrada = "SydeRel打开另一个会话使用此用户，本次会议将被关闭。"
                    Cadenas.SuperadasTransacciones = "超过操作所允许的最大数量的免费版本"
                    Cadenas.Configuracion = "设置"
                    Cadenas.ImprimirUltimoTicket = "打印最后一张票"
                    Cadenas.Favoritos = "收藏"
                    Cadenas.Imprimir = "打印"
                    Cadenas.Refrescar = "刷新"
                ' German branch, with the same structure as the others.
                Case "DE"
                    If Empresa.Rows(0)("LiteralModelo") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralModelo") = "" Then Empresa.Rows(0)("LiteralModelo") = "Artikel"
                    If Empresa.Rows(0)("LiteralFamilia") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralFamilia") = "" Then Empresa.Rows(0)("LiteralFamilia") = "Familien"
                    If Empresa.Rows(0)("LiteralSubFamilia") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralSubFamilia") = "" Then Empresa.Rows(0)("LiteralSubFamilia") = "Unterfamilien"
                    If Empresa.Rows(0)("LiteralTemporada") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralTemporada") = "" Then Empresa.Rows(0)("LiteralTemporada") = "Jahreszeiten"
                    If Empresa.Rows(0)("LiteralFabricante") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralFabricante") = "" Then Empresa.Rows(0)("LiteralFabricante") = "Hersteller"
                    If Empresa.Rows(0)("LiteralMarca") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralMarca") = "" Then Empresa.Rows(0)("LiteralMarca") = "Markes"
                    If Empresa.Rows(0)("LiteralColor") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralColor") = "" Then Empresa.Rows(0)("LiteralColor") = "Farben"
                    If Empresa.Rows(0)("LiteralTalla") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralTalla") = "" Then Empresa.Rows(0)("LiteralTalla") = "Größen"
                    If Empresa.Rows(0)("LiteralTienda") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralTienda") = "" Then Empresa.Rows(0)("LiteralTienda") = "Laden"

                    Cadenas.Posweb = "WebPOS"
                    Cadenas.Tareas = "Aufgaben"
                    Cadenas.SydeRel = "SydeRel"
                    Cadenas.InicioDia = "Starttag"
                    Cadenas.Arqueo = "Arching"
                    Cadenas.Cobros = "Sammlungen"
                    Cadenas.Pagos = "Zahlungen"
                    Cadenas.TipBusquedaProducto = "Geben Sie den Produktcode, der Barcode oder die Beschreibung"
                    Cadenas.Importe = "Betrag"
                    Cadenas.Espera = "Warten"
                    Cadenas.Devolucion = "Rückgabe"
                    Cadenas.Pagar = "Auszahlen"
                    Cadenas.Z = "Z"
                    Cadenas.X = "X"
                    Cadenas.Ok = "Ok"
                    Cadenas.Cancelar = "Annullieren"
                    Cadenas.SeleccioneCifra = "Wählen Sie eine Menge"
                    Cadenas.Cobrar = "Bezahlen"
                    Cadenas.TotalAPagar = "Endsumme"
                    Cadenas.Factura = "Rechnung"
                    Cadenas.ETicket = "eReceipt"
                    Cadenas.TambienImprimir = "auch drucken"
                    Cadenas.Email = "Email"
                    Cadenas.TipEmail = "Geben sie die eMail-Client"
                    Cadenas.DescripcionCobroPago = "Beschreibung"
                    Cadenas.TipDescripcionCobroPago = "Geben Sie eine beschreibung"
                    Cadenas.FormaDePago = "Zahlungsmethode"
                    Cadenas.SeleccioneElCliente = "Wählen Sie den kunde"
                    Cadenas.TipSeleccioneElCliente = "Geben Sie den Namen oder Kunden id"
                    Cadenas.CodigoCliente = "Code"
                    Cadenas.NombreCliente = "Name"
                    Cadenas.TelefonoCliente = "Telefon"
                    Cadenas.CifCliente = "Cif"
                    Cadenas.NuevoCliente = "Neuer kunde"
                    Cadenas.SeleccioneTiendaCaja = "Wählen Sie Geschäft und POS"
                    Cadenas.SeleccioneVendedor = "Wählen Sie Lieferanten"
                    Cadenas.SeleccioneVentaEspera = "Wählen Sie angemeldet verkaufen"
                    Cadenas.NuevaVenta = "Neu verkauf"
                    Cadenas.Total = "Betrag"
                    Cadenas.Lineas = "Linien"
                    Cadenas.Seleccionada = "Ausgewählt"
                    Cadenas.Impuestos = "Besteuerung"
                    Cadenas.Recibido = "Received"
                    Cadenas.Cambio = "Austausch"
                    Cadenas.TotalDeclarado = "Insgesamt erklärt"
                    Cadenas.SinResultados = "Keine Notiz gefunden!"
                    Cadenas.Descripcion = "Beschreibung"
                    Cadenas.Cantidad = "Quantität"
                    Cadenas.Codigo = "Code"
                    Cadenas.Precio = "Preis"
                    Cadenas.ArqueoCaja = "Kassensturz"
                    Cadenas.DiferenciasCaja = "Barzahlung Unterschiede"
                    Cadenas.Descuento = "Rabatt"
                    Cadenas.SesionCerrada = "Öffnen Sie eine weitere Sitzung SydeRel Mit diesem User wird diese Sitzung geschlossen werden."
                    Cadenas.SuperadasTransacciones = "Überschritten maximale Anzahl der zulässigen Operationen für einen Free-Version."
                    Cadenas.Configuracion = "Konfiguration"
                    Cadenas.ImprimirUltimoTicket = "Druck letzter Beleg"
                    Cadenas.Favoritos = "Favoriten"
                    Cadenas.Imprimir = "Ausdrucken"
                    Cadenas.Refrescar = "Auffrischen"
                ' Italian branch, with the same structure as the others.
                Case "IT"
                    If Empresa.Rows(0)("LiteralModelo") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralModelo") = "" Then Empresa.Rows(0)("LiteralModelo") = "Articoli"
                    If Empresa.Rows(0)("LiteralFamilia") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralFamilia") = "" Then Empresa.Rows(0)("LiteralFamilia") = "Famiglie"
                    If Empresa.Rows(0)("LiteralSubFamilia") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralSubFamilia") = "" Then Empresa.Rows(0)("LiteralSubFamilia") = "Sottofamiglie"
                    If Empresa.Rows(0)("LiteralTemporada") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralTemporada") = "" Then Empresa.Rows(0)("LiteralTemporada") = "Stagioni"
                    If Empresa.Rows(0)("LiteralFabricante") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralFabricante") = "" Then Empresa.Rows(0)("LiteralFabricante") = "Produttori"
                    If Empresa.Rows(0)("LiteralMarca") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralMarca") = "" Then Empresa.Rows(0)("LiteralMarca") = "Brands"
                    If Empresa.Rows(0)("LiteralColor") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralColor") = "" Then Empresa.Rows(0)("LiteralColor") = "Colori"
                    If Empresa.Rows(0)("LiteralTalla") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralTalla") = "" Then Empresa.Rows(0)("LiteralTalla") = "Taglie"
                    If Empresa.Rows(0)("LiteralTienda") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralTienda") = "" Then Empresa.Rows(0)("LiteralTienda") = "Negozi"

                    Cadenas.Posweb = "WebPOS"
                    Cadenas.Tareas = "Operazioni"
                    Cadenas.SydeRel = "SydeRel"
                    Cadenas.InicioDia = "Inizio giorno"
                    Cadenas.Arqueo = "Chiusura"
                    Cadenas.Cobros = "Collezioni"
                    Cadenas.Pagos = "Pagamenti"
                    Cadenas.TipBusquedaProducto = "Inserisci il codice prodotto, il codice a barre o la descrizione"
                    Cadenas.Importe = "Importo"
                    Cadenas.Espera = "Attesa"
                    Cadenas.Devolucion = "Ritorno"
                    Cadenas.Pagar = "Pagare"
                    Cadenas.Z = "Z"
                    Cadenas.X = "X"
                    Cadenas.Ok = "Ok"
                    Cadenas.Cancelar = "Cancellare"
                    Cadenas.SeleccioneCifra = "Selezionare un importo"
                    Cadenas.Cobrar = "Cassa"
                    Cadenas.TotalAPagar = "Totale"
                    Cadenas.Factura = "Fattura"
                    Cadenas.ETicket = "eReceipt"
                    Cadenas.TambienImprimir = "anche Stampa"
                    Cadenas.Email = "Email"
                    Cadenas.TipEmail = "Inserisci il client di email"
                    Cadenas.DescripcionCobroPago = "Descrizione"
                    Cadenas.TipDescripcionCobroPago = "Inserisci una descrizione"
                    Cadenas.FormaDePago = "Modalità di pagamento"
                    Cadenas.SeleccioneElCliente = "Selezionare il client"
                    Cadenas.TipSeleccioneElCliente = "Inserire il nome o id cliente"
                    Cadenas.CodigoCliente = "Codice"
                    Cadenas.NombreCliente = "Nome"
                    Cadenas.TelefonoCliente = "Telefono"
                    Cadenas.CifCliente = "Cif"
                    Cadenas.NuevoCliente = "Nuovo cliente"
                    Cadenas.SeleccioneTiendaCaja = "Selezionare negozi e POS"
                    Cadenas.SeleccioneVendedor = "Seleziona fornitore"
                    Cadenas.SeleccioneVentaEspera = "Seleziona vendita attesa"
                    Cadenas.NuevaVenta = "Nuova vendita"
                    Cadenas.Total = "Totale"
                    Cadenas.Lineas = "Lines"
                    Cadenas.Seleccionada = "Selezionata"
                    Cadenas.Impuestos = "Tassazione"
                    Cadenas.Recibido = "Ricevuto"
                    Cadenas.Cambio = "Cambiamento"
                    Cadenas.TotalDeclarado = "Total ha dichiarato"
                    Cadenas.SinResultados = "Non ha prodotto risultati"
                    Cadenas.Descripcion = "Descrizione"
                    Cadenas.Cantidad = "Cuantità"
                    Cadenas.Codigo = "Codice"
                    Cadenas.Precio = "Prezzo"
                    Cadenas.ArqueoCaja = "Chiusura fine giornata"
                    Cadenas.DiferenciasCaja = "Differenze di cassa"
                    Cadenas.Descuento = "Sconto"
                    Cadenas.SesionCerrada = "Aprire un'altra SydeRel sessione con l'utente, questa sessione verrà chiusa."
                    Cadenas.SuperadasTransacciones = "Superato il numero massimo di operazioni consentite per una versione gratuita."
                    Cadenas.Configuracion = "Configurazione"
                    Cadenas.ImprimirUltimoTicket = "Stampa ultimo ricevuta"
                    Cadenas.Favoritos = "Preferiti"
                    Cadenas.Imprimir = "Stampare"
                    Cadenas.Refrescar = "Rinfrescare"
                ' Dutch branch, the last case. Any language code not listed falls through the End
                ' Select with nothing set.
                Case "NL"
                    If Empresa.Rows(0)("LiteralModelo") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralModelo") = "" Then Empresa.Rows(0)("LiteralModelo") = "Producten"
                    If Empresa.Rows(0)("LiteralFamilia") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralFamilia") = "" Then Empresa.Rows(0)("LiteralFamilia") = "Categorieen"
                    If Empresa.Rows(0)("LiteralSubFamilia") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralSubFamilia") = "" Then Empresa.Rows(0)("LiteralSubFamilia") = "SubCategorieen"
                    If Empresa.Rows(0)("LiteralTemporada") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralTemporada") = "" Then Empresa.Rows(0)("LiteralTemporada") = "Seizoen"
                    If Empresa.Rows(0)("LiteralFabricante") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralFabricante") = "" Then Empresa.Rows(0)("LiteralFabricante") = "Klasse"
                    If Empresa.Rows(0)("LiteralMarca") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralMarca") = "" Then Empresa.Rows(0)("LiteralMarca") = "Merk"
                    If Empresa.Rows(0)("LiteralColor") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralColor") = "" Then Empresa.Rows(0)("LiteralColor") = "Kleur"
                    If Empresa.Rows(0)("LiteralTalla") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralTalla") = "" Then Empresa.Rows(0)("LiteralTalla") = "Afmeting"
                    If Empresa.Rows(0)("LiteralTienda") Is DBNull.Value OrElse Empresa.Rows(0)("LiteralTienda") = "" Then Empresa.Rows(0)("LiteralTienda") = "Winkels"

                    Cadenas.Posweb = "WebPOS"
                    Cadenas.Tareas = "Taken"
                    Cadenas.SydeRel = "SydeRel"
                    Cadenas.InicioDia = "Begin de dag"
                    Cadenas.Arqueo = "Sluiten dag"
                    Cadenas.Cobros = "Cash in"
                    Cadenas.Pagos = "Uitgaven"
                    Cadenas.TipBusquedaProducto = "Voer product id, barcode of beschrijving"
                    Cadenas.Importe = "Bedrag"
                    Cadenas.Espera = "Houden"
                    Cadenas.Devolucion = "Returns"
                    Cadenas.Pagar = "Betalen"
                    Cadenas.Z = "Z"
                    Cadenas.X = "X"
                    Cadenas.Ok = "Ok"
                    Cadenas.Cancelar = "Annuleer"
                    Cadenas.SeleccioneCifra = "selecteer waarde"
                    Cadenas.Cobrar = "Verzamelen"
                    Cadenas.TotalAPagar = "Totaalbedrag"
                    Cadenas.Factura = "Factuur"
                    Cadenas.ETicket = "eReceipt"
                    Cadenas.TambienImprimir = "ook Print"
                    Cadenas.Email = "Email"
                    Cadenas.TipEmail = "Voer e-mail van de klant"
                    Cadenas.DescripcionCobroPago = "Beschrijving"
                    Cadenas.TipDescripcionCobroPago = "Voer beschrijving"
                    Cadenas.FormaDePago = "Manier van betalen"
                    Cadenas.SeleccioneElCliente = "Selecteer de klant"
                    Cadenas.TipSeleccioneElCliente = "Voer de naam of CIF klant"
                    Cadenas.CodigoCliente = "Id"
                    Cadenas.NombreCliente = "Naam"
                    Cadenas.TelefonoCliente = "Telefoon"
                    Cadenas.CifCliente = "Cif"
                    Cadenas.NuevoCliente = "Nieuwe klant"
                    Cadenas.SeleccioneTiendaCaja = "Selecteer winkel (POS)"
                    Cadenas.SeleccioneVendedor = "Selecteer werknemer"
                    Cadenas.SeleccioneVentaEspera = "Selecteer hold verkoop"
                    Cadenas.NuevaVenta = "Nieuwe verkoop"
                    Cadenas.Total = "Totaal"
                    Cadenas.Lineas = "Lijnen"
                    Cadenas.Seleccionada = "Select"
                    Cadenas.Impuestos = "BTW"
                    Cadenas.Recibido = "Ontvangen"
                    Cadenas.Cambio = "Wisselgeld"
                    Cadenas.TotalDeclarado = "Totale gedeclareerde"
                    Cadenas.SinResultados = "Geen records die overeenstemmen"
                    Cadenas.Descripcion = "Beschrijving"
                    Cadenas.Cantidad = "Hoeveelheid"
                    Cadenas.Codigo = "Code"
                    Cadenas.Precio = "Prijs"
                    Cadenas.ArqueoCaja = "Cash Count"
                    Cadenas.DiferenciasCaja = "Verschillen POS"
                    Cadenas.Descuento = "Korting"
                    Cadenas.SesionCerrada = "SydeRel andere sessie met deze gebruiker te openen, zal deze sessie worden gesloten."
                    Cadenas.SuperadasTransacciones = "Hoger dan het maximaal toegestane aantal van de operaties voor een gratis versie."
                    Cadenas.Configuracion = "Instellingen"
                    Cadenas.ImprimirUltimoTicket = "Print laatste ontvangst"
                    Cadenas.Favoritos = "Favorieten"
                    Cadenas.Imprimir = "Afdruk"
                    Cadenas.Refrescar = "Vernieuwen"
            End Select

            ' After the switch the nine literals are copied from the company row. ToString turns a
            ' DBNull left by an unmatched language into an empty string, so these fields are
            ' strings in every case.
            Cadenas.LiteralModelo = Empresa.Rows(0)("LiteralModelo").ToString()
            Cadenas.LiteralFamilia = Empresa.Rows(0)("LiteralFamilia").ToString()
            Cadenas.LiteralSubFamilia = Empresa.Rows(0)("LiteralSubFamilia").ToString()
            Cadenas.LiteralTemporada = Empresa.Rows(0)("LiteralTemporada").ToString()
            Cadenas.LiteralFabricante = Empresa.Rows(0)("LiteralFabricante").ToString()
            Cadenas.LiteralMarca = Empresa.Rows(0)("LiteralMarca").ToString()
            Cadenas.LiteralColor = Empresa.Rows(0)("LiteralColor").ToString()
            Cadenas.LiteralTalla = Empresa.Rows(0)("LiteralTalla").ToString()
            Cadenas.LiteralTienda = Empresa.Rows(0)("LiteralTienda").ToString()

            ' The whole strings object goes out under the key Cadenas, followed by a comma for the
            ' next section.
            resultado &= """Cadenas"": " & JsonConvert.SerializeObject(Cadenas) & ","

            'FAMILIAS
            Dim Familias As New DataTable
            ' FamiliasAux holds the raw query result; Familias receives the sorted copy that is
            ' then altered and serialized.
            Dim FamiliasAux As New DataTable
            ' The DataSet is still empty at this point, so this Clear changes nothing. The same
            ' call before each later section is what removes the previous table.
            ds.Tables.Clear()

            ' SeccionId is the first section row the database returns, or '1' when its column is
            ' NULL; TOP 1 has no ORDER BY. All family configuration below is read for this one
            ' section only.
            Dim SeccionId As String = Aplicacion.ExecuteScalar(CadenaConexión, "SELECT TOP 1 ISNULL(SeccionId,'1') FROM Secciones")

            ' First branch: a single row with family code '0' labelled with the localized
            ' Favorites text. It carries the color and hide flag configured for article '0' as a
            ' family in this section. The SELECT has no FROM, so its WHERE either keeps this row
            ' or drops it. A configured Ocultar other than 0 removes Favorites from the list.
            Consulta = "SELECT '" & SeccionId & "' as SeccionId,'0' as CodigoDeFamilia, '" & Cadenas.Favoritos & "' as Descripcion,"
            ' This scalar subquery must match at most one configuration row, or SQL Server raises
            ' an error for a subquery returning several values. The same holds for the Ocultar
            ' subqueries.
            Consulta += " (SELECT Color FROM  TpvArticulosConfiguracion WHERE CodigoDeArticulo='0' AND EsFamilia=1 AND SeccionId=N'" & Replace(SeccionId, "'", "''") & "') as ColorId,'' as Color,"
            Consulta += " ISNULL((SELECT Ocultar FROM  TpvArticulosConfiguracion WHERE CodigoDeArticulo='0' AND EsFamilia=1 AND SeccionId=N'" & Replace(SeccionId, "'", "''") & "'),0) as Ocultar"
            Consulta += " WHERE  ISNULL((SELECT Ocultar FROM  TpvArticulosConfiguracion WHERE CodigoDeArticulo='0' AND EsFamilia=1 AND SeccionId=N'" & Replace(SeccionId, "'", "''") & "'),0)  = 0"

            ' When only favorites are shown, the query ends after the pseudo-family, so the result
            ' has at most that one row.
            If Not configuracion.MostrarSoloFavoritos Then

                ' UNION merges the three branches and drops rows that are identical in every
                ' column. The ORDER BY at the end sorts the combined result.
                Consulta += "  UNION"
                ' Second branch: every family with no configuration row in this section. Each uses
                ' its own description, with no color, not hidden, and an empty SeccionId.
                Consulta += " SELECT '' as SeccionId,CodigoDeFamilia,Descripcion,NULL as ColorId,'' as Color,0 as Ocultar FROM FamiliasDeArticulos"
                Consulta += " WHERE CodigoDeFamilia NOT IN (SELECT CodigoDeArticulo FROM TpvArticulosConfiguracion "
                Consulta += " WHERE EsFamilia=1 AND SeccionId=N'" & Replace(SeccionId, "'", "''") & "')"

                Consulta += " UNION"
                ' Third branch: families configured in this section and not hidden, with the
                ' configured description and color. The NOT IN above keeps configured families out
                ' of the second branch, so each family appears once. Hidden configured families
                ' appear in neither branch.
                Consulta += " SELECT SeccionId,TpvArticulosConfiguracion.CodigoDeArticulo as CodigoDeArticulo,TpvArticulosConfiguracion.Descripcion, TpvArticulosConfiguracion.Color as ColorId,"
                Consulta += " '' as Color,TpvArticulosConfiguracion.Ocultar"
                Consulta += " FROM  TpvArticulosConfiguracion INNER JOIN FamiliasDeArticulos ON "
                Consulta += " TpvArticulosConfiguracion.CodigoDeArticulo = FamiliasDeArticulos.CodigoDeFamilia And EsFamilia = 1 WHERE SeccionId=N'" & Replace(SeccionId, "'", "''") & "'"
                Consulta += " AND TpvArticulosConfiguracion.Ocultar = 0"
                Consulta += " ORDER BY CodigoDeFamilia"
            End If

            FamiliasAux = Aplicacion.ExecuteSQL2DT(CadenaConexión, Consulta)
            ' Select with an empty filter and the sort "CodigoDeFamilia" returns all rows in that
            ' order, and CopyToDataTable copies them into a new table. CopyToDataTable throws on
            ' an empty array, so an empty result is replaced by Clone, which keeps the columns
            ' with no rows.
            Familias = If(FamiliasAux.Rows.Count > 0, FamiliasAux.Select("", "CodigoDeFamilia").CopyToDataTable, FamiliasAux.Clone())
            'Ahora resolvemos los colores
            For n = 0 To Familias.Rows.Count - 1
                ' ColorId holds a Win32 color integer, with red in the low byte. NULL or 0 gives
                ' an empty Color; 0 is also the Win32 value for black, so a stored black is sent
                ' as no color. DBNull is tested first so it is never compared with 0.
                If Familias.Rows(n)("ColorId") Is DBNull.Value OrElse Familias.Rows(n)("ColorId") = 0 Then
                    Familias.Rows(n)("Color") = ""
                Else
                    ' FromWin32 unpacks the integer and ToHtml writes a hex string for colors that
                    ' are not named. Example: 255 is red 255 with green and blue 0, giving
                    ' "#FF0000"; 65280 gives "#00FF00".
                    Dim c As Color = ColorTranslator.FromWin32(CInt(Familias.Rows(n)("ColorId")))
                    Familias.Rows(n)("Color") = ColorTranslator.ToHtml(c).ToString
                End If
            Next

            ' Dropping ColorId leaves only the hex or empty Color for the client. The table name
            ' becomes the JSON key of this section.
            Familias.Columns.Remove("ColorId")
            Familias.TableName = "Familias"
            ds.Tables.Add(Familias)

            ' Json.NET writes a DataSet as an object keyed by table name, for example
            ' {"Familias":[{...},{...}]}. Mid with start 2 and length Length-2 strips the first
            ' and last characters, the outer braces. That leaves "Familias":[...] to splice into
            ' resultado as one more member.
            Dim datos = JsonConvert.SerializeObject(ds)
            datos = Mid(datos, 2, datos.Length - 2)
            resultado &= datos & ","

            Dim Publicidad = New POSPublicidad()
            Dim datosUsuario As New DataTable
            ' The user's image and web links come from the shared database. Rows(0) requires a
            ' WUsuarios row for this user, or the request fails.
            Consulta = "SELECT UrlImagen,UrlWeb FROM WUsuarios WHERE Usuario=N'" & Replace(Usuario, "'", "''") & "'"
            datosUsuario = Aplicacion.ExecuteSQL2DT(CadenaPlanConnection, Consulta)

            ' Mostrar is set to False here in every case; only the two URLs vary, and each is ""
            ' when its column is NULL.
            Publicidad.Mostrar = False
            If datosUsuario.Rows(0)("UrlImagen") Is DBNull.Value Then
                Publicidad.UrlImagen = ""
            Else
                Publicidad.UrlImagen = datosUsuario.Rows(0)("UrlImagen")
            End If

            If datosUsuario.Rows(0)("UrlWeb") Is DBNull.Value Then
                Publicidad.UrlWeb = ""
            Else
                Publicidad.UrlWeb = datosUsuario.Rows(0)("UrlWeb")
            End If

            ' The advertising object is appended, then a separating comma.
            resultado &= """Publicidad"": " & JsonConvert.SerializeObject(Publicidad)
            resultado &= ","

            'Cargamos las tiendas y cajas.
            Dim Permisos As String = Aplicacion.ExecuteScalar(CadenaPlanConnection, "SELECT ISNULL(AlmacenesPermitidos,'') FROM WUsuarios WHERE Usuario='" & Replace(Usuario, "'", "''") & "'")
            ' Permisos holds the user's allowed stores as a semicolon-separated list from
            ' AlmacenesPermitidos, or "" when the column is NULL.
            Dim TiendasCajas As New DataTable
            ds.Tables.Clear()
            ' Every till is joined to its store. Only tills whose store exists in Tiendas are
            ' listed.
            Consulta = "SELECT  Tiendas.NumeroDeTienda, Tiendas.Nombre AS NombreTienda, Cajas.NumeroDeCaja, Cajas.NombreCaja FROM  Cajas INNER JOIN"
            Consulta += " Tiendas ON Cajas.NumeroDeTienda = Tiendas.NumeroDeTienda"
            ' Example: Permisos "1;4;9" becomes WHERE Tiendas.NumeroDeTienda IN (1,4,9). An empty
            ' string adds no filter, so every till of every store is listed. The list goes into
            ' the SQL as text, so it must hold only numbers separated by semicolons.
            If Permisos <> "" Then
                Consulta &= " WHERE Tiendas.NumeroDeTienda IN (" & Replace(Permisos, ";", ",") & ")"
            End If
            TiendasCajas = Aplicacion.ExecuteSQL2DT(CadenaConexión, Consulta)
            TiendasCajas.TableName = "TiendasCajas"
            ' The DataSet was cleared above, so this table is serialized alone under the key
            ' TiendasCajas by the same brace-stripping step.
            ds.Tables.Add(TiendasCajas)

            datos = JsonConvert.SerializeObject(ds)
            datos = Mid(datos, 2, datos.Length - 2)
            resultado &= datos
            resultado &= ","

            Dim Vendedores = New DataTable()
            ds.Tables.Clear()
            ' UrlImagen is selected as an empty string so a text column exists for it; it is
            ' filled per seller below. Clave is read only to work out RequierePassword.
            Consulta = "SELECT Vendedor, Nombre, '' as UrlImagen, Clave FROM Vendedores"

            If Permisos <> "" Then
                ' Sellers with Tienda 0 or NULL are listed whatever the permissions. Others appear
                ' only when their store is in the allowed list, rewritten from semicolons to
                ' commas as above.
                Consulta &= " WHERE Tienda=0 OR Tienda IS NULL OR Tienda IN (" & Replace(Permisos, ";", ",") & ")"
            End If
            Vendedores = Aplicacion.ExecuteSQL2DT(CadenaConexión, Consulta)
            ' The Boolean column is added before the loop so every row can be given a value.
            Vendedores.Columns.Add("RequierePassword", GetType(Boolean))
            For n = 0 To Vendedores.Rows.Count - 1
                ' ObtenerUrlImagen is called once per seller with the customer id, the seller code
                ' and "Vendedores", and its result replaces the empty placeholder.
                Vendedores.Rows(n)("UrlImagen") = ObtenerUrlImagen(IdClienteSydeRel, Vendedores.Rows(n)("Vendedor"), "Vendedores", "")
                ' OrElse keeps DBNull from being compared with "". Example: a NULL or empty Clave
                ' gives RequierePassword False, and any other text gives True.
                If Vendedores.Rows(n)("Clave") Is DBNull.Value OrElse Vendedores.Rows(n)("Clave") = "" Then
                    Vendedores.Rows(n)("RequierePassword") = False
                Else
                    Vendedores.Rows(n)("RequierePassword") = True
                End If
            Next
            ' Clave is removed once RequierePassword is computed, so the key values are not part
            ' of the serialized output. The client only learns whether a key exists.
            Vendedores.Columns.Remove("Clave")
            Vendedores.TableName = "Vendedores"

            ds.Tables.Add(Vendedores)

            datos = JsonConvert.SerializeObject(ds)
            datos = Mid(datos, 2, datos.Length - 2)
            resultado &= datos
            resultado &= ","

            Dim FormasDePago = New DataTable()
            ds.Tables.Clear()
            ' Only payment methods with EsDeTpv=1 and EsMoneda equal to 0 or 1 are listed. Rows
            ' with a NULL or other EsMoneda fail both tests and are left out. The columns are
            ' renamed to Id and Nombre for the client.
            Consulta = "SELECT FormaDePago as Id, DocumentoDePago as Nombre FROM FormasDePago WHERE EsDeTpv=1 AND (EsMoneda=0 OR EsMoneda=1)"
            FormasDePago = Aplicacion.ExecuteSQL2DT(CadenaConexión, Consulta)
            FormasDePago.TableName = "FormasDePago"

            ds.Tables.Add(FormasDePago)

            ' This is the last section, so no comma follows; the closing brace is added next.
            datos = JsonConvert.SerializeObject(ds)
            datos = Mid(datos, 2, datos.Length - 2)
            resultado &= datos


            resultado &= "}"

            ' Clear drops anything already buffered in the response before the JSON is written.
            ' The content type is set to application/json only on this successful path.
            Context.Response.Clear()
            Context.Response.ContentType = "application/json"
            Context.Response.Write(resultado)
        Catch ex As Exception
            ' On failure the buffered output is cleared and only ex.Message is written, for
            ' example "SESION CADUCADA" for a closed or unknown session. No status code is set
            ' here, so the client has to tell this text apart from the JSON reply itself.
            Context.Response.Clear()
            Context.Response.Write(ex.Message)
        End Try

    End Sub

#End Region

#End Region
End Class
