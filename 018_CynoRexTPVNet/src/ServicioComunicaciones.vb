' Sends rows not yet sent from the local point-of-sale database to a central server through
' Aplicacion.WS. It also writes a daily text log and reports whether this store is a sub-central
' with dependent stores. EnviarVentas is the entry point: it reads row 0 of Aplicacion.dttTienda
' and, only when the web service is enabled and the connection mode is 5, calls the senders in a
' fixed order. Each sender selects rows with EnviadoACentral=0 and sends each one as its own
' single-table DataSet tagged with the local UTC offset. It sets EnviadoACentral=1 when the
' service replies "0" or reports a duplicate key, and a "-2" reply stops that sender for the rest
' of the pass. EscribeLog keeps one shared StreamWriter open across calls, and ProcesaDiario
' itself starts the control-tape sender when it sends a closing entry.
Imports CynoRex.TPV.Net.Servicio.DatosSubCentralObsoleto
Imports CynoRex.TPV.Net.Servicio.DatosTiendaObsoleto
Imports CynoRex.TPV.Net.Servicio.DatosTPV
Imports System.ServiceProcess
Imports CynoRex.Contabilidad
Imports CynoRex.vb6


Imports System.Timers
Imports CynoRex.Servicio
Imports System.IO
Imports CrystalDecisions
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Runtime.InteropServices
Imports System.Web.Mail
Imports System.Data.Sql
Imports System.Web


Imports CynoRex.TPV.Net.Servicio
Imports CynoRex.Helpers

Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.Xml.XPath
Imports CynoRex.TPV.Net.Servicio.EventLogReg



Imports ICSharpCode.SharpZipLib.BZip2
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Data.SqlServerCe


Partial Public Class ServicioComunicaciones

    Public Shared bConInterficie As Boolean
    ''' <summary>
    ''' Shared writer reused by every EscribeLog call; it stays open between calls and is replaced
    ''' only when the day's file does not exist yet.
    ''' </summary>
    Shared olog As StreamWriter
    ''' <summary>
    ''' Path of the current day's log file, recomputed on each EscribeLog call.
    ''' </summary>
    Shared Filename As String
    ''' <summary>
    ''' Filled by bSoySubCentralConDependencias with the numbers of stores whose DependeDeSubCentral
    ''' equals this store's number; it stays Nothing until that method runs for a store flagged as
    ''' sub-central.
    ''' </summary>
    Public Shared dttDependeSubCentral As DataTable
    ''' <summary>
    ''' Raised by EscribeLog when it creates a new day's log file, so the first logged line of each
    ''' day sets it; nothing in this class resets it.
    ''' </summary>
    Public Shared bActualizarPromocionesDiarias As Boolean = False
    ''' <summary>
    ''' Every check reads row 0 of Aplicacion.dttTienda, so the store table must be loaded with at
    ''' least one row. Any exception from a check or a sender leaves through the empty Catch, and
    ''' the senders later in the list do not run in that pass.
    ''' </summary>
    Public Shared Sub EnviarVentas()
        'Este es el proceso para enviar los datos al servidor con la misma conexión del tpv
        Try

            If Aplicacion.blnUtilizarWS Then
                If Aplicacion.dttTienda.Rows(0)("ModoConexion") = 5 Then
                    If CType(Aplicacion.dttTienda.Rows(0)("OnlineDiarioCaja"), Boolean) Then
                        If Aplicacion.dttTienda.Rows(0)("OnlineEnviarDiarioCaja") IsNot DBNull.Value Then
                            ' DBNull is tested before the conversion because converting DBNull to
                            ' Integer throws; only a positive OnlineEnviarDiarioCaja enables the
                            ' daily-cash senders.
                            If CType(Aplicacion.dttTienda.Rows(0)("OnlineEnviarDiarioCaja"), Integer) > 0 Then
                                ' The diary goes first; ProcesaDiario calls ProcesaCintaControl
                                ' itself after sending a closing entry, which is why the control
                                ' tape is not in this list.
                                ProcesaDiario()
                                ProcesaEstVen()
                                ProcesaMovAlm()
                                ProcesaInformacionAdicional()
                                ProcesaControlHorario()
                                ProcesaTPVDesgloseMonetario()
                            End If
                        End If
                    End If
                    ' Customer points depend only on their own flag, still within mode 5. A DBNull
                    ' here throws, which ends the method before the audit step.
                    If CType(Aplicacion.dttTienda.Rows(0)("OnlineActualizacionCliente"), Boolean) = True Then
                        ProcesaPuntos()
                    End If
                    If CType(Aplicacion.dttTienda.Rows(0)("OnlineAuditoria"), Boolean) = True Then
                        ' The audit step follows the same pattern as the daily-cash group: an
                        ' enabling flag plus a positive send setting that may be DBNull.
                        If Aplicacion.dttTienda.Rows(0)("OnlineEnviarAuditoria") IsNot DBNull.Value Then
                            If CType(Aplicacion.dttTienda.Rows(0)("OnlineEnviarAuditoria"), Int32) > 0 Then
                                ProcesaAuditoria()
                            End If
                        End If
                    End If
                End If
            End If


        Catch ex As System.Exception
        End Try

    End Sub

    ''' <summary>
    ''' Appends one line to today's log. When today's file exists it reuses the open writer, opening
    ''' one in append mode if none is open. Otherwise it closes the previous writer and creates the
    ''' new file, which is how the log rolls over to a new file each day. Flushing after each line
    ''' keeps the file current while the writer stays open. Exceptions are ignored, so a logging
    ''' failure never reaches the senders.
    ''' </summary>
    Public Shared Sub EscribeLog(ByVal sMsj As String)
        Try
            Filename = NombreFicheroLog()
            If File.Exists(Filename) Then
                If olog Is Nothing Then
                    olog = New StreamWriter(Filename, True)
                End If
                olog.WriteLine(sMsj)
                olog.Flush()
            Else
                If olog IsNot Nothing Then
                    olog.Close()
                End If

                olog = New StreamWriter(Filename)
                olog.WriteLine(sMsj)
                olog.Flush()
                ' Reached only when the day's file was just created, so it runs once per day per
                ' log file.
                bActualizarPromocionesDiarias = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Builds the path under a Logs folder next to the executable, creating the folder when
    ''' missing; the name is VGECC_ plus the local date as yyyyMMdd plus _POS.log, giving one file
    ''' per calendar day.
    ''' </summary>
    Private Shared Function NombreFicheroLog() As String
        Dim sDirLogs As String

        sDirLogs = Application.StartupPath & "\Logs"
        If Not Directory.Exists(sDirLogs) Then Directory.CreateDirectory(sDirLogs)
        Return sDirLogs & "\VGECC_" & Format(Now.Date, "yyyyMMdd") & "_POS.log"

    End Function

    ''' <summary>
    ''' Returns True only when EsSubCentral is true and at least one store in Tiendas depends on
    ''' this store's number. A DBNull flag, a false flag, a Nothing result or an empty result all
    ''' give False. As a side effect it refreshes dttDependeSubCentral.
    ''' </summary>
    Public Shared Function bSoySubCentralConDependencias() As Boolean
        Dim bSoySub As Boolean = False

        If Aplicacion.dttTienda.Rows(0)("EsSubCentral") IsNot DBNull.Value Then
            If CType(Aplicacion.dttTienda.Rows(0)("EsSubCentral"), Boolean) = True Then
                'miramos las tiendas que dependen de mi
                dttDependeSubCentral = Nothing
                ' Setting the field to Nothing first means a query that returns Nothing leaves no
                ' list from an earlier call.
                dttDependeSubCentral = ExecuteSQL2DT("SELECT NumeroDeTienda FROM Tiendas WHERE DependeDeSubCentral=" & CStr(Aplicacion.intNumeroDeTienda), False, True)
                If dttDependeSubCentral IsNot Nothing Then
                    If dttDependeSubCentral.Rows.Count > 0 Then bSoySub = True
                End If
            End If
        End If
        Return bSoySub
    End Function

#Region "Procesos De Envio"


    ''' <summary>
    ''' Sends pending cash-breakdown rows one at a time. Each row is re-read by its key, sent, and
    ''' marked as sent according to the reply. Rows that fail stay at EnviadoACentral=0 and are
    ''' picked up again on the next pass.
    ''' </summary>
    Private Shared Sub ProcesaTPVDesgloseMonetario()
        'Grabamos el desglose monetario a la central
        Dim dt As DataTable = Nothing
        Dim i As Int32
        Dim iEnviados As Int32 = 0
        Dim iNoEnviados As Int32 = 0
        Dim sError As String = ""
        Dim sErrorTransfer As String
        Dim sFinQuery As String
        Dim sIn As String = ""
        Try

            Try
                ' When EnviarDatosDeTodasLasTiendas is true, pending rows of every store in the
                ' table are sent, not only those of Aplicacion.intNumeroDeTienda.
                If Aplicacion.EnviarDatosDeTodasLasTiendas = True Then
                    sFinQuery = "SELECT * FROM TpvDesgloseMonetario WHERE EnviadoACentral=0"
                Else
                    sFinQuery = "SELECT * FROM TpvDesgloseMonetario WHERE NumeroDeTienda=" & CStr(Aplicacion.intNumeroDeTienda) & " AND EnviadoACentral=0"
                End If
                dt = ExecuteSQL2DT(sFinQuery, False, True)
            Catch ex As Exception
                ' If the pending query throws, nothing is logged and nothing is sent in this pass.
                Exit Sub
            End Try

            If Aplicacion.LogExtendido Then
                If dt.Rows.Count > 0 Then
                    EscribeLog(Now & "   Enviando " & CStr(dt.Rows.Count) & " registros de desglose monetario")
                End If
            End If

            For i = 0 To dt.Rows.Count - 1

                ' sError is the WHERE condition that identifies the row, such as Posicion=42. It
                ' is reused for the re-read, the update, the failure list and the final error
                ' message.
                sError = "Posicion=" & dt.Rows(i)("Posicion")


                Dim ivAux As DataTable = New DataTable()
                Dim dtsEnv As DataSet = New DataSet()

                ' The row is fetched again by key, so the table sent has the full schema but only
                ' that one row. Each iteration builds a new DataSet because a DataTable cannot
                ' belong to two DataSets.
                ivAux = ExecuteSQL2DT("SELECT * FROM TpvDesgloseMonetario WHERE " & sError, False, True)
                dtsEnv.Tables.Add(ivAux)

                ' The local offset from UTC is stored in ticks of 100 ns as text; for example
                ' UTC+1 is 3600 s × 10,000,000 = 36000000000.
                dtsEnv.ExtendedProperties("UTCDifference") = TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now).Ticks.ToString()
                sErrorTransfer = Aplicacion.WS.TransferirDesgloseMonetario(Aplicacion.iOfficeClienteID, dtsEnv)
                ' A reply of "0" marks the row as sent. A reply of "-2" is logged as a credentials
                ' error and ends this sender, leaving the remaining rows pending. Any other reply
                ' is checked for a duplicate key below.
                Select Case sErrorTransfer
                    Case "0"
                        sFinQuery = "UPDATE TpvDesgloseMonetario SET " & _
                                    "EnviadoACentral=1 WHERE " & sError
                        ExecuteSQL(sFinQuery, False, True)

                        iEnviados += 1
                    Case "-2"
                        EscribeLog(Now.TimeOfDay.ToString & "  Error de credenciales.")
                        Exit Sub
                    Case Else
                        ' A reply containing IX_lUnico, or PRIMARY KEY in any case, means central
                        ' already holds the row, so it is marked as sent rather than retried on
                        ' every pass. The second InStr position is used as a Boolean, so any value
                        ' above zero counts as a match.
                        If InStr(sErrorTransfer, "IX_lUnico") > 0 OrElse InStr(sErrorTransfer.ToUpper, "PRIMARY KEY") Then
                            Try
                                sFinQuery = "UPDATE TpvDesgloseMonetario SET " & _
                                "EnviadoACentral=1 WHERE " & sError

                                ExecuteSQL(sFinQuery, False, True)

                                iEnviados += 1
                            Catch exc As Exception
                            End Try

                        Else

                            ' Failed conditions are joined with commas for the summary line, e.g.
                            ' "Posicion=7,Posicion=9".
                            sIn &= IIf((sIn.Length > 0), "," & sError, sError)
                            iNoEnviados += 1
                            EscribeLog(Now & "   Error grabando desglose monetario " & sErrorTransfer)
                        End If

                End Select



            Next
            If iNoEnviados > 0 Then
                EscribeLog(Now & "  Registros no procesados correctamente en desglose monetario: " & CStr(iNoEnviados) & " (" & sIn & ")")
            End If
        Catch ex As Exception
            ' sError names the row being handled when the exception was thrown, or is empty if it
            ' came before the loop.
            EscribeLog("Error Procesando desglose monetario: " & sError & " -- " & (ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Sends pending control-tape rows using the same send, reply and mark steps as the cash
    ''' breakdown. It is called only from ProcesaDiario after a closing entry was sent.
    ''' </summary>
    Private Shared Sub ProcesaCintaControl()
        'Grabamos la cinta de control a la central
        Dim dt As DataTable = Nothing
        Dim i As Int32
        Dim iEnviados As Int32 = 0
        Dim iNoEnviados As Int32 = 0
        Dim sError As String = ""
        Dim sErrorTransfer As String
        Dim sFinQuery As String
        Dim sIn As String = ""
        Try

            Try
                If Aplicacion.EnviarDatosDeTodasLasTiendas = True Then
                    sFinQuery = "SELECT * FROM TpvCintaDeControlCajas WHERE EnviadoACentral=0"
                Else
                    sFinQuery = "SELECT * FROM TpvCintaDeControlCajas WHERE NumeroDeTienda=" & CStr(Aplicacion.intNumeroDeTienda) & " AND EnviadoACentral=0"
                End If
                dt = ExecuteSQL2DT(sFinQuery, False, True)
            Catch ex As Exception
                Exit Sub
            End Try

            If Aplicacion.LogExtendido Then
                If dt.Rows.Count > 0 Then
                    EscribeLog(Now & "   Enviando " & CStr(dt.Rows.Count) & " registros de cinta de control")
                End If
            End If

            For i = 0 To dt.Rows.Count - 1

                ' The key here is composite, e.g. NumeroDeTienda=3 AND NumeroDeCaja=1 AND Z=15,
                ' and the same text drives the re-read and the update.
                sError = "NumeroDeTienda=" & dt.Rows(i)("NumeroDeTienda") & " AND NumeroDeCaja=" & dt.Rows(i)("NumeroDeCaja") & " AND Z=" & dt.Rows(i)("Z")


                Dim ivAux As DataTable = New DataTable()
                Dim dtsEnv As DataSet = New DataSet()

                ivAux = ExecuteSQL2DT("SELECT * FROM TpvCintaDeControlCajas WHERE " & sError, False, True)
                dtsEnv.Tables.Add(ivAux)

                dtsEnv.ExtendedProperties("UTCDifference") = TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now).Ticks.ToString()
                sErrorTransfer = Aplicacion.WS.TransferirCintaDeControl(Aplicacion.iOfficeClienteID, dtsEnv)
                Select Case sErrorTransfer
                    Case "0"
                        sFinQuery = "UPDATE TpvCintaDeControlCajas SET " & _
                                    "EnviadoACentral=1 WHERE " & sError
                        ExecuteSQL(sFinQuery, False, True)

                        iEnviados += 1
                    Case "-2"
                        EscribeLog(Now.TimeOfDay.ToString & "  Error de credenciales.")
                        Exit Sub
                    Case Else
                        If InStr(sErrorTransfer, "IX_lUnico") > 0 OrElse InStr(sErrorTransfer.ToUpper, "PRIMARY KEY") Then
                            Try
                                sFinQuery = "UPDATE TpvCintaDeControlCajas SET " & _
                                "EnviadoACentral=1 WHERE " & sError

                                ExecuteSQL(sFinQuery, False, True)

                                iEnviados += 1
                            Catch exc As Exception
                            End Try

                        Else

                            ' Whole conditions are collected here, so entries in the summary
                            ' contain AND, unlike the diary and additional-information summaries.
                            sIn &= IIf((sIn.Length > 0), "," & sError, sError)
                            iNoEnviados += 1
                            EscribeLog(Now & "   Error grabando cinta de control " & sErrorTransfer)
                        End If

                End Select



            Next
            If iNoEnviados > 0 Then
                EscribeLog(Now & "  Registros no procesados correctamente en cinta de control: " & CStr(iNoEnviados) & " (" & sIn & ")")
            End If
        Catch ex As Exception
            EscribeLog("Error Procesando cinta de control: " & sError & " -- " & (ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Sends pending additional-information rows for sale lines, using the same steps as the other
    ''' senders. The store filter uses the Tienda column. Only IX_lUnico counts as a duplicate here,
    ''' so a PRIMARY KEY reply is logged as a failure and the row stays pending.
    ''' </summary>
    Private Shared Sub ProcesaInformacionAdicional()
        'Grabamos la información adicional a la central
        Dim dt As DataTable = Nothing
        Dim i As Int32 'Declamos este aqui porque lo voy a utilizar al final si hay error
        Dim iEnviados As Int32 = 0
        Dim iNoEnviados As Int32 = 0
        Dim sError As String = ""
        Dim sErrorTransfer As String
        Dim sFinQuery As String
        Dim sIn As String = ""
        Try

            Try
                If Aplicacion.EnviarDatosDeTodasLasTiendas = True Then
                    sFinQuery = "SELECT * FROM InformacionAdicionalDetalleVenta WHERE EnviadoACentral=0"
                Else
                    sFinQuery = "SELECT * FROM InformacionAdicionalDetalleVenta WHERE Tienda=" & CStr(Aplicacion.intNumeroDeTienda) & " AND EnviadoACentral=0"
                End If
                dt = ExecuteSQL2DT(sFinQuery, False, True)
            Catch ex As Exception
                Exit Sub
            End Try

            If Aplicacion.LogExtendido Then
                If dt.Rows.Count > 0 Then
                    EscribeLog(Now & "   Enviando " & CStr(dt.Rows.Count) & " registros de información adicional")
                End If
            End If

            For i = 0 To dt.Rows.Count - 1

                sError = "Posicion=" & dt.Rows(i)("Posicion")


                Dim ivAux As DataTable = New DataTable()
                Dim dtsEnv As DataSet = New DataSet()

                ivAux = ExecuteSQL2DT("SELECT * FROM InformacionAdicionalDetalleVenta WHERE " & sError, False, True)
                dtsEnv.Tables.Add(ivAux)

                dtsEnv.ExtendedProperties("UTCDifference") = TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now).Ticks.ToString()
                sErrorTransfer = Aplicacion.WS.TransferirInformacionAdicional(Aplicacion.iOfficeClienteID, dtsEnv)
                Select Case sErrorTransfer
                    Case "0"
                        sFinQuery = "UPDATE InformacionAdicionalDetalleVenta SET " & _
                                    "EnviadoACentral=1 WHERE Posicion=" & dt.Rows(i)("Posicion")
                        ExecuteSQL(sFinQuery, False, True)

                        iEnviados += 1
                    Case "-2"
                        EscribeLog(Now.TimeOfDay.ToString & "  Error de credenciales.")
                        Exit Sub
                    Case Else
                        If InStr(sErrorTransfer, "IX_lUnico") > 0 Then
                            Try
                                sFinQuery = "UPDATE InformacionAdicionalDetalleVenta SET " & _
                                "EnviadoACentral=1 WHERE Posicion=" & dt.Rows(i)("Posicion")


                                ExecuteSQL(sFinQuery, False, True)

                                iEnviados += 1
                            Catch exc As Exception
                            End Try

                        Else

                            ' Only the Posicion values are collected, so the summary reads like
                            ' "(7,9)".
                            sIn &= IIf((sIn.Length > 0), "," & dt.Rows(i)("Posicion").ToString(), dt.Rows(i)("Posicion").ToString())
                            iNoEnviados += 1
                            EscribeLog(Now & "   Error grabando Informacion adicional " & sErrorTransfer)
                        End If

                End Select



            Next
            If iNoEnviados > 0 Then
                EscribeLog(Now.TimeOfDay.ToString & "  Registros no procesados correctamente en InformacionAdicionalDetalleVenta: " & CStr(iNoEnviados) & " (" & sIn & ")")
            End If
        Catch ex As Exception
            EscribeLog("Error Procesando InformacionAdicional: " & sError & " -- " & (ex.Message))
        End Try
    End Sub

    ''' <summary>
    ''' Sends pending cash-diary rows using the same steps as the other senders, keyed by Posicion.
    ''' After the loop it starts the control-tape sender if at least one closing entry was sent in
    ''' this pass.
    ''' </summary>
    Private Shared Sub ProcesaDiario()
        'Grabamos el diario de caja a la central
        Dim dt As DataTable = Nothing
        Dim i As Int32 'Declamos este aqui porque lo voy a utilizar al final si hay error
        Dim iEnviados As Int32 = 0
        Dim iNoEnviados As Int32 = 0
        Dim sError As String = ""
        Dim sErrorTransfer As String
        Dim sFinQuery As String
        Dim sIn As String = ""

        ' This flag is set only when a row with ConceptoId "CD" gets a "0" reply; rows marked as
        ' sent through the duplicate-key path do not set it.
        Dim blnHayCierresTpv As Boolean = False

        Try

            Try
                If Aplicacion.EnviarDatosDeTodasLasTiendas = True Then
                    sFinQuery = "SELECT * FROM DiarioCaja WHERE EnviadoACentral=0"
                Else
                    sFinQuery = "SELECT * FROM DiarioCaja WHERE Tienda=" & CStr(Aplicacion.intNumeroDeTienda) & " AND EnviadoACentral=0"
                End If
                dt = ExecuteSQL2DT(sFinQuery, False, True)
            Catch ex As Exception
                ' Unlike the other senders, a failed pending query is logged before leaving.
                EscribeLog(Now & "   Inicio ProcesaDiario " & (ex.Message))
                Exit Sub
            End Try

            If Aplicacion.LogExtendido Then
                If dt.Rows.Count > 0 Then
                    EscribeLog(Now & "   Enviando " & CStr(dt.Rows.Count) & " registros de diario de caja")
                End If
            End If

            For i = 0 To dt.Rows.Count - 1

                sError = "Posicion=" & dt.Rows(i)("Posicion")


                Dim ivAux As DataTable = New DataTable()
                Dim dtsEnv As DataSet = New DataSet()

                ivAux = ExecuteSQL2DT("SELECT * FROM DiarioCaja WHERE " & sError, False, True)
                dtsEnv.Tables.Add(ivAux)

                If dtsEnv IsNot Nothing Then
                    dtsEnv.ExtendedProperties("UTCDifference") = TimeZone.CurrentTimeZone.GetUtcOffset(DateTime.Now).Ticks.ToString()
                End If

                sErrorTransfer = Aplicacion.WS.TransferirDiarioCaja(Aplicacion.iOfficeClienteID, dtsEnv)
                Select Case sErrorTransfer
                    Case "0"
                        sFinQuery = "UPDATE DiarioCaja SET " & _
                                    "EnviadoACentral=1 WHERE Posicion=" & dt.Rows(i)("Posicion")
                        ExecuteSQL(sFinQuery, False, True)

                        iEnviados += 1

                        If dt.Rows(i)("ConceptoId") = "CD" Then
                            blnHayCierresTpv = True
                        End If
                    Case "-2"
                        EscribeLog(Now.TimeOfDay.ToString & "  Error de credenciales.")
                        Exit Sub
                    Case Else
                        ' Only IX_lUnico counts as a duplicate here, as in the
                        ' additional-information sender.
                        If InStr(sErrorTransfer, "IX_lUnico") > 0 Then
                            Try
                                sFinQuery = "UPDATE DiarioCaja SET " & _
                                "EnviadoACentral=1 WHERE Posicion=" & dt.Rows(i)("Posicion")


                                ExecuteSQL(sFinQuery, False, True)

                                iEnviados += 1
                            Catch exc As Exception
                            End Try

                        Else

                            sIn &= IIf((sIn.Length > 0), "," & dt.Rows(i)("Posicion").ToString(), dt.Rows(i)("Posicion").ToString())
                            iNoEnviados += 1
                            EscribeLog(Now & "   Error grabando Diario " & sErrorTransfer)
                        End If

                End Select



            Next
            If iNoEnviados > 0 Then
                EscribeLog(Now.TimeOfDay.ToString & "  Registros no procesados correctamente en DiarioCaja: " & CStr(iNoEnviados) & " (" & sIn & ")")
            End If

            ' This runs after the loop and the summary. A "-2" reply or an exception leaves the
            ' method before this point, so a closing sent earlier in that pass does not start the
            ' control-tape sender then. The control tape's own pending rows still wait for a later
            ' pass with a sent closing.
            If blnHayCierresTpv Then
                ProcesaCintaControl()
            End If

        Catch ex As Exception
            EscribeLog("Error Procesando Diario de Caja: " & sError & " -- " & (ex.Message))
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Sends the store's changes to central with no form (as the synchronisation service does): no
    ''' progress bar and no question before large sends.
    ''' </summary>
    Public Shared Sub SincronizarTiendaConCentral()
        ' The company row is loaded once, as the form's synchronisation does.
        If Parametros.General.Empresa.dttEmpresa Is Nothing Then Parametros.General.Empresa.dttEmpresa = ExecuteSQL2DT("SELECT * FROM Empresa", False, False)
        ' The Empresa table is set just before this call, and the shared method is called on the
        ' form class without creating a form instance here.
        frmAvisoSincronizando.SincronizarTiendaConCentral()
    End Sub

End Class
