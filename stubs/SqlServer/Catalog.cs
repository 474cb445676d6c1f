// Stands in for SQL Server's catalog views (sys.objects, sys.columns, sys.types, sys.indexes,
// sys.index_columns, sys.key_constraints, sys.foreign_keys, sys.foreign_key_columns,
// sys.identity_columns, sys.default_constraints, sys.computed_columns, sys.schemas, sys.tables,
// sys.databases, master..sysdatabases): filled from SQLite's own catalog into in-memory databases
// attached as "sys" and "master", whenever a statement reads them and the schema has changed.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace SqlServerStandIn
{
    partial class Engine
    {
        long catalogVersion = -1;

        static readonly string[] CatalogDdl =
        {
            "CREATE TABLE sys.schemas (schema_id INT, name TEXT COLLATE NOCASE, principal_id INT)",
            "CREATE TABLE sys.objects (object_id INT, name TEXT COLLATE NOCASE, schema_id INT, parent_object_id INT, type TEXT COLLATE NOCASE, type_desc TEXT, is_ms_shipped INT, create_date DATETIME, modify_date DATETIME)",
            "CREATE TABLE sys.tables (object_id INT, name TEXT COLLATE NOCASE, schema_id INT, type TEXT, type_desc TEXT, is_ms_shipped INT)",
            "CREATE TABLE sys.views (object_id INT, name TEXT COLLATE NOCASE, schema_id INT, type TEXT, type_desc TEXT)",
            "CREATE TABLE sys.procedures (object_id INT, name TEXT COLLATE NOCASE, schema_id INT, type TEXT, type_desc TEXT)",
            "CREATE TABLE sys.columns (object_id INT, name TEXT COLLATE NOCASE, column_id INT, system_type_id INT, user_type_id INT, max_length INT, precision INT, scale INT, collation_name TEXT, is_nullable BIT, is_identity BIT, is_computed BIT, default_object_id INT)",
            "CREATE TABLE sys.types (name TEXT COLLATE NOCASE, system_type_id INT, user_type_id INT, max_length INT, precision INT, scale INT, is_nullable BIT, is_user_defined BIT)",
            "CREATE TABLE sys.identity_columns (object_id INT, name TEXT COLLATE NOCASE, column_id INT, is_identity BIT, seed_value INT, increment_value INT, last_value INT)",
            "CREATE TABLE sys.default_constraints (object_id INT, name TEXT COLLATE NOCASE, parent_object_id INT, parent_column_id INT, definition TEXT, type TEXT)",
            "CREATE TABLE sys.computed_columns (object_id INT, name TEXT COLLATE NOCASE, column_id INT, definition TEXT)",
            "CREATE TABLE sys.indexes (object_id INT, name TEXT COLLATE NOCASE, index_id INT, type INT, type_desc TEXT, is_unique BIT, is_primary_key BIT, is_unique_constraint BIT)",
            "CREATE TABLE sys.index_columns (object_id INT, index_id INT, index_column_id INT, column_id INT, key_ordinal INT, is_descending_key BIT, is_included_column BIT)",
            "CREATE TABLE sys.key_constraints (object_id INT, name TEXT COLLATE NOCASE, schema_id INT, parent_object_id INT, type TEXT COLLATE NOCASE, type_desc TEXT, unique_index_id INT)",
            "CREATE TABLE sys.foreign_keys (object_id INT, name TEXT COLLATE NOCASE, schema_id INT, parent_object_id INT, referenced_object_id INT, key_index_id INT, type TEXT, delete_referential_action INT, update_referential_action INT, delete_referential_action_desc TEXT, update_referential_action_desc TEXT, is_disabled BIT)",
            "CREATE TABLE sys.foreign_key_columns (constraint_object_id INT, constraint_column_id INT, parent_object_id INT, parent_column_id INT, referenced_object_id INT, referenced_column_id INT)",
            "CREATE TABLE temp.sysobjects (id INT, name TEXT COLLATE NOCASE, xtype TEXT COLLATE NOCASE, type TEXT COLLATE NOCASE, uid INT, parent_obj INT, crdate DATETIME)",
            // the column types SQL Server gives them (callers read prec with GetInt16)
            "CREATE TABLE temp.syscolumns (id INT, name TEXT COLLATE NOCASE, colid SMALLINT, xtype TINYINT, xusertype SMALLINT, length SMALLINT, prec SMALLINT, scale INT, isnullable INT)",
            "CREATE TABLE temp.systypes (name TEXT COLLATE NOCASE, xtype INT, xusertype INT, length INT, prec INT, scale INT)",
        };

        static readonly string[] DynamicDdl =
        {
            "CREATE TABLE sys.databases (name TEXT COLLATE NOCASE, database_id INT, create_date DATETIME, state INT, state_desc TEXT, compatibility_level INT, collation_name TEXT, recovery_model_desc TEXT)",
            "CREATE TABLE master.sysdatabases (name TEXT COLLATE NOCASE, dbid INT, sid BLOB, mode INT, status INT, crdate DATETIME, cmptlevel INT, filename TEXT)",
            "CREATE TABLE master.sysprocesses (spid INT, dbid INT, status TEXT, hostname TEXT COLLATE NOCASE, program_name TEXT COLLATE NOCASE, loginame TEXT COLLATE NOCASE, net_address TEXT, login_time DATETIME, last_batch DATETIME, cmd TEXT)",
            "CREATE TABLE temp.sysindexes (id INT, indid INT, name TEXT COLLATE NOCASE, rows INT, groupid INT)",
        };

        /// <summary>Databases, sessions and row counts change without a schema change: made anew each time a
        /// statement reads them.</summary>
        void RefreshDynamic(string sql)
        {
            var ddl = new StringBuilder();
            foreach (var d in DynamicDdl)
            {
                var name = Regex.Match(d, @"TABLE (\w+\.\w+)").Groups[1].Value;
                ddl.Append("DROP TABLE IF EXISTS ").Append(name).Append(";\n").Append(d).Append(";\n");
            }
            RunTx(ddl.ToString(), null);
            var ins = new List<KeyValuePair<string, object[]>>();
            Action<string, object[]> add = (tbl, vals) => ins.Add(new KeyValuePair<string, object[]>(tbl, vals));
            string now = TSql.TSqlTranslator.FormatIso(DateTime.Now);
            int dbid = 1;
            var ids = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);
            foreach (var d in server.Databases())
            {
                ids[d.Key] = dbid;
                // Every database gets the same state, compatibility level 110, collation and
                // SIMPLE recovery, and database_id simply follows enumeration order from 1,
                // whereas SQL Server reports each database's own settings and fixed ids for its
                // system databases (master is 1).
                add("sys.databases", new object[] { d.Key, dbid, now, 0, "ONLINE", 110, "Modern_Spanish_CI_AS", "SIMPLE" });
                add("master.sysdatabases", new object[] { d.Key, dbid, null, 0, 0, now, 110, d.Value });
                dbid++;
            }
            foreach (var p in server.SessionList())
            {
                int id; ids.TryGetValue(p.Database ?? "", out id);
                // The cmd column is always "AWAITING COMMAND" and only the calling session is
                // "runnable"; SQL Server reports what each session is actually doing.
                add("master.sysprocesses", new object[] { p.Spid, id, p.Spid == Spid ? "runnable" : "sleeping", p.Host, p.Program, p.Login, p.NetAddress,
                    TSql.TSqlTranslator.FormatIso(p.LoginTime), TSql.TSqlTranslator.FormatIso(p.LastBatch), "AWAITING COMMAND" });
            }
            // sysindexes is filled only when the statement names it, with one row per table (index
            // 1, or 0 for a table with no index 1) whose rows value comes from count(*); SQL
            // Server's sysindexes always has rows and lists every index.
            if (Regex.IsMatch(sql, @"\bsysindexes\b", RegexOptions.IgnoreCase))
                foreach (var r in Rows("SELECT object_id, index_id, name FROM sys.indexes WHERE index_id = 1 UNION ALL " +
                                       "SELECT object_id, 0, NULL FROM sys.tables t WHERE NOT EXISTS (SELECT 1 FROM sys.indexes i WHERE i.object_id = t.object_id AND i.index_id = 1)"))
                {
                    var tn = Rows("SELECT name FROM sys.tables WHERE object_id = " + Convert.ToInt64(r[0]));
                    if (tn.Count == 0) continue;
                    long n = Convert.ToInt64(Rows("SELECT count(*) FROM main.\"" + ((string)tn[0][0]).Replace("\"", "\"\"") + "\"")[0][0]);
                    add("temp.sysindexes", new object[] { r[0], r[1], r[2], n, 1 });
                }
            RunTx(null, ins);
        }

        static readonly Dictionary<string, int[]> Types = new Dictionary<string, int[]>(StringComparer.OrdinalIgnoreCase)
        {
            // name: system_type_id, max_length, precision, scale
            {"image", new[]{34,16,0,0}}, {"text", new[]{35,16,0,0}}, {"uniqueidentifier", new[]{36,16,0,0}}, {"date", new[]{40,3,10,0}},
            {"time", new[]{41,5,16,7}}, {"datetime2", new[]{42,8,27,7}}, {"tinyint", new[]{48,1,3,0}}, {"smallint", new[]{52,2,5,0}},
            {"int", new[]{56,4,10,0}}, {"smalldatetime", new[]{58,4,16,0}}, {"real", new[]{59,4,24,0}}, {"money", new[]{60,8,19,4}},
            {"datetime", new[]{61,8,23,3}}, {"float", new[]{62,8,53,0}}, {"ntext", new[]{99,16,0,0}}, {"bit", new[]{104,1,1,0}},
            {"decimal", new[]{106,17,38,38}}, {"numeric", new[]{108,17,38,38}}, {"smallmoney", new[]{122,4,10,4}}, {"bigint", new[]{127,8,19,0}},
            {"varbinary", new[]{165,8000,0,0}}, {"varchar", new[]{167,8000,0,0}}, {"binary", new[]{173,8000,0,0}}, {"char", new[]{175,8000,0,0}},
            {"timestamp", new[]{189,8,0,0}}, {"nvarchar", new[]{231,8000,0,0}}, {"nchar", new[]{239,8000,0,0}}, {"xml", new[]{241,-1,0,0}},
        };

        static string TypeName(string decl, out int len, out int prec, out int scale)
        {
            string d = (decl ?? "").Trim();
            string b = d.Split('(')[0].Trim().ToLowerInvariant();
            if (b == "integer" || b == "") b = b == "" ? "nvarchar" : "int";
            if (b == "sysname") b = "nvarchar";
            if (b == "double" || b == "double precision") b = "float";
            if (b == "boolean") b = "bit";
            if (!Types.ContainsKey(b)) b = "nvarchar";
            var info = Types[b];
            len = info[1]; prec = info[2]; scale = info[3];
            var m = Regex.Match(d, @"\(\s*(-?\d+|max)\s*(?:,\s*(\d+))?\s*\)", RegexOptions.IgnoreCase);
            if (b == "decimal" || b == "numeric")
            {
                prec = 18; scale = 0;
                if (m.Success) { prec = int.Parse(m.Groups[1].Value); scale = m.Groups[2].Success ? int.Parse(m.Groups[2].Value) : 0; }
                len = prec <= 9 ? 5 : prec <= 19 ? 9 : prec <= 28 ? 13 : 17;
            }
            else if (b == "varchar" || b == "char" || b == "varbinary" || b == "binary" || b == "nvarchar" || b == "nchar")
            {
                int n = b.StartsWith("var") || b.StartsWith("nvar") ? 1 : 1;
                if (m.Success) n = m.Groups[1].Value.Equals("max", StringComparison.OrdinalIgnoreCase) ? -1 : int.Parse(m.Groups[1].Value);
                else if (d.Length == 0) n = -1;
                len = n == -1 ? -1 : (b.StartsWith("n") ? n * 2 : n);
            }
            return b;
        }

        class Obj { public int Id; public string Name; public string Sql; }

        void RefreshCatalog()
        {
            long ver;
            using (var cmd = conn.CreateCommand())
            {
                cmd.CommandText = "PRAGMA main.schema_version";
                ver = Convert.ToInt64(cmd.ExecuteScalar());
            }
            if (ver == catalogVersion) return;
            catalogVersion = ver;

            var sql = new StringBuilder();
            foreach (var ddl in CatalogDdl)
            {
                var name = Regex.Match(ddl, @"TABLE (\w+\.\w+)").Groups[1].Value;
                sql.Append("DROP TABLE IF EXISTS ").Append(name).Append(";\n").Append(ddl).Append(";\n");
            }
            RunTx(sql.ToString(), null);

            var ins = new List<KeyValuePair<string, object[]>>();
            Action<string, object[]> add = (tbl, vals) => ins.Add(new KeyValuePair<string, object[]>(tbl, vals));
            add("sys.schemas", new object[] { 1, "dbo", 1 });
            add("sys.schemas", new object[] { 4, "sys", 4 });
            add("sys.schemas", new object[] { 3, "INFORMATION_SCHEMA", 3 });
            foreach (var ty in Types)
                add("sys.types", new object[] { ty.Key, ty.Value[0], ty.Value[0], ty.Value[1], ty.Value[2], ty.Value[3], 1, 0 });
            add("sys.types", new object[] { "sysname", 231, 256, 256, 0, 0, 0, 0 });
            string now = TSql.TSqlTranslator.FormatIso(DateTime.Now);
            foreach (var ty in Types)
                add("temp.systypes", new object[] { ty.Key, ty.Value[0], ty.Value[0], ty.Value[1], ty.Value[2], ty.Value[3] });

            // tables, views and their ids
            var tables = new List<Obj>();
            var views = new List<Obj>();
            using (var cmd = conn.CreateCommand())
            {
                if (tx != null) cmd.Transaction = tx;
                cmd.CommandText = "SELECT type, name, sql FROM main.sqlite_master WHERE type IN ('table','view') AND name NOT LIKE 'sqlite_%' AND name NOT LIKE '\\_\\_%' ESCAPE '\\' ORDER BY name";
                using (var r = cmd.ExecuteReader())
                    while (r.Read())
                        (r.GetString(0) == "table" ? tables : views).Add(new Obj { Name = r.GetString(1), Sql = r.IsDBNull(2) ? "" : r.GetString(2) });
            }
            // Ids are handed out from 1000 in name order and given anew whenever the schema
            // changes, so an id read before a CREATE or DROP may name another object afterwards;
            // SQL Server keeps an object_id for the whole life of the object.
            int next = 1000;
            foreach (var o in tables.Concat(views)) o.Id = next++;
            var byName = tables.ToDictionary(o => o.Name, StringComparer.OrdinalIgnoreCase);
            var procs = new List<string[]>();
            if (SqliteHas("__procedures"))
                foreach (var row in Rows("SELECT name, kind FROM __procedures ORDER BY name")) procs.Add(new[] { (string)row[0], (string)row[1] });

            int cid = 500000;
            var pkCols = new Dictionary<string, List<string>>(StringComparer.OrdinalIgnoreCase);
            var colIds = new Dictionary<string, Dictionary<string, int>>(StringComparer.OrdinalIgnoreCase);
            foreach (var o in tables)
            {
                // create_date and modify_date are the time of this refresh and every object has
                // schema_id 1 (dbo), unlike SQL Server, which records real creation and change
                // times and real schemas.
                add("sys.objects", new object[] { o.Id, o.Name, 1, 0, "U", "USER_TABLE", 0, now, now });
                add("temp.sysobjects", new object[] { o.Id, o.Name, "U", "U", 1, 0, now });
                add("sys.tables", new object[] { o.Id, o.Name, 1, "U", "USER_TABLE", 0 });
                var info = Rows("PRAGMA main.table_info(\"" + o.Name.Replace("\"", "\"\"") + "\")");
                bool autoinc = Regex.IsMatch(o.Sql, @"\bAUTOINCREMENT\b", RegexOptions.IgnoreCase);
                var ids = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);
                colIds[o.Name] = ids;
                var pks = new List<KeyValuePair<int, string>>();
                foreach (var c in info)
                {
                    int colId = Convert.ToInt32(c[0]) + 1;
                    string name = (string)c[1];
                    string decl = c[2] as string ?? "";
                    bool notnull = Convert.ToInt64(c[3]) != 0;
                    object dflt = c[4];
                    int pk = Convert.ToInt32(c[5]);
                    ids[name] = colId;
                    if (pk > 0) pks.Add(new KeyValuePair<int, string>(pk, name));
                    int len, prec, scale;
                    string tn = TypeName(decl, out len, out prec, out scale);
                    bool identity = autoinc && pk > 0 && decl.Equals("INTEGER", StringComparison.OrdinalIgnoreCase);
                    int dfId = 0;
                    if (dflt != null && !(dflt is DBNull))
                    {
                        dfId = cid++;
                        string def = Convert.ToString(dflt, CultureInfo.InvariantCulture).Replace("TSQL_GETDATE()", "getdate()");
                        def = def.StartsWith("(") || def.StartsWith("'") ? "(" + def + ")" : "((" + def + "))";
                        string dn = "DF_" + o.Name + "_" + name;
                        add("sys.default_constraints", new object[] { dfId, dn, o.Id, colId, def, "D" });
                        add("sys.objects", new object[] { dfId, dn, 1, o.Id, "D", "DEFAULT_CONSTRAINT", 0, now, now });
                    }
                    bool textType = tn.Contains("char") || tn.Contains("text");
                    add("temp.syscolumns", new object[] { o.Id, name, colId, Types[tn][0], Types[tn][0], len, prec, scale, notnull || pk > 0 ? 0 : 1 });
                    // Text columns all get one fixed collation, is_computed is always 0 and
                    // sys.computed_columns is never filled, so computed columns do not show up as
                    // they do in SQL Server.
                    add("sys.columns", new object[] { o.Id, name, colId, Types[tn][0], tn == "nvarchar" && decl.StartsWith("sysname", StringComparison.OrdinalIgnoreCase) ? 256 : Types[tn][0],
                        len, prec, scale, textType ? "Modern_Spanish_CI_AS" : null, notnull || pk > 0 ? 0 : 1, identity ? 1 : 0, 0, dfId });
                    // Identity is reported only for an INTEGER primary key declared AUTOINCREMENT,
                    // always with seed and increment 1 and a null last_value, where SQL Server
                    // gives the declared seed and increment and the last value used.
                    if (identity) add("sys.identity_columns", new object[] { o.Id, name, colId, 1, 1, 1, null });
                }
                pks.Sort((a, b) => a.Key.CompareTo(b.Key));
                pkCols[o.Name] = pks.Select(p => p.Value).ToList();

                // indexes: the primary key is index 1
                int indexId = 2;
                var list = Rows("PRAGMA main.index_list(\"" + o.Name.Replace("\"", "\"\"") + "\")");
                bool pkIndexSeen = false;
                foreach (var ix in list.OrderBy(x => Convert.ToString(x[1])))
                {
                    string ixName = (string)ix[1];
                    bool unique = Convert.ToInt64(ix[2]) != 0;
                    string origin = ix.Length > 3 ? Convert.ToString(ix[3]) : "c";
                    bool isPk = origin == "pk";
                    int id = isPk ? 1 : indexId++;
                    if (isPk) pkIndexSeen = true;
                    // Unique constraints are named UQ_<table>_<index id> here, not by the name
                    // they were declared with, which SQL Server keeps.
                    string shown = isPk ? PkName(o) : origin == "u" ? "UQ_" + o.Name + "_" + id : ixName;
                    // The primary key is always index 1 and CLUSTERED and every other index
                    // NONCLUSTERED, whatever was declared, and no index column is ever marked
                    // included; SQL Server allows a nonclustered primary key and included columns.
                    add("sys.indexes", new object[] { o.Id, shown, id, isPk ? 1 : 2, isPk ? "CLUSTERED" : "NONCLUSTERED", unique ? 1 : 0, isPk ? 1 : 0, origin == "u" ? 1 : 0 });
                    int ord = 1;
                    foreach (var xc in Rows("PRAGMA main.index_xinfo(\"" + ixName.Replace("\"", "\"\"") + "\")"))
                    {
                        if (Convert.ToInt64(xc[5]) == 0 || xc[2] == null || xc[2] is DBNull) continue;
                        add("sys.index_columns", new object[] { o.Id, id, ord, Convert.ToInt32(xc[1]) + 1, ord, Convert.ToInt64(xc[3]) != 0 ? 1 : 0, 0 });
                        ord++;
                    }
                    if (isPk || origin == "u")
                    {
                        int kid = cid++;
                        add("sys.key_constraints", new object[] { kid, shown, 1, o.Id, isPk ? "PK" : "UQ", isPk ? "PRIMARY_KEY_CONSTRAINT" : "UNIQUE_CONSTRAINT", id });
                        add("sys.objects", new object[] { kid, shown, 1, o.Id, isPk ? "PK" : "UQ", isPk ? "PRIMARY_KEY_CONSTRAINT" : "UNIQUE_CONSTRAINT", 0, now, now });
                    }
                }
                if (!pkIndexSeen && pks.Count > 0)
                {
                    // INTEGER PRIMARY KEY: SQLite keeps no index of its own for it
                    string pn = PkName(o);
                    add("sys.indexes", new object[] { o.Id, pn, 1, 1, "CLUSTERED", 1, 1, 0 });
                    int ord = 1;
                    foreach (var p in pks) { add("sys.index_columns", new object[] { o.Id, 1, ord, ids[p.Value], ord, 0, 0 }); ord++; }
                    int kid = cid++;
                    add("sys.key_constraints", new object[] { kid, pn, 1, o.Id, "PK", "PRIMARY_KEY_CONSTRAINT", 1 });
                    add("sys.objects", new object[] { kid, pn, 1, o.Id, "PK", "PRIMARY_KEY_CONSTRAINT", 0, now, now });
                }
            }

            // foreign keys: those SQLite keeps with the table, then those added by ALTER TABLE
            var fks = new List<object[]>(); // name, table, cols[], ref, refcols[], on_delete, on_update
            foreach (var o in tables)
            {
                var names = Regex.Matches(o.Sql, @"CONSTRAINT\s+[\[""]?(\w+)[\]""]?\s+FOREIGN\s+KEY\s*\(([^)]*)\)", RegexOptions.IgnoreCase).Cast<Match>()
                    .Select(m => new { Name = m.Groups[1].Value, Cols = Norm(m.Groups[2].Value) }).ToList();
                foreach (var g in Rows("PRAGMA main.foreign_key_list(\"" + o.Name.Replace("\"", "\"\"") + "\")").GroupBy(x => Convert.ToInt64(x[0])))
                {
                    var rows = g.OrderBy(x => Convert.ToInt64(x[1])).ToList();
                    string refT = (string)rows[0][2];
                    var from = rows.Select(x => (string)x[3]).ToArray();
                    var to = rows.Select(x => x[4] as string).ToArray();
                    if (to.Any(x => x == null) && pkCols.ContainsKey(refT)) to = pkCols[refT].ToArray();
                    var named = names.FirstOrDefault(n => n.Cols == Norm(string.Join(",", from)));
                    // A foreign key declared without a CONSTRAINT name is called
                    // FK_<table>_<referenced table>, with SQLite's key number appended when it is
                    // above 0, rather than the name SQL Server would generate.
                    string fkName = named != null ? named.Name : "FK_" + o.Name + "_" + refT + (g.Key > 0 ? "_" + g.Key : "");
                    fks.Add(new object[] { fkName, o.Name, from, refT, to, Convert.ToString(rows[0][6]), Convert.ToString(rows[0][5]) });
                }
            }
            if (SqliteHas("__foreign_keys"))
                foreach (var r in Rows("SELECT name, tbl, cols, ref, refcols, on_delete, on_update FROM __foreign_keys ORDER BY name"))
                    fks.Add(new object[] { r[0], r[1], ((string)r[2]).Split(','), r[3], ((string)r[4]).Split(','), r[5], r[6] });
            foreach (var f in fks)
            {
                Obj parent, refd;
                if (!byName.TryGetValue((string)f[1], out parent) || !byName.TryGetValue((string)f[3], out refd)) continue;
                int fid = cid++;
                Func<string, int> act = a => { a = (a ?? "").ToUpperInvariant(); return a == "CASCADE" ? 1 : a == "SET NULL" ? 2 : a == "SET DEFAULT" ? 3 : 0; };
                Func<int, string> actDesc = a => a == 1 ? "CASCADE" : a == 2 ? "SET_NULL" : a == 3 ? "SET_DEFAULT" : "NO_ACTION";
                int del = act((string)f[5]), upd = act((string)f[6]);
                // Every foreign key is reported as enabled with key_index_id 1, whereas SQL Server
                // gives the id of the unique index that backs the referenced columns and shows
                // disabled keys.
                add("sys.foreign_keys", new object[] { fid, f[0], 1, parent.Id, refd.Id, 1, "F", del, upd, actDesc(del), actDesc(upd), 0 });
                add("sys.objects", new object[] { fid, f[0], 1, parent.Id, "F", "FOREIGN_KEY_CONSTRAINT", 0, now, now });
                var from = (string[])f[2]; var to = (string[])f[4];
                for (int i = 0; i < from.Length; i++)
                {
                    int pc, rc;
                    colIds[parent.Name].TryGetValue(from[i].Trim(), out pc);
                    colIds[refd.Name].TryGetValue(i < to.Length ? to[i].Trim() : "", out rc);
                    add("sys.foreign_key_columns", new object[] { fid, i + 1, parent.Id, pc, refd.Id, rc });
                }
            }
            foreach (var v in views)
            {
                add("sys.objects", new object[] { v.Id, v.Name, 1, 0, "V", "VIEW", 0, now, now });
                add("temp.sysobjects", new object[] { v.Id, v.Name, "V", "V", 1, 0, now });
                add("sys.views", new object[] { v.Id, v.Name, 1, "V", "VIEW" });
            }
            foreach (var p in procs)
            {
                int pid = next++;
                string ty = p[1] == "FN" ? "FN" : p[1] == "TR" ? "TR" : "P";
                add("sys.objects", new object[] { pid, p[0], 1, 0, ty, ty == "P" ? "SQL_STORED_PROCEDURE" : ty == "FN" ? "SQL_SCALAR_FUNCTION" : "SQL_TRIGGER", 0, now, now });
                if (ty == "P") add("sys.procedures", new object[] { pid, p[0], 1, "P", "SQL_STORED_PROCEDURE" });
                add("temp.sysobjects", new object[] { pid, p[0], ty, ty, 1, 0, now });
            }
            RunTx(null, ins);
        }

        static string Norm(string cols)
        {
            return string.Join(",", cols.Split(',').Select(c => c.Trim().Trim('[', ']', '"').ToLowerInvariant()));
        }

        static string PkName(Obj o)
        {
            var m = Regex.Match(o.Sql, @"CONSTRAINT\s+[\[""]?(\w+)[\]""]?\s+PRIMARY\s+KEY", RegexOptions.IgnoreCase);
            return m.Success ? m.Groups[1].Value : "PK_" + o.Name;
        }

        bool SqliteHas(string table)
        {
            using (var cmd = conn.CreateCommand())
            {
                if (tx != null) cmd.Transaction = tx;
                cmd.CommandText = "SELECT count(*) FROM main.sqlite_master WHERE name=@n";
                cmd.Parameters.Add(new SqliteParameter("@n", table));
                return Convert.ToInt64(cmd.ExecuteScalar()) > 0;
            }
        }

        List<object[]> Rows(string sql)
        {
            var res = new List<object[]>();
            using (var cmd = conn.CreateCommand())
            {
                if (tx != null) cmd.Transaction = tx;
                cmd.CommandText = sql;
                using (var r = cmd.ExecuteReader())
                    while (r.Read())
                    {
                        var row = new object[r.FieldCount];
                        for (int i = 0; i < row.Length; i++)
                        {
                            try { row[i] = r.IsDBNull(i) ? null : r.GetValue(i); }
                            catch { row[i] = r.GetString(i); }
                        }
                        res.Add(row);
                    }
            }
            return res;
        }

        void RunTx(string sql, List<KeyValuePair<string, object[]>> inserts)
        {
            using (var cmd = conn.CreateCommand())
            {
                if (tx != null) cmd.Transaction = tx;
                if (sql != null) { cmd.CommandText = sql; cmd.ExecuteNonQuery(); }
                if (inserts == null) return;
                foreach (var ins in inserts)
                {
                    cmd.Parameters.Clear();
                    var names = new List<string>();
                    for (int i = 0; i < ins.Value.Length; i++)
                    {
                        names.Add("@p" + i);
                        cmd.Parameters.Add(new SqliteParameter("@p" + i, ins.Value[i] ?? DBNull.Value));
                    }
                    cmd.CommandText = "INSERT INTO " + ins.Key + " VALUES (" + string.Join(",", names) + ")";
                    cmd.ExecuteNonQuery();
                }
            }
        }
    }
}
