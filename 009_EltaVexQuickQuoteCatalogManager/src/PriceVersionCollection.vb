' Loads every price version row from the data manager once, at construction. Each row is kept both
' in this sorted list and in a case-insensitive dictionary keyed by version code, customer number
' and entity joined together. The dictionary serves exact lookups through Item.
' GetValidPriceVersionsByCustomerAndEntity instead scans the list with PriceVersion's wildcard and
' end-date test. Cache counters are reset when loading starts and then bumped for each add, hit
' and miss. The nested comparer sorts the list by start date, then end date.
Imports EltaVex.QuickQuote
Imports EltaVex.QuickQuote.Interfaces.CatalogManager

Friend Class PriceVersionCollection
    Inherits List(Of PriceVersion)
    Implements Interfaces.CatalogManager.IPriceVersionCollection

    Private Shared m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger()
    ''' <summary>
    ''' With OrdinalIgnoreCase, keys that differ only in letter case collide. A second row whose key
    ''' differs only in case from an earlier one is therefore treated as a duplicate and skipped.
    ''' </summary>
    Private m_dict As System.Collections.Generic.Dictionary(Of String, PriceVersion) _
        = New System.Collections.Generic.Dictionary(Of String, PriceVersion)(comparer:=StringComparer.OrdinalIgnoreCase)

    Public Sub New(ByVal dataManager As Interfaces.ProductCatalogs.IDataManager)
        MyBase.New()

        ' The reset comes before reading, so the Add counter ends equal to the number of distinct
        ' rows loaded.
        CachePerformanceCounterManager.Instance.ResetCache(CachePerformanceCounterManager.CacheType.PriceVersionCollection)
        Using reader As System.Data.IDataReader = dataManager.GetPriceVersionData()
            If reader IsNot Nothing Then
                ' Column ordinals are looked up once before the loop instead of on every row.
                Dim iCustNoOrd As Integer = DataReaderFunctions.GetOrdinalFromDataReader(reader, "cust_no")
                Dim iCustPricingGrpOrd As Integer
                Dim dEndDateOrd As DateTime = Nothing
                Dim dStartDateOrd As DateTime = Nothing
                Dim iVersionCodeOrd As Integer = DataReaderFunctions.GetOrdinalFromDataReader(reader, "version_code")

                Dim iDescOrd As Integer = DataReaderFunctions.GetOrdinalFromDataReader(reader, "description")
                Dim iEndDateOrd As Integer = DataReaderFunctions.GetOrdinalFromDataReader(reader, "end_date")
                Dim iStartDateOrd As Integer = DataReaderFunctions.GetOrdinalFromDataReader(reader, "start_date")

                Dim iInEntityOrd As Integer = DataReaderFunctions.GetOrdinalFromDataReader(reader, "in_entity")
                iCustPricingGrpOrd = DataReaderFunctions.GetOrdinalFromDataReader(reader, "cust_pricing_grp")
                ' These are the fallback dates passed for the end and start columns: a far-future
                ' end and an early start. A row using them spans every plausible day and sorts
                ' among the earliest.
                dEndDateOrd = New Date(9999, 12, 31)
                dStartDateOrd = New Date(1900, 1, 1)

                Do While reader.Read()
                    Dim versionCode As String = DataReaderFunctions.GetStringFromDataReader(reader, iVersionCodeOrd,
                                                                                            String.Empty)
                    ' For a row without a customer number or entity, "*" is passed as the
                    ' fallback. PriceVersion treats "*" as matching any customer or entity in
                    ' non-exact checks.
                    Dim custNo As String = DataReaderFunctions.GetStringFromDataReader(reader, iCustNoOrd, "*")
                    Dim entity As String = DataReaderFunctions.GetStringFromDataReader(reader, iInEntityOrd, "*")

                    Dim itemKey As String = CreateItemKey(versionCode, custNo, entity)
                    ' The first row for a key wins. Later rows with the same key are skipped and
                    ' not counted, so m_dict and the list always hold the same items.
                    If Not m_dict.ContainsKey(itemKey) Then
                        Dim priceVer As New PriceVersion(DataReaderFunctions.GetStringFromDataReader(reader, iDescOrd,
                                                                                                     String.Empty),
                                                         DataReaderFunctions.GetDateFromDataReader(reader, iEndDateOrd,
                                                                                                   dEndDateOrd),
                                                         DataReaderFunctions.GetDateFromDataReader(reader, iStartDateOrd,
                                                                                                   dStartDateOrd),
                                                         versionCode, custNo, entity,
                                                         DataReaderFunctions.GetStringFromDataReader(reader, iCustPricingGrpOrd, "*"))
                        m_dict.Add(itemKey, priceVer)
                        Me.Add(priceVer)
                        CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.PriceVersionCollection, CachePerformanceCounterManager.CacheActionType.Add)
                    End If
                Loop

                reader.Close()
            End If
        End Using

        ' Sorts ascending by start date, then end date. Item lookups go through the dictionary and
        ' do not depend on this order.
        Me.Sort(New PriceVersionComparer(True))
        m_logger.Debug("Loaded and cached {0} price version records.", m_dict.Count)
    End Sub

    ''' <summary>
    ''' Private implementation of the interface's Count that delegates to List.Count. It equals
    ''' m_dict.Count because every add goes to both.
    ''' </summary>
    Private ReadOnly Property ICount() As Integer Implements IPriceVersionCollection.Count
        Get
            Return Me.Count
        End Get
    End Property

    Public ReadOnly Property Item(versionCode As String, customerNumber As String, entityId As String) _
        As Interfaces.CatalogManager.IPriceVersion _
        Implements Interfaces.CatalogManager.IPriceVersionCollection.Item
        Get
            ' The key is built exactly as during loading, with no wildcard expansion. To reach a
            ' row stored with "*" as customer, the caller must pass "*" itself. A miss returns
            ' Nothing rather than throwing.
            Dim itemKey As String = CreateItemKey(versionCode, customerNumber, entityId)
            Dim found As PriceVersion = Nothing

            If m_dict.TryGetValue(itemKey, found) Then
                CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.PriceVersionCollection, CachePerformanceCounterManager.CacheActionType.Fetch)
                Return found
            Else
                CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.PriceVersionCollection, CachePerformanceCounterManager.CacheActionType.Miss)
                Return Nothing
            End If
        End Get
    End Property

    Private Function GetEnumerator1() As IEnumerator(Of Interfaces.CatalogManager.IPriceVersion) _
        Implements IEnumerable(Of Interfaces.CatalogManager.IPriceVersion).GetEnumerator
        ' The boxed list enumerator yields PriceVersion items. The cast works because
        ' IEnumerator(Of T) is covariant and PriceVersion implements IPriceVersion.
        Return CType(CObj(Me.GetEnumerator()), IEnumerator(Of Interfaces.CatalogManager.IPriceVersion))
    End Function

#Region " Nested Comparer Class "

    Private Class PriceVersionComparer
        Implements IComparer(Of PriceVersion)

        Private m_sortAscending As Boolean

        Public Sub New(ByVal ascending As Boolean)
            m_sortAscending = ascending
        End Sub

        Public Function Compare(ByVal x As PriceVersion, ByVal y As PriceVersion) As Integer _
        Implements Collections.Generic.IComparer(Of PriceVersion).Compare

            ' Delegates to PriceVersion.CompareTo. Negating the result reverses the order when
            ' sorting descending.
            Dim sign As Integer = x.CompareTo(y)
            If m_sortAscending Then
                Return sign
            Else
                Return 0 - sign
            End If
        End Function
    End Class

#End Region

    Private Function CreateItemKey(ByVal versionCode As String, ByVal customerNumber As String, ByVal entityId As String) As String
        ' Plain concatenation with no separator: "V1", "C9" and "E2" give "V1C9E2".
        Return versionCode & customerNumber & entityId
    End Function

    Private Function GetValidPriceVersionsByCustomerAndEntity(ByVal customerNumber As String, ByVal entityId As String, ByVal exactMatch As Boolean) As List(Of Interfaces.CatalogManager.IPriceVersion) Implements IPriceVersionCollection.GetValidPriceVersionsByCustomerAndEntity
        Dim filters As New Collections.Generic.List(Of Predicate(Of PriceVersion))
        ' A single predicate that captures this call's arguments and tests each row with
        ' IsValidForCustomerAndEntityToday.
        filters.Add(Function(itm) As Boolean
                        Return itm.IsValidForCustomerAndEntityToday(entityId, customerNumber, exactMatch)
                    End Function)
        Dim retval As List(Of PriceVersion) = ListFunctions.FilterList(Me, filters)
        ' The results are copied into a new interface-typed list because a List(Of PriceVersion)
        ' cannot be returned as a List(Of IPriceVersion). Each call returns a fresh list.
        Dim iretVal As New List(Of Interfaces.CatalogManager.IPriceVersion)
        For Each itm In retval
            iretVal.Add(itm)
        Next
        Return iretVal
    End Function
End Class
