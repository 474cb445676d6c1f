/*
 * Looks up message text by key in either the general or the log resource set, and returns the key
 * itself when the lookup gives null or an empty string, so callers get readable text even for
 * missing entries.
 */
using System.Text;
using System.Resources;

namespace Microsoft.PointOfService.DeviceSimulators
{
    public class AccesoMensajes
    {
        public static string ObtenerTraduccion(string idMensaje)
        {
            ResourceManager rm;
            string salida = string.Empty;

            rm = Mensajes.ResourceManager;
            salida = rm.GetString(idMensaje);

            if (string.IsNullOrEmpty(salida))
            {
                salida = idMensaje;
            }

            return salida;
        }

        public static string ObtenerTraduccionLog(string idMensaje)
        {
            ResourceManager rm;
            string salida = string.Empty;

            rm = MensajesLog.ResourceManager;
            salida = rm.GetString(idMensaje);

            if (string.IsNullOrEmpty(salida))
            {
                salida = idMensaje;
            }

            return salida;
        }

        public static string ObtenerTraduccion(long idMensaje)
        {
            ResourceManager rm;
            string salida = string.Empty;

            rm = Mensajes.ResourceManager;
            // The key is D plus the id padded to ten digits, so id 42 becomes D0000000042.
            salida = rm.GetString("D"+idMensaje.ToString("0000000000"));

            if (string.IsNullOrEmpty(salida))
            {
                // The fallback is the plain number without prefix or padding, so 42 rather than
                // D0000000042.
                salida = idMensaje.ToString();
            }

            return salida;
        } 
    }
}
