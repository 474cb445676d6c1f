// Stands in for the card payment terminals (PayLINK EMV, ConexFlow, KSS) that 018's PasarelaPago talks to
// over TCP: the listener they share. Each connection gets one request and one reply (ConexFlow a closing
// exchange after it); what is answered is computed from the request by the terminal's protocol.
using System;
using System.Globalization;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace PaymentTerminal
{
    public abstract class Terminal
    {
        private static int lastOperation = (int)(DateTime.Now.Ticks / TimeSpan.TicksPerSecond % 1000000) * 100;
        private TcpListener listener;

        protected Terminal(IPAddress address, int port, bool approve)
        {
            Approve = approve;
            listener = new TcpListener(address, port);
        }

        public bool Approve { get; private set; }
        public abstract string Name { get; }
        public IPEndPoint EndPoint { get { return (IPEndPoint)listener.LocalEndpoint; } }

        /// <summary>The terminal of that name ("emv", "conexflow", "kss"); port -1 is its usual port.</summary>
        public static Terminal Create(string name, IPAddress address, int port, bool approve)
        {
            switch (name.ToLowerInvariant())
            {
                case "emv": return new PayLinkEmv(address, port < 0 ? 8888 : port, approve);
                case "conexflow": return new ConexFlow(address, port < 0 ? 5001 : port, approve);
                case "kss": return new Kss(address, port < 0 ? 80 : port, approve);
                default: return null;
            }
        }

        public void Start()
        {
            listener.Start();
            new Thread(Accept) { IsBackground = true }.Start();
        }

        public void Stop()
        {
            listener.Stop();
        }

        private void Accept()
        {
            while (true)
            {
                TcpClient client;
                try { client = listener.AcceptTcpClient(); }
                catch (SocketException) { return; }
                catch (ObjectDisposedException) { return; }
                new Thread(() => Serve(client)) { IsBackground = true }.Start();
            }
        }

        private void Serve(TcpClient client)
        {
            try
            {
                using (client)
                {
                    NetworkStream stream = client.GetStream();
                    string request = Read(stream);
                    if (request.Length == 0) return;
                    Console.WriteLine(Name + " <- " + request);
                    string reply = Answer(request);
                    Console.WriteLine(Name + " -> " + reply);
                    Write(stream, reply);
                    string next;
                    while ((next = Read(stream)).Length > 0)
                    {
                        string more = AnswerAfter(next);
                        if (more == null) break;
                        Write(stream, more);
                    }
                }
            }
            catch (IOException) { }
            catch (SocketException) { }
            catch (Exception e) { Console.Error.WriteLine(Name + ": " + e.Message); }
        }

        /// <summary>What arrives in one go: the first chunk and whatever follows it without a pause.</summary>
        protected static string Read(NetworkStream stream)
        {
            var text = new StringBuilder();
            byte[] buffer = new byte[8192];
            int n = stream.Read(buffer, 0, buffer.Length);
            while (n > 0)
            {
                text.Append(Encoding.ASCII.GetString(buffer, 0, n));
                if (!stream.DataAvailable) Thread.Sleep(50);
                if (!stream.DataAvailable) break;
                n = stream.Read(buffer, 0, buffer.Length);
            }
            return text.ToString();
        }

        private static void Write(NetworkStream stream, string text)
        {
            byte[] bytes = Encoding.ASCII.GetBytes(text);
            stream.Write(bytes, 0, bytes.Length);
            stream.Flush();
        }

        protected abstract string Answer(string request);

        /// <summary>The answer to what the client sends after the reply; null ends the exchange.</summary>
        protected virtual string AnswerAfter(string request)
        {
            return null;
        }

        protected static int NewOperation()
        {
            return Interlocked.Increment(ref lastOperation);
        }

        /// <summary>An authorisation number computed from the operation and the amount.</summary>
        protected static string Authorisation(int operation, long cents)
        {
            return ((operation * 7919L + cents) % 1000000).ToString("000000", CultureInfo.InvariantCulture);
        }

        protected static long Cents(string digits)
        {
            long cents;
            return long.TryParse(digits.Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, out cents) ? cents : 0;
        }

        /// <summary>An amount in units as the till reads it back (CDbl with its culture: this machine's).</summary>
        protected static string Units(long cents)
        {
            return (cents / 100m).ToString("0.00", CultureInfo.CurrentCulture);
        }
    }
}
