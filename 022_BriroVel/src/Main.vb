' Stops any running VgeTPVNet and SydeRel process, then acts on the first command-line argument, a
' comma-separated list of KEY=VALUE pairs. RECUPERARBACKUP or RECUPERARBACKUPSYDEREL restores
' files from a backup folder, records the restored version in VGEUpdate.INI and restarts the
' chosen program. LIC runs the updater executable, refreshes its files and launches
' VgeUpdateNet.exe with the SERVER and RUTA values read earlier in the same list. With no argument
' it runs the updater and then restarts whichever programs exist. RutaVgeUpdate supplies the
' shared update folder to every path, and EscribirEnLog appends to a monthly log.
Imports System.IO
Imports TelviZa.Helpers
Imports System.Diagnostics.Process

Public Class Main

    <STAThread()> _
    Public Shared Sub Main(ByVal CmdArgs() As String)
        Dim lNumFicheros As Integer
        Dim sRutaOrigen As String
        Dim sRutaDestino As String

        Dim VgeTpvNetProcess As Process
        ' RutaVgeUpdate runs here, before any process is killed, so a missing VgeTpvNet.ini shows
        ' its message and ends the program with nothing else done.
        Dim ArchExe As String = (RutaVgeUpdate() & "VgeActualizarTpvNetServer.exe")
        Dim ArchExeLocal As String
        Dim ArchExeServer As String

        Dim VgeListProcess() As Process
        ' Only the first matching process is killed. Waiting for it to exit lets the copies below
        ' overwrite its files.
        VgeListProcess = Process.GetProcessesByName(("VgeTPVNet"))
        If VgeListProcess.Length > 0 Then
            VgeListProcess(0).Kill()
            VgeListProcess(0).WaitForExit()
        End If

        VgeListProcess = Process.GetProcessesByName(("SydeRel"))
        If VgeListProcess.Length > 0 Then
            VgeListProcess(0).Kill()
            VgeListProcess(0).WaitForExit()
        End If

        If CmdArgs.Length > 0 Then

            Dim i As Integer
            Dim Param() As String = Split(CmdArgs(0), ",")
            Dim vServer As String = ""
            Dim vRuta As String = ""
            Dim aParam() As String
            If UBound(Param) > -1 Then
                For i = 0 To UBound(Param)
                    ' Pairs are handled left to right in one pass, and a piece such as "A=B=C" or
                    ' "A" gives a split count other than two and is skipped.
                    aParam = Split(Param(i), "=")
                    If UBound(aParam) = 1 Then                                'Sólo tienen el formato EMPRESA=AAAA   los que nos interesan
                        Select Case aParam(0).ToUpper
                            Case "RECUPERARBACKUP", "RECUPERARBACKUPSYDEREL"
                                If aParam(1).ToUpper = "S" Then
                                    ' The backup folder is a sibling of the startup folder. For a
                                    ' StartupPath of "C:\App\Tpv", the last separator is at
                                    ' position 7, so this gives "C:\App\BackUp\Tpv\". Files are
                                    ' copied from there back into "C:\App\Tpv\".
                                    sRutaDestino = Mid(Application.StartupPath, 1, InStrRev(Application.StartupPath, Path.DirectorySeparatorChar)) & "BackUp\Tpv\"
                                    sRutaOrigen = Application.StartupPath & "\"

                                    Dim aFicheros() As String
                                    Dim sFicheros As String = ""

                                    ' When the backup folder can't be listed, this returns False
                                    ' and no file is copied, but the version update and the
                                    ' restart below still run.
                                    If ObtenerArchivosACopiar(sRutaDestino, sFicheros, lNumFicheros) Then

                                        aFicheros = Split(sFicheros, ",")

                                        For j As Integer = 0 To lNumFicheros - 1
                                            If File.Exists(sRutaDestino & aFicheros(j)) Then
                                                'Para que pueda machacar datos
                                                SetAttr(sRutaDestino & aFicheros(j), vbNormal)
                                                Call CopiarFichero(sRutaDestino & aFicheros(j), sRutaOrigen & aFicheros(j))
                                            End If
                                        Next
                                    End If
                                    Dim sIniTpv As String = RutaVgeUpdate() & "VGEUpdate.INI"


                                    If File.Exists(sIniTpv) Then
                                        Dim ConfTpv As TelviZa.Helpers.IniFileIO = New TelviZa.Helpers.IniFileIO(sIniTpv)
                                        Dim sVersion As String = ""
                                        ' The version is major.minor.build of the restored
                                        ' executable, such as 3.2.15. It is stored under the
                                        ' machine name with the key VersionTpvNet.
                                        If aParam(0).ToUpper = "RECUPERARBACKUPSYDEREL" Then
                                            sVersion = System.Diagnostics.FileVersionInfo.GetVersionInfo(sRutaOrigen & "SydeRel.exe").FileMajorPart.ToString & "." & System.Diagnostics.FileVersionInfo.GetVersionInfo(sRutaOrigen & "SydeRel.exe").FileMinorPart.ToString & "." & System.Diagnostics.FileVersionInfo.GetVersionInfo(sRutaOrigen & "SydeRel.exe").FileBuildPart.ToString
                                        Else
                                            sVersion = System.Diagnostics.FileVersionInfo.GetVersionInfo(sRutaOrigen & "VgeTpvNet.exe").FileMajorPart.ToString & "." & System.Diagnostics.FileVersionInfo.GetVersionInfo(sRutaOrigen & "VgeTpvNet.exe").FileMinorPart.ToString & "." & System.Diagnostics.FileVersionInfo.GetVersionInfo(sRutaOrigen & "VgeTpvNet.exe").FileBuildPart.ToString
                                        End If
                                        ConfTpv.WriteString(System.Environment.MachineName, "VersionTpvNet", sVersion)
                                    End If
                                    ' The value of the pair picks which restored program is
                                    ' started. RECUPERARBACKUPSYDEREL starts SydeRel.exe, and the
                                    ' other key starts VgeTpvNet.exe.
                                    If aParam(0).ToUpper = "RECUPERARBACKUPSYDEREL" Then
                                        Process.Start((Application.StartupPath & "\SydeRel.exe").Replace("\", Path.DirectorySeparatorChar))
                                    Else
                                        Process.Start((Application.StartupPath & "\VgeTpvNet.exe").Replace("\", Path.DirectorySeparatorChar))
                                    End If

                                End If
                            ' SERVER and RUTA only store their upper-cased values. They reach
                            ' VgeUpdateNet.exe only if they come before LIC in the list, otherwise
                            ' empty strings are passed.
                            Case "SERVER"
                                vServer = aParam(1).ToUpper
                            Case "RUTA"
                                vRuta = aParam(1).ToUpper
                            Case "LIC"
                                ' Only O, C and OC, in any case, are accepted. They are passed on
                                ' to the updater as "LIC=" plus the upper-cased value.
                                If aParam(1).ToUpper = "O" OrElse aParam(1).ToUpper = "C" OrElse aParam(1).ToUpper = "OC" Then
                                    If File.Exists(ArchExe) Then 'Licencia Cerrada - Abierta
                                        VgeTpvNetProcess = Start(ArchExe.Replace("\", Path.DirectorySeparatorChar), "LIC=" & aParam(1).ToUpper)
                                        VgeTpvNetProcess.WaitForExit()
                                        VgeTpvNetProcess.Close()
                                        Try
                                            ' The local target is the same file ArchExe points to,
                                            ' so the updater is refreshed from ClientUpdate\Server
                                            ' only after its own process has exited. Any copy
                                            ' failure is ignored and the launch below still
                                            ' happens.
                                            ArchExeLocal = RutaVgeUpdate() & "VgeActualizarTpvNetServer.exe"
                                            ArchExeServer = RutaVgeUpdate() & "ClientUpdate\Server\VgeActualizarTpvNetServer.exe"

                                            If File.Exists(ArchExeServer) Then
                                                Call CopiarFichero(ArchExeServer, ArchExeLocal)
                                            End If

                                            ArchExeLocal = RutaVgeUpdate() & "ICSharpCode.SharpZipLib.dll"
                                            ArchExeServer = RutaVgeUpdate() & "ClientUpdate\Server\ICSharpCode.SharpZipLib.dll"
                                            If File.Exists(ArchExeServer) Then
                                                Call CopiarFichero(ArchExeServer, ArchExeLocal)
                                            End If
                                        Catch ex As Exception

                                        End Try

                                        ' This is a single two-second pause, not a wait for exit.
                                        ' The update starts even if SydeRa is still
                                        ' running.
                                        VgeListProcess = Process.GetProcessesByName(("SydeRa"))
                                        If VgeListProcess.Length > 0 Then
                                            Threading.Thread.Sleep(2000)

                                        End If

                                        ' The logged text is built from the same pieces as the
                                        ' arguments on the next line: a fixed first field, the
                                        ' server, an empty field, then the path.
                                        EscribirEnLog("Lanzar " & RutaVgeUpdate() & "VgeUpdateNet.exe " & Chr(51) & "," & vServer & ",," & vRuta)
                                        Process.Start((RutaVgeUpdate() & "VgeUpdateNet.exe").Replace("\", Path.DirectorySeparatorChar), Chr(51) & "," & vServer & ",," & vRuta)
                                    End If
                                End If
                        End Select
                    End If

                Next
            End If
        Else
            ' Without arguments nothing is started unless the updater exists. After it exits, each
            ' program present in the startup folder is started.
            If File.Exists(ArchExe) Then 'Licencia Cerrada - Abierta
                VgeTpvNetProcess = Start(ArchExe.Replace("\", Path.DirectorySeparatorChar))
                VgeTpvNetProcess.WaitForExit()
                VgeTpvNetProcess.Close()

                If File.Exists(Application.StartupPath & "\VgeTpvNet.exe") Then
                    Process.Start((Application.StartupPath & "\VgeTpvNet.exe").Replace("\", Path.DirectorySeparatorChar))
                End If
                If File.Exists(Application.StartupPath & "\SydeRel.exe") Then
                    Process.Start((Application.StartupPath & "\SydeRel.exe").Replace("\", Path.DirectorySeparatorChar))
                End If
            End If
        End If

        End
    End Sub

    ''' <summary>
    ''' Every exception is swallowed, so a missing share or a locked log never interrupts the
    ''' caller.
    ''' </summary>
    Public Shared Sub EscribirEnLog(ByVal Texto As String)

        Try

            Dim Archivo As System.IO.Stream
            Dim Fichero As StreamWriter

            ' One file per month, named VgeAgent followed by the four-digit year and two-digit
            ' month, so entries for the same month accumulate in one file.
            Dim vNombre_Fichero As String = "\VgeAgent" & Format(Year(Now), "0000") & Format(Month(Now), "00") & ".log"
            Dim sRutaLog As String = "\\" & Environment.MachineName & "\VGE\Logs"

            If Not Directory.Exists(sRutaLog) Then
                Directory.CreateDirectory(sRutaLog)
            End If

            If Not File.Exists(sRutaLog & vNombre_Fichero) Then
                Archivo = File.Create(sRutaLog & vNombre_Fichero)
                Archivo.Close()
            End If

            ' Opened in append mode with the system default encoding. Each entry is the current
            ' date and time, four spaces, then the text.
            Fichero = New StreamWriter(sRutaLog & vNombre_Fichero, True, System.Text.Encoding.Default)

            Fichero.WriteLine(Now.ToString & "    " & Texto)
            Fichero.Close()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Re-reads VgeTpvNet.ini on each call and returns a folder path ending in a separator, to
    ''' which callers append file names directly.
    ''' </summary>
    Public Shared Function RutaVgeUpdate() As String
        Dim Server As String = Nothing
        Dim strRuta As String = Application.StartupPath + "\VGETpvNet.ini"

        Dim ConfTpv As IniFileIO = Nothing
        Dim UsoLocal As Boolean = False

        If File.Exists(strRuta) Then
            ConfTpv = New TelviZa.Helpers.IniFileIO(strRuta)
            ' A missing Servidor key gives "(LOCAL)", which the test below treats as this machine.
            Server = ConfTpv.GetString("UltimaEmpresa", "Servidor", "(LOCAL)")

            If ConfTpv.GetString("UltimaEmpresa", "SQLCOMPACT", "N") = "S" Then UsoLocal = True
            If ConfTpv.GetString("Cloud", "Activo", "N") = "S" Then UsoLocal = True
            If ConfTpv.GetString("SydeRel", "Activo", "N") = "S" Then UsoLocal = True
        Else
            MsgBox("No existe archivo VgeTpvNet.ini")
            End
        End If

        Dim RutaUpdate As String

        ' The default "(LOCAL)", or any name containing LOCAL in any case, uses this machine. So
        ' do the SQL Compact, Cloud and SydeRel modes.
        If InStr(Server.ToUpper, "LOCAL") > 0 OrElse UsoLocal Then
            RutaUpdate = Environment.MachineName
        ElseIf InStr(Server, "\") > 0 Then
            ' A named instance keeps only the host part. "SRV01\SQLEXPRESS" has its backslash at
            ' position 6, giving "SRV01" and the path "\\SRV01\VGE\".
            RutaUpdate = Mid(Server, 1, InStr(Server, "\") - 1)
        Else
            RutaUpdate = Server
        End If

        ' Only the flag-driven local modes fall back when the share is absent. For "C:\App\Tpv"
        ' the result is "C:\App\Server\". A server name containing LOCAL without a flag still
        ' returns the share path.
        If UsoLocal AndAlso Not Directory.Exists("\\" & RutaUpdate & "\VGE\") Then
            Return Mid(Application.StartupPath, 1, InStrRev(Application.StartupPath, Path.DirectorySeparatorChar)) & "Server\"
        Else
            Return "\\" & RutaUpdate & "\VGE\"
        End If

    End Function

    ''' <summary>
    ''' Builds a comma-joined list of the names of the files to restore and counts them. The count
    ''' is what limits the caller's loop over the split list.
    ''' </summary>
    Private Shared Function ObtenerArchivosACopiar(ByVal sRuta As String, ByRef sFicheros As String, ByRef lNumFicheros As Long) As Boolean
        Dim i As Integer
        Dim bCorrecto As Boolean = False

        Try
            Dim sTemp As String
            sFicheros = ""
            lNumFicheros = 0

            ' Only the top level of the folder is listed. If the folder is missing, the exception
            ' leaves the result False.
            Dim sFilesFolder() As String = Directory.GetFiles(sRuta)

            For i = 0 To sFilesFolder.Length - 1
                If File.GetAttributes(sFilesFolder(i)) <> FileAttributes.Directory Then
                    sTemp = Mid(sFilesFolder(i), InStrRev(sFilesFolder(i), Path.DirectorySeparatorChar) + 1)
                    ' Data, log, backup, configuration, batch and text files are skipped, along
                    ' with BriroVel.exe. For a.exe, b.dll and x.ini, the list is "a.exe,b.dll"
                    ' with a count of 2.
                    If Right(sTemp.ToUpper, 4) <> ".MDF" AndAlso Right(sTemp.ToUpper, 4) <> ".LDF" _
                    AndAlso Right(sTemp.ToUpper, 4) <> ".LOG" AndAlso Right(sTemp.ToUpper, 4) <> ".BAK" _
                    AndAlso Right(sTemp.ToUpper, 4) <> ".INI" AndAlso Right(sTemp.ToUpper, 4) <> ".BAT" _
                    AndAlso Right(sTemp.ToUpper, 4) <> ".TXT" AndAlso sTemp.ToUpper <> "BRIROVEL.EXE" Then
                        lNumFicheros = lNumFicheros + 1
                        sFicheros = sFicheros & (IIf(sFicheros = "", "", ",") & sTemp)
                    End If
                End If
            Next

            bCorrecto = True

        Catch ex As Exception

        End Try

        ObtenerArchivosACopiar = bCorrecto
    End Function

    ''' <summary>
    ''' Returns True only when the copy finishes. Any exception gives False, and none of the callers
    ''' here check the result.
    ''' </summary>
    Private Shared Function CopiarFichero(ByVal sRutaOrigen As String, ByVal sRutaDestino As String) As Boolean
        Dim bError As Boolean = False

        Try
            'Para que pueda machacar datos
            If File.Exists(sRutaDestino) Then
                ' Read-only is cleared whatever other attributes are set; the others are kept.
                If (File.GetAttributes(sRutaDestino) And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
                    File.SetAttributes(sRutaDestino, File.GetAttributes(sRutaDestino) And Not FileAttributes.ReadOnly)
                End If
            End If

            ' Overwrite is allowed, which is why the read-only flag on the destination is cleared
            ' first.
            File.Copy(sRutaOrigen, sRutaDestino, True)
            bError = True
        Catch ex As Exception

        End Try
        CopiarFichero = bError
    End Function
End Class
