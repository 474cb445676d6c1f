// Stand-in piece (SQL Server stand-in only): what SQL Server's own statements need before the
// shared translation: three- and four-part names, master..sysdatabases, OBJECT_ID/DB_NAME,
// FOR XML PATH('') string aggregation, "alias = expr" select items, "+" joining CASE text,
// TRUNCATE TABLE; and the STUFF and SCHEMA_NAME functions.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text;
using Mono.Data.Sqlite;

namespace TSql
{
    public static partial class TSqlTranslator
    {
        static TSqlToken W(string s) { return new TSqlToken(TSqlTokenKind.Word, s); }
        static TSqlToken S(string s) { return new TSqlToken(TSqlTokenKind.Symbol, s); }

        /// <summary>Rewrites one SQL Server statement so that Translate can take it; database is the session's
        /// current database.</summary>
        public static string ServerRewrite(string tsql, string database) { return ServerRewrite(tsql, database, null); }

        /// <summary>As above; the other databases that the statement names (db.schema.table) are added to others.</summary>
        public static string ServerRewrite(string tsql, string database, List<string> others)
        {
            var t = Tokenize(tsql);
            int first = Next(t, -1);
            if (first >= 0 && t[first].Is("TRUNCATE"))
            {
                int tb = Next(t, first);
                // SQL Server's TRUNCATE TABLE also resets the table's identity seed, which a
                // DELETE does not do, so after this rewrite new identity values carry on from the
                // old ones rather than starting again.
                if (tb >= 0 && t[tb].Is("TABLE")) { t[first] = W("DELETE"); t[tb] = W("FROM"); }
            }
            // 0x0102.. binary literals (tokenized as 0 and x0102..) -> X'0102..'
            for (int i = 0; i + 1 < t.Count; i++)
                if (t[i].Kind == TSqlTokenKind.Number && t[i].Text == "0" && t[i + 1].Kind == TSqlTokenKind.Word
                    && System.Text.RegularExpressions.Regex.IsMatch(t[i + 1].Text, "^[xX][0-9A-Fa-f]*$"))
                {
                    string hex = t[i + 1].Text.Substring(1);
                    if (hex.Length % 2 == 1) hex = "0" + hex;
                    t[i] = W("X'" + hex + "'");
                    t.RemoveAt(i + 1);
                }
            MultiPartNames(t, database, others);
            ObjectFunctions(t, database);
            ForXmlPath(t);
            SelectAliases(t);
            CaseConcatenation(t);
            return Join(t);
        }

        static void MultiPartNames(List<TSqlToken> t, string database, List<string> others)
        {
            for (int i = 0; i < t.Count; i++)
            {
                if (!t[i].IsWordOrQuoted) continue;
                int pv = Prev(t, i);
                if (pv >= 0 && t[pv].Is(".")) continue;
                // collect name . name . . name
                var parts = new List<int>();
                var dots = new List<int>();
                parts.Add(i);
                int k = i;
                while (true)
                {
                    int d = k + 1;
                    if (d >= t.Count || !t[d].Is(".")) break;
                    int n = d + 1;
                    if (n < t.Count && t[n].Is(".")) { parts.Add(-1); dots.Add(d); k = d; continue; }
                    if (n >= t.Count || !t[n].IsWordOrQuoted) break;
                    parts.Add(n); dots.Add(d); k = n;
                }
                if (parts.Count == 1)
                {
                    if (t[i].Is("sysdatabases")) t[i] = W("master.sysdatabases");
                    continue;
                }
                if (parts.Count < 3) continue;
                Func<int, string> name = p => p < 0 ? "" : t[p].Name;
                TSqlToken column = null;
                if (parts.Count == 4)
                {
                    // db.schema.table.column (the schema is dbo, sys or left out) rather than server.db.schema.table
                    string second = name(parts[1]);
                    if (second == "" || second.Equals("dbo", StringComparison.OrdinalIgnoreCase) || second.Equals("sys", StringComparison.OrdinalIgnoreCase))
                    {
                        column = t[parts[3]];
                        parts.RemoveAt(3);
                    }
                }
                int last = parts[parts.Count - 1];
                string obj = name(last);
                string schema = name(parts[parts.Count - 2]);
                string db = name(parts[parts.Count - 3]);
                TSqlToken repl;
                // Where a four-part name is not read as db.schema.table.column, the first part is
                // dropped and the name is resolved locally, whereas SQL Server would look for a
                // linked server by that name; a database part in front of sys or
                // INFORMATION_SCHEMA is dropped too, so those views show the current database, not
                // the named one.
                if (db.Equals("master", StringComparison.OrdinalIgnoreCase) && (schema == "" || schema.Equals("dbo", StringComparison.OrdinalIgnoreCase)))
                    repl = W("master." + obj);
                else if (schema.Equals("sys", StringComparison.OrdinalIgnoreCase) || schema.Equals("INFORMATION_SCHEMA", StringComparison.OrdinalIgnoreCase))
                    repl = W(schema + "." + t[last].Text);
                else if (others != null && db.Length > 0 && !db.Equals(database, StringComparison.OrdinalIgnoreCase))
                {
                    // another database: attached under its own name
                    if (!others.Contains(db)) others.Add(db);
                    repl = W(QuotedToken(db).Text + "." + t[last].Text);
                }
                else
                    repl = t[last];
                int end = last;
                if (column != null) { end = Next(t, Next(t, last)); repl = W(repl.Text + "." + column.Text); }
                t.RemoveRange(i, end - i + 1);
                t.Insert(i, repl);
            }
        }

        static void ObjectFunctions(List<TSqlToken> t, string database)
        {
            // from the end, so that a call inside another's arguments is rewritten first
            for (int i = t.Count - 1; i >= 0; i--)
            {
                if (t[i].Kind != TSqlTokenKind.Word) continue;
                int open = Next(t, i);
                if (open < 0 || !t[open].Is("(")) continue;
                if (t[i].Is("DB_NAME"))
                {
                    int cl = Close(t, open);
                    if (Next(t, open) == cl) { t.RemoveRange(i, cl - i + 1); t.Insert(i, StringToken(database)); }
                }
                else if (t[i].Is("DB_ID") || t[i].Is("OBJECT_NAME"))
                {
                    int cl = Close(t, open);
                    string arg = Join(t.GetRange(open + 1, cl - open - 1)).Trim();
                    string sub = t[i].Is("OBJECT_NAME") ? "(SELECT name FROM sys.objects WHERE object_id = (" + arg + "))"
                        : "(SELECT dbid FROM master.sysdatabases WHERE name = " + (arg.Length == 0 ? "'" + database.Replace("'", "''") + "'" : "(" + arg + ")") + ")";
                    t.RemoveRange(i, cl - i + 1);
                    t.Insert(i, W(sub));
                }
                else if (t[i].Is("OBJECTPROPERTY"))
                {
                    // OBJECTPROPERTY(id, 'IsTable' | 'IsUserTable' | 'IsView' | 'IsProcedure'): NULL when there is no such object
                    int cl = Close(t, open);
                    var args = SplitArgs(t, open + 1, cl);
                    if (args.Count != 2) continue;
                    int pr = Next(t, args[1][0] - 1);
                    if (pr < 0 || t[pr].Kind != TSqlTokenKind.String) continue;
                    string prop = StringValue(t[pr]).Trim().ToUpperInvariant();
                    string type = prop == "ISTABLE" || prop == "ISUSERTABLE" ? "U" : prop == "ISVIEW" ? "V" : prop == "ISPROCEDURE" ? "P" : null;
                    if (type == null) continue;
                    string sub = "(SELECT CASE WHEN type = '" + type + "' THEN 1 ELSE 0 END FROM sys.objects WHERE object_id = (" + Join(t.GetRange(args[0][0], args[0][1] - args[0][0])).Trim() + "))";
                    t.RemoveRange(i, cl - i + 1);
                    t.Insert(i, W(sub));
                }
                else if (t[i].Is("OBJECT_ID"))
                {
                    int cl = Close(t, open);
                    var args = SplitArgs(t, open + 1, cl);
                    int a = Next(t, args[0][0] - 1);
                    if (a < 0 || t[a].Kind != TSqlTokenKind.String) continue;
                    // Only the last dotted part of the name is matched, so the database and schema
                    // parts that SQL Server's OBJECT_ID honours are ignored here, and an object of
                    // that name in any schema matches.
                    string full = StringValue(t[a]);
                    var ps = full.Split('.');
                    string n = ps[ps.Length - 1].Trim().Trim('[', ']');
                    string sub = "(SELECT object_id FROM sys.objects WHERE name = '" + n.Replace("'", "''") + "'";
                    if (args.Count > 1)
                    {
                        int ty = Next(t, args[1][0] - 1);
                        if (ty >= 0 && t[ty].Kind == TSqlTokenKind.String) sub += " AND type = '" + StringValue(t[ty]).Trim().Replace("'", "''") + "'";
                    }
                    sub += ")";
                    t.RemoveRange(i, cl - i + 1);
                    t.Insert(i, W(sub));
                }
            }
        }

        /// <summary>( SELECT x FROM .. FOR XML PATH('') [, TYPE] )[.value('.', '..')] -> (SELECT group_concat(x, '') FROM (SELECT x AS __x FROM ..)).</summary>
        static void ForXmlPath(List<TSqlToken> t)
        {
            for (int i = t.Count - 1; i >= 0; i--)
            {
                if (!t[i].Is("FOR")) continue;
                int xml = Next(t, i);
                if (xml < 0 || !t[xml].Is("XML")) continue;
                int path = Next(t, xml);
                if (path < 0 || !t[path].Is("PATH")) continue;
                int po = Next(t, path);
                int pc = Close(t, po);
                int end = pc;
                int c = Next(t, pc);
                if (c >= 0 && t[c].Is(",")) { int ty = Next(t, c); if (ty >= 0 && t[ty].Is("TYPE")) end = ty; }
                // the enclosing "("
                int depth = 0, open = -1;
                for (int k = i - 1; k >= 0; k--)
                {
                    if (t[k].Is(")")) depth++;
                    else if (t[k].Is("(")) { if (depth == 0) { open = k; break; } depth--; }
                }
                if (open < 0) continue;
                int close = Close(t, open);
                if (close >= t.Count) continue;
                int sel = Next(t, open);
                if (sel < 0 || !t[sel].Is("SELECT")) continue;
                // .value('.', '...') after the ")"
                int dot = Next(t, close);
                if (dot >= 0 && t[dot].Is("."))
                {
                    int v = Next(t, dot);
                    if (v >= 0 && t[v].Is("value"))
                    {
                        int vo = Next(t, v);
                        int vc = Close(t, vo);
                        t.RemoveRange(close + 1, vc - close);
                    }
                }
                // the select list ends at FROM of its own level (or at FOR)
                int listEnd = i, d2 = 0;
                for (int k = sel + 1; k < i; k++)
                {
                    if (t[k].Is("(")) d2++;
                    else if (t[k].Is(")")) d2--;
                    else if (d2 == 0 && t[k].Is("FROM")) { listEnd = k; break; }
                }
                // The PATH argument and TYPE are dropped and the values are joined by group_concat
                // exactly as they are, while SQL Server wraps each row in an element named by a
                // nonempty PATH argument and, without .value, writes characters such as & and < as
                // XML entities.
                t.RemoveRange(i, end - i + 1);
                t.Insert(listEnd, W(" AS __x "));
                t.Insert(sel, W("SELECT group_concat(__x, '') FROM ("));
                int newClose = Close(t, open);
                t.Insert(newClose, S(")"));
            }
        }

        static readonly HashSet<string> ListEnds = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        { "FROM", "WHERE", "GROUP", "ORDER", "HAVING", "UNION", "INTO", "FOR" };

        /// <summary>SELECT name = expr -> SELECT expr AS name.</summary>
        static void SelectAliases(List<TSqlToken> t)
        {
            for (int i = 0; i < t.Count; i++)
            {
                if (!t[i].Is("SELECT")) continue;
                int depth = 0, end = t.Count;
                for (int k = i + 1; k < t.Count; k++)
                {
                    if (t[k].Is("(")) depth++;
                    else if (t[k].Is(")")) { if (depth == 0) { end = k; break; } depth--; }
                    else if (depth == 0 && t[k].Kind == TSqlTokenKind.Word && ListEnds.Contains(t[k].Text)) { end = k; break; }
                }
                var items = SplitArgs(t, i + 1, end);
                for (int n = items.Count - 1; n >= 0; n--)
                {
                    int a = Next(t, items[n][0] - 1);
                    if (a < 0 || a >= items[n][1] || !t[a].IsWordOrQuoted) continue;
                    if (t[a].Is("DISTINCT") || t[a].Is("TOP")) continue;
                    int eq = Next(t, a);
                    if (eq < 0 || eq >= items[n][1] || !t[eq].Is("=")) continue;
                    var alias = t[a];
                    int e = items[n][1];
                    while (e > eq + 1 && (t[e - 1].Kind == TSqlTokenKind.Space || t[e - 1].Kind == TSqlTokenKind.Comment)) e--;
                    var expr = t.GetRange(eq + 1, e - eq - 1);
                    t.RemoveRange(a, e - a);
                    var repl = new List<TSqlToken>(expr);
                    repl.Add(W(" AS "));
                    repl.Add(alias);
                    t.InsertRange(a, repl);
                }
            }
        }

        /// <summary>A chain of "+" at one level that holds a CASE giving text (or text next to it) joins text.</summary>
        static void CaseConcatenation(List<TSqlToken> t)
        {
            for (int i = 0; i < t.Count; i++)
            {
                if (!t[i].Is("+")) continue;
                int p = Prev(t, i), n = Next(t, i);
                bool text = false;
                if (p >= 0 && t[p].Is("END")) text = CaseGivesText(t, CaseStart(t, p), p);
                if (!text && n >= 0 && t[n].Is("CASE")) text = CaseGivesText(t, n, CaseEnd(t, n));
                if (text) t[i] = S("||");
            }
            // neighbours of a "||" in the same chain
            bool changed = true;
            while (changed)
            {
                changed = false;
                for (int i = 0; i < t.Count; i++)
                {
                    if (!t[i].Is("+")) continue;
                    if (ChainNeighbourIsConcat(t, i, -1) || ChainNeighbourIsConcat(t, i, 1)) { t[i] = S("||"); changed = true; }
                }
            }
        }

        static bool ChainNeighbourIsConcat(List<TSqlToken> t, int plus, int dir)
        {
            // skip one operand (a word, literal, call, (group) or CASE..END) and look at the operator beyond it
            int k = dir > 0 ? Next(t, plus) : Prev(t, plus);
            if (k < 0) return false;
            if (dir > 0)
            {
                if (t[k].Is("CASE")) k = CaseEnd(t, k);
                else if (t[k].Is("(")) k = Close(t, k);
                else
                {
                    int q = Next(t, k);
                    while (q >= 0 && (t[q].Is(".") || t[q].IsWordOrQuoted && t[k].Is("."))) { k = q; q = Next(t, k); }
                    if (q >= 0 && t[q].Is("(")) k = Close(t, q);
                }
                int op = Next(t, k);
                return op >= 0 && t[op].Is("||");
            }
            else
            {
                if (t[k].Is("END")) k = CaseStart(t, k);
                else if (t[k].Is(")"))
                {
                    int depth = 0;
                    for (int j = k; j >= 0; j--)
                    {
                        if (t[j].Is(")")) depth++;
                        else if (t[j].Is("(")) { depth--; if (depth == 0) { k = j; break; } }
                    }
                    int f = Prev(t, k);
                    if (f >= 0 && t[f].Kind == TSqlTokenKind.Word) k = f;
                }
                int op = Prev(t, k);
                while (op >= 0 && t[op].Is(".")) { k = Prev(t, op); op = Prev(t, k); }
                return op >= 0 && t[op].Is("||");
            }
        }

        static int CaseEnd(List<TSqlToken> t, int start)
        {
            int depth = 0;
            for (int k = start; k < t.Count; k++)
            {
                if (t[k].Is("CASE")) depth++;
                else if (t[k].Is("END")) { depth--; if (depth == 0) return k; }
            }
            return t.Count - 1;
        }

        static int CaseStart(List<TSqlToken> t, int end)
        {
            int depth = 0;
            for (int k = end; k >= 0; k--)
            {
                if (t[k].Is("END")) depth++;
                else if (t[k].Is("CASE")) { depth--; if (depth == 0) return k; }
            }
            return 0;
        }

        static bool CaseGivesText(List<TSqlToken> t, int start, int end)
        {
            for (int k = start; k < end; k++)
                if (t[k].Is("THEN") || t[k].Is("ELSE"))
                {
                    int v = Next(t, k);
                    if (v >= 0 && t[v].Kind == TSqlTokenKind.String) return true;
                    if (v >= 0 && t[v].Kind == TSqlTokenKind.Word && StringFunctions.Contains(t[v].Text)) return true;
                }
            return false;
        }
    }

    /// <summary>STUFF(text, start, length, insert), as SQL Server's.</summary>
    [SqliteFunction(Name = "STUFF", Arguments = 4, FuncType = FunctionType.Scalar)]
    public class TSqlStuffFunction : SqliteFunction
    {
        public override object Invoke(object[] args)
        {
            if (args[0] == null || args[0] is DBNull || args[1] == null || args[1] is DBNull) return DBNull.Value;
            string s = Convert.ToString(args[0], CultureInfo.InvariantCulture);
            int start = Convert.ToInt32(args[1], CultureInfo.InvariantCulture);
            int len = Convert.ToInt32(args[2], CultureInfo.InvariantCulture);
            string ins = args[3] == null || args[3] is DBNull ? "" : Convert.ToString(args[3], CultureInfo.InvariantCulture);
            if (start < 1 || start > s.Length || len < 0) return DBNull.Value;
            int cut = Math.Min(len, s.Length - start + 1);
            return s.Substring(0, start - 1) + ins + s.Substring(start - 1 + cut);
        }
    }

    /// <summary>SCHEMA_NAME(id): every object of the stand-in is in dbo.</summary>
    [SqliteFunction(Name = "SCHEMA_NAME", Arguments = -1, FuncType = FunctionType.Scalar)]
    public class TSqlSchemaNameFunction : SqliteFunction
    {
        public override object Invoke(object[] args)
        {
            // SQL Server's SCHEMA_NAME gives the caller's default schema with no argument, NULL
            // for an id with no schema, and NULL for a NULL argument; here no argument and any id
            // but 3 and 4 give dbo, and a NULL argument reaches Convert.ToInt64 as DBNull, which
            // throws InvalidCastException.
            if (args.Length == 0) return "dbo";
            long id = Convert.ToInt64(args[0], CultureInfo.InvariantCulture);
            return id == 4 ? "sys" : id == 3 ? "INFORMATION_SCHEMA" : "dbo";
        }
    }
}
