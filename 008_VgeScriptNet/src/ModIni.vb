' Runs a post-install sequence on a splash form and provides the INI, WMI, registry, shell and
' Windows service helpers it calls. Main reads the install folder, an optional SQL instance name
' and a language code. It passes each step as a lambda to EjecutarPaso, which reveals one label
' and then shows either its OK or its FAILED picture. Steps run one after another on the UI
' thread, so the Application.DoEvents calls are what let the form repaint between them. The
' firewall and share helpers catch their own exceptions, so those steps report OK even when a
' netsh or NET SHARE command fails.
Option Strict Off
Option Explicit On

Imports System
Imports System.Management
Imports System.Text


Module ModIni
    
    Private Const POSICIONGIF As Long = 440
    ''' <summary>
    ''' The ANSI entry point is used, so the StringBuilder receives the value converted from the
    ''' ANSI code page.
    ''' </summary>
    Private Declare Function GetPrivateProfileString Lib "kernel32.dll" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    
    Private Declare Function WritePrivateProfileString Lib "kernel32.dll" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
    
    
    ''' <summary>
    ''' This is the same Win32 entry point as WritePrivateProfileString, declared with Integer
    ''' parameters so that 0 can be passed as a null pointer for section, key and value.
    ''' </summary>
    Private Declare Function FlushPrivateProfileString Lib "kernel32.dll" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As Integer, ByVal lpKeyName As Integer, ByVal lpString As Integer, ByVal lpFileName As String) As Integer
    
    Public Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer
    
    
    ''' <summary>
    ''' This returns True without doing anything else, so in compact mode the third splash line
    ''' always shows OK.
    ''' </summary>
    Private Function AbrirConexionCompact() As Boolean
        Dim bAuto As Boolean = True


        Return bAuto

    End Function
    
    Private Sub Flush(ByVal strFilename As String)
        ' Passing null for section, key and value makes Windows flush its cached copy of the named
        ' INI file to disk instead of writing an entry.
        FlushPrivateProfileString(0, 0, 0, strFilename)
    End Sub
    
    Public Sub WriteString(ByVal Section As String, ByVal Key As String, ByVal Value As String, ByVal strFilename As String)
        WritePrivateProfileString(Section, Key, Value, strFilename)
        ' The flush comes after the write so the new value is on disk before the caller goes on,
        ' for example before another process reads the file.
        Flush(strFilename)
    End Sub
    
    Public Function GetString(ByVal Section As String, ByVal Key As String, ByVal Defecto As String, ByVal strFilename As String) As String
        Dim RetVal As Integer
        ' The 64K capacity is the largest value this call can return; a longer value would be cut
        ' short by the API.
        Dim S As StringBuilder = New StringBuilder(65536)
        Try


            ' The return value counts the characters copied, not counting the terminator. For a
            ' missing key Windows copies Defecto, so the result is the default either way.
            RetVal = GetPrivateProfileString(Section, Key, Defecto, S, S.Capacity, strFilename)
            
            If RetVal > 0 Then

                ' Left trims the text to the reported length, e.g. RetVal 3 for "abc" gives
                ' exactly "abc".
                GetString = Left(S.ToString, RetVal)

            Else

                ' A count of 0 means the key exists but is empty, or the default is empty; both
                ' give back Defecto.
                GetString = Defecto

            End If
        Catch
            GetString = Defecto
        End Try
    End Function
    
    
    Public Function GetOSArchitecture() As String
        ' "32-bit" is the result when no instance exposes an OSArchitecture property.
        Dim pathOS As String = "32-bit"
        Using mc As New ManagementClass("Win32_OperatingSystem")
            Try
                For Each mo As ManagementObject In mc.GetInstances
                    For Each pd As PropertyData In mo.Properties
                        If pd.Name = "OSArchitecture" Then
                            pathOS = pd.Value.ToString
                            ' Exit For leaves only the property loop; any further WMI instances
                            ' are still scanned, and the last match wins.
                            Exit For
                        End If
                    Next
                Next
            Catch ex As Exception
                ' A WMI failure returns an empty string, not the 32-bit default, so callers can
                ' tell the two cases apart.
                pathOS = String.Empty
            End Try
        End Using
        Return pathOS
    End Function
    
    Private Sub FireWallSoftwareExcepciones(ByVal sInstalldir As String)
        Try
            Dim sQuery As String

            ' The folder is placed inside double quotes on each command line, so a folder
            ' containing a quote is rejected and no rule is added.
            If InStr(sInstalldir, """") > 0 Then Exit Sub

            ' Each executable gets two commands: an advfirewall rule and the older "netsh
            ' firewall" syntax. Exit codes are not checked, so whichever syntax the system accepts
            ' takes effect.
            sQuery = "netsh advfirewall firewall add rule name=""TelviZa Update"" dir=in action=allow program=""" & _
                sInstalldir & "\Server\VgeUpdateNet.exe"" description=""TelviZa Update NET"" enable=yes"
            ' With Wait True each netsh call blocks for up to 45 seconds before the next command
            ' starts.
            Interaction.Shell(sQuery, AppWinStyle.NormalFocus, True, 45000)

            sQuery = "netsh firewall add allowedprogram """ & _
                sInstalldir & "\Server\VgeUpdateNet.exe"" ""TelviZa Update"""
            Interaction.Shell(sQuery, AppWinStyle.Hide, True, 45000)

            sQuery = "netsh advfirewall firewall add rule name=""TelviZa TpvNetServer Update"" dir=in action=allow program=""" & _
                  sInstalldir & "\Server\VgeActualizarTpvNetServer.exe"" description=""TelviZa TpvNetServer Update"" enable=yes"
            Interaction.Shell(sQuery, AppWinStyle.Hide, True, 45000)

            sQuery = "netsh firewall add allowedprogram """ & _
                sInstalldir & "\Server\VgeActualizarTpvNetServer.exe"" ""TelviZa TpvNetServer Update"""
            Interaction.Shell(sQuery, AppWinStyle.Hide, True, 45000)


        Catch ex As Exception

        End Try
    End Sub
    
    Private Sub FirewallPuertosSQL(ByVal sInstancia As String)
        Try
            Dim sQuery As String, sClave As String, sPuerto As String

            ' The first registry value maps the instance name to the instance folder name used
            ' under the SQL Server key.
            sClave = "HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Microsoft SQL Server\Instance Names\SQL\" & sInstancia

            ' If the value is missing, the read throws, and the outer Catch skips every port rule.
            sQuery = LeerRegistro(sClave)

            If Len(sQuery) > 0 Then

                sClave = "HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Microsoft SQL Server\" & _
                         sQuery & "\MSSQLSERVER\SuperSocketNetLib\Tcp\IPAll\TcpDynamicPorts"

                sPuerto = LeerRegistro(sClave)

                ' The TCP rule is added only when a dynamic port is recorded and is numeric, e.g.
                ' "49172". A static-port setup leaves this value empty, and no TCP rule is made.
                If IsNumeric(sPuerto) Then

                    sQuery = "netsh firewall set portopening protocol = TCP port = " & sPuerto & _
                             " name = SQLPort mode = ENABLE scope = SUBNET profile = CURRENT "

                    Interaction.Shell(sQuery, AppWinStyle.Hide, True, 45000)

                End If

                ' UDP 1434 is opened whenever the instance was found in the registry, whether or
                ' not a TCP port was.
                sQuery = "netsh firewall set portopening protocol = UDP port = 1434 name = SQLBROWSERPort " & _
                         "mode = ENABLE scope = SUBNET profile = CURRENT"

                Interaction.Shell(sQuery, AppWinStyle.Hide, True, 45000)

            End If

        Catch ex As Exception

        End Try

    End Sub
    
    
    Private Function LeerRegistro(ByVal sClave As String) As String
        
        Dim objX As Object
        
        ' The Wscript.Shell COM object is called late-bound, which relies on Option Strict Off.
        ' RegRead raises an error when the value does not exist, and the callers' Try blocks
        ' absorb it.
        objX = CreateObject("Wscript.Shell")
        
        LeerRegistro = objX.RegRead(sClave)
        
    End Function
    
    
    ''' <summary>
    ''' Lookup keys are matched without regard to case; an unknown key comes back unchanged.
    ''' </summary>
    Private Function Traducir(ByVal sCadena As String, ByVal sIdioma As String) As String
        Traducir = sCadena
        Try
            Select Case UCase(sCadena)
                Case UCase("LbInf")
                    ' Only "EN" selects English; any other code, including the default "ES", gives
                    ' Spanish. For example, Traducir("lbinfo5", "EN") returns "Starting services
                    ' ...".
                    Traducir = IIf(sIdioma = "EN", "They are configuring the application for optimal performance, please wait ...", "Se está configurando la aplicación para un óptimo funcionamiento, espere por favor ...")
                Case UCase("SplashSydeRel")
                    Traducir = IIf(sIdioma = "EN", "Configuring SydeRel", "Configurando SydeRel")
                Case UCase("SplashTelviZa")
                    Traducir = IIf(sIdioma = "EN", "Configuring TelviZa", "Configurando TelviZa")
                Case UCase("LbInfo0")
                    Traducir = IIf(sIdioma = "EN", "Searching for instances installed ...", "Buscando instancias instaladas ...")
                Case UCase("LbInfo1SydeRel")
                    Traducir = IIf(sIdioma = "EN", "Installing SQL Server Compact", "Instalación SQL Server Compact")
                Case UCase("LbInfo1TelviZa")
                    Traducir = IIf(sIdioma = "EN", "Installing SQL Server ", "Instalación SQL Server ")
                Case UCase("LbInfo2")
                    Traducir = IIf(sIdioma = "EN", "Configuring SQL Server Compact", "Configurando SQL Server Compact")
                Case UCase("LbInfo3")
                    Traducir = IIf(sIdioma = "EN", "Registering 'VgeSql2005.DLL' ...", "Registrando 'VgeSql2005.DLL' ...")
                Case UCase("LbInfo4")
                    Traducir = IIf(sIdioma = "EN", "Safety network (intranet, shared resource, firewall)...", "Seguridad de red (intranet, recurso compartido, firewall) ...")
                Case UCase("LbInfo5")
                    Traducir = IIf(sIdioma = "EN", "Starting services ...", "Iniciando servicios ...")
                Case Else
                    Traducir = sCadena
            End Select
        Catch ex As Exception
            Traducir = sCadena
        End Try

    End Function
    
    Private Sub EstablecerRecursoCompartido(ByVal sRuta As String, ByVal sRecurso As String)
        Try
            Dim sQuery As String
            ' The path is quoted on the command line but the share name is not, so a quote in
            ' either, or a space in the share name, stops the routine.
            If InStr(sRuta, """") > 0 Or InStr(sRecurso, """") > 0 Or InStr(sRecurso, " ") > 0 Then Exit Sub
            ' The same share is requested with several grantee names: two group names, the current
            ' user, and finally no grant at all. Exit codes are ignored, and each command waits at
            ' most 4.5 seconds.
            sQuery = "NET SHARE " & sRecurso & "=""" & sRuta & """ /GRANT:All,FULL"
            Interaction.Shell(sQuery, AppWinStyle.Hide, True, 4500)
            sQuery = "NET SHARE " & sRecurso & "=""" & sRuta & """ /GRANT:Todos,FULL"
            Interaction.Shell(sQuery, AppWinStyle.Hide, True, 4500)
            sQuery = "NET SHARE " & sRecurso & "=""" & sRuta & """ /GRANT:" & Environment.UserName & ",FULL"
            Interaction.Shell(sQuery, AppWinStyle.Hide, True, 4500)
            sQuery = "NET SHARE " & sRecurso & "=""" & sRuta & """ /GRANT:EveryOne,FULL"
            Interaction.Shell(sQuery, AppWinStyle.Hide, True, 4500)
            sQuery = "NET SHARE " & sRecurso & "=""" & sRuta & """"
            Interaction.Shell(sQuery, AppWinStyle.Hide, True, 4500)
        Catch ex As Exception

        End Try



    End Sub
    
    ''' <summary>
    ''' The service name is matched without regard to case. The result is False only when the
    ''' service is not found or Stop throws.
    ''' </summary>
    Public Function DetenerServicio(ByVal sServicio As String) As Boolean

        Dim bDeteneServicio As Boolean = False, i As Integer
        Dim sc As System.ServiceProcess.ServiceController = Nothing

        ' Obtenemos lista de servicios 
        Dim scList() As System.ServiceProcess.ServiceController
        scList = System.ServiceProcess.ServiceController.GetServices

        For i = 0 To scList.Length - 1
            If scList(i).ServiceName.ToUpper = sServicio.ToUpper Then
                sc = scList(i)
                Exit For
            End If
        Next

        If Not sc Is Nothing Then
            sc.Refresh()

            If sc.Status = System.ServiceProcess.ServiceControllerStatus.Running Then

                Try
                    ' Stop only requests the stop and does not wait for the Stopped state, so True
                    ' means the request was accepted.
                    sc.Stop()
                    sc.Refresh()

                    bDeteneServicio = True
                Catch ex As Exception

                End Try

            Else

                ' A service that is already stopped, or is in any non-running state, counts as
                ' success.
                bDeteneServicio = True

            End If

        End If

        ' Every controller returned by GetServices is disposed, including the one used above, so
        ' none can be used after this loop.
        For i = 0 To scList.Length - 1
            scList(i).Dispose()
        Next

        Return bDeteneServicio

    End Function

    ''' <summary>
    ''' This mirrors DetenerServicio. Start is called only from Stopped, and states such as
    ''' StartPending or Paused are reported as success without any action.
    ''' </summary>
    Public Function IniciarServicio(ByVal sServicio As String) As Boolean

        Dim bIniciaServicio As Boolean = False, i As Integer
        Dim sc As System.ServiceProcess.ServiceController = Nothing

        ' Obtenemos lista de servicios 
        Dim scList() As System.ServiceProcess.ServiceController
        scList = System.ServiceProcess.ServiceController.GetServices

        For i = 0 To scList.Length - 1
            If scList(i).ServiceName.ToUpper = sServicio.ToUpper Then
                sc = scList(i)
                Exit For
            End If

        Next

        If Not sc Is Nothing Then
            sc.Refresh()

            If sc.Status = System.ServiceProcess.ServiceControllerStatus.Stopped Then

                Try
                    sc.Start()
                    sc.Refresh()

                    bIniciaServicio = True
                Catch ex As Exception

                End Try

            Else

                bIniciaServicio = True

            End If

        End If

        For i = 0 To scList.Length - 1
            scList(i).Dispose()
        Next

        Return bIniciaServicio

    End Function
    
    
    Private Function InstanciaInstalada(ByVal sNombrePC As String, ByVal sInstancia As String) As Boolean
        Try
            ' Obtener el enumerador
            Dim instance As System.Data.Sql.SqlDataSourceEnumerator = System.Data.Sql.SqlDataSourceEnumerator.Instance

            ' The table is new and empty, so the following If always holds and the network
            ' enumeration always runs.
            Dim dtSQLServ As New DataTable

            If dtSQLServ.Rows.Count = 0 Then
                ' GetDataSources asks the network for visible SQL Server instances and can take
                ' several seconds.
                dtSQLServ = instance.GetDataSources()

                Dim sql_Instances As New List(Of String)

                For Each Sqlrow As DataRow In dtSQLServ.Rows()
                    If String.IsNullOrEmpty(Sqlrow("InstanceName").ToString) Then
                        sql_Instances.Add(Sqlrow("ServerName").ToString)
                    Else
                        sql_Instances.Add(Sqlrow("ServerName") & "\\" & Sqlrow("InstanceName"))
                    End If

                    ' A match needs both the server name and the instance name to agree, without
                    ' regard to case. A default instance has an empty InstanceName, so it matches
                    ' only an empty sInstancia.
                    If UCase(Sqlrow("ServerName").ToString) = UCase(sNombrePC) And UCase(Sqlrow("InstanceName").ToString) = UCase(sInstancia) Then
                        InstanciaInstalada = True
                        Exit Function

                    End If
                Next

            End If

        Catch ex As Exception
            ' When no row matches, the function ends without assigning a value and returns the
            ' default False.
            InstanciaInstalada = False
        End Try

    End Function

    ''' <summary>
    ''' Post-install driver: VgeScriptNet.exe <carpeta de instalación> [<instancia SQL>] [ES|EN]. Without an
    ''' instance the install is SQL Server Compact (SydeRel). Each line of vgeSplash is shown, its step
    ''' run, and the line marked OK or FAILED.
    ''' </summary>
    Public Sub Main(ByVal CmdArgs() As String)
        Dim sInstalldir As String = If(CmdArgs.Length > 0, CmdArgs(0), Application.StartupPath)
        Dim sInstancia As String = If(CmdArgs.Length > 1, CmdArgs(1), "")
        Dim sIdioma As String = If(CmdArgs.Length > 2, UCase(CmdArgs(2)), "ES")
        ' An empty or missing second argument selects compact mode.
        Dim bCompact As Boolean = (sInstancia = "")
        Dim bInstalada As Boolean

        Application.EnableVisualStyles()
        With My.Forms.vgeSplash
            vgeSplash.Caption(Traducir(IIf(bCompact, "SplashSydeRel", "SplashTelviZa"), sIdioma))
            .lbinf.Text = Traducir("LbInf", sIdioma)
            .Show()
            Application.DoEvents()

            ' In compact mode the lambda short-circuits and the network search is skipped. The
            ' result is kept because the next line reports it again.
            bInstalada = EjecutarPaso(.lbinfo0, .pbOK0, .pbFAILED0, Traducir("LbInfo0", sIdioma), Function() bCompact OrElse InstanciaInstalada(Environment.MachineName, sInstancia))
            ' This line runs no work of its own; it shows OK or FAILED according to the previous
            ' step's result.
            EjecutarPaso(.lbinfo1, .pbOK1, .pbFAILED1, Traducir(IIf(bCompact, "LbInfo1SydeRel", "LbInfo1TelviZa"), sIdioma), Function() bInstalada)
            If bCompact Then
                EjecutarPaso(.lbinfo2, .pbOK2, .pbFAILED2, Traducir("LbInfo2", sIdioma), Function() AbrirConexionCompact())
            Else
                ' The non-compact branch keeps the label's current text instead of a translated
                ' string.
                EjecutarPaso(.lbinfo2, .pbOK2, .pbFAILED2, .lbinfo2.Text, Function()
                                                                               FirewallPuertosSQL(sInstancia)
                                                                               Return True
                                                                           End Function)
            End If
            ' With Wait True, Shell returns 0 when regsvr32 ends within 45 seconds. The line is
            ' marked OK by that timing, whatever its exit code.
            EjecutarPaso(.lbinfo3, .pbOK3, .pbFAILED3, Traducir("LbInfo3", sIdioma), Function() Interaction.Shell("regsvr32 /s """ & sInstalldir & "\VgeSql2005.DLL""", AppWinStyle.Hide, True, 45000) = 0)
            EjecutarPaso(.lbinfo4, .pbOK4, .pbFAILED4, Traducir("LbInfo4", sIdioma), Function()
                                                                                          EstablecerRecursoCompartido(sInstalldir, "VGE")
                                                                                          FireWallSoftwareExcepciones(sInstalldir)
                                                                                          Return True
                                                                                      End Function)
            ' And, not AndAlso, is used, so the second service is started even if the first one
            ' fails.
            EjecutarPaso(.lbinfo5, .pbOK5, .pbFAILED5, Traducir("LbInfo5", sIdioma), Function() IniciarServicio("VGEAGENTNET") And IniciarServicio("QUAVOLIN"))

            ' The pause keeps the final OK/FAILED marks on screen before the splash closes.
            Threading.Thread.Sleep(2000)
            .Close()
        End With
    End Sub

    ''' <summary>
    ''' Shows the line, runs the step and marks the line; an exception marks it FAILED.
    ''' </summary>
    Private Function EjecutarPaso(ByVal lbInfo As Label, ByVal pbOK As PictureBox, ByVal pbFAILED As PictureBox, ByVal sTexto As String, ByVal Paso As Func(Of Boolean)) As Boolean
        ' A step that throws is treated as a False result rather than ending Main.
        Dim bOk As Boolean = False
        lbInfo.Text = sTexto
        lbInfo.Visible = True
        ' DoEvents lets the label paint before the step blocks the UI thread.
        Application.DoEvents()
        Try
            bOk = Paso()
        Catch ex As Exception
            bOk = False
        End Try
        ' Exactly one of the two pictures is visible after each step.
        pbOK.Visible = bOk
        pbFAILED.Visible = Not bOk
        Application.DoEvents()
        Return bOk
    End Function

End Module
