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
            var reader = NewReader();
            using (var cmd = Build())
            using (var inner = cmd.ExecuteReader(behavior & ~CommandBehavior.CloseConnection))
                reader.Load(inner, (behavior & CommandBehavior.CloseConnection) != 0 ? connection : null);
            return reader;
        }

        SqliteCommand Build()
        {
            if (connection == null || connection.Inner == null)
                throw new InvalidOperationException("ExecuteReader requires an open and available Connection. The connection's current state is closed.");
            if (string.IsNullOrWhiteSpace(CommandText))
                throw new InvalidOperationException("Command text was not set for the command object.");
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

    /// <summary>
    /// Reads all its rows at ExecuteReader and releases the SQLite statement at once, so that (as in Access) another
    /// connection may write to the table while the program still walks the reader.
    /// </summary>
    public class AccessDataReader : DbDataReader
    {
        class ResultSet
        {
            public string[] Names, TypeNames;
            public Type[] Types;
            public readonly List<object[]> Rows = new List<object[]>();
        }

        readonly List<ResultSet> sets = new List<ResultSet>();
        int set, row = -1, recordsAffected;
        bool closed;
        AccessConnection closeWith;

        internal void Load(DbDataReader inner, AccessConnection closeWith)
        {
            this.closeWith = closeWith;
            do
            {
                int n = inner.FieldCount;
                var rs = new ResultSet { Names = new string[n], TypeNames = new string[n], Types = new Type[n] };
                for (int i = 0; i < n; i++)
                {
                    rs.Names[i] = inner.GetName(i);
                    rs.TypeNames[i] = inner.GetDataTypeName(i);
                    rs.Types[i] = FieldType(inner, i);
                }
                if (n > 0)
                    while (inner.Read())
                    {
                        var values = new object[n];
                        for (int i = 0; i < n; i++) values[i] = Stored(inner, i);
                        rs.Rows.Add(values);
                    }
                sets.Add(rs);
            } while (inner.NextResult());
            recordsAffected = inner.RecordsAffected;
        }

        ResultSet Current { get { return sets[set]; } }

        public override int Depth { get { return 0; } }
        public override int FieldCount { get { return Current.Names.Length; } }
        public override bool HasRows { get { return Current.Rows.Count > 0; } }
        public override bool IsClosed { get { return closed; } }
        public override int RecordsAffected { get { return recordsAffected; } }
        public override object this[int ordinal] { get { return GetValue(ordinal); } }
        public override object this[string name] { get { return GetValue(GetOrdinal(name)); } }

        public override void Close()
        {
            if (closed) return;
            closed = true;
            if (closeWith != null) closeWith.Close();
        }

        public override string GetName(int ordinal) { return Current.Names[ordinal]; }
        public override string GetDataTypeName(int ordinal) { return Current.TypeNames[ordinal]; }
        public override Type GetFieldType(int ordinal) { return Current.Types[ordinal]; }
        public override IEnumerator GetEnumerator() { return new DbEnumerator(this); }

        /// <summary>As Mono.Data.Sqlite: case-insensitive, first match, -1 when there is none.</summary>
        public override int GetOrdinal(string name)
        {
            var names = Current.Names;
            for (int i = 0; i < names.Length; i++)
                if (string.Compare(name, names[i], true, CultureInfo.InvariantCulture) == 0) return i;
            return -1;
        }

        public override DataTable GetSchemaTable()
        {
            var t = new DataTable("SchemaTable");
            t.Columns.Add("ColumnName", typeof(string));
            t.Columns.Add("ColumnOrdinal", typeof(int));
            t.Columns.Add("DataType", typeof(Type));
            t.Columns.Add("DataTypeName", typeof(string));
            t.Columns.Add("AllowDBNull", typeof(bool));
            for (int i = 0; i < FieldCount; i++) t.Rows.Add(GetName(i), i, GetFieldType(i), GetDataTypeName(i), true);
            return t;
        }

        public override bool NextResult()
        {
            if (closed || set + 1 >= sets.Count) return false;
            set++;
            row = -1;
            return true;
        }

        public override bool Read()
        {
            if (closed) throw new InvalidOperationException("Invalid attempt to call Read when reader is closed.");
            if (row < Current.Rows.Count) row++;
            return row < Current.Rows.Count;
        }

        static Type FieldType(DbDataReader inner, int ordinal)
        {
            var t = inner.GetFieldType(ordinal);
            if (t == typeof(long) && !IsBig(inner, ordinal)) return typeof(int);
            if (t == typeof(string) && IsDateColumn(inner, ordinal)) return typeof(DateTime);
            return t;
        }

        static bool IsBig(DbDataReader inner, int ordinal) { return (inner.GetDataTypeName(ordinal) ?? "").ToUpperInvariant().Contains("BIGINT"); }

        static bool IsDateColumn(DbDataReader inner, int ordinal)
        {
            var declared = (inner.GetDataTypeName(ordinal) ?? "").ToUpperInvariant();
            return declared.Contains("DATE") || declared.Contains("TIME");
        }

        /// <summary>Values as Access hands them back: Long as Int32, stored date text as DateTime, Yes/No as Boolean.</summary>
        static object Stored(DbDataReader inner, int ordinal)
        {
            object v;
            try { v = inner.GetValue(ordinal); }
            catch (FormatException) { return DBNull.Value; }   // text in a DATETIME column that is no date (e.g. '')
            if (v is long && !IsBig(inner, ordinal))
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

        public override object GetValue(int ordinal)
        {
            if (closed) throw new InvalidOperationException("Invalid attempt to read when reader is closed.");
            if (row < 0 || row >= Current.Rows.Count) throw new InvalidOperationException("No data exists for the row/column.");
            return Current.Rows[row][ordinal];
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
            var v = Value(ordinal);
            var bytes = v as byte[] ?? System.Text.Encoding.UTF8.GetBytes(Convert.ToString(v, CultureInfo.InvariantCulture));
            return Copy(bytes, dataOffset, buffer, bufferOffset, length);
        }
        public override long GetChars(int ordinal, long dataOffset, char[] buffer, int bufferOffset, int length)
        {
            return Copy(Convert.ToString(Value(ordinal), CultureInfo.CurrentCulture).ToCharArray(), dataOffset, buffer, bufferOffset, length);
        }

        static long Copy<T>(T[] source, long offset, T[] buffer, int bufferOffset, int length)
        {
            if (buffer == null) return source.Length;
            int n = (int)Math.Max(0, Math.Min(length, source.Length - offset));
            Array.Copy(source, offset, buffer, bufferOffset, n);
            return n;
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
