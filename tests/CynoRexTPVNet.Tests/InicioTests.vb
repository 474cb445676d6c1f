Imports System.Collections.Generic
Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports CynoRex.TPV.Net
Imports Xunit

''' <summary>
''' The start of a cloud till ([Cloud] Activo=S) at its licence check, with the licence service
''' stand-in (stubs/VgeLicencia, which refuses everything) served by AspNetHost on this machine.
''' </summary>
Public Class InicioTests
    Implements IDisposable

    Private Const Puerto As Integer = 18828
    Private ReadOnly sCarpeta As String = Path.Combine(Path.GetTempPath(), "tpvinicio" & Guid.NewGuid().ToString("N"))
    Private ReadOnly oServidor As Process

    Public Sub New()
        Directory.CreateDirectory(sCarpeta)
        Dim sSitio As String = Path.Combine(Path.GetDirectoryName(Path.GetDirectoryName(BaseDePrueba.BuscarEsquema())), "stubs", "VgeLicencia", "site")
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AspNetHost.exe") & """ " & Puerto & " /=""" & sSitio & """")
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        oServidor = Process.Start(psi)
        Assert.Contains("listening", oServidor.StandardOutput.ReadLine())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        oServidor.Kill()
        Aplicacion.blnCloud = False
        Try
            Directory.Delete(sCarpeta, True)
        Catch ex As IOException
        End Try
    End Sub

    ''' <summary>
    ''' The cloud login comes up before the licence check: Aceptar with an empty password leaves it
    ''' up without asking the service, a user and password get the service's refusal on the window,
    ''' and leaving it fails the check (the program ends there).
    ''' </summary>
    <Fact>
    Public Sub EnLaNubeElUsuarioEntraAntesDeLaLicenciaYSuRechazoTerminaElPrograma()
        File.WriteAllText(Path.Combine(sCarpeta, "VGETpvNet.ini"), "[Tienda]" & vbCrLf & "NumeroDeTienda=1" & vbCrLf & "[Caja]" & vbCrLf & "NumeroDeCaja=1" & vbCrLf & "[Cloud]" & vbCrLf & "Activo=S" & vbCrLf & "[Licencia]" & vbCrLf & "Url=http://127.0.0.1:" & Puerto & "/VgeLicencia.asmx" & vbCrLf)
        Aplicacion.oIniIO = New TelviZa.Helpers.IniFileIO(Path.Combine(sCarpeta, "VGETpvNet.ini"))
        Aplicacion.LeerIni()
        Aplicacion.strDirectorioLog = Path.Combine(sCarpeta, "TPV.log")
        Aplicacion.CambioIdioma("ESP")
        Aplicacion.CrearServiciosWeb()
        Dim lstPasos As New List(Of String)
        Using oTemporizador As New Timer With {.Interval = 300}
            AddHandler oTemporizador.Tick, Sub()
                                               For Each f As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form)())
                                                   If Not f.Visible OrElse f.DialogResult <> DialogResult.None Then Continue For
                                                   If TypeOf f Is frmUsuario Then
                                                       Dim oError As Object = Pantalla.Campo(f, "lbError")
                                                       Pantalla.Campo(f, "txtUsuario").EditValue = "ana"
                                                       Pantalla.Llamar(f, "btAceptar_Click", Nothing, EventArgs.Empty)
                                                       lstPasos.Add("vacio:" & f.DialogResult.ToString & ":" & oError.Visible)
                                                       Pantalla.Campo(f, "txtPwd").EditValue = "clave"
                                                       Pantalla.Llamar(f, "btAceptar_Click", Nothing, EventArgs.Empty)
                                                       lstPasos.Add(f.DialogResult.ToString & ":" & oError.Text)
                                                       Pantalla.Llamar(f, "btSalir_Click", Nothing, EventArgs.Empty)
                                                   Else
                                                       lstPasos.Add("aviso:" & f.Text)
                                                       f.DialogResult = DialogResult.OK
                                                   End If
                                               Next
                                           End Sub
            oTemporizador.Start()
            Assert.False(CBool(GetType(Aplicacion).GetMethod("ControlLicencia", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing)))
        End Using
        Assert.Equal(New String() {"vacio:None:False", "None:Usuario no autentificado, inténtelo de nuevo"}, lstPasos.ToArray())
    End Sub

    ''' <summary>
    ''' The first start, from a folder with the program and no VGETpvNet.ini and the central down:
    ''' the settings window (frmUsuarioIni) comes up with its Servidor, Tienda and Caja boxes empty,
    ''' and its Aceptar ends the program without an exception.
    ''' </summary>
    <Fact>
    Public Sub SinIniLaVentanaDeAjustesSaleVaciaYAceptarTerminaSinExcepcion()
        For Each sFichero As String In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory)
            If sFichero.EndsWith(".dll") OrElse sFichero.EndsWith(".exe") OrElse sFichero.EndsWith(".config") Then File.Copy(sFichero, Path.Combine(sCarpeta, Path.GetFileName(sFichero)))
        Next
        ' Started as README starts it, on a display of its own (xvfb-run -a): once the settings window is up, the
        ' names of the windows in the order they were made (Mono names a control's window after its text), then
        ' a click on Aceptar; the till's exit code is the run's (124 if it is still up after a minute).
        Dim sOrden As String = "timeout 60 mono VgeTpvNet.exe & p=$!; for t in $(seq 60); do sleep 0.5; xdotool search --onlyvisible --name '^Servidor$' >/dev/null && break; done; sleep 1; " &
            "for w in $(xdotool search --onlyvisible --name . | sort -n); do xdotool getwindowname $w; done; " &
            "xdotool mousemove --window $(xdotool search --onlyvisible --name '^Aceptar$') 20 20 click 1; wait $p"
        Dim psi As New ProcessStartInfo("xvfb-run", "-a sh -c """ & sOrden & """") With {.WorkingDirectory = sCarpeta, .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        psi.EnvironmentVariables("LANG") = "es_ES.UTF-8"
        Dim oTpv As Process = Process.Start(psi)
        Dim tError = oTpv.StandardError.ReadToEndAsync()
        Dim aVentanas As String() = oTpv.StandardOutput.ReadToEnd().Split(New Char() {ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
        oTpv.WaitForExit()
        ' The settings window's buttons and labels (the splash's, "TelviZa TPV Net", may be made before or after
        ' them); its boxes, named after their text, have none.
        Assert.Equal(New String() {"Salir", "Aceptar", "Servidor", "Caja", "Tienda"}, aVentanas.SkipWhile(Function(s) s <> "Salir").TakeWhile(Function(s) s <> "TelviZa TPV Net").ToArray())
        Assert.DoesNotContain("Exception", tError.Result)
        Assert.Equal(0, oTpv.ExitCode)
    End Sub

End Class
