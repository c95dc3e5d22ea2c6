Imports System.Data.OleDb
Imports System.IO
Imports CustomControls.TaskDialog
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.HuntERR31.HuntERR31

''' <summary>
''' Jet (.mdb) connection for either the quotes or the customer database, depending on the
''' DatabaseTypes passed to Connect. IJwDbConnection is implemented through private members, so
''' those members are reachable only through the interface.
''' </summary>
Friend Class CAccessDbConnection
    Inherits Data.AccessDbConnection
    Implements IJwDbConnection

#Region "Member Variables"

    Private m_dbType As DatabaseTypes
    Private mrOleDbConnStr As New OleDb.OleDbConnectionStringBuilder
    ''' <summary>
    ''' These capability flags are never changed in this class, so all four always report True.
    ''' </summary>
    Private m_canBackup As Boolean = True
    Private m_canCompact As Boolean = True
    Private m_canRestore As Boolean = True
    Private m_canUpdate As Boolean = True
    Private m_orderEngine As IOrderEngine = MyQuickQuoteContainerProperty.QQContainer.OrderEngine
    Private m_settings As ISettings = MyQuickQuoteContainerProperty.QQContainer.Settings

    Private m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger

#End Region

#Region " Functions "

    Friend Sub Connect(dbPath As String, dbType As DatabaseTypes)
        On Error GoTo ErrHandler
        ' m_dbType must be set before any other member is used, because validation, backup
        ' settings and restore all branch on it. Connect always opens shared, never exclusive.
        m_dbType = dbType
        OpenConnection(dbPath, False)
        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        Const sPROC As String = "CAccessDbConnection.Connect(dbPath,dbType)"
        ErrorIn(sPROC,
                New Object() {dbPath,
                              dbType})
    End Sub

    Public Function IsValidDatabase() As Boolean
        On Error GoTo ErrHandler

        Const sPROC As String = "CAccessDbConnection.IsValidDatabase"
        Dim bContinue As Boolean = True
        Dim conn As OleDbConnection = Connection

        ' The checks stop at the first missing object. A type other than QuoteDb or CustomerDb
        ' passes with no check at all.
        If m_dbType = DatabaseTypes.QuoteDb Then

            'check for Quote Table
            If bContinue Then
                ' For the Tables schema the restrictions are catalog, schema, table name and table
                ' type, so only a user table named Quote counts.
                Using qt As DataTable = conn.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, "Quote", "TABLE"})
                    If qt.Rows.Count() <= 0 Then
                        bContinue = False
                    End If
                End Using
            End If

            'check for Line Item Table
            If bContinue Then
                Using lit As DataTable = conn.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, "LineItem", "TABLE"})
                    If lit.Rows.Count() <= 0 Then
                        bContinue = False
                    End If
                End Using
            End If

            'check for Version in VersionInfo
            If bContinue Then
                ' For the Columns schema the fourth restriction is the column name, so this
                ' requires a DBVersion column in VersionInfo, not a table.
                Using vit As DataTable = conn.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, "VersionInfo", "DBVersion"})
                    If vit.Rows.Count <= 0 Then
                        bContinue = False
                    End If
                End Using
            End If
        ElseIf m_dbType = DatabaseTypes.CustomerDb Then

            'check for Customer Table
            If bContinue Then
                Using qt As DataTable = conn.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, "Customer", "TABLE"})
                    If qt.Rows.Count <= 0 Then
                        bContinue = False
                    End If
                End Using
            End If

            'check for Version In DBVersion Table
            If bContinue Then
                ' This requires a DBVersionInfo column in a table named DBVersion.
                Using vit As DataTable = conn.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, "DBVersion", "DBVersionInfo"})
                    If vit.Rows.Count <= 0 Then
                        bContinue = False
                    End If
                End Using
            End If
        End If
        Return bContinue
ErrHandler:
        If ErrMustStop() Then Resume
        Call ErrorIn(sPROC)
    End Function

    Private Sub CompactDB(srcPath As String,
                          destPath As String,
                          Optional reopenAfterCompact As Boolean = True)
        On Error GoTo ErrHandler

        Const sPROC As String = "CAccessDbConnection.CompactDB(srcPath,destPath,reopenAfterCompact)"

        'log
        If m_dbType = DatabaseTypes.CustomerDb Then
            m_logger.Info("Compacting customer database.")
        ElseIf m_dbType = DatabaseTypes.QuoteDb Then
            m_logger.Info("Compacting quotes database.")
        End If

        'delete temp destination if it exists
        If File.Exists(destPath) Then
            File.Delete(destPath)
        End If

        'close connection
        CloseConnection()

        'compact db
        Dim jetEngine As JRO.JetEngineClass
        Dim src As String = "Data Source=" & srcPath
        Dim dest As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & destPath
        jetEngine = New JRO.JetEngineClass
        jetEngine.CompactDatabase(src, dest)

        jetEngine = Nothing

        'log
        m_logger.Info("Database compacted OK.")

        'reattach the connection to the database
        If reopenAfterCompact Then
            ' The reopen is exclusive only when the order engine's quotes connection is in
            ' single-user mode.
            OpenConnection(srcPath, (m_orderEngine.QuotesDbConnection.DatabaseMode = DatabaseModeTypes.SingleUser))
        End If
        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn(sPROC,
                New Object() {srcPath,
                              destPath,
                              reopenAfterCompact},
                EA_NORERAISE)

        ' Jet reports both failures below as &H80004005, so only the description text tells them
        ' apart. The older-format message becomes -2147219489, which a non-silent Compact treats
        ' as an unsuccessful compact rather than an error. Any other &H80004005 becomes
        ' -2147219488.
        Select Case Err.Number
            Case &H80004005
                Select Case True
                    Case (InStr(1, ErrOrigDescription, "Cannot perform this operation; features in this version are not available in databases with older formats.", CompareMethod.Text) <> 0)
                        Err.Raise(Number:=-2147219489,
                                  source:=ErrOrigSource,
                                  Description:=ErrOrigDescription,
                                  HelpFile:=Err.HelpFile,
                                  HelpContext:=Err.HelpContext)
                    Case Else
                        Err.Raise(Number:=-2147219488,
                                  source:=ErrOrigSource,
                                  Description:=ErrOrigDescription,
                                  HelpFile:=Err.HelpFile,
                                  HelpContext:=Err.HelpContext)
                End Select
            Case Else
                Call ErrContinue(ErrNumber, ErrReport)
        End Select
    End Sub

    ''' <summary>
    ''' Open connection to a database without an exclusive lock.
    ''' </summary>
    ''' <param name="dbPath">Full Path to database file</param>
    ''' <remarks></remarks>
    Public Overloads Sub OpenConnection(dbPath As String)
        OpenConnection(dbPath, False)
    End Sub

    Public Overloads Sub OpenConnection(dbPath As String, openExclusive As Boolean)
        On Error GoTo ErrHandler

        Const sPROC As String = "CAccessDbConnection.OpenConnection(dbPath,openExclusive)"

        MyBase.OpenConnection(dbPath, String.Empty, openExclusive, False)
        ' This keeps a parsed copy of the live connection string. IsDbWritable reads its Mode key,
        ' so the copy must be refreshed on every open.
        mrOleDbConnStr.ConnectionString = Me.Connection.ConnectionString
        'track db connection
        If m_orderEngine.CustomerDbConnection Is Me Then
            g_rDBDriver.RefreshCustomerDbCommands()
        End If

        If m_orderEngine.QuotesDbConnection Is Me Then
            g_rDBDriver.RefreshQuotesDbCommands()
        End If

        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn(sPROC,
                New Object() {dbPath,
                              openExclusive},
                EA_DEFAULT,
                Connection)
    End Sub

    Private Sub RefreshCustomerDbObjects()
        On Error GoTo ErrHandler

        Const sPROC As String = "CAccessDbConnection.RefreshCustomerDbObjects"

        If TypeOf m_orderEngine Is MIDEVIOOrderEngine Then
            CType(m_orderEngine, MIDEVIOOrderEngine).RefreshCustomerDbObjects()
        End If

        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        Call ErrorIn(sPROC)

    End Sub

    Private Sub RefreshQuoteDbObjects()
        On Error GoTo ErrHandler

        Const sPROC As String = "CAccessDbConnection.RefreshQuoteDbObjects"

        If TypeOf m_orderEngine Is MIDEVIOOrderEngine Then
            CType(m_orderEngine, MIDEVIOOrderEngine).RefreshQuoteDbObjects()
        End If

        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        Call ErrorIn(sPROC)

    End Sub

#End Region

    Private Function IDbConnection_Backup(backupPath As String, Optional zipFile As Boolean = False) As Boolean Implements IJwDbConnection.Backup
        On Error GoTo ErrHandler

        If String.IsNullOrEmpty(backupPath) Then
            Return False
        End If
        ' A backup path that resolves to the live database is refused. CompactDB deletes any file
        ' already at its destination before compacting, so the live file would be removed.
        If FileFunctions.IsPathSamePath(DatabasePath, backupPath) Then
            Return False
        End If

        ' Backups require single-user mode. Compact raises the same error number.
        If DatabaseMode <> DatabaseModeTypes.SingleUser Then
            Err.Raise(-2147219485, "CAccessDbConnection.Backup()", "The database is not in single-user mode.")
        End If

        Dim retVal As Boolean = False
        Dim zipPath As String = String.Empty

        '1 ~ compact the source file. If we don't the backup will be huge and most cases, relatively empty.
        Dim backupFile As String
        ' The compacted copy always gets a .bak extension. Example: C:\B\Quotes.zip gives
        ' C:\B\Quotes.bak, while C:\B\Quotes.bak is used unchanged.
        If Not backupPath.EndsWith(".bak", StringComparison.OrdinalIgnoreCase) Then
            backupFile = Path.ChangeExtension(backupPath, ".bak")
        Else
            backupFile = backupPath
        End If
        CompactDB(DatabasePath, backupFile)

        '2 ~ if they said zipFile name
        '    – zip the compacted db and save it as .zip.
        '    – delete the compacted db (.bak)
        '    – at this point, no .bak will be created. 
        '    – update settings with the .zip, not the database
        If zipFile Then
            'setup the zip file name
            Dim zipFileName As String
            ' Example: C:\B\Quotes.bak with zipFile set gives C:\B\Quotes.zip. The .bak is deleted
            ' after zipping, so only the .zip remains.
            If Not backupPath.EndsWith(".zip", StringComparison.OrdinalIgnoreCase) Then
                zipFileName = Path.ChangeExtension(backupPath, ".zip")
            Else
                zipFileName = backupPath
            End If

            ZipFunctions.AddFilesToZip(zipFileName, {backupFile})
            retVal = True
            If Not retVal Then
                File.Delete(zipFileName)
            Else
                File.Delete(backupFile)
                zipPath = zipFileName
            End If
        Else
            retVal = True
            zipPath = backupFile
        End If

        '3 ~ update settings
        If retVal Then
            '      only if not Auto mode (not auto zip, not auto backup)
            If Not zipPath.EndsWith("_Auto.zip", StringComparison.OrdinalIgnoreCase) AndAlso
                Not zipPath.EndsWith("_Auto.bak", StringComparison.OrdinalIgnoreCase) Then
                ' Only quote backups reset TimesStartedSinceLastBackup. Customer backups record
                ' only their path.
                If m_dbType = DatabaseTypes.QuoteDb Then
                    m_settings.MIDEVIOOrderEngineMDBBackup = zipPath
                    'When doing normal backups reset the count.
                    m_settings.TimesStartedSinceLastBackup = 0
                ElseIf m_dbType = DatabaseTypes.CustomerDb Then
                    m_settings.CustomerDBBackup = zipPath
                End If
            End If
        End If

        Return retVal
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("CAccessDbConnection.IDbConnection_Backup(backupPath)",
                backupPath)
    End Function

    Private Function IDbConnection_BeginTransaction() As IDbTransaction Implements IJwDbConnection.BeginTransaction
        On Error GoTo ErrHandler
        Return BeginTransaction()
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("CAccessDbConnection.IDbConnection_BeginTransaction")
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

    Private ReadOnly Property IDbConnection_Connection As IDbConnection Implements IJwDbConnection.Connection
        Get
            Return Connection
        End Get
    End Property

    Private ReadOnly Property IDbConnection_DatabaseFormat As DatabaseFormatTypes Implements IJwDbConnection.DatabaseFormat
        Get
            Return DatabaseFormat
        End Get
    End Property

    Private Property IDbConnection_DatabaseMode As DatabaseModeTypes Implements IJwDbConnection.DatabaseMode
        Get
            Return DatabaseMode
        End Get
        Set(value As DatabaseModeTypes)
            On Error GoTo ErrHandler
            Select Case value
                Case DatabaseModeTypes.SingleUser, DatabaseModeTypes.MultiUser
                    'valid mode
                Case Else
                    ' 380 is the standard VB "Invalid property value" error. Only SingleUser and
                    ' MultiUser are accepted.
                    Err.Raise(380)
            End Select

            ' Setting the mode that is already in effect does nothing and does not reopen the
            ' connection.
            If value = DatabaseMode Then Exit Property

            If value = DatabaseModeTypes.MultiUser Then
                'No need to check to see if we can make the mode mutli-user.
                CloseConnection()
                OpenConnection(DatabasePath, False)
            Else
                '1) Get list of connections to DB
                '2) if More than our current connection then throw error with list.
                '3) if not then just open exclusive
                Dim dbConnList As List(Of String) = GetConnectionList()
                ' More than one entry means some other connection has the file open, so exclusive
                ' mode cannot be taken. The caller gets the list instead. A null list is treated
                ' as no other users.
                If Not dbConnList Is Nothing AndAlso dbConnList.Count > 1 Then
                    'Need to throw error here with list of processes using database.
                    On Error GoTo 0 'Clear the Trap before throwing real error that needs to get back to client.
                    Err.Raise(-2147219486, "CAccessDbConnection.IDbConnection_DatabaseMode()", Join(dbConnList.ToArray, vbLf) & vbLf & vbLf)
                Else
                    CloseConnection()
                    OpenConnection(DatabasePath, True)
                End If
            End If

            Exit Property
ErrHandler:
            If ErrMustStop() Then Resume
            ErrorIn("CAccessDbConnection.IDbConnection_DatabaseMode(value)",
                    value)

        End Set
    End Property

    Private ReadOnly Property IDbConnection_DatabaseType As DatabaseTypes Implements IJwDbConnection.DatabaseType
        Get
            Return m_dbType
        End Get
    End Property

    Private Sub IDbConnection_CloseDb() Implements IJwDbConnection.CloseDb
        On Error GoTo ErrHandler
        CloseDb()
        Exit Sub
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("CAccessDbConnection.IDbConnection_CloseDb")
    End Sub

    Private Function IDbConnection_Compact(Optional ibSilent As Boolean = True,
                                           Optional iiMaxRetries As Integer = 7) As Boolean Implements IJwDbConnection.Compact
        On Error GoTo ErrHandler

        Dim retVal As Boolean = False

        'this only works if the database is in single user mode. If not, throw the proper error.
        If DatabaseMode <> DatabaseModeTypes.SingleUser Then
            Err.Raise(-2147219485, "CAccessDbConnection.IDbConnection_Compact()", "The database is not in single-user mode.")

            '[SingleUser] exists for whenever the User wants to compact the database (and create a backup file...)
            '[MultiUser] exists for admin purposes where a compact is done automatically whenever the app starts,
            'or the automatic compact features in the app (which require a reopening of the database),
            'as well as other stuff.

        End If

        Dim i As Integer
        Dim retryCount As Integer
        Dim sStep As String = "Renaming extensions"
        Dim sFilePath As String = Me.DatabasePath
        Dim sTmpCompactPath As String = Path.ChangeExtension(sFilePath, ".tmp")
        Dim sTmpBackupPath As String = Path.ChangeExtension(sFilePath, ".bak")

        ' The order matters. The compacted copy is written to .tmp first. Then the live file is
        ' moved to .bak, the .tmp takes its name, and the .bak is deleted only after the reopen
        ' succeeds. Until that delete, the previous database still sits beside the new one.
        ' Example: C:\Data\Quotes.mdb is compacted to C:\Data\Quotes.tmp and parked as
        ' C:\Data\Quotes.bak.
        sStep = String.Format("Compacting '{0}' to '{1}'", sFilePath, sTmpCompactPath)
        ' Passing False stops CompactDB from reopening the old path. The connection stays closed
        ' until the files have been swapped.
        CompactDB(sFilePath, sTmpCompactPath, False)
        retVal = True

        'Move current file to backup
        sStep = String.Format("Moving '{0}' to '{1}'", sFilePath, sTmpBackupPath)
        ' File.Move throws if the destination exists, so a leftover .bak from an earlier run is
        ' removed first.
        If File.Exists(sTmpBackupPath) Then
            File.Delete(sTmpBackupPath)
        End If
        File.Move(sFilePath, sTmpBackupPath)

        'Move compacted temp file to current file
        sStep = String.Format("Moving '{0}' to '{1}'", sTmpCompactPath, sFilePath)
        File.Move(sTmpCompactPath, sFilePath)

        'reopen database
        sStep = "Reopening the connection"
        OpenConnection(sFilePath, (Me.DatabaseMode = DatabaseModeTypes.SingleUser))

        'Remove backup
        File.Delete(sTmpBackupPath)

        'Some record locks may remain in the Quote Db.
        'This code reinitializes the locked quote field.
        sStep = "Resetting quote locks"
        If m_dbType = DatabaseTypes.QuoteDb Then
            Using c As OleDbCommand = Connection.CreateCommand
                ' Clears InUseBy on every quote where it has any value or is null, so that no quote
                ' stays marked as in use after a compact.
                c.CommandText = "UPDATE Quote SET Quote.InUseBy = '' WHERE Quote.InUseBy <> '' OR Quote.InUseBy IS NULL"
                i = c.ExecuteNonQuery
                If i > 0 Then m_logger.Info("Found {0} locked quotes while doing compact.", i)
            End Using
        End If

        Return retVal
ErrHandler:
        ' Only errors accepted by CanRetryDatabaseError are retried. Resume reruns the statement
        ' that failed, not the whole sequence, so a failed move is attempted again in place.
        ' retryCount starts at 0 and the test is <=, so the default of 7 allows up to 8 retries
        ' before the error is reported.
        If modErrorHandler.CanRetryDatabaseError(Err.Number) AndAlso retryCount <= iiMaxRetries Then
            m_logger.Error("Retry Count: " & retryCount)
            retryCount += 1
            WaitForRetry(retryCount)
            Resume
        End If

        ' In silent mode the error is logged, the connection is reopened and False is returned,
        ' instead of raising.
        If ibSilent Then
            Call ErrorIn("CAccessDbConnection.IDbConnection_Compact(ibSilent,iiMaxRetries)",
                         New Object() {ibSilent,
                                       iiMaxRetries},
                         EA_NORERAISE,
                         Nothing,
                         "sStep", sStep)
            ErrSaveToLogger()
            m_logger.Warn("Failing quietly.")
            If Connection.State <> ConnectionState.Open Then Connection.Open()
            retVal = False
            Exit Function
        Else
            Select Case Err.Number
                ' CompactDB raises -2147219489 for the older-format message. It is logged and
                ' False is returned.
                Case -2147219489
                    'compact not successful. Not an error really.
                    Call ErrorIn("CAccessDbConnection.IDbConnection_Compact(ibSilent,iiMaxRetries)",
                                 New Object() {ibSilent,
                                               iiMaxRetries},
                                 EA_NORERAISE,
                                 Nothing,
                                 "sStep", sStep)
                    ErrSaveToLogger()
                    retVal = False
                    Exit Function
                Case Else
                    If ErrMustStop() Then Resume
                    Call ErrorIn("CAccessDbConnection.IDbConnection_Compact(ibSilent,iiMaxRetries)",
                                 New Object() {ibSilent,
                                               iiMaxRetries},
                                 EA_DEFAULT,
                                 Nothing,
                                 "sStep", sStep)
                    Exit Function
            End Select
        End If
    End Function

    Private Function IDbConnection_DbConnectionList() As String() Implements IJwDbConnection.DBConnectionList
        On Error GoTo ErrHandler
        Return GetConnectionList.ToArray()
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("CAccessDbConnection.IDbConnection_DbConnectionList")
    End Function

    Private Function IDbConnection_AddDateTimeParameterToCommand(command As IDbCommand,
                                                                 parameterName As String) As IDataParameter Implements IJwDbConnection.AddDateTimeParameterToCommand
        On Error GoTo ErrHandler
        Return AddDateTimeParameterToCommand(command,
                                             parameterName)
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("CAccessDbConnection.IDbConnection_AddDateTimeParameterToCommand(command,parameterName)",
                New Object() {command,
                              parameterName})
    End Function

    Private Function IDbConnection_AddLongBinaryParameterToCommand(command As IDbCommand,
                                                                   parameterName As String) As IDataParameter Implements IJwDbConnection.AddLongBinaryParameterToCommand
        On Error GoTo ErrHandler
        Return AddLongBinaryParameterToCommand(command,
                                               parameterName)
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("CAccessDbConnection.IDbConnection_AddLongBinaryParameterToCommand(command,parameterName)",
                New Object() {command,
                              parameterName})
    End Function

    Private Function IDbConnection_AddLongTextParameterToCommand(command As IDbCommand,
                                                                 parameterName As String) As IDataParameter Implements IJwDbConnection.AddLongTextParameterToCommand
        On Error GoTo ErrHandler
        Return AddLongTextParameterToCommand(command,
                                             parameterName)
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("CAccessDbConnection.IDbConnection_AddLongTextParameterToCommand(command,parameterName)",
                New Object() {command,
                              parameterName})
    End Function

    Private Function IDbConnection_AddParameterToCommand(command As IDbCommand,
                                                         parameterName As String,
                                                         Optional dbType As DbType = DbType.Int32,
                                                         Optional size As Integer = 0,
                                                         Optional direction As ParameterDirection = ParameterDirection.Input,
                                                         Optional isNullable As Boolean = False) As IDataParameter Implements IJwDbConnection.AddParameterToCommand
        On Error GoTo ErrHandler
        Return AddParameterToCommand(command,
                                     parameterName,
                                     dbType,
                                     size,
                                     direction,
                                     isNullable)
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("CAccessDbConnection.IDbConnection_AddParameterToCommand(command,parameterName,dbType,size,direction,isNullable)",
                New Object() {command,
                              parameterName,
                              dbType,
                              size,
                              direction,
                              isNullable})
    End Function

    Private Function IDbConnection_CreateCommand() As IDbCommand Implements IJwDbConnection.CreateCommand
        Return CreateCommand()
    End Function

    Private Function IDbConnection_CreateCommand(commandText As String) As IDbCommand Implements IJwDbConnection.CreateCommand
        Return CreateCommand(commandText, Nothing)
    End Function

    Private Function IDbConnection_CreateCommand(commandText As String, ByVal transaction As IDbTransaction) As IDbCommand Implements IJwDbConnection.CreateCommand
        Return CreateCommand(commandText, transaction)
    End Function

    Private Function IDbConnection_ExecuteNonQuery(command As IDbCommand, ParamArray params() As Object) As Integer Implements IJwDbConnection.ExecuteNonQuery
        On Error GoTo ErrHandler
        Return ExecuteNonQuery(command, params)
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("CAccessDbConnection.IDbConnection_ExecuteNonQuery(command,params)",
                New Object() {command,
                              params})
    End Function

    Private Function IDbConnection_ExecuteReader(command As IDbCommand, ParamArray params() As Object) As IDataReader Implements IJwDbConnection.ExecuteReader
        On Error GoTo ErrHandler
        Return ExecuteReader(command, params)
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("CAccessDbConnection.IDbConnection_ExecuteReader(command,params)",
                New Object() {command,
                              params})
    End Function

    Private Function IDbConnection_ExecuteScalar(command As IDbCommand, ParamArray params() As Object) As Object Implements IJwDbConnection.ExecuteScalar
        On Error GoTo ErrHandler
        Return ExecuteScalar(command, params)
ErrHandler:
        If ErrMustStop() Then Resume
        ErrorIn("CAccessDbConnection.IDbConnection_ExecuteReader(command,params)",
                New Object() {command,
                              params})
    End Function

    Private Function IDbConnection_HasAccessToTable(isTableName As String, ieAccessType As DbAccessTypes) As Boolean Implements IJwDbConnection.HasAccessToTable
        Return HasAccessToTable(isTableName, ieAccessType)
    End Function

    Private Function IDbConnection_IsDbWritable() As Boolean Implements IJwDbConnection.IsDbWritable
        On Error GoTo ErrHandler

        Dim retVal As Boolean = True 'innocent until proven guilty.
        Dim dbMode As Object = Nothing
        mrOleDbConnStr.TryGetValue("Mode", dbMode)

        ' When the connection string's Mode is Share Exclusive, this reports not writable without
        ' checking the file. When Mode is absent, dbMode stays Nothing, CStr turns it into an
        ' empty string, and the file's own writability decides.
        If StrComp(CStr(dbMode), "Share Exclusive", CompareMethod.Text) = 0 Then
            retVal = False
        Else
            If FileFunctions.IsFileWritable(DatabasePath) = False Then
                retVal = False
            End If
        End If

        Return retVal
ErrHandler:
        If ErrMustStop() Then Resume
        Call ErrorIn("CAccessDbConnection.IDbConnection_IsDbWritable")
    End Function

    ''' <summary>
    ''' Returns Integer, where 0 means success, any other value is treated as failure.
    ''' Target must be .MDB file (at current time) but may be compressed with Zip format and contain a .MDB file.
    ''' </summary>
    ''' <param name="sourcePath"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' We need to return 0 for success or any other number for failure. Right now 
    ''' I don't think there is any reason to return any other number (or values) for 
    ''' Failures, but might be needed in future. Therefore this function will return
    ''' Integer because to return a boolean is actually limiting and could cause problems 
    ''' in the future.
    ''' 
    ''' P.S. VB adds code to convert boolea to a number when it's returned but converting a 
    ''' number back to a boolean (when boolean is returned) causes conversion of anything but 
    ''' 0 (zero) to True.
    ''' </remarks>
    Private Function IDbConnection_Restore(sourcePath As String, Optional beSilent As Boolean = False) As Integer Implements IJwDbConnection.Restore
        ' Each step runs only while result is still Success, so the first failure decides the
        ' returned code. The enum value comes back as an Integer.
        On Error GoTo ErrHandler

        '0 for success, otherwise failure and we need to handle the failure.

        Dim result As DatabaseActionResultTypes = DatabaseActionResultTypes.Success

        Dim alertMessage As String = String.Empty
        Dim userResponse As Integer

        Dim restorePath As String = String.Empty
        Dim unzipPath As String
        Dim extractedFolder As String
        Dim extractedFile As String

        Dim isFolderExtracted As Boolean = False

        Dim unzippedFiles As List(Of String)

        '1) is backupPath a ZIP? If so
        '   extract the contents into a folder
        '   what if the zip does not contain exactly one file? Throw an error? 
        '   restore Path will be .mdb file. If the zip does not contain an
        '       .mdb file, throw an error.

        If result = DatabaseActionResultTypes.Success Then
            ' A .zip is extracted into a folder named after it, beside it. Example:
            ' D:\B\Quotes.zip is extracted to D:\B\Quotes. Exactly one extracted file is accepted;
            ' zero or several give EmptyOrInvalidZip.
            If sourcePath.EndsWith(".zip", StringComparison.CurrentCultureIgnoreCase) Then
                unzipPath = Path.GetDirectoryName(sourcePath)
                extractedFolder = Path.Combine(unzipPath, Path.GetFileNameWithoutExtension(sourcePath))
                unzippedFiles = ZipFunctions.UnzipFileToFolder(sourcePath, extractedFolder)

                If unzippedFiles.Count <> 1 Then
                    result = DatabaseActionResultTypes.EmptyOrInvalidZip
                Else
                    ' The extracted folder is deleted at cleanup only when extraction produced
                    ' exactly one file.
                    isFolderExtracted = True
                    restorePath = unzippedFiles(0) 'First item is only item in list and should be one file extracted from zip
                End If
            Else
                restorePath = sourcePath
            End If
        End If

        '2) does the restore file exist?
        If result = DatabaseActionResultTypes.Success Then
            If Not File.Exists(restorePath) Then
                result = DatabaseActionResultTypes.BackupFileDoesNotExist
            End If
        End If

        '3)  is restorePath an .mdb file? If not, make a copy of the 
        '    .backup file and name it .mdb file
        If result = DatabaseActionResultTypes.Success Then
            If Not restorePath.EndsWith(".mdb", StringComparison.CurrentCultureIgnoreCase) Then
                'Need to make a copy and change the extension to .mdb because Jet will not
                'hookup to data without it.

                extractedFile = Path.ChangeExtension(restorePath, ".mdb")
                File.Copy(restorePath, extractedFile, True)
                restorePath = extractedFile
            End If
        End If

        '4 Is restorePath valid .mdb file?
        If result = DatabaseActionResultTypes.Success Then
            If m_dbType = DatabaseTypes.QuoteDb Then
                ' The candidate file is validated by path before the live connection is closed, so
                ' a rejected file never replaces the current database.
                If Not m_orderEngine.IsValidAccessQuotesDatabase(restorePath) Then
                    result = DatabaseActionResultTypes.NotValidDatabase
                End If
            ElseIf m_dbType = DatabaseTypes.CustomerDb Then
                If Not m_orderEngine.IsValidAccessCustomerDatabase(restorePath) Then
                    result = DatabaseActionResultTypes.NotValidDatabase
                End If
            End If
        End If

        '5 Are you sure you want to replace database?
        If result = DatabaseActionResultTypes.Success Then
            If Not beSilent Then
                If m_dbType = DatabaseTypes.CustomerDb Then
                    alertMessage = My.Resources.I18nCAccessDbConnection.AreYouSureYouWantToReplaceYourExistingCustomerDatabase
                ElseIf m_dbType = DatabaseTypes.QuoteDb Then
                    alertMessage = My.Resources.I18nCAccessDbConnection.AreYouSureYouWantToReplaceYourExistingQuotesDatabase
                End If

                userResponse = TaskDialog.Show(alertMessage, MsgBoxStyle.YesNo, My.Resources.I18nCAccessDbConnection.ReplaceDatabase)

                ' Any answer other than Yes cancels. With beSilent the question is skipped and the
                ' database is replaced without asking.
                If userResponse <> MsgBoxResult.Yes Then
                    result = DatabaseActionResultTypes.UserCanceled
                End If
            End If
        End If

        '6) Close connection, copy file, re-open connection
        If result = DatabaseActionResultTypes.Success Then
            ' The open connection is closed before the overwrite. File.Copy with True then
            ' replaces the current database file in place.
            CloseConnection()
            File.Copy(restorePath, DatabasePath, True)
            restorePath = DatabasePath 'So cleanup code doesn't try to delete this.
            OpenConnection(restorePath)
        End If

        '9) Cleanup
        If isFolderExtracted Then
            'Delete Extracted Folder and all its contents
            If Directory.Exists(extractedFolder) Then
                Directory.Delete(extractedFolder, True)
            End If
        End If

        Return result

ErrHandler:
        If ErrMustStop() Then Resume
        Call ErrorIn("CAccessDbConnection.IDbConnection_Restore(sourcePath,beSilent)",
                     New Object() {sourcePath,
                                   beSilent})
    End Function

    ''' <summary>
    ''' Returns False without touching the connection when there is no connection, no connection
    ''' string, or no file at the data source.
    ''' </summary>
    Private Function IDbConnection_ShouldCompact() As Boolean Implements IJwDbConnection.ShouldCompact
        Dim retVal As Boolean = False
        Dim conn As OleDb.OleDbConnection = Connection
        If (conn IsNot Nothing) AndAlso (Not String.IsNullOrEmpty(conn.ConnectionString)) AndAlso File.Exists(conn.DataSource) Then
            Dim fileSize As Integer = CInt(FileLen(conn.DataSource)) 'Avoid unneccessary conversion
            If fileSize > 0 Then
                'Close current connection so we can get a baseline for compacting.
                If conn.State <> ConnectionState.Closed Then
                    conn.Close()
                End If

                Dim cat As ADODB.Connection = Nothing
                Try
                    'Will only work WITHOUT ADOX Reference. If ADOX present, will use ADOX and when WE try to compact, ADOX will deny because it think connection is open even though we closed it.
                    cat = New ADODB.Connection
                    ' A separate ADODB connection with the same connection string reads the Jet
                    ' reclaimable-space property, which is given in bytes.
                    cat.Open(conn.ConnectionString)
                    ' Compaction is suggested only when the reclaimable space is more than 35% of
                    ' the file size. Example: a 10,000,000-byte file needs more than 3,500,000
                    ' reclaimable bytes.
                    If CInt(cat.Properties("Jet OLEDB:Compact Reclaimed Space Amount").Value) > CInt(fileSize * 0.35) Then 'If possible compaction >35% of DB size...
                        'Compact
                        retVal = True
                    End If
                Finally
                    If cat IsNot Nothing Then
                        ' The COM object is released here so that the ADODB connection is not left
                        ' waiting for garbage collection.
                        If System.Runtime.InteropServices.Marshal.IsComObject(cat) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(cat)
                        cat = Nothing
                    End If
                End Try

                ' Whenever the file exists and is non-empty, the connection is left open on
                ' return, even if it was closed before the call.
                If conn.State <> ConnectionState.Open Then
                    conn.Open()
                End If
            End If
        End If

        Return retVal
    End Function

End Class
