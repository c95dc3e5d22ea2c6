' Loads reference data from the database and caches it in m_cache: entity records, generic items
' grouped by product group, system drivers for each generic, and line attribute pick options for
' each generic. Each cached getter locks m_cache and checks for its entry. On a miss it runs the
' matching load inside the same lock, then reads the entry again. Entities and generics load every
' row in one pass the first time any of their getters runs, while system drivers and line options
' load one generic name at a time. Item data and generic driver data are not cached; their readers
' come straight from command objects and go back to the caller.
Imports NLog
Imports Infralution.Localization
Imports EltaVex.QuickQuote.Interfaces.Model
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs

Partial Public MustInherit Class DataManagerBase
    Implements IDataManager

    ''' <summary>
    ''' Reads every entity row into a case-insensitive dictionary keyed by EntityId and stores it
    ''' under EntityResults key 0. It must run while the caller holds the m_cache lock, as
    ''' GetEntities does.
    ''' </summary>
    Private Sub PopulateEntityDataInCache()
        ' OrdinalIgnoreCase means entity IDs differing only in letter case count as one key. A
        ' second row whose EntityId matches an earlier one, ignoring case, makes Dictionary.Add
        ' throw.
        Dim entities As New Dictionary(Of String, IEntity)(StringComparer.OrdinalIgnoreCase)
        Dim ordinals As Dictionary(Of String, Integer) = Nothing
        ' m_jaControlExists picks which of the two SELECT statements runs, so the column set read
        ' below depends on that flag.
        Dim selectSql As String = IfElse(m_jaControlExists, ENTITY_SELECT_WITH_JACONTROL, ENTITY_SELECT)

        ' When no reader comes back, the loop is skipped and an empty dictionary is still cached
        ' below, so later calls do not query again.
        Using reader As IDataReader = CreateDataReaderFromText(selectSql)
            If reader IsNot Nothing Then
                ' Column positions are looked up once per reader from the column names rather than
                ' once per row, so the row loop only indexes by integer.
                ordinals = GetOrdinals(reader)

                ' Each ordinal is resolved by column name, so the order of columns in the SELECT
                ' does not matter, only their names.
                Dim ordinalEntityID As Integer = GetOrdinal(ordinals, "entityid")
                Dim ordinalEntitySeqNo As Integer = GetOrdinal(ordinals, "entityseqno")
                Dim ordinalDescription As Integer = GetOrdinal(ordinals, "description")
                Dim ordinalAddress1 As Integer = GetOrdinal(ordinals, "address1")
                Dim ordinalAddress2 As Integer = GetOrdinal(ordinals, "address2")
                Dim ordinalCity As Integer = GetOrdinal(ordinals, "city")
                Dim ordinalState As Integer = GetOrdinal(ordinals, "state")
                Dim ordinalCountry As Integer = GetOrdinal(ordinals, "country")
                Dim ordinalZip As Integer = GetOrdinal(ordinals, "zip")
                Dim ordinalSupportPhone As Integer = GetOrdinal(ordinals, "salessupportphone")
                Dim ordinalSupportEmail As Integer = GetOrdinal(ordinals, "salessupportemail")
                Dim ordinalSupportFax As Integer = GetOrdinal(ordinals, "salessupportfax")
                Dim ordinalHostIP As Integer = GetOrdinal(ordinals, "hostip")
                Dim ordinalHostPath As Integer = GetOrdinal(ordinals, "hostpath")
                Dim ordinalHostUserID As Integer = GetOrdinal(ordinals, "hostuserid")
                Dim ordinalHostPassword As Integer = GetOrdinal(ordinals, "hostpassword")
                Dim ordinalHostOrderStatusPath As Integer = GetOrdinal(ordinals, "hostorderstatuspath")
                Dim ordinalWhsCode As Integer = GetOrdinal(ordinals, "whscode")
                Dim ordinalAddDescPrefix As Integer = GetOrdinal(ordinals, "adddescprefix")
                Dim ordinalIsEnabled As Integer = GetOrdinal(ordinals, "isenabled")
                Dim ordinalConvertTo As Integer = GetOrdinal(ordinals, "convertto")

                ' The sys_description, attr_len_str, sweep_ja_end, assign_default, sys_bookcode
                ' and two_pass_pricing columns are read as Booleans, while sweep_flag is read as a
                ' string with no explicit default.
                Dim ordinalSysDescription As Integer = GetOrdinal(ordinals, "sys_description")
                Dim ordinalAttrLenStr As Integer = GetOrdinal(ordinals, "attr_len_str")
                Dim ordinalSweepFlag As Integer = GetOrdinal(ordinals, "sweep_flag")
                Dim ordinalSweepJaEnd As Integer = GetOrdinal(ordinals, "sweep_ja_end")
                Dim ordinalAssignDefault As Integer = GetOrdinal(ordinals, "assign_default")
                'Add Sys_BookCode
                Dim ordinalSysBookCode As Integer = GetOrdinal(ordinals, "sys_bookcode")
                Dim ordinalTwoPassPricing As Integer = GetOrdinal(ordinals, "two_pass_pricing")
                ' These SSH/SFTP names are mixed case while the others are lower case; the lookup
                ' goes through GetOrdinals/GetOrdinal, so whether case matters depends on those
                ' helpers.
                Dim ordinalSSHHostKey As Integer = GetOrdinal(ordinals, "SSHHostKey")
                Dim ordinalSFTPHostIP As Integer = GetOrdinal(ordinals, "SFTPHostIP")
                Dim ordinalSFTPHostUserName As Integer = GetOrdinal(ordinals, "SFTPHostUserName")
                Dim ordinalSFTPHostPassword As Integer = GetOrdinal(ordinals, "SFTPHostPassword")
                Dim ordinalSFTPOrderStatusPath As Integer = GetOrdinal(ordinals, "SFTPOrderStatusPath")
                Dim ordinalSFTPHostPath As Integer = GetOrdinal(ordinals, "SFTPHostPath")


                ' Every row produces one Entity. Nulls become the defaults given per column: empty
                ' string, 0 or False.
                While reader.Read()
                    ' Entity is built by position, so the order of these arguments must stay in
                    ' step with its constructor's parameter list; swapping two string columns
                    ' would compile but store values in the wrong fields.
                    Dim entity As New Entity(
                                GetStringFromDataReader(reader, ordinalEntityID, String.Empty),
                                GetIntegerFromDataReader(reader, ordinalEntitySeqNo, 0),
                                GetStringFromDataReader(reader, ordinalDescription, String.Empty),
                                GetStringFromDataReader(reader, ordinalAddress1, String.Empty),
                                GetStringFromDataReader(reader, ordinalAddress2, String.Empty),
                                GetStringFromDataReader(reader, ordinalCity, String.Empty),
                                GetStringFromDataReader(reader, ordinalState, String.Empty),
                                GetStringFromDataReader(reader, ordinalCountry, String.Empty),
                                GetStringFromDataReader(reader, ordinalZip, String.Empty),
                                GetStringFromDataReader(reader, ordinalSupportPhone, String.Empty),
                                GetStringFromDataReader(reader, ordinalSupportEmail, String.Empty),
                                GetStringFromDataReader(reader, ordinalSupportFax, String.Empty),
                                GetStringFromDataReader(reader, ordinalHostIP, String.Empty),
                                GetStringFromDataReader(reader, ordinalHostPath, String.Empty),
                                GetStringFromDataReader(reader, ordinalHostUserID, String.Empty),
                                GetStringFromDataReader(reader, ordinalHostPassword, String.Empty),
                                GetStringFromDataReader(reader, ordinalHostOrderStatusPath, String.Empty),
                                GetStringFromDataReader(reader, ordinalWhsCode, String.Empty),
                                GetBooleanFromDataReader(reader, ordinalAddDescPrefix, False),
                                GetBooleanFromDataReader(reader, ordinalIsEnabled, False),
                                GetStringFromDataReader(reader, ordinalConvertTo, String.Empty),
                                GetBooleanFromDataReader(reader, ordinalSysDescription, False),
                                GetBooleanFromDataReader(reader, ordinalAttrLenStr, False),
                                GetStringFromDataReader(reader, ordinalSweepFlag),
                                GetBooleanFromDataReader(reader, ordinalSweepJaEnd, False),
                                GetBooleanFromDataReader(reader, ordinalAssignDefault, False),
                                GetBooleanFromDataReader(reader, ordinalSysBookCode, False),
                                GetBooleanFromDataReader(reader, ordinalTwoPassPricing, False),
                                GetStringFromDataReader(reader, ordinalSSHHostKey, String.Empty),
                                GetStringFromDataReader(reader, ordinalSFTPHostIP, String.Empty),
                                GetStringFromDataReader(reader, ordinalSFTPHostUserName, String.Empty),
                                GetStringFromDataReader(reader, ordinalSFTPHostPassword, String.Empty),
                                GetStringFromDataReader(reader, ordinalSFTPOrderStatusPath, String.Empty),
                                GetStringFromDataReader(reader, ordinalSFTPHostPath, String.Empty)
                               )
                    ' Keyed by the entity's EntityId property, so lookups on the cached dictionary
                    ' ignore case.
                    entities.Add(entity.EntityId, entity)
                End While
            End If
        End Using

        ' Cached even when empty, which is how GetEntities tells that the load has already run.
        m_cache.Add(DataManagerCache.CacheType.EntityResults, 0, entities)
        ' Logs the row count together with the flag that chose the SELECT, which helps when counts
        ' differ between databases.
        m_logger.Debug("Loaded and cached {0} entity records.  m_jaControlExists={1}", entities.Count, m_jaControlExists)
    End Sub

    ''' <summary>
    ''' Returns a fresh case-insensitive copy of the cached entity dictionary, loading it on first
    ''' use. Callers can add to or remove from the copy without changing the cache.
    ''' </summary>
    Private Function GetEntities() As Dictionary(Of String, IEntity) Implements IDataManager.GetEntities
        Try
            Dim entities As Dictionary(Of String, IEntity) = Nothing
            Dim value As Object = Nothing

            ' The lock covers both the check and the load, so two threads calling at once cannot
            ' both run PopulateEntityDataInCache.
            SyncLock m_cache
                ' Fast path: once loaded, no database access happens.
                If m_cache.TryGetValue(DataManagerCache.CacheType.EntityResults, 0, value) Then
                    entities = DirectCast(value, Dictionary(Of String, IEntity))
                Else
                    ' After the load the entry is read back from the cache rather than taken from
                    ' the Populate method, which returns nothing.
                    PopulateEntityDataInCache()
                    If m_cache.TryGetValue(DataManagerCache.CacheType.EntityResults, 0, value) Then
                        entities = DirectCast(value, Dictionary(Of String, IEntity))
                    End If
                End If
            End SyncLock

            ' The copy keeps the cache's contents safe from callers' edits; the individual IEntity
            ' objects are shared, not duplicated.
            Return New Dictionary(Of String, IEntity)(entities, StringComparer.OrdinalIgnoreCase)
        Catch ex As Exception
            ' Logs and rethrows with Throw alone, which keeps the original stack trace for the
            ' caller.
            m_logger.ErrorException("An unexpected error occurred.", ex)
            Throw
        End Try
    End Function
    ''' <summary>
    ''' This method executes a SQL SELECT command that
    ''' loads ALL generic item data into the local 
    ''' directory.
    ''' </summary>
    ''' <remarks>Populates the cache of generics</remarks>
    Private Sub PopulateGenericDataInCache()
        ' Reads every generic row once and fills two views in m_cache: one dictionary per product
        ' group keyed by the group ID, and one dictionary of all generics under
        ' GenericsByGroupResults key 1. The ordinals go under key 0. Must run under the m_cache
        ' lock, as both callers do.
        Dim generics As New Dictionary(Of String, Generic)(StringComparer.OrdinalIgnoreCase)
        Dim ordinals As Dictionary(Of String, Integer) = Nothing

        ' Reused for every per-group cache lookup inside the row loop.
        Dim value As Object = Nothing


        ' Unlike the entity load there is one fixed SELECT here, with no flag choosing a variant.
        Using reader As IDataReader = CreateDataReaderFromText(JGENPROD_SELECT)
            If reader IsNot Nothing Then
                ordinals = GetOrdinals(reader)

                ' Column positions are resolved once for the whole reader, as in the entity load.
                Dim ordinalGenericItemNo As Integer = GetOrdinal(ordinals, "generic_item_no")
                Dim ordinalPriceFormula As Integer = GetOrdinal(ordinals, "price_formula")
                Dim ordinalAddOnPct As Integer = GetOrdinal(ordinals, "addonpct")
                Dim ordinalUseBookCode As Integer = GetOrdinal(ordinals, "use_bookcode")
                Dim ordinalMidevioDescription As Integer = GetOrdinal(ordinals, "epcdescription")
                ' A null epcdescription_lx_id is read as -1 in the row loop, while most other
                ' integer columns here default to 0.
                Dim ordinalMidevioDescriptionId As Integer = GetOrdinal(ordinals, "epcdescription_lx_id")
                Dim ordinalMidevioProductGroupId As Integer = GetOrdinal(ordinals, "epcproductgroupid")
                ' A null epcsort is read as Int32.MaxValue, not 0.
                Dim ordinalMidevioSort As Integer = GetOrdinal(ordinals, "epcsort")
                Dim ordinalMIDEVIOValidEntites As Integer = GetOrdinal(ordinals, "epcvalidentities")
                Dim ordinalRuleCode As Integer = GetOrdinal(ordinals, "rule_code")
                Dim ordinalEndRuleCode As Integer = GetOrdinal(ordinals, "end_rule_code")
                Dim ordinalJaEnd As Integer = GetOrdinal(ordinals, "ja_end")
                Dim ordinalMasterGeneric As Integer = GetOrdinal(ordinals, "master_generic")
                Dim ordinalAdderCode As Integer = GetOrdinal(ordinals, "adder_code")
                Dim ordinalAttr1 As Integer = GetOrdinal(ordinals, "attr1")
                Dim ordinalAttr2 As Integer = GetOrdinal(ordinals, "attr2")
                Dim ordinalAttr3 As Integer = GetOrdinal(ordinals, "attr3")
                Dim ordinalMatchAttr1 As Integer = GetOrdinal(ordinals, "match_attr1")
                Dim ordinalMatchAttr2 As Integer = GetOrdinal(ordinals, "match_attr2")
                Dim ordinalMatchAttr3 As Integer = GetOrdinal(ordinals, "match_attr3")
                Dim ordinalMatchType1 As Integer = GetOrdinal(ordinals, "match_type1")
                Dim ordinalMatchType2 As Integer = GetOrdinal(ordinals, "match_type2")
                Dim ordinalMatchType3 As Integer = GetOrdinal(ordinals, "match_type3")
                Dim ordinalWeight As Integer = GetOrdinal(ordinals, "weight")

                ' Each row becomes one Generic that is added to both its product group's
                ' dictionary and the all-generics dictionary under the same name.
                While reader.Read()
                    ' The three attr, match_attr and match_type columns are read first so they can
                    ' be packed into three-element arrays, index 0 holding column 1.
                    Dim attrIndex1 = GetStringFromDataReader(reader, ordinalAttr1, String.Empty)
                    Dim attrIndex2 = GetStringFromDataReader(reader, ordinalAttr2, String.Empty)
                    Dim attrIndex3 = GetStringFromDataReader(reader, ordinalAttr3, String.Empty)

                    'match_attr1
                    Dim matchAttr1 = GetStringFromDataReader(reader, ordinalMatchAttr1, String.Empty)
                    Dim matchAttr2 = GetStringFromDataReader(reader, ordinalMatchAttr2, String.Empty)
                    Dim matchAttr3 = GetStringFromDataReader(reader, ordinalMatchAttr3, String.Empty)

                    'match_type1
                    Dim matchType1 = GetStringFromDataReader(reader, ordinalMatchType1, String.Empty)
                    Dim matchType2 = GetStringFromDataReader(reader, ordinalMatchType2, String.Empty)
                    Dim matchType3 = GetStringFromDataReader(reader, ordinalMatchType3, String.Empty)

                    ' Generic is built by position, so the argument order must match its
                    ' constructor. The three arrays always have length 3, with empty strings for
                    ' null columns.
                    Dim generic As New Generic(
                        GetStringFromDataReader(reader, ordinalGenericItemNo, String.Empty),
                        GetIntegerFromDataReader(reader, ordinalAdderCode, 0),
                        GetDoubleFromDataReader(reader, ordinalAddOnPct, 0.0),
                        GetStringFromDataReader(reader, ordinalMidevioDescription, String.Empty),
                        GetIntegerFromDataReader(reader, ordinalMidevioDescriptionId, -1),
                        GetStringFromDataReader(reader, ordinalJaEnd, String.Empty),
                        GetStringFromDataReader(reader, ordinalEndRuleCode, String.Empty),
                        GetStringFromDataReader(reader, ordinalMasterGeneric, String.Empty),
                        New String() {
                            matchAttr1,
                            matchAttr2,
                            matchAttr3
                            },
                        New String() {
                            matchType1,
                            matchType2,
                            matchType3
                            },
                        GetStringFromDataReader(reader, ordinalPriceFormula, String.Empty),
                        GetStringFromDataReader(reader, ordinalMidevioProductGroupId, String.Empty),
                        GetStringFromDataReader(reader, ordinalRuleCode, String.Empty),
                        GetIntegerFromDataReader(reader, ordinalMidevioSort, Int32.MaxValue),
                        New String() {
                            attrIndex1,
                            attrIndex2,
                            attrIndex3
                            },
                        GetBooleanFromDataReader(reader, ordinalUseBookCode, False),
                        GetStringFromDataReader(reader, ordinalMIDEVIOValidEntites, String.Empty),
                        GetDoubleFromDataReader(reader, ordinalWeight, 0.0)
                    )

                    'Retrieve cached generics in group or create and ad if not found.                    
                    Dim groupGenerics As Dictionary(Of String, IGeneric) = Nothing
                    ' Product group dictionaries are created on the first row seen for a group and
                    ' stored in the cache right away. Later rows of the same group find that
                    ' dictionary and add to it.
                    If m_cache.TryGetValue(DataManagerCache.CacheType.GenericsByGroupResults, generic.ProductGroupId, value) Then
                        groupGenerics = DirectCast(value, Dictionary(Of String, IGeneric))
                    Else
                        groupGenerics = New Dictionary(Of String, IGeneric)(StringComparer.OrdinalIgnoreCase)
                        ' The dictionary is stored in the cache and then filled in place, so the
                        ' cached object is the one that receives later rows.
                        m_cache.Add(DataManagerCache.CacheType.GenericsByGroupResults, generic.ProductGroupId, groupGenerics)
                    End If
                    ' A repeated generic name within one group, compared ignoring case, makes Add
                    ' throw. The same name in two different groups is accepted here but then
                    ' throws on the all-generics Add below.
                    groupGenerics.Add(generic.Name, generic)

                    'Add generics under 1 universal category since all generics must cached for use in "GetGenericByName"
                    generics.Add(generic.Name, generic)
                End While
            End If
        End Using

        ' Key 0 holds the ordinals and also serves as the marker that GetGenericsByProductGroup
        ' checks to know the full load has run. It is added even when no reader came back and
        ' ordinals is Nothing.
        m_cache.Add(DataManagerCache.CacheType.GenericsByGroupResults, 0, ordinals)
        ' Key 1 is the all-generics dictionary read by GetGenericByName. Its value type is
        ' Dictionary(Of String, Generic), unlike the per-group IGeneric dictionaries.
        m_cache.Add(DataManagerCache.CacheType.GenericsByGroupResults, 1, generics)
        m_logger.Debug("Loaded and cached {0} generic records.", generics.Count)
    End Sub


    ''' <summary>
    ''' Finds the generic by name.
    ''' </summary>
    ''' <param name="genericName">Name of the generic.</param>
    ''' <remarks>Retrieves the specified generic by name.</remarks>
    Public Function GetGenericByName(genericName As String) As IGeneric Implements IDataManager.GetGenericByName
        ' Looks up a single generic by name, ignoring case, triggering the one-time load of all
        ' generics if key 1 is absent. Returns Nothing when no generic has that name.
        Try
            Dim generic As Generic = Nothing
            Dim value As Object = Nothing
            Dim generics As Dictionary(Of String, Generic) = Nothing


            ' Only the cache check and the load run under the lock. The name lookup below reads
            ' the shared dictionary after the lock is released, which relies on that dictionary
            ' not being written after the load.
            SyncLock m_cache
                If m_cache.TryGetValue(DataManagerCache.CacheType.GenericsByGroupResults, 1, value) Then
                    generics = DirectCast(value, Dictionary(Of String, Generic))
                Else
                    ' One call fills key 1 and every product group, so a later
                    ' GetGenericsByProductGroup call needs no query.
                    PopulateGenericDataInCache()
                    If m_cache.TryGetValue(DataManagerCache.CacheType.GenericsByGroupResults, 1, value) Then
                        generics = DirectCast(value, Dictionary(Of String, Generic))
                    End If
                End If
            End SyncLock

            ' Guards the case where the load left no key 1 entry; the method then returns Nothing
            ' instead of throwing.
            If generics IsNot Nothing Then
                generics.TryGetValue(genericName, generic)
            End If

            ' Returns the cached Generic itself, not a copy.
            Return generic
        Catch ex As Exception
            m_logger.ErrorException("genericName=" + genericName, ex)
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Returns the cached dictionary of generics for one product group. The full generic load runs
    ''' only if the key 0 marker is absent. Once loaded, a group with no generics returns Nothing,
    ''' not an empty dictionary, and the returned dictionary is the cached one itself, so changes to
    ''' it alter the cache.
    ''' </summary>
    Public Function GetGenericsByProductGroup(productGroupId As String) As Dictionary(Of String, IGeneric) Implements IDataManager.GetGenericsByProductGroup
        Try
            Dim genericsByGroup As Dictionary(Of String, IGeneric) = Nothing
            Dim value As Object = Nothing

            SyncLock m_cache
                ' A group key found here is one of the per-group dictionaries filled during
                ' PopulateGenericDataInCache.
                If m_cache.TryGetValue(DataManagerCache.CacheType.GenericsByGroupResults, productGroupId, value) Then
                    genericsByGroup = DirectCast(value, Dictionary(Of String, IGeneric))
                Else
                    ' Checking key 0 prevents a reload for every unknown group ID. Without it,
                    ' each lookup of a group with no generics would rerun the full SELECT and try
                    ' to re-add existing cache entries.
                    If Not m_cache.ContainsKey(DataManagerCache.CacheType.GenericsByGroupResults, 0) Then
                        PopulateGenericDataInCache()
                        If m_cache.TryGetValue(DataManagerCache.CacheType.GenericsByGroupResults, productGroupId, value) Then
                            genericsByGroup = DirectCast(value, Dictionary(Of String, IGeneric))
                        End If
                    End If
                End If
            End SyncLock

            ' Nothing here means either that the group has no generics or that the load found no
            ' matching group.
            Return genericsByGroup
        Catch ex As Exception
            m_logger.ErrorException("productGroupId=" + productGroupId, ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' This method executes a SQL SELECT command that
    ''' returns all of the item data sold for a given generic/entity code.
    ''' </summary>
    Private Function GetItemDataByGenericItemID(genericName As String, entityId As String, attributeString As String) As IDataReader Implements IDataManager.GetItemDataByGenericItemID
        Try
            ' A null attributeString is turned into String.Empty before it reaches the command.
            ' The schema flags held by this class are passed along with the entity and generic
            ' arguments.
            Using cmd As New DataManagerCommands.GetItemDataByGenericItemID(Connection, m_languageXrefTableExists, m_itemLeadTimeExists, m_itemStatusCodeExists, m_itemMidevioExists, entityId, genericName, IfElse(attributeString Is Nothing, String.Empty, attributeString))
                ' The command is disposed when the Using block exits, but the reader it produced
                ' goes to the caller, who is responsible for closing it. Nothing from this query
                ' is cached.
                Return cmd.GetReader()
            End Using
        Catch ex As Exception
            m_logger.ErrorException(String.Format("genericName={0}, entityId={1}, attributeString={2}", genericName, entityId, attributeString), ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' This method executes a SQL SELECT command that
    ''' returns all of the item data for a given item code. It should
    ''' include any/all activity-codes since by implication, only
    ''' items that exist for a given entity code would be returned.
    ''' </summary>
    Private Function GetItemDataByItemID(itemId As String, entityId As String) As IDataReader Implements IDataManager.GetItemDataByItemID
        Try
            ' Both IDs are turned into String.Empty when null or empty, so the command never
            ' receives Nothing. The error log below therefore shows the normalized values.
            entityId = If(String.IsNullOrEmpty(entityId), String.Empty, entityId)
            itemId = If(String.IsNullOrEmpty(itemId), String.Empty, itemId)

            ' Uses the same schema flags as the generic item query, so both item readers are built
            ' against the same table layout assumptions.
            Using cmd As New DataManagerCommands.GetItemDataByItemID(Connection, m_languageXrefTableExists, m_itemLeadTimeExists, m_itemStatusCodeExists, m_itemMidevioExists, entityId, itemId)
                Return cmd.GetReader()
            End Using
        Catch ex As Exception
            ' Logs the item and entity IDs with the exception, then rethrows it unchanged.
            m_logger.ErrorException(String.Format("itemId={0}, entityId={1}", itemId, entityId), ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns all active (unhidden) generic item driver data
    ''' for a given generic/entity code.
    ''' </summary>
    ''' <param name="genericName">Name of the generic to use to retrieve the data.</param>
    ''' <returns>Collection of IDataReader objects containing the generic item
    '''          driver data.</returns>
    ''' <remarks>Works with key fields - jruleshdr.generic_item_no, jruleshdr.entityid and generic_item_no.</remarks>
    Private Function GetJSysDriverData(genericName As String) As IDataReader Implements IDataManager.GetJSysDriverData
        Try
            ' Passes genericName through unchanged, including Nothing, with three schema flags.
            ' Unlike GetSystemDriverListByGeneric, the result is a live reader and is not cached,
            ' so each call queries the database.
            Using cmd As New DataManagerCommands.GetJSysDrvByGeneric(Connection, m_jSysDrvAttribListExists, m_jSysDrvLocSeqExists, m_jRulesHdrExists, genericName)
                Return cmd.GetReader()
            End Using
        Catch ex As Exception
            m_logger.ErrorException("genericName=" + genericName, ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Loads and caches the SystemDriver rows for one generic, keyed by the generic name under
    ''' SystemDriverResults. It returns the cached list itself, so public callers copy it or only
    ''' read it. Returns Nothing for a null or empty name without touching the cache.
    ''' </summary>
    Private Function GetSystemDriverListByGeneric(genericName As String) As List(Of ISystemDriver)
        ' Checked before taking the lock, so an empty name costs no locking and no query.
        If String.IsNullOrEmpty(genericName) Then Return Nothing

        Dim value As Object = Nothing
        SyncLock (m_cache)
            ' Hit path: any earlier call for this name, even one that found no rows, returns from
            ' here.
            If m_cache.TryGetValue(DataManagerCache.CacheType.SystemDriverResults, genericName, value) Then
                Return DirectCast(value, List(Of ISystemDriver))
            End If

            Dim systemDrivers = New List(Of ISystemDriver)
            ' Doubling single quotes keeps a name containing an apostrophe from ending the SQL
            ' string literal inside the template; for example, O'Neil becomes O''Neil.
            Dim selectSQL As String = String.Format(JSYSDRV_SELECT_TEMPLATE, genericName.Replace("'", "''"))
            Using reader = CreateDataReaderFromText(selectSQL)
                If reader IsNot Nothing Then
                    Dim ordinals As Dictionary(Of String, Integer) = Nothing
                    ' Key 0 holds the ordinals from the first driver query and reuses them for
                    ' every later generic. This relies on every query from the same template
                    ' returning the same column layout.
                    If m_cache.TryGetValue(DataManagerCache.CacheType.SystemDriverResults, 0, value) Then
                        ordinals = DirectCast(value, Dictionary(Of String, Integer))
                    Else
                        ordinals = GetOrdinals(reader)
                        m_cache.Add(DataManagerCache.CacheType.SystemDriverResults, 0, ordinals)
                    End If

                    ' genericItemNo, mullLocation, seqNo (smallint)
                    Dim ordinalGenericItemNo As Integer = GetOrdinal(ordinals, "generic_item_no")
                    Dim ordinalMullLocation As Integer = GetOrdinal(ordinals, "mull_location")
                    Dim ordinalSeqNo As Integer = GetOrdinal(ordinals, "seq_no")
                    Dim ordinalSubGeneric As Integer = GetOrdinal(ordinals, "sub_generic")
                    Dim ordinalDefaultResStr As Integer = GetOrdinal(ordinals, "def_resstr")
                    Dim ordinalAttripList As Integer = GetOrdinal(ordinals, "attrib_list")
                    Dim ordinalSelType As Integer = GetOrdinal(ordinals, "sel_type")
                    Dim ordinalSelMask As Integer = GetOrdinal(ordinals, "sel_mask")
                    Dim ordinalMandatory As Integer = GetOrdinal(ordinals, "mandatory")
                    Dim ordinalRuleCode As Integer = GetOrdinal(ordinals, "rule_code")
                    Dim ordinalLocSeq As Integer = GetOrdinal(ordinals, "loc_seq")
                    Dim ordinalDescAttripList As Integer = GetOrdinal(ordinals, "desc_attr_list")


                    While reader.Read()
                        ' SystemDriver is built by position, so the argument order must match its
                        ' constructor. Every column uses the reader helpers' default for nulls,
                        ' except desc_attr_list, which falls back to "*".
                        systemDrivers.Add(New SystemDriver(
                            GetStringFromDataReader(reader, ordinalGenericItemNo),
                            GetStringFromDataReader(reader, ordinalMullLocation),
                            GetIntegerFromDataReader(reader, ordinalSeqNo),
                            GetStringFromDataReader(reader, ordinalSubGeneric),
                            GetStringFromDataReader(reader, ordinalDefaultResStr),
                            GetStringFromDataReader(reader, ordinalAttripList),
                            GetStringFromDataReader(reader, ordinalSelType),
                            GetStringFromDataReader(reader, ordinalSelMask),
                            GetBooleanFromDataReader(reader, ordinalMandatory),
                            GetStringFromDataReader(reader, ordinalRuleCode),
                            GetIntegerFromDataReader(reader, ordinalLocSeq),
                            GetStringFromDataReader(reader, ordinalDescAttripList, "*")))
                    End While
                End If
            End Using

            ' The list is cached even when empty, so a generic with no drivers is not queried
            ' again.
            m_cache.Add(DataManagerCache.CacheType.SystemDriverResults, genericName, systemDrivers)
            Return systemDrivers
        End SyncLock
    End Function

    ''' <summary>
    ''' Returns a new list holding the cached drivers, so callers can change the list without
    ''' affecting the cache. A null or empty name gives an empty list instead of Nothing.
    ''' </summary>
    Public Function GetSystemDriverData(genericName As String) As List(Of ISystemDriver) Implements IDataManager.GetSystemDriverData
        Try
            Dim driverList = GetSystemDriverListByGeneric(genericName)
            ' The copy is shallow, so the ISystemDriver objects are shared with the cache.
            Return If(driverList Is Nothing, New List(Of ISystemDriver)(), New List(Of ISystemDriver)(driverList))
        Catch ex As Exception
            m_logger.ErrorException("genericName=" + genericName, ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Uses the same cached load as GetSystemDriverData, so asking whether data exists also fills
    ''' the cache for that generic.
    ''' </summary>
    Public Function SystemDriverDataExists(genericName As String) As Boolean Implements IDataManager.SystemDriverDataExists
        Try
            Dim driverList = GetSystemDriverListByGeneric(genericName)
            ' True only when the generic has at least one driver row; a null or empty name or an
            ' empty result gives False.
            If driverList IsNot Nothing AndAlso driverList.Count > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            m_logger.ErrorException("genericName=" + genericName, ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the cached pick option list for one line attribute of a generic. The first request
    ''' for a generic loads all its attribute rows in one query and splits them into one
    ''' PickOptionList per attr_no. Returns Nothing when the generic has no rows for the requested
    ''' attribute.
    ''' </summary>
    Private Function GetLineOptionList(genericName As String, attributeId As Integer) As IPickOptionList Implements IDataManager.GetLineOptionList
        Try
            ' Key format is name-dash-number. For example, genericName "ABC" and attributeId 3
            ' give "ABC-3", the same key built from attr_no in the row loop below.
            Dim lineOptionListKey As String = $"{genericName}-{attributeId}"
            Dim lineOptionList As PickOptionList = Nothing
            Dim value As Object = Nothing


            SyncLock (m_cache)
                ' Hit path: the requested attribute list was built by an earlier load and is
                ' returned as the cached object itself.
                If m_cache.TryGetValue(DataManagerCache.CacheType.LineAttributeResults, lineOptionListKey, value) Then
                    CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.j_attr_line, CachePerformanceCounterManager.CacheActionType.Hit)
                    lineOptionList = DirectCast(value, PickOptionList)
                Else
                    ' The bare generic name is a per-generic marker stored with a Nothing value
                    ' after the load. If it is present but the attribute key was not, the generic
                    ' has no rows for that attribute, so the method returns Nothing without
                    ' querying again. This relies on m_cache reporting an entry stored as Nothing
                    ' as present.
                    If (Not m_cache.TryGetValue(DataManagerCache.CacheType.LineAttributeResults, genericName, value)) Then
                        CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.j_attr_line, CachePerformanceCounterManager.CacheActionType.Miss)
                        'Fill line option list cache for generic
                        Dim selectSql As String = String.Format(JATTRLINE_SELECT_TEMPLATE, If(genericName, String.Empty).Replace("'", "''"))

                        ' Single quotes in the name are doubled and a null name becomes empty
                        ' before formatting into the template, as in the system driver query.
                        Using reader As IDataReader = CreateDataReaderFromText(selectSql)
                            If reader IsNot Nothing Then
                                Dim ordinals As Dictionary(Of String, Integer) = Nothing
                                ' Key 0 holds ordinals shared by every generic's line attribute
                                ' query, so all of them must return the same column layout.
                                If m_cache.TryGetValue(DataManagerCache.CacheType.LineAttributeResults, 0, value) Then
                                    ordinals = DirectCast(value, Dictionary(Of String, Integer))
                                Else
                                    ordinals = GetOrdinals(reader)
                                    m_cache.Add(DataManagerCache.CacheType.LineAttributeResults, 0, ordinals)
                                End If

                                Dim ordinalAttributeNo As Integer = GetOrdinal(ordinals, "attr_no")
                                Dim ordinalSeqNo As Integer = GetOrdinal(ordinals, "seq_no")
                                Dim ordinalSetCode As Integer = GetOrdinal(ordinals, "set_code")
                                Dim ordinalSettingId As Integer = GetOrdinal(ordinals, "setting_lx_id")
                                Dim ordinalLargeId As Integer = GetOrdinal(ordinals, "set_fdesc_lx_id")
                                Dim ordinalMediumId As Integer = GetOrdinal(ordinals, "set_sdesc_lx_id")
                                Dim ordinalSmallId As Integer = GetOrdinal(ordinals, "set_tdesc_lx_id")
                                Dim ordinalActive As Integer = GetOrdinal(ordinals, "active")
                                Dim ordinalExclusionType As Integer = GetOrdinal(ordinals, "excl_type")
                                Dim ordinalExclusionMask As Integer = GetOrdinal(ordinals, "excl_mask")
                                Dim ordinalValidEntity As Integer = GetOrdinal(ordinals, "val_entity")
                                Dim ordinalComment As Integer = GetOrdinal(ordinals, "excl_cmnt")
                                Dim ordinalMidevioGraphic As Integer = GetOrdinal(ordinals, "MIDEVIOGraphic")
                                Dim ordinalMIDEVIOVisible As Integer = GetOrdinal(ordinals, "MIDEVIOVisible")
                                Dim ordinalTitanVisible As Integer = GetOrdinal(ordinals, "TitanVisible")
                                'Use DataReaderFunctions GetIntegerFromDataReader, GetBooleanFromDataReader,...
                                While reader.Read()
                                    ' Rows are grouped by attr_no. For example, rows with attr_no
                                    ' 3, 3 and 5 for "ABC" produce "ABC-3" with two options and
                                    ' "ABC-5" with one, each kept in reader order. A null attr_no
                                    ' becomes 0 and groups under "ABC-0".
                                    Dim atributeNo As Integer = GetIntegerFromDataReader(reader, ordinalAttributeNo, 0)
                                    Dim active As Boolean = GetBooleanFromDataReader(reader, ordinalActive, False)
                                    Dim seqNo As Integer = GetIntegerFromDataReader(reader, ordinalSeqNo, 0)
                                    Dim setCode As String = GetStringFromDataReader(reader, ordinalSetCode, String.Empty)
                                    Dim exclusionType As String = GetStringFromDataReader(reader, ordinalExclusionType, String.Empty)
                                    Dim exclusionMask As String = GetStringFromDataReader(reader, ordinalExclusionMask, String.Empty)
                                    Dim validEntity As String = GetStringFromDataReader(reader, ordinalValidEntity, String.Empty)
                                    Dim comment As String = GetStringFromDataReader(reader, ordinalComment, String.Empty)
                                    Dim midevioGraphic As String = GetStringFromDataReader(reader, ordinalMidevioGraphic, String.Empty)
                                    Dim midevioVisible As Boolean = GetBooleanFromDataReader(reader, ordinalMIDEVIOVisible, False)
                                    ' TitanVisible defaults to True when null, while MIDEVIOVisible
                                    ' defaults to False.
                                    Dim titanVisible As Boolean = GetBooleanFromDataReader(reader, ordinalTitanVisible, True)
                                    ' The four localization IDs use the reader helper's default
                                    ' for nulls, unlike the columns above, which give explicit
                                    ' defaults.
                                    Dim settingId As Integer = GetIntegerFromDataReader(reader, ordinalSettingId)
                                    Dim largeId As Integer = GetIntegerFromDataReader(reader, ordinalLargeId)
                                    Dim mediumId As Integer = GetIntegerFromDataReader(reader, ordinalMediumId)
                                    Dim smallId As Integer = GetIntegerFromDataReader(reader, ordinalSmallId)

                                    'Each attribute number represents a list of settings
                                    Dim pickOptionListKey As String = $"{genericName}-{atributeNo}"

                                    ' Both variables are reset on every row so a list found for
                                    ' the previous attr_no cannot carry over to this one.
                                    value = Nothing
                                    lineOptionList = Nothing

                                    ' On the first row of an attribute the list is created and
                                    ' cached at once. Later rows for the same attr_no find it here
                                    ' and append to the same object.
                                    If m_cache.TryGetValue(DataManagerCache.CacheType.LineAttributeResults, pickOptionListKey, value) Then
                                        CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.j_attr_line, CachePerformanceCounterManager.CacheActionType.Hit)
                                        lineOptionList = DirectCast(value, PickOptionList)
                                    Else
                                        CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.j_attr_line, CachePerformanceCounterManager.CacheActionType.Miss)
                                        lineOptionList = New PickOptionList(pickOptionListKey)
                                        m_cache.Add(DataManagerCache.CacheType.LineAttributeResults, pickOptionListKey, lineOptionList)
                                        CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.j_attr_line, CachePerformanceCounterManager.CacheActionType.Add)
                                    End If

                                    ' Options are appended in the order the reader returns them,
                                    ' so any ordering of a list comes from the query.
                                    lineOptionList.PickOptions.Add(New PickOption(Me, active, -1, midevioGraphic, midevioVisible, comment, exclusionMask, exclusionType, largeId, seqNo, setCode, settingId, mediumId, smallId, titanVisible, validEntity))
                                End While
                            End If
                        End Using

                        'Mark this generic as cached
                        m_cache.Add(DataManagerCache.CacheType.LineAttributeResults, genericName, Nothing)
                        ' Counts the marker insertion as an Add on the performance counter,
                        ' alongside the per-attribute list adds counted in the loop.
                        CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.j_attr_line, CachePerformanceCounterManager.CacheActionType.Add)

                        'return specific list
                        If (m_cache.TryGetValue(DataManagerCache.CacheType.LineAttributeResults, lineOptionListKey, value)) Then
                            ' After the load the requested key is looked up again. The counters
                            ' treat this as a hit when the generic has rows for attributeId, and
                            ' as a miss otherwise.
                            CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.j_attr_line, CachePerformanceCounterManager.CacheActionType.Hit)
                            lineOptionList = DirectCast(value, PickOptionList)
                        Else
                            CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.j_attr_line, CachePerformanceCounterManager.CacheActionType.Miss)
                            lineOptionList = Nothing
                        End If

                    End If
                End If
            End SyncLock
            ' Nothing here covers both a generic with no rows for the attribute and one already
            ' marked loaded without that attribute.
            Return lineOptionList
        Catch ex As Exception
            m_logger.ErrorException($"genericName={genericName}, attributeId={attributeId}", ex)
            Throw
        End Try
    End Function

End Class
