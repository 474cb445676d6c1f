using System;
using System.Drawing;
using System.Windows.Forms;

namespace Microsoft.PointOfService.DeviceSimulators
{
	/// <summary>
	/// The scale's window on the PC: weight, tare, price and unit price with their units, the text line and the
	/// zero / stable / tare indicators. The service object writes every value through the properties below.
	/// </summary>
	public class ScaleSimulatorWindow : System.Windows.Forms.Form
	{
		/// <summary>Where the window lies, so the blocking window can cover it exactly.</summary>
		public static Rectangle RecBounds;

		#region Variables Miembro
		private CustomLabel lblPeso;
		private CustomLabel lblTara;
		private CustomLabel lblPrecio;
		private CustomLabel lblPrecioUnitario;
		private Label lblPesoUnidad;
		private Label lblTareCompleteUnit;
		private Label lblPrecioUnidad;
		private Label lblUnitPriceCompleteUnit;
		private Label lblTexto;
		private Label lblEsc;
		private Label lblPesoMinimo;
		private Label lblPesoMaximo;
		private Label lblDiv;
		private Label lblCero;
		private Label lblEstable;
		private Label lblBotonTara;
		private Label lblBotonTaraFija;
		private Label lblPT;
		private Label lblTxtMin;

		private string lblPesoAnterior = "";
		private string lblTaraAnterior = "";
		private string lblPrecioAnterior = "";
		private string lblPrecioUnitarioAnterior = "";
		private string lblTaraTexto = "";
		private string lblTaraUnidad = "";
		private string lblPrecioUnitarioUnidadPeso = "";
		private string lblPrecioUnitarioUnidadPrecio = "";
		private string escUnidad = "";
		#endregion

		public ScaleSimulatorWindow()
		{
			InitializeComponent();
			RecBounds = Bounds;
		}

		#region Propiedades asociadas al Control
		public string LblPeso { get { return lblPeso.Text; } set { lblPeso.Text = value; } }
		public string LblTara { get { return lblTara.Text; } set { lblTara.Text = value; } }
		public string LblPrecio { get { return lblPrecio.Text; } set { lblPrecio.Text = value; } }
		public string LblPrecioUnitario { get { return lblPrecioUnitario.Text; } set { lblPrecioUnitario.Text = value; } }
		public string LblTexto { get { return lblTexto.Text; } set { lblTexto.Text = value; } }
		public string LblPesoUnidad { get { return lblPesoUnidad.Text; } set { lblPesoUnidad.Text = value; } }
		public string LblPrecioUnidad { get { return lblPrecioUnidad.Text; } set { lblPrecioUnidad.Text = value; } }
		public string LblTareCompleteUnit { get { return lblTareCompleteUnit.Text; } set { lblTareCompleteUnit.Text = value; } }
		public string LblUnitPriceCompleteUnit { get { return lblUnitPriceCompleteUnit.Text; } set { lblUnitPriceCompleteUnit.Text = value; } }
		public string LblEsc { get { return lblEsc.Text; } set { lblEsc.Text = value + " " + escUnidad; } }
		public string LblPesoMinimo { get { return lblPesoMinimo.Text; } set { lblPesoMinimo.Text = "Min " + value; } }
		public string LblPesoMaximo { get { return lblPesoMaximo.Text; } set { lblPesoMaximo.Text = "Max " + value; } }
		public string LblDiv { get { return lblDiv.Text; } set { lblDiv.Text = value; } }

		/// <summary>The values last drawn, so unchanged ones are not drawn again.</summary>
		public string LblPesoAnterior { get { return lblPesoAnterior; } set { lblPesoAnterior = value; } }
		public string LblTaraAnterior { get { return lblTaraAnterior; } set { lblTaraAnterior = value; } }
		public string LblPrecioAnterior { get { return lblPrecioAnterior; } set { lblPrecioAnterior = value; } }
		public string LblPrecioUnitarioAnterior { get { return lblPrecioUnitarioAnterior; } set { lblPrecioUnitarioAnterior = value; } }

		public string LblTaraTexto { get { return lblTaraTexto; } set { lblTaraTexto = value; } }
		public string LblTaraUnidad { get { return lblTaraUnidad; } set { lblTaraUnidad = value; } }
		public string LblPrecioUnitarioUnidadPeso { get { return lblPrecioUnitarioUnidadPeso; } set { lblPrecioUnitarioUnidadPeso = value; } }
		public string LblPrecioUnitarioUnidadPrecio { get { return lblPrecioUnitarioUnidadPrecio; } set { lblPrecioUnitarioUnidadPrecio = value; } }
		public string LblPrecioUnitarioUnidadSeparador { get { return "/"; } }
		public string EscUnidad { get { return escUnidad; } set { escUnidad = value; } }

		public Label LblEstable { get { return lblEstable; } }

		public bool BotonCero { get { return lblCero.Enabled; } set { lblCero.Enabled = value; } }
		public bool BotonEstable { get { return lblEstable.Enabled; } set { lblEstable.Enabled = value; } }
		public bool LblBotonTara { get { return lblBotonTara.Enabled; } set { lblBotonTara.Enabled = value; } }
		public bool LblBotonTaraFija { get { return lblBotonTaraFija.Enabled; } set { lblBotonTaraFija.Enabled = value; } }
		public bool LblPT { get { return lblPT.Visible; } set { lblPT.Visible = value; } }
		public bool LblTxtMinVisible { get { return lblTxtMin.Visible; } set { lblTxtMin.Visible = value; } }

		public bool BoolSobrePeso;
		public bool BoolMuestraGuiones;
		public bool BoolDivisiones;
		public bool BoolApagada;
		public bool ModoVentasUnitario;

		public decimal DecPeso;
		public decimal DecPesoDiv;
		public decimal DecPesoG;
		public decimal DecAutotaraDiv;
		public decimal DecTara;
		public decimal DecPrecio;
		public decimal DecPrecioUnitario;

		/// <summary>1 when a customer display is attached to the scale.</summary>
		public int CustomerDisplayPresent;
		/// <summary>Rounding mode of the prices (see Utilidades.FormatoNumeroRedondeo).</summary>
		public int IntRedondeo;

		public void VisualizaEscalon(bool visible)
		{
			lblEsc.Visible = visible;
			lblPesoMinimo.Visible = visible;
			lblPesoMaximo.Visible = visible;
		}

		public void VisualizaTara(bool visible)
		{
			lblTara.Visible = visible;
			lblTareCompleteUnit.Visible = visible;
		}
		#endregion

		protected override void OnMove(EventArgs e)
		{
			base.OnMove(e);
			RecBounds = Bounds;
		}

		protected override void OnResize(EventArgs e)
		{
			base.OnResize(e);
			RecBounds = Bounds;
		}

		#region Windows Form Designer generated code
		private static Label NuevaEtiqueta(string texto, int x, int y, int ancho)
		{
			Label etiqueta = new Label();
			etiqueta.Text = texto;
			etiqueta.Location = new Point(x, y);
			etiqueta.Size = new Size(ancho, 20);
			return etiqueta;
		}

		private static CustomLabel NuevoDisplay(int x, int y)
		{
			CustomLabel display = new CustomLabel();
			display.Location = new Point(x, y);
			display.Size = new Size(130, 40);
			return display;
		}

		private void InitializeComponent()
		{
			this.SuspendLayout();
			this.lblPeso = NuevoDisplay(10, 30);
			this.lblTara = NuevoDisplay(150, 30);
			this.lblPrecioUnitario = NuevoDisplay(290, 30);
			this.lblPrecio = NuevoDisplay(430, 30);
			this.lblPesoUnidad = NuevaEtiqueta("", 10, 75, 130);
			this.lblTareCompleteUnit = NuevaEtiqueta("", 150, 75, 130);
			this.lblUnitPriceCompleteUnit = NuevaEtiqueta("", 290, 75, 130);
			this.lblPrecioUnidad = NuevaEtiqueta("", 430, 75, 130);
			this.lblCero = NuevaEtiqueta(">0<", 10, 5, 40);
			this.lblEstable = NuevaEtiqueta("~", 55, 5, 40);
			this.lblBotonTara = NuevaEtiqueta("T", 100, 5, 40);
			this.lblBotonTaraFija = NuevaEtiqueta("TF", 145, 5, 40);
			this.lblPT = NuevaEtiqueta("PT", 190, 5, 40);
			this.lblTxtMin = NuevaEtiqueta("Min", 235, 5, 40);
			this.lblEsc = NuevaEtiqueta("", 10, 100, 130);
			this.lblPesoMinimo = NuevaEtiqueta("", 150, 100, 130);
			this.lblPesoMaximo = NuevaEtiqueta("", 290, 100, 130);
			this.lblDiv = NuevaEtiqueta("", 10, 125, 550);
			this.lblTexto = NuevaEtiqueta("", 10, 150, 550);
			this.lblTxtMin.Visible = false;
			this.lblPT.Visible = false;
			this.Controls.AddRange(new Control[] {
				lblPeso, lblTara, lblPrecioUnitario, lblPrecio, lblPesoUnidad, lblTareCompleteUnit, lblUnitPriceCompleteUnit,
				lblPrecioUnidad, lblCero, lblEstable, lblBotonTara, lblBotonTaraFija, lblPT, lblTxtMin, lblEsc,
				lblPesoMinimo, lblPesoMaximo, lblDiv, lblTexto });
			this.BackColor = System.Drawing.Color.Snow;
			this.ClientSize = new System.Drawing.Size(575, 180);
			this.ControlBox = false;
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "ScaleSimulatorWindow";
			this.Text = "Scale";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
			this.TopMost = true;
			this.ResumeLayout(false);
		}
		#endregion
	}
}
