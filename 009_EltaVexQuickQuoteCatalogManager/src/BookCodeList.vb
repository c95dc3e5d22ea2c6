' Builds a filtered, sorted list of book codes and then lets callers step through it one entry at
' a time. Each InitializeObjectFor sub stores its collaborators and search context in the fields.
' It then fetches a raw list by generic or by product group and adds predicates for special rules
' and the line item. It narrows the list through GetFilteredList and sorts it. The predicates read
' the fields at whatever time they run, so the fields must describe the current search. After an
' initialize sub, callers call Read repeatedly; the interface properties report fields of
' m_currentItem, so they need a successful Read first.
Imports EltaVex.QuickQuote.Interfaces.Attributer

Class BookCodeList
    Implements Interfaces.CatalogManager.IBookCodeList

    ''' <summary>
    ''' The filtered, sorted result of the most recent initialize sub. While it is Nothing, Read
    ''' returns False, but Count dereferences it and would raise, so an initialize sub must run
    ''' before Count is used.
    ''' </summary>
    Private m_listData As Interfaces.Model.IBookCodeList = Nothing
    ''' <summary>
    ''' Starts as Nothing and is passed to TryGetNextItem on each Read; every field property
    ''' dereferences it, so none may be read before a successful Read.
    ''' </summary>
    Private m_currentItem As Interfaces.Model.IBookCode = Nothing
    ''' <summary>
    ''' Only the prefix, product group and mull prefix/product group searches set this; the generic
    ''' and mull generic description searches clear it. IsBookCodeValidBySpecialRules falls back to
    ''' it when there is no parent line item.
    ''' </summary>
    Private m_lineItem As Interfaces.Attributer.ILineItem = Nothing
    ''' <summary>
    ''' The special-rules predicate is registered only when this is not Nothing, so that predicate
    ''' can dereference it without a check.
    ''' </summary>
    Private m_specialRules As Interfaces.ProductCatalogs.ISpecialRules = Nothing
    Private m_dataManager As Interfaces.ProductCatalogs.IDataManager = Nothing

    ''' <summary>
    ''' Set only by the three mull searches. When present it takes priority over m_lineItem in
    ''' IsBookCodeValidBySpecialRules, so permission is judged as a mull subline of this parent.
    ''' </summary>
    Private m_parentLineItem As Interfaces.Attributer.ILineItem = Nothing

    'it is possible to get a book code list without a line item passed in (search entry screen) in this case
    'we don't care about the mull/subline relationship for filtering and we DO care about the entity id. If the line item is passed in then
    'we don't care about the entity id since that can be changed in the Job or Groups data
    Private m_entityID As String = Nothing

    ''' <summary>
    ''' This and the following properties are Private but implement IBookCodeList, so callers reach
    ''' them only through the interface. Each one forwards a single field of the current item;
    ''' AttrVal1 to AttrVal3 map to SizeValue1 to SizeValue3.
    ''' </summary>
    Private ReadOnly Property AttrVal1 As String Implements Interfaces.CatalogManager.IBookCodeList.AttrVal1
        Get
            Return m_currentItem.SizeValue1
        End Get
    End Property

    Private ReadOnly Property AttrVal2 As String Implements Interfaces.CatalogManager.IBookCodeList.AttrVal2
        Get
            Return m_currentItem.SizeValue2
        End Get
    End Property

    Private ReadOnly Property AttrVal3 As String Implements Interfaces.CatalogManager.IBookCodeList.AttrVal3
        Get
            Return m_currentItem.SizeValue3
        End Get
    End Property

    Private ReadOnly Property BookCode As String Implements Interfaces.CatalogManager.IBookCodeList.BookCode
        Get
            Return m_currentItem.BookCode
        End Get
    End Property

    ''' <summary>
    ''' Reports the size of the whole filtered list, not how many entries are still left for Read.
    ''' </summary>
    Private ReadOnly Property Count As Integer Implements Interfaces.CatalogManager.IBookCodeList.Count
        Get
            Return m_listData.Count
        End Get
    End Property

    ''' <summary>
    ''' Returns the current item's GenericName, which is the generic identifier that the
    ''' special-rules checks also receive.
    ''' </summary>
    Private ReadOnly Property GenericItemID As String Implements Interfaces.CatalogManager.IBookCodeList.GenericItemID
        Get
            Return m_currentItem.GenericName
        End Get
    End Property

    ''' <summary>
    ''' MatchVal1 to MatchVal3 map one to one onto MatchValue1 to MatchValue3 of the current item.
    ''' </summary>
    Private ReadOnly Property MatchVal1 As String Implements Interfaces.CatalogManager.IBookCodeList.MatchVal1
        Get
            Return m_currentItem.MatchValue1
        End Get
    End Property

    Private ReadOnly Property MatchVal2 As String Implements Interfaces.CatalogManager.IBookCodeList.MatchVal2
        Get
            Return m_currentItem.MatchValue2
        End Get
    End Property

    Private ReadOnly Property MatchVal3 As String Implements Interfaces.CatalogManager.IBookCodeList.MatchVal3
        Get
            Return m_currentItem.MatchValue3
        End Get
    End Property

    Private ReadOnly Property ResponseString As String Implements Interfaces.CatalogManager.IBookCodeList.ResponseString
        Get
            Return m_currentItem.ResponseString
        End Get
    End Property

    Private ReadOnly Property MIDEVIOVisible As Boolean Implements Interfaces.CatalogManager.IBookCodeList.MIDEVIOVisible
        Get
            Return m_currentItem.MidevioVisible
        End Get
    End Property

    ''' <summary>
    ''' Post-database predicate, added only when a line item was supplied. It rejects a missing book
    ''' code and otherwise lets the book code decide whether it fits m_lineItem.
    ''' </summary>
    Private Function IsBookCodeValidByLineItem(bc As Interfaces.Model.IBookCode) As Boolean
        If bc Is Nothing Then Return False
        Return bc.IsValidForLineItem(m_lineItem)
    End Function

    ''' <summary>
    ''' Post-database predicate that picks one of four special-rule checks from the stored context.
    ''' An explicit parent uses the mull/subline check with that parent. A line item that is itself
    ''' a mull subline uses its own ParentLineItem. Any other line item uses its own EntityID, and
    ''' with no line item at all m_entityID is used. Example: a prefix search with a subline line
    ''' item and no parent takes the second branch.
    ''' </summary>
    Private Function IsBookCodeValidBySpecialRules(bc As Interfaces.Model.IBookCode) As Boolean
        If bc Is Nothing Then Return False

        'Pass response string if it is populated.
        If m_parentLineItem IsNot Nothing Then
            ' In the mull prefix and mull product group searches both fields can be set; this
            ' branch wins, so m_lineItem is ignored here.
            Return m_specialRules.BookCodeIsPermittedOnMullSubLine(m_parentLineItem, bc.BookCode, bc.GenericName, bc.ResponseString)
        ElseIf m_lineItem IsNot Nothing Then
            If m_lineItem.IsMullSublineItem Then
                Return m_specialRules.BookCodeIsPermittedOnMullSubLine(m_lineItem.ParentLineItem, bc.BookCode, bc.GenericName, bc.ResponseString)
            Else
                ' The entity comes from the line item rather than m_entityID, because with a line
                ' item present its own entity governs.
                Return m_specialRules.BookCodeIsPermitted(bc.BookCode, bc.GenericName, bc.ResponseString, m_lineItem.EntityID)
            End If
        Else
            ' No line item at all, as on the search entry screen, so the stored entity id is the
            ' only context available.
            Return m_specialRules.BookCodeIsPermitted(bc.BookCode, bc.GenericName, bc.ResponseString, m_entityID)
        End If

    End Function

    ''' <summary>
    ''' Returns False without calling TryGetNextItem when no list was built or it is empty.
    ''' Otherwise the result of TryGetNextItem tells the caller whether m_currentItem now holds
    ''' another entry.
    ''' </summary>
    Private Function Read() As Boolean Implements Interfaces.CatalogManager.IBookCodeList.Read
        ' Names the routine in the error report sent by the handler below.
        Const Method As String = "BookCodeList.Read"
        On Error GoTo ErrorHandler

        'If Nothing or count = 0 then no results
        If m_listData Is Nothing OrElse m_listData.Count = 0 Then
            Return False
        End If

        'Now read the next item
        Return m_listData.TryGetNextItem(m_currentItem)

' Reached only through On Error, because every normal path returns first. If ErrorIn returns
' normally, the function ends with the Boolean default, False.
ErrorHandler:
        ' When ErrMustStop returns True, Resume re-runs the statement that raised the error.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn(Method, Nothing, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Function

    'Get all booke codes for this generic
    Friend Sub InitializeObjectForGenericSearch(
                                            dataManager As Interfaces.ProductCatalogs.IDataManager,
                                            specialRules As Interfaces.ProductCatalogs.ISpecialRules,
                                            operatingMode As Attributer.OperatingModes,
                                            genericItemId As String,
                                            priceVersion As String,
                                            entityId As String)
        ' Gets every book code of one generic with no line item involved, so operatingMode must
        ' come from the caller. Filtering then rests on the special rules keyed by entityId and on
        ' GetFilteredList's own criteria.
        Const Method As String = "BookCodeList.InitializeObjectForGenericSearch(dataManager,specialRules,genericItemId,priceVersion,entityId)"
        On Error GoTo ErrorHandler

        ' With both line item fields cleared, the special-rules predicate always takes its
        ' entity-id branch, and the line item predicate is never registered.
        m_parentLineItem = Nothing
        m_lineItem = Nothing
        m_specialRules = specialRules
        m_entityID = entityId
        m_dataManager = dataManager

        ' The raw list comes from the generic rather than a product group. If it is Nothing, the
        ' next call raises and control goes to the handler.
        Dim rawList As Interfaces.Model.IBookCodeList = m_dataManager.GetBookCodesByGeneric(genericItemId)
        ' Predicates applied after the database fetch. The list stays empty when there are no
        ' special rules, leaving only the criteria passed to GetFilteredList.
        Dim postDBFilters As New List(Of Predicate(Of Interfaces.Model.IBookCode))

        If specialRules IsNot Nothing Then
            postDBFilters.Add(AddressOf IsBookCodeValidBySpecialRules)
        End If

        'See if there is any filtering to do and build the filtered list
        m_listData = rawList.GetFilteredList(m_dataManager, operatingMode,
                                             postDBFilters, Nothing, Nothing,
                                             entityId, Nothing, priceVersion,
                                             Nothing, Nothing,
                                             Nothing, Nothing, Nothing, Nothing,
                                             Nothing, Nothing, Nothing, Nothing, Nothing,
                                             Nothing, Nothing, Nothing, Nothing)

        ' The list is sorted after filtering, so Read yields entries in sort order.
        m_listData.SortBySortOrder()
        Exit Sub

ErrorHandler:
        ' Same retry-or-report pattern as in Read; the argument values are attached to the report.
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn(Method, New Object() {dataManager, specialRules, genericItemId, priceVersion, entityId}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    'Get subline generic first... if nothing, use mull generic and look at subline attributes; else get all book codes for mull product group and subline generic
    Friend Sub InitializeObjectForMullGenericDescriptionSearch(
                                            dataManager As Interfaces.ProductCatalogs.IDataManager,
                                            specialRules As Interfaces.ProductCatalogs.ISpecialRules,
                                            parentLineItem As Interfaces.Attributer.ILineItem,
                                        mullGenericItemId As String,
                                        matchAttr1 As String,
                                        matchAttr2 As String,
                                        matchAttr3 As String,
                                        productGroupId As String,
                                        priceVersion As String,
                                        entityId As String,
                                        sublineGenericItemId As String)
        ' With a subline generic, takes that generic's book codes and leaves the subline
        ' restriction to GetFilteredList's other criteria. Without one, it reads up to three
        ' lookup values from the parent's MIDEVIO attributes, gets the valid subline generics for
        ' the mull generic, and limits the product group's book codes to them. Both paths read
        ' OperatingMode from parentLineItem, so it must not be Nothing.
        Const Method As String = "BookCodeList.InitializeObjectForMullGenericDescriptionSearch(dataManager,specialRules,parentLineItem,mullGenericItemId,matchAttr1,matchAttr2,matchAttr3,productGroupId,priceVersion,entityId,sublineGenericItemId)"
        On Error GoTo ErrorHandler

        ' The parent is set and the line item cleared, so the special-rules predicate always uses
        ' the mull/subline check against this parent. No line item predicate is added in this
        ' search.
        m_parentLineItem = parentLineItem
        m_lineItem = Nothing
        m_specialRules = specialRules
        m_entityID = entityId
        m_dataManager = dataManager

        Dim postDBFilters As New List(Of Predicate(Of Interfaces.Model.IBookCode))
        If specialRules IsNot Nothing Then
            postDBFilters.Add(AddressOf IsBookCodeValidBySpecialRules)
        End If

        ' An empty or Nothing subline generic takes the attribute-driven branch below.
        If Not String.IsNullOrEmpty(sublineGenericItemId) Then

            'get all book codes for this.  Note: we don't specify Subline or mull because that filtering will happen when actually creating the object (with the catalog interface)
            Dim rawList As Interfaces.Model.IBookCodeList = m_dataManager.GetBookCodesByGeneric(sublineGenericItemId)

            'See if there is any filtering to do and build the filtered list
            m_listData = rawList.GetFilteredList(m_dataManager, parentLineItem.Settings.OperatingMode,
                                                 postDBFilters, Nothing, Nothing,
                                                 entityId, Nothing, priceVersion,
                                                 Nothing, Nothing,
                                                 Nothing, Nothing, Nothing, Nothing,
                                                 Nothing, Nothing, Nothing, Nothing, Nothing,
                                                 Nothing, Nothing, Nothing, Nothing)

        Else

            ' A lookup value stays empty when its match attribute name is empty. For example, with
            ' only matchAttr1 given, the second and third values stay empty and only the first
            ' comes from the parent's response.
            Dim mullLookupVal1 As String = String.Empty
            Dim mullLookupVal2 As String = String.Empty
            Dim mullLookupVal3 As String = String.Empty

            'first get the attributes from the mull generic
            With m_parentLineItem.MIDEVIOAttributes
                ' Trim strips surrounding spaces from the response, so " 12 " is sent to the
                ' lookup as "12".
                If Not String.IsNullOrEmpty(matchAttr1) Then mullLookupVal1 = Trim(.Item(matchAttr1).ResponseStringValue)
                If Not String.IsNullOrEmpty(matchAttr2) Then mullLookupVal2 = Trim(.Item(matchAttr2).ResponseStringValue)
                If Not String.IsNullOrEmpty(matchAttr3) Then mullLookupVal3 = Trim(.Item(matchAttr3).ResponseStringValue)
            End With

            'now get the valid sublines
            Dim validSublines As String = m_dataManager.GetValidMullSublineGenerics(mullGenericItemId, mullLookupVal1, mullLookupVal2, mullLookupVal3)

            'now get all of the book codes for this product group...
            Dim rawList As Interfaces.Model.IBookCodeList = m_dataManager.GetBookCodesByProductGroup(productGroupId)
            ' The valid sublines string returned by GetValidMullSublineGenerics goes in the tenth
            ' slot, limiting the product group's codes to those combinations; the prefix slot
            ' stays Nothing.
            m_listData = rawList.GetFilteredList(m_dataManager, parentLineItem.Settings.OperatingMode,
                                                 postDBFilters, Nothing, Nothing,
                                                 entityId, Nothing, priceVersion,
                                                 Nothing, validSublines,
                                                 Nothing, Nothing, Nothing, Nothing,
                                                 Nothing, Nothing, Nothing, Nothing, Nothing,
                                                 Nothing, Nothing, Nothing, Nothing)

        End If

        ' Sorting runs after either branch, so both paths hand Read a sorted list.
        m_listData.SortBySortOrder()
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn(Method, New Object() {dataManager, specialRules, parentLineItem, mullGenericItemId, matchAttr1, matchAttr2, matchAttr3, productGroupId, priceVersion, entityId, sublineGenericItemId}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    'get the list of book codes for product group and valid mull/subline combos with this prefix
    Friend Sub InitializeObjectForMullPrefixSearch(
                                            dataManager As Interfaces.ProductCatalogs.IDataManager,
                                            specialRules As Interfaces.ProductCatalogs.ISpecialRules,
                                            lineitem As Interfaces.Attributer.ILineItem,
                                        parentLineitem As Interfaces.Attributer.ILineItem,
                                        mullGenericItemId As String,
                                        matchAttr1 As String,
                                        matchAttr2 As String,
                                        matchAttr3 As String,
                                        productGroupId As String,
                                        bookCodePrefix As String,
                                        priceVersion As String,
                                        entityId As String)
        ' Mull product group search plus a book code prefix. Lookup values from the parent's
        ' attributes select the valid subline generics, and the product group's codes are then
        ' limited by the prefix, those sublines, and the special rules and line item predicates.
        Const Method As String = "BookCodeList.InitializeObjectForMullPrefixSearch(dataManager,specialRules,lineitem,parentLineitem,mullGenericItemId,matchAttr1,matchAttr2,matchAttr3,productGroupId,bookCodePrefix,priceVersion,entityId)"
        On Error GoTo ErrorHandler

        ' Both line items may be set here; the special-rules predicate still prefers the parent,
        ' and the line item is used only by IsBookCodeValidByLineItem.
        m_parentLineItem = parentLineitem
        m_lineItem = lineitem
        m_specialRules = specialRules
        m_entityID = entityId
        m_dataManager = dataManager

        Dim postDBFilters As New List(Of Predicate(Of Interfaces.Model.IBookCode))

        If specialRules IsNot Nothing Then
            postDBFilters.Add(AddressOf IsBookCodeValidBySpecialRules)
        End If

        ' Registered after the special-rules predicate, so the list holds zero, one or two
        ' predicates depending on which inputs are present.
        If lineitem IsNot Nothing Then
            postDBFilters.Add(AddressOf IsBookCodeValidByLineItem)
        End If

        ' Empty defaults mean an unnamed match attribute adds no value to the subline lookup.
        Dim mullLookupVal1 As String = String.Empty
        Dim mullLookupVal2 As String = String.Empty
        Dim mullLookupVal3 As String = String.Empty

        'first get the attributes from the mull generic
        With m_parentLineItem.MIDEVIOAttributes
            ' m_parentLineItem is the parentLineitem argument, and it is dereferenced here and for
            ' OperatingMode, so a Nothing parent sends control to the handler.
            If Not String.IsNullOrEmpty(matchAttr1) Then mullLookupVal1 = Trim(.Item(matchAttr1).ResponseStringValue)
            If Not String.IsNullOrEmpty(matchAttr2) Then mullLookupVal2 = Trim(.Item(matchAttr2).ResponseStringValue)
            If Not String.IsNullOrEmpty(matchAttr3) Then mullLookupVal3 = Trim(.Item(matchAttr3).ResponseStringValue)
        End With

        'now get the valid sublines
        Dim validSublines As String = m_dataManager.GetValidMullSublineGenerics(mullGenericItemId, mullLookupVal1, mullLookupVal2, mullLookupVal3)

        'now get all of the book codes for this product group...
        Dim rawList As Interfaces.Model.IBookCodeList = m_dataManager.GetBookCodesByProductGroup(productGroupId)
        ' Unlike the other mull searches, this call fills both the ninth slot (the prefix) and the
        ' tenth slot (the valid sublines).
        m_listData = rawList.GetFilteredList(m_dataManager, parentLineitem.Settings.OperatingMode,
                                             postDBFilters, Nothing, Nothing,
                                             entityId, Nothing, priceVersion,
                                             bookCodePrefix, validSublines,
                                             Nothing, Nothing, Nothing, Nothing,
                                             Nothing, Nothing, Nothing, Nothing, Nothing,
                                             Nothing, Nothing, Nothing, Nothing)

        ' Sorted after all filters, so Read returns the narrowed codes in sort order.
        m_listData.SortBySortOrder()
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn(Method, New Object() {dataManager, specialRules, lineitem, parentLineitem, mullGenericItemId, matchAttr1, matchAttr2, matchAttr3, productGroupId, bookCodePrefix, priceVersion, entityId}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    'get the book codes for mull generic that are for product group
    Friend Sub InitializeObjectForMullProductGroupSearch(
                                            dataManager As Interfaces.ProductCatalogs.IDataManager,
                                            specialRules As Interfaces.ProductCatalogs.ISpecialRules,
                                            lineitem As Interfaces.Attributer.ILineItem,
                                        parentLineitem As Interfaces.Attributer.ILineItem,
                                        mullGenericItemId As String,
                                        matchAttr1 As String,
                                        matchAttr2 As String,
                                        matchAttr3 As String,
                                        productGroupId As String,
                                        priceVersion As String,
                                        entityId As String)
        ' Same as the mull prefix search but without a prefix. The product group's codes are
        ' narrowed to the valid subline generics for the mull generic, plus the predicates.
        Const Method As String = "BookCodeList.InitializeObjectForMullProductGroupSearch(dataManager,specialRules,lineitem,parentLineitem,mullGenericItemId,matchAttr1,matchAttr2,matchAttr3,productGroupId,priceVersion,entityid)"
        On Error GoTo ErrorHandler

        m_parentLineItem = parentLineitem
        m_lineItem = lineitem
        m_specialRules = specialRules
        m_entityID = entityId
        m_dataManager = dataManager

        Dim postDBFilters As New List(Of Predicate(Of Interfaces.Model.IBookCode))

        If specialRules IsNot Nothing Then
            postDBFilters.Add(AddressOf IsBookCodeValidBySpecialRules)
        End If

        If lineitem IsNot Nothing Then
            postDBFilters.Add(AddressOf IsBookCodeValidByLineItem)
        End If

        ' The three lookup values default to empty, so match attributes with no name contribute
        ' nothing to GetValidMullSublineGenerics.
        Dim mullLookupVal1 As String = String.Empty
        Dim mullLookupVal2 As String = String.Empty
        Dim mullLookupVal3 As String = String.Empty

        'first get the attributes from the mull generic
        With m_parentLineItem.MIDEVIOAttributes
            If Not String.IsNullOrEmpty(matchAttr1) Then mullLookupVal1 = Trim(.Item(matchAttr1).ResponseStringValue)
            If Not String.IsNullOrEmpty(matchAttr2) Then mullLookupVal2 = Trim(.Item(matchAttr2).ResponseStringValue)
            If Not String.IsNullOrEmpty(matchAttr3) Then mullLookupVal3 = Trim(.Item(matchAttr3).ResponseStringValue)
        End With

        'now get the valid sublines
        Dim validSublines As String = m_dataManager.GetValidMullSublineGenerics(mullGenericItemId, mullLookupVal1, mullLookupVal2, mullLookupVal3)

        'now get all of the book codes for this product group...
        Dim rawList As Interfaces.Model.IBookCodeList = m_dataManager.GetBookCodesByProductGroup(productGroupId)
        ' The prefix slot is Nothing; only the valid sublines string in the tenth slot narrows the
        ' product group list.
        m_listData = rawList.GetFilteredList(m_dataManager, parentLineitem.Settings.OperatingMode,
                                             postDBFilters, Nothing, Nothing,
                                             entityId, Nothing, priceVersion,
                                             Nothing, validSublines,
                                             Nothing, Nothing, Nothing, Nothing,
                                             Nothing, Nothing, Nothing, Nothing, Nothing,
                                             Nothing, Nothing, Nothing, Nothing)

        m_listData.SortBySortOrder()
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn(Method, New Object() {dataManager, specialRules, lineitem, parentLineitem, mullGenericItemId, matchAttr1, matchAttr2, matchAttr3, productGroupId, priceVersion, entityId}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    'Get all book codes for the product group with this prefix
    Friend Sub InitializeObjectForPrefixSearch(
                     dataManager As Interfaces.ProductCatalogs.IDataManager,
                     specialRules As Interfaces.ProductCatalogs.ISpecialRules,
                     lineitem As Interfaces.Attributer.ILineItem,
                     operatingMode As Attributer.OperatingModes,
                     bookCodePrefix As String,
                     productGroupId As String,
                     priceVersion As String,
                     entityId As String)
        ' Non-mull prefix search. The parent is cleared, so the special-rules predicate uses the
        ' line item (or that line item's own parent if it is a mull subline), or the entity id
        ' when no line item is given. operatingMode is passed in rather than read from a line
        ' item.
        Const Method As String = "BookCodeList.InitializeObjectForPrefixSearch(dataManager,specialRules,lineitem,bookCodePrefix,productGroupId,priceVersion,entityId)"
        On Error GoTo ErrorHandler

        m_parentLineItem = Nothing
        m_lineItem = lineitem
        m_specialRules = specialRules
        m_entityID = entityId
        m_dataManager = dataManager

        Dim postDBFilters As New List(Of Predicate(Of Interfaces.Model.IBookCode))

        If specialRules IsNot Nothing Then
            postDBFilters.Add(AddressOf IsBookCodeValidBySpecialRules)
        End If

        ' The line item predicate is added only when there is a line item; with Nothing, only the
        ' special rules and the prefix narrow the list.
        If lineitem IsNot Nothing Then
            postDBFilters.Add(AddressOf IsBookCodeValidByLineItem)
        End If

        ' All of the product group's codes are fetched first. GetFilteredList then applies the
        ' predicates together with the prefix in the ninth slot, while the subline slot stays
        ' Nothing.
        Dim rawList As Interfaces.Model.IBookCodeList = m_dataManager.GetBookCodesByProductGroup(productGroupId)

        'See if there is any filtering to do and build the filtered list
        m_listData = rawList.GetFilteredList(m_dataManager, operatingMode,
                                             postDBFilters, Nothing, Nothing,
                                             entityId, Nothing, priceVersion,
                                             bookCodePrefix, Nothing,
                                             Nothing, Nothing, Nothing, Nothing,
                                             Nothing, Nothing, Nothing, Nothing, Nothing,
                                             Nothing, Nothing, Nothing, Nothing)

        ' Sorted after filtering, as in every initialize sub.
        m_listData.SortBySortOrder()
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn(Method, New Object() {dataManager, specialRules, lineitem, bookCodePrefix, productGroupId, priceVersion, entityId}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

    'Gets all of the Book codes for a Product Group
    Friend Sub InitializeObjectForProductGroupSearch(
                     dataManager As Interfaces.ProductCatalogs.IDataManager,
                     specialRules As Interfaces.ProductCatalogs.ISpecialRules,
                     lineitem As Interfaces.Attributer.ILineItem,
                     operatingMode As Attributer.OperatingModes,
                     productGroupId As String,
                     priceVersion As String,
                     entityId As String)
        ' Broadest product group search: no prefix and no subline restriction. Only the entity id
        ' and price version given to GetFilteredList, the special rules and the line item
        ' predicate narrow the list.
        Const Method As String = "BookCodeList.InitializeObjectForProductGroupSearch(dataManager,specialRules,lineitem,productGroupId,priceVersion,entityId)"
        On Error GoTo ErrorHandler

        m_parentLineItem = Nothing
        m_lineItem = lineitem
        m_specialRules = specialRules
        m_entityID = entityId
        m_dataManager = dataManager

        Dim postDBFilters As New List(Of Predicate(Of Interfaces.Model.IBookCode))

        If specialRules IsNot Nothing Then
            postDBFilters.Add(AddressOf IsBookCodeValidBySpecialRules)
        End If

        If lineitem IsNot Nothing Then
            postDBFilters.Add(AddressOf IsBookCodeValidByLineItem)
        End If

        ' With no prefix or subline arguments, this list is narrowed only by the post-database
        ' predicates and GetFilteredList's entity id and price version.
        Dim rawList As Interfaces.Model.IBookCodeList = m_dataManager.GetBookCodesByProductGroup(productGroupId)

        'See if there is any filtering to do and build the filtered list
        m_listData = rawList.GetFilteredList(m_dataManager, operatingMode,
                                             postDBFilters, Nothing, Nothing,
                                             entityId, Nothing, priceVersion,
                                             Nothing, Nothing,
                                             Nothing, Nothing, Nothing, Nothing,
                                             Nothing, Nothing, Nothing, Nothing, Nothing,
                                             Nothing, Nothing, Nothing, Nothing)

        ' Sorting here gives Read the same ordering as every other search.
        m_listData.SortBySortOrder()
        Exit Sub

ErrorHandler:
        If HuntERR31.HuntERR31.ErrMustStop() Then Resume
        HuntERR31.HuntERR31.ErrorIn(Method, New Object() {dataManager, specialRules, lineitem, productGroupId, priceVersion, entityId}, HuntERR31.HuntERR31.EA_DEFAULT, Nothing, Nothing, Nothing, Nothing)
    End Sub

End Class
