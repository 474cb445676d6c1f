' Pulls single master records for the Visual POS tasks from the remote web service and writes them
' into the local database. These records are warehouses, delivery types, zones, store profiles and
' TPV menu tasks. Every method follows the same path: it fetches the record by key through oweb,
' then looks up the same key in the local table with Aplicacion.ExecuteSQL2DT to choose between
' insert and update. It then passes the first row's fields to the matching Sincronizar routine.
' Errors from the service, the write routine or any exception come back through the ByRef sMsg,
' and each method returns True only when sMsg ends up empty.
Imports System.Xml.Serialization
Imports System.ServiceProcess
Imports QuavoLin.Configuracion
Imports QuavoLin.LogComunicaciones
Imports System.threading

Partial Public Class CCServicio
    Inherits System.ServiceProcess.ServiceBase

#Region "Miembros Compartidos"

#End Region

#Region "TAREAS VISUAL POS"

    ''' <summary>
    ''' Copies one warehouse identified by CodigoDeAlmacen. sMsg is not cleared on entry, so when
    ''' the service returns no rows and no error, the result depends on what the caller passed: an
    ''' empty sMsg gives True, a non-empty one gives False.
    ''' </summary>
    Private Shared Function GrabarAlmacenes(ByVal CodigoDeAlmacen As Integer, ByRef sMsg As String) As Boolean
        Dim sError As String = ""
        Try
            ' Tables(0).Copy() detaches the data from the returned DataSet; a missing DataSet or
            ' table throws here and ends in the Catch with the exception message.
            Dim dttFuente As DataTable = oweb.ObtenerAlmacen(Aplicacion.IdClienteSydeRel, CodigoDeAlmacen, sError).Tables(0).Copy()
            ' Only the first row is used below, so extra rows are ignored; an empty table skips
            ' the write altogether.
            If Not dttFuente Is Nothing AndAlso dttFuente.Rows.Count > 0 Then
                With dttFuente
                    ' The code is an Integer, so it is concatenated into the SQL without quoting
                    ' or escaping.
                    Dim dttDestino As DataTable = Aplicacion.ExecuteSQL2DT("SELECT * FROM Almacenes WHERE CodigoDeAlmacen=" & CodigoDeAlmacen)
                    ' True (insert) when the local lookup returns Nothing or no rows; for example,
                    ' one matching local row gives Rows.Count = 1, so bEsAlta is False and the
                    ' existing record is updated instead.
                    Dim bEsAlta As Boolean = Not (Not dttDestino Is Nothing AndAlso dttDestino.Rows.Count <> 0)

                    ' Columns are read by name from the service's row, so a column missing there
                    ' makes the DataRow indexer throw ArgumentException, which the Catch reports.
                    Sincronizar.AltaModificacionAlmacenes(bEsAlta, .Rows(0)("CodigoDeAlmacen"), .Rows(0)("NombreDelAlmacen"), .Rows(0)("Domicilio"), .Rows(0)("Poblacion"), _
                        .Rows(0)("CodigoPostal"), .Rows(0)("Telefono1"), .Rows(0)("Telefono2"), .Rows(0)("Fax"), .Rows(0)("Email"), .Rows(0)("TratarTransito"), .Rows(0)("EsTienda"), sError)
                End With
                ' Whatever the write routine left in sError becomes the outcome, replacing any
                ' value the caller had in sMsg.
                sMsg = sError
            Else
                ' An empty result with a service error reports that error; an empty result without
                ' one leaves sMsg as the caller passed it.
                If sError <> "" Then
                    sMsg = sError
                End If
            End If
        Catch ex As Exception
            ' Any exception, whether from the service call, the local query or the write, ends up
            ' here as its message, which makes the return False.
            sMsg = ex.Message
        End Try

        Return (sMsg = "")
    End Function

    ''' <summary>
    ''' Same fetch, lookup and write flow as GrabarAlmacenes, for a delivery type keyed by a string.
    ''' </summary>
    Private Shared Function GrabarTiposDeReparto(ByVal sTipoReparto As String, ByRef sMsg As String) As Boolean
        Dim sError As String = ""
        Try
            Dim dttFuente As DataTable = oweb.ObtenerTiposDeReparto(Aplicacion.IdClienteSydeRel, sTipoReparto, sError).Tables(0).Copy()
            If Not dttFuente Is Nothing AndAlso dttFuente.Rows.Count > 0 Then
                ' Single quotes are doubled so the key stays one SQL string literal; for example,
                ' A'B becomes 'A''B'.
                Dim dttDestino As DataTable = Aplicacion.ExecuteSQL2DT("SELECT * FROM TiposDeReparto WHERE TipoDeReparto='" & Replace(sTipoReparto, "'", "''") & "'")
                With dttFuente
                    Dim bEsAlta As Boolean = Not (Not dttDestino Is Nothing AndAlso dttDestino.Rows.Count <> 0)
                    ' Only the type and its delivery order are copied to the local table.
                    Sincronizar.AltaModificacionTiposDeReparto(bEsAlta, .Rows(0)("TipoDeReparto"), .Rows(0)("OrdenDeReparto"), sError)
                End With
                sMsg = sError
            Else
                If sError <> "" Then
                    sMsg = sError
                End If
            End If
        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return (sMsg = "")
    End Function

    ''' <summary>
    ''' Same flow for a zone, keyed by its string code, copying the code and its name.
    ''' </summary>
    Private Shared Function GrabarZona(ByVal sZona As String, ByRef sMsg As String) As Boolean
        Dim sError As String = ""
        Try
            Dim dttFuente As DataTable = oweb.ObtenerZona(Aplicacion.IdClienteSydeRel, sZona, sError).Tables(0).Copy()
            If Not dttFuente Is Nothing AndAlso dttFuente.Rows.Count > 0 Then
                ' The zone key gets the same quote doubling as the other string lookups.
                Dim dttDestino As DataTable = Aplicacion.ExecuteSQL2DT("SELECT * FROM Zonas WHERE Zona='" & Replace(sZona, "'", "''") & "'")
                With dttFuente
                    Dim bEsAlta As Boolean = Not (Not dttDestino Is Nothing AndAlso dttDestino.Rows.Count <> 0)

                    Sincronizar.AltaModificacionZona(bEsAlta, .Rows(0)("Zona"), .Rows(0)("NombreZona"), sError)
                End With
                sMsg = sError
            Else
                If sError <> "" Then
                    sMsg = sError
                End If
            End If
        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return (sMsg = "")
    End Function

    ''' <summary>
    ''' Same flow for a store profile; the profile row is wide, and every listed column is passed to
    ''' the write routine.
    ''' </summary>
    Private Shared Function GrabarPerfilesTienda(ByVal sPerfil As String, ByRef sMsg As String) As Boolean
        Dim sError As String = ""
        Try
            Dim dttFuente As DataTable = oweb.ObtenerPerfilesTienda(Aplicacion.IdClienteSydeRel, sPerfil, sError).Tables(0).Copy()
            If Not dttFuente Is Nothing AndAlso dttFuente.Rows.Count > 0 Then
                ' The profile key is escaped by doubling single quotes before it is embedded in
                ' the query.
                Dim dttDestino As DataTable = Aplicacion.ExecuteSQL2DT("SELECT * FROM PerfilesTienda WHERE Perfil='" & Replace(sPerfil, "'", "''") & "'")
                With dttFuente
                    Dim bEsAlta As Boolean = Not (Not dttDestino Is Nothing AndAlso dttDestino.Rows.Count <> 0)

                    ' Arguments are positional, so their order must match the parameter list of
                    ' Sincronizar.AltaModificacionPerfilesTienda; a new column has to be added at
                    ' the same position in both places, or values land in the wrong parameters.
                    Sincronizar.AltaModificacionPerfilesTienda(bEsAlta, .Rows(0)("Perfil"), .Rows(0)("Descripcion"), .Rows(0)("Tarifa"), .Rows(0)("TipoIvaPorDefecto"), .Rows(0)("FormaDePago"), .Rows(0)("RupturaStock"), .Rows(0)("ComentarioTicket"), .Rows(0)("CantidadPorDefecto"), .Rows(0)("FamiliaPorDefecto"), _
                                                               .Rows(0)("AccesoPorCodigoDeBarras"), .Rows(0)("SaltoAutomaticoDeLinea"), .Rows(0)("PrecioCosteEnMargen"), .Rows(0)("IdiomaEnTicket"), .Rows(0)("LineasDespuesTicket"), .Rows(0)("FormatoTicket"), .Rows(0)("ImprimirTicket"), .Rows(0)("PedirConformidadImprimirTicket"), .Rows(0)("DeshabilitarBotonImprimir"), .Rows(0)("PermitirRedondeo"), _
                                                               .Rows(0)("ArticuloRedondeo"), .Rows(0)("BloquearPrecio"), .Rows(0)("BloquearDescuento"), .Rows(0)("VerImagen"), .Rows(0)("ArticulosPorDescripcion"), .Rows(0)("FechaUltimoCierre"), .Rows(0)("PasarMovimientosADiaAnterior"), .Rows(0)("RegistroDeIncidencias"), .Rows(0)("ArqueoCiego"), .Rows(0)("PreciosEspeciales"), _
                                                               .Rows(0)("AcumularDescuentos"), .Rows(0)("AlmacenCentral"), .Rows(0)("FormatoFactura"), .Rows(0)("OcultarIva"), .Rows(0)("CantidadMax"), .Rows(0)("PrecioMax"), .Rows(0)("DescuentoMax"), .Rows(0)("ProveedorHabitual"), .Rows(0)("CambioVendedorAlInicio"), .Rows(0)("AlbaranEnFormatoDocumento"), _
                                                               .Rows(0)("NombreVendedor"), .Rows(0)("PersonaDeContacto"), .Rows(0)("Bloqueado"), .Rows(0)("TipoDeNegocio"), .Rows(0)("ComunicacionesActivadas"), .Rows(0)("InstalacionCentral"), .Rows(0)("UsuarioCom"), .Rows(0)("ContraseñaCom"), .Rows(0)("TelefonoModemCentral"), .Rows(0)("CompactarDC"), _
                                                               .Rows(0)("CaminoLectura"), .Rows(0)("CaminoEscritura"), .Rows(0)("ShellPostComunicacion"), .Rows(0)("NumeroMaximoReintentos"), .Rows(0)("TiempoEntreReintentos"), .Rows(0)("TiempoMaximoConexion"), .Rows(0)("Ver"), .Rows(0)("TipoDeMedio"), .Rows(0)("Host"), .Rows(0)("PuertoFtp"), _
                                                               .Rows(0)("TimeOut"), .Rows(0)("AnchoTic"), .Rows(0)("DatosClienteTic"), .Rows(0)("TipoCabeceraTic"), .Rows(0)("DatosTiendaTic"), .Rows(0)("LineasDetalleTic"), .Rows(0)("ColumnaDetalleTic"), .Rows(0)("Col1PorTic"), .Rows(0)("Col2PorTic"), .Rows(0)("Col3PorTic"), _
                                                               .Rows(0)("Col4PorTic"), .Rows(0)("Col5PorTic"), .Rows(0)("Col6PorTic"), .Rows(0)("Col1ConTic"), .Rows(0)("Col2ConTic"), .Rows(0)("Col3ConTic"), .Rows(0)("Col4ConTic"), .Rows(0)("Col5ConTic"), .Rows(0)("Col6ConTic"), .Rows(0)("AnchoFac"), _
                                                               .Rows(0)("DatosClienteFac"), .Rows(0)("TipoCabeceraFac"), .Rows(0)("DatosTiendaFac"), .Rows(0)("LineasDetalleFac"), .Rows(0)("ColumnaDetalleFac"), .Rows(0)("Col1PorFac"), .Rows(0)("Col2PorFac"), .Rows(0)("Col3PorFac"), .Rows(0)("Col4PorFac"), .Rows(0)("Col5PorFac"), _
                                                               .Rows(0)("Col6PorFac"), .Rows(0)("Col1ConFac"), .Rows(0)("Col2ConFac"), .Rows(0)("Col3ConFac"), .Rows(0)("Col4ConFac"), .Rows(0)("Col5ConFac"), .Rows(0)("Col6ConFac"), .Rows(0)("EliminarAlTransmitir"), .Rows(0)("ArticulosEnviar"), .Rows(0)("ArticulosRecibir"), _
                                                               .Rows(0)("ClientesEnviar"), .Rows(0)("ClientesRecibir"), .Rows(0)("InventarioFisicoEnviar"), .Rows(0)("InventarioFisicoRecibir"), .Rows(0)("StockOtrasTiendasEnviar"), .Rows(0)("StockOtrasTiendasRecibir"), .Rows(0)("PedCentralEnviar"), .Rows(0)("PedCentralRecibir"), .Rows(0)("AlbCentralEnviar"), .Rows(0)("AlbCentralRecibir"), _
                                                               .Rows(0)("VentasTpvEnviar"), .Rows(0)("VentasTpvRecibir"), .Rows(0)("MovAlmacenEnviar"), .Rows(0)("MovAlmacenRecibir"), .Rows(0)("SistemasSeguridadEnviar"), .Rows(0)("SistemasSeguridadRecibir"), .Rows(0)("VariosEnviar"), .Rows(0)("VariosRecibir"), .Rows(0)("Opcion1Enviar"), .Rows(0)("Opcion1Recibir"), _
                                                               .Rows(0)("Opcion2Enviar"), .Rows(0)("Opcion2Recibir"), .Rows(0)("Opcion3Enviar"), .Rows(0)("Opcion3Recibir"), .Rows(0)("SaldoCajaVivo"), .Rows(0)("MostrarColStock"), .Rows(0)("OcultarStock"), .Rows(0)("CintaControl"), .Rows(0)("SistemaEmergencia"), .Rows(0)("RedondeoIvaLineal"), _
                                                               .Rows(0)("ComentarioTicket1"), .Rows(0)("ComentarioTicket2"), .Rows(0)("ComentarioVale"), .Rows(0)("Reservado1"), .Rows(0)("Reservado2"), .Rows(0)("Reservado3"), .Rows(0)("eComerce"), .Rows(0)("ProximaTarifaPvp1"), .Rows(0)("ProximaTarifaPvp2"), .Rows(0)("ProximaTarifaPvp3"), _
                                                               .Rows(0)("ProximaTarifaPvp4"), .Rows(0)("ProximaTarifaPvp5"), .Rows(0)("PVP1"), .Rows(0)("PVP2"), .Rows(0)("PVP3"), .Rows(0)("PVP4"), .Rows(0)("PVP5"), .Rows(0)("PrecioCosteMedio"), .Rows(0)("PrecioCosteStandard"), .Rows(0)("PrecioCosteReal"), _
                                                               .Rows(0)("Promociones"), .Rows(0)("Serie"), .Rows(0)("ArticulosImgEnviar"), .Rows(0)("ArticulosImgRecibir"), sError)
                End With
                ' The profile write's error text, or an empty string, decides the return value.
                sMsg = sError
            Else
                If sError <> "" Then
                    sMsg = sError
                End If
            End If
        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return (sMsg = "")
    End Function

    ''' <summary>
    ''' Copies one TPV menu task keyed by IdMenu in two steps: first the task itself, then the
    ''' store-specific alternative entries that mirror it.
    ''' </summary>
    Private Shared Function GrabarTpvTareas(ByVal sTarea As String, ByRef sMsg As String) As Boolean
        Dim sError As String = ""
        Try
            Dim dttFuente As DataTable = oweb.ObtenerTpvTareas(Aplicacion.IdClienteSydeRel, sTarea, sError).Tables(0).Copy()
            If Not dttFuente Is Nothing AndAlso dttFuente.Rows.Count > 0 Then
                ' The lookup matches on IdMenu, so sTarea is the menu identifier; its quotes are
                ' doubled as in the other lookups.
                Dim dttDestino As DataTable = Aplicacion.ExecuteSQL2DT("SELECT * FROM TPVTareas WHERE IdMenu='" & Replace(sTarea, "'", "''") & "'")
                With dttFuente
                    Dim bEsAlta As Boolean = Not (Not dttDestino Is Nothing AndAlso dttDestino.Rows.Count <> 0)
                    Sincronizar.AltaModificacionTpvTareas(bEsAlta, .Rows(0)("IdMenu"), .Rows(0)("Accion"), .Rows(0)("Tecla"), .Rows(0)("Posicion"), .Rows(0)("DeSector"), .Rows(0)("Color"), .Rows(0)("Imagen"), .Rows(0)("VisibleEnMenu"), .Rows(0)("VisibleEnBarraAcciones"), _
                                                          .Rows(0)("Fuente"), .Rows(0)("Literal"), sError)
                End With
                sMsg = sError
                ' Exit Try skips the second write when the first one fails; sMsg then keeps that
                ' first error, so the function returns False.
                If sError <> "" Then Exit Try
                With dttFuente
                    ' Applies the same task values to the alternative records of the current
                    ' store, whose number is taken from the first row of dttTienda; dttTienda must
                    ' already hold at least one row, or the indexer throws and the Catch reports
                    ' it.
                    Sincronizar.ModificacionTpvTareasAlternativosGeneral(dttTienda.Rows(0)("NumeroDeTienda"), .Rows(0)("IdMenu"), .Rows(0)("Accion"), .Rows(0)("Tecla"), .Rows(0)("Posicion"), .Rows(0)("DeSector"), .Rows(0)("Color"), .Rows(0)("Imagen"), .Rows(0)("VisibleEnMenu"), .Rows(0)("VisibleEnBarraAcciones"), _
                                                          .Rows(0)("Fuente"), .Rows(0)("Literal"), sError)
                End With
                ' The second call's result replaces the first, which was empty at this point, so
                ' True means both writes succeeded.
                sMsg = sError
            Else
                ' With no task returned and no service error, sMsg keeps the caller's value, as in
                ' the other methods.
                If sError <> "" Then
                    sMsg = sError
                End If
            End If
        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return (sMsg = "")
    End Function

#End Region

End Class
