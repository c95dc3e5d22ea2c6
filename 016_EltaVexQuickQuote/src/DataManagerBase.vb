' Implements the catalog data manager's shared core: it stores the catalog info and initialization
' context, reads the decryption key, opens the connection, and answers catalog lookups from the
' catalog database through an in-memory cache. Lookup methods take a SyncLock on m_cache, check
' DataManagerCache for a stored result, and on a miss build SQL from the templates below (doubling
' single quotes), read rows through the helper readers, and store the result. Bill-of-material
' reference lookups share one record dictionary and one column-ordinal map, so a row loaded by one
' query can be returned by another. Dispose releases the connection.
Imports System.Linq
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs
Imports NLog

Partial Public MustInherit Class DataManagerBase
    Implements Interfaces.ProductCatalogs.IDataManager

#Region " Constructor "
    ''' <summary>
    ''' Takes a bare database path and wraps it in a backward-compatibility initialization context,
    ''' so both constructors end up in the same initialization path.
    ''' </summary>
    Protected Sub New(ByVal catalogInfo As Interfaces.ProductCatalogs.ICatalogInfo, ByVal databasePath As String)
        Me.New(catalogInfo, New CatalogInitializationContextForBackwardsCompatibility(databasePath))
    End Sub

    ''' <summary>
    ''' Stores the context and catalog info before any other work, because the key derivation and
    ''' InitializeConnection run afterwards and the status properties read the context.
    ''' </summary>
    Protected Sub New(ByVal catalogInfo As Interfaces.ProductCatalogs.ICatalogInfo, ByVal initializationContext As Interfaces.CatalogManager.ICatalogInitializationContext)
#Region " Set Flags "
        Me.m_initializationContext = initializationContext
        Me.m_catalogInfo = catalogInfo
        ' CompanyEPCID is copied from the catalog info once, so later changes to that object do
        ' not reach this field.
        Me.m_catalogMidevioId = Me.m_catalogInfo.CompanyEPCID

        'Get Encryption Key for Decrypter
        Me.m_cryptoKey = catalogInfo.GetProperty("0")
        'Turn Unicode into ASCII
        Me.m_cryptoKey = System.Text.Encoding.ASCII.GetString(System.Text.Encoding.Unicode.GetBytes(Me.m_cryptoKey))
        'Get rid of the end scrap, if any, where you start hitting the nulls
        Me.m_cryptoKey = Left$(Me.m_cryptoKey, InStr(1, Me.m_cryptoKey, ControlChars.NullChar) - 1)

#End Region

        ' The key read from property "0" has had its UTF-16 bytes reinterpreted as ASCII and been
        ' cut at the first null character. For example, "AB" becomes bytes 41 00 42 00, read as
        ' "A", null, "B", null, and is trimmed to "A". InitializeConnection is called only after
        ' the context, catalog info and key fields are assigned, so anything it reads from them is
        ' already set.
        Me.InitializeConnection()
    End Sub

#End Region


#Region " Data Access Functions "

#Region " Member Variables "

    ''' <summary>
    ''' These flags record whether optional tables or columns are present in the catalog database.
    ''' Each one is False until it is assigned. The Supports properties below return some of them,
    ''' and SupportsLeadTime needs two of them at once.
    ''' </summary>
    Private m_additChargeMidevioExists As Boolean
    Private m_certXrefExists As Boolean
    Private m_custEntExists As Boolean
    Private m_estarZonesExists As Boolean
    Private m_energystar_zoneExists As Boolean
    Private m_itemCustTableExists As Boolean
    Private m_itemMidevioExists As Boolean
    Private m_itemLeadTimeExists As Boolean
    Private m_itemStatusCodeExists As Boolean
    Private m_jaControlExists As Boolean
    Private m_jAskAttrStdExists As Boolean
    Private m_jAttrDtlExists As Boolean
    Private m_jBookEntityListExists As Boolean
    Private m_jGenProdMasterGenericExists As Boolean
    Private m_languageXrefTableExists As Boolean
    Private m_jPricePromoExists As Boolean
    Private m_jRawXrefGenericItemNoColumnExists As Boolean
    Private m_jRulesHdrExists As Boolean
    Private m_jDrwgReqRecTypeExists As Boolean
    Private m_jSysDrvAttribListExists As Boolean
    Private m_jSysDrvLocSeqExists As Boolean
    Private m_leadTimeExists As Boolean
    Private m_locationTableExists As Boolean
    Private m_lsqLineTableExists As Boolean
    Private m_lsqLinePriceVersionColumnExists As Boolean
    Private m_pricDiscHasEffDates As Boolean
    Private m_productLineSeqNoExists As Boolean
    Private m_servicePartGroupExists As Boolean
    Private m_titanVisibleExists As Boolean
    Private m_val_overrideExists As Boolean
    Private m_jPriceValInEntityExists As Boolean

    ''' <summary>
    ''' This connection is owned by this instance. Dispose(True) disposes it and sets it to Nothing.
    ''' </summary>
    Private m_conn As Interfaces.IJwDbConnection

    ''' <summary>
    ''' Active data access object.
    ''' </summary>
    Protected ReadOnly Property Connection As Interfaces.IJwDbConnection
        Get
            ' Returns Nothing once the object has been disposed, because Dispose clears m_conn.
            Return Me.m_conn
        End Get
    End Property

    ''' <summary>
    ''' Caching mechanism to improve performance.
    ''' </summary>
    Public ReadOnly Property Cache As DataManagerCache
        Get
            ' Lookup methods lock this same object before reading or filling it, so a caller that
            ' uses the cache directly should take the same lock.
            Return Me.m_cache
        End Get
    End Property


    ''' <summary>
    ''' Price values are keyed by string without regard to case, so keys that differ only in letter
    ''' case refer to the same entry.
    ''' </summary>
    Private m_cachedPriceValues As System.Collections.Generic.Dictionary(Of String, Double) = New Dictionary(Of String, Double)(System.StringComparer.OrdinalIgnoreCase)

    ''' <summary>
    ''' Both dictionaries compare keys without regard to case, so keys that differ only in letter
    ''' case share one entry.
    ''' </summary>
    Private m_cacheCustomerHasPricDisc As Dictionary(Of String, Boolean) = New Dictionary(Of String, Boolean)(System.StringComparer.OrdinalIgnoreCase)
    Private m_cachePricDiscRecords As Dictionary(Of String, PricDisc) = New Dictionary(Of String, PricDisc)(System.StringComparer.OrdinalIgnoreCase)
    ''' <summary>
    ''' This one shared cache holds, per CacheType, sub-dictionaries for ask attributes and
    ''' bill-of-material references. It also serves as the lock object for those lookups.
    ''' </summary>
    Private m_cache As New DataManagerCache()

    ''' <summary>
    ''' Starts as an empty string and is overwritten in the constructor from CompanyEPCID.
    ''' </summary>
    Private m_catalogMidevioId As String = String.Empty
    Private m_custInfo As CustInfoManager
    Private m_dbVersionText As String
    Private m_dbVersionDate As Date

    ''' <summary>
    ''' Holds the ASCII key derived in the constructor. It stays unchanged after construction.
    ''' </summary>
    Private m_cryptoKey As String
    Private m_dataIsEncrypted As Boolean
    Private m_dataIsEncoded As Boolean
    Private m_initializationContext As Interfaces.CatalogManager.ICatalogInitializationContext
    Private m_catalogInfo As Interfaces.ProductCatalogs.ICatalogInfo
    ''' <summary>
    ''' A single class-level logger records every exception caught in this class, together with the
    ''' input values.
    ''' </summary>
    Private m_logger As Logger = LogManager.GetCurrentClassLogger
#End Region

#Region " SQL Templates "

    ''' <summary>
    ''' The {0} placeholder is filled with the generic name after its single quotes are doubled. The
    ''' three ordinal constants that follow must match the order of the columns in this SELECT list.
    ''' </summary>
    Private Const ASK_ATTRIBUTE_SELECT_TEMPLATE As String = "SELECT attrib,  attr_format,  attr_factor FROM j_askattr WHERE generic_item_no = '{0}' "
    Private Const ASK_ATTRIBUTE_SELECT_TEMPLATE_ATTRIB_ORD As Integer = 0
    Private Const ASK_ATTRIBUTE_SELECT_TEMPLATE_FORMAT_ORD As Integer = 1
    Private Const ASK_ATTRIBUTE_SELECT_TEMPLATE_FACTOR_ORD As Integer = 2
    ''' <summary>
    ''' This template and the next are instance fields rather than constants. Both are read through
    ''' Me when they are formatted.
    ''' </summary>
    Private BOMREF_SELECT_BY_ENTITY_SERIESNAME_CONFIG_CODENAME As String = "SELECT * FROM bom_ref WHERE entity = '{0}' AND series_name = '{1}' AND config = '{2}' AND code_name = '{3}' "
    ''' <summary>
    ''' The trailing % turns the argument into a prefix match on config. Callers trim any % from
    ''' their input first, so the pattern does not end in a doubled wildcard.
    ''' </summary>
    Private BOMREF_SELECT_BY_LIKE_CONFIG As String = "SELECT * FROM bom_ref WHERE config LIKE '{0}%' "
    Private Const BOMREF_SELECT_BY_CONCAT As String = "SELECT * FROM bom_ref WHERE concat_field = '{0}' "
    Private Const BOMREF_SELECT_BY_ENTITY_SERIES_CONFIG As String = "SELECT * FROM bom_ref WHERE entity = '{0}' AND series_name = '{1}' AND config = '{2}' "
    Private Const JBOOKADD_SELECT_TEMPLATE As String = "SELECT * FROM j_book_add WHERE bookcode='{0}' AND version_code='{1}' "
    Private Const JBOOK_SELECT_TEMPLATE As String = "SELECT * FROM j_book WHERE generic_item_no = '{0}'"
    Private Const DISCOUNT_SELECT As String = "SELECT * FROM discount WHERE disc_code = '{0}' "
    ''' <summary>
    ''' These templates use LIKE without adding a wildcard, so a caller's value matches exactly
    ''' unless it contains its own % or _ characters.
    ''' </summary>
    Private Const JATTRPICK_SELECT_TEMPLATE_BY_PICKCODE_SETCODE As String = "SELECT * FROM j_attr_pick WHERE pick_code LIKE '{0}' AND set_code LIKE '{1}' "
    Private Const JATTRPICK_SELECT_TEMPLATE_BY_PICKCODE As String = "SELECT * FROM j_attr_pick WHERE pick_code LIKE '{0}' "
    Private Const JATTRLINE_SELECT_TEMPLATE_BY_GENERIC_ATTRNO_SETCODE As String = "SELECT * FROM j_attr_line WHERE generic_item_no = '{0}' AND attr_no = {1} AND set_code = '{2}' "
    Private Const JPRICEPROMO_SELECT_TEMPLATE As String = "SELECT * FROM j_price_promo WHERE cust_no = '{0}'"
    ''' <summary>
    ''' The {4} placeholder is not quoted, so whatever is put there is inserted into the SQL as a
    ''' bare numeric value.
    ''' </summary>
    Private Const J_SHGC_VLT_SELECT_TEMPLATE As String = " SELECT *    FROM j_shgc_vlt   WHERE label_type = '{0}'     AND match_attr1 = '{1}'     AND match_attr2 = '{2}'     AND match_attr3 = '{3}'     AND gridbar_attr >= {4} "
    Private Const JUFACTOR_SELECT_TEMPLATE As String = " SELECT * FROM j_u_factor WHERE label_type = '{0}' AND match_attr1 = '{1}' AND match_attr2 = '{2}' AND match_attr3 = '{3}' ORDER BY label_type ASC, match_attr1 ASC, match_attr2 ASC, match_attr3 ASC, airspace_attr ASC "
    Private Const LSQLINE_SELECT_TEMPLATE As String = " SELECT *  FROM lsq_line  WHERE entity_code = '{0}'  AND cust_no = '{1}'  AND generic_item_no = '{2}'  ORDER BY lsq_code, seq_no ASC "
    ''' <summary>
    ''' This is the same query as LSQLINE_SELECT_TEMPLATE with an added price_version filter. The
    ''' rows come back in the same lsq_code and seq_no order.
    ''' </summary>
    Private Const LSQLINE_SELECT_BY_ENTITY_CUSTNO_GENERIC_PRICEVERSION As String = " SELECT *  FROM lsq_line  WHERE entity_code = '{0}'  AND cust_no = '{1}'  AND generic_item_no = '{2}'  AND price_version = '{3}'  ORDER BY lsq_code, seq_no ASC "
    Private Const JPRICEDRV_SELECT_TEMPLATE As String = "SELECT * FROM j_price_drv WHERE version_code = '{0}'"
    Private Const ITEM_WHS_SELECT As String = "SELECT * FROM item_whs WHERE in_entity = '{0}' "
    ''' <summary>
    ''' The ordinal constants below must match the column order codeiden, codevalue, description in
    ''' this SELECT list.
    ''' </summary>
    Private Const CODEX_SELECT_BY_IDENTIFIER As String = "SELECT codeiden, codevalue, description FROM codex WHERE codeiden = '{0}' "
    Private Const CODEX_SELECT_BY_IDENTIFIER_IDORD As Integer = 0
    Private Const CODEX_SELECT_BY_IDENTIFIER_VALUEORD As Integer = 1
    Private Const CODEX_SELECT_BY_IDENTIFIER_DESCORD As Integer = 2
    Private Const JATTR_SELECT_TEMPLATE As String = "SELECT * FROM j_attr WHERE generic_item_no = '{0}' ORDER BY attr_no"
    ''' <summary>
    ''' The left outer join keeps every entity, including entities with no ja_control row. For those
    ''' rows the ja_control columns come back null.
    ''' </summary>
    Private Const ENTITY_SELECT_WITH_JACONTROL As String = "SELECT entity.*, ja_control.* FROM entity LEFT OUTER JOIN ja_control ON entity.entityid = ja_control.ar_entity ORDER BY entity.entityseqno "
    Private Const ENTITY_SELECT As String = "SELECT * FROM entity ORDER BY entity.entityseqno "
    ''' <summary>
    ''' Rows whose generic item number or MIDEVIO product group is null or empty are excluded. The
    ''' left join keeps products that have no j_book_attr row.
    ''' </summary>
    Private Const JGENPROD_SELECT As String = "SELECT j_genprod.*, j_book_attr.attr1, j_book_attr.attr2, j_book_attr.attr3, j_book_attr.match_attr1, j_book_attr.match_attr2, j_book_attr.match_attr3, j_book_attr.match_type1, j_book_attr.match_type2, j_book_attr.match_type3 FROM j_genprod LEFT OUTER JOIN j_book_attr ON j_genprod.generic_item_no = j_book_attr.generic_item_no WHERE j_genprod.generic_item_no IS NOT NULL AND j_genprod.generic_item_no <> '' AND j_genprod.MIDEVIOProductGroupID IS NOT NULL AND j_genprod.MIDEVIOProductGroupID <> '' ORDER BY j_genprod.MIDEVIOProductGroupID, j_genprod.MIDEVIOSort "
    Private Const JSYSDRV_SELECT_TEMPLATE As String = "SELECT * FROM j_sysdrv WHERE generic_item_no = '{0}' ORDER BY loc_seq, seq_no, mull_location; "
    Private Const JATTRLINE_SELECT_TEMPLATE As String = "SELECT * FROM j_attr_line WHERE generic_item_no = '{0}' ORDER BY attr_no, seq_no "
    Private Const ITEM_SELECT_BY_ENTITY As String = "SELECT * FROM item WHERE in_entity = '{0}' "
    Private Const JATTRPICK_TEMPLATE As String = "SELECT * FROM j_attr_pick WHERE pick_code = '{0}' ORDER BY seq_no "
    Private Const JPICKHDR_TEMPLATE As String = "SELECT excl_type, excl_mask, hdr_excl_formula FROM j_pick_hdr WHERE pick_code = '{0}' "
    Private Const JPRICEVAL_SELECT As String = "SELECT * FROM j_price_val"
    Private Const ITEMCUST_SELECT As String = "SELECT * FROM item_cust "
    Private Const JCOSTCTSK_SELECT As String = "SELECT * FROM j_cost_ctsk "
    Private Const ENERGYSTAR_ZONE_SELECT As String = "SELECT * FROM energystar_zone"
    ''' <summary>
    ''' The SELECT runs only when the QQLProductLineHeader table exists. The isnull calls turn
    ''' missing attribute names and values into empty strings.
    ''' </summary>
    Private Const PL_HEADER_SELECT As String = "if exists(select * from sysobjects where name = 'QQLProductLineHeader') SELECT ProductLineDescription, PLSequenceNo = Sequence, g.Generic_Item_no, isnull(AttributeName,''), isnull(AttributeValue,''), GenericSequenceNo = MIDEVIOSort, ImageName, ValidEntities FROM QQLProductLineHeader hdr JOIN QQLProductLineDetails dtl on hdr.QQLProductLineHeaderID = dtl.QQLProductLineHeaderID JOIN j_genprod g on dtl.generic_item_no = g.generic_item_no ORDER BY hdr.Sequence, g.MIDEVIOSort, Generic_Item_no "
    Private Const VAL_OVERRIDE_SELECT As String = "SELECT * FROM val_override"

#End Region


#Region " IDisposable "

    ''' <summary>
    ''' To detect redundant calls to Dispose
    ''' </summary>
    Private disposedValue As Boolean = False        ' To detect redundant calls to Dispose

    ''' <summary>
    ''' This code added by Visual Basic to correctly implement the disposable pattern.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Skips all cleanup once the object has been disposed. The flag is set even when disposing
        ' is False, so a later Dispose(True) releases nothing.
        If Not Me.disposedValue Then
            If disposing Then
                ' The connection is released only on an explicit Dispose(True). It is then set to
                ' Nothing, so the Connection property afterwards returns Nothing.
                If Me.m_conn IsNot Nothing Then
                    Me.m_conn.Dispose()
                    Me.m_conn = Nothing
                End If
            End If
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose

        ' Do NOT change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        ' Tells the garbage collector that no finalizer needs to run for this object, since
        ' cleanup has already happened in Dispose(True).
        GC.SuppressFinalize(Me)

    End Sub

#End Region


#Region " IDataManager "

    ''' <summary>
    ''' These members are Private implementations of the interface, so callers can reach them only
    ''' through an IDataManager reference.
    ''' </summary>
    Private ReadOnly Property DataIsEncrypted As Boolean Implements Interfaces.ProductCatalogs.IDataManager.DataIsEncrypted
        Get
            Return Me.m_dataIsEncrypted
        End Get
    End Property

    Private ReadOnly Property DataIsEncoded As Boolean Implements Interfaces.ProductCatalogs.IDataManager.DataIsEncoded
        Get
            Return Me.m_dataIsEncoded
        End Get
    End Property

    Private ReadOnly Property DBVersion As String Implements Interfaces.ProductCatalogs.IDataManager.DBVersion
        Get
            Return Me.m_dbVersionText
        End Get
    End Property

    Private ReadOnly Property DBVersionDate As Date Implements Interfaces.ProductCatalogs.IDataManager.DBVersionDate
        Get
            Return Me.m_dbVersionDate
        End Get
    End Property

    ''' <summary>
    ''' Status is read live from the initialization context on each call and is not stored in this
    ''' object.
    ''' </summary>
    Private ReadOnly Property StatusCode As Integer Implements Interfaces.ProductCatalogs.IDataManager.StatusCode
        Get
            Return Me.m_initializationContext.DatabaseStatusCode
        End Get
    End Property


    Private ReadOnly Property StatusDescription As String Implements Interfaces.ProductCatalogs.IDataManager.StatusDescription
        Get
            Return Me.m_initializationContext.DatabaseStatusDescription
        End Get
    End Property

    ''' <summary>
    ''' Reports whether the item_midevio table was found, using the flag captured for it.
    ''' </summary>
    Private ReadOnly Property SupportsItemMidevio As Boolean Implements Interfaces.ProductCatalogs.IDataManager.SupportsItemMidevio
        Get
            Return Me.m_itemMidevioExists   'item_midevio table
        End Get
    End Property

    Private ReadOnly Property SupportsJAskAttrStd As Boolean Implements Interfaces.ProductCatalogs.IDataManager.SupportsJAskAttrStd
        Get
            Return Me.m_jAskAttrStdExists   'j_askattr_std table
        End Get
    End Property

    Private ReadOnly Property SupportsLeadTime As Boolean Implements Interfaces.ProductCatalogs.IDataManager.SupportsLeadTime
        Get
            ' Both tables must exist because lead times are kept per MIDEVIO. Either flag alone gives
            ' False.
            Return m_leadTimeExists And m_itemMidevioExists 'lead times are per MIDEVIO
        End Get
    End Property

    Private ReadOnly Property SupportsRules As Boolean Implements Interfaces.ProductCatalogs.IDataManager.SupportsRules
        Get
            Return Me.m_jRulesHdrExists 'j_rules_hdr table
        End Get
    End Property

    ''' <summary>
    ''' Returns False when GetEntities gives Nothing or an empty dictionary. Otherwise the result
    ''' depends on the key comparer of that dictionary. Unlike the other lookups here, exceptions
    ''' are logged and then rethrown rather than swallowed.
    ''' </summary>
    Public Function EntityExists(ByVal entityId As String) As Boolean Implements IDataManager.EntityExists
        Try
            Dim Entities As Dictionary(Of String, Interfaces.Model.IEntity) = GetEntities()
            If Entities Is Nothing OrElse Entities.Count = 0 Then Return False

            Return Entities.ContainsKey(entityId)
        Catch ex As Exception
            m_logger.ErrorException("entityId=" & entityId, ex)
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Both out parameters are set to empty values first, so callers get an empty format and a
    ''' factor of 0 whenever the method returns False. This includes the case where an exception is
    ''' caught and logged.
    ''' </summary>
    Private Function IDataManager_TryGetAskAttributeFormatInfo(genericName As String, attributeName As String, ByRef format As String, ByRef factor As Integer) As Boolean Implements IDataManager.TryGetAskAttributeFormatInfo
        format = String.Empty
        factor = 0

        Try
            Dim tmpJAskAttr As JAskAttrRecord = Nothing
            Dim tmpAskAttrDictionary As Dictionary(Of String, JAskAttrRecord) = Nothing
            ' Each generic name gets one cached dictionary that maps attribute names to their
            ' format and factor. The cache check, the database read and the cache insert all
            ' happen under the same lock, so two threads cannot load the same generic at the same
            ' time.
            SyncLock (m_cache)

                Dim cachedValue As Object = Nothing
                If (m_cache.TryGetValue(DataManagerCache.CacheType.j_askattr, genericName, cachedValue)) Then
                    tmpAskAttrDictionary = DirectCast(cachedValue, Dictionary(Of String, JAskAttrRecord))
                    CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.j_askattr, CachePerformanceCounterManager.CacheActionType.Hit)
                Else
                    CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.j_askattr, CachePerformanceCounterManager.CacheActionType.Miss)
                    ' Attribute keys are compared without regard to case, so later lookups by
                    ' attributeName ignore letter case.
                    tmpAskAttrDictionary = New Dictionary(Of String, JAskAttrRecord)(StringComparer.OrdinalIgnoreCase)

                    ' Single quotes in the generic name are doubled so the value stays inside the
                    ' SQL string literal. A Nothing generic name is queried as an empty string.
                    Using dataReader As IDataReader = Me.CreateDataReaderFromText(String.Format(ASK_ATTRIBUTE_SELECT_TEMPLATE, If(genericName, String.Empty).Replace("'", "''")))
                        If dataReader IsNot Nothing Then
                            Do While dataReader.Read()
                                Dim attrib = GetStringFromDataReader(dataReader, ASK_ATTRIBUTE_SELECT_TEMPLATE_ATTRIB_ORD, String.Empty)
                                ' Rows with an empty attribute name are skipped. For duplicate
                                ' names, the first row returned is kept.
                                If String.IsNullOrEmpty(attrib) Then Continue Do
                                If tmpAskAttrDictionary.ContainsKey(attrib) Then Continue Do
                                Dim tmpFormat As String = GetStringFromDataReader(dataReader, ASK_ATTRIBUTE_SELECT_TEMPLATE_FORMAT_ORD, String.Empty)
                                Dim tmpFactor As Int32 = GetIntegerFromDataReader(dataReader, ASK_ATTRIBUTE_SELECT_TEMPLATE_FACTOR_ORD, 0)
                                tmpAskAttrDictionary.Add(attrib, New JAskAttrRecord(tmpFormat, tmpFactor))
                            Loop
                        End If
                    End Using
                    ' The dictionary is cached even when it is empty, including when the reader
                    ' was Nothing. Later calls for that generic then return False without querying
                    ' the database again.
                    m_cache.Add(DataManagerCache.CacheType.j_askattr, genericName, tmpAskAttrDictionary)
                    CachePerformanceCounterManager.Instance.IncrementCounter(CachePerformanceCounterManager.CacheType.j_askattr, CachePerformanceCounterManager.CacheActionType.Add)
                End If
            End SyncLock

            tmpJAskAttr = Nothing
            Dim returnBoolean As Boolean = False
            ' The lookup runs outside the lock, on the dictionary taken from the cache.
            If tmpAskAttrDictionary IsNot Nothing AndAlso tmpAskAttrDictionary.TryGetValue(attributeName, tmpJAskAttr) Then
                format = tmpJAskAttr.Format
                factor = tmpJAskAttr.Factor
                returnBoolean = True
            End If

            Return returnBoolean
        Catch ex As Exception
            m_logger.ErrorException(String.Empty, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The lookupMasterGeneric argument is ignored, and the call is passed to the four-argument
    ''' overload with the same generic name.
    ''' </summary>
    <Obsolete("Don't use this as it shouldn't be the function's job to look up the master generic every time it is called.  I discovered it wasn't necessary the way we were using it anyways.  I think that's my bad.  -PatR, 2015-03-25")>
    Private Function IDataManager_TryGetAskAttributeFormatInfo(genericName As String, attributeName As String, lookupMasterGeneric As Boolean, ByRef format As String, ByRef factor As Integer) As Boolean Implements IDataManager.TryGetAskAttributeFormatInfo
        'Don't use this as it shouldn't be the function's job to look up the master generic every time it is called.  I discovered it wasn't necessary the way we wer using it anyways.  
        'Do NOT change the lookupMasterGeneric field, mark it as obsolete.
        Return IDataManager_TryGetAskAttributeFormatInfo(genericName, attributeName, format, factor)
    End Function

    ''' <summary>
    ''' Returns one bill-of-material reference for an exact entity, series, config and code name.
    ''' The result, including a miss, is cached under a key built from those four values joined with
    ''' hyphens. Any exception is logged and returns Nothing.
    ''' </summary>
    Public Function GetBomRef(ByVal entityId As String, ByVal seriesName As String, ByVal config As String, ByVal codeName As String) As Interfaces.Model.IBomRef Implements IDataManager.GetBomRef

        Dim returnBomRef As Interfaces.Model.IBomRef = Nothing

        Try

            ' A Nothing code name is treated as empty, with a warning. For example, entity "E1",
            ' series "S", config "C" and code name Nothing give the key "E1-S-C-".
            If codeName Is Nothing Then codeName = String.Empty : m_logger.Warn($"codeName does not have a value.  entity={entityId}, seriesName={seriesName}, config={config}")

            Dim tmpKey As String
            Dim returnDictionary As Dictionary(Of String, Interfaces.Model.IBomRef) = Nothing
            tmpKey = entityId & "-" & seriesName & "-" & config & "-" & codeName
            Dim dicObj As Object = Nothing

            SyncLock (m_cache)

                ' The SelectByEntitySeriesConfigCodeName dictionary is shared with the two list
                ' methods below. Records they load can therefore answer this lookup without
                ' another query.
                If (m_cache.TryGetValue(DataManagerCache.CacheType.BomRef, CacheDictionaryType.SelectByEntitySeriesConfigCodeName, dicObj)) Then
                    returnDictionary = DirectCast(dicObj, Dictionary(Of String, Interfaces.Model.IBomRef))
                Else
                    returnDictionary = New Dictionary(Of String, Interfaces.Model.IBomRef)(StringComparer.OrdinalIgnoreCase)
                    m_cache.Add(DataManagerCache.CacheType.BomRef, CacheDictionaryType.SelectByEntitySeriesConfigCodeName, returnDictionary)
                End If

                ' Because TryGetValue also finds keys that were stored with Nothing, an earlier
                ' miss is returned as Nothing without a new query.
                If Not returnDictionary.TryGetValue(tmpKey, returnBomRef) Then

                    Dim sql As String = String.Format(Me.BOMREF_SELECT_BY_ENTITY_SERIESNAME_CONFIG_CODENAME, If(entityId, String.Empty).Replace("'", "''"), If(seriesName, String.Empty).Replace("'", "''"), If(config, String.Empty).Replace("'", "''"), codeName.Replace("'", "''"))
                    Using dr As IDataReader = CreateDataReaderFromText(sql)
                        ' Only the first row returned is used. Any further rows that match the
                        ' same four values are ignored.
                        If dr IsNot Nothing AndAlso dr.Read Then
                            Dim col As Integer
                            Dim tempOrdinalDic As Dictionary(Of String, Integer) = Nothing
                            ' Column ordinals are found once from the first reader and cached for
                            ' every bom_ref query. All three bom_ref templates use SELECT *, so
                            ' they share one column layout.
                            If (m_cache.TryGetValue(DataManagerCache.CacheType.BomRef, CacheDictionaryType.Ordinals, dicObj)) Then
                                tempOrdinalDic = DirectCast(dicObj, Dictionary(Of String, Integer))
                            Else
                                tempOrdinalDic = GetOrdinals(dr)
                                m_cache.Add(DataManagerCache.CacheType.BomRef, CacheDictionaryType.Ordinals, tempOrdinalDic)
                            End If

                            Dim codeNameCol As Integer = GetOrdinal(tempOrdinalDic, "code_name")
                            Dim concatFieldCol As Integer = GetOrdinal(tempOrdinalDic, "concat_field")
                            Dim configCol As Integer = GetOrdinal(tempOrdinalDic, "config")
                            Dim deductionCol As Integer = GetOrdinal(tempOrdinalDic, "deduction")
                            Dim descriptionCol As Integer = GetOrdinal(tempOrdinalDic, "description")
                            Dim entityCol As Integer = GetOrdinal(tempOrdinalDic, "entity")
                            Dim seriesNameCol As Integer = GetOrdinal(tempOrdinalDic, "series_name")
                            col = GetOrdinal(tempOrdinalDic, "stk_gls")

                            Dim newBomRef As New BomRef( _
                                GetStringFromDataReader(dr, codeNameCol), _
                                GetStringFromDataReader(dr, concatFieldCol), _
                                GetStringFromDataReader(dr, configCol), _
                                GetDoubleFromDataReader(dr, deductionCol), _
                                GetStringFromDataReader(dr, descriptionCol), _
                                GetStringFromDataReader(dr, entityCol), _
                                GetStringFromDataReader(dr, seriesNameCol), _
                                GetStringFromDataReader(dr, col))

                            returnBomRef = newBomRef
                            returnDictionary.Add(tmpKey, newBomRef)
                        Else
                            ' A miss is cached as Nothing so the same four values are not queried
                            ' again.
                            returnDictionary.Add(tmpKey, Nothing)
                        End If
                    End Using

                End If

            End SyncLock

        Catch ex As Exception
            m_logger.ErrorException(String.Format("entityId={0}, seriesName={1}, config={2}, codeName={3}", entityId, seriesName, config, codeName), ex)
            returnBomRef = Nothing
        End Try

        Return returnBomRef

    End Function

    ''' <summary>
    ''' Despite the parameter name, this matches the start of the config column. Records are loaded
    ''' into the shared bom_ref dictionary, and the list is built by filtering that dictionary, so
    ''' it can also include matching records that earlier lookups loaded.
    ''' </summary>
    Public Function GetBomRefListByMatchingStartOfConcat(ByVal startOfConcatField As String) As List(Of Interfaces.Model.IBomRef) Implements IDataManager.GetBomRefListByMatchingStartOfConcat

        Dim returnList As New List(Of Interfaces.Model.IBomRef)
        ' Trailing % characters are removed because the SQL template adds its own wildcard. For
        ' example, "AB%" becomes "AB", which is queried as LIKE 'AB%'.
        Dim tempStartOfConcats As String = startOfConcatField.TrimEnd("%"c)

        SyncLock (m_cache)

            Dim dataObj As Object = Nothing
            Dim tempOrdinalDic As Dictionary(Of String, Integer) = Nothing
            Dim tempBomRefDic As Dictionary(Of String, Interfaces.Model.IBomRef) = Nothing
            Dim templist As List(Of Predicate(Of Interfaces.Model.IBomRef))

            ' This cache entry is used as a set of prefixes already queried. Its values are always
            ' 0, and a prefix listed here means the database is not queried for it again.
            If (m_cache.TryGetValue(DataManagerCache.CacheType.BomRef, CacheDictionaryType.SelectByLikeConfig, dataObj)) Then
                tempOrdinalDic = DirectCast(dataObj, Dictionary(Of String, Integer))
            Else
                tempOrdinalDic = New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
                m_cache.Add(DataManagerCache.CacheType.BomRef, CacheDictionaryType.SelectByLikeConfig, tempOrdinalDic)
            End If

            If (m_cache.TryGetValue(DataManagerCache.CacheType.BomRef, CacheDictionaryType.SelectByEntitySeriesConfigCodeName, dataObj)) Then
                tempBomRefDic = DirectCast(dataObj, Dictionary(Of String, Interfaces.Model.IBomRef))
            Else
                tempBomRefDic = New Dictionary(Of String, Interfaces.Model.IBomRef)(StringComparer.OrdinalIgnoreCase)
                m_cache.Add(DataManagerCache.CacheType.BomRef, CacheDictionaryType.SelectByEntitySeriesConfigCodeName, tempBomRefDic)
            End If

            ' The set lookup ignores case, so "ab" and "AB" count as the same prefix and share one
            ' query.
            If Not tempOrdinalDic.ContainsKey(tempStartOfConcats) Then

                Dim sql As String = String.Format(Me.BOMREF_SELECT_BY_LIKE_CONFIG, tempStartOfConcats.Replace("'", "''"))

                Using dr As IDataReader = CreateDataReaderFromText(sql)
                    If dr IsNot Nothing Then
                        Dim col As Integer
                        Dim tmpBomRef As Interfaces.Model.IBomRef
                        Dim concatsKey As String

                        Dim tempOrdinalsDic As Dictionary(Of String, Integer) = Nothing
                        If (m_cache.TryGetValue(DataManagerCache.CacheType.BomRef, CacheDictionaryType.Ordinals, dataObj)) Then
                            tempOrdinalsDic = DirectCast(dataObj, Dictionary(Of String, Integer))
                        Else
                            tempOrdinalsDic = GetOrdinals(dr)
                            m_cache.Add(DataManagerCache.CacheType.BomRef, CacheDictionaryType.Ordinals, tempOrdinalsDic)
                        End If

                        Dim codeNameCol As Integer = GetOrdinal(tempOrdinalsDic, "code_name")
                        Dim concatFieldCol As Integer = GetOrdinal(tempOrdinalsDic, "concat_field")
                        Dim configCol As Integer = GetOrdinal(tempOrdinalsDic, "config")
                        Dim deductionCol As Integer = GetOrdinal(tempOrdinalsDic, "deduction")
                        Dim descriptionCol As Integer = GetOrdinal(tempOrdinalsDic, "description")
                        Dim entityCol As Integer = GetOrdinal(tempOrdinalsDic, "entity")
                        Dim seriesNameCol As Integer = GetOrdinal(tempOrdinalsDic, "series_name")
                        col = GetOrdinal(tempOrdinalsDic, "stk_gls")

                        Do While dr.Read
                            tmpBomRef = New BomRef( _
                                GetStringFromDataReader(dr, codeNameCol), _
                                GetStringFromDataReader(dr, concatFieldCol), _
                                GetStringFromDataReader(dr, configCol), _
                                GetDoubleFromDataReader(dr, deductionCol), _
                                GetStringFromDataReader(dr, descriptionCol), _
                                GetStringFromDataReader(dr, entityCol), _
                                GetStringFromDataReader(dr, seriesNameCol), _
                                GetStringFromDataReader(dr, col))
                            concatsKey = tmpBomRef.Entity & "-" & tmpBomRef.SeriesName & "-" & tmpBomRef.Config & "-" & tmpBomRef.CodeName
                            ' Existing records, including cached misses stored as Nothing, are
                            ' kept. The first record seen for each four-part key is the one kept.
                            If Not tempBomRefDic.ContainsKey(concatsKey) Then tempBomRefDic.Add(concatsKey, tmpBomRef)
                        Loop
                    End If
                End Using

                ' The prefix is recorded only after the reader finishes without an exception. A
                ' failure partway through therefore leaves it to be queried again on the next
                ' call.
                tempOrdinalDic.Add(tempStartOfConcats, 0)
            End If

            templist = New List(Of Predicate(Of Interfaces.Model.IBomRef))
            ' StartsWith ignores case, matching the set lookup. Nothing entries from cached misses
            ' are excluded.
            templist.Add(Function(item) item IsNot Nothing AndAlso item.Config IsNot Nothing AndAlso item.Config.StartsWith(tempStartOfConcats, StringComparison.OrdinalIgnoreCase))

            returnList = FilterDictionaryToList(tempBomRefDic, templist)

        End SyncLock

        Return returnList

    End Function

    ''' <summary>
    ''' This works like the prefix lookup, but with an exact match on concat_field. Concat values
    ''' already queried are recorded in the SelectByConcat set so each one is read from the database
    ''' only once.
    ''' </summary>
    Public Function GetBomRefListByConcat(ByVal concat As String) As List(Of Interfaces.Model.IBomRef) Implements IDataManager.GetBomRefListByConcat

        Dim returnList As New List(Of Interfaces.Model.IBomRef)

        SyncLock (m_cache)

            Dim dataObj As Object = Nothing
            Dim tempOrdinalDic As Dictionary(Of String, Integer) = Nothing
            Dim tempBomRefDic As Dictionary(Of String, Interfaces.Model.IBomRef) = Nothing
            Dim templist As List(Of Predicate(Of Interfaces.Model.IBomRef))

            If (m_cache.TryGetValue(DataManagerCache.CacheType.BomRef, CacheDictionaryType.SelectByConcat, dataObj)) Then
                tempOrdinalDic = DirectCast(dataObj, Dictionary(Of String, Integer))
            Else
                tempOrdinalDic = New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
                m_cache.Add(DataManagerCache.CacheType.BomRef, CacheDictionaryType.SelectByConcat, tempOrdinalDic)
            End If

            If (m_cache.TryGetValue(DataManagerCache.CacheType.BomRef, CacheDictionaryType.SelectByEntitySeriesConfigCodeName, dataObj)) Then
                tempBomRefDic = DirectCast(dataObj, Dictionary(Of String, Interfaces.Model.IBomRef))
            Else
                tempBomRefDic = New Dictionary(Of String, Interfaces.Model.IBomRef)(StringComparer.OrdinalIgnoreCase)
                m_cache.Add(DataManagerCache.CacheType.BomRef, CacheDictionaryType.SelectByEntitySeriesConfigCodeName, tempBomRefDic)
            End If

            ' A Nothing concat value would be rejected as a dictionary key here, so callers need
            ' to pass a non-null string.
            If Not tempOrdinalDic.ContainsKey(concat) Then

                Dim sql As String = String.Format(Me.BOMREF_SELECT_BY_CONCAT, If(concat, String.Empty).Replace("'", "''"))

                Using dr As IDataReader = CreateDataReaderFromText(sql)
                    If dr IsNot Nothing Then
                        Dim col As Integer
                        Dim concatsKey As String
                        Dim tmpBomRef As Interfaces.Model.IBomRef

                        Dim tempOrdinalsDic As Dictionary(Of String, Integer) = Nothing
                        If (m_cache.TryGetValue(DataManagerCache.CacheType.BomRef, CacheDictionaryType.Ordinals, dataObj)) Then
                            tempOrdinalsDic = DirectCast(dataObj, Dictionary(Of String, Integer))
                        Else
                            tempOrdinalsDic = GetOrdinals(dr)
                            m_cache.Add(DataManagerCache.CacheType.BomRef, CacheDictionaryType.Ordinals, tempOrdinalsDic)
                        End If

                        Dim codeNameCol As Integer = GetOrdinal(tempOrdinalsDic, "code_name")
                        Dim concatFieldCol As Integer = GetOrdinal(tempOrdinalsDic, "concat_field")
                        Dim configCol As Integer = GetOrdinal(tempOrdinalsDic, "config")
                        Dim deductionCol As Integer = GetOrdinal(tempOrdinalsDic, "deduction")
                        Dim descriptionCol As Integer = GetOrdinal(tempOrdinalsDic, "description")
                        Dim entityCol As Integer = GetOrdinal(tempOrdinalsDic, "entity")
                        Dim seriesNameCol As Integer = GetOrdinal(tempOrdinalsDic, "series_name")
                        col = GetOrdinal(tempOrdinalsDic, "stk_gls")

                        Do While dr.Read
                            tmpBomRef = New BomRef( _
                                GetStringFromDataReader(dr, codeNameCol), _
                                GetStringFromDataReader(dr, concatFieldCol), _
                                GetStringFromDataReader(dr, configCol), _
                                GetDoubleFromDataReader(dr, deductionCol), _
                                GetStringFromDataReader(dr, descriptionCol), _
                                GetStringFromDataReader(dr, entityCol), _
                                GetStringFromDataReader(dr, seriesNameCol), _
                                GetStringFromDataReader(dr, col))
                            concatsKey = tmpBomRef.Entity & "-" & tmpBomRef.SeriesName & "-" & tmpBomRef.Config & "-" & tmpBomRef.CodeName
                            ' Rows already present in the shared dictionary under the same entity,
                            ' series, config and code name are not replaced.
                            If Not tempBomRefDic.ContainsKey(concatsKey) Then tempBomRefDic.Add(concatsKey, tmpBomRef)
                        Loop
                    End If
                End Using

                ' The concat value is marked as loaded only after all rows have been read, so a
                ' failed read will be retried on the next call.
                tempOrdinalDic.Add(concat, 0)
            End If

            templist = New List(Of Predicate(Of Interfaces.Model.IBomRef))
            ' The filter compares concat_field without regard to case. Because it runs over the
            ' whole shared dictionary, it returns every loaded record with that concat value, not
            ' just the rows from this call.
            templist.Add(Function(item) item IsNot Nothing AndAlso String.Equals(item.ConcatField, concat, StringComparison.OrdinalIgnoreCase))

            returnList = FilterDictionaryToList(tempBomRefDic, templist)

        End SyncLock

        Return returnList

    End Function

#End Region


#End Region

End Class
