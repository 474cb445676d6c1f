' Copies records from the local database to a central service reached through oweb, and in one
' case copies a record back from that service. Every function reports through a ByRef sMsg and
' returns True only when sMsg ends up empty, so a message returned by the service counts as a
' failure. GrabarPedidosPRTCentral sends a customer order first. On success it turns that order
' into a local supplier order, links the central order lines to the new supplier lines, and voids
' the local customer order. The TPV senders skip stores other than the local one unless
' EnviarDatosDeTodasLasTiendas is set. Each sent table is tagged with the local UTC offset in
' ticks.
Imports System.Net.Mail
Imports System.xml
Imports System.xml.XPath
Imports System.Xml.Serialization
Imports System.Security.cryptography
Imports System.Net.NetworkInformation

Partial Public Class CCServicio
    Inherits System.ServiceProcess.ServiceBase
#Region " Grabar"
    ''' <summary>
    ''' Sends one customer order (year, series, number) to the central service, then rebuilds it
    ''' locally as a supplier order. sMsg is assigned only on failure paths, so it must be empty on
    ''' entry or even a successful run returns False. If no header row matches, nothing is sent and
    ''' the result depends only on the incoming sMsg.
    ''' </summary>
    Private Shared Function GrabarPedidosPRTCentral(ByVal iAño As Integer, ByVal sSerie As String, ByVal iNumero As Integer, ByRef sMsg As String) As Boolean

        ' Passed to InsertPedidoCliente. It is later used as the customer order number in the
        ' SuPedido reference and in the line updates sent through oweb.EjecutarQuery, so it is
        ' expected to come back filled with the number used on the central side.
        Dim iNumeroPedidoCliente As Int64
        Dim dttPedido As DataTable
        Dim dttDetallePedido As DataTable
        Dim dttProveedor As DataTable
        Dim dttSerieProveedor As DataTable
        Dim iCodigoProveedor As Integer
        Dim iSecuencia As Integer
        Dim sError As String = ""
        Dim dstDatos As New DataSet()
        Dim Indice As Integer
        Dim dttPedidosProveedor As DataTable
        Dim sSql As String = ""
        Try
            ' The quotes are doubled once here, so every later query and the error text built from
            ' sSerie reuse the escaped value.
            sSerie = Replace(sSerie, "'", "''")
            dttPedido = Aplicacion.ExecuteSQL2DT("SELECT * FROM PedidosClientes WHERE Año=" & iAño & " AND Serie='" & sSerie & "' AND Numero=" & iNumero)
            If Not dttPedido Is Nothing AndAlso dttPedido.Rows.Count > 0 Then
                dttPedido.TableName = "CabeceraPedidos"
                dttDetallePedido = Aplicacion.ExecuteSQL2DT("SELECT * FROM DetallePedidosCliente WHERE Año=" & iAño & " AND Serie='" & sSerie & "' AND Numero=" & iNumero)
                dttDetallePedido.TableName = "DetallePedidos"
                dstDatos.Tables.Add(dttPedido)
                dstDatos.Tables.Add(dttDetallePedido)
                ' The offset is sent as ticks in text form. For example, UTC+1 is 3600 seconds ×
                ' 10,000,000, which gives "36000000000".
                dstDatos.ExtendedProperties("UTCDifference") = TimeZone.CurrentTimeZone.GetUtcOffset(Date.Now).Ticks.ToString
                ' The local supplier order and the voiding below run only after the central insert
                ' succeeds. Otherwise the service's sError becomes the result message.
                If oweb.InsertPedidoCliente(Aplicacion.IdClienteSydeRel, dstDatos, iNumeroPedidoCliente, sError, Nothing) Then

                    ' The CASE turns a NULL supplier link into 0, so the scalar is never DBNull
                    ' and assigns cleanly to an Integer.
                    iCodigoProveedor = Aplicacion.ExecuteScalar("SELECT CASE WHEN CodigoProveedorSegunCliente IS NULL THEN 0 ELSE CodigoProveedorSegunCliente END as Proveedor FROM Clientes WHERE CodigoDeCliente=" & dttPedido.Rows(0)("CodigoDeCliente"))
                    dttProveedor = Aplicacion.ExecuteSQL2DT("SELECT * FROM Proveedores WHERE CodigoDeProveedor=" & iCodigoProveedor)
                    ' Only a failing query lands here. It is reported as the series not existing
                    ' in the store, and the function stops before anything local has been written.
                    Try
                        sSql = "SELECT * FROM SeriesDocumentos WHERE Serie='" & sSerie & "'"
                        dttSerieProveedor = Aplicacion.ExecuteSQL2DT(sSql)
                    Catch ex As Exception
                        sMsg = "PedidosClientes: " & iNumero & "-" & sSerie & "/" & iAño & "  -> La serie " & sSerie & " no existe en la tienda"
                        Return False
                    End Try
                    ' The next supplier order number is the series' last one plus one, or 1 when
                    ' none is recorded. For example, a stored 41 gives 42. That value becomes
                    ' NumeroOrden for the header and the lines, and it is written back at the
                    ' UPDATE below.
                    If dttSerieProveedor.Rows(0).Item("UltimoPedidoProveedorAñoActual") Is DBNull.Value Then
                        iSecuencia = 1
                    Else
                        iSecuencia = dttSerieProveedor.Rows(0).Item("UltimoPedidoProveedorAñoActual") + 1
                    End If

                    ' INSERT ... SELECT copies the customer header columns one to one into the
                    ' supplier order. It substitutes the new NumeroOrden, the supplier code, a
                    ' SuPedido reference, the modification date and the supplier's address fields.
                    ' With iAño 7, series "X" and central number 730, SuPedido becomes '7-X/730'.
                    sSql = "INSERT INTO PedidosAProveedor (Año,Serie,NumeroOrden,CodigoDeProveedor,FechaDocumento,NombreEnvio,DomicilioEnvio,"
                    sSql = sSql & "PoblacionEnvio,CodigoPostalEnvio,CodigoDeAlmacen,FormaDePago,AgenciaDeTransporte,Portes,"
                    sSql = sSql & "ImportePortes,Descuento1,ImporteDto1,DescuentoPp,ImporteDtoPp,BaseImponible1,PorIva1,CuotaIva1,PorRecargo1,CuotaRecargo1,"
                    sSql = sSql & "BaseImponible2,PorIva2,CuotaIva2,PorRecargo2,CuotaRecargo2,BaseImponible3,PorIva3 ,CuotaIva3,PorRecargo3,CuotaRecargo3,"
                    sSql = sSql & "Total,Divisa,Divisa1,BaseImponible1a,CuotaIva1a,CuotaRecargo1a,BaseImponible2a,CuotaIva2a,CuotaRecargo2a,BaseImponible3a,"
                    sSql = sSql & "CuotaIva3a,CuotaRecargo3a,TotalA,ImportePortesA,ImporteDto1a,ImporteDtoPpa,FactorCambio,Observaciones,Estado,"
                    sSql = sSql & "SuPedido,EntregaACuenta,Pais,Provincia,PortesCalculados,Nombre,FechaValor,"
                    sSql = sSql & "Descuento2,ImporteDto2,FechaUltimaModificacion,DomicilioProveedor,PoblacionProveedor,"
                    sSql = sSql & "CodigoPostalProveedor,ProvinciaProveedor,PaisProveedor,CifProveedor)"
                    sSql = sSql & " SELECT Año,Serie," & iSecuencia & "," & iCodigoProveedor & ",FechaDocumento,NombreEnvio,DomicilioEnvio,PoblacionEnvio,CodigoPostalEnvio,"
                    sSql = sSql & " CodigoDeAlmacen, FormaDePago, AgenciaDeTransporte,Portes,ImportePortes,Descuento1,ImporteDto1,DescuentoPp,ImporteDtoPp,BaseImponible1,"
                    sSql = sSql & " PorIva1, CuotaIva1, PorRecargo1, CuotaRecargo1, BaseImponible2,PorIva2,CuotaIva2,PorRecargo2,CuotaRecargo2,BaseImponible3,PorIva3 ,"
                    sSql = sSql & " CuotaIva3, PorRecargo3, CuotaRecargo3, Total,Divisa,Divisa1,BaseImponible1a,CuotaIva1a,CuotaRecargo1a,BaseImponible2a,CuotaIva2a,"
                    sSql = sSql & " CuotaRecargo2a, BaseImponible3a,CuotaIva3a, CuotaRecargo3a, TotalA, ImportePortesA, ImporteDto1a, ImporteDtoPpa, FactorCambio, "
                    sSql = sSql & " Observaciones, Estado,'" & iAño & "-" & sSerie & "/" & iNumeroPedidoCliente & "',EntregaACuenta,Pais,Provincia,PortesCalculados,Nombre,"
                    ' Style 103 reads the text as day/month/year, so this relies on the process
                    ' culture formatting Now with the day first.
                    sSql = sSql & " FechaValor, Descuento2,ImporteDto2,CONVERT(Datetime,'" & Now.ToString & "',103),"
                    ' Each supplier field becomes SQL null when it is DBNull. Otherwise it becomes
                    ' a Unicode N'' literal with its quotes doubled. Every field but the last ends
                    ' with a comma, because Cif closes the column list.
                    If dttProveedor.Rows(0).Item("Domicilio") Is DBNull.Value Then
                        sSql = sSql & "null,"
                    Else
                        sSql = sSql & "N'" & Replace(dttProveedor.Rows(0).Item("Domicilio"), "'", "''") & "',"
                    End If
                    If dttProveedor.Rows(0).Item("Poblacion") Is DBNull.Value Then
                        sSql = sSql & "null,"
                    Else
                        sSql = sSql & "N'" & Replace(dttProveedor.Rows(0).Item("Poblacion"), "'", "''") & "',"
                    End If
                    If dttProveedor.Rows(0).Item("CodigoPostal") Is DBNull.Value Then
                        sSql = sSql & "null,"
                    Else
                        sSql = sSql & "N'" & Replace(dttProveedor.Rows(0).Item("CodigoPostal"), "'", "''") & "',"
                    End If
                    If dttProveedor.Rows(0).Item("Provincia") Is DBNull.Value Then
                        sSql = sSql & "null,"
                    Else
                        sSql = sSql & "N'" & Replace(dttProveedor.Rows(0).Item("Provincia"), "'", "''") & "',"
                    End If
                    If dttProveedor.Rows(0).Item("Pais") Is DBNull.Value Then
                        sSql = sSql & "null,"
                    Else
                        sSql = sSql & "N'" & Replace(dttProveedor.Rows(0).Item("Pais"), "'", "''") & "',"
                    End If
                    If dttProveedor.Rows(0).Item("Cif") Is DBNull.Value Then
                        sSql = sSql & "null"
                    Else
                        sSql = sSql & "N'" & Replace(dttProveedor.Rows(0).Item("Cif"), "'", "''") & "'"
                    End If
                    ' The WHERE clause matches the single source order, so exactly one header row
                    ' is inserted.
                    sSql = sSql & " FROM PedidosClientes WHERE Año=" & iAño & " AND Serie='" & sSerie & "' AND Numero=" & iNumero
                    Aplicacion.ExecuteSQL(sSql, 0)

                    ' The counter is saved only after the header insert has run. An exception in
                    ' the insert jumps to the Catch and leaves the counter unchanged.
                    sSql = "UPDATE SeriesDocumentos SET UltimoPedidoProveedorAñoActual=" & iSecuencia & " WHERE Serie='" & sSerie & "'"
                    Aplicacion.ExecuteSQL(sSql, 0)

                    ' The lines keep their NumLinea and share the new NumeroOrden. PrecioVenta
                    ' fills Precio, Cantidad also fills CantidadPteRecibir so the whole quantity
                    ' starts pending, and NumLinea is repeated as NumLineaPadre.
                    sSql = "INSERT INTO DetallePedidosProveedor (Año,Serie,NumeroOrden,NumLinea,CodigoDeArticulo,"
                    sSql = sSql & "Descripcion,Cantidad,PorDescuento,Precio,TipoDeIva,PorIva,PorRecargoDeEquivalencia,Comentario ,ComentarioImpreso,"
                    sSql = sSql & "Precio1,Importe,Importe1,EstadoLin,CantidadPteRecibir,Almacen,Modelo,Color,Talla,TipoPromocion,"
                    sSql = sSql & "OrigenPromocion,CodigoParLotSerie,NumLineaPadre,FechaUltimaModificacion)"
                    sSql = sSql & " SELECT Año,Serie," & iSecuencia & ",NumLinea,CodigoDeArticulo,Descripcion,Cantidad,PorDescuento,PrecioVenta,"
                    sSql = sSql & " TipoDeIva,PorIva,PorRecargoDeEquivalencia,Comentario ,ComentarioImpreso, Precio1, Importe, Importe1, EstadoLin,Cantidad,"
                    sSql = sSql & " Almacen,Modelo,Color,Talla,TipoPromocion, OrigenPromocion,CodigoParLotSerie,NumLinea,CONVERT(Datetime,'" & Now.ToString & "',103)"
                    sSql = sSql & " FROM DetallePedidosCliente WHERE Año=" & iAño & " AND Serie='" & sSerie & "' AND Numero=" & iNumero
                    Aplicacion.ExecuteSQL(sSql, 0)

                    ' Reads back the supplier lines just created to get each line's Contador. For
                    ' each one it sends an UPDATE through the service that points the central
                    ' customer line with the same NumLinea at this supplier line. Any error here
                    ' is swallowed, so the local voiding below still runs.
                    Try
                        dttPedidosProveedor = Aplicacion.ExecuteSQL2DT("SELECT * FROM DetallePedidosProveedor WHERE Año=" & iAño & " AND Serie='" & sSerie & "' AND NumeroOrden=" & iSecuencia)
                        For Indice = 0 To dttPedidosProveedor.Rows.Count - 1
                            sSql = "UPDATE DetallePedidosCliente SET PedidoProveedorAño=" & iAño & ",PedidoProveedorSerie='" & sSerie & "',"
                            sSql = sSql & " PedidoProveedorNumero = " & iSecuencia & ", PedidoProveedorDetalle=" & dttPedidosProveedor.Rows(Indice).Item("Contador")
                            sSql = sSql & " WHERE Año=" & iAño & " AND Serie='" & sSerie & "' AND Numero=" & iNumeroPedidoCliente & " AND NumLinea=" & dttPedidosProveedor.Rows(Indice).Item("NumLinea")
                            oweb.EjecutarQuery(Aplicacion.IdClienteSydeRel, sSql)
                        Next
                    Catch ex As Exception

                    End Try

                    ' Voiding the local customer order starts by removing all its lines. This
                    ' leaves the placeholder inserted next as the only line.
                    sSql = "DELETE FROM DetallePedidosCliente WHERE Año=" & iAño & " AND Serie='" & sSerie & "' AND Numero=" & iNumero
                    Aplicacion.ExecuteSQL(sSql, 0)

                    sSql = "INSERT INTO DetallePedidosCliente (Año,Serie,Numero,NumLinea,Descripcion,EstadoLin)"
                    sSql = sSql & " VALUES (" & iAño & ",'" & sSerie & "'," & iNumero & ",1,'*** ANULADO ***','C')"
                    Aplicacion.ExecuteSQL(sSql, 0)

                    sSql = "UPDATE PedidosClientes SET Estado='C' WHERE Año=" & iAño & " AND Serie='" & sSerie & "' AND Numero=" & iNumero
                    Aplicacion.ExecuteSQL(sSql, 0)

                Else
                    sMsg = sError
                End If
            End If
        Catch Exc As Exception
            ' The message includes the last statement built in sSql, which shows which step
            ' failed. It is empty when the failure came from the initial selects, because those do
            ' not use sSql.
            sMsg = Exc.Message & " sSQL: " & sSql
        End Try
        Return sMsg = ""
    End Function
    ''' <summary>
    ''' Sends one TPVCrmEstadistica row, chosen by Posicion, to the service. A Posicion with no row
    ''' sends nothing and returns the incoming state of sMsg.
    ''' </summary>
    Private Shared Function GrabarTPVCrmEstadisticaCentral(ByVal lPosicion As Long, ByVal iTienda As Integer, ByRef sMsg As String) As Boolean
        Dim dttDatos As DataTable
        Dim sProceso As String = ""
        If Not oAplicacion.EnviarDatosDeTodasLasTiendas Then
            ' Unless data for all stores is sent, a row for a store other than the one in the
            ' first row of dttTienda is skipped and reported as success when sMsg is empty.
            If iTienda <> dttTienda.Rows(0)("NumeroDeTienda") Then Return sMsg = ""
        End If

        Try
            dttDatos = Aplicacion.ExecuteSQL2DT("SELECT * FROM TPVCrmEstadistica WHERE Posicion=" & lPosicion)
            If Not dttDatos Is Nothing AndAlso dttDatos.Rows.Count > 0 Then
                dttDatos.TableName = "TPVCrmEstadistica"
                dttDatos.ExtendedProperties("UTCDifference") = TimeZone.CurrentTimeZone.GetUtcOffset(Date.Now).Ticks.ToString
                ' The service answers with a text. An empty answer means success, because it is
                ' copied straight into sMsg.
                sProceso = oweb.AltaModificacionTPVCrmEstadistica(Aplicacion.IdClienteSydeRel, dttDatos)
                sMsg = sProceso
            End If
        Catch Exc As Exception
            ' A SOAP exception is logged as the central side needing an update. sMsg is then
            ' cleared, so the call still returns True.
            If InStr(Exc.Message, "Protocols.SoapException") > 0 Then
                Aplicacion.EscribeLog(Now & "  " & "Error enviando tabla: " & "TPVCrmEstadistica" & " -> Es necesario actualizar los WS de la central")
                sMsg = ""
            Else
                sMsg = Exc.Message
            End If
        End Try

        Return sMsg = ""
    End Function
    Private Shared Function GrabarArticulosAlmacenCentral(ByVal sCodigoArticulo As String, ByVal iNumeroAlmacen As Integer, ByRef sMsg As String) As Boolean

    End Function
    ''' <summary>
    ''' Same pattern as the statistics sender, keyed by store, till and peripheral number. Here
    ''' every exception, SOAP or not, becomes the failure message.
    ''' </summary>
    Private Shared Function GrabarTPVPerifericosCentral(ByVal iTienda As Integer, ByVal iCaja As Integer, ByVal iPeriferico As Integer, ByRef sMsg As String) As Boolean
        Dim dttDatos As DataTable
        Dim sProceso As String = ""
        If Not oAplicacion.EnviarDatosDeTodasLasTiendas Then
            If iTienda <> dttTienda.Rows(0)("NumeroDeTienda") Then Return sMsg = ""
        End If

        Try
            dttDatos = Aplicacion.ExecuteSQL2DT("SELECT * FROM TPVPerifericos WHERE NumeroDeTienda=" & iTienda & " AND NumeroDeCaja=" & iCaja & " AND NumeroDePeriferico=" & iPeriferico)

            If Not dttDatos Is Nothing AndAlso dttDatos.Rows.Count > 0 Then
                dttDatos.TableName = "TPVPerifericos"
                dttDatos.ExtendedProperties("UTCDifference") = TimeZone.CurrentTimeZone.GetUtcOffset(Date.Now).Ticks.ToString
                sProceso = oweb.AltaModificacionTPVPerifericos(Aplicacion.IdClienteSydeRel, dttDatos)
                sMsg = sProceso
            End If
        Catch Exc As Exception
            sMsg = Exc.Message
        End Try

        Return sMsg = ""
    End Function

    ''' <summary>
    ''' Works in the reverse direction: it fetches one peripheral from the service and saves it
    ''' locally through Sincronizar. It inserts when the peripheral is absent locally and updates
    ''' when it is present.
    ''' </summary>
    Private Shared Function GrabarTPVPerifericos(ByVal iTienda As Integer, ByVal iCaja As Integer, ByVal iPeriferico As Integer, ByRef sMsg As String) As Boolean
        Dim sProceso As String = ""
        Dim bOk As Boolean = True
        Dim dttDatos As DataTable
        Dim dttExisteEnCentral, dttCaja As DataTable

        Try
            ' Copy gives a table independent of the DataSet returned by the service. If the
            ' service returns no rows, any message it left in sProceso becomes the result.
            dttDatos = oweb.ObtenerTPVPerifericos(Aplicacion.IdClienteSydeRel, iTienda, iCaja, iPeriferico, sProceso).Tables(0).Copy
            If Not dttDatos Is Nothing AndAlso dttDatos.Rows.Count > 0 Then

                dttExisteEnCentral = Aplicacion.ExecuteSQL2DT("SELECT * FROM TPVPerifericos WHERE NumeroDeTienda=" & iTienda & " AND NumeroDeCaja=" & iCaja & " AND NumeroDePeriferico=" & iPeriferico)
                With dttDatos
                    ' A peripheral that is new locally is saved only if its till already exists in
                    ' Cajas. Otherwise bOk stays False, nothing is written, and the result depends
                    ' only on the message from ObtenerTPVPerifericos.
                    If dttExisteEnCentral Is Nothing OrElse dttExisteEnCentral.Rows.Count = 0 Then
                        dttCaja = Aplicacion.ExecuteSQL2DT("SELECT * FROM Cajas WHERE NumeroDeTienda=" & .Rows(0).Item("NumeroDeTienda") & " AND NumeroDeCaja=" & .Rows(0).Item("NumeroDeCaja"))
                        If dttCaja Is Nothing OrElse dttCaja.Rows.Count = 0 Then
                            bOk = False
                        End If
                    End If

                    ' The first argument is True when no local row exists, which selects an insert
                    ' rather than an update. sProceso receives the outcome and is then copied into
                    ' sMsg.
                    If bOk Then Sincronizar.AltaModificacionTPVPerifericos((dttExisteEnCentral Is Nothing OrElse dttExisteEnCentral.Rows.Count = 0), .Rows(0).Item("NumeroDeTienda"), .Rows(0).Item("NumeroDeCaja"), .Rows(0).Item("NumeroDePeriferico"), .Rows(0).Item("NombrePeriferico"), _
                      .Rows(0).Item("TipoPeriferico"), .Rows(0).Item("TipoPuerto"), .Rows(0).Item("NumeroDePuerto"), .Rows(0).Item("NombreWin"), .Rows(0).Item("Velocidad"), _
                      .Rows(0).Item("Paridad"), .Rows(0).Item("BitsDatos"), .Rows(0).Item("BitsStop"), .Rows(0).Item("FlowControl"), .Rows(0).Item("Activo"), _
                      .Rows(0).Item("IdCharset"), .Rows(0).Item("IdCodigoDeControl"), .Rows(0).Item("FechaUltimaModificacion"), sProceso)
                End With

                sMsg = sProceso
            Else
                If sProceso <> "" Then sMsg = sProceso
            End If
        Catch Exc As Exception
            sMsg = Exc.Message
        End Try

        Return sMsg = ""
    End Function
    ''' <summary>
    ''' Sends the TpvArticulosConfiguracion row for one code, family flag and section to the
    ''' service. Unlike the TPV senders, it applies no store filter.
    ''' </summary>
    Private Shared Function GrabarTpvArticulosConfiguracionEnCentral(ByVal sCodigo As String, ByVal bFamilia As Boolean, ByVal sSeccionId As String, ByRef sMsg As String) As Boolean
        Dim dttDatos As DataTable
        Dim sProceso As String = ""
        Try
            ' A "|" in the incoming code stands for "/", so "AB|12" is looked up as "AB/12".
            sCodigo = Replace(sCodigo, "|", "/")
            dttDatos = Aplicacion.ExecuteSQL2DT("SELECT * FROM TpvArticulosConfiguracion WHERE CodigoDeArticulo=N'" & Replace(sCodigo, "'", "''") & "' AND EsFamilia=" & IIf(bFamilia, 1, 0) & " AND SeccionId=N'" & Replace(sSeccionId, "'", "''") & "'")
            If Not dttDatos Is Nothing AndAlso dttDatos.Rows.Count > 0 Then
                dttDatos.TableName = "TpvArticulosConfiguracion"
                dttDatos.ExtendedProperties("UTCDifference") = TimeZone.CurrentTimeZone.GetUtcOffset(Date.Now).Ticks.ToString
                sProceso = oweb.AltaModificacionTpvArticulosConfiguracion(Aplicacion.IdClienteSydeRel, dttDatos)
                sMsg = sProceso
            End If
        Catch Exc As Exception
            sMsg = Exc.Message
        End Try

        Return sMsg = ""
    End Function

#End Region

End Class
