' Applies the Access quote-database schema changes for versions 513 through 522, with one private
' function per version that returns its version number on success. Each function follows the same
' path: it opens a ReadCommitted transaction on the given OleDbConnection and binds one
' OleDbCommand to it. It then runs each DDL or data step, logging a description and counting
' steps, writes the new version through UpdateSchemaNumber inside that same transaction, commits,
' and raises a progress increment. On an error, each function jumps to its HandleErrors block,
' which disposes the command, rolls back any open transaction and passes the step number and
' description to HuntERR31.ErrorIn. The 514 function leaves the OleDb path for one ADOX step,
' closing and reopening the connection around it, and ReleaseAdoxStep restores that state on
' failure; the 518 function checks for columns so its steps run only where needed.
Imports System.Data.OleDb
Imports System.Text
Imports ADODB
Imports ADOX
Imports System.Runtime.InteropServices
Imports EltaVex.QuickQuote

Partial Friend Class AccessQuoteDatabaseUpdater
    Inherits AccessDatabaseUpdaterBase

    ''' <summary>
    ''' Performs the set of steps in order to convert the database to version 513
    ''' </summary>
    Private Function UpdateToVersion513(ByVal conn As OleDbConnection) As Int32

        ' This is the version the function moves the database to; it is written through
        ' UpdateSchemaNumber and returned on success.
        Const schemaNum As Int32 = 513

        ' From here any runtime error jumps to HandleErrors, with description and step_num still
        ' holding the step that was running, which is how the handler tells where it failed.
        On Error GoTo HandleErrors

        RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, schemaNum))
        m_logger.Info("Updating database to version {0}.", schemaNum)

        'Declare objects
        Dim trans As OleDbTransaction = conn.BeginTransaction(IsolationLevel.ReadCommitted)
        ' The command and the transaction share conn, and every statement below must carry trans,
        ' since OleDb refuses to execute a command on a connection with a pending local
        ' transaction unless the command is enlisted in it.
        Dim command As OleDbCommand = conn.CreateCommand()
        command.Connection = conn
        command.Transaction = trans

        'Declare variables
        Dim sqlCommand As String
        Dim description As String
        ' Starts at zero and is bumped before each step runs, so if the Reference change fails the
        ' handler reports step 2 with that step's text.
        Dim step_num As Int32

        'Making Project longer
        description = "Alter field Project in Quote table." : step_num += 1
        m_logger.Info(description)
        ' Widens Project to a 100-character text column.
        sqlCommand = "ALTER TABLE Quote ALTER COLUMN Project TEXT(100)"
        'END OF SQL COMMAND.
        command.CommandType = CommandType.Text
        command.CommandText = sqlCommand
        command.ExecuteNonQuery()

        'Making Reference longer
        description = "Alter field Reference in Quote table." : step_num += 1
        m_logger.Info(description)
        sqlCommand = "ALTER TABLE Quote ALTER COLUMN Reference TEXT(100)"
        'END OF SQL COMMAND.
        command.CommandType = CommandType.Text
        command.CommandText = sqlCommand
        command.ExecuteNonQuery()

        'Update database version
        description = "Updating DBVersion table." : step_num += 1
        m_logger.Info(description)
        ' The version row is written inside the same transaction, so the new number is committed
        ' together with the column changes or discarded with them.
        UpdateSchemaNumber(conn, schemaNum, trans)

        command.Dispose()
        ' Nothing is committed until every step, the version write included, has run without
        ' error.
        trans.Commit()
        trans.Dispose()

        ' Progress is raised only after the commit, so a failed version adds no increment.
        RaiseProgressIncrement()

        Return schemaNum

HandleErrors:

        ' When HuntERR31.ErrMustStop is true, Resume runs the failing statement again instead of
        ' going on to the cleanup below.
        If HuntERR31.ErrMustStop Then Resume

        ' The command is disposed first, then any open transaction is rolled back, so none of this
        ' version's uncommitted work is kept.
        If (command IsNot Nothing) Then
            command.Dispose()
        End If
        If (trans IsNot Nothing) Then
            trans.Rollback()
            trans.Dispose()
        End If

        ' Passes the step count and its description as named values so the failing step can be
        ' identified; if ErrorIn returns, the function ends without a Return and yields 0, not
        ' 513.
        HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion513(conn)", conn, 59, conn, "stepNum,stepDesc", New Object() {step_num, description})

    End Function

    ''' <summary>
    ''' Performs the set of steps in order to convert the database to version 514
    ''' </summary>
    Private Function UpdateToVersion514(ByVal conn As OleDbConnection) As Int32

        Const schemaNum As Int32 = 514

        On Error GoTo HandleErrors

        RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, schemaNum))
        m_logger.Info("Updating database to version {0}.", schemaNum)

        'Declare objects
        Dim trans As OleDbTransaction = conn.BeginTransaction(IsolationLevel.ReadCommitted)
        Dim command As OleDbCommand = conn.CreateCommand()
        command.Connection = conn
        command.Transaction = trans

        'Declare variables
        Dim sqlCommand As String
        Dim description As String
        Dim step_num As Int32

        'Create table ServiceCase
        description = "Create table ServiceCase" : step_num += 1
        m_logger.Info(description)
        ' In Jet DDL COUNTER is an auto-number; the primary key gets the explicit name
        ' PK_ServiceCase.
        Dim sql As New StringBuilder
        sql.Append("CREATE TABLE ServiceCase (")
        sql.Append("ServiceCaseID     COUNTER      CONSTRAINT PK_ServiceCase PRIMARY KEY NONCLUSTERED, ")
        sql.Append("QuoteItemID       INTEGER      , ")
        sql.Append("Installed         BIT          , ")
        sql.Append("ShippingMethod    INTEGER      , ")
        sql.Append("ShipTo            INTEGER      , ")
        sql.Append("OwnerFirstName    VARCHAR(50)  , ")
        sql.Append("OwnerLastName     VARCHAR(50)  , ")
        sql.Append("OwnerDayPhone     VARCHAR(30)  , ")
        sql.Append("OwnerEvePhone     VARCHAR(30)  , ")
        sql.Append("OwnerEmail        VARCHAR(255) , ")
        sql.Append("StructAddress     VARCHAR(100) , ")
        sql.Append("StructCity        VARCHAR(50)  , ")
        sql.Append("StructState       VARCHAR(50)  , ")
        sql.Append("StructZip         VARCHAR(20)  , ")
        sql.Append("StructProject     VARCHAR(50)  , ")
        sql.Append("StructLot         VARCHAR(50)  , ")
        sql.Append("StructPhase       VARCHAR(50)  , ")
        sql.Append("StructCountry     VARCHAR(50)  , ")
        sql.Append("Builder           VARCHAR(50)  , ")
        sql.Append("BuilderPhone      VARCHAR(30)  , ")
        sql.Append("BuilderCellPhone  VARCHAR(30)  , ")
        sql.Append("BuilderEmail      VARCHAR(255) , ")
        sql.Append("ContactFirstName  VARCHAR(50)  , ")
        sql.Append("ContactLastName   VARCHAR(50)  , ")
        sql.Append("ContactDayPhone   VARCHAR(30)  )")
        sqlCommand = sql.ToString
        sql = Nothing
        'END OF SQL COMMAND.
        command.CommandType = CommandType.Text
        command.CommandText = sqlCommand
        command.ExecuteNonQuery()

        'Create table ProdIncident
        description = "Create table ProdIncident" : step_num += 1
        m_logger.Info(description)
        sql = New StringBuilder
        sql.Append("CREATE TABLE ProdIncident (")
        ' ProdIncident carries QuoteItemID as a plain integer with no foreign-key constraint, as
        ' ServiceCase does, and keeps CatalogID as a GUID column.
        sql.Append("ProdIncidentID    COUNTER       CONSTRAINT PK_ProdIncident PRIMARY KEY NONCLUSTERED, ")
        sql.Append("QuoteItemID       INTEGER       , ")
        sql.Append("CatalogID         UNIQUEIDENTIFIER , ")
        sql.Append("PartID            VARCHAR(50)   , ")
        sql.Append("FailureCode       VARCHAR(50)   , ")
        sql.Append("OrderNumber       VARCHAR(10)   , ")
        sql.Append("LineNumber        INTEGER       , ")
        sql.Append("ProductGroup      VARCHAR(50)   , ")
        sql.Append("IncidentMethodID  VARCHAR(50)   , ")
        sql.Append("Location          VARCHAR(50)   , ")
        sql.Append("IncidentQuantity  INTEGER       , ")
        sql.Append("InstallationDate  DATE          , ")
        sql.Append("Entity            VARCHAR(4)    , ")
        sql.Append("Comments          TEXT          ) ")
        sqlCommand = sql.ToString
        sql = Nothing
        'END OF SQL COMMAND.
        command.CommandType = CommandType.Text
        command.CommandText = sqlCommand
        command.ExecuteNonQuery()

        'Create Quote new column OrderCode
        description = "Adding field OrderCode to Quote table." : step_num += 1
        m_logger.Info(description)
        ' OrderCode is added here and filled in the next step; rows written later without a value
        ' stay null, which version 520 later sets to NORM when null or empty.
        sqlCommand = "ALTER TABLE Quote ADD COLUMN OrderCode TEXT(255)"
        'END OF SQL COMMAND.
        command.CommandType = CommandType.Text
        command.CommandText = sqlCommand
        command.ExecuteNonQuery()

        description = "Populating OrderCode column in Quote table." : step_num += 1
        m_logger.Info(description)
        ' Double quotes form a string literal in Jet SQL, and with no WHERE clause every existing
        ' quote gets the order code NORM.
        sqlCommand = "UPDATE Quote SET Quote.OrderCode = ""NORM"""
        'END OF SQL COMMAND.
        command.CommandType = CommandType.Text
        command.CommandText = sqlCommand
        command.ExecuteNonQuery()

        'Create LineItem new column LeadTime
        description = "Adding field LeadTime to LineItem table." : step_num += 1
        m_logger.Info(description)
        sqlCommand = "ALTER TABLE Lineitem ADD COLUMN LeadTime INTEGER"
        'END OF SQL COMMAND.
        command.CommandType = CommandType.Text
        command.CommandText = sqlCommand
        command.ExecuteNonQuery()

        description = "Populating LeadTime column in Lineitem table." : step_num += 1
        m_logger.Info(description)
        ' With no WHERE clause every existing line item gets a lead time of 0.
        sqlCommand = "UPDATE Lineitem SET Lineitem.LeadTime = 0"
        'END OF SQL COMMAND.
        command.CommandType = CommandType.Text
        command.CommandText = sqlCommand
        command.ExecuteNonQuery()

        'Commit the transaction, then change the CHECK constraint for Status column in Quote table using ADODB.Connection and ADOX.Catalog objects.
        trans.Commit()
        trans.Dispose()
        trans = Nothing

        description = "Updating CHECK constraint for Status column in Quote table." : step_num += 1
        m_logger.Info(description)
        Dim cADOXConn As ADODB.Connection = Nothing
        cADOXConn = New ADODB.Connection
        ' The ADODB connection reuses conn's connection string, and conn is closed before it
        ' opens, so the two connections are never open at the same time.
        cADOXConn.ConnectionString = conn.ConnectionString
        conn.Close()
        cADOXConn.Open()
        Dim cADOXCat As ADOX.Catalog = Nothing
        cADOXCat = New ADOX.Catalog
        cADOXCat.ActiveConnection = cADOXConn
        ' Replaces the whole validation rule of Quote.Status, so the expression must name every
        ' allowed letter, nine of them here; Jet checks the rule on later writes to that column.
        With cADOXCat.Tables("Quote").Columns("Status")
            .Properties("Jet OLEDB:Column Validation Rule").Value = """A"" Or ""Q"" Or ""T"" Or ""I"" Or ""O"" Or ""R"" Or ""D"" Or ""X"" Or ""S"""
        End With
        ' The catalog is released before its connection closes, and both COM objects are released
        ' explicitly so their references drop at once rather than waiting for garbage collection.
        If Marshal.IsComObject(cADOXCat) Then Marshal.ReleaseComObject(cADOXCat)
        cADOXCat = Nothing
        cADOXConn.Close()
        If Marshal.IsComObject(cADOXConn) Then Marshal.ReleaseComObject(cADOXConn)
        cADOXConn = Nothing
        ' Re-open connection and transaction
        conn.Open()
        trans = conn.BeginTransaction(IsolationLevel.ReadCommitted)

        'Update database version
        description = "Updating DBVersion table." : step_num += 1
        m_logger.Info(description)
        UpdateSchemaNumber(conn, schemaNum, trans)

        command.Dispose()
        trans.Commit()
        trans.Dispose()

        RaiseProgressIncrement()

        Return schemaNum

HandleErrors:

        If HuntERR31.ErrMustStop Then Resume

        If (command IsNot Nothing) Then
            command.Dispose()
        End If
        ' A non-null cADOXConn means the error came between creating and releasing the ADODB
        ' connection, where trans is Nothing; ReleaseAdoxStep frees both COM objects and reopens
        ' conn if needed, and no rollback follows.
        If (cADOXConn IsNot Nothing) Then ReleaseAdoxStep(cADOXCat, cADOXConn, conn)
        If (trans IsNot Nothing) Then
            trans.Rollback()
            trans.Dispose()
        End If

        ' If the validation-rule change failed, ErrorIn receives step 7, since six steps ran
        ' before it.
        HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion514(conn)", conn, 59, conn, "stepNum,stepDesc", New Object() {step_num, description})

    End Function

    ''' <summary>
    ''' The error path of an ADOX step: releases the catalog, closes and releases its ADODB
    ''' connection, and reopens conn, which the step closed.
    ''' </summary>
    Private Shared Sub ReleaseAdoxStep(ByRef cat As ADOX.Catalog, ByRef adoCon As ADODB.Connection, conn As OleDbConnection)
        ' The parameters are ByRef so the caller's variables become Nothing and a second pass
        ' through this cleanup skips them.
        If cat IsNot Nothing Then
            If Marshal.IsComObject(cat) Then Marshal.ReleaseComObject(cat)
            cat = Nothing
        End If
        If adoCon IsNot Nothing Then
            ' Only an open connection is closed, because the error may have come from
            ' cADOXConn.Open itself, and ADODB raises an error when Close is called on a closed
            ' connection.
            If adoCon.State <> ADODB.ObjectStateEnum.adStateClosed Then adoCon.Close()
            If Marshal.IsComObject(adoCon) Then Marshal.ReleaseComObject(adoCon)
            adoCon = Nothing
        End If
        ' conn is reopened only if closed: for example a failure in cADOXConn.Open comes after
        ' conn.Close, so conn is reopened here, while OleDbConnection.Open on an already open
        ' connection throws.
        If conn.State = ConnectionState.Closed Then conn.Open()
    End Sub

    ''' <summary>
    ''' Performs the set of steps in order to convert the database to version 515
    ''' </summary>
    Private Function UpdateToVersion515(ByVal conn As OleDbConnection) As Int32

        Const schemaNum As Int32 = 515

        On Error GoTo HandleErrors

        RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, schemaNum))
        m_logger.Info("Updating database to version {0}.", schemaNum)

        'Declare objects
        Dim trans As OleDbTransaction = conn.BeginTransaction(IsolationLevel.ReadCommitted)
        Dim command As OleDbCommand = conn.CreateCommand()
        command.Connection = conn
        command.Transaction = trans

        'Declare variables
        Dim sqlCommand As String
        Dim description As String
        Dim step_num As Int32

        ' The two BLHanding columns are added by separate statements, so a failure on the second
        ' is reported as step 2.
        description = "Adding field BLHanding7 to LineItem table." : step_num += 1
        m_logger.Info(description)
        sqlCommand = "ALTER TABLE LineItem ADD COLUMN BLHanding7 VARCHAR(10)"
        'END OF SQL COMMAND.
        command.CommandType = CommandType.Text
        command.CommandText = sqlCommand
        command.ExecuteNonQuery()

        description = "Adding field BLHanding8 to LineItem table." : step_num += 1
        m_logger.Info(description)
        sqlCommand = "ALTER TABLE LineItem ADD COLUMN BLHanding8 VARCHAR(10)"
        'END OF SQL COMMAND.
        command.CommandType = CommandType.Text
        command.CommandText = sqlCommand
        command.ExecuteNonQuery()

        'Update database version
        description = "Updating DBVersion table." : step_num += 1
        m_logger.Info(description)
        UpdateSchemaNumber(conn, schemaNum, trans)

        command.Dispose()
        trans.Commit()
        trans.Dispose()

        RaiseProgressIncrement()

        Return schemaNum

HandleErrors:

        If HuntERR31.ErrMustStop Then Resume

        If (command IsNot Nothing) Then
            command.Dispose()
        End If
        If (trans IsNot Nothing) Then
            trans.Rollback()
            trans.Dispose()
        End If

        HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion515(conn)", conn, 59, conn, "stepNum,stepDesc", New Object() {step_num, description})

    End Function

    ''' <summary>
    ''' Performs the set of steps in order to convert the database to version 516
    ''' </summary>
    Private Function UpdateToVersion516(ByVal conn As OleDbConnection) As Int32

        Const schemaNum As Int32 = 516

        On Error GoTo HandleErrors

        RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, schemaNum))
        m_logger.Info("Updating database to version {0}.", schemaNum)

        'Declare objects
        Dim trans As OleDbTransaction = conn.BeginTransaction(IsolationLevel.ReadCommitted)
        Dim command As OleDbCommand = conn.CreateCommand()
        command.Connection = conn
        command.Transaction = trans

        'Declare variables
        Dim sqlCommand As String
        Dim description As String
        Dim step_num As Int32

        description = "Adding field StatusCode to LineItem table." : step_num += 1
        m_logger.Info(description)
        ' Adds StatusCode as a nullable column of up to 20 characters, so existing line items get
        ' no value.
        sqlCommand = "ALTER TABLE LineItem ADD COLUMN StatusCode VARCHAR(20)"
        'END OF SQL COMMAND.
        command.CommandType = CommandType.Text
        command.CommandText = sqlCommand
        command.ExecuteNonQuery()

        'Update database version
        description = "Updating DBVersion table." : step_num += 1
        m_logger.Info(description)
        UpdateSchemaNumber(conn, schemaNum, trans)

        command.Dispose()
        trans.Commit()
        trans.Dispose()

        RaiseProgressIncrement()

        Return schemaNum

HandleErrors:

        If HuntERR31.ErrMustStop Then Resume

        If (command IsNot Nothing) Then
            command.Dispose()
        End If
        If (trans IsNot Nothing) Then
            trans.Rollback()
            trans.Dispose()
        End If

        HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion516(conn)", conn, 59, conn, "stepNum,stepDesc", New Object() {step_num, description})

    End Function

    ''' <summary>
    ''' Performs the set of steps in order to convert the database to version 517
    ''' </summary>
    Private Function UpdateToVersion517(ByVal conn As OleDbConnection) As Int32

        Const schemaNum As Int32 = 517

        On Error GoTo HandleErrors

        RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, schemaNum))
        m_logger.Info("Updating database to version {0}.", schemaNum)

        'Declare objects
        Dim trans As OleDbTransaction = conn.BeginTransaction(IsolationLevel.ReadCommitted)
        Dim command As OleDbCommand = conn.CreateCommand()
        command.Connection = conn
        command.Transaction = trans

        'Declare variables
        Dim sqlCommand As String
        Dim description As String
        Dim step_num As Int32

        description = "Adding field PriceValid to LineItem table." : step_num += 1
        m_logger.Info(description)
        ' PriceValid is a required bit with a default of 0 for rows written without it.
        sqlCommand = "ALTER TABLE LineItem ADD COLUMN PriceValid BIT NOT NULL DEFAULT 0 "
        'END OF SQL COMMAND.
        command.CommandType = CommandType.Text
        command.CommandText = sqlCommand
        command.ExecuteNonQuery()

        description = "Updating field LineItem.PriceValid." : step_num += 1
        m_logger.Info(description)
        ' Only line items with a positive BaseListPrice are marked valid; for example 12.50 gives
        ' 1, while 0, a negative price or NULL leaves the flag unchanged.
        sqlCommand = "UPDATE LineItem SET PriceValid = 1 WHERE BaseListPrice > 0"
        'END OF SQL COMMAND.
        command.CommandType = CommandType.Text
        command.CommandText = sqlCommand
        command.ExecuteNonQuery()

        'Update database version
        description = "Updating DBVersion table." : step_num += 1
        m_logger.Info(description)
        UpdateSchemaNumber(conn, schemaNum, trans)

        command.Dispose()
        trans.Commit()
        trans.Dispose()

        RaiseProgressIncrement()

        Return schemaNum

HandleErrors:

        If HuntERR31.ErrMustStop Then Resume

        If (command IsNot Nothing) Then
            command.Dispose()
        End If
        If (trans IsNot Nothing) Then
            trans.Rollback()
            trans.Dispose()
        End If

        HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion517(conn)", conn, 59, conn, "stepNum,stepDesc", New Object() {step_num, description})

    End Function

    ''' <summary>
    ''' Performs the set of steps in order to convert the database to version 518
    ''' </summary>
    Private Function UpdateToVersion518(ByVal conn As OleDbConnection) As Int32

        Const schemaNum As Int32 = 518

        On Error GoTo HandleErrors

        RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, schemaNum))
        m_logger.Info("Updating database to version {0}.", schemaNum)

        'Declare objects
        Dim trans As OleDbTransaction = Nothing
        Dim command As OleDbCommand = conn.CreateCommand()
        command.Connection = conn
        command.Transaction = trans

        'Declare variables
        Dim sqlCommand As String
        Dim description As String
        Dim step_num As Int32

        ' Checks Quote.ShippingMethod first so the add-and-copy part runs only on a database where
        ' the column is still missing.
        If Not ColumnExistsInTable("Quote", "ShippingMethod") Then
            trans = conn.BeginTransaction(IsolationLevel.ReadCommitted)
            command.Transaction = trans

            description = "Adding field ShippingMethod to ServiceCase table." : step_num += 1
            m_logger.Info(description)
            ' The column is required and defaults to 2 for rows written without it.
            sqlCommand = "ALTER TABLE Quote ADD COLUMN ShippingMethod INTEGER NOT NULL DEFAULT 2 "
            'END OF SQL COMMAND.
            command.CommandType = CommandType.Text
            command.CommandText = sqlCommand
            command.ExecuteNonQuery()

            description = "Updating LineItem.ShippingMethod." : step_num += 1
            m_logger.Info(description)
            ' Copies each quote's shipping method from the ServiceCase row whose QuoteItemID
            ' matches Quote.ItemID; quotes with no matching row are not touched by this join.
            sqlCommand = "UPDATE Quote INNER JOIN ServiceCase ON Quote.ItemID = ServiceCase.QuoteItemID SET Quote.ShippingMethod = ServiceCase.ShippingMethod "
            'END OF SQL COMMAND.
            command.CommandType = CommandType.Text
            command.CommandText = sqlCommand
            command.ExecuteNonQuery()

            'Commit transaction.
            trans.Commit()
            trans.Dispose()
            trans = Nothing
        End If

        ' ER 2958: Start a new transaction.
        trans = conn.BeginTransaction(IsolationLevel.ReadCommitted)
        command.Transaction = trans

        ' The drop is conditional as well, so a database whose ServiceCase lacks the column goes
        ' straight to the version write.
        If ColumnExistsInTable("ServiceCase", "ShippingMethod") Then
            description = "Removing ServiceCase.ShippingMethod." : step_num += 1
            m_logger.Info(description)
            sqlCommand = "ALTER TABLE ServiceCase DROP COLUMN ShippingMethod "
            'END OF SQL COMMAND.
            command.CommandType = CommandType.Text
            command.CommandText = sqlCommand
            command.ExecuteNonQuery()
        End If

        'Update database version
        description = "Updating DBVersion table." : step_num += 1
        m_logger.Info(description)
        ' step_num here depends on the branches: it is 4 when both blocks ran, 3 when only the
        ' first ran, 2 when only the drop ran, and 1 when neither did.
        UpdateSchemaNumber(conn, schemaNum, trans)

        command.Dispose()
        trans.Commit()
        trans.Dispose()

        RaiseProgressIncrement()

        Return schemaNum

HandleErrors:

        If HuntERR31.ErrMustStop Then Resume

        If (command IsNot Nothing) Then
            command.Dispose()
        End If
        ' An error after the first commit rolls back only the second transaction; the Quote column
        ' and the copied values stay.
        If (trans IsNot Nothing) Then
            trans.Rollback()
            trans.Dispose()
        End If

        HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion518(conn)", conn, 59, conn, "stepNum,stepDesc", New Object() {step_num, description})

    End Function

    ''' <summary>
    ''' Performs the set of steps in order to convert the database to version 519
    ''' </summary>
    Private Function UpdateToVersion519(ByVal conn As OleDbConnection) As Int32

        Const schemaNum As Int32 = 519

        On Error GoTo HandleErrors

        RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, schemaNum))
        m_logger.Info("Updating database to version {0}.", schemaNum)

        'Declare objects
        Dim trans As OleDbTransaction = conn.BeginTransaction(IsolationLevel.ReadCommitted)
        Dim command As OleDbCommand = conn.CreateCommand()
        command.Connection = conn
        command.Transaction = trans

        'Declare variables
        Dim sqlCommand As String
        Dim description As String
        Dim step_num As Int32

        description = "Updating Quote.ShippingMethod." : step_num += 1
        m_logger.Info(description)
        ' Only NORM quotes with method 0 move to 2; a quote with another OrderCode and method 0
        ' keeps 0.
        sqlCommand = "UPDATE Quote SET ShippingMethod=2 WHERE ShippingMethod=0 AND OrderCode='NORM' "
        'END OF SQL COMMAND.
        command.CommandType = CommandType.Text
        command.CommandText = sqlCommand
        command.ExecuteNonQuery()

        'Update database version
        description = "Updating DBVersion table." : step_num += 1
        m_logger.Info(description)
        UpdateSchemaNumber(conn, schemaNum, trans)

        command.Dispose()
        trans.Commit()
        trans.Dispose()

        RaiseProgressIncrement()

        Return schemaNum

HandleErrors:

        If HuntERR31.ErrMustStop Then Resume

        If (command IsNot Nothing) Then
            command.Dispose()
        End If
        If (trans IsNot Nothing) Then
            trans.Rollback()
            trans.Dispose()
        End If

        HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion519(conn)", conn, 59, conn, "stepNum,stepDesc", New Object() {step_num, description})

    End Function

    ''' <summary>
    ''' Populate empty values of implicit default fields in Quote table.
    ''' </summary>
    Private Function UpdateToVersion520(ByVal conn As OleDbConnection) As Int32

        Const schemaNum As Int32 = 520

        On Error GoTo HandleErrors

        RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, schemaNum))
        m_logger.Info("Updating database to version {0}.", schemaNum)

        'Declare objects
        Dim trans As OleDbTransaction = conn.BeginTransaction(IsolationLevel.ReadCommitted)
        Dim command As OleDbCommand = conn.CreateCommand()
        command.Connection = conn
        command.Transaction = trans

        'Declare variables
        Dim sqlCommand As String
        Dim description As String
        Dim step_num As Int32

        'ER 3013: Update Quote.OrderCode default value.
        description = "Updating Quote.OrderCode." : step_num += 1
        m_logger.Info(description)
        ' Runs before the ShippingMethod update because that update tests OrderCode='NORM': a
        ' quote with OrderCode NULL and method 0 first becomes NORM here, then gets method 2
        ' below.
        sqlCommand = "UPDATE Quote SET OrderCode='NORM' WHERE ( OrderCode IS NULL ) OR ( OrderCode = '' ) "
        'END OF SQL COMMAND.
        command.CommandType = CommandType.Text
        command.CommandText = sqlCommand
        command.ExecuteNonQuery()

        'ER 3013: Update Quote.ShippingMethod default value.
        description = "Updating Quote.ShippingMethod." : step_num += 1
        m_logger.Info(description)
        ' Method 2 is set in three cases: 0 on a NORM quote, NULL, or -1, the last two whatever
        ' the OrderCode; for example a non-NORM quote with -1 becomes 2, while one with 0 stays 0.
        sqlCommand = "UPDATE Quote SET ShippingMethod=2 WHERE ( ShippingMethod=0 AND OrderCode='NORM' ) OR ( ShippingMethod IS NULL ) OR ( ShippingMethod = -1 ) "
        'END OF SQL COMMAND.
        command.CommandType = CommandType.Text
        command.CommandText = sqlCommand
        command.ExecuteNonQuery()

        'Update database version
        description = "Updating DBVersion table." : step_num += 1
        m_logger.Info(description)
        UpdateSchemaNumber(conn, schemaNum, trans)

        command.Dispose()
        trans.Commit()
        trans.Dispose()

        RaiseProgressIncrement()

        Return schemaNum

HandleErrors:

        If HuntERR31.ErrMustStop Then Resume

        If (command IsNot Nothing) Then
            command.Dispose()
        End If
        If (trans IsNot Nothing) Then
            trans.Rollback()
            trans.Dispose()
        End If

        HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion520(conn)", conn, 59, conn, "stepNum,stepDesc", New Object() {step_num, description})

    End Function

    ''' <summary>
    ''' Add Quote.AvailabilityDate field.
    ''' </summary>
    Private Function UpdateToVersion521(ByVal conn As OleDbConnection) As Int32

        Const schemaNum As Int32 = 521

        On Error GoTo HandleErrors

        RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, schemaNum))
        m_logger.Info("Updating database to version {0}.", schemaNum)

        'Declare objects
        Dim trans As OleDbTransaction = conn.BeginTransaction(IsolationLevel.ReadCommitted)
        Dim command As OleDbCommand = conn.CreateCommand()
        command.Connection = conn
        command.Transaction = trans

        'Declare variables
        Dim sqlCommand As String
        Dim description As String
        Dim step_num As Int32

        description = "Adding Quote.AvailabilityDate." : step_num += 1
        m_logger.Info(description)
        ' AvailabilityDate is nullable with no default, so every existing quote starts without a
        ' date.
        sqlCommand = "ALTER TABLE Quote ADD COLUMN AvailabilityDate DATETIME NULL "
        'END OF SQL COMMAND.
        command.CommandType = CommandType.Text
        command.CommandText = sqlCommand
        command.ExecuteNonQuery()

        'Update database version
        description = "Updating DBVersion table." : step_num += 1
        m_logger.Info(description)
        UpdateSchemaNumber(conn, schemaNum, trans)

        command.Dispose()
        trans.Commit()
        trans.Dispose()

        RaiseProgressIncrement()

        Return schemaNum

HandleErrors:

        If HuntERR31.ErrMustStop Then Resume

        If (command IsNot Nothing) Then
            command.Dispose()
        End If
        If (trans IsNot Nothing) Then
            trans.Rollback()
            trans.Dispose()
        End If

        HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion521(conn)", conn, 59, conn, "stepNum,stepDesc", New Object() {step_num, description})

    End Function

    ''' <summary>
    ''' Add Customer.AccrueTax2ToTax1 and Quote.AccrueTax2ToTax1 fields.
    ''' </summary>
    Private Function UpdateToVersion522(ByVal conn As OleDbConnection) As Int32

        Const schemaNum As Int32 = 522

        On Error GoTo HandleErrors

        RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, schemaNum))
        m_logger.Info("Updating database to version {0}.", schemaNum)

        'Declare objects
        Dim trans As OleDbTransaction = conn.BeginTransaction(IsolationLevel.ReadCommitted)
        Dim command As OleDbCommand = conn.CreateCommand()
        command.Connection = conn
        command.Transaction = trans

        'Declare variables
        Dim sqlCommand As String
        Dim description As String
        Dim step_num As Int32

        description = "Customer.AccrueTax2ToTax1 and Quote.AccrueTax2ToTax1." : step_num += 1
        m_logger.Info(description)
        sqlCommand = "ALTER TABLE Customer ADD COLUMN AccrueTax2ToTax1 BIT NOT NULL DEFAULT 0 "
        'END OF SQL COMMAND.
        command.CommandType = CommandType.Text
        command.CommandText = sqlCommand
        command.ExecuteNonQuery()

        ' This second ALTER shares the description and step number of the first, so a failure on
        ' either is reported as step 1; both run in one transaction with the version write.
        sqlCommand = "ALTER TABLE Quote ADD COLUMN AccrueTax2ToTax1 BIT NOT NULL DEFAULT 0 "
        'END OF SQL COMMAND.
        command.CommandType = CommandType.Text
        command.CommandText = sqlCommand
        command.ExecuteNonQuery()

        'Update database version
        description = "Updating DBVersion table." : step_num += 1
        m_logger.Info(description)
        UpdateSchemaNumber(conn, schemaNum, trans)

        command.Dispose()
        trans.Commit()
        trans.Dispose()

        RaiseProgressIncrement()

        Return schemaNum

HandleErrors:

        If HuntERR31.ErrMustStop Then Resume

        If (command IsNot Nothing) Then
            command.Dispose()
        End If
        If (trans IsNot Nothing) Then
            trans.Rollback()
            trans.Dispose()
        End If

        HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion522(conn)", conn, 59, conn, "stepNum,stepDesc", New Object() {step_num, description})

    End Function

End Class
