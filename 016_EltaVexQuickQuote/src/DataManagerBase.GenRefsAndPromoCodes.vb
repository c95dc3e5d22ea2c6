' Loads reference data (gen refs, attribute pick and line records, NFRC control rows, per-customer
' promo codes and SHGC/VLT rows) by building SQL text from templates and reading the rows into
' model objects. Most lookups hold the shared m_cache lock while they check the cache, run the
' query and store the result, so cache misses of every type run one at a time. Gen refs are kept
' in a master dictionary and m_cache only records which exact or prefix lookups have already been
' queried. Promo codes and SHGC/VLT rows are cached as whole lists per key, together with one
' column-ordinal map per cache type. Errors are logged with the call's arguments and rethrown
' unchanged.
Imports System.Collections.Generic
Imports System.Data
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.Model
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs

Partial Public MustInherit Class DataManagerBase
    Implements IDataManager


#Region "private members"

#End Region

    ''' <summary>
    ''' Doubles every single quote so the value can sit inside a '...' literal in the SQL text, e.g.
    ''' a'b becomes a''b. Nothing passes through as Nothing, which String.Format then writes as an
    ''' empty string.
    ''' </summary>
    Private Shared Function EscapeSqlLiteral(value As String) As String
        If value Is Nothing Then Return Nothing
        Return value.Replace("'", "''")
    End Function

#Region "public methods"
    ''' <summary>
    ''' Returns the gen ref whose look_up equals the argument, or Nothing if there is none. The gen
    ''' ref itself lives in the master list; m_cache only marks that this lookup has already been
    ''' queried.
    ''' </summary>
    Public Function GetGenRefByExactMatch(lookup As String) As IGenRef  Implements IDataManager.GetGenRefByExactMatch
        Try
            ' The "=|" prefix keeps exact-match markers apart from the "LIKE|" prefix markers,
            ' which share the same GenRef cache type.
            Dim sKey As String = "=|" & lookup
            Dim rtnValue As IGenRef = Nothing
            ' Fetched outside the lock, but every Add to it below happens while m_cache is locked.
            Dim masterList As Dictionary(Of String, IGenRef) = Me.GetGenRefMasterList()

            SyncLock m_cache
                ' A marker here means the database was already asked. If that query found no row,
                ' the master list has no entry either, so Nothing is returned again without
                ' another query.
                If m_cache.ContainsKey(DataManagerCache.CacheType.GenRef, sKey) Then
                    CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.GenRef, CachePerformanceCounterManager.CacheActionType.Hit)
                    masterList.TryGetValue(lookup, rtnValue)
                Else
                    ' An entry added by an earlier prefix query is also found here. The lookup
                    ' still counts as a hit and gets its marker below, without a database round
                    ' trip.
                    If masterList.TryGetValue(lookup, rtnValue) Then
                        CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.GenRef, CachePerformanceCounterManager.CacheActionType.Hit)
                    Else
                        CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.GenRef, CachePerformanceCounterManager.CacheActionType.Miss)
                        ' Only a single row is read, so if look_up matches more than one row,
                        ' which row is used depends on the database.
                        Dim sql As String = String.Format("SELECT genrefID, char_ref, dec_ref FROM gen_ref WHERE look_up = '{0}'", EscapeSqlLiteral(lookup))
                        Using rdr As IDataReader = CreateDataReaderFromText(sql)
                            If rdr IsNot Nothing Then
                                ' Get the column ordinals
                                Dim dictOrds As Dictionary(Of String, Integer) = GetOrdinals(rdr)

                                Dim charRef As Integer = GetOrdinal(dictOrds, "char_ref")
                                Dim decRef As Integer = GetOrdinal(dictOrds, "dec_ref")
                                Dim genrefid As Integer = GetOrdinal(dictOrds, "genrefID")

                                If rdr IsNot Nothing Then
                                    If rdr.Read() Then
                                        rtnValue = New GenRef(GetStringFromDataReader(rdr, genrefid),
                                                              lookup,
                                                              GetStringFromDataReader(rdr, charRef),
                                                              GetStringFromDataReader(rdr, decRef))
                                        ' Add is reached only after TryGetValue failed for this
                                        ' key under the lock, so no second entry is added for the
                                        ' same lookup.
                                        masterList.Add(lookup, rtnValue)
                                    End If
                                End If
                            End If
                        End Using
                    End If
                    ' The marker is added whether or not a row was found, so a lookup with no
                    ' match is not queried again.
                    m_cache.Add(DataManagerCache.CacheType.GenRef, sKey, Nothing)
                    CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.GenRef, CachePerformanceCounterManager.CacheActionType.Add)
                End If
            End SyncLock

            Return rtnValue
        Catch ex As Exception
            ' The exception is logged with its lookup value and then rethrown unchanged, so
            ' callers still see the original failure.
            m_logger.ErrorException("lookup=" & lookup, ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns every gen ref whose look_up starts with the prefix, compared without regard to case.
    ''' There is no Try block here, so errors reach the caller without being logged at this level.
    ''' </summary>
    Public Function GetGenRefListByBegins(lookupBegins As String) As List(Of IGenRef)  Implements IDataManager.GetGenRefListByBegins
        Dim sKey As String = "LIKE|" & lookupBegins
        Dim masterList As Dictionary(Of String, IGenRef) = Me.GetGenRefMasterList()
        Dim rtnValues As List(Of IGenRef) = Nothing

        SyncLock m_cache
            If m_cache.ContainsKey(DataManagerCache.CacheType.GenRef, sKey) Then
                CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.GenRef, CachePerformanceCounterManager.CacheActionType.Hit)
                Dim filters As New List(Of Predicate(Of IGenRef))
                ' The cached path filters the whole master list, including entries added by
                ' exact-match calls and other prefixes. StartsWith ignores case, as the query's
                ' LIKE does.
                filters.Add(Function (itemIn As IGenRef) (itemIn.LookUp.StartsWith(lookupBegins, StringComparison.OrdinalIgnoreCase)))
                rtnValues = ListFunctions.FilterDictionaryToList(Of String, IGenRef)(masterList, filters)
            Else
                CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.GenRef, CachePerformanceCounterManager.CacheActionType.Miss)
                rtnValues = New List(Of IGenRef)
                ' On a fresh query, ORDER BY puts the rows in look_up order, so GetGenRefByBegins
                ' takes the lowest look_up.
                Dim sql As String = String.Format("SELECT genrefID, look_up, char_ref, dec_ref FROM gen_ref WHERE look_up LIKE '{0}%' ORDER BY look_up", EscapeSqlLiteral(lookupBegins))
                Using rdr As IDataReader = CreateDataReaderFromText(sql)
                    If rdr IsNot Nothing Then
                        ' Get the column ordinals
                        Dim dictOrds As Dictionary(Of String, Integer) = GetOrdinals(rdr)

                        Dim charRef As Integer = GetOrdinal(dictOrds, "char_ref")
                        Dim decRef As Integer = GetOrdinal(dictOrds, "dec_ref")
                        Dim genrefid As Integer = GetOrdinal(dictOrds, "genrefID")
                        Dim lookupValue As Integer = GetOrdinal(dictOrds, "look_up")

                        Do While rdr.Read()
                            Dim lookup As String = GetStringFromDataReader(rdr, lookupValue)
                            Dim newGenRef As IGenRef = Nothing
                            ' A row already in the master list reuses that instance, so repeated
                            ' lookups hand out the same object for a given look_up.
                            If Not masterList.TryGetValue(lookup, newGenRef) Then
                                newGenRef = New GenRef(GetStringFromDataReader(rdr, genrefid),
                                                       lookup,
                                                       GetStringFromDataReader(rdr, charRef),
                                                       GetStringFromDataReader(rdr, decRef))
                                masterList.Add(lookup, newGenRef)
                            End If
                            ' LIKE also reads % and _ in the prefix as wildcards; only look_up values
                            ' that begin with the prefix itself are returned, as the cached path does.
                            If lookup.StartsWith(lookupBegins, StringComparison.OrdinalIgnoreCase) Then rtnValues.Add(newGenRef)
                        Loop
                    End If
                End Using
                ' The marker is stored even when no rows came back. A later call with the same
                ' prefix then takes the cached path and filters the master list instead of
                ' querying again.
                m_cache.Add(DataManagerCache.CacheType.GenRef, sKey, Nothing)
                CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.GenRef, CachePerformanceCounterManager.CacheActionType.Add)
            End If
        End SyncLock

        Return rtnValues
    End Function

    ''' <summary>
    ''' Returns the first gen ref for the prefix, or Nothing if there is none.
    ''' </summary>
    Public Function GetGenRefByBegins(lookupBegins As String) As IGenRef  Implements IDataManager.GetGenRefByBegins
        Try
            Dim genRefList As List(Of IGenRef) = GetGenRefListByBegins(lookupBegins)
            If genRefList.Count > 0 Then
                Return genRefList(0)
            Else
                Return Nothing
            End If
        Catch ex As Exception
            m_logger.ErrorException("lookupBegins=" & lookupBegins, ex)
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Narrows the prefix matches to those whose look_up is at or after lookupGE, then returns the
    ''' first one left.
    ''' </summary>
    Public Function GetGenRefByBeginsAndGE(lookupBegins As String, lookupGE As String) As IGenRef  Implements IDataManager.GetGenRefByBeginsAndGE
        Try
            Dim genRefList As List(Of IGenRef) = GetGenRefListByBegins(lookupBegins)
            If genRefList.Count > 0 Then
                Dim filters As New List(Of Predicate(Of IGenRef))
                ' The comparison is ordinal, so it is case-sensitive and character by character.
                ' For example, with lookupGE "AB5", "AB7" is kept but "AB10" is dropped, because
                ' '1' sorts before '5'.
                filters.Add(Function (itemIn As IGenRef) StringComparer.Ordinal.Compare(itemIn.LookUp, lookupGE) >= 0)

                genRefList = ListFunctions.FilterList(Of IGenRef)(genRefList, filters)
            End If

            If genRefList.Count > 0 Then
                Return genRefList(0)
            Else
                Return Nothing
            End If
        Catch ex As Exception
            m_logger.ErrorException(String.Format("lookupBegins={0}, lookupGE={1}", lookupBegins, lookupGE), ex)
            Throw
        End Try
    End Function
    Public Function GetJAttrPickRecord(pickCode As String, setCode As String) As JAttrPickData  Implements IDataManager.GetJAttrPickRecord
        ' Returns Nothing before touching the cache when either code is Nothing or empty.
        If String.IsNullOrEmpty(pickCode) OrElse String.IsNullOrEmpty(setCode) Then Return Nothing
        Try
            Dim temp As JAttrPickData = Nothing
            ' The key is built from the caller's codes before '*' is replaced below, so "A*" and
            ' "A%" are cached under different keys.
            Dim sKey As String = "BySetCode::" & pickCode & "::" & setCode
            Dim objTest As Object = Nothing
            SyncLock m_cache
                If m_cache.TryGetValue(DataManagerCache.CacheType.JAttrPick, sKey, objTest) Then
                    temp = DirectCast(objTest, JAttrPickData)
                Else
                    ' '*' is turned into '%' before the codes are put into the template. The catch
                    ' block therefore logs the replaced values.
                    pickCode = pickCode.Replace("*"c, "%"c)
                    setCode = setCode.Replace("*"c, "%"c)
                    Dim sql As String = String.Format(JATTRPICK_SELECT_TEMPLATE_BY_PICKCODE_SETCODE, EscapeSqlLiteral(pickCode), EscapeSqlLiteral(setCode))
                    Using rdr As IDataReader = CreateDataReaderFromText(sql)
                        If rdr IsNot Nothing Then
                            If rdr.Read() Then
                                ' Only the first row is used. TitanVisible is read with True as
                                ' its fallback, unlike epcvisible.
                                temp = New JAttrPickData(Me,
                                                         GetStringFromDataReader(rdr, "pick_code"),
                                                         GetIntegerFromDataReader(rdr, "seq_no"),
                                                         GetStringFromDataReader(rdr, "set_code"),
                                                         GetIntegerFromDataReader(rdr, "setting_lx_id"),
                                                         GetIntegerFromDataReader(rdr, "set_fdesc_lx_id"),
                                                         GetIntegerFromDataReader(rdr, "set_sdesc_lx_id"),
                                                         GetBooleanFromDataReader(rdr, "active"),
                                                         GetStringFromDataReader(rdr, "excl_type"),
                                                         GetStringFromDataReader(rdr, "excl_mask"),
                                                         GetStringFromDataReader(rdr, "val_entity"),
                                                         GetStringFromDataReader(rdr, "excl_cmnt"),
                                                         GetStringFromDataReader(rdr, "epcgraphic"),
                                                         GetBooleanFromDataReader(rdr, "epcvisible"),
                                                         GetBooleanFromDataReader(rdr, "TitanVisible", True),
                                                         GetStringFromDataReader(rdr, "dependentattributes"),
                                                         GetIntegerFromDataReader(rdr, "set_tdesc_lx_id"))
                            End If
                        End If
                    End Using
                    ' A Nothing result is stored as well, and a later hit returns it through
                    ' DirectCast without querying again.
                    m_cache.Add(DataManagerCache.CacheType.JAttrPick, sKey, temp)
                End If
            End SyncLock
            Return temp
        Catch ex As Exception
            m_logger.ErrorException(String.Format("pickCode={0}, setCode={1}", pickCode, setCode), ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Reads every row for the pick code, turns each row's setting_lx_id into text in the current
    ''' language, and returns the first row whose text equals setting, ignoring case. Nothing is
    ''' returned when no row matches. This method does not use the cache, so every call queries the
    ''' database and looks up a string for each row until one matches.
    ''' </summary>
    Public Function GetJAttrPickRecordBySetting(pickCode As String, setting As String) As JAttrPickData  Implements IDataManager.GetJAttrPickRecordBySetting
        Try
            Dim sql As String = String.Format(JATTRPICK_SELECT_TEMPLATE_BY_PICKCODE, EscapeSqlLiteral(pickCode))
            Dim rslt As JAttrPickData = Nothing
            ' The language is read once, so every row in this call is matched in the same
            ' language.
            Dim languageId As Integer = Me.GetLanguageId()
            Using rdr As IDataReader = CreateDataReaderFromText(sql)
                If rdr IsNot Nothing Then
                    While rdr.Read()
                        Dim settingString As String = Me.GetStringForLxId(languageId, GetIntegerFromDataReader(rdr, "setting_lx_id"))
                        If String.Equals(setting, settingString, StringComparison.OrdinalIgnoreCase) Then
                            rslt = New JAttrPickData(Me,
                                                     GetStringFromDataReader(rdr, "pick_code"),
                                                     GetIntegerFromDataReader(rdr, "seq_no"),
                                                     GetStringFromDataReader(rdr, "set_code"),
                                                     GetIntegerFromDataReader(rdr, "setting_lx_id"),
                                                     GetIntegerFromDataReader(rdr, "set_fdesc_lx_id"),
                                                     GetIntegerFromDataReader(rdr, "set_sdesc_lx_id"),
                                                     GetBooleanFromDataReader(rdr, "active"),
                                                     GetStringFromDataReader(rdr, "excl_type"),
                                                     GetStringFromDataReader(rdr, "excl_mask"),
                                                     GetStringFromDataReader(rdr, "val_entity"),
                                                     GetStringFromDataReader(rdr, "excl_cmnt"),
                                                     GetStringFromDataReader(rdr, "epcgraphic"),
                                                     GetBooleanFromDataReader(rdr, "epcvisible"),
                                                     GetBooleanFromDataReader(rdr, "TitanVisible", True),
                                                     GetStringFromDataReader(rdr, "dependentattributes"),
                                                     GetIntegerFromDataReader(rdr, "set_tdesc_lx_id"))
                            ' Stops at the first match, so rows later in the result are never
                            ' turned into text.
                            Exit While
                        End If
                    End While
                End If
            End Using
            Return rslt
        Catch ex As Exception
            m_logger.ErrorException(String.Format("pickCode={0}, setting={1}", pickCode, setting), ex)
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Returns the first matching attribute line, or Nothing if there is none. Like the setting
    ''' lookup, it queries the database on every call.
    ''' </summary>
    Public Function GetJAttrLineData(genericName As String, attrNo As Integer, setCode As String) As JAttrLineData  Implements IDataManager.GetJAttrLineData
        Try
            ' attrNo is an Integer and is formatted straight into the SQL. Only the two string
            ' arguments go through quote escaping.
            Dim sql As String = String.Format(JATTRLINE_SELECT_TEMPLATE_BY_GENERIC_ATTRNO_SETCODE, EscapeSqlLiteral(genericName), attrNo, EscapeSqlLiteral(setCode))
            Dim temp As JAttrLineData = Nothing
            Using rdr As IDataReader = CreateDataReaderFromText(sql)
                If rdr IsNot Nothing Then
                    If rdr.Read() Then
                        ' Unlike JAttrPickData, this constructor is not given set_tdesc_lx_id.
                        temp = New JAttrLineData(Me,
                                                 GetStringFromDataReader(rdr, "generic_item_no"),
                                                 GetIntegerFromDataReader(rdr, "attr_no"),
                                                 GetIntegerFromDataReader(rdr, "seq_no"),
                                                 GetStringFromDataReader(rdr, "set_code"),
                                                 GetIntegerFromDataReader(rdr, "setting_lx_id"),
                                                 GetIntegerFromDataReader(rdr, "set_fdesc_lx_id"),
                                                 GetIntegerFromDataReader(rdr, "set_sdesc_lx_id"),
                                                 GetBooleanFromDataReader(rdr, "active"),
                                                 GetStringFromDataReader(rdr, "excl_type"),
                                                 GetStringFromDataReader(rdr, "excl_mask"),
                                                 GetStringFromDataReader(rdr, "val_entity"),
                                                 GetStringFromDataReader(rdr, "excl_cmnt"),
                                                 GetStringFromDataReader(rdr, "epcgraphic"),
                                                 GetBooleanFromDataReader(rdr, "epcvisible"),
                                                 GetBooleanFromDataReader(rdr, "TitanVisible", True),
                                                 GetStringFromDataReader(rdr, "dependentattributes"))
                    End If
                End If
            End Using
            Return temp
        Catch ex As Exception
            m_logger.ErrorException(String.Format("genericName={0}, attrNo={1}, setCode={2}", genericName, attrNo, setCode), ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns a reader of NFRC control rows for the generic item. If the command yields no reader,
    ''' it retries with the '*' generic name. The reader is handed to the caller without being
    ''' disposed here.
    ''' </summary>
    Public Function GetJNfrcControl(genericName As String) As IDataReader  Implements IDataManager.GetJNfrcControl
        Try
            Dim rtnValue As IDataReader = Nothing
            Using dmc As New DataManagerCommands.GetJNfrcControl(Connection, genericName)
                rtnValue = dmc.GetReader()
            End Using

            ' When nothing is returned for the generic item, fall back to '*'
            If rtnValue Is Nothing Then
                Using dmc As New DataManagerCommands.GetJNfrcControl(Connection, "*")
                    rtnValue = dmc.GetReader()
                End Using
            End If

            ' This is still Nothing when neither the item nor '*' yields a reader.
            Return rtnValue
        Catch ex As Exception
            m_logger.ErrorException("genericName=" & genericName, ex)
            Throw
        End Try
    End Function
#End Region

#Region "j_price_promo"
    ''' <summary>
    ''' Chooses where a customer's promo rows come from. Customer info is tried first when it
    ''' reports data for this customer; the database is used only if that gave no reader and
    ''' m_jPricePromoExists is set. Otherwise the result is Nothing.
    ''' </summary>
    Private Function GetPromoCodeDataReaderByCustomerNumber(customerNumber As String) As IDataReader
        Dim rdr As IDataReader = Nothing
        ' If CustomerHasData is True but GetJPricePromoData still returns Nothing, the code falls
        ' through to the database query below.
        If m_custInfo.CustomerHasData(customerNumber) Then
            rdr = m_custInfo.GetJPricePromoData(customerNumber)
        End If
        If rdr Is Nothing Then
            'Get data from db.
            If m_jPricePromoExists Then
                Dim sql As String = String.Format(JPRICEPROMO_SELECT_TEMPLATE, EscapeSqlLiteral(customerNumber))
                rdr = CreateDataReaderFromText(sql)
            End If
        End If
        Return rdr
    End Function

    ''' <summary>
    ''' Loads and caches the promo code list for one customer number. A Nothing or empty number
    ''' returns Nothing, not an empty list.
    ''' </summary>
    Private Function GetPromoCodeListByCustomerNumber(customerNumber As String) As List(Of IPromoCode)
        If String.IsNullOrEmpty(customerNumber) Then Return Nothing
        Dim temp As Object = Nothing
        Dim rtnValues As List(Of IPromoCode)
        SyncLock m_cache
            ' The list returned on a hit is the cached instance itself, so anything that changes
            ' it changes what later calls see.
            If m_cache.TryGetValue(DataManagerCache.CacheType.JPricePromo, customerNumber, temp) Then
                CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.j_price_promo, CachePerformanceCounterManager.CacheActionType.Hit)
                rtnValues = DirectCast(temp, List(Of IPromoCode))
            Else
                CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.j_price_promo, CachePerformanceCounterManager.CacheActionType.Miss)
                rtnValues = New List(Of IPromoCode)
                Using rdr As IDataReader = GetPromoCodeDataReaderByCustomerNumber(customerNumber)
                    If rdr IsNot Nothing Then
                        'Get ordinals.
                        Dim dictOrds As Dictionary(Of String, Integer) = Nothing
                        ' One ordinal map, stored under key 0, is shared by every customer and by
                        ' readers from both sources. The code relies on all of them having the
                        ' same column layout as the first reader it saw.
                        If m_cache.TryGetValue(DataManagerCache.CacheType.JPricePromo, 0, temp) Then
                            dictOrds = DirectCast(temp, Dictionary(Of String, Integer))
                        Else
                            dictOrds = GetOrdinals(rdr)
                            m_cache.Add(DataManagerCache.CacheType.JPricePromo, 0, dictOrds)
                        End If
                        Dim custNoOrdinal As Integer = GetOrdinal(dictOrds, "cust_no")
                        Dim promoCodeOrdinal As Integer = GetOrdinal(dictOrds, "promo_code")
                        Dim descrOrdinal As Integer = GetOrdinal(dictOrds, "description")
                        Dim startDateOrdinal As Integer = GetOrdinal(dictOrds, "start_date")
                        Dim endDateOrdinal As Integer = GetOrdinal(dictOrds, "end_date")
                        ' A missing end date becomes ten years after the day the list was loaded.
                        ' Because the list is cached, that date is fixed from then on; it does not
                        ' move forward each day.
                        Dim far_future_date As DateTime = DateTime.Today.AddYears(10)
                        Do While rdr.Read()
                            Dim newPromoCode As New PromoCode(GetStringFromDataReader(rdr, custNoOrdinal),
                                                              GetStringFromDataReader(rdr, promoCodeOrdinal),
                                                              GetStringFromDataReader(rdr, descrOrdinal),
                                                              GetDateFromDataReader(rdr, startDateOrdinal),
                                                              GetDateFromDataReader(rdr, endDateOrdinal, far_future_date))
                            rtnValues.Add(newPromoCode)
                        Loop
                    End If
                End Using
                CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.j_price_promo, CachePerformanceCounterManager.CacheActionType.Add)
                ' An empty list is cached when no reader or no rows were found, so that customer
                ' is not looked up again.
                m_cache.Add(DataManagerCache.CacheType.JPricePromo, customerNumber, rtnValues)
            End If
        End SyncLock
        Return rtnValues
    End Function

    ''' <summary>
    ''' Looks for the promo code in the customer's own list, ignoring case, and returns the first
    ''' match. Nothing is returned when the customer number is empty or nothing matches. Codes
    ''' listed under '*' are not searched here.
    ''' </summary>
    Public Function GetPromoCode(customerNumber As String, promoCode As String) As IPromoCode Implements IDataManager.GetPromoCode
        Try
            Dim promoCodes As List(Of IPromoCode) = GetPromoCodeListByCustomerNumber(customerNumber)
            If promoCodes IsNot Nothing Then
                For Each item As IPromoCode In promoCodes
                    If String.Equals(item.PromoCode, promoCode, StringComparison.OrdinalIgnoreCase) Then
                        Return item
                    End If
                Next
            End If
        Catch ex As Exception
            m_logger.ErrorException(String.Format("customerNumber={0}, promoCode={1}", customerNumber, promoCode), ex)
            Throw
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns a promo code that is in effect on activeDate, taken from the customer's codes and,
    ''' when searchCustNoWithStar is set, also the codes listed under '*'.
    ''' </summary>
    Public Function GetPromoCode(customerNumber As String, activeDate As Date, searchCustNoWithStar As Boolean) As IPromoCode Implements IDataManager.GetPromoCode
        Try
            'Collection object.
            Dim allPromoCodes As New PromoCodeList

            'Retrieve promocodes for specified customer number.
            Dim promoCodes As List(Of IPromoCode) = GetPromoCodeListByCustomerNumber(customerNumber)

            'Add to list
            If promoCodes IsNot Nothing AndAlso promoCodes.Count > 0 Then
                ' The cached lists are copied into a new PromoCodeList, so filtering does not
                ' change the cache. The customer's own codes are placed ahead of the '*' codes.
                allPromoCodes.AddRange(promoCodes)
            End If

            'Retrieve promocodes for * customer number.
            If searchCustNoWithStar Then
                ' If customerNumber is itself "*", this reads the same cached list a second time.
                promoCodes = GetPromoCodeListByCustomerNumber("*")
                'Add to list
                If promoCodes IsNot Nothing AndAlso promoCodes.Count > 0 Then
                    allPromoCodes.AddRange(promoCodes)
                End If
            End If

            'Apply date filter 
            Dim filters As New List(Of Predicate(Of IPromoCode))
            ' Both ends are inclusive: a code whose StartDate or EndDate equals activeDate is
            ' kept. With the defaulted end date, an open-ended code passes any activeDate up to
            ' ten years after its list was loaded.
            filters.Add(Function(itemIn As IPromoCode) (itemIn.StartDate <= activeDate AndAlso itemIn.EndDate >= activeDate))
            Dim filteredPromoCodes As IPromoCodeList = allPromoCodes.GetFilteredListByFilters(filters)

            Dim rtnValue As IPromoCode = Nothing
            ' rtnValue starts as Nothing, so it stays Nothing unless TryGetNextItem sets it.
            filteredPromoCodes.TryGetNextItem(rtnValue)

            Return rtnValue
        Catch ex As Exception
            m_logger.ErrorException(String.Format("customerNumber={0}, activeDate={1}, searchCustNoWithStar={2}", customerNumber, activeDate, searchCustNoWithStar), ex)
            Throw
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Returns the SHGC/VLT rows for a label type, three match values and a gridbar value. Rows are
    ''' cached as a list per combination of these five values.
    ''' </summary>
    Public Function GetJShgcVlt(labelType As String,
                                matchAttrVal1 As String,
                                matchAttrVal2 As String,
                                matchAttrVal3 As String,
                                gridbarAttrVal As Double) As IJShgcVltList Implements IDataManager.GetJShgcVlt
        Try
            ' The parameters are joined with '|' under the current culture's number format. The
            ' SQL below formats gridbarAttrVal separately, with the standard culture.
            Dim sKey As String = String.Format("{0}|{1}|{2}|{3}|{4}",
                                               labelType,
                                               matchAttrVal1,
                                               matchAttrVal2,
                                               matchAttrVal3,
                                               gridbarAttrVal)
            Dim temp As Object = Nothing
            Dim rtnValues As List(Of IJShgcVlt) = Nothing
            SyncLock m_cache
                If m_cache.TryGetValue(DataManagerCache.CacheType.JShgcVlt, sKey, temp) Then
                    rtnValues = DirectCast(temp, List(Of IJShgcVlt))
                Else
                    rtnValues = New List(Of IJShgcVlt)
                    ' gridbarAttrVal is written with ConversionFunctions.StandardCultureInfo
                    ' rather than the thread's culture, so how the number appears in the SQL does
                    ' not depend on the thread's culture.
                    Dim sql As String = String.Format(J_SHGC_VLT_SELECT_TEMPLATE,
                                                      EscapeSqlLiteral(labelType),
                                                      EscapeSqlLiteral(matchAttrVal1),
                                                      EscapeSqlLiteral(matchAttrVal2),
                                                      EscapeSqlLiteral(matchAttrVal3),
                                                      gridbarAttrVal.ToString(ConversionFunctions.StandardCultureInfo))
                    Using rdr As IDataReader = CreateDataReaderFromText(sql)
                        If rdr IsNot Nothing Then
                            'Get ordinals.
                            Dim dictOrds As Dictionary(Of String, Integer) = Nothing
                            ' As with promo codes, one ordinal map stored under key 0 serves every
                            ' query of this type.
                            If m_cache.TryGetValue(DataManagerCache.CacheType.JShgcVlt, 0, temp) Then
                                dictOrds = DirectCast(temp, Dictionary(Of String, Integer))
                            Else
                                dictOrds = GetOrdinals(rdr)
                                m_cache.Add(DataManagerCache.CacheType.JShgcVlt, 0, dictOrds)
                            End If
                            Dim labelNumberOrdinal As Integer = GetOrdinal(dictOrds, "label_number")
                            Dim shgcAaOrdinal As Integer = GetOrdinal(dictOrds, "shgc_aa")
                            Dim shgcBbOrdinal As Integer = GetOrdinal(dictOrds, "shgc_bb")
                            Dim vltAaOrdinal As Integer = GetOrdinal(dictOrds, "vlt_aa")
                            Dim vltBbOrdinal As Integer = GetOrdinal(dictOrds, "vlt_bb")
                            Dim maskListOrdinal As Integer = GetOrdinal(dictOrds, "mask_list")
                            Dim maskTypeOrdinal As Integer = GetOrdinal(dictOrds, "mask_type")
                            Do While rdr.Read()
                                ' The match values, gridbar value and label type come from the
                                ' call's arguments, not from the row. Each object therefore
                                ' carries the values it was requested with.
                                Dim newJShgcVlt As New JShgcVlt(matchAttrVal1,
                                                                matchAttrVal2,
                                                                matchAttrVal3,
                                                                gridbarAttrVal,
                                                                GetIntegerFromDataReader(rdr, labelNumberOrdinal),
                                                                GetDoubleFromDataReader(rdr, shgcAaOrdinal),
                                                                GetDoubleFromDataReader(rdr, shgcBbOrdinal),
                                                                GetDoubleFromDataReader(rdr, vltAaOrdinal),
                                                                GetDoubleFromDataReader(rdr, vltBbOrdinal),
                                                                GetStringFromDataReader(rdr, maskListOrdinal),
                                                                GetStringFromDataReader(rdr, maskTypeOrdinal),
                                                                labelType)
                                rtnValues.Add(newJShgcVlt)
                            Loop
                        End If
                    End Using
                    ' An empty list is cached too, so a combination with no rows is not queried
                    ' again.
                    m_cache.Add(DataManagerCache.CacheType.JShgcVlt, sKey, rtnValues)
                End If
            End SyncLock

            ' A new JShgcVltList is built on every call, so callers can change their own list
            ' without changing the cached one. The row objects inside it are still shared.
            Dim dmList As New JShgcVltList()
            If rtnValues IsNot Nothing AndAlso rtnValues.Count > 0 Then
                dmList.AddRange(rtnValues)
            End If
            Return dmList
        Catch ex As Exception
            m_logger.ErrorException(String.Format("labelType={0}, matchAttrVal1={1}, matchAttrVal2={2}, matchAttrVal3={3}, gridbarAttrVal={4}", labelType, matchAttrVal1, matchAttrVal2, matchAttrVal3, gridbarAttrVal), ex)
            Throw
        End Try
    End Function

End Class
