' Upgrades an Access quote database one schema version at a time, from 534 to 545, with one
' private method per version. Each method begins a ReadCommitted transaction on the given
' connection, runs its steps through a shared OleDb command, and writes the new number through
' UpdateSchemaNumber inside that same transaction. It then commits, raises a progress increment
' and returns the version it reached. stepNum and stepDesc record the current step so that the On
' Error handler can roll back and report which step failed. Each method expects the schema of the
' version before it; for example, 535 writes LineItem.MullParentID, which none of these methods
' creates.
Imports System.Data.OleDb
Imports NLog

Partial Friend Class AccessQuoteDatabaseUpdater
    Inherits AccessDatabaseUpdaterBase

#Region " Version 5.34 "

    ''' <summary>
    ''' Creates the QuoteNotes table and records version 534, returning 534 once the transaction
    ''' commits.
    ''' </summary>
    Private Function UpdateToVersion534(ByVal conn As OleDbConnection) As Integer
        ' Any runtime error jumps to ErrorHandler, including one raised by BeginTransaction or
        ' CreateCommand, so transaction and command may still be Nothing when the handler runs.
        On Error GoTo ErrorHandler

        RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, 534))
        m_logger.Info("Updating database to version {0}.", 534)

        Dim stepDesc As String
        Dim sSQL As String
        Dim stepNum As Integer

        Dim transaction As OleDbTransaction
        Dim command As OleDbCommand
        ' Every statement below joins this transaction, so the schema change and the new version
        ' number become visible together at Commit, or are discarded together by the Rollback in
        ' the handler.
        transaction = conn.BeginTransaction(IsolationLevel.ReadCommitted)
        command = conn.CreateCommand()
        command.Connection = conn
        ' While a local transaction is pending on the connection, OleDb refuses to run a command
        ' whose Transaction is not set, so every command in these methods is tied to it.
        command.Transaction = transaction

        ' stepDesc and stepNum are set before each statement so a failure can be reported by step:
        ' here 1 is the CREATE TABLE and 2 is the version update.
        stepDesc = "Create table QuoteNotes"
        stepNum += 1
        m_logger.Info(stepDesc)

        Dim sb As New System.Text.StringBuilder()
        sb.Append("CREATE TABLE QuoteNotes(")
        ' COUNTER makes QuoteNotesID an AutoNumber key that Jet fills on insert; QuoteItemID is
        ' required, but no foreign key constraint ties it to another table.
        sb.Append("QuoteNotesID  COUNTER CONSTRAINT PK_QuoteNotes PRIMARY KEY NONCLUSTERED, ")
        sb.Append("QuoteItemID         INTEGER   NOT NULL, ")
        ' Notes has no NOT NULL, so it accepts Null; the doubled quotes inside the VB literal put
        ' a pair of double-quote characters into the SQL as its DEFAULT.
        sb.Append("Notes               TEXT      DEFAULT """" )  ")
        sSQL = sb.ToString()
        sb = Nothing

        command.CommandType = CommandType.Text
        command.CommandText = sSQL
        command.ExecuteNonQuery()

        stepDesc = "Updating DBVersion table."
        stepNum += 1
        m_logger.Info(stepDesc)

        ' The version row is written in the same transaction, so if this call fails the new table
        ' is rolled back with it.
        UpdateSchemaNumber(conn, 534, transaction)

        ' The command is disposed before Commit because the pending work belongs to the
        ' transaction, not the command.
        command.Dispose()
        transaction.Commit()
        transaction.Dispose()
        ' Progress is raised only after a successful commit; the error path never reaches this
        ' call.
        RaiseProgressIncrement()

        ' The returned number is the schema version the database now has.
        Return 534

ErrorHandler:
        ' When ErrMustStop returns True, Resume runs the failing statement again, still inside the
        ' open transaction, and the rollback below is skipped.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        ' The Nothing checks are needed because the error may have come before the command or the
        ' transaction was created.
        If (Not command Is Nothing) Then command.Dispose()
        If (Not transaction Is Nothing) Then
            transaction.Rollback()
            transaction.Dispose()
        End If

        ' ErrorIn receives the method name, the connection, the number 59 and the step names with
        ' their current values; if it returns instead of raising, the function reaches its end and
        ' returns 0.
        HuntERR31.HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion534(conn)",
                          conn, 59, conn, "stepNum,stepDesc", New Object() {stepNum, stepDesc}, Nothing)
    End Function

#End Region

#Region " Version 5.35 "

    ''' <summary>
    ''' Fills LineItem.MullParentID for mullion rows by finding each row's parent line in the same
    ''' quote item, then records version 535.
    ''' </summary>
    Private Function UpdateToVersion535(ByVal conn As OleDbConnection) As Integer
        On Error GoTo ErrorHandler

        RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, 535))
        m_logger.Info("Updating database to version {0}.", 535)

        Dim stepDesc As String
        Dim stepNum As Integer
        Dim sSQL As String
        Dim transaction As OleDbTransaction
        Dim command As OleDbCommand
        transaction = conn.BeginTransaction(IsolationLevel.ReadCommitted)
        command = conn.CreateCommand()
        command.Connection = conn
        command.Transaction = transaction

        stepDesc = "Updating LineItem.MullParentID"
        stepNum += 1
        m_logger.Info(stepDesc)

        Dim parentItemID As Integer
        Dim itemID As Integer
        Dim quoteItemID As Integer
        Dim lineNumber As Integer
        Dim itemCount As Integer
        ' Only rows with MullLineNumber > 0 and positive ItemID, QuoteItemID and ParentLineNumber
        ' are visited; a row with zero or a negative value in any of these is left unchanged.
        Using selectCmd As OleDbCommand = CreateCommandFromText(conn, "SELECT ItemID, QuoteItemID, ParentLineNumber FROM LineItem " &
                                                "WHERE MullLineNumber > 0 AND ItemID > 0 AND QuoteItemID > 0 " &
                                                "AND ParentLineNumber > 0 ")
            ' This command is created separately from the shared command, so it has to be joined
            ' to the transaction on its own, as do the two inner commands.
            selectCmd.Transaction = transaction
            Using reader As OleDbDataReader = selectCmd.ExecuteReader()
                itemCount = 0
                Do While (reader.Read())
                    ' Columns are read by ordinal and must match the SELECT order: 0 is ItemID, 1
                    ' is QuoteItemID and 2 is ParentLineNumber.
                    itemID = DataReaderFunctions.GetIntegerFromDataReader(reader, 0)
                    quoteItemID = DataReaderFunctions.GetIntegerFromDataReader(reader, 1)
                    lineNumber = DataReaderFunctions.GetIntegerFromDataReader(reader, 2)

                    ' get Item ID of parent item
                    Using selectCmd_sub As OleDbCommand = CreateCommandFromText(conn, "SELECT ItemID FROM LineItem " &
                                                                             "WHERE QuoteItemID = ? " &
                                                                             "AND LineNumber = ? " &
                                                                             "AND MullLineNumber = 0")
                        ' The parent is the non-mullion row (MullLineNumber = 0) in the same
                        ' QuoteItemID whose LineNumber equals this row's ParentLineNumber.
                        selectCmd_sub.Transaction = transaction
                        ' OleDb binds ? placeholders by position and ignores the names, so these
                        ' parameters must be added in the same order as the placeholders.
                        selectCmd_sub.Parameters.AddWithValue("@QuoteItemID", quoteItemID)
                        selectCmd_sub.Parameters.AddWithValue("@LineNumber", lineNumber)
                        Using reader_sub As OleDbDataReader = selectCmd_sub.ExecuteReader()
                            ' When no parent row matches, the mullion's MullParentID is not
                            ' touched; when several match, only the first one returned is used.
                            If (Not reader_sub.Read()) Then
                            Else
                                ' update Mullion item with parent info
                                parentItemID = DataReaderFunctions.GetIntegerFromDataReader(reader_sub, 0)

                                ' Example: a mullion with ItemID 17, QuoteItemID 4 and
                                ' ParentLineNumber 2, whose parent row (QuoteItemID 4, LineNumber
                                ' 2, MullLineNumber 0) has ItemID 9, gets MullParentID 9 on ItemID
                                ' 17.
                                Using updateCmd As OleDbCommand = CreateCommandFromText(conn, "UPDATE LineItem SET MullParentID = ? " &
                                                                                       "WHERE ItemID = ?")
                                    updateCmd.Transaction = transaction
                                    updateCmd.Parameters.AddWithValue("@MullParentID", parentItemID)
                                    updateCmd.Parameters.AddWithValue("@ItemID", itemID)
                                    ' The update runs while both readers are still open on the
                                    ' same connection and transaction, so each row is fixed as
                                    ' soon as its parent is found.
                                    updateCmd.ExecuteNonQuery()
                                End Using
                            End If

                            reader_sub.Close()
                        End Using
                    End Using

                    ' itemCount counts every mullion row read, whether or not a parent was found.
                    itemCount = itemCount + 1
                Loop

                reader.Close()
            End Using
        End Using

        stepDesc = "Updating DBVersion table."
        stepNum += 1
        m_logger.Info(stepDesc)

        ' The version is recorded only after every selected row has been handled, so an error in
        ' any lookup or update rolls back all MullParentID changes.
        UpdateSchemaNumber(conn, 535, transaction)

        command.Dispose()
        transaction.Commit()
        transaction.Dispose()
        RaiseProgressIncrement()

        Return 535

ErrorHandler:
        ' This handler is the same in every version method; only the method name passed to ErrorIn
        ' differs.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        If (Not command Is Nothing) Then command.Dispose()
        If (Not transaction Is Nothing) Then
            transaction.Rollback()
            transaction.Dispose()
        End If

        HuntERR31.HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion535(conn)",
                          conn, 59, conn, "stepNum,stepDesc", New Object() {stepNum, stepDesc}, Nothing)
    End Function

#End Region

#Region " Version 5.36 "

    ''' <summary>
    ''' Moves the schema to 536 by adding AdditionalCharge.MidevioAutoCalc and setting it for three
    ''' charge codes.
    ''' </summary>
    Private Function UpdateToVersion536(ByVal conn As OleDbConnection) As Integer
        ' Step 1 adds the column and step 2 sets it, so a failure report shows whether the ALTER
        ' or the UPDATE failed.
        On Error GoTo ErrorHandler

        RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, 536))
        m_logger.Info("Updating database to version {0}.", 536)

        Dim stepDesc As String
        Dim stepNum As Integer
        Dim sSQL As String
        Dim transaction As OleDbTransaction
        Dim command As OleDbCommand
        transaction = conn.BeginTransaction(IsolationLevel.ReadCommitted)
        command = conn.CreateCommand()
        command.Connection = conn
        command.Transaction = transaction

        stepDesc = "Adding AdditionalCharge.MidevioAutoCalc"
        stepNum += 1
        m_logger.Info(stepDesc)
        ' NOT NULL with DEFAULT 0 means new AdditionalCharge rows get 0 unless a value is
        ' supplied.
        sSQL = "ALTER TABLE AdditionalCharge ADD COLUMN MidevioAutoCalc BIT NOT NULL DEFAULT 0"
        command.CommandType = CommandType.Text
        command.CommandText = sSQL
        command.ExecuteNonQuery()

        stepDesc = "Updating AdditionalCharge.MIDEVIOAutocalc"
        stepNum += 1
        m_logger.Info(stepDesc)
        ' Only rows whose ChargeCode is exactly HAUL, INST or POKT are set to 1; every other row
        ' keeps whatever value the ALTER gave it.
        sSQL = "UPDATE AdditionalCharge SET MidevioAutoCalc = 1 WHERE (ChargeCode In ('HAUL','INST','POKT')) "
        ' CommandType is still Text from the previous step, so only the command text is replaced.
        command.CommandText = sSQL
        command.ExecuteNonQuery()

        stepDesc = "Updating DBVersion table."
        stepNum += 1
        m_logger.Info(stepDesc)

        UpdateSchemaNumber(conn, 536, transaction)

        command.Dispose()
        transaction.Commit()
        transaction.Dispose()
        ' The status message, the progress increment and the return value follow the same order as
        ' in every other version method.
        RaiseProgressIncrement()

        Return 536

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        If (Not command Is Nothing) Then command.Dispose()
        If (Not transaction Is Nothing) Then
            transaction.Rollback()
            transaction.Dispose()
        End If

        HuntERR31.HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion536(conn)",
                          conn, 59, conn, "stepNum,stepDesc", New Object() {stepNum, stepDesc}, Nothing)
    End Function

#End Region

#Region " Version 5.37 "

    ''' <summary>
    ''' Sets Quote.OrderCode for quotes in status P, F or J, then records 537; conn is taken ByRef
    ''' here, but the method never assigns it, so the caller's connection reference stays the same.
    ''' </summary>
    Private Function UpdateToVersion537(ByRef conn As OleDbConnection) As Integer
        On Error GoTo ErrorHandler

        RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, 537))
        m_logger.Info("Updating database to version " & 537)

        Dim stepDesc As String
        Dim stepNum As Integer
        Dim sSQL As String
        Dim transaction As OleDbTransaction
        Dim command As OleDbCommand
        transaction = conn.BeginTransaction(IsolationLevel.ReadCommitted)
        command = conn.CreateCommand()
        command.Connection = conn
        command.Transaction = transaction

        stepDesc = "Updating Quote.OrderCode"
        stepNum += 1
        m_logger.Info(stepDesc)
        ' A quote with any other Status, or a Null Status, keeps its OrderCode; a matching quote's
        ' existing OrderCode is overwritten, so running the statement twice gives the same result.
        sSQL = "UPDATE Quote SET OrderCode = 'JWPF' WHERE (Status In ('P','F','J')) "
        command.CommandType = CommandType.Text
        command.CommandText = sSQL
        command.ExecuteNonQuery()

        stepDesc = "Updating DBVersion table."
        stepNum += 1
        m_logger.Info(stepDesc)

        ' Status codes are not checked against any list here; the update depends only on the
        ' literal values in the WHERE clause.
        UpdateSchemaNumber(conn, 537, transaction)

        command.Dispose()
        transaction.Commit()
        transaction.Dispose()
        RaiseProgressIncrement()

        Return 537

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        If (Not command Is Nothing) Then command.Dispose()
        If (Not transaction Is Nothing) Then
            transaction.Rollback()
            transaction.Dispose()
        End If

        HuntERR31.HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion537(conn)",
                          conn, 59, conn, "stepNum,stepDesc", New Object() {stepNum, stepDesc}, Nothing)
    End Function

#End Region

#Region " Version 5.38 "

    ''' <summary>
    ''' Adds three ServiceCase columns, each in its own step, so a failure names the column: stepNum
    ''' 1 is HasExistingCase, 2 is CaseNumber, 3 is IsChargedService and 4 is the version update.
    ''' </summary>
    Private Function UpdateToVersion538(ByVal conn As OleDbConnection) As Integer
        On Error GoTo ErrorHandler

        RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, 538))
        m_logger.Info("Updating database to version " & 538)

        Dim stepDesc As String
        Dim stepNum As Integer
        Dim sSQL As String
        Dim transaction As OleDbTransaction
        Dim command As OleDbCommand
        transaction = conn.BeginTransaction(IsolationLevel.ReadCommitted)
        command = conn.CreateCommand()
        command.Connection = conn
        command.Transaction = transaction

        stepDesc = "Adding ServiceCase.HasExistingCase"
        stepNum += 1
        m_logger.Info(stepDesc)
        ' HasExistingCase and IsChargedService are required bits defaulting to 0, while CaseNumber
        ' below is nullable text of up to 30 characters.
        sSQL = "ALTER TABLE ServiceCase ADD COLUMN HasExistingCase BIT NOT NULL DEFAULT 0"
        command.CommandType = CommandType.Text
        command.CommandText = sSQL
        command.ExecuteNonQuery()

        stepDesc = "Adding ServiceCase.CaseNumber"
        stepNum += 1
        m_logger.Info(stepDesc)
        sSQL = "ALTER TABLE ServiceCase ADD COLUMN CaseNumber VARCHAR(30) "
        command.CommandType = CommandType.Text
        command.CommandText = sSQL
        command.ExecuteNonQuery()

        stepDesc = "Adding ServiceCase.IsChargedService"
        stepNum += 1
        m_logger.Info(stepDesc)
        sSQL = "ALTER TABLE ServiceCase ADD COLUMN IsChargedService BIT NOT NULL DEFAULT 0"
        command.CommandType = CommandType.Text
        command.CommandText = sSQL
        command.ExecuteNonQuery()

        stepDesc = "Updating DBVersion table."
        stepNum += 1
        m_logger.Info(stepDesc)

        ' If any of the three ALTER statements fails, the version stays unchanged and the handler
        ' rolls back the transaction they ran in.
        UpdateSchemaNumber(conn, 538, transaction)

        command.Dispose()
        transaction.Commit()
        transaction.Dispose()
        RaiseProgressIncrement()

        Return 538

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        If (Not command Is Nothing) Then command.Dispose()
        If (Not transaction Is Nothing) Then
            transaction.Rollback()
            transaction.Dispose()
        End If

        HuntERR31.HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion538(conn)",
                          conn, 59, conn, "stepNum,stepDesc", New Object() {stepNum, stepDesc}, Nothing)
    End Function

#End Region

#Region " Version 5.39 "

    ''' <summary>
    ''' Adds Quote.TitanOrderNumber as nullable text of up to 10 characters and records 539.
    ''' </summary>
    Private Function UpdateToVersion539(ByVal conn As OleDbConnection) As Integer
        On Error GoTo ErrorHandler

        RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, 539))
        m_logger.Info("Updating database to version {0}.", 539)

        Dim stepDesc As String
        Dim stepNum As Integer
        Dim sSQL As String
        Dim transaction As OleDbTransaction
        Dim command As OleDbCommand

        transaction = conn.BeginTransaction(IsolationLevel.ReadCommitted)
        command = conn.CreateCommand()
        command.Connection = conn
        command.Transaction = transaction

        stepDesc = "Adding Quote.TitanOrderNumber."
        stepNum += 1
        m_logger.Info(stepDesc)
        ' There is no existence check here, unlike in version 543, so if the column is already
        ' present this ALTER raises an error and the handler rolls back.
        sSQL = "ALTER TABLE Quote ADD COLUMN TitanOrderNumber VARCHAR(10) "
        command.CommandType = CommandType.Text
        command.CommandText = sSQL
        command.ExecuteNonQuery()

        stepDesc = "Updating DBVersion table."
        stepNum += 1
        m_logger.Info(stepDesc)

        UpdateSchemaNumber(conn, 539, transaction)

        command.Dispose()
        transaction.Commit()
        transaction.Dispose()
        RaiseProgressIncrement()

        Return 539

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        If (Not command Is Nothing) Then command.Dispose()
        If (Not transaction Is Nothing) Then
            transaction.Rollback()
            transaction.Dispose()
        End If

        HuntERR31.HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion539(conn)",
                          conn, 59, conn, "stepNum,stepDesc", New Object() {stepNum, stepDesc}, Nothing)
    End Function

#End Region

#Region " Version 5.40 "

    ''' <summary>
    ''' Adds ServiceCase.ContactEMailAddress as nullable text of up to 255 characters and records
    ''' 540.
    ''' </summary>
    Private Function UpdateToVersion540(ByVal conn As OleDbConnection) As Integer
        On Error GoTo ErrorHandler

        RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, 540))
        m_logger.Info("Updating database to version {0}.", 540)

        Dim stepDesc As String
        Dim stepNum As Integer
        Dim sSQL As String
        Dim transaction As OleDbTransaction
        Dim command As OleDbCommand

        transaction = conn.BeginTransaction(IsolationLevel.ReadCommitted)
        command = conn.CreateCommand()
        command.Connection = conn
        command.Transaction = transaction

        ' The step text shortens the name; the column actually created is ContactEMailAddress, and
        ' queries must use that name.
        stepDesc = "Adding ServiceCase.ContactEMail."
        stepNum += 1
        m_logger.Info(stepDesc)
        sSQL = "ALTER TABLE ServiceCase ADD COLUMN ContactEMailAddress VARCHAR(255) "
        command.CommandType = CommandType.Text
        command.CommandText = sSQL
        command.ExecuteNonQuery()

        stepDesc = "Updating DBVersion table."
        stepNum += 1
        m_logger.Info(stepDesc)

        UpdateSchemaNumber(conn, 540, transaction)

        command.Dispose()
        transaction.Commit()
        transaction.Dispose()
        RaiseProgressIncrement()

        Return 540

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        If (Not command Is Nothing) Then command.Dispose()
        If (Not transaction Is Nothing) Then
            transaction.Rollback()
            transaction.Dispose()
        End If

        HuntERR31.HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion540(conn)",
                          conn, 59, conn, "stepNum,stepDesc", New Object() {stepNum, stepDesc}, Nothing)
    End Function

#End Region

#Region " Version 5.41 "

    ''' <summary>
    ''' Adds four Payments columns as steps 1 to 4, with the version update as step 5, all in one
    ''' transaction.
    ''' </summary>
    Private Function UpdateToVersion541(ByVal conn As OleDbConnection) As Integer
        On Error GoTo ErrorHandler

        RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, 541))
        m_logger.Info("Updating database to version {0}.", 541)

        Dim stepDesc As String
        Dim stepNum As Integer
        Dim sSQL As String
        Dim transaction As OleDbTransaction
        Dim command As OleDbCommand
        transaction = conn.BeginTransaction(IsolationLevel.ReadCommitted)
        command = conn.CreateCommand()
        command.Connection = conn
        command.Transaction = transaction

        stepDesc = "Adding Payments.CustomerBankInfo"
        stepNum += 1
        m_logger.Info(stepDesc)
        ' CustomerBankInfo and AuthorizationNumber are nullable text of 40 and 20 characters.
        sSQL = "ALTER TABLE Payments ADD COLUMN CustomerBankInfo VARCHAR(40)"
        command.CommandType = CommandType.Text
        command.CommandText = sSQL
        command.ExecuteNonQuery()

        stepDesc = "Adding Payments.PaymentType"
        stepNum += 1
        m_logger.Info(stepDesc)
        ' PaymentType and CheckNumber default to 0 but have no NOT NULL, so an explicit Null can
        ' still be stored in them.
        sSQL = "ALTER TABLE Payments ADD COLUMN PaymentType INTEGER DEFAULT 0 "
        command.CommandType = CommandType.Text
        command.CommandText = sSQL
        command.ExecuteNonQuery()

        stepDesc = "Adding Payments.CustomerCheckNumber"
        stepNum += 1
        m_logger.Info(stepDesc)
        ' The step text says CustomerCheckNumber, but the column created is CheckNumber.
        sSQL = "ALTER TABLE Payments ADD COLUMN CheckNumber INTEGER DEFAULT 0 "
        command.CommandType = CommandType.Text
        command.CommandText = sSQL
        command.ExecuteNonQuery()

        stepDesc = "Adding Payments.AuthorizationNumber"
        stepNum += 1
        m_logger.Info(stepDesc)
        sSQL = "ALTER TABLE Payments ADD COLUMN AuthorizationNumber varchar(20)"
        command.CommandType = CommandType.Text
        command.CommandText = sSQL
        command.ExecuteNonQuery()

        stepDesc = "Updating DBVersion table."
        stepNum += 1
        m_logger.Info(stepDesc)

        UpdateSchemaNumber(conn, 541, transaction)

        command.Dispose()
        transaction.Commit()
        transaction.Dispose()
        RaiseProgressIncrement()

        Return 541

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        If (Not command Is Nothing) Then command.Dispose()
        If (Not transaction Is Nothing) Then
            transaction.Rollback()
            transaction.Dispose()
        End If

        HuntERR31.HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion541(conn)",
                          conn, 59, conn, "stepNum,stepDesc", New Object() {stepNum, stepDesc}, Nothing)
    End Function

#End Region

#Region " Version 5.42 "

    ''' <summary>
    ''' Adds LineItem.ModifiedDate and records 542; the step text calls it DateModified, but code
    ''' must use ModifiedDate.
    ''' </summary>
    Private Function UpdateToVersion542(ByVal conn As OleDbConnection) As Integer
        On Error GoTo ErrorHandler

        RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, 542))
        m_logger.Info("Updating database to version {0}.", 542)

        Dim stepDesc As String
        Dim stepNum As Integer
        Dim sSQL As String
        Dim transaction As OleDbTransaction
        Dim command As OleDbCommand

        transaction = conn.BeginTransaction(IsolationLevel.ReadCommitted)
        command = conn.CreateCommand()
        command.Connection = conn
        command.Transaction = transaction

        stepDesc = "Adding LineItem.DateModified"
        stepNum += 1
        m_logger.Info(stepDesc)
        ' The column is declared NOT NULL with no DEFAULT clause, so every insert into LineItem
        ' after this version must supply a ModifiedDate.
        sSQL = "ALTER TABLE LineItem ADD COLUMN ModifiedDate DATETIME NOT NULL"
        command.CommandType = CommandType.Text
        command.CommandText = sSQL
        command.ExecuteNonQuery()

        stepDesc = "Updating DBVersion table."
        stepNum += 1
        m_logger.Info(stepDesc)

        UpdateSchemaNumber(conn, 542, transaction)

        command.Dispose()
        transaction.Commit()
        transaction.Dispose()
        RaiseProgressIncrement()

        Return 542

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        If (Not command Is Nothing) Then command.Dispose()
        If (Not transaction Is Nothing) Then
            transaction.Rollback()
            transaction.Dispose()
        End If

        HuntERR31.HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion542(conn)",
                          conn, 59, conn, "stepNum,stepDesc", New Object() {stepNum, stepDesc}, Nothing)
    End Function

#End Region

#Region " Version 5.43 "

    ''' <summary>
    ''' Adds Quote.THDOrderNumber only if it is missing, then records 543 either way.
    ''' </summary>
    Private Function UpdateToVersion543(ByVal conn As OleDbConnection) As Integer
        On Error GoTo ErrorHandler

        RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, 543))
        m_logger.Info("Updating database to version {0}.", 543)

        Dim stepDesc As String
        Dim stepNum As Integer
        Dim sSQL As String
        Dim transaction As OleDbTransaction
        Dim command As OleDbCommand

        transaction = conn.BeginTransaction(IsolationLevel.ReadCommitted)
        command = conn.CreateCommand()
        command.Connection = conn
        command.Transaction = transaction

        ' When the column already exists, the ALTER step is skipped, stepNum stays 0, and the
        ' version update becomes step 1 in any failure report.
        If Not ColumnExistsInTable("Quote", "THDOrderNumber") Then
            stepDesc = "Adding Quote.THDOrderNumber."
            stepNum += 1
            m_logger.Info(stepDesc)
            sSQL = "ALTER TABLE Quote ADD COLUMN THDOrderNumber VARCHAR(10) "
            command.CommandType = CommandType.Text
            command.CommandText = sSQL
            command.ExecuteNonQuery()
        End If

        stepDesc = "Updating DBVersion table."
        stepNum += 1
        m_logger.Info(stepDesc)

        ' The version is written even when no ALTER ran, so this method also brings a database
        ' that already has the column up to 543.
        UpdateSchemaNumber(conn, 543, transaction)

        command.Dispose()
        transaction.Commit()
        transaction.Dispose()
        RaiseProgressIncrement()

        Return 543

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        If (Not command Is Nothing) Then command.Dispose()
        If (Not transaction Is Nothing) Then
            transaction.Rollback()
            transaction.Dispose()
        End If

        HuntERR31.HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion543(conn)",
                          conn, 59, conn, "stepNum,stepDesc", New Object() {stepNum, stepDesc}, Nothing)
    End Function

#End Region

#Region " Version 5.44 "

    ''' <summary>
    ''' Adds Quote.UseEndCustDiscount as a required bit defaulting to 0, so new quotes get 0 when no
    ''' value is given, and records 544.
    ''' </summary>
    Private Function UpdateToVersion544(ByVal conn As OleDbConnection) As Integer
        On Error GoTo ErrorHandler

        RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, 544))
        m_logger.Info("Updating database to version {0}.", 544)

        Dim stepDesc As String
        Dim stepNum As Integer
        Dim sSQL As String
        Dim transaction As OleDbTransaction
        Dim command As OleDbCommand

        transaction = conn.BeginTransaction(IsolationLevel.ReadCommitted)
        command = conn.CreateCommand()
        command.Connection = conn
        command.Transaction = transaction

        stepDesc = "Adding Quote.UseEndCustDiscount"
        stepNum += 1
        m_logger.Info(stepDesc)
        sSQL = "ALTER TABLE Quote ADD COLUMN UseEndCustDiscount BIT NOT NULL DEFAULT 0"
        command.CommandType = CommandType.Text
        command.CommandText = sSQL
        command.ExecuteNonQuery()

        stepDesc = "Updating DBVersion table."
        stepNum += 1
        m_logger.Info(stepDesc)

        ' Step 1 is the ALTER and step 2 is this version update; those are the only stepNum values
        ' the handler can report here.
        UpdateSchemaNumber(conn, 544, transaction)

        command.Dispose()
        transaction.Commit()
        transaction.Dispose()
        RaiseProgressIncrement()

        Return 544

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        If (Not command Is Nothing) Then command.Dispose()
        If (Not transaction Is Nothing) Then
            transaction.Rollback()
            transaction.Dispose()
        End If

        HuntERR31.HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion544(conn)",
                          conn, 59, conn, "stepNum,stepDesc", New Object() {stepNum, stepDesc}, Nothing)
    End Function

#End Region

#Region " Version 5.45 "

    ''' <summary>
    ''' Adds the same ProductLine column to QuoteDiscounts, CustomerDiscounts and LineItemDiscounts
    ''' as steps 1 to 3, then records 545 as step 4.
    ''' </summary>
    Private Function UpdateToVersion545(ByVal conn As OleDbConnection) As Integer
        On Error GoTo ErrorHandler

        RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, 545))
        m_logger.Info("Updating database to version {0}.", 545)

        Dim stepDesc As String
        Dim stepNum As Integer
        Dim sSQL As String
        Dim transaction As OleDbTransaction
        Dim command As OleDbCommand

        transaction = conn.BeginTransaction(IsolationLevel.ReadCommitted)
        command = conn.CreateCommand()
        command.Connection = conn
        command.Transaction = transaction

        stepDesc = "Adding QuoteDiscounts.ProductLine"
        stepNum += 1
        m_logger.Info(stepDesc)
        ' VARCHAR(2) limits ProductLine to two characters; NOT NULL with a default means an insert
        ' that leaves the column out still succeeds.
        sSQL = "ALTER TABLE QuoteDiscounts ADD COLUMN ProductLine VARCHAR(2) NOT NULL DEFAULT """""
        command.CommandType = CommandType.Text
        command.CommandText = sSQL
        command.ExecuteNonQuery()

        stepDesc = "Adding CustomerDiscounts.ProductLine"
        stepNum += 1
        m_logger.Info(stepDesc)
        sSQL = "ALTER TABLE CustomerDiscounts ADD COLUMN ProductLine VARCHAR(2) NOT NULL DEFAULT """""
        command.CommandType = CommandType.Text
        command.CommandText = sSQL
        command.ExecuteNonQuery()

        stepDesc = "Adding LineItemDiscounts.ProductLine"
        stepNum += 1
        m_logger.Info(stepDesc)
        ' If this third ALTER fails (stepNum 3), the handler rolls back the transaction that also
        ' holds the first two column additions.
        sSQL = "ALTER TABLE LineItemDiscounts ADD COLUMN ProductLine VARCHAR(2) NOT NULL DEFAULT """""
        command.CommandType = CommandType.Text
        command.CommandText = sSQL
        command.ExecuteNonQuery()

        stepDesc = "Updating DBVersion table."
        stepNum += 1
        m_logger.Info(stepDesc)

        UpdateSchemaNumber(conn, 545, transaction)

        command.Dispose()
        transaction.Commit()
        transaction.Dispose()
        RaiseProgressIncrement()

        ' Returning 545 reports that all three discount tables now have ProductLine and that the
        ' version row says 545.
        Return 545

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        If (Not command Is Nothing) Then command.Dispose()
        If (Not transaction Is Nothing) Then
            transaction.Rollback()
            transaction.Dispose()
        End If

        HuntERR31.HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion545(conn)",
                          conn, 59, conn, "stepNum,stepDesc", New Object() {stepNum, stepDesc}, Nothing)
    End Function

#End Region

End Class
