' Defines the read side of the product catalog data store: lookups of book codes, generics,
' customers, pricing, rules, mull data, BOM references and cross references. Results come back
' either as typed model objects and lists or as raw IDataReader rows. Capability flags and the
' status pair let a caller learn what the loaded data offers before asking for it. Many lookups
' come in overloads that add an entity, price version or visibility flag. Try-prefixed members
' report success as a Boolean and hand the value back through ByRef arguments. ClearCache drops
' stored results, and LoadCustomerInfo and ClearCustomerInfo handle customer info apart from the
' catalog.
Imports EltaVex.QuickQuote.Attributer
Imports EltaVex.QuickQuote.Interfaces.Model

Namespace Interfaces.ProductCatalogs
    ''' <summary>
    ''' Inherits IDisposable, so an owner should dispose an instance, for example with a Using
    ''' block, once its lookups are done.
    ''' </summary>
    Public Interface IDataManager
        Inherits IDisposable

#Region " Properties "


        ReadOnly Property DataIsEncrypted As Boolean

        ReadOnly Property DataIsEncoded As Boolean

        ReadOnly Property DBVersion As String

        ReadOnly Property DBVersionDate As Date

        ReadOnly Property StatusCode As Integer

        ReadOnly Property StatusDescription As String

        ''' <summary>
        ''' Capability flags for the loaded data. Each names a kind of data (item Midevio data,
        ''' ask-attribute standards, lead times, rules) that a given data source may or may not
        ''' carry.
        ''' </summary>
        ReadOnly Property SupportsItemMidevio As Boolean

        ReadOnly Property SupportsJAskAttrStd As Boolean

        ReadOnly Property SupportsLeadTime As Boolean

        ReadOnly Property SupportsRules As Boolean

#End Region

#Region " Methods "

        ''' <summary>
        ''' Three overloads drop cached results at different scopes: everything, one
        ''' DataCategoryTypes category, or only the entries tied to the given DataRow array.
        ''' </summary>
        Sub ClearCache()

        Sub ClearCache(ByVal category As DataCategoryTypes)

        Sub ClearCache(ByVal rows As DataRow())

        Sub ClearCustomerInfo()

        Function EntityExists(ByVal entityId As String) As Boolean

        ''' <summary>
        ''' Name-based entry point. The data set is chosen by a string, its arguments travel as a
        ''' ParamArray of Object, and the result is Object. Neither argument types nor result type
        ''' are checked at compile time, so callers cast the result.
        ''' </summary>
        Function GetSpecialDataSet(ByVal DataSetName As String, ByVal ParamArray DataSetParams() As Object) As Object

        Function GetAddItChargeData() As IDataReader

        Function GetAskAttributeStandardValueData(ByVal GenericItemID As String, ByVal AttributeName As String) As IDataReader

        Function GetAttributeData(ByVal genericName As String) As List(Of Model.IAttribute)

        ''' <summary>
        ''' Obsolete with an empty message. False makes a call a compiler warning rather than an
        ''' error. TryGetBomRefDeduction and the GetBomRef members give BOM reference data in typed
        ''' form.
        ''' </summary>
        <Obsolete("", False)>
        Function GetBomRefData(ByVal concatField As String) As IDataReader

        Function GetBookCodeCount() As Integer

        Function GetBookCodesByGeneric(genericName As String) As Model.IBookCodeList

        Function GetBookCodesByProductGroup(productGroupId As String) As Model.IBookCodeList

        ''' <summary>
        ''' Fullest of the three GetBookCodeById overloads. The two near the end of the interface
        ''' drop checkVisibility, or both priceVersion and checkVisibility, and leave those choices
        ''' to the implementation.
        ''' </summary>
        Function GetBookCodeById(operatingMode As OperatingModes, bookcodeId As String, priceVersion As String, checkVisibility As Boolean) As Model.IBookCode

        Function GetBookCodeDataByGeneric(ByVal operatingMode As OperatingModes, ByVal genericItemId As String, ByVal priceVersion As String) As IDataReader

        ''' <summary>
        ''' productGroupId is Optional and defaults to Nothing, so callers that only have a prefix
        ''' can omit it.
        ''' </summary>
        Function GetBookCodeDataByPrefix(ByVal operatingMode As OperatingModes, ByVal bookCodePrefix As String, ByVal priceVersion As String, Optional ByVal productGroupId As String = Nothing) As IDataReader

        Function GetBookCodeDataByProductGroup(ByVal operatingMode As OperatingModes, ByVal productGroupId As String, ByVal priceVersion As String) As IDataReader

        ''' <summary>
        ''' The three match values recur across the mull and book code lookups as positional String
        ''' arguments. Passing them in a different order silently changes the key, because all three
        ''' share one type.
        ''' </summary>
        Function GetBookCodeGraphicName(ByVal GenericItemID As String, ByVal MatchVal1 As String, ByVal MatchVal2 As String, ByVal MatchVal3 As String) As String

        Function GetChargeCustForCustNo(ByVal CustomerNumber As String, ByVal entity As String) As String

        Function GetCodexData(codeiden As String, codevalue As String) As Model.ICodex

        Function GetCodexDescription(ByVal codeId As String, ByVal codeValue As String) As String

        Function GetCustomerHasPricDisc(ByVal CustomerNumber As String) As Boolean

        Function GetCustomerResstrAttributesAndValues(customerNumber As String, chargeCustomerNumber As String) As Dictionary(Of String, String)

        ''' <summary>
        ''' Returns its two results through ByRef MaskType and Mask. In Visual Basic, an expression
        ''' passed to a ByRef argument is copied, so only a variable receives the result.
        ''' </summary>
        Sub GetCustomPriceRequiredData(ByVal EntityID As String, ByVal GenericItemID As String, ByRef MaskType As String, ByRef Mask As String)

        Function GetDescriptionByPricingGroup(ByVal PricingGroup As String) As String

        Function GetDiscountDate(ByVal customerNumber As String) As Date

        Function GetDiscountList(ByVal pricingGroup As String, ByVal customerNumber As String) As List(Of Model.IPricDisc)

        Function GetDrawingName(ByVal LineItem As Attributer.ILineItem) As String

        Sub GetDrawingRequiredData(ByVal EntityID As String, ByVal GenericItemID As String, ByRef MaskType As String, ByRef Mask As String)

        Function GetDynamicLabelData(ByVal GenericItemID As String, ByVal AttributeName As String) As IDataReader

        Function GetEntities() As Dictionary(Of String, Model.IEntity)

        ''' <summary>
        ''' The Boolean tells whether the zip code lookup succeeded. The zone code and elevation
        ''' come back through ByRef arguments, so read them only after a True result.
        ''' </summary>
        Function GetEnergyStarZoneData(ByVal zipCode As String, ByRef energyStarZoneCode As String, ByRef zipCodeElevation As Integer) As Boolean

        Function GetExcludedGenericsByCustomer(ByVal customerNumber As String, ByVal chargeCustomerNumber As String) As String

        Function GetGenericByName(ByVal genericName As String) As Model.IGeneric

        Function GetGenericMassChangeRules() As List(Of Model.IGenericMassChangeRule)

        Function GetGenericsByProductGroup(ByVal productGroupId As String) As Dictionary(Of String, Model.IGeneric)

        Function GetIncidentFailureCodes() As IDataReader

        Function GetIncidentProductGroups() As IDataReader

        Function GetItemCustDataByAttrStr(ByVal custNo As String, ByVal entity As String, ByVal attrStr As String) As List(Of Model.IItemCust)

        Function GetItemCustDataByCustNo(ByVal custNo As String, ByVal entity As String) As List(Of Model.IItemCust)

        Function GetItemCustDataByGenericItemID(ByVal CustNo As String, ByVal Entity As String, ByVal GenericItemID As String) As List(Of Model.IItemCust)

        Function GetItemCustDataBySKU(ByVal CustNo As String, ByVal Entity As String, ByVal SKU As String) As List(Of Model.IItemCust)

        Function GetItemDataByGenericItemID(ByVal GenericItemID As String, ByVal EntityID As String, ByVal AttributeString As String) As IDataReader

        Function GetItemDataByItemID(ByVal ItemID As String, ByVal EntityID As String) As IDataReader

        Function GetJAskAttrStdData(genericItemID As String, attributeName As String) As IDataReader

        Function GetJDrwgDrv(ByVal GenericItemNo As String, ByVal DrwgType As String) As IDataReader

        Function GetJDrwgType(ByVal GenericItemNo As String) As IDataReader

        ''' <summary>
        ''' GetSystemDriverData returns typed ISystemDriver objects in place of the reader this
        ''' member gives.
        ''' </summary>
        <Obsolete("Use GetSystemDriverData instead.  This function left in place for backwards compatibility.", False)>
        Function GetJSysDriverData(ByVal GenericItemID As String) As IDataReader

        Function GetLeadTimeData(ByVal Entity As String, ByVal LeadTimeCode As String) As Integer

        Function GetLineOptionList(genericItemId As String, attributeId As Integer) As Model.IPickOptionList

        Function GetLocationData() As IDataReader

        ''' <summary>
        ''' Maps a child generic to its master. The TryGetAskAttributeFormatInfo overload with
        ''' lookupMasterGeneric lets a caller request that step as part of the lookup.
        ''' </summary>
        Function GetMasterGeneric(ByVal childGenericItemID As String) As String

        Function GetMatchReferenceCollectionData() As IDataReader

        Function GetMCAttributeDescriptionData() As IDataReader

        Function GetMCAttributeNamesData(ByVal AttributeDescription As String) As IDataReader

        Function GetMCTransformedAttributeValue(ByVal AttrName As String, ByVal CurrentValue As String, ByVal ProposedValue As String) As String

        ''' <summary>
        ''' A long positional list that mixes keys and match values, with priceVersion last. Named
        ''' arguments guard against swapped String values. The third parameter keeps its name as it
        ''' stands.
        ''' </summary>
        Function GetMullBookCodeDataByPrefix _
                    (ByVal operatingMode As OperatingModes, ByVal bookCodePrefix As String, ByVal productGroupId As String,
                        ByVal FenericItemId As String, ByVal matchVal1 As String, ByVal matchVal2 As String, ByVal matchVal3 As String,
                            ByVal priceVersion As String) As IDataReader

        Function GetMullBookCodeDataByProductGroup(ByVal ProductGroupID As String, ByVal GenericItemID As String, ByVal MatchVal1 As String, ByVal MatchVal2 As String, ByVal MatchVal3 As String, ByVal PriceVersion As String) As IDataReader

        ''' <summary>
        ''' The Boolean reports whether a pattern was found. The code and description come back
        ''' through the two ByRef arguments.
        ''' </summary>
        Function GetMullRulePatternCode(ByVal EntityID As String, ByVal GenericItemID As String, ByRef MullPatternCode As String, ByRef MullPatternDescription As String) As Boolean

        ''' <summary>
        ''' The second overload narrows the same pattern lookup to one generic item.
        ''' </summary>
        Function GetMullRulesData(ByVal patternCode As String) As IDataReader

        Function GetMullRulesData(ByVal patternCode As String, ByVal genericItemId As String) As IDataReader

        Function GetMullSubLineBookCodeData(ByVal BookCode As String) As IDataReader

        ''' <summary>
        ''' Both results return through ByRef Strings, including NumberOfSubLines. A caller that
        ''' needs a count must convert it.
        ''' </summary>
        Sub GetMullSubLineData(ByVal GenericItemID As String, ByVal MatchVal1 As String, ByVal MatchVal2 As String, ByVal MatchVal3 As String, ByRef ValidGenerics As String, ByRef NumberOfSubLines As String)

        Function GetPickOptionList(ByVal pickCodeList As String) As IList(Of Model.IPickOptionList)

        ''' <summary>
        ''' Price is returned through ByRef priceValue and success as the Boolean. The second
        ''' overload adds an entity to the key.
        ''' </summary>
        Function GetPriceValue(ByVal priceCode As String, ByVal priceVersion As String, ByRef priceValue As Double) As Boolean

        Function GetPriceValue(ByVal priceCode As String, ByVal priceVersion As String, ByVal entityId As String, ByRef priceValue As Double) As Boolean

        ''' <summary>
        ''' Obsolete without an IsError argument, so uses compile with a warning.
        ''' GetPriceVersionList returns IPriceVersion models instead.
        ''' </summary>
        <Obsolete("We should not return DataReaders from the DataManager.")>
        Function GetPriceVersionData() As IDataReader

        Function GetPriceVersionList() As List(Of Model.IPriceVersion)

        Function GetPricingGroupByGeneric(ByVal genericName As String, ByVal entityId As String) As String

        Function GetPricingGroupByItem(ByVal itemNumber As String, ByVal entityId As String) As String

        Function GetPricingGroupData(ByVal ProductLineID As String) As IDataReader

        Function GetProductGroupCollectionData(ByVal productLineId As String) As IDataReader

        Function GetProductLineCollectionData() As IDataReader

        ''' <summary>
        ''' Overloaded on the header key type. An Integer first argument selects the rule-id form,
        ''' and a String selects the header-id form. Both take the same parentId.
        ''' </summary>
        Function GetRuleDetails(ByVal ruleid As Integer, ByVal parentId As Integer) As List(Of Model.IRuleDetail)

        Function GetRuleDetails(ByVal headerID As String, ByVal parentId As Integer) As List(Of Model.IRuleDetail)

        ''' <summary>
        ''' Headers are fetched by numeric id or by category and code. RuleHeaderExists takes the
        ''' same category and code pair, so a caller can test before fetching.
        ''' </summary>
        Function GetRuleHeader(ByVal ruleID As Integer) As Model.IRuleHeader

        Function GetRuleHeader(ByVal ruleCategory As String, ByVal ruleCode As String) As Model.IRuleHeader

        ''' <summary>
        ''' Five key strings follow the category positionally, all of one type, so their order
        ''' matters.
        ''' </summary>
        Function GetRuleHeaders(ByVal ruleCategory As String, ByVal key1 As String, ByVal key2 As String, ByVal key3 As String, ByVal key4 As String, ByVal key5 As String) As List(Of Model.IRuleHeader)

        Function GetRuleValues(ByVal headerId As String, ByVal valueId As String) As List(Of Model.IRuleValue)

        Function GetServicePartGroups() As IDataReader

        Function GetSKUData(ByVal EntityID As String, ByVal WhsCode As String, ByVal GenericItemID As String, ByVal Description As String, ByVal ItemNumber As String, ByVal ProductGroupID As String) As IDataReader

        Function GetStringForLxId(ByVal lx_id As Integer) As String

        Function GetSystemDriverData(ByVal genericName As String) As List(Of Model.ISystemDriver)

        Function GetValidMullSublineGenerics(ByVal genericItemId As String, ByVal matchVal1 As String, ByVal matchVal2 As String, ByVal matchVal3 As String) As String

        Sub LoadCustomerInfo(customerInfoXml As String)

        Function TryGetAdditChargeAlternateDescription(ByVal chargeCode As String, ByVal versionCode As String, ByRef description As String) As Boolean

        ''' <summary>
        ''' The Boolean reports success, and format and factor come back ByRef. The second overload
        ''' adds lookupMasterGeneric to control whether the master generic is consulted.
        ''' </summary>
        Function TryGetAskAttributeFormatInfo(ByVal genericName As String, ByVal attributeName As String, ByRef format As String, ByRef factor As Integer) As Boolean
        Function TryGetAskAttributeFormatInfo(ByVal genericName As String, ByVal attributeName As String, ByVal lookupMasterGeneric As Boolean, ByRef format As String, ByRef factor As Integer) As Boolean

        Function TryGetAttributeDescriptions(ByVal genericName As String, ByRef descriptions As List(Of Model.IAttributeDescription)) As Boolean

        Function TryGetBomRefDeduction(ByVal concatField As String, ByRef deduction As Double) As Boolean

        Function TryGetCultureName(titanLanguageId As Integer, ByRef cultureName As String) As Boolean

        Function RuleHeaderExists(ByVal ruleCategory As String, ByVal ruleCode As String) As Boolean

        Function SystemDriverDataExists(ByVal genericName As String) As Boolean

        Function GetCustomerData(ByVal customerNumber As String) As Model.ICustomer

        Function GetPickAttributeData(ByVal pickCodeList As String) As List(Of Interfaces.Model.IPickOption)

        Function GetPriceValues(ByVal valueCode As String, ByVal priceVersion As String) As List(Of Interfaces.Model.IPriceValue)

        ''' <summary>
        ''' filters is a list of predicates, each taking an IPriceValue and returning a Boolean. A
        ''' caller narrows the values for a code and version without a further overload.
        ''' </summary>
        Function GetPriceValues(ByVal valueCode As String, ByVal priceVersion As String, ByVal filters As List(Of Predicate(Of IPriceValue))) As List(Of Interfaces.Model.IPriceValue)

        Function GetBookCodeById(operatingMode As OperatingModes, bookcodeId As String) As IBookCode

        Function GetBookCodeById(operatingMode As OperatingModes, bookcodeId As String, priceVersion As String) As IBookCode

        Function GetBookCode(operatingMode As OperatingModes, bookcodeId As String, genericName As String, priceVersion As String) As IBookCode

        Function GetBookCode(operatingMode As OperatingModes, bookcodeId As String, genericName As String, priceVersion As String, checkVisibility As Boolean) As IBookCode

        ''' <summary>
        ''' Every search criterion is Optional and defaults to Nothing, so callers name only what
        ''' they need, for example FindBookCode(mode, generic, sizeVal1:=36.0). Each size has an
        ''' exact value plus Min and Max bounds. checkVisibility is a nullable Boolean, so Nothing
        ''' stays distinct from False.
        ''' </summary>
        Function FindBookCode(operatingMode As OperatingModes, genericName As String, Optional bookcodeFragment As String = Nothing, Optional priceVersion As String = Nothing, Optional sizeVal1 As Nullable(Of Double) = Nothing, Optional sizeVal1Min As Nullable(Of Double) = Nothing, Optional sizeVal1Max As Nullable(Of Double) = Nothing, Optional sizeVal2 As Nullable(Of Double) = Nothing, Optional sizeVal2Min As Nullable(Of Double) = Nothing, Optional sizeVal2Max As Nullable(Of Double) = Nothing, Optional sizeVal3 As Nullable(Of Double) = Nothing, Optional sizeVal3Min As Nullable(Of Double) = Nothing, Optional sizeVal3Max As Nullable(Of Double) = Nothing, Optional matchVal1 As String = Nothing, Optional matchVal2 As String = Nothing, Optional matchVal3 As String = Nothing, Optional checkVisibility As Nullable(Of Boolean) = Nothing, Optional maskType As String = Nothing, Optional maskList As String = Nothing) As IBookCode

        Function GetCertXref(ByVal accumNum As Integer, ByVal expirationDate As Date, ByVal jwCpdNum As String) As IDataReader

        Function GetCfgSprList(ByVal entityId As String, ByVal decSize As Double) As List(Of ICfgSpr)

        ''' <summary>
        ''' Unlike FindBookCode, entityId defaults to the string "*" and checkVisibility to True
        ''' rather than Nothing. Three orderBy arguments are added, and the result is a list rather
        ''' than one book code.
        ''' </summary>
        Function GetBookCodes(ByVal operatingMode As OperatingModes, genericName As String, ByVal Optional entityId As String = "*", ByVal Optional priceVersion As String = Nothing, ByVal Optional sizeVal1 As Double? = Nothing, ByVal Optional sizeVal1Min As Double? = Nothing, ByVal Optional sizeVal1Max As Double? = Nothing, ByVal Optional sizeVal2 As Double? = Nothing, ByVal Optional sizeVal2Min As Double? = Nothing, ByVal Optional sizeVal2Max As Double? = Nothing, ByVal Optional sizeVal3 As Double? = Nothing, ByVal Optional sizeVal3Min As Double? = Nothing, ByVal Optional sizeVal3Max As Double? = Nothing, ByVal Optional matchVal1 As String = Nothing, ByVal Optional matchVal2 As String = Nothing, ByVal Optional matchVal3 As String = Nothing, ByVal Optional orderBy1 As String = Nothing, ByVal Optional orderBy2 As String = Nothing, ByVal Optional orderBy3 As String = Nothing, ByVal Optional checkVisibility As Boolean = True) As IBookCodeList

        Function GetCodexListByCodeIden(codeiden As String) As List(Of ICodex)

        Function GetCodexDataByDescription(ByVal codeiden As String, ByVal description As String) As ICodex

        Function GetCustomerData(ByVal customerNumber As String, ByVal chargeCustomerNumber As String) As ICustomer

        Function GetDiscountData(ByVal discountCode As String) As Model.IDiscount

        Function GetBookCodeAttributes(genericName As String) As IBookCodeAttributes

        ''' <summary>
        ''' Adds an optional date window as nullable Dates. The two-argument overload above has no
        ''' window.
        ''' </summary>
        Function GetDiscountList(pricingGroup As String, customerNumber As String, startDateToCheck? As Date, endDateToCheck? As Date) As List(Of IPricDisc)

        ''' <summary>
        ''' GenRef lookups differ in how the key matches: by prefix for one record or a list, by
        ''' prefix plus a second lookupGE value, or by exact value.
        ''' </summary>
        Function GetGenRefByBegins(lookupBegins As String) As IGenRef

        Function GetGenRefByBeginsAndGE(lookupBegins As String, lookupGE As String) As IGenRef

        Function GetJAttrPickRecord(pickCode As String, setCode As String) As JAttrPickData

        Function GetJAttrPickRecordBySetting(pickCode As String, setting As String) As JAttrPickData

        Function GetJAttrLineData(genericName As String, attrNo As Integer, setCode As String) As JAttrLineData

        Function GetGenRefByExactMatch(lookup As String) As IGenRef

        Function GetJNfrcControl(genericName As String) As IDataReader

        Function GetPromoCode(customerNumber As String, promoCode As String) As IPromoCode

        ''' <summary>
        ''' The second overload finds a promo code by customer and active date instead of by code.
        ''' searchCustNoWithStar is passed straight to the implementation.
        ''' </summary>
        Function GetPromoCode(customerNumber As String, activeDate As Date, searchCustNoWithStar As Boolean) As IPromoCode

        Function GetJShgcVlt(labelType As String, matchAttrVal1 As String, matchAttrVal2 As String, matchAttrVal3 As String, gridbarAttrVal As Double) As IJShgcVltList

        Function GetGenRefListByBegins(lookupBegins As String) As List(Of IGenRef)

        Function GetLsqLineData(ByVal entityId As String, ByVal customerNumber As String, ByVal genericName As String) As List(Of ILsqLine)

        Function GetJUFactor(ByVal labelType As String, ByVal matchAttrVal1 As String, ByVal matchAttrVal2 As String, ByVal matchAttrVal3 As String, ByVal airspaceAttrVal As Double) As IJUFactorList

        ''' <summary>
        ''' Same as the earlier GetLsqLineData, with a price version added.
        ''' </summary>
        Function GetLsqLineData(ByVal entityId As String, ByVal customerNumber As String, ByVal genericName As String, ByVal priceVersion As String) As List(Of ILsqLine)

        ''' <summary>
        ''' The Boolean reports success, and the price returns through ByRef price.
        ''' </summary>
        Function GetPriceByItem(ByVal entityId As String, ByVal itemId As String, ByVal whsCode As String, ByRef price As Double) As Boolean

        Function GetValidPromoCodes(customerNumber As String, entityId As String) As String

        Function GetPriceDriver(ByVal priceVersion As String, ByVal priceCode As String) As IPriceDriver

        ''' <summary>
        ''' promoCodes is a single String, the same type GetValidPromoCodes returns for a customer
        ''' and entity.
        ''' </summary>
        Function GetPriceDriverList(ByVal genericName As String, ByVal priceVersion As String, ByVal entityId As String, ByVal useGenericPattern As Boolean, ByVal promoCodes As String) As IPriceDriverList

        ''' <summary>
        ''' A Sub with two ByRef outputs and no success flag. Callers see only the values left in
        ''' their variables.
        ''' </summary>
        Sub GetPricingDataByGeneric(ByVal genericName As String, ByRef priceFormula As String, ByRef genericAddOnPct As Double)

        Function GetRawXRefItemByItemID(itemNumber As String) As String

        Function GetRawXRefListByItemID(itemNumber As String) As List(Of Model.IJRawXRef)

        Function GetRawXRefItemByGenericNameAndStartOfAttrStr(genericName As String, attributeStringStart As String) As List(Of IJRawXRef)

        Function GetRawXRefItemByAttributeString(attributeString As String) As String

        ''' <summary>
        ''' The second overload adds a type argument to the same entity and item key.
        ''' </summary>
        Function GetItemList(entityId As String, itemNumber As String) As List(Of Model.IItem)

        Function GetItemList(entityId As String, itemNumber As String, type As String) As List(Of Model.IItem)

        Function GetItemWhsList(entityId As String, itemNumber As String) As List(Of Model.IItemWhs)

        Function GetPriceLevelByEntityItem(entityID As String, genericName As String) As IDataReader

        Function GetRawXRefItemLikeAttributeString(attributeString As String) As List(Of Model.IJRawXRef)

        ''' <summary>
        ''' Single BOM reference by four keys. The two list members below search by concat value, by
        ''' prefix or in full.
        ''' </summary>
        Function GetBomRef(ByVal entityId As String, ByVal seriesName As String, ByVal config As String, ByVal codeName As String) As Interfaces.Model.IBomRef

        Function GetBomRefListByMatchingStartOfConcat(ByVal startOfConcatField As String) As List(Of Interfaces.Model.IBomRef)

        Function GetBomRefListByConcat(ByVal concat As String) As List(Of Interfaces.Model.IBomRef)

#End Region

    End Interface
End Namespace
