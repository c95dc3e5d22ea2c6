' Declares the contracts through which code reaches a product catalog. ICatalog is the entry
' point: its lookups hand back the list types declared beside it, such as IAdditChargeList from
' GetAdditChargeList and IBookCodeList from most book-code lookups, and its CacheManager property
' exposes an ICacheManager. Most lookups are keyed by some mix of entity, price version, customer
' number and generic item ID, all passed as plain strings. Many methods return results through
' ByRef parameters instead of a return value. Beyond what the signatures imply, these contracts
' fix no order of calls.
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports EltaVex.QuickQuote.Attributer
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.Attributer

Namespace Interfaces.CatalogManager

    ''' <summary>
    ''' Exposes book-code data only for reading: Read is the sole method and returns a Boolean, and
    ''' every property is ReadOnly, so nothing in this contract lets a caller change the values it
    ''' reads.
    ''' </summary>
    Public Interface IBookCodeList

#Region " Methods "

        Function Read() As Boolean

#End Region

#Region " Properties "

        ''' <summary>
        ''' AttrVal and MatchVal come in numbered sets of three, matching the three match-attribute
        ''' arguments taken by ICatalog.GetBookCodeGraphicName and GetMullSubLineData.
        ''' </summary>
        ReadOnly Property AttrVal1 As String
        ReadOnly Property AttrVal2 As String
        ReadOnly Property AttrVal3 As String
        ReadOnly Property BookCode As String
        ReadOnly Property Count As Integer
        ReadOnly Property GenericItemID As String
        ReadOnly Property MatchVal1 As String
        ReadOnly Property MatchVal2 As String
        ReadOnly Property MatchVal3 As String
        ReadOnly Property ResponseString As String
        'Inserted as part of PTS 55991 to add short description invisible
        ReadOnly Property MIDEVIOVisible As Boolean

#End Region

    End Interface

    ''' <summary>
    ''' Inherits IDisposable, so code that gets one from ICatalog.GetAdditChargeList should dispose
    ''' it when done, for example with a Using block.
    ''' </summary>
    Public Interface IAdditChargeList
        Inherits IDisposable
#Region " Methods "

        Function GetDescription(ByVal version_code As String) As String
        Function Read() As Boolean
        Sub Reset()

#End Region

#Region " Properties "

        ReadOnly Property AddFormula As String
        ReadOnly Property ChargeCode As String
        ReadOnly Property MidevioAutoCalc As Boolean
        ReadOnly Property MidevioChargeUnit As String
        ReadOnly Property ValidEntities As String
        ReadOnly Property VersionCode As String

#End Region

    End Interface

    ''' <summary>
    ''' Central catalog contract; where a lookup is overloaded, each longer form adds a key such as
    ''' entityId or checkDates to the shorter one.
    ''' </summary>
    Public Interface ICatalog

#Region " Methods "

        Function CustomerHasPricDisc(ByVal isCustomerNumber As String) As Boolean
        Function FindGeneric(ByVal isGenericItemID As String) As IGeneric
        ''' <summary>
        ''' The four arguments use a different order from the GetCurrentPriceVersionByCustomerNumber
        ''' overloads, and the three keys are all strings, so a positional call that copies one
        ''' method's order into the other still compiles but swaps keys; the Boolean is chosen per
        ''' call.
        ''' </summary>
        Function FindPriceVersion(ByVal priceVersion As String, ByVal customerNumber As String, ByVal entityId As String, ByVal selectDefaultIfNotFound As Boolean) As IPriceVersion
        ''' <summary>
        ''' isGenericItemID is Optional and defaults to Nothing, so a product group can be looked up
        ''' by its ID alone.
        ''' </summary>
        Function FindProductGroup(ByVal isProductGroupID As String, Optional ByVal isGenericItemID As String = Nothing) As IProductGroup
        Function GetAdditChargeList() As CatalogManager.IAdditChargeList
        ''' <summary>
        ''' Returns a Boolean and hands its results back through the ByRef format and factor
        ''' arguments; a caller must pass variables, because an expression passed ByRef receives the
        ''' value in a temporary that is then lost.
        ''' </summary>
        Function TryGetAskAttributeFormatInfo(genericName As String, attributeName As String, ByRef format As String, ByRef factor As Integer) As Boolean

        ''' <summary>
        ''' Declared as an argument-free pair, one to drop the catalog's connection and one to
        ''' restore it.
        ''' </summary>
        Sub Disconnect()
        Sub Reconnect()

        Function GetAttributeList(ByVal genericName As String) As List(Of Model.IAttribute)
        Function GetBomRefDeduction(ByVal isConcatField As String) As Double
        ''' <summary>
        ''' A Sub whose results come back only through Optional ByRef arguments, so a caller may
        ''' omit any output it does not need; priceVersion is the one Optional ByVal argument and is
        ''' an input.
        ''' </summary>
        Sub GetBookCodeDataByBookCodeID(ByVal operatingMode As OperatingModes, ByVal bookCodeId As String, Optional ByRef genericItemId As String = Nothing, Optional ByRef entityID As String = Nothing, Optional ByRef responseString As String = Nothing, Optional ByRef genericDescription As String = Nothing, Optional ByRef productGroupId As String = Nothing, Optional ByVal priceVersion As String = Nothing)
        Function GetBookCodeGraphicName(ByVal irLineItem As ILineItem, ByVal isMatchAttr1 As String, ByVal isMatchAttr2 As String, ByVal isMatchAttr3 As String) As String

        ''' <summary>
        ''' Returns Model.IBookCodeList, not the IBookCodeList declared in this namespace, unlike
        ''' the other book-code lookups.
        ''' </summary>
        Function GetBookCodeList(ByVal operatingMode As OperatingModes, ByVal entityId As String, ByVal genericItemId As String, ByVal priceVersion As String) As Model.IBookCodeList
        Function GetBookCodeListByPrefix(ByVal lineItem As ILineItem, ByVal operatingMode As OperatingModes, ByVal bookCodePrefix As String, ByVal productGroupId As String, ByVal priceVersion As String) As IBookCodeList
        ''' <summary>
        ''' Same as the overload above plus an explicit entityId.
        ''' </summary>
        Function GetBookCodeListByPrefix(ByVal lineItem As ILineItem, ByVal operatingMode As OperatingModes, ByVal bookCodePrefix As String, ByVal productGroupId As String, ByVal priceVersion As String, ByVal entityId As String) As IBookCodeList
        Function GetBookCodeListByGenericItemID(ByVal operatingMode As OperatingModes, ByVal entityID As String, ByVal isGenericItemID As String, ByVal isPriceVersion As String) As IBookCodeList
        Function GetBookCodeListByProductGroupID(ByVal lineItem As ILineItem, ByVal operatingMode As OperatingModes, ByVal productGroupId As String, ByVal priceVersion As String) As IBookCodeList
        ''' <summary>
        ''' Same as the overload above plus an explicit entityId.
        ''' </summary>
        Function GetBookCodeListByProductGroupID(ByVal lineItem As ILineItem, ByVal operatingMode As OperatingModes, ByVal productGroupId As String, ByVal priceVersion As String, ByVal entityId As String) As IBookCodeList
        Function GetChargeCustForCustNo(ByVal customerNumber As String, ByVal entity As String) As String
        ''' <summary>
        ''' Overloads grow from two to four arguments: the second form inserts priceVersion between
        ''' entityId and customerNumber, so with all-string arguments, a two-argument call moved to
        ''' the three-argument form must shift customerNumber to third place.
        ''' </summary>
        Function GetCurrentPriceVersionByCustomerNumber(ByVal entityId As String, ByVal customerNumber As String) As IPriceVersion
        Function GetCurrentPriceVersionByCustomerNumber(ByVal entityId As String, ByVal priceVersion As String, ByVal customerNumber As String) As IPriceVersion
        ''' <summary>
        ''' checkDates is the only non-string argument among the three overloads.
        ''' </summary>
        Function GetCurrentPriceVersionByCustomerNumber(ByVal entityId As String, ByVal priceVersion As String, ByVal customerNumber As String, ByVal checkDates As Boolean) As IPriceVersion
        ''' <summary>
        ''' Results come back as a Dictionary(Of String, String) keyed by string.
        ''' </summary>
        Function GetCustomerResstrAttributesAndValues(ByVal customerNumber As String, ByVal chargeCustomerNumber As String) As Dictionary(Of String, String)
        ''' <summary>
        ''' Shares its shape with GetDrawingRequiredData: entity and generic item in, a mask type
        ''' and a mask out through ByRef.
        ''' </summary>
        Sub GetCustomPriceRequiredData(ByVal isEntityID As String, ByVal isGenericItemID As String, ByRef osMaskType As String, ByRef osMask As String)
        Function GetDrawingName(ByVal irLineItem As ILineItem) As String
        Sub GetDrawingRequiredData(ByVal isEntityID As String, ByVal isGenericItemID As String, ByRef osMaskType As String, ByRef osMask As String)
        Function GetDrwgDrv(ByVal isGenericItemNo As String, ByVal isDrwgType As String) As IDrwgDrvList
        Function GetDrwgType(ByVal isGenericItemNo As String) As IDrwgTypeList
        Function GetDynamicLabel(ByVal irLineItem As ILineItem, ByVal isAttributeName As String) As String
        Function GetEndRuleCode(ByVal genericItemId As String) As String
        ''' <summary>
        ''' Returns a Boolean and writes the zone code and an Integer elevation through ByRef
        ''' arguments.
        ''' </summary>
        Function GetEnergyStarZoneData(ByVal zipCode As String, ByRef energyStarZoneCode As String, ByRef zipCodeElevation As Integer) As Boolean
        Function GetGenericsByGroupID(ByVal EntityID As String, ByVal ProductGroupID As String, ByVal PriceVersion As String, ByVal CustomerNumber As String) As IGenericCollection
        ''' <summary>
        ''' Mirrors GetItemDataByGenericItemID: this form starts from an item ID and hands back the
        ''' generic item ID and attribute string, while the Sub takes the generic item ID and
        ''' attribute string and hands back the item ID; both return the same descriptive fields
        ''' through ByRef.
        ''' </summary>
        Function TryGetItemDataByItemID(ByVal isItemID As String, ByVal isEntityID As String, ByRef osGenericItemID As String, ByRef osResponseString As String, ByRef osAttributeString As String, ByRef osUOMCode As String, ByRef osDescription1 As String, ByRef osDescription2 As String, ByRef osLeadtime As String, ByRef osStatusCode As String, ByRef osMidevioDescription As String, ByRef osMidevioGenericItemID As String, ByRef osMidevioGraphic As String, ByRef osMidevioResStr As String) As Boolean
        Function GetIncidentFailureCodeList() As IIncidentFailCodeList
        Function GetIncidentProductGroupList() As IIncidentProductGroupList
        Function GetItemCustDataByAttrStr(ByVal isCustNo As String, ByVal isEntity As String, ByVal isAttrStr As String) As IItemCustList
        Function GetItemCustDataByCustNo(ByVal isCustNo As String, ByVal isEntity As String) As IItemCustList
        Function GetItemCustDataByGeneric(ByVal isCustNo As String, ByVal isEntity As String, ByVal isGeneric As String) As IItemCustList
        Function GetItemCustDataBySKU(ByVal isCustNo As String, ByVal isEntity As String, ByVal isSku As String) As IItemCustList
        Sub GetItemDataByGenericItemID(ByVal isGenericItemID As String, ByVal isEntityID As String, ByVal isAttributeString As String, ByRef osItemID As String, ByRef osResponseString As String, ByRef osUOMCode As String, ByRef osDescription1 As String, ByRef osDescription2 As String, ByRef osLeadtime As String, ByRef osStatusCode As String, ByRef osMidevioDescription As String, ByRef osMidevioGenericItemID As String, ByRef osMidevioGraphic As String, ByRef osMidevioResStr As String)
        Function GetItemSortName(ByVal isItemID As String, ByVal isEntityID As String) As String
        Function GetJAskAttrStdData(ByVal genericItemID As String, ByVal attributeName As String) As IStandardValueList
        Function GetJSysDriverList(ByVal genericName As String) As List(Of Model.ISystemDriver)
        Function GetLeadTime(ByVal isEntityID As String, ByVal isLeadTimeCode As String) As Integer
        ''' <summary>
        ''' The attribute is identified by an Integer ID, and the exclusion type and mask come back
        ''' through ByRef strings.
        ''' </summary>
        Sub GetLineAttributeExclusionInfo(ByVal isGenericItemID As String, ByVal iiAttributeID As Integer, ByRef osExclType As String, ByRef osExclMask As String)
        ''' <summary>
        ''' Returns one Model.IPickOptionList for a generic item and attribute ID, while
        ''' GetPickOptionList returns a list of them for a pick-code list string.
        ''' </summary>
        Function GetLineOptionList(ByVal genericItemId As String, ByVal attributeId As Integer) As Model.IPickOptionList
        Function GetLocationList() As ILocationList
        Function GetMCAttributeDescriptionList() As IMassChangeAttributeDescriptionList
        Function GetMCAttributeNamesList(ByVal isAttrDescription As String) As IMassChangeAttributeNamesList
        Function GetGenericMassChangeRules() As List(Of Model.IGenericMassChangeRule)
        Function GetMCTransformedAttributeValue(ByVal isAttrName As String, ByVal isCurrentValue As String, ByVal isProposedValue As String) As String
        Function GetMeasurementDescriptionForMullScreen(ByVal LineItem As ILineItem) As String
        ''' <summary>
        ''' The three Mull book-code lookups take a parent line item in addition to the usual keys.
        ''' </summary>
        Function GetMullBookCodeListByGenericItemID(ByVal entityID As String, ByVal parentLineItem As ILineItem, ByVal productGroupID As String, ByVal priceVersion As String, ByVal sublineGenericItemID As String) As IBookCodeList
        Function GetMullBookCodeListByPrefix(ByVal irLineItem As ILineItem, ByVal irParentLineItem As ILineItem, ByVal isBookCodePrefix As String, ByVal isProductGroupID As String, ByVal isPriceVersion As String) As IBookCodeList
        Function GetMullBookCodeListByProductGroupID(ByVal irLineItem As ILineItem, ByVal irParentLineItem As ILineItem, ByVal isProductGroupID As String, ByVal isPriceVersion As String) As IBookCodeList
        ''' <summary>
        ''' Returns a Boolean and writes the pattern code and its description through ByRef
        ''' arguments.
        ''' </summary>
        Function GetMullRulePatternCode(ByVal isEntityID As String, ByVal isGenericItemID As String, ByRef osMullPatternCode As String, ByRef osMullPatternDescription As String) As Boolean
        Function GetMullSubLineBookCodeList(ByVal isBookCode As String) As IMullBookCodeList
        ''' <summary>
        ''' Both outputs are strings, including osNumberOfSubLines, so callers that need a count
        ''' must convert it themselves.
        ''' </summary>
        Sub GetMullSubLineData(ByVal isGenericItemID As String, ByVal isMatchVal1 As String, ByVal isMatchVal2 As String, ByVal isMatchVal3 As String, ByRef osValidGenerics As String, ByRef osNumberOfSubLines As String)
        Function GetMullValidationRules(ByVal irLineitem As ILineItem) As ProductCatalogs.IMullValidationRules
        Function GetPickOptionList(ByVal pickCodeList As String) As IList(Of Model.IPickOptionList)
        Function GetPricingEngine(ByVal lineitem As ILineItem, ByVal operatingMode As OperatingModes) As ProductCatalogs.IPricingEngine
        Function GetPrintDrawXref(ByVal LineItem As ILineItem) As ProductCatalogs.IPrintDrawXRef
        Function GetRule(ByVal ruleCode As String) As Model.IRuleHeader
        Function GetRuleList(ByVal ruleCodeList As String) As List(Of Model.IRuleHeader)
        ''' <summary>
        ''' The second overload selects rules by category plus five key strings instead of a single
        ''' rule-code list string.
        ''' </summary>
        Function GetRuleList(ByVal ruleCategory As String, ByVal key1 As String, ByVal key2 As String, ByVal key3 As String, ByVal key4 As String, ByVal key5 As String) As List(Of Model.IRuleHeader)
        Function GetServicePartGroups() As IServicePartGroupList
        ''' <summary>
        ''' A Sub that returns its only result through the ByRef responseString.
        ''' </summary>
        Sub GetSKUData(ByVal custNo As String, ByVal entity As String, ByVal sku As String, ByRef responseString As String)

        Function GetSKUList(ByVal entityID As String, ByVal whsCode As String, ByVal genericDescription As String, ByVal description As String, ByVal itemNumber As String, ByVal productGroupID As String, ByVal priceVersion As String) As ISkuList
        Function GetStandardValueList(ByVal isGenericItemID As String, ByVal isAttributeName As String) As IStandardValueList
        Function HasIncidentProdGroups() As Boolean
        Function HasReplacementOrderGroup() As Boolean
        ''' <summary>
        ''' Icon and SmallIcon return System.Drawing.Icon, which is why System.Drawing is imported.
        ''' </summary>
        Function Icon() As Icon
        ''' <summary>
        ''' Both arguments are Optional, defaulting to False and Nothing, so a bare call needs
        ''' neither a flag nor a license.
        ''' </summary>
        Sub InitializeDiscounts(Optional ByVal LoadAllDiscounts As Boolean = False, Optional ByVal License As ILicense = Nothing)
        Function IsGenericPermitted(ByVal EntityID As String, ByVal PriceVersion As String, ByVal CustomerID As String, ByVal GenericItemID As String) As Boolean
        Function PricingGroupDescription(ByVal isPricingGroup As String) As String
        Function SmallIcon() As Icon

#End Region

#Region " Properties "

        ''' <summary>
        ''' Every property of the catalog is ReadOnly through this contract.
        ''' </summary>
        ReadOnly Property CatalogConfig As ProductCatalogs.ICatalogInfo
        ReadOnly Property CatalogSettings As ICatalogSettings
        ReadOnly Property CoreVersionSupported As Boolean
        ReadOnly Property DataManager As ProductCatalogs.IDataManager
        ReadOnly Property CacheManager As CatalogManager.ICacheManager
        ReadOnly Property DBVersion As String
        ReadOnly Property DBVersionDate As DateTime
        ReadOnly Property DefaultGeneric As IGeneric
        ReadOnly Property DotPEngine As ProductCatalogs.IDotP
        ReadOnly Property Enabled As Boolean
        ReadOnly Property Entities As IEntityCollection
        ReadOnly Property HasBookCodes As Boolean
        ReadOnly Property IncidentProdGroups As IIncidentProductGroupCollection
        ReadOnly Property Index As Integer
        ReadOnly Property MatchReferences As IMatchReferenceCollection
        ReadOnly Property PriceVersions As IPriceVersionCollection
        ReadOnly Property ProductLines As IProductLineCollection
        ReadOnly Property SpecialRules As ProductCatalogs.ISpecialRules
        ReadOnly Property StatusDescription As String
        ReadOnly Property SupportsJAskAttrStd As Boolean
        ReadOnly Property SupportsLeadTime As Boolean
        ReadOnly Property Version As Version
        ReadOnly Property Visible As Boolean

#End Region

    End Interface

    ''' <summary>
    ''' ClearCache is overloaded four ways: with no argument, by a ProductCatalogs.DataCategoryTypes
    ''' category, by table name, or by an array of DataRow objects.
    ''' </summary>
    Public Interface ICacheManager
        Sub ClearCache()
        Sub ClearCache(category As ProductCatalogs.DataCategoryTypes)
        Sub ClearCache(tableName As String)
        Sub ClearCache(rows As DataRow())
    End Interface

End Namespace
