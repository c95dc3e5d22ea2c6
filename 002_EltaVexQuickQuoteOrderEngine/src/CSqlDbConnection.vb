' Wraps a SQL Server connection from the base Data.SqlDbConnection behind the IJwDbConnection
' interface, adding argument checks, failure codes and a schema check. Connect records the
' database type and hands off to OpenConnection, which rejects a missing server or database name,
' builds a connection string and opens it through SafeOpenConnection, so failures come back as a
' ConnectionFailureTypes code and a message instead of an exception. After each open attempt, if
' the order engine holds this object as its customer or quotes connection, the matching command
' set on g_rDBDriver is refreshed. The interface members are private and mostly forward to the
' base class inside the HuntERR31 error pattern, while backup, restore, compact and mode changes
' return fixed values or are refused. IsValidDatabase needs an open connection and looks for the
' Quote and LineItem tables and the VersionInfo.DBVersion column.
Imports System.Data
Imports System.Data.SqlClient
Imports EltaVex.QuickQuote.Interfaces.OrderEngine

''' <summary>
''' Every IJwDbConnection member is implemented by a Private method, so callers reach those members
''' only through an IJwDbConnection reference.
''' </summary>
Friend Class CSqlDbConnection
  Inherits Data.SqlDbConnection
  Implements IJwDbConnection

  ''' <summary>
  ''' Only read by the DatabaseMode getter, and the setter refuses every change, so this keeps the
  ''' enum's default value.
  ''' </summary>
  Private m_databaseMode As DatabaseModeTypes
  ''' <summary>
  ''' Set by Connect before the open is attempted, and read by IsValidDatabase and the DatabaseType
  ''' property.
  ''' </summary>
  Private m_databaseType As DatabaseTypes
  ''' <summary>
  ''' Read from the container when the object is built, so the container's OrderEngine must exist by
  ''' then; OpenConnection compares its connections with this object by reference.
  ''' </summary>
  Private m_orderEngine As IOrderEngine = MyQuickQuoteContainerProperty.QQContainer.OrderEngine
  ''' <summary>
  ''' Nothing in this class assigns any of the four flags, so CanBackup, CanCompact, CanRestore and
  ''' CanUpdate all report False.
  ''' </summary>
  Private m_canBackup As Boolean = False
  Private m_canCompact As Boolean = False
  Private m_canRestore As Boolean = False
  Private m_canUpdate As Boolean = False

  ''' <summary>
  ''' The Nothing and String.Empty passed for the ByRef error arguments are temporaries, so this
  ''' overload drops the failure code and message and its caller cannot tell whether the open
  ''' worked.
  ''' </summary>
  Friend Sub Connect(ByVal serverName As String, ByVal databaseName As String,
                   ByVal useWindowsAuth As Boolean, ByVal username As String,
                   ByVal password As String, ByVal dbType As DatabaseTypes)
    Call Connect(serverName, databaseName, useWindowsAuth, username, password, dbType, Nothing, String.Empty)
  End Sub

  Friend Sub Connect(ByVal serverName As String, ByVal databaseName As String, ByVal useWindowsAuth As Boolean,
                   ByVal username As String, ByVal password As String, ByVal dbType As DatabaseTypes,
                   ByRef errorCode As ConnectionFailureTypes, ByRef errorDescription As String)
    On Error GoTo ProcError

    ' Stored before opening, so DatabaseType reports the requested type even when the open fails.
    m_databaseType = dbType

    ' Open failures come back through errorCode and errorDescription; only errors raised outside
    ' SafeOpenConnection reach ProcError.
    Call OpenConnection(serverName, databaseName, useWindowsAuth, username, password, errorCode, errorDescription)

    Exit Sub
ProcError:
    ' ErrMustStop chooses between Resume, which re-runs the statement that failed, and passing the
    ' routine name and arguments to ErrorIn; every handler in the class ends this way.
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("CSqlDbConnection.Connect(serverName,databaseName,useWindowsAuth,username,password,dbType,errorCode,errorDescription)",
                            New Object() {serverName, databaseName, useWindowsAuth, username, password, dbType, errorCode, errorDescription}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  ''' <summary>
  ''' Returns True without any check unless m_databaseType is Sql; for Sql the connection must
  ''' already be open, because GetSchema on a closed SqlConnection raises an error that goes to
  ''' ProcError.
  ''' </summary>
  Friend Function IsValidDatabase() As Boolean
    On Error GoTo ProcError

    Dim blnIsValid As Boolean = True
    Dim sqlConn As SqlConnection = MyBase.Connection

    If m_databaseType = DatabaseTypes.Sql Then
      'Check if there is a table named Quote... if not, then invalid...
      If blnIsValid Then
        ' The restrictions are catalog, schema and table name, so the two Nothing entries match a
        ' Quote table in any catalog or schema; zero rows means it is absent.
        Using dtCheck1 As DataTable = sqlConn.GetSchema("Tables", {Nothing, Nothing, "Quote"})
          ' Check if the schema includes a table named "Quote".
          If dtCheck1.Rows.Count = 0 Then blnIsValid = False
        End Using
      End If


      'Check if there is a table named LineItem... if not, then invalid...
      If blnIsValid Then
        ' Runs only if Quote was found; once one check fails, the later ones are skipped.
        Using dtCheck2 As DataTable = sqlConn.GetSchema("Tables", {Nothing, Nothing, "LineItem"})
          ' Check if the schema includes a table named "LineItem".
          If dtCheck2.Rows.Count = 0 Then blnIsValid = False
        End Using
      End If

      'Check if there is a column named DBVersion in a table named VersionInfo
      If blnIsValid Then
        ' In the Columns collection the fourth restriction is the column name; a database with
        ' Quote and LineItem but no VersionInfo table therefore returns False here.
        Using dtCheck3 As DataTable = sqlConn.GetSchema("Columns", {Nothing, Nothing, "VersionInfo", "DBVersion"})
          ' Check if the schema includes a column named "DBVersion" in the table "VersionInfo".
          If dtCheck3.Rows.Count = 0 Then blnIsValid = False
        End Using
      End If
    End If

    Return blnIsValid

ProcError:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("CSqlDbConnection.IsValidDatabase", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  ''' <summary>
  ''' The server name is checked before the database name, so with both empty the result is
  ''' ServerIsRequired; username and password are not checked here and go into the connection string
  ''' as given.
  ''' </summary>
  Public Overloads Sub OpenConnection(ByVal serverName As String, ByVal databaseName As String, ByVal useWindowsAuth As Boolean, ByVal username As String, ByVal password As String, ByRef errorCode As ConnectionFailureTypes, ByRef errorDescription As String)
    On Error GoTo ProcError

    If String.IsNullOrEmpty(serverName) Then
      errorCode = ConnectionFailureTypes.ServerIsRequired
      errorDescription = "Server name not specified."
      Exit Sub
    End If

    If String.IsNullOrEmpty(databaseName) Then
      errorCode = ConnectionFailureTypes.DatabaseIsRequired
      errorDescription = "Database name not specified."
      Exit Sub
    End If

    ' CreateConnectionString comes from the base class and also receives the Windows-auth flag.
    Dim connectionString As String = CreateConnectionString(serverName, databaseName, useWindowsAuth, username, password)

    ' This path also goes through the connection-string overload, so the order-engine refresh
    ' there runs for it too.
    Call OpenConnection(connectionString, errorCode, errorDescription)

    Exit Sub
ProcError:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("SqlDbConnection.OpenConnection(serverName,databaseName,useWindowsAuth,username,password,errorCode,errorDescription)",
                            New Object() {serverName, databaseName, useWindowsAuth, username, password, errorCode, errorDescription}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  ''' <summary>
  ''' Only an empty or Nothing string is rejected here; the rest of the string is checked when the
  ''' open is attempted.
  ''' </summary>
  Public Overloads Sub OpenConnection(ByVal connectionString As String, ByRef errorCode As ConnectionFailureTypes, ByRef errorDescription As String)
    On Error GoTo ProcError
    If String.IsNullOrEmpty(connectionString) Then
      errorCode = ConnectionFailureTypes.ConnectionStringExpected
      errorDescription = "Connection string not provided."
      Exit Sub
    End If

    Call SafeOpenConnection(connectionString, errorCode, errorDescription)

    ' These refreshes run whether or not the open succeeded, because errorCode is not read; if the
    ' order engine uses this one object for both customer and quotes data, both command sets are
    ' rebuilt.
    If m_orderEngine.CustomerDbConnection Is Me Then
      g_rDBDriver.RefreshCustomerDbCommands()
    End If

    If m_orderEngine.QuotesDbConnection Is Me Then
      g_rDBDriver.RefreshQuotesDbCommands()
    End If

    Exit Sub
ProcError:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("SqlDbConnection.OpenConnection(connectionString,errorCode,errorDescription)",
                            New Object() {connectionString, errorCode, errorDescription}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  ''' <summary>
  ''' Opens the connection and reports a failure through errorCode and errorDescription instead
  ''' of raising it.
  ''' </summary>
  Private Sub SafeOpenConnection(ByVal connectionString As String, ByRef errorCode As ConnectionFailureTypes, ByRef errorDescription As String)
    Try
      ' errorCode becomes Success only after the base open returns, so any exception leaves it at
      ' the value a Catch chose.
      MyBase.OpenConnection(connectionString)
      errorCode = ConnectionFailureTypes.Success
    Catch ex As SqlException
      ' The server's login failure (18456), an unknown database (4060) and a connection-level
      ' error (class 20 and above: no server answers) get the codes that the callers tell apart.
      errorCode = If(ex.Number = 18456, ConnectionFailureTypes.LoginFailed, If(ex.Number = 4060, ConnectionFailureTypes.DatabaseNotFound, If(ex.Class >= 20, ConnectionFailureTypes.ServerNotFound, ConnectionFailureTypes.Unknown)))
      ' The number tests above come before the class test: Number 4060 gives DatabaseNotFound
      ' whatever its Class, 18456 stays LoginFailed even at Class 20 or above, and any other
      ' number below Class 20 gives Unknown.
      errorDescription = ex.Message
    Catch ex As Exception
      errorCode = ConnectionFailureTypes.Unknown
      errorDescription = ex.Message
    End Try
  End Sub

  ''' <summary>
  ''' Reports False without backing anything up; the path and zip flag are ignored.
  ''' </summary>
  Private Function IDbConnection_Backup(ByVal isBackupPath As String, Optional ByVal ibZipFile As Boolean = False) As Boolean Implements IJwDbConnection.Backup
    On Error GoTo ProcError

    Return False

ProcError:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("CSqlDbConnection.IDbConnection_Backup(isBackupPath,ibZipFile)", New Object() {isBackupPath, ibZipFile}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  ''' <summary>
  ''' The returned transaction is the kind the CreateCommand overload that takes a transaction
  ''' accepts.
  ''' </summary>
  Private Function IDbConnection_BeginTransaction() As IDbTransaction Implements IJwDbConnection.BeginTransaction
    On Error GoTo ProcError

    Return MyBase.BeginTransaction

ProcError:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("CSqlDbConnection.IDbConnection_BeginTransaction", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  Private ReadOnly Property IDbConnection_CanBackup As Boolean Implements IJwDbConnection.CanBackup
    Get
      Return m_canBackup
    End Get
  End Property

  Private ReadOnly Property IDbConnection_CanCompact As Boolean Implements IJwDbConnection.CanCompact
    Get
      Return m_canCompact
    End Get
  End Property

  Private ReadOnly Property IDbConnection_CanRestore As Boolean Implements IJwDbConnection.CanRestore
    Get
      Return m_canRestore
    End Get
  End Property

  Private ReadOnly Property IDbConnection_CanUpdate As Boolean Implements IJwDbConnection.CanUpdate
    Get
      Return m_canUpdate
    End Get
  End Property

  ''' <summary>
  ''' This is the same underlying connection that IsValidDatabase queries.
  ''' </summary>
  Private ReadOnly Property IDbConnection_Connection As IDbConnection Implements IJwDbConnection.Connection
    Get
      Return MyBase.Connection
    End Get
  End Property

  Private ReadOnly Property IDbConnection_DatabaseFormat As DatabaseFormatTypes Implements IJwDbConnection.DatabaseFormat
    Get
      Return MyBase.DatabaseFormat
    End Get
  End Property

  Private Property IDbConnection_DatabaseMode As DatabaseModeTypes Implements IJwDbConnection.DatabaseMode
    Get
      Return m_databaseMode
    End Get
    Set(ByVal value As DatabaseModeTypes)
      On Error GoTo ProcError
      ' Under On Error GoTo the Throw does not leave the setter directly; it jumps to ProcError,
      ' so ErrorIn handles the refusal.
      Throw New InvalidOperationException("Cannot change mode on SQL Server databases.")
      Exit Property
ProcError:
      If HuntERR31.HuntERR31.ErrMustStop() Then Resume
      ' Here value is passed on its own, not wrapped in an Object array as in the other handlers.
      HuntERR31.HuntERR31.ErrorIn("CSqlDbConnection.IDbConnection_DatabaseMode(value)", value, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Set
  End Property

  Private ReadOnly Property IDbConnection_DatabaseType() As DatabaseTypes Implements IJwDbConnection.DatabaseType
    Get
      Return m_databaseType
    End Get
  End Property

  Private Sub IDbConnection_CloseDb() Implements IJwDbConnection.CloseDb
    On Error GoTo ProcError

    Call MyBase.CloseDb()

    Exit Sub
ProcError:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("CSqlDbConnection.IDbConnection_CloseDb", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Sub

  ''' <summary>
  ''' Returns True with nothing done; the silent flag and retry count are ignored.
  ''' </summary>
  Private Function IDbConnection_Compact(Optional ByVal ibSilent As Boolean = True, Optional ByVal iiMaxRetries As Integer = 7) As Boolean Implements IJwDbConnection.Compact
    On Error GoTo ProcError

    Return True

ProcError:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("CSqlDbConnection.IDbConnection_Compact(ibSilent,iiMaxRetries)", New Object() {ibSilent, iiMaxRetries}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  ''' <summary>
  ''' Converts the base class's connection list into a String array.
  ''' </summary>
  Private Function IDbConnection_DBConnectionList() As String() Implements IJwDbConnection.DBConnectionList
    On Error GoTo ProcError

    Return MyBase.GetConnectionList.ToArray

ProcError:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("CSqlDbConnection.IDbConnection_DBConnectionList()", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  Private Function IDbConnection_AddDateTimeParameterToCommand(ByVal command As IDbCommand, ByVal parameterName As String) As IDataParameter Implements IJwDbConnection.AddDateTimeParameterToCommand
    On Error GoTo ProcError

    Return MyBase.AddDateTimeParameterToCommand(command, parameterName)

ProcError:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("CSqlDbConnection.IDbConnection_AddDateTimeParameterToCommand(command,parameterName)", New Object() {command, parameterName}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  Private Function IDbConnection_AddLongBinaryParameterToCommand(ByVal command As IDbCommand, ByVal parameterName As String) As IDataParameter Implements IJwDbConnection.AddLongBinaryParameterToCommand
    On Error GoTo ProcError

    Return MyBase.AddLongBinaryParameterToCommand(command, parameterName)

ProcError:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("CSqlDbConnection.IDbConnection_AddLongBinaryParameterToCommand(command,parameterName)", New Object() {command, parameterName}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  Private Function IDbConnection_AddLongTextParameterToCommand(ByVal command As IDbCommand, ByVal parameterName As String) As IDataParameter Implements IJwDbConnection.AddLongTextParameterToCommand
    On Error GoTo ProcError

    Return MyBase.AddLongTextParameterToCommand(command, parameterName)

ProcError:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("CSqlDbConnection.IDbConnection_AddLongTextParameterToCommand(command,parameterName)", New Object() {command, parameterName}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  ''' <summary>
  ''' Defaults are Int32, size 0, input direction and not nullable, and all six arguments are
  ''' forwarded unchanged.
  ''' </summary>
  Private Function IDbConnection_AddParameterToCommand(ByVal command As IDbCommand, ByVal parameterName As String, Optional ByVal dbType As DbType = DbType.Int32, Optional ByVal size As Integer = 0, Optional ByVal direction As ParameterDirection = ParameterDirection.Input, Optional ByVal isNullable As Boolean = False) As IDataParameter Implements IJwDbConnection.AddParameterToCommand
    On Error GoTo ProcError

    Return MyBase.AddParameterToCommand(command, parameterName, dbType, size, direction, isNullable)

ProcError:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("CSqlDbConnection.IDbConnection_AddParameterToCommand(command,parameterName,dbType,size,direction,isNullable)", New Object() {command, parameterName, dbType, size, direction, isNullable}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  ''' <summary>
  ''' The three CreateCommand overloads have no On Error handler, so exceptions reach the caller
  ''' directly; the one-argument form passes Nothing as the transaction.
  ''' </summary>
  Private Function IDbConnection_CreateCommand() As IDbCommand Implements IJwDbConnection.CreateCommand
    Return MyBase.CreateCommand
  End Function
  Private Function IDbConnection_CreateCommand(ByVal commandText As String) As IDbCommand Implements IJwDbConnection.CreateCommand
    Return MyBase.CreateCommand(commandText, Nothing)
  End Function
  Private Function IDbConnection_CreateCommand(ByVal commandText As String, ByVal transaction As IDbTransaction) As IDbCommand Implements IJwDbConnection.CreateCommand
    Return MyBase.CreateCommand(commandText, transaction)
  End Function

  ''' <summary>
  ''' The ParamArray values are forwarded as the same array to the base ExecuteNonQuery.
  ''' </summary>
  Private Function IDbConnection_ExecuteNonQuery(ByVal command As IDbCommand, ParamArray params() As Object) As Integer Implements IJwDbConnection.ExecuteNonQuery
    On Error GoTo ProcError

    Return MyBase.ExecuteNonQuery(command, params)

ProcError:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("CSqlDbConnection.IDbConnection_ExecuteNonQuery(command,params)", New Object() {command, params}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  Private Function IDbConnection_ExecuteReader(ByVal command As IDbCommand, ByVal ParamArray params() As Object) As IDataReader Implements IJwDbConnection.ExecuteReader
    On Error GoTo ProcError

    Return MyBase.ExecuteReader(command, params)

ProcError:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("CSqlDbConnection.IDbConnection_ExecuteReader(command,params)", New Object() {command, params}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  Private Function IDbConnection_ExecuteScalar(ByVal command As IDbCommand, ByVal ParamArray params() As Object) As Object Implements IJwDbConnection.ExecuteScalar
    On Error GoTo ProcError

    Return MyBase.ExecuteScalar(command, params)

ProcError:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("CSqlDbConnection.IDbConnection_ExecuteReader(command,params)", New Object() {command, params}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  ''' <summary>
  ''' Delegates the permission check for the named table and access type to the base class.
  ''' </summary>
  Private Function IDbConnection_HasAccessToTable(ByVal tableName As String, ByVal accessType As DbAccessTypes) As Boolean Implements IJwDbConnection.HasAccessToTable
    On Error GoTo ProcError

    Return MyBase.HasAccessToTable(tableName, accessType)

ProcError:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("CSqlDbConnection.IDbConnection_HasAccessToTable(tableName,accessType)", New Object() {tableName, accessType}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  ''' <summary>
  ''' Returns True without asking the server.
  ''' </summary>
  Private Function IDbConnection_IsDbWritable() As Boolean Implements IJwDbConnection.IsDbWritable
    On Error GoTo ProcError
    Return True

ProcError:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("CSqlDbConnection.IDbConnection_IsDbWritable", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  ''' <summary>
  ''' Returns 0 without restoring; the source path and silent flag are ignored.
  ''' </summary>
  Private Function IDbConnection_Restore(ByVal isSrcPath As String, Optional ByVal ibSilent As Boolean = False) As Integer Implements IJwDbConnection.Restore
    On Error GoTo ProcError

    Return 0

ProcError:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("CSqlDbConnection.IDbConnection_Restore(isSrcPath,ibSilent)", New Object() {isSrcPath, ibSilent}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function

  ''' <summary>
  ''' Always False, so this connection never reports that it needs compacting.
  ''' </summary>
  Private Function IDbConnection_ShouldCompact() As Boolean Implements IJwDbConnection.ShouldCompact
    On Error GoTo ProcError

    Return False

ProcError:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    HuntERR31.HuntERR31.ErrorIn("CSqlDbConnection.IDbConnection_ShouldCompact", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
  End Function
End Class
