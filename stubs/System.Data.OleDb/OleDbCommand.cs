// Stand-in for the Jet 4.0 OLE DB provider (System.Data.OleDb.OleDbCommand): each execution
// rewrites the Jet SQL for SQLite and binds the parameters to the '?' marks in the order they
// were added (names are not used), as Jet's OLE DB provider does.
namespace System.Data.OleDb
{
    using System.Data.Common;
    using System.Globalization;
    using Mono.Data.Sqlite;

    public sealed class OleDbCommand : DbCommand
    {
        private readonly OleDbParameterCollection parameters = new OleDbParameterCollection();

        public OleDbCommand() { }

        public OleDbCommand(string commandText, OleDbConnection connection)
        {
            this.CommandText = commandText;
            this.Connection = connection;
        }

        public override string CommandText { get; set; }

        /// <summary>
        /// Starts at 0 and is never passed on to SQLite, whereas OleDbCommand defaults to 30
        /// seconds and applies it.
        /// </summary>
        public override int CommandTimeout { get; set; }

        /// <summary>
        /// Starts at the enum's default of 0 rather than CommandType.Text, and is ignored here, so
        /// every command runs as text.
        /// </summary>
        public override CommandType CommandType { get; set; }

        public override bool DesignTimeVisible { get; set; }

        public override UpdateRowSource UpdatedRowSource { get; set; }

        public new OleDbConnection Connection { get; set; }

        protected override DbConnection DbConnection
        {
            get { return this.Connection; }
            set { this.Connection = (OleDbConnection)value; }
        }

        private OleDbTransaction transaction;

        /// <summary>A committed or rolled-back transaction reads as null, as in ADO.NET.</summary>
        public new OleDbTransaction Transaction
        {
            get { return this.transaction != null && this.transaction.Connection != null ? this.transaction : null; }
            set { this.transaction = value; }
        }

        protected override DbTransaction DbTransaction
        {
            get { return this.Transaction; }
            set { this.Transaction = (OleDbTransaction)value; }
        }

        public new OleDbParameterCollection Parameters { get { return this.parameters; } }

        protected override DbParameterCollection DbParameterCollection { get { return this.parameters; } }

        public override int ExecuteNonQuery()
        {
            using (SqliteCommand cmd = this.ToSqlite())
            {
                return cmd.ExecuteNonQuery();
            }
        }

        public override object ExecuteScalar()
        {
            using (SqliteCommand cmd = this.ToSqlite())
            {
                return cmd.ExecuteScalar();
            }
        }

        public new OleDbDataReader ExecuteReader()
        {
            return this.ExecuteReader(CommandBehavior.Default);
        }

        public new OleDbDataReader ExecuteReader(CommandBehavior behavior)
        {
            // The reader owns its SQLite command, so it keeps working after this command is
            // disposed.
            SqliteCommand cmd = this.ToSqlite();
            try
            {
                return new OleDbDataReader(cmd, cmd.ExecuteReader(behavior));
            }
            catch
            {
                cmd.Dispose();
                throw;
            }
        }

        protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior)
        {
            return this.ExecuteReader(behavior);
        }

        /// <summary>
        /// Does nothing here; OleDbCommand tries to cancel the running command.
        /// </summary>
        public override void Cancel() { }

        /// <summary>
        /// Does nothing here; OleDbCommand prepares the command with the provider.
        /// </summary>
        public override void Prepare() { }

        protected override DbParameter CreateDbParameter()
        {
            return new OleDbParameter();
        }

        private SqliteCommand ToSqlite()
        {
            int marks;
            // With no connection, or a connection that is not open, this throws
            // NullReferenceException, whereas OleDbCommand throws InvalidOperationException.
            SqliteCommand cmd = this.Connection.Sqlite.CreateCommand();
            cmd.CommandText = JetSql.ToSqlite(this.CommandText, out marks);
            if (this.Transaction != null)
            {
                cmd.Transaction = this.Transaction.Sqlite;
            }
            for (int i = 0; i < marks && i < this.parameters.Count; i++)
            {
                // Only Value is bound here; OleDbType, Size and Direction are ignored, unlike the
                // real provider, which converts by type.
                object value = this.parameters[i].Value;
                // Dates are stored in the one ISO layout the DATETIME columns hold.
                if (value is DateTime)
                {
                    value = ((DateTime)value).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture);
                }
                cmd.Parameters.AddWithValue("@p" + i, value ?? DBNull.Value);
            }
            return cmd;
        }
    }

    public enum OleDbType
    {
        Empty = 0,
        SmallInt = 2,
        Integer = 3,
        Double = 5,
        Currency = 6,
        Date = 7,
        Boolean = 11,
        VarWChar = 202,
        LongVarWChar = 203
    }

    public sealed class OleDbParameter : DbParameter
    {
        public OleDbParameter() { }

        public OleDbParameter(string name, object value)
        {
            this.ParameterName = name;
            this.Value = value;
        }

        public OleDbParameter(string name, OleDbType dataType, int size)
        {
            this.ParameterName = name;
            this.OleDbType = dataType;
            this.Size = size;
        }

        public OleDbType OleDbType { get; set; }

        public override DbType DbType { get; set; }

        public override ParameterDirection Direction { get; set; } = ParameterDirection.Input;

        public override bool IsNullable { get; set; }

        public override string ParameterName { get; set; }

        public override int Size { get; set; }

        public override string SourceColumn { get; set; }

        public override bool SourceColumnNullMapping { get; set; }

        public override DataRowVersion SourceVersion { get; set; }

        public override object Value { get; set; }

        public override void ResetDbType() { }
    }
}
