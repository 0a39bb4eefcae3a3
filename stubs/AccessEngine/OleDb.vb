' Stands in for System.Data.OleDb (Microsoft Access through ACE OLE DB), which Mono does not implement.
' Compiled into each Visual Basic program that uses OleDb (it takes the place of System.Data's own types);
' the work is done by the AccessEngine library (stubs/AccessEngine) on SQLite.
Imports System.Data
Imports System.Data.Common
Imports AccessEngine

Namespace Global.System.Data.OleDb

    Public Enum OleDbType
        Empty = 0 : SmallInt = 2 : [Integer] = 3 : [Single] = 4 : [Double] = 5 : Currency = 6 : [Date] = 7 : BSTR = 8
        IDispatch = 9 : [Error] = 10 : [Boolean] = 11 : [Variant] = 12 : IUnknown = 13 : [Decimal] = 14 : TinyInt = 16
        UnsignedTinyInt = 17 : UnsignedSmallInt = 18 : UnsignedInt = 19 : BigInt = 20 : UnsignedBigInt = 21
        Filetime = 64 : Guid = 72 : Binary = 128 : [Char] = 129 : WChar = 130 : Numeric = 131 : DBDate = 133
        DBTime = 134 : DBTimeStamp = 135 : PropVariant = 138 : VarNumeric = 139 : VarChar = 200 : LongVarChar = 201
        VarWChar = 202 : LongVarWChar = 203 : VarBinary = 204 : LongVarBinary = 205
    End Enum

    Public Class OleDbConnection
        Inherits AccessConnection
        Public Sub New()
        End Sub
        Public Sub New(connectionString As String)
            MyBase.New(connectionString)
        End Sub
        Public Shadows Function CreateCommand() As OleDbCommand
            Return New OleDbCommand With {.Connection = Me}
        End Function
        Public Shadows Function BeginTransaction() As OleDbTransaction
            Return New OleDbTransaction(Me)
        End Function
        Public Shadows Function BeginTransaction(isolationLevel As IsolationLevel) As OleDbTransaction
            Return New OleDbTransaction(Me)
        End Function
        Protected Overrides Function CreateDbCommand() As DbCommand
            Return CreateCommand()
        End Function
        Protected Overrides Function BeginDbTransaction(isolationLevel As IsolationLevel) As DbTransaction
            Return New OleDbTransaction(Me)
        End Function
    End Class

    Public Class OleDbTransaction
        Inherits AccessTransaction
        Friend Sub New(connection As OleDbConnection)
            MyBase.New(connection)
        End Sub
        Public Shadows ReadOnly Property Connection As OleDbConnection
            Get
                Return CType(MyBase.Connection, OleDbConnection)
            End Get
        End Property
    End Class

    Public Class OleDbCommand
        Inherits AccessCommand
        Public Sub New()
            MyBase.New(New OleDbParameterCollection())
        End Sub
        Public Sub New(cmdText As String)
            Me.New()
            CommandText = cmdText
        End Sub
        Public Sub New(cmdText As String, connection As OleDbConnection)
            Me.New(cmdText)
            Me.Connection = connection
        End Sub
        Public Sub New(cmdText As String, connection As OleDbConnection, transaction As OleDbTransaction)
            Me.New(cmdText, connection)
            Me.Transaction = transaction
        End Sub
        Public Shadows Property Connection As OleDbConnection
            Get
                Return CType(MyBase.Connection, OleDbConnection)
            End Get
            Set(value As OleDbConnection)
                MyBase.Connection = value
            End Set
        End Property
        Public Shadows Property Transaction As OleDbTransaction
            Get
                Return CType(MyBase.Transaction, OleDbTransaction)
            End Get
            Set(value As OleDbTransaction)
                MyBase.Transaction = value
            End Set
        End Property
        Public Shadows ReadOnly Property Parameters As OleDbParameterCollection
            Get
                Return CType(MyBase.Parameters, OleDbParameterCollection)
            End Get
        End Property
        Public Shadows Function ExecuteReader() As OleDbDataReader
            Return CType(MyBase.ExecuteReader(), OleDbDataReader)
        End Function
        Public Shadows Function ExecuteReader(behavior As CommandBehavior) As OleDbDataReader
            Return CType(MyBase.ExecuteReader(behavior), OleDbDataReader)
        End Function
        Protected Overrides Function NewReader() As AccessDataReader
            Return New OleDbDataReader()
        End Function
    End Class

    Public Class OleDbDataReader
        Inherits AccessDataReader
        Friend Sub New()
        End Sub
    End Class

    Public Class OleDbParameter
        Inherits AccessParameter
        Private _oleDbType As OleDbType = OleDbType.VarWChar
        Public Sub New()
        End Sub
        Public Sub New(name As String, value As Object)
            MyBase.New(name, value)
        End Sub
        Public Sub New(name As String, dataType As OleDbType)
            ParameterName = name
            OleDbType = dataType
        End Sub
        Public Sub New(name As String, dataType As OleDbType, size As Integer)
            Me.New(name, dataType)
            Me.Size = size
        End Sub
        Public Property OleDbType As OleDbType
            Get
                Return _oleDbType
            End Get
            Set(value As OleDbType)
                _oleDbType = value
                SetProviderType(value.ToString())
            End Set
        End Property
    End Class

    Public Class OleDbParameterCollection
        Inherits AccessParameterCollection
        Default Public Shadows Property Item(index As Integer) As OleDbParameter
            Get
                Return CType(MyBase.Item(index), OleDbParameter)
            End Get
            Set(value As OleDbParameter)
                MyBase.Item(index) = value
            End Set
        End Property
        Default Public Shadows Property Item(name As String) As OleDbParameter
            Get
                Return CType(MyBase.Item(name), OleDbParameter)
            End Get
            Set(value As OleDbParameter)
                MyBase.Item(name) = value
            End Set
        End Property
        Public Shadows Function Add(value As OleDbParameter) As OleDbParameter
            MyBase.Add(value)
            Return value
        End Function
        Public Shadows Function Add(name As String, dataType As OleDbType) As OleDbParameter
            Return Add(New OleDbParameter(name, dataType))
        End Function
        Public Shadows Function Add(name As String, dataType As OleDbType, size As Integer) As OleDbParameter
            Return Add(New OleDbParameter(name, dataType, size))
        End Function
        Public Function AddWithValue(name As String, value As Object) As OleDbParameter
            Return Add(New OleDbParameter(name, value))
        End Function
    End Class

    Public Class OleDbDataAdapter
        Inherits AccessDataAdapter
        Public Sub New()
        End Sub
        Public Sub New(selectCommand As OleDbCommand)
            Me.SelectCommand = selectCommand
        End Sub
        Public Sub New(selectCommandText As String, selectConnection As OleDbConnection)
            Me.SelectCommand = New OleDbCommand(selectCommandText, selectConnection)
        End Sub
        Public Sub New(selectCommandText As String, selectConnectionString As String)
            Me.New(selectCommandText, New OleDbConnection(selectConnectionString))
        End Sub
        Public Shadows Property SelectCommand As OleDbCommand
            Get
                Return CType(MyBase.SelectCommand, OleDbCommand)
            End Get
            Set(value As OleDbCommand)
                MyBase.SelectCommand = value
            End Set
        End Property
    End Class

End Namespace
