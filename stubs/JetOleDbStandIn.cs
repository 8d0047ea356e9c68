// STAND-IN for the Jet (.mdb) engine behind OLE DB, which Mono and Linux do not have.
// Compiled into 004 (EvvaNex) only, where it takes the place of Mono's System.Data.OleDb
// OleDbConnection. It holds only what ElmevelDBWorkers calls and hands the work on to SQLite
// (Mono.Data.Sqlite) on the file that "Data Source" names. Jet's AUTOINCREMENT column type
// becomes SQLite's INTEGER, which numbers an INTEGER PRIMARY KEY itself.
using System.Data.Common;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace System.Data.OleDb
{
    public class OleDbConnection : IDbConnection
    {
        private readonly SqliteConnection _connection;

        public OleDbConnection(string connectionString)
        {
            DbConnectionStringBuilder builder = new DbConnectionStringBuilder { ConnectionString = connectionString };
            // SQLite opens the file natively, where backslashes are no separators; a missing file
            // is made on first open.
            string file = ((string)builder["Data Source"]).Replace('\\', '/');
            _connection = new SqliteConnection("Data Source=" + file);
            ConnectionString = connectionString;
        }

        public string ConnectionString { get; set; }
        public int ConnectionTimeout => _connection.ConnectionTimeout;
        public string Database => _connection.Database;
        public ConnectionState State => _connection.State;
        public void Open() => _connection.Open();
        public void Close() => _connection.Close();
        public void Dispose() => _connection.Dispose();
        public IDbCommand CreateCommand() => new JetCommand(_connection.CreateCommand());
        public IDbTransaction BeginTransaction() => _connection.BeginTransaction();
        public IDbTransaction BeginTransaction(IsolationLevel il) => _connection.BeginTransaction(il);
        public void ChangeDatabase(string databaseName) => _connection.ChangeDatabase(databaseName);

        private class JetCommand : IDbCommand
        {
            private readonly SqliteCommand _command;

            public JetCommand(SqliteCommand command)
            {
                _command = command;
            }

            public string CommandText
            {
                get => _command.CommandText;
                set => _command.CommandText = Regex.IsMatch(value, @"^\s*CREATE\s+TABLE", RegexOptions.IgnoreCase)
                    ? Regex.Replace(value, @"\bAUTOINCREMENT\b", "INTEGER", RegexOptions.IgnoreCase)
                    : value;
            }

            public int ExecuteNonQuery() => _command.ExecuteNonQuery();
            public IDataReader ExecuteReader() => _command.ExecuteReader();
            public IDataReader ExecuteReader(CommandBehavior behavior) => _command.ExecuteReader(behavior);
            public object ExecuteScalar() => _command.ExecuteScalar();
            public void Dispose() => _command.Dispose();
            public int CommandTimeout { get => _command.CommandTimeout; set => _command.CommandTimeout = value; }
            public CommandType CommandType { get => _command.CommandType; set => _command.CommandType = value; }
            public IDbConnection Connection { get => _command.Connection; set => _command.Connection = (SqliteConnection)value; }
            public IDataParameterCollection Parameters => _command.Parameters;
            public IDbTransaction Transaction { get => _command.Transaction; set => _command.Transaction = (SqliteTransaction)value; }
            public UpdateRowSource UpdatedRowSource { get => _command.UpdatedRowSource; set => _command.UpdatedRowSource = value; }
            public void Cancel() => _command.Cancel();
            public IDbDataParameter CreateParameter() => _command.CreateParameter();
            public void Prepare() => _command.Prepare();
        }
    }
}
