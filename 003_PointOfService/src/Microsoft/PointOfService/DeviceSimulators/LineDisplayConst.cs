/*
 * Holds named values for a simulated line display: screen and font size tables, defaults,
 * UnifiedPOS-style escape sequences, model and display-type bytes, text effect codes, message
 * numbers and single-byte command letters grouped by display family. Nothing here runs; other code
 * reads these members through the class name. Each const is copied into its callers at compile
 * time, so changing one means rebuilding them, while the static arrays and the string are read at
 * run time. Several command groups reuse the same letters, so a letter alone does not tell which
 * constant it came from.
 */
using System;

namespace Microsoft.PointOfService.DeviceSimulators
{
   /// <summary>
   /// Has only constants and static fields and no instance members, so an instance of it carries
   /// nothing.
   /// </summary>
   public class LineDisplayConst
   {

      

      #region Valores por defecto en el fichero xml

      /// <summary>
      /// Read as a zero-based index into the font tables below, 7 picks the last entry of
      /// RES_SCREENFONTLIST and entry 7 of both pixel arrays, giving width 6 and height 9.
      /// </summary>
      public const Int32 DEFAULT_XML_LINE_DISPLAY_FONT = 7; // 6x9
      public const Int32 DEFAULT_XML_LINE_DISPLAY_TYPE = 2; // Modo VD350: Buffer de texto a posicion de cursor con distintos atributos

      #endregion


      /// <summary>
      /// Eight size strings, of which the first and third are both "4x26". Looking up "4x26" with
      /// Array.IndexOf therefore returns 0, never 2.
      /// </summary>
      public static String[] RES_SCREENMODELIST = 
            { "4x26", "3x17", "4x26", "8x30", "3x30", "9x60", "5x34", "7x40" };

      /// <summary>
      /// This is one string, not an array, and its eight entries are separated by a comma and a
      /// space. The first literal ends with "8x21, ", so the joined text keeps that separator.
      /// Entry n matches entry n of ANCHO_PIXELES_LIST and ALTO_PIXELES_LIST, so "9x14" is width 9
      /// and height 14.
      /// </summary>
      public static String RES_SCREENFONTLIST = "9x14, 14x19, 9x16, 8x8, 8x21, " +
            "4x7, 7x11, 6x9";

      /// <summary>
      /// Static but not readonly, so any code can replace the array reference or change its
      /// elements at run time, and the same holds for the other static fields. Keep both pixel
      /// arrays the same length and order as the font list.
      /// </summary>
      public static Int32[] ANCHO_PIXELES_LIST = { 9, 14, 9, 8, 8, 4, 7, 6 };

      public static Int32[] ALTO_PIXELES_LIST = { 14, 19, 16, 8, 21, 7, 11, 9 };


      public const Int32 MAXIMOS_BITMAPS_ALMACENABLES = 100;
      public const Int32 NUMERO_DESCRIPTORES = 8;

      //---------------- PUBLICAS PARA DEVICE CONTROL --------------------
      // Valores por defecto
      public const Int32 DISPLAY_MODE_IMMEDIATE = 0;
      /// <summary>
      /// The modes run from 0 to 4 with no gaps. They are consecutive numbers, not bit flags:
      /// OR-ing TELETYPE (1) with MARQUEE_INIT (2) gives 3, which is MARQUEE_ON.
      /// </summary>
      public const Int32 DISPLAY_MODE_TELETYPE = 1;
      public const Int32 DISPLAY_MODE_MARQUEE_INIT = 2;
      public const Int32 DISPLAY_MODE_MARQUEE_ON = 3;
      public const Int32 DISPLAY_MODE_MARQUEE_OFF = 4;

      /// <summary>
      /// U+001B is the ESC control character. Each sequence below is ESC followed by a '|' code,
      /// built by const concatenation so the whole string is fixed at compile time.
      /// </summary>
      public const String CARACTER_ESCAPE = "\u001B";
      public const String SECUENCIA_ESCAPE_VIDEO_INVERSO = CARACTER_ESCAPE + "|rvC"; //Video inverso
      public const String SECUENCIA_ESCAPE_PARPADEO = CARACTER_ESCAPE + "|kC";  //Parpadeo
      public const String SECUENCIA_ESCAPE_NORMAL = CARACTER_ESCAPE + "|N";//Caracteres normales
      public const Int32 SCREEN_MODE_DEFAULT_VALUE = 4;

      public const byte DISP_SD_OFF = 0x00;
      public const byte DISP_SD_ON = 0x01;
      public const byte DISP_SD_BLINK = 0x02;

      public const Byte MODELO_BALANZA_L = 0x5B;
      public const Byte MODELO_BALANZA_K = 0x5D;
      public const Byte MODELO_VD_350 = 0x7B;
      public const Byte MODELO_BALPC = 0x7D;
      public const Byte TIPO_DISPLAY_VENDEDOR = 0x00;
      public const Byte TIPO_DISPLAY_COMPRADOR = 0x01;
      public const Byte TIPO_DISPLAY_AMBOS = 0x02;


      public const Byte EFECTOS_NORMAL = 0x00; //Texto normal
      public const Byte EFECTOS_INVERTIDO = 0x01; //Texto inverso
      public const Byte EFECTOS_FLASH = 0x02; //Texto parpadeante
      /// <summary>
      /// The high bit 0x80 is set in the scroll, continuous scroll, puzzle and stack-only codes and
      /// clear in the normal, inverted and flash ones. For example, 0x81 is 0x80 plus 1, so (value
      /// &amp; 0x80) != 0 splits the two groups.
      /// </summary>
      public const Byte EFECTOS_SCROLL = 0x80; //Texto en scroll
      public const Byte EFECTOS_SCROLL_CONTINUO = 0x81; //Texto en scroll continuo
      public const Byte EFECTOS_PUZZLE = 0x82; //Texto en puzzle
      public const Byte EFECTOS_NO_VISUALIZAR_Y_AÑADIR_PILA = 0x83; //Se añade al stack pero no se muestra

      /// <summary>
      /// 1252 is the Windows-1252 code page number, and it fits in Int16 because it is below 32767.
      /// </summary>
      public const Int16 CODEPAGE_LATINO = 1252;

      public const Int32 BRIGHTNESS = 60;

      //Valores comandos que se mandan a posList
      public const Int32 MSG_LD_DIO_DRAW_LINE = 1;
      /// <summary>
      /// The message numbers run from 1 to 9 and then from 16 to 26. No constant here uses 10 to
      /// 15.
      /// </summary>
      public const Int32 MSG_LD_DIO_DRAW_RECTANGLE = 2;
      public const Int32 MSG_LD_DIO_DISPLAY_TEST = 3;
      public const Int32 MSG_LD_DIO_LIGHT_ON_DOT = 4;
      public const Int32 MSG_LD_DIO_LIGHT_OFF_DOT = 5;
      public const Int32 MSG_LD_DIO_PAINT_LOGO = 6;
      public const Int32 MSG_LD_DIO_SLIDING_SLASHES = 7;
      public const Int32 MSG_LD_DIO_CONFIGURACION_LEDS = 8;
      public const Int32 MSG_LD_DIO_RECEPCION_LEDS = 9;
      public const Int32 MSG_LD_DIO_VISUALIZACION_STRING_TEXTO = 16;
      public const Int32 MSG_LD_DIO_VD350_ESTABLECER_DATOS_VENTANA_TEXTO = 17;
      public const Int32 MSG_LD_DIO_VD350_MANDAR_DATO_VENTANA_TEXTO = 18;
      public const Int32 MSG_LD_DIO_VD350_BORRAR_VENTANA_TEXTO = 19;
      public const Int32 MSG_LD_DIO_VD350_MOSTRAR_VALOR_INVALIDO_VENTANA_TEXTO = 20;
      public const Int32 MSG_LD_DIO_BALPC_INTERRUPCION_EFECTO_ESPECIAL = 21;
      public const Int32 MSG_LD_DIO_BALPC_CONFIGURACION_EFECTO_SCROLL = 22;
      public const Int32 MSG_LD_DIO_BALPC_CONFIGURACION_EFECTO_PUZZLE = 23;
      public const Int32 MSG_LD_DIO_BALPC_CONTROL_STACK_PANTALLAS_SALVADAS = 24;
      public const Int32 MSG_LD_DIO_BALPC_RECUPERAR_PANTALLA_CON_EFECTO_ESPECIAL = 25;
      public const Int32 MSG_LD_DIO_BALPC_ESTABLECER_CODEPAGE = 26;



      //Comandos String texto datasheet Display Indicador Peso 000000H - Display Indicador Peso 0000006H 
      public const Byte CMD_ESTABLECER_MODELO = (Byte)'X';
      /// <summary>
      /// Each command is one byte taken from a char cast, so case matters: 'F' is 70 and 'f' is
      /// 102, and only the upper-case one is defined in this group.
      /// </summary>
      public const Byte CMD_BORRAR_DISPLAY = (Byte)'F';
      public const Byte CMD_BORRAR_DISPLAY_Y_ATRIBUTOS = (Byte)'G';
      public const Byte CMD_SALVAR_PANTALLA = (Byte)'x';
      public const Byte CMD_RECUPERAR_PANTALLA = (Byte)'q';
      public const Byte CMD_SALVAR_PANTALLA_POSICION = (Byte)'K';
      public const Byte CMD_RECUPERAR_PANTALLA_POSICION_EFECTO = (Byte)'L';
      public const Byte CMD_CONFIGURAR_GUIONES_DESLIZANTES = (Byte)'v';
      public const Byte CMD_GUIONES_DESLIZANTES = (Byte)'i'; //Para 4x26 -> 'i' balanza normal, 'IDemo' modo tienda
      public const Byte CMD_ENCENDER_DOT = (Byte)'P';
      public const Byte CMD_BORRAR_DOT = (Byte)'Q';
      /// <summary>
      /// CMD_DIBUJAR_LINEA and CMD_ESTABLECER_CODEPAGE are both 'I'. The pairs
      /// CMD_RECUPERAR_PANTALLA_POSICION_EFECTO and CMD_DIBUJAR_LOGO share 'L', and
      /// CMD_PONER_CURSOR_DERECHA and CMD_BORRAR_VENTANAS share 'C'. A C# switch cannot use both
      /// members of a pair as case labels, because duplicate case values do not compile.
      /// </summary>
      public const Byte CMD_DIBUJAR_LINEA = (Byte)'I';
      public const Byte CMD_DIBUJAR_RECTANGULO = (Byte)'J';
      public const Byte CMD_DIBUJAR_LOGO = (Byte)'L';
      public const Byte CMD_DIBUJAR_LOGO_DIRECTO = (Byte)'M';
      public const Byte CMD_ESTABLECER_CODEPAGE = (Byte)'I';
      public const Byte CMD_VISUALIZAR_STRING_TEXTO = (Byte)'n';
      public const Byte CMD_CONTROL_RELOJ = (Byte)'t';
      public const Byte CMD_INVERTIR_LCD = (Byte)'N';
      public const Byte CMD_CONTRASTE_BACKLIGHT = (Byte)'p';
      public const Byte CMD_CONTRASTER_MODO2 = (Byte)'r';
      public const Byte CMD_CONTRASTE_PLACA_ANTIGUA = (Byte)'k';
      public const Byte CMD_MODO_RETROILUMINACION = (Byte)'U';
      public const Byte CMD_ENCENDER_RETROILUMINACION = (Byte)'V';
      public const Byte CMD_APAGAR_RETROILUMINACION = (Byte)'W';
      public const Byte CMD_CONFIGURAR_LEDS = (Byte)'o';
      public const Byte CMD_RECIBIR_LEDS = (Byte)'l';
      public const Byte CMD_POSICIONAR_CURSOR = (Byte)'E';
      public const Byte CMD_PONER_CURSOR_ON = (Byte)'a';
      public const Byte CMD_PONER_CURSOR_OFF = (Byte)'b';
      public const Byte CMD_PONER_CURSOR_DERECHA = (Byte)'C';
      public const Byte CMD_PONER_CURSOR_IZQUIERDA = (Byte)'D';
      public const Byte CMD_PEDIR_VERSION_VISUALIZACION = (Byte)'m';
      public const Byte CMD_PEDIR_VERSION_HARDWARE = (Byte)'S';
      public const Byte CMD_PEDIR_VERSION_FICHERO_FONTS_Y_LOGOS = (Byte)'R';
      public const Byte CMD_TEST_DISPLAY = (Byte)'j';
      public const Byte CMD_ESTABLECER_TIEMPOS_PARPADEO = (Byte)'y';
      public const Byte CMD_ESTABLECER_MODO_TEXTO = (Byte)'w';
      public const Byte CMD_RESETEAR_PLACA = (Byte)'@';
      public const Byte CMD_BORRAR_VENTANAS = (Byte)'C';

      //Comandos BalK datasheet pagina 24. (SD-D-IFV-LCD-4x26.pdf).
      //Comando valido para balk. Para balk tv hay que hacer lo mismo qeu balk monochrome.
      public const Byte CMDBALK_POSICIONAR_CURSOR_SEGUN_NUMERO_DE_CARACTER = (Byte)'A';//Posiciona el curspr según número de caracter (0-21) izquierda-derecha	
      /// <summary>
      /// 'A' and 'B' here equal the first two VD350 letters and the first two BalPC letters, so
      /// these three groups overlap from their first member.
      /// </summary>
      public const Byte CMDBALK_POSICIONAR_CURSOR_SEGUN_PARAMETROS_TEXTO_PREGRABADO = (Byte)'B';

      //Comandos String texto datasheet Display VD-350 000020H - Display VD-350 000072H 
      public const Byte CMDVD350_VISUALIZAR_TEXTO_PREGRABADO = (Byte)'A';
      /// <summary>
      /// The VD350 letters run from 'A' to 'G' without gaps, then skip 'H' and end at 'I'.
      /// </summary>
      public const Byte CMDVD350_ESTABLECER_DATOS_VENTANA_TEXTO = (Byte)'B';
      public const Byte CMDVD350_MANDAR_DATO_A_VENTANA_TEXTO = (Byte)'C';
      public const Byte CMDVD350_BORRAR_VENTANA_TEXTO = (Byte)'D';
      public const Byte CMDVD350_MOSTRAR_VALOR_INVALIDO_VENTANA_TEXTO = (Byte)'E';
      public const Byte CMDVD350_REDIBUJADO_VENTANAS = (Byte)'F';
      public const Byte CMDVD350_VISUALIZAR_CADENA_TEXT_DESDE_ULTIMAS_COORDENADAS = (Byte)'G'; //String texto datasheet Display BalK String texto datasheet Display BalK 000070H - Display VD-350 000072H 
      public const Byte CMDVD350_BORRAR_DEFINICION_VENTANAS = (Byte)'I';

      //Comandos String texto datasheet Display BalPC 00000bH - Display BalPC 00000d
      public const Byte CMDBALPC_VISUALIZAR_BITMAP = (Byte)'A';
      /// <summary>
      /// The BalPC letters run from 'A' through 'J' with no gaps, ten commands in all. Its 'I' has
      /// the same value as CMD_ESTABLECER_CODEPAGE and CMDVD350_BORRAR_DEFINICION_VENTANAS.
      /// </summary>
      public const Byte CMDBALPC_BORRAR_AREA_GRAFICA = (Byte)'B';
      public const Byte CMDBALPC_CONTROL_STACK_PANTALLAS_SALVADAS = (Byte)'C';
      public const Byte CMDBALPC_INTERRUPCION_EFECTO_ESPECIAL = (Byte)'D';
      public const Byte CMDBALPC_CONFIGURACION_EFECTO_SCROLL = (Byte)'E';
      public const Byte CMDBALPC_CONFIGURACION_EFECTO_PUZZLE = (Byte)'F';
      public const Byte CMDBALPC_MODO_SUPERVISION_COMUNICACION_I2C = (Byte)'G';
      public const Byte CMDBALPC_MODO_ANIMACION_ARRANQUE = (Byte)'H';
      public const Byte CMDBALPC_ESTABLECER_CODEPAGE = (Byte)'I';
      public const Byte CMDBALPC_RECUPERAR_PANTALLA_CON_EFECTO_ESPECIAL = (Byte)'J';

      //Display type
      public const byte DISPLAY_TYPE_BALANZA_L = 0x00;/* balanza L */
      /// <summary>
      /// The display types run from 0 to 3 in order, and none of them equals any MODELO_ byte
      /// above, so the two sets cannot be used in place of each other.
      /// </summary>
      public const byte DISPLAY_TYPE_BALANZA_K = 0x01;/* balanza K */
      public const byte DISPLAY_TYPE_VD350 = 0x02;/*  VD 350 */
      public const byte DISPLAY_TYPE_BALANZA_PC = 0x03;/* balanza PC */
   }
}
