// Stands in for the KSS kiosk (018 PasarelaPago.KSS, localhost port 80): it takes an XML <Transac> whose
// <Command Type="COL"> collects cash or Type="SCC" charges a card for <CreditToCollect> (cents) and
// answers a <Transac> with <Response><CollectionResult> (COL) or the <Command> card fields (SCC):
// result 0 when approving, 2 (cancelled / denied) when declining; date, time, a new operation number and
// the amount collected in units.
using System;
using System.Globalization;
using System.Net;
using System.Security;
using System.Xml;

namespace PaymentTerminal
{
    public class Kss : Terminal
    {
        public const string Merchant = "999000003";

        public Kss(IPAddress address, int port, bool approve) : base(address, port, approve) { }

        public override string Name { get { return "KSS"; } }

        protected override string Answer(string request)
        {
            var doc = new XmlDocument();
            doc.LoadXml(request.Substring(0, request.IndexOf("</Transac>", StringComparison.Ordinal) + 10));
            XmlElement command = doc.DocumentElement["Command"];
            string type = command.GetAttribute("Type");
            string machine = Text(doc.DocumentElement, "MachineID");
            long cents = Cents(Text(command, "CreditToCollect"));
            string result = Approve ? "0" : "2";
            DateTime now = DateTime.Now;
            int number = NewOperation();

            string head = "<Transac><ProtocolVersion>000004</ProtocolVersion><MachineID>" + Escape(machine) + "</MachineID>";
            if (type == "COL")
                return head + "<Response><LocalRef>" + Escape(Text(command, "LocalRef")) + "</LocalRef>"
                    + "<CollectionResult>" + result + "</CollectionResult>"
                    + "<CreditCollected>" + (Approve ? Units(cents) : Units(0)) + "</CreditCollected></Response></Transac>";
            return head + "<Command Type=\"SCC\"><LocalRef>" + Escape(Text(command, "LocalRef")) + "</LocalRef>"
                + "<CCResult>" + result + "</CCResult>"
                + "<CCCommerceCode>" + Merchant + "</CCCommerceCode>"
                + "<CCTerminalCode>" + Escape(machine) + "</CCTerminalCode>"
                + "<CCDate>" + now.ToString("yyyyMMdd", CultureInfo.InvariantCulture) + "</CCDate>"
                + "<CCTime>" + now.ToString("HHmmss", CultureInfo.InvariantCulture) + "</CCTime>"
                + "<CCAuthorizationNumber>" + (Approve ? Authorisation(number, cents) : "") + "</CCAuthorizationNumber>"
                + "<CCOperationNumber>" + number.ToString("00000000", CultureInfo.InvariantCulture) + "</CCOperationNumber>"
                + "<CCCreditCollected>" + (Approve ? Units(cents) : Units(0)) + "</CCCreditCollected>"
                + "<CCAuthorizationResponse>" + (Approve ? "00" : "05") + "</CCAuthorizationResponse>"
                + "<CCCardNumber>************0000</CCCardNumber>"
                + "<CCCardType>V</CCCardType>"
                + "<CCAuthorizationMode>O</CCAuthorizationMode>"
                + "<CCDataEntryMode>C</CCDataEntryMode>"
                + "<CCSigningRequest>n</CCSigningRequest>"
                + "</Command></Transac>";
        }

        private static string Text(XmlElement parent, string name)
        {
            XmlElement e = parent == null ? null : parent[name];
            return e == null ? "" : e.InnerText;
        }

        private static string Escape(string text)
        {
            return SecurityElement.Escape(text);
        }
    }
}
