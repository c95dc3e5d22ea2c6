' Serves catalog lookups for the data manager: customer item numbers, locations, attribute and
' drawing rows, incident catalogs, lead times, service part groups, alternate charge descriptions,
' language strings, JCostCtsk rows and attribute descriptions. Several lookups first check a
' table-existence flag and return Nothing, zero, False or no data when it is unset. Cached lookups
' share m_cache. Each one takes SyncLock on it, reads an entry by cache type and key, and on a
' miss loads from the database and adds the entry while still holding the lock, so a key is loaded
' once. Filtering of cached lists happens after the lock is released. Language lookups turn the
' current UI culture into a language number, then read a per-language map from lx id to text.
Imports System.Data.SqlClient
Imports System.Threading
Imports NLog

Partial Public MustInherit Class DataManagerBase
    Implements EltaVex.QuickQuote.Interfaces.ProductCatalogs.IDataManager

#Region "Private Constants"

#End Region

#Region "Private Variables"

#End Region

#Region "IDataManager methods"

#Region "  ItemCust (customer item numbers)"

    ''' <summary>
    ''' Returns ItemCust rows that fit a customer, entity and generic name. The full ItemCust set is
    ''' cached under key 0 and filtered on each call. Any returned list is built by FilterList, not
    ''' the cached list itself.
    ''' </summary>
    Private Function GetItemCustDataByGenericItemID(ByVal custNo As String, ByVal entityId As String, ByVal genericName As String) As List(Of EltaVex.QuickQuote.Interfaces.Model.IItemCust) Implements Interfaces.ProductCatalogs.IDataManager.GetItemCustDataByGenericItemID
        Try
            Dim results As List(Of Interfaces.Model.IItemCust) = Nothing
            ' When the table flag is unset the result is Nothing, not an empty list, so callers
            ' must test for Nothing.
            If Not m_itemCustTableExists Then
                Return results
            End If

            SyncLock m_cache
                Dim itemCusts As Object = Nothing
                ' Lookup and population happen under the same lock, so two threads that miss
                ' together do not both load the data.
                If m_cache.TryGetValue(DataManagerCache.CacheType.ItemCust, 0, itemCusts) Then
                    results = itemCusts
                Else
                    results = PopulateItemCustDataInCache()
                End If
            End SyncLock

            Dim criteria As New List(Of System.Predicate(Of Interfaces.Model.IItemCust))
            ' A blank field on a row acts as a wildcard. For example, a row with CustomerNumber
            ' "", Entity "E1" and GenericName "G" matches custNo "C9", entityId "E1" and
            ' genericName "G". A row with Entity "E2" does not match.
            criteria.Add(Function(t) (String.IsNullOrWhiteSpace(t.CustomerNumber) OrElse t.CustomerNumber = custNo) AndAlso
                                     (String.IsNullOrWhiteSpace(t.Entity) OrElse t.Entity = entityId) AndAlso
                                     (String.IsNullOrWhiteSpace(t.GenericName) OrElse t.GenericName = genericName))
            Return ListFunctions.FilterList(Of Interfaces.Model.IItemCust)(results, criteria)
        Catch ex As Exception
            ' Logs the inputs, then Throw rethrows the original exception with its stack intact.
            m_logger.ErrorException(String.Format("custNo={0}, entityId={1}, genericName={2}", custNo, entityId, genericName), ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Same as the generic-name lookup, except the SKU is matched instead of the generic name. A
    ''' blank column on a row still matches any input.
    ''' </summary>
    Private Function GetItemCustDataBySKU(ByVal custNo As String, ByVal entityId As String, ByVal sku As String) As List(Of EltaVex.QuickQuote.Interfaces.Model.IItemCust) Implements Interfaces.ProductCatalogs.IDataManager.GetItemCustDataBySKU
        Try
            Dim results As List(Of Interfaces.Model.IItemCust) = Nothing
            If Not m_itemCustTableExists Then
                Return results
            End If

            SyncLock m_cache
                Dim itemCusts As Object = Nothing
                If m_cache.TryGetValue(DataManagerCache.CacheType.ItemCust, 0, itemCusts) Then
                    results = itemCusts
                Else
                    results = PopulateItemCustDataInCache()
                End If
            End SyncLock

            Dim criteria As New List(Of System.Predicate(Of Interfaces.Model.IItemCust))
            criteria.Add(Function(t) (String.IsNullOrWhiteSpace(t.Entity) OrElse t.Entity = entityId) AndAlso
                                     (String.IsNullOrWhiteSpace(t.Sku) OrElse t.Sku = sku) AndAlso
                                     (String.IsNullOrWhiteSpace(t.CustomerNumber) OrElse t.CustomerNumber = custNo))
            Return ListFunctions.FilterList(Of Interfaces.Model.IItemCust)(results, criteria)
        Catch ex As Exception
            m_logger.ErrorException(String.Format("custNo={0}, entityId={1}, sku={2}", custNo, entityId, sku), ex)
            Throw
        End Try
    End Function

#End Region

#Region "  Locations"

    ''' <summary>
    ''' Returns a reader over every LocationText, or Nothing when the Location table flag is unset.
    ''' The caller reads and closes the reader.
    ''' </summary>
    Private Function GetLocationData() As IDataReader Implements Interfaces.ProductCatalogs.IDataManager.GetLocationData
        Try
            If m_locationTableExists Then
                Return CreateDataReaderFromText("SELECT LocationText FROM Location")
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

#End Region

#Region "  JAskAttrStd (Attributes) and JDrwgDrv (Drawings)"

    ''' <summary>
    ''' Caches the attribute table per generic name and attribute name. For example, "G1" and
    ''' "COLOR" give the key "G1-COLOR". Each call builds a new reader over the cached table, so
    ''' callers never share a read position.
    ''' </summary>
    Private Function GetJAskAttrStdData(ByVal genericName As String, ByVal attributeName As String) As IDataReader Implements Interfaces.ProductCatalogs.IDataManager.GetJAskAttrStdData
        Try
            Dim key As String = $"{genericName}-{attributeName}"
            Dim data As Object = Nothing
            Dim dt As DataTable = Nothing
            SyncLock m_cache
                If m_cache.TryGetValue(DataManagerCache.CacheType.JAskAttrStd, key, data) Then
                    ' Hit, miss and add counters are kept under the j_askattr_std counter type.
                    CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.j_askattr_std, CachePerformanceCounterManager.CacheActionType.Hit)
                    dt = data
                Else
                    CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.j_askattr_std, CachePerformanceCounterManager.CacheActionType.Miss)

                    Using cmd As New DataManagerCommands.GetJAskAttrStd(Me.Connection, genericName, attributeName)
                        dt = cmd.GetTable()
                        ' The table is cached even when it has no rows, so a pair with no data is
                        ' not queried again.
                        m_cache.Add(DataManagerCache.CacheType.JAskAttrStd, key, dt)
                        CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.j_askattr_std, CachePerformanceCounterManager.CacheActionType.Add)
                    End Using
                End If
            End SyncLock

            ' An empty or missing table gives Nothing instead of a reader with no rows.
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                Return dt.CreateDataReader()
            Else
                Return Nothing
            End If
        Catch ex As Exception
            m_logger.ErrorException(String.Format("genericName={0}, attributeName={1}", genericName, attributeName), ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Queries the database on every call, with no cache or table flag. The reader is passed to the
    ''' caller to consume.
    ''' </summary>
    Private Function GetJDrwgDrv(ByVal genericName As String, ByVal drwgType As String) As IDataReader Implements Interfaces.ProductCatalogs.IDataManager.GetJDrwgDrv
        Try
            Using command As New DataManagerCommands.GetJDrwgDrv(Me.Connection, genericName, drwgType)
                Return command.GetReader()
            End Using
        Catch ex As Exception
            m_logger.ErrorException(String.Format("genericName={0}, drwgType={1}", genericName, drwgType), ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Uncached like GetJDrwgDrv, and takes only the generic name as a filter.
    ''' </summary>
    Private Function GetJDrwgType(ByVal genericName As String) As IDataReader Implements Interfaces.ProductCatalogs.IDataManager.GetJDrwgType
        Try
            Using cmd As New DataManagerCommands.GetJDrwgType(Me.Connection, genericName)
                Return cmd.GetReader()
            End Using
        Catch ex As Exception
            m_logger.ErrorException("genericName=" & genericName, ex)
            Throw
        End Try
    End Function

#End Region

#Region "  Incident catalogs"

    ''' <summary>
    ''' Returns every failure code with its description. There is no table flag check, so a database
    ''' error goes straight up through the rethrow.
    ''' </summary>
    Private Function GetIncidentFailureCodes() As IDataReader Implements Interfaces.ProductCatalogs.IDataManager.GetIncidentFailureCodes
        Try
            Const selectCmd As String = "SELECT fail_code, description FROM sp_failure"
            Return CreateDataReaderFromText(selectCmd)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns every product group with its description. Errors are rethrown without logging.
    ''' </summary>
    Private Function GetIncidentProductGroups() As IDataReader Implements Interfaces.ProductCatalogs.IDataManager.GetIncidentProductGroups
        Try
            Const selectCmd As String = "SELECT prod_group, description FROM pr_group"
            Return CreateDataReaderFromText(selectCmd)
        Catch ex As Exception
            Throw
        End Try
    End Function

#End Region

#Region "  leadTime"

    ''' <summary>
    ''' Builds one LeadTime per row returned for the entity and lead time code. It does not check
    ''' m_leadTimeExists. A null reader or no rows gives an empty list, never Nothing.
    ''' </summary>
    Public Function GetLeadTimeList(ByVal entityId As String, ByVal leadTimeCode As String) As List(Of EltaVex.QuickQuote.Interfaces.Model.ILeadTime)
        Dim leadTimeList As New List(Of EltaVex.QuickQuote.Interfaces.Model.ILeadTime)
        Try
            Using command As New DataManagerCommands.GetLeadTime(Me.Connection, entityId, leadTimeCode)
                Using reader As IDataReader = command.GetReader()
                    If reader IsNot Nothing Then
                        Do While reader.Read()
                            ' Columns are read by position, and column 1 comes before column 0 in
                            ' the argument list. The constructor's order must follow these
                            ' positions.
                            Dim leadTime = New LeadTime(DataReaderFunctions.GetStringFromDataReader(reader, 1),
                                                        DataReaderFunctions.GetIntegerFromDataReader(reader, 0),
                                                        DataReaderFunctions.GetStringFromDataReader(reader, 2),
                                                        DataReaderFunctions.GetStringFromDataReader(reader, 3))
                            leadTimeList.Add(leadTime)
                        Loop
                    End If
                End Using
            End Using
        Catch ex As Exception
            m_logger.ErrorException(String.Format("entityId={0}, leadTimeCode={1}", entityId, leadTimeCode), ex)
            Throw
        End Try
        Return leadTimeList
    End Function

    ''' <summary>
    ''' Returns calendar_days from the first row only. The result is 0 when the table flag is unset,
    ''' the reader is Nothing or no row comes back, so callers cannot tell "no data" from a real
    ''' zero.
    ''' </summary>
    Private Function GetLeadTimeData(ByVal entityId As String, ByVal leadTimeCode As String) As Integer Implements Interfaces.ProductCatalogs.IDataManager.GetLeadTimeData
        Try
            Dim leadTimeCalendarDays As Integer = 0
            If m_leadTimeExists Then
                Using command As New DataManagerCommands.GetLeadTime(Me.Connection, entityId, leadTimeCode)
                    Using reader As IDataReader = command.GetReader()
                        If reader IsNot Nothing Then
                            If reader.Read() Then
                                ' Reads by column name, unlike GetLeadTimeList which reads by
                                ' position from the same command.
                                leadTimeCalendarDays = DataReaderFunctions.GetIntegerFromDataReader(reader, "calendar_days")
                            End If
                        End If
                    End Using
                End Using
            End If
            Return leadTimeCalendarDays
        Catch ex As Exception
            m_logger.ErrorException(String.Format("entityId={0}, leadTimeCode={1}", entityId, leadTimeCode), ex)
            Throw
        End Try
    End Function

#End Region

#Region "  Service Parts"

    ''' <summary>
    ''' Returns Nothing when the service part group table flag is unset. Otherwise the reader is
    ''' handed to the caller.
    ''' </summary>
    Private Function GetServicePartGroups() As IDataReader Implements Interfaces.ProductCatalogs.IDataManager.GetServicePartGroups
        Try
            If m_servicePartGroupExists Then
                Using command As New DataManagerCommands.GetServicePartGroupData(Me.Connection)
                    Return command.GetReader()
                End Using
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

#End Region

#Region "  AdditCharge Midevio"

    ''' <summary>
    ''' Looks up an alternate description for a charge code and version code. All rows for the
    ''' charge code are cached under the charge code, and each call scans them for the first row
    ''' whose version_code passes ComparisonFunctions.Can_Do2 against versionCode.
    ''' </summary>
    Private Function TryGetAdditChargeAlternateDescription(ByVal chargeCode As String, ByVal versionCode As String, ByRef description As String) As Boolean Implements Interfaces.ProductCatalogs.IDataManager.TryGetAdditChargeAlternateDescription
        Try
            ' Cleared first so every False return, including the flag-unset path, leaves an empty
            ' string in description.
            description = String.Empty
            If Not m_additChargeMidevioExists Then
                Return False
            End If

            Dim dt As DataTable = Nothing
            Dim data As Object = Nothing
            SyncLock m_cache
                ' The cache key is the raw chargeCode. Every version row for the code is stored
                ' together, so calls with different version codes share one query.
                If m_cache.TryGetValue(DataManagerCache.CacheType.AdditCharge_Midevio, chargeCode, data) Then
                    CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.addit_charge_midevio, CachePerformanceCounterManager.CacheActionType.Hit)
                    dt = data
                Else
                    CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.addit_charge_midevio, CachePerformanceCounterManager.CacheActionType.Miss)
                    ' Single quotes are doubled, so A'B becomes 'A''B'. A Nothing code queries for
                    ' the empty string.
                    Dim selectCmd As String = "SELECT charge_code, version_code, midevio_description " &
                           "FROM addit_charge_midevio " &
                           String.Format("WHERE charge_code = '{0}' ", If(chargeCode, String.Empty).Replace("'", "''"))
                    ' The table is cached even when empty, so an unknown charge code is queried
                    ' once.
                    dt = CreateDataTableFromText(selectCmd)
                    m_cache.Add(DataManagerCache.CacheType.AdditCharge_Midevio, chargeCode, dt)
                    CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.addit_charge_midevio, CachePerformanceCounterManager.CacheActionType.Add)
                End If
            End SyncLock

            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                ' The ordinal is looked up once before the loop instead of once per row.
                Dim versionCodeIndex As Integer = DataTableFunctions.GetOrdinal(dt, "version_code")
                For Each row As DataRow In dt.Rows
                    Dim currentVersionCode As String = DataRowFunctions.GetStringFromDataRow(row, versionCodeIndex)
                    ' The first passing row wins. Row order is whatever the query returns, since
                    ' it has no ORDER BY.
                    If ComparisonFunctions.Can_Do2(currentVersionCode, versionCode) Then
                        description = DataRowFunctions.GetStringFromDataRow(row, "midevio_description")
                        Exit For
                    End If
                Next
            End If

            ' A matching row whose midevio_description is empty still yields False, the same as no
            ' match.
            Return (Not String.IsNullOrEmpty(description))
        Catch ex As Exception
            ' The logged description may already hold a value if the failure came after a match.
            m_logger.ErrorException(String.Format("chargeCode={0}, versionCode={1}, description={2}", chargeCode, versionCode, description), ex)
            Throw
        End Try
    End Function

#End Region

#Region " LanguageIndex and LanguageXref "

    ''' <summary>
    ''' Turns the current thread's UI culture name into a language number. If the lookup fails, the
    ''' result is 1. For example, a culture that is not in the language index gives 1.
    ''' </summary>
    Friend Function GetLanguageId() As Integer
        Dim langId As Integer = -1
        If TryGetLanguageId(Thread.CurrentThread.CurrentUICulture.Name, langId) Then
            Return langId
        Else
            Return 1
        End If
    End Function

    ''' <summary>
    ''' Finds the language number for a culture name using the cached language index. The index is
    ''' built on first use.
    ''' </summary>
    Friend Function TryGetLanguageId(cultureName As String, ByRef langId As Integer) As Boolean
        ' The 1 stays only when no map is available. When the map exists but has no such culture,
        ' Dictionary.TryGetValue sets langId to 0. GetLanguageId ignores that value and returns 1
        ' anyway.
        langId = 1
        Dim data As Object = Nothing
        Dim map As Dictionary(Of String, Integer) = Nothing
        SyncLock m_cache
            If m_cache.TryGetValue(DataManagerCache.CacheType.LanguageIndex, 0, data) Then
                map = data
            Else
                map = PopulateLanguageIndexDataInCache()
            End If
        End SyncLock

        ' The map compares keys ignoring case, so "EN-us" finds an entry stored as "en-US".
        If map IsNot Nothing AndAlso map.TryGetValue(cultureName, langId) Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Reverse lookup from a language number to a culture name, done by a linear scan of the cached
    ''' language index.
    ''' </summary>
    Friend Function TryGetCultureName(titanLanguageId As Integer, ByRef cultureName As String) As Boolean
        cultureName = String.Empty
        Dim data As Object = Nothing
        Dim map As Dictionary(Of String, Integer) = Nothing
        SyncLock m_cache
            If m_cache.TryGetValue(DataManagerCache.CacheType.LanguageIndex, 0, data) Then
                map = data
            Else
                map = PopulateLanguageIndexDataInCache()
            End If
        End SyncLock

        ' If several cultures share one number, the first in dictionary enumeration order is
        ' returned.
        For Each kvp In map
            If kvp.Value = titanLanguageId Then
                cultureName = kvp.Key
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Explicit interface member that only forwards to the Friend method, so internal callers and
    ''' interface callers behave the same.
    ''' </summary>
    Private Function IDataManager_TryGetCultureName(titanLanguageId As Integer, ByRef cultureName As String) As Boolean Implements Interfaces.ProductCatalogs.IDataManager.TryGetCultureName
        Return TryGetCultureName(titanLanguageId, cultureName)
    End Function

    ''' <summary>
    ''' Resolves the text for the current UI language. Through GetLanguageId this falls back to
    ''' language 1.
    ''' </summary>
    Friend Function GetStringForLxId(lxId As Integer) As String
        Return GetStringForLxId(GetLanguageId(), lxId)
    End Function

    ''' <summary>
    ''' Interface entry point. It uses the current UI culture, not a passed language.
    ''' </summary>
    Private Function IDataManager_GetStringForLxId(lxId As Integer) As String Implements Interfaces.ProductCatalogs.IDataManager.GetStringForLxId
        Return GetStringForLxId(lxId)
    End Function

    ''' <summary>
    ''' Returns the text for lxId in the given language. All entries for a language are loaded
    ''' together on first use and cached under the language number. For example, the first call with
    ''' langId 2 reads every row for language 2. A missing lxId gives String.Empty, not Nothing.
    ''' </summary>
    Friend Function GetStringForLxId(langId As Integer, lxId As Integer) As String
        Try
            Dim data As Object = Nothing
            Dim map As Dictionary(Of Integer, String) = Nothing
            SyncLock m_cache
                If m_cache.TryGetValue(DataManagerCache.CacheType.LanguageXref, langId, data) Then
                    map = data
                Else
                    map = PopulateLanguageXrefDataInCache(langId)
                End If
            End SyncLock

            Dim tValue As String = Nothing
            If map IsNot Nothing AndAlso map.TryGetValue(lxId, tValue) Then
                Return tValue
            Else
                Return String.Empty
            End If
        Catch ex As Exception
            m_logger.ErrorException(String.Format("langId={0}, lxId={1}", langId, lxId), ex)
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Builds the case-insensitive map from culture name to language number. A culture is kept only
    ''' when its language has at least one LanguageXref row, so cultures without texts fail
    ''' TryGetLanguageId and fall back to language 1. One COUNT query runs per LanguageIndex row.
    ''' Every shown caller holds the m_cache lock while calling this.
    ''' </summary>
    Private Function PopulateLanguageIndexDataInCache() As Dictionary(Of String, Integer)
        Dim map As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
        Using dt As DataTable = CreateDataTableFromText("SELECT culture_name, language_num FROM LanguageIndex")
            If dt IsNot Nothing Then
                For Each row As DataRow In dt.Rows
                    ' Column 1 is the language number and column 0 is the culture name, in the
                    ' order of the SELECT list.
                    Dim languageId As Integer = CInt(row(1))
                    Dim count As Integer = 0
                    Using command As IDbCommand = CreateCommandFromText("SELECT COUNT(*) FROM LanguageXref WHERE language_num = " & languageId.ToString())
                        count = CInt(command.ExecuteScalar())
                    End Using
                    If count > 0 Then
                        Dim cultureName As String = CStr(row(0))
                        ' Add throws if two rows carry culture names that differ only in case,
                        ' because the map ignores case.
                        map.Add(cultureName, languageId)
                    End If
                Next
            End If
        End Using

        ' Stored under key 0 even when empty, so the index is not built again.
        m_cache.Add(DataManagerCache.CacheType.LanguageIndex, 0, map)
        Return map
    End Function

    ''' <summary>
    ''' Loads every lx_id and value for one language into a map and caches it under the language
    ''' number. It runs inside the caller's lock on m_cache.
    ''' </summary>
    Private Function PopulateLanguageXrefDataInCache(langId As Integer) As Dictionary(Of Integer, String)
        Dim map As New Dictionary(Of Integer, String)()
        Dim selectCmd As String = "SELECT lx_id, value FROM LanguageXref WHERE language_num = " & langId.ToString()
        Using rdr As IDataReader = CreateDataReaderFromText(selectCmd)
            If rdr IsNot Nothing Then
                Do While rdr.Read()
                    ' Indexer assignment means a repeated lx_id keeps the last value read, with no
                    ' exception.
                    map(rdr.GetInt32(0)) = rdr.GetString(1)
                Loop
            End If
        End Using

        ' An empty map is cached too, so a language with no rows is not queried again.
        m_cache.Add(DataManagerCache.CacheType.LanguageXref, langId, map)
        Return map
    End Function

#End Region

#Region "  JCostCtsk"
    ''' <summary>
    ''' Loads every JCostCtsk row into a list and caches it under key 1 for GetJCostCtskList to
    ''' filter. Column positions are found once before the loop. Null columns become empty strings,
    ''' 0 or False through the defaults passed to each reader call.
    ''' </summary>
    Private Sub PopulateJCostCtskDataInCache()
        Dim jcostctskList As New List(Of JCostCtsk)
        Dim dictOrdinals As Dictionary(Of String, Integer) = Nothing
        Dim data As Object = Nothing
        Using readJCostCtsk As IDataReader = CreateDataReaderFromText(JCOSTCTSK_SELECT)
            If readJCostCtsk IsNot Nothing Then
                'Initial Step to collect all the ORDINAL positions
                dictOrdinals = DataReaderFunctions.GetOrdinals(readJCostCtsk)

                Dim indexBlockLength As Integer
                Dim indexCorpApproved As Integer
                Dim indexCSTKValue As Integer
                Dim indexMaxLen As Integer
                Dim indexLinearLen As Integer
                Dim indexSpecies As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "species")
                Dim indexThickness As Integer = DataReaderFunctions.GetOrdinal(dictOrdinals, "thickness")
                Dim indexStdGrade As Integer
                Dim indexStdLength As Integer
                Dim indexStdWidth As Integer

                indexStdGrade = DataReaderFunctions.GetOrdinal(dictOrdinals, "std_grade")
                indexStdWidth = DataReaderFunctions.GetOrdinal(dictOrdinals, "std_width")
                indexStdLength = DataReaderFunctions.GetOrdinal(dictOrdinals, "std_length")
                indexCSTKValue = DataReaderFunctions.GetOrdinal(dictOrdinals, "cstk_value")
                indexMaxLen = DataReaderFunctions.GetOrdinal(dictOrdinals, "max_len")
                indexLinearLen = DataReaderFunctions.GetOrdinal(dictOrdinals, "linear_len")
                indexBlockLength = DataReaderFunctions.GetOrdinal(dictOrdinals, "block_len")
                indexCorpApproved = DataReaderFunctions.GetOrdinal(dictOrdinals, "corp_approved")

                Do While readJCostCtsk.Read()
                    Dim oJCostCtsk = New JCostCtsk(DataReaderFunctions.GetStringFromDataReader(readJCostCtsk, indexSpecies, String.Empty),
                                                DataReaderFunctions.GetStringFromDataReader(readJCostCtsk, indexThickness, String.Empty),
                                                DataReaderFunctions.GetStringFromDataReader(readJCostCtsk, indexStdGrade, String.Empty),
                                                DataReaderFunctions.GetIntegerFromDataReader(readJCostCtsk, indexStdWidth, 0),
                                                DataReaderFunctions.GetIntegerFromDataReader(readJCostCtsk, indexStdLength, 0),
                                                DataReaderFunctions.GetDoubleFromDataReader(readJCostCtsk, indexCSTKValue, 0),
                                                DataReaderFunctions.GetBooleanFromDataReader(readJCostCtsk, indexMaxLen, False),
                                                DataReaderFunctions.GetBooleanFromDataReader(readJCostCtsk, indexLinearLen, False),
                                                DataReaderFunctions.GetBooleanFromDataReader(readJCostCtsk, indexBlockLength, False),
                                                DataReaderFunctions.GetBooleanFromDataReader(readJCostCtsk, indexCorpApproved, False))

                    jcostctskList.Add(oJCostCtsk)
                Loop
            End If
        End Using

        ' Added even when the reader was Nothing, leaving an empty list so later calls do not
        ' query again.
        m_cache.Add(DataManagerCache.CacheType.JCostCtsk, 1, jcostctskList)
    End Sub

    ''' <summary>
    ''' Filters the cached JCostCtsk rows. A parameter that is Nothing or has no value sets no
    ''' condition. For example, species "PINE" with every other parameter Nothing returns all rows
    ''' whose species is "PINE". The result is always a new list, empty when nothing matches.
    ''' </summary>
    Public Function GetJCostCtskList(ByVal species As String, ByVal thickness As String, ByVal stdGrade As String, ByVal stdWidth As Integer?, ByVal stdLength As Integer?, ByVal maxLength As Boolean?, ByVal linearLength As Boolean?, ByVal blockLength As Boolean?) As List(Of EltaVex.QuickQuote.Interfaces.Model.IJCostCtsk)
        Try
            Dim data As Object = Nothing
            Dim results As List(Of JCostCtsk) = Nothing
            SyncLock m_cache
                If m_cache.TryGetValue(DataManagerCache.CacheType.JCostCtsk, 1, data) Then
                    results = data
                Else
                    ' The populate routine returns nothing, so the list is read back from the
                    ' cache while the same lock is still held.
                    PopulateJCostCtskDataInCache()
                    'Get the recently populated cache value
                    If m_cache.TryGetValue(DataManagerCache.CacheType.JCostCtsk, 1, data) Then
                        results = data
                    End If
                End If
            End SyncLock

            Dim criteria As New List(Of System.Predicate(Of JCostCtsk))
            ' Each supplied value adds one predicate to the list given to FilterList. Values are
            ' tested with HasValue before the lambda is built.
            If maxLength.HasValue Then
                criteria.Add(Function(t) t.MaxLength = maxLength)
            End If
            If linearLength.HasValue Then
                criteria.Add(Function(t) t.LinearLength = linearLength)
            End If
            If blockLength.HasValue Then
                criteria.Add(Function(t) t.BlockLength = blockLength)
            End If
            If stdWidth.HasValue Then
                criteria.Add(Function(t) t.StdWidth = stdWidth)
            End If
            If stdLength.HasValue Then
                criteria.Add(Function(t) t.StdLength = stdLength)
            End If

            ' Only Nothing skips this filter. An empty string is a real condition, and it matches
            ' rows whose species was null in the database, since those were loaded as
            ' String.Empty.
            If Not species Is Nothing Then
                criteria.Add(Function(t) t.Species = species)
            End If

            If Not thickness Is Nothing Then
                criteria.Add(Function(t) t.Thickness = thickness)
            End If

            If Not stdGrade Is Nothing Then
                criteria.Add(Function(t) t.StdGrade = stdGrade)
            End If

            ' Filtering works on the concrete JCostCtsk type. The cast to the interface type comes
            ' afterwards.
            Dim filteredResults As List(Of JCostCtsk) = ListFunctions.FilterList(Of JCostCtsk)(results, criteria)
            Dim jCostCtskList As New List(Of EltaVex.QuickQuote.Interfaces.Model.IJCostCtsk)()
            If filteredResults.Count > 0 Then
                For Each oJCostCtsk In filteredResults
                    ' Items are moved one by one because a List(Of JCostCtsk) cannot be returned
                    ' as a List(Of IJCostCtsk).
                    Dim oJCostCtskModel As Interfaces.Model.IJCostCtsk = oJCostCtsk
                    jCostCtskList.Add(oJCostCtskModel)
                Next
            End If
            Return jCostCtskList
        Catch ex As Exception
            m_logger.ErrorException(String.Format("species={0}, thickness={1}, stdGrade={2}, stdWidth={3}, stdLength={4}, maxLength={5}, linearLength={6}, blockLength={7}", species, thickness, stdGrade, stdWidth, stdLength, maxLength, linearLength, blockLength), ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the first row that matches, in the cached load order, or Nothing when there is none.
    ''' </summary>
    Public Function GetJCostCtsk(ByVal species As String, ByVal thickness As String, ByVal stdGrade As String, ByVal stdWidth As Integer?, ByVal stdLength As Integer?, ByVal maxLength As Boolean?, ByVal linearLength As Boolean?, ByVal blockLength As Boolean?) As EltaVex.QuickQuote.Interfaces.Model.IJCostCtsk
        Dim jCostCtskList As List(Of EltaVex.QuickQuote.Interfaces.Model.IJCostCtsk) = GetJCostCtskList(species, thickness, stdGrade, stdWidth, stdLength, maxLength, linearLength, blockLength)
        If jCostCtskList.Count = 0 Then
            Return Nothing
        Else
            Return jCostCtskList(0)
        End If
    End Function
#End Region

#Region "  JAttrDtl"

    ''' <summary>
    ''' Returns the attribute descriptions for a generic name. Each name's list is cached under the
    ''' name. Column positions are cached once under key 0 of the same cache type and shared by all
    ''' names. Returns False with descriptions set to Nothing when the table flag is unset or no
    ''' rows exist.
    ''' </summary>
    Public Function TryGetAttributeDescriptions(genericName As String, ByRef descriptions As List(Of EltaVex.QuickQuote.Interfaces.Model.IAttributeDescription)) As Boolean Implements Interfaces.ProductCatalogs.IDataManager.TryGetAttributeDescriptions
        Dim data As Object = Nothing
        Dim list As List(Of AttributeDescription) = Nothing
        If m_jAttrDtlExists Then
            SyncLock m_cache
                If m_cache.TryGetValue(DataManagerCache.CacheType.JAttrDtl, genericName, data) Then
                    list = DirectCast(data, List(Of AttributeDescription))
                Else
                    list = New List(Of AttributeDescription)()

                    ' Single quotes are doubled, and Nothing becomes an empty string before
                    ' quoting.
                    Dim selectCmd As String = String.Format("SELECT * FROM j_attr_dtl WHERE generic_item_no = '{0}' ", If(genericName, String.Empty).Replace("'", "''"))
                    Using reader = CreateDataReaderFromText(selectCmd)
                        If reader IsNot Nothing Then
                            ' dictionary of column name to ordinal value - these index values apply to every row returned, so looking them up for each row would be wasteful
                            Dim ordinals As Dictionary(Of String, Integer) = Nothing
                            ' The ordinals use the Integer key 0 while the lists use string keys.
                            ' This reuse assumes SELECT * returns the same column layout for every
                            ' generic name.
                            If m_cache.TryGetValue(DataManagerCache.CacheType.JAttrDtl, 0, data) Then
                                ordinals = DirectCast(data, Dictionary(Of String, Integer))
                            Else
                                ordinals = DataReaderFunctions.GetOrdinals(reader)
                                m_cache.Add(DataManagerCache.CacheType.JAttrDtl, 0, ordinals)
                            End If

                            Dim indexAttrib As Integer = DataReaderFunctions.GetOrdinal(ordinals, "attrib")
                            Dim indexDescriptionType As Integer = DataReaderFunctions.GetOrdinal(ordinals, "desc_type")
                            Dim indexPrintLn As Integer = DataReaderFunctions.GetOrdinal(ordinals, "print_line")
                            Dim indexPrintSeq As Integer = DataReaderFunctions.GetOrdinal(ordinals, "print_seq")
                            Dim indexSublineDescFlag As Integer = DataReaderFunctions.GetOrdinal(ordinals, "subline_desc_flag")
                            Dim indexFrontDesc As Integer = DataReaderFunctions.GetOrdinal(ordinals, "front_desc")
                            Dim indexBackDesc As Integer = DataReaderFunctions.GetOrdinal(ordinals, "back_desc")
                            Dim indexAttributeSpecifier As Integer = DataReaderFunctions.GetOrdinal(ordinals, "attr_spc")
                            Dim indexDescFormula As Integer = DataReaderFunctions.GetOrdinal(ordinals, "desc_formula")
                            Dim indexExcludeType As Integer = DataReaderFunctions.GetOrdinal(ordinals, "excl_type")
                            Dim indexExcludeMask As Integer = DataReaderFunctions.GetOrdinal(ordinals, "excl_mask")
                            Do While reader.Read()
                                ' Each description receives this data manager, so it can make its
                                ' own lookups later.
                                Dim jAttrDtl As New AttributeDescription(Me,
                                                                         genericName,
                                                                         DataReaderFunctions.GetStringFromDataReader(reader, indexAttrib),
                                                                         DataReaderFunctions.GetStringFromDataReader(reader, indexDescriptionType),
                                                                         DataReaderFunctions.GetIntegerFromDataReader(reader, indexPrintLn),
                                                                         DataReaderFunctions.GetIntegerFromDataReader(reader, indexPrintSeq),
                                                                         DataReaderFunctions.GetStringFromDataReader(reader, indexSublineDescFlag),
                                                                         DataReaderFunctions.GetStringFromDataReader(reader, indexFrontDesc),
                                                                         DataReaderFunctions.GetStringFromDataReader(reader, indexBackDesc),
                                                                         DataReaderFunctions.GetStringFromDataReader(reader, indexAttributeSpecifier),
                                                                         DataReaderFunctions.GetStringFromDataReader(reader, indexDescFormula),
                                                                         DataReaderFunctions.GetStringFromDataReader(reader, indexExcludeType),
                                                                         DataReaderFunctions.GetStringFromDataReader(reader, indexExcludeMask))
                                list.Add(jAttrDtl)
                            Loop
                        End If
                    End Using
                    ' The list is cached even when empty, so a generic name with no rows is
                    ' queried only once.
                    m_cache.Add(DataManagerCache.CacheType.JAttrDtl, genericName, list)
                End If
            End SyncLock
        End If

        If list Is Nothing OrElse list.Count = 0 Then
            descriptions = Nothing
            Return False
        End If

        ' A copy is returned, so callers can change the list without changing the cached one.
        descriptions = New List(Of EltaVex.QuickQuote.Interfaces.Model.IAttributeDescription)(list)
        Return True
    End Function

#End Region


#End Region

End Class
