// Stands in for SQL Server's query engine: runs the T-SQL batches, procedure calls and
// database-level statements of one session on SQLite files (one file per database), through the
// shared T-SQL translator (stubs/TSql).
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;
using TSql;

namespace SqlServerStandIn
{
    class SqlError : Exception
    {
        public int Number;
        public SqlError(string message, int number = 50000) : base(message) { Number = number; }
    }

    class Outcome
    {
        public ResultSet Result;
        public long Count = -1;
        public ushort Cmd;
        public SqlError Error;
        public string Message;
        public string NewDatabase, OldDatabase;
        public byte TranChange;
    }

    partial class Engine : IDisposable
    {
        readonly Server server;
        static readonly bool Trace = !string.IsNullOrEmpty(Environment.GetEnvironmentVariable("SQLSTANDIN_TRACE"));
        SqliteConnection conn;
        SqliteTransaction tx;
        public string Database;
        public long TransactionId;
        static long tranCounter;
        long rowCount;
        bool fmtOnly, browse;
        Dictionary<string, object> vars;
        List<Outcome> outs;
        int depth;

        public int Spid;

        public Engine(Server server, string database)
        {
            this.server = server;
            Use(database);
        }

        public bool InTransaction { get { return tx != null; } }

        /// <summary>A pooled connection taken again starts without the SET options of its last user.</summary>
        public void ResetOptions() { fmtOnly = false; browse = false; }

        public void Use(string db)
        {
            string path = server.PathOf(db);
            if (!server.Exists(db)) throw new SqlError("Database '" + db + "' does not exist. Make sure that the name is entered correctly.", 911);
            Close();
            conn = Open(path);
            attached.Clear();
            Database = server.NameOf(db);
            catalogVersion = -1;
        }

        internal static SqliteConnection Open(string path)
        {
            TSqlTranslator.RegisterFunctions();
            var c = new SqliteConnection("Data Source=" + path + ";Version=3;");
            c.Open();
            Run(c, "PRAGMA busy_timeout=30000; PRAGMA foreign_keys=ON;");
            Run(c, "ATTACH DATABASE ':memory:' AS sys; ATTACH DATABASE ':memory:' AS master;");
            // master's numbers table (type 'P'), which callers also read to try a connection
            Run(c, "CREATE TABLE master.spt_values (name TEXT, number INT, type TEXT, low INT, high INT, status INT); " +
                   "WITH RECURSIVE n(i) AS (SELECT 0 UNION ALL SELECT i + 1 FROM n WHERE i < 2047) INSERT INTO master.spt_values SELECT NULL, i, 'P', NULL, NULL, 0 FROM n;");
            Run(c, ServerSchemaViews());
            return c;
        }

        static string ServerSchemaViews()
        {
            return TSqlTranslator.SchemaViewsSql("BASE TABLE", "dbo")
                .Replace("name NOT LIKE 'sqlite_%'", "name NOT LIKE 'sqlite_%' AND name NOT LIKE '\\_\\_%' ESCAPE '\\'");
        }

        internal static void Run(SqliteConnection c, string sql)
        {
            using (var cmd = c.CreateCommand()) { cmd.CommandText = sql; cmd.ExecuteNonQuery(); }
        }

        void Close()
        {
            if (tx != null) { try { tx.Rollback(); } catch { } tx = null; }
            if (conn != null) { conn.Close(); conn.Dispose(); conn = null; }
        }

        public void Dispose() { Close(); }

        public void Begin()
        {
            if (tx == null)
            {
                tx = conn.BeginTransaction();
                TransactionId = System.Threading.Interlocked.Increment(ref tranCounter);
            }
        }

        public void Commit() { if (tx != null) { tx.Commit(); tx.Dispose(); tx = null; } }
        // the catalog tables filled inside the transaction are rolled back with it: fill them again when next read
        public void Rollback() { if (tx != null) { tx.Rollback(); tx.Dispose(); tx = null; catalogVersion = -1; } }

        /// <summary>The @names declared in an sp_executesql parameter list, in order.</summary>
        public static List<string> ParamNames(string decl)
        {
            var res = new List<string>();
            if (string.IsNullOrEmpty(decl)) return res;
            var t = TSqlTranslator.Tokenize(decl);
            int depth = 0; bool expect = true;
            foreach (var tok in t)
            {
                if (tok.Is("(")) depth++;
                else if (tok.Is(")")) depth--;
                else if (depth == 0 && tok.Is(",")) expect = true;
                else if (expect && tok.Kind == TSqlTokenKind.Variable) { res.Add(tok.Text); expect = false; }
            }
            return res;
        }

        // ------------------------------------------------------------------ batches

        /// <summary>Runs a batch; scoped (an sp_executesql call) gives back the session's SET FMTONLY and
        /// NO_BROWSETABLE when it ends, as SQL Server does for options set inside dynamic SQL: the client puts them
        /// before a parameterized command's text and sends nothing to undo them.</summary>
        public List<Outcome> ExecuteBatch(string sql, Dictionary<string, object> parameters, bool scoped = false)
        {
            bool fmt = fmtOnly, brw = browse;
            try { return Batch(sql, parameters); }
            finally { if (scoped) { fmtOnly = fmt; browse = brw; } }
        }

        List<Outcome> Batch(string sql, Dictionary<string, object> parameters)
        {
            outs = new List<Outcome>();
            vars = parameters ?? new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
            depth = 0;
            if (Trace) server.Log("batch> " + sql);
            try { RunBatch(sql); }
            catch (SqlError e) { outs.Add(new Outcome { Error = e }); }
            catch (ReturnSignal) { }
            catch (Exception e) { outs.Add(new Outcome { Error = Map(e) }); }
            // an error stops the batch before the SET FMTONLY OFF that FillSchema puts at its end: without
            // this, every later statement of the connection would be passed over
            if (outs.Any(o => o.Error != null)) ResetOptions();
            if (Trace) foreach (var o in outs) if (o.Error != null) server.Log("error> " + o.Error.Message);
            return outs;
        }

        class ReturnSignal : Exception { }

        void RunBatch(string sql)
        {
            if (++depth > 32) throw new SqlError("Maximum stored procedure, function, trigger, or view nesting level exceeded (limit 32).", 217);
            try
            {
                var t = TSqlTranslator.Tokenize(sql);
                int pos = 0;
                while (Skip(t, ref pos) < t.Count) Statement(t, ref pos, true);
            }
            finally { depth--; }
        }

        static int Skip(List<TSqlToken> t, ref int pos)
        {
            while (pos < t.Count && (t[pos].Kind == TSqlTokenKind.Space || t[pos].Kind == TSqlTokenKind.Comment || t[pos].Is(";"))) pos++;
            return pos;
        }

        static readonly HashSet<string> Starters = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        { "SELECT", "INSERT", "UPDATE", "DELETE", "DECLARE", "SET", "IF", "ELSE", "BEGIN", "END", "WHILE", "CREATE", "ALTER", "DROP",
          "EXEC", "EXECUTE", "USE", "PRINT", "TRUNCATE", "BACKUP", "RESTORE", "RETURN", "COMMIT", "ROLLBACK", "RAISERROR", "DBCC", "GRANT", "SAVE", "WITH" };

        /// <summary>End (exclusive) of the simple statement starting at start.</summary>
        int StatementEnd(List<TSqlToken> t, int start)
        {
            string kw = t[start].Text.ToUpperInvariant();
            int second = TSqlTranslator.Next(t, start);
            if ((kw == "CREATE" || kw == "ALTER") && second >= 0 &&
                (t[second].Is("PROCEDURE") || t[second].Is("PROC") || t[second].Is("FUNCTION") || t[second].Is("TRIGGER") || t[second].Is("VIEW")))
                return t.Count;
            int depth = 0, caseDepth = 0;
            bool seenMain = kw != "WITH", seenSelectOrValues = false, seenSet = false, cursor = false;
            for (int i = start + 1; i < t.Count; i++)
            {
                var x = t[i];
                if (x.Is("(")) { depth++; continue; }
                if (x.Is(")")) { depth--; continue; }
                if (depth > 0) continue;
                if (x.Is(";")) return i;
                if (x.Kind != TSqlTokenKind.Word) continue;
                int pv = TSqlTranslator.Prev(t, i);
                if (pv >= 0 && t[pv].Is(".")) continue;
                if (x.Is("CASE")) { caseDepth++; continue; }
                if (x.Is("END") && caseDepth > 0) { caseDepth--; continue; }
                if (x.Is("ELSE") && caseDepth > 0) continue;
                if (x.Is("CURSOR")) cursor = true;
                if (x.Is("VALUES")) seenSelectOrValues = true;
                if (!Starters.Contains(x.Text)) continue;
                string pvw = pv >= 0 ? t[pv].Text.ToUpperInvariant() : "";
                switch (x.Text.ToUpperInvariant())
                {
                    case "WITH": continue;
                    case "SELECT":
                        if (pvw == "UNION" || pvw == "ALL" || pvw == "EXCEPT" || pvw == "INTERSECT") continue;
                        if (kw == "INSERT" && !seenSelectOrValues) { seenSelectOrValues = true; continue; }
                        if (!seenMain) { seenMain = true; continue; }
                        if (kw == "DECLARE" && cursor) continue;
                        return i;
                    case "INSERT": case "UPDATE": case "DELETE":
                        if (pvw == "ON") continue;
                        if (!seenMain) { seenMain = true; kw = x.Text.ToUpperInvariant(); continue; }
                        return i;
                    case "EXEC": case "EXECUTE":
                        if (kw == "INSERT" && !seenSelectOrValues) { seenSelectOrValues = true; continue; }
                        return i;
                    case "SET":
                        if (pvw == "DELETE" || pvw == "UPDATE") continue;
                        if (kw == "UPDATE" && !seenSet) { seenSet = true; continue; }
                        return i;
                    case "ALTER": case "DROP":
                        {
                            int nx = TSqlTranslator.Next(t, i);
                            if (nx >= 0 && (t[nx].Is("COLUMN") || t[nx].Is("CONSTRAINT"))) continue;
                            return i;
                        }
                    case "ROLLBACK":
                        if (kw == "ALTER") continue; // ALTER DATABASE .. WITH ROLLBACK IMMEDIATE
                        return i;
                    default:
                        return i;
                }
            }
            return t.Count;
        }

        /// <summary>Runs (or, when run is false, only passes over) the statement at pos.</summary>
        void Statement(List<TSqlToken> t, ref int pos, bool run)
        {
            Skip(t, ref pos);
            if (pos >= t.Count) return;
            var k = t[pos];
            if (k.Is("IF") || k.Is("WHILE"))
            {
                bool isWhile = k.Is("WHILE");
                int cs = pos + 1;
                int ce = ConditionEnd(t, cs);
                var cond = Text(t, cs, ce);
                pos = ce;
                if (isWhile)
                {
                    int bodyStart = pos;
                    int guard = 0;
                    while (run && Condition(cond))
                    {
                        pos = bodyStart;
                        Statement(t, ref pos, true);
                        // SQL Server puts no cap on how many times a WHILE loop runs. This stub
                        // stops with an error any loop whose body runs more than 100000 times.
                        if (++guard > 100000) throw new SqlError("WHILE loop did not end.");
                    }
                    pos = bodyStart;
                    Statement(t, ref pos, false);
                    return;
                }
                bool yes = run && Condition(cond);
                Statement(t, ref pos, run && yes);
                int save = pos;
                Skip(t, ref pos);
                if (pos < t.Count && t[pos].Is("ELSE"))
                {
                    pos++;
                    Statement(t, ref pos, run && !yes);
                }
                else pos = save;
                return;
            }
            if (k.Is("BEGIN"))
            {
                int nx = TSqlTranslator.Next(t, pos);
                if (nx >= 0 && (t[nx].Is("TRAN") || t[nx].Is("TRANSACTION") || t[nx].Is("DISTRIBUTED")))
                {
                    int end = StatementEnd(t, pos);
                    if (run) Simple(t, pos, end);
                    pos = end;
                    return;
                }
                bool isTry = nx >= 0 && t[nx].Is("TRY");
                pos = isTry ? nx + 1 : pos + 1;
                if (isTry && run)
                {
                    try
                    {
                        Block(t, ref pos, true);
                        SkipEndWord(t, ref pos, "TRY");
                        SkipCatch(t, ref pos, false);
                    }
                    catch (SqlError e)
                    {
                        vars["@__error_message"] = e.Message;
                        pos = FindEndOfTry(t, pos);
                        SkipCatch(t, ref pos, true);
                    }
                    return;
                }
                Block(t, ref pos, run);
                if (isTry) { SkipEndWord(t, ref pos, "TRY"); SkipCatch(t, ref pos, false); }
                return;
            }
            int e2 = StatementEnd(t, pos);
            if (run) Simple(t, pos, e2);
            pos = e2;
        }

        void Block(List<TSqlToken> t, ref int pos, bool run)
        {
            while (Skip(t, ref pos) < t.Count && !t[pos].Is("END")) Statement(t, ref pos, run);
            if (pos < t.Count) pos++; // END
        }

        void SkipEndWord(List<TSqlToken> t, ref int pos, string w)
        {
            int save = pos;
            Skip(t, ref pos);
            if (pos < t.Count && t[pos].Is(w)) pos++; else pos = save;
        }

        int FindEndOfTry(List<TSqlToken> t, int pos)
        {
            // after an error inside BEGIN TRY: find "END TRY" at the TRY's level
            for (int i = pos; i < t.Count; i++)
                if (t[i].Is("END")) { int n = TSqlTranslator.Next(t, i); if (n >= 0 && t[n].Is("TRY")) return n + 1; }
            return t.Count;
        }

        void SkipCatch(List<TSqlToken> t, ref int pos, bool run)
        {
            int save = pos;
            Skip(t, ref pos);
            int n = pos < t.Count ? TSqlTranslator.Next(t, pos) : -1;
            if (pos < t.Count && t[pos].Is("BEGIN") && n >= 0 && t[n].Is("CATCH"))
            {
                pos = n + 1;
                Block(t, ref pos, run);
                SkipEndWord(t, ref pos, "CATCH");
            }
            else pos = save;
        }

        int ConditionEnd(List<TSqlToken> t, int start)
        {
            int depth = 0, caseDepth = 0;
            for (int i = start; i < t.Count; i++)
            {
                var x = t[i];
                if (x.Is("(")) depth++;
                else if (x.Is(")")) depth--;
                else if (depth == 0 && x.Kind == TSqlTokenKind.Word)
                {
                    if (x.Is("CASE")) caseDepth++;
                    else if (x.Is("END") && caseDepth > 0) caseDepth--;
                    else if (caseDepth == 0 && Starters.Contains(x.Text) && !x.Is("WITH")) return i;
                }
            }
            return t.Count;
        }

        static string Text(List<TSqlToken> t, int from, int to)
        {
            var sb = new StringBuilder();
            for (int i = from; i < to && i < t.Count; i++) sb.Append(t[i].Text);
            return sb.ToString().Trim();
        }

        bool Condition(string cond)
        {
            var v = Scalar("SELECT CASE WHEN " + cond + " THEN 1 ELSE 0 END");
            return v != null && !(v is DBNull) && Convert.ToInt64(v) == 1;
        }

        /// <summary>Value of a T-SQL expression or scalar query.</summary>
        object Scalar(string tsql)
        {
            var rs = Query(tsql);
            if (rs == null || rs.Rows.Count == 0) return null;
            return rs.Rows[0][0];
        }

        object Expr(string expr) { return Scalar("SELECT " + expr); }

        // ------------------------------------------------------------------ simple statements

        void Simple(List<TSqlToken> t, int start, int end)
        {
            while (end > start && (t[end - 1].Kind == TSqlTokenKind.Space || t[end - 1].Kind == TSqlTokenKind.Comment)) end--;
            var toks = t.GetRange(start, end - start);
            string text = Text(t, start, end);
            string kw = toks[0].Text.ToUpperInvariant();
            int i1 = TSqlTranslator.Next(toks, 0);
            string w1 = i1 >= 0 ? toks[i1].Text.ToUpperInvariant() : "";
            if (fmtOnly && kw != "SELECT" && kw != "SET" && kw != "WITH" && kw != "DECLARE") return;
            switch (kw)
            {
                case "DECLARE": Declare(toks); return;
                case "SET":
                    if (i1 >= 0 && toks[i1].Kind == TSqlTokenKind.Variable) { SetVar(toks, i1); return; }
                    if (w1 == "FMTONLY" || w1 == "NO_BROWSETABLE")
                    {
                        int onOff = TSqlTranslator.Next(toks, i1);
                        bool on = onOff >= 0 && toks[onOff].Is("ON");
                        if (w1 == "FMTONLY") fmtOnly = on; else browse = on;
                        return;
                    }
                    // These options are accepted and then ignored. So SET NOCOUNT ON still leaves
                    // row-count outcomes, and SET ROWCOUNT limits no rows, unlike SQL Server.
                    if (w1 == "ROWCOUNT" || w1 == "XACT_ABORT" || w1 == "ANSI_WARNINGS" || w1 == "ANSI_PADDING" || w1 == "CONCAT_NULL_YIELDS_NULL"
                        || w1 == "TRANSACTION" || w1 == "LOCK_TIMEOUT" || w1 == "DEADLOCK_PRIORITY" || w1 == "IMPLICIT_TRANSACTIONS" || w1 == "NUMERIC_ROUNDABORT"
                        || w1 == "ARITHABORT" || w1 == "NOCOUNT" || w1 == "DATEFORMAT" || w1 == "ANSI_NULLS" || w1 == "QUOTED_IDENTIFIER" || w1 == "LANGUAGE"
                        || w1 == "IDENTITY_INSERT" || w1 == "DATEFIRST" || w1 == "ANSI_NULL_DFLT_ON" || w1 == "TEXTSIZE" || w1 == "CURSOR_CLOSE_ON_COMMIT")
                        return;
                    break;
                case "BEGIN": // BEGIN TRAN
                    // A BEGIN TRAN inside an open transaction does nothing here, while SQL Server
                    // would raise @@TRANCOUNT to 2. So the first COMMIT ends the whole
                    // transaction, where in SQL Server it would only lower the count.
                    if (tx == null) { Begin(); outs.Add(new Outcome { TranChange = 8 }); }
                    return;
                case "COMMIT":
                    if (tx != null) { outs.Add(new Outcome { TranChange = 9 }); Commit(); }
                    return;
                // SAVE sets no savepoint here, so a ROLLBACK that names a savepoint still rolls
                // back the whole transaction. SQL Server would return to the savepoint and keep
                // the transaction open.
                case "ROLLBACK":
                    if (tx != null) { outs.Add(new Outcome { TranChange = 10 }); Rollback(); }
                    return;
                case "SAVE": return;
                case "USE":
                    {
                        string db = i1 >= 0 ? toks[i1].Name : "";
                        string old = Database;
                        // SQL Server allows USE inside a transaction, but this stub refuses it.
                        // Use closes the connection, and Close rolls back the open transaction.
                        if (tx != null) throw new SqlError("USE is not allowed inside a transaction here.");
                        Use(db);
                        outs.Add(new Outcome { NewDatabase = Database, OldDatabase = old });
                        return;
                    }
                case "PRINT":
                    outs.Add(new Outcome { Message = Convert.ToString(Expr(Text(toks, i1, toks.Count)), CultureInfo.InvariantCulture) });
                    return;
                case "RAISERROR":
                    {
                        int open = i1;
                        var args = TSqlTranslator.SplitArgs(toks, open + 1, TSqlTranslator.Close(toks, open));
                        var msg = Convert.ToString(Expr(Text(toks, args[0][0], args[0][1])), CultureInfo.InvariantCulture);
                        // Every RAISERROR here stops the batch with error 50000, whatever its
                        // severity and state. Its message is only the first argument, with no
                        // substitution arguments filled in. SQL Server treats severity 10 or lower
                        // as an informational message that neither stops the batch nor enters a
                        // CATCH block.
                        throw new SqlError(msg);
                    }
                case "RETURN":
                    throw new ReturnSignal();
                // DBCC and GRANT do nothing in this stub and report success, whereas SQL Server
                // runs them.
                case "DBCC": case "GRANT": return;
                case "EXEC": case "EXECUTE": Exec(toks, i1); return;
                case "CREATE": case "ALTER": case "DROP":
                    if (w1 == "DATABASE" || w1 == "PROCEDURE" || w1 == "PROC" || w1 == "FUNCTION" || w1 == "TRIGGER" || w1 == "VIEW" || w1 == "LOGIN" || w1 == "USER")
                    {
                        DefinitionStatement(kw, w1, toks, i1, text);
                        return;
                    }
                    if (kw == "ALTER" && w1 == "TABLE" && AlterTableConstraint(toks, i1)) return;
                    break;
                case "BACKUP": Backup(toks, i1); return;
                case "RESTORE": Restore(toks, i1); return;
                default:
                    // a batch may call a procedure by its name alone
                    if (start == 0 && toks[0].IsWordOrQuoted && !Starters.Contains(kw) && kw != "TRUNCATE" && kw != "MERGE") { Exec(toks, 0); return; }
                    break;
                case "SELECT":
                    if (i1 >= 0 && toks[i1].Kind == TSqlTokenKind.Variable && !toks[i1].Text.StartsWith("@@"))
                    {
                        int eq = TSqlTranslator.Next(toks, i1);
                        if (eq >= 0 && toks[eq].Is("=")) { SelectAssign(toks, i1); return; }
                    }
                    break;
            }
            Plain(text);
        }

        void Plain(string tsql)
        {
            string sql = Prepare(tsql);
            if (string.IsNullOrWhiteSpace(sql)) return;
            RunSqlite(sql, true);
        }

        /// <summary>Server pieces, then the shared translator; catalog tables refreshed when the statement reads them.</summary>
        string Prepare(string tsql)
        {
            var others = new List<string>();
            string s = TSqlTranslator.ServerRewrite(tsql, Database, others);
            foreach (var db in others) AttachOther(db);
            s = TSqlTranslator.Translate(s);
            if (s != null && CatalogRx.IsMatch(s))
            {
                RefreshCatalog();
                RefreshDynamic(s);
            }
            return s;
        }

        readonly HashSet<string> attached = new HashSet<string>(StringComparer.OrdinalIgnoreCase);

        /// <summary>Another database named in a statement (db.dbo.table) is attached under its name.</summary>
        void AttachOther(string db)
        {
            if (attached.Contains(db)) return;
            if (!server.Exists(db)) throw new SqlError("Database '" + db + "' does not exist. Make sure that the name is entered correctly.", 911);
            // SQL Server can read another database inside a transaction. Here SQLite cannot attach
            // a database while a transaction is open, so a statement naming a database not yet
            // attached fails instead.
            if (tx != null) throw new SqlError("Database '" + db + "' cannot be opened inside this transaction by the stand-in.");
            using (var cmd = conn.CreateCommand())
            {
                cmd.CommandText = "ATTACH DATABASE @p AS \"" + db.Replace("\"", "\"\"") + "\"";
                cmd.Parameters.Add(new SqliteParameter("@p", server.PathOf(db)));
                cmd.ExecuteNonQuery();
            }
            attached.Add(db);
        }

        ResultSet Query(string tsql)
        {
            string sql = Prepare(tsql);
            return RunSqlite(sql, false);
        }

        static readonly Regex CatalogRx = new Regex(@"\bsys\.|\bmaster\.|\bsys(objects|columns|types|indexes|processes|databases)\b", RegexOptions.IgnoreCase);

        SqliteCommand Command(string sql)
        {
            var cmd = conn.CreateCommand();
            if (tx != null) cmd.Transaction = tx;
            var seen = new HashSet<string>(StringComparer.Ordinal);
            var toks = TSqlTranslator.Tokenize(sql);
            bool globals = false;
            foreach (var tok in toks)
            {
                if (tok.Kind != TSqlTokenKind.Variable) continue;
                // SQLite takes no "@@" in a parameter name
                if (tok.Text.StartsWith("@@")) { globals = true; tok.Text = "@__" + tok.Text.Substring(2); }
                if (!seen.Add(tok.Text)) continue;
                object v;
                if (tok.Text.StartsWith("@__"))
                {
                    string n = "@@" + tok.Text.Substring(3).ToUpperInvariant();
                    if (n == "@@ROWCOUNT") v = rowCount;
                    else if (n == "@@ERROR" || n == "@@FETCH_STATUS") v = 0L;
                    else if (n == "@@TRANCOUNT") v = tx != null ? 1L : 0L;
                    else if (n == "@@SPID") v = (long)Spid;
                    else if (n == "@@SERVERNAME") v = "127.0.0.1";
                    else if (n == "@@VERSION") v = "Microsoft SQL Server 2012 (stand-in over SQLite)";
                    else throw new SqlError("Unknown global variable " + n + ".");
                }
                else if (!vars.TryGetValue(tok.Text, out v))
                    throw new SqlError("Must declare the scalar variable \"" + tok.Text + "\".", 137);
                cmd.Parameters.Add(new SqliteParameter(tok.Text, ToSqlite(v)));
            }
            cmd.CommandText = globals ? TSqlTranslator.Join(toks) : sql;
            return cmd;
        }

        internal static object ToSqlite(object v)
        {
            if (v == null) return DBNull.Value;
            if (v is bool) return (bool)v ? 1L : 0L;
            if (v is DateTime) return TSqlTranslator.FormatIso((DateTime)v);
            // A decimal goes to SQLite as a double, which keeps about 15 to 17 significant digits,
            // while SQL Server's decimal keeps up to 38. For example, 12345678901234567.89 comes
            // back as 12345678901234568.
            if (v is decimal) return (double)(decimal)v;
            if (v is Guid) return ((Guid)v).ToString().ToUpperInvariant();
            if (v is int || v is short || v is byte) return Convert.ToInt64(v);
            if (v is TimeSpan) return ((TimeSpan)v).ToString();
            return v;
        }

        /// <summary>Runs SQLite SQL; result sets go to the client (emit) or come back (the first one).</summary>
        ResultSet RunSqlite(string sql, bool emit)
        {
            ResultSet first = null;
            if (Trace) server.Log("sqlite> " + sql);
            try
            {
                using (var cmd = Command(sql))
                using (var r = cmd.ExecuteReader())
                {
                    do
                    {
                        if (r.FieldCount > 0)
                        {
                            var rs = Read(r);
                            rowCount = rs.Rows.Count;
                            if (first == null) first = rs;
                            if (emit) outs.Add(new Outcome { Result = rs });
                        }
                    } while (r.NextResult());
                    if (first == null)
                    {
                        rowCount = Math.Max(0, r.RecordsAffected);
                        if (emit)
                        {
                            string w = FirstWord(sql);
                            ushort cmdType = w == "INSERT" ? TokenWriter.CmdInsert : w == "UPDATE" ? TokenWriter.CmdUpdate : w == "DELETE" ? TokenWriter.CmdDelete : (ushort)0;
                            if (cmdType != 0) outs.Add(new Outcome { Count = rowCount, Cmd = cmdType });
                        }
                    }
                }
            }
            catch (SqliteException e) { throw Map(e); }
            return first;
        }

        static string FirstWord(string sql)
        {
            var m = Regex.Match(sql, @"^\s*(\w+)");
            return m.Success ? m.Groups[1].Value.ToUpperInvariant() : "";
        }

        static SqlError Map(Exception e)
        {
            if (e is SqlError) return (SqlError)e;
            string m = e.Message;
            var x = Regex.Match(m, @"no such table: (?:\w+\.)?(\S+)");
            if (x.Success) return new SqlError("Invalid object name '" + x.Groups[1].Value + "'.", 208);
            x = Regex.Match(m, @"no such column: (\S+)");
            if (x.Success) return new SqlError("Invalid column name '" + x.Groups[1].Value + "'.", 207);
            if (m.Contains("UNIQUE constraint failed")) return new SqlError("Violation of PRIMARY KEY or UNIQUE KEY constraint. Cannot insert duplicate key. (" + m.Replace("\r", " ").Replace("\n", " ") + ")", 2627);
            if (m.Contains("FOREIGN KEY constraint failed")) return new SqlError("The statement conflicted with a FOREIGN KEY constraint. (" + m.Replace("\r", " ").Replace("\n", " ") + ")", 547);
            if (m.Contains("NOT NULL constraint failed")) return new SqlError("Cannot insert the value NULL into column. (" + m.Replace("\r", " ").Replace("\n", " ") + ")", 515);
            // Any other SQLite failure is reported as number 102, the number SQL Server uses for a
            // syntax error, whatever its real cause.
            return new SqlError(m.Replace("\r", " ").Replace("\n", " "), e is SqliteException ? 102 : 50000);
        }

        // ------------------------------------------------------------------ reading rows

        static readonly Regex IsoText = new Regex(@"^\d{4}-\d{2}-\d{2}( \d{2}:\d{2}(:\d{2}(\.\d{1,7})?)?)?$");

        ResultSet Read(SqliteDataReader r)
        {
            var rs = new ResultSet();
            int n = r.FieldCount;
            var decl = new string[n];
            for (int i = 0; i < n; i++)
            {
                string d = "";
                try { d = r.GetDataTypeName(i) ?? ""; } catch { }
                decl[i] = d;
            }
            if (browse) BrowseInfo(r, rs);
            while (!fmtOnly && r.Read())
            {
                var row = new object[n];
                for (int i = 0; i < n; i++)
                {
                    object v;
                    try { v = r.GetValue(i); }
                    catch
                    {
                        try { v = r.GetString(i); } catch { v = DBNull.Value; }
                    }
                    row[i] = v;
                }
                rs.Rows.Add(row);
            }
            for (int i = 0; i < n; i++)
            {
                var vals = rs.Rows.Select(x => x[i]);
                // an unnamed expression has no name in SQL Server (SQLite names it by its text)
                string name = r.GetName(i) ?? "";
                if (name.Length > 128 || !Regex.IsMatch(name, @"^[^()'|+*/,=<>\r\n]*$")) name = "";
                var c = ColumnFor(name, vals, decl[i]);
                if (rs.Base != null) { c.Identity = rs.Base[i].Identity; c.Key = rs.Base[i].Key; c.NotNull = rs.Base[i].NotNull; c.BaseTable = rs.Base[i].BaseTable; c.BaseColumn = rs.Base[i].BaseColumn; }
                rs.Columns.Add(c);
                for (int k = 0; k < rs.Rows.Count; k++) rs.Rows[k][i] = Coerce(c, rs.Rows[k][i]);
            }
            return rs;
        }

        /// <summary>Base table, column and key of each column, for browse mode (SqlCommandBuilder).</summary>
        void BrowseInfo(SqliteDataReader r, ResultSet rs)
        {
            DataTable st;
            try { st = r.GetSchemaTable(); } catch { return; }
            rs.Base = new List<Column>();
            foreach (DataRow x in st.Rows)
            {
                var c = new Column();
                c.BaseTable = x.Table.Columns.Contains("BaseTableName") && !(x["BaseTableName"] is DBNull) ? (string)x["BaseTableName"] : null;
                c.BaseColumn = x.Table.Columns.Contains("BaseColumnName") && !(x["BaseColumnName"] is DBNull) ? (string)x["BaseColumnName"] : null;
                c.Key = x.Table.Columns.Contains("IsKey") && x["IsKey"] is bool && (bool)x["IsKey"];
                c.Identity = x.Table.Columns.Contains("IsAutoIncrement") && x["IsAutoIncrement"] is bool && (bool)x["IsAutoIncrement"];
                // a NOT NULL column left empty in a new row is left out of SqlCommandBuilder's INSERT, so its default applies
                c.NotNull = x.Table.Columns.Contains("AllowDBNull") && x["AllowDBNull"] is bool && !(bool)x["AllowDBNull"];
                if (string.IsNullOrEmpty(c.BaseTable)) c.BaseTable = null;
                rs.Base.Add(c);
            }
            if (rs.Base.Count != r.FieldCount) rs.Base = null;
        }

        /// <summary>
        /// Unlike SQL Server, which reports each column's fixed declared type, this stub judges the
        /// type from the values read and SQLite's declared type text. For example, a column holding
        /// both 1 and 2.5 is reported as float, and one holding both 1 and 'a' as nvarchar(max).
        /// </summary>
        public static Column ColumnFor(string name, IEnumerable<object> values, string decl = "")
        {
            var c = new Column { Name = name ?? "" };
            string baseType = decl.Split('(')[0].Trim().ToUpperInvariant();
            var vs = values.Where(v => v != null && !(v is DBNull)).ToList();
            var types = new HashSet<Type>(vs.Select(v => v.GetType()));
            if (types.Count == 0)
            {
                c.Type = baseType.Contains("CHAR") || baseType.Contains("TEXT") ? SqlType.NVarChar
                    : baseType == "DATETIME" || baseType == "SMALLDATETIME" || baseType == "DATE" ? SqlType.DateTime
                    : baseType == "BIT" ? SqlType.Bit : baseType == "MONEY" ? SqlType.Money
                    : baseType == "DECIMAL" || baseType == "NUMERIC" ? SqlType.Decimal
                    : baseType == "FLOAT" || baseType == "REAL" ? SqlType.Float
                    : baseType == "IMAGE" || baseType.Contains("BINARY") ? SqlType.VarBinary
                    : baseType == "UNIQUEIDENTIFIER" ? SqlType.Guid
                    : baseType == "BIGINT" ? SqlType.BigInt : SqlType.Int;
                // only a (MAX), text or undeclared column is long: SqlCommandBuilder takes no long column as a key
                if (c.Type == SqlType.NVarChar) c.Max = baseType.Contains("TEXT") || !decl.Contains("(") || decl.Contains("-1") || decl.ToUpperInvariant().Contains("MAX");
                if (c.Type == SqlType.Decimal) DecimalShape(c, decl, vs);
                return c;
            }
            if (types.Count == 1)
            {
                var ty = types.First();
                if (ty == typeof(long) || ty == typeof(int) || ty == typeof(short) || ty == typeof(byte))
                {
                    if (baseType == "BIT") { c.Type = SqlType.Bit; return c; }
                    if (baseType == "MONEY" || baseType == "SMALLMONEY") { c.Type = SqlType.Money; return c; }
                    if (baseType == "DECIMAL" || baseType == "NUMERIC") { c.Type = SqlType.Decimal; DecimalShape(c, decl, vs); return c; }
                    bool fits = vs.All(v => { long l = Convert.ToInt64(v); return l >= int.MinValue && l <= int.MaxValue; });
                    c.Type = baseType == "BIGINT" || !fits ? SqlType.BigInt : baseType == "SMALLINT" ? SqlType.SmallInt : baseType == "TINYINT" ? SqlType.TinyInt : SqlType.Int;
                    return c;
                }
                if (ty == typeof(bool)) { c.Type = SqlType.Bit; return c; }
                if (ty == typeof(double) || ty == typeof(float)) { c.Type = SqlType.Float; return c; }
                if (ty == typeof(decimal))
                {
                    if (baseType == "MONEY" || baseType == "SMALLMONEY") { c.Type = SqlType.Money; return c; }
                    if (baseType == "FLOAT" || baseType == "REAL") { c.Type = SqlType.Float; return c; }
                    c.Type = SqlType.Decimal; DecimalShape(c, decl, vs); return c;
                }
                if (ty == typeof(DateTime)) { c.Type = SqlType.DateTime; return c; }
                if (ty == typeof(Guid)) { c.Type = SqlType.Guid; return c; }
                if (ty == typeof(byte[])) { c.Type = SqlType.VarBinary; return c; }
                if (ty == typeof(string))
                {
                    if (baseType == "" && vs.All(v => IsoText.IsMatch((string)v)) && vs.Any(v => ((string)v).Length > 10))
                    { c.Type = SqlType.DateTime; return c; }
                    c.Type = SqlType.NVarChar;
                    c.Max = baseType.Contains("TEXT") || decl.Contains("-1") || decl.ToUpperInvariant().Contains("MAX") || vs.Any(v => ((string)v).Length > 4000);
                    return c;
                }
            }
            bool numeric = types.All(x => x == typeof(long) || x == typeof(int) || x == typeof(double) || x == typeof(decimal) || x == typeof(short) || x == typeof(byte));
            if (numeric) { c.Type = SqlType.Float; return c; }
            c.Type = SqlType.NVarChar;
            c.Max = true;
            return c;
        }

        static void DecimalShape(Column c, string decl, List<object> vs)
        {
            var m = Regex.Match(decl, @"\(\s*(\d+)\s*(?:,\s*(\d+))?\s*\)");
            if (m.Success)
            {
                c.Precision = (byte)Math.Min(38, int.Parse(m.Groups[1].Value));
                c.Scale = m.Groups[2].Success ? (byte)int.Parse(m.Groups[2].Value) : (byte)0;
            }
            else
            {
                c.Precision = 38;
                int scale = 0;
                foreach (var v in vs)
                {
                    var s = Convert.ToDecimal(v, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture);
                    int p = s.IndexOf('.');
                    if (p >= 0) scale = Math.Max(scale, s.Length - p - 1);
                }
                c.Scale = (byte)Math.Min(scale, 10);
            }
        }

        static object Coerce(Column c, object v)
        {
            if (v == null || v is DBNull) return null;
            var inv = CultureInfo.InvariantCulture;
            switch (c.Type)
            {
                case SqlType.DateTime:
                    if (v is string) { DateTime d; if (TSqlTranslator.TryParseDate((string)v, out d)) return d; return null; }
                    return v;
                case SqlType.Guid:
                    if (v is string) return new Guid((string)v);
                    if (v is byte[]) return new Guid((byte[])v);
                    return v;
                case SqlType.Decimal: case SqlType.Money:
                    try { return Convert.ToDecimal(v, inv); } catch { return 0m; }
                default: return v;
            }
        }

        internal static string Text(object v)
        {
            if (v is double) return ((double)v).ToString("R", CultureInfo.InvariantCulture);
            if (v is DateTime) return TSqlTranslator.FormatIso((DateTime)v);
            if (v is byte[]) return Convert.ToBase64String((byte[])v);
            return Convert.ToString(v, CultureInfo.InvariantCulture);
        }
    }
}
