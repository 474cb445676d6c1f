using System.Reflection;

namespace Microsoft.PointOfService.DeviceSimulators
{
	/// <summary>
	/// Elementos estáticos compartidos por el simulador.
	/// </summary>
	internal class ControladoraElementos
	{
		/// <summary>
		/// Miembro estático que indica el número total de ventanas de Simulación
		/// que hay abiertas a una aplicación. De este modo mientras esté abierta una
		/// se mostrará el icono del simulador en la barra de tareas de Windows y 
		/// el icono en el tray
		/// </summary>
		public static int NumeroElementosAbiertos = 0;

		/// <summary>
		/// Miembro estático que indica si se ha detectado un
		/// error grave, en este caso no se realizan ningún
		/// tipo de operación por parte del simulador
		/// </summary>
		public static bool ErrorGrave = false;

				/// <summary>
		/// Miembro estático que devuelve la ruta del assembly
		/// del simulador
		/// </summary>
		public static string EXE_APPLICATION = Assembly.GetExecutingAssembly().Location;
		/// <summary>
		/// nivel de log que genera el log del simulador
		/// </summary>
		public static short logGeneration = 1;

	}
}
