' Uploads unsent rows from four local tables (sales statistics, warehouse movements, points
' movements and time-clock records) to the central office through the web-service proxy in
' Aplicacion.WS. Each routine selects rows with EnviadoACentral=0, limited to this store's number
' unless Aplicacion.EnviarDatosDeTodasLasTiendas is set. It then sends each row in its own DataSet
' tagged with the local UTC offset, and sets EnviadoACentral=1 once the server accepts it. A reply
' naming IX_lUnico also sets the flag, a credentials reply stops the pass, and other failures
' leave the row pending for a later call.
Imports System.ServiceProcess
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Imports CynoRex.Helpers
Imports CynoRex.TPV.Net.TPVgEngineLocal

Imports System.ServiceProcess.ServiceControllerPermissionAccess
Imports System.Security.Cryptography
Imports CynoRex.TPV.Net.VG2VGWsTpv
Imports CynoRex.BDDComun.Intercambio
Imports CynoRex.Win.Helpers
Imports TalleLix

Imports System.IO.Ports


Partial Public Class ServicioComunicaciones

#Region "Procesamiento de tablas"


    ''' <summary>
    ''' Sends every pending Estadisticas row, one web-service call per row, and logs the Posicion
    ''' values the server rejected; nothing is returned, so callers learn of failures only from the
    ''' log.
    ''' </summary>
    Private Shared Sub ProcesaEstVen()
        Dim dtt As DataTable = Nothing
        Dim i, j, RegistrosIncorrectos As Integer
        Dim sIncorrectos As String
        Dim sError As String
        Dim sCondicion As String
        Dim sSQL As String
        Try
            Try
                ' With EnviarDatosDeTodasLasTiendas set, pending rows for every store number in
                ' the local table go up; otherwise only rows whose NumeroDeTienda equals this
                ' store's number.
                If Aplicacion.EnviarDatosDeTodasLasTiendas Then
                    sSQL = "SELECT * FROM Estadisticas WHERE  EnviadoACentral=0"
                Else
                    sSQL = "SELECT * FROM Estadisticas WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND EnviadoACentral=0"
                End If
                dtt = VGSQL.ExecuteSQL2DT(sSQL)
            Catch ex As Exception
                ' A failed initial query ends the pass after logging, so no row is touched.
                EscribeLog(Now & "   Inicio ProcesaEstVen " & ex.Message)
                Exit Sub
            End Try
            ' Extended logging reports a count only when there is something to send.
            If Aplicacion.LogExtendido Then
                If dtt.Rows.Count > 0 Then
                    EscribeLog(Now & "   Enviando " & dtt.Rows.Count & " registros de estadísticas")
                End If
            End If
            RegistrosIncorrectos = 0
            j = 0
            sIncorrectos = ""
            For i = 0 To dtt.Rows.Count - 1
                ' Each pending row is fetched again by its Posicion, so the DataSet sent holds
                ' only the rows matching that key, with the table's full column set.
                sCondicion = "Posicion=" & dtt.Rows(i).Item("Posicion")
                Dim dt As New DataTable
                Dim ds As New DataSet
                dt = VGSQL.ExecuteSQL2DT("SELECT * FROM Estadisticas WHERE " & sCondicion)
                ds.Tables.Add(dt)
                ' The local UTC offset travels as a tick-count string; for a store one hour ahead
                ' of UTC that is 3600 s × 10,000,000 ticks/s = "36000000000". The receiver gets it
                ' alongside the local timestamps.
                ds.ExtendedProperties("UTCDifference") = System.TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now).Ticks.ToString
                sError = Aplicacion.WS.TransferirEstadisticaVentas(Aplicacion.iOfficeClienteID, ds)
                ' The server answers with a string: "0" means success, "-2" means bad credentials,
                ' and anything else is treated as error text.
                Select Case sError
                    Case "0"
                        ' The row is flagged only after the server accepts it, so if the process
                        ' stops between the send and this update, the row goes up again on the
                        ' next pass.
                        sSQL = "UPDATE Estadisticas SET EnviadoACentral=1 WHERE Posicion=" & dtt.Rows(i).Item("Posicion")
                        VGSQL.ExecuteSQL(sSQL)
                        j = j + 1
                    Case "-2" 'Credenciales incorrectas
                        EscribeLog(DateAndTime.Now.TimeOfDay.ToString & "  Error de credenciales.")
                        ' Leaving here skips the remaining rows and the summary log; those rows
                        ' stay unflagged for the next pass.
                        Exit Sub
                    Case Else
                        ' Error text mentioning the IX_lUnico index is taken to mean the server
                        ' already holds this record, so the row is flagged as sent instead of
                        ' being counted as a failure.
                        If InStr(sError, "IX_lUnico") > 0 Then
                            Try
                                sSQL = "UPDATE Estadisticas SET EnviadoACentral=1 WHERE Posicion=" & dtt.Rows(i).Item("Posicion")
                                VGSQL.ExecuteSQL(sSQL)
                                j = j + 1
                                Continue For
                            Catch exx As Exception
                                ' If flagging fails, the row is neither counted nor logged and
                                ' remains pending.
                                Continue For
                            End Try
                        End If
                        ' Builds a comma-separated list of rejected keys; rejections at Posicion
                        ' 12 and then 15 give "12,15".
                        sIncorrectos = sIncorrectos & IIf(sIncorrectos.Length > 0, "," & dtt.Rows(i).Item("Posicion").ToString, dtt.Rows(i).Item("Posicion").ToString)
                        RegistrosIncorrectos = RegistrosIncorrectos + 1
                        EscribeLog(Now & "   Error grabando Estadistica " & sError)
                End Select
            Next
            If RegistrosIncorrectos > 0 Then
                EscribeLog(DateAndTime.Now.TimeOfDay.ToString & "  Registros no procesados correctamente en Estadistica: " & RegistrosIncorrectos & " (" & sIncorrectos & ")")
            End If
        Catch exs As Exception
            ' Any unexpected exception ends the loop; the message names the Posicion of the row at
            ' index i.
            EscribeLog("Error Procesando Estadisticas: " & dtt.Rows(i).Item("Posicion") & " -- " & exs.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Runs the same send-and-flag cycle as ProcesaEstVen for MovimientosAlmacen. The store filter
    ''' uses the Almacen column, and some movement types are never uploaded.
    ''' </summary>
    Private Shared Sub ProcesaMovAlm()
        Dim sCondicion As String
        Dim sSQL As String = ""
        Dim dtt As DataTable = Nothing
        Dim i, j, RegistrosIncorrectos As Integer
        Dim sIncorrectos As String
        Dim sError As String
        Try
            Try
                If Aplicacion.EnviarDatosDeTodasLasTiendas Then
                    sSQL = "SELECT * FROM MovimientosAlmacen WHERE EnviadoACentral=0"
                Else
                    sSQL = "SELECT * FROM MovimientosAlmacen WHERE Almacen=" & Aplicacion.intNumeroDeTienda & " AND EnviadoACentral=0"
                End If
                'Para que no vuelva a subir los movimientos de Entrada inventario
                sSQL &= " AND TipoDeMovimiento <>'EI' AND TipoDeMovimiento <>'DI' AND TipoDeMovimiento <>'SRI' "

                ' Modificacion para evitar que se suban los movimientos de almacén de Entrada Facturas Proveedores y  de Abono Facturas Proveedores
                Dim bFranquicia As Integer
                ' bFranquicia is 1 only when a store row exists and its Franquicia column is not
                ' null. This guards the next line from reading a null Franquicia.
                bFranquicia = IIf((Not Aplicacion.dttTienda Is Nothing AndAlso Aplicacion.dttTienda.Rows.Count > 0 AndAlso Not Aplicacion.dttTienda.Rows(0).Item("Franquicia") Is DBNull.Value), 1, 0)
                ' Franchise stores whose GestionCentralizada is false also hold back FP and AP
                ' movements. When GestionCentralizada is null, the condition fails and those types
                ' are sent.
                If bFranquicia AndAlso Aplicacion.dttTienda.Rows(0).Item("Franquicia") AndAlso Not Aplicacion.dttTienda.Rows(0).Item("GestionCentralizada") Is DBNull.Value AndAlso Not Aplicacion.dttTienda.Rows(0).Item("GestionCentralizada") Then
                    sSQL &= " AND TipoDeMovimiento <>'FP' AND TipoDeMovimiento <>'AP'"
                End If

                ' The type exclusions are part of the WHERE clause, so excluded rows keep
                ' EnviadoACentral=0 and are never flagged by this routine.
                dtt = VGSQL.ExecuteSQL2DT(sSQL)
            Catch ex As Exception
                ' The log includes the built SQL, so a failing filter can be inspected.
                EscribeLog(Now & "   Inicio ProcesaMovAlm " & ex.Message & "sSQL: " & sSQL)
                Exit Sub
            End Try
            If Aplicacion.LogExtendido Then
                If dtt.Rows.Count > 0 Then
                    EscribeLog(Now & "   Enviando " & dtt.Rows.Count & " registros de Movimientos")
                End If
            End If
            RegistrosIncorrectos = 0
            j = 0
            sIncorrectos = ""
            ' Rows are processed in the order the query returns them; a rejection does not stop
            ' the loop.
            For i = 0 To dtt.Rows.Count - 1
                sCondicion = "Posicion=" & dtt.Rows(i).Item("Posicion")
                Dim dt As New DataTable
                Dim ds As New DataSet
                dt = VGSQL.ExecuteSQL2DT("SELECT * FROM MovimientosAlmacen WHERE " & sCondicion)
                ds.Tables.Add(dt)
                ds.ExtendedProperties("UTCDifference") = System.TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now).Ticks.ToString
                ' Rejections are logged per row and summarized after the loop, as for statistics.
                sError = Aplicacion.WS.TransferirMovimientosAlmacen(Aplicacion.iOfficeClienteID, ds)
                Select Case sError
                    Case "0"
                        sSQL = "UPDATE MovimientosAlmacen SET EnviadoACentral=1 WHERE Posicion=" & dtt.Rows(i).Item("Posicion")
                        VGSQL.ExecuteSQL(sSQL)
                        j = j + 1
                    Case "-2" 'Credenciales incorrectas
                        EscribeLog(DateAndTime.Now.TimeOfDay.ToString & "  Error de credenciales.")
                        Exit Sub
                    Case Else
                        If InStr(sError, "IX_lUnico") > 0 Then
                            Try
                                sSQL = "UPDATE MovimientosAlmacen SET EnviadoACentral=1 WHERE Posicion=" & dtt.Rows(i).Item("Posicion")
                                VGSQL.ExecuteSQL(sSQL)
                                j = j + 1
                                Continue For
                            Catch exx As Exception
                                Continue For
                            End Try
                        End If
                        sIncorrectos = sIncorrectos & IIf(sIncorrectos.Length > 0, "," & dtt.Rows(i).Item("Posicion").ToString, dtt.Rows(i).Item("Posicion").ToString)
                        RegistrosIncorrectos = RegistrosIncorrectos + 1
                        EscribeLog(Now & "   Error grabando MovAlm " & sError)
                End Select
            Next
            If RegistrosIncorrectos > 0 Then
                EscribeLog(DateAndTime.Now.TimeOfDay.ToString & "  Registros procesados incorrectamente en movimientos: " & RegistrosIncorrectos & " (" & sIncorrectos & ")")
            End If
        Catch exs As Exception
            EscribeLog("Error Procesando Movimientos almacén: " & dtt.Rows(i).Item("Posicion") & " -- " & exs.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sends pending MovimientosPuntos rows with an expiry date passed beside the DataSet. It
    ''' returns True only when the loop finishes with no rejected row and no exception. The two
    ''' early exits use Exit Function, which returns the Boolean default False rather than
    ''' ProcessOK.
    ''' </summary>
    Public Shared Function ProcesaPuntos() As Boolean

        Dim ProcessOK As Boolean = True
        Dim dtt As DataTable = Nothing
        Dim i, j, RegistrosIncorrectos As Integer
        Dim sIncorrectos As String
        Dim sError As String
        Dim sCondicion As String
        Dim sFechaCaducidad As String
        Dim sSQL As String
        Try
            Try
                If Aplicacion.EnviarDatosDeTodasLasTiendas Then
                    sSQL = "SELECT * FROM MovimientosPuntos WHERE  EnviadoACentral=0"
                Else
                    sSQL = "SELECT * FROM MovimientosPuntos WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND EnviadoACentral=0"
                End If
                dtt = VGSQL.ExecuteSQL2DT(sSQL)
            Catch ex As Exception
                EscribeLog(Now & "   Inicio MovimientosPuntos " & ex.Message)
                Exit Function
            End Try
            If Aplicacion.LogExtendido Then
                If dtt.Rows.Count > 0 Then
                    EscribeLog(Now & "   Enviando " & dtt.Rows.Count & " registros de Movimientos Puntos")
                End If
            End If
            j = 0
            RegistrosIncorrectos = 0
            sIncorrectos = ""
            For i = 0 To dtt.Rows.Count - 1
                'Cuando el registro del TPV contiene fecha de caducidad a nulos, la conversión da
                'error ya que no podemos pasar un nulo a formato fecha. En ese caso pasamos una cadena
                'Vacía que será tratada por el sistema central.
                If dtt.Rows(i).Item("FechaCaducidad") Is DBNull.Value Then
                    sFechaCaducidad = ""
                Else
                    'Sólo pasamos el campo si el rango de fechas está entre los válidos en nuestro sistema
                    sFechaCaducidad = dtt.Rows(i).Item("FechaCaducidad").ToShortDateString
                End If
                ' Dates before 1 Jan 1753, the earliest SQL Server datetime value, or after 1 Jan
                ' 9999 are also sent as an empty string. This check runs after the short-date
                ' formatting above, whose text depends on the service's current culture.
                If dtt.Rows(i).Item("FechaCaducidad") Is DBNull.Value OrElse CDate(dtt.Rows(i).Item("FechaCaducidad")) < New Date(1753, 1, 1) OrElse CDate(dtt.Rows(i).Item("FechaCaducidad")) > New Date(9999, 1, 1) Then
                    sFechaCaducidad = ""
                End If
                sCondicion = "Posicion=" & dtt.Rows(i).Item("Posicion")
                Dim dt As New DataTable
                Dim ds As New DataSet
                dt = VGSQL.ExecuteSQL2DT("SELECT * FROM MovimientosPuntos WHERE " & sCondicion)
                ds.Tables.Add(dt)
                ds.ExtendedProperties("UTCDifference") = System.TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now).Ticks.ToString
                ' The third argument carries the expiry text prepared above; the row itself
                ' travels in the DataSet.
                sError = Aplicacion.WS.TransferirMovimientosPuntos(Aplicacion.iOfficeClienteID, ds, sFechaCaducidad)
                ' Unlike the other routines, this reply is classified by its first two characters.
                ' A reply starting "-0" is success, and one starting "-1" is an error whose text
                ' follows; for example, "-1 IX_lUnico…" takes the duplicate path.
                Dim sCabErr As String = Mid(sError, 1, 2)
                Select Case sCabErr
                    ' Any prefix other than "-0", "-1" and "-2" matches no case, so the row is
                    ' neither flagged nor counted and stays pending.
                    Case "-0"
                        sSQL = "UPDATE MovimientosPuntos SET EnviadoACentral=1 WHERE Posicion=" & dtt.Rows(i).Item("Posicion")
                        VGSQL.ExecuteSQL(sSQL)
                        j = j + 1
                    Case "-1"
                        ' As in the other routines, a duplicate on IX_lUnico is flagged as sent,
                        ' and a failure while flagging leaves the row pending without counting it.
                        If InStr(sError, "IX_lUnico") > 0 Then
                            Try
                                sSQL = "UPDATE MovimientosPuntos SET EnviadoACentral=1 WHERE Posicion=" & dtt.Rows(i).Item("Posicion")
                                VGSQL.ExecuteSQL(sSQL)
                                j = j + 1
                                Continue For
                            Catch exx As Exception
                                Continue For
                            End Try
                        End If
                        sIncorrectos = sIncorrectos & IIf(sIncorrectos.Length > 0, "," & dtt.Rows(i).Item("Posicion").ToString, dtt.Rows(i).Item("Posicion").ToString)
                        RegistrosIncorrectos = RegistrosIncorrectos + 1
                        EscribeLog(DateAndTime.Now.TimeOfDay.ToString & "  " & sError.ToString)
                    Case "-2" 'Credenciales incorrectas
                        EscribeLog(DateAndTime.Now.TimeOfDay.ToString & "  Error de credenciales.")
                        Exit Function
                End Select
            Next
            ' Any rejected row makes the function report False, even when the other rows were
            ' sent.
            If RegistrosIncorrectos > 0 Then
                EscribeLog(DateAndTime.Now.TimeOfDay.ToString & "  Registros procesados incorrectamente en movimientos puntos: " & RegistrosIncorrectos & " (" & sIncorrectos & ")")
                ProcessOK = False
            End If
        Catch exs As Exception
            EscribeLog("Error Procesando Movimientos Puntos: " & dtt.Rows(i).Item("Posicion") & " -- " & exs.Message)
            ProcessOK = False
        End Try

        Return ProcessOK
    End Function

    ''' <summary>
    ''' Runs the same cycle for TpvControlHorario. It filters on the Tienda column when only this
    ''' store's data is sent, and returns nothing.
    ''' </summary>
    Public Shared Sub ProcesaControlHorario()
        Dim sCondicion As String
        Dim sSQL As String = ""
        Dim dtt As DataTable = Nothing
        Dim i, j, RegistrosIncorrectos As Integer
        Dim sIncorrectos As String
        Dim sError As String
        Try
            Try
                If Aplicacion.EnviarDatosDeTodasLasTiendas Then
                    sSQL = "SELECT * FROM TpvControlHorario WHERE EnviadoACentral=0"
                Else
                    sSQL = "SELECT * FROM TpvControlHorario WHERE Tienda=" & Aplicacion.intNumeroDeTienda & " AND EnviadoACentral=0"
                End If
                dtt = VGSQL.ExecuteSQL2DT(sSQL)
            Catch ex As Exception
                ' The built SQL is logged with the error, as in ProcesaMovAlm.
                EscribeLog(Now & "   Inicio TpvControlHorario " & ex.Message & "sSQL: " & sSQL)
                Exit Sub
            End Try
            If Aplicacion.LogExtendido Then
                If dtt.Rows.Count > 0 Then
                    EscribeLog(Now & "   Enviando " & dtt.Rows.Count & " registros de ControlHorario")
                End If
            End If
            RegistrosIncorrectos = 0
            j = 0
            sIncorrectos = ""
            For i = 0 To dtt.Rows.Count - 1
                sCondicion = "Posicion=" & dtt.Rows(i).Item("Posicion")
                Dim dt As New DataTable
                Dim ds As New DataSet
                dt = VGSQL.ExecuteSQL2DT("SELECT * FROM TpvControlHorario WHERE " & sCondicion)
                ds.Tables.Add(dt)
                ds.ExtendedProperties("UTCDifference") = System.TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now).Ticks.ToString
                ' Reply codes are handled as in ProcesaEstVen: "0" flags the row, "-2" stops the
                ' pass, and other text counts as a rejection.
                sError = Aplicacion.WS.TransferirControlHorario(Aplicacion.iOfficeClienteID, ds)
                Select Case sError
                    Case "0"
                        sSQL = "UPDATE TpvControlHorario SET EnviadoACentral=1 WHERE Posicion=" & dtt.Rows(i).Item("Posicion")
                        VGSQL.ExecuteSQL(sSQL)
                        j = j + 1
                    Case "-2" 'Credenciales incorrectas
                        EscribeLog(DateAndTime.Now.TimeOfDay.ToString & "  Error de credenciales.")
                        Exit Sub
                    Case Else
                        ' Duplicate replies on IX_lUnico are flagged and skipped, so they do not
                        ' appear in the rejection summary.
                        If InStr(sError, "IX_lUnico") > 0 Then
                            Try
                                sSQL = "UPDATE TpvControlHorario SET EnviadoACentral=1 WHERE Posicion=" & dtt.Rows(i).Item("Posicion")
                                VGSQL.ExecuteSQL(sSQL)
                                j = j + 1
                                Continue For
                            Catch exx As Exception
                                Continue For
                            End Try
                        End If
                        sIncorrectos = sIncorrectos & IIf(sIncorrectos.Length > 0, "," & dtt.Rows(i).Item("Posicion").ToString, dtt.Rows(i).Item("Posicion").ToString)
                        RegistrosIncorrectos = RegistrosIncorrectos + 1
                        EscribeLog(Now & "   Error grabando ControlHorario " & sError)
                End Select
            Next
            If RegistrosIncorrectos > 0 Then
                EscribeLog(DateAndTime.Now.TimeOfDay.ToString & "  Registros procesados incorrectamente en ControlHorario: " & RegistrosIncorrectos & " (" & sIncorrectos & ")")
            End If
        Catch exs As Exception
            ' An unexpected exception ends the pass; rows not yet reached stay pending.
            EscribeLog("Error Procesando ControlHorario: " & dtt.Rows(i).Item("Posicion") & " -- " & exs.Message)
        End Try
    End Sub

#End Region


End Class
