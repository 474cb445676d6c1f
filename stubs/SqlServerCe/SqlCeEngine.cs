// Stand-in for SQL Server Compact's SqlCeEngine (System.Data.SqlServerCe): creates, compacts, shrinks,
// verifies and repairs the SQLite file named by the connection string.
using System;
using System.Collections.Generic;
using System.IO;
using Mono.Data.Sqlite;

namespace System.Data.SqlServerCe
{
    public enum RepairOption { DeleteCorruptedRows = 0, RecoverCorruptedRows = 1, RecoverAllPossibleRows = 2, RecoverAllOrFail = 3 }
    public enum VerifyOption { Default = 0, Enhanced = 1 }

    public sealed class SqlCeEngine : IDisposable
    {
        public SqlCeEngine() { }
        public SqlCeEngine(string connectionString) { LocalConnectionString = connectionString; }

        public string LocalConnectionString { get; set; }

        string File_ { get { return SqlCeConnection.FileOf(LocalConnectionString); } }

        string ExistingFile()
        {
            string f = File_;
            if (!File.Exists(f)) throw new SqlCeException("The database file cannot be found. Check the path to the database. [ Data Source = " + f + " ]", 25046);
            return f;
        }

        public void CreateDatabase()
        {
            string f = File_;
            if (f == "") throw new ArgumentException("The connection string has no Data Source.");
            if (File.Exists(f)) throw new SqlCeException("The database file already exists. [ Database name = " + f + " ]", 25114);
            using (var c = SqlCeConnection.OpenSqlite(f, true))
            using (var cmd = c.CreateCommand())
            {
                cmd.CommandText = "PRAGMA user_version = 1";
                cmd.ExecuteNonQuery();
            }
        }

        /// <summary>Compacts into the file of destConnectionString, or in place when it is null or empty.</summary>
        public void Compact(string destConnectionString)
        {
            string f = ExistingFile();
            // Only the Data Source of destConnectionString is used in this stub; any other
            // settings it carries, such as a password or locale, which SQL Server Compact applies
            // to the compacted copy, are ignored.
            string dest = string.IsNullOrEmpty(destConnectionString) ? "" : SqlCeConnection.FileOf(destConnectionString);
            if (dest != "" && File.Exists(dest)) throw new SqlCeException("The database file already exists. [ Database name = " + dest + " ]", 25114);
            Run(f, dest == "" ? "VACUUM" : "VACUUM INTO '" + dest.Replace("'", "''") + "'");
        }

        public void Shrink() { Run(ExistingFile(), "VACUUM"); }

        public bool Verify() { return Verify(VerifyOption.Default); }

        public bool Verify(VerifyOption option)
        {
            string f = ExistingFile();
            try
            {
                using (var c = SqlCeConnection.OpenSqlite(f, false))
                using (var cmd = c.CreateCommand())
                {
                    cmd.CommandText = option == VerifyOption.Enhanced ? "PRAGMA integrity_check" : "PRAGMA quick_check";
                    using (var r = cmd.ExecuteReader())
                        return r.Read() && string.Equals(Convert.ToString(r.GetValue(0)), "ok", StringComparison.OrdinalIgnoreCase) && !r.Read();
                }
            }
            catch (SqlCeException) { return false; }
            catch (SqliteException) { return false; }
        }

        /// <summary>Rebuilds the file from what can be read of it: the schema, then each table's rows (all at once, or row
        /// by row where that fails, keeping the readable ones unless the option is RecoverAllOrFail).</summary>
        public void Repair(string destConnectionString, RepairOption options)
        {
            string f = ExistingFile();
            string dest = string.IsNullOrEmpty(destConnectionString) ? "" : SqlCeConnection.FileOf(destConnectionString);
            string tmp = f + ".repair";
            if (File.Exists(tmp)) File.Delete(tmp);
            using (var c = SqlCeConnection.OpenSqlite(tmp, true))
            {
                Exec(c, "ATTACH DATABASE '" + f.Replace("'", "''") + "' AS old");
                var objects = new List<string[]>();
                using (var cmd = c.CreateCommand())
                {
                    cmd.CommandText = "SELECT type, name, sql FROM old.sqlite_master WHERE sql IS NOT NULL AND name NOT LIKE 'sqlite_%' ORDER BY CASE type WHEN 'table' THEN 0 ELSE 1 END";
                    using (var r = cmd.ExecuteReader())
                        while (r.Read()) objects.Add(new[] { r.GetString(0), r.GetString(1), r.GetString(2) });
                }
                foreach (var o in objects) if (o[0] == "table") Exec(c, o[2]);
                foreach (var o in objects)
                {
                    if (o[0] != "table") continue;
                    string q = "\"" + o[1].Replace("\"", "\"\"") + "\"";
                    try { Exec(c, "INSERT INTO main." + q + " SELECT * FROM old." + q); }
                    catch (SqliteException)
                    {
                        // DeleteCorruptedRows, RecoverCorruptedRows and RecoverAllPossibleRows all
                        // take the same row-by-row path here, and only RecoverAllOrFail changes
                        // the outcome, by rethrowing; SQL Server Compact handles these options
                        // differently from one another.
                        if (options == RepairOption.RecoverAllOrFail) throw;
                        // row by row, by rowid, keeping what can be read
                        var ids = new List<long>();
                        try
                        {
                            using (var cmd = c.CreateCommand())
                            {
                                cmd.CommandText = "SELECT rowid FROM old." + q;
                                using (var r = cmd.ExecuteReader()) while (r.Read()) ids.Add(r.GetInt64(0));
                            }
                        }
                        catch (SqliteException) { }
                        foreach (var id in ids)
                        {
                            try { Exec(c, "INSERT INTO main." + q + " SELECT * FROM old." + q + " WHERE rowid = " + id); }
                            catch (SqliteException) { }
                        }
                    }
                }
                foreach (var o in objects) if (o[0] != "table") { try { Exec(c, o[2]); } catch (SqliteException) { } }
                Exec(c, "DETACH DATABASE old");
            }
            if (dest == "")
            {
                File.Delete(f);
                File.Move(tmp, f);
            }
            else
            {
                if (File.Exists(dest)) File.Delete(dest);
                File.Move(tmp, dest);
            }
        }

        static void Exec(SqliteConnection c, string sql)
        {
            using (var cmd = c.CreateCommand()) { cmd.CommandText = sql; cmd.ExecuteNonQuery(); }
        }

        static void Run(string file, string sql)
        {
            try
            {
                using (var c = SqlCeConnection.OpenSqlite(file, false)) Exec(c, sql);
            }
            catch (SqliteException ex) { throw SqlCeException.From(ex); }
        }

        /// <summary>
        /// This is empty in this stub, while the real engine releases its resources on Dispose.
        /// </summary>
        public void Dispose() { }
    }
}
