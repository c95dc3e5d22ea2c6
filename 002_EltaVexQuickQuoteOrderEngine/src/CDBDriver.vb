#Region "Imports"
Imports System.Data.SqlClient
Imports EltaVex.CustomExceptions
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.HuntERR31
#End Region

Partial Friend Class CDBDriver
    Implements IDisposable


#Region " Delete Methods "

    ''' <summary>
    '''     Deletes the discounts for a table by Item ID.
    ''' </summary>
    Public Sub DeleteDiscounts(ByVal tableType As DiscountTableTypes, ByVal itemID As Integer, ByVal catalogID As Guid, ByVal productLineID As String)
        On Error GoTo errHandler

        ' Passing Nothing runs the delete outside any transaction.
        DeleteDiscounts(tableType, itemID, catalogID, productLineID, Nothing)
        Exit Sub
errHandler:
        If ErrMustStop() Then
            Resume ' reapplies the action that caused the error, after the error is corrected by user code added in the Error dialog.  If you do not add user code to handle the error, then Resume results in an infinite loop
        End If

        ErrorIn("CDBDriver.DeleteDiscounts(tableType,itemID,catalogID)", New Object() {tableType, itemID, catalogID})
    End Sub

    ''' <summary>
    '''     Deletes the discounts for a table by Item ID.
    ''' </summary>
    Public Sub DeleteDiscounts(ByVal tableType As DiscountTableTypes, ByVal itemID As Integer, ByVal transaction As IDbTransaction)
        On Error GoTo errHandler

        ' Guid.Empty and an empty product line select the per-item delete with no catalog
        ' filter.
        DeleteDiscounts(tableType, itemID, Guid.Empty, String.Empty, transaction)
        Exit Sub
errHandler:
        If ErrMustStop() Then
            Resume ' reapplies the action that caused the error, after the error is corrected by user code added in the Error dialog.  If you do not add user code to handle the error, then Resume results in an infinite loop
        End If

        ErrorIn("CDBDriver.DeleteDiscounts(tableType,itemID,transaction)", New Object() {tableType, itemID, transaction})
    End Sub

    ''' <summary>
    '''     Deletes the discounts for a table by Item ID with a transaction .
    ''' </summary>
    Public Sub DeleteDiscounts(ByVal tableType As DiscountTableTypes, ByVal itemID As Integer, ByVal catalogID As Guid, ByVal productLineID As String, ByVal transaction As IDbTransaction)
        On Error GoTo errHandler

        Dim cmd As IDbCommand
        Dim dbConnection As IDbConnection


        ' The _Min discount table lives in the customer database, and every other discount
        ' table lives in the quotes database. The connection must match the database that the
        ' chosen command targets.
        If tableType = DiscountTableTypes._Min Then
            dbConnection = mrOrderEngine.CustomerDbConnection.Connection
        Else
            dbConnection = mrOrderEngine.QuotesDbConnection.Connection
        End If
        ' With no catalog, _Min and QuoteDiscounts use their own per-item commands. With a
        ' catalog, every table uses the macmdDeleteDiscounts command, and only _Min and
        ' QuoteDiscounts get the catalog and product line parameters. Other tables ignore both
        ' values.
        If catalogID = Guid.Empty Then
            Select Case tableType
                Case DiscountTableTypes._Min
                    cmd = mcmdDeleteCustomerDiscounts

                Case DiscountTableTypes.QuoteDiscounts
                    cmd = mcmdDeleteQuoteDiscounts

                Case Else
                    cmd = macmdDeleteDiscounts(tableType)

            End Select
        Else
            cmd = macmdDeleteDiscounts(tableType)
            Select Case tableType
                Case DiscountTableTypes._Min, DiscountTableTypes.QuoteDiscounts

                    DbCommandFunctions.SetParameterValue(cmd.Parameters(PARAM_CATALOGID), catalogID)
                    DbCommandFunctions.SetParameterValue(cmd.Parameters(PARAM_PRODUCTLINEID), productLineID)

                Case Else
            End Select
        End If

        ' The command objects are shared fields. The connection and transaction are attached
        ' for this call only and detached afterwards, so the next caller does not inherit
        ' them.
        cmd.Connection = dbConnection


        ' A Nothing transaction runs the delete on its own, outside any transaction.
        cmd.Transaction = transaction
        DirectCast(cmd.Parameters(PARAM_ITEMID), IDataParameter).Value = itemID
        Call cmd.ExecuteNonQuery()
        cmd.Transaction = Nothing
        cmd.Connection = Nothing
        cmd = Nothing
        Exit Sub
errHandler:
        If ErrMustStop() Then
            Resume ' reapplies the action that caused the error, after the error is corrected by user code added in the Error dialog.  If you do not add user code to handle the error, then Resume results in an infinite loop
        End If

        ErrorIn("CDBDriver.DeleteDiscounts(tableType,itemID,catalogID)", New Object() {tableType, itemID, catalogID}, EA_DEFAULT, dbConnection)
    End Sub


    ''' <summary>
    ''' Deletes a Log.
    ''' </summary>
    ''' <param name="logID">The logID.</param>
    Public Sub DeleteLog(ByVal logID As Integer)
        On Error GoTo errHandler
        ' Log details are deleted before the log itself, so no detail row is left pointing at
        ' a removed log. The two deletes are not in a transaction, so a failure on the second
        ' leaves the details already gone.
        mrOrderEngine.QuotesDbConnection.ExecuteNonQuery(mcmdDeleteLogDetails, PARAM_LOGID, logID)
        mrOrderEngine.QuotesDbConnection.ExecuteNonQuery(mcmdDeleteLog, PARAM_LOGID, logID)
        Exit Sub
errHandler:
        If ErrMustStop() Then
            Resume ' reapplies the action that caused the error, after the error is corrected by user code added in the Error dialog.  If you do not add user code to handle the error, then Resume results in an infinite loop
        End If
        ErrorIn("CDBDriver.DeleteLog(logID)", logID, EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection)
    End Sub


    ''' <summary>
    '''     Deletes Payments by payment ID.
    ''' </summary>
    Public Sub DeletePayments(ByVal paymentID As Integer)
        On Error GoTo errHandler
        mrOrderEngine.QuotesDbConnection.ExecuteNonQuery(mcmdDeletePayments, PARAM_PAYMENTID, paymentID)
        Exit Sub
errHandler:
        If ErrMustStop() Then
            Resume ' reapplies the action that caused the error, after the error is corrected by user code added in the Error dialog.  If you do not add user code to handle the error, then Resume results in an infinite loop
        End If
        ErrorIn("CDBDriver.DeletePayments(paymentID)", paymentID, EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection)
    End Sub

#End Region


#Region " Methods "

    ''' <summary>
    '''     Deletes Print Details for a Line Item.
    ''' </summary>
    Public Sub DeletePrintDetails(ByVal parentLineItemID As Integer)
        On Error GoTo errHandler
        ' This runs outside any transaction. Inside DeleteQuote, the overload that takes a
        ' transaction is used instead.
        mrOrderEngine.QuotesDbConnection.ExecuteNonQuery(mcmdDeletePrintDetailsByItemID, PARAM_PARENTLINEITEMID, parentLineItemID)
        Exit Sub
errHandler:
        If ErrMustStop() Then
            Resume ' reapplies the action that caused the error, after the error is corrected by user code added in the Error dialog.  If you do not add user code to handle the error, then Resume results in an infinite loop
        End If
        ErrorIn("CDBDriver.DeletePrintDetails(parentLineItemID)", parentLineItemID, EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection)

    End Sub


    ''' <summary>
    '''     Deletes Print Details for a Line Item using a transaction
    ''' </summary>
    Public Sub DeletePrintDetails(ByVal parentLineItemID As Integer, ByVal transaction As IDbTransaction)
        On Error GoTo errHandler
        ' The shared command takes the caller's transaction for this call only. It is cleared
        ' afterwards so that later calls without a transaction do not reuse a finished one.
        mcmdDeletePrintDetailsByItemID.Transaction = transaction
        mrOrderEngine.QuotesDbConnection.ExecuteNonQuery(mcmdDeletePrintDetailsByItemID, PARAM_PARENTLINEITEMID, parentLineItemID)
        mcmdDeletePrintDetailsByItemID.Transaction = Nothing
        Exit Sub
errHandler:
        If ErrMustStop() Then
            Resume ' reapplies the action that caused the error, after the error is corrected by user code added in the Error dialog.  If you do not add user code to handle the error, then Resume results in an infinite loop
        End If
        ErrorIn("CDBDriver.DeletePrintDetails(parentLineItemID,transaction)", New Object() {parentLineItemID, transaction}, EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection)

    End Sub


    ''' <summary>
    '''     Deletes Print Details for a Line Item.
    ''' </summary>
    Public Sub DeletePrintDetails(ByVal parentLineItemID As Integer, ByVal detailLineNumber As Integer)
        On Error GoTo errHandler
        ' Only the print detail row with this line number is removed. The other print details
        ' of the same line item remain.
        mrOrderEngine.QuotesDbConnection.ExecuteNonQuery(mcmdDeletePrintDetailsByItemIDDetailNum, PARAM_PARENTLINEITEMID, parentLineItemID, PARAM_DETAILLINENUMBER, detailLineNumber)
        Exit Sub
errHandler:
        If ErrMustStop() Then
            Resume ' reapplies the action that caused the error, after the error is corrected by user code added in the Error dialog.  If you do not add user code to handle the error, then Resume results in an infinite loop
        End If
        ErrorIn("CDBDriver.DeletePrintDetails(parentLineItemID, detailLineNumber)", New Object() {parentLineItemID, detailLineNumber}, EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection)

    End Sub


    ''' <summary>
    ''' Deletes a Production Incident.
    ''' </summary>
    ''' <param name="prodIncidentID">The prodIncidentID.</param>
    Public Sub DeleteProdIncident(ByVal prodIncidentID As Integer)
        On Error GoTo errHandler
        mrOrderEngine.QuotesDbConnection.ExecuteNonQuery(mcmdDeleteProdIncident, PARAM_PRODINCIDENTID, prodIncidentID)
        Exit Sub
errHandler:
        If ErrMustStop() Then
            Resume ' reapplies the action that caused the error, after the error is corrected by user code added in the Error dialog.  If you do not add user code to handle the error, then Resume results in an infinite loop
        End If
        ErrorIn("CDBDriver.DeleteProdIncident(prodIncidentID)", prodIncidentID, EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection)
    End Sub


    ''' <summary>
    '''     Deletes a Quote Project.
    ''' </summary>
    ''' <param name="quoteNum"> The quote number. </param>
    Public Sub DeleteQuoteProject(ByVal quoteNum As String)
        On Error GoTo errHandler
        mrOrderEngine.QuotesDbConnection.ExecuteNonQuery(mcmdDeleteQuoteProject, PARAM_QUOTENUM, quoteNum)
        Exit Sub
errHandler:
        If ErrMustStop() Then
            Resume ' reapplies the action that caused the error, after the error is corrected by user code added in the Error dialog.  If you do not add user code to handle the error, then Resume results in an infinite loop
        End If
        ErrorIn("CDBDriver.DeleteQuoteProject(quoteNum)", quoteNum, EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection)
    End Sub

    ''' <summary>
    '''     Deletes a Quote.
    ''' </summary>
    Public Sub DeleteQuote(ByVal quote As Quote, ByVal username As String)
        On Error GoTo errHandler

        Dim sqlDeleteAdditionalCharge As String
        Dim sqlDeleteLineItemComponent As String
        Dim sqlDeleteDetail As String
        Dim sqlDeletePayments As String
        Dim sqlDeleteProdIncident As String
        Dim sqlDeleteServicCase As String
        Dim sqlDeleteQuoteProject As String
        Dim sqlDeleteQuote As String
        Dim sqlDeleteQuoteNotes As String

        ' The Quote row is deleted only if its lock matches. With no username, the quote must
        ' be unlocked (InUseBy blank or null). With a username, it must be locked by exactly
        ' that user. A mismatch affects zero rows and raises no error, because the row count
        ' is never read. The other statements in the transaction still run.
        If String.IsNullOrEmpty(username) Then
            sqlDeleteQuote = String.Format("DELETE FROM Quote WHERE ItemID={0} AND ( InUseBy ='' OR InUseBy Is Null ) ", quote.ItemID)
        Else
            ' Single quotes in the name are doubled so that it stays inside the SQL string
            ' literal.
            sqlDeleteQuote = String.Format("DELETE FROM Quote WHERE ItemID={0} AND InUseBy = '{1}' ", quote.ItemID, Replace(username, "'", "''"))
        End If
        ' Line items whose InUse is not blank or null are kept. Their discounts, notes and
        ' print details were still removed by the loop above.
        sqlDeleteDetail = String.Format("DELETE FROM LineItem WHERE QuoteItemID={0} AND ( InUse = '' OR InUse Is Null ) ", quote.ItemID)
        ' This must run before the LineItem delete further down, because its subquery finds
        ' the quote's components through the LineItem rows. If LineItem went first, the
        ' subquery would match nothing and the components would stay. The subquery has no
        ' InUse filter, so it also removes components of line items that the next statement
        ' keeps.
        sqlDeleteLineItemComponent = String.Format("DELETE FROM LineItemComponent WHERE ItemID IN(SELECT LineItem.ItemID FROM LineItem WHERE QuoteItemID = {0})", quote.ItemID)
        sqlDeletePayments = String.Format("DELETE FROM Payments WHERE QuoteItemID={0}", quote.ItemID)
        sqlDeleteProdIncident = String.Format("DELETE FROM ProdIncident WHERE QuoteItemID={0}", quote.ItemID)
        sqlDeleteServicCase = String.Format("DELETE FROM ServiceCase WHERE QuoteItemID={0}", quote.ItemID)
        sqlDeleteAdditionalCharge = String.Format("DELETE FROM AdditionalCharge WHERE QuoteItemID={0}", quote.ItemID)
        sqlDeleteQuoteNotes = String.Format("DELETE FROM QuoteNotes WHERE QuoteItemID={0}", quote.ItemID)
        ' QuoteProject is keyed by quote number rather than ItemID. Single quotes are doubled
        ' so the number stays inside the SQL string literal.
        sqlDeleteQuoteProject = String.Format("DELETE FROM QuoteProject WHERE  QuoteNum='{0}'", Replace(quote.QuoteNumber, "'", "''"))



        Dim details As Details = quote.Details
        ' Every delete below shares this transaction, and nothing is committed until the final
        ' Commit. An error anywhere before it leaves all of the deletes uncommitted.
        Using transaction As IDbTransaction = mrOrderEngine.QuotesDbConnection.BeginTransaction
            ' Must delete discounts for all details also, or they'll become dangling.
            ' Also delete details for these details.
            Dim detailItem As Detail
            ' The loop covers only the details loaded into quote.Details. Line items present
            ' in the database but not in this collection keep their discounts, notes and print
            ' details.
            For Each detailItem In details
                ' This overload passes Guid.Empty, so LineItemDiscounts takes the per-table
                ' command from macmdDeleteDiscounts. No catalog or product line filter
                ' applies.
                DeleteDiscounts(DiscountTableTypes.LineItemDiscounts, detailItem.ItemID, transaction)
                DeleteDetailNotes(detailItem.ItemID, transaction)
                DeletePrintDetails(detailItem.ItemID, transaction)
            Next
            ' Quote-level discounts use mcmdDeleteQuoteDiscounts, because no catalog is given.
            DeleteDiscounts(DiscountTableTypes.QuoteDiscounts, quote.ItemID, transaction)
            DeleteQuoteSettings(quote.ItemID, transaction)


            With mrOrderEngine.QuotesDbConnection
                Using cmd As IDbCommand = .CreateCommand(sqlDeleteAdditionalCharge, transaction)
                    cmd.ExecuteNonQuery()
                End Using
                Using cmd As IDbCommand = .CreateCommand(sqlDeleteLineItemComponent, transaction)
                    cmd.ExecuteNonQuery()
                End Using
                Using cmd As IDbCommand = .CreateCommand(sqlDeleteDetail, transaction)
                    cmd.ExecuteNonQuery()
                End Using
                Using cmd As IDbCommand = .CreateCommand(sqlDeletePayments, transaction)
                    cmd.ExecuteNonQuery()
                End Using
                Using cmd As IDbCommand = .CreateCommand(sqlDeleteProdIncident, transaction)
                    cmd.ExecuteNonQuery()
                End Using
                Using cmd As IDbCommand = .CreateCommand(sqlDeleteServicCase, transaction)
                    cmd.ExecuteNonQuery()
                End Using
                Using cmd As IDbCommand = .CreateCommand(sqlDeleteQuoteNotes, transaction)
                    cmd.ExecuteNonQuery()
                End Using
                Using cmd As IDbCommand = .CreateCommand(sqlDeleteQuoteProject, transaction)
                    cmd.ExecuteNonQuery()
                End Using
                Using cmd As IDbCommand = .CreateCommand(sqlDeleteQuote, transaction)
                    cmd.ExecuteNonQuery()
                End Using
            End With
            ' Commit comes last so that a failure in any statement above leaves the quote and
            ' all of its child rows unchanged.
            transaction.Commit()
        End Using

        Exit Sub
errHandler:
        If ErrMustStop() Then
            Resume ' reapplies the action that caused the error, after the error is corrected by user code added in the Error dialog.  If you do not add user code to handle the error, then Resume results in an infinite loop
        End If
        ErrorIn("CDBDriver.DeleteQuote(quote,userName)", New Object() {quote, username}, EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection)
    End Sub


    ''' <summary>
    '''     Deletes Quote Settings.
    ''' </summary>
    Public Sub DeleteQuoteSettings(ByVal quoteItemID As Integer)
        On Error GoTo errHandler
        ' Passing Nothing runs the delete outside any transaction.
        DeleteQuoteSettings(quoteItemID, Nothing)
        Exit Sub
errHandler:
        If ErrMustStop() Then
            Resume ' reapplies the action that caused the error, after the error is corrected by user code added in the Error dialog.  If you do not add user code to handle the error, then Resume results in an infinite loop
        End If
        ErrorIn("CDBDriver.DeleteQuoteSettings(quoteItemID)", quoteItemID, EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection)

    End Sub


    ''' <summary>
    '''     Deletes Quote Settings with a transaction.
    ''' </summary>
    Public Sub DeleteQuoteSettings(ByVal quoteItemID As Integer, ByVal transaction As IDbTransaction)
        On Error GoTo errHandler
        ' The shared command takes the caller's transaction for this call only. It is cleared
        ' afterwards so that later calls do not reuse a finished transaction.
        mcmdDeleteQuoteSettingsByItemID.Transaction = transaction
        mrOrderEngine.QuotesDbConnection.ExecuteNonQuery(mcmdDeleteQuoteSettingsByItemID, PARAM_QUOTEITEMID, quoteItemID)
        mcmdDeleteQuoteSettingsByItemID.Transaction = Nothing
        Exit Sub
errHandler:
        If ErrMustStop() Then
            Resume ' reapplies the action that caused the error, after the error is corrected by user code added in the Error dialog.  If you do not add user code to handle the error, then Resume results in an infinite loop
        End If
        ErrorIn("CDBDriver.DeleteQuoteSettings(quoteItemID,transaction)", New Object() {quoteItemID, transaction}, EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection)

    End Sub


    ''' <summary>
    '''     Deletes Quote Settings by CatalogID.
    ''' </summary>
    Public Sub DeleteQuoteSettingsByCatalog(ByVal quoteItemID As Integer, ByVal catalogID As String)
        On Error GoTo errHandler
        ' Only the settings for this catalog are removed. The quote's settings for other
        ' catalogs remain.
        mrOrderEngine.QuotesDbConnection.ExecuteNonQuery(mcmdDeleteQuoteSettingsByItemIDCatalogID, PARAM_QUOTEITEMID, quoteItemID, PARAM_CATALOGID, catalogID)
        Exit Sub
errHandler:
        If ErrMustStop() Then
            Resume ' reapplies the action that caused the error, after the error is corrected by user code added in the Error dialog.  If you do not add user code to handle the error, then Resume results in an infinite loop
        End If
        ErrorIn("CDBDriver.DeleteQuoteSettingsByCatalog(quoteItemID,catalogID)", New Object() {quoteItemID, catalogID}, EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection)

    End Sub

    ''' <summary>
    '''     Deletes a Salesman.
    ''' </summary>
    ''' <param name="salesmanName"> The salesmanName of the salesman. </param>
    Public Function DeleteSalesman(ByVal salesmanName As String) As Integer
        On Error GoTo errHandler

        Dim iRowsAffected As Integer
        ' Single quotes are doubled so that the name stays inside the SQL string literal. The
        ' result is the number of rows removed, which is 0 when no salesman has this name.
        Using cmd As IDbCommand = mrOrderEngine.CustomerDbConnection.CreateCommand(String.Format("DELETE FROM Salesman WHERE Salesman.Salesman = '{0}' ", Replace(salesmanName, "'", "''")))
            iRowsAffected = cmd.ExecuteNonQuery()
        End Using
        Return iRowsAffected

        Exit Function
errHandler:
        If ErrMustStop() Then
            Resume ' reapplies the action that caused the error, after the error is corrected by user code added in the Error dialog.  If you do not add user code to handle the error, then Resume results in an infinite loop
        End If
        ErrorIn("CDBDriver.DeleteSalesman(salesmanName)", salesmanName, EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection)
        ' If ErrorIn returns, the count is still 0 when the failure happened before
        ' ExecuteNonQuery completed.
        Return iRowsAffected
    End Function

#End Region


#Region " Retrieve Methods "

    ''' <summary>
    '''     Finds a Customer by the customer name.
    ''' </summary>
    Public Function FindCustomerByName(ByVal customerName As String) As IDataReader
        On Error GoTo errHandler
        ' The reader runs on the shared customer connection, and the caller must dispose it
        ' when done.
        Return mrOrderEngine.CustomerDbConnection.ExecuteReader(mcmdFindCustomerByName, PARAM_NAME, customerName)
        Exit Function
errHandler:
        If ErrMustStop() Then
            Resume ' reapplies the action that caused the error, after the error is corrected by user code added in the Error dialog.  If you do not add user code to handle the error, then Resume results in an infinite loop
        End If
        ErrorIn("CDBDriver.FindCustomerByName(customerName)", customerName, EA_DEFAULT, mrOrderEngine.CustomerDbConnection.Connection)

    End Function


    ''' <summary>
    '''     Finds a Customer by the sold -to ID.
    ''' </summary>
    Public Function FindCustomerBySoldToID(ByVal soldToID As Integer) As IDataReader
        On Error GoTo errHandler
        Return mrOrderEngine.CustomerDbConnection.ExecuteReader(mcmdFindCustomerBySoldToID, PARAM_SOLDTOID, soldToID)
        Exit Function
errHandler:
        If ErrMustStop() Then
            Resume ' reapplies the action that caused the error, after the error is corrected by user code added in the Error dialog.  If you do not add user code to handle the error, then Resume results in an infinite loop
        End If
        ErrorIn("CDBDriver.FindCustomerBySoldToID(soldToID)", soldToID, EA_DEFAULT, mrOrderEngine.CustomerDbConnection.Connection)

    End Function

    ''' <summary>
    '''     Retrieves Additional Charges by Quote ID.
    ''' </summary>
    Public Function GetAdditionalChargesByQuoteID(ByVal quoteItemID As Integer) As IDataReader
        On Error GoTo errHandler
        ' The reader runs on the shared quotes connection, and the caller must dispose it when
        ' done.
        Return mrOrderEngine.QuotesDbConnection.ExecuteReader(mcmdRetrieveAdditionalChargesByQuoteID, PARAM_QUOTEITEMID, quoteItemID)
        Exit Function
errHandler:
        If ErrMustStop() Then
            Resume ' reapplies the action that caused the error, after the error is corrected by user code added in the Error dialog.  If you do not add user code to handle the error, then Resume results in an infinite loop
        End If
        ErrorIn("CDBDriver.GetAdditionalChargesByQuoteID(quoteItemID)", quoteItemID, EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection)

    End Function


    ''' <summary>
    '''     Retrieves AdditionalChargesTotal.
    ''' </summary>
    Public Function GetAdditionalChargesTotal(ByVal quoteID As Integer) As IDataReader
        On Error GoTo errHandler
        Return mrOrderEngine.QuotesDbConnection.ExecuteReader(mcmdRetrieveAdditionalChargesTotal, PARAM_QUOTEITEMID, quoteID)
        Exit Function
errHandler:
        If ErrMustStop() Then
            Resume ' reapplies the action that caused the error, after the error is corrected by user code added in the Error dialog.  If you do not add user code to handle the error, then Resume results in an infinite loop
        End If
        ErrorIn("CDBDriver.GetAdditionalChargesTotal(quoteID)", quoteID, EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection)

    End Function


    ''' <summary>
    '''     Retrieves Countries.
    ''' </summary>
    Public Function GetCountries() As IDataReader
        On Error GoTo errHandler
        Return mrOrderEngine.QuotesDbConnection.ExecuteReader(mcmdRetrieveCountries)
        Exit Function
errHandler:
        If ErrMustStop() Then
            Resume ' reapplies the action that caused the error, after the error is corrected by user code added in the Error dialog.  If you do not add user code to handle the error, then Resume results in an infinite loop
        End If
        ErrorIn("CDBDriver.GetCountries", Nothing, EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection)

    End Function


    ''' <summary>
    '''     Determines whether the customer database is read only.
    ''' </summary>
    Public Sub GetCustomerDbInfo(ByRef isReadOnly As Boolean, ByRef lastUpdated As String, ByRef version As String)
        On Error GoTo errHandler

        With mrOrderEngine.CustomerDbConnection
            ' SQL Server customer databases are always reported as writable, with blank update
            ' and version text. For any other database type, the ByRef values are left as the
            ' caller passed them.
            If .DatabaseType = DatabaseTypes.SqlServer Then
                isReadOnly = False
                lastUpdated = String.Empty
                version = String.Empty

            ElseIf .DatabaseType = DatabaseTypes.OLEDB Then
                ' The shared command is bound to the customer connection only while the reader
                ' runs, and detached afterwards.
                mcmdRetrieveCustomerDbVersionInfo.Connection = .Connection
                Using reader As IDataReader = mrOrderEngine.CustomerDbConnection.ExecuteReader(mcmdRetrieveCustomerDbVersionInfo)
                    ' If the info table has no row, the three ByRef values keep their incoming
                    ' values.
                    If reader.Read Then
                        isReadOnly = GetBooleanFromDataReader(reader, "ReadOnly")
                        lastUpdated = GetStringFromDataReader(reader, "LastUpdated")
                        version = GetStringFromDataReader(reader, "DBVersionInfo")
                    End If
                End Using
                mcmdRetrieveCustomerDbVersionInfo.Connection = Nothing
            End If
        End With

        Exit Sub
errHandler:
        If ErrMustStop() Then
            Resume ' reapplies the action that caused the error, after the error is corrected by user code added in the Error dialog.  If you do not add user code to handle the error, then Resume results in an infinite loop
        End If
        ErrorIn("CDBDriver.GetCustomerDbInfo(isReadOnly,lastUpdated,version)", New Object() {isReadOnly, lastUpdated, version}, EA_DEFAULT, mrOrderEngine.CustomerDbConnection.Connection)

    End Sub

    ''' <summary>
    '''     Retrieves Customers.
    ''' </summary>
    Public Function GetCustomers() As IDataReader
        On Error GoTo errHandler
        Return mrOrderEngine.CustomerDbConnection.ExecuteReader(mcmdRetrieveCustomers)
        Exit Function
errHandler:
        If ErrMustStop() Then
            Resume ' reapplies the action that caused the error, after the error is corrected by user code added in the Error dialog.  If you do not add user code to handle the error, then Resume results in an infinite loop
        End If
        ErrorIn("CDBDriver.GetCustomers", Nothing, EA_DEFAULT, mrOrderEngine.CustomerDbConnection.Connection)

    End Function

    ''' <summary>
    '''     Retrieves Detail data.
    ''' </summary>
    Public Function GetDetailByItemID(ByVal itemID As Integer) As IDataReader
        On Error GoTo errHandler
        Return mrOrderEngine.QuotesDbConnection.ExecuteReader(mcmdRetrieveDetailByItemID, PARAM_ITEMID, itemID)
        Exit Function
errHandler:
        If ErrMustStop() Then
            Resume ' reapplies the action that caused the error, after the error is corrected by user code added in the Error dialog.  If you do not add user code to handle the error, then Resume results in an infinite loop
        End If
        ErrorIn("CDBDriver.GetDetailByItemID(itemID)", itemID, EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection)

    End Function

    ''' <summary>
    '''     Retrieves components for the specified Line Item ID.
    ''' </summary>
    Public Function GetDetailComponents(ByVal itemID As Integer) As IDataReader
        On Error GoTo errHandler

        Return mrOrderEngine.QuotesDbConnection.ExecuteReader(mcmdRetrieveDetailComponents, PARAM_ITEMID, itemID)

        Exit Function
errHandler:
        If ErrMustStop() Then
            Resume ' reapplies the action that caused the error, after the error is corrected by user code added in the Error dialog.  If you do not add user code to handle the error, then Resume results in an infinite loop
        End If
        ErrorIn("CDBDriver.GetDetailComponents(itemID)", itemID, EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection)

    End Function


    ''' <summary>
    '''     Gets the number of Line Items for a quote.
    ''' </summary>
    Public Function GetDetailCount(ByVal quoteItemID As Integer) As Integer
        On Error GoTo errHandler
        ' A Nothing scalar result converts to 0. A value that cannot be converted to Integer
        ' raises an error, which goes to the handler.
        Return CType(mrOrderEngine.QuotesDbConnection.ExecuteScalar(mcmdRetrieveDetailCount, PARAM_QUOTEITEMID, quoteItemID), Integer)
        Exit Function
errHandler:
        If ErrMustStop() Then
            Resume ' reapplies the action that caused the error, after the error is corrected by user code added in the Error dialog.  If you do not add user code to handle the error, then Resume results in an infinite loop
        End If
        ErrorIn("CDBDriver.GetDetailCount(quoteItemID)", quoteItemID, EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection)

    End Function


    ''' <summary>
    '''     Gets the number of Line Items that have prices set to 0.00 for a quote.
    ''' </summary>
    Public Function GetDetailCountOfInvalidPrices(ByVal quoteItemID As Integer) As Integer
        On Error GoTo errHandler
        ' A Nothing scalar result converts to 0. A value that cannot be converted to Integer
        ' raises an error, which goes to the handler.
        Return CType(mrOrderEngine.QuotesDbConnection.ExecuteScalar(mcmdRetrieveDetailCountOfInvalidPrices, PARAM_QUOTEITEMID, quoteItemID), Integer)
        Exit Function
errHandler:
        If ErrMustStop() Then
            Resume ' reapplies the action that caused the error, after the error is corrected by user code added in the Error dialog.  If you do not add user code to handle the error, then Resume results in an infinite loop
        End If
        ErrorIn("CDBDriver.GetDetailCountOfInvalidPrices(quoteItemID)", quoteItemID, EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection)

    End Function

#End Region

End Class
