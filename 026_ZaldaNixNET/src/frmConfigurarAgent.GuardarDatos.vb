' Saves the agent configuration form into the application's INI store through Aplicacion.oIniIO,
' and keeps some period controls enabled only while their checkbox is ticked. GuardarDatos writes
' scalar settings first: checkboxes as "S"/"N" strings and up-down controls as integers. It then
' rebuilds two numbered key families in "Tareas programadas" from GridView. Finally it rebuilds
' the "Copia Personalizada" section from GVCopias. Each list is cleared by probing keys from index
' 1 upward, then rewritten with contiguous indexes from 1, so the clear loops keep working on the
' next save.
Partial Public Class frmConfigurarAgent
    Inherits System.Windows.Forms.Form

#Region " Funciones Agent "

    Private Sub GuardarDatos()

        '--- Leer datos del formulario
        Aplicacion.oIniIO.WriteString("Seguridad", "Email", txtEmail.Text)

        ' Every boolean option follows the same "S"/"N" convention; the integer options below use
        ' WriteInteger directly with the up-down value.
        Aplicacion.oIniIO.WriteString("Tareas programadas", "LogExtendido", IIf(ckLog.Checked, "S", "N"))
        Aplicacion.oIniIO.WriteString("Tareas programadas", "LanzarUpdate", IIf(ckLanzarAct.Checked, "S", "N"))
        Aplicacion.oIniIO.WriteString("Tareas programadas", "ServicioDeshabilitado", IIf(ckDeshabilitarServicio.Checked, "S", "N"))
        Aplicacion.oIniIO.WriteInteger("Tareas programadas", "PeriodicidadActualizacionesAutomaticas", UPPeriodicidad.Value)

        Dim j As Integer
        Dim i As Integer
        Dim strLinea As String
        Dim strElemento As String

        Dim strDias As String
        ' The enabled days are saved as one string of letters in a fixed order. For example,
        ' ticking ckL, ckX and ckV stores "LXV". Ticking none stores an empty string.
        strDias = IIf(ckL.Checked, "L", "")
        strDias = strDias & IIf(ckM.Checked, "M", "")
        strDias = strDias & IIf(ckX.Checked, "X", "")
        strDias = strDias & IIf(ckJ.Checked, "J", "")
        strDias = strDias & IIf(ckV.Checked, "V", "")
        strDias = strDias & IIf(ckS.Checked, "S", "")
        strDias = strDias & IIf(ckD.Checked, "D", "")
        Aplicacion.oIniIO.WriteString("Tareas programadas", "DiasActualizacionPermitida", strDias)

        Aplicacion.oIniIO.WriteString("Tareas programadas", "CopiaSeguridad", IIf(ckCopia.Checked, "S", "N"))
        Aplicacion.oIniIO.WriteString("Tareas programadas", "UbicacionCopia", txtUbicacionCopia.Text)
        Aplicacion.oIniIO.WriteInteger("Tareas programadas", "HoraActivacion", UDHoraActivaciones.Value)

        Aplicacion.oIniIO.WriteString("Tareas programadas", "ActualizarPromociones", IIf(ckActPromo.Checked, "S", "N"))

        Aplicacion.oIniIO.WriteString("Tareas programadas", "CambioSituacionRecibos", IIf(ckEfectos.Checked, "S", "N"))

        Aplicacion.oIniIO.WriteString("Tareas programadas", "CambioTarifas", IIf(ckTarifas.Checked, "S", "N"))

        Aplicacion.oIniIO.WriteString("Tareas programadas", "QuitarNovedadArticulos", IIf(ckNov.Checked, "S", "N"))

        Aplicacion.oIniIO.WriteString("Tareas programadas", "ActualizarPreciosMedios", IIf(ckPreciosCoste.Checked, "S", "N"))

        Aplicacion.oIniIO.WriteString("Tareas programadas", "RecalcularDocumentosTienda", IIf(ckRec.Checked, "S", "N"))

        Aplicacion.oIniIO.WriteString("Tareas programadas", "ActualizarPuntos", IIf(ckActPuntos.Checked, "S", "N"))

        Aplicacion.oIniIO.WriteInteger("Tareas programadas", "CaducidadPuntos", UDPuntos.Value)

        Aplicacion.oIniIO.WriteString("Tareas programadas", "GenerarChequeRegalo", IIf(ckCheque.Checked, "S", "N"))

        Aplicacion.oIniIO.WriteInteger("Tareas programadas", "CaducidadCheque", UDCheque.Value)
        Aplicacion.oIniIO.WriteInteger("Tareas programadas", "PeriodicidadGenerarCheque", UDGenerarCheque.Value)
        Aplicacion.oIniIO.WriteInteger("Tareas programadas", "PuntosMinimosCheque", UDPuntosMin.Value)

        Dim strBBDD As String
        ' Reading BaseDeDatos gives a per-database prefix for the cheque dates only. With
        ' BaseDeDatos = "Tienda", the key becomes "Tienda_FechaUltimosCheques". With no value, the
        ' key is "FechaUltimosCheques" without an underscore.
        strBBDD = Aplicacion.oIniIO.GetString("Seguridad", "BaseDeDatos", "")
        If strBBDD <> "" Then
            strBBDD = strBBDD & "_"
        End If

        ' ToShortDateString formats the date with the current culture, so any reader of these keys
        ' must parse it the same way.
        Aplicacion.oIniIO.WriteString("Tareas programadas", strBBDD & "FechaUltimosCheques", DTCheque.Value.ToShortDateString())
        Aplicacion.oIniIO.WriteString("Tareas programadas", strBBDD & "FechaValorCheques", DTChequeValor.Value.ToShortDateString())

        Aplicacion.oIniIO.WriteInteger("Tareas programadas", "AnularCaducidad", UDAnularC.Value)

        Aplicacion.oIniIO.WriteString("Tareas programadas", "BorrarDatosTemporales", IIf(ckEliminarTemp.Checked, "S", "N"))
        Aplicacion.oIniIO.WriteString("Tareas programadas", "EliminarPresupuestosCaducados", IIf(ckEliminarPre.Checked, "S", "N"))
        Aplicacion.oIniIO.WriteString("Tareas programadas", "EliminarEventosAuditoria", IIf(ckEliminarAud.Checked, "S", "N"))
        Aplicacion.oIniIO.WriteInteger("Tareas programadas", "PeriodicidadEliminacionEventosAuditoria", UDAuditoria.Value)
        Aplicacion.oIniIO.WriteString("Tareas programadas", "EliminarMensajes", IIf(ckEliminarMsn.Checked, "S", "N"))
        Aplicacion.oIniIO.WriteInteger("Tareas programadas", "PeriodicidadEliminacionMensajeria", UDMensajes.Value)
        Aplicacion.oIniIO.WriteString("Tareas programadas", "EliminarEventosCom", IIf(ckEliminarCom.Checked, "S", "N"))
        Aplicacion.oIniIO.WriteInteger("Tareas programadas", "PeriodicidadEliminacionEventosComunicaciones", UDCom.Value)
        Aplicacion.oIniIO.WriteString("Tareas programadas", "EliminarFicherosComunicaciones", IIf(ckEliminarBak.Checked, "S", "N"))
        Aplicacion.oIniIO.WriteInteger("Tareas programadas", "PeriodicidadEliminacionFicherosComunicaciones", UDFic.Value)
        Aplicacion.oIniIO.WriteString("Tareas programadas", "EliminarEliminacionRegistros", IIf(ckEliminarEliminacionRegistros.Checked, "S", "N"))
        Aplicacion.oIniIO.WriteInteger("Tareas programadas", "PeriodicidadEliminarEliminacionRegistros", UDEliminacionRegistros.Value)
        Aplicacion.oIniIO.WriteString("Tareas programadas", "EliminarLogs", IIf(ckEliminarLogs.Checked, "S", "N"))
        Aplicacion.oIniIO.WriteInteger("Tareas programadas", "PeriodicidadEliminacionLogs", UDLogs.Value)
        Aplicacion.oIniIO.WriteString("Tareas programadas", "EliminarCintaControl", IIf(ckEliminarCintaControl.Checked, "S", "N"))
        Aplicacion.oIniIO.WriteInteger("Tareas programadas", "PeriodicidadEliminacionCintaControl", UDCinta.Value)
        Aplicacion.oIniIO.WriteString("Tareas programadas", "EliminarErroresSincronizacion", IIf(ckEliminarErroresSincronizacion.Checked, "S", "N"))
        Aplicacion.oIniIO.WriteInteger("Tareas programadas", "PeriodicidadEliminacionErroresSincronizacion", UDSincro.Value)

        '-----------------------------------------------------------------------------------------------------------------
        'Borrar todas las entradas de Lanzadores (existentes o no)
        '[Tareas programadas]
        'Lanzador1=C:\Windows\notepad.exe&c:\temp\config.txt#r&1
        '-----------------------------------------------------------------------------------------------------------------
        For i = 1 To 99
            ' Deletion stops at the first index whose value is empty, so it clears only the run
            ' 1..n. That matches the contiguous numbering that the write loop below produces.
            strLinea = Aplicacion.oIniIO.GetString("Tareas programadas", "Tarea Avanzada" & i.ToString(), "")
            If strLinea = "" Then Exit For
            Aplicacion.oIniIO.DeleteKey("Tareas programadas", "Tarea Avanzada" & i.ToString())
        Next

        ' Old launcher keys must be removed before writing. Otherwise, saving fewer rows than
        ' before would leave stale higher-numbered keys that the next read would still pick up.
        For i = 1 To 99
            strLinea = Aplicacion.oIniIO.GetString("Tareas programadas", "Lanzador" & i.ToString(), "")
            If strLinea = "" Then Exit For
            Aplicacion.oIniIO.DeleteKey("Tareas programadas", "Lanzador" & i.ToString())
        Next

        ' j and c number the two key families independently, so each stays contiguous from 1
        ' however the rows are interleaved. Rows [launcher, task, launcher] give Lanzador1, Tarea
        ' Avanzada1 and Lanzador2.
        j = 0
        Dim c As Integer = 0
        For i = 0 To GridView.RowCount - 1
            ' The row kind is chosen by whether column 3 has text. In VB, Len of Nothing is 0, so
            ' a row with an empty column 3 is saved as an advanced task.
            If Len(GridView.Rows(i).Cells(3).Value) > 0 Then
                'Lanzador
                'Dependiendo de la columna escribir una línea en el Ini
                strElemento = GridView.Rows(i).Cells(3).Value & "&" & GridView.Rows(i).Cells(0).Value & "#" & GridView.Rows(i).Cells(5).Value & "&" & IIf(GridView.Rows(i).Cells(4).Value, "1", "0")
                ' The launcher value is column 3, "&", column 0, "#", column 5, "&", then "1" or
                ' "0" from the boolean in column 4. This matches the layout in the example comment
                ' above the loops.
                j = j + 1
                Aplicacion.oIniIO.WriteString("Tareas programadas", "Lanzador" & j.ToString(), strElemento)

            Else
                Dim hora As String
                'Tareas avanzadas

                hora = GridView.Rows(i).Cells(0).Value & "&&" & GridView.Rows(i).Cells(1).Value & "&&" & IIf(GridView.Rows(i).Cells(2).Value, "1", "0")
                ' The advanced-task value joins column 0 and column 1 with "&&", then appends "&&"
                ' and "1" or "0" from the boolean in column 2.
                c = c + 1
                Aplicacion.oIniIO.WriteString("Tareas programadas", "Tarea Avanzada" & c.ToString(), hora)

            End If

        Next

        'Tema programadores
        'Copia Personalizada
        Dim valor As String

        'Borra las entradas de conexiones existentes o no
        For i = 1 To 99
            ' Each connection index owns four keys: Conexion, Copia, Tablas and EliminarImagenes.
            ' All four are deleted together, but only a non-empty Conexion value keeps the probe
            ' going.
            valor = Aplicacion.oIniIO.GetString("Copia Personalizada", "Conexion" & i.ToString(), "")
            If valor = "" Then Exit For
            Aplicacion.oIniIO.DeleteKey("Copia Personalizada", "Conexion" & i.ToString())
            Aplicacion.oIniIO.DeleteKey("Copia Personalizada", "Copia" & i.ToString())
            Aplicacion.oIniIO.DeleteKey("Copia Personalizada", "Tablas" & i.ToString())
            Aplicacion.oIniIO.DeleteKey("Copia Personalizada", "EliminarImagenes" & i.ToString())
        Next

        ' Rows are written with 1-based indexes, so row 0 becomes Conexion1. An empty GVCopias
        ' leaves the section without numbered entries.
        For i = 0 To GVCopias.RowCount - 1
            Aplicacion.oIniIO.WriteString("Copia Personalizada", "Conexion" & (i + 1).ToString(), GVCopias.Rows(i).Cells(1).Value)
            ' The Copia value joins columns 2 and 3 with ";". A reader must split on that
            ' character to recover both parts.
            Aplicacion.oIniIO.WriteString("Copia Personalizada", "Copia" & (i + 1).ToString(), GVCopias.Rows(i).Cells(2).Value & ";" & GVCopias.Rows(i).Cells(3).Value)
            Aplicacion.oIniIO.WriteString("Copia Personalizada", "Tablas" & (i + 1).ToString(), GVCopias.Rows(i).Cells(4).Value)
            ' Column 5 is evaluated as a boolean and stored as "S"/"N", like the scalar flags
            ' above.
            Aplicacion.oIniIO.WriteString("Copia Personalizada", "EliminarImagenes" & (i + 1).ToString(), IIf(GVCopias.Rows(i).Cells(5).Value, "S", "N"))
        Next

    End Sub
#End Region

    ''' <summary>
    ''' The cinta-control period can only be edited while its delete option is ticked.
    ''' CheckedChanged also fires when Checked is set in code, so loading the saved flag syncs the
    ''' control.
    ''' </summary>
    Private Sub ckEliminarCintaControl_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckEliminarCintaControl.CheckedChanged
        UDCinta.Enabled = ckEliminarCintaControl.Checked
    End Sub

    ''' <summary>
    ''' Same pairing for the synchronisation-errors period, UDSincro.
    ''' </summary>
    Private Sub ckEliminarErroresSincronizacion_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckEliminarErroresSincronizacion.CheckedChanged
        UDSincro.Enabled = ckEliminarErroresSincronizacion.Checked
    End Sub

    ''' <summary>
    ''' Same pairing for the record-deletion period, UDEliminacionRegistros.
    ''' </summary>
    Private Sub ckEliminarEliminacionRegistros_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckEliminarEliminacionRegistros.CheckedChanged
        UDEliminacionRegistros.Enabled = ckEliminarEliminacionRegistros.Checked
    End Sub

End Class
