// Stands in for the outside SMS gateway that 018's EnviarSMS (EnviarSMS.vb) calls: an XML
// document in the "xml" query argument of a POST to /xmlapi/smsgw.cgi. An <sms> (user, password,
// src, dst/num, txt, schedule) is checked against the account, appended to the outbox file and
// charged one credit per number; a <userinfo> returns the credit left. Answers
// <result><status>100</status>...</result> when done, another status and <msg> when refused.
// Start: SmsGateway <port> <user> <password> <credit> <outbox file>
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Xml;

namespace SmsGateway
{
    public static class Program
    {
        static string usuario, clave, buzon;
        static int credito;
        static readonly object bloqueo = new object();

        public static int Main(string[] args)
        {
            if (args.Length < 5)
            {
                Console.Error.WriteLine("SmsGateway <port> <user> <password> <credit> <outbox file>");
                return 1;
            }
            usuario = args[1]; clave = args[2]; credito = int.Parse(args[3]); buzon = args[4];
            // A plain TCP listener: the till POSTs with no body and no Content-Length, which
            // HttpListener refuses (411) before the request reaches this code.
            var oyente = new TcpListener(IPAddress.Loopback, int.Parse(args[0]));
            oyente.Start();
            Console.WriteLine("SMS gateway on http://127.0.0.1:" + args[0] + "/xmlapi/smsgw.cgi");
            while (true)
            {
                using (var cliente = oyente.AcceptTcpClient())
                {
                    try { Conversar(cliente.GetStream()); }
                    catch (Exception ex) { Console.Error.WriteLine(ex.Message); }
                }
            }
        }

        static void Conversar(NetworkStream flujo)
        {
            var lector = new StreamReader(flujo, Encoding.ASCII);
            string linea = lector.ReadLine() ?? "";
            int largo = 0;
            string cabecera;
            while (!string.IsNullOrEmpty(cabecera = lector.ReadLine()))
                if (cabecera.StartsWith("Content-Length:", StringComparison.OrdinalIgnoreCase)) int.TryParse(cabecera.Substring(15).Trim(), out largo);
            if (largo > 0) lector.ReadBlock(new char[largo], 0, largo);
            // "POST /xmlapi/smsgw.cgi?xml=... HTTP/1.1"
            string[] partes = linea.Split(' ');
            string ruta = partes.Length > 1 ? partes[1] : "";
            string xml = null;
            int q = ruta.IndexOf('?');
            if (ruta.StartsWith("/xmlapi/smsgw.cgi") && q >= 0)
                foreach (string par in ruta.Substring(q + 1).Split('&'))
                    // The till's URL is escaped by System.Uri (a space is %20), so '+' is itself (+34...).
                    if (par.StartsWith("xml=")) xml = Uri.UnescapeDataString(par.Substring(4));
            string respuesta;
            try { respuesta = Atender(xml); }
            catch (Exception ex) { respuesta = Resultado("-1", "Error: " + ex.Message, null); }
            byte[] cuerpo = Encoding.UTF8.GetBytes(respuesta);
            byte[] cab = Encoding.ASCII.GetBytes("HTTP/1.1 200 OK\r\nContent-Type: text/xml\r\nContent-Length: " + cuerpo.Length + "\r\nConnection: close\r\n\r\n");
            flujo.Write(cab, 0, cab.Length);
            flujo.Write(cuerpo, 0, cuerpo.Length);
            flujo.Flush();
        }

        static string Atender(string xml)
        {
            if (string.IsNullOrEmpty(xml)) return Resultado("-1", "No XML", null);
            // The till declares XML 1.1, which System.Xml does not read; the body is plain 1.0.
            xml = System.Text.RegularExpressions.Regex.Replace(xml, @"^\s*<\?xml[^>]*\?>", "");
            var doc = new XmlDocument();
            doc.LoadXml(xml);
            var raiz = doc.DocumentElement;
            string user = Texto(raiz, "user"), password = Texto(raiz, "password");
            // The till sends "<account>@<domain>".
            string cuenta = user.Contains("@") ? user.Substring(0, user.IndexOf('@')) : user;
            if (cuenta != usuario || password != clave) return Resultado("-2", "Authentication failed", null);
            lock (bloqueo)
            {
                if (raiz.Name == "userinfo") return Resultado("100", "OK", credito.ToString());
                if (raiz.Name != "sms") return Resultado("-1", "Unknown request " + raiz.Name, null);
                var numeros = raiz.SelectNodes("dst/num");
                string texto = Texto(raiz, "txt");
                if (numeros.Count == 0) return Resultado("-3", "No destination", null);
                if (texto == "") return Resultado("-4", "Empty message", null);
                if (numeros.Count > credito) return Resultado("-5", "Not enough credit", null);
                foreach (XmlNode n in numeros)
                {
                    File.AppendAllText(buzon, string.Format("{0:yyyy-MM-dd HH:mm:ss}\t{1}\t{2}\t{3}\t{4}{5}",
                        DateTime.Now, Texto(raiz, "src"), n.InnerText, Texto(raiz, "schedule"), texto.Replace("\r", " ").Replace("\n", " "), Environment.NewLine));
                    credito--;
                }
                return Resultado("100", "OK", credito.ToString());
            }
        }

        static string Texto(XmlNode raiz, string nombre)
        {
            var n = raiz.SelectSingleNode(nombre);
            return n == null ? "" : n.InnerText;
        }

        static string Resultado(string estado, string mensaje, string credito)
        {
            var sb = new StringBuilder("<?xml version=\"1.0\" encoding=\"UTF-8\"?><result>");
            sb.Append("<status>").Append(estado).Append("</status><msg>").Append(EscaparXml(mensaje)).Append("</msg>");
            if (credito != null) sb.Append("<userinfo><credit>").Append(credito).Append("</credit></userinfo>");
            return sb.Append("</result>").ToString();
        }

        static string EscaparXml(string s) => System.Security.SecurityElement.Escape(s);
    }
}
