// Stand-in for SQL Server Compact (System.Data.SqlServerCe), a Windows-only engine that no package
// registry serves. It holds only what the Manufacturing program calls and hands the real work to
// SQLite through Mono.Data.Sqlite, doing what SQL Server CE does differently for this program's
// SQL: "@@Identity" is the row id just inserted, GetDate() is the current local time, foreign keys
// and their cascades are enforced, opening a missing file fails, and "\" in the Data Source path
// is a directory separator.
using System.Data.Common;
using System.IO;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace System.Data.SqlServerCe
{
    public sealed class SqlCeConnection : DbConnection
    {
        private readonly SqliteConnection mConnection = new SqliteConnection();
        private string mConnectionString = "";
        private string mPath = "";

        public SqlCeConnection(string connectionString)
        {
            ConnectionString = connectionString;
        }

        internal SqliteConnection Inner => mConnection;

        public override string ConnectionString
        {
            get => mConnectionString;
            set
            {
                mConnectionString = value ?? "";
                var match = Regex.Match(mConnectionString, @"Data Source\s*=\s*([^;]*)", RegexOptions.IgnoreCase);
                mPath = match.Success ? match.Groups[1].Value.Trim().Replace('\\', Path.DirectorySeparatorChar) : "";
            }
        }

        public override string Database => mPath;
        public override string DataSource => mPath;
        public override string ServerVersion => mConnection.ServerVersion;
        public override ConnectionState State => mConnection.State;

        public override void Open()
        {
            if (!File.Exists(mPath))
                throw new FileNotFoundException("The database file cannot be found. Check the path to the database. [ Data Source = " + mPath + " ]", mPath);
            mConnection.ConnectionString = "Data Source=" + mPath;
            mConnection.Open();
            using (var cmd = new SqliteCommand("PRAGMA foreign_keys = ON", mConnection))
                cmd.ExecuteNonQuery();
            OnStateChange(new StateChangeEventArgs(ConnectionState.Closed, ConnectionState.Open));
        }

        public override void Close()
        {
            if (mConnection.State == ConnectionState.Closed) return;
            mConnection.Close();
            OnStateChange(new StateChangeEventArgs(ConnectionState.Open, ConnectionState.Closed));
        }

        public override void ChangeDatabase(string databaseName) => throw new NotSupportedException();
        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel) => mConnection.BeginTransaction(isolationLevel);
        protected override DbCommand CreateDbCommand() => new SqlCeCommand("", this);
    }

    public sealed class SqlCeCommand : DbCommand
    {
        private readonly SqliteCommand mCommand = new SqliteCommand();
        private SqlCeConnection mConnection;
        private string mText = "";

        public SqlCeCommand(string commandText, SqlCeConnection connection)
        {
            CommandText = commandText;
            DbConnection = connection;
        }

        public override string CommandText
        {
            get => mText;
            set
            {
                mText = value ?? "";
                string sql = Regex.Replace(mText, @"@@Identity\b", "last_insert_rowid()", RegexOptions.IgnoreCase);
                mCommand.CommandText = Regex.Replace(sql, @"\bGetDate\(\)", "datetime('now', 'localtime')", RegexOptions.IgnoreCase);
            }
        }

        protected override DbConnection DbConnection
        {
            get => mConnection;
            set
            {
                mConnection = (SqlCeConnection)value;
                mCommand.Connection = mConnection?.Inner;
            }
        }

        public override int CommandTimeout { get => mCommand.CommandTimeout; set => mCommand.CommandTimeout = value; }
        /// <summary>
        /// The CommandType setter ignores its value and the getter always gives Text. SqlCeCommand
        /// also accepts TableDirect and StoredProcedure.
        /// </summary>
        public override CommandType CommandType { get => CommandType.Text; set { } }
        public override bool DesignTimeVisible { get; set; }
        public override UpdateRowSource UpdatedRowSource { get; set; }
        protected override DbParameterCollection DbParameterCollection => mCommand.Parameters;
        protected override DbTransaction DbTransaction { get => mCommand.Transaction; set => mCommand.Transaction = (SqliteTransaction)value; }

        public override int ExecuteNonQuery() => mCommand.ExecuteNonQuery();
        public override object ExecuteScalar() => mCommand.ExecuteScalar();
        protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior) => mCommand.ExecuteReader(behavior);
        public override void Cancel() => mCommand.Cancel();
        /// <summary>
        /// Prepare does nothing in this stub. SqlCeCommand prepares the command on the data source
        /// instead.
        /// </summary>
        public override void Prepare() { }
        protected override DbParameter CreateDbParameter() => mCommand.CreateParameter();
    }
}
