// Stands in for the PayLINK EMV card terminal (018 SplashPayLINK.CobrarPayLINKEMV, port 8888).
// Request (fixed width): "#EMV01#", operation V/D, pin pad id (10), 134 spaces, amount in cents (10),
// reference (84), 10 spaces. Reply (fixed width, as PayLINKEMV.CompletarEMV reads it by position):
// operation, merchant, terminal (the pin pad id), date ddMMyyyy, time HHmm, result A (approved) or
// D (declined, code 190), authorisation and operation numbers, amount in cents, card, text, modes.
using System;
using System.Globalization;
using System.Net;

namespace PaymentTerminal
{
    public class PayLinkEmv : Terminal
    {
        public const string Merchant = "999000001";

        public PayLinkEmv(IPAddress address, int port, bool approve) : base(address, port, approve) { }

        public override string Name { get { return "PayLINK EMV"; } }

        protected override string Answer(string request)
        {
            string r = request.PadRight(256);
            string operation = r.Substring(7, 1);
            string pinPad = r.Substring(8, 10).Trim();
            long cents = Cents(r.Substring(152, 10));
            DateTime now = DateTime.Now;
            int number = NewOperation();

            char[] reply = new string(' ', 256).ToCharArray();
            Put(reply, 1, "#EMV01#");
            Put(reply, 8, operation);
            Put(reply, 9, Merchant);
            Put(reply, 29, pinPad);
            Put(reply, 39, now.ToString("ddMMyyyy", CultureInfo.InvariantCulture));
            Put(reply, 47, now.ToString("HHmm", CultureInfo.InvariantCulture));
            if (Approve)
            {
                Put(reply, 51, "A");
                Put(reply, 52, "000");
                Put(reply, 62, Authorisation(number, cents));
                Put(reply, 123, "OPERACION APROBADA");
            }
            else
            {
                Put(reply, 51, "D");
                Put(reply, 52, "190");
                Put(reply, 123, "OPERACION DENEGADA");
            }
            Put(reply, 72, number.ToString("0000000000", CultureInfo.InvariantCulture));
            Put(reply, 92, cents.ToString("0000000000", CultureInfo.InvariantCulture));
            Put(reply, 102, "************0000");
            Put(reply, 173, "O");
            Put(reply, 176, "&");
            Put(reply, 177, "N");
            return new string(reply);
        }

        /// <summary>Writes a field at its 1-based position, as the client's Mid$ reads it.</summary>
        private static void Put(char[] reply, int position, string value)
        {
            value.CopyTo(0, reply, position - 1, value.Length);
        }
    }
}
