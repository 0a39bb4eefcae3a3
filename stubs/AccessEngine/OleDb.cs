// Stands in for System.Data.OleDb (Microsoft Access through ACE OLE DB), which Mono does not implement.
// Compiled into each C# program that uses OleDb (it hides System.Data's own types, warning CS0436);
// the work is done by the AccessEngine library (stubs/AccessEngine) on SQLite.
using System.Data;
using System.Data.Common;
using AccessEngine;

namespace System.Data.OleDb
{
    public enum OleDbType
    {
        Empty = 0, SmallInt = 2, Integer = 3, Single = 4, Double = 5, Currency = 6, Date = 7, BSTR = 8, IDispatch = 9,
        Error = 10, Boolean = 11, Variant = 12, IUnknown = 13, Decimal = 14, TinyInt = 16, UnsignedTinyInt = 17,
        UnsignedSmallInt = 18, UnsignedInt = 19, BigInt = 20, UnsignedBigInt = 21, Filetime = 64, Guid = 72,
        Binary = 128, Char = 129, WChar = 130, Numeric = 131, DBDate = 133, DBTime = 134, DBTimeStamp = 135,
        PropVariant = 138, VarNumeric = 139, VarChar = 200, LongVarChar = 201, VarWChar = 202, LongVarWChar = 203,
        VarBinary = 204, LongVarBinary = 205
    }

    public class OleDbConnection : AccessConnection
    {
        public OleDbConnection() { }
        public OleDbConnection(string connectionString) : base(connectionString) { }
        public new OleDbCommand CreateCommand() { return new OleDbCommand { Connection = this }; }
        public new OleDbTransaction BeginTransaction() { return new OleDbTransaction(this); }
        public new OleDbTransaction BeginTransaction(IsolationLevel isolationLevel) { return new OleDbTransaction(this); }
        protected override DbCommand CreateDbCommand() { return CreateCommand(); }
        protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel) { return new OleDbTransaction(this); }
    }

    public class OleDbTransaction : AccessTransaction
    {
        internal OleDbTransaction(OleDbConnection connection) : base(connection) { }
        public new OleDbConnection Connection { get { return (OleDbConnection)base.Connection; } }
    }

    public class OleDbCommand : AccessCommand
    {
        public OleDbCommand() : base(new OleDbParameterCollection()) { }
        public OleDbCommand(string cmdText) : this() { CommandText = cmdText; }
        public OleDbCommand(string cmdText, OleDbConnection connection) : this(cmdText) { Connection = connection; }
        public OleDbCommand(string cmdText, OleDbConnection connection, OleDbTransaction transaction) : this(cmdText, connection) { Transaction = transaction; }

        public new OleDbConnection Connection { get { return (OleDbConnection)base.Connection; } set { base.Connection = value; } }
        public new OleDbTransaction Transaction { get { return (OleDbTransaction)base.Transaction; } set { base.Transaction = value; } }
        public new OleDbParameterCollection Parameters { get { return (OleDbParameterCollection)base.Parameters; } }
        public new OleDbDataReader ExecuteReader() { return (OleDbDataReader)base.ExecuteReader(); }
        public new OleDbDataReader ExecuteReader(CommandBehavior behavior) { return (OleDbDataReader)base.ExecuteReader(behavior); }
        protected override AccessDataReader NewReader() { return new OleDbDataReader(); }
    }

    public class OleDbDataReader : AccessDataReader
    {
        internal OleDbDataReader() { }
    }

    public class OleDbParameter : AccessParameter
    {
        OleDbType oleDbType = OleDbType.VarWChar;
        public OleDbParameter() { }
        public OleDbParameter(string name, object value) : base(name, value) { }
        public OleDbParameter(string name, OleDbType dataType) { ParameterName = name; OleDbType = dataType; }
        public OleDbParameter(string name, OleDbType dataType, int size) : this(name, dataType) { Size = size; }
        public OleDbType OleDbType { get { return oleDbType; } set { oleDbType = value; SetProviderType(value.ToString()); } }
    }

    public class OleDbParameterCollection : AccessParameterCollection
    {
        public new OleDbParameter this[int index] { get { return (OleDbParameter)base[index]; } set { base[index] = value; } }
        public new OleDbParameter this[string name] { get { return (OleDbParameter)base[name]; } set { base[name] = value; } }
        public OleDbParameter Add(OleDbParameter value) { base.Add(value); return value; }
        public OleDbParameter Add(string name, OleDbType dataType) { return Add(new OleDbParameter(name, dataType)); }
        public OleDbParameter Add(string name, OleDbType dataType, int size) { return Add(new OleDbParameter(name, dataType, size)); }
        public OleDbParameter AddWithValue(string name, object value) { return Add(new OleDbParameter(name, value)); }
    }

    public class OleDbDataAdapter : AccessDataAdapter
    {
        public OleDbDataAdapter() { }
        public OleDbDataAdapter(OleDbCommand selectCommand) { SelectCommand = selectCommand; }
        public OleDbDataAdapter(string selectCommandText, OleDbConnection selectConnection) { SelectCommand = new OleDbCommand(selectCommandText, selectConnection); }
        public OleDbDataAdapter(string selectCommandText, string selectConnectionString) : this(selectCommandText, new OleDbConnection(selectConnectionString)) { }
        public new OleDbCommand SelectCommand { get { return (OleDbCommand)base.SelectCommand; } set { base.SelectCommand = value; } }
    }
}
