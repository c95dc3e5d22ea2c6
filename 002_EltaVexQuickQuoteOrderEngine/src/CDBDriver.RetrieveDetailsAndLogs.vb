' Reads quote line items, notes, discounts, payments, print details, production incidents,
' projects and operation-log entries. Most methods execute a pre-built IDbCommand field against
' the quotes connection held by mrOrderEngine, binding their arguments as name/value pairs with
' the PARAM_ constants. They either return the open IDataReader, which the caller then owns and
' must dispose, or read a single value and close the reader themselves. Discount lookups choose
' the customer connection or the quotes connection from the table type, and the two log methods
' build their SQL on the spot. Every method uses the same On Error handler, which retries or
' reports through HuntERR31 and otherwise returns the type's default value.
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Partial Friend Class CDBDriver : Implements IDisposable

    ''' <summary>
    ''' Parameter names are passed as name/value pairs to ExecuteReader and ExecuteScalar, and each
    ''' must match a parameter on the prepared command it is used with. PARAM_DETAILITEMID is bound
    ''' under the name LineItemID.
    ''' </summary>
    Private Const PARAM_CATALOGID As String = "CatalogID"
    Private Const PARAM_DETAILITEMID As String = "LineItemID"
    Private Const PARAM_ITEMID As String = "ItemID"
    Private Const PARAM_LOGID As String = "LogID"
    Private Const PARAM_PARENTLINENUMBER As String = "ParentLineNumber"
    Private Const PARAM_PARENTLINEITEMID As String = "ParentLineItemID"
    Private Const PARAM_PRODUCTLINEID As String = "ProductLine"
    Private Const PARAM_QUOTEITEMID As String = "QuoteItemID"
    Private Const PARAM_QUOTENUM As String = "QuoteNum"

    ''' <summary>
    ''' Holds one prepared command per discount table, indexed by CInt of the DiscountTableTypes
    ''' value, so the enum's numeric values must stay valid indices into this array.
    ''' </summary>
    Private macmdRetrieveDiscounts() As IDbCommand
    ''' <summary>
    ''' These prepared commands are reused across calls; each Get method here only supplies
    ''' parameter values and executes one of them.
    ''' </summary>
    Private mcmdRetrieveDetailFirstEntity As IDbCommand
    Private mcmdRetrieveDetailNotesByDetailID As IDbCommand
    Private mcmdRetrieveDetailResponseStrings As IDbCommand
    Private mcmdRetrieveDetailsByQuoteID As IDbCommand
    Private mcmdRetrieveDetailMullSubLines As IDbCommand
    Private mcmdRetrieveLastMullLineNumber As IDbCommand
    Private mcmdRetrieveLastLineNumber As IDbCommand
    Private mcmdRetrieveLineItemTotal As IDbCommand
    Private mcmdRetrieveLogDetails As IDbCommand
    Private mcmdRetrieveNextQuoteCounter As IDbCommand
    Private mcmdRetrievePaymentsByQuoteID As IDbCommand
    Private mcmdRetrievePrintDetailsByItemID As IDbCommand
    Private mcmdRetrievePrintDetailCount As IDbCommand
    Private mcmdRetrieveProdIncidentByItemID As IDbCommand
    Private mcmdRetrieveProdIncidentsByQuoteID As IDbCommand
    Private mcmdRetrieveQuoteProjectByQuoteID As IDbCommand

    Public Function GetDetailFirstEntity(quoteItemID As Integer) As String
        ' When a statement fails, PROC_ERR runs. If HuntERR31.ErrMustStop returns True, Resume
        ' re-executes the failing statement. Otherwise ErrorIn receives the method name, the
        ' arguments and the connection, and control reaches Exit Function, which returns the
        ' default value (Nothing here, 0 for Integer functions). The methods below follow the same
        ' pattern.
        On Error GoTo PROC_ERR
        ' CStr turns the scalar into a string; a Nothing result stays Nothing, while a DBNull
        ' value makes CStr throw and so goes through PROC_ERR.
        Return CStr(mrOrderEngine.QuotesDbConnection.ExecuteScalar(Me.mcmdRetrieveDetailFirstEntity, PARAM_QUOTEITEMID, quoteItemID))
PROC_EXIT:
        Exit Function

PROC_ERR:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("CDBDriver.GetDetailFirstEntity(quoteItemID)", quoteItemID, HuntERR31.EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)
        GoTo PROC_EXIT
    End Function

    Public Function GetDetailNotesByDetailID(detailItemID As Integer) As IDataReader
        On Error GoTo PROC_ERR
        ' The reader is returned open, and the detail ID is bound under the LineItemID parameter
        ' name.
        Return mrOrderEngine.QuotesDbConnection.ExecuteReader(Me.mcmdRetrieveDetailNotesByDetailID, PARAM_DETAILITEMID, detailItemID)
PROC_EXIT:
        Exit Function

PROC_ERR:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("CDBDriver.GetDetailNotesByDetailID(detailItemID)", detailItemID, HuntERR31.EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)
        GoTo PROC_EXIT
    End Function

    Public Function GetDetailResponseStrings(quoteItemID As Integer) As String(,)
        On Error GoTo PROC_ERR
        ' The array starts as 3-by-1, so a query with no rows still returns one column of three
        ' Nothing entries rather than an empty array.
        Dim laDetails(2, 0) As String
        Dim lnIndex As Integer = 0
        Using lrReader As IDataReader = mrOrderEngine.QuotesDbConnection.ExecuteReader(Me.mcmdRetrieveDetailResponseStrings, PARAM_QUOTEITEMID, quoteItemID)
            Do While lrReader.Read
                ' ReDim Preserve can only grow the last dimension, so rows are stored as columns.
                ' After three rows the array is laDetails(2, 2), with row n's fields at (0, n),
                ' (1, n) and (2, n).
                ReDim Preserve laDetails(2, lnIndex)
                ' Fields are read by ordinal, so the query's first three columns must stay in this
                ' order.
                laDetails(0, lnIndex) = DataReaderFunctions.GetStringFromDataReader(lrReader, 0)
                laDetails(1, lnIndex) = DataReaderFunctions.GetStringFromDataReader(lrReader, 1)
                laDetails(2, lnIndex) = DataReaderFunctions.GetStringFromDataReader(lrReader, 2)
                lnIndex += 1
            Loop
        End Using
        Return laDetails
PROC_EXIT:
        Exit Function

PROC_ERR:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("CDBDriver.GetDetailResponseStrings(quoteItemID)", quoteItemID, HuntERR31.EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)
        GoTo PROC_EXIT
    End Function

    Public Function GetDetailsByQuoteID(quoteID As Integer) As IDataReader
        On Error GoTo PROC_ERR
        ' The quote ID is bound under the QuoteItemID parameter name, as in the other per-quote
        ' lookups in this class.
        Return mrOrderEngine.QuotesDbConnection.ExecuteReader(Me.mcmdRetrieveDetailsByQuoteID, PARAM_QUOTEITEMID, quoteID)
PROC_EXIT:
        Exit Function

PROC_ERR:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("CDBDriver.GetDetailsByQuoteID(quoteID)", quoteID, HuntERR31.EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)
        GoTo PROC_EXIT
    End Function

    Public Function GetDetailMullSubLines(quoteItemID As Integer, parentLineNumber As Integer) As IDataReader
        On Error GoTo PROC_ERR
        ' Two name/value pairs are bound, parent line number first and quote item ID second; the
        ' reader is returned open.
        Return mrOrderEngine.QuotesDbConnection.ExecuteReader(Me.mcmdRetrieveDetailMullSubLines, PARAM_PARENTLINENUMBER, parentLineNumber, PARAM_QUOTEITEMID, quoteItemID)
PROC_EXIT:
        Exit Function

PROC_ERR:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("CDBDriver.GetDetailMullSubLines(quoteItemID,parentLineNumber)", New Object() {quoteItemID, parentLineNumber}, HuntERR31.EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)
        GoTo PROC_EXIT
    End Function

    Public Function GetDiscounts(tableType As DiscountTableTypes, itemID As Integer) As IDataReader
        On Error GoTo PROC_ERR
        ' Delegates with an empty catalog ID and an empty product line. Those two values are bound
        ' only for the _Min and QuoteDiscounts table types.
        Return GetDiscounts(tableType, itemID, Guid.Empty, String.Empty)
PROC_EXIT:
        Exit Function

PROC_ERR:
        If HuntERR31.ErrMustStop() Then Resume
        ' No connection has been chosen at this level, so Nothing is passed in its place.
        HuntERR31.ErrorIn("CDBDriver.GetDiscounts(tableType,itemID)", New Object() {tableType, itemID}, HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        GoTo PROC_EXIT
    End Function

    Public Function GetDiscounts(discountType As DiscountTableTypes,
                                 itemID As Integer,
                                 catalogID As Guid,
                                 productLineID As String) As IDataReader

        On Error GoTo PROC_ERR

        Dim lcm As IJwDbConnection
        ' _Min reads from the customer database; every other table type reads from the quotes
        ' database.
        If (discountType = DiscountTableTypes._Min) Then
            lcm = mrOrderEngine.CustomerDbConnection
        Else
            lcm = mrOrderEngine.QuotesDbConnection
        End If

        Dim lrReader As IDataReader = Nothing
        ' _Min and QuoteDiscounts commands take item, catalog and product-line parameters, with
        ' the catalog Guid bound in its string form. Any other type binds only the item ID; for
        ' example, itemID 42 runs that type's command with ItemID = 42 alone.
        If (discountType = DiscountTableTypes._Min OrElse
            discountType = DiscountTableTypes.QuoteDiscounts) Then
            ' The command is looked up by enum value, and a value outside the array's range raises
            ' an error that goes to PROC_ERR.
            lrReader = lcm.ExecuteReader(Me.macmdRetrieveDiscounts(CInt(discountType)),
                    PARAM_ITEMID, itemID,
                    PARAM_CATALOGID, catalogID.ToString,
                    PARAM_PRODUCTLINEID, productLineID)
        Else
            lrReader = lcm.ExecuteReader(Me.macmdRetrieveDiscounts(CInt(discountType)),
                    PARAM_ITEMID, itemID)
        End If

        Return lrReader

PROC_EXIT:
        Exit Function

PROC_ERR:
        If HuntERR31.ErrMustStop() Then Resume
        ' lcm is passed so the report names whichever connection was selected; it is still Nothing
        ' if the failure came before selection.
        HuntERR31.ErrorIn("CDBDriver.GetDiscounts(tableType,itemID,catalogID)", New Object() {discountType, itemID, catalogID}, HuntERR31.EA_DEFAULT, lcm, Nothing, Nothing, Nothing)
        GoTo PROC_EXIT
    End Function

    Public Function GetLastLineNumber(quoteID As Integer) As Integer
        On Error GoTo PROC_ERR

        ' Using disposes the reader on both return paths.
        Using lr As IDataReader = mrOrderEngine.QuotesDbConnection.ExecuteReader(Me.mcmdRetrieveLastLineNumber, PARAM_QUOTEITEMID, quoteID)
            ' No row yields 0.
            If Not lr.Read Then
                Return 0
            End If

            ' Only the LastLineNumber column of the first row is read.
            Return DataReaderFunctions.GetIntegerFromDataReader(lr, "LastLineNumber")
        End Using
PROC_EXIT:
        Exit Function

PROC_ERR:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("CDBDriver.GetLastLineNumber(quoteID)", quoteID, HuntERR31.EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)
        GoTo PROC_EXIT
    End Function

    Public Function GetLastMullLineNumber(quoteID As Integer, parentLineNumber As Integer) As Integer
        On Error GoTo PROC_ERR
        ' The parent line number is bound before the quote ID, and Using disposes the reader on
        ' both return paths.
        Using lr As IDataReader = mrOrderEngine.QuotesDbConnection.ExecuteReader(Me.mcmdRetrieveLastMullLineNumber, PARAM_PARENTLINENUMBER, parentLineNumber, PARAM_QUOTEITEMID, quoteID)
            If Not lr.Read Then
                Return 0
            End If
            ' Reads LastMullLineNumber from the first row; an empty result has already returned 0.
            Return DataReaderFunctions.GetIntegerFromDataReader(lr, "LastMullLineNumber")
        End Using
PROC_EXIT:
        Exit Function

PROC_ERR:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("CDBDriver.GetLastMullLineNumber(quoteID,parentLineNumber)", New Object() {quoteID, parentLineNumber}, HuntERR31.EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)
        GoTo PROC_EXIT
    End Function

    Public Function GetLineItemTotal(quoteID As Integer) As IDataReader
        On Error GoTo PROC_ERR
        ' The quote ID is bound under QuoteItemID and the reader is returned open to the caller.
        Return mrOrderEngine.QuotesDbConnection.ExecuteReader(Me.mcmdRetrieveLineItemTotal, PARAM_QUOTEITEMID, quoteID)
PROC_EXIT:
        Exit Function

PROC_ERR:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("CDBDriver.GetLineItemTotal(quoteID)", quoteID, HuntERR31.EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)
        GoTo PROC_EXIT
    End Function

    Public Function GetLogCount(Optional quoteNumber As String = Nothing) As Integer
        On Error GoTo PROC_ERR

        Dim lnRet As Integer
        Dim lcmd As IDbCommand

        Dim lsSQL As String
        ' Nothing and an empty string both select the unfiltered count over all of OperationLog.
        If (String.IsNullOrEmpty(quoteNumber)) Then
            lsSQL = "SELECT COUNT( LogID ) AS LogCount FROM OperationLog"
        Else
            lsSQL = "SELECT COUNT( LogID ) AS LogCount FROM OperationLog WHERE QuoteNumber = @QuoteNumber"
        End If

        ' The command is created for this call only and disposed by Using, with its connection set
        ' explicitly to the quotes connection before it executes.
        lcmd = mrOrderEngine.QuotesDbConnection.CreateCommand(lsSQL)
        Using lcmd
            lcmd.Connection = mrOrderEngine.QuotesDbConnection.Connection
            ' The parameter is added under the same condition that put @QuoteNumber into the SQL,
            ' so placeholder and parameter stay in step.
            If Not String.IsNullOrEmpty(quoteNumber) Then
                Dim lprm As IDbDataParameter = lcmd.CreateParameter()
                lprm.ParameterName = "@QuoteNumber"
                lprm.Value = quoteNumber
                lcmd.Parameters.Add(lprm)
            End If
            Using lr As IDataReader = lcmd.ExecuteReader
                ' A missing row gives 0; otherwise LogCount is read, so three matching log entries
                ' return 3.
                If Not lr.Read Then
                    lnRet = 0
                Else
                    lnRet = DataReaderFunctions.GetIntegerFromDataReader(lr, "LogCount")
                End If
                ' The reader is closed explicitly, and Using then disposes it.
                lr.Close()
            End Using
        End Using

        Return lnRet

PROC_EXIT:
        Exit Function

PROC_ERR:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("CDBDriver.GetLogCount(quoteNumber)", quoteNumber, HuntERR31.EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)
        GoTo PROC_EXIT
    End Function

    Public Function GetLogDetails(logID As Integer) As IDataReader
        On Error GoTo PROC_ERR
        Return mrOrderEngine.QuotesDbConnection.ExecuteReader(Me.mcmdRetrieveLogDetails, PARAM_LOGID, logID)
PROC_EXIT:
        Exit Function

PROC_ERR:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("CDBDriver.GetLogDetails(logID)", logID, HuntERR31.EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)
        GoTo PROC_EXIT
    End Function

    Public Function GetLogs(Optional quoteNumber As String = Nothing) As IDataReader
        On Error GoTo PROC_ERR

        Dim lsb As New Text.StringBuilder
        lsb.AppendFormat("SELECT * ")
        lsb.AppendFormat("  FROM OperationLog ")

        ' Filtering binds the quote number as a parameter rather than placing its text in the SQL.
        If (Not String.IsNullOrEmpty(quoteNumber)) Then
            lsb.Append(" WHERE QuoteNumber = @QuoteNumber ")
        End If

        ' Results come newest LogID first.
        lsb.AppendFormat(" ORDER BY LogID DESC")
        Dim lsSQL As String = lsb.ToString
        lsb = Nothing

        Dim cmd = mrOrderEngine.QuotesDbConnection.CreateCommand(lsSQL)
        Using cmd
            ' As in GetLogCount, the parameter is added only when the WHERE clause was appended.
            If Not String.IsNullOrEmpty(quoteNumber) Then
                Dim lprm As IDbDataParameter = cmd.CreateParameter()
                lprm.ParameterName = "@QuoteNumber"
                lprm.Value = quoteNumber
                cmd.Parameters.Add(lprm)
            End If
            ' The reader comes back through the connection wrapper and is handed to the caller,
            ' who must dispose it.
            Return mrOrderEngine.QuotesDbConnection.ExecuteReader(cmd)
        End Using

PROC_EXIT:
        Exit Function

PROC_ERR:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("CDBDriver.GetLogs(quoteNumber)", quoteNumber, HuntERR31.EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)
        GoTo PROC_EXIT
    End Function

    Public Function GetNextQuoteCounter() As Integer

        On Error GoTo PROC_ERR

        ' Reads the first column of the first row; if no row comes back, the Using block ends and
        ' 0 is returned below.
        Using lrReader As IDataReader = mrOrderEngine.QuotesDbConnection.ExecuteReader(Me.mcmdRetrieveNextQuoteCounter)
            If lrReader.Read Then
                Return DataReaderFunctions.GetIntegerFromDataReader(lrReader, 0, 0)
            End If
        End Using

        Return 0

PROC_EXIT:
        Exit Function

PROC_ERR:
        If HuntERR31.ErrMustStop() Then Resume
        ' Nothing stands for the argument list, since this method takes no parameters.
        HuntERR31.ErrorIn("CDBDriver.GetNextQuoteCounter", Nothing, HuntERR31.EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)
        GoTo PROC_EXIT
    End Function

    Public Function GetPaymentsByQuoteID(quoteID As Integer) As IDataReader
        On Error GoTo PROC_ERR
        ' The quote ID is bound under the QuoteItemID parameter name and the reader is returned
        ' open.
        Return mrOrderEngine.QuotesDbConnection.ExecuteReader(Me.mcmdRetrievePaymentsByQuoteID, PARAM_QUOTEITEMID, quoteID)
PROC_EXIT:
        Exit Function

PROC_ERR:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("CDBDriver.GetPaymentsByQuoteID(quoteID)", quoteID, HuntERR31.EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)
        GoTo PROC_EXIT
    End Function

    Public Function GetPrintDetails(parentLineItemID As Integer) As IDataReader
        On Error GoTo PROC_ERR
        ' Print details are selected by the parent line item ID, and the reader is returned open.
        Return mrOrderEngine.QuotesDbConnection.ExecuteReader(Me.mcmdRetrievePrintDetailsByItemID, PARAM_PARENTLINEITEMID, parentLineItemID)
PROC_EXIT:
        Exit Function

PROC_ERR:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("CDBDriver.GetPrintDetails(parentLineItemID)", parentLineItemID, HuntERR31.EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)
        GoTo PROC_EXIT
    End Function

    Public Function GetPrintDetailCount(parentLineItemID As Integer) As Integer
        On Error GoTo PROC_ERR
        ' CInt converts the scalar count. A Nothing result becomes 0, while DBNull makes CInt
        ' throw and goes to PROC_ERR.
        Return CInt(mrOrderEngine.QuotesDbConnection.ExecuteScalar(Me.mcmdRetrievePrintDetailCount, PARAM_PARENTLINEITEMID, parentLineItemID))
PROC_EXIT:
        Exit Function

PROC_ERR:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("CDBDriver.GetPrintDetailCount(parentLineItemID)", parentLineItemID, HuntERR31.EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)
        GoTo PROC_EXIT
    End Function

    Public Function GetProdIncidentByItemID(itemID As Integer) As IDataReader
        On Error GoTo PROC_ERR
        ' The item ID is bound under the ItemID parameter name, and the reader is returned open.
        Return mrOrderEngine.QuotesDbConnection.ExecuteReader(Me.mcmdRetrieveProdIncidentByItemID, PARAM_ITEMID, itemID)
PROC_EXIT:
        Exit Function

PROC_ERR:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("CDBDriver.GetProdIncidentByItemID(itemID)", itemID, HuntERR31.EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)
        GoTo PROC_EXIT
    End Function

    Public Function GetQuoteProjectByQuoteNumber(quoteNumber As String) As IDataReader
        On Error GoTo PROC_ERR
        ' The quote number string is bound under the QuoteNum parameter name.
        Return mrOrderEngine.QuotesDbConnection.ExecuteReader(Me.mcmdRetrieveQuoteProjectByQuoteID, PARAM_QUOTENUM, quoteNumber)
PROC_EXIT:
        Exit Function

PROC_ERR:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("CDBDriver.GetQuoteProjectByQuoteNumber(quoteNumber)", quoteNumber, HuntERR31.EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)
        GoTo PROC_EXIT
    End Function

    Public Function GetProdIncidentsByQuoteID(quoteID As Integer) As IDataReader
        On Error GoTo PROC_ERR
        ' All incidents for the quote are requested by binding the quote ID under QuoteItemID, and
        ' the reader is returned open.
        Return mrOrderEngine.QuotesDbConnection.ExecuteReader(Me.mcmdRetrieveProdIncidentsByQuoteID, PARAM_QUOTEITEMID, quoteID)
PROC_EXIT:
        Exit Function

PROC_ERR:
        If HuntERR31.ErrMustStop() Then Resume
        HuntERR31.ErrorIn("CDBDriver.GetProdIncidentsByQuoteID(quoteID)", quoteID, HuntERR31.EA_DEFAULT, mrOrderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)
        GoTo PROC_EXIT
    End Function

End Class
