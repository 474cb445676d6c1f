' Synchronizes single records between the local point-of-sale database and a central server
' reached through Aplicacion.WS. The functions ending in Central read matching local rows with
' VGSQL.ExecuteSQL2DT, tag the DataTable with its table name and the local UTC offset, and push it
' to the matching AltaModificacion or Alta web method. The other three pull a record from the web
' service and apply its first row locally through an AltaModificacion method of the same class,
' passing whether a local row already exists. Every function reports through the ByRef sMsg and
' returns True only when sMsg is empty at the end. sMsg is overwritten only when rows are found,
' the service reports an error, or an exception is caught, so otherwise the caller's incoming
' value decides the result.
Imports CynoRex.Win.Helpers
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports cgActiveXAPI

Imports CynoRex.Web

Imports System.Runtime.InteropServices
Imports CynoRex.TPV.Net.Helpers


Partial Public Class ServicioComunicaciones


    ''' <summary>
    ''' Pushes the alternative task row for one store, till and menu id to the central server. When
    ''' data is not sent for every store, only the store in the first row of Aplicacion.dttTienda is
    ''' processed, and any other store is skipped.
    ''' </summary>
    Public Shared Function GrabarTpvTareasAlternativosEnCentral(ByVal iTienda As Integer, ByVal iCaja As Integer, ByVal sTarea As String, ByRef sMsg As String) As Boolean

        Dim dttTablaDelWebService As DataTable
        Dim sError As String = ""

        If Not Aplicacion.EnviarDatosDeTodasLasTiendas Then
            ' This returns the comparison sMsg = "" without assigning sMsg, so the result is True
            ' only if the caller passed an empty sMsg, and sMsg is left as it was.
            If iTienda <> Aplicacion.dttTienda.Rows(0).Item("NumeroDeTienda") Then Return sMsg = ""
        End If

        Try

            ' Single quotes in the menu id are doubled so the value stays inside its SQL literal;
            ' the store and till numbers are integers and are concatenated directly.
            dttTablaDelWebService = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVTareasAlternativos WHERE NumeroDeTienda=" & iTienda & " AND NumeroDeCaja=" & iCaja & " AND IdMenu='" & Replace(sTarea, "'", "''") & "'", False, True)
            ' With no local row, nothing is sent and sMsg keeps its incoming value.
            If Not dttTablaDelWebService Is Nothing AndAlso dttTablaDelWebService.Rows.Count > 0 Then

                dttTablaDelWebService.TableName = "TPVTareasAlternativos"
                ' UTCDifference carries the local offset from UTC in ticks as text. For example, a
                ' zone one hour ahead gives 36000000000 (10,000,000 ticks per second times 3600),
                ' and zones behind UTC give a negative value.
                dttTablaDelWebService.ExtendedProperties("UTCDifference") = System.TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now).Ticks.ToString
                ' The web method returns an error text that is empty on success, and that text
                ' becomes the function result through sMsg.
                sError = Aplicacion.WS.AltaModificacionTpvTareasAlternativos(Aplicacion.iOfficeClienteID, dttTablaDelWebService)
                sMsg = sError

            End If

        Catch ex As Exception
            ' Any failure in the query or the web call is reported as the exception message and
            ' makes the function return False.
            sMsg = ex.Message
        End Try

        Return (sMsg = "")

    End Function

    ''' <summary>
    ''' Pulls the alternative task for one store, till and menu id from the central server and
    ''' writes it to the local table, with the same store filter as the push above.
    ''' </summary>
    Public Shared Function GrabarTpvTareasAlternativos(ByVal iTienda As Integer, ByVal iCaja As Integer, ByVal sTarea As String, ByRef sMsg As String) As Boolean

        Dim dttTablaDelWebService As DataTable
        Dim sError As String = ""
        Dim dttTablaLocal As DataTable

        If Not Aplicacion.EnviarDatosDeTodasLasTiendas Then
            If iTienda <> Aplicacion.dttTienda.Rows(0).Item("NumeroDeTienda") Then Return sMsg = ""
        End If

        Try

            ' Copying Tables(0) gives a table that belongs to no DataSet. If the call returns no
            ' DataSet, the resulting exception is handled by the Catch below.
            dttTablaDelWebService = Aplicacion.WS.ObtenerTpvTareasAlternativos(Aplicacion.iOfficeClienteID, iTienda, iCaja, sTarea, sError).Tables(0).Copy
            If Not dttTablaDelWebService Is Nothing AndAlso dttTablaDelWebService.Rows.Count > 0 Then

                ' This local lookup only tells the write below whether a matching row already
                ' exists; its contents are not otherwise used.
                dttTablaLocal = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVTareasAlternativos WHERE NumeroDeTienda=" & iTienda & " AND NumeroDeCaja=" & iCaja & " AND IdMenu='" & Replace(sTarea, "'", "''") & "'", False, True)
                With dttTablaDelWebService
                    ' The first argument is True when the local query returned Nothing or no rows.
                    ' Only row 0 of the downloaded table is applied, so any further rows are
                    ' ignored.
                    AltaModificacionTpvTareasAlternativos(dttTablaLocal Is Nothing OrElse dttTablaLocal.Rows.Count = 0, _
                                                           .Rows(0)("NumeroDeTienda"), _
                                                           .Rows(0)("NumeroDeCaja"), _
                                                           .Rows(0)("IdMenu"), _
                                                           .Rows(0)("Accion"), _
                                                           .Rows(0)("Tecla"), _
                                                           .Rows(0)("Posicion"), _
                                                           .Rows(0)("DeSector"), _
                                                           .Rows(0)("Color"), _
                                                           .Rows(0)("Imagen"), _
                                                           .Rows(0)("VisibleEnMenu"), _
                                                           .Rows(0)("VisibleEnBarraAcciones"), _
                                                           .Rows(0)("Fuente"), _
                                                           .Rows(0)("Literal"), _
                                                           .Rows(0)("FechaUltimaModificacion"), _
                                                           sError)
                End With
                ' sError now holds the result of the local write, replacing any message left by
                ' the download.
                sMsg = sError

            Else
                ' When the service returns no rows, sMsg changes only if the service set an error,
                ' so an empty result with no error leaves sMsg as it was passed in.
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
    ''' Pushes one table row, identified by table, store, till and room, to the central server, with
    ''' the same store filter as the other push functions.
    ''' </summary>
    Public Shared Function GrabarMesasCentral(ByVal sMesa As String, ByVal iTienda As Integer, ByVal iCaja As Integer, ByVal sSalon As String, ByRef sMsg As String) As Boolean

        Dim dttTablaDelWebService As DataTable
        Dim sError As String = ""

        If Not Aplicacion.EnviarDatosDeTodasLasTiendas Then
            If iTienda <> Aplicacion.dttTienda.Rows(0).Item("NumeroDeTienda") Then Return sMsg = ""
        End If

        Try

            ' Mesa and Salon are escaped by doubling quotes, and Salon is compared against a
            ' Unicode (N-prefixed) literal.
            dttTablaDelWebService = VGSQL.ExecuteSQL2DT("SELECT * FROM Mesas WHERE Mesa='" & Replace(sMesa, "'", "''") & "' AND NumeroDeTienda=" & iTienda & " AND Caja=" & iCaja & " AND Salon=N'" & Replace(sSalon, "'", "''") & "'", False, True)
            If Not dttTablaDelWebService Is Nothing AndAlso dttTablaDelWebService.Rows.Count > 0 Then

                dttTablaDelWebService.TableName = "Mesas"
                dttTablaDelWebService.ExtendedProperties("UTCDifference") = System.TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now).Ticks.ToString
                sError = Aplicacion.WS.AltaModificacionMesas(Aplicacion.iOfficeClienteID, dttTablaDelWebService)
                sMsg = sError

            End If

        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return (sMsg = "")

    End Function

    ''' <summary>
    ''' Pulls one table record from the central server into the local Mesas table. No store filter
    ''' is applied here, so a record for any store is written locally.
    ''' </summary>
    Public Shared Function GrabarMesas(ByVal sMesa As String, ByVal iTienda As Integer, ByVal iCaja As Integer, ByVal sSalon As String, ByRef sMsg As String) As Boolean

        Dim dttTablaDelWebService As DataTable
        Dim sError As String = ""
        Dim dttTablaLocal As DataTable

        Try

            ' The web call takes the same four keys as the local lookup below, so both describe
            ' the same table.
            dttTablaDelWebService = Aplicacion.WS.ObtenerMesas(Aplicacion.iOfficeClienteID, sMesa, iTienda, iCaja, sSalon, sError).Tables(0).Copy
            If Not dttTablaDelWebService Is Nothing AndAlso dttTablaDelWebService.Rows.Count > 0 Then

                dttTablaLocal = VGSQL.ExecuteSQL2DT("SELECT * FROM Mesas WHERE Mesa='" & Replace(sMesa, "'", "''") & "' AND NumeroDeTienda=" & iTienda & " AND Caja=" & iCaja & " AND Salon='" & Replace(sSalon, "'", "''") & "'", False, True)
                With dttTablaDelWebService
                    ' As with the task download, only row 0 is applied, and the first argument
                    ' reports a missing local row.
                    AltaModificacionMesas(dttTablaLocal Is Nothing OrElse dttTablaLocal.Rows.Count = 0, _
                                                           .Rows(0)("Mesa"), _
                                                           .Rows(0)("NumeroDeTienda"), _
                                                           .Rows(0)("Caja"), _
                                                           .Rows(0)("Salon"), _
                                                           .Rows(0)("Nombre"), _
                                                           .Rows(0)("Capacidad"), _
                                                           .Rows(0)("Imagen"), _
                                                           .Rows(0)("CodigoDeCliente"), _
                                                           .Rows(0)("Visible"), _
                                                           .Rows(0)("FechaUltimaModificacion"), _
                                                           sError)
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
    ''' Pushes the section row with the given id to the central server. There is no store filter, so
    ''' it runs whatever the store configuration.
    ''' </summary>
    Public Shared Function GrabarSeccionesCentral(ByVal SeccionId As String, ByRef sMsg As String) As Boolean

        Dim dttTablaDelWebService As DataTable
        Dim sError As String = ""

        Try

            dttTablaDelWebService = VGSQL.ExecuteSQL2DT("SELECT * FROM Secciones WHERE SeccionId=N'" & Replace(SeccionId, "'", "''") & "'", False, True)
            If Not dttTablaDelWebService Is Nothing AndAlso dttTablaDelWebService.Rows.Count > 0 Then

                dttTablaDelWebService.TableName = "Secciones"
                dttTablaDelWebService.ExtendedProperties("UTCDifference") = System.TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now).Ticks.ToString
                sError = Aplicacion.WS.AltaModificacionSecciones(Aplicacion.iOfficeClienteID, dttTablaDelWebService)
                sMsg = sError

            End If

        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return (sMsg = "")

    End Function

    ''' <summary>
    ''' Pushes every physical inventory row whose lUnico matches to the central server in a single
    ''' AltaInventarioFisico call.
    ''' </summary>
    Public Shared Function GrabarInventarioFisicoCentral(ByVal lUnico As String, ByRef sMsg As String) As Boolean

        Dim dttTablaDelWebService As DataTable
        Dim sError As String = ""

        Try

            dttTablaDelWebService = VGSQL.ExecuteSQL2DT("SELECT * FROM InventarioFisico WHERE lUnico='" & Replace(lUnico, "'", "''") & "'", False, True)
            If Not dttTablaDelWebService Is Nothing AndAlso dttTablaDelWebService.Rows.Count > 0 Then

                dttTablaDelWebService.TableName = "InventarioFisico"
                dttTablaDelWebService.ExtendedProperties("UTCDifference") = System.TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now).Ticks.ToString
                sError = Aplicacion.WS.AltaInventarioFisico(Aplicacion.iOfficeClienteID, dttTablaDelWebService)
                sMsg = sError

            End If

        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return (sMsg = "")

    End Function

    ''' <summary>
    ''' Pulls one section from the central server by code and writes its first row locally.
    ''' </summary>
    Public Shared Function GrabarSecciones(ByVal sCodigo As String, ByRef sMsg As String) As Boolean

        Dim dttTablaDelWebService As DataTable
        Dim sError As String = ""
        Dim dttTablaLocal As DataTable

        Try

            dttTablaDelWebService = Aplicacion.WS.ObtenerSecciones(Aplicacion.iOfficeClienteID, sCodigo, sError).Tables(0).Copy
            If Not dttTablaDelWebService Is Nothing AndAlso dttTablaDelWebService.Rows.Count > 0 Then
                With dttTablaDelWebService
                    ' The local lookup uses the SeccionId of the downloaded row rather than
                    ' sCodigo, so the existence check matches the key that is actually written.
                    dttTablaLocal = VGSQL.ExecuteSQL2DT("SELECT * FROM Secciones WHERE SeccionId=N'" & Replace(.Rows(0)("SeccionId").ToString, "'", "''") & "'", False, True)
                    AltaModificacionSecciones(dttTablaLocal Is Nothing OrElse dttTablaLocal.Rows.Count = 0, _
                                                           .Rows(0)("SeccionId"), _
                                                           .Rows(0)("Filas"), _
                                                           .Rows(0)("Columnas"), _
                                                           .Rows(0)("SizeBtn"), _
                                                           .Rows(0)("ImagenFondoSalon"), _
                                                           .Rows(0)("CodigoDeCliente"), _
                                                           .Rows(0)("Fuente"), _
                                                           .Rows(0)("VerSoloImagen"), _
                                                           .Rows(0)("ColoresMesas"), _
                                                           .Rows(0)("FechaUltimaModificacion"), _
                                                           sError)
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
    ''' Pushes one character-set mapping row to the central server. The SecuenciaEntrada match uses
    ''' a case- and accent-sensitive collation, so sequences that differ only in letter case, such
    ''' as "a" and "A", select different rows.
    ''' </summary>
    Public Shared Function GrabarTPVPerifericosCharsetCentral(ByVal idCharset As Integer, ByVal sSecuenciaEntrada As String, ByRef sMsg As String) As Boolean

        Dim dttTablaDelWebService As DataTable
        Dim sError As String = ""

        Try

            'Debe de ser grabado en la central
            dttTablaDelWebService = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVPerifericosCharset WHERE IdCharset=" & idCharset & " AND SecuenciaEntrada COLLATE Latin1_General_CS_AS=N'" & Replace(sSecuenciaEntrada, "'", "''") & "'", False, True)
            If Not dttTablaDelWebService Is Nothing AndAlso dttTablaDelWebService.Rows.Count > 0 Then

                dttTablaDelWebService.TableName = "TPVPerifericosCharset"
                dttTablaDelWebService.ExtendedProperties("UTCDifference") = System.TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now).Ticks.ToString
                sError = Aplicacion.WS.AltaModificacionTPVPerifericosCharset(Aplicacion.iOfficeClienteID, dttTablaDelWebService)
                sMsg = sError

            End If

        Catch ex As Exception
            ' A message containing Protocols.SoapException is logged as a central web service that
            ' needs updating and then cleared, so the function returns True and the caller carries
            ' on. Any other exception is returned as an error.
            If InStr(ex.Message, "Protocols.SoapException") > 0 Then
                EscribeLog(Now & "  Error enviando tabla: TPVPerifericosCharset" & " -> Es necesario actualizar los WS de la central")
                sMsg = ""
            Else
                sMsg = ex.Message
            End If
        End Try

        Return (sMsg = "")

    End Function

    ''' <summary>
    ''' Pushes one control-code row, keyed by control id and macro text, to the central server.
    ''' </summary>
    Public Shared Function GrabarTPVPerifericosCodigosDeControlCentral(ByVal iControl As Integer, ByVal sMacro As String, ByRef sMsg As String) As Boolean

        Dim dttTablaDelWebService As DataTable
        Dim sError As String = ""

        Try

            'Debe de ser grabado en la central
            dttTablaDelWebService = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVPerifericosCodigosDeControl WHERE IdCodigoDeControl=" & iControl & " AND Macro=N'" & Replace(sMacro, "'", "''") & "'", False, True)
            If Not dttTablaDelWebService Is Nothing AndAlso dttTablaDelWebService.Rows.Count > 0 Then

                dttTablaDelWebService.TableName = "TPVPerifericosCodigosDeControl"
                dttTablaDelWebService.ExtendedProperties("UTCDifference") = System.TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now).Ticks.ToString
                sError = Aplicacion.WS.AltaModificacionTPVPerifericosCodigosDeControl(Aplicacion.iOfficeClienteID, dttTablaDelWebService)
                sMsg = sError

            End If

        Catch ex As Exception
            ' Same SOAP handling as for the character set: the error is logged and treated as
            ' success.
            If InStr(ex.Message, "Protocols.SoapException") > 0 Then
                EscribeLog(Now & "  Error enviando tabla: TPVPerifericosCodigosDeControl" & " -> Es necesario actualizar los WS de la central")
                sMsg = ""
            Else
                sMsg = ex.Message
            End If
        End Try

        Return (sMsg = "")

    End Function

    ''' <summary>
    ''' Pushes the till row for one store and till number to the central server, with no store
    ''' filter.
    ''' </summary>
    Public Shared Function GrabarCajasCentral(ByVal iTienda As Integer, ByVal iCaja As Integer, ByRef sMsg As String) As Boolean

        Dim dttTablaDelWebService As DataTable
        Dim sError As String = ""

        Try

            'Debe de ser grabado en la central
            dttTablaDelWebService = VGSQL.ExecuteSQL2DT("SELECT * FROM Cajas WHERE NumeroDeTienda=" & iTienda & " AND NumeroDeCaja=" & iCaja, False, True)
            If Not dttTablaDelWebService Is Nothing AndAlso dttTablaDelWebService.Rows.Count > 0 Then

                dttTablaDelWebService.TableName = "Cajas"
                dttTablaDelWebService.ExtendedProperties("UTCDifference") = System.TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now).Ticks.ToString
                sError = Aplicacion.WS.AltaModificacionCajas(Aplicacion.iOfficeClienteID, dttTablaDelWebService)
                sMsg = sError

            End If

        Catch ex As Exception
            ' A SOAP failure is logged and ignored here as well, while other exceptions become the
            ' returned message.
            If InStr(ex.Message, "Protocols.SoapException") > 0 Then
                EscribeLog(Now & "  Error enviando tabla: Cajas" & " -> Es necesario actualizar los WS de la central")
                sMsg = ""
            Else
                sMsg = ex.Message
            End If
        End Try

        Return (sMsg = "")

    End Function

    ''' <summary>
    ''' Pushes the row for one store number to the central server, with no store filter.
    ''' </summary>
    Public Shared Function GrabarTiendasCentral(ByVal iTienda As Integer, ByRef sMsg As String) As Boolean

        Dim dttTablaDelWebService As DataTable
        Dim sError As String = ""

        Try


            'Debe de ser grabado en la central
            dttTablaDelWebService = VGSQL.ExecuteSQL2DT("SELECT * FROM Tiendas WHERE NumeroDeTienda=" & iTienda, False, True)
            If Not dttTablaDelWebService Is Nothing AndAlso dttTablaDelWebService.Rows.Count > 0 Then

                dttTablaDelWebService.TableName = "Tiendas"
                dttTablaDelWebService.ExtendedProperties("UTCDifference") = System.TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now).Ticks.ToString
                sError = Aplicacion.WS.AltaModificacionTiendas(Aplicacion.iOfficeClienteID, dttTablaDelWebService)
                sMsg = sError

            End If

        Catch ex As Exception
            ' As with the other table pushes, a SOAP failure is only logged and the function
            ' reports success.
            If InStr(ex.Message, "Protocols.SoapException") > 0 Then
                EscribeLog(Now & "  Error enviando tabla: Tiendas" & " -> Es necesario actualizar los WS de la central")
                sMsg = ""
            Else
                sMsg = ex.Message
            End If
        End Try

        Return (sMsg = "")

    End Function

End Class
