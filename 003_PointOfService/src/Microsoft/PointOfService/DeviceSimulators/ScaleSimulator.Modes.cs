using System;
using System.Threading;
using Microsoft.PointOfService.BaseServiceObjects;

namespace Microsoft.PointOfService.DeviceSimulators
{
    /// <summary>
    /// Working modes of the weighing board, the customer display frames, the LED descriptors, the sale permission
    /// and the advertising run.
    /// </summary>
    public partial class ScaleSimulator : ScaleBase
    {
        /// <summary>
        /// Puts the weighing board in normal working mode, retrying up to MAX_REINTENTOS_MENSAJES times; the open
        /// fails when the board never confirms it.
        /// </summary>
        private void EstablecerModoNormal()
        {
            for (int intento = 0; intento < ScaleConst.MAX_REINTENTOS_MENSAJES && !modoNormalEstablecido; intento++)
            {
                EnviarComandoPesajeEsperandoRespuestaEspera(ScaleConst.MEN_PESAJE_FIRMW_ESTA_EN_MODO_FUNCIONAMIENTO_NORMAL, ScaleConst.ESPERA_REINTENTOS_ESTABLECIMIENTO_MODO_NORMAL);
            }
            if (!modoNormalEstablecido)
            {
                Close();
                throw new PosControlException(AccesoMensajes.ObtenerTraduccion("ExceptionScaleOpen"), ErrorCode.Disabled);
            }
        }

        /// <summary>
        /// Puts the weighing board in adjustment (divisions) mode.
        /// </summary>
        private void EstablecerModoAjuste()
        {
            int result = EnviarComandoPesajeEsperandoRespuestaEspera(ScaleConst.MEN_PESAJE_FIRMW_ESTA_EN_MODO_AJUSTE, ScaleConst.TIEMPO_TOTAL_ENVIO_MENSAJES);
            if (result != 0)
            {
                Close();
                throw new PosControlException(AccesoMensajes.ObtenerTraduccion("ExceptionScaleOpen"), ErrorCode.Disabled);
            }
        }

        /// <summary>
        /// Sends one customer display frame: length, the fixed bytes 0 and 1, the command and then the data, as the
        /// weighing command frames are built.
        /// </summary>
        private void DisplayDirectIO(int command, byte[] data)
        {
            short longitud = (short)(5 + data.Length);
            byte[] mensaje = new byte[longitud];
            mensaje[0] = (byte)longitud;
            mensaje[1] = 0;
            mensaje[2] = 1;
            mensaje[3] = (byte)command;
            mensaje[4] = 0;
            Array.Copy(data, 0, mensaje, 5, data.Length);
            if (PutMensajeDisplay(longitud, mensaje) != 0)
            {
                EscribeLog(AccesoMensajes.ObtenerTraduccionLog("LogComandoDisplayTipo") + " " + command);
            }
        }

        /// <summary>
        /// Sends a display command given by its key, its parameters and its closing byte.
        /// </summary>
        private void MandarComandoDisplay(byte clave, byte[] parametros, byte cierre)
        {
            byte[] datos = new byte[parametros.Length + 1];
            Array.Copy(parametros, datos, parametros.Length);
            datos[parametros.Length] = cierre;
            DisplayDirectIO(clave, datos);
        }

        /// <summary>
        /// Reads the customer display layout (CurrentConfig\DisplayConfig.xml beside ProtectedScale.xml), clears the
        /// LED display and sends its configuration, then asks for a full redraw.
        /// </summary>
        private void InicializarDisplayAzul()
        {
            if (window.CustomerDisplayPresent == 0)
                return;

            alXmlLineDisplay = Utilidades.CargarPropiedadesXML(xmlHash + "\\CurrentConfig\\DisplayConfig.xml", "LineDisplay");
            DisplayDirectIO((int)DeviceSimulators.DirectIO.Command.SmartLedDisplay_Clear, new byte[] { 0 });
            DisplayDirectIO((int)DeviceSimulators.DirectIO.Command.SmartLedDisplay_Config, dataConfiguracionLeds);
            forzarRefrescoDisplay = true;
        }

        /// <summary>
        /// Sets LED descriptor n (0 zero, 1 tare, 2 stable, 3 minimum weight, 4 fixed tare, 5 fixed item, 7 display)
        /// on (1) or off (0); ProcesamientoDisplay sends the descriptors when they change.
        /// </summary>
        private void DisplaySetDescriptor(int descriptor, int estado)
        {
            if (estado == LineDisplayConst.DISP_SD_OFF)
                lineDisplayDescriptor = (byte)(lineDisplayDescriptor & ~(1 << descriptor));
            else
                lineDisplayDescriptor = (byte)(lineDisplayDescriptor | (1 << descriptor));
        }

        /// <summary>
        /// The digits of a step in grams, for the two step slots of the LED configuration: the tens (first) and
        /// the units (second).
        /// </summary>
        private int SeleccionarBitmapsEscalon(short escalon, bool segundo)
        {
            return segundo ? escalon % 10 : (escalon / 10) % 10;
        }

        /// <summary>
        /// A sale may be taken when the weight is stable, above zero and the minimum weight, with no weight error
        /// and no blocking message.
        /// </summary>
        private bool ComprobarPermisoVenta()
        {
            return FlagEstable && !FlagCero && !FlagPesoMinimo && !FlagErrorPeso && !mensajeBloqueanteEstado && Peso > 0;
        }

        /// <summary>
        /// Advertising run: shows the customer display advertising until QuitarPublicidad asks it to stop.
        /// </summary>
        private void ActivarPublicidad()
        {
            ejecutandoPublicidad = true;
            salirPublicidad = false;
            try
            {
                DisplayDirectIO((int)DeviceSimulators.DirectIO.Command.SmartLedDisplay_Clear, new byte[] { 0 });
                while (!salirPublicidad)
                {
                    Thread.Sleep(10);
                }
                forzarRefrescoDisplay = true;
            }
            finally
            {
                ejecutandoPublicidad = false;
            }
        }
    }
}
