' Database access contract. It creates commands, adds typed parameters and runs commands through
' ExecuteNonQuery, ExecuteReader and ExecuteScalar with trailing values. It also manages
' transactions, backup, restore and compaction. The Can properties report which maintenance
' actions are available, and ShouldCompact reports whether compaction is due.
Namespace Interfaces.OrderEngine
	Public Interface IJwDbConnection

		Function AddDateTimeParameterToCommand(command As IDbCommand, parameterName As String) As IDataParameter
		Function AddLongBinaryParameterToCommand(command As IDbCommand, parameterName As String) As IDataParameter
		Function AddLongTextParameterToCommand(command As IDbCommand, parameterName As String) As IDataParameter
		''' <summary>
		''' dbType defaults to Int32, size to 0, direction to Input and isNullable to False.
		''' </summary>
		Function AddParameterToCommand(command As IDbCommand, parameterName As String, Optional dbType As DbType = DbType.Int32, Optional size As Integer = 0, Optional direction As ParameterDirection = ParameterDirection.Input, Optional isNullable As Boolean = False) As IDataParameter
		''' <summary>
		''' Backup reports a Boolean, while Restore returns an Integer, so callers must read the two
		''' results differently.
		''' </summary>
		Function Backup(backupPath As String, Optional compressBackup As Boolean = False) As Boolean
		Function BeginTransaction() As IDbTransaction
		Sub CloseDb()
		''' <summary>
		''' With no arguments, Compact runs silently and allows up to 7 retries.
		''' </summary>
		Function Compact(Optional silent As Boolean = True, Optional maxRetries As Integer = 7) As Boolean
		Function DBConnectionList() As String()

		Function CreateCommand() As IDbCommand
		Function CreateCommand(commandText As String) As IDbCommand
		Function CreateCommand(commandText As String, transaction As IDbTransaction) As IDbCommand

		''' <summary>
		''' Values after the command arrive as a ParamArray, so callers can pass them inline without
		''' building parameters first.
		''' </summary>
		Function ExecuteNonQuery(command As IDbCommand, ParamArray [params]() As Object) As Integer
		Function ExecuteReader(command As IDbCommand, ParamArray [params]() As Object) As IDataReader
		Function ExecuteScalar(command As IDbCommand, ParamArray [params]() As Object) As Object

		Function HasAccessToTable(tableName As String, accessType As DbAccessTypes) As Boolean
		Function IsDbWritable() As Boolean
		Function Restore(srcPath As String, Optional silent As Boolean = False) As Integer
		Function ShouldCompact() As Boolean

		ReadOnly Property CanBackup() As Boolean
		ReadOnly Property CanCompact() As Boolean
		ReadOnly Property CanRestore() As Boolean
		ReadOnly Property CanUpdate() As Boolean

		ReadOnly Property Connection() As IDbConnection
		ReadOnly Property DatabaseFormat() As DatabaseFormatTypes
		''' <summary>
		''' DatabaseMode is the only settable property on this contract; format and type are
		''' read-only.
		''' </summary>
		Property DatabaseMode() As DatabaseModeTypes
		ReadOnly Property DatabaseType() As DatabaseTypes

	End Interface
End Namespace
