// Stands in for the ConexFlow card terminal (018 PasarelaPago.ConexFlow, port 5001).
// Request: "P" + 5-digit length + "PE01" and tagged fields (2-letter tag, 4-digit length, value):
// FN operation (03 sale, 04 refund), E0 pin pad id, E1 amount in cents, E3 reference. The reply is framed
// the same way: S0 result code (000 approved, 701 declined), S4 its text, S1 merchant, S2 terminal (the pin
// pad id), S8 date yyyyMMdd, SP time HHmmss, S6 receipt text "TOTAL: <amount> EUR", SI authorisation,
// S9 operation number, SC card, FN the operation, S5 authorisation mode, SB entry mode. The "O" the client
// sends after the reply is answered with an empty frame.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Net;
using System.Text;

namespace PaymentTerminal
{
    public class ConexFlow : Terminal
    {
        public const string Merchant = "999000002";

        public ConexFlow(IPAddress address, int port, bool approve) : base(address, port, approve) { }

        public override string Name { get { return "ConexFlow"; } }

        /// <summary>The tagged fields of a frame, from its "PE01" on.</summary>
        public static Dictionary<string, string> Fields(string frame)
        {
            var fields = new Dictionary<string, string>();
            int i = frame.IndexOf("PE01", StringComparison.Ordinal);
            if (i < 0) return fields;
            i += 4;
            while (i + 6 <= frame.Length)
            {
                int length;
                if (!int.TryParse(frame.Substring(i + 2, 4), NumberStyles.None, CultureInfo.InvariantCulture, out length)) break;
                if (i + 6 + length > frame.Length) break;
                fields[frame.Substring(i, 2)] = frame.Substring(i + 6, length);
                i += 6 + length;
            }
            return fields;
        }

        protected override string Answer(string request)
        {
            Dictionary<string, string> f = Fields(request);
            string operation = f.ContainsKey("FN") ? f["FN"] : "";
            string pinPad = f.ContainsKey("E0") ? f["E0"] : "";
            long cents = f.ContainsKey("E1") ? Cents(f["E1"]) : 0;
            DateTime now = DateTime.Now;
            int number = NewOperation();

            var body = new StringBuilder("PE01");
            if (Approve)
            {
                Field(body, "S0", "000");
                Field(body, "S4", "APROBADA");
                Field(body, "SI", Authorisation(number, cents));
            }
            else
            {
                Field(body, "S0", "701");
                Field(body, "S4", "DENEGADA");
            }
            Field(body, "S1", Merchant);
            Field(body, "S2", pinPad);
            Field(body, "S8", now.ToString("yyyyMMdd", CultureInfo.InvariantCulture));
            Field(body, "SP", now.ToString("HHmmss", CultureInfo.InvariantCulture));
            Field(body, "S6", "TOTAL: " + Units(cents) + " EUR");
            Field(body, "S9", number.ToString("00000000", CultureInfo.InvariantCulture));
            Field(body, "SC", "************0000");
            Field(body, "FN", operation);
            Field(body, "S5", "1");
            Field(body, "SB", "C");
            return Frame(body.ToString());
        }

        protected override string AnswerAfter(string request)
        {
            return request.StartsWith("O", StringComparison.Ordinal) ? Frame("PE01") : null;
        }

        private static void Field(StringBuilder body, string tag, string value)
        {
            body.Append(tag).Append(value.Length.ToString("0000", CultureInfo.InvariantCulture)).Append(value);
        }

        private static string Frame(string body)
        {
            return "P" + body.Length.ToString("00000", CultureInfo.InvariantCulture) + body;
        }
    }
}
