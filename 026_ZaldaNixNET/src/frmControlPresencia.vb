' Builds and previews a time-and-attendance report for one store from clock records held in SQL
' Server. Loading the form opens MiConexion, which every later query shares until the form closes,
' then fills the period, seller, store and report-file lists that drive the report. Printing pairs
' each entry record with the next record of the same seller, adjusts the pair to the seller's
' shift times, and accumulates per-pair, per-day and per-seller durations into tables of one
' DataSet. TablaVendedoresControlHorarioPorDias runs last because it reads the DiferenciaHoras
' table and writes into columns added to VendedoresHorario earlier. The DataSet is saved as XML
' with its schema and handed to the chosen report file for a modal preview.
Imports DevExpress.XtraEditors

Public Class frmControlPresencia
    ''' <summary>
    ''' Connection string assembled in ObtenerConexion from BaseDatos, Servidor, Usuario and
    ''' Password; it serves only as the source for MiConexion.
    ''' </summary>
    Dim strConnectionString As String
    ''' <summary>
    ''' Opened once in ObtenerConexion and passed to every EjecutarDT and EjecutarScalar call in the
    ''' form; closed when the form closes.
    ''' </summary>
    Dim MiConexion As SqlClient.SqlConnection

    ''' <summary>
    ''' Closes the shared connection and ignores any error, including the case where loading failed
    ''' before MiConexion was created and it is still Nothing.
    ''' </summary>
    Private Sub frmControlPresencia_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            MiConexion.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' F12 runs the same report as the accept button and Escape closes the form; KeyData includes
    ''' modifier keys, so Shift+F12 or Ctrl+Escape match neither case.
    ''' </summary>
    Private Sub frmControlPresencia_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyData
            Case Keys.F12
                BtAceptar_Click(sender, e)
            Case Keys.Escape
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' The lists are filled only after the connection opens; on failure the error has already been
    ''' shown and the form stays open with empty lists.
    ''' </summary>
    Private Sub frmControlPresencia_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If ObtenerConexion() Then
            CargarValores()
        End If
    End Sub

    Private Sub BtAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAceptar.Click
        ImprimirControlHorario()
    End Sub

    Private Sub BtSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSalir.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sets the date range from the chosen period name, so these texts must match the ones added in
    ''' CargarValores exactly. Cases that assign strings rely on implicit conversion to a date,
    ''' which reads them with the current culture's day and month order.
    ''' </summary>
    Private Sub cbPeriodo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbPeriodo.SelectedIndexChanged
        Select Case cbPeriodo.Text
            Case "Hoy"
                DTDesde.Value = Date.Today
                DTHasta.Value = Date.Today
            Case "Ayer"
                ' Ayer and the Hace cases keep today as the end, so the range covers today plus
                ' the given number of earlier days; with Ayer that is two days.
                DTHasta.Value = Date.Today
                DTDesde.Value = DateAdd(DateInterval.Day, -1, DTHasta.Value)
            Case "Hace 2 dias"
                DTHasta.Value = Date.Today
                DTDesde.Value = DateAdd(DateInterval.Day, -2, DTHasta.Value)
            Case "Hace 3 dias"
                DTHasta.Value = Date.Today
                DTDesde.Value = DateAdd(DateInterval.Day, -3, DTHasta.Value)
            Case "Semana actual"
                ' Weekday with Monday as first day gives 1 for Monday up to 7 for Sunday, so
                ' adding 1 minus the weekday lands on Monday: on a Wednesday (3) the offset is -2.
                DTDesde.Value = Format(DateAdd(DateInterval.Day, (Weekday(Now, FirstDayOfWeek.Monday) * -1 + 1), Now), "dd/MM/yyyy")
                DTHasta.Value = Format((Now.Date), "dd/MM/yyyy")
            Case "Mes actual"
                ' Builds 01/MM/yyyy with the month padded to two digits, so month 3 gives 01/03/
                ' followed by the year.
                DTDesde.Value = "01/" & IIf(Now.Month.ToString.Length = 1, "0" & Now.Month.ToString, Now.Month.ToString) & "/" & Now.Year.ToString
                DTHasta.Value = Format((Now.Date), "dd/MM/yyyy")
            Case "Año actual"
                DTDesde.Value = "01/01/" & Now.Year.ToString
                DTHasta.Value = Format(Now.Date, "dd/MM/yyyy")
            Case "Semana anterior"
                ' The offset of minus weekday minus 6 reaches the Monday of the previous week: on
                ' a Wednesday (3) it is -9, and the end is that Monday plus 6 days, the previous
                ' Sunday.
                DTDesde.Value = Format(DateAdd(DateInterval.Day, (Weekday(Now, FirstDayOfWeek.Monday) * -1 - 6), Now), "dd/MM/yyyy")
                DTHasta.Value = Format(DateAdd(DateInterval.Day, 6, DTDesde.Value), "dd/MM/yyyy")
            Case "Mes anterior"
                ' January rolls back to December of the previous year; any other month keeps the
                ' current year with the month number lowered by one and padded to two digits.
                If Now.Month = 1 Then
                    DTDesde.Value = "01/12/" & DateAdd(DateInterval.Year, -1, Now).Year
                Else
                    DTDesde.Value = "01/" & IIf(DateAdd(DateInterval.Month, -1, Now).Month.ToString.Length = 1, "0" & DateAdd(DateInterval.Month, -1, Now).Month.ToString, DateAdd(DateInterval.Month, -1, Now).Month.ToString) & "/" & Now.Year.ToString
                End If
                ' The end is the first day plus the month's length minus one, so a 30-day month
                ' gives day 1 + 29 = day 30.
                DTHasta.Value = Format(DateAdd(DateInterval.Day, DateTime.DaysInMonth(DTDesde.Value.Year, DTDesde.Value.Month) - 1, DTDesde.Value), "dd/MM/yyyy")
            Case "Año anterior"
                DTDesde.Value = "01/01/" & DateAdd(DateInterval.Year, -1, Now).Year.ToString
                DTHasta.Value = "31/12/" & DateAdd(DateInterval.Year, -1, Now).Year.ToString
        End Select
    End Sub

    ''' <summary>
    ''' Returns True once MiConexion is open and False after showing the error, which tells the Load
    ''' handler whether the lists can be filled.
    ''' </summary>
    Private Function ObtenerConexion() As Boolean
        Try
            ' obtenemos el origen de datos 
            Dim Inifile As New IniFileIO(Mid(gsFicheroIni, 1, InStrRev(gsFicheroIni, "\")) & "VgeSecur.ini")

            ' The settings file is VgeSecur.ini in the same folder as gsFicheroIni, because Mid up
            ' to InStrRev keeps the path through its last backslash. Usuario and Password are read
            ' only while still empty, so values set earlier are kept, and each value read passes
            ' through Encriptar with True.
            If Usuario = "" Then Usuario = Encriptar(Inifile.GetString("Seguridad", "IdUsuario", ""), True)
            If Password = "" Then Password = Encriptar(Inifile.GetString("Seguridad", "Password", ""), True)

            Me.strConnectionString = "Initial Catalog=" & BaseDatos & ";Data Source=" & Servidor & ";User Id=" & Usuario & ";Pwd=" & Password

            MiConexion = New SqlClient.SqlConnection()

            MiConexion.ConnectionString = strConnectionString
            MiConexion.Open()

            ObtenerConexion = True

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly, "Conexión")
            ObtenerConexion = False
        End Try
    End Function

    ''' <summary>
    ''' Resets all four lists first so that a second call does not duplicate their entries.
    ''' </summary>
    Private Sub CargarValores()
        Dim ds As DataTable
        Dim iDel As Integer
        Dim iAl As Integer
        Dim sFichero As String

        cbVendedores.Items.Clear()
        cbPeriodo.Items.Clear()
        cbTiendas.Items.Clear()
        cbInformes.Items.Clear()

        cbPeriodo.Items.Add("Hoy")
        cbPeriodo.Items.Add("Ayer")
        cbPeriodo.Items.Add("Hace 2 dias")
        cbPeriodo.Items.Add("Hace 3 dias")
        cbPeriodo.Items.Add("Semana actual")
        cbPeriodo.Items.Add("Mes actual")
        cbPeriodo.Items.Add("Año actual")
        cbPeriodo.Items.Add("Semana anterior")
        cbPeriodo.Items.Add("Mes anterior")
        cbPeriodo.Items.Add("Año anterior")

        ' Selecting index 0 raises SelectedIndexChanged, which already sets both dates to today
        ' for Hoy; the next two lines set the same values directly.
        cbPeriodo.SelectedIndex = 0
        DTHasta.Value = Date.Today
        DTDesde.Value = Date.Today

        ' ALL at index 0 is the default and makes ImprimirControlHorario use seller 0, which means
        ' no seller filter. Other entries read code - name, and the code before the separator is
        ' what gets parsed later. Only sellers with Obsoleto=0 are listed.
        cbVendedores.Items.Add("ALL")
        ds = EjecutarDT("SELECT Vendedor,Nombre FROM Vendedores WHERE Obsoleto=0", MiConexion)
        For j As Integer = 0 To ds.Rows.Count - 1
            cbVendedores.Items.Add(ds.Rows(j)("Vendedor") & " - " & ds.Rows(j)("Nombre"))
        Next
        cbVendedores.SelectedIndex = 0

        ' Stores get no ALL entry: every report query parses the store number before ' - ', so a
        ' store is always required, and SelectedIndex 0 needs at least one row.
        ds = EjecutarDT("SELECT NumeroDeTienda,Nombre FROM Tiendas", MiConexion)
        For j As Integer = 0 To ds.Rows.Count - 1
            cbTiendas.Items.Add(ds.Rows(j)("NumeroDeTienda") & " - " & ds.Rows(j)("Nombre"))
        Next
        cbTiendas.SelectedIndex = 0

        ' Keeps files in the reports folder whose full path contains both ControlHorario and .RPT,
        ' compared in upper case. Mid from the match position keeps the name from that point on,
        ' so a file ControlHorarioA.rpt is listed as ControlHorarioA.rpt and is joined back onto
        ' the folder when printing.
        For Each sFichero In My.Computer.FileSystem.GetFiles(ObtenerDirectorioVge() & "reports\")
            iDel = InStr(sFichero.ToUpper, "ControlHorario".ToUpper)
            iAl = InStr(sFichero.ToUpper, ".RPT".ToUpper)
            If iDel > 0 AndAlso iAl > 0 Then
                cbInformes.Items.Add(Mid(sFichero, iDel))
            End If
        Next

        ' Setting index 0 requires at least one matching report file.
        cbInformes.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Runs the whole report: reads the parameters and source tables, pairs clock records into
    ''' DiferenciaHoras, builds the per-seller summaries, the General header and HorarioTicket, then
    ''' the per-day comparison, writes the XML and shows the preview. Any exception restores the
    ''' cursor and shows its message, and no preview appears.
    ''' </summary>
    Private Sub ImprimirControlHorario()
        Dim dr As DataRow
        Dim drs() As DataRow
        Dim drA As DataRow
        Dim dttHorario As DataTable
        Dim dttDiferencia As DataTable
        Dim dttHorarioTicket As DataTable
        Dim dttVendedor As DataTable
        Dim dsDatos As DataSet
        Dim iVendedor As Integer
        Dim iNumeroDeDia As Integer
        Dim i As Integer
        Dim fechaEntradaTurno As DateTime
        Dim fechaSalidaTurno As DateTime
        Dim Dato1 As TimeSpan
        Dim Dato2 As TimeSpan
        Dim tsTotalHoras As TimeSpan
        Dim tsTotalHorasReal As TimeSpan
        Dim cadena As String
        Dim MargenPuntualidad As Integer
        Dim sTurno As String
        Dim bNegativo As Boolean
        Dim VerReport As VisorReport
        Dim slDiferencia As TimeSpan
        Dim iMaxHorasEntreMarcaje As Integer
        Dim dttTienda As DataTable
        Dim sTurnos As String
        Dim tiempoMinutos As TimeSpan
        Dim turnoEntrada As String
        Dim turnoSalida As String
        Try
            Me.Cursor = Cursors.WaitCursor
            dttHorario = New DataTable
            dttDiferencia = New DataTable
            dttHorarioTicket = New DataTable
            dr = Nothing

            ' Seller 0 stands for all sellers, because the table builders add a seller filter only
            ' when the number is above 0. Otherwise the text up to and including the ' - '
            ' position is converted implicitly to the seller code.
            If cbVendedores.Text = "ALL" Then
                iVendedor = 0
            Else
                iVendedor = Mid(cbVendedores.Text, 1, InStr(cbVendedores.Text, " - "))
            End If

            ' Defaults that stay in force until the parameter queries below overwrite them: a
            ' 10-minute punctuality margin, and 0, which turns off the cap on hours between
            ' clockings.
            MargenPuntualidad = 10

            iMaxHorasEntreMarcaje = 0

            sTurnos = ""
            ' If the selected store has any TpvParametrosAlternativos rows for NumeroDeCaja 0, all
            ' three settings come from that table for that store; the general TpvParametros values
            ' are used only when it has none. A key missing from the store's rows is not looked up
            ' in the general table.
            dttTienda = EjecutarDT("SELECT * FROM TpvParametrosAlternativos WHERE NumeroDeTienda=" & CInt(Mid(cbTiendas.Text, 1, InStr(cbTiendas.Text, " - "))) & " AND NumeroDeCaja=0", MiConexion)
            If dttTienda Is Nothing OrElse dttTienda.Rows.Count = 0 Then
                MargenPuntualidad = EjecutarScalar(MiConexion, "SELECT Valor FROM TpvParametros WHERE Seccion='ControlHorario' AND Clave='MargenPuntualidad'", "")
                iMaxHorasEntreMarcaje = EjecutarScalar(MiConexion, "SELECT Valor FROM TpvParametros WHERE Seccion='ControlHorario' AND Clave='MaxHorasEntreMarcaje'", "")
                sTurnos = EjecutarScalar(MiConexion, "SELECT Valor FROM TpvParametros WHERE Seccion='ControlHorario' AND Clave='Turnos'", "")
            Else
                MargenPuntualidad = EjecutarScalar(MiConexion, "SELECT Valor FROM TpvParametrosAlternativos WHERE Seccion='ControlHorario' AND Clave='MargenPuntualidad' AND NumeroDeTienda=" & CInt(Mid(cbTiendas.Text, 1, InStr(cbTiendas.Text, " - "))) & " AND NumeroDeCaja=0", "")
                iMaxHorasEntreMarcaje = EjecutarScalar(MiConexion, "SELECT Valor FROM TpvParametrosAlternativos WHERE Seccion='ControlHorario' AND Clave='MaxHorasEntreMarcaje' AND NumeroDeTienda=" & CInt(Mid(cbTiendas.Text, 1, InStr(cbTiendas.Text, " - "))) & " AND NumeroDeCaja=0", "")
                sTurnos = EjecutarScalar(MiConexion, "SELECT Valor FROM TpvParametrosAlternativos WHERE Seccion='ControlHorario' AND Clave='Turnos' AND NumeroDeTienda=" & CInt(Mid(cbTiendas.Text, 1, InStr(cbTiendas.Text, " - "))) & " AND NumeroDeCaja=0", "")
            End If

            ' Table order matters below: Horario and VendedoresHorario must exist before the
            ' pairing loop and the per-seller summaries, which read them by name.
            dsDatos = New DataSet("ControlHorario")
            dsDatos.Clear()
            dsDatos.Tables.Add(TablaEmpresa)
            dsDatos.Tables.Add(TablaTienda)
            dsDatos.Tables.Add(TablaVendedores)
            ' The end bound passed is one day after DTHasta, so clockings made during the last
            ' chosen day still satisfy the Fecha<= bound.
            dsDatos.Tables.Add(TablaControlHorario(DTDesde.Value, DateAdd(DateInterval.Day, 1, DTHasta.Value), iVendedor))
            dsDatos.Tables.Add(TablaVendedoresControlHorario(DTDesde.Value, DateAdd(DateInterval.Day, 1, DTHasta.Value), iVendedor))
            ' Holds one row per completed entry/exit pair: the adjusted and real durations, the
            ' cap and lateness flags, the running day totals, the day counter and the date text
            ' used later to match TpvHorarioAnual days.
            With dttDiferencia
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

            ' Day counter and running totals for the current seller and day; they restart whenever
            ' a new entry falls on a later day or belongs to another seller.
            iNumeroDeDia = 1

            tsTotalHoras = TimeSpan.Parse("00:00:00")
            tsTotalHorasReal = TimeSpan.Parse("00:00:00")

            ' Relies on Horario being ordered by seller, then time. An HE row opens a pair in dr,
            ' and the next row of another concept for the same seller closes it. A second HE
            ' before a close replaces the open pair, which is dropped; rows of another concept
            ' with no open pair, or for another seller, are skipped and leave the pair open.
            For Each drA In dsDatos.Tables("Horario").Rows
                If drA("ConceptoId") = "HE" Then
                    If dttDiferencia.Rows.Count > 0 Then
                        ' Compares the entry's date with the entry date of the last completed
                        ' pair, taking the first 10 characters of each value's text as the date
                        ' part. A later day or a different seller starts a new day number and
                        ' resets both running totals.
                        If DateDiff(DateInterval.Day, CDate(Strings.Left(dttDiferencia.Rows(dttDiferencia.Rows.Count - 1)("FechaEntrada").ToString, 10)), CDate(Strings.Left(drA("Fecha").ToString, 10))) > 0 OrElse dttDiferencia.Rows(dttDiferencia.Rows.Count - 1)("Vendedor") <> drA("Vendedor") Then
                            tsTotalHoras = TimeSpan.Parse("00:00:00")
                            tsTotalHorasReal = TimeSpan.Parse("00:00:00")
                            iNumeroDeDia = iNumeroDeDia + 1
                        End If
                    End If
                    dr = dttDiferencia.NewRow
                    dr("Vendedor") = drA("Vendedor")
                    dr("FechaEntrada") = drA("Fecha")
                ElseIf dr IsNot Nothing Then
                    If dr("Vendedor") = drA("Vendedor") Then
                        dr("FechaSalida") = drA("Fecha")

                        ' The seller's Horario text holds shift segments separated by ';', each
                        ' written start-end, and only a non-empty Horario triggers snapping to
                        ' shifts. Rows(0) assumes the seller exists in Vendedores.
                        dttVendedor = EjecutarDT("SELECT * FROM Vendedores WHERE Vendedor=" & drA("Vendedor"), MiConexion)
                        If Not (dttVendedor.Rows(0)("Horario") Is DBNull.Value) AndAlso dttVendedor.Rows(0)("Horario") <> "" Then

                            turnoEntrada = ""
                            turnoSalida = ""

                            ' Entry moves to the nearest shift start unless the clocking is later,
                            ' and exit moves to the nearest shift end unless the clocking is
                            ' earlier, so early arrivals and late departures add no time.
                            ' turnoEntrada receives the chosen start time as text.
                            fechaEntradaTurno = ObtenerTurno("E", dr("FechaEntrada"), turnoEntrada, dttVendedor)
                            fechaSalidaTurno = ObtenerTurno("S", dr("FechaSalida"), turnoSalida, dttVendedor)

                            ' If snapping left the exit before the entry, the real exit is used;
                            ' if that still precedes the adjusted entry, the real entry is used as
                            ' well.
                            If DateTime.Compare(fechaSalidaTurno, fechaEntradaTurno) < 0 Then
                                fechaSalidaTurno = dr("FechaSalida")
                            End If
                            If DateTime.Compare(fechaSalidaTurno, fechaEntradaTurno) < 0 Then
                                fechaEntradaTurno = dr("FechaEntrada")
                            End If

                            ' Late means the adjusted entry's time of day is after the chosen
                            ' shift start by more than MargenPuntualidad minutes. With a 09:00
                            ' start and a margin of 10, a 09:15 clocking stays 09:15 and is 15
                            ' minutes late, 09:05 is within the margin, and 08:50 is snapped to
                            ' 09:00 and is never late.
                            If turnoEntrada <> "" Then
                                tiempoMinutos = fechaEntradaTurno.TimeOfDay
                                If DateTime.Compare(tiempoMinutos.ToString(), turnoEntrada) > 0 Then
                                    If Math.Abs(DateDiff(DateInterval.Minute, CDate(tiempoMinutos.ToString()), CDate(turnoEntrada))) > MargenPuntualidad Then
                                        dr("Impuntualidad") = True
                                        ' Jumps over the False assignment so that the True flag
                                        ' stands.
                                        GoTo __VALIDA_IMPUNTUALIDAD
                                    End If
                                End If
                            End If
                            dr("Impuntualidad") = False


                        Else
                            ' Without a shift timetable the real times are used and Impuntualidad
                            ' is never set, so it stays DBNull for these rows.
                            fechaSalidaTurno = dr("FechaSalida")
                            fechaEntradaTurno = dr("FechaEntrada")
                        End If

__VALIDA_IMPUNTUALIDAD:


                        ' When a cap is set and the adjusted span reaches it, the span is replaced
                        ' by the cap in whole hours and flagged: with a cap of 12, a 13-hour span
                        ' becomes 12:00:00.
                        slDiferencia = fechaSalidaTurno.Subtract(fechaEntradaTurno)
                        If iMaxHorasEntreMarcaje > 0 AndAlso slDiferencia.TotalHours >= iMaxHorasEntreMarcaje Then
                            TimeSpan.TryParse(iMaxHorasEntreMarcaje & ":00:00", slDiferencia)
                            dr("TiempoMaximoSuperado") = True
                        Else
                            dr("TiempoMaximoSuperado") = False
                        End If
                        dr("TotalTiempo") = slDiferencia


                        Dim fechaEntrada As DateTime
                        Dim fechaSalida As DateTime
                        fechaSalida = dr("FechaSalida")
                        fechaEntrada = dr("FechaEntrada")
                        ' The real span always uses the raw clocking times, with no shift snapping
                        ' and no cap.
                        dr("TotalTiempoReal") = fechaSalida.Subtract(fechaEntrada)

                        ' Running totals for the current seller and day are stored on each pair
                        ' row, so the last pair of a day carries the total for that day.
                        tsTotalHoras = tsTotalHoras.Add(dr("TotalTiempo"))
                        tsTotalHorasReal = tsTotalHorasReal.Add(dr("TotalTiempoReal"))

                        bNegativo = False
                        ' A negative total is made positive for formatting and gets a leading
                        ' minus afterwards. A total of one day or more is written as 23:59:59;
                        ' otherwise hours, minutes and seconds are padded to two digits, so 7 h 5
                        ' min becomes 07:05:00.
                        If tsTotalHoras.TotalSeconds < 0 Then
                            bNegativo = True
                            tsTotalHoras = tsTotalHoras.Negate
                        End If

                        If tsTotalHoras.Days > 0 Then
                            sTurno = "23:59:59"
                        Else
                            sTurno = IIf(tsTotalHoras.Days * 24 + tsTotalHoras.Hours < 10, "0" & tsTotalHoras.Days * 24 + tsTotalHoras.Hours, tsTotalHoras.Days * 24 + tsTotalHoras.Hours) & ":" & IIf(tsTotalHoras.Minutes < 10, "0" & tsTotalHoras.Minutes, tsTotalHoras.Minutes) & ":" & IIf(tsTotalHoras.Seconds < 10, "0" & tsTotalHoras.Seconds, tsTotalHoras.Seconds)
                        End If
                        dr("TotalTiempoDia") = IIf(bNegativo, "-" & sTurno, sTurno)

                        ' The real running total gets the same sign handling and formatting.
                        bNegativo = False
                        If tsTotalHorasReal.TotalSeconds < 0 Then
                            bNegativo = True
                            tsTotalHorasReal = tsTotalHorasReal.Negate
                        End If

                        If tsTotalHorasReal.Days > 0 Then
                            sTurno = "23:59:59"
                        Else
                            sTurno = IIf(tsTotalHorasReal.Days * 24 + tsTotalHorasReal.Hours < 10, "0" & tsTotalHorasReal.Days * 24 + tsTotalHorasReal.Hours, tsTotalHorasReal.Days * 24 + tsTotalHorasReal.Hours) & ":" & IIf(tsTotalHorasReal.Minutes < 10, "0" & tsTotalHorasReal.Minutes, tsTotalHorasReal.Minutes) & ":" & IIf(tsTotalHorasReal.Seconds < 10, "0" & tsTotalHorasReal.Seconds, tsTotalHorasReal.Seconds)
                        End If
                        dr("TotalTiempoDiaReal") = IIf(bNegativo, "-" & sTurno, sTurno)

                        dr("NumeroDia") = iNumeroDeDia
                        ' Fecha holds the entry date as dd/MM/yyyy text;
                        ' TablaVendedoresControlHorarioPorDias filters on this exact format.
                        dr("Fecha") = Format(dr("FechaEntrada"), "dd/MM/yyyy")

                        dttDiferencia.Rows.Add(dr)
                        ' Clearing dr closes the pair, so later non-HE rows are ignored until the
                        ' next HE.
                        dr = Nothing
                    End If
                End If
            Next

            ' TablaVendedoresControlHorarioPorDias looks this table up by this name.
            dttDiferencia.TableName = "DiferenciaHoras"
            dsDatos.Tables.Add(dttDiferencia)

            ' SumTotalDiferencias and SumTotalHorarioEmpresa are added here but filled only by
            ' TablaVendedoresControlHorarioPorDias.
            With dsDatos.Tables("VendedoresHorario")
                .Columns.Add("SumTotalTiempo", GetType(String))
                .Columns.Add("SumTotalTiempoReal", GetType(String))
                .Columns.Add("Horario", GetType(String))
                .Columns.Add("SumTotalDiferencias", GetType(String))
                .Columns.Add("SumTotalHorarioEmpresa", GetType(String))
            End With
            ' For each seller with clockings, sums the adjusted and real spans of all pairs and
            ' writes them as total hours: one day and 2 h 5 min becomes 26:05:00, with a leading
            ' minus when the sum is negative.
            For i = 0 To dsDatos.Tables("VendedoresHorario").Rows.Count - 1
                drs = dttDiferencia.Select("Vendedor=" & dsDatos.Tables("VendedoresHorario").Rows(i)("Vendedor"))
                If drs.Length > 0 Then
                    Dato1 = TimeSpan.Parse("00:00:00")
                    Dato2 = TimeSpan.Parse("00:00:00")
                    For j As Integer = 0 To drs.Length - 1
                        Dato1 = Dato1.Add(drs(j)("TotalTiempo"))
                        Dato2 = Dato2.Add(drs(j)("TotalTiempoReal"))
                    Next
                    bNegativo = False
                    If Dato1.TotalSeconds < 0 Then
                        bNegativo = True
                        Dato1 = Dato1.Negate
                    End If
                    cadena = IIf(Dato1.Days * 24 + Dato1.Hours < 10, "0" & Dato1.Days * 24 + Dato1.Hours, Dato1.Days * 24 + Dato1.Hours) & ":" & IIf(Dato1.Minutes < 10, "0" & Dato1.Minutes, Dato1.Minutes) & ":" & IIf(Dato1.Seconds < 10, "0" & Dato1.Seconds, Dato1.Seconds)
                    dsDatos.Tables("VendedoresHorario").Rows(i)("SumTotalTiempo") = IIf(bNegativo, "-" & cadena, cadena)
                    bNegativo = False
                    If Dato2.TotalSeconds < 0 Then
                        bNegativo = True
                        Dato2 = Dato2.Negate
                    End If
                    cadena = IIf(Dato2.Days * 24 + Dato2.Hours < 10, "0" & Dato2.Days * 24 + Dato2.Hours, Dato2.Days * 24 + Dato2.Hours) & ":" & IIf(Dato2.Minutes < 10, "0" & Dato2.Minutes, Dato2.Minutes) & ":" & IIf(Dato2.Seconds < 10, "0" & Dato2.Seconds, Dato2.Seconds)
                    dsDatos.Tables("VendedoresHorario").Rows(i)("SumTotalTiempoReal") = IIf(bNegativo, "-" & cadena, cadena)
                End If
                ' Copies the seller's Horario text when it is set; Rows(0) assumes the seller is
                ' still in Vendedores.
                With EjecutarDT("SELECT Horario FROM Vendedores WHERE Vendedor=" & dsDatos.Tables("VendedoresHorario").Rows(i)("Vendedor"), MiConexion)
                    If Not .Rows(0)("Horario") Is DBNull.Value Then
                        dsDatos.Tables("VendedoresHorario").Rows(i)("Horario") = .Rows(0)("Horario")
                    End If
                End With
            Next

            With dttHorario
                .Columns.Add("FechaDesde", GetType(String))
                .Columns.Add("FechaHasta", GetType(String))
                .Columns.Add("Titulo", GetType(String))
                .Columns.Add("Turnos", GetType(String))
            End With

            ' The single General row carries the chosen range, the upper-case title and the Turnos
            ' setting for the report header.
            dr = dttHorario.NewRow
            dr("FechaDesde") = DTDesde.Value
            dr("FechaHasta") = DTHasta.Value
            dr("Titulo") = "Control de presencia".ToUpper
            dr("Turnos") = sTurnos
            dttHorario.Rows.Add(dr)
            dttHorario.TableName = "General"
            dsDatos.Tables.Add(dttHorario)

            With dttHorarioTicket
                .Columns.Add("Vendedor", GetType(Integer))
                .Columns.Add("Nombre", GetType(String))
                .Columns.Add("Entrada", GetType(String))
                .Columns.Add("Salida", GetType(String))
                .Columns.Add("Total", GetType(String))
                .Columns.Add("SumTotal", GetType(String))
            End With
            ' HorarioTicket layout for each seller: the first pair row carries the code and name,
            ' later pair rows carry only times, and a final row carries only SumTotal. Sellers
            ' without pairs get no rows.
            For i = 0 To dsDatos.Tables("VendedoresHorario").Rows.Count - 1
                drs = dttDiferencia.Select("Vendedor=" & dsDatos.Tables("VendedoresHorario").Rows(i)("Vendedor"))
                If drs.Length > 0 Then
                    dr = dttHorarioTicket.NewRow
                    dr("Vendedor") = drs(0)("Vendedor")

                    With EjecutarDT("SELECT Nombre FROM Vendedores WHERE Vendedor=" & drs(0)("Vendedor"), MiConexion)
                        dr("Nombre") = .Rows(0)("Nombre")
                    End With
                    dr("Entrada") = drs(0)("FechaEntrada").ToString
                    dr("Salida") = drs(0)("FechaSalida").ToString
                    ' A span of one day or more is written as total hours, as "24:15:00" or
                    ' "29:00:00". Other values keep their
                    ' first eight characters, as "08:30:00".
                    If CType(drs(0)("TotalTiempo"), TimeSpan).Days > 0 Then
                        dr("Total") = FormatoHorasTotales(CType(drs(0)("TotalTiempo"), TimeSpan))
                    Else
                        dr("Total") = Mid(drs(0)("TotalTiempo").ToString, 1, 8)
                    End If
                    dttHorarioTicket.Rows.Add(dr)
                    For j As Integer = 1 To drs.Length - 1
                        dr = dttHorarioTicket.NewRow
                        dr("Entrada") = drs(j)("FechaEntrada").ToString
                        dr("Salida") = drs(j)("FechaSalida").ToString
                        If CType(drs(j)("TotalTiempo"), TimeSpan).Days > 0 Then
                            dr("Total") = FormatoHorasTotales(CType(drs(j)("TotalTiempo"), TimeSpan))
                        Else
                            dr("Total") = Mid(drs(j)("TotalTiempo").ToString, 1, 8)
                        End If
                        dttHorarioTicket.Rows.Add(dr)
                    Next
                    dr = dttHorarioTicket.NewRow
                    ' SumTotalTiempo is already total-hours text and is kept to 8 characters. A
                    ' value whose text starts with 1.00 has that prefix replaced by 24: for
                    ' 1.00:15:00, characters 5 to 10 are :15:00, which gives 24:15:00.
                    If Mid(Mid(dsDatos.Tables("VendedoresHorario").Rows(i)("SumTotalTiempo").ToString, 1, 8), 1, 4) = "1.00" Then
                        dr("SumTotal") = "24" & Mid(dsDatos.Tables("VendedoresHorario").Rows(i)("SumTotalTiempo").ToString, 5, 6)
                    Else
                        dr("SumTotal") = Mid(dsDatos.Tables("VendedoresHorario").Rows(i)("SumTotalTiempo").ToString, 1, 8)
                    End If
                    dttHorarioTicket.Rows.Add(dr)
                End If
            Next
            dttHorarioTicket.TableName = "HorarioTicket"
            dsDatos.Tables.Add(dttHorarioTicket)

            ' Must run after DiferenciaHoras and the VendedoresHorario columns exist; it also
            ' appends sellers that have a yearly schedule but no clockings.
            dsDatos.Tables.Add(TablaVendedoresControlHorarioPorDias(dsDatos, DTDesde.Value, DateAdd(DateInterval.Day, 1, DTHasta.Value), iVendedor))
            ' The XML and its schema are written to the reports folder on every run, overwriting
            ' the previous file.
            dsDatos.WriteXml(ObtenerDirectorioVge() & "reports\ControlHorario.xml", XmlWriteMode.WriteSchema)

            Dim InfGen As DocumentoInforme
            ' The report file is the name chosen in cbInformes joined onto the reports folder, and
            ' the DataSet is its data source.
            InfGen = New DocumentoInforme(ObtenerDirectorioVge() & "reports\" & cbInformes.Text, DocumentoInforme.DataSourceType.DataSet)
            InfGen.ActivarFormulasInforme()
            InfGen.Generar(dsDatos)

            ' The cursor is restored before the modal preview opens, and the viewer is disposed
            ' once it closes.
            Me.Cursor = Cursors.Default

            ' Visualizamos el preview del informe.
            VerReport = New VisorReport
            With VerReport
                .Documento = InfGen
                .ShowDialog()
            End With
            VerReport.Dispose()

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Folds whole days into the hour count and pads each part to two digits: 2 days 3 h 7 min 9 s
    ''' gives 51:07:09.
    ''' </summary>
    Private Function FormatoHorasTotales(ByVal ts As TimeSpan) As String
        Return (ts.Days * 24 + ts.Hours).ToString("00") & ":" & ts.Minutes.ToString("00") & ":" & ts.Seconds.ToString("00")
    End Function

    ''' <summary>
    ''' Takes the first company by NumeroDeEmpresa as report header data.
    ''' </summary>
    Private Function TablaEmpresa() As DataTable
        Dim dtt As DataTable

        dtt = EjecutarDT("SELECT TOP 1 * FROM Empresa ORDER BY NumeroDeEmpresa", MiConexion)
        dtt.TableName = "Empresa"
        Return dtt
    End Function

    ''' <summary>
    ''' Reads the store selected in cbTiendas, parsing its number from the text before the
    ''' separator.
    ''' </summary>
    Private Function TablaTienda(Optional ByVal NumTienda As Integer = 0) As DataTable
        Dim dtt As DataTable

        dtt = EjecutarDT("SELECT * FROM Tiendas WHERE NumeroDeTienda=" & CInt(Mid(cbTiendas.Text, 1, InStr(cbTiendas.Text, " - "))), MiConexion)
        dtt.TableName = "Tienda"
        Return dtt
    End Function

    ''' <summary>
    ''' All sellers, obsolete ones included; with CkAsignados ticked, only those whose Tienda is the
    ''' selected store.
    ''' </summary>
    Private Function TablaVendedores() As DataTable
        Dim dtt As DataTable
        Dim sSqlstring As String

        sSqlstring = "SELECT Vendedor,Nombre FROM Vendedores"
        If Me.CkAsignados.Checked Then sSqlstring &= " WHERE Tienda=" & CInt(Mid(cbTiendas.Text, 1, InStr(cbTiendas.Text, " - ")))
        dtt = EjecutarDT(sSqlstring, MiConexion)
        dtt.TableName = "Vendedores"
        Return dtt
    End Function

    ''' <summary>
    ''' Both bounds are inclusive and compared against the date text given. ORDER BY Vendedor, Fecha
    ''' is the order the pairing loop in ImprimirControlHorario depends on.
    ''' </summary>
    Private Function TablaControlHorario(ByVal sDesde As String, ByVal sHasta As String, Optional ByVal iVendedor As Integer = 0) As DataTable
        Dim dtt As DataTable
        Dim sSqlstring As String

        sSqlstring = "SELECT * FROM TpvControlHorario WHERE Fecha>='" & sDesde & "' AND Fecha<='" & sHasta & "'"
        If iVendedor > 0 Then sSqlstring &= " AND Vendedor=" & iVendedor
        sSqlstring &= " AND Tienda=" & CInt(Mid(cbTiendas.Text, 1, InStr(cbTiendas.Text, " - ")))

        sSqlstring &= " ORDER BY Vendedor,Fecha"
        dtt = EjecutarDT(sSqlstring, MiConexion)
        dtt.TableName = "Horario"
        Return dtt
    End Function

    ''' <summary>
    ''' One row per seller with clockings in the range and store, ordered by seller; it becomes
    ''' VendedoresHorario, to which summary columns are added later.
    ''' </summary>
    Private Function TablaVendedoresControlHorario(ByVal sDesde As String, ByVal sHasta As String, Optional ByVal iVendedor As Integer = 0) As DataTable
        Dim dtt As DataTable
        Dim sSqlstring As String

        sSqlstring = "SELECT Vendedor FROM TpvControlHorario WHERE Fecha>='" & sDesde & "' AND Fecha<='" & sHasta & "'"
        If iVendedor > 0 Then sSqlstring &= " AND Vendedor=" & iVendedor
        sSqlstring &= " AND Tienda=" & CInt(Mid(cbTiendas.Text, 1, InStr(cbTiendas.Text, " - ")))
        sSqlstring &= " GROUP BY Vendedor ORDER BY Vendedor"
        dtt = EjecutarDT(sSqlstring, MiConexion)
        dtt.TableName = "VendedoresHorario"
        Return dtt
    End Function

    ''' <summary>
    ''' Returns MFecha's date combined with the shift time nearest to its time of day. sTipo E
    ''' compares against segment starts and S against segment ends; the first segment sets the
    ''' initial best through lDiff = -1, and ties keep the earlier segment. sTurnoTipo receives the
    ''' chosen time as text.
    ''' </summary>
    Private Function ObtenerTurno(ByVal sTipo As String, ByVal MFecha As DateTime, ByRef sTurnoTipo As String, ByVal dttVendedor As DataTable) As DateTime
        Dim lDiff As Long = -1
        Dim i As Integer
        ' Only the time of day is kept, so distances are measured within a single day.
        Dim Mhora As DateTime = CDate(MFecha.TimeOfDay.ToString)
        Dim MHorario As DateTime
        Dim Mtiempo As DateTime
        Dim MtiempoAux As DateTime
        Dim MListaHoras() As String = Nothing

        Try
            If Not dttVendedor.Rows(0)("Horario") Is DBNull.Value Then
                MListaHoras = Split(dttVendedor.Rows(0)("Horario"), ";")
            End If
            ' A null Horario leaves MListaHoras as Nothing, so Length throws and the outer handler
            ' shows the error and returns MFecha unchanged.
            For i = 0 To MListaHoras.Length - 1
                Try
                    MHorario = CDate(Split(MListaHoras(i), "-")(0))
                    Select Case sTipo
                        Case "E"
                            If lDiff = -1 OrElse Math.Abs(DateDiff(DateInterval.Minute, Mhora, MHorario)) < lDiff Then
                                sTurnoTipo = Split(MListaHoras(i), "-")(0)
                                Mtiempo = MHorario
                                lDiff = Math.Abs(DateDiff(DateInterval.Minute, Mhora, Mtiempo))
                            End If
                        Case "S"
                            If lDiff = -1 OrElse Math.Abs(DateDiff(DateInterval.Minute, Mhora, CDate(Split(MListaHoras(i), "-")(1)))) < lDiff Then
                                sTurnoTipo = Split(MListaHoras(i), "-")(1)
                                Mtiempo = Split(MListaHoras(i), "-")(1)
                                lDiff = Math.Abs(DateDiff(DateInterval.Minute, Mhora, Mtiempo))
                            End If
                    End Select
                Catch ex As Exception
                    ' A segment that does not parse as times, or that lacks a '-', makes the
                    ' clocking itself the candidate without changing lDiff.
                    Mtiempo = Mhora
                End Try
            Next
            ' An entry after the chosen start keeps its real time, and an exit before the chosen
            ' end keeps its real time: with segments 09:00-13:00;16:00-20:00, an exit at 20:25
            ' becomes 20:00 and an entry at 15:40 becomes 16:00.
            If sTipo = "E" AndAlso DateTime.Compare(Mhora, Mtiempo) > 0 Then
                Mtiempo = Mhora
            End If
            If sTipo = "S" AndAlso DateTime.Compare(Mhora, Mtiempo) < 0 Then
                Mtiempo = Mhora
            End If

            ' Rebuilds a full date and time from the clocking's date and the chosen time through
            ' their string forms, so the result depends on the current culture's date format.
            MtiempoAux = CDate(CStr(MFecha.Date) & " " & CStr(Mtiempo))
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message, Traducir("Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            MtiempoAux = MFecha
        End Try
        Return MtiempoAux
    End Function

    ''' <summary>
    ''' Compares the hours worked each day with the hours planned in TpvHorarioAnual and writes each
    ''' seller's totals of differences and planned hours into VendedoresHorario. Returns the
    ''' planned-days table with three extra columns, or an empty table named VendedoresHorarioDias
    ''' when the query fails or returns Nothing.
    ''' </summary>
    Private Function TablaVendedoresControlHorarioPorDias(ByVal ds As DataSet, ByVal sDesde As String, ByVal sHasta As String, Optional ByVal iVendedor As Integer = 0) As DataTable
        Dim dtt As DataTable
        Dim sSqlstring As String
        Dim bExiste As Boolean
        Dim bNegativo As Boolean
        Dim dr As DataRow
        Dim i As Integer
        Dim tsHorasTrabajadas As TimeSpan
        Dim tsHorasTrabajadasReales As TimeSpan
        Dim tsHorasTeoricas As TimeSpan
        Dim tsTotalDiferencias As TimeSpan
        Dim tsTotalHorasTeoricas As TimeSpan
        Dim j As Integer
        Dim cadena As String
        Dim drs As DataRow

        Try
            dtt = Nothing
            Try
                ' The upper bound is exclusive here, and the caller already passes the day after
                ' DTHasta, so the last chosen day is included. Rows must be ordered by seller for
                ' the change detection below.
                sSqlstring = "SELECT * FROM TpvHorarioAnual WHERE Dia>='" & sDesde & "' AND Dia<'" & sHasta & "'"
                If iVendedor > 0 Then sSqlstring &= " AND Vendedor=" & iVendedor
                sSqlstring &= " ORDER BY Vendedor, Dia"
                dtt = EjecutarDT(sSqlstring, MiConexion)
            Catch ex As Exception
                dtt = New DataTable
                dtt.TableName = "VendedoresHorarioDias"
                Return dtt
            End Try

            If dtt Is Nothing Then
                dtt = New DataTable
                dtt.TableName = "VendedoresHorarioDias"
                Return dtt
            End If

            With dtt
                .Columns.Add("HorasTrabajadas", GetType(TimeSpan))
                .Columns.Add("HorasTrabajadasReales", GetType(TimeSpan))
                .Columns.Add("Diferencia", GetType(TimeSpan))
            End With

            tsTotalDiferencias = TimeSpan.Parse("00:00:00")
            tsTotalHorasTeoricas = TimeSpan.Parse("00:00:00")

            For i = 0 To dtt.Rows.Count - 1
                ' When the seller changes, the previous seller's totals are written before the
                ' current row is counted. j is left on that seller's VendedoresHorario row, or on
                ' a row appended for a seller that has planned days but no clockings.
                If i > 0 AndAlso dtt.Rows(i)("Vendedor") <> dtt.Rows(i - 1)("Vendedor") Then
                    bExiste = False
                    For j = 0 To ds.Tables("VendedoresHorario").Rows.Count - 1
                        If dtt.Rows(i - 1)("Vendedor") = ds.Tables("VendedoresHorario").Rows(j)("Vendedor") Then
                            bExiste = True
                            Exit For
                        End If
                    Next
                    If Not bExiste Then
                        j = ds.Tables("VendedoresHorario").Rows.Count
                        drs = ds.Tables("VendedoresHorario").NewRow
                        drs("Vendedor") = dtt.Rows(i - 1)("Vendedor")
                        ds.Tables("VendedoresHorario").Rows.Add(drs)
                        ds.Tables("VendedoresHorario").AcceptChanges()
                    End If
                    bNegativo = False
                    If tsTotalDiferencias.TotalSeconds < 0 Then
                        bNegativo = True
                        tsTotalDiferencias = tsTotalDiferencias.Negate
                    End If
                    ' Totals are written as total hours, with a leading minus when negative, and
                    ' both are then reset for the next seller.
                    cadena = IIf(tsTotalDiferencias.Days * 24 + tsTotalDiferencias.Hours < 10, "0" & tsTotalDiferencias.Days * 24 + tsTotalDiferencias.Hours, tsTotalDiferencias.Days * 24 + tsTotalDiferencias.Hours) & ":" & IIf(tsTotalDiferencias.Minutes < 10, "0" & tsTotalDiferencias.Minutes, tsTotalDiferencias.Minutes) & ":" & IIf(tsTotalDiferencias.Seconds < 10, "0" & tsTotalDiferencias.Seconds, tsTotalDiferencias.Seconds)
                    ds.Tables("VendedoresHorario").Rows(j)("SumTotalDiferencias") = IIf(bNegativo, "-" & cadena, cadena)

                    bNegativo = False
                    If tsTotalHorasTeoricas.TotalSeconds < 0 Then
                        bNegativo = True
                        tsTotalHorasTeoricas = tsTotalHorasTeoricas.Negate
                    End If
                    cadena = IIf(tsTotalHorasTeoricas.Days * 24 + tsTotalHorasTeoricas.Hours < 10, "0" & tsTotalHorasTeoricas.Days * 24 + tsTotalHorasTeoricas.Hours, tsTotalHorasTeoricas.Days * 24 + tsTotalHorasTeoricas.Hours) & ":" & IIf(tsTotalHorasTeoricas.Minutes < 10, "0" & tsTotalHorasTeoricas.Minutes, tsTotalHorasTeoricas.Minutes) & ":" & IIf(tsTotalHorasTeoricas.Seconds < 10, "0" & tsTotalHorasTeoricas.Seconds, tsTotalHorasTeoricas.Seconds)
                    ds.Tables("VendedoresHorario").Rows(j)("SumTotalHorarioEmpresa") = IIf(bNegativo, "-" & cadena, cadena)

                    tsTotalDiferencias = TimeSpan.Parse("00:00:00")
                    tsTotalHorasTeoricas = TimeSpan.Parse("00:00:00")
                End If
                tsHorasTrabajadas = TimeSpan.Parse("00:00:00")
                tsHorasTrabajadasReales = TimeSpan.Parse("00:00:00")

                Try
                    ' The day's worked time is the largest running total among that seller's pairs
                    ' on that date, matched through the dd/MM/yyyy Fecha text. If the lookup
                    ' fails, for example when there are no pairs that day, the zeros set above
                    ' remain.
                    tsHorasTrabajadas = ds.Tables("DiferenciaHoras").Compute("MAX(TotalTiempoDia)", "Vendedor=" & dtt.Rows(i)("Vendedor") & " AND Fecha='" & Format(dtt.Rows(i)("Dia"), "dd/MM/yyyy") & "'")
                    tsHorasTrabajadasReales = ds.Tables("DiferenciaHoras").Compute("MAX(TotalTiempoDiaReal)", "Vendedor=" & dtt.Rows(i)("Vendedor") & " AND Fecha='" & Format(dtt.Rows(i)("Dia"), "dd/MM/yyyy") & "'")
                Catch ex As Exception
                End Try
                dtt.Rows(i)("HorasTrabajadas") = tsHorasTrabajadas
                dtt.Rows(i)("HorasTrabajadasReales") = tsHorasTrabajadasReales

                ' Planned hours are stored in the time part of Dia, so a Dia whose time is
                ' 08:00:00 means 8 planned hours.
                tsHorasTeoricas = TimeSpan.Parse(Format(dtt.Rows(i)("Dia"), "HH:mm:ss"))
                ' A holiday with no worked time counts as zero difference. Otherwise the
                ' difference is worked minus planned, so 07:30 worked against 08:00 planned gives
                ' -00:30. Planned hours are added to the total on holidays too.
                If dtt.Rows(i)("Festivo") AndAlso tsHorasTrabajadas = TimeSpan.Parse("00:00:00") Then
                    dtt.Rows(i)("Diferencia") = TimeSpan.Parse("00:00:00")
                Else
                    dtt.Rows(i)("Diferencia") = tsHorasTrabajadas.Subtract(tsHorasTeoricas)
                End If

                tsTotalHorasTeoricas = tsTotalHorasTeoricas.Add(tsHorasTeoricas)
                tsTotalDiferencias = tsTotalDiferencias.Add(dtt.Rows(i)("Diferencia"))
            Next
            ' Si estamos en el ultimo vendedor calculamos...
            bExiste = False
            ' After the loop, i equals the row count, so i - 1 is the last seller, flushed here.
            ' With no TpvHorarioAnual rows there is no seller to flush: the table goes back without totals.
            If i = 0 Then Exit Try
            ' Repeats the flush done inside the loop, this time for the last seller.
            For j = 0 To ds.Tables("VendedoresHorario").Rows.Count - 1
                If dtt.Rows(i - 1)("Vendedor") = ds.Tables("VendedoresHorario").Rows(j)("Vendedor") Then
                    bExiste = True
                    Exit For
                End If
            Next
            If Not bExiste Then
                j = ds.Tables("VendedoresHorario").Rows.Count
                dr = ds.Tables("VendedoresHorario").NewRow
                dr("Vendedor") = dtt.Rows(i - 1)("Vendedor")
                ds.Tables("VendedoresHorario").Rows.Add(dr)
                ds.Tables("VendedoresHorario").AcceptChanges()
            End If
            bNegativo = False
            If tsTotalDiferencias.TotalSeconds < 0 Then
                bNegativo = True
                tsTotalDiferencias = tsTotalDiferencias.Negate
            End If
            bExiste = True
            cadena = IIf(tsTotalDiferencias.Days * 24 + tsTotalDiferencias.Hours < 10, "0" & tsTotalDiferencias.Days * 24 + tsTotalDiferencias.Hours, tsTotalDiferencias.Days * 24 + tsTotalDiferencias.Hours) & ":" & IIf(tsTotalDiferencias.Minutes < 10, "0" & tsTotalDiferencias.Minutes, tsTotalDiferencias.Minutes) & ":" & IIf(tsTotalDiferencias.Seconds < 10, "0" & tsTotalDiferencias.Seconds, tsTotalDiferencias.Seconds)
            ds.Tables("VendedoresHorario").Rows(j)("SumTotalDiferencias") = IIf(bNegativo, "-" & cadena, cadena)

            bNegativo = False
            If tsTotalHorasTeoricas.TotalSeconds < 0 Then
                bNegativo = True
                tsTotalHorasTeoricas = tsTotalHorasTeoricas.Negate
            End If
            cadena = IIf(tsTotalHorasTeoricas.Days * 24 + tsTotalHorasTeoricas.Hours < 10, "0" & tsTotalHorasTeoricas.Days * 24 + tsTotalHorasTeoricas.Hours, tsTotalHorasTeoricas.Days * 24 + tsTotalHorasTeoricas.Hours) & ":" & IIf(tsTotalHorasTeoricas.Minutes < 10, "0" & tsTotalHorasTeoricas.Minutes, tsTotalHorasTeoricas.Minutes) & ":" & IIf(tsTotalHorasTeoricas.Seconds < 10, "0" & tsTotalHorasTeoricas.Seconds, tsTotalHorasTeoricas.Seconds)
            ds.Tables("VendedoresHorario").Rows(j)("SumTotalHorarioEmpresa") = IIf(bNegativo, "-" & cadena, cadena)

        Catch ex As Exception
            ' Any other error is shown with the function name, and the table built so far is still
            ' returned.
            MsgBox("VendedoresControlHorarioPorDias: " & ex.Message)
        End Try
        dtt.TableName = "VendedoresHorarioDias"
        Return dtt
    End Function

End Class
