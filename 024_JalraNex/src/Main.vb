''' <summary>
''' Starts the program by turning on visual styles, then passing the command-line arguments to a new
''' Aplicacion kept in a shared field.
''' </summary>
Public Class Main

    Public Shared oAplicacion As Aplicacion

    <STAThread()>
    Public Shared Sub Main(ByVal CmdArgs As String())

        ' This comes before Aplicacion is built so that any controls it creates are drawn with
        ' visual styles.
        System.Windows.Forms.Application.EnableVisualStyles()

        oAplicacion = New Aplicacion(CmdArgs)

    End Sub

End Class
