/*
 * Runs the scale simulator's background loop and its open sequence: Open sets up the USB driver,
 * resets the boards, starts FuncionDemonio on its own thread and then waits for the weighing board
 * to report a status. The loop polls two channels on every pass. The weighing channel brings
 * weight frames that fill Peso, Tara and the Flag fields, plus replies to commands that clear the
 * matching espera flags. The display channel brings reset notices and version strings. It also
 * starts the advertising thread after a quiet period, and reports fatal conditions through
 * OnErrorEvent as Offline errors with extended codes in the 2001–2012 range.
 */
using System;
using System.Threading;
using System.Windows.Forms;
using System.Text;
using Microsoft.PointOfService;
using Microsoft.PointOfService.BaseServiceObjects;
using System.Security.Cryptography;

namespace Microsoft.PointOfService.DeviceSimulators
{
	/// --------------------------------------------------------------------------
	/// Long Description	: Implementación de la Scale Class de POS .NET
	/// --------------------------------------------------------------------------
    public partial class ScaleSimulator : ScaleBase
	{
		#region Funciones

		/// -------------------------		
		///	<summary>
		/// 			Funcion del demonio. Se encarga del control de los mensajes 
		///			entrantes y la actualización de displays según el timer	
		///	</summary>  
		/// ---------------------------------
		public void FuncionDemonio()
		{
			// Runs until SalirDemonio is set, either here on a channel failure or a late reset, or
			// elsewhere, or until ControladoraElementos.ErrorGrave is raised. The ErrorGrave case
			// is handled after the loop.
			EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleDemonioInvocado"));

			short error, mensajeRecibido, mensajeRecibido2;
            error = 0;
			while ((!SalirDemonio) && (!ControladoraElementos.ErrorGrave))
			{

				// Reset on every pass, so a value left over from the previous iteration can never
				// trigger the offline branch below.
				mensajeRecibido = 0;
				try
				{
					// Fills both buffers at once: the first element of each length array is the
					// size of the message received, and zero means nothing arrived on that
					// sub-channel. A non-zero return value means the read itself failed.
					mensajeRecibido = GetMensajesPesaje(daemonLongitudMensajePesada, daemonMenPesada, daemonLongitudMensajePesaje, daemonMenPesaje);
				}
				catch (Exception Exc)
				{
					// An exception is treated as "no message this pass": zeroing both lengths
					// stops the decoder below from reading stale buffer contents.
					mensajeRecibido = 0;
					daemonLongitudMensajePesada[0] = 0;
					daemonLongitudMensajePesaje[0] = 0;
					EscribeLog("Excepcion en GetMensajesPesaje" + Exc.Message);
				}
				if (mensajeRecibido != 0)
				{
					// A failing weighing channel is fatal: the device is flagged as powered off,
					// error 2009 is raised and the loop ends after this pass.
					BoolApagada = true;
					OnErrorEvent(ErrorCode.Offline, 2009, ErrorLocus.Output, ErrorResponse.Clear);
					SalirDemonio = true;
					EscribeLog("Error 2009");
				}
				else
				{
					if (daemonLongitudMensajePesada[0] != 0)
					{
						EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleDemonioDeteccionMnsjPesada") + " " + daemonMenPesada[5]);
						// Bytes 1 and 2 hold the message key. Only asynchronous weighing frames
						// are decoded here, and byte 5 then tells a grams frame from a divisions
						// frame.
						if (Utilidades.ConvertirDosBytesAInt(daemonMenPesada[2], daemonMenPesada[1]) == ScaleConst.CLAVE_MENSAJE_ASINCRONO_PESAJE)
						{
							BoolApagada = false;
							if (daemonMenPesada[5] == ScaleConst.CLAVE_PESO_GRAMOS)
							{

								// A grams frame has arrived, so any wait for a weighing in normal
								// mode is over.
								esperandoPesadaModoNormal = false;

                                // Weight is a little-endian 32-bit value in bytes 8–11. For
                                // example, bytes E8 03 00 00 give 0xE8 + 3·256 = 232 + 768 = 1000.
                                Peso = (daemonMenPesada[8]&255) + daemonMenPesada[9] * 256 + daemonMenPesada[10] * 65536 + daemonMenPesada[11] * 16777216;
								// Bit 7 of byte 11 is the sign bit of that four-byte value.
								if ((daemonMenPesada[11] & 128) == 128)
								{
									Peso = -(~Peso + 1);
								}
								// Any change of weight restarts the advertising countdown and sets
								// salirPublicidad.
								if ((Peso != PesoAnterior))
								{
									salirPublicidad = true;
									ComienzoCuentaPublicidad = DateTime.Now;
									// enviarEventoPesoPlato is raised only when the previous frame
									// had weight plus tare equal to zero. For example, 0 g plus 0
									// tare followed by 350 g sets it, while 200 g followed by 350
									// g does not.
									if (taraAnteriorParaEvento + PesoAnteriorParaEvento == 0)
									{
										enviarEventoPesoPlato = true;
									}
								}
                                // Tare uses only three little-endian bytes (12–14), with no sign
                                // handling. For example, bytes 64 00 00 give 100.
                                Tara = (daemonMenPesada[12] & 255) + daemonMenPesada[13] * 256 + daemonMenPesada[14] * 65536;
                                
								// These "previous" values feed the zero-sum test above on the next
								// frame.
								PesoAnteriorParaEvento = Peso;
								taraAnteriorParaEvento = Tara;
								// Byte 6 carries the status bits: 0 stable, 1 zero, 2 minimum
								// weight, 3 tare, 4 RTZ and 5 fixed tare.
								FlagEstable = Utilidades.GetBitDeByte(0, daemonMenPesada[6]);
								// An unstable reading that also changed clears
								// boolEnviadoEventoPermisoMemorizar, which lets OnDirectIOEvent
								// send event 1 again for the new weight.
								if ((!FlagEstable) && (Peso != PesoAnterior))
								{
									boolEnviadoEventoPermisoMemorizar = false;
								}
								FlagCero = Utilidades.GetBitDeByte(1, daemonMenPesada[6]);
								FlagPesoMinimo = Utilidades.GetBitDeByte(2, daemonMenPesada[6]);
								FlagTara = Utilidades.GetBitDeByte(3, daemonMenPesada[6]);
								FlagRtzAnterior = FlagRtz;
								FlagRtz = Utilidades.GetBitDeByte(4, daemonMenPesada[6]);
								// Only the false-to-true edge of the RTZ bit sets
								// boolBorrarTaraConRtzUnico. The bit staying set over several
								// frames does not set it again.
								if (FlagRtzAnterior != FlagRtz && FlagRtz == true)
								{
									boolBorrarTaraConRtzUnico = true;
								}
								FlagTaraFijada = Utilidades.GetBitDeByte(5, daemonMenPesada[6]);
								if (FlagErrorPesoAnterior)
									FlagErrorPesoAnterior = FlagErrorPeso;

								// Byte 7 holds the error, range, preprogrammed-tare and
								// applied-tare bits (0–3).
								FlagErrorPeso = Utilidades.GetBitDeByte(0, daemonMenPesada[7]);
								FlagRangoAnterior = FlagRango;
								FlagRango = Utilidades.GetBitDeByte(1, daemonMenPesada[7]);
								// A range change is latched in boolCambioRango so it can be picked
								// up later. The flag is never cleared in this loop.
								if (FlagRangoAnterior != FlagRango)
								{
									boolCambioRango = true;
									FlagRangoAnterior = FlagRango;
								}
                                bool valorTransitorioTaraPreprogramada;
								valorTransitorioTaraPreprogramada = Utilidades.GetBitDeByte(2, daemonMenPesada[7]);
								// boolCambioTaraPreprogramada is set only on a transition of bit
								// 2, not on every frame where it is set.
								if (valorTransitorioTaraPreprogramada != FlagTaraPreprogramada)
								{
									FlagTaraPreprogramada = valorTransitorioTaraPreprogramada;
									boolCambioTaraPreprogramada = true;
								}
								// Once true, FlagTaraAplicada is not cleared by later frames. In
								// the code shown, only a tare ACK in the CLAVE_TARAR reply resets
								// it.
								if (!FlagTaraAplicada)
								{
									FlagTaraAplicada = Utilidades.GetBitDeByte(3, daemonMenPesada[7]);
								}

								// The memorised flag is bit 0 of byte 17 in grams frames. In
								// divisions frames that byte belongs to the auto-tare value.
								FlagMemorizado = Utilidades.GetBitDeByte(0, daemonMenPesada[17]);
								esperandoPesada = false;

								EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleFuncionDemonioPesoGramosFlags") + FlagEstable + " " + AccesoMensajes.ObtenerTraduccionLog("LogScaleFuncionDemonioPesoGramosFlags2") + " " + FlagCero + " " + AccesoMensajes.ObtenerTraduccionLog("LogScaleFuncionDemonioPesoGramosFlags3") + " " + FlagPesoMinimo + " " + AccesoMensajes.ObtenerTraduccionLog("LogScaleFuncionDemonioPesoGramosFlags4") + " " + FlagTara + " " + AccesoMensajes.ObtenerTraduccionLog("LogScaleFuncionDemonioPesoGramosFlags5") + " " + FlagRtz + " " + AccesoMensajes.ObtenerTraduccionLog("LogScaleFuncionDemonioPesoGramosFlags6") + " " + FlagTaraFijada + " " + AccesoMensajes.ObtenerTraduccionLog("LogScaleFuncionDemonioPesoGramosFlags7") + " " + FlagErrorPeso + " " + AccesoMensajes.ObtenerTraduccionLog("LogScaleFuncionDemonioPesoGramosFlags8") + " " + FlagMemorizado);


								// While the plate is not at zero or a weight error is reported,
								// the advertising countdown keeps restarting, so advertising can
								// only begin from an empty, error-free scale.
								if ((!FlagCero) || (FlagErrorPeso))
								{
									salirPublicidad = true;
									ComienzoCuentaPublicidad = DateTime.Now;
								}
								RefrescarLeds();

								
							}
							else if (daemonMenPesada[5] == ScaleConst.CLAVE_PESO_DIVISIONES)
							{
								esperandoPesadaModoDivisiones = false;

                                // A divisions frame carries three signed 32-bit little-endian
                                // values: grams in bytes 8–11, divisions in 12–15 and auto-tare
                                // divisions in 16–19. Each is sign-checked through bit 7 of its
                                // top byte.
                                PesoDiv = (daemonMenPesada[12]&255) + daemonMenPesada[13] * 256 + daemonMenPesada[14] * 65536 + daemonMenPesada[15] * 16777216;
								if ((daemonMenPesada[15] & 128) == 128)
								{
									PesoDiv = -(~PesoDiv + 1);
								}
                                PesoG = (daemonMenPesada[8]&255) + daemonMenPesada[9] * 256 + daemonMenPesada[10] * 65536 + daemonMenPesada[11] * 16777216;
								if ((daemonMenPesada[11] & 128) == 128)
								{
									PesoG = -(~PesoG + 1);
								}
								AutoTaraDiv = (daemonMenPesada[16]&255) + daemonMenPesada[17] * 256 + daemonMenPesada[18] * 65536 + daemonMenPesada[19] * 16777216;
								if ((daemonMenPesada[19] & 128) == 128)
								{
									AutoTaraDiv = -(~AutoTaraDiv + 1);
								}
								// The decoded values are pushed to the simulator window for
								// display.
								window.DecAutotaraDiv = AutoTaraDiv;
								window.DecPesoDiv = PesoDiv;
								window.DecPesoG = PesoG;

								// Peso mirrors the grams value so code reading Peso works in both
								// modes.
								Peso = PesoG;

								FlagEstable = Utilidades.GetBitDeByte(0, daemonMenPesada[6]);
								FlagCero = Utilidades.GetBitDeByte(1, daemonMenPesada[6]);
								FlagPesoMinimo = Utilidades.GetBitDeByte(2, daemonMenPesada[6]);
								// In this mode bit 7 of byte 6 is read as the adjustment flag.
								// Tare, RTZ and fixed-tare bits are not decoded here.
								FlagAjuste = Utilidades.GetBitDeByte(7, daemonMenPesada[6]);
                                FlagErrorPeso = Utilidades.GetBitDeByte(0, daemonMenPesada[7]);

								FlagRangoAnterior = FlagRango;
								FlagRango = Utilidades.GetBitDeByte(1, daemonMenPesada[7]);
								if (FlagRangoAnterior != FlagRango)
								{
									boolCambioRango = true;
									FlagRangoAnterior = FlagRango;
								}
                                bool valorTransitorioTaraPreprogramada;
                                valorTransitorioTaraPreprogramada = Utilidades.GetBitDeByte(2, daemonMenPesada[7]);
								if (valorTransitorioTaraPreprogramada != FlagTaraPreprogramada)
								{
                                    FlagTaraPreprogramada = valorTransitorioTaraPreprogramada;
									boolCambioTaraPreprogramada = true;
								}

								EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleFuncionDemonioPesoDivisionesFlags") + FlagEstable + " " + AccesoMensajes.ObtenerTraduccionLog("LogScaleFuncionDemonioPesoDivisionesFlags2") + " " + FlagCero + " " + AccesoMensajes.ObtenerTraduccionLog("LogScaleFuncionDemonioPesoDivisionesFlags3") + " " + FlagPesoMinimo + " " + AccesoMensajes.ObtenerTraduccionLog("LogScaleFuncionDemonioPesoDivisionesFlags4") + " " + FlagAjuste + " " + AccesoMensajes.ObtenerTraduccionLog("LogScaleFuncionDemonioPesoDivisionesFlags5") + " " + FlagErrorPeso);
								esperandoPesada = false;
							}
						}
					}
					if (daemonLongitudMensajePesaje[0] != 0)
					{
						EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleDemonioDeteccionMnsjPesaje") + " " + daemonMenPesaje[5]);
						// Synchronous frames are replies to commands. Byte 5 names the command
						// being answered and byte 6 usually holds ACK or NACK.
						if (Utilidades.ConvertirDosBytesAInt(daemonMenPesaje[2], daemonMenPesaje[1]) == ScaleConst.CLAVE_MENSAJE_SINCRONO_PESAJE)
						{
							switch (daemonMenPesaje[5])
							{
								case ScaleConst.CLAVE_MODO_TRABAJO_NORMAL:
									// Any reply other than CLAVE_PASO_RESET clears
									// primerMensajeScale, so a reset reported after that point is
									// treated as unexpected.
									primerMensajeScale = false;
									esperaFuncionamientoModoNormal = false;
									switch (daemonMenPesaje[6])
									{
										case ScaleConst.RPTA_MODO_TRABAJO_NORMAL_ACK:
											modoNormalEstablecido = true;
											EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleModNormalAck"));
											break;
										case ScaleConst.RPTA_MODO_TRABAJO_NORMAL_NACK:
											EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleModNormalNAck"));
											modoNormalEstablecido = false;
											// Byte 7 gives the NACK reason. A zero error only
											// logs, while a checksum or software-version error or
											// an unknown reason closes the device with extended
											// codes 2002, 2003 or 2004.
											if (daemonMenPesaje[7] == ScaleConst.RPTA_MODO_TRABAJO_NORMAL_ERROR_CERO)
											{
												EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleModNormalErrorCero"));
											}
											else if (daemonMenPesaje[7] == ScaleConst.RPTA_MODO_TRABAJO_NORMAL_ERROR_CHECKSUM_E2PROM)
											{
												EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleModNormalErrorCheksumE2PORM"));
												EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleClose6"));
												Close();
												OnErrorEvent(ErrorCode.Offline, 2002, ErrorLocus.Output, ErrorResponse.Clear);
											}
											else if (daemonMenPesaje[7] == ScaleConst.RPTA_MODO_TRABAJO_NORMAL_ERROR_VERSION_SW_PESAJE)
											{
												EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleModNormalErrorVerSWPesaje"));
												EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleClose7"));
												Close();
												OnErrorEvent(ErrorCode.Offline, 2003, ErrorLocus.Output, ErrorResponse.Clear);
											}
											else
											{
												EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleModNormalErrorDesconocido"));
												EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleClose7"));
												Close();
												OnErrorEvent(ErrorCode.Offline, 2004, ErrorLocus.Output, ErrorResponse.Clear);
											}
											break;

									}
									break;
								case ScaleConst.CLAVE_ESCRITURA_PASO_POR_CERO_PESO_MINIMO:
									primerMensajeScale = false;
									esperaEscrituraPasoCeroPesoMinimo = false;
									if (daemonMenPesaje[6] == ScaleConst.RPTA_ESCRITURA_PASO_POR_CERO_PESO_MINIMO_ACK)
									{

										EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleClaveEscrituraPasoPorCero"));
										// On ACK, BoolMemorizadoTrucado follows whether the write
										// was a minimum-weight request (peticionPesoMinimo).
										if (peticionPesoMinimo)
										{
											BoolMemorizadoTrucado = true;
											EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleBoolMemorizadoTrucadoTrue"));
										}
										else
										{
											BoolMemorizadoTrucado = false;
											EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleBoolMemorizadoTrucadoFalse"));
										}
									}
									else if (daemonMenPesaje[6] == ScaleConst.RPTA_ESCRITURA_PASO_POR_CERO_PESO_MINIMO_NACK)
									{
										boolMemorizadoTrucado = false;
										if (daemonMenPesaje[7] == ScaleConst.RPTA_ESCRITURA_PASO_POR_CERO_PESO_MINIMO_ERROR_NO_REAL_NO_MODO_AJUSTE)
										{
											// Only logged: this runs on the daemon thread, where no
											// caller could catch an exception.
											EscribeLog("Excepcion en escritura paso por cero" + AccesoMensajes.ObtenerTraduccion("ExceptionZeroCrossing"));
										}
									}
									break;
								case ScaleConst.RPTA_LECTURA_PASO_POR_CERO_PESO_MINIMO:
									primerMensajeScale = false;
									EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleRptaLecturaPasoPorCero"));
									// Bit 0 of byte 7 selects mode 2 when set and mode 3 when
									// clear.
									if (Utilidades.GetBitDeByte(0, daemonMenPesaje[7]))
									{
										modoFuncionamientoPesoMinimo = 2;
									}
									else
									{
										modoFuncionamientoPesoMinimo = 3;
									}
									esperaLecturaPasoCeroPesoMinimo = false;
									break;
								case ScaleConst.CLAVE_PARAM_PESAJE:
									primerMensajeScale = false;
									esperaLecturaParametrosPesaje = false;
									EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleClaveParamPesaje"));
									// Byte 6 is the capacity. Bytes 11–13 and 14–16 are copied as
									// the three-byte EEPROM and flash versions of the weighing
									// board.
									Alcance = daemonMenPesaje[6];
									VersionPesajeEEPROM[0] = daemonMenPesaje[11];
									VersionPesajeEEPROM[1] = daemonMenPesaje[12];
									VersionPesajeEEPROM[2] = daemonMenPesaje[13];
									VersionPesajeFlash[0] = daemonMenPesaje[14];
									VersionPesajeFlash[1] = daemonMenPesaje[15];
									VersionPesajeFlash[2] = daemonMenPesaje[16];
									Versiones.VersionEpromPlacaPesaje = VersionPesajeEEPROM;

									break;
								case ScaleConst.CLAVE_MODO_TRABAJO_AJUSTE:
									primerMensajeScale = false;
									esperaFuncionamientoModoAjuste = false;
									if (daemonMenPesaje[6] == ScaleConst.RPTA_MODO_TRABAJO_AJUSTE_ACK)
									{
										EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleClaveModTrabajo"));
									}
									break;
								case ScaleConst.CLAVE_TARAR:
									primerMensajeScale = false;
									// A tare reply is processed only while a tare request is
									// pending. An unsolicited one only clears primerMensajeScale.
									if (esperaActivarDesactivarTaras)
									{
										esperaActivarDesactivarTaras = false;
										if (daemonMenPesaje[6] == ScaleConst.RPTA_TARAR_ACK)
										{
											EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleClaveTarar"));
											FlagTaraAplicada = false;
										}
										else if (daemonMenPesaje[6] == ScaleConst.RPTA_TARAR_NACK)
										{
											// Only the tare-error NACK reason sets
											// ErrorActivarDesactivarTaras. Other NACK reasons are
											// left unrecorded.
											if (daemonMenPesaje[7] == ScaleConst.RPTA_TARAR_ERROR_TARA)
											{
												ErrorActivarDesactivarTaras = true;
											}
										}
										break;
									}
									break;
								case ScaleConst.CLAVE_FIJAR_TARA:
									primerMensajeScale = false;
									esperaFijarTaras = false;
									if (daemonMenPesaje[6] == ScaleConst.RPTA_FIJAR_TARA_ACK)
									{
										EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleClaveFijarTara"));
									}
									break;
								case ScaleConst.CLAVE_MEMORIZAR_PESO:
									primerMensajeScale = false;
									esperaMemorizado = false;
									if (daemonMenPesaje[6] == ScaleConst.RPTA_MEMORIZAR_PESO_ACK)
									{
										EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogDisplayClaveMemorizarPeso"));
									}
									break;
								case ScaleConst.RPTA_PETICION_DIVISIONES_ESCALONES:
									primerMensajeScale = false;
									long div;
									// The division size comes from bytes 7–10 and the minimum and
									// maximum steps from 11–12 and 13–14. The limits are division
									// times step. For example, a division of 2 with steps 20 and
									// 3000 gives PesoMinimo 40 and PesoMaximo 6000.
									div = Utilidades.ConvertirCuatroBytesALong(daemonMenPesaje[7], daemonMenPesaje[8], daemonMenPesaje[9], daemonMenPesaje[10]);
									EscalonMinimo = (short)Utilidades.ConvertirDosBytesAInt(daemonMenPesaje[11], daemonMenPesaje[12]);
									EscalonMaximo = (short)Utilidades.ConvertirDosBytesAInt(daemonMenPesaje[13], daemonMenPesaje[14]);
									PesoMinimo = div * EscalonMinimo;
									PesoMaximo = div * EscalonMaximo;
									EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleRptaPeticionDivEscalones"));
									esperaPeticionDivisionesEscalones = false;
									break;
								case ScaleConst.CLAVE_AUTO_TARA:
									primerMensajeScale = false;
									if (daemonMenPesaje[6] == ScaleConst.RPTA_AUTO_TARA_ACK)
									{
										EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleClaveAutoTara"));
									}
									else if (daemonMenPesaje[6] == ScaleConst.RPTA_AUTO_TARA_NACK)
									{
										// AutotaraError is set only for the auto-zero NACK reason.
										// esperaAutotara is cleared whatever the answer.
										if (daemonMenPesaje[7] == ScaleConst.RPTA_AUTO_TARA_ERROR_AUTOCERO)
										{
											EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleClaveAutoTara"));
											AutotaraError = true;
										}
									}
									esperaAutotara = false;
									break;
								case ScaleConst.CLAVE_PETICION_PESADA:
									primerMensajeScale = false;
									esperaClavePeticionPesada = false;
									if (daemonMenPesaje[6] == 1)
									{
										EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleClavePeticionPesada"));
									}
									break;
								case ScaleConst.RPTA_PETICION_HASH_GRABADO:
									primerMensajeScale = false;
									// The four hash bytes reported by the board are kept in
									// bytesHashDePlaca.
									bytesHashDePlaca[0] = daemonMenPesaje[6];
									bytesHashDePlaca[1] = daemonMenPesaje[7];
									bytesHashDePlaca[2] = daemonMenPesaje[8];
									bytesHashDePlaca[3] = daemonMenPesaje[9];
									EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleRptaPeticionHashGrabado"));
									esperaPeticionHashGrabado = false;
									break;
								case ScaleConst.CLAVE_PASO_RESET:
									EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleClavePasoReset"));
									// The first reset report after opening is expected and
									// tolerated. Clearing bytes 5 and 6 keeps this buffer from
									// looking like the same reply again. Any later reset closes
									// the device with error 2001.
									if (primerMensajeScale)
									{
										EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScalePrimerPesaje"));
										primerMensajeScale = false;
										daemonMenPesaje[5] = 0;
										daemonMenPesaje[6] = 0;
									}
									else
									{
										EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleNoPrimerPesaje"));
										EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleClose5"));
										Close();
										OnErrorEvent(ErrorCode.Offline, 2001, ErrorLocus.Output, ErrorResponse.Clear);
									}
									break;

							}
						}
					}
				}

				mensajeRecibido2 = 0;
				try
				{
					mensajeRecibido2 = GetMensajesDisplay(daemonLongitudMensajeDisplay, daemonMenDisplay);
				}
				catch (Exception Exc)
				{
					// Same "no message this pass" handling as for the weighing channel: the
					// display length is zeroed so nothing stale is decoded.
					error = 0;
					daemonLongitudMensajeDisplay[0] = 0;
					EscribeLog("Excepcion en GetMensajesDisplay" + Exc.Message);
				}

				if (mensajeRecibido2 != 0)
				{
					// A failing display channel is fatal in the same way, with extended code 2010.
					BoolApagada = true;
					OnErrorEvent(ErrorCode.Offline, 2010, ErrorLocus.Output, ErrorResponse.Clear);
					SalirDemonio = true;
					EscribeLog("Error 2010");
				}

				else if (daemonLongitudMensajeDisplay[0] != 0)
				{
					// Display frames use byte 4, not byte 5, as the sub-command key.
					if (Utilidades.ConvertirDosBytesAInt(daemonMenDisplay[2], daemonMenDisplay[1]) == ScaleConst.CLAVE_MENSAJE_ASINCRONO_DISPLAY)
					{
						switch (daemonMenDisplay[4])
						{
							case ScaleConst.CLAVE_PASO_POR_RESET_PLACA_DISPLAY:
								// As with the weighing board, one reset report from the display is
								// tolerated while primerMensajeDisplay is still set. A later one
								// closes with error 2007 and ends the loop.
								if (primerMensajeDisplay)
								{
									primerMensajeDisplay = false;
								}
								else
								{
									EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogDisplayClavePasoResetDisplay"));
									EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleClose11"));
									Close();
									OnErrorEvent(ErrorCode.Offline, 2007, ErrorLocus.Output, ErrorResponse.Clear);
									SalirDemonio = true;
									EscribeLog("Error 2007");
								}
								break;
							case ScaleConst.CLAVE_RESPUESTA_VERSION_VISUALIZACION_DISPLAY:
								if (primerMensajeDisplay)
								{
									primerMensajeDisplay = false;
								}
								// Byte 0 is the frame length and the payload starts at index 5, so
								// the version has length − 5 bytes. For example, a length of 12
								// copies indices 5–11, which is 7 bytes.
								Versiones.VersionPlacaGrafica = new byte[daemonMenDisplay[0] - 5];
								for (int i = 0; i < (daemonMenDisplay[0] - 5); i++)
								{
									Versiones.VersionPlacaGrafica[i] = daemonMenDisplay[i + 5];
								}
								break;
							case ScaleConst.CLAVE_RESPUESTA_VERSION_HARDWARE_DISPLAY:
								if (primerMensajeDisplay)
								{
									primerMensajeDisplay = false;
								}
								Versiones.VersionHardwarePlacaGrafica = new byte[daemonMenDisplay[0] - 5];
								for (int i = 0; i < (daemonMenDisplay[0] - 5); i++)
								{
									Versiones.VersionHardwarePlacaGrafica[i] = daemonMenDisplay[i + 5];
								}
								break;
							case ScaleConst.CLAVE_RESPUESTA_VERSION_FICHERO_FONTS_LOGOS_DISPLAY:
								if (primerMensajeDisplay)
								{
									primerMensajeDisplay = false;
								}
								Versiones.VersionPlacaGraficaBmpFont = new byte[daemonMenDisplay[0] - 5];
								for (int i = 0; i < (daemonMenDisplay[0] - 5); i++)
								{
									Versiones.VersionPlacaGraficaBmpFont[i] = daemonMenDisplay[i + 5];
								}
								string VersionPlacaGraficaBmpFontTemp;
								VersionPlacaGraficaBmpFontTemp = Encoding.ASCII.GetString(Versiones.VersionPlacaGraficaBmpFont);
								// The font file version must contain "TOTV-". Otherwise a message
								// box is shown, the device closes with error 2011 and the loop
								// ends.
								if (!VersionPlacaGraficaBmpFontTemp.Contains("TOTV-"))
								{
									MessageBox.Show("Bad font display version");
									Close();
									OnErrorEvent(ErrorCode.Offline, 2011, ErrorLocus.Output, ErrorResponse.Clear);
									SalirDemonio = true;
									EscribeLog("Error 2011");
								}
								else
								{
									// Remove(0, 5) drops the first five characters, which assumes
									// "TOTV-" starts the string. For example, "TOTV-12" becomes
									// "12", which is then parsed as 12.
									VersionPlacaGraficaBmpFontTemp = VersionPlacaGraficaBmpFontTemp.Remove(0, 5);
                         
                                    // A negative number and a non-numeric or out-of-range suffix
                                    // (a Convert.ToInt16 exception) both end the same way: error
                                    // 2012, close and loop exit.
                                    try
                                    {
                                        if (Convert.ToInt16(VersionPlacaGraficaBmpFontTemp)<0)
                                        {
                                            MessageBox.Show("Bad font display number version");
                                            Close();
                                            OnErrorEvent(ErrorCode.Offline, 2012, ErrorLocus.Output, ErrorResponse.Clear);
                                            SalirDemonio = true;
                                            EscribeLog("Error 2012");
                                        }

                                    }
                                    catch (Exception exception)
                                    {
                                        MessageBox.Show("Bad font display number version");
                                        MessageBox.Show(exception.Message);
                                        Close();
                                        OnErrorEvent(ErrorCode.Offline, 2012, ErrorLocus.Output, ErrorResponse.Clear);
                                        SalirDemonio = true;
                                        EscribeLog("Error 2012");
                                    }
								}
                                break;
                        }
                    }
				}
				// Advertising is handled only when a customer display is present.
				if (window.CustomerDisplayPresent == 1)
				{
					TimeSpan miSpan;
					miSpan = DateTime.Now - ComienzoCuentaPublicidad;
					// Starts a new ActivarPublicidad thread once publiRequestTime milliseconds
					// have passed since the last activity and no advertising is running.
					if ((!ejecutandoPublicidad) && (miSpan.TotalMilliseconds >= publiRequestTime))
					{
						if (FlagCero && (!FlagErrorPeso))
						{
							publicidad = new Thread(new ThreadStart(this.ActivarPublicidad));
							publicidad.Start();

						}
						else
						{
							// If the scale is loaded or in error when the time runs out, the
							// countdown restarts instead of showing advertising.
							ComienzoCuentaPublicidad = DateTime.Now;
						}
					}
				}
				// The one-millisecond sleep keeps this polling loop from spinning a core at full
				// load.
				Thread.Sleep(1);
			}

			// On a serious error, a display command is sent with tipoDisplay as its parameter, the
			// device is flagged as powered off and error 2008 is raised. An ordinary exit only
			// logs.
			if (ControladoraElementos.ErrorGrave)
			{
				parametrosCompradorVendedor[0] = tipoDisplay;

				MandarComandoDisplay(71, parametrosCompradorVendedor, 91);
				BoolApagada = true;
				OnErrorEvent(ErrorCode.Offline, 2008, ErrorLocus.Output, ErrorResponse.Clear);
			}
			else
			{
				EscribeLog("Sale del demonio. No es error grave");
			}
		}

		
		/// <summary>
		///		This method is used for firing the DeviceErrorEvent.		
		/// </summary>
		/// <param name="errorCode"> Error code. </param>
		/// <param name="errorCodeExtended"> Extended error code. </param>
		/// <param name="errorLocus"> Error locus. </param>
		/// <param name="errorResponse"> Error response. </param>
		private void OnErrorEvent(ErrorCode errorCode, int errorCodeExtended, ErrorLocus errorLocus, ErrorResponse errorResponse)
		{
			// The null check avoids a NullReferenceException when nobody has subscribed to
			// ErrorEvent.
			if (ErrorEvent != null)
			{
				// Triggers external event:
				ErrorEvent(this, new DeviceErrorEventArgs(errorCode, errorCodeExtended, errorLocus, errorResponse));
			}

		}

		/// <summary>
		///		This method is used for firing the DirectIOEvent.		
		/// </summary>
		/// <param name="eventNumber"> Event number. </param>
		/// <param name="data"> Event data. </param>
		/// <param name="obj"> Object associated with event. </param>
		private void OnDirectIOEvent(int eventNumber, int data, object obj)
		{
			// While a blocking message is shown, events 1, 2 and 3 are dropped. Other event
			// numbers still pass.
			if (mensajeBloqueanteEstado)
			{
				if (eventNumber == 1 || eventNumber == 2 || eventNumber == 3)
				{
					return;
				}
			}

			if (eventNumber == 1)
			{
				// Event 1 goes out only when permission events are enabled and none has been sent
				// since the flag was last cleared, which the daemon does when an unstable weight
				// changes. This limits it to once per weight change.
				if ((boolLanzarEventoPermisoMemorizar == false) || (boolEnviadoEventoPermisoMemorizar == true))
				{
					return;
				}
                if (window != null)
                {
                    window.LblEstable.Refresh();
                }
			}

			if (DirectIOEvent != null)
			{
				// Triggers external event:
				DirectIOEvent(this, new DirectIOEventArgs(eventNumber, data, obj));

				// Any event actually raised sets boolEnviadoEventoPermisoMemorizar, not just event
				// 1. Nothing is set when no handler is subscribed.
				boolEnviadoEventoPermisoMemorizar = true;
			}

		}

		/// <summary>
		///		Opens the Simulator Device making it ready to be controlled or used.		
		/// </summary>
        public override void Open()
		{
			short error, i;
			i = 5;

			// The display parameter buffer is primed here as well because the daemon sends it
			// after the loop on a serious error.
			parametrosCompradorVendedor[0] = tipoDisplay;
            base.Open();

			// Driver start result: 0 is success, 1 gives the first USB exception, and any other
			// value gives the second.
			error = IniciaDriver(0, ControladoraElementos.logGeneration);

			if (error == 0)
			{
				VersionPesajeDriverUSB = Utilidades.ComprobarVersionUSB();

				
          		// i holds the message length, which matches the five bytes of this reset message.
          		// The display gets its own reset below only if it is present.
          		byte[] mensajeReinicioScale = new byte[] {5, 0x1, 54, 0x1, 146};
				PutMensajeImpresora(i, mensajeReinicioScale);

				if (window.CustomerDisplayPresent == 1)
				{
					short j;
					j = 5;
					byte[] mensajeReinicioDisplay = new byte[] { 5, 0x1, 55, 0x1, 148 };
					PutMensajeImpresora(j, mensajeReinicioDisplay);
				}

				if (IniciaPesaje() == 0)
				{
					if (IniciaDisplay() == 0)
					{
						// The daemon starts before the status wait below, because it is the daemon
						// that consumes the boards' replies.
						demonio = new Thread(new ThreadStart(FuncionDemonio));
						demonio.Start();
						// Counts this element in the controller's shared total of open elements.
						ControladoraElementos.NumeroElementosAbiertos++;

						checkhealthtext = "";

						// Fixed statistic values reported for the simulated device.
						SetStatisticValue("ManufacturerName", "DALBEBEX, S.A.");
						SetStatisticValue("ManufactureDate", "2006-07-04");
						SetStatisticValue("ModelName", "LineDisplay Simulator");
						SetStatisticValue("MechanicalRevision", "1.0");
						SetStatisticValue("Interface", "Other");

						short[] estadoPesaje;
						estadoPesaje =new short[1];
						short contadorEstadoBalanza;
						// Polls the weighing status at most 10 times, pumping window messages
						// between tries. A status still at 0 afterwards counts as a failed open.
						for (contadorEstadoBalanza = 0; ((estadoPesaje[0] == 0) && (contadorEstadoBalanza < 10)); contadorEstadoBalanza++)
						{
							GetEstadoPesaje(estadoPesaje);
							Application.DoEvents();
							Utilidades.Espera(1);
						}
						if (estadoPesaje[0] == 0)
						{
							Utilidades.PitidoError();
							// The first close pair is attempted with errors swallowed so that the
							// exception reaching the caller is always the open failure thrown
							// below.
							try
							{
								EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleClose12"));
								Close();
								base.Close();
							}
							catch
							{
							}
							EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleClose13"));
							Close();
							throw new PosControlException(AccesoMensajes.ObtenerTraduccion("ExceptionScaleOpen"), ErrorCode.Disabled);
						}
						// The stored hash in ProtectedScale.xml under xmlHash must match the
						// current one. A mismatch closes the device and throws an Extended error
						// that names the file.
						if (!CompararHashActualConGrabado(xmlHash + "\\ProtectedScale.xml"))
						{
							EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleClose166"));
							Close();
							throw new PosControlException(AccesoMensajes.ObtenerTraduccion("ExceptionHashError") + xmlHash + "\\ProtectedScale.xml", ErrorCode.Extended);
						}

						window.BoolMuestraGuiones = false;
						// The window's divisions setting chooses adjustment mode, which uses
						// divisions frames, or normal mode, which uses grams frames.
						if ((window.BoolDivisiones))
						{
							EstablecerModoAjuste();
						}
						else
						{
							EstablecerModoNormal();
						}

                        // The currency symbol selects a DirectIO command 200 with a
                        // symbol-specific argument. Any other symbol sends nothing.
                        switch (UnidadMonetaria)
                        {
                            case "$":
                                ((PosCommon)this).DirectIO(200, 204, null);
                                break;
                            case "£":
                                ((PosCommon)this).DirectIO(200, 206, null);
                                break;
                            case "€":
                                ((PosCommon)this).DirectIO(200, 203, null);
                                break;
                            case "¥":
                                ((PosCommon)this).DirectIO(200, 205, null);
                                break;
                        }
                        // The blocked-message window is created hidden and kept for later use.
                        window2 = new ScaleSimulatorBlockedWindow();
					    window2.Opacity = 0.99;
						window2.Visible = false;

						InicializarDisplayAzul();

						ProcesamientoVentana();
						ProcesamientoDisplay();									
						window.Opacity = 0.99;


						window.Show();
						window.Visible = true;
						Application.DoEvents();

						// A 40 ms interval refreshes the displays about 25 times per second. It
						// starts only after everything else has opened.
						timerRefrescaDisplays.Interval = 40;
						timerRefrescaDisplays.Start();
					}
					else
					{
						// If the display fails to start, the device is closed before the
						// exception, just as when the weighing board fails.
						EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleClose31"));
						Close();
						throw new PosControlException(AccesoMensajes.ObtenerTraduccion("ExceptionComponentOpen"), ErrorCode.Disabled);
					}
				}
				else
				{
					EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleClose31"));
					Close();
					throw new PosControlException(AccesoMensajes.ObtenerTraduccion("ExceptionComponentOpen"), ErrorCode.Disabled);
				}
			}
			else
			{
				EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogScaleClose32"));
				// No Close is called here because the driver never opened.
				if (error == 1)
				{
					throw new PosControlException(AccesoMensajes.ObtenerTraduccion("ExceptionUSBDriverOpening"), ErrorCode.Disabled);
				}
				throw new PosControlException(AccesoMensajes.ObtenerTraduccion("ExceptionUSBDriverOpening2"), ErrorCode.Disabled);
			}
		}
        #endregion

    }
}
