''' <summary>
''' Program entry point that turns on visual styles, keeps the command-line arguments in a shared
''' field, then creates the shared Aplicacion from them.
''' </summary>
Public Class Main

	Public Shared oAplicacion As Aplicacion
	Public Shared sArgumentosInicio As String()

	<STAThread()> _
	Public Shared Sub Main(ByVal CmdArgs As String())

		' Must run before any form or control is created, or those controls keep the classic look.
		System.Windows.Forms.Application.EnableVisualStyles()

		sArgumentosInicio = CmdArgs

		' Iniciar la aplicación
		oAplicacion = New Aplicacion(CmdArgs)

	End Sub


End Class
