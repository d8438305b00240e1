// Stand-in for System.Data.OleDb.OleDbConnection (Jet OLE DB provider): "Data Source" names a SQLite file,
// opened through Mono.Data.Sqlite; a missing file fails to open, as with Jet.
using System.Data.Common;
using System.IO;
using System.Linq;
using Mono.Data.Sqlite;

namespace System.Data.OleDb
{
    public sealed class OleDbConnection : DbConnection
    {
        internal SqliteConnection Inner;
        internal OleDbTransaction Offen;

        public override string ConnectionString { get; set; } = "";
        public override string Database => "";
        /// <summary>
        /// This fixed version is returned even while the connection is closed, unlike
        /// OleDbConnection, which asks the provider and throws InvalidOperationException when
        /// closed.
        /// </summary>
        public override string ServerVersion => "04.00.0000";
        public override ConnectionState State => Inner == null ? ConnectionState.Closed : ConnectionState.Open;

        public override string DataSource
        {
            get
            {
                var builder = new DbConnectionStringBuilder { ConnectionString = ConnectionString };
                return builder.TryGetValue("Data Source", out object path) ? (string)path : "";
            }
        }

        public override void Open()
        {
            if (Inner != null) throw new InvalidOperationException("The connection is already open.");
            string path = Datei(DataSource);
            if (!File.Exists(path)) throw new OleDbException("Could not find file '" + DataSource + "'.", null);
            var connection = new SqliteConnection(new SqliteConnectionStringBuilder { DataSource = path }.ToString());
            connection.Open();
            Inner = connection;
        }

        public override void Close()
        {
            Inner?.Dispose();
            Inner = null;
            Offen = null;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) Close();
            base.Dispose(disposing);
        }

        public new OleDbTransaction BeginTransaction() => (OleDbTransaction)BeginDbTransaction(IsolationLevel.Unspecified);

        /// <summary>
        /// The requested isolation level is ignored and SQLite's default is used, whereas
        /// OleDbConnection passes the level on to the provider.
        /// </summary>
        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel)
        {
            if (Inner == null) throw new InvalidOperationException("BeginTransaction requires an open connection.");
            return Offen = new OleDbTransaction(this, Inner.BeginTransaction());
        }

        protected override DbCommand CreateDbCommand() => new OleDbCommand { Connection = this };
        public override void ChangeDatabase(string databaseName) => throw new NotSupportedException();

        // Windows paths: backslashes become slashes, and the file name is found whatever its case.
        static string Datei(string path)
        {
            if (Path.DirectorySeparatorChar == '/') path = path.Replace('\\', '/');
            string folder = Path.GetDirectoryName(Path.GetFullPath(path)), name = Path.GetFileName(path);
            if (!Directory.Exists(folder)) return path;
            string[] files = Directory.GetFiles(folder);
            return files.FirstOrDefault(f => Path.GetFileName(f) == name)
                ?? files.FirstOrDefault(f => string.Equals(Path.GetFileName(f), name, StringComparison.OrdinalIgnoreCase))
                ?? path;
        }
    }

    public sealed class OleDbTransaction : DbTransaction
    {
        readonly OleDbConnection mConnection;
        internal readonly SqliteTransaction Inner;

        internal OleDbTransaction(OleDbConnection connection, SqliteTransaction inner)
        {
            mConnection = connection;
            Inner = inner;
        }

        public new OleDbConnection Connection => mConnection;
        protected override DbConnection DbConnection => mConnection;
        public override IsolationLevel IsolationLevel => Inner.IsolationLevel;

        public override void Commit()
        {
            Inner.Commit();
            mConnection.Offen = null;
        }

        public override void Rollback()
        {
            Inner.Rollback();
            mConnection.Offen = null;
        }
    }

    public sealed class OleDbException : DbException
    {
        internal OleDbException(string message, Exception inner) : base(message, inner) { HResult = unchecked((int)0x80004005); }
    }
}
