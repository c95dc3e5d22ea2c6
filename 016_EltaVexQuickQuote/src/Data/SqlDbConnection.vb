' Wraps one SqlClient connection that callers open with a connection string, or with server,
' database and credential values, and then use to build commands, add typed parameters and run
' non-queries, readers and scalar queries. Values for a command travel as a flat name/value array
' that SetParameters writes into parameters already added to that command, so the
' Add...ParameterToCommand methods must run before the Execute call. The members reached through
' IJwDbConnection wrap the public methods in loops for two failures: a transport-level
' SqlException while the connection is not open, or the "requires an open and available
' Connection" InvalidOperationException. On either one they log it, reopen the same connection
' object through RefreshConnection and try again; any other exception is logged and rethrown.
' Every command, transaction and query runs on the one m_conn field, so OpenConnection has to be
' called first, and CloseDb or Dispose closes and disposes it.
Imports System.Data.SqlClient
Imports EltaVex.QuickQuote.Interfaces
Imports NLog

Namespace Data

	''' ------------------------------------------------------------------------------------------------------------------------
	''' <summary>
	'''  Represents connecting and setting parameters to a query. 
	''' Use the IDbConnection interface when possible.
	''' </summary>
	''' <remarks>
	''' This was originally designed to handle connections across different providers. 
	''' However OleDBProviderSetting does not implement IDBConnectionstring interface. Need to restructure and create IProviderConnectionString
	''' interface implemented by both OleDBProviderSetting and SqlProviderString
	''' 
	''' </remarks>
	''' ------------------------------------------------------------------------------------------------------------------------
	Public Class SqlDbConnection
        Implements IJwDbConnection
        Implements IDisposable
		''' -----------------------------------------------------------------------------
		''' Common RPC Errors
		''' Return error messages from the server side that occur during an rpc
		''' -----------------------------------------------------------------------------
		Const TRANSPORT_LEVEL_ERROR As Integer = -2146232060
		''' <summary>
		''' Shared by all instances, so log entries from every connection object go to the one class
		''' logger.
		''' </summary>
		Private Shared m_logger As Logger = LogManager.GetCurrentClassLogger()
		''' <summary>
		''' The default waits 500 ms before a retry whenever RefreshConnection finds another caller
		''' already holding the connection lock.
		''' </summary>
		Sub New()
			Me.New(500)
		End Sub
		Sub New(ByVal reconnectTimeOut As Integer)
			' Milliseconds; RefreshConnection adds a random 0 to 99 ms to this value, so the
			' default of 500 gives a wait of 500 to 599 ms.
			m_reconnectTimeOut = reconnectTimeOut
		End Sub


        ' IDisposable
        Protected Overridable Sub Dispose(disposing As Boolean)
            ' A second Dispose call skips the close, but the flag is still set again below.
            If Not Me.disposedValue Then
                If disposing Then
                    ' Only the managed path closes the connection; a call with disposing False
                    ' just marks the object disposed.
                    CloseConnection()
                End If
            End If
            Me.disposedValue = True
        End Sub

        ' This code added by Visual Basic to correctly implement the disposable pattern.
        Public Sub Dispose() Implements IDisposable.Dispose
            ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
            Me.Dispose(True)
            ' Dispose(True) has already released the connection, so the runtime is told it needs
            ' no finalization pass for this object.
            GC.SuppressFinalize(Me)
        End Sub

        Private Sub SetParameters(ByVal command As SqlCommand, ByVal paramsAndValues As Object())
			' The params are passed in as a name/value pair in an array
            Dim param As IDataParameter
			If Not paramsAndValues Is Nothing Then
				' Stepping by 2 from index 1 reads each value together with the name just before
				' it. If the array has an odd length, the last name has no value and is skipped.
				For idx As Integer = 1 To paramsAndValues.Length - 1 Step 2
                    ' The name is converted with CStr, so any object whose string form equals a
                    ' parameter name will match.
                    param = command.Parameters(CStr(paramsAndValues(idx - 1)))
                    Dim value = paramsAndValues(idx)
                    ' Strings and Guids go to DbCommandFunctions.SetParameterValue instead of
                    ' being assigned directly; every other type is handled in the Else branch.
                    If TypeOf value Is String Then
                        DbCommandFunctions.SetParameterValue(param, CStr(value))
                    ElseIf TypeOf paramsAndValues(idx) Is Guid Then
						DbCommandFunctions.SetParameterValue(param, CType(value, Guid))
					Else
                        ' An unset Date (Date.MinValue with unspecified kind) has a binary form of
                        ' 0. It is swapped for 1753-01-01, the earliest value the SQL Server
                        ' datetime type accepts, so the default Date does not fail on the server.
                        If TypeOf paramsAndValues(idx) Is Date AndAlso CDate(paramsAndValues(idx)).ToBinary() = 0 Then
                            param.Value = New Date(1753, 1, 1)
                        ElseIf value IsNot Nothing Then
                            param.Value = value
                        ElseIf param.IsNullable Then
                            param.Value = DBNull.Value
                        Else
                            param.Value = String.Empty
                        End If
                    End If
                Next
			End If
		End Sub
        ''' ------------------------------------------------------------------------------------------------------------------------
        '''  Creates a base sql connection string that works with most providers 
        ''' ------------------------------------------------------------------------------------------------------------------------
        Protected Function CreateConnectionString(ByVal serverName As String, ByVal databaseName As String, ByVal useWindowsAuth As Boolean _
                                          , ByVal username As String, ByVal password As String) As String
            ' Both branches turn on MultipleActiveResultSets, which lets a reader stay open while
            ' other commands run on the same connection.
            If useWindowsAuth = True Then
                ' Integrated security uses the Windows identity of the process, so the username
                ' and password are ignored on this path.
                Return String.Format("Data Source={0};Initial Catalog={1};Integrated Security=SSPI;MultipleActiveResultSets=true;", serverName, databaseName)
            Else
                ' The builder path maps any Nothing argument to an empty string before it assigns
                ' the value, because the builder properties are then read back into the final
                ' string.
                Dim builder As New SqlConnectionStringBuilder()
                builder.DataSource = If(serverName, String.Empty)
                builder.InitialCatalog = If(databaseName, String.Empty)
                builder.UserID = If(username, String.Empty)
                builder.Password = If(password, String.Empty)
                builder.MultipleActiveResultSets = True
                Return builder.ConnectionString
            End If
        End Function
        ''' <summary>
        ''' Builds the connection string and opens it in one call; the overridable overload that
        ''' takes a string does the actual open.
        ''' </summary>
        Public Overridable Sub OpenConnection(ByVal serverName As String, ByVal databaseName As String, ByVal useWindowsAuth As Boolean _
                    , ByVal username As String, ByVal password As String)
            OpenConnection(CreateConnectionString(serverName, databaseName, useWindowsAuth, username, password))
        End Sub
        Public Overridable Sub OpenConnection(ByVal connectionString As String)
            ' Nothing and "" are both rejected before any existing connection is touched.
            If String.IsNullOrEmpty(connectionString) Then
                Throw New ArgumentOutOfRangeException("connectionString", "The connection string cannot be empty.")
            Else
                ' Any earlier connection is closed and disposed before it is replaced, so
                ' reopening never leaves two live connections behind the field.
                CloseConnection()
                m_conn = New SqlClient.SqlConnection(connectionString)
                ' If Open throws, m_conn already refers to the new, unopened connection, and later
                ' calls see that object.
                m_conn.Open()
			End If
		End Sub

		''' ------------------------------------------------------------------------------------------------------------------------
		'''  Adds a DateTime parameter
		''' -------------------------------------------------------------------------------------------------------------------------
		Public Function AddDateTimeParameterToCommand(ByVal command As IDbCommand, ByVal parameterName As String) As IDataParameter Implements IJwDbConnection.AddDateTimeParameterToCommand
            ' All parameter helpers need a SqlCommand, because they add SqlParameter objects; an
            ' IDbCommand from another provider is rejected with ArgumentException.
            Dim sqlCmd As SqlCommand = TryCast(command, SqlCommand)
            If sqlCmd Is Nothing Then Throw New ArgumentException("Parameter does not represent a SqlCommand object", "command")
            ' Typed as SqlDbType.DateTime and marked nullable, so SetParameters writes DBNull for
            ' a Nothing value and 1753-01-01 for an unset Date.
            Dim param As New SqlParameter(parameterName, SqlDbType.DateTime)
            param.Direction = ParameterDirection.Input
            param.IsNullable = True
            sqlCmd.Parameters.Add(param)
            Return param
        End Function
        Public Function AddLongBinaryParameterToCommand(ByVal command As IDbCommand, ByVal parameterName As String) As IDataParameter Implements IJwDbConnection.AddLongBinaryParameterToCommand
            Dim sqlCmd As SqlCommand = TryCast(command, SqlCommand)
            If sqlCmd Is Nothing Then Throw New ArgumentException("Parameter does not represent a SqlCommand object", "command")
            ' Image is the SQL Server type used here for long binary data; it is nullable, so a
            ' Nothing value becomes DBNull.
            Dim param As New SqlParameter(parameterName, SqlDbType.Image)
            param.Direction = ParameterDirection.Input
            param.IsNullable = True
            sqlCmd.Parameters.Add(param)
            Return param
        End Function
        Public Function AddLongTextParameterToCommand(ByVal command As IDbCommand, ByVal parameterName As String) As IDataParameter Implements IJwDbConnection.AddLongTextParameterToCommand
            Dim sqlCmd As SqlCommand = TryCast(command, SqlCommand)
            If sqlCmd Is Nothing Then Throw New ArgumentException("Parameter does not represent a SqlCommand object", "command")
            ' Text parameters are created non-nullable, so SetParameters sends an empty string
            ' rather than DBNull when the value is Nothing.
            Dim param As New SqlParameter(parameterName, SqlDbType.Text)
            param.Direction = ParameterDirection.Input
            param.IsNullable = False
            ' A size of -1 sets no fixed length limit on the parameter.
            param.Size = -1
            sqlCmd.Parameters.Add(param)
            Return param
        End Function
        Public Function AddParameterToCommand(ByVal command As IDbCommand, ByVal parameterName As String, ByVal dbType As DbType, ByVal size As Integer,
                                          ByVal direction As ParameterDirection, ByVal isNullable As Boolean) As IDataParameter Implements IJwDbConnection.AddParameterToCommand
            Dim sqlCmd As SqlCommand = TryCast(command, SqlCommand)
            If sqlCmd Is Nothing Then Throw New ArgumentException("Parameter does not represent a SqlCommand object", "command")
            ' Unlike the typed helpers, this one takes a provider-neutral DbType that SqlParameter
            ' maps to its own SqlDbType, along with the caller's size, direction and nullability.
            Dim param As New SqlParameter()
            param.DbType = dbType
            param.Direction = direction
            param.IsNullable = isNullable
            param.ParameterName = parameterName
            param.Size = size
            sqlCmd.Parameters.Add(param)
            Return param
        End Function
        Public Function AddParameterWithValueToCommand(ByVal command As IDbCommand, ByVal parameterName As String, ByVal parameterValue As Object) As IDataParameter Implements IJwDbConnection.AddParameterWithValueToCommand
            Dim sqlCmd As SqlCommand = TryCast(command, SqlCommand)
            If sqlCmd Is Nothing Then Throw New ArgumentException("Parameter does not represent a SqlCommand object", "command")
            ' AddWithValue infers the SQL type from the runtime type of the value; this parameter
            ' is filled right away and does not need SetParameters.
            Return sqlCmd.Parameters.AddWithValue(parameterName, parameterValue)
        End Function

        Public Function BeginTransaction() As IDbTransaction Implements IJwDbConnection.BeginTransaction
            ' The transaction belongs to m_conn, so commands must be given it through
            ' CreateCommand(commandText, transaction) to run inside it.
            Return m_conn.BeginTransaction()
        End Function

        ''' <summary>
        ''' Shared by OpenConnection, CloseDb and Dispose; it does nothing when no connection was
        ''' ever opened.
        ''' </summary>
        Protected Sub CloseConnection()
            If m_conn IsNot Nothing Then
                ' The state is checked so that Close is only called on a connection that is not
                ' already closed.
                If m_conn.State <> System.Data.ConnectionState.Closed Then
                    m_conn.Close()
                End If
                ' Disposal happens even when the connection was already closed, which releases the
                ' object after a failed open too.
                m_conn.Dispose()
            End If
        End Sub
        ''' <summary>
        ''' Called only from the retry loops. The thread that wins the lock on m_conn closes and
        ''' reopens that same object, so commands already bound to it stay usable. A thread that
        ''' loses the lock waits instead, on the view that another thread is already refreshing, and
        ''' then returns to its loop to retry.
        ''' </summary>
        Private Sub RefreshConnection()
            If Threading.Monitor.TryEnter(m_conn) Then
                Try
                    ' Errors from Close are only logged, so the reopen below is still attempted.
                    m_conn.Close()
                Catch ex As Exception
                    m_logger.ErrorException("An error occurred while closing the connection.", ex)
                End Try
                Try
                    ' Reopening reuses the connection string the object was built with.
                    m_conn.Open()
                    m_logger.Info("The connection was refreshed successfully.")
                Catch ex As Exception
                    m_logger.ErrorException("An error occurred while opening the connection.", ex)
                    ' This rethrow happens while the caller is inside a Catch block, so it leaves
                    ' the caller's While loop and ends the retries with the open error.
                    Throw
                Finally
                    Threading.Monitor.Exit(m_conn)
                End Try
            Else
                ' Adding a random 0 to 99 ms spreads out the next retries of threads that all hit
                ' the same failure.
                Threading.Thread.Sleep(m_reconnectTimeOut + New Random().Next(0, 100))
            End If
        End Sub
        ''' <summary>
        ''' Public interface entry point for the same close-and-dispose step that Dispose uses.
        ''' </summary>
        Public Sub CloseDb() Implements IJwDbConnection.CloseDb
            CloseConnection()
        End Sub
        ''' ------------------------------------------------------------------------------------------------------------------------
        ''' Interface
        ''' ------------------------------------------------------------------------------------------------------------------------
        Private ReadOnly Property IJwDbConnection_Connection As IDbConnection Implements IJwDbConnection.Connection
            Get
                ' The interface sees the connection only as IDbConnection; derived classes use the
                ' typed Connection property below.
                Return m_conn
            End Get
        End Property
        Protected ReadOnly Property Connection() As SqlClient.SqlConnection
            Get
                Return m_conn
            End Get
        End Property
        Public Function CreateCommand() As IDbCommand Implements IJwDbConnection.CreateCommand
            ' Needs an opened connection; before OpenConnection, m_conn is Nothing and this call
            ' throws.
            Return m_conn.CreateCommand()
        End Function
        ''' <summary>
        ''' Passing Nothing for the transaction means no Transaction is assigned to the command.
        ''' </summary>
        Public Function CreateCommand(ByVal commandText As String) As IDbCommand Implements IJwDbConnection.CreateCommand
            Return CreateCommand(commandText, Nothing)
        End Function
        Public Function CreateCommand(ByVal commandText As String, ByVal transaction As IDbTransaction) As IDbCommand Implements IJwDbConnection.CreateCommand
            ' The command is bound to m_conn when it is created, so a later RefreshConnection that
            ' reopens the same object keeps it usable.
            Dim command As SqlCommand = m_conn.CreateCommand
            command.CommandText = commandText
            command.CommandType = CommandType.Text
            ' Transaction is ambitious on SqlCommand.
            If transaction IsNot Nothing Then command.Transaction = transaction
            ' CommandType is always Text here, so stored procedures have to be called with EXEC
            ' text or with a command set up by the caller.
            Return command
        End Function

        ''' <summary>
        ''' A fixed value that tells callers of the interface which SQL dialect this connection
        ''' uses.
        ''' </summary>
        Public ReadOnly Property DatabaseFormat As DatabaseFormatTypes Implements IJwDbConnection.DatabaseFormat
            Get
                Return DatabaseFormatTypes.SQL
            End Get
        End Property

        Private Function IJwDbConnection_ExecuteNonQuery(commandText As String) As Integer Implements IJwDbConnection.ExecuteNonQuery
            ' This retries with no limit while the failure is a SqlException that leaves the
            ' connection not open or a command on a connection that is not open. It
            ' reconnects before each retry. Every other exception is logged and rethrown. A new
            ' command is built on each pass.
            While True
                Try
                    ' The command is disposed after each attempt, even when the attempt throws.
                    Using cmd As IDbCommand = CreateCommand(commandText)
                        Return ExecuteNonQuery(cmd, Nothing)
                    End Using
                Catch ex As SqlException When ex.ErrorCode = TRANSPORT_LEVEL_ERROR AndAlso m_conn.State <> System.Data.ConnectionState.Open
                    m_logger.ErrorException("commandText=" & commandText, ex)
                    RefreshConnection()
                Catch ex As InvalidOperationException When ex.Message.Contains("requires an open and available Connection")
                    m_logger.ErrorException("commandText=" & commandText, ex)
                    RefreshConnection()
                Catch ex As Exception
                    m_logger.ErrorException("commandText=" & commandText, ex)
                    Throw
                End Try
            End While
        End Function
        Private Function IJwDbConnection_ExecuteNonQuery(ByVal command As IDbCommand, ByVal ParamArray params As Object()) As Integer Implements IJwDbConnection.ExecuteNonQuery
            ' Same retry loop as the text overload, except that the caller's command object is
            ' reused on every pass and SetParameters writes the parameter values again each time.
            While True
                Try
                    Return ExecuteNonQuery(command, params)
                Catch ex As SqlException When ex.ErrorCode = TRANSPORT_LEVEL_ERROR AndAlso m_conn.State <> System.Data.ConnectionState.Open
                    m_logger.ErrorException("command.CommandText=" & command.CommandText, ex)
                    RefreshConnection()
                Catch ex As InvalidOperationException When ex.Message.Contains("requires an open and available Connection")
                    m_logger.ErrorException("command.CommandText=" & command.CommandText, ex)
                    RefreshConnection()
                Catch ex As Exception
                    m_logger.ErrorException("command.CommandText=" & command.CommandText, ex)
                    Throw
                End Try
            End While
        End Function
        ''' <summary>
        ''' Returns 0 without running anything when the command is not a SqlCommand; otherwise it
        ''' returns the affected-row count reported by SqlClient.
        ''' </summary>
        Public Function ExecuteNonQuery(ByVal command As IDbCommand, ByVal ParamArray params As Object()) As Integer
            Dim lCtrl As SqlCommand = TryCast(command, SqlCommand)
            Dim lRetVal As Integer
            If lCtrl IsNot Nothing Then
                SetParameters(lCtrl, params)
                lRetVal = lCtrl.ExecuteNonQuery
            End If
            Return lRetVal
        End Function
        ''' <summary>
        ''' Same retry loop, built around the public text overload of ExecuteReader.
        ''' </summary>
        Private Function IJwDbConnection_ExecuteReader(ByVal commandText As String) As IDataReader Implements IJwDbConnection.ExecuteReader
            While True
                Try
                    Return ExecuteReader(commandText)
                Catch ex As SqlException When ex.ErrorCode = TRANSPORT_LEVEL_ERROR AndAlso m_conn.State <> System.Data.ConnectionState.Open
                    m_logger.ErrorException("commandText=" & commandText, ex)
                    RefreshConnection()
                Catch ex As InvalidOperationException When ex.Message.Contains("requires an open and available Connection")
                    m_logger.ErrorException("commandText=" & commandText, ex)
                    RefreshConnection()
                Catch ex As Exception
                    m_logger.ErrorException("commandText=" & commandText, ex)
                    Throw
                End Try
            End While
        End Function
        ''' <summary>
        ''' Used directly by GetConnectionList; callers must check for Nothing, because a query that
        ''' returns no rows gives no reader.
        ''' </summary>
        Public Function ExecuteReader(ByVal commandText As String) As IDataReader
            Using cmd As IDbCommand = CreateCommand(commandText, Nothing)
                Return ExecuteReader(cmd, Nothing)
            End Using
        End Function
        ''' <summary>
        ''' Same retry loop for a caller-supplied command and its name/value array.
        ''' </summary>
        Private Function IJwDbConnection_ExecuteReader(ByVal command As IDbCommand, ByVal ParamArray params As Object()) As IDataReader Implements IJwDbConnection.ExecuteReader
            While True
                Try
                    Return ExecuteReader(command, params)
                Catch ex As SqlException When ex.ErrorCode = TRANSPORT_LEVEL_ERROR AndAlso m_conn.State <> System.Data.ConnectionState.Open
                    m_logger.ErrorException("command.CommandText=" & command.CommandText, ex)
                    RefreshConnection()
                Catch ex As InvalidOperationException When ex.Message.Contains("requires an open and available Connection")
                    m_logger.ErrorException("command.CommandText=" & command.CommandText, ex)
                    RefreshConnection()
                Catch ex As Exception
                    m_logger.ErrorException("command.CommandText=" & command.CommandText, ex)
                    Throw
                End Try
            End While
        End Function
        ''' <summary>
        ''' The returned reader is left open on m_conn, so the caller owns it and must close it.
        ''' Multiple active result sets allow other commands to run meanwhile.
        ''' </summary>
        Public Function ExecuteReader(ByVal command As IDbCommand, ByVal ParamArray params As Object()) As IDataReader
            Dim lCtrl As SqlCommand = TryCast(command, SqlCommand)
            Dim ldr As SqlDataReader = Nothing
            If lCtrl IsNot Nothing Then
                SetParameters(lCtrl, params)
                ldr = lCtrl.ExecuteReader
                ' An empty result is closed here and reported as Nothing rather than as an empty
                ' reader, so callers never get a reader with zero rows.
                If Not (ldr.HasRows) Then
                    ldr.Close()
                    ldr = Nothing
                End If
            End If
            Return ldr
        End Function
        ''' <summary>
        ''' Wraps a text query in a command that is disposed on return; the command has no
        ''' parameters, so Nothing is passed for the array.
        ''' </summary>
        Public Function ExecuteScalar(ByVal commandText As String) As Object
            Using cmd As IDbCommand = CreateCommand(commandText)
                Return ExecuteScalar(cmd, Nothing)
            End Using
        End Function

        ''' <summary>
        ''' Same retry loop around the text scalar query.
        ''' </summary>
        Private Function IJwDbConnection_ExecuteScalar(ByVal commandText As String) As Object Implements IJwDbConnection.ExecuteScalar
            While True
                Try
                    Return ExecuteScalar(commandText)
                Catch ex As SqlException When ex.ErrorCode = TRANSPORT_LEVEL_ERROR AndAlso m_conn.State <> System.Data.ConnectionState.Open
                    m_logger.ErrorException("commandText=" & commandText, ex)
                    RefreshConnection()
                Catch ex As InvalidOperationException When ex.Message.Contains("requires an open and available Connection")
                    m_logger.ErrorException("commandText=" & commandText, ex)
                    RefreshConnection()
                Catch ex As Exception
                    m_logger.ErrorException("commandText=" & commandText, ex)
                    Throw
                End Try
            End While
        End Function

        ''' <summary>
        ''' Same retry loop for a parameterized command; parameters are written again before each
        ''' retry.
        ''' </summary>
        Private Function IJwDbConnection_ExecuteScalar(ByVal command As IDbCommand, ByVal ParamArray params As Object()) As Object Implements IJwDbConnection.ExecuteScalar
            While True
                Try
                    Return ExecuteScalar(command, params)
                Catch ex As SqlException When ex.ErrorCode = TRANSPORT_LEVEL_ERROR AndAlso m_conn.State <> System.Data.ConnectionState.Open
                    m_logger.ErrorException("command.CommandText=" & command.CommandText, ex)
                    RefreshConnection()
                Catch ex As InvalidOperationException When ex.Message.Contains("requires an open and available Connection")
                    m_logger.ErrorException("command.CommandText=" & command.CommandText, ex)
                    RefreshConnection()
                Catch ex As Exception
                    m_logger.ErrorException("command.CommandText=" & command.CommandText, ex)
                    Throw
                End Try
            End While
        End Function
        ''' <summary>
        ''' Returns Nothing for a command that is not a SqlCommand. For a SqlCommand it returns the
        ''' first column of the first row, which ExecuteScalar gives as Nothing when there are no
        ''' rows.
        ''' </summary>
        Public Function ExecuteScalar(ByVal command As IDbCommand, ByVal ParamArray params As Object()) As Object
            Dim lCtrl As SqlCommand = TryCast(command, SqlCommand)
            Dim lRetVal As Object = Nothing
            If lCtrl IsNot Nothing Then
                SetParameters(lCtrl, params)
                lRetVal = lCtrl.ExecuteScalar()
            End If
            Return lRetVal
        End Function
        ''' <summary>
        ''' Same retry loop; the log message is empty because this call has no arguments to record.
        ''' </summary>
        Private Function IJwDbConnection_GetConnectionList() As List(Of String) Implements IJwDbConnection.GetConnectionList
            While True
                Try
                    Return GetConnectionList()
                Catch ex As SqlException When ex.ErrorCode = TRANSPORT_LEVEL_ERROR AndAlso m_conn.State <> System.Data.ConnectionState.Open
                    m_logger.ErrorException(String.Empty, ex)
                    RefreshConnection()
                Catch ex As InvalidOperationException When ex.Message.Contains("requires an open and available Connection")
                    m_logger.ErrorException(String.Empty, ex)
                    RefreshConnection()
                Catch ex As Exception
                    m_logger.ErrorException(String.Empty, ex)
                    Throw
                End Try
            End While
        End Function
        ''' <summary>
        ''' Lists the distinct login names of server processes whose uid matches a user in the
        ''' current database's sysusers, leaving out empty names and the sa login.
        ''' </summary>
        Public Function GetConnectionList() As List(Of String)
            Dim retVal As List(Of String) = New List(Of String)()
            ' ExecuteReader gives Nothing when the join returns no rows, so the list then comes
            ' back empty.
            Using dr As IDataReader = ExecuteReader("SELECT DISTINCT loginname FROM master..sysprocesses AS p INNER JOIN sysusers AS u ON p.uid = u.uid")
                If dr IsNot Nothing Then
                    While dr.Read
                        Dim loginName As String = CStr(dr("loginname"))
                        ' The sa check ignores case, so "SA" and "Sa" are dropped as well.
                        If Not String.IsNullOrEmpty(loginName) AndAlso Not String.Equals(loginName, "sa", StringComparison.OrdinalIgnoreCase) Then
                            retVal.Add(loginName)
                        End If
                    End While
                    dr.Close()
                End If
            End Using
            GetConnectionList = retVal
        End Function
        ''' <summary>
        ''' Same retry loop around the permission check.
        ''' </summary>
        Private Function IJwDbConnection_HasAccessToTable(ByVal tableName As String, ByVal accessType As DbAccessTypes) As Boolean Implements IJwDbConnection.HasAccessToTable
            While True
                Try
                    Return HasAccessToTable(tableName, accessType)
                Catch ex As SqlException When ex.ErrorCode = TRANSPORT_LEVEL_ERROR AndAlso m_conn.State <> System.Data.ConnectionState.Open
                    m_logger.ErrorException($"tableName={tableName}, accessType={accessType}", ex)
                    RefreshConnection()
                Catch ex As InvalidOperationException When ex.Message.Contains("requires an open and available Connection")
                    m_logger.ErrorException($"tableName={tableName}, accessType={accessType}", ex)
                    RefreshConnection()
                Catch ex As Exception
                    m_logger.ErrorException($"tableName={tableName}, accessType={accessType}", ex)
                    Throw
                End Try
            End While
        End Function
        ''' <summary>
        ''' Reads the permission bitmap that SQL Server's PERMISSIONS function returns for the table
        ''' and grants access only if every bit in accessType is set.
        ''' </summary>
        Public Function HasAccessToTable(ByVal tableName As String, ByVal accessType As DbAccessTypes) As Boolean
            Const SQL As String = "SELECT PERMISSIONS(OBJECT_ID(@tableName))"
            ' Nothing assigned to an Integer gives 0, so no bits are granted unless the query
            ' returns a non-null value.
            Dim retVal As Integer = Nothing 'Assume No Access
            Using cmd As New SqlClient.SqlCommand(SQL, m_conn)
                ' A Nothing table name is sent as an empty string, because AddWithValue needs a
                ' value to infer the parameter type from.
                cmd.Parameters.AddWithValue("@tableName", If(tableName, String.Empty))
                Using dr As SqlClient.SqlDataReader = cmd.ExecuteReader
                    ' The query returns one row, but if there were more, the last non-null value
                    ' would be the one kept.
                    While dr.Read
                        If Not (dr.IsDBNull(0)) Then
                            retVal = dr(0)
                        End If
                    End While
                End Using
            End Using
            ' Example: a bitmap of 3 with accessType 1 gives 3 And 1 = 1, which equals 1, so the
            ' result is True. With accessType 6 it gives 3 And 6 = 2, which is not 6, so the
            ' result is False. An accessType of 0 always gives True.
            Dim result As Integer = retVal And CInt(accessType)
            Return result = CInt(accessType)
        End Function

        ''' <summary>
        ''' The public form runs once with no retry; the interface form below adds the retry loop
        ''' around the same shared helper.
        ''' </summary>
        Public Function ColumnExists(ByVal tableName As String, ByVal columnName As String) As Boolean
            Return DbConnectionFunctions.ColumnExists(m_conn, tableName, columnName)
        End Function

        ''' <summary>
        ''' Calls DbConnectionFunctions directly instead of the public ColumnExists, wrapped in the
        ''' usual retry loop.
        ''' </summary>
        Private Function IJwDbConnection_ColumnExists(ByVal tableName As String, ByVal columnName As String) As Boolean Implements IJwDbConnection.ColumnExists
            While True
                Try
                    Return DbConnectionFunctions.ColumnExists(m_conn, tableName, columnName)
                Catch ex As SqlException When ex.ErrorCode = TRANSPORT_LEVEL_ERROR AndAlso m_conn.State <> System.Data.ConnectionState.Open
                    m_logger.ErrorException($"tableName={tableName}, columnName={columnName}", ex)
                    RefreshConnection()
                Catch ex As InvalidOperationException When ex.Message.Contains("requires an open and available Connection")
                    m_logger.ErrorException($"tableName={tableName}, columnName={columnName}", ex)
                    RefreshConnection()
                Catch ex As Exception
                    m_logger.ErrorException($"tableName={tableName}, columnName={columnName}", ex)
                    Throw
                End Try
            End While
        End Function

        ''' <summary>
        ''' Runs once with no retry; callers that go through IJwDbConnection get the retrying
        ''' version.
        ''' </summary>
        Public Function TableExists(ByVal tableName As String) As Boolean
            Return DbConnectionFunctions.TableExists(m_conn, tableName)
        End Function

        ''' <summary>
        ''' Same retry loop around the shared table lookup.
        ''' </summary>
        Private Function IJwDbConnection_TableExists(ByVal tableName As String) As Boolean Implements IJwDbConnection.TableExists
            While True
                Try
                    Return DbConnectionFunctions.TableExists(m_conn, tableName)
                Catch ex As SqlException When ex.ErrorCode = TRANSPORT_LEVEL_ERROR AndAlso m_conn.State <> System.Data.ConnectionState.Open
                    m_logger.ErrorException("tableName=" & tableName, ex)
                    RefreshConnection()
                Catch ex As InvalidOperationException When ex.Message.Contains("requires an open and available Connection")
                    m_logger.ErrorException("tableName=" & tableName, ex)
                    RefreshConnection()
                Catch ex As Exception
                    m_logger.ErrorException("tableName=" & tableName, ex)
                    Throw
                End Try
            End While
        End Function


        ''' <summary>
        ''' The single connection behind every command, reader, transaction and lookup in this
        ''' class; it is Nothing until OpenConnection succeeds.
        ''' </summary>
        Dim m_conn As SqlClient.SqlConnection = Nothing
        ''' <summary>
        ''' Base wait in milliseconds for a thread that cannot take the refresh lock.
        ''' </summary>
        Dim m_reconnectTimeOut As Integer = 0

        ''' <summary>
        ''' Set by Dispose(disposing) so the close runs only on the first call.
        ''' </summary>
        Private disposedValue As Boolean ' To detect redundant calls

    End Class

End Namespace
