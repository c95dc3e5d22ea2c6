' Holds the customer address book in memory as a keyed collection of ICustomer objects and keeps
' it in step with the database driver g_rDBDriver. Construction calls Refresh, which clears the
' collection, reads the read-only flag, last-update and version values, and then loads the
' customer rows. Lookups go by key or by position, with a fallback that scans ItemIDs. Add, the
' Remove overloads and RemoveBySoldToID call the driver directly, while edits to loaded customers
' reach the database only when Flush is called. The shared mbIsReadOnly flag, set during Refresh,
' blocks all of these writes.
Option Compare Text
Option Explicit On
Option Strict On

Imports EltaVex.QuickQuote.Interfaces.OrderEngine

''' <summary>
''' Calls made through MyBase inside this class reach the plain KeyedCollection members, which skip
''' the '#' prefixing and the database calls done by the Item and Remove versions declared here.
''' </summary>
Friend Class Customers
    Inherits System.Collections.ObjectModel.KeyedCollection(Of String, ICustomer)
    Implements ICustomerCollection

    '------------------------------------------------------------------------------------
    ' Constants
    '------------------------------------------------------------------------------------
    Private Const JET_SCHEMA_USERROSTER As String = "{947bb102-5d43-11d1-bdbf-00c04fb92675}"

    '------------------------------------------------------------------------------------
    ' Private variables
    '------------------------------------------------------------------------------------
    Private mbIsReadOnly As Boolean
    ''' <summary>
    ''' msLastUpdated and msVersion get their values only from GetCustomerDbInfo during Refresh, and
    ''' the LastUpdated and Version properties hand them out unchanged.
    ''' </summary>
    Private msLastUpdated As String
    Private msVersion As String
    ''' <summary>
    ''' Taken from the container in the constructor before the first Refresh, which needs it to ask
    ''' whether the customer database connection is writable.
    ''' </summary>
    Private mrOrderEngine As IOrderEngine

    '------------------------------------------------------------------------------------
    ' ICustomerCollection properties
    '------------------------------------------------------------------------------------
    Private ReadOnly Property IsReadOnly As Boolean Implements ICustomerCollection.IsReadOnly
        Get
            ' Returns True if the Cusomer data source is read only.  If that's
            '   true, then there will typically be data-entry restrictions
            '   on the user interface.
            Return mbIsReadOnly
        End Get
    End Property
    Private ReadOnly Property LastUpdated As String Implements ICustomerCollection.LastUpdated
        Get
            Return msLastUpdated
        End Get
    End Property
    Private ReadOnly Property Version As String Implements ICustomerCollection.Version
        Get
            Return msVersion
        End Get
    End Property

    ''' <summary>
    ''' Normalises the key to start with '#', so "42" and "#42" both look up "#42". A key that is
    ''' not in the collection gives Nothing rather than the KeyNotFoundException the base indexer
    ''' would throw, and a Nothing key fails at StartsWith and goes to ErrorHandler.
    ''' </summary>
    Public Shadows ReadOnly Property Item(ByVal key As String) As ICustomer Implements ICustomerCollection.Item
        Get
            Const METHOD_NAME As String = "Customers.Item(key)"
            ' When nothing fails, Return leaves before the ErrorHandler label. On an error, Resume
            ' re-runs the failing statement if ErrMustStop returns True; otherwise the key is
            ' passed to ErrorIn. The other members below use the same pattern.
            On Error GoTo ErrorHandler

            Dim rCustomer As ICustomer = Nothing
            If Not key.StartsWith("#") Then
                key = String.Format("#{0}", key)
            End If
            If Me.Contains(key) Then
                rCustomer = MyBase.Item(key)
            End If
            Return rCustomer

ErrorHandler:
            If HuntERR31.HuntERR31.ErrMustStop() Then Resume
            HuntERR31.HuntERR31.ErrorIn(METHOD_NAME, key, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Get
    End Property

    ''' <summary>
    ''' Looks up by position first and scans ItemIDs only when the index is out of range. With three
    ''' customers, Item(1) is the second one even if another customer has ItemID 1, while Item(57)
    ''' returns the customer whose ItemID is 57, or Nothing.
    ''' </summary>
    Public Shadows ReadOnly Property Item(ByVal index As Integer) As ICustomer Implements ICustomerCollection.Item
        '
        Get
            Const METHOD_NAME As String = "Customers.Item(Index)"
            On Error GoTo ErrorHandler

            Dim rCustomer As ICustomer = Nothing
            '
            ' FIRST WE TRY VIA THE ARRAY BOUNDS AS WHEN WORKING WITH ONLINE CUSTOMERS
            '  THE "ItemID" WILL BE THE "INDEX"
            If index >= 0 And index <= Me.Count - 1 Then
                rCustomer = MyBase.Item(index)
            End If
            '
            If rCustomer Is Nothing Then
                ' NOW WE WILL TRY VIA ITEMID
                For Each rNext As ICustomer In Me
                    If rNext.ItemID = index Then
                        rCustomer = rNext
                        Exit For
                    End If
                Next
            End If
            Return rCustomer

ErrorHandler:
            If HuntERR31.HuntERR31.ErrMustStop() Then Resume
            HuntERR31.HuntERR31.ErrorIn(METHOD_NAME, index, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Get
    End Property

    Private ReadOnly Property ICustomerCollection_Count As Integer Implements Interfaces.OrderEngine.ICustomerCollection.Count
        Get
            ICustomerCollection_Count = Me.Count
        End Get
    End Property

    '------------------------------------------------------------------------------------
    ' ICustomerCollection methods
    '------------------------------------------------------------------------------------
    Private Sub ICustomerCollection_Refresh() Implements Interfaces.OrderEngine.ICustomerCollection.Refresh
        ' Rebuilds the collection from scratch, so edits to loaded customers are lost unless Flush
        ' ran before this.
        Const METHOD_NAME As String = "Customers.ICustomerCollection_Refresh"
        On Error GoTo ErrorHandler

        Dim rNew As ICustomer = Nothing
        Dim bPriceLevel As Boolean

        Me.Clear()

        ' The three fields are passed to the driver, which is where they get their values. At this
        ' point mbIsReadOnly holds only the data source's own read-only setting.
        g_rDBDriver.GetCustomerDbInfo(mbIsReadOnly, msLastUpdated, msVersion)

        ' The collection ends up read-only if either the data source says so or the connection
        ' cannot write, so a writable source over a read-only connection is still treated as
        ' read-only.
        If mbIsReadOnly = False Then
            mbIsReadOnly = Not mrOrderEngine.CustomerDbConnection.IsDbWritable
        End If

        Using rsUsers As IDataReader = g_rDBDriver.GetCustomers
            If rsUsers IsNot Nothing Then
                ' This is the initial "rollout" code so we can get the ADDLESS changes out.
                bPriceLevel = rsUsers.GetSchemaTable.Columns.Contains("PriceLevel")
                '
                While rsUsers.Read
                    ' One new Customer per row; its Taxes collection is cleared below before any
                    ' rates are added.
                    rNew = New Customer

                    rNew.ItemID = DataReaderFunctions.GetIntegerFromDataReader(rsUsers, "ItemID")
                    rNew.Name = DataReaderFunctions.GetStringFromDataReader(rsUsers, "Name")
                    rNew.Address = DataReaderFunctions.GetStringFromDataReader(rsUsers, "Address")
                    rNew.City = DataReaderFunctions.GetStringFromDataReader(rsUsers, "City")
                    rNew.State = DataReaderFunctions.GetStringFromDataReader(rsUsers, "State")
                    rNew.Zip = DataReaderFunctions.GetStringFromDataReader(rsUsers, "Zip")
                    rNew.Country = DataReaderFunctions.GetStringFromDataReader(rsUsers, "Country")
                    rNew.Contact = DataReaderFunctions.GetStringFromDataReader(rsUsers, "Contact")
                    rNew.Phone = DataReaderFunctions.GetStringFromDataReader(rsUsers, "Phone")
                    rNew.Fax = DataReaderFunctions.GetStringFromDataReader(rsUsers, "Fax")
                    rNew.EMailAddress = DataReaderFunctions.GetStringFromDataReader(rsUsers, "EMailAddress")
                    ' The EndCustNo column feeds the EndCustomerID property.
                    rNew.EndCustomerID = DataReaderFunctions.GetStringFromDataReader(rsUsers, "EndCustNo")
                    rNew.SoldToID = DataReaderFunctions.GetIntegerFromDataReader(rsUsers, "SoldToID")
                    rNew.CellPhone = DataReaderFunctions.GetStringFromDataReader(rsUsers, "CellPhone")
                    rNew.Footer = DataReaderFunctions.GetStringFromDataReader(rsUsers, "Footer")

                    ' This is the initial "rollout" code so we can get the ADDLESS changes out.
                    If bPriceLevel Then
                        ' Without a PriceLevel column, the property keeps whatever value a new
                        ' Customer starts with. The column check is done once per read, before the
                        ' loop.
                        rNew.PriceLevel = DataReaderFunctions.GetIntegerFromDataReader(rsUsers, "PriceLevel")
                    End If

                    ' get taxes
                    Dim iLen1 As Single = DataReaderFunctions.GetValueFromDataReader(Of Single)(rsUsers, "TaxRate1", 0)
                    Dim iLen2 As Single = DataReaderFunctions.GetValueFromDataReader(Of Single)(rsUsers, "TaxRate2", 0)
                    Dim cNewTR As Interfaces.OrderEngine.ITaxRateCollection = rNew.Taxes
                    ' Cleared so that the taxes hold only the rates from this row.
                    cNewTR.Clear()
                    ' A rate of 0 or less adds no entry. For example, TaxRate1 = 0 with TaxRate2 =
                    ' 7.5 leaves a single entry, described by TaxDescr2.
                    If iLen1 > 0 Then
                        cNewTR.Add(DataReaderFunctions.GetStringFromDataReader(rsUsers, "TaxDescr1"), iLen1)
                    End If
                    If iLen2 > 0 Then
                        cNewTR.Add(DataReaderFunctions.GetStringFromDataReader(rsUsers, "TaxDescr2"), iLen2)
                    End If
                    cNewTR = Nothing

                    rNew.AccrueTax2ToTax1 = DataReaderFunctions.GetBooleanFromDataReader(rsUsers, "AccrueTax2ToTax1")

                    ' These should be new customers
                    If Not MyBase.Contains(rNew.Key) Then
                        ' KeyedCollection.Add rejects a duplicate key, so a later row whose Key
                        ' matches an earlier one is skipped and the first row read is kept.
                        MyBase.Add(rNew)
                    End If
                    rNew = Nothing
                End While
            End If
        End Using

ExitSub:
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn(METHOD_NAME, Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Writes back only customers whose Dirty flag is set. It does nothing while the collection is
    ''' read-only, so edits made then stay only in memory.
    ''' </summary>
    Private Sub ICustomerCollection_Flush() Implements Interfaces.OrderEngine.ICustomerCollection.Flush
        ' Write all un-saved Customers to the database
        Const METHOD_NAME As String = "Customers.ICustomerCollection_Flush"

        On Error GoTo ErrorHandler

        Dim rNext As Customer

        ' Only save updates if the Customer data source is writable
        If mbIsReadOnly = False Then
            For Each rUser As ICustomer In Me
                If rUser.Dirty Then
                    g_rDBDriver.UpdateCustomer(rUser)
                    ' As long as this is the crappy old customer object...
                    If TypeOf rUser Is Customer Then
                        ' Discounts are saved only for the concrete Customer type, after
                        ' UpdateCustomer. Other ICustomer implementations get only the
                        ' UpdateCustomer call.
                        rNext = CType(rUser, Customer)
                        rNext.SaveDiscounts()
                    End If
                End If
            Next rUser
        End If

ExitSub:
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn(METHOD_NAME, Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Returns the stored customer when the driver finds one with the same name, address fields,
    ''' EndCustomerID and SoldToID. Otherwise it builds, inserts and adds a new one.
    ''' </summary>
    Private Function ICustomerCollection_Add(ByRef ItemID As Integer, Name As String, Contact As String, Phone As String, Optional Address As String = vbNullString, Optional City As String = vbNullString, Optional State As String = vbNullString, Optional Zip As String = vbNullString, Optional Country As String = vbNullString, Optional Fax As String = vbNullString, Optional SoldToID As Integer = 0, Optional EndCustomerID As String = vbNullString, Optional EmailAddress As String = vbNullString, Optional CellPhone As String = vbNullString, Optional Footer As String = vbNullString) As ICustomer Implements Interfaces.OrderEngine.ICustomerCollection.Add
        Const METHOD_NAME As String = "Customers.ICustomerCollection_Add(ItemID,Name,Contact,Phone,Address,City,State,Zip,Country,Fax,SoldToID)"
        On Error GoTo ErrorHandler

        If mbIsReadOnly Then
            Err.Raise(-2147219502, "Customers.ICustomerCollection_Add()", "The Address Book is read-only." & vbNewLine & vbNewLine & "New customers cannot be added.")
        End If

        Dim iCustomerId As Integer
        Dim CustomerToSave As ICustomer
        ' Trim turns a name made only of spaces into an empty string, so "   " is rejected just
        ' like Nothing or "".
        If String.IsNullOrEmpty(Trim(Name)) Then
            Err.Raise(-2147219491, "Customers.ICustomerCollection_Add()", "When adding a new Customer record, a customer name is required." & vbNewLine & vbNewLine & "Please fill in the Customer Name field.")
        End If

        ' See if the customer has already been stored
        iCustomerId = g_rDBDriver.RetrieveCustomerByAddress(Name, Address, City, State, Zip, Country, EndCustomerID, SoldToID)

        ' A result of -1 from RetrieveCustomerByAddress means there is no stored match; any other
        ' value is used as the ItemID of the match.
        If iCustomerId = -1 Then

            ' Start with a new Customer object
            CustomerToSave = New Customer
            ' Begin populating the values.
            CustomerToSave.Name = Name
            CustomerToSave.Contact = Contact
            CustomerToSave.Phone = Phone
            CustomerToSave.Address = Address
            CustomerToSave.City = City
            CustomerToSave.State = State
            CustomerToSave.Zip = Zip
            CustomerToSave.Country = Country
            CustomerToSave.Fax = Fax
            CustomerToSave.SoldToID = SoldToID
            CustomerToSave.EndCustomerID = EndCustomerID
            CustomerToSave.EMailAddress = EmailAddress
            CustomerToSave.CellPhone = CellPhone
            CustomerToSave.Footer = Footer

            ' some aspects are not updated via ICustomer Interface
            Dim oCustomer As Customer = DirectCast(CustomerToSave, Customer)
            ' DirectCast cannot fail here because CustomerToSave was just created as a Customer.
            ' Discounts are initialised before the insert.
            oCustomer.InitializeDiscounts()
            ' The database insert runs before the in-memory Add, so an insert that raises leaves
            ' the collection without the new customer.
            g_rDBDriver.InsertCustomer(CustomerToSave)
            ' The item isn't already in the collection, so add it.
            Me.Add(CustomerToSave)
        Else
            'return the customer object
            CustomerToSave = Me.Item(Customer.ItemIdToKey(iCustomerId))
        End If
        ' In the existing-customer branch, the lookup goes through Item(key). That returns Nothing
        ' when the customer is in the database but not in this collection, so the caller can get
        ' Nothing back.
        ICustomerCollection_Add = CustomerToSave

ExitSub:
        Exit Function

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn(METHOD_NAME, New Object() {ItemID, Name, Contact, Phone, Address, City, State, Zip, Country, Fax, SoldToID}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Unlike Item(key), the key is matched exactly, with no '#' added, so Remove("42") finds
    ''' nothing where "#42" is the stored key.
    ''' </summary>
    Public Overloads Sub Remove(key As String) Implements ICustomerCollection.Remove
        Const METHOD_NAME As String = "Customers.ICustomerCollection_Remove(key)"
        On Error GoTo ErrorHandler

        Dim CustomerToKill As ICustomer = Nothing

        If mbIsReadOnly Then
            Err.Raise(-2147219502, "Customers.ICustomerCollection_Remove()", "The Address Book is read-only." & vbNewLine & vbNewLine & "New customers cannot be added.")
        End If
        ' If we're working with the thick client, then the key will be unique among
        '   the records.
        ' In the thin client, we need to just find the record with that ItemID.
        If Me.Contains(key) Then
            CustomerToKill = Me.Item(key)
        End If

        If CustomerToKill IsNot Nothing Then
            ' The customer is removed from memory first and then deleted from the database by its
            ' ItemID.
            MyBase.Remove(CustomerToKill)
            g_rDBDriver.DeleteCustomer(CustomerToKill.ItemID)
        Else
            ' Look for a numeric value in the key
            If Not String.IsNullOrEmpty(key) Then
                If key.StartsWith("#") Then
                    ' Mid(key, 2) drops the leading '#', so "#105" calls DeleteCustomer(105) even
                    ' though no loaded customer has that key. A non-numeric remainder makes CInt
                    ' raise and go to ErrorHandler. A key without '#' that is not loaded does
                    ' nothing.
                    Dim sItemID As String = Mid(key, 2)
                    g_rDBDriver.DeleteCustomer(CInt(sItemID))
                End If
            End If
        End If

ExitSub:
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn(METHOD_NAME, key, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Works by position only. Unlike Item(index), there is no ItemID fallback, so an index outside
    ''' 0 to Count - 1 removes nothing and raises no error.
    ''' </summary>
    Public Overloads Sub Remove(index As Integer) Implements ICustomerCollection.Remove
        Const METHOD_NAME As String = "Customers.ICustomerCollection_Remove(index)"
        On Error GoTo ErrorHandler

        Dim oCustomer As ICustomer = Nothing

        If mbIsReadOnly Then
            Err.Raise(-2147219502, "Customers.ICustomerCollection_Remove()", "The Address Book is read-only." & vbNewLine & vbNewLine & "New customers cannot be added.")
        End If

        If index >= 0 AndAlso index < Me.Count Then
            oCustomer = Me.Item(index)
        End If

        If oCustomer IsNot Nothing Then
            MyBase.Remove(oCustomer)
            g_rDBDriver.DeleteCustomer(oCustomer.ItemID)
        End If

ExitSub:
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn(METHOD_NAME, index, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' mrOrderEngine must be set before Refresh runs, because Refresh reads its
    ''' CustomerDbConnection. A new instance is therefore loaded, with its read-only state known, as
    ''' soon as construction ends.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        mrOrderEngine = MyQuickQuoteContainerProperty.QQContainer.OrderEngine
        ICustomerCollection_Refresh()
    End Sub

    ''' <summary>
    ''' Matches the key exactly through the base collection, without the '#' normalisation that
    ''' Item(key) applies, so Contains("42") can be False while Item("42") returns a customer.
    ''' </summary>
    Private Function ICustomerCollection_Contains(key As String) As Boolean Implements Interfaces.OrderEngine.ICustomerCollection.Contains
        ' Contains() works in a fundamentally different way when we 
        '   use the Thin Client.
        Const METHOD_NAME As String = "Customers.ICustomerCollection_Contains(key)"

        On Error GoTo ErrorHandler

        Return MyBase.Contains(key)

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn(METHOD_NAME, key, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' Finds the matching customers in the database rather than in memory, so rows that were never
    ''' loaded still reach Remove(String), whose '#' fallback can delete them from the database.
    ''' </summary>
    Private Sub ICustomerCollection_RemoveBySoldToID(ByVal iiSoldToID As Integer) Implements Interfaces.OrderEngine.ICustomerCollection.RemoveBySoldToID
        Const METHOD_NAME As String = "Customers.ICustomerCollection_RemoveBySoldToID(iiSoldToID)"
        On Error GoTo ErrorHandler

        Dim rsUsers As IDataReader

        ' Checked once before querying; each call to Remove repeats the same check.
        If mbIsReadOnly Then
            Err.Raise(-2147219502, "Customers.ICustomerCollection_RemoveReference()", String.Format("The Address Book is read-only.{0}{0}New customers cannot be added.", Environment.NewLine))
        End If

        rsUsers = g_rDBDriver.FindCustomerBySoldToID(iiSoldToID)
        Using rsUsers
            If rsUsers IsNot Nothing Then
                ' The position of the ItemID column is looked up once, before the rows are read,
                ' and reused for every row.
                Dim k As Integer = DataReaderFunctions.GetOrdinalFromDataReader(rsUsers, "ItemID")
                While rsUsers.Read
                    ' Each row's ItemID is turned into its key and passed to Remove(String).
                    Remove(Customer.ItemIdToKey(DataReaderFunctions.GetIntegerFromDataReader(rsUsers, k)))
                End While

                rsUsers.Close()
            End If
        End Using

ExitSub:
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn(METHOD_NAME, iiSoldToID, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' KeyedCollection calls this on every Add to get the key, and keys must be unique. They are
    ''' compared with the default string equality, which is case-sensitive whatever Option Compare
    ''' says.
    ''' </summary>
    Protected Overrides Function GetKeyForItem(item As ICustomer) As String
        Return item.Key
    End Function
End Class
