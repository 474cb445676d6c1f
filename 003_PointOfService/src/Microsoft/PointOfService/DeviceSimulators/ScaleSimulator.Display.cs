/*
 * Turns the simulated scale's state into text and numbers for the simulator window and a customer
 * display, and builds the command frames sent to the weighing side. A timer tick first calls
 * ProcesamientoVentana, which works out the price and fills the window's values and labels. It
 * then calls ProcesamientoDisplay, which reads those labels back and sends only the ones that
 * changed as DirectIO messages, so the window step has to run first. Change detection rests on
 * pairs of current and "Anterior" fields shared across ticks. EnviarComandoBalanza picks one of
 * three frame layouts and hands the bytes to PutMensajePesaje.
 */
using System;
using System.Windows.Forms;
using Microsoft.PointOfService;
using Microsoft.PointOfService.BaseServiceObjects;

namespace Microsoft.PointOfService.DeviceSimulators
{
    public partial class ScaleSimulator : Microsoft.PointOfService.BaseServiceObjects.ScaleBase
    {
        /// <summary>
        /// Updates the window label first, then sends the text to the customer display padded to
        /// the length of the text sent before it. The padding lets a shorter text blank out what is
        /// left of a longer one: after "APPLES" (6), the call "FIG" sends "FIG   " and LongitudDato
        /// becomes 3.
        /// </summary>
        public override void DisplayText(String data)
        {
            window.LblTexto = data;

            // While a blocking message holds the display, only the window label changes;
            // textoAnterior and LongitudDato keep their earlier values, so the padding length
            // still refers to the last text actually sent.
            if (mensajeBloqueanteEstado) return;

            textoAnterior = data.TrimEnd(' ');

            if (window.CustomerDisplayPresent == 1)
            {
                data = data.TrimEnd(' ');

                if (data.Length < LongitudDato)
                {
                    data = data + new string(' ', LongitudDato - data.Length);
                }

                // LongitudDato is set from the trimmed new text, not the padded one, so the next
                // call pads only as far as this text really reaches.
                LongitudDato = textoAnterior.Length;

                // Empty only when both the new text and the remembered length are empty. A call
                // with "" after a non-empty text still sends spaces that clear the old characters.
                if (data.Length > 0)
                {
                    // Holds the property key being parsed, so a failed parse reports which of the
                    // three configuration values was bad.
                    String mensajeError = "";

                    byte idFuente, posX1, posY1;

                    try
                    {
                        mensajeError = "ArtSize";
                        idFuente = byte.Parse(Utilidades.GetValorPropiedadesPos(alXmlLineDisplay, "ArtSize", "LineDisplay"));
                        mensajeError = "ArtX";
                        posX1 = byte.Parse(Utilidades.GetValorPropiedadesPos(alXmlLineDisplay, "ArtX", "LineDisplay"));
                        mensajeError = "ArtY";
                        posY1 = byte.Parse(Utilidades.GetValorPropiedadesPos(alXmlLineDisplay, "ArtY", "LineDisplay"));
                    }
                    catch (FormatException)
                    {
                        throw new PosControlException(AccesoMensajes.ObtenerTraduccion("ExceptionParseError") + " " + mensajeError, ErrorCode.Extended);
                    }

                    // Ten-byte header template. Only the slots indexed by
                    // KeyReceiptLineDisplay.POSX, POSY and IDFUENTE are replaced with the
                    // configured values; the other bytes go out as written.
                    byte[] bytCuerpo1 = { 0, 0, 0, 48, 0, 48, 88, 88, 88, 88 };

                    bytCuerpo1[(int) KeyReceiptLineDisplay.POSX] = posX1;
                    bytCuerpo1[(int)KeyReceiptLineDisplay.POSY] = posY1;
                    bytCuerpo1[(int)KeyReceiptLineDisplay.IDFUENTE] = idFuente;

                    // The padded text is turned into bytes by
                    // Utilidades.CadenaToByteArrayConFinLinea and placed after the header to form
                    // a single CustomerDisplay message.
                    byte[] bytCuerpo2 = Utilidades.CadenaToByteArrayConFinLinea(data);
                    byte[] bytMensaje = Utilidades.Concat(bytCuerpo1, bytCuerpo2);

                    DisplayDirectIO((int)DeviceSimulators.DirectIO.Command.CustomerDisplay, bytMensaje);
                }
            }
        }

        /// <summary>
        /// Fills the properties panel: scale step, minimum weight and maximum weight. Raw values
        /// are divided by new Decimal(10000, 0, 0, false, 1), which is 1000.0, so they are held in
        /// thousandths. For example, EscalonMaximo = 5 gives a step of 0.005 and a minimum weight
        /// of 20 × 5 / 1000 = 0.1.
        /// </summary>
        private void DisplayPropiedadesConUnidadPesaje (string unidadPesaje)
        {
            decimal escMinimo = new decimal(0);
            decimal pesoMinimo = new decimal(0);
            decimal pesoMaximo = new decimal(0);

            // The minimum-weight marker follows FlagPesoMinimo only in weighing mode. In unit
            // sales it is always hidden.
            if (modoVentaUnitario == false)
            {
                window.LblTxtMinVisible = FlagPesoMinimo;
            }
            else
            {
                window.LblTxtMinVisible = false;
            }

            // FlagRango chooses which step the step and minimum weight come from; the minimum
            // weight is always 20 steps.
            if (FlagRango == true)
            {
                escMinimo = ((decimal)EscalonMaximo) / new Decimal(10000, 0, 0, false, 1);
                pesoMinimo = (decimal)(20 * EscalonMaximo) / new Decimal(10000, 0, 0, false, 1);
                pesoMaximo = ((decimal)PesoMaximo) / new Decimal(10000, 0, 0, false, 1);
            }
            else
            {
                escMinimo = ((decimal)EscalonMinimo) / new Decimal(10000, 0, 0, false, 1);
                pesoMinimo = (decimal)(20 * EscalonMinimo) / new Decimal(10000, 0, 0, false, 1);
                pesoMaximo = ((decimal)PesoMinimo) / new Decimal(10000, 0, 0, false, 1);
            }

            if (modoVentaUnitario == false)
            {
                window.VisualizaEscalon(true);
                window.VisualizaTara(true);

                // In kg the step and minimum are shown in grams with no decimals, so the example
                // above reads "5" and "100". Other units show the step with 3 decimals and the
                // minimum with the weight decimals.
                if (UnidadPeso == "kg")
                {
                    window.EscUnidad = "g";
                    window.LblEsc = Utilidades.FormatoNumero(escMinimo * new Decimal(1000), 0, ScaleConst.PESO_SEPARADOR_DECIMALES_PESO, ScaleConst.PESO_SEPARADOR_MILES_PESO);
                    window.LblPesoMinimo = Utilidades.FormatoNumero(pesoMinimo * new Decimal(1000), 0, ScaleConst.PESO_SEPARADOR_DECIMALES_PESO, ScaleConst.PESO_SEPARADOR_MILES_PESO);
                }
                else
                {
                    window.EscUnidad = UnidadPeso;
                    window.LblEsc = Utilidades.FormatoNumero(escMinimo, 3, ScaleConst.PESO_SEPARADOR_DECIMALES_PESO, ScaleConst.PESO_SEPARADOR_MILES_PESO);
                    window.LblPesoMinimo = Utilidades.FormatoNumero(pesoMinimo, (int)ScaleConst.PESO_NUMERO_DECIMALES_PESO, ScaleConst.PESO_SEPARADOR_DECIMALES_PESO, ScaleConst.PESO_SEPARADOR_MILES_PESO);
                }

                // The maximum is always formatted with 0 decimals, in the weight unit.
                window.LblPesoMaximo = Utilidades.FormatoNumero(pesoMaximo, 0, ScaleConst.PESO_SEPARADOR_DECIMALES_PESO, ScaleConst.PESO_SEPARADOR_MILES_PESO);
            }
            else
            {
                // Unit sales hide the step and tare areas entirely, so the values computed above
                // are not shown.
                window.VisualizaEscalon(false);
                window.VisualizaTara(false);
            }
        }

        /// <summary>
        /// Used in divisions mode instead of DisplayTextConUnidadPesaje. DecPeso gets the raw Peso
        /// without the division by 1000, or the unit count in unit sales.
        /// </summary>
        private void DisplayTextAjuste()
        {
            if (!modoVentaUnitario)
            {
                window.DecPeso = (decimal)Peso;
                window.LblPT = FlagTaraPreprogramada;
            }
            else
            {
                window.DecPeso = numUnidadesUnitario;
                window.LblPT = false;
            }

            // In unit sales every indicator button is forced off whatever the flags hold;
            // DisplayTextConUnidadPesaje applies the same rule.
            if (modoVentaUnitario == false)
            {
                window.BotonCero = FlagCero;
                window.BotonEstable = FlagEstable;
                window.LblBotonTara = FlagTara;
                window.LblBotonTaraFija = FlagTaraFijada;
            }
            else
            {
                window.BotonCero = false;
                window.BotonEstable = false;
                window.LblBotonTara = false;
                window.LblBotonTaraFija = false;
            }
        }

        /// <summary>
        /// Turns the raw weight, price, unit price and tare into the window's decimal values and
        /// formatted labels. When BoolMuestraGuiones is set, the frozen copies (PesoCongelado,
        /// PrecioVentasCongelado, TaraCongelada) are used instead of the live values, so the
        /// display holds its last readings.
        /// </summary>
        private void DisplayTextConUnidadPesaje(String unidadPesaje)
        {
            decimal peso2 = new decimal(0);
            if (window.BoolMuestraGuiones == false)
            {
                if (!modoVentaUnitario)
                {
                    // Weight is held in thousandths, so a raw value of 1500 becomes 1.5.
                    peso2 = ((decimal)Peso) / new Decimal(10000, 0, 0, false, 1);
                }
                else
                {
                    peso2 = (decimal)numUnidadesUnitario;
                }
            }
            else
            {
                if (!modoVentaUnitario)
                {
                    peso2 = ((decimal)PesoCongelado) / new Decimal(10000, 0, 0, false, 1);
                }
                else
                {
                    peso2 = (decimal)numUnidadesUnitario;
                }
            }

            if (!modoVentaUnitario)
            {
                // In unit sales the count is shown rounded to a whole number; otherwise the weight
                // is rounded to PESO_NUMERO_DECIMALES_PESO.
                window.DecPeso = Math.Round(peso2, (int)ScaleConst.PESO_NUMERO_DECIMALES_PESO);
            }
            else
            {
                window.DecPeso = Math.Round((decimal)numUnidadesUnitario, 0);
            }

            decimal precio = new decimal(0);
            if (window.BoolMuestraGuiones == false)
            {
                if (!modoVentaUnitario)
                {
                    // Outside unit sales Precio is Peso × PrecioUnitario, both in thousandths, so
                    // the result is in millionths and is divided by new Decimal(100000000, 0, 0,
                    // false, 2) = 1,000,000. For example, 1500 × 2000 = 3,000,000 gives 3.0.
                    precio = ((decimal)Precio) / new Decimal(100000000, 0, 0, false, 2);
                }
                else
                {
                    // In unit sales Precio is the unit count × PrecioUnitario, so only the unit
                    // price's scale of 1000 has to be removed.
                    precio = ((decimal)Precio) / new Decimal(10000, 0, 0, false, 1);
                }
            }
            else
            {
                if (!modoVentaUnitario)
                {
                    precio = ((decimal)PrecioVentasCongelado) / new Decimal(100000000, 0, 0, false, 2);
                }
                else
                {
                    precio = ((decimal)precioVentasCongelado) / new Decimal(10000, 0, 0, false, 1);
                }
            }

            window.DecPrecio = Math.Round(precio, (int)ScaleConst.MONEDA_NUMERO_DECIMALES_PRECIO);

            // The unit price is always taken live, even when the frozen values are in use.
            decimal precioUnitarioDecimal = ((decimal)precioUnitario) / new Decimal(10000, 0, 0, false, 1);

            window.DecPrecioUnitario = Math.Round(precioUnitarioDecimal, (int)ScaleConst.MONEDA_NUMERO_DECIMALES_PRECIOUNITARIO);

            decimal tara1 = new decimal(0);
            if (window.BoolMuestraGuiones == false)
            {
                tara1 = ((decimal)Tara) / new Decimal(10000, 0, 0, false, 1);
            }
            else
            {
                tara1 = ((decimal)TaraCongelada) / new Decimal(10000, 0, 0, false, 1);
            }

            if (!modoVentaUnitario)
            {
                window.DecTara = Math.Round(tara1, (int)ScaleConst.PESO_NUMERO_DECIMALES_TARA);
            }
            else
            {
                // Unit sales leave the tare value alone and blank the tare label instead.
                window.LblTara = "";
            }

            if (!modoVentaUnitario)
            {
                window.LblTaraTexto = "T";
                window.LblTaraUnidad = UnidadPeso;
            }

            window.LblPesoUnidad = UnidadPeso;
            window.LblPrecioUnitarioUnidadPeso = UnidadPeso;
            window.LblPrecioUnidad = UnidadMonetaria;

            if (!modoVentaUnitario)
            {
                // With a weight error the label is not overwritten here, so the invalid-value text
                // set by ProcesamientoVentana stays on screen.
                if (!FlagErrorPeso)
                {
                    window.LblPeso = Utilidades.FormatoNumero(peso2, (int)ScaleConst.PESO_NUMERO_DECIMALES_PESO, ScaleConst.PESO_SEPARADOR_DECIMALES_PESO, ScaleConst.PESO_SEPARADOR_MILES_PESO);
                }
            }
            else
            {
                window.LblPeso = Utilidades.FormatoNumero(peso2, 0, ScaleConst.PESO_SEPARADOR_DECIMALES_PESO, ScaleConst.PESO_SEPARADOR_MILES_PESO);
            }
            // Passes the raw weight on every refresh; QuitarProtectorPantalla acts only when that
            // value differs from the last one it saw.
            QuitarProtectorPantalla(Peso);

            // A weight error outside unit sales shows a formatted zero instead of the computed
            // price. The price uses window.IntRedondeo as its rounding setting in both branches.
            if (FlagErrorPeso && !modoVentaUnitario)
            {
                window.LblPrecio = Utilidades.FormatoNumeroRedondeo(new decimal(0), ScaleConst.MONEDA_NUMERO_DECIMALES_PRECIO, ScaleConst.MONEDA_SEPARADOR_DECIMALES_PRECIO, ScaleConst.MONEDA_SEPARADOR_MILES_PRECIO, window.IntRedondeo);
                precio = 0;
            }
            else
            {
                window.LblPrecio = Utilidades.FormatoNumeroRedondeo(precio, (int)ScaleConst.MONEDA_NUMERO_DECIMALES_PRECIO, ScaleConst.MONEDA_SEPARADOR_DECIMALES_PRECIO, ScaleConst.MONEDA_SEPARADOR_MILES_PRECIO, window.IntRedondeo);
            }

            window.LblPrecioUnitario = Utilidades.FormatoNumero(precioUnitarioDecimal, (int)ScaleConst.MONEDA_NUMERO_DECIMALES_PRECIOUNITARIO, ScaleConst.MONEDA_SEPARADOR_DECIMALES_PRECIOUNITARIO, ScaleConst.MONEDA_SEPARADOR_MILES_PRECIOUNITARIO);

            if (!modoVentaUnitario)
            {
                window.LblTara = Utilidades.FormatoNumero(tara1, (int)ScaleConst.PESO_NUMERO_DECIMALES_TARA, ScaleConst.PESO_SEPARADOR_DECIMALES_TARA, ScaleConst.PESO_SEPARADOR_MILES_TARA);

                // Builds the combined tare unit text from the two labels just set, such as "T kg".
                window.LblTareCompleteUnit = window.LblTaraTexto + " " + window.LblTaraUnidad;

                window.LblPT = FlagTaraPreprogramada;
            }
            else
            {
                window.LblPT = false;
            }

            // Joins the unit-price currency, separator and weight unit into one label. Only the
            // weight part is set in this method.
            window.LblUnitPriceCompleteUnit = window.LblPrecioUnitarioUnidadPrecio + window.LblPrecioUnitarioUnidadSeparador + window.LblPrecioUnitarioUnidadPeso;

            if (modoVentaUnitario == false)
            {
                window.BotonCero = FlagCero;
                window.BotonEstable = FlagEstable;
                window.LblBotonTara = FlagTara;
                window.LblBotonTaraFija = FlagTaraFijada;
            }
            else
            {
                window.BotonCero = false;
                window.BotonEstable = false;
                window.LblBotonTara = false;
                window.LblBotonTaraFija = false;
            }
        }

        /// <summary>
        /// Sends a key press followed by a key release through keybd_event, using the Win32 key-up
        /// flag value of 2. A missing library or entry point is ignored, so the call does nothing
        /// on such platforms.
        /// </summary>
        private void MandarPulsacion(Keys key)
        {
            int KEYEVENTF_KEYUP = 2;

            KeyEventArgs teclaPulsacion = new KeyEventArgs(key);

            // Without Windows' user32 (under Mono) there is no synthetic key press to send.
            try
            {
                keybd_event(teclaPulsacion.KeyValue, 1, 0, 0);
                keybd_event(teclaPulsacion.KeyValue, 1, KEYEVENTF_KEYUP, 0);
            }
            catch (EntryPointNotFoundException)
            {
            }
            catch (DllNotFoundException)
            {
            }
        }

        /// <summary>
        /// Acts only when the value parses as a decimal and differs from valorPesoAnterior;
        /// unparsable values are ignored. NumLock is pressed twice, so its state ends up as it was
        /// while keyboard input is still produced.
        /// </summary>
        private void QuitarProtectorPantalla(object value)
        {
            bool quitarProtector = false;

            decimal valorPeso;
            bool valueInString = decimal.TryParse(Convert.ToString(value), out valorPeso);

            if (valueInString == true)
            {
                if (valorPesoAnterior != valorPeso)
                {
                    valorPesoAnterior = valorPeso;
                    quitarProtector = true;
                }

                if (quitarProtector == true)
                {
                    MandarPulsacion(Keys.NumLock);
                    MandarPulsacion(Keys.NumLock);
                }
            }
        }

        /// <summary>
        /// Six-byte frame: the total length, 0, 1, the ComandoBalanza message type, 0, then the
        /// command key. Returns true when PutMensajePesaje returns 0 and false for any other
        /// result.
        /// </summary>
        private bool EnviarComandoBalanzaPorTipo(byte clave)
        {
            bool parar = false;
            byte[] data = null;
            Int16 longitud = 6;
            data = new byte[longitud];

            data[0] = (byte)longitud;
            data[1] = 0;
            data[2] = 1;
            data[3] = (byte)DeviceSimulators.DirectIO.MessageType.ComandoBalanza;
            data[4] = 0;
            data[5] = clave;

            if (PutMensajePesaje(longitud, data) != 0)
            {
                parar = true;
            }

            if (parar == true)
            {
                return false;
            }
            else
            {
                return true;
            }
        }

        /// <summary>
        /// Twelve-byte frame: the same five-byte prefix and key, then a four-byte number and two
        /// extra bytes. Returns true only when PutMensajePesaje returns 0.
        /// </summary>
        private bool EnviarComandoBalanzaPorTipo(byte clave, long long1, byte byte1, byte byte2)
        {
            bool parar = false;

            byte[] data = null;
            byte[] bytLong = null;
            Int16 longitud = 12;
            data = new byte[longitud];

            data[0] = (byte)longitud;
            data[1] = 0;
            data[2] = 1;
            data[3] = (byte)DeviceSimulators.DirectIO.MessageType.ComandoBalanza;
            data[4] = 0;
            data[5] = clave;
            // Bytes 3, 2, 1 and 0 of the converted array go into positions 6 to 9, in reverse
            // order. Any bytes of the array past index 3 are not sent.
            bytLong = Utilidades.ConvertirLongEnBytes(long1);
            data[6] = bytLong[3];
            data[7] = bytLong[2];
            data[8] = bytLong[1];
            data[9] = bytLong[0];
            data[10] = byte1;
            data[11] = byte2;

            if (PutMensajePesaje(longitud, data) != 0)
            {
                parar = true;
            }

            if (parar == true)
            {
                return false;
            }
            else
            {
                return true;
            }
        }

        /// <summary>
        /// Seven-byte frame: the common six-byte layout plus one argument byte.
        /// </summary>
        private bool EnviarComandoBalanzaPorTipo(byte clave, byte byte1)
        {
            bool parar = false;

            byte[] data = null;
            Int16 longitud = 7;
            data = new byte[longitud];

            data[0] = (byte)longitud;
            data[1] = 0;
            data[2] = 1;
            data[3] = (byte)DeviceSimulators.DirectIO.MessageType.ComandoBalanza;
            data[4] = 0;
            data[5] = clave;
            data[6] = byte1;

            if (PutMensajePesaje(longitud, data) != 0)
            {
                parar = true;
            }

            if (parar == true)
            {
                return false;
            }
            else
            {
                return true;
            }
        }

        /// <summary>
        /// Returns true only if a command was sent and accepted; an unknown key sends nothing and
        /// returns true, the value enviado starts with.
        /// </summary>
        private bool EnviarComandoBalanza(byte clave)
        {
            bool enviado = true;

            switch (clave)
            {
                // Both zero commands, the three tare-capture variants and ComandoDirecto send only
                // their own key, in the six-byte frame.
                case (byte)DeviceSimulators.DirectIO.ComandoBalanzaTipo.PesajeZeroBRT:

                    enviado = EnviarComandoBalanzaPorTipo(clave);

                    break;
                case (byte)DeviceSimulators.DirectIO.ComandoBalanzaTipo.PesajeZeroNULL:

                    enviado = EnviarComandoBalanzaPorTipo(clave);

                    break;
                case (byte)DeviceSimulators.DirectIO.ComandoBalanzaTipo.Tara:

                    // Tara is the one command that carries a value: the current tara field in the
                    // four-byte slot, followed by 0xFF and 0x00.
                    enviado = EnviarComandoBalanzaPorTipo(clave, tara, 0xFF, 0x00);

                    break;
                case (byte)DeviceSimulators.DirectIO.ComandoBalanzaTipo.CapturaTara:

                    enviado = EnviarComandoBalanzaPorTipo(clave);
                    break;
                case (byte)DeviceSimulators.DirectIO.ComandoBalanzaTipo.CapturaTaraMostrar:

                    enviado = EnviarComandoBalanzaPorTipo(clave);
                    break;
                case (byte)DeviceSimulators.DirectIO.ComandoBalanzaTipo.CapturaTaraMostrarObtenerPT:

                    enviado = EnviarComandoBalanzaPorTipo(clave);
                    break;
                case (byte)DeviceSimulators.DirectIO.ComandoBalanzaTipo.ConsultarPA:

                    // ConsultarPA and QuitarPA never send their own key. Both send ITPrecioVenta
                    // with argument 1 or 0 respectively.
                    enviado = EnviarComandoBalanzaPorTipo((byte)DeviceSimulators.DirectIO.ComandoBalanzaTipo.ITPrecioVenta, 1);

                    break;
                case (byte)DeviceSimulators.DirectIO.ComandoBalanzaTipo.QuitarPA:

                    enviado = EnviarComandoBalanzaPorTipo((byte)DeviceSimulators.DirectIO.ComandoBalanzaTipo.ITPrecioVenta, 0);

                    break;
                // These three ScaleConst keys share the plain six-byte frame. They must be
                // constant bytes to be valid case labels.
                case ScaleConst.MEN_PESAJE_PESO_GROSS_NET_TARET:
                case ScaleConst.MEN_PESAJE_RD_PARAMETROS_PESAJE:
                case ScaleConst.MEN_PESAJE_PETICION_DIV_ESCALONES:

                    enviado = EnviarComandoBalanzaPorTipo(clave);

                    break;
                case (byte)DeviceSimulators.DirectIO.ComandoBalanzaTipo.ComandoDirecto:

                    enviado = EnviarComandoBalanzaPorTipo(clave);

                    break;
            }

            return enviado;
        }

        /// <summary>
        /// Window processing runs before display processing because ProcesamientoDisplay compares
        /// and sends the labels that ProcesamientoVentana has just written.
        /// </summary>
        private void timerRefrescaDisplays_Tick(object sender, EventArgs e)
        {
            if (RefrescarDisplays == true)
            {
                ProcesamientoVentana();
                ProcesamientoDisplay();
            }

            // Raised on every tick for which ComprobarPermisoVenta returns true, not just once.
            if (ComprobarPermisoVenta())
            {
                OnDirectIOEvent((int)DeviceSimulators.DirectIO.EventosBalanza.PermisoVenta, 0, String.Empty);
            }

            // The plate-weight flag is cleared after one tick in either mode, but UnitySales is
            // raised only in unit sales. A request made in weighing mode is therefore dropped.
            if (enviarEventoPesoPlato == true)
            {
                if (modoVentaUnitario == true)
                {
                    OnDirectIOEvent((int)DeviceSimulators.DirectIO.EventosBalanza.UnitySales, 0, String.Empty);
                }

                enviarEventoPesoPlato = false;
            }
        }

        /// <summary>
        /// Maps six state flags onto descriptors 0 to 5, sending 1 when a flag is set and 0
        /// otherwise. Descriptor 7 is set by ProcesamientoDisplay.
        /// </summary>
        private void RefrescarLeds()
        {
            #region cero
            if ((FlagCero == true))
            {
                DisplaySetDescriptor(0, 1);
            }
            else
            {
                DisplaySetDescriptor(0, 0);
            }
            #endregion

            #region tara
            if ((FlagTara == true))
            {
                DisplaySetDescriptor(1, 1);
            }
            else
            {
                DisplaySetDescriptor(1, 0);
            }
            #endregion

            #region estable
            if ((FlagEstable == true))
            {
                DisplaySetDescriptor(2, 1);
            }
            else
            {
                DisplaySetDescriptor(2, 0);
            }
            #endregion

            #region peso minimo
            if ((FlagPesoMinimo == true))
            {
                DisplaySetDescriptor(3, 1);
            }
            else
            {
                DisplaySetDescriptor(3, 0);
            }
            #endregion

            #region tara fijada
            if ((FlagTaraFijada == true))
            {
                DisplaySetDescriptor(4, 1);
            }
            else
            {
                DisplaySetDescriptor(4, 0);
            }
            #endregion

            #region articulo fijado
            if ((boolArticuloFijado == true))
            {
                DisplaySetDescriptor(5, 1);
            }
            else
            {
                DisplaySetDescriptor(5, 0);
            }
            #endregion
        }

        /// <summary>
        /// Runs only when a customer display is present. When no blocking message is active, it
        /// sends configuration and indicator changes and then each window value whose label
        /// changed. Otherwise it sends a pending blocking message a single time.
        /// </summary>
        private void ProcesamientoDisplay()
        {
            if (this.window.CustomerDisplayPresent == 1)
            {
                #region Inicializacion
                if (!this.mensajeBloqueanteEstado)
                { //Envío Configuración según ventana inicializacion
                    // After a range change, bytes 28 and 29 of dataConfiguracionLeds get the
                    // bitmap numbers of the active step, offset by 48. The whole configuration is
                    // then sent once, and the flag is cleared.
                    if (this.boolCambioRango == true)
                    {
                        if (this.FlagRango == true)
                        {//Danger Zone SubEscalon
                            this.dataConfiguracionLeds[28] = (byte)(48 + SeleccionarBitmapsEscalon(EscalonMaximo, false));
                            this.dataConfiguracionLeds[29] = (byte)(48 + SeleccionarBitmapsEscalon(EscalonMaximo, true));
                        }
                        else
                        {//Minus/Safe Zone SubEscalon
                            this.dataConfiguracionLeds[28] = (byte)(48 + SeleccionarBitmapsEscalon(EscalonMinimo, false));
                            this.dataConfiguracionLeds[29] = (byte)(48 + SeleccionarBitmapsEscalon(EscalonMinimo, true));
                        }

                        EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleBoolCambioRango"));
                        this.DisplayDirectIO((int)DeviceSimulators.DirectIO.Command.SmartLedDisplay_Config, this.dataConfiguracionLeds);

                        this.boolCambioRango = false;
                    }

                    this.DisplaySetDescriptor(7, 1);
                    byte[] bytes;

                    // Changed descriptors are pushed only when no advertising is running. The
                    // "Anterior" copies are left alone in that case, so the change is still
                    // pending and gets sent on a later tick.
                    if (this.lineDisplayDescriptor != this.lineDisplayDescriptorAnterior ||
                        this.lineDisplayDescriptorAtributos != this.lineDisplayDescriptorAtributosAnterior)
                    {
                        if (!ejecutandoPublicidad)
                        {
                            this.lineDisplayDescriptorAnterior = this.lineDisplayDescriptor;
                            this.lineDisplayDescriptorAtributosAnterior = this.lineDisplayDescriptorAtributos;

                            bytes = new byte[1];
                            bytes[0] = 0; //Al estar siempre en el mismo modo, no hay problema al usar el descriptor.
                            EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleProcesamientoDisplayNecesidadCambioFlags"));
                            this.DisplayDirectIO((int)DeviceSimulators.DirectIO.Command.SmartLedDisplay_Individual, bytes);
                        }
                    }

                    // A one-shot forced refresh that re-sends the indicator state and then redraws
                    // the PT marker.
                    if (this.forzarRefrescoDisplay)
                    {
                        this.forzarRefrescoDisplay = false;
                        bytes = new byte[1];
                        bytes[0] = 0; //Al estar siempre en el mismo modo, no hay problema al usar el descriptor.
                        EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleProcesamientoDisplayNecesidadCambioFlags2"));
                        this.DisplayDirectIO((int)DeviceSimulators.DirectIO.Command.SmartLedDisplay_Individual, bytes);
                        MostrarPTDisplay(FlagTaraPreprogramada);
                    }
                    #endregion

                    #region calculos útiles
                    // One-byte window identifiers. Each one is placed in front of a converted
                    // number to choose which LED window receives it.
                    byte[] bytIDdisplayPeso = new byte[1] { (byte)KeyLedDisplay.VentanaPeso };
                    byte[] bytIDdisplayTara = new byte[1] { (byte)KeyLedDisplay.VentanaTara };
                    byte[] bytIDdisplayPrecio = new byte[1] { (byte)KeyLedDisplay.VentanaPrecio };
                    byte[] bytIDdisplayImporte = new byte[1] { (byte)KeyLedDisplay.VentanaImporte };

                    // In divisions mode the three counts are sent with 0 decimals, and changes are
                    // detected on the raw values, not on labels. PesoDiv goes to the amount window
                    // and AutoTaraDiv to the tare window.
                    if (window.BoolDivisiones)
                    {//Si las divisiones están habilitadas, envía los datos de divisiones
                        //Divisiones
                        if (this.PesoG != this.PesoGAnterior)
                        {
                            this.PesoGAnterior = this.PesoG;
                            byte[] bytCuerpo3 = Utilidades.Concat(
                                bytIDdisplayPeso,
                                Utilidades.ConvertirLongEnBytes(Utilidades.TransformaDecimalFormatoDisplay(window.DecPesoG, 0)));//Convierte el peso a string con un formato que el display entienda
                            //Envia el mensaje al DIL
                            EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleThreadDisplayEnvioDatosDisplaySinGuiones"));
                            DisplayDirectIO((int)DeviceSimulators.DirectIO.Command.SmartLedDisplay_Data32, bytCuerpo3);
                        }

                        if (this.PesoDivAnterior != this.PesoDiv)
                        {
                            this.PesoDivAnterior = this.PesoDiv;
                            byte[] bytCuerpo5 = Utilidades.Concat(bytIDdisplayImporte,
                                Utilidades.ConvertirLongEnBytes(Utilidades.TransformaDecimalFormatoDisplay(window.DecPesoDiv, 0)));//Convierte el peso a string con un formato que el display entienda
                            //Envia el mensaje al DIL
                            EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleThreadDisplayEnvioDatosDisplaySinGuionesVentanaImporte"));
                            DisplayDirectIO((int)DeviceSimulators.DirectIO.Command.SmartLedDisplay_Data32, bytCuerpo5);
                        }

                        if (this.AutoTaraDiv != this.AutoTaraDivAnterior)
                        {
                            this.AutoTaraDivAnterior = this.AutoTaraDiv;
                            byte[] bytCuerpo6 = Utilidades.Concat(bytIDdisplayTara,
                                Utilidades.ConvertirLongEnBytes(Utilidades.TransformaDecimalFormatoDisplay(window.DecAutotaraDiv, 0)));
                            EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleThreadDisplayEnvioDatosDisplaySinGuionesVentanaPrecio"));
                            DisplayDirectIO((int)DeviceSimulators.DirectIO.Command.SmartLedDisplay_Data32, bytCuerpo6);
                        }
                    }
                    else
                    {
                        //Peso
                        #region Peso
                        if (this.window.LblPesoAnterior != this.window.LblPeso)
                        {//Controla el cambio para evitar mensajes innecesarios
                            // Outside divisions mode, changes are detected on the label text, so a
                            // value that formats the same as before is never sent again.
                            this.window.LblPesoAnterior = this.window.LblPeso;
                            // The invalid-value text here is the same one ProcesamientoVentana
                            // writes when there is a weight error. In that case, or for dashes or
                            // "error", a one-byte SmartLedDisplay_Show (0) is sent instead of a
                            // number.
                            if (this.window.LblPeso == Utilidades.ValorNoValido(8, (int)ScaleConst.PESO_NUMERO_DECIMALES_PESO, ScaleConst.PESO_SEPARADOR_DECIMALES_PESO, ScaleConst.PESO_SEPARADOR_MILES_PESO) ||
                                this.window.LblPeso == "------" || this.window.LblPeso == "error")
                            {//Si no hay código comercio válido o no se quiere mostrar el gulioptero
                                byte[] bytCuerpo1 = { 0 };
                                DisplayDirectIO((int)DeviceSimulators.DirectIO.Command.SmartLedDisplay_Show, bytCuerpo1);
                            }
                            else
                            {//Si el código es válido, envía los datos
                                byte[] bytCuerpo3;
                                // Unit sales send the count with 0 decimals; weighing sends the
                                // weight with PESO_NUMERO_DECIMALES_PESO decimals, converted by
                                // TransformaDecimalFormatoDisplay.
                                if (modoVentaUnitario)
                                    bytCuerpo3 = Utilidades.Concat(bytIDdisplayPeso,
                                                Utilidades.ConvertirLongEnBytes(Utilidades.TransformaDecimalFormatoDisplay(window.DecPeso, 0)));
                                else
                                    bytCuerpo3 = Utilidades.Concat(bytIDdisplayPeso,
                                                Utilidades.ConvertirLongEnBytes(Utilidades.TransformaDecimalFormatoDisplay(window.DecPeso, (int)ScaleConst.PESO_NUMERO_DECIMALES_PESO)));//Convierte el peso a string con un formato que el display entienda
                                //Envia el mensaje al DIL
                                EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleThreadDisplayEnvioDatosDisplaySinGuionesVentanaPeso"));
                                DisplayDirectIO((int)DeviceSimulators.DirectIO.Command.SmartLedDisplay_Data32, bytCuerpo3);
                            }
                        }
                        #endregion

                        //Precio Importe
                        #region Precio Importe
                        if (this.window.LblPrecioAnterior != this.window.LblPrecio)
                        {
                            this.window.LblPrecioAnterior = this.window.LblPrecio;
                            // A dashed or error price sends SmartLedDisplay_Show with 3. A valid
                            // price goes to the amount window, rounded using window.IntRedondeo.
                            if (this.window.LblPrecio == "----,---" || this.window.LblPrecio == "------" || this.window.LblPrecio == "error")
                            {//Si no hay código comercio válido o no se quiere mostrar el gulioptero
                                byte[] bytCuerpo1_5 = { 3 };
                                EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleThreadDisplayMuestraGuionesEnvioDatosVentanaPrecio"));
                                DisplayDirectIO((int)DeviceSimulators.DirectIO.Command.SmartLedDisplay_Show, bytCuerpo1_5);
                            }
                            else
                            {//Si el código es válido, envía los datos
                                byte[] bytCuerpo5 = Utilidades.Concat(bytIDdisplayImporte,
                                    Utilidades.ConvertirLongEnBytes(
                                        Utilidades.TransformaDecimalFormatoDisplayRedondeo(
                                                    window.DecPrecio, (int)ScaleConst.MONEDA_NUMERO_DECIMALES_PRECIO, window.IntRedondeo)));//Convierte el importe a string con un formato que el display entienda
                                //Envia el mensaje al DIL
                                EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleThreadDisplaySinGuionesVarImporteEnvioDatosVentanaImporte"));
                                DisplayDirectIO((int)DeviceSimulators.DirectIO.Command.SmartLedDisplay_Data32, bytCuerpo5);
                            }
                        }
                        #endregion

                        #region PrecioUnitario
                        //Precio Unitario
                        if (this.window.LblPrecioUnitarioAnterior != this.window.LblPrecioUnitario)
                        {
                            this.window.LblPrecioUnitarioAnterior = this.window.LblPrecioUnitario;

                            // A dashed or error unit price sends SmartLedDisplay_Show with 1. A
                            // valid unit price goes to the window addressed by VentanaTara.
                            if (this.window.LblPrecioUnitario == "----,---" || this.window.LblPrecioUnitario == "------" || this.window.LblPrecioUnitario == "error")
                            {//Si no hay código comercio válido o no se quiere mostrar el gulioptero
                                byte[] bytCuerpo1_5 = new byte[1] { 1 };

                                EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleThreadDisplayMuestraGuionesEnvioDatosVentanaPrecio"));
                                DisplayDirectIO((int)DeviceSimulators.DirectIO.Command.SmartLedDisplay_Show, bytCuerpo1_5);
                            }
                            else
                            {//Si el código es válido, envía los datos
                                EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleWindowFltPrecioUnitario") + " " + this.window.DecPrecioUnitario + " / " +
                                    Utilidades.TransformaDecimalFormatoDisplay(window.DecPrecioUnitario, (int)ScaleConst.MONEDA_NUMERO_DECIMALES_PRECIOUNITARIO));
                                byte[] bytCuerpo6 = Utilidades.Concat(bytIDdisplayTara,
                                    Utilidades.ConvertirLongEnBytes(
                                        Utilidades.TransformaDecimalFormatoDisplay(window.DecPrecioUnitario, (int)ScaleConst.MONEDA_NUMERO_DECIMALES_PRECIOUNITARIO)));//Convierte el precio unitario a string con un formato que el display entienda
                                //Envia el mensaje al DIL
                                EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleThreadDisplaySinGuionesVarPrecioEnvioDatosVentanaPrecio"));
                                DisplayDirectIO((int)DeviceSimulators.DirectIO.Command.SmartLedDisplay_Data32, bytCuerpo6);
                            }
                        }
                        #endregion

                        //Tara
                        #region Tara
                        if (tareEnabled == true && this.window.LblTaraAnterior != this.window.LblTara)
                        {
                            // Tare is tracked only while tareEnabled is set. In weighing mode its
                            // value goes to the window addressed by VentanaPrecio.
                            this.window.LblTaraAnterior = this.window.LblTara;

                            if (!this.modoVentaUnitario)
                            {
                                byte[] bytCuerpo6 = Utilidades.Concat(bytIDdisplayPrecio,
                                    Utilidades.ConvertirLongEnBytes(Utilidades.TransformaDecimalFormatoDisplay(window.DecTara, (int)ScaleConst.PESO_NUMERO_DECIMALES_TARA)));//Convierte la tara a string con un formato que el display entienda
                                //Envia el mensaje al DIL
                                EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleThreadDisplaySinGuionesVarTaraEnvioDatosVentanaTara"));
                                DisplayDirectIO((int)DeviceSimulators.DirectIO.Command.SmartLedDisplay_Data32, bytCuerpo6);
                            }
                            else
                            {
                                //if unitary active, first resceive tare 0, then update tare 
                                if (this.flagActivacionUnitario == true)
                                {
                                    // In unit sales only the first tare change after activation
                                    // does anything: it clears window 2 and hides PT. Later
                                    // changes update only LblTaraAnterior.
                                    this.flagActivacionUnitario = false;
                                    byte[] bytCuerpo6 = { 2 };
                                    DisplayDirectIO((int)DeviceSimulators.DirectIO.Command.SmartLedDisplay_Clear, bytCuerpo6);
                                    MostrarPTDisplay(false);
                                }
                            }
                        }
                        #endregion
                        #region PT
                        // The change flag is cleared in both modes, but PT is redrawn only in
                        // weighing mode, so a change made during unit sales is not shown.
                        if (this.boolCambioTaraPreprogramada == true)
                        {
                            this.boolCambioTaraPreprogramada = false;

                            if (!this.modoVentaUnitario)
                            {
                                MostrarPTDisplay(FlagTaraPreprogramada);
                            }
                        }
                        #endregion
                    }
                }
                else if (boolMensajeBloqueanteUnico)
                {                   //Mostrar mensaje bloqueante
                    // Header for the blocking message. The six leading slots are replaced with the
                    // stored position, font, magnification, effect and rotation before sending.
                    byte[] bytCuerpo1 = {
                            0,                                  //Posición X
                            0,                                  //Posición Y
                            0,                                  //Tipo de letra
                            0,                                  //Tipo de letra, magnificación
                            0,                                  //Efecto
                            0,                                  //Rotación
                            88,                                 //Cadena 'XXXX'
                            88,
                            88,
                            88,
                        };
                    bytCuerpo1[(int)KeyReceiptLineDisplay.POSX] = (byte)this.mensajeBloqueantePosX;
                    bytCuerpo1[(int)KeyReceiptLineDisplay.POSY] = (byte)this.mensajeBloqueantePosY;
                    bytCuerpo1[(int)KeyReceiptLineDisplay.FUENTE] = (byte)this.mensajeBloqueanteTipoLetra;
                    bytCuerpo1[(int)KeyReceiptLineDisplay.TXTEMPHASIS] = (byte)this.mensajeBloqueanteMagnificacion;
                    bytCuerpo1[(int)KeyReceiptLineDisplay.TXTEMPHASIS2] = (byte)this.mensajeBloqueanteEfecto;
                    bytCuerpo1[(int)KeyReceiptLineDisplay.ROTATION] = (byte)this.mensajeBloqueanteRotacion;

                    byte[] bytCuerpo2 = Utilidades.CadenaToByteArrayConFinLinea(this.mensajeBloqueanteMensaje);

                    byte[] bytMensaje = Utilidades.Concat(bytCuerpo1, bytCuerpo2);

                    // Cleared before sending, so the message goes out once per request even though
                    // the tick keeps firing.
                    this.boolMensajeBloqueanteUnico = false;
                    EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleFuncBloqueante") + " " + this.mensajeBloqueanteMensaje + " / bytCuerpo2[0]... " +
                                bytCuerpo2[0]);
                    DisplayDirectIO((int)DeviceSimulators.DirectIO.Command.CustomerDisplay, bytMensaje);
                }

            }
            #endregion
        }

        /// <summary>
        /// Draws or hides the PT marker on the customer display. Position and size are read from
        /// the LineDisplay properties, and a FormatException is rethrown naming the key and
        /// DisplayConfig.xml.
        /// </summary>
        private void MostrarPTDisplay(bool MostrarPT)
        {
            byte posX;
            byte posY;
            byte fuente;
            string mensajeError = string.Empty;

            if (window.CustomerDisplayPresent == 0) return;

            try
            {
                mensajeError = "TextPtX";
                posX = byte.Parse(Utilidades.GetValorPropiedadesPos(alXmlLineDisplay, "TextPtX", "LineDisplay"));
                mensajeError = "TextPtY";
                posY = byte.Parse(Utilidades.GetValorPropiedadesPos(alXmlLineDisplay, "TextPtY", "LineDisplay"));
                mensajeError = "TextPtSize";
                fuente = byte.Parse(Utilidades.GetValorPropiedadesPos(alXmlLineDisplay, "TextPtSize", "LineDisplay"));
            }
            catch (FormatException fe)
            {
                throw new PosControlException(AccesoMensajes.ObtenerTraduccion("ExceptionParseError") + " " + mensajeError + " DisplayConfig.xml " + fe.Message, ErrorCode.Extended);
            }

            // The configured size is only checked by parsing; the font sent is always 10.
            if (fuente != 10)
            {
                fuente = 10;
            }

            byte[] bytCuerpo1 = {
                0,      //Posición X
                0,      //Posición Y
                10,     //Tipo de letra y magnificación (tamaño)
                48,     //Efecto, XXXX => No efecto
                0,
                48,     //Rotación, XXXX => No rotación
                88,     //Cadena 'XXXX'
                88,
                88,
                88,
                41,     // )
                42,     // *
                13      //Fin de línea
            };

            bytCuerpo1[(int)KeyReceiptLineDisplay.POSX] = posX;
            bytCuerpo1[(int)KeyReceiptLineDisplay.POSY] = posY;
            bytCuerpo1[(int)KeyReceiptLineDisplay.FUENTE] = fuente;

            // Hiding swaps the two marker characters for spaces, so the message keeps the same
            // length and overwrites the marker already shown.
            if (MostrarPT == false)
            {
                bytCuerpo1[10] = (byte)' ';
                bytCuerpo1[11] = (byte)' ';
            }

            DisplayDirectIO((int)DeviceSimulators.DirectIO.Command.CustomerDisplay, bytCuerpo1);
        }

        /// <summary>
        /// Copies the power state to the window, handles a return to zero, works out the price, and
        /// then fills the labels through the mode-specific method.
        /// </summary>
        private void ProcesamientoVentana()
        {
            window.BoolApagada = this.BoolApagada;

            // Fires when, outside unit sales, a return to zero is pending, the scale is stable,
            // and Peso + tara is 0. If LimpiarAlPasarPorCero is false the flag stays set, so
            // AranceleCero is raised again on every tick while this holds.
            if (!this.modoVentaUnitario && boolBorrarTaraConRtzUnico && FlagEstable && (Peso + tara == 0))
            {
                if (LimpiarAlPasarPorCero == true)
                {
                    boolBorrarTaraConRtzUnico = false;
                    this.PrecioUnitario = 0;
                    // DisplayText("") pads with spaces to the last text's length, which clears the
                    // customer display line.
                    this.DisplayText("");
                    boolArticuloPresente = false;
                }

                OnDirectIOEvent((int)DeviceSimulators.DirectIO.EventosBalanza.AranceleCero, 0, String.Empty);
            }

            #region calculos útiles

            if (!this.window.BoolDivisiones)
            {
                if (!this.modoVentaUnitario)
                {
                    // The price is computed first and then zeroed for a weight error or a negative
                    // weight. It is stored raw, in millionths, and DisplayTextConUnidadPesaje
                    // scales it.
                    this.Precio = this.Peso * this.PrecioUnitario;

                    // A zero weight together with the error flag counts as overweight; every other
                    // case clears the overweight flags.
                    if (this.peso == 0 && this.FlagErrorPeso == true)
                    {
                        this.BoolSobrepeso = true;
                        window.BoolSobrePeso = true;
                        window.LblPeso = Utilidades.ValorNoValido(8, (int)ScaleConst.PESO_NUMERO_DECIMALES_PESO, ScaleConst.PESO_SEPARADOR_DECIMALES_PESO, ScaleConst.PESO_SEPARADOR_MILES_PESO);
                        this.Precio = 0;
                    }
                    else
                    {
                        if (this.FlagErrorPeso == true)
                        {
                            window.LblPeso = Utilidades.ValorNoValido(8, (int)ScaleConst.PESO_NUMERO_DECIMALES_PESO, ScaleConst.PESO_SEPARADOR_DECIMALES_PESO, ScaleConst.PESO_SEPARADOR_MILES_PESO);
                            this.Precio = 0;
                        }

                        if (this.peso < 0)
                        {
                            this.Precio = 0;
                        }

                        this.BoolSobrepeso = false;
                        window.BoolSobrePeso = false;
                    }
                }
                else
                {
                    // In unit sales the price is the unit count times the unit price, with no
                    // error checks.
                    this.Precio = this.numUnidadesUnitario * this.PrecioUnitario;
                }

                DisplayTextConUnidadPesaje(this.UnidadPeso);
            }
            else
            {
                // Each count is padded to width 5, so 42 reads "   42", and placed between
                // translated texts.
                window.LblDiv = AccesoMensajes.ObtenerTraduccion("ScaleLblDiv") + " " + string.Format("{0,5:D}", (int)this.PesoDiv) + " " + AccesoMensajes.ObtenerTraduccion("ScaleLblDiv2") + " " + string.Format("{0,5:D}", (int)this.PesoG) + " " +
                    AccesoMensajes.ObtenerTraduccion("ScaleLblDiv3") + " " + string.Format("{0,5:D}", (int)this.AutoTaraDiv) + " " + AccesoMensajes.ObtenerTraduccion("ScaleLblDiv4");

                DisplayTextAjuste();
            }
            // The properties panel is refreshed in both modes, after the value labels.
            DisplayPropiedadesConUnidadPesaje(this.UnidadPeso);

            #endregion
        }
    }
}
