' Gathers catalog-specific rule hooks that the order entry code consults. They decide whether
' attributes, options, generics, book codes and product groups are enabled or permitted, how mull
' units are sized and toleranced, which warnings, messages and drawings apply, and how mass change
' and inheritance behave. Most hooks are Boolean questions about one line item, detail or
' attribute. Several come in pairs that accept either the Attributer types or the Strategy
' interfaces of the order entry services, so both object models reach the same rules.
' CallSpecialRule is a name-based entry for rules without a typed member.
Imports EltaVex.QuickQuote.Interfaces.Attributer
Imports EltaVex.QuickQuote.Interfaces.OrderEngine
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.Views
Imports EltaVex.QuickQuote.Interfaces.Views.ChangeAll
Imports EltaVex.QuickQuote.Interfaces.Graph
Imports EltaVex.QuickQuote.ProductCatalogs

Namespace Interfaces.ProductCatalogs
    Public Interface ISpecialRules

        ''' <summary>
        ''' Dispatch is by ruleName at run time, and arguments and result are Object. A misspelt
        ''' name or wrong argument order is not caught at compile time, and callers cast the result.
        ''' </summary>
        Function CallSpecialRule(ByVal ruleName As String, ByVal ParamArray ruleParams() As Object) As Object

        ReadOnly Property AlwaysShowFrontDescription As Boolean
        ReadOnly Property ProtectedAttributes As String
        ReadOnly Property UseMidevioVisibleRule As Boolean
        ReadOnly Property UseJAttrPrintData As Boolean

        Function AllowCustomLocationEntry(ByVal lineitem As ILineItem) As Boolean
        ''' <summary>
        ''' Enabled and disabled are separate members. An implementation may answer each on its own
        ''' rather than one being the negation of the other.
        ''' </summary>
        Function AttributeIsEnabled(ByVal MIDEVIOAttribute As IAttribute) As Boolean
        Function AttributeIsDisabled(ByVal MIDEVIOAttribute As Attributer.IAttribute) As Boolean
        Function BlockDefaultValuesForMultipicks(ByVal MIDEVIOAttribute As IAttribute) As Boolean
        Function BookCodeIsPermitted(ByVal bookCode As String, ByVal genericID As String, ByVal responseString As String, ByVal entityID As String) As Boolean
        ''' <summary>
        ''' Mull subline form of BookCodeIsPermitted. It takes the main line item instead of an
        ''' entity.
        ''' </summary>
        Function BookCodeIsPermittedOnMullSubLine(ByVal mullMainLineItem As Attributer.ILineItem, ByVal bookCode As String, ByVal genericID As String, ByVal responseString As String) As Boolean
        Function BookCodeIsValid(ByVal bookCode As String) As Boolean
        Sub CleanClonedItemResponseString(ByVal detail As IDetail, ByVal lineItem As ILineItem)
        Function CustomColorCheck(ByVal lineitems As List(Of Eltavex.OrderEntry.Services.Interfaces.Strategy.ILineitemStrategy)) As Dictionary(Of String, Decimal)
        ''' <summary>
        ''' Takes the same Dictionary(Of String, Decimal) shape that CustomColorCheck returns, so
        ''' its result can be passed straight in.
        ''' </summary>
        Function CustomColorVolumeCheck(ByVal rsInformation As Dictionary(Of String, Decimal)) As Dictionary(Of String, Decimal)
        Function DisableBookCodeLookupScreen(ByVal lineItem As ILineItem) As Boolean
        Function DisplayPerformanceData(ByVal lineitem As ILineItem) As Boolean
        Function DrawingIsEnabled(ByVal lineItem As ILineItem) As Boolean
        ''' <summary>
        ''' Strategy overloads let callers on the services object model ask the same drawing
        ''' questions without an ILineItem.
        ''' </summary>
        Function DrawingIsEnabled(ByVal attr As Eltavex.OrderEntry.Services.Interfaces.Strategy.IAttributerStrategy) As Boolean
        Function DrawingIsRequired(ByVal lineItem As ILineItem) As Boolean
        Function DrawingIsRequired(ByVal attr As Eltavex.OrderEntry.Services.Interfaces.Strategy.IAttributerStrategy) As Boolean
        Function EnablePrintingBuilderAgreement() As Boolean
        Function EnableEgressCalculater() As Boolean
        Function GenericIsPrimary(ByVal generic As CatalogManager.IGeneric) As Boolean
        ''' <summary>
        ''' Same four arguments as GenericIsPermittedOnMainLine. They are distinct hooks, so an
        ''' implementation can allow a generic for a customer yet refuse it on a main line.
        ''' </summary>
        Function GenericIsPermittedForCustomer(ByVal genericItemID As String, ByVal entityID As String, _
            ByVal priceVersion As String, ByVal customerID As String) As Boolean
        Function GenericIsPermittedOnMainLine(ByVal genericItemId As String, ByVal entityId As String,
                                              ByVal priceVersion As String, ByVal customerId As String) As Boolean
        Function GenericIsPermittedOnMullSubLine(ByVal mullMainLineItem As Attributer.ILineItem, ByVal genericID As String) As Boolean
        Function GenericUsesBookcodeExclusion(ByVal generic As String) As Boolean
        Function GetCustomColorMessage() As String

        Function GetInstallationMaterialKeys() As List(Of String)

        Function GetInstallationMaterialImplementation() As InstallationMaterialImplementations

        ''' <summary>
        ''' Export reads device data from a detail, and update reads it from a line item.
        ''' UpdateLineItemFromMeasurementData writes measured values back.
        ''' </summary>
        Function GetMeasurementDeviceDataForExport(ByVal detail As IDetail, ByVal doorCode As String) As Dictionary(Of String, String)
        Function GetMeasurementDeviceDataForUpdate(ByVal lineItem As Attributer.ILineItem, ByVal doorCode As String) As Dictionary(Of String, String)

        Function GetMullScreenViewStyle(ByVal lineItem As ILineItem) As MullScreenViewStyles
        Function GetPricingGroup(ByVal lineItem As Attributer.ILineItem) As String
        Function GetPricingGroup(ByVal attributer As Eltavex.OrderEntry.Services.Interfaces.Strategy.IAttributerStrategy) As String

        ''' <summary>
        ''' GetUnitsHigh and GetUnitsWide return Integer counts. The GetUnitHeight and GetUnitWidth
        ''' overloads return Double sizes.
        ''' </summary>
        Function GetUnitsHigh(ByVal lineitem As ILineItem) As Integer
        Function GetUnitHeight(ByVal detail As IDetail) As Double
        ''' <summary>
        ''' Mirrors the IMullValidationRules unit overloads for an IDetail. The ILineItem set below
        ''' follows the same pattern.
        ''' </summary>
        Function GetUnitHeight(ByVal detail As IDetail, ByVal units As IMullValidationRules.MeasurementUnits) As Double
        Function GetUnitHeight(ByVal detail As IDetail, ByVal units As IMullValidationRules.MeasurementUnits, ByVal drawing As Boolean) As Double
        Function GetUnitsWide(ByVal lineitem As ILineItem) As Integer
        Function GetUnitWidth(ByVal detail As IDetail) As Double
        Function GetUnitWidth(ByVal detail As IDetail, ByVal units As IMullValidationRules.MeasurementUnits) As Double
        Function GetUnitHeight(ByVal lineitem As ILineItem) As Double
        Function GetUnitHeight(ByVal lineitem As ILineItem, ByVal units As IMullValidationRules.MeasurementUnits) As Double
        Function GetUnitHeight(ByVal lineitem As ILineItem, ByVal units As IMullValidationRules.MeasurementUnits, ByVal isDrawing As Boolean) As Double
        Function GetUnitWidth(ByVal lineitem As ILineItem) As Double
        Function GetUnitWidth(ByVal lineitem As ILineItem, ByVal units As IMullValidationRules.MeasurementUnits) As Double

        Function GetWarranty(ByVal detail As IDetail, ByVal custNo As String) As String
        Function GetAppropriateProtection(ByVal detail As IDetail, ByVal custNo As String) As String
        Function HideInstallationMaterials(ByVal detail As IDetail) As Boolean
        Function HideInstallationMaterials(ByVal generic As CatalogManager.IGeneric, attrib As Eltavex.OrderEntry.Services.Interfaces.Strategy.IAttributerStrategy) As Boolean
        Function IsAttributeValidForSummaryCheckingReport(ByVal attr As IAttribute) As Boolean
        Function IsContinuousMull(ByVal detail As IDetail) As Boolean
        Function IsFrameGeneric(ByVal genericName As String) As Boolean
        Function IsHandlesetGeneric(ByVal genericName As String) As Boolean
        Function IsValidPaintCode(ByVal detail As IDetail) As Boolean
        Function IsValidSize(ByVal lineItem As ILineItem, ByVal entity As String, ByVal generic As String, ByVal attrName As String, ByVal attrValue As String) As Boolean
        ''' <summary>
        ''' The Boolean reports whether a message applies. Caption and message come back ByRef for
        ''' display.
        ''' </summary>
        Function TryGetMassChangeMessage(ByVal attributeDescription As String, ByVal fromValue As String, ByVal toValue As String, ByRef caption As String, ByRef message As String) As Boolean

        Function MassChangePermittedForAttribute(ByVal midevioAttribute As IAttribute) As Boolean
        ''' <summary>
        ''' Returns a String, unlike MassChangePermittedForAttribute, which returns a Boolean.
        ''' </summary>
        Function MassChangePermittedForLineItem(ByVal lineItem As ILineItem) As String
        Sub MassChangeSpecialRules(ByVal fromLineItem As ILineItem, ByVal toLineItem As ILineItem, ByVal mcAttributeDescription As String, ByVal fromValue As String, ByVal toValue As String)
        ''' <summary>
        ''' Tolerances are offered for ILineItem and for the ILineitemStrategy of the services
        ''' model.
        ''' </summary>
        Function MullHeightTolerance(ByVal lineItem As ILineItem) As Double
        Function MullWidthTolerance(ByVal lineitem As ILineItem) As Double
        Function MullHeightTolerance(ByVal lineItem As Eltavex.OrderEntry.Services.Interfaces.Strategy.ILineitemStrategy) As Double
        Function MullWidthTolerance(ByVal lineitem As Eltavex.OrderEntry.Services.Interfaces.Strategy.ILineitemStrategy) As Double
        ''' <summary>
        ''' Obsolete with no IsError argument, so the one-argument form compiles with a warning.
        ''' </summary>
        <Obsolete("Use NetCustomColorCharge(quote, license) instead.")>
        Function NetCustomColourCharge(ByVal quote As IQuote) As Double
        Function NetCustomColourCharge(ByVal quote As IQuote, ByVal license As CatalogManager.ILicense) As Double
        Function OptionIsDisabled(ByVal midevioOption As IOption) As Boolean
        Function PermitAttributeInheritance(ByVal midevioAttribute As IAttribute) As Boolean
        ''' <summary>
        ''' Argument order is target first, source second. Both are IAttribute, so swapping them
        ''' compiles silently.
        ''' </summary>
        Function PermitInheritanceFromThisAttribute(ByVal midevioAttributeToInheritTo As IAttribute,
                                                    ByVal midevioAttributeToInheritFrom As IAttribute) As Boolean
        Function PermitMullInheritance(ByVal midevioAttribute As IAttribute) As Boolean
        Function PermitMultiPickOptionInheritance(ByVal midevioOption As IOption) As Boolean
        Function PermitPickListDefault(ByVal midevioAttribute As IAttribute) As Boolean
        ''' <summary>
        ''' Overloaded by product group object or by product group String.
        ''' </summary>
        Function ProductGroupIsPermittedOnMullSubline(ByVal lineitem As ILineItem, ByVal productGroup As IProductGroup) As Boolean
        Function ProductGroupIsPermittedOnMullSubline(ByVal lineItem As ILineItem, ByVal productGroup As String) As Boolean
        Function GetFooterNote(ByVal responseStrings As List(Of String)) As List(Of String)
        Sub RunEndOfAttributeSweepProcessing(ByVal lineItem As ILineItem)
        ''' <summary>
        ''' Each Run rule returns a Boolean and gives its results through ByRef Strings, including
        ''' the print line and sequence numbers.
        ''' </summary>
        Function RunMidevioVisibleRule(ByVal generic As String, ByVal attributeName As String, ByVal entity As String, ByVal custNo As String, ByRef display As String) As Boolean
        Function RunMidevioPrintRule(ByVal generic As String, ByVal attributeName As String, ByVal entity As String, ByRef printLineNo As String, ByRef printSeqNo As String) As Boolean
        Function RunAlternateDescriptionRule(ByVal generic As String, ByVal attributeName As String, ByVal entity As String, ByVal custNo As String, ByRef display As String) As Boolean

        Function ShowMullVerifyButton(ByVal lineItem As ILineItem) As Boolean
        Function ShowProductGroupOnMullScreen(ByVal productGroup As IProductGroup) As Boolean

        ''' <summary>
        ''' Answers for a whole collection at once and returns product groups as a sequence.
        ''' ShowProductGroupOnMullScreen answers for one group.
        ''' </summary>
        Function ShowProductGroupOnQQLMullScreen(ByVal lineItem As ILineItem, ByVal productGroupColl As IProductGroupCollection) As IEnumerable(Of IProductGroup)

        Function ShowSalesMessages(ByVal quote As IQuote) As List(Of SalesMessagesTypes)
        Function ShowQuoteReportMessages(ByVal quote As IQuote, ByVal customerNumber As String) As List(Of String)

        Function ShowSpecialFinishWarning(ByVal specialFinishWarningType As SpecialColorWarningTypes, ByVal quote As IQuote) As Boolean
        ''' <summary>
        ''' Strategy overload of the IQuote form, for callers on the services object model.
        ''' </summary>
        Function ShowSpecialFinishWarning(ByVal specialFinishWarningType As SpecialColorWarningTypes, ByVal quote As Eltavex.OrderEntry.Services.Interfaces.Strategy.IQuoteStrategy) As Boolean
        Function SingleSublineMullPermitted(ByVal lineItem As ILineItem) As Boolean
        Function SpecialDrawingNameLookup(ByVal lineItem As ILineItem) As String
        ''' <summary>
        ''' The three X-value dictionaries and swing are Optional and default to Nothing, so omitted
        ''' data reaches the implementation as Nothing. Width, height, narrowest width and shortest
        ''' height are required.
        ''' </summary>
        Sub UpdateLineItemFromMeasurementData(ByVal lineItem As ILineItem, ByVal doorCode As String, ByVal measuredWidth As Double, ByVal measuredHeight As Double, ByVal narrowestWidth As Double, ByVal shortestHeight As Double, Optional ByVal hingeXValues As Dictionary(Of String, Double) = Nothing, Optional ByVal strikeXValues As Dictionary(Of String, Double) = Nothing, Optional ByVal doorXValues As Dictionary(Of String, Double) = Nothing, Optional ByVal swing As String = Nothing)
        Sub VersionCodeResstrUpdates(ByVal lineItem As ILineItem)


        Function SkipDrawing(ByVal lineitem As ILineItem) As Boolean
        ''' <summary>
        ''' SkipDrawing accepts either a line item or a detail.
        ''' </summary>
        Function SkipDrawing(ByVal lineitem As IDetail) As Boolean

        Function AllowZeroPrice(ByVal lineitem As ILineItem) As Boolean

        ' Allows an MIDEVIO attribute to be excluded by DotP Validation
        Function AllowValidationDotpToExcludeValues(ByVal attribute As IAttribute) As Boolean

        ''' <summary>
        ''' Differs from CustomColorCheck by spelling and signature: it takes a whole quote and
        ''' returns a Boolean.
        ''' </summary>
        Function CustomColourCheck(quote As IQuote) As Boolean


        ''' <summary>
        ''' whsCode is Optional and defaults to Nothing.
        ''' </summary>
        Function GetDiscountFactorFromPriceLevel(ByVal priceLevel As Integer, ByVal entity As String, ByVal genericItemID As String, Optional ByVal whsCode As String = Nothing) As Double

        ''' <summary>
        ''' Both filter members take a line item directed graph and a filters String. They return
        ''' Integer counts like GetUnitsHigh and GetUnitsWide.
        ''' </summary>
        Function FilterUnitsHigh(ByVal verticalDirGraph As ILineItemDirectedGraph, ByVal filters As String) As Integer
        Function FilterUnitsWide(ByVal verticalDirGraph As ILineItemDirectedGraph, ByVal filters As String) As Integer

        ''' <summary>
        ''' U-factor and SHGC come back through ByRef Decimals. Variables must be passed, since an
        ''' expression argument is copied and loses the result.
        ''' </summary>
        Sub GetNFRCValues(ByVal responseString As String, ByRef UFactor As Decimal, ByRef SHGC As Decimal)

        Function GetSummaryReportAdditionalAttributeList() As String

    End Interface
End Namespace
