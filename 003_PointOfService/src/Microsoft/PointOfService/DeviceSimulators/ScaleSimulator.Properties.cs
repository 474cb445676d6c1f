/*
 * Part of the scale simulator: properties over the scale's weight, tare, price and status fields,
 * the POS scale overrides, and the request-and-reply protocol used to talk to the weighing board.
 * A command goes through InicioEspera, which raises a wait flag for its key, then it is sent.
 * FinEspera is polled until that flag is cleared or the timeout runs out, with the command resent
 * at most twice; on timeout ForzarFinEspera lowers the flag so the next wait starts clean. The POS
 * overrides reject calls while a blocking message or flagReadWeight is active, run commands
 * through this loop, and redraw the display through DisplayTextConUnidadPesaje and
 * DisplayPropiedadesConUnidadPesaje. The advertising flags are static and so are shared by every
 * instance.
 */
using System;
using System.IO;
using System.IO.Ports;
using System.Windows.Forms;
using System.Threading;
using System.Globalization;
using Microsoft.PointOfService.BaseServiceObjects;

namespace Microsoft.PointOfService.DeviceSimulators
{
    public partial class ScaleSimulator : ScaleBase
    {
        /// <summary>
        /// True means no advertising run is wanted; QuitarPublicidad sets it to true to ask a
        /// running one to stop. Because it is static, every simulator instance sees the same value.
        /// </summary>
        private static bool salirPublicidad = true;
        /// <summary>
        /// Only read here, through EjecutandoPublicidad; QuitarPublicidad keeps waiting while it
        /// stays true.
        /// </summary>
        private static bool ejecutandoPublicidad = false;
        /// <summary>
        /// Restarted by QuitarPublicidad whenever no advertising is running; before that it holds
        /// the time the type was first used.
        /// </summary>
        private static DateTime ComienzoCuentaPublicidad = DateTime.Now;

        /// <summary>
        /// Shared by all instances; DibujaUnidadesDisplay sends the tare label only while this is
        /// true.
        /// </summary>
        public static bool tareEnabled=false;

        /// <summary>
        /// Turns the codes -1, -2 and -3 into a PosControlException with ErrorCode.Extended and
        /// translated text naming the command; the -3 message leaves out the reply. A code of 0 or
        /// any other value returns without doing anything.
        /// </summary>
        private void EvaluarCodigoRetorno(int codigoRetorno, string textoDescriptivo, string comando, string respuesta)
        {
            switch (codigoRetorno)
            {
                case -1://ERROR_SERVIDOR_NO_ABIERTO
                    throw new PosControlException("" + AccesoMensajes.ObtenerTraduccion("ExceptionError") + " " + textoDescriptivo + " (" + comando + " " + AccesoMensajes.ObtenerTraduccion("ExceptionError2") + " " + respuesta, ErrorCode.Extended);
                case -2://ERROR_CANAL_ESPERA_EXPIRADO
                    throw new PosControlException("" + AccesoMensajes.ObtenerTraduccion("ExceptionError") + " " + textoDescriptivo + " (" + comando + " " + AccesoMensajes.ObtenerTraduccion("ExceptionError2") + " " + respuesta, ErrorCode.Extended);
                case -3://ERROR_SIN_RESPUESTA
                    throw new PosControlException("" + AccesoMensajes.ObtenerTraduccion("ExceptionError") + " " + textoDescriptivo + " (" + comando + " " + AccesoMensajes.ObtenerTraduccion("ExceptionError3"), ErrorCode.Extended);

            }
        }

        /// <summary>
        /// Refused with ErrorCode.Illegal while flagReadWeight is set. While a blocking message is
        /// shown the call does nothing at all. Otherwise a failed autotare only beeps and does not
        /// throw, so callers get no exception for it.
        /// </summary>
        public override void ZeroScale()
        {
            if (flagReadWeight)
                throw new PosControlException(AccesoMensajes.ObtenerTraduccion("ExceptionOperacionNoValida"), ErrorCode.Illegal);

            if (!mensajeBloqueanteEstado)
            {
                base.ZeroScale();
                // Returns 0 only once the board has answered MEN_PESAJE_AUTOTARAR; -1 means the
                // send failed and -3 means no reply came before the timeout.
                int result = EnviarComandoPesajeEsperandoRespuestaEspera(ScaleConst.MEN_PESAJE_AUTOTARAR, ScaleConst.TIEMPO_TOTAL_ENVIO_MENSAJES);
                if (result != 0)
                {
                    Utilidades.PitidoError();
                }
                else
                {
                    // InicioEspera cleared AutotaraError before the command was sent, so a true
                    // value here can only belong to this request.
                    if (AutotaraError)
                    {
                        Utilidades.PitidoError();
                    }
                }
            }
        }

        /// <summary>
        /// Returns true when the stored hash of the file matches the hash the board reports. A
        /// missing file or a failed hash request raises PosControlException, and the failed request
        /// also beeps first.
        /// </summary>
        private bool CompararHashActualConGrabado(string nombreFichero)
        {
            if (File.Exists(nombreFichero) == false)
                throw new PosControlException(AccesoMensajes.ObtenerTraduccion("NoExisteFicheroHash") + " " + nombreFichero, ErrorCode.Extended);

            // The file hash is taken before the board is asked, so both arrays are filled by the
            // time they are compared below.
            bytesHashDeFichero = Utilidades.GetMD5ReducidoDeFichero(nombreFichero);
            // Uses a fixed 7500 ms timeout instead of TIEMPO_TOTAL_ENVIO_MENSAJES. With that
            // value, resends happen after about 2500 ms and 5000 ms without a reply.
            int result = EnviarComandoPesajeEsperandoRespuestaEspera(ScaleConst.MEN_PESAJE_PETICION_DE_HASH, 7500);
            if (result != 0)
            {
                Utilidades.PitidoError();
                throw new PosControlException(AccesoMensajes.ObtenerTraduccion("ExceptionErrorMessage") + " " + ScaleConst.MEN_PESAJE_PETICION_DE_HASH + " " + AccesoMensajes.ObtenerTraduccion("ExceptionErrorMessage4") + " " + daemonMenPesaje[6], ErrorCode.Extended);
            }

            // Only the first four bytes of each array are compared; any later bytes do not affect
            // the result.
            if (bytesHashDeFichero[0] == bytesHashDePlaca[0] && bytesHashDeFichero[1] == bytesHashDePlaca[1] && bytesHashDeFichero[2] == bytesHashDePlaca[2] && bytesHashDeFichero[3] == bytesHashDePlaca[3])
                return true;
            return false;
        }

        /// <summary>
        /// XORs mensaje[0] through mensaje[longitud] inclusive, so longitud + 1 bytes are used and
        /// mensaje must hold at least that many. Example: bytes 0x02, 0x31, 0x03 with longitud 2
        /// give 0x02^0x31 = 0x33, then 0x33^0x03 = 0x30.
        /// </summary>
        private byte GetLRC(int longitud, Byte[] mensaje)
        {
            int indice;
            byte resultado = 0;
            for (indice = 0; indice <= longitud; indice = indice + 1)
            {
                int conversion = resultado ^ mensaje[indice];
                resultado = (byte)conversion;
            }
            return resultado;
        }
        /// <summary>
        /// Like most properties in this class, this one only reads and writes its field. Setting it
        /// sends no command and does not redraw, unlike UnitPrice, TareWeight and the unit
        /// properties further down.
        /// </summary>
        public short Alcance
        {
            get
            {
                return alcance;
            }
            set
            {
                alcance = value;
            }
        }

        public long PesoMinimo
        {
            get
            {
                return pesoMinimo;
            }
            set
            {
                pesoMinimo = value;
            }
        }

        public long PesoMaximo
        {
            get
            {
                return pesoMaximo;
            }
            set
            {
                pesoMaximo = value;
            }
        }

        public short EscalonMinimo
        {
            get
            {
                return escalonMinimo;
            }
            set
            {
                escalonMinimo = value;
            }
        }

        public short EscalonMaximo
        {
            get
            {
                return escalonMaximo;
            }
            set
            {
                escalonMaximo = value;
            }
        }

        public long Peso
        {
            get
            {
                return peso;
            }
            set
            {
                peso = value;
            }
        }

        private long PesoAnterior
        {
            get
            {
                return pesoAnterior;
            }
            set
            {
                pesoAnterior = value;
            }
        }

        private long PesoAnteriorParaEvento
        {
            get
            {
                return pesoAnteriorParaEvento;
            }
            set
            {
                pesoAnteriorParaEvento = value;
            }
        }
        public long Tara
        {
            get
            {
                return tara;
            }
            set
            {
                tara = value;
            }
        }

        public long PesoDiv
        {
            get
            {
                return pesoDiv;
            }
            set
            {
                pesoDiv = value;
            }
        }

        private long PesoDivAnterior
        {
            get
            {
                return pesoDivAnterior;
            }
            set
            {
                pesoDivAnterior = value;
            }
        }
        public long PesoG
        {
            get
            {
                return pesoG;
            }
            set
            {
                pesoG = value;
            }
        }

        private long PesoGAnterior
        {
            get
            {
                return pesoGAnterior;
            }
            set
            {
                pesoGAnterior = value;
            }
        }

        private long AutoTaraDiv
        {
            get
            {
                return autoTaraDiv;
            }
            set
            {
                autoTaraDiv = value;
            }
        }

        private long AutoTaraDivAnterior
        {
            get
            {
                return autoTaraDivAnterior;
            }
            set
            {
                autoTaraDivAnterior = value;
            }
        }

        private long TaraAnterior
        {
            get
            {
                return taraAnterior;
            }
            set
            {
                taraAnterior = value;
            }
        }

        private long TaraAnteriorParaEvento
        {
            get
            {
                return taraAnteriorParaEvento;
            }
            set
            {
                taraAnteriorParaEvento = value;
            }
        }

        public bool BoolApagada
        {
            get
            {
                return boolApagada;
            }
            set
            {
                boolApagada = value;
            }
        }

        public bool BoolEstable
        {
            get
            {
                return boolEstable;
            }
            set
            {
                boolEstable = value;
            }
        }

        public bool BoolTara
        {
            get
            {
                return boolTara;
            }
            set
            {
                boolTara = value;
            }
        }

        public bool BoolCero
        {
            get
            {
                return boolCero;
            }
            set
            {
                boolCero = value;
            }
        }

        public long Precio
        {
            get
            {
                return precio;
            }
            set
            {
                precio = value;
            }
        }

        private long PrecioAnterior
        {
            get
            {
                return precioAnterior;
            }
            set
            {
                precioAnterior = value;
            }
        }

        public long PrecioUnitario
        {
            get
            {
                return precioUnitario;
            }
            set
            {
                precioUnitario = value;
            }
        }

        private long PrecioUnitarioAnterior
        {
            get
            {
                return precioUnitarioAnterior;
            }
            set
            {
                precioUnitarioAnterior = value;
            }
        }

        public long PrecioVentasCongelado
        {
            get
            {
                return precioVentasCongelado;
            }
            set
            {
                precioVentasCongelado = value;
            }
        }

        public long TaraCongelada
        {
            get
            {
                return taraCongelada;
            }
            set
            {
                taraCongelada = value;
            }
        }

        public int PTCongelada
        {
            get
            {
                return ptCongelada;
            }
            set
            {
                ptCongelada = value;
            }
        }

        public bool BoolSobrepeso
        {
            get
            {
                return boolSobrepeso;
            }
            set
            {
                boolSobrepeso = value;
            }
        }

        public bool BoolTaraFijada
        {
            get
            {
                return boolTaraFijada;
            }
            set
            {
                boolTaraFijada = value;
            }
        }

        public bool BoolArticuloFijado
        {
            get
            {
                return boolArticuloFijado;
            }
            set
            {
                boolArticuloFijado = value;
            }
        }

        public long PesoCongelado
        {
            get
            {
                return pesoCongelado;
            }
            set
            {
                pesoCongelado = value;
            }
        }

        /// <summary>
        /// Reads and writes the same field as BoolArticuloFijado, so a change through either
        /// property shows up in both.
        /// </summary>
        public bool BoolArticuloPresente
        {
            get
            {
                return boolArticuloFijado;
            }
            set
            {
                boolArticuloFijado = value;
            }
        }

        public bool BoolMemorizadoTrucado
        {
            get
            {
                return boolMemorizadoTrucado;
            }
            set
            {
                boolMemorizadoTrucado = value;
            }
        }

        /// <summary>
        /// Private static wrapper around salirPublicidad; QuitarPublicidad both reads and writes
        /// it.
        /// </summary>
        private static bool SalirPublicidad
        {
            get
            {
                return salirPublicidad;
            }
            set
            {
                salirPublicidad = value;
            }
        }

        /// <summary>
        /// Read-only here; this class never writes ejecutandoPublicidad.
        /// </summary>
        private static bool EjecutandoPublicidad
        {
            get
            {
                return ejecutandoPublicidad;
            }
        }

        /// <summary>
        /// If advertising is running (SalirPublicidad false), asks it to stop and blocks until
        /// EjecutandoPublicidad turns false. Otherwise it only restarts the countdown in
        /// ComienzoCuentaPublicidad. UnitPrice calls this before showing a new item.
        /// </summary>
        public static void QuitarPublicidad()
        {
            if (!SalirPublicidad)
            {
                SalirPublicidad = true;
                // Sleeps 1 ms and pumps Windows messages on each pass, so the thread keeps
                // handling UI events while it waits. There is no timeout: the wait lasts until the
                // flag clears.
                while (EjecutandoPublicidad)
                {
                    System.Threading.Thread.Sleep(1);
                    System.Windows.Forms.Application.DoEvents();
                }
            }
            else
                ComienzoCuentaPublicidad = DateTime.Now;
        }

        /// <summary>
        /// Builds the sale price from PrecioVentasCongelado, which holds millionths of the currency
        /// unit. It is rounded to text according to window.IntRedondeo and then parsed back into a
        /// decimal. Each read also writes the result to the log.
        /// </summary>
        public override decimal SalesPrice
        {
            get
            {
                // Uses the same separators and decimal count that FormatoNumeroRedondeo is given.
                // Decimal.Parse can then read the formatted string no matter what the current
                // culture is.
                NumberFormatInfo localiser = new NumberFormatInfo();
                localiser.NumberDecimalSeparator = ScaleConst.MONEDA_SEPARADOR_DECIMALES_PRECIO;
                localiser.NumberGroupSeparator = ScaleConst.MONEDA_SEPARADOR_MILES_PRECIO;
                localiser.NumberDecimalDigits = (int)ScaleConst.MONEDA_NUMERO_DECIMALES_PRECIO;

                // Example: a stored value of 2500000 gives 2.5.
                decimal odecimal = (decimal)PrecioVentasCongelado / 1000000.00m;
                decimal precioVenta = 0;
                if (!modoVentaUnitario)
                {
                    precioVenta = Decimal.Parse(Utilidades.FormatoNumeroRedondeo(odecimal, ScaleConst.MONEDA_NUMERO_DECIMALES_PRECIO, ScaleConst.MONEDA_SEPARADOR_DECIMALES_PRECIO, ScaleConst.MONEDA_SEPARADOR_MILES_PRECIO, window.IntRedondeo), localiser);
                }
                else
                {
                    // In unit-sale mode the value is multiplied by 1000 before rounding, so
                    // 2500000 becomes 2500.
                    precioVenta = Decimal.Parse(Utilidades.FormatoNumeroRedondeo(odecimal * 1000, ScaleConst.MONEDA_NUMERO_DECIMALES_PRECIO, ScaleConst.MONEDA_SEPARADOR_DECIMALES_PRECIO, ScaleConst.MONEDA_SEPARADOR_MILES_PRECIO, window.IntRedondeo), localiser);
                }
                EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleSalesPrice") + " " + precioVenta);
                return precioVenta;
            }
        }



        /// <summary>
        /// Refused with ErrorCode.Illegal while a blocking message is shown or flagReadWeight is
        /// set. In weighing mode it returns 0 unless FlagEstable is true, so callers get 0 rather
        /// than an unstable reading.
        /// </summary>
        public override decimal ScaleLiveWeight
        {
            get
            {
                decimal pesoVivo = 0;
                if (mensajeBloqueanteEstado)
                {
                    throw new PosControlException(AccesoMensajes.ObtenerTraduccion("ExceptionBlockingWindow"), ErrorCode.Illegal);
                }

                if (flagReadWeight)
                    throw new PosControlException(AccesoMensajes.ObtenerTraduccion("ExceptionOperacionNoValida"), ErrorCode.Illegal);


                if (modoVentaUnitario)
                {
                    // Unit mode reports a count scaled by 1000 instead of a weight; 3 units read
                    // back as 3000.
                    pesoVivo = numUnidadesUnitario * 1000;
                }
                else if (FlagEstable)
                {
                    pesoVivo = Peso;
                }
                return pesoVivo;
            }
        }

        public override decimal TareWeight
        {
            get
            {
                return tara;
            }
            set
            {
                // Redraws even when the command fails. Errors are swallowed, and
                // EstablecimientoTara puts the old tare back on failure.
                try
                {
                    EstablecimientoTara((long)value);
                }
                catch (PosControlException)
                {

                }

                DisplayTextConUnidadPesaje(this.UnidadPeso);
                DisplayPropiedadesConUnidadPesaje(this.UnidadPeso);
            }
        }

        /// <summary>
        /// The getter returns the stored whole-number field. While a blocking message is shown the
        /// setter ignores the value without any error.
        /// </summary>
        public override decimal UnitPrice
        {
            get
            {
                return precioUnitario;
            }
            set
            {
                if (!mensajeBloqueanteEstado)
                {

                   
                    // Keeps only the fractional part: 12.345 gives 0.345.
                    decimal v = value - Math.Floor(value);
                    
                   
                    // Counts fractional digits from the string form, minus the leading "0" and the
                    // separator: "0.345" has length 5, giving 3. A whole number gives "0", so the
                    // result is -1 and always passes the check below.
                    int l = v.ToString().Length - 2;

                    if (l > ScaleConst.MONEDA_NUMERO_DECIMALES_PRECIOUNITARIO)
                    {
                        Utilidades.PitidoError();
                        // A plain Exception, not a PosControlException, so handlers that catch
                        // only PosControlException will not stop it.
                        throw new Exception();
                    }
                    else
                    {
                        // Stops any running advertising before the new item is drawn; this can
                        // block until that stops.
                        QuitarPublicidad();
                      
                        boolArticuloPresente = true;

                      
                        // The cast to long drops any fraction, so 12.5 is stored as 12.
                        precioUnitario = (long)value;

                        DisplayTextConUnidadPesaje(this.UnidadPeso);
                        DisplayPropiedadesConUnidadPesaje(this.UnidadPeso);
                    }
                }
            }
        }
        public bool MemorizadoActivo
        {
            get
            {
                return memorizadoActivo;
            }
            set
            {
                memorizadoActivo = value;
            }
        }
        /// <summary>
        /// Stores the new tare before sending MEN_PESAJE_TARAR. If the command fails, the old tare
        /// is put back, the scale beeps and PosControlException is thrown. On success it goes on to
        /// esperaPesadaTaraAplicada.
        /// </summary>
        public void EstablecimientoTara(long tara)
        {
            long taraAnterior = this.tara;
            this.tara = tara;
            int result = 0;
            result = EnviarComandoPesajeEsperandoRespuestaEspera(ScaleConst.MEN_PESAJE_TARAR, ScaleConst.TIEMPO_TOTAL_ENVIO_MENSAJES);
            if (result != 0)
            {
                // Puts the old tare back, so after a failure tara is unchanged from before the
                // call.
                this.tara = taraAnterior;
                Utilidades.PitidoError();
                throw new PosControlException(AccesoMensajes.ObtenerTraduccion("ExceptionTareCommand") + ScaleConst.MEN_PESAJE_TARAR + ")", ErrorCode.Extended);
            }

            // Reached only after the board answered; a failed command has already thrown before
            // this line.
            esperaPesadaTaraAplicada();

        }

        /// <summary>
        /// The setter copies the currency text into both price-unit labels and then redraws text
        /// and properties. Each assignment therefore refreshes the display, even when the value is
        /// the same as before.
        /// </summary>
        public string UnidadMonetaria
        {
            get
            {
                return unidadMonetaria;
            }
            set
            {
                unidadMonetaria = value;
                window.LblPrecioUnidad = value;
                window.LblPrecioUnitarioUnidadPrecio = value;
                DisplayTextConUnidadPesaje(this.UnidadPeso);
                DisplayPropiedadesConUnidadPesaje(this.UnidadPeso);
            }
        }

        /// <summary>
        /// The setter updates the weight, tare and unit-price weight labels, then redraws both
        /// areas with the new unit.
        /// </summary>
        public string UnidadPeso
        {
            get
            {
                // Devolver siempre la unidad de peso, aunque no sea modo unitario.
                return unidadPesaje;
            }
            set
            {
                unidadPesaje = value;
                window.LblPesoUnidad = value;
                window.LblTaraUnidad = value;
                window.LblPrecioUnitarioUnidadPeso = value;
                DisplayTextConUnidadPesaje(this.UnidadPeso);
                DisplayPropiedadesConUnidadPesaje(this.UnidadPeso);
            }
        }

        public string UnidadPesoAnterior
        {
            get
            {
                return unidadPesoAnterior;
            }
            set
            {
                unidadPesoAnterior = value;
            }
        }

        /// <summary>
        /// Used for unit-sale mode. The setter blanks the tare label and redraws the text area with
        /// this unit, but the properties area still uses UnidadPeso.
        /// </summary>
        public string UnidadUnitario
        {
            get
            {
                return unidadUnitario;
            }
            set
            {
                unidadUnitario = value;
                window.LblPesoUnidad = value;
                window.LblTaraUnidad = "";
                window.LblPrecioUnitarioUnidadPeso = value;
                DisplayTextConUnidadPesaje(this.UnidadUnitario);
                DisplayPropiedadesConUnidadPesaje(this.UnidadPeso);
            }
        }

        public bool MemorizadoActivoRefresco
        {
            get
            {
                return memorizadoActivoRefresco;
            }
            set
            {
                memorizadoActivoRefresco = value;
            }
        }

        public bool PesoBueno
        {
            get
            {
                return pesoBueno;
            }
            set
            {
                pesoBueno = value;
            }
        }

        public decimal PesoParaMemorizar
        {
            get
            {
                return pesoParaMemorizar;
            }
            set
            {
                pesoParaMemorizar = value;
            }
        }

        public bool LimpiarAlPasarPorCero
        {
            get
            {
                return limpiarAlPasarPorCero;
            }
            set
            {
                limpiarAlPasarPorCero = value;
            }
        }

        public int LongitudDato
        {
            get
            {
                return longitudDato;
            }
            set
            {
                longitudDato = value;
            }
        }

        /// <summary>
        /// ScaleLiveWeight reports a weight only while this is true.
        /// </summary>
        public bool FlagEstable
        {
            get
            {
                return flagEstable;
            }
            set
            {
                flagEstable = value;
            }
        }

        public bool FlagCero
        {
            get
            {
                return flagCero;
            }
            set
            {
                flagCero = value;
            }
        }

        public bool FlagPesoMinimo
        {
            get
            {
                return flagPesoMinimo;
            }
            set
            {
                flagPesoMinimo = value;
            }
        }

        public bool FlagTara
        {
            get
            {
                return flagTara;
            }
            set
            {
                flagTara = value;
            }
        }

        public bool FlagTaraAplicada
        {
            get
            {
                return flagTaraAplicada;
            }
            set
            {
                flagTaraAplicada = value;
            }
        }

        public bool FlagRtz
        {
            get
            {
                return flagRtz;
            }
            set
            {
                flagRtz = value;
            }
        }

        public bool FlagRtzAnterior
        {
            get
            {
                return flagRtzAnterior;
            }
            set
            {
                flagRtzAnterior = value;
            }
        }

        public bool FlagTaraFijada
        {
            get
            {
                return flagTaraFijada;
            }
            set
            {
                flagTaraFijada = value;
            }
        }

        public bool FlagErrorPeso
        {
            get
            {
                return flagErrorPeso;
            }
            set
            {
                flagErrorPeso = value;
            }
        }

        public bool FlagErrorPesoAnterior
        {
            get
            {
                return flagErrorPesoAnterior;
            }
            set
            {
                flagErrorPesoAnterior = value;
            }
        }

        public bool FlagAjuste
        {
            get
            {
                return flagAjuste;
            }
            set
            {
                flagAjuste = value;
            }
        }

        public bool FlagMemorizado
        {
            get
            {
                return flagMemorizado;
            }
            set
            {
                flagMemorizado = value;
            }
        }

        public bool FlagRango
        {
            get
            {
                return flagRango;
            }
            set
            {
                flagRango = value;
            }
        }

        public bool FlagRangoAnterior
        {
            get
            {
                return flagRangoAnterior;
            }
            set
            {
                flagRangoAnterior = value;
            }
        }

        public bool FlagTaraPreprogramada
        {
            get
            {
                return flagTaraPreprogramada;
            }
            set
            {
                flagTaraPreprogramada = value;
            }
        }

        /// <summary>
        /// Sends a command key with no payload and waits up to timeout ms for its reply. Returns 0
        /// on reply, -1 if any send fails (an early return that leaves the wait flag raised), or -3
        /// on timeout. EvaluarCodigoRetorno can turn these codes into exceptions.
        /// </summary>
        public int EnviarComandoPesajeEsperandoRespuestaEspera(byte clave, long timeout)
        {
            EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleClave") + " " + clave);
            DateTime tInicial = DateTime.Now;

            TimeSpan transcurrido = DateTime.Now - tInicial;
            // Number of resends still allowed; the loop below uses it to resend at most twice.
            int noPreguntados = 2;
            int resultado = -1;

            // The wait flag must be raised before sending, otherwise a fast reply could clear it
            // before it is set and the wait would then never end.
            InicioEspera(clave);
            if (EnviarComandoBalanza(clave) == false)
                return -1;

            // Unlike the payload overload, this loop does not pump Windows messages while it
            // waits.
            System.Threading.Thread.Sleep(1);

            while (!FinEspera(clave)
                && transcurrido.TotalMilliseconds <= timeout)
            {
                // Se repite el comando hasta 2 veces mientras no llega la respuesta
                if ((timeout - transcurrido.TotalMilliseconds) / (timeout / 3) < noPreguntados)
                {
                    // The check above (remaining / (timeout / 3) < resends left) first fires once
                    // a third of the timeout has passed, and again at two thirds. With timeout
                    // 3000 the resends happen after 1000 ms and 2000 ms. Because the loop stops
                    // once elapsed time exceeds the timeout, there is never a third resend.
                    noPreguntados--;
                    if (EnviarComandoBalanza(clave) == false)
                        return -1;
                }

                // Writes a log line on every 1 ms pass until the reply arrives or time runs out.
                EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleEnviarComandoPesajeEsperandoRespuestaEspera") + clave + ") false");
                System.Threading.Thread.Sleep(1);
                transcurrido = DateTime.Now - tInicial;
            }

            EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleEnviarComandoPesajeEsperandoRespuestaEspera2"));
            if (FinEspera(clave) == false)
            {
                resultado = -3; //Si no hay respuesta el siguiente comando enviado no responderá ya que no es la respuesta esperada.
                // Lowers the flag so the next InicioEspera for this key starts from a known state.
                ForzarFinEspera(clave);
            }
            else
            {
                resultado = 0;
            }
            return resultado;
        }

        /// <summary>
        /// Clears the wait flag for a key without a reply having arrived. Keys that are not listed
        /// are ignored.
        /// </summary>
        public void ForzarFinEspera(byte valor)
        {
            switch (valor)
            {
                case ScaleConst.MEN_PESAJE_FIRMW_ESTA_EN_MODO_FUNCIONAMIENTO_NORMAL:
                    esperaFuncionamientoModoNormal = false;
                    break;
                case ScaleConst.MEN_PESAJE_FIRMW_ESTA_EN_MODO_AJUSTE:
                    esperaFuncionamientoModoAjuste = false;
                    break;
                case ScaleConst.MEN_PESAJE_ACTIVAR_DESACTIVAR_TARAM:
                    esperaActivarDesactivarTaras = false;
                    break;
                case ScaleConst.MEN_PESAJE_FIJAR_TARA:
                    esperaFijarTaras = false;
                    break;
                case ScaleConst.MEN_PESAJE_MEMORIZADO_PESO:
                    esperaMemorizado = false;
                    break;
                case ScaleConst.MEN_PESAJE_AUTOTARAR:
                    esperaAutotara = false;
                    break;
                case ScaleConst.MEN_PESAJE_PESAJE_ESCRITURA_PASO_POR_CERO_Y_PESO_MINIMO:
                    esperaEscrituraPasoCeroPesoMinimo = false;
                    break;
                // The write and disable keys share one flag, so clearing it ends a wait on either
                // of them.
                case ScaleConst.MEN_PESAJE_DESACTIVA_ESCRITURA_Y_LECTURA_PASO_POR_CERO_Y_PESO_MINIMO:
                    esperaEscrituraPasoCeroPesoMinimo = false;
                    break;
                // Only this method handles the read key; neither InicioEspera nor FinEspera has a
                // case for it.
                case ScaleConst.MEN_PESAJE_PESAJE_LECTURA_PASO_POR_CERO_Y_PESO_MINIMO:
                    esperaLecturaPasoCeroPesoMinimo = false;
                    break;
                case ScaleConst.MEN_PESAJE_RD_PARAMETROS_PESAJE:
                    esperaLecturaParametrosPesaje = false;
                    break;
                case ScaleConst.MEN_PESAJE_PETICION_DIV_ESCALONES:
                    esperaPeticionDivisionesEscalones = false;
                    break;
                case ScaleConst.MEN_PESAJE_PETICION_DE_HASH:
                    esperaPeticionHashGrabado = false;
                    break;
                case ScaleConst.MEN_PESAJE_PESO_GROSS_NET_TARET:
                    esperaClavePeticionPesada = false;
                    break;
            }
        }

        /// <summary>
        /// Raises the wait flag for a command key before it is sent. For tare activation and
        /// autotare it also clears the matching error flag, so only a result for the new request is
        /// seen afterwards.
        /// </summary>
        public void InicioEspera(byte valor)
        {
            switch (valor)
            {
                case ScaleConst.MEN_PESAJE_FIRMW_ESTA_EN_MODO_FUNCIONAMIENTO_NORMAL:
                    esperaFuncionamientoModoNormal = true;
                    break;
                case ScaleConst.MEN_PESAJE_FIRMW_ESTA_EN_MODO_AJUSTE:
                    esperaFuncionamientoModoAjuste = true;
                    break;
                case ScaleConst.MEN_PESAJE_ACTIVAR_DESACTIVAR_TARAM:
                    esperaActivarDesactivarTaras = true;
                    ErrorActivarDesactivarTaras = false;
                    break;
                case ScaleConst.MEN_PESAJE_FIJAR_TARA:
                    esperaFijarTaras = true;
                    break;
                case ScaleConst.MEN_PESAJE_MEMORIZADO_PESO:
                    esperaMemorizado = true;
                    break;
                case ScaleConst.MEN_PESAJE_AUTOTARAR:
                    esperaAutotara = true;
                    AutotaraError = false;
                    break;
                case ScaleConst.MEN_PESAJE_PESAJE_ESCRITURA_PASO_POR_CERO_Y_PESO_MINIMO:
                    esperaEscrituraPasoCeroPesoMinimo = true;
                    break;
                case ScaleConst.MEN_PESAJE_DESACTIVA_ESCRITURA_Y_LECTURA_PASO_POR_CERO_Y_PESO_MINIMO:
                    esperaEscrituraPasoCeroPesoMinimo = true;
                    break;
                case ScaleConst.MEN_PESAJE_RD_PARAMETROS_PESAJE:
                    esperaLecturaParametrosPesaje = true;
                    break;
                case ScaleConst.MEN_PESAJE_PETICION_DIV_ESCALONES:
                    esperaPeticionDivisionesEscalones = true;
                    break;
                case ScaleConst.MEN_PESAJE_PETICION_DE_HASH:
                    esperaPeticionHashGrabado = true;
                    break;
                case ScaleConst.MEN_PESAJE_PESO_GROSS_NET_TARET:
                    esperaClavePeticionPesada = true;
                    break;
            }
        }

        /// <summary>
        /// Returns true once the wait flag for the key is false, which happens when a reply clears
        /// it or ForzarFinEspera runs, and logs which key finished.
        /// </summary>
        public bool FinEspera(byte valor)
        {
            switch (valor)
            {
                case ScaleConst.MEN_PESAJE_FIRMW_ESTA_EN_MODO_FUNCIONAMIENTO_NORMAL:
                    if (!esperaFuncionamientoModoNormal)
                    {
                        EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleFinEsperaClaveModNormal"));
                        return true;
                    }
                    break;
                case ScaleConst.MEN_PESAJE_FIRMW_ESTA_EN_MODO_AJUSTE:
                    if (!esperaFuncionamientoModoAjuste)
                    {
                        EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleFinEsperaClaveModTrabajoAjuste"));
                        return true;
                    }

                    break;
                case ScaleConst.MEN_PESAJE_ACTIVAR_DESACTIVAR_TARAM:
                    if (!esperaActivarDesactivarTaras)
                    {
                        EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleFinEsperaClaveTarar"));
                        return true;
                    }

                    break;
                case ScaleConst.MEN_PESAJE_FIJAR_TARA:
                    if (!esperaFijarTaras)
                    {
                        EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleFinEsperaClaveFijarTara"));
                        return true;
                    }

                    break;
                case ScaleConst.MEN_PESAJE_MEMORIZADO_PESO:
                    if (!esperaMemorizado)
                    {
                        EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleFinEsperaMemorizarPeso"));
                        return true;
                    }
                    break;
                case ScaleConst.MEN_PESAJE_AUTOTARAR:
                    if (!esperaAutotara)
                    {
                        EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleFinEsperaClaveAutoTara"));
                        return true;
                    }
                    break;
                case ScaleConst.MEN_PESAJE_PESAJE_ESCRITURA_PASO_POR_CERO_Y_PESO_MINIMO:
                    if (!esperaEscrituraPasoCeroPesoMinimo)
                    {
                        EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleFinEsperaClaveLecturaPasoPorCeroActivar"));
                        return true;
                    }
                    break;

                case ScaleConst.MEN_PESAJE_DESACTIVA_ESCRITURA_Y_LECTURA_PASO_POR_CERO_Y_PESO_MINIMO:
                    if (!esperaEscrituraPasoCeroPesoMinimo)
                    {
                        EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleFinEsperaClaveLecturaPasoPorCeroDesactivar"));
                        return true;
                    }
                    break;
                case ScaleConst.MEN_PESAJE_RD_PARAMETROS_PESAJE:
                    if (!esperaLecturaParametrosPesaje)
                    {
                        EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleFinEsperaClaveRDParamPesaje"));
                        return true;
                    }
                    break;
                case ScaleConst.MEN_PESAJE_PETICION_DIV_ESCALONES:
                    if (!esperaPeticionDivisionesEscalones)
                    {
                        EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleFinEsperaClavePeticionDiv"));
                        return true;
                    }
                    break;
                case ScaleConst.MEN_PESAJE_PETICION_DE_HASH:
                    if (!esperaPeticionHashGrabado)
                    {
                        EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleFinesperaClavePeticionHashGrabado"));
                        return true;
                    }
                    break;
                case ScaleConst.MEN_PESAJE_PESO_GROSS_NET_TARET:
                    if (!esperaClavePeticionPesada)
                    {
                        EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleFinesperaClavePeticionPesada"));
                        return true;
                    }
                    break;
            }
            // Any key with no case here always returns false, so a wait on such a key lasts the
            // whole timeout and ends with -3.
            return false;

        }

        /// <summary>
        /// Same wait-and-resend loop as the key-only overload. Here each send, including the
        /// resends, carries the same long and two byte arguments through
        /// EnviarComandoBalanzaPorTipo. It returns 0, -1 or -3 in the same way.
        /// </summary>
        public int EnviarComandoPesajeEsperandoRespuestaEspera(byte clave, long long1, byte byte1, byte byte2, long timeout)
        {
            DateTime tInicial = DateTime.Now;

            TimeSpan transcurrido = DateTime.Now - tInicial;
            int resultado = -1;
            int noPreguntados = 2;

            InicioEspera(clave);
            if (EnviarComandoBalanzaPorTipo(clave, long1, byte1, byte2) == false)
                return -1;

            // Pumps Windows messages before each 1 ms sleep, so the UI stays responsive during the
            // wait.
            System.Windows.Forms.Application.DoEvents();
            System.Threading.Thread.Sleep(1);

            while (!FinEspera(clave)
                && transcurrido.TotalMilliseconds <= timeout)
            {
                // Se repite el comando hasta 2 veces mientras no llega la respuesta
                if ((timeout - transcurrido.TotalMilliseconds) / (timeout / 3) < noPreguntados)
                {
                    noPreguntados--;
                    if (EnviarComandoBalanzaPorTipo(clave, long1, byte1, byte2) == false)
                        return -1;
                }
                System.Windows.Forms.Application.DoEvents();
                System.Threading.Thread.Sleep(1);
                transcurrido = DateTime.Now - tInicial;
            }
            if (FinEspera(clave) == false)
            {
                resultado = -3; //Si no hay respuesta el siguiente comando enviado será está respuesta.
                ForzarFinEspera(clave);
            }
            else
            {
                resultado = 0;
            }
            return resultado;
        }


        /// <summary>
        /// Redraws the unit labels on the line display. Each label is one DirectIO command 16 whose
        /// payload starts with that label's x, y and size bytes, followed by fixed bytes and then
        /// the label text. The labels go in this order: weight unit, unit price, tare (only while
        /// tareEnabled is true), and price.
        /// </summary>
        private void DibujaUnidadesDisplay()
        {
            // When no line display is configured, nothing is sent.
            if (alXmlLineDisplay.Count != 0)
            {
                // The weight unit text is turned into bytes ending in a line end, so it can close
                // the weight, unit-price and tare payloads.
                byte[] unidadesPesajeBytesConFinLinea = Utilidades.CadenaToByteArrayConFinLinea(UnidadPeso);
                byte[] limpiarEtiquetasUnidadesBytes;

                // In divisions mode a fixed payload replaces the unit text, so UnidadPeso and
                // UnidadMonetaria do not affect what is sent.
                if (window.BoolDivisiones == false)
                {
                    limpiarEtiquetasUnidadesBytes = Utilidades.Concat(new byte[] { unitWeightX, unitWeightY, unitWeightSize, 0x30, 0x00, 0x30, 0x58, 0x58, 0x58, 0x58 }, unidadesPesajeBytesConFinLinea);
                }
                else
                {
                    limpiarEtiquetasUnidadesBytes = new byte[] { unitWeightX, unitWeightY, unitWeightSize, 0x30, 0x00, 0x30, 0x58, 0x58, 0x58, 0x58, 0x67, 0x0d };
                }


                DisplayDirectIO(16, limpiarEtiquetasUnidadesBytes);
                byte[] limpiarPreciounitarioBytes;

                if (window.BoolDivisiones == false)
                {
                    // Built in three steps: the header, then the currency code, then a 0x2f
                    // separator byte, and finally the weight unit with its line end.
                    limpiarPreciounitarioBytes = Utilidades.Concat(new byte[] { unitUnitPriceX, unitUnitPriceY, unitUnitPriceSize, 0x30, 0x00, 0x30, 0x58, 0x58, 0x58, 0x58 }, Utilidades.CodigoMoneda(UnidadMonetaria));
                    limpiarPreciounitarioBytes = Utilidades.Concat(limpiarPreciounitarioBytes, new byte[] { 0x2f });
                    limpiarPreciounitarioBytes = Utilidades.Concat(limpiarPreciounitarioBytes, unidadesPesajeBytesConFinLinea);
                }
                else
                {
                    limpiarPreciounitarioBytes = new byte[] { unitUnitPriceX, unitUnitPriceY, unitUnitPriceSize, 0x30, 0x00, 0x30, 0x58, 0x58, 0x58, 0x58, 0x64, 0x69, 0x76, 0x0d };
                }


                DisplayDirectIO(16, limpiarPreciounitarioBytes);

                // Because tareEnabled is static, turning it on or off affects the display of every
                // instance.
                if (tareEnabled == true)
                {
                    byte[] limpiarTarasBytes ;
                    if (window.BoolDivisiones == false)
                    {
                        // When the unit is exactly "un", a fixed payload without the unit text is
                        // used instead of adding UnidadPeso.
                        if (UnidadPeso == "un")
                        {
                            limpiarTarasBytes = new byte[] { unitTareX, unitTareY, unitTareSize, 0x30, 0x00, 0x30, 0x58, 0x58, 0x58, 0x58, 0x20, 0x20, 0x20, 0x20, 0x0d };
                        }
                        else
                        {
                            limpiarTarasBytes = Utilidades.Concat(new byte[] { unitTareX, unitTareY, unitTareSize, 0x30, 0x00, 0x30, 0x58, 0x58, 0x58, 0x58, 0x54, 0x20 }, unidadesPesajeBytesConFinLinea);
                        }
                    }
                    else
                    {
                        limpiarTarasBytes = new byte[] { unitTareX, unitTareY, unitTareSize, 0x30, 0x00, 0x30, 0x58, 0x58, 0x58, 0x58, 0x2d, 0x2d, 0x0d };
                    }


                    DisplayDirectIO(16, limpiarTarasBytes);
                }

                byte[] limpiarPrecioBytes;

                if (window.BoolDivisiones == false)
                {
                    // The currency code is followed by a 0x0d byte, which is added here because
                    // CodigoMoneda's bytes are not given a line end the way the weight unit's are.
                    limpiarPrecioBytes = Utilidades.Concat(new byte[] { unitPriceX, unitPriceY, unitPriceSize, 0x30, 0x00, 0x30, 0x58, 0x58, 0x58, 0x58 }, Utilidades.CodigoMoneda(UnidadMonetaria));
                    limpiarPrecioBytes = Utilidades.Concat(limpiarPrecioBytes, new byte[] { 0x0d });
                }
                else
                {
                    limpiarPrecioBytes = new byte[] { unitPriceX, unitPriceY, unitPriceSize, 0x30, 0x00, 0x30, 0x58, 0x58, 0x58, 0x58, 0x64, 0x69, 0x76, 0x0d };
                }

                DisplayDirectIO(16, limpiarPrecioBytes);

            }
        }
    }
}
