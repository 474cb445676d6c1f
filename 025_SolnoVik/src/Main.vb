Public Class Main
    Const vbcrlf As String = ControlChars.CrLf

    Public Shared oAplicacion As Aplicacion
    Public Shared sArgumentosInicio() As String

    <STAThread()>
    Public Shared Sub Main(ByVal CmdArgs As String())

        System.Windows.Forms.Application.EnableVisualStyles()

        'Nueva gestión de argumentos de entrada
        sArgumentosInicio = CmdArgs
        ' The culture is set only after this constructor returns. CurrentUICulture, which resource
        ' lookups use, stays unchanged.
        oAplicacion = New Aplicacion(CmdArgs)

        'Establece el idioma español como idioma por defecto.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-ES")

    End Sub

End Class
