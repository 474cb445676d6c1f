' Sends locally stored rows that are not yet marked as sent (EnviadoACentral=0) to the central web
' service held in oweb, one row at a time. Each of the four routines covers one table: the store's
' pending rows are read, each row is re-read by Posicion, wrapped in a DataSet stamped with the
' UTC offset, and sent. A row is flagged EnviadoACentral=1 when the reply is "0" or reports the
' IX_lUnico duplicate key. They share oAplicacion, Tienda, oweb and blnProcesando, and
' ProcesaMovAlm also reads dttTienda, so that row must be loaded before ProcesaMovAlm runs.
Imports System
Imports System.Data
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient

Partial Public Class CCServicio : Inherits System.ServiceProcess.ServiceBase


#Region "FUNCIONES DE PROCESO"


    ''' <summary>
    ''' Store data read only by ProcesaMovAlm, which looks at row 0's Franquicia and
    ''' GestionCentralizada columns. It is not filled in this file; when it is Nothing or empty, the
    ''' franchise exception is not applied and the EmpresaParametros rule decides.
    ''' </summary>
    Private Shared dttTienda As DataTable

    ''' <summary>
    ''' Sends pending InformacionAdicionalDetalleVenta rows and marks each one sent once the service
    ''' accepts it or reports it as a duplicate. Rows that fail stay at EnviadoACentral=0, so a
    ''' later call picks them up again.
    ''' </summary>
    Private Shared Sub ProcesaInformacionAdicional()
        Dim dttTablas As DataTable = Nothing
        Dim i As Integer
        Dim sSQL As String
        Dim iRegistrosError As Integer
        Dim sRegistrosError As String
        Dim sRespuesta As String
        Dim sWhere As String = ""

        Try
            Try
                ' When EnviarDatosDeTodasLasTiendas is set, pending rows from every store are
                ' sent; otherwise only rows whose Tienda column equals the shared Tienda value are
                ' sent.
                If (oAplicacion.EnviarDatosDeTodasLasTiendas = True) Then
                    sSQL = "SELECT * FROM InformacionAdicionalDetalleVenta WHERE EnviadoACentral=0"
                Else
                    sSQL = "SELECT * FROM InformacionAdicionalDetalleVenta WHERE Tienda=" & Tienda & " AND EnviadoACentral=0"
                End If
                dttTablas = Aplicacion.ExecuteSQL2DT(sSQL)

            Catch ex As Exception
                ' If the initial read fails, nothing is sent: the error is logged, the shared
                ' blnProcesando flag is cleared and the routine returns.
                Aplicacion.EscribeLog(Now & "   Inicio ProcesaInformacionAdicional " & ex.Message)
                blnProcesando = False
                Exit Sub
            End Try

            If (oAplicacion.LogExtendido = True AndAlso dttTablas.Rows.Count > 0) Then
                Aplicacion.EscribeLog(Now & "   Enviando " & CStr(dttTablas.Rows.Count) & " registros de información adicional")
            End If
            Dim iRegistrosOk As Integer = 0
            iRegistrosError = 0
            sRegistrosError = ""

            For i = 0 To dttTablas.Rows.Count - 1
                sWhere = "Posicion=" & dttTablas.Rows(i)("Posicion")

                Dim dtt As New DataTable
                Dim dts As New DataSet

                ' The row is fetched again by its Posicion, so each web call carries a DataSet
                ' holding a single-row table rather than the whole pending batch.
                dtt = Aplicacion.ExecuteSQL2DT("SELECT * FROM InformacionAdicionalDetalleVenta WHERE " & sWhere)
                dts.Tables.Add(dtt)
                ' The local offset from UTC is sent as a tick count, at ten million ticks per
                ' second. For example, at UTC+1 the value is 3600 × 10,000,000 = "36000000000",
                ' and at UTC-5 it is "-180000000000".
                dts.ExtendedProperties("UTCDifference") = System.TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now).Ticks.ToString
                sRespuesta = oweb.TransferirInformacionAdicional(Aplicacion.IdClienteSydeRel, dts)
                ' "0" means the row was accepted and "-2" means the credentials were rejected. Any
                ' other reply is checked for the duplicate-key name below.
                Select Case sRespuesta
                    Case "0"  'Actualizamos el registro para marcarlo como transferido
                        sSQL = "UPDATE InformacionAdicionalDetalleVenta SET EnviadoACentral=1 WHERE Posicion=" & dttTablas.Rows(i)("Posicion")
                        Aplicacion.ExecuteSQL(sSQL, 0)
                        iRegistrosOk = iRegistrosOk + 1

                    Case "-2"   'Error de credenciales
                        Aplicacion.EscribeLog(Now.TimeOfDay.ToString & "  Error de credenciales.")
                        ' A credentials error stops the whole batch at once. This row and every
                        ' row after it keep EnviadoACentral=0, and the error summary is not
                        ' written.
                        Exit Sub

                    Case Else
                        ' A reply that mentions IX_lUnico means the central side already holds
                        ' this row, so it is marked as sent to avoid resending it on every run. If
                        ' that update fails, the error is ignored and the row is simply offered
                        ' again next time.
                        If InStr(sRespuesta, "IX_lUnico") > 0 Then  'Registro duplicado. lo marcamos como transferido
                            Try
                                sSQL = "UPDATE InformacionAdicionalDetalleVenta SET EnviadoACentral=1 WHERE Posicion=" & dttTablas.Rows(i)("Posicion")
                                Aplicacion.ExecuteSQL(sSQL, 0)
                                iRegistrosOk = iRegistrosOk + 1
                            Catch ex As Exception

                            End Try
                        Else    'Error no controlado. lo dejamos para procesar luego
                            ' Builds a comma-separated list of the Posicion values that failed,
                            ' used only for the summary log. For example, failures at 12 and then
                            ' 15 give "12,15".
                            sRegistrosError = sRegistrosError & IIf(sRegistrosError.Length > 0, "," & dttTablas.Rows(i)("Posicion").ToString, dttTablas.Rows(i)("Posicion").ToString)
                            iRegistrosError = iRegistrosError + 1
                            Aplicacion.EscribeLog(Now & "   Error grabando Informacion adicional " & sRespuesta)
                        End If
                End Select

            Next
            ' One summary line lists the count and positions of the rows left unsent. It is
            ' written only when at least one row hit an unhandled reply.
            If iRegistrosError > 0 Then
                Aplicacion.EscribeLog(Now.TimeOfDay.ToString & "  Registros no procesados correctamente en InformacionAdicionalDetalleVenta: " & iRegistrosError & " (" & sRegistrosError & ")")
            End If
        Catch ex As Exception
            Aplicacion.EscribeLog("Error Procesando InformacionAdicional: " & dttTablas.Rows(i)("Posicion") & " -- " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same send-and-mark cycle for DiarioCaja. In addition, once the loop ends,
    ''' ProcesaCintaControl runs if any sent entry had ConceptoId "CD".
    ''' </summary>
    Private Shared Sub ProcesaDiario()
        Dim dttTablas As DataTable = Nothing
        Dim i, iRegistrosError, iRegistrosOk As Integer
        Dim sSQL As String
        Dim sRegistrosError As String
        Dim sRespuesta As String
        Dim sWhere As String = ""
        Dim blnEnviarConfirmacion As Boolean = False

        Try
            Try
                ' The store filter uses the Tienda column, as in InformacionAdicionalDetalleVenta.
                If oAplicacion.EnviarDatosDeTodasLasTiendas Then
                    sSQL = "SELECT * FROM DiarioCaja WHERE EnviadoACentral=0"
                Else
                    sSQL = "SELECT * FROM DiarioCaja WHERE Tienda=" & Tienda & " AND EnviadoACentral=0"
                End If
                dttTablas = Aplicacion.ExecuteSQL2DT(sSQL)
            Catch ex As Exception
                Aplicacion.EscribeLog(Now & "   Inicio ProcesaDiario " & ex.Message)
                blnProcesando = False
                Exit Sub
            End Try

            If (oAplicacion.LogExtendido = True AndAlso dttTablas.Rows.Count > 0) Then
                Aplicacion.EscribeLog(Now & "   Enviando " & CStr(dttTablas.Rows.Count) & " registros de diario de caja")
            End If

            iRegistrosOk = 0
            iRegistrosError = 0
            sRegistrosError = ""

            For i = 0 To dttTablas.Rows.Count - 1
                sWhere = "Posicion=" & dttTablas.Rows(i)("Posicion")

                Dim dtt As New DataTable
                Dim dts As New DataSet

                dtt = Aplicacion.ExecuteSQL2DT("SELECT * FROM DiarioCaja WHERE " & sWhere)
                dts.Tables.Add(dtt)
                If Not dts Is Nothing Then
                    dts.ExtendedProperties("UTCDifference") = System.TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now).Ticks.ToString
                End If
                sRespuesta = oweb.TransferirDiarioCaja(Aplicacion.IdClienteSydeRel, dts)
                Select Case sRespuesta
                    Case "0"  'Actualizamos el registro para marcarlo como transferido
                        sSQL = "UPDATE DiarioCaja SET EnviadoACentral=1 WHERE Posicion=" & dttTablas.Rows(i)("Posicion")
                        Aplicacion.ExecuteSQL(sSQL, 0)
                        iRegistrosOk = iRegistrosOk + 1
                        ' Only a "0" reply can set the flag. A CD row that comes back as a
                        ' duplicate is marked sent but does not trigger ProcesaCintaControl.
                        If dttTablas.Rows(i)("ConceptoId") = "CD" Then
                            blnEnviarConfirmacion = True
                        End If
                    Case "-2"   'Error de credenciales
                        Aplicacion.EscribeLog(Now.TimeOfDay.ToString & "  Error de credenciales.")
                        Exit Sub
                    Case Else
                        If InStr(sRespuesta, "IX_lUnico") > 0 Then  'Registro duplicado. lo marcamos como transferido
                            Try
                                sSQL = "UPDATE DiarioCaja SET EnviadoACentral=1 WHERE Posicion=" & dttTablas.Rows(i)("Posicion")
                                Aplicacion.ExecuteSQL(sSQL, 0)
                                iRegistrosOk = iRegistrosOk + 1
                            Catch ex As Exception

                            End Try
                        Else    'Error no controlado. lo dejamos para procesar luego.
                            sRegistrosError = sRegistrosError & IIf(sRegistrosError.Length > 0, "," & dttTablas.Rows(i)("Posicion").ToString, dttTablas.Rows(i)("Posicion").ToString)
                            iRegistrosError = iRegistrosError + 1
                            Aplicacion.EscribeLog(Now & "   Error grabando Diario " & sRespuesta)
                        End If
                End Select

            Next

            If iRegistrosError > 0 Then
                Aplicacion.EscribeLog(Now.TimeOfDay.ToString & "  Registros no procesados correctamente en DiarioCaja: " & iRegistrosError & " (" & sRegistrosError & ")")
            End If
            ' ProcesaCintaControl runs at most once per call, after every row has been tried. It
            ' is not reached when the loop stops on a credentials error.
            If blnEnviarConfirmacion Then
                ProcesaCintaControl()
            End If
        Catch ex As Exception
            Aplicacion.EscribeLog("Error Procesando Diario de Caja: " & dttTablas.Rows(i)("Posicion") & " -- " & ex.Message)
        End Try


    End Sub


    ''' <summary>
    ''' Same send-and-mark cycle for the Estadisticas table, sent through
    ''' TransferirEstadisticaVentas.
    ''' </summary>
    Private Shared Sub ProcesaEstVen()
        Dim dttTablas As DataTable = Nothing
        Dim i As Integer
        Dim sSQL As String
        Dim iRegistrosError, iRegistrosOk As Integer
        Dim sRegistrosError As String
        Dim sRespuesta As String
        Dim sWhere As String

        Try
            Try
                If (oAplicacion.EnviarDatosDeTodasLasTiendas = True) Then
                    sSQL = "SELECT * FROM Estadisticas WHERE  EnviadoACentral=0"
                Else
                    ' This table holds the store number in NumeroDeTienda, not Tienda, so this
                    ' filter differs from the other routines.
                    sSQL = "SELECT * FROM Estadisticas WHERE NumeroDeTienda=" & Tienda & " AND EnviadoACentral=0"
                End If
                dttTablas = Aplicacion.ExecuteSQL2DT(sSQL)
            Catch ex As Exception
                Aplicacion.EscribeLog(Now & "   Inicio ProcesaEstVen " & ex.Message)
                blnProcesando = False
                Exit Sub
            End Try

            If (oAplicacion.LogExtendido = True AndAlso dttTablas.Rows.Count > 0) Then
                Aplicacion.EscribeLog(Now & "   Enviando " & CStr(dttTablas.Rows.Count) & " registros de estadísticas")
            End If


            iRegistrosOk = 0
            iRegistrosError = 0
            sRegistrosError = ""

            For i = 0 To dttTablas.Rows.Count - 1

                sWhere = "Posicion=" & dttTablas.Rows(i)("Posicion")

                Dim dtt As New DataTable
                Dim dts As New DataSet

                dtt = Aplicacion.ExecuteSQL2DT("SELECT * FROM Estadisticas WHERE " & sWhere)
                dts.Tables.Add(dtt)
                dts.ExtendedProperties("UTCDifference") = System.TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now).Ticks.ToString
                sRespuesta = oweb.TransferirEstadisticaVentas(Aplicacion.IdClienteSydeRel, dts)
                Select Case sRespuesta
                    Case "0"  'Actualizamos el registro para marcarlo como transferido
                        sSQL = "UPDATE Estadisticas SET EnviadoACentral=1 WHERE Posicion=" & dttTablas.Rows(i)("Posicion")
                        Aplicacion.ExecuteSQL(sSQL, 0)
                        iRegistrosOk = iRegistrosOk + 1

                    Case "-2"   'Error de credenciales
                        Aplicacion.EscribeLog(Now.TimeOfDay.ToString & "  Error de credenciales.")
                        Exit Sub

                    Case Else
                        If InStr(sRespuesta, "IX_lUnico") > 0 Then  'Registro duplicado. lo marcamos como transferido
                            Try
                                sSQL = "UPDATE Estadisticas SET EnviadoACentral=1 WHERE Posicion=" & dttTablas.Rows(i)("Posicion")
                                Aplicacion.ExecuteSQL(sSQL, 0)
                                iRegistrosOk = iRegistrosOk + 1
                            Catch ex As Exception

                            End Try
                        Else    'Error no controlado. lo dejamos para procesar luego
                            sRegistrosError = sRegistrosError & IIf(sRegistrosError.Length > 0, "," & dttTablas.Rows(i)("Posicion").ToString, dttTablas.Rows(i)("Posicion").ToString)
                            iRegistrosError = iRegistrosError + 1
                            Aplicacion.EscribeLog(Now & "   Error grabando Estadistica " & sRespuesta)
                        End If
                End Select

            Next
            If iRegistrosError > 0 Then
                Aplicacion.EscribeLog(Now.TimeOfDay.ToString & "  Registros no procesados correctamente en Estadistica: " & iRegistrosError & " (" & sRegistrosError & ")")
            End If

        Catch ex As Exception
            Aplicacion.EscribeLog("Error Procesando Estadisticas: " & dttTablas.Rows(i)("Posicion") & " -- " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same send-and-mark cycle for MovimientosAlmacen, but some movement types are left out of the
    ''' batch. Those rows are never selected, so they stay at EnviadoACentral=0.
    ''' </summary>
    Private Shared Sub ProcesaMovAlm()
        Dim dttTablas As DataTable = Nothing
        Dim i As Integer
        Dim sSQL As String = ""
        Dim iRegistrosError As Integer
        Dim iRegistrosOk As Integer
        Dim sRegistrosError As String
        Dim sRespuesta As String
        Dim sWhere As String

        Try
            Try
                If (oAplicacion.EnviarDatosDeTodasLasTiendas = True) Then
                    sSQL = "SELECT * FROM MovimientosAlmacen WHERE EnviadoACentral=0"
                Else
                    ' The store filter here uses the Almacen column against Tienda.
                    sSQL = "SELECT * FROM MovimientosAlmacen WHERE Almacen=" & Tienda & " AND EnviadoACentral=0"
                End If
                ' Movement types EI, DI and SRI are always left out, whatever the store or
                ' parameter settings.
                sSQL = sSQL & " AND TipoDeMovimiento <>'EI' AND TipoDeMovimiento <>'DI' AND TipoDeMovimiento <>'SRI' "
                Dim blnFranquiciaGC As Boolean = 0
                ' blnFranquiciaGC only records that dttTienda has a row with a non-null
                ' Franquicia. It lets the next condition read that column without touching a
                ' missing table or a DBNull.
                If Not dttTienda Is Nothing _
                    AndAlso dttTienda.Rows.Count > 0 _
                    AndAlso Not dttTienda.Rows(0)("Franquicia") Is DBNull.Value Then
                    blnFranquiciaGC = 1
                End If
                ' FP and AP movements are kept, with no parameter lookup, only for a franchise
                ' store whose GestionCentralizada is non-null and False. For example,
                ' Franquicia=True with GestionCentralizada=False skips this block.
                ' Franquicia=False, a null GestionCentralizada, or an empty dttTienda all enter
                ' it.
                If Not (blnFranquiciaGC _
                    AndAlso dttTienda.Rows(0)("Franquicia") _
                    AndAlso Not dttTienda.Rows(0)("GestionCentralizada") Is DBNull.Value _
                    AndAlso Not dttTienda.Rows(0)("GestionCentralizada")) Then

                    Dim dttEmpPar As DataTable = Aplicacion.ExecuteSQL2DT("SELECT * FROM EmpresaParametros WHERE Clave='ForzarGeneracionAlbaranProveedorEnTienda'")
                    ' Rows.Count is used as a Boolean here, so any non-zero count means the
                    ' parameter row exists.
                    If Not dttEmpPar Is Nothing AndAlso dttEmpPar.Rows.Count Then
                        ' A parameter value that is null, empty or "N" removes FP and AP movements
                        ' from the batch. Any other value keeps them.
                        If dttEmpPar.Rows(0)("Valor") Is DBNull.Value OrElse dttEmpPar.Rows(0)("Valor") = "" OrElse dttEmpPar.Rows(0)("Valor") = "N" Then
                            sSQL = sSQL & " AND TipoDeMovimiento <>'FP' AND TipoDeMovimiento <>'AP'"
                        End If
                    Else
                        ' When the ForzarGeneracionAlbaranProveedorEnTienda row is missing, FP and
                        ' AP movements are left out, the same as for "N".
                        sSQL = sSQL & " AND TipoDeMovimiento <>'FP' AND TipoDeMovimiento <>'AP'"
                    End If
                End If
                dttTablas = Aplicacion.ExecuteSQL2DT(sSQL)
            Catch ex As Exception
                ' The built query is added to the log, because the WHERE clause depends on the
                ' store data and the parameter and can differ from one run to the next.
                Aplicacion.EscribeLog(Now & "   Inicio ProcesaMovAlm " & ex.Message & "sSQL: " & sSQL)
                blnProcesando = False
                Exit Sub
            End Try

            If (oAplicacion.LogExtendido = True AndAlso dttTablas.Rows.Count > 0) Then
                Aplicacion.EscribeLog(Now & "   Enviando " & CStr(dttTablas.Rows.Count) & " registros de Movimientos")
            End If

            iRegistrosOk = 0
            iRegistrosError = 0
            sRegistrosError = ""

            For i = 0 To dttTablas.Rows.Count - 1

                sWhere = "Posicion=" & dttTablas.Rows(i)("Posicion")

                Dim dtt As New DataTable
                Dim dts As New DataSet

                ' Each movement is re-read and sent on its own, and the reply codes are handled as
                ' in the other three routines.
                dtt = Aplicacion.ExecuteSQL2DT("SELECT * FROM MovimientosAlmacen WHERE " & sWhere)
                dts.Tables.Add(dtt)
                dts.ExtendedProperties("UTCDifference") = System.TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now).Ticks.ToString
                sRespuesta = oweb.TransferirMovimientosAlmacen(Aplicacion.IdClienteSydeRel, dts)
                Select Case sRespuesta
                    Case "0"  'Actualizamos el registro para marcarlo como transferido
                        sSQL = "UPDATE MovimientosAlmacen SET EnviadoACentral=1 WHERE Posicion=" & dttTablas.Rows(i)("Posicion")
                        Aplicacion.ExecuteSQL(sSQL, 0)
                        iRegistrosOk = iRegistrosOk + 1

                    Case "-2"   'Error de credenciales
                        Aplicacion.EscribeLog(Now.TimeOfDay.ToString & "  Error de credenciales.")
                        Exit Sub

                    Case Else
                        If InStr(sRespuesta, "IX_lUnico") > 0 Then  'Registro duplicado. lo marcamos como transferido
                            Try
                                sSQL = "UPDATE MovimientosAlmacen SET EnviadoACentral=1 WHERE Posicion=" & dttTablas.Rows(i)("Posicion")
                                Aplicacion.ExecuteSQL(sSQL, 0)
                                iRegistrosOk = iRegistrosOk + 1
                            Catch ex As Exception

                            End Try
                        Else    'Error no controlado. lo dejamos para procesar luego
                            sRegistrosError = sRegistrosError & IIf(sRegistrosError.Length > 0, "," & dttTablas.Rows(i)("Posicion").ToString, dttTablas.Rows(i)("Posicion").ToString)
                            iRegistrosError = iRegistrosError + 1
                            Aplicacion.EscribeLog(Now & "   Error grabando MovAlm " & sRespuesta)
                        End If
                End Select

            Next
            If iRegistrosError > 0 Then
                Aplicacion.EscribeLog(Now.TimeOfDay.ToString & "  Registros procesados incorrectamente en movimientos: " & iRegistrosError & " (" & sRegistrosError & ")")
            End If

        Catch ex As Exception
            Aplicacion.EscribeLog("Error Procesando Movimientos almacén: " & dttTablas.Rows(i)("Posicion") & " -- " & ex.Message)
        End Try

    End Sub


#End Region

End Class
