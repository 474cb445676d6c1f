// Stands in for SQL Server's own statements: variables, EXEC and stored procedures, and the
// database-level statements (CREATE/DROP/BACKUP/RESTORE DATABASE, sp_attach_db/sp_detach_db) as
// file operations on the data folder.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;
using TSql;

namespace SqlServerStandIn
{
    partial class Engine
    {
        // ------------------------------------------------------------------ variables

        void Declare(List<TSqlToken> t)
        {
            int from = TSqlTranslator.Next(t, 0);
            foreach (var a in TSqlTranslator.SplitArgs(t, from, t.Count))
            {
                int v = TSqlTranslator.Next(t, a[0] - 1);
                if (v < 0 || v >= a[1] || t[v].Kind != TSqlTokenKind.Variable) continue;
                int ty = TSqlTranslator.Next(t, v);
                if (ty >= 0 && t[ty].Is("AS")) ty = TSqlTranslator.Next(t, ty);
                // DECLARE of a cursor or table variable raises an error in this stub, while SQL
                // Server supports both.
                if (ty >= 0 && (t[ty].Is("CURSOR") || t[ty].Is("TABLE")))
                    throw new SqlError("DECLARE " + t[ty].Text + " is not supported by this server.");
                object value = null;
                for (int k = v; k < a[1]; k++)
                    if (t[k].Is("=")) { value = Expr(Text(t, k + 1, a[1])); break; }
                if (value != null && ty >= 0) value = ConvertTo(Text(t, ty, a[1]), value);
                vars[t[v].Text] = value;
            }
        }

        /// <summary>Keeps a variable's value in the shape its declared type gives it.</summary>
        static object ConvertTo(string decl, object v)
        {
            if (v == null || v is DBNull) return null;
            string ty = decl.Split('(', '=', ' ')[0].Trim().ToUpperInvariant();
            try
            {
                switch (ty)
                {
                    // Every integer type is kept as a 64-bit long, and no range is checked. SQL
                    // Server raises an arithmetic overflow error when a value is out of range, for
                    // example 300 assigned to TINYINT or 3000000000 assigned to INT.
                    case "INT": case "BIGINT": case "SMALLINT": case "TINYINT":
                        return v is string ? long.Parse(((string)v).Trim(), CultureInfo.InvariantCulture) : Convert.ToInt64(v);
                    case "BIT": return Convert.ToInt64(v) != 0;
                    // The declared length is ignored here. SQL Server silently truncates a value
                    // assigned to a VARCHAR(n) variable, so 'abcdef' assigned to VARCHAR(3)
                    // becomes 'abc'.
                    case "VARCHAR": case "NVARCHAR": case "CHAR": case "NCHAR": case "SYSNAME": case "TEXT": case "NTEXT":
                        return v is string ? v : Text(v);
                    // A string that cannot be parsed as a date is kept unchanged here, while SQL
                    // Server raises a conversion error.
                    case "DATETIME": case "SMALLDATETIME": case "DATE":
                        { DateTime d; if (v is string && TSqlTranslator.TryParseDate((string)v, out d)) return d; return v; }
                }
            }
            catch (FormatException) { throw new SqlError("Conversion failed when converting the value '" + v + "' to data type " + ty.ToLowerInvariant() + ".", 245); }
            // All other declared types, such as DECIMAL or FLOAT, keep the value unchanged, with
            // no rounding to scale or precision as SQL Server would apply.
            return v;
        }

        void SetVar(List<TSqlToken> t, int v)
        {
            int op = TSqlTranslator.Next(t, v);
            string name = t[v].Text;
            if (op < 0) return;
            string expr = Text(t, op + 1, t.Count);
            if (t[op].Is("=")) { vars[name] = Expr(expr); return; }
            // SET @x += e and the like: "+" "="
            int eq = TSqlTranslator.Next(t, op);
            if (eq >= 0 && t[eq].Is("="))
            {
                expr = Text(t, eq + 1, t.Count);
                string sym = t[op].Text;
                if (sym == "+" && (vars.ContainsKey(name) && vars[name] is string)) vars[name] = Expr(name + " + (" + expr + ")");
                else vars[name] = Expr(name + " " + sym + " (" + expr + ")");
            }
        }

        void SelectAssign(List<TSqlToken> t, int firstItem)
        {
            // the select list runs to FROM (or the end) at its own level
            int depth = 0, end = t.Count;
            for (int i = firstItem; i < t.Count; i++)
            {
                if (t[i].Is("(")) depth++;
                else if (t[i].Is(")")) depth--;
                else if (depth == 0 && (t[i].Is("FROM") || t[i].Is("WHERE") || t[i].Is("ORDER") || t[i].Is("GROUP"))) { end = i; break; }
            }
            var names = new List<string>();
            var exprs = new List<string>();
            foreach (var a in TSqlTranslator.SplitArgs(t, firstItem, end))
            {
                int v = TSqlTranslator.Next(t, a[0] - 1);
                int eq = TSqlTranslator.Next(t, v);
                names.Add(t[v].Text);
                exprs.Add(Text(t, eq + 1, a[1]));
            }
            string sql = "SELECT " + string.Join(", ", exprs) + " " + Text(t, end, t.Count);
            var rs = Query(sql);
            if (rs == null || rs.Rows.Count == 0) return;
            var last = rs.Rows[rs.Rows.Count - 1];
            for (int i = 0; i < names.Count; i++) vars[names[i]] = last[i];
        }

        // ------------------------------------------------------------------ EXEC and procedures

        static readonly HashSet<string> NoOpProcedures = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        { "sp_addlinkedserver", "sp_addlinkedsrvlogin", "sp_dropserver", "sp_configure", "sp_dboption", "sp_addlogin", "sp_adduser",
          "sp_grantdbaccess", "sp_addrolemember", "sp_changedbowner", "sp_updatestats", "sp_serveroption" };

        void Exec(List<TSqlToken> t, int i1)
        {
            if (i1 < 0) return;
            if (t[i1].Is("("))
            {
                // EXEC ('...' + @x): a batch of its own
                int cl = TSqlTranslator.Close(t, i1);
                var sql = Convert.ToString(Expr(Text(t, i1 + 1, cl)), CultureInfo.InvariantCulture);
                RunNested(sql, null);
                return;
            }
            string returnVar = null;
            int nameAt = i1;
            if (t[i1].Kind == TSqlTokenKind.Variable)
            {
                int eq = TSqlTranslator.Next(t, i1);
                if (eq >= 0 && t[eq].Is("=")) { returnVar = t[i1].Text; nameAt = TSqlTranslator.Next(t, eq); }
            }
            // the (dotted) procedure name
            int k = nameAt;
            string name = t[k].Name;
            while (true)
            {
                int d = TSqlTranslator.Next(t, k);
                if (d < 0 || !t[d].Is(".")) break;
                int n = TSqlTranslator.Next(t, d);
                if (n < 0) break;
                if (t[n].Is(".")) { k = d; continue; }
                name = t[n].Name; k = n;
            }
            var positional = new List<object>();
            var named = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
            var outputs = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            int argFrom = k + 1;
            if (argFrom < t.Count)
                foreach (var a in TSqlTranslator.SplitArgs(t, argFrom, t.Count))
                {
                    int f = TSqlTranslator.Next(t, a[0] - 1);
                    if (f < 0 || f >= a[1]) continue;
                    int last = a[1];
                    int lt = TSqlTranslator.Prev(t, last);
                    bool output = lt >= f && (t[lt].Is("OUTPUT") || t[lt].Is("OUT"));
                    if (output) last = lt;
                    int eq = TSqlTranslator.Next(t, f);
                    if (t[f].Kind == TSqlTokenKind.Variable && eq >= 0 && eq < last && t[eq].Is("="))
                    {
                        string expr = Text(t, eq + 1, last);
                        named[t[f].Text] = Expr(expr);
                        if (output) outputs[t[f].Text] = expr;
                    }
                    else
                    {
                        string expr = Text(t, f, last);
                        if (output) outputs["#" + positional.Count] = expr;
                        positional.Add(expr.Equals("DEFAULT", StringComparison.OrdinalIgnoreCase) ? null : Expr(expr));
                    }
                }
            var back = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
            int rc = CallProcedure(name, positional, named, back);
            // The return status stored here always comes from CallProcedure, which gives 0 even
            // when the procedure runs RETURN n. In SQL Server the variable would receive n.
            if (returnVar != null) vars[returnVar] = (long)rc;
            foreach (var o in outputs)
            {
                object v;
                if (back.TryGetValue(o.Key, out v) && o.Value.StartsWith("@")) vars[o.Value] = v;
            }
        }

        void RunNested(string sql, Dictionary<string, object> scope)
        {
            var saved = vars;
            bool fmt = fmtOnly, brw = browse;
            if (scope != null) vars = scope;
            try { RunBatch(sql); }
            catch (ReturnSignal) { }
            // SET options set inside a procedure or dynamic SQL end with it
            finally { vars = saved; fmtOnly = fmt; browse = brw; }
        }

        /// <summary>RPC call of a stored procedure with named parameters.</summary>
        public List<Outcome> ExecuteProcedure(string name, Dictionary<string, object> parameters)
        {
            outs = new List<Outcome>();
            vars = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
            depth = 0;
            var back = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
            try
            {
                string n = name;
                int dot = n.LastIndexOf('.');
                if (dot >= 0) n = n.Substring(dot + 1);
                CallProcedure(n.Trim('[', ']'), new List<object>(), parameters, back);
                // Every parameter the procedure declares is copied back into the caller's
                // dictionary, not only those declared OUTPUT. SQL Server's RPC returns only output
                // parameters.
                foreach (var kv in back) if (parameters.ContainsKey(kv.Key)) parameters[kv.Key] = kv.Value;
            }
            catch (SqlError e) { outs.Add(new Outcome { Error = e }); }
            catch (Exception e) { outs.Add(new Outcome { Error = Map(e) }); }
            return outs;
        }

        int CallProcedure(string name, List<object> positional, Dictionary<string, object> named, Dictionary<string, object> back)
        {
            Func<int, string, object> arg = (i, n) =>
            {
                object v;
                if (named.TryGetValue(n, out v)) return v;
                return i < positional.Count ? positional[i] : null;
            };
            switch (name.ToLowerInvariant())
            {
                case "sp_executesql":
                    {
                        string sql = Convert.ToString(arg(0, "@stmt"), CultureInfo.InvariantCulture);
                        string decl = Convert.ToString(arg(1, "@params"), CultureInfo.InvariantCulture);
                        var scope = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
                        var pn = ParamNames(decl);
                        for (int i = 0; i < pn.Count; i++)
                        {
                            object v;
                            scope[pn[i]] = named.TryGetValue(pn[i], out v) ? v : (i + 2 < positional.Count ? positional[i + 2] : null);
                        }
                        RunNested(sql, scope);
                        foreach (var kv in scope) back[kv.Key] = kv.Value;
                        return 0;
                    }
                case "sp_attach_db":
                    server.Attach(Convert.ToString(arg(0, "@dbname")), Convert.ToString(arg(1, "@filename1")));
                    return 0;
                case "sp_detach_db":
                    {
                        string db = Convert.ToString(arg(0, "@dbname"));
                        if (server.NameOf(db).Equals(Database, StringComparison.OrdinalIgnoreCase))
                            throw new SqlError("Cannot detach the database '" + db + "' because it is currently in use.", 3703);
                        server.Detach(db);
                        return 0;
                    }
            }
            // a linked server is this server: its databases are attached now, which a transaction begun later cannot do
            if (name.Equals("sp_addlinkedserver", StringComparison.OrdinalIgnoreCase))
                foreach (var d in server.Databases())
                    if (!d.Key.Equals(Database, StringComparison.OrdinalIgnoreCase) && !d.Key.Equals("master", StringComparison.OrdinalIgnoreCase)) AttachOther(d.Key);
            // These system procedures only succeed and change nothing here, while SQL Server
            // changes logins, users, roles or server settings with them.
            if (NoOpProcedures.Contains(name)) return 0;
            var proc = LoadProcedure(name);
            if (proc == null) throw new SqlError("Could not find stored procedure '" + name + "'.", 2812);
            // parameters: @name type [= default] [OUTPUT]
            var procScope = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
            var pt = TSqlTranslator.Tokenize(proc.Item1);
            int idx = 0;
            var declared = new List<string>();
            if (pt.Count > 0)
                foreach (var a in TSqlTranslator.SplitArgs(pt, 0, pt.Count))
                {
                    int v = TSqlTranslator.Next(pt, a[0] - 1);
                    if (v < 0 || v >= a[1] || pt[v].Kind != TSqlTokenKind.Variable) continue;
                    string pname = pt[v].Text;
                    object val;
                    bool given = named.TryGetValue(pname, out val) || idx < positional.Count;
                    if (!named.ContainsKey(pname) && idx < positional.Count) val = positional[idx];
                    if (!given)
                    {
                        int eq = -1;
                        for (int q = v; q < a[1]; q++) if (pt[q].Is("=")) { eq = q; break; }
                        if (eq < 0) throw new SqlError("Procedure or function '" + name + "' expects parameter '" + pname + "', which was not supplied.", 201);
                        int end = a[1];
                        int lt = TSqlTranslator.Prev(pt, end);
                        if (lt > eq && (pt[lt].Is("OUTPUT") || pt[lt].Is("OUT"))) end = lt;
                        val = Expr(Text(pt, eq + 1, end));
                    }
                    int ty = TSqlTranslator.Next(pt, v);
                    if (ty >= 0 && pt[ty].Is("AS")) ty = TSqlTranslator.Next(pt, ty);
                    procScope[pname] = ty >= 0 ? ConvertTo(Text(pt, ty, a[1]), val) : val;
                    declared.Add(pname);
                    idx++;
                }
            RunNested(proc.Item2, procScope);
            for (int i = 0; i < declared.Count; i++) { back[declared[i]] = procScope[declared[i]]; back["#" + i] = procScope[declared[i]]; }
            // The procedure's RETURN value is dropped; 0 is returned in every case.
            return 0;
        }

        void EnsureProcedureTable()
        {
            Run(conn, "CREATE TABLE IF NOT EXISTS __procedures (name TEXT PRIMARY KEY COLLATE NOCASE, kind TEXT, params TEXT, body TEXT)");
        }

        Tuple<string, string> LoadProcedure(string name)
        {
            using (var cmd = conn.CreateCommand())
            {
                cmd.CommandText = "SELECT count(*) FROM sqlite_master WHERE name='__procedures'";
                if (Convert.ToInt64(cmd.ExecuteScalar()) == 0) return null;
                cmd.CommandText = "SELECT params, body FROM __procedures WHERE name=@n AND kind='P'";
                cmd.Parameters.Add(new SqliteParameter("@n", name));
                using (var r = cmd.ExecuteReader())
                    if (r.Read()) return Tuple.Create(r.GetString(0), r.GetString(1));
            }
            return null;
        }

        // ------------------------------------------------------------------ definitions

        void DefinitionStatement(string kw, string what, List<TSqlToken> t, int i1, string text)
        {
            int nameAt = TSqlTranslator.Next(t, i1);
            // the last part of a dotted name
            int k = nameAt;
            while (true)
            {
                int d = TSqlTranslator.Next(t, k);
                if (d < 0 || !t[d].Is(".")) break;
                int n = TSqlTranslator.Next(t, d);
                if (n < 0) break;
                if (t[n].Is(".")) { k = d; continue; }
                k = n;
            }
            string name = nameAt >= 0 ? t[k].Name : "";
            switch (what)
            {
                case "DATABASE":
                    // ALTER DATABASE is accepted and ignored, so no option it sets takes effect.
                    if (kw == "ALTER") return;
                    if (kw == "CREATE")
                    {
                        var file = Regex.Match(text, @"FILENAME\s*=\s*N?'([^']*)'", RegexOptions.IgnoreCase);
                        if (Regex.IsMatch(text, @"FOR\s+ATTACH", RegexOptions.IgnoreCase) && file.Success) { server.Attach(name, file.Groups[1].Value); return; }
                        if (server.Exists(name)) throw new SqlError("Database '" + name + "' already exists. Choose a different database name.", 1801);
                        server.DropDatabaseFiles(name);
                        server.CreateDatabaseFile(name);
                        return;
                    }
                    if (!server.Exists(name)) throw new SqlError("Cannot drop the database '" + name + "', because it does not exist or you do not have permission.", 3701);
                    if (server.NameOf(name).Equals(Database, StringComparison.OrdinalIgnoreCase))
                        throw new SqlError("Cannot drop database \"" + name + "\" because it is currently in use.", 3702);
                    server.DropDatabaseFiles(name);
                    return;
                // CREATE, ALTER and DROP of logins and users are accepted and do nothing, unlike
                // SQL Server, which manages security principals with them.
                case "LOGIN": case "USER":
                    return;
                case "VIEW":
                    {
                        Run(conn, "DROP VIEW IF EXISTS \"" + name.Replace("\"", "\"\"") + "\"");
                        if (kw == "DROP") return;
                        int asAt = -1;
                        for (int q = k + 1; q < t.Count; q++) if (t[q].Is("AS")) { asAt = q; break; }
                        string select = Prepare(Text(t, asAt + 1, t.Count));
                        RunSqlite("CREATE VIEW \"" + name.Replace("\"", "\"\"") + "\" AS " + select, false);
                        return;
                    }
            }
            // PROCEDURE, FUNCTION, TRIGGER: kept as text; procedures run when called
            EnsureProcedureTable();
            using (var cmd = conn.CreateCommand())
            {
                if (tx != null) cmd.Transaction = tx;
                if (kw == "DROP")
                {
                    cmd.CommandText = "DELETE FROM __procedures WHERE name=@n";
                    cmd.Parameters.Add(new SqliteParameter("@n", name));
                    cmd.ExecuteNonQuery();
                    return;
                }
                // params: from after the name to AS at the outer level (WITH options dropped)
                int asAt = -1, depth = 0, withAt = -1;
                for (int q = k + 1; q < t.Count; q++)
                {
                    if (t[q].Is("(")) depth++;
                    else if (t[q].Is(")")) depth--;
                    else if (depth == 0 && t[q].Is("WITH") && withAt < 0) withAt = q;
                    else if (depth == 0 && t[q].Is("AS")) { asAt = q; break; }
                }
                if (asAt < 0) throw new SqlError("Incorrect syntax near '" + name + "'.", 102);
                string ps = Text(t, k + 1, withAt > 0 ? withAt : asAt).Trim();
                if (ps.StartsWith("(") && ps.EndsWith(")")) ps = ps.Substring(1, ps.Length - 2);
                cmd.CommandText = "INSERT OR REPLACE INTO __procedures (name, kind, params, body) VALUES (@n, @k, @p, @b)";
                cmd.Parameters.Add(new SqliteParameter("@n", name));
                cmd.Parameters.Add(new SqliteParameter("@k", what == "FUNCTION" ? "FN" : what == "TRIGGER" ? "TR" : "P"));
                cmd.Parameters.Add(new SqliteParameter("@p", ps));
                cmd.Parameters.Add(new SqliteParameter("@b", Text(t, asAt + 1, t.Count)));
                cmd.ExecuteNonQuery();
            }
        }

        /// <summary>ALTER TABLE .. ADD [CONSTRAINT n] FOREIGN KEY: SQLite can add no constraint to a table, so the key
        /// is kept beside it (for the catalog views) and not enforced.</summary>
        bool AlterTableConstraint(List<TSqlToken> t, int i1)
        {
            string text = Text(t, 0, t.Count);
            var m = Regex.Match(text,
                @"^ALTER\s+TABLE\s+(?<t>[\[\]""\w.]+)\s+(?:WITH\s+(?:NO)?CHECK\s+)?ADD\s+(?:CONSTRAINT\s+(?<n>[\[\]""\w]+)\s+)?FOREIGN\s+KEY\s*\((?<c>[^)]*)\)\s*REFERENCES\s+(?<r>[\[\]""\w.]+)\s*\((?<rc>[^)]*)\)(?<rest>.*)$",
                RegexOptions.IgnoreCase | RegexOptions.Singleline);
            if (!m.Success)
            {
                // ALTER TABLE x CHECK/NOCHECK CONSTRAINT n: nothing to keep
                return Regex.IsMatch(text, @"^ALTER\s+TABLE\s+[\[\]""\w.]+\s+(?:WITH\s+(?:NO)?CHECK\s+)?(?:NO)?CHECK\s+CONSTRAINT", RegexOptions.IgnoreCase);
            }
            Func<string, string> last = s => { var p = s.Split('.'); return p[p.Length - 1].Trim().Trim('[', ']', '"'); };
            Func<string, string> cols = s => string.Join(",", s.Split(',').Select(x => x.Trim().Trim('[', ']', '"')));
            string table = last(m.Groups["t"].Value);
            string fkName = m.Groups["n"].Success ? last(m.Groups["n"].Value) : "FK_" + table + "_" + last(m.Groups["r"].Value);
            string rest = m.Groups["rest"].Value;
            Func<string, string> action = w =>
            {
                var a = Regex.Match(rest, @"ON\s+" + w + @"\s+(CASCADE|SET\s+NULL|SET\s+DEFAULT|NO\s+ACTION)", RegexOptions.IgnoreCase);
                return a.Success ? Regex.Replace(a.Groups[1].Value.ToUpperInvariant(), @"\s+", " ") : "NO ACTION";
            };
            Run(conn, "CREATE TABLE IF NOT EXISTS __foreign_keys (name TEXT PRIMARY KEY COLLATE NOCASE, tbl TEXT COLLATE NOCASE, cols TEXT, ref TEXT COLLATE NOCASE, refcols TEXT, on_delete TEXT, on_update TEXT)");
            using (var cmd = conn.CreateCommand())
            {
                if (tx != null) cmd.Transaction = tx;
                cmd.CommandText = "INSERT OR REPLACE INTO __foreign_keys VALUES (@n, @t, @c, @r, @rc, @d, @u)";
                cmd.Parameters.Add(new SqliteParameter("@n", fkName));
                cmd.Parameters.Add(new SqliteParameter("@t", table));
                cmd.Parameters.Add(new SqliteParameter("@c", cols(m.Groups["c"].Value)));
                cmd.Parameters.Add(new SqliteParameter("@r", last(m.Groups["r"].Value)));
                cmd.Parameters.Add(new SqliteParameter("@rc", cols(m.Groups["rc"].Value)));
                cmd.Parameters.Add(new SqliteParameter("@d", action("DELETE")));
                cmd.Parameters.Add(new SqliteParameter("@u", action("UPDATE")));
                cmd.ExecuteNonQuery();
            }
            return true;
        }

        // ------------------------------------------------------------------ backup and restore

        static string DiskPath(string text)
        {
            var m = Regex.Match(text, @"DISK\s*=\s*N?'((?:[^']|'')*)'", RegexOptions.IgnoreCase);
            if (!m.Success) throw new SqlError("Incorrect syntax: DISK = '<file>' expected.", 102);
            return Path.GetFullPath(Server.OsPath(m.Groups[1].Value.Replace("''", "'")));
        }

        void Backup(List<TSqlToken> t, int i1)
        {
            string text = Text(t, 0, t.Count);
            int nameAt = TSqlTranslator.Next(t, i1);
            string db = t[nameAt].Name;
            if (!server.Exists(db)) throw new SqlError("Database '" + db + "' does not exist. Make sure that the name is entered correctly.", 911);
            string target = DiskPath(text);
            Directory.CreateDirectory(Path.GetDirectoryName(target));
            if (File.Exists(target)) File.Delete(target);
            // VACUUM INTO writes a consistent copy, also of the database this session has open
            using (var c = new SqliteConnection("Data Source=" + server.PathOf(db) + ";Version=3;"))
            {
                c.Open();
                using (var cmd = c.CreateCommand())
                {
                    // The backup file is a SQLite database copy, not a SQL Server backup, so SQL
                    // Server cannot restore it. WITH options such as COMPRESSION or INIT are not
                    // read.
                    cmd.CommandText = "PRAGMA busy_timeout=30000; VACUUM INTO @p";
                    cmd.Parameters.Add(new SqliteParameter("@p", target));
                    cmd.ExecuteNonQuery();
                }
            }
            outs.Add(new Outcome { Message = "BACKUP DATABASE successfully processed." });
        }

        void Restore(List<TSqlToken> t, int i1)
        {
            string text = Text(t, 0, t.Count);
            string source = DiskPath(text);
            if (!File.Exists(source)) throw new SqlError("Cannot open backup device '" + source + "'. Operating system error 2(The system cannot find the file specified.).", 3201);
            if (t[i1].Is("FILELISTONLY") || t[i1].Is("HEADERONLY"))
            {
                var rs = new ResultSet();
                string n = Path.GetFileNameWithoutExtension(source);
                // FILELISTONLY returns only three columns, with names made from the file name,
                // where SQL Server returns many more columns that describe the backup's actual
                // files.
                if (t[i1].Is("FILELISTONLY"))
                {
                    rs.Columns.Add(new Column { Name = "LogicalName", Type = SqlType.NVarChar });
                    rs.Columns.Add(new Column { Name = "PhysicalName", Type = SqlType.NVarChar });
                    rs.Columns.Add(new Column { Name = "Type", Type = SqlType.NVarChar });
                    rs.Rows.Add(new object[] { n, source, "D" });
                    rs.Rows.Add(new object[] { n + "_log", source, "L" });
                }
                else
                {
                    // HEADERONLY returns only DatabaseName, taken from the backup file's name, not
                    // the backup's many header columns.
                    rs.Columns.Add(new Column { Name = "DatabaseName", Type = SqlType.NVarChar });
                    rs.Rows.Add(new object[] { n });
                }
                outs.Add(new Outcome { Result = rs });
                return;
            }
            int nameAt = TSqlTranslator.Next(t, i1);
            string db = t[nameAt].Name;
            if (server.NameOf(db).Equals(Database, StringComparison.OrdinalIgnoreCase))
                throw new SqlError("Exclusive access could not be obtained because the database is in use.", 3101);
            server.DropDatabaseFiles(db);
            // Any WITH MOVE clause is ignored; the file is always placed in the data folder under
            // the database name.
            File.Copy(source, Path.Combine(server.DataFolder, db.Trim('[', ']') + ".mdf"), true);
            outs.Add(new Outcome { Message = "RESTORE DATABASE successfully processed." });
        }
    }
}
