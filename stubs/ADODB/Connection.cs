// Stand-in for ADODB.Connection (ADO) with the SQLOLEDB provider and SQL Server: the connection
// properties name a MariaDB server, reached through MySqlConnector. A server connection is taken
// per command; only between BeginTrans and CommitTrans/RollbackTrans is one connection held.
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using MySqlConnector;

namespace ADODB
{
    public class Property
    {
        public object Value { get; set; }
    }

    public class Properties
    {
        private readonly Dictionary<string, Property> _items = new Dictionary<string, Property>(StringComparer.OrdinalIgnoreCase);

        public Property this[object index]
        {
            get
            {
                Property p;
                // A name not yet held is created empty and returned here, where ADO's Properties
                // collection raises an error for a name it does not hold.
                if (!_items.TryGetValue(index.ToString(), out p)) _items[index.ToString()] = p = new Property();
                return p;
            }
        }

        internal string Text(string name)
        {
            Property p;
            return _items.TryGetValue(name, out p) && p.Value != null ? p.Value.ToString() : "";
        }
    }

    public class Connection
    {
        private const int AuthFailed = -2147217843; // DB_SEC_E_AUTH_FAILED
        private string _connectionString;
        private MySqlTransaction _tx;

        /// <summary>
        /// This starts at 0, which MySqlConnector takes as no time limit in Run, while ADO's
        /// CommandTimeout starts at 30 seconds.
        /// </summary>
        public int CommandTimeout { get; set; }
        public string Provider { get; set; }
        public string ConnectionString { get; set; }
        public CursorLocationEnum CursorLocation { get; set; }
        public Properties Properties { get; } = new Properties();

        public void Open()
        {
            // ADO opens Access files through a Jet provider, but here any such provider ends in
            // NotSupportedException.
            if (Provider != null && Provider.StartsWith("Microsoft.Jet", StringComparison.OrdinalIgnoreCase))
                throw new NotSupportedException("Access (Jet) databases are not available; use a SQL:= path.");
            var source = Properties.Text("Data Source").Split(',');
            var csb = new MySqlConnectionStringBuilder
            {
                Server = source[0],
                Database = Properties.Text("Initial Catalog"),
                UserID = Properties.Text("User ID"),
                Password = Properties.Text("Password"),
                DefaultCommandTimeout = (uint)CommandTimeout,
                ConvertZeroDateTime = true,
                CharacterSet = "utf8mb4"
            };
            if (source.Length > 1) csb.Port = uint.Parse(source[1]);
            try
            {
                using (var con = new MySqlConnection(csb.ConnectionString)) con.Open();
            }
            catch (MySqlException ex) when (ex.ErrorCode == MySqlErrorCode.AccessDenied)
            {
                throw new COMException(ex.Message, AuthFailed);
            }
            _connectionString = csb.ConnectionString;
        }

        public void Close()
        {
            if (_tx != null) RollbackTrans();
            _connectionString = null;
        }

        /// <summary>
        /// This returns nothing, where ADO's Connection.Execute returns a Recordset.
        /// </summary>
        public void Execute(string CommandText)
        {
            Run(TSql.Translate(CommandText), null, cmd => cmd.ExecuteNonQuery());
        }

        public int BeginTrans()
        {
            if (_tx != null) throw new InvalidOperationException("A transaction is already open.");
            var con = new MySqlConnection(OpenedConnectionString);
            con.Open();
            _tx = con.BeginTransaction();
            return 1;
        }

        public void CommitTrans() { EndTrans(true); }

        public void RollbackTrans() { EndTrans(false); }

        private void EndTrans(bool commit)
        {
            if (_tx == null) throw new InvalidOperationException("No transaction is open.");
            var con = _tx.Connection;
            try
            {
                if (commit) _tx.Commit(); else _tx.Rollback();
            }
            finally
            {
                _tx = null;
                con.Dispose();
            }
        }

        private string OpenedConnectionString
        {
            get
            {
                if (_connectionString == null) throw new InvalidOperationException("The connection is closed.");
                return _connectionString;
            }
        }

        /// <summary>Runs one command with parameters @p0.. (or ?, in order) on the transaction's connection or a connection of its own.</summary>
        internal T Run<T>(string sql, IList<object> args, Func<MySqlCommand, T> work)
        {
            var own = _tx == null ? new MySqlConnection(OpenedConnectionString) : null;
            try
            {
                if (own != null) own.Open();
                using (var cmd = new MySqlCommand(sql, own ?? _tx.Connection, _tx))
                {
                    cmd.CommandTimeout = CommandTimeout;
                    if (args != null)
                        for (int i = 0; i < args.Count; i++) cmd.Parameters.AddWithValue("@p" + i, args[i] ?? DBNull.Value);
                    return work(cmd);
                }
            }
            finally
            {
                if (own != null) own.Dispose();
            }
        }
    }

    public class ConnectionClass : Connection
    {
    }
}
