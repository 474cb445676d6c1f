' Synchronises terminal configuration tables between the central web service and the local
' database. Most methods fetch the rows for one key from Aplicacion.WS and look up the same key
' locally through VGSQL.ExecuteSQL2DT. They then pass the downloaded values to the matching
' AltaModificacion routine, with a flag that is True when no local row exists.
' GrabarTpvParametrosAlternativosCentral works the other way, sending local rows up to the
' service. Every method reports failure through the ByRef sMsg and returns whether sMsg is empty
' at the end, with caught exceptions storing their message there.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports System.ServiceProcess
Imports TelviZa.Win.Controls
Imports System.Security.Cryptography
Imports CynoRex.Win.Helpers
Imports CynoRex.Helpers
Imports CynoRex.TPV.Net.Aplicacion
Imports ICSharpCode

Partial Public Class ServicioComunicaciones

#Region "Configuracion"

    ''' <summary>
    ''' Downloads the bar configuration rows for one article or family in one section and saves each
    ''' row locally. It stops at the first row whose save leaves a message.
    ''' </summary>
    Public Shared Function GrabarTpvArticulosConfiguracion(ByVal sCodigo As String, ByVal bFamilia As Boolean, ByVal sSeccionId As String, ByRef sMsg As String) As Boolean
        Dim s As String = ""

        Try
            ' The pipe becomes a slash before both the service request and the local lookup, so
            ' "A|B" is queried as "A/B" in both places.
            sCodigo = Replace(sCodigo, "|", "/")
            ' s collects any message from the service. If the call returns no dataset or no table,
            ' the property access throws before the Nothing check below, and the Catch turns that
            ' into sMsg.
            Dim dts As System.Data.DataTable = Aplicacion.WS.ObtenerTpvArticulosConfiguracion(Aplicacion.iOfficeClienteID, sCodigo, bFamilia, sSeccionId, s).Tables(0).Copy

            If Not dts Is Nothing AndAlso dts.Rows.Count > 0 Then
                ' The local lookup runs once with the argument filters, not once per downloaded
                ' row, so every row in the loop gets the same insert flag.
                Dim dt As System.Data.DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM TpvArticulosConfiguracion WHERE CodigoDeArticulo=N'" & Replace(sCodigo, "'", "''") & "' AND EsFamilia=" & IIf(bFamilia = True, 1, 0) & " AND SeccionId=N'" & Replace(sSeccionId, "'", "''") & "'", False, True)
                For iR As Integer = 0 To dts.Rows.Count - 1
                    With dts
                        ' IIf yields 1 when no local row matched (Nothing or an empty table) and 0
                        ' otherwise. CBool therefore passes True for a key absent locally and
                        ' False for one already present.
                        AltaModificacionTpvArticulosConfiguracion(CBool(IIf(dt Is Nothing OrElse dt.Rows.Count = 0, 1, 0)), .Rows(iR).Item("CodigoDeArticulo"), _
                                                                   .Rows(iR).Item("EsFamilia"), .Rows(iR).Item("Descripcion"), _
                                                                   .Rows(iR).Item("PosicionBarra"), .Rows(iR).Item("Color"), _
                                                                   .Rows(iR).Item("Fuente"), .Rows(iR).Item("NumeroPeriferico1"), _
                                                                   .Rows(iR).Item("NombrePeriferico1"), .Rows(iR).Item("TiendaPeriferico1"), _
                                                                   .Rows(iR).Item("CajaPeriferico1"), .Rows(iR).Item("NumeroPeriferico2"), _
                                                                   .Rows(iR).Item("NombrePeriferico2"), .Rows(iR).Item("TiendaPeriferico2"), _
                                                                   .Rows(iR).Item("CajaPeriferico2"), .Rows(iR).Item("NumeroPeriferico3"), _
                                                                   .Rows(iR).Item("NombrePeriferico3"), .Rows(iR).Item("TiendaPeriferico3"), _
                                                                   .Rows(iR).Item("CajaPeriferico3"), .Rows(iR).Item("Ocultar"), _
                                                            .Rows(iR).Item("ColorFuente"), .Rows(iR).Item("SeccionId"), .Rows(iR).Item("FechaUltimaModificacion"), s)
                    End With
                    ' sMsg is overwritten on each pass with s as left after the save call. A
                    ' non-empty value ends the loop, so later rows are not saved.
                    sMsg = s
                    If sMsg <> "" Then
                        Exit For
                    End If
                Next iR

            Else
                ' With no rows, only a service message replaces sMsg. An empty result without one
                ' leaves sMsg as the caller passed it.
                If s <> "" Then
                    sMsg = s
                End If
            End If

        Catch ex As Exception
            sMsg = ex.Message
        End Try

        ' The result is only whether sMsg is empty on exit, so a non-empty message passed in and
        ' never overwritten also yields False.
        Return sMsg = ""
    End Function

    ''' <summary>
    ''' Same fetch-and-save pattern for one composition entry, keyed by the article and the article
    ''' it composes. Only the first downloaded row is saved, and both codes get the pipe-to-slash
    ''' replacement.
    ''' </summary>
    Public Shared Function GrabarEscandallos(ByVal sArticulo As String, ByVal sArticuloAlQueCompone As String, ByRef sMsg As String) As Boolean
        Dim s As String = ""

        Try
            sArticulo = Replace(sArticulo, "|", "/")
            sArticuloAlQueCompone = Replace(sArticuloAlQueCompone, "|", "/")
            Dim dts As System.Data.DataTable = Aplicacion.WS.ObtenerEscandallos(Aplicacion.iOfficeClienteID, sArticulo, sArticuloAlQueCompone, s).Tables(0).Copy

            If Not dts Is Nothing AndAlso dts.Rows.Count > 0 Then
                Dim dt As System.Data.DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Escandallos WHERE CodigoDeArticulo=N'" & Replace(sArticulo, "'", "''") & "' AND ArticuloAlQueCompone=N'" & Replace(sArticuloAlQueCompone, "'", "''") & "'", False, True)
                With dts
                    AltaModificacionEscandallos(CBool(IIf(dt Is Nothing OrElse dt.Rows.Count = 0, 1, 0)), .Rows(0).Item("CodigoDeArticulo"), _
                                               .Rows(0).Item("ArticuloAlQueCompone"), .Rows(0).Item("Cantidad"), _
                                               .Rows(0).Item("UnidadDeMedida"), .Rows(0).Item("Merma"), _
                                               .Rows(0).Item("Modelo"), .Rows(0).Item("Color"), _
                                               .Rows(0).Item("Talla"), .Rows(0).Item("ModeloAlQueCompone"), _
                                               .Rows(0).Item("ColorAlQueCompone"), .Rows(0).Item("TallaAlQueCompone"), s)
                End With
                ' This assignment also carries any message the service left in s, even when rows
                ' came back.
                sMsg = s
            Else
                If s <> "" Then
                    sMsg = s
                End If
            End If

        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return sMsg = ""
    End Function

    ''' <summary>
    ''' Fetches one parameter by scope, section and key and saves only the first row. Unlike the
    ''' article lookups, the local query uses literals without the N prefix, and the codes are not
    ''' pipe-converted.
    ''' </summary>
    Public Shared Function GrabarTpvParametros(ByVal sAmbito As String, ByVal sSeccion As String, ByVal sClave As String, ByRef sMsg As String) As Boolean
        Dim s As String = ""

        Try

            Dim dts As System.Data.DataTable = Aplicacion.WS.ObtenerTpvParametros(Aplicacion.iOfficeClienteID, sAmbito, sSeccion, sClave, s).Tables(0).Copy

            If Not dts Is Nothing AndAlso dts.Rows.Count > 0 Then
                Dim dt As System.Data.DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM TpvParametros WHERE Ambito='" & Replace(sAmbito, "'", "''") & "' AND Seccion='" & Replace(sSeccion, "'", "''") & "' AND Clave='" & Replace(sClave, "'", "''") & "'", False, True)
                With dts
                    AltaModificacionTpvParametros(CBool(IIf(dt Is Nothing OrElse dt.Rows.Count = 0, 1, 0)), .Rows(0).Item("Ambito"), .Rows(0).Item("Seccion"), _
                                     .Rows(0).Item("Clave"), .Rows(0).Item("Valor"), .Rows(0).Item("Notas"), _
                                     .Rows(0).Item("Tipo"), .Rows(0).Item("Prioridad"), .Rows(0).Item("Sistema"), s)
                End With
                sMsg = s
            Else
                If s <> "" Then
                    sMsg = s
                End If
            End If

        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return sMsg = ""
    End Function

#Region "TpvParametrosAlternativos"

    ''' <summary>
    ''' Works in reverse: reads the local alternative parameter rows for a store, till and key and
    ''' sends them as one table to the service. When no local row matches, nothing is sent and sMsg
    ''' stays as passed.
    ''' </summary>
    Public Shared Function GrabarTpvParametrosAlternativosCentral(ByVal NumeroDeTienda As Integer, ByVal NumeroDeCaja As Integer, _
                                                                  ByVal sAmbito As String, ByVal sSeccion As String, ByVal sClave As String, _
                                                                  ByRef sMsg As String) As Boolean
        Dim s As String = ""

        ' Unless EnviarDatosDeTodasLasTiendas is set, only the store in the first row of dttTienda
        ' is processed. Any other store returns at once without touching sMsg, which counts as
        ' success when sMsg came in empty.
        If Not EnviarDatosDeTodasLasTiendas AndAlso NumeroDeTienda <> dttTienda.Rows(0).Item("NumeroDeTienda") Then
            Return sMsg = ""
        End If

        Try
            Dim str As String = "SELECT * FROM TpvParametrosAlternativos WHERE NumeroDeTienda=" & CStr(NumeroDeTienda) & " AND NumeroDeCaja=" & CStr(NumeroDeCaja)
            str &= " AND Ambito='" & Replace(sAmbito, "'", "''") & "' AND Seccion='" & Replace(sSeccion, "'", "''") & "' AND Clave='" & Replace(sClave, "'", "''") & "'"
            Dim dt As System.Data.DataTable = VGSQL.ExecuteSQL2DT(str, False, True)

            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                ' The name and the UTCDifference extended property are set on the table before it
                ' is handed to the service. The offset is the local UTC offset in ticks, as text;
                ' for UTC+1 it is 1 hour = 36,000,000,000 ticks, sent as "36000000000".
                dt.TableName = "TpvParametrosAlternativos"

                'Importante: Establecer la diferencia UTC que hay entre la fecha del cliente y la del servidor
                dt.ExtendedProperties.Item("UTCDifference") = TimeZone.CurrentTimeZone.GetUtcOffset(Date.Now).Ticks.ToString

                ' Only the service's return string is used as the result, and an empty string
                ' makes the function return True.
                s = WS.AltaModificacionTpvParametrosAlternativos(Aplicacion.iOfficeClienteID, dt)
                sMsg = s
            End If

        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return sMsg = ""
    End Function

    ''' <summary>
    ''' Download counterpart of the previous method for the same key. The same store filter is
    ''' applied before any service call, so skipped stores never reach the service.
    ''' </summary>
    Public Shared Function GrabarTpvParametrosAlternativos(ByVal NumeroDeTienda As Integer, ByVal NumeroDeCaja As Integer, _
                                                           ByVal sAmbito As String, ByVal sSeccion As String, ByVal sClave As String, _
                                                           ByRef sMsg As String) As Boolean
        Dim sSQL As String

        If Not EnviarDatosDeTodasLasTiendas AndAlso NumeroDeTienda <> dttTienda.Rows(0).Item("NumeroDeTienda") Then
            Return sMsg = ""
        End If

        Dim s As String = ""

        Try
            Dim dts As System.Data.DataTable = Aplicacion.WS.ObtenerTpvParametrosAlternativos(Aplicacion.iOfficeClienteID, NumeroDeTienda, NumeroDeCaja, _
                                                                                             sAmbito, sSeccion, sClave, s).Tables(0).Copy

            If Not dts Is Nothing AndAlso dts.Rows.Count > 0 Then
                sSQL = "SELECT * FROM TpvParametrosAlternativos WHERE NumeroDeTienda=" & CStr(NumeroDeTienda) & " AND NumeroDeCaja=" & CStr(NumeroDeCaja)
                sSQL &= " AND Ambito='" & Replace(sAmbito, "'", "''") & "' AND Seccion='" & Replace(sSeccion, "'", "''") & "' AND Clave='" & Replace(sClave, "'", "''") & "'"
                Dim dt As System.Data.DataTable = VGSQL.ExecuteSQL2DT(sSQL, False, True)
                With dts
                    ' Only the first downloaded row is saved, including its
                    ' FechaUltimaModificacion. The insert flag comes from the local match on all
                    ' five key values: store, till, scope, section and key.
                    AltaModificacionTpvParametrosAlternativos(CBool(IIf(dt Is Nothing OrElse dt.Rows.Count = 0, 1, 0)), .Rows(0).Item("NumeroDeTienda"), .Rows(0).Item("NumeroDeCaja"), _
                                     .Rows(0).Item("Ambito"), _
                                     .Rows(0).Item("Seccion"), .Rows(0).Item("Clave"), .Rows(0).Item("Valor"), _
                                     .Rows(0).Item("Notas"), _
                                     .Rows(0).Item("Tipo"), .Rows(0).Item("Prioridad"), .Rows(0).Item("Sistema"), _
                                     .Rows(0).Item("FechaUltimaModificacion"), s)
                End With
                sMsg = s
            Else
                If s <> "" Then
                    sMsg = s
                End If
            End If

        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return sMsg = ""
    End Function

#End Region

    ''' <summary>
    ''' Fetches one till profile by name and saves the first row. It uses the same insert-flag rule
    ''' and message handling as the methods above.
    ''' </summary>
    Public Shared Function GrabarPerfilesCaja(ByVal sPerfil As String, ByRef sMsg As String) As Boolean
        Dim s As String = ""

        Try
            Dim dts As System.Data.DataTable = Aplicacion.WS.ObtenerPerfilesCaja(Aplicacion.iOfficeClienteID, sPerfil, s).Tables(0).Copy

            If Not dts Is Nothing AndAlso dts.Rows.Count > 0 Then
                Dim dt As System.Data.DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM PerfilesCaja WHERE Perfil='" & Replace(sPerfil, "'", "''") & "'", False, True)
                With dts
                    AltaModificacionPerfilesCaja(CBool(IIf(dt Is Nothing OrElse dt.Rows.Count = 0, 1, 0)), .Rows(0).Item("Perfil"), .Rows(0).Item("Descripcion"), _
                                            .Rows(0).Item("TipoTerminal"), .Rows(0).Item("ImprimirDiarioEnImpresoraPredeterminada"), _
                                             .Rows(0).Item("CopiaTicket"), _
                                             .Rows(0).Item("EncendidoAuto"), .Rows(0).Item("SeccionDefecto"), _
                                             .Rows(0).Item("ApagadoAuto"), _
                                             .Rows(0).Item("Reservado1"), .Rows(0).Item("Reservado2"), _
                                             .Rows(0).Item("Reservado3"), s)
                End With
                sMsg = s
            Else
                If s <> "" Then
                    sMsg = s
                End If
            End If

        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return sMsg = ""
    End Function

#End Region

#Region "Codigos de control y permisos de vendedores"

    ''' <summary>
    ''' Fetches the control code entries for a peripheral by control number and macro and saves the
    ''' first row.
    ''' </summary>
    Public Shared Function GrabarTPVPerifericosCodigosDeControl(ByVal iControl As Integer, ByVal sMacro As String, ByRef sMsg As String) As Boolean
        Dim bOK As Boolean = True

        Dim s As String = ""

        Try
            Dim dts As System.Data.DataTable = Aplicacion.WS.ObtenerTPVPerifericosCodigosDeControl(Aplicacion.iOfficeClienteID, iControl, sMacro, s).Tables(0).Copy

            If Not dts Is Nothing AndAlso dts.Rows.Count > 0 Then
                With dts
                    ' The local lookup uses IdCodigoDeControl and Macro taken from the downloaded
                    ' row, not the iControl and sMacro arguments, so the flag matches the key
                    ' actually being saved. The numeric id is concatenated without quotes.
                    Dim dt As System.Data.DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVPerifericosCodigosDeControl WHERE IdCodigoDeControl=" & .Rows(0).Item("IdCodigoDeControl") & " AND Macro='" & Replace(.Rows(0).Item("Macro").ToString, "'", "''") & "'", False, True)

                    AltaModificacionTPVPerifericosCodigosDeControl(CBool(IIf(dt Is Nothing OrElse dt.Rows.Count = 0, 1, 0)), .Rows(0).Item("IdCodigoDeControl"), .Rows(0).Item("Macro"), _
                                                                   .Rows(0).Item("ValorHexPeriferico"), .Rows(0).Item("ValorStringPantalla"), _
                                                                   .Rows(0).Item("ControlAplicacion"), .Rows(0).Item("Descripcion"), .Rows(0).Item("FechaUltimaModificacion"), s)
                End With
                sMsg = s
            Else
                If s <> "" Then
                    sMsg = s
                End If
            End If

        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return sMsg = ""
    End Function

    ''' <summary>
    ''' Fetches one seller permission for a task and saves the first row. The save happens only if a
    ''' permission row for that seller and task already exists locally, or if the seller exists in
    ''' Vendedores.
    ''' </summary>
    Public Shared Function GrabarTpvPermisosVendedores(ByVal iVendedor As Integer, ByVal sTarea As String, ByRef sMsg As String) As Boolean
        Dim bOK As Boolean = True

        Dim s As String = ""

        Try
            Dim dts As System.Data.DataTable = Aplicacion.WS.ObtenerTpvPermisosVendedores(Aplicacion.iOfficeClienteID, iVendedor, sTarea, s).Tables(0).Copy

            If Not dts Is Nothing AndAlso dts.Rows.Count > 0 Then
                With dts
                    ' As with the control codes, the seller and task in the lookup come from the
                    ' downloaded row.
                    Dim dt As System.Data.DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVPermisosVendedores WHERE Vendedor=" & .Rows(0).Item("Vendedor") & " AND TPVTareaID='" & Replace(.Rows(0).Item("TPVTareaID").ToString, "'", "''") & "'", False, True)
                    ' A seller with no local permission row for this task is checked against
                    ' Vendedores before a new permission is added.
                    If dt Is Nothing OrElse dt.Rows.Count = 0 Then
                        Dim dtV As System.Data.DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Vendedores WHERE Vendedor=" & .Rows(0).Item("Vendedor"), False, True)
                        If dtV Is Nothing OrElse dtV.Rows.Count = 0 Then
                            bOK = False
                        End If
                    End If

                    ' When the seller is missing, no save happens and nothing new is put in s.
                    ' sMsg then receives only what the service left there, so the function can
                    ' still return True.
                    If bOK Then
                        AltaModificacionTPVPermisosVendedores(CBool(IIf(dt Is Nothing OrElse dt.Rows.Count = 0, 1, 0)), .Rows(0).Item("Vendedor"), .Rows(0).Item("TPVTareaID"), .Rows(0).Item("TPVTarea"), _
                                                                   .Rows(0).Item("Acceso"), s)
                    End If
                End With
                sMsg = s
            Else
                If s <> "" Then
                    sMsg = s
                End If
            End If

        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return sMsg = ""
    End Function
#End Region

End Class
