// Stand-in piece: the T-SQL functions (dates, CONVERT/CAST, text) that SQLite lacks, as SQLite functions,
// and the INFORMATION_SCHEMA views over SQLite's catalog. Used with TSqlTranslator.Translate's output.
using System;
using System.Globalization;
using Mono.Data.Sqlite;

namespace TSql
{
    public static partial class TSqlTranslator
    {
        static bool registered;
        static readonly object registerLock = new object();

        /// <summary>Registers the functions that translated SQL calls; connections opened afterwards have them.</summary>
        public static void RegisterFunctions()
        {
            lock (registerLock)
            {
                if (registered) return;
                foreach (var ty in typeof(TSqlTranslator).Assembly.GetTypes())
                    if (ty.IsSubclassOf(typeof(SqliteFunction)) && ty.GetCustomAttributes(typeof(SqliteFunctionAttribute), false).Length > 0)
                        SqliteFunction.RegisterFunction(ty);
                registered = true;
            }
        }

        /// <summary>SQL that makes the INFORMATION_SCHEMA views (as TEMP views, named INFORMATION_SCHEMA_X, which the
        /// translator writes for INFORMATION_SCHEMA.X) on an open SQLite connection. tableType is the TABLE_TYPE
        /// shown for tables ("TABLE" for SQL Server Compact, "BASE TABLE" for SQL Server).</summary>
        public static string SchemaViewsSql(string tableType, string schema = null)
        {
            string tt = tableType.Replace("'", "''");
            // the schema shown in TABLE_SCHEMA/CONSTRAINT_SCHEMA: callers join the views on it, so it must not be NULL where the server has one
            string sc = schema == null ? "NULL" : "'" + schema.Replace("'", "''") + "'";
            const string userTables = "SELECT name FROM main.sqlite_master WHERE type='table' AND name NOT LIKE 'sqlite_%'";
            const string baseType = "lower(trim(CASE WHEN instr(c.type,'(')>0 THEN substr(c.type,1,instr(c.type,'(')-1) ELSE c.type END))";
            string dataType = "CASE " + baseType + " WHEN 'integer' THEN 'int' WHEN '' THEN 'sql_variant' ELSE " + baseType + " END";
            string len = "CASE WHEN instr(c.type,'(')>0 AND " + baseType + " IN ('char','varchar','nchar','nvarchar','binary','varbinary') THEN CAST(substr(c.type,instr(c.type,'(')+1) AS INTEGER) " +
                         "WHEN " + baseType + " IN ('ntext','text','image') THEN 1073741823 ELSE NULL END";
            return
                "CREATE TEMP VIEW IF NOT EXISTS INFORMATION_SCHEMA_TABLES AS SELECT NULL AS TABLE_CATALOG, " + sc + " AS TABLE_SCHEMA, name AS TABLE_NAME, '" + tt + "' AS TABLE_TYPE FROM (" + userTables + ")" +
                " UNION ALL SELECT NULL, " + sc + ", name, 'VIEW' FROM main.sqlite_master WHERE type='view';\n" +
                "CREATE TEMP VIEW IF NOT EXISTS INFORMATION_SCHEMA_COLUMNS AS SELECT NULL AS TABLE_CATALOG, " + sc + " AS TABLE_SCHEMA, t.name AS TABLE_NAME, c.name AS COLUMN_NAME, c.cid + 1 AS ORDINAL_POSITION," +
                " c.dflt_value AS COLUMN_DEFAULT, CASE WHEN c.\"notnull\" = 1 OR c.pk = 1 AND lower(c.type) = 'integer' THEN 'NO' ELSE 'YES' END AS IS_NULLABLE, " + dataType + " AS DATA_TYPE, " +
                len + " AS CHARACTER_MAXIMUM_LENGTH, NULL AS NUMERIC_PRECISION, NULL AS NUMERIC_SCALE," +
                " CASE WHEN c.pk = 1 AND lower(c.type) = 'integer' THEN 1 ELSE NULL END AS AUTOINC_INCREMENT" +
                " FROM (" + userTables + ") t JOIN pragma_table_info(t.name) c;\n" +
                "CREATE TEMP VIEW IF NOT EXISTS INFORMATION_SCHEMA_INDEXES AS" +
                " SELECT NULL AS TABLE_CATALOG, " + sc + " AS TABLE_SCHEMA, t.name AS TABLE_NAME, 'PK_' || t.name AS INDEX_NAME, 1 AS PRIMARY_KEY, 1 AS \"UNIQUE\", c.pk AS ORDINAL_POSITION, c.name AS COLUMN_NAME" +
                " FROM (" + userTables + ") t JOIN pragma_table_info(t.name) c WHERE c.pk > 0" +
                " UNION ALL SELECT NULL, " + sc + ", t.name, il.name, 0, il.\"unique\", ii.seqno + 1, ii.name" +
                " FROM (" + userTables + ") t JOIN pragma_index_list(t.name) il JOIN pragma_index_info(il.name) ii WHERE il.origin <> 'pk';\n" +
                "CREATE TEMP VIEW IF NOT EXISTS INFORMATION_SCHEMA_TABLE_CONSTRAINTS AS" +
                " SELECT NULL AS CONSTRAINT_CATALOG, " + sc + " AS CONSTRAINT_SCHEMA, 'PK_' || t.name AS CONSTRAINT_NAME, NULL AS TABLE_CATALOG, " + sc + " AS TABLE_SCHEMA, t.name AS TABLE_NAME, 'PRIMARY KEY' AS CONSTRAINT_TYPE" +
                " FROM (" + userTables + ") t WHERE EXISTS (SELECT 1 FROM pragma_table_info(t.name) c WHERE c.pk > 0)" +
                " UNION ALL SELECT NULL, " + sc + ", il.name, NULL, " + sc + ", t.name, 'UNIQUE' FROM (" + userTables + ") t JOIN pragma_index_list(t.name) il WHERE il.origin = 'u'" +
                " UNION ALL SELECT NULL, " + sc + ", 'FK_' || t.name || '_' || fk.\"table\" || '_' || fk.id, NULL, " + sc + ", t.name, 'FOREIGN KEY' FROM (" + userTables + ") t JOIN pragma_foreign_key_list(t.name) fk WHERE fk.seq = 0;\n" +
                "CREATE TEMP VIEW IF NOT EXISTS INFORMATION_SCHEMA_KEY_COLUMN_USAGE AS" +
                " SELECT NULL AS CONSTRAINT_CATALOG, " + sc + " AS CONSTRAINT_SCHEMA, 'PK_' || t.name AS CONSTRAINT_NAME, NULL AS TABLE_CATALOG, " + sc + " AS TABLE_SCHEMA, t.name AS TABLE_NAME, c.name AS COLUMN_NAME, c.pk AS ORDINAL_POSITION" +
                " FROM (" + userTables + ") t JOIN pragma_table_info(t.name) c WHERE c.pk > 0" +
                " UNION ALL SELECT NULL, " + sc + ", 'FK_' || t.name || '_' || fk.\"table\" || '_' || fk.id, NULL, " + sc + ", t.name, fk.\"from\", fk.seq + 1 FROM (" + userTables + ") t JOIN pragma_foreign_key_list(t.name) fk;\n" +
                "CREATE TEMP VIEW IF NOT EXISTS INFORMATION_SCHEMA_REFERENTIAL_CONSTRAINTS AS" +
                " SELECT NULL AS CONSTRAINT_CATALOG, " + sc + " AS CONSTRAINT_SCHEMA, 'FK_' || t.name || '_' || fk.\"table\" || '_' || fk.id AS CONSTRAINT_NAME, NULL AS UNIQUE_CONSTRAINT_CATALOG, " + sc + " AS UNIQUE_CONSTRAINT_SCHEMA," +
                " 'PK_' || fk.\"table\" AS UNIQUE_CONSTRAINT_NAME, 'SIMPLE' AS MATCH_OPTION, fk.on_update AS UPDATE_RULE, fk.on_delete AS DELETE_RULE, t.name AS CONSTRAINT_TABLE_NAME, fk.\"table\" AS UNIQUE_CONSTRAINT_TABLE_NAME" +
                " FROM (" + userTables + ") t JOIN pragma_foreign_key_list(t.name) fk WHERE fk.seq = 0;\n" +
                "CREATE TEMP VIEW IF NOT EXISTS INFORMATION_SCHEMA_PROVIDER_TYPES AS SELECT column1 AS TYPE_NAME, column2 AS DATA_TYPE FROM (VALUES" +
                " ('bigint',20),('binary',128),('bit',11),('datetime',135),('float',5),('image',128),('int',3),('money',6),('nchar',130),('ntext',130),('numeric',131)," +
                " ('nvarchar',130),('real',4),('smallint',2),('tinyint',17),('uniqueidentifier',72),('varbinary',128));\n" +
                "CREATE TEMP VIEW IF NOT EXISTS INFORMATION_SCHEMA_VIEWS AS SELECT NULL AS TABLE_CATALOG, " + sc + " AS TABLE_SCHEMA, name AS TABLE_NAME, sql AS VIEW_DEFINITION FROM main.sqlite_master WHERE type='view';\n";
        }

        // ------------------------------------------------------------ helpers for the functions

        internal static bool ToDate(object v, out DateTime d)
        {
            d = DateTime.MinValue;
            if (v == null || v is DBNull) return false;
            if (v is DateTime) { d = (DateTime)v; return true; }
            if (v is string) return TryParseDate((string)v, out d);
            if (v is long || v is double)
            {
                // SQL Server counts days from 1900-01-01
                d = new DateTime(1900, 1, 1).AddDays(Convert.ToDouble(v, CultureInfo.InvariantCulture));
                return true;
            }
            return false;
        }

        internal static string Part(object p)
        {
            string s = Convert.ToString(p, CultureInfo.InvariantCulture).Trim().ToLowerInvariant();
            switch (s)
            {
                case "yy": case "yyyy": case "year": return "year";
                case "qq": case "q": case "quarter": return "quarter";
                case "mm": case "m": case "month": return "month";
                case "dy": case "y": case "dayofyear": return "dayofyear";
                case "dd": case "d": case "day": return "day";
                case "wk": case "ww": case "week": return "week";
                case "dw": case "w": case "weekday": return "weekday";
                case "hh": case "hour": return "hour";
                case "mi": case "n": case "minute": return "minute";
                case "ss": case "s": case "second": return "second";
                case "ms": case "millisecond": return "millisecond";
            }
            return s;
        }

        internal static object DatePartOf(string part, DateTime d)
        {
            switch (part)
            {
                case "year": return (long)d.Year;
                case "quarter": return (long)((d.Month - 1) / 3 + 1);
                case "month": return (long)d.Month;
                case "dayofyear": return (long)d.DayOfYear;
                case "day": return (long)d.Day;
                case "week": return (long)CultureInfo.InvariantCulture.Calendar.GetWeekOfYear(d, CalendarWeekRule.FirstDay, DayOfWeek.Sunday);
                case "weekday": return (long)((int)d.DayOfWeek + 1); // Sunday = 1, as with SQL Server's default DATEFIRST 7
                case "hour": return (long)d.Hour;
                case "minute": return (long)d.Minute;
                case "second": return (long)d.Second;
                case "millisecond": return (long)d.Millisecond;
            }
            throw new ArgumentException("DATEPART: '" + part + "' is not a recognized datepart option.");
        }

        internal static object ConvertValue(string type, object value, int style)
        {
            if (value == null || value is DBNull) return DBNull.Value;
            string t = type.Trim().ToLowerInvariant();
            int size = -1;
            int p = t.IndexOf('(');
            if (p >= 0)
            {
                var inner = t.Substring(p + 1).TrimEnd(')').Split(',')[0].Trim();
                int.TryParse(inner, out size);
                t = t.Substring(0, p).Trim();
            }
            var inv = CultureInfo.InvariantCulture;
            switch (t)
            {
                case "datetime": case "smalldatetime": case "datetime2": case "date":
                    {
                        DateTime d;
                        if (value is string)
                        {
                            string s = ((string)value).Trim();
                            bool ok;
                            if (style == 101 || style == 1)
                                ok = DateTime.TryParseExact(s, new[] { "MM/dd/yyyy", "M/d/yyyy", "MM/dd/yyyy HH:mm:ss", "MM/dd/yy" }, inv, DateTimeStyles.None, out d);
                            else if (style == 102 || style == 2)
                                ok = DateTime.TryParseExact(s, new[] { "yyyy.MM.dd", "yyyy.M.d", "yyyy.MM.dd HH:mm:ss", "yy.MM.dd" }, inv, DateTimeStyles.None, out d);
                            else if (style == 112)
                                ok = DateTime.TryParseExact(s, new[] { "yyyyMMdd" }, inv, DateTimeStyles.None, out d);
                            else
                                ok = TryParseDate(s, out d);
                            if (!ok) throw new FormatException("Conversion failed when converting date and/or time from character string.");
                        }
                        else if (!ToDate(value, out d))
                            throw new FormatException("Conversion failed when converting to " + t + ".");
                        if (t == "date") d = d.Date;
                        if (t == "smalldatetime") d = new DateTime(d.Year, d.Month, d.Day, d.Hour, d.Minute, 0);
                        return FormatIso(d);
                    }
                case "int": case "bigint": case "smallint": case "tinyint": case "integer":
                    {
                        if (value is long) return value;
                        if (value is double) return (long)Math.Truncate((double)value);
                        if (value is bool) return (bool)value ? 1L : 0L;
                        string s = Convert.ToString(value, inv).Trim();
                        long l;
                        if (long.TryParse(s, NumberStyles.Integer, inv, out l)) return l;
                        throw new FormatException("Conversion failed when converting the value '" + s + "' to data type " + t + ".");
                    }
                case "bit":
                    {
                        if (value is string)
                        {
                            string s = ((string)value).Trim();
                            if (s.Equals("true", StringComparison.OrdinalIgnoreCase)) return 1L;
                            if (s.Equals("false", StringComparison.OrdinalIgnoreCase)) return 0L;
                        }
                        return Convert.ToDouble(value, inv) != 0 ? 1L : 0L;
                    }
                case "decimal": case "numeric": case "money": case "smallmoney": case "float": case "real":
                    {
                        // Decimal, numeric and money values become doubles here, so they do not
                        // keep the exact decimal scale that SQL Server keeps for these types.
                        if (value is long || value is double) return Convert.ToDouble(value, inv);
                        string s = Convert.ToString(value, inv).Trim();
                        double dv;
                        if (double.TryParse(s, NumberStyles.Float, inv, out dv)) return dv;
                        throw new FormatException("Error converting data type varchar to " + t + ".");
                    }
                case "char": case "varchar": case "nchar": case "nvarchar": case "text": case "ntext": case "sysname":
                    {
                        string s;
                        DateTime d;
                        if (value is string && style >= 0 && TryParseDate((string)value, out d)) s = FormatDate(d, style);
                        else if (value is double) s = ((double)value).ToString("0.##########", inv);
                        else if (value is byte[]) s = System.Text.Encoding.Unicode.GetString((byte[])value);
                        else s = Convert.ToString(value, inv);
                        if (size == -1 && p < 0 && (t == "varchar" || t == "nvarchar" || t == "char" || t == "nchar")) size = 30;
                        if (size > 0 && s.Length > size) s = s.Substring(0, size);
                        if ((t == "char" || t == "nchar") && size > 0) s = s.PadRight(size);
                        return s;
                    }
                case "uniqueidentifier":
                    return Convert.ToString(value, inv);
            }
            return value;
        }

        internal static string FormatDate(DateTime d, int style)
        {
            var inv = CultureInfo.InvariantCulture;
            switch (style)
            {
                case 1: return d.ToString("MM/dd/yy", inv);
                case 101: return d.ToString("MM/dd/yyyy", inv);
                case 2: return d.ToString("yy.MM.dd", inv);
                case 102: return d.ToString("yyyy.MM.dd", inv);
                case 3: return d.ToString("dd/MM/yy", inv);
                case 103: return d.ToString("dd/MM/yyyy", inv);
                case 4: return d.ToString("dd.MM.yy", inv);
                case 104: return d.ToString("dd.MM.yyyy", inv);
                case 5: return d.ToString("dd-MM-yy", inv);
                case 105: return d.ToString("dd-MM-yyyy", inv);
                case 8: case 108: return d.ToString("HH:mm:ss", inv);
                case 10: return d.ToString("MM-dd-yy", inv);
                case 110: return d.ToString("MM-dd-yyyy", inv);
                case 12: return d.ToString("yyMMdd", inv);
                case 112: return d.ToString("yyyyMMdd", inv);
                case 14: case 114: return d.ToString("HH:mm:ss:fff", inv);
                case 20: case 120: return d.ToString("yyyy-MM-dd HH:mm:ss", inv);
                case 21: case 121: return d.ToString("yyyy-MM-dd HH:mm:ss.fff", inv);
                case 23: return d.ToString("yyyy-MM-dd", inv);
                case 126: return d.ToString("yyyy-MM-ddTHH:mm:ss.fff", inv);
                default: return d.ToString("MMM dd yyyy h:mmtt", inv);
            }
        }
    }

    [SqliteFunction(Name = "TSQL_CONVERT", Arguments = -1, FuncType = FunctionType.Scalar)]
    public class TSqlConvertFunction : SqliteFunction
    {
        public override object Invoke(object[] args)
        {
            int style = -1;
            if (args.Length > 2 && !(args[2] is DBNull)) style = Convert.ToInt32(args[2], CultureInfo.InvariantCulture);
            return TSqlTranslator.ConvertValue(Convert.ToString(args[0]), args[1], style);
        }
    }

    [SqliteFunction(Name = "TSQL_GETDATE", Arguments = 0, FuncType = FunctionType.Scalar)]
    public class TSqlGetDateFunction : SqliteFunction
    {
        public override object Invoke(object[] args) { return TSqlTranslator.FormatIso(DateTime.Now); }
    }

    [SqliteFunction(Name = "TSQL_DATEADD", Arguments = 3, FuncType = FunctionType.Scalar)]
    public class TSqlDateAddFunction : SqliteFunction
    {
        public override object Invoke(object[] args)
        {
            DateTime d;
            if (args[1] is DBNull || !TSqlTranslator.ToDate(args[2], out d)) return DBNull.Value;
            double n = Convert.ToDouble(args[1], CultureInfo.InvariantCulture);
            int i = (int)Math.Truncate(n);
            switch (TSqlTranslator.Part(args[0]))
            {
                case "year": d = d.AddYears(i); break;
                case "quarter": d = d.AddMonths(3 * i); break;
                case "month": d = d.AddMonths(i); break;
                case "dayofyear": case "day": case "weekday": d = d.AddDays(i); break;
                case "week": d = d.AddDays(7 * i); break;
                case "hour": d = d.AddHours(i); break;
                case "minute": d = d.AddMinutes(i); break;
                case "second": d = d.AddSeconds(i); break;
                case "millisecond": d = d.AddMilliseconds(i); break;
                default: throw new ArgumentException("DATEADD: '" + args[0] + "' is not a recognized datepart option.");
            }
            return TSqlTranslator.FormatIso(d);
        }
    }

    [SqliteFunction(Name = "TSQL_DATEDIFF", Arguments = 3, FuncType = FunctionType.Scalar)]
    public class TSqlDateDiffFunction : SqliteFunction
    {
        public override object Invoke(object[] args)
        {
            DateTime a, b;
            if (!TSqlTranslator.ToDate(args[1], out a) || !TSqlTranslator.ToDate(args[2], out b)) return DBNull.Value;
            switch (TSqlTranslator.Part(args[0]))
            {
                // SQL Server counts the boundaries crossed, not whole periods
                case "year": return (long)(b.Year - a.Year);
                case "quarter": return (long)((b.Year * 4 + (b.Month - 1) / 3) - (a.Year * 4 + (a.Month - 1) / 3));
                case "month": return (long)((b.Year * 12 + b.Month) - (a.Year * 12 + a.Month));
                case "dayofyear": case "day": case "weekday": return (long)(b.Date - a.Date).TotalDays;
                case "week": return (long)((b.Date.AddDays(-(int)b.DayOfWeek) - a.Date.AddDays(-(int)a.DayOfWeek)).TotalDays / 7);
                case "hour": return (Trunc(b, TimeSpan.TicksPerHour) - Trunc(a, TimeSpan.TicksPerHour)) / TimeSpan.TicksPerHour;
                case "minute": return (Trunc(b, TimeSpan.TicksPerMinute) - Trunc(a, TimeSpan.TicksPerMinute)) / TimeSpan.TicksPerMinute;
                case "second": return (Trunc(b, TimeSpan.TicksPerSecond) - Trunc(a, TimeSpan.TicksPerSecond)) / TimeSpan.TicksPerSecond;
                case "millisecond": return (long)(b - a).TotalMilliseconds;
            }
            throw new ArgumentException("DATEDIFF: '" + args[0] + "' is not a recognized datepart option.");
        }
        static long Trunc(DateTime d, long unit) { return d.Ticks - d.Ticks % unit; }
    }

    [SqliteFunction(Name = "TSQL_DATEPART", Arguments = 2, FuncType = FunctionType.Scalar)]
    public class TSqlDatePartFunction : SqliteFunction
    {
        public override object Invoke(object[] args)
        {
            DateTime d;
            if (!TSqlTranslator.ToDate(args[1], out d)) return DBNull.Value;
            return TSqlTranslator.DatePartOf(TSqlTranslator.Part(args[0]), d);
        }
    }

    [SqliteFunction(Name = "TSQL_DATENAME", Arguments = 2, FuncType = FunctionType.Scalar)]
    public class TSqlDateNameFunction : SqliteFunction
    {
        public override object Invoke(object[] args)
        {
            DateTime d;
            if (!TSqlTranslator.ToDate(args[1], out d)) return DBNull.Value;
            // Month and weekday names always come from the es-ES culture, so they are Spanish
            // whatever the setting, whereas SQL Server names them in the session's language.
            var es = new CultureInfo("es-ES");
            string part = TSqlTranslator.Part(args[0]);
            if (part == "month") return es.DateTimeFormat.GetMonthName(d.Month);
            if (part == "weekday") return es.DateTimeFormat.GetDayName(d.DayOfWeek);
            return Convert.ToString(TSqlTranslator.DatePartOf(part, d), CultureInfo.InvariantCulture);
        }
    }

    [SqliteFunction(Name = "TSQL_YEAR", Arguments = 1, FuncType = FunctionType.Scalar)]
    public class TSqlYearFunction : SqliteFunction
    {
        public override object Invoke(object[] args) { DateTime d; return TSqlTranslator.ToDate(args[0], out d) ? (object)(long)d.Year : DBNull.Value; }
    }

    [SqliteFunction(Name = "TSQL_MONTH", Arguments = 1, FuncType = FunctionType.Scalar)]
    public class TSqlMonthFunction : SqliteFunction
    {
        public override object Invoke(object[] args) { DateTime d; return TSqlTranslator.ToDate(args[0], out d) ? (object)(long)d.Month : DBNull.Value; }
    }

    [SqliteFunction(Name = "TSQL_DAY", Arguments = 1, FuncType = FunctionType.Scalar)]
    public class TSqlDayFunction : SqliteFunction
    {
        public override object Invoke(object[] args) { DateTime d; return TSqlTranslator.ToDate(args[0], out d) ? (object)(long)d.Day : DBNull.Value; }
    }

    [SqliteFunction(Name = "TSQL_LEN", Arguments = 1, FuncType = FunctionType.Scalar)]
    public class TSqlLenFunction : SqliteFunction
    {
        public override object Invoke(object[] args)
        {
            if (args[0] is DBNull) return DBNull.Value;
            return (long)Convert.ToString(args[0], CultureInfo.InvariantCulture).TrimEnd(' ').Length;
        }
    }

    [SqliteFunction(Name = "TSQL_LEFT", Arguments = 2, FuncType = FunctionType.Scalar)]
    public class TSqlLeftFunction : SqliteFunction
    {
        public override object Invoke(object[] args)
        {
            if (args[0] is DBNull || args[1] is DBNull) return DBNull.Value;
            string s = Convert.ToString(args[0], CultureInfo.InvariantCulture);
            int n = Math.Max(0, Convert.ToInt32(args[1], CultureInfo.InvariantCulture));
            return n >= s.Length ? s : s.Substring(0, n);
        }
    }

    [SqliteFunction(Name = "TSQL_RIGHT", Arguments = 2, FuncType = FunctionType.Scalar)]
    public class TSqlRightFunction : SqliteFunction
    {
        public override object Invoke(object[] args)
        {
            if (args[0] is DBNull || args[1] is DBNull) return DBNull.Value;
            string s = Convert.ToString(args[0], CultureInfo.InvariantCulture);
            int n = Math.Max(0, Convert.ToInt32(args[1], CultureInfo.InvariantCulture));
            return n >= s.Length ? s : s.Substring(s.Length - n);
        }
    }

    [SqliteFunction(Name = "TSQL_CHARINDEX", Arguments = -1, FuncType = FunctionType.Scalar)]
    public class TSqlCharIndexFunction : SqliteFunction
    {
        public override object Invoke(object[] args)
        {
            if (args[0] is DBNull || args[1] is DBNull) return DBNull.Value;
            string find = Convert.ToString(args[0], CultureInfo.InvariantCulture);
            string s = Convert.ToString(args[1], CultureInfo.InvariantCulture);
            int start = args.Length > 2 && !(args[2] is DBNull) ? Math.Max(1, Convert.ToInt32(args[2], CultureInfo.InvariantCulture)) : 1;
            if (start > s.Length) return 0L;
            return (long)(s.IndexOf(find, start - 1, StringComparison.OrdinalIgnoreCase) + 1);
        }
    }

    /// <summary>PATINDEX('%pattern%', text): 1-based place of the first match of a LIKE pattern (% and _), 0 when none.</summary>
    [SqliteFunction(Name = "TSQL_PATINDEX", Arguments = 2, FuncType = FunctionType.Scalar)]
    public class TSqlPatIndexFunction : SqliteFunction
    {
        public override object Invoke(object[] args)
        {
            if (args[0] is DBNull || args[1] is DBNull) return DBNull.Value;
            string p = Convert.ToString(args[0], CultureInfo.InvariantCulture);
            string s = Convert.ToString(args[1], CultureInfo.InvariantCulture);
            var rx = new System.Text.StringBuilder();
            // Bracket sets such as [a-c], which SQL Server's PATINDEX reads as character classes,
            // are escaped here and match only literally.
            foreach (char c in p.Trim('%')) rx.Append(c == '_' ? "." : c == '%' ? ".*?" : System.Text.RegularExpressions.Regex.Escape(c.ToString()));
            if (!p.EndsWith("%")) rx.Append("$");
            var m = System.Text.RegularExpressions.Regex.Match(s, (p.StartsWith("%") ? "" : "^") + rx, System.Text.RegularExpressions.RegexOptions.IgnoreCase | System.Text.RegularExpressions.RegexOptions.Singleline);
            return m.Success ? m.Index + 1 : 0L;
        }
    }

    [SqliteFunction(Name = "TSQL_NEWID", Arguments = 0, FuncType = FunctionType.Scalar)]
    public class TSqlNewIdFunction : SqliteFunction
    {
        public override object Invoke(object[] args) { return Guid.NewGuid().ToString().ToUpperInvariant(); }
    }

    [SqliteFunction(Name = "TSQL_REPLICATE", Arguments = 2, FuncType = FunctionType.Scalar)]
    public class TSqlReplicateFunction : SqliteFunction
    {
        public override object Invoke(object[] args)
        {
            if (args[0] is DBNull || args[1] is DBNull) return DBNull.Value;
            var sb = new System.Text.StringBuilder();
            int n = Convert.ToInt32(args[1], CultureInfo.InvariantCulture);
            for (int i = 0; i < n; i++) sb.Append(Convert.ToString(args[0], CultureInfo.InvariantCulture));
            return sb.ToString();
        }
    }

    [SqliteFunction(Name = "TSQL_SPACE", Arguments = 1, FuncType = FunctionType.Scalar)]
    public class TSqlSpaceFunction : SqliteFunction
    {
        public override object Invoke(object[] args) { return args[0] is DBNull ? (object)DBNull.Value : new string(' ', Math.Max(0, Convert.ToInt32(args[0], CultureInfo.InvariantCulture))); }
    }

    [SqliteFunction(Name = "TSQL_FLOOR", Arguments = 1, FuncType = FunctionType.Scalar)]
    public class TSqlFloorFunction : SqliteFunction
    {
        public override object Invoke(object[] args) { return args[0] is DBNull ? (object)DBNull.Value : Math.Floor(Convert.ToDouble(args[0], CultureInfo.InvariantCulture)); }
    }

    [SqliteFunction(Name = "TSQL_CEILING", Arguments = 1, FuncType = FunctionType.Scalar)]
    public class TSqlCeilingFunction : SqliteFunction
    {
        public override object Invoke(object[] args) { return args[0] is DBNull ? (object)DBNull.Value : Math.Ceiling(Convert.ToDouble(args[0], CultureInfo.InvariantCulture)); }
    }

    [SqliteFunction(Name = "TSQL_POWER", Arguments = 2, FuncType = FunctionType.Scalar)]
    public class TSqlPowerFunction : SqliteFunction
    {
        public override object Invoke(object[] args)
        {
            if (args[0] is DBNull || args[1] is DBNull) return DBNull.Value;
            return Math.Pow(Convert.ToDouble(args[0], CultureInfo.InvariantCulture), Convert.ToDouble(args[1], CultureInfo.InvariantCulture));
        }
    }

    [SqliteFunction(Name = "TSQL_STR", Arguments = -1, FuncType = FunctionType.Scalar)]
    public class TSqlStrFunction : SqliteFunction
    {
        public override object Invoke(object[] args)
        {
            if (args[0] is DBNull) return DBNull.Value;
            int len = args.Length > 1 ? Convert.ToInt32(args[1], CultureInfo.InvariantCulture) : 10;
            int dec = args.Length > 2 ? Convert.ToInt32(args[2], CultureInfo.InvariantCulture) : 0;
            string s = Math.Round(Convert.ToDouble(args[0], CultureInfo.InvariantCulture), dec, MidpointRounding.AwayFromZero).ToString("F" + dec, CultureInfo.InvariantCulture);
            return s.Length > len ? new string('*', len) : s.PadLeft(len);
        }
    }

    [SqliteFunction(Name = "TSQL_ISNUMERIC", Arguments = 1, FuncType = FunctionType.Scalar)]
    public class TSqlIsNumericFunction : SqliteFunction
    {
        public override object Invoke(object[] args)
        {
            if (args[0] is DBNull) return 0L;
            if (args[0] is long || args[0] is double) return 1L;
            return double.TryParse(Convert.ToString(args[0], CultureInfo.InvariantCulture), NumberStyles.Float, CultureInfo.InvariantCulture, out _) ? 1L : 0L;
        }
    }
}
