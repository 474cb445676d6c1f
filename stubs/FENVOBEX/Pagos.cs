// Stands in for the payment operations of the outside mobile-payment SOAP service
// (ERSWSExternalClientServiceImplService) that 018's SplashFENVOBEX calls when a sale is paid with FENVOBEX:
// sendInvoice issues the invoice to the registered terminal named by the context and the customer pays it
// at once or not, as the site's Web.config appSetting Resultado says (aprobar: PAID, denegar: FAILED);
// getPaymentStatus reports its status, cancelInvoice cancels an invoice not paid, refundPayment refunds a
// paid one. Invoices are kept in App_Data/facturas.txt of the site:
// invoiceReference|terminalId|clientInvoiceId|total|status|ersReference
using System;
using System.Collections.Generic;
using System.Web.Configuration;
using System.Globalization;
using System.IO;
using System.Web;
using System.Web.Services;
using System.Web.Services.Description;
using System.Web.Services.Protocols;
using System.Xml.Schema;
using System.Xml.Serialization;

namespace FENVOBEX
{
    [XmlType(Namespace = Ns.Types)]
    public enum acknowledgmentMode { NO_ACKNOWLEDGMENT, OPTIONAL_ACKNOWLEDGMENT, REQUIRE_ACKNOWLEDGMENT }

    [XmlType(Namespace = Ns.Types)]
    public enum paymentMode { IMMEDIATE_DEBIT, RESERVATION_DESIRED, RESERVATION_REQUIRED }

    [XmlType(Namespace = Ns.Types)]
    public enum invoiceStatus { ISSUED, PAID, PENDING_ISSUER_ACKNOWLEDGE, CANCELED, FAILED, RESERVED, EXPIRED }

    [XmlType(Namespace = Ns.Types)]
    public class amount
    {
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public string currency;
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public decimal value;
        [XmlIgnore] public bool valueSpecified;
    }

    [XmlType(Namespace = Ns.Types)]
    public class paymentInvoiceRow
    {
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public string itemDescription;
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public decimal itemQuantity;
        [XmlIgnore] public bool itemQuantitySpecified;
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public string itemSKU;
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public amount itemTotalAmount;
    }

    [XmlType(Namespace = Ns.Types)]
    public class invoice
    {
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public paymentMode paymentMode;
        [XmlIgnore] public bool paymentModeSpecified;
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public acknowledgmentMode acknowledgmentMode;
        [XmlIgnore] public bool acknowledgmentModeSpecified;
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public DateTime issueDate;
        [XmlIgnore] public bool issueDateSpecified;
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public string title;
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public string clientInvoiceId;
        [XmlElement("invoiceRows", Form = XmlSchemaForm.Unqualified)] public paymentInvoiceRow[] invoiceRows;
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public amount totalAmount;
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public string cashierId;
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public string footer;
    }

    [XmlType(Namespace = Ns.Types)]
    public class customerToken
    {
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public string description;
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public string id;
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public int status;
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public string value;
    }

    [XmlType(Namespace = Ns.Types)]
    public class erswsSendInvoiceResponse : erswsResponse
    {
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public string invoiceReference;
    }

    [XmlType(Namespace = Ns.Types)]
    public class erswsPaymentStatusResponse : erswsResponse
    {
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public invoiceStatus status;
        [XmlIgnore] public bool statusSpecified;
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public int version;
    }

    public partial class ERSWSExternalClientServiceImplService
    {
        private const string Facturas = "facturas.txt";

        /// <summary>The invoice of that reference issued to the context's terminal, or null.</summary>
        private static string[] Factura(List<string[]> l, string[] terminal, string campo, int columna)
        {
            foreach (var f in l)
                if (f[columna] == campo && f[1] == terminal[0]) return f;
            return null;
        }

        [WebMethod]
        [SoapDocumentMethod("", RequestNamespace = Ns.Types, ResponseNamespace = Ns.Types, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        [return: XmlElement("return", Form = XmlSchemaForm.Unqualified)]
        public erswsSendInvoiceResponse sendInvoice(
            [XmlElement(Form = XmlSchemaForm.Unqualified)] clientContext context,
            [XmlElement(Form = XmlSchemaForm.Unqualified)] invoice invoice,
            [XmlElement("tokens", Form = XmlSchemaForm.Unqualified)] customerToken[] tokens)
        {
            var r = new erswsSendInvoiceResponse();
            if (invoice == null || invoice.totalAmount == null) return Respuesta(r, 20, "Missing invoice amount");
            bool aprobar = (WebConfigurationManager.AppSettings["Resultado"] ?? "aprobar") != "denegar";
            lock (Cerrojo)
            {
                var t = TerminalDelContexto(Leer(), context);
                if (t == null) return Respuesta(r, 10, "Authentication failed");
                if (t[4] == "") return Respuesta(r, 11, "Terminal has no FENVOBEX id");
                var l = Leer(Facturas);
                r.invoiceReference = "INV" + (l.Count + 1).ToString("000000", CultureInfo.InvariantCulture);
                string pago = aprobar ? "PAY" + DateTime.Now.ToString("yyyyMMddHHmmssfff", CultureInfo.InvariantCulture) : "";
                l.Add(new[] { r.invoiceReference, t[0], (invoice.clientInvoiceId ?? "").Replace("|", " "),
                    invoice.totalAmount.value.ToString(CultureInfo.InvariantCulture), (aprobar ? invoiceStatus.PAID : invoiceStatus.FAILED).ToString(), pago });
                Grabar(l, Facturas);
            }
            return Respuesta(r, 0, "SUCCESS");
        }

        [WebMethod]
        [SoapDocumentMethod("", RequestNamespace = Ns.Types, ResponseNamespace = Ns.Types, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        [return: XmlElement("return", Form = XmlSchemaForm.Unqualified)]
        public erswsPaymentStatusResponse getPaymentStatus(
            [XmlElement(Form = XmlSchemaForm.Unqualified)] clientContext context,
            [XmlElement(Form = XmlSchemaForm.Unqualified)] string invoiceReference,
            [XmlElement(Form = XmlSchemaForm.Unqualified)] int invoiceVersion)
        {
            var r = new erswsPaymentStatusResponse();
            lock (Cerrojo)
            {
                var t = TerminalDelContexto(Leer(), context);
                if (t == null) return Respuesta(r, 10, "Authentication failed");
                var f = Factura(Leer(Facturas), t, invoiceReference, 0);
                if (f == null) return Respuesta(r, 40, "Invoice not found");
                r.status = (invoiceStatus)Enum.Parse(typeof(invoiceStatus), f[4]);
                r.statusSpecified = true;
                Respuesta(r, 0, "SUCCESS");
                r.ersReference = f[5];
            }
            return r;
        }

        [WebMethod]
        [SoapDocumentMethod("", RequestNamespace = Ns.Types, ResponseNamespace = Ns.Types, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        [return: XmlElement("return", Form = XmlSchemaForm.Unqualified)]
        public erswsResponse cancelInvoice(
            [XmlElement(Form = XmlSchemaForm.Unqualified)] clientContext context,
            [XmlElement(Form = XmlSchemaForm.Unqualified)] string invoiceReference)
        {
            var r = new erswsResponse();
            lock (Cerrojo)
            {
                var t = TerminalDelContexto(Leer(), context);
                if (t == null) return Respuesta(r, 10, "Authentication failed");
                var l = Leer(Facturas);
                var f = Factura(l, t, invoiceReference, 0);
                if (f == null) return Respuesta(r, 40, "Invoice not found");
                if (f[4] == invoiceStatus.PAID.ToString()) return Respuesta(r, 41, "Invoice already paid");
                f[4] = invoiceStatus.CANCELED.ToString();
                Grabar(l, Facturas);
            }
            return Respuesta(r, 0, "SUCCESS");
        }

        [WebMethod]
        [SoapDocumentMethod("", RequestNamespace = Ns.Types, ResponseNamespace = Ns.Types, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        [return: XmlElement("return", Form = XmlSchemaForm.Unqualified)]
        public erswsResponse refundPayment(
            [XmlElement(Form = XmlSchemaForm.Unqualified)] clientContext context,
            [XmlElement(Form = XmlSchemaForm.Unqualified)] string ersReference,
            [XmlElement(Form = XmlSchemaForm.Unqualified)] invoice invoice)
        {
            var r = new erswsResponse();
            lock (Cerrojo)
            {
                var t = TerminalDelContexto(Leer(), context);
                if (t == null) return Respuesta(r, 10, "Authentication failed");
                var l = Leer(Facturas);
                var f = Factura(l, t, ersReference, 5);
                if (f == null || f[5] == "") return Respuesta(r, 40, "Payment not found");
                if (f[4] != invoiceStatus.PAID.ToString()) return Respuesta(r, 42, "Payment not refundable");
                decimal pagado = decimal.Parse(f[3], CultureInfo.InvariantCulture);
                decimal devuelto = invoice != null && invoice.totalAmount != null ? Math.Abs(invoice.totalAmount.value) : pagado;
                if (devuelto > pagado) return Respuesta(r, 43, "Refund above the payment");
                f[3] = (pagado - devuelto).ToString(CultureInfo.InvariantCulture);
                if (pagado == devuelto) f[4] = invoiceStatus.CANCELED.ToString();
                Grabar(l, Facturas);
            }
            return Respuesta(r, 0, "SUCCESS");
        }
    }
}
