' Loads quoting reference data from the database through SQL text templates: JUFactor rows,
' LsqLine rows and price drivers. Each loader holds the m_cache lock, returns a cached list when
' one exists for its key, and otherwise runs the query, builds the objects and adds the list to
' the cache. Each loader also stores its reader's column-ordinal map under key 0 of its cache
' type, so later queries of that type reuse it. The public lookups either filter those cached
' lists in memory (by airspace value, price version, promo code, generic pattern or price code) or
' combine other data-manager lookups such as generics, item-warehouse rows and promo codes. Every
' public method logs its arguments with the exception and rethrows it.
Imports EltaVex.QuickQuote.Interfaces.Model
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs
Imports EltaVex.QuickQuote.Interfaces.Enumerations
Imports NLog

Partial Public MustInherit Class DataManagerBase
    Implements IDataManager

#Region "Member Variables"

#End Region

#Region "Methods"


#Region "Public Methods"

#Region "Get DB table data"

    ''' <summary>
    ''' Returns the JUFactor rows for a label type and three match values whose AirspaceAttr does
    ''' not exceed airspaceAttrVal. The unfiltered row set is read once per key and cached, and the
    ''' airspace filter is applied again on every call.
    ''' </summary>
    Public Function GetJUFactor(ByVal labelType As String, ByVal matchAttrVal1 As String, ByVal matchAttrVal2 As String, ByVal matchAttrVal3 As String, ByVal airspaceAttrVal As Double) As IJUFactorList Implements IDataManager.GetJUFactor
        Try
            Dim val As Object
            ' airspaceAttrVal is left out of the key on purpose: one cached list serves every
            ' airspace value, and the cut-off is applied after the lock is released.
            Dim key As String = labelType & "-" & matchAttrVal1 & "-" & matchAttrVal2 & "-" & matchAttrVal3
            val = Nothing
            Dim factors As List(Of JUFactor)
            ' The lookup, the query and the cache insert all run under this one lock, so two
            ' threads asking for the same key cannot both run the query. It also means every
            ' JUFactor query waits on any other loader that holds m_cache.
            SyncLock m_cache
                If m_cache.TryGetValue(DataManagerCache.CacheType.JUFactors, key, val) Then
                    factors = CType(val, List(Of JUFactor))
                Else
                    factors = New List(Of JUFactor)
                    ' Each argument passes through EscapeSqlValue before it is formatted into the
                    ' template, so a single quote in a match value cannot close the quoted literal
                    ' early.
                    Dim sql = String.Format(JUFACTOR_SELECT_TEMPLATE, EscapeSqlValue(labelType), EscapeSqlValue(matchAttrVal1), EscapeSqlValue(matchAttrVal2), EscapeSqlValue(matchAttrVal3))
                    Using rdr As IDataReader = CreateDataReaderFromText(sql)
                        If rdr IsNot Nothing Then
                            Dim dict As Dictionary(Of String, Integer) = Nothing
                            ' Key 0 of the JUFactors cache holds the name-to-ordinal map taken
                            ' from the first reader. Every later JUFactor query reuses that map,
                            ' so the template must always return the same columns in the same
                            ' positions.
                            If m_cache.TryGetValue(DataManagerCache.CacheType.JUFactors, 0, val) Then
                                dict = CType(val, Dictionary(Of String, Integer))
                            Else
                                dict = DataReaderFunctions.GetOrdinals(rdr)
                                m_cache.Add(DataManagerCache.CacheType.JUFactors, 0, dict)
                            End If
                            ' Each ordinal is looked up by column name once before the loop, so
                            ' the per-row reads below are positional.
                            Dim airspaceAttrOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "airspace_attr")
                            Dim unitPrefixUOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "u_aa")
                            Dim unitPrefixBOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "u_bb")
                            Dim shgcPrefixAOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "shgc_aa")
                            Dim shgcPrefixBOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "shgc_bb")
                            Dim vltPrefixAOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "vlt_aa")
                            Dim vltPrefixBOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "vlt_bb")
                            Dim maskListOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "mask_list")
                            Dim maskTypeOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "mask_type")
                            Dim text1Ordinal As Integer = DataReaderFunctions.GetOrdinal(dict, "text1")
                            Dim text2Ordinal As Integer = DataReaderFunctions.GetOrdinal(dict, "text2")
                            Dim text3Ordinal As Integer = DataReaderFunctions.GetOrdinal(dict, "text3")
                            Dim energyRatingOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "energy_rating")
                            Dim condenseResistOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "condense_resist")
                            Dim zoneOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "zone")
                            Dim nfrcCertOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "nfrc_cert")
                            Dim descriptionOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "description")
                            Dim airTightnessOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "air_tightness")
                            Dim changeDateOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "change_date")
                            Dim csaCertOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "csa_cert")
                            Dim dataSourceOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "data_source")
                            Dim exclIdOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "excl_id")
                            Dim labelNumberOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "label_number")
                            Dim userIdOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "user_id")
                            Dim altCertNoOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "alt_cert_no")



                            Dim j As JUFactor
                            While rdr.Read
                                ' The three match values and labelType come from the arguments
                                ' rather than from columns, so every factor carries exactly the
                                ' values it was requested with.
                                j = New JUFactor _
                                    (matchAttrVal1,
                                     matchAttrVal2,
                                     matchAttrVal3,
                                     DataReaderFunctions.GetDoubleFromDataReader(rdr, airspaceAttrOrdinal),
                                     DataReaderFunctions.GetDoubleFromDataReader(rdr, unitPrefixUOrdinal),
                                     DataReaderFunctions.GetDoubleFromDataReader(rdr, unitPrefixBOrdinal),
                                     DataReaderFunctions.GetDoubleFromDataReader(rdr, shgcPrefixAOrdinal),
                                     DataReaderFunctions.GetDoubleFromDataReader(rdr, shgcPrefixBOrdinal),
                                     DataReaderFunctions.GetDoubleFromDataReader(rdr, vltPrefixAOrdinal),
                                     DataReaderFunctions.GetDoubleFromDataReader(rdr, vltPrefixBOrdinal),
                                     DataReaderFunctions.GetStringFromDataReader(rdr, maskListOrdinal),
                                     DataReaderFunctions.GetStringFromDataReader(rdr, maskTypeOrdinal),
                                     labelType,
                                     DataReaderFunctions.GetStringFromDataReader(rdr, text1Ordinal),
                                     DataReaderFunctions.GetStringFromDataReader(rdr, text2Ordinal),
                                     DataReaderFunctions.GetStringFromDataReader(rdr, text3Ordinal),
                                     DataReaderFunctions.GetDoubleFromDataReader(rdr, energyRatingOrdinal),
                                     DataReaderFunctions.GetDoubleFromDataReader(rdr, condenseResistOrdinal),
                                     DataReaderFunctions.GetStringFromDataReader(rdr, zoneOrdinal),
                                     DataReaderFunctions.GetStringFromDataReader(rdr, nfrcCertOrdinal),
                                     DataReaderFunctions.GetStringFromDataReader(rdr, descriptionOrdinal),
                                     DataReaderFunctions.GetDoubleFromDataReader(rdr, airTightnessOrdinal),
                                     DataReaderFunctions.GetDateFromDataReader(rdr, changeDateOrdinal),
                                     DataReaderFunctions.GetStringFromDataReader(rdr, csaCertOrdinal),
                                     DataReaderFunctions.GetStringFromDataReader(rdr, dataSourceOrdinal),
                                     DataReaderFunctions.GetStringFromDataReader(rdr, exclIdOrdinal),
                                     DataReaderFunctions.GetIntegerFromDataReader(rdr, labelNumberOrdinal),
                                     DataReaderFunctions.GetStringFromDataReader(rdr, userIdOrdinal),
                                     DataReaderFunctions.GetStringFromDataReader(rdr, altCertNoOrdinal))
                                factors.Add(j)
                            End While
                        End If
                    End Using
                    ' The list is added even when the reader was Nothing or returned no rows, so
                    ' an empty result is cached too and the query is not repeated for that key.
                    m_cache.Add(DataManagerCache.CacheType.JUFactors, key, factors)
                End If
            End SyncLock
            ' A new JUFactorList is built on each call, so the cached list itself is never
            ' trimmed. For example, cached AirspaceAttr values of 0.5, 0.75 and 1.0 with
            ' airspaceAttrVal 0.75 return the first two, because the comparison is inclusive.
            Dim retval = New JUFactorList
            For Each factor As JUFactor In factors
                If factor.AirspaceAttr <= airspaceAttrVal Then
                    retval.Add(factor)
                End If
            Next
            Return retval
        Catch ex As Exception
            ' The message records all five arguments, and Throw rethrows the same exception with
            ' its original stack trace.
            m_logger.ErrorException(String.Format("labelType={0}, matchAttrVal1={1}, matchAttrVal2={2}, matchAttrVal3={3}, airspaceAttrVal={4}", labelType, matchAttrVal1, matchAttrVal2, matchAttrVal3, airspaceAttrVal), ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the LsqLine rows for an entity, customer and generic, read once per combination and
    ''' then served from the LsqLines cache. Each line takes its price version from the
    ''' price_version column.
    ''' </summary>
    Public Function GetLsqLineData(ByVal entityId As String, ByVal customerNumber As String, ByVal genericName As String) As List(Of ILsqLine) Implements IDataManager.GetLsqLineData
        ' When the table flag is off, the method returns Nothing without touching the database.
        ' Callers must therefore handle Nothing as well as an empty list, which is what a missing
        ' row set produces.
        If Not m_lsqLineTableExists Then
            Return Nothing
        End If
        Try
            Dim val As Object
            ' This key has three parts. The price-version overload builds four-part keys in the
            ' same cache type, so each overload keeps its own cached lists.
            Dim key = String.Format("{0}-{1}-{2}", entityId, customerNumber, genericName)
            val = Nothing
            Dim lsqLines As List(Of ILsqLine)
            SyncLock m_cache
                If m_cache.TryGetValue(DataManagerCache.CacheType.LsqLines, key, val) Then
                    lsqLines = CType(val, List(Of ILsqLine))
                Else
                    lsqLines = New List(Of ILsqLine)
                    Dim sql As String = String.Format(LSQLINE_SELECT_TEMPLATE, EscapeSqlValue(entityId), EscapeSqlValue(customerNumber), EscapeSqlValue(genericName))
                    Using rdr As IDataReader = CreateDataReaderFromText(sql)
                        If rdr IsNot Nothing Then
                            Dim dict As Dictionary(Of String, Integer) = Nothing
                            ' The ordinal map at key 0 of LsqLines is shared with the
                            ' four-argument overload. Whichever query runs first stores it, so
                            ' both templates must return these column names at the same positions.
                            If m_cache.TryGetValue(DataManagerCache.CacheType.LsqLines, 0, val) Then
                                dict = CType(val, Dictionary(Of String, Integer))
                            Else
                                dict = DataReaderFunctions.GetOrdinals(rdr)
                                m_cache.Add(DataManagerCache.CacheType.LsqLines, 0, dict)
                            End If
                            Dim setNameOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "set_name")
                            Dim seqNoOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "seq_no")
                            Dim lsqCodeOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "lsq_code")
                            Dim fromQtyOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "from_qty")
                            Dim toQtyOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "to_qty")
                            Dim inclTypeOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "incl_type")
                            Dim inclMaskOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "incl_mask")
                            Dim lsqChargeOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "lsq_charge")
                            Dim lineDescOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "line_desc")
                            Dim beginDateOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "begin_date")
                            Dim endDateOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "end_date")
                            Dim priceVersionOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "price_version")
                            Dim line As ILsqLine
                            While rdr.Read
                                ' genericName, customerNumber and entityId are copied from the
                                ' arguments, not read from columns. set_name, seq_no, quantities,
                                ' inclusion fields, charge, dates and price version come from the
                                ' row.
                                line = New LsqLine(DataReaderFunctions.GetStringFromDataReader(rdr, setNameOrdinal),
                                                   DataReaderFunctions.GetIntegerFromDataReader(rdr, seqNoOrdinal),
                                                   DataReaderFunctions.GetStringFromDataReader(rdr, lsqCodeOrdinal),
                                                   DataReaderFunctions.GetIntegerFromDataReader(rdr, fromQtyOrdinal),
                                                   DataReaderFunctions.GetIntegerFromDataReader(rdr, toQtyOrdinal),
                                                   genericName,
                                                   DataReaderFunctions.GetStringFromDataReader(rdr, inclTypeOrdinal),
                                                   DataReaderFunctions.GetStringFromDataReader(rdr, inclMaskOrdinal),
                                                   DataReaderFunctions.GetDoubleFromDataReader(rdr, lsqChargeOrdinal),
                                                   DataReaderFunctions.GetStringFromDataReader(rdr, lineDescOrdinal),
                                                   customerNumber,
                                                   DataReaderFunctions.GetDateFromDataReader(rdr, beginDateOrdinal),
                                                   DataReaderFunctions.GetDateFromDataReader(rdr, endDateOrdinal),
                                                   entityId,
                                                   DataReaderFunctions.GetStringFromDataReader(rdr, priceVersionOrdinal))
                                lsqLines.Add(line)
                            End While
                        End If
                    End Using
                    ' An empty list is cached here as well, so a combination with no lines is not
                    ' queried again.
                    m_cache.Add(DataManagerCache.CacheType.LsqLines, key, lsqLines)
                End If
            End SyncLock
            Return lsqLines
        Catch ex As Exception
            m_logger.ErrorException(String.Format("entityId={0}, customerNumber={1}, genericName={2}", entityId, customerNumber, genericName), ex)
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Returns the LsqLine rows for a single price version. It runs a version-specific query when
    ''' the price_version column flag is set; otherwise it filters the three-argument overload's
    ''' cached result in memory.
    ''' </summary>
    Public Function GetLsqLineData(ByVal entityId As String, ByVal customerNumber As String, ByVal genericName As String, ByVal priceVersion As String) As List(Of ILsqLine) Implements IDataManager.GetLsqLineData
        If Not m_lsqLineTableExists Then
            Return Nothing
        End If
        ' This fallback runs before the Try block. Errors raised inside it are therefore logged by
        ' the three-argument overload with that overload's argument list.
        If Not m_lsqLinePriceVersionColumnExists Then
            Dim genericList As List(Of ILsqLine) = GetLsqLineData(entityId, customerNumber, genericName)
            If genericList IsNot Nothing AndAlso genericList.Count > 0 Then
                Dim filters As New List(Of Predicate(Of ILsqLine))
                ' Only lines whose PriceVersion equals the requested version are kept. The
                ' filtered copy is not cached, so the filter runs again on every call.
                filters.Add(Function(item) item.PriceVersion = priceVersion)
                Dim filteredList As List(Of ILsqLine) = ListFunctions.FilterList(genericList, filters)
                If filteredList IsNot Nothing AndAlso filteredList.Count > 0 Then
                    Return filteredList
                End If
            End If
            ' This fallback returns Nothing both when the base list is empty and when no line
            ' matches. It never returns an empty list.
            Return Nothing
        End If
        Try
            Dim val As Object
            ' The four-part key includes priceVersion, so each version of one entity, customer and
            ' generic is cached separately.
            Dim key = String.Format("{0}-{1}-{2}-{3}", entityId, customerNumber, genericName, priceVersion)
            val = Nothing
            Dim lsqLines As List(Of ILsqLine)
            SyncLock m_cache
                If m_cache.TryGetValue(DataManagerCache.CacheType.LsqLines, key, val) Then
                    lsqLines = CType(val, List(Of ILsqLine))
                Else
                    lsqLines = New List(Of ILsqLine)
                    Dim sql As String = String.Format(LSQLINE_SELECT_BY_ENTITY_CUSTNO_GENERIC_PRICEVERSION, EscapeSqlValue(entityId), EscapeSqlValue(customerNumber), EscapeSqlValue(genericName), EscapeSqlValue(priceVersion))
                    Using rdr As IDataReader = CreateDataReaderFromText(sql)
                        If rdr IsNot Nothing Then
                            Dim dict As Dictionary(Of String, Integer) = Nothing
                            ' This reuses the same LsqLines ordinal map as the three-argument
                            ' overload, under the same column-layout rule.
                            If m_cache.TryGetValue(DataManagerCache.CacheType.LsqLines, 0, val) Then
                                dict = CType(val, Dictionary(Of String, Integer))
                            Else
                                dict = DataReaderFunctions.GetOrdinals(rdr)
                                m_cache.Add(DataManagerCache.CacheType.LsqLines, 0, dict)
                            End If
                            Dim setNameOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "set_name")
                            Dim seqNoOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "seq_no")
                            Dim lsqCodeOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "lsq_code")
                            Dim fromQtyOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "from_qty")
                            Dim toQtyOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "to_qty")
                            Dim inclTypeOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "incl_type")
                            Dim inclMaskOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "incl_mask")
                            Dim lsqChargeOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "lsq_charge")
                            Dim lineDescOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "line_desc")
                            Dim beginDateOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "begin_date")
                            Dim endDateOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "end_date")
                            Dim line As ILsqLine
                            While rdr.Read
                                ' Unlike the other overload, no price_version column is read here.
                                ' The priceVersion argument, which the query already selected on,
                                ' is stamped on every line.
                                line = New LsqLine(DataReaderFunctions.GetStringFromDataReader(rdr, setNameOrdinal),
                                                   DataReaderFunctions.GetIntegerFromDataReader(rdr, seqNoOrdinal),
                                                   DataReaderFunctions.GetStringFromDataReader(rdr, lsqCodeOrdinal),
                                                   DataReaderFunctions.GetIntegerFromDataReader(rdr, fromQtyOrdinal),
                                                   DataReaderFunctions.GetIntegerFromDataReader(rdr, toQtyOrdinal),
                                                   genericName,
                                                   DataReaderFunctions.GetStringFromDataReader(rdr, inclTypeOrdinal),
                                                   DataReaderFunctions.GetStringFromDataReader(rdr, inclMaskOrdinal),
                                                   DataReaderFunctions.GetDoubleFromDataReader(rdr, lsqChargeOrdinal),
                                                   DataReaderFunctions.GetStringFromDataReader(rdr, lineDescOrdinal),
                                                   customerNumber,
                                                   DataReaderFunctions.GetDateFromDataReader(rdr, beginDateOrdinal),
                                                   DataReaderFunctions.GetDateFromDataReader(rdr, endDateOrdinal),
                                                   entityId,
                                                   priceVersion)
                                lsqLines.Add(line)
                            End While
                        End If
                    End Using
                    m_cache.Add(DataManagerCache.CacheType.LsqLines, key, lsqLines)
                End If
            End SyncLock
            Return lsqLines
        Catch ex As Exception
            m_logger.ErrorException(String.Format("entityId={0}, customerNumber={1}, genericName={2}, priceVersion={3}", entityId, customerNumber, genericName, priceVersion), ex)
            Throw
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Returns the master generic name of the named child generic, or String.Empty when
    ''' GetGenericByName finds no generic.
    ''' </summary>
    Public Function GetMasterGeneric(ByVal childGenericName As String) As String Implements IDataManager.GetMasterGeneric
        Try
            Dim childGeneric As IGeneric = GetGenericByName(childGenericName)
            If childGeneric IsNot Nothing Then
                Return childGeneric.MasterGenericName
            Else
                Return String.Empty
            End If
        Catch ex As Exception
            m_logger.ErrorException("childGenericName=" & childGenericName, ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Looks up the item-warehouse rows for the entity and finds the one with this item number and
    ''' warehouse code. It reports its Price01 through the ByRef price and returns whether a row was
    ''' found.
    ''' </summary>
    Public Function GetPriceByItem(ByVal entityId As String, ByVal itemId As String, ByVal whsCode As String, ByRef price As Double) As Boolean Implements IDataManager.GetPriceByItem
        Try
            Dim itemWhsList As List(Of IItemWhs) = GetItemWhsByEntity(entityId)
            Dim filters As New List(Of Predicate(Of IItemWhs))
            filters.Add(Function(item) item.ItemNumber = itemId AndAlso item.WhsCode = whsCode)
            Dim filtered As List(Of IItemWhs) = ListFunctions.FilterList(Of IItemWhs)(itemWhsList, filters)
            If filtered IsNot Nothing AndAlso filtered.Count > 0 Then
                ' When several rows match, the first one in the filtered list supplies the price.
                price = filtered(0).Price01
                Return True 'found it
            End If
            price = 0 'reset it for upstream calls
            Return False 'didn't find it
        Catch ex As Exception
            ' price is ByRef, so the log shows whatever value it held when the failure occurred.
            m_logger.ErrorException(String.Format("entityID={0}, itemID={1}, whsCode={2}, price={3}", entityId, itemId, whsCode, price), ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Loads every price driver for a price version, cached under the version string. It has no Try
    ''' block, so its exceptions are logged by the public method that called it.
    ''' </summary>
    Private Function GetPriceDriverListByPriceVersion(ByVal priceVersion As String) As List(Of IPriceDriver)
        ' A null or empty version returns Nothing before any lock or query, and nothing is cached
        ' for it.
        If (String.IsNullOrEmpty(priceVersion)) Then
            Return Nothing
        End If
        Dim val As Object = Nothing
        Dim priceDrivers As List(Of IPriceDriver)
        SyncLock m_cache
            If m_cache.TryGetValue(DataManagerCache.CacheType.PriceDrivers, priceVersion, val) Then
                priceDrivers = CType(val, List(Of IPriceDriver))
            Else
                priceDrivers = New List(Of IPriceDriver)
                Dim sql As String = String.Format(JPRICEDRV_SELECT_TEMPLATE, EscapeSqlValue(priceVersion))
                Using rdr As IDataReader = CreateDataReaderFromText(sql)
                    If rdr IsNot Nothing Then
                        Dim dict As Dictionary(Of String, Integer) = Nothing
                        If m_cache.TryGetValue(DataManagerCache.CacheType.PriceDrivers, 0, val) Then
                            dict = CType(val, Dictionary(Of String, Integer))
                        Else
                            dict = DataReaderFunctions.GetOrdinals(rdr)
                            m_cache.Add(DataManagerCache.CacheType.PriceDrivers, 0, dict)
                        End If
                        Dim genericNoOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "generic_item_no")
                        Dim priceTypeOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "price_type")
                        Dim priceCodeOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "price_code")
                        Dim formulaCodeOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "formula_code")
                        Dim descriptionLXIdOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "description_lx_id")
                        Dim valueCodeAOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "value_code_a")
                        Dim valueCodeBOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "value_code_b")
                        Dim codesOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "codes")
                        Dim selTypeOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "sel_type")
                        Dim selMaskOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "sel_mask")
                        Dim addDescOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "add_desc")
                        Dim valEntityOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "val_entity")
                        Dim versionCodeOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "version_code")
                        Dim midevioComponentOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "midevio_component")
                        Dim midevioDescriptionOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "midevio_description")
                        Dim promoCodeOrdinal As Integer = DataReaderFunctions.GetOrdinal(dict, "promo_code")

                        While rdr.Read
                            ' Each driver is given this data manager (Me) along with its row
                            ' values.
                            Dim driver As New PriceDriver(Me,
                                                          DataReaderFunctions.GetStringFromDataReader(rdr, genericNoOrdinal),
                                                          DataReaderFunctions.GetStringFromDataReader(rdr, priceTypeOrdinal),
                                                          DataReaderFunctions.GetStringFromDataReader(rdr, priceCodeOrdinal),
                                                          DataReaderFunctions.GetStringFromDataReader(rdr, formulaCodeOrdinal),
                                                          DataReaderFunctions.GetIntegerFromDataReader(rdr, descriptionLXIdOrdinal),
                                                          DataReaderFunctions.GetStringFromDataReader(rdr, valueCodeAOrdinal),
                                                          DataReaderFunctions.GetStringFromDataReader(rdr, valueCodeBOrdinal),
                                                          DataReaderFunctions.GetStringFromDataReader(rdr, codesOrdinal),
                                                          DataReaderFunctions.GetStringFromDataReader(rdr, selTypeOrdinal),
                                                          DataReaderFunctions.GetStringFromDataReader(rdr, selMaskOrdinal),
                                                          DataReaderFunctions.GetStringFromDataReader(rdr, addDescOrdinal),
                                                          DataReaderFunctions.GetStringFromDataReader(rdr, valEntityOrdinal),
                                                          DataReaderFunctions.GetStringFromDataReader(rdr, versionCodeOrdinal),
                                                          DataReaderFunctions.GetBooleanFromDataReader(rdr, midevioComponentOrdinal),
                                                          DataReaderFunctions.GetStringFromDataReader(rdr, midevioDescriptionOrdinal),
                                                          DataReaderFunctions.GetStringFromDataReader(rdr, promoCodeOrdinal))

                            priceDrivers.Add(driver)
                        End While
                    End If
                End Using
                m_cache.Add(DataManagerCache.CacheType.PriceDrivers, priceVersion, priceDrivers)
            End If
        End SyncLock
        Return priceDrivers
    End Function

    ''' <summary>
    ''' Builds a comma-separated list of promo codes that are active now. It draws from three
    ''' sources: codes for the customer, codes for the customer's charge-to customer, and codes
    ''' registered under "*".
    ''' </summary>
    Public Function GetValidPromoCodes(customerNumber As String, entityId As String) As String Implements IDataManager.GetValidPromoCodes
        Try
            Dim allPromoCodes As New PromoCodeList
            Dim customerPromoCodes As List(Of IPromoCode) = GetPromoCodeListByCustomerNumber(customerNumber)
            If customerPromoCodes IsNot Nothing AndAlso customerPromoCodes.Count > 0 Then
                allPromoCodes.AddRange(customerPromoCodes)
            End If
            ' When the charge-to number equals the customer number, ignoring case, it is blanked.
            ' This keeps the same customer's codes from being fetched and added a second time.
            Dim chargeToCustomerNumber As String = GetChargeCustForCustNo(customerNumber, entityId)
            If String.Equals(chargeToCustomerNumber, customerNumber, StringComparison.OrdinalIgnoreCase) Then
                chargeToCustomerNumber = String.Empty
            End If
            If Not String.IsNullOrEmpty(chargeToCustomerNumber) Then
                customerPromoCodes = GetPromoCodeListByCustomerNumber(chargeToCustomerNumber)
                If customerPromoCodes IsNot Nothing AndAlso customerPromoCodes.Count > 0 Then
                    allPromoCodes.AddRange(customerPromoCodes)
                End If
            End If
            ' Codes stored under "*" are added for every customer, after the customer-specific
            ' ones.
            customerPromoCodes = GetPromoCodeListByCustomerNumber("*")
            If customerPromoCodes IsNot Nothing AndAlso customerPromoCodes.Count > 0 Then
                allPromoCodes.AddRange(customerPromoCodes)
            End If

            ' When none of the three sources returned codes, the result is an empty string, not
            ' Nothing.
            If allPromoCodes.Count = 0 Then
                Return String.Empty
            End If
            Dim filters As New List(Of Predicate(Of IPromoCode))
            ' The window is inclusive at both ends. A code is current when StartDate is not after
            ' now and EndDate is not before now, and each comparison reads the clock separately.
            filters.Add(Function(item) item.StartDate <= System.DateTime.Now AndAlso item.EndDate >= System.DateTime.Now)

            Dim filteredListFromFilters As IPromoCodeList = allPromoCodes.GetFilteredListByFilters(filters)

            If filteredListFromFilters.Count = 0 Then
                Return String.Empty
            End If

            'get all current promo codes, up to 10
            Dim index As Integer = 0
            Dim promoCodeItem As IPromoCode = Nothing
            Dim sb As New System.Text.StringBuilder
            ' At most 10 codes are taken, in the order TryGetNextItem yields them. For example,
            ' current codes A, B and C produce "A,B,C". This method does no de-duplication of its
            ' own.
            Do While index < 10 AndAlso filteredListFromFilters.TryGetNextItem(promoCodeItem)
                If sb.Length > 0 Then sb.Append(","c)
                sb.Append(promoCodeItem.PromoCode)
                index += 1
            Loop

            Return sb.ToString

        Catch ex As Exception
            m_logger.ErrorException(String.Format("customerNumber={0}, entity={1}", customerNumber, entityId), ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the first driver in the version's list whose PriceCode equals priceCode. It returns
    ''' Nothing when the version is empty or no driver matches.
    ''' </summary>
    Public Function GetPriceDriver(ByVal priceVersion As String, ByVal priceCode As String) As IPriceDriver Implements IDataManager.GetPriceDriver
        Try
            Dim priceDrivers As List(Of IPriceDriver) = GetPriceDriverListByPriceVersion(priceVersion)
            If priceDrivers Is Nothing Then
                Return Nothing
            End If
            Return priceDrivers.FirstOrDefault(Function(item) item.PriceCode = priceCode)
        Catch ex As Exception
            m_logger.ErrorException(String.Format("priceVersion={0}, priceCode={1}", priceVersion, priceCode), ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the version's price drivers that pass the promo-code, generic and price-code
    ''' filters, sorted. It returns an empty PriceDriverList, never Nothing, when the version yields
    ''' no drivers. entityId takes no part in the filtering and appears only in the log message.
    ''' </summary>
    Public Function GetPriceDriverList(ByVal genericName As String, ByVal priceVersion As String, ByVal entityId As String, ByVal useGenericPattern As Boolean, ByVal promoCodes As String) As IPriceDriverList Implements IDataManager.GetPriceDriverList
        Try
            Dim priceDrivers As List(Of IPriceDriver) = GetPriceDriverListByPriceVersion(priceVersion)
            Dim pdl As New PriceDriverList
            If priceDrivers IsNot Nothing AndAlso priceDrivers.Count > 0 Then
                Dim filters As New List(Of Predicate(Of IPriceDriver))
                ' The requested codes are lower-cased before splitting on commas, and each
                ' driver's code is lower-cased before the comparison. For example, promoCodes
                ' "Spring,FALL" accepts drivers coded "spring" or "Fall".
                Dim chargePromoCodes() As String = StringFunctions.Split(promoCodes.ToLower, ",").ToArray()
                ' A driver passes when its code is in the requested set, or its code is "*", or it
                ' has no code. Drivers without a promo code are therefore always eligible.
                filters.Add(Function(item) chargePromoCodes.Contains(item.PromoCode.ToLower) OrElse item.PromoCode = "*" OrElse String.IsNullOrEmpty(item.PromoCode))
                If useGenericPattern Then
                    genericName = genericName.ToUpper
                    ' ValidEntities is used as a Like pattern. For PriceCode "F" the pattern gets
                    ' three trailing spaces appended, so "AB*" becomes "AB*   " and matches "ABC
                    ' " but not "ABC". Other price codes match the pattern as stored, so "AB*"
                    ' matches "ABC".
                    filters.Add(Function(item) (item.PriceCode = "F" AndAlso genericName Like item.ValidEntities & "   ") OrElse (item.PriceCode <> "F" AndAlso genericName Like item.ValidEntities))
                Else
                    ' Without pattern matching, ValidEntities must equal genericName exactly, and
                    ' genericName is not upper-cased first.
                    filters.Add(Function(item) item.ValidEntities = genericName)
                End If
                ' Drivers with PriceCode "H" are always excluded, whatever their promo code or
                ' generic.
                filters.Add(Function(item) item.PriceCode <> "H")

                Dim filteredList As List(Of IPriceDriver) = ListFunctions.FilterList(priceDrivers, filters)
                ' The order is PriceCode, then Description, then SelMask, then FormulaCode, each
                ' compared ordinally without regard to case. Drivers that tie on all four keep
                ' their filtered order, because OrderBy and ThenBy are stable.
                pdl.AddRange(filteredList.OrderBy(Function(item) item.PriceCode, System.StringComparer.OrdinalIgnoreCase).ThenBy(Function(item) item.Description, System.StringComparer.OrdinalIgnoreCase).ThenBy(Function(item) item.SelMask, System.StringComparer.OrdinalIgnoreCase).ThenBy(Function(item) item.FormulaCode, System.StringComparer.OrdinalIgnoreCase))
            End If

            Return pdl
        Catch ex As Exception
            m_logger.ErrorException(String.Format("genericName={0}, priceVersion={1}, entityId={2}, useGenericPattern={3}, promoCodes={4}", genericName, priceVersion, entityId, useGenericPattern, promoCodes), ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Reports the named generic's price formula and add-on percent through the ByRef arguments.
    ''' </summary>
    Public Sub GetPricingDataByGeneric(ByVal genericName As String, ByRef priceFormula As String, ByRef genericAddOnPct As Double) Implements IDataManager.GetPricingDataByGeneric
        Try
            ' Both outputs are reset first, so when no generic is found the caller gets an empty
            ' formula and 0 rather than the values it passed in.
            priceFormula = String.Empty
            genericAddOnPct = 0

            Dim generic As IGeneric = GetGenericByName(genericName)
            If generic IsNot Nothing Then
                priceFormula = generic.PriceFormula
                genericAddOnPct = generic.AddOnPercent
            End If
        Catch ex As Exception
            ' The logged priceFormula and genericAddOnPct are the ByRef values at the moment of
            ' failure, which are the reset values unless the generic lookup had already returned.
            m_logger.ErrorException(String.Format("genericName={0}, priceFormula={1}, genericAddOnPct={2}", genericName, priceFormula, genericAddOnPct), ex)
            Throw
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Prepares a value for placement inside a single-quoted literal in the SQL templates. A null
    ''' value is returned as Nothing, which String.Format writes as an empty string.
    ''' </summary>
    Private Shared Function EscapeSqlValue(ByVal value As String) As String
        If value Is Nothing Then
            Return Nothing
        End If
        ' Each single quote is doubled so it is read as a literal quote inside the literal. For
        ' example, it's becomes it''s.
        Return value.Replace("'", "''")
    End Function

#End Region

End Class
