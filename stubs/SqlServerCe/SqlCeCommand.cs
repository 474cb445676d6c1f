// Stand-in for SQL Server Compact's SqlCeCommand, SqlCeParameter and SqlCeParameterCollection
// (System.Data.SqlServerCe): the T-SQL text goes through the shared translator and runs on SQLite.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Globalization;
using Mono.Data.Sqlite;
using TSql;

namespace System.Data.SqlServerCe
{
    public sealed class SqlCeCommand : DbCommand, ICloneable
    {
        string commandText = "";
        SqlCeConnection connection;
        SqlCeTransaction transaction;
        readonly SqlCeParameterCollection parameters = new SqlCeParameterCollection();
        static readonly Dictionary<string, string> cache = new Dictionary<string, string>();

        public SqlCeCommand() { }
        public SqlCeCommand(string commandText) { CommandText = commandText; }
        public SqlCeCommand(string commandText, SqlCeConnection connection) { CommandText = commandText; this.connection = connection; }
        public SqlCeCommand(string commandText, SqlCeConnection connection, SqlCeTransaction transaction) : this(commandText, connection) { this.transaction = transaction; }

        public override string CommandText { get { return commandText; } set { commandText = value ?? ""; } }
        public override int CommandTimeout { get; set; }
        public override CommandType CommandType { get; set; } = CommandType.Text;
        public override bool DesignTimeVisible { get; set; }
        public override UpdateRowSource UpdatedRowSource { get; set; } = UpdateRowSource.Both;

        public new SqlCeConnection Connection { get { return connection; } set { connection = value; } }
        protected override DbConnection DbConnection { get { return connection; } set { connection = (SqlCeConnection)value; } }

        public new SqlCeTransaction Transaction { get { return transaction; } set { transaction = value; } }
        protected override DbTransaction DbTransaction { get { return transaction; } set { transaction = (SqlCeTransaction)value; } }

        public new SqlCeParameterCollection Parameters { get { return parameters; } }
        protected override DbParameterCollection DbParameterCollection { get { return parameters; } }

        public new SqlCeParameter CreateParameter() { return new SqlCeParameter(); }
        protected override DbParameter CreateDbParameter() { return CreateParameter(); }

        public override void Cancel() { }
        /// <summary>
        /// Prepare does nothing here. SqlCeCommand compiles the command against the database.
        /// </summary>
        public override void Prepare() { }

        public object Clone()
        {
            var c = new SqlCeCommand(commandText, connection, transaction);
            foreach (SqlCeParameter p in parameters) c.Parameters.Add((SqlCeParameter)p.Clone());
            return c;
        }

        static string Translated(string tsql)
        {
            lock (cache)
            {
                string s;
                if (!cache.TryGetValue(tsql, out s))
                {
                    s = TSqlTranslator.Translate(tsql);
                    if (cache.Count > 2000) cache.Clear();
                    cache[tsql] = s;
                }
                return s;
            }
        }

        /// <summary>The SQLite command for this command's text and parameters, or null where SQLite needs no statement.</summary>
        SqliteCommand Build()
        {
            if (connection == null) throw new InvalidOperationException("ExecuteReader: Connection property has not been initialized.");
            if (connection.State != ConnectionState.Open) throw new InvalidOperationException("ExecuteReader requires an open and available Connection. The connection's current state is Closed.");
            if (commandText.Trim() == "") throw new InvalidOperationException("ExecuteReader: CommandText property has not been initialized");
            string sql;
            if (CommandType == CommandType.TableDirect) sql = "SELECT * FROM \"" + commandText.Replace("\"", "\"\"") + "\"";
            else
            {
                if (CommandType == CommandType.StoredProcedure) throw new ArgumentException("SQL Server Compact does not support stored procedures.");
                sql = Translated(commandText);
            }
            if (sql.Trim() == "") return null;
            var cmd = new SqliteCommand(sql, connection.Inner);
            var tx = transaction ?? connection.CurrentTransaction;
            if (tx != null && tx.Inner != null) cmd.Transaction = tx.Inner;
            foreach (SqlCeParameter p in parameters)
            {
                // Only the value of each parameter reaches SQLite, through SqliteValue. SqlDbType,
                // Size, Precision and Scale are never used when binding, whereas SqlCeCommand
                // converts each value to the parameter's declared type. Output and ReturnValue
                // parameters are skipped and are never filled in after execution.
                if (p.Direction != ParameterDirection.Input && p.Direction != ParameterDirection.InputOutput) continue;
                string name = p.ParameterName;
                if (!string.IsNullOrEmpty(name) && "@:$".IndexOf(name[0]) < 0) name = "@" + name;
                cmd.Parameters.Add(new SqliteParameter(name, SqliteValue(p.Value)));
            }
            return cmd;
        }

        /// <summary>Values as SQLite stores them: dates as ISO text, booleans 1/0, decimals and GUIDs as numbers/text.</summary>
        internal static object SqliteValue(object v)
        {
            if (v == null || v is DBNull) return DBNull.Value;
            if (v is DateTime) return TSqlTranslator.FormatIso((DateTime)v);
            if (v is bool) return (bool)v ? 1L : 0L;
            if (v is decimal) return (double)(decimal)v;
            if (v is Guid) return ((Guid)v).ToString().ToUpperInvariant();
            if (v is char) return v.ToString();
            if (v is Enum) return Convert.ToInt64(v, CultureInfo.InvariantCulture);
            if (v is System.Data.SqlTypes.INullable && ((System.Data.SqlTypes.INullable)v).IsNull) return DBNull.Value;
            return v;
        }

        public override int ExecuteNonQuery()
        {
            using (var cmd = Build())
            {
                if (cmd == null) return -1;
                try { return cmd.ExecuteNonQuery(); }
                catch (SqliteException ex) { throw SqlCeException.From(ex); }
            }
        }

        public override object ExecuteScalar()
        {
            using (var r = ExecuteReader())
            {
                if (r.Read() && r.FieldCount > 0) return r.GetValue(0);
                return null;
            }
        }

        public new SqlCeDataReader ExecuteReader() { return ExecuteReader(CommandBehavior.Default); }
        public new SqlCeDataReader ExecuteReader(CommandBehavior behavior) { return (SqlCeDataReader)ExecuteDbDataReader(behavior); }

        protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior)
        {
            var cmd = Build();
            if (cmd == null) cmd = new SqliteCommand("SELECT 1 WHERE 0", connection.Inner);
            try
            {
                var r = cmd.ExecuteReader(behavior & ~CommandBehavior.CloseConnection);
                return new SqlCeDataReader(r, cmd, (behavior & CommandBehavior.CloseConnection) != 0 ? connection : null);
            }
            catch (SqliteException ex) { cmd.Dispose(); throw SqlCeException.From(ex); }
        }
    }

    public sealed class SqlCeParameter : DbParameter, ICloneable
    {
        SqlDbType sqlDbType = SqlDbType.NVarChar;
        bool typeSet;
        object value;

        public SqlCeParameter() { }
        public SqlCeParameter(string name, object value) { ParameterName = name; Value = value; }
        public SqlCeParameter(string name, SqlDbType dataType) { ParameterName = name; SqlDbType = dataType; }
        public SqlCeParameter(string name, SqlDbType dataType, int size) : this(name, dataType) { Size = size; }
        public SqlCeParameter(string name, SqlDbType dataType, int size, string sourceColumn) : this(name, dataType, size) { SourceColumn = sourceColumn; }

        public override string ParameterName { get; set; }
        public override ParameterDirection Direction { get; set; } = ParameterDirection.Input;
        public override bool IsNullable { get; set; }
        public override int Size { get; set; }
        public override string SourceColumn { get; set; } = "";
        public override bool SourceColumnNullMapping { get; set; }
        public override DataRowVersion SourceVersion { get; set; } = DataRowVersion.Current;
        public new byte Precision { get; set; }
        public new byte Scale { get; set; }

        public override object Value
        {
            get { return value; }
            set
            {
                this.value = value;
                if (!typeSet && value != null && !(value is DBNull)) sqlDbType = TypeOf(value);
            }
        }

        public SqlDbType SqlDbType
        {
            get { return sqlDbType; }
            set { sqlDbType = value; typeSet = true; }
        }

        public override DbType DbType
        {
            get
            {
                switch (sqlDbType)
                {
                    case SqlDbType.BigInt: return DbType.Int64;
                    case SqlDbType.Binary: case SqlDbType.Image: case SqlDbType.VarBinary: case SqlDbType.Timestamp: return DbType.Binary;
                    case SqlDbType.Bit: return DbType.Boolean;
                    case SqlDbType.DateTime: case SqlDbType.SmallDateTime: return DbType.DateTime;
                    case SqlDbType.Decimal: case SqlDbType.Money: case SqlDbType.SmallMoney: return DbType.Decimal;
                    case SqlDbType.Float: return DbType.Double;
                    case SqlDbType.Real: return DbType.Single;
                    case SqlDbType.Int: return DbType.Int32;
                    case SqlDbType.SmallInt: return DbType.Int16;
                    case SqlDbType.TinyInt: return DbType.Byte;
                    case SqlDbType.UniqueIdentifier: return DbType.Guid;
                    default: return DbType.String;
                }
            }
            set
            {
                switch (value)
                {
                    case DbType.Int64: SqlDbType = SqlDbType.BigInt; break;
                    case DbType.Binary: SqlDbType = SqlDbType.VarBinary; break;
                    case DbType.Boolean: SqlDbType = SqlDbType.Bit; break;
                    case DbType.DateTime: case DbType.Date: SqlDbType = SqlDbType.DateTime; break;
                    case DbType.Decimal: case DbType.Currency: SqlDbType = SqlDbType.Decimal; break;
                    case DbType.Double: SqlDbType = SqlDbType.Float; break;
                    case DbType.Single: SqlDbType = SqlDbType.Real; break;
                    case DbType.Int32: SqlDbType = SqlDbType.Int; break;
                    case DbType.Int16: SqlDbType = SqlDbType.SmallInt; break;
                    case DbType.Byte: SqlDbType = SqlDbType.TinyInt; break;
                    case DbType.Guid: SqlDbType = SqlDbType.UniqueIdentifier; break;
                    default: SqlDbType = SqlDbType.NVarChar; break;
                }
            }
        }

        static SqlDbType TypeOf(object v)
        {
            if (v is int) return SqlDbType.Int;
            if (v is long) return SqlDbType.BigInt;
            if (v is short) return SqlDbType.SmallInt;
            if (v is byte) return SqlDbType.TinyInt;
            if (v is bool) return SqlDbType.Bit;
            if (v is DateTime) return SqlDbType.DateTime;
            if (v is decimal) return SqlDbType.Decimal;
            if (v is double) return SqlDbType.Float;
            if (v is float) return SqlDbType.Real;
            if (v is byte[]) return SqlDbType.VarBinary;
            if (v is Guid) return SqlDbType.UniqueIdentifier;
            return SqlDbType.NVarChar;
        }

        public override void ResetDbType() { typeSet = false; sqlDbType = value == null || value is DBNull ? SqlDbType.NVarChar : TypeOf(value); }

        public object Clone()
        {
            var p = new SqlCeParameter();
            p.ParameterName = ParameterName; p.sqlDbType = sqlDbType; p.typeSet = typeSet; p.value = value;
            p.Direction = Direction; p.IsNullable = IsNullable; p.Size = Size; p.SourceColumn = SourceColumn;
            p.SourceColumnNullMapping = SourceColumnNullMapping; p.SourceVersion = SourceVersion; p.Precision = Precision; p.Scale = Scale;
            return p;
        }

        public override string ToString() { return ParameterName; }
    }

    public sealed class SqlCeParameterCollection : DbParameterCollection
    {
        readonly List<SqlCeParameter> items = new List<SqlCeParameter>();

        public SqlCeParameter Add(SqlCeParameter value) { items.Add(value); return value; }
        public SqlCeParameter Add(string parameterName, object value) { return Add(new SqlCeParameter(parameterName, value)); }
        public SqlCeParameter Add(string parameterName, SqlDbType type) { return Add(new SqlCeParameter(parameterName, type)); }
        public SqlCeParameter Add(string parameterName, SqlDbType type, int size) { return Add(new SqlCeParameter(parameterName, type, size)); }
        public SqlCeParameter Add(string parameterName, SqlDbType type, int size, string sourceColumn) { return Add(new SqlCeParameter(parameterName, type, size, sourceColumn)); }
        public SqlCeParameter AddWithValue(string parameterName, object value) { return Add(new SqlCeParameter(parameterName, value ?? DBNull.Value)); }
        public override int Add(object value) { items.Add((SqlCeParameter)value); return items.Count - 1; }
        public override void AddRange(Array values) { foreach (var v in values) Add(v); }

        public new SqlCeParameter this[int index] { get { return items[index]; } set { items[index] = value; } }
        public new SqlCeParameter this[string parameterName]
        {
            get
            {
                int i = IndexOf(parameterName);
                if (i < 0) throw new IndexOutOfRangeException("An SqlCeParameter with ParameterName '" + parameterName + "' is not contained by this SqlCeParameterCollection.");
                return items[i];
            }
            set { items[IndexOf(parameterName)] = value; }
        }

        protected override DbParameter GetParameter(int index) { return items[index]; }
        protected override DbParameter GetParameter(string parameterName) { return this[parameterName]; }
        protected override void SetParameter(int index, DbParameter value) { items[index] = (SqlCeParameter)value; }
        protected override void SetParameter(string parameterName, DbParameter value) { this[parameterName] = (SqlCeParameter)value; }

        public override int Count { get { return items.Count; } }
        public override object SyncRoot { get { return ((ICollection)items).SyncRoot; } }
        public override void Clear() { items.Clear(); }
        public override bool Contains(object value) { return items.Contains(value as SqlCeParameter); }
        public override bool Contains(string value) { return IndexOf(value) >= 0; }
        public override void CopyTo(Array array, int index) { ((ICollection)items).CopyTo(array, index); }
        public override IEnumerator GetEnumerator() { return items.GetEnumerator(); }
        public override int IndexOf(object value) { return items.IndexOf(value as SqlCeParameter); }
        public override int IndexOf(string parameterName)
        {
            string n = (parameterName ?? "").TrimStart('@');
            for (int i = 0; i < items.Count; i++)
                if (string.Equals((items[i].ParameterName ?? "").TrimStart('@'), n, StringComparison.OrdinalIgnoreCase)) return i;
            return -1;
        }
        public override void Insert(int index, object value) { items.Insert(index, (SqlCeParameter)value); }
        public override void Remove(object value) { items.Remove(value as SqlCeParameter); }
        public override void RemoveAt(int index) { items.RemoveAt(index); }
        public override void RemoveAt(string parameterName) { items.RemoveAt(IndexOf(parameterName)); }
    }
}
