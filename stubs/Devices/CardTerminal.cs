// Stands in for the COM card-payment client (coclass CCardTransactionClass of TalleLix), which Mono cannot create.
// Compiled into 017_TalleLix; "New TalleLix.CCardTransaction" creates it (CCardTransaction's CoClass).
// A plain terminal: a sale ("V") or refund ("D") of a positive amount in cents is authorised ("A"), anything else
// fails ("F"); the transaction details are computed from the operation, the amount and the reference.
using System;
using System.Globalization;

namespace TalleLix
{
    public class CardTerminal : CCardTransaction
    {
        private static int lastTransaction;

        public string CodigoMerchant { get; private set; }
        public string TCOD { get; private set; }
        public string FechaTransaccion { get; private set; }
        public string HoraTransaccion { get; private set; }
        public string NumeroAutorizacion { get; private set; }
        public string NumeroTransaccionPayLINK { get; private set; }
        public int ImporteCentimos { get; private set; }
        public string RespuestaHost { get; private set; }
        public string NumeroTarjeta { get; private set; }
        public string CaducidadTarjeta { get; private set; }
        public string TipoTransaccion { get; private set; }
        public string CodigoResultado { get; private set; }

        public CardTerminal()
        {
            BorrarInfoTransaccion();
        }

        public string Ejecutar(string txType, int amount, string reference)
        {
            BorrarInfoTransaccion();
            if ((txType != "V" && txType != "D") || amount <= 0)
                return "F";
            DateTime now = DateTime.Now;
            lastTransaction++;
            FechaTransaccion = now.ToString("ddMMyy", CultureInfo.InvariantCulture);
            HoraTransaccion = now.ToString("HHmm", CultureInfo.InvariantCulture);
            NumeroTransaccionPayLINK = lastTransaction.ToString("000000", CultureInfo.InvariantCulture);
            NumeroAutorizacion = ((Math.Abs((reference ?? "").GetHashCode()) + amount) % 1000000).ToString("000000", CultureInfo.InvariantCulture);
            ImporteCentimos = amount;
            TipoTransaccion = txType;
            NumeroTarjeta = "************0000";
            CaducidadTarjeta = now.AddYears(1).ToString("MMyy", CultureInfo.InvariantCulture);
            CodigoResultado = "000";
            RespuestaHost = "000";
            return "A";
        }

        public string DoSwipe(string txType, int amount, string reference)
        {
            return Ejecutar(txType, amount, reference);
        }

        public void BorrarInfoTransaccion()
        {
            CodigoMerchant = ""; TCOD = ""; FechaTransaccion = ""; HoraTransaccion = ""; NumeroAutorizacion = "";
            NumeroTransaccionPayLINK = ""; ImporteCentimos = 0; RespuestaHost = ""; NumeroTarjeta = "";
            CaducidadTarjeta = ""; TipoTransaccion = ""; CodigoResultado = "";
        }

        public void ClearTransactionInfo()
        {
            BorrarInfoTransaccion();
        }

        // The terminal has no settings of its own to show.
        public bool ShowConfigDialog()
        {
            return false;
        }

        public bool AbrirConfiguracion()
        {
            return false;
        }
    }
}
