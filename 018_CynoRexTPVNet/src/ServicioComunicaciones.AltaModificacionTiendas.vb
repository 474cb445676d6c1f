' Writes one store's settings into Tiendas from a long list of loosely typed received values,
' either inserting a row or overwriting the row with the same store number. Each value block
' encodes its column by one of three rules: quoted Unicode text, an unquoted number checked by
' NumeroSQL, or a 0/1 flag, with DBNull.Value turned into null or 0. On an update the old currency
' is read first. Once the statement succeeds, that old currency is compared with the received one,
' and for the company's own store the DesgloseMonetario codes are renamed. Any exception ends the
' call with its message and the statement text in sError.
Imports System.ServiceProcess
Imports CynoRex.Helpers
Imports Microsoft.PointOfService
Imports CynoRex.Win.Helpers
Imports System.Data.SqlServerCe
Imports System.Threading
Imports System.Globalization
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Xml.XPath
Imports CynoRex.TPV.Net.ArticuloWebService
Imports CynoRex.TPV.Net.ClienteWebService
Imports CynoRex.TPV.Net.ComercioWebService

Partial Public Class ServicioComunicaciones

    ''' <summary>
    ''' Inserts a Tiendas row when bAlta is true, otherwise updates the row with this
    ''' NumeroDeTienda. Every value arrives as Object, and DBNull.Value marks a field that was not
    ''' received. bAlta is turned into a Boolean by late binding, so it must be a value that
    ''' converts, such as a Boolean or the text "True". Any failure is caught at the end and
    ''' reported through sError rather than thrown, including a bad number, a bad date or a failed
    ''' statement. On success sError keeps whatever the caller passed in.
    ''' </summary>
    Public Shared Sub AltaModificacionTiendas(ByVal bAlta As Object, ByVal NumeroDeTienda As Object, ByVal Nombre As Object, ByVal Domicilio As Object, ByVal CodigoPostal As Object, ByVal Poblacion As Object, ByVal Telefono1 As Object, ByVal Telefono2 As Object, ByVal Fax As Object, ByVal Franquicia As Object, ByVal NumeroDePedidoCliente As Object, ByVal NumeroDeAlbaranCliente As Object, ByVal Perfil As Object, ByVal Bloqueado As Object, ByVal Serie As Object, ByVal TipoDeNegocio As Object, ByVal ComunicacionesActivadas As Object, ByVal InstalacionCentral As Object, ByVal UsuarioCom As Object, ByVal ContraseñaCom As Object, ByVal TelefonoModemCentral As Object, ByVal CompactarDC As Object, ByVal CaminoLectura As Object, ByVal CaminoEscritura As Object, ByVal ShellPostComunicacion As Object, ByVal NumeroMaximoReintentos As Object, ByVal TiempoEntreReintentos As Object, ByVal TiempoMaximoConexion As Object, ByVal Ver As Object, ByVal TipoDeMedio As Object, ByVal Host As Object, ByVal PuertoFtp As Object, ByVal TimeOut As Object, ByVal EliminarAlTransmitir As Object, ByVal ArticulosEnviar As Object, ByVal ArticulosRecibir As Object, ByVal ClientesEnviar As Object, ByVal ClientesRecibir As Object, ByVal InventarioFisicoEnviar As Object, ByVal InventarioFisicoRecibir As Object, ByVal StockOtrasTiendasEnviar As Object, ByVal StockOtrasTiendasRecibir As Object, ByVal PedCentralEnviar As Object, ByVal PedCentralRecibir As Object, ByVal AlbCentralEnviar As Object, ByVal AlbCentralRecibir As Object, ByVal VentasTpvEnviar As Object, ByVal VentasTpvRecibir As Object, ByVal MovAlmacenEnviar As Object, ByVal MovAlmacenRecibir As Object, ByVal SistemasSeguridadEnviar As Object, ByVal SistemasSeguridadRecibir As Object, ByVal VariosEnviar As Object, ByVal VariosRecibir As Object, ByVal Opcion1Enviar As Object, ByVal Opcion1Recibir As Object, ByVal Opcion2Enviar As Object, ByVal Opcion2Recibir As Object, ByVal Opcion3Enviar As Object, ByVal Opcion3Recibir As Object, ByVal TipoDeLiquidacion As Object, ByVal CodigoDeCliente As Object, ByVal Email As Object, ByVal TipoDeTienda As Object, ByVal PVP1 As Object, ByVal PVP2 As Object, ByVal PVP3 As Object, ByVal PVP4 As Object, ByVal PVP5 As Object, ByVal PrecioCosteMedio As Object, ByVal PrecioCosteStandard As Object, ByVal PrecioCosteReal As Object, ByVal RazonSocial As Object, ByVal Cif As Object, ByVal Divisa As Object, ByVal Pais As Object, ByVal Provincia As Object, ByVal Zona As Object, ByVal Idioma As Object, ByVal Promociones As Object, ByVal FechaUltimaPreparacion As Object, ByVal FechaUltimaIncorporacion As Object, ByVal eComerce As Object, ByVal ProximaTarifaPvp1 As Object, ByVal ProximaTarifaPvp2 As Object, ByVal ProximaTarifaPvp3 As Object, ByVal ProximaTarifaPvp4 As Object, ByVal ProximaTarifaPvp5 As Object, ByVal CentroCoste As Object, ByVal Programa As Object, ByVal AlbaranValorado As Object, ByVal ActualizarTraspasosDesdeORT As Object, ByVal EnlaceERP As Object, ByVal ArticulosImgEnviar As Object, ByVal ArticulosImgRecibir As Object, ByVal VersionTPV As Object, ByVal SerieFacturas As Object, ByVal TipoTPV As Object, ByVal ModoConexion As Object, ByVal PrefijoClientes As Object, ByVal TarifaTpvNET As Object, ByVal TarifaTpvNETRebaja1 As Object, ByVal TarifaTpvNETRebaja2 As Object, ByVal TarifaTpvNETRebaja3 As Object, ByVal RecopilarTienda As Object, ByVal ComunicacionesTipoTpvNet As Object, ByVal EsSubCentral As Object, ByVal DependeDeSubCentral As Object, ByVal ClienteFacturacionFranquicias As Object, ByVal OnlineConsultaCliente As Object, ByVal OnlineActualizacionCliente As Object, ByVal OnlineStocks As Object, ByVal OnlineMovAlmacen As Object, ByVal OnlineDiarioCaja As Object, ByVal OnlineEstadisticas As Object, ByVal OnlineEnviarMovAlmacen As Object, ByVal OnlineEnviarDiarioCaja As Object, ByVal OnlineEnviarEstadisticas As Object, ByVal ProveedorAsociado As Object, ByVal GestionCentralizada As Object, ByVal SerieCompras As Object, ByVal CatalogoArticulosTratamientoExclusivo As Object, ByVal ProveedoresEnviar As Object, ByVal ProveedoresRecibir As Object, ByVal AlmacenesEnvio As Object, ByVal ProveedoresEnvio As Object, ByVal ClientesEnvio As Object, ByVal VendedoresEnvio As Object, ByVal ArticuloVarios As Object, ByVal OnlinePuntos As Object, ByVal OnlineEnviarPuntos As Object, ByVal TiendasEnvio As Object, ByVal OnlineClienteTesoreria As Object, ByVal OnlineArticulos As Object, ByVal ClienteACredito As Object, ByVal SerieDestinoRecopilacion As Object, ByVal PasarelaPago As Object, ByVal SistemaEmergencia As Object, ByVal OnlineTraspasos As Object, ByVal OnlinePedidosCliente As Object, ByVal OnlinePedidosClientePRT As Object, ByVal OnlineFacturasAlbaranes As Object, ByVal OnlineEnviarMensajeria As Object, ByVal OnlineMensajeria As Object, ByVal OcultarDescripcionFamilia As Object, ByVal OcultarDescripcionSubFamilia As Object, ByVal OcultarDescripcionFabricante As Object, ByVal OcultarDescripcionMarca As Object, ByVal OcultarDescripcionTemporada As Object, ByVal Sincronizar As Object, ByVal OnlineEncargos As Object, ByVal OnlinePresupuestos As Object, ByVal SincronizarConfTpv As Object, ByVal SincronizarCatalogo As Object, ByVal SincronizarTablasVarias As Object, ByVal SincronizarClientes As Object, ByVal SincronizarPerifericos As Object, ByVal SincronizarProveedores As Object, ByVal OnlineTiempoSincronizar As Object, ByVal OnlineAuditoria As Object, ByVal OnlineEnviarAuditoria As Object, ByRef sError As String)

        ' sSQL is appended to the error message, so it is set before any step that can fail.
        Dim sSQL As String = ""
        ' This stays empty on the insert path, which keeps the currency remap from running for a
        ' new store.
        Dim sDivisaAnt As String = ""
        ' One handler covers up to four steps, in this order: the read of the old currency (update
        ' only), building the statement, running it, and the currency remap. The first exception
        ' skips every later step. On the insert path a bad value therefore stops the build before
        ' the database is touched at all. On the update path only the read-only currency lookup
        ' has run by then.
        Try
            'Alta y modificación de las tiendas
            If bAlta Then
                'Este vb no admite los insert con varios values.
                sSQL = "INSERT INTO Tiendas  (NumeroDeTienda,Nombre,Domicilio,CodigoPostal,Poblacion,Telefono1,Telefono2,Fax,Franquicia,NumeroDePedidoCliente,"
                ' The column list and the VALUES below match only by position. Every column named
                ' here needs a value block in the same place below. Otherwise values land in the
                ' wrong columns, or the counts differ and SQL Server rejects the statement.
                sSQL = sSQL & "NumeroDeAlbaranCliente,Perfil,Bloqueado,Serie,TipoDeNegocio,ComunicacionesActivadas,InstalacionCentral,UsuarioCom,ContraseñaCom,"
                ' Each piece of the column list ends with a comma and the next piece begins
                ' straight with a name, so no space is needed between them. A piece that loses its
                ' trailing comma fuses two names into one unknown column, and the whole INSERT is
                ' rejected.
                sSQL = sSQL & "TelefonoModemCentral,CompactarDC,CaminoLectura,CaminoEscritura,ShellPostComunicacion,NumeroMaximoReintentos,TiempoEntreReintentos,"
                ' PuertoFtp and TimeOut, both on this line, are encoded differently below:
                ' PuertoFtp as quoted text and TimeOut through NumeroSQL. A column's place in this
                ' list never decides its encoding. Only its own value block does.
                sSQL = sSQL & "TiempoMaximoConexion,Ver,TipoDeMedio,Host,PuertoFtp,TimeOut,EliminarAlTransmitir,ArticulosEnviar,ArticulosRecibir,ClientesEnviar,"
                ' From ClientesRecibir here through Opcion2Recibir two lines down, every name is a
                ' flag in the value list. These columns therefore always receive 0 or 1 from an
                ' insert, never null.
                sSQL = sSQL & "ClientesRecibir,InventarioFisicoEnviar,InventarioFisicoRecibir,StockOtrasTiendasEnviar,StockOtrasTiendasRecibir,PedCentralEnviar,"
                sSQL = sSQL & "PedCentralRecibir,AlbCentralEnviar,AlbCentralRecibir,VentasTpvEnviar,VentasTpvRecibir,MovAlmacenEnviar,MovAlmacenRecibir,"
                sSQL = sSQL & "SistemasSeguridadEnviar,SistemasSeguridadRecibir,VariosEnviar,VariosRecibir,Opcion1Enviar,Opcion1Recibir,Opcion2Enviar,Opcion2Recibir,"
                ' This line mixes all three encodings. The Opcion3 pair are flags, CodigoDeCliente
                ' goes through NumeroSQL, and the rest, from TipoDeLiquidacion to
                ' PrecioCosteMedio, are quoted text.
                sSQL = sSQL & "Opcion3Enviar,Opcion3Recibir,TipoDeLiquidacion,CodigoDeCliente,Email,TipoDeTienda,PVP1,PVP2,PVP3,PVP4,PVP5,PrecioCosteMedio,"
                ' Divisa on this line is stored exactly as received. On the insert path sDivisaAnt
                ' stays empty, so the test after execution stops at that empty string before
                ' Divisa is ever compared, and no remap can follow an insert.
                sSQL = sSQL & "PrecioCosteStandard,PrecioCosteReal,RazonSocial,Cif,Divisa,Pais,Provincia,Zona,Idioma,Promociones,FechaUltimaPreparacion,"
                ' This line adds seven names, from FechaUltimaIncorporacion to ProximaTarifaPvp5.
                ' The matching seven value blocks run from the second date block through the
                ' ProximaTarifaPvp5 block, in the same order.
                sSQL = sSQL & "FechaUltimaIncorporacion,eComerce,ProximaTarifaPvp1,ProximaTarifaPvp2,ProximaTarifaPvp3,ProximaTarifaPvp4,ProximaTarifaPvp5,"
                ' VersionTPV sits between ArticulosImgRecibir and SerieFacturas in this list, and
                ' its value block holds the same place below. Moving the name without moving its
                ' block shifts every later value one column along.
                sSQL = sSQL & "CentroCoste,Programa,AlbaranValorado,ActualizarTraspasosDesdeORT,EnlaceERP,ArticulosImgEnviar,ArticulosImgRecibir,VersionTPV,SerieFacturas,"
                ' The three TarifaTpvNETRebaja names follow TarifaTpvNET in numeric order, and
                ' their value blocks keep that order. Swapping two names here without swapping
                ' their blocks below stores each value under the other column, and SQL Server
                ' reports nothing, because the types still agree.
                sSQL = sSQL & "TipoTPV,ModoConexion,PrefijoClientes,TarifaTpvNET,TarifaTpvNETRebaja1,TarifaTpvNETRebaja2,TarifaTpvNETRebaja3,RecopilarTienda,"
                ' EsSubCentral is a flag, but DependeDeSubCentral and
                ' ClienteFacturacionFranquicias right after it are numbers. For a missing value
                ' the first therefore gets 0 and the other two get null.
                sSQL = sSQL & "ComunicacionesTipoTpvNet,EsSubCentral,DependeDeSubCentral,ClienteFacturacionFranquicias,OnlineConsultaCliente,OnlineActualizacionCliente,"
                sSQL = sSQL & "OnlineStocks,OnlineMovAlmacen,OnlineDiarioCaja,OnlineEstadisticas,OnlineEnviarMovAlmacen,OnlineEnviarDiarioCaja,OnlineEnviarEstadisticas,"
                ' ProveedorAsociado is the only number on this line. SerieCompras is quoted text,
                ' and GestionCentralizada, CatalogoArticulosTratamientoExclusivo and the
                ' Proveedores pair are flags.
                sSQL = sSQL & "ProveedorAsociado,GestionCentralizada,SerieCompras,CatalogoArticulosTratamientoExclusivo,ProveedoresEnviar,ProveedoresRecibir,"
                ' AlmacenesEnvio, ProveedoresEnvio, ClientesEnvio, VendedoresEnvio and
                ' TiendasEnvio are quoted text, not flags, even though their names share a stem
                ' with the Enviar flags. ArticuloVarios is text as well. OnlinePuntos is a flag
                ' and OnlineEnviarPuntos a number.
                sSQL = sSQL & "AlmacenesEnvio,ProveedoresEnvio,ClientesEnvio,VendedoresEnvio,ArticuloVarios,OnlinePuntos,OnlineEnviarPuntos,TiendasEnvio,"
                ' ClienteACredito is the only number on this line. OnlineClienteTesoreria,
                ' OnlineArticulos, SistemaEmergencia and OnlineTraspasos are flags, and
                ' SerieDestinoRecopilacion and PasarelaPago are text.
                sSQL = sSQL & "OnlineClienteTesoreria,OnlineArticulos,ClienteACredito,SerieDestinoRecopilacion,PasarelaPago,SistemaEmergencia,OnlineTraspasos,"
                sSQL = sSQL & "OnlinePedidosCliente,OnlinePedidosClientePRT,OnlineFacturasAlbaranes,OnlineEnviarMensajeria,OnlineMensajeria,OcultarDescripcionFamilia,OcultarDescripcionSubFamilia,"
                ' Every name on this line and on the next is a flag, so in an insert each of them
                ' receives 0 when it is missing.
                sSQL = sSQL & "OcultarDescripcionFabricante,OcultarDescripcionMarca,OcultarDescripcionTemporada,Sincronizar,OnlineEncargos,OnlinePresupuestos,"
                sSQL = sSQL & "SincronizarConfTpv,SincronizarCatalogo,SincronizarTablasVarias,SincronizarClientes,SincronizarPerifericos,"
                ' This closing bracket pairs with the one written after OnlineEnviarAuditoria's
                ' value at the end of the VALUES list, so appending a column means moving both.
                ' OnlineTiempoSincronizar and OnlineEnviarAuditoria on this line are numbers
                ' placed between flags.
                sSQL = sSQL & "SincronizarProveedores,OnlineTiempoSincronizar,OnlineAuditoria,OnlineEnviarAuditoria)"
                ' Each value block below appends its own trailing comma. The last one closes the
                ' parenthesis instead.
                sSQL = sSQL & " VALUES ("
                ' NumeroDeTienda has no null branch and must hold a number. DBNull or non-numeric
                ' text makes NumeroSQL throw, and the call ends with sError set and nothing
                ' written.
                sSQL = sSQL & NumeroSQL(NumeroDeTienda) & ","
                ' Rule for text fields in both statements: a missing value becomes null. Otherwise
                ' the value goes in as an N'...' Unicode literal with every apostrophe doubled, so
                ' a'b is written as N'a''b'.
                If Nombre Is DBNull.Value Then
                    ' Only the exact DBNull.Value object takes this branch. A VB Nothing is not
                    ' DBNull.Value, so it falls through to the value branch like any received
                    ' value.
                    sSQL = sSQL & "null,"
                Else
                    ' The N prefix makes the literal Unicode, so characters that the server's code
                    ' page lacks still reach an nvarchar column intact. Replace first turns the
                    ' Object into text, so a numeric 12 is written as N'12'.
                    sSQL = sSQL & "N'" & Replace(Nombre, "'", "''") & "',"
                End If
                If Domicilio Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Commas and parentheses inside the text cannot end the VALUES entry, because
                    ' they sit inside the quoted literal. Only the apostrophe has to be doubled,
                    ' so it's is written as N'it''s'.
                    sSQL = sSQL & "N'" & Replace(Domicilio, "'", "''") & "',"
                End If
                If CodigoPostal Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Because this value is quoted text, a received string such as 08001 keeps its
                    ' leading zero. A number would have lost it.
                    sSQL = sSQL & "N'" & Replace(CodigoPostal, "'", "''") & "',"
                End If
                If Poblacion Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Poblacion, "'", "''") & "',"
                End If
                If Telefono1 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Phone numbers stay text, so a leading plus sign, spaces or dashes are
                    ' written exactly as received. Nothing here strips or reformats them.
                    sSQL = sSQL & "N'" & Replace(Telefono1, "'", "''") & "',"
                End If
                If Telefono2 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Telefono2, "'", "''") & "',"
                End If
                If Fax Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Fax, "'", "''") & "',"
                End If
                ' Rule for flags in both statements: a missing value becomes 0, never null.
                ' Otherwise IIf converts the value to Boolean by late binding, and True is written
                ' as 1. A value that cannot convert throws, and the call ends through sError.
                If Franquicia Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    ' A text value converts by name, so "True" gives 1 and "False" gives 0. IIf
                    ' hands back a boxed Integer, and the & operator turns it into the digit
                    ' placed in the statement.
                    sSQL = sSQL & IIf(Franquicia, 1, 0) & ","
                End If
                ' Rule for plain numbers in both statements: a missing value becomes null.
                ' Otherwise the value goes through NumeroSQL and is written unquoted, with a
                ' decimal comma turned into a dot, so 2,5 becomes 2.5.
                If NumeroDePedidoCliente Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' NumeroSQL's checked text goes in unquoted, so a received 0012 is written as
                    ' 0012 and SQL Server reads it as 12. An empty string is not DBNull.Value, so
                    ' it reaches NumeroSQL and throws instead of becoming null.
                    sSQL = sSQL & NumeroSQL(NumeroDePedidoCliente) & ","
                End If
                If NumeroDeAlbaranCliente Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' The check allows a leading sign, so a received -5 passes NumeroSQL and is
                    ' written as -5. Nothing here limits the range beyond what Decimal can hold.
                    sSQL = sSQL & NumeroSQL(NumeroDeAlbaranCliente) & ","
                End If
                If Perfil Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Perfil is quoted even when it arrives as a number, so a received 2 is
                    ' written as N'2' and any conversion is left to SQL Server.
                    sSQL = sSQL & "N'" & Replace(Perfil, "'", "''") & "',"
                End If
                If Bloqueado Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    ' A numeric value converts by value: 0 gives 0 and any other number, for
                    ' example 2 or -1, gives 1.
                    sSQL = sSQL & IIf(Bloqueado, 1, 0) & ","
                End If
                If Serie Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Serie, "'", "''") & "',"
                End If
                If TipoDeNegocio Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(TipoDeNegocio, "'", "''") & "',"
                End If
                If ComunicacionesActivadas Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    ' A value that cannot become Boolean, such as the text "si", throws inside IIf
                    ' before anything is appended. The statement in sError then ends just before
                    ' this column.
                    sSQL = sSQL & IIf(ComunicacionesActivadas, 1, 0) & ","
                End If
                If InstalacionCentral Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(InstalacionCentral, 1, 0) & ","
                End If
                If UsuarioCom Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Text values are never trimmed, so leading or trailing spaces in a user name
                    ' are stored as part of it.
                    sSQL = sSQL & "N'" & Replace(UsuarioCom, "'", "''") & "',"
                End If
                If ContraseñaCom Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(ContraseñaCom, "'", "''") & "',"
                End If
                If TelefonoModemCentral Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(TelefonoModemCentral, "'", "''") & "',"
                End If
                If CompactarDC Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(CompactarDC, 1, 0) & ","
                End If
                If CaminoLectura Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' A backslash has no escape meaning inside a T-SQL string literal, so a path
                    ' such as C:\in\out reaches the column unchanged. Only apostrophes are
                    ' altered.
                    sSQL = sSQL & "N'" & Replace(CaminoLectura, "'", "''") & "',"
                End If
                If CaminoEscritura Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CaminoEscritura, "'", "''") & "',"
                End If
                If ShellPostComunicacion Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Double quotes in a command line are left alone, because only single quotes
                    ' end a T-SQL literal. A command containing an apostrophe is stored with that
                    ' apostrophe intact once SQL Server reads the doubled pair back.
                    sSQL = sSQL & "N'" & Replace(ShellPostComunicacion, "'", "''") & "',"
                End If
                If NumeroMaximoReintentos Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' A received "3" is written as 3 and "3,0" as 3.0. Text such as "tres" throws
                    ' ArgumentException with the message "Valor numérico no válido: tres", and the
                    ' call stops with sError set.
                    sSQL = sSQL & NumeroSQL(NumeroMaximoReintentos) & ","
                End If
                If TiempoEntreReintentos Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Fractions pass the check, so 2,5 is written as 2.5. SQL Server then converts
                    ' the literal to whatever type the column has when it stores the row.
                    sSQL = sSQL & NumeroSQL(TiempoEntreReintentos) & ","
                End If
                If TiempoMaximoConexion Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(TiempoMaximoConexion) & ","
                End If
                If Ver Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Ver is written as an unquoted number, while VersionTPV further down is
                    ' quoted text that only has its commas swapped. A value with letters is
                    ' accepted by VersionTPV but throws here.
                    sSQL = sSQL & NumeroSQL(Ver) & ","
                End If
                If TipoDeMedio Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' A received 1 goes in as 1. Any value that is not a plain decimal throws
                    ' before the statement reaches the database.
                    sSQL = sSQL & NumeroSQL(TipoDeMedio) & ","
                End If
                If Host Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Host, "'", "''") & "',"
                End If
                If PuertoFtp Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' PuertoFtp is written as quoted text, not as a number, so a port 21 goes in
                    ' as N'21'.
                    sSQL = sSQL & "N'" & Replace(PuertoFtp, "'", "''") & "',"
                End If
                If TimeOut Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Units are not parsed, so "30" is written as 30 while "30s" fails NumeroSQL
                    ' and ends the call.
                    sSQL = sSQL & NumeroSQL(TimeOut) & ","
                End If
                If EliminarAlTransmitir Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(EliminarAlTransmitir, 1, 0) & ","
                End If
                If ArticulosEnviar Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    ' Each Enviar/Recibir pair is two independent flags. True for ArticulosEnviar
                    ' and DBNull.Value for ArticulosRecibir store 1 and 0.
                    sSQL = sSQL & IIf(ArticulosEnviar, 1, 0) & ","
                End If
                If ArticulosRecibir Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(ArticulosRecibir, 1, 0) & ","
                End If
                If ClientesEnviar Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(ClientesEnviar, 1, 0) & ","
                End If
                If ClientesRecibir Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(ClientesRecibir, 1, 0) & ","
                End If
                If InventarioFisicoEnviar Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(InventarioFisicoEnviar, 1, 0) & ","
                End If
                If InventarioFisicoRecibir Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(InventarioFisicoRecibir, 1, 0) & ","
                End If
                If StockOtrasTiendasEnviar Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(StockOtrasTiendasEnviar, 1, 0) & ","
                End If
                If StockOtrasTiendasRecibir Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(StockOtrasTiendasRecibir, 1, 0) & ","
                End If
                If PedCentralEnviar Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(PedCentralEnviar, 1, 0) & ","
                End If
                If PedCentralRecibir Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(PedCentralRecibir, 1, 0) & ","
                End If
                If AlbCentralEnviar Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(AlbCentralEnviar, 1, 0) & ","
                End If
                If AlbCentralRecibir Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(AlbCentralRecibir, 1, 0) & ","
                End If
                If VentasTpvEnviar Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(VentasTpvEnviar, 1, 0) & ","
                End If
                If VentasTpvRecibir Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(VentasTpvRecibir, 1, 0) & ","
                End If
                If MovAlmacenEnviar Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(MovAlmacenEnviar, 1, 0) & ","
                End If
                If MovAlmacenRecibir Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(MovAlmacenRecibir, 1, 0) & ","
                End If
                If SistemasSeguridadEnviar Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(SistemasSeguridadEnviar, 1, 0) & ","
                End If
                If SistemasSeguridadRecibir Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(SistemasSeguridadRecibir, 1, 0) & ","
                End If
                If VariosEnviar Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(VariosEnviar, 1, 0) & ","
                End If
                If VariosRecibir Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(VariosRecibir, 1, 0) & ","
                End If
                If Opcion1Enviar Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(Opcion1Enviar, 1, 0) & ","
                End If
                If Opcion1Recibir Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(Opcion1Recibir, 1, 0) & ","
                End If
                If Opcion2Enviar Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(Opcion2Enviar, 1, 0) & ","
                End If
                If Opcion2Recibir Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(Opcion2Recibir, 1, 0) & ","
                End If
                If Opcion3Enviar Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(Opcion3Enviar, 1, 0) & ","
                End If
                If Opcion3Recibir Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    ' Opcion3Recibir closes the run of Enviar/Recibir flag pairs.
                    ' TipoDeLiquidacion, next, switches back to quoted text.
                    sSQL = sSQL & IIf(Opcion3Recibir, 1, 0) & ","
                End If
                If TipoDeLiquidacion Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(TipoDeLiquidacion, "'", "''") & "',"
                End If
                If CodigoDeCliente Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Unlike the text fields around it, CodigoDeCliente is written unquoted after
                    ' NumeroSQL. A code containing letters, such as C12, throws instead of being
                    ' stored.
                    sSQL = sSQL & NumeroSQL(CodigoDeCliente) & ","
                End If
                If Email Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' An e-mail address is stored as typed. The @ sign and the dots need no
                    ' escaping inside the literal.
                    sSQL = sSQL & "N'" & Replace(Email, "'", "''") & "',"
                End If
                If TipoDeTienda Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(TipoDeTienda, "'", "''") & "',"
                End If
                ' PVP1 to PVP5, the three PrecioCoste fields, the ProximaTarifaPvp fields and the
                ' TarifaTpvNET fields are written as quoted text, not through NumeroSQL. Any comma
                ' in them is kept as received.
                If PVP1 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' A received Decimal is turned into text in the current culture before
                    ' quoting. Under a culture with a decimal comma, 12.5 is therefore written as
                    ' N'12,5'.
                    sSQL = sSQL & "N'" & Replace(PVP1, "'", "''") & "',"
                End If
                If PVP2 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(PVP2, "'", "''") & "',"
                End If
                If PVP3 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(PVP3, "'", "''") & "',"
                End If
                If PVP4 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(PVP4, "'", "''") & "',"
                End If
                If PVP5 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(PVP5, "'", "''") & "',"
                End If
                If PrecioCosteMedio Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(PrecioCosteMedio, "'", "''") & "',"
                End If
                If PrecioCosteStandard Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(PrecioCosteStandard, "'", "''") & "',"
                End If
                If PrecioCosteReal Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(PrecioCosteReal, "'", "''") & "',"
                End If
                If RazonSocial Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(RazonSocial, "'", "''") & "',"
                End If
                If Cif Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Cif, "'", "''") & "',"
                End If
                If Divisa Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' On this insert path the currency goes in as received. A missing one gives
                    ' null here, even though Divisa is later replaced by an empty string for the
                    ' comparison.
                    sSQL = sSQL & "N'" & Replace(Divisa, "'", "''") & "',"
                End If
                If Pais Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Pais, "'", "''") & "',"
                End If
                If Provincia Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Provincia, "'", "''") & "',"
                End If
                If Zona Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Zona, "'", "''") & "',"
                End If
                If Idioma Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Idioma, "'", "''") & "',"
                End If
                If Promociones Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Promociones, "'", "''") & "',"
                End If
                ' Day-first format with whole seconds, matching CONVERT style 103, which reads
                ' dd/mm/yyyy. The format string and the style number must change together.
                ' Milliseconds are dropped, so a time of 10:15:30.750 is stored as 10:15:30. A
                ' value that CDate cannot read throws, and the call ends through sError.
                If FechaUltimaPreparacion Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Passing CultureInfo.InvariantCulture matters because "/" and ":" in a custom
                    ' format stand for the culture's separators. With the invariant culture they
                    ' come out literally, so day 5 of month 3 always yields 05/03 and never a form
                    ' with dots or dashes that style 103 would not read.
                    sSQL = sSQL & "CONVERT(Datetime,'" & CDate(Replace(FechaUltimaPreparacion, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", CultureInfo.InvariantCulture) & "',103),"
                End If
                ' Same format and style as the date above. Only the insert writes these two dates.
                If FechaUltimaIncorporacion Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' A DateTime argument works too. Replace first writes it as text in the
                    ' current culture, and CDate reads it back in that same culture, so only the
                    ' text form has to be readable.
                    sSQL = sSQL & "CONVERT(Datetime,'" & CDate(Replace(FechaUltimaIncorporacion, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", CultureInfo.InvariantCulture) & "',103),"
                End If
                If eComerce Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(eComerce, 1, 0) & ","
                End If
                If ProximaTarifaPvp1 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(ProximaTarifaPvp1, "'", "''") & "',"
                End If
                If ProximaTarifaPvp2 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(ProximaTarifaPvp2, "'", "''") & "',"
                End If
                If ProximaTarifaPvp3 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(ProximaTarifaPvp3, "'", "''") & "',"
                End If
                If ProximaTarifaPvp4 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(ProximaTarifaPvp4, "'", "''") & "',"
                End If
                If ProximaTarifaPvp5 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(ProximaTarifaPvp5, "'", "''") & "',"
                End If
                If CentroCoste Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(CentroCoste, "'", "''") & "',"
                End If
                If Programa Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Programa, "'", "''") & "',"
                End If
                If AlbaranValorado Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(AlbaranValorado, 1, 0) & ","
                End If
                If ActualizarTraspasosDesdeORT Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(ActualizarTraspasosDesdeORT, 1, 0) & ","
                End If
                If EnlaceERP Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(EnlaceERP, 1, 0) & ","
                End If
                If ArticulosImgEnviar Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(ArticulosImgEnviar, 1, 0) & ","
                End If
                If ArticulosImgRecibir Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(ArticulosImgRecibir, 1, 0) & ","
                End If
                ' Only the insert writes VersionTPV. Commas become dots before quoting, so 7,2 is
                ' stored as N'7.2'.
                If VersionTPV Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(Replace(VersionTPV, ",", "."), "'", "''") & "',"
                End If
                If SerieFacturas Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(SerieFacturas, "'", "''") & "',"
                End If
                If TipoTPV Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(TipoTPV, "'", "''") & "',"
                End If
                If ModoConexion Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(ModoConexion, "'", "''") & "',"
                End If
                If PrefijoClientes Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(PrefijoClientes, "'", "''") & "',"
                End If
                If TarifaTpvNET Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(TarifaTpvNET, "'", "''") & "',"
                End If
                If TarifaTpvNETRebaja1 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(TarifaTpvNETRebaja1, "'", "''") & "',"
                End If
                If TarifaTpvNETRebaja2 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(TarifaTpvNETRebaja2, "'", "''") & "',"
                End If
                If TarifaTpvNETRebaja3 Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(TarifaTpvNETRebaja3, "'", "''") & "',"
                End If
                If RecopilarTienda Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(RecopilarTienda, 1, 0) & ","
                End If
                If ComunicacionesTipoTpvNet Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(ComunicacionesTipoTpvNet, 1, 0) & ","
                End If
                If EsSubCentral Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(EsSubCentral, 1, 0) & ","
                End If
                ' DependeDeSubCentral is a number written through NumeroSQL, while EsSubCentral
                ' just above is a flag. A missing value here gives null, not 0.
                If DependeDeSubCentral Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(DependeDeSubCentral) & ","
                End If
                If ClienteFacturacionFranquicias Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(ClienteFacturacionFranquicias) & ","
                End If
                If OnlineConsultaCliente Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(OnlineConsultaCliente, 1, 0) & ","
                End If
                If OnlineActualizacionCliente Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(OnlineActualizacionCliente, 1, 0) & ","
                End If
                If OnlineStocks Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(OnlineStocks, 1, 0) & ","
                End If
                If OnlineMovAlmacen Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(OnlineMovAlmacen, 1, 0) & ","
                End If
                If OnlineDiarioCaja Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(OnlineDiarioCaja, 1, 0) & ","
                End If
                If OnlineEstadisticas Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(OnlineEstadisticas, 1, 0) & ","
                End If
                ' OnlineEnviarMovAlmacen, OnlineEnviarDiarioCaja and OnlineEnviarEstadisticas are
                ' numbers written through NumeroSQL, not flags, even though they sit among flags.
                ' A missing value gives null.
                If OnlineEnviarMovAlmacen Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Because this goes through NumeroSQL and not IIf, the flag-style text "True"
                    ' throws here, while 1 or 0 are accepted as plain numbers.
                    sSQL = sSQL & NumeroSQL(OnlineEnviarMovAlmacen) & ","
                End If
                If OnlineEnviarDiarioCaja Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(OnlineEnviarDiarioCaja) & ","
                End If
                If OnlineEnviarEstadisticas Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(OnlineEnviarEstadisticas) & ","
                End If
                If ProveedorAsociado Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' A received 4,0 is written as 4.0. Any letters make NumeroSQL throw, and the
                    ' insert never runs.
                    sSQL = sSQL & NumeroSQL(ProveedorAsociado) & ","
                End If
                If GestionCentralizada Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(GestionCentralizada, 1, 0) & ","
                End If
                If SerieCompras Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(SerieCompras, "'", "''") & "',"
                End If
                If CatalogoArticulosTratamientoExclusivo Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(CatalogoArticulosTratamientoExclusivo, 1, 0) & ","
                End If
                If ProveedoresEnviar Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(ProveedoresEnviar, 1, 0) & ","
                End If
                If ProveedoresRecibir Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(ProveedoresRecibir, 1, 0) & ","
                End If
                If AlmacenesEnvio Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Whatever separators this value holds, commas included, stay inside the
                    ' quoted literal and cannot split the VALUES list. The whole text lands in the
                    ' one AlmacenesEnvio column.
                    sSQL = sSQL & "N'" & Replace(AlmacenesEnvio, "'", "''") & "',"
                End If
                If ProveedoresEnvio Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(ProveedoresEnvio, "'", "''") & "',"
                End If
                If ClientesEnvio Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(ClientesEnvio, "'", "''") & "',"
                End If
                If VendedoresEnvio Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(VendedoresEnvio, "'", "''") & "',"
                End If
                If ArticuloVarios Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(ArticuloVarios, "'", "''") & "',"
                End If
                If OnlinePuntos Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(OnlinePuntos, 1, 0) & ","
                End If
                ' OnlineEnviarPuntos follows the number rule: a missing value gives null, unlike
                ' OnlinePuntos above, which gives 0.
                If OnlineEnviarPuntos Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(OnlineEnviarPuntos) & ","
                End If
                If TiendasEnvio Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(TiendasEnvio, "'", "''") & "',"
                End If
                If OnlineClienteTesoreria Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(OnlineClienteTesoreria, 1, 0) & ","
                End If
                If OnlineArticulos Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(OnlineArticulos, 1, 0) & ","
                End If
                ' ClienteACredito is a number, so a missing value gives null.
                If ClienteACredito Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(ClienteACredito) & ","
                End If
                If SerieDestinoRecopilacion Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(SerieDestinoRecopilacion, "'", "''") & "',"
                End If
                If PasarelaPago Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(PasarelaPago, "'", "''") & "',"
                End If
                If SistemaEmergencia Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(SistemaEmergencia, 1, 0) & ","
                End If
                If OnlineTraspasos Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(OnlineTraspasos, 1, 0) & ","
                End If
                If OnlinePedidosCliente Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(OnlinePedidosCliente, 1, 0) & ","
                End If
                If OnlinePedidosClientePRT Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(OnlinePedidosClientePRT, 1, 0) & ","
                End If
                If OnlineFacturasAlbaranes Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(OnlineFacturasAlbaranes, 1, 0) & ","
                End If
                ' Unlike the other OnlineEnviar fields, which get null, a missing value here
                ' becomes 0. A present value still goes through NumeroSQL as a number, not through
                ' IIf as a flag.
                If OnlineEnviarMensajeria Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    ' A missing value and a received 0 both write 0, so the stored column cannot
                    ' show afterwards whether the value was sent.
                    sSQL = sSQL & NumeroSQL(OnlineEnviarMensajeria) & ","
                End If
                If OnlineMensajeria Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(OnlineMensajeria, 1, 0) & ","
                End If
                If OcultarDescripcionFamilia Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(OcultarDescripcionFamilia, 1, 0) & ","
                End If
                If OcultarDescripcionSubFamilia Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(OcultarDescripcionSubFamilia, 1, 0) & ","
                End If
                If OcultarDescripcionFabricante Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(OcultarDescripcionFabricante, 1, 0) & ","
                End If
                If OcultarDescripcionMarca Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(OcultarDescripcionMarca, 1, 0) & ","
                End If
                If OcultarDescripcionTemporada Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(OcultarDescripcionTemporada, 1, 0) & ","
                End If
                If Sincronizar Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(Sincronizar, 1, 0) & ","
                End If
                If OnlineEncargos Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(OnlineEncargos, 1, 0) & ","
                End If
                If OnlinePresupuestos Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(OnlinePresupuestos, 1, 0) & ","
                End If
                If SincronizarConfTpv Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(SincronizarConfTpv, 1, 0) & ","
                End If
                If SincronizarCatalogo Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(SincronizarCatalogo, 1, 0) & ","
                End If
                If SincronizarTablasVarias Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(SincronizarTablasVarias, 1, 0) & ","
                End If
                If SincronizarClientes Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(SincronizarClientes, 1, 0) & ","
                End If
                If SincronizarPerifericos Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(SincronizarPerifericos, 1, 0) & ","
                End If
                If SincronizarProveedores Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(SincronizarProveedores, 1, 0) & ","
                End If
                If OnlineTiempoSincronizar Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' A received 1,5 becomes 1.5. The missing case gives null, not 0, because this
                    ' is a number and not a flag.
                    sSQL = sSQL & NumeroSQL(OnlineTiempoSincronizar) & ","
                End If
                If OnlineAuditoria Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    ' OnlineAuditoria is a flag while OnlineEnviarAuditoria, the next and last
                    ' value, is a number. The text "True" is accepted here but would throw in the
                    ' next block.
                    sSQL = sSQL & IIf(OnlineAuditoria, 1, 0) & ","
                End If
                ' The last value closes the parenthesis instead of adding a comma. A column added
                ' after it must move the parenthesis and add a comma here.
                If OnlineEnviarAuditoria Is DBNull.Value Then
                    ' A missing OnlineEnviarAuditoria is written as null, unlike OnlineAuditoria
                    ' just above, which gets 0.
                    sSQL = sSQL & "null)"
                Else
                    ' A failure in this last NumeroSQL call leaves sSQL holding the whole INSERT
                    ' up to the comma after OnlineAuditoria's value, without the closing bracket.
                    ' That is the text sError shows.
                    sSQL = sSQL & NumeroSQL(OnlineEnviarAuditoria) & ")"
                End If
            Else
                ' The old currency has to be read before the UPDATE runs. Read afterwards, it
                ' would already hold the new value and the remap below would never fire. The CASE
                ' turns a stored NULL into an empty string, and the check further down treats that
                ' as no previous currency, so a store with no currency on record never triggers
                ' the remap. Only this branch sets sDivisaAnt, so adding a new store never remaps
                ' anything.
                sDivisaAnt = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Divisa IS NULL THEN '' ELSE Divisa END as Divisa FROM Tiendas WHERE NumeroDeTienda=" & NumeroSQL(NumeroDeTienda), True)
                ' Every column in the SET list is overwritten from the received values. A field
                ' missing from the message clears the stored value to null, or to 0 for flags,
                ' instead of keeping it. VersionTPV, FechaUltimaPreparacion and
                ' FechaUltimaIncorporacion are not in this list, so an update keeps their stored
                ' values. NumeroDeTienda appears only in the WHERE clause and is never rewritten.
                sSQL = "UPDATE Tiendas SET "
                ' The update uses the same null, quoting and flag rules as the insert, one
                ' column=value pair per field.
                If Nombre Is DBNull.Value Then
                    ' Each SET entry names its own column, so unlike the insert, the order of
                    ' these blocks does not have to match any list. Only the commas between
                    ' entries and the missing comma on the last one matter.
                    sSQL = sSQL & "Nombre=null,"
                Else
                    sSQL = sSQL & "Nombre=N'" & Replace(Nombre, "'", "''") & "',"
                End If
                If Domicilio Is DBNull.Value Then
                    sSQL = sSQL & "Domicilio=null,"
                Else
                    sSQL = sSQL & "Domicilio=N'" & Replace(Domicilio, "'", "''") & "',"
                End If
                If CodigoPostal Is DBNull.Value Then
                    sSQL = sSQL & "CodigoPostal=null,"
                Else
                    sSQL = sSQL & "CodigoPostal=N'" & Replace(CodigoPostal, "'", "''") & "',"
                End If
                If Poblacion Is DBNull.Value Then
                    sSQL = sSQL & "Poblacion=null,"
                Else
                    sSQL = sSQL & "Poblacion=N'" & Replace(Poblacion, "'", "''") & "',"
                End If
                If Telefono1 Is DBNull.Value Then
                    sSQL = sSQL & "Telefono1=null,"
                Else
                    sSQL = sSQL & "Telefono1=N'" & Replace(Telefono1, "'", "''") & "',"
                End If
                If Telefono2 Is DBNull.Value Then
                    sSQL = sSQL & "Telefono2=null,"
                Else
                    sSQL = sSQL & "Telefono2=N'" & Replace(Telefono2, "'", "''") & "',"
                End If
                If Fax Is DBNull.Value Then
                    sSQL = sSQL & "Fax=null,"
                Else
                    sSQL = sSQL & "Fax=N'" & Replace(Fax, "'", "''") & "',"
                End If
                ' As in the insert, a missing flag is written as 0, so an update never leaves a
                ' flag null.
                If Franquicia Is DBNull.Value Then
                    sSQL = sSQL & "Franquicia=0,"
                Else
                    ' The flag rule behaves as in the insert. The text "False" or the number 0
                    ' writes Franquicia=0, and any other number writes Franquicia=1.
                    sSQL = sSQL & "Franquicia=" & IIf(Franquicia, 1, 0) & ","
                End If
                If NumeroDePedidoCliente Is DBNull.Value Then
                    sSQL = sSQL & "NumeroDePedidoCliente=null,"
                Else
                    ' A bad number here throws with sSQL holding UPDATE Tiendas SET up to the
                    ' Franquicia entry. The stored row is unchanged, because only the read-only
                    ' currency lookup has run so far.
                    sSQL = sSQL & "NumeroDePedidoCliente=" & NumeroSQL(NumeroDePedidoCliente) & ","
                End If
                If NumeroDeAlbaranCliente Is DBNull.Value Then
                    sSQL = sSQL & "NumeroDeAlbaranCliente=null,"
                Else
                    sSQL = sSQL & "NumeroDeAlbaranCliente=" & NumeroSQL(NumeroDeAlbaranCliente) & ","
                End If
                If Perfil Is DBNull.Value Then
                    sSQL = sSQL & "Perfil=null,"
                Else
                    sSQL = sSQL & "Perfil=N'" & Replace(Perfil, "'", "''") & "',"
                End If
                If Bloqueado Is DBNull.Value Then
                    sSQL = sSQL & "Bloqueado=0,"
                Else
                    sSQL = sSQL & "Bloqueado=" & IIf(Bloqueado, 1, 0) & ","
                End If
                If Serie Is DBNull.Value Then
                    sSQL = sSQL & "Serie=null,"
                Else
                    sSQL = sSQL & "Serie=N'" & Replace(Serie, "'", "''") & "',"
                End If
                If TipoDeNegocio Is DBNull.Value Then
                    sSQL = sSQL & "TipoDeNegocio=null,"
                Else
                    sSQL = sSQL & "TipoDeNegocio=N'" & Replace(TipoDeNegocio, "'", "''") & "',"
                End If
                If ComunicacionesActivadas Is DBNull.Value Then
                    sSQL = sSQL & "ComunicacionesActivadas=0,"
                Else
                    sSQL = sSQL & "ComunicacionesActivadas=" & IIf(ComunicacionesActivadas, 1, 0) & ","
                End If
                If InstalacionCentral Is DBNull.Value Then
                    sSQL = sSQL & "InstalacionCentral=0,"
                Else
                    sSQL = sSQL & "InstalacionCentral=" & IIf(InstalacionCentral, 1, 0) & ","
                End If
                If UsuarioCom Is DBNull.Value Then
                    sSQL = sSQL & "UsuarioCom=null,"
                Else
                    sSQL = sSQL & "UsuarioCom=N'" & Replace(UsuarioCom, "'", "''") & "',"
                End If
                If ContraseñaCom Is DBNull.Value Then
                    sSQL = sSQL & "ContraseñaCom=null,"
                Else
                    sSQL = sSQL & "ContraseñaCom=N'" & Replace(ContraseñaCom, "'", "''") & "',"
                End If
                If TelefonoModemCentral Is DBNull.Value Then
                    sSQL = sSQL & "TelefonoModemCentral=null,"
                Else
                    sSQL = sSQL & "TelefonoModemCentral=N'" & Replace(TelefonoModemCentral, "'", "''") & "',"
                End If
                If CompactarDC Is DBNull.Value Then
                    sSQL = sSQL & "CompactarDC=0,"
                Else
                    sSQL = sSQL & "CompactarDC=" & IIf(CompactarDC, 1, 0) & ","
                End If
                If CaminoLectura Is DBNull.Value Then
                    sSQL = sSQL & "CaminoLectura=null,"
                Else
                    sSQL = sSQL & "CaminoLectura=N'" & Replace(CaminoLectura, "'", "''") & "',"
                End If
                If CaminoEscritura Is DBNull.Value Then
                    sSQL = sSQL & "CaminoEscritura=null,"
                Else
                    sSQL = sSQL & "CaminoEscritura=N'" & Replace(CaminoEscritura, "'", "''") & "',"
                End If
                If ShellPostComunicacion Is DBNull.Value Then
                    sSQL = sSQL & "ShellPostComunicacion=null,"
                Else
                    sSQL = sSQL & "ShellPostComunicacion=N'" & Replace(ShellPostComunicacion, "'", "''") & "',"
                End If
                If NumeroMaximoReintentos Is DBNull.Value Then
                    sSQL = sSQL & "NumeroMaximoReintentos=null,"
                Else
                    sSQL = sSQL & "NumeroMaximoReintentos=" & NumeroSQL(NumeroMaximoReintentos) & ","
                End If
                If TiempoEntreReintentos Is DBNull.Value Then
                    sSQL = sSQL & "TiempoEntreReintentos=null,"
                Else
                    sSQL = sSQL & "TiempoEntreReintentos=" & NumeroSQL(TiempoEntreReintentos) & ","
                End If
                If TiempoMaximoConexion Is DBNull.Value Then
                    sSQL = sSQL & "TiempoMaximoConexion=null,"
                Else
                    sSQL = sSQL & "TiempoMaximoConexion=" & NumeroSQL(TiempoMaximoConexion) & ","
                End If
                If Ver Is DBNull.Value Then
                    sSQL = sSQL & "Ver=null,"
                Else
                    sSQL = sSQL & "Ver=" & NumeroSQL(Ver) & ","
                End If
                If TipoDeMedio Is DBNull.Value Then
                    sSQL = sSQL & "TipoDeMedio=null,"
                Else
                    sSQL = sSQL & "TipoDeMedio=" & NumeroSQL(TipoDeMedio) & ","
                End If
                If Host Is DBNull.Value Then
                    sSQL = sSQL & "Host=null,"
                Else
                    sSQL = sSQL & "Host=N'" & Replace(Host, "'", "''") & "',"
                End If
                If PuertoFtp Is DBNull.Value Then
                    sSQL = sSQL & "PuertoFtp=null,"
                Else
                    ' PuertoFtp stays quoted text in the update as well, so a received 21 is
                    ' written as PuertoFtp=N'21'.
                    sSQL = sSQL & "PuertoFtp=N'" & Replace(PuertoFtp, "'", "''") & "',"
                End If
                If TimeOut Is DBNull.Value Then
                    sSQL = sSQL & "TimeOut=null,"
                Else
                    sSQL = sSQL & "TimeOut=" & NumeroSQL(TimeOut) & ","
                End If
                If EliminarAlTransmitir Is DBNull.Value Then
                    sSQL = sSQL & "EliminarAlTransmitir=0,"
                Else
                    sSQL = sSQL & "EliminarAlTransmitir=" & IIf(EliminarAlTransmitir, 1, 0) & ","
                End If
                If ArticulosEnviar Is DBNull.Value Then
                    sSQL = sSQL & "ArticulosEnviar=0,"
                Else
                    sSQL = sSQL & "ArticulosEnviar=" & IIf(ArticulosEnviar, 1, 0) & ","
                End If
                If ArticulosRecibir Is DBNull.Value Then
                    sSQL = sSQL & "ArticulosRecibir=0,"
                Else
                    sSQL = sSQL & "ArticulosRecibir=" & IIf(ArticulosRecibir, 1, 0) & ","
                End If
                If ClientesEnviar Is DBNull.Value Then
                    sSQL = sSQL & "ClientesEnviar=0,"
                Else
                    sSQL = sSQL & "ClientesEnviar=" & IIf(ClientesEnviar, 1, 0) & ","
                End If
                If ClientesRecibir Is DBNull.Value Then
                    sSQL = sSQL & "ClientesRecibir=0,"
                Else
                    sSQL = sSQL & "ClientesRecibir=" & IIf(ClientesRecibir, 1, 0) & ","
                End If
                If InventarioFisicoEnviar Is DBNull.Value Then
                    sSQL = sSQL & "InventarioFisicoEnviar=0,"
                Else
                    sSQL = sSQL & "InventarioFisicoEnviar=" & IIf(InventarioFisicoEnviar, 1, 0) & ","
                End If
                If InventarioFisicoRecibir Is DBNull.Value Then
                    sSQL = sSQL & "InventarioFisicoRecibir=0,"
                Else
                    sSQL = sSQL & "InventarioFisicoRecibir=" & IIf(InventarioFisicoRecibir, 1, 0) & ","
                End If
                If StockOtrasTiendasEnviar Is DBNull.Value Then
                    sSQL = sSQL & "StockOtrasTiendasEnviar=0,"
                Else
                    sSQL = sSQL & "StockOtrasTiendasEnviar=" & IIf(StockOtrasTiendasEnviar, 1, 0) & ","
                End If
                If StockOtrasTiendasRecibir Is DBNull.Value Then
                    sSQL = sSQL & "StockOtrasTiendasRecibir=0,"
                Else
                    sSQL = sSQL & "StockOtrasTiendasRecibir=" & IIf(StockOtrasTiendasRecibir, 1, 0) & ","
                End If
                If PedCentralEnviar Is DBNull.Value Then
                    sSQL = sSQL & "PedCentralEnviar=0,"
                Else
                    sSQL = sSQL & "PedCentralEnviar=" & IIf(PedCentralEnviar, 1, 0) & ","
                End If
                If PedCentralRecibir Is DBNull.Value Then
                    sSQL = sSQL & "PedCentralRecibir=0,"
                Else
                    sSQL = sSQL & "PedCentralRecibir=" & IIf(PedCentralRecibir, 1, 0) & ","
                End If
                If AlbCentralEnviar Is DBNull.Value Then
                    sSQL = sSQL & "AlbCentralEnviar=0,"
                Else
                    sSQL = sSQL & "AlbCentralEnviar=" & IIf(AlbCentralEnviar, 1, 0) & ","
                End If
                If AlbCentralRecibir Is DBNull.Value Then
                    sSQL = sSQL & "AlbCentralRecibir=0,"
                Else
                    sSQL = sSQL & "AlbCentralRecibir=" & IIf(AlbCentralRecibir, 1, 0) & ","
                End If
                If VentasTpvEnviar Is DBNull.Value Then
                    sSQL = sSQL & "VentasTpvEnviar=0,"
                Else
                    sSQL = sSQL & "VentasTpvEnviar=" & IIf(VentasTpvEnviar, 1, 0) & ","
                End If
                If VentasTpvRecibir Is DBNull.Value Then
                    sSQL = sSQL & "VentasTpvRecibir=0,"
                Else
                    sSQL = sSQL & "VentasTpvRecibir=" & IIf(VentasTpvRecibir, 1, 0) & ","
                End If
                If MovAlmacenEnviar Is DBNull.Value Then
                    sSQL = sSQL & "MovAlmacenEnviar=0,"
                Else
                    sSQL = sSQL & "MovAlmacenEnviar=" & IIf(MovAlmacenEnviar, 1, 0) & ","
                End If
                If MovAlmacenRecibir Is DBNull.Value Then
                    sSQL = sSQL & "MovAlmacenRecibir=0,"
                Else
                    sSQL = sSQL & "MovAlmacenRecibir=" & IIf(MovAlmacenRecibir, 1, 0) & ","
                End If
                If SistemasSeguridadEnviar Is DBNull.Value Then
                    sSQL = sSQL & "SistemasSeguridadEnviar=0,"
                Else
                    sSQL = sSQL & "SistemasSeguridadEnviar=" & IIf(SistemasSeguridadEnviar, 1, 0) & ","
                End If
                If SistemasSeguridadRecibir Is DBNull.Value Then
                    sSQL = sSQL & "SistemasSeguridadRecibir=0,"
                Else
                    sSQL = sSQL & "SistemasSeguridadRecibir=" & IIf(SistemasSeguridadRecibir, 1, 0) & ","
                End If
                If VariosEnviar Is DBNull.Value Then
                    sSQL = sSQL & "VariosEnviar=0,"
                Else
                    sSQL = sSQL & "VariosEnviar=" & IIf(VariosEnviar, 1, 0) & ","
                End If
                If VariosRecibir Is DBNull.Value Then
                    sSQL = sSQL & "VariosRecibir=0,"
                Else
                    sSQL = sSQL & "VariosRecibir=" & IIf(VariosRecibir, 1, 0) & ","
                End If
                If Opcion1Enviar Is DBNull.Value Then
                    sSQL = sSQL & "Opcion1Enviar=0,"
                Else
                    sSQL = sSQL & "Opcion1Enviar=" & IIf(Opcion1Enviar, 1, 0) & ","
                End If
                If Opcion1Recibir Is DBNull.Value Then
                    sSQL = sSQL & "Opcion1Recibir=0,"
                Else
                    sSQL = sSQL & "Opcion1Recibir=" & IIf(Opcion1Recibir, 1, 0) & ","
                End If
                If Opcion2Enviar Is DBNull.Value Then
                    sSQL = sSQL & "Opcion2Enviar=0,"
                Else
                    sSQL = sSQL & "Opcion2Enviar=" & IIf(Opcion2Enviar, 1, 0) & ","
                End If
                If Opcion2Recibir Is DBNull.Value Then
                    sSQL = sSQL & "Opcion2Recibir=0,"
                Else
                    sSQL = sSQL & "Opcion2Recibir=" & IIf(Opcion2Recibir, 1, 0) & ","
                End If
                If Opcion3Enviar Is DBNull.Value Then
                    sSQL = sSQL & "Opcion3Enviar=0,"
                Else
                    sSQL = sSQL & "Opcion3Enviar=" & IIf(Opcion3Enviar, 1, 0) & ","
                End If
                If Opcion3Recibir Is DBNull.Value Then
                    sSQL = sSQL & "Opcion3Recibir=0,"
                Else
                    sSQL = sSQL & "Opcion3Recibir=" & IIf(Opcion3Recibir, 1, 0) & ","
                End If
                If TipoDeLiquidacion Is DBNull.Value Then
                    sSQL = sSQL & "TipoDeLiquidacion=null,"
                Else
                    sSQL = sSQL & "TipoDeLiquidacion=N'" & Replace(TipoDeLiquidacion, "'", "''") & "',"
                End If
                If CodigoDeCliente Is DBNull.Value Then
                    sSQL = sSQL & "CodigoDeCliente=null,"
                Else
                    sSQL = sSQL & "CodigoDeCliente=" & NumeroSQL(CodigoDeCliente) & ","
                End If
                If Email Is DBNull.Value Then
                    sSQL = sSQL & "Email=null,"
                Else
                    sSQL = sSQL & "Email=N'" & Replace(Email, "'", "''") & "',"
                End If
                If TipoDeTienda Is DBNull.Value Then
                    sSQL = sSQL & "TipoDeTienda=null,"
                Else
                    sSQL = sSQL & "TipoDeTienda=N'" & Replace(TipoDeTienda, "'", "''") & "',"
                End If
                If PVP1 Is DBNull.Value Then
                    sSQL = sSQL & "PVP1=null,"
                Else
                    sSQL = sSQL & "PVP1=N'" & Replace(PVP1, "'", "''") & "',"
                End If
                If PVP2 Is DBNull.Value Then
                    sSQL = sSQL & "PVP2=null,"
                Else
                    sSQL = sSQL & "PVP2=N'" & Replace(PVP2, "'", "''") & "',"
                End If
                If PVP3 Is DBNull.Value Then
                    sSQL = sSQL & "PVP3=null,"
                Else
                    sSQL = sSQL & "PVP3=N'" & Replace(PVP3, "'", "''") & "',"
                End If
                If PVP4 Is DBNull.Value Then
                    sSQL = sSQL & "PVP4=null,"
                Else
                    sSQL = sSQL & "PVP4=N'" & Replace(PVP4, "'", "''") & "',"
                End If
                If PVP5 Is DBNull.Value Then
                    sSQL = sSQL & "PVP5=null,"
                Else
                    sSQL = sSQL & "PVP5=N'" & Replace(PVP5, "'", "''") & "',"
                End If
                If PrecioCosteMedio Is DBNull.Value Then
                    sSQL = sSQL & "PrecioCosteMedio=null,"
                Else
                    sSQL = sSQL & "PrecioCosteMedio=N'" & Replace(PrecioCosteMedio, "'", "''") & "',"
                End If
                If PrecioCosteStandard Is DBNull.Value Then
                    sSQL = sSQL & "PrecioCosteStandard=null,"
                Else
                    sSQL = sSQL & "PrecioCosteStandard=N'" & Replace(PrecioCosteStandard, "'", "''") & "',"
                End If
                If PrecioCosteReal Is DBNull.Value Then
                    sSQL = sSQL & "PrecioCosteReal=null,"
                Else
                    sSQL = sSQL & "PrecioCosteReal=N'" & Replace(PrecioCosteReal, "'", "''") & "',"
                End If
                If RazonSocial Is DBNull.Value Then
                    sSQL = sSQL & "RazonSocial=null,"
                Else
                    sSQL = sSQL & "RazonSocial=N'" & Replace(RazonSocial, "'", "''") & "',"
                End If
                If Cif Is DBNull.Value Then
                    sSQL = sSQL & "Cif=null,"
                Else
                    sSQL = sSQL & "Cif=N'" & Replace(Cif, "'", "''") & "',"
                End If
                If Divisa Is DBNull.Value Then
                    sSQL = sSQL & "Divisa=null,"
                Else
                    ' The received currency is written here, after sDivisaAnt has already captured
                    ' the stored one. If both are the same text, for example EUR and EUR, the
                    ' remap test fails and DesgloseMonetario is left alone.
                    sSQL = sSQL & "Divisa=N'" & Replace(Divisa, "'", "''") & "',"
                End If
                If Pais Is DBNull.Value Then
                    sSQL = sSQL & "Pais=null,"
                Else
                    sSQL = sSQL & "Pais=N'" & Replace(Pais, "'", "''") & "',"
                End If
                If Provincia Is DBNull.Value Then
                    sSQL = sSQL & "Provincia=null,"
                Else
                    sSQL = sSQL & "Provincia=N'" & Replace(Provincia, "'", "''") & "',"
                End If
                If Zona Is DBNull.Value Then
                    sSQL = sSQL & "Zona=null,"
                Else
                    sSQL = sSQL & "Zona=N'" & Replace(Zona, "'", "''") & "',"
                End If
                If Idioma Is DBNull.Value Then
                    sSQL = sSQL & "Idioma=null,"
                Else
                    sSQL = sSQL & "Idioma=N'" & Replace(Idioma, "'", "''") & "',"
                End If
                If Promociones Is DBNull.Value Then
                    sSQL = sSQL & "Promociones=null,"
                Else
                    sSQL = sSQL & "Promociones=N'" & Replace(Promociones, "'", "''") & "',"
                End If
                ' The insert writes FechaUltimaPreparacion and FechaUltimaIncorporacion between
                ' Promociones and eComerce. The update skips both, so their stored dates survive.
                If eComerce Is DBNull.Value Then
                    sSQL = sSQL & "eComerce=0,"
                Else
                    sSQL = sSQL & "eComerce=" & IIf(eComerce, 1, 0) & ","
                End If
                If ProximaTarifaPvp1 Is DBNull.Value Then
                    sSQL = sSQL & "ProximaTarifaPvp1=null,"
                Else
                    sSQL = sSQL & "ProximaTarifaPvp1=N'" & Replace(ProximaTarifaPvp1, "'", "''") & "',"
                End If
                If ProximaTarifaPvp2 Is DBNull.Value Then
                    sSQL = sSQL & "ProximaTarifaPvp2=null,"
                Else
                    sSQL = sSQL & "ProximaTarifaPvp2=N'" & Replace(ProximaTarifaPvp2, "'", "''") & "',"
                End If
                If ProximaTarifaPvp3 Is DBNull.Value Then
                    sSQL = sSQL & "ProximaTarifaPvp3=null,"
                Else
                    sSQL = sSQL & "ProximaTarifaPvp3=N'" & Replace(ProximaTarifaPvp3, "'", "''") & "',"
                End If
                If ProximaTarifaPvp4 Is DBNull.Value Then
                    sSQL = sSQL & "ProximaTarifaPvp4=null,"
                Else
                    sSQL = sSQL & "ProximaTarifaPvp4=N'" & Replace(ProximaTarifaPvp4, "'", "''") & "',"
                End If
                If ProximaTarifaPvp5 Is DBNull.Value Then
                    sSQL = sSQL & "ProximaTarifaPvp5=null,"
                Else
                    sSQL = sSQL & "ProximaTarifaPvp5=N'" & Replace(ProximaTarifaPvp5, "'", "''") & "',"
                End If
                If CentroCoste Is DBNull.Value Then
                    sSQL = sSQL & "CentroCoste=null,"
                Else
                    sSQL = sSQL & "CentroCoste=N'" & Replace(CentroCoste, "'", "''") & "',"
                End If
                If Programa Is DBNull.Value Then
                    sSQL = sSQL & "Programa=null,"
                Else
                    sSQL = sSQL & "Programa=N'" & Replace(Programa, "'", "''") & "',"
                End If
                If AlbaranValorado Is DBNull.Value Then
                    sSQL = sSQL & "AlbaranValorado=0,"
                Else
                    sSQL = sSQL & "AlbaranValorado=" & IIf(AlbaranValorado, 1, 0) & ","
                End If
                If ActualizarTraspasosDesdeORT Is DBNull.Value Then
                    sSQL = sSQL & "ActualizarTraspasosDesdeORT=0,"
                Else
                    sSQL = sSQL & "ActualizarTraspasosDesdeORT=" & IIf(ActualizarTraspasosDesdeORT, 1, 0) & ","
                End If
                If EnlaceERP Is DBNull.Value Then
                    sSQL = sSQL & "EnlaceERP=0,"
                Else
                    sSQL = sSQL & "EnlaceERP=" & IIf(EnlaceERP, 1, 0) & ","
                End If
                If ArticulosImgEnviar Is DBNull.Value Then
                    sSQL = sSQL & "ArticulosImgEnviar=0,"
                Else
                    sSQL = sSQL & "ArticulosImgEnviar=" & IIf(ArticulosImgEnviar, 1, 0) & ","
                End If
                If ArticulosImgRecibir Is DBNull.Value Then
                    sSQL = sSQL & "ArticulosImgRecibir=0,"
                Else
                    sSQL = sSQL & "ArticulosImgRecibir=" & IIf(ArticulosImgRecibir, 1, 0) & ","
                End If
                ' VersionTPV, which the insert writes after ArticulosImgRecibir, is not part of
                ' the update.
                If SerieFacturas Is DBNull.Value Then
                    sSQL = sSQL & "SerieFacturas=null,"
                Else
                    sSQL = sSQL & "SerieFacturas=N'" & Replace(SerieFacturas, "'", "''") & "',"
                End If
                If TipoTPV Is DBNull.Value Then
                    sSQL = sSQL & "TipoTPV=null,"
                Else
                    sSQL = sSQL & "TipoTPV=N'" & Replace(TipoTPV, "'", "''") & "',"
                End If
                If ModoConexion Is DBNull.Value Then
                    sSQL = sSQL & "ModoConexion=null,"
                Else
                    sSQL = sSQL & "ModoConexion=N'" & Replace(ModoConexion, "'", "''") & "',"
                End If
                If PrefijoClientes Is DBNull.Value Then
                    sSQL = sSQL & "PrefijoClientes=null,"
                Else
                    sSQL = sSQL & "PrefijoClientes=N'" & Replace(PrefijoClientes, "'", "''") & "',"
                End If
                If TarifaTpvNET Is DBNull.Value Then
                    sSQL = sSQL & "TarifaTpvNET=null,"
                Else
                    sSQL = sSQL & "TarifaTpvNET=N'" & Replace(TarifaTpvNET, "'", "''") & "',"
                End If
                If TarifaTpvNETRebaja1 Is DBNull.Value Then
                    sSQL = sSQL & "TarifaTpvNETRebaja1=null,"
                Else
                    sSQL = sSQL & "TarifaTpvNETRebaja1=N'" & Replace(TarifaTpvNETRebaja1, "'", "''") & "',"
                End If
                If TarifaTpvNETRebaja2 Is DBNull.Value Then
                    sSQL = sSQL & "TarifaTpvNETRebaja2=null,"
                Else
                    sSQL = sSQL & "TarifaTpvNETRebaja2=N'" & Replace(TarifaTpvNETRebaja2, "'", "''") & "',"
                End If
                If TarifaTpvNETRebaja3 Is DBNull.Value Then
                    sSQL = sSQL & "TarifaTpvNETRebaja3=null,"
                Else
                    sSQL = sSQL & "TarifaTpvNETRebaja3=N'" & Replace(TarifaTpvNETRebaja3, "'", "''") & "',"
                End If
                If RecopilarTienda Is DBNull.Value Then
                    sSQL = sSQL & "RecopilarTienda=0,"
                Else
                    sSQL = sSQL & "RecopilarTienda=" & IIf(RecopilarTienda, 1, 0) & ","
                End If
                If ComunicacionesTipoTpvNet Is DBNull.Value Then
                    sSQL = sSQL & "ComunicacionesTipoTpvNet=0,"
                Else
                    sSQL = sSQL & "ComunicacionesTipoTpvNet=" & IIf(ComunicacionesTipoTpvNet, 1, 0) & ","
                End If
                If EsSubCentral Is DBNull.Value Then
                    sSQL = sSQL & "EsSubCentral=0,"
                Else
                    sSQL = sSQL & "EsSubCentral=" & IIf(EsSubCentral, 1, 0) & ","
                End If
                If DependeDeSubCentral Is DBNull.Value Then
                    sSQL = sSQL & "DependeDeSubCentral=null,"
                Else
                    ' Missing values split here: EsSubCentral, one block above, is reset to 0,
                    ' while DependeDeSubCentral is cleared to null.
                    sSQL = sSQL & "DependeDeSubCentral=" & NumeroSQL(DependeDeSubCentral) & ","
                End If
                If ClienteFacturacionFranquicias Is DBNull.Value Then
                    sSQL = sSQL & "ClienteFacturacionFranquicias=null,"
                Else
                    sSQL = sSQL & "ClienteFacturacionFranquicias=" & NumeroSQL(ClienteFacturacionFranquicias) & ","
                End If
                If OnlineConsultaCliente Is DBNull.Value Then
                    sSQL = sSQL & "OnlineConsultaCliente=0,"
                Else
                    sSQL = sSQL & "OnlineConsultaCliente=" & IIf(OnlineConsultaCliente, 1, 0) & ","
                End If
                If OnlineActualizacionCliente Is DBNull.Value Then
                    sSQL = sSQL & "OnlineActualizacionCliente=0,"
                Else
                    sSQL = sSQL & "OnlineActualizacionCliente=" & IIf(OnlineActualizacionCliente, 1, 0) & ","
                End If
                If OnlineStocks Is DBNull.Value Then
                    sSQL = sSQL & "OnlineStocks=0,"
                Else
                    sSQL = sSQL & "OnlineStocks=" & IIf(OnlineStocks, 1, 0) & ","
                End If
                If OnlineMovAlmacen Is DBNull.Value Then
                    sSQL = sSQL & "OnlineMovAlmacen=0,"
                Else
                    sSQL = sSQL & "OnlineMovAlmacen=" & IIf(OnlineMovAlmacen, 1, 0) & ","
                End If
                If OnlineDiarioCaja Is DBNull.Value Then
                    sSQL = sSQL & "OnlineDiarioCaja=0,"
                Else
                    sSQL = sSQL & "OnlineDiarioCaja=" & IIf(OnlineDiarioCaja, 1, 0) & ","
                End If
                If OnlineEstadisticas Is DBNull.Value Then
                    sSQL = sSQL & "OnlineEstadisticas=0,"
                Else
                    sSQL = sSQL & "OnlineEstadisticas=" & IIf(OnlineEstadisticas, 1, 0) & ","
                End If
                If OnlineEnviarMovAlmacen Is DBNull.Value Then
                    sSQL = sSQL & "OnlineEnviarMovAlmacen=null,"
                Else
                    sSQL = sSQL & "OnlineEnviarMovAlmacen=" & NumeroSQL(OnlineEnviarMovAlmacen) & ","
                End If
                If OnlineEnviarDiarioCaja Is DBNull.Value Then
                    sSQL = sSQL & "OnlineEnviarDiarioCaja=null,"
                Else
                    sSQL = sSQL & "OnlineEnviarDiarioCaja=" & NumeroSQL(OnlineEnviarDiarioCaja) & ","
                End If
                If OnlineEnviarEstadisticas Is DBNull.Value Then
                    sSQL = sSQL & "OnlineEnviarEstadisticas=null,"
                Else
                    sSQL = sSQL & "OnlineEnviarEstadisticas=" & NumeroSQL(OnlineEnviarEstadisticas) & ","
                End If
                If ProveedorAsociado Is DBNull.Value Then
                    sSQL = sSQL & "ProveedorAsociado=null,"
                Else
                    sSQL = sSQL & "ProveedorAsociado=" & NumeroSQL(ProveedorAsociado) & ","
                End If
                If GestionCentralizada Is DBNull.Value Then
                    sSQL = sSQL & "GestionCentralizada=0,"
                Else
                    sSQL = sSQL & "GestionCentralizada=" & IIf(GestionCentralizada, 1, 0) & ","
                End If
                If SerieCompras Is DBNull.Value Then
                    sSQL = sSQL & "SerieCompras=null,"
                Else
                    sSQL = sSQL & "SerieCompras=N'" & Replace(SerieCompras, "'", "''") & "',"
                End If
                If CatalogoArticulosTratamientoExclusivo Is DBNull.Value Then
                    sSQL = sSQL & "CatalogoArticulosTratamientoExclusivo=0,"
                Else
                    sSQL = sSQL & "CatalogoArticulosTratamientoExclusivo=" & IIf(CatalogoArticulosTratamientoExclusivo, 1, 0) & ","
                End If
                If ProveedoresEnviar Is DBNull.Value Then
                    sSQL = sSQL & "ProveedoresEnviar=0,"
                Else
                    sSQL = sSQL & "ProveedoresEnviar=" & IIf(ProveedoresEnviar, 1, 0) & ","
                End If
                If ProveedoresRecibir Is DBNull.Value Then
                    sSQL = sSQL & "ProveedoresRecibir=0,"
                Else
                    sSQL = sSQL & "ProveedoresRecibir=" & IIf(ProveedoresRecibir, 1, 0) & ","
                End If
                If AlmacenesEnvio Is DBNull.Value Then
                    sSQL = sSQL & "AlmacenesEnvio=null,"
                Else
                    sSQL = sSQL & "AlmacenesEnvio=N'" & Replace(AlmacenesEnvio, "'", "''") & "',"
                End If
                If ProveedoresEnvio Is DBNull.Value Then
                    sSQL = sSQL & "ProveedoresEnvio=null,"
                Else
                    sSQL = sSQL & "ProveedoresEnvio=N'" & Replace(ProveedoresEnvio, "'", "''") & "',"
                End If
                If ClientesEnvio Is DBNull.Value Then
                    sSQL = sSQL & "ClientesEnvio=null,"
                Else
                    sSQL = sSQL & "ClientesEnvio=N'" & Replace(ClientesEnvio, "'", "''") & "',"
                End If
                If VendedoresEnvio Is DBNull.Value Then
                    sSQL = sSQL & "VendedoresEnvio=null,"
                Else
                    sSQL = sSQL & "VendedoresEnvio=N'" & Replace(VendedoresEnvio, "'", "''") & "',"
                End If
                If ArticuloVarios Is DBNull.Value Then
                    sSQL = sSQL & "ArticuloVarios=null,"
                Else
                    sSQL = sSQL & "ArticuloVarios=N'" & Replace(ArticuloVarios, "'", "''") & "',"
                End If
                If OnlinePuntos Is DBNull.Value Then
                    sSQL = sSQL & "OnlinePuntos=0,"
                Else
                    sSQL = sSQL & "OnlinePuntos=" & IIf(OnlinePuntos, 1, 0) & ","
                End If
                If OnlineEnviarPuntos Is DBNull.Value Then
                    sSQL = sSQL & "OnlineEnviarPuntos=null,"
                Else
                    sSQL = sSQL & "OnlineEnviarPuntos=" & NumeroSQL(OnlineEnviarPuntos) & ","
                End If
                If TiendasEnvio Is DBNull.Value Then
                    sSQL = sSQL & "TiendasEnvio=null,"
                Else
                    sSQL = sSQL & "TiendasEnvio=N'" & Replace(TiendasEnvio, "'", "''") & "',"
                End If
                If OnlineClienteTesoreria Is DBNull.Value Then
                    sSQL = sSQL & "OnlineClienteTesoreria=0,"
                Else
                    sSQL = sSQL & "OnlineClienteTesoreria=" & IIf(OnlineClienteTesoreria, 1, 0) & ","
                End If
                If OnlineArticulos Is DBNull.Value Then
                    sSQL = sSQL & "OnlineArticulos=0,"
                Else
                    sSQL = sSQL & "OnlineArticulos=" & IIf(OnlineArticulos, 1, 0) & ","
                End If
                If ClienteACredito Is DBNull.Value Then
                    sSQL = sSQL & "ClienteACredito=null,"
                Else
                    sSQL = sSQL & "ClienteACredito=" & NumeroSQL(ClienteACredito) & ","
                End If
                If SerieDestinoRecopilacion Is DBNull.Value Then
                    sSQL = sSQL & "SerieDestinoRecopilacion=null,"
                Else
                    sSQL = sSQL & "SerieDestinoRecopilacion=N'" & Replace(SerieDestinoRecopilacion, "'", "''") & "',"
                End If
                If PasarelaPago Is DBNull.Value Then
                    sSQL = sSQL & "PasarelaPago=null,"
                Else
                    sSQL = sSQL & "PasarelaPago=N'" & Replace(PasarelaPago, "'", "''") & "',"
                End If
                If SistemaEmergencia Is DBNull.Value Then
                    sSQL = sSQL & "SistemaEmergencia=0,"
                Else
                    sSQL = sSQL & "SistemaEmergencia=" & IIf(SistemaEmergencia, 1, 0) & ","
                End If
                If OnlineTraspasos Is DBNull.Value Then
                    sSQL = sSQL & "OnlineTraspasos=0,"
                Else
                    sSQL = sSQL & "OnlineTraspasos=" & IIf(OnlineTraspasos, 1, 0) & ","
                End If
                If OnlinePedidosCliente Is DBNull.Value Then
                    sSQL = sSQL & "OnlinePedidosCliente=0,"
                Else
                    sSQL = sSQL & "OnlinePedidosCliente=" & IIf(OnlinePedidosCliente, 1, 0) & ","
                End If
                If OnlinePedidosClientePRT Is DBNull.Value Then
                    sSQL = sSQL & "OnlinePedidosClientePRT=0,"
                Else
                    sSQL = sSQL & "OnlinePedidosClientePRT=" & IIf(OnlinePedidosClientePRT, 1, 0) & ","
                End If
                If OnlineFacturasAlbaranes Is DBNull.Value Then
                    sSQL = sSQL & "OnlineFacturasAlbaranes=0,"
                Else
                    sSQL = sSQL & "OnlineFacturasAlbaranes=" & IIf(OnlineFacturasAlbaranes, 1, 0) & ","
                End If
                ' As in the insert, a missing OnlineEnviarMensajeria becomes 0 rather than null.
                If OnlineEnviarMensajeria Is DBNull.Value Then
                    sSQL = sSQL & "OnlineEnviarMensajeria=0,"
                Else
                    sSQL = sSQL & "OnlineEnviarMensajeria=" & NumeroSQL(OnlineEnviarMensajeria) & ","
                End If
                If OnlineMensajeria Is DBNull.Value Then
                    sSQL = sSQL & "OnlineMensajeria=0,"
                Else
                    sSQL = sSQL & "OnlineMensajeria=" & IIf(OnlineMensajeria, 1, 0) & ","
                End If
                If OcultarDescripcionFamilia Is DBNull.Value Then
                    sSQL = sSQL & "OcultarDescripcionFamilia=0,"
                Else
                    sSQL = sSQL & "OcultarDescripcionFamilia=" & IIf(OcultarDescripcionFamilia, 1, 0) & ","
                End If
                If OcultarDescripcionSubFamilia Is DBNull.Value Then
                    sSQL = sSQL & "OcultarDescripcionSubFamilia=0,"
                Else
                    sSQL = sSQL & "OcultarDescripcionSubFamilia=" & IIf(OcultarDescripcionSubFamilia, 1, 0) & ","
                End If
                If OcultarDescripcionFabricante Is DBNull.Value Then
                    sSQL = sSQL & "OcultarDescripcionFabricante=0,"
                Else
                    sSQL = sSQL & "OcultarDescripcionFabricante=" & IIf(OcultarDescripcionFabricante, 1, 0) & ","
                End If
                If OcultarDescripcionMarca Is DBNull.Value Then
                    sSQL = sSQL & "OcultarDescripcionMarca=0,"
                Else
                    sSQL = sSQL & "OcultarDescripcionMarca=" & IIf(OcultarDescripcionMarca, 1, 0) & ","
                End If
                If OcultarDescripcionTemporada Is DBNull.Value Then
                    sSQL = sSQL & "OcultarDescripcionTemporada=0,"
                Else
                    sSQL = sSQL & "OcultarDescripcionTemporada=" & IIf(OcultarDescripcionTemporada, 1, 0) & ","
                End If
                If Sincronizar Is DBNull.Value Then
                    sSQL = sSQL & "Sincronizar=0,"
                Else
                    sSQL = sSQL & "Sincronizar=" & IIf(Sincronizar, 1, 0) & ","
                End If
                If OnlineEncargos Is DBNull.Value Then
                    sSQL = sSQL & "OnlineEncargos=0,"
                Else
                    sSQL = sSQL & "OnlineEncargos=" & IIf(OnlineEncargos, 1, 0) & ","
                End If
                If OnlinePresupuestos Is DBNull.Value Then
                    sSQL = sSQL & "OnlinePresupuestos=0,"
                Else
                    sSQL = sSQL & "OnlinePresupuestos=" & IIf(OnlinePresupuestos, 1, 0) & ","
                End If
                If SincronizarConfTpv Is DBNull.Value Then
                    sSQL = sSQL & "SincronizarConfTpv=0,"
                Else
                    sSQL = sSQL & "SincronizarConfTpv=" & IIf(SincronizarConfTpv, 1, 0) & ","
                End If
                If SincronizarCatalogo Is DBNull.Value Then
                    sSQL = sSQL & "SincronizarCatalogo=0,"
                Else
                    sSQL = sSQL & "SincronizarCatalogo=" & IIf(SincronizarCatalogo, 1, 0) & ","
                End If
                If SincronizarTablasVarias Is DBNull.Value Then
                    sSQL = sSQL & "SincronizarTablasVarias=0,"
                Else
                    sSQL = sSQL & "SincronizarTablasVarias=" & IIf(SincronizarTablasVarias, 1, 0) & ","
                End If
                If SincronizarClientes Is DBNull.Value Then
                    sSQL = sSQL & "SincronizarClientes=0,"
                Else
                    sSQL = sSQL & "SincronizarClientes=" & IIf(SincronizarClientes, 1, 0) & ","
                End If
                If SincronizarPerifericos Is DBNull.Value Then
                    sSQL = sSQL & "SincronizarPerifericos=0,"
                Else
                    sSQL = sSQL & "SincronizarPerifericos=" & IIf(SincronizarPerifericos, 1, 0) & ","
                End If
                If SincronizarProveedores Is DBNull.Value Then
                    sSQL = sSQL & "SincronizarProveedores=0,"
                Else
                    sSQL = sSQL & "SincronizarProveedores=" & IIf(SincronizarProveedores, 1, 0) & ","
                End If
                If OnlineTiempoSincronizar Is DBNull.Value Then
                    sSQL = sSQL & "OnlineTiempoSincronizar=null,"
                Else
                    sSQL = sSQL & "OnlineTiempoSincronizar=" & NumeroSQL(OnlineTiempoSincronizar) & ","
                End If
                If OnlineAuditoria Is DBNull.Value Then
                    sSQL = sSQL & "OnlineAuditoria=0,"
                Else
                    sSQL = sSQL & "OnlineAuditoria=" & IIf(OnlineAuditoria, 1, 0) & ","
                End If
                ' The last assignment has no trailing comma because the WHERE clause follows. A
                ' column added after it must add the comma here.
                If OnlineEnviarAuditoria Is DBNull.Value Then
                    ' If no row has this store number, the UPDATE matches nothing and changes
                    ' nothing. It never creates the row the way the insert path would.
                    sSQL = sSQL & "OnlineEnviarAuditoria=null"
                Else
                    ' The WHERE clause that follows repeats NumeroSQL(NumeroDeTienda), which has
                    ' already passed in the old-currency read. On this path a bad store number has
                    ' therefore failed earlier, with sSQL still empty.
                    sSQL = sSQL & "OnlineEnviarAuditoria=" & NumeroSQL(OnlineEnviarAuditoria)
                End If
                ' The row is matched by store number, passed through NumeroSQL with the same
                ' validation as the other numbers.
                sSQL = sSQL & " WHERE NumeroDeTienda=" & NumeroSQL(NumeroDeTienda)
            End If
            ' The same call runs the INSERT or the UPDATE. The currency remap below starts only if
            ' this succeeds, because an exception here jumps straight to the Catch.
            VGSQL.ExecuteSQL(sSQL, False, True)
            ' This runs after the statement was built and executed, so the row still receives NULL
            ' for a missing currency. The empty string is used only by the currency comparison and
            ' by the last DesgloseMonetario update.
            If Divisa Is DBNull.Value Then
                ' Divisa is ByVal, so this changes only the local copy and the caller's argument
                ' keeps DBNull.Value. With EUR stored and no currency received, the test below
                ' still passes, and the last update renames rows whose FormaDePago is the empty
                ' string.
                Divisa = ""
            End If
            'Si es la tienda central cambiamos el carácter de divisa
            If Not sDivisaAnt Is Nothing AndAlso sDivisaAnt <> "" AndAlso sDivisaAnt <> Divisa Then
                'comprobamos que es la tienda d ela empresa
                If VGSQL.ExecuteSQLScalar("SELECT NumeroDeTiendaTPV FROM Empresa", True) = NumeroDeTienda Then
                    'Comprobamos que esó el carácter de divisa no exos¡ste en la claved e desglose
                    ' monetario y así poder cambiarlo.
                    Dim dt As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM DesgloseMonetario WHERE FormaDePago='" & "11" & "'", False, True)
                    ' This block runs only on an update. The stored currency must be non-empty and
                    ' differ from the received one, and NumeroDeTiendaTPV in Empresa must equal
                    ' this store number. Rows already under code "11" are moved first to the first
                    ' of EUR, USD, GBP and JPY that has no rows yet. That keeps them apart from
                    ' the rows that the last statement renames to "11". For example, with rows
                    ' under "11", EUR and USD but none under GBP, the "11" rows become GBP, and
                    ' then the rows under the new Divisa become "11". With no "11" rows at all,
                    ' nothing is moved and only the last statement runs.
                    If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                        ' dt is reused for every lookup. Only whether rows exist matters; no
                        ' column is read.
                        dt = VGSQL.ExecuteSQL2DT("SELECT * FROM DesgloseMonetario WHERE FormaDePago='" & "EUR" & "'", False, True)
                        ' A Nothing table counts the same as an empty one here. The code is
                        ' treated as free and the "11" rows are moved to it.
                        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                            ' Each candidate is tested only when the one before it is already
                            ' taken. The order EUR, USD, GBP, JPY decides which code receives the
                            ' "11" rows.
                            dt = VGSQL.ExecuteSQL2DT("SELECT * FROM DesgloseMonetario WHERE FormaDePago='" & "USD" & "'", False, True)
                            ' This is reached only when rows under "11" and under EUR both exist.
                            ' dt now holds the USD lookup and decides whether USD receives the
                            ' "11" rows.
                            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                                ' USD is taken as well, so GBP is looked up next. The earlier
                                ' tables in dt are simply replaced.
                                dt = VGSQL.ExecuteSQL2DT("SELECT * FROM DesgloseMonetario WHERE FormaDePago='" & "GBP" & "'", False, True)
                                ' A Nothing result for GBP fails this test and goes to the Else
                                ' branch, so it counts as free, like an empty table.
                                If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                                    ' Reached only with EUR, USD and GBP all in use. JPY is the
                                    ' last code that can take the "11" rows.
                                    dt = VGSQL.ExecuteSQL2DT("SELECT * FROM DesgloseMonetario WHERE FormaDePago='" & "JPY" & "'", False, True)
                                    ' JPY is the last candidate and this test has no else branch.
                                    ' When JPY is also taken, the "11" rows stay where they are.
                                    If dt Is Nothing OrElse dt.Rows.Count = 0 Then
                                        ' For example, with rows under 11, EUR, USD and GBP and
                                        ' none under JPY, the 11 rows become JPY before the new
                                        ' currency's rows take 11.
                                        VGSQL.ExecuteSQL("UPDATE DesgloseMonetario SET FormaDePago='" & "JPY" & "' WHERE FormaDePago='" & "11" & "'", False, True)
                                    End If
                                Else
                                    ' This renames every "11" row at once. No row is left under
                                    ' "11", so the final update gives that code to the new
                                    ' currency's rows alone.
                                    VGSQL.ExecuteSQL("UPDATE DesgloseMonetario SET FormaDePago='" & "GBP" & "' WHERE FormaDePago='" & "11" & "'", False, True)
                                End If
                            Else
                                ' Reached when EUR has rows but the USD lookup found none or
                                ' returned Nothing.
                                VGSQL.ExecuteSQL("UPDATE DesgloseMonetario SET FormaDePago='" & "USD" & "' WHERE FormaDePago='" & "11" & "'", False, True)
                            End If
                        Else
                            ' EUR gets the "11" rows whenever it has no rows of its own, whatever
                            ' the new currency is.
                            VGSQL.ExecuteSQL("UPDATE DesgloseMonetario SET FormaDePago='" & "EUR" & "' WHERE FormaDePago='" & "11" & "'", False, True)
                        End If
                    End If
                    ' This runs whether or not the "11" rows found a free code. If EUR, USD, GBP
                    ' and JPY were all taken, the rows of the new currency join the old "11" rows
                    ' under the same code. If the new currency has no rows in DesgloseMonetario,
                    ' nothing is renamed. The code is quoted with its apostrophes doubled, like
                    ' the other text values.
                    VGSQL.ExecuteSQL("UPDATE DesgloseMonetario SET FormaDePago='" & "11" & "' WHERE FormaDePago='" & Replace(Divisa, "'", "''") & "'", False, True)
                End If
            End If
        Catch ex As System.Exception
            ' sError gets the message plus whatever sSQL held at that moment. A failure while
            ' building the INSERT leaves the statement cut off at the field that failed. A failure
            ' reading the old currency leaves sSQL empty. A failure during the remap shows the
            ' full Tiendas statement, which has already been executed. Nothing in this method
            ' undoes that statement or any remap step already run.
            sError = ex.Message & " sSQL: " & sSQL
        End Try

    End Sub

    ''' <summary>
    ''' Turns a received number into SQL literal text and throws ArgumentException when it is not a
    ''' plain decimal. The caller catches the exception, so one bad number stops the whole statement
    ''' and fills sError.
    ''' </summary>
    Private Shared Function NumeroSQL(ByVal Valor As Object) As String
        ' A decimal comma becomes a dot so the text can be checked and written in invariant form,
        ' for example -3,25 becomes -3.25.
        Dim sValor As String = Replace(Valor, ",", ".")
        ' dValor receives the value TryParse reads from the text after the comma swap. For 1,000
        ' that text is 1.000, which passes as the decimal 1.000 and is returned and written as
        ' 1.000, a value of one.
        Dim dValor As Decimal
        ' The text may contain only an optional leading sign, digits, one decimal point and
        ' surrounding spaces. Thousands separators and exponents are rejected, so 1.234,5 becomes
        ' 1.234.5 and throws. Empty text also throws. Only text that passes this check reaches the
        ' SQL.
        If Not Decimal.TryParse(sValor, NumberStyles.AllowLeadingSign Or NumberStyles.AllowDecimalPoint Or NumberStyles.AllowLeadingWhite Or NumberStyles.AllowTrailingWhite, CultureInfo.InvariantCulture, dValor) Then
            ' The message shows the text after the comma swap, so a received 1,5x reports "Valor
            ' numérico no válido: 1.5x", and the caller stores it with " sSQL: " and the partial
            ' statement appended. Digits beyond Decimal's range, about 7.9 × 10^28, also fail the
            ' parse and land here.
            Throw New ArgumentException("Valor numérico no válido: " & sValor)
        End If
        ' The checked text is returned, not the parsed Decimal, so it keeps its exact digits and
        ' padding. 007 stays 007, and " 12 " keeps its spaces.
        Return sValor
    End Function

End Class
