// Stand-in for System.Data.OleDb with the Microsoft Jet OLE DB provider (Windows-only): the
// command, its parameters and the data reader. The Jet SQL is turned into SQLite's by JetSql and
// run through Mono.Data.Sqlite; parameters bind by position, as OLE DB binds them.
using System.Collections;
using System.Collections.Generic;
using System.Data.Common;
using System.Globalization;
using System.Linq;
using Mono.Data.Sqlite;

namespace System.Data.OleDb
{
    public sealed class OleDbCommand : DbCommand, ICloneable
    {
        readonly OleDbParameterCollection parameters = new OleDbParameterCollection();
        string commandText = string.Empty;

        public OleDbCommand() { }
        public OleDbCommand(string cmdText) { CommandText = cmdText; }
        public OleDbCommand(string cmdText, OleDbConnection connection) { CommandText = cmdText; Connection = connection; }
        public OleDbCommand(string cmdText, OleDbConnection connection, OleDbTransaction transaction) : this(cmdText, connection) { Transaction = transaction; }

        public override string CommandText { get { return commandText; } set { commandText = value ?? string.Empty; } }
        public override int CommandTimeout { get; set; }
        public override CommandType CommandType { get; set; } = CommandType.Text;
        public override bool DesignTimeVisible { get; set; }
        public override UpdateRowSource UpdatedRowSource { get; set; }
        public new OleDbConnection Connection { get; set; }
        public new OleDbTransaction Transaction { get; set; }
        public new OleDbParameterCollection Parameters { get { return parameters; } }

        protected override DbConnection DbConnection { get { return Connection; } set { Connection = (OleDbConnection)value; } }
        protected override DbTransaction DbTransaction { get { return Transaction; } set { Transaction = (OleDbTransaction)value; } }
        protected override DbParameterCollection DbParameterCollection { get { return parameters; } }

        public override void Cancel() { }
        public override void Prepare() { }
        public new OleDbParameter CreateParameter() { return new OleDbParameter(); }
        protected override DbParameter CreateDbParameter() { return CreateParameter(); }
        object ICloneable.Clone()
        {
            var copy = new OleDbCommand(commandText, Connection, Transaction) { CommandType = CommandType };
            foreach (OleDbParameter p in parameters) copy.Parameters.Add(new OleDbParameter(p.ParameterName, p.OleDbType, p.Size) { Value = p.Value, Direction = p.Direction, IsNullable = p.IsNullable });
            return copy;
        }

        SqliteConnection Open()
        {
            if (Connection == null || Connection.Inner == null)
                throw new InvalidOperationException("ExecuteReader requires an open and available Connection. The connection's current state is closed.");
            return Connection.Inner;
        }

        // Runs every statement but the last, and hands back the last one ready to run.
        SqliteCommand Prepare(out List<SqliteCommand> done)
        {
            var conn = Open();
            string text = CommandType == CommandType.TableDirect ? "SELECT * FROM [" + commandText + "]" : commandText;
            var statements = JetSql.Translate(text);
            done = new List<SqliteCommand>();
            SqliteCommand last = null;
            try
            {
                foreach (var statement in statements)
                {
                    var sqls = statement.AlterTable == null ? new[] { statement.Sql } : JetSql.Rebuild(conn, statement.AlterTable, statement.AlterColumn, statement.Sql).ToArray();
                    foreach (var sql in sqls)
                    {
                        if (last != null) { last.ExecuteNonQuery(); done.Add(last); }
                        last = conn.CreateCommand();
                        last.CommandText = sql;
                        if (Connection.Transaction != null) last.Transaction = Connection.Transaction.Inner;
                        if (sql == statement.Sql) Bind(last, statement.Parameters);
                    }
                }
            }
            catch (SqliteException ex) { throw OleDbException.From(ex); }
            return last;
        }

        void Bind(SqliteCommand command, List<int> map)
        {
            if (map.Count > 0 && map.Max() >= parameters.Count)
                throw new OleDbException("No value given for one or more required parameters.", -2147217904);
            foreach (int index in map)
                command.Parameters.Add(new SqliteParameter { Value = parameters[index].SqliteValue() });
        }

        public override int ExecuteNonQuery()
        {
            List<SqliteCommand> done;
            using (var command = Prepare(out done))
            {
                try { return command.ExecuteNonQuery(); }
                catch (SqliteException ex) { throw OleDbException.From(ex); }
            }
        }

        public override object ExecuteScalar()
        {
            using (var reader = ExecuteReader())
                return reader.Read() ? reader.GetValue(0) : null;
        }

        public new OleDbDataReader ExecuteReader() { return ExecuteReader(CommandBehavior.Default); }
        public new OleDbDataReader ExecuteReader(CommandBehavior behavior) { return (OleDbDataReader)ExecuteDbDataReader(behavior); }

        protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior)
        {
            List<SqliteCommand> done;
            var command = Prepare(out done);
            try { return new OleDbDataReader(command, command.ExecuteReader(), (behavior & CommandBehavior.CloseConnection) != 0 ? Connection : null); }
            catch (SqliteException ex) { command.Dispose(); throw OleDbException.From(ex); }
        }
    }

    public sealed class OleDbParameter : DbParameter, ICloneable
    {
        OleDbType oleDbType = OleDbType.VarWChar;
        bool typeSet;
        string name = string.Empty;

        public OleDbParameter() { }
        public OleDbParameter(string name, object value) { ParameterName = name; Value = value; }
        public OleDbParameter(string name, OleDbType dataType) { ParameterName = name; OleDbType = dataType; }
        public OleDbParameter(string name, OleDbType dataType, int size) : this(name, dataType) { Size = size; }

        public OleDbType OleDbType
        {
            get { return typeSet ? oleDbType : Infer(Value); }
            set { oleDbType = value; typeSet = true; }
        }

        public override DbType DbType
        {
            get
            {
                switch (OleDbType)
                {
                    case OleDbType.Boolean: return DbType.Boolean;
                    case OleDbType.Integer: return DbType.Int32;
                    case OleDbType.SmallInt: return DbType.Int16;
                    case OleDbType.UnsignedTinyInt: return DbType.Byte;
                    case OleDbType.BigInt: return DbType.Int64;
                    case OleDbType.Double: return DbType.Double;
                    case OleDbType.Single: return DbType.Single;
                    case OleDbType.Currency: return DbType.Currency;
                    case OleDbType.Decimal: case OleDbType.Numeric: return DbType.Decimal;
                    case OleDbType.Date: case OleDbType.DBDate: case OleDbType.DBTimeStamp: return DbType.DateTime;
                    case OleDbType.Guid: return DbType.Guid;
                    case OleDbType.Binary: case OleDbType.VarBinary: case OleDbType.LongVarBinary: return DbType.Binary;
                    default: return DbType.String;
                }
            }
            set
            {
                switch (value)
                {
                    case DbType.Boolean: OleDbType = OleDbType.Boolean; break;
                    case DbType.Byte: OleDbType = OleDbType.UnsignedTinyInt; break;
                    case DbType.Int16: OleDbType = OleDbType.SmallInt; break;
                    case DbType.Int32: OleDbType = OleDbType.Integer; break;
                    case DbType.Int64: OleDbType = OleDbType.BigInt; break;
                    case DbType.Double: OleDbType = OleDbType.Double; break;
                    case DbType.Single: OleDbType = OleDbType.Single; break;
                    case DbType.Currency: OleDbType = OleDbType.Currency; break;
                    case DbType.Decimal: OleDbType = OleDbType.Decimal; break;
                    case DbType.Date: case DbType.DateTime: case DbType.DateTime2: OleDbType = OleDbType.Date; break;
                    case DbType.Guid: OleDbType = OleDbType.Guid; break;
                    case DbType.Binary: OleDbType = OleDbType.VarBinary; break;
                    default: OleDbType = OleDbType.VarWChar; break;
                }
            }
        }

        static OleDbType Infer(object value)
        {
            if (value is bool) return OleDbType.Boolean;
            if (value is int || value is Enum) return OleDbType.Integer;
            if (value is short) return OleDbType.SmallInt;
            if (value is byte) return OleDbType.UnsignedTinyInt;
            if (value is long) return OleDbType.BigInt;
            if (value is double) return OleDbType.Double;
            if (value is float) return OleDbType.Single;
            if (value is decimal) return OleDbType.Decimal;
            if (value is DateTime) return OleDbType.Date;
            if (value is Guid) return OleDbType.Guid;
            if (value is byte[]) return OleDbType.VarBinary;
            return OleDbType.VarWChar;
        }

        public override ParameterDirection Direction { get; set; } = ParameterDirection.Input;
        public override bool IsNullable { get; set; }
        public override string ParameterName { get { return name; } set { name = value ?? string.Empty; } }
        public override int Size { get; set; }
        public override string SourceColumn { get; set; } = string.Empty;
        public override bool SourceColumnNullMapping { get; set; }
        public override DataRowVersion SourceVersion { get; set; } = DataRowVersion.Current;
        public override object Value { get; set; }
        public override void ResetDbType() { typeSet = false; }
        object ICloneable.Clone() { return MemberwiseClone(); }

        // The value as stored here: dates to the second as text, True as 1, Guids as text.
        internal object SqliteValue()
        {
            object v = Value;
            if (v == null || v is DBNull) return DBNull.Value;
            switch (OleDbType)
            {
                case OleDbType.Date: case OleDbType.DBDate: case OleDbType.DBTimeStamp:
                    return JetSql.Format(Convert.ToDateTime(v, CultureInfo.CurrentCulture));
                case OleDbType.Boolean:
                    return Convert.ToBoolean(v) ? 1 : 0;
                case OleDbType.Guid:
                    return (v is Guid ? (Guid)v : new Guid(Convert.ToString(v))).ToString("D");
            }
            if (v is Enum) return Convert.ToInt64(v);
            if (v is DateTime) return JetSql.Format((DateTime)v);
            if (v is bool) return (bool)v ? 1 : 0;
            if (v is Guid) return ((Guid)v).ToString("D");
            if (v is decimal) return Convert.ToDouble(v);
            if (v is char) return v.ToString();
            return v;
        }
    }

    public sealed class OleDbParameterCollection : DbParameterCollection
    {
        readonly List<OleDbParameter> items = new List<OleDbParameter>();

        public OleDbParameter Add(OleDbParameter value) { items.Add(value); return value; }
        public OleDbParameter Add(string parameterName, OleDbType oleDbType) { return Add(new OleDbParameter(parameterName, oleDbType)); }
        public OleDbParameter Add(string parameterName, OleDbType oleDbType, int size) { return Add(new OleDbParameter(parameterName, oleDbType, size)); }
        public OleDbParameter AddWithValue(string parameterName, object value) { return Add(new OleDbParameter(parameterName, value)); }
        public override int Add(object value) { items.Add((OleDbParameter)value); return items.Count - 1; }
        public override void AddRange(Array values) { foreach (var v in values) Add(v); }

        public new OleDbParameter this[int index] { get { return items[index]; } set { items[index] = value; } }
        public new OleDbParameter this[string parameterName] { get { return items[IndexOfOrThrow(parameterName)]; } set { items[IndexOfOrThrow(parameterName)] = value; } }

        int IndexOfOrThrow(string parameterName)
        {
            int i = IndexOf(parameterName);
            if (i < 0) throw new IndexOutOfRangeException("An OleDbParameter with ParameterName '" + parameterName + "' is not contained by this OleDbParameterCollection.");
            return i;
        }

        public override int Count { get { return items.Count; } }
        public override object SyncRoot { get { return items; } }
        public override void Clear() { items.Clear(); }
        public override bool Contains(object value) { return items.Contains(value as OleDbParameter); }
        public override bool Contains(string value) { return IndexOf(value) >= 0; }
        public override void CopyTo(Array array, int index) { ((ICollection)items).CopyTo(array, index); }
        public override IEnumerator GetEnumerator() { return items.GetEnumerator(); }
        public override int IndexOf(object value) { return items.IndexOf(value as OleDbParameter); }
        public override int IndexOf(string parameterName) { return items.FindIndex(p => string.Equals(p.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase)); }
        public override void Insert(int index, object value) { items.Insert(index, (OleDbParameter)value); }
        public override void Remove(object value) { items.Remove(value as OleDbParameter); }
        public override void RemoveAt(int index) { items.RemoveAt(index); }
        public override void RemoveAt(string parameterName) { items.RemoveAt(IndexOfOrThrow(parameterName)); }
        protected override DbParameter GetParameter(int index) { return items[index]; }
        protected override DbParameter GetParameter(string parameterName) { return this[parameterName]; }
        protected override void SetParameter(int index, DbParameter value) { items[index] = (OleDbParameter)value; }
        protected override void SetParameter(string parameterName, DbParameter value) { this[parameterName] = (OleDbParameter)value; }
    }

    // Reads through Mono.Data.Sqlite, which types each column by its declared type; Jet has no
    // 64-bit integers, so whole numbers come back as Int32 where they fit.
    public sealed class OleDbDataReader : DbDataReader
    {
        readonly SqliteCommand command;
        readonly SqliteDataReader inner;
        readonly OleDbConnection closeWith;

        internal OleDbDataReader(SqliteCommand command, SqliteDataReader inner, OleDbConnection closeWith)
        {
            this.command = command; this.inner = inner; this.closeWith = closeWith;
        }

        public override object GetValue(int ordinal)
        {
            object v = inner.GetValue(ordinal);
            if (v is long && (long)v >= int.MinValue && (long)v <= int.MaxValue) return (int)(long)v;
            return v;
        }

        public override Type GetFieldType(int ordinal)
        {
            Type t = inner.GetFieldType(ordinal);
            return t == typeof(long) ? typeof(int) : t;
        }

        public override int FieldCount { get { return inner.FieldCount; } }
        public override bool HasRows { get { return inner.HasRows; } }
        public override bool IsClosed { get { return inner.IsClosed; } }
        public override int RecordsAffected { get { return inner.RecordsAffected; } }
        public override int Depth { get { return 0; } }
        public override object this[int ordinal] { get { return GetValue(ordinal); } }
        public override object this[string name] { get { return GetValue(GetOrdinal(name)); } }
        public override bool Read() { return inner.Read(); }
        public override bool NextResult() { return inner.NextResult(); }
        public override string GetName(int ordinal) { return inner.GetName(ordinal); }
        public override int GetOrdinal(string name) { return inner.GetOrdinal(name); }
        public override string GetDataTypeName(int ordinal) { return inner.GetDataTypeName(ordinal); }
        public override bool IsDBNull(int ordinal) { return inner.IsDBNull(ordinal); }
        public override bool GetBoolean(int ordinal) { return Convert.ToBoolean(GetValue(ordinal)); }
        public override byte GetByte(int ordinal) { return Convert.ToByte(GetValue(ordinal)); }
        public override char GetChar(int ordinal) { return Convert.ToChar(GetValue(ordinal)); }
        public override DateTime GetDateTime(int ordinal) { return Convert.ToDateTime(GetValue(ordinal)); }
        public override decimal GetDecimal(int ordinal) { return Convert.ToDecimal(GetValue(ordinal)); }
        public override double GetDouble(int ordinal) { return Convert.ToDouble(GetValue(ordinal)); }
        public override float GetFloat(int ordinal) { return Convert.ToSingle(GetValue(ordinal)); }
        public override Guid GetGuid(int ordinal) { object v = GetValue(ordinal); return v is Guid ? (Guid)v : new Guid(Convert.ToString(v)); }
        public override short GetInt16(int ordinal) { return Convert.ToInt16(GetValue(ordinal)); }
        public override int GetInt32(int ordinal) { return Convert.ToInt32(GetValue(ordinal)); }
        public override long GetInt64(int ordinal) { return Convert.ToInt64(GetValue(ordinal)); }
        public override string GetString(int ordinal) { return (string)GetValue(ordinal); }
        public override long GetBytes(int ordinal, long dataOffset, byte[] buffer, int bufferOffset, int length) { return inner.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length); }
        public override long GetChars(int ordinal, long dataOffset, char[] buffer, int bufferOffset, int length) { return inner.GetChars(ordinal, dataOffset, buffer, bufferOffset, length); }
        public override int GetValues(object[] values)
        {
            int n = Math.Min(values.Length, FieldCount);
            for (int i = 0; i < n; i++) values[i] = GetValue(i);
            return n;
        }
        public override IEnumerator GetEnumerator() { return new DbEnumerator(this); }
        // OLE DB names key columns only when asked for CommandBehavior.KeyInfo, and a column that an
        // outer join may leave empty is nullable; SQLite's schema takes both from the tables.
        public override DataTable GetSchemaTable()
        {
            DataTable schema = inner.GetSchemaTable();
            foreach (DataRow row in schema.Rows) { row["IsKey"] = false; row["IsUnique"] = false; row["AllowDBNull"] = true; }
            return schema;
        }

        public override void Close()
        {
            if (inner.IsClosed) return;
            inner.Close();
            command.Dispose();
            if (closeWith != null) closeWith.Close();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) Close();
            base.Dispose(disposing);
        }
    }
}
