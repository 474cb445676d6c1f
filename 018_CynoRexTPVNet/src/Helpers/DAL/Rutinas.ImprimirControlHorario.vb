' Builds and outputs a timekeeping report for sellers between two dates. Entry rows (concept "HE")
' in the "Horario" table are paired with the next exit for the same seller into a DiferenciaHoras
' table. Each pair gets a worked time fitted to the seller's shift and capped at a maximum, plus
' running totals per seller and day. Per-seller sums, a one-row header table, a ticket-layout
' table and a per-day table are then added to the same DataSet. The DataSet is translated and
' written to ControlHorario.xml, then printed or previewed as a ticket or a report, according to
' the settings in Impresion.ControlHorario.
#Region "Imports"

Imports Microsoft.VisualBasic
Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.TPV.Net.BL
Imports System.Data
Imports CynoRex.Helpers
Imports CynoRex.Helpers.Ficheros
Imports CynoRex.Helpers.DB
Imports CynoRex.Helpers.DB_DAL
Imports CynoRex.TPV.Net.Helpers.BD.DAL
Imports CynoRex.TPV.Net.Helpers.DAL
Imports System.Xml
Imports System.Windows.Forms
Imports System.Web.Services.Protocols

#End Region

Namespace Helpers.DAL
Partial Public Class Rutinas

#Region "Impresión"

    ''' <summary>
    ''' Imprime el control horario de los vendedores en el periodo dado.
    ''' </summary>
    Public Shared Sub ImprimirControlHorario(ByVal tDesde As Date, ByVal tHasta As Date, ByVal Vendedor As Integer)
        ' Every failure below, such as a missing seller row or a bad cast, is caught at the end
        ' and only shown as a message box. The XML file exists or not depending on how far the
        ' code got before the failure.
        Try
            Dim dttGeneral As New Data.DataTable
            Dim dttDiferenciaHoras As New Data.DataTable
            Dim dttControlHorario As New Data.DataTable
            Dim drwDatos As Data.DataRow = Nothing
            Dim dtsGeneral As New DataSet("ControlHorario")

            dtsGeneral.Clear()

            'Rellenamos el dataset dtsGeneral con las tablas auxiliares
            dtsGeneral.Tables.Add(Tablas.Empresa)
            dtsGeneral.Tables.Add(Tablas.Tienda(0))
            dtsGeneral.Tables.Add(Tablas.Vendedores)
            ' Both queries receive tDesde and the day after tHasta as short-date text in the
            ' current culture. With tHasta on the 15th, the upper bound sent is the 16th.
            dtsGeneral.Tables.Add(Tablas.ControlHorario(tDesde.ToShortDateString, DateAdd(DateInterval.Day, 1, tHasta).ToShortDateString, Vendedor))
            dtsGeneral.Tables.Add(Tablas.VendedoresControlHorario(tDesde.ToShortDateString, DateAdd(DateInterval.Day, 1, tHasta).ToShortDateString, Vendedor))

            'Calculamos las diferencias de horas
            With dttDiferenciaHoras
                ' Each DiferenciaHoras row holds one entry/exit pair. TotalTiempo is the
                ' shift-adjusted, capped time and TotalTiempoReal is the raw clock time. The two
                ' "Dia" columns hold running totals for the seller's day up to and including this
                ' pair.
                .Columns.Add("Vendedor", GetType(Integer))
                .Columns.Add("FechaEntrada", GetType(DateTime))
                .Columns.Add("FechaSalida", GetType(DateTime))
                .Columns.Add("TotalTiempo", GetType(TimeSpan))
                .Columns.Add("TotalTiempoReal", GetType(TimeSpan))
                .Columns.Add("TiempoMaximoSuperado", GetType(Boolean))
                .Columns.Add("Impuntualidad", GetType(Boolean))
                .Columns.Add("TotalTiempoDia", GetType(TimeSpan))
                .Columns.Add("TotalTiempoDiaReal", GetType(TimeSpan))
                .Columns.Add("NumeroDia", GetType(Integer))
                .Columns.Add("Fecha", GetType(String))
            End With

            ' intDia numbers the seller-day groups. The two running totals are reset at the same
            ' points, so they only accumulate within one seller on one day.
            Dim intDia As Integer = 1
            Dim intTotalTiempo As TimeSpan = TimeSpan.Parse("00:00:00")
            Dim intTotalTiempoReal As TimeSpan = TimeSpan.Parse("00:00:00")
            Dim r As DataRow
            ' Pairing depends on row order: an exit is matched to the open entry only if nothing
            ' else comes between them. An exit with no open entry, or for another seller, is
            ' skipped.
            For Each r In dtsGeneral.Tables("Horario").Rows
                ' Any concept other than "HE" is treated as an exit. A second entry before an exit
                ' replaces the open row, so the earlier entry never reaches the table.
                If r("ConceptoId") = "HE" Then
                    'Controlamos cambiar el dia del horario
                    If dttDiferenciaHoras.Rows.Count > 0 Then
                        ' A new group starts when this entry falls on a later calendar day than
                        ' the previous pair's entry, or belongs to another seller. The days are
                        ' compared on the first 10 characters of each date's text, which must
                        ' therefore begin with a full short date such as dd/MM/yyyy.
                        If DateDiff(DateInterval.Day, CType(Left(dttDiferenciaHoras.Rows(dttDiferenciaHoras.Rows.Count - 1)("FechaEntrada").ToString, 10), Date), CType(Left(r("Fecha").ToString, 10), Date)) > 0 OrElse dttDiferenciaHoras.Rows(dttDiferenciaHoras.Rows.Count - 1)("Vendedor") <> r("Vendedor") Then
                            intTotalTiempo = TimeSpan.Parse("00:00:00")
                            intTotalTiempoReal = TimeSpan.Parse("00:00:00")
                            intDia += 1
                        End If
                    End If
                    'El concepto de la linea es una entrada
                    drwDatos = dttDiferenciaHoras.NewRow
                    drwDatos("Vendedor") = r("Vendedor")
                    drwDatos("FechaEntrada") = r("Fecha")
                ElseIf Not drwDatos Is Nothing AndAlso drwDatos("Vendedor") = r("Vendedor") Then
                    'El concepto de la linea es una salida
                    drwDatos("FechaSalida") = r("Fecha")

                    ' Rows(0) requires the seller to exist in Vendedores; otherwise the exception
                    ' is caught by the outer handler.
                    Dim tdtDatos1 As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Vendedores WHERE Vendedor=" & CInt(r("Vendedor")), False, True)
                    Dim tTimeSpanTotalTiempo As TimeSpan
                    Dim tdtmHoraEntradaTurno As Date
                    Dim tdtmHoraSalidaTurno As Date
                    ' Raw clock times are used only when no shifts are configured and the seller
                    ' has no Horario. In that case Impuntualidad is left empty for the pair.
                    If Impresion.ControlHorario.strTurnos Is Nothing AndAlso tdtDatos1.Rows(0)("Horario") Is DBNull.Value Then
                        tdtmHoraSalidaTurno = CType(drwDatos("FechaSalida"), Date)
                        tdtmHoraEntradaTurno = CType(drwDatos("FechaEntrada"), Date)
                    Else
                        Dim tstrTurnoEntrada As String = ""
                        Dim tstrTurnoSalida As String = ""
                        ' ObtenerTurno gives the time to count for the entry ("E") and the exit
                        ' ("S"). The shift texts start empty, and the punctuality check below runs
                        ' only if the entry text is filled after the call.
                        tdtmHoraEntradaTurno = ObtenerTurno("E", CType(drwDatos("FechaEntrada"), Date), tstrTurnoEntrada, tdtDatos1)
                        tdtmHoraSalidaTurno = ObtenerTurno("S", CType(drwDatos("FechaSalida"), Date), tstrTurnoSalida, tdtDatos1)

                        ' If the adjusted exit is earlier than the adjusted entry, the real exit
                        ' time is used. If it is still earlier, the real entry time is used as
                        ' well. For example, an entry mapped to 14:00 with an exit mapped to 13:00
                        ' falls back to the actual clock-out.
                        If tdtmHoraSalidaTurno < tdtmHoraEntradaTurno Then
                            tdtmHoraSalidaTurno = CType(drwDatos("FechaSalida"), Date)
                        End If
                        If tdtmHoraSalidaTurno < tdtmHoraEntradaTurno Then
                            tdtmHoraEntradaTurno = CType(drwDatos("FechaEntrada"), Date)
                        End If

                        'Controlamos la puntualidad de la entrada
                        If tstrTurnoEntrada <> "" AndAlso CDate(tdtmHoraEntradaTurno.TimeOfDay.ToString) > CDate(tstrTurnoEntrada) AndAlso Math.Abs(DateDiff(DateInterval.Minute, CDate(tdtmHoraEntradaTurno.TimeOfDay.ToString), CDate(tstrTurnoEntrada))) > Impresion.ControlHorario.intMargenPuntualidad Then
                            drwDatos("Impuntualidad") = True
                        Else
                            drwDatos("Impuntualidad") = False
                        End If
                    End If

                    ' The counted time is the adjusted exit minus the adjusted entry. It can be
                    ' negative if the adjustments produce that.
                    tTimeSpanTotalTiempo = tdtmHoraSalidaTurno.Subtract(tdtmHoraEntradaTurno)

                    ' Hours is only the hour component, so a 25-hour span has Hours 1. TryParse is
                    ' shared: called through the variable, it writes its result back into that
                    ' variable. With a maximum of 8, a 9:30 span becomes "8:00:00", that is 8
                    ' hours.
                    If Impresion.ControlHorario.intHorasMaximas > 0 AndAlso tTimeSpanTotalTiempo.Hours >= Impresion.ControlHorario.intHorasMaximas Then
                        tTimeSpanTotalTiempo.TryParse(Impresion.ControlHorario.intHorasMaximas & ":00:00", tTimeSpanTotalTiempo)
                        drwDatos("TiempoMaximoSuperado") = True
                    Else
                        drwDatos("TiempoMaximoSuperado") = False
                    End If

                    drwDatos("TotalTiempo") = tTimeSpanTotalTiempo


                    ' The real time always uses the raw clock times and is never capped.
                    drwDatos("TotalTiempoReal") = CType(drwDatos("FechaSalida"), Date).Subtract(CType(drwDatos("FechaEntrada"), Date))

                    intTotalTiempo = intTotalTiempo.Add(drwDatos("TotalTiempo"))
                    intTotalTiempoReal = intTotalTiempoReal.Add(drwDatos("TotalTiempoReal"))

                    ' The seller's running day total is capped the same way. Reaching the cap
                    ' marks the current pair even if its own time stayed under the maximum.
                    If Impresion.ControlHorario.intHorasMaximas > 0 AndAlso intTotalTiempo.Hours >= Impresion.ControlHorario.intHorasMaximas Then
                        intTotalTiempo.TryParse(Impresion.ControlHorario.intHorasMaximas & ":00:00", intTotalTiempo)
                        drwDatos("TiempoMaximoSuperado") = True
                    End If

                    'Controlamos las horas negativas
                    Dim bNeg As Boolean = False
                    ' Negative totals are turned positive for formatting and shown with a leading
                    ' "-".
                    If intTotalTiempo.TotalSeconds < 0 Then
                        bNeg = True
                        intTotalTiempo = intTotalTiempo.Negate
                    End If
                    Dim stTotalTiempoDia As String
                    ' A running total of one day or more is shown as 23:59:59.
                    If intTotalTiempo.Days > 0 Then
                        stTotalTiempoDia = "23:59:59"
                    Else
                        ' hh:mm:ss is built by hand with zero padding. Days is 0 in this branch,
                        ' so 7 h 5 min 3 s gives "07:05:03".
                        stTotalTiempoDia = IIf((intTotalTiempo.Days * 24 + intTotalTiempo.Hours) < 10, "0" & (intTotalTiempo.Days * 24 + intTotalTiempo.Hours), (intTotalTiempo.Days * 24 + intTotalTiempo.Hours)) & ":" & IIf(intTotalTiempo.Minutes < 10, "0" & intTotalTiempo.Minutes, intTotalTiempo.Minutes) & ":" & IIf(intTotalTiempo.Seconds < 10, "0" & intTotalTiempo.Seconds, intTotalTiempo.Seconds)
                    End If


                    ' This is the day's running total after this pair, not the pair's own time.
                    drwDatos("TotalTiempoDia") = IIf(bNeg, "-" & stTotalTiempoDia, stTotalTiempoDia)
                    bNeg = False
                    If intTotalTiempoReal.TotalSeconds < 0 Then
                        bNeg = True
                        intTotalTiempoReal = intTotalTiempoReal.Negate
                    End If
                    If intTotalTiempoReal.Days > 0 Then
                        stTotalTiempoDia = "23:59:59"
                    Else
                        stTotalTiempoDia = IIf((intTotalTiempoReal.Days * 24 + intTotalTiempoReal.Hours) < 10, "0" & (intTotalTiempoReal.Days * 24 + intTotalTiempoReal.Hours), (intTotalTiempoReal.Days * 24 + intTotalTiempoReal.Hours)) & ":" & IIf(intTotalTiempoReal.Minutes < 10, "0" & intTotalTiempoReal.Minutes, intTotalTiempoReal.Minutes) & ":" & IIf(intTotalTiempoReal.Seconds < 10, "0" & intTotalTiempoReal.Seconds, intTotalTiempoReal.Seconds)
                    End If

                    drwDatos("TotalTiempoDiaReal") = IIf(bNeg, "-" & stTotalTiempoDia, stTotalTiempoDia)

                    drwDatos("NumeroDia") = intDia
                    ' Fecha is the entry's date as dd/MM/yyyy text, so a pair that ends after
                    ' midnight is dated by its entry.
                    drwDatos("Fecha") = Format(drwDatos("FechaEntrada"), "dd/MM/yyyy")


                    dttDiferenciaHoras.Rows.Add(drwDatos)
                    ' Clearing the open row makes a later exit without a new entry be ignored.
                    drwDatos = Nothing
                End If
            Next


            dttDiferenciaHoras.TableName = "DiferenciaHoras"
            dtsGeneral.Tables.Add(dttDiferenciaHoras)

            'Calculamos las sumas y el horario
            With dtsGeneral.Tables("VendedoresHorario")
                ' The sum and Horario columns are added to the seller table loaded from
                ' VendedoresControlHorario before it is filled per seller.
                .Columns.Add("SumTotalTiempo", GetType(String))
                .Columns.Add("SumTotalTiempoReal", GetType(String))
                .Columns.Add("Horario", GetType(String))
                .Columns.Add("SumTotalDiferencias", GetType(String))
                .Columns.Add("SumTotalHorarioEmpresa", GetType(String))
            End With
            Dim i As Integer
            Dim j As Integer
            Dim ft As DataRow()
            For i = 0 To dtsGeneral.Tables("VendedoresHorario").Rows.Count - 1
                ' The day grouping below compares each pair with the next one in the array
                ' returned by Select.
                ft = dttDiferenciaHoras.Select("Vendedor=" & dtsGeneral.Tables("VendedoresHorario").Rows(i)("Vendedor"))
                If ft.Length > 0 Then
                    Dim tdtsTotalTiempo As TimeSpan = TimeSpan.Parse("00:00:00")
                    Dim tdtsTotalTiempoReal As TimeSpan = TimeSpan.Parse("00:00:00")
                    Dim tdtsTimeSpanFinal As TimeSpan = TimeSpan.Parse("00:00:00")
                    ' Real time is summed directly. Counted time is summed per day, and each day's
                    ' subtotal is capped at the maximum before it joins the total. With a maximum
                    ' of 8, a day of 5 h + 4 h counts as 8, and a next day of 3 h brings the sum
                    ' to 11 h.
                    For j = 0 To ft.Length - 1
                        tdtsTotalTiempoReal = tdtsTotalTiempoReal.Add(CType(ft(j)("TotalTiempoReal"), TimeSpan))
                        tdtsTimeSpanFinal = tdtsTimeSpanFinal.Add(CType(ft(j)("TotalTiempo"), TimeSpan))
                        ' Every pair except the last closes a day only when the next pair starts
                        ' on a later date. The last pair always closes the final day.
                        If j <= ft.Length - 2 Then
                            If DateDiff(DateInterval.Day, CType(Left(ft(j)("FechaEntrada").ToString, 10), Date), CType(Left(ft(j + 1)("FechaEntrada").ToString, 10), Date)) > 0 Then
                                If Impresion.ControlHorario.intHorasMaximas > 0 AndAlso tdtsTimeSpanFinal.Hours >= Impresion.ControlHorario.intHorasMaximas Then
                                    tdtsTimeSpanFinal.TryParse(Impresion.ControlHorario.intHorasMaximas & ":00:00", tdtsTimeSpanFinal)
                                End If

                                tdtsTotalTiempo = tdtsTotalTiempo.Add(tdtsTimeSpanFinal)
                                tdtsTimeSpanFinal = TimeSpan.Parse("00:00:00")
                            End If
                        Else
                            If Impresion.ControlHorario.intHorasMaximas > 0 AndAlso tdtsTimeSpanFinal.Hours >= Impresion.ControlHorario.intHorasMaximas Then
                                tdtsTimeSpanFinal.TryParse(Impresion.ControlHorario.intHorasMaximas & ":00:00", tdtsTimeSpanFinal)
                            End If
                            tdtsTotalTiempo = tdtsTotalTiempo.Add(tdtsTimeSpanFinal)
                        End If
                    Next
                    Dim bNeg As Boolean = False
                    If tdtsTotalTiempo.TotalSeconds < 0 Then
                        bNeg = True
                        tdtsTotalTiempo = tdtsTotalTiempo.Negate
                    End If
                    Dim stTotalTiempo As String
                    ' Days*24 is added to the hours here, so sums beyond a day stay readable. One
                    ' day, 3 hours and 15 minutes gives "27:15:00".
                    stTotalTiempo = IIf((tdtsTotalTiempo.Days * 24 + tdtsTotalTiempo.Hours) < 10, "0" & (tdtsTotalTiempo.Days * 24 + tdtsTotalTiempo.Hours), (tdtsTotalTiempo.Days * 24 + tdtsTotalTiempo.Hours)) & ":" & IIf(tdtsTotalTiempo.Minutes < 10, "0" & tdtsTotalTiempo.Minutes, tdtsTotalTiempo.Minutes) & ":" & IIf(tdtsTotalTiempo.Seconds < 10, "0" & tdtsTotalTiempo.Seconds, tdtsTotalTiempo.Seconds)
                    dtsGeneral.Tables("VendedoresHorario").Rows(i)("SumTotalTiempo") = IIf(bNeg, "-" & stTotalTiempo, stTotalTiempo)
                    bNeg = False
                    If tdtsTotalTiempoReal.TotalSeconds < 0 Then
                        bNeg = True
                        tdtsTotalTiempoReal = tdtsTotalTiempoReal.Negate
                    End If
                    Dim stTotalTiempoReal As String
                    stTotalTiempoReal = IIf((tdtsTotalTiempoReal.Days * 24 + tdtsTotalTiempoReal.Hours) < 10, "0" & (tdtsTotalTiempoReal.Days * 24 + tdtsTotalTiempoReal.Hours), (tdtsTotalTiempoReal.Days * 24 + tdtsTotalTiempoReal.Hours)) & ":" & IIf(tdtsTotalTiempoReal.Minutes < 10, "0" & tdtsTotalTiempoReal.Minutes, tdtsTotalTiempoReal.Minutes) & ":" & IIf(tdtsTotalTiempoReal.Seconds < 10, "0" & tdtsTotalTiempoReal.Seconds, tdtsTotalTiempoReal.Seconds)
                    dtsGeneral.Tables("VendedoresHorario").Rows(i)("SumTotalTiempoReal") = IIf(bNeg, "-" & stTotalTiempoReal, stTotalTiempoReal)
                End If

                ' The seller's Horario text is filled for every seller, even one with no pairs,
                ' and a NULL becomes an empty string.
                dtsGeneral.Tables("VendedoresHorario").Rows(i)("Horario") = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Horario IS NULL THEN '' ELSE Horario END FROM Vendedores WHERE Vendedor=" & CInt(dtsGeneral.Tables("VendedoresHorario").Rows(i)("Vendedor")), True)

            Next

            'Creamos la tabla general
            With dttGeneral
                .Columns.Add("FechaDesde", GetType(String))
                .Columns.Add("FechaHasta", GetType(String))
                .Columns.Add("Titulo", GetType(String))
                .Columns.Add("Turnos", GetType(String))
            End With

            ' The General table has one row with the requested range, the translated title in
            ' upper case and all configured shifts joined by " ; ".
            drwDatos = dttGeneral.NewRow
            drwDatos("FechaDesde") = tDesde.ToShortDateString
            drwDatos("FechaHasta") = tHasta.ToShortDateString
            drwDatos("Titulo") = Aplicacion.CadenaTraducida("frmSeleccionVendedor", "ControlHorario_FormText", False).ToUpper
            Dim stTurnos As String = ""
            If Not Impresion.ControlHorario.strTurnos Is Nothing Then
                For i = 0 To Impresion.ControlHorario.strTurnos.Length - 1
                    stTurnos &= IIf(stTurnos.Length > 0, " ; ", "") & Impresion.ControlHorario.strTurnos(i)
                Next
            End If
            drwDatos("Turnos") = stTurnos


            dttGeneral.Rows.Add(drwDatos)
            dttGeneral.TableName = "General"
            dtsGeneral.Tables.Add(dttGeneral)


            'Creamos la tabla antigua para tener los datos para el ticket y lo regeneramos en base a la nueva para incluir el horario
            With dttControlHorario
                .Columns.Add("Vendedor", GetType(Integer))
                .Columns.Add("Nombre", GetType(String))
                .Columns.Add("Entrada", GetType(String))
                .Columns.Add("Salida", GetType(String))
                .Columns.Add("Total", GetType(String))
                .Columns.Add("SumTotal", GetType(String))
            End With

            ' For each seller with pairs, the ticket table gets three kinds of rows. The first row
            ' has seller, name and first pair, the next rows only the other pairs, and a last row
            ' only the seller's sum.
            For i = 0 To dtsGeneral.Tables("VendedoresHorario").Rows.Count - 1
                ft = dttDiferenciaHoras.Select("Vendedor=" & dtsGeneral.Tables("VendedoresHorario").Rows(i)("Vendedor"))
                If ft.Length > 0 Then
                    drwDatos = dttControlHorario.NewRow

                    drwDatos("Vendedor") = ft(0)("Vendedor")
                    drwDatos("Nombre") = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Nombre IS NULL THEN '' ELSE Nombre END FROM Vendedores WHERE Vendedor=" & CInt(ft(0)("Vendedor")), True)
                    drwDatos("Entrada") = ft(0)("FechaEntrada").ToString
                    drwDatos("Salida") = ft(0)("FechaSalida").ToString
                    ' TimeSpan text for exactly or just over a day starts with "1.00".
                    ' "1.00:30:00" becomes "24" plus characters 5 to 10, giving "24:30:00". Other
                    ' values keep their first 8 characters, as in "08:30:00".
                    If Mid(Mid(ft(0)("TotalTiempo").ToString, 1, 8), 1, 4) = "1.00" Then
                        drwDatos("Total") = "24" & Mid(ft(0)("TotalTiempo").ToString, 5, 6)
                    Else
                        drwDatos("Total") = Mid(ft(0)("TotalTiempo").ToString, 1, 8)
                    End If
                    dttControlHorario.Rows.Add(drwDatos)

                    ' Rows after the first pair leave Vendedor and Nombre empty, so each seller's
                    ' name appears once.
                    For j = 1 To ft.Length - 1
                        drwDatos = dttControlHorario.NewRow
                        drwDatos("Entrada") = ft(j)("FechaEntrada").ToString
                        drwDatos("Salida") = ft(j)("FechaSalida").ToString
                        If Mid(Mid(ft(j)("TotalTiempo").ToString, 1, 8), 1, 4) = "1.00" Then
                            drwDatos("Total") = "24" & Mid(ft(j)("TotalTiempo").ToString, 5, 6)
                        Else
                            drwDatos("Total") = Mid(ft(j)("TotalTiempo").ToString, 1, 8)
                        End If
                        dttControlHorario.Rows.Add(drwDatos)
                    Next

                    drwDatos = dttControlHorario.NewRow

                    ' SumTotalTiempo is already "hh:mm:ss" text from above, so normally the whole
                    ' text is taken.
                    If Mid(Mid(dtsGeneral.Tables("VendedoresHorario").Rows(i)("SumTotalTiempo").ToString, 1, 8), 1, 4) = "1.00" Then
                        ' The same "1.00" rewrite is applied to the sum text, although that text
                        ' is already in hh:mm:ss form.
                        drwDatos("SumTotal") = "24" & Mid(dtsGeneral.Tables("VendedoresHorario").Rows(i)("SumTotalTiempo").ToString, 5, 6)
                    Else
                        drwDatos("SumTotal") = dtsGeneral.Tables("VendedoresHorario").Rows(i)("SumTotalTiempo").ToString
                    End If

                    dttControlHorario.Rows.Add(drwDatos)

                End If
            Next

            dttControlHorario.TableName = "HorarioTicket"
            ' HorarioTicket is added before the per-day table is built, and the whole DataSet,
            ' with DiferenciaHoras, General and HorarioTicket already in place, is passed to
            ' VendedoresControlHorarioPorDias.
            dtsGeneral.Tables.Add(dttControlHorario)

            'Creamos la tabla de los dias con sumas
            dtsGeneral.Tables.Add(Tablas.VendedoresControlHorarioPorDias(dtsGeneral, tDesde.ToShortDateString, DateAdd(DateInterval.Day, 1, tHasta).ToShortDateString, Vendedor))

            'Traducir el DataSet
            Traducir(dtsGeneral)

            'Creamos el archivo xml para usar los datos del informe
            dtsGeneral.WriteXml(Aplicacion.strDirectorioDatos & "ControlHorario.xml", XmlWriteMode.WriteSchema)

            'Mostramos el informe
            If Impresion.ControlHorario.blnImprimir AndAlso Impresion.ControlHorario.dttTPVPeriferico.Rows(0)("Activo") Then
                ' Output happens only when printing is enabled and the first peripheral row is
                ' active. blnFormatoTicket then chooses between the ticket document and the report
                ' document.
                If Impresion.ControlHorario.blnFormatoTicket Then
                    Dim tdtoDocumento As New DocumentoTicket(Impresion.ControlHorario.strFicheroDocumento)
                    tdtoDocumento.Generar(dtsGeneral)

                    ' The ticket lines are read after Generar, so the preview shows the same
                    ' content that would be printed.
                    Dim tarrTicket As ArrayList = tdtoDocumento.ArrayTicket

                    If Not Impresion.ControlHorario.blnVistaPreliminar Then
                        tdtoDocumento.Imprimir(Impresion.ControlHorario.intNumeroDeCopias, Impresion.ControlHorario.dttTPVPeriferico)
                    Else
                        ' The preview is modal and its recover buttons are hidden. The form is
                        ' disposed as soon as the dialog closes.
                        Dim tfrmVisorTicket As New VisorTicket
                        With tfrmVisorTicket
                            .EsTicket = False
                            .EsPresentacionPreliminar = True
                            .NumeroDeCopias = Impresion.ControlHorario.intNumeroDeCopias
                            .Ticket = tarrTicket
                            .pnbRecuperar.Visible = False
                            .pnbRecuperarNeg.Visible = False
                            .ShowDialog()
                            .Dispose()
                        End With
                    End If

                Else
                    ' The report route reads the data from the DataSet and enables the report
                    ' formulas before generating it.
                    Dim tdtoDocumento As New DocumentoInforme(Impresion.ControlHorario.strFicheroDocumento, DocumentoInforme.DataSourceType.DataSet, Impresion.ControlHorario.dttTPVPeriferico)
                    tdtoDocumento.ActivarFormulasInforme()
                    tdtoDocumento.Generar(dtsGeneral)

                    If Not Impresion.ControlHorario.blnVistaPreliminar Then
                        tdtoDocumento.Imprimir(Impresion.ControlHorario.intNumeroDeCopias)
                    Else
                        Dim tfrmVisorInforme As New VisorInforme
                        With tfrmVisorInforme
                            .Documento = tdtoDocumento
                            If Impresion.ControlHorario.blnVistaPreliminar Then
                                .ShowDialog()
                            End If
                        End With
                        tfrmVisorInforme.Dispose()
                    End If
                End If
            End If
        Catch ex As Exception
            ' Only the message is shown; the caller is not told that the report failed.
            MsgBox(ex.Message)
        End Try
    End Sub

#End Region

End Class
End Namespace
