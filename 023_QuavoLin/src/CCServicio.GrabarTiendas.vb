' Copies one store's record from the central web service (oWeb) into the local Tiendas table,
' after making sure that the promotions and price lists the record names exist locally. Only the
' first row returned by ObtenerTiendas is used. Its Promociones list is created through
' GrabarPromociones and GrabarPromocionesEscalado, and each of its four price list fields through
' GrabarTipoTarifa and GrabarTarifas. The whole row is then handed to
' Sincronizar.AltaModificacionTiendas as an insert or an update. Problems are reported through the
' ByRef sMsg, which collects text across every step and alone decides the Boolean result, and a
' clean run reloads the shared dttTienda.
Imports System.IO.Ports

Partial Public Class CCServicio
    Inherits System.ServiceProcess.ServiceBase


#Region "Metodos"

#Region "Tablas Maestros"

#Region "Tiendas"

    ''' <summary>
    ''' Fetches store iCodigo from the central service and writes it locally, returning True only
    ''' when sMsg is empty at the end. sMsg is never cleared on entry, so a caller that passes
    ''' leftover text gets False even when every step works; pass an empty string. A promotion that
    ''' cannot be created ends the method early with False before the store is written. The price
    ''' list steps never return early: whatever they leave in sMsg is kept, and the store row is
    ''' still saved.
    ''' </summary>
    Private Shared Function GrabarTiendas(ByVal iCodigo As Integer, ByRef sMsg As String) As Boolean
        Dim dttTiendaCentral As DataTable = Nothing
        ' Receives the service's message from ObtenerTiendas and is then reused as the message
        ' slot for GrabarTarifas and AltaModificacionTiendas. Whatever it holds after
        ' AltaModificacionTiendas is appended to sMsg, so it can also turn the result into False.
        Dim sResultado As String = ""
        Dim iCont As Integer = 0
        ' Scratch table reused for the local promotion lookups, the local price list type lookups
        ' and the central price rows; each step reassigns it before reading it.
        Dim dttTarifas As DataTable = Nothing

        Try
            ' Copy gives a table detached from the returned DataSet. If the service returns no
            ' DataSet or a DataSet without tables, this line throws and the Catch puts the
            ' exception text into sMsg.
            dttTiendaCentral = oWeb.ObtenerTiendas(Aplicacion.IdClienteSydeRel, iCodigo, sResultado).Tables(0).Copy

            ' A central answer with zero rows skips every write and goes to the Else branch, which
            ' only reports sResultado.
            If Not dttTiendaCentral Is Nothing AndAlso dttTiendaCentral.Rows.Count > 0 Then
                With dttTiendaCentral

                    ' The local lookup runs before any promotion, price list or store row is
                    ' written. Its result is used only at the end, to choose between insert and
                    ' update.
                    Dim dttTiendaLocal As DataTable = Aplicacion.ExecuteSQL2DT("SELECT * FROM Tiendas WHERE NumeroDeTienda=" & dttTiendaCentral.Rows(0)("NumeroDeTienda"))

                    ' Promotions are handled only when the field has text and the store number
                    ' equals the one held in the shared dttTienda; for any other store this whole
                    ' block is skipped. Because of AndAlso, dttTienda.Rows(0) is read only when
                    ' the first two tests pass, and if dttTienda has no row that read throws into
                    ' the Catch.
                    If Not dttTiendaCentral.Rows(0)("Promociones") Is DBNull.Value AndAlso dttTiendaCentral.Rows(0)("Promociones") <> "" AndAlso dttTiendaCentral.Rows(0)("NumeroDeTienda") = dttTienda.Rows(0)("NumeroDeTienda") Then
                        Dim bActualizar As Boolean = False

                        ' For "P1, P2" the split gives "P1" and " P2"; every use below trims the
                        ' entry, so both look up P1 and P2. An empty entry, as in "P1,,P2", is
                        ' processed like any other code, as the empty code.
                        Dim aPromociones As String() = Split(dttTiendaCentral.Rows(0)("Promociones"), ",")

                        For iCont = 0 To aPromociones.Length - 1
                            Dim bPromocionNueva As Boolean = False

                            ' Single quotes are doubled so the code stays inside the SQL literal:
                            ' O'X is sent as 'O''X'.
                            dttTarifas = Aplicacion.ExecuteSQL2DT("SELECT * FROM Promociones WHERE CodigoPromocion='" & Replace(Trim(aPromociones(iCont)), "'", "''") & "'")

                            ' A promotion missing locally is created. The return value of
                            ' GrabarPromociones is not used; whether it worked is judged by the
                            ' query that follows.
                            If dttTarifas Is Nothing OrElse dttTarifas.Rows.Count = 0 Then
                                Aplicacion.EscribeLog(Now & "   Tiendas   --> Tabla: Promociones (" & Trim(aPromociones(iCont)) & ")")

                                GrabarPromociones(Trim(aPromociones(iCont)), sMsg)

                                bPromocionNueva = True
                                bActualizar = True
                            End If

                            ' This second lookup runs for every code, new or existing, and is the
                            ' only check that GrabarPromociones produced a row. If the row is
                            ' still missing, the method stops with False before any price list or
                            ' store write, and the promotions processed earlier in the list stay
                            ' written.
                            dttTarifas = Aplicacion.ExecuteSQL2DT("SELECT * FROM Promociones WHERE CodigoPromocion='" & Replace(Trim(aPromociones(iCont)), "'", "''") & "'")
                            If dttTarifas Is Nothing OrElse dttTarifas.Rows.Count = 0 Then
                                ' The raw, untrimmed entry from the list is put in the message.
                                sMsg = sMsg & "   No se ha podido dar de alta la promocion: " & aPromociones(iCont) & " para la tienda: " & dttTiendaCentral.Rows(0)("NumeroDeTienda")
                                Return False
                            End If

                            ' Tiered detail is fetched only for promotions created during this
                            ' call. A promotion that already existed keeps whatever
                            ' PromocionesEscalado rows it has locally.
                            If bPromocionNueva Then

                                Aplicacion.EscribeLog(Now & "   Tiendas   --> Tabla: PromocionesEscalado")

                                Dim dttPromocionesEscalado As DataTable
                                ' This query goes to the central side through oWeb.Obtener as SQL
                                ' text, not to the local database. Only IdPromo is fetched, and
                                ' each id is passed to GrabarPromocionesEscalado, which loads the
                                ' rest.
                                dttPromocionesEscalado = oWeb.Obtener(Aplicacion.IdClienteSydeRel, "SELECT IdPromo FROM PromocionesEscalado WHERE CodigoPromocion='" & Replace(Trim(aPromociones(iCont)), "'", "''") & "'").Tables(0).Copy

                                ' A central result with zero rows makes the loop run zero times,
                                ' so nothing is checked and the promotion counts as complete.
                                If Not dttPromocionesEscalado Is Nothing Then
                                    For jCont = 0 To dttPromocionesEscalado.Rows.Count - 1
                                        GrabarPromocionesEscalado(dttPromocionesEscalado.Rows(jCont)("IdPromo"), sMsg)
                                        ' The test covers all of sMsg, not just what the last call
                                        ' added. Any text already in it, whether from
                                        ' GrabarPromociones or from the caller, ends the method
                                        ' with False at the first tiered row.
                                        If sMsg <> "" Then
                                            sMsg = sMsg & "   No se ha podido dar de alta el detalle de la promocion: " & aPromociones(iCont) & " para la tienda: " & dttTiendaCentral.Rows(0)("NumeroDeTienda")
                                            Return False
                                        End If
                                    Next
                                End If
                            End If
                        Next
                    End If

                    ' TARIFA + TARIFAS REBAJAS

                    If Not .Rows(0)("TarifaTpvNET") Is DBNull.Value AndAlso .Rows(0)("TarifaTpvNET") <> "" Then
                        ' The price list type is looked up locally in TiposDeTarifa by name. When
                        ' it exists, nothing more happens here, so its prices are not refreshed
                        ' from the central side. The N prefix makes the literal a Unicode string
                        ' in SQL Server.
                        dttTarifas = Aplicacion.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa=N'" & Trim(Replace(.Rows(0)("TarifaTpvNET"), "'", "''") & "'"))
                        ' Only a type missing locally triggers the creation and the copy of its
                        ' prices below.
                        If dttTarifas Is Nothing OrElse dttTarifas.Rows.Count = 0 Then
                            Aplicacion.EscribeLog(Now & "   Tiendas   --> Tabla: Tarifas (" & Trim(.Rows(0)("TarifaTpvNET")) & ")")

                            ' Creates the missing type. Its prices are copied below only when sMsg
                            ' is still empty afterwards.
                            GrabarTipoTarifa(Trim(.Rows(0)("TarifaTpvNET")), sMsg)
                            ' Because sMsg accumulates, a failure on one price list also blocks
                            ' the price copies for the lists after it. For example, if
                            ' GrabarTipoTarifa leaves text for TarifaTpvNET, the three Rebaja
                            ' lists still get their types created, but none of their prices are
                            ' copied.
                            If sMsg = "" Then
                                ' Reads every central Tarifas row for this price list name, with
                                ' one row per article, using the same quoting as the local lookup.
                                dttTarifas = oWeb.Obtener(Aplicacion.IdClienteSydeRel, "SELECT * FROM Tarifas WHERE Tarifa=N'" & Trim(Replace(.Rows(0)("TarifaTpvNET"), "'", "''") & "'")).Tables(0).Copy
                                If Not dttTarifas Is Nothing AndAlso dttTarifas.Rows.Count > 0 Then
                                    With dttTarifas
                                        For iCont = 0 To .Rows.Count - 1
                                            ' Each article price is written separately. The result
                                            ' in sResultado is not checked inside the loop, so the
                                            ' loop goes on whatever a row reports.
                                            Call GrabarTarifas(.Rows(iCont)("Tarifa"), .Rows(iCont)("CodigoDeArticulo"), sResultado)
                                        Next
                                    End With
                                End If
                            End If
                        End If
                    End If

                    ' Same steps as for TarifaTpvNET, applied to the first sale price list field.
                    If Not .Rows(0)("TarifaTpvNETRebaja1") Is DBNull.Value AndAlso .Rows(0)("TarifaTpvNETRebaja1") <> "" Then
                        dttTarifas = Aplicacion.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa=N'" & Trim(Replace(.Rows(0)("TarifaTpvNETRebaja1"), "'", "''") & "'"))
                        If dttTarifas Is Nothing OrElse dttTarifas.Rows.Count = 0 Then
                            Aplicacion.EscribeLog(Now & "   Tiendas   --> Tabla: Tarifas (" & Trim(.Rows(0)("TarifaTpvNETRebaja1")) & ")")

                            GrabarTipoTarifa(Trim(.Rows(0)("TarifaTpvNETRebaja1")), sMsg)
                            If sMsg = "" Then
                                dttTarifas = oWeb.Obtener(Aplicacion.IdClienteSydeRel, "SELECT * FROM Tarifas WHERE Tarifa=N'" & Trim(Replace(.Rows(0)("TarifaTpvNETRebaja1"), "'", "''") & "'")).Tables(0).Copy
                                If Not dttTarifas Is Nothing AndAlso dttTarifas.Rows.Count > 0 Then
                                    With dttTarifas
                                        For iCont = 0 To .Rows.Count - 1
                                            Call GrabarTarifas(.Rows(iCont)("Tarifa"), .Rows(iCont)("CodigoDeArticulo"), sResultado)
                                        Next
                                    End With
                                End If
                            End If
                        End If
                    End If

                    ' Same steps again, for the second sale price list field.
                    If Not .Rows(0)("TarifaTpvNETRebaja2") Is DBNull.Value AndAlso .Rows(0)("TarifaTpvNETRebaja2") <> "" Then
                        dttTarifas = Aplicacion.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa=N'" & Trim(Replace(.Rows(0)("TarifaTpvNETRebaja2"), "'", "''") & "'"))
                        If dttTarifas Is Nothing OrElse dttTarifas.Rows.Count = 0 Then
                            Aplicacion.EscribeLog(Now & "   Tiendas   --> Tabla: Tarifas (" & Trim(.Rows(0)("TarifaTpvNETRebaja2")) & ")")

                            GrabarTipoTarifa(Trim(.Rows(0)("TarifaTpvNETRebaja2")), sMsg)
                            If sMsg = "" Then
                                dttTarifas = oWeb.Obtener(Aplicacion.IdClienteSydeRel, "SELECT * FROM Tarifas WHERE Tarifa=N'" & Trim(Replace(.Rows(0)("TarifaTpvNETRebaja2"), "'", "''") & "'")).Tables(0).Copy
                                If Not dttTarifas Is Nothing AndAlso dttTarifas.Rows.Count > 0 Then
                                    With dttTarifas
                                        For iCont = 0 To .Rows.Count - 1
                                            Call GrabarTarifas(.Rows(iCont)("Tarifa"), .Rows(iCont)("CodigoDeArticulo"), sResultado)
                                        Next
                                    End With
                                End If
                            End If
                        End If
                    End If

                    ' Same steps again, for the third sale price list field.
                    If Not .Rows(0)("TarifaTpvNETRebaja3") Is DBNull.Value AndAlso .Rows(0)("TarifaTpvNETRebaja3") <> "" Then
                        dttTarifas = Aplicacion.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa=N'" & Trim(Replace(.Rows(0)("TarifaTpvNETRebaja3"), "'", "''") & "'"))
                        If dttTarifas Is Nothing OrElse dttTarifas.Rows.Count = 0 Then
                            Aplicacion.EscribeLog(Now & "   Tiendas   --> Tabla: Tarifas (" & Trim(.Rows(0)("TarifaTpvNETRebaja3")) & ")")

                            GrabarTipoTarifa(Trim(.Rows(0)("TarifaTpvNETRebaja3")), sMsg)
                            If sMsg = "" Then
                                dttTarifas = oWeb.Obtener(Aplicacion.IdClienteSydeRel, "SELECT * FROM Tarifas WHERE Tarifa=N'" & Trim(Replace(.Rows(0)("TarifaTpvNETRebaja3"), "'", "''") & "'")).Tables(0).Copy
                                If Not dttTarifas Is Nothing AndAlso dttTarifas.Rows.Count > 0 Then
                                    With dttTarifas
                                        For iCont = 0 To .Rows.Count - 1
                                            Call GrabarTarifas(.Rows(iCont)("Tarifa"), .Rows(iCont)("CodigoDeArticulo"), sResultado)
                                        Next
                                    End With
                                End If
                            End If
                        End If
                    End If

                    Dim bEsNueva As Boolean

                    ' Insert when the lookup made at the start found no row for this store number,
                    ' and update otherwise. That lookup is not repeated, so it reflects Tiendas as
                    ' it was before this call's writes.
                    If dttTiendaLocal Is Nothing OrElse dttTiendaLocal.Rows.Count = 0 Then
                        bEsNueva = True
                    Else
                        bEsNueva = False
                    End If

                    ' Passes every column of the central row by name, in the order
                    ' AltaModificacionTiendas expects; DBNull values go through unchanged. A
                    ' column missing from the central table makes the DataRow indexer throw
                    ' ArgumentException into the Catch. Adding a store field means changing both
                    ' this list and that method's parameters in the same position.
                    Call Sincronizar.AltaModificacionTiendas(bEsNueva, _
                                                             .Rows(0)("NumeroDeTienda"), _
                                                             .Rows(0)("Nombre"), _
                                                             .Rows(0)("Domicilio"), _
                                                             .Rows(0)("CodigoPostal"), _
                                                             .Rows(0)("Poblacion"), _
                                                             .Rows(0)("Telefono1"), _
                                                             .Rows(0)("Telefono2"), _
                                                             .Rows(0)("Fax"), _
                                                             .Rows(0)("Franquicia"), _
                                                             .Rows(0)("NumeroDePedidoCliente"), _
                                                             .Rows(0)("NumeroDeAlbaranCliente"), _
                                                             .Rows(0)("Perfil"), _
                                                             .Rows(0)("Bloqueado"), _
                                                             .Rows(0)("Serie"), _
                                                             .Rows(0)("TipoDeNegocio"), _
                                                             .Rows(0)("ComunicacionesActivadas"), _
                                                             .Rows(0)("InstalacionCentral"), _
                                                             .Rows(0)("UsuarioCom"), _
                                                             .Rows(0)("ContraseñaCom"), _
                                                             .Rows(0)("TelefonoModemCentral"), _
                                                             .Rows(0)("CompactarDC"), _
                                                             .Rows(0)("CaminoLectura"), _
                                                             .Rows(0)("CaminoEscritura"), _
                                                             .Rows(0)("ShellPostComunicacion"), _
                                                             .Rows(0)("NumeroMaximoReintentos"), _
                                                             .Rows(0)("TiempoEntreReintentos"), _
                                                             .Rows(0)("TiempoMaximoConexion"), _
                                                             .Rows(0)("Ver"), _
                                                             .Rows(0)("TipoDeMedio"), _
                                                             .Rows(0)("Host"), _
                                                             .Rows(0)("PuertoFtp"), _
                                                             .Rows(0)("TimeOut"), _
                                                             .Rows(0)("EliminarAlTransmitir"), _
                                                             .Rows(0)("ArticulosEnviar"), _
                                                             .Rows(0)("ArticulosRecibir"), _
                                                             .Rows(0)("ClientesEnviar"), _
                                                             .Rows(0)("ClientesRecibir"), _
                                                             .Rows(0)("InventarioFisicoEnviar"), _
                                                             .Rows(0)("InventarioFisicoRecibir"), _
                                                             .Rows(0)("StockOtrasTiendasEnviar"), _
                                                             .Rows(0)("StockOtrasTiendasRecibir"), _
                                                             .Rows(0)("PedCentralEnviar"), _
                                                             .Rows(0)("PedCentralRecibir"), _
                                                             .Rows(0)("AlbCentralEnviar"), _
                                                             .Rows(0)("AlbCentralRecibir"), _
                                                             .Rows(0)("VentasTpvEnviar"), _
                                                             .Rows(0)("VentasTpvRecibir"), _
                                                             .Rows(0)("MovAlmacenEnviar"), _
                                                             .Rows(0)("MovAlmacenRecibir"), _
                                                             .Rows(0)("SistemasSeguridadEnviar"), _
                                                             .Rows(0)("SistemasSeguridadRecibir"), _
                                                             .Rows(0)("VariosEnviar"), _
                                                             .Rows(0)("VariosRecibir"), _
                                                             .Rows(0)("Opcion1Enviar"), _
                                                             .Rows(0)("Opcion1Recibir"), _
                                                             .Rows(0)("Opcion2Enviar"), _
                                                             .Rows(0)("Opcion2Recibir"), _
                                                             .Rows(0)("Opcion3Enviar"), _
                                                             .Rows(0)("Opcion3Recibir"), _
                                                             .Rows(0)("TipoDeLiquidacion"), _
                                                             .Rows(0)("CodigoDeCliente"), _
                                                             .Rows(0)("Email"), _
                                                             .Rows(0)("TipoDeTienda"), _
                                                             .Rows(0)("PVP1"), _
                                                             .Rows(0)("PVP2"), _
                                                             .Rows(0)("PVP3"), _
                                                             .Rows(0)("PVP4"), _
                                                             .Rows(0)("PVP5"), _
                                                             .Rows(0)("PrecioCosteMedio"), _
                                                             .Rows(0)("PrecioCosteStandard"), _
                                                             .Rows(0)("PrecioCosteReal"), _
                                                             .Rows(0)("RazonSocial"), _
                                                             .Rows(0)("Cif"), _
                                                             .Rows(0)("Divisa"), _
                                                             .Rows(0)("Pais"), _
                                                             .Rows(0)("Provincia"), _
                                                             .Rows(0)("Zona"), _
                                                             .Rows(0)("Idioma"), _
                                                             .Rows(0)("Promociones"), _
                                                             .Rows(0)("FechaUltimaPreparacion"), _
                                                             .Rows(0)("FechaUltimaIncorporacion"), _
                                                             .Rows(0)("eComerce"), _
                                                             .Rows(0)("ProximaTarifaPvp1"), _
                                                             .Rows(0)("ProximaTarifaPvp2"), _
                                                             .Rows(0)("ProximaTarifaPvp3"), _
                                                             .Rows(0)("ProximaTarifaPvp4"), _
                                                             .Rows(0)("ProximaTarifaPvp5"), _
                                                             .Rows(0)("CentroCoste"), _
                                                             .Rows(0)("Programa"), _
                                                             .Rows(0)("AlbaranValorado"), _
                                                             .Rows(0)("ActualizarTraspasosDesdeORT"), _
                                                             .Rows(0)("EnlaceERP"), _
                                                             .Rows(0)("ArticulosImgEnviar"), _
                                                             .Rows(0)("ArticulosImgRecibir"), _
                                                             .Rows(0)("VersionTPV"), _
                                                             .Rows(0)("SerieFacturas"), _
                                                             .Rows(0)("TipoTPV"), _
                                                             .Rows(0)("ModoConexion"), _
                                                             .Rows(0)("PrefijoClientes"), _
                                                             .Rows(0)("TarifaTpvNET"), _
                                                             .Rows(0)("TarifaTpvNETRebaja1"), _
                                                             .Rows(0)("TarifaTpvNETRebaja2"), _
                                                             .Rows(0)("TarifaTpvNETRebaja3"), _
                                                             .Rows(0)("RecopilarTienda"), _
                                                             .Rows(0)("ComunicacionesTipoTpvNet"), _
                                                             .Rows(0)("EsSubCentral"), _
                                                             .Rows(0)("DependeDeSubCentral"), _
                                                             .Rows(0)("ClienteFacturacionFranquicias"), _
                                                             .Rows(0)("OnlineConsultaCliente"), _
                                                             .Rows(0)("OnlineActualizacionCliente"), _
                                                             .Rows(0)("OnlineStocks"), _
                                                             .Rows(0)("OnlineMovAlmacen"), _
                                                             .Rows(0)("OnlineDiarioCaja"), _
                                                             .Rows(0)("OnlineEstadisticas"), _
                                                             .Rows(0)("OnlineEnviarMovAlmacen"), _
                                                             .Rows(0)("OnlineEnviarDiarioCaja"), _
                                                             .Rows(0)("OnlineEnviarEstadisticas"), _
                                                             .Rows(0)("ProveedorAsociado"), _
                                                             .Rows(0)("GestionCentralizada"), _
                                                             .Rows(0)("SerieCompras"), _
                                                             .Rows(0)("CatalogoArticulosTratamientoExclusivo"), _
                                                             .Rows(0)("ProveedoresEnviar"), _
                                                             .Rows(0)("ProveedoresRecibir"), _
                                                             .Rows(0)("AlmacenesEnvio"), _
                                                             .Rows(0)("ProveedoresEnvio"), _
                                                             .Rows(0)("ClientesEnvio"), _
                                                             .Rows(0)("VendedoresEnvio"), _
                                                             .Rows(0)("ArticuloVarios"), _
                                                             .Rows(0)("OnlinePuntos"), _
                                                             .Rows(0)("OnlineEnviarPuntos"), _
                                                             .Rows(0)("TiendasEnvio"), _
                                                             .Rows(0)("OnlineClienteTesoreria"), _
                                                             .Rows(0)("OnlineArticulos"), _
                                                             .Rows(0)("ClienteACredito"), _
                                                             .Rows(0)("SerieDestinoRecopilacion"), _
                                                             .Rows(0)("PasarelaPago"), _
                                                             .Rows(0)("SistemaEmergencia"), _
                                                             .Rows(0)("OnlineTraspasos"), _
                                                             .Rows(0)("OnlinePedidosCliente"), _
                                                             .Rows(0)("OnlinePedidosClientePRT"), _
                                                             .Rows(0)("OnlineFacturasAlbaranes"), _
                                                             .Rows(0)("OnlineEnviarMensajeria"), _
                                                             .Rows(0)("OnlineMensajeria"), _
                                                             .Rows(0)("OcultarDescripcionFamilia"), _
                                                             .Rows(0)("OcultarDescripcionSubFamilia"), _
                                                             .Rows(0)("OcultarDescripcionFabricante"), _
                                                             .Rows(0)("OcultarDescripcionMarca"), _
                                                             .Rows(0)("OcultarDescripcionTemporada"), _
                                                             .Rows(0)("Sincronizar"), _
                                                             .Rows(0)("OnlineEncargos"), _
                                                             .Rows(0)("OnlinePresupuestos"), _
                                                             .Rows(0)("SincronizarConfTpv"), _
                                                             .Rows(0)("SincronizarCatalogo"), _
                                                             .Rows(0)("SincronizarTablasVarias"), _
                                                             .Rows(0)("SincronizarClientes"), _
                                                             .Rows(0)("SincronizarPerifericos"), _
                                                             .Rows(0)("SincronizarProveedores"), _
                                                             .Rows(0)("OnlineTiempoSincronizar"), _
                                                             .Rows(0)("OnlineAuditoria"), _
                                                             .Rows(0)("OnlineEnviarAuditoria"), _
                                                             sResultado)

                    ' Appends rather than replaces. Any message still in sMsg from the price list
                    ' steps is kept, and the outcome reported covers those steps as well as this
                    ' call and sResultado.
                    sMsg = sMsg & sResultado

                    ' The reload runs only after a fully clean run. The test compares dttTienda's
                    ' store number with Tienda, not with the store just saved, and the reload
                    ' keeps the shared table in step with the Tienda row in Tiendas.
                    If sMsg = "" AndAlso dttTienda.Rows(0)("NumeroDeTienda") = Tienda Then
                        dttTienda = Aplicacion.ExecuteSQL2DT("SELECT * FROM Tiendas WHERE NumeroDeTienda=" & Tienda)
                    End If

                End With
            Else
                ' Reached when the service returned no rows. The service's message, if any,
                ' replaces sMsg. If the message is empty, sMsg stays as passed in, so an empty
                ' incoming sMsg makes an unknown store return True with nothing written.
                If sResultado <> "" Then
                    sMsg = sResultado
                End If
            End If
        Catch ex As Exception
            ' An exception replaces sMsg entirely and drops any text gathered before it.
            ' Promotions, price lists or prices already written stay in place.
            sMsg = ex.Message
        End Try

        ' The result comes only from sMsg: any text left by any step, or by the caller, gives
        ' False.
        Return (sMsg = "")

    End Function

#End Region

#End Region

#End Region

End Class
