' Sends the unsent rows of three local tables (MovimientosPuntos, TpvControlHorario, Auditoria)
' one at a time to a remote service through oweb, and flags each accepted row with
' EnviadoACentral=1 so later runs skip it. The three procedures follow the same path: select the
' pending rows, re-read each row by Posicion into its own DataSet tagged with the local UTC
' offset, call the matching transfer method, then act on the returned code. They share
' blnProcesando, which is set to False when the first query fails. RutaAbsoluta is separate: it
' asks a server over WMI for the local folder behind a UNC share.
Imports System.Net.Mail
Imports System.Data.SqlServerCe
Imports System.ServiceProcess
Imports System.Configuration.Install
Imports QuavoLin.UtilidadesExpert
Imports QuavoLin.Constantes
Imports System.IO


Partial Public Class CCServicio

    Inherits System.ServiceProcess.ServiceBase

    ''' <summary>
    ''' Return codes are matched on their first two characters: "-0" marks the row sent, "-1" is an
    ''' error that still marks the row sent when it is a duplicate, and "-2" stops the run. Any
    ''' other prefix leaves the row unmarked and uncounted, so it is picked up again on the next
    ''' run.
    ''' </summary>
    Private Shared Sub ProcesaPuntos()
        Dim i As Integer
        Dim dtMovimientosPuntos As DataTable = Nothing
        Dim sErr As String
        Dim dFechaCaducidad As String
        Dim sSQL As String


        Try

            Try
                ' When EnviarDatosDeTodasLasTiendas is set, pending rows of every store are sent.
                ' Otherwise only rows whose NumeroDeTienda equals Tienda are sent.
                If oAplicacion.EnviarDatosDeTodasLasTiendas Then
                    sSQL = "SELECT * FROM MovimientosPuntos WHERE  EnviadoACentral=0"
                Else
                    sSQL = "SELECT * FROM MovimientosPuntos WHERE NumeroDeTienda=" & Tienda & " AND EnviadoACentral=0"
                End If
                dtMovimientosPuntos = Aplicacion.ExecuteSQL2DT(sSQL)
            Catch ex As Exception
                ' If the first query fails, nothing is sent. The error is logged, blnProcesando is
                ' cleared and the method returns.
                Aplicacion.EscribeLog(Now & "   Inicio MovimientosPuntos " & ex.Message)
                blnProcesando = False
                Exit Sub
            End Try

            If oAplicacion.LogExtendido Then
                If dtMovimientosPuntos.Rows.Count > 0 Then
                    Aplicacion.EscribeLog(Now & "   Enviando " & dtMovimientosPuntos.Rows.Count & " registros de Movimientos Puntos")
                End If
            End If

            ' conta counts rows marked as sent and contaError counts rejected rows. ListaErrores
            ' collects the Posicion of each rejected row for the summary line written after the
            ' loop.
            Dim conta As Integer = 0
            Dim contaError As Integer = 0
            Dim ListaErrores As String = ""
            
            For i = 0 To dtMovimientosPuntos.Rows.Count - 1
                ' A null expiry date reaches the service as an empty string.
                If dtMovimientosPuntos.Rows(i)("FechaCaducidad") Is DBNull.Value Then
                    dFechaCaducidad = ""
                Else
                    ' The call is late-bound on the Object value and uses the current culture's
                    ' short date format. CDate below parses the text back with the same culture.
                    dFechaCaducidad = dtMovimientosPuntos.Rows(i)("FechaCaducidad").ToShortDateString
                End If

                ' Any date outside 1/1/1753..1/1/9999 is also sent as empty. For example, an unset
                ' DateTime.MinValue (1/1/0001) becomes "".
                If dFechaCaducidad <> "" AndAlso (CDate(dFechaCaducidad) < #1/1/1753# OrElse CDate(dFechaCaducidad) > #1/1/9999#) Then ' Caso que no existe la caduciad redondeamos a vacio para evitar el desfase horario con la central
                    dFechaCaducidad = ""
                End If
                Dim sCondicion As String = "Posicion=" & dtMovimientosPuntos.Rows(i)("Posicion")

                Dim dtRegistroEnviar As New DataTable
                Dim dsRegistroEnviar As New DataSet

                ' The single row is queried again instead of sending the batch row. A DataTable
                ' can belong to only one DataSet, so a fresh table and set are built on each pass.
                dtRegistroEnviar = Aplicacion.ExecuteSQL2DT("SELECT * FROM MovimientosPuntos WHERE " & sCondicion)
                dsRegistroEnviar.Tables.Add(dtRegistroEnviar)
                ' The offset is sent as ticks in text form. At UTC+1 it is 36000000000, because
                ' one hour is 3600 s × 10,000,000 ticks. It is read again for each row, so a
                ' daylight-saving change during a run changes it.
                dsRegistroEnviar.ExtendedProperties("UTCDifference") = TimeZone.CurrentTimeZone.GetUtcOffset(System.DateTime.Now).Ticks.ToString


                sErr = oweb.TransferirMovimientosPuntos(Aplicacion.IdClienteSydeRel, dsRegistroEnviar, dFechaCaducidad)

                ' Only the prefix is compared. A reply such as "-0 ok" still counts as success.
                Select Case Mid(sErr, 1, 2)
                    Case "-0"
                        sSQL = "UPDATE MovimientosPuntos SET EnviadoACentral=1 WHERE Posicion=" & dtMovimientosPuntos.Rows(i)("Posicion")
                        Aplicacion.ExecuteSQL(sSQL, 0)
                        conta += 1
                    Case "-1"
                        ' A message naming IX_lUnico means the row already exists centrally, so it
                        ' is marked sent to stop it being sent again. If that update fails, the
                        ' row stays pending and gets the same duplicate reply next time.
                        If InStr(sErr, "IX_lUnico") > 0 Then
                            'Si existe el duplicado lo marco como enviado.
                            Try
                                sSQL = "UPDATE MovimientosPuntos SET EnviadoACentral=1 WHERE Posicion=" & dtMovimientosPuntos.Rows(i)("Posicion")
                                Aplicacion.ExecuteSQL(sSQL, 0)
                                conta += 1
                            Catch ex As Exception
                                ' NO hacemos nada. Si no se actualiza no pasa nada
                            End Try
                        Else
                            ' A comma is added before each entry after the first. For example,
                            ' Posicion 5 and then 9 give "5,9".
                            ListaErrores &= IIf(ListaErrores.Length > 0, "," & dtMovimientosPuntos.Rows(i)("Posicion").ToString, dtMovimientosPuntos.Rows(i)("Posicion").ToString)
                            contaError += 1
                            Aplicacion.EscribeLog(Now.TimeOfDay.ToString & "  " & sErr.ToString)
                        End If
                    Case "-2"
                        ' A credentials error stops the whole loop. Rows not yet sent stay
                        ' pending, and no summary is logged.
                        Aplicacion.EscribeLog(Now.TimeOfDay.ToString & "  Error de credenciales.")
                        Exit Sub
                End Select
            Next
            If contaError > 0 Then
                Aplicacion.EscribeLog(Now.TimeOfDay.ToString & "  Registros procesados incorrectamente en movimientos puntos: " & contaError & " (" & ListaErrores & ")")
            End If
        Catch ex As Exception
            ' An unexpected exception ends the loop. The log line includes the Posicion of row i,
            ' the row being processed when it was thrown.
            Aplicacion.EscribeLog("Error Procesando Movimientos Puntos: " & dtMovimientosPuntos.Rows(i)("Posicion") & " -- " & ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Same flow as ProcesaPuntos, with three differences: the store filter uses the Tienda column,
    ''' no expiry date is sent, and success must be exactly "0".
    ''' </summary>
    Private Shared Sub ProcesaControlHorario()
        Dim i As Integer
        Dim sSQL As String = ""
        Dim dtControlHorario As DataTable = Nothing
        Dim sErr As String
        Dim sCondicion As String
        
        Try
            Try
                If oAplicacion.EnviarDatosDeTodasLasTiendas Then
                    sSQL = "SELECT * FROM TpvControlHorario WHERE EnviadoACentral=0"
                Else
                    sSQL = "SELECT * FROM TpvControlHorario WHERE Tienda=" & Tienda & " AND EnviadoACentral=0"
                End If
                dtControlHorario = Aplicacion.ExecuteSQL2DT(sSQL)
            Catch ex As Exception
                Aplicacion.EscribeLog(Now & "   Inicio TpvControlHorario " & ex.Message & "sSQL: " & sSQL)
                blnProcesando = False
                Exit Sub
            End Try

            If oAplicacion.LogExtendido Then
                If dtControlHorario.Rows.Count > 0 Then
                    Aplicacion.EscribeLog(Now & "   Enviando " & dtControlHorario.Rows.Count & " registros de ControlHorario")
                End If
            End If

            Dim conta As Integer = 0
            Dim contaError As Integer = 0
            Dim ListaErrores As String = ""
            

            For i = 0 To dtControlHorario.Rows.Count - 1
                sCondicion = "Posicion=" & dtControlHorario.Rows(i)("Posicion")
                Dim dtRegistroEnviar As New DataTable
                Dim dsRegistroEnviar As New DataSet

                dtRegistroEnviar = Aplicacion.ExecuteSQL2DT("SELECT * FROM TpvControlHorario WHERE " & sCondicion)
                dsRegistroEnviar.Tables.Add(dtRegistroEnviar)
                dsRegistroEnviar.ExtendedProperties("UTCDifference") = TimeZone.CurrentTimeZone.GetUtcOffset(System.DateTime.Now).Ticks.ToString

                sErr = oweb.TransferirControlHorario(Aplicacion.IdClienteSydeRel, dsRegistroEnviar)
                ' The whole string is compared. "0" is the only success, and every code other than
                ' "-2", including "-0", goes to Case Else and its duplicate check.
                Select Case sErr
                    Case "0"
                        sSQL = "UPDATE TpvControlHorario SET EnviadoACentral=1 WHERE Posicion=" & dtControlHorario.Rows(i)("Posicion")
                        Aplicacion.ExecuteSQL(sSQL, 0)
                        conta += 1
                    Case "-2"
                        Aplicacion.EscribeLog(Now.TimeOfDay.ToString & "  Error de credenciales.")
                        Exit Sub
                    Case Else
                        ' Every other reply is treated as a failure unless it names the IX_lUnico
                        ' duplicate index.
                        If InStr(sErr, "IX_lUnico") > 0 Then
                            'Si existe el duplicado lo marco como enviado.
                            Try
                                sSQL = "UPDATE TpvControlHorario SET EnviadoACentral=1 WHERE Posicion=" & dtControlHorario.Rows(i)("Posicion")
                                Aplicacion.ExecuteSQL(sSQL, 0)
                                conta += 1
                            Catch ex As Exception
                                ' NO hacemos nada. Si no se actualiza no pasa nada
                            End Try
                        Else
                            ListaErrores &= IIf(ListaErrores.Length > 0, "," & dtControlHorario.Rows(i)("Posicion").ToString, dtControlHorario.Rows(i)("Posicion").ToString)
                            contaError += 1
                            Aplicacion.EscribeLog(Now & "   Error grabando ControlHorario " & sErr)
                        End If
                End Select
            Next
            If contaError > 0 Then
                Aplicacion.EscribeLog(Now.TimeOfDay.ToString & "  Registros procesados incorrectamente en ControlHorario: " & contaError & " (" & ListaErrores & ")")
            End If
        Catch ex As Exception
            Aplicacion.EscribeLog("Error Procesando ControlHorario: " & dtControlHorario.Rows(i)("Posicion") & " -- " & ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Unlike the other two, this method has no store filter: it always sends every pending audit
    ''' row, whatever EnviarDatosDeTodasLasTiendas says.
    ''' </summary>
    Private Shared Sub ProcesaAuditoria()
        Dim i As Integer
        Dim sSQL As String = ""
        Dim dtAuditoria As DataTable = Nothing
        Dim sErr As String
        Dim sCondicion As String
        Try

            Try
                sSQL = "SELECT * FROM Auditoria WHERE EnviadoACentral=0"
                dtAuditoria = Aplicacion.ExecuteSQL2DT(sSQL)
            Catch ex As Exception
                Aplicacion.EscribeLog(Now & "   Inicio ProcesaAuditoria " & ex.Message & "sSQL: " & sSQL)
                blnProcesando = False
                Exit Sub
            End Try

            If oAplicacion.LogExtendido Then
                If dtAuditoria.Rows.Count > 0 Then
                    Aplicacion.EscribeLog(Now & "   Enviando " & dtAuditoria.Rows.Count & " registros de Auditoria")
                End If
            End If

            Dim conta As Integer = 0
            Dim contaError As Integer = 0
            Dim ListaErrores As String = ""

            For i = 0 To dtAuditoria.Rows.Count - 1
                sCondicion = "Posicion=" & dtAuditoria.Rows(i)("Posicion")
                Dim dtRegistroEnviar As New DataTable
                Dim dsRegistroEnviar As New DataSet

                dtRegistroEnviar = Aplicacion.ExecuteSQL2DT("SELECT * FROM Auditoria WHERE " & sCondicion)
                dsRegistroEnviar.Tables.Add(dtRegistroEnviar)
                dsRegistroEnviar.ExtendedProperties("UTCDifference") = TimeZone.CurrentTimeZone.GetUtcOffset(System.DateTime.Now).Ticks.ToString

                sErr = oweb.TransferirAuditoria(Aplicacion.IdClienteSydeRel, dsRegistroEnviar)
                ' Codes are handled as in ProcesaControlHorario: "0" is success, "-2" stops the
                ' run, and anything else is checked for IX_lUnico.
                Select Case sErr
                    Case "0"
                        sSQL = "UPDATE Auditoria SET EnviadoACentral=1 WHERE Posicion=" & dtAuditoria.Rows(i)("Posicion")
                        Aplicacion.ExecuteSQL(sSQL, 0)
                        conta = conta + 1
                    Case "-2"
                        Aplicacion.EscribeLog(Now.TimeOfDay.ToString & "  Error de credenciales.")
                        Exit Sub
                    Case Else

                        If InStr(sErr, "IX_lUnico") > 0 Then
                            'Si existe el duplicado lo marco como enviado.
                            Try
                                sSQL = "UPDATE Auditoria SET EnviadoACentral=1 WHERE Posicion=" & dtAuditoria.Rows(i)("Posicion")
                                Aplicacion.ExecuteSQL(sSQL, 0)
                                conta += 1
                            Catch ex As Exception
                                ' NO hacemos nada. Si no se actualiza no pasa nada
                            End Try

                        Else

                            ListaErrores &= IIf(ListaErrores.Length > 0, "," & dtAuditoria.Rows(i)("Posicion").ToString, dtAuditoria.Rows(i)("Posicion").ToString)
                            contaError += 1
                            Aplicacion.EscribeLog(Now & "   Error grabando Auditoria " & sErr)
                        End If

                End Select
            Next
            If contaError > 0 Then
                Aplicacion.EscribeLog(Now.TimeOfDay.ToString & "  Registros procesados incorrectamente en auditoria: " & contaError & " (" & ListaErrores & ")")
            End If
        Catch ex As Exception
            ' The log line includes the Posicion of the row at index i when the exception was
            ' thrown.
            Aplicacion.EscribeLog("Error Procesando auditoria: " & dtAuditoria.Rows(i)("Posicion") & " -- " & ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Turns \\server\share\... into the server-side path of that share. Only the share's own path
    ''' is returned, and any folders after the share name are dropped. For example, \\SRV\Datos\sub
    ''' gives the Path of share Datos. If no share matches, the input string is returned unchanged,
    ''' because Path is set to it first. The input needs at least a server and a share segment.
    ''' </summary>
    Function RutaAbsoluta(ByVal uncPath As String) As String
        Dim Path As String, PathParts() As String
        Dim ComputerName As String, ShareName As String
        Dim objWMIService As Object
        Dim colShares As Object
        Dim objshare As Object

        'saco las barras del nombre            
        Path = uncPath
        ' Every pair of backslashes is removed, so the leading \\ goes and the first segment
        ' becomes the computer name.
        uncPath = Replace(uncPath, "\\", "")
        'separo el nombre del server del resto de la ruta
        PathParts = Split(uncPath, "\")
        ComputerName = PathParts(0)
        ShareName = PathParts(1)

        ' Connects to the remote WMI namespace root\cimv2 on that computer. The calls below are
        ' late-bound.
        objWMIService = GetObject("winmgmts:\\" & ComputerName & "\root\cimv2")
        ' The share name is escaped for the WQL string literal: backslashes are doubled and single
        ' quotes get a backslash.
        colShares = objWMIService.ExecQuery("Select * From Win32_Share Where Name = '" & Replace(Replace(ShareName, "\", "\\"), "'", "\'") & "'")

        ' Only the first matching share is used. Without a match, the loop body never runs.
        For Each objshare In colShares
            Path = objshare.Path.ToString
            Exit For
        Next

        RutaAbsoluta = Path
    End Function

End Class
