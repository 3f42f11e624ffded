// Stand-in for the Jet 4.0 OLE DB provider (System.Data.OleDb.OleDbConnection/OleDbTransaction):
// the Jet file named by "Data Source" is an SQLite file opened through Mono.Data.Sqlite.
// Provider and the Jet password are accepted and not used.
namespace System.Data.OleDb
{
    using System.Data.Common;
    using System.IO;
    using Mono.Data.Sqlite;

    public sealed class OleDbConnection : DbConnection
    {
        private string connectionString = "";

        internal SqliteConnection Sqlite { get; private set; }

        public OleDbConnection() { }

        public OleDbConnection(string connectionString)
        {
            this.ConnectionString = connectionString;
        }

        public override string ConnectionString
        {
            get { return this.connectionString; }
            set { this.connectionString = value ?? ""; }
        }

        public override string Database { get { return ""; } }

        /// <summary>The Jet file, relative to the current directory.</summary>
        public override string DataSource
        {
            get { return DataSourceOf(this.connectionString); }
        }

        /// <summary>
        /// Reports SQLite's version rather than Jet's. While closed it throws
        /// NullReferenceException, whereas OleDbConnection throws InvalidOperationException.
        /// </summary>
        public override string ServerVersion { get { return this.Sqlite.ServerVersion; } }

        public override ConnectionState State
        {
            get { return this.Sqlite == null ? ConnectionState.Closed : this.Sqlite.State; }
        }

        public override void Open()
        {
            // Jet opens an existing file only.
            var builder = new SqliteConnectionStringBuilder();
            builder.DataSource = Path.GetFullPath(this.DataSource);
            builder.Version = 3;
            builder.FailIfMissing = true;
            // A second Open replaces the SQLite connection without closing it, whereas
            // OleDbConnection throws InvalidOperationException when it is already open.
            this.Sqlite = new SqliteConnection(builder.ConnectionString);
            this.Sqlite.Open();
        }

        public override void Close()
        {
            if (this.Sqlite != null)
            {
                this.Sqlite.Dispose();
                this.Sqlite = null;
            }
        }

        public new OleDbTransaction BeginTransaction()
        {
            return new OleDbTransaction(this, this.Sqlite.BeginTransaction());
        }

        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel)
        {
            // The isolation level is ignored here; OleDbConnection passes it to the provider.
            return this.BeginTransaction();
        }

        public override void ChangeDatabase(string databaseName)
        {
            throw new NotSupportedException();
        }

        protected override DbCommand CreateDbCommand()
        {
            return new OleDbCommand("", this);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) this.Close();
            base.Dispose(disposing);
        }

        internal static string DataSourceOf(string connectionString)
        {
            var builder = new DbConnectionStringBuilder();
            builder.ConnectionString = connectionString;
            object value;
            return builder.TryGetValue("Data Source", out value) ? (string)value : "";
        }
    }

    public sealed class OleDbTransaction : DbTransaction
    {
        private OleDbConnection connection;

        internal SqliteTransaction Sqlite { get; private set; }

        internal OleDbTransaction(OleDbConnection connection, SqliteTransaction transaction)
        {
            this.connection = connection;
            this.Sqlite = transaction;
        }

        public new OleDbConnection Connection { get { return this.connection; } }

        protected override DbConnection DbConnection { get { return this.connection; } }

        public override IsolationLevel IsolationLevel { get { return this.Sqlite.IsolationLevel; } }

        public override void Commit()
        {
            this.Sqlite.Commit();
            this.connection = null;
        }

        public override void Rollback()
        {
            this.Sqlite.Rollback();
            this.connection = null;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) this.Sqlite.Dispose();
            base.Dispose(disposing);
        }
    }
}
