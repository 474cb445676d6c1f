// Stands in for SQL Server itself (which no package serves here): a TDS server on 127.0.0.1 that
// Mono's System.Data.SqlClient talks to. Each database is a SQLite file <name>.mdf in the data
// folder; the login given on the command line is the only one accepted.
//
//   mono SqlServer.exe <port> <data folder> <user> <password> [<database> <script.sql>]
//
// <port> may be written <loopback address>:<port> (e.g. 127.0.0.5:1433) to listen on another
// loopback address than 127.0.0.1.
// With a database and a T-SQL script, the database is made anew from the script (batches split at
// GO lines) before the server starts listening. "listening on <address>:<port>" is printed once it
// accepts connections.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;

namespace SqlServerStandIn
{
    /// <summary>What sysprocesses shows of one client.</summary>
    class SessionInfo
    {
        public int Spid;
        public string Host, Program, Login, NetAddress, Database;
        public DateTime LoginTime = DateTime.Now, LastBatch = DateTime.Now;
    }

    class Server
    {
        readonly Dictionary<int, SessionInfo> sessions = new Dictionary<int, SessionInfo>();
        int lastSpid = 50;

        public SessionInfo AddSession(string host, string program, string login, string netAddress)
        {
            lock (sessions)
            {
                var s = new SessionInfo { Spid = ++lastSpid, Host = host, Program = program, Login = login, NetAddress = netAddress };
                sessions[s.Spid] = s;
                return s;
            }
        }

        public void RemoveSession(SessionInfo s) { if (s != null) lock (sessions) sessions.Remove(s.Spid); }

        public List<SessionInfo> SessionList() { lock (sessions) return new List<SessionInfo>(sessions.Values); }

        public string DataFolder, User, Password;
        readonly object logLock = new object();

        /// <summary>To stderr, or to the file SQLSTANDIN_TRACE names (when it is not "1").</summary>
        public void Log(string s)
        {
            string f = Environment.GetEnvironmentVariable("SQLSTANDIN_TRACE");
            lock (logLock)
                if (!string.IsNullOrEmpty(f) && f != "1") File.AppendAllText(f, s + Environment.NewLine);
                else Console.Error.WriteLine(s);
        }

        public static int Main(string[] args)
        {
            if (args.Length < 4)
            {
                Console.Error.WriteLine("usage: SqlServer.exe [<loopback address>:]<port> <data folder> <user> <password> [<database> <script.sql>]");
                return 2;
            }
            var s = new Server { DataFolder = Path.GetFullPath(args[1]), User = args[2], Password = args[3] };
            Directory.CreateDirectory(s.DataFolder);
            if (!File.Exists(s.PathOf("master"))) s.CreateDatabaseFile("master");
            if (args.Length >= 6)
            {
                string err = s.RunScript(args[4], File.ReadAllText(args[5]));
                if (err != null) { Console.Error.WriteLine(err); return 1; }
            }
            // "<port>" listens on 127.0.0.1; "<loopback address>:<port>" (127.x.x.x) lets a test take port 1433 of
            // an address of its own while another server holds 127.0.0.1:1433
            var address = IPAddress.Loopback;
            string port = args[0];
            int colon = port.LastIndexOf(':');
            if (colon > 0)
            {
                address = IPAddress.Parse(port.Substring(0, colon));
                port = port.Substring(colon + 1);
                if (!IPAddress.IsLoopback(address)) { Console.Error.WriteLine("only loopback addresses are served"); return 2; }
            }
            var listener = new TcpListener(address, int.Parse(port));
            listener.Start();
            Console.WriteLine("listening on " + address + ":" + ((IPEndPoint)listener.LocalEndpoint).Port);
            Console.Out.Flush();
            while (true)
            {
                var c = listener.AcceptTcpClient();
                c.NoDelay = true;
                var session = new Session(s, c);
                new Thread(session.Run) { IsBackground = true }.Start();
            }
        }

        /// <summary>Makes the database anew and runs the script's batches in it; returns the first error or null.</summary>
        public string RunScript(string database, string script)
        {
            DropDatabaseFiles(database);
            CreateDatabaseFile(database);
            using (var e = new Engine(this, database))
            {
                foreach (var batch in Regex.Split(script, @"^\s*GO\s*(?:--.*)?$", RegexOptions.Multiline | RegexOptions.IgnoreCase))
                {
                    if (batch.Trim().Length == 0) continue;
                    foreach (var o in e.ExecuteBatch(batch, null))
                        if (o.Error != null) return "script error: " + o.Error.Message + "\n in batch:\n" + batch;
                }
            }
            return null;
        }

        // ------------------------------------------------------------------ database files

        static string Clean(string name) { return name.Trim().Trim('[', ']', '"'); }

        public string NameOf(string db)
        {
            db = Clean(db);
            // only a database's own files name it (a script or backup of the same name beside them does not)
            foreach (var f in Directory.GetFiles(DataFolder))
            {
                string ext = Path.GetExtension(f).ToLowerInvariant();
                if (ext != ".mdf" && ext != ".link") continue;
                string n = Path.GetFileNameWithoutExtension(f);
                if (n.Equals(db, StringComparison.OrdinalIgnoreCase)) return n;
            }
            return db;
        }

        /// <summary>Path of a database's SQLite file: data/<name>.mdf, or the file it was attached from.</summary>
        public string PathOf(string db)
        {
            db = NameOf(db);
            string link = Path.Combine(DataFolder, db + ".link");
            if (File.Exists(link)) return File.ReadAllText(link).Trim();
            return Path.Combine(DataFolder, db + ".mdf");
        }

        public bool Exists(string db)
        {
            return File.Exists(PathOf(db)) && !File.Exists(Path.Combine(DataFolder, NameOf(db) + ".detached"));
        }

        public static string OsPath(string p)
        {
            p = p.Trim().Replace('\\', '/');
            if (p.Length >= 2 && p[1] == ':') p = p.Substring(2);
            return p;
        }

        public void CreateDatabaseFile(string db)
        {
            db = Clean(db);
            string path = Path.Combine(DataFolder, db + ".mdf");
            using (var c = new Mono.Data.Sqlite.SqliteConnection("Data Source=" + path + ";Version=3;"))
            {
                c.Open();
                Engine.Run(c, "PRAGMA user_version=1;");
            }
        }

        public void DropDatabaseFiles(string db)
        {
            db = NameOf(db);
            foreach (var ext in new[] { ".mdf", ".link", ".detached" })
            {
                string f = Path.Combine(DataFolder, db + ext);
                if (File.Exists(f)) File.Delete(f);
            }
        }

        public void Detach(string db)
        {
            if (!Exists(db)) throw new SqlError("The database '" + Clean(db) + "' does not exist. Supply a valid database name.", 15010);
            File.WriteAllText(Path.Combine(DataFolder, NameOf(db) + ".detached"), "");
        }

        public void Attach(string db, string file)
        {
            db = Clean(db);
            if (Exists(db)) throw new SqlError("Database '" + db + "' already exists. Choose a different database name.", 1801);
            string path = Path.GetFullPath(OsPath(file));
            if (!File.Exists(path)) throw new SqlError("Unable to open the physical file \"" + file + "\".", 5120);
            string own = Path.Combine(DataFolder, db + ".mdf");
            string marker = Path.Combine(DataFolder, db + ".detached");
            if (File.Exists(marker)) File.Delete(marker);
            if (!path.Equals(own, StringComparison.Ordinal)) File.WriteAllText(Path.Combine(DataFolder, db + ".link"), path);
        }

        /// <summary>Databases shown by sysdatabases / sys.databases.</summary>
        public List<KeyValuePair<string, string>> Databases()
        {
            var res = new List<KeyValuePair<string, string>>();
            var seen = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            foreach (var f in Directory.GetFiles(DataFolder))
            {
                string ext = Path.GetExtension(f).ToLowerInvariant();
                if (ext != ".mdf" && ext != ".link") continue;
                string n = Path.GetFileNameWithoutExtension(f);
                if (!seen.Add(n) || !Exists(n)) continue;
                res.Add(new KeyValuePair<string, string>(n, PathOf(n)));
            }
            res.Sort((a, b) => a.Key.Equals("master", StringComparison.OrdinalIgnoreCase) ? -1 : b.Key.Equals("master", StringComparison.OrdinalIgnoreCase) ? 1 : string.Compare(a.Key, b.Key, StringComparison.OrdinalIgnoreCase));
            return res;
        }
    }
}
