' Loads the agent's scheduled-task settings from the ZALDANIX INI file into the form's checkboxes,
' spinners, date pickers and two grids. Several controls are enabled only while the checkbox that
' governs them is ticked. CargarDatos reads every key with a default, so a missing key shows up as
' unticked, zero or today's date. Before filling GVCopias, it also rewrites an older single-backup
' layout of the "Copia Personalizada" section into numbered keys. Rows in GVCopias are added and
' edited through a modal frmCopiaPersonalizada, which takes and returns the six columns in the
' same order that CargarDatos fills them.
Imports System.IO


Partial Public Class frmConfigurarAgent
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Double-clicking a row opens the new-task flow when the row's first cell is empty. Any other
    ''' row opens the edit flow. Both handlers receive the original sender and event arguments.
    ''' </summary>
    Private Sub GridView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridView.DoubleClick
        If GridView.CurrentRow Is Nothing Then Exit Sub
        If GridView.Rows(GridView.CurrentRow.Index).Cells(0).Value = "" Then
            BTNuevo_Click(sender, e)
        Else
            BtEditar_Click(sender, e)
        End If
    End Sub
    ''' <summary>
    ''' Periodicity and the seven weekday boxes can be changed only while automatic update launching
    ''' is ticked.
    ''' </summary>
    Private Sub ckLanzarAct_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckLanzarAct.CheckedChanged
        UPPeriodicidad.Enabled = ckLanzarAct.Checked
        ckL.Enabled = ckLanzarAct.Checked
        ckM.Enabled = ckLanzarAct.Checked
        ckX.Enabled = ckLanzarAct.Checked
        ckJ.Enabled = ckLanzarAct.Checked
        ckV.Enabled = ckLanzarAct.Checked
        ckS.Enabled = ckLanzarAct.Checked
        ckD.Enabled = ckLanzarAct.Checked
    End Sub
    ''' <summary>
    ''' The backup-path button stays usable only while scheduled backup is ticked.
    ''' </summary>
    Private Sub ckCopia_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckCopia.CheckedChanged
        BtRuta.Enabled = ckCopia.Checked
    End Sub
    Private Sub ckActPuntos_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckActPuntos.CheckedChanged
        UDPuntos.Enabled = ckActPuntos.Checked
        UDAnularC.Enabled = ckActPuntos.Checked
    End Sub
    ''' <summary>
    ''' Gift-voucher expiry, generation period, minimum points and both voucher dates are editable
    ''' only while voucher generation is ticked.
    ''' </summary>
    Private Sub ckCheque_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckCheque.CheckedChanged
        UDCheque.Enabled = ckCheque.Checked
        UDGenerarCheque.Enabled = ckCheque.Checked
        UDPuntosMin.Enabled = ckCheque.Checked
        DTCheque.Enabled = ckCheque.Checked
        DTChequeValor.Enabled = ckCheque.Checked
        UDCheque.Enabled = ckCheque.Checked
    End Sub
    ''' <summary>
    ''' Each retention spinner is enabled only while its matching delete option is ticked.
    ''' </summary>
    Private Sub ckEliminarAud_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckEliminarAud.CheckedChanged
        UDAuditoria.Enabled = ckEliminarAud.Checked
    End Sub
    Private Sub ckEliminarMsn_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckEliminarMsn.CheckedChanged
        UDMensajes.Enabled = ckEliminarMsn.Checked
    End Sub
    Private Sub ckEliminarCom_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckEliminarCom.CheckedChanged
        UDCom.Enabled = ckEliminarCom.Checked
    End Sub
    Private Sub ckEliminarBak_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckEliminarBak.CheckedChanged
        UDFic.Enabled = ckEliminarBak.Checked
    End Sub
    Private Sub ckEliminarLogs_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckEliminarLogs.CheckedChanged
        UDLogs.Enabled = ckEliminarLogs.Checked
    End Sub

    ''' <summary>
    ''' The dialog runs in "N" mode. On OK, its six properties are packed into an array indexed 0 to
    ''' 5 (ReDim it(5)), which matches the GVCopias column order: position, connection, location,
    ''' copy name, tables and delete-images flag. On Cancel, the grid is left unchanged.
    ''' </summary>
    Private Sub BtNuevaCopia_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtNuevaCopia.Click
        Me.Cursor = Cursors.WaitCursor
        Dim cpNew As New frmCopiaPersonalizada
        cpNew.Estado = "N"
        If cpNew.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim it() As Object
            it = Nothing : ReDim it(5)
            it(0) = cpNew.Posicion
            it(1) = cpNew.NombreBase
            it(2) = cpNew.Ubicacion
            it(3) = cpNew.NombreCopia
            it(4) = cpNew.Tablas
            it(5) = cpNew.EliminarImagenes
            Me.GVCopias.Rows.Add(it)
        End If
        cpNew.Dispose()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' The selected row's six cells are copied into the dialog in "E" mode and written back to the
    ''' same row only on OK. Without a current row, nothing happens and the cursor is not changed.
    ''' </summary>
    Private Sub BtEditarCopia_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtEditarCopia.Click
        If Me.GVCopias.CurrentRow Is Nothing Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Dim cpEdit As New frmCopiaPersonalizada
        cpEdit.Estado = "E"
        cpEdit.Posicion = GVCopias.Rows(GVCopias.CurrentRow.Index).Cells(0).Value
        cpEdit.NombreBase = GVCopias.Rows(GVCopias.CurrentRow.Index).Cells(1).Value
        cpEdit.Ubicacion = GVCopias.Rows(GVCopias.CurrentRow.Index).Cells(2).Value
        cpEdit.NombreCopia = GVCopias.Rows(GVCopias.CurrentRow.Index).Cells(3).Value
        cpEdit.Tablas = GVCopias.Rows(GVCopias.CurrentRow.Index).Cells(4).Value
        cpEdit.EliminarImagenes = GVCopias.Rows(GVCopias.CurrentRow.Index).Cells(5).Value
        If cpEdit.ShowDialog = Windows.Forms.DialogResult.OK Then
            GVCopias.Rows(GVCopias.CurrentRow.Index).Cells(0).Value = cpEdit.Posicion
            GVCopias.Rows(GVCopias.CurrentRow.Index).Cells(1).Value = cpEdit.NombreBase
            GVCopias.Rows(GVCopias.CurrentRow.Index).Cells(2).Value = cpEdit.Ubicacion
            GVCopias.Rows(GVCopias.CurrentRow.Index).Cells(3).Value = cpEdit.NombreCopia
            GVCopias.Rows(GVCopias.CurrentRow.Index).Cells(4).Value = cpEdit.Tablas
            GVCopias.Rows(GVCopias.CurrentRow.Index).Cells(5).Value = cpEdit.EliminarImagenes
        End If
        cpEdit.Dispose()
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Removes the selected backup row with no confirmation. Nothing is written to the INI file
    ''' here.
    ''' </summary>
    Private Sub BtEliminarCopia_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtEliminarCopia.Click
        If Me.GVCopias.CurrentRow Is Nothing Then Exit Sub
        GVCopias.Rows.RemoveAt(GVCopias.CurrentRow.Index)
    End Sub

    ''' <summary>
    ''' Fills the form from the INI file. It writes to the file only when an old-format custom
    ''' backup needs converting, and saves none of the other settings.
    ''' </summary>
    Private Sub CargarDatos()
        Dim i As Integer, items() As String
        Dim seguridad As String, aux() As String
        Dim conexion1 As String, conexion2 As String
        ' ObtenerZaldaNixIni runs before the existence test on Aplicacion.gsFicheroIni. If the
        ' file is missing, a message is shown and every control keeps its designer value.
        Aplicacion.ObtenerZaldaNixIni()
        If Not File.Exists(Aplicacion.gsFicheroIni) Then
            MsgBox("Archivo ZALDANIX.INI inexistente")
            Exit Sub
        End If
        ' Replaces the shared Aplicacion.oIniIO, so any other code that uses it afterwards reads
        ' and writes this same file.
        Aplicacion.oIniIO = New IniFileIO(Aplicacion.gsFicheroIni)
        ' Flags are stored as text, and only an exact "S" ticks the box. "s", "1" and a missing
        ' key all come out unticked. Setting Checked raises CheckedChanged only when the value
        ' actually changes, so the enabling handlers above run only in that case.
        ckLog.Checked = IIf(Aplicacion.oIniIO.GetString("Tareas programadas", "LogExtendido", "N") = "S", True, False)
        txtEmail.Text = Aplicacion.oIniIO.GetString("Seguridad", "Email", "")
        ckLanzarAct.Checked = IIf(Aplicacion.oIniIO.GetString("Tareas programadas", "LanzarUpdate", "N") = "S", True, False)
        ckDeshabilitarServicio.Checked = IIf(Aplicacion.oIniIO.GetString("Tareas programadas", "ServicioDeshabilitado", "N") = "S", True, False)
        ' Assigning a NumericUpDown a value outside its Minimum..Maximum range throws. Stored
        ' numbers must therefore fit the designer limits, and so must the defaults 15 and 0.
        UPPeriodicidad.Value = Aplicacion.oIniIO.GetInteger("Tareas programadas", "PeriodicidadActualizacionesAutomaticas", 15)
        Dim diasCorrectos As String = Aplicacion.oIniIO.GetString("Tareas programadas", "DiasActualizacionPermitida", "")
        ' Each weekday letter is matched as a substring anywhere in the stored text. For example,
        ' "LXV" ticks L, X and V and leaves M, J, S and D clear. Order and separators are ignored.
        ckL.Checked = InStr(diasCorrectos, "L") > 0 : ckM.Checked = InStr(diasCorrectos, "M") > 0 : ckX.Checked = InStr(diasCorrectos, "X") > 0 : ckJ.Checked = InStr(diasCorrectos, "J") > 0 : ckV.Checked = InStr(diasCorrectos, "V") > 0 : ckS.Checked = InStr(diasCorrectos, "S") > 0 : ckD.Checked = InStr(diasCorrectos, "D") > 0
        ckCopia.Checked = IIf(Aplicacion.oIniIO.GetString("Tareas programadas", "CopiaSeguridad", "N") = "S", True, False)
        txtUbicacionCopia.Text = Aplicacion.oIniIO.GetString("Tareas programadas", "UbicacionCopia", "")
        UDHoraActivaciones.Value = Aplicacion.oIniIO.GetInteger("Tareas programadas", "HoraActivacion", 0)
        ckActPromo.Checked = IIf(Aplicacion.oIniIO.GetString("Tareas programadas", "ActualizarPromociones", "N") = "S", True, False)
        ckEfectos.Checked = IIf(Aplicacion.oIniIO.GetString("Tareas programadas", "CambioSituacionRecibos", "N") = "S", True, False)
        ckTarifas.Checked = IIf(Aplicacion.oIniIO.GetString("Tareas programadas", "CambioTarifas", "N") = "S", True, False)
        ckNov.Checked = IIf(Aplicacion.oIniIO.GetString("Tareas programadas", "QuitarNovedadArticulos", "N") = "S", True, False)
        ckPreciosCoste.Checked = IIf(Aplicacion.oIniIO.GetString("Tareas programadas", "ActualizarPreciosMedios", "N") = "S", True, False)
        ckRec.Checked = IIf(Aplicacion.oIniIO.GetString("Tareas programadas", "RecalcularDocumentosTienda", "N") = "S", True, False)
        ckActPuntos.Checked = IIf(Aplicacion.oIniIO.GetString("Tareas programadas", "ActualizarPuntos", "N") = "S", True, False)
        UDPuntos.Value = Aplicacion.oIniIO.GetInteger("Tareas programadas", "CaducidadPuntos", 0)
        ckCheque.Checked = IIf(Aplicacion.oIniIO.GetString("Tareas programadas", "GenerarChequeRegalo", "N") = "S", True, False)
        UDCheque.Value = Aplicacion.oIniIO.GetInteger("Tareas programadas", "CaducidadCheque", 0)
        UDGenerarCheque.Value = Aplicacion.oIniIO.GetInteger("Tareas programadas", "PeriodicidadGenerarCheque", 0)
        UDPuntosMin.Value = Aplicacion.oIniIO.GetInteger("Tareas programadas", "PuntosMinimosCheque", 0)

        ' When BaseDeDatos is set, the two voucher-date keys get that name plus "_" as a prefix.
        ' For example, a value of "Central" makes the key "Central_FechaUltimosCheques". With an
        ' empty BaseDeDatos, the unprefixed key is used.
        seguridad = Aplicacion.oIniIO.GetString("Seguridad", "BaseDeDatos", "")
        If seguridad <> "" Then seguridad = seguridad & "_"
        ' The stored text, or today's date as the default, is converted implicitly to Date when
        ' assigned to the picker. Unparseable text would throw at this point.
        DTCheque.Value = Aplicacion.oIniIO.GetString("Tareas programadas", seguridad & "FechaUltimosCheques", Now.Date)
        DTChequeValor.Value = Aplicacion.oIniIO.GetString("Tareas programadas", seguridad & "FechaValorCheques", Now.Date)
        UDAnularC.Value = Aplicacion.oIniIO.GetInteger("Tareas programadas", "AnularCaducidad", 0)

        ckEliminarTemp.Checked = IIf(Aplicacion.oIniIO.GetString("Tareas programadas", "BorrarDatosTemporales", "N") = "S", True, False)
        ckEliminarPre.Checked = IIf(Aplicacion.oIniIO.GetString("Tareas programadas", "EliminarPresupuestosCaducados", "N") = "S", True, False)
        ckEliminarAud.Checked = IIf(Aplicacion.oIniIO.GetString("Tareas programadas", "EliminarEventosAuditoria", "N") = "S", True, False)
        ' A stored 0 is shown as 1, while a missing key also gives 1 and any other number passes
        ' through. For example, 30 stays 30. IIf evaluates both branches, so the key is read
        ' twice.
        UDAuditoria.Value = IIf(Aplicacion.oIniIO.GetInteger("Tareas programadas", "PeriodicidadEliminacionEventosAuditoria", 1) = 0, 1, Aplicacion.oIniIO.GetInteger("Tareas programadas", "PeriodicidadEliminacionEventosAuditoria", 1))
        ckEliminarMsn.Checked = IIf(Aplicacion.oIniIO.GetString("Tareas programadas", "EliminarMensajes", "N") = "S", True, False)
        UDMensajes.Value = IIf(Aplicacion.oIniIO.GetInteger("Tareas programadas", "PeriodicidadEliminacionMensajeria", 1) = 0, 1, Aplicacion.oIniIO.GetInteger("Tareas programadas", "PeriodicidadEliminacionMensajeria", 1))
        ckEliminarEliminacionRegistros.Checked = IIf(Aplicacion.oIniIO.GetString("Tareas programadas", "EliminarEliminacionRegistros", "N") = "S", True, False)
        UDEliminacionRegistros.Value = IIf(Aplicacion.oIniIO.GetInteger("Tareas programadas", "PeriodicidadEliminarEliminacionRegistros", 1) = 0, 1, Aplicacion.oIniIO.GetInteger("Tareas programadas", "PeriodicidadEliminarEliminacionRegistros", 1))
        ckEliminarLogs.Checked = IIf(Aplicacion.oIniIO.GetString("Tareas programadas", "EliminarLogs", "N") = "S", True, False)
        UDLogs.Value = IIf(Aplicacion.oIniIO.GetInteger("Tareas programadas", "PeriodicidadEliminacionLogs", 1) = 0, 1, Aplicacion.oIniIO.GetInteger("Tareas programadas", "PeriodicidadEliminacionLogs", 1))
        ckEliminarCom.Checked = IIf(Aplicacion.oIniIO.GetString("Tareas programadas", "EliminarEventosCom", "N") = "S", True, False)
        UDCom.Value = IIf(Aplicacion.oIniIO.GetInteger("Tareas programadas", "PeriodicidadEliminacionEventosComunicaciones", 1) = 0, 1, Aplicacion.oIniIO.GetInteger("Tareas programadas", "PeriodicidadEliminacionEventosComunicaciones", 1))
        ckEliminarBak.Checked = IIf(Aplicacion.oIniIO.GetString("Tareas programadas", "EliminarFicherosComunicaciones", "N") = "S", True, False)
        UDFic.Value = IIf(Aplicacion.oIniIO.GetInteger("Tareas programadas", "PeriodicidadEliminacionFicherosComunicaciones", 1) = 0, 1, Aplicacion.oIniIO.GetInteger("Tareas programadas", "PeriodicidadEliminacionFicherosComunicaciones", 1))
        ckEliminarCintaControl.Checked = IIf(Aplicacion.oIniIO.GetString("Tareas programadas", "EliminarCintaControl", "N") = "S", True, False)
        UDCinta.Value = IIf(Aplicacion.oIniIO.GetInteger("Tareas programadas", "PeriodicidadEliminacionCintaControl", 1) = 0, 1, Aplicacion.oIniIO.GetInteger("Tareas programadas", "PeriodicidadEliminacionCintaControl", 1))
        ckEliminarErroresSincronizacion.Checked = IIf(Aplicacion.oIniIO.GetString("Tareas programadas", "EliminarErroresSincronizacion", "N") = "S", True, False)
        UDSincro.Value = IIf(Aplicacion.oIniIO.GetInteger("Tareas programadas", "PeriodicidadEliminacionErroresSincronizacion", 1) = 0, 1, Aplicacion.oIniIO.GetInteger("Tareas programadas", "PeriodicidadEliminacionErroresSincronizacion", 1))

        ' The same six-element array serves as the row buffer for both GridView loops. Rows.Add
        ' copies its values, and slots a loop does not set keep whatever they held before.
        Dim tareaAvanzada As String
        Dim tareaLanzador As String
        Dim tareaCopia As String
        Dim lanzador() As Object
        ReDim lanzador(5)
        i = 1
        ' Reads "Tarea Avanzada1" to "Tarea Avanzada99" and stops at the first empty or "0" entry.
        ' Any later numbered entry after such a gap is not shown. Each entry is split on "&&" and
        ' needs at least three fields. For example, "A&&B&&S" becomes a row with "A", "B" and True
        ' in the first three columns.
        Do
            tareaAvanzada = Aplicacion.oIniIO.GetString("Tareas programadas", "Tarea Avanzada" & i.ToString, "")
            If tareaAvanzada = "" Then Exit Do
            If tareaAvanzada = "0" Then Exit Do
            items = Split(tareaAvanzada, "&&")
            lanzador(0) = items(0)
            lanzador(1) = items(1)
            lanzador(2) = IIf(items(2) = "1" OrElse _
                items(2) = "S", True, False)
            GridView.Rows.Add(lanzador)
            i = i + 1
        Loop Until i > 99

        'Lanzadores
        i = 1
        Dim lineaEstado As Object
        Do
            tareaLanzador = Aplicacion.oIniIO.GetString("Tareas programadas", "Lanzador" & i.ToString, "")
            If tareaLanzador = "" Then Exit Do
            If tareaLanzador = "0" Then Exit Do
            ' An entry is split on a single "&", and its second field is split again on "#". For
            ' example, "P&N#E&1" gives the row "N", 0, True, "P", True, "E". The second field must
            ' contain "#", and the entry needs three "&" fields.
            items = Split(tareaLanzador, "&")
            lineaEstado = Split(items(1), "#")

            lanzador(0) = lineaEstado(0)
            lanzador(1) = 0
            lanzador(2) = True
            lanzador(3) = items(0)
            lanzador(4) = IIf(items(2) = "1" OrElse _
                items(2) = "S", True, False)
            lanzador(5) = lineaEstado(1)

            GridView.Rows.Add(lanzador)

            i = i + 1
        Loop Until i > 99

        'Copia personalizada
        Dim itC() As Object = Nothing
        ' Six slots, in the same column order used by BtNuevaCopia_Click.
        ReDim itC(5)

        i = 1

        tareaCopia = ""
        ' The old layout kept one backup in unnumbered keys. It is converted only when
        ' RealizarCopia is "S" and the connection, location and copy name are all non-empty.
        ' Otherwise the old keys stay in the file and are not shown.
        conexion1 = Aplicacion.oIniIO.GetString("Copia Personalizada", "Conexion", "")
        If conexion1 <> "" Then
            If (Aplicacion.oIniIO.GetString("Copia Personalizada", "RealizarCopia", "N") = "S") AndAlso _
                (Aplicacion.oIniIO.GetString("Copia Personalizada", "Conexion", "") <> "") AndAlso _
                (Aplicacion.oIniIO.GetString("Copia Personalizada", "UbicacionCopia", "") <> "") AndAlso _
                (Aplicacion.oIniIO.GetString("Copia Personalizada", "NombreCopia", "") <> "") Then
                ' Finds the first number whose Conexion key is empty. For example, if Conexion1
                ' and Conexion2 exist, i stops at 3. If all 99 are used, i ends at 100.
                Do
                    conexion2 = Aplicacion.oIniIO.GetString("Copia Personalizada", "Conexion" & i.ToString, "")
                    If conexion2 = "" Then Exit Do
                    i = i + 1
                Loop Until i > 99

                'Se pasan los datos a un formato nuevo
                Aplicacion.oIniIO.WriteString("Copia Personalizada", "Conexion" & i.ToString, conexion1)
                Aplicacion.oIniIO.WriteString("Copia Personalizada", "Copia" & i.ToString, Aplicacion.oIniIO.GetString("Copia Personalizada", "UbicacionCopia", "") & _
                                                                ";" & Aplicacion.oIniIO.GetString("Copia Personalizada", "NombreCopia", ""))
                Aplicacion.oIniIO.WriteString("Copia Personalizada", "Tablas" & i.ToString, Aplicacion.oIniIO.GetString("Copia Personalizada", "Tablas", ""))
                Aplicacion.oIniIO.WriteString("Copia Personalizada", "EliminarImagenes" & i.ToString, Aplicacion.oIniIO.GetString("Copia Personalizada", "EliminarImagenes", "N"))

                'Se borran las claves con el formato antiguo que no se necesitan
                Aplicacion.oIniIO.DeleteKey("Copia Personalizada", "RealizarCopia")
                Aplicacion.oIniIO.DeleteKey("Copia Personalizada", "UbicacionCopia")
                Aplicacion.oIniIO.DeleteKey("Copia Personalizada", "Conexion")
                Aplicacion.oIniIO.DeleteKey("Copia Personalizada", "NombreCopia")
                Aplicacion.oIniIO.DeleteKey("Copia Personalizada", "EliminarImagenes")
                Aplicacion.oIniIO.DeleteKey("Copia Personalizada", "Tablas")

            End If
        End If

        ' Rebuilds GVCopias from Conexion{i} and Copia{i}, starting at 1. Reading stops at the
        ' first number where either key is empty, so entries 1, 2 and 4 would show only 1 and 2.
        i = 1
        Do
            conexion2 = Aplicacion.oIniIO.GetString("Copia Personalizada", "Conexion" & i.ToString, "")
            tareaCopia = Aplicacion.oIniIO.GetString("Copia Personalizada", "Copia" & i.ToString, "")
            If conexion2 = "" OrElse tareaCopia = "" Then Exit Do
            ' The copy value must contain ";". The part before it becomes the location, and the
            ' part after it becomes the copy name.
            aux = Split(tareaCopia, ";")
            ' The position column is the key's number as text, not a value read from the file.
            itC(0) = i.ToString : itC(1) = conexion2
            itC(2) = aux(0) : itC(3) = aux(1)
            itC(4) = Aplicacion.oIniIO.GetString("Copia Personalizada", "Tablas" & i.ToString, "")
            ' Only an exact "S" gives a ticked delete-images cell, and a missing key counts as
            ' "N".
            itC(5) = IIf(Aplicacion.oIniIO.GetString("Copia Personalizada", "EliminarImagenes" & i.ToString, "N") = "S", True, False)
            GVCopias.Rows.Add(itC)
            i += 1
        Loop Until i > 99

    End Sub

End Class
