// Stands in for SQL Server's session handling: pre-login, login, SQL batches, RPC calls
// (sp_executesql and stored procedures), transaction requests and attention, one client each.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net.Sockets;
using System.Text;

namespace SqlServerStandIn
{
    class Session
    {
        readonly Server server;
        readonly TcpClient client;
        TdsStream tds;
        Engine engine;
        string loginDatabase;
        SessionInfo info;

        public Session(Server server, TcpClient client) { this.server = server; this.client = client; }

        public void Run()
        {
            try
            {
                using (client)
                {
                    tds = new TdsStream(client.GetStream());
                    TdsMessage m;
                    while ((m = tds.Read()) != null)
                    {
                        switch (m.Type)
                        {
                            case 0x12: PreLogin(); break;
                            case 0x10: if (!Login(m.Data)) return; break;
                            case 0x01: case 0x03: case 0x0E:
                                try
                                {
                                    if (m.Type == 0x01) Batch(m);
                                    else if (m.Type == 0x03) Rpc(m);
                                    else Transaction(m);
                                }
                                catch (Exception ex) when (!(ex is IOException) && !(ex is SocketException))
                                {
                                    // a request this stand-in cannot take is answered as an error, and the session goes on
                                    server.Log("request: " + ex);
                                    var t = new TokenWriter();
                                    t.Message(true, 50000, 1, 16, ex.Message);
                                    t.Done(0xFD, 0x02, 0, 0); t.Flush();
                                    tds.Send(4, t.ToArray());
                                }
                                break;
                            // An attention is acknowledged at once with a DONE carrying the
                            // attention bit. Each request here is answered in full before the next
                            // message is read, so nothing is ever cancelled, unlike SQL Server,
                            // which stops the running request.
                            case 0x06:
                                {
                                    var t = new TokenWriter(); t.Done(0xFD, 0x20, 0, 0); t.Flush(); tds.Send(4, t.ToArray());
                                    break;
                                }
                        }
                    }
                }
            }
            catch (IOException) { }
            catch (SocketException) { }
            catch (Exception ex) { server.Log("session: " + ex); }
            finally { if (engine != null) engine.Dispose(); server.RemoveSession(info); }
        }

        void PreLogin()
        {
            // VERSION, ENCRYPTION (not supported), INSTOPT, THREADID, MARS; then their data.
            var opts = new List<KeyValuePair<byte, byte[]>>
            {
                new KeyValuePair<byte, byte[]>(0, new byte[] { 11, 0, 0x0B, 0xB8, 0, 0 }),
                new KeyValuePair<byte, byte[]>(1, new byte[] { 2 }),
                new KeyValuePair<byte, byte[]>(2, new byte[] { 0 }),
                new KeyValuePair<byte, byte[]>(3, new byte[0]),
                new KeyValuePair<byte, byte[]>(4, new byte[] { 0 }),
            };
            var ms = new MemoryStream();
            int off = opts.Count * 5 + 1;
            foreach (var o in opts)
            {
                ms.WriteByte(o.Key); ms.WriteByte((byte)(off >> 8)); ms.WriteByte((byte)off);
                ms.WriteByte((byte)(o.Value.Length >> 8)); ms.WriteByte((byte)o.Value.Length);
                off += o.Value.Length;
            }
            ms.WriteByte(0xFF);
            foreach (var o in opts) ms.Write(o.Value, 0, o.Value.Length);
            tds.Send(4, ms.ToArray());
        }

        static string LoginString(byte[] d, int pos, bool password = false)
        {
            int off = BitConverter.ToUInt16(d, pos), len = BitConverter.ToUInt16(d, pos + 2);
            var b = new byte[len * 2];
            Buffer.BlockCopy(d, off, b, 0, b.Length);
            if (password)
                for (int i = 0; i < b.Length; i++)
                {
                    int x = b[i] ^ 0xA5;
                    b[i] = (byte)(((x & 0x0F) << 4) | (x >> 4));
                }
            return Encoding.Unicode.GetString(b);
        }

        bool Login(byte[] d)
        {
            int packetSize = BitConverter.ToInt32(d, 8);
            string user = LoginString(d, 40), pwd = LoginString(d, 44, true), db = LoginString(d, 68);
            var t = new TokenWriter();
            if (!string.Equals(user, server.User, StringComparison.OrdinalIgnoreCase) || pwd != server.Password)
            {
                t.Message(true, 18456, 1, 14, "Login failed for user '" + user + "'.");
                t.Done(0xFD, 0x02, 0, 0); t.Flush();
                tds.Send(4, t.ToArray());
                return false;
            }
            if (string.IsNullOrEmpty(db)) db = "master";
            try { engine = new Engine(server, db); }
            catch (SqlError e)
            {
                t.Message(true, 4060, 1, 11, "Cannot open database \"" + db + "\" requested by the login. The login failed. " + e.Message);
                t.Message(true, 18456, 1, 14, "Login failed for user '" + user + "'.");
                t.Done(0xFD, 0x02, 0, 0); t.Flush();
                tds.Send(4, t.ToArray());
                return false;
            }
            loginDatabase = engine.Database;
            var ep = client.Client.RemoteEndPoint as System.Net.IPEndPoint;
            info = server.AddSession(LoginString(d, 36), LoginString(d, 48), user, ep != null ? ep.Address.ToString() : "");
            info.Database = engine.Database;
            engine.Spid = info.Spid;
            if (packetSize >= 512 && packetSize <= 32767) tds.PacketSize = packetSize;
            t.EnvChange(1, engine.Database, "master");
            t.Message(false, 5701, 2, 0, "Changed database context to '" + engine.Database + "'.");
            t.EnvChangeBytes(7, TokenWriter.Collation, new byte[0]);
            t.EnvChange(2, "us_english", "");
            t.LoginAck();
            t.EnvChange(4, tds.PacketSize.ToString(), "4096");
            t.Done(0xFD, 0, 0, 0);
            t.Flush();
            tds.Send(4, t.ToArray());
            return true;
        }

        void ResetIfAsked(TdsMessage m, TokenWriter t)
        {
            if ((m.Status & 0x08) == 0 && (m.Status & 0x10) == 0) return;
            if (engine.InTransaction) engine.Rollback();
            engine.ResetOptions();
            if (!string.Equals(engine.Database, loginDatabase, StringComparison.OrdinalIgnoreCase))
            {
                string old = engine.Database;
                engine.Use(loginDatabase);
                t.EnvChange(1, engine.Database, old);
            }
        }

        static int SkipHeaders(byte[] d)
        {
            if (d.Length < 4) return 0;
            int total = BitConverter.ToInt32(d, 0);
            return total >= 4 && total <= d.Length ? total : 0;
        }

        void Batch(TdsMessage m)
        {
            var t = new TokenWriter();
            ResetIfAsked(m, t);
            int off = SkipHeaders(m.Data);
            string sql = Encoding.Unicode.GetString(m.Data, off, m.Data.Length - off);
            Reply(t, engine.ExecuteBatch(sql, null), false, null);
        }

        void Reply(TokenWriter t, List<Outcome> outs, bool rpc, Action<TokenWriter> beforeDone)
        {
            if (info != null) { info.LastBatch = DateTime.Now; info.Database = engine.Database; }
            byte doneTok = rpc ? (byte)0xFF : (byte)0xFD;
            bool failed = false;
            foreach (var o in outs)
            {
                if (o.NewDatabase != null)
                {
                    t.EnvChange(1, o.NewDatabase, o.OldDatabase);
                    t.Message(false, 5701, 2, 0, "Changed database context to '" + o.NewDatabase + "'.");
                }
                if (o.TranChange != 0)
                {
                    var desc = BitConverter.GetBytes(engine.TransactionId);
                    if (o.TranChange == 8) t.EnvChangeBytes(8, desc, new byte[0]);
                    else t.EnvChangeBytes(o.TranChange, new byte[0], desc);
                }
                if (o.Error != null)
                {
                    // Every error goes out with state 1 and severity 16 whatever it is; SQL Server
                    // gives each error its own state and severity, and only the number is kept
                    // here.
                    t.Message(true, o.Error.Number, 1, 16, o.Error.Message);
                    t.Done(doneTok, 0x02 | 0x01, 0, 0);
                    failed = true;
                    continue;
                }
                if (o.Message != null) t.Message(false, 0, 1, 0, o.Message);
                if (o.Result != null)
                {
                    t.ColMetaData(o.Result);
                    t.BrowseInfo(o.Result);
                    foreach (var r in o.Result.Rows) t.Row(o.Result, r);
                    t.Done(doneTok, 0x10 | 0x01, TokenWriter.CmdSelect, o.Result.Rows.Count);
                }
                else if (o.Count >= 0)
                    t.Done(doneTok, 0x10 | 0x01, o.Cmd, o.Count);
            }
            if (rpc)
            {
                if (beforeDone != null && !failed) beforeDone(t);
                t.ReturnStatus(failed ? -6 : 0);
                t.Done(0xFE, (ushort)(failed ? 0x02 : 0), 0, 0);
            }
            else
                t.Done(0xFD, (ushort)(failed ? 0x02 : 0), 0, 0);
            t.Flush();
            tds.Send(4, t.ToArray());
        }

        void Transaction(TdsMessage m)
        {
            var t = new TokenWriter();
            ResetIfAsked(m, t);
            int off = SkipHeaders(m.Data);
            int req = BitConverter.ToUInt16(m.Data, off);
            var outs = new List<Outcome>();
            try
            {
                // Only begin, commit and rollback are acted on. The isolation level and name sent
                // with a begin, and the flag asking commit or rollback to start a new transaction,
                // are ignored here. Other request types, such as save points, get an empty answer;
                // SQL Server honours all of these.
                if (req == 5) { engine.Begin(); outs.Add(new Outcome { TranChange = 8 }); }
                else if (req == 7) { if (engine.InTransaction) { outs.Add(new Outcome { TranChange = 9 }); engine.Commit(); } }
                else if (req == 8) { if (engine.InTransaction) { outs.Add(new Outcome { TranChange = 10 }); engine.Rollback(); } }
            }
            catch (SqlError e) { outs.Add(new Outcome { Error = e }); }
            catch (Exception e) { outs.Add(new Outcome { Error = new SqlError(e.Message) }); }
            Reply(t, outs, false, null);
        }

        class Param { public string Name; public bool Output; public object Value; }

        void Rpc(TdsMessage m)
        {
            var t = new TokenWriter();
            ResetIfAsked(m, t);
            var d = m.Data;
            int p = SkipHeaders(d);
            string proc;
            int nameLen = BitConverter.ToUInt16(d, p); p += 2;
            if (nameLen == 0xFFFF)
            {
                int id = BitConverter.ToUInt16(d, p); p += 2;
                // Of the procedure ids, only 10 is known. Others that SQL Server runs by id, such
                // as sp_prepare or sp_execute, become a name of '#' and the id here, which is then
                // run as a stored procedure.
                proc = id == 10 ? "sp_executesql" : "#" + id;
            }
            else { proc = Encoding.Unicode.GetString(d, p, nameLen * 2); p += nameLen * 2; }
            p += 2;
            var ps = new List<Param>();
            // Reading stops at the first batch separator, so a message that holds several RPC
            // calls runs only the first and ignores the rest; SQL Server runs each call in turn.
            while (p < d.Length && d[p] != 0xFF && d[p] != 0x80 && d[p] != 0xFE)
            {
                int nl = d[p++];
                string name = Encoding.Unicode.GetString(d, p, nl * 2); p += nl * 2;
                byte status = d[p++];
                object v = ReadValue(d, ref p);
                ps.Add(new Param { Name = name, Output = (status & 1) != 0, Value = v });
            }
            List<Outcome> outs;
            var vars = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
            if (proc.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase))
            {
                string sql = ps.Count > 0 ? Convert.ToString(ps[0].Value) : "";
                string decl = ps.Count > 1 ? Convert.ToString(ps[1].Value) : "";
                var declared = Engine.ParamNames(decl);
                for (int i = 2; i < ps.Count; i++)
                {
                    string n = string.IsNullOrEmpty(ps[i].Name) ? (i - 2 < declared.Count ? declared[i - 2] : "@p" + i) : ps[i].Name;
                    ps[i].Name = n;
                    vars[n] = ps[i].Value;
                }
                outs = engine.ExecuteBatch(sql, vars, true);
                ps.RemoveRange(0, Math.Min(2, ps.Count));
            }
            else
            {
                foreach (var x in ps) vars[x.Name] = x.Value;
                outs = engine.ExecuteProcedure(proc, vars);
            }
            Reply(t, outs, true, tw =>
            {
                ushort ord = 0;
                foreach (var x in ps)
                {
                    if (x.Output) tw.ReturnValue(ord, x.Name, vars.ContainsKey(x.Name) ? vars[x.Name] : null);
                    ord++;
                }
            });
        }

        static readonly DateTime Base = new DateTime(1900, 1, 1);

        static byte[] Plp(byte[] d, ref int p)
        {
            ulong total = BitConverter.ToUInt64(d, p); p += 8;
            if (total == ulong.MaxValue) return null;
            var ms = new MemoryStream();
            while (true)
            {
                int n = BitConverter.ToInt32(d, p); p += 4;
                if (n == 0) break;
                ms.Write(d, p, n); p += n;
            }
            return ms.ToArray();
        }

        static object ReadValue(byte[] d, ref int p)
        {
            byte type = d[p++];
            switch (type)
            {
                case 0x1F: return null;
                case 0x30: return (long)d[p++];
                case 0x32: return d[p++] != 0;
                case 0x34: p += 2; return (long)BitConverter.ToInt16(d, p - 2);
                case 0x38: p += 4; return (long)BitConverter.ToInt32(d, p - 4);
                case 0x7F: p += 8; return BitConverter.ToInt64(d, p - 8);
                case 0x3E: p += 8; return BitConverter.ToDouble(d, p - 8);
                case 0x3B: p += 4; return (double)BitConverter.ToSingle(d, p - 4);
                case 0x26: case 0x68: case 0x6D: case 0x6E: case 0x6F: case 0x24:
                case 0x6A: case 0x6C:
                    {
                        p++; // max length
                        byte prec = 0, scale = 0;
                        if (type == 0x6A || type == 0x6C) { prec = d[p++]; scale = d[p++]; }
                        int len = d[p++];
                        if (len == 0) return null;
                        int s = p; p += len;
                        switch (type)
                        {
                            case 0x26: return len == 1 ? d[s] : len == 2 ? BitConverter.ToInt16(d, s) : len == 4 ? BitConverter.ToInt32(d, s) : BitConverter.ToInt64(d, s);
                            case 0x68: return d[s] != 0;
                            case 0x6D: return len == 4 ? (double)BitConverter.ToSingle(d, s) : BitConverter.ToDouble(d, s);
                            case 0x6E:
                                if (len == 4) return BitConverter.ToInt32(d, s) / 10000m;
                                return (((long)BitConverter.ToInt32(d, s) << 32) | BitConverter.ToUInt32(d, s + 4)) / 10000m;
                            case 0x6F:
                                if (len == 4) return Base.AddDays(BitConverter.ToUInt16(d, s)).AddMinutes(BitConverter.ToUInt16(d, s + 2));
                                return Base.AddDays(BitConverter.ToInt32(d, s)).AddTicks((long)Math.Round(BitConverter.ToUInt32(d, s + 4) * (TimeSpan.TicksPerMillisecond * 10m / 3m)));
                            case 0x24: var g = new byte[16]; Buffer.BlockCopy(d, s, g, 0, 16); return new Guid(g);
                            default:
                                {
                                    var b = new byte[16]; Buffer.BlockCopy(d, s + 1, b, 0, len - 1);
                                    return new decimal(BitConverter.ToInt32(b, 0), BitConverter.ToInt32(b, 4), BitConverter.ToInt32(b, 8), d[s] == 0, scale);
                                }
                        }
                    }
                case 0x28: case 0x29: case 0x2A: case 0x2B:
                    {
                        byte scale = 0;
                        if (type != 0x28) scale = d[p++];
                        int len = d[p++];
                        if (len == 0) return null;
                        int s = p; p += len;
                        int timeLen = type == 0x28 ? 0 : (scale <= 2 ? 3 : scale <= 4 ? 4 : 5);
                        long ticks = 0;
                        for (int i = timeLen - 1; i >= 0; i--) ticks = (ticks << 8) | d[s + i];
                        for (int i = scale; i < 7; i++) ticks *= 10;
                        if (type == 0x29) return new TimeSpan(ticks);
                        int days = d[s + timeLen] | (d[s + timeLen + 1] << 8) | (d[s + timeLen + 2] << 16);
                        var dt = new DateTime(1, 1, 1).AddDays(days).AddTicks(ticks);
                        if (type == 0x2B) dt = dt.AddMinutes(BitConverter.ToInt16(d, s + timeLen + 3));
                        return dt;
                    }
                case 0xA5: case 0xA7: case 0xAD: case 0xAF: case 0xE7: case 0xEF:
                    {
                        int max = BitConverter.ToUInt16(d, p); p += 2;
                        bool chars = type == 0xA7 || type == 0xAF || type == 0xE7 || type == 0xEF;
                        if (chars) p += 5;
                        byte[] b;
                        if (max == 0xFFFF) b = Plp(d, ref p);
                        else
                        {
                            int len = BitConverter.ToUInt16(d, p); p += 2;
                            if (len == 0xFFFF) b = null;
                            else { b = new byte[len]; Buffer.BlockCopy(d, p, b, 0, len); p += len; }
                        }
                        if (b == null) return null;
                        if (type == 0xE7 || type == 0xEF) return Encoding.Unicode.GetString(b);
                        // Non-Unicode character values are always decoded as code page 1252, since
                        // the five collation bytes skipped above are ignored; SQL Server uses the
                        // code page of the collation the client sent.
                        if (chars) return Encoding.GetEncoding(1252).GetString(b);
                        return b;
                    }
                case 0x22: case 0x23: case 0x63:
                    {
                        p += 4;
                        if (type != 0x22) p += 5;
                        int len = BitConverter.ToInt32(d, p); p += 4;
                        if (len == -1) return null;
                        var b = new byte[len]; Buffer.BlockCopy(d, p, b, 0, len); p += len;
                        if (type == 0x63) return Encoding.Unicode.GetString(b);
                        if (type == 0x23) return Encoding.GetEncoding(1252).GetString(b);
                        return b;
                    }
                case 0xF1:
                    {
                        if (d[p++] != 0) throw new NotSupportedException("typed xml parameter");
                        var b = Plp(d, ref p);
                        return b == null ? null : Encoding.Unicode.GetString(b);
                    }
                default:
                    throw new NotSupportedException("parameter type 0x" + type.ToString("X2"));
            }
        }
    }
}
