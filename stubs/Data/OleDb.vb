' Stand-in for System.Data.OleDb with the Jet/ACE provider (Mono's OleDb classes throw
' NotImplementedException). Linked as source into each part so these types take the place of the
' framework's; they are thin classes over the Jet engine of stubs/Data (JetStandIn.Jet*, SQLite).
Namespace Global.System.Data.OleDb

    Public Enum OleDbType
        Empty = 0 : SmallInt = 2 : [Integer] = 3 : [Single] = 4 : [Double] = 5 : Currency = 6 : [Date] = 7
        BSTR = 8 : [Boolean] = 11 : [Variant] = 12 : [Decimal] = 14 : TinyInt = 16 : BigInt = 20 : Guid = 72
        Binary = 128 : [Char] = 129 : WChar = 130 : Numeric = 131 : DBDate = 133 : DBTime = 134 : DBTimeStamp = 135
        VarChar = 200 : LongVarChar = 201 : VarWChar = 202 : LongVarWChar = 203 : VarBinary = 204 : LongVarBinary = 205
    End Enum

    Public Class OleDbConnection
        Inherits JetStandIn.JetConnection
        Public Sub New()
        End Sub
        Public Sub New(connectionString As String)
            MyBase.New(connectionString)
        End Sub
        Public Shadows Function BeginTransaction() As OleDbTransaction
            Return CType(MyBase.BeginTransaction(), OleDbTransaction)
        End Function
        Public Shadows Function BeginTransaction(isolationLevel As IsolationLevel) As OleDbTransaction
            Return CType(MyBase.BeginTransaction(isolationLevel), OleDbTransaction)
        End Function
        Public Shadows Function CreateCommand() As OleDbCommand
            Return CType(MyBase.CreateCommand(), OleDbCommand)
        End Function
        Protected Overrides Function NewTransaction() As JetStandIn.JetTransaction
            Return New OleDbTransaction()
        End Function
        Protected Overrides Function NewCommand() As JetStandIn.JetCommand
            Return New OleDbCommand()
        End Function
        Public Shared Sub ReleaseObjectPool()
        End Sub
    End Class

    Public Class OleDbTransaction
        Inherits JetStandIn.JetTransaction
    End Class

    Public Class OleDbParameter
        Inherits JetStandIn.JetParameter
        Private dbTypeOle As OleDbType = OleDbType.VarWChar
        Public Sub New()
        End Sub
        Public Sub New(name As String, value As Object)
            MyBase.New(name, value)
        End Sub
        Public Sub New(name As String, dataType As OleDbType)
            ParameterName = name : OleDbType = dataType
        End Sub
        Public Property OleDbType As OleDbType
            Get
                Return dbTypeOle
            End Get
            Set(value As OleDbType)
                dbTypeOle = value
                If value = OleDbType.Date OrElse value = OleDbType.DBDate OrElse value = OleDbType.DBTimeStamp Then DbType = DbType.DateTime
            End Set
        End Property
    End Class

    Public Class OleDbParameterCollection
        Inherits JetStandIn.JetParameterCollection
        Protected Overrides Function NewParameter() As JetStandIn.JetParameter
            Return New OleDbParameter()
        End Function
        Public Shadows Function AddWithValue(parameterName As String, value As Object) As OleDbParameter
            Return CType(MyBase.AddWithValue(parameterName, value), OleDbParameter)
        End Function
        Public Shadows Function Add(value As OleDbParameter) As OleDbParameter
            MyBase.Add(value) : Return value
        End Function
        Public Shadows Function Add(parameterName As String, oleDbType As OleDbType) As OleDbParameter
            Return Add(New OleDbParameter(parameterName, oleDbType))
        End Function
        Public Shadows Function Add(parameterName As String, oleDbType As OleDbType, size As Integer) As OleDbParameter
            Dim p = New OleDbParameter(parameterName, oleDbType) : p.Size = size
            Return Add(p)
        End Function
        Default Public Shadows Property Item(index As Integer) As OleDbParameter
            Get
                Return CType(MyBase.Item(index), OleDbParameter)
            End Get
            Set(value As OleDbParameter)
                MyBase.Item(index) = value
            End Set
        End Property
        Default Public Shadows Property Item(parameterName As String) As OleDbParameter
            Get
                Return CType(MyBase.Item(parameterName), OleDbParameter)
            End Get
            Set(value As OleDbParameter)
                MyBase.Item(parameterName) = value
            End Set
        End Property
    End Class

    Public Class OleDbDataReader
        Inherits JetStandIn.JetDataReader
        Public Sub New(inner As Global.System.Data.Common.DbDataReader, closeWith As JetStandIn.JetConnection)
            MyBase.New(inner, closeWith)
        End Sub
    End Class

    Public Class OleDbCommand
        Inherits JetStandIn.JetCommand
        Public Sub New()
        End Sub
        Public Sub New(cmdText As String)
            CommandText = cmdText
        End Sub
        Public Sub New(cmdText As String, connection As OleDbConnection)
            CommandText = cmdText : Me.Connection = connection
        End Sub
        Public Sub New(cmdText As String, connection As OleDbConnection, transaction As OleDbTransaction)
            CommandText = cmdText : Me.Connection = connection : Me.Transaction = transaction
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
        Protected Overrides Function NewParameters() As JetStandIn.JetParameterCollection
            Return New OleDbParameterCollection()
        End Function
        Protected Overrides Function CreateDbParameter() As Global.System.Data.Common.DbParameter
            Return New OleDbParameter()
        End Function
        Protected Overrides Function NewReader(inner As Global.System.Data.Common.DbDataReader, closeWith As JetStandIn.JetConnection) As JetStandIn.JetDataReader
            Return New OleDbDataReader(inner, closeWith)
        End Function
    End Class

    Public Class OleDbDataAdapter
        Inherits JetStandIn.JetDataAdapter
        Public Sub New()
        End Sub
        Public Sub New(selectCommand As OleDbCommand)
            Me.SelectCommand = selectCommand
        End Sub
        Public Sub New(selectCommandText As String, selectConnection As OleDbConnection)
            Me.SelectCommand = New OleDbCommand(selectCommandText, selectConnection)
        End Sub
        Public Sub New(selectCommandText As String, selectConnectionString As String)
            Me.SelectCommand = New OleDbCommand(selectCommandText, New OleDbConnection(selectConnectionString))
        End Sub
        Public Overloads Function Fill(dataTable As DataTable, ADODBRecordSet As Object) As Integer
            Return JetStandIn.RecordsetFill.Fill(dataTable, ADODBRecordSet)
        End Function
        Public Shadows Property SelectCommand As OleDbCommand
            Get
                Return CType(MyBase.SelectCommand, OleDbCommand)
            End Get
            Set(value As OleDbCommand)
                MyBase.SelectCommand = value
            End Set
        End Property
        Public Shadows Property InsertCommand As OleDbCommand
            Get
                Return CType(MyBase.InsertCommand, OleDbCommand)
            End Get
            Set(value As OleDbCommand)
                MyBase.InsertCommand = value
            End Set
        End Property
        Public Shadows Property UpdateCommand As OleDbCommand
            Get
                Return CType(MyBase.UpdateCommand, OleDbCommand)
            End Get
            Set(value As OleDbCommand)
                MyBase.UpdateCommand = value
            End Set
        End Property
        Public Shadows Property DeleteCommand As OleDbCommand
            Get
                Return CType(MyBase.DeleteCommand, OleDbCommand)
            End Get
            Set(value As OleDbCommand)
                MyBase.DeleteCommand = value
            End Set
        End Property
    End Class

    Public Class OleDbCommandBuilder
        Inherits JetStandIn.JetCommandBuilder
        Public Sub New()
        End Sub
        Public Sub New(adapter As OleDbDataAdapter)
            DataAdapter = adapter
        End Sub
        Public Shadows Function GetInsertCommand() As OleDbCommand
            Return CType(MyBase.GetInsertCommand(), OleDbCommand)
        End Function
        Public Shadows Function GetUpdateCommand() As OleDbCommand
            Return CType(MyBase.GetUpdateCommand(), OleDbCommand)
        End Function
        Public Shadows Function GetDeleteCommand() As OleDbCommand
            Return CType(MyBase.GetDeleteCommand(), OleDbCommand)
        End Function
    End Class

End Namespace
