Public Class Main
    Const vbcrlf As String = ControlChars.CrLf

    Public Shared oAplicacion As Aplicacion
    Public Shared sArgumentosInicio() As String

    <STAThread()>
    Public Shared Sub Main(ByVal CmdArgs As String())

        System.Windows.Forms.Application.EnableVisualStyles()

        'Nueva gestión de argumentos de entrada
        sArgumentosInicio = CmdArgs
        'Establece el idioma español como idioma por defecto.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-ES")

        ' The constructor runs the forms, under the culture set above. CurrentUICulture, which
        ' resource lookups use, stays unchanged.
        oAplicacion = New Aplicacion(CmdArgs)

    End Sub

End Class
