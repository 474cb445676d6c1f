using System;
using System.Windows.Forms;
using System.Collections;
using System.Runtime.InteropServices;
using System.Threading;
using System.IO;
using Microsoft.PointOfService;
using Microsoft.PointOfService.BaseServiceObjects;
namespace Microsoft.PointOfService.DeviceSimulators
{
        // Required Service Object Attribute
	#region Required Service Object Attribute
	[ServiceObject(DeviceType.Scale, "DALBEBEX Scale", "DALBEBEX Scale Service Object", 1, 8)]
	#endregion

	public partial class ScaleSimulator : ScaleBase
	{
		#region Demonio

		////////////////////////////////////////////////////////////

		#region funciones import

        [DllImport("DriverDalbebexUSBXP.dll")]
        public static extern short IniciaDriver(short ModoTesteador, short ModoLogs);
        [DllImport("DriverDalbebexUSBXP.dll")]
        public static extern short FinDriver();

        [DllImport("DriverDalbebexUSBXP.dll")]
        public static extern short GetMensajesPerdidos(int[] MensajesPerdidosPesaje,
            int[] MensajesPerdidosDisplay, int[] MensajesPerdidosImpresion);

        [DllImport("DriverDalbebexUSBXP.dll")]
        public static extern short GetVersionDriver(Int16[] LongitudVersion, byte[] Version);

        ////////////////////////////////

        //PESAJE
        [DllImport("DriverDalbebexUSBXP.dll")]
        public static extern short IniciaPesaje();

        [DllImport("DriverDalbebexUSBXP.dll")]
        public static extern short PutMensajePesaje(short LongitudMensaje, byte[] Mensaje);

        [DllImport("DriverDalbebexUSBXP.dll")]
        public static extern short GetMensajesPesaje(short[] LongitudMensajePesada, byte[] MenPesada,
            short[] LongitudMensajePesaje, byte[] MenPesaje);

        [DllImport("DriverDalbebexUSBXP.dll")]
        public static extern short GetEstadoPesaje(Int16[] EstadoPesaje);

        ////////////////////////////////

        //DISPLAY
        [DllImport("DriverDalbebexUSBXP.dll")]
        public static extern short IniciaDisplay();

        [DllImport("DriverDalbebexUSBXP.dll")]
        public static extern short PutMensajeDisplay(short LongitudMensaje, byte[] Mensaje);

        [DllImport("DriverDalbebexUSBXP.dll")]
        public static extern short GetMensajesDisplay(short[] LongitudMensaje, byte[] MenDisplay);

        [DllImport("DriverDalbebexUSBXP.dll")]
        public static extern short GetEstadoDisplay(Int16[] EstadoDisplay);

        [DllImport("DriverDalbebexUSBXP.dll")]
        public static extern short PutBMPDisplay(char[] NombreFichero,
            Int16 PosicionX, Int16 PosicionY, Int16 Display, Int16 Efecto, Int16 DireccionPlaca);

        [DllImport("DriverDalbebexUSBXP.dll")]
        public static extern short PutHEXDisplay(char[] NombreFichero, Int16 DireccionPlaca);

        ////////////////////////////////

        //IMPRESORA
        [DllImport("DriverDalbebexUSBXP.dll")]
        public static extern short PutMensajeImpresora(short LongitudMensaje, byte[] Mensaje);

        ////////////////////////////////

        //BEEP
        [DllImport("kernel32.dll")]
        public static extern bool Beep(int freq, int duration);

		#endregion

		#region keybd_event

        [DllImport("user32.DLL")]
        private static extern void keybd_event(int a, int b, int c, int d);

		#endregion

		#region line display
        private byte lineDisplayDescriptor;
        private byte lineDisplayDescriptorAnterior;
        private byte lineDisplayDescriptorAtributos;
        private byte lineDisplayDescriptorAtributosAnterior;
		#endregion

		#region demonio
        private Thread demonio;
        private bool SalirDemonio;
        private bool esperaFuncionamientoModoNormal;//cuando estamos esperando que la placa registre el cambio de funcionamiento
        private bool esperaFuncionamientoModoAjuste;//a modo normal o a modo ajuste respectivamente
        private bool esperaLecturaParametrosPesaje;//cuando estabamos esperando que nos devolvieran los parametros
        private bool esperaActivarDesactivarTaras;//idem. para las taras
        private bool ErrorActivarDesactivarTaras;
        private bool esperaFijarTaras;//idem. para fijar la tara
        private bool esperaMemorizado;//idem. tara
        private bool esperaAutotara;//idem. tara
        private bool AutotaraError;//idem. tara

        private bool esperaEscrituraPasoCeroPesoMinimo;//idem. peso minimo
        private bool esperaLecturaPasoCeroPesoMinimo;//idem. peso minimo
        private bool esperaPeticionDivisionesEscalones;//idem. peso minimo
        private bool esperaPeticionHashGrabado;//idem. hash fichero

		#endregion

		#region flags
        private bool modoNormalEstablecido;//flag que nos indica que estamos en modo funcionamiento normal
        //las siguientes nos indican que estamos en modo normal
        //y que el peso no esta controlado ya que alguna funcion esta esperando (pesadas, contadas o tara)
        private bool esperandoPesada;
        private bool esperandoPesadaModoNormal;
        private bool esperandoPesadaModoDivisiones;
        private bool esperaClavePeticionPesada;

		#endregion

		#region pesadas
        //en el aparato de DALBEBEX dejan el peso flotante:
        //seguramente por estar en versión beta
        //pero aqui pondremos decimales
        private long peso;//es en g y a la hora de manejarlo en .net por aquello del 1kg le ponemos 2
        private long tara;
        private long precioUnitario;
        private long precio;

        private long pesoMaximo;
        private long pesoMinimo;
        private short escalonMinimo;
        private short escalonMaximo;

        private bool boolApagada;
        private bool boolEstable;
        private bool boolCero;
        private bool boolSobrepeso;
        private bool boolTara;
        private bool boolTaraFijada;
        private bool boolArticuloFijado;
        private short alcance;
        private bool memorizadoActivo;
        private bool memorizadoActivoRefresco;
		private decimal pesoParaMemorizar;

        private int longitudDato;//en caso de que nos venga con parte decimal se guardara la longitud aqui para reconvertirla
        //se guardan aqui los valores del peso congelados
        private long pesoCongelado;
        private long precioVentasCongelado;
        private long taraCongelada;
        private int ptCongelada;

        private bool boolArticuloPresente;//si hay presencia de articulo y no han dado a te default llamamos a RTZ
        private bool boolMemorizadoTrucado;//si hay varios memorizados eliminamos primer y añadimos ultimo llamamos a RTZ
        private bool boolMensajeBloqueanteUnico;
        private bool boolBorrarTaraConRtzUnico;
        
        private bool peticionPesoMinimo;
        private bool forzarRefrescoDisplay;
		#endregion

		#region flags para avisos a usuarios

	    private Boolean flagEstable;
	    private Boolean flagCero;
	    private Boolean flagPesoMinimo;
	    private Boolean flagTara;
	    private Boolean flagRtz;
	    private Boolean flagRtzAnterior;
	    private Boolean flagTaraFijada;
	    private Boolean flagErrorPeso;
	    private Boolean flagErrorPesoAnterior;
	    private Boolean flagAjuste;
	    private Boolean flagMemorizado;
	    private Boolean flagRango;
	    private Boolean flagRangoAnterior;
	    private Boolean flagTaraPreprogramada;
	    private Boolean flagTaraAplicada;
		private bool enviarEventoPesoPlato;
		private bool flagReadWeight;

	    #endregion

        #region division
        private byte[] VersionPesajeDriverUSB;
        //para mostrar los numeros en el lcd y presentar como hacerlo desde el display
        private long pesoDiv;
        private long pesoG;
        private long autoTaraDiv;
        #endregion

		#region modo de venta por unidades

        private bool modoVentaUnitario;
        private bool flagActivacionUnitario;
        private bool boolLanzarEventoPermisoMemorizar;
        private bool boolEnviadoEventoPermisoMemorizar;
		
		#endregion

		#region mensaje bloqueante texto

        //esta page es para placas DALBEBEX en la cual userpageMaximun se puede saber con f(1029) funcionesPlaca:16
        //la cual da igual cual sea para la placa de pruebas se desconoce ene este momento su manejo
        //la pag se puede manejar con 
        //1027 userpagepositionpage 1028 userpagepositionset  1029 userpagepositionrequest

		private bool mensajeBloqueanteEstado;
		private int mensajeBloqueantePosX;
		private int mensajeBloqueantePosY;
		private int mensajeBloqueanteTipoLetra;
		private int mensajeBloqueanteMagnificacion;
		private int mensajeBloqueanteEfecto;
		private int mensajeBloqueanteRotacion;
		#endregion

		#region publicidad
		private Thread publicidad;
		/// <summary>
		/// publiRequestTime starts at int.MaxValue so advertising never takes effect until a real
		/// period is set.
		/// </summary>
		private int publiActivate = 0; //arranque del thread publicidad
		//periodo en el que la publicidad empieza a tener efecto 
		private int publiRequestTime = int.MaxValue;
		//parece que la función de get publicity devuelve un int por tanto se declara este array list 
		//para que puedan dar los diversos valores que devuelve esta función
		private ArrayList EfectosPublicidad = new ArrayList();
		#endregion
		
		//winform para simular el lcd
        private bool RefrescarDisplays = true;
		private System.Windows.Forms.Timer timerRefrescaDisplays = null;
		ScaleSimulatorWindow window = null;
		ScaleSimulatorBlockedWindow window2 = null;
		#endregion

		#region log

		private StreamWriter SW = null;	

		#endregion

		
		#region atributos
		byte[] VersionPesajeEEPROM = new byte[3];
		byte[] VersionPesajeFlash = new byte[3];
		private byte tipoDisplay = 2;
		private byte[] parametrosCompradorVendedor = new byte[1];
		private byte[] parametrosSalvarPantallaPosicion = new byte[2] { 0, 0x01 };//pantalla 0 y 0x01 -> guardar 
        private byte[] parametrosRecuperaPantallaPosicionEfecto = new byte[3];
        private short codePage = 1252;
        /// <summary>
        /// One-element arrays let the driver write the message length back through the same buffer.
        /// </summary>
        private short[] daemonLongitudMensajePesada = new short[1];
        /// <summary>
        /// Message buffers hold 40 bytes; the lengths returned with them are read against that
        /// size.
        /// </summary>
        private byte[] daemonMenPesada = new byte[40];
        private short[] daemonLongitudMensajePesaje = new short[1];
        private byte[] daemonMenPesaje = new byte[40];

        //en el dll no se controlan los mensajes con BLCC y BCLL en el mismo mensaje BLCC BCLL
        private short[] daemonLongitudMensajeDisplay = new short[1];
        private byte[] daemonMenDisplay = new byte[40];
        private byte[] dataConfiguracionLeds = new byte[32];
		private bool primerMensajeScale = true;
		private bool primerMensajeDisplay = true;
		/// <summary>
		/// Start values no real reading is expected to have, so the first reading always counts as
		/// a change.
		/// </summary>
		private decimal valorPesoAnterior = int.MinValue;
		private long pesoAnterior = long.MinValue;
		private long pesoAnteriorParaEvento = long.MinValue;
		private long taraAnterior = long.MinValue;
		private long taraAnteriorParaEvento = long.MinValue;
		private long precioUnitarioAnterior = long.MinValue;
		private long precioAnterior = long.MinValue;
		private string unidadPesaje = "kg";
		private string unidadUnitario = "un";
		/// <summary>
		/// The currency symbol is taken from the UI culture of the thread that builds this object,
		/// once.
		/// </summary>
		private string unidadMonetaria = System.Threading.Thread.CurrentThread.CurrentUICulture.NumberFormat.CurrencySymbol;
		private Boolean pesoBueno = true;
		private Boolean limpiarAlPasarPorCero = true;
		private string textoAnterior = "";
        /// <summary>
        /// Default minimum weight mode until weightmin is read in the constructor.
        /// </summary>
        private int modoFuncionamientoPesoMinimo = 3;
        private bool boolCambioRango = true;
        private bool boolCambioTaraPreprogramada = true;
        private byte unitTareX;
        private byte unitTareY;
        private byte unitTareSize;
        private byte unitWeightX;
        private byte unitWeightY;
        private byte unitWeightSize;
        private byte unitPriceX;
        private byte unitPriceY;
        private byte unitPriceSize;
        private byte unitUnitPriceX;
        private byte unitUnitPriceY;
        private byte unitUnitPriceSize;
        /// <summary>
        /// Same start values as above, for the division and gram readings, so the first value is
        /// always shown.
        /// </summary>
        private long pesoDivAnterior = long.MinValue;
        private long pesoGAnterior = long.MinValue;
        private long autoTaraDivAnterior = long.MinValue;
        private int numUnidadesUnitario = 1;        
        private string unidadPesoAnterior = "kg";
        public override event DeviceErrorEventHandler ErrorEvent;
		public override event Microsoft.PointOfService.DirectIOEventHandler DirectIOEvent;
		#endregion

		#region hash
		System.Collections.ArrayList alXmlLineDisplay = new System.Collections.ArrayList();
		System.Collections.ArrayList alXmlHash = new System.Collections.ArrayList();
		byte[] bytesHashDeFichero = new byte[4];//es para descargarse el xml y compararlo con el del simulador
        byte[] bytesHashDePlaca = new byte[]{0xFF, 0xFF, 0xFF, 0xFF};//lo que devuelve el file verification
		string xmlHash;
		#endregion

		#region mensaje bloqueante
		private string mensajeBloqueanteMensaje = "";
			private string mensajeBloqueanteMensajePC = "";
			int mensajeBloqueanteDisplay = 2;
		int mensajeBloqueanteTamanoLetraVentana = 30;
		bool mensajeBloqueanteVentanaVisible = false;
		#endregion

		#region constructor
		public ScaleSimulator()
		{
			base.DevicePath = "DALBEBEX Scale";

            timerRefrescaDisplays = new System.Windows.Forms.Timer();
			// The timer is created stopped; its Tick runs on the UI thread that pumps messages for
			// the windows.
			timerRefrescaDisplays.Stop();
			timerRefrescaDisplays.Tick += new System.EventHandler(timerRefrescaDisplays_Tick);

            window = new ScaleSimulatorWindow();
			

			// The log file is only created when logGeneration is 1; otherwise SW stays null and
			// EscribeLog writes nothing.
			if (ControladoraElementos.logGeneration == 1) {
				try {
					System.IO.Directory.CreateDirectory("log");
					// AutoFlush writes every line straight to disk, so the log still holds the
					// last lines if the process ends abruptly.
					SW = System.IO.File.CreateText("log\\logScale.txt");
					SW.AutoFlush = true;

				} catch {
					// If the "log" folder or its file can't be created, the log goes to the
					// working directory; a failure here leaves the constructor with that
					// exception.
					SW = System.IO.File.CreateText("logScale.txt");
					SW.AutoFlush = true;
				}
			}

			xmlHash = Utilidades.ObtenerParametrosDLL("pathTestAjuste");
			//comprobacion del archivo correcto
			if (!File.Exists(xmlHash + "\\ProtectedScale.xml")) {
                throw (new PosControlException(AccesoMensajes.ObtenerTraduccion("NoExisteFicheroHash") + " " + xmlHash + "\\ProtectedScale.xml", ErrorCode.Extended));
			}
					
			string parametroProblematico = "";

			try {

				// leemos el valor del peso mínimo
                parametroProblematico = "weightmin";
                // weightmin must be an integer; text such as "3.0" or "" throws FormatException
                // and goes to the catch below.
                modoFuncionamientoPesoMinimo = Int32.Parse(Utilidades.ObtenerValorDesdeClaveFicheroConfig(xmlHash + "\\ProtectedScale.xml", "weightmin"));
                EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleConstructormodoFuncpesoMin") + " " + modoFuncionamientoPesoMinimo);
				//////////////////

                parametroProblematico = "weightunit";
                UnidadPeso = Utilidades.ObtenerValorDesdeClaveFicheroConfig(xmlHash + "\\ProtectedScale.xml", "weightunit");
                EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleConstructorunidadPeso") + " " + UnidadPeso);
                // Seeds the previous unit with the one just read, so the starting unit is not
                // taken for a change.
                UnidadPesoAnterior = UnidadPeso;

                parametroProblematico = "decimalshow";
                // decimalshow must fit a byte (0 to 255).
                ScaleConst.PESO_NUMERO_DECIMALES_PESO = System.Convert.ToByte(Utilidades.ObtenerValorDesdeClaveFicheroConfig(xmlHash + "\\ProtectedScale.xml", "decimalshow"));
                EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleConstructorDecimalShow") + " " + ScaleConst.PESO_NUMERO_DECIMALES_PESO);
                // Tare is always shown with the same number of decimals as the weight; the file
                // has no key of its own for it.
                ScaleConst.PESO_NUMERO_DECIMALES_TARA = ScaleConst.PESO_NUMERO_DECIMALES_PESO;

			} catch (FormatException) {
			    // Only FormatException is handled here. Close runs before the throw and the
			    // message carries the key that failed, e.g. "weightunit".
			    EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleClose200"));
				Close();
				throw (new PosControlException(AccesoMensajes.ObtenerTraduccion("ExceptionParseError") + " " + parametroProblematico, ErrorCode.Extended));
			}
		}

		~ScaleSimulator()   // destructor
		{
			// Called from the finalizer with false, so Dispose must not touch other managed
			// objects on this path.
			Dispose(false);
		}




		#endregion

		#region propiedades

		#region checkhealth
        private string checkhealthtext;

		public override string CheckHealthText
		{
			get
			{
				// Reading the text only needs the device open, not claimed or enabled; it is null
				// until CheckHealth has run.
				VerifyState(false, false);
				return checkhealthtext;
			}
		}

		// This function is not for a device that can perform diagnostics
		public override string CheckHealth(HealthCheckLevel level)
		{
			// CheckHealth needs the device claimed and enabled. It returns "Ok" at every level and
			// runs no diagnostic.
			VerifyState(true, true);
            checkhealthtext = "Ok";
            return checkhealthtext;
		}
		#endregion

		#endregion

		#region log

		private void EscribeLog(string Mensaje)
		{
			// Logging must never break the caller, so any write error is swallowed.
			try {
				if (SW != null) {
					// The timestamp is followed by the milliseconds, since the default DateTime
					// text stops at seconds.
					SW.WriteLine(DateTime.Now + " " + DateTime.Now.Millisecond + " " + Mensaje);
				}
			} catch {
			}
		}

		#endregion

		#region pantallas

		private bool BloquearPantallas()
		{
			// While flagReadWeight is set the screens are never blocked and false tells the caller
			// nothing changed.
			if (flagReadWeight) {
				return false;
			}

			if (modoVentaUnitario) {
				// Blocking the screens turns off the activation of unit sale mode.
				flagActivacionUnitario = false;
			}

			// The display command is only sent on the change from unblocked to blocked; repeated
			// calls just return true.
			if (!mensajeBloqueanteEstado) {
				MandarComandoDisplay(71, parametrosCompradorVendedor, 91);
			}

			mensajeBloqueanteEstado = true;
			return true;
		}

		private void RefrescarVentanasPC()
		{
			// While a blocking message is active the scale window is always hidden. The message
			// window follows mensajeBloqueanteVentanaVisible, so both can be hidden at once.
			if (mensajeBloqueanteEstado) {
				window2.TamanyoFuente = mensajeBloqueanteTamanoLetraVentana;
				window2.Mensaje = mensajeBloqueanteMensajePC;
				window2.Visible = mensajeBloqueanteVentanaVisible;
				window.Visible = false;
				return;
			}

			// Unblocked, only the scale window is visible, and it is repainted at once.
			window2.Visible = false;
			window.Visible = true;
			window.Refresh();
		}

		#endregion
	}
}
