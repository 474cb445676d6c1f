' Sends store records to the head-office web service (Aplicacion.WS) and pulls one kind back, each
' function reporting through a ByRef message whose emptiness decides the Boolean result. The
' upload functions read local rows with ExecuteSQL2DT, give the DataTable a fixed name, stamp the
' local UTC offset in ticks as the UTCDifference extended property and pass it to a web service
' call whose returned text becomes the message. The customer order function goes further: after
' head office accepts the order it copies it locally into a supplier order, links the head-office
' lines to that supplier order and voids the local customer order. Peripheral settings travel in
' both directions, the download path writing through AltaModificacionTPVPerifericos.
Partial Public Class ServicioComunicaciones


    ''' <summary>
    ''' Returns False when the series or supplier check fails, when the web service rejects the
    ''' order or when any step throws. If no header matches, nothing is done and the result depends
    ''' only on the sMsg the caller passed in, so callers must pass it empty. The local writes after
    ''' the web service call are separate ExecuteSQL calls, and an exception midway sets sMsg to its
    ''' text plus the SQL being built.
    ''' </summary>
    Public Shared Function GrabarPedidosPRTCentral(ByVal iAño As Integer, ByVal sSerie As String, ByVal iNumero As Integer, ByRef sMsg As String) As Boolean
        Dim lNuevoNumero As Long
        Dim sMsgError As String = ""
        Dim dstDatosPedido As New DataSet
        Dim dttCabecera As DataTable
        Dim dttDetalle As DataTable
        Dim dttProveedor As DataTable
        Dim dttSeriesDocumentos As DataTable
        Dim iProveedorNumero As Integer
        Dim iSerieNumero As Integer
        Dim sSQL As String = ""

        Try

            ' Series values are quoted with single quotes doubled; year and number are integers,
            ' so they go in unquoted.
            dttCabecera = ExecuteSQL2DT("SELECT * FROM PedidosClientes WHERE Año=" & iAño & " AND Serie='" & Replace(sSerie, "'", "''") & "' AND Numero=" & iNumero, False, True)

            If Not dttCabecera Is Nothing AndAlso dttCabecera.Rows.Count > 0 Then

                dttCabecera.TableName = "CabeceraPedidos"

                dttDetalle = ExecuteSQL2DT("SELECT * FROM DetallePedidosCliente WHERE Año=" & iAño & " AND Serie='" & Replace(sSerie, "'", "''") & "' AND Numero=" & iNumero, False, True)

                ' CabeceraPedidos and DetallePedidos are the names the two tables carry inside the
                ' DataSet sent to InsertPedidoCliente.
                dttDetalle.TableName = "DetallePedidos"

                dstDatosPedido.Tables.Add(dttCabecera)
                dstDatosPedido.Tables.Add(dttDetalle)

                ' UTCDifference carries the local offset from UTC in ticks as text; at UTC+1 that
                ' is one hour, 36000000000 ticks.
                dstDatosPedido.ExtendedProperties("UTCDifference") = _
                    TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now).Ticks.ToString()

                ' A customer with no supplier code yields supplier 0. The address columns
                ' below read dttProveedor.Rows(0), so a Proveedores row for this code must
                ' exist. It is checked before sending to head office.
                iProveedorNumero = ExecuteSQLScalar("SELECT CASE WHEN CodigoProveedorSegunCliente IS NULL THEN 0 ELSE CodigoProveedorSegunCliente END as Proveedor FROM Clientes WHERE CodigoDeCliente=" & dttCabecera.Rows(0)("CodigoDeCliente"), True)
                ' Supplier code 0 is looked up like any other code; an empty result is caught by
                ' the check further down, before anything is sent.
                dttProveedor = ExecuteSQL2DT("SELECT * FROM Proveedores WHERE CodigoDeProveedor=" & iProveedorNumero, False, True)

                Try
                    ' The series is read before sending to head office, and its row is
                    ' checked below.
                    sSQL = "SELECT * FROM SeriesDocumentos WHERE Serie='" & Replace(sSerie, "'", "''") & "'"
                    dttSeriesDocumentos = ExecuteSQL2DT(sSQL, False, True)
                Catch ex As Exception
                    ' An exception while reading the series is reported as a missing series. The
                    ' message names the order as number-series/year, so order 15 of series A
                    ' starts with PedidosClientes: 15-A/ followed by the year.
                    sMsg = "PedidosClientes: " & iNumero & "-" & sSerie & "/" & iAño & "  -> La serie " & sSerie & " no existe en la tienda"
                    Return False
                End Try

                If dttSeriesDocumentos Is Nothing OrElse dttSeriesDocumentos.Rows.Count = 0 Then
                    sMsg = "PedidosClientes: " & iNumero & "-" & sSerie & "/" & iAño & "  -> La serie " & sSerie & " no existe en la tienda"
                    Return False
                End If

                ' The supplier is checked after the series, so when both are missing only the
                ' series message is returned.
                If dttProveedor Is Nothing OrElse dttProveedor.Rows.Count = 0 Then
                    sMsg = "PedidosClientes: " & iNumero & "-" & sSerie & "/" & iAño & "  -> El proveedor " & iProveedorNumero & " no existe en la tienda"
                    Return False
                End If

                'Sincronizamos con central
                If Aplicacion.WS.InsertPedidoCliente(Aplicacion.iOfficeClienteID, dstDatosPedido, lNuevoNumero, sMsgError, Nothing) Then

                    'Grabamos el pedido como un pedido a proveeedor

                    If dttSeriesDocumentos.Rows(0)("UltimoPedidoProveedorAñoActual") Is DBNull.Value Then
                        ' The next supplier order number is the series counter plus one, or 1 when
                        ' the counter is null. A counter of 41 gives order 42, and the counter is
                        ' written back as 42 only after the header insert.
                        iSerieNumero = 1
                    Else
                        iSerieNumero = dttSeriesDocumentos.Rows(0)("UltimoPedidoProveedorAñoActual") + 1
                    End If

                    ' INSERT ... SELECT copies the header from the customer order, replacing only
                    ' NumeroOrden, CodigoDeProveedor, SuPedido, FechaUltimaModificacion and the
                    ' six supplier address columns; the column list and the SELECT list must stay
                    ' in the same order.
                    sSQL = "INSERT INTO PedidosAProveedor (Año,Serie,NumeroOrden,CodigoDeProveedor,FechaDocumento,NombreEnvio,DomicilioEnvio,"
                    sSQL = sSQL & "PoblacionEnvio,CodigoPostalEnvio,CodigoDeAlmacen,FormaDePago,AgenciaDeTransporte,Portes,"
                    sSQL = sSQL & "ImportePortes,Descuento1,ImporteDto1,DescuentoPp,ImporteDtoPp,BaseImponible1,PorIva1,CuotaIva1,PorRecargo1,CuotaRecargo1,"
                    sSQL = sSQL & "BaseImponible2,PorIva2,CuotaIva2,PorRecargo2,CuotaRecargo2,BaseImponible3,PorIva3 ,CuotaIva3,PorRecargo3,CuotaRecargo3,"
                    sSQL = sSQL & "Total,Divisa,Divisa1,BaseImponible1a,CuotaIva1a,CuotaRecargo1a,BaseImponible2a,CuotaIva2a,CuotaRecargo2a,BaseImponible3a,"
                    sSQL = sSQL & "CuotaIva3a,CuotaRecargo3a,TotalA,ImportePortesA,ImporteDto1a,ImporteDtoPpa,FactorCambio,Observaciones,Estado,"
                    sSQL = sSQL & "SuPedido,EntregaACuenta,Pais,Provincia,PortesCalculados,Nombre,FechaValor,"
                    sSQL = sSQL & "Descuento2,ImporteDto2,FechaUltimaModificacion,DomicilioProveedor,PoblacionProveedor,"
                    sSQL = sSQL & "CodigoPostalProveedor,ProvinciaProveedor,PaisProveedor,CifProveedor)"
                    sSQL = sSQL & " SELECT Año,Serie," & iSerieNumero & "," & iProveedorNumero & ",FechaDocumento,NombreEnvio,DomicilioEnvio,PoblacionEnvio,CodigoPostalEnvio,"
                    sSQL = sSQL & " CodigoDeAlmacen, FormaDePago, AgenciaDeTransporte,Portes,ImportePortes,Descuento1,ImporteDto1,DescuentoPp,ImporteDtoPp,BaseImponible1,"
                    sSQL = sSQL & " PorIva1, CuotaIva1, PorRecargo1, CuotaRecargo1, BaseImponible2,PorIva2,CuotaIva2,PorRecargo2,CuotaRecargo2,BaseImponible3,PorIva3 ,"
                    sSQL = sSQL & " CuotaIva3, PorRecargo3, CuotaRecargo3, Total,Divisa,Divisa1,BaseImponible1a,CuotaIva1a,CuotaRecargo1a,BaseImponible2a,CuotaIva2a,"
                    sSQL = sSQL & " CuotaRecargo2a, BaseImponible3a,CuotaIva3a, CuotaRecargo3a, TotalA, ImportePortesA, ImporteDto1a, ImporteDtoPpa, FactorCambio, "
                    ' SuPedido records the head-office reference as year-series/number; for series
                    ' A and head-office number 310 it is the year followed by -A/310.
                    sSQL = sSQL & " Observaciones, Estado,'" & iAño & "-" & Replace(sSerie, "'", "''") & "/" & lNuevoNumero & "',EntregaACuenta,Pais,Provincia,PortesCalculados,Nombre,"   'SuPedido
                    'Importamos el cliente de la tienda para dejarlo como pedido a proveedor
                    sSQL = sSQL & " FechaValor, Descuento2,ImporteDto2,CONVERT(Datetime,'" & Now.ToString & "',103),"

                    ' Each supplier address field becomes null when empty in Proveedores,
                    ' otherwise a Unicode literal with quotes doubled. Every value but Cif is
                    ' followed by a comma, because Cif closes the value list.
                    If dttProveedor.Rows(0)("Domicilio") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(dttProveedor.Rows(0)("Domicilio"), "'", "''") & "',"
                    End If

                    If dttProveedor.Rows(0)("Poblacion") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(dttProveedor.Rows(0)("Poblacion"), "'", "''") & "',"
                    End If

                    If dttProveedor.Rows(0)("CodigoPostal") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(dttProveedor.Rows(0)("CodigoPostal"), "'", "''") & "',"
                    End If

                    If dttProveedor.Rows(0)("Provincia") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(dttProveedor.Rows(0)("Provincia"), "'", "''") & "',"
                    End If

                    If dttProveedor.Rows(0)("Pais") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(dttProveedor.Rows(0)("Pais"), "'", "''") & "',"
                    End If

                    If dttProveedor.Rows(0)("Cif") Is DBNull.Value Then
                        sSQL = sSQL & "null"
                    Else
                        sSQL = sSQL & "N'" & Replace(dttProveedor.Rows(0)("Cif"), "'", "''") & "'"
                    End If

                    'Identificamos el pedido de pedido
                    sSQL = sSQL & " FROM PedidosClientes WHERE Año=" & iAño & " AND Serie='" & Replace(sSerie, "'", "''") & "' AND Numero=" & iNumero
                    ' The SELECT filters on the same year, series and number as the header read at
                    ' the start.
                    ExecuteSQL(sSQL, False, True)

                    ' The counter is updated after the header insert, so when the insert throws
                    ' the counter stays unchanged and the same number is used on the next attempt.
                    sSQL = "UPDATE SeriesDocumentos SET UltimoPedidoProveedorAñoActual=" & iSerieNumero & " WHERE Serie='" & Replace(sSerie, "'", "''") & "'"
                    ExecuteSQL(sSQL, False, True)

                    ' Lines copy across with PrecioVenta as Precio and the whole Cantidad as
                    ' CantidadPteRecibir. The customer NumLinea is kept both as NumLinea and as
                    ' NumLineaPadre, so each supplier line points back to its customer line.
                    sSQL = "INSERT INTO DetallePedidosProveedor (Año,Serie,NumeroOrden,NumLinea,CodigoDeArticulo,"
                    sSQL = sSQL & "Descripcion,Cantidad,PorDescuento,Precio,TipoDeIva,PorIva,PorRecargoDeEquivalencia,Comentario ,ComentarioImpreso,"
                    sSQL = sSQL & "Precio1,Importe,Importe1,EstadoLin,CantidadPteRecibir,Almacen,Modelo,Color,Talla,TipoPromocion,"
                    sSQL = sSQL & "OrigenPromocion,CodigoParLotSerie,NumLineaPadre,FechaUltimaModificacion)"
                    sSQL = sSQL & " SELECT Año,Serie," & iSerieNumero & ",NumLinea,CodigoDeArticulo,Descripcion,Cantidad,PorDescuento,PrecioVenta,"
                    sSQL = sSQL & " TipoDeIva,PorIva,PorRecargoDeEquivalencia,Comentario ,ComentarioImpreso, Precio1, Importe, Importe1, EstadoLin,Cantidad,"
                    ' Style 103 reads the date as day/month/year, so Now.ToString must produce
                    ' that order under the running culture; the header insert above relies on the
                    ' same.
                    sSQL = sSQL & " Almacen,Modelo,Color,Talla,TipoPromocion, OrigenPromocion,CodigoParLotSerie,NumLinea,CONVERT(Datetime,'" & Now.ToString & "',103)"

                    'Identificamos el pedido de pedido
                    sSQL = sSQL & " FROM DetallePedidosCliente WHERE Año=" & iAño & " AND Serie='" & Replace(sSerie, "'", "''") & "' AND Numero=" & iNumero
                    ExecuteSQL(sSQL, False, True)

                    ' Failures while linking lines at head office are swallowed, so the order is
                    ' still voided locally and the function can still return True.
                    Try

                        Dim dttDetallePedidoProveedor As DataTable

                        'Obtenemos el detalle del pedido de proveedor generado
                        dttDetallePedidoProveedor = ExecuteSQL2DT("SELECT * FROM DetallePedidosProveedor WHERE Año=" & iAño & " AND Serie='" & Replace(sSerie, "'", "''") & "' AND NumeroOrden=" & iSerieNumero, False, True)

                        ' For each supplier line read back, head office's copy of the customer
                        ' order, numbered lNuevoNumero, has the line with the same NumLinea
                        ' pointed at this supplier order and at that line's Contador.
                        For iCont As Integer = 0 To dttDetallePedidoProveedor.Rows.Count - 1

                            'Actualizamos la linea del detalle del pedido de cliente con la linea del detalle del pedido de proveedor
                            sSQL = "UPDATE DetallePedidosCliente SET PedidoProveedorAño=" & iAño & ",PedidoProveedorSerie='" & Replace(sSerie, "'", "''") & "',"
                            sSQL = sSQL & " PedidoProveedorNumero = " & iSerieNumero & ", PedidoProveedorDetalle=" & dttDetallePedidoProveedor.Rows(iCont)("Contador")
                            'Identificamos el detalle del pedido de pedido
                            sSQL = sSQL & " WHERE Año=" & iAño & " AND Serie='" & Replace(sSerie, "'", "''") & "' AND Numero=" & lNuevoNumero & " AND NumLinea=" & dttDetallePedidoProveedor.Rows(iCont)("NumLinea")

                            ' Runs the UPDATE on the head-office database through the web service;
                            ' its result is not checked.
                            Aplicacion.WS.EjecutarQuery(Aplicacion.iOfficeClienteID, sSQL)

                        Next


                    Catch ex As Exception

                    End Try

                    'Borramos todas las lineas del pedido de cliente
                    sSQL = "DELETE FROM DetallePedidosCliente WHERE Año=" & iAño & " AND Serie='" & Replace(sSerie, "'", "''") & "' AND Numero=" & iNumero
                    ' Voiding deletes all customer detail first, so the placeholder inserted next
                    ' is the order's only line.
                    ExecuteSQL(sSQL, False, True)

                    'Creamos la primera línea marcándolo como anulado
                    sSQL = "INSERT INTO DetallePedidosCliente (Año,Serie,Numero,NumLinea,Descripcion,EstadoLin)"
                    sSQL = sSQL & " VALUES (" & iAño & ",'" & Replace(sSerie, "'", "''") & "'," & iNumero & ",1,'*** ANULADO ***','C')"
                    ExecuteSQL(sSQL, False, True)

                    'Marcamos el pedido de cliente como anulado
                    sSQL = "UPDATE PedidosClientes SET Estado='C' WHERE Año=" & iAño & " AND Serie='" & Replace(sSerie, "'", "''") & "' AND Numero=" & iNumero
                    ExecuteSQL(sSQL, False, True)

                Else
                    ' The web service's error text becomes sMsg, so the result is False whenever
                    ' that text is non-empty.
                    sMsg = sMsgError
                End If

            End If

        Catch ex As Exception
            ' sSQL holds the last statement built, which shows the step that failed; it is still
            ' empty if the failure came before any SQL was built.
            sMsg = ex.Message & " sSQL: " & sSQL
        End Try

        If sMsg = "" Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Sends one TPVCrmEstadistica row, found by Posicion, to head office. The text the web service
    ''' returns is the error message, and empty means success.
    ''' </summary>
    Public Shared Function GrabarTPVCrmEstadisticaCentral(ByVal lPosicion As Long, ByVal iTienda As Integer, ByRef sMsg As String) As Boolean

        Dim sResultado As String = ""
        Dim dttTPVCrmEstadistica As DataTable


        ' Unless data of all stores is sent, records of another store are skipped and the result
        ' just reflects the sMsg passed in, True when it is empty. The store's own number comes
        ' from the first row of Aplicacion.dttTienda.
        If Not Aplicacion.EnviarDatosDeTodasLasTiendas Then
            If iTienda <> Aplicacion.dttTienda.Rows(0)("NumeroDeTienda") Then
                Return sMsg = ""
            End If
        End If

        Try

            ' When no row matches, nothing is sent and sMsg is left as passed.
            dttTPVCrmEstadistica = ExecuteSQL2DT("SELECT * FROM TPVCrmEstadistica WHERE Posicion=" & lPosicion, False, True)

            If Not dttTPVCrmEstadistica Is Nothing AndAlso dttTPVCrmEstadistica.Rows.Count > 0 Then

                dttTPVCrmEstadistica.TableName = "TPVCrmEstadistica"

                dttTPVCrmEstadistica.ExtendedProperties("UTCDifference") = _
                    TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now).Ticks.ToString()

                sResultado = Aplicacion.WS.AltaModificacionTPVCrmEstadistica(Aplicacion.iOfficeClienteID, dttTPVCrmEstadistica)
                sMsg = sResultado

            End If

        Catch ex As Exception
            ' A SOAP exception means head office lacks this web method; it is logged and sMsg is
            ' cleared, so the caller treats the record as sent.
            If InStr(ex.Message, "Protocols.SoapException") > 0 Then
                EscribeLog(Now & "  Error enviando tabla: TPVCrmEstadistica -> Es necesario actualizar los WS de la central")
                sMsg = ""
            Else
                sMsg = ex.Message
            End If
        End Try


        Return sMsg = ""

    End Function

    ''' <summary>
    ''' Uploads one peripheral keyed by store, till and peripheral number, with the same store
    ''' filter and result rule as the CRM statistic upload. Here every exception is returned as an
    ''' error.
    ''' </summary>
    Public Shared Function GrabarTPVPerifericosCentral(ByVal iTienda As Integer, ByVal iCaja As Integer, ByVal iPeriferico As Integer, ByRef sMsg As String) As Boolean

        Dim sResultado As String = ""
        Dim dtt As DataTable

        If Not Aplicacion.EnviarDatosDeTodasLasTiendas Then
            If iTienda <> Aplicacion.dttTienda.Rows(0)("NumeroDeTienda") Then
                Return sMsg = ""
            End If
        End If

        Try

            Dim sSQL As String = "SELECT * FROM TPVPerifericos WHERE NumeroDeTienda=" & iTienda
            sSQL = sSQL & " AND NumeroDeCaja=" & iCaja
            sSQL = sSQL & " AND NumeroDePeriferico=" & iPeriferico
            dtt = ExecuteSQL2DT(sSQL, False, True)

            If Not dtt Is Nothing AndAlso dtt.Rows.Count > 0 Then

                dtt.TableName = "TPVPerifericos"

                dtt.ExtendedProperties("UTCDifference") = _
                    TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now).Ticks.ToString()

                sResultado = Aplicacion.WS.AltaModificacionTPVPerifericos(Aplicacion.iOfficeClienteID, dtt)

                sMsg = sResultado

            End If


        Catch ex As Exception
            sMsg = ex.Message
        End Try


        Return sMsg = ""

    End Function

    ''' <summary>
    ''' Downloads one peripheral from head office and inserts or updates it locally, using only the
    ''' first row returned. If the web service returns no DataSet, the Tables access throws and the
    ''' exception message becomes sMsg.
    ''' </summary>
    Public Shared Function GrabarTPVPerifericos(ByVal iTienda As Integer, ByVal iCaja As Integer, ByVal iPeriferico As Integer, ByRef sMsg As String) As Boolean

        Dim dttTPVPerifericos As DataTable
        Dim sMensajeError As String = ""
        Dim bGrabarCliente As Boolean = True
        Dim dttTPVPerifericosComprobar As DataTable
        Dim dttCaja As DataTable

        Try

            ' Copy gives a table detached from the DataSet the web service returned.
            dttTPVPerifericos = Aplicacion.WS.ObtenerTPVPerifericos(Aplicacion.iOfficeClienteID, iTienda, iCaja, iPeriferico, sMensajeError).Tables(0).Copy


            If Not dttTPVPerifericos Is Nothing AndAlso dttTPVPerifericos.Rows.Count > 0 Then

                Dim sSQL = "SELECT * FROM TPVPerifericos WHERE NumeroDeTienda=" & iTienda
                sSQL = sSQL & " AND NumeroDeCaja=" & iCaja
                sSQL = sSQL & " AND NumeroDePeriferico=" & iPeriferico

                dttTPVPerifericosComprobar = ExecuteSQL2DT(sSQL, False, True)


                With dttTPVPerifericos

                    'Comprobamos que exista el periférico
                    If dttTPVPerifericosComprobar Is Nothing OrElse dttTPVPerifericosComprobar.Rows.Count = 0 Then
                        'Comprobamos si existe la caja
                        dttCaja = ExecuteSQL2DT("SELECT * FROM Cajas WHERE NumeroDeTienda=" & _
                                                .Rows(0)("NumeroDeTienda") & " AND NumeroDeCaja=" & _
                                                .Rows(0)("NumeroDeCaja"), False, True)
                        ' A peripheral not yet stored locally is written only when its till exists
                        ' in Cajas for the store and till given by head office. Otherwise the
                        ' write is skipped, and with no error text set the call still returns
                        ' True.
                        If dttCaja Is Nothing OrElse dttCaja.Rows.Count = 0 Then
                            bGrabarCliente = False
                        End If
                    End If

                    If bGrabarCliente Then

                        Dim iNuevo As Integer

                        ' The flag is 1 (new) when no local row exists and 0 when one does; CBool
                        ' turns these into True and False for the first argument.
                        If Not dttTPVPerifericosComprobar Is Nothing AndAlso dttTPVPerifericosComprobar.Rows.Count <> 0 Then
                            iNuevo = 0
                        Else
                            iNuevo = 1
                        End If

                        AltaModificacionTPVPerifericos(CBool(iNuevo), _
                                          .Rows(0)("NumeroDeTienda"), _
                                          .Rows(0)("NumeroDeCaja"), _
                                          .Rows(0)("NumeroDePeriferico"), _
                                          .Rows(0)("NombrePeriferico"), _
                                          .Rows(0)("TipoPeriferico"), _
                                          .Rows(0)("TipoPuerto"), _
                                          .Rows(0)("NumeroDePuerto"), _
                                          .Rows(0)("NombreWin"), _
                                          .Rows(0)("Velocidad"), _
                                          .Rows(0)("Paridad"), _
                                          .Rows(0)("BitsDatos"), _
                                          .Rows(0)("BitsStop"), _
                                          .Rows(0)("FlowControl"), _
                                          .Rows(0)("Activo"), _
                                          .Rows(0)("IdCharset"), _
                                          .Rows(0)("IdCodigoDeControl"), _
                                          .Rows(0)("FechaUltimaModificacion"), _
                                          sMensajeError)


                    End If

                End With

                ' sMsg takes whatever error text sMensajeError holds at this point, and empty
                ' means success.
                sMsg = sMensajeError

            Else

                ' With no rows from head office, sMsg is only overwritten when error text was
                ' reported; otherwise the caller's value decides the result.
                If sMensajeError <> "" Then
                    sMsg = sMensajeError
                End If

            End If

        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return sMsg = ""

    End Function

    ''' <summary>
    ''' Uploads the configuration of one article, or of a family when bFamilia is set, for one
    ''' section.
    ''' </summary>
    Public Shared Function GrabarTpvArticulosConfiguracionEnCentral(ByVal sCodigo As String, ByVal bFamilia As Boolean, ByVal sSeccionId As String, ByRef sMsg As String) As Boolean

        Dim sResultado As String = ""
        Dim dttTpvArticulosConfiguracion As DataTable

        Try

            ' Pipes in the code are turned into slashes before the lookup, so code X|1 is looked
            ' up as X/1.
            sCodigo = Replace(sCodigo, "|", "/")
            ' EsFamilia is compared with 1 or 0; code and section go in as Unicode literals with
            ' quotes doubled.
            dttTpvArticulosConfiguracion = ExecuteSQL2DT("SELECT * FROM TpvArticulosConfiguracion WHERE CodigoDeArticulo=N'" & Replace(sCodigo, "'", "''") & "' AND EsFamilia=" & _
                                                             IIf(bFamilia, 1, 0) & _
                                                             " AND SeccionId=N'" & Replace(sSeccionId, "'", "''") & "'", False, True)

            If Not dttTpvArticulosConfiguracion Is Nothing AndAlso dttTpvArticulosConfiguracion.Rows.Count > 0 Then

                dttTpvArticulosConfiguracion.TableName = "TpvArticulosConfiguracion"

                dttTpvArticulosConfiguracion.ExtendedProperties("UTCDifference") = _
                            TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now).Ticks.ToString()

                ' As with the other uploads, the returned string is the error text, empty on
                ' success.
                sResultado = Aplicacion.WS.AltaModificacionTpvArticulosConfiguracion(Aplicacion.iOfficeClienteID, dttTpvArticulosConfiguracion)

                sMsg = sResultado

            End If

        Catch ex As Exception
            sMsg = ex.Message
        End Try


        Return sMsg = ""

    End Function

End Class
