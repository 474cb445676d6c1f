// Stands in for the card payment terminals that the point of sale (018, PasarelaPago) reaches over TCP:
// PayLINK EMV (port 8888), ConexFlow (port 5001) and the KSS kiosk (port 80). Plain terminals: each answers
// a request with the amount it was sent, a new transaction number and the time, approving or declining
// every operation as it was told when started.
// Usage: mono PaymentTerminal.exe aprobar|denegar [<address>] [emv[:<port>]] [conexflow[:<port>]] [kss[:<port>]]
// (address 127.0.0.1 unless another is given; with no terminal named, all three on their ports).
using System;
using System.Collections.Generic;
using System.Net;
using System.Threading;

namespace PaymentTerminal
{
    public static class Program
    {
        public static int Main(string[] args)
        {
            if (args.Length < 1 || (args[0] != "aprobar" && args[0] != "denegar"))
            {
                Console.Error.WriteLine("usage: PaymentTerminal.exe aprobar|denegar [<address>] [emv[:<port>]] [conexflow[:<port>]] [kss[:<port>]]");
                return 1;
            }
            bool approve = args[0] == "aprobar";
            IPAddress address = IPAddress.Loopback;
            var names = new List<string>();
            for (int i = 1; i < args.Length; i++)
            {
                IPAddress a;
                if (IPAddress.TryParse(args[i], out a)) address = a;
                else names.Add(args[i]);
            }
            if (names.Count == 0) names.AddRange(new[] { "emv", "conexflow", "kss" });
            var terminals = new List<Terminal>();
            foreach (string n in names)
            {
                string[] p = n.Split(':');
                Terminal t = Terminal.Create(p[0], address, p.Length > 1 ? int.Parse(p[1]) : -1, approve);
                if (t == null)
                {
                    Console.Error.WriteLine("unknown terminal: " + p[0]);
                    return 1;
                }
                t.Start();
                terminals.Add(t);
                Console.WriteLine(t.Name + " listening on " + t.EndPoint + (approve ? " (approving)" : " (declining)"));
            }
            Thread.Sleep(Timeout.Infinite);
            return 0;
        }
    }
}
