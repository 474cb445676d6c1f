// Stands in for the outside mobile-payment SOAP service (ERSWSExternalClientServiceImplService) that
// 021_SynoVo registers the till with. A plain stand-in: terminals are kept in App_Data/terminales.txt
// of the site; registerTerminal gives each new external terminal id a terminal id, assignFenvobexId
// and unregisterTerminal act on the terminal that the context names (TERMINALID + its password).
// The payment operations (sendInvoice, getPaymentStatus, cancelInvoice, refundPayment) are in Pagos.cs.
using System;
using System.Collections.Generic;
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
    public class principalId
    {
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public string id;
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public string type;
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public string userId;
    }

    [XmlType(Namespace = Ns.Types)]
    public class clientContext
    {
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public string channel;
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public string clientComment;
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public string clientId;
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public string clientReference;
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public long clientRequestTimeout;
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public principalId initiatorPrincipalId;
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public string password;
    }

    [XmlType(Namespace = Ns.Types)]
    [XmlInclude(typeof(erswsRegisterTerminalResponse))]
    public class erswsResponse
    {
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public string ersReference;
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public int resultCode;
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public string resultDescription;
    }

    [XmlType(Namespace = Ns.Types)]
    public class erswsRegisterTerminalResponse : erswsResponse
    {
        [XmlElement(Form = XmlSchemaForm.Unqualified)] public string terminalId;
    }

    static class Ns
    {
        public const string Types = "http://external.interfaces.ers.seamless.com/";
    }

    [WebService(Namespace = "http://externalclientservice.cashregister.seamless.com/")]
    [WebServiceBinding(Name = "ERSWSExternalClientServiceImplServiceSoapBinding", Namespace = "http://externalclientservice.cashregister.seamless.com/")]
    [SoapDocumentService(RoutingStyle = SoapServiceRoutingStyle.RequestElement)]
    public partial class ERSWSExternalClientServiceImplService : WebService
    {
        private static readonly object Cerrojo = new object();

        // One line per terminal: terminalId|externalTerminalId|password|name|fenvobexId
        private const string Terminales = "terminales.txt";

        // A file of the site's App_Data: one record per line, its fields separated by '|'.
        private static string Fichero(string nombre)
        {
            string dir = HttpRuntime.AppDomainAppPath + "App_Data";
            Directory.CreateDirectory(dir);
            return Path.Combine(dir, nombre);
        }

        private static List<string[]> Leer(string nombre = Terminales)
        {
            var l = new List<string[]>();
            if (File.Exists(Fichero(nombre)))
                foreach (var s in File.ReadAllLines(Fichero(nombre)))
                    if (s.Length > 0) l.Add(s.Split('|'));
            return l;
        }

        private static void Grabar(List<string[]> l, string nombre = Terminales)
        {
            var lineas = new List<string>();
            foreach (var t in l) lineas.Add(string.Join("|", t));
            File.WriteAllLines(Fichero(nombre), lineas.ToArray());
        }

        private static T Respuesta<T>(T r, int code, string text) where T : erswsResponse
        {
            r.ersReference = DateTime.Now.ToString("yyyyMMddHHmmssfff");
            r.resultCode = code;
            r.resultDescription = text;
            return r;
        }

        private static string[] TerminalDelContexto(List<string[]> l, clientContext context)
        {
            if (context == null || context.initiatorPrincipalId == null || context.initiatorPrincipalId.type != "TERMINALID") return null;
            foreach (var t in l)
                if (t[0] == context.initiatorPrincipalId.id && t[2] == (context.password ?? "")) return t;
            return null;
        }

        [WebMethod]
        [SoapDocumentMethod("", RequestNamespace = Ns.Types, ResponseNamespace = Ns.Types, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        [return: XmlElement("return", Form = XmlSchemaForm.Unqualified)]
        public erswsRegisterTerminalResponse registerTerminal(
            [XmlElement(Form = XmlSchemaForm.Unqualified)] clientContext context,
            [XmlElement(Form = XmlSchemaForm.Unqualified)] string externalTerminalId,
            [XmlElement(Form = XmlSchemaForm.Unqualified)] string password,
            [XmlElement(Form = XmlSchemaForm.Unqualified)] string name)
        {
            var r = new erswsRegisterTerminalResponse();
            if (context == null || context.initiatorPrincipalId == null || string.IsNullOrEmpty(context.initiatorPrincipalId.id) || string.IsNullOrEmpty(context.password))
                return Respuesta(r, 10, "Authentication failed");
            if (string.IsNullOrEmpty(externalTerminalId) || string.IsNullOrEmpty(password))
                return Respuesta(r, 20, "Missing terminal id or password");
            lock (Cerrojo)
            {
                var l = Leer();
                foreach (var t in l)
                    if (t[1] == externalTerminalId) return Respuesta(r, 30, "Terminal already registered");
                int n = 0;
                foreach (var t in l) n = Math.Max(n, int.Parse(t[0].Substring(3)));
                r.terminalId = "TRM" + (n + 1).ToString("000000");
                l.Add(new[] { r.terminalId, externalTerminalId, password, (name ?? "").Replace("|", " "), "" });
                Grabar(l);
            }
            return Respuesta(r, 0, "SUCCESS");
        }

        [WebMethod]
        [SoapDocumentMethod("", RequestNamespace = Ns.Types, ResponseNamespace = Ns.Types, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        [return: XmlElement("return", Form = XmlSchemaForm.Unqualified)]
        public erswsResponse assignFenvobexId(
            [XmlElement(Form = XmlSchemaForm.Unqualified)] clientContext context,
            [XmlElement(Form = XmlSchemaForm.Unqualified)] string fenvobexId)
        {
            var r = new erswsResponse();
            if (string.IsNullOrEmpty(fenvobexId)) return Respuesta(r, 20, "Missing FENVOBEX id");
            lock (Cerrojo)
            {
                var l = Leer();
                var t = TerminalDelContexto(l, context);
                if (t == null) return Respuesta(r, 10, "Authentication failed");
                foreach (var o in l)
                    if (o != t && o[4] == fenvobexId) return Respuesta(r, 31, "FENVOBEX id already assigned");
                t[4] = fenvobexId.Replace("|", " ");
                Grabar(l);
            }
            return Respuesta(r, 0, "SUCCESS");
        }

        [WebMethod]
        [SoapDocumentMethod("", RequestNamespace = Ns.Types, ResponseNamespace = Ns.Types, Use = SoapBindingUse.Literal, ParameterStyle = SoapParameterStyle.Wrapped)]
        [return: XmlElement("return", Form = XmlSchemaForm.Unqualified)]
        public erswsResponse unregisterTerminal([XmlElement(Form = XmlSchemaForm.Unqualified)] clientContext context)
        {
            var r = new erswsResponse();
            lock (Cerrojo)
            {
                var l = Leer();
                var t = TerminalDelContexto(l, context);
                if (t == null) return Respuesta(r, 10, "Authentication failed");
                l.Remove(t);
                Grabar(l);
            }
            return Respuesta(r, 0, "SUCCESS");
        }
    }
}
