Imports System.ServiceProcess

''' <summary>
''' Shared steps of the post-update run; progress and icons go to the default instance of
''' frmPostUpdate, so they need that form loaded.
''' </summary>
Public Class Aplicacion
    Public Const ICO_CONEXION As Integer = 0
    Public Const ICO_COPIA As Integer = 1
    Public Const ICO_CLIENTE As Integer = 2
    Public Const NOM_APLICACIO_VG As String = "ZALDANIX"
    Public Shared strDirectorioWindows As String
    Public Shared gsFicheroini As String = ""


    ''' <summary>
    ''' lIcono indexes the form's ImageList, so only 0, 1 and 2 (the ICO_ constants) are valid.
    ''' </summary>
    Public Shared Sub ActualizarIconoProceso(Optional ByVal lIcono As Integer = Aplicacion.ICO_CONEXION)
        frmPostUpdate.Pi.Image = frmPostUpdate.ImageList.Images(lIcono)
    End Sub

    'iAccion = 0 Establece el valor máximo de la barra de progreso
    'iAccion = 1 Refresca el valor de la barra de progreso
    'iAccion = 2 Finaliza el proceso y reesteblece los valores iniciales de la br de progreso
    Public Shared Function BarraProceso(Optional ByVal iAccion As Integer = 0, Optional ByVal sMensaje As String = "", Optional ByVal lValue As Long = 0) As Boolean
        ' 0 = Establece el valor máximo de la barra de progreso(lValue es el valor a asignar)
        ' 1 = Refresca el valor de la barra de progreso
        ' 2 = Finaliza el proceso y reesteblece los valores iniciales de la br de progreso
        Dim bAccion As Boolean = False
        ' Errors are swallowed, so a progress update never stops the update. The function always
        ' returns False.
        Try
            With frmPostUpdate
                .lbMensaje.Text = sMensaje

                Select Case iAccion
                    Case 0
                        ' Setting the maximum also hides the bar until the first refresh with
                        ' iAccion = 1.
                        .PB.Maximum = CInt(lValue)
                        .PB.Visible = False
                    Case 1
                        ' A value outside 0..Maximum throws and is swallowed, but the label text
                        ' set above still shows.
                        .PB.Value = CInt(lValue)
                        If False = .PB.Visible Then .PB.Visible = True
                    Case 2
                        .PB.Value = 0
                        .PB.Visible = False
                End Select

                ' The work runs on the UI thread with no message loop in between, so the form is
                ' repainted here by hand.
                .Refresh()
            End With
        Catch ex As Exception
        End Try
        Return bAccion
    End Function

    ''' <summary>
    ''' Returns True only when VGEUPDATENET.EXE exists and its copy to Backup succeeds. Otherwise it
    ''' returns False, and the caller then skips installing the new updater.
    ''' </summary>
    Public Shared Function RealizarCopiaDeSeguridad() As Boolean
        Try
            Dim sRutaOrigen As String = "\\" & Environment.MachineName & "\GARSADEX\"
            Dim sRutaDestino As String = "\\" & Environment.MachineName & "\GARSADEX\Backup\"
            Dim sRutaFicherosActualizacion As String = "\\" & Environment.MachineName & "\GARSADEX\ClientUpdate\Server\"

            Dim sMensaje As String = "Saving backup..."

            If Not System.IO.Directory.Exists(sRutaDestino) Then System.IO.Directory.CreateDirectory(sRutaDestino)

            BarraProceso(0, sMensaje, 1)


            If IO.File.Exists(sRutaOrigen & "VGEUPDATENET.EXE") Then
                ActualizarIconoProceso(Aplicacion.ICO_COPIA)

                ' File.Copy carries the source attributes over, so clearing them here keeps the
                ' backup from being read-only.
                SetAttr(sRutaOrigen & "VGEUPDATENET.EXE", FileAttribute.Normal)
                RealizarCopiaDeSeguridad = CopiarFichero(sRutaOrigen & "VGEUPDATENET.EXE", sRutaDestino & "VGEUPDATENET.EXE")
                BarraProceso(1, sMensaje, 1)
            End If
        Catch ex As Exception
            EscribirEnLog("Error  RealizarCopiaDeSeguridad: " & ex.Message)
        End Try
    End Function

    Private Shared Function CopiarFichero(ByVal sRutaOrigen As String, ByVal sRutaDestino As String) As Boolean
        CopiarFichero = False
        Try
            If IO.File.Exists(sRutaDestino) Then
                ' File.Copy cannot overwrite a read-only target, so the read-only flag is dropped
                ' first, whatever other flags are set; those are kept.
                If (IO.File.GetAttributes(sRutaDestino) And IO.FileAttributes.ReadOnly) = IO.FileAttributes.ReadOnly Then IO.File.SetAttributes(sRutaDestino, IO.File.GetAttributes(sRutaDestino) And Not IO.FileAttributes.ReadOnly)
            End If

            IO.File.Copy(sRutaOrigen, sRutaDestino, True)
            CopiarFichero = True
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when the new updater exists under ClientUpdate\Server and is copied over
    ''' the old one.
    ''' </summary>
    Public Shared Function ActualizarFicheros() As Boolean
        Dim sRutaOrigen As String = "\\" & Environment.MachineName & "\GARSADEX\GarsadexUpdateNet.exe"
        Dim sRutaFicherosActualizacion As String = "\\" & Environment.MachineName & "\GARSADEX\ClientUpdate\Server\GarsadexUpdateNet.exe"
        Dim sMensaje As String = "Updating..."

        Try
            BarraProceso(0, sMensaje, 1)

            If System.IO.File.Exists(sRutaFicherosActualizacion) Then
                ' A running updater keeps its exe locked, so every instance is stopped before the
                ' overwrite.
                MatarProceso("GarsadexUpdateNet")
                ActualizarFicheros = CopiarFichero(sRutaFicherosActualizacion, sRutaOrigen)

                BarraProceso(1, sMensaje, 1)
            End If
        Catch ex As Exception
            EscribirEnLog("Error ActualizarFicheros " & ex.Message & " -> Desde GarsadexPostUpdate")
        End Try
    End Function

    Private Shared Function MatarProceso(ByVal sTipoAplicacion As String) As Boolean
        Dim garsadexProcesos() As Process
        Try
            garsadexProcesos = Process.GetProcessesByName(sTipoAplicacion)
            ' The process list is read again after each kill, so the loop ends only when no
            ' process of that name remains or Kill throws.
            Do While garsadexProcesos.Length > 0
                garsadexProcesos(0).Kill()
                garsadexProcesos(0).WaitForExit()
                garsadexProcesos = Process.GetProcessesByName(sTipoAplicacion)
            Loop
        Catch ex As Exception
        End Try
    End Function

    Public Shared Sub ObtenerZaldaNixIni()
        Try
            Dim sDirectorioBin As String

            'Quitamos la ultima barra del Path si la tuviese
            If Right(Application.StartupPath, 1) = "\" Then
                ' Drops a trailing backslash, as in "C:\", so that appending "\ZALDANIX.INI"
                ' gives a single separator.
                sDirectorioBin = Left(Application.StartupPath, Len(Application.StartupPath) - 1)
            Else
                sDirectorioBin = Application.StartupPath
            End If

            'Debug
            If UCase(Left(Application.StartupPath, Len("\\fileserver.example\Share\Apps\Data\"))) = UCase("\\fileserver.example\Share\Apps\Data\") Then
                gsFicheroini = Replace("c:\garsadex\server\ZALDANIX.INI", "\\", "\")
            Else
                gsFicheroini = sDirectorioBin & "\ZALDANIX.INI"
            End If


            'Si no existe el Fichero ZALDANIX.INI se copia el del directorio de Windows
            If Not IO.File.Exists(gsFicheroini) Then
                strDirectorioWindows = Environment.GetEnvironmentVariable("SystemRoot").ToString
                If IO.File.Exists(Replace(strDirectorioWindows.ToUpper & "\ZALDANIX.INI", "\\", "\")) Then IO.File.Copy(Replace(strDirectorioWindows.ToUpper & "\ZALDANIX.INI", "\\", "\"), gsFicheroini, True)
            End If
        Catch ex As Exception
            gsFicheroini = Replace(Application.StartupPath & "\ZALDANIX.INI", "\\", "\")
        End Try
    End Sub

    Public Shared Sub UpgradarBasesDeDatos()
        ' The parent of the startup folder is checked, e.g. "C:\Garsadex\Server" gives
        ' "C:\Garsadex\". The upgrade is skipped only when both files exist.
        If IO.File.Exists(Mid(Application.StartupPath, 1, InStrRev(Application.StartupPath, "\")) & "Tpv\Syderel.exe") _
            AndAlso IO.File.Exists(Mid(Application.StartupPath, 1, InStrRev(Application.StartupPath, "\")) & "Server\Data\Syderel.sdf") Then Exit Sub

        Dim sParametro As String = Leer_Ini("Tareas programadas", "ActualizacionBasesDeDatos", gsFicheroini)
        If sParametro.Length > 0 Then
            EscribirEnLog("Lanzando GarsadexUpgrade: " & Application.StartupPath & "\GARSADEXUpgrade.exe " & sParametro)
            ' Process.Start does not wait, so the upgrade runs while the services are being
            ' started.
            Process.Start(Application.StartupPath & "\GARSADEXUpgrade.exe", sParametro)
        Else
            EscribirEnLog("NO se puede lanzar GarsadexUpgrade ya que no está cumplimentada la entrada ActualizacionBasesDeDatos en el Server.ini")
        End If
    End Sub

    Public Shared Function Leer_Ini(ByVal Seccion As String, ByVal Clave As String, ByVal FicheroINI As String, Optional ByVal Defecto As String = "") As String
        ' Rutina que devuelve el valor de una clave
        ' Entrada: Nombre de la Sección, Nombre de la Clave
        Dim sTmp As String = ""
        Dim IniObj As Helpers.IniFileIO

        IniObj = New Helpers.IniFileIO(FicheroINI)
        sTmp = IniObj.GetString(Seccion, Clave, Defecto)
        Leer_Ini = sTmp
    End Function

    'Si el servicio existe lo inicia si está parado. Devuelve false si no existe el servicio
    Public Shared Function IniciarServicio(ByVal sServicio As String) As Boolean
        Dim i As Integer
        Dim garsadexServicios As ServiceController() = ServiceController.GetServices()
        Dim garsadexService As ServiceController = Nothing

        IniciarServicio = False
        For i = 0 To garsadexServicios.Length - 1
            ' Matches on ServiceName, not on the display name, ignoring case.
            If garsadexServicios(i).ServiceName.ToUpper = sServicio.ToUpper Then
                garsadexService = garsadexServicios(i)
                Exit For
            End If
        Next

        If Not garsadexService Is Nothing Then
            garsadexService.Refresh()

            ' Only Stopped triggers a start. Any other state, including pending or paused, counts
            ' as success. Start() does not wait for Running.
            If garsadexService.Status = ServiceProcess.ServiceControllerStatus.Stopped Then 'Si está parado lo iniciamos
                Try
                    EscribirEnLog("Iniciando servicio " & sServicio & " -> Desde GarsadexPostUpdate")

                    garsadexService.Start()
                    garsadexService.Refresh()
                    IniciarServicio = True
                Catch ex As Exception
                End Try
            Else
                IniciarServicio = True
            End If
        End If

        For i = 0 To garsadexServicios.Length - 1
            garsadexServicios(i).Dispose()
        Next
    End Function

    Public Shared Sub EscribirEnLog(ByVal Texto As String)
        Dim oFile As IO.FileStream
        Dim fwriter As IO.StreamWriter
        ' One log file per month, named GarsadexAgentYYYYMM.log and written in code page 850.
        Dim sNombreDiario As String = "\GarsadexAgent" & Format(Year(Now), "0000") & Format(Month(Now), "00") & ".log"
        Dim sDirectorio As String = "\\" & Environment.MachineName & "\GARSADEX\Logs"

        Try
            If Not System.IO.Directory.Exists(sDirectorio) Then System.IO.Directory.CreateDirectory(sDirectorio)

            If Not IO.File.Exists(sDirectorio & sNombreDiario) Then
                oFile = IO.File.Create(sDirectorio & sNombreDiario)
                oFile.Close()
            End If
            ' Abre un StreamWriter que permite la escritura de texto
            fwriter = New System.IO.StreamWriter(sDirectorio & sNombreDiario, True, System.Text.Encoding.GetEncoding(850))

            ' Escribe el texto
            fwriter.WriteLine(Texto)
            fwriter.Close()
        Catch ex As Exception

        End Try
    End Sub
End Class
