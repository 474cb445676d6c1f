// Stand-in for SQL Server Compact's SqlCeConnection and SqlCeTransaction (System.Data.SqlServerCe), over SQLite:
// the .sdf path of "Data Source=" is the SQLite file. Password, LCID and size settings are accepted and not used.
using System;
using System.Data;
using System.Data.Common;
using System.IO;
using Mono.Data.Sqlite;
using TSql;

namespace System.Data.SqlServerCe
{
    public sealed class SqlCeConnection : DbConnection, ICloneable
    {
        string connectionString = "";
        SqliteConnection inner;
        ConnectionState state = ConnectionState.Closed;

        public SqlCeConnection() { }
        public SqlCeConnection(string connectionString) { ConnectionString = connectionString; }

        internal SqliteConnection Inner { get { return inner; } }
        internal SqlCeTransaction CurrentTransaction;

        public override string ConnectionString
        {
            get { return connectionString; }
            set
            {
                if (state != ConnectionState.Closed) throw new InvalidOperationException("The connection string cannot be changed while the connection is open.");
                connectionString = value ?? "";
            }
        }

        /// <summary>The file named by "Data Source" in a SQL Server Compact connection string, as a path of this machine.</summary>
        public static string FileOf(string connectionString)
        {
            foreach (var part in (connectionString ?? "").Split(';'))
            {
                int eq = part.IndexOf('=');
                if (eq < 0) continue;
                string key = part.Substring(0, eq).Trim().Replace(" ", "").ToLowerInvariant();
                if (key == "datasource" || key == "data source")
                {
                    // The value is taken as written, so a |DataDirectory| prefix, which SQL Server
                    // Compact expands, stays in the returned path in this stub.
                    string v = part.Substring(eq + 1).Trim().Trim('"', '\'');
                    if (Path.DirectorySeparatorChar == '/') v = v.Replace('\\', '/');
                    return v;
                }
            }
            return "";
        }

        public override string DataSource { get { return FileOf(connectionString); } }
        public override string Database { get { return DataSource; } }
        /// <summary>
        /// A fixed string in this stub, whereas the real connection reports the version of the
        /// engine it has loaded.
        /// </summary>
        public override string ServerVersion { get { return "3.5.8080.0"; } }
        public override ConnectionState State { get { return state; } }
        public override int ConnectionTimeout { get { return 0; } }

        public override void ChangeDatabase(string databaseName)
        {
            throw new NotSupportedException("SQL Server Compact does not support ChangeDatabase.");
        }

        public override void Open()
        {
            if (state == ConnectionState.Open) throw new InvalidOperationException("The connection is already Open (state=Open).");
            string file = DataSource;
            if (file == "") throw new ArgumentException("The connection string has no Data Source.");
            if (!File.Exists(file))
                throw new SqlCeException("The database file cannot be found. Check the path to the database. [ Data Source = " + file + " ]", 25046);
            inner = OpenSqlite(file, false);
            state = ConnectionState.Open;
            OnStateChange(new StateChangeEventArgs(ConnectionState.Closed, ConnectionState.Open));
        }

        /// <summary>Opens the SQLite file with the T-SQL functions and INFORMATION_SCHEMA views.</summary>
        internal static SqliteConnection OpenSqlite(string file, bool create)
        {
            TSqlTranslator.RegisterFunctions();
            var b = new SqliteConnectionStringBuilder();
            b.DataSource = file;
            b.FailIfMissing = !create;
            b.BinaryGUID = false;
            b.DefaultTimeout = 30;
            var c = new SqliteConnection(b.ToString());
            try
            {
                c.Open();
                using (var cmd = c.CreateCommand())
                {
                    cmd.CommandText = TSqlTranslator.SchemaViewsSql("TABLE");
                    cmd.ExecuteNonQuery();
                }
            }
            catch (SqliteException ex)
            {
                c.Dispose();
                throw SqlCeException.From(ex);
            }
            return c;
        }

        public override void Close()
        {
            if (state == ConnectionState.Closed) return;
            if (CurrentTransaction != null) { try { CurrentTransaction.Rollback(); } catch { } CurrentTransaction = null; }
            inner.Close();
            inner.Dispose();
            inner = null;
            state = ConnectionState.Closed;
            OnStateChange(new StateChangeEventArgs(ConnectionState.Open, ConnectionState.Closed));
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) Close();
            base.Dispose(disposing);
        }

        public new SqlCeTransaction BeginTransaction() { return BeginTransaction(IsolationLevel.ReadCommitted); }
        public new SqlCeTransaction BeginTransaction(IsolationLevel isolationLevel) { return (SqlCeTransaction)BeginDbTransaction(isolationLevel); }

        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel)
        {
            if (state != ConnectionState.Open) throw new InvalidOperationException("BeginTransaction requires an open and available Connection. The connection's current state is Closed.");
            // The isolation level is only stored and handed back by IsolationLevel: the SQLite
            // transaction begins the same way for every level, whereas SQL Server Compact applies
            // the requested level.
            var tx = new SqlCeTransaction(this, inner.BeginTransaction(), isolationLevel);
            CurrentTransaction = tx;
            return tx;
        }

        public new SqlCeCommand CreateCommand() { return new SqlCeCommand("", this); }
        protected override DbCommand CreateDbCommand() { return CreateCommand(); }

        public object Clone() { return new SqlCeConnection(connectionString); }
    }

    public sealed class SqlCeTransaction : DbTransaction
    {
        readonly SqlCeConnection connection;
        SqliteTransaction inner;
        readonly IsolationLevel level;

        internal SqlCeTransaction(SqlCeConnection connection, SqliteTransaction inner, IsolationLevel level)
        {
            this.connection = connection; this.inner = inner; this.level = level;
        }

        internal SqliteTransaction Inner { get { return inner; } }
        public new SqlCeConnection Connection { get { return inner == null ? null : connection; } }
        protected override DbConnection DbConnection { get { return Connection; } }
        public override IsolationLevel IsolationLevel { get { return level; } }

        public override void Commit()
        {
            if (inner == null) throw new InvalidOperationException("This SqlCeTransaction has completed; it is no longer usable.");
            try { inner.Commit(); } catch (SqliteException ex) { throw SqlCeException.From(ex); }
            Done();
        }

        public override void Rollback()
        {
            if (inner == null) throw new InvalidOperationException("This SqlCeTransaction has completed; it is no longer usable.");
            inner.Rollback();
            Done();
        }

        void Done()
        {
            inner = null;
            if (connection.CurrentTransaction == this) connection.CurrentTransaction = null;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && inner != null) { try { Rollback(); } catch { } }
            base.Dispose(disposing);
        }
    }

    public class SqlCeException : DbException
    {
        readonly int nativeError;
        public SqlCeException(string message, int nativeError) : base(message) { this.nativeError = nativeError; HResult = unchecked((int)0x80004005); }
        public SqlCeException(string message, int nativeError, Exception inner) : base(message, inner) { this.nativeError = nativeError; HResult = unchecked((int)0x80004005); }
        public int NativeError { get { return nativeError; } }

        internal static SqlCeException From(SqliteException ex)
        {
            // In this stub NativeError carries SQLite's error code, not a SQL Server Compact
            // native error number, so code that checks for specific SQL Server Compact numbers
            // will not match it.
            return new SqlCeException(ex.Message, (int)ex.ErrorCode, ex);
        }
    }
}
