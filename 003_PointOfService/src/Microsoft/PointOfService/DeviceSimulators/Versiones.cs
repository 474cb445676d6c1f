/*
 * A Windows Forms dialog that collects the version numbers of PC-side DLLs, a native USB driver
 * and several device boards, and shows them as labels over a background image. The constructor
 * builds the controls, shrinks the window to 1x1 and fills it in a fixed order. First the registry
 * and an XML config give the DLL paths, then the caption labels get translated texts, then the
 * versions are read and formatted, and finally three file-version labels are set. Board versions
 * live in static byte arrays shared by all instances; they are set through static properties and
 * read when a form is built, and three of them double as request messages for the native driver.
 * When shown, the form grows to full size and fades in; on close it hides and shrinks back.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Text;
using System.Windows.Forms;
using System.Runtime.InteropServices;
using System.IO;
using System.Threading;
using Microsoft.Win32;
using System.Xml;
using System.Diagnostics;

namespace Microsoft.PointOfService.DeviceSimulators
{
    /// <summary>
    /// Formulario que muestra las versiones utilizadas
    /// </summary>
    internal class Versiones : Form
    {
        /// <summary>
        /// Constantes
        /// </summary>
        private const string TESTAJUSTE = "\\TestAjuste.dll";
        /// <summary>
        /// Both file names begin with a backslash because they are appended to the folder value
        /// read from the config with no separator check.
        /// </summary>
        private const string TESTAJUSTEPESAJE = "\\TestAjuste2.dll";


        /// <summary>
        /// Full paths built by ObtenerPaths; they stay null when the registry key or config is
        /// missing, and File.Exists(null) then returns false, so the version shows as a dash.
        /// </summary>
        private string pathTestAjuste;
        private string pathTestAjustePesaje;
        private string pathPosForNet;
        /// <summary>
        /// Each of these three arrays doubles as a request message: its first byte is the length
        /// passed to PutMensajeImpresora, so an array set through the properties must keep its
        /// first byte equal to its length (3 here).
        /// </summary>
        private static byte[] versionPlacaInterface = { 3, 1, 48 };
        private static byte[] versionHardwarePlacaInterface = { 3, 1, 51 };
        private static byte[] versionComunicaciones = { 3, 1, 52 };
        /// <summary>
        /// These have no initial value; ObtenerVersiones decodes them with
        /// Encoding.ASCII.GetString, which throws on null, and the catch in CargarCuadroVersiones
        /// then leaves every label after that point with its designer text.
        /// </summary>
        private static byte[] versionEpromPlacaPesaje;
        private static byte[] versionPlacaGrafica;
        private static byte[] versionHardwarePlacaGrafica;
        private static byte[] versionPlacaGraficaBmpFont;

        /// <summary>
        /// Formatted version texts filled by ObtenerVersiones; the three file versions are copied
        /// to labels by MostrarVersiones, the rest go to labels immediately.
        /// </summary>
        private string vTestAjuste;
        private string vTestAjustePesaje;
        private string vPosForNet;
        private string vDriverUsbXp;
        private string vEprom;
        private string vPlacaInterface;
        private string vHardwarePlacaInterface;
        private string vComunicaciones;
        private string vPlacaGrafica;
        private string vHardwarePlacaGrafica;
        private string vPlacaGraficaBmpFont;

        /// <summary>
        /// Tamaño del formulario una vez mostrado
        /// </summary>
        private System.Drawing.Size tamanioMax = new System.Drawing.Size(770, 410);

        private System.ComponentModel.IContainer components;
        /// <summary>
        /// Caption labels are retranslated by TraducirPantalla; the DarkRed value labels are
        /// overwritten with real versions and keep designer placeholders such as 100-C when reading
        /// stops early.
        /// </summary>
        private System.Windows.Forms.Label lblConexionPos;
        private System.Windows.Forms.Label lblPosForNet;
        private System.Windows.Forms.Label lblSoftwarePc;
        private System.Windows.Forms.Label lblDriverPid;
        private System.Windows.Forms.Label lblDriverUsb;
        private System.Windows.Forms.Label lblControles;
        private System.Windows.Forms.Label lblPasarela;
        private System.Windows.Forms.Label lblAjusteTest;
        private System.Windows.Forms.Label lblSoftware1;
        private System.Windows.Forms.Label lblSoftware2;
        private System.Windows.Forms.Label lblTestAjuste;
        private System.Windows.Forms.Label lblTestAjustePesaje;
        private System.Windows.Forms.Label lblDriver;
        private System.Windows.Forms.Label lblPesaje;
        private System.Windows.Forms.Label lblAjuste;
        private System.Windows.Forms.Label lblConexionUsb;
        private System.Windows.Forms.Label lblSoftwareMicro;
        private System.Windows.Forms.Label lblComunicacion;
        private System.Windows.Forms.Label lblGestorImpresion;
        private System.Windows.Forms.Label lblGestorPesaje;
        private System.Windows.Forms.Label lblGestorDisplay;
        private System.Windows.Forms.Label lblConexionI2C;
        private System.Windows.Forms.Label lblSoftware3;
        private System.Windows.Forms.Label lblHardware1;
        private System.Windows.Forms.Label lblHardware2;
        private System.Windows.Forms.Label lblHardware3;
        private System.Windows.Forms.Button btnCerrar;
        private System.Windows.Forms.Label lblEprom;
        private System.Windows.Forms.Label lblVersionGestorImpresion;
        private System.Windows.Forms.Label lblVersionPlacaInterface;
        private System.Windows.Forms.Label lblVersionDisplayGrafico;


        /// <summary>
        /// ObtenerVersiones treats the out value as the count of ASCII bytes written into the
        /// 64-byte buffer it passes; the return value is not used.
        /// </summary>
        [DllImport("DriverDalbebexUSBXP.dll", EntryPoint = "GetVersionDriver")]
        public static extern short GetVersionDriver(out short LongitudVersion, byte[] MenVersion);

        /// <summary>
        /// Every caller here ignores the returned value.
        /// </summary>
        [DllImport("DriverDalbebexUSBXP.dll", EntryPoint = "PutMensajeImpresora")]
        public static extern short PutMensajeImpresora(short LongitudMensaje, byte[] Mensaje);

        /// <summary>
        /// Version de la placa de interface:
        /// 3|1|48
        /// </summary>
        public static byte[] VersionPlacaInterface
        {
            get { return Versiones.versionPlacaInterface; }
            set { Versiones.versionPlacaInterface = value; }
        }

        /// <summary>
        /// Version Hardware de la placa de interface:
        /// 3|1|51
        /// </summary>
        public static byte[] VersionHardwarePlacaInterface
        {
            get { return Versiones.versionHardwarePlacaInterface; }
            set { Versiones.versionHardwarePlacaInterface = value; }
        }

        /// <summary>
        /// Version de las comunicaciones entre PC y la placa de interface:
        /// 3|1|52
        /// </summary>
        public static byte[] VersionComunicaciones
        {
            get { return Versiones.versionComunicaciones; }
            set { Versiones.versionComunicaciones = value; }
        }

        /// <summary>
        /// Version eprom placa de pesaje
        /// </summary>
        public static byte[] VersionEpromPlacaPesaje
        {
            // Write-only; the value is read only inside this class, by ObtenerVersiones.
            set { versionEpromPlacaPesaje = value; }
        }

        /// <summary>
        /// Version de la placa grafica
        /// </summary>
        public static byte[] VersionPlacaGrafica
        {
            get { return Versiones.versionPlacaGrafica; }
            set { Versiones.versionPlacaGrafica = value; }
        }

        /// <summary>
        /// Version Hardware de la placa grafica
        /// </summary>
        public static byte[] VersionHardwarePlacaGrafica
        {
            get { return Versiones.versionHardwarePlacaGrafica; }
            set { Versiones.versionHardwarePlacaGrafica = value; }
        }

        /// <summary>
        /// Version Bitmap Fonts de la placa grafica
        /// </summary>
        public static byte[] VersionPlacaGraficaBmpFont
        {
            get { return Versiones.versionPlacaGraficaBmpFont; }
            set { Versiones.versionPlacaGraficaBmpFont = value; }
        }


        /// <summary>
        /// Constructor
        /// </summary>
        public Versiones()
        {
            // The designer sets a 42x42 minimum; lowering it to 1x1 lets the window start at 1x1
            // until Versiones_Shown enlarges it.
            InitializeComponent();
            MinimumSize = new System.Drawing.Size(1,1);
            this.Size = MinimumSize;
            // Runs inside the constructor, so the registry, config file and native driver are all
            // read before the form is first shown.
            CargarCuadroVersiones();
        }

        /// <summary>
        /// Obtiene los paths y traduce el cuadro
        /// </summary>
        private void CargarCuadroVersiones()
        {
                // Paths come first because ObtenerVersiones reads the fields filled here.
                ObtenerPaths();
                // Runs before the guarded block, so captions are translated even if reading
                // versions fails.
                TraducirPantalla();
                try
                {
                    // An exception, such as a missing native DLL or a null board array, stops
                    // reading at that point; labels set earlier keep their new text and later ones
                    // keep designer text.
                    ObtenerVersiones();
                }
                catch (Exception)
                {
                }
                // Runs even after a failure; a field not yet assigned is null, and a label given
                // null text shows empty.
                MostrarVersiones();
        }

        /// <summary>
        /// Obtiene los paths de las dlls utilizadas
        /// </summary>
        private void ObtenerPaths()
        {
            // If this key is absent, nothing below runs and all three path fields stay null.
            RegistryKey key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\\POSfor.NET\\ControlAssemblies\\");
            if (key != null)
            {
                object o = key.GetValue("DIBALPOSforNET");
                if (o != null)
                {
                    this.pathPosForNet = o.ToString();
                }
                else
                {
                    this.pathPosForNet = string.Empty;
                }

                key.Close();

                // A separator is added only when the folder is non-empty and lacks one, so
                // "C:\Dir" becomes "C:\Dir\"; an empty value leaves the bare file name, resolved
                // against the current directory.
                if (this.pathPosForNet.Length > 0 && this.pathPosForNet[this.pathPosForNet.Length - 1] != Path.DirectorySeparatorChar)
                    this.pathPosForNet += Path.DirectorySeparatorChar;

                this.pathPosForNet += "DALBEBEX.POSforNETDevices.dll.config";

                // If the config file is missing, both test paths stay null and their versions show
                // as a dash.
                if (File.Exists(this.pathPosForNet))
                {
                    XmlDocument doc = new XmlDocument();
                    doc.Load(this.pathPosForNet);
                    // The XPath picks the appSettings entry whose key attribute is pathTestAjuste;
                    // its value attribute is the folder of both test DLLs.
                    XmlNode xnodeTestAjuste = doc.SelectSingleNode("configuration/appSettings/add[@key=\"pathTestAjuste\"]");

                    // El valor leido no es vacio?
                    if (xnodeTestAjuste != null)
                    {
                        this.pathTestAjuste = xnodeTestAjuste.Attributes["value"].InnerText;
                    }
                    // This must run before the next line appends to the same field; with no node,
                    // null concatenates as empty, so both become bare names like \TestAjuste.dll.
                    this.pathTestAjustePesaje = this.pathTestAjuste + TESTAJUSTEPESAJE;
                    this.pathTestAjuste += TESTAJUSTE;
                }

                // Turns the config path into the DLL path, e.g. C:\Dir\X.dll.config becomes
                // C:\Dir\X.dll; Replace removes every ".config" in the string, including any in
                // folder names.
                this.pathPosForNet = this.pathPosForNet.Replace(".config", "");
            }
        }

        /// <summary>
        /// Obtiene las versiones a partir de los paths (de forma traducida)
        /// </summary>
        private void ObtenerVersiones()
        {
            // Each call returns "-" when its file does not exist.
            vTestAjuste = ObtenerVersionTraducida(this.pathTestAjuste);
            vTestAjustePesaje = ObtenerVersionTraducida(this.pathTestAjustePesaje);
            vPosForNet = ObtenerVersionTraducida(this.pathPosForNet);

            //Driver USB XP
            byte[] versionDriverPCDriverUsb = new byte[64];
            short longitudVersionDriverPCDriverUsb;

            // The return value is not checked; only the out length decides how many bytes are
            // decoded.
            GetVersionDriver(out longitudVersionDriverPCDriverUsb, versionDriverPCDriverUsb);

            // GetString throws if the reported length is negative or above 64, which ends reading
            // through the catch in CargarCuadroVersiones.
            this.vDriverUsbXp = System.Text.Encoding.ASCII.GetString(versionDriverPCDriverUsb, 0, longitudVersionDriverPCDriverUsb);
            lblDriver.Text = this.vDriverUsbXp;


            //Eprom Placa de pesaje
            this.vEprom = System.Text.Encoding.ASCII.GetString(versionEpromPlacaPesaje);
            // The EPROM array is decoded whole as ASCII, so it must be set through
            // VersionEpromPlacaPesaje before the form is built.
            lblEprom.Text = this.vEprom;


            //Versiones hardware/placa_interface/comunicaciones
            vHardwarePlacaInterface = Convert.ToString(versionHardwarePlacaInterface[0]);
            // The hardware part is the first byte as a decimal number, e.g. {3, 1, 51} gives "3",
            // while the communications part decodes the entire array, first bytes included, as
            // ASCII.
            vComunicaciones = System.Text.Encoding.ASCII.GetString(versionComunicaciones);
            lblVersionPlacaInterface.Text = vHardwarePlacaInterface + "/" + vComunicaciones;

            vPlacaInterface = System.Text.Encoding.ASCII.GetString(versionPlacaInterface);
            // Both interface labels share the same hardware prefix taken from
            // versionHardwarePlacaInterface.
            lblVersionGestorImpresion.Text = vHardwarePlacaInterface + "/" + vPlacaInterface;


            //Versiones hardware/placa_grafica/bitmap fonts
            vPlacaGrafica = System.Text.Encoding.ASCII.GetString(versionPlacaGrafica);
            vHardwarePlacaGrafica = System.Text.Encoding.ASCII.GetString(versionHardwarePlacaGrafica);
            vPlacaGraficaBmpFont = System.Text.Encoding.ASCII.GetString(versionPlacaGraficaBmpFont);
            // Order is hardware, board, then bitmap fonts; any of the three arrays being null
            // throws before this label is set.
            lblVersionDisplayGrafico.Text = vHardwarePlacaGrafica + "/" + vPlacaGrafica + "/" + vPlacaGraficaBmpFont;

        }

         /// <summary>
         /// Traduce la versión según el siguiente método:
         ///     XXX-L
         ///     Donde las X corresponden con las partes mayor, menor y build de la version
         ///     del fichero, concatenadas sin separador, y la L con la parte privada
         ///     representada como letra (ver ConvierteNumeroEnLetra).
         ///     Ejemplo: 
         ///         Version 9.3.3.2 -> 933-B
         /// </summary>
         /// <param name="path">Ruta donde está contenida la DLL de la cual se obtendrá la versión</param>
         /// <returns>Versión traducida</returns>
        private string ObtenerVersionTraducida(string path)
        {
            // Default result for a missing file or a null path.
            string versionTraducida = "-";

            if (File.Exists(path))
            {
                // Each call reads the file's version resource again; the four parts build the
                // XXX-L text.
                int major = FileVersionInfo.GetVersionInfo(path).FileMajorPart;
                int minor = FileVersionInfo.GetVersionInfo(path).FileMinorPart;
                int build = FileVersionInfo.GetVersionInfo(path).FileBuildPart;
                int privada = FileVersionInfo.GetVersionInfo(path).FilePrivatePart;

                versionTraducida = major.ToString() + minor.ToString() + build.ToString() + "-" + ConvierteNumeroEnLetra(privada);
            }

            return versionTraducida;
        }


        /// <summary>
        /// Método que se encarga de obtener la codificacion de los caracteres A/B/C/.../Z.
        /// Realiza la conversión de un valor decimal a su caracter traducido:
        /// 0 y 1 corresponden con la A, 2 con la B, ..., 26 con la Z; valores mayores con la Z.
        /// </summary>
        /// <param name="Private">Versión privada - el ultimo numero de la version del assembly</param>
        /// <returns>Carcater alfanumerico</returns>
        private string ConvierteNumeroEnLetra(int Private)
        {
            byte[] privateBytes;

            // The cast keeps only the low 8 bits, so 258 becomes 2 and maps to B, while 300
            // becomes 44 and maps to Z.
            privateBytes = new byte[] { (byte)Private };

            // With an ASCII-compatible default encoding these are 65 and 90, so the upper limit
            // checked below is 26.
            byte arrayA = Encoding.Default.GetBytes("A")[0];
            byte arrayZ = Encoding.Default.GetBytes("Z")[0];

            // Zero and one both give A: zero here, and one through the else branch (1 + 65 - 1 =
            // 65).
            if (privateBytes[0] == 0)
            {
                privateBytes[0] = arrayA;
            }
            else if (privateBytes[0] > (arrayZ - arrayA + 1))
            {
                privateBytes[0] = arrayZ;
            }
            else
            {
                // Shifts into the letter range: 2 + 65 = 67, minus 1 gives 66, which is B; the
                // largest value reaching here, 26, gives 90, which is Z.
                privateBytes[0] += arrayA;
                privateBytes[0]--;
            }

            return Encoding.Default.GetString(privateBytes);
        }

        /// <summary>
        /// Muestra las versiones en el cuadro
        /// </summary>
        private void MostrarVersiones()
        {
            // Only these three labels are set here; every other version label is written inside
            // ObtenerVersiones.
            lblTestAjuste.Text = this.vTestAjuste;
            lblTestAjustePesaje.Text = this.vTestAjustePesaje;
            lblPosForNet.Text = this.vPosForNet;
            
        }

        /// <summary>
        /// Traducción de la pantalla
        /// </summary>
        private void TraducirPantalla()
        {
            // Message numbers 1 to 22 are looked up in AccesoMensajes and replace the designer
            // captions.
            lblConexionPos.Text = AccesoMensajes.ObtenerTraduccion(1);
            lblSoftwarePc.Text = AccesoMensajes.ObtenerTraduccion(2);
            lblDriverPid.Text = AccesoMensajes.ObtenerTraduccion(3);
            lblControles.Text = AccesoMensajes.ObtenerTraduccion(4);
            lblSoftware1.Text = AccesoMensajes.ObtenerTraduccion(5);
            lblAjusteTest.Text = AccesoMensajes.ObtenerTraduccion(6);
            lblAjuste.Text = AccesoMensajes.ObtenerTraduccion(7);
            lblPesaje.Text = AccesoMensajes.ObtenerTraduccion(8);
            lblDriverUsb.Text = AccesoMensajes.ObtenerTraduccion(9);
            lblPasarela.Text = AccesoMensajes.ObtenerTraduccion(10);
            lblSoftware2.Text = AccesoMensajes.ObtenerTraduccion(11);
            lblConexionUsb.Text = AccesoMensajes.ObtenerTraduccion(12);
            lblSoftwareMicro.Text = AccesoMensajes.ObtenerTraduccion(13);
            lblComunicacion.Text = AccesoMensajes.ObtenerTraduccion(14);
            lblHardware1.Text = AccesoMensajes.ObtenerTraduccion(15);
            lblGestorImpresion.Text = AccesoMensajes.ObtenerTraduccion(16);
            lblHardware2.Text = AccesoMensajes.ObtenerTraduccion(17);
            lblGestorPesaje.Text = AccesoMensajes.ObtenerTraduccion(18);
            lblSoftware3.Text = AccesoMensajes.ObtenerTraduccion(19);
            lblGestorDisplay.Text = AccesoMensajes.ObtenerTraduccion(20);
            lblHardware3.Text = AccesoMensajes.ObtenerTraduccion(21);
            lblConexionI2C.Text = AccesoMensajes.ObtenerTraduccion(22);
        }

        /// <summary>
        /// Envia la petición de versión de la placa de interface
        /// </summary>
        public static void EnviarPeticionVersionPlacaInterface()
        {
            // The first array byte doubles as the message length, so with {3, 1, 48} all three
            // bytes are sent.
            PutMensajeImpresora((short)versionPlacaInterface[0], versionPlacaInterface);
        }

        /// <summary>
        /// Envia la petición de versión hardware de la placa de interface
        /// </summary>
        public static void EnviarPeticionVersionHardwarePlacaInterface()
        {
            // Same scheme: the length is the first byte of versionHardwarePlacaInterface.
            PutMensajeImpresora((short)versionHardwarePlacaInterface[0], versionHardwarePlacaInterface);
        }

        /// <summary>
        /// Envia la petición de versión de las comunicaciones
        /// </summary>
        public static void EnviarPeticionVersionComunicaciones()
        {
            // Same scheme: the length is the first byte of versionComunicaciones.
            PutMensajeImpresora((short)versionComunicaciones[0], versionComunicaciones);
        }



        /// <summary>
        /// Método que cierra el formulario
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>

        private void btnCerrar_Click(object sender, EventArgs e)
        {
               // Close raises FormClosed, which hides and shrinks the window in
               // Versiones_FormClosed.
               Close();               
        }

        /// <summary>
        /// Efecto aparición de los controles
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Versiones_Shown(object sender, EventArgs e)
        {
            // The form is made fully transparent before growing from 1x1 to 770x410, so the resize
            // is not seen.
            this.Opacity = 0;
            this.Size = tamanioMax;
            Refresh();
            this.Opacity = 0.1;
            Refresh();
            // Raises opacity in 0.1 steps from 0.2 toward 1; since d adds 0.1 in floating point,
            // the last value may differ slightly from 1.
            for (double d = 0.2; d <= 1; d += 0.1)
            {
                this.Opacity = d;
                Thread.Sleep(1);
                // DoEvents lets the window repaint between steps, because the loop runs on the UI
                // thread inside the Shown handler.
                Application.DoEvents();
            }
        }

        /// <summary>
        /// Cierre del frm
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Versiones_FormClosed(object sender, FormClosedEventArgs e)
        {
            // Restores the 1x1 size set by the constructor.
            Visible = false;
            Size = MinimumSize;
        }

        /// <summary>
        /// Libera los recursos utilizados
        /// </summary>
        /// <param name="disposing"></param>
        protected override void Dispose(bool disposing)
        {
            // The designer components are released only when called with disposing true, not from
            // a finalizer.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Inicialización de los controles del formulario
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.lblConexionPos = new System.Windows.Forms.Label();
            this.lblPosForNet = new System.Windows.Forms.Label();
            this.lblSoftwarePc = new System.Windows.Forms.Label();
            this.lblDriverPid = new System.Windows.Forms.Label();
            this.lblDriverUsb = new System.Windows.Forms.Label();
            this.lblControles = new System.Windows.Forms.Label();
            this.lblPasarela = new System.Windows.Forms.Label();
            this.lblAjusteTest = new System.Windows.Forms.Label();
            this.lblSoftware1 = new System.Windows.Forms.Label();
            this.lblSoftware2 = new System.Windows.Forms.Label();
            this.lblTestAjuste = new System.Windows.Forms.Label();
            this.lblTestAjustePesaje = new System.Windows.Forms.Label();
            this.lblDriver = new System.Windows.Forms.Label();
            this.lblPesaje = new System.Windows.Forms.Label();
            this.lblAjuste = new System.Windows.Forms.Label();
            this.lblConexionUsb = new System.Windows.Forms.Label();
            this.lblSoftwareMicro = new System.Windows.Forms.Label();
            this.lblComunicacion = new System.Windows.Forms.Label();
            this.lblGestorImpresion = new System.Windows.Forms.Label();
            this.lblGestorPesaje = new System.Windows.Forms.Label();
            this.lblGestorDisplay = new System.Windows.Forms.Label();
            this.lblConexionI2C = new System.Windows.Forms.Label();
            this.lblSoftware3 = new System.Windows.Forms.Label();
            this.lblHardware1 = new System.Windows.Forms.Label();
            this.lblHardware2 = new System.Windows.Forms.Label();
            this.lblHardware3 = new System.Windows.Forms.Label();
            this.btnCerrar = new System.Windows.Forms.Button();
            this.lblEprom = new System.Windows.Forms.Label();
            this.lblVersionGestorImpresion = new System.Windows.Forms.Label();
            this.lblVersionPlacaInterface = new System.Windows.Forms.Label();
            this.lblVersionDisplayGrafico = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // lblConexionPos
            // 
            this.lblConexionPos.BackColor = System.Drawing.Color.White;
            this.lblConexionPos.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblConexionPos.ForeColor = System.Drawing.Color.Navy;
            this.lblConexionPos.Location = new System.Drawing.Point(2, 114);
            this.lblConexionPos.Name = "lblConexionPos";
            this.lblConexionPos.Size = new System.Drawing.Size(76, 46);
            this.lblConexionPos.TabIndex = 1;
            this.lblConexionPos.Text = "Conexión SW con Software POS";
            // 
            // lblPosForNet
            // 
            this.lblPosForNet.BackColor = System.Drawing.Color.White;
            this.lblPosForNet.Font = new System.Drawing.Font("Arial", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblPosForNet.ForeColor = System.Drawing.Color.DarkRed;
            this.lblPosForNet.Location = new System.Drawing.Point(116, 219);
            this.lblPosForNet.Name = "lblPosForNet";
            this.lblPosForNet.Size = new System.Drawing.Size(62, 17);
            this.lblPosForNet.TabIndex = 3;
            this.lblPosForNet.Text = "100-C";
            // 
            // lblSoftwarePc
            // 
            this.lblSoftwarePc.BackColor = System.Drawing.Color.White;
            this.lblSoftwarePc.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblSoftwarePc.ForeColor = System.Drawing.Color.Navy;
            this.lblSoftwarePc.Location = new System.Drawing.Point(171, 29);
            this.lblSoftwarePc.Name = "lblSoftwarePc";
            this.lblSoftwarePc.Size = new System.Drawing.Size(163, 20);
            this.lblSoftwarePc.TabIndex = 4;
            this.lblSoftwarePc.Text = "SOFTWARE DE PC";
            // 
            // lblDriverPid
            // 
            this.lblDriverPid.BackColor = System.Drawing.Color.White;
            this.lblDriverPid.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblDriverPid.ForeColor = System.Drawing.Color.Navy;
            this.lblDriverPid.Location = new System.Drawing.Point(104, 67);
            this.lblDriverPid.Name = "lblDriverPid";
            this.lblDriverPid.Size = new System.Drawing.Size(163, 38);
            this.lblDriverPid.TabIndex = 6;
            this.lblDriverPid.Text = "DRIVER PID: Peso Impresión Display";
            // 
            // lblDriverUsb
            // 
            this.lblDriverUsb.BackColor = System.Drawing.Color.White;
            this.lblDriverUsb.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblDriverUsb.ForeColor = System.Drawing.Color.Navy;
            this.lblDriverUsb.Location = new System.Drawing.Point(281, 67);
            this.lblDriverUsb.Name = "lblDriverUsb";
            this.lblDriverUsb.Size = new System.Drawing.Size(116, 38);
            this.lblDriverUsb.TabIndex = 7;
            this.lblDriverUsb.Text = "DRIVER USB";
            // 
            // lblControles
            // 
            this.lblControles.BackColor = System.Drawing.Color.White;
            this.lblControles.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblControles.ForeColor = System.Drawing.Color.Navy;
            this.lblControles.Location = new System.Drawing.Point(116, 123);
            this.lblControles.Name = "lblControles";
            this.lblControles.Size = new System.Drawing.Size(129, 39);
            this.lblControles.TabIndex = 8;
            this.lblControles.Text = "Control de pesaje, impresión y display";
            // 
            // lblPasarela
            // 
            this.lblPasarela.BackColor = System.Drawing.Color.White;
            this.lblPasarela.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblPasarela.ForeColor = System.Drawing.Color.Navy;
            this.lblPasarela.Location = new System.Drawing.Point(281, 130);
            this.lblPasarela.Name = "lblPasarela";
            this.lblPasarela.Size = new System.Drawing.Size(116, 82);
            this.lblPasarela.TabIndex = 9;
            this.lblPasarela.Text = "Pasarela de comunicaciones entre el driver PID y la microelectrónica";
            // 
            // lblAjusteTest
            // 
            this.lblAjusteTest.BackColor = System.Drawing.Color.White;
            this.lblAjusteTest.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblAjusteTest.ForeColor = System.Drawing.Color.Navy;
            this.lblAjusteTest.Location = new System.Drawing.Point(116, 252);
            this.lblAjusteTest.Name = "lblAjusteTest";
            this.lblAjusteTest.Size = new System.Drawing.Size(129, 21);
            this.lblAjusteTest.TabIndex = 10;
            this.lblAjusteTest.Text = "Ajustes y test";
            // 
            // lblSoftware1
            // 
            this.lblSoftware1.BackColor = System.Drawing.Color.White;
            this.lblSoftware1.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblSoftware1.ForeColor = System.Drawing.Color.Navy;
            this.lblSoftware1.Location = new System.Drawing.Point(116, 167);
            this.lblSoftware1.Name = "lblSoftware1";
            this.lblSoftware1.Size = new System.Drawing.Size(109, 45);
            this.lblSoftware1.TabIndex = 11;
            this.lblSoftware1.Text = "SW03: Pesaje, SW04: Impresión, SW05: Display";
            // 
            // lblSoftware2
            // 
            this.lblSoftware2.BackColor = System.Drawing.Color.White;
            this.lblSoftware2.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblSoftware2.ForeColor = System.Drawing.Color.Navy;
            this.lblSoftware2.Location = new System.Drawing.Point(281, 235);
            this.lblSoftware2.Name = "lblSoftware2";
            this.lblSoftware2.Size = new System.Drawing.Size(109, 38);
            this.lblSoftware2.TabIndex = 12;
            this.lblSoftware2.Text = "SW02A: WXP, SW02B: Linux";
            // 
            // lblTestAjuste
            // 
            this.lblTestAjuste.BackColor = System.Drawing.Color.White;
            this.lblTestAjuste.Font = new System.Drawing.Font("Arial", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblTestAjuste.ForeColor = System.Drawing.Color.DarkRed;
            this.lblTestAjuste.Location = new System.Drawing.Point(116, 293);
            this.lblTestAjuste.Name = "lblTestAjuste";
            this.lblTestAjuste.Size = new System.Drawing.Size(62, 17);
            this.lblTestAjuste.TabIndex = 13;
            this.lblTestAjuste.Text = "100-G";
            // 
            // lblTestAjustePesaje
            // 
            this.lblTestAjustePesaje.BackColor = System.Drawing.Color.White;
            this.lblTestAjustePesaje.Font = new System.Drawing.Font("Arial", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblTestAjustePesaje.ForeColor = System.Drawing.Color.DarkRed;
            this.lblTestAjustePesaje.Location = new System.Drawing.Point(116, 332);
            this.lblTestAjustePesaje.Name = "lblTestAjustePesaje";
            this.lblTestAjustePesaje.Size = new System.Drawing.Size(62, 17);
            this.lblTestAjustePesaje.TabIndex = 14;
            this.lblTestAjustePesaje.Text = "100-G";
            // 
            // lblDriver
            // 
            this.lblDriver.BackColor = System.Drawing.Color.White;
            this.lblDriver.Font = new System.Drawing.Font("Arial", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblDriver.ForeColor = System.Drawing.Color.DarkRed;
            this.lblDriver.Location = new System.Drawing.Point(281, 293);
            this.lblDriver.Name = "lblDriver";
            this.lblDriver.Size = new System.Drawing.Size(109, 17);
            this.lblDriver.TabIndex = 15;
            this.lblDriver.Text = "100-F/101-A";
            // 
            // lblPesaje
            // 
            this.lblPesaje.BackColor = System.Drawing.Color.White;
            this.lblPesaje.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblPesaje.ForeColor = System.Drawing.Color.Navy;
            this.lblPesaje.Location = new System.Drawing.Point(116, 276);
            this.lblPesaje.Name = "lblPesaje";
            this.lblPesaje.Size = new System.Drawing.Size(97, 17);
            this.lblPesaje.TabIndex = 16;
            this.lblPesaje.Text = "SW Pesaje";
            // 
            // lblAjuste
            // 
            this.lblAjuste.BackColor = System.Drawing.Color.White;
            this.lblAjuste.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblAjuste.ForeColor = System.Drawing.Color.Navy;
            this.lblAjuste.Location = new System.Drawing.Point(116, 315);
            this.lblAjuste.Name = "lblAjuste";
            this.lblAjuste.Size = new System.Drawing.Size(97, 17);
            this.lblAjuste.TabIndex = 17;
            this.lblAjuste.Text = "SW Ajuste";
            // 
            // lblConexionUsb
            // 
            this.lblConexionUsb.BackColor = System.Drawing.Color.White;
            this.lblConexionUsb.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblConexionUsb.ForeColor = System.Drawing.Color.DarkGreen;
            this.lblConexionUsb.Location = new System.Drawing.Point(414, 130);
            this.lblConexionUsb.Name = "lblConexionUsb";
            this.lblConexionUsb.Size = new System.Drawing.Size(64, 50);
            this.lblConexionUsb.TabIndex = 18;
            this.lblConexionUsb.Text = "Conexión Física USB";
            // 
            // lblSoftwareMicro
            // 
            this.lblSoftwareMicro.BackColor = System.Drawing.Color.White;
            this.lblSoftwareMicro.Font = new System.Drawing.Font("Arial", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblSoftwareMicro.ForeColor = System.Drawing.Color.Navy;
            this.lblSoftwareMicro.Location = new System.Drawing.Point(542, 21);
            this.lblSoftwareMicro.Name = "lblSoftwareMicro";
            this.lblSoftwareMicro.Size = new System.Drawing.Size(193, 20);
            this.lblSoftwareMicro.TabIndex = 19;
            this.lblSoftwareMicro.Text = "SOFTWARE DE MICRO";
            // 
            // lblComunicacion
            // 
            this.lblComunicacion.BackColor = System.Drawing.Color.White;
            this.lblComunicacion.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblComunicacion.ForeColor = System.Drawing.Color.Navy;
            this.lblComunicacion.Location = new System.Drawing.Point(505, 81);
            this.lblComunicacion.Name = "lblComunicacion";
            this.lblComunicacion.Size = new System.Drawing.Size(104, 39);
            this.lblComunicacion.TabIndex = 20;
            this.lblComunicacion.Text = "Comunicación USB con el PC";
            // 
            // lblGestorImpresion
            // 
            this.lblGestorImpresion.BackColor = System.Drawing.Color.White;
            this.lblGestorImpresion.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblGestorImpresion.ForeColor = System.Drawing.Color.Navy;
            this.lblGestorImpresion.Location = new System.Drawing.Point(634, 81);
            this.lblGestorImpresion.Name = "lblGestorImpresion";
            this.lblGestorImpresion.Size = new System.Drawing.Size(110, 39);
            this.lblGestorImpresion.TabIndex = 21;
            this.lblGestorImpresion.Text = "Gestor de impresión";
            // 
            // lblGestorPesaje
            // 
            this.lblGestorPesaje.BackColor = System.Drawing.Color.White;
            this.lblGestorPesaje.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblGestorPesaje.ForeColor = System.Drawing.Color.Navy;
            this.lblGestorPesaje.Location = new System.Drawing.Point(616, 212);
            this.lblGestorPesaje.Name = "lblGestorPesaje";
            this.lblGestorPesaje.Size = new System.Drawing.Size(110, 24);
            this.lblGestorPesaje.TabIndex = 22;
            this.lblGestorPesaje.Text = "Gestor de pesaje";
            // 
            // lblGestorDisplay
            // 
            this.lblGestorDisplay.BackColor = System.Drawing.Color.White;
            this.lblGestorDisplay.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblGestorDisplay.ForeColor = System.Drawing.Color.Navy;
            this.lblGestorDisplay.Location = new System.Drawing.Point(616, 306);
            this.lblGestorDisplay.Name = "lblGestorDisplay";
            this.lblGestorDisplay.Size = new System.Drawing.Size(110, 33);
            this.lblGestorDisplay.TabIndex = 23;
            this.lblGestorDisplay.Text = "Gestor de display comprador";
            // 
            // lblConexionI2C
            // 
            this.lblConexionI2C.BackColor = System.Drawing.Color.White;
            this.lblConexionI2C.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblConexionI2C.ForeColor = System.Drawing.Color.DarkGreen;
            this.lblConexionI2C.Location = new System.Drawing.Point(543, 258);
            this.lblConexionI2C.Name = "lblConexionI2C";
            this.lblConexionI2C.Size = new System.Drawing.Size(60, 35);
            this.lblConexionI2C.TabIndex = 24;
            this.lblConexionI2C.Text = "Conexión I2C";
            // 
            // lblSoftware3
            // 
            this.lblSoftware3.BackColor = System.Drawing.Color.White;
            this.lblSoftware3.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblSoftware3.ForeColor = System.Drawing.Color.Navy;
            this.lblSoftware3.Location = new System.Drawing.Point(616, 236);
            this.lblSoftware3.Name = "lblSoftware3";
            this.lblSoftware3.Size = new System.Drawing.Size(67, 21);
            this.lblSoftware3.TabIndex = 25;
            this.lblSoftware3.Text = "SW00.01";
            // 
            // lblHardware1
            // 
            this.lblHardware1.BackColor = System.Drawing.Color.White;
            this.lblHardware1.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblHardware1.ForeColor = System.Drawing.Color.Navy;
            this.lblHardware1.Location = new System.Drawing.Point(505, 124);
            this.lblHardware1.Name = "lblHardware1";
            this.lblHardware1.Size = new System.Drawing.Size(98, 21);
            this.lblHardware1.TabIndex = 26;
            this.lblHardware1.Text = "HW01.01/SW01.01";
            // 
            // lblHardware2
            // 
            this.lblHardware2.BackColor = System.Drawing.Color.White;
            this.lblHardware2.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblHardware2.ForeColor = System.Drawing.Color.Navy;
            this.lblHardware2.Location = new System.Drawing.Point(634, 124);
            this.lblHardware2.Name = "lblHardware2";
            this.lblHardware2.Size = new System.Drawing.Size(98, 21);
            this.lblHardware2.TabIndex = 27;
            this.lblHardware2.Text = "HW01.02/SW01.02";
            // 
            // lblHardware3
            // 
            this.lblHardware3.BackColor = System.Drawing.Color.White;
            this.lblHardware3.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblHardware3.ForeColor = System.Drawing.Color.Navy;
            this.lblHardware3.Location = new System.Drawing.Point(616, 341);
            this.lblHardware3.Name = "lblHardware3";
            this.lblHardware3.Size = new System.Drawing.Size(104, 33);
            this.lblHardware3.TabIndex = 28;
            this.lblHardware3.Text = "HW00.02/SW00.02/Fonts00.02";
            // 
            // btnCerrar
            // 
            this.btnCerrar.BackColor = System.Drawing.Color.Transparent;
            this.btnCerrar.Image = global::Images.delete2;
            this.btnCerrar.Location = new System.Drawing.Point(0, 0);
            this.btnCerrar.Name = "btnCerrar";
            this.btnCerrar.Size = new System.Drawing.Size(40, 40);
            this.btnCerrar.TabIndex = 29;
            this.btnCerrar.UseVisualStyleBackColor = false;
            this.btnCerrar.Click += new System.EventHandler(this.btnCerrar_Click);
            // 
            // lblEprom
            // 
            this.lblEprom.BackColor = System.Drawing.Color.White;
            this.lblEprom.Font = new System.Drawing.Font("Arial", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblEprom.ForeColor = System.Drawing.Color.DarkRed;
            this.lblEprom.Location = new System.Drawing.Point(616, 258);
            this.lblEprom.Name = "lblEprom";
            this.lblEprom.Size = new System.Drawing.Size(109, 17);
            this.lblEprom.TabIndex = 30;
            this.lblEprom.Text = "100";
            // 
            // lblVersionGestorImpresion
            // 
            this.lblVersionGestorImpresion.BackColor = System.Drawing.Color.White;
            this.lblVersionGestorImpresion.Font = new System.Drawing.Font("Arial", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblVersionGestorImpresion.ForeColor = System.Drawing.Color.DarkRed;
            this.lblVersionGestorImpresion.Location = new System.Drawing.Point(635, 147);
            this.lblVersionGestorImpresion.Name = "lblVersionGestorImpresion";
            this.lblVersionGestorImpresion.Size = new System.Drawing.Size(109, 17);
            this.lblVersionGestorImpresion.TabIndex = 31;
            this.lblVersionGestorImpresion.Text = "1/102-K";
            // 
            // lblVersionPlacaInterface
            // 
            this.lblVersionPlacaInterface.BackColor = System.Drawing.Color.White;
            this.lblVersionPlacaInterface.Font = new System.Drawing.Font("Arial", 11.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblVersionPlacaInterface.ForeColor = System.Drawing.Color.DarkRed;
            this.lblVersionPlacaInterface.Location = new System.Drawing.Point(505, 147);
            this.lblVersionPlacaInterface.Name = "lblVersionPlacaInterface";
            this.lblVersionPlacaInterface.Size = new System.Drawing.Size(104, 17);
            this.lblVersionPlacaInterface.TabIndex = 32;
            this.lblVersionPlacaInterface.Text = "1/101-A";
            // 
            // lblVersionDisplayGrafico
            // 
            this.lblVersionDisplayGrafico.BackColor = System.Drawing.Color.White;
            this.lblVersionDisplayGrafico.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblVersionDisplayGrafico.ForeColor = System.Drawing.Color.DarkRed;
            this.lblVersionDisplayGrafico.Location = new System.Drawing.Point(616, 370);
            this.lblVersionDisplayGrafico.Name = "lblVersionDisplayGrafico";
            this.lblVersionDisplayGrafico.Size = new System.Drawing.Size(132, 17);
            this.lblVersionDisplayGrafico.TabIndex = 33;
            this.lblVersionDisplayGrafico.Text = "X-1/G-205/B-PC001";
            // 
            // Versiones
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.BackgroundImage = global::Images.versiones;
            this.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
            this.ClientSize = new System.Drawing.Size(775, 408);
            this.ControlBox = false;
            this.Controls.Add(this.lblVersionDisplayGrafico);
            this.Controls.Add(this.lblVersionPlacaInterface);
            this.Controls.Add(this.lblVersionGestorImpresion);
            this.Controls.Add(this.lblEprom);
            this.Controls.Add(this.btnCerrar);
            this.Controls.Add(this.lblHardware3);
            this.Controls.Add(this.lblHardware2);
            this.Controls.Add(this.lblHardware1);
            this.Controls.Add(this.lblSoftware3);
            this.Controls.Add(this.lblConexionI2C);
            this.Controls.Add(this.lblGestorPesaje);
            this.Controls.Add(this.lblGestorImpresion);
            this.Controls.Add(this.lblComunicacion);
            this.Controls.Add(this.lblSoftwareMicro);
            this.Controls.Add(this.lblConexionUsb);
            this.Controls.Add(this.lblAjuste);
            this.Controls.Add(this.lblPesaje);
            this.Controls.Add(this.lblDriver);
            this.Controls.Add(this.lblTestAjustePesaje);
            this.Controls.Add(this.lblTestAjuste);
            this.Controls.Add(this.lblSoftware2);
            this.Controls.Add(this.lblSoftware1);
            this.Controls.Add(this.lblAjusteTest);
            this.Controls.Add(this.lblPasarela);
            this.Controls.Add(this.lblControles);
            this.Controls.Add(this.lblDriverUsb);
            this.Controls.Add(this.lblDriverPid);
            this.Controls.Add(this.lblSoftwarePc);
            this.Controls.Add(this.lblPosForNet);
            this.Controls.Add(this.lblConexionPos);
            this.Controls.Add(this.lblGestorDisplay);
            this.DoubleBuffered = true;
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.MinimumSize = new System.Drawing.Size(42, 42);
            this.Name = "Versiones";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
            this.Shown += new System.EventHandler(this.Versiones_Shown);
            this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.Versiones_FormClosed);
            this.ResumeLayout(false);

        }

    }
}
