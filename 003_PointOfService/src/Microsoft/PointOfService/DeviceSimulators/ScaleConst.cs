/*
 * Defines the fixed codes and shared formatting settings for a weighing-scale device: message
 * claves for the weighing and display boards, their reply bytes, numbered CMD_SCALE_DIO_* commands
 * with matching OK, ERR and DATA values, timing limits and unit symbols. Nearly every member is a
 * const, which C# copies into each assembly that reads it, so changing one means rebuilding those
 * callers. The MEN_PESAJE_* aliases are defined from the CLAVE_* constants, so editing a clave
 * moves its alias with it. The twelve formatting fields near the end are the only mutable state:
 * public static fields with one setter each, shared by all code that reads them.
 */
namespace Microsoft.PointOfService.DeviceSimulators
{
    public class ScaleConst
    {
        /// <summary>
        /// A const string holding only a file name with no folder, so the name is compiled into
        /// each caller that uses it.
        /// </summary>
        public const string NOMBRE_XML_HASH = "ProtectedScale.xml";

        // -----------

        public const int REDONDEO_ULTIMO_DECIMAL_SIN_REDONDEO = 0;
        /// <summary>
        /// Each rounding option's value equals the digit in its name (1, 2, 5), and 0 selects no
        /// rounding.
        /// </summary>
        public const int REDONDEO_ULTIMO_DECIMAL_1 = 1;
        public const int REDONDEO_ULTIMO_DECIMAL_2 = 2;
        public const int REDONDEO_ULTIMO_DECIMAL_5 = 5;

        /// <summary>
        /// OK is 0 and every failure code here is negative, so a sign test (result &lt; 0)
        /// separates success from any of the three failures.
        /// </summary>
        public const int RETCOD_OK = 0;
        public const int RETCOD_GENERICO = -1;
        public const int RETCOD_NACK = -2;
        public const int RETCOD_TIMEOUT = -3;

        /// <summary>
        /// Each value is the code page number itself rather than an index, and the list is not in
        /// numeric order (921 sits between 850 and 852).
        /// </summary>
        public const int CODEPAGE_850 = 850;
        public const int CODEPAGE_921 = 921;
        public const int CODEPAGE_852 = 852;
        public const int CODEPAGE_869 = 869;
        public const int CODEPAGE_866 = 866;

        /// <summary>
        /// Step values are in grams and equal the number in each name; they are short, unlike the
        /// int and byte codes around them.
        /// </summary>
        public const short ESCALON_1G = 1;
        public const short ESCALON_2G = 2;
        public const short ESCALON_5G = 5;
        public const short ESCALON_10G = 10;
        public const short ESCALON_20G = 20;

        // --------------------------

        // Notificación de mensajes de la placa de peso asíncronos

        public const int CLAVE_MENSAJE_ASINCRONO_DISPLAY = 0x00FA;  // 250 decimal
        /// <summary>
        /// The synchronous and asynchronous weighing claves differ by one (0x33 and 0x32), and the
        /// same two numbers are reused below as the byte claves for deactivating and activating
        /// paso por cero/peso mínimo, so a value must be read together with the message group it
        /// came from.
        /// </summary>
        public const int CLAVE_MENSAJE_SINCRONO_PESAJE = 0x0033; // 51 decimal 
        public const int CLAVE_MENSAJE_ASINCRONO_PESAJE = 0x0032; // 50 decimal
        
        public const byte CLAVE_PASO_POR_RESET_PLACA_DISPLAY = 0x57; // 87 decimal

        public const byte CLAVE_RESPUESTA_VERSION_VISUALIZACION_DISPLAY = 0x54; // 84 decimal
        public const byte CLAVE_RESPUESTA_VERSION_HARDWARE_DISPLAY = 0x59; // 89 decimal
        public const byte CLAVE_RESPUESTA_VERSION_FICHERO_FONTS_LOGOS_DISPLAY = 0x58;   // 88 decimal
        // --------------------------

        // Mensajes de orden a la placa de peso síncronos

        public const byte CLAVE_PASO_RESET = 0xE0; // 224 decimal

        /// <summary>
        /// Normal and adjustment work modes are adjacent claves (0x10, 0x11); their answers are the
        /// RPTA_MODO_TRABAJO_* bytes further down.
        /// </summary>
        public const byte CLAVE_MODO_TRABAJO_NORMAL = 0x10; // 16 decimal
        public const byte CLAVE_MODO_TRABAJO_AJUSTE = 0x11; // 17 decimal

        /// <summary>
        /// The four tare and memorize claves are consecutive, 0x26 to 0x29, and each has its own
        /// RPTA_*_ACK below.
        /// </summary>
        public const byte CLAVE_TARAR = 0x26; // 38 decimal
        public const byte CLAVE_FIJAR_TARA = 0x27; // 39 decimal
        public const byte CLAVE_MEMORIZAR_PESO = 0x28; // 40 decimal
        public const byte CLAVE_AUTO_TARA = 0x29; // 41 decimal

        /// <summary>
        /// CLAVE_RD_PARAM_PESAJE and CLAVE_PARAM_PESAJE are unrelated numbers (0x61, 0xD1), so
        /// neither can be derived from the other.
        /// </summary>
        public const byte CLAVE_RD_PARAM_PESAJE = 0x61; // 97 decimal
        public const byte CLAVE_PARAM_PESAJE = 0xD1; // 209 decimal

        /// <summary>
        /// 0x31 is the write clave, 0x32 and 0x33 the activate and deactivate claves, and the
        /// DATO_* pair gives the data byte, 1 for activate and 0 for deactivate.
        /// </summary>
        public const byte CLAVE_ESCRITURA_PASO_POR_CERO_PESO_MINIMO = 0x31; // 49 decimal
        public const byte CLAVE_ESCRITURA_PASO_POR_CERO_PESO_MINIMO_ACTIVAR = 0x32; // 50 decimal
        public const byte CLAVE_ESCRITURA_PASO_POR_CERO_PESO_MINIMO_DESACTIVAR = 0x33; // 51 decimal
        public const byte DATO_ESCRITURA_PASO_POR_CERO_PESO_MINIMO_ACTIVAR = 0x01;
        public const byte DATO_ESCRITURA_PASO_POR_CERO_PESO_MINIMO_DESACTIVAR = 0x00;

        public const byte CLAVE_LECTURA_PASO_POR_CERO_PESO_MINIMO = 0x63; // 99 decimal

        public const byte CLAVE_PETICION_DIVISIONES_ESCALONES = 0x69; // 105 decimal
        public const byte CLAVE_PETICION_HASH_GRABADO = 0xF3; // 243 decimal
        public const byte CLAVE_PETICION_PESADA = 0x40; // 64 decimal

        /// <summary>
        /// Weight in grams and weight in divisions are adjacent claves 0xC0 and 0xC1; 0xC1 is also
        /// the value of DATA_SCALE_DIO_ENVIO_TIPO_TARA_TPA, an int in the command set below.
        /// </summary>
        public const byte CLAVE_PESO_GRAMOS = 0xC0; // 192 decimal
        public const byte CLAVE_PESO_DIVISIONES = 0xC1; // 193 decimal

        // Claves of the weighing commands the service object sends and waits for (the board answers with the same
        // clave, or with the RPTA_* one for requests).
        public const byte MEN_PESAJE_FIRMW_ESTA_EN_MODO_FUNCIONAMIENTO_NORMAL = CLAVE_MODO_TRABAJO_NORMAL;
        /// <summary>
        /// Each alias takes its CLAVE_* value at compile time, so the alias and its clave can never
        /// drift apart.
        /// </summary>
        public const byte MEN_PESAJE_FIRMW_ESTA_EN_MODO_AJUSTE = CLAVE_MODO_TRABAJO_AJUSTE;
        public const byte MEN_PESAJE_TARAR = CLAVE_TARAR;
        /// <summary>
        /// Two names share one clave here: MEN_PESAJE_TARAR and MEN_PESAJE_ACTIVAR_DESACTIVAR_TARAM
        /// are both 0x26, so a received 0x26 cannot tell them apart.
        /// </summary>
        public const byte MEN_PESAJE_ACTIVAR_DESACTIVAR_TARAM = CLAVE_TARAR;
        public const byte MEN_PESAJE_FIJAR_TARA = CLAVE_FIJAR_TARA;
        public const byte MEN_PESAJE_MEMORIZADO_PESO = CLAVE_MEMORIZAR_PESO;
        public const byte MEN_PESAJE_AUTOTARAR = CLAVE_AUTO_TARA;
        public const byte MEN_PESAJE_PESAJE_ESCRITURA_PASO_POR_CERO_Y_PESO_MINIMO = CLAVE_ESCRITURA_PASO_POR_CERO_PESO_MINIMO;
        /// <summary>
        /// This alias is the deactivate clave 0x33, not the write clave 0x31 used by the write
        /// alias above it.
        /// </summary>
        public const byte MEN_PESAJE_DESACTIVA_ESCRITURA_Y_LECTURA_PASO_POR_CERO_Y_PESO_MINIMO = CLAVE_ESCRITURA_PASO_POR_CERO_PESO_MINIMO_DESACTIVAR;
        public const byte MEN_PESAJE_PESAJE_LECTURA_PASO_POR_CERO_Y_PESO_MINIMO = CLAVE_LECTURA_PASO_POR_CERO_PESO_MINIMO;
        public const byte MEN_PESAJE_RD_PARAMETROS_PESAJE = CLAVE_RD_PARAM_PESAJE;
        public const byte MEN_PESAJE_PETICION_DIV_ESCALONES = CLAVE_PETICION_DIVISIONES_ESCALONES;
        public const byte MEN_PESAJE_PETICION_DE_HASH = CLAVE_PETICION_HASH_GRABADO;
        public const byte MEN_PESAJE_PESO_GROSS_NET_TARET = CLAVE_PETICION_PESADA;
        
        // -------------------------

        // Mensajes de respuesta de la placa de peso a órdenes recibidas síncronos

        public const byte RPTA_MODO_TRABAJO_NORMAL_ACK = 0x01;
        /// <summary>
        /// Reply bytes reuse the same small numbers across commands: ACK is 0x01 and NACK 0x05 for
        /// every command here that defines them, so a reply byte means nothing until paired with
        /// the command it answers.
        /// </summary>
        public const byte RPTA_MODO_TRABAJO_NORMAL_NACK = 0x05;
        /// <summary>
        /// The normal-mode error replies are 0x07, 0x09 and 0x0B, none equal to ACK or NACK.
        /// </summary>
        public const byte RPTA_MODO_TRABAJO_NORMAL_ERROR_VERSION_SW_PESAJE = 0x07;
        public const byte RPTA_MODO_TRABAJO_NORMAL_ERROR_CHECKSUM_E2PROM = 0x09;
        public const byte RPTA_MODO_TRABAJO_NORMAL_ERROR_CERO = 0x0B;

        public const byte RPTA_MODO_TRABAJO_AJUSTE_ACK = 0x01;

        public const byte RPTA_TARAR_ACK = 0x01;
        public const byte RPTA_TARAR_NACK = 0x05;
        public const byte RPTA_TARAR_ERROR_TARA = 0x0D;

        public const byte RPTA_FIJAR_TARA_ACK = 0x01;

        public const byte RPTA_MEMORIZAR_PESO_ACK = 0x01;

        public const byte RPTA_AUTO_TARA_ACK = 0x01;
        public const byte RPTA_AUTO_TARA_NACK = 0x05;
        public const byte RPTA_AUTO_TARA_ERROR_AUTOCERO = 0x0C;

        public const byte RPTA_ESCRITURA_PASO_POR_CERO_PESO_MINIMO_ACK = 0x01;
        public const byte RPTA_ESCRITURA_PASO_POR_CERO_PESO_MINIMO_NACK = 0x05;
        public const byte RPTA_ESCRITURA_PASO_POR_CERO_PESO_MINIMO_ERROR_NO_REAL_NO_MODO_AJUSTE = 0x08;

        /// <summary>
        /// Request replies use their own claves: the hash request 0xF3 is answered with 0xF4, one
        /// higher, but 0x63 gets 0xD3 and 0x69 gets 0xD6, so there is no common offset and each
        /// reply has to be looked up.
        /// </summary>
        public const byte RPTA_LECTURA_PASO_POR_CERO_PESO_MINIMO = 0xD3; // 211 decimal
        public const byte RPTA_PETICION_DIVISIONES_ESCALONES = 0xD6; // 214 decimal
        public const byte RPTA_PETICION_HASH_GRABADO = 0xF4; // 244 decimal

        public const byte RPTA_DATOS_ACK = 0x01;

        // --------------------------
        public const byte ENVIO_DIRECCIONES_PLACA_PESO_BYTE_ALTO = 0x01;
        /// <summary>
        /// Read as high and low byte, this pair is 0x0136 (1 × 256 + 54 = 310) and the display pair
        /// below is 0x0137 (311).
        /// </summary>
        public const byte ENVIO_DIRECCIONES_PLACA_PESO_BYTE_BAJO = 0x36; // 54 decimal

        public const byte ENVIO_DIRECCIONES_PLACA_DISPLAY_BYTE_ALTO = 0x01;
        public const byte ENVIO_DIRECCIONES_PLACA_DISPLAY_BYTE_BAJO = 0x37; // 55 decimal

        /// <summary>
        /// The currency symbols £, € and ¥ lie outside ASCII, so the bytes they become depend on
        /// the text encoding used to output them.
        /// </summary>
        public const string UNIDAD_PESAJE_KG = "kg";
        public const string UNIDAD_PESAJE_LB = "lb";
        public const string UNIDAD_UNITARIO_UN = "un";
        public const string UNIDAD_MONETARIA_POUND = "£";
        public const string UNIDAD_MONETARIA_EURO = "€";
        public const string UNIDAD_MONETARIA_DOLLAR = "$";
        public const string UNIDAD_MONETARIA_YEN = "¥";

        // -------------------------

        // Constantes para modificar atributos del dispositivo tipo SO
        // Nombres del commando relacionado con el atributo, xxxx_NO_GRABA, xxxx_GRABA, datos,
        // donde HHH = Hexadecimal High, donde xxx es un código hexadecimal del comando a enviar y se compone de 2 byte el código, LLL Hexadecimal Low, DDDD_HEX data Hexadecimal y DDDD decimal

        public const int CMD_SCALE_DIO_MEMORIZADO = 0x0064;         // 100 decimal
        /// <summary>
        /// Most CMD_SCALE_DIO_* blocks share one layout: command number N, OK reply N+1, ERR reply
        /// N+2 and, where present, a DATA value N+3; for example 0x0082 (130) pairs with 131, 132
        /// and DATA 133.
        /// </summary>
        public const int RPTA_CMD_SCALE_DIO_MEMORIZADO_OK = 0x0065; // 101 decimal
        public const int RPTA_CMD_SCALE_DIO_MEMORIZADO_ERR = 0x0066; // 102 decimal

        public const int CMD_SCALE_DIO_DESMEMORIZADO = 0x006E;  // 110 decimal
        public const int RPTA_CMD_SCALE_DIO_DESMEMORIZADO_OK = 0x006F;  // 111 decimal
        public const int RPTA_CMD_SCALE_DIO_DESMEMORIZADO_ERR = 0x0070;  // 112 decimal

        public const int CMD_SCALE_DIO_REVISA_MEMORIZADO = 0x0078;  // 120 decimal
        public const int RPTA_CMD_SCALE_DIO_REVISA_MEMORIZADO_OK = 0x0079;  // 121 decimal
        public const int RPTA_CMD_SCALE_DIO_REVISA_MEMORIZADO_ERR = 0x007A;  // 122 decimal

        public const int CMD_SCALE_DIO_FIJAR_ARTICULO = 0x0082;  // 130 decimal
        public const int RPTA_CMD_SCALE_DIO_FIJAR_ARTICULO_OK = 0x0083;  // 131 decimal
        public const int RPTA_CMD_SCALE_DIO_FIJAR_ARTICULO_ERR = 0x0084;  // 132 decimal
        public const int DATA_SCALE_DIO_FIJAR_ARTICULO = 0x0085; // 133 decimal - DONE - Sin DATA

        public const int CMD_SCALE_DIO_FIJAR_TARA = 0x008C;  // 140 decimal
        public const int RPTA_CMD_SCALE_DIO_FIJAR_TARA_OK = 0x008D;  // 141 decimal
        public const int RPTA_CMD_SCALE_DIO_FIJAR_TARA_ERR = 0x008E;  // 142 decimal

        /// <summary>
        /// The tare-type commands T1 to T5, NV, NP, TPP and TPA start every 5 numbers, 150 through
        /// 190, which leaves room for the OK/ERR pair plus one DATA value, as TPP shows with 185,
        /// 186, 187 and 188.
        /// </summary>
        public const int CMD_SCALE_DIO_ENVIO_TIPO_TARA_T1 = 0x0096;  // 150 decimal
        public const int RPTA_CMD_SCALE_DIO_ENVIO_TIPO_TARA_T1_OK = 0x0097;  // 151 decimal
        public const int RPTA_CMD_SCALE_DIO_ENVIO_TIPO_TARA_T1_ERR = 0x0098;  // 152 decimal

        public const int CMD_SCALE_DIO_ENVIO_TIPO_TARA_T2 = 0x009B;  // 155 decimal
        public const int RPTA_CMD_SCALE_DIO_ENVIO_TIPO_TARA_T2_OK = 0x009C;  // 156 decimal
        public const int RPTA_CMD_SCALE_DIO_ENVIO_TIPO_TARA_T2_ERR = 0x009D;  // 157 decimal

        public const int CMD_SCALE_DIO_ENVIO_TIPO_TARA_T3 = 0x00A0;  // 160 decimal
        public const int RPTA_CMD_SCALE_DIO_ENVIO_TIPO_TARA_T3_OK = 0x00A1;  // 161 decimal
        public const int RPTA_CMD_SCALE_DIO_ENVIO_TIPO_TARA_T3_ERR = 0x00A2;  // 162 decimal

        public const int CMD_SCALE_DIO_ENVIO_TIPO_TARA_T4 = 0x00A5;  // 165 decimal
        public const int RPTA_CMD_SCALE_DIO_ENVIO_TIPO_TARA_T4_OK = 0x00A6;  // 166 decimal
        public const int RPTA_CMD_SCALE_DIO_ENVIO_TIPO_TARA_T4_ERR = 0x00A7;  // 167 decimal

        public const int CMD_SCALE_DIO_ENVIO_TIPO_TARA_T5 = 0x00AA;  // 170 decimal
        public const int RPTA_CMD_SCALE_DIO_ENVIO_TIPO_TARA_T5_OK = 0x00AB;  // 171 decimal
        public const int RPTA_CMD_SCALE_DIO_ENVIO_TIPO_TARA_T5_ERR = 0x00AC;  // 172 decimal

        public const int CMD_SCALE_DIO_ENVIO_TIPO_TARA_NV = 0x00AF;  // 175 decimal
        public const int RPTA_CMD_SCALE_DIO_ENVIO_TIPO_TARA_NV_OK = 0x00B0;  // 176 decimal
        public const int RPTA_CMD_SCALE_DIO_ENVIO_TIPO_TARA_NV_ERR = 0x00B1;  // 177 decimal

        public const int CMD_SCALE_DIO_ENVIO_TIPO_TARA_NP = 0x00B4;  // 180 decimal
        public const int RPTA_CMD_SCALE_DIO_ENVIO_TIPO_TARA_NP_OK = 0x00B5;  // 181 decimal
        public const int RPTA_CMD_SCALE_DIO_ENVIO_TIPO_TARA_NP_ERR = 0x00B6;  // 182 decimal

        public const int CMD_SCALE_DIO_ENVIO_TIPO_TARA_TPP = 0x00B9;  // 185 decimal
        public const int RPTA_CMD_SCALE_DIO_ENVIO_TIPO_TARA_TPP_OK = 0x00BA;  // 186 decimal
        public const int RPTA_CMD_SCALE_DIO_ENVIO_TIPO_TARA_TPP_ERR = 0x00BB;  // 187 decimal
        public const int DATA_SCALE_DIO_ENVIO_TIPO_TARA_TPP = 0x00BC;  // 188 decimal - DONE - Sin DATA - Data dentro del elemento

        public const int CMD_SCALE_DIO_ENVIO_TIPO_TARA_TPA = 0x00BE; // 190 decimal
        public const int RPTA_CMD_SCALE_DIO_ENVIO_TIPO_TARA_TPA_OK = 0x00BF; // 191 decimal
        public const int RPTA_CMD_SCALE_DIO_ENVIO_TIPO_TARA_TPA_ERR = 0x00C0; // 192 decimal
        public const int DATA_SCALE_DIO_ENVIO_TIPO_TARA_TPA = 0x00C1; // 193 decimal - DONE - Sin DATA - Data dentro del elemento

        public const int CMD_SCALE_DIO_ESTABLECE_MONEDA = 0x00C8; // 200 decimal     
        public const int RPTA_CMD_SCALE_DIO_ESTABLECE_MONEDA_OK = 0x00C9; // 201 decimal
        public const int RPTA_CMD_SCALE_DIO_ESTABLECE_MONEDA_ERR = 0x00CA; // 202 decimal 
        /// <summary>
        /// The currency DATA values 203 to 206 continue straight after the ERR reply 202, in the
        /// order euro, dollar, yen, pound, which differs from the order of the UNIDAD_MONETARIA_*
        /// symbols.
        /// </summary>
        public const int DATA_SCALE_DIO_ESTABLECE_MONEDA_EURO = 0x00CB; // 203 decimal - DONE - DATA
        public const int DATA_SCALE_DIO_ESTABLECE_MONEDA_DOLAR = 0x00CC; // 204 decimal - DONE - DATA
        public const int DATA_SCALE_DIO_ESTABLECE_MONEDA_YEN = 0x00CD; // 205 decimal - DONE - DATA
        public const int DATA_SCALE_DIO_ESTABLECE_MONEDA_LIBRA = 0x00CE;// 206 decimal - DONE - DATA

        public const int CMD_SCALE_DIO_ESTABLECE_UNIDAD_PESO = 0x00D2; // 210 decimal        
        public const int RPTA_CMD_SCALE_DIO_ESTABLECE_UNIDAD_PESO_OK = 0x00D3; // 211 decimal
        public const int RPTA_CMD_SCALE_DIO_ESTABLECE_UNIDAD_PESO_ERR = 0x00D4; // 212 decimal
        /// <summary>
        /// The unit OK reply 0x00D3 and this pound value 0x00D6 share numbers with the byte replies
        /// RPTA_LECTURA_PASO_POR_CERO_PESO_MINIMO and RPTA_PETICION_DIVISIONES_ESCALONES, so only
        /// the message group tells them apart.
        /// </summary>
        public const int DATA_SCALE_DIO_ESTABLECE_UNIDAD_PESO_kg = 0x00D5; // 213 decimal - DONE - DATA	
        public const int DATA_SCALE_DIO_ESTABLECE_UNIDAD_PESO_LIBRA = 0x00D6; // 214 decimal - DONE - DATA

        /// <summary>
        /// From here command numbers run consecutively (215 to 217, then 220 to 223), so the
        /// N+1/N+2 reply layout above cannot apply to them.
        /// </summary>
        public const int CMD_SCALE_DIO_ESTABLECE_SIMBOLO_MONEDA = 0x00D7; // 215 decimal	    

        public const int CMD_SCALE_DIO_ESTABLECE_NUMERO_DECIMALES_PRECIO = 0x00D8; // 216 decimal 
        public const int CMD_SCALE_DIO_ESTABLECE_NUMERO_DECIMALES_IMPORTE = 0x00D9; // 217 decimal

        /// <summary>
        /// The four getters follow the order tara, peso, precio, importe at 220 to 223, while the
        /// setters just above cover only precio and importe.
        /// </summary>
        public const int CMD_SCALE_DIO_OBTENER_NUMERO_DECIMALES_TARA = 0x00DC; // 220 decimal
        public const int CMD_SCALE_DIO_OBTENER_NUMERO_DECIMALES_PESO = 0x00DD; // 221 decimal
        public const int CMD_SCALE_DIO_OBTENER_NUMERO_DECIMALES_PRECIO = 0x00DE; // 222 decimal
        public const int CMD_SCALE_DIO_OBTENER_NUMERO_DECIMALES_IMPORTE = 0x00DF; // 223 decimal

        // Comandos relacionados con mensajes bloqueantes 

        public const int CMD_SCALE_DIO_MENSAJE_DISPLAY_BLOQUEANTE = 0x00E0; // 224 decimal
        public const int CMD_SCALE_DIO_MODO_BLOQUEANTE = 0x00E1; // 225 decimal
        public const int DATA_SCALE_DIO_MODO_BLOQUEANTE_BLOQUEO = 0x0001; // 1 decimal
        public const int DATA_SCALE_DIO_MODO_BLOQUEANTE_DESBLOQUEO = 0x0000; // 0 decimal
        /// <summary>
        /// Values 1 to 7 select which parameter of the blocking message is set; for the display
        /// choice, DISPLAY and DISPLAY_VENDEDOR are both 0, COMPRADOR is 1 and AMBOS 2.
        /// </summary>
        public const int CMD_SCALE_DIO_PARAMETROS_MENSAJE_BLOQUEANTE = 0x00E2; // 226
        public const int DATA_SCALE_DIO_PARAMETROS_MENSAJE_BLOQUEANTE_DISPLAY = 0x0000; // 0 decimal
        public const int DATA_SCALE_DIO_PARAMETROS_MENSAJE_BLOQUEANTE_DISPLAY_VENDEDOR = 0x0000; // 0 decimal
        public const int DATA_SCALE_DIO_PARAMETROS_MENSAJE_BLOQUEANTE_DISPLAY_COMPRADOR = 0x0001; // 1 decimal
        public const int DATA_SCALE_DIO_PARAMETROS_MENSAJE_BLOQUEANTE_DISPLAY_AMBOS = 0x0002; // 2 decimal 
        public const int DATA_SCALE_DIO_PARAMETROS_MENSAJE_BLOQUEANTE_POSX = 0x0001; // 1 decimal
        public const int DATA_SCALE_DIO_PARAMETROS_MENSAJE_BLOQUEANTE_POSY = 0x0002; // 2 decimal 
        public const int DATA_SCALE_DIO_PARAMETROS_MENSAJE_BLOQUEANTE_TIPOLETRA = 0x0003; // 3 decimal  
        public const int DATA_SCALE_DIO_PARAMETROS_MENSAJE_BLOQUEANTE_MAGNIFICACION = 0x0004; // 4 decimal
        public const int DATA_SCALE_DIO_PARAMETROS_MENSAJE_BLOQUEANTE_EFECTO = 0x0005; // 5 decimal   
        /// <summary>
        /// The effect values 0 to 2 overlap the selector values 0 to 2, so the number alone does
        /// not say which of the two it is.
        /// </summary>
        public const int DATA_SCALE_DIO_PARAMETROS_MENSAJE_BLOQUEANTE_EFECTO_NORMAL = 0; // 0  
        public const int DATA_SCALE_DIO_PARAMETROS_MENSAJE_BLOQUEANTE_EFECTO_INVERTIDO = 1; // 1      
        public const int DATA_SCALE_DIO_PARAMETROS_MENSAJE_BLOQUEANTE_EFECTO_FLASH = 2; // 2 
        public const int DATA_SCALE_DIO_PARAMETROS_MENSAJE_BLOQUEANTE_ROTACION = 0x0006; // 6 decimal    
        public const int DATA_SCALE_DIO_PARAMETROS_MENSAJE_BLOQUEANTE_TAMANYO_EN_VENTANA = 0x0007; // 7 decimal 
        public const int CMD_SCALE_DIO_MENSAJE_BLOQUEANTE_VENTANA_PC_VISIBLE = 0x00E3; // 227 decimal
        public const int DATA_SCALE_DIO_MENSAJE_BLOQUEANTE_VENTANA_PC_VISIBLE_NO = 0; // 0 decimal
        public const int DATA_SCALE_DIO_MENSAJE_BLOQUEANTE_VENTANA_PC_VISIBLE_SI = 1; // 1 decimal
        public const int CMD_SCALE_DIO_MENSAJE_BLOQUEANTE_VENTANA_PC_MENSAJE = 0x00E4; // 228 decimal
        public const int CMD_SCALE_DIO_MENSAJE_BLOQUEANTE_BORRAR_DISPLAY_AZUL = 0x00E5; // 229 decimal
        /// <summary>
        /// 0x00FA is also CLAVE_MENSAJE_ASINCRONO_DISPLAY; the same number serves in both groups.
        /// </summary>
        public const int CMD_SCALE_DIO_MENSAJE_BLOQUEANTE_BMP_DISPLAY_AZUL = 0x00FA; // 250 decimal

        public const int CMD_SCALE_DIO_MEMORIZADO_INFERIOR_PESO_MINIMO = 0x00E6; // 230 decimal
        public const int DATA_SCALE_DIO_MEMORIZADO_INFERIOR_PESO_MINIMO_ACTIVAR = 1; // 1 decimal
        public const int DATA_SCALE_DIO_MEMORIZADO_INFERIOR_PESO_MINIMO_DESACTIVAR = 0; // 0 decimal
        public const string DATA_SCALE_DIO_MEMORIZADO_INFERIOR_PESO_MINIMO_PASSWORD = "0790"; // Sólo si activo el memorizado inferior peso mínimo

        public const int CMD_SCALE_DIO_VENTA_UNITARIOS_MODO = 0x00EB; // 235 decimal
        public const int DATA_SCALE_DIO_VENTA_UNITARIOS_MODO_UNITARIO = 0x0000; // 0 decimal
        public const int DATA_SCALE_DIO_VENTA_UNITARIOS_MODO_PESO = 0x0001; // 1 decimal

        public const int CMD_SCALE_DIO_VENTA_UNITARIOS_NUM_UNIDADES = 0x00F0; // 240 decimal

        /// <summary>
        /// This command defines only an OK reply at N+1 (246).
        /// </summary>
        public const int CMD_SCALE_DIO_PUBLICIDAD = 0x00F5; // 245 decimal
        public const int RPTA_CMD_SCALE_DIO_PUBLICIDAD_OK = 0x00F6; // 246 decimal

        /// <summary>
        /// 0x00FF (255) is the largest command number that fits in one byte; its replies are 1 for
        /// yes and 0 for no rather than the N+1 layout.
        /// </summary>
        public const int CMD_SCALE_DIO_OBTENER_TARAPREPROGAMADA = 0x00FF; // 255 decimal
        public const int RPTA_CMD_SCALE_DIO_TARAPREPROGAMADA_SI = 0x0001; // 1 decimal
        public const int RPTA_CMD_SCALE_DIO_TARAPREPROGAMADA_NO = 0x0000; // 0 decimal

        /// <summary>
        /// From 0x0104 (260) on, command numbers exceed a byte: 260 splits into high byte 0x01 and
        /// low byte 0x04, so these could not be stored as byte.
        /// </summary>
        public const int CMD_SCALE_DIO_EVENTO_PERMISO_MEMORIZAR = 0x0104; // 260 decimal
        public const int DATA_SCALE_DIO_DESACTIVA_EVENTO_PERMISO_MEMORIZAR = 0; // 0 decimal
        public const int DATA_SCALE_DIO_ACTIVA_EVENTO_PERMISO_MEMORIZAR = 1; // 1 decimal

        public const int CMD_SCALE_DIO_REDONDEAR_IMPORTE = 0x0109; // 265 decimal

        public const int CMD_SCALE_DIO_OBTENER_UNIDAD_PESAJE = 0x010E; // 270 decimal

        // --------------------------

        public const bool PETICION_PESO_MINIMO_DESACTIVAR = false;
        public const bool PETICION_PESO_MINIMO_ACTIVAR = true;

        // --------------------------

        public const int TIEMPO_TOTAL_ENVIO_MENSAJES = 2500; // En milisegundos
        public const int ESPERA_TRAS_MEMORIZADO = 100; // En milisegundos
        public const int ESPERA_REINTENTOS_ESTABLECIMIENTO_MODO_NORMAL = 1000; // En milisegundos
        public const int ESPERA_PESADA_TRAS_ACTIVAR_DESACTIVAR_PESO_MINIMO = 1000; // En milisegundos
        /// <summary>
        /// A count of retries, not a time, unlike the millisecond values beside it.
        /// </summary>
        public const int MAX_REINTENTOS_MENSAJES = 2;

        public const int MAX_PANTALLAS_PUBLICIDAD = 34;

        /// <summary>
        /// The default units are bound to the kg and euro constants; being const, they cannot be
        /// changed at run time, and switching them means editing here and rebuilding callers.
        /// </summary>
        public const string UNIDAD_PESAJE = UNIDAD_PESAJE_KG;
        public const string UNIDAD_MONETARIA = UNIDAD_MONETARIA_EURO;
        public const string UNIDAD_INDICADORA_TARA = "T";

        public const short MENSAJEINESPERADOEVENTARGS_INICIO = 0; // Inicio del programa y se llega a un modo de trabajo normal
        public const short MENSAJEINESPERADOEVENTARGS_FUNCIONAMIENTO_NORMAL = 1; // Funcionamiento durante la ejecución del programa
        
        public const short MAX_SCREEN_PIXEL_HEIGHT = 768;
        public const short MIN_TAMAÑO_DIGITO_METROLOGICO = 40;

        /// <summary>
        /// 1000 is 10³, three decimal places, matching the default of 3 in PESO_NUMERO_DECIMALES_*:
        /// 1250 and 1.250 differ by exactly this factor. The money factor is also 1000, while
        /// MONEDA_NUMERO_DECIMALES_* default to 2.
        /// </summary>
        public const decimal FACTOR_CONVERSION_PESOS = 1000.0M; // Factor para conversión entre las unidades de la indicadora y las unidades de peso
        public const decimal FACTOR_CONVERSION_MONEDAS = 1000.0M; // Factor para conversión entre las unidades de importe de la indicadora y sus unidades de moneda

        /// <summary>
        /// Unlike everything above, these are plain static fields, not const or readonly: the
        /// defaults hold until a setter runs, and any change is seen by all code reading the field
        /// afterwards.
        /// </summary>
        public static byte PESO_NUMERO_DECIMALES_TARA = 3; // La herencia adopta estos valores por defecto
        public static byte PESO_NUMERO_DECIMALES_PESO = 3;
        /// <summary>
        /// With the default separators ',' for decimals and '.' for thousands, a weight of 1234.5
        /// shown with three decimals reads 1.234,500.
        /// </summary>
        public static string PESO_SEPARADOR_DECIMALES_TARA = ",";
        public static string PESO_SEPARADOR_DECIMALES_PESO = ",";
        public static string PESO_SEPARADOR_MILES_TARA = ".";
        public static string PESO_SEPARADOR_MILES_PESO = ".";
        /// <summary>
        /// Price defaults use two decimals with the same ',' and '.' separators, so 1234.5 reads
        /// 1.234,50.
        /// </summary>
        public static byte MONEDA_NUMERO_DECIMALES_PRECIO = 2;
        public static byte MONEDA_NUMERO_DECIMALES_PRECIOUNITARIO = 2;
        public static string MONEDA_SEPARADOR_DECIMALES_PRECIO = ",";
        public static string MONEDA_SEPARADOR_DECIMALES_PRECIOUNITARIO = ",";
        public static string MONEDA_SEPARADOR_MILES_PRECIO = ".";
        public static string MONEDA_SEPARADOR_MILES_PRECIOUNITARIO = ".";

        /// <summary>
        /// Stores the byte as given with no range check, so 0 or any value up to 255 is accepted;
        /// the new count applies to reads made after the call.
        /// </summary>
        public static void SetPesoNumeroDecimalesTara(byte weightDecimalPositions)
        {
            PESO_NUMERO_DECIMALES_TARA = weightDecimalPositions; // Presentación Peso tara
        }

        public static void SetPesoNumeroDecimalesPeso(byte weightDecimalPositions)
        {
            PESO_NUMERO_DECIMALES_PESO = weightDecimalPositions; // Presentación del peso
        }

        /// <summary>
        /// Assigns the string without checking, so null, an empty string or a multi-character
        /// separator is stored as is; the other string setters below behave the same way.
        /// </summary>
        public static void setPesoSeparadorDecimalesTara(string pesoSeparadorDecimales)
        {
            PESO_SEPARADOR_DECIMALES_TARA = pesoSeparadorDecimales; // Separador de decimales	tara			
        }

        public static void setPesoSeparadorDecimalesPeso(string pesoSeparadorDecimales)
        {
            PESO_SEPARADOR_DECIMALES_PESO = pesoSeparadorDecimales; // Separador de decimales	peso			
        }

        public static void setPesoSeparadorMilesTara(string pesoSeparadorMiles)
        {
            PESO_SEPARADOR_MILES_TARA = pesoSeparadorMiles; // Separador de miles	tara		
        }

        public static void setPesoSeparadorMilesPeso(string pesoSeparadorMiles)
        {
            PESO_SEPARADOR_MILES_PESO = pesoSeparadorMiles; // Separador de miles	peso		
        }

        /// <summary>
        /// Same unchecked byte assignment as the weight decimal setters; the price and unit-price
        /// counts are kept apart and must each be set.
        /// </summary>
        public static void setMonedaNumeroDecimalesPrecio(byte monedaNumeroDecimales)
        { // Los números de decimales	
            MONEDA_NUMERO_DECIMALES_PRECIO = monedaNumeroDecimales;
        }
        
        public static void setMonedaNumeroDecimalesPrecioUnitario(byte monedaNumeroDecimales)
        { // Los números de decimales	
            MONEDA_NUMERO_DECIMALES_PRECIOUNITARIO = monedaNumeroDecimales;
        }

        public static void setMonedaSeparadorDecimalesPrecio(string monedaSeparadorDecimales)
        { // Separador decimales precio
            MONEDA_SEPARADOR_DECIMALES_PRECIO = monedaSeparadorDecimales;
        }

        public static void setMonedaSeparadorDecimalesPrecioUnitario(string monedaSeparadorDecimales)
        { // Separador decimales precio
            MONEDA_SEPARADOR_DECIMALES_PRECIOUNITARIO = monedaSeparadorDecimales;
        }

        public static void setMonedaSeparadorMilesPrecio(string monedaSeparadorMiles)
        { // Separador de miles precio
            MONEDA_SEPARADOR_MILES_PRECIO = monedaSeparadorMiles;
        }

        public static void setMonedaSeparadorMilesPrecioUnitario(string monedaSeparadorMiles)
        { // Separador de miles precio
            MONEDA_SEPARADOR_MILES_PRECIOUNITARIO = monedaSeparadorMiles;
        }
    } // Class ScaleConst
} // Namespace Microsoft.PointOfService.DeviceSimulators
