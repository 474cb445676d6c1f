' On load, the form kills a running GarsadexTPVNet process, starts a marquee progress bar and ends
' the program when IniciarProceso returns True. RutaGarsadexUpdate is called separately: it reads
' GARSADEXTpvNet.ini from the startup folder and turns the configured server into a
' \\machine\GARSADEX\ share path.
Imports TelviZa.Helpers
Imports System.Text
Imports System.IO
Imports System.IO.File

Public Class frmActualizar

    Private Sub frmActualizar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim processes() As System.Diagnostics.Process

        processes = System.Diagnostics.Process.GetProcessesByName("GarsadexTPVNet")
        If processes.Length > 0 Then  'si se devuelve un array con más de que un cero => El proceso se está ejecutando
            ' Only the first matching process is killed; any other instances keep running.
            processes(0).Kill()
        End If

        Text = ""
        MarqueeProgressBarControl1.Text = "Descargando actualizaciones..."

        MarqueeProgressBarControl1.Properties.MarqueeAnimationSpeed = 250


        If IniciarProceso() Then
            ' End stops the whole program at once, so nothing after this point in Load runs.
            Dispose()
            End
        End If

    End Sub

    Public Shared Function IniciarProceso() As Boolean
        Return True
    End Function

    Public Shared Function RutaGarsadexUpdate() As String

        Dim fich As String = Application.StartupPath & "\GARSADEXTpvNet.ini"
        Dim inifile As IniFileIO = Nothing
        Dim MiLly As Boolean = False
        Dim servidor As String = Nothing


        If System.IO.File.Exists(fich) Then
            inifile = New IniFileIO(fich)
            servidor = inifile.GetString("UltimaEmpresa", "Servidor", "(LOCAL)")
            ' If any of these three flags is "S", the share is built from the local machine name.
            If inifile.GetString("UltimaEmpresa", "SQLCOMPACT", "N") = "S" Then MiLly = True
            If inifile.GetString("Cloud", "Activo", "N") = "S" Then MiLly = True
            If inifile.GetString("SydeRel", "Activo", "N") = "S" Then MiLly = True

        Else
            ' A missing INI ends the program here, so servidor is set whenever the code below
            ' runs.
            MsgBox("No existe archivo GarsadexTpvNet.ini")
            End
        End If

        Dim Pc As String
        ' The check is case-insensitive, so the default "(LOCAL)" or "MyPc\local" both give the
        ' current machine name.
        If InStr(servidor.ToUpper(), "LOCAL") > 0 OrElse MiLly Then
            Pc = System.Environment.MachineName
        ElseIf InStr(servidor, "\") > 0 Then
            ' A server such as "SRV01\SQLEXPRESS" gives "SRV01", so the share is \\SRV01\GARSADEX\.
            Pc = Mid(servidor, 1, InStr(servidor, "\") - 1)
        Else
            ' A plain name such as "SRV01" is used as is, giving \\SRV01\GARSADEX\.
            Pc = servidor
        End If


        Return "\\" & Pc & "\GARSADEX\"

    End Function

End Class
