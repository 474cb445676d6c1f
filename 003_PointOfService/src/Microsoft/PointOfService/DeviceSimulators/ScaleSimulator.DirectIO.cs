using System;
using System.Threading;
using System.Windows.Forms;
using Microsoft.PointOfService.BaseServiceObjects;

namespace Microsoft.PointOfService.DeviceSimulators
{
    public partial class ScaleSimulator : ScaleBase
    {
        /// <summary>
        /// The result code starts at 0 and stays 0 for unknown commands, for guarded commands that
        /// are skipped, and for setters that report nothing. obj is returned as passed in, except
        /// by GetWeightUnitText, which replaces it with the weight unit text. State errors surface
        /// as PosControlException rather than as a result code.
        /// </summary>
        public override DirectIOData DirectIO(int command, int data, object obj)
        {
            // A zero result is ambiguous: for example, a tare command with tareEnabled false
            // returns 0, not its ERR code, so callers cannot tell a skipped command from an
            // unrecognised one.
            int returnValue = 0;
            // This check runs before any dispatch, so while flagReadWeight is set even the
            // read-only getters such as GetPriceDecimals throw with ErrorCode.Illegal.
            if (flagReadWeight)
            {
                throw new PosControlException(AccesoMensajes.ObtenerTraduccion("ExceptionOperacionNoValida"), ErrorCode.Illegal);
            }
            // The early return skips every command, getters included. Under BoolDivisiones each
            // call reports 0 and hands obj back unchanged, and no advertisement is stopped.
            if (window.BoolDivisiones)
            {
                return new DirectIOData(returnValue, obj);
            } 
            // Advertising is cleared before the switch, so a tare, a getter or even an unknown
            // command ends it. PlayAdvertisement is exempt so that it does not stop the
            // advertising it is asked to start.
            if (command != (int)ScaleDirectIO.PlayAdvertisement) { QuitarPublicidad(); }
            switch (command)
            {
                // The currency symbol comes from data and the result is always the OK code. Only
                // DibujaUnidadesDisplay is called, so, unlike SetCurrencyString, the cached values
                // are not invalidated and no full repaint is forced.
                case (int)ScaleDirectIO.SetCurrency:
                    switch (data)
                    {
                        case ScaleConst.DATA_SCALE_DIO_ESTABLECE_MONEDA_DOLAR:
                            UnidadMonetaria = "$";
                            returnValue = ScaleConst.RPTA_CMD_SCALE_DIO_ESTABLECE_MONEDA_OK;
                            break;
                        case ScaleConst.DATA_SCALE_DIO_ESTABLECE_MONEDA_YEN:
                            UnidadMonetaria = "¥";
                            returnValue = ScaleConst.RPTA_CMD_SCALE_DIO_ESTABLECE_MONEDA_OK;
                            break;
                        case ScaleConst.DATA_SCALE_DIO_ESTABLECE_MONEDA_LIBRA:
                            UnidadMonetaria = "£";
                            returnValue = ScaleConst.RPTA_CMD_SCALE_DIO_ESTABLECE_MONEDA_OK;
                            break;
                        case ScaleConst.DATA_SCALE_DIO_ESTABLECE_MONEDA_EURO:
                        // The euro case shares the default label, so any unrecognised data value,
                        // for example 99, also sets "€" and still returns the OK code.
                        default:
                            UnidadMonetaria = "€";
                            returnValue = ScaleConst.RPTA_CMD_SCALE_DIO_ESTABLECE_MONEDA_OK;
                            break;
                    }
                    DibujaUnidadesDisplay();
                    break;
                // obj must be non-null, because ToString is called on it. When the text equals the
                // current symbol, nothing is redrawn and the result is 0.
                case (int)ScaleDirectIO.SetCurrencyString:
                    if (UnidadMonetaria != obj.ToString())
                    {
                        UnidadMonetaria = obj.ToString();
                        DibujaUnidadesDisplay();
                        InicializarDisplayAzul();
                        // Adding 1 makes each Anterior copy differ from its live value (Peso 2
                        // gives PesoAnterior 3), and emptying the Lbl*Anterior strings does the
                        // same for the window labels. Every compared value therefore reads as
                        // changed and is repainted.
                        forzarRefrescoDisplay = true;
                        TaraAnterior = Tara + 1;
                        PesoAnterior = Peso + 1;
                        PrecioAnterior = Precio + 1;
                        PrecioUnitarioAnterior = PrecioUnitario + 1;
                        window.LblPesoAnterior = string.Empty;
                        window.LblTaraAnterior = string.Empty;
                        window.LblPrecioAnterior = string.Empty;
                        window.LblPrecioUnitarioAnterior = string.Empty;
                        DisplayText(window.LblTexto);
                        // The error-state copy is reset only while an error is shown, so the error
                        // indication is also treated as new and redrawn.
                        if (FlagErrorPeso) FlagErrorPesoAnterior = false;
                    }
                    break;
                // data is narrowed to a byte, so values above 255 wrap: 258 stores 2. The value
                // lives in ScaleConst and is what GetUnitPriceDecimals reports back. The full
                // refresh runs only when the value actually changes.
                case (int)ScaleDirectIO.SetUnitPriceDecimals:
                    if (ScaleConst.MONEDA_NUMERO_DECIMALES_PRECIOUNITARIO != (byte)data)
                    {
                        ScaleConst.MONEDA_NUMERO_DECIMALES_PRECIOUNITARIO = (byte)data;
                        DibujaUnidadesDisplay();
                        InicializarDisplayAzul();
                        // The same invalidation is used as for a currency change, because a
                        // different decimal count changes the text of every price field.
                        forzarRefrescoDisplay = true;
                        TaraAnterior = Tara + 1;
                        PesoAnterior = Peso + 1;
                        PrecioAnterior = Precio + 1;
                        PrecioUnitarioAnterior = PrecioUnitario + 1;
                        window.LblPesoAnterior = string.Empty;
                        window.LblTaraAnterior = string.Empty;
                        window.LblPrecioAnterior = string.Empty;
                        window.LblPrecioUnitarioAnterior = string.Empty;
                        DisplayText(window.LblTexto);
                        if (FlagErrorPeso) FlagErrorPesoAnterior = false;
                    }
                    break;
                // This mirrors SetUnitPriceDecimals for the total price. Example: with 2 decimals
                // stored, sending data 3 stores 3 and repaints, and sending 2 again does nothing
                // and returns 0.
                case (int)ScaleDirectIO.SetPriceDecimals:
                    if (ScaleConst.MONEDA_NUMERO_DECIMALES_PRECIO != (byte)data)
                    {
                        ScaleConst.MONEDA_NUMERO_DECIMALES_PRECIO = (byte)data;
                        DibujaUnidadesDisplay();
                        InicializarDisplayAzul();
                        forzarRefrescoDisplay = true;
                        TaraAnterior = Tara + 1;
                        PesoAnterior = Peso + 1;
                        PrecioAnterior = Precio + 1;
                        PrecioUnitarioAnterior = PrecioUnitario + 1;
                        window.LblPesoAnterior = string.Empty;
                        window.LblTaraAnterior = string.Empty;
                        window.LblPrecioAnterior = string.Empty;
                        window.LblPrecioUnitarioAnterior = string.Empty;
                        DisplayText(window.LblTexto);
                        if (FlagErrorPeso) FlagErrorPesoAnterior = false;
                    }
                    break;
                // While a blocking message is active, this command is ignored and returns 0. Data
                // 0 fixes the item and data 1 releases it; any other value returns the ERR code
                // and changes nothing.
                case (int)ScaleDirectIO.SetZeroValid:
                    if (!mensajeBloqueanteEstado)
                    {
                        switch (data)
                        {
                            case 0:
                                LimpiarAlPasarPorCero = false;
                                returnValue = ScaleConst.RPTA_CMD_SCALE_DIO_FIJAR_ARTICULO_OK;
                                BoolArticuloFijado = true;
                                RefrescarLeds();
                                // The nested DirectIO call passes the flagReadWeight and
                                // BoolDivisiones checks and QuitarPublicidad again. Its result is
                                // discarded, so this case reports FIJAR_ARTICULO_OK even when the
                                // tare command fails or is skipped.
                                DirectIO((int)ScaleDirectIO.FixTare, 0, null);
                                break;
                            case 1:
                                LimpiarAlPasarPorCero = true;
                                returnValue = ScaleConst.RPTA_CMD_SCALE_DIO_FIJAR_ARTICULO_OK;
                                BoolArticuloFijado = false;
                                RefrescarLeds();
                                // With data 0, the absolute-weight branch sends a message only if
                                // FlagTara is set. Otherwise it just reports OK without contacting
                                // the weighing module.
                                DirectIO((int)ScaleDirectIO.AssignTareAbsoluteWeight, 0, null);
                                break;
                            default:
                                returnValue = ScaleConst.RPTA_CMD_SCALE_DIO_FIJAR_ARTICULO_ERR;
                                break;
                        }
                    }
                    break;
                // Each tare command has three outcomes: if tareEnabled is false, it does nothing
                // and returns 0; if a blocking message or unit-sale mode is active, it beeps an
                // error and returns 0; otherwise it sends the message and maps rt 0 to OK and
                // anything else to ERR. Unlike the assign commands, FixTare does not wait for
                // FlagTaraAplicada after success.
                case (int)ScaleDirectIO.FixTare:
                    if (tareEnabled)
                    {
                        if (!mensajeBloqueanteEstado && (modoVentaUnitario == false))
                        {
                            EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleDirectIOCmdFijarTara"));
                            int rt = EnviarComandoPesajeEsperandoRespuestaEspera(ScaleConst.MEN_PESAJE_FIJAR_TARA, ScaleConst.TIEMPO_TOTAL_ENVIO_MENSAJES);
                            if (rt == 0)
                            {
                                returnValue = ScaleConst.RPTA_CMD_SCALE_DIO_FIJAR_TARA_OK;
                            }
                            else
                            {
                                returnValue = ScaleConst.RPTA_CMD_SCALE_DIO_FIJAR_TARA_ERR;
                                // On failure, rt, a text label and bytes 5 and 6 of
                                // daemonMenPesaje, formatted as hexadecimal text, are handed to
                                // EvaluarCodigoRetorno. The result code is already set to ERR
                                // before that call.
                                EvaluarCodigoRetorno(rt, "Tare Fix", daemonMenPesaje[5].ToString("X"), daemonMenPesaje[6].ToString("X"));
                            }
                        }
                        else
                        {
                            Utilidades.PitidoError();
                        }
                    }
                    break;
                // The T1 to T5 commands send the same message and differ only in the third
                // argument, 1 for T1 through 5 for T5. The second and fourth arguments are 0, and
                // data is ignored.
                case (int)ScaleDirectIO.AssignTareT1:
                    if (tareEnabled)
                    {
                        if (!mensajeBloqueanteEstado && (modoVentaUnitario == false))
                        {
                            EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleCmdIOenvioTipoTaraT1"));
                            int rt = EnviarComandoPesajeEsperandoRespuestaEspera(ScaleConst.MEN_PESAJE_ACTIVAR_DESACTIVAR_TARAM, 0, 1, 0, ScaleConst.TIEMPO_TOTAL_ENVIO_MENSAJES);
                            if (rt == 0)
                            {
                                returnValue = ScaleConst.RPTA_CMD_SCALE_DIO_ENVIO_TIPO_TARA_T1_OK;
                                // On success, the call blocks for up to about 400 ms until
                                // FlagTaraAplicada is set; a timeout there does not change the OK
                                // result.
                                esperaPesadaTaraAplicada();
                            }
                            else
                            {
                                returnValue = ScaleConst.RPTA_CMD_SCALE_DIO_ENVIO_TIPO_TARA_T1_ERR;
                                EvaluarCodigoRetorno(rt, "Tare T1", daemonMenPesaje[5].ToString("X"), daemonMenPesaje[6].ToString("X"));
                            }
                        }
                        else
                        {
                            Utilidades.PitidoError();
                        }
                    }
                    break;
                case (int)ScaleDirectIO.AssignTareT2:
                    if (tareEnabled)
                    {
                        if (!mensajeBloqueanteEstado && (modoVentaUnitario == false))
                        {
                            EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleCmdIOenvioTipoTaraT2"));
                            // Third argument 2. The guards, logging, error handling and wait are
                            // the same as for T1.
                            int rt = EnviarComandoPesajeEsperandoRespuestaEspera(ScaleConst.MEN_PESAJE_ACTIVAR_DESACTIVAR_TARAM, 0, 2, 0, ScaleConst.TIEMPO_TOTAL_ENVIO_MENSAJES);
                            if (rt == 0)
                            {
                                returnValue = ScaleConst.RPTA_CMD_SCALE_DIO_ENVIO_TIPO_TARA_T2_OK;
                                esperaPesadaTaraAplicada();
                            }
                            else
                            {
                                returnValue = ScaleConst.RPTA_CMD_SCALE_DIO_ENVIO_TIPO_TARA_T2_ERR;
                                EvaluarCodigoRetorno(rt, "Tare T2", daemonMenPesaje[5].ToString("X"), daemonMenPesaje[6].ToString("X"));
                            }
                        }
                        else
                        {
                            Utilidades.PitidoError();
                        }
                    }
                    break;
                case (int)ScaleDirectIO.AssignTareT3:
                    if (tareEnabled)
                    {
                        if (!mensajeBloqueanteEstado && (modoVentaUnitario == false))
                        {
                            EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleCmdIOenvioTipoTaraT3"));
                            // Third argument 3. The rest follows the T1 pattern.
                            int rt = EnviarComandoPesajeEsperandoRespuestaEspera(ScaleConst.MEN_PESAJE_ACTIVAR_DESACTIVAR_TARAM, 0, 3, 0, ScaleConst.TIEMPO_TOTAL_ENVIO_MENSAJES);
                            if (rt == 0)
                            {
                                returnValue = ScaleConst.RPTA_CMD_SCALE_DIO_ENVIO_TIPO_TARA_T3_OK;
                                esperaPesadaTaraAplicada();
                            }
                            else
                            {
                                returnValue = ScaleConst.RPTA_CMD_SCALE_DIO_ENVIO_TIPO_TARA_T3_ERR;
                                EvaluarCodigoRetorno(rt, "Tare T3", daemonMenPesaje[5].ToString("X"), daemonMenPesaje[6].ToString("X"));
                            }
                        }
                        else
                        {
                            Utilidades.PitidoError();
                        }
                    }
                    break;
                case (int)ScaleDirectIO.AssignTareT4:
                    if (tareEnabled)
                    {
                        if (!mensajeBloqueanteEstado && (modoVentaUnitario == false))
                        {
                            EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleCmdIOenvioTipoTaraT4"));
                            // Third argument 4. The rest follows the T1 pattern.
                            int rt = EnviarComandoPesajeEsperandoRespuestaEspera(ScaleConst.MEN_PESAJE_ACTIVAR_DESACTIVAR_TARAM, 0, 4, 0, ScaleConst.TIEMPO_TOTAL_ENVIO_MENSAJES);
                            if (rt == 0)
                            {
                                returnValue = ScaleConst.RPTA_CMD_SCALE_DIO_ENVIO_TIPO_TARA_T4_OK;
                                esperaPesadaTaraAplicada();
                            }
                            else
                            {
                                returnValue = ScaleConst.RPTA_CMD_SCALE_DIO_ENVIO_TIPO_TARA_T4_ERR;
                                EvaluarCodigoRetorno(rt, "Tare T4", daemonMenPesaje[5].ToString("X"), daemonMenPesaje[6].ToString("X"));
                            }
                        }
                        else
                        {
                            Utilidades.PitidoError();
                        }
                    }
                    break;
                case (int)ScaleDirectIO.AssignTareT5:
                    if (tareEnabled)
                    {
                        if (!mensajeBloqueanteEstado && (modoVentaUnitario == false))
                        {
                            EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleCmdIOenvioTipoTaraT5"));
                            // Third argument 5. The rest follows the T1 pattern.
                            int rt = EnviarComandoPesajeEsperandoRespuestaEspera(ScaleConst.MEN_PESAJE_ACTIVAR_DESACTIVAR_TARAM, 0, 5, 0, ScaleConst.TIEMPO_TOTAL_ENVIO_MENSAJES);
                            if (rt == 0)
                            {
                                returnValue = ScaleConst.RPTA_CMD_SCALE_DIO_ENVIO_TIPO_TARA_T5_OK;
                                esperaPesadaTaraAplicada();
                            }
                            else
                            {
                                returnValue = ScaleConst.RPTA_CMD_SCALE_DIO_ENVIO_TIPO_TARA_T5_ERR;
                                EvaluarCodigoRetorno(rt, "Tare T5", daemonMenPesaje[5].ToString("X"), daemonMenPesaje[6].ToString("X"));
                            }
                        }
                        else
                        {
                            Utilidades.PitidoError();
                        }
                    }
                    break;
                // Here data is passed through as the second argument, with 0 in the third and
                // fourth. The timeout is a literal 10000 instead of the shared
                // TIEMPO_TOTAL_ENVIO_MENSAJES used by the other tare commands.
                case (int)ScaleDirectIO.AssignTareNormalValue:
                    if (tareEnabled)
                    {
                        if (!mensajeBloqueanteEstado && (modoVentaUnitario == false))
                        {
                            EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleCmdIOenvioTipoTaraNV"));
                            int rt = 0;
                            rt = EnviarComandoPesajeEsperandoRespuestaEspera(ScaleConst.MEN_PESAJE_ACTIVAR_DESACTIVAR_TARAM, data,
                                        0, 0, 10000);
                            if (rt == 0)
                            {
                                returnValue = ScaleConst.RPTA_CMD_SCALE_DIO_ENVIO_TIPO_TARA_NV_OK;
                                esperaPesadaTaraAplicada();
                            }
                            else
                            {
                                returnValue = ScaleConst.RPTA_CMD_SCALE_DIO_ENVIO_TIPO_TARA_NV_ERR;
                                EvaluarCodigoRetorno(rt, "Tare - Normal Value", daemonMenPesaje[5].ToString("X"), daemonMenPesaje[6].ToString("X"));
                            }
                        }
                        else
                        {
                            Utilidades.PitidoError();
                        }
                    }
                    break;
                case (int)ScaleDirectIO.AssignTareNormalWeight:
                    if (tareEnabled)
                    {
                        if (!mensajeBloqueanteEstado && (modoVentaUnitario == false))
                        {
                            EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleCmdIOenvioTipoTaraNP"));
                            int rt = 0;
                            // data is ignored; the second argument is fixed at 4294967295, which
                            // is all 32 bits set, with 0 in the third and fourth arguments.
                            rt = EnviarComandoPesajeEsperandoRespuestaEspera(ScaleConst.MEN_PESAJE_ACTIVAR_DESACTIVAR_TARAM, 4294967295L,
                                        0, 0, ScaleConst.TIEMPO_TOTAL_ENVIO_MENSAJES);
                            if (rt == 0)
                            {
                                returnValue = ScaleConst.RPTA_CMD_SCALE_DIO_ENVIO_TIPO_TARA_NP_OK;
                                esperaPesadaTaraAplicada();
                            }
                            else
                            {
                                returnValue = ScaleConst.RPTA_CMD_SCALE_DIO_ENVIO_TIPO_TARA_NP_ERR;
                                EvaluarCodigoRetorno(rt, "Tare - Normal Weight", daemonMenPesaje[5].ToString("X"), daemonMenPesaje[6].ToString("X"));
                            }
                        }
                        else
                        {
                            Utilidades.PitidoError();
                        }
                    }
                    break;
                // When data is 0 and FlagTara is clear, no message is sent and OK is returned
                // directly. Otherwise data is narrowed to a byte in the fourth argument after a
                // 255 in the third: data 15 sends (0, 255, 15), and data 300 wraps to 44.
                case (int)ScaleDirectIO.AssignTarePercentage:
                    if (tareEnabled)
                    {
                        if (!mensajeBloqueanteEstado && (modoVentaUnitario == false))
                        {
                            EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleCmdIOenvioTipoTaraTPP"));
                            int rt = 0;
                            if ((data != 0) || (FlagTara))
                            {
                                rt = EnviarComandoPesajeEsperandoRespuestaEspera(ScaleConst.MEN_PESAJE_ACTIVAR_DESACTIVAR_TARAM, 0, 255, (byte)data, ScaleConst.TIEMPO_TOTAL_ENVIO_MENSAJES);
                                if (rt == 0)
                                {
                                    returnValue = ScaleConst.RPTA_CMD_SCALE_DIO_ENVIO_TIPO_TARA_TPP_OK;
                                    esperaPesadaTaraAplicada();
                                }
                                else
                                {
                                    returnValue = ScaleConst.RPTA_CMD_SCALE_DIO_ENVIO_TIPO_TARA_TPP_ERR;
                                    EvaluarCodigoRetorno(rt, "Tare - Percentage", daemonMenPesaje[5].ToString("X"), daemonMenPesaje[6].ToString("X"));
                                }
                            }
                            else
                            {
                                returnValue = ScaleConst.RPTA_CMD_SCALE_DIO_ENVIO_TIPO_TARA_TPP_OK;
                            }
                        }
                        else
                        {
                            Utilidades.PitidoError();
                        }
                    }
                    break;
                // This is like the percentage case, but data goes in the second argument as is and
                // 255 in the third. data 0 with FlagTara clear again returns OK without sending,
                // which is the path SetZeroValid takes for data 1.
                case (int)ScaleDirectIO.AssignTareAbsoluteWeight:
                    if (tareEnabled)
                    {
                        if (!mensajeBloqueanteEstado && (modoVentaUnitario == false))
                        {
                            EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleCmdIOenvioTipoTaraTPA"));
                            int rt = 0;
                            if ((data != 0) || (FlagTara))
                            {
                                rt = EnviarComandoPesajeEsperandoRespuestaEspera(ScaleConst.MEN_PESAJE_ACTIVAR_DESACTIVAR_TARAM, data,
                                        255, 0, ScaleConst.TIEMPO_TOTAL_ENVIO_MENSAJES);
                                if (rt == 0)
                                {
                                    returnValue = ScaleConst.RPTA_CMD_SCALE_DIO_ENVIO_TIPO_TARA_TPA_OK;
                                    esperaPesadaTaraAplicada();
                                }
                                else
                                {
                                    returnValue = ScaleConst.RPTA_CMD_SCALE_DIO_ENVIO_TIPO_TARA_TPA_ERR;
                                    EvaluarCodigoRetorno(rt, "Tare - Absolute", daemonMenPesaje[5].ToString("X"), daemonMenPesaje[6].ToString("X"));
                                }
                            }
                            else
                            {
                                returnValue = ScaleConst.RPTA_CMD_SCALE_DIO_ENVIO_TIPO_TARA_TPA_OK;
                            }
                        }
                        else
                        {
                            Utilidades.PitidoError();
                        }
                    }
                    break;
                // The getters return their value in the result code and ignore data. Because of
                // the checks at the top, they throw while flagReadWeight is set and return 0 while
                // BoolDivisiones is set.
                case (int)ScaleDirectIO.GetFrozenTare:
                    returnValue = PTCongelada;
                    break;

                case (int)ScaleDirectIO.GetTareDecimals:
                    returnValue = ScaleConst.PESO_NUMERO_DECIMALES_TARA;
                    break;
                case (int)ScaleDirectIO.GetWeightDecimals:
                    returnValue = ScaleConst.PESO_NUMERO_DECIMALES_PESO;
                    break;
                case (int)ScaleDirectIO.GetUnitPriceDecimals:
                    returnValue = ScaleConst.MONEDA_NUMERO_DECIMALES_PRECIOUNITARIO;
                    break;
                // This reports the value stored by SetPriceDecimals after byte narrowing, so a set
                // with 258 reads back as 2.
                case (int)ScaleDirectIO.GetPriceDecimals:
                    returnValue = ScaleConst.MONEDA_NUMERO_DECIMALES_PRECIO;
                    break;
                // Switches between weight and unit-count selling; data matching neither mode
                // constant does nothing. The whole command is ignored while a blocking message is
                // active. The customer-display format bytes are built only when
                // window.CustomerDisplayPresent is 1.
                case (int)ScaleDirectIO.UnitSales:
                    byte[] BytesDatosFormatoWNDia=null;
                    if (!mensajeBloqueanteEstado)
                    {
                        if (window.CustomerDisplayPresent == 1)
                        {
                            String objetoFalloXml = "";
                            try
                            {
                                // objetoFalloXml is updated before each parse, so the catch can
                                // name the LineDisplay property whose text was not a valid number.
                                objetoFalloXml = "valueWeightX";
                                byte valueWeightX = byte.Parse(Utilidades.GetValorPropiedadesPos(alXmlLineDisplay, "valueWeightX", "LineDisplay"));
                                objetoFalloXml = "valueWeightY";
                                byte valueWeightY = byte.Parse(Utilidades.GetValorPropiedadesPos(alXmlLineDisplay, "valueWeightY", "LineDisplay"));
                                objetoFalloXml = "valueweightSize";
                                byte valueweightSize = byte.Parse(Utilidades.GetValorPropiedadesPos(alXmlLineDisplay, "valueWeightSize", "LineDisplay"));

 
                                byte NumeroDecimales = ScaleConst.PESO_NUMERO_DECIMALES_PESO;
                                // The separator byte defaults to 1 and becomes 0 only when the
                                // configured weight decimal separator is a comma.
                                byte Separador = 1;
                                if (ScaleConst.PESO_SEPARADOR_DECIMALES_PESO == ",") Separador = 0;

                                // Layout of the 11 bytes: index 0 is 0, indexes 1 to 3 hold the X,
                                // Y and size values read above, index 4 is 7, indexes 5 to 7 are
                                // 0, index 8 is the weight decimal count, index 9 the separator,
                                // and index 10 is 0.
                                BytesDatosFormatoWNDia = new byte[] { 0, valueWeightX, valueWeightY, valueweightSize, 7, 0, 0, 0, NumeroDecimales, Separador, 0 };
                                // Index 8 is the decimal count; it is forced to 0 when
                                // BoolDivisiones is set.
                                if (window.BoolDivisiones) BytesDatosFormatoWNDia[8] = 0;
                            }
                            catch (FormatException)
                            {
                                EscribeLog("CLOSE-222");
                                // The device is closed before the exception is raised, so a bad
                                // LineDisplay setting leaves the service object closed, not
                                // half-configured.
                                Close();

                                throw new PosControlException(AccesoMensajes.ObtenerTraduccion("ExceptionParseError") + " " + objetoFalloXml, ErrorCode.Extended);
                            }
                        }
                        if (data == ScaleConst.DATA_SCALE_DIO_VENTA_UNITARIOS_MODO_PESO)
                        {
                            // A real switch back from unit mode invalidates the cached weight and
                            // tare, resends the format bytes with their decimal count, redraws the
                            // preset tare and restores the weight unit saved on entry. If unit
                            // mode was already off, only the flags and unit are reset and nothing
                            // is redrawn.
                            if (modoVentaUnitario)
                            {
                                TaraAnterior = -1;
                                PesoAnterior = -1;
                                window.LblPesoAnterior = string.Empty;
                                window.LblTaraAnterior = string.Empty;
                                DisplayDirectIO(17, BytesDatosFormatoWNDia);
                                MostrarPTDisplay(FlagTaraPreprogramada);
                                if (FlagErrorPeso) FlagErrorPesoAnterior = false;
                                modoVentaUnitario = false;
                                window.ModoVentasUnitario = false;
                                UnidadPeso = UnidadPesoAnterior;
                                flagActivacionUnitario = false;
                                DibujaUnidadesDisplay();
                            }
                            else
                            {
                                modoVentaUnitario = false;
                                window.ModoVentasUnitario = false;
                                UnidadPeso = UnidadPesoAnterior;
                                flagActivacionUnitario = false;
                            }
                        }
                        else if (data == ScaleConst.DATA_SCALE_DIO_VENTA_UNITARIOS_MODO_UNITARIO)
                        {
                            // On entering unit mode, index 8 is zeroed before the bytes are sent,
                            // so the customer display shows whole units. The count starts at 1 and
                            // Precio is recomputed as 1 × PrecioUnitario, for example 1 × 3.50 =
                            // 3.50.
                            if (!modoVentaUnitario)
                            {
                                TaraAnterior = -1;
                                PesoAnterior = -1;
                                window.LblPesoAnterior = string.Empty;
                                window.LblTaraAnterior = string.Empty;
                                if (window.CustomerDisplayPresent == 1)
                                {
                                    BytesDatosFormatoWNDia[8] = 0;
                                    DisplayDirectIO(17, BytesDatosFormatoWNDia);
                                }
                                modoVentaUnitario = true;
                                numUnidadesUnitario = 1;
                                Precio = numUnidadesUnitario * PrecioUnitario;
                                PesoAnterior = -1;
                                window.LblPesoAnterior = string.Empty;
                                window.ModoVentasUnitario = true;
                                // The current unit is saved only if it is not already "un".
                                // Repeated unit-mode calls therefore keep, say, "kg" in
                                // UnidadPesoAnterior, and the later switch back restores "kg", not
                                // "un".
                                if (UnidadPeso != "un") UnidadPesoAnterior = UnidadPeso;
                                UnidadPeso = "un";
                                flagActivacionUnitario = true;
                                DibujaUnidadesDisplay();
                            }
                            else
                            {
                                // If unit mode was already on, the count goes back to 1 but Precio
                                // is not recomputed and the units are not redrawn.
                                modoVentaUnitario = true;
                                numUnidadesUnitario = 1;
                                PesoAnterior = -1;
                                window.LblPesoAnterior = string.Empty;
                                window.ModoVentasUnitario = true;
                                if (UnidadPeso != "un") UnidadPesoAnterior = UnidadPeso;
                                UnidadPeso = "un";
                                flagActivacionUnitario = true;
                            }
                        }
                    }
                    break;
                // The unit count is taken from data without any range check, and Precio is not
                // recomputed here. Clearing the cached weight and its label marks the weight field
                // as changed.
                case (int)ScaleDirectIO.UnitSalesUnits:
                    if (!mensajeBloqueanteEstado)
                    {
                        numUnidadesUnitario = data;
                        PesoAnterior = -1;
                        window.LblPesoAnterior = string.Empty;
                    }
                    break;
                // When blocking, BloquearPantallas must return true or the call throws Illegal. A
                // null or empty obj still blocks the screens, but no message is stored and
                // RefrescarDisplays is left as it was.
                case (int)ScaleDirectIO.MessageBlock:
                    if (data == ScaleConst.DATA_SCALE_DIO_MODO_BLOQUEANTE_BLOQUEO)
                    {
                        EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleMnsjBloqueanteBloqueo"));
                        if (BloquearPantallas())
                        {
                            if ((string)obj != null && (string)obj != string.Empty)
                            {
                                RefrescarDisplays = false;
                                mensajeBloqueanteMensaje = (string)obj;
                                if (window.CustomerDisplayPresent == 1)
                                {
                                    boolMensajeBloqueanteUnico = true;
                                    // This loop keeps the calling thread busy, pumping window and
                                    // display processing every millisecond until
                                    // boolMensajeBloqueanteUnico becomes false. In this method
                                    // only the unblock branch clears it, so the call returns once
                                    // an unblock is processed.
                                    while (boolMensajeBloqueanteUnico) { ProcesamientoVentana(); ProcesamientoDisplay(); Thread.Sleep(1); }
                                }
                                // Automatic display refresh is re-enabled only after the loop
                                // ends. Without a customer display, it is turned off and back on
                                // straight away.
                                RefrescarDisplays = true;
                            }
                        }
                        else
                        {
                            throw new PosControlException(AccesoMensajes.ObtenerTraduccion("ExceptionOperacionNoValida"), ErrorCode.Illegal);
                        }
                    }
                    else if (data == ScaleConst.DATA_SCALE_DIO_MODO_BLOQUEANTE_DESBLOQUEO)
                    {
                        // Unblocking re-arms flagActivacionUnitario in unit mode, clears both
                        // blocking flags and sends two display commands. Then every cached value
                        // is invalidated so that the screen the message covered is fully
                        // repainted.
                        EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleMnsjBloqueanteDesbloqueo"));
                        if (modoVentaUnitario)
                        {
                            flagActivacionUnitario = true;
                        }
                        boolMensajeBloqueanteUnico = false;
                        mensajeBloqueanteEstado = false;
                        // Index 1 of the parameter array is overwritten with the current
                        // tipoDisplay before each send, so the restore command always targets the
                        // active display type.
                        parametrosRecuperaPantallaPosicionEfecto[1] = tipoDisplay;
                        MandarComandoDisplay(76, parametrosRecuperaPantallaPosicionEfecto, 125);
                        DibujaUnidadesDisplay();
                        {
                            byte[] BytesBrilloPorDefecto = new byte[] { 255 };
                            MandarComandoDisplay(70, BytesBrilloPorDefecto, 123);
                        }
                        forzarRefrescoDisplay = true;
                        TaraAnterior = Tara + 1;
                        PesoAnterior = Peso + 1;
                        PrecioAnterior = Precio + 1;
                        PrecioUnitarioAnterior = PrecioUnitario + 1;
                        window.LblPesoAnterior = string.Empty;
                        window.LblTaraAnterior = string.Empty;
                        window.LblPrecioAnterior = string.Empty;
                        window.LblPrecioUnitarioAnterior = string.Empty;
                        DisplayText(window.LblTexto);
                        if (FlagErrorPeso) FlagErrorPesoAnterior = false;
                    }
                    // The PC windows are refreshed for any data value, including one that matches
                    // neither block nor unblock.
                    RefrescarVentanasPC();
                    break;
                // This works like the blocking branch of MessageBlock, but without the data
                // selector and without the empty-string check: a null obj is stored as a null
                // message, and the wait loop still runs when a customer display is present.
                case (int)ScaleDirectIO.MessageBlockComplete:
                    if (BloquearPantallas())
                    {
                        RefrescarDisplays = false;
                        mensajeBloqueanteMensaje = (string)obj;
                        if (window.CustomerDisplayPresent == 1)
                        {
                            boolMensajeBloqueanteUnico = true;
                            while (boolMensajeBloqueanteUnico) { ProcesamientoVentana(); ProcesamientoDisplay(); Thread.Sleep(1); }
                        }
                        RefrescarDisplays = true;
                    }
                    else
                    {
                        throw new PosControlException(AccesoMensajes.ObtenerTraduccion("ExceptionOperacionNoValida"), ErrorCode.Illegal);
                    }
                    RefrescarVentanasPC();
                    break;
                // Each setting is stored from obj, which must hold a boxed int: unboxing any other
                // type throws InvalidCastException, and null throws NullReferenceException. An
                // unknown data value is ignored and returns 0.
                case (int)ScaleDirectIO.MessageBlockWindowSettings:
                    switch (data)
                    {
                        case ScaleConst.DATA_SCALE_DIO_PARAMETROS_MENSAJE_BLOQUEANTE_DISPLAY:
                            mensajeBloqueanteDisplay = (int)obj;
                            break;
                        case ScaleConst.DATA_SCALE_DIO_PARAMETROS_MENSAJE_BLOQUEANTE_POSX:
                            mensajeBloqueantePosX = (int)obj;
                            break;
                        case ScaleConst.DATA_SCALE_DIO_PARAMETROS_MENSAJE_BLOQUEANTE_POSY:
                            mensajeBloqueantePosY = (int)obj;
                            break;
                        case ScaleConst.DATA_SCALE_DIO_PARAMETROS_MENSAJE_BLOQUEANTE_TIPOLETRA:
                            mensajeBloqueanteTipoLetra = (int)obj;
                            break;
                        case ScaleConst.DATA_SCALE_DIO_PARAMETROS_MENSAJE_BLOQUEANTE_EFECTO:
                            mensajeBloqueanteEfecto = (int)obj;
                            break;
                        case ScaleConst.DATA_SCALE_DIO_PARAMETROS_MENSAJE_BLOQUEANTE_TAMANYO_EN_VENTANA:
                            mensajeBloqueanteTamanoLetraVentana = (int)obj;
                            break;
                    }
                    break;
                // The PC window visibility changes only for the two visibility constants; any
                // other data leaves it unchanged but still requires BloquearPantallas to succeed.
                case (int)ScaleDirectIO.MessageBlockWindowVisible:
                    if (BloquearPantallas())
                    {
                        if (data == ScaleConst.DATA_SCALE_DIO_MENSAJE_BLOQUEANTE_VENTANA_PC_VISIBLE_NO)
                        {
                            mensajeBloqueanteVentanaVisible = false;
                        }
                        else if (data == ScaleConst.DATA_SCALE_DIO_MENSAJE_BLOQUEANTE_VENTANA_PC_VISIBLE_SI)
                        {
                            mensajeBloqueanteVentanaVisible = true;
                        }
                    }
                    else
                    {
                        throw new PosControlException(AccesoMensajes.ObtenerTraduccion("ExceptionOperacionNoValida"), ErrorCode.Illegal);
                    }
                    RefrescarVentanasPC();
                    break;
                // Unlike the other blocking commands, the result of BloquearPantallas is ignored
                // here, so the PC message is stored and the windows refreshed even when blocking
                // was not accepted.
                case (int)ScaleDirectIO.MessageBlockMessagePC:
                    BloquearPantallas();
                    mensajeBloqueanteMensajePC = (string)obj;
                    RefrescarVentanasPC();
                    break;
                case (int)ScaleDirectIO.DisplayMessageBlockWeAndDay:
                    BloquearPantallas();
                    // The display command is sent only if mensajeBloqueanteEstado is true after
                    // BloquearPantallas; otherwise only the PC windows are refreshed.
                    if (mensajeBloqueanteEstado)
                    {
                        MandarComandoDisplay(71, this.parametrosCompradorVendedor, 91);
                    }
                    RefrescarVentanasPC();
                    break;
                case (int)ScaleDirectIO.DisplayMessageBlockBMP:
                    BloquearPantallas();
                    if (mensajeBloqueanteEstado)
                    {
                        // obj must be a string; its characters go to PutBMPDisplay at the stored
                        // position, with the int coordinates truncated to short.
                        PutBMPDisplay(((String)obj).ToCharArray(), (short)mensajeBloqueantePosX, (short)mensajeBloqueantePosY, tipoDisplay, 0, 0x94);

                    }
                    RefrescarVentanasPC();
                    break;
                // data equal to the activate constant turns the behaviour on; any other value
                // turns it off. In both directions obj's text must match a fixed literal, or an
                // exception is raised, and obj must be non-null. The message is sent only when
                // modoFuncionamientoPesoMinimo is 0 and peticionPesoMinimo is in the opposite
                // state; otherwise the call does nothing and returns 0.
                case (int)ScaleDirectIO.DisplayMessageBlockSoundDIP1:
                    if (data == ScaleConst.DATA_SCALE_DIO_MEMORIZADO_INFERIOR_PESO_MINIMO_ACTIVAR)
                    {
                        if (obj.ToString().CompareTo("0790") == 0)
                        {
                            if ((modoFuncionamientoPesoMinimo == 0) && (peticionPesoMinimo == false))
                            {
                                EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleCmdIOMemorizadoInferiorPesoMin"));
                                int rt = EnviarComandoPesajeEsperandoRespuestaEspera(ScaleConst.CLAVE_ESCRITURA_PASO_POR_CERO_PESO_MINIMO_ACTIVAR,
                                            ScaleConst.TIEMPO_TOTAL_ENVIO_MENSAJES);

                                // esperandoPesada is raised after the send returns; this method
                                // never clears it, so the loop below waits for other code in the
                                // class to reset it.
                                esperandoPesada = true;
                                DateTime ahora = DateTime.Now;
                                System.TimeSpan diferencia = System.DateTime.Now - ahora;

                                // diferencia starts near zero and the test uses <= 1000.0, so the
                                // wait lasts about one second, writing one log line per pass,
                                // roughly one per millisecond.
                                while (esperandoPesada && (diferencia.TotalMilliseconds <= 1000.0))
                                {
                                    Thread.Sleep(1);
    
                                    diferencia = System.DateTime.Now - ahora;
                                    EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleActivarEsperandoPesada") + " " + esperandoPesada +
                                            " " + AccesoMensajes.ObtenerTraduccionLog("LogScaleActivarEsperandoPesada2") + " " + diferencia);

                                }
                                EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleEsperandoPesadaActivarDifTiempo") + " " + diferencia);

                                // peticionPesoMinimo changes only after the wait succeeds, so
                                // after a timeout the state is unchanged and the same activate
                                // call can be retried.
                                if (esperandoPesada)
                                {
                                    throw new PosControlException(AccesoMensajes.ObtenerTraduccion("ExceptionTimeOut"), ErrorCode.Extended);
                                }
                                peticionPesoMinimo = true;
                            }
                        }
                        else
                        {
                            throw new PosControlException(AccesoMensajes.ObtenerTraduccion("ExceptionInvalidPassword"), ErrorCode.Extended);
                        }
                    }
                    else
                    {
                        if (obj.ToString().CompareTo("0790") == 0)
                        {
                            // This mirrors the activate path: it needs peticionPesoMinimo true,
                            // sends the deactivate message, waits up to about one second for
                            // esperandoPesada to clear, and resets peticionPesoMinimo only on
                            // success.
                            if ((modoFuncionamientoPesoMinimo == 0) && (peticionPesoMinimo == true))
                            {
                                EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleDIOInferiorPesoMin"));
                                int rt = EnviarComandoPesajeEsperandoRespuestaEspera(ScaleConst.CLAVE_ESCRITURA_PASO_POR_CERO_PESO_MINIMO_DESACTIVAR,
                                            ScaleConst.TIEMPO_TOTAL_ENVIO_MENSAJES);


                                esperandoPesada = true;
                                DateTime ahora = DateTime.Now;
                                System.TimeSpan diferencia = System.DateTime.Now - ahora;

                                while (esperandoPesada && (diferencia.TotalMilliseconds <= 1000.0))
                                {
                                    Thread.Sleep(1);

                                    diferencia = System.DateTime.Now - ahora;
                                    EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleEsperandoPesadaDesact") + " " + esperandoPesada +
                                            AccesoMensajes.ObtenerTraduccionLog("LogScaleEsperandoPesadaDesact2") + " " + diferencia);

                                }
                                EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleEsperandoPesadaDesact3") + " " + diferencia);

                                if (esperandoPesada)
                                {
                                    throw new PosControlException(AccesoMensajes.ObtenerTraduccion("ExceptionTimeOut"), ErrorCode.Extended);
                                }
                                peticionPesoMinimo = false;
                            }
                        }
                        else
                        {
                            throw new PosControlException(AccesoMensajes.ObtenerTraduccion("ExceptionInvalidPassword"), ErrorCode.Extended);
                        }
                    }
                    break;
                // This starts ActivarPublicidad on a new thread and returns OK without waiting for
                // it. It returns 0 while a blocking message is active or ejecutandoPublicidad is
                // true; this method only reads that flag and never sets it.
                case (int)ScaleDirectIO.PlayAdvertisement:
                    if (!mensajeBloqueanteEstado)
                    {
                        if (!ejecutandoPublicidad)
                        {
                            publicidad = new Thread(new ThreadStart(ActivarPublicidad));
                            publicidad.Start();
                            returnValue = ScaleConst.RPTA_CMD_SCALE_DIO_PUBLICIDAD_OK;
                        }
                    }
                    break;
                // Only the two enable and disable constants change the event flag; any other data
                // leaves it as it was and returns 0.
                case (int)ScaleDirectIO.EnableMemorizePTWeighing:
                    if (data == ScaleConst.DATA_SCALE_DIO_ACTIVA_EVENTO_PERMISO_MEMORIZAR)
                    {
                        boolLanzarEventoPermisoMemorizar = true;
                    }
                    else if (data == ScaleConst.DATA_SCALE_DIO_DESACTIVA_EVENTO_PERMISO_MEMORIZAR)
                    {
                        boolLanzarEventoPermisoMemorizar = false;
                    }
                    break;
                // The unit text is returned through obj, not the result code, which stays 0. In
                // unit-sale mode this gives "un".
                case (int)ScaleDirectIO.GetWeightUnitText:
                    obj = UnidadPeso;
                    break;
            }
            return new DirectIOData(returnValue, obj);
        }


        /// <summary>
        /// Called after a successful tare message, this waits up to about 400 ms (strictly less
        /// than 400) for FlagTaraAplicada. It returns silently on timeout, so the caller's OK
        /// result stands either way. It skips the wait entirely when ErrorActivarDesactivarTaras is
        /// set or the tare is already marked as applied.
        /// </summary>
        private void esperaPesadaTaraAplicada()
        {
            if (!ErrorActivarDesactivarTaras)
            {
                if (!FlagTaraAplicada)
                {
                    DateTime ahora = DateTime.Now;
                    System.TimeSpan diferencia = System.DateTime.Now - ahora;
                    while (!FlagTaraAplicada && (diferencia.TotalMilliseconds < 400.0))
                    {
                        Thread.Sleep(1);
                        // Application.DoEvents processes pending Windows Forms messages on the
                        // calling thread during the wait, so other event handlers can run before
                        // this method returns.
                        Application.DoEvents();

                        diferencia = System.DateTime.Now - ahora;
                    }
                }
            }
        }
    }
}
