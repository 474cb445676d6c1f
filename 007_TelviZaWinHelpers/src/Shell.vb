''' <summary>
''' Ejecución de programas externos
''' </summary>
''' <remarks></remarks>
Public Class Shell

    ''' <summary>
    ''' Ejecuta la línea de comandos (programa y argumentos) con el estilo de ventana indicado
    ''' y devuelve el identificador del proceso
    ''' </summary>
    Public Shared Function Shell(ByVal LineaComandos As String, ByVal Estilo As AppWinStyle) As Integer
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
        Return Process.Start(oInfo).Id
    End Function

End Class
