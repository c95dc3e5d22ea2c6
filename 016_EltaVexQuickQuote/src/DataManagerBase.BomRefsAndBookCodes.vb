' Loads bom_ref rows, book code add-on charges and book codes from the database and keeps them in
' the shared m_cache, doing each read-then-add under a SyncLock on m_cache. Each query doubles the
' single quotes in its arguments before formatting its SQL select, and the list loaders reuse a
' column-ordinal map cached from the first reader of their cache type. All book code lookups go
' through a cached per-generic list, which the public methods copy into a new BookCodeList and
' narrow with GetFilteredList. The id lookups first find the generic with a query whose result is
' not cached.
Imports System.Data.Common
Imports EltaVex.QuickQuote.Interfaces.Model
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs
Imports EltaVex.QuickQuote.Attributer
Imports Infralution.Localization
Imports ICSharpCode.SharpZipLib
Imports NLog
Imports EltaVex.QuickQuote.Interfaces

Partial Public MustInherit Class DataManagerBase
    Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.IDataManager


    ''' <summary>
    ''' Returns the bom_ref deduction as expected.
    ''' </summary>
    Public Function TryGetBomRefDeduction(concatField As String, ByRef deduction As Double) As Boolean Implements IDataManager.TryGetBomRefDeduction

        ' A True result means a deduction value is cached for the field, whether this call read it
        ' or an earlier one did.
        Try
            ' this is going to get stored as a nullable double as a "not found" in the dictionary could occur...
            ' NOTE: see GetBomRefListByEntitySeriesConfig - a lot of DM code will be needing to set the generic
            '       list but *ALSO* all of the dependent dictionaries consistently since I'm going to be using
            '       tryGet/add for dictionary access and lookups versus just the GetOrLoad approach we used
            '       to use....
            Dim cacheData As Object = Nothing
            Dim lookupDictionary As Dictionary(Of String, Nullable(Of Double)) = Nothing
            ' Stays Nothing unless a cached entry or a freshly read row gives it a value, and that
            ' decides which result is returned at the end.
            Dim deductionValue As Nullable(Of Double) = Nothing

            ' The lookup, the query and the insert all run under the m_cache lock, so two callers
            ' that miss on the same field cannot both Add it. A slow query also blocks every other
            ' method that locks m_cache until it finishes.
            SyncLock m_cache
                ' The per-concat-field dictionary lives in m_cache under a fixed index of the
                ' BomRef cache type. It is created empty and registered on first use, so later
                ' calls share the same instance.
                If m_cache.TryGetValue(DataManagerCache.CacheType.BomRef, BomRefKeyIndexes.DeductionDictionaryByConcatField, cacheData) Then
                    ' Assigning the Object to a typed variable relies on implicit conversion. A
                    ' different object type stored under this key would throw, and the Catch below
                    ' would handle it.
                    lookupDictionary = cacheData
                Else
                    ' Keys ignore case, so "ab-1" and "AB-1" share one cached deduction and one
                    ' database query.
                    lookupDictionary = New Dictionary(Of String, Nullable(Of Double))(StringComparer.OrdinalIgnoreCase)
                    m_cache.Add(DataManagerCache.CacheType.BomRef, BomRefKeyIndexes.DeductionDictionaryByConcatField, lookupDictionary)
                End If

                ' see if we already have a stored deduction result for the requested concat field...
                If lookupDictionary.TryGetValue(concatField, deductionValue) Then
                    ' found it in the cache dictionary now, so keep going...
                    CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.BomRef, CachePerformanceCounterManager.CacheActionType.Hit)
                Else
                    ' A Miss is counted before the query and an Add after it, so the Add counter
                    ' also rises when the reader is Nothing and nothing is stored.
                    CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.BomRef, CachePerformanceCounterManager.CacheActionType.Miss)

                    ' otherwise, we may need to reload the deduction from the table cache...
                    Dim selectString As String = String.Format(BOMREF_SELECT_BY_CONCAT, concatField?.Replace("'", "''"))
                    ' The concat field has each single quote doubled so it stays inside its SQL
                    ' string literal; for example, O'B is sent as O''B. A Nothing field formats as
                    ' empty text.
                    Using reader As IDataReader = CreateDataReaderFromText(selectString)
                        ' When no reader comes back, nothing is stored for the field, so the next
                        ' call for it queries again and this call returns False.
                        If reader IsNot Nothing Then
                            ' Only the first row is read; any further rows for the same concat
                            ' field are ignored.
                            If reader.Read() Then
                                deductionValue = DataReaderFunctions.GetDoubleFromDataReader(reader, "deduction")
                                ' Add cannot meet an existing key here, because TryGetValue above
                                ' found none and the lock is still held.
                                lookupDictionary.Add(concatField, deductionValue)
                            Else
                                ' add it as an empty value so that we skip attempting the requery time and time again
                                lookupDictionary.Add(concatField, Nothing)
                            End If
                        End If
                    End Using

                    CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.BomRef, CachePerformanceCounterManager.CacheActionType.Add)
                End If
            End SyncLock

            ' This covers both a cache hit and a fresh read. An entry stored as Nothing for a
            ' missing row falls through to the False result.
            If deductionValue.HasValue Then
                deduction = deductionValue.Value
                Return True
            End If
        Catch ex As Exception
            ' The exception is logged with the concat field and then swallowed, so callers see
            ' only False with deduction 0, not the failure itself.
            m_logger.ErrorException(String.Format("concatField={0}", concatField), ex)
        End Try

        ' Reached on a missing row, a stored Nothing, a Nothing reader or a logged exception; on
        ' each of these paths the ByRef output is reset to 0.
        deduction = 0
        Return False

    End Function

    ''' <summary>
    ''' Returns the cached bom_refs whose entity, series and config match, loading that combination
    ''' from the database the first time it is requested. Two cache entries work together:
    ''' BomRefDictionary holds rows keyed by entity-series-config-code name, and
    ''' BomRefDictionaryForTryGet records which entity-series-config combinations have already been
    ''' queried, with its Integer value unused. For entity E1, series S2 and config C3, the marker
    ''' key is "E1-S2-C3", and a row with code name 100 is stored as "E1-S2-C3-100".
    ''' </summary>
    Public Function GetBomRefListByEntitySeriesConfig(entity As String, seriesName As String, config As String) As List(Of EltaVex.QuickQuote.Interfaces.Model.IBomRef)

        ' Nothing arguments concatenate as empty text, so Nothing and "" give the same marker key;
        ' for example, (Nothing, "S2", "C3") gives "-S2-C3".
        Dim strEntitySeriesConfig As String = String.Concat(entity, "-", seriesName, "-", config)
        Dim refList As List(Of IBomRef) = Nothing
        SyncLock m_cache
            Dim cacheData As Object = Nothing

            ' Get dictionary of BomRefs by Config
            Dim cacheDictionary As Dictionary(Of String, IBomRef) = Nothing
            Dim cacheDictionaryForTryGet As Dictionary(Of String, Integer) = Nothing
            ' Both dictionaries are created on first use and ignore case, which matches the
            ' case-insensitive filter applied below.
            If m_cache.TryGetValue(DataManagerCache.CacheType.BomRef, BomRefKeyIndexes.BomRefDictionaryForTryGet, cacheData) Then
                cacheDictionaryForTryGet = cacheData
            Else
                cacheDictionaryForTryGet = New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
                m_cache.Add(DataManagerCache.CacheType.BomRef, BomRefKeyIndexes.BomRefDictionaryForTryGet, cacheDictionaryForTryGet)
            End If

            If m_cache.TryGetValue(DataManagerCache.CacheType.BomRef, BomRefKeyIndexes.BomRefDictionary, cacheData) Then
                cacheDictionary = cacheData
            Else
                cacheDictionary = New Dictionary(Of String, IBomRef)(StringComparer.OrdinalIgnoreCase)
                m_cache.Add(DataManagerCache.CacheType.BomRef, BomRefKeyIndexes.BomRefDictionary, cacheDictionary)
            End If

            ' Get list of BomReffs for Entity-SeriesName-Config if not already obtained

            If (Not cacheDictionaryForTryGet.ContainsKey(strEntitySeriesConfig)) Then
                ' If not already retrieved from database, do so now.

                Dim selectString As String = String.Format(BOMREF_SELECT_BY_ENTITY_SERIES_CONFIG, entity?.Replace("'", "''"), seriesName?.Replace("'", "''"), config?.Replace("'", "''"))
                Using reader As IDataReader = CreateDataReaderFromText(selectString)

                    If Not (reader Is Nothing) Then
                        Dim dictOrdinals As Dictionary(Of String, Integer) = Nothing
                        ' The column ordinal map is taken from the first entity-series-config
                        ' reader ever opened and reused for every later query, so each such query
                        ' must return its columns in the same positions.
                        If m_cache.TryGetValue(DataManagerCache.CacheType.BomRef, BomRefKeyIndexes.OrdinalsDictionary, cacheData) Then
                            dictOrdinals = cacheData
                        Else
                            dictOrdinals = DataReaderFunctions.GetOrdinals(reader)
                            m_cache.Add(DataManagerCache.CacheType.BomRef, BomRefKeyIndexes.OrdinalsDictionary, dictOrdinals)
                        End If

                        ' Ordinals are resolved once per query rather than once per row; the eight
                        ' columns are passed to the BomRef constructor in the order of its
                        ' parameters.
                        Dim bomRefNameOrdinal As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "code_name")
                        Dim bomRefConcatFieldOrdinal As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "concat_field")
                        Dim bomRefConfigOrdinal As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "config")
                        Dim bomRefDeductionOrdinal As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "deduction")
                        Dim bomRefDescriptionOrdinal As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "description")
                        Dim bomRefEntityOrdinal As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "entity")
                        Dim bomRefSeriesNameOrdinal As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "series_name")
                        Dim bomRefStkGlsOrdinal As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "stk_gls")

                        While reader.Read()

                            Dim bomRef As IBomRef = New BomRef(DataReaderFunctions.GetStringFromDataReader(reader, bomRefNameOrdinal), _
                                                               DataReaderFunctions.GetStringFromDataReader(reader, bomRefConcatFieldOrdinal), _
                                                               DataReaderFunctions.GetStringFromDataReader(reader, bomRefConfigOrdinal), _
                                                               DataReaderFunctions.GetDoubleFromDataReader(reader, bomRefDeductionOrdinal), _
                                                               DataReaderFunctions.GetStringFromDataReader(reader, bomRefDescriptionOrdinal), _
                                                               DataReaderFunctions.GetStringFromDataReader(reader, bomRefEntityOrdinal), _
                                                               DataReaderFunctions.GetStringFromDataReader(reader, bomRefSeriesNameOrdinal), _
                                                               DataReaderFunctions.GetStringFromDataReader(reader, bomRefStkGlsOrdinal))

                            ' The row key is built from the properties of the constructed object,
                            ' not from the arguments, so each row is filed under what the database
                            ' returned.
                            Dim key As String = bomRef.Entity & "-" & bomRef.SeriesName & "-" & bomRef.Config & "-" & bomRef.CodeName
                            ' When two rows share entity, series, config and code name (ignoring
                            ' case), the first one read is kept and the later ones are dropped. A
                            ' row cached by an earlier load is left as it was.
                            If (Not cacheDictionary.ContainsKey(key)) Then
                                cacheDictionary.Add(key, bomRef)
                            End If

                        End While
                    End If


                    ' The combination is marked as loaded even when the reader was Nothing or
                    ' returned no rows, so those outcomes are not queried again while this cache
                    ' entry lives. If the query throws, the exception leaves this method before
                    ' this line and nothing is marked.
                    cacheDictionaryForTryGet.Add(strEntitySeriesConfig, 0)
                End Using


            End If
            Dim conditionList As New List(Of Predicate(Of IBomRef))
            ' This filter runs over every bom_ref cached so far, not just the rows read by
            ' this call. The comparison ignores case, as the loaded-combination check does, and
            ' treats Nothing and "" as equal, so a Nothing argument matches rows whose column
            ' is empty.
            conditionList.Add(Function(p) String.Equals(If(p.Entity, ""), If(entity, ""), StringComparison.OrdinalIgnoreCase) AndAlso String.Equals(If(p.SeriesName, ""), If(seriesName, ""), StringComparison.OrdinalIgnoreCase) AndAlso String.Equals(If(p.Config, ""), If(config, ""), StringComparison.OrdinalIgnoreCase))


            ' Filtering runs inside the lock, so no other thread can add rows to the shared
            ' dictionary while its values are being enumerated.
            refList = ListFunctions.FilterDictionaryToList(cacheDictionary, conditionList)

        End SyncLock

        Return refList

    End Function

    ''' <summary>
    ''' Picks the first bom_ref of the combination whose code name, read as a number and placed on
    ''' the left of the operator, passes the comparison with codeName. Val reads only the leading
    ''' numeric part, so "12.5A" compares as 12.5 and a non-numeric code name compares as 0. Which
    ''' match wins follows the order of the list from GetBomRefListByEntitySeriesConfig, and Nothing
    ''' is returned when no row matches.
    ''' </summary>
    Public Function GetBomRefListByEntitySeriesConfigCodeNameAsDecimal(entity As String, seriesName As String, config As String, codeName As Double, codeNameOper As ComparisonFunctions.OperTypes) As IBomRef

        Dim bomRefListforSeriesByConfig As List(Of IBomRef) = GetBomRefListByEntitySeriesConfig(entity, seriesName, config)
        Return bomRefListforSeriesByConfig.FirstOrDefault(Function(p) ComparisonFunctions.CompareItems(Val(p.CodeName), codeNameOper, codeName))

    End Function

    ''' <summary>
    ''' Returns the additional charges for a book code under a price version, loading them once per
    ''' bookcode and price version pair. Unlike the bom_ref deduction lookup, a failure here is
    ''' logged and then rethrown to the caller.
    ''' </summary>
    Public Function GetBookCodeAddCharges(bookcode As String, priceVersion As String) As List(Of IBookCodeAddCharge)

        Try
            Dim added As Object = Nothing


            ' For example, bookcode BK1 with price version V2 gives the key "BK1|V2". A Nothing
            ' argument formats as empty, so (Nothing, "V2") and ("", "V2") share the key "|V2".
            Dim bookCodeAddChargeLookupKey As String = String.Format("{0}|{1}", bookcode, priceVersion)

            Dim bookCodeAddChargeList As List(Of IBookCodeAddCharge)

            SyncLock m_cache
                If m_cache.TryGetValue(DataManagerCache.CacheType.BookCodeAddCharge, bookCodeAddChargeLookupKey, added) Then
                    ' CType throws if something other than a charge list was stored under this
                    ' key; that exception is logged and rethrown below.
                    bookCodeAddChargeList = CType(added, List(Of IBookCodeAddCharge))
                Else
                    bookCodeAddChargeList = New List(Of IBookCodeAddCharge)

                    ' Must create and add to cache.

                    Dim selectString As String = String.Format(JBOOKADD_SELECT_TEMPLATE, bookcode?.Replace("'", "''"), priceVersion?.Replace("'", "''"))
                    Using reader As IDataReader = CreateDataReaderFromText(selectString)

                        If reader IsNot Nothing Then
                            Dim ordinals As Dictionary(Of String, Integer) = Nothing
                            ' As in the bom_ref loader, the ordinal map comes from the first
                            ' charge query and is reused for all later ones.
                            If m_cache.TryGetValue(DataManagerCache.CacheType.BookCodeAddCharge, JBookAddKeys.Ordinals, added) Then
                                ordinals = added
                            Else
                                ordinals = DataReaderFunctions.GetOrdinals(reader)
                                m_cache.Add(DataManagerCache.CacheType.BookCodeAddCharge, JBookAddKeys.Ordinals, ordinals)
                            End If
                            Dim addDescOrdinal As Integer = DataReaderFunctions.GetOrdinal(ordinals, "add_desc")
                            Dim addOnOrdinal As Integer = DataReaderFunctions.GetOrdinal(ordinals, "add_on")
                            Dim custPricingGrpOrdinal As Integer = DataReaderFunctions.GetOrdinal(ordinals, "cust_pricing_grp")
                            Dim inEntityOrdinal As Integer = DataReaderFunctions.GetOrdinal(ordinals, "in_entity")
                            Dim promoCodeOrdinal = DataReaderFunctions.GetOrdinal(ordinals, "promo_code")

                            While reader.Read()
                                ' Each charge carries the requested bookcode and price version
                                ' rather than values read from the row. The customer pricing group
                                ' and entity columns are read with "*" passed as the extra
                                ' argument of the string helper.
                                bookCodeAddChargeList.Add(New BookCodeAddCharge(bookcode,
                                                                                 DataReaderFunctions.GetStringFromDataReader(reader, addDescOrdinal),
                                                                                 DataReaderFunctions.GetDoubleFromDataReader(reader, addOnOrdinal),
                                                                                 priceVersion,
                                                                                 DataReaderFunctions.GetStringFromDataReader(reader, custPricingGrpOrdinal, "*"),
                                                                                 DataReaderFunctions.GetStringFromDataReader(reader, inEntityOrdinal, "*"),
                                                                                 DataReaderFunctions.GetStringFromDataReader(reader, promoCodeOrdinal)))
                            End While
                        End If
                    End Using

                    ' The list is cached even when it is empty or the reader was Nothing, so a
                    ' bookcode with no charges is not queried again.
                    m_cache.Add(DataManagerCache.CacheType.BookCodeAddCharge, bookCodeAddChargeLookupKey, bookCodeAddChargeList)
                End If
            End SyncLock

            ' A new list is returned so that callers can add or remove entries without changing
            ' the cached list; the charge objects themselves are still shared with the cache.
            Return New List(Of IBookCodeAddCharge)(bookCodeAddChargeList)

        Catch ex As Exception
            m_logger.ErrorException($"bookcode={bookcode}, priceVersion={priceVersion}", ex)
            Throw
        End Try

    End Function


    ''' <summary>
    ''' Loads and caches every book code that belongs to a generic, keyed by the generic name under
    ''' the BookCode cache type. It returns the cached list itself, so callers copy it before
    ''' changing it, as GetBookCodesByGeneric does. A Nothing or empty name returns Nothing without
    ''' touching the cache or the database.
    ''' </summary>
    Private Function GetBookCodeListByGenericName(genericName As String) As List(Of IBookCode)

        If String.IsNullOrEmpty(genericName) Then
            Return Nothing
        End If

        ' The whole load, including the database read, runs under the m_cache lock. A second
        ' caller for the same generic waits and then finds the cached list instead of querying
        ' again. The Return inside SyncLock still releases the lock.
        SyncLock m_cache
            Dim cacheData As Object = Nothing

            Dim bookCodeListForGeneric As List(Of IBookCode) = Nothing
            If m_cache.TryGetValue(DataManagerCache.CacheType.BookCode, genericName, cacheData) Then
                bookCodeListForGeneric = cacheData
            Else
                bookCodeListForGeneric = New List(Of IBookCode)
                ' Get all of the bookcodes for the series.
                Dim selectString As String = String.Format(JBOOK_SELECT_TEMPLATE, genericName.Replace("'", "''"))
                ' Quotes in the generic name are doubled before formatting; for example, O'Neil is
                ' sent as O''Neil.
                Using reader As IDataReader = CreateDataReaderFromText(selectString)
                    If reader IsNot Nothing Then
                        Dim dictOrdinals As Dictionary(Of String, Integer) = Nothing
                        ' The ordinal map shares the BookCode cache type with the per-generic
                        ' lists, stored under JBookKeys.Ordinals, and is taken from the first
                        ' reader that was opened.
                        If m_cache.TryGetValue(DataManagerCache.CacheType.BookCode, JBookKeys.Ordinals, cacheData) Then
                            dictOrdinals = cacheData
                        Else
                            dictOrdinals = DataReaderFunctions.GetOrdinals(reader)
                            m_cache.Add(DataManagerCache.CacheType.BookCode, JBookKeys.Ordinals, dictOrdinals)
                        End If

                        Dim bookcodeNameOrdinal As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "bookcode")
                        Dim bookcodeAttr1_val1Ordinal As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "attr_val1")
                        Dim bookcodeAttr1_val2Ordinal As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "attr_val2")
                        Dim bookcodeAttr1_val3Ordinal As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "attr_val3")
                        Dim bookcodeResStrOrdinal As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "resstr")
                        Dim bookcodeMatchVal1Ordinal As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "match_val1")
                        Dim bookcodeMatchVal2Ordinal As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "match_val2")
                        Dim bookcodeMatchVal3Ordinal As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "match_val3")


                        ' 12/2020 - adding new l w hi high ranges 
                        Dim bookcodeLitesWideA1LowRangeOrdinal As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "liteswidea1")
                        Dim bookcodeLitesWideA2LowRangeOrdinal As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "liteswidea2")
                        Dim bookcodeLitesWideB1LowRangeOrdinal As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "liteswideb1")
                        Dim bookcodeLitesWideB2LowRangeOrdinal As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "liteswideb2")
                        Dim bookcodeLitesWideC1LowRangeOrdinal As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "liteswidec1")
                        Dim bookcodeLitesWideC2LowRangeOrdinal As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "liteswidec2")
                        Dim bookcodeLitesWideD1LowRangeOrdinal As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "liteswided1")
                        Dim bookcodeLitesWideD2LowRangeOrdinal As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "liteswided2")

                        ' The high-range ordinals are passed before the wide-range ones because
                        ' the BookCode constructor takes the eight high values first. The trailing
                        ' numbers on the arguments below count positions within that run of
                        ' sixteen.
                        Dim bookcodeLitesHighA1LowerRangeOrdinal As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "liteshigha1")
                        Dim bookcodeLitesHighA2LowerRangeOrdinal As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "liteshigha2")
                        Dim bookcodeLitesHighB1LowerRangeOrdinal As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "liteshighb1")
                        Dim bookcodeLitesHighB2LowerRangeOrdinal As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "liteshighb2")
                        Dim bookcodeLitesHighC1LowerRangeOrdinal As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "liteshighc1")
                        Dim bookcodeLitesHighC2LowerRangeOrdinal As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "liteshighc2")
                        Dim bookcodeLitesHighD1LowerRangeOrdinal As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "liteshighd1")
                        Dim bookcodeLitesHighD2LowerRangeOrdinal As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "liteshighd2")

                        Dim bookcodeSquare1Ordinal As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "square1")
                        Dim bookcodeSquare2Ordinal As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "square2")
                        Dim bookcodeRadius1Ordinal As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "radius1")
                        Dim bookcodeRadius2Ordinal As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "radius2")
                        Dim bookcodeText5Ordinal As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "text_5")
                        Dim bookcodeSortOrdinal As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "MIDEVIOBookCodeSort")
                        Dim bookcodeVisibleOrdinal As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "MIDEVIOVisible")
                        Dim bookcodeTitanVisibleOrdinal As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "TitanVisible")
                        Dim bookcodeVersionCode As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "version_code")
                        Dim bookcodeExclusionId As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "excl_id")
                        Dim bookcodeMaskListOrdinal As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "mask_list")
                        Dim bookcodeMaskTypeOrdinal As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "mask_type")
                        Dim bookCodeEntityListOrdinal As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "Entity_List")


                        While reader.Read()
                            ' Arguments are positional and must follow the order of the BookCode
                            ' constructor's parameters. Each instance receives Me and the generic
                            ' name. TitanVisible is read with True passed as the extra argument of
                            ' the boolean helper, while MIDEVIOVisible is read without one.
                            Dim newBookCode As IBookCode = New BookCode(Me,
                                                                        DataReaderFunctions.GetStringFromDataReader(reader, bookcodeNameOrdinal),
                                                                         DataReaderFunctions.GetStringFromDataReader(reader, bookcodeSortOrdinal),
                                                                         DataReaderFunctions.GetBooleanFromDataReader(reader, bookcodeVisibleOrdinal),
                                                                         DataReaderFunctions.GetBooleanFromDataReader(reader, bookcodeTitanVisibleOrdinal, True),
                                                                         DataReaderFunctions.GetStringFromDataReader(reader, bookcodeExclusionId),
                                                                         genericName, _
                                                                         DataReaderFunctions.GetIntegerFromDataReader(reader, bookcodeLitesHighA1LowerRangeOrdinal),   ' 0
                                                                         DataReaderFunctions.GetIntegerFromDataReader(reader, bookcodeLitesHighA2LowerRangeOrdinal),   ' 1
                                                                         DataReaderFunctions.GetIntegerFromDataReader(reader, bookcodeLitesHighB1LowerRangeOrdinal),   ' 2
                                                                         DataReaderFunctions.GetIntegerFromDataReader(reader, bookcodeLitesHighB2LowerRangeOrdinal),  ' 3
                                                                         DataReaderFunctions.GetIntegerFromDataReader(reader, bookcodeLitesHighC1LowerRangeOrdinal),  ' 4
                                                                         DataReaderFunctions.GetIntegerFromDataReader(reader, bookcodeLitesHighC2LowerRangeOrdinal),  ' 5
                                                                         DataReaderFunctions.GetIntegerFromDataReader(reader, bookcodeLitesHighD1LowerRangeOrdinal),  ' 6
                                                                         DataReaderFunctions.GetIntegerFromDataReader(reader, bookcodeLitesHighD2LowerRangeOrdinal),  ' 7
                                                                         DataReaderFunctions.GetIntegerFromDataReader(reader, bookcodeLitesWideA1LowRangeOrdinal),    ' 8
                                                                         DataReaderFunctions.GetIntegerFromDataReader(reader, bookcodeLitesWideA2LowRangeOrdinal),    ' 9
                                                                         DataReaderFunctions.GetIntegerFromDataReader(reader, bookcodeLitesWideB1LowRangeOrdinal),  ' 10
                                                                         DataReaderFunctions.GetIntegerFromDataReader(reader, bookcodeLitesWideB2LowRangeOrdinal), ' 11
                                                                         DataReaderFunctions.GetIntegerFromDataReader(reader, bookcodeLitesWideC1LowRangeOrdinal),  ' 12
                                                                         DataReaderFunctions.GetIntegerFromDataReader(reader, bookcodeLitesWideC2LowRangeOrdinal),
                                                                         DataReaderFunctions.GetIntegerFromDataReader(reader, bookcodeLitesWideD1LowRangeOrdinal),
                                                                         DataReaderFunctions.GetIntegerFromDataReader(reader, bookcodeLitesWideD2LowRangeOrdinal),
                                                                         DataReaderFunctions.GetStringFromDataReader(reader, bookcodeMaskListOrdinal),
                                                                         DataReaderFunctions.GetStringFromDataReader(reader, bookcodeMaskTypeOrdinal),
                                                                         DataReaderFunctions.GetStringFromDataReader(reader, bookcodeMatchVal1Ordinal),
                                                                         DataReaderFunctions.GetStringFromDataReader(reader, bookcodeMatchVal2Ordinal),
                                                                         DataReaderFunctions.GetStringFromDataReader(reader, bookcodeMatchVal3Ordinal),
                                                                         DataReaderFunctions.GetStringFromDataReader(reader, bookcodeVersionCode),
                                                                         DataReaderFunctions.GetIntegerFromDataReader(reader, bookcodeRadius1Ordinal),
                                                                         DataReaderFunctions.GetIntegerFromDataReader(reader, bookcodeRadius2Ordinal),
                                                                         DataReaderFunctions.GetStringFromDataReader(reader, bookcodeResStrOrdinal),
                                                                         DataReaderFunctions.GetDoubleFromDataReader(reader, bookcodeAttr1_val1Ordinal),
                                                                         DataReaderFunctions.GetDoubleFromDataReader(reader, bookcodeAttr1_val2Ordinal),
                                                                         DataReaderFunctions.GetDoubleFromDataReader(reader, bookcodeAttr1_val3Ordinal),
                                                                         DataReaderFunctions.GetIntegerFromDataReader(reader, bookcodeSquare1Ordinal),
                                                                         DataReaderFunctions.GetIntegerFromDataReader(reader, bookcodeSquare2Ordinal),
                                                                         DataReaderFunctions.GetStringFromDataReader(reader, bookcodeText5Ordinal),
                                                                         DataReaderFunctions.GetStringFromDataReader(reader, bookCodeEntityListOrdinal)
                                                                         )
                            ' Rows are kept in reader order, which is the order the later filters
                            ' see them in.
                            bookCodeListForGeneric.Add(newBookCode)
                        End While
                    End If
                End Using

                ' Stored under the generic name even when empty, so a generic with no rows, or one
                ' whose reader was Nothing, is not queried again.
                m_cache.Add(DataManagerCache.CacheType.BookCode, genericName, bookCodeListForGeneric)
            End If

            Return bookCodeListForGeneric
        End SyncLock
    End Function

    ''' <summary>
    ''' Wraps the cached book codes of one generic in a new BookCodeList, so the caller's filtering
    ''' and changes do not touch the cached list object. A Nothing or empty name, or a generic with
    ''' no rows, yields an empty list rather than Nothing. Exceptions are logged and rethrown.
    ''' </summary>
    Public Function GetBookCodesByGeneric(genericName As String) As IBookCodeList Implements IDataManager.GetBookCodesByGeneric

        Try
            Dim genericBookCodeList As New BookCodeList
            Dim bookCodeGenericListFromCache As List(Of IBookCode) = GetBookCodeListByGenericName(genericName)
            If bookCodeGenericListFromCache IsNot Nothing AndAlso bookCodeGenericListFromCache.Count > 0 Then
                genericBookCodeList.AddRange(bookCodeGenericListFromCache)
            End If

            Return genericBookCodeList

        Catch ex As Exception
            m_logger.ErrorException("genericName=" & genericName, ex)
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Collects the book codes of every generic in a product group by calling the per-generic
    ''' loader once for each, so a generic is queried only on its first request across calls. Codes
    ''' are appended generic by generic, in the enumeration order of the dictionary's values. A
    ''' Nothing dictionary gives an empty list, and generics with no codes add nothing.
    ''' </summary>
    Public Function GetBookCodesByProductGroup(productGroupId As String) As IBookCodeList Implements IDataManager.GetBookCodesByProductGroup

        Try
            Dim bookCodeListByProductGroup As New BookCodeList
            Dim genericsByProductGroup As Dictionary(Of String, IGeneric) = GetGenericsByProductGroup(productGroupId)

            If genericsByProductGroup IsNot Nothing Then
                For Each generic As IGeneric In genericsByProductGroup.Values
                    Dim bookCodeGenericListFromCache As List(Of IBookCode) = GetBookCodeListByGenericName(generic.Name)
                    If bookCodeGenericListFromCache IsNot Nothing AndAlso bookCodeGenericListFromCache.Count > 0 Then
                        bookCodeListByProductGroup.AddRange(bookCodeGenericListFromCache)
                    End If
                Next


            End If


            Return bookCodeListByProductGroup

        Catch ex As Exception
            m_logger.ErrorException("productGroupId=" & productGroupId, ex)
            Throw
        End Try

    End Function


    ''' <summary>
    ''' Maps a book code to its generic with a direct j_book query. Unlike the list loaders, this
    ''' result is not cached, so each call costs one database round trip. Only the first returned
    ''' row is used. When no row comes back, genericName is set to String.Empty; an empty id returns
    ''' False and leaves genericName unchanged.
    ''' </summary>
    Private Function TryGetGenericFromBookCode(bookcodeId As String, ByRef genericName As String) As Boolean
        If String.IsNullOrEmpty(bookcodeId) Then
            Return False
        End If

        ' Doubling the quotes keeps the id inside the SQL literal; for example, AB'1 is sent as
        ' 'AB''1'.
        Dim selectString As String = String.Format("SELECT generic_item_no FROM j_book WHERE bookcode = '{0}' ", bookcodeId.Replace("'", "''"))
        Using reader As IDataReader = CreateDataReaderFromText(selectString)
            If (reader IsNot Nothing) AndAlso reader.Read() Then
                genericName = reader.GetString(0)
                Return True
            End If
        End Using

        genericName = String.Empty
        Return False
    End Function

    ''' <summary>
    ''' Resolves the generic first because book codes are loaded and cached only per generic. An
    ''' empty id, or an id with no j_book row, returns Nothing. Nothing is passed as the price
    ''' version to GetBookCode.
    ''' </summary>
    Public Function GetBookCodeById(operatingMode As OperatingModes, bookcodeId As String) As IBookCode Implements IDataManager.GetBookCodeById
        If String.IsNullOrEmpty(bookcodeId) Then
            Return Nothing
        End If

        Dim genericName As String = String.Empty
        If Not TryGetGenericFromBookCode(bookcodeId, genericName) Then
            Return Nothing
        End If

        Return GetBookCode(operatingMode, bookcodeId, genericName, Nothing)
    End Function

    ''' <summary>
    ''' Uses the same generic lookup as the two-argument overload, then passes the price version on
    ''' to the filter.
    ''' </summary>
    Public Function GetBookCodeById(operatingMode As OperatingModes, bookcodeId As String, priceVersion As String) As IBookCode Implements IDataManager.GetBookCodeById
        If String.IsNullOrEmpty(bookcodeId) Then
            Return Nothing
        End If

        Dim genericName As String = String.Empty
        If Not TryGetGenericFromBookCode(bookcodeId, genericName) Then
            Return Nothing
        End If

        Return GetBookCode(operatingMode, bookcodeId, genericName, priceVersion)

    End Function

    ''' <summary>
    ''' Same as the price-version overload, but calls the GetBookCode overload that gives
    ''' checkVisibility to the filter.
    ''' </summary>
    Public Function GetBookCodeById(operatingMode As OperatingModes, bookcodeId As String, priceVersion As String, checkVisibility As Boolean) As IBookCode Implements IDataManager.GetBookCodeById
        If String.IsNullOrEmpty(bookcodeId) Then
            Return Nothing
        End If

        Dim genericName As String = String.Empty
        If Not TryGetGenericFromBookCode(bookcodeId, genericName) Then
            Return Nothing
        End If

        Return GetBookCode(operatingMode, bookcodeId, genericName, priceVersion, checkVisibility)

    End Function


    ''' <summary>
    ''' Finds one book code by id within its generic's cached list. The list is filtered by
    ''' operating mode, id and price version, with every other criterion left Nothing. An empty id
    ''' or generic returns Nothing before anything is loaded, and the result is Nothing when no code
    ''' passes the filter.
    ''' </summary>
    Public Function GetBookCode(operatingMode As OperatingModes, bookcodeId As String, genericName As String, priceVersion As String) As IBookCode Implements IDataManager.GetBookCode

        If String.IsNullOrEmpty(bookcodeId) OrElse String.IsNullOrEmpty(genericName) Then
            Return Nothing
        End If

        Dim bookCode As IBookCode = Nothing

        Try

            Dim bookCodes As IBookCodeList = GetBookCodesByGeneric(genericName)

            Dim filteredBookCodes As IBookCodeList = bookCodes.GetFilteredList(Me, _
                                                                            operatingMode, _
                                                                            bookcodeId, _
                                                                            Nothing, _
                                                                            Nothing, _
                                                                            Nothing, _
                                                                            priceVersion, _
                                                                            Nothing, _
                                                                            Nothing, _
                                                                            Nothing, _
                                                                            Nothing, _
                                                                            Nothing, _
                                                                            Nothing, _
                                                                            Nothing, _
                                                                            Nothing, _
                                                                            Nothing, _
                                                                            Nothing, _
                                                                            Nothing, _
                                                                            Nothing, _
                                                                            Nothing, _
                                                                            Nothing, _
                                                                            Nothing)

            ' Only the first item the filtered list yields is used; any further matches are
            ' ignored.
            filteredBookCodes.TryGetNextItem(bookCode)

        Catch ex As Exception
            m_logger.ErrorException($"bookcodeId={bookcodeId}, genericName={genericName}, priceVersion={priceVersion}", ex)
            Throw
        End Try

        Return bookCode

    End Function

    ''' <summary>
    ''' Performs the same lookup and passes checkVisibility as the last filter argument. With an
    ''' empty genericName, the per-generic loader returns Nothing and GetBookCodesByGeneric turns
    ''' that into an empty list, so there is nothing to filter.
    ''' </summary>
    Public Function GetBookCode(operatingMode As OperatingModes, bookcodeId As String, genericName As String, priceVersion As String, checkVisibility As Boolean) As IBookCode Implements IDataManager.GetBookCode

        Dim bookCode As IBookCode = Nothing

        Try

            Dim bookCodes As IBookCodeList = GetBookCodesByGeneric(genericName)

            Dim filteredBookCodes As IBookCodeList = bookCodes.GetFilteredList(Me,
                                                                            operatingMode,
                                                                            bookcodeId,
                                                                            Nothing,
                                                                            Nothing,
                                                                            Nothing,
                                                                            priceVersion,
                                                                            Nothing,
                                                                            Nothing,
                                                                            Nothing,
                                                                            Nothing,
                                                                            Nothing,
                                                                            Nothing,
                                                                            Nothing,
                                                                            Nothing,
                                                                            Nothing,
                                                                            Nothing,
                                                                            Nothing,
                                                                            Nothing,
                                                                            Nothing,
                                                                            Nothing,
                                                                            checkVisibility)

            filteredBookCodes.TryGetNextItem(bookCode)

        Catch ex As Exception
            m_logger.ErrorException($"bookcodeId={bookcodeId}, genericName={genericName}, priceVersion={priceVersion}, checkVisibility={checkVisibility}", ex)
            Throw
        End Try

        Return bookCode

    End Function


    ''' <summary>
    ''' Returns the first book code of a generic that passes every criterion supplied: size values
    ''' with optional minimum and maximum, up to three match values, visibility, mask type, mask
    ''' list and a book code fragment. Criteria left Nothing reach GetFilteredList as Nothing. The
    ''' mask and fragment tests are built here as extra predicates.
    ''' </summary>
    Public Function FindBookCode(operatingMode As OperatingModes,
                              genericName As String,
                              Optional bookcodeFragment As String = Nothing,
                              Optional priceVersion As String = Nothing,
                              Optional sizeVal1 As Nullable(Of Double) = Nothing,
                              Optional sizeVal1Min As Nullable(Of Double) = Nothing,
                              Optional sizeVal1Max As Nullable(Of Double) = Nothing,
                              Optional sizeVal2 As Nullable(Of Double) = Nothing,
                              Optional sizeVal2Min As Nullable(Of Double) = Nothing,
                              Optional sizeVal2Max As Nullable(Of Double) = Nothing,
                              Optional sizeVal3 As Nullable(Of Double) = Nothing,
                              Optional sizeVal3Min As Nullable(Of Double) = Nothing,
                              Optional sizeVal3Max As Nullable(Of Double) = Nothing,
                              Optional matchVal1 As String = Nothing,
                              Optional matchVal2 As String = Nothing,
                              Optional matchVal3 As String = Nothing,
                              Optional checkVisibility As Nullable(Of Boolean) = Nothing,
                              Optional maskType As String = Nothing,
                              Optional maskList As String = Nothing) As IBookCode Implements IDataManager.FindBookCode

        If String.IsNullOrEmpty(genericName) Then
            Return Nothing
        End If

        Try

            Dim bookCodes As IBookCodeList = GetBookCodesByGeneric(genericName)
            ' Stays Nothing when no mask or fragment criterion is given, so the filter receives
            ' Nothing rather than an empty predicate list.
            Dim additionalFilters As List(Of Predicate(Of IBookCode)) = Nothing
            If String.IsNullOrEmpty(maskType) = False OrElse
                String.IsNullOrEmpty(maskList) = False OrElse
                bookcodeFragment IsNot Nothing Then
                additionalFilters = New List(Of Predicate(Of IBookCode))
                If String.IsNullOrEmpty(maskType) = False Then
                    ' Compares the whole mask type string.
                    additionalFilters.Add(Function(p) p.MaskType = maskType)
                End If
                If String.IsNullOrEmpty(maskList) = False Then
                    ' A book code matches when one comma-separated entry of its mask list equals
                    ' maskList exactly, or when its mask list is the wildcard "*". For example,
                    ' mask list "A,B" matches "B" but not "A,B". Entries are not trimmed, so "A,
                    ' B" yields " B", which does not match "B".
                    additionalFilters.Add(Function(p) (p.MaskList.Split(New Char() {","c}).Contains(maskList)) OrElse (p.MaskList = "*"))
                End If
                ' The check is IsNot Nothing rather than emptiness, so an empty fragment is still
                ' added and matches every code, because any string contains the empty string.
                If bookcodeFragment IsNot Nothing Then
                    additionalFilters.Add(Function(p) p.BookCode.Contains(bookcodeFragment))
                End If
            End If

            ' This GetFilteredList call takes the predicate list as its third argument, so the
            ' price version sits one position later than in the GetBookCode calls.
            Dim filteredBookCodes As IBookCodeList = bookCodes.GetFilteredList(Me,
                                                                            operatingMode,
                                                                            additionalFilters,
                                                                            Nothing,
                                                                            Nothing,
                                                                            Nothing,
                                                                            Nothing,
                                                                            priceVersion,
                                                                            Nothing,
                                                                            Nothing,
                                                                            sizeVal1,
                                                                            sizeVal1Min,
                                                                            sizeVal1Max,
                                                                            sizeVal2,
                                                                            sizeVal2Min,
                                                                            sizeVal2Max,
                                                                            sizeVal3,
                                                                            sizeVal3Min,
                                                                            sizeVal3Max,
                                                                            matchVal1,
                                                                            matchVal2,
                                                                            matchVal3,
                                                                            checkVisibility)

            Dim bookCode As IBookCode = Nothing
            ' When no item passes, control falls through to the Nothing return after the Try
            ' block.
            If filteredBookCodes.TryGetNextItem(bookCode) Then
                Return bookCode
            End If

        Catch ex As Exception
            ' The message records every argument of the search before the exception is rethrown to
            ' the caller.
            m_logger.ErrorException($"genericName={genericName}, bookcodeFragment={bookcodeFragment}, priceVersion={priceVersion}, sizeVal1={sizeVal1}, sizeVal1Min={sizeVal1Min}, sizeVal1Max={sizeVal1Max}, sizeVal2={sizeVal2}, sizeVal2Min={sizeVal2Min}, sizeVal2Max={sizeVal2Max}, sizeVal3={sizeVal3}, sizeVal3Min={sizeVal3Min}, sizeVal3Max={sizeVal3Max}, matchVal1={matchVal1}, matchVal2={matchVal2}, matchVal3={matchVal3}, checkVisibility={checkVisibility}, maskType={maskType}, maskList={maskList}", ex)
            Throw
        End Try

        Return Nothing

    End Function


End Class
