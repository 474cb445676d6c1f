// Stand-in piece: turns the T-SQL that the parts send to SQL Server / SQL Server Compact into SQLite SQL.
// Shared by stubs/SqlServerCe and the SQL Server stand-in; server-only pieces live in TSqlTranslator.Server.cs.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text;
using System.Text.RegularExpressions;

namespace TSql
{
    public enum TSqlTokenKind { Space, Comment, Word, Quoted, String, Number, Variable, Symbol }

    public sealed class TSqlToken
    {
        public TSqlTokenKind Kind;
        public string Text;
        public TSqlToken(TSqlTokenKind kind, string text) { Kind = kind; Text = text; }
        public bool Is(string word) { return (Kind == TSqlTokenKind.Word || Kind == TSqlTokenKind.Symbol) && string.Equals(Text, word, StringComparison.OrdinalIgnoreCase); }
        public bool IsWordOrQuoted { get { return Kind == TSqlTokenKind.Word || Kind == TSqlTokenKind.Quoted; } }
        /// <summary>The name of a word or a quoted identifier ("x" or [x]) without its quotes.</summary>
        public string Name
        {
            get
            {
                if (Kind != TSqlTokenKind.Quoted) return Text;
                return Text.Substring(1, Text.Length - 2).Replace("\"\"", "\"");
            }
        }
        public override string ToString() { return Text; }
    }

    public static partial class TSqlTranslator
    {
        // ---------------------------------------------------------------- tokens

        /// <summary>Splits T-SQL into tokens. N'..' becomes a plain string and [x] becomes "x".</summary>
        public static List<TSqlToken> Tokenize(string sql)
        {
            var list = new List<TSqlToken>();
            int i = 0, n = sql.Length;
            while (i < n)
            {
                char c = sql[i];
                int start = i;
                if (char.IsWhiteSpace(c))
                {
                    while (i < n && char.IsWhiteSpace(sql[i])) i++;
                    list.Add(new TSqlToken(TSqlTokenKind.Space, sql.Substring(start, i - start)));
                }
                else if (c == '-' && i + 1 < n && sql[i + 1] == '-')
                {
                    while (i < n && sql[i] != '\n') i++;
                    list.Add(new TSqlToken(TSqlTokenKind.Comment, sql.Substring(start, i - start)));
                }
                else if (c == '/' && i + 1 < n && sql[i + 1] == '*')
                {
                    int e = sql.IndexOf("*/", i + 2, StringComparison.Ordinal);
                    i = e < 0 ? n : e + 2;
                    list.Add(new TSqlToken(TSqlTokenKind.Comment, sql.Substring(start, i - start)));
                }
                else if (c == '\'' || ((c == 'N' || c == 'n') && i + 1 < n && sql[i + 1] == '\''))
                {
                    if (c != '\'') i++;
                    var sb = new StringBuilder();
                    i++;
                    while (i < n)
                    {
                        if (sql[i] == '\'')
                        {
                            if (i + 1 < n && sql[i + 1] == '\'') { sb.Append('\''); i += 2; continue; }
                            i++;
                            break;
                        }
                        sb.Append(sql[i]); i++;
                    }
                    list.Add(StringToken(sb.ToString()));
                }
                else if (c == '[')
                {
                    var sb = new StringBuilder();
                    i++;
                    while (i < n)
                    {
                        if (sql[i] == ']')
                        {
                            if (i + 1 < n && sql[i + 1] == ']') { sb.Append(']'); i += 2; continue; }
                            i++;
                            break;
                        }
                        sb.Append(sql[i]); i++;
                    }
                    list.Add(QuotedToken(sb.ToString()));
                }
                else if (c == '"')
                {
                    i++;
                    while (i < n)
                    {
                        if (sql[i] == '"')
                        {
                            if (i + 1 < n && sql[i + 1] == '"') { i += 2; continue; }
                            i++;
                            break;
                        }
                        i++;
                    }
                    list.Add(new TSqlToken(TSqlTokenKind.Quoted, sql.Substring(start, i - start)));
                }
                else if (char.IsDigit(c) || (c == '.' && i + 1 < n && char.IsDigit(sql[i + 1])))
                {
                    while (i < n && (char.IsDigit(sql[i]) || sql[i] == '.')) i++;
                    if (i < n && (sql[i] == 'e' || sql[i] == 'E') && i + 1 < n && (char.IsDigit(sql[i + 1]) || sql[i + 1] == '-' || sql[i + 1] == '+'))
                    {
                        i += 2;
                        while (i < n && char.IsDigit(sql[i])) i++;
                    }
                    list.Add(new TSqlToken(TSqlTokenKind.Number, sql.Substring(start, i - start)));
                    // SQL Server ends a number where a word begins ("=1WHERE"); 0x.. stays one binary literal
                    if (i < n && char.IsLetter(sql[i]) && !(sql.Substring(start, i - start) == "0" && (sql[i] == 'x' || sql[i] == 'X')))
                        list.Add(new TSqlToken(TSqlTokenKind.Space, " "));
                }
                else if (c == '@' || c == '#' || char.IsLetter(c) || c == '_')
                {
                    i++;
                    while (i < n && (char.IsLetterOrDigit(sql[i]) || sql[i] == '_' || sql[i] == '@' || sql[i] == '#' || sql[i] == '$')) i++;
                    list.Add(new TSqlToken(c == '@' ? TSqlTokenKind.Variable : TSqlTokenKind.Word, sql.Substring(start, i - start)));
                }
                else
                {
                    string two = i + 1 < n ? sql.Substring(i, 2) : "";
                    if (two == "<>" || two == "!=" || two == ">=" || two == "<=" || two == "||" || two == "!<" || two == "!>") i += 2; else i++;
                    // SQL Server also reads "> =" (and "< =", "! =") with blanks between as one operator
                    int eq = i;
                    while ((c == '>' || c == '<' || c == '!') && i == start + 1 && eq < n && (sql[eq] == ' ' || sql[eq] == '\t')) eq++;
                    if (eq > i && eq < n && sql[eq] == '=') { list.Add(new TSqlToken(TSqlTokenKind.Symbol, c + "=")); i = eq + 1; continue; }
                    list.Add(new TSqlToken(TSqlTokenKind.Symbol, sql.Substring(start, i - start)));
                }
            }
            return list;
        }

        public static TSqlToken StringToken(string value)
        {
            return new TSqlToken(TSqlTokenKind.String, "'" + value.Replace("'", "''") + "'");
        }

        public static TSqlToken QuotedToken(string name)
        {
            return new TSqlToken(TSqlTokenKind.Quoted, "\"" + name.Replace("\"", "\"\"") + "\"");
        }

        /// <summary>The value of a string token, without quotes.</summary>
        public static string StringValue(TSqlToken t)
        {
            return t.Text.Substring(1, t.Text.Length - 2).Replace("''", "'");
        }

        public static string Join(List<TSqlToken> tokens)
        {
            var sb = new StringBuilder();
            foreach (var t in tokens) sb.Append(t.Text);
            return sb.ToString();
        }

        /// <summary>Index of the next token that is not space or comment, or -1.</summary>
        public static int Next(List<TSqlToken> t, int i)
        {
            for (int k = i + 1; k < t.Count; k++)
                if (t[k].Kind != TSqlTokenKind.Space && t[k].Kind != TSqlTokenKind.Comment) return k;
            return -1;
        }

        /// <summary>Index of the previous token that is not space or comment, or -1.</summary>
        public static int Prev(List<TSqlToken> t, int i)
        {
            for (int k = i - 1; k >= 0; k--)
                if (t[k].Kind != TSqlTokenKind.Space && t[k].Kind != TSqlTokenKind.Comment) return k;
            return -1;
        }

        /// <summary>Index of the ")" matching the "(" at index open, or t.Count.</summary>
        public static int Close(List<TSqlToken> t, int open)
        {
            int depth = 0;
            for (int k = open; k < t.Count; k++)
            {
                if (t[k].Is("(")) depth++;
                else if (t[k].Is(")")) { depth--; if (depth == 0) return k; }
            }
            return t.Count;
        }

        /// <summary>Splits the tokens from..to (exclusive) at the commas of their own level.</summary>
        public static List<int[]> SplitArgs(List<TSqlToken> t, int from, int to)
        {
            var res = new List<int[]>();
            int depth = 0, s = from;
            for (int k = from; k < to; k++)
            {
                if (t[k].Is("(")) depth++;
                else if (t[k].Is(")")) depth--;
                else if (depth == 0 && t[k].Is(",")) { res.Add(new[] { s, k }); s = k + 1; }
            }
            res.Add(new[] { s, to });
            return res;
        }

        static string Trimmed(List<TSqlToken> t, int from, int to)
        {
            return Join(t.GetRange(from, to - from)).Trim();
        }

        // ---------------------------------------------------------------- translation

        /// <summary>Turns T-SQL into SQLite SQL. Statements SQLite has no need of (identity insert,
        /// foreign keys added later, identity reseeds) become empty.</summary>
        public static string Translate(string tsql)
        {
            if (tsql == null) return null;
            var all = Tokenize(tsql);
            var output = new StringBuilder();
            foreach (var stmt in SplitStatements(all))
            {
                var s = TranslateStatement(stmt);
                if (s == null) continue;
                var text = Join(s).Trim();
                if (text.Length == 0) continue;
                if (output.Length > 0) output.Append(";\n");
                output.Append(text);
            }
            return output.ToString();
        }

        /// <summary>Splits at the semicolons of the outer level.</summary>
        public static List<List<TSqlToken>> SplitStatements(List<TSqlToken> t)
        {
            var res = new List<List<TSqlToken>>();
            var cur = new List<TSqlToken>();
            int depth = 0;
            foreach (var tok in t)
            {
                if (tok.Is("(")) depth++;
                else if (tok.Is(")")) depth--;
                if (depth == 0 && tok.Is(";")) { res.Add(cur); cur = new List<TSqlToken>(); continue; }
                cur.Add(tok);
            }
            res.Add(cur);
            return res;
        }

        /// <summary>Translates one statement; returns null where SQLite needs no statement.</summary>
        public static List<TSqlToken> TranslateStatement(List<TSqlToken> t)
        {
            t = new List<TSqlToken>(t);
            int first = Next(t, -1);
            if (first < 0) return null;
            int second = Next(t, first);

            // SET IDENTITY_INSERT t ON/OFF: SQLite takes explicit identity values anyway.
            if (t[first].Is("SET") && second >= 0 && t[second].Is("IDENTITY_INSERT")) return null;
            // SET DATEFORMAT and SET LANGUAGE are dropped, and ReplaceWords reads every slashed
            // date literal as day-month-year, so '03/04/2020' is the 3rd of April whatever format
            // the batch sets. SQL Server reads such a literal in the order that the session's
            // DATEFORMAT or language gives.
            if (t[first].Is("SET") && second >= 0 && (t[second].Is("ARITHABORT") || t[second].Is("NOCOUNT") || t[second].Is("DATEFORMAT") || t[second].Is("ANSI_NULLS") || t[second].Is("QUOTED_IDENTIFIER") || t[second].Is("LANGUAGE"))) return null;
            if (t[first].Is("ALTER") && second >= 0 && t[second].Is("TABLE"))
            {
                var r = AlterTable(t, second);
                if (r == null) return null;
                t = r;
            }

            // INSERT t (...) -> INSERT INTO t (...)
            if (t[first].Is("INSERT") && second >= 0 && t[second].IsWordOrQuoted && !t[second].Is("INTO"))
            { t.Insert(second, new TSqlToken(TSqlTokenKind.Space, " ")); t.Insert(second, new TSqlToken(TSqlTokenKind.Word, "INTO")); }

            ReplaceWords(t);
            NestedJoins(t);
            MarkConcatenation(t);
            RewriteFunctions(t);
            RewriteTop(t);
            first = Next(t, -1);
            if (t[first].Is("SELECT")) SelectInto(t, first);
            if (t[first].Is("INSERT")) InsertSelect(t, first);
            if (t[first].Is("DELETE")) { DeleteTop(t, first); DeleteFrom(t, first); }
            else if (t[first].Is("UPDATE")) UpdateFrom(t, first);

            first = Next(t, -1);
            second = Next(t, first);
            if (t[first].Is("CREATE") && second >= 0)
            {
                if (t[second].Is("TABLE")) CreateTable(t, second);
                else if (t[second].Is("INDEX") || t[second].Is("UNIQUE")) CreateIndex(t);
            }
            return t;
        }

        static readonly Regex DmyDate = new Regex(@"^\s*(\d{1,2})[/.-](\d{1,2})[/.-](\d{4})(?:\s+(\d{1,2}):(\d{1,2})(?::(\d{1,2})(?:[.,:](\d{1,3}))?)?\s*([AaPp][Mm])?)?\s*$");
        static readonly Regex YmdDate = new Regex(@"^\s*(\d{4})(\d{2})(\d{2})\s+(\d{1,2}):(\d{2})(?::(\d{2}))?\s*$");
        static readonly Regex IsoDate = new Regex(@"^\s*(\d{4})-(\d{1,2})-(\d{1,2})(?:[ T](\d{1,2}):(\d{2})(?::(\d{2})(?:\.(\d{1,7}))?)?)?\s*$");

        /// <summary>A date written as 'dd/MM/yyyy [HH:mm[:ss]]' (Spanish day-month order) or 'yyyy-MM-dd[THH:mm:ss]'
        /// as the ISO text the stand-ins store; other text comes back null.</summary>
        public static string DateLiteralToIso(string s)
        {
            var m = DmyDate.Match(s);
            if (m.Success)
            {
                int d = int.Parse(m.Groups[1].Value), mo = int.Parse(m.Groups[2].Value), y = int.Parse(m.Groups[3].Value);
                if (mo < 1 || mo > 12 || d < 1 || d > DateTime.DaysInMonth(y, mo)) return null;
                int h = m.Groups[4].Success ? int.Parse(m.Groups[4].Value) : 0;
                int mi = m.Groups[5].Success ? int.Parse(m.Groups[5].Value) : 0;
                int se = m.Groups[6].Success ? int.Parse(m.Groups[6].Value) : 0;
                int ms = m.Groups[7].Success ? int.Parse(m.Groups[7].Value.PadRight(3, '0')) : 0;
                if (m.Groups[8].Success)
                {
                    if (h < 1 || h > 12) return null;
                    bool pm = char.ToUpperInvariant(m.Groups[8].Value[0]) == 'P';
                    h = h % 12 + (pm ? 12 : 0);
                }
                if (h > 23 || mi > 59 || se > 59) return null;
                return FormatIso(new DateTime(y, mo, d, h, mi, se, ms));
            }
            // 'yyyyMMdd HH:mm[:ss]' (SQL Server's unseparated form, with a time so that it is no code)
            m = YmdDate.Match(s);
            if (m.Success)
            {
                int y = int.Parse(m.Groups[1].Value), mo = int.Parse(m.Groups[2].Value), d = int.Parse(m.Groups[3].Value);
                int h = int.Parse(m.Groups[4].Value), mi = int.Parse(m.Groups[5].Value), se = m.Groups[6].Success ? int.Parse(m.Groups[6].Value) : 0;
                if (y < 1753 || mo < 1 || mo > 12 || d < 1 || d > DateTime.DaysInMonth(y, mo) || h > 23 || mi > 59 || se > 59) return null;
                return FormatIso(new DateTime(y, mo, d, h, mi, se));
            }
            m = IsoDate.Match(s);
            if (m.Success && (m.Groups[4].Success || s.Contains("T")))
            {
                DateTime dt;
                if (TryParseDate(s, out dt)) return FormatIso(dt);
            }
            return null;
        }

        public static string FormatIso(DateTime d)
        {
            return d.Millisecond == 0 ? d.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
                                      : d.ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture);
        }

        static readonly string[] IsoFormats = {
            "yyyy-MM-dd HH:mm:ss.FFFFFFFK", "yyyy-MM-dd HH:mm:ss.FFFFFFF", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm", "yyyy-MM-dd",
            "yyyy-MM-ddTHH:mm:ss.FFFFFFFK", "yyyy-MM-ddTHH:mm:ss.FFFFFFF", "yyyy-MM-ddTHH:mm:ss", "yyyy-MM-ddTHH:mm", "yyyyMMdd", "yyyyMMdd HH:mm:ss" };

        /// <summary>Reads a stored or literal date: ISO text first, then Spanish day-month-year.</summary>
        public static bool TryParseDate(string s, out DateTime d)
        {
            s = s.Trim();
            if (DateTime.TryParseExact(s, IsoFormats, CultureInfo.InvariantCulture, DateTimeStyles.None, out d)) return true;
            var m = DmyDate.Match(s);
            if (m.Success)
            {
                var iso = DateLiteralToIso(s);
                if (iso != null) return DateTime.TryParseExact(iso, IsoFormats, CultureInfo.InvariantCulture, DateTimeStyles.None, out d);
            }
            return false;
        }

        /// <summary>
        /// DATALENGTH becomes SQLite's length, which counts characters in text. SQL Server's
        /// DATALENGTH counts bytes, so DATALENGTH(N'abc') is 6 there and 3 here.
        /// </summary>
        static readonly Dictionary<string, string> FunctionNames = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase)
        {
            {"ISNULL", "ifnull"}, {"LEN", "TSQL_LEN"}, {"LEFT", "TSQL_LEFT"}, {"RIGHT", "TSQL_RIGHT"},
            {"CHARINDEX", "TSQL_CHARINDEX"}, {"SUBSTRING", "substr"}, {"YEAR", "TSQL_YEAR"}, {"MONTH", "TSQL_MONTH"},
            {"DAY", "TSQL_DAY"}, {"DATALENGTH", "length"}, {"NEWID", "TSQL_NEWID"}, {"REPLICATE", "TSQL_REPLICATE"},
            {"SPACE", "TSQL_SPACE"}, {"FLOOR", "TSQL_FLOOR"}, {"CEILING", "TSQL_CEILING"}, {"STR", "TSQL_STR"},
            {"ISNUMERIC", "TSQL_ISNUMERIC"}, {"POWER", "TSQL_POWER"}, {"ASCII", "unicode"}, {"PATINDEX", "TSQL_PATINDEX"},
        };

        static readonly HashSet<string> TableHints = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        { "NOLOCK", "NOWAIT", "ROWLOCK", "UPDLOCK", "READPAST", "HOLDLOCK", "READUNCOMMITTED", "TABLOCK", "TABLOCKX", "PAGLOCK", "XLOCK", "READCOMMITTED", "SERIALIZABLE", "REPEATABLEREAD" };

        /// <summary>Word-level changes: schema prefixes, INFORMATION_SCHEMA views, table hints, identity
        /// functions, date literals.</summary>
        static void ReplaceWords(List<TSqlToken> t)
        {
            for (int i = 0; i < t.Count; i++)
            {
                var tok = t[i];
                if (tok.Kind == TSqlTokenKind.String)
                {
                    var iso = DateLiteralToIso(StringValue(tok));
                    if (iso != null) t[i] = StringToken(iso);
                    continue;
                }
                if (tok.Kind == TSqlTokenKind.Variable && (tok.Text.Equals("@@IDENTITY", StringComparison.OrdinalIgnoreCase)))
                {
                    // @@IDENTITY, SCOPE_IDENTITY() and IDENT_CURRENT all become
                    // last_insert_rowid(), the last rowid inserted on this connection. SQL Server
                    // tells them apart: @@IDENTITY counts inserts made by triggers, SCOPE_IDENTITY
                    // does not, and IDENT_CURRENT gives the last identity of the named table from
                    // any session.
                    t[i] = new TSqlToken(TSqlTokenKind.Word, "last_insert_rowid()");
                    continue;
                }
                if (!tok.IsWordOrQuoted) continue;
                int nx = Next(t, i);
                // dbo.X -> X
                if (tok.Name.Equals("dbo", StringComparison.OrdinalIgnoreCase) && nx >= 0 && t[nx].Is("."))
                {
                    int pv = Prev(t, i);
                    if (pv < 0 || !t[pv].Is("."))
                    {
                        t.RemoveRange(i, nx - i + 1);
                        i--;
                        continue;
                    }
                }
                // INFORMATION_SCHEMA.X -> "INFORMATION_SCHEMA_X" (temporary views made on each connection)
                if (tok.Name.Equals("INFORMATION_SCHEMA", StringComparison.OrdinalIgnoreCase) && nx >= 0 && t[nx].Is("."))
                {
                    int nm = Next(t, nx);
                    if (nm >= 0 && t[nm].IsWordOrQuoted)
                    {
                        var view = QuotedToken("INFORMATION_SCHEMA_" + t[nm].Name.ToUpperInvariant());
                        t.RemoveRange(i, nm - i + 1);
                        t.Insert(i, view);
                        continue;
                    }
                }
                if (tok.Kind != TSqlTokenKind.Word) continue;
                // WITH (NOLOCK) and other table hints
                if (tok.Is("WITH") && nx >= 0 && t[nx].Is("("))
                {
                    int cl = Close(t, nx);
                    bool hints = cl < t.Count;
                    for (int k = nx + 1; k < cl && hints; k++)
                        if (t[k].Kind == TSqlTokenKind.Word) hints = TableHints.Contains(t[k].Text);
                        else if (!(t[k].Kind == TSqlTokenKind.Space || t[k].Is(","))) hints = false;
                    if (hints) { t.RemoveRange(i, cl - i + 1); i--; continue; }
                }
                if (tok.Is("SCOPE_IDENTITY") || tok.Is("IDENT_CURRENT"))
                {
                    if (nx >= 0 && t[nx].Is("("))
                    {
                        // The table name given to IDENT_CURRENT is removed with the brackets, so
                        // the value does not depend on which table is named.
                        int cl = Close(t, nx);
                        t.RemoveRange(i, Math.Min(cl, t.Count - 1) - i + 1);
                        t.Insert(i, new TSqlToken(TSqlTokenKind.Word, "last_insert_rowid()"));
                    }
                    continue;
                }
                if (tok.Is("GETDATE") || tok.Is("SYSDATETIME") || tok.Is("CURRENT_TIMESTAMP"))
                {
                    int end = i;
                    if (nx >= 0 && t[nx].Is("(")) end = Close(t, nx);
                    if (end >= t.Count) end = t.Count - 1;
                    t.RemoveRange(i, end - i + 1);
                    int pv = Prev(t, i);
                    bool afterDefault = pv >= 0 && t[pv].Is("DEFAULT");
                    t.Insert(i, new TSqlToken(TSqlTokenKind.Word, afterDefault ? "(TSQL_GETDATE())" : "TSQL_GETDATE()"));
                    continue;
                }
                // x COLLATE Latin1_General_CS_AS / Modern_Spanish_CI_AS: SQLite's BINARY or NOCASE
                if (tok.Is("COLLATE") && nx >= 0 && t[nx].IsWordOrQuoted && !t[nx].Is("NOCASE") && !t[nx].Is("BINARY") && !t[nx].Is("RTRIM"))
                {
                    // Every collation without "_CS" in its name becomes NOCASE, so
                    // accent-sensitive and accent-insensitive collations end up alike. SQLite's
                    // NOCASE folds only ASCII letters, so 'Á' and 'á' still differ here, unlike
                    // under SQL Server's case-insensitive collations.
                    t[nx] = new TSqlToken(TSqlTokenKind.Word, t[nx].Name.IndexOf("_CS", StringComparison.OrdinalIgnoreCase) >= 0 ? "BINARY" : "NOCASE");
                    continue;
                }
                if (tok.Is("NONCLUSTERED") || tok.Is("CLUSTERED"))
                {
                    t.RemoveAt(i); i--;
                    continue;
                }
            }
        }

        static readonly HashSet<string> StringFunctions = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        { "LTRIM", "RTRIM", "UPPER", "LOWER", "LEFT", "RIGHT", "SUBSTRING", "REPLACE", "STR", "CHAR", "NCHAR", "SPACE", "REPLICATE", "DATENAME", "TRIM", "STUFF", "REVERSE", "QUOTENAME" };
        static readonly HashSet<string> TextTypes = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        { "CHAR", "VARCHAR", "NCHAR", "NVARCHAR", "TEXT", "NTEXT", "SYSNAME" };
        static readonly HashSet<string> OperandBreakers = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        { ",", "(", ")", "=", "<", ">", "<=", ">=", "<>", "!=", "SELECT", "FROM", "WHERE", "AND", "OR", "NOT", "AS", "ON", "WHEN", "THEN", "ELSE", "END",
          "CASE", "SET", "VALUES", "LIKE", "IN", "IS", "BETWEEN", "ORDER", "GROUP", "BY", "HAVING", "JOIN", "UNION", "INTO", "RETURN", "PRINT", "DEFAULT", "EXISTS" };

        /// <summary>"+" between text becomes "||": a chain of "+" at one level joins text when one of its
        /// operands is a string literal or a function giving text.</summary>
        static void MarkConcatenation(List<TSqlToken> t)
        {
            // chains: list of "+" indexes per (depth, run)
            var chainOf = new Dictionary<int, int>();   // "+" index -> chain id
            var chainText = new List<bool>();
            var openChain = new Dictionary<int, int>(); // depth -> chain id while no breaker met
            int depth = 0;
            for (int i = 0; i < t.Count; i++)
            {
                var tok = t[i];
                if (tok.Kind == TSqlTokenKind.Space || tok.Kind == TSqlTokenKind.Comment) continue;
                if (tok.Is("(")) { depth++; openChain.Remove(depth); continue; }
                if (tok.Is(")")) { openChain.Remove(depth); depth--; continue; }
                if (tok.Kind == TSqlTokenKind.Symbol && OperandBreakers.Contains(tok.Text) || tok.Kind == TSqlTokenKind.Word && OperandBreakers.Contains(tok.Text))
                {
                    openChain.Remove(depth);
                    continue;
                }
                if (tok.Is("+"))
                {
                    int id;
                    if (!openChain.TryGetValue(depth, out id))
                    {
                        id = chainText.Count; chainText.Add(false); openChain[depth] = id;
                    }
                    chainOf[i] = id;
                    if (IsTextOperandBefore(t, i) || IsTextOperandAfter(t, i)) chainText[id] = true;
                }
            }
            foreach (var kv in chainOf)
                if (chainText[kv.Value]) t[kv.Key] = new TSqlToken(TSqlTokenKind.Symbol, "||");
        }

        static bool IsTextOperandAfter(List<TSqlToken> t, int plus)
        {
            int k = Next(t, plus);
            if (k < 0) return false;
            if (t[k].Kind == TSqlTokenKind.String) return true;
            if (t[k].Kind == TSqlTokenKind.Word)
            {
                int p = Next(t, k);
                if (p >= 0 && t[p].Is("(")) return IsTextCall(t, k, p, Close(t, p));
            }
            return false;
        }

        static bool IsTextOperandBefore(List<TSqlToken> t, int plus)
        {
            int k = Prev(t, plus);
            if (k < 0) return false;
            if (t[k].Kind == TSqlTokenKind.String) return true;
            if (t[k].Is(")"))
            {
                // find the matching "(" and the function name before it
                int depth = 0, open = -1;
                for (int j = k; j >= 0; j--)
                {
                    if (t[j].Is(")")) depth++;
                    else if (t[j].Is("(")) { depth--; if (depth == 0) { open = j; break; } }
                }
                if (open < 0) return false;
                int fn = Prev(t, open);
                if (fn >= 0 && t[fn].Kind == TSqlTokenKind.Word) return IsTextCall(t, fn, open, k);
            }
            return false;
        }

        static bool IsTextCall(List<TSqlToken> t, int fn, int open, int close)
        {
            string name = t[fn].Text;
            if (StringFunctions.Contains(name)) return true;
            if (name.Equals("CONVERT", StringComparison.OrdinalIgnoreCase))
            {
                int ty = Next(t, open);
                return ty >= 0 && TextTypes.Contains(t[ty].Text);
            }
            if (name.Equals("CAST", StringComparison.OrdinalIgnoreCase))
            {
                for (int j = close - 1; j > open; j--)
                    if (t[j].Is("AS")) { int ty = Next(t, j); return ty >= 0 && TextTypes.Contains(t[ty].Text); }
                return false;
            }
            if (name.Equals("ISNULL", StringComparison.OrdinalIgnoreCase) || name.Equals("COALESCE", StringComparison.OrdinalIgnoreCase))
            {
                foreach (var a in SplitArgs(t, open + 1, close))
                {
                    int f = Next(t, a[0] - 1);
                    if (f >= 0 && f < a[1] && t[f].Kind == TSqlTokenKind.String) return true;
                }
            }
            return false;
        }

        /// <summary>Function calls: renamed ones, CONVERT/CAST and the date functions whose first argument is a part name.</summary>
        static void RewriteFunctions(List<TSqlToken> t)
        {
            for (int i = t.Count - 1; i >= 0; i--)
            {
                var tok = t[i];
                if (tok.Kind != TSqlTokenKind.Word) continue;
                int open = Next(t, i);
                if (open < 0 || !t[open].Is("(")) continue;
                int pv = Prev(t, i);
                if (pv >= 0 && t[pv].Is(".")) continue;
                string name;
                if (FunctionNames.TryGetValue(tok.Text, out name))
                {
                    // LEFT ( in "LEFT JOIN (" is no call: a call has its "(" straight after the name
                    if ((tok.Is("LEFT") || tok.Is("RIGHT")) && open != i + 1) continue;
                    t[i] = new TSqlToken(TSqlTokenKind.Word, name);
                    continue;
                }
                int close = Close(t, open);
                if (close >= t.Count) continue;
                if (tok.Is("DATEADD") || tok.Is("DATEDIFF") || tok.Is("DATEPART") || tok.Is("DATENAME"))
                {
                    int part = Next(t, open);
                    if (part > 0 && t[part].IsWordOrQuoted)
                    {
                        t[part] = StringToken(t[part].Name.ToLowerInvariant());
                        t[i] = new TSqlToken(TSqlTokenKind.Word, "TSQL_" + tok.Text.ToUpperInvariant());
                    }
                    continue;
                }
                if (tok.Is("CONVERT"))
                {
                    // CONVERT(type[(n)], expr[, style]) -> TSQL_CONVERT('type(n)', expr[, style])
                    var args = SplitArgs(t, open + 1, close);
                    if (args.Count < 2) continue;
                    string type = Trimmed(t, args[0][0], args[0][1]);
                    t.RemoveRange(args[0][0], args[0][1] - args[0][0]);
                    t.Insert(args[0][0], StringToken(type.Replace("\"", "").ToLowerInvariant()));
                    t[i] = new TSqlToken(TSqlTokenKind.Word, "TSQL_CONVERT");
                    continue;
                }
                if (tok.Is("CAST"))
                {
                    // CAST(expr AS type) -> TSQL_CONVERT('type', expr)
                    int depth = 0, asAt = -1;
                    for (int k = open + 1; k < close; k++)
                    {
                        if (t[k].Is("(")) depth++;
                        else if (t[k].Is(")")) depth--;
                        else if (depth == 0 && t[k].Is("AS")) asAt = k;
                    }
                    if (asAt < 0) continue;
                    string type = Trimmed(t, asAt + 1, close);
                    var expr = t.GetRange(open + 1, asAt - open - 1);
                    t.RemoveRange(open + 1, close - open - 1);
                    var inner = new List<TSqlToken> { StringToken(type.Replace("\"", "").ToLowerInvariant()), new TSqlToken(TSqlTokenKind.Symbol, ","), new TSqlToken(TSqlTokenKind.Space, " ") };
                    inner.AddRange(expr);
                    t.InsertRange(open + 1, inner);
                    t[i] = new TSqlToken(TSqlTokenKind.Word, "TSQL_CONVERT");
                    continue;
                }
            }
        }

        static readonly HashSet<string> StatementStarts = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        { "INSERT", "UPDATE", "DELETE", "IF", "DECLARE", "SET", "BEGIN", "EXEC", "EXECUTE", "PRINT", "RETURN", "WHILE", "CREATE", "DROP", "ALTER", "TRUNCATE" };

        /// <summary>SELECT [DISTINCT] TOP n ... -> SELECT [DISTINCT] ... LIMIT n, the LIMIT put at the end of that SELECT.</summary>
        static void RewriteTop(List<TSqlToken> t)
        {
            for (int i = 0; i < t.Count; i++)
            {
                if (!t[i].Is("SELECT")) continue;
                int k = Next(t, i);
                if (k >= 0 && (t[k].Is("DISTINCT") || t[k].Is("ALL"))) k = Next(t, k);
                if (k < 0 || !t[k].Is("TOP")) continue;
                int v = Next(t, k);
                if (v < 0) continue;
                string limit;
                int last;
                if (t[v].Is("("))
                {
                    int cl = Close(t, v);
                    limit = Trimmed(t, v + 1, cl);
                    last = cl;
                }
                else { limit = t[v].Text; last = v; }
                int pc = Next(t, last);
                bool percent = pc >= 0 && t[pc].Is("PERCENT");
                if (percent) last = pc;
                int wt = Next(t, last);
                if (wt >= 0 && t[wt].Is("WITH")) { int ties = Next(t, wt); if (ties >= 0 && t[ties].Is("TIES")) last = ties; }
                t.RemoveRange(k, last - k + 1);
                // find the end of this SELECT
                int depth = 0, caseDepth = 0, end = t.Count;
                for (int j = k; j < t.Count; j++)
                {
                    var x = t[j];
                    if (x.Is("(")) depth++;
                    else if (x.Is(")")) { if (depth == 0) { end = j; break; } depth--; }
                    else if (depth == 0)
                    {
                        if (x.Is("CASE")) caseDepth++;
                        else if (x.Is("END")) { if (caseDepth == 0) { end = j; break; } caseDepth--; }
                        else if (x.Kind == TSqlTokenKind.Word && StatementStarts.Contains(x.Text)) { end = j; break; }
                        else if (x.Is("SELECT"))
                        {
                            int p = Prev(t, j);
                            if (!(p >= 0 && (t[p].Is("UNION") || t[p].Is("ALL") || t[p].Is("EXCEPT") || t[p].Is("INTERSECT")))) { end = j; break; }
                        }
                    }
                }
                // keep trailing space/comments after the LIMIT
                int ins = end;
                while (ins > k && (t[ins - 1].Kind == TSqlTokenKind.Space || t[ins - 1].Kind == TSqlTokenKind.Comment)) ins--;
                // With PERCENT the SELECT is limited to one row, not the share of rows that SQL
                // Server returns for TOP n PERCENT.
                string lim = percent ? " LIMIT (SELECT 1)" : " LIMIT " + limit;
                t.Insert(ins, new TSqlToken(TSqlTokenKind.Word, lim));
                if (percent) { /* no caller uses PERCENT; one row is the least it could mean */ }
            }
        }

        /// <summary>SELECT list INTO t FROM ... -> CREATE TABLE t AS SELECT list FROM ... (a #temporary table as a TEMP table).</summary>
        static void SelectInto(List<TSqlToken> t, int sel)
        {
            int into = FindTop(t, sel + 1, "INTO", "FROM");
            if (into < 0 || !t[into].Is("INTO")) return;
            int name = Next(t, into);
            if (name < 0 || !t[name].IsWordOrQuoted) return;
            string table = t[name].Name;
            bool temp = table.StartsWith("#");
            t.RemoveRange(into, name - into + 1);
            t.Insert(sel, new TSqlToken(TSqlTokenKind.Word, "CREATE " + (temp ? "TEMP " : "") + "TABLE " + QuotedToken(table).Text + " AS "));
        }

        /// <summary>ALTER TABLE: foreign keys, identity reseeds and trigger switches are dropped (SQLite keeps none apart from the
        /// table); ADD of a column stays.</summary>
        static List<TSqlToken> AlterTable(List<TSqlToken> t, int tableKw)
        {
            int name = Next(t, tableKw);
            if (name < 0) return t;
            int afterName = Next(t, name);
            if (afterName >= 0 && t[afterName].Is(".")) { name = Next(t, afterName); afterName = Next(t, name); }
            if (afterName < 0) return t;
            // Switches such as WITH CHECK, NOCHECK and ENABLE/DISABLE TRIGGER give no statement
            // here, so they change nothing. In SQL Server they decide whether constraints and
            // triggers take effect.
            if (t[afterName].Is("ALTER") || t[afterName].Is("CHECK") || t[afterName].Is("NOCHECK") || t[afterName].Is("WITH") || t[afterName].Is("ENABLE") || t[afterName].Is("DISABLE")) return null;
            if (t[afterName].Is("ADD"))
            {
                int w = Next(t, afterName);
                // Foreign keys, CHECK, UNIQUE and primary keys added through ALTER TABLE are
                // dropped, so rows that SQL Server would reject for breaking them are stored here.
                if (w >= 0 && (t[w].Is("CONSTRAINT") || t[w].Is("FOREIGN") || t[w].Is("PRIMARY") || t[w].Is("UNIQUE") || t[w].Is("CHECK"))) return null;
                if (w >= 0 && !t[w].Is("COLUMN")) { t.Insert(w, new TSqlToken(TSqlTokenKind.Space, " ")); t.Insert(w, new TSqlToken(TSqlTokenKind.Word, "COLUMN")); }
                AddTextCollation(t, w, t.Count);
            }
            if (t[afterName].Is("DROP"))
            {
                int w = Next(t, afterName);
                // DROP CONSTRAINT also gives no statement, which matches the ADD CONSTRAINT case:
                // neither reaches SQLite.
                if (w >= 0 && t[w].Is("CONSTRAINT")) return null;
            }
            return t;
        }

        static void AddTextCollation(List<TSqlToken> t, int from, int to)
        {
            // first word after the column name is its type
            int nameAt = Next(t, from - 1);
            if (nameAt < 0 || nameAt >= to) return;
            if (t[nameAt].Is("COLUMN")) nameAt = Next(t, nameAt);
            int typeAt = Next(t, nameAt);
            if (typeAt < 0 || typeAt >= to) return;
            if (!TextTypes.Contains(t[typeAt].Name)) return;
            for (int k = from; k < to; k++) if (t[k].Is("COLLATE")) return;
            int after = typeAt;
            int p = Next(t, typeAt);
            if (p >= 0 && p < to && t[p].Is("(")) after = Close(t, p);
            t.Insert(after + 1, new TSqlToken(TSqlTokenKind.Word, " COLLATE NOCASE"));
        }

        /// <summary>CREATE TABLE: IDENTITY columns become SQLite's INTEGER PRIMARY KEY AUTOINCREMENT, text columns
        /// compare without case (as SQL Server's usual collation does), (MAX) lengths are -1, ON [PRIMARY] goes.</summary>
        static void CreateTable(List<TSqlToken> t, int tableKw)
        {
            int open = -1;
            for (int k = tableKw; k < t.Count; k++) if (t[k].Is("(")) { open = k; break; }
            if (open < 0) return;
            int close = Close(t, open);
            if (close >= t.Count) return;
            // trailing ON [PRIMARY] / TEXTIMAGE_ON [PRIMARY]
            for (int k = close + 1; k < t.Count; k++)
                if ((t[k].Is("ON") || t[k].Is("TEXTIMAGE_ON")) && Next(t, k) >= 0 && t[Next(t, k)].Name.Equals("PRIMARY", StringComparison.OrdinalIgnoreCase))
                { int e = Next(t, k); t.RemoveRange(k, e - k + 1); k--; }
            // inside the body: a key's ON [PRIMARY] and WITH (index options) go; a table constraint that
            // follows a column without a comma (as SQL Server allows) gets its comma
            int depth = 0;
            for (int k = open + 1; k < close; k++)
            {
                if (t[k].Is("(")) { depth++; continue; }
                if (t[k].Is(")")) { depth--; continue; }
                if (depth != 0 || t[k].Kind != TSqlTokenKind.Word) continue;
                int nx = Next(t, k);
                if (nx < 0 || nx >= close) continue;
                if (t[k].Is("ON") && t[nx].IsWordOrQuoted && !t[nx].Is("DELETE") && !t[nx].Is("UPDATE"))
                { t.RemoveRange(k, nx - k + 1); close -= nx - k + 1; k--; continue; }
                if (t[k].Is("WITH") && t[nx].Is("("))
                { int c = Close(t, nx); t.RemoveRange(k, c - k + 1); close -= c - k + 1; k--; continue; }
                int pv = Prev(t, k);
                if (pv <= open || t[pv].Is(",")) continue;
                bool tableLevel = false;
                int w = t[k].Is("CONSTRAINT") ? Next(t, nx) : k;
                if (w < 0 || w >= close) continue;
                if (t[w].Is("FOREIGN")) tableLevel = true;
                else if (t[w].Is("PRIMARY") || t[w].Is("UNIQUE"))
                {
                    int a = Next(t, w);
                    if (a >= 0 && t[a].Is("KEY")) a = Next(t, a);
                    tableLevel = a >= 0 && a < close && t[a].Is("(");
                }
                // A UNIQUE or PRIMARY KEY that is only a column constraint, with no "(" list after
                // it, is not counted as table level and gets no comma.
                if (t[k].Is("CONSTRAINT") ? !tableLevel : (!tableLevel || t[pv].Is("CONSTRAINT") || Prev(t, pv) >= 0 && t[Prev(t, pv)].Is("CONSTRAINT"))) continue;
                t.Insert(k, new TSqlToken(TSqlTokenKind.Symbol, ","));
                close++; k++;
            }

            var items = SplitArgs(t, open + 1, close);
            string identityCol = null;
            int identityItem = -1;
            for (int n = 0; n < items.Count; n++)
            {
                int a = Next(t, items[n][0] - 1);
                if (a < 0 || a >= items[n][1]) continue;
                if (t[a].Is("CONSTRAINT") || t[a].Is("PRIMARY") || t[a].Is("UNIQUE") || t[a].Is("FOREIGN") || t[a].Is("CHECK")) continue;
                for (int k = a; k < items[n][1]; k++)
                    if (t[k].Is("IDENTITY")) { identityCol = t[a].Name; identityItem = n; break; }
            }
            // work from the last item backwards so earlier indexes stay valid
            for (int n = items.Count - 1; n >= 0; n--)
            {
                int s = items[n][0], e = items[n][1];
                int a = Next(t, s - 1);
                if (a < 0 || a >= e) continue;
                // (MAX) -> (-1)
                for (int k = s; k < e; k++)
                    if (t[k].Is("MAX") && Prev(t, k) >= 0 && t[Prev(t, k)].Is("(")) t[k] = new TSqlToken(TSqlTokenKind.Number, "-1");
                // COLLATE x_CI_.. -> NOCASE
                for (int k = s; k < e; k++)
                    if (t[k].Is("COLLATE")) { int c = Next(t, k); if (c >= 0 && !t[c].Is("BINARY") && !t[c].Is("NOCASE")) t[c] = new TSqlToken(TSqlTokenKind.Word, t[c].Text.IndexOf("_CS", StringComparison.OrdinalIgnoreCase) >= 0 ? "BINARY" : "NOCASE"); }
                bool isConstraint = t[a].Is("CONSTRAINT") || t[a].Is("PRIMARY") || t[a].Is("UNIQUE") || t[a].Is("FOREIGN") || t[a].Is("CHECK");
                if (isConstraint)
                {
                    int pk = -1;
                    for (int k = a; k < e; k++) if (t[k].Is("PRIMARY")) { pk = k; break; }
                    if (pk >= 0 && identityCol != null)
                    {
                        int po = -1;
                        for (int k = pk; k < e; k++) if (t[k].Is("(")) { po = k; break; }
                        if (po < 0) continue;
                        int pcl = Close(t, po);
                        var cols = SplitArgs(t, po + 1, pcl);
                        if (cols.Count == 1 && t[Next(t, cols[0][0] - 1)].Name.Equals(identityCol, StringComparison.OrdinalIgnoreCase))
                        {
                            // the key is the identity column itself: drop the item and its comma
                            int from = s - 1; // the comma before
                            t.RemoveRange(from, e - from);
                        }
                        else
                        {
                            // another key: it stays unique
                            int kw = Next(t, pk);
                            // When the table already has an identity column, another PRIMARY KEY
                            // becomes UNIQUE. In SQL Server a primary key also rules out NULL, but
                            // in SQLite a UNIQUE column takes NULLs unless it is declared NOT
                            // NULL.
                            t.RemoveRange(pk, kw - pk + 1);
                            t.Insert(pk, new TSqlToken(TSqlTokenKind.Word, "UNIQUE"));
                        }
                    }
                    continue;
                }
                if (n == identityItem)
                {
                    // name INTEGER PRIMARY KEY AUTOINCREMENT, the other constraints of the column kept
                    int typeAt = Next(t, a);
                    int typeEnd = typeAt;
                    int p = Next(t, typeAt);
                    if (p >= 0 && p < e && t[p].Is("(")) typeEnd = Close(t, p);
                    var rest = new List<TSqlToken>();
                    for (int k = typeEnd + 1; k < e; k++)
                    {
                        if (t[k].Is("IDENTITY"))
                        {
                            int io = Next(t, k);
                            if (io >= 0 && io < e && t[io].Is("(")) k = Close(t, io);
                            continue;
                        }
                        if (t[k].Is("PRIMARY")) { int kk = Next(t, k); if (kk >= 0 && t[kk].Is("KEY")) k = kk; continue; }
                        // A bare NULL in the identity column's definition is dropped. This is why
                        // "NOT NULL" and "DEFAULT NULL" are checked for before the token is
                        // skipped.
                        if (t[k].Is("NULL") && !(Prev(t, k) >= 0 && (t[Prev(t, k)].Is("NOT") || t[Prev(t, k)].Is("DEFAULT")))) continue;
                        rest.Add(t[k]);
                    }
                    var def = new List<TSqlToken>();
                    def.AddRange(t.GetRange(s, a - s + 1));
                    def.Add(new TSqlToken(TSqlTokenKind.Word, " INTEGER PRIMARY KEY AUTOINCREMENT"));
                    def.AddRange(rest);
                    t.RemoveRange(s, e - s);
                    t.InsertRange(s, def);
                    continue;
                }
                AddTextCollation(t, s, e);
            }
        }

        /// <summary>Index of the first of the words at the outer level from index from, or -1.</summary>
        public static int FindTop(List<TSqlToken> t, int from, params string[] words)
        {
            int depth = 0;
            for (int k = from; k < t.Count; k++)
            {
                if (t[k].Is("(")) depth++;
                else if (t[k].Is(")")) depth--;
                else if (depth == 0 && t[k].Kind == TSqlTokenKind.Word)
                    foreach (var w in words) if (t[k].Is(w)) return k;
            }
            return -1;
        }

        /// <summary>In a FROM list, the table whose alias (or name) is target: [table, alias] token indexes, or null.</summary>
        static int[] FindTableRef(List<TSqlToken> t, int from, int to, string target)
        {
            for (int k = from; k < to; k++)
            {
                if (!t[k].IsWordOrQuoted) continue;
                int p = Prev(t, k);
                bool afterTableKw = p >= 0 && (t[p].Is("FROM") || t[p].Is("JOIN") || t[p].Is(","));
                if (!afterTableKw) continue;
                int a = Next(t, k);
                if (a >= 0 && a < to && t[a].Is("AS")) a = Next(t, a);
                bool hasAlias = a >= 0 && a < to && t[a].IsWordOrQuoted && !IsClauseWord(t[a]);
                if (hasAlias && t[a].Name.Equals(target, StringComparison.OrdinalIgnoreCase)) return new[] { k, a };
                if (t[k].Name.Equals(target, StringComparison.OrdinalIgnoreCase)) return new[] { k, hasAlias ? a : -1 };
            }
            return null;
        }

        static readonly HashSet<string> FromEnds = new HashSet<string>(StringComparer.OrdinalIgnoreCase)
        { "WHERE", "GROUP", "ORDER", "HAVING", "UNION", "EXCEPT", "INTERSECT", "FOR", "OPTION", "SELECT" };

        /// <summary>Nested joins as SQL Server reads them, "A RIGHT JOIN B LEFT JOIN C ON c1 ON c2", get the brackets SQLite
        /// needs: "A RIGHT JOIN (B LEFT JOIN C ON c1) ON c2". FROM lists without a nested join are left as they are.</summary>
        static void NestedJoins(List<TSqlToken> t)
        {
            for (int i = 0; i < t.Count; i++)
            {
                if (!t[i].Is("FROM")) continue;
                int depth = 0, end = t.Count;
                for (int k = i + 1; k < t.Count; k++)
                {
                    if (t[k].Is("(")) depth++;
                    else if (t[k].Is(")")) { if (depth == 0) { end = k; break; } depth--; }
                    else if (depth == 0 && t[k].Kind == TSqlTokenKind.Word && (FromEnds.Contains(t[k].Text) || StatementStarts.Contains(t[k].Text))) { end = k; break; }
                }
                var wraps = new List<int[]>();
                try
                {
                    int p = Next(t, i);
                    while (p >= 0 && p < end)
                    {
                        p = JoinedSource(t, p, end, wraps, false);
                        if (p < end && t[p].Is(",")) p = Next(t, p); else break;
                    }
                }
                catch (FormatException) { continue; }
                var marks = new List<KeyValuePair<int, string>>();
                foreach (var w in wraps) { marks.Add(new KeyValuePair<int, string>(w[0], "(")); marks.Add(new KeyValuePair<int, string>(w[1] + 1, ")")); }
                marks.Sort((a, b) => b.Key.CompareTo(a.Key));
                foreach (var m in marks) t.Insert(m.Key, new TSqlToken(TSqlTokenKind.Symbol, m.Value));
            }
        }

        static bool IsJoinStart(List<TSqlToken> t, int k)
        {
            if (k < 0 || k >= t.Count || t[k].Kind != TSqlTokenKind.Word) return false;
            if (!(t[k].Is("INNER") || t[k].Is("LEFT") || t[k].Is("RIGHT") || t[k].Is("FULL") || t[k].Is("CROSS") || t[k].Is("JOIN"))) return false;
            return !((t[k].Is("LEFT") || t[k].Is("RIGHT")) && k + 1 < t.Count && t[k + 1].Is("("));
        }

        /// <summary>A table (or joined tables) from index p; returns the index of the token after it. On the right of a
        /// join, a table followed straight by another join starts a nested join, which is noted in wraps.</summary>
        static int JoinedSource(List<TSqlToken> t, int p, int end, List<int[]> wraps, bool right)
        {
            int start = p;
            p = JoinPrimary(t, p, end);
            if (right && !IsJoinStart(t, p)) return p;
            bool nested = right;
            while (p < end && IsJoinStart(t, p))
            {
                bool cross = t[p].Is("CROSS");
                while (p < end && !t[p].Is("JOIN")) { if (t[p].Is("APPLY")) throw new FormatException(); p = NextOr(t, p, end); }
                p = NextOr(t, p, end);
                if (cross) { p = JoinPrimary(t, p, end); continue; }
                p = JoinedSource(t, p, end, wraps, true);
                if (p >= end || !t[p].Is("ON")) throw new FormatException();
                // the condition runs to the next join, ON, comma or the end of the FROM list
                int depth = 0;
                p = NextOr(t, p, end);
                while (p < end)
                {
                    if (t[p].Is("(")) depth++;
                    else if (t[p].Is(")")) depth--;
                    else if (depth == 0 && (IsJoinStart(t, p) || t[p].Is("ON") || t[p].Is(","))) break;
                    p = NextOr(t, p, end);
                }
            }
            if (nested) wraps.Add(new[] { start, Prev(t, p) });
            return p;
        }

        static int NextOr(List<TSqlToken> t, int p, int end)
        {
            int n = Next(t, p);
            return n < 0 || n > end ? end : n;
        }

        static int JoinPrimary(List<TSqlToken> t, int p, int end)
        {
            if (p < 0 || p >= end) throw new FormatException();
            if (t[p].Is("(")) p = Close(t, p);
            else
            {
                if (!t[p].IsWordOrQuoted) throw new FormatException();
                while (NextOr(t, p, end) < end && t[NextOr(t, p, end)].Is(".")) p = NextOr(t, NextOr(t, p, end), end);
                if (NextOr(t, p, end) < end && t[NextOr(t, p, end)].Is("(")) p = Close(t, NextOr(t, p, end));
            }
            if (p >= end) throw new FormatException();
            int n = NextOr(t, p, end);
            if (n < end && t[n].Is("AS")) n = NextOr(t, n, end);
            else if (n < end && !(t[n].IsWordOrQuoted && !IsClauseWord(t[n]) && !t[n].Is("HAVING"))) return n;
            if (n >= end) throw new FormatException();
            return NextOr(t, n, end);
        }

        static bool IsClauseWord(TSqlToken x)
        {
            foreach (var w in new[] { "ON", "JOIN", "INNER", "LEFT", "RIGHT", "OUTER", "CROSS", "FULL", "WHERE", "GROUP", "ORDER", "SET", "UNION" })
                if (x.Is(w)) return true;
            return false;
        }

        /// <summary>INSERT INTO t [(...)] (SELECT ...) -> INSERT INTO t [(...)] SELECT ...: SQLite takes no parentheses round the SELECT.</summary>
        static void InsertSelect(List<TSqlToken> t, int ins)
        {
            int k = Next(t, ins);
            if (k < 0 || !t[k].Is("INTO")) return;
            k = Next(t, k);
            while (k >= 0 && t[k].IsWordOrQuoted && Next(t, k) >= 0 && t[Next(t, k)].Is(".")) k = Next(t, Next(t, k));
            if (k < 0 || !t[k].IsWordOrQuoted) return;
            int open = Next(t, k);
            if (open >= 0 && t[open].Is("(") && !(Next(t, open) >= 0 && t[Next(t, open)].Is("SELECT"))) open = Next(t, Close(t, open));
            if (open < 0 || !t[open].Is("(") || Next(t, open) < 0 || !t[Next(t, open)].Is("SELECT")) return;
            int close = Close(t, open);
            if (close >= t.Count || Next(t, close) >= 0) return;
            t[close] = new TSqlToken(TSqlTokenKind.Space, " ");
            t[open] = new TSqlToken(TSqlTokenKind.Space, " ");
        }

        /// <summary>DELETE TOP (n) [FROM] t [WHERE w] -> DELETE FROM t WHERE rowid IN (SELECT rowid FROM t [WHERE w] LIMIT n).</summary>
        static void DeleteTop(List<TSqlToken> t, int del)
        {
            int top = Next(t, del);
            if (top < 0 || !t[top].Is("TOP")) return;
            int v = Next(t, top);
            if (v < 0) return;
            string limit = t[v].Is("(") ? Trimmed(t, v + 1, Close(t, v)) : t[v].Text;
            int k = Next(t, t[v].Is("(") ? Close(t, v) : v);
            if (k >= 0 && t[k].Is("FROM")) k = Next(t, k);
            if (k < 0 || !t[k].IsWordOrQuoted) return;
            string table = t[k].Text;
            string rest = Join(t.GetRange(k + 1, t.Count - k - 1)).Trim();
            t.RemoveRange(del, t.Count - del);
            // The rows removed are whichever the inner SELECT yields first with LIMIT n. As in SQL
            // Server's DELETE TOP, no order is set.
            t.Add(new TSqlToken(TSqlTokenKind.Word, "DELETE FROM " + table + " WHERE rowid IN (SELECT rowid FROM " + table + (rest.Length > 0 ? " " + rest : "") + " LIMIT " + limit + ")"));
        }

        /// <summary>DELETE [FROM] t FROM t JOIN ... WHERE w -> DELETE FROM t WHERE rowid IN (SELECT t.rowid FROM t JOIN ... WHERE w).</summary>
        static void DeleteFrom(List<TSqlToken> t, int del)
        {
            int k = Next(t, del);
            if (k >= 0 && t[k].Is("FROM")) k = Next(t, k);
            if (k < 0 || !t[k].IsWordOrQuoted) return;
            int from2 = FindTop(t, k + 1, "FROM");
            if (from2 < 0) return;
            string target = t[k].Name;
            var r = FindTableRef(t, from2, t.Count, target);
            if (r == null) return;
            string table = t[r[0]].Text;
            string refName = r[1] >= 0 ? t[r[1]].Text : table;
            var sub = t.GetRange(from2, t.Count - from2);
            var res = new List<TSqlToken>();
            res.Add(new TSqlToken(TSqlTokenKind.Word, "DELETE FROM " + table + " WHERE rowid IN (SELECT " + refName + ".rowid "));
            res.AddRange(sub);
            res.Add(new TSqlToken(TSqlTokenKind.Symbol, ")"));
            t.RemoveRange(del, t.Count - del);
            t.AddRange(res);
        }

        /// <summary>UPDATE t SET ... FROM t JOIN x ON c ... WHERE w -> UPDATE t SET ... FROM x ... WHERE (c) AND (w), as SQLite's
        /// UPDATE FROM has it; qualified columns in SET lose their qualifier.</summary>
        static void UpdateFrom(List<TSqlToken> t, int upd)
        {
            int k = Next(t, upd);
            if (k < 0 || !t[k].IsWordOrQuoted) return;
            int set = FindTop(t, k + 1, "SET");
            if (set < 0) return;
            int from = FindTop(t, set + 1, "FROM");
            int where = FindTop(t, set + 1, "WHERE");
            int setEnd = from >= 0 ? from : (where >= 0 ? where : t.Count);
            // SET a.col = ... -> SET col = ...
            foreach (var arg in SplitArgs(t, set + 1, setEnd))
            {
                int q = Next(t, arg[0] - 1);
                int dot = q >= 0 ? Next(t, q) : -1;
                if (q >= 0 && dot >= 0 && dot < arg[1] && t[q].IsWordOrQuoted && t[dot].Is("."))
                { t[q] = new TSqlToken(TSqlTokenKind.Space, ""); t[dot] = new TSqlToken(TSqlTokenKind.Space, ""); }
            }
            if (from < 0) return;
            if (where >= 0 && where < from) return;
            string target = t[k].Name;
            int end = where >= 0 ? where : t.Count;
            var r = FindTableRef(t, from, end, target);
            if (r == null) return;
            int firstRef = Next(t, from);
            if (firstRef != r[0]) return; // target not first: SQLite's UPDATE FROM reads it as it is
            int afterRef = r[1] >= 0 ? r[1] : r[0];
            // keep "table AS alias" as the UPDATE target
            string table = t[r[0]].Text;
            string alias = r[1] >= 0 ? t[r[1]].Text : null;
            // the first join after the target: [INNER|LEFT [OUTER]] JOIN x ON c
            int j = Next(t, afterRef);
            string cond = null;
            var rest = new List<TSqlToken>();
            // Only the first join after the target is turned into the WHERE condition. A FROM list
            // joined by commas is copied as it is, with no condition added.
            if (j >= 0 && j < end && (t[j].Is(",")))
            {
                rest.AddRange(t.GetRange(j + 1, end - j - 1));
            }
            else if (j >= 0 && j < end)
            {
                int joinKw = j;
                while (joinKw < end && !t[joinKw].Is("JOIN")) joinKw++;
                if (joinKw >= end) return;
                int on = FindTop(t, joinKw + 1, "ON");
                if (on < 0 || on > end) return;
                int condEnd = FindTop(t, on + 1, "JOIN", "INNER", "LEFT", "RIGHT", "CROSS", "FULL", "WHERE");
                if (condEnd < 0 || condEnd > end) condEnd = end;
                cond = Join(t.GetRange(on + 1, condEnd - on - 1)).Trim();
                rest.AddRange(t.GetRange(joinKw + 1, on - joinKw - 1));
                rest.Add(new TSqlToken(TSqlTokenKind.Space, " "));
                rest.AddRange(t.GetRange(condEnd, end - condEnd));
            }
            else return;
            string w = where >= 0 ? Join(t.GetRange(where + 1, t.Count - where - 1)).Trim() : null;
            var res = new List<TSqlToken>();
            res.Add(new TSqlToken(TSqlTokenKind.Word, "UPDATE " + table + (alias != null ? " AS " + alias : "") + " "));
            res.AddRange(t.GetRange(set, from - set));
            res.Add(new TSqlToken(TSqlTokenKind.Word, "FROM "));
            res.AddRange(rest);
            if (cond != null || w != null)
            {
                string all = cond != null && w != null ? "(" + cond + ") AND (" + w + ")" : (cond ?? w);
                res.Add(new TSqlToken(TSqlTokenKind.Word, " WHERE " + all));
            }
            t.RemoveRange(upd, t.Count - upd);
            t.AddRange(res);
        }

        /// <summary>CREATE INDEX: INCLUDE (...), WITH (...) and ON [PRIMARY] go.</summary>
        static void CreateIndex(List<TSqlToken> t)
        {
            int open = -1;
            for (int k = 0; k < t.Count; k++) if (t[k].Is("(")) { open = k; break; }
            if (open < 0) return;
            int close = Close(t, open);
            if (close >= t.Count) return;
            // Everything after the column list is dropped, including the WHERE of a filtered
            // index. A filtered unique index therefore enforces uniqueness over every row here,
            // while SQL Server checks only the rows that match its filter.
            t.RemoveRange(close + 1, t.Count - close - 1);
        }
    }
}
