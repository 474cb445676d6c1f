namespace Microsoft.PointOfService.DeviceSimulators
{
    /// <summary>
    /// Shared codes and limits for the label printer and ticket printer. Each configurable
    /// attribute has a pair of DirectIO command codes: the _NO_GRABA code, and a _GRABA code that
    /// is always 5 higher.
    /// </summary>
    public class POSPrinterConst
    {
        /// <summary>
        /// Sampling period of the polling loop. At 1 ms per sample this gives 1000 samples per
        /// second, so raising it slows reaction by the same factor.
        /// </summary>
        public const int MUESTREO_DEMONIO = 1; // 1ms => 1000 muestreos/s

        public const int ESPERA_FIN_BMP = 500; // ms

        /// <summary>
        /// The value is in tenths of a millimetre and has the same 0..255 range as a byte. 255 ×
        /// 0.1 mm = 25.5 mm.
        /// </summary>
        public const int NUMERO_MILIMETROS_MAX = 255; // Número máximo que se puede mover el papel y corta en 0.1 mm (25.5 mm)

        // --------------------------------------------------------------------
        // Constantes y datos para modificar atributos del dispositivo tipo SO

        public const int CMD_POSPRINTER_DIO_TIPO_MAQUINA = 100; // 0: Impresora  1: Etiquetadora   
        public const int TIPO_MAQUINA_IMPRESORA = 0;
        public const int TIPO_MAQUINA_ETIQUETADORA = 1;
        /// <summary>
        /// -1 lies outside every valid range listed here (contrast 0..8, paper types 0..1), so it
        /// can mark "keep the default" without clashing with a real setting.
        /// </summary>
        public const int DATO_DEFAULT = -1; 

        public const int CMD_POSPRINTER_DIO_TIPO_PAPEL_NO_GRABA = 110; // A: TIPO_PAPEL_ETIQUETAS  B: TIPO_PAPEL_CONTINUO
        public const int CMD_POSPRINTER_DIO_TIPO_PAPEL_GRABA = 115;
        public const int TIPO_PAPEL_ETIQUETAS = 0;
        public const int TIPO_PAPEL_CONTINUO = 1;
        /// <summary>
        /// Each CLAVE_*_DEFECTO below aliases DATO_DEFAULT, so changing DATO_DEFAULT changes them
        /// all.
        /// </summary>
        public const int CLAVE_TIPO_PAPEL_DEFECTO = DATO_DEFAULT;

        public const int CMD_POSPRINTER_DIO_DISTANCIA_SALIDA_NO_GRABA = 120; // En 0.1 mm
        public const int CMD_POSPRINTER_DIO_DISTANCIA_SALIDA_GRABA = 125;
        public const int CLAVE_DISTANCIA_SALIDA_DEFECTO = DATO_DEFAULT;

        public const int CMD_POSPRINTER_DIO_CONTRASTE_LABELPRINTER_NO_GRABA = 130; // Valores de 1 a 4
        public const int CMD_POSPRINTER_DIO_CONTRASTE_LABELPRINTER_GRABA = 135;
        public const int CLAVE_CONTRASTE_LABELPRINTER_DEFECTO = DATO_DEFAULT;

        public const int CMD_POSPRINTER_DIO_DISTANCIA_OPTO_CABEZA_NO_GRABA = 140; // En 0.1 mm
        public const int CMD_POSPRINTER_DIO_DISTANCIA_OPTO_CABEZA_GRABA = 145;
        public const int CLAVE_DISTANCIA_OPTO_CABEZA_DEFECTO = DATO_DEFAULT;

        public const int CMD_POSPRINTER_DIO_MODO_AVANCE_ENCABEZAMIENTO_NO_GRABA = 150; //  A: Secuencial-No retroceder  B: Antes de la impresión-Retroceder a encabezamiento
        public const int CMD_POSPRINTER_DIO_MODO_AVANCE_ENCABEZAMIENTO_GRABA = 155;
        public const int CLAVE_AVANCE_ENCABEZAMIENTO_NO_RETROCEDE = 0;
        public const int CLAVE_AVANCE_ENCABEZAMIENTO_RETROCEDE = 1;
        public const int CLAVE_AVANCE_ENCABEZAMIENTO_DEFECTO = DATO_DEFAULT;

        public const int CMD_POSPRINTER_DIO_RECOGEDOR_NO_GRABA = 160; // A: Desactivado  B: Activado
        public const int CMD_POSPRINTER_DIO_RECOGEDOR_GRABA = 165;
        public const int CLAVE_RECOGEDOR_DESACTIVAR = 0;
        public const int CLAVE_RECOGEDOR_ACTIVAR = 1;
        public const int CLAVE_RECOGEDOR_DEFECTO = DATO_DEFAULT;

        public const int CMD_POSPRINTER_DIO_FRONTERA_NO_GRABA = 170; // En 0.1 mm
        public const int CMD_POSPRINTER_DIO_FRONTERA_GRABA = 175;
        public const int CLAVE_FRONTERA_DEFECTO = DATO_DEFAULT;

        public const int CMD_POSPRINTER_DIO_VELOCIDAD_NO_GRABA = 180;
        public const int CMD_POSPRINTER_DIO_VELOCIDAD_GRABA = 185;
        public const int CLAVE_VELOCIDAD_DEFECTO = DATO_DEFAULT;

        public const int CMD_POSPRINTER_DIO_CONTRASTE_PRINTER_NO_GRABA = 190;// Valores de 0 a 8
        public const int CMD_POSPRINTER_DIO_CONTRASTE_PRINTER_GRABA = 195;
        public const int CLAVE_CONTRASTE_PRINTER_DEFECTO = DATO_DEFAULT;

        // --------------------------------------------------------------------
        
        public const int CMD_POSPRINTER_DIO_NUMERO_MILIMETROS = 200;

        // --------------------------------------------------------------------

        public const int CMD_POSPRINTER_DIO_IMPRIME_BITMAP_MEMORIA = 205;

        // ---------------------------------------------------------------------------
        public const byte CLAVE_AVANCE_PAPEL_ETIQUETADORA = 105;  // 105 decimal 
        /// <summary>
        /// The feed-paper key differs by machine type: 105 for the label printer and 106 for the
        /// printer. It must match TIPO_MAQUINA_*.
        /// </summary>
        public const byte CLAVE_AVANCE_PAPEL_IMPRESORA = 106; // 106 decimal

        public const byte CLAVE_CONFIGURACION_ETIQUETADORA_BYTE_ALTO = 0x00;
        /// <summary>
        /// Two-byte keys are split into a high and a low byte. 0x00 and 0x66 combine to 0x0066 =
        /// 102.
        /// </summary>
        public const byte CLAVE_CONFIGURACION_ETIQUETADORA_BYTE_BAJO = 0x66; // 102 decimal

        public const byte CLAVE_CONFIGURACION_IMPRESORA_BYTE_ALTO = 0x00;
        public const byte CLAVE_CONFIGURACION_IMPRESORA_BYTE_BAJO = 0x67; // 103 decimal

        public const byte CLAVE_PETICION_ESTADO_PAPEL_BYTE_ALTO = 0x01;
        /// <summary>
        /// The combined code is 0x0138 = 312. The high byte is not zero, so it cannot be sent as a
        /// single byte.
        /// </summary>
        public const byte CLAVE_PETICION_ESTADO_PAPEL_BYTE_BAJO = 0x38; // 056 decimal

        public const byte CLAVE_ORDEN_NO_CONTINUACION_BITMAP_CORTADO_BYTE_ALTO = 0x00;
        public const byte CLAVE_ORDEN_NO_CONTINUACION_BITMAP_CORTADO_BYTE_BAJO = 0x6D; // 109 decimal
        // ------------------------------------------------------------------------------

        // Las siguientes cadenas de orden comienzan siempre por: código de Longitud -> Código de Orden 
        //      Longitud_CMD - NormalStamping - StampingBitMap - CutBitmap - Cut - CalibratePrint - FeedPaper - ReverseFeedPaper - ConfigurationCommand - StatusRequest
        // La longitud de la trama de orden incluida la de longitud es 2 - 11 - 12 - 11 - 11 - 12 - 13 - 13 - 21 - 13
		
        // Las siguientes cadenas de respuesta a orden comienzan siempre por: código de Longitud -> Código de Respuesta -> Estado del movimiento
        // Respuesta a estado de impresora  ReplyPrintStatus 

        public const int CLAVE_RESPUESTA_ESTADO_PAPEL = 0x0165; // 357 decimal

        /// <summary>
        /// 150 is also the value of CMD_POSPRINTER_DIO_MODO_AVANCE_ENCABEZAMIENTO_NO_GRABA and of
        /// ScaleConst.CMD_SCALE_DIO_ENVIO_TIPO_TARA_T1. Codes are only unique within their own
        /// message family.
        /// </summary>
        public const int CLAVE_NOTIFICACION_RELACIONADA_CON_IMPRESION = 0x0096; // 150 decimal
        /// <summary>
        /// Sub-codes carried with notification 150 run 0..5. Each paper fault has a separate _ETI
        /// (labels) and _TCK value.
        /// </summary>
        public const byte CLAVE_NOTIFICACION_FIN_IMPRESION = 0x00;
        public const byte CLAVE_NOTIFICACION_FALTA_PAPEL_ETI = 0x01;
        public const byte CLAVE_NOTIFICACION_FALTA_PAPEL_TCK = 0x02;
        public const byte CLAVE_NOTIFICACION_RETORNO_PAPEL_ETI = 0x03;
        public const byte CLAVE_NOTIFICACION_RETORNO_PAPEL_TCK = 0x04;
        public const byte CLAVE_NOTIFICACION_TIMEOUT = 0x05;

        // ------------------------------------------------------------------------------

        public const int CLAVE_ERROR_PLACA_NO_RESPONDE = 0x0163; // 355 decimal

        /// <summary>
        /// Reply keys 352, 355, 356, 357 and 358 share one numeric range. A new key must avoid all
        /// of them.
        /// </summary>
        public const int CLAVE_VERSION_SOFTWARE_PLACA_INTERFACE = 0x0160; // 352 decimal
        public const int CLAVE_VERSION_HARDWARE_PLACA_INTERFACE = 0x0164; // 356 decimal
        public const int CLAVE_VERSION_COMUNICACIONES = 0x0166; // 358 decimal

        /// <summary>
        /// Forced end-of-print limit. Compare it with ESPERA_FIN_BMP and check units before
        /// changing either one.
        /// </summary>
        public const int TIMEOUT_FORZADO_FIN_IMPRESION = 10;

    } // Class POSPrinterConst
} // Namespace Microsoft.PointOfService.DeviceSimulators
