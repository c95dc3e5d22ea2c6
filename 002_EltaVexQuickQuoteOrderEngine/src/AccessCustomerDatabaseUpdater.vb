Imports System.Data.OleDb
Imports System.IO
Imports EltaVex.QuickQuote
Imports System.Text

''' <summary>
''' Class used to update the Access customer address book if needed.
''' </summary>
Class AccessCustomerDatabaseUpdater
    Inherits AccessDatabaseUpdaterBase

    ''' <summary>
    ''' The latest DB version.
    ''' </summary>
    Public Const LATEST_DB_VERSION As Integer = 1

    Private m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger

#Region " Constructors / Destructors "

    ''' <summary>
    ''' Creates a new instance of DatabaseUpdater
    ''' </summary>
    Sub New(ByVal custConn As Interfaces.OrderEngine.IJwDbConnection)
        MyBase.New(custConn)
    End Sub

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Checks if an update is required.
    ''' </summary>
    ''' <param name="updateRequired">Set to True if an update is required. False otherwise.</param>
    ''' <param name="updateMessage">Message to display to the user if the database needs to be updated.</param>
    ''' <param name="canUpdate">Set to True if an update is required and we can perform the update. False otherwise.</param>
    ''' <param name="updateSteps">The total number of steps required to update the database.</param>
    ''' <remarks>UpdateMessage will contain a warning message if update is required and we can't do the update.</remarks>
    Public Sub CheckForUpdates(ByRef updateRequired As Boolean, ByRef updateMessage As String, ByRef canUpdate As Boolean, ByRef updateSteps As Integer)

        ' Defaults mean no update is needed and one could run; a non-Access database returns with
        ' exactly these values.
        updateRequired = False
        updateMessage = String.Empty
        canUpdate = True
        updateSteps = 0

        If m_jwConn.DatabaseType <> DatabaseTypes.Access Then Return

        Try
            Dim dbVersion = GetDbVersion()                  ' Database version.
            Dim haveKeys As Boolean = KeysAreMissing()      ' True/False for missing primary or foreign keys.
            Dim indexesMissing As Boolean = IndexesAreMissing()   ' True/False for missing indexes. 

            ' Missing keys or indexes force an update whatever the version; otherwise a version at
            ' or above LATEST_DB_VERSION needs nothing.
            If haveKeys OrElse indexesMissing Then
            ElseIf dbVersion >= LATEST_DB_VERSION Then
                Return
            End If

            'An update is needed.
            updateRequired = True

            If canUpdate AndAlso Not m_jwConn.CanUpdate Then
                canUpdate = False
                updateMessage = My.Resources.I18nMCustomerDBUpdater.TheAddressBookNeedsToBeUpdatedManually

            End If

            ' If we can update, check to make sure no one else is using the database.
            If canUpdate Then
                Dim connStrings As String() = m_jwConn.DBConnectionList

                ' In case there are still other connections to the database, we can't do the upgrade.
                If connStrings.Length > 1 Then
                    canUpdate = False
                    updateMessage = String.Format(My.Resources.I18nModDBUpdater.TheDatabaseNeedsToBeUpdatedButTheDatabaseIsInUseFromTheFollowingComputers, vbLf, Join(connStrings, vbLf))

                End If
            End If

            If canUpdate Then
                Dim dbPath As String = m_conn.DataSource

                With New StringBuilder
                    If dbVersion < LATEST_DB_VERSION Then
                        .AppendFormat(My.Resources.I18nModDBUpdater.TheQuotesDatabaseLocatedAt_1_NeedsToBeUpdatedFromVersion_2_ToVersion_3_,
                                      vbCrLf, dbPath, IfElse(dbVersion < 4, "3.0", CStr(dbVersion)), LATEST_DB_VERSION)
                    ElseIf haveKeys OrElse indexesMissing Then
                        .AppendFormat(My.Resources.I18nModDBUpdater.TheQuotesDatabaseLocatedAt_1_NeedsToBeUpdatedToHelpImprovePerformance, vbCrLf, dbPath)
                    Else
                        .AppendFormat(My.Resources.I18nModDBUpdater.TheQuotesDatabaseLocatedAt_1_NeedsToBeUpdated, vbCrLf, dbPath)
                    End If
                    .AppendFormat(My.Resources.I18nModDBUpdater.ThisProcessCanTakeAConsiderableAmountOfTimeDependingOnTheSizeOfTheDatabaseAndTheSpeedOfYourComputer, vbCrLf)
                    .AppendFormat(My.Resources.I18nModDBUpdater.WarningTerminatingQuickQuoteDuringTheUpdateProcessMayDamageYourQuotesDatabase, vbCrLf)
                    updateMessage = .ToString()
                End With
                ' The step count is set only when the update can run, so it stays 0 whenever
                ' canUpdate is False.
                updateSteps = updateSteps + 6
            End If

        Catch ex As Exception
            ' Errors are logged and not rethrown; the ByRef results keep whatever was set before
            ' the failure.
            m_logger.ErrorException("An error occurred in CheckForUpdates().", ex)

        End Try
    End Sub

    ''' <summary>
    ''' Gets the DBVersion from the version table.
    ''' </summary>
    Public Overrides Function GetDbVersion() As Double

        ' Stays 0 when the Version table is empty, unreadable or holds a non-numeric value, and 0
        ' is below LATEST_DB_VERSION, so an update is then reported.
        Dim versionNumber As Double = 0

        Try
            ' New Version No Table.
            Using dbCmd As New OleDbCommand

                With dbCmd
                    .Connection = m_conn
                    .CommandType = CommandType.Text
                    .CommandText = "SELECT DBVersionInfo FROM Version"

                    Using dbRs As OleDbDataReader = dbCmd.ExecuteReader()
                        If dbRs.HasRows Then
                            ' Every row is read and each numeric value overwrites the last, so the
                            ' final row decides.
                            While dbRs.Read
                                ' Integer and Int32 are the same type in VB, so both tests match
                                ' the same field type.
                                If dbRs.GetFieldType(0) Is GetType(Integer) OrElse dbRs.GetFieldType(0) Is GetType(Int32) Then
                                    versionNumber = dbRs.GetInt32(0)
                                ElseIf dbRs.GetFieldType(0) Is GetType(Double) Then
                                    versionNumber = dbRs.GetDouble(0)
                                ElseIf dbRs.GetFieldType(0) Is GetType(String) Then
                                    Dim val As String = dbRs.GetString(0)
                                    If IsNumeric(val) Then
                                        ' A numeric string is converted implicitly to Double, so
                                        ' "1" gives 1.0.
                                        versionNumber = val
                                    End If
                                End If
                            End While
                        End If
                        dbRs.Close()
                    End Using

                End With
            End Using

        Catch ex As Exception
            m_logger.ErrorException("An error occurred in GetDbVersion().", ex)

        End Try
        Return versionNumber
    End Function

    Private Sub CheckIndexes()
        'Missing indexes do not matter
        Return
    End Sub

    Private Sub CheckForeignKeys()
        'Customer database has no need for foreign keys or primary keys 
        Return
    End Sub

    Private Sub CheckPrimaryKeys()
        'Customer database has no need for foreign keys or primary keys 
        Return
    End Sub

    ''' <summary>
    ''' Checks to see if indexes are missing.
    ''' </summary>
    ''' <returns>True if indexes are missing. False otherwise.</returns>
    Private Function IndexesAreMissing() As Boolean
        ' Always False, so CheckForUpdates decides on the version alone.
        Return False
    End Function

    ''' <summary>
    ''' Checks for missing keys in the database.
    ''' </summary>
    ''' <returns>True if keys are missing, false otherwise.</returns>
    Private Function KeysAreMissing() As Boolean
        ' Always False, so keys never force an update.
        Return False
    End Function

    ''' <summary>
    ''' Removes all the indexes from the database.
    ''' </summary>
    Protected Overrides Sub RemoveAllIndexes()

    End Sub

    ''' <summary>
    ''' Removes all foreign keys from the database.
    ''' </summary>
    Protected Overrides Sub RemoveForeignKeys()

    End Sub

    ''' <summary>
    ''' Removes the primary keys from the database.
    ''' </summary>
    Protected Overrides Sub RemovePrimaryKeys()

    End Sub

    ''' <summary>
    ''' Removes orphaned tables from the database.
    ''' </summary>
    Private Sub RemoveOrphans()

    End Sub

    ''' <summary>
    ''' Updates the database to the latest version.
    ''' </summary>
    Protected Overrides Sub UpdateDatabase()

        ' Starts empty so the restore in the Catch is skipped if the failure comes before a backup
        ' exists.
        Dim backupPath As String = String.Empty

        Try
            Dim dbVersion As Double = GetDbVersion()
            m_logger.Info("MIDEVIOOrderEngine...current schema version: {0}", dbVersion)
            ' This forces a get of the DBVersion.
            m_jwConn.DatabaseMode = DatabaseModeTypes.ReadWriteExclusive
            ' A connection that is not an OleDbConnection throws here, before any backup, so
            ' nothing is restored.
            Dim updateConnection As OleDbConnection = CType(m_jwConn.Connection, OleDbConnection)

            ' Backup the Database.
            RaiseStatusUpdate(My.Resources.I18nAccessCustomerDatabaseUpdater.BackingUpTheDatabase)
            backupPath = BackupDatabase(updateConnection)

            ' Stops before any change to the database unless a backup file actually exists;
            ' completion is raised with False and no restore is needed.
            If String.IsNullOrEmpty(backupPath) OrElse Not File.Exists(backupPath) Then
                ' Database was not backed up. Can't go on.
                RaiseStatusCompleted(My.Resources.I18nAccessCustomerDatabaseUpdater.TheDatabaseCouldNotBeBackedUp, False)
                Return
            End If

            ' First progress step, counted only once the backup has succeeded.
            RaiseProgressIncrement()

            ' Compact the database - now!
            CompactDatabase(m_jwConn)

            ' Remove all the foreign keys.
            RemoveForeignKeys()

            ' Remove orphans
            RemoveOrphans()

            ' Remove all the primary keys.
            RemovePrimaryKeys()

            RemoveAllIndexes()

            Dim currentVersion As Double = dbVersion

            CheckPrimaryKeys()

            ' Check the indexes.
            CheckIndexes()

            ' Remove orphans
            RemoveOrphans()

            ' Check the foreign keys.
            CheckForeignKeys()

            ' Compacts again after the remove and check steps, so the database is compacted both
            ' before and after them.
            CompactDatabase(m_jwConn)

            ' This forces a get of the DBVersion.
            m_jwConn.DatabaseMode = DatabaseModeTypes.Invalid

            RaiseProgressIncrement()

            RaiseStatusCompleted(My.Resources.I18nAccessCustomerDatabaseUpdater.TheDatabaseUpdateIsComplete, True)

        Catch ex As Exception
            m_logger.ErrorException("An error occurred in UpdateDatabase().", ex)
            ' Do a restore.
            If File.Exists(backupPath) Then
                ' Restores only when a backup file exists, so failures before the backup leave the
                ' database as it was.
                m_jwConn.Restore(backupPath, True)
            End If
            ' The full exception text follows the localized message, separated by a blank line.
            RaiseStatusError(My.Resources.I18nAccessCustomerDatabaseUpdater.TheDatabaseUpdateCouldNotBeCompleted & Environment.NewLine & Environment.NewLine & ex.ToString)
        End Try

    End Sub

#End Region

#Region " Private Members "

#End Region

End Class
