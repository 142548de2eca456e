' Stand-in for SQL Server Compact (System.Data.SqlServerCe), which only runs on Windows:
' every call is handed on to a SQLite database file through Mono.Data.Sqlite.
Imports System.Data.Common
Imports System.Globalization
Imports System.IO
Imports Mono.Data.Sqlite

Namespace System.Data.SqlServerCe

	''' <summary>Turns a SQL CE connection string into a SQLite one.</summary>
	Friend Module SqlCeConnectionString
		''' <summary>Returns the file named by "Data Source" (or "DataSource").</summary>
		Function DataSourceOf(connectionString As String) As String
			Dim parsed As New DbConnectionStringBuilder()
			parsed.ConnectionString = If(connectionString, "")
			For Each key As String In {"Data Source", "DataSource"}
				Dim value As Object = Nothing
				If parsed.TryGetValue(key, value) AndAlso Not String.IsNullOrEmpty(CStr(value)) Then
					Return CStr(value)
				End If
			Next
			Throw New ArgumentException("The connection string has no Data Source.")
		End Function

		''' <summary>
		''' Keeps only the file; other SQL CE keys are dropped. The file must exist, as in
		''' SQL CE, where only SqlCeEngine.CreateDatabase makes one.
		''' </summary>
		Function ToSqlite(connectionString As String) As String
			Dim result As New DbConnectionStringBuilder()
			result("Data Source") = DataSourceOf(connectionString)
			result("Version") = "3"
			result("FailIfMissing") = "True"
			' Mono 6.8's WCF client leaves an ambient System.Transactions transaction on the thread
			' after each call, never completed; enlisted in it, SQLite would never commit.
			result("Enlist") = "False"
			Return result.ConnectionString
		End Function
	End Module

	Public Class SqlCeConnection
		Implements IDbConnection

		Private mConnectionString As String
		Friend Inner As SqliteConnection

		Public Sub New()
			Me.New("")
		End Sub

		Public Sub New(connectionString As String)
			mConnectionString = connectionString
			Inner = New SqliteConnection()
		End Sub

		Public Property ConnectionString As String Implements IDbConnection.ConnectionString
			Get
				Return mConnectionString
			End Get
			Set(value As String)
				If State <> ConnectionState.Closed Then
					Throw New InvalidOperationException("The connection is open.")
				End If
				mConnectionString = value
			End Set
		End Property

		Public ReadOnly Property ConnectionTimeout As Integer Implements IDbConnection.ConnectionTimeout
			Get
				Return 0
			End Get
		End Property

		Public ReadOnly Property Database As String Implements IDbConnection.Database
			Get
				Return ""
			End Get
		End Property

		Public ReadOnly Property DataSource As String
			Get
				Return SqlCeConnectionString.DataSourceOf(mConnectionString)
			End Get
		End Property

		Public ReadOnly Property State As ConnectionState Implements IDbConnection.State
			Get
				Return Inner.State
			End Get
		End Property

		Public Sub Open() Implements IDbConnection.Open
			If State <> ConnectionState.Closed Then
				Throw New InvalidOperationException("The connection is already open.")
			End If
			Inner.ConnectionString = SqlCeConnectionString.ToSqlite(mConnectionString)
			Inner.Open()
		End Sub

		Public Sub Close() Implements IDbConnection.Close
			Inner.Close()
		End Sub

		Public Function CreateCommand() As SqlCeCommand
			Return New SqlCeCommand("", Me)
		End Function

		Private Function CreateCommandAsInterface() As IDbCommand Implements IDbConnection.CreateCommand
			Return CreateCommand()
		End Function

		Public Function BeginTransaction() As SqlCeTransaction
			Return BeginTransaction(IsolationLevel.Unspecified)
		End Function

		Public Function BeginTransaction(level As IsolationLevel) As SqlCeTransaction
			Dim tx As SqliteTransaction
			If level = IsolationLevel.Unspecified Then
				tx = Inner.BeginTransaction()
			Else
				tx = Inner.BeginTransaction(level)
			End If
			Return New SqlCeTransaction(Me, tx)
		End Function

		Private Function BeginTransactionAsInterface() As IDbTransaction Implements IDbConnection.BeginTransaction
			Return BeginTransaction()
		End Function

		Private Function BeginTransactionAsInterface(level As IsolationLevel) As IDbTransaction Implements IDbConnection.BeginTransaction
			Return BeginTransaction(level)
		End Function

		Public Sub ChangeDatabase(databaseName As String) Implements IDbConnection.ChangeDatabase
			Throw New NotSupportedException("A SQL CE database is a single file.")
		End Sub

		Public Sub Dispose() Implements IDisposable.Dispose
			Inner.Dispose()
		End Sub
	End Class

	Public Class SqlCeTransaction
		Implements IDbTransaction

		Private ReadOnly mConnection As SqlCeConnection
		Friend ReadOnly Inner As SqliteTransaction

		Friend Sub New(connection As SqlCeConnection, inner As SqliteTransaction)
			mConnection = connection
			Me.Inner = inner
		End Sub

		Public ReadOnly Property Connection As IDbConnection Implements IDbTransaction.Connection
			Get
				Return mConnection
			End Get
		End Property

		Public ReadOnly Property IsolationLevel As IsolationLevel Implements IDbTransaction.IsolationLevel
			Get
				Return Inner.IsolationLevel
			End Get
		End Property

		Public Sub Commit() Implements IDbTransaction.Commit
			Inner.Commit()
		End Sub

		Public Sub Rollback() Implements IDbTransaction.Rollback
			Inner.Rollback()
		End Sub

		Public Sub Dispose() Implements IDisposable.Dispose
			Inner.Dispose()
		End Sub
	End Class

	Public Class SqlCeCommand
		Implements IDbCommand

		Private ReadOnly mParameters As New SqlCeParameterCollection()

		Public Sub New()
		End Sub

		Public Sub New(commandText As String, connection As SqlCeConnection)
			Me.CommandText = commandText
			Me.Connection = connection
		End Sub

		Public Property CommandText As String Implements IDbCommand.CommandText
		Public Property CommandTimeout As Integer Implements IDbCommand.CommandTimeout
		Public Property CommandType As CommandType = CommandType.Text Implements IDbCommand.CommandType
		Public Property UpdatedRowSource As UpdateRowSource Implements IDbCommand.UpdatedRowSource
		Public Property Connection As SqlCeConnection
		Public Property Transaction As SqlCeTransaction

		Private Property ConnectionAsInterface As IDbConnection Implements IDbCommand.Connection
			Get
				Return Connection
			End Get
			Set(value As IDbConnection)
				Connection = DirectCast(value, SqlCeConnection)
			End Set
		End Property

		Private Property TransactionAsInterface As IDbTransaction Implements IDbCommand.Transaction
			Get
				Return Transaction
			End Get
			Set(value As IDbTransaction)
				Transaction = DirectCast(value, SqlCeTransaction)
			End Set
		End Property

		Public ReadOnly Property Parameters As SqlCeParameterCollection
			Get
				Return mParameters
			End Get
		End Property

		Private ReadOnly Property ParametersAsInterface As IDataParameterCollection Implements IDbCommand.Parameters
			Get
				Return mParameters
			End Get
		End Property

		Public Function CreateParameter() As SqlCeParameter
			Return New SqlCeParameter()
		End Function

		Private Function CreateParameterAsInterface() As IDbDataParameter Implements IDbCommand.CreateParameter
			Return CreateParameter()
		End Function

		''' <summary>SQL CE's catalog view of the tables, read from SQLite's own catalog.</summary>
		Private Const InformationSchemaTables As String = "(SELECT name AS TABLE_NAME, 'TABLE' AS TABLE_TYPE FROM sqlite_master WHERE type = 'table')"

		''' <summary>Builds the SQLite command that runs this one, with copies of the parameters.</summary>
		Private Function ToSqlite() As SqliteCommand
			If Connection Is Nothing Then Throw New InvalidOperationException("The command has no connection.")
			If CommandType <> CommandType.Text Then Throw New NotSupportedException("Only text commands are supported.")
			Dim cmd As SqliteCommand = Connection.Inner.CreateCommand()
			' Only INFORMATION_SCHEMA.TABLES is rewritten, and only into TABLE_NAME and TABLE_TYPE
			' read from sqlite_master. SQL CE also has other INFORMATION_SCHEMA views, such as
			' COLUMNS, and more columns in TABLES; any such reference reaches SQLite unchanged and
			' fails there.
			cmd.CommandText = Text.RegularExpressions.Regex.Replace(CommandText, "\bINFORMATION_SCHEMA\.TABLES\b", InformationSchemaTables, Text.RegularExpressions.RegexOptions.IgnoreCase)
			If CommandTimeout > 0 Then cmd.CommandTimeout = CommandTimeout
			If Transaction IsNot Nothing Then cmd.Transaction = Transaction.Inner
			For Each p As SqlCeParameter In mParameters
				Dim copy As New SqliteParameter(p.ParameterName)
				If p.DbTypeIsSet Then copy.DbType = p.DbType
				copy.Value = If(p.Value, DBNull.Value)
				copy.Size = p.Size
				copy.Direction = p.Direction
				cmd.Parameters.Add(copy)
			Next
			Return cmd
		End Function

		Public Function ExecuteNonQuery() As Integer Implements IDbCommand.ExecuteNonQuery
			Using cmd As SqliteCommand = ToSqlite()
				Return cmd.ExecuteNonQuery()
			End Using
		End Function

		Public Function ExecuteScalar() As Object Implements IDbCommand.ExecuteScalar
			Using cmd As SqliteCommand = ToSqlite()
				Return cmd.ExecuteScalar()
			End Using
		End Function

		Public Function ExecuteReader() As IDataReader Implements IDbCommand.ExecuteReader
			Return ExecuteReader(CommandBehavior.Default)
		End Function

		''' <summary>The SQLite reader is returned as it is; it keeps its command alive.</summary>
		Public Function ExecuteReader(behavior As CommandBehavior) As IDataReader Implements IDbCommand.ExecuteReader
			' SQL CE's ExecuteReader returns a SqlCeDataReader, but this stub returns the
			' SqliteDataReader, so casting the result to SqlCeDataReader fails.
			Return ToSqlite().ExecuteReader(behavior)
		End Function

		''' <summary>
		''' This does nothing in the stub, whereas SQL CE's Prepare compiles the command on the data
		''' source. Each Execute call here builds a new SQLite command from scratch.
		''' </summary>
		Public Sub Prepare() Implements IDbCommand.Prepare
		End Sub

		Public Sub Cancel() Implements IDbCommand.Cancel
		End Sub

		Public Sub Dispose() Implements IDisposable.Dispose
		End Sub
	End Class

	Public Class SqlCeParameter
		Inherits DbParameter

		Private mDbType As DbType
		Friend DbTypeIsSet As Boolean

		Public Sub New()
		End Sub

		Public Sub New(parameterName As String, value As Object)
			Me.ParameterName = parameterName
			Me.Value = value
		End Sub

		Public Overrides Property ParameterName As String
		Public Overrides Property Value As Object
		Public Overrides Property Size As Integer
		Public Overrides Property IsNullable As Boolean
		Public Overrides Property Direction As ParameterDirection = ParameterDirection.Input
		Public Overrides Property SourceColumn As String
		Public Overrides Property SourceColumnNullMapping As Boolean

		''' <summary>The type set, or else the one that fits the value.</summary>
		Public Overrides Property DbType As DbType
			Get
				If DbTypeIsSet Then Return mDbType
				If Value Is Nothing OrElse TypeOf Value Is DBNull Then Return DbType.Object
				If TypeOf Value Is Byte() Then Return DbType.Binary
				Select Case Type.GetTypeCode(Value.GetType())
					Case TypeCode.Boolean : Return DbType.Boolean
					Case TypeCode.Byte : Return DbType.Byte
					Case TypeCode.Int16 : Return DbType.Int16
					Case TypeCode.Int32 : Return DbType.Int32
					Case TypeCode.Int64 : Return DbType.Int64
					Case TypeCode.Single : Return DbType.Single
					Case TypeCode.Double : Return DbType.Double
					Case TypeCode.Decimal : Return DbType.Decimal
					Case TypeCode.DateTime : Return DbType.DateTime
					Case TypeCode.String, TypeCode.Char : Return DbType.String
					Case Else : Return DbType.Object
				End Select
			End Get
			Set(value As DbType)
				mDbType = value
				DbTypeIsSet = True
			End Set
		End Property

		Public Overrides Sub ResetDbType()
			DbTypeIsSet = False
		End Sub
	End Class

	''' <summary>The parameters of a SqlCeCommand; only SqlCeParameter items are accepted.</summary>
	Public Class SqlCeParameterCollection
		Inherits List(Of SqlCeParameter)
		Implements IDataParameterCollection

		Public Overloads Function Add(parameterName As String, value As Object) As SqlCeParameter
			Dim p As New SqlCeParameter(parameterName, value)
			Add(p)
			Return p
		End Function

		Public Overloads Function Contains(parameterName As String) As Boolean Implements IDataParameterCollection.Contains
			Return IndexOf(parameterName) >= 0
		End Function

		Public Overloads Function IndexOf(parameterName As String) As Integer Implements IDataParameterCollection.IndexOf
			Return FindIndex(Function(p) String.Equals(p.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase))
		End Function

		Public Overloads Sub RemoveAt(parameterName As String) Implements IDataParameterCollection.RemoveAt
			RemoveAt(IndexOf(parameterName))
		End Sub

		Private Property ItemByName(parameterName As String) As Object Implements IDataParameterCollection.Item
			Get
				Return Item(parameterName)
			End Get
			Set(value As Object)
				Item(parameterName) = DirectCast(value, SqlCeParameter)
			End Set
		End Property

		Default Public Overloads Property Item(parameterName As String) As SqlCeParameter
			Get
				Dim i As Integer = IndexOf(parameterName)
				If i < 0 Then Throw New IndexOutOfRangeException("No parameter named " & parameterName & ".")
				Return Me(i)
			End Get
			Set(value As SqlCeParameter)
				Dim i As Integer = IndexOf(parameterName)
				If i < 0 Then Throw New IndexOutOfRangeException("No parameter named " & parameterName & ".")
				Me(i) = value
			End Set
		End Property
	End Class

	Public Class SqlCeEngine
		Implements IDisposable

		Public Sub New()
		End Sub

		Public Sub New(connectionString As String)
			Me.LocalConnectionString = connectionString
		End Sub

		Public Property LocalConnectionString As String

		''' <summary>Creates the empty database file; like SQL CE, fails when the file exists.</summary>
		Public Sub CreateDatabase()
			Dim file As String = SqlCeConnectionString.DataSourceOf(LocalConnectionString)
			If IO.File.Exists(file) Then
				Throw New IOException(String.Format(CultureInfo.InvariantCulture, "The database file already exists: {0}", file))
			End If
			SqliteConnection.CreateFile(file)
		End Sub

		Public Sub Dispose() Implements IDisposable.Dispose
		End Sub
	End Class

End Namespace
