/*
 * Static helpers for a scale simulator. They build byte arrays from text and numbers, parse binary
 * strings and little-endian byte groups, format and step-round decimals with caller-chosen
 * separators, and read and write parameter lists in XML files. Others check a native USB driver's
 * version against the application file version. No static fields exist, so calls share no state.
 * Several helpers build on one another: Concat backs the terminated-string builders, GetBitDeByte
 * backs ConvertirByteACadenaDeBits, and GetVersionInfo feeds GetVersionSW and so
 * ComprobarVersionUSB.
 */
using System;
using System.Runtime.InteropServices;
using System.Collections;
using System.IO;
using System.Xml;

using System.Security.Cryptography;

using Microsoft.PointOfService;
using Microsoft.PointOfService.BaseServiceObjects;

namespace Microsoft.PointOfService.DeviceSimulators
{
    public class Utilidades
    {
        /// <summary>
        /// Native entry point: the driver writes a length into LongitudVersion[0] and version bytes
        /// into Version. ComprobarVersionUSB treats a zero length as failure.
        /// </summary>
        [DllImport("DriverDalbebexUSBXP.dll", EntryPoint = "GetVersionDriver")]
        public static extern short GetVersionDriver([Out()] short[] LongitudVersion, [Out()] byte[] Version);

        

        /// <summary>
        /// Encodes with the system default code page and appends a single 0x0d (carriage return)
        /// byte.
        /// </summary>
        public static byte[] CadenaToByteArrayConFinLinea(string cadena)
        {
            byte[] miFin = { 0x0d };

            return Concat(CadenaToByteArraySinFinLinea(cadena), miFin);
        }

        /// <summary>
        /// Encodes as ASCII, where non-ASCII characters become '?' bytes, then appends one zero
        /// terminator byte; the second argument does not affect the encoding.
        /// </summary>
        public static byte[] CadenaToByteArrayConFinCero(string cadena, string codificacion)
        {
            System.Text.ASCIIEncoding ascEncoding = new System.Text.ASCIIEncoding();

            byte[] miFin = { 0x00 };

            return Concat(ascEncoding.GetBytes(cadena), miFin);
        }

        /// <summary>
        /// Splits the value into hundreds, tens and units and adds 0x30 to each, giving ASCII
        /// digits. For example, 57 gives unidad 7, decena 5 and centena 0, which is "057". The
        /// result holds three digits only for 0 to 999.
        /// </summary>
        public static byte[] ConvertirEnteroToByteArray(int valor)
        {
            int centena = 0;
            int decena = 0;
            int unidad = 0;

            unidad = valor % 10;
            decena = ((valor - unidad) / 10) % 10;
            centena = (valor - unidad - (decena * 10)) / 100;

            byte[] cadenaByteArray;
            byte[] cadena = { (byte)(0x30 + centena), (byte)(0x30 + decena), (byte)(0x30 + unidad) };

            cadenaByteArray = cadena;

            return cadenaByteArray;
        }

        /// <summary>
        /// Reads the string most-significant bit first, adding 2^(length-1-i) for each '1'. For
        /// example, "101" gives 4+1 = 5. Any character other than '0' or '1' sets the error flag,
        /// and the whole result becomes 0. An empty string also gives 0.
        /// </summary>
        public static long convertirStringBinarioToLong(string cadenaBinaria)
        {
            long entero = 0;
            bool error = false;

            if (cadenaBinaria.Length > 0)
            {
                for (int i = 0; i <= (cadenaBinaria.Length - 1); i++)
                {
                    if (cadenaBinaria.Substring(i, 1).CompareTo("0") != 0)
                    {
                        if (cadenaBinaria.Substring(i, 1).CompareTo("1") == 0)
                        {
                            entero = entero + (long)Math.Pow(2, (cadenaBinaria.Length - 1) - i);
                        }
                        else
                        {
                            error = true;
                        }
                    }
                }
            }
            if (error)
            {
                entero = 0;
            }

            return entero;
        }

        /// <summary>
        /// Default code page bytes, with no terminator.
        /// </summary>
        public static byte[] CadenaToByteArraySinFinLinea(string cadena)
        {
            return System.Text.Encoding.Default.GetBytes(cadena);
        }

        /// <summary>
        /// If one side is null, the other array itself is returned rather than a copy; if both are
        /// null, the result is null.
        /// </summary>
        public static byte[] Concat(byte[] a, byte[] b)
        {
            if (a == null) return b;
            if (b == null) return a;
            byte[] r = new byte[a.Length + b.Length];
            a.CopyTo(r, 0);
            b.CopyTo(r, a.Length);
            return r;
        }

        /// <summary>
        /// When one side is null, the other is returned cast to int[]. When both are present,
        /// Array.CopyTo copies the elements into a new int[], which allows widening primitive
        /// element types.
        /// </summary>
        public static int[] ConcatInt(Array a, Array b)
        {
            if (a == null && b == null) return null;
            if (a == null) return (int[])b;
            if (b == null) return (int[])a;
            int[] r = new int[a.Length + b.Length];
            a.CopyTo(r, 0);
            b.CopyTo(r, a.Length);
            return r;
        }

        /// <summary>
        /// Same conversion as convertirStringBinarioToLong: "110" gives 6, and any non-binary
        /// character gives 0.
        /// </summary>
        public static long ConvertirStringBinarioToLong(string CadenaBinaria)
        {
            long Entero = 0;
            bool error = false;

            if (CadenaBinaria.Length > 0)
            {
                for (int i = 0; i <= (CadenaBinaria.Length - 1); i++)
                {
                    if (CadenaBinaria.Substring(i, 1).CompareTo("0") != 0)
                    {
                        if (CadenaBinaria.Substring(i, 1).CompareTo("1") == 0)
                        {
                            Entero = Entero + (long)Math.Pow(2, (CadenaBinaria.Length - 1) - i);
                        }
                        else
                        {
                            error = true;
                        }
                    }
                }
            }
            if (error)
            {
                Entero = 0;
            }

            return Entero;
        }

        /// <summary>
        /// Appends one character per bit from bit 7 down to bit 0. The i == 7 branch starts the
        /// string from null. For example, 0x05 gives "00000101".
        /// </summary>
        public static string ConvertirByteACadenaDeBits(Byte miByte)
        {
            string uncaracter = null;

            for (int i = 7; i >= 0; i--)
            {
                if (i == 7)
                {
                    if (GetBitDeByte(i, miByte))
                        uncaracter = "1";
                    else
                        uncaracter = "0";
                }
                else
                {
                    if (GetBitDeByte(i, miByte))
                        uncaracter = uncaracter + "1";
                    else
                        uncaracter = uncaracter + "0";
                }
            }
            return uncaracter;
        }

        /// <summary>
        /// Little-endian: byte1 is least significant. For example, (0x10, 0x27, 0, 0) gives 16 +
        /// 39*256 = 10000.
        /// </summary>
        public static long ConvertirCuatroBytesALong(byte byte1, byte byte2, byte byte3, byte byte4)
        {
            long entero = 0;
            entero = entero + byte1 + (256L * byte2) + (65536L * byte3) + (16777216L * byte4);

            return entero;
        }

        /// <summary>
        /// Little-endian pair: (0xE8, 0x03) gives 232 + 3*256 = 1000.
        /// </summary>
        public static int ConvertirDosBytesAInt(byte byte1, byte byte2)
        {
            int entero = 0;
            entero = entero + byte1 + (256 * byte2);

            return entero;
        }

        /// <summary>
        /// Hashes the whole file with MD5 and keeps only digest bytes 0, 4, 8 and 12, giving a
        /// 4-byte value. A missing file yields four zero bytes; other I/O exceptions propagate to
        /// the caller.
        /// </summary>
        public static byte[] GetMD5ReducidoDeFichero(string nombreFichero)
        {
            byte[] result;
            try
            {
                // FileShare.ReadWrite lets the file be hashed while another process holds it open
                // for writing.
                FileStream fs = new FileStream(nombreFichero, FileMode.Open, FileAccess.Read, FileShare.ReadWrite);
                MD5 md5 = new MD5CryptoServiceProvider();
                Byte[] md5Hash = md5.ComputeHash(fs);

                byte[] indice = { 0, 4, 8, 12 };
                byte[] md5Hash2 = { md5Hash[indice[0]], md5Hash[indice[1]], md5Hash[indice[2]], md5Hash[indice[3]] };

                fs.Close();
                result = md5Hash2;

            }
            catch (System.IO.FileNotFoundException)
            {
                result = new byte[4] { 0x00, 0x00, 0x00, 0x00 };
            }

            return result;
        }

        /// <summary>
        /// Shifts the wanted bit up to bit 7, and the byte cast drops the higher bits, then tests
        /// 0x80. For example, posicion 2 in 0x05: 0x05 &lt;&lt; 5 = 0xA0, and 0xA0 &amp; 0x80 =
        /// 0x80, so the result is true.
        /// </summary>
        public static bool GetBitDeByte(int posicion, Byte miByte)
        {
            bool estado = false;
            int desplazamiento = 7 - posicion;
            if (((byte)(miByte << desplazamiento) & ((byte)0x80)) == 0x80)
            {
                estado = true;
            }
            return estado;
        }

        public static void Espera(int milisegundos)
        {
            System.Threading.Thread.Sleep(milisegundos);
        }

        /// <summary>
        /// Emits the low 32 bits big-endian, shifting the mask by 24, 16, 8 and 0. For example,
        /// 0x01020304 gives {1, 2, 3, 4}.
        /// </summary>
        public static byte[] ConvertirLongEnBytes(long valor)
        {
            byte[] result = new byte[4];
            int count = 0;
            for (int i = 24; count < 4; i = i - 8)
            {
                result[count] = (byte)((valor & (0xFF << i)) >> i);
                count++;
            }
            return result;
        }
        
        /// <summary>
        /// Rounds half away from zero first, then applies the "N" format with the given separators;
        /// groups are of three digits. For example, 1234.565 with 2 decimals, "," for decimals and
        /// "." for thousands gives "1.234,57".
        /// </summary>
        public static string FormatoNumero(decimal decValor, int nDecimales, string sepDecimales, string sepMiles)
        {
            System.Globalization.NumberFormatInfo myInfo1 = new System.Globalization.NumberFormatInfo();

            myInfo1.NumberGroupSeparator = sepMiles;
            myInfo1.NumberDecimalSeparator = sepDecimales;

            decValor = Math.Round(decValor, nDecimales, MidpointRounding.AwayFromZero);
	
            return decValor.ToString("N" + nDecimales, myInfo1);
        }

        /// <summary>
        /// After rounding to nDecimales, a redondeo above 1 snaps the scaled integer to a multiple
        /// of redondeo. For example, 12.37 with 2 decimals and a step of 5 gives num 1237 and
        /// numRed 2; since 2 &lt;= 2.5, the value becomes 1235, shown as "12.35".
        /// </summary>
        public static string FormatoNumeroRedondeo(decimal decValor, int nDecimales, string sepDecimales, string sepMiles, int redondeo)
        {
            long numRed = 0;
            long num = 0;
            long numRedondeo = 0;
            decimal val = 0;
            decimal val2 = 0;
            System.Globalization.NumberFormatInfo myInfo1 = new System.Globalization.NumberFormatInfo();

            myInfo1.NumberGroupSeparator = sepMiles;
            myInfo1.NumberDecimalSeparator = sepDecimales;
            myInfo1.NumberDecimalDigits = nDecimales;

            val=Math.Round(decValor, nDecimales, MidpointRounding.AwayFromZero);

            if (redondeo>1){
                num = (long)(val * (decimal)Math.Pow(10, nDecimales));
                numRed = Math.Abs(num) % redondeo;
                // Ties go toward the lower value on both sides. With a step of 10, 1235 becomes
                // 1230, but -1235 becomes -1240, because the negative branch uses a strict <
                // against half the step.
                if (num >= 0)
                {
                    if (numRed <= (decimal)redondeo / 2)
                        numRedondeo = num - numRed;
                    else
                        numRedondeo = num + redondeo - numRed;

                    val2 = (decimal)(Math.Abs(numRedondeo) / Math.Pow(10, nDecimales));
                }
                else
                {
                    if (numRed < (decimal)redondeo / 2)
                        numRedondeo = num + numRed;
                    else
                        numRedondeo = num - redondeo + numRed;

                    val2 = -((decimal)(Math.Abs(numRedondeo) / Math.Pow(10, nDecimales)));
                }
            }
            else{
                val2 = val;
            }
	
            return val2.ToString("N" + nDecimales, myInfo1);

        }

        /// <summary>
        /// Reads the first six characters as hex pairs: red from characters 0-1, green from 2-3 and
        /// blue from 4-5. For example, "FF8000" gives (255, 128, 0). Fewer than six characters
        /// throws IndexOutOfRangeException.
        /// </summary>
        public static System.Drawing.Color ConversorHexadecimalToColor(String cadena)
        {
            cadena.ToCharArray();
            Char[] stringChars = cadena.ToCharArray();
            String cadenahex = "";

            for (int i = 0; i < 6; i++)
            {
                cadenahex = cadenahex + stringChars[i];
            }

            int[] rgb = new int[3];

            rgb[0] = Convert.ToInt32(cadenahex.Substring(4, 2), 16);
            rgb[1] = Convert.ToInt32(cadenahex.Substring(2, 2), 16);
            rgb[2] = Convert.ToInt32(cadenahex.Substring(0, 2), 16);

            return System.Drawing.Color.FromArgb(rgb[2], rgb[1], rgb[0]);
        }

        /// <summary>
        /// Returns the value of the first item matching both name and device type, using
        /// culture-sensitive string CompareTo, or null if none matches. Every item must be a
        /// PropiedadPOS, or the cast throws.
        /// </summary>
        public static string GetValorPropiedadesPos(ArrayList al, string nombrePropiedadPos, string tipoDispositivoPos)
        {
            string valor = null;
            for (int i = 0; i < al.Count; i++)
            {
                PropiedadPOS unaPropiedad = (PropiedadPOS)al[i];
                if (unaPropiedad.Nombre.CompareTo(nombrePropiedadPos) == 0 &&
                    unaPropiedad.TipoDispositivo.CompareTo(tipoDispositivoPos) == 0)
                {
                    return unaPropiedad.Valor;
                }
            }

            return valor;
        }

        /// <summary>
        /// Matches by name alone; the first match wins.
        /// </summary>
        public static string GetValorPropiedadesPos2(ArrayList al, string nombrePropiedadPos)
        {
            for (int i = 0; i < al.Count; i++)
            {
                PropiedadPOS unaPropiedad = (PropiedadPOS)al[i];
                if (unaPropiedad.Nombre.CompareTo(nombrePropiedadPos) == 0)
                {
                    return unaPropiedad.Valor;
                }
            }

            return null;
        }

        /// <summary>
        /// Updates only the first item with that name. Setting i to Count ends the loop, and a
        /// missing name changes nothing.
        /// </summary>
        public static void SetValorPropiedadesPos2(ArrayList al, string nombrePropiedadPos, string valor)
        {
            for (int i = 0; i < al.Count; i++)
            {
                PropiedadPOS unaPropiedad = (PropiedadPOS)al[i];
                if (unaPropiedad.Nombre.CompareTo(nombrePropiedadPos) == 0)
                {
                    ((PropiedadPOS)al[i]).Valor = valor;
                    i = (int)al.Count;
                }
            }

        }

        /// <summary>
        /// Moves opacity in 0.05 steps, sleeping espera milliseconds after each step, and blocks
        /// the calling thread for the whole fade. Any bound outside 0..1 makes the call do nothing.
        /// </summary>
        public static void OpacidadVariante(ScaleSimulatorWindow ventana, float opIni, float opFin, int espera)
        {
            if ((opIni >= 0) && (opIni <= 1) && (opFin >= 0) && (opFin <= 1))
            {
                if (opIni <= opFin)
                {
                    for (float i = opIni; i <= opFin; i += 0.05f)
                    {
                        ventana.Opacity = i;
                        System.Threading.Thread.Sleep(espera);
                    }
                }
                else
                {
                    for (float i = opIni; i >= opFin; i -= 0.05f)
                    {
                        ventana.Opacity = i;
                        System.Threading.Thread.Sleep(espera);
                    }
                }
            }

        }

        /// <summary>
        /// Widens each byte into an int element of the same value.
        /// </summary>
        public static int[] ConvertirByteArrayToIntArray(byte[] byteArray)
        {
            int[] intArray = new int[byteArray.Length];
            for (int i = 0; i < byteArray.Length; i++)
            {
                intArray[i] = byteArray[i];
            }
            return intArray;
        }

        /// <summary>
        /// Four 1000 Hz beeps of 50 ms each; Console.Beep blocks until each one finishes.
        /// </summary>
        public static void PitidoError()
        {
            //Beep
            Console.Beep(1000, 50);
            Console.Beep(1000, 50);
            Console.Beep(1000, 50);
            Console.Beep(1000, 50);
        }

        /// <summary>
        /// Builds "&lt;calling assembly path&gt;.config" from the assembly of the method that
        /// called this one. It returns null when that file does not exist and otherwise reads the
        /// key through CustomConfigurationSettings.
        /// </summary>
        public static string ObtenerParametrosDLL(string parametro)
        {
            object asma = System.Reflection.Assembly.GetCallingAssembly().Location;
            string test = asma+ ".config";

            if (File.Exists(test))
            {
                return CustomConfigurationSettings.ConfigurationSettings.AppSettings[parametro];
            }
            else
            {
                return null;
            }
        }

        /// <summary>
        /// Collects the "add" children of every root child element whose first attribute equals
        /// componente, ignoring case through ToUpper. Each becomes a PropiedadPOS of its first and
        /// second attribute values plus the group's first attribute. Attribute positions matter,
        /// not their names.
        /// </summary>
        public static ArrayList CargarPropiedadesXML(string nombreFichero, string componente)
        {
            ArrayList misParametros = new ArrayList();

            XmlDocument doc = new XmlDocument();
            // A null XmlResolver stops the document from fetching external DTDs or entities while
            // loading.
            doc.XmlResolver = null;
            doc.Load(nombreFichero);

            XmlNode root = doc.DocumentElement;

            foreach (XmlNode n1 in root.ChildNodes)
            {
                if (n1.NodeType.ToString() == "Element")
                {
                    if (n1.Attributes[0].Value.ToUpper() == componente.ToUpper())
                        foreach (XmlNode node in n1.ChildNodes)
                        {
                            if (node.Name == "add")
                            {
                                misParametros.Add(new PropiedadPOS(node.Attributes[0].Value, node.Attributes[1].Value, n1.Attributes[0].Value));
                            }
                        }
                }
            }

            return misParametros;
        }

        /// <summary>
        /// Searches two levels below the root and returns the second attribute of the first
        /// grandchild element whose first attribute equals clave exactly. If nothing matches, it
        /// returns an empty string.
        /// </summary>
        public static string ObtenerValorDesdeClaveFicheroConfig(string nombreFichero, string clave)
        {
            string valor = "";

            XmlDocument doc = new XmlDocument();
            doc.XmlResolver = null;
            doc.Load(nombreFichero);

            XmlNode root = doc.DocumentElement;

            foreach (XmlNode xmlNodeRoot in root.ChildNodes)
            {
                if (xmlNodeRoot.NodeType.ToString() == "Element")
                {
                    foreach (XmlNode xmlNodeParam in xmlNodeRoot.ChildNodes)
                    {
                        if (xmlNodeParam.NodeType.ToString() == "Element")
                        {
                            if (xmlNodeParam.Attributes[0].Value == clave)
                            {
                                String valorLeido = xmlNodeParam.Attributes[1].Value;

                                return valorLeido;
                            }
                        }
                    }
                }
            }

            return valor;
        }


        /// <summary>
        /// Reads only direct "param" children of the root; the third PropiedadPOS field is left
        /// null.
        /// </summary>
        public static ArrayList CargarPropiedadesXML2(string nombreFichero)
        {
            ArrayList misParametros = new ArrayList();

            XmlDocument doc = new XmlDocument();
            doc.XmlResolver = null;
            doc.Load(nombreFichero);

            XmlNode root = doc.DocumentElement;

            foreach (XmlNode node in root.ChildNodes)
            {
                if (node.Name == "param")
                {
                    misParametros.Add(new PropiedadPOS(node.Attributes[0].Value, node.Attributes[1].Value, null));
                }
            }

            return misParametros;
        }


        /// <summary>
        /// For each grandchild element, checks every list item. When the first attribute equals the
        /// item's name and the second attribute differs, the second attribute is overwritten. If
        /// the list repeats a name, the last such item's value is kept. Names not already in the
        /// file are not added, and the whole document is saved back over the same file.
        /// </summary>
        public static void GrabarPropiedadesXML2(string nombreFichero, ArrayList al)
        {
            XmlDocument doc = new XmlDocument();
            doc.XmlResolver = null;
            doc.Load(nombreFichero);
            XmlNode root = doc.DocumentElement;
            PropiedadPOS propPOS = null;

            foreach (XmlNode xmlNodeRaiz in root.ChildNodes)
            {
                if (xmlNodeRaiz.NodeType.ToString() == "Element")
                {
                    foreach (XmlNode xmlNodeVar in xmlNodeRaiz.ChildNodes)
                    {
                        if (xmlNodeVar.NodeType.ToString() == "Element")
                        {
                            int cont = 0;

                            for (cont = 0; cont < al.Count; cont++)
                            {
                                propPOS = (PropiedadPOS)al[cont];

                                if (xmlNodeVar.Attributes.Item(0).Value == propPOS.Nombre && xmlNodeVar.Attributes.Item(1).Value != propPOS.Valor)
                                {
                                    xmlNodeVar.Attributes.Item(1).Value = (propPOS.Valor).ToString();
                                }
                            }
                        }
                    }
                }
            }

            doc.Save(nombreFichero);
        }


        /// <summary>
        /// Divides by 10^(3 - numDecimales) and rounds to an integer with decimal Math.Round's
        /// default to-even rule. For example, with 1 decimal, 12345 / 100 = 123.45 gives 123, and
        /// 12350 gives 124.
        /// </summary>
        public static long TransformacionLongLongitud(long longEntrada, int numDecimales)
        {
            return (long)Math.Round((decimal)longEntrada / (decimal)Math.Pow(10, 3 - numDecimales), 0);
            
        }

        /// <summary>
        /// Divides by 10^(2 + numDecimales) in floating point and rounds with the default to-even
        /// rule. For example, with 0 decimals, 12360 / 100 = 123.6 gives 124.
        /// </summary>
        public static long TransformacionLongLongitud2(long longEntrada, int numDecimales)
        {
            return (long)Math.Round((float)longEntrada / Math.Pow(10, (2 + numDecimales)), 0);
        }

        /// <summary>
        /// Scales by 10^numDecimales. The round keeps numDecimales fraction digits, so the cast to
        /// long truncates toward zero. For example, 1.2367 with 2 decimals gives 123.67, then 123.
        /// </summary>
        public static long TransformaDecimalFormatoDisplay(decimal decEntrada, int numDecimales)
        {
            return (long)Math.Round((decimal)decEntrada * (decimal)Math.Pow(10, (double)numDecimales), numDecimales);
        }

        /// <summary>
        /// Scales and truncates like TransformaDecimalFormatoDisplay, then snaps to a multiple of
        /// redondeo with the same tie rules as FormatoNumeroRedondeo. For example, 1.2367 with 2
        /// decimals and a step of 5 gives 123; numRed is 3, which is above 2.5, so the result is
        /// 125.
        /// </summary>
        public static long TransformaDecimalFormatoDisplayRedondeo(decimal decEntrada, int numDecimales, int redondeo)
        {
            long num, numRed;
            long numRedondeo;

            num = (long)Math.Round((decimal)decEntrada * (decimal)Math.Pow(10, (double)numDecimales), numDecimales);
            numRedondeo = num;

            if(redondeo>1)
            {
                numRed = Math.Abs(num) % redondeo;
                if (num >= 0)
                {
                    if (numRed <= (decimal)redondeo / 2)
                        numRedondeo = num - numRed;
                    else
                        numRedondeo = num + redondeo - numRed;
                }
                else
                {
                    if (numRed < (decimal)redondeo / 2)
                        numRedondeo = num + numRed;
                    else
                        numRedondeo = num - redondeo + numRed;
                }
            }

            return numRedondeo;
        }

        public static byte[] CodigoMoneda(string UnidadMonetaria)
        {
            byte[] bytes = System.Text.Encoding.Default.GetBytes(UnidadMonetaria);
            return bytes;
        }

        public static string GetVersionInfo(string mLocation)
        {
            string mFileVersion = System.Diagnostics.FileVersionInfo.GetVersionInfo(mLocation).FileVersion;
            int mFileMajor = System.Diagnostics.FileVersionInfo.GetVersionInfo(mLocation).FileMajorPart;
            int mFileMinor = System.Diagnostics.FileVersionInfo.GetVersionInfo(mLocation).FileMinorPart;
            int mFileBuild = System.Diagnostics.FileVersionInfo.GetVersionInfo(mLocation).FileBuildPart;
            int mFilePrivate = System.Diagnostics.FileVersionInfo.GetVersionInfo(mLocation).FilePrivatePart;

            String mFileBuilds;
            mFileBuilds = mFileMajor.ToString() + mFileMinor.ToString() + mFileBuild.ToString() + "-" + ConvierteReleaseNumeroEnLetra(mFilePrivate);

            return mFileBuilds;
        }

        /// <summary>
        /// Maps 0 to 'A', 1..26 to 'A'..'Z' and anything above 26 to 'Z'. The int is first cut to
        /// its low byte. For example, 3 gives 3 + 'A' - 1 = 'C'.
        /// </summary>
        private static String ConvierteReleaseNumeroEnLetra(int Private)
        {
            byte[] letraSalida = new byte[1] { (byte)Private };

            byte primeraLetra, ultimaLetra;
            primeraLetra = System.Text.Encoding.Default.GetBytes("A")[0];
            ultimaLetra = System.Text.Encoding.Default.GetBytes("Z")[0];

            if (letraSalida[0] == 0)
            {
                letraSalida[0] = primeraLetra;
            }
            else if (letraSalida[0] > (ultimaLetra - primeraLetra + 1))
            {
                letraSalida[0] = ultimaLetra;
            }
            else
            {
                letraSalida[0] = (byte)(letraSalida[0] + primeraLetra);
                letraSalida[0] = (byte)(letraSalida[0] - 1);
            }

            return System.Text.Encoding.Default.GetString(letraSalida);
        }

        /// <summary>
        /// Version string of the file at ControladoraElementos.EXE_APPLICATION, in the
        /// GetVersionInfo form such as "123-B".
        /// </summary>
        internal static string GetVersionSW()
        {
            return GetVersionInfo(ControladoraElementos.EXE_APPLICATION);
        }

        /// <summary>
        /// Asks the driver for its version and throws PosControlException with ErrorCode.Disabled
        /// if the reported length is zero or if the first three characters differ from the software
        /// version. For example, software "123-B" passes with a driver string starting "123". On
        /// success it returns the driver's first three version bytes.
        /// </summary>
        internal static byte[] ComprobarVersionUSB()
        {
            string cadenaVersionSW = GetVersionSW();
            //	Leemos del driver la versión
            byte[] versionHWbyteArray = new byte[20];
            byte[] versionHWbyteArray2 = new byte[3];
            short[] shortObjectArray = new short[1];
            shortObjectArray[0] = (short)0;

            GetVersionDriver(shortObjectArray, versionHWbyteArray);

            if (shortObjectArray[0] == 0)
                throw new PosControlException(AccesoMensajes.ObtenerTraduccion("ErrorVersionDriverUSB"), ErrorCode.Disabled);

            string cadenaVersionDriver = System.Text.Encoding.Default.GetString(versionHWbyteArray);

            //	La versión del driver usa las tres primeras cifras para indicar su compatibilidad.
            if (cadenaVersionSW.Substring(0, 3) != cadenaVersionDriver.Substring(0, 3) )
            {
                throw new PosControlException(AccesoMensajes.ObtenerTraduccion("ErrorVersionDriverUSB"), ErrorCode.Disabled);
            }

            for (int i = 0; i < 3; i++)
            {
                versionHWbyteArray2[i] = versionHWbyteArray[i];
            }

            return versionHWbyteArray2;
        }

        /// <summary>
        /// Builds a pattern of NDigitos zeros, a point and nDecimales zeros, formats zero with it
        /// and replaces every '0' with '-'. It then keeps the last NDigitos characters. For
        /// example, 3 digits, 2 decimals and "," give "---,--", trimmed to ",--".
        /// </summary>
        public static string ValorNoValido(int NDigitos, int nDecimales, string sepDecimales, string sepMiles)
        {
            string simbolo;
            decimal decValor = 0;
            String formatoString;
            System.Globalization.NumberFormatInfo myInfo1 = new System.Globalization.NumberFormatInfo();

            myInfo1.NumberGroupSeparator = sepMiles;
            myInfo1.NumberDecimalSeparator = sepDecimales;
	
	        formatoString = new String('0', NDigitos) + "." + new String('0', nDecimales);

	        simbolo = decValor.ToString(formatoString, myInfo1);

            simbolo = simbolo.Replace("0", "-");

	        return simbolo.Substring(simbolo.Length - NDigitos, NDigitos);
        }

    }

}
