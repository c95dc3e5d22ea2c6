''' <summary>
''' Keyed by ProductGroupID, ignoring case. Item and Contains fall back to matching the description
''' when no ID matches.
''' </summary>
Friend Class ProductGroupCollection
    Inherits Collections.ObjectModel.KeyedCollection(Of String, ProductGroup)
    Implements Interfaces.CatalogManager.IProductGroupCollection

#Region " ProductGroupCollection Implementation "

    ''' <summary>
    ''' Private, so this count is reached only through IProductGroupCollection; Me.Count resolves to
    ''' the inherited Collection count, not to this property.
    ''' </summary>
    Private ReadOnly Property CountReadonly() As Integer _
    Implements Interfaces.CatalogManager.IProductGroupCollection.Count
        Get
            Return Me.Count
        End Get
    End Property

    ''' <summary>
    ''' The integer index follows the order in which the constructor added groups, which is the
    ''' order the reader returned rows, so index 0 is the first row read.
    ''' </summary>
    Private ReadOnly Property ItemReadOnly(ByVal index As Integer) As Interfaces.CatalogManager.IProductGroup _
    Implements Interfaces.CatalogManager.IProductGroupCollection.Item
        Get
            Const METHOD_NAME As String = "ProductGroupCollection.IProductGroupCollection_Item(index)"

            On Error GoTo ErrorHandler

            ' An out-of-range index is reported through ErrorIn. If that returns, Nothing is
            ' returned.
            Return (MyBase.Item(index))

ErrorHandler:
            ' When ErrMustStop returns True, Resume runs the failing statement again; otherwise
            ' ErrorIn receives the method name and the index.
            If HuntERR31.HuntERR31.ErrMustStop() Then Resume
            HuntERR31.HuntERR31.ErrorIn(METHOD_NAME, index, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Get
    End Property

    ''' <summary>
    ''' Default and Shadows make a string lookup such as groups("x") use this ID-then-description
    ''' search instead of the base keyed lookup.
    ''' </summary>
    Default Public Shadows ReadOnly Property Item(ByVal key As String) As ProductGroup
        Get
            Const METHOD_NAME As String = "ProductGroupCollection.Item(key)"

            On Error GoTo ErrorHandler

            ' The key is tried as an ID first. Otherwise a linear scan compares it with each
            ' description, ignoring case, and the first match wins. Each description is fetched
            ' through the data manager, so the fallback costs one lookup per group. Nothing is
            ' returned when neither matches.
            If MyBase.Contains(key) Then
                ' The ID lookup goes through the OrdinalIgnoreCase comparer given to the
                ' constructor, so "pg1" finds a group whose ID is "PG1".
                Return MyBase.Item(key)
            Else
                Dim retVal As ProductGroup = Nothing
                For Each entry As ProductGroup In Me
                    ' StrComp with vbTextCompare is a culture-aware, case-insensitive text
                    ' comparison, not the ordinal one used for IDs; a key "Windows" matches a
                    ' description "WINDOWS", and only the first such group is returned.
                    If (0 = StrComp(key, entry.Description, vbTextCompare)) Then
                        retVal = entry
                        Exit For
                    End If
                Next

                Return retVal
            End If

ErrorHandler:
            ' If ErrorIn returns, the Get ends without a Return, so the property yields Nothing.
            If HuntERR31.HuntERR31.ErrMustStop() Then Resume
            HuntERR31.HuntERR31.ErrorIn(METHOD_NAME, key, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Get
    End Property

    Private ReadOnly Property ItemReadOnly(ByVal key As String) As Interfaces.CatalogManager.IProductGroup _
    Implements Interfaces.CatalogManager.IProductGroupCollection.Item
        Get
            Const METHOD_NAME As String = "ProductGroupCollection.IProductGroupCollection_Item(key)"

            On Error GoTo ErrorHandler

            ' Me.Item binds to the shadowing default property, so interface callers get the same
            ' description fallback as direct callers.
            Return (Me.Item(key))

ErrorHandler:
            If HuntERR31.HuntERR31.ErrMustStop() Then Resume
            HuntERR31.HuntERR31.ErrorIn(METHOD_NAME, key, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
        End Get
    End Property

    ''' <summary>
    ''' Uses the same ID-then-description rules as Item, so Contains(key) is True exactly when
    ''' Item(key) is not Nothing.
    ''' </summary>
    Public Shadows Function Contains(ByVal key As String) As Boolean _
    Implements Interfaces.CatalogManager.IProductGroupCollection.Contains
        Const METHOD_NAME As String = "ProductGroupCollection.IProductGroupCollection_Item(key)"

        On Error GoTo ErrorHandler

        ' A key that matches an ID returns True at once, without scanning any descriptions.
        If MyBase.Contains(key) Then
            Return True
        Else
            For Each item As ProductGroup In Me
                If (0 = StrComp(key, item.Description, vbTextCompare)) Then
                    Return True
                End If
            Next
        End If
        ' Reached when no description matches, including when the collection is empty.
        Return False

ErrorHandler:
        ' If ErrorIn returns, the function ends without a Return and so yields False.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn(METHOD_NAME, key, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' The enumerator yields the same groups in the same order as the integer index.
    ''' </summary>
    Private Function GetEnumerator1() As Collections.Generic.IEnumerator(Of Interfaces.CatalogManager.IProductGroup) _
    Implements Collections.Generic.IEnumerable(Of Interfaces.CatalogManager.IProductGroup).GetEnumerator
        ' IEnumerator(Of ProductGroup) converts to IEnumerator(Of IProductGroup) through
        ' covariance.
        Return Me.GetEnumerator()
    End Function

#End Region

    ''' <summary>
    ''' All groups for the product line are loaded once, here, and every group shares the same
    ''' catalog, data manager and productLine references.
    ''' </summary>
    Public Sub New(ByVal irCatalog As Interfaces.CatalogManager.ICatalog,
                   ByVal irDataManager As Interfaces.ProductCatalogs.IDataManager,
                   ByVal isProductLineID As String, ByVal productLine As Interfaces.CatalogManager.IProductLine)
        ' Key comparison ignores case, matching the OrdinalIgnoreCase lookups elsewhere.
        MyBase.New(StringComparer.OrdinalIgnoreCase)

        Const METHOD_NAME As String = "ProductGroupCollection.New(irCatalog,irDataManager,isProductLineID)"

        Dim newGroup As ProductGroup

        On Error GoTo ErrorHandler

        ' A null reader leaves the collection empty.
        Using iReader As System.Data.IDataReader = irDataManager.GetProductGroupCollectionData(isProductLineID)
            If (iReader IsNot Nothing) Then
                ' Column ordinals are looked up once before the loop, so each row is read by
                ' position rather than by name.
                Dim iProductGroupID As Integer = DataReaderFunctions.GetOrdinalFromDataReader(iReader, "ProductGroupID")
                Dim iProductGroupSortKey As Integer =
                        DataReaderFunctions.GetOrdinalFromDataReader(iReader, "ProductGroupSortKey")
                Dim iProductGroupDescriptionLxId As Integer =
                        DataReaderFunctions.GetOrdinalFromDataReader(iReader, "ProductGroupDescription_lx_id")
                Dim iShortDescription As Integer = DataReaderFunctions.GetOrdinalFromDataReader(iReader,
                                                                                                "ShortDescription")
                Dim iIsMull As Integer = DataReaderFunctions.GetOrdinalFromDataReader(iReader, "IsMull")
                Dim iIsAccessory As Integer = DataReaderFunctions.GetOrdinalFromDataReader(iReader, "IsAccessory")
                Dim iCatalogID As Integer = DataReaderFunctions.GetOrdinalFromDataReader(iReader, "CatalogID")

                ' A repeated ProductGroupID, compared ignoring case, makes Add throw, and the
                ' error goes to ErrorHandler below.
                Do While (iReader.Read())

                    ' The ProductGroupID and CatalogID columns are read as strings, and the sort
                    ' key and description id as integers.
                    newGroup = New ProductGroup(irCatalog, irDataManager,
                                                DataReaderFunctions.GetStringFromDataReader(iReader,
                                                                                            iProductGroupID),
                                                DataReaderFunctions.GetIntegerFromDataReader(iReader,
                                                                                             iProductGroupSortKey),
                                                DataReaderFunctions.GetIntegerFromDataReader(iReader,
                                                                                             iProductGroupDescriptionLxId),
                                                DataReaderFunctions.GetStringFromDataReader(iReader,
                                                                                            iShortDescription),
                                                DataReaderFunctions.GetBooleanFromDataReader(iReader, iIsMull),
                                                DataReaderFunctions.GetBooleanFromDataReader(iReader,
                                                                                             iIsAccessory),
                                                DataReaderFunctions.GetStringFromDataReader(iReader,
                                                                                            iCatalogID),
                                                productLine)

                    ' Add takes the key from GetKeyForItem, so the stored key is the group's
                    ' ProductGroupID at the moment it is added.
                    Me.Add(newGroup)
                Loop

                ' The reader is closed explicitly here, and the Using block then disposes it on
                ' the way out.
                iReader.Close()
            End If
        End Using

        ' Without this, the success path would fall through into ErrorHandler.
        Exit Sub

ErrorHandler:
        ' Resume retries the statement that raised, which may be an Add or a reader call partway
        ' through the load.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn(METHOD_NAME, New Object() {irCatalog, irDataManager, isProductLineID}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' KeyedCollection only indexes items whose key is not Nothing, so a group with no ID is still
    ''' stored but can be found only by index or by description.
    ''' </summary>
    Protected Overrides Function GetKeyForItem(ByVal item As ProductGroup) As String
        Return item.ProductGroupID
    End Function
End Class
