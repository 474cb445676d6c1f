namespace Microsoft.PointOfService.DeviceSimulators
{
    /// <summary>
    /// Codes of the messages the service object exchanges with the scale and display boards and of the DirectIO
    /// events it raises. Inside ScaleSimulator the name DirectIO is the method, so the code reaches these as
    /// DeviceSimulators.DirectIO.
    /// </summary>
    public static class DirectIO
    {
        /// <summary>Byte 3 of a weighing command frame. (The value is not given by the code.)</summary>
        public enum MessageType
        {
            ComandoBalanza = 1
        }

        /// <summary>
        /// Claves of the weighing commands EnviarComandoBalanza sends. Only Tara is given by the code (the case sends
        /// the tare, as CLAVE_TARAR does); the others are not, and take ScaleConst claves of similar name or free
        /// values.
        /// </summary>
        public enum ComandoBalanzaTipo
        {
            Tara = ScaleConst.CLAVE_TARAR,
            CapturaTara = ScaleConst.CLAVE_FIJAR_TARA,
            CapturaTaraMostrar = ScaleConst.CLAVE_MEMORIZAR_PESO,
            CapturaTaraMostrarObtenerPT = ScaleConst.CLAVE_AUTO_TARA,
            PesajeZeroBRT = ScaleConst.CLAVE_ESCRITURA_PASO_POR_CERO_PESO_MINIMO_ACTIVAR,
            PesajeZeroNULL = ScaleConst.CLAVE_ESCRITURA_PASO_POR_CERO_PESO_MINIMO_DESACTIVAR,
            ComandoDirecto = ScaleConst.CLAVE_PETICION_HASH_GRABADO,
            ITPrecioVenta = 0x2A,
            ConsultarPA = 0x2B,
            QuitarPA = 0x2C
        }

        /// <summary>Commands of the customer (LED) display frames. (The values are not given by the code.)</summary>
        public enum Command
        {
            CustomerDisplay = 1,
            SmartLedDisplay_Clear = 2,
            SmartLedDisplay_Config = 3,
            SmartLedDisplay_Data32 = 4,
            SmartLedDisplay_Individual = 5,
            SmartLedDisplay_Show = 6
        }

        /// <summary>
        /// DirectIO event numbers: 1 permission to sell / memorize the weight, 2 weight on an empty plate, 3 unit sale
        /// (the till answers 3 by going back to weight mode).
        /// </summary>
        public enum EventosBalanza
        {
            PermisoVenta = 1,
            AranceleCero = 2,
            UnitySales = 3
        }
    }

    /// <summary>Slots of the header of a customer display text frame.</summary>
    public enum KeyReceiptLineDisplay
    {
        POSX = 0,
        POSY = 1,
        FUENTE = 2,
        IDFUENTE = 2,
        TXTEMPHASIS = 3,
        TXTEMPHASIS2 = 4,
        ROTATION = 5
    }

    /// <summary>Windows of the LED display. (The values are not given by the code.)</summary>
    public enum KeyLedDisplay
    {
        VentanaPeso = 0,
        VentanaTara = 1,
        VentanaPrecio = 2,
        VentanaImporte = 3
    }
}
