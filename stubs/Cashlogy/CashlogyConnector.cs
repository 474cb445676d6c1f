// Stands in for the Cashlogy cash machine and its connector program (CashlogyConnector), which 018's
// CASHLOGY class starts (path from the parameter RutaConectorCashLogyPOS) and talks to on 127.0.0.1:8092
// with "#"-delimited ASCII commands. A plain machine holding one cash level (cents):
//   #I#            start                        -> #0#
//   #A#1#          pay in: the operator puts in the float given at start (fondo=<cents>, default 10000)
//                                               -> #0#<paid in>#
//   #T#1#          cash held                    -> #0#<recycler>#<stacker>#
//   #R#1#          pay out: everything held is taken out -> #0#<taken>#
//   #C#<operation>#<shop>#<cents>#...#  collect: the customer pays with the smallest number of 5.00 notes
//                  covering the amount and gets the change; a negative amount is paid out from what is held
//                                               -> #0#<inserted>#<change given>#0#
//   #G#<flags>#    back office                  -> #0#
//   #E#            end                          -> #0#
// Anything else -> #ER:BAD_DATA#.
// Usage: mono CashlogyConnector.exe [port=8092] [fondo=<cents>]
using System;
using System.Globalization;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace Cashlogy
{
    public class CashlogyConnector
    {
        private readonly object sync = new object();
        private readonly TcpListener listener;
        private readonly long fondo;
        private long recycler;

        public CashlogyConnector(int port, long fondo)
        {
            this.fondo = fondo;
            listener = new TcpListener(IPAddress.Loopback, port);
        }

        public static int Main(string[] args)
        {
            int port = 8092;
            long fondo = 10000;
            foreach (string a in args)
            {
                if (a.StartsWith("port=", StringComparison.OrdinalIgnoreCase)) port = int.Parse(a.Substring(5), CultureInfo.InvariantCulture);
                else if (a.StartsWith("fondo=", StringComparison.OrdinalIgnoreCase)) fondo = long.Parse(a.Substring(6), CultureInfo.InvariantCulture);
                else
                {
                    Console.Error.WriteLine("usage: CashlogyConnector.exe [port=8092] [fondo=<cents>]");
                    return 1;
                }
            }
            var machine = new CashlogyConnector(port, fondo);
            try { machine.Start(); }
            catch (SocketException e)
            {
                Console.Error.WriteLine("Cashlogy: port " + port + ": " + e.Message);
                return 1;
            }
            Console.WriteLine("Cashlogy listening on 127.0.0.1:" + port);
            Thread.Sleep(Timeout.Infinite);
            return 0;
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
                    byte[] buffer = new byte[4096];
                    int n;
                    while ((n = stream.Read(buffer, 0, buffer.Length)) > 0)
                    {
                        string command = Encoding.ASCII.GetString(buffer, 0, n);
                        string reply = Execute(command);
                        Console.WriteLine("Cashlogy " + command + " -> " + reply);
                        byte[] bytes = Encoding.ASCII.GetBytes(reply);
                        stream.Write(bytes, 0, bytes.Length);
                        stream.Flush();
                        if (command.StartsWith("#E#", StringComparison.Ordinal)) break;
                    }
                }
            }
            catch (IOException) { }
            catch (SocketException) { }
        }

        public string Execute(string command)
        {
            string[] p = command.Split('#');
            if (p.Length < 3 || p[0] != "") return "#ER:BAD_DATA#";
            lock (sync)
            {
                switch (p[1])
                {
                    case "I":
                    case "E":
                    case "G":
                        return "#0#";
                    case "A":
                        recycler += fondo;
                        return "#0#" + fondo + "#";
                    case "T":
                        return "#0#" + recycler + "#0#";
                    case "R":
                        long taken = recycler;
                        recycler = 0;
                        return "#0#" + taken + "#";
                    case "C":
                        long cents;
                        if (p.Length < 6 || !long.TryParse(p[4], NumberStyles.Integer, CultureInfo.InvariantCulture, out cents))
                            return "#ER:BAD_DATA#";
                        long inserted = 0, change;
                        if (cents >= 0)
                        {
                            inserted = (cents + 499) / 500 * 500;
                            change = inserted - cents;
                        }
                        else
                            change = Math.Min(-cents, recycler);
                        recycler += inserted - change;
                        return "#0#" + inserted + "#" + change + "#0#";
                    default:
                        return "#ER:BAD_DATA#";
                }
            }
        }
    }
}
