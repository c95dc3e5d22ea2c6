' Brings an Access quote database schema forward one version per method, from 546 through 554,
' over an open OleDb connection. Each UpdateToVersionNNN announces the target version, logs
' numbered steps, runs its SQL, records the new number through UpdateSchemaNumber, raises a
' progress increment and returns that number. Most methods do their work inside one ReadCommitted
' transaction that is committed on success and rolled back on error. UpdateToVersion546 instead
' calls UpdateDiscountsWithProductLine once per discount table, and each call commits its own
' transaction. Two error styles appear: On Error handlers that can Resume or report through
' ErrorIn, and Try/Catch blocks that log the step number and description and rethrow.
Imports System.Data.OleDb
Imports System.Text
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.HuntERR31

Partial Friend Class AccessQuoteDatabaseUpdater
    Inherits AccessDatabaseUpdaterBase

    ''' <summary>
    ''' Fills a blank ProductLine in a discount table with the CompanyEPCID of the catalog each row
    ''' belongs to, then deletes the rows that are still blank. For example, with catalogs A (EPCID
    ''' 7) and B (EPCID 9) loaded, blank rows of A become "7" and blank rows of B become "9". Rows
    ''' whose catalog is not among QQContainer.CatalogManager.Catalogs are never matched, so they
    ''' are deleted by the final DELETE. All of this runs in one transaction, so the table changes
    ''' as a single unit.
    ''' </summary>
    Private Sub UpdateDiscountsWithProductLine(tableName As String, conn As OleDbConnection)
        On Error GoTo HandleError

        Dim sql As String
        ' The transaction is begun outside the Using block, so it outlives the command and is
        ' committed only after the command has been disposed.
        Dim tran As OleDbTransaction = conn.BeginTransaction(IsolationLevel.ReadCommitted)
        Using cmd As OleDbCommand = conn.CreateCommand()
            cmd.Transaction = tran

            'Get all the CompanyEPCIDs
            For Each cat In QQContainer.CatalogManager.Catalogs
                ' The comparison ignores case. LineItemDiscounts is reached through a join on
                ' LineItem to find its catalog. Any other table name is expected to carry its own
                ' CatalogID column.
                If String.Equals(tableName, "LineItemDiscounts", StringComparison.OrdinalIgnoreCase) Then
                    Dim sb As New StringBuilder()
                    sb.AppendFormat("    UPDATE LineItemDiscounts ")
                    sb.AppendFormat("INNER JOIN LineItem ON LineItem.ItemID = LineItemDiscounts.ItemID ")
                    sb.AppendFormat("       SET ProductLine = ? ")
                    ' The doubled braces escape AppendFormat, so the text becomes a Jet GUID
                    ' literal of the form {guid {value}}. The catalog ID is written into the SQL
                    ' text, while ProductLine goes in as a parameter.
                    sb.AppendFormat("     WHERE LineItem.CatalogID = {{guid {{{0}}}}} ", cat.CatalogConfig.CatalogID)
                    sb.AppendFormat("       AND (ProductLine = '' OR ProductLine IS NULL) ")
                    sql = sb.ToString()
                    sb = Nothing
                Else
                    Dim sb As New StringBuilder()
                    sb.AppendFormat("    UPDATE {0} ", tableName)
                    sb.AppendFormat("       SET ProductLine = ? ")
                    ' This is the same GUID-literal form as the join branch, applied directly to
                    ' the named table's CatalogID.
                    sb.AppendFormat("     WHERE CatalogID = {{guid {{{0}}}}} ", cat.CatalogConfig.CatalogID)
                    sb.AppendFormat("       AND (ProductLine = '' OR ProductLine IS NULL) ")
                    sql = sb.ToString()
                    sb = Nothing
                End If

                cmd.CommandType = CommandType.Text
                cmd.CommandText = sql
                ' The one command is reused for every catalog. OleDb binds the ? placeholder by
                ' position, so exactly one parameter must be present on each pass, whatever its
                ' name.
                cmd.Parameters.Clear()
                ' String.Format turns the EPCID into text. A Nothing EPCID becomes an empty
                ' string, which leaves those rows blank, and the DELETE below then removes them.
                cmd.Parameters.AddWithValue("@ProductLine", String.Format("{0}", cat.CatalogConfig.CompanyEPCID))

                cmd.ExecuteNonQuery()
            Next

            ' The DELETE has no placeholders, so the leftover ProductLine parameter is removed
            ' first.
            cmd.Parameters.Clear()
            ' This runs after every catalog has been processed. Only rows that no catalog filled
            ' are removed. The table name is placed into the SQL text as given.
            sql = String.Format("DELETE FROM {0} WHERE ProductLine = '' OR ProductLine IS NULL ", tableName)
            cmd.CommandType = CommandType.Text
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
        End Using
        ' The commit happens only after all the updates and the delete have succeeded. An error
        ' anywhere before this point goes to HandleError and rolls back every change.
        tran.Commit()
        tran.Dispose()

        Return


HandleError:

        ' When ErrMustStop returns True, Resume runs the failing statement again instead of
        ' rolling back.
        If ErrMustStop() Then Resume

        ' tran is still Nothing if BeginTransaction itself raised the error, and this check covers
        ' that case.
        If tran IsNot Nothing Then
            tran.Rollback()
            tran.Dispose()
        End If

        ' The failure is reported with the method label and the connection. There is no step
        ' information here, unlike in the version methods.
        Call ErrorIn("QuoteDatabaseUpdater.UpdateDiscountsWithProductLine(conn)", conn, 59, conn, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Back-fills ProductLine on QuoteDiscounts, LineItemDiscounts and CustomerDiscounts in that
    ''' order. Each helper call commits on its own, so an error on a later table leaves the earlier
    ''' tables already updated while the version number stays unchanged.
    ''' </summary>
    Private Function UpdateToVersion546(ByVal conn As OleDbConnection) As Integer
        Const now = 546
        Dim stepNum As Integer
        Dim stepDesc As String
        On Error GoTo HandleError

        RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, now))
        m_logger.Info("Updating database to version {0}.", now)

        stepDesc = "Updating QuoteDiscounts.ProductLine"
        ' stepNum and stepDesc are updated before each step, so an error report names the step
        ' that was running.
        stepNum += 1
        m_logger.Info(stepDesc)

        'First update old records
        UpdateDiscountsWithProductLine("QuoteDiscounts", conn)

        stepDesc = "Updating LineItemDiscounts.ProductLine"
        stepNum += 1
        m_logger.Info(stepDesc)

        'First update old records
        UpdateDiscountsWithProductLine("LineItemDiscounts", conn)

        stepDesc = "Updating CustomerDiscounts.ProductLine"
        stepNum += 1
        m_logger.Info(stepDesc)

        'First update old records
        UpdateDiscountsWithProductLine("CustomerDiscounts", conn)

        stepDesc = "Updating DBVersion table."
        stepNum += 1
        m_logger.Info(stepDesc)

        ' No transaction is open in this method, so Nothing is passed. The version row is written
        ' only after all three tables have committed.
        UpdateSchemaNumber(conn, now, Nothing)

        ' Progress is raised only after the version has been recorded, once per completed version.
        RaiseProgressIncrement()

        Return now

HandleError:

        ' A True result from ErrMustStop makes Resume retry the statement that raised the error.
        If ErrMustStop() Then Resume

        ' The step counter and description go to ErrorIn as named values, which tells the report
        ' how far the upgrade got.
        Call ErrorIn("QuoteDatabaseUpdater.UpdateToVersion546(conn)", conn, 59, conn, "stepNum,stepDesc", New Object() {stepNum, stepDesc}, Nothing)
    End Function

    ''' <summary>
    ''' Adds Customer.Footer and Quote.SoldToFooter as required text columns that default to an
    ''' empty string. Both columns and the version number are written in one transaction.
    ''' </summary>
    Private Function UpdateToVersion547(ByVal conn As OleDbConnection) As Integer
        Const now = 547
        Dim stepNum As Integer
        Dim stepDesc As String

        On Error GoTo HandleError

        RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, now))
        m_logger.Info("Updating database to version {0}.", now)

        Dim sql As String
        Dim tran As OleDbTransaction = conn.BeginTransaction(IsolationLevel.ReadCommitted)
        Dim cmd As OleDbCommand = conn.CreateCommand()
        cmd.Connection = conn
        cmd.Transaction = tran

        stepDesc = "Adding Customer.Footer"
        stepNum += 1
        m_logger.Info(stepDesc)
        sql = "ALTER TABLE Customer ADD COLUMN Footer TEXT NOT NULL DEFAULT ''"
        cmd.CommandType = CommandType.Text
        cmd.CommandText = sql
        cmd.ExecuteNonQuery()

        stepDesc = "Adding Quote.SoldToFooter"
        stepNum += 1
        m_logger.Info(stepDesc)
        sql = "ALTER TABLE Quote ADD COLUMN SoldToFooter TEXT NOT NULL  DEFAULT ''"
        cmd.CommandType = CommandType.Text
        cmd.CommandText = sql
        cmd.ExecuteNonQuery()

        stepDesc = "Updating DBVersion table."
        stepNum += 1
        m_logger.Info(stepDesc)
        ' The transaction is passed on, so the version number commits or rolls back together with
        ' the two new columns.
        UpdateSchemaNumber(conn, now, tran)

        ' The command is disposed before the commit. Only the transaction needs to stay open until
        ' then.
        cmd.Dispose()

        tran.Commit()
        tran.Dispose()

        RaiseProgressIncrement()
        Return now

HandleError:

        If ErrMustStop() Then Resume

        ' Either object may be Nothing if the error came before it was created, so each one is
        ' checked before it is released.
        If cmd IsNot Nothing Then cmd.Dispose()

        If tran IsNot Nothing Then
            tran.Rollback()
            tran.Dispose()
        End If

        Call ErrorIn("QuoteDatabaseUpdater.UpdateToVersion547(conn)", conn, 59, conn, "stepNum,stepDesc", New Object() {stepNum, stepDesc}, Nothing)
    End Function

    ''' <summary>
    ''' Adds Quote.JobName as an optional VARCHAR(25) column. The change and the version bump share
    ''' one transaction.
    ''' </summary>
    Private Function UpdateToVersion548(ByVal conn As OleDbConnection) As Integer
        Const now = 548
        Dim stepNum As Integer
        Dim stepDesc As String

        On Error GoTo HandleError

        RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, now))
        m_logger.Info("Updating database to version {0}.", now)

        Dim sql As String
        Dim tran As OleDbTransaction = conn.BeginTransaction(IsolationLevel.ReadCommitted)
        Dim cmd As OleDbCommand = conn.CreateCommand()
        cmd.Connection = conn
        cmd.Transaction = tran

        stepDesc = "Adding Quote.JobName"
        stepNum += 1
        m_logger.Info(stepDesc)
        ' No NOT NULL or DEFAULT is given, so the column accepts Null.
        sql = "ALTER TABLE Quote ADD COLUMN JobName VARCHAR(25)"
        cmd.CommandType = CommandType.Text
        cmd.CommandText = sql
        cmd.ExecuteNonQuery()

        stepDesc = "Updating DBVersion table."
        stepNum += 1
        m_logger.Info(stepDesc)
        ' The version is written inside the same transaction as the column, so a rollback undoes
        ' both.
        UpdateSchemaNumber(conn, now, tran)

        cmd.Dispose()

        tran.Commit()
        tran.Dispose()

        RaiseProgressIncrement()
        Return now

HandleError:

        If ErrMustStop() Then Resume

        If cmd IsNot Nothing Then cmd.Dispose()

        If tran IsNot Nothing Then
            tran.Rollback()
            tran.Dispose()
        End If

        Call ErrorIn("QuoteDatabaseUpdater.UpdateToVersion548(conn)", conn, 59, conn, "stepNum,stepDesc", New Object() {stepNum, stepDesc}, Nothing)
    End Function

    ''' <summary>
    ''' Creates the LineItemNotes table inside a transaction and records version 549.
    ''' </summary>
    Private Function UpdateToVersion549(ByVal conn As OleDbConnection) As Integer
        Const now = 549
        Dim stepNum As Integer
        Dim stepDesc As String
        On Error GoTo HandleError

        RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, now))
        m_logger.Info("Updating database to version {0}.", now)

        Dim sql As String
        Dim tran As OleDbTransaction = conn.BeginTransaction(IsolationLevel.ReadCommitted)
        Dim cmd As OleDbCommand = conn.CreateCommand()
        cmd.Connection = conn
        cmd.Transaction = tran

        stepDesc = "Create table LineItemNotes"
        stepNum += 1
        m_logger.Info(stepDesc)
        Dim sb As New StringBuilder()
        sb.Append("CREATE TABLE LineItemNotes(")
        ' COUNTER makes the key an Access autonumber, so each insert gets its ID without the
        ' caller supplying one.
        sb.Append("LineItemNotesID  COUNTER CONSTRAINT PK_LineItemNotes PRIMARY KEY NONCLUSTERED, ")
        sb.Append("LineItemID       INTEGER   NOT NULL, ")
        ' The doubled quotes in the VB string produce "" in the SQL, which is an empty-string
        ' default written in Jet's double-quote form.
        sb.Append("Notes            TEXT      DEFAULT """" )  ")
        sql = sb.ToString()
        sb = Nothing
        cmd.CommandType = CommandType.Text
        cmd.CommandText = sql
        cmd.ExecuteNonQuery()

        stepDesc = "Updating DBVersion table."
        stepNum += 1
        m_logger.Info(stepDesc)
        ' The new table and the version number commit or roll back together.
        UpdateSchemaNumber(conn, now, tran)

        cmd.Dispose()

        tran.Commit()
        tran.Dispose()

        RaiseProgressIncrement()
        Return now

HandleError:

        If ErrMustStop() Then Resume

        If cmd IsNot Nothing Then cmd.Dispose()

        If tran IsNot Nothing Then
            tran.Rollback()
            tran.Dispose()
        End If

        ' This reports the failure the same way as the other On Error methods, including the last
        ' step reached.
        Call ErrorIn("QuoteDatabaseUpdater.UpdateToVersion549(conn)", conn, 59,
            conn, "stepNum,stepDesc",
            New Object() {stepNum, stepDesc}, Nothing)
    End Function

    ''' <summary>
    ''' Moves the fifteen Detail01 to Detail15 columns of LineItem into rows of a new
    ''' LineItemPrintDetails table, then drops those columns. All of it runs in one transaction.
    ''' Each non-empty detail becomes one row keyed by the item's ID and the detail's zero-based
    ''' position.
    ''' </summary>
    Private Function UpdateToVersion550(ByVal conn As OleDbConnection) As Integer
        Const now = 550

        Dim stepNum As Integer = 0
        Dim stepDesc As String = String.Empty

        Dim tran As OleDbTransaction = Nothing
        Dim cmd As OleDbCommand = Nothing

        Try
            RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, now))
            m_logger.Info("Updating database to version {0}.", now)

            '=== BEGIN TRANSACTION ===
            tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
            ' One command is created for the whole method and reused for the CREATE, the
            ' per-detail INSERTs and the DROP.
            cmd = conn.CreateCommand()
            cmd.Connection = conn
            cmd.Transaction = tran
            cmd.CommandType = CommandType.Text

            '=== CREATE NEW LINE ITEM PRINT DETAILS TABLE ===
            stepDesc = "Create table LineItemPrintDetails"
            stepNum += 1
            m_logger.Info(stepDesc)

            Dim sql As String
            Dim sb As New StringBuilder()
            sb.Append("CREATE TABLE LineItemPrintDetails(")
            sb.Append("ParentLineItemID     INTEGER   NOT NULL, ")
            sb.Append("DetailLineNumber     INTEGER   NOT NULL, ")
            ' MEMO holds long text, so the copied details are not cut off at the TEXT length
            ' limit.
            sb.Append("Detail               MEMO      DEFAULT """", ")
            ' The composite key allows at most one row per item and line number. A repeated ItemID
            ' in LineItem therefore collides on insert.
            sb.Append("CONSTRAINT PK_LineItemPrintDetails PRIMARY KEY (ParentLineItemID, DetailLineNumber) ) ")

            sql = sb.ToString()
            sb = Nothing

            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            '=== COPY LineItem.Detail01-Detail15 VALUES TO LineItemPrintDetails TABLE ===
            stepDesc = "Copy LineItem.Detail01-Detail15 to LineItemPrintDetails table"
            stepNum += 1
            m_logger.Info(stepDesc)

            ' The array has fifteen slots, 0 to 14, one for each detail column. The slot index
            ' becomes DetailLineNumber.
            Dim detailStringArray(14) As String
            sb = New StringBuilder()
            sb.Append("INSERT INTO LineItemPrintDetails(ParentLineItemID,DetailLineNumber,Detail) ")
            sb.Append("VALUES (@ParentLineItemID,@DetailLineNumber,@Detail) ")

            sql = sb.ToString()
            sb = Nothing

            cmd.CommandText = sql
            ' The parameters are added once, and only their values change for each insert. OleDb
            ' binds them by position, so the order of these Add calls must match the order in the
            ' VALUES list.
            cmd.Parameters.Add("ParentLineItemID", OleDbType.Integer)
            cmd.Parameters.Add("DetailLineNumber", OleDbType.Integer)
            cmd.Parameters.Add("Detail", OleDbType.LongVarChar)

            ' The ORDER BY only fixes the order in which rows are read and inserted. It does not
            ' affect the keys.
            Using myCmd = CreateCommandFromText(conn, "SELECT * FROM LineItem ORDER BY LineNumber, MullParentID, MullLineNumber ")

                ' OleDb refuses to execute a command on a connection with a pending transaction
                ' unless that command is enlisted in it, so the reader joins the same transaction.
                myCmd.Transaction = tran

                Using reader As IDataReader = myCmd.ExecuteReader
                    If reader IsNot Nothing Then

                        ' Column positions are looked up once, before the loop, and reused for
                        ' every row.
                        Dim colIndexItemID = GetOrdinalFromDataReader(reader, "ItemID")

                        Dim colIndexDetail01 = GetOrdinalFromDataReader(reader, "detail01")
                        Dim colIndexDetail02 = GetOrdinalFromDataReader(reader, "detail02")
                        Dim colIndexDetail03 = GetOrdinalFromDataReader(reader, "detail03")
                        Dim colIndexDetail04 = GetOrdinalFromDataReader(reader, "detail04")
                        Dim colIndexDetail05 = GetOrdinalFromDataReader(reader, "detail05")
                        Dim colIndexDetail06 = GetOrdinalFromDataReader(reader, "detail06")
                        Dim colIndexDetail07 = GetOrdinalFromDataReader(reader, "detail07")
                        Dim colIndexDetail08 = GetOrdinalFromDataReader(reader, "detail08")
                        Dim colIndexDetail09 = GetOrdinalFromDataReader(reader, "detail09")
                        Dim colIndexDetail10 = GetOrdinalFromDataReader(reader, "detail10")
                        Dim colIndexDetail11 = GetOrdinalFromDataReader(reader, "detail11")
                        Dim colIndexDetail12 = GetOrdinalFromDataReader(reader, "detail12")
                        Dim colIndexDetail13 = GetOrdinalFromDataReader(reader, "detail13")
                        Dim colIndexDetail14 = GetOrdinalFromDataReader(reader, "detail14")
                        Dim colIndexDetail15 = GetOrdinalFromDataReader(reader, "detail15")

                        Dim skippedRecordCount = 0

                        While reader.Read()
                            ' ParentLineItemID is NOT NULL in the new table, so a row without an
                            ' ItemID is logged and skipped rather than copied.
                            If reader.IsDBNull(colIndexItemID) Then
                                m_logger.Warn("Skipping a lineitem record with a NULL ItemID value.")

                            Else
                                Array.Clear(detailStringArray, 0, detailStringArray.Length)
                                Dim lineItemID As Integer
                                lineItemID = GetIntegerFromDataReader(reader, colIndexItemID)
                                ' The item ID is set once per LineItem row and shared by all of
                                ' that row's detail inserts.
                                cmd.Parameters("ParentLineItemID").Value = lineItemID

                                detailStringArray(0) = GetStringFromDataReader(reader, colIndexDetail01)
                                detailStringArray(1) = GetStringFromDataReader(reader, colIndexDetail02)
                                detailStringArray(2) = GetStringFromDataReader(reader, colIndexDetail03)
                                detailStringArray(3) = GetStringFromDataReader(reader, colIndexDetail04)
                                detailStringArray(4) = GetStringFromDataReader(reader, colIndexDetail05)
                                detailStringArray(5) = GetStringFromDataReader(reader, colIndexDetail06)
                                detailStringArray(6) = GetStringFromDataReader(reader, colIndexDetail07)
                                detailStringArray(7) = GetStringFromDataReader(reader, colIndexDetail08)
                                detailStringArray(8) = GetStringFromDataReader(reader, colIndexDetail09)
                                detailStringArray(9) = GetStringFromDataReader(reader, colIndexDetail10)
                                detailStringArray(10) = GetStringFromDataReader(reader, colIndexDetail11)
                                detailStringArray(11) = GetStringFromDataReader(reader, colIndexDetail12)
                                detailStringArray(12) = GetStringFromDataReader(reader, colIndexDetail13)
                                detailStringArray(13) = GetStringFromDataReader(reader, colIndexDetail14)
                                detailStringArray(14) = GetStringFromDataReader(reader, colIndexDetail15)

                                ' Numbering restarts at zero for each LineItem row.
                                Dim detailLineNum = 0

                                For Each detail In detailStringArray
                                    ' An empty or Nothing detail is not copied, but it still
                                    ' advances the number. Each row therefore keeps its original
                                    ' column position. For example, if Detail01 is empty and
                                    ' Detail02 is "abc", one row is written with DetailLineNumber
                                    ' 1.
                                    If String.IsNullOrEmpty(detail) Then
                                        detailLineNum += 1
                                        Continue For
                                    End If

                                    cmd.Parameters("DetailLineNumber").Value = detailLineNum
                                    cmd.Parameters("Detail").Value = detail

                                    ' Only an OleDbException whose message contains "duplicate
                                    ' values" (compared without regard to case) is caught here.
                                    ' That case is logged and the copy continues. Any other error
                                    ' reaches the outer Catch and rolls back the whole version.
                                    Try
                                        cmd.ExecuteNonQuery()
                                    Catch ex As OleDbException When 0 <> InStr(ex.Message, "duplicate values", CompareMethod.Text)
                                        m_logger.Error("A duplicate ItemID was found in the LineItem table.  ItemID: {0}  DetailLineNumber: {1}  Detail: '{2}'", lineItemID, detailLineNum, detail)
                                    End Try

                                    ' The number advances after the insert attempt, whether or not
                                    ' the insert succeeded.
                                    detailLineNum += 1
                                Next
                                skippedRecordCount += 1
                            End If
                        End While

                    End If
                End Using

            End Using


            '=== DELETE DETAIL01-DETAIL15 COLUMNS FROM LINE ITEM TABLE ===
            stepDesc = "Delete columns detail01-detail15 from lineItem table"
            stepNum += 1
            m_logger.Info(stepDesc)

            sb = New StringBuilder()
            sb.Append("ALTER TABLE LineItem ")
            ' The drop comes only after every row has been read and copied. Dropping first would
            ' lose the detail text.
            sb.Append("DROP COLUMN detail01, detail02, detail03, detail04, detail05, ")
            sb.Append("detail06, detail07, detail08, detail09, detail10, detail11, ")
            sb.Append("detail12, detail13, detail14, detail15 ")

            sql = sb.ToString()
            sb = Nothing

            'Clear the Parameters collection before re-using the command.
            cmd.Parameters.Clear()

            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            '=== CLEANUP AND FINALIZE TRANSACTION ===
            stepDesc = "Updating DBVersion table."
            stepNum += 1
            m_logger.Info(stepDesc)

            ' The version is written in the same transaction as the table creation, the copy and
            ' the drop.
            UpdateSchemaNumber(conn, now, tran)

            ' Nothing is committed until this point, so a failure at any step leaves the database
            ' as it was before this version.
            tran.Commit()

            RaiseProgressIncrement()
            Return now

        Catch ex As Exception
            'ERROR_HANDLER

            If tran IsNot Nothing Then
                ' tran is Nothing only if BeginTransaction failed, and then there is nothing to
                ' roll back.
                tran.Rollback()
            End If
            m_logger.ErrorException(String.Format("An error occurred in UpdateToVersion{0}(). Step Number: {1}  Step Description: {2}", now, stepNum, stepDesc), ex)
            ' Throw rethrows the original exception, so the caller sees the real failure after it
            ' has been logged with its step.
            Throw

        Finally
            'CLEANUP
            If cmd IsNot Nothing Then cmd.Dispose()
            ' Finally runs on both success and failure, so the command and transaction are
            ' released whether or not the commit happened.
            If tran IsNot Nothing Then tran.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Replaces the single TaxableItem flag on LineItem with two flags, UsesTax1 and UsesTax2, both
    ''' copied from it, then drops TaxableItem. Every step runs in one transaction.
    ''' </summary>
    Private Function UpdateToVersion551(ByVal conn As OleDbConnection) As Integer
        Const now = 551

        Dim stepNum As Integer = 0
        Dim stepDesc As String = String.Empty

        Dim tran As OleDbTransaction = Nothing
        Dim cmd As OleDbCommand = Nothing

        Try
            RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, now))
            m_logger.Info("Updating database to version {0}.", now)

            tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
            cmd = conn.CreateCommand()
            cmd.Connection = conn
            cmd.Transaction = tran
            cmd.CommandType = CommandType.Text

            stepDesc = "Adding LineItem.UsesTax1"
            stepNum += 1
            m_logger.Info(stepDesc)

            ' In Jet, a YesNo value of True is stored as -1, so new rows default to taxable.
            Dim sql As String = "ALTER TABLE LineItem ADD COLUMN UsesTax1 YesNo DEFAULT -1"
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            stepDesc = "Adding LineItem.UsesTax2"
            stepNum += 1
            m_logger.Info(stepDesc)

            sql = "ALTER TABLE LineItem ADD COLUMN UsesTax2 YesNo DEFAULT -1"
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            stepDesc = "Updating LineItem.UsesTax1 and LineItem.UsesTax2"
            stepNum += 1
            m_logger.Info(stepDesc)

            ' The copy must run before the drop below. For example, a row with TaxableItem False
            ' gets False in both new columns.
            sql = "UPDATE LineItem SET UsesTax1 = TaxableItem, UsesTax2 = TaxableItem"
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            stepDesc = "Deleting LineItem.TaxableItem"
            stepNum += 1
            m_logger.Info(stepDesc)

            ' TaxableItem is dropped only after its value has been copied into both new flags.
            sql = "ALTER TABLE LineItem DROP COLUMN TaxableItem"
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            stepDesc = "Updating DBVersion table."
            stepNum += 1
            m_logger.Info(stepDesc)
            UpdateSchemaNumber(conn, now, tran)


            ' The two new columns, the copy, the drop and the version number are committed
            ' together.
            tran.Commit()

            RaiseProgressIncrement()
            Return now

        Catch ex As Exception
            If tran IsNot Nothing Then
                tran.Rollback()
            End If
            m_logger.ErrorException(String.Format("An error occurred in UpdateToVersion{0}(). Step Number: {1}  Step Description: {2}", now, stepNum, stepDesc), ex)
            Throw

        Finally
            If cmd IsNot Nothing Then cmd.Dispose()
            If tran IsNot Nothing Then tran.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Drops Quote.ConstructionType and adds it back as an INTEGER column defaulting to 0. Any
    ''' values held by the old column are discarded with it.
    ''' </summary>
    Private Function UpdateToVersion552(ByVal conn As OleDbConnection) As Integer
        Const now = 552

        Dim stepNum As Integer = 0
        Dim stepDesc As String = String.Empty

        Dim tran As OleDbTransaction = Nothing
        Dim cmd As OleDbCommand = Nothing
        Dim adoConn As ADODB.Connection = Nothing
        Dim cat As ADOX.Catalog = Nothing

        Try
            RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, now))
            m_logger.Info("Updating database to version {0}.", now)

            tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
            cmd = conn.CreateCommand()
            cmd.Connection = conn
            cmd.Transaction = tran
            cmd.CommandType = CommandType.Text

            stepDesc = "Deleting Quote.ConstructionType"
            stepNum += 1
            m_logger.Info(stepDesc)

            ' The drop and the add run as separate statements on the same command and transaction.
            cmd.CommandText = "ALTER TABLE Quote DROP COLUMN ConstructionType"
            cmd.ExecuteNonQuery()

            stepDesc = "Re-adding Quote.ConstructionType"
            stepNum += 1
            m_logger.Info(stepDesc)

            ' -- Add Quote.ConstructionType
            cmd.CommandText = "ALTER TABLE Quote ADD COLUMN ConstructionType INTEGER DEFAULT 0 "
            cmd.ExecuteNonQuery()

            stepDesc = "Updating DBVersion table."
            stepNum += 1
            m_logger.Info(stepDesc)

            ' The version row is written in the same transaction as the drop and the re-add.
            UpdateSchemaNumber(conn, now, tran)


            tran.Commit()

            RaiseProgressIncrement()
            Return now

        Catch ex As Exception
            If tran IsNot Nothing Then
                tran.Rollback()
            End If
            m_logger.ErrorException(String.Format("An error occurred in UpdateToVersion{0}(). Step Number: {1}  Step Description: {2}", now, stepNum, stepDesc), ex)
            Throw

        Finally
            If cmd IsNot Nothing Then cmd.Dispose()
            If tran IsNot Nothing Then tran.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Adds QuoteSettings.CustPricingGrp with a "*" default, then sets any Null entries to "*".
    ''' Both steps run inside one transaction.
    ''' </summary>
    Private Function UpdateToVersion553(ByVal conn As OleDbConnection) As Integer
        Const now = 553

        Dim stepNum As Integer = 0
        Dim stepDesc As String = String.Empty

        Dim tran As OleDbTransaction = Nothing
        Dim cmd As OleDbCommand = Nothing
        Dim adoConn As ADODB.Connection = Nothing
        Dim cat As ADOX.Catalog = Nothing

        Try
            RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, now))
            m_logger.Info("Updating database to version {0}.", now)

            tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
            cmd = conn.CreateCommand()
            cmd.Connection = conn
            cmd.Transaction = tran
            cmd.CommandType = CommandType.Text

            stepDesc = "Adding QuoteSettings.CustPricingGrp"
            stepNum += 1
            m_logger.Info(stepDesc)

            ' -- Add QuoteSettings.CustPricingGrp
            cmd.CommandText = "ALTER TABLE QuoteSettings ADD COLUMN CustPricingGrp VARCHAR(20) DEFAULT ""*"" "
            cmd.ExecuteNonQuery()


            stepDesc = "Remove NULL values from QuoteSettings.CustPricingGrp"
            stepNum += 1
            m_logger.Info(stepDesc)

            ' -- Clean up NULL values from QuoteSettings.CustPricingGrp
            cmd.CommandText = "UPDATE QuoteSettings SET CustPricingGrp = ""*"" WHERE CustPricingGrp IS NULL "
            cmd.ExecuteNonQuery()

            stepDesc = "Updating DBVersion table."
            stepNum += 1
            m_logger.Info(stepDesc)

            ' The version is recorded only if both the column addition and the clean-up succeed.
            UpdateSchemaNumber(conn, now, tran)

            tran.Commit()

            RaiseProgressIncrement()
            Return now

        Catch ex As Exception
            If tran IsNot Nothing Then
                tran.Rollback()
            End If
            m_logger.ErrorException(String.Format("An error occurred in UpdateToVersion{0}(). Step Number: {1}  Step Description: {2}", now, stepNum, stepDesc), ex)
            Throw

        Finally
            If cmd IsNot Nothing Then cmd.Dispose()
            If tran IsNot Nothing Then tran.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Adds Quote.RepriceQuote as a required BIT column defaulting to 0, inside one transaction.
    ''' The method uses the On Error handler style.
    ''' </summary>
    Private Function UpdateToVersion554(ByVal conn As OleDbConnection) As Integer
        Const now = 554
        Dim stepNum As Integer
        Dim stepDesc As String

        On Error GoTo HandleError

        RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, now))
        m_logger.Info("Updating database to version {0}.", now)

        Dim sql As String
        Dim tran As OleDbTransaction = conn.BeginTransaction(IsolationLevel.ReadCommitted)
        Dim cmd As OleDbCommand = conn.CreateCommand()
        cmd.Connection = conn
        cmd.Transaction = tran

        stepDesc = "Adding Quote.RepriceQuote"
        stepNum += 1
        m_logger.Info(stepDesc)
        ' NOT NULL with DEFAULT 0 means new rows get a value without it being supplied.
        sql = "ALTER TABLE Quote ADD COLUMN RepriceQuote BIT NOT NULL DEFAULT 0"
        cmd.CommandType = CommandType.Text
        cmd.CommandText = sql
        cmd.ExecuteNonQuery()

        stepDesc = "Updating DBVersion table."
        stepNum += 1
        m_logger.Info(stepDesc)
        ' The new column and the version number commit or roll back together.
        UpdateSchemaNumber(conn, now, tran)

        cmd.Dispose()

        tran.Commit()
        tran.Dispose()

        RaiseProgressIncrement()
        Return now

HandleError:

        ' A True result from ErrMustStop makes Resume retry the statement that failed.
        If ErrMustStop() Then Resume

        If cmd IsNot Nothing Then cmd.Dispose()

        If tran IsNot Nothing Then
            tran.Rollback()
            tran.Dispose()
        End If

        ' The failure is reported with the last step number and description reached.
        Call ErrorIn("QuoteDatabaseUpdater.UpdateToVersion554(conn)", conn, 59, conn, "stepNum,stepDesc", New Object() {stepNum, stepDesc}, Nothing)
    End Function

End Class
