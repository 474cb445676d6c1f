' Runs as a Windows service that turns timer ticks into named jobs and works through them one at a
' time against a local SQL Server database and a remote web service. Each job timer only queues a
' job name. A general timer calls ProcesaCola, which checks that the SQL Server service is up
' before it dispatches anything. If that service is stopped, it is restarted and a retry timer
' reconnects in the background. The upload routines read rows not yet marked as sent, send each
' row to the web service as a one-table DataSet, and mark it as sent when the service accepts it
' or reports a duplicate key. The queue, the busy flag blnProcesando and the service-check guard
' are shared state across these ticks.
Imports System.ServiceProcess
Imports System.Configuration.Install
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.Threading
Imports System.Timers
Imports System.Runtime
Imports microsoft.win32

Partial Public Class CCServicio
    Inherits System.ServiceProcess.ServiceBase

    ''' <summary>
    ''' Declared WithEvents, so assigning a new Timer in ServicioIniciadoOK moves the Handles
    ''' binding to that instance.
    ''' </summary>
    Private Shared WithEvents RelojIntentosConexion As System.Timers.Timer
    Private Shared oAplicacion As Aplicacion
    Private Shared aCola As Queue
    ''' <summary>
    ''' Store number, concatenated straight into SQL filters and into the message owner text.
    ''' </summary>
    Private Shared Tienda As Long
    ''' <summary>
    ''' Failed connection attempts. The retry timer increments it, and it is reset to 0 before each
    ''' restart wait.
    ''' </summary>
    Private Shared iIntentosGastados As Integer
    ''' <summary>
    ''' Set to True by the retry timer handler once the connection opens. True is what ends the wait
    ''' loop in ServicioIniciadoOK.
    ''' </summary>
    Private Shared bNoPuedoConectarme As Boolean
    ''' <summary>
    ''' Enables the forced-synchronization path in ProcesaCola.
    ''' </summary>
    Private Shared bSincronizarConCentral As Boolean
    Private Shared oweb As web.VgeServicios
    ''' <summary>
    ''' ProcesaCola dispatches only while this is False. It is cleared when the queue is empty, or
    ''' when more than 20 jobs wait while it is set.
    ''' </summary>
    Private Shared blnProcesando As Boolean
    Private Shared blnServicio As Boolean 'Esta variable global se usará como semáforo
    ''' <summary>
    ''' ProcesaCola takes this lock with TryEnter, so an overlapping tick skips instead of waiting.
    ''' Encolar locks aCola instead, so timers can still queue jobs while a job runs.
    ''' </summary>
    Private Shared ReadOnly oBloqueoCola As New Object

    ''' <summary>
    ''' Queues a job name under the queue lock. A job name is queued at most once, so repeated
    ''' ticks while the queue is stalled add nothing.
    ''' </summary>
    Private Shared Sub Encolar(ByVal sTarea As String)
        SyncLock aCola
            If Not aCola.Contains(sTarea) Then aCola.Enqueue(sTarea)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Each job timer only queues a name, and the work itself runs later on a general timer tick.
    ''' </summary>
    Private Shared Sub RelojDiario_Elapsed(ByVal sender As Object, ByVal e As ElapsedEventArgs)
        Encolar("ProcesaDiario")
    End Sub

    Private Shared Sub RelojPuntos_Elapsed(ByVal sender As Object, ByVal e As ElapsedEventArgs)
        Encolar("ProcesaPuntos")
    End Sub

    Private Shared Sub RelojMensajes_Elapsed(ByVal sender As Object, ByVal e As ElapsedEventArgs)
        Encolar("ProcesaMensajes")
    End Sub

    Private Shared Sub RelojAuditoria_Elapsed(ByVal sender As Object, ByVal e As ElapsedEventArgs)
        Encolar("ProcesaAuditoria")
    End Sub

    Private Shared Sub RelojEstVen_Elapsed(ByVal sender As Object, ByVal e As ElapsedEventArgs)
        Encolar("ProcesaEstVen")
    End Sub

    Private Shared Sub RelojMovAlm_Elapsed(ByVal sender As Object, ByVal e As ElapsedEventArgs)
        Encolar("ProcesaMovAlm")
    End Sub

    Private Shared Sub RelojSincronizar_Elapsed(ByVal sender As Object, ByVal e As ElapsedEventArgs)
        Encolar("SincronizarConLaBaseDeCentral")
    End Sub

    ''' <summary>
    ''' Every job executes from here, so job frequency is bounded by this timer as well as by the
    ''' job timers.
    ''' </summary>
    Private Shared Sub RelojGeneralCola_Elapsed(ByVal sender As Object, ByVal e As ElapsedEventArgs)
        ProcesaCola()
    End Sub

    Private Shared Sub RelojIntentosConexion_Elapsed(ByVal sender As Object, ByVal e As ElapsedEventArgs) Handles RelojIntentosConexion.Elapsed
        Try
            ' A new connection replaces Aplicacion.oConexion on each attempt.
            Aplicacion.oConexion = New SqlClient.SqlConnection(Aplicacion.strConnectionString)
            Aplicacion.oConexion.Open()
            bNoPuedoConectarme = True
            RelojIntentosConexion.Stop()
        Catch ex As Exception
            RelojIntentosConexion.Stop()
            Aplicacion.EscribeLog(Now & " No se pudo conectar al servidor: " & Aplicacion.strConnectionString & " Reintento n: " & CStr(iIntentosGastados + 1) & " " & ex.Message)
            iIntentosGastados += 1
        End Try
        ' Ticks run one at a time, because every outcome stops the timer and it only restarts
        ' while attempts remain. The wait loop in ServicioIniciadoOK quits when iIntentosGastados
        ' reaches Reintentos, and this check stops the timer at that same count. With
        ' Reintentos=3, no fourth attempt runs.
        If iIntentosGastados >= oAplicacion.Reintentos Then
            If RelojIntentosConexion.Enabled Then
                RelojIntentosConexion.Stop()
            End If
        Else
            If Not bNoPuedoConectarme Then
                RelojIntentosConexion.Start()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True when the SQL Server service is running, or when it was stopped, restarted and
    ''' reconnected. Returns False if the service is not found or the start fails. It also returns
    ''' False when reconnection fails.
    ''' </summary>
    Private Shared Function ServicioIniciadoOK() As Boolean
        Dim blnOk As Boolean = False
        'Solo hay un proceso a la vez
        If Not blnServicio Then
            blnServicio = True
            Dim i As Integer
            Dim servicioSQL As ServiceController = Nothing
            Dim Servicios() As ServiceController
            Try
                Servicios = ServiceController.GetServices
            Catch ex As NotImplementedException
                ' Mono has no service list: the server counts as running when it takes a connection.
                blnServicio = False
                Return ServidorSQLResponde()
            End Try
            'Buscamos el servicio de sql...

            Dim strServidor As String = oAplicacion.Server
            ' For a server given as "HOST\INSTANCE", only the instance name is kept and
            ' uppercased. For example, "SRV\TIENDA" becomes "TIENDA", which then matches a service
            ' such as "MSSQL$TIENDA".
            If InStr(oAplicacion.Server, "\") > 0 Then
                strServidor = Mid(oAplicacion.Server, InStr(oAplicacion.Server, "\") + 1).ToUpper
            End If
            If InStr(oAplicacion.Server, "\") > 0 Then
                For i = 0 To Servicios.Length - 1
                    ' InStr is a substring test, so "TIENDA" also matches "MSSQL$TIENDA2" if that
                    ' service is listed first.
                    If InStr(Servicios(i).ServiceName.ToUpper, "MSSQL$", CompareMethod.Binary) > 0 AndAlso InStr(Servicios(i).ServiceName.ToUpper, strServidor, CompareMethod.Binary) > 0 Then
                        servicioSQL = Servicios(i)
                        Exit For
                    End If
                Next
            Else
                For i = 0 To Servicios.Length - 1
                    If Servicios(i).ServiceName.ToUpper = "MSSQLSERVER" Then
                        servicioSQL = Servicios(i)
                        Exit For
                    End If
                Next
            End If
            ' If nothing matched, fall back in this order: the fixed name MSSQL$TELVIZA, then
            ' MSSQLSERVER, then the first service of any named instance.
            If servicioSQL Is Nothing Then
                For i = 0 To Servicios.Length - 1
                    If Servicios(i).ServiceName.ToUpper = "MSSQL$TELVIZA" Then
                        servicioSQL = Servicios(i)
                        Exit For
                    End If
                Next
            End If
            If servicioSQL Is Nothing Then
                For i = 0 To Servicios.Length - 1
                    If Servicios(i).ServiceName.ToUpper = "MSSQLSERVER" Then
                        servicioSQL = Servicios(i)
                        Exit For
                    End If
                Next
            End If
            If servicioSQL Is Nothing Then
                For i = 0 To Servicios.Length - 1
                    If InStr(Servicios(i).ServiceName.ToUpper, "MSSQL$", CompareMethod.Binary) > 0 Then
                        servicioSQL = Servicios(i)
                        Exit For
                    End If
                Next
            End If
            If Not servicioSQL Is Nothing Then
                ' Refresh reloads the status, because the controller holds whatever status it read
                ' when it was created.
                servicioSQL.Refresh()
                If servicioSQL.Status = ServiceControllerStatus.Stopped Then
                    Aplicacion.EscribeLog(Now & "   SERVICIO DE SQL PARADO POR CAUSAS AJENAS A VGECOMUNICACIONES, SE INTENTARÁ EL REINICIO.")
                    Try
                        servicioSQL.Start()
                        blnOk = True
                        Aplicacion.EscribeLog(Now & "   Servicio de sql activado OK")

                        ' Attempts are spaced Intervalos*15000 ms apart. For example, Intervalos=2
                        ' gives one attempt every 30 seconds.
                        RelojIntentosConexion = New System.Timers.Timer
                        With RelojIntentosConexion
                            .Interval = oAplicacion.Intervalos * 15000
                            .Start()
                        End With

                        iIntentosGastados = 0
                        bNoPuedoConectarme = False
                        Aplicacion.EscribeLog(Now & "   Intentando Reconectar con el servicio")

                        ' This stays True if reconnection fails. The next drain then waits until a
                        ' tick finds the queue empty or over 20 jobs.
                        blnProcesando = True
                        'mientras no me pueda conectar y no haya gastado los intentos estoy cascando el procesador, pero debería aguantar un poco 
                        'el tiempo que tarde en arrancar el servicio...
                        Do While bNoPuedoConectarme = False AndAlso iIntentosGastados < oAplicacion.Reintentos
                        Loop

                        Aplicacion.EscribeLog(Now & "  Reconexión realizara OK")

                        If bNoPuedoConectarme = False Then
                            Aplicacion.EscribeLog(Now & "  Después de varios reintentos no se ha podido establecer conexión con el servidor de SQL.")
                            For i = 0 To Servicios.Length - 1
                                Servicios(i).Dispose()
                            Next
                            blnServicio = False
                            ' Exit Function returns the function's implicit value, which is never
                            ' assigned here, so the caller gets False even though blnOk was set.
                            Exit Function
                        Else
                            ' Jobs queued before the restart are dropped after a successful
                            ' reconnect.
                            SyncLock aCola
                                aCola.Clear()
                            End SyncLock
                            blnProcesando = False
                        End If

                        blnOk = True
                    Catch ex As Exception
                        Aplicacion.EscribeLog(Now & "   Error arrancando servicio de sql " & ex.Message)
                        blnOk = False
                    End Try
                ElseIf servicioSQL.Status = ServiceControllerStatus.Running Then
                    ' Any other status, such as StartPending or Paused, leaves blnOk False.
                    blnOk = True
                End If
            Else
                Aplicacion.EscribeLog(Now & "   servicio de sql es nothing")
            End If
            ' Every controller returned by GetServices is disposed, including the one that
            ' matched.
            For i = 0 To Servicios.Length - 1
                Servicios(i).Dispose()
            Next
            blnServicio = False
        Else
            ' A concurrent call that finds the guard set reports True without checking the
            ' service.
            blnOk = True
        End If
        Return blnOk

    End Function

    ''' <summary>
    ''' Drains the job queue on each general tick. When the store's ForzarSincronizar flag is set,
    ''' it runs a forced synchronization instead of the queued jobs.
    ''' </summary>
    Private Shared Sub ProcesaCola()
        'Solo un tick procesa la cola a la vez
        If Not Monitor.TryEnter(oBloqueoCola) Then Exit Sub
        Try

        ' The heartbeat line is logged only on ticks that find nothing queued.
        If oAplicacion.LogExtendido AndAlso aCola.Count = 0 Then
            Aplicacion.EscribeLog(Now & "   Checking tasks...")
        End If

        'Si no hay nada en la cola ya puedo reanudar los procesos
        If aCola.Count = 0 Then
            blnProcesando = False
        End If

        'Si se está procesando y hay 20 elementos en la cola hay un problema y me cargo todo lo que hay hasta el momento...
        'porque sino entro en bucle de error y no hace nada
        If aCola.Count > 20 AndAlso blnProcesando = True Then
            Aplicacion.EscribeLog(Now & "   Saturación en red, reactivando...")
            blnProcesando = False
        End If

        ' With SQL Compact there is no server service to check. An Exit Sub here still runs the
        ' Finally block, so the lock is released.
        If Aplicacion.blnSQLCompact = False AndAlso Not ServicioIniciadoOK() Then
            Exit Sub
        End If

        'Controlaré que sólo esté procesando una llamada a la vez
        If Not blnProcesando Then
            Dim blnForzarSincronizacion As Boolean = False
            Dim sFuncion As String
            'Debería hacerlo solo para mi tienda, para que no lea todos los campos
            Try
                ' The scalar result is converted to Boolean. A failed query leaves the value
                ' False, so only queued jobs run.
                blnForzarSincronizacion = Aplicacion.ExecuteScalar("SELECT ForzarSincronizar FROM Tiendas WHERE NumeroDeTienda=" & Tienda)
            Catch ex As Exception
                'No informo, sucederá que el campo aun no existirá en las tiendas...
            End Try
            'Forzar sincronización desde el terminal
            If bSincronizarConCentral AndAlso blnForzarSincronizacion Then
                'Marco que estoy procesando la llamada para que no pueda entrar otra vez
                blnProcesando = True
                ' When no forced date was stored, the last incorporation date is used instead.
                Dim strForzarSincronizarFecha As String = Aplicacion.ExecuteScalar("SELECT CASE WHEN ForzarSincronizarFecha IS NULL THEN FechaUltimaIncorporacion ELSE ForzarSincronizarFecha END as FechaForzar FROM Tiendas WHERE NumeroDeTienda=" & Tienda)
                ' A date starting with "01/01/1900" counts as no date. For example, "01/01/1900
                ' 0:00:00" becomes "".
                If strForzarSincronizarFecha.Length > 9 AndAlso Mid(strForzarSincronizarFecha, 1, 10) = "01/01/1900" Then
                    strForzarSincronizarFecha = ""
                End If
                ' The completion message is built from the date as read, before the TRUE/FALSE
                ' cleanup below, but it is inserted only after the sync finishes.
                Dim strSQLInsert As String = "INSERT INTO Mensajes (Tipo,Asunto,Mensaje,Propietario,Fecha,Tienda,Enviado,Leido) "
                strSQLInsert &= " VALUES ('Mensaje','Sincronización finalizada','La sincronización lanzada desde el tpv, ha acabado. " & Replace(strForzarSincronizarFecha, "'", "''") & "','TPVT" & Tienda & "',"
                ' Style 103 parses text as dd/mm/yyyy, so this holds only when the machine's
                ' culture formats Now that way.
                strSQLInsert &= " CONVERT(Datetime,'" & Now.ToString & "',103)," & Tienda & ",0,0)"
                ' The request is cleared before the sync runs, so later ticks do not repeat it
                ' even if the sync throws.
                Aplicacion.ExecuteSQL("UPDATE Tiendas SET ForzarSincronizar=0,ForzarSincronizarFecha=null WHERE NumeroDeTienda=" & Tienda, 0)

                'Enviar un mensaje a la tienda indicando que termino la sincronización
                If strForzarSincronizarFecha.ToUpper = "FALSE" OrElse strForzarSincronizarFecha.ToUpper = "TRUE" Then
                    strForzarSincronizarFecha = ""
                End If
                Aplicacion.EscribeLog(Now & "   Forzar sincronización " & strForzarSincronizarFecha)
                ' A non-empty date is handed to the sync here, whereas the queued path always
                ' passes "".
                SincronizarConLaBaseDeCentral(strForzarSincronizarFecha)
                SincronizarTiendaConCentral()

                Aplicacion.ExecuteSQL(strSQLInsert, 0)

                'Desmarco y me salgo del procesamiento de la cola
                blnProcesando = False
            Else
                ' Count is read outside the lock, but each Dequeue is locked. Jobs queued while
                ' earlier jobs run are handled in this same call.
                Do While aCola.Count > 0
                    SyncLock aCola
                        sFuncion = aCola.Dequeue
                    End SyncLock
                    blnProcesando = True
                    Select Case sFuncion
                        Case "ProcesaMovAlm"
                            ProcesaMovAlm()
                        Case "ProcesaEstVen"
                            ProcesaEstVen()
                        ' The daily job also runs three further routines in a fixed order.
                        Case "ProcesaDiario"
                            ProcesaDiario()
                            ProcesaInformacionAdicional()
                            ProcesaControlHorario()
                            ProcesaTPVDesgloseMonetario()
                        Case "ProcesaPuntos"
                            ProcesaPuntos()
                        Case "ProcesaMensajes"
                            ProcesaMensajes()
                        Case "ProcesaAuditoria"
                            ProcesaAuditoria()
                        Case "SincronizarConLaBaseDeCentral"
                            SincronizarConLaBaseDeCentral("")
                            SincronizarTiendaConCentral()
                    End Select
                    ' If a job throws, this line is skipped and the exception leaves ProcesaCola
                    ' with blnProcesando still True. Dispatch then resumes only when the queue
                    ' empties or exceeds 20 jobs.
                    blnProcesando = False
                Loop
            End If
        End If

        Finally
            Monitor.Exit(oBloqueoCola)
        End Try
    End Sub

    ''' <summary>
    ''' Sends unsent cash-breakdown rows one at a time to the web service and marks each accepted
    ''' row as sent, so a row that fails is retried on a later daily run.
    ''' </summary>
    Private Shared Sub ProcesaTPVDesgloseMonetario()
        Dim oDt As DataTable = Nothing
        Dim i As Integer
        Dim sSQl, sRes As String
        Dim sMensajeError As String = ""
        Dim iReg As Integer = 0
        Dim iNoProcesados As Integer = 0
        Dim sNoProcesados As String = ""
        Try
            Try
                ' The first query takes every store's unsent rows, and the second takes only this
                ' store's.
                If oAplicacion.EnviarDatosDeTodasLasTiendas = True Then
                    sSQl = "SELECT * FROM TpvDesgloseMonetario WHERE EnviadoACentral=0"
                Else
                    sSQl = "SELECT * FROM TpvDesgloseMonetario WHERE NumeroDeTienda=" & Tienda & " AND EnviadoACentral=0"
                End If
                oDt = Aplicacion.ExecuteSQL2DT(sSQl)
            Catch ex As Exception
                ' A failed read ends the job quietly and clears the busy flag.
                blnProcesando = False
                Exit Sub
            End Try
            If oAplicacion.LogExtendido AndAlso oDt.Rows.Count > 0 Then
                Aplicacion.EscribeLog(Now & "   Enviando " & oDt.Rows.Count & " registros de desglose monetario")
            End If
            For i = 0 To oDt.Rows.Count - 1
                ' This string is the WHERE clause for re-reading and marking the row, and it is
                ' also the tag used in error logs. For example, Posicion=17 gives "Posicion=17".
                sMensajeError = "Posicion=" & oDt.Rows(i)("Posicion")
                Dim dtData As New DataTable
                Dim ds As New DataSet
                ' The row is re-read alone so that each call to the web service carries exactly
                ' one record.
                dtData = Aplicacion.ExecuteSQL2DT("SELECT * FROM TpvDesgloseMonetario WHERE " & sMensajeError)
                ds.Tables.Add(dtData)
                ' The local UTC offset travels as ticks. For example, UTC+1 gives "36000000000".
                ds.ExtendedProperties("UTCDifference") = TimeZone.CurrentTimeZone.GetUtcOffset(System.DateTime.Now).Ticks.ToString
                sRes = oweb.TransferirDesgloseMonetario(Aplicacion.IdClienteSydeRel, ds)
                ' "0" means the service accepted the row. "-2" is logged as a credentials error.
                ' Any other value is error text.
                Select Case sRes
                    Case "0"
                        sSQl = "UPDATE TpvDesgloseMonetario SET EnviadoACentral=1 WHERE " & sMensajeError
                        Aplicacion.ExecuteSQL(sSQl, 0)
                        iReg += 1
                    Case "-2"
                        Aplicacion.EscribeLog(Now.TimeOfDay.ToString & "  Error de credenciales.")
                        ' The batch stops at the first credentials error, so the remaining rows
                        ' stay unsent. The not-processed summary is not logged in this case.
                        Exit Sub
                    Case Else
                        ' A unique-index or primary-key error means central already holds the row,
                        ' so it is marked as sent anyway.
                        If InStr(sRes, "IX_lUnico") > 0 OrElse InStr(sRes.ToUpper, "PRIMARY KEY") <> 0 Then
                            Try
                                sSQl = "UPDATE TpvDesgloseMonetario SET EnviadoACentral=1 WHERE " & sMensajeError
                                Aplicacion.ExecuteSQL(sSQl, 0)
                                iReg += 1
                            Catch ex As Exception
                                'Error al actualizar
                            End Try
                        Else
                            ' Failed keys are joined with commas, for example
                            ' "Posicion=3,Posicion=8".
                            sNoProcesados &= IIf(sNoProcesados.Length > 0, "," & sMensajeError, sMensajeError)
                            iNoProcesados += 1

                            Aplicacion.EscribeLog(Now & "   Error grabando desglose monetario " + sRes)
                        End If
                End Select

            Next
            ' The summary is logged only when at least one row was rejected for a reason other
            ' than a duplicate.
            If iNoProcesados > 0 Then
                Aplicacion.EscribeLog(Now & "  Registros no procesados correctamente en desglose monetario: " & iNoProcesados & " (" & sNoProcesados & ")")
            End If
        Catch ex As Exception
            'Aqui vengo cuando algo ha ido mal en el proceso de datos
            Aplicacion.EscribeLog("Error Procesando desglose monetario: " & sMensajeError + " -- " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same send-and-mark loop as the cash breakdown, for cash register control tapes.
    ''' </summary>
    Private Shared Sub ProcesaCintaControl()
        Dim oDt As DataTable = Nothing
        Dim i As Integer
        Dim sSQl, sRes As String
        Dim sMensajeError As String = ""
        Dim iReg As Integer = 0
        Dim iNoProcesados As Integer = 0
        Dim sNoProcesados As String = ""
        Try
            Try
                If oAplicacion.EnviarDatosDeTodasLasTiendas = True Then
                    sSQl = "SELECT * FROM TpvCintaDeControlCajas WHERE EnviadoACentral=0"
                Else
                    sSQl = "SELECT * FROM TpvCintaDeControlCajas WHERE NumeroDeTienda=" & Tienda & " AND EnviadoACentral=0"
                End If
                oDt = Aplicacion.ExecuteSQL2DT(sSQl)
            Catch ex As Exception
                blnProcesando = False
                Exit Sub
            End Try
            If oAplicacion.LogExtendido AndAlso oDt.Rows.Count > 0 Then
                Aplicacion.EscribeLog(Now & "   Enviando " & oDt.Rows.Count & " registros de cinta de control")
            End If
            For i = 0 To oDt.Rows.Count - 1
                ' A tape row is identified by store, register and Z number together. For example,
                ' "NumeroDeTienda=5 AND NumeroDeCaja=2 AND Z=140".
                sMensajeError = "NumeroDeTienda=" & oDt.Rows(i)("NumeroDeTienda") & " AND NumeroDeCaja=" & oDt.Rows(i)("NumeroDeCaja") & " AND Z=" & oDt.Rows(i)("Z")
                Dim dtData As New DataTable
                Dim ds As New DataSet
                dtData = Aplicacion.ExecuteSQL2DT("SELECT * FROM TpvCintaDeControlCajas WHERE " & sMensajeError)
                ds.Tables.Add(dtData)
                ds.ExtendedProperties("UTCDifference") = TimeZone.CurrentTimeZone.GetUtcOffset(System.DateTime.Now).Ticks.ToString
                sRes = oweb.TransferirCintaDeControl(Aplicacion.IdClienteSydeRel, ds)
                Select Case sRes
                    Case "0"
                        sSQl = "UPDATE TpvCintaDeControlCajas SET EnviadoACentral=1 WHERE " & sMensajeError
                        Aplicacion.ExecuteSQL(sSQl, 0)
                        iReg += 1
                    Case "-2"
                        Aplicacion.EscribeLog(Now.TimeOfDay.ToString & "  Error de credenciales.")
                        ' As with the cash breakdown, a credentials error leaves the remaining
                        ' rows for a later run and skips the summary.
                        Exit Sub
                    Case Else
                        ' Duplicate-key replies mean central already has this tape row, so it is
                        ' marked as sent.
                        If InStr(sRes, "IX_lUnico") > 0 OrElse InStr(sRes.ToUpper, "PRIMARY KEY") <> 0 Then
                            Try
                                sSQl = "UPDATE TpvCintaDeControlCajas SET EnviadoACentral=1 WHERE " & sMensajeError
                                Aplicacion.ExecuteSQL(sSQl, 0)
                                iReg += 1
                            Catch ex As Exception
                                'Error al actualizar
                            End Try
                        Else
                            ' Failed keys are comma-joined for the summary, each one a full
                            ' three-part condition.
                            sNoProcesados &= IIf(sNoProcesados.Length > 0, "," & sMensajeError, sMensajeError)
                            iNoProcesados += 1

                            Aplicacion.EscribeLog(Now & "   Error grabando cinta de control " + sRes)
                        End If
                End Select

            Next
            ' The count covers only rows rejected for reasons other than duplicates.
            If iNoProcesados > 0 Then
                Aplicacion.EscribeLog(Now & "  Registros no procesados correctamente en cinta de control: " & iNoProcesados & " (" & sNoProcesados & ")")
            End If
        Catch ex As Exception
            'Aqui vengo cuando algo ha ido mal en el proceso de datos
            Aplicacion.EscribeLog("Error Procesando cinta de control: " & sMensajeError + " -- " & ex.Message)
        End Try
    End Sub

End Class
