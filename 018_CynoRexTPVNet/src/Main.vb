''' <summary>
''' Start of the point of sale: the splash, the application settings and checks, then the
''' sales screen, which closes the splash and asks for the seller when it loads.
''' </summary>
Public Class Main

    Public Shared oAplicacion As Aplicacion
    Public Shared frmSplash As SplashScreen
    Public Shared sArgumentosInicio() As String

    <STAThread()>
    Public Shared Sub Main(ByVal CmdArgs As String())

        System.Windows.Forms.Application.EnableVisualStyles()
        System.Windows.Forms.Application.SetCompatibleTextRenderingDefault(False)
        Dim oManejadorDeErrores As New CustomErrorHandler
        AddHandler System.Windows.Forms.Application.ThreadException, AddressOf oManejadorDeErrores.OnThreadException

        sArgumentosInicio = CmdArgs
        ' Dates and amounts are written and read in the Spanish form (dd/MM/yyyy, decimal comma).
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-ES")

        frmSplash = New SplashScreen
        frmSplash.ShowSplash()

        oAplicacion = New Aplicacion(CmdArgs)

        System.Windows.Forms.Application.Run(New frmVentas)

    End Sub

End Class
