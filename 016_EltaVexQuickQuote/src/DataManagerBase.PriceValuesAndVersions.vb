' Serves pricing and catalog data: pick option lists, price values, price versions, pricing
' groups, product lines, SKU rows and item-customer rows. Bulk tables are read once into the
' shared m_cache, keyed by a cache type plus 0 or an entity id. Each is loaded lazily by a
' Populate… method while SyncLock m_cache is held, then filtered in memory. Single price lookups
' go through a separate memo, m_cachedPriceValues, keyed by a composite string. The remaining
' methods build a command or SQL text and hand the resulting IDataReader to the caller. Failures
' are logged with the inputs and rethrown with the bare Throw, which keeps the original stack
' trace.
Imports EltaVex.QuickQuote.DataManagerCommands
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.Model
Imports EltaVex.Utilities
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs

Partial Public MustInherit Class DataManagerBase
    Implements IDataManager

#Region "Get Item Options"
    ''' <summary>
    ''' Splits the input on commas and looks up each piece with GetPickCodeData, keeping only the
    ''' non-null results in input order. Null or empty input gives an empty list, not Nothing.
    ''' Pieces are not trimmed, so "A, B" looks up "A" and " B", and "A,,B" also looks up an empty
    ''' code.
    ''' </summary>
    Public Function GetPickOptionList(pickCodeList As String) As IList(Of IPickOptionList) Implements IDataManager.GetPickOptionList
        Try
            Dim pickList = New List(Of Interfaces.Model.IPickOptionList)
            If Not String.IsNullOrEmpty(pickCodeList) Then

                ' iterate through comma separated pickCodes
                If pickCodeList.IndexOf(","c) <> -1 Then
                    Dim pickCodes As String()
                    pickCodes = pickCodeList.Split(","c)
                    ' For "A,B,C" this makes three GetPickCodeData calls and returns up to three
                    ' entries.
                    For Each pickId As String In pickCodes
                        Dim p = GetPickCodeData(pickId)
                        If p IsNot Nothing Then
                            pickList.Add(p)
                        End If
                    Next
                Else
                    Dim p = GetPickCodeData(pickCodeList)
                    If p IsNot Nothing Then
                        pickList.Add(p)
                    End If
                End If
            End If
            Return pickList
        Catch ex As Exception
            ' Logs the whole raw code list, because the failing piece is not tracked separately.
            m_logger.ErrorException("pickCodeList=" & pickCodeList, ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Retrieves price value data for the provided price code.
    ''' </summary>
    ''' <param name="priceCode">Data value to search by.</param>
    ''' <param name="custPricingGrp">Optional: Data value to search by for SOME manufacturers.</param>
    ''' <param name="promoCode">Optional: Data value to search by for SOME manufacturers.</param>
    ''' <returns>IDataReader containing filtered price value data / Nothing</returns>
    ''' <remarks>
    ''' REQUEST: If you need price value data filtered by price code AND other columns from the
    ''' j_price_val table, DO NOT call this function multiple times.  Instead, add an OR CONDITION.
    ''' This method is designed to be the lowest common denominator when it comes to filtering; if
    ''' you really need specific criteria, it's better to refactor than increase your network traffic.
    ''' </remarks>
    <Obsolete("Currently used in the Door Systems and Seasonshield catalogs.  Usage of FOR logic by Corinthian requires " _
              & "usage of Model objects rather than a DataReader and the DataReader really needs replacing anyways. " _
              & "-AlexR, 2015-12-20")>
    Public Function GetPriceValueList(priceCode As String, priceVersion As String, entityId As String, custPricingGrp As String, promoCode As String) As System.Data.IDataReader
        Try
            ' An empty price code returns Nothing instead of a reader, so callers must check the
            ' result before reading.
            If String.IsNullOrEmpty(priceCode) Then Return Nothing
            ' Dots become underscores so the code matches val_code, for example "a.b" is searched
            ' as "a_b".
            priceCode = Replace(priceCode, ".", "_")
            Dim cmd = String.Empty
            Dim sb = New System.Text.StringBuilder(1500)
            ' Each value is embedded as a quoted literal with single quotes doubled, so ab'c
            ' becomes 'ab''c'. Each optional filter is appended only when its argument is
            ' non-empty, so an empty argument leaves that column unrestricted.
            sb.AppendFormat(" SELECT val_code, version_code, in_entity, cust_pricing_grp, promo_code, price_val FROM j_price_val WHERE val_code = '{0}' ", priceCode.Replace("'", "''"))
            If Not String.IsNullOrEmpty(priceVersion) Then sb.AppendFormat(" AND version_code = '{0}' ", priceVersion.Replace("'", "''"))
            If Not String.IsNullOrEmpty(entityId) Then sb.AppendFormat(" AND in_entity = '{0}' ", entityId.Replace("'", "''"))
            If Not String.IsNullOrEmpty(custPricingGrp) Then sb.AppendFormat(" AND cust_pricing_grp = '{0}' ", custPricingGrp.Replace("'", "''"))
            If Not String.IsNullOrEmpty(promoCode) Then sb.AppendFormat(" AND promo_code = '{0}' ", promoCode.Replace("'", "''"))
            cmd = sb.ToString
            sb = Nothing

            ' The caller receives the open reader and is responsible for reading and closing it.
            Return CreateDataReaderFromText(cmd)

        Catch ex As Exception
            m_logger.ErrorException(String.Format("priceCode={0}, priceVersion={1}, entityId={2}, custPricingGrp={3}, promoCode={4}", _
                priceCode, priceVersion, entityId, custPricingGrp, promoCode), ex)
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Loads every row of JPRICEVAL_SELECT into PriceValue objects and stores the list in m_cache
    ''' under key 0, one list shared by all entities. Column ordinals are resolved by name once,
    ''' before the loop. Null string columns become String.Empty. If the reader is Nothing, an empty
    ''' list is still cached, so the load is not retried on later calls. In the code shown it runs
    ''' only while GetPriceValues holds the m_cache lock.
    ''' </summary>
    Private Sub PopulatePriceValueDataInCache()

        Dim priceValues = New List(Of Model.IPriceValue)
        Using myDataReader = CreateDataReaderFromText(JPRICEVAL_SELECT)
            If myDataReader IsNot Nothing Then
                Dim myOrdinals = DataReaderFunctions.GetOrdinals(myDataReader)
                Dim valCodeOrdinal = DataReaderFunctions.GetOrdinal(myOrdinals, "val_code")
                Dim codesOrdinal = DataReaderFunctions.GetOrdinal(myOrdinals, "codes")
                Dim priceValOrdinal = DataReaderFunctions.GetOrdinal(myOrdinals, "price_val")
                Dim versionCodeOrdinal = DataReaderFunctions.GetOrdinal(myOrdinals, "version_code")
                Dim promoCodeOrdinal = DataReaderFunctions.GetOrdinal(myOrdinals, "promo_code")
                Dim inEntityOrdinal = DataReaderFunctions.GetOrdinal(myOrdinals, "in_entity")
                Dim custPricingGrpOrdinal = DataReaderFunctions.GetOrdinal(myOrdinals, "cust_pricing_grp")
                Dim descriptionLxIdOrdinal = DataReaderFunctions.GetOrdinal(myOrdinals, "description_lx_id")

                ' Each row becomes one PriceValue that carries a reference to this manager.
                Do While myDataReader.Read
                    Dim pv As Model.IPriceValue = New PriceValue(Me,
                                                    DataReaderFunctions.GetStringFromDataReader(myDataReader, valCodeOrdinal, String.Empty),
                                                    DataReaderFunctions.GetStringFromDataReader(myDataReader, codesOrdinal, String.Empty),
                                                    DataReaderFunctions.GetDoubleFromDataReader(myDataReader, priceValOrdinal, Nothing),
                                                    DataReaderFunctions.GetStringFromDataReader(myDataReader, versionCodeOrdinal, String.Empty),
                                                    DataReaderFunctions.GetStringFromDataReader(myDataReader, promoCodeOrdinal, String.Empty),
                                                    DataReaderFunctions.GetStringFromDataReader(myDataReader, inEntityOrdinal, String.Empty),
                                                    DataReaderFunctions.GetStringFromDataReader(myDataReader, custPricingGrpOrdinal, String.Empty),
                                                    DataReaderFunctions.GetIntegerFromDataReader(myDataReader, descriptionLxIdOrdinal, Nothing))

                    priceValues.Add(pv)
                Loop
            End If
        End Using
        ' The Debug log records how many rows were cached.
        m_cache.Add(DataManagerCache.CacheType.PriceValues, 0, priceValues)
        m_logger.Debug("Loaded and cached {0} j_price_val records.", priceValues.Count)
    End Sub

    ''' <summary>
    ''' Returns the cached price values whose ValCode and VersionCode equal the arguments exactly.
    ''' Unlike GetPriceValue, no dot-to-underscore replacement and no wildcard matching is applied.
    ''' The first call triggers the full table load.
    ''' </summary>
    Public Function GetPriceValues(ByVal valueCode As String, ByVal priceVersion As String) As List(Of Interfaces.Model.IPriceValue) Implements IDataManager.GetPriceValues
        Try

            Dim cachedPriceVals As List(Of IPriceValue) = Nothing
            Dim cachedPriceValsObject As Object = Nothing

            ' Holding the lock across the check and the load means only one thread populates the
            ' cache; a second thread waits and then gets a cache hit.
            SyncLock m_cache
                If m_cache.TryGetValue(DataManagerCache.CacheType.PriceValues, 0, cachedPriceValsObject) Then
                    cachedPriceVals = DirectCast(cachedPriceValsObject, List(Of IPriceValue))
                Else
                    Call PopulatePriceValueDataInCache()
                    ' PopulatePriceValueDataInCache is a Sub, so the list is read back from the
                    ' cache instead of being taken as a return value.
                    If m_cache.TryGetValue(DataManagerCache.CacheType.PriceValues, 0, cachedPriceValsObject) Then
                        cachedPriceVals = DirectCast(cachedPriceValsObject, List(Of IPriceValue))
                    End If
                End If
            End SyncLock

            ' Filtering happens outside the lock. ToList returns a new list on each call, so
            ' callers can add or remove entries without changing the cached list, although the
            ' PriceValue objects themselves are shared.
            Return cachedPriceVals.Where(Function(i) (i.ValCode = valueCode AndAlso i.VersionCode = priceVersion)).ToList()

        Catch ex As Exception
            m_logger.ErrorException("An unexpected error occurred.", ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Gets the base match by code and version, then narrows it through ListFunctions.FilterList.
    ''' The filters list must not be Nothing because its Count is read. With no filters, or no base
    ''' rows, the base list is returned unchanged.
    ''' </summary>
    Public Function GetPriceValues(ByVal valueCode As String, ByVal priceVersion As String, ByVal filters As List(Of Predicate(Of IPriceValue))) As List(Of Interfaces.Model.IPriceValue) Implements IDataManager.GetPriceValues
        Try
            Dim allItemList As List(Of IPriceValue) = GetPriceValues(valueCode, priceVersion)
            If filters.Count > 0 AndAlso allItemList.Count > 0 Then

                allItemList = ListFunctions.FilterList(allItemList, filters)

            End If
            Return allItemList
        Catch ex As Exception
            m_logger.ErrorException("An unexpected error occurred.", ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Looks up one price value, first in the memo and then in the database. priceValue is reset to
    ''' 0 at the start, so a False result always leaves it at 0. Only successful lookups are
    ''' memoized, so a code with no price goes back to the database on every call.
    ''' </summary>
    Public Function GetPriceValue(priceCode As String, priceVersion As String, entityId As String, custPricingGrp As String, promoCode As String, ByRef priceValue As Double) As Boolean
        Try
            priceValue = 0
            If String.IsNullOrEmpty(priceCode) Then
                Return False
            End If

            ' search the local price value cache first
            Dim cacheKey = String.Format("{0}|{1}|{2}|{3}|{4}", priceCode, priceVersion, entityId, promoCode, custPricingGrp)
            ' The memo check, the query and the Add all run under this lock. Two threads therefore
            ' cannot both miss and then add the same key, but every lookup on this instance waits
            ' while a query is running.
            SyncLock m_cachedPriceValues
                If m_cachedPriceValues.TryGetValue(cacheKey, priceValue) Then
                    ' A hit is counted and returned without any database access.
                    CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.PriceValues, CachePerformanceCounterManager.CacheActionType.Hit)
                    Return True
                End If
                CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.PriceValues, CachePerformanceCounterManager.CacheActionType.Miss)

                ' Special Treatment for t_door.x_dim and t_door.y_dim, because the
                ' t_door table contains both x_dim and X_dim, but j_price_val uses X_dim and Y_dim as the val_code.
                priceCode = priceCode.Replace("."c, "_"c)

                Dim answerObtained As Boolean = False

                ' Passes the m_jPriceValInEntityExists flag along with the converted code and the
                ' filters. Only the first row is used, and its column 0 is read as the price.
                Using cmd = New GetPriceValues(Connection, m_jPriceValInEntityExists, priceCode, priceVersion, entityId, custPricingGrp, promoCode)
                    Using myDataReader As System.Data.IDataReader = cmd.GetReader()
                        If myDataReader IsNot Nothing AndAlso myDataReader.Read() Then
                            answerObtained = True
                            priceValue = DataReaderFunctions.GetDoubleFromDataReader(myDataReader, 0)
                            ' The key was built before the code was converted, so later calls with
                            ' the same raw arguments hit the memo.
                            m_cachedPriceValues.Add(cacheKey, priceValue)
                            CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.PriceValues, CachePerformanceCounterManager.CacheActionType.Add)
                        End If
                    End Using
                End Using

                ' Returns False when the reader is Nothing or has no rows.
                Return answerObtained
            End SyncLock

        Catch ex As Exception
            m_logger.ErrorException(String.Format("priceCode={0}, priceVersion={1}, entityId={2}, custPricingGrp={3}, promoCode={4}, priceValue={5}", _
                priceCode, priceVersion, entityId, custPricingGrp, promoCode, priceValue), ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Uses entity "*" with no pricing group or promo code. Because the memo key includes the
    ''' entity, this overload and a call with an explicit entity are cached separately.
    ''' </summary>
    Public Function GetPriceValue(priceCode As String, priceVersion As String, ByRef priceValue As Double) As Boolean Implements IDataManager.GetPriceValue
        Try
            Return GetPriceValue(priceCode, priceVersion, "*", Nothing, Nothing, priceValue)
        Catch ex As Exception
            m_logger.ErrorException(String.Format("priceCode={0}, priceVersion={1}, priceValue={2}", _
                priceCode, priceVersion, priceValue), ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' This function is shared between both Corinthian and Paragon.  It is overriden in
    ''' Edgebanding by an entityOption provided by a groupset.
    ''' </summary>
    Public Function GetPriceValue(priceCode As String, priceVersion As String, entityId As String, ByRef priceValue As Double) As Boolean Implements IDataManager.GetPriceValue
        ' Passes the caller's entity with no pricing group or promo code. The key therefore ends
        ' in "||", matching any other call made with those two values empty.
        Try
            Return GetPriceValue(priceCode, priceVersion, entityId, Nothing, Nothing, priceValue)
        Catch ex As Exception
            m_logger.ErrorException(String.Format("priceCode={0}, priceVersion={1}, entityId={2}, priceValue={3}", _
                priceCode, priceVersion, entityId, priceValue), ex)
            Throw
        End Try
    End Function


#End Region

#Region "Get Price Version Data"
    ''' <summary>
    ''' Gets price version information from the database.
    ''' </summary>
    ''' <returns>IDataReader containing price version information from the database.</returns>
    Private Function GetPriceVersionData() As System.Data.IDataReader Implements IDataManager.GetPriceVersionData
        ' Prefers the customer-specific source m_custInfo. Only when it returns Nothing does this
        ' run GetJPriceVersionData against the connection.
        Try
            Dim reader As System.Data.IDataReader = m_custInfo.GetPriceVersionData()
            If reader Is Nothing Then
                Using cmd As New GetJPriceVersionData(Connection)
                    ' The reader is obtained before the Using block disposes the command, and it
                    ' is returned to the caller.
                    reader = cmd.GetReader()
                End Using
            End If
            Return reader
        Catch ex As Exception
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Reads all price versions into PriceVersion objects and caches the list under key 0 of
    ''' PriceVersions. Null cust_no, in_entity and cust_pricing_grp become "*". A missing start date
    ''' becomes the 1900 date and a missing end date becomes the far-future date, so an open-ended
    ''' version stays effective. The last constructor argument is always "*".
    ''' </summary>
    Private Sub PopulatePriceVersionDataInCache()
        Dim priceVersions As List(Of Model.IPriceVersion) = New List(Of Model.IPriceVersion)
        Using cmd As New GetJPriceVersionData(Connection)
            Using reader As System.Data.IDataReader = cmd.GetReader()
                If reader IsNot Nothing Then
                    Dim myOrdinals = DataReaderFunctions.GetOrdinals(reader)
                    Dim custNoOrdinal As Integer = DataReaderFunctions.GetOrdinal(myOrdinals, "cust_no")
                    Dim versionCodeOrdinal As Integer = DataReaderFunctions.GetOrdinal(myOrdinals, "version_code")
                    Dim descriptionOrdinal As Integer = DataReaderFunctions.GetOrdinal(myOrdinals, "description")
                    Dim endDateOrdinal As Integer = DataReaderFunctions.GetOrdinal(myOrdinals, "end_date")
                    Dim startDateOrdinal As Integer = DataReaderFunctions.GetOrdinal(myOrdinals, "start_date")
                    Dim inEntityOrdinal As Integer = DataReaderFunctions.GetOrdinal(myOrdinals, "in_entity")
                    Dim custPricingGrpOrdinal As Integer = DataReaderFunctions.GetOrdinal(myOrdinals, "cust_pricing_grp")
                    ' These two dates are only the substitutes for null start and end columns.
                    Dim defaultEndDate = New Date(9999, 12, 31)
                    Dim date1900 As New DateTime(1900, 1, 1)

                    Do While reader.Read
                        Dim myPriceVer As Model.IPriceVersion = _
                            New PriceVersion(DataReaderFunctions.GetStringFromDataReader(reader, custNoOrdinal, "*"), _
                                             DataReaderFunctions.GetStringFromDataReader(reader, versionCodeOrdinal, String.Empty), _
                                             DataReaderFunctions.GetDateFromDataReader(reader, startDateOrdinal, date1900), _
                                             DataReaderFunctions.GetDateFromDataReader(reader, endDateOrdinal, defaultEndDate), _
                                             DataReaderFunctions.GetStringFromDataReader(reader, descriptionOrdinal, String.Empty), _
                                             DataReaderFunctions.GetStringFromDataReader(reader, inEntityOrdinal, "*"), _
                                             DataReaderFunctions.GetStringFromDataReader(reader, custPricingGrpOrdinal, "*"), _
                                             "*")
                        priceVersions.Add(myPriceVer)
                    Loop
                End If
            End Using
        End Using
        ' As with price values, an empty result is cached too, and the Debug log records the row
        ' count.
        m_cache.Add(DataManagerCache.CacheType.PriceVersions, 0, priceVersions)
        m_logger.Debug("Loaded and cached {0} j_price_version records.", priceVersions.Count)
    End Sub

    ''' <summary>
    ''' Returns the customer-specific list from m_custInfo when it has entries. Otherwise it falls
    ''' back to the cached table-wide list, loading it on first use under the m_cache lock.
    ''' </summary>
    Public Function GetPriceVersionList() As System.Collections.Generic.List(Of Interfaces.Model.IPriceVersion) Implements IDataManager.GetPriceVersionList
        Try
            Dim myItemList As List(Of IPriceVersion) = Nothing
            myItemList = m_custInfo.GetPriceVersionList()
            ' An empty customer list is treated the same as Nothing and triggers the fallback.
            If myItemList Is Nothing OrElse myItemList.Count = 0 Then

                Dim cachedPriceVersions As List(Of Model.IPriceVersion) = Nothing
                Dim cachedPriceVersionsObj As Object = Nothing
                SyncLock m_cache
                    If m_cache.TryGetValue(DataManagerCache.CacheType.PriceVersions, 0, cachedPriceVersionsObj) Then
                        cachedPriceVersions = DirectCast(cachedPriceVersionsObj, List(Of Model.IPriceVersion))
                    Else
                        PopulatePriceVersionDataInCache()
                        If m_cache.TryGetValue(DataManagerCache.CacheType.PriceVersions, 0, cachedPriceVersionsObj) Then
                            cachedPriceVersions = DirectCast(cachedPriceVersionsObj, List(Of Model.IPriceVersion))
                        End If
                    End If
                End SyncLock
                ' The fallback returns a copy, so callers can modify the list without changing the
                ' cached one. The customer-specific list is returned as is.
                myItemList = New List(Of Model.IPriceVersion)(cachedPriceVersions)
            End If
            Return myItemList
        Catch ex As Exception
            Throw
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Gets the item list for the entity, from m_cache or from PopulateItemDataByEntityInCache, and
    ''' returns the PricingGroup of the first item whose GenericName equals the argument. When
    ''' several items match, the cached list order decides which one is used. When none match, the
    ''' result is String.Empty.
    ''' </summary>
    Private Function GetPricingGroupByGeneric(genericName As String, entityId As String) As String Implements IDataManager.GetPricingGroupByGeneric
        Dim cachedData As Object = Nothing
        Dim cachedDataList As List(Of IItem) = Nothing
        Dim pricingGroup As String
        Dim answerObtained As Boolean = False
        pricingGroup = String.Empty
        Try
            SyncLock m_cache
                ' The cache key here is the entity id, so each entity keeps its own item list.
                If m_cache.TryGetValue(DataManagerCache.CacheType.Skus, entityId, cachedData) Then
                    cachedDataList = DirectCast(cachedData, List(Of IItem))
                Else
                    cachedDataList = PopulateItemDataByEntityInCache(entityId)
                End If
            End SyncLock

            Dim predicates = New List(Of Predicate(Of IItem))
            predicates.Add(Function(item) item.GenericName = genericName)
            Dim filteredList = ListFunctions.FilterList(cachedDataList, predicates)
            If filteredList IsNot Nothing AndAlso filteredList.Count > 0 Then
                pricingGroup = filteredList(0).PricingGroup
            End If
            Return pricingGroup
        Catch ex As Exception
            m_logger.ErrorException(String.Format("entityId={0}, genericName={1}", entityId, genericName), ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Works the same way as GetPricingGroupByGeneric but matches on ItemNumber. It returns
    ''' String.Empty when no item in the entity's list has that number.
    ''' </summary>
    Private Function GetPricingGroupByItem(itemNumber As String, entityId As String) As String Implements IDataManager.GetPricingGroupByItem
        Dim cachedData As Object = Nothing
        Dim cachedDataList As List(Of IItem) = Nothing
        Dim pricingGroup As String
        Dim answerObtained As Boolean = False
        pricingGroup = String.Empty
        Try
            SyncLock m_cache
                If m_cache.TryGetValue(DataManagerCache.CacheType.Skus, entityId, cachedData) Then
                    cachedDataList = DirectCast(cachedData, List(Of IItem))
                Else
                    cachedDataList = PopulateItemDataByEntityInCache(entityId)
                End If
            End SyncLock

            Dim predicates = New List(Of Predicate(Of IItem))
            predicates.Add(Function(item) item.ItemNumber = itemNumber)
            Dim filteredList = ListFunctions.FilterList(cachedDataList, predicates)
            If filteredList IsNot Nothing AndAlso filteredList.Count > 0 Then
                pricingGroup = filteredList(0).PricingGroup
            End If
            Return pricingGroup
        Catch ex As Exception
            m_logger.ErrorException(String.Format("entityId={0}, itemNumber={1}", entityId, itemNumber), ex)
            Throw
        End Try
    End Function

#Region "Get Pricing Group, Product Group, and Product Line Data"
    Private Function GetPricingGroupData(productLineId As String) As IDataReader Implements IDataManager.GetPricingGroupData

        Try
            ' The command is disposed when the Using block ends, and the reader it produced is
            ' returned to the caller.
            Using cmd As New GetPricingGroupByProductLine(Connection, productLineId)
                Return cmd.GetReader
            End Using
        Catch ex As Exception
            m_logger.ErrorException("productLineId=" & productLineId, ex)
            Throw
        End Try

    End Function

    Private Function GetProductGroupCollectionData(productLineId As String) As IDataReader Implements IDataManager.GetProductGroupCollectionData
        Try
            ' Returns the reader produced by GetProductGroupsByProductLine for the given product
            ' line. The reader is taken before the command is disposed.
            Using cmd As New GetProductGroupsByProductLine(Connection, productLineId)
                Return cmd.GetReader
            End Using
        Catch ex As Exception
            m_logger.ErrorException("productLineId=" & productLineId, ex)
            Throw
        End Try
    End Function

    Private Function GetProductLineCollectionData() As IDataReader Implements IDataManager.GetProductLineCollectionData
        Try
            Dim sql As String

            ' Results are ordered by SeqNo only when that column exists. Without ORDER BY, SQL
            ' does not guarantee row order.
            If m_productLineSeqNoExists Then
                sql = "SELECT ProductLineID, Description FROM ProductLine ORDER BY SeqNo"
            Else
                sql = "SELECT ProductLineID, Description FROM ProductLine"
            End If

            Return CreateDataReaderFromText(sql)
        Catch ex As Exception
            Throw
        End Try
    End Function
#End Region

#Region "Get Item Data"

    ''' <summary>
    ''' An empty filter becomes "%" so it matches everything. Description and item number are
    ''' wrapped for contains matching, so "oak" becomes "%oak%". Product group and generic name are
    ''' passed without added wildcards. entityId and whsCode are passed unchanged.
    ''' </summary>
    Private Function GetSKUData(entityId As String, whsCode As String, genericName As String, description As String,
                               itemNumber As String, productGroupId As String) As IDataReader Implements IDataManager.GetSKUData
        Try
            ' The same description pattern is passed for two separate parameters of GetSkuData.
            Dim descriptionPattern As String = ComparisonFunctions.IfElse(String.IsNullOrEmpty(description), "%", String.Format("%{0}%", description))
            Using cmd = New GetSkuData(Connection, m_languageXrefTableExists, m_itemLeadTimeExists, m_itemStatusCodeExists, m_itemMidevioExists,
                ComparisonFunctions.IfElse(String.IsNullOrEmpty(productGroupId), "%", productGroupId), entityId, whsCode,
                ComparisonFunctions.IfElse(String.IsNullOrEmpty(genericName), "%", genericName),
                descriptionPattern, descriptionPattern, ComparisonFunctions.IfElse(String.IsNullOrEmpty(itemNumber), "%", String.Format("%{0}%", itemNumber)),
                My.Application.UICulture.Name)
                Return cmd.GetReader
            End Using
        Catch ex As Exception
            m_logger.ErrorException(String.Format("entityId={0}, whsCode={1}, genericName={2}, description={3}, itemNumber={4}, productGroupId={5}", _
                entityId, whsCode, genericName, description, itemNumber, productGroupId), ex)
            Throw
        End Try
    End Function

    Private Function GetSpecialDataSet(ByVal dataSetName As String, ByVal ParamArray dataSetParams() As Object) As Object Implements IDataManager.GetSpecialDataSet
        Dim methName As String = LCase(dataSetName)

        Err.Raise(vbObjectError + 1)
        Return Nothing
    End Function

    ''' <summary>
    ''' Loads all rows of ITEMCUST_SELECT into ItemCust objects, with a null in_entity becoming "*"
    ''' and other null strings becoming String.Empty. It caches the list under key 0 and also
    ''' returns it, so callers under the lock can use it without a second cache read.
    ''' </summary>
    Private Function PopulateItemCustDataInCache() As List(Of IItemCust)
        Dim itemCustList As List(Of Model.IItemCust) = New List(Of Model.IItemCust)
        Dim cachedData As Object = Nothing
        Using reader As System.Data.IDataReader = CreateDataReaderFromText(ITEMCUST_SELECT)
            If reader IsNot Nothing Then
                Dim myOrdinals = DataReaderFunctions.GetOrdinals(reader)
                Dim amtOrdinal As Integer
                Dim custNoOrdinal As Integer
                Dim genericOrdinal As Integer
                Dim attrOrdinal As Integer
                Dim resolutionOrdinal As Integer
                Dim skuOrdinal As Integer
                Dim inEntityOrdinal As Integer

                custNoOrdinal = DataReaderFunctions.GetOrdinal(myOrdinals, "cust_no")
                genericOrdinal = DataReaderFunctions.GetOrdinal(myOrdinals, "generic_item_no")
                attrOrdinal = DataReaderFunctions.GetOrdinal(myOrdinals, "attr_str")
                resolutionOrdinal = DataReaderFunctions.GetOrdinal(myOrdinals, "res_str")
                skuOrdinal = DataReaderFunctions.GetOrdinal(myOrdinals, "sku")
                amtOrdinal = DataReaderFunctions.GetOrdinal(myOrdinals, "price")
                inEntityOrdinal = DataReaderFunctions.GetOrdinal(myOrdinals, "in_entity")
                Do While reader.Read
                    Dim mymyItemCust As Model.IItemCust = New ItemCust(
                        DataReaderFunctions.GetStringFromDataReader(reader, custNoOrdinal, String.Empty),
                        DataReaderFunctions.GetStringFromDataReader(reader, genericOrdinal, String.Empty),
                        DataReaderFunctions.GetStringFromDataReader(reader, attrOrdinal, String.Empty),
                        DataReaderFunctions.GetStringFromDataReader(reader, resolutionOrdinal, String.Empty),
                        DataReaderFunctions.GetStringFromDataReader(reader, skuOrdinal, String.Empty),
                        DataReaderFunctions.GetDoubleFromDataReader(reader, amtOrdinal, Nothing),
                        DataReaderFunctions.GetStringFromDataReader(reader, inEntityOrdinal, "*"))
                    itemCustList.Add(mymyItemCust)
                Loop
            End If
        End Using
        m_cache.Add(DataManagerCache.CacheType.ItemCust, 0, itemCustList)
        Return itemCustList
    End Function
#Region "Get Item Cust Data"
    ''' <summary>
    ''' Returns Nothing, not an empty list, when the item-cust table does not exist, so callers must
    ''' check for it. Otherwise it returns the cached rows whose customer number, entity and
    ''' attribute string all equal the arguments. Rows stored with entity "*" match only when
    ''' entityId is "*". With VB string comparison, a Nothing argument equals an empty column value.
    ''' </summary>
    Private Function GetItemCustDataByAttrStr(custNo As String, entityId As String, attrStr As String) As System.Collections.Generic.List(Of Interfaces.Model.IItemCust) Implements IDataManager.GetItemCustDataByAttrStr
        If Not m_itemCustTableExists Then Return Nothing
        Dim cachedData As Object = Nothing
        Dim cachedDataList As List(Of IItemCust) = Nothing
        Dim filteredList As List(Of IItemCust)
        Try

            SyncLock m_cache
                ' The table-wide list is loaded once, under the m_cache lock, and shared by both
                ' item-cust lookups.
                If m_cache.TryGetValue(DataManagerCache.CacheType.ItemCust, 0, cachedData) Then
                    cachedDataList = DirectCast(cachedData, List(Of IItemCust))
                Else
                    cachedDataList = PopulateItemCustDataInCache()
                End If
            End SyncLock

            Dim predicates As New List(Of Predicate(Of Model.IItemCust))
            predicates.Add(Function(itemCust) itemCust.CustomerNumber = custNo AndAlso itemCust.Entity = entityId AndAlso itemCust.AttributeString = attrStr)
            filteredList = ListFunctions.FilterList(cachedDataList, predicates)
            Return filteredList

        Catch ex As Exception
            m_logger.ErrorException(String.Format("custNo={0}, entityId={1}, attrStr={2}", custNo, entityId, attrStr), ex)
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Works the same way as GetItemCustDataByAttrStr but ignores the attribute string, so every
    ''' row for the customer and entity is returned. It also returns Nothing when the table is
    ''' absent.
    ''' </summary>
    Private Function GetItemCustDataByCustNo(custNo As String, entityId As String) As System.Collections.Generic.List(Of Interfaces.Model.IItemCust) Implements IDataManager.GetItemCustDataByCustNo
        If Not m_itemCustTableExists Then Return Nothing
        Dim cachedData As Object = Nothing
        Dim cachedDataList As List(Of IItemCust) = Nothing
        Dim filteredList As List(Of IItemCust)
        Try

            SyncLock m_cache
                If m_cache.TryGetValue(DataManagerCache.CacheType.ItemCust, 0, cachedData) Then
                    cachedDataList = DirectCast(cachedData, List(Of IItemCust))
                Else
                    cachedDataList = PopulateItemCustDataInCache()
                End If
            End SyncLock
            Dim predicates As New List(Of Predicate(Of Model.IItemCust))
            predicates.Add(Function(itemCust) itemCust.CustomerNumber = custNo AndAlso itemCust.Entity = entityId)
            filteredList = ListFunctions.FilterList(cachedDataList, predicates)
            Return filteredList

        Catch ex As Exception
            m_logger.ErrorException(String.Format("custNo={0}, entityId={1}", custNo, entityId), ex)
            Throw
        End Try


    End Function
#End Region
#End Region

End Class
