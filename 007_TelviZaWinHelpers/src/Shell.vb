''' <summary>
''' Ejecución de programas externos
''' </summary>
''' <remarks></remarks>
Public Class Shell

    ''' <summary>
    ''' Ejecuta la línea de comandos (programa y argumentos) con el estilo de ventana indicado
    ''' y devuelve el identificador del proceso; con Esperar, espera a que termine (hasta Tiempo ms,
    ''' -1 sin límite) y devuelve 0 si ha terminado
    ''' </summary>
    Public Shared Function Shell(ByVal LineaComandos As String, ByVal Estilo As AppWinStyle, Optional ByVal Esperar As Boolean = False, Optional ByVal Tiempo As Integer = -1) As Integer
        Dim strLinea As String = LineaComandos.Trim()
        Dim strPrograma As String = strLinea
        Dim strArgumentos As String = ""
        Dim n As Integer = strLinea.IndexOf(".exe ", StringComparison.OrdinalIgnoreCase)
        If n >= 0 Then
            strPrograma = strLinea.Substring(0, n + 4)
            strArgumentos = strLinea.Substring(n + 5).Trim()
        End If
        strPrograma = strPrograma.Replace("\"c, IO.Path.DirectorySeparatorChar)
        Dim oInfo As New ProcessStartInfo(strPrograma, strArgumentos)
        oInfo.UseShellExecute = False
        If Estilo = AppWinStyle.Hide Then oInfo.WindowStyle = ProcessWindowStyle.Hidden
        If Estilo = AppWinStyle.MinimizedFocus OrElse Estilo = AppWinStyle.MinimizedNoFocus Then oInfo.WindowStyle = ProcessWindowStyle.Minimized
        If Estilo = AppWinStyle.MaximizedFocus Then oInfo.WindowStyle = ProcessWindowStyle.Maximized
        Dim oProceso As Process = Process.Start(oInfo)
        If Esperar AndAlso oProceso.WaitForExit(Tiempo) Then Return 0
        Return oProceso.Id
    End Function

End Class
