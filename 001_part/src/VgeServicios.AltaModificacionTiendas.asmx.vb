' Writes one shop into Tiendas of the client database from row 0 of the incoming table, as an
' INSERT of 158 columns when the shop number is new and as an UPDATE otherwise. The web method
' checks credentials, passes the table through AdjustDSTimeZone, opens one connection and looks up
' the key. It then switches Tiendas_DateTrig off, builds one long statement cell by cell and runs
' it, and finally switches the trigger back on and closes the connection. LiteralNumericoTienda
' guards the numeric literals: it returns the text unchanged or throws, and a throw becomes the
' web method's returned message.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web.Script.Services
Imports System.Data
Imports System.Data.SqlClient
Imports Newtonsoft
Imports Newtonsoft.Json
Imports TelviZa.LibVgeServicios
Imports ICSharpCode.SharpZipLib

Partial Class VgeServicios
    Inherits System.Web.Services.WebService

#Region "Tablas del sistema"

    ''' <summary>
    ''' Web method that saves one shop from the first row of dttRegistro. It inserts the shop when
    ''' no row in Tiendas has that NumeroDeTienda and updates it otherwise. It returns an empty
    ''' string on success, or the exception message. The InOut SOAP header binds the caller's
    ''' credentials to oCredenciales and sends the header back in the response.
    ''' </summary>
    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function AltaModificacionTiendas(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As DataTable) As String
        ' Devuelve una cadena vacía si no ha habido ningún error.
        ' En caso de error se devuelve un mensaje de error
        Dim sCadenaConexion As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        ' db is the single connection used for the lookup, both trigger statements and the write.
        ' dttAux is used only for its row count.
        Dim db As SqlConnection = Nothing, dttAux As DataTable
        ' Starts False, so only an empty or Nothing lookup result moves the method onto the INSERT
        ' branch.
        Dim bFlagNuevo As Boolean = False
        ' sError stays "" unless the main Catch stores a message. sSql is assigned in exactly one
        ' of the two branches before it is executed.
        Dim sError As String = "", sSql As String

        ' Credentials are checked against the same client database before anything else. Nothing
        ' is read from dttRegistro or written when this check fails.
        If oCredenciales.ComprobarCredenciales(sCadenaConexion) = False Then
            ' The caller gets the same empty string here as after a successful save.
            Return ""
        End If

        ' The table is adjusted before any value is read into SQL, so every literal built below
        ' comes from the adjusted row.
        AdjustDSTimeZone(dttRegistro)
        ' This Try covers only opening the connection. A failure here and a failure while saving
        ' can be told apart only by their message text.
        Try
            ' If the connection cannot be opened, its message is returned straight away. db is
            ' never assigned on that path, so there is nothing to close.
            db = Aplicacion.AbrirConexion(sCadenaConexion)
        Catch ex As Exception
            ' Returning here skips the main Try and its Finally, so Tiendas_DateTrig is neither
            ' disabled nor enabled.
            Return ex.Message()
        End Try

        ' The Finally below runs on every exit from this block, including a lookup failure before
        ' DISABLE ran. So once the connection is open, ENABLE is always attempted.
        Try
            ' Only Rows(0) is read; extra rows are ignored. An empty table throws on the lookup
            ' just below, before the trigger is touched, and that message is returned. Every
            ' column named below must exist in the table, or the lookup throws and its message is
            ' returned.
            With dttRegistro
                ' Vemos si se debe insertar o modificar
                dttAux = Aplicacion.ExecuteSQL2DT(db, "SELECT * FROM Tiendas WHERE NumeroDeTienda=" & LiteralNumericoTienda(.Rows(0)("NumeroDeTienda")), Nothing)
                ' A Nothing result from ExecuteSQL2DT counts the same as zero rows, so the shop is
                ' treated as new and inserted.
                If dttAux Is Nothing OrElse dttAux.Rows.Count = 0 Then
                    ' No column of the found row is compared; only whether any row matched decides
                    ' between INSERT and UPDATE.
                    bFlagNuevo = True
                End If

                ' Insertamos/Actualizamos la tienda
                Aplicacion.ExecuteSQL(db, "ALTER TABLE [Tiendas] DISABLE TRIGGER Tiendas_DateTrig", Nothing)
                ' Tiendas_DateTrig is off from this point until it is enabled again after the
                ' statement runs. ALTER TABLE DISABLE TRIGGER acts on the table itself, not the
                ' session, so other writes to Tiendas in this window also run without it.
                If bFlagNuevo = True Then
                    ' The INSERT column list and the VALUES list below must stay in the same
                    ' order, one value per column. A column added here needs its value block added
                    ' at the matching position, or values shift into the wrong columns or the
                    ' counts differ.
                    sSql = "INSERT INTO Tiendas  (NumeroDeTienda,Nombre,Domicilio,CodigoPostal,Poblacion,Telefono1,Telefono2,Fax,Franquicia,NumeroDePedidoCliente,"
                    ' Columns 11 to 19: NumeroDeAlbaranCliente is numeric; Bloqueado,
                    ' ComunicacionesActivadas and InstalacionCentral are flags; Perfil, Serie,
                    ' TipoDeNegocio, UsuarioCom and ContraseñaCom are text.
                    sSql &= "NumeroDeAlbaranCliente,Perfil,Bloqueado,Serie,TipoDeNegocio,ComunicacionesActivadas,InstalacionCentral,UsuarioCom,ContraseñaCom,"
                    ' Columns 20 to 26: CompactarDC is a flag, NumeroMaximoReintentos and
                    ' TiempoEntreReintentos are numeric, and the other four are text.
                    sSql &= "TelefonoModemCentral,CompactarDC,CaminoLectura,CaminoEscritura,ShellPostComunicacion,NumeroMaximoReintentos,TiempoEntreReintentos,"
                    ' Columns 27 to 36: TiempoMaximoConexion, Ver, TipoDeMedio and TimeOut are
                    ' numeric; Host and PuertoFtp are text; the last four are flags.
                    sSql &= "TiempoMaximoConexion,Ver,TipoDeMedio,Host,PuertoFtp,TimeOut,EliminarAlTransmitir,ArticulosEnviar,ArticulosRecibir,ClientesEnviar,"
                    ' Columns 37 to 42, all flags.
                    sSql &= "ClientesRecibir,InventarioFisicoEnviar,InventarioFisicoRecibir,StockOtrasTiendasEnviar,StockOtrasTiendasRecibir,PedCentralEnviar,"
                    ' Columns 43 to 49, all flags.
                    sSql &= "PedCentralRecibir,AlbCentralEnviar,AlbCentralRecibir,VentasTpvEnviar,VentasTpvRecibir,MovAlmacenEnviar,MovAlmacenRecibir,"
                    ' Columns 50 to 57, all flags.
                    sSql &= "SistemasSeguridadEnviar,SistemasSeguridadRecibir,VariosEnviar,VariosRecibir,Opcion1Enviar,Opcion1Recibir,Opcion2Enviar,Opcion2Recibir,"
                    ' Columns 58 to 69: the two Opcion3 flags, the numeric CodigoDeCliente, and
                    ' quoted text for TipoDeLiquidacion, Email, TipoDeTienda, PVP1 to PVP5 and
                    ' PrecioCosteMedio.
                    sSql &= "Opcion3Enviar,Opcion3Recibir,TipoDeLiquidacion,CodigoDeCliente,Email,TipoDeTienda,PVP1,PVP2,PVP3,PVP4,PVP5,PrecioCosteMedio,"
                    ' Columns 70 to 80: the first ten are quoted text, and FechaUltimaPreparacion
                    ' goes through CONVERT with style 103.
                    sSql &= "PrecioCosteStandard,PrecioCosteReal,RazonSocial,Cif,Divisa,Pais,Provincia,Zona,Idioma,Promociones,FechaUltimaPreparacion,"
                    ' Columns 81 to 87: FechaUltimaIncorporacion through CONVERT, the eComerce
                    ' flag, then ProximaTarifaPvp1 to ProximaTarifaPvp5 as quoted text.
                    sSql &= "FechaUltimaIncorporacion,eComerce,ProximaTarifaPvp1,ProximaTarifaPvp2,ProximaTarifaPvp3,ProximaTarifaPvp4,ProximaTarifaPvp5,"
                    ' Columns 88 to 96: CentroCoste, Programa and SerieFacturas are text; five
                    ' flags follow Programa; VersionTPV is quoted after commas become dots.
                    sSql &= "CentroCoste,Programa,AlbaranValorado,ActualizarTraspasosDesdeORT,EnlaceERP,ArticulosImgEnviar,ArticulosImgRecibir,VersionTPV,SerieFacturas,"
                    ' Columns 97 to 104: seven text columns, then the RecopilarTienda flag.
                    sSql &= "TipoTPV,ModoConexion,PrefijoClientes,TarifaTpvNET,TarifaTpvNETRebaja1,TarifaTpvNETRebaja2,TarifaTpvNETRebaja3,RecopilarTienda,"
                    ' Columns 105 to 110: four flags, plus the numeric DependeDeSubCentral and
                    ' ClienteFacturacionFranquicias.
                    sSql &= "ComunicacionesTipoTpvNet,EsSubCentral,DependeDeSubCentral,ClienteFacturacionFranquicias,OnlineConsultaCliente,OnlineActualizacionCliente,"
                    ' Columns 111 to 117: four Online flags, then the three numeric OnlineEnviar
                    ' columns.
                    sSql &= "OnlineStocks,OnlineMovAlmacen,OnlineDiarioCaja,OnlineEstadisticas,OnlineEnviarMovAlmacen,OnlineEnviarDiarioCaja,OnlineEnviarEstadisticas,"
                    ' Columns 118 to 123: ProveedorAsociado is numeric, SerieCompras is text, and
                    ' the other four are flags.
                    sSql &= "ProveedorAsociado,GestionCentralizada,SerieCompras,CatalogoArticulosTratamientoExclusivo,ProveedoresEnviar,ProveedoresRecibir,"
                    ' Columns 124 to 131: six text columns, the OnlinePuntos flag and the numeric
                    ' OnlineEnviarPuntos.
                    sSql &= "AlmacenesEnvio,ProveedoresEnvio,ClientesEnvio,VendedoresEnvio,ArticuloVarios,OnlinePuntos,OnlineEnviarPuntos,TiendasEnvio,"
                    ' Columns 132 to 138: ClienteACredito is numeric, SerieDestinoRecopilacion and
                    ' PasarelaPago are text, and the other four are flags.
                    sSql &= "OnlineClienteTesoreria,OnlineArticulos,ClienteACredito,SerieDestinoRecopilacion,PasarelaPago,SistemaEmergencia,OnlineTraspasos,"
                    ' Columns 139 to 145, all flags. OnlineEnviarMensajeria here is a flag, unlike
                    ' the numeric OnlineEnviar columns on the earlier lines.
                    sSql &= "OnlinePedidosCliente,OnlinePedidosClientePRT,OnlineFacturasAlbaranes,OnlineEnviarMensajeria,OnlineMensajeria,OcultarDescripcionFamilia,OcultarDescripcionSubFamilia,"
                    ' Columns 146 to 151, all flags.
                    sSql &= "OcultarDescripcionFabricante,OcultarDescripcionMarca,OcultarDescripcionTemporada,Sincronizar,OnlineEncargos,OnlinePresupuestos,"
                    ' Columns 152 to 156, all flags.
                    sSql &= "SincronizarConfTpv,SincronizarCatalogo,SincronizarTablasVarias,SincronizarClientes,SincronizarPerifericos,"
                    ' Column 157 is the flag SincronizarProveedores, and column 158,
                    ' OnlineTiempoSincronizar, is numeric and the last one.
                    sSql &= "SincronizarProveedores,OnlineTiempoSincronizar)"
                    ' Each block below appends exactly one value followed by a comma. Only the
                    ' last block, OnlineTiempoSincronizar, closes with ")".
                    sSql &= " VALUES ("
                    ' NumeroDeTienda has no DBNull check and no comma-to-dot step, unlike the
                    ' other numeric fields. The lookup, the INSERT and the UPDATE WHERE all build
                    ' it with the same call, so they always match on the same text.
                    sSql &= LiteralNumericoTienda(.Rows(0)("NumeroDeTienda")) & ","
                    ' Text fields follow one rule: DBNull becomes SQL null, and anything else is
                    ' wrapped in single quotes with each ' doubled. For example, Café d'Or becomes
                    ' 'Café d''Or'.
                    If .Rows(0)("Nombre") Is System.DBNull.Value = True Then
                        ' Value 2, Nombre. The seven text values up to Fax run in the same order
                        ' as the first line of the column list.
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("Nombre"), "'", "''") & "',"
                    End If
                    ' Value 3, Domicilio. Only a real DBNull gives null; any other cell is
                    ' converted to String and quoted.
                    If .Rows(0)("Domicilio") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("Domicilio"), "'", "''") & "',"
                    End If
                    If .Rows(0)("CodigoPostal") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("CodigoPostal"), "'", "''") & "',"
                    End If
                    If .Rows(0)("Poblacion") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("Poblacion"), "'", "''") & "',"
                    End If
                    ' Value 6, Telefono1, which is stored as quoted text, so leading zeros and
                    ' symbols in the number are kept.
                    If .Rows(0)("Telefono1") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("Telefono1"), "'", "''") & "',"
                    End If
                    If .Rows(0)("Telefono2") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("Telefono2"), "'", "''") & "',"
                    End If
                    If .Rows(0)("Fax") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("Fax"), "'", "''") & "',"
                    End If
                    ' Flag fields follow a different rule: DBNull becomes 0, never null. So a
                    ' missing flag is stored as false.
                    If .Rows(0)("Franquicia") Is System.DBNull.Value = True Then
                        ' Value 9, Franquicia, the first flag in the list.
                        sSql &= "0,"
                    Else
                        ' IIf converts the cell to Boolean, so True, nonzero numbers and the text
                        ' "True" all give 1. A cell that cannot convert throws and its message is
                        ' returned. Both IIf branches are constants, so evaluating both is
                        ' harmless.
                        sSql &= IIf(.Rows(0)("Franquicia"), 1, 0) & ","
                    End If
                    ' Value 10. A DBNull here gives SQL null, while a flag in the same position
                    ' would give 0.
                    If .Rows(0)("NumeroDePedidoCliente") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        ' Replace takes a String, so the cell is first turned into text with the
                        ' current culture. A decimal under a comma culture becomes "2,5", then
                        ' "2.5", which is the only form LiteralNumericoTienda accepts. Without the
                        ' Replace, "2,5" fails the invariant-culture check and the whole save
                        ' returns an error.
                        sSql &= LiteralNumericoTienda(Replace(.Rows(0)("NumeroDePedidoCliente"), ",", ".")) & ","
                    End If
                    ' Value 11. A cell holding "1.500" passes the check unchanged and goes into
                    ' the SQL as 1.500, which SQL Server reads as one and a half.
                    If .Rows(0)("NumeroDeAlbaranCliente") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= LiteralNumericoTienda(Replace(.Rows(0)("NumeroDeAlbaranCliente"), ",", ".")) & ","
                    End If
                    If .Rows(0)("Perfil") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("Perfil"), "'", "''") & "',"
                    End If
                    ' Value 13, Bloqueado. A cell holding False gives 0, and DBNull also gives 0.
                    If .Rows(0)("Bloqueado") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("Bloqueado"), 1, 0) & ","
                    End If
                    If .Rows(0)("Serie") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("Serie"), "'", "''") & "',"
                    End If
                    If .Rows(0)("TipoDeNegocio") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("TipoDeNegocio"), "'", "''") & "',"
                    End If
                    If .Rows(0)("ComunicacionesActivadas") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("ComunicacionesActivadas"), 1, 0) & ","
                    End If
                    If .Rows(0)("InstalacionCentral") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("InstalacionCentral"), 1, 0) & ","
                    End If
                    If .Rows(0)("UsuarioCom") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("UsuarioCom"), "'", "''") & "',"
                    End If
                    ' Value 19, ContraseñaCom. It is quoted like any other text column, with each
                    ' ' doubled.
                    If .Rows(0)("ContraseñaCom") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("ContraseñaCom"), "'", "''") & "',"
                    End If
                    ' Value 20, TelefonoModemCentral, first of the columns on the third line of
                    ' the list.
                    If .Rows(0)("TelefonoModemCentral") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("TelefonoModemCentral"), "'", "''") & "',"
                    End If
                    ' Value 21, CompactarDC, a flag between text columns.
                    If .Rows(0)("CompactarDC") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("CompactarDC"), 1, 0) & ","
                    End If
                    If .Rows(0)("CaminoLectura") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("CaminoLectura"), "'", "''") & "',"
                    End If
                    If .Rows(0)("CaminoEscritura") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("CaminoEscritura"), "'", "''") & "',"
                    End If
                    If .Rows(0)("ShellPostComunicacion") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("ShellPostComunicacion"), "'", "''") & "',"
                    End If
                    ' Numeric fields: DBNull becomes SQL null, never 0. Anything else must parse
                    ' as a number or the save fails with "Valor numérico no válido".
                    If .Rows(0)("NumeroMaximoReintentos") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        ' Value 25. A cell "1,234.5" becomes "1.234.5" after the Replace and fails
                        ' the check. The save then returns "Valor numérico no válido: 1.234.5".
                        sSql &= LiteralNumericoTienda(Replace(.Rows(0)("NumeroMaximoReintentos"), ",", ".")) & ","
                    End If
                    If .Rows(0)("TiempoEntreReintentos") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= LiteralNumericoTienda(Replace(.Rows(0)("TiempoEntreReintentos"), ",", ".")) & ","
                    End If
                    ' Value 27, TiempoMaximoConexion. A cell holding 30 is written as 30.
                    If .Rows(0)("TiempoMaximoConexion") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= LiteralNumericoTienda(Replace(.Rows(0)("TiempoMaximoConexion"), ",", ".")) & ","
                    End If
                    If .Rows(0)("Ver") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= LiteralNumericoTienda(Replace(.Rows(0)("Ver"), ",", ".")) & ","
                    End If
                    ' Value 29, TipoDeMedio, numeric like Ver before it.
                    If .Rows(0)("TipoDeMedio") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= LiteralNumericoTienda(Replace(.Rows(0)("TipoDeMedio"), ",", ".")) & ","
                    End If
                    ' Value 30, Host, quoted text.
                    If .Rows(0)("Host") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("Host"), "'", "''") & "',"
                    End If
                    If .Rows(0)("PuertoFtp") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        ' PuertoFtp is written as quoted text, not through the numeric check.
                        sSql &= "'" & Replace(.Rows(0)("PuertoFtp"), "'", "''") & "',"
                    End If
                    ' The cell is read as Timeout while the column is TimeOut. DataTable column
                    ' lookup falls back to a case-insensitive match when the name is unique, so
                    ' either spelling in the incoming table resolves.
                    If .Rows(0)("Timeout") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= LiteralNumericoTienda(Replace(.Rows(0)("Timeout"), ",", ".")) & ","
                    End If
                    ' Values 33 to 59 are 27 flags in a row, from EliminarAlTransmitir to
                    ' Opcion3Recibir. Each gives 0 for DBNull and 1 or 0 from the cell's Boolean
                    ' value.
                    If .Rows(0)("EliminarAlTransmitir") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("EliminarAlTransmitir"), 1, 0) & ","
                    End If
                    If .Rows(0)("ArticulosEnviar") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("ArticulosEnviar"), 1, 0) & ","
                    End If
                    If .Rows(0)("ArticulosRecibir") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("ArticulosRecibir"), 1, 0) & ","
                    End If
                    If .Rows(0)("ClientesEnviar") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("ClientesEnviar"), 1, 0) & ","
                    End If
                    ' Value 37, ClientesRecibir, first of the fifth line of the column list.
                    If .Rows(0)("ClientesRecibir") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("ClientesRecibir"), 1, 0) & ","
                    End If
                    If .Rows(0)("InventarioFisicoEnviar") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("InventarioFisicoEnviar"), 1, 0) & ","
                    End If
                    If .Rows(0)("InventarioFisicoRecibir") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("InventarioFisicoRecibir"), 1, 0) & ","
                    End If
                    If .Rows(0)("StockOtrasTiendasEnviar") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("StockOtrasTiendasEnviar"), 1, 0) & ","
                    End If
                    If .Rows(0)("StockOtrasTiendasRecibir") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("StockOtrasTiendasRecibir"), 1, 0) & ","
                    End If
                    If .Rows(0)("PedCentralEnviar") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("PedCentralEnviar"), 1, 0) & ","
                    End If
                    ' Value 43, PedCentralRecibir.
                    If .Rows(0)("PedCentralRecibir") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("PedCentralRecibir"), 1, 0) & ","
                    End If
                    If .Rows(0)("AlbCentralEnviar") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("AlbCentralEnviar"), 1, 0) & ","
                    End If
                    If .Rows(0)("AlbCentralRecibir") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("AlbCentralRecibir"), 1, 0) & ","
                    End If
                    If .Rows(0)("VentasTpvEnviar") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("VentasTpvEnviar"), 1, 0) & ","
                    End If
                    If .Rows(0)("VentasTpvRecibir") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("VentasTpvRecibir"), 1, 0) & ","
                    End If
                    If .Rows(0)("MovAlmacenEnviar") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("MovAlmacenEnviar"), 1, 0) & ","
                    End If
                    If .Rows(0)("MovAlmacenRecibir") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("MovAlmacenRecibir"), 1, 0) & ","
                    End If
                    ' Value 50, SistemasSeguridadEnviar.
                    If .Rows(0)("SistemasSeguridadEnviar") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("SistemasSeguridadEnviar"), 1, 0) & ","
                    End If
                    If .Rows(0)("SistemasSeguridadRecibir") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("SistemasSeguridadRecibir"), 1, 0) & ","
                    End If
                    If .Rows(0)("VariosEnviar") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("VariosEnviar"), 1, 0) & ","
                    End If
                    If .Rows(0)("VariosRecibir") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("VariosRecibir"), 1, 0) & ","
                    End If
                    If .Rows(0)("Opcion1Enviar") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("Opcion1Enviar"), 1, 0) & ","
                    End If
                    If .Rows(0)("Opcion1Recibir") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("Opcion1Recibir"), 1, 0) & ","
                    End If
                    If .Rows(0)("Opcion2Enviar") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("Opcion2Enviar"), 1, 0) & ","
                    End If
                    If .Rows(0)("Opcion2Recibir") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("Opcion2Recibir"), 1, 0) & ","
                    End If
                    ' Value 58, Opcion3Enviar. Value 59 is the last flag of the run.
                    If .Rows(0)("Opcion3Enviar") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("Opcion3Enviar"), 1, 0) & ","
                    End If
                    If .Rows(0)("Opcion3Recibir") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("Opcion3Recibir"), 1, 0) & ","
                    End If
                    ' Value 60, TipoDeLiquidacion, quoted text.
                    If .Rows(0)("TipoDeLiquidacion") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("TipoDeLiquidacion"), "'", "''") & "',"
                    End If
                    ' Value 61, CodigoDeCliente, numeric and checked.
                    If .Rows(0)("CodigoDeCliente") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= LiteralNumericoTienda(Replace(.Rows(0)("CodigoDeCliente"), ",", ".")) & ","
                    End If
                    If .Rows(0)("Email") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("Email"), "'", "''") & "',"
                    End If
                    If .Rows(0)("TipoDeTienda") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("TipoDeTienda"), "'", "''") & "',"
                    End If
                    ' PVP1 to PVP5, the three PrecioCoste fields and the ProximaTarifaPvp fields
                    ' are written as quoted text. They do not go through LiteralNumericoTienda, so
                    ' they are not checked as numbers here.
                    If .Rows(0)("PVP1") Is System.DBNull.Value = True Then
                        ' Value 64, PVP1. A cell holding 12.5 under a comma culture is written as
                        ' '12,5', because these columns skip the comma-to-dot step.
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("PVP1"), "'", "''") & "',"
                    End If
                    If .Rows(0)("PVP2") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("PVP2"), "'", "''") & "',"
                    End If
                    If .Rows(0)("PVP3") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("PVP3"), "'", "''") & "',"
                    End If
                    If .Rows(0)("PVP4") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("PVP4"), "'", "''") & "',"
                    End If
                    If .Rows(0)("PVP5") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("PVP5"), "'", "''") & "',"
                    End If
                    If .Rows(0)("PrecioCosteMedio") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("PrecioCosteMedio"), "'", "''") & "',"
                    End If
                    ' Value 70, PrecioCosteStandard.
                    If .Rows(0)("PrecioCosteStandard") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("PrecioCosteStandard"), "'", "''") & "',"
                    End If
                    If .Rows(0)("PrecioCosteReal") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("PrecioCosteReal"), "'", "''") & "',"
                    End If
                    ' Values 72 to 79, from RazonSocial to Promociones, are quoted text.
                    If .Rows(0)("RazonSocial") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("RazonSocial"), "'", "''") & "',"
                    End If
                    If .Rows(0)("Cif") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("Cif"), "'", "''") & "',"
                    End If
                    If .Rows(0)("Divisa") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("Divisa"), "'", "''") & "',"
                    End If
                    If .Rows(0)("Pais") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("Pais"), "'", "''") & "',"
                    End If
                    If .Rows(0)("Provincia") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("Provincia"), "'", "''") & "',"
                    End If
                    If .Rows(0)("Zona") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("Zona"), "'", "''") & "',"
                    End If
                    If .Rows(0)("Idioma") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("Idioma"), "'", "''") & "',"
                    End If
                    If .Rows(0)("Promociones") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("Promociones"), "'", "''") & "',"
                    End If
                    If .Rows(0)("FechaUltimaPreparacion") Is System.DBNull.Value = True Then
                        ' Value 80, the first of the two dates written with CONVERT.
                        sSql &= "null,"
                    Else
                        ' Style 103 makes SQL Server read the text day first (dd/mm/yyyy). The
                        ' cell's string form, taken with the current culture, must therefore put
                        ' the day before the month, or the conversion fails or swaps day and
                        ' month.
                        sSql &= "CONVERT(Datetime,'" & Replace(.Rows(0)("FechaUltimaPreparacion"), "'", "''") & "',103),"
                    End If
                    ' Value 81.
                    If .Rows(0)("FechaUltimaIncorporacion") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        ' Same day-first rule as FechaUltimaPreparacion. Both dates are written
                        ' only on insert; the UPDATE branch leaves them as stored.
                        sSql &= "CONVERT(Datetime,'" & Replace(.Rows(0)("FechaUltimaIncorporacion"), "'", "''") & "',103),"
                    End If
                    ' Value 82, eComerce, the only flag between the dates and the ProximaTarifa
                    ' columns.
                    If .Rows(0)("eComerce") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("eComerce"), 1, 0) & ","
                    End If
                    ' Values 83 to 87 are ProximaTarifaPvp1 to ProximaTarifaPvp5, quoted text
                    ' without the comma-to-dot step.
                    If .Rows(0)("ProximaTarifaPvp1") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("ProximaTarifaPvp1"), "'", "''") & "',"
                    End If
                    If .Rows(0)("ProximaTarifaPvp2") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("ProximaTarifaPvp2"), "'", "''") & "',"
                    End If
                    If .Rows(0)("ProximaTarifaPvp3") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("ProximaTarifaPvp3"), "'", "''") & "',"
                    End If
                    If .Rows(0)("ProximaTarifaPvp4") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("ProximaTarifaPvp4"), "'", "''") & "',"
                    End If
                    If .Rows(0)("ProximaTarifaPvp5") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("ProximaTarifaPvp5"), "'", "''") & "',"
                    End If
                    ' Value 88, CentroCoste.
                    If .Rows(0)("CentroCoste") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("CentroCoste"), "'", "''") & "',"
                    End If
                    If .Rows(0)("Programa") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("Programa"), "'", "''") & "',"
                    End If
                    ' Values 90 to 94, from AlbaranValorado to ArticulosImgRecibir, are flags.
                    If .Rows(0)("AlbaranValorado") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("AlbaranValorado"), 1, 0) & ","
                    End If
                    If .Rows(0)("ActualizarTraspasosDesdeORT") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("ActualizarTraspasosDesdeORT"), 1, 0) & ","
                    End If
                    If .Rows(0)("EnlaceERP") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("EnlaceERP"), 1, 0) & ","
                    End If
                    If .Rows(0)("ArticulosImgEnviar") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("ArticulosImgEnviar"), 1, 0) & ","
                    End If
                    If .Rows(0)("ArticulosImgRecibir") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("ArticulosImgRecibir"), 1, 0) & ","
                    End If
                    If .Rows(0)("VersionTPV") Is System.DBNull.Value = True Then
                        ' Value 95, VersionTPV.
                        sSql &= "null,"
                    Else
                        ' Commas become dots before quoting, so a version held as 2,5 is stored as
                        ' '2.5'. VersionTPV is written only on insert; the UPDATE branch does not
                        ' touch it.
                        sSql &= "'" & Replace(Replace(.Rows(0)("VersionTPV"), ",", "."), "'", "''") & "',"
                    End If
                    ' Value 96, SerieFacturas.
                    If .Rows(0)("SerieFacturas") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("SerieFacturas"), "'", "''") & "',"
                    End If
                    ' Values 97 to 103, from TipoTPV to TarifaTpvNETRebaja3, are quoted text.
                    If .Rows(0)("TipoTPV") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("TipoTPV"), "'", "''") & "',"
                    End If
                    If .Rows(0)("ModoConexion") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("ModoConexion"), "'", "''") & "',"
                    End If
                    If .Rows(0)("PrefijoClientes") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("PrefijoClientes"), "'", "''") & "',"
                    End If
                    If .Rows(0)("TarifaTpvNET") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("TarifaTpvNET"), "'", "''") & "',"
                    End If
                    If .Rows(0)("TarifaTpvNETRebaja1") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("TarifaTpvNETRebaja1"), "'", "''") & "',"
                    End If
                    If .Rows(0)("TarifaTpvNETRebaja2") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("TarifaTpvNETRebaja2"), "'", "''") & "',"
                    End If
                    If .Rows(0)("TarifaTpvNETRebaja3") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("TarifaTpvNETRebaja3"), "'", "''") & "',"
                    End If
                    ' Value 104, RecopilarTienda, a flag.
                    If .Rows(0)("RecopilarTienda") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("RecopilarTienda"), 1, 0) & ","
                    End If
                    ' Value 105, ComunicacionesTipoTpvNet.
                    If .Rows(0)("ComunicacionesTipoTpvNet") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("ComunicacionesTipoTpvNet"), 1, 0) & ","
                    End If
                    If .Rows(0)("EsSubCentral") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("EsSubCentral"), 1, 0) & ","
                    End If
                    ' DependeDeSubCentral and ClienteFacturacionFranquicias sit among flags but
                    ' are numeric: DBNull gives null, not 0.
                    If .Rows(0)("DependeDeSubCentral") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= LiteralNumericoTienda(Replace(.Rows(0)("DependeDeSubCentral"), ",", ".")) & ","
                    End If
                    If .Rows(0)("ClienteFacturacionFranquicias") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= LiteralNumericoTienda(Replace(.Rows(0)("ClienteFacturacionFranquicias"), ",", ".")) & ","
                    End If
                    ' Values 109 to 114, from OnlineConsultaCliente to OnlineEstadisticas, are
                    ' flags.
                    If .Rows(0)("OnlineConsultaCliente") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("OnlineConsultaCliente"), 1, 0) & ","
                    End If
                    If .Rows(0)("OnlineActualizacionCliente") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("OnlineActualizacionCliente"), 1, 0) & ","
                    End If
                    If .Rows(0)("OnlineStocks") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("OnlineStocks"), 1, 0) & ","
                    End If
                    If .Rows(0)("OnlineMovAlmacen") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("OnlineMovAlmacen"), 1, 0) & ","
                    End If
                    If .Rows(0)("OnlineDiarioCaja") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("OnlineDiarioCaja"), 1, 0) & ","
                    End If
                    If .Rows(0)("OnlineEstadisticas") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("OnlineEstadisticas"), 1, 0) & ","
                    End If
                    ' The OnlineEnviar* fields are numeric, unlike the Online* flags around them.
                    ' DBNull gives null here, while for the flags it gives 0.
                    If .Rows(0)("OnlineEnviarMovAlmacen") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= LiteralNumericoTienda(Replace(.Rows(0)("OnlineEnviarMovAlmacen"), ",", ".")) & ","
                    End If
                    If .Rows(0)("OnlineEnviarDiarioCaja") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= LiteralNumericoTienda(Replace(.Rows(0)("OnlineEnviarDiarioCaja"), ",", ".")) & ","
                    End If
                    If .Rows(0)("OnlineEnviarEstadisticas") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= LiteralNumericoTienda(Replace(.Rows(0)("OnlineEnviarEstadisticas"), ",", ".")) & ","
                    End If
                    ' Value 118, ProveedorAsociado, numeric and checked.
                    If .Rows(0)("ProveedorAsociado") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= LiteralNumericoTienda(Replace(.Rows(0)("ProveedorAsociado"), ",", ".")) & ","
                    End If
                    ' Value 119, GestionCentralizada, a flag.
                    If .Rows(0)("GestionCentralizada") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("GestionCentralizada"), 1, 0) & ","
                    End If
                    ' Value 120, SerieCompras, quoted text.
                    If .Rows(0)("SerieCompras") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("SerieCompras"), "'", "''") & "',"
                    End If
                    ' Values 121 to 123 are flags.
                    If .Rows(0)("CatalogoArticulosTratamientoExclusivo") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("CatalogoArticulosTratamientoExclusivo"), 1, 0) & ","
                    End If
                    If .Rows(0)("ProveedoresEnviar") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("ProveedoresEnviar"), 1, 0) & ","
                    End If
                    If .Rows(0)("ProveedoresRecibir") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("ProveedoresRecibir"), 1, 0) & ","
                    End If
                    ' Values 124 to 128, from AlmacenesEnvio to ArticuloVarios, are quoted text.
                    If .Rows(0)("AlmacenesEnvio") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("AlmacenesEnvio"), "'", "''") & "',"
                    End If
                    If .Rows(0)("ProveedoresEnvio") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("ProveedoresEnvio"), "'", "''") & "',"
                    End If
                    If .Rows(0)("ClientesEnvio") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("ClientesEnvio"), "'", "''") & "',"
                    End If
                    If .Rows(0)("VendedoresEnvio") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("VendedoresEnvio"), "'", "''") & "',"
                    End If
                    If .Rows(0)("ArticuloVarios") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("ArticuloVarios"), "'", "''") & "',"
                    End If
                    ' Value 129, OnlinePuntos, a flag.
                    If .Rows(0)("OnlinePuntos") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("OnlinePuntos"), 1, 0) & ","
                    End If
                    ' OnlineEnviarPuntos is numeric like the other OnlineEnviar* fields: DBNull
                    ' gives null, not 0.
                    If .Rows(0)("OnlineEnviarPuntos") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= LiteralNumericoTienda(Replace(.Rows(0)("OnlineEnviarPuntos"), ",", ".")) & ","
                    End If
                    ' Value 131, TiendasEnvio, quoted text.
                    If .Rows(0)("TiendasEnvio") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("TiendasEnvio"), "'", "''") & "',"
                    End If
                    ' Values 132 and 133 are flags.
                    If .Rows(0)("OnlineClienteTesoreria") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("OnlineClienteTesoreria"), 1, 0) & ","
                    End If
                    If .Rows(0)("OnlineArticulos") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("OnlineArticulos"), 1, 0) & ","
                    End If
                    ' ClienteACredito is numeric: DBNull gives null, not 0.
                    If .Rows(0)("ClienteACredito") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= LiteralNumericoTienda(Replace(.Rows(0)("ClienteACredito"), ",", ".")) & ","
                    End If
                    ' Values 135 and 136 are quoted text.
                    If .Rows(0)("SerieDestinoRecopilacion") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("SerieDestinoRecopilacion"), "'", "''") & "',"
                    End If
                    If .Rows(0)("PasarelaPago") Is System.DBNull.Value = True Then
                        sSql &= "null,"
                    Else
                        sSql &= "'" & Replace(.Rows(0)("PasarelaPago"), "'", "''") & "',"
                    End If
                    ' Values 137 to 157, from SistemaEmergencia to SincronizarProveedores, are all
                    ' flags. Only value 158 after them is numeric.
                    If .Rows(0)("SistemaEmergencia") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("SistemaEmergencia"), 1, 0) & ","
                    End If
                    If .Rows(0)("OnlineTraspasos") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("OnlineTraspasos"), 1, 0) & ","
                    End If

                    ' Value 139, OnlinePedidosCliente.
                    If .Rows(0)("OnlinePedidosCliente") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("OnlinePedidosCliente"), 1, 0) & ","
                    End If

                    If .Rows(0)("OnlinePedidosClientePRT") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("OnlinePedidosClientePRT"), 1, 0) & ","
                    End If

                    If .Rows(0)("OnlineFacturasAlbaranes") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("OnlineFacturasAlbaranes"), 1, 0) & ","
                    End If

                    ' Value 142. OnlineEnviarMensajeria is a flag, so DBNull gives 0 here, unlike
                    ' the numeric OnlineEnviar values where it gives null.
                    If .Rows(0)("OnlineEnviarMensajeria") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("OnlineEnviarMensajeria"), 1, 0) & ","
                    End If

                    If .Rows(0)("OnlineMensajeria") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("OnlineMensajeria"), 1, 0) & ","
                    End If

                    If .Rows(0)("OcultarDescripcionFamilia") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("OcultarDescripcionFamilia"), 1, 0) & ","
                    End If

                    If .Rows(0)("OcultarDescripcionSubFamilia") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("OcultarDescripcionSubFamilia"), 1, 0) & ","
                    End If

                    ' Value 146, OcultarDescripcionFabricante.
                    If .Rows(0)("OcultarDescripcionFabricante") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("OcultarDescripcionFabricante"), 1, 0) & ","
                    End If

                    If .Rows(0)("OcultarDescripcionMarca") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("OcultarDescripcionMarca"), 1, 0) & ","
                    End If

                    If .Rows(0)("OcultarDescripcionTemporada") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("OcultarDescripcionTemporada"), 1, 0) & ","
                    End If

                    ' Value 149, Sincronizar.
                    If .Rows(0)("Sincronizar") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("Sincronizar"), 1, 0) & ","
                    End If

                    If .Rows(0)("OnlineEncargos") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("OnlineEncargos"), 1, 0) & ","
                    End If

                    If .Rows(0)("OnlinePresupuestos") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("OnlinePresupuestos"), 1, 0) & ","
                    End If

                    ' Value 152, SincronizarConfTpv, first of the last line but one of the column
                    ' list.
                    If .Rows(0)("SincronizarConfTpv") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("SincronizarConfTpv"), 1, 0) & ","
                    End If

                    If .Rows(0)("SincronizarCatalogo") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("SincronizarCatalogo"), 1, 0) & ","
                    End If

                    If .Rows(0)("SincronizarTablasVarias") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("SincronizarTablasVarias"), 1, 0) & ","
                    End If

                    If .Rows(0)("SincronizarClientes") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("SincronizarClientes"), 1, 0) & ","
                    End If

                    If .Rows(0)("SincronizarPerifericos") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("SincronizarPerifericos"), 1, 0) & ","
                    End If

                    ' Value 157, the last flag.
                    If .Rows(0)("SincronizarProveedores") Is System.DBNull.Value = True Then
                        sSql &= "0,"
                    Else
                        sSql &= IIf(.Rows(0)("SincronizarProveedores"), 1, 0) & ","
                    End If

                    ' Last value: it closes the VALUES list with ")" instead of a comma. A column
                    ' added after it must move the ")" to the new last block.
                    If .Rows(0)("OnlineTiempoSincronizar") Is System.DBNull.Value = True Then
                        ' Value 158.
                        sSql &= "null)"
                    Else
                        sSql &= LiteralNumericoTienda(Replace(.Rows(0)("OnlineTiempoSincronizar"), ",", ".")) & ")"
                    End If
                Else
                    ' The UPDATE rewrites every column it lists from the incoming row, so a DBNull
                    ' cell clears the stored value: flags to 0, other fields to null.
                    ' NumeroDeTienda is the key and is not set. FechaUltimaPreparacion,
                    ' FechaUltimaIncorporacion and VersionTPV are not in this list and keep their
                    ' stored values.
                    sSql = "UPDATE Tiendas SET "
                    ' Same per-field rules as the INSERT: quoted text with ' doubled, flags 0 or 1
                    ' with DBNull as 0, numerics checked with DBNull as null. Each block ends in a
                    ' comma except the last.
                    If .Rows(0)("Nombre") Is System.DBNull.Value = True Then
                        ' The SET list starts with Nombre and follows the INSERT order, minus the
                        ' four columns it leaves out.
                        sSql &= "Nombre=null,"
                    Else
                        ' A cell "Bar d'Oc" becomes Nombre='Bar d''Oc',.
                        sSql &= "Nombre='" & Replace(.Rows(0)("Nombre"), "'", "''") & "',"
                    End If
                    If .Rows(0)("Domicilio") Is System.DBNull.Value = True Then
                        sSql &= "Domicilio=null,"
                    Else
                        sSql &= "Domicilio='" & Replace(.Rows(0)("Domicilio"), "'", "''") & "',"
                    End If
                    If .Rows(0)("CodigoPostal") Is System.DBNull.Value = True Then
                        sSql &= "CodigoPostal=null,"
                    Else
                        sSql &= "CodigoPostal='" & Replace(.Rows(0)("CodigoPostal"), "'", "''") & "',"
                    End If
                    If .Rows(0)("Poblacion") Is System.DBNull.Value = True Then
                        sSql &= "Poblacion=null,"
                    Else
                        sSql &= "Poblacion='" & Replace(.Rows(0)("Poblacion"), "'", "''") & "',"
                    End If
                    If .Rows(0)("Telefono1") Is System.DBNull.Value = True Then
                        sSql &= "Telefono1=null,"
                    Else
                        sSql &= "Telefono1='" & Replace(.Rows(0)("Telefono1"), "'", "''") & "',"
                    End If
                    If .Rows(0)("Telefono2") Is System.DBNull.Value = True Then
                        sSql &= "Telefono2=null,"
                    Else
                        sSql &= "Telefono2='" & Replace(.Rows(0)("Telefono2"), "'", "''") & "',"
                    End If
                    If .Rows(0)("Fax") Is System.DBNull.Value = True Then
                        sSql &= "Fax=null,"
                    Else
                        sSql &= "Fax='" & Replace(.Rows(0)("Fax"), "'", "''") & "',"
                    End If
                    ' DBNull sets the flag to 0 on update, so an absent flag in the incoming row
                    ' turns the stored flag off.
                    If .Rows(0)("Franquicia") Is System.DBNull.Value = True Then
                        sSql &= "Franquicia=0,"
                    Else
                        sSql &= "Franquicia=" & IIf(.Rows(0)("Franquicia"), 1, 0) & ","
                    End If
                    ' A DBNull here clears the stored number to null.
                    If .Rows(0)("NumeroDePedidoCliente") Is System.DBNull.Value = True Then
                        sSql &= "NumeroDePedidoCliente=null,"
                    Else
                        ' The comma-to-dot step comes before the numeric check, for the same
                        ' reason as in the INSERT.
                        sSql &= "NumeroDePedidoCliente=" & LiteralNumericoTienda(Replace(.Rows(0)("NumeroDePedidoCliente"), ",", ".")) & ","
                    End If
                    ' Same numeric rule as NumeroDePedidoCliente.
                    If .Rows(0)("NumeroDeAlbaranCliente") Is System.DBNull.Value = True Then
                        sSql &= "NumeroDeAlbaranCliente=null,"
                    Else
                        sSql &= "NumeroDeAlbaranCliente=" & LiteralNumericoTienda(Replace(.Rows(0)("NumeroDeAlbaranCliente"), ",", ".")) & ","
                    End If
                    If .Rows(0)("Perfil") Is System.DBNull.Value = True Then
                        sSql &= "Perfil=null,"
                    Else
                        sSql &= "Perfil='" & Replace(.Rows(0)("Perfil"), "'", "''") & "',"
                    End If
                    ' A cell holding True gives Bloqueado=1,.
                    If .Rows(0)("Bloqueado") Is System.DBNull.Value = True Then
                        sSql &= "Bloqueado=0,"
                    Else
                        sSql &= "Bloqueado=" & IIf(.Rows(0)("Bloqueado"), 1, 0) & ","
                    End If
                    If .Rows(0)("Serie") Is System.DBNull.Value = True Then
                        sSql &= "Serie=null,"
                    Else
                        sSql &= "Serie='" & Replace(.Rows(0)("Serie"), "'", "''") & "',"
                    End If
                    If .Rows(0)("TipoDeNegocio") Is System.DBNull.Value = True Then
                        sSql &= "TipoDeNegocio=null,"
                    Else
                        sSql &= "TipoDeNegocio='" & Replace(.Rows(0)("TipoDeNegocio"), "'", "''") & "',"
                    End If
                    If .Rows(0)("ComunicacionesActivadas") Is System.DBNull.Value = True Then
                        sSql &= "ComunicacionesActivadas=0,"
                    Else
                        sSql &= "ComunicacionesActivadas=" & IIf(.Rows(0)("ComunicacionesActivadas"), 1, 0) & ","
                    End If
                    If .Rows(0)("InstalacionCentral") Is System.DBNull.Value = True Then
                        sSql &= "InstalacionCentral=0,"
                    Else
                        sSql &= "InstalacionCentral=" & IIf(.Rows(0)("InstalacionCentral"), 1, 0) & ","
                    End If
                    If .Rows(0)("UsuarioCom") Is System.DBNull.Value = True Then
                        sSql &= "UsuarioCom=null,"
                    Else
                        sSql &= "UsuarioCom='" & Replace(.Rows(0)("UsuarioCom"), "'", "''") & "',"
                    End If
                    ' Rewritten on every update: a DBNull cell clears the stored value.
                    If .Rows(0)("ContraseñaCom") Is System.DBNull.Value = True Then
                        sSql &= "ContraseñaCom=null,"
                    Else
                        sSql &= "ContraseñaCom='" & Replace(.Rows(0)("ContraseñaCom"), "'", "''") & "',"
                    End If
                    If .Rows(0)("TelefonoModemCentral") Is System.DBNull.Value = True Then
                        sSql &= "TelefonoModemCentral=null,"
                    Else
                        sSql &= "TelefonoModemCentral='" & Replace(.Rows(0)("TelefonoModemCentral"), "'", "''") & "',"
                    End If
                    If .Rows(0)("CompactarDC") Is System.DBNull.Value = True Then
                        sSql &= "CompactarDC=0,"
                    Else
                        sSql &= "CompactarDC=" & IIf(.Rows(0)("CompactarDC"), 1, 0) & ","
                    End If
                    If .Rows(0)("CaminoLectura") Is System.DBNull.Value = True Then
                        sSql &= "CaminoLectura=null,"
                    Else
                        sSql &= "CaminoLectura='" & Replace(.Rows(0)("CaminoLectura"), "'", "''") & "',"
                    End If
                    If .Rows(0)("CaminoEscritura") Is System.DBNull.Value = True Then
                        sSql &= "CaminoEscritura=null,"
                    Else
                        sSql &= "CaminoEscritura='" & Replace(.Rows(0)("CaminoEscritura"), "'", "''") & "',"
                    End If
                    If .Rows(0)("ShellPostComunicacion") Is System.DBNull.Value = True Then
                        sSql &= "ShellPostComunicacion=null,"
                    Else
                        sSql &= "ShellPostComunicacion='" & Replace(.Rows(0)("ShellPostComunicacion"), "'", "''") & "',"
                    End If
                    ' A cell holding 3 gives NumeroMaximoReintentos=3,.
                    If .Rows(0)("NumeroMaximoReintentos") Is System.DBNull.Value = True Then
                        sSql &= "NumeroMaximoReintentos=null,"
                    Else
                        sSql &= "NumeroMaximoReintentos=" & LiteralNumericoTienda(Replace(.Rows(0)("NumeroMaximoReintentos"), ",", ".")) & ","
                    End If
                    If .Rows(0)("TiempoEntreReintentos") Is System.DBNull.Value = True Then
                        sSql &= "TiempoEntreReintentos=null,"
                    Else
                        sSql &= "TiempoEntreReintentos=" & LiteralNumericoTienda(Replace(.Rows(0)("TiempoEntreReintentos"), ",", ".")) & ","
                    End If
                    If .Rows(0)("TiempoMaximoConexion") Is System.DBNull.Value = True Then
                        sSql &= "TiempoMaximoConexion=null,"
                    Else
                        sSql &= "TiempoMaximoConexion=" & LiteralNumericoTienda(Replace(.Rows(0)("TiempoMaximoConexion"), ",", ".")) & ","
                    End If
                    If .Rows(0)("Ver") Is System.DBNull.Value = True Then
                        sSql &= "Ver=null,"
                    Else
                        sSql &= "Ver=" & LiteralNumericoTienda(Replace(.Rows(0)("Ver"), ",", ".")) & ","
                    End If
                    If .Rows(0)("TipoDeMedio") Is System.DBNull.Value = True Then
                        sSql &= "TipoDeMedio=null,"
                    Else
                        sSql &= "TipoDeMedio=" & LiteralNumericoTienda(Replace(.Rows(0)("TipoDeMedio"), ",", ".")) & ","
                    End If
                    If .Rows(0)("Host") Is System.DBNull.Value = True Then
                        sSql &= "Host=null,"
                    Else
                        sSql &= "Host='" & Replace(.Rows(0)("Host"), "'", "''") & "',"
                    End If
                    ' Quoted here too, as in the INSERT, so a cell holding 2100 gives
                    ' PuertoFtp='2100',.
                    If .Rows(0)("PuertoFtp") Is System.DBNull.Value = True Then
                        sSql &= "PuertoFtp=null,"
                    Else
                        sSql &= "PuertoFtp='" & Replace(.Rows(0)("PuertoFtp"), "'", "''") & "',"
                    End If
                    ' The cell name Timeout and the column name TimeOut differ only in case, as in
                    ' the INSERT.
                    If .Rows(0)("Timeout") Is System.DBNull.Value = True Then
                        sSql &= "TimeOut=null,"
                    Else
                        sSql &= "TimeOut=" & LiteralNumericoTienda(Replace(.Rows(0)("Timeout"), ",", ".")) & ","
                    End If
                    ' The run of 27 flags, EliminarAlTransmitir to Opcion3Recibir, repeats here in
                    ' the same order as in the INSERT.
                    If .Rows(0)("EliminarAlTransmitir") Is System.DBNull.Value = True Then
                        sSql &= "EliminarAlTransmitir=0,"
                    Else
                        sSql &= "EliminarAlTransmitir=" & IIf(.Rows(0)("EliminarAlTransmitir"), 1, 0) & ","
                    End If
                    If .Rows(0)("ArticulosEnviar") Is System.DBNull.Value = True Then
                        sSql &= "ArticulosEnviar=0,"
                    Else
                        sSql &= "ArticulosEnviar=" & IIf(.Rows(0)("ArticulosEnviar"), 1, 0) & ","
                    End If
                    If .Rows(0)("ArticulosRecibir") Is System.DBNull.Value = True Then
                        sSql &= "ArticulosRecibir=0,"
                    Else
                        sSql &= "ArticulosRecibir=" & IIf(.Rows(0)("ArticulosRecibir"), 1, 0) & ","
                    End If
                    If .Rows(0)("ClientesEnviar") Is System.DBNull.Value = True Then
                        sSql &= "ClientesEnviar=0,"
                    Else
                        sSql &= "ClientesEnviar=" & IIf(.Rows(0)("ClientesEnviar"), 1, 0) & ","
                    End If
                    If .Rows(0)("ClientesRecibir") Is System.DBNull.Value = True Then
                        sSql &= "ClientesRecibir=0,"
                    Else
                        sSql &= "ClientesRecibir=" & IIf(.Rows(0)("ClientesRecibir"), 1, 0) & ","
                    End If
                    If .Rows(0)("InventarioFisicoEnviar") Is System.DBNull.Value = True Then
                        sSql &= "InventarioFisicoEnviar=0,"
                    Else
                        sSql &= "InventarioFisicoEnviar=" & IIf(.Rows(0)("InventarioFisicoEnviar"), 1, 0) & ","
                    End If
                    If .Rows(0)("InventarioFisicoRecibir") Is System.DBNull.Value = True Then
                        sSql &= "InventarioFisicoRecibir=0,"
                    Else
                        sSql &= "InventarioFisicoRecibir=" & IIf(.Rows(0)("InventarioFisicoRecibir"), 1, 0) & ","
                    End If
                    If .Rows(0)("StockOtrasTiendasEnviar") Is System.DBNull.Value = True Then
                        sSql &= "StockOtrasTiendasEnviar=0,"
                    Else
                        sSql &= "StockOtrasTiendasEnviar=" & IIf(.Rows(0)("StockOtrasTiendasEnviar"), 1, 0) & ","
                    End If
                    If .Rows(0)("StockOtrasTiendasRecibir") Is System.DBNull.Value = True Then
                        sSql &= "StockOtrasTiendasRecibir=0,"
                    Else
                        sSql &= "StockOtrasTiendasRecibir=" & IIf(.Rows(0)("StockOtrasTiendasRecibir"), 1, 0) & ","
                    End If
                    If .Rows(0)("PedCentralEnviar") Is System.DBNull.Value = True Then
                        sSql &= "PedCentralEnviar=0,"
                    Else
                        sSql &= "PedCentralEnviar=" & IIf(.Rows(0)("PedCentralEnviar"), 1, 0) & ","
                    End If
                    If .Rows(0)("PedCentralRecibir") Is System.DBNull.Value = True Then
                        sSql &= "PedCentralRecibir=0,"
                    Else
                        sSql &= "PedCentralRecibir=" & IIf(.Rows(0)("PedCentralRecibir"), 1, 0) & ","
                    End If
                    If .Rows(0)("AlbCentralEnviar") Is System.DBNull.Value = True Then
                        sSql &= "AlbCentralEnviar=0,"
                    Else
                        sSql &= "AlbCentralEnviar=" & IIf(.Rows(0)("AlbCentralEnviar"), 1, 0) & ","
                    End If
                    If .Rows(0)("AlbCentralRecibir") Is System.DBNull.Value = True Then
                        sSql &= "AlbCentralRecibir=0,"
                    Else
                        sSql &= "AlbCentralRecibir=" & IIf(.Rows(0)("AlbCentralRecibir"), 1, 0) & ","
                    End If
                    If .Rows(0)("VentasTpvEnviar") Is System.DBNull.Value = True Then
                        sSql &= "VentasTpvEnviar=0,"
                    Else
                        sSql &= "VentasTpvEnviar=" & IIf(.Rows(0)("VentasTpvEnviar"), 1, 0) & ","
                    End If
                    If .Rows(0)("VentasTpvRecibir") Is System.DBNull.Value = True Then
                        sSql &= "VentasTpvRecibir=0,"
                    Else
                        sSql &= "VentasTpvRecibir=" & IIf(.Rows(0)("VentasTpvRecibir"), 1, 0) & ","
                    End If
                    If .Rows(0)("MovAlmacenEnviar") Is System.DBNull.Value = True Then
                        sSql &= "MovAlmacenEnviar=0,"
                    Else
                        sSql &= "MovAlmacenEnviar=" & IIf(.Rows(0)("MovAlmacenEnviar"), 1, 0) & ","
                    End If
                    If .Rows(0)("MovAlmacenRecibir") Is System.DBNull.Value = True Then
                        sSql &= "MovAlmacenRecibir=0,"
                    Else
                        sSql &= "MovAlmacenRecibir=" & IIf(.Rows(0)("MovAlmacenRecibir"), 1, 0) & ","
                    End If
                    If .Rows(0)("SistemasSeguridadEnviar") Is System.DBNull.Value = True Then
                        sSql &= "SistemasSeguridadEnviar=0,"
                    Else
                        sSql &= "SistemasSeguridadEnviar=" & IIf(.Rows(0)("SistemasSeguridadEnviar"), 1, 0) & ","
                    End If
                    If .Rows(0)("SistemasSeguridadRecibir") Is System.DBNull.Value = True Then
                        sSql &= "SistemasSeguridadRecibir=0,"
                    Else
                        sSql &= "SistemasSeguridadRecibir=" & IIf(.Rows(0)("SistemasSeguridadRecibir"), 1, 0) & ","
                    End If
                    If .Rows(0)("VariosEnviar") Is System.DBNull.Value = True Then
                        sSql &= "VariosEnviar=0,"
                    Else
                        sSql &= "VariosEnviar=" & IIf(.Rows(0)("VariosEnviar"), 1, 0) & ","
                    End If
                    If .Rows(0)("VariosRecibir") Is System.DBNull.Value = True Then
                        sSql &= "VariosRecibir=0,"
                    Else
                        sSql &= "VariosRecibir=" & IIf(.Rows(0)("VariosRecibir"), 1, 0) & ","
                    End If
                    If .Rows(0)("Opcion1Enviar") Is System.DBNull.Value = True Then
                        sSql &= "Opcion1Enviar=0,"
                    Else
                        sSql &= "Opcion1Enviar=" & IIf(.Rows(0)("Opcion1Enviar"), 1, 0) & ","
                    End If
                    If .Rows(0)("Opcion1Recibir") Is System.DBNull.Value = True Then
                        sSql &= "Opcion1Recibir=0,"
                    Else
                        sSql &= "Opcion1Recibir=" & IIf(.Rows(0)("Opcion1Recibir"), 1, 0) & ","
                    End If
                    If .Rows(0)("Opcion2Enviar") Is System.DBNull.Value = True Then
                        sSql &= "Opcion2Enviar=0,"
                    Else
                        sSql &= "Opcion2Enviar=" & IIf(.Rows(0)("Opcion2Enviar"), 1, 0) & ","
                    End If
                    If .Rows(0)("Opcion2Recibir") Is System.DBNull.Value = True Then
                        sSql &= "Opcion2Recibir=0,"
                    Else
                        sSql &= "Opcion2Recibir=" & IIf(.Rows(0)("Opcion2Recibir"), 1, 0) & ","
                    End If
                    If .Rows(0)("Opcion3Enviar") Is System.DBNull.Value = True Then
                        sSql &= "Opcion3Enviar=0,"
                    Else
                        sSql &= "Opcion3Enviar=" & IIf(.Rows(0)("Opcion3Enviar"), 1, 0) & ","
                    End If
                    If .Rows(0)("Opcion3Recibir") Is System.DBNull.Value = True Then
                        sSql &= "Opcion3Recibir=0,"
                    Else
                        sSql &= "Opcion3Recibir=" & IIf(.Rows(0)("Opcion3Recibir"), 1, 0) & ","
                    End If
                    ' TipoDeLiquidacion, text.
                    If .Rows(0)("TipoDeLiquidacion") Is System.DBNull.Value = True Then
                        sSql &= "TipoDeLiquidacion=null,"
                    Else
                        sSql &= "TipoDeLiquidacion='" & Replace(.Rows(0)("TipoDeLiquidacion"), "'", "''") & "',"
                    End If
                    ' Numeric: a value that fails the check aborts the whole update with the error
                    ' message.
                    If .Rows(0)("CodigoDeCliente") Is System.DBNull.Value = True Then
                        sSql &= "CodigoDeCliente=null,"
                    Else
                        sSql &= "CodigoDeCliente=" & LiteralNumericoTienda(Replace(.Rows(0)("CodigoDeCliente"), ",", ".")) & ","
                    End If
                    If .Rows(0)("Email") Is System.DBNull.Value = True Then
                        sSql &= "Email=null,"
                    Else
                        sSql &= "Email='" & Replace(.Rows(0)("Email"), "'", "''") & "',"
                    End If
                    If .Rows(0)("TipoDeTienda") Is System.DBNull.Value = True Then
                        sSql &= "TipoDeTienda=null,"
                    Else
                        sSql &= "TipoDeTienda='" & Replace(.Rows(0)("TipoDeTienda"), "'", "''") & "',"
                    End If
                    ' PVP1 to PVP5 stay quoted text, as in the INSERT.
                    If .Rows(0)("PVP1") Is System.DBNull.Value = True Then
                        sSql &= "PVP1=null,"
                    Else
                        sSql &= "PVP1='" & Replace(.Rows(0)("PVP1"), "'", "''") & "',"
                    End If
                    If .Rows(0)("PVP2") Is System.DBNull.Value = True Then
                        sSql &= "PVP2=null,"
                    Else
                        sSql &= "PVP2='" & Replace(.Rows(0)("PVP2"), "'", "''") & "',"
                    End If
                    If .Rows(0)("PVP3") Is System.DBNull.Value = True Then
                        sSql &= "PVP3=null,"
                    Else
                        sSql &= "PVP3='" & Replace(.Rows(0)("PVP3"), "'", "''") & "',"
                    End If
                    If .Rows(0)("PVP4") Is System.DBNull.Value = True Then
                        sSql &= "PVP4=null,"
                    Else
                        sSql &= "PVP4='" & Replace(.Rows(0)("PVP4"), "'", "''") & "',"
                    End If
                    If .Rows(0)("PVP5") Is System.DBNull.Value = True Then
                        sSql &= "PVP5=null,"
                    Else
                        sSql &= "PVP5='" & Replace(.Rows(0)("PVP5"), "'", "''") & "',"
                    End If
                    If .Rows(0)("PrecioCosteMedio") Is System.DBNull.Value = True Then
                        sSql &= "PrecioCosteMedio=null,"
                    Else
                        sSql &= "PrecioCosteMedio='" & Replace(.Rows(0)("PrecioCosteMedio"), "'", "''") & "',"
                    End If
                    If .Rows(0)("PrecioCosteStandard") Is System.DBNull.Value = True Then
                        sSql &= "PrecioCosteStandard=null,"
                    Else
                        sSql &= "PrecioCosteStandard='" & Replace(.Rows(0)("PrecioCosteStandard"), "'", "''") & "',"
                    End If
                    If .Rows(0)("PrecioCosteReal") Is System.DBNull.Value = True Then
                        sSql &= "PrecioCosteReal=null,"
                    Else
                        sSql &= "PrecioCosteReal='" & Replace(.Rows(0)("PrecioCosteReal"), "'", "''") & "',"
                    End If
                    If .Rows(0)("RazonSocial") Is System.DBNull.Value = True Then
                        sSql &= "RazonSocial=null,"
                    Else
                        sSql &= "RazonSocial='" & Replace(.Rows(0)("RazonSocial"), "'", "''") & "',"
                    End If
                    If .Rows(0)("Cif") Is System.DBNull.Value = True Then
                        sSql &= "Cif=null,"
                    Else
                        sSql &= "Cif='" & Replace(.Rows(0)("Cif"), "'", "''") & "',"
                    End If
                    If .Rows(0)("Divisa") Is System.DBNull.Value = True Then
                        sSql &= "Divisa=null,"
                    Else
                        sSql &= "Divisa='" & Replace(.Rows(0)("Divisa"), "'", "''") & "',"
                    End If
                    If .Rows(0)("Pais") Is System.DBNull.Value = True Then
                        sSql &= "Pais=null,"
                    Else
                        sSql &= "Pais='" & Replace(.Rows(0)("Pais"), "'", "''") & "',"
                    End If
                    If .Rows(0)("Provincia") Is System.DBNull.Value = True Then
                        sSql &= "Provincia=null,"
                    Else
                        sSql &= "Provincia='" & Replace(.Rows(0)("Provincia"), "'", "''") & "',"
                    End If
                    If .Rows(0)("Zona") Is System.DBNull.Value = True Then
                        sSql &= "Zona=null,"
                    Else
                        sSql &= "Zona='" & Replace(.Rows(0)("Zona"), "'", "''") & "',"
                    End If
                    If .Rows(0)("Idioma") Is System.DBNull.Value = True Then
                        sSql &= "Idioma=null,"
                    Else
                        sSql &= "Idioma='" & Replace(.Rows(0)("Idioma"), "'", "''") & "',"
                    End If
                    If .Rows(0)("Promociones") Is System.DBNull.Value = True Then
                        sSql &= "Promociones=null,"
                    Else
                        sSql &= "Promociones='" & Replace(.Rows(0)("Promociones"), "'", "''") & "',"
                    End If
                    ' eComerce comes straight after Promociones here, because the two CONVERT
                    ' dates that sit between them in the INSERT are skipped.
                    If .Rows(0)("eComerce") Is System.DBNull.Value = True Then
                        sSql &= "eComerce=0,"
                    Else
                        sSql &= "eComerce=" & IIf(.Rows(0)("eComerce"), 1, 0) & ","
                    End If
                    If .Rows(0)("ProximaTarifaPvp1") Is System.DBNull.Value = True Then
                        sSql &= "ProximaTarifaPvp1=null,"
                    Else
                        sSql &= "ProximaTarifaPvp1='" & Replace(.Rows(0)("ProximaTarifaPvp1"), "'", "''") & "',"
                    End If
                    If .Rows(0)("ProximaTarifaPvp2") Is System.DBNull.Value = True Then
                        sSql &= "ProximaTarifaPvp2=null,"
                    Else
                        sSql &= "ProximaTarifaPvp2='" & Replace(.Rows(0)("ProximaTarifaPvp2"), "'", "''") & "',"
                    End If
                    If .Rows(0)("ProximaTarifaPvp3") Is System.DBNull.Value = True Then
                        sSql &= "ProximaTarifaPvp3=null,"
                    Else
                        sSql &= "ProximaTarifaPvp3='" & Replace(.Rows(0)("ProximaTarifaPvp3"), "'", "''") & "',"
                    End If
                    If .Rows(0)("ProximaTarifaPvp4") Is System.DBNull.Value = True Then
                        sSql &= "ProximaTarifaPvp4=null,"
                    Else
                        sSql &= "ProximaTarifaPvp4='" & Replace(.Rows(0)("ProximaTarifaPvp4"), "'", "''") & "',"
                    End If
                    If .Rows(0)("ProximaTarifaPvp5") Is System.DBNull.Value = True Then
                        sSql &= "ProximaTarifaPvp5=null,"
                    Else
                        sSql &= "ProximaTarifaPvp5='" & Replace(.Rows(0)("ProximaTarifaPvp5"), "'", "''") & "',"
                    End If
                    If .Rows(0)("CentroCoste") Is System.DBNull.Value = True Then
                        sSql &= "CentroCoste=null,"
                    Else
                        sSql &= "CentroCoste='" & Replace(.Rows(0)("CentroCoste"), "'", "''") & "',"
                    End If
                    If .Rows(0)("Programa") Is System.DBNull.Value = True Then
                        sSql &= "Programa=null,"
                    Else
                        sSql &= "Programa='" & Replace(.Rows(0)("Programa"), "'", "''") & "',"
                    End If
                    If .Rows(0)("AlbaranValorado") Is System.DBNull.Value = True Then
                        sSql &= "AlbaranValorado=0,"
                    Else
                        sSql &= "AlbaranValorado=" & IIf(.Rows(0)("AlbaranValorado"), 1, 0) & ","
                    End If
                    If .Rows(0)("ActualizarTraspasosDesdeORT") Is System.DBNull.Value = True Then
                        sSql &= "ActualizarTraspasosDesdeORT=0,"
                    Else
                        sSql &= "ActualizarTraspasosDesdeORT=" & IIf(.Rows(0)("ActualizarTraspasosDesdeORT"), 1, 0) & ","
                    End If
                    If .Rows(0)("EnlaceERP") Is System.DBNull.Value = True Then
                        sSql &= "EnlaceERP=0,"
                    Else
                        sSql &= "EnlaceERP=" & IIf(.Rows(0)("EnlaceERP"), 1, 0) & ","
                    End If
                    If .Rows(0)("ArticulosImgEnviar") Is System.DBNull.Value = True Then
                        sSql &= "ArticulosImgEnviar=0,"
                    Else
                        sSql &= "ArticulosImgEnviar=" & IIf(.Rows(0)("ArticulosImgEnviar"), 1, 0) & ","
                    End If
                    If .Rows(0)("ArticulosImgRecibir") Is System.DBNull.Value = True Then
                        sSql &= "ArticulosImgRecibir=0,"
                    Else
                        sSql &= "ArticulosImgRecibir=" & IIf(.Rows(0)("ArticulosImgRecibir"), 1, 0) & ","
                    End If
                    ' SerieFacturas comes straight after ArticulosImgRecibir, because VersionTPV
                    ' is skipped on update.
                    If .Rows(0)("SerieFacturas") Is System.DBNull.Value = True Then
                        sSql &= "SerieFacturas=null,"
                    Else
                        sSql &= "SerieFacturas='" & Replace(.Rows(0)("SerieFacturas"), "'", "''") & "',"
                    End If
                    If .Rows(0)("TipoTPV") Is System.DBNull.Value = True Then
                        sSql &= "TipoTPV=null,"
                    Else
                        sSql &= "TipoTPV='" & Replace(.Rows(0)("TipoTPV"), "'", "''") & "',"
                    End If
                    If .Rows(0)("ModoConexion") Is System.DBNull.Value = True Then
                        sSql &= "ModoConexion=null,"
                    Else
                        sSql &= "ModoConexion='" & Replace(.Rows(0)("ModoConexion"), "'", "''") & "',"
                    End If
                    If .Rows(0)("PrefijoClientes") Is System.DBNull.Value = True Then
                        sSql &= "PrefijoClientes=null,"
                    Else
                        sSql &= "PrefijoClientes='" & Replace(.Rows(0)("PrefijoClientes"), "'", "''") & "',"
                    End If
                    If .Rows(0)("TarifaTpvNET") Is System.DBNull.Value = True Then
                        sSql &= "TarifaTpvNET=null,"
                    Else
                        sSql &= "TarifaTpvNET='" & Replace(.Rows(0)("TarifaTpvNET"), "'", "''") & "',"
                    End If
                    If .Rows(0)("TarifaTpvNETRebaja1") Is System.DBNull.Value = True Then
                        sSql &= "TarifaTpvNETRebaja1=null,"
                    Else
                        sSql &= "TarifaTpvNETRebaja1='" & Replace(.Rows(0)("TarifaTpvNETRebaja1"), "'", "''") & "',"
                    End If
                    If .Rows(0)("TarifaTpvNETRebaja2") Is System.DBNull.Value = True Then
                        sSql &= "TarifaTpvNETRebaja2=null,"
                    Else
                        sSql &= "TarifaTpvNETRebaja2='" & Replace(.Rows(0)("TarifaTpvNETRebaja2"), "'", "''") & "',"
                    End If
                    If .Rows(0)("TarifaTpvNETRebaja3") Is System.DBNull.Value = True Then
                        sSql &= "TarifaTpvNETRebaja3=null,"
                    Else
                        sSql &= "TarifaTpvNETRebaja3='" & Replace(.Rows(0)("TarifaTpvNETRebaja3"), "'", "''") & "',"
                    End If
                    ' RecopilarTienda is a flag; TipoTPV to TarifaTpvNETRebaja3 before it are
                    ' text.
                    If .Rows(0)("RecopilarTienda") Is System.DBNull.Value = True Then
                        sSql &= "RecopilarTienda=0,"
                    Else
                        sSql &= "RecopilarTienda=" & IIf(.Rows(0)("RecopilarTienda"), 1, 0) & ","
                    End If
                    If .Rows(0)("ComunicacionesTipoTpvNet") Is System.DBNull.Value = True Then
                        sSql &= "ComunicacionesTipoTpvNet=0,"
                    Else
                        sSql &= "ComunicacionesTipoTpvNet=" & IIf(.Rows(0)("ComunicacionesTipoTpvNet"), 1, 0) & ","
                    End If
                    If .Rows(0)("EsSubCentral") Is System.DBNull.Value = True Then
                        sSql &= "EsSubCentral=0,"
                    Else
                        sSql &= "EsSubCentral=" & IIf(.Rows(0)("EsSubCentral"), 1, 0) & ","
                    End If
                    ' Numeric, not a flag: DBNull sets null.
                    If .Rows(0)("DependeDeSubCentral") Is System.DBNull.Value = True Then
                        sSql &= "DependeDeSubCentral=null,"
                    Else
                        sSql &= "DependeDeSubCentral=" & LiteralNumericoTienda(Replace(.Rows(0)("DependeDeSubCentral"), ",", ".")) & ","
                    End If
                    If .Rows(0)("ClienteFacturacionFranquicias") Is System.DBNull.Value = True Then
                        sSql &= "ClienteFacturacionFranquicias=null,"
                    Else
                        sSql &= "ClienteFacturacionFranquicias=" & LiteralNumericoTienda(Replace(.Rows(0)("ClienteFacturacionFranquicias"), ",", ".")) & ","
                    End If

                    ' OnlineConsultaCliente to OnlineEstadisticas are flags: DBNull sets 0.
                    If .Rows(0)("OnlineConsultaCliente") Is System.DBNull.Value = True Then
                        sSql &= "OnlineConsultaCliente=0,"
                    Else
                        sSql &= "OnlineConsultaCliente=" & IIf(.Rows(0)("OnlineConsultaCliente"), 1, 0) & ","
                    End If

                    If .Rows(0)("OnlineActualizacionCliente") Is System.DBNull.Value = True Then
                        sSql &= "OnlineActualizacionCliente=0,"
                    Else
                        sSql &= "OnlineActualizacionCliente=" & IIf(.Rows(0)("OnlineActualizacionCliente"), 1, 0) & ","
                    End If

                    If .Rows(0)("OnlineStocks") Is System.DBNull.Value = True Then
                        sSql &= "OnlineStocks=0,"
                    Else
                        sSql &= "OnlineStocks=" & IIf(.Rows(0)("OnlineStocks"), 1, 0) & ","
                    End If

                    If .Rows(0)("OnlineMovAlmacen") Is System.DBNull.Value = True Then
                        sSql &= "OnlineMovAlmacen=0,"
                    Else
                        sSql &= "OnlineMovAlmacen=" & IIf(.Rows(0)("OnlineMovAlmacen"), 1, 0) & ","
                    End If

                    If .Rows(0)("OnlineDiarioCaja") Is System.DBNull.Value = True Then
                        sSql &= "OnlineDiarioCaja=0,"
                    Else
                        sSql &= "OnlineDiarioCaja=" & IIf(.Rows(0)("OnlineDiarioCaja"), 1, 0) & ","
                    End If

                    If .Rows(0)("OnlineEstadisticas") Is System.DBNull.Value = True Then
                        sSql &= "OnlineEstadisticas=0,"
                    Else
                        sSql &= "OnlineEstadisticas=" & IIf(.Rows(0)("OnlineEstadisticas"), 1, 0) & ","
                    End If

                    ' OnlineEnviar* fields are numeric: DBNull sets null, while the Online* flags
                    ' around them get 0.
                    If .Rows(0)("OnlineEnviarMovAlmacen") Is System.DBNull.Value = True Then
                        sSql &= "OnlineEnviarMovAlmacen=null,"
                    Else
                        sSql &= "OnlineEnviarMovAlmacen=" & LiteralNumericoTienda(Replace(.Rows(0)("OnlineEnviarMovAlmacen"), ",", ".")) & ","
                    End If

                    If .Rows(0)("OnlineEnviarDiarioCaja") Is System.DBNull.Value = True Then
                        sSql &= "OnlineEnviarDiarioCaja=null,"
                    Else
                        sSql &= "OnlineEnviarDiarioCaja=" & LiteralNumericoTienda(Replace(.Rows(0)("OnlineEnviarDiarioCaja"), ",", ".")) & ","
                    End If

                    If .Rows(0)("OnlineEnviarEstadisticas") Is System.DBNull.Value = True Then
                        sSql &= "OnlineEnviarEstadisticas=null,"
                    Else
                        sSql &= "OnlineEnviarEstadisticas=" & LiteralNumericoTienda(Replace(.Rows(0)("OnlineEnviarEstadisticas"), ",", ".")) & ","
                    End If

                    ' ProveedorAsociado is numeric: DBNull sets null.
                    If .Rows(0)("ProveedorAsociado") Is System.DBNull.Value = True Then
                        sSql &= "ProveedorAsociado=null,"
                    Else
                        sSql &= "ProveedorAsociado=" & LiteralNumericoTienda(Replace(.Rows(0)("ProveedorAsociado"), ",", ".")) & ","
                    End If

                    If .Rows(0)("GestionCentralizada") Is System.DBNull.Value = True Then
                        sSql &= "GestionCentralizada=0,"
                    Else
                        sSql &= "GestionCentralizada=" & IIf(.Rows(0)("GestionCentralizada"), 1, 0) & ","
                    End If

                    If .Rows(0)("SerieCompras") Is System.DBNull.Value = True Then
                        sSql &= "SerieCompras=null,"
                    Else
                        sSql &= "SerieCompras='" & Replace(.Rows(0)("SerieCompras"), "'", "''") & "',"
                    End If

                    If .Rows(0)("CatalogoArticulosTratamientoExclusivo") Is System.DBNull.Value = True Then
                        sSql &= "CatalogoArticulosTratamientoExclusivo=0,"
                    Else
                        sSql &= "CatalogoArticulosTratamientoExclusivo=" & IIf(.Rows(0)("CatalogoArticulosTratamientoExclusivo"), 1, 0) & ","
                    End If

                    If .Rows(0)("ProveedoresEnviar") Is System.DBNull.Value = True Then
                        sSql &= "ProveedoresEnviar=0,"
                    Else
                        sSql &= "ProveedoresEnviar=" & IIf(.Rows(0)("ProveedoresEnviar"), 1, 0) & ","
                    End If

                    If .Rows(0)("ProveedoresRecibir") Is System.DBNull.Value = True Then
                        sSql &= "ProveedoresRecibir=0,"
                    Else
                        sSql &= "ProveedoresRecibir=" & IIf(.Rows(0)("ProveedoresRecibir"), 1, 0) & ","
                    End If

                    If .Rows(0)("AlmacenesEnvio") Is System.DBNull.Value = True Then
                        sSql &= "AlmacenesEnvio=null,"
                    Else
                        sSql &= "AlmacenesEnvio='" & Replace(.Rows(0)("AlmacenesEnvio"), "'", "''") & "',"
                    End If

                    If .Rows(0)("ProveedoresEnvio") Is System.DBNull.Value = True Then
                        sSql &= "ProveedoresEnvio=null,"
                    Else
                        sSql &= "ProveedoresEnvio='" & Replace(.Rows(0)("ProveedoresEnvio"), "'", "''") & "',"
                    End If

                    If .Rows(0)("ClientesEnvio") Is System.DBNull.Value = True Then
                        sSql &= "ClientesEnvio=null,"
                    Else
                        sSql &= "ClientesEnvio='" & Replace(.Rows(0)("ClientesEnvio"), "'", "''") & "',"
                    End If

                    If .Rows(0)("VendedoresEnvio") Is System.DBNull.Value = True Then
                        sSql &= "VendedoresEnvio=null,"
                    Else
                        sSql &= "VendedoresEnvio='" & Replace(.Rows(0)("VendedoresEnvio"), "'", "''") & "',"
                    End If

                    If .Rows(0)("ArticuloVarios") Is System.DBNull.Value = True Then
                        sSql &= "ArticuloVarios=null,"
                    Else
                        sSql &= "ArticuloVarios='" & Replace(.Rows(0)("ArticuloVarios"), "'", "''") & "',"
                    End If

                    If .Rows(0)("OnlinePuntos") Is System.DBNull.Value = True Then
                        sSql &= "OnlinePuntos=0,"
                    Else
                        sSql &= "OnlinePuntos=" & IIf(.Rows(0)("OnlinePuntos"), 1, 0) & ","
                    End If

                    ' OnlineEnviarPuntos is numeric: DBNull sets null.
                    If .Rows(0)("OnlineEnviarPuntos") Is System.DBNull.Value = True Then
                        sSql &= "OnlineEnviarPuntos=null,"
                    Else
                        sSql &= "OnlineEnviarPuntos=" & LiteralNumericoTienda(Replace(.Rows(0)("OnlineEnviarPuntos"), ",", ".")) & ","
                    End If

                    If .Rows(0)("TiendasEnvio") Is System.DBNull.Value = True Then
                        sSql &= "TiendasEnvio=null,"
                    Else
                        sSql &= "TiendasEnvio='" & Replace(.Rows(0)("TiendasEnvio"), "'", "''") & "',"
                    End If

                    If .Rows(0)("OnlineClienteTesoreria") Is System.DBNull.Value = True Then
                        sSql &= "OnlineClienteTesoreria=0,"
                    Else
                        sSql &= "OnlineClienteTesoreria=" & IIf(.Rows(0)("OnlineClienteTesoreria"), 1, 0) & ","
                    End If

                    If .Rows(0)("OnlineArticulos") Is System.DBNull.Value = True Then
                        sSql &= "OnlineArticulos=0,"
                    Else
                        sSql &= "OnlineArticulos=" & IIf(.Rows(0)("OnlineArticulos"), 1, 0) & ","
                    End If

                    ' ClienteACredito is numeric: DBNull sets null.
                    If .Rows(0)("ClienteACredito") Is System.DBNull.Value = True Then
                        sSql &= "ClienteACredito=null,"
                    Else
                        sSql &= "ClienteACredito=" & LiteralNumericoTienda(Replace(.Rows(0)("ClienteACredito"), ",", ".")) & ","
                    End If

                    If .Rows(0)("SerieDestinoRecopilacion") Is System.DBNull.Value = True Then
                        sSql &= "SerieDestinoRecopilacion=null,"
                    Else
                        sSql &= "SerieDestinoRecopilacion='" & Replace(.Rows(0)("SerieDestinoRecopilacion"), "'", "''") & "',"
                    End If

                    If .Rows(0)("PasarelaPago") Is System.DBNull.Value = True Then
                        sSql &= "PasarelaPago=null,"
                    Else
                        sSql &= "PasarelaPago='" & Replace(.Rows(0)("PasarelaPago"), "'", "''") & "',"
                    End If

                    If .Rows(0)("SistemaEmergencia") Is System.DBNull.Value = True Then
                        sSql &= "SistemaEmergencia=0,"
                    Else
                        sSql &= "SistemaEmergencia=" & IIf(.Rows(0)("SistemaEmergencia"), 1, 0) & ","
                    End If

                    If .Rows(0)("OnlineTraspasos") Is System.DBNull.Value = True Then
                        sSql &= "OnlineTraspasos=0,"
                    Else
                        sSql &= "OnlineTraspasos=" & IIf(.Rows(0)("OnlineTraspasos"), 1, 0) & ","
                    End If

                    If .Rows(0)("OnlinePedidosCliente") Is System.DBNull.Value = True Then
                        sSql &= "OnlinePedidosCliente=0,"
                    Else
                        sSql &= "OnlinePedidosCliente=" & IIf(.Rows(0)("OnlinePedidosCliente"), 1, 0) & ","
                    End If

                    If .Rows(0)("OnlinePedidosClientePRT") Is System.DBNull.Value = True Then
                        sSql &= "OnlinePedidosClientePRT=0,"
                    Else
                        sSql &= "OnlinePedidosClientePRT=" & IIf(.Rows(0)("OnlinePedidosClientePRT"), 1, 0) & ","
                    End If

                    If .Rows(0)("OnlineFacturasAlbaranes") Is System.DBNull.Value = True Then
                        sSql &= "OnlineFacturasAlbaranes=0,"
                    Else
                        sSql &= "OnlineFacturasAlbaranes=" & IIf(.Rows(0)("OnlineFacturasAlbaranes"), 1, 0) & ","
                    End If

                    ' A flag despite its OnlineEnviar name: DBNull sets 0.
                    If .Rows(0)("OnlineEnviarMensajeria") Is System.DBNull.Value = True Then
                        sSql &= "OnlineEnviarMensajeria=0,"
                    Else
                        sSql &= "OnlineEnviarMensajeria=" & IIf(.Rows(0)("OnlineEnviarMensajeria"), 1, 0) & ","
                    End If

                    If .Rows(0)("OnlineMensajeria") Is System.DBNull.Value = True Then
                        sSql &= "OnlineMensajeria=0,"
                    Else
                        sSql &= "OnlineMensajeria=" & IIf(.Rows(0)("OnlineMensajeria"), 1, 0) & ","
                    End If

                    If .Rows(0)("OcultarDescripcionFamilia") Is System.DBNull.Value = True Then
                        sSql &= "OcultarDescripcionFamilia=0,"
                    Else
                        sSql &= "OcultarDescripcionFamilia=" & IIf(.Rows(0)("OcultarDescripcionFamilia"), 1, 0) & ","
                    End If

                    If .Rows(0)("OcultarDescripcionSubFamilia") Is System.DBNull.Value = True Then
                        sSql &= "OcultarDescripcionSubFamilia=0,"
                    Else
                        sSql &= "OcultarDescripcionSubFamilia=" & IIf(.Rows(0)("OcultarDescripcionSubFamilia"), 1, 0) & ","
                    End If

                    If .Rows(0)("OcultarDescripcionFabricante") Is System.DBNull.Value = True Then
                        sSql &= "OcultarDescripcionFabricante=0,"
                    Else
                        sSql &= "OcultarDescripcionFabricante=" & IIf(.Rows(0)("OcultarDescripcionFabricante"), 1, 0) & ","
                    End If

                    If .Rows(0)("OcultarDescripcionMarca") Is System.DBNull.Value = True Then
                        sSql &= "OcultarDescripcionMarca=0,"
                    Else
                        sSql &= "OcultarDescripcionMarca=" & IIf(.Rows(0)("OcultarDescripcionMarca"), 1, 0) & ","
                    End If

                    If .Rows(0)("OcultarDescripcionTemporada") Is System.DBNull.Value = True Then
                        sSql &= "OcultarDescripcionTemporada=0,"
                    Else
                        sSql &= "OcultarDescripcionTemporada=" & IIf(.Rows(0)("OcultarDescripcionTemporada"), 1, 0) & ","
                    End If

                    If .Rows(0)("Sincronizar") Is System.DBNull.Value = True Then
                        sSql &= "Sincronizar=0,"
                    Else
                        sSql &= "Sincronizar=" & IIf(.Rows(0)("Sincronizar"), 1, 0) & ","
                    End If

                    If .Rows(0)("OnlineEncargos") Is System.DBNull.Value = True Then
                        sSql &= "OnlineEncargos=0,"
                    Else
                        sSql &= "OnlineEncargos=" & IIf(.Rows(0)("OnlineEncargos"), 1, 0) & ","
                    End If

                    If .Rows(0)("OnlinePresupuestos") Is System.DBNull.Value = True Then
                        sSql &= "OnlinePresupuestos=0,"
                    Else
                        sSql &= "OnlinePresupuestos=" & IIf(.Rows(0)("OnlinePresupuestos"), 1, 0) & ","
                    End If

                    If .Rows(0)("SincronizarConfTpv") Is System.DBNull.Value = True Then
                        sSql &= "SincronizarConfTpv=0,"
                    Else
                        sSql &= "SincronizarConfTpv=" & IIf(.Rows(0)("SincronizarConfTpv"), 1, 0) & ","
                    End If

                    If .Rows(0)("SincronizarCatalogo") Is System.DBNull.Value = True Then
                        sSql &= "SincronizarCatalogo=0,"
                    Else
                        sSql &= "SincronizarCatalogo=" & IIf(.Rows(0)("SincronizarCatalogo"), 1, 0) & ","
                    End If

                    If .Rows(0)("SincronizarTablasVarias") Is System.DBNull.Value = True Then
                        sSql &= "SincronizarTablasVarias=0,"
                    Else
                        sSql &= "SincronizarTablasVarias=" & IIf(.Rows(0)("SincronizarTablasVarias"), 1, 0) & ","
                    End If

                    If .Rows(0)("SincronizarClientes") Is System.DBNull.Value = True Then
                        sSql &= "SincronizarClientes=0,"
                    Else
                        sSql &= "SincronizarClientes=" & IIf(.Rows(0)("SincronizarClientes"), 1, 0) & ","
                    End If

                    If .Rows(0)("SincronizarPerifericos") Is System.DBNull.Value = True Then
                        sSql &= "SincronizarPerifericos=0,"
                    Else
                        sSql &= "SincronizarPerifericos=" & IIf(.Rows(0)("SincronizarPerifericos"), 1, 0) & ","
                    End If

                    ' SincronizarProveedores is the last item that ends in a comma.
                    If .Rows(0)("SincronizarProveedores") Is System.DBNull.Value = True Then
                        sSql &= "SincronizarProveedores=0,"
                    Else
                        sSql &= "SincronizarProveedores=" & IIf(.Rows(0)("SincronizarProveedores"), 1, 0) & ","
                    End If

                    ' Last SET item: it has no trailing comma, so the WHERE clause follows
                    ' directly. A column added after it must add the comma here.
                    If .Rows(0)("OnlineTiempoSincronizar") Is System.DBNull.Value = True Then
                        sSql &= "OnlineTiempoSincronizar=null"
                    Else
                        ' A cell holding 15 gives OnlineTiempoSincronizar=15, followed directly by
                        ' the WHERE clause.
                        sSql &= "OnlineTiempoSincronizar=" & LiteralNumericoTienda(Replace(.Rows(0)("OnlineTiempoSincronizar"), ",", "."))
                    End If
                    ' Uses the same literal as the lookup, so the UPDATE targets the row that
                    ' lookup found.
                    sSql &= " WHERE NumeroDeTienda=" & LiteralNumericoTienda(.Rows(0)("NumeroDeTienda"))
                End If
            End With
            ' Ejecutamos la sentencia para insertar o actualizar la tienda.
            Aplicacion.ExecuteSQL(db, sSql, Nothing)
        Catch ex As Exception
            ' Any exception from reading the row, building the SQL, the numeric check or running
            ' the statements ends up here. Its message becomes the return value.
            sError = ex.Message
        Finally
            ' Runs on the same connection, after the insert or update or after an error, turning
            ' Tiendas_DateTrig back on for the table.
            Try
                ' The empty Catch keeps a failed ENABLE from replacing the save's own result in
                ' sError.
                Aplicacion.ExecuteSQL(db, "ALTER TABLE [Tiendas] ENABLE TRIGGER Tiendas_DateTrig", Nothing)
            Catch
            End Try
        End Try
        ' Reached on both the success and the error path once the connection has been opened.
        Aplicacion.CerrarConexion(db)

        ' Empty on success, otherwise the message stored by the Catch.
        Return sError
    End Function

    ' Comprueba que el valor sea un número antes de insertarlo en la sentencia SQL.
    Private Shared Function LiteralNumericoTienda(ByVal oValor As Object) As String
        ' dValor only receives TryParse's output; the value returned is always the original text.
        Dim sValor As String, dValor As Double
        ' Returns the value's text unchanged when it parses as a number under the invariant
        ' culture, and throws otherwise. Nothing and DBNull give an empty string.
        If oValor Is Nothing OrElse oValor Is System.DBNull.Value Then
            ' For every column except NumeroDeTienda, callers test for DBNull themselves before
            ' calling.
            Return ""
        End If
        ' CStr uses the current culture. Under a comma culture a Double 2.5 becomes "2,5", which
        ' fails the invariant check below. That is why callers turn commas into dots before
        ' calling.
        sValor = CStr(oValor)
        ' NumberStyles.Float with the invariant culture accepts a sign, a dot decimal separator,
        ' an exponent and surrounding spaces, but no thousands separator. "12.5", "-3" and "1E3"
        ' pass; "12,5" and "1.234,5" throw. An empty string skips the check and is returned as is.
        If sValor <> "" AndAlso Not Double.TryParse(sValor, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, dValor) Then
            ' The original text is returned, not the parsed Double. A value that passes goes into
            ' the SQL exactly as received, for example "1E3" or " 7 ".
            Throw New ArgumentException("Valor numérico no válido: " & sValor)
        End If
        ' For example, "42" comes back as "42", and "3.50" as "3.50" with its trailing zero kept.
        Return sValor
    End Function

#End Region

End Class
