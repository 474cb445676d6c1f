' A Windows Forms screen for choosing a SQL Server instance and its databases, queueing
' maintenance tasks for them, and following their progress. The queue is built in memory, and the
' ini file is the channel to whatever runs the tasks. CargarConexiones fills the server, user and
' database boxes, and Load reads the last run's status. BtEjecutar_Click checks preconditions
' through InicializarPantalla, then puts one row per checked task and database into dttTareas and
' writes the pending list and server to the ini file. TiAgent_Tick then polls the ini key
' TareasTerminadas every second, marking each task OK or KO as its entry appears. The form's
' fields carry the database list, the queue and the saved server between these steps.
Imports System.IO
Imports System.ServiceProcess

Public Class frmAdministrarAgent
    ''' <summary>
    ''' Queue of pending tasks as (Base, Tarea) rows. Row 0 is always the task the timer is waiting
    ''' on, and it is removed only once its result is found in the ini file. InicializarPantalla
    ''' rebuilds the columns before every run.
    ''' </summary>
    Dim dttTareas As New DataTable
    ''' <summary>
    ''' Databases chosen for the current run. It is written to the ini file still ending in ",...",
    ''' then cut at that marker before being split into sBases.
    ''' </summary>
    Dim sBasesAProcesar As String
    ''' <summary>
    ''' Comma-joined list of the databases read from the server, skipping the "ALL" entry at index 0
    ''' and ending with ",...". For example, combo items ALL, A, B give "A,B,...".
    ''' </summary>
    Dim sBasesLeidas As String
    ''' <summary>
    ''' One element per database to process, in upper case. BtEjecutar_Click queues each checked
    ''' task once for every element.
    ''' </summary>
    Dim sBases() As String
    ''' <summary>
    ''' True while CargarConexiones fills the combos, so cbServidor_LostFocus does not reload the
    ''' databases in the middle of that load.
    ''' </summary>
    Dim bCargando As Boolean
    Dim bLanzarActualizacionesUpdate As Boolean
    ''' <summary>
    ''' The ini Servidor value saved before a run overwrites it. It is written back when the queue
    ''' empties, when the run is cancelled, or at once when nothing was queued.
    ''' </summary>
    Dim sServidorOriginal As String = ""

    ''' <summary>
    ''' Reloads the database list for the server typed or picked, but only once the server list has
    ''' been filled.
    ''' </summary>
    Private Sub cbServidor_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbServidor.LostFocus
        If bCargando Then Exit Sub

        'Filtramos por BD de la sincronización
        If cbServidor.Items.Count > 0 Then
            ' The list is cleared before reloading, so databases from a previously chosen server
            ' do not stay in it.
            cbBases.Items.Clear()
            If cbServidor.Text <> "" Then
                Me.Cursor = Cursors.WaitCursor
                Try
                    Dim i As Integer
                    ' "ALL" goes at index 0. The loop below starts at 1 so that it is left out of
                    ' sBasesLeidas.
                    cbBases.Items.Add("ALL")
                    sBasesLeidas = ""
                    Aplicacion.CargarBDSSQL(cbServidor.Text, txtUsuario.Text, txtPwd.Text, cbBases, True, True)
                    For i = 1 To cbBases.Items.Count - 1
                        sBasesLeidas = sBasesLeidas & IIf(sBasesLeidas = "", cbBases.Items.Item(i).ToString, "," & cbBases.Items.Item(i).ToString)
                    Next
                    ' The ",..." marker ends the list. InicializarPantalla cuts at it, and "..."
                    ' is the Base value used for tasks that are not tied to a database.
                    sBasesLeidas = sBasesLeidas & ",..."
                    ' Reselects the database saved in the ini file, or "ALL" when the key is
                    ' missing. The next line covers a stored empty value.
                    cbBases.Text = Aplicacion.oIniIO.GetString("Seguridad", "BaseDeDatos", "ALL")
                    If cbBases.Text = "" Then cbBases.Text = "ALL"
                    Me.Cursor = Cursors.Default
                Catch ex As Exception
                    Me.Cursor = Cursors.Default
                    MsgBox("Error abriendo empresa " & ex.Message, MsgBoxStyle.Critical)
                End Try
            End If
        End If
    End Sub

    Private Sub cbServidor_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbServidor.TextChanged

    End Sub

    ''' <summary>
    ''' A disabled BtEjecutar means a run is in progress, because InicializarPantalla and every Tick
    ''' with queued rows disable it. Closing then needs confirmation, and answering No leaves the
    ''' run going.
    ''' </summary>
    Private Sub BtSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSalir.Click
        If BtEjecutar.Enabled = False Then
            If MsgBox("¿Seguro que desea detener la ejecución de los procesos seleccionados?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                TiAgent.Stop()
                ' Clearing TareasTerminadas keeps results from this run from being matched by the
                ' next run's polling.
                Aplicacion.oIniIO.WriteString("Tareas programadas", "TareasTerminadas", "")

                Aplicacion.oIniIO.WriteString("Tareas programadas", "TareasTerminadas", "")
                ' Puts back the server that was in the ini file before this run overwrote it.
                Aplicacion.oIniIO.WriteString("Seguridad", "Servidor", sServidorOriginal)
                BtEjecutar.Enabled = True
                Me.Dispose()
            End If
        Else
            ' No run is in progress here, and the Servidor key was already restored when the last
            ' run ended, so only the timer and the results key are reset.
            TiAgent.Stop()
            Aplicacion.oIniIO.WriteString("Tareas programadas", "TareasTerminadas", "")
            BtEjecutar.Enabled = True
            Me.Dispose()
        End If
    End Sub

    Private Sub btDoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDoc.Click
        Dim sFich As String

        ' The log name is built from the current year padded to four digits and the month padded
        ' to two, so month 3 gives "03". The file is looked for under the shared resource's Logs
        ' folder.
        sFich = Aplicacion.RutaRecursoCompartido() & "\Logs\GarsadexAgent" & Format(Year(Now), "0000") & Format(Month(Now), "00") & ".log"
        ' Nothing happens if this month's log file does not exist yet.
        If IO.File.Exists(sFich) Then
            System.Diagnostics.Process.Start(sFich)
        End If
    End Sub

    ''' <summary>
    ''' Escape acts like the exit button, including its confirmation during a run. F12 starts a run
    ''' only while BtEjecutar is enabled, so a second run cannot start on top of the first.
    ''' </summary>
    Private Sub frmAdministrarAgent_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyData
            Case Keys.Escape
                BtSalir_Click(sender, e)
            Case Keys.F12
                If BtEjecutar.Enabled Then BtEjecutar_Click(sender, e)
        End Select
    End Sub

    Private Sub frmAdministrarAgent_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sEstado As String

        ' The status is compared in upper case, so "s" and "n" also match. Any other value, or a
        ' missing key, leaves the label blank.
        sEstado = Aplicacion.oIniIO.GetString("Tareas programadas", "Estado", "")

        Select Case sEstado.ToUpper
            Case "S"
                lbUltEjec.Text = "ÚLTIMA EJECUCIÓN REALIZADA CORRECTAMENTE"
                lbUltEjec.ForeColor = Color.Green
            Case "N"
                lbUltEjec.Text = "ÚLTIMA EJECUCIÓN REALIZADA INCORRECTAMENTE"
                lbUltEjec.ForeColor = Color.Red
            Case Else
                lbUltEjec.Text = ""
        End Select

        ' HoraActivacion is inserted as the hour. With the key missing, the text reads "...las
        ' 00:00 horas.".
        lbHora.Text = "Próxima ejecución programada para las " & Aplicacion.oIniIO.GetString("Tareas programadas", "HoraActivacion", "00") & ":00 horas."

        HabilitarOpciones()
    End Sub


    ''' <summary>
    ''' Builds the task queue. For each database in sBases, it adds one row per checked task in the
    ''' order the blocks appear below, not in numeric task order. Then it adds the checked tasks
    ''' that are not tied to a database, once, with Base "...". For example, with sBases {A, B} and
    ''' ckEfectos and ckCopia checked, the rows are A-2, A-17, B-2, B-17.
    ''' </summary>
    Private Sub BtEjecutar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtEjecutar.Click
        Dim NuevoElemento As DataRow
        Dim j As Integer
        Dim sPend As String = ""

        j = 0

        'Inicializar pantalla
        If Not InicializarPantalla() Then Exit Sub
        Me.Cursor = Cursors.WaitCursor

        For j = 0 To sBases.Length - 1
            'Cargar tareas
            sPend = ""
            If ckActPromo.Checked Then
                NuevoElemento = dttTareas.NewRow
                NuevoElemento("Base") = sBases.GetValue(j)
                NuevoElemento("Tarea") = 1
                sPend = sPend & IIf(sPend.Length > 0, "," & NuevoElemento("Tarea").ToString, NuevoElemento("Tarea").ToString)
                dttTareas.Rows.Add(NuevoElemento)
            End If

            If ckEfectos.Checked Then
                NuevoElemento = dttTareas.NewRow
                NuevoElemento("Base") = sBases.GetValue(j)
                NuevoElemento("Tarea") = 2
                sPend = sPend & IIf(sPend.Length > 0, "," & NuevoElemento("Tarea").ToString, NuevoElemento("Tarea").ToString)
                dttTareas.Rows.Add(NuevoElemento)
            End If

            If ckTarifas.Checked Then
                NuevoElemento = dttTareas.NewRow
                NuevoElemento("Base") = sBases.GetValue(j)
                NuevoElemento("Tarea") = 3
                dttTareas.Rows.Add(NuevoElemento)
                sPend = sPend & IIf(sPend.Length > 0, "," & NuevoElemento("Tarea").ToString, NuevoElemento("Tarea").ToString)
            End If

            If ckNov.Checked Then
                NuevoElemento = dttTareas.NewRow
                NuevoElemento("Base") = sBases.GetValue(j)
                NuevoElemento("Tarea") = 4
                dttTareas.Rows.Add(NuevoElemento)
                sPend = sPend & IIf(sPend.Length > 0, "," & NuevoElemento("Tarea").ToString, NuevoElemento("Tarea").ToString)
            End If

            If ckPreciosCoste.Checked Then
                NuevoElemento = dttTareas.NewRow
                NuevoElemento("Base") = sBases.GetValue(j)
                NuevoElemento("Tarea") = 5
                dttTareas.Rows.Add(NuevoElemento)
                sPend = sPend & IIf(sPend.Length > 0, "," & NuevoElemento("Tarea").ToString, NuevoElemento("Tarea").ToString)
            End If

            If ckRec.Checked Then
                NuevoElemento = dttTareas.NewRow
                NuevoElemento("Base") = sBases.GetValue(j)
                NuevoElemento("Tarea") = 6
                dttTareas.Rows.Add(NuevoElemento)
                sPend = sPend & IIf(sPend.Length > 0, "," & NuevoElemento("Tarea").ToString, NuevoElemento("Tarea").ToString)
            End If

            If ckActPuntos.Checked Then
                NuevoElemento = dttTareas.NewRow
                NuevoElemento("Base") = sBases.GetValue(j)
                NuevoElemento("Tarea") = 7
                dttTareas.Rows.Add(NuevoElemento)
                sPend = sPend & IIf(sPend.Length > 0, "," & NuevoElemento("Tarea").ToString, NuevoElemento("Tarea").ToString)
            End If

            If ckCheque.Checked Then
                NuevoElemento = dttTareas.NewRow
                NuevoElemento("Base") = sBases.GetValue(j)
                NuevoElemento("Tarea") = 8
                dttTareas.Rows.Add(NuevoElemento)
                sPend = sPend & IIf(sPend.Length > 0, "," & NuevoElemento("Tarea").ToString, NuevoElemento("Tarea").ToString)
            End If

            If ckEliminarTemp.Checked Then
                NuevoElemento = dttTareas.NewRow
                NuevoElemento("Base") = sBases.GetValue(j)
                NuevoElemento("Tarea") = 9
                dttTareas.Rows.Add(NuevoElemento)
                sPend = sPend & IIf(sPend.Length > 0, "," & NuevoElemento("Tarea").ToString, NuevoElemento("Tarea").ToString)
            End If

            If ckEliminarPre.Checked Then
                NuevoElemento = dttTareas.NewRow
                NuevoElemento("Base") = sBases.GetValue(j)
                NuevoElemento("Tarea") = 10
                dttTareas.Rows.Add(NuevoElemento)
                sPend = sPend & IIf(sPend.Length > 0, "," & NuevoElemento("Tarea").ToString, NuevoElemento("Tarea").ToString)
            End If

            If ckEliminarAud.Checked Then
                NuevoElemento = dttTareas.NewRow
                NuevoElemento("Base") = sBases.GetValue(j)
                NuevoElemento("Tarea") = 11
                dttTareas.Rows.Add(NuevoElemento)
                sPend = sPend & IIf(sPend.Length > 0, "," & NuevoElemento("Tarea").ToString, NuevoElemento("Tarea").ToString)
            End If

            If ckEliminarMsn.Checked Then
                NuevoElemento = dttTareas.NewRow
                NuevoElemento("Base") = sBases.GetValue(j)
                NuevoElemento("Tarea") = 12
                dttTareas.Rows.Add(NuevoElemento)
                sPend = sPend & IIf(sPend.Length > 0, "," & NuevoElemento("Tarea").ToString, NuevoElemento("Tarea").ToString)
            End If

            If ckEliminarEliminacionRegistros.Checked Then
                NuevoElemento = dttTareas.NewRow
                NuevoElemento("Base") = sBases.GetValue(j)
                NuevoElemento("Tarea") = 13
                dttTareas.Rows.Add(NuevoElemento)
                sPend = sPend & IIf(sPend.Length > 0, "," & NuevoElemento("Tarea").ToString, NuevoElemento("Tarea").ToString)
            End If

            If ckEliminarCom.Checked Then
                NuevoElemento = dttTareas.NewRow
                NuevoElemento("Base") = sBases.GetValue(j)
                NuevoElemento("Tarea") = 14
                dttTareas.Rows.Add(NuevoElemento)
                sPend = sPend & IIf(sPend.Length > 0, "," & NuevoElemento("Tarea").ToString, NuevoElemento("Tarea").ToString)
            End If

            If ckCopia.Checked Then
                NuevoElemento = dttTareas.NewRow
                NuevoElemento("Base") = sBases.GetValue(j)
                ' Task 17 is queued before 15 and 16, and the timer processes rows strictly in
                ' queue order.
                NuevoElemento("Tarea") = 17
                dttTareas.Rows.Add(NuevoElemento)
                sPend = sPend & IIf(sPend.Length > 0, "," & NuevoElemento("Tarea").ToString, NuevoElemento("Tarea").ToString)
            End If

            If ckEliminarCintaControl.Checked Then
                NuevoElemento = dttTareas.NewRow
                NuevoElemento("Base") = sBases.GetValue(j)
                NuevoElemento("Tarea") = 15
                dttTareas.Rows.Add(NuevoElemento)
                sPend = sPend & IIf(sPend.Length > 0, "," & NuevoElemento("Tarea").ToString, NuevoElemento("Tarea").ToString)
            End If

            If ckEliminarErroresSincronizacion.Checked Then
                NuevoElemento = dttTareas.NewRow
                NuevoElemento("Base") = sBases.GetValue(j)
                NuevoElemento("Tarea") = 16
                dttTareas.Rows.Add(NuevoElemento)
                sPend = sPend & IIf(sPend.Length > 0, "," & NuevoElemento("Tarea").ToString, NuevoElemento("Tarea").ToString)
            End If
        Next
        ' These tasks are queued once per run, whatever databases were chosen. Their Base "..."
        ' also keeps the Tick from hiding the previous database's result labels.
        If ckCopiaPer.Checked Then
            NuevoElemento = dttTareas.NewRow
            NuevoElemento("Base") = "..."
            NuevoElemento("Tarea") = 18
            dttTareas.Rows.Add(NuevoElemento)
            sPend = sPend & IIf(sPend.Length > 0, "," & NuevoElemento("Tarea").ToString, NuevoElemento("Tarea").ToString)
        End If

        If ckLogs.Checked Then
            NuevoElemento = dttTareas.NewRow
            NuevoElemento("Base") = "..."
            ' Task 50 has no slot of its own. ActivarDesActivarEspera shows it on PB19/lb19
            ' together with case 19.
            NuevoElemento("Tarea") = 50
            dttTareas.Rows.Add(NuevoElemento)
            sPend = sPend & IIf(sPend.Length > 0, "," & NuevoElemento("Tarea").ToString, NuevoElemento("Tarea").ToString)
        End If


        If ckEliminarBak.Checked Then
            NuevoElemento = dttTareas.NewRow
            NuevoElemento("Base") = "..."
            NuevoElemento("Tarea") = 20
            dttTareas.Rows.Add(NuevoElemento)
            sPend = sPend & IIf(sPend.Length > 0, "," & NuevoElemento("Tarea").ToString, NuevoElemento("Tarea").ToString)
        End If

        'Almacenamos la relación de tareas a ejecutar
        Aplicacion.oIniIO.WriteString("Tareas programadas", "TareasPendientes", sPend)

        'Almacenamos procedencia actual para no machacar cuando se cambia por las bases de datos
        sServidorOriginal = Aplicacion.oIniIO.GetString("Seguridad", "Servidor", "")
        ' The chosen server replaces the ini Servidor value for the length of the run, and the
        ' value saved just above is what gets restored later.
        Aplicacion.oIniIO.WriteString("Seguridad", "Servidor", cbServidor.Text)

        'Inicializar Timer
        If dttTareas.Rows.Count > 0 Then
            ' The timer polls once per second. Each Tick either waits on the head task or removes
            ' it once its result has appeared.
            TiAgent.Interval = 1000
            ' A blank label keeps the first Tick from calling RefrescarLabels, because that check
            ' only runs when the label already has text.
            lbUltEjec.Text = ""
            TiAgent.Start()
        Else
            ' Nothing was checked, so the run ends here. This re-enables the button that
            ' InicializarPantalla disabled and restores the server at once.
            Me.Cursor = Cursors.Default
            Aplicacion.oIniIO.WriteString("Seguridad", "Servidor", sServidorOriginal)
            BtEjecutar.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Each tick shows the head row as processing and looks in TareasTerminadas for an entry
    ''' written as "BASE-TAREA,result" and separated by ";". When the entry is found, the result
    ''' goes to the task's label and the row is dequeued. Otherwise the same row is checked again on
    ''' the next tick.
    ''' </summary>
    Private Sub TiAgent_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TiAgent.Tick
        Dim nPos As Integer
        Dim sProcesadas As String
        Dim sResultado As String

        'Si el datatable está vacío terminar el temporizador
        If dttTareas.Rows.Count = 0 Then
            TiAgent.Stop()
            Aplicacion.oIniIO.WriteString("Tareas programadas", "TareasTerminadas", "")
            Aplicacion.oIniIO.WriteString("Seguridad", "Servidor", sServidorOriginal)
            BtEjecutar.Enabled = True
            Me.Cursor = Cursors.Default
            lbUltEjec.Text = "TAREAS FINALIZADAS"
            Exit Sub
        Else
            ' The button is disabled on every tick while rows remain, which also blocks F12 and
            ' makes exit ask for confirmation.
            BtEjecutar.Enabled = False
        End If

        lbUltEjec.ForeColor = Color.DarkBlue
        If lbUltEjec.Text <> "" Then
            ' When the head row belongs to a different database than the one shown, the previous
            ' database's OK/KO labels are hidden before its tasks start. This is skipped for "..."
            ' rows, so their results stay next to the last database's.
            If lbUltEjec.Text <> "PROCESANDO BASE DE DATOS " & dttTareas.Rows(0)("Base").ToString.ToUpper Then
                If dttTareas.Rows(0)("Base").ToString <> "..." Then RefrescarLabels()
            End If
        End If

        lbUltEjec.Text = "PROCESANDO BASE DE DATOS " & dttTareas.Rows(0)("Base").ToString.ToUpper

        ' This is called on every tick for the same head row. Setting the same visibility and text
        ' again changes nothing.
        ActivarDesActivarEspera(dttTareas.Rows(0)("Tarea"), True)

        sProcesadas = Aplicacion.oIniIO.GetString("Tareas programadas", "TareasTerminadas", "")
        ' The ";" added in front lets the first entry match, and it ensures a match starts at an
        ' entry boundary, so "A-2," is not found inside "BA-2,". The trailing "," keeps task 1
        ' from matching "A-17,". Because of that one-character prefix, nPos lands on the entry's
        ' first character in sProcesadas itself.
        nPos = InStr(";" & sProcesadas, ";" & dttTareas.Rows(0)("Base").ToString.ToUpper & "-" & dttTareas.Rows(0)("Tarea") & ",")
        If nPos > 0 Then
            Dim nPos1 As Integer
            ' The entry runs to the next ";" or to the end of the string. For example, with
            ' "A-2,1;A-17,0", head A-2 gives nPos 1 and nPos1 6, so sResultado is "A-2,1". Head
            ' A-17 gives nPos 7 and no later ";", so sResultado is "A-17,0".
            nPos1 = InStr(Mid(sProcesadas, nPos), ";")
            If nPos1 > 0 Then
                sResultado = Mid(sProcesadas, nPos, nPos1 - 1)
            Else
                sResultado = Mid(sProcesadas, nPos)
            End If

            nPos = InStr(sResultado, ",")
            ' Keeps what follows the first comma: "A-2,1" gives "1" (OK) and "A-17,0" gives "0"
            ' (KO). Any other value hides the label.
            sResultado = Mid(sResultado, nPos + 1)
            ActivarDesActivarEspera(dttTareas.Rows(0)("Tarea"), False, sResultado)

            ' A row is dequeued only after its entry is found. A task that never reports keeps the
            ' timer waiting on it, and the tasks behind it stay queued.
            dttTareas.Rows.RemoveAt(0)
        End If
    End Sub

    ''' <summary>
    ''' Loads the database list on entry only when it is still empty, for example because the load
    ''' in CargarConexiones or LostFocus failed.
    ''' </summary>
    Private Sub cbBases_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbBases.Enter
        If cbBases.Items.Count = 0 Then
            If cbServidor.Text = "" Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            Try
                Dim j As Integer
                cbBases.Items.Add("ALL")
                sBasesLeidas = ""
                Aplicacion.CargarBDSSQL(cbServidor.Text, txtUsuario.Text, txtPwd.Text, cbBases, True, True)
                For j = 1 To cbBases.Items.Count - 1
                    sBasesLeidas = sBasesLeidas & IIf(sBasesLeidas = "", cbBases.Items.Item(j).ToString, "," & cbBases.Items.Item(j).ToString)
                Next
                sBasesLeidas = sBasesLeidas & ",..."

                ' Unlike the other two loaders, this one has no fallback to "ALL" when the stored
                ' value is empty.
                cbBases.Text = Aplicacion.oIniIO.GetString("Seguridad", "BaseDeDatos", "ALL")
                Me.Cursor = Cursors.Default
            Catch ex As Exception
                Me.Cursor = Cursors.Default
                MsgBox("Error abriendo empresa " & ex.Message, MsgBoxStyle.Critical)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Hides the result labels lb1 through lb19 so that a new database starts with no OK/KO shown.
    ''' The progress pictures are left as they are.
    ''' </summary>
    Private Sub RefrescarLabels()
        lb1.Visible = False
        lb2.Visible = False
        lb3.Visible = False
        lb4.Visible = False
        lb5.Visible = False
        lb6.Visible = False
        lb7.Visible = False
        lb8.Visible = False
        lb9.Visible = False
        lb10.Visible = False
        lb11.Visible = False
        lb12.Visible = False
        lb13.Visible = False
        lb16.Visible = False
        lb14.Visible = False
        lb15.Visible = False
        lb17.Visible = False
        lb18.Visible = False
        lb19.Visible = False
    End Sub

    ''' <summary>
    ''' Maps a task number to its progress picture and label, where PBn and lbn belong to task n and
    ''' tasks 19 and 50 share slot 19. With bActivar True, the picture and "Procesando..." are
    ''' shown. With False, the picture is hidden and the label shows the result: "0" gives dark red
    ''' KO, "1" gives dark green OK, and anything else hides the label. Numbers outside the cases do
    ''' nothing. For example, (17, False, "1") hides PB17 and shows lb17 as a green "OK".
    ''' </summary>
    Private Sub ActivarDesActivarEspera(ByVal iActivar As Integer, ByVal bActivar As Boolean, Optional ByVal sResultado As String = "")
        Select Case iActivar
            Case 1
                PB1.Visible = bActivar
                lb1.ForeColor = Color.Black
                If bActivar Then lb1.Text = "Procesando..."
                If sResultado = "0" Then lb1.ForeColor = Color.DarkRed : lb1.Text = "KO"
                If sResultado = "1" Then lb1.ForeColor = Color.DarkGreen : lb1.Text = "OK"
                lb1.Visible = bActivar OrElse (sResultado = "0" OrElse sResultado = "1")
            Case 2
                PB2.Visible = bActivar
                lb2.ForeColor = Color.Black
                If bActivar Then lb2.Text = "Procesando..."
                If sResultado = "0" Then lb2.ForeColor = Color.DarkRed : lb2.Text = "KO"
                If sResultado = "1" Then lb2.ForeColor = Color.DarkGreen : lb2.Text = "OK"
                lb2.Visible = bActivar OrElse (sResultado = "0" OrElse sResultado = "1")
            Case 3
                PB3.Visible = bActivar
                lb3.ForeColor = Color.Black
                If bActivar Then lb3.Text = "Procesando..."
                If sResultado = "0" Then lb3.ForeColor = Color.DarkRed : lb3.Text = "KO"
                If sResultado = "1" Then lb3.ForeColor = Color.DarkGreen : lb3.Text = "OK"
                lb3.Visible = bActivar OrElse (sResultado = "0" OrElse sResultado = "1")
            Case 4
                PB4.Visible = bActivar
                lb4.ForeColor = Color.Black
                If bActivar Then lb4.Text = "Procesando..."
                If sResultado = "0" Then lb4.ForeColor = Color.DarkRed : lb4.Text = "KO"
                If sResultado = "1" Then lb4.ForeColor = Color.DarkGreen : lb4.Text = "OK"
                lb4.Visible = bActivar OrElse (sResultado = "0" OrElse sResultado = "1")
            Case 5
                PB5.Visible = bActivar
                lb5.ForeColor = Color.Black
                If bActivar Then lb5.Text = "Procesando..."
                If sResultado = "0" Then lb5.ForeColor = Color.DarkRed : lb5.Text = "KO"
                If sResultado = "1" Then lb5.ForeColor = Color.DarkGreen : lb5.Text = "OK"
                lb5.Visible = bActivar OrElse (sResultado = "0" OrElse sResultado = "1")
            Case 6
                PB6.Visible = bActivar
                lb6.ForeColor = Color.Black
                If bActivar Then lb6.Text = "Procesando..."
                If sResultado = "0" Then lb6.ForeColor = Color.DarkRed : lb6.Text = "KO"
                If sResultado = "1" Then lb6.ForeColor = Color.DarkGreen : lb6.Text = "OK"
                lb6.Visible = bActivar OrElse (sResultado = "0" OrElse sResultado = "1")
            Case 7
                PB7.Visible = bActivar
                lb7.ForeColor = Color.Black
                If bActivar Then lb7.Text = "Procesando..."
                If sResultado = "0" Then lb7.ForeColor = Color.DarkRed : lb7.Text = "KO"
                If sResultado = "1" Then lb7.ForeColor = Color.DarkGreen : lb7.Text = "OK"
                lb7.Visible = bActivar OrElse (sResultado = "0" OrElse sResultado = "1")
            Case 8
                PB8.Visible = bActivar
                lb8.ForeColor = Color.Black
                If bActivar Then lb8.Text = "Procesando..."
                If sResultado = "0" Then lb8.ForeColor = Color.DarkRed : lb8.Text = "KO"
                If sResultado = "1" Then lb8.ForeColor = Color.DarkGreen : lb8.Text = "OK"
                lb8.Visible = bActivar OrElse (sResultado = "0" OrElse sResultado = "1")
            Case 9
                PB9.Visible = bActivar
                lb9.ForeColor = Color.Black
                If bActivar Then lb9.Text = "Procesando..."
                If sResultado = "0" Then lb9.ForeColor = Color.DarkRed : lb9.Text = "KO"
                If sResultado = "1" Then lb9.ForeColor = Color.DarkGreen : lb9.Text = "OK"
                lb9.Visible = bActivar OrElse (sResultado = "0" OrElse sResultado = "1")
            Case 10
                PB10.Visible = bActivar
                lb10.ForeColor = Color.Black
                If bActivar Then lb10.Text = "Procesando..."
                If sResultado = "0" Then lb10.ForeColor = Color.DarkRed : lb10.Text = "KO"
                If sResultado = "1" Then lb10.ForeColor = Color.DarkGreen : lb10.Text = "OK"
                lb10.Visible = bActivar OrElse (sResultado = "0" OrElse sResultado = "1")
            Case 11
                PB11.Visible = bActivar
                lb11.ForeColor = Color.Black
                If bActivar Then lb11.Text = "Procesando..."
                If sResultado = "0" Then lb11.ForeColor = Color.DarkRed : lb11.Text = "KO"
                If sResultado = "1" Then lb11.ForeColor = Color.DarkGreen : lb11.Text = "OK"
                lb11.Visible = bActivar OrElse (sResultado = "0" OrElse sResultado = "1")
            Case 12
                PB12.Visible = bActivar
                lb12.ForeColor = Color.Black
                If bActivar Then lb12.Text = "Procesando..."
                If sResultado = "0" Then lb12.ForeColor = Color.DarkRed : lb12.Text = "KO"
                If sResultado = "1" Then lb12.ForeColor = Color.DarkGreen : lb12.Text = "OK"
                lb12.Visible = bActivar OrElse (sResultado = "0" OrElse sResultado = "1")
            Case 13
                PB13.Visible = bActivar
                lb13.ForeColor = Color.Black
                If bActivar Then lb13.Text = "Procesando..."
                If sResultado = "0" Then lb13.ForeColor = Color.DarkRed : lb13.Text = "KO"
                If sResultado = "1" Then lb13.ForeColor = Color.DarkGreen : lb13.Text = "OK"
                lb13.Visible = bActivar OrElse (sResultado = "0" OrElse sResultado = "1")
            Case 14
                PB14.Visible = bActivar
                lb14.ForeColor = Color.Black
                If bActivar Then lb14.Text = "Procesando..."
                If sResultado = "0" Then lb14.ForeColor = Color.DarkRed : lb14.Text = "KO"
                If sResultado = "1" Then lb14.ForeColor = Color.DarkGreen : lb14.Text = "OK"
                lb14.Visible = bActivar OrElse (sResultado = "0" OrElse sResultado = "1")
            Case 15
                PB15.Visible = bActivar
                lb15.ForeColor = Color.Black
                If bActivar Then lb15.Text = "Procesando..."
                If sResultado = "0" Then lb15.ForeColor = Color.DarkRed : lb15.Text = "KO"
                If sResultado = "1" Then lb15.ForeColor = Color.DarkGreen : lb15.Text = "OK"
                lb15.Visible = bActivar OrElse (sResultado = "0" OrElse sResultado = "1")
            Case 16
                PB16.Visible = bActivar
                lb16.ForeColor = Color.Black
                If bActivar Then lb16.Text = "Procesando..."
                If sResultado = "0" Then lb16.ForeColor = Color.DarkRed : lb16.Text = "KO"
                If sResultado = "1" Then lb16.ForeColor = Color.DarkGreen : lb16.Text = "OK"
                lb16.Visible = bActivar OrElse (sResultado = "0" OrElse sResultado = "1")
            Case 17
                PB17.Visible = bActivar
                lb17.ForeColor = Color.Black
                If bActivar Then lb17.Text = "Procesando..."
                If sResultado = "0" Then lb17.ForeColor = Color.DarkRed : lb17.Text = "KO"
                If sResultado = "1" Then lb17.ForeColor = Color.DarkGreen : lb17.Text = "OK"
                lb17.Visible = bActivar OrElse (sResultado = "0" OrElse sResultado = "1")
            Case 18
                PB18.Visible = bActivar
                lb18.ForeColor = Color.Black
                If bActivar Then lb18.Text = "Procesando..."
                If sResultado = "0" Then lb18.ForeColor = Color.DarkRed : lb18.Text = "KO"
                If sResultado = "1" Then lb18.ForeColor = Color.DarkGreen : lb18.Text = "OK"
                lb18.Visible = bActivar OrElse (sResultado = "0" OrElse sResultado = "1")
            Case 19, 50
                PB19.Visible = bActivar
                lb19.ForeColor = Color.Black
                If bActivar Then lb19.Text = "Procesando..."
                If sResultado = "0" Then lb19.ForeColor = Color.DarkRed : lb19.Text = "KO"
                If sResultado = "1" Then lb19.ForeColor = Color.DarkGreen : lb19.Text = "OK"
                lb19.Visible = bActivar OrElse (sResultado = "0" OrElse sResultado = "1")
            Case 20
                PB20.Visible = bActivar
                lb20.ForeColor = Color.Black
                If bActivar Then lb20.Text = "Procesando..."
                If sResultado = "0" Then lb20.ForeColor = Color.DarkRed : lb20.Text = "KO"
                If sResultado = "1" Then lb20.ForeColor = Color.DarkGreen : lb20.Text = "OK"
                lb20.Visible = bActivar OrElse (sResultado = "0" OrElse sResultado = "1")
        End Select

    End Sub

    Private Function InicializarPantalla() As Boolean
        'Comprobacion de ejecución simultanea
        Dim bEnEjecucion As Boolean
        ' Refuses to queue anything while VgeAgentEnEjecucion is "S". Any other value, or a
        ' missing key, lets the run go on.
        bEnEjecucion = IIf(Aplicacion.oIniIO.GetString("Tareas programadas", "VgeAgentEnEjecucion", "N") = "S", True, False)
        If bEnEjecucion Then
            MsgBox("En estos momentos no se pueden lanzar las tareas, GarsadexAgentNET se encuentra en ejecución.", MsgBoxStyle.Information)
            InicializarPantalla = False
            Exit Function
        End If

        ' A stopped or missing service aborts the run before the button is disabled, so the user
        ' can retry at once.
        If Not ComprobarServicioAgentActivo() Then InicializarPantalla = False : Exit Function

        ' Disabled before anything is queued, so a second click or F12 cannot start a parallel
        ' run.
        BtEjecutar.Enabled = False

        'Inicializar controles
        dttTareas.Columns.Clear()
        dttTareas.Columns.Add("Base", GetType(String))
        dttTareas.Columns.Add("Tarea", GetType(Integer))

        ' Passing False with no result hides every picture and label from 1 to 20. Task 50 is
        ' covered through slot 19.
        For i As Integer = 1 To 20
            ActivarDesActivarEspera(i, False)
        Next

        ' "ALL" takes the full list read from the server, which already ends in ",...". A single
        ' database gets the marker appended, so "db1" becomes "DB1,...". The marked form is what
        ' is stored in TareasBaseDeDatos.
        sBasesAProcesar = IIf(cbBases.Text = "ALL", sBasesLeidas.ToUpper(), cbBases.Text.ToUpper & ",...")
        Aplicacion.oIniIO.WriteString("Tareas programadas", "TareasBaseDeDatos", sBasesAProcesar)
        ' Only the first ",..." is used. Cutting there turns "DB1,..." into "DB1" and "A,B,..."
        ' into "A,B" before the split.
        If InStr(sBasesAProcesar, ",...") > 0 Then
            sBasesAProcesar = Mid(sBasesAProcesar, 1, InStr(sBasesAProcesar, ",...") - 1)
        End If
        sBases = Split(sBasesAProcesar, ",")
        bLanzarActualizacionesUpdate = False

        InicializarPantalla = True
    End Function

    ''' <summary>
    ''' Looks up the agent service by its fixed name, comparing in upper case, among the controllers
    ''' from ObtenerServicios. The result is True unless the service is missing or stopped. Refresh
    ''' reads the current status first, and only Stopped blocks the run, so a paused or starting
    ''' service lets it go on.
    ''' </summary>
    Private Function ComprobarServicioAgentActivo() As Boolean
        Dim service As ServiceController, sv As ServiceController()
        Dim i As Integer

        service = Nothing
        ComprobarServicioAgentActivo = True

        sv = ObtenerServicios()

        For i = 0 To sv.Length - 1
            If sv(i).ServiceName.ToUpper = "VGEAGENTNET" Then
                service = sv(i)
                Exit For
            End If
        Next
        ' Every controller except the one kept is disposed. When no match was found, service is
        ' Nothing and all of them are disposed.
        For i = 0 To sv.Length - 1
            If sv(i) IsNot service Then sv(i).Dispose()
        Next

        If Not service Is Nothing Then
            service.Refresh()
            If service.Status = ServiceControllerStatus.Stopped Then
                MsgBox("Servicio GarsadexAgentNET parado, inicie el servicio para ejecutar las tareas.", MsgBoxStyle.Information)
                ComprobarServicioAgentActivo = False
                Exit Function
            End If
        Else
            MsgBox("GarsadexAgentNET no instalado.", MsgBoxStyle.Exclamation)
            ComprobarServicioAgentActivo = False
            Exit Function
        End If
    End Function

    ''' <summary>
    ''' Public entry point that prepares the form. It sets bCargando, recreates Aplicacion.oIniIO
    ''' from the main ini path, and lists the SQL Server instances through SMO with "(LOCAL)" first.
    ''' It then restores the saved server, fills in the credentials, and loads that server's
    ''' databases.
    ''' </summary>
    Public Sub CargarConexiones()
        Dim r As DataRow, dttServers As DataTable
        Dim sNom As String = ""
        Dim oIniSecur As IniFileIO

        bCargando = True

        Try
            Me.Cursor = Cursors.WaitCursor
            Aplicacion.oIniIO = New IniFileIO(Aplicacion.gsFicheroIni)
            ' SMO returns a DataTable with Server and Instance columns, one row per instance it
            ' finds.
            dttServers = Microsoft.SqlServer.Management.Smo.SmoApplication.EnumAvailableSqlServers()

            cbServidor.Items.Clear()
            cbServidor.Items.Add("(LOCAL)")
            For Each r In dttServers.Rows
                ' Named instances are listed as server and instance joined by "\", so Server "SRV"
                ' with Instance "SQL1" gives "SRV\SQL1". Default instances use the server name
                ' alone.
                If r.Item("Instance") IsNot DBNull.Value And r.Item("Instance").ToString.Length > 0 Then
                    sNom = r.Item("Server").ToString & "\" & r.Item("Instance").ToString
                Else
                    sNom = r.Item("Server").ToString
                End If
                cbServidor.Items.Add(sNom)
            Next

            Try
                ' If reading the saved server fails, "(LOCAL)" is used instead.
                cbServidor.Text = Aplicacion.oIniIO.GetString("Seguridad", "Servidor", "(LOCAL)")
            Catch ex As Exception
                cbServidor.Text = "(LOCAL)"
            End Try


            'Presetar usuario 'vg' para logar en la tienda sin necesidad de poner nada en consulta empresas
            oIniSecur = New IniFileIO(Mid(Aplicacion.gsFicheroIni, 1, InStrRev(Aplicacion.gsFicheroIni, "\")) & "VgeSecur.ini")
            ' The user and password stored there go through Aplicacion.Encriptar with True before
            ' filling the boxes that CargarBDSSQL uses to connect.
            txtUsuario.Text = Aplicacion.Encriptar(oIniSecur.GetString("Seguridad", "IdUsuario", ""), True)
            txtPwd.Text = Aplicacion.Encriptar(oIniSecur.GetString("Seguridad", "Password", ""), True)

            ' When the sibling file gives no user, the main ini's Usuario is used, with "vg" as
            ' the default. A fixed password is filled in only when that user is "vg" and no
            ' password was found.
            If txtUsuario.Text = "" Then
                txtUsuario.Text = Aplicacion.oIniIO.GetString("Seguridad", "Usuario", "vg")
                If txtUsuario.Text = "vg" And txtPwd.Text = "" Then
                    txtPwd.Text = "<password>"
                End If
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox("Error conectando con servidores: " & ex.Message)
        End Try

        ' With no server there is nothing to load. The flag and cursor are reset here because the
        ' code below would normally do it.
        If cbServidor.Text = "" Then bCargando = False : Me.Cursor = Cursors.Default : Exit Sub

        ' Loads the databases just as cbServidor_LostFocus does. bCargando is still True at this
        ' point, so that handler stays quiet while the combos change.
        Try
            Dim j As Integer
            cbBases.Items.Add("ALL")
            sBasesLeidas = ""
            Aplicacion.CargarBDSSQL(cbServidor.Text, txtUsuario.Text, txtPwd.Text, cbBases, True, True)
            For j = 1 To cbBases.Items.Count - 1
                sBasesLeidas = sBasesLeidas & IIf(sBasesLeidas = "", cbBases.Items.Item(j).ToString, "," & cbBases.Items.Item(j).ToString)
            Next
            sBasesLeidas = sBasesLeidas & ",..."
            cbBases.Text = Aplicacion.oIniIO.GetString("Seguridad", "BaseDeDatos", "ALL")
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox("Error abriendo empresa " & ex.Message, MsgBoxStyle.Critical)
        End Try

        bCargando = False
    End Sub

    ''' <summary>
    ''' Enables each task checkbox only when its ini key is exactly "S", and a missing key counts as
    ''' "N". Checked states are not changed here. ckCopiaPer works differently: it depends on
    ''' Conexion1 in the "Copia Personalizada" section being non-empty.
    ''' </summary>
    Private Sub HabilitarOpciones()
        ckActPromo.Enabled = IIf(Aplicacion.oIniIO.GetString("Tareas programadas", "ActualizarPromociones", "N") = "S", True, False)
        ckEfectos.Enabled = IIf(Aplicacion.oIniIO.GetString("Tareas programadas", "CambioSituacionRecibos", "N") = "S", True, False)
        ckTarifas.Enabled = IIf(Aplicacion.oIniIO.GetString("Tareas programadas", "CambioTarifas", "N") = "S", True, False)
        ckNov.Enabled = IIf(Aplicacion.oIniIO.GetString("Tareas programadas", "QuitarNovedadArticulos", "N") = "S", True, False)
        ckPreciosCoste.Enabled = IIf(Aplicacion.oIniIO.GetString("Tareas programadas", "ActualizarPreciosMedios", "N") = "S", True, False)
        ckRec.Enabled = IIf(Aplicacion.oIniIO.GetString("Tareas programadas", "RecalcularDocumentosTienda", "N") = "S", True, False)
        ckActPuntos.Enabled = IIf(Aplicacion.oIniIO.GetString("Tareas programadas", "ActualizarPuntos", "N") = "S", True, False)
        ckCheque.Enabled = IIf(Aplicacion.oIniIO.GetString("Tareas programadas", "GenerarChequeRegalo", "N") = "S", True, False)

        ckEliminarTemp.Enabled = IIf(Aplicacion.oIniIO.GetString("Tareas programadas", "BorrarDatosTemporales", "N") = "S", True, False)
        ckEliminarPre.Enabled = IIf(Aplicacion.oIniIO.GetString("Tareas programadas", "EliminarPresupuestosCaducados", "N") = "S", True, False)
        ckEliminarAud.Enabled = IIf(Aplicacion.oIniIO.GetString("Tareas programadas", "EliminarEventosAuditoria", "N") = "S", True, False)
        ckEliminarMsn.Enabled = IIf(Aplicacion.oIniIO.GetString("Tareas programadas", "EliminarMensajes", "N") = "S", True, False)
        ckEliminarCom.Enabled = IIf(Aplicacion.oIniIO.GetString("Tareas programadas", "EliminarEventosCom", "N") = "S", True, False)
        ckEliminarBak.Enabled = IIf(Aplicacion.oIniIO.GetString("Tareas programadas", "EliminarFicherosComunicaciones", "N") = "S", True, False)
        ckEliminarCintaControl.Enabled = IIf(Aplicacion.oIniIO.GetString("Tareas programadas", "EliminarCintaControl", "N") = "S", True, False)
        ckEliminarErroresSincronizacion.Enabled = IIf(Aplicacion.oIniIO.GetString("Tareas programadas", "EliminarErroresSincronizacion", "N") = "S", True, False)
        ckLogs.Enabled = IIf(Aplicacion.oIniIO.GetString("Tareas programadas", "EliminarLogs", "N") = "S", True, False)


        ckCopia.Enabled = IIf(Aplicacion.oIniIO.GetString("Tareas programadas", "CopiaSeguridad", "N") = "S", True, False)
        ckCopiaPer.Enabled = IIf(Not Aplicacion.oIniIO.GetString("Copia Personalizada", "Conexion1", "") = "", True, False)
    End Sub

    Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PB15.Click

    End Sub

    Private Sub PB150_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PB14.Click

    End Sub

    Private Sub lb16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lb15.Click

    End Sub

    Private Sub lb15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lb14.Click

    End Sub

    Private Sub lb13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lb13.Click

    End Sub

    Private Sub lb12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lb12.Click

    End Sub

    Private Sub lb11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lb11.Click

    End Sub

    Private Sub lb10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lb10.Click

    End Sub

    Private Sub lb9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lb9.Click

    End Sub

    Private Sub lb8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lb8.Click

    End Sub

    Private Sub lb7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lb7.Click

    End Sub

    Private Sub lb6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lb6.Click

    End Sub

    Private Sub lb5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lb5.Click

    End Sub

    Private Sub lb4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lb4.Click

    End Sub

    Private Sub lb3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lb3.Click

    End Sub

    Private Sub lb2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lb2.Click

    End Sub

    Private Sub lb1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lb1.Click

    End Sub
End Class
