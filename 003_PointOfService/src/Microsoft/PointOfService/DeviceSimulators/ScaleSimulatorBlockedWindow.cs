/*
 * Builds a topmost tool window with one label filling it and no control box, used to show a
 * message. The constructor lays out the controls, loads the "Scale" entries from scaleConfig.xml
 * under the configured path into alXmlScale, and then takes its size and position from
 * ScaleSimulatorWindow.RecBounds. The form starts hidden. Callers set Mensaje and TamanyoFuente to
 * change what the label shows.
 */
using System;
using System.Drawing;
using System.Collections;
using System.ComponentModel;
using Microsoft.Win32;
using System.Windows.Forms;

namespace Microsoft.PointOfService.DeviceSimulators
{
	/// <summary>
	/// Clase que define el comportamiento de la ventana que no esta habilitada: 
	/// Envíos de datos, modificación
	/// </summary>
	public class ScaleSimulatorBlockedWindow : System.Windows.Forms.Form
	{
		/// <summary>
		/// Constructor por defecto que inicializa y pone la
		/// interfaz gráfica de la ventana
		/// </summary>
		public ScaleSimulatorBlockedWindow()
		{
			InitializeComponent();
			// The path comes from the "pathTestAjuste" parameter, and the fixed relative part is
			// appended after it.
			string nombrePath = Utilidades.ObtenerParametrosDLL("pathTestAjuste"); 
			nombrePath += "\\CurrentConfig\\scaleConfig.xml"; 
			alXmlScale = Utilidades.CargarPropiedadesXML(nombrePath, "Scale"); 
			CargarPropiedades(false, nombrePath);
			this.Visible = false;		
		}

				#region Propiedades asociadas al Control

		//************************************************************************
		//                      PROPIEDADES ASOCIADAS AL CONTROL
		//************************************************************************

		/// <summary>
		/// Modifica el tamaño de la fuente, lo modifica si este es diferente
		/// </summary>
		public int TamanyoFuente
		{
			set{
				// A new font is built only when the size differs. The replacement drops the
				// designer's Bold style and always uses Microsoft Sans Serif.
				if(lblMensaje.Font.Size != value)
					lblMensaje.Font = new Font("Microsoft Sans Serif", value);
			}
		}

		/// <summary>
		/// Propiedad para modificar el mensaje que immprime el label del control
		/// </summary>
		public string Mensaje
		{
			set{
				lblMensaje.Text = value;
				// Refresh repaints at once, so the new text appears even before the message loop
				// runs again.
				this.lblMensaje.Refresh();
			}
		}

		#endregion


		private void CargarPropiedades(bool booleanoWMI, string nombreFichero)
		{
			try
			{
				// The window takes the same rectangle that ScaleSimulatorWindow keeps in its
				// static RecBounds.
				SetBounds(ScaleSimulatorWindow.RecBounds.X, ScaleSimulatorWindow.RecBounds.Y, ScaleSimulatorWindow.RecBounds.Width, ScaleSimulatorWindow.RecBounds.Height);
			}
			catch (System.Exception e)
			{
				// On any failure the form is closed, and the error is rethrown as a
				// PosControlException with ErrorCode.Extended and a translated prefix.
				this.Close();
				throw new PosControlException(AccesoMensajes.ObtenerTraduccion("ExceptionErrorDetected") + " " + e.Message, ErrorCode.Extended);
			}
		}


		#region Windows Form Designer generated code
		private void InitializeComponent()
		{
			this.lblMensaje = new System.Windows.Forms.Label();
			this.SuspendLayout();
			// 
			// lblMensaje
			// 
			this.lblMensaje.BackColor = System.Drawing.Color.Transparent;
			this.lblMensaje.Dock = System.Windows.Forms.DockStyle.Fill;
			this.lblMensaje.Font = new System.Drawing.Font("Microsoft Sans Serif", 30F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((System.Byte)(0)));
			this.lblMensaje.Location = new System.Drawing.Point(0, 0);
			this.lblMensaje.Name = "lblMensaje";
			this.lblMensaje.Size = new System.Drawing.Size(292, 266);
			this.lblMensaje.TabIndex = 1;
			this.lblMensaje.Text = "MENSAJE";
			this.lblMensaje.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// ScaleSimulatorBlockedWindow
			// 
			this.BackColor = System.Drawing.Color.Snow;
			this.ClientSize = new System.Drawing.Size(292, 266);
			this.ControlBox = false;
			this.Controls.Add(this.lblMensaje);
			this.DoubleBuffered = true;
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "ScaleSimulatorBlockedWindow";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.Manual;
			this.TopMost = true;
			this.ResumeLayout(false);

		}


		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}
		#endregion

		#region Variables Miembro

		//************************************************************************
		//                      VARIABLES NIVEL DE CLASE            
		//************************************************************************

		private System.ComponentModel.IContainer components;
		private System.Windows.Forms.Label lblMensaje;
		private ArrayList alXmlScale = new ArrayList();
		#endregion
	}
}
