/*
 * Wraps one OLE DB connection and one long-lived command bound to it, with two flags tracking
 * whether the connection is open and whether a transaction is pending. Open creates the connection
 * and command, and the two-argument form first builds a Jet provider string from a data source and
 * an optional password. BeginTransaction attaches a transaction to the shared command. The helpers
 * that create their own command or adapter copy that transaction while it is pending, so their
 * statements run inside it. Parameters go onto the shared command and only ExecuteNonQuery runs
 * with them. Close or Dispose releases the command and connection and clears both flags.
 */
namespace TORVAVIK.OleDb
{
    using System;
    using System.Data;
    using System.Data.OleDb;

    public class OleDbClient : IDisposable
    {
        public enum OleDbCollectionType { None }

        /// <summary>
        /// The shared command holds the pending transaction and the parameter list. Setting it
        /// through Command, or the connection through Connection, leaves isConnect unchanged, so
        /// Close disposes whatever objects are assigned at that moment.
        /// </summary>
        private OleDbCommand oleDbCommand; 
        private OleDbConnection oleDbConnection; 
        /// <summary>
        /// Set only after the connection has opened. Open and Close check it before disposing, so
        /// they leave alone objects that were never created.
        /// </summary>
        private bool isConnect;
        /// <summary>
        /// True from BeginTransaction until Commit, Rollback, Close or a reopen. While it is true,
        /// the helper commands borrow the shared command's transaction.
        /// </summary>
        private bool isBeginTran;
        /// <summary>
        /// DbPassword and DataSource are filled only by the two-argument Open, while
        /// connectionString is set by every successful Open.
        /// </summary>
        private string dbPassword = "";
        private string dataSource = "";
        private string connectionString = "";

        #region Properties

        public OleDbConnection Connection
        {
            get { return this.oleDbConnection; }
            set { this.oleDbConnection = value; }
        }

        public OleDbCommand Command
        {
            get { return this.oleDbCommand; }
            set { this.oleDbCommand = value; }
        }

        public string DbPassword
        {
            get { return dbPassword; }
            set { dbPassword = value; }
        }

        public string DataSource
        {
            get { return dataSource; }
            set { dataSource = value; }
        }

        public string ConnectionString
        {
            get { return connectionString; }
            set { connectionString = value; }
        }
        
        public bool IsConnect
        {
            get { return this.isConnect; }
        }

        public bool IsBeginTran
        {
            get { return this.isBeginTran; }
        }
        #endregion

        #region For Destuct Object

        public OleDbClient() { }

        /// <summary>
        /// Both argument constructors open at once, so a failed connection surfaces as an exception
        /// from the constructor.
        /// </summary>
        public OleDbClient(string connectString)
        {
            Open(connectString);
        }

        public OleDbClient(string argsDataSource, string argsDbPassword)
        {
            Open(argsDataSource, argsDbPassword);
        }

        /// <summary>
        /// Closes the command and connection. The finalizer leaves them to their own finalizers,
        /// so there is nothing for it to do once the object is disposed.
        /// </summary>
        public void Dispose()
        {
            this.Dispose(true);
            GC.SuppressFinalize(this);
        }

        protected virtual void Dispose(bool disposing)
        {
            // From the finalizer the command and connection may already be finalized.
            if (disposing)
            {
                this.Close();
            }
        }
        
        ~OleDbClient()
        {
            this.Dispose(false);
        }
        #endregion
        #region Connect

        public void Open(string connectString)
        {
            // Reopening releases the previous command and connection, and with them a pending
            // transaction, before replacing them.
            if (this.IsConnect == true)
            {
                this.oleDbCommand.Dispose();
                this.oleDbConnection.Close();
                this.oleDbConnection.Dispose();
            }
            // Both flags are cleared before the new connection opens, so if opening throws,
            // IsConnect stays false and ConnectionString keeps its old value.
            this.isConnect = false;
            this.isBeginTran = false;

            this.oleDbConnection = new OleDbConnection();
            this.oleDbConnection.ConnectionString = connectString;
            // The command is created only after this succeeds, so a failure here leaves no new
            // command behind.
            this.oleDbConnection.Open();

            this.oleDbCommand = new OleDbCommand();
            this.oleDbCommand.Connection = this.oleDbConnection;

            this.isConnect = true;
            this.connectionString = connectString;
        }

        public void Open(string argsDataSource, string argsDbPassword)
        {
            string connectString;
            // For example, a data source of a.mdb with password pw gives
            // "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=a.mdb;Persist Security Info=False;Jet
            // OLEDB:Database Password=pw;". The values are joined in without any quoting.
            connectString = "Provider=Microsoft.Jet.OLEDB.4.0;"
                              + "Data Source=" + argsDataSource + ";"
                              + "Persist Security Info=False;";
            // A null or empty password leaves the password key out entirely.
            if (!(argsDbPassword == null || argsDbPassword == ""))
            {
                connectString = connectString + "Jet OLEDB:Database Password=" + argsDbPassword + ";";
            }

            this.Open(connectString);

            // Open either sets isConnect or throws, so this branch runs whenever execution gets
            // here.
            if (this.isConnect == true)
            {
                this.dataSource = argsDataSource;
                this.dbPassword = argsDbPassword;
            }
        }

        public void Close()
        {
            if (this.IsConnect == true)
            {
                this.oleDbCommand.Dispose();
                this.oleDbConnection.Close();
                this.oleDbConnection.Dispose();
            }
            this.isConnect = false;
            this.isBeginTran = false;
        }
        #endregion
        #region Transaction

        /// <summary>
        /// Returns false and does nothing when there is no connection or a transaction is already
        /// pending, so transactions are never nested.
        /// </summary>
        public bool BeginTransaction()
        {
            bool retFlag = false;

            if (this.IsConnect == true && this.IsBeginTran == false)
            {
                // The command's connection is the same object Open assigned, so the transaction
                // belongs to this client's connection.
                this.oleDbCommand.Transaction = this.oleDbCommand.Connection.BeginTransaction();
                this.isBeginTran = true;
                retFlag = true;
            }

            return retFlag;
        }

        /// <summary>
        /// Returns false when nothing is pending. The flag is cleared only after Commit returns, so
        /// if Commit throws, IsBeginTran stays true.
        /// </summary>
        public bool Commit()
        {
            bool retFlag = false;

            if ((this.IsConnect == true && this.IsBeginTran == true))
            {
                this.oleDbCommand.Transaction.Commit();
                this.isBeginTran = false;
                retFlag = true;
            }
            
            return retFlag;
        }

        /// <summary>
        /// Follows the same rule as Commit: it returns false with no pending transaction and keeps
        /// the flag set if Rollback throws.
        /// </summary>
        public bool Rollback()
        {
            bool retFlag = false;

            if ((this.IsConnect == true && this.IsBeginTran == true))
            {
                this.oleDbCommand.Transaction.Rollback();
                this.isBeginTran = false;
                retFlag = true;
            }
            
            return retFlag;
        }
        #endregion
        #region ExecuteReaer

        /// <summary>
        /// Builds a separate command from the SQL on the current connection, so parameters added to
        /// the shared command are not applied. The caller owns the returned reader and must dispose
        /// it, as Sysdate does.
        /// </summary>
        public OleDbDataReader ExecuteReader(string sql)
        {
            using (OleDbCommand cmd = new OleDbCommand(sql, this.oleDbConnection))
            {
                if (this.IsConnect == true && this.IsBeginTran == true)
                {
                    cmd.Transaction = this.oleDbCommand.Transaction;
                }

                return cmd.ExecuteReader();
            }
        }

        /// <summary>
        /// Reuses only the shared command's text through the overload above, not its parameters.
        /// </summary>
        public OleDbDataReader ExecuteReader()
        {
            return this.ExecuteReader(this.Command.CommandText);
        }
        #endregion
        #region AddParameter

        /// <summary>
        /// The caller owns the returned adapter. Its select command joins the pending transaction
        /// under the same rule as ExecuteReader.
        /// </summary>
        public OleDbDataAdapter DataAdapter(string sql)
        {
            OleDbDataAdapter da = new OleDbDataAdapter();

            da.SelectCommand = new OleDbCommand(sql, this.oleDbConnection);

            if (this.IsConnect == true && this.IsBeginTran == true)
            {
                da.SelectCommand.Transaction = this.oleDbCommand.Transaction;
            }

            return da;
        }

        /// <summary>
        /// Parameters pile up on the shared command until removed or cleared. OLE DB binds them by
        /// position, so the order of calls must match the placeholders in the SQL.
        /// </summary>
        public OleDbParameter AddParameter(string parameterName, OleDbType type, int size, object obj, ParameterDirection direction, OleDbCollectionType oleDbCollectionType)
        {
            OleDbParameter param = new OleDbParameter(parameterName, type, size);

            param.Value = obj;
            param.Direction = direction;
            this.oleDbCommand.Parameters.Add(param);

            return param;
        }

        public OleDbParameter AddParameter(string parameterName, OleDbType type, int size, object obj, ParameterDirection direction)
        {
            return this.AddParameter(parameterName, type, size, obj, direction, OleDbCollectionType.None);
        }

        public OleDbParameter AddParameter(OleDbParameter args)
        {
            this.oleDbCommand.Parameters.Add(args);

            return args;
        }

        public void RemoveParameter(object obj)
        {
            this.oleDbCommand.Parameters.Remove(obj);
        }

        public void ParametersClear()
        {
            this.oleDbCommand.Parameters.Clear();
        }
        #endregion
        #region ExecuteNonQuery

        /// <summary>
        /// Sets the shared command's text and runs it with every added parameter. It runs inside
        /// any pending transaction because the transaction is attached to this command. Returns the
        /// affected-row count reported by the provider.
        /// </summary>
        public int ExecuteNonQuery(string sql, bool bindByName)
        {
            this.oleDbCommand.CommandText = sql;
            
            return this.oleDbCommand.ExecuteNonQuery();
        }

        public int ExecuteNonQuery(string sql)
        {
            return this.ExecuteNonQuery(sql, true);
        }
        #endregion
        #region Sysdate

        /// <summary>
        /// Asks the database for NOW(), turns the value into a string and parses it under the
        /// current culture. It returns DateTime.MinValue when no row comes back or parsing fails.
        /// </summary>
        public DateTime Sysdate()
        {
            DateTime tmpDateTime = DateTime.MinValue;

            using (OleDbDataReader dr = this.ExecuteReader("SELECT NOW() AS SYSDATE"))
            {
                if (dr.Read())
                {
                    DateTime.TryParse((dr["SYSDATE"] + ""), out tmpDateTime);
                }
            }
            
            return tmpDateTime;
        }
        #endregion
        #region ExecuteScalar

        /// <summary>
        /// Returns the first column of the first row, null when there are no rows, and DBNull for a
        /// database null.
        /// </summary>
        public object ExecuteScalar(string sql)
        {
            using (OleDbCommand cmd = new OleDbCommand(sql, this.oleDbConnection))
            {
                if (this.IsConnect == true && this.IsBeginTran == true)
                {
                    cmd.Transaction = this.oleDbCommand.Transaction;
                }

                return cmd.ExecuteScalar();
            }
        }
        #endregion
        #region ExecuteCount

        /// <summary>
        /// Loads every row into a DataSet table named List and returns the count, so the cost grows
        /// with the size of the result. For example, a query returning 3 rows loads all 3 and
        /// returns 3.
        /// </summary>
        public int ExecuteCount(string sql)
        {
            int rtn = 0;

            using(OleDbDataAdapter da = this.DataAdapter(sql))
            {
                using(DataSet ds = new DataSet())
                {
                    da.Fill(ds, "List");
                    rtn = ds.Tables[0].Rows.Count;
                }
            }

            return rtn;
        }
        #endregion
    }
}
