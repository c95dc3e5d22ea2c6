' Brings an Access quote database forward through schema versions 555 to 564 over an open OleDb
' connection. Each UpdateToVersionNNN method begins a ReadCommitted transaction, enlists one
' reused command in it, and runs its DDL or data steps in order. It then writes the new schema
' number through UpdateSchemaNumber inside that same transaction and commits, so the schema change
' and the version row land together. After the commit it raises a progress increment and returns
' the version it reached. Later steps build on earlier ones: 559 and 561 reshape the QuoteProject
' table that 558 creates, and 560 widens quote-number columns to the width 559 gives
' QuoteProject.QuoteNum. UpdateDbVersion is a single-statement variant of the same pattern, driven
' by caller-supplied SQL.
Imports System.Data.OleDb
Imports NLog

Friend Partial Class AccessQuoteDatabaseUpdater
    Inherits AccessDatabaseUpdaterBase

#Region "Fields"

    ''' <summary>
    ''' UpdateToVersion564 reports and returns this constant but writes the literal 564 as the
    ''' schema number, so the two values must stay equal.
    ''' </summary>
    Public Const LATEST_DB_VERSION As Integer = 564

#End Region

#Region "Access Version 555 UP (Schema Number)"

    ''' <summary>
    ''' Adds ten text columns to LineItem with a single ALTER TABLE statement, so they are created
    ''' together or not at all.
    ''' </summary>
    Private Function UpdateToVersion555(ByVal conn As OleDbConnection) As Integer
        ' Any runtime error below jumps to errHandler; trans and dbCmd are still Nothing there if
        ' the failure happens before they are assigned.
        On Error GoTo errHandler

        RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, 555))
        m_logger.Info("Updating database to version {0}.", 555)

        Dim stepDescription As String
        Dim stepNum As Integer
        ' OleDb needs every command on a connection with a pending transaction to carry that
        ' transaction, hence the assignment to dbCmd.Transaction below.
        Dim trans As OleDbTransaction = conn.BeginTransaction(IsolationLevel.ReadCommitted)
        Dim dbCmd As OleDbCommand = conn.CreateCommand()
        dbCmd.Connection = conn
        dbCmd.Transaction = trans

        'Add BLSmr columns
        stepDescription = "Adding BLDraw SMR columns"
        stepNum += 1
        m_logger.Info(stepDescription)
        Dim sql As New System.Text.StringBuilder()
        With sql
            ' Each doubled quote inside the VB literal puts one quote character into the SQL text,
            ' giving every column a quoted DEFAULT clause; the last column has no trailing comma.
            .Append("ALTER TABLE LineItem ADD COLUMN BLSmrType VARCHAR(255) DEFAULT """",")
            .Append("BLSmrSpec VARCHAR(255) DEFAULT """",")
            .Append("BLSmrWideA VARCHAR(50) DEFAULT """",")
            .Append("BLSmrWideB VARCHAR(50) DEFAULT """",")
            .Append("BLSmrWideC VARCHAR(50) DEFAULT """",")
            .Append("BLSmrWideD VARCHAR(50) DEFAULT """",")
            .Append("BLSmrHighA VARCHAR(50) DEFAULT """",")
            .Append("BLSmrHighB VARCHAR(50) DEFAULT """",")
            .Append("BLSmrHighC VARCHAR(50) DEFAULT """",")
            .Append("BLSmrHighD VARCHAR(50) DEFAULT """"")
        End With
        dbCmd.CommandType = CommandType.Text
        dbCmd.CommandText = sql.ToString()
        dbCmd.ExecuteNonQuery()

        'Update DBVersion table.
        stepDescription = "Updating DBVersion table."
        stepNum += 1
        m_logger.Info(stepDescription)
        ' The schema number is written under the same transaction as the ALTER, so a rollback also
        ' leaves the stored version unchanged.
        UpdateSchemaNumber(conn, 555, trans)

        'Close dbCmd.
        dbCmd.Dispose()

        ' Commit the transaction to make sure that the DB Version table has the correct info.
        trans.Commit()
        trans.Dispose()

        ' Progress is raised only after the commit, so a failed version is never counted.
        RaiseProgressIncrement()
        Return 555

' ErrMustStop decides whether Resume re-runs the failing statement; otherwise the command is
' disposed, the transaction rolled back, and the context passed on. If ErrorIn returns instead of
' raising, the function falls off its end and returns 0.
errHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        If (dbCmd IsNot Nothing) Then dbCmd.Dispose()
        ' In a single-line If, both statements after the colon are conditional, so Dispose runs
        ' only when a transaction exists.
        If (trans IsNot Nothing) Then trans.Rollback() : trans.Dispose()
        ' The names in "stepNum,stepDesc" are matched by position to the values in the object
        ' array, so the report records which step failed.
        HuntERR31.HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion555(conn)", conn, 59, conn, "stepNum,stepDesc", New Object() {stepNum, stepDescription}, Nothing)
    End Function

    ''' <summary>
    ''' Widens Quote.LotNo to TEXT(25). This method uses Try/Catch/Finally instead of On Error, so a
    ''' failure propagates to the caller as an exception.
    ''' </summary>
    Private Function UpdateToVersion556(ByVal conn As OleDb.OleDbConnection) As Integer
        Dim stepNum As Integer = 0
        Dim stepDescription As String = String.Empty
        Dim trans As OleDbTransaction = Nothing
        Dim dbCmd As OleDbCommand = Nothing
        Dim adoConn As ADODB.Connection = Nothing
        Dim adoxCatalog As ADOX.Catalog = Nothing

        Try
            RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, 556))
            m_logger.Info("Updating database to version {0}.", 556)
            ' The transaction is begun inside Try, so if BeginTransaction itself fails, trans is
            ' still Nothing and the Catch skips the rollback.
            trans = conn.BeginTransaction(IsolationLevel.ReadCommitted)
            dbCmd = conn.CreateCommand()
            dbCmd.Connection = conn
            dbCmd.Transaction = trans

            'QMET-308-> Alter LotNum field size in Quote Table
            stepDescription = "Alter field SoldToCity in Quote table."
            stepNum += 1
            m_logger.Info(stepDescription)
            Dim sql As New System.Text.StringBuilder
            With sql
                .Append("ALTER TABLE Quote ALTER COLUMN LotNo TEXT(25)")
            End With
            dbCmd.CommandType = CommandType.Text
            dbCmd.CommandText = sql.ToString()
            dbCmd.ExecuteNonQuery()

            'Update DBVersion table.
            stepDescription = "Updating DBVersion table."
            stepNum += 1
            m_logger.Info(stepDescription)
            UpdateSchemaNumber(conn, 556, trans)
            ' The commit comes before the progress increment, so listeners see progress only for a
            ' version that is stored.
            trans.Commit()
            RaiseProgressIncrement()

            Return 556
        Catch ex As Exception
            If (trans IsNot Nothing) Then trans.Rollback()
            m_logger.ErrorException(String.Format("An error occurred in UpdateToVersion{0}(). Step Number: {1}  Step Description: {2}", 556, stepNum, stepDescription), ex)
            Throw
        Finally
            If (dbCmd IsNot Nothing) Then
                dbCmd.Dispose()
            End If
            If (trans IsNot Nothing) Then
                trans.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Creates the QuoteProject table with an autonumber primary key. Unlike the other steps,
    ''' dbCmd.Connection is not set here, because CreateCommand already binds the command to conn.
    ''' </summary>
    Private Function UpdateToVersion558(ByVal conn As OleDbConnection) As Integer
        On Error GoTo errHandler

        RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, 558))
        m_logger.Info("Updating database to version {0}.", 558)

        Dim stepDescription As String
        Dim stepNum As Integer
        Dim trans As OleDbTransaction = conn.BeginTransaction(IsolationLevel.ReadCommitted)
        Dim dbCmd As OleDbCommand = conn.CreateCommand()
        dbCmd.Transaction = trans

        'Create table QuoteProject
        stepDescription = "Create table QuoteProject"
        stepNum += 1
        m_logger.Info(stepDescription)
        Dim sql As New Text.StringBuilder
        sql.Append("CREATE TABLE QuoteProject (")
        ' COUNTER is the Jet autoincrement type, so ProjectUniqueId is filled by the database and
        ' is not supplied on insert.
        sql.Append("ProjectUniqueId   COUNTER  CONSTRAINT PK_QuoteProject PRIMARY KEY NONCLUSTERED, ")
        sql.Append("ProjectId    VARCHAR(30)    NOT NULL, ")
        sql.Append("QuoteNum    TEXT(10)    NOT NULL, ")
        sql.Append("ProjectGuid    VARCHAR(40)    NOT NULL, ")
        ' ProjectId, QuoteNum, ProjectGuid and NumberOfFloors start as NOT NULL;
        ' UpdateToVersion561 later relaxes all of these except QuoteNum.
        sql.Append("NumberOfFloors    INTEGER    NOT NULL, ")
        sql.Append("ASGNumber    VARCHAR(20)    NULL, ")
        sql.Append("OrderStatus    VARCHAR(10)    NULL, ")
        sql.Append("ApprovalStatus    VARCHAR(10)    NULL ")
        sql.Append(")")

        dbCmd.CommandType = CommandType.Text
        dbCmd.CommandText = sql.ToString()
        dbCmd.ExecuteNonQuery()

        stepDescription = "Updating DBVersion table."
        stepNum += 1
        m_logger.Info(stepDescription)

        ' Here progress is raised before the schema number is written and before the commit,
        ' unlike the other version steps.
        RaiseProgressIncrement()
        UpdateSchemaNumber(conn, 558, trans)

        dbCmd.Dispose()
        trans.Commit()
        trans.Dispose()

        Return 558

errHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        If (dbCmd IsNot Nothing) Then dbCmd.Dispose()
        If (trans IsNot Nothing) Then trans.Rollback() : trans.Dispose()
        HuntERR31.HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion558(conn)", conn, 59, conn, "stepNum,stepDesc", New Object() {stepNum, stepDescription}, Nothing)
    End Function

    ''' <summary>
    ''' Reshapes QuoteProject: it widens QuoteNum and ProjectId and changes ApprovalStatus from text
    ''' to integer, and it drops OrderStatus.
    ''' </summary>
    Private Function UpdateToVersion559(ByVal conn As oledb.OleDbConnection) As Integer
        On Error GoTo errHandler

        RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, 559))
        m_logger.Info("Updating database to version {0}.", 559)

        Dim stepNum As Integer
        Dim sql As String
        Dim stepDescription As String
        Dim trans As OleDbTransaction = Nothing
        ' The command is first given a Nothing transaction; the reassignment after
        ' BeginTransaction is what actually enlists it.
        Dim dbCmd As OleDbCommand = conn.CreateCommand()
        dbCmd.Connection = conn
        dbCmd.Transaction = trans

        trans = conn.BeginTransaction(IsolationLevel.ReadCommitted)
        dbCmd.Transaction = trans
        ' The step runs only while QuoteProject still has OrderStatus. Otherwise nothing is
        ' altered and no schema number is written, yet the transaction still commits and 559 is
        ' still returned.
        If ColumnExistsInTable("QuoteProject", "OrderStatus") Then
            'QMET-319 -> Alter QuoteNumber field size in QuoteProject Table
            stepDescription = "Alter field QuoteNumber in Quote table."
            stepNum += 1
            m_logger.Info(stepDescription)
            ' QuoteNum grows from TEXT(10), as created in 558, to TEXT(20).
            sql = "ALTER TABLE QuoteProject ALTER COLUMN QuoteNum TEXT(20)"
            dbCmd.CommandType = CommandType.Text
            dbCmd.CommandText = sql
            dbCmd.ExecuteNonQuery()

            'QMET-288 -> Alter ProjectID field size in QuoteProject Table
            stepDescription = "Alter field ProjectId in Quote table."
            stepNum += 1
            m_logger.Info(stepDescription)
            ' ProjectId grows from VARCHAR(30) to VARCHAR(150).
            sql = "ALTER TABLE QuoteProject ALTER COLUMN ProjectId VARCHAR(150)"
            dbCmd.CommandType = CommandType.Text
            dbCmd.CommandText = sql
            dbCmd.ExecuteNonQuery()

            'Removing QuoteProject.ApprovalStatus
            stepDescription = "Removing QuoteProject.ApprovalStatus VARCHAR(10)."
            stepNum += 1
            m_logger.Info(stepDescription)

            ' The type change from VARCHAR(10) to INTEGER is done by dropping and re-adding the
            ' column, so existing ApprovalStatus values are discarded and existing rows get NULL
            ' in the new column.
            sql = "ALTER TABLE QuoteProject DROP COLUMN ApprovalStatus"
            dbCmd.CommandType = CommandType.Text
            dbCmd.CommandText = sql
            dbCmd.ExecuteNonQuery()

            'Adding QuoteProject.ApprovalStatus
            stepDescription = "Adding QuoteProject.ApprovalStatus integer."
            stepNum += 1
            m_logger.Info(stepDescription)


            sql = "ALTER TABLE QuoteProject ADD COLUMN ApprovalStatus INTEGER"
            dbCmd.CommandType = CommandType.Text
            dbCmd.CommandText = sql
            dbCmd.ExecuteNonQuery()

            'Removing QuoteProject.OrderStatus
            stepDescription = "Removing QuoteProject.OrderStatus VARCHAR(10)."
            stepNum += 1
            m_logger.Info(stepDescription)

            ' OrderStatus is the column the guard tests, so once this block commits, a second run
            ' finds it gone and skips every step.
            sql = "ALTER TABLE QuoteProject DROP COLUMN OrderStatus"
            dbCmd.CommandType = CommandType.Text
            dbCmd.CommandText = sql
            dbCmd.ExecuteNonQuery()

            'Update DBVersion table.
            stepDescription = "Updating DBVersion table."
            stepNum += 1
            m_logger.Info(stepDescription)
            UpdateSchemaNumber(conn, 559, trans)
        End If
        dbCmd.Dispose()
        trans.Commit()
        trans.Dispose()

        RaiseProgressIncrement()
        Return 559

errHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        If (dbCmd IsNot Nothing) Then dbCmd.Dispose()
        If (trans IsNot Nothing) Then trans.Rollback() : trans.Dispose()
        HuntERR31.HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion559(conn)", conn, 59, conn, "stepNum,stepDesc", New Object() {stepNum, stepDescription}, Nothing)
    End Function

    ''' <summary>
    ''' Widens QuoteNumber in both Quote and OperationLog to TEXT(20), matching the
    ''' QuoteProject.QuoteNum width set in 559. There is no existence guard, so a rerun simply
    ''' applies the same ALTERs again.
    ''' </summary>
    Private Function UpdateToVersion560(ByVal conn As OleDb.OleDbConnection) As Integer
        On Error GoTo errHandler

        RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, 560))
        m_logger.Info("Updating database to version {0}.", 560)

        Dim stepNum As Integer
        Dim sql As String
        Dim stepDescription As String
        Dim trans As OleDbTransaction = Nothing
        Dim dbCmd As OleDbCommand = conn.CreateCommand()
        dbCmd.Connection = conn
        dbCmd.Transaction = trans

        ' As in 559, the earlier Nothing assignment is replaced here with the real transaction
        ' before any statement runs.
        trans = conn.BeginTransaction(IsolationLevel.ReadCommitted)
        dbCmd.Transaction = trans


        'QMET-319 -> Alter QuoteNumber field size in Quote Table
        stepDescription = "Alter field QuoteNumber in Quote table."
        stepNum += 1
        m_logger.Info(stepDescription)
        sql = "ALTER TABLE Quote ALTER COLUMN QuoteNumber TEXT(20)"
        dbCmd.CommandType = CommandType.Text
        dbCmd.CommandText = sql
        dbCmd.ExecuteNonQuery()

        ' Alter field QuoteNumber in OperationLog table.
        stepDescription = "Alter field QuoteNumber in OperationLog table."
        stepNum += 1
        m_logger.Info(stepDescription)
        sql = "ALTER TABLE OperationLog ALTER COLUMN QuoteNumber TEXT(20)"
        dbCmd.CommandType = CommandType.Text
        dbCmd.CommandText = sql
        dbCmd.ExecuteNonQuery()

        'Update DBVersion table.
        stepDescription = "Updating DBVersion table."
        stepNum += 1
        m_logger.Info(stepDescription)
        UpdateSchemaNumber(conn, 560, trans)
        dbCmd.Dispose()
        trans.Commit()
        trans.Dispose()

        RaiseProgressIncrement()
        Return 560

errHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        If (dbCmd IsNot Nothing) Then dbCmd.Dispose()
        If (trans IsNot Nothing) Then trans.Rollback() : trans.Dispose()
        HuntERR31.HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion560(conn)", conn, 59, conn, "stepNum,stepDesc", New Object() {stepNum, stepDescription}, Nothing)
    End Function

    ''' <summary>
    ''' Relaxes the NOT NULL columns that 558 created on QuoteProject and adds BuildingType and
    ''' OrderApprovalRequestGuid.
    ''' </summary>
    Private Function UpdateToVersion561(ByVal conn As oledb.OleDbConnection) As Integer
        On Error GoTo errHandler

        RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, 561))
        m_logger.Info("Updating database to version {0}.", 561)

        Dim stepNum As Integer
        Dim sql As String
        Dim stepDescription As String
        Dim trans As OleDbTransaction = Nothing
        Dim dbCmd As OleDbCommand = conn.CreateCommand()
        dbCmd.Connection = conn
        dbCmd.Transaction = trans

        trans = conn.BeginTransaction(IsolationLevel.ReadCommitted)
        dbCmd.Transaction = trans
        ' BuildingType is added inside this block, so the guard skips everything on any run after
        ' a successful commit.
        If Not ColumnExistsInTable("QuoteProject", "BuildingType") Then
            stepDescription = "Altering QuoteProject.ProjectId varchar."
            stepNum += 1
            m_logger.Info(stepDescription)
            ' No length is given for the VARCHAR columns, so their width is whatever the provider
            ' assigns by default.
            sql = "ALTER TABLE QuoteProject ALTER COLUMN ProjectId VARCHAR NULL"
            dbCmd.CommandType = CommandType.Text
            dbCmd.CommandText = sql
            dbCmd.ExecuteNonQuery()

            stepDescription = "Altering QuoteProject.ProjectGuid varchar."
            stepNum += 1
            m_logger.Info(stepDescription)

            sql = "ALTER TABLE QuoteProject ALTER COLUMN ProjectGuid VARCHAR NULL"
            dbCmd.CommandType = CommandType.Text
            dbCmd.CommandText = sql
            dbCmd.ExecuteNonQuery()

            stepDescription = "Altering QuoteProject.NumberOfFloors INTEGER."
            stepNum += 1
            m_logger.Info(stepDescription)

            sql = "ALTER TABLE QuoteProject ALTER COLUMN NumberOfFloors INTEGER NULL"
            dbCmd.CommandType = CommandType.Text
            dbCmd.CommandText = sql
            dbCmd.ExecuteNonQuery()

            stepDescription = "Adding QuoteProject.BuildingType integer."
            stepNum += 1
            m_logger.Info(stepDescription)

            sql = "ALTER TABLE QuoteProject ADD COLUMN BuildingType INTEGER"
            dbCmd.CommandType = CommandType.Text
            dbCmd.CommandText = sql
            dbCmd.ExecuteNonQuery()

            stepDescription = "Adding QuoteProject.OrderApprovalRequestGuid guid."
            stepNum += 1
            m_logger.Info(stepDescription)

            sql = "ALTER TABLE QuoteProject ADD COLUMN OrderApprovalRequestGuid VARCHAR(40) NULL"
            dbCmd.CommandType = CommandType.Text
            dbCmd.CommandText = sql
            dbCmd.ExecuteNonQuery()
            'Update DBVersion table.
            stepDescription = "Updating DBVersion table."
            stepNum += 1
            m_logger.Info(stepDescription)
            UpdateSchemaNumber(conn, 561, trans)
        End If
        dbCmd.Dispose()
        trans.Commit()
        trans.Dispose()

        RaiseProgressIncrement()
        Return 561

errHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        If (dbCmd IsNot Nothing) Then dbCmd.Dispose()
        If (trans IsNot Nothing) Then trans.Rollback() : trans.Dispose()
        HuntERR31.HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion561(conn)", conn, 59, conn, "stepNum,stepDesc", New Object() {stepNum, stepDescription}, Nothing)
    End Function

    ''' <summary>
    ''' Adds the TotalDiscount and TotalGross double columns to Quote, guarded so that a second run
    ''' finds TotalDiscount present and changes nothing.
    ''' </summary>
    Private Function UpdateToVersion562(ByVal conn As oledb.OleDbConnection) As Integer
        On Error GoTo errHandler

        RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, 562))
        m_logger.Info("Updating database to version {0}.", 562)

        Dim stepNum As Integer
        Dim sql As String
        Dim stepDescription As String
        Dim trans As OleDbTransaction = Nothing
        Dim dbCmd As OleDbCommand = conn.CreateCommand()
        dbCmd.Connection = conn
        dbCmd.Transaction = trans

        trans = conn.BeginTransaction(IsolationLevel.ReadCommitted)
        dbCmd.Transaction = trans

        ' Both columns and the schema number are written only inside the guard; if TotalDiscount
        ' already exists, the method still commits an empty transaction and returns 562.
        If Not ColumnExistsInTable("Quote", "TotalDiscount") Then
            stepDescription = "Adding Quote.TotalDiscount Double."
            stepNum += 1
            m_logger.Info(stepDescription)

            sql = "ALTER TABLE Quote ADD COLUMN TotalDiscount DOUBLE NULL"
            dbCmd.CommandType = CommandType.Text
            dbCmd.CommandText = sql
            dbCmd.ExecuteNonQuery()

            stepDescription = "Adding Quote.TotalGross Double."
            stepNum += 1
            m_logger.Info(stepDescription)

            sql = "ALTER TABLE Quote ADD COLUMN TotalGross DOUBLE NULL"
            dbCmd.CommandType = CommandType.Text
            dbCmd.CommandText = sql
            dbCmd.ExecuteNonQuery()

            'Update DBVersion table.
            stepDescription = "Updating DBVersion table."
            stepNum += 1
            m_logger.Info(stepDescription)
            UpdateSchemaNumber(conn, 562, trans)
        End If

        dbCmd.Dispose()
        trans.Commit()
        trans.Dispose()

        RaiseProgressIncrement()
        Return 562

errHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        If (dbCmd IsNot Nothing) Then dbCmd.Dispose()
        If (trans IsNot Nothing) Then trans.Rollback() : trans.Dispose()
        HuntERR31.HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion562(conn)", conn, 59, conn, "stepNum,stepDesc", New Object() {stepNum, stepDescription}, Nothing)
    End Function

    ''' <summary>
    ''' Adds SDACode, QuoteId and QQLSyncTime to Quote and LineItemId to LineItem, with no existence
    ''' checks, so a rerun fails on the first column that already exists and rolls back.
    ''' </summary>
    Private Function UpdateToVersion563(ByVal conn As oledb.OleDbConnection) As Integer
        On Error GoTo errHandler

        RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, 563))
        m_logger.Info("Updating database to version {0}.", 563)

        Dim stepNum As Integer
        Dim sql As String
        Dim stepDescription As String

        Dim trans As OleDbTransaction = conn.BeginTransaction(IsolationLevel.ReadCommitted)

        Dim dbCmd As OleDbCommand = conn.CreateCommand()
        dbCmd.Connection = conn
        dbCmd.Transaction = trans

        ' Add Quote.SDACode
        stepDescription = "Adding Quote.SDACode string"
        stepNum += 1
        m_logger.Info(stepDescription)

        sql = "ALTER TABLE Quote ADD COLUMN SDACode VARCHAR(14)"
        ' CommandType is set once here; the later statements reuse the same command and so keep
        ' the Text type without resetting it.
        dbCmd.CommandType = CommandType.Text
        dbCmd.CommandText = sql
        dbCmd.ExecuteNonQuery()

        ' Add Quote.QuoteId
        stepDescription = "Adding Quote.QuoteId"
        stepNum += 1
        m_logger.Info(stepDescription)

        sql = "ALTER TABLE Quote ADD COLUMN QuoteId VARCHAR NULL"
        dbCmd.CommandText = sql
        dbCmd.ExecuteNonQuery()


        ' Add LineItem.LineItemId
        stepDescription = "Adding LineItem.LineItemId"
        stepNum += 1
        m_logger.Info(stepDescription)

        sql = "ALTER TABLE LineItem ADD COLUMN LineItemId VARCHAR NULL"
        dbCmd.CommandText = sql
        dbCmd.ExecuteNonQuery()


        ' Add Quote.QQLSyncTime
        stepDescription = "Adding Quote.QQLSyncTime"
        stepNum += 1
        m_logger.Info(stepDescription)

        sql = "ALTER TABLE Quote ADD COLUMN QQLSyncTime DATETIME NULL"
        dbCmd.CommandText = sql
        dbCmd.ExecuteNonQuery()


        'Update DBVersion table.
        stepDescription = "Updating DBVersion table."
        stepNum += 1
        m_logger.Info(stepDescription)
        UpdateSchemaNumber(conn, 563, trans)

        dbCmd.Dispose()
        trans.Commit()
        trans.Dispose()

        RaiseProgressIncrement()
        Return 563

errHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        If (dbCmd IsNot Nothing) Then dbCmd.Dispose()
        If (trans IsNot Nothing) Then trans.Rollback() : trans.Dispose()
        HuntERR31.HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion563(conn)", conn, 59, conn, "stepNum,stepDesc", New Object() {stepNum, stepDescription}, Nothing)
    End Function

    ''' <summary>
    ''' Performs a data update rather than a schema change: LineItem rows whose Entity and CatalogID
    ''' both match the old pair are rewritten to the new pair.
    ''' </summary>
    Private Function UpdateToVersion564(ByVal conn As oledb.OleDbConnection) As Integer
        On Error GoTo errHandler

        RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, LATEST_DB_VERSION))
        m_logger.Info("Updating database to version {0}.", LATEST_DB_VERSION)

        Dim stepNum As Integer
        Dim sql As String
        Dim stepDescription As String
        Dim trans As OleDb.OleDbTransaction = conn.BeginTransaction(IsolationLevel.ReadCommitted)
        Dim dbCmd As OleDbCommand = conn.CreateCommand()
        dbCmd.Connection = conn
        dbCmd.Transaction = trans

        stepDescription = "Updating LineItem.ENTITY"
        stepNum += 1
        m_logger.Info(stepDescription)

        ' Both conditions must hold for a row to match, so a row with Entity 'IT' but another
        ' CatalogID keeps its values.
        sql = "Update LineItem set Entity='TE', CatalogID='{6249F355-E3A9-4CA5-AB7C-A9D4C08E333B}' " &
            " where Entity='IT' And CatalogID='{AFDCB74F-9D59-4332-AB4F-4DE5FF651630}'"

        dbCmd.CommandText = sql
        ' ExecuteNonQuery returns the affected row count; zero matches is not an error, so the
        ' schema number still advances to 564.
        Dim recordsUpdated As Integer = dbCmd.ExecuteNonQuery()
        m_logger.Info("Total Records updated in LineItem table - IT to TE  is {0}", recordsUpdated)


        'Update DBVersion table.
        stepDescription = "Updating DBVersion table."
        stepNum += 1
        m_logger.Info(stepDescription)
        UpdateSchemaNumber(conn, 564, trans)

        dbCmd.Dispose()
        trans.Commit()
        trans.Dispose()

        RaiseProgressIncrement()
        Return LATEST_DB_VERSION

errHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        If (dbCmd IsNot Nothing) Then dbCmd.Dispose()
        If (trans IsNot Nothing) Then trans.Rollback() : trans.Dispose()
        HuntERR31.HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion564(conn)", conn, 59, conn, "stepNum,stepDesc", New Object() {stepNum, stepDescription}, Nothing)
    End Function

    ''' <summary>
    ''' Runs one caller-supplied statement as its own version step and records newVersion as the
    ''' schema number. It returns nothing, so the caller keeps track of the reached version. For
    ''' example, newVersion 565 formats as "565" in the status text and in any error log line.
    ''' </summary>
    Private Sub UpdateDbVersion(ByVal conn As OleDbConnection, ByVal newVersion As Double, ByVal queryDescription As String, ByVal sql As String)
        Dim stepNum As Integer = 0
        Dim stepDescription As String = String.Empty
        Dim trans As OleDbTransaction = Nothing
        Dim dbCmd As OleDbCommand = Nothing

        Try
            RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, newVersion))
            m_logger.Info("Updating database to version {0}.", newVersion)
            trans = conn.BeginTransaction(IsolationLevel.ReadCommitted)
            dbCmd = conn.CreateCommand()
            dbCmd.Connection = conn
            dbCmd.Transaction = trans

            stepDescription = queryDescription
            stepNum += 1
            m_logger.Info(stepDescription)
            ' The builder only copies sql unchanged; the text runs exactly as given, so the caller
            ' controls its full content.
            Dim qry As New System.Text.StringBuilder
            With qry
                .Append(sql)
            End With
            dbCmd.CommandType = CommandType.Text
            dbCmd.CommandText = qry.ToString()
            dbCmd.ExecuteNonQuery()

            'Update DBVersion table.
            stepDescription = "Updating DBVersion table."
            stepNum += 1
            m_logger.Info(stepDescription)
            ' newVersion is passed through as a Double to UpdateSchemaNumber under the same
            ' transaction as the statement above.
            UpdateSchemaNumber(conn, newVersion, trans)
            trans.Commit()
            RaiseProgressIncrement()

        Catch ex As Exception
            ' The statement and the version write roll back together, then the exception is logged
            ' with its step and rethrown; Finally disposes the command and the transaction.
            If (trans IsNot Nothing) Then trans.Rollback()
            m_logger.ErrorException(String.Format("An error occurred in UpdateToVersion{0}(). Step Number: {1}  Step Description: {2}", newVersion, stepNum, stepDescription), ex)
            Throw
        Finally
            If (dbCmd IsNot Nothing) Then
                dbCmd.Dispose()
            End If
            If (trans IsNot Nothing) Then
                trans.Dispose()
            End If
        End Try
    End Sub

#End Region

End Class
