// Stands in for SMO's Microsoft.SqlServer.Management.Smo (SmoApplication.EnumAvailableSqlServers,
// Server with ConnectionContext and Databases, Database) and Microsoft.SqlServer.Management.Common
// (ServerConnection), as far as the parts use them, over System.Data.SqlClient.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Net.Sockets;
using Microsoft.SqlServer.Management.Common;

namespace Microsoft.SqlServer.Management.Common
{
    public class ServerConnection
    {
        public string ServerInstance { get; set; }
        public bool LoginSecure { get; set; } = true;
        public string Login { get; set; }
        public string Password { get; set; }
        internal SqlConnection Connection;

        /// <summary>Opens the connection; SqlClient's error is the failure.</summary>
        public void Connect()
        {
            if (Connection != null && Connection.State == ConnectionState.Open) return;
            var b = new SqlConnectionStringBuilder();
            b.DataSource = string.IsNullOrEmpty(ServerInstance) ? "(local)" : ServerInstance;
            if (LoginSecure) b.IntegratedSecurity = true;
            else { b.UserID = Login ?? ""; b.Password = Password ?? ""; }
            var c = new SqlConnection(b.ConnectionString);
            c.Open();
            Connection = c;
        }

        /// <summary>Closes the connection if open; nothing to do when not connected.</summary>
        public void Disconnect()
        {
            if (Connection == null) return;
            Connection.Close();
            Connection = null;
        }
    }
}

namespace Microsoft.SqlServer.Management.Smo
{
    public static class SmoApplication
    {
        /// <summary>SQL Server instances that answer on this machine's default port (SQL Browser's UDP
        /// broadcast has no peer here); localOnly changes nothing, as only this machine is probed.</summary>
        public static DataTable EnumAvailableSqlServers() { return EnumAvailableSqlServers(false); }

        public static DataTable EnumAvailableSqlServers(bool localOnly)
        {
            var dt = new DataTable("SqlServers");
            dt.Columns.Add("Name", typeof(string));
            dt.Columns.Add("Server", typeof(string));
            dt.Columns.Add("Instance", typeof(string));
            dt.Columns.Add("IsClustered", typeof(bool));
            dt.Columns.Add("Version", typeof(string));
            dt.Columns.Add("IsLocal", typeof(bool));
            const string host = "127.0.0.1";
            try
            {
                using (var c = new TcpClient())
                {
                    var ar = c.BeginConnect(host, 1433, null, null);
                    if (ar.AsyncWaitHandle.WaitOne(1000) && c.Connected)
                    {
                        c.EndConnect(ar);
                        dt.Rows.Add(host, host, DBNull.Value, false, DBNull.Value, true);
                    }
                }
            }
            catch (SocketException) { }
            return dt;
        }
    }

    public class Server
    {
        public Server() { ConnectionContext = new ServerConnection(); }

        public ServerConnection ConnectionContext { get; private set; }

        /// <summary>The databases, read from sys.databases each time they are asked for.</summary>
        public DatabaseCollection Databases
        {
            get
            {
                ConnectionContext.Connect();
                var list = new List<Database>();
                using (var cmd = new SqlCommand("SELECT name FROM sys.databases ORDER BY name", ConnectionContext.Connection))
                using (var r = cmd.ExecuteReader())
                    while (r.Read()) list.Add(new Database { Name = r.GetString(0) });
                return new DatabaseCollection(list);
            }
        }
    }

    public class Database
    {
        public string Name { get; internal set; }
    }

    public class DatabaseCollection : IEnumerable
    {
        readonly List<Database> items;
        internal DatabaseCollection(List<Database> items) { this.items = items; }
        public int Count { get { return items.Count; } }
        public IEnumerator GetEnumerator() { return items.GetEnumerator(); }
    }
}
