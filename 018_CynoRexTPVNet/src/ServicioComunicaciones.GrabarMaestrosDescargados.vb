' Downloads single master records from the central web service and writes each one into the local
' database, and separately uploads the shop's pending messages. Each Grabar method follows one
' path: it asks Aplicacion.WS for the record by Aplicacion.iOfficeClienteID and key, takes the
' first row of the first table, and calls ExisteFilaLocal on that row's key to choose insert or
' update. It then hands the row's columns to the matching AltaModificacion method together with
' its own sError. Whatever text sError holds at the end becomes sMsg, and the method returns True
' only when it is empty. ProcesaMensajes works the other way, reading unsent Mensajes rows and
' flagging each one the server accepts.
Partial Public Class ServicioComunicaciones

#Region "Grabar (maestros descargados de central)"

    ''' <summary>
    ''' True when the local table holds a row with these key values (compared as parameters).
    ''' </summary>
    Private Shared Function ExisteFilaLocal(ByVal strTabla As String, ByVal aCampos() As String, ByVal aValores() As Object) As Boolean
        ' Builds a clause such as "Familia=@p0 AND Subfamilia=@p1" for the Subfamilias call.
        ' Parameter names follow array positions, so aCampos and aValores must have the same
        ' length and order. Each caller in this file passes one or two fields.
        Dim strWhere As String = ""
        For i As Integer = 0 To aCampos.Length - 1
            strWhere &= IIf(i = 0, "", " AND ") & aCampos(i) & "=@p" & i
        Next
        ' Only the key values travel as parameters. The table and field names are spliced into the
        ' SQL text, which is why they come from the string literals in the callers. Any count
        ' above zero means the key exists, so duplicate local rows still select the update path.
        Return CInt(VGSQL.EscalarConParametros("SELECT COUNT(*) FROM " & strTabla & " WHERE " & strWhere, aValores)) > 0
    End Function

    ''' <summary>
    ''' Downloads the Subfamilias row from the central service and adds or updates it here.
    ''' </summary>
    Public Shared Function GrabarSubFamilias(ByVal sFamilia As String, ByVal sSubFamilia As String, ByRef sMsg As String) As Boolean
        Dim dttRes As DataTable
        Dim sError As String = ""
        Try
            ' The service can write an error text into sError, which is passed by reference. If
            ' the returned DataSet has no tables, Tables(0) throws and the Catch reports that
            ' message. Copy gives a table detached from the service's DataSet.
            dttRes = Aplicacion.WS.ObtenerSubFamilia(Aplicacion.iOfficeClienteID, sFamilia, sSubFamilia, sError).Tables(0).Copy
            ' With no rows nothing is written locally. sMsg still receives whatever the service
            ' left in sError, so an empty answer with no message counts as success.
            If dttRes IsNot Nothing AndAlso dttRes.Rows.Count > 0 Then
                With dttRes
                    ' The existence check uses the key read from the downloaded row, not the
                    ' sFamilia and sSubFamilia arguments.
                    Dim bAlta As Boolean = Not ExisteFilaLocal("Subfamilias", New String() {"Familia", "Subfamilia"}, New Object() {.Rows(0)("Familia"), .Rows(0)("Subfamilia")})
                    ' The same sError is passed on, so any text the service left in it is still
                    ' present when the save starts. What the save leaves there decides the result.
                    AltaModificacionSubFamilia(bAlta, .Rows(0)("Familia"), .Rows(0)("SubFamilia"), .Rows(0)("Descripcion"), .Rows(0)("EnInternet"), .Rows(0)("FechaAlta"), .Rows(0)("FechaBaja"), .Rows(0)("ProveedorHabitual"), .Rows(0)("Imagen"), sError)
                End With
            End If
            ' sMsg is always replaced here, including any text the caller passed in.
            ' GrabarClientes passes its own sMsg to GrabarTiposDeCliente and
            ' GrabarSeriesDocumentos. That is why it queries the local table again afterwards
            ' instead of trusting this text.
            sMsg = sError
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        ' The result is True exactly when neither the service, the save nor an exception left text
        ' behind.
        Return sMsg = ""
    End Function

    ''' <summary>
    ''' Downloads the TallasDesglose row from the central service and adds or updates it here.
    ''' </summary>
    Public Shared Function GrabarTallasDesglose(ByVal sIdMatriz As String, ByVal sTalla As String, ByRef sMsg As String) As Boolean
        Dim dttRes As DataTable
        Dim sError As String = ""
        Try
            dttRes = Aplicacion.WS.ObtenerTallasDesglose(Aplicacion.iOfficeClienteID, sIdMatriz, sTalla, sError).Tables(0).Copy
            If dttRes IsNot Nothing AndAlso dttRes.Rows.Count > 0 Then
                With dttRes
                    ' A size breakdown is identified by the matrix and size together. A second
                    ' size of the same matrix is therefore a separate row.
                    Dim bAlta As Boolean = Not ExisteFilaLocal("TallasDesglose", New String() {"IdMatriz", "Talla"}, New Object() {.Rows(0)("IdMatriz"), .Rows(0)("Talla")})
                    AltaModificacionTallasDesglose(bAlta, .Rows(0)("IdMatriz"), .Rows(0)("Talla"), .Rows(0)("Orden"), sError)
                End With
            End If
            sMsg = sError
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return sMsg = ""
    End Function

    ''' <summary>
    ''' Downloads the SeriesDocumentos row from the central service and adds or updates it here.
    ''' </summary>
    Public Shared Function GrabarSeriesDocumentos(ByVal sSerie As String, ByRef sMsg As String) As Boolean
        Dim dttRes As DataTable
        Dim sError As String = ""
        Try
            dttRes = Aplicacion.WS.ObtenerSerie(Aplicacion.iOfficeClienteID, sSerie, sError).Tables(0).Copy
            If dttRes IsNot Nothing AndAlso dttRes.Rows.Count > 0 Then
                With dttRes
                    ' GrabarClientes calls this when a customer names a series that is missing
                    ' locally. Afterwards it checks SeriesDocumentos itself to see whether the row
                    ' now exists.
                    Dim bAlta As Boolean = Not ExisteFilaLocal("SeriesDocumentos", New String() {"Serie"}, New Object() {.Rows(0)("Serie")})
                    ' Arguments are positional, so this list must stay in the order of
                    ' AltaModificacionSerie's parameters. A column missing from the returned table
                    ' makes the DataRow indexer throw, and the Catch returns that message.
                    AltaModificacionSerie(bAlta, .Rows(0)("Serie"), .Rows(0)("Notas"), .Rows(0)("UltimaProformaAñoActual"), .Rows(0)("UltimaPlantillaAñoActual"), .Rows(0)("UltimoPresupuestoAñoActual"), .Rows(0)("AutoNumeracionBienesInversion"), .Rows(0)("AutoNumeracionPedidosProveedor"), .Rows(0)("UltimoPedidoClienteAñoActual"), .Rows(0)("UltimoAlbaranClienteAñoActual"), .Rows(0)("UltimaFacturaClienteAñoActual"), .Rows(0)("UltimaProformaAñoAnterior"), .Rows(0)("UltimaPlantillaAñoAnterior"), .Rows(0)("UltimoPresupuestoAñoAnterior"), .Rows(0)("UltimoPedidoClienteAñoAnterior"), .Rows(0)("UltimoAlbaranClienteAñoAnterior"), .Rows(0)("UltimaFacturaClienteAñoAnterior"), .Rows(0)("UltimoPedidoProveedorAñoActual"), .Rows(0)("UltimoPedidoProveedorAñoAnterior"), .Rows(0)("UltimoAlbaranProveedorAñoActual"), .Rows(0)("UltimoAlbaranProveedorAñoAnterior"), .Rows(0)("UltimaFacturaProveedorAñoActual"), .Rows(0)("UltimaFacturaProveedorAñoAnterior"), .Rows(0)("UltimoBienesInversionAñoActual"), .Rows(0)("UltimoImportacionAñoActual"), .Rows(0)("UltimoIntracomunitarioAñoActual"), .Rows(0)("UltimoBienesInversionAñoAnterior"), .Rows(0)("UltimoImportacionAñoAnterior"), .Rows(0)("UltimoIntracomunitarioAñoAnterior"), .Rows(0)("UltimoAlbaranTraspasoAñoAnterior"), .Rows(0)("UltimoAlbaranTraspasoAñoActual"), .Rows(0)("EnlaceContable"), .Rows(0)("Ruta"), .Rows(0)("Empresa"), .Rows(0)("ExentoIva"), .Rows(0)("SufijoRpt"), .Rows(0)("Proformas"), .Rows(0)("Plantillas"), .Rows(0)("Presupuestos"), .Rows(0)("PedidosCliente"), .Rows(0)("AlbaranesCliente"), .Rows(0)("FacturasCliente"), .Rows(0)("PedidosProveedor"), .Rows(0)("AlbaranesProveedor"), .Rows(0)("FacturasProveedor"), .Rows(0)("BienesInversion"), .Rows(0)("Importacion"), .Rows(0)("Intracomunitario"), .Rows(0)("AlbaranTraspaso"), .Rows(0)("AutoNumeracionFacturasCliente"), .Rows(0)("AutoNumeracionAlbaranesCliente"), .Rows(0)("AutoNumeracionPedidosCliente"), .Rows(0)("AutoNumeracionPresupuestos"), .Rows(0)("AutoNumeracionPlantillas"), .Rows(0)("AutoNumeracionProformas"), .Rows(0)("AutoNumeracionFacturasProveedor"), .Rows(0)("AutoNumeracionAlbaranesProveedor"), .Rows(0)("AutoNumeracionImportacion"), .Rows(0)("AutoNumeracionAlbaranTraspaso"), .Rows(0)("AutoNumeracionIntracomunitario"), .Rows(0)("CentroCoste"), .Rows(0)("Programa"), .Rows(0)("Igic"), .Rows(0)("TraspasoRegistroIVA"), .Rows(0)("AltaContableEnEmpresa"), .Rows(0)("Nombre"), .Rows(0)("Domicilio"), .Rows(0)("CodigoPostal"), .Rows(0)("Poblacion"), .Rows(0)("Provincia"), .Rows(0)("Pais"), .Rows(0)("Nif"), .Rows(0)("Telefono1"), .Rows(0)("Telefono2"), .Rows(0)("Fax"), .Rows(0)("Web"), .Rows(0)("Email1"), .Rows(0)("Email2"), .Rows(0)("RegistroMercantil"), .Rows(0)("Logo"), .Rows(0)("RecopilarTickets"), .Rows(0)("CuentaIvaSoportado"), .Rows(0)("CuentaIvaRepercutido"), .Rows(0)("CuentaIvaRecargo"), .Rows(0)("CuentaIvaNoDeducible"), .Rows(0)("CuentaIvaCeeRepercutido"), .Rows(0)("CuentaIvaCeeSoportado"), .Rows(0)("UsarCuentas"), .Rows(0)("CuentaContableVentas"), sError)
                End With
            End If
            sMsg = sError
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return sMsg = ""
    End Function

    ''' <summary>
    ''' Downloads the TiposDeCliente row from the central service and adds or updates it here.
    ''' </summary>
    Public Shared Function GrabarTiposDeCliente(ByVal sCodigo As String, ByRef sMsg As String) As Boolean
        Dim dttRes As DataTable
        Dim sError As String = ""
        Try
            dttRes = Aplicacion.WS.ObtenerTipoDeCliente(Aplicacion.iOfficeClienteID, sCodigo, sError).Tables(0).Copy
            If dttRes IsNot Nothing AndAlso dttRes.Rows.Count > 0 Then
                With dttRes
                    ' GrabarClientes relies on this call to create a missing customer type before
                    ' saving the customer. It confirms the result by querying TiposDeCliente
                    ' again, not through this return value.
                    Dim bAlta As Boolean = Not ExisteFilaLocal("TiposDeCliente", New String() {"TipoDeCliente"}, New Object() {.Rows(0)("TipoDeCliente")})
                    AltaModificacionTipoDeCliente(bAlta, .Rows(0)("TipoDeCliente"), .Rows(0)("Descripcion"), .Rows(0)("CuentaContableVentas"), .Rows(0)("Tarifa"), sError)
                End With
            End If
            sMsg = sError
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return sMsg = ""
    End Function

    ''' <summary>
    ''' Downloads the TiposDeDocumento row from the central service and adds or updates it here.
    ''' </summary>
    Public Shared Function GrabarTiposDeDocumento(ByVal sCodigo As String, ByRef sMsg As String) As Boolean
        Dim dttRes As DataTable
        Dim sError As String = ""
        Try
            dttRes = Aplicacion.WS.ObtenerTipoDeDocumento(Aplicacion.iOfficeClienteID, sCodigo, sError).Tables(0).Copy
            If dttRes IsNot Nothing AndAlso dttRes.Rows.Count > 0 Then
                With dttRes
                    ' The key column TipoDeDocumento is both the existence check and the first
                    ' value passed to the save.
                    Dim bAlta As Boolean = Not ExisteFilaLocal("TiposDeDocumento", New String() {"TipoDeDocumento"}, New Object() {.Rows(0)("TipoDeDocumento")})
                    AltaModificacionTipoDeDocumento(bAlta, .Rows(0)("TipoDeDocumento"), .Rows(0)("Nombre"), .Rows(0)("Remesable"), .Rows(0)("ConFirma"), .Rows(0)("EliminarAlPago"), .Rows(0)("EnlaceContableAlPago"), .Rows(0)("AgruparSegunVencimientoAlPago"), .Rows(0)("ApuntePorDocumento"), sError)
                End With
            End If
            sMsg = sError
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return sMsg = ""
    End Function

    ''' <summary>
    ''' Downloads the TiposMovimientoAlmacen row from the central service and adds or updates it here.
    ''' </summary>
    Public Shared Function GrabarTiposDeMovimientoAlmacen(ByVal sCodigo As String, ByRef sMsg As String) As Boolean
        Dim dttRes As DataTable
        Dim sError As String = ""
        Try
            dttRes = Aplicacion.WS.ObtenerTiposMovimientoAlmacen(Aplicacion.iOfficeClienteID, sCodigo, sError).Tables(0).Copy
            If dttRes IsNot Nothing AndAlso dttRes.Rows.Count > 0 Then
                With dttRes
                    ' The service method, the local table and the key column use different names
                    ' here: TiposMovimientoAlmacen is keyed by TipoDeMovimiento.
                    Dim bAlta As Boolean = Not ExisteFilaLocal("TiposMovimientoAlmacen", New String() {"TipoDeMovimiento"}, New Object() {.Rows(0)("TipoDeMovimiento")})
                    AltaModificacionTiposMovimientoAlmacen(bAlta, .Rows(0)("TipoDeMovimiento"), .Rows(0)("Descripcion"), .Rows(0)("EntradaOSalida"), .Rows(0)("Modificable"), .Rows(0)("DocumentoImpreso"), .Rows(0)("TraspasoEntreAlmacenes"), sError)
                End With
            End If
            sMsg = sError
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return sMsg = ""
    End Function

    ''' <summary>
    ''' Downloads the TiposDeReparto row from the central service and adds or updates it here.
    ''' </summary>
    Public Shared Function GrabarTiposDeReparto(ByVal sCodigo As String, ByRef sMsg As String) As Boolean
        Dim dttRes As DataTable
        Dim sError As String = ""
        Try
            dttRes = Aplicacion.WS.ObtenerTiposDeReparto(Aplicacion.iOfficeClienteID, sCodigo, sError).Tables(0).Copy
            If dttRes IsNot Nothing AndAlso dttRes.Rows.Count > 0 Then
                With dttRes
                    ' Only the key and OrdenDeReparto are carried for a delivery type.
                    Dim bAlta As Boolean = Not ExisteFilaLocal("TiposDeReparto", New String() {"TipoDeReparto"}, New Object() {.Rows(0)("TipoDeReparto")})
                    AltaModificacionTiposDeReparto(bAlta, .Rows(0)("TipoDeReparto"), .Rows(0)("OrdenDeReparto"), sError)
                End With
            End If
            sMsg = sError
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return sMsg = ""
    End Function

    ''' <summary>
    ''' Downloads the Zonas row from the central service and adds or updates it here.
    ''' </summary>
    Public Shared Function GrabarZona(ByVal sCodigo As String, ByRef sMsg As String) As Boolean
        Dim dttRes As DataTable
        Dim sError As String = ""
        Try
            dttRes = Aplicacion.WS.ObtenerZona(Aplicacion.iOfficeClienteID, sCodigo, sError).Tables(0).Copy
            If dttRes IsNot Nothing AndAlso dttRes.Rows.Count > 0 Then
                With dttRes
                    ' The downloaded Zona is the key. NombreZona is the only other value saved.
                    Dim bAlta As Boolean = Not ExisteFilaLocal("Zonas", New String() {"Zona"}, New Object() {.Rows(0)("Zona")})
                    AltaModificacionZona(bAlta, .Rows(0)("Zona"), .Rows(0)("NombreZona"), sError)
                End With
            End If
            sMsg = sError
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return sMsg = ""
    End Function

    ''' <summary>
    ''' Downloads the PerfilesTienda row from the central service and adds or updates it here.
    ''' </summary>
    Public Shared Function GrabarPerfilesTienda(ByVal sCodigo As String, ByRef sMsg As String) As Boolean
        Dim dttRes As DataTable
        Dim sError As String = ""
        Try
            dttRes = Aplicacion.WS.ObtenerPerfilesTienda(Aplicacion.iOfficeClienteID, sCodigo, sError).Tables(0).Copy
            If dttRes IsNot Nothing AndAlso dttRes.Rows.Count > 0 Then
                With dttRes
                    ' A shop profile is keyed by Perfil alone, even though it carries the ticket,
                    ' invoice and communication settings passed below.
                    Dim bAlta As Boolean = Not ExisteFilaLocal("PerfilesTienda", New String() {"Perfil"}, New Object() {.Rows(0)("Perfil")})
                    ' As with the series, the very long argument list is matched to
                    ' AltaModificacionPerfilesTienda by position. Adding or moving a column means
                    ' changing both in the same order.
                    AltaModificacionPerfilesTienda(bAlta, .Rows(0)("Perfil"), .Rows(0)("Descripcion"), .Rows(0)("Tarifa"), .Rows(0)("TipoIvaPorDefecto"), .Rows(0)("FormaDePago"), .Rows(0)("RupturaStock"), .Rows(0)("ComentarioTicket"), .Rows(0)("CantidadPorDefecto"), .Rows(0)("FamiliaPorDefecto"), .Rows(0)("AccesoPorCodigoDeBarras"), .Rows(0)("SaltoAutomaticoDeLinea"), .Rows(0)("PrecioCosteEnMargen"), .Rows(0)("IdiomaEnTicket"), .Rows(0)("LineasDespuesTicket"), .Rows(0)("FormatoTicket"), .Rows(0)("ImprimirTicket"), .Rows(0)("PedirConformidadImprimirTicket"), .Rows(0)("DeshabilitarBotonImprimir"), .Rows(0)("PermitirRedondeo"), .Rows(0)("ArticuloRedondeo"), .Rows(0)("BloquearPrecio"), .Rows(0)("BloquearDescuento"), .Rows(0)("VerImagen"), .Rows(0)("ArticulosPorDescripcion"), .Rows(0)("FechaUltimoCierre"), .Rows(0)("PasarMovimientosADiaAnterior"), .Rows(0)("RegistroDeIncidencias"), .Rows(0)("ArqueoCiego"), .Rows(0)("PreciosEspeciales"), .Rows(0)("AcumularDescuentos"), .Rows(0)("AlmacenCentral"), .Rows(0)("FormatoFactura"), .Rows(0)("OcultarIva"), .Rows(0)("CantidadMax"), .Rows(0)("PrecioMax"), .Rows(0)("DescuentoMax"), .Rows(0)("ProveedorHabitual"), .Rows(0)("CambioVendedorAlInicio"), .Rows(0)("AlbaranEnFormatoDocumento"), .Rows(0)("NombreVendedor"), .Rows(0)("PersonaDeContacto"), .Rows(0)("Bloqueado"), .Rows(0)("TipoDeNegocio"), .Rows(0)("ComunicacionesActivadas"), .Rows(0)("InstalacionCentral"), .Rows(0)("UsuarioCom"), .Rows(0)("ContraseñaCom"), .Rows(0)("TelefonoModemCentral"), .Rows(0)("CompactarDC"), .Rows(0)("CaminoLectura"), .Rows(0)("CaminoEscritura"), .Rows(0)("ShellPostComunicacion"), .Rows(0)("NumeroMaximoReintentos"), .Rows(0)("TiempoEntreReintentos"), .Rows(0)("TiempoMaximoConexion"), .Rows(0)("Ver"), .Rows(0)("TipoDeMedio"), .Rows(0)("Host"), .Rows(0)("PuertoFtp"), .Rows(0)("TimeOut"), .Rows(0)("AnchoTic"), .Rows(0)("DatosClienteTic"), .Rows(0)("TipoCabeceraTic"), .Rows(0)("DatosTiendaTic"), .Rows(0)("LineasDetalleTic"), .Rows(0)("ColumnaDetalleTic"), .Rows(0)("Col1PorTic"), .Rows(0)("Col2PorTic"), .Rows(0)("Col3PorTic"), .Rows(0)("Col4PorTic"), .Rows(0)("Col5PorTic"), .Rows(0)("Col6PorTic"), .Rows(0)("Col1ConTic"), .Rows(0)("Col2ConTic"), .Rows(0)("Col3ConTic"), .Rows(0)("Col4ConTic"), .Rows(0)("Col5ConTic"), .Rows(0)("Col6ConTic"), .Rows(0)("AnchoFac"), .Rows(0)("DatosClienteFac"), .Rows(0)("TipoCabeceraFac"), .Rows(0)("DatosTiendaFac"), .Rows(0)("LineasDetalleFac"), .Rows(0)("ColumnaDetalleFac"), .Rows(0)("Col1PorFac"), .Rows(0)("Col2PorFac"), .Rows(0)("Col3PorFac"), .Rows(0)("Col4PorFac"), .Rows(0)("Col5PorFac"), .Rows(0)("Col6PorFac"), .Rows(0)("Col1ConFac"), .Rows(0)("Col2ConFac"), .Rows(0)("Col3ConFac"), .Rows(0)("Col4ConFac"), .Rows(0)("Col5ConFac"), .Rows(0)("Col6ConFac"), .Rows(0)("EliminarAlTransmitir"), .Rows(0)("ArticulosEnviar"), .Rows(0)("ArticulosRecibir"), .Rows(0)("ClientesEnviar"), .Rows(0)("ClientesRecibir"), .Rows(0)("InventarioFisicoEnviar"), .Rows(0)("InventarioFisicoRecibir"), .Rows(0)("StockOtrasTiendasEnviar"), .Rows(0)("StockOtrasTiendasRecibir"), .Rows(0)("PedCentralEnviar"), .Rows(0)("PedCentralRecibir"), .Rows(0)("AlbCentralEnviar"), .Rows(0)("AlbCentralRecibir"), .Rows(0)("VentasTpvEnviar"), .Rows(0)("VentasTpvRecibir"), .Rows(0)("MovAlmacenEnviar"), .Rows(0)("MovAlmacenRecibir"), .Rows(0)("SistemasSeguridadEnviar"), .Rows(0)("SistemasSeguridadRecibir"), .Rows(0)("VariosEnviar"), .Rows(0)("VariosRecibir"), .Rows(0)("Opcion1Enviar"), .Rows(0)("Opcion1Recibir"), .Rows(0)("Opcion2Enviar"), .Rows(0)("Opcion2Recibir"), .Rows(0)("Opcion3Enviar"), .Rows(0)("Opcion3Recibir"), .Rows(0)("SaldoCajaVivo"), .Rows(0)("MostrarColStock"), .Rows(0)("OcultarStock"), .Rows(0)("CintaControl"), .Rows(0)("SistemaEmergencia"), .Rows(0)("RedondeoIvaLineal"), .Rows(0)("ComentarioTicket1"), .Rows(0)("ComentarioTicket2"), .Rows(0)("ComentarioVale"), .Rows(0)("Reservado1"), .Rows(0)("Reservado2"), .Rows(0)("Reservado3"), .Rows(0)("eComerce"), .Rows(0)("ProximaTarifaPvp1"), .Rows(0)("ProximaTarifaPvp2"), .Rows(0)("ProximaTarifaPvp3"), .Rows(0)("ProximaTarifaPvp4"), .Rows(0)("ProximaTarifaPvp5"), .Rows(0)("PVP1"), .Rows(0)("PVP2"), .Rows(0)("PVP3"), .Rows(0)("PVP4"), .Rows(0)("PVP5"), .Rows(0)("PrecioCosteMedio"), .Rows(0)("PrecioCosteStandard"), .Rows(0)("PrecioCosteReal"), .Rows(0)("Promociones"), .Rows(0)("Serie"), .Rows(0)("ArticulosImgEnviar"), .Rows(0)("ArticulosImgRecibir"), sError)
                End With
            End If
            sMsg = sError
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return sMsg = ""
    End Function

    ''' <summary>
    ''' Downloads the TPVTareas row from the central service and adds or updates it here.
    ''' </summary>
    Public Shared Function GrabarTpvTareas(ByVal sCodigo As String, ByRef sMsg As String) As Boolean
        Dim dttRes As DataTable
        Dim sError As String = ""
        Try
            dttRes = Aplicacion.WS.ObtenerTpvTareas(Aplicacion.iOfficeClienteID, sCodigo, sError).Tables(0).Copy
            If dttRes IsNot Nothing AndAlso dttRes.Rows.Count > 0 Then
                With dttRes
                    ' The argument is sCodigo, but the local existence check uses the IdMenu
                    ' column of the downloaded row.
                    Dim bAlta As Boolean = Not ExisteFilaLocal("TPVTareas", New String() {"IdMenu"}, New Object() {.Rows(0)("IdMenu")})
                    AltaModificacionTpvTareas(bAlta, .Rows(0)("IdMenu"), .Rows(0)("Accion"), .Rows(0)("Tecla"), .Rows(0)("Posicion"), .Rows(0)("DeSector"), .Rows(0)("Color"), .Rows(0)("Imagen"), .Rows(0)("VisibleEnMenu"), .Rows(0)("VisibleEnBarraAcciones"), .Rows(0)("Fuente"), .Rows(0)("Literal"), sError)
                End With
            End If
            sMsg = sError
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return sMsg = ""
    End Function

    ''' <summary>
    ''' Downloads the Almacenes row from the central service and adds or updates it here.
    ''' </summary>
    Public Shared Function GrabarAlmacenes(ByVal iCodigo As Integer, ByRef sMsg As String) As Boolean
        Dim dttRes As DataTable
        Dim sError As String = ""
        Try
            ' Warehouses are requested by an integer code. The key sent to ExisteFilaLocal is the
            ' CodigoDeAlmacen value from the returned row.
            dttRes = Aplicacion.WS.ObtenerAlmacen(Aplicacion.iOfficeClienteID, iCodigo, sError).Tables(0).Copy
            If dttRes IsNot Nothing AndAlso dttRes.Rows.Count > 0 Then
                With dttRes
                    Dim bAlta As Boolean = Not ExisteFilaLocal("Almacenes", New String() {"CodigoDeAlmacen"}, New Object() {.Rows(0)("CodigoDeAlmacen")})
                    AltaModificacionAlmacenes(bAlta, .Rows(0)("CodigoDeAlmacen"), .Rows(0)("NombreDelAlmacen"), .Rows(0)("Domicilio"), .Rows(0)("Poblacion"), .Rows(0)("CodigoPostal"), .Rows(0)("Telefono1"), .Rows(0)("Telefono2"), .Rows(0)("Fax"), .Rows(0)("Email"), .Rows(0)("TratarTransito"), .Rows(0)("EsTienda"), sError)
                End With
            End If
            sMsg = sError
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return sMsg = ""
    End Function

    ''' <summary>
    ''' Downloads the Tallas row from the central service and adds it here when missing.
    ''' </summary>
    Public Shared Function GrabarTallas(ByVal sCodigo As String, ByRef sMsg As String) As Boolean
        Dim dttRes As DataTable
        Dim sError As String = ""
        Try
            dttRes = Aplicacion.WS.ObtenerTalla(Aplicacion.iOfficeClienteID, sCodigo, sError).Tables(0).Copy
            If dttRes IsNot Nothing AndAlso dttRes.Rows.Count > 0 Then
                With dttRes
                    ' Talla is both the key and the only value. When the row already exists, bAlta
                    ' is False and the save receives nothing beyond the key.
                    Dim bAlta As Boolean = Not ExisteFilaLocal("Tallas", New String() {"Talla"}, New Object() {.Rows(0)("Talla")})
                    AltaModificacionTallas(bAlta, .Rows(0)("Talla"), sError)
                End With
            End If
            sMsg = sError
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return sMsg = ""
    End Function

    ''' <summary>
    ''' Downloads the TiposDeDesglose row (size/colour matrix) from the central service and adds
    ''' or updates it here.
    ''' </summary>
    Public Shared Function GrabarTiposDeDesglose(ByVal sIdMatriz As String, ByRef sMsg As String) As Boolean
        Dim dttRes As DataTable
        Dim sError As String = ""
        Try
            dttRes = Aplicacion.WS.ObtenerTipoDeDesglose(Aplicacion.iOfficeClienteID, sIdMatriz, sError).Tables(0).Copy
            If dttRes IsNot Nothing AndAlso dttRes.Rows.Count > 0 Then
                With dttRes
                    ' The local key column is Matriz. The value comes from the downloaded row, not
                    ' from the sIdMatriz argument.
                    Dim bAlta As Boolean = Not ExisteFilaLocal("TiposDeDesglose", New String() {"Matriz"}, New Object() {.Rows(0)("Matriz")})
                    AltaModificacionTiposDesglose(bAlta, .Rows(0)("Matriz"), .Rows(0)("Observaciones"), .Rows(0)("Definicion"), sError)
                End With
            End If
            sMsg = sError
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return sMsg = ""
    End Function

    ''' <summary>
    ''' Adds (bAlta) or updates the Bancos row of a bank downloaded from the central service.
    ''' The values go as parameters; the key is CodigoDeBanco.
    ''' </summary>
    Private Shared Sub AltaModificacionBancos(ByVal bAlta As Boolean, ByVal CodigoDeBanco As Object, ByVal Nombre As Object, ByVal NombreAbreviado As Object, ByVal Domicilio As Object, ByVal Poblacion As Object, ByVal CodigoPostal As Object, ByVal Telefono1 As Object, ByVal Telefono2 As Object, ByVal Fax As Object, ByVal Email As Object, ByVal Web As Object, ByVal NumeroDeCuentaCorriente As Object, ByVal LimiteDeRiesgo As Object, ByVal DiasVencimientoMaximo As Object, ByVal CIF As Object, ByVal Observaciones As Object, ByVal CuentaContable As Object, ByVal Logo As Object, ByVal CaducidadTalones As Object, ByVal DiasCarencia As Object, ByVal Pais As Object, ByVal Sufijo As Object, ByVal Iban As Object, ByVal Serie As Object, ByRef sError As String)
        ' Field names and values are parallel arrays. Position i of each is bound as @pi, and
        ' CodigoDeBanco sits at position 0.
        Dim aCampos() As String = {"CodigoDeBanco", "Nombre", "NombreAbreviado", "Domicilio", "Poblacion", "CodigoPostal", "Telefono1", "Telefono2", "Fax", "Email", "Web", "NumeroDeCuentaCorriente", "LimiteDeRiesgo", "DiasVencimientoMaximo", "CIF", "Observaciones", "CuentaContable", "Logo", "CaducidadTalones", "DiasCarencia", "Pais", "Sufijo", "Iban", "Serie"}
        Dim aValores() As Object = {CodigoDeBanco, Nombre, NombreAbreviado, Domicilio, Poblacion, CodigoPostal, Telefono1, Telefono2, Fax, Email, Web, NumeroDeCuentaCorriente, LimiteDeRiesgo, DiasVencimientoMaximo, CIF, Observaciones, CuentaContable, Logo, CaducidadTalones, DiasCarencia, Pais, Sufijo, Iban, Serie}
        Try
            Dim strSQL As String
            If bAlta Then
                ' With 24 fields, Range(0, 24) yields "0" to "23". Joining them with ",@p" after
                ' the leading "@p" gives "@p0,@p1,...,@p23", one placeholder per column.
                strSQL = "INSERT INTO Bancos (" & String.Join(",", aCampos) & ") VALUES (@p" & String.Join(",@p", Enumerable.Range(0, aCampos.Length).Select(Function(i) i.ToString()).ToArray()) & ")"
            Else
                ' Range(1, 23) skips index 0, so the key is not in the SET list:
                ' "Nombre=@p1,...,Serie=@p23 WHERE CodigoDeBanco=@p0". All 24 values are still
                ' passed, and @p0 is used only in the WHERE clause.
                strSQL = "UPDATE Bancos SET " & String.Join(",", Enumerable.Range(1, aCampos.Length - 1).Select(Function(i) aCampos(i) & "=@p" & i).ToArray()) & " WHERE CodigoDeBanco=@p0"
            End If
            ' On success sError is not touched, so any text it already held stays with the caller.
            VGSQL.EjecutarConParametros(strSQL, aValores)
        Catch ex As Exception
            ' A failed insert or update is reported through sError rather than thrown.
            sError = ex.Message
        End Try
    End Sub

    Private Shared Sub EjecutarLocal(ByVal strSQL As String, ByVal ParamArray aValores() As Object)
        VGSQL.EjecutarConParametros(strSQL, aValores)
    End Sub

    ''' <summary>
    ''' Sends to the central server the messages written at this shop that it does not have yet,
    ''' one at a time, and marks each one sent when the server accepts it ("0"). Wrong
    ''' credentials ("-2") stop the run; other answers are logged and the message is tried again
    ''' in the next run.
    ''' </summary>
    Public Shared Sub ProcesaMensajes()
        Dim dtt As DataTable
        ' A NULL in Enviado is treated as not yet sent, the same as 0.
        Dim sSQL As String = "SELECT Posicion FROM Mensajes WHERE (Enviado=0 OR Enviado IS NULL)"
        ' Unless messages from every shop are to be sent, only rows of this shop's number are
        ' picked.
        If Not Aplicacion.EnviarDatosDeTodasLasTiendas Then sSQL &= " AND Tienda=" & Aplicacion.intNumeroDeTienda
        Try
            ' If the list of pending positions cannot be read, the error and the SQL are logged
            ' and nothing is sent this run.
            dtt = VGSQL.ExecuteSQL2DT(sSQL)
        Catch ex As Exception
            EscribeLog(Now & "   Inicio Mensajes " & ex.Message & " sSQL: " & sSQL)
            Exit Sub
        End Try
        ' A Nothing result from ExecuteSQL2DT is treated as having nothing to send.
        If dtt Is Nothing Then Exit Sub
        If Aplicacion.LogExtendido AndAlso dtt.Rows.Count > 0 Then EscribeLog(Now & "   Enviando " & dtt.Rows.Count & " registros de Mensajes")
        ' The list of positions is read once. Messages written after that query wait for the next
        ' run.
        For i As Integer = 0 To dtt.Rows.Count - 1
            Try
                Dim lPosicion As Long = CLng(dtt.Rows(i).Item("Posicion"))
                Dim ds As New DataSet
                ' Each message is re-read by its Posicion and sent as a DataSet holding only that
                ' row.
                ds.Tables.Add(VGSQL.ExecuteSQL2DT("SELECT * FROM Mensajes WHERE Posicion=" & lPosicion))
                ' The local offset from UTC at this moment is sent as a tick count. For example,
                ' one hour ahead gives "36000000000", and daylight saving changes the value.
                ds.ExtendedProperties("UTCDifference") = System.TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now).Ticks.ToString
                ' The server answers with a code as text. The Select below handles "0" and "-2"
                ' and treats every other value as an error.
                Dim sError As String = Aplicacion.WS.TransferirMensajes(Aplicacion.iOfficeClienteID, ds)
                Select Case sError
                    Case "0"
                        ' A message is marked sent only after the server returns "0". Until then
                        ' it is picked up again on every run.
                        EjecutarLocal("UPDATE Mensajes SET Enviado=1 WHERE Posicion=@p0", lPosicion)
                    Case "-2"
                        EscribeLog(DateAndTime.Now.TimeOfDay.ToString & "  Error de credenciales.")
                        ' A credentials error ends the whole run, so this message and all later
                        ' ones stay unsent for the next attempt.
                        Exit Sub
                    Case Else
                        ' Any other answer is logged and Enviado is left unchanged, so the message
                        ' is retried next time.
                        EscribeLog(Now & "   Error grabando Mensajes " & sError)
                End Select
            Catch ex As Exception
                ' An exception on one message is logged, and the loop continues with the next
                ' position.
                EscribeLog(Now & "   Error enviando Mensajes " & ex.Message)
            End Try
        Next
    End Sub

#End Region

End Class
