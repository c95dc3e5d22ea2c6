' Carries an Access quote database forward one schema version at a time, from 523 through 533,
' with one private function per version. Each function takes an open OleDbConnection and runs its
' DDL and data steps through a single OleDbCommand inside a ReadCommitted transaction. It then
' records the new number with UpdateSchemaNumber, commits, signals progress and returns the
' version it reached. Versions 523 and 525 change the Quote.Status validation rule through
' late-bound ADODB and ADOX: they close the OleDb connection, work through a separate ADO
' connection on the same connection string, release those COM objects and reopen the connection.
' Every function shares one error pattern, in which step_num and step_desc track the current step
' and the errpt handler disposes the command, rolls back any open transaction and reports through
' HuntERR31.
Imports System.Data.OleDb
Imports System.Runtime.InteropServices

Imports EltaVex.Attributer.Common

Partial Friend Class AccessQuoteDatabaseUpdater
  Inherits AccessDatabaseUpdaterBase


  ''' <summary>
  ''' Widens nothing in the data but tightens the Quote.Status validation rule, then stamps version
  ''' 523; only the DBVersion update runs inside the transaction, because the rule change is made
  ''' through ADOX while conn is closed. Returns 523 on success.
  ''' </summary>
  Private Function UpdateToVersion523(conn As OleDbConnection) As Integer
    ' Any failure, including COM errors raised by the late-bound ADODB and ADOX calls, jumps to
    ' errpt with step_num and step_desc still describing the step that was running.
    On Error GoTo errpt
    Dim step_num As Integer
    Dim step_desc As String

    ' The localized status message is formatted with the target version, so listeners see which
    ' version is being applied before any change is made.
    RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, 523))

    m_logger.Info("Updating database to version {0}.", 523)

    Dim cmd As OleDbCommand = conn.CreateCommand()
    cmd.Connection = conn

    step_desc = "Updating CHECK constraint for Status column in Quote table."
    ' step_num is incremented before each step, so when errpt runs it holds the number of the step
    ' in progress: here 1 for the rule change and 2 for the DBVersion update.
    step_num += 1
    m_logger.Info(step_desc)

    ' We have to use the ADODB/ADOX objects (late bound since ADODB is a COM object, and ADOX is 32-bit only) because
    ' Some need to be performed with the database not open, particularly the ones modifying column settings.
    Dim cat As ADOX.Catalog
    Dim tran As OleDbTransaction

    Const defAdoOLEDBProviderCLSID As String = "00000514-0000-0010-8000-00AA006D2EA4"
    Const defAdoOLEDBProviderProgID As String = "ADODB.Connection"
    Dim CLSID As New Guid(defAdoOLEDBProviderCLSID)
    ' The ADODB.Connection is created late bound, from its ProgID.
    Dim adoCon As ADODB.Connection = CreateObject(defAdoOLEDBProviderProgID)

    ' Copying conn's connection string points the ADO connection at the same database; closing
    ' conn before adoCon.Open leaves ADO as the only open connection while the column property
    ' changes.
    adoCon.ConnectionString = conn.ConnectionString
    conn.Close()
    adoCon.Open()

    cat = New ADOX.CatalogClass()
    cat.ActiveConnection = adoCon

    ' The rule is set as a provider-specific property of the ADOX Column rather than through an
    ' ALTER TABLE statement on the OleDb command.
    Dim col As ADOX.Column = cat.Tables("Quote").Columns("Status")
    ' The doubled quotes in the VB literal produce the Jet expression "A" Or "Q" Or ... Or "Y", so
    ' Status accepts just these eleven one-letter codes; for example, setting Status to "P" is
    ' rejected until version 525 adds P, F and J.
    col.Properties("Jet OLEDB:Column Validation Rule").Value = """A"" Or ""Q"" Or ""T"" Or ""I"" Or ""O"" Or ""R"" Or ""D"" Or ""X"" Or ""S"" Or ""W"" Or ""Y"""
    col = Nothing

    ' The catalog is released before adoCon is closed, and adoCon is released after that, so
    ' neither COM object still references the database when conn reopens.
    If Marshal.IsComObject(cat) Then Marshal.ReleaseComObject(cat)
    cat = Nothing
    adoCon.Close()

    If Marshal.IsComObject(adoCon) Then Marshal.ReleaseComObject(adoCon)
    adoCon = Nothing

    ' Reopen the OleDbConnection again to continue doing what we were intending.
    conn.Open()

    ' The validation rule is already in effect at this point, and rolling back this transaction
    ' does not undo it; only the DBVersion write depends on the commit.
    tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
    cmd.Transaction = tran


    step_desc = "Updating DBVersion table."
    step_num += 1
    m_logger.Info(step_desc)

    ' UpdateSchemaNumber is handed tran so the DBVersion write belongs to the transaction
    ' committed below.
    UpdateSchemaNumber(conn, 523, tran)

    cmd.Dispose()
    tran.Commit()
    tran.Dispose()

    ' Progress is reported only after the commit succeeds; any earlier error jumps past this call
    ' to errpt.
    RaiseProgressIncrement()

    Return 523

errpt:
    ' Resume re-executes the statement that raised the error, so when ErrMustStop returns true the
    ' failing step is retried instead of cleaned up.
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    If cmd IsNot Nothing Then cmd.Dispose()
    ' tran is still Nothing when the failure happened before BeginTransaction, as in the ADOX
    ' section, so in that case there is nothing to roll back.
    If tran IsNot Nothing Then
      tran.Rollback()
      tran.Dispose()
    End If
    ' ReleaseAdoxStep receives the catalog, the ADO connection and conn, so a failure partway
    ' through the closed-connection section can be handled together with the OleDb connection's
    ' state.
    ReleaseAdoxStep(cat, adoCon, conn)
    ' The method name, step number and step description are passed along; this path has no Return,
    ' so if ErrorIn returns normally the function yields the Integer default of 0.
    HuntERR31.HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion523(conn)", conn, 59, conn, "stepNum,stepDesc", New Object() {step_num, step_desc}, Nothing)
  End Function

  ''' <summary>
  ''' Adds the required bit column InspectionRequested to ServiceCase, fills it for existing rows
  ''' and stamps version 524, all inside one transaction.
  ''' </summary>
  Private Function UpdateToVersion524(conn As OleDbConnection) As Integer
    On Error GoTo errpt

    Dim step_num As Integer
    Dim sqlStr As String
    Dim step_desc As String
    Dim tran As OleDbTransaction
    Dim cmd As OleDbCommand

    RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, 524))

    m_logger.Info("Updating database to version {0}.", 524)

    ' The transaction is begun before the command is created so the command can be bound to it;
    ' OleDb requires every command on a connection with a pending transaction to carry that
    ' transaction.
    tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
    cmd = conn.CreateCommand()
    cmd.Connection = conn
    cmd.Transaction = tran

    step_desc = "ServiceCase.InspectionRequested"
    step_num += 1
    m_logger.Info(step_desc)

    sqlStr = "ALTER TABLE ServiceCase ADD COLUMN InspectionRequested BIT NOT NULL DEFAULT 0 "
    cmd.CommandType = CommandType.Text
    cmd.CommandText = sqlStr
    cmd.ExecuteNonQuery()

    step_desc = "Updating Quote.ShippingMethod."
    step_num += 1
    m_logger.Info(step_desc)

    ' The explicit UPDATE writes 0 into every existing ServiceCase row, so rows that predate the
    ' column hold a known value instead of relying on the DEFAULT clause alone.
    sqlStr = "UPDATE ServiceCase SET InspectionRequested = 0"
    cmd.CommandType = CommandType.Text
    cmd.CommandText = sqlStr
    cmd.ExecuteNonQuery()

    step_desc = "Updating DBVersion table."
    step_num += 1
    m_logger.Info(step_desc)

    ' Update the version number that we are now at in the DBVersion table.
    UpdateSchemaNumber(conn, 524, tran)

    ' Commit comes after UpdateSchemaNumber, so the new version number is committed only once
    ' every column step has run.
    cmd.Dispose()
    tran.Commit()
    tran.Dispose()

    RaiseProgressIncrement()

    Return 524

errpt:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    If cmd IsNot Nothing Then cmd.Dispose()
    If tran IsNot Nothing Then
      tran.Rollback()
      tran.Dispose()
    End If
    HuntERR31.HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion524(conn)", conn, 59, conn, "stepNum,stepDesc", New Object() {step_num, step_desc}, Nothing)
  End Function

  ''' <summary>
  ''' Creates the Payments table, widens the Quote.Status rule, adds LineItem.PerfectFitData and
  ''' stamps version 525. The work uses two transactions around an ADOX section: the first commits
  ''' Payments before conn is closed, and the second covers the new column and the version update.
  ''' </summary>
  Private Function UpdateToVersion525(conn As OleDbConnection) As Integer
    On Error GoTo errpt

    Dim step_num As Integer
    Dim sqlStr As String
    Dim step_desc As String
    Dim tran As OleDbTransaction
    Dim cmd As OleDbCommand

    RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, 525))

    m_logger.Info("Updating database to version {0}.", 525)

    tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
    cmd = conn.CreateCommand()
    cmd.Connection = conn
    cmd.Transaction = tran

    '--------------------------------------------------------------------
    ' Create the Payments table
    '--------------------------------------------------------------------
    step_desc = "Create table Payments"
    step_num += 1
    m_logger.Info(step_desc)
    ' Payments refers to quote items through QuoteItemID, with no foreign key declared; PaymentID
    ' is a COUNTER, so Jet assigns its values, and it serves as the primary key.
    Dim sb As New System.Text.StringBuilder
    sb.Append("CREATE TABLE Payments (")
    sb.Append("PaymentID           COUNTER CONSTRAINT PK_Payments PRIMARY KEY NONCLUSTERED, ")
    sb.Append("QuoteItemID         INTEGER , ")
    sb.Append("PaymentMethod       VARCHAR(50) , ")
    sb.Append("CardType            INTEGER DEFAULT 0 , ")
    sb.Append("CardLastDigits      LONG DEFAULT 0 , ")
    sb.Append("CardSecurityCode    VARCHAR(5) , ")
    sb.Append("CardExpiryDate      DATE , ")
    sb.Append("CardBillingAddress  VARCHAR(250) , ")
    sb.Append("CardBillingZipCode  VARCHAR(50) , ")
    sb.Append("DepositAmount       CURRENCY DEFAULT 0 ) ")
    sqlStr = sb.ToString
    sb = Nothing

    cmd.CommandType = CommandType.Text
    cmd.CommandText = sqlStr
    cmd.ExecuteNonQuery()

    ' We need to commit this transaction before modifying the properties
    ' of the Quote table (in a later step), and because we want the changes
    ' committed at this point anyhow.
    tran.Commit()
    tran.Dispose()
    ' Clearing tran keeps errpt from rolling back or disposing an already committed transaction if
    ' the ADOX section fails; in that case Payments stays in place while DBVersion still holds the
    ' previous number.
    tran = Nothing

    '--------------------------------------------------------------------
    ' Update the Quote table's ValidationRule for the Status column.
    ' Since this involves modifying the Quote table's column properties,
    ' we need to do so through the ADODB/ADOX COM objects.
    '--------------------------------------------------------------------
    step_desc = "Updating CHECK constraint for Status column in Quote table."
    step_num += 1
    m_logger.Info(step_desc)

    ' We have to use the ADODB/ADOX objects (late bound since ADODB is a COM object, and ADOX is 32-bit only) because
    ' Some need to be performed with the database not open, particularly the ones modifying column settings.
    Dim cat As ADOX.Catalog

    Const defAdoOLEDBProviderCLSID As String = "00000514-0000-0010-8000-00AA006D2EA4"
    Const defAdoOLEDBProviderProgID As String = "ADODB.Connection"
    Dim CLSID As New Guid(defAdoOLEDBProviderCLSID)
    Dim adoCon As ADODB.Connection = CreateObject(defAdoOLEDBProviderProgID)

    adoCon.ConnectionString = conn.ConnectionString
    ' conn can be closed here only because the Payments transaction is already committed; closing
    ' with a pending transaction would roll that table back.
    conn.Close()
    adoCon.Open()

    cat = New ADOX.CatalogClass()
    cat.ActiveConnection = adoCon

    Dim col As ADOX.Column = cat.Tables("Quote").Columns("Status")
    ' This is the version 523 expression with P, F and J appended, fourteen codes in all; a Status
    ' of "F", which the 523 rule rejected, is accepted from here on.
    col.Properties("Jet OLEDB:Column Validation Rule").Value = """A"" Or ""Q"" Or ""T"" Or ""I"" Or ""O"" Or ""R"" Or ""D"" Or ""X"" Or ""S"" Or ""W"" Or ""Y"" Or ""P"" Or ""F"" Or ""J"""
    col = Nothing

    If Marshal.IsComObject(cat) Then Marshal.ReleaseComObject(cat)
    cat = Nothing
    adoCon.Close()

    If Marshal.IsComObject(adoCon) Then Marshal.ReleaseComObject(adoCon)
    adoCon = Nothing

    ' Reopen the OleDbConnection again to continue doing what we were intending.
    conn.Open()


    '------------------------------------------------------------------------------
    ' Add LineItem.PerfectFitData field
    '------------------------------------------------------------------------------
    tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
    ' The same cmd is reused and bound to the new transaction, because the first transaction was
    ' committed and disposed.
    cmd.Transaction = tran

    step_desc = "Add new column PerfectFit in Lineitem table."
    step_num += 1
    m_logger.Info(step_desc)

    ' This step and the version update share the second transaction, so a failure here rolls them
    ' back while Payments and the new Status rule remain.
    sqlStr = "ALTER TABLE LineItem ADD COLUMN PerfectFitData TEXT DEFAULT """" "
    cmd.CommandType = CommandType.Text
    cmd.CommandText = sqlStr
    cmd.ExecuteNonQuery()

    step_desc = "Updating DBVersion table."
    step_num += 1
    m_logger.Info(step_desc)

    ' Update the version number that we are now at in the DBVersion table.
    UpdateSchemaNumber(conn, 525, tran)

    cmd.Dispose()
    tran.Commit()
    tran.Dispose()

    RaiseProgressIncrement()

    Return 525

errpt:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    If cmd IsNot Nothing Then cmd.Dispose()
    If tran IsNot Nothing Then
      tran.Rollback()
      tran.Dispose()
    End If
    ' errpt reaches this call on every failure path, including failures before or after the ADOX
    ' section; in those cases cat and adoCon are Nothing.
    ReleaseAdoxStep(cat, adoCon, conn)
    HuntERR31.HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion525(conn)", conn, 59, conn, "stepNum,stepDesc", New Object() {step_num, step_desc}, Nothing)
  End Function

  ''' <summary>
  ''' Adds nullable 255-character email columns for the sold-to and ship-to parties on Quote; the
  ''' columns have no default, so existing quotes get Null in both.
  ''' </summary>
  Private Function UpdateToVersion526(conn As OleDbConnection) As Integer
    On Error GoTo errpt

    Dim step_num As Integer
    Dim sqlStr As String
    Dim step_desc As String
    Dim tran As OleDbTransaction
    Dim cmd As OleDbCommand

    RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, 526))

    m_logger.Info("Updating database to version {0}.", 526)

    tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
    cmd = conn.CreateCommand()
    cmd.Connection = conn
    cmd.Transaction = tran

    step_desc = "Adding Quote.SoldToEmailAddress"
    step_num += 1
    m_logger.Info(step_desc)

    sqlStr = "ALTER TABLE Quote ADD COLUMN SoldToEmailAddress TEXT(255)"
    cmd.CommandType = CommandType.Text
    cmd.CommandText = sqlStr
    cmd.ExecuteNonQuery()

    step_desc = "Adding Quote.SoldToEmailAddress"
    step_num += 1
    m_logger.Info(step_desc)

    sqlStr = "ALTER TABLE Quote ADD COLUMN ShipToEmailAddress TEXT(255)"
    cmd.CommandType = CommandType.Text
    cmd.CommandText = sqlStr
    cmd.ExecuteNonQuery()

    step_desc = "Updating DBVersion table."
    step_num += 1
    m_logger.Info(step_desc)

    ' Update the version number that we are now at in the DBVersion table.
    UpdateSchemaNumber(conn, 526, tran)

    cmd.Dispose()
    tran.Commit()
    tran.Dispose()

    RaiseProgressIncrement()

    Return 526

errpt:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    If cmd IsNot Nothing Then cmd.Dispose()
    If tran IsNot Nothing Then
      tran.Rollback()
      tran.Dispose()
    End If
    HuntERR31.HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion526(conn)", conn, 59, conn, "stepNum,stepDesc", New Object() {step_num, step_desc}, Nothing)
  End Function

  ''' <summary>
  ''' Adds three LineItem columns in one transaction: two nullable 30-character text fields and the
  ''' required bit UsesCustomPricing, which defaults to 0. Because step_num counts each step, a
  ''' failure on the UsesCustomPricing ALTER reports step 3.
  ''' </summary>
  Private Function UpdateToVersion527(conn As OleDbConnection) As Integer
    On Error GoTo errpt

    Dim step_num As Integer
    Dim sqlStr As String
    Dim step_desc As String
    Dim tran As OleDbTransaction
    Dim cmd As OleDbCommand

    RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, 527))

    m_logger.Info("Updating database to version {0}.", 527)

    tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
    cmd = conn.CreateCommand()
    cmd.Connection = conn
    cmd.Transaction = tran

    step_desc = "Adding field SerialNumber to LineItem table."
    step_num += 1
    m_logger.Info(step_desc)

    sqlStr = "ALTER TABLE LineItem ADD COLUMN SerialNumber VARCHAR(30)"
    cmd.CommandType = CommandType.Text
    cmd.CommandText = sqlStr
    cmd.ExecuteNonQuery()

    step_desc = "Adding field RegistrationNumber to LineItem table."
    step_num += 1
    m_logger.Info(step_desc)

    ' The RegistrationNumber column added here is dropped again by version 528, so a database
    ' moving from 526 to 528 holds it only between those two commits.
    sqlStr = "ALTER TABLE LineItem ADD COLUMN RegistrationNumber VARCHAR(30)"
    cmd.CommandType = CommandType.Text
    cmd.CommandText = sqlStr
    cmd.ExecuteNonQuery()

    step_desc = "Adding field UsesCustomPricing to LineItem table."
    step_num += 1
    m_logger.Info(step_desc)

    sqlStr = "ALTER TABLE LineItem ADD COLUMN UsesCustomPricing BIT NOT NULL DEFAULT 0 "
    cmd.CommandType = CommandType.Text
    cmd.CommandText = sqlStr
    cmd.ExecuteNonQuery()

    step_desc = "Updating DBVersion table."
    step_num += 1
    m_logger.Info(step_desc)

    ' Update the version number that we are now at in the DBVersion table.
    UpdateSchemaNumber(conn, 527, tran)

    cmd.Dispose()
    tran.Commit()
    tran.Dispose()

    RaiseProgressIncrement()

    Return 527

errpt:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    If cmd IsNot Nothing Then cmd.Dispose()
    If tran IsNot Nothing Then
      tran.Rollback()
      tran.Dispose()
    End If
    HuntERR31.HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion527(conn)", conn, 59, conn, "stepNum,stepDesc", New Object() {step_num, step_desc}, Nothing)
  End Function

  ''' <summary>
  ''' Drops LineItem.RegistrationNumber, adds a nullable CustomPriceExpirationDate and stamps
  ''' version 528, all inside one transaction.
  ''' </summary>
  Private Function UpdateToVersion528(conn As OleDbConnection) As Integer
    On Error GoTo errpt

    Dim step_num As Integer
    Dim sqlStr As String
    Dim step_desc As String
    Dim tran As OleDbTransaction
    Dim cmd As OleDbCommand

    RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, 528))

    m_logger.Info("Updating database to version {0}.", 528)

    tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
    cmd = conn.CreateCommand()
    cmd.Connection = conn
    cmd.Transaction = tran


    ' Remove the unused LineItem.RegistrationNumber field
    step_desc = "Removing LineItem.RegistrationNumber."
    step_num += 1
    m_logger.Info(step_desc)

    ' The DROP expects the column added by version 527; if it is absent the statement fails, errpt
    ' rolls back and the date column is not added.
    sqlStr = "ALTER TABLE LineItem DROP COLUMN RegistrationNumber"
    cmd.CommandType = CommandType.Text
    cmd.CommandText = sqlStr
    cmd.ExecuteNonQuery()


    step_desc = "Adding field CustomPriceExpirationDate field to LineItem table."
    step_num += 1
    m_logger.Info(step_desc)

    ' NULL is explicit and no default is given, so existing line items start with no expiration
    ' date.
    sqlStr = "ALTER TABLE LineItem ADD COLUMN CustomPriceExpirationDate DATE NULL "
    cmd.CommandType = CommandType.Text
    cmd.CommandText = sqlStr
    cmd.ExecuteNonQuery()

    step_desc = "Updating DBVersion table."
    step_num += 1
    m_logger.Info(step_desc)

    ' Update the version number that we are now at in the DBVersion table.
    UpdateSchemaNumber(conn, 528, tran)

    cmd.Dispose()
    tran.Commit()
    tran.Dispose()

    RaiseProgressIncrement()

    Return 528

errpt:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    If cmd IsNot Nothing Then cmd.Dispose()
    If tran IsNot Nothing Then
      tran.Rollback()
      tran.Dispose()
    End If
    HuntERR31.HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion528(conn)", conn, 59, conn, "stepNum,stepDesc", New Object() {step_num, step_desc}, Nothing)
  End Function

  ''' <summary>
  ''' Adds 30-character cell phone columns to Customer and to the sold-to and ship-to parts of
  ''' Quote, then stamps version 529.
  ''' </summary>
  Private Function UpdateToVersion529(conn As OleDbConnection) As Integer
    On Error GoTo errpt

    Dim step_num As Integer
    Dim sqlStr As String
    Dim step_desc As String
    Dim tran As OleDbTransaction
    Dim cmd As OleDbCommand

    RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, 529))

    m_logger.Info("Updating database to version {0}.", 529)

    tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
    cmd = conn.CreateCommand()
    cmd.Connection = conn
    cmd.Transaction = tran


    step_desc = "Adding Customer.CellPhone"
    step_num += 1
    m_logger.Info(step_desc)

    sqlStr = "ALTER TABLE Customer ADD COLUMN CellPhone VARCHAR(30)"
    cmd.CommandType = CommandType.Text
    cmd.CommandText = sqlStr
    cmd.ExecuteNonQuery()

    step_desc = "Adding Quote.SoldToCellPhone"
    step_num += 1
    m_logger.Info(step_desc)

    sqlStr = "ALTER TABLE Quote ADD COLUMN SoldToCellPhone VARCHAR(30)"
    cmd.CommandType = CommandType.Text
    cmd.CommandText = sqlStr
    cmd.ExecuteNonQuery()

    step_desc = "Adding Quote.ShipToCellPhone"
    step_num += 1
    m_logger.Info(step_desc)

    sqlStr = "ALTER TABLE Quote ADD COLUMN ShipToCellPhone VARCHAR(30)"
    cmd.CommandType = CommandType.Text
    cmd.CommandText = sqlStr
    cmd.ExecuteNonQuery()


    step_desc = "Updating DBVersion table."
    step_num += 1
    m_logger.Info(step_desc)

    ' Update the version number that we are now at in the DBVersion table.
    UpdateSchemaNumber(conn, 529, tran)

    cmd.Dispose()
    tran.Commit()
    tran.Dispose()

    RaiseProgressIncrement()

    Return 529

errpt:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    If cmd IsNot Nothing Then cmd.Dispose()
    If tran IsNot Nothing Then
      tran.Rollback()
      tran.Dispose()
    End If
    HuntERR31.HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion529(conn)", conn, 59, conn, "stepNum,stepDesc", New Object() {step_num, step_desc}, Nothing)
  End Function

  ''' <summary>
  ''' Recreates LineItem.AttrString as a TEXT column inside one transaction: its data is copied to
  ''' Temp, AttrString is dropped and re-added, the data is copied back and Temp is dropped.
  ''' </summary>
  Private Function UpdateToVersion530(conn As OleDbConnection) As Integer
    On Error GoTo errpt

    Dim step_num As Integer
    Dim sqlStr As String
    Dim step_desc As String
    Dim tran As OleDbTransaction
    Dim cmd As OleDbCommand

    RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, 530))

    m_logger.Info("Updating database to version {0}.", 530)

    tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
    cmd = conn.CreateCommand()
    cmd.Connection = conn
    cmd.Transaction = tran

    ' Add the Temp column to the LineItem table.
    step_desc = "Adding LineItem.Temp"
    step_num += 1
    m_logger.Info(step_desc)

    ' Temp is VARCHAR(255), so the round trip relies on existing AttrString values fitting in 255
    ' characters.
    sqlStr = "ALTER TABLE LineItem ADD COLUMN Temp VARCHAR(255)"
    cmd.CommandType = CommandType.Text
    cmd.CommandText = sqlStr
    cmd.ExecuteNonQuery()

    ' Move data from AttrString to the Temp field.
    step_desc = "Copying data from LineItem.AttrString to LineItem.Temp"
    step_num += 1
    m_logger.Info(step_desc)

    ' This copy must run before the DROP below; reversing the two would discard every AttrString
    ' value.
    sqlStr = "UPDATE LineItem SET Temp = AttrString"
    cmd.CommandType = CommandType.Text
    cmd.CommandText = sqlStr
    cmd.ExecuteNonQuery()

    ' Delete the AttrString column from the LineItem table.
    step_desc = "Deleting LineItem.AttrString"
    step_num += 1
    m_logger.Info(step_desc)

    sqlStr = "ALTER TABLE LineItem DROP COLUMN AttrString"
    cmd.CommandType = CommandType.Text
    cmd.CommandText = sqlStr
    cmd.ExecuteNonQuery()

    ' Add back the AttrString column to the LineItem table.
    step_desc = "Adding LineItem.AttrString"
    step_num += 1
    m_logger.Info(step_desc)

    ' The re-added column has no size and no default, so its type comes from the TEXT keyword
    ' alone, and each row gets its value only from the copy that follows.
    sqlStr = "ALTER TABLE LineItem ADD COLUMN AttrString TEXT"
    cmd.CommandType = CommandType.Text
    cmd.CommandText = sqlStr
    cmd.ExecuteNonQuery()

    ' Move data from Temp back to the new AttrString field.
    step_desc = "Copying data from LineItem.Temp to LineItem.AttrString"
    step_num += 1
    m_logger.Info(step_desc)

    sqlStr = "UPDATE LineItem SET AttrString = Temp"
    cmd.CommandType = CommandType.Text
    cmd.CommandText = sqlStr
    cmd.ExecuteNonQuery()

    ' Delete the Temp column from the LineItem table.
    step_desc = "Deleting LineItem.Temp"
    step_num += 1
    m_logger.Info(step_desc)

    ' Dropping Temp last leaves LineItem with the same column names as before, with AttrString now
    ' of the new type.
    sqlStr = "ALTER TABLE LineItem DROP COLUMN Temp"
    cmd.CommandType = CommandType.Text
    cmd.CommandText = sqlStr
    cmd.ExecuteNonQuery()


    step_desc = "Updating DBVersion table."
    step_num += 1
    m_logger.Info(step_desc)

    ' Update the version number that we are now at in the DBVersion table.
    UpdateSchemaNumber(conn, 530, tran)

    cmd.Dispose()
    tran.Commit()
    tran.Dispose()

    RaiseProgressIncrement()

    Return 530

errpt:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    If cmd IsNot Nothing Then cmd.Dispose()
    If tran IsNot Nothing Then
      tran.Rollback()
      tran.Dispose()
    End If
    HuntERR31.HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion530(conn)", conn, 59, conn, "stepNum,stepDesc", New Object() {step_num, step_desc}, Nothing)
  End Function

  ''' <summary>
  ''' Creates the AdditionalCharge table, keyed by a COUNTER and tied to a quote item through a
  ''' required QuoteItemID, then stamps version 531.
  ''' </summary>
  Private Function UpdateToVersion531(conn As OleDbConnection) As Integer
    On Error GoTo errpt

    Dim step_num As Integer
    Dim sqlStr As String
    Dim step_desc As String
    Dim tran As OleDbTransaction
    Dim cmd As OleDbCommand

    RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, 531))

    m_logger.Info("Updating database to version {0}.", 531)

    tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
    cmd = conn.CreateCommand()
    cmd.Connection = conn
    cmd.Transaction = tran

    '--------------------------------------------------------------------
    ' Create the AdditionalCharge table
    '--------------------------------------------------------------------
    step_desc = "Create table AdditionalCharge"
    step_num += 1
    m_logger.Info(step_desc)
    Dim sb As New System.Text.StringBuilder
    sb.Append("CREATE TABLE AdditionalCharge(")
    sb.Append("AdditionalChargeID  COUNTER CONSTRAINT PK_AdditionalCharge PRIMARY KEY NONCLUSTERED, ")
    sb.Append("QuoteItemID         INTEGER            NOT NULL, ")
    sb.Append("ChargeCode          VARCHAR(50) , ")
    sb.Append("Description         VARCHAR(250) , ")
    ' UnitCharge and UserInput are stored as text, while the charge amount itself is a CURRENCY
    ' column defaulting to 0.
    sb.Append("UnitCharge          VARCHAR(50) , ")
    sb.Append("UserInput           VARCHAR(50) , ")
    sb.Append("AdditionalCharge    CURRENCY DEFAULT 0 ) ")
    sqlStr = sb.ToString
    sb = Nothing

    cmd.CommandType = CommandType.Text
    cmd.CommandText = sqlStr
    cmd.ExecuteNonQuery()

    step_desc = "Updating DBVersion table."
    step_num += 1
    m_logger.Info(step_desc)

    ' Update the version number that we are now at in the DBVersion table.
    UpdateSchemaNumber(conn, 531, tran)

    cmd.Dispose()
    tran.Commit()
    tran.Dispose()

    RaiseProgressIncrement()

    Return 531

errpt:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    If cmd IsNot Nothing Then cmd.Dispose()
    If tran IsNot Nothing Then
      tran.Rollback()
      tran.Dispose()
    End If
    HuntERR31.HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion531(conn)", conn, 59, conn, "stepNum,stepDesc", New Object() {step_num, step_desc}, Nothing)
  End Function

  ''' <summary>
  ''' Adds LineItem.CustomListPrice as a required CURRENCY column defaulting to 0, then stamps
  ''' version 532 in the same transaction.
  ''' </summary>
  Private Function UpdateToVersion532(conn As OleDbConnection) As Integer
    On Error GoTo errpt

    Dim step_num As Integer
    Dim sqlStr As String
    Dim step_desc As String
    Dim tran As OleDbTransaction
    Dim cmd As OleDbCommand

    RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, 532))

    m_logger.Info("Updating database to version {0}.", 532)

    tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
    cmd = conn.CreateCommand()
    cmd.Connection = conn
    cmd.Transaction = tran


    step_desc = "Adding LineItem.CustomListPrice"
    step_num += 1
    m_logger.Info(step_desc)

    sqlStr = "ALTER TABLE LineItem ADD COLUMN CustomListPrice CURRENCY NOT NULL DEFAULT 0"
    cmd.CommandType = CommandType.Text
    cmd.CommandText = sqlStr
    cmd.ExecuteNonQuery()

    step_desc = "Updating DBVersion table."
    step_num += 1
    m_logger.Info(step_desc)

    ' Update the version number that we are now at in the DBVersion table.
    UpdateSchemaNumber(conn, 532, tran)

    cmd.Dispose()
    tran.Commit()
    tran.Dispose()

    RaiseProgressIncrement()

    Return 532

errpt:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    If cmd IsNot Nothing Then cmd.Dispose()
    If tran IsNot Nothing Then
      tran.Rollback()
      tran.Dispose()
    End If
    HuntERR31.HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion532(conn)", conn, 59, conn, "stepNum,stepDesc", New Object() {step_num, step_desc}, Nothing)
  End Function

  ''' <summary>
  ''' Adds a nullable 30-character StoreNumber column and a required StoreDeposit CURRENCY column
  ''' defaulting to 0 to Quote, then stamps version 533.
  ''' </summary>
  Private Function UpdateToVersion533(conn As OleDbConnection) As Integer
    On Error GoTo errpt

    Dim step_num As Integer
    Dim sqlStr As String
    Dim step_desc As String
    Dim tran As OleDbTransaction
    Dim cmd As OleDbCommand

    RaiseStatusUpdate(String.Format(My.Resources.I18nAccessQuoteDatabaseUpdater.UpdatingTheDatabaseToVersion_0_, 533))

    m_logger.Info("Updating database to version {0}.", 533)

    tran = conn.BeginTransaction(IsolationLevel.ReadCommitted)
    cmd = conn.CreateCommand()
    cmd.Connection = conn
    cmd.Transaction = tran


    step_desc = "Adding Quote.SoldToCellPhone"
    step_num += 1
    m_logger.Info(step_desc)

    sqlStr = "ALTER TABLE Quote ADD COLUMN StoreNumber VARCHAR(30)"
    cmd.CommandType = CommandType.Text
    cmd.CommandText = sqlStr
    cmd.ExecuteNonQuery()


    step_desc = "Adding Quote.StoreDeposit"
    step_num += 1
    m_logger.Info(step_desc)

    sqlStr = "ALTER TABLE Quote ADD COLUMN StoreDeposit CURRENCY NOT NULL DEFAULT 0"
    ' CommandType is not set again here; it is still Text from the previous step on the same cmd.
    cmd.CommandText = sqlStr
    cmd.ExecuteNonQuery()

    step_desc = "Updating DBVersion table."
    step_num += 1
    m_logger.Info(step_desc)

    ' Update the version number that we are now at in the DBVersion table.
    UpdateSchemaNumber(conn, 533, tran)

    cmd.Dispose()
    tran.Commit()
    tran.Dispose()

    RaiseProgressIncrement()

    ' The returned number matches the version that UpdateSchemaNumber wrote inside the committed
    ' transaction.
    Return 533

errpt:
    If HuntERR31.HuntERR31.ErrMustStop() Then Resume
    If cmd IsNot Nothing Then cmd.Dispose()
    If tran IsNot Nothing Then
      tran.Rollback()
      tran.Dispose()
    End If
    HuntERR31.HuntERR31.ErrorIn("QuoteDatabaseUpdater.UpdateToVersion533(conn)", conn, 59, conn, "stepNum,stepDesc", New Object() {step_num, step_desc}, Nothing)
  End Function

End Class
