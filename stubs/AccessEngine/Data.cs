// Stands in for the Microsoft Access database engine (ACE OLE DB 12.0): ADO.NET classes doing the work on
// SQLite (Mono.Data.Sqlite). The System.Data.OleDb types compiled into each program (OleDb.cs / OleDb.vb)
// derive from these. The programs' Access SQL is rewritten to SQLite by Sql.Translate.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Globalization;
using Mono.Data.Sqlite;

namespace AccessEngine
{
    public class AccessConnection : DbConnection
    {
        string connectionString = "";
        internal SqliteConnection Inner;

        public AccessConnection() { }
        public AccessConnection(string connectionString) { this.connectionString = connectionString ?? ""; }

        public override string ConnectionString
        {
            get { return connectionString; }
            set
            {
                if (Inner != null) throw new InvalidOperationException("Not allowed to change the 'ConnectionString' property. The connection's current state is open.");
                connectionString = value ?? "";
            }
        }
        public override string Database { get { return ""; } }
        public override string DataSource { get { return AccessEngine.Database.DataSourceOf(connectionString); } }
        public override string ServerVersion { get { return "12.00.0000"; } }
        public override ConnectionState State { get { return Inner == null ? ConnectionState.Closed : ConnectionState.Open; } }
        public override void ChangeDatabase(string databaseName) { throw new NotSupportedException(); }

        public override void Open()
        {
            if (Inner != null) throw new InvalidOperationException("The connection was not closed. The connection's current state is open.");
            Inner = AccessEngine.Database.Open(DataSource);
        }

        public override void Close()
        {
            if (Inner == null) return;
            Inner.Dispose();
            Inner = null;
        }

        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel) { return new AccessTransaction(this); }
        protected override DbCommand CreateDbCommand() { return new AccessCommand { Connection = this }; }
        protected override void Dispose(bool disposing) { if (disposing) Close(); base.Dispose(disposing); }
    }

    public class AccessTransaction : DbTransaction
    {
        readonly AccessConnection connection;
        internal SqliteTransaction Inner;

        public AccessTransaction(AccessConnection connection)
        {
            if (connection.Inner == null) throw new InvalidOperationException("BeginTransaction requires an open and available Connection.");
            this.connection = connection;
            Inner = connection.Inner.BeginTransaction();
        }
        protected override DbConnection DbConnection { get { return connection; } }
        public override IsolationLevel IsolationLevel { get { return IsolationLevel.ReadCommitted; } }
        public override void Commit() { Inner.Commit(); }
        public override void Rollback() { Inner.Rollback(); }
    }

    public class AccessParameter : DbParameter
    {
        public AccessParameter() { }
        public AccessParameter(string name, object value) { ParameterName = name; Value = value; }

        public override DbType DbType { get; set; } = DbType.Object;
        public override ParameterDirection Direction { get; set; } = ParameterDirection.Input;
        public override bool IsNullable { get; set; }
        public override string ParameterName { get; set; } = "";
        public override int Size { get; set; }
        public override string SourceColumn { get; set; } = "";
        public override bool SourceColumnNullMapping { get; set; }
        public override DataRowVersion SourceVersion { get; set; } = DataRowVersion.Current;
        public override object Value { get; set; }
        public override void ResetDbType() { DbType = DbType.Object; }

        /// <summary>Sets DbType from an OleDbType name (Date, Boolean, Double...).</summary>
        protected void SetProviderType(string oleDbTypeName)
        {
            switch (oleDbTypeName)
            {
                case "Date": case "DBDate": case "DBTime": case "DBTimeStamp": case "Filetime": DbType = DbType.DateTime; break;
                case "Boolean": DbType = DbType.Boolean; break;
                case "Double": case "Single": DbType = DbType.Double; break;
                case "Currency": case "Decimal": case "Numeric": case "VarNumeric": DbType = DbType.Decimal; break;
                case "SmallInt": case "Integer": case "TinyInt": case "UnsignedTinyInt": case "UnsignedSmallInt": DbType = DbType.Int32; break;
                case "BigInt": case "UnsignedInt": case "UnsignedBigInt": DbType = DbType.Int64; break;
                case "Binary": case "VarBinary": case "LongVarBinary": DbType = DbType.Binary; break;
                case "Guid": DbType = DbType.Guid; break;
                default: DbType = DbType.String; break;
            }
        }
    }

    public class AccessParameterCollection : DbParameterCollection
    {
        readonly List<DbParameter> items = new List<DbParameter>();

        public override int Count { get { return items.Count; } }
        public override object SyncRoot { get { return items; } }
        public override bool IsFixedSize { get { return false; } }
        public override bool IsReadOnly { get { return false; } }
        public override bool IsSynchronized { get { return false; } }
        public override int Add(object value) { items.Add((DbParameter)value); return items.Count - 1; }
        public override void AddRange(Array values) { foreach (var v in values) Add(v); }
        public override void Clear() { items.Clear(); }
        public override bool Contains(object value) { return items.Contains((DbParameter)value); }
        public override bool Contains(string value) { return IndexOf(value) >= 0; }
        public override void CopyTo(Array array, int index) { ((ICollection)items).CopyTo(array, index); }
        public override IEnumerator GetEnumerator() { return items.GetEnumerator(); }
        protected override DbParameter GetParameter(int index) { return items[index]; }
        protected override DbParameter GetParameter(string parameterName) { return items[IndexOf(parameterName)]; }
        public override int IndexOf(object value) { return items.IndexOf((DbParameter)value); }
        public override int IndexOf(string parameterName)
        {
            return items.FindIndex(p => string.Equals(p.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase));
        }
        public override void Insert(int index, object value) { items.Insert(index, (DbParameter)value); }
        public override void Remove(object value) { items.Remove((DbParameter)value); }
        public override void RemoveAt(int index) { items.RemoveAt(index); }
        public override void RemoveAt(string parameterName) { items.RemoveAt(IndexOf(parameterName)); }
        protected override void SetParameter(int index, DbParameter value) { items[index] = value; }
        protected override void SetParameter(string parameterName, DbParameter value) { items[IndexOf(parameterName)] = value; }
    }

    public class AccessCommand : DbCommand
    {
        readonly AccessParameterCollection parameters;
        AccessConnection connection;
        AccessTransaction transaction;

        public AccessCommand() : this(new AccessParameterCollection()) { }
        protected AccessCommand(AccessParameterCollection parameters) { this.parameters = parameters; }

        public override string CommandText { get; set; } = "";
        public override int CommandTimeout { get; set; } = 30;
        public override CommandType CommandType { get; set; } = CommandType.Text;
        public override bool DesignTimeVisible { get; set; }
        public override UpdateRowSource UpdatedRowSource { get; set; }
        protected override DbConnection DbConnection { get { return connection; } set { connection = (AccessConnection)value; } }
        protected override DbParameterCollection DbParameterCollection { get { return parameters; } }
        protected override DbTransaction DbTransaction { get { return transaction; } set { transaction = (AccessTransaction)value; } }
        public override void Cancel() { }
        public override void Prepare() { }
        protected override DbParameter CreateDbParameter() { return new AccessParameter(); }

        /// <summary>The reader type handed back by ExecuteReader (OleDbDataReader in the programs).</summary>
        protected virtual AccessDataReader NewReader() { return new AccessDataReader(); }

        public override int ExecuteNonQuery()
        {
            using (var cmd = Build()) return cmd.ExecuteNonQuery();
        }

        public override object ExecuteScalar()
        {
            using (var reader = ExecuteDbDataReader(CommandBehavior.Default))
                return reader.Read() && reader.FieldCount > 0 ? reader.GetValue(0) : null;
        }

        protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior)
        {
            var cmd = Build();
            var reader = NewReader();
            reader.Init(cmd.ExecuteReader(behavior & ~CommandBehavior.CloseConnection), cmd,
                (behavior & CommandBehavior.CloseConnection) != 0 ? connection : null);
            return reader;
        }

        SqliteCommand Build()
        {
            if (connection == null || connection.Inner == null)
                throw new InvalidOperationException("ExecuteReader requires an open and available Connection. The connection's current state is closed.");
            int placeholders;
            var cmd = new SqliteCommand(Sql.Translate(CommandText, out placeholders), connection.Inner);
            if (transaction != null) cmd.Transaction = transaction.Inner;
            if (placeholders > parameters.Count)
                throw new InvalidOperationException("No value given for one or more required parameters.");
            for (int i = 0; i < placeholders; i++)
            {
                var p = (DbParameter)parameters[i];
                cmd.Parameters.Add(new SqliteParameter("@p" + i, Sql.ToStored(p.Value, p.DbType)));
            }
            return cmd;
        }
    }

    public class AccessDataReader : DbDataReader
    {
        DbDataReader inner;
        IDisposable command;
        AccessConnection closeWith;

        internal void Init(DbDataReader inner, IDisposable command, AccessConnection closeWith)
        {
            this.inner = inner; this.command = command; this.closeWith = closeWith;
        }

        public override int Depth { get { return inner.Depth; } }
        public override int FieldCount { get { return inner.FieldCount; } }
        public override bool HasRows { get { return inner.HasRows; } }
        public override bool IsClosed { get { return inner.IsClosed; } }
        public override int RecordsAffected { get { return inner.RecordsAffected; } }
        public override object this[int ordinal] { get { return GetValue(ordinal); } }
        public override object this[string name] { get { return GetValue(GetOrdinal(name)); } }

        public override void Close()
        {
            if (inner.IsClosed) return;
            inner.Close();
            command.Dispose();
            if (closeWith != null) closeWith.Close();
        }

        public override string GetName(int ordinal) { return inner.GetName(ordinal); }
        public override int GetOrdinal(string name) { return inner.GetOrdinal(name); }
        public override string GetDataTypeName(int ordinal) { return inner.GetDataTypeName(ordinal); }
        public override DataTable GetSchemaTable() { return inner.GetSchemaTable(); }
        public override bool NextResult() { return inner.NextResult(); }
        public override bool Read() { return inner.Read(); }
        public override IEnumerator GetEnumerator() { return new DbEnumerator(this); }

        public override Type GetFieldType(int ordinal)
        {
            var t = inner.GetFieldType(ordinal);
            if (t == typeof(long) && !IsBig(ordinal)) return typeof(int);
            if (t == typeof(string) && IsDateColumn(ordinal)) return typeof(DateTime);
            return t;
        }

        bool IsBig(int ordinal) { return (inner.GetDataTypeName(ordinal) ?? "").ToUpperInvariant().Contains("BIGINT"); }

        bool IsDateColumn(int ordinal)
        {
            var declared = (inner.GetDataTypeName(ordinal) ?? "").ToUpperInvariant();
            return declared.Contains("DATE") || declared.Contains("TIME");
        }

        /// <summary>Values as Access hands them back: Long as Int32, stored date text as DateTime, Yes/No as Boolean.</summary>
        public override object GetValue(int ordinal)
        {
            object v;
            try { v = inner.GetValue(ordinal); }
            catch (FormatException) { return DBNull.Value; }   // text in a DATETIME column that is no date (e.g. '')
            if (v is long && !IsBig(ordinal))
            {
                long l = (long)v;
                if (l >= int.MinValue && l <= int.MaxValue) return (int)l;
            }
            var s = v as string;
            if (s != null)
            {
                DateTime d;
                if (Sql.TryParseStored(s, out d)) return d;
            }
            return v;
        }

        public override int GetValues(object[] values)
        {
            int n = Math.Min(values.Length, FieldCount);
            for (int i = 0; i < n; i++) values[i] = GetValue(i);
            return n;
        }

        public override bool IsDBNull(int ordinal) { return GetValue(ordinal) is DBNull; }
        public override bool GetBoolean(int ordinal) { return Convert.ToBoolean(Value(ordinal)); }
        public override byte GetByte(int ordinal) { return Convert.ToByte(Value(ordinal)); }
        public override char GetChar(int ordinal) { return Convert.ToChar(Value(ordinal)); }
        public override DateTime GetDateTime(int ordinal) { return Convert.ToDateTime(Value(ordinal), CultureInfo.CurrentCulture); }
        public override decimal GetDecimal(int ordinal) { return Convert.ToDecimal(Value(ordinal)); }
        public override double GetDouble(int ordinal) { return Convert.ToDouble(Value(ordinal)); }
        public override float GetFloat(int ordinal) { return Convert.ToSingle(Value(ordinal)); }
        public override Guid GetGuid(int ordinal) { var v = Value(ordinal); return v is Guid ? (Guid)v : new Guid(v.ToString()); }
        public override short GetInt16(int ordinal) { return Convert.ToInt16(Value(ordinal)); }
        public override int GetInt32(int ordinal) { return Convert.ToInt32(Value(ordinal)); }
        public override long GetInt64(int ordinal) { return Convert.ToInt64(Value(ordinal)); }
        public override string GetString(int ordinal) { return Convert.ToString(Value(ordinal), CultureInfo.CurrentCulture); }
        public override long GetBytes(int ordinal, long dataOffset, byte[] buffer, int bufferOffset, int length)
        {
            return inner.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length);
        }
        public override long GetChars(int ordinal, long dataOffset, char[] buffer, int bufferOffset, int length)
        {
            return inner.GetChars(ordinal, dataOffset, buffer, bufferOffset, length);
        }

        object Value(int ordinal)
        {
            var v = GetValue(ordinal);
            if (v is DBNull) throw new InvalidCastException("Specified cast is not valid (the value is Null).");
            return v;
        }

        protected override void Dispose(bool disposing) { if (disposing) Close(); base.Dispose(disposing); }
    }

    public class AccessDataAdapter : DbDataAdapter
    {
        public AccessDataAdapter() { }
    }
}
