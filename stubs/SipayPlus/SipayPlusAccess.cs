// Stands in for the SipayPlus card terminal web service (SOAP, document/literal, namespace
// http://tempuri.org/, empty SOAPAction) that 018's SplashSipec.CobrarSipayPlus calls through the
// wsSipec.SipayPlusAccess proxy. A plain terminal per till (Header ClientId/StoreId/PosId):
// InitializeDevice opens it, BeginSellTransaction / BeginDevolution take the amount (cents) and ticket, and
// GetNextMessage gives the outcome: MessageCode 1000 with the receipt data (the amount sent, a new sequence
// number, the time) when approving, 1001 "Operación denegada" when declining, as the site's Web.config
// appSetting Resultado (aprobar | denegar) says.
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Globalization;
using System.Threading;
using System.Web.Services;
using System.Web.Services.Protocols;
using System.Xml.Serialization;

/// <summary>
/// Each till is keyed by the header's three ids, and under one lock the service keeps whether that
/// terminal is initialized and at most one pending operation. A Begin call needs an initialized
/// terminal and an amount of plain digits, so "12.50" gives code 3, and it replaces any operation
/// not yet read. GetNextMessage removes the operation, so a second call gives code 4. Sequence
/// numbers rise from a clock-based start; sequence 100 with 1250 cents gives authorization 793150
/// and amount 12.50, formatted in the current culture.
/// </summary>
[XmlType(Namespace = "http://tempuri.org/")]
public class Header
{
    public string ClientId;
    public string StoreId;
    public string PosId;
    public string Lang;
    public string ExtraData1;
}

[XmlType(Namespace = "http://tempuri.org/")]
public class Result
{
    public int Code;
    public string Description;
}

[XmlType(Namespace = "http://tempuri.org/")]
public class PrintableData
{
    public string OperationType;
    public string AuthorizationMode;
    public string DataInputType;
    public string DataVerificationType;
    public string FUCCode;
    public string Terminal;
    public string DDFName;
    public string CardNumber;
    public string SequenceNumber;
    public string DateTime;
    public string AuthorizationNumber;
    public string Amount;
    public string CurrencySimbol;
}

[XmlType(Namespace = "http://tempuri.org/")]
public class Message
{
    public int MessageCode;
    public string MessageText;
    [XmlElement(IsNullable = true)] public PrintableData PrintableData;
}

[WebService(Namespace = "http://tempuri.org/")]
[WebServiceBinding(Name = "SipayPlusAccess", Namespace = "http://tempuri.org/SipayPlusAccess")]
[SoapDocumentService(RoutingStyle = SoapServiceRoutingStyle.RequestElement)]
public class SipayPlusAccess : WebService
{
    public const string Merchant = "999000004";

    private class Operation
    {
        public bool Refund;
        public long Cents;
        public string Ticket;
    }

    private static readonly Dictionary<string, bool> devices = new Dictionary<string, bool>();
    private static readonly Dictionary<string, Operation> pending = new Dictionary<string, Operation>();
    private static int lastSequence = (int)(System.DateTime.Now.Ticks / TimeSpan.TicksPerSecond % 1000000) * 100;

    private static string Key(Header h)
    {
        return h == null ? "" : h.ClientId + "|" + h.StoreId + "|" + h.PosId;
    }

    private static bool Approving
    {
        get { return !string.Equals(ConfigurationManager.AppSettings["Resultado"], "denegar", StringComparison.OrdinalIgnoreCase); }
    }

    private static Result Ok()
    {
        return new Result { Code = 0, Description = "OK" };
    }

    [WebMethod]
    [SoapDocumentMethod("", RequestElementName = "InitializeDeviceRequest", RequestNamespace = "http://tempuri.org/", ResponseNamespace = "http://tempuri.org/")]
    [return: XmlElement("Result")]
    public Result InitializeDevice(Header Header)
    {
        if (Header == null || string.IsNullOrEmpty(Header.ClientId) || string.IsNullOrEmpty(Header.StoreId) || string.IsNullOrEmpty(Header.PosId))
            return new Result { Code = 1, Description = "Cabecera incompleta" };
        lock (devices) devices[Key(Header)] = true;
        return Ok();
    }

    [WebMethod]
    [SoapDocumentMethod("", RequestElementName = "BeginSellTransactionRequest", RequestNamespace = "http://tempuri.org/", ResponseNamespace = "http://tempuri.org/")]
    [return: XmlElement("Result")]
    public Result BeginSellTransaction(Header Header, string Amount, string TicketNumber)
    {
        return Begin(Header, Amount, TicketNumber, false);
    }

    [WebMethod]
    [SoapDocumentMethod("", RequestElementName = "BeginDevolutionRequest", RequestNamespace = "http://tempuri.org/", ResponseNamespace = "http://tempuri.org/")]
    [return: XmlElement("Result")]
    public Result BeginDevolution(Header Header, string Amount, string TicketNumber)
    {
        return Begin(Header, Amount, TicketNumber, true);
    }

    private static Result Begin(Header header, string amount, string ticket, bool refund)
    {
        long cents;
        lock (devices)
        {
            if (!devices.ContainsKey(Key(header))) return new Result { Code = 2, Description = "Dispositivo no inicializado" };
            if (!long.TryParse((amount ?? "").Trim(), NumberStyles.None, CultureInfo.InvariantCulture, out cents))
                return new Result { Code = 3, Description = "Importe incorrecto" };
            pending[Key(header)] = new Operation { Refund = refund, Cents = cents, Ticket = ticket };
        }
        return Ok();
    }

    [WebMethod]
    [SoapDocumentMethod("", RequestElementName = "GetNextMessageRequest", RequestNamespace = "http://tempuri.org/", ResponseNamespace = "http://tempuri.org/")]
    [return: XmlElement("Result")]
    public Result GetNextMessage(Header Header, out Message Message)
    {
        Operation op;
        lock (devices)
        {
            if (!pending.TryGetValue(Key(Header), out op))
            {
                Message = null;
                return new Result { Code = 4, Description = "No hay operación en curso" };
            }
            pending.Remove(Key(Header));
        }
        if (!Approving)
        {
            Message = new Message { MessageCode = 1001, MessageText = "Operación denegada" };
            return Ok();
        }
        int sequence = Interlocked.Increment(ref lastSequence);
        Message = new Message
        {
            MessageCode = 1000,
            MessageText = "Operación aprobada",
            PrintableData = new PrintableData
            {
                OperationType = op.Refund ? "DEVOLUCION" : "PAGO",
                AuthorizationMode = "ONLINE",
                DataInputType = "CHIP",
                DataVerificationType = "P",
                FUCCode = Header.PosId,
                Terminal = Header.PosId,
                DDFName = Merchant,
                CardNumber = "************0000",
                SequenceNumber = sequence.ToString("00000000", CultureInfo.InvariantCulture),
                DateTime = System.DateTime.Now.ToString("dd/MM/yyyy HH:mm:ss", CultureInfo.InvariantCulture),
                AuthorizationNumber = ((sequence * 7919L + op.Cents) % 1000000).ToString("000000", CultureInfo.InvariantCulture),
                Amount = (op.Cents / 100m).ToString("0.00", CultureInfo.CurrentCulture),
                CurrencySimbol = "EUR"
            }
        };
        return Ok();
    }
}
