' Upgrades an Access quote database, reached through OleDb, to the newest schema version this
' class knows. UpdateDatabase drives everything in a fixed order. It reads the stored version and
' switches the shared connection to exclusive mode. It makes a backup and compacts the file, then
' strips foreign keys, orphan rows, primary keys and indexes. Next it runs the chain of version
' steps, then rebuilds the keys and indexes, removes orphans again and compacts once more. Each
' UpdateToVersion step runs its DDL and UpdateSchemaNumber in one transaction, so the stored
' version moves only when that step's commands commit. Any exception that reaches UpdateDatabase
' restores the backup.
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.IO
Imports System.Text
Imports EltaVex.QuickQuote.Transactions
Imports NLog
Imports System.Data
Imports System.Data.OleDb
Imports EltaVex.QuickQuote.CustomCollections
Imports Quote.QuoteObjects

Partial Friend Class AccessQuoteDatabaseUpdater
    Inherits AccessDatabaseUpdaterBase
    ''' <summary>
    ''' Deletes child rows whose parent row is gone and clears dangling template references, all in
    ''' one ReadCommitted transaction on m_conn. Errors are logged and not rethrown, so
    ''' UpdateDatabase carries on after a failed cleanup; the rollback undoes every delete made so
    ''' far in that pass. UpdateDatabase calls it twice: once before the key and index rebuild so
    ''' the new constraints do not meet broken rows, and once after the version steps.
    ''' </summary>
    Private Sub RemoveOrphans()
        ' delete orphan records (doesn't change the database schema version)
        Dim trans As OleDbTransaction = Nothing
        Dim cmd As OleDbCommand = Nothing

        Try
            RaiseStatusUpdate(My.Resources.I18nAccessQuoteDatabaseUpdater.RemovingOrphanRecords)
            ' All the deletes below share this transaction, so either every orphan is removed or,
            ' after a failure, none are.
            trans = m_conn.BeginTransaction(IsolationLevel.ReadCommitted)
            cmd = m_conn.CreateCommand()
            With cmd
                .Connection = m_conn
                .Transaction = trans

                ' A LEFT OUTER JOIN with an IS NULL test finds child rows whose ItemID matches no
                ' LineItem. For example, a component with ItemID 17 and no LineItem 17 is deleted.
                .CommandText = "DELETE FROM LineItemComponent WHERE LineItemComponent.ItemID IN(SELECT LineItemComponent.ItemID FROM LineItemComponent LEFT OUTER JOIN LineItem ON LineItemComponent.ItemID = LineItem.ItemID WHERE LineItem.ItemID IS NULL)"
                SafeExecuteNonQuery(cmd)

                .CommandText = "DELETE FROM LineItemDiscounts WHERE LineItemDiscounts.ItemID IN(SELECT LineItemDiscounts.ItemID FROM LineItemDiscounts LEFT OUTER JOIN LineItem ON LineItemDiscounts.ItemID = LineItem.ItemID WHERE LineItem.ItemID IS NULL)"
                SafeExecuteNonQuery(cmd)

                ' Print details point to their line item through ParentLineItemID rather than
                ' ItemID, so the join uses that column.
                .CommandText = "DELETE FROM LineItemPrintDetails WHERE LineItemPrintDetails.ParentLineItemID IN(SELECT LineItemPrintDetails.ParentLineItemID FROM LineItemPrintDetails LEFT OUTER JOIN LineItem ON LineItemPrintDetails.ParentLineItemID = LineItem.ItemID WHERE LineItem.ItemID IS NULL)"
                SafeExecuteNonQuery(cmd)

                ' This group removes the children of line items whose quote is missing, so it must
                ' run before the LineItem delete below. Once those line items are gone, this join
                ' could not find them and their children would survive this pass.
                .CommandText = "DELETE FROM LineItemComponent WHERE LineItemComponent.ItemID IN(SELECT LineItem.ItemID FROM LineItem LEFT OUTER JOIN Quote ON LineItem.QuoteItemID = Quote.ItemID WHERE Quote.ItemID IS NULL)"
                SafeExecuteNonQuery(cmd)

                .CommandText = "DELETE FROM LineItemDiscounts WHERE LineItemDiscounts.ItemID IN(SELECT LineItem.ItemID FROM LineItem LEFT OUTER JOIN Quote ON LineItem.QuoteItemID = Quote.ItemID WHERE Quote.ItemID IS NULL)"
                SafeExecuteNonQuery(cmd)

                .CommandText = "DELETE FROM LineItemNotes WHERE LineItemNotes.LineItemID IN(SELECT LineItem.ItemID FROM LineItem LEFT OUTER JOIN Quote ON LineItem.QuoteItemID = Quote.ItemID WHERE Quote.ItemID IS NULL)"
                SafeExecuteNonQuery(cmd)

                .CommandText = "DELETE FROM LineItemPrintDetails WHERE LineItemPrintDetails.ParentLineItemID IN(SELECT LineItem.ItemID FROM LineItem LEFT OUTER JOIN Quote ON LineItem.QuoteItemID = Quote.ItemID WHERE Quote.ItemID IS NULL)"
                SafeExecuteNonQuery(cmd)

                ' The delete keys on QuoteItemID. For example, every LineItem with QuoteItemID 42
                ' is deleted when no Quote has ItemID 42.
                .CommandText = "DELETE FROM LineItem WHERE LineItem.QuoteItemID IN (SELECT LineItem.QuoteItemID FROM LineItem LEFT OUTER JOIN Quote ON LineItem.QuoteItemID = Quote.ItemID WHERE Quote.ItemID IS NULL)"
                SafeExecuteNonQuery(cmd)

                .CommandText = "DELETE FROM QuoteDiscounts WHERE QuoteDiscounts.ItemID IN (SELECT QuoteDiscounts.ItemID FROM QuoteDiscounts LEFT OUTER JOIN Quote ON QuoteDiscounts.ItemID = Quote.ItemID WHERE Quote.ItemID IS NULL)"
                SafeExecuteNonQuery(cmd)

                .CommandText = "DELETE FROM QuoteSettings WHERE QuoteSettings.QuoteItemID IN (SELECT QuoteSettings.QuoteItemID FROM QuoteSettings LEFT OUTER JOIN Quote ON QuoteSettings.QuoteItemID = Quote.ItemID WHERE Quote.ItemID IS NULL)"
                SafeExecuteNonQuery(cmd)

                .CommandText = "DELETE FROM QuoteNotes WHERE QuoteNotes.QuoteItemID IN (SELECT QuoteNotes.QuoteItemID FROM QuoteNotes LEFT OUTER JOIN Quote ON QuoteNotes.QuoteItemID = Quote.ItemID WHERE Quote.ItemID IS NULL)"
                SafeExecuteNonQuery(cmd)

                ' Customer discounts hang off Customer, not Quote, so they are checked on their
                ' own.
                .CommandText = "DELETE FROM CustomerDiscounts WHERE CustomerDiscounts.ItemID IN (SELECT CustomerDiscounts.ItemID FROM CustomerDiscounts LEFT OUTER JOIN Customer ON CustomerDiscounts.ItemID = Customer.ItemID WHERE Customer.ItemID IS NULL)"
                SafeExecuteNonQuery(cmd)

                ' The settings row is kept and only its template link is cleared. Rows whose
                ' TemplateItemID is already NULL are left alone, because NULL never satisfies an
                ' IN test.
                .CommandText = "UPDATE QuoteSettings SET QuoteSettings.TemplateItemID = NULL WHERE QuoteSettings.TemplateItemID IN (SELECT QuoteSettings.TemplateItemID FROM QuoteSettings LEFT OUTER JOIN LineItem ON QuoteSettings.TemplateItemID = LineItem.ItemID WHERE LineItem.ItemID IS NULL)"
                SafeExecuteNonQuery(cmd)

                ' Line items with a NULL ItemID can never match any of the joins above, so they
                ' are removed directly.
                .CommandText = "DELETE FROM LineItem WHERE ItemID IS NULL"
                SafeExecuteNonQuery(cmd)

                ' Commit happens only after every statement has succeeded; an exception in any of
                ' them jumps to the Catch before this line.
                trans.Commit()
            End With
        Catch ex As Exception
            ' The rollback sits in its own Try, so a failure while rolling back is logged and does
            ' not hide the original exception, which is logged next.
            Try
                If trans IsNot Nothing Then trans.Rollback()
            Catch exTrans As Exception
                ' The rollback error is logged only while the transaction still reports a
                ' connection.
                If trans.Connection IsNot Nothing Then
                    m_logger.ErrorException(String.Format("An exception of type '{0}' was encountered while attempting to roll back the transaction.", exTrans.GetType().ToString()), exTrans)
                End If
            End Try

            m_logger.ErrorException(String.Format("An exception of type '{0}' was encountered while removing orphan data.", ex.GetType().ToString()), ex)
        Finally
            ' Runs on success and on failure, so the transaction and command are always released
            ' before the next schema step uses the connection.
            If trans IsNot Nothing Then
                trans.Dispose()
                trans = Nothing
            End If

            If cmd IsNot Nothing Then
                cmd.Dispose()
                cmd = Nothing
            End If

            ' Progress advances exactly once per call whether the cleanup succeeded or not, which
            ' keeps the progress count predictable.
            RaiseProgressIncrement()
        End Try
    End Sub

    ''' <summary>
    ''' Drives the whole upgrade. Every step needs exclusive access, and the backup taken first is
    ''' the only way back, because the key removal and orphan deletes are not versioned. A failure
    ''' before the backup exists leaves nothing to restore. A failure after it causes the file to be
    ''' restored from that copy.
    ''' </summary>
    Protected Overrides Sub UpdateDatabase()
        Dim backupPath As String = String.Empty

        Try
            ' The version is read before anything changes, so the step chain below starts from the
            ' database's real state.
            Dim dbVersion As Double = GetDbVersion()
            m_logger.Info("Schema version before updates: {0}", dbVersion)

            ' Exclusive mode is set before the backup, compaction and schema changes. It is
            ' set back to NonExclusive before this method returns, on success or failure.
            m_jwConn.DatabaseMode = DatabaseModeTypes.Exclusive
            ' A connection of another provider type makes this cast throw. The Catch then finds no
            ' backup path and restores nothing.
            Dim conn As OleDbConnection = DirectCast(m_jwConn.Connection, OleDbConnection)
            ' back up the database (doesn't change the database schema version)
            RaiseStatusUpdate(My.Resources.I18nAccessQuoteDatabaseUpdater.BackingUpTheDatabase)
            ' BackupDatabase returns the path of the copy; an empty string means no copy was made.
            backupPath = BackupDatabase(conn)

            ' if the database couldn't be backed up, don't update it
            If (String.IsNullOrEmpty(backupPath) OrElse File.Exists(backupPath) = False) Then
                ' The mode is reset by hand here because there is no Finally block to do it on
                ' this early exit.
                m_jwConn.DatabaseMode = DatabaseModeTypes.NonExclusive
                RaiseStatusCompleted(My.Resources.I18nAccessQuoteDatabaseUpdater.TheDatabaseCouldNotBeBackedUp, False)
                Exit Sub
            End If

            ' Compacting comes after the backup and before any schema change, so the copy reflects
            ' the file as it was.
            RaiseProgressIncrement()
            CompactDatabase(m_jwConn)

            ' remove foreign keys (doesn't change the database schema version)
            RemoveForeignKeys()

            ' delete orphan records (doesn't change the database schema version)
            RemoveOrphans()

            ' remove primary keys (doesn't change the database schema version)
            RemovePrimaryKeys()

            ' remove indexes (doesn't change the database schema version)
            RemoveAllIndexes()

            ' check the schema version, and update the database if necessary
            Select Case dbVersion
                ' Any version below 5, such as 4.2, is raised to 5 in one step.
                ' UpdateToVersion5_00 only stamps the number and makes no schema change. A
                ' database already at 5 skips this block and enters the chain below.
                Case Is < 5
                    dbVersion = UpdateToVersion5_00(conn)
            End Select

            ' These are separate Ifs, not ElseIfs, so each step's return value feeds the next
            ' test. A database at 5.02, for example, runs 5_03 and every later step in one pass.
            ' Each test needs exact equality with the value the previous step returned. A version
            ' that matches no test, such as 564 or any other value outside the list, runs no step
            ' and goes straight to the key rebuild.
            If dbVersion = 5 Then
                dbVersion = UpdateToVersion5_01(conn)
            End If

            If dbVersion = 5.01 Then
                dbVersion = UpdateToVersion5_02(conn)
            End If

            If dbVersion = 5.02 Then
                dbVersion = UpdateToVersion5_03(conn)
            End If

            If dbVersion = 5.03 Then
                dbVersion = UpdateToVersion5_04(conn)
            End If

            If dbVersion = 5.04 Then
                dbVersion = UpdateToVersion5_05(conn)
            End If

            If dbVersion = 5.05 Then
                dbVersion = UpdateToVersion5_06(conn)
            End If

            If dbVersion = 5.06 Then
                dbVersion = UpdateToVersion507(conn)
            End If

            ' After 5.06 the chain compares against whole numbers such as 507, so the version
            ' numbering changes form at this point.
            If dbVersion = 507 Then
                dbVersion = UpdateToVersion508(conn)
            End If

            If dbVersion = 508 Then
                dbVersion = UpdateToVersion509(conn)
            End If

            If dbVersion = 509 Then
                dbVersion = UpdateToVersion510(conn)
            End If

            If dbVersion = 510 Then
                dbVersion = UpdateToVersion511(conn)
            End If

            If dbVersion = 511 Then
                dbVersion = UpdateToVersion512(conn)
            End If

            If dbVersion = 512 Then
                dbVersion = UpdateToVersion513(conn)
            End If

            If dbVersion = 513 Then
                dbVersion = UpdateToVersion514(conn)
            End If

            If dbVersion = 514 Then
                dbVersion = UpdateToVersion515(conn)
            End If

            If dbVersion = 515 Then
                dbVersion = UpdateToVersion516(conn)
            End If

            If dbVersion = 516 Then
                dbVersion = UpdateToVersion517(conn)
            End If

            If dbVersion = 517 Then
                dbVersion = UpdateToVersion518(conn)
            End If

            If dbVersion = 518 Then
                dbVersion = UpdateToVersion519(conn)
            End If

            If dbVersion = 519 Then
                dbVersion = UpdateToVersion520(conn)
            End If

            If dbVersion = 520 Then
                dbVersion = UpdateToVersion521(conn)
            End If

            If dbVersion = 521 Then
                dbVersion = UpdateToVersion522(conn)
            End If

            If dbVersion = 522 Then
                dbVersion = UpdateToVersion523(conn)
            End If

            If dbVersion = 523 Then
                dbVersion = UpdateToVersion524(conn)
            End If

            If dbVersion = 524 Then
                dbVersion = UpdateToVersion525(conn)
            End If

            If dbVersion = 525 Then
                dbVersion = UpdateToVersion526(conn)
            End If

            If dbVersion = 526 Then
                dbVersion = UpdateToVersion527(conn)
            End If

            If dbVersion = 527 Then
                dbVersion = UpdateToVersion528(conn)
            End If

            If dbVersion = 528 Then
                dbVersion = UpdateToVersion529(conn)
            End If

            If dbVersion = 529 Then
                dbVersion = UpdateToVersion530(conn)
            End If

            If dbVersion = 530 Then
                dbVersion = UpdateToVersion531(conn)
            End If

            If dbVersion = 531 Then
                dbVersion = UpdateToVersion532(conn)
            End If

            If dbVersion = 532 Then
                dbVersion = UpdateToVersion533(conn)
            End If

            If dbVersion = 533 Then
                dbVersion = UpdateToVersion534(conn)
            End If

            If dbVersion = 534 Then
                dbVersion = UpdateToVersion535(conn)
            End If

            If dbVersion = 535 Then
                dbVersion = UpdateToVersion536(conn)
            End If

            If dbVersion = 536 Then
                dbVersion = UpdateToVersion537(conn)
            End If

            If dbVersion = 537 Then
                dbVersion = UpdateToVersion538(conn)
            End If

            If dbVersion = 538 Then
                dbVersion = UpdateToVersion539(conn)
            End If

            If dbVersion = 539 Then
                dbVersion = UpdateToVersion540(conn)
            End If

            If dbVersion = 540 Then
                dbVersion = UpdateToVersion541(conn)
            End If

            If dbVersion = 541 Then
                dbVersion = UpdateToVersion542(conn)
            End If

            If dbVersion = 542 Then
                dbVersion = UpdateToVersion543(conn)
            End If

            If dbVersion = 543 Then
                dbVersion = UpdateToVersion544(conn)
            End If

            If dbVersion = 544 Then
                dbVersion = UpdateToVersion545(conn)
            End If

            If dbVersion = 545 Then
                dbVersion = UpdateToVersion546(conn)
            End If

            If dbVersion = 546 Then
                dbVersion = UpdateToVersion547(conn)
            End If

            If dbVersion = 547 Then
                dbVersion = UpdateToVersion548(conn)
            End If

            If dbVersion = 548 Then
                dbVersion = UpdateToVersion549(conn)
            End If

            If dbVersion = 549 Then
                dbVersion = UpdateToVersion550(conn)
            End If

            If dbVersion = 550 Then
                dbVersion = UpdateToVersion551(conn)
            End If

            If dbVersion = 551 Then
                dbVersion = UpdateToVersion552(conn)
            End If

            If dbVersion = 552 Then
                dbVersion = UpdateToVersion553(conn)
            End If

            If dbVersion = 553 Then
                dbVersion = UpdateToVersion554(conn)
            End If

            If dbVersion = 554 Then
                dbVersion = UpdateToVersion555(conn)
            End If

            If dbVersion = 555 Then
                dbVersion = UpdateToVersion556(conn)
            End If

            ' These two strings describe the single inline step to 557, which goes through
            ' UpdateDbVersion with its own SQL rather than a dedicated method.
            Dim stepDesc As String = String.Empty
            Dim sqlCommand As String = String.Empty

            ' From here on, dbVersion is set before each step is called, so the next test depends
            ' on this assignment rather than on anything the step returns.
            If dbVersion = 556 Then
                dbVersion = 557
                stepDesc = "Update field Code to NL in State table if CANADA Newfoundland value = NF."
                ' The doubled quotes put Access string literals into the SQL, giving Code = "NL"
                ' and Code = "NF".
                sqlCommand = "UPDATE State SET Code = ""NL"" WHERE Country = ""CANADA"" AND Code =""NF"" "
                ' Update the quote database schema number
                UpdateDbVersion(conn, dbVersion, stepDesc, sqlCommand)
            End If

            ' UpdateToVersion558 and later are called without using a return value; the version
            ' written to the database is whatever those methods store.
            If dbVersion = 557 Then
                dbVersion = 558
                UpdateToVersion558(conn)
            End If

            If dbVersion = 558 Then
                dbVersion = 559
                UpdateToVersion559(conn)
            End If

            If dbVersion = 559 Then
                dbVersion = 560
                UpdateToVersion560(conn)
            End If

            If dbVersion = 560 Then
                dbVersion = 561
                UpdateToVersion561(conn)
            End If

            If dbVersion = 561 Then
                dbVersion = 562
                UpdateToVersion562(conn)
            End If

            If dbVersion = 562 Then
                dbVersion = 563
                UpdateToVersion563(conn)
            End If

            If dbVersion = 563 Then
                dbVersion = 564
                UpdateToVersion564(conn)
            End If

            ' enable primary keys (doesn't change the database schema version)
            CheckPrimaryKeys()

            ' enable indexes (doesn't change the database schema version)
            CheckIndexes()

            ' delete orphan records (doesn't change the database schema version)
            RemoveOrphans()

            ' enable foreign keys (doesn't change the database schema version)
            CheckForeignKeys()

            ' A second compaction reclaims the space left by dropped and recreated indexes and by
            ' the deleted rows.
            CompactDatabase(m_jwConn)

            ' set the connection back to non-exclusive mode (in case the caller does not expect the connection mode to change):
            m_jwConn.DatabaseMode = DatabaseModeTypes.NonExclusive

            ' This final progress step is reached only on success; the failure path reports
            ' through RaiseStatusError instead.
            RaiseProgressIncrement()

            RaiseStatusCompleted(My.Resources.I18nAccessQuoteDatabaseUpdater.TheDatabaseUpdateIsComplete, True)
        Catch ex As Exception
            ' Any exception that escapes a step ends the upgrade here, and no later step runs.
            m_logger.Error(Of Exception)("An error occurred in UpdateDatabase().", ex)

            ' When the backup was never made, backupPath is still empty, File.Exists returns False
            ' and nothing is restored.
            If File.Exists(backupPath) Then
                m_jwConn.Restore(backupPath, True)
            End If

            ' The mode is reset on the failure path too, so callers get a non-exclusive connection
            ' either way.
            m_jwConn.DatabaseMode = DatabaseModeTypes.NonExclusive

            ' The full exception text, with its stack trace, is added below the localized message
            ' for the user.
            RaiseStatusError(My.Resources.I18nAccessQuoteDatabaseUpdater.TheDatabaseUpdateCouldNotBeCompleted & Environment.NewLine & Environment.NewLine & ex.ToString())
        End Try
    End Sub


    ''' <summary>
    ''' Update the schema version number
    ''' </summary>
    Private Sub UpdateSchemaNumber(ByVal conn As OleDbConnection, ByVal dbVersion As Double, ByVal trans As OleDbTransaction)
        ' The version is written as quoted text. For example, 5.01 becomes '5.01', formatted with
        ' the current culture's number settings. The statement has no WHERE clause, so every
        ' VersionInfo row gets the new value.
        Using cmd As New OleDbCommand()
            cmd.CommandText = String.Format("UPDATE VersionInfo SET VersionInfo.DBVersion = '{0}'", dbVersion)
            cmd.CommandType = CommandType.Text

            ' associate the command with the given connection/transaction
            cmd.Connection = conn
            ' The caller's transaction must be attached so the version change commits or rolls
            ' back together with that step's schema changes.
            cmd.Transaction = trans

            ' execute the update to save the change back to the database
            cmd.ExecuteNonQuery()

            ' remove the reference to the transaction to avoid errors when disposing the command
            cmd.Transaction = Nothing
            cmd.Connection = Nothing
        End Using
    End Sub

    ''' <summary>
    ''' Moves a database below version 5 to version 5 by stamping the number only, with no table
    ''' changes, and returns 5 for the next test in UpdateDatabase. Any runtime error jumps to
    ''' ErrRtn. If ErrorIn returns rather than throwing, the function ends without a Return and
    ''' yields 0, which matches no later version test in UpdateDatabase.
    ''' </summary>
    Private Function UpdateToVersion5_00(ByVal conn As OleDbConnection) As Double
        ' used to iterate for each command in the version update script
        Dim iStepNum As Integer
        ' Unstructured error handling sends any error after this line to ErrRtn, where the command
        ' and transaction are cleaned up.
        On Error GoTo ErrRtn
        ' The resource string takes the target version as its placeholder argument.
        Call RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, 5.0))
        m_logger.Info("Updating database to version {0}.", 5.0)
        Dim stepDesc As String

        ' The version stamp runs in its own transaction, so it commits independently of earlier or
        ' later steps.
        Dim trans As OleDbTransaction = conn.BeginTransaction(IsolationLevel.ReadCommitted)
        Dim Cmd As OleDbCommand = conn.CreateCommand()
        With Cmd
            .Connection = conn
            .Transaction = trans
            stepDesc = "Updating DBVersion table."
            iStepNum += 1
            m_logger.Info(stepDesc)

            UpdateSchemaNumber(conn, 5, trans)
            ' The command is disposed before the commit because nothing further runs on it.
            .Dispose()
            trans.Commit()
            trans.Dispose()
        End With

        RaiseProgressIncrement()

        ' This Return comes before the ErrRtn label, so the success path never falls into the
        ' error handler.
        Return 5
ErrRtn:
        ' When ErrMustStop returns True, Resume re-executes the statement that raised the error
        ' instead of going on to the cleanup.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        If Cmd IsNot Nothing Then
            Cmd.Dispose()
        End If

        ' Rolling back discards whatever this step changed, so the stored version stays at its
        ' previous value.
        If trans IsNot Nothing Then
            trans.Rollback()
            trans.Dispose()
        End If

        ' ErrorIn receives the routine name, the connection, and the names and values of iStepNum
        ' and stepDesc for diagnostics. For example, a failure during the stamp reports step 1
        ' with "Updating DBVersion table.".
        Call HuntERR31.HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion5_00(conn)", conn, 59, conn, "iStepNum,sStep", New Object() {iStepNum, stepDesc}, Nothing)
    End Function

    ''' <summary>
    ''' Adds the EndCustNo text column to Quote and stamps 5.01 in the same transaction.
    ''' UpdateDatabase then compares the returned 5.01 against its next test.
    ''' </summary>
    Private Function UpdateToVersion5_01(ByVal conn As OleDbConnection) As Double
        ' used to iterate for each command in the version update script
        Dim stepNum As Integer
        ' Errors divert to ErrRtn, which disposes the command, rolls back the column addition and
        ' reports the step that failed.
        On Error GoTo ErrRtn
        Call RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, 5.01))
        m_logger.Info("Updating database to version {0}.", 5.01)
        Dim stepSql As String
        Dim stepDesc As String

        Dim trans As OleDbTransaction = conn.BeginTransaction(IsolationLevel.ReadCommitted)
        Dim Cmd As OleDbCommand = conn.CreateCommand()
        With Cmd
            .Connection = conn
            .Transaction = trans
            stepDesc = "Adding field EndCustNo to Quotes table."
            ' stepNum counts the statements reached, so a failure while adding the column reports
            ' step 1, and a failure in the version stamp reports step 2.
            stepNum = stepNum + 1
            m_logger.Info(stepDesc)
            stepSql = "ALTER TABLE Quote ADD COLUMN EndCustNo TEXT(10)"
            .CommandType = CommandType.Text
            .CommandText = stepSql
            .ExecuteNonQuery()

            stepDesc = "Updating DBVersion table."
            stepNum = stepNum + 1
            m_logger.Info(stepDesc)
            ' The version is stamped inside the same transaction, so a failed column addition can
            ' never leave 5.01 recorded.
            UpdateSchemaNumber(conn, 5.01, trans)
            .Dispose()
            trans.Commit()
            trans.Dispose()
        End With

        RaiseProgressIncrement()

        Return 5.01
ErrRtn:
        ' When ErrMustStop returns True, Resume retries the failing statement.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        If Cmd IsNot Nothing Then
            Cmd.Dispose()
        End If

        If trans IsNot Nothing Then
            trans.Rollback()
            trans.Dispose()
        End If

        ' The step number and description reach the error report paired by position with the names
        ' in the comma-separated string.
        Call HuntERR31.HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion5_01(conn)", conn, 59, conn,
           "stepNum,stepDesc", New Object() {stepNum, stepDesc}, Nothing)
    End Function

    ''' <summary>
    ''' Widens the city columns of Quote and Customer to 40 characters and stamps 5.02, all in one
    ''' transaction. If any ALTER fails, all of them roll back.
    ''' </summary>
    Private Function UpdateToVersion5_02(ByVal conn As OleDbConnection) As Double
        ' used to iterate for each command in the version update script
        Dim stepNum As Integer
        ' Errors divert to ErrRtn; stepNum then shows which of the three ALTERs or the version
        ' stamp was running.
        On Error GoTo ErrRtn
        Call RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, 5.02))
        m_logger.Info("Updating database to version {0}.", 5.02)
        Dim stepSql As String
        Dim stepDesc As String

        Dim trans As OleDbTransaction = conn.BeginTransaction(IsolationLevel.ReadCommitted)
        Dim Cmd As OleDbCommand = conn.CreateCommand()
        With Cmd
            .Connection = conn
            .Transaction = trans
            stepDesc = "Alter field SoldToCity in Quote table."
            stepNum = stepNum + 1
            m_logger.Info(stepDesc)
            ' ALTER COLUMN redefines the column's type and size on the existing table.
            stepSql = "ALTER TABLE Quote ALTER COLUMN SoldToCity TEXT(40)"
            .CommandType = CommandType.Text
            .CommandText = stepSql
            .ExecuteNonQuery()

            stepDesc = "Alter field ShipToCity in Quote table."
            stepNum = stepNum + 1
            m_logger.Info(stepDesc)
            stepSql = "ALTER TABLE Quote ALTER COLUMN ShipToCity TEXT(40)"
            .CommandType = CommandType.Text
            .CommandText = stepSql
            .ExecuteNonQuery()

            stepDesc = "Alter field City in Customer table."
            stepNum = stepNum + 1
            m_logger.Info(stepDesc)
            stepSql = "ALTER TABLE Customer ALTER COLUMN City TEXT(40)"
            .CommandType = CommandType.Text
            .CommandText = stepSql
            .ExecuteNonQuery()

            stepDesc = "Updating DBVersion table."
            stepNum = stepNum + 1
            m_logger.Info(stepDesc)
            ' The stamp shares the transaction with the three ALTERs, so 5.02 is recorded only
            ' when all of them succeed.
            UpdateSchemaNumber(conn, 5.02, trans)
            .Dispose()
            trans.Commit()
            trans.Dispose()
        End With

        RaiseProgressIncrement()

        Return 5.02
ErrRtn:
        ' When ErrMustStop returns True, Resume retries the failing statement.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        If Cmd IsNot Nothing Then
            Cmd.Dispose()
        End If

        If trans IsNot Nothing Then
            trans.Rollback()
            trans.Dispose()
        End If

        ' The error report receives the step counter and description, so the failing ALTER can be
        ' identified.
        Call HuntERR31.HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion5_02(conn)", conn, 59, conn,
           "stepNum,stepDesc", New Object() {stepNum, stepDesc}, Nothing)
    End Function

    ''' <summary>
    ''' Creates the OperationLog and OperationDetails tables with their indexes and stamps 5.03 in
    ''' one transaction. The Connection property is not set here; CreateCommand already ties the
    ''' command to conn. Unlike the neighbouring steps, progress is raised before the commit rather
    ''' than after it.
    ''' </summary>
    Private Function UpdateToVersion5_03(ByVal conn As OleDbConnection) As Double
        ' used to iterate for each command in the version update script
        Dim stepNum As Integer
        On Error GoTo ErrRtn
        Call RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, 5.03))
        m_logger.Info("Updating database to version {0}.", 5.03)
        Dim stepSql As String
        Dim stepDesc As String

        Dim trans As OleDbTransaction = conn.BeginTransaction(IsolationLevel.ReadCommitted)
        Dim Cmd As OleDbCommand = conn.CreateCommand()
        With Cmd
            ' The transaction must be attached before any command runs, or the DDL would execute
            ' outside it.
            .Transaction = trans

            ' Create OperationLog table
            stepDesc = "Create table OperationLog"
            ' OperationLog is created first because OperationDetails declares a foreign key that
            ' references OperationLog(LogID).
            stepNum = stepNum + 1
            m_logger.Info(stepDesc)
            Dim str As New StringBuilder
            str.Append("CREATE TABLE OperationLog (")
            ' COUNTER makes LogID an auto-numbered column, and it also serves as the table's
            ' primary key.
            str.Append("LogID          COUNTER     CONSTRAINT PK_OperationLog PRIMARY KEY NONCLUSTERED, ")
            str.Append("LogDate        DATETIME    NOT NULL, ")
            str.Append("Salesman       VARCHAR(20) NOT NULL,")
            str.Append("QuoteNumber    TEXT(10)    NOT NULL, ")
            str.Append("CatalogID      VARCHAR(38) NOT NULL, ")
            str.Append("OpType         CHAR(1)     NOT NULL, ")
            str.Append("Success        BIT")
            str.Append(")")
            stepSql = str.ToString()
            str = Nothing
            .CommandType = CommandType.Text
            .CommandText = stepSql
            .ExecuteNonQuery()

            ' OperationDetails table
            stepDesc = "Create table OperationDetails"
            stepNum = stepNum + 1
            m_logger.Info(stepDesc)
            Dim str1 As New StringBuilder
            str1.Append("CREATE TABLE OperationDetails (")
            str1.Append("DetailID       COUNTER      CONSTRAINT PK_OperationDetails PRIMARY KEY NONCLUSTERED, ")
            ' This foreign key makes each detail row require an existing OperationLog row.
            str1.Append("LogID          INTEGER      NOT NULL CONSTRAINT FK_OperationDetails_LogID REFERENCES OperationLog(LogID), ")
            str1.Append("Description    VARCHAR(255) NOT NULL ")
            str1.Append(")")
            stepSql = str1.ToString()
            str1 = Nothing
            .CommandType = CommandType.Text
            .CommandText = stepSql
            .ExecuteNonQuery()

            ' Create indexes for LogID, CatalogID
            stepDesc = "Create indexes for LogID, CatalogID"
            ' Both indexes are created under this one step description, so stepNum stays at 3 for
            ' either of them.
            stepNum = stepNum + 1
            m_logger.Info(stepDesc)
            stepSql = "CREATE INDEX idx_operationlogid ON OperationDetails(LogID)"
            .CommandType = CommandType.Text
            .CommandText = stepSql
            .ExecuteNonQuery()

            ' The CatalogID index is created only after both tables exist.
            stepSql = "CREATE INDEX idx_operationcatid ON OperationLog(CatalogID)"
            .CommandType = CommandType.Text
            .CommandText = stepSql
            .ExecuteNonQuery()

            stepDesc = "Updating DBVersion table."
            stepNum = stepNum + 1
            m_logger.Info(stepDesc)
            ' Progress is raised here before the commit, so it advances even if the stamp or the
            ' commit then fails.
            RaiseProgressIncrement()
            UpdateSchemaNumber(conn, 5.03, trans)
            .Dispose()
            trans.Commit()
            trans.Dispose()
        End With
        Return 5.03
ErrRtn:
        ' When ErrMustStop returns True, Resume retries the failing statement.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        If Cmd IsNot Nothing Then
            Cmd.Dispose()
        End If

        If trans IsNot Nothing Then
            trans.Rollback()
            trans.Dispose()
        End If

        ' A rollback here discards both new tables and their indexes together.
        Call HuntERR31.HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion5_03(conn)", conn, 59, conn,
           "stepNum,stepDesc", New Object() {stepNum, stepDesc}, Nothing)
    End Function

    ''' <summary>
    ''' Creates the LineItemComponent table and stamps 5.04 in one transaction. The table's ItemID
    ''' holds the LineItem key, the link RemoveOrphans uses to find components with no line item.
    ''' </summary>
    Private Function UpdateToVersion5_04(ByVal conn As OleDbConnection) As Double
        ' used to iterate for each command in the version update script
        Dim stepNum As Integer
        ' Errors divert to ErrRtn, which rolls back the table creation.
        On Error GoTo ErrRtn
        Call RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, 5.04))
        m_logger.Info("Updating database to version {0}.", 5.04)
        Dim stepSql As String
        Dim stepDesc As String

        Dim trans As OleDbTransaction = conn.BeginTransaction(IsolationLevel.ReadCommitted)
        Dim Cmd As OleDbCommand = conn.CreateCommand()
        With Cmd
            .Connection = conn
            .Transaction = trans

            ' Create LineItemComponent table
            stepDesc = "Create table LineItemComponent"
            stepNum = stepNum + 1
            m_logger.Info(stepDesc)
            Dim str As New StringBuilder
            str.Append("CREATE TABLE LineItemComponent (")
            ' The COUNTER column numbers the components automatically but is not declared as a
            ' primary key here.
            str.Append("LineItemComponentID    COUNTER, ")
            str.Append("ItemID                 LONG        NOT NULL, ")
            str.Append("Description            VARCHAR(90) NOT NULL, ")
            str.Append("Price                  MONEY       NOT NULL ")
            str.Append(")")
            stepSql = str.ToString()
            str = Nothing
            .CommandType = CommandType.Text
            .CommandText = stepSql
            .ExecuteNonQuery()

            stepDesc = "Updating DBVersion table."
            stepNum = stepNum + 1
            m_logger.Info(stepDesc)
            ' The stamp shares the transaction with CREATE TABLE, so 5.04 is recorded only if the
            ' table exists.
            UpdateSchemaNumber(conn, 5.04, trans)
            .Dispose()
            trans.Commit()
            trans.Dispose()
        End With

        RaiseProgressIncrement()

        Return 5.04
ErrRtn:
        ' When ErrMustStop returns True, Resume retries the failing statement.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        If Cmd IsNot Nothing Then
            Cmd.Dispose()
        End If

        If trans IsNot Nothing Then
            trans.Rollback()
            trans.Dispose()
        End If

        ' The error report shows whether the table creation (step 1) or the version stamp (step 2)
        ' failed.
        Call HuntERR31.HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion5_04(conn)", conn, 59, conn,
           "stepNum,stepDesc", New Object() {stepNum, stepDesc}, Nothing)
    End Function

    ''' <summary>
    ''' Adds the StockNumber text column to the line item table and stamps 5.05 in one transaction.
    ''' The returned 5.05 is what UpdateDatabase tests next.
    ''' </summary>
    Private Function UpdateToVersion5_05(ByVal conn As OleDbConnection) As Double
        ' used to iterate for each command in the version update script
        Dim stepNum As Integer
        ' Errors divert to ErrRtn, which rolls back the column addition.
        On Error GoTo ErrRtn
        Call RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, 5.05))
        m_logger.Info("Updating database to version {0}.", 5.05)
        Dim stepSql As String
        Dim stepDesc As String

        Dim trans As OleDbTransaction = conn.BeginTransaction(IsolationLevel.ReadCommitted)
        Dim Cmd As OleDbCommand = conn.CreateCommand()
        With Cmd
            .Connection = conn
            .Transaction = trans

            stepDesc = "Adding field StockNumber to Lineitem table."
            stepNum = stepNum + 1
            m_logger.Info(stepDesc)
            ' Access matches table names without regard to case, so "Lineitem" reaches the same
            ' table as "LineItem" in RemoveOrphans.
            stepSql = "ALTER TABLE Lineitem ADD COLUMN StockNumber TEXT(40)"
            .CommandType = CommandType.Text
            .CommandText = stepSql
            .ExecuteNonQuery()

            stepDesc = "Updating DBVersion table."
            stepNum = stepNum + 1
            m_logger.Info(stepDesc)
            ' The stamp commits only together with the new column.
            UpdateSchemaNumber(conn, 5.05, trans)
            .Dispose()
            trans.Commit()
            trans.Dispose()
        End With

        RaiseProgressIncrement()

        Return 5.05
ErrRtn:
        ' When ErrMustStop returns True, Resume retries the failing statement.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        If Cmd IsNot Nothing Then
            Cmd.Dispose()
        End If

        If trans IsNot Nothing Then
            trans.Rollback()
            trans.Dispose()
        End If

        ' The error report receives the step number and description, which tell whether the column
        ' or the stamp failed.
        Call HuntERR31.HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion5_05(conn)", conn, 59, conn,
           "stepNum,stepDesc", New Object() {stepNum, stepDesc}, Nothing)
    End Function
End Class
