// Stand-in for System.Data.OleDb with the Microsoft Jet OLE DB provider (Windows-only): the
// connection, transaction, connection string, error and schema types that the code calls. The
// database file named by Data Source is an SQLite file, opened through Mono.Data.Sqlite. A
// database password, as Jet keeps it, is the one row of the file's table MSysPassword.
using System.Collections.Generic;
using System.Data.Common;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

[assembly: System.Runtime.CompilerServices.InternalsVisibleTo("ADOX")]
[assembly: System.Runtime.CompilerServices.InternalsVisibleTo("JRO")]

namespace System.Data.OleDb
{
    public sealed class OleDbConnection : DbConnection, ICloneable
    {
        string connectionString = string.Empty;
        internal SqliteConnection Inner;
        internal OleDbTransaction Transaction;

        static OleDbConnection() { SqliteFunction.RegisterFunction(typeof(JetDateDiff)); }

        public OleDbConnection() { }
        public OleDbConnection(string connectionString) { ConnectionString = connectionString; }

        public override string ConnectionString
        {
            get { return connectionString; }
            set
            {
                if (State != ConnectionState.Closed) throw new InvalidOperationException("The connection is open.");
                connectionString = value ?? string.Empty;
            }
        }

        string Setting(string key)
        {
            var builder = new OleDbConnectionStringBuilder { ConnectionString = connectionString };
            object value;
            return builder.TryGetValue(key, out value) ? Convert.ToString(value) : string.Empty;
        }

        public string Provider { get { return Setting("Provider"); } }
        public override string DataSource { get { return Setting("Data Source"); } }
        public override string Database { get { return string.Empty; } }
        public override string ServerVersion { get { Open(true); return "04.00.0000"; } }
        public override ConnectionState State { get { return Inner == null ? ConnectionState.Closed : ConnectionState.Open; } }

        void Open(bool mustBeOpen) { if (mustBeOpen && Inner == null) throw new InvalidOperationException("The connection is closed."); }

        // A Data Source written with backslashes, as the code builds Windows paths, names a file here.
        internal static string FilePath(string dataSource)
        {
            return Path.DirectorySeparatorChar == '/' ? dataSource.Replace('\\', '/') : dataSource;
        }

        public override void Open()
        {
            if (Inner != null) throw new InvalidOperationException("The connection is already open.");
            // Open never reads Provider, so a connection string with any Provider, or none, opens
            // the file; System.Data.OleDb refuses a connection string that names no Provider.
            string path = FilePath(DataSource);
            if (path.Length == 0) throw new ArgumentException("The connection string has no Data Source.");
            if (!File.Exists(path)) throw new OleDbException("Could not find file '" + path + "'.", -2147467259);
            var inner = new SqliteConnection("Data Source=" + path + ";Version=3");
            string password;
            try
            {
                inner.Open();
                var rows = JetSchema.Query(inner, "SELECT name FROM sqlite_master WHERE name = 'MSysPassword'");
                password = rows.Count == 0 ? null : JetSchema.Query(inner, "SELECT Password FROM MSysPassword")[0][0];
            }
            catch (SqliteException ex)
            {
                inner.Dispose();
                throw new OleDbException("Unrecognized database format '" + path + "'. " + ex.Message, -2147467259);
            }
            if (password != null && password != Setting("Jet OLEDB:Database Password"))
            {
                inner.Dispose();
                throw new OleDbException("Not a valid password.", -2147217843);
            }
            Inner = inner;
            OnStateChange(new StateChangeEventArgs(ConnectionState.Closed, ConnectionState.Open));
        }

        public override void Close()
        {
            if (Inner == null) return;
            if (Transaction != null) Transaction.Rollback();
            Inner.Dispose();
            Inner = null;
            SqliteConnection.ClearAllPools();
            OnStateChange(new StateChangeEventArgs(ConnectionState.Open, ConnectionState.Closed));
        }

        public override void ChangeDatabase(string databaseName) { throw new NotSupportedException(); }

        public new OleDbTransaction BeginTransaction() { return BeginTransaction(IsolationLevel.ReadCommitted); }
        public new OleDbTransaction BeginTransaction(IsolationLevel isolationLevel) { return (OleDbTransaction)BeginDbTransaction(isolationLevel); }

        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel)
        {
            Open(true);
            if (Transaction != null) throw new InvalidOperationException("OleDbConnection does not support parallel transactions.");
            Transaction = new OleDbTransaction(this, isolationLevel);
            return Transaction;
        }

        public new OleDbCommand CreateCommand() { return new OleDbCommand(null, this); }
        protected override DbCommand CreateDbCommand() { return CreateCommand(); }

        protected override void Dispose(bool disposing)
        {
            if (disposing) Close();
            base.Dispose(disposing);
        }

        object ICloneable.Clone() { return new OleDbConnection(connectionString); }

        // ---- schema rowsets, as the OLE DB provider names their columns ----

        public DataTable GetOleDbSchemaTable(Guid schema, object[] restrictions)
        {
            Open(true);
            if (schema == OleDbSchemaGuid.Tables) return JetSchema.Tables(this, restrictions);
            if (schema == OleDbSchemaGuid.Columns) return JetSchema.Columns(this, restrictions);
            if (schema == OleDbSchemaGuid.Indexes) return JetSchema.Indexes(this, restrictions);
            if (schema == OleDbSchemaGuid.Table_Constraints) return JetSchema.TableConstraints(this, restrictions);
            // Only these four rowsets are served here; System.Data.OleDb hands any schema GUID to
            // the provider, which also serves others such as procedures, views and keys.
            throw new ArgumentException("Schema rowset not supported: " + schema);
        }

        /// <summary>
        /// This stub does not serve MetaDataCollections, so this overload ends in the
        /// ArgumentException below; System.Data.OleDb returns the table of collections.
        /// </summary>
        public override DataTable GetSchema() { return GetSchema("MetaDataCollections"); }
        public override DataTable GetSchema(string collectionName) { return GetSchema(collectionName, null); }

        public override DataTable GetSchema(string collectionName, string[] restrictionValues)
        {
            object[] restrictions = restrictionValues == null ? null : restrictionValues.Cast<object>().ToArray();
            switch ((collectionName ?? string.Empty).ToUpperInvariant())
            {
                case "TABLES": return GetOleDbSchemaTable(OleDbSchemaGuid.Tables, restrictions);
                case "COLUMNS": return GetOleDbSchemaTable(OleDbSchemaGuid.Columns, restrictions);
                case "INDEXES": return GetOleDbSchemaTable(OleDbSchemaGuid.Indexes, restrictions);
                default: throw new ArgumentException("The requested collection (" + collectionName + ") is not defined.");
            }
        }
    }

    public sealed class OleDbTransaction : DbTransaction
    {
        readonly OleDbConnection connection;
        readonly IsolationLevel isolationLevel;
        internal SqliteTransaction Inner;

        internal OleDbTransaction(OleDbConnection connection, IsolationLevel isolationLevel)
        {
            this.connection = connection;
            this.isolationLevel = isolationLevel;
            // The isolation level is only stored and reported back by IsolationLevel, and the
            // SQLite transaction is begun without it; System.Data.OleDb passes the level to the
            // provider.
            Inner = connection.Inner.BeginTransaction();
        }

        public new OleDbConnection Connection { get { return Inner == null ? null : connection; } }
        protected override DbConnection DbConnection { get { return Connection; } }
        public override IsolationLevel IsolationLevel { get { return isolationLevel; } }

        public override void Commit() { End(true); }
        public override void Rollback() { End(false); }

        void End(bool commit)
        {
            if (Inner == null) throw new InvalidOperationException("This OleDbTransaction has completed; it is no longer usable.");
            try
            {
                if (commit) Inner.Commit(); else Inner.Rollback();
            }
            catch (SqliteException ex) { throw new OleDbException(ex.Message, -2147467259); }
            finally
            {
                Inner.Dispose();
                Inner = null;
                connection.Transaction = null;
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && Inner != null) Rollback();
            base.Dispose(disposing);
        }
    }

    public sealed class OleDbConnectionStringBuilder : DbConnectionStringBuilder
    {
        public OleDbConnectionStringBuilder() { }
        public OleDbConnectionStringBuilder(string connectionString) { ConnectionString = connectionString; }

        public string DataSource
        {
            get { object v; return TryGetValue("Data Source", out v) ? Convert.ToString(v) : string.Empty; }
            set { this["Data Source"] = value; }
        }

        public string Provider
        {
            get { object v; return TryGetValue("Provider", out v) ? Convert.ToString(v) : string.Empty; }
            set { this["Provider"] = value; }
        }
    }

    public sealed class OleDbError
    {
        internal OleDbError(string message, int nativeError) { Message = message; NativeError = nativeError; }
        public string Message { get; private set; }
        public int NativeError { get; private set; }
        /// <summary>
        /// Source and SQLState are fixed here for every error; System.Data.OleDb takes both from
        /// the provider for each error.
        /// </summary>
        public string Source { get { return "Microsoft JET Database Engine"; } }
        public string SQLState { get { return "3000"; } }
        public override string ToString() { return Message; }
    }

    public sealed class OleDbErrorCollection : System.Collections.ICollection
    {
        readonly List<OleDbError> items = new List<OleDbError>();
        internal OleDbErrorCollection(OleDbError error) { items.Add(error); }
        public OleDbError this[int index] { get { return items[index]; } }
        public int Count { get { return items.Count; } }
        bool System.Collections.ICollection.IsSynchronized { get { return false; } }
        object System.Collections.ICollection.SyncRoot { get { return this; } }
        void System.Collections.ICollection.CopyTo(Array array, int index) { ((System.Collections.ICollection)items).CopyTo(array, index); }
        public System.Collections.IEnumerator GetEnumerator() { return items.GetEnumerator(); }
    }

    [Serializable]
    public sealed class OleDbException : DbException
    {
        readonly OleDbErrorCollection errors;

        internal OleDbException(string message, int errorCode) : base(message, errorCode)
        {
            errors = new OleDbErrorCollection(new OleDbError(message, errorCode));
        }

        internal static OleDbException From(SqliteException ex)
        {
            string message = ex.Message;
            if (message.IndexOf("UNIQUE constraint", StringComparison.OrdinalIgnoreCase) >= 0 ||
                message.IndexOf("not unique", StringComparison.OrdinalIgnoreCase) >= 0)
                message = "The changes you requested to the table were not successful because they would create duplicate values in the index, primary key, or relationship. (" + ex.Message + ")";
            return new OleDbException(message, -2147467259);
        }

        public OleDbErrorCollection Errors { get { return errors; } }
        public override string Source { get { return "Microsoft JET Database Engine"; } }
    }

    public sealed class OleDbSchemaGuid
    {
        OleDbSchemaGuid() { }
        public static readonly Guid Tables = new Guid("c8b52229-5cf3-11ce-ade5-00aa0044773d");
        public static readonly Guid Columns = new Guid("c8b52214-5cf3-11ce-ade5-00aa0044773d");
        public static readonly Guid Indexes = new Guid("c8b5221e-5cf3-11ce-ade5-00aa0044773d");
        public static readonly Guid Table_Constraints = new Guid("c8b52228-5cf3-11ce-ade5-00aa0044773d");
    }

    public enum OleDbType
    {
        Empty = 0, SmallInt = 2, Integer = 3, Single = 4, Double = 5, Currency = 6, Date = 7, BSTR = 8,
        Boolean = 11, Variant = 12, Decimal = 14, TinyInt = 16, UnsignedTinyInt = 17, UnsignedSmallInt = 18,
        UnsignedInt = 19, BigInt = 20, UnsignedBigInt = 21, Guid = 72, Binary = 128, Char = 129, WChar = 130,
        Numeric = 131, DBDate = 133, DBTime = 134, DBTimeStamp = 135, VarChar = 200, LongVarChar = 201,
        VarWChar = 202, LongVarWChar = 203, VarBinary = 204, LongVarBinary = 205
    }
}
