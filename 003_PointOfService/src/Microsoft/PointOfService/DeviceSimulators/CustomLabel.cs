using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace Microsoft.PointOfService.DeviceSimulators
{
	/// <summary>
	/// Control que dibuja un texto ajustado a su área cliente o una cadena de error si no cabe.
	/// </summary>
	public class CustomLabel : System.Windows.Forms.Control
	{
		private System.Drawing.Brush foregroundBrush;
		private String text = "";
		private Color borderColor = Color.Black;
		private int numDigitosMax = 7;
		private string cadena_mns_error = "******";
		private int anchoMarco;
		private int anchoAreaCliente;
		private int altoMarco;
		private int altoAreaCliente;
		private bool modoCambioTamFont = false;                      
		private bool flag_num_text = true;
		private bool flag_cadena_error = false;
		private bool flag_text_modif = false;

		/// <summary>
		/// Constructor por defecto que inicializa los componentes
		/// de winform y almacena el tamaño de los marcos y del area
		/// cliente del control
		/// </summary>
		public CustomLabel() 
		{
			// Establecer el estilo del control para que, 
			InitializeComponent();

			// pinte su propia superficie,
			SetStyle(ControlStyles.AllPaintingInWmPaint, true);
			// With UserPaint and AllPaintingInWmPaint, all drawing happens in the Paint handler
			// and no separate background pass runs.
			SetStyle(ControlStyles.UserPaint, true);

			// y para evitar el parpadeo durante el presentado de la representación.
			SetStyle(ControlStyles.OptimizedDoubleBuffer, true);

			// This must come after InitializeComponent, which wires the TextChanged handler.
			// Raising it here means ObtenerFlagTextoMod starts as true.
			OnTextChanged(EventArgs.Empty);
		} 


		#region Métodos


		//************************************************************************
		//                         MÉTODOS
		//************************************************************************
		/// <summary>
		/// Método que dibuja el control, utiliza una gráfica de entrada, si el brush de foreground no ha sido seteado a NULL, 
		/// es diferente a NULL. Utiliza una gráfica para pintar la cadena, que se comprueba si es mayor que el control,en este caso se 
		/// intenta modificar el tamaño de la fuente antes de utilizar la cadena de error. Comprueba también la altura de la fuente.
		/// </summary>
		/// <param name="canvas">Gráfica a pintar las cadenas</param>
		private void DibujarControl(Graphics canvas)
		{
			StringFormat strFmtGen = new StringFormat(StringFormat.GenericTypographic);
			canvas.TextRenderingHint =
				System.Drawing.Text.TextRenderingHint.AntiAlias;
			PointF ptoOrigen = new PointF(0, 0);

			// The error string is always measured and drawn at a fixed 40 points, whatever Font is
			// set to, so it looks the same in every mode.
			Font fuenteExcedida = new Font(this.Font.FontFamily, 40, this.Font.Style);
			PointF ptoCadenError = PtoOrigenCadena(CalcularTamCadena(ptoOrigen, canvas, fuenteExcedida, cadena_mns_error));
			SizeF tamCadena = CalcularTamCadena(ptoOrigen, canvas, this.Font);
			// Numero picks the placement: right-aligned and vertically centred when true, left and
			// bottom-anchored when false.
			PointF ptoCadena = PtoOrigenCadena(tamCadena,flag_num_text);
			
			if(foregroundBrush == null)
			{
				using (System.Drawing.Brush br = new System.Drawing.SolidBrush(this.ForeColor))
				{
					// The height check comes first. Text that is too tall shows the error string
					// even when shrink mode is on.
					if(ComprobarAlturaFont(tamCadena))
					{
						if(ComprobarAnchuraString(tamCadena,text))
						{
							canvas.DrawString(text, this.Font, br, ptoCadena.X, ptoCadena.Y,StringFormat.GenericTypographic);
							flag_cadena_error = false;
						}
						else if(modoCambioTamFont)
						{
							// Shrink mode only lowers the size. The retried text is placed with
							// the one-argument overload, which right-aligns it whatever Numero is.
							Font fNueva = fuenteTamSobrepasado(ptoCadena, canvas);
							tamCadena = CalcularTamCadena(ptoOrigen, canvas, fNueva);
							ptoCadena = PtoOrigenCadena(tamCadena);
							// The character-count limit still applies here. Text longer than
							// NumeroDigitosMaximo shows the error string at any font size.
							if(ComprobarAnchuraString(tamCadena,text))
							{
								canvas.DrawString(text, fNueva, br, ptoCadena.X, ptoCadena.Y,StringFormat.GenericTypographic);
								flag_cadena_error = false;
							}
							else
							{
								canvas.DrawString(cadena_mns_error,fuenteExcedida,br,ptoCadenError.X,ptoCadenError.Y,StringFormat.GenericTypographic);
								flag_cadena_error = true;
							}
						}
						else
						{
							canvas.DrawString(cadena_mns_error,fuenteExcedida,br,ptoCadenError.X,ptoCadenError.Y,StringFormat.GenericTypographic);
							flag_cadena_error = true;
						}
					}
					else
					{
						canvas.DrawString(cadena_mns_error,fuenteExcedida,br,ptoCadenError.X,ptoCadenError.Y,StringFormat.GenericTypographic);
						flag_cadena_error = true;
					}
					// These sizes feed the ObtenerAncho/Alto properties, which stay zero until the
					// first paint. In shrink mode they hold the size at the reduced font.
					RectangleF rectCliente = this.ClientRectangle;
					anchoMarco = Convert.ToInt32(tamCadena.Width);
					anchoAreaCliente = Convert.ToInt32(this.ClientSize.Width );
					altoMarco = Convert.ToInt32(tamCadena.Height);
					altoAreaCliente = Convert.ToInt32(this.ClientSize.Height);
				}
			}
			else
			{
				canvas.DrawString(text, this.Font, this.foregroundBrush,this.ClientRectangle.X, this.ClientRectangle.Y);
				flag_cadena_error = false;
			}
		}

		/// <summary>
		/// Método que comprueba el punto origen para alinear el texto a la derecha del control
		/// Se calcula en forma proporcional a los tamaños de ancho y alto en puntos.
		/// </summary>
		/// <param name="tamCadena">tamaño de la cadena a pintar</param>
		/// <returns>Punto Origen de la cadena a pintar en el control</returns>
		private Point PtoOrigenCadena(SizeF tamCadena)
		{
			int x, y;
			Size tamAreaCli = this.ClientSize;
			// The text's right edge meets the client's right edge. With a client of 80x60 and text
			// of 50x20, the origin is (30,20). Text wider than the client gives a negative x.
			x =tamAreaCli.Width - Convert.ToInt32(tamCadena.Width);
			y = (this.ClientSize.Height - Convert.ToInt32(tamCadena.Height) )/2; 
			return new Point(x,y);
		}

		/// <summary>
		/// Método que comprueba el punto origen para alinear el texto a la derecha del control o a la izquierda
		/// Se calcula en forma proporcional a los tamaños de ancho y alto en puntos.
		/// </summary>
		/// <param name="tamCadena">Tamaño de la cadena</param>
		/// <param name="flag">Flag que se activa para la derecha, false izquierda</param>
		/// <returns>Punto Origen de la cadena a pintar en el control</returns>
		private Point PtoOrigenCadena(SizeF tamCadena, bool flag)
		{
			int x, y;
			if(flag)
			{
				Size tamAreaCli = this.ClientSize;
				x =tamAreaCli.Width - Convert.ToInt32(tamCadena.Width);
				y = (this.ClientSize.Height - Convert.ToInt32(tamCadena.Height) )/2; 
			}
			else
			{
				x = 0;
				// The text sits 3 pixels above the bottom. With a client height of 60 and text
				// height of 20, y is 37.
				y = this.ClientRectangle.Bottom - Convert.ToInt32(tamCadena.Height) -3; 
			}
			return new Point(x,y);
		}		

		/// <summary>
		/// Comprueba la altura de la fuente de texto de la cadena y la compara con la altura del área cliente
		/// </summary>
		/// <param name="tamCadena">Tamaño de la cadena</param>
		/// <returns>booleano verdadero/falso indica si el tamaño de la cadena es correcto</returns>
		private bool ComprobarAlturaFont(SizeF tamCadena)
		{
			bool valor = true;
			// Text may be up to 10 pixels taller than the client area. With a client height of 60,
			// text 70 high passes and text 71 high fails.
			if(this.ClientSize.Height + 10 < Convert.ToInt32( tamCadena.Height))
				valor = false;
			return valor;	
		}

		/// <summary>
		/// Método que calcula el tamaño de una cadena teniendo en cuenta el punto de origen de la cadena en un gráfico
		/// con una fuente determinada
		/// </summary>
		/// <param name="ptoOrigenCadena">Punto origen de la cadena</param>
		/// <param name="grafico">gráfico con la fuente a pintar</param>
		/// <param name="fuente">Fuente determinada</param>
		/// <returns>Tamaño de la cadena</returns>
		private SizeF CalcularTamCadena(PointF ptoOrigenCadena, Graphics grafico, Font fuente)
		{
			return grafico.MeasureString(text, fuente, ptoOrigenCadena,StringFormat.GenericTypographic);
		}
		/// <summary>
		/// Método que calcula el tamaño de una cadena teniendo en cuenta el punto de origen de la cadena en un gráfico
		/// con una fuente determinada,cadena determinada
		/// </summary>
		/// <param name="ptoOrigenCadena">Punto origen de la cadena</param>
		/// <param name="grafico">gráfico con la fuente a pintar</param>
		/// <param name="fuente">Fuente determinada</param>
		/// <param name="cadena">Cadena</param>
		/// <returns>Tamaño de la cadena</returns>
		private SizeF CalcularTamCadena(PointF ptoOrigenCadena, Graphics grafico, Font fuente, String cadena)
		{
			return grafico.MeasureString(cadena, fuente, ptoOrigenCadena,StringFormat.GenericTypographic);
		}
		/// <summary>
		/// Método que comprueba el tamaño de la cadena con respecto al tamaño del control en el ancho
		/// y en el máximo número de dígitos de la cadena si es numérica
		/// </summary>
		/// <param name="tamCadena">Tamaño de la cadena</param>
		/// <param name="cadena">Cadena a mostrar</param>
		/// <returns>Booleano indica si la anchura es correcta</returns>
		private bool ComprobarAnchuraString(SizeF tamCadena, string cadena)
		{
			bool valor = true;
			if(this.ClientSize.Width < Convert.ToInt32(tamCadena.Width))
				valor = false;
			// This counts every character, including separators. With the default of 7, "1234.567"
			// (8 characters) fails even if it fits. The cadena argument must not be null.
			if(cadena.Length > numDigitosMax)
				valor = false;
			return valor;
		}
		/// <summary>
		/// Método que comprueba el tamaño de la cadena con respecto al ancho del control
		/// </summary>
		/// <param name="tamCadena">Tamaño de la cadena</param>
		/// <returns>Booleano indica si la anchura es correcta</returns>
		private bool ComprobarAnchuraString(SizeF tamCadena)
		{
			bool valor = true;
			// This check is width only, so the font search stops on fit regardless of character
			// count.
			if(this.ClientSize.Width < Convert.ToInt32(tamCadena.Width))
				valor = false;
			return valor;
		}
		/// <summary>
		/// Método interno que busca la fuente adecuada para rellenar la anchura de los dos marcos. 
		/// Busca Una fuente con un tamaño en el que la cadena conquiste la anchura de los dos marcos
		/// </summary>
		/// <param name="pto">Punto origen</param>
		/// <param name="graph">Gráfico con la fuente a modificar y la proporción de las dimensiones de la cadena.</param>
		/// <returns>Fuente con la que mejora la visualización del control</returns>
		private Font fuenteTamSobrepasado(PointF pto, Graphics graph)
		{
			graph.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias;
			System.Drawing.Font fuente;
			SizeF tam;
			float fontSizeTemp = this.Font.Size;
			do
			{
				// 40 points is the floor, and that size is returned without measuring it. A
				// starting size of 40 or less returns 40 at once, which may be larger than the
				// current font.
				if(fontSizeTemp <= 40)
				{
					fuente =   new Font(this.Font.FontFamily, 40, this.Font.Style);
					break;
				}
				else
				{
					// The search steps down one point at a time from the current size. Starting at
					// 48, if the text first fits at 44, the method tries 47, 46, 45 and 44 and
					// returns 44.
					fuente =   new Font(this.Font.FontFamily, --fontSizeTemp, this.Font.Style);
					tam = graph.MeasureString(this.text, fuente, pto,StringFormat.GenericTypographic );
				}		
			}while(!ComprobarAnchuraString(tam));
			return fuente;
		}

		#endregion

		#region Propiedades

		/// <summary>
		/// Propiedad que obtiene el texto del control
		/// </summary>
		[Category("CustomLabel"),Browsable(true)]		
		public string TextLabel
		{
			get{return this.text;}
			set{
				this.text = value;
				// Unlike the Text setter, this raises TextChanged, so only this setter sets the
				// text-modified flag.
				OnTextChanged(System.EventArgs.Empty);
				Invalidate();
				// Update paints synchronously after Invalidate, so errorVisor already reflects the
				// new text when the setter returns.
				Update();
			}
		}

		
		/// <summary>
		/// Propiedad que obtiene el texto que aparece en la parte baja del control.
		/// </summary>
		[Browsable(true) ,Category("CustomLabel")]
		public override string Text
		{
			get{return this.text;}
			set{
				this.text = value;
				// No TextChanged event is raised here, so ObtenerFlagTextoMod is not set by this
				// setter.
				Invalidate();
				Update();
			}
		}

		/// <summary>
		/// Propiedad que permite modificar la acción a tomar cuando la cadena es sobrepasada. En este caso obtiene y modifica el flag de trabajo.
		/// </summary>
		[Category("CustomLabel"),Browsable(true)]
		public bool Modotrabajo
		{
			get{return this.modoCambioTamFont;}
			set{this.modoCambioTamFont = value;}
		}

		/// <summary>
		/// Propiedad que obtiene o modifica el número de dígitos máximo que aparece en el control
		/// </summary>
		[Browsable(true),Category("CustomLabel")]
		public int NumeroDigitosMaximo
		{
			get{return this.numDigitosMax;}
			set{this.numDigitosMax = value;}
		}

		/// <summary>
		/// Propiedad que obtiene o modifica la cadena de error que aparecerá cuando la cadena sea sobrepasada
		/// en sus dimensiones.
		/// </summary>
		[Category("CustomLabel"),Browsable(true)]
		public string CadenaMensaje
		{
			get{return cadena_mns_error;}
			set{this.cadena_mns_error = value;}
		}
		/// <summary>
		/// Propiedad que modifica u obtiene la alineación de la cadena de un texto en el control, alineación a la derecha o a la izquierda.
		/// </summary>
		[Browsable(true),Category("CustomLabel")]
		public bool Numero
		{
			get{return this.flag_num_text;}
			set{this.flag_num_text = value;}
		}

		/// <summary>
		/// Propiedad que obtiene el ancho del marco del control
		/// </summary>
		public int ObtenerAnchoMarco
		{
			get{return this.anchoMarco;}
		}
		/// <summary>
		/// Propiedad que obtiene el ancho del área cliente del control
		/// </summary>
		public int ObtenerAnchoAreaCliente
		{
			get{return this.anchoAreaCliente;}
		}
		/// <summary>
		/// Propiedad que obtiene el alto del marco del control
		/// </summary>
		public int ObtenerAltoMarco
		{
			get{return this.altoMarco;}
		}
		/// <summary>
		/// Propiedad que obtiene el alto del área cliente del control
		/// </summary>
		public int ObtenerAltoAreaCliente
		{
			get{return this.altoAreaCliente;}
		}
		/// <summary>
		/// Propiedad que devuelve un booleano de si hay un error del visor o no.
		/// </summary>
		public bool errorVisor
		{
			// This reflects only the most recent paint. It is not recomputed when properties
			// change until the control repaints.
			get{return this.flag_cadena_error;}
		}

		#endregion


		private void CustomLabel_Paint(object sender, System.Windows.Forms.PaintEventArgs e)
		{
			DibujarControl(e.Graphics);
		}

		/// <summary>
		/// Método para obtener y modificar el flag del texto modificado en el control
		/// </summary>
		public bool ObtenerFlagTextoMod
		{
			get{return flag_text_modif;}
			// The caller clears this to false to detect the next TextLabel change.
			set{flag_text_modif = value;}
		}

		private void CustomLabel_TextChanged(object sender, System.EventArgs e)
		{
			flag_text_modif = true;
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

		
		#region Código generado por el Diseñador de Windows Forms
		/// <summary> 
		/// Variable del diseñador requerida.
		/// </summary>
		private System.ComponentModel.IContainer components = null;

		/// <summary> 
		/// Método necesario para admitir el Diseñador. No se puede modificar 
		/// el contenido del método con el editor de código.
		/// </summary>
		private void InitializeComponent()
		{
			this.SuspendLayout();
			this.Size = new System.Drawing.Size(80, 60);
			this.Paint += new System.Windows.Forms.PaintEventHandler(this.CustomLabel_Paint);
			this.TextChanged += new System.EventHandler(this.CustomLabel_TextChanged);
			this.ResumeLayout(false);

		}
		#endregion
	}
}
