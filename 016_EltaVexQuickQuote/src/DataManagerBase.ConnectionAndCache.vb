Imports EltaVex.QuickQuote.Attributer
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.Model
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs
Imports System.Data.SqlClient
Imports EltaVex.QuickQuote.DataProvider

Partial Public MustInherit Class DataManagerBase
    Implements IDataManager

#Region " Connection "

    ''' <summary>
    ''' Opens the catalog database through the initialization context and notes which optional
    ''' tables and columns this catalog's database holds.
    ''' </summary>
    Private Sub InitializeConnection()
        Dim ex As Exception = Nothing
        If Not m_initializationContext.TryGetConnection(m_catalogInfo, m_conn, ex) Then
            Throw If(ex, New InvalidOperationException("The catalog database could not be opened."))
        End If

        m_additChargeMidevioExists = m_conn.TableExists("addit_charge_midevio")
        m_certXrefExists = m_conn.TableExists("cert_xref")
        m_custEntExists = m_conn.TableExists("cust_ent")
        m_estarZonesExists = m_conn.TableExists("estar_zones")
        m_energystar_zoneExists = m_conn.TableExists("energystar_zone")
        m_itemCustTableExists = m_conn.TableExists("item_cust")
        m_itemMidevioExists = m_conn.TableExists("item_midevio")
        m_itemLeadTimeExists = m_conn.ColumnExists("item", "lead_time")
        m_itemStatusCodeExists = m_conn.ColumnExists("item", "status_code")
        m_jaControlExists = m_conn.TableExists("ja_control")
        m_jAskAttrStdExists = m_conn.TableExists("j_askattr_std")
        m_jAttrDtlExists = m_conn.TableExists("j_attr_dtl")
        m_jBookEntityListExists = m_conn.ColumnExists("j_book", "entity_list")
        m_jGenProdMasterGenericExists = m_conn.ColumnExists("j_genprod", "master_generic")
        m_languageXrefTableExists = m_conn.TableExists("languagexref")
        m_jPricePromoExists = m_conn.TableExists("j_price_promo")
        m_jRawXrefGenericItemNoColumnExists = m_conn.ColumnExists("j_rawxref", "generic_item_no")
        m_jRulesHdrExists = m_conn.TableExists("j_rules_hdr")
        m_jDrwgReqRecTypeExists = m_conn.ColumnExists("j_drwgreq", "rec_type")
        m_jSysDrvAttribListExists = m_conn.ColumnExists("j_sysdrv", "attrib_list")
        m_jSysDrvLocSeqExists = m_conn.ColumnExists("j_sysdrv", "loc_seq")
        m_leadTimeExists = m_conn.TableExists("lead_time")
        m_locationTableExists = m_conn.TableExists("location")
        m_lsqLineTableExists = m_conn.TableExists("lsq_line")
        m_lsqLinePriceVersionColumnExists = m_lsqLineTableExists AndAlso m_conn.ColumnExists("lsq_line", "price_version")
        m_pricDiscHasEffDates = m_conn.ColumnExists("pric_disc", "eff_start_date")
        m_productLineSeqNoExists = m_conn.ColumnExists("productline", "seqno")
        m_servicePartGroupExists = m_conn.TableExists("servicepartgroup")
        m_titanVisibleExists = m_conn.ColumnExists("j_book", "titanvisible")
        m_val_overrideExists = m_conn.TableExists("val_override")
        m_jPriceValInEntityExists = m_conn.ColumnExists("j_price_val", "in_entity")
        m_custInfo = New CustInfoManager(m_catalogInfo, m_dbVersionDate, GetDiscountTypeDictionary())
    End Sub

#End Region

#Region " j_askattr "

    ''' <summary>
    ''' The display format and factor of one ask attribute.
    ''' </summary>
    Private NotInheritable Class JAskAttrRecord
        Public ReadOnly Format As String
        Public ReadOnly Factor As Integer

        Public Sub New(format As String, factor As Integer)
            Me.Format = format
            Me.Factor = factor
        End Sub
    End Class

#End Region

#Region "JBOOK_ADD"

#End Region

#Region "EFP"


#End Region

#Region "AskAttributeStandardValues"

#End Region

#Region "QuestionSubAttr data"

#End Region

#Region "Characteristics"

#End Region

#Region "SizeAttributeXrefs"


#End Region

#Region " Bom Ref "

    ''' <summary>
    ''' Members take default values starting at 0 in declaration order, so inserting or reordering a
    ''' member renumbers every member after it. Ordinals is 0 here and in most of the other key
    ''' enums, so a key that depends on the number alone cannot tell these enums apart.
    ''' </summary>
    Private Enum BomRefKeys
        Ordinals
        Deductions
        FullData
        ConfigsSearchedForByLikeConcat
        ConfigsSearchedForByConcat
        SearchedForByEntitySeriesConfig
    End Enum

    ''' <summary>
    ''' The BomRef category holds the keys of both lookups below, so their values never meet.
    ''' </summary>
    Private Enum CacheDictionaryType
        Ordinals
        SelectByConcat
        SelectByLikeConfig
        SelectByEntitySeriesConfigCodeName
    End Enum

    Private Enum BomRefKeyIndexes
        OrdinalsDictionary = 10
        DeductionDictionaryByConcatField
        BomRefDictionary
        BomRefDictionaryForTryGet
    End Enum

#End Region

#Region " Customers "

    Private Enum CustEntKeys
        Ordinals
    End Enum

    Private Enum CustomerKeys
        Ordinals
    End Enum

#End Region

#Region " Entities "

    Private Enum EntityKeys
        MasterList
    End Enum

#End Region

#Region " GenRef "

    ''' <summary>
    ''' Ordinals is 0 and MasterList is 1. Add new members at the end to keep existing numbers
    ''' stable.
    ''' </summary>
    Private Enum GenRefKeys
        Ordinals
        MasterList
    End Enum

#End Region

#Region " basebook_add "

#End Region

#Region "SplitConfigs"

#End Region

#Region "ImageAreas"

#End Region

#Region " j_item_ldm / j_item_lst "

    Private Enum ItemKeys
        GenericData
        RawItemData
    End Enum

#End Region

#Region "IItemConstraint"

#End Region

#Region "IProductConstraint"

#End Region

#Region " j_env_col "

#End Region

#Region " j_book "

    Private Enum JBookKeys
        Ordinals
    End Enum

#End Region

#Region " j_genprod "

    Private Enum JGenProdKeys
        Ordinals
        MasterList
    End Enum

#End Region

#Region " Val Override Code Data "


#End Region

#Region " j_book_add "

    Private Enum JBookAddKeys
        Ordinals
    End Enum

#End Region

#Region " j_cost_ctsk "

    Private Enum JCostCtskKeys
        Ordinals
        MasterList
    End Enum

#End Region

#Region " j_sizediff "


#End Region

#Region " EnergyStarZone Cache Manger "

    Private Enum EnergyStarZoneKeys
        MasterList
    End Enum

#End Region

#Region " Language localization/ cache "

    Private Enum LanguageIndex
        MasterList
    End Enum

    Private Enum LanguageXref
        Ordinals
    End Enum

#End Region

#Region "BomReasonCodes"


#End Region

#Region " j_sys_drv "

    Private Enum JSysDrvKeys
        Ordinals
    End Enum

#End Region

#Region " j_price_drv "

    Private Enum JPriceDrvKeys
        Ordinals
    End Enum

#End Region

#Region " j_price_promo "

    Private Enum JPricePromoKeys
        Ordinals
    End Enum

#End Region

#Region " j_price_version "

    Private Enum JPriceVersionKeys
        MasterList
    End Enum

#End Region

#Region " j_price_val "

    Private Enum JPriceValKeys
        MasterList
    End Enum

#End Region

#Region " itemwhs "

    Private Enum ItemWhsKeys
        Ordinals
    End Enum

#End Region

#Region " j_whs "


#End Region

#Region " JRulesHdr "

    Private Enum JRulesHdrKeys
        MasterList
    End Enum

#End Region

#Region " ItemCust "

    Private Enum ItemCustKeys
        MasterList
    End Enum

#End Region

#Region " j_attr "

    Private Enum JAttrKeys
        Ordinals
    End Enum

#End Region

#Region " j_attr_line "

    Private Enum JAttrLineKeys
        Ordinals
    End Enum

#End Region

#Region " J_ATTR_DTL "

    Private Enum JAttrDtlKeys
        Ordinals
    End Enum

#End Region

#Region " JAttrPickKeys "

    Private Enum JAttrPickKeys
        Ordinals
    End Enum

#End Region

#Region " J_SHGC_VLT_PAIR "

#End Region

#Region " JSYSGRD "

#End Region

#Region " GenericMassChangeRules "

    Private Enum GenericMassChangeRulesKeys
        MasterList
    End Enum

#End Region

#Region " CfgSprs "

    Private Enum CfgSprKeys
        MasterList
    End Enum

#End Region

#Region " j_book_attr "

    Private Enum JBookAttrKeys
        Ordinals
    End Enum

#End Region

#Region "JBookTokens"

#End Region

#Region "JShgcVlt"

    Private Enum JShgcVltKeys
        Ordinals
    End Enum

#End Region

#Region " CertXref "

#End Region

#Region "Codex"

#End Region

#Region " LsqLines "

    Private Enum LsqLineKeys
        Ordinals
    End Enum

#End Region

#Region " Get ValOverrides "

    Private Enum ValOverrideKeys
        MasterList
    End Enum

#End Region

#Region " j_u_factor "

    Private Enum JUFactorKeys
        Ordinals
    End Enum

#End Region

#Region "EltavexRoundOffRules"

#End Region

#Region "GetJBookSplitProductForGroupKeys"

#End Region

#Region "GetSplitProductKeys"

#End Region

End Class
''' <summary>
''' Two-level cache. An integer category selects an inner dictionary, keyed either by string or by
''' integer, and the two key kinds live in separate maps. The same category number can hold entries
''' in both maps, and Clear(category) empties both.
''' </summary>
Public Class DataManagerCache
    Private Shared m_logger As NLog.Logger = NLog.LogManager.GetCurrentClassLogger

    ''' <summary>
    ''' The categories of the cache, one a table or a kind of query result. The pieces of
    ''' DataManagerBase name this enum under several names (see the project's imports),
    ''' GetGenericMassChangeRules by the number of its DataCategoryTypes table (21), and
    ''' ClearCache casts a DataCategoryTypes to it: so each category has its table's number.
    ''' </summary>
    Public Enum CacheType
        AdditCharge_Midevio = DataCategoryTypes.AddItChargeMidevio
        AttributeGeneric = DataCategoryTypes.JAttr
        BomRef = DataCategoryTypes.BomRef
        BookCode = DataCategoryTypes.JBook
        BookCodeAddCharge = DataCategoryTypes.JBookAdd
        BookCodeAttributes = DataCategoryTypes.JBookAttr
        CfgSpr = DataCategoryTypes.CfgSpr
        Codex = DataCategoryTypes.Codex
        CustEnt = DataCategoryTypes.CustEnt
        CustInfo = 2000
        Customer = DataCategoryTypes.Customer
        discount = DataCategoryTypes.Discount
        EnergyStarZones = DataCategoryTypes.EStarZones
        EntityResults = DataCategoryTypes.Entity
        GenericsByGroupResults = DataCategoryTypes.JGenProd
        GenRef = DataCategoryTypes.GenRef
        Item = DataCategoryTypes.Item
        ItemCust = DataCategoryTypes.ItemCust
        ItemWhs = DataCategoryTypes.ItemWhs
        j_askattr = DataCategoryTypes.JAskAttr
        j_rawxref = DataCategoryTypes.JRawXref
        j_rules_hdr = DataCategoryTypes.JRulesHdr
        JAControl = DataCategoryTypes.JAControl
        JAskAttrStd = DataCategoryTypes.JAskAttrStd
        JAttrDtl = DataCategoryTypes.JAttrDtl
        JAttrPick = DataCategoryTypes.JAttrPick
        JCostCtsk = DataCategoryTypes.JCostCtsk
        JDrwgReq = DataCategoryTypes.JDrwgReq
        JMullSub = DataCategoryTypes.JMullSub
        JPricePromo = DataCategoryTypes.JPricePromo
        JShgcVlt = DataCategoryTypes.JShgcVlt
        JUFactors = DataCategoryTypes.JUFactor
        LanguageIndex = DataCategoryTypes.LanguageIndex
        LanguageXref = DataCategoryTypes.LanguageXref
        LineAttributeResults = DataCategoryTypes.JAttrLine
        LsqLines = DataCategoryTypes.LsqLine
        PricDisc = DataCategoryTypes.PricDisc
        PriceDrivers = DataCategoryTypes.JPriceDrv
        PriceValues = DataCategoryTypes.JPriceVal
        PriceVersions = DataCategoryTypes.JPriceVersion
        RulesDetail = DataCategoryTypes.JRulesDtl
        RulesHeader = DataCategoryTypes.JRulesHdr
        RulesValue = DataCategoryTypes.JRulesVal
        Skus = 2001
        SystemDriverResults = DataCategoryTypes.JSysDrv
    End Enum

#Region " Initialize Cache "

    ''' <summary> 
    ''' The dictionary of dictionaries keyed via string key
    ''' </summary>
    ''' <remarks></remarks>
    Private m_intKeyStringKeyDict As Dictionary(Of Integer, Dictionary(Of String, Object))

    ''' <summary>
    ''' The dictionary of dictionaries keyed via integer key
    ''' </summary>
    ''' <remarks></remarks>
    Private m_intKeyIntKeyDict As Dictionary(Of Integer, Dictionary(Of Integer, Object))

    Friend Sub New()
        m_intKeyStringKeyDict = New Dictionary(Of Integer, Dictionary(Of String, Object))
        m_intKeyIntKeyDict = New Dictionary(Of Integer, Dictionary(Of Integer, Object))
    End Sub

#End Region

#Region " Add "

    ''' <summary>
    ''' Add an item to the cache after getting the appropriate subcache dictionary.
    ''' </summary>
    ''' <param name="category"></param>
    ''' <param name="key"></param>
    ''' <param name="item"></param>
    ''' <remarks></remarks>
    Friend Sub Add(category As Integer, key As String, item As Object)

        ' Get the category key dictionary.
        Dim dict As Dictionary(Of String, Object) = Nothing

        If Not m_intKeyStringKeyDict.TryGetValue(category, dict) Then
            ' The inner dictionary is created on first use. String keys compare ordinal and
            ' case-insensitive, so "ABC" and "abc" are the same entry.
            dict = New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            m_intKeyStringKeyDict.Add(category, dict)
        End If

        ' Add the item if not already there.
        If Not dict.ContainsKey(key) Then
            dict.Add(key, item)
        End If

    End Sub

    ''' <summary>
    ''' Add an item to the cache after getting the appropriate subcache dictionary.
    ''' </summary>
    ''' <param name="category"></param>
    ''' <param name="key"></param>
    ''' <param name="item"></param>
    ''' <remarks></remarks>
    Friend Sub Add(category As Integer, key As Integer, item As Object)

        ' Get the category key dictionary.
        Dim dict As Dictionary(Of Integer, Object) = Nothing

        If Not m_intKeyIntKeyDict.TryGetValue(category, dict) Then
            ' Integer keys use the default comparer. The inner dictionary is created lazily here
            ' as well.
            dict = New Dictionary(Of Integer, Object)()
            m_intKeyIntKeyDict.Add(category, dict)
        End If

        ' Add the item if not already there.
        If Not dict.ContainsKey(key) Then
            dict.Add(key, item)
        End If
    End Sub

#End Region

#Region " ContainsKey "

    ''' <summary>
    ''' Tests whether the given key has been added to the underlying dictionary.
    ''' </summary>
    ''' <param name="category">The category.</param>
    ''' <param name="key">The key.</param>
    ''' <returns>True if the key has been added.</returns>
    ''' <remarks></remarks>
    Friend Function ContainsKey(category As Integer, key As String) As Boolean

        ' Get the category key dictionary.
        Dim dict As Dictionary(Of String, Object) = Nothing

        ' An unknown category returns False without creating an inner dictionary, so lookups never
        ' grow the cache.
        If Not m_intKeyStringKeyDict.TryGetValue(category, dict) Then
            Return False
        End If

        ' Return whether the key is in the dictionary.
        Return dict.ContainsKey(key)

    End Function

    ''' <summary>
    ''' Tests whether the given key has been added to the underlying dictionary.
    ''' </summary>
    ''' <param name="category">The category.</param>
    ''' <param name="key">The key.</param>
    ''' <returns>True if the key has been added.</returns>
    ''' <remarks></remarks>
    Friend Function ContainsKey(category As Integer, key As Integer) As Boolean

        ' Get the category key dictionary.
        Dim dict As Dictionary(Of Integer, Object) = Nothing

        If Not m_intKeyIntKeyDict.TryGetValue(category, dict) Then
            Return False
        End If

        ' Return whether the key is in the dictionary.
        Return dict.ContainsKey(key)

    End Function

#End Region

#Region " TryGetValue (Nested) "

    ''' <summary>
    ''' Tries to get a value from the dictionary.
    ''' </summary>
    ''' <param name="category"></param>
    ''' <param name="key"></param>
    ''' <param name="item"></param>
    ''' <returns>True if the item exists.</returns>
    ''' <remarks></remarks>
    Friend Function TryGetValue(category As Integer, key As String, ByRef item As Object) As Boolean

        ' Get the category key dictionary.
        Dim dict As Dictionary(Of String, Object) = Nothing

        If Not m_intKeyStringKeyDict.TryGetValue(category, dict) Then
            ' item is set explicitly so the ByRef argument is defined on every path.
            ' Dictionary.TryGetValue also resets it when the key is missing.
            item = Nothing
            Return False
        End If

        ' Return the item
        Return dict.TryGetValue(key, item)

    End Function

    ''' <summary>
    ''' Tries to get a value from the dictionary.
    ''' </summary>
    ''' <param name="category"></param>
    ''' <param name="key"></param>
    ''' <param name="item"></param>
    ''' <returns>True if the item exists.</returns>
    ''' <remarks></remarks>
    Friend Function TryGetValue(category As Integer, key As Integer, ByRef item As Object) As Boolean

        ' Get the category key dictionary.
        Dim dict As Dictionary(Of Integer, Object) = Nothing

        If Not m_intKeyIntKeyDict.TryGetValue(category, dict) Then
            item = Nothing
            Return False
        End If

        ' Return the item
        Return dict.TryGetValue(key, item)

    End Function

#End Region

#Region " Clear (All) "

    ''' <summary>
    ''' Clears the cache.
    ''' </summary>
    ''' <remarks>
    ''' Dont forget to call the data managers version of the sub.
    ''' This will only clear the datamanager info, not the data 
    ''' manager itself.
    ''' </remarks>
    Public Sub Clear()

        ' Inner dictionaries are emptied but not removed, so the category keys stay in the outer
        ' maps after Clear.
        For Each cache As Dictionary(Of String, Object) In m_intKeyStringKeyDict.Values
            ClearCache(cache)
        Next

        For Each cache As Dictionary(Of Integer, Object) In m_intKeyIntKeyDict.Values
            ClearCache(cache)
        Next

    End Sub

#End Region

#Region " Clear (By Category) "

    ''' <summary>
    ''' Clears the cache for the given category.
    ''' </summary>
    ''' <param name="category">The category to clear.</param>
    ''' <remarks></remarks>
    Public Sub Clear(category As Integer)

        ' Look for the string keys.
        Dim cacheA As Dictionary(Of String, Object) = Nothing

        ' An unknown category is a no-op in either map.
        If m_intKeyStringKeyDict.TryGetValue(category, cacheA) Then
            ClearCache(cacheA)
        End If

        ' Look for the int keys.
        Dim cacheB As Dictionary(Of Integer, Object) = Nothing

        If m_intKeyIntKeyDict.TryGetValue(category, cacheB) Then
            ClearCache(cacheB)
        End If

    End Sub

#End Region

#Region " Clear (Nested) "

    ''' <summary> 
    ''' Clears the cache.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ClearCache(cache As Dictionary(Of String, Object))

        ' If there is no cache then there is nothing to do.
        If cache Is Nothing Then
            Exit Sub
        End If

        ' Dispose of the items.
        Dim obj As Object

        ' Items are disposed before Clear while they are still reachable. TryDispose swallows and
        ' logs failures, so one bad item does not stop the rest from being disposed or the cache
        ' from being cleared.
        For Each obj In cache.Values
            TryDispose(obj)
        Next

        ' Clear the cache.
        cache.Clear()

    End Sub

    ''' <summary> 
    ''' Clears the cache.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ClearCache(cache As Dictionary(Of Integer, Object))

        ' If there is no cache then there is nothing to do.
        If cache Is Nothing Then
            Exit Sub
        End If

        ' Dispose of the items.
        Dim obj As Object

        For Each obj In cache.Values
            TryDispose(obj)
        Next

        ' Clear the cache.
        cache.Clear()

    End Sub

#End Region

#Region " TryDispose "

    ''' <summary>
    ''' Nothing and items that are not IDisposable are skipped, because TryCast returns Nothing for
    ''' both. A Dispose exception is logged as a warning with the item's ToString as the message and
    ''' is not rethrown.
    ''' </summary>
    Private Sub TryDispose(item As Object)

        ' Try to dispose of the item.
        Dim d As IDisposable = TryCast(item, IDisposable)

        If d IsNot Nothing Then
            Try
                d.Dispose()
            Catch ex As Exception
                m_logger.WarnException(item.ToString, ex)
            End Try
        End If

    End Sub

#End Region

#Region " Remove "

    ''' <summary>
    ''' Removes an item from the cache after getting the appropriate subcache dictionary.
    ''' </summary>
    ''' <param name="category"></param>
    ''' <param name="key"></param>
    ''' <remarks></remarks>
    Public Sub Remove(category As Integer, key As Integer)

        ' Get the category key dictionary.
        Dim dict As Dictionary(Of Integer, Object) = Nothing

        If m_intKeyIntKeyDict.TryGetValue(category, dict) Then
            RemoveFromCache(dict, key)
        End If

    End Sub

    ''' <summary>
    ''' Removes an item from the cache after getting the appropriate subcache dictionary.
    ''' </summary>
    ''' <param name="category"></param>
    ''' <param name="key"></param>
    ''' <remarks></remarks>
    Public Sub Remove(category As Integer, key As String)

        ' Get the category key dictionary.
        Dim dict As Dictionary(Of String, Object) = Nothing

        If m_intKeyStringKeyDict.TryGetValue(category, dict) Then
            RemoveFromCache(dict, key)
        End If

    End Sub

#End Region

#Region " Remove from cache (Nested) "

    ''' <summary>
    ''' Removes an item from the cache if present.
    ''' </summary>
    ''' <param name="cache">The cache to remove from.</param>
    ''' <param name="key">The key to remove.</param>
    ''' <remarks>
    ''' Note that if you remove a child then it must first query the cache
    ''' for the parent item and then re-run the logic on the parent.
    ''' </remarks>
    Private Sub RemoveFromCache(cache As Dictionary(Of String, Object), key As String)

        ' If there is no cache then there is nothing to do.
        If cache Is Nothing Then
            Exit Sub
        End If

        ' Dispose of the removed item.
        Dim obj As Object = Nothing

        ' The item is disposed before its key is removed. A missing key skips disposal, and Remove
        ' on a missing key just returns False.
        If cache.TryGetValue(key, obj) Then
            TryDispose(obj)
        End If

        ' Remove the key from the cache.
        cache.Remove(key)

    End Sub

    ''' <summary>
    ''' Removes an item from the cache if present.
    ''' </summary>
    ''' <param name="cache">The cache to remove from.</param>
    ''' <param name="key">The key to remove.</param>
    ''' <remarks>
    ''' Note that if you remove a child then it must first query the cache
    ''' for the parent item and then re-run the logic on the parent.
    ''' </remarks>
    Private Sub RemoveFromCache(cache As Dictionary(Of Integer, Object), key As Integer)

        ' If there is no cache then there is nothing to do.
        If cache Is Nothing Then
            Exit Sub
        End If

        ' Dispose of the removed item.
        Dim obj As Object = Nothing

        If cache.TryGetValue(key, obj) Then
            TryDispose(obj)
        End If

        ' Remove the key from the cache.
        cache.Remove(key)

    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' These properties return the live dictionaries, not copies. Adding or removing through them
    ''' bypasses disposal. Inner dictionaries inserted directly may also lack the case-insensitive
    ''' comparer that Add uses.
    ''' </summary>
    Public ReadOnly Property CacheIntKeyStringDictionary As Dictionary(Of Integer, Dictionary(Of String, Object))
        Get
            Return m_intKeyStringKeyDict
        End Get
    End Property

    Public ReadOnly Property CacheIntKeyIntDictionary As Dictionary(Of Integer, Dictionary(Of Integer, Object))
        Get
            Return m_intKeyIntKeyDict
        End Get
    End Property

#End Region

End Class
