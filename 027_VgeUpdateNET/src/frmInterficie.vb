Public Class frmInterficie

    Private Sub frmInterface_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ActualizarIconoProceso(0)
        ' The INI location is looked up only if nothing has set it yet.
        If gsFicheroini = "" Then ObtenerZaldaNixIni()
        Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Disposed

    End Sub
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim sMensaje As String = ""
        Dim sDerechosUpdate As String = ""
        Dim bSinDerechos As Boolean = False
        Dim bOk As Boolean = True ' bok controla si se ha producido un error

        Dim processes() As Process ' variables locales
        Dim sCommand() As String
        Dim sCompletaCommand As String
        Dim sComandoAMostrar As String = ""

        ' The timer is switched off first so the tick runs only once. Doing the work here lets the
        ' form be shown before the long update starts.
        Timer1.Enabled = False
        Me.Show()
        Me.Cursor = Cursors.WaitCursor

        C_FechaRegistro = "&" ' caracteres de control para marcar las variables de ini
        C_FechaActualitzacion = "$"
        C_UltimoAviso = "}"

        sTipoUpdate(0) = "Ejecutables"
        sTipoUpdate(1) = "Reports"
        sTipoUpdate(2) = "Componentes"
        sTipoUpdate(3) = "WebServicesCentral"
        sTipoUpdate(4) = "WebServicesTienda"
        sTipoUpdate(5) = "TenDataIO"

        sCompletaCommand = Microsoft.VisualBasic.Command.ToString()

        ' An empty command line becomes "0,,,", which runs as type 1 without rights, uses the
        ' local PC as server, and does not launch TelviZa afterwards.
        If sCompletaCommand.ToString = "" Then
            sCompletaCommand = "0,,,"
        End If

        ' The command line must hold at least two comma-separated fields: field 0 is the
        ' application type, field 1 the SQL server. Fields 2 to 4 are optional and checked by
        ' length.
        sCommand = Split(sCompletaCommand, ",")

        sTipoAplicacion = Trim(sCommand(0))
        ' "0" is an alias for type 1 that also sets bSinDerechos, which hides the "no updates"
        ' message and skips launching TelviZa.exe.
        If sTipoAplicacion = "0" Then
            bSinDerechos = True
            sTipoAplicacion = "1"
        End If
        sServidorSQL = Trim(sCommand(1))
        If sServidorSQL = "" Then
            sServidorSQL = NombrePC(True)
        End If

        ' This must run before the debug message and before any Grabar_Ini call, because they use
        ' NombreRecursoCompartido.
        EstablecerRutaRecursoCompartido(sServidorSQL, True)
        If sCommand.Length > 2 Then
            bVisualizarDatosParaINI = (Trim(sCommand(2).ToUpper) = "S")
        End If
        If sCommand.Length > 3 Then ' tema windows 7
            sPathIni = Trim(sCommand(3))
            If sPathIni.Length > 0 Then
                ' Only one trailing backslash is removed, so later joins such as sPathIni &
                ' "\Vge.INI" do not double it. For example "D:\Datos\" becomes "D:\Datos".
                If Mid(sPathIni, sPathIni.Length, 1) = "\" Then
                    sPathIni = Mid(sPathIni, 1, sPathIni.Length - 1)
                End If
            End If
        End If
        If bVisualizarDatosParaINI = True Then
            MsgBox("Parametros inicio: " & sCompletaCommand & " variables: TipoAplicacion=" & sTipoAplicacion & " - ServidorSQL=" & NombreRecursoCompartido(True) & " - PathIni=" & sPathIni)
        End If

        LicenciaFREE = False ' esta variable global indica si el programa estĂˇ en modo LicenciaFREE (limitaciones!)
        TipoLicenciaFree = ""
        If sCommand.Length > 4 Then
            ' Only O, C or OC enable the free licence, but TipoLicenciaFree keeps any uppercased
            ' fifth field.
            LicenciaFREE = (Trim(sCommand(4).ToUpper) = "O") OrElse (Trim(sCommand(4).ToUpper) = "C") OrElse (Trim(sCommand(4).ToUpper) = "OC")
            TipoLicenciaFree = Trim(sCommand(4).ToUpper)
        End If

        LicenciaCLOUD_SAS = False
        If Leer_Ini("Licencia", "Modo", gsFicheroini, True, "") = "S" Then
            LicenciaCLOUD_SAS = True
        End If
        If sTipoAplicacion = "1" Then ' 1-TelviZa.exe
            If LicenciaFREE Then
                Select Case TipoLicenciaFree
                    Case "C"
                        Me.Text = "TelviZa Cloud Update"
                    Case "O"
                        Me.Text = "SydeRel Update"
                    Case "OC"
                        Me.Text = "TelviZa onCloud Update"
                    Case Else
                        Me.Text = "TelviZa Update"
                End Select
            Else
                Me.Text = "TelviZa Update"
            End If
        ElseIf sTipoAplicacion = "2" Then ' 2-backoffice.exe
            Me.Text = "Backoffice Update"
        ElseIf sTipoAplicacion = "3" Then ' 3-syderel.exe
            Me.Text = "POS Update"
        End If

        If bVisualizarDatosParaINI = True Then
            MsgBox("TipoLicenciaFREE: " & LicenciaFREE & " tipo:" & TipoLicenciaFree)
        End If

        If LicenciaFREE Then ' si tiene licencia FREE borramos VgeUpdate.ini (cache windows 7)
            IO.File.Delete(Application.StartupPath + "\" + "VgeUpdate.ini")
        End If
        ' sTipoAplicacion indica que aplicacion de la pareja de ejecutables de TelviZa se va a ejecutar 

        ' Verificamos que no se ha lanzado el programa varias veces

        'por puesto de trabajo verificamos el proceso que tiene actualizar 
        processes = Process.GetProcessesByName("VgeUpdateNet")
        ' The list includes this process, so more than one entry means another instance is already
        ' running. End stops at once, without Salir or logging.
        If processes.Length() > 1 Then
            MsgBox("Se ha detectado una instancia previa del programa...", MsgBoxStyle.Critical, "Aviso")
            End
        End If

        If sTipoAplicacion = "1" Then ' nomes en cas de telviza executable
            If (ObtenerControlRevisionesActualizaciones(sDerechosUpdate) = True) Then
                If ExisteActualizacionForzada(sDerechosUpdate, True) = True Then
                    sDerechosActualizacion = sDerechosUpdate
                Else
                    sMensaje = "No se han encontrado actualizaciones recientes para descargar."
                    If bSinDerechos = False Then
                        MsgBox("No se han encontrado actualizaciones recientes para descargar", MsgBoxStyle.Information, "Aviso")
                    End If
                End If
            Else
                sMensaje = "No se han encontrado actualizaciones recientes para descargar."
                If bSinDerechos = False Then  ' verificamos que no haya sido lansada per VgeUp.exe, no sent aixĂ­ no mostrem avis informatiu
                    MsgBox("No se han encontrado actualizaciones recientes para descargar", MsgBoxStyle.Information, "Aviso")
                End If
            End If

            If bVisualizarDatosParaINI = True Then
                MsgBox("Derechos Actualizacion: " & sDerechosUpdate, MsgBoxStyle.Information, "Aviso")
            End If
            ' sDerechosActualizacion is set only by a forced update found above. For types 2 and 3
            ' this block is skipped and bOk stays True.
            bOk = (sDerechosActualizacion IsNot Nothing) AndAlso (sDerechosActualizacion <> "")
            If bVisualizarDatosParaINI = True Then
                MsgBox("bOk para lanzar actualizacion: " & bOk)
            End If
            If bVisualizarDatosParaINI = True Then
                MsgBox("Si <> de nada marcamos derechos: " & sDerechosActualizacion.ToString, MsgBoxStyle.Information, "Aviso")
            End If
            If bOk = True Then ' solo damos derechos de actualizacion si hay que actualizar
                ' The rights mark is set only when there is something to download.
                ActivarMarcaFaltaDerechos()
                ActualizarIconoProceso(0)
                bOk = ComprobarYActualizarDelFTP()
                If bOk = False Then
                    sMensaje = "Se han detectado errores durante la actualización desde FTP y deberá reiniciar su equipo. Si el problema persiste, pruebe a obtener los archivos manualmente."
                    EscribirEnLog(sMensaje & " -> Desde VgeUpdateNet")
                End If
            Else
                ' A licence number was obtained but no forced update exists, so the licence
                ' version is still refreshed.
                If sDerechosUpdate <> "" Then
                    ActualizarVersionLic("", "", 0) ' Se ha obtenido un numero de licencia. Hay que actualizar a la Ăşltima versiĂłn.
                End If
                EscribirEnLog("Sin derechos de actualización -> Desde VgeUpdateNet")
            End If
        End If

        If bOk = True Then
            ActualizarIconoProceso(2)
            bOk = ComprobarYActualizarCliente()
            If bOk = False Then
                sComandoAMostrar = "Se han detectado errores durante la actualización, posiblemente alguno de los archivos se encontraba en uso y no se ha podido actualizar."
                sMensaje = sComandoAMostrar & sRutaAplicacion & " ; " & sDirectorioCopia(0)
                EscribirEnLog(sMensaje & " -> Desde VgeUpdateNet")
            End If
        End If
        Me.Cursor = Cursors.Default
        ' Backoffice and POS are launched even after a failed client update. TelviZa is
        ' launched only on success.
        If bOk = True OrElse sTipoAplicacion = "2" OrElse sTipoAplicacion = "3" Then
            If bVisualizarDatosParaINI = True Then
                MsgBox("lanzar aplicacion: " & sTipoAplicacion)
            End If
            If bOk = False Then
                ' This is reached only by type 2 or 3 after a failure. It still records today's
                ' date under the cloud key.
                Grabar_Ini("UltimaActualizacionCliente", "FechaUltimaActualizacionCloud", Now.ToShortDateString, NombreRecursoCompartido(True) & "VGEUpdate.INI")
            End If
            Select Case sTipoAplicacion ' ejecutamos el cliente igualmente
                Case "1" ' dependiendo de la aplicacion que debe lanzar... 1-TelviZa.exe
                    If bSinDerechos = False Then
                        sRutaAplicacion = Leer_Ini("Path aplicación", "Path", gsFicheroini, True, "")
                        EjecutarAplicacion(sRutaAplicacion & "\" & sNombreAplicacion & ".EXE") ' damos ruta por si estan en el proceso de correguidors automaticos VbUpdat.dll
                    End If
                    ' The Ejecutables date is written even when TelviZa was not launched
                    ' because bSinDerechos is set.
                    Grabar_Ini("UltimaActualizacionCliente", "Ejecutables", Now.ToShortDateString, NombreRecursoCompartido(True) & "VGEUpdate.INI")
                Case "2" ' 2-backoffice.exe
                    ' el backoffice siempre lanza el proceso desde windows, asĂ­ que no tiene path.
                    ' sin embargo, hay que determinar cĂłmo se lanza TelviZa.exe segĂşn en quĂ© directorio estĂˇ el INI para soportar el servidor.
                    ' por ejemplo en W7, windows no permite escribir en el directorio Archivos de Programa incluso con privilegios (Vge.INI)
                    ' por tanto, hay que situar el INI en un directorio con permisos y lanzar Telviza.exe desde ese directorio.
                    If bVisualizarDatosParaINI = True Then
                        MsgBox("lanzar aplicacion sPathIni: " & sPathIni)
                    End If
                    ' This keeps the folder of this executable without its trailing backslash,
                    ' which is added back below.
                    If sPathIni = "" Then  ' si no existe path del INI indicado lanzamos la aplicacion de la ruta donde nos hemos copiado
                        ' No hay INI personalizado - usamos el que hay en la ruta estandard
                        sRutaAplicacion = Mid(Application.ExecutablePath, 1, InStrRev(Application.ExecutablePath, "\") - 1)
                    Else
                        ' usamos el INI personalizado para arrancar la aplicacion
                        sRutaAplicacion = Leer_Ini("Path aplicación", "Path", sPathIni & "\Vge.INI", True, "") ' path donde arrancaremos TelviZa.exe
                    End If

                    If sRutaAplicacion <> "" Then
                        If Mid(sRutaAplicacion, sRutaAplicacion.Length, 1) <> "\" Then sRutaAplicacion = sRutaAplicacion + "\"
                    Else ' si no hemos determinado correctamente la path
                        sRutaAplicacion = sPathIni & "\"
                    End If
                    If bVisualizarDatosParaINI = True Then
                        MsgBox("ejecutar: " & sRutaAplicacion & sNombreAplicacion & ".EXE")
                    End If
                    EjecutarAplicacion(sRutaAplicacion & sNombreAplicacion & ".EXE")
                Case "3" ' 3-syderel.exe
                    If sPathIni = "" Then  ' si no existe path del INI indicado lanzamos la aplicacion de la ruta donde nos hemos copiado
                        sRutaAplicacion = Mid(Application.ExecutablePath, 1, InStrRev(Application.ExecutablePath, "\") - 1)
                    Else
                        sRutaAplicacion = Leer_Ini("Path aplicación", "Path", sPathIni & "\Vge.INI", True, "")
                        ' The POS binaries live in the Tpv subfolder of the application path read
                        ' from Vge.INI.
                        If sRutaAplicacion <> "" Then sRutaAplicacion = sRutaAplicacion & "\Tpv\"
                    End If

                    If sRutaAplicacion <> "" Then
                        If Mid(sRutaAplicacion, sRutaAplicacion.Length, 1) <> "\" Then sRutaAplicacion = sRutaAplicacion + "\"
                    Else ' si no hemos determinado correctamente la path
                        sRutaAplicacion = sPathIni & "\Tpv\"
                    End If
                    ' SYDEREL.EXE is preferred when present. Otherwise sNombreAplicacion is
                    ' launched from the same folder.
                    If IO.File.Exists(sRutaAplicacion + "SYDEREL.EXE") Then
                        EjecutarAplicacion(sRutaAplicacion + "SYDEREL.EXE")
                    Else
                        EjecutarAplicacion(sRutaAplicacion & sNombreAplicacion & ".EXE")
                    End If

            End Select
        Else        ' si se ha producido algun error visualizamos mensaje
            If bVisualizarDatosParaINI = True Then
                MsgBox(sMensaje, MsgBoxStyle.Information, "Aviso")
            End If
        End If
        ' Salir always ends the process, so nothing after this call runs.
        Salir(bOk)
    End Sub

    Private Sub Salir(ByVal bOk As Boolean)
        Try
            If bOk = False Then
                EscribirEnLog("Salir bok: " & bOk & " aplicacion: " & sTipoAplicacion)
            End If
            ActualizarIconoProceso(0)
            ' SydeRa is started only after a successful type 1 run, from the folder held
            ' in sRutaAplicacion.
            If bOk = True Then
                If sTipoAplicacion = "1" Then
                    EscribirEnLog("Lanzar SydeRa")
                    EjecutarAplicacion(sRutaAplicacion & "\" & "SydeRa" & ".exe")
                End If
            End If
        Catch ex As Exception
            EscribirEnLog("Error VgeUpdate_salir: " & ex.Message)
        End Try

        End
    End Sub

End Class
