/*
 * A plain holder for three strings (a property name, its value and the device type it belongs to),
 * with read-write properties that store whatever they are given and check nothing.
 */
namespace Microsoft.PointOfService.DeviceSimulators
{
    public class PropiedadPOS
    {
        private string nombre;
        private string valor;
        private string tipoDispositivo;

        public PropiedadPOS(string nombre, string valor, string tipoDispositivo)
        {
            this.nombre = nombre;
            this.valor = valor;
            this.tipoDispositivo = tipoDispositivo;
        }

        /// <summary>
        /// Starts all three fields as empty strings rather than null, so a default instance can be
        /// read without null checks; the three-argument constructor keeps null if null is passed.
        /// </summary>
        public PropiedadPOS()
        {
            nombre = "";
            valor = "";
            tipoDispositivo = "";
        }

        public string Nombre
        {
            get
            {
                return nombre;
            }
            set
            {
                nombre = value;
            }
        }

        public string Valor
        {
            get
            {
                return valor;
            }
            set
            {
                valor = value;
            }
        }

        public string TipoDispositivo
        {
            get
            {
                return tipoDispositivo;
            }
            set
            {
                tipoDispositivo = value;
            }
        }
    }
}
