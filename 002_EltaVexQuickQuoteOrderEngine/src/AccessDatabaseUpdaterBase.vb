' Base for upgrading the schema of a Jet/Access database through one shared OLE DB connection.
' UpdateAsync starts a new worker thread that runs the derived class's UpdateDatabase, and
' UpdateAsyncCancel only sets a flag for that code to read. The helpers query the OLE DB schema
' for tables, columns, indexes and constraints, and build and run CREATE INDEX, DROP INDEX and
' ALTER TABLE statements on m_conn. Most helpers catch and log their own errors and return False,
' zero or an empty string, so a failing statement does not end the run. Progress goes to
' subscribers through four events, raised on whichever thread calls the Raise helpers, which is
' the worker thread when they are called from UpdateDatabase.
Option Explicit On
Option Infer On
Imports System.Data.OleDb
Imports System.Text
Imports System.Threading
Imports EltaVex.QuickQuote.Interfaces.OrderEngine

Public MustInherit Class AccessDatabaseUpdaterBase
    Implements IDatabaseUpdater, IDisposable

#Region "Private Variables"

    ''' <summary>
    ''' Every catch block in this class writes to this per-class logger; no exception caught here is
    ''' rethrown.
    ''' </summary>
    Private m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()

#End Region

#Region "Protected Variables and Constants"

    ''' <summary>
    ''' Supplies the version that BackupDatabase uses to name its backup file.
    ''' </summary>
    Public MustOverride Function GetDbVersion() As Double

#End Region

#Region "Protected Variables and Constants"

    ''' <summary>
    ''' Kept as passed to the constructor; CompactDatabase takes its wrapper as an argument instead
    ''' of reading this field.
    ''' </summary>
    Protected m_jwConn As IJwDbConnection = Nothing
    ''' <summary>
    ''' The same connection cast to OleDbConnection; every schema query and DDL statement in this
    ''' class runs on it.
    ''' </summary>
    Protected m_conn As OleDb.OleDbConnection = Nothing
    ''' <summary>
    ''' Reset to False by each UpdateAsync and set to True by UpdateAsyncCancel; nothing in this
    ''' class reads it.
    ''' </summary>
    Protected m_cancelled As Boolean = False
    ''' <summary>
    ''' Worker running UpdateDatabase; replaced by each UpdateAsync and stopped by Dispose.
    ''' </summary>
    Protected m_thread As Thread = Nothing

#End Region

#Region "Events"

    Public Event ProgressIncrement(ByVal sender As Object, ByVal e As EventArgs) Implements IDatabaseUpdater.ProgressIncrement
    Public Event StatusCompleted(ByVal sender As Object, ByVal e As IDatabaseUpdaterStatusChangedEventArgs) Implements IDatabaseUpdater.StatusCompleted
    Public Event StatusError(ByVal sender As Object, ByVal e As IDatabaseUpdaterStatusChangedEventArgs) Implements IDatabaseUpdater.StatusError
    Public Event StatusUpdate(ByVal sender As Object, ByVal e As IDatabaseUpdaterStatusChangedEventArgs) Implements IDatabaseUpdater.StatusUpdate

#End Region

#Region "Constructors/Destructors"

    ''' <summary>
    ''' DirectCast throws InvalidCastException if the wrapped connection is not an OleDbConnection,
    ''' and a Nothing jwConn throws before either field is set.
    ''' </summary>
    Protected Sub New(ByVal jwConn As IJwDbConnection)
        m_jwConn = jwConn
        m_conn = DirectCast(jwConn.Connection, OleDb.OleDbConnection)
    End Sub


#Region "IDisposable Support"
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ''' <summary>
    ''' Waits at most 500 ms for the worker, then aborts it only if its state is exactly Running, so
    ''' a blocked or finished thread is left alone. The connection is not closed here, and
    ''' disposedValue is set even when disposing is False.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                If m_thread IsNot Nothing Then
                    Try
                        m_thread.Join(500)
                    Catch ex As Exception

                    End Try

                    If m_thread.ThreadState = ThreadState.Running Then
                        Try
                            m_thread.Abort()
                        Catch ex As Exception

                        End Try
                    End If


                End If
            End If
        End If
        Me.disposedValue = True
    End Sub


    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region

#Region "Functions"

    ''' <summary>
    ''' Copies the database file only when the provider name contains "Microsoft.Jet"
    ''' (case-insensitive); for any other provider, or on any error, it returns an empty string, so
    ''' callers can test for String.Empty.
    ''' </summary>
    Protected Overridable Function BackupDatabase(ByVal conn As OleDb.OleDbConnection) As String
        Dim backupFile As String = String.Empty

        Try
            If InStr(1, conn.Provider, "Microsoft.Jet", CompareMethod.Text) <> 0 Then
                Dim version As Double = GetDbVersion()
                ' Version numbers below 100 are scaled up, so 1.5 becomes 150 and the backup is
                ' named "150.bak", while 250 stays 250 and gives "250.bak".
                If version < 100.0R Then version *= 100.0R

                Dim dbFile As String = conn.DataSource
                ' The backup sits next to the database file and overwrites any earlier backup with
                ' the same version number.
                backupFile = System.IO.Path.Combine(IO.Path.GetDirectoryName(dbFile), String.Format("{0}.bak", version))

                ' The connection is closed so that no connection holds the file open during
                ' the copy. If the copy throws, the connection is still reopened.
                conn.Close()
                Try
                    IO.File.Copy(dbFile, backupFile, True)
                Finally
                    conn.Open()
                End Try
            End If
        Catch ex As Exception
            backupFile = String.Empty
            m_logger.ErrorException("An error occurred in BackupDatabase().", ex)
        End Try

        Return backupFile
    End Function

    ''' <summary>
    ''' Does nothing when jwConn is Nothing; otherwise one status message comes before the compact
    ''' and one progress step after it. An exception from Compact is not caught here.
    ''' </summary>
    Protected Overridable Sub CompactDatabase(ByVal jwConn As IJwDbConnection)
        If jwConn IsNot Nothing Then
            RaiseStatusUpdate(My.Resources.I18nAccessDatabaseUpdaterBase.CompactingTheDatabase)
            jwConn.Compact(True, 7)
            RaiseProgressIncrement()
        End If
    End Sub

    ''' <summary>
    ''' GetSchema COLUMNS takes four restrictions (catalog, schema, table, column). A Nothing
    ''' columnName acts as no restriction, so any table that has columns gives True.
    ''' </summary>
    Protected Overridable Function ColumnExistsInTable(ByVal tableName As String, ByVal columnName As String) As Boolean
        Dim result As Boolean = False

        Try
            If (m_conn IsNot Nothing) AndAlso (Not String.IsNullOrEmpty(tableName)) Then
                Using dt As DataTable = m_conn.GetSchema("COLUMNS", New String(3) {Nothing, Nothing, tableName, columnName})
                    result = (dt.Rows.Count > 0)
                End Using
            End If
        Catch ex As Exception
            result = False
            m_logger.ErrorException(String.Format("An error occurred in ColumnExistsInTable().  Table:{0}  Column:{1}", tableName, columnName), ex)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Skips the statement when KeyExists already finds keyName among the table's indexes. Names go
    ''' into the SQL unquoted, so with arguments "Orders", "FK_A", "CustId", "Customers", "Id" the
    ''' text is "ALTER TABLE Orders ADD CONSTRAINT FK_A FOREIGN KEY (CustId) REFERENCES
    ''' Customers(Id) ". Failures are only logged.
    ''' </summary>
    Protected Overridable Sub CreateForeignKey(ByVal tableName As String, ByVal keyName As String, ByVal columnName As String, ByVal relatedTable As String, ByVal relatedColumnName As String)
        Dim command As String = String.Empty

        Try
            If Not KeyExists(tableName, keyName) Then
                Dim builder As StringBuilder = New StringBuilder
                builder.AppendFormat("ALTER TABLE {0} ", tableName)
                builder.AppendFormat("ADD CONSTRAINT {0} ", keyName)
                builder.AppendFormat("FOREIGN KEY ({0}) ", columnName)
                builder.AppendFormat("REFERENCES {0}({1}) ", relatedTable, relatedColumnName)

                command = builder.ToString
                builder = Nothing

                Using addForeignKey As OleDbCommand = New OleDbCommand
                    addForeignKey.Connection = m_conn
                    addForeignKey.CommandType = CommandType.Text
                    addForeignKey.CommandText = command
                    addForeignKey.ExecuteNonQuery()
                End Using
            End If

        Catch ex As Exception
            m_logger.ErrorException(String.Format("CreateForeignKey failed on table {0} , column {1}", tableName, columnName), ex)
        End Try
    End Sub

    ''' <summary>
    ''' UNIQUE is written only when isPrimaryKey and isUnique are both True, while WITH PRIMARY
    ''' depends on isPrimaryKey alone. For example ("T", "IX", False, True, "A", "B") yields "CREATE
    ''' INDEX IX ON T( A , B ) ".
    ''' </summary>
    Protected Overridable Sub CreateIndex(ByVal tableName As String, ByVal indexName As String, ByVal isPrimaryKey As Boolean, ByVal isUnique As Boolean, ByVal ParamArray columnNames() As String)
        Dim command As String = String.Empty
        Dim exists As Boolean

        ' KeyExists and IndexExists run the same case-insensitive name search over the Indexes
        ' rowset, so either branch gives the same answer.
        If isPrimaryKey AndAlso isUnique Then
            exists = KeyExists(tableName, indexName)
        Else
            exists = IndexExists(tableName, indexName)
        End If

        If Not exists Then
            Try
                Dim builder As StringBuilder = New StringBuilder
                If isPrimaryKey AndAlso isUnique Then
                    builder.AppendFormat("CREATE UNIQUE INDEX {0} ", indexName)
                Else
                    builder.AppendFormat("CREATE INDEX {0} ", indexName)
                End If

                builder.AppendFormat("ON {0}( ", tableName)

                ' Each column but the last is followed by " , ", so the list closes without a
                ' trailing separator. With no column names the text becomes "ON T( ) ", which
                ' fails and is logged.
                For i As Integer = 0 To columnNames.Length - 1
                    If i = columnNames.Length - 1 Then
                        builder.AppendFormat("{0} ", columnNames(i))
                    Else
                        builder.AppendFormat("{0} , ", columnNames(i))
                    End If
                Next

                builder.Append(") ")

                If isPrimaryKey Then
                    builder.AppendFormat("WITH PRIMARY ")
                End If

                command = builder.ToString
                builder = Nothing

                Using addIndex As OleDbCommand = New OleDbCommand
                    addIndex.CommandText = command
                    addIndex.CommandType = CommandType.Text
                    addIndex.Connection = m_conn
                    addIndex.ExecuteNonQuery()
                End Using

            Catch ex As Exception
                m_logger.ErrorException(String.Format("Create Index failed on table {0} , index {1}", tableName, indexName), ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Not wrapped in Try, so a schema error reaches the caller. Names starting with "MSys"
    ''' (case-insensitive) are left out, so the Remove passes never touch those tables.
    ''' </summary>
    Protected Overridable Function GetTableNames() As List(Of String)
        Dim result As New List(Of String)

        Using dt As DataTable = m_conn.GetSchema("TABLES", New String(2) {Nothing, Nothing, Nothing})
            For Each dr As DataRow In dt.Rows
                Dim tableName As String = GetStringFromDataRow(dr, "TABLE_NAME")
                If Not tableName.StartsWith("MSys", StringComparison.OrdinalIgnoreCase) Then
                    result.Add(tableName)
                End If
            Next
        End Using

        Return result
    End Function

    ''' <summary>
    ''' Index restriction 4 is the table name. The rowset has a row for each column of each index,
    ''' so a match on any row counts, and the loop keeps going after a hit.
    ''' </summary>
    Protected Overridable Function IndexExists(ByVal tableName As String, ByVal indexName As String) As Boolean
        Dim result As Boolean = False

        Try
            Using dt As DataTable = m_conn.GetOleDbSchemaTable(OleDbSchemaGuid.Indexes, New Object() {Nothing, Nothing, Nothing, Nothing, tableName})
                For Each dr As DataRow In dt.Rows
                    If dr("INDEX_NAME").ToString.Equals(indexName, StringComparison.OrdinalIgnoreCase) Then
                        result = True
                    End If
                Next
            End Using
        Catch ex As Exception
            m_logger.ErrorException(String.Format("An error occurred in IndexExists().  Table:{0}  Index:{1}", tableName, indexName), ex)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Counts rowset rows, one per indexed column, so a two-column index adds two. Returns 0 on
    ''' error.
    ''' </summary>
    Protected Overridable Function KeyCount(ByVal tableName As String) As Integer
        Dim result As Integer = 0

        Try
            Using dt As DataTable = m_conn.GetOleDbSchemaTable(OleDbSchemaGuid.Indexes, New Object() {Nothing, Nothing, Nothing, Nothing, tableName})
                result = dt.Rows.Count
            End Using
        Catch ex As Exception
            m_logger.ErrorException(String.Format("An error occurred in KeyCount().  Table:{0}", tableName), ex)
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Checks names only in the Indexes rowset, so a constraint is found only when it appears there
    ''' under its own name.
    ''' </summary>
    Protected Overridable Function KeyExists(ByVal tableName As String, ByVal keyName As String) As Boolean
        Dim result As Boolean = False

        Try
            Using dt As DataTable = m_conn.GetOleDbSchemaTable(OleDbSchemaGuid.Indexes, New Object() {Nothing, Nothing, Nothing, Nothing, tableName})
                For Each dr As DataRow In dt.Rows
                    If dr("INDEX_NAME").ToString.Equals(keyName, StringComparison.OrdinalIgnoreCase) Then
                        result = True
                    End If
                Next
            End Using
        Catch ex As Exception
            m_logger.ErrorException(String.Format("An error occurred in KeyExists().  Table:{0}  Key:{1}", tableName, keyName), ex)
        End Try
        Return result
    End Function

#End Region

#Region "Methods"

    ''' <summary>
    ''' Raises one progress step for the whole pass, however many tables there are.
    ''' </summary>
    Protected Overridable Sub RemoveAllIndexes()
        RaiseStatusUpdate(My.Resources.I18nAccessDatabaseUpdaterBase.RemovingAllIndexes)
        Dim tables As List(Of String) = GetTableNames()

        For Each tableName As String In tables
            RemoveIndexes(tableName)
        Next

        RaiseProgressIncrement()
    End Sub

    ''' <summary>
    ''' Each table's FOREIGN KEY constraints are dropped by RemoveKeys; a single progress step
    ''' follows the pass.
    ''' </summary>
    Protected Overridable Sub RemoveForeignKeys()
        RaiseStatusUpdate(My.Resources.I18nAccessDatabaseUpdaterBase.RemovingForeignKeys)
        Dim tables As List(Of String) = GetTableNames()

        For Each tableName As String In tables
            RemoveKeys(tableName, KeyTypes.Foreign)
        Next

        RaiseProgressIncrement()
    End Sub

    ''' <summary>
    ''' Same pass as RemoveForeignKeys, but it drops PRIMARY KEY constraints.
    ''' </summary>
    Protected Overridable Sub RemovePrimaryKeys()
        RaiseStatusUpdate(My.Resources.I18nAccessDatabaseUpdaterBase.RemovingPrimaryKeys)
        Dim tables As List(Of String) = GetTableNames()

        For Each tableName As String In tables
            RemoveKeys(tableName, KeyTypes.Primary)
        Next

        RaiseProgressIncrement()
    End Sub

    ''' <summary>
    ''' Two passes over the same schema snapshot: the first drops every non-primary index and the
    ''' second drops the primary-key indexes, so the primary key is removed last.
    ''' </summary>
    Protected Overridable Sub RemoveIndexes(ByVal tableName As String)
        Dim command As String = String.Empty

        Try
            Using dt As DataTable = m_conn.GetOleDbSchemaTable(OleDbSchemaGuid.Indexes, New Object() {Nothing, Nothing, Nothing, Nothing, tableName})
                For Each dr As DataRow In dt.Rows
                    Try
                        ' Only the row with ORDINAL_POSITION 1 is acted on, so an index on several
                        ' columns is dropped once and not once per column.
                        If CInt(dr("ORDINAL_POSITION")) = 1 Then
                            If Not CBool(dr("PRIMARY_KEY")) Then

                                command = String.Format("DROP INDEX [{0}] ON [{1}]", dr("INDEX_NAME").ToString, tableName)

                                Using deleter As OleDbCommand = New OleDbCommand
                                    deleter.Connection = m_conn
                                    deleter.CommandType = CommandType.Text
                                    deleter.CommandText = command

                                    deleter.ExecuteNonQuery()
                                End Using

                            End If
                        End If

                    Catch ex As OleDbException
                        m_logger.ErrorException(String.Format("Remove Indexes failed on table {0}", tableName), ex)
                    End Try
                Next

                For Each dr As DataRow In dt.Rows
                    Try
                        If CInt(dr("ORDINAL_POSITION")) = 1 Then
                            If CBool(dr("PRIMARY_KEY")) Then
                                command = String.Format("DROP INDEX [{0}] ON [{1}]", dr("INDEX_NAME").ToString, tableName)
                                Using deleter As OleDbCommand = New OleDbCommand
                                    deleter.Connection = m_conn
                                    deleter.CommandType = CommandType.Text
                                    deleter.CommandText = command

                                    deleter.ExecuteNonQuery()
                                End Using
                            End If
                        End If
                    Catch ex As OleDbException
                        m_logger.ErrorException(String.Format("Remove Indexes failed on table {0}", tableName), ex)
                    End Try
                Next
            End Using
        Catch ex As Exception
            m_logger.ErrorException(String.Format("Remove Indexes failed on table {0}", tableName), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Table_Constraints takes seven restrictions, and index 5 is the table name. keyType is
    ''' compared with CONSTRAINT_TYPE by exact, case-sensitive string equality, so it must be one of
    ''' the KeyTypes values.
    ''' </summary>
    Protected Overridable Sub RemoveKeys(ByVal tableName As String, ByVal keyType As String)
        Dim command As String = String.Empty

        Try
            Using dt As DataTable = m_conn.GetOleDbSchemaTable(OleDbSchemaGuid.Table_Constraints, New Object() {Nothing, Nothing, Nothing, Nothing, Nothing, tableName, Nothing})
                For Each dr As DataRow In dt.Rows
                    Try
                        If (dr("CONSTRAINT_TYPE").ToString = keyType) Then

                            command = String.Format("ALTER TABLE [{0}] DROP CONSTRAINT [{1}]", tableName, dr("CONSTRAINT_NAME").ToString)

                            Using deleter As OleDbCommand = New OleDbCommand
                                deleter.CommandText = command
                                deleter.CommandType = CommandType.Text
                                deleter.Connection = m_conn

                                deleter.ExecuteNonQuery()
                                deleter.Connection = Nothing
                            End Using
                        End If

                    Catch ex As OleDbException
                        m_logger.ErrorException(String.Format("Remove Keys failed on table {0}", tableName), ex)
                    End Try
                Next
            End Using

        Catch ex As Exception
            m_logger.ErrorException(String.Format("Remove Keys failed on table {0}", tableName), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Swallows and logs every exception, so the caller cannot tell whether the statement ran.
    ''' </summary>
    Protected Overridable Sub SafeExecuteNonQuery(ByVal command As OleDbCommand)
        Try
            command.ExecuteNonQuery()
        Catch ex As Exception
            m_logger.ErrorException("An error occurred in SafeExecuteNonQuery().", ex)
        End Try
    End Sub

    ''' <summary>
    ''' GetSchema TABLES is given three restrictions (catalog, schema, table). Unlike GetTableNames
    ''' there is no MSys filter, so system tables count as existing. Returns False for an empty
    ''' name, a missing connection or an error.
    ''' </summary>
    Protected Overridable Function TableExistsInDatabase(ByVal tableName As String) As Boolean
        Dim result As Boolean = False

        Try
            If (m_conn IsNot Nothing) AndAlso (Not String.IsNullOrEmpty(tableName)) Then
                Using dt As DataTable = m_conn.GetSchema("TABLES", New String(2) {Nothing, Nothing, tableName})
                    result = (dt.Rows.Count > 0)
                End Using
            End If
        Catch ex As Exception
            m_logger.ErrorException(String.Format("An error occurred in TableExistsInDatabase().  Table:{0}", tableName), ex)
        End Try
        Return result
    End Function

#End Region

#Region "Events for Subscribers"

    ''' <summary>
    ''' Events are raised synchronously on the calling thread; a handler that throws passes its
    ''' exception back into the updater code.
    ''' </summary>
    Protected Sub RaiseProgressIncrement()
        RaiseEvent ProgressIncrement(Me, New EventArgs())
    End Sub

    Protected Sub RaiseStatusCompleted(ByVal text As String)
        RaiseEvent StatusCompleted(Me, New DatabaseUpdaterStatusChangedEventArgs(text))
    End Sub

    ''' <summary>
    ''' Overload that also passes the updateCompleted flag on to subscribers.
    ''' </summary>
    Protected Sub RaiseStatusCompleted(ByVal text As String, ByVal updateCompleted As Boolean)
        RaiseEvent StatusCompleted(Me, New DatabaseUpdaterStatusChangedEventArgs(text, updateCompleted))
    End Sub

    Protected Sub RaiseStatusError(ByVal text As String)
        RaiseEvent StatusError(Me, New DatabaseUpdaterStatusChangedEventArgs(text))
    End Sub

    Protected Sub RaiseStatusUpdate(ByVal text As String)
        RaiseEvent StatusUpdate(Me, New DatabaseUpdaterStatusChangedEventArgs(text))
    End Sub

#End Region

#Region "Protected Classes"

    ''' <summary>
    ''' The values match the CONSTRAINT_TYPE text in the Table_Constraints rowset that RemoveKeys
    ''' compares them with.
    ''' </summary>
    Protected Class KeyTypes
        Public Const Foreign As String = "FOREIGN KEY"
        Public Const Primary As String = "PRIMARY KEY"
    End Class

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Clears the cancel flag, aborts any earlier worker whose state is not Aborted, then starts a
    ''' fresh thread on UpdateDatabase and returns at once. An error while starting is logged and
    ''' reported through StatusError together with the full exception text.
    ''' </summary>
    Protected Overridable Sub UpdateAsync() Implements IDatabaseUpdater.UpdateAsync
        m_cancelled = False
        Try
            If (m_thread IsNot Nothing) AndAlso (m_thread.ThreadState <> ThreadState.Aborted) Then
                Me.m_thread.Abort()
            End If

            m_thread = New Thread(New ThreadStart(AddressOf UpdateDatabase))
            m_thread.Priority = ThreadPriority.Normal
            m_thread.Start()
        Catch ex As Exception
            m_logger.ErrorException("An error occurred in UpdateAsync().", ex)
            RaiseStatusError(String.Format(My.Resources.I18nAccessDatabaseUpdaterBase.AnErrorOccurredWhileStartingTheDatabaseUpdateProcess_0__1_, Environment.NewLine, ex.ToString))
        End Try
    End Sub

    ''' <summary>
    ''' Body of the worker thread started by UpdateAsync; it runs alongside the caller and uses the
    ''' same m_conn.
    ''' </summary>
    Protected MustOverride Sub UpdateDatabase()

    ''' <summary>
    ''' Only sets the flag; the worker thread keeps running until its own code checks m_cancelled.
    ''' </summary>
    Protected Overridable Sub UpdateAsyncCancel() Implements IDatabaseUpdater.UpdateAsyncCancel
        m_cancelled = True
    End Sub

#End Region

End Class
