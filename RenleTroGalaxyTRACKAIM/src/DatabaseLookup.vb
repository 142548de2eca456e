' Looks up part detail, color and process code records, first from a host SQL Server and, when
' that lookup fails, from a local SQL Server Compact file that mirrors three tables. Construction
' sets the cache paths and then checks the cache's version file, which may back up and rebuild the
' cache. CopyHostTable refreshes the cache table by table and records when a copy last succeeded.
' Each public lookup reports through ByRef arguments whether the data came from the host and how
' old it is. The private query helpers share one pattern: they open a connection only if it is
' closed, and close it only if they opened it.
Imports System.ComponentModel
Imports System.IO
Imports System.Text
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Data
Imports RenleTro.Data
Imports RenleTro.Data.SqlConnectionManager
Imports RenleTro.Logger

''' <summary>
''' Licensing is checked in two places: the shared constructor validates this attribute's provider
''' through LicenseManager, and CheckDBVersion checks a separate part editor license before it
''' touches the cache.
''' </summary>
<LicenseProviderAttribute(GetType(LicenseProviders.AimLicenseProvider))>
Public Class DatabaseLookup

#Region "Const and Shared Private Vars"
	''' <summary>
	''' These CREATE TABLE statements define the cache schema. AllTables keys them by table name and
	''' drives creation, verification and copying, so a new cached table needs both a statement here
	''' and an entry in the shared constructor.
	''' </summary>
	Const CreateColorTableCommand As String = "CREATE TABLE Colors ( [ColorCode] [int] PRIMARY KEY NOT NULL, [ColorDesc] [nvarchar](20) NOT NULL, [ColorShortDesc] [nvarchar](6) NOT NULL )"
	Const CreateProcessCodesTableCommand As String = "CREATE TABLE ProcessCodes ( [ProcessCode] [int] PRIMARY KEY NOT NULL, [ProcessDesc] [nvarchar](500) NULL, [ProcessDescShort] [nvarchar](50) NULL)"
	Const CreatePartDetailTableCommand As String = "CREATE TABLE PartDetail ( [Timestamp] [datetime] NULL, [FromPart] [int] NOT NULL, [ToPart] [int] PRIMARY KEY NOT NULL, [Description] [nvarchar](50) NULL, [Image] [image] NULL, [ProcessCode] [int] NULL, [ColorCode] [int] NULL, [Status] [int] NULL )"

	''' <summary>
	''' Written to the version file after a rebuild and compared as a string with the version found
	''' there. Raising it makes CheckDBVersion back up and recreate an older cache on the next
	''' construction.
	''' </summary>
	Const LocalDBVersion As String = "1.1"
	Const CreateDBVersionHostCache As String = "DBVersionHostCache"
	Const HostCacheDB As String = "HostCache.sdf"
	''' <summary>
	''' Sorted by table name, so copying and creation visit Colors, PartDetail and ProcessCodes in
	''' that order.
	''' </summary>
	Shared AllTables As SortedList(Of String, String)
#End Region

#Region "Local Vars"
	Dim mHostConnectionString As String
	''' <summary>
	''' Set True after a fresh create or a verification pass, and set back to False when a missing
	''' table can't be created, so the next CopyHostTable verifies again.
	''' </summary>
	Dim LocalCopyTableValidated As Boolean
	Dim LocalCopyDbFile As String
	Dim LocalCopyDbVersionFile As String
	Dim LocalCopyConnectionString As String
	''' <summary>
	''' Only CopyHostTable sets this, so an instance that has never copied reports the default
	''' DateTime value for lookups served from the cache.
	''' </summary>
	Dim mLocalCopyTimestamp As DateTime
#End Region

	''' <summary>
	''' Overwrites the version file with LocalDBVersion in UTF-8, so the file holds just that one
	''' line.
	''' </summary>
	Private Sub SetLocalCopyVersionFile(Version As String)
		Using sw As New StreamWriter(LocalCopyDbVersionFile, False, Encoding.UTF8)
			sw.WriteLine(LocalDBVersion)
		End Using
	End Sub

	''' <summary>
	''' Returns True only when every table in AllTables copies; a thrown exception is logged and
	''' gives False. The timestamp moves after each table that succeeds. If Colors and ProcessCodes
	''' copy but PartDetail fails, the result is False, yet mLocalCopyTimestamp still holds the time
	''' of the ProcessCodes copy.
	''' </summary>
	Public Function CopyHostTable() As Boolean
		Dim bReturn As Boolean = True
		Dim retValue As Boolean = True
		If Not File.Exists(LocalCopyDbFile) Then
			'create if needed 
			CreateLocalCopyDatabase(LocalCopyDbFile, LocalCopyConnectionString)
		End If

		Try
			Dim hostConnection As New SqlClient.SqlConnection(mHostConnectionString)
			Dim localConnection As New SqlServerCe.SqlCeConnection(LocalCopyConnectionString)

			' Skipped right after CreateLocalCopyDatabase, which already marks the tables as
			' validated; otherwise any missing table is created before the copy needs it.
			If Not LocalCopyTableValidated Then
				VerifyLocalCopyTableExists()
			End If

			For Each TableName As String In AllTables.Keys
				bReturn = RenleTro.Data.Misc.CopyTable(hostConnection, localConnection, TableName)
				If bReturn Then
					mLocalCopyTimestamp = DateTime.Now ' update local timestamp when data is refreshed
				End If
				' Success means every table was copied.
				retValue = retValue And bReturn
			Next

			Return retValue
		Catch ex As Exception
			AppLogger.LogMsg(LogLevel.Error, "errHostCopy", ex)
			Return False
		End Try
	End Function
	''' <summary>
	''' Runs only from the constructor and only when the part editor license verifies. The version
	''' is the first line of the version file. An empty file yields Nothing, which skips the upgrade
	''' branch; Nothing still differs from LocalDBVersion, so the warning is logged. The comparison
	''' is by character, so "1.0" counts as older than "1.1" and is rebuilt.
	''' </summary>
	Private Sub CheckDBVersion()
		If LicenseVerifier.VerifyLicense(LicensingEnum.AIM_PartEditor) Then
			'get version from local copy
			Dim version As String
			version = "" 'default value
			If File.Exists(LocalCopyDbVersionFile) Then
				Using sr As New StreamReader(LocalCopyDbVersionFile)
					version = sr.ReadLine
				End Using
			Else
				version = CreateDBVersionHostCache
			End If

			' A missing version file maps to this value, so a cache without one is backed up,
			' deleted and rebuilt, as is a cache of an older version. The backup name is built
			' from the version, so "DBVersionHostCache" becomes HostCacheDBVersionHostCache.sdf
			' next to the version file.
			If version = CreateDBVersionHostCache OrElse (Not String.IsNullOrEmpty(version) AndAlso version < LocalDBVersion) Then
				'save current copy of the local copy so we can keep old versions
				AppLogger.LogMsgUncond(LogLevel.Information, "PreserveCurrentLocalDBCopy", HostCacheDB, version, LocalDBVersion)
				' With version "1.0" the backup is HostCache1.0.sdf in the cache folder, and an
				' existing backup of that name is overwritten.
				Dim DBCopy As String = IO.Path.Combine(IO.Path.GetDirectoryName(LocalCopyDbVersionFile), String.Format("HostCache{0}.sdf", version))
				'copy file
				If File.Exists(LocalCopyDbFile) Then
					File.Copy(LocalCopyDbFile, DBCopy, True)
				End If
				'delete DB
				File.Delete(LocalCopyDbFile)

				'rebuild local cache with new schema
				CreateLocalCopyDatabase(LocalCopyDbFile, LocalCopyConnectionString)

				'set version indicator to latest
				SetLocalCopyVersionFile(LocalCopyDbVersionFile)
				AppLogger.LogMsgUncond(LogLevel.Information, "UpdateHostCacheVersion", HostCacheDB, version, LocalDBVersion)
			ElseIf version <> LocalDBVersion Then
				' A newer version only logs a warning; the cache is not rebuilt in this
				' branch.
				AppLogger.LogMsg(LogLevel.Warning, "HostCacheAlreadyOnLatestVersion", version)
			End If
		End If
	End Sub
	''' <summary>
	''' Asks the host first and the cache only when DoesPartHaveDetail fails on the host. A host
	''' query that succeeds with zero rows still returns True with an empty list, so the cache is
	''' not read for a part the host has no detail for. The timestamp is the current time after a
	''' host read, mLocalCopyTimestamp after a cache read and DateTime.MinValue when both fail.
	''' </summary>
	Public Function GetPartDetailRecordsByFromPart(FromPart As String, ByRef PartDetails As List(Of PartDetailRecord), ByRef RetrievedFromHost As Boolean, ByRef LocalCopyTimestamp As DateTime) As Boolean

		Try
			Dim hostConnection As New SqlClient.SqlConnection(mHostConnectionString)
			If DoesPartHaveDetail(hostConnection, FromPart, PartDetails) Then
				RetrievedFromHost = True
				LocalCopyTimestamp = DateTime.Now
				Return True
			End If

			Dim localConnection As New SqlServerCe.SqlCeConnection(LocalCopyConnectionString)
			If DoesPartHaveDetail(localConnection, FromPart, PartDetails) Then
				RetrievedFromHost = False
				LocalCopyTimestamp = mLocalCopyTimestamp
				Return True
			End If

		Catch ex As Exception
			AppLogger.LogMsg(LogLevel.Error, "errGetDetailByPart", ex)
		End Try
		LocalCopyTimestamp = DateTime.MinValue
		Return False
	End Function
	''' <summary>
	''' Same host-then-cache order, but the helper returns False when no row matches, so a ToPart
	''' missing on the host is also looked up in the cache. PartDetailRec is Nothing when neither
	''' source has the part.
	''' </summary>
	Public Function GetPartDetailRecordByToPart(ToPart As String, ByRef PartDetailRec As PartDetailRecord, ByRef RetrievedFromHost As Boolean, ByRef LocalCopyTimestamp As DateTime) As Boolean

		Try
			Dim hostConnection As New SqlClient.SqlConnection(mHostConnectionString)
			If GetPartDetailRecordByToPart(hostConnection, ToPart, PartDetailRec) Then
				RetrievedFromHost = True
				LocalCopyTimestamp = DateTime.Now
				Return True
			End If

			Dim localConnection As New SqlServerCe.SqlCeConnection(LocalCopyConnectionString)
			If GetPartDetailRecordByToPart(localConnection, ToPart, PartDetailRec) Then
				RetrievedFromHost = False
				LocalCopyTimestamp = mLocalCopyTimestamp
				Return True
			End If

		Catch ex As Exception
			AppLogger.LogMsg(LogLevel.Error, "errGetPartDetailByToPart", ex)
		End Try
		LocalCopyTimestamp = DateTime.MinValue
		Return False
	End Function


	''' <summary>
	''' Host first, cache second. An empty host Colors table still counts as success, so the cache
	''' is read only when the host query fails.
	''' </summary>
	Public Function GetColorsList(ByRef ColorsList As List(Of ColorsRecord), ByRef RetrievedFromHost As Boolean, ByRef LocalCopyTimestamp As DateTime) As Boolean
		Try

			Dim hostConnection As New SqlClient.SqlConnection(mHostConnectionString)
			If GetColorsList(hostConnection, ColorsList) Then
				RetrievedFromHost = True
				LocalCopyTimestamp = DateTime.Now
				Return True
			End If

			Dim localConnection As New SqlServerCe.SqlCeConnection(LocalCopyConnectionString)
			If GetColorsList(localConnection, ColorsList) Then
				RetrievedFromHost = False
				LocalCopyTimestamp = mLocalCopyTimestamp
				Return True
			End If


		Catch ex As Exception
			AppLogger.LogMsg(LogLevel.Error, "errGetColorsList", ex)
		End Try
		LocalCopyTimestamp = DateTime.MinValue
		Return False
	End Function
	''' <summary>
	''' Same order and timestamp rules as GetColorsList, applied to process codes.
	''' </summary>
	Public Function GetProcessCodeList(ByRef ProcessCodeList As List(Of ProcessCodesRecord), ByRef RetrievedFromHost As Boolean, ByRef LocalCopyTimestamp As DateTime) As Boolean
		Try
			Dim hostConnection As New SqlClient.SqlConnection(mHostConnectionString)
			If GetProcessCodeList(hostConnection, ProcessCodeList) Then
				RetrievedFromHost = True
				LocalCopyTimestamp = DateTime.Now
				Return True
			End If

			Dim localConnection As New SqlServerCe.SqlCeConnection(LocalCopyConnectionString)
			If GetProcessCodeList(localConnection, ProcessCodeList) Then
				RetrievedFromHost = False
				LocalCopyTimestamp = mLocalCopyTimestamp
				Return True
			End If


		Catch ex As Exception
			AppLogger.LogMsg(LogLevel.Error, "errGetProcessCodes", ex)
		End Try
		LocalCopyTimestamp = DateTime.MinValue
		Return False
	End Function

#Region "Query Methods"

	''' <summary>
	''' Builds one PartDetailRecord for each row with the given FromPart and returns True once the
	''' reader is exhausted, even when there are no rows. The list is replaced on entry, so a failed
	''' call leaves only the rows read before the exception. Integer columns pass -1 as the fallback
	''' to GetIntegerValue, and Timestamp passes DateTime.MinValue.
	''' </summary>
	Private Function DoesPartHaveDetail(ByVal Connection As IDbConnection, ByVal FromPart As String, ByRef PartDetails As List(Of PartDetailRecord)) As Boolean
		PartDetails = New List(Of PartDetailRecord)

		Dim selectSQL As String = "SELECT * FROM PartDetail where FromPart = @FromPart"
		Dim CloseConnection = False
		Try
			' open DB Connection
			If Connection.State = ConnectionState.Closed Then
				Connection.Open()
				CloseConnection = True
			End If

			Dim TestCommand As IDbCommand = Connection.CreateCommand
			TestCommand.CommandText = selectSQL

			' SQL Server Compact and SqlClient each need their own parameter type, so the
			' connection's type picks the matching factory; the value is bound as a parameter
			' rather than joined into the SQL text.
			If TypeOf Connection Is SqlServerCe.SqlCeConnection Then
				TestCommand.Parameters.Add(SqlCeConnectionManager.AsSqlParameter("@FromPart", FromPart, 9, False))
			Else
				TestCommand.Parameters.Add(AsSqlParameter("@FromPart", FromPart, 9, False))
			End If

			Using TestResults As IDataReader = TestCommand.ExecuteReader
				Do While TestResults.Read
					Dim Record As New PartDetailRecord
					With Record
						'create object for each
						.Timestamp = GetDateValue(TestResults("Timestamp"), DateTime.MinValue)
						.FromPart = GetStringValue(TestResults("FromPart"), Nothing, True)
						.ToPart = GetStringValue(TestResults("ToPart"), Nothing, True)
						.Description = GetStringValue(TestResults("Description"), Nothing, True)
						' Only non-null Image values are passed to SetImageFromByteArray; a DBNull
						' image leaves Image as Nothing.
						If TestResults("Image") IsNot DBNull.Value Then
							.SetImageFromByteArray(TestResults("Image"))
						Else
							.Image = Nothing
						End If
						.ProcessCode = GetIntegerValue(TestResults("ProcessCode"), -1)
						.ColorCode = GetIntegerValue(TestResults("ColorCode"), -1)
						.Status = GetIntegerValue(TestResults("Status"), -1)
					End With
					PartDetails.Add(Record)
				Loop

				Return True
			End Using
		Catch ex As Exception
			AppLogger.LogMsg(LogLevel.Error, "errGetPartList", ex)
		Finally
			If CloseConnection Then
				Connection.Close()
			End If
		End Try
		Return False
	End Function

	''' <summary>
	''' Reads only the first matching row. ToPart is the primary key in the cache schema, so at most
	''' one row matches there. Returns False with PartDetailRec Nothing when no row is found or the
	''' query fails.
	''' </summary>
	Private Function GetPartDetailRecordByToPart(ByVal Connection As IDbConnection, ByVal ToPart As String, ByRef PartDetailRec As PartDetailRecord) As Boolean
		PartDetailRec = Nothing

		Dim selectSQL As String = "SELECT * FROM PartDetail where ToPart = @ToPart"
		Dim CloseConnection = False
		Try
			' open DB Connection
			If Connection.State = ConnectionState.Closed Then
				Connection.Open()
				CloseConnection = True
			End If

			Dim TestCommand As IDbCommand = Connection.CreateCommand
			TestCommand.CommandText = selectSQL

			If TypeOf Connection Is SqlServerCe.SqlCeConnection Then
				TestCommand.Parameters.Add(SqlCeConnectionManager.AsSqlParameter("@ToPart", ToPart, 9, False))
			Else
				TestCommand.Parameters.Add(AsSqlParameter("@ToPart", ToPart, 9, False))
			End If

			Using TestResults As IDataReader = TestCommand.ExecuteReader
				If TestResults.Read Then
					'create object for each
					PartDetailRec = New PartDetailRecord
					With PartDetailRec
						.Timestamp = GetDateValue(TestResults("Timestamp"), DateTime.MinValue)
						.FromPart = GetStringValue(TestResults("FromPart"), Nothing, True)
						.ToPart = GetStringValue(TestResults("ToPart"), Nothing, True)
						.Description = GetStringValue(TestResults("Description"), Nothing, True)
						If TestResults("Image") IsNot DBNull.Value Then
							.SetImageFromByteArray(TestResults("Image"))
						Else
							.Image = Nothing
						End If
						.ProcessCode = GetIntegerValue(TestResults("ProcessCode"), -1)
						.ColorCode = GetIntegerValue(TestResults("ColorCode"), -1)
						.Status = GetIntegerValue(TestResults("Status"), -1)
					End With
					Return True
				End If
			End Using
		Catch ex As Exception
			AppLogger.LogMsg(LogLevel.Error, "errGetPartList", ex)
		Finally
			If CloseConnection Then
				Connection.Close()
			End If
		End Try
		Return False
	End Function

	''' <summary>
	''' Reads every color. NULL descriptions get the fallbacks "New Model" and "New", and a NULL
	''' code gets -1. The list is replaced on entry, so rows are never appended to a list the caller
	''' passed in.
	''' </summary>
	Private Function GetColorsList(ByVal Connection As IDbConnection, ByRef ColorsList As List(Of ColorsRecord)) As Boolean
		ColorsList = New List(Of ColorsRecord)

		Dim selectSQL As String = "SELECT * FROM Colors"
		Dim CloseConnection = False
		Try
			' open DB Connection
			If Connection.State = ConnectionState.Closed Then
				Connection.Open()
				CloseConnection = True
			End If

			Dim TestCommand As IDbCommand = Connection.CreateCommand
			TestCommand.CommandText = selectSQL

			Using TestResults As IDataReader = TestCommand.ExecuteReader
				Do While TestResults.Read
					Dim ColorRecord As New ColorsRecord
					'create object for each
					With ColorRecord

						.ColorCode = GetIntegerValue(TestResults("ColorCode"), -1)
						.ColorDesc = GetStringValue(TestResults("ColorDesc"), "New Model", True)
						.ColorShortDesc = GetStringValue(TestResults("ColorShortDesc"), "New", True)
					End With
					ColorsList.Add(ColorRecord)
				Loop
			End Using

			Return True
		Catch ex As Exception
			AppLogger.LogMsg(LogLevel.Error, "errGetColorsList", ex)
		Finally
			If CloseConnection Then
				Connection.Close()
			End If
		End Try
		Return False
	End Function
	Private Function GetProcessCodeList(ByVal Connection As IDbConnection, ByRef ProcessCodeList As List(Of ProcessCodesRecord)) As Boolean
		ProcessCodeList = New List(Of ProcessCodesRecord)

		Dim CloseConnection = False
		Try
			' open DB Connection
			If Connection.State = ConnectionState.Closed Then
				Connection.Open()
				CloseConnection = True
			End If

			Dim TestCommand As IDbCommand = Connection.CreateCommand
			' Only process codes above 9999 are returned, from either source.
			TestCommand.CommandText = "SELECT * FROM ProcessCodes where ProcessCode> 9999"

			Using TestResults As IDataReader = TestCommand.ExecuteReader
				Do While TestResults.Read
					Dim ProcessCodesRec As New ProcessCodesRecord
					'create object for each
					With ProcessCodesRec

						.ProcessCode = GetIntegerValue(TestResults("ProcessCode"), -1)
						.ProcessDesc = GetStringValue(TestResults("ProcessDesc"), "New Model", True)
						.ProcessShortDesc = GetStringValue(TestResults("ProcessDescShort"), "New", True)
					End With
					ProcessCodeList.Add(ProcessCodesRec)
				Loop
			End Using

			Return True
		Catch ex As Exception
			AppLogger.LogMsg(LogLevel.Error, "errGetProcessCodes", ex)
		Finally
			If CloseConnection Then
				Connection.Close()
			End If
		End Try
		Return False
	End Function

	''' <summary>
	''' Lists table names from INFORMATION_SCHEMA.TABLES in name order. VerifyLocalCopyTableExists
	''' uses this list to find missing cache tables. TableNames is set to Nothing first and gets a
	''' new list only once the connection is open, so a caller that sees False may get Nothing or a
	''' partial list.
	''' </summary>
	Public Function GetTableNames(Connection As IDbConnection, ByRef TableNames As List(Of String)) As Boolean
		TableNames = Nothing
		Dim bCloseConnection = False
		Try
			If Connection.State = ConnectionState.Closed Then
				Connection.Open()
				bCloseConnection = True
			End If

			TableNames = New List(Of String)

			Dim cmd As IDbCommand = Connection.CreateCommand()
			' INFORMATION_SCHEMA.TABLES is the catalog view that SQL Server Compact shares with
			' SQL Server.
			cmd.CommandText = "SELECT TABLE_NAME AS name FROM INFORMATION_SCHEMA.TABLES ORDER BY TABLE_NAME"

			Using rdr As IDataReader = cmd.ExecuteReader()
				Do While rdr.Read
					TableNames.Add(GetStringValue(rdr.Item("name"), "", True))
				Loop
			End Using
			Return True
		Catch ex As Exception
			AppLogger.LogMsg(LogLevel.Error, "SqlDbMaintTask_Execute_Failure", ex)
			Return False
		Finally
			If bCloseConnection Then
				Connection.Close()
			End If
		End Try
	End Function
	''' <summary>
	''' Lists a table's columns in declaration order from the SQL Server catalog views sys.columns
	''' and sys.objects. A Nothing table name is sent as DBNull, which an equality test never
	''' matches, so the call returns True with an empty list.
	''' </summary>
	Public Function GetColumnNames(Connection As IDbConnection, TableName As String, ByRef ColumnNames As List(Of String)) As Boolean
		ColumnNames = Nothing
		Dim bCloseConnection = False
		Try
			If Connection.State = ConnectionState.Closed Then
				Connection.Open()
				bCloseConnection = True
			End If

			ColumnNames = New List(Of String)

			Dim cmd As IDbCommand = Connection.CreateCommand()
			cmd.CommandText = "SELECT c.name FROM sys.columns AS c INNER JOIN sys.objects AS o ON c.object_id = o.object_id WHERE o.name = @TableName ORDER BY c.column_id"
			Dim tableNameParam As IDbDataParameter = cmd.CreateParameter()
			tableNameParam.ParameterName = "@TableName"
			tableNameParam.Value = If(CObj(TableName), DBNull.Value)
			cmd.Parameters.Add(tableNameParam)

			Using rdr As IDataReader = cmd.ExecuteReader()
				Do While rdr.Read
					ColumnNames.Add(GetStringValue(rdr.Item("name"), "", True))
				Loop
			End Using
			Return True
		Catch ex As Exception
			AppLogger.LogMsg(LogLevel.Error, "SqlDbMaintTask_Execute_Failure", ex)
			Return False
		Finally
			If bCloseConnection Then
				Connection.Close()
			End If
		End Try
	End Function


#End Region

	''' <summary>
	''' Creates each AllTables entry that is missing from the cache. The flag is set True up front
	''' and cleared only when a create fails, so one failure makes the next CopyHostTable run this
	''' again. If GetTableNames fails, nothing is created and the flag stays True.
	''' </summary>
	Private Function VerifyLocalCopyTableExists() As Boolean
		LocalCopyTableValidated = True
		Dim retValue As Boolean
		Dim lstTables As List(Of String) = Nothing
		Dim Connection As New SqlServerCe.SqlCeConnection(LocalCopyConnectionString)
		Connection.Open()
		If GetTableNames(Connection, lstTables) Then
			For Each kvp In AllTables
				If Not lstTables.Contains(kvp.Key) Then
					'if the Table does not exist, create it
					AppLogger.LogMsg(LogLevel.Information, "LocalCopyTableNotFound", kvp.Key)

					Try
						Dim cmd As SqlCeCommand = Connection.CreateCommand()
						cmd.CommandText = kvp.Value
						cmd.ExecuteNonQuery()
						AppLogger.LogMsg(LogLevel.Information, "LocalCopyTableCreated", kvp.Key)
					Catch ex As Exception
						AppLogger.LogMsg(LogLevel.Warning, "errCreateLocalCopyTable", ex)
						LocalCopyTableValidated = False
					End Try


				End If
			Next
		End If
		Connection.Close()
		Return retValue
	End Function
	''' <summary>
	''' Creates the folder if needed, then a new SQL Server Compact file at the connection string's
	''' data source, then its tables. Its callers first check that the file is absent or delete it.
	''' Any exception is logged and gives False, and LocalCopyTableValidated is left unchanged.
	''' </summary>
	Private Function CreateLocalCopyDatabase(createFilePath As String, connectionString As String) As Boolean
		Try
			Dim DBDirectory As String = IO.Path.GetDirectoryName(createFilePath)
			If Not IO.Directory.Exists(DBDirectory) Then IO.Directory.CreateDirectory(DBDirectory)
			Dim engine As New SqlServerCe.SqlCeEngine(connectionString)
			engine.CreateDatabase()
			Dim Connection As New SqlServerCe.SqlCeConnection(connectionString)
			Connection.Open()
			'Start by generating Tables for the Database
			InitializeDatabase(Connection)
			Connection.Close()
			LocalCopyTableValidated = True
			Return True
		Catch ex As Exception
			AppLogger.LogMsg(LogLevel.Error, "errSqlCeCreate", ex)
		End Try
		Return False
	End Function
	''' <summary>
	''' Each CREATE TABLE runs in its own Try, so a failing statement is logged and the others still
	''' run; the result is True even then.
	''' </summary>
	Private Function InitializeDatabase(Connection As SqlServerCe.SqlCeConnection) As Boolean
		Try
			For Each commandText As String In AllTables.Values
				'start by creating Tables
				Try
					Dim cmd As SqlCeCommand = Connection.CreateCommand()
					cmd.CommandText = commandText
					cmd.ExecuteNonQuery()
				Catch ex As Exception
					AppLogger.LogMsg(LogLevel.Error, "errCreateTable", ex)
				End Try
			Next
			Return True
		Catch ex As Exception
			AppLogger.LogMsg(LogLevel.Error, "errCreateTable", ex)
		End Try
		Return False
	End Function
	''' <summary>
	''' Validation comes first, so an invalid license throws LicenseException before the table list
	''' exists and the class can't be used. SortedList.Add throws on a duplicate key, so each table
	''' name can appear only once.
	''' </summary>
	Shared Sub New()
		LicenseManager.Validate(GetType(DatabaseLookup))
		AllTables = New SortedList(Of String, String)
		AllTables.Add("Colors", CreateColorTableCommand)
		AllTables.Add("PartDetail", CreatePartDetailTableCommand)
		AllTables.Add("ProcessCodes", CreateProcessCodesTableCommand)
	End Sub

	''' <summary>
	''' Lookups query the host SQL Server through HostConnectionString first and fall back to
	''' the local cache, which lives with its version file in HostControl.GetCommonAppDataPath().
	''' </summary>
	Public Sub New(HostConnectionString As String)
		' The paths must be set before CheckDBVersion runs, because it reads the files they name
		' and may rebuild them.
		mHostConnectionString = HostConnectionString
		LocalCopyDbFile = Path.Combine(HostControl.GetCommonAppDataPath(), HostCacheDB)
		LocalCopyDbVersionFile = Path.Combine(HostControl.GetCommonAppDataPath(), "HostCacheVersion.txt")
		LocalCopyConnectionString = "Data Source=" & LocalCopyDbFile
		CheckDBVersion()
	End Sub
End Class
