Imports System.Data
Imports EltaVex.Diagnostics
Imports EltaVex.QuickQuote.DataManagerCommands
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.Model
Imports NLog

Partial Public MustInherit Class DataManagerBase
    Implements Interfaces.ProductCatalogs.IDataManager

    '*****************************************************
    'GetRawXRefItemByAttributeString
    'Purpose:  Lookup reference table entry, based on the attribute string.  The attribute string is made
    '   up of the key attributes which identify the item uniquely.
    'Return value:  If found, return the ITEM_NO from the REF record, so the item can be looked up the 
    '   normal way.  If not found, return an empty string;
    'Parameters:
    '   attributeString:  the full attribute string for this item
    '*****************************************************
    ''' <summary>
    ''' Get the Item Number from the Raw Cross-Reference table, matching on the attribute string.
    ''' </summary>
    ''' <param name="attributeString">The full attribute string (representing all the item's attributes) to look up in the Raw X-Reference Table.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetRawXRefItemByAttributeString(attributeString As String) As String _
    Implements Interfaces.ProductCatalogs.IDataManager.GetRawXRefItemByAttributeString
        Try
            ' Stays empty when the input is empty or no row matches, so callers test for
            ' String.Empty, not Nothing.
            Dim item As String = String.Empty
            ' An empty attribute string skips the query entirely.
            If Not String.IsNullOrEmpty(attributeString) Then
                Using command = New GetJRawXRefByAttributeString(Connection, attributeString)
                    Using reader = command.GetReader()
                        If (Not reader Is Nothing) Then
                            If (reader.Read()) Then
                                item = DataReaderFunctions.GetStringFromDataReader(reader, "item_no")
                            End If 'end of reader has records
                        End If
                        'Return item?? - NO, must dispose of objects

                    End Using
                End Using
            End If 'end of attribute string was not empty

            Return item
        Catch ex As Exception
            m_logger.ErrorException("attributeString=" & attributeString, ex)
            ' Throw rethrows the same exception with its stack trace kept after logging.
            Throw
        End Try
    End Function

    'Return a list of known item numbers in the raw x-reference table.  The item number is returned if the attribute string is
    '   like the input value.  Wildcards (*) are allowed.  The asterisk is automatically converted to the SQL % wildcard, meaning anything can go there.
    'Pass in a string for the attribute string, with a wildcard character *, and get back all items that match.
    '*****************************************************
    'GetRawXRefItemLikeAttributeString
    'Purpose:  Lookup the attribute string in the raw XRef table and return the item number(s) if known.
    'Returns:  
    ' If found, return the ITEM_NO from the REF record, so the item can be looked up the "normal" way.
    ' If not found, return an empty string;
    'Parameters:
    '   attributeString:  the full attribute string for this item, including wildcards (*)
    '*****************************************************
    ''' <summary>
    ''' Get the Item Numbers (and other x-reference info) from the Raw Cross-Reference table, matching on the attribute string.
    ''' </summary>
    ''' <param name="attributeString">The full attribute string (representing 0 or more of the item's attributes) to look up in the Raw X-Reference Table.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetRawXRefItemLikeAttributeString(attributeString As String) As List(Of Model.IJRawXRef) Implements Interfaces.ProductCatalogs.IDataManager.GetRawXRefItemLikeAttributeString
        ' The result stays Nothing when the input is empty. A lookup with no matches returns
        ' an empty list.
        Dim result As List(Of Model.IJRawXRef) = Nothing
        Dim sql As String
        Try
            If Not String.IsNullOrEmpty(attributeString) Then
                result = New List(Of Model.IJRawXRef)()

                ' Only "*" is translated. "%" and "_" in the input already act as SQL LIKE
                ' wildcards. "AB*12" becomes "AB%12", which matches anything starting with
                ' "AB" and ending with "12".
                attributeString = attributeString.Replace("*"c, "%"c)
                ' Quotes are doubled after the wildcard swap so the value stays inside its SQL
                ' literal. generic_item_no is selected only when the column exists, and it
                ' then sits at ordinal 2.
                sql = "SELECT item_no, attr_str" &
                       If(m_jRawXrefGenericItemNoColumnExists, ", generic_item_no", "") &
                      " FROM j_rawxref WHERE attr_str LIKE '" & attributeString.Replace("'", "''") & "'"
                Using reader = DirectCast(CreateDataReaderFromText(sql), IDataReader)
                    If (Not reader Is Nothing) Then
                        While reader.Read()
                            ' Ordinal 2 is read only under the same flag that added
                            ' generic_item_no to the SELECT. Without the column, the generic
                            ' item number is empty.
                            Dim genericItemNo As String = If(m_jRawXrefGenericItemNoColumnExists,
                                                             DataReaderFunctions.GetStringFromDataReader(reader, 2),
                                                             String.Empty)
                            Dim jRawXref As New JRawXref(DataReaderFunctions.GetStringFromDataReader(reader, 0),
                                                         DataReaderFunctions.GetStringFromDataReader(reader, 1),
                                                         genericItemNo)
                            result.Add(jRawXref)
                        End While

                    End If
                End Using
            End If
        Catch ex As Exception
            m_logger.ErrorException("attributeString=" & attributeString, ex)
            Throw
        End Try
        Return result
    End Function

    '*****************************************************
    'GetRawXRefItemByItemID
    'Purpose:  Lookup reference table entry, based on the item number given.  This is not the usual route, but rather, find an attribute string in the old
    '   system and find out what the number should be in QQ.
    'Return value:  If found, return the attribute string from the REF record, so the item can be looked up the 
    '   the other raw xref function.  If not found, return an empty string;
    'Parameters:
    '   itemNumber:  the full item number for this item
    '*****************************************************
    ''' <summary>
    ''' Gets the attribute string for the given item number, from the Raw Cross-Reference table.
    ''' </summary>
    ''' <param name="itemNumber">The QuickQuote item number to look up in the x-ref table.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetRawXRefItemByItemID(itemNumber As String) As String Implements Interfaces.ProductCatalogs.IDataManager.GetRawXRefItemByItemID
        Try
            Dim attributeString As String = String.Empty
            ' itemNumber is passed on without an empty check, unlike the attribute-string
            ' lookup.
            Using command = New GetJRawXRefByItemID(Connection, itemNumber)
                Using reader = command.GetReader()
                    ' Only the first row is used. GetRawXRefListByItemID returns every row,
                    ' for duplicate mappings.
                    If Not reader Is Nothing AndAlso reader.Read() Then
                        attributeString = DataReaderFunctions.GetStringFromDataReader(reader, "attr_str")
                    End If
                    'Return attributeString -  Must call dispose 1st, so keep going
                End Using
            End Using
            Return attributeString
        Catch ex As Exception
            m_logger.ErrorException("itemNumber=" & itemNumber, ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Gets a list of Raw X-Reference data by Item Number.  Generally this list will contain 0 or 1 items, but in case of duplicate mappings, could have more.
    ''' </summary>
    ''' <param name="itemNumber">The attribute string (Raw X-Reference data) by Item Number.</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetRawXRefListByItemID(itemNumber As String) As List(Of Model.IJRawXRef) Implements Interfaces.ProductCatalogs.IDataManager.GetRawXRefListByItemID
        Try
            Dim results As New List(Of Model.IJRawXRef)()
            Using command = New GetJRawXRefByItemID(Connection, itemNumber)
                Using reader = command.GetReader()
                    If Not reader Is Nothing Then
                        Dim ordinals As Dictionary(Of String, Integer) = DataReaderFunctions.GetOrdinals(reader)
                        Dim itemNumberIdx As Integer = DataReaderFunctions.GetOrdinal(ordinals, "item_no")
                        Dim attributeStringIdx As Integer = DataReaderFunctions.GetOrdinal(ordinals, "attr_str")
                        Dim genericItemNoIdx As Integer = DataReaderFunctions.GetOrdinal(ordinals, "generic_item_no")
                        While reader.Read()
                            Dim jRawXref As New JRawXref(DataReaderFunctions.GetStringFromDataReader(reader, itemNumberIdx),
                                                  DataReaderFunctions.GetStringFromDataReader(reader, attributeStringIdx),
                                                  DataReaderFunctions.GetStringFromDataReader(reader, genericItemNoIdx))
                            results.Add(jRawXref)
                        End While
                    End If
                    'Return attributeString -  Must call dispose 1st, so keep going
                End Using
            End Using
            Return results
        Catch ex As Exception
            m_logger.ErrorException("itemNumber=" & itemNumber, ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Get a list of Raw X-Reference Model objects where the Generic Item No matches the specified generic name
    ''' and the Attribute String starts with the specified String
    ''' </summary>
    ''' <param name="genericName">Given Generic Item No</param>
    ''' <param name="attributeStringStart">Start of Attribute String</param>
    ''' <returns>List of filtered Raw X-Ref Model objects</returns>
    ''' <remarks></remarks>
    Public Function GetRawXRefItemByGenericNameAndStartOfAttrStr(genericName As String, attributeStringStart As String) As List(Of IJRawXRef) Implements Interfaces.ProductCatalogs.IDataManager.GetRawXRefItemByGenericNameAndStartOfAttrStr
        ' Returns Nothing rather than an empty list when j_rawxref has no generic_item_no
        ' column. Callers must check for Nothing.
        If Not m_jRawXrefGenericItemNoColumnExists Then
            Return Nothing
        End If
        Dim result As List(Of IJRawXRef) = Nothing
        Dim sql As String


        Dim o As Object = Nothing
        ' The query runs inside the lock, so concurrent callers for the same generic name
        ' trigger a single load.
        SyncLock m_cache
            If m_cache.TryGetValue(DataManagerCache.CacheType.j_rawxref, genericName, o) Then
                result = CType(o, List(Of IJRawXRef))
                ' A cache hit returns the list stored for this generic name by the first load.
                m_logger.Debug("Retrieved {0} cached j_rawxref records for generic '{1}'.", result.Count, genericName)
            Else
                result = New List(Of IJRawXRef)()

                ' Nothing is queried as an empty generic name. ORDER BY keeps the cached and
                ' filtered lists sorted by attribute string.
                sql = "SELECT item_no, attr_str, generic_item_no FROM j_rawxref WHERE generic_item_no = '" & If(genericName, String.Empty).Replace("'", "''") & "' ORDER BY attr_str ASC"
                Using reader = DirectCast(CreateDataReaderFromText(sql), IDataReader)
                    If (Not reader Is Nothing) Then
                        While reader.Read()
                            Dim jRawXref As New JRawXref(DataReaderFunctions.GetStringFromDataReader(reader, 0),
                                                         DataReaderFunctions.GetStringFromDataReader(reader, 1),
                                                         DataReaderFunctions.GetStringFromDataReader(reader, 2))
                            result.Add(jRawXref)
                        End While
                    End If
                End Using

                m_cache.Add(DataManagerCache.CacheType.j_rawxref, genericName, result)
                m_logger.Debug("Loaded and cached {0} j_rawxref records for entity '{1}'.", result.Count, genericName)
            End If
        End SyncLock

        ' The cache holds every row for the generic name, and the prefix filter runs after the
        ' lock is released. ToList gives each caller its own list, while the elements are
        ' shared with the cache. An empty attributeStringStart returns every row, and Nothing
        ' makes StartsWith throw.
        Return result.Where(Function(r) r.AttributeString.StartsWith(attributeStringStart)).ToList()
    End Function

    '*****************************************************
    'GetItemWhsBy Entity
    'Purpose: Retrieve Item Warehouse records filtered by given Entity or all records if no Entity specified.
    'this database call was getting triggered incredibly frequently so now we store the item whs table in memory.
    'Parameters:
    '   entityID:  the ID of the entity
    '*****************************************************
    Private Function GetItemWhsByEntity(entityId As String) As List(Of IItemWhs)
        ' An empty or Nothing entity id returns Nothing without querying or caching.
        If String.IsNullOrEmpty(entityId) Then
            Return Nothing
        End If

        Dim o As Object = Nothing
        Dim result As List(Of IItemWhs)
        ' The lookup and the database load run under one lock, so each entity is loaded only
        ' once. Callers for other entities wait for the load to finish.
        SyncLock m_cache
            If m_cache.TryGetValue(DataManagerCache.CacheType.ItemWhs, entityId, o) Then
                result = CType(o, List(Of IItemWhs))
                m_logger.Debug("Retrieved {0} cached item_whs records for entity '{1}'.", result.Count, entityId)
            Else
                result = New List(Of IItemWhs)()

                ' Quotes in the entity id are doubled so it stays inside the '{0}' literal of
                ' ITEM_WHS_SELECT.
                Dim sql As String = String.Format(ITEM_WHS_SELECT, entityId.Replace("'", "''"))

                Using reader = CreateDataReaderFromText(sql)
                    If Not reader Is Nothing Then
                        Dim ordinals As Dictionary(Of String, Integer) = DataReaderFunctions.GetOrdinals(reader)

                        ' Column ordinals are cached once under key 0 of the ItemWhs cache and
                        ' reused for every entity. They stay valid only while "SELECT * FROM
                        ' item_whs" returns its columns in the same order.
                        If m_cache.TryGetValue(DataManagerCache.CacheType.ItemWhs, 0, o) Then
                            ordinals = CType(o, Dictionary(Of String, Integer))
                        Else
                            ' Only cache tables if we use a "select *" query
                            ordinals = DataReaderFunctions.GetOrdinals(reader)
                            m_cache.Add(DataManagerCache.CacheType.ItemWhs, 0, ordinals)
                        End If

                        Dim itmIDIdx As Integer = DataReaderFunctions.GetOrdinal(ordinals, "item_no")
                        Dim whsCodeIdx As Integer = DataReaderFunctions.GetOrdinal(ordinals, "whs_code")
                        Dim price01 As Integer = DataReaderFunctions.GetOrdinal(ordinals, "price01")
                        Dim price02 As Integer = DataReaderFunctions.GetOrdinal(ordinals, "price02")
                        Dim price03 As Integer = DataReaderFunctions.GetOrdinal(ordinals, "price03")
                        Dim price04 As Integer = DataReaderFunctions.GetOrdinal(ordinals, "price04")
                        Dim price05 As Integer = DataReaderFunctions.GetOrdinal(ordinals, "price05")
                        Dim price06 As Integer = DataReaderFunctions.GetOrdinal(ordinals, "price06")
                        Dim price07 As Integer = DataReaderFunctions.GetOrdinal(ordinals, "price07")
                        Dim price08 As Integer = DataReaderFunctions.GetOrdinal(ordinals, "price08")
                        Dim price09 As Integer = DataReaderFunctions.GetOrdinal(ordinals, "price09")
                        Dim price10 As Integer = DataReaderFunctions.GetOrdinal(ordinals, "price10")
                        Dim amtPctIdx As Integer = DataReaderFunctions.GetOrdinal(ordinals, "amt_pct")

                        While (reader.Read())
                            ' A null amt_pct becomes an empty string, so the character checks
                            ' below never index past the end.
                            Dim entitySetup As String = DataReaderFunctions.GetStringFromDataReader(reader, amtPctIdx, String.Empty)
                            Dim pricelevelValue() As String = entitySetup.Split(New Char() {";"c})

                            ' Each flag comes from one character of amt_pct, taken by
                            ' position, and is set only when that character is "1". With
                            ' "1101", levels 1, 2 and 4 are on and level 3 is off. Levels
                            ' beyond the string's length stay off, so an empty or null amt_pct
                            ' turns all ten off.
                            Dim prcLvl1 As Boolean = If(entitySetup.Length > 0 AndAlso Trim(CStr(entitySetup(0))) = "1", True, False)
                            Dim prcLvl2 As Boolean = If(entitySetup.Length > 1 AndAlso Trim(CStr(entitySetup(1))) = "1", True, False)
                            Dim prcLvl3 As Boolean = If(entitySetup.Length > 2 AndAlso Trim(CStr(entitySetup(2))) = "1", True, False)
                            Dim prcLvl4 As Boolean = If(entitySetup.Length > 3 AndAlso Trim(CStr(entitySetup(3))) = "1", True, False)
                            Dim prcLvl5 As Boolean = If(entitySetup.Length > 4 AndAlso Trim(CStr(entitySetup(4))) = "1", True, False)
                            Dim prcLvl6 As Boolean = If(entitySetup.Length > 5 AndAlso Trim(CStr(entitySetup(5))) = "1", True, False)
                            Dim prcLvl7 As Boolean = If(entitySetup.Length > 6 AndAlso Trim(CStr(entitySetup(6))) = "1", True, False)
                            Dim prcLvl8 As Boolean = If(entitySetup.Length > 7 AndAlso Trim(CStr(entitySetup(7))) = "1", True, False)
                            Dim prcLvl9 As Boolean = If(entitySetup.Length > 8 AndAlso Trim(CStr(entitySetup(8))) = "1", True, False)
                            Dim prcLvl10 As Boolean = If(entitySetup.Length > 9 AndAlso Trim(CStr(entitySetup(9))) = "1", True, False)

                            Dim itmWhs As New ItemWhs(entityId,
                                                      DataReaderFunctions.GetStringFromDataReader(reader, itmIDIdx),
                                                      DataReaderFunctions.GetStringFromDataReader(reader, whsCodeIdx),
                                                      DataReaderFunctions.GetDoubleFromDataReader(reader, price01, 0),
                                                      DataReaderFunctions.GetDoubleFromDataReader(reader, price02, 0),
                                                      DataReaderFunctions.GetDoubleFromDataReader(reader, price03, 0),
                                                      DataReaderFunctions.GetDoubleFromDataReader(reader, price04, 0),
                                                      DataReaderFunctions.GetDoubleFromDataReader(reader, price05, 0),
                                                      DataReaderFunctions.GetDoubleFromDataReader(reader, price06, 0),
                                                      DataReaderFunctions.GetDoubleFromDataReader(reader, price07, 0),
                                                      DataReaderFunctions.GetDoubleFromDataReader(reader, price08, 0),
                                                      DataReaderFunctions.GetDoubleFromDataReader(reader, price09, 0),
                                                      DataReaderFunctions.GetDoubleFromDataReader(reader, price10, 0),
                                                      prcLvl1, prcLvl2, prcLvl3, prcLvl4, prcLvl5, prcLvl6, prcLvl7, prcLvl8, prcLvl9, prcLvl10)
                            result.Add(itmWhs)
                        End While
                    End If
                End Using

                ' The list stored in the cache is the same instance returned at the end.
                ' Anything a caller changes in it changes the cached data for that entity.
                m_cache.Add(DataManagerCache.CacheType.ItemWhs, entityId, result)
                m_logger.Debug("Loaded and cached {0} item_whs records for entity '{1}'.", result.Count, entityId)
            End If
        End SyncLock

        Return result
    End Function

    '*****************************************************
    'GetItemList
    'Purpose: 
    'Parameters:
    '   entityId:  the ID of the entity to query by
    '   itemNumber:  the full item number for this item
    '*****************************************************
    ''' <summary>
    ''' Return a list of items given the entity ID and item number.  Note:  the item number often includes wildcards and
    ''' delimiters.
    ''' </summary>
    ''' <param name="entityId"></param>
    ''' <param name="itemNumber"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetItemList(entityId As String, itemNumber As String) As List(Of Model.IItem) Implements Interfaces.ProductCatalogs.IDataManager.GetItemList
        Return GetItemList(entityId, itemNumber, Nothing)
    End Function

    Public Function GetItemList(entityId As String, itemNumber As String, type As String) As List(Of Model.IItem) Implements Interfaces.ProductCatalogs.IDataManager.GetItemList
        Dim result As List(Of IItem) = Nothing

        Dim o As Object = Nothing
        SyncLock m_cache
            ' Items are cached per entity. A miss loads the whole entity once, and the filters
            ' below run on the in-memory list.
            If m_cache.TryGetValue(DataManagerCache.CacheType.Item, entityId, o) Then
                result = CType(o, List(Of IItem))
            Else
                result = PopulateItemDataByEntityInCache(entityId)
            End If
        End SyncLock

        ' With no predicates at all, the copy below is returned unfiltered.
        Dim predicates As New List(Of Predicate(Of IItem))

        ' Not doing ordering by item number
        If Not (type Is Nothing) Then
            ' type is parsed again for every item that is tested. A non-numeric type throws
            ' FormatException, but only when the cached list has at least one item.
            predicates.Add(Function(item) CInt(item.Type) = Integer.Parse(type))
        End If

        If Not (itemNumber Is Nothing) Then
            ' Ordinal, case-sensitive substring match, so "12" also matches "A123". An empty
            ' itemNumber matches every item.
            predicates.Add(Function(item) item.ItemNumber.Contains(itemNumber))
        End If

        If predicates.Count = 0 Then
            ' This returns a copy, so callers cannot add to or remove from the cached item
            ' list.
            Return New List(Of IItem)(result)
        End If
        Return ListFunctions.FilterList(result, predicates)
    End Function


    Public Function GetItemWhsList(entityId As String, itemNumber As String) As List(Of Model.IItemWhs) Implements Interfaces.ProductCatalogs.IDataManager.GetItemWhsList
        Dim result As List(Of IItemWhs) = GetItemWhsByEntity(entityId)

        Dim predicates As New List(Of Predicate(Of IItemWhs))

        ' itemNumber must not be Nothing, because String.Contains throws ArgumentNullException
        ' on Nothing. The matching is the same substring match that GetItemList uses.
        predicates.Add(Function(itmWhs) itmWhs.ItemNumber.Contains(itemNumber))

        Return ListFunctions.FilterList(result, predicates)
    End Function

    '*****************************************************
    'GetPriceLevelByEntityItem
    'Purpose: Returns data about items, based on entity and generic name
    'Parameters:
    '   entityID:  the ID of the entity
    '   genericName:  generic name to search for
    '*****************************************************
    ''' <summary>
    ''' Retrieves detailed item warehouse data for an entity and generic name. 
    ''' </summary>
    ''' <param name="entityID"></param>
    ''' <param name="genericName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Obsolete("We should not be returning DataReader objects.  Use GetItemWhsList() instead. -DevTeamA, 2015-01-26")>
    Public Function GetPriceLevelByEntityItem(entityID As String, genericName As String) As IDataReader Implements Interfaces.ProductCatalogs.IDataManager.GetPriceLevelByEntityItem
        Try
            Using command = New GetItemWhsByEntityItemNo(Connection, entityID, genericName)
                ' Leaving the Using disposes the command as the reader is returned. The caller
                ' owns the reader and must close it.
                Return command.GetReader()
                'Can't dispose of this because it's a tablescan.  Must be left open to work.  -- At least that's why we think this broke.
            End Using
        Catch ex As Exception
            m_logger.ErrorException($"entityID={entityID}, genericName={genericName}", ex)
            Throw
        End Try
    End Function

    '********************************************************
    'User Security Data
    '*********************************************************
    Private Function GetResstrItemsForCustNo(customerNumber As String, chargeCustomerNumber As String) As Dictionary(Of String, String)
        Dim allRestr As String = String.Empty
        Dim resultsDict As New Dictionary(Of String, String)

        If Not String.IsNullOrEmpty(customerNumber) Then
            ' A customer already held by m_custInfo supplies its restriction string without a
            ' database call.
            If (m_custInfo.CustomerHasData(customerNumber)) Then
                ' Get it from the Customer Cache
                allRestr = m_custInfo.GetCustomerResponseString(customerNumber)
            Else
                ' Need to add it to the Customer Cache
                Dim customerData As ICustomer = GetCustomerData(customerNumber, chargeCustomerNumber)
                ' When no customer data is found, allRestr stays empty and an empty dictionary
                ' is returned.
                If customerData IsNot Nothing Then
                    allRestr = customerData.CustomerResponseString
                End If
            End If
        End If

        ' The restriction string is a comma-separated list of key=value entries.
        If Not String.IsNullOrEmpty(allRestr) Then
            For Each restr As String In allRestr.Split(","c)
                Dim firstEqual As Integer = restr.IndexOf("="c)
                If firstEqual >= 0 Then
                    ' The entry is split at its first "=", so the value may itself contain
                    ' "=". "A=1,B=x=y,C" gives A→"1" and B→"x=y", and C is skipped. Keys are
                    ' not trimmed. A repeated key makes Dictionary.Add throw
                    ' ArgumentException, which leaves this method.
                    resultsDict.Add(restr.Substring(0, firstEqual), restr.Substring(firstEqual + 1))
                End If
            Next
        End If

        Return resultsDict
    End Function
    '********************************************************
    'Rules - Formulas
    '*********************************************************

    ''' <summary>
    ''' Returns a Rule header data record based on it's primary key
    ''' </summary>
    ''' <param name="ruleId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetRuleHeader(ruleId As Integer) As Interfaces.Model.IRuleHeader Implements Interfaces.ProductCatalogs.IDataManager.GetRuleHeader
        Try

            If Not m_jRulesHdrExists Then Return Nothing
            Dim results = GetRuleHeaderMasterList()
            ' Linear scan of the cached master list. The first header whose Id equals ruleId
            ' wins.
            For Each rule In results
                If rule.Id = ruleId Then Return rule
            Next
            Return Nothing

        Catch ex As Exception
            m_logger.ErrorException("ruleId=" & ruleId, ex)
            Throw
        End Try
    End Function

    Public Function RuleHeaderExists(ruleCategory As String, ruleCode As String) As Boolean Implements Interfaces.ProductCatalogs.IDataManager.RuleHeaderExists
        Dim ruleRecord = GetRuleHeader(ruleCategory, ruleCode)
        Return Not (ruleRecord Is Nothing)
    End Function

    Public Function GetRuleHeader(ruleCategory As String, ruleCode As String) As Model.IRuleHeader Implements Interfaces.ProductCatalogs.IDataManager.GetRuleHeader
        'ruleCategory:   the rule category to use as the parent, or 0.0 to return a list of parent rule
        'ruleCode:   the rule code (within the provided category) to find
        Try
            ' ruleCode is matched against Key1 and every other key is left open. results(0) is
            ' therefore the first match in master-list order.
            Dim results = GetRuleHeaders(ruleCategory, ruleCode, String.Empty, String.Empty, String.Empty, String.Empty)
            ' Both Nothing (missing table or empty category) and no match give Nothing.
            If results Is Nothing OrElse results.Count = 0 Then Return Nothing
            Return results(0)
        Catch ex As Exception
            m_logger.ErrorException($"ruleCategory={ruleCategory}, ruleCode={ruleCode}", ex)
            Throw
        End Try
    End Function

    Private Function GetRuleHeaderMasterList() As List(Of Model.IRuleHeader)
        Dim o As Object = Nothing
        Dim results As List(Of Model.IRuleHeader) = Nothing
        SyncLock m_cache
            ' The full table is cached under key 0. The filtered lists from GetRuleHeaders
            ' share this cache type under string keys.
            If m_cache.TryGetValue(DataManagerCache.CacheType.j_rules_hdr, 0, o) Then
                results = CType(o, List(Of Model.IRuleHeader))
                CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.j_rules_hdr, CachePerformanceCounterManager.CacheActionType.Hit)
            Else
                CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.j_rules_hdr, CachePerformanceCounterManager.CacheActionType.Miss)
                results = New List(Of Model.IRuleHeader)

                Dim sql = "SELECT * FROM j_rules_hdr"
                Using reader = CreateDataReaderFromText(sql)
                    If reader IsNot Nothing Then
                        Dim dicOfFieldNamesAndOrdinals As Dictionary(Of String, Integer)
                        dicOfFieldNamesAndOrdinals = DataReaderFunctions.GetOrdinals(reader)

                        Dim ruleCategoryIdx As Integer = DataReaderFunctions.GetOrdinal(dicOfFieldNamesAndOrdinals, "rule_cat")
                        Dim ruleCodeIdx As Integer = DataReaderFunctions.GetOrdinal(dicOfFieldNamesAndOrdinals, "rule_id")
                        Dim descrIdx As Integer = DataReaderFunctions.GetOrdinal(dicOfFieldNamesAndOrdinals, "rule_desc")
                        Dim key1Idx As Integer = DataReaderFunctions.GetOrdinal(dicOfFieldNamesAndOrdinals, "key1")
                        Dim key2Idx As Integer = DataReaderFunctions.GetOrdinal(dicOfFieldNamesAndOrdinals, "key2")
                        Dim key3Idx As Integer = DataReaderFunctions.GetOrdinal(dicOfFieldNamesAndOrdinals, "key3")
                        Dim key4Idx As Integer = DataReaderFunctions.GetOrdinal(dicOfFieldNamesAndOrdinals, "key4")
                        Dim key5Idx As Integer = DataReaderFunctions.GetOrdinal(dicOfFieldNamesAndOrdinals, "key5")
                        ' hdr_id is kept as a string parent id.
                        Dim parentIDIdx As Integer = DataReaderFunctions.GetOrdinal(dicOfFieldNamesAndOrdinals, "hdr_id")

                        While (reader.Read())
                            Dim ruleRecord As New RuleHeader(Me,
                                                             DataReaderFunctions.GetStringFromDataReader(reader, ruleCategoryIdx),
                                                             DataReaderFunctions.GetValueFromDataReader(Of Integer)(reader, ruleCodeIdx, -1),
                                                             DataReaderFunctions.GetStringFromDataReader(reader, descrIdx),
                                                             DataReaderFunctions.GetStringFromDataReader(reader, key1Idx),
                                                             DataReaderFunctions.GetStringFromDataReader(reader, key2Idx),
                                                             DataReaderFunctions.GetStringFromDataReader(reader, key3Idx),
                                                             DataReaderFunctions.GetStringFromDataReader(reader, key4Idx),
                                                             DataReaderFunctions.GetStringFromDataReader(reader, key5Idx),
                                                             DataReaderFunctions.GetStringFromDataReader(reader, parentIDIdx))
                            results.Add(ruleRecord)
                        End While
                    End If
                End Using
                ' Counts one Add per master-list load, alongside the Miss counted before the
                ' query.
                CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.j_rules_hdr, CachePerformanceCounterManager.CacheActionType.Add)
                m_cache.Add(DataManagerCache.CacheType.j_rules_hdr, 0, results)
            End If
        End SyncLock

        Return results
    End Function

    ''' <summary>
    ''' Return a list of Header data records for the Rule, based on  Category and Primary Key values.
    ''' The Category parameter is required, but the primary keys, in segments, are not required.  If some or all of the primary key parts are
    ''' omitted, the results will contain all (sub)sets where the given parameters are true.
    ''' </summary>
    ''' <param name="ruleCategory">The following values signify the top-most list (all categories):  Nothing, empty or "0.0000"</param>
    ''' <param name="key1">If empty, all rules matching the given category are returned</param>
    ''' <param name="key2">If empty, all rules matching the given category and key1 are returned</param>
    ''' <param name="key3">If empty, all rules matching the given category, key1 and key2 are returned</param>
    ''' <param name="key4">If empty, all rules matching the given category, key1, key2 and key3 are returned</param>
    ''' <param name="key5">If empty, all rules matching the given category, key1, key2, key3 and key4 are returned</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetRuleHeaders(ruleCategory As String, key1 As String, key2 As String, key3 As String, key4 As String, key5 As String) As List(Of Model.IRuleHeader) _
    Implements Interfaces.ProductCatalogs.IDataManager.GetRuleHeaders
        Try
            ' Returns Nothing, not an empty list, when the rules header table is absent or no
            ' category is given.
            If Not m_jRulesHdrExists OrElse String.IsNullOrEmpty(ruleCategory) Then Return Nothing
            ' Every argument is part of the key, so each filter combination is cached on its
            ' own. Category "5" with key1 "A" and the other keys empty gives "5-A----".
            ' Nothing and empty keys produce the same key, which matches how both are treated
            ' as "no condition".
            Dim cacheKey = $"{ruleCategory}-{key1}-{key2}-{key3}-{key4}-{key5}"
            Dim o As Object = Nothing
            Dim results As List(Of Model.IRuleHeader) = Nothing
            SyncLock m_cache
                If m_cache.TryGetValue(DataManagerCache.CacheType.j_rules_hdr, cacheKey, o) Then
                    results = CType(o, List(Of Model.IRuleHeader))
                Else
                    Dim predicates As New List(Of Predicate(Of Model.IRuleHeader))

                    predicates.Add(Function(rh) rh.Category = ruleCategory)

                    If String.IsNullOrEmpty(key1) Then
                        predicates.Add(AddressOf ListFunctions.NoMatchRequired)
                    Else
                        predicates.Add(Function(rh) rh.Key1 = key1)
                    End If

                    If String.IsNullOrEmpty(key2) Then
                        predicates.Add(AddressOf ListFunctions.NoMatchRequired)
                    Else
                        predicates.Add(Function(rh) rh.Key2 = key2)
                    End If

                    If String.IsNullOrEmpty(key3) Then
                        predicates.Add(AddressOf ListFunctions.NoMatchRequired)
                    Else
                        predicates.Add(Function(rh) rh.Key3 = key3)
                    End If

                    If String.IsNullOrEmpty(key4) Then
                        predicates.Add(AddressOf ListFunctions.NoMatchRequired)
                    Else
                        predicates.Add(Function(rh) rh.Key4 = key4)
                    End If

                    If String.IsNullOrEmpty(key5) Then
                        predicates.Add(AddressOf ListFunctions.NoMatchRequired)
                    Else
                        predicates.Add(Function(rh) rh.Key5 = key5)
                    End If

                    ' GetRuleHeaderMasterList takes SyncLock m_cache again on this same
                    ' thread. SyncLock is reentrant, so this nests rather than deadlocks.
                    results = ListFunctions.FilterList(GetRuleHeaderMasterList(), predicates)
                    ' Filtered results are cached with no expiry here. Later calls with the
                    ' same arguments return this same list instance.
                    m_cache.Add(DataManagerCache.CacheType.j_rules_hdr, cacheKey, results)
                End If
            End SyncLock
            Return results

        Catch ex As Exception
            m_logger.ErrorException($"ruleCategory={ruleCategory}, key1={key1}, key2={key2}, key3={key3}, key4={key4}, key5={key5}", ex)
            Throw
        End Try
    End Function


    Public Function GetRuleDetails(ruleid As Integer, parentId As Integer) As List(Of Model.IRuleDetail) Implements Interfaces.ProductCatalogs.IDataManager.GetRuleDetails
        Dim results As New List(Of Model.IRuleDetail)
        Return results
    End Function

End Class
