' Keeps an in-memory, name-keyed list of salesmen that mirrors the Salesman table and rebuilds
' itself from the database after each change. The constructor, Reload, Add, both Removes and Flush
' all go through RefreshSalesRepCollection, which clears the collection and re-reads the rows, so
' items are replaced rather than patched. Writes go through g_rDBDriver, except in Flush, which
' runs its own commands on the order engine's quotes connection. Errors that CanRetryDatabaseError
' accepts are retried in place after a growing wait, and anything else goes to HuntERR31.ErrorIn.
' Option Compare Text makes = and Like comparisons in this file case-insensitive, but it does not
' change the key comparer of the base keyed collection.
Option Compare Text

Imports System.Collections.ObjectModel
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports NLog

Friend Class Salesmen
    Inherits KeyedCollection(Of String, ISalesman)
    Implements ISalesmanCollection

    ''' <summary>
    ''' Field initializers run before the constructor body, so the order engine is already set when
    ''' New calls RefreshSalesRepCollection. The error handlers also use it to pass the quotes
    ''' connection to ErrorIn.
    ''' </summary>
    Private m_orderEngine As IOrderEngine = QuickQuote.MyQuickQuoteContainerProperty.QQContainer.OrderEngine
	Private m_logger As Logger = LogManager.GetCurrentClassLogger

    '#########################################################################################################
    Public Sub Reload() Implements ISalesmanCollection.Reload
        On Error GoTo ErrHandler

        RefreshSalesRepCollection()

        Exit Sub
ErrHandler:
        ' When ErrMustStop returns True, Resume runs the failed statement again. Otherwise the
        ' error is reported and the method returns with the collection in whatever state the
        ' failed refresh left it.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("Salesmen.ISalesmanCollection_Reload", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub
    '#########################################################################################################
    Public Sub Flush() Implements ISalesmanCollection.Flush
        ' Writes a row for each dirty salesman whose name is not yet in the Salesman table, then
        ' reloads the whole collection. Rows that already exist are left as they are, so a dirty
        ' salesman who is already stored causes no write.
        On Error GoTo ErrHandler

        ' The retry count starts at 0, and the handler retries while it is at most 7. A failing
        ' statement is therefore run again up to eight times, with WaitForRetry getting 1 through
        ' 8, before the error is reported.
        Dim l_retry = 0

        'Make a DB connection to use for this task
        Dim l_djc As IJwDbConnection = m_orderEngine.QuotesDbConnection

        ' Both commands are created once and reused for every salesman, and only the parameter
        ' value changes on each call.
        Using existingOne = l_djc.CreateCommand("SELECT * FROM Salesman WHERE Salesman.Salesman = @Salesman"), _
            insertDoctorCmd = l_djc.CreateCommand("INSERT INTO Salesman(Salesman) VALUES(@Salesman)")

            'Set up the parameters for the commands
            l_djc.AddParameterToCommand(existingOne, "Salesman", DbType.String, 20, ParameterDirection.Input, False)
            l_djc.AddParameterToCommand(insertDoctorCmd, "Salesman", DbType.String, 20, ParameterDirection.Input, False)

            For Each salesRep In Me
                If salesRep.Dirty Then
                    Dim rowsAffected As Integer = 0

                    'Check if the salesman exists
                    Dim insertNew As Boolean = False

                    Using existing As IDataReader = l_djc.ExecuteReader(existingOne, "Salesman", salesRep.Name)
                        ' A lookup that finds no row is the only case that leads to an insert.
                        If existing Is Nothing OrElse Not existing.Read() Then
                            insertNew = True
                        End If
                    End Using

                    If insertNew Then
                        rowsAffected = l_djc.ExecuteNonQuery(insertDoctorCmd, "Salesman", salesRep.Name)
                    End If
                End If
            Next
        End Using 'insert command

        ' This only drops the method's own reference. The connection still belongs to the order
        ' engine and is not closed here.
        l_djc = Nothing

        'NOTE:  Can not do a "For Each" while also doing a save
        'Dictionary gets upset...

        RefreshSalesRepCollection()

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        ' Resume after WaitForRetry runs only the statement that failed, such as one lookup or one
        ' insert, not the whole loop, so inserts that already succeeded are not repeated.
        If CanRetryDatabaseError(Err.Number) Then
            If l_retry <= 7 Then
                m_logger.Error("Retry Count: {0}", l_retry)
                l_retry += 1
                WaitForRetry(l_retry)
                Resume
            End If
        End If

        ' Reached when the error is not retryable or l_retry is past 7. If the failure happened
        ' inside the loop, the reload above was never reached, so the in-memory items are not
        ' refreshed.
        HuntERR31.HuntERR31.ErrorIn("Salesmen.ISalesmanCollection_Flush", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, m_orderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)
    End Sub
    '#########################################################################################################

    Function Add(ByRef ItemID As Integer,
                 ByVal SalesmanName As String) As ISalesman Implements ISalesmanCollection.Add
        ' Inserts the new name through g_rDBDriver, reloads the collection and returns the
        ' reloaded item. It also passes that item's database ItemID back through the ByRef
        ' argument.
        On Error GoTo ErrHandler

        Dim l_retry = 0

        Dim x As ISalesman = Nothing

        'Check to see if this salesman is already here
        If Contains(SalesmanName) Then
            ' The raise jumps to ErrHandler like any other error. Unless CanRetryDatabaseError
            ' accepts this number, ErrorIn reports it, and ItemID is never assigned.
            Err.Raise(-2147219491, "Salesmen.ISalesmanCollection_Add()", String.Format(My.Resources.I18nSalesmen.YouHaveAttemptedToAdd_0_AsASalesRepOrUser, SalesmanName))
        Else
            'Insert the new salesman into the Salesman table
            g_rDBDriver.InsertSalesman(SalesmanName)

            ' ItemID comes from the database, so the collection must be reloaded before the new
            ' item can be read back. If Item(SalesmanName) then finds no such key, the base
            ' collection throws and the handler takes over.
            RefreshSalesRepCollection()

            x = Me.Item(SalesmanName)
            ItemID = x.ItemID

            Return x
        End If

        Exit Function
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        If CanRetryDatabaseError(Err.Number) Then
            If l_retry <= 7 Then
                m_logger.Error("Retry Count: {0}", l_retry)
                l_retry += 1
                WaitForRetry(l_retry)
                Resume
            End If
        End If

        HuntERR31.HuntERR31.ErrorIn("Salesmen.ISalesmanCollection_Add(ItemID,SalesmanName)", New Object() {ItemID, SalesmanName}, HuntERR31.HuntERR31.EA_DEFAULT, m_orderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)
        ' When ErrorIn returns, callers get Nothing instead of an item.
        Return Nothing
    End Function
    '#########################################################################################################

    Private ReadOnly Property ISalesmanCollection_Item(ByVal SalesmanName As String) As ISalesman Implements ISalesmanCollection.Item
        Get
            ' This is the keyed lookup, which throws KeyNotFoundException for an unknown name
            ' rather than returning Nothing.
            Return Item(SalesmanName)
        End Get
    End Property
    '#########################################################################################################

    Private ReadOnly Property ISalesmanCollection_Item(ByVal index As Integer) As ISalesman Implements ISalesmanCollection.Item
        Get
            ' Positions follow the order in which rows arrived during the last refresh. An index
            ' outside 0 to Count - 1 throws ArgumentOutOfRangeException.
            Return MyBase.Item(index)
        End Get
    End Property
    '#########################################################################################################

    Private ReadOnly Property ISalesmanCollection_Count As Integer Implements ISalesmanCollection.Count
        Get
            Return MyBase.Count
        End Get
    End Property
    '#########################################################################################################

    Private Sub ISalesmanCollection_Remove(ByVal index As Integer) Implements ISalesmanCollection.Remove
        On Error GoTo ErrHandler

        Dim l_retry = 0

        ' The index is turned into a name from the in-memory list before the delete. The
        ' collection is reloaded only when the driver reports at least one deleted row, so a
        ' result of 0 leaves the items as they were.
        Dim l_intResult As Integer = g_rDBDriver.DeleteSalesman(Item(index).Name)
        If l_intResult > 0 Then RefreshSalesRepCollection()

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        ' Same limit as Flush: retries while l_retry is 0 through 7, eight in all. Each Resume
        ' runs only the failed statement again.
        If CanRetryDatabaseError(Err.Number) And l_retry <= 7 Then
            m_logger.Error("Retry Count: {0}", l_retry)
            l_retry += 1
            WaitForRetry(l_retry)
            Resume
        End If

        HuntERR31.HuntERR31.ErrorIn("Salesmen.ISalesmanCollection_Remove(index)", index, HuntERR31.HuntERR31.EA_DEFAULT, m_orderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)
    End Sub
    '#########################################################################################################

    Private Sub ISalesmanCollection_Remove(ByVal SalesmanName As String) Implements ISalesmanCollection.Remove
        On Error GoTo ErrHandler

        Dim l_retry = 0

        ' Deletes by name without checking the in-memory list first, so a name that exists only in
        ' the table is still removed and triggers a reload.
        Dim l_intResult As Integer = g_rDBDriver.DeleteSalesman(SalesmanName)
        If l_intResult > 0 Then RefreshSalesRepCollection()

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        If CanRetryDatabaseError(Err.Number) And l_retry <= 7 Then
            m_logger.Error("Retry Count: {0}", l_retry)
            l_retry += 1
            WaitForRetry(l_retry)
            Resume
        End If

        HuntERR31.HuntERR31.ErrorIn("Salesmen.ISalesmanCollection_Remove(SalesmanName)", SalesmanName, HuntERR31.HuntERR31.EA_DEFAULT, m_orderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)
    End Sub
    '#########################################################################################################

    Public Sub New()
        ' Loads every salesman at construction, so a new instance already reflects the table.
        RefreshSalesRepCollection()
    End Sub
    '#########################################################################################################

    Private Function ISalesmanCollection_Contains(
        ByVal SalesmanName As String
        ) As Boolean Implements ISalesmanCollection.Contains
        On Error GoTo ErrHandler

        ' Checks only the keys loaded by the last refresh, not the table itself.
        Return Contains(SalesmanName)

ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        ' On an error that is not resumed, the function ends without a Return and yields False.
        HuntERR31.HuntERR31.ErrorIn("Salesmen.ISalesmanCollection_Contains(SalesmanName)", SalesmanName, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function
    '#########################################################################################################

    Private Sub RefreshSalesRepCollection()
        On Error GoTo ErrHandler

        Dim l_retry = 0

        ' Because the collection is cleared first, an error part way through leaves only the rows
        ' read so far. Resume then continues from the failed statement instead of starting over.
        Me.Clear()
        Dim l_Salesmen As IDataReader = g_rDBDriver.GetSalesmen
        Dim srd As Salesman

        ' Using accepts a Nothing value and simply skips Dispose, which is why the Nothing check
        ' can sit inside it.
        Using (l_Salesmen)
            If Not l_Salesmen Is Nothing Then
                ' The ordinals are looked up once per refresh and reused for every row.
                Dim ordSalesMan As Integer = GetOrdinalFromDataReader(l_Salesmen, "Salesman")
                Dim ordItemId As Integer = GetOrdinalFromDataReader(l_Salesmen, "ItemID")

                While l_Salesmen.Read()
                    srd = New Salesman
                    srd.Name = GetStringFromDataReader(l_Salesmen, ordSalesMan)
                    srd.ItemID = GetIntegerFromDataReader(l_Salesmen, ordItemId)

                    ' For a repeated name the first row wins and later rows are only logged. For
                    ' example, two rows with the same name and ItemIDs 3 then 9 leave one item
                    ' with ItemID 3.
                    If Contains(srd.Name) Then
                        m_logger.Error("Duplicate salesman name found: {0}", srd.Name)
                    Else
                        ' MyBase.Add keys the item through GetKeyForItem, so Name must be set
                        ' before this call.
                        MyBase.Add(srd)
                    End If
                End While

                l_Salesmen.Close()
            End If
        End Using 'l_Salesmen

        Exit Sub
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume

        If CanRetryDatabaseError(Err.Number) And l_retry <= 7 Then
            m_logger.Error("Retry Count: {0}", l_retry)
            l_retry += 1
            WaitForRetry(l_retry)
            Resume
        End If

        HuntERR31.HuntERR31.ErrorIn("Salesmen.RefreshSalesRepCollection", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, m_orderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)
    End Sub
    '#########################################################################################################

    Private Function AllSalesRepNames() As String() Implements ISalesmanCollection.AllSalesRepNames
        On Error GoTo ErrHandler

        Dim nameList As New List(Of String)()
        ' Reads straight from the database rather than from this collection, taking the first
        ' column of each row in the order the driver returns them. No reader, or no rows, gives an
        ' empty array.
        Using nameReader As IDataReader = g_rDBDriver.GetAllSalesRepNames()
            If nameReader IsNot Nothing Then
                While nameReader.Read()
                    ' GetString throws on a DBNull value in that column, which sends control to
                    ' the handler.
                    nameList.Add(nameReader.GetString(0))
                End While
            End If
        End Using

        Return nameList.ToArray()
ErrHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn("Salesmen.AllSalesRepNames", Nothing, HuntERR31.HuntERR31.EA_DEFAULT, m_orderEngine.QuotesDbConnection.Connection, Nothing, Nothing, Nothing)
    End Function
    '#########################################################################################################

    Protected Overrides Function GetKeyForItem(ByVal item As ISalesman) As String
        ' Name is the key, so changing an item's Name after it is added leaves it filed under the
        ' old key until the next refresh rebuilds the collection.
        Return item.Name
    End Function
    '#########################################################################################################
End Class 'Salesmen
