' Pulls single records from the remote service in Aplicacion.WS and writes them into the local
' database, always for the client in Aplicacion.iOfficeClienteID. The records are till peripheral
' charsets, tills, store groups, rate types, rates, promotions and tiered promotion lines. Each
' function follows the same path: fetch a DataSet, copy its first table, look up the matching
' local row by key, then call the matching AltaModificacion routine with a flag that is True when
' no local row was found. Errors travel as text, and the Boolean result is whether sMsg ended up
' empty. GrabarTarifas and GrabarPromocionesEscalado first make sure the rows they depend on
' exist, by calling GrabarTipoTarifa or GrabarPromociones.
Imports CynoRex.Helpers.VGSQL
Imports CynoRex.Helpers
Imports System.Data.SqlClient
Imports System.ServiceProcess
Imports CynoRex.Helpers.Servicio
Imports TelviZa.Win.Controls
Imports System.Web.Services
Imports CynoRex.Helpers.Local
Imports CynoRex.Win.Helpers
Imports CynoRex.Helpers.Fichero

Partial Public Class ServicioComunicaciones

    'Grabar datos en la base de datos SQL Compact
    'Retorna False en caso de error
    'Retorna True en caso de que no haya error
    Public Shared Function GrabarTPVPerifericosCharset(ByVal iCharset As Integer, ByVal sEntrada As String, ByRef sMsg As String) As Boolean
        ' sConsulta starts empty, so any text in it after a call means the service or the write
        ' routine reported a problem.
        Dim dttTPVPerifericosCharset As DataTable, sConsulta As String = ""
        Dim iPendiente As Integer
        Dim dttTPVPerifericosCharsetLocal As DataTable

        Try
            ' The whole body is skipped when Aplicacion.blnSQLCompac is True; sMsg then keeps
            ' whatever the caller passed, so the result is True only if the caller passed an empty
            ' string.
            If Aplicacion.blnSQLCompac = False Then
                'Grabar TPVPerifericosCharset
                dttTPVPerifericosCharset = Aplicacion.WS.ObtenerTPVPerifericosCharset(Aplicacion.iOfficeClienteID, iCharset, sEntrada, sConsulta).Tables(0).Copy
                If dttTPVPerifericosCharset IsNot Nothing AndAlso dttTPVPerifericosCharset.Rows.Count > 0 Then
                    With dttTPVPerifericosCharset
                        ' Only the first row returned is used. The case- and accent-sensitive
                        ' collation keeps sequences that differ only in letter case as separate
                        ' rows, and doubling single quotes turns a value like a'b into the literal
                        ' N'a''b'.
                        dttTPVPerifericosCharsetLocal = ExecuteSQL2DT("SELECT * FROM TPVPerifericosCharset WHERE IdCharset=" & .Rows(0).Item("IdCharset") & " AND SecuenciaEntrada COLLATE Latin1_General_CS_AS=N'" & Replace(.Rows(0).Item("SecuenciaEntrada"), "'", "''") & "'", False, True)
                        ' iPendiente is 1 when no local row matches and 0 when one does; CBool
                        ' then turns 1 into True and 0 into False for the write call.
                        iPendiente = IIf(dttTPVPerifericosCharsetLocal IsNot Nothing AndAlso dttTPVPerifericosCharsetLocal.Rows.Count <> 0, 0, 1)
                        AltaModificacionTPVPerifericosCharset(CBool(iPendiente), .Rows(0).Item("IdCharset"), .Rows(0).Item("SecuenciaEntrada"), .Rows(0).Item("SecuenciaSalida"), .Rows(0).Item("Id"), .Rows(0).Item("FechaUltimaModificacion"), sConsulta)
                    End With
                    ' Whatever text sConsulta holds after the write becomes the message, so an
                    ' empty string here means success.
                    sMsg = sConsulta
                Else
                    ' An empty result from the service is not an error by itself; only a non-empty
                    ' sConsulta from the service marks a failure.
                    If sConsulta <> "" Then
                        sMsg = sConsulta
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any exception, for example when the returned DataSet has no table at index 0, is
            ' reported through sMsg instead of being rethrown.
            sMsg = ex.Message
        End Try

        ' Success is derived only from sMsg being empty, not from a separate flag.
        GrabarTPVPerifericosCharset = (sMsg = "")
    End Function

    'Grabar datos en la base de datos SQL Compact
    'Retorna False en caso de error
    'Retorna True en caso de que no haya error
    Public Shared Function GrabarCajas(ByVal iTienda As Integer, ByVal iCaja As Integer, ByRef sMsg As String) As Boolean
        Dim dttCajas As DataTable, sConsulta As String = ""
        Dim iPendiente As Integer
        Dim dttCajasLocal As DataTable

        Try
            ' The local lookup uses the NumeroDeTienda and NumeroDeCaja values read back from the
            ' returned row, not the iTienda and iCaja arguments.
            dttCajas = Aplicacion.WS.ObtenerCajas(Aplicacion.iOfficeClienteID, iTienda, iCaja, sConsulta).Tables(0).Copy
            If dttCajas IsNot Nothing AndAlso dttCajas.Rows.Count > 0 Then
                'Grabar el resto de campos
                With dttCajas
                    dttCajasLocal = ExecuteSQL2DT("SELECT * FROM Cajas WHERE NumeroDeTienda=" & .Rows(0).Item("NumeroDeTienda") & " AND NumeroDeCaja=" & .Rows(0).Item("NumeroDeCaja"), False, True)
                    iPendiente = IIf(dttCajasLocal IsNot Nothing AndAlso dttCajasLocal.Rows.Count <> 0, 0, 1)
                    ' Every column is passed by position from row 0, so the order here must match
                    ' the parameter order of AltaModificacionCajas.
                    AltaModificacionCajas(CBool(iPendiente), .Rows(0).Item("NumeroDeTienda"), .Rows(0).Item("NumeroDeCaja"), .Rows(0).Item("NombreCaja"), .Rows(0).Item("NumeroDeFacturaCliente"), .Rows(0).Item("NumeroDeTicketCliente"), .Rows(0).Item("ClienteHabitual"), .Rows(0).Item("VendedorHabitual"), .Rows(0).Item("VentasEnReposo"), .Rows(0).Item("ClaveBackoffice"), .Rows(0).Item("Perfil"), .Rows(0).Item("TipoTerminal"), .Rows(0).Item("IP"), .Rows(0).Item("IPFecha"), .Rows(0).Item("Pda"), .Rows(0).Item("SydeRelActiva"), .Rows(0).Item("IPServidor"), .Rows(0).Item("IDPinPad"), .Rows(0).Item("FechaUltimaModificacion"), .Rows(0).Item("RegistrarActividad"), sConsulta)
                End With

                sMsg = sConsulta
            Else
                If sConsulta <> "" Then
                    sMsg = sConsulta
                End If
            End If
        Catch ex As Exception
            sMsg = ex.Message
        End Try

        GrabarCajas = (sMsg = "")
    End Function

    'Grabar datos en la base de datos SQL Compact
    'Retorna False en caso de error
    'Retorna True en caso de que no haya error
    Public Shared Function GrabarTiendasGrupo(ByVal iTiendaMaster As Integer, ByVal iTienda As Integer, ByRef sMsg As String) As Boolean
        Dim dttTiendasGrupo As DataTable, sConsulta As String = ""
        Dim iPendiente As Integer
        Dim dttTiendasGrupoLocal As DataTable

        Try
            dttTiendasGrupo = Aplicacion.WS.ObtenerTiendasGrupo(Aplicacion.iOfficeClienteID, iTiendaMaster, iTienda, sConsulta).Tables(0).Copy
            If dttTiendasGrupo IsNot Nothing AndAlso dttTiendasGrupo.Rows.Count > 0 Then
                'Grabar el resto de campos
                With dttTiendasGrupo
                    ' A store group row is identified by the pair TiendaMaster plus Tienda, so the
                    ' same Tienda under another master is a different row.
                    dttTiendasGrupoLocal = ExecuteSQL2DT("SELECT * FROM TiendasGrupo WHERE TiendaMaster=" & .Rows(0).Item("TiendaMaster") & " AND Tienda=" & .Rows(0).Item("Tienda"), False, True)
                    iPendiente = IIf(dttTiendasGrupoLocal IsNot Nothing AndAlso dttTiendasGrupoLocal.Rows.Count <> 0, 0, 1)
                    AltaModificacionTiendasGrupo(CBool(iPendiente), .Rows(0).Item("TiendaMaster"), .Rows(0).Item("Tienda"), .Rows(0).Item("Pertenece"), .Rows(0).Item("FechaUltimaModificacion"), sConsulta)
                End With
                sMsg = sConsulta
            Else
                If sConsulta <> "" Then
                    sMsg = sConsulta
                End If
            End If
        Catch ex As Exception
            sMsg = ex.Message
        End Try

        GrabarTiendasGrupo = (sMsg = "")
    End Function

    'Grabar datos en la base de datos SQL Compact
    'Retorna False en caso de error
    'Retorna True en caso de que no haya error
    Public Shared Function GrabarTipoTarifa(ByVal sCodigo As String, ByRef sMsg As String) As Boolean
        Dim dttTiposTarifa As DataTable, sConsulta As String = ""
        Dim iPendiente As Integer
        Dim dttTiposTarifaLocal As DataTable

        Try
            dttTiposTarifa = Aplicacion.WS.ObtenerTipoTarifa(Aplicacion.iOfficeClienteID, sCodigo, sConsulta).Tables(0).Copy
            If dttTiposTarifa IsNot Nothing AndAlso dttTiposTarifa.Rows.Count > 0 Then
                'Grabar el resto de campos
                With dttTiposTarifa
                    ' Rate types are keyed by Tarifa alone; the N prefix makes the literal a
                    ' Unicode string.
                    dttTiposTarifaLocal = ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa=N'" & Replace(.Rows(0).Item("Tarifa"), "'", "''") & "'", False, True)
                    iPendiente = IIf(dttTiposTarifaLocal IsNot Nothing AndAlso dttTiposTarifaLocal.Rows.Count <> 0, 0, 1)
                    AltaModificacionTiposTarifa(CBool(iPendiente), .Rows(0).Item("Tarifa"), .Rows(0).Item("Comentario"), .Rows(0).Item("Divisa"), .Rows(0).Item("FechaInicio"), .Rows(0).Item("FechaFin"), .Rows(0).Item("EsEspecial"), .Rows(0).Item("IvaIncluido"), .Rows(0).Item("AplicarPromocion"), .Rows(0).Item("TarifaBase"), .Rows(0).Item("Neto"), sConsulta)
                End With
                sMsg = sConsulta
            Else
                If sConsulta <> "" Then
                    sMsg = sConsulta
                End If
            End If
        Catch ex As Exception
            sMsg = ex.Message
        End Try

        GrabarTipoTarifa = (sMsg = "")
    End Function

    'Grabar datos en la base de datos SQL Compact
    'Retorna False en caso de error
    'Retorna True en caso de que no haya error
    Public Shared Function GrabarTarifas(ByVal sTarifa As String, ByVal sArticulo As String, ByRef sMsg As String, ByRef iContadorCambiosDePrecios As Integer, _
                                         ByRef sFechaDesdeCambiosDePrecios As String, ByRef sFechaHastaCambiosDePrecios As String) As Boolean
        ' dttTarifasOLD holds the local row as it was before the write, and is read again after
        ' the Try to detect price changes.
        Dim dttTarifas As DataTable, sConsulta As String = "", dttTarifasOLD As DataTable
        Dim iPendiente As Integer
        Dim dttTarifasLocal As DataTable
        ' bOK starts True, so a rate that already exists locally goes straight to the write;
        ' bTarifaNueva stays False unless the write branch runs.
        Dim bTarifaNueva As Boolean, bOK As Boolean = True

        Try
            ' Pipe characters in the article code become slashes, for example A|B becomes A/B. The
            ' converted code is also what GrabarArticulos receives below.
            sArticulo = Replace(sArticulo, "|", "/")
            dttTarifas = Aplicacion.WS.ObtenerTarifa(Aplicacion.iOfficeClienteID, sTarifa, sArticulo, sConsulta).Tables(0).Copy
            If dttTarifas IsNot Nothing AndAlso dttTarifas.Rows.Count > 0 Then
                With dttTarifas
                    'Grabar el resto de campos
                    'Grabar Precios de tarifas
                    'Comprobamos si existe el Articulo en nuestra tabla Articulos
                    dttTarifasOLD = ExecuteSQL2DT("SELECT * FROM Tarifas WHERE Tarifa=N'" & Replace(.Rows(0).Item("Tarifa"), "'", "''") & "' AND CodigoDeArticulo=N'" & Replace(.Rows(0).Item("CodigoDeArticulo"), "'", "''") & "'", False, True)
                    ' The prerequisite checks run only for a rate not yet stored locally; existing
                    ' rates skip them.
                    If dttTarifasOLD Is Nothing OrElse dttTarifasOLD.Rows.Count = 0 Then
                        'Es un articulo nuevo que aun no existe en nuestra BD. 
                        'Comprobamos si existe primero
                        bOK = ComprobarArticuloExiste(.Rows(0).Item("CodigoDeArticulo"))
                        ' Setting sConsulta makes the failure visible, because sMsg is copied from
                        ' sConsulta after the With block.
                        If Not bOK Then
                            sConsulta = "Error grabando tarifas, artículo " & .Rows(0).Item("CodigoDeArticulo") & " no encontrado"
                        End If
                        If bOK Then
                            'Comprobamos si existe TiposDeTarifas
                            dttTarifasLocal = ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa=N'" & Replace(sTarifa, "'", "''") & "'", False, True)
                            If dttTarifasLocal Is Nothing OrElse dttTarifasLocal.Rows.Count = 0 Then
                                ' GrabarTipoTarifa writes its own error into sMsg. That text only
                                ' prefixes the failure message below, since sMsg is overwritten
                                ' from sConsulta afterwards.
                                GrabarTipoTarifa(sTarifa, sMsg)
                            End If
                            ' The table is read again to confirm the rate type row now exists,
                            ' instead of relying on the return value of GrabarTipoTarifa.
                            dttTarifasLocal = ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa=N'" & Replace(sTarifa, "'", "''") & "'", False, True)
                            If dttTarifasLocal Is Nothing OrElse dttTarifasLocal.Rows.Count = 0 Then
                                'Podria estar en estado no activado. 
                                sConsulta = sMsg & "   No se ha podido dar de alta el TipoDeTarifa: " & sTarifa
                                bOK = False
                            End If
                        End If
                    End If

                    If bOK Then
                        'Comrpobamos si el Articulo existe y este solo se actualiza
                        'de lo contrario lo damos de alta                                        
                        iPendiente = IIf(dttTarifasOLD IsNot Nothing AndAlso dttTarifasOLD.Rows.Count <> 0, 0, 1)
                        ' The Integer is converted to Boolean, so 1, meaning no local row was
                        ' found, marks the rate as new.
                        bTarifaNueva = iPendiente
                        AltaModificacionTarifas(CBool(iPendiente), .Rows(0).Item("Tarifa"), .Rows(0).Item("CodigoDeArticulo"), .Rows(0).Item("Precio"), .Rows(0).Item("Modelo"), .Rows(0).Item("Color"), .Rows(0).Item("Talla"), .Rows(0).Item("Margen"), .Rows(0).Item("Redondeo"), .Rows(0).Item("PorDescuento"), .Rows(0).Item("FechaUltimaModificacionPrecio"), .Rows(0).Item("FechaAviso"), .Rows(0).Item("PrecioAnterior"), .Rows(0).Item("Precio2"), .Rows(0).Item("FechaActivacionPrecio2"), sConsulta)
                    End If
                End With
                sMsg = sConsulta
                ' The article is refreshed only after a successful rate write.
                If bOK AndAlso sMsg = "" Then
                    'Obtener sMsg para comprobar si es la Tarifa Media o Standard y avisar al Backoffice 
                    If Not (Aplicacion.dttTienda.Rows(0).Item("PrecioCosteMedio") IsNot DBNull.Value AndAlso sTarifa = Aplicacion.dttTienda.Rows(0).Item("PrecioCosteMedio")) Then
                        If Not (Aplicacion.dttTienda.Rows(0).Item("PrecioCosteStandard") IsNot DBNull.Value AndAlso sTarifa = Aplicacion.dttTienda.Rows(0).Item("PrecioCosteStandard")) Then
                            If Not (Aplicacion.dttTienda.Rows(0).Item("PrecioCosteReal") IsNot DBNull.Value AndAlso sTarifa = Aplicacion.dttTienda.Rows(0).Item("PrecioCosteReal")) Then
                                Exit Try
                            End If
                        End If
                    End If

                    'Hay que solicitar el articulo. Debe haberse actualizado su coste medio o standard               
                    GrabarArticulos(sArticulo, sConsulta)

                    ' The article refresh's message replaces sMsg, so a failed refresh makes the
                    ' call return False even though the rate was already written.
                    sMsg = sConsulta
                End If
            Else
                If sConsulta <> "" Then
                    sMsg = sConsulta
                End If
            End If
        Catch ex As Exception
            sMsg = ex.Message
        End Try

        ' Price changes are counted only for rates that already existed locally and only when
        ' everything succeeded.
        If sMsg = "" AndAlso Not bTarifaNueva Then
            If dttTarifasOLD IsNot Nothing AndAlso dttTarifasOLD.Rows.Count > 0 Then
                ' The test uses the snapshot taken before the write. Precio 12.50 with
                ' PrecioAnterior 10 counts one change; PrecioAnterior 0, null, or equal to Precio
                ' counts none.
                If dttTarifasOLD.Rows(0).Item("PrecioAnterior") IsNot DBNull.Value AndAlso dttTarifasOLD.Rows(0).Item("PrecioAnterior") <> 0 Then
                    If dttTarifasOLD.Rows(0).Item("Precio") IsNot DBNull.Value AndAlso dttTarifasOLD.Rows(0).Item("Precio") <> dttTarifasOLD.Rows(0).Item("PrecioAnterior") Then
                        iContadorCambiosDePrecios += 1
                        ' dttTarifasOLD is reused to hold FechaUltimaModificacion as it stands
                        ' after the write.
                        dttTarifasOLD = ExecuteSQL2DT("SELECT FechaUltimaModificacion FROM Tarifas WHERE Tarifa=N'" & Replace(dttTarifasOLD.Rows(0).Item("Tarifa"), "'", "''") & "' AND CodigoDeArticulo=N'" & Replace(dttTarifasOLD.Rows(0).Item("CodigoDeArticulo"), "'", "''") & "'", False, True)
                        ' Across repeated calls with the same ByRef variables, the Desde date
                        ' keeps the first change and the Hasta date the latest. Changes at T1, T2
                        ' and T3 leave Desde=T1 and Hasta=T3.
                        If sFechaDesdeCambiosDePrecios = "" Then
                            sFechaDesdeCambiosDePrecios = dttTarifasOLD.Rows(0).Item("FechaUltimaModificacion")
                        End If
                        sFechaHastaCambiosDePrecios = dttTarifasOLD.Rows(0).Item("FechaUltimaModificacion")
                    End If
                End If
            End If
        End If

        ' A rate that could not be written because its article or rate type was missing returns
        ' False with the explanatory text in sMsg.
        GrabarTarifas = (sMsg = "")
    End Function

    'Grabar datos en la base de datos SQL Compact
    'Retorna False en caso de error
    'Retorna True en caso de que no haya error
    Public Shared Function GrabarPromociones(ByVal sCodigo As String, ByRef sMsg As String) As Boolean
        Dim dttPromociones As DataTable, sConsulta As String = ""
        Dim iPendiente As Integer
        Dim dttPromocionesLocal As DataTable

        Try
            dttPromociones = Aplicacion.WS.ObtenerPromocion(Aplicacion.iOfficeClienteID, sCodigo, sConsulta).Tables(0).Copy
            If dttPromociones IsNot Nothing AndAlso dttPromociones.Rows.Count > 0 Then
                'Grabar el resto de campos
                With dttPromociones
                    ' Promotions are keyed by CodigoPromocion, and quotes are doubled the same way
                    ' as in the other lookups.
                    dttPromocionesLocal = ExecuteSQL2DT("SELECT * FROM Promociones WHERE CodigoPromocion='" & Replace(.Rows(0).Item("CodigoPromocion"), "'", "''") & "'", False, True)
                    ' As in the other functions, 1 means no local promotion was found and becomes
                    ' True for the write call.
                    iPendiente = IIf(dttPromocionesLocal IsNot Nothing AndAlso dttPromocionesLocal.Rows.Count <> 0, 0, 1)
                    AltaModificacionPromociones(CBool(iPendiente), .Rows(0).Item("CodigoPromocion"), .Rows(0).Item("TipoPromocion"), .Rows(0).Item("Comentario"), .Rows(0).Item("FechaInicio"), .Rows(0).Item("FechaFin"), .Rows(0).Item("Activa"), .Rows(0).Item("Finalizada"), .Rows(0).Item("EliminarAlFinalizar"), .Rows(0).Item("EsDeCompras"), .Rows(0).Item("CodigoDeProveedor"), .Rows(0).Item("Modificada"), .Rows(0).Item("DestacarEnTpv"), sConsulta)
                End With
                sMsg = sConsulta
            Else
                If sConsulta <> "" Then
                    sMsg = sConsulta
                End If
            End If
        Catch ex As Exception
            sMsg = ex.Message
        End Try

        GrabarPromociones = (sMsg = "")
    End Function

    'Grabar datos en la base de datos SQL Compact
    'Retorna False en caso de error
    'Retorna True en caso de que no haya error
    Public Shared Function GrabarPromocionesEscalado(ByVal sCodigo As String, ByRef sMsg As String) As Boolean
        Dim dttPromocionesEscalado As DataTable, sConsulta As String = ""
        Dim iPendiente As Integer
        Dim dttPromocionesEscaladoLocal As DataTable
        Dim dttPromocionesLocal As DataTable
        Try
            dttPromocionesEscalado = Aplicacion.WS.ObtenerPromocionEscalado(Aplicacion.iOfficeClienteID, sCodigo, sConsulta).Tables(0).Copy
            If dttPromocionesEscalado IsNot Nothing AndAlso dttPromocionesEscalado.Rows.Count > 0 Then
                'Grabar el resto de campos
                With dttPromocionesEscalado
                    ' Tier lines are matched locally by IdPromo, not by CodigoPromocion.
                    dttPromocionesEscaladoLocal = ExecuteSQL2DT("SELECT * FROM PromocionesEscalado WHERE IdPromo='" & Replace(.Rows(0).Item("IdPromo"), "'", "''") & "'", False, True)
                    ' The parent promotion is checked only when the tier line is new locally; an
                    ' existing line is updated without that check.
                    If dttPromocionesEscaladoLocal Is Nothing OrElse dttPromocionesEscaladoLocal.Rows.Count = 0 Then
                        dttPromocionesLocal = ExecuteSQL2DT("SELECT * FROM Promociones WHERE CodigoPromocion='" & Replace(.Rows(0).Item("CodigoPromocion"), "'", "''") & "'", False, True)
                        If dttPromocionesLocal Is Nothing OrElse dttPromocionesLocal.Rows.Count = 0 Then
                            'No podemos grabar el detalle de la promo porque no existe la promo
                            'Llamamos a tarea que graba promo
                            If Not GrabarPromociones(.Rows(0).Item("CodigoPromocion"), sConsulta) Then
                                ' If the parent promotion cannot be fetched, the function returns
                                ' False at once with that message, and no tier line is written.
                                sMsg = sConsulta
                                Return False
                            End If
                        End If
                    End If
                    ' The flag comes from the tier-line lookup, not from the parent promotion
                    ' lookup, so a freshly created parent does not change it.
                    iPendiente = IIf(dttPromocionesEscaladoLocal IsNot Nothing AndAlso dttPromocionesEscaladoLocal.Rows.Count <> 0, 0, 1)
                    AltaModificacionPromocionesEscalado(CBool(iPendiente), .Rows(0).Item("CodigoPromocion"), .Rows(0).Item("Familia"), .Rows(0).Item("Subfamilia"), .Rows(0).Item("Fabricante"), .Rows(0).Item("Marca"), .Rows(0).Item("Temporada"), .Rows(0).Item("CodigoDeArticulo"), .Rows(0).Item("DesdeCantidad"), .Rows(0).Item("DesdeImporteVenta"), .Rows(0).Item("CodigoDeArticuloRegalo"), .Rows(0).Item("CantidadRegalo"), .Rows(0).Item("PrecioNeto"), .Rows(0).Item("IvaIncluidoEnPrecioNeto"), .Rows(0).Item("PorDto"), .Rows(0).Item("DtoLinealPrecio"), .Rows(0).Item("Tienda"), .Rows(0).Item("Modelo"), .Rows(0).Item("Id"), .Rows(0).Item("FechaAviso"), .Rows(0).Item("IdPromo"), sConsulta)
                End With
                ' When the parent had to be fetched first, its success left sConsulta empty, so
                ' only the tier-line write decides this message.
                sMsg = sConsulta
            Else
                If sConsulta <> "" Then
                    sMsg = sConsulta
                End If
            End If
        Catch ex As Exception
            sMsg = ex.Message
        End Try

        GrabarPromocionesEscalado = (sMsg = "")
    End Function

End Class
