' Moves single records between the local database and a central web service, one table per
' function. The functions ending in Central select matching local rows with ExecuteSQL2DT, name
' the DataTable after its table, tag it with the local UTC offset and pass it to an oweb
' AltaModificacion-style call. The other functions fetch the record through an oweb Obtener call,
' look it up locally and hand its first row to a Sincronizar call that is told whether the row is
' new. Several functions filter on the store held in dttTienda.Rows(0), and every one reports
' through the ByRef sMsg and returns True exactly when sMsg ends empty.
Imports System.Net.Mail
Imports Microsoft.VisualBasic.Logging
Imports System.Web.Mail
Imports System.Configuration.Install
Imports System.ServiceProcess
Imports System.Net.NetworkInformation
Imports QuavoLin.Aplicacion.cnn

Partial Public Class CCServicio
    Inherits System.ServiceProcess.ServiceBase

#Region "Transmision"

    ''' <summary>
    ''' Sends the local TPVTareasAlternativos rows for one store, till and menu id to the central
    ''' service; sMsg receives the service's error text or the exception message, and when no row
    ''' matches it keeps the value the caller passed in.
    ''' </summary>
    Private Shared Function GrabarTpvTareasAlternativosEnCentral(ByVal iTienda As Integer, ByVal iCaja As Integer, ByVal sTarea As String, ByRef sMsg As String) As Boolean
        Dim dttDatos As DataTable
        Dim sError As String = ""
        ' Return sMsg = "" compares rather than assigns: unless EnviarDatosDeTodasLasTiendas is
        ' set, any store other than the local one is skipped, and the result is True only if sMsg
        ' came in empty. For example, with local store 3 and iTienda 5 nothing is sent.
        If Not oAplicacion.EnviarDatosDeTodasLasTiendas AndAlso iTienda <> dttTienda.Rows(0)("NumeroDeTienda") Then Return sMsg = ""
        Try
            ' Single quotes in the menu id are doubled so the value stays inside its SQL literal,
            ' e.g. O'X becomes O''X; the numeric keys are concatenated directly.
            dttDatos = Aplicacion.ExecuteSQL2DT("SELECT * FROM TPVTareasAlternativos WHERE NumeroDeTienda=" & iTienda & " AND NumeroDeCaja=" & iCaja & " AND IdMenu='" & Replace(sTarea, "'", "''") & "'")

            If Not dttDatos Is Nothing AndAlso dttDatos.Rows.Count > 0 Then
                ' The table name travels with the DataTable so the service receives it under the
                ' expected table name.
                dttDatos.TableName = "TPVTareasAlternativos"
                ' The offset is stored in ticks of 100 nanoseconds: a clock at UTC+1 gives
                ' 36000000000, one hour.
                dttDatos.ExtendedProperties("UTCDifference") = TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now).Ticks.ToString
                ' The service returns an error text, empty on success, which becomes sMsg.
                sError = oweb.AltaModificacionTpvTareasAlternativos(Aplicacion.IdClienteSydeRel, dttDatos)
                sMsg = sError
            End If
        Catch ex As Exception
            ' An exception message replaces any earlier service error.
            sMsg = ex.Message
        End Try
        Return (sMsg = "")
    End Function

    ''' <summary>
    ''' Pulls the central version of one TPVTareasAlternativos record and writes it locally through
    ''' Sincronizar, choosing insert or update by whether the local row already exists.
    ''' </summary>
    Private Shared Function GrabarTpvTareasAlternativos(ByVal iTienda As Integer, ByVal iCaja As Integer, ByVal sTarea As String, ByRef sMsg As String) As Boolean
        Dim dttDatos As DataTable
        Dim dttTemp As DataTable
        Dim sError As String = ""
        ' Same store filter and same compare-not-assign early return as on the sending side.
        If Not oAplicacion.EnviarDatosDeTodasLasTiendas AndAlso iTienda <> dttTienda.Rows(0)("NumeroDeTienda") Then Return sMsg = ""
        Try
            ' Only the first table of the returned DataSet is copied; if the service returns
            ' Nothing, the resulting exception lands in the Catch and its message becomes sMsg.
            dttDatos = oweb.ObtenerTpvTareasAlternativos(Aplicacion.IdClienteSydeRel, iTienda, iCaja, sTarea, sError).tables(0).Copy
            If Not dttDatos Is Nothing AndAlso dttDatos.Rows.Count > 0 Then
                ' This local lookup serves only to decide between inserting and updating.
                dttTemp = Aplicacion.ExecuteSQL2DT("SELECT * FROM TPVTareasAlternativos WHERE NumeroDeTienda=" & iTienda & " AND NumeroDeCaja=" & iCaja & " AND IdMenu='" & Replace(sTarea, "'", "''") & "'")

                With dttDatos
                    ' The first argument is True when no local row matches; only Rows(0) of the
                    ' central data is applied, so any further rows are ignored.
                    Sincronizar.AltaModificacionTpvTareasAlternativos(dttTemp Is Nothing OrElse dttTemp.Rows.Count = 0, .Rows(0)("NumeroDeTienda"), .Rows(0)("NumeroDeCaja"), .Rows(0)("IdMenu"), .Rows(0)("Accion"), .Rows(0)("Tecla"), .Rows(0)("Posicion"), .Rows(0)("DeSector"), .Rows(0)("Color"), .Rows(0)("Imagen"), .Rows(0)("VisibleEnMenu"), .Rows(0)("VisibleEnBarraAcciones"), .Rows(0)("Fuente"), .Rows(0)("Literal"), .Rows(0)("FechaUltimaModificacion"), sError)
                End With
                sMsg = sError
            Else
                ' With no central rows, a service error is passed on; otherwise sMsg is left as it
                ' was and the call counts as success only if it arrived empty.
                If sError <> "" Then sMsg = sError
            End If
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return (sMsg = "")
    End Function

    ''' <summary>
    ''' Sends the local Mesas row identified by table, store, till and room (Salon), under the same
    ''' store filter as the task sends.
    ''' </summary>
    Private Shared Function GrabarMesasCentral(ByVal sMesa As String, ByVal iTienda As Integer, ByVal iCaja As Integer, ByVal sSalon As String, ByRef sMsg As String) As Boolean
        Dim dttDatos As DataTable
        Dim sError As String = ""
        If Not oAplicacion.EnviarDatosDeTodasLasTiendas AndAlso iTienda <> dttTienda.Rows(0)("NumeroDeTienda") Then Return sMsg = ""
        Try
            ' Salon is compared as an N'' Unicode literal, with quotes doubled as in the other
            ' queries.
            dttDatos = Aplicacion.ExecuteSQL2DT("SELECT * FROM Mesas WHERE Mesa='" & Replace(sMesa, "'", "''") & "' AND NumeroDeTienda=" & iTienda & " AND Caja=" & iCaja & " AND Salon=N'" & Replace(sSalon, "'", "''") & "'")

            If Not dttDatos Is Nothing AndAlso dttDatos.Rows.Count > 0 Then
                dttDatos.TableName = "Mesas"
                dttDatos.ExtendedProperties("UTCDifference") = TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now).Ticks.ToString
                sError = oweb.AltaModificacionMesas(Aplicacion.IdClienteSydeRel, dttDatos)
                sMsg = sError
            End If
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return (sMsg = "")
    End Function

    ''' <summary>
    ''' Receiving side for Mesas; unlike the sending side there is no store filter, so tables of any
    ''' store returned by the service are applied locally.
    ''' </summary>
    Private Shared Function GrabarMesas(ByVal sMesa As String, ByVal iTienda As Integer, ByVal iCaja As Integer, ByVal sSalon As String, ByRef sMsg As String) As Boolean
        Dim dttDatos As DataTable
        Dim dttTemp As DataTable
        Dim sError As String = ""
        Try
            dttDatos = oweb.ObtenerMesas(Aplicacion.IdClienteSydeRel, sMesa, iTienda, iCaja, sSalon, sError).tables(0).Copy
            If Not dttDatos Is Nothing AndAlso dttDatos.Rows.Count > 0 Then
                dttTemp = Aplicacion.ExecuteSQL2DT("SELECT * FROM Mesas WHERE Mesa='" & Replace(sMesa, "'", "''") & "' AND NumeroDeTienda=" & iTienda & " AND Caja=" & iCaja & " AND Salon='" & Replace(sSalon, "'", "''") & "'")

                With dttDatos
                    ' Mesa, store, till and Salon passed to Sincronizar come from the central row,
                    ' not from the parameters.
                    Sincronizar.AltaModificacionMesas(dttTemp Is Nothing OrElse dttTemp.Rows.Count = 0, .Rows(0)("Mesa"), .Rows(0)("NumeroDeTienda"), .Rows(0)("Caja"), .Rows(0)("Salon"), .Rows(0)("Nombre"), .Rows(0)("Capacidad"), .Rows(0)("Imagen"), .Rows(0)("CodigoDeCliente"), .Rows(0)("Visible"), .Rows(0)("FechaUltimaModificacion"), sError)
                End With
                sMsg = sError
            Else
                If sError <> "" Then sMsg = sError
            End If
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return (sMsg = "")
    End Function

    ''' <summary>
    ''' Sends the local Secciones row for one SeccionId; the query keys on the id alone and no store
    ''' filter applies.
    ''' </summary>
    Private Shared Function GrabarSeccionesCentral(ByVal SeccionId As String, ByRef sMsg As String) As Boolean
        Dim dttDatos As DataTable
        Dim sError As String = ""
        Try
            dttDatos = Aplicacion.ExecuteSQL2DT("SELECT * FROM Secciones WHERE SeccionId=N'" & Replace(SeccionId, "'", "''") & "'")

            If Not dttDatos Is Nothing AndAlso dttDatos.Rows.Count > 0 Then
                dttDatos.TableName = "Secciones"
                dttDatos.ExtendedProperties("UTCDifference") = TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now).Ticks.ToString
                sError = oweb.AltaModificacionSecciones(Aplicacion.IdClienteSydeRel, dttDatos)
                sMsg = sError
            End If
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return (sMsg = "")
    End Function

    ''' <summary>
    ''' Sends the InventarioFisico rows with a given lUnico through AltaInventarioFisico, the one
    ''' send here that uses an Alta call rather than an AltaModificacion call.
    ''' </summary>
    Private Shared Function GrabarInventarioFisicoCentral(ByVal lUnico As String, ByRef sMsg As String) As Boolean
        Dim dttDatos As DataTable
        Dim sError As String = ""
        Try
            dttDatos = Aplicacion.ExecuteSQL2DT("SELECT * FROM InventarioFisico WHERE lUnico='" & Replace(lUnico, "'", "''") & "'")

            If Not dttDatos Is Nothing AndAlso dttDatos.Rows.Count > 0 Then
                dttDatos.TableName = "InventarioFisico"
                dttDatos.ExtendedProperties("UTCDifference") = TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now).Ticks.ToString

                sError = oweb.AltaInventarioFisico(Aplicacion.IdClienteSydeRel, dttDatos)
                sMsg = sError
            End If
        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return (sMsg = "")
    End Function

    ''' <summary>
    ''' Receiving side for Secciones; the row is fetched by sCodigo and then written locally.
    ''' </summary>
    Private Shared Function GrabarSecciones(ByVal sCodigo As String, ByRef sMsg As String) As Boolean
        Dim dttDatos As DataTable
        Dim dttTemp As DataTable
        Dim sError As String = ""
        Try
            dttDatos = oweb.ObtenerSecciones(Aplicacion.IdClienteSydeRel, sCodigo, sError).tables(0).Copy
            If Not dttDatos Is Nothing AndAlso dttDatos.Rows.Count > 0 Then
                With dttDatos
                    ' The local lookup uses the SeccionId of the returned row rather than sCodigo,
                    ' so the insert/update choice follows whatever id the service sent back.
                    dttTemp = Aplicacion.ExecuteSQL2DT("SELECT * FROM Secciones WHERE SeccionId=N'" & Replace(.Rows(0)("SeccionId").ToString, "'", "''") & "'")
                    Sincronizar.AltaModificacionSecciones(dttTemp Is Nothing OrElse dttTemp.Rows.Count = 0, .Rows(0)("SeccionId"), .Rows(0)("Filas"), .Rows(0)("Columnas"), .Rows(0)("SizeBtn"), .Rows(0)("ImagenFondoSalon"), .Rows(0)("CodigoDeCliente"), .Rows(0)("Fuente"), .Rows(0)("VerSoloImagen"), .Rows(0)("ColoresMesas"), .Rows(0)("FechaUltimaModificacion"), sError)
                End With
                sMsg = sError
            Else
                If sError <> "" Then sMsg = sError
            End If
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return (sMsg = "")
    End Function

    ''' <summary>
    ''' Sends one TPVPerifericosCharset entry keyed by charset id and input sequence.
    ''' </summary>
    Private Shared Function GrabarTPVPerifericosCharsetCentral(ByVal idCharset As Integer, ByVal sSecuenciaEntrada As String, ByRef sMsg As String) As Boolean
        Dim dttDatos As DataTable
        Dim sError As String = ""
        Try
            ' COLLATE Latin1_General_CS_AS makes the match case- and accent-sensitive, so
            ' sequences differing only in letter case select different rows.
            dttDatos = Aplicacion.ExecuteSQL2DT("SELECT * FROM TPVPerifericosCharset WHERE IdCharset=" & idCharset & " AND SecuenciaEntrada COLLATE Latin1_General_CS_AS=N'" & Replace(sSecuenciaEntrada, "'", "''") & "'")

            If Not dttDatos Is Nothing AndAlso dttDatos.Rows.Count > 0 Then
                dttDatos.TableName = "TPVPerifericosCharset"
                dttDatos.ExtendedProperties("UTCDifference") = TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now).Ticks.ToString

                sError = oweb.AltaModificacionTPVPerifericosCharset(Aplicacion.IdClienteSydeRel, dttDatos)
                sMsg = sError
            End If
        Catch ex As Exception
            ' A message containing Protocols.SoapException is logged as the central web services
            ' needing an update, and sMsg is cleared, so the function returns True and the caller
            ' proceeds as if the row had been sent.
            If InStr(ex.Message, "Protocols.SoapException") > 0 Then
                Aplicacion.EscribeLog(Now & "  Error enviando tabla: TPVPerifericosCharset -> Es necesario actualizar los WS de la central")
                sMsg = ""
            Else
                sMsg = ex.Message
            End If
        End Try
        Return (sMsg = "")
    End Function

    ''' <summary>
    ''' Sends one TPVPerifericosCodigosDeControl entry keyed by control id and macro, with the same
    ''' SOAP fallback as the charset send.
    ''' </summary>
    Private Shared Function GrabarTPVPerifericosCodigosDeControlCentral(ByVal iControl As Integer, ByVal sMacro As String, ByRef sMsg As String) As Boolean
        Dim dttDatos As DataTable
        Dim sError As String = ""
        Try
            dttDatos = Aplicacion.ExecuteSQL2DT("SELECT * FROM TPVPerifericosCodigosDeControl WHERE IdCodigoDeControl=" & iControl & " AND Macro=N'" & Replace(sMacro, "'", "''") & "'")
            If Not dttDatos Is Nothing AndAlso dttDatos.Rows.Count > 0 Then
                dttDatos.TableName = "TPVPerifericosCodigosDeControl"
                dttDatos.ExtendedProperties("UTCDifference") = TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now).Ticks.ToString
                sError = oweb.AltaModificacionTPVPerifericosCodigosDeControl(Aplicacion.IdClienteSydeRel, dttDatos)
                sMsg = sError
            End If
        Catch ex As Exception
            ' As with the charset send, a SOAP failure is logged and reported as success; any
            ' other exception message goes to sMsg.
            If InStr(ex.Message, "Protocols.SoapException") > 0 Then
                Aplicacion.EscribeLog(Now & "  Error enviando tabla: TPVPerifericosCodigosDeControl -> Es necesario actualizar los WS de la central")
                sMsg = ""
            Else
                sMsg = ex.Message
            End If
        End Try
        Return (sMsg = "")
    End Function

    ''' <summary>
    ''' Sends the local Cajas row for one store and till; there is no store filter here.
    ''' </summary>
    Private Shared Function GrabarCajasCentral(ByVal iTienda As Integer, ByVal iCaja As Integer, ByRef sMsg As String) As Boolean
        Dim dttDatos As DataTable
        Dim sError As String = ""
        Try
            dttDatos = Aplicacion.ExecuteSQL2DT("SELECT * FROM Cajas WHERE NumeroDeTienda=" & iTienda & " AND NumeroDeCaja=" & iCaja)
            If Not dttDatos Is Nothing AndAlso dttDatos.Rows.Count > 0 Then
                dttDatos.TableName = "Cajas"
                dttDatos.ExtendedProperties("UTCDifference") = TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now).Ticks.ToString
                sError = oweb.AltaModificacionCajas(Aplicacion.IdClienteSydeRel, dttDatos)
                sMsg = sError
            End If
        Catch ex As Exception
            ' A SOAP failure is logged and treated as success, as with the peripheral tables.
            If InStr(ex.Message, "Protocols.SoapException") > 0 Then
                Aplicacion.EscribeLog(Now & "  Error enviando tabla: Cajas -> Es necesario actualizar los WS de la central")
                sMsg = ""
            Else
                sMsg = ex.Message
            End If
        End Try
        Return (sMsg = "")
    End Function

    ''' <summary>
    ''' Sends the local Tiendas row for one store number; there is no store filter, so any store's
    ''' row can be sent.
    ''' </summary>
    Private Shared Function GrabarTiendasCentral(ByVal iTienda As Integer, ByRef sMsg As String) As Boolean
        Dim dttDatos As DataTable
        Dim sError As String = ""
        Try
            dttDatos = Aplicacion.ExecuteSQL2DT("SELECT * FROM Tiendas WHERE NumeroDeTienda=" & iTienda)
            If Not dttDatos Is Nothing AndAlso dttDatos.Rows.Count > 0 Then
                dttDatos.TableName = "Tiendas"
                dttDatos.ExtendedProperties("UTCDifference") = TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now).Ticks.ToString
                sError = oweb.AltaModificacionTiendas(Aplicacion.IdClienteSydeRel, dttDatos)
                sMsg = sError
            End If
        Catch ex As Exception
            ' A SOAP failure is logged and cleared, so the function still returns True.
            If InStr(ex.Message, "Protocols.SoapException") > 0 Then
                Aplicacion.EscribeLog(Now & "  Error enviando tabla: Tiendas -> Es necesario actualizar los WS de la central")
                sMsg = ""
            Else
                sMsg = ex.Message
            End If
        End Try
        Return (sMsg = "")
    End Function

#End Region

End Class
