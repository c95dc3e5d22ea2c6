' Upgrades an Access quote database schema one version at a time, from 5.06 through 512, through
' private functions that each take an open OleDbConnection and return the version number they
' reach. Each function follows the same shape: it raises a status update and logs, then opens a
' ReadCommitted transaction. It runs numbered ALTER, UPDATE, INSERT or DELETE steps through one
' OleDbCommand bound to that transaction, records the new number through UpdateSchemaNumber in the
' last transaction it opens, commits, and raises a progress increment. Several upgrades move
' columns out of Quote into QuoteSettings, LineItem or QuoteDiscounts, and in each function the
' copy steps run before the drop steps. The stepNum and stepDesc locals are the state shared
' between the steps and the ErrorPassOn handler, which rolls back the open transaction and reports
' the failing step.
Imports System.Data.OleDb
Imports EltaVex.QuickQuote.HuntERR31
Imports System.Text

Partial Friend Class AccessQuoteDatabaseUpdater
    Inherits AccessDatabaseUpdaterBase

    ''' <summary>
    ''' Runs all five column additions and the version write in a single transaction, and
    ''' UpdateSchemaNumber also receives that transaction, so a failure at any step rolls back the
    ''' work done through it and leaves the recorded version untouched. The new columns are nullable
    ''' TEXT fields of widths 10, 20, 5, 15 and 20, and no data is copied into them.
    ''' </summary>
    Private Function UpdateToVersion5_06(ByVal conn As OleDbConnection) As Double
        '-------------------------------------------------------
        ' Purpose: 
        '   If Version<5.06 update to 5.06
        '     Adds Phase, Model, Elevation, LotNo and ContractNo
        '       to the Quote table
        '
        ' Accepts: 
        '   conn - open db connection
        ' Returns: 
        '   A Double - indicating the schema version of the database.
        '-----------------------------------------------------   
        On Error GoTo ErrorPassOn

        Dim sqlText As String
        Dim command As OleDbCommand
        Dim trans As OleDbTransaction
        ' stepNum starts at zero and is handed to ErrorIn together with stepDesc, so a failure
        ' report names the step that was running.
        Dim stepNum As Integer
        Dim stepDesc As String


        RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, 5.06))
        m_logger.Info("Updating database to version {0}.", 5.06)

        ' The transaction is opened before the command exists so it can be attached to the
        ' command; every statement below and the UpdateSchemaNumber call share it.
        trans = conn.BeginTransaction(IsolationLevel.ReadCommitted)

        command = conn.CreateCommand()
        command.Connection = conn
        command.Transaction = trans
        stepDesc = "Adding field Phase to Quote table."
        ' stepNum is raised before its statement runs, so it always names the step in progress: a
        ' failure while adding Model reports stepNum 2.
        stepNum = stepNum + 1
        m_logger.Info(stepDesc)
        sqlText = "ALTER TABLE Quote ADD COLUMN Phase TEXT(10)"
        command.CommandType = CommandType.Text
        command.CommandText = sqlText
        command.ExecuteNonQuery()


        stepDesc = "Adding field Model to Quote table."
        stepNum = stepNum + 1
        m_logger.Info(stepDesc)
        sqlText = "ALTER TABLE Quote ADD COLUMN Model TEXT(20)"
        command.CommandType = CommandType.Text
        command.CommandText = sqlText
        command.ExecuteNonQuery()


        stepDesc = "Adding field Elevation to Quote table."
        stepNum = stepNum + 1
        m_logger.Info(stepDesc)
        sqlText = "ALTER TABLE Quote ADD COLUMN Elevation TEXT(5)"
        command.CommandType = CommandType.Text
        command.CommandText = sqlText
        command.ExecuteNonQuery()


        stepDesc = "Adding field Lot No. to Quote table."
        stepNum = stepNum + 1
        m_logger.Info(stepDesc)
        sqlText = "ALTER TABLE Quote ADD COLUMN LotNo TEXT(15)"
        command.CommandType = CommandType.Text
        command.CommandText = sqlText
        command.ExecuteNonQuery()


        stepDesc = "Adding field Contract No. to Quote table."
        stepNum = stepNum + 1
        m_logger.Info(stepDesc)
        sqlText = "ALTER TABLE Quote ADD COLUMN ContractNo TEXT(20)"
        command.CommandType = CommandType.Text
        command.CommandText = sqlText
        command.ExecuteNonQuery()


        stepDesc = "Updating DBVersion table."
        stepNum = stepNum + 1
        m_logger.Info(stepDesc)
        ' The version number is written inside the same transaction as the added columns, so both
        ' commit together or not at all.
        Call UpdateSchemaNumber(conn, 5.06, trans)

        ' Only the command is released here; the transaction object is still committed and
        ' disposed afterwards.
        command.Dispose()
        trans.Commit()
        trans.Dispose()

        ' Progress is raised only after a successful commit, once per completed version.
        Call RaiseProgressIncrement()

        Return 5.06

ErrorPassOn:
        ' When HuntERR31.ErrMustStop is true, Resume re-executes the statement that raised the
        ' error instead of running the cleanup below.
        If HuntERR31.ErrMustStop Then : Resume : End If
        If Not command Is Nothing Then command.Dispose()
        ' Rolling back undoes the work done through this transaction before the error is reported.
        If Not trans Is Nothing Then
            trans.Rollback()
            trans.Dispose()
        End If

        ' ErrorIn receives the routine name, the connection, and stepNum and stepDesc as a
        ' comma-separated name list with matching values, so the report shows which step failed.
        ErrorIn("QuoteDatabaseUpdater.UpdateToVersion5_06(conn)", conn, 59, conn, "stepNum,stepDesc", New Object() {stepNum, stepDesc}, Nothing)


    End Function

    ''' <summary>
    ''' Moves catalog-level settings out of Quote into a new QuoteSettings table and onto LineItem
    ''' and QuoteDiscounts, then drops the moved Quote columns, using two separately committed
    ''' transactions. Each half is guarded by an existence check, so a run that committed the first
    ''' half and failed in the second skips straight to the drops when run again.
    ''' </summary>
    Private Function UpdateToVersion507(ByVal conn As OleDbConnection) As Integer

        On Error GoTo ErrorPassOn

        Dim sqlText As String
        Dim command As OleDbCommand
        Dim trans As OleDbTransaction
        Dim stepNum As Integer
        Dim stepDesc As String

        RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, 507))
        m_logger.Info("Updating database to version {0}.", 507)

        ' The command is created without a transaction; each guarded block attaches the
        ' transaction it opens, so one command serves both blocks.
        command = conn.CreateCommand()
        command.Connection = conn

        ' The table's presence stands for the whole first half: if QuoteSettings already exists,
        ' none of the column additions or copies below are run.
        If TableExistsInDatabase("QuoteSettings") = False Then

            trans = conn.BeginTransaction(IsolationLevel.ReadCommitted)
            command.Transaction = trans

            stepDesc = "Creating QuoteSettings."
            stepNum = stepNum + 1
            m_logger.Info(stepDesc)

            Dim sqlTextBld As StringBuilder = New StringBuilder
            sqlTextBld.Append("CREATE TABLE QuoteSettings (")
            ' QuoteItemID is later joined to Quote.ItemID and CatalogID to Quote.CatalogID;
            ' TemplateItemID is the only nullable column because it is filled only where a
            ' matching LineItem exists.
            sqlTextBld.Append("QuoteItemID       INTEGER            NOT NULL, ")
            sqlTextBld.Append("CatalogID         UNIQUEIDENTIFIER   NOT NULL , ")
            sqlTextBld.Append("TemplateItemID    INTEGER            NULL, ")
            ' Each doubled quote in the VB literal becomes one quote character, so the SQL text
            ' carries DEFAULT followed by two quote characters for Entity, PriceVersion and
            ' SoldToPriceLevel.
            sqlTextBld.Append("Entity            VARCHAR(2)         NOT NULL DEFAULT """", ")
            sqlTextBld.Append("PriceVersion      VARCHAR(20)        NOT NULL DEFAULT """", ")
            sqlTextBld.Append("SoldToPriceLevel  VARCHAR(1)         NOT NULL DEFAULT """" ")
            sqlTextBld.Append(")")
            sqlText = sqlTextBld.ToString
            sqlTextBld = Nothing

            command.CommandType = CommandType.Text
            command.CommandText = sqlText
            command.ExecuteNonQuery()


            'Add column LineItem.CatalogID.
            stepDesc = "Adding LineItem.CatalogID."
            stepNum = stepNum + 1
            m_logger.Info(stepDesc)
            sqlText = "ALTER TABLE LineItem ADD COLUMN CatalogID UNIQUEIDENTIFIER"
            command.CommandType = CommandType.Text
            command.CommandText = sqlText
            command.ExecuteNonQuery()

            'Add column QuoteDiscounts.CatalogID.
            stepDesc = "Adding QuoteDiscounts.CatalogID."
            stepNum = stepNum + 1
            m_logger.Info(stepDesc)
            sqlText = "ALTER TABLE QuoteDiscounts ADD COLUMN CatalogID UNIQUEIDENTIFIER"
            command.CommandType = CommandType.Text
            command.CommandText = sqlText
            command.ExecuteNonQuery()

            'Populate LineItem.CatalogID.
            stepDesc = "Populating LineItem.CatalogID."
            stepNum = stepNum + 1
            m_logger.Info(stepDesc)
            ' Access-style UPDATE with INNER JOIN: every LineItem whose QuoteItemID matches a
            ' Quote.ItemID takes that quote's CatalogID, so all line items of quote 7 get quote
            ' 7's CatalogID, while line items with no matching quote keep the new column null.
            sqlText = "UPDATE Quote INNER JOIN LineItem ON Quote.ItemID = LineItem.QuoteItemID " & _
                      "SET LineItem.CatalogID = Quote.CatalogID ;"
            command.CommandType = CommandType.Text
            command.CommandText = sqlText
            command.ExecuteNonQuery()


            'Populate QuoteDiscounts.CatalogID.
            stepDesc = "Populating QuoteDiscounts.CatalogID."
            stepNum = stepNum + 1
            m_logger.Info(stepDesc)
            ' QuoteDiscounts is matched on its own ItemID column directly against Quote.ItemID,
            ' not on a QuoteItemID column as LineItem is.
            sqlText = "UPDATE Quote INNER JOIN QuoteDiscounts ON Quote.ItemID = QuoteDiscounts.ItemID " & _
                      "SET QuoteDiscounts.CatalogID = Quote.CatalogID ;"
            command.CommandType = CommandType.Text
            command.CommandText = sqlText
            command.ExecuteNonQuery()


            'Populate QuoteSettings.
            stepDesc = "Populating QuoteSettings."
            stepNum = stepNum + 1
            m_logger.Info(stepDesc)
            Dim sqlTextBld1 As StringBuilder = New StringBuilder
            ' TemplateItemID is left out here and filled by the next statement; DISTINCT collapses
            ' rows identical across all five selected columns, and because Quote.ItemID is among
            ' them each Quote row contributes one QuoteSettings row.
            sqlTextBld1.Append("INSERT INTO QuoteSettings(QuoteItemID,CatalogID,Entity,PriceVersion,SoldToPriceLevel) ")
            sqlTextBld1.Append("SELECT DISTINCT Quote.ItemID, Quote.CatalogID , Quote.Entity, Quote.PriceVersion, ")
            sqlTextBld1.Append("Quote.SoldToPriceLevel FROM Quote ")
            sqlText = sqlTextBld1.ToString
            sqlTextBld1 = Nothing
            command.CommandType = CommandType.Text
            command.CommandText = sqlText
            command.ExecuteNonQuery()


            'Populate QuoteSettings.TemplateItemID
            Dim sqlTextBld2 As StringBuilder = New StringBuilder
            ' Matches on both QuoteItemID and CatalogID and copies LastItemTemplateID only where a
            ' LineItem with that ItemID exists: a quote whose LastItemTemplateID is 42 gets
            ' TemplateItemID 42 only if LineItem 42 exists, otherwise the column stays null.
            sqlTextBld2.Append("UPDATE QuoteSettings INNER JOIN Quote ON QuoteSettings.QuoteItemID = Quote.ItemID ")
            sqlTextBld2.Append("AND QuoteSettings.CatalogID = Quote.CatalogID ")
            sqlTextBld2.Append("SET TemplateItemID = Quote.LastItemTemplateID ")
            sqlTextBld2.Append("WHERE EXISTS( SELECT * FROM LineItem WHERE LineItem.ItemID = Quote.LastItemTemplateID ) ")
            sqlText = sqlTextBld2.ToString
            sqlTextBld2 = Nothing
            command.CommandType = CommandType.Text
            command.CommandText = sqlText
            command.ExecuteNonQuery()

            trans.Commit()
            trans.Dispose()
            ' trans is cleared after each commit so the error handler does not try to roll back a
            ' transaction that has already been committed.
            trans = Nothing

        End If

        ' Quote.CatalogID is the marker for the whole second half: when it is absent, the other
        ' four Quote drops and the VersionInfo change are treated as done and skipped.
        If ColumnExistsInTable("Quote", "CatalogID") Then

            trans = conn.BeginTransaction(IsolationLevel.ReadCommitted)
            command.Transaction = trans

            stepDesc = "Removing Quote.CatalogID."
            stepNum = stepNum + 1
            m_logger.Info(stepDesc)
            ' These drops must come after the copies above, since the copies are the only transfer
            ' of these Quote values into QuoteSettings, LineItem and QuoteDiscounts.
            sqlText = "ALTER TABLE Quote DROP COLUMN CatalogID "
            command.CommandType = CommandType.Text
            command.CommandText = sqlText
            command.ExecuteNonQuery()

            stepDesc = "Removing Quote.Entity."
            stepNum = stepNum + 1
            m_logger.Info(stepDesc)
            sqlText = "ALTER TABLE Quote DROP COLUMN Entity "
            command.CommandType = CommandType.Text
            command.CommandText = sqlText
            command.ExecuteNonQuery()

            stepDesc = "Removing Quote.LastItemTemplateID."
            stepNum = stepNum + 1
            m_logger.Info(stepDesc)
            sqlText = "ALTER TABLE Quote DROP COLUMN LastItemTemplateID "
            command.CommandType = CommandType.Text
            command.CommandText = sqlText
            command.ExecuteNonQuery()

            stepDesc = "Removing Quote.PriceVersion."
            stepNum = stepNum + 1
            m_logger.Info(stepDesc)
            sqlText = "ALTER TABLE Quote DROP COLUMN PriceVersion "
            command.CommandType = CommandType.Text
            command.CommandText = sqlText
            command.ExecuteNonQuery()

            stepDesc = "Removing Quote.SoldToPriceLevel."
            stepNum = stepNum + 1
            m_logger.Info(stepDesc)
            sqlText = "ALTER TABLE Quote DROP COLUMN SoldToPriceLevel "
            command.CommandType = CommandType.Text
            command.CommandText = sqlText
            command.ExecuteNonQuery()

            stepDesc = "Removing VersionInfo.DBVersion varchar(16)."
            stepNum = stepNum + 1
            m_logger.Info(stepDesc)
            ' VersionInfo.DBVersion is dropped and re-added as INTEGER in the same transaction
            ' that then records 507; this function and the later ones return Integer versions,
            ' while UpdateToVersion5_06 returns the Double 5.06.
            sqlText = "ALTER TABLE VersionInfo DROP COLUMN DBVersion "
            command.CommandType = CommandType.Text
            command.CommandText = sqlText
            command.ExecuteNonQuery()

            stepDesc = "Adding VersionInfo.DBVersion integer."
            stepNum = stepNum + 1
            m_logger.Info(stepDesc)
            sqlText = "ALTER TABLE VersionInfo ADD COLUMN DBVersion INTEGER"
            command.CommandType = CommandType.Text
            command.CommandText = sqlText
            command.ExecuteNonQuery()

            stepDesc = "Updating DBVersion table."
            stepNum = stepNum + 1
            m_logger.Info(stepDesc)
            ' The version write sits inside this block, so it runs only when Quote.CatalogID was
            ' found; the function still returns 507 when both blocks are skipped.
            Call UpdateSchemaNumber(conn, 507, trans)

            trans.Commit()
            trans.Dispose()
            trans = Nothing

        End If

        ' Disposed only after both blocks because the single command was reused by each
        ' transaction.
        command.Dispose()

        Call RaiseProgressIncrement()


        Return 507

ErrorPassOn:
        If HuntERR31.ErrMustStop Then : Resume : End If
        If Not command Is Nothing Then command.Dispose()
        If Not trans Is Nothing Then
            trans.Rollback()
            trans.Dispose()
        End If

        ErrorIn("QuoteDatabaseUpdater.UpdateToVersion507(conn)", conn, 59, conn, "stepNum,stepDesc", New Object() {stepNum, stepDesc}, Nothing)


    End Function

    ''' <summary>
    ''' Moves EPCDBVersion from Quote to QuoteSettings using up to three transactions: add and copy,
    ''' drop the old column and its indexes, then record the version. The version write is
    ''' unconditional, so a database where both column checks are already satisfied is still stamped
    ''' 508.
    ''' </summary>
    Private Function UpdateToVersion508(ByVal conn As OleDbConnection) As Integer

        On Error GoTo ErrorPassOn

        Dim sqlText As String
        Dim command As OleDbCommand
        Dim trans As OleDbTransaction
        Dim stepNum As Integer
        Dim stepDesc As String

        RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, 508))
        m_logger.Info("Updating database to version {0}.", 508)

        command = conn.CreateCommand()
        command.Connection = conn

        If ColumnExistsInTable("QuoteSettings", "EPCDBVersion") = False Then

            trans = conn.BeginTransaction(IsolationLevel.ReadCommitted)
            command.Transaction = trans

            'Add QuoteSettings.EPCDBVersion.
            stepDesc = "Adding field EPCDBVersion to QuoteSettings table."
            stepNum = stepNum + 1
            m_logger.Info(stepDesc)
            sqlText = "ALTER TABLE QuoteSettings ADD COLUMN EPCDBVersion REAL "
            command.CommandType = CommandType.Text
            command.CommandText = sqlText
            command.ExecuteNonQuery()

            'Populate QuoteSettings.EPCDBVerson
            stepDesc = "Populating EPCDBVersion column in QuoteSettings table."
            stepNum = stepNum + 1
            m_logger.Info(stepDesc)
            ' Each QuoteSettings row takes the EPCDBVersion of the quote it belongs to; rows with
            ' no matching Quote row keep a null value.
            sqlText = "UPDATE QuoteSettings INNER JOIN Quote ON QuoteSettings.QuoteItemID = Quote.ItemID " & _
                      "SET QuoteSettings.EPCDBVersion = Quote.EPCDBVersion"
            command.CommandType = CommandType.Text
            command.CommandText = sqlText
            command.ExecuteNonQuery()

            trans.Commit()
            trans.Dispose()
            trans = Nothing

        End If


        If ColumnExistsInTable("Quote", "EPCDBVersion") Then

            trans = conn.BeginTransaction(IsolationLevel.ReadCommitted)
            command.Transaction = trans

            'Drop old index on Quote.EPCDBVersion
            stepDesc = "Removing Quote.EPCDBVersion field."
            stepNum = stepNum + 1
            m_logger.Info(stepDesc)
            ' Both index names are attempted through SafeExecuteNonQuery rather than
            ' ExecuteNonQuery, and both run before the column drop so no index still refers to the
            ' column when it is removed.
            sqlText = "DROP INDEX IX_Quote_EPCDBVersion ON Quote"
            command.CommandType = CommandType.Text
            command.CommandText = sqlText
            SafeExecuteNonQuery(command)

            sqlText = "DROP INDEX IdxQuoteEPCDBVersion ON Quote"
            command.CommandType = CommandType.Text
            command.CommandText = sqlText
            SafeExecuteNonQuery(command)

            'Drop Quote.EPCDBVerson
            stepDesc = "Removing Quote.EPCDBVersion field."
            stepNum = stepNum + 1
            m_logger.Info(stepDesc)
            sqlText = "ALTER TABLE Quote DROP COLUMN EPCDBVersion "
            command.CommandType = CommandType.Text
            command.CommandText = sqlText
            ' The column drop itself uses ExecuteNonQuery, so a failure here goes to ErrorPassOn
            ' and rolls back this transaction.
            command.ExecuteNonQuery()

            trans.Commit()
            trans.Dispose()
            trans = Nothing

        End If

        ' A fresh transaction is opened for the version write because both guarded blocks may have
        ' been skipped, leaving trans as Nothing.
        trans = conn.BeginTransaction(IsolationLevel.ReadCommitted)
        command.Transaction = trans


        stepDesc = "Updating DBVersion table."
        stepNum = stepNum + 1
        m_logger.Info(stepDesc)
        Call UpdateSchemaNumber(conn, 508, trans)

        command.Dispose()
        trans.Commit()
        trans.Dispose()

        Call RaiseProgressIncrement()

        Return 508

ErrorPassOn:
        If HuntERR31.ErrMustStop Then : Resume : End If
        If Not command Is Nothing Then command.Dispose()
        If Not trans Is Nothing Then
            trans.Rollback()
            trans.Dispose()
        End If

        ErrorIn("QuoteDatabaseUpdater.UpdateToVersion508(conn)", conn, 59, conn, "stepNum,stepDesc", New Object() {stepNum, stepDesc}, Nothing)


    End Function

    ''' <summary>
    ''' Replaces every existing template quote, marked by Status 'X', with one new Quote row
    ''' numbered TEMPLATE, all in one transaction. Their line items are re-pointed to the new row,
    ''' and their QuoteSettings and Quote rows are deleted. For example, with old templates at
    ''' ItemIDs 3 and 8 and the new row given ItemID 20, line items of 3 and 8 move to 20, the
    ''' QuoteSettings rows of 3 and 8 are removed, and Quote rows 3 and 8 are deleted.
    ''' </summary>
    Private Function UpdateToVersion509(ByVal conn As OleDbConnection) As Integer

        On Error GoTo ErrorPassOn

        Dim sqlText As String
        Dim command As OleDbCommand
        ' Holds the new template's ItemID as text so it can be formatted straight into the later
        ' SQL statements.
        Dim quoteItemId As String = String.Empty
        Dim trans As OleDbTransaction
        Dim stepNum As Integer
        Dim stepDesc As String

        RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, 509))
        m_logger.Info("Updating database to version {0}.", 509)

        trans = conn.BeginTransaction(IsolationLevel.ReadCommitted)

        command = conn.CreateCommand()
        command.Connection = conn
        command.Transaction = trans

        'Add a new template record to Quote table.
        stepDesc = "Creating a new record in the Quote table with QuoteNumber = 'TEMPLATE'."
        stepNum = stepNum + 1
        m_logger.Info(stepDesc)
        ' Only QuoteNumber and Status are supplied; ItemID comes from the database, which is why
        ' the query below reads it back.
        sqlText = "INSERT INTO Quote(QuoteNumber,Status) VALUES('TEMPLATE','X') "
        command.CommandType = CommandType.Text
        command.CommandText = sqlText
        command.ExecuteNonQuery()

        'Associate LineItems and Quote Settings with new single template from Quote table.
        stepDesc = "Associating LineItem and QuoteSettings records with the new template record in Quote table."
        stepNum = stepNum + 1
        m_logger.Info(stepDesc)
        ' If another TEMPLATE row with Status 'X' already exists, this query matches more than one
        ' row and only the first one read is used.
        sqlText = "SELECT Quote.ItemID FROM Quote WHERE Quote.QuoteNumber = 'TEMPLATE' AND Quote.Status = 'X' "
        command.CommandType = CommandType.Text
        command.CommandText = sqlText

        ' The reader is read and closed inside the Using block before the same command is given
        ' new SQL below.
        Using rdr As OleDbDataReader = command.ExecuteReader
            If rdr.HasRows Then
                If rdr.Read() Then quoteItemId = CStr(rdr.GetInt32(0))
                rdr.Close()
            End If
        End Using

        Dim bld2 As System.Text.StringBuilder = New StringBuilder
        bld2.AppendFormat("UPDATE LineItem ")
        ' The new ItemID is both the SET value and the excluded ID, so line items already on the
        ' new template are not touched.
        bld2.AppendFormat("   SET LineItem.QuoteItemID = {0} ", quoteItemId)
        bld2.AppendFormat(" WHERE LineItem.QuoteItemID IN(SELECT Quote.ItemID FROM Quote WHERE Quote.Status = 'X' AND Quote.ItemID <> {0})", quoteItemId)
        sqlText = bld2.ToString
        bld2 = Nothing
        command.CommandType = CommandType.Text
        command.CommandText = sqlText
        command.ExecuteNonQuery()

        'Delete QuoteSettings for old template items.
        stepDesc = "Delete QuoteSettings records associated with Template Quote records."
        stepNum = stepNum + 1
        m_logger.Info(stepDesc)
        Dim bld As System.Text.StringBuilder = New StringBuilder
        ' QuoteSettings rows are deleted while the old template Quote rows still exist, because
        ' the subquery finds them through Quote.Status; deleting the quotes first would leave
        ' these rows unmatched.
        bld.AppendFormat("DELETE FROM QuoteSettings ")
        bld.AppendFormat(" WHERE QuoteSettings.QuoteItemID ")
        bld.AppendFormat(" IN(SELECT Quote.ItemID FROM Quote WHERE Quote.Status = 'X') ")
        sqlText = bld.ToString
        bld = Nothing
        command.CommandType = CommandType.Text
        command.CommandText = sqlText
        command.ExecuteNonQuery()

        'Delete old template records from Quote table.
        stepDesc = "Delete the old catalog-specific template records from the Quote table."
        stepNum = stepNum + 1
        m_logger.Info(stepDesc)
        Dim bld1 As System.Text.StringBuilder = New StringBuilder
        ' Runs last so the line items have already been moved off the quotes it deletes; the new
        ' template survives because its ItemID is excluded.
        bld1.AppendFormat("DELETE FROM Quote WHERE Quote.ItemID <> {0} ", quoteItemId)
        bld1.AppendFormat(" AND Quote.Status = 'X' ")
        sqlText = bld1.ToString
        bld1 = Nothing
        command.CommandType = CommandType.Text
        command.CommandText = sqlText
        command.ExecuteNonQuery()

        stepDesc = "Updating DBVersion table."
        stepNum = stepNum + 1
        m_logger.Info(stepDesc)
        Call UpdateSchemaNumber(conn, 509, trans)

        command.Dispose()
        trans.Commit()
        trans.Dispose()

        Call RaiseProgressIncrement()

        Return 509

ErrorPassOn:

        If HuntERR31.ErrMustStop Then : Resume : End If
        If Not command Is Nothing Then command.Dispose()
        If Not trans Is Nothing Then
            trans.Rollback()
            trans.Dispose()
        End If

        ErrorIn("QuoteDatabaseUpdater.UpdateToVersion509(conn)", conn, 59, conn, "stepNum,stepDesc", New Object() {stepNum, stepDesc}, Nothing)

    End Function

    ''' <summary>
    ''' Copies CustomColourCharge and NetCustomColourCharge from Quote into new QuoteSettings
    ''' CURRENCY columns, each in its own guarded transaction, then drops both from Quote and
    ''' records 510 in a final transaction. The guards let a partly completed run be repeated: a
    ''' column that already exists in QuoteSettings is neither re-added nor re-copied.
    ''' </summary>
    Private Function UpdateToVersion510(ByVal conn As OleDbConnection) As Integer

        On Error GoTo ErrorPassOn

        Dim sqlText As String
        Dim command As OleDbCommand
        Dim trans As OleDbTransaction
        Dim stepNum As Integer
        Dim stepDesc As String

        RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, 510))
        m_logger.Info("Updating database to version {0}.", 510)

        command = conn.CreateCommand()
        command.Connection = conn

        If Not ColumnExistsInTable("QuoteSettings", "CustomColourCharge") Then
            trans = conn.BeginTransaction(IsolationLevel.ReadCommitted)
            command.Transaction = trans

            'Add QuoteSettings.CustomColourCharge
            stepDesc = "Adding field CustomColourCharge to QuoteSettings table."
            stepNum = stepNum + 1
            m_logger.Info(stepDesc)
            sqlText = "ALTER TABLE QuoteSettings ADD COLUMN CustomColourCharge CURRENCY DEFAULT 0 "
            command.CommandType = CommandType.Text
            command.CommandText = sqlText
            command.ExecuteNonQuery()

            'Populate QuoteSettings.CustomColourCharge
            stepDesc = "Populating CustomColourCharge column in QuoteSettings table."
            stepNum = stepNum + 1
            m_logger.Info(stepDesc)
            ' QuoteSettings rows matched through QuoteItemID take their quote's
            ' CustomColourCharge, so every settings row of quote 7 gets quote 7's charge.
            sqlText = "UPDATE QuoteSettings INNER JOIN Quote ON QuoteSettings.QuoteItemID = Quote.ItemID " & _
                      "SET QuoteSettings.CustomColourCharge = Quote.CustomColourCharge"
            command.CommandType = CommandType.Text
            command.CommandText = sqlText
            command.ExecuteNonQuery()

            trans.Commit()
            trans.Dispose()
            trans = Nothing

        End If

        ' Checked separately from CustomColourCharge, so a run that committed the first column but
        ' failed on this one adds only this one when repeated.
        If Not ColumnExistsInTable("QuoteSettings", "NetCustomColourCharge") Then
            trans = conn.BeginTransaction(IsolationLevel.ReadCommitted)
            command.Transaction = trans

            'Add QuoteSettings.NetCustomColourCharge
            stepDesc = "Adding field NetCustomColourCharge to QuoteSettings table."
            stepNum = stepNum + 1
            m_logger.Info(stepDesc)
            sqlText = "ALTER TABLE QuoteSettings ADD COLUMN NetCustomColourCharge CURRENCY DEFAULT 0 "
            command.CommandType = CommandType.Text
            command.CommandText = sqlText
            command.ExecuteNonQuery()

            'Populate QuoteSettings.NetCustomColourCharge
            stepDesc = "Populating NetCustomColourCharge column in QuoteSettings table."
            stepNum = stepNum + 1
            m_logger.Info(stepDesc)
            sqlText = "UPDATE QuoteSettings INNER JOIN Quote ON QuoteSettings.QuoteItemID = Quote.ItemID " & _
                      "SET QuoteSettings.NetCustomColourCharge = Quote.NetCustomColourCharge"
            command.CommandType = CommandType.Text
            command.CommandText = sqlText
            command.ExecuteNonQuery()

            trans.Commit()
            trans.Dispose()
            trans = Nothing
        End If

        ' This transaction is always opened, whether or not the drops below run, because it also
        ' carries the version write.
        trans = conn.BeginTransaction(IsolationLevel.ReadCommitted)
        command.Transaction = trans
        'Drop Quote.CustomColourCharge & Quote.NetCustomColourCharge
        If ColumnExistsInTable("Quote", "CustomColourCharge") Then
            ' Only CustomColourCharge is checked, yet both columns are dropped, so the two are
            ' expected to be present or absent together.
            stepDesc = "Removing Quote.CustomColourCharge field."
            stepNum = stepNum + 1
            m_logger.Info(stepDesc)
            sqlText = "ALTER TABLE Quote DROP COLUMN CustomColourCharge "
            command.CommandType = CommandType.Text
            command.CommandText = sqlText
            command.ExecuteNonQuery()

            stepDesc = "Removing Quote.NetCustomColourCharge field."
            stepNum = stepNum + 1
            m_logger.Info(stepDesc)
            sqlText = "ALTER TABLE Quote DROP COLUMN NetCustomColourCharge "
            command.CommandType = CommandType.Text
            command.CommandText = sqlText
            command.ExecuteNonQuery()
        End If

        stepDesc = "Updating DBVersion table."
        stepNum = stepNum + 1
        m_logger.Info(stepDesc)

        ' The version is recorded in the same transaction as the drops, so a failed drop also
        ' leaves the version unchanged.
        Call UpdateSchemaNumber(conn, 510, trans)

        command.Dispose()
        trans.Commit()
        trans.Dispose()

        Call RaiseProgressIncrement()

        Return 510

ErrorPassOn:
        If HuntERR31.ErrMustStop Then : Resume : End If
        If Not command Is Nothing Then command.Dispose()
        If Not trans Is Nothing Then
            trans.Rollback()
            trans.Dispose()
        End If

        ErrorIn("QuoteDatabaseUpdater.UpdateToVersion510(conn)", conn, 59, conn, "stepNum,stepDesc", New Object() {stepNum, stepDesc}, Nothing)


    End Function

    ''' <summary>
    ''' Rewrites discount data rather than schema: in CustomerDiscounts, LineItemDiscounts and
    ''' QuoteDiscounts it deletes rows whose pricing_grp is BLDR or NORCO and renames PROD to '1',
    ''' in one transaction with the version write. For example, a 'PROD' row ends with '1', a 'BLDR'
    ''' row is gone, and any other value is left alone.
    ''' </summary>
    Private Function UpdateToVersion511(ByVal conn As OleDbConnection) As Integer

        On Error GoTo ErrorPassOn

        Dim sqlText As String
        Dim command As OleDbCommand
        Dim trans As OleDbTransaction
        Dim stepNum As Integer
        Dim stepDesc As String

        RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, 511))
        m_logger.Info("Updating database to version {0}.", 511)

        trans = conn.BeginTransaction(IsolationLevel.ReadCommitted)

        command = conn.CreateCommand()
        command.Connection = conn
        command.Transaction = trans

        'Remove all discounts with pricing_grp of NORCO or BLDR. 
        stepDesc = "Removing BLDR and NORCO pricing-grp discounts."
        stepNum = stepNum + 1
        m_logger.Info(stepDesc)
        ' A single stepNum covers all three deletes, so an error report names the group of
        ' statements rather than the table.
        sqlText = "DELETE FROM CustomerDiscounts WHERE pricing_grp IN('BLDR','NORCO') "
        command.CommandType = CommandType.Text
        command.CommandText = sqlText
        command.ExecuteNonQuery()
        'LineItemDiscounts
        sqlText = "DELETE FROM LineItemDiscounts WHERE pricing_grp IN('BLDR','NORCO') "
        command.CommandType = CommandType.Text
        command.CommandText = sqlText
        command.ExecuteNonQuery()
        'QuoteDiscounts
        sqlText = "DELETE FROM QuoteDiscounts WHERE pricing_grp IN('BLDR','NORCO') "
        command.CommandType = CommandType.Text
        command.CommandText = sqlText
        command.ExecuteNonQuery()

        'Change all discounts with pricing_grp of PROD to pricing_grp of '1'
        stepDesc = "Changing PROD pricing-grp discounts to '1'."
        stepNum = stepNum + 1
        m_logger.Info(stepDesc)
        ' The deletes above touch only BLDR and NORCO, so running them first does not change which
        ' rows are renamed here.
        sqlText = "UPDATE CustomerDiscounts SET pricing_grp = '1' WHERE pricing_grp = 'PROD' "
        command.CommandType = CommandType.Text
        command.CommandText = sqlText
        command.ExecuteNonQuery()

        sqlText = "UPDATE LineItemDiscounts SET pricing_grp = '1' WHERE pricing_grp = 'PROD' "
        command.CommandType = CommandType.Text
        command.CommandText = sqlText
        command.ExecuteNonQuery()

        sqlText = "UPDATE QuoteDiscounts SET pricing_grp = '1' WHERE pricing_grp = 'PROD' "
        command.CommandType = CommandType.Text
        command.CommandText = sqlText
        command.ExecuteNonQuery()

        stepDesc = "Updating DBVersion table."
        stepNum = stepNum + 1
        m_logger.Info(stepDesc)
        Call UpdateSchemaNumber(conn, 511, trans)

        command.Dispose()
        trans.Commit()
        trans.Dispose()

        Call RaiseProgressIncrement()

        Return 511

ErrorPassOn:

        If HuntERR31.ErrMustStop Then : Resume : End If
        If Not command Is Nothing Then command.Dispose()
        If Not trans Is Nothing Then
            trans.Rollback()
            trans.Dispose()
        End If

        ErrorIn("QuoteDatabaseUpdater.UpdateToVersion511(conn)", conn, 59, conn, "stepNum,stepDesc", New Object() {stepNum, stepDesc}, Nothing)

    End Function

    ''' <summary>
    ''' Adds the LineItem.DrawingXml column and records 512 in one transaction.
    ''' </summary>
    Private Function UpdateToVersion512(ByVal conn As OleDbConnection) As Integer

        On Error GoTo ErrorPassOn

        Dim sqlText As String
        Dim command As OleDbCommand
        Dim trans As OleDbTransaction
        Dim stepNum As Integer
        Dim stepDesc As String

        RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, 512))
        m_logger.Info("Updating database to version {0}.", 512)

        trans = conn.BeginTransaction(IsolationLevel.ReadCommitted)

        command = conn.CreateCommand()
        command.Connection = conn
        command.Transaction = trans

        ' The ALTER runs with no existence check and before stepNum is raised, so a failure here
        ' is reported with stepNum 0; the doubled quotes put two quote characters after DEFAULT in
        ' the SQL text.
        sqlText = "ALTER TABLE LineItem ADD COLUMN DrawingXml TEXT DEFAULT """" "
        command.CommandType = CommandType.Text
        command.CommandText = sqlText
        command.ExecuteNonQuery()
        stepDesc = "Updating DBVersion table."
        stepNum = stepNum + 1
        m_logger.Info(stepDesc)
        ' The column and the version number commit together; if either fails, the rollback in
        ' ErrorPassOn discards both.
        Call UpdateSchemaNumber(conn, 512, trans)

        command.Dispose()
        trans.Commit()
        trans.Dispose()

        Call RaiseProgressIncrement()

        Return 512

ErrorPassOn:
        If HuntERR31.ErrMustStop Then : Resume : End If
        If Not command Is Nothing Then command.Dispose()
        If Not trans Is Nothing Then
            trans.Rollback()
            trans.Dispose()
        End If

        ErrorIn("QuoteDatabaseUpdater.UpdateToVersion512(conn)", conn, 59, conn, "stepNum,stepDesc", New Object() {stepNum, stepDesc}, Nothing)


    End Function

End Class
