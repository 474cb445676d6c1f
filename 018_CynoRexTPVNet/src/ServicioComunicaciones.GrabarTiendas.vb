' Downloads one store's record from the central web service and writes it into the local database,
' first making sure that the promotions and rate types the record refers to exist locally. The
' record comes from Aplicacion.WS as a copied DataTable, and only its first row is read. Missing
' promotions are pulled in through GrabarPromociones and GrabarPromocionesEscalado, and missing
' rate types through GrabarTipoTarifa and GrabarTarifas. The store itself is then inserted or
' updated through AltaModificacionTiendas. Errors travel through the ByRef sMsg string shared with
' those helpers, and the cached Aplicacion.dttTienda decides whether promotions are handled and
' may be reloaded at the end.
Imports DevExpress.XtraEditors.Controls
Imports System.Data.SqlClient
Imports System.ServiceProcess
Imports System.Threading
Imports CynoRex.Win.Helpers

Imports CynoRex.Helpers
Imports System.Web.Services.Protocols

Partial Public Class ServicioComunicaciones

    ''' <summary>
    ''' Returns True only when sMsg is empty on exit. iCodigo is forwarded to ObtenerTiendas
    ''' together with Aplicacion.iOfficeClienteID. sMsg is read as well as written: on the success
    ''' path the helpers append to it, so text already in it on entry is kept and makes the result
    ''' False.
    ''' </summary>
    Public Shared Function GrabarTiendas(ByVal iCodigo As Integer, ByRef sMsg As String) As Boolean
        Dim dtwDatos As DataTable
        Dim sError As String
        Dim dttTiendas As DataTable
        Dim i As Integer
        dtwDatos = Nothing
        ' sError starts empty so that the no-data branch copies only text that ObtenerTiendas
        ' itself wrote.
        sError = ""

        Try
            ' Copy detaches the table from the returned DataSet. If the service returns Nothing or
            ' a DataSet with no tables, the resulting exception lands in the Catch and its message
            ' becomes sMsg.
            dtwDatos = Aplicacion.WS.ObtenerTiendas(Aplicacion.iOfficeClienteID, iCodigo, sError).Tables(0).Copy

            ' Only Rows(0) is used from here on; any further rows the service returns are ignored.
            If Not dtwDatos Is Nothing AndAlso dtwDatos.Rows.Count > 0 Then
                With dtwDatos
                    Dim dttTabla As DataTable
                    ' Runs before any promotion or rate work, and its result later chooses between
                    ' insert and update. The store number is concatenated without quotes, so it is
                    ' treated as a numeric literal.
                    dttTabla = VGSQL.ExecuteSQL2DT("SELECT * FROM Tiendas WHERE NumeroDeTienda=" & .Rows(0).Item("NumeroDeTienda"), False, True)

                    ' Promotions are processed only when the received store is the one cached in
                    ' Aplicacion.dttTienda. For any other store the list is saved only as the
                    ' Promociones text through AltaModificacionTiendas. AndAlso keeps DBNull from
                    ' reaching the string comparison.
                    If .Rows(0).Item("Promociones") IsNot DBNull.Value AndAlso .Rows(0).Item("Promociones") <> "" AndAlso .Rows(0).Item("NumeroDeTienda") = Aplicacion.dttTienda.Rows(0).Item("NumeroDeTienda") Then
                        Dim blnAct As Boolean
                        Dim arrProm As String()
                        blnAct = False
                        ' Example: "P1, P2" splits into "P1" and " P2". Each piece is trimmed
                        ' before use, and single quotes are doubled in the SQL, so O'X is looked
                        ' up as 'O''X'.
                        arrProm = Split(CStr(.Rows(0).Item("Promociones")), ",")
                        For i = 0 To arrProm.Length - 1
                            ' blnGrabadasPromociones marks a download for this code only, while
                            ' blnAct records that at least one code was downloaded.
                            Dim blnGrabadasPromociones As Boolean = False
                            dttTiendas = VGSQL.ExecuteSQL2DT("SELECT * FROM Promociones WHERE CodigoPromocion='" & Replace(Trim(arrProm(i)), "'", "''") & "'", False, True)
                            ' Only codes absent from the local Promociones table are downloaded;
                            ' promotions that already exist are not refreshed here.
                            If dttTiendas Is Nothing OrElse dttTiendas.Rows.Count = 0 Then
                                EscribeLog(Now & "   Tiendas" & "   --> Tabla: Promociones (" & Trim(arrProm(i)) & ")")
                                GrabarPromociones(Trim(arrProm(i)), sMsg)
                                blnGrabadasPromociones = True
                                blnAct = True
                            End If
                            ' The second lookup confirms that GrabarPromociones really created the
                            ' row. If it did not, the method returns False at once, skipping the
                            ' rates and the store save. Codes that already existed pass this check
                            ' trivially.
                            dttTiendas = VGSQL.ExecuteSQL2DT("SELECT * FROM Promociones WHERE CodigoPromocion='" & Replace(Trim(arrProm(i)), "'", "''") & "'", False, True)
                            If dttTiendas Is Nothing OrElse dttTiendas.Rows.Count = 0 Then
                                sMsg &= "   No se ha podido dar de alta la promocion: " & arrProm(i) & " para la tienda: " & .Rows(0).Item("NumeroDeTienda")
                                Return False
                            End If
                            ' Scaling rows are fetched only for promotions downloaded in this
                            ' pass. The query runs on the central side through WS.Obtener, and
                            ' each IdPromo is then saved locally.
                            If blnGrabadasPromociones Then
                                EscribeLog(Now & "   Tiendas" & "   --> Tabla: PromocionesEscalado")
                                dttTiendas = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, "SELECT IdPromo FROM PromocionesEscalado WHERE CodigoPromocion='" & Replace(Trim(arrProm(i)), "'", "''") & "'").Tables(0).Copy
                                If Not dttTiendas Is Nothing Then
                                    For ii As Integer = 0 To dttTiendas.Rows.Count - 1
                                        GrabarPromocionesEscalado(dttTiendas.Rows(ii).Item("IdPromo"), sMsg)
                                        ' Any non-empty sMsg after a GrabarPromocionesEscalado
                                        ' call aborts. That includes text left earlier by
                                        ' GrabarPromociones or passed in by the caller, not just
                                        ' this call's error.
                                        If sMsg <> "" Then
                                            sMsg &= "   No se ha podido dar de alta el detalle de la promocion: " & arrProm(i) & " para la tienda: " & .Rows(0).Item("NumeroDeTienda")
                                            Return False
                                        End If
                                    Next
                                End If
                            End If
                        Next
                        ' ActualizarPromociones runs once, after all codes are handled, and only
                        ' if something was downloaded. An early Return above skips it.
                        If blnAct Then
                            Call ActualizarPromociones()
                        End If
                    End If
                    ' The same steps repeat for four rate columns: the base rate and three Rebaja
                    ' rates. Each block runs even if an earlier one failed. However, once
                    ' GrabarTipoTarifa leaves text in sMsg, later blocks still call
                    ' GrabarTipoTarifa but skip downloading their rate lines, because sMsg is no
                    ' longer empty.
                    If .Rows(0).Item("TarifaTpvNET") IsNot DBNull.Value AndAlso .Rows(0).Item("TarifaTpvNET") <> "" Then
                        Dim dttTiposTarifa As DataTable
                        ' The N prefix makes a Unicode literal in SQL Server. An empty or Nothing
                        ' result from the local TiposDeTarifa table is what marks the rate type as
                        ' missing; existing rate types are not re-downloaded.
                        dttTiposTarifa = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa=N'" & Trim(Replace(CStr(.Rows(0).Item("TarifaTpvNET")), "'", "''") & "'"), False, True)
                        If dttTiposTarifa Is Nothing OrElse dttTiposTarifa.Rows.Count = 0 Then
                            EscribeLog(Now & "   Tiendas" & "   --> Tabla: Tarifas (" & Trim(CStr(.Rows(0).Item("TarifaTpvNET"))) & ")")
                            GrabarTipoTarifa(Trim(CStr(.Rows(0).Item("TarifaTpvNET"))), sMsg)
                            If sMsg = "" Then
                                ' Rate lines come from the central Tarifas table through
                                ' WS.Obtener, and only after GrabarTipoTarifa left sMsg empty.
                                dttTiposTarifa = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, "SELECT * FROM Tarifas WHERE Tarifa=N'" & Trim(Replace(CStr(.Rows(0).Item("TarifaTpvNET")), "'", "''") & "'")).Tables(0).Copy
                                If Not dttTiposTarifa Is Nothing AndAlso dttTiposTarifa.Rows.Count > 0 Then
                                    ' Inside this nested With, .Rows refers to the rate table, not
                                    ' the store row; the outer store row is back in scope after
                                    ' End With. Reusing i is harmless because the promotion loop
                                    ' has already finished.
                                    With dttTiposTarifa
                                        For i = 0 To .Rows.Count - 1
                                            Dim str1 As String = CStr(.Rows(i).Item("Tarifa"))
                                            Dim str2 As String = CStr(.Rows(i).Item("CodigoDeArticulo"))
                                            Dim PVP1Calc As Integer = 0
                                            Dim SFecha1 As String = ""
                                            Dim SFecha2 As String = ""
                                            ' Each article line is saved with PVP1Calc 0 and two
                                            ' empty date strings. sError is not inspected inside
                                            ' this loop, so a failing row does not stop the
                                            ' remaining rows.
                                            Call GrabarTarifas(str1, str2, sError, PVP1Calc, SFecha1, SFecha2)
                                        Next
                                    End With
                                End If
                            End If
                        End If
                    End If
                    ' The first reduction rate follows the same steps as the base rate: local
                    ' check, rate type download, then every line from the central Tarifas table.
                    If .Rows(0).Item("TarifaTpvNETRebaja1") IsNot DBNull.Value AndAlso .Rows(0).Item("TarifaTpvNETRebaja1") <> "" Then
                        Dim dttTiposTarifa As DataTable
                        dttTiposTarifa = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa=N'" & Trim(Replace(CStr(.Rows(0).Item("TarifaTpvNETRebaja1")), "'", "''") & "'"), False, True)
                        If dttTiposTarifa Is Nothing OrElse dttTiposTarifa.Rows.Count = 0 Then
                            EscribeLog(Now & "   Tiendas" & "   --> Tabla: Tarifas (" & Trim(CStr(.Rows(0).Item("TarifaTpvNETRebaja1"))) & ")")
                            GrabarTipoTarifa(Trim(CStr(.Rows(0).Item("TarifaTpvNETRebaja1"))), sMsg)
                            If sMsg = "" Then
                                dttTiposTarifa = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, "SELECT * FROM Tarifas WHERE Tarifa=N'" & Trim(Replace(CStr(.Rows(0).Item("TarifaTpvNETRebaja1")), "'", "''") & "'")).Tables(0).Copy
                                If Not dttTiposTarifa Is Nothing AndAlso dttTiposTarifa.Rows.Count > 0 Then
                                    With dttTiposTarifa
                                        For i = 0 To .Rows.Count - 1
                                            Dim str1 As String = CStr(.Rows(i).Item("Tarifa"))
                                            Dim str2 As String = CStr(.Rows(i).Item("CodigoDeArticulo"))
                                            Dim PVP1Calc As Integer = 0
                                            Dim SFecha1 As String
                                            Dim SFecha2 As String
                                            SFecha2 = ""
                                            SFecha1 = ""
                                            ' The two empty date strings are passed in the
                                            ' opposite order from the base-rate block; since both
                                            ' are "", the call receives identical values.
                                            Call GrabarTarifas(str1, str2, sError, PVP1Calc, SFecha2, SFecha1)
                                        Next
                                    End With
                                End If
                            End If
                        End If
                    End If
                    ' The second reduction rate follows the same steps as the base rate.
                    If .Rows(0).Item("TarifaTpvNETRebaja2") IsNot DBNull.Value AndAlso .Rows(0).Item("TarifaTpvNETRebaja2") <> "" Then
                        Dim dttTiposTarifa As DataTable
                        dttTiposTarifa = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa=N'" & Trim(Replace(CStr(.Rows(0).Item("TarifaTpvNETRebaja2")), "'", "''") & "'"), False, True)
                        If dttTiposTarifa Is Nothing OrElse dttTiposTarifa.Rows.Count = 0 Then
                            EscribeLog(Now & "   Tiendas" & "   --> Tabla: Tarifas (" & Trim(CStr(.Rows(0).Item("TarifaTpvNETRebaja2"))) & ")")
                            GrabarTipoTarifa(Trim(CStr(.Rows(0).Item("TarifaTpvNETRebaja2"))), sMsg)
                            If sMsg = "" Then
                                dttTiposTarifa = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, "SELECT * FROM Tarifas WHERE Tarifa=N'" & Trim(Replace(CStr(.Rows(0).Item("TarifaTpvNETRebaja2")), "'", "''") & "'")).Tables(0).Copy
                                If Not dttTiposTarifa Is Nothing AndAlso dttTiposTarifa.Rows.Count > 0 Then
                                    With dttTiposTarifa
                                        For i = 0 To .Rows.Count - 1
                                            Dim str1 As String = CStr(.Rows(i).Item("Tarifa"))
                                            Dim str2 As String = CStr(.Rows(i).Item("CodigoDeArticulo"))
                                            Dim PVP1Calc As Integer = 0
                                            Dim SFecha1 As String
                                            Dim SFecha2 As String
                                            SFecha2 = ""
                                            SFecha1 = ""
                                            Call GrabarTarifas(str1, str2, sError, PVP1Calc, SFecha2, SFecha1)
                                        Next
                                    End With
                                End If
                            End If
                        End If
                    End If
                    ' The third reduction rate follows the same steps as the base rate.
                    If .Rows(0).Item("TarifaTpvNETRebaja3") IsNot DBNull.Value AndAlso .Rows(0).Item("TarifaTpvNETRebaja3") <> "" Then
                        Dim dttTiposTarifa As DataTable
                        dttTiposTarifa = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa=N'" & Trim(Replace(CStr(.Rows(0).Item("TarifaTpvNETRebaja3")), "'", "''") & "'"), False, True)
                        If dttTiposTarifa Is Nothing OrElse dttTiposTarifa.Rows.Count = 0 Then
                            EscribeLog(Now & "   Tiendas" & "   --> Tabla: Tarifas (" & Trim(CStr(.Rows(0).Item("TarifaTpvNETRebaja3"))) & ")")
                            GrabarTipoTarifa(Trim(CStr(.Rows(0).Item("TarifaTpvNETRebaja3"))), sMsg)
                            If sMsg = "" Then
                                dttTiposTarifa = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, "SELECT * FROM Tarifas WHERE Tarifa=N'" & Trim(Replace(CStr(.Rows(0).Item("TarifaTpvNETRebaja3")), "'", "''") & "'")).Tables(0).Copy
                                If Not dttTiposTarifa Is Nothing AndAlso dttTiposTarifa.Rows.Count > 0 Then
                                    With dttTiposTarifa
                                        For i = 0 To .Rows.Count - 1
                                            Dim str1 As String = CStr(.Rows(i).Item("Tarifa"))
                                            Dim str2 As String = CStr(.Rows(i).Item("CodigoDeArticulo"))
                                            Dim PVP1Calc As Integer = 0
                                            Dim SFecha1 As String
                                            Dim SFecha2 As String
                                            SFecha1 = ""
                                            SFecha2 = ""
                                            Call GrabarTarifas(str1, str2, sError, PVP1Calc, SFecha1, SFecha2)
                                        Next
                                    End With
                                End If
                            End If
                        End If
                    End If

                    ' The store is treated as new when the local Tiendas lookup made before the
                    ' promotion and rate steps returned Nothing or no rows. Otherwise the existing
                    ' row is updated.
                    Dim blnAlta As Boolean
                    If dttTabla Is Nothing OrElse dttTabla.Rows.Count = 0 Then
                        blnAlta = True
                    Else
                        blnAlta = False
                    End If
                    ' Every column of the received row is passed by name, with DBNull values
                    ' passed on unchanged. If the service table lacks any named column, Item
                    ' throws, the Catch takes over, and the store is not saved; promotions and
                    ' rates written earlier stay in the local database.
                    Call AltaModificacionTiendas(blnAlta, .Rows(0).Item("NumeroDeTienda"), .Rows(0).Item("Nombre"), _
                               .Rows(0).Item("Domicilio"), .Rows(0).Item("CodigoPostal"), .Rows(0).Item("Poblacion"), .Rows(0).Item("Telefono1"), _
                               .Rows(0).Item("Telefono2"), .Rows(0).Item("Fax"), .Rows(0).Item("Franquicia"), .Rows(0).Item("NumeroDePedidoCliente"), _
                               .Rows(0).Item("NumeroDeAlbaranCliente"), .Rows(0).Item("Perfil"), .Rows(0).Item("Bloqueado"), .Rows(0).Item("Serie"), _
                               .Rows(0).Item("TipoDeNegocio"), .Rows(0).Item("ComunicacionesActivadas"), .Rows(0).Item("InstalacionCentral"), .Rows(0).Item("UsuarioCom"), _
                               .Rows(0).Item("ContraseñaCom"), .Rows(0).Item("TelefonoModemCentral"), .Rows(0).Item("CompactarDC"), .Rows(0).Item("CaminoLectura"), _
                               .Rows(0).Item("CaminoEscritura"), .Rows(0).Item("ShellPostComunicacion"), .Rows(0).Item("NumeroMaximoReintentos"), _
                               .Rows(0).Item("TiempoEntreReintentos"), .Rows(0).Item("TiempoMaximoConexion"), .Rows(0).Item("Ver"), .Rows(0).Item("TipoDeMedio"), _
                               .Rows(0).Item("Host"), .Rows(0).Item("PuertoFtp"), .Rows(0).Item("TimeOut"), .Rows(0).Item("EliminarAlTransmitir"), .Rows(0).Item("ArticulosEnviar"), _
                               .Rows(0).Item("ArticulosRecibir"), .Rows(0).Item("ClientesEnviar"), .Rows(0).Item("ClientesRecibir"), .Rows(0).Item("InventarioFisicoEnviar"), _
                               .Rows(0).Item("InventarioFisicoRecibir"), .Rows(0).Item("StockOtrasTiendasEnviar"), .Rows(0).Item("StockOtrasTiendasRecibir"), _
                               .Rows(0).Item("PedCentralEnviar"), .Rows(0).Item("PedCentralRecibir"), .Rows(0).Item("AlbCentralEnviar"), .Rows(0).Item("AlbCentralRecibir"), .Rows(0).Item("VentasTpvEnviar"), _
                               .Rows(0).Item("VentasTpvRecibir"), .Rows(0).Item("MovAlmacenEnviar"), .Rows(0).Item("MovAlmacenRecibir"), .Rows(0).Item("SistemasSeguridadEnviar"), _
                               .Rows(0).Item("SistemasSeguridadRecibir"), .Rows(0).Item("VariosEnviar"), .Rows(0).Item("VariosRecibir"), .Rows(0).Item("Opcion1Enviar"), _
                               .Rows(0).Item("Opcion1Recibir"), .Rows(0).Item("Opcion2Enviar"), .Rows(0).Item("Opcion2Recibir"), _
                               .Rows(0).Item("Opcion3Enviar"), .Rows(0).Item("Opcion3Recibir"), .Rows(0).Item("TipoDeLiquidacion"), _
                               .Rows(0).Item("CodigoDeCliente"), .Rows(0).Item("Email"), .Rows(0).Item("TipoDeTienda"), .Rows(0).Item("PVP1"), _
                               .Rows(0).Item("PVP2"), .Rows(0).Item("PVP3"), .Rows(0).Item("PVP4"), .Rows(0).Item("PVP5"), .Rows(0).Item("PrecioCosteMedio"), _
                               .Rows(0).Item("PrecioCosteStandard"), .Rows(0).Item("PrecioCosteReal"), .Rows(0).Item("RazonSocial"), .Rows(0).Item("Cif"), _
                               .Rows(0).Item("Divisa"), .Rows(0).Item("Pais"), .Rows(0).Item("Provincia"), .Rows(0).Item("Zona"), .Rows(0).Item("Idioma"), _
                               .Rows(0).Item("Promociones"), .Rows(0).Item("FechaUltimaPreparacion"), .Rows(0).Item("FechaUltimaIncorporacion"), .Rows(0).Item("eComerce"), _
                               .Rows(0).Item("ProximaTarifaPvp1"), .Rows(0).Item("ProximaTarifaPvp2"), .Rows(0).Item("ProximaTarifaPvp3"), .Rows(0).Item("ProximaTarifaPvp4"), _
                               .Rows(0).Item("ProximaTarifaPvp5"), .Rows(0).Item("CentroCoste"), .Rows(0).Item("Programa"), .Rows(0).Item("AlbaranValorado"), _
                               .Rows(0).Item("ActualizarTraspasosDesdeORT"), .Rows(0).Item("EnlaceERP"), .Rows(0).Item("ArticulosImgEnviar"), .Rows(0).Item("ArticulosImgRecibir"), _
                               .Rows(0).Item("VersionTPV"), .Rows(0).Item("SerieFacturas"), .Rows(0).Item("TipoTPV"), .Rows(0).Item("ModoConexion"), .Rows(0).Item("PrefijoClientes"), _
                               .Rows(0).Item("TarifaTpvNET"), .Rows(0).Item("TarifaTpvNETRebaja1"), .Rows(0).Item("TarifaTpvNETRebaja2"), .Rows(0).Item("TarifaTpvNETRebaja3"), .Rows(0).Item("RecopilarTienda"), _
                               .Rows(0).Item("ComunicacionesTipoTpvNet"), _
                               .Rows(0).Item("EsSubCentral"), .Rows(0).Item("DependeDeSubCentral"), .Rows(0).Item("ClienteFacturacionFranquicias"), _
                               .Rows(0).Item("OnlineConsultaCliente"), .Rows(0).Item("OnlineActualizacionCliente"), .Rows(0).Item("OnlineStocks"), .Rows(0).Item("OnlineMovAlmacen"), _
                               .Rows(0).Item("OnlineDiarioCaja"), .Rows(0).Item("OnlineEstadisticas"), .Rows(0).Item("OnlineEnviarMovAlmacen"), .Rows(0).Item("OnlineEnviarDiarioCaja"), _
                               .Rows(0).Item("OnlineEnviarEstadisticas"), .Rows(0).Item("ProveedorAsociado"), .Rows(0).Item("GestionCentralizada"), .Rows(0).Item("SerieCompras"), _
                               .Rows(0).Item("CatalogoArticulosTratamientoExclusivo"), .Rows(0).Item("ProveedoresEnviar"), .Rows(0).Item("ProveedoresRecibir"), _
                               .Rows(0).Item("AlmacenesEnvio"), .Rows(0).Item("ProveedoresEnvio"), _
                               .Rows(0).Item("ClientesEnvio"), .Rows(0).Item("VendedoresEnvio"), .Rows(0).Item("ArticuloVarios"), .Rows(0).Item("OnlinePuntos"), _
                               .Rows(0).Item("OnlineEnviarPuntos"), .Rows(0).Item("TiendasEnvio"), .Rows(0).Item("OnlineClienteTesoreria"), .Rows(0).Item("OnlineArticulos"), _
                               .Rows(0).Item("ClienteACredito"), .Rows(0).Item("SerieDestinoRecopilacion"), .Rows(0).Item("PasarelaPago"), .Rows(0).Item("SistemaEmergencia"), _
                               .Rows(0).Item("OnlineTraspasos"), .Rows(0).Item("OnlinePedidosCliente"), .Rows(0).Item("OnlinePedidosClientePRT"), _
                               .Rows(0).Item("OnlineFacturasAlbaranes"), .Rows(0).Item("OnlineEnviarMensajeria"), .Rows(0).Item("OnlineMensajeria"), .Rows(0).Item("OcultarDescripcionFamilia"), _
                               .Rows(0).Item("OcultarDescripcionSubFamilia"), .Rows(0).Item("OcultarDescripcionFabricante"), .Rows(0).Item("OcultarDescripcionMarca"), .Rows(0).Item("OcultarDescripcionTemporada"), _
                               .Rows(0).Item("Sincronizar"), .Rows(0).Item("OnlineEncargos"), .Rows(0).Item("OnlinePresupuestos"), _
                               .Rows(0).Item("SincronizarConfTpv"), .Rows(0).Item("SincronizarCatalogo"), .Rows(0).Item("SincronizarTablasVarias"), .Rows(0).Item("SincronizarClientes"), .Rows(0).Item("SincronizarPerifericos"), .Rows(0).Item("SincronizarProveedores"), .Rows(0).Item("OnlineTiempoSincronizar"), .Rows(0).Item("OnlineAuditoria"), .Rows(0).Item("OnlineEnviarAuditoria"), sError)
                    ' sError as left by AltaModificacionTiendas is appended to whatever the
                    ' promotion and rate steps already left in sMsg.
                    sMsg &= sError
                    ' The cached table is reloaded from local Tiendas only when no error text has
                    ' built up and its own store number equals Aplicacion.intNumeroDeTienda. The
                    ' condition does not compare against the number of the store just received.
                    If sMsg = "" AndAlso Aplicacion.dttTienda.Rows(0).Item("NumeroDeTienda") = Aplicacion.intNumeroDeTienda Then
                        Aplicacion.dttTienda = VGSQL.ExecuteSQL2DT("SELECT * FROM Tiendas WHERE NumeroDeTienda=" & CStr(Aplicacion.intNumeroDeTienda), False, True)
                    End If
                End With
            Else
                ' This is the empty-result path. sMsg is overwritten only when ObtenerTiendas
                ' reported an error; with no error text, sMsg keeps whatever the caller passed in.
                If sError <> "" Then
                    sMsg = sError
                End If
            End If
        Catch ex As Exception
            ' The exception message replaces everything already appended to sMsg. Local rows
            ' written before the exception are not undone.
            sMsg = ex.Message
        End Try
        ' When the service returns rows, sError is appended to sMsg. On the empty-result path it is never
        ' reassigned, so any text the caller passed in makes the result False.
        Return sMsg = ""
    End Function

End Class
