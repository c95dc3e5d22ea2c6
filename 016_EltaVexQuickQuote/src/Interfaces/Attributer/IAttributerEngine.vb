' Declares the contract for a line-item engine: a caller passes an ICatalog plus one way of naming
' what to build (a generic, item number, stock number, book code or response string) and gets back
' an ILineItem, whether a priced line item or a template. Most routes are overloaded so a call can
' be made with codes before lookup or with objects after lookup. Links between items travel
' through ILineItem arguments: parentLineItem ties the new item to an existing one, and
' itemsToInheritFrom supplies inheritance sources. The contract also exposes a debug switch, a
' file-driven test runner and an IMassChange factory.
Imports EltaVex.QuickQuote.Interfaces
Imports EltaVex.QuickQuote.Interfaces.Attributer

Namespace Interfaces.Attributer
    ''' <summary>
    ''' Builds line items and templates from a catalog. Most builders come in two forms: one takes
    ''' entityId and priceVersionCode as strings, the other takes resolved IEntity and IPriceVersion
    ''' objects. Every builder takes IAttributerSettings last.
    ''' </summary>
    Public Interface IAttributerEngine

        ''' <summary>
        ''' This is a read-write property, so an implementation must support both setting and
        ''' reading it. None of the builders takes a debug argument, so this property is the
        ''' contract's only debug switch, and it applies to the engine as a whole rather than to one
        ''' call.
        ''' </summary>
        Property DebugMode() As Boolean

        ''' <summary>
        ''' Test entry point taking source and destination file paths plus five Boolean switches
        ''' that name what to test. It returns no value.
        ''' </summary>
        Sub RunAttributerTest(ByVal isTestSourceFile As String,
                              ByVal isTestDestFile As String,
                              ByVal ibTestAttributeString As Boolean,
                              ByVal ibTestFullDescription As Boolean,
                              ByVal ibTestShortDescription As Boolean,
                              ByVal ibTestPricing As Boolean,
                              ByVal ibIgnorePriceDiffOf5Dollars As Boolean)

        ''' <summary>
        ''' Returns an IMassChange driver. This is the engine's only mass-change member.
        ''' </summary>
        Function GetMassChangeDriver() As IMassChange
        ''' <summary>
        ''' The generic is chosen by description text, with entity and price version given as codes.
        ''' customerNumber, chargeCustomerNumber, lineitemId and genericDescription are adjacent
        ''' Strings that compile in any order, so named arguments guard against silent swaps.
        ''' energyStarZipCode is a String, so leading zeros are kept.
        ''' </summary>
        Function NewLineItemByGeneric(ByVal catalog As Interfaces.CatalogManager.ICatalog,
                                         ByVal entityId As String,
                                         ByVal priceVersionCode As String,
                                         ByVal energyStarZipCode As String,
                                         ByVal isQuote As Boolean,
                                         ByVal customerNumber As String,
                                         ByVal chargeCustomerNumber As String,
                                         ByVal lineitemId As String,
                                         ByVal genericDescription As String,
                                         ByVal itemsToInheritFrom As List(Of ILineItem),
                                         ByVal parentLineItem As ILineItem,
                                         ByVal mullLocation As String,
                                         ByVal positionX As Single,
                                         ByVal positionY As Single,
                                         ByVal settings As Attributer.IAttributerSettings) As ILineItem

        ''' <summary>
        ''' Same as the string-code form, but takes resolved IEntity, IPriceVersion and IGeneric
        ''' objects.
        ''' </summary>
        Function NewLineItemByGeneric(ByVal catalog As Interfaces.CatalogManager.ICatalog,
                                         ByVal entity As Interfaces.CatalogManager.IEntity,
                                         ByVal priceVersion As Interfaces.CatalogManager.IPriceVersion,
                                         ByVal energyStarZipCode As String,
                                         ByVal isQuote As Boolean,
                                         ByVal customerNumber As String,
                                         ByVal chargeCustomerNumber As String,
                                         ByVal lineitemId As String,
                                         ByVal generic As EltaVex.QuickQuote.Interfaces.CatalogManager.IGeneric,
                                         ByVal itemsToInheritFrom As List(Of ILineItem),
                                         ByVal parentLineItem As ILineItem,
                                         ByVal mullLocation As String,
                                         ByVal positionX As Single,
                                         ByVal positionY As Single,
                                         ByVal settings As Attributer.IAttributerSettings) As ILineItem

        ''' <summary>
        ''' This form takes a responseStringSnip and drops mullLocation and positionX/positionY, so
        ''' it cannot set a drawing position. It has no string-code twin.
        ''' </summary>
        Function NewLineItemByGeneric(ByVal catalog As Interfaces.CatalogManager.ICatalog,
                                         ByVal entity As Interfaces.CatalogManager.IEntity,
                                         ByVal priceVersion As Interfaces.CatalogManager.IPriceVersion,
                                         ByVal energyStarZipCode As String,
                                         ByVal isQuote As Boolean,
                                         ByVal customerNumber As String,
                                         ByVal chargeCustomerNumber As String,
                                         ByVal lineitemId As String,
                                         ByVal generic As EltaVex.QuickQuote.Interfaces.CatalogManager.IGeneric,
                                         ByVal responseStringSnip As String,
                                         ByVal itemsToInheritFrom As List(Of ILineItem),
                                         ByVal parentLineItem As ILineItem,
                                         ByVal settings As Attributer.IAttributerSettings) As ILineItem

        ''' <summary>
        ''' Item-number builders take a full responseString but no itemsToInheritFrom,
        ''' parentLineItem, mullLocation or position, so a parent or mull placement cannot be passed
        ''' here.
        ''' </summary>
        Function NewLineItemByItemNumber(ByVal catalog As Interfaces.CatalogManager.ICatalog,
                                         ByVal entityId As String,
                                         ByVal priceVersionCode As String,
                                         ByVal energyStarZipCode As String,
                                         ByVal isQuote As Boolean,
                                         ByVal customerNumber As String,
                                         ByVal chargeCustomerNumber As String,
                                         ByVal lineitemId As String,
                                         ByVal itemNumber As String,
                                         ByVal responseString As String,
                                         ByVal settings As Attributer.IAttributerSettings) As ILineItem

        ''' <summary>
        ''' Resolved-object twin of the item-number builder. The other parameters are the same.
        ''' </summary>
        Function NewLineItemByItemNumber(ByVal catalog As Interfaces.CatalogManager.ICatalog,
                                         ByVal entity As Interfaces.CatalogManager.IEntity,
                                         ByVal priceVersion As Interfaces.CatalogManager.IPriceVersion,
                                         ByVal energyStarZipCode As String,
                                         ByVal isQuote As Boolean,
                                         ByVal customerNumber As String,
                                         ByVal chargeCustomerNumber As String,
                                         ByVal lineitemId As String,
                                         ByVal itemNumber As String,
                                         ByVal responseString As String,
                                         ByVal settings As Attributer.IAttributerSettings) As ILineItem

        ''' <summary>
        ''' Stock-number builders take inheritance sources, a parent, a mull location and an X/Y
        ''' position as Single.
        ''' </summary>
        Function NewLineItemByStockNumber(ByVal catalog As Interfaces.CatalogManager.ICatalog,
                                          ByVal entityId As String,
                                          ByVal priceVersionCode As String,
                                          ByVal energyStarZipCode As String,
                                          ByVal isQuote As Boolean,
                                          ByVal customerNumber As String,
                                          ByVal chargeCustomerNumber As String,
                                          ByVal lineitemId As String,
                                          ByVal stockNumber As String,
                                          ByVal itemsToInheritFrom As List(Of ILineItem),
                                          ByVal parentLineItem As ILineItem,
                                          ByVal mullLocation As String,
                                          ByVal positionX As Single,
                                          ByVal positionY As Single,
                                          ByVal settings As Attributer.IAttributerSettings) As ILineItem

        ''' <summary>
        ''' Resolved-object twin. The parameter order otherwise matches the string-code form.
        ''' </summary>
        Function NewLineItemByStockNumber(ByVal catalog As Interfaces.CatalogManager.ICatalog,
                                         ByVal entity As Interfaces.CatalogManager.IEntity,
                                         ByVal priceVersion As Interfaces.CatalogManager.IPriceVersion,
                                         ByVal energyStarZipCode As String,
                                         ByVal isQuote As Boolean,
                                         ByVal customerNumber As String,
                                         ByVal chargeCustomerNumber As String,
                                         ByVal lineitemId As String,
                                         ByVal stockNumber As String,
                                         ByVal itemsToInheritFrom As List(Of ILineItem),
                                         ByVal parentLineItem As ILineItem,
                                         ByVal mullLocation As String,
                                         ByVal positionX As Single,
                                         ByVal positionY As Single,
                                         ByVal settings As Attributer.IAttributerSettings) As ILineItem

        ''' <summary>
        ''' Book-code builders mirror the stock-number ones parameter for parameter, with bookcode
        ''' in place of stockNumber.
        ''' </summary>
        Function NewLineItemByBookCode(ByVal catalog As Interfaces.CatalogManager.ICatalog,
                                         ByVal entityId As String,
                                         ByVal priceVersionCode As String,
                                         ByVal energyStarZipCode As String,
                                         ByVal isQuote As Boolean,
                                         ByVal customerNumber As String,
                                         ByVal chargeCustomerNumber As String,
                                         ByVal lineitemId As String,
                                         ByVal bookcode As String,
                                         ByVal itemsToInheritFrom As List(Of ILineItem),
                                         ByVal parentLineItem As ILineItem,
                                         ByVal mullLocation As String,
                                         ByVal positionX As Single,
                                         ByVal positionY As Single,
                                         ByVal settings As Attributer.IAttributerSettings) As ILineItem

        ''' <summary>
        ''' Resolved-object twin of the book-code builder.
        ''' </summary>
        Function NewLineItemByBookCode(ByVal catalog As Interfaces.CatalogManager.ICatalog,
                                         ByVal entity As Interfaces.CatalogManager.IEntity,
                                         ByVal priceVersion As Interfaces.CatalogManager.IPriceVersion,
                                         ByVal energyStarZipCode As String,
                                         ByVal isQuote As Boolean,
                                         ByVal customerNumber As String,
                                         ByVal chargeCustomerNumber As String,
                                         ByVal lineitemId As String,
                                         ByVal bookcode As String,
                                         ByVal itemsToInheritFrom As List(Of ILineItem),
                                         ByVal parentLineItem As ILineItem,
                                         ByVal mullLocation As String,
                                         ByVal positionX As Single,
                                         ByVal positionY As Single,
                                         ByVal settings As Attributer.IAttributerSettings) As ILineItem


        ''' <summary>
        ''' Like the generic snip form, this takes responseStringSnip with no mullLocation or
        ''' position and exists only with resolved objects.
        ''' </summary>
        Function NewLineItemByBookCode(ByVal catalog As Interfaces.CatalogManager.ICatalog,
                                         ByVal entity As Interfaces.CatalogManager.IEntity,
                                         ByVal priceVersion As Interfaces.CatalogManager.IPriceVersion,
                                         ByVal energyStarZipCode As String,
                                         ByVal isQuote As Boolean,
                                         ByVal customerNumber As String,
                                         ByVal chargeCustomerNumber As String,
                                         ByVal lineitemId As String,
                                         ByVal bookcode As String,
                                         ByVal responseStringSnip As String,
                                         ByVal itemsToInheritFrom As List(Of ILineItem),
                                         ByVal parentLineItem As ILineItem,
                                         ByVal settings As Attributer.IAttributerSettings) As ILineItem

        ''' <summary>
        ''' Response-string builders take no itemsToInheritFrom, unlike the generic, stock-number
        ''' and book-code builders, so no inheritance sources can be passed.
        ''' </summary>
        Function NewLineItemByResponseString(ByVal catalog As Interfaces.CatalogManager.ICatalog,
                                         ByVal entityId As String,
                                         ByVal priceVersionCode As String,
                                         ByVal energyStarZipCode As String,
                                         ByVal isQuote As Boolean,
                                         ByVal customerNumber As String,
                                         ByVal chargeCustomerNumber As String,
                                         ByVal lineitemId As String,
                                         ByVal genericDescription As String,
                                         ByVal responseString As String,
                                         ByVal parentLineItem As ILineItem,
                                         ByVal mullLocation As String,
                                         ByVal positionX As Single,
                                         ByVal positionY As Single,
                                         ByVal settings As Attributer.IAttributerSettings) As ILineItem

        ''' <summary>
        ''' Adds a PrecedenceTypes argument just before parentLineItem. The forms without it leave
        ''' precedence to the implementation.
        ''' </summary>
        Function NewLineItemByResponseString(ByVal catalog As Interfaces.CatalogManager.ICatalog,
                                         ByVal entityId As String,
                                         ByVal priceVersionCode As String,
                                         ByVal energyStarZipCode As String,
                                         ByVal isQuote As Boolean,
                                         ByVal customerNumber As String,
                                         ByVal chargeCustomerNumber As String,
                                         ByVal lineitemId As String,
                                         ByVal genericDescription As String,
                                         ByVal responseString As String,
                                         ByVal precedence As EltaVex.QuickQuote.Attributer.PrecedenceTypes,
                                         ByVal parentLineItem As ILineItem,
                                         ByVal mullLocation As String,
                                         ByVal positionX As Single,
                                         ByVal positionY As Single,
                                         ByVal settings As Attributer.IAttributerSettings) As ILineItem

        ''' <summary>
        ''' Resolved-object form without precedence.
        ''' </summary>
        Function NewLineItemByResponseString(ByVal catalog As Interfaces.CatalogManager.ICatalog,
                                         ByVal entity As Interfaces.CatalogManager.IEntity,
                                         ByVal priceVersion As Interfaces.CatalogManager.IPriceVersion,
                                         ByVal energyStarZipCode As String,
                                         ByVal isQuote As Boolean,
                                         ByVal customerNumber As String,
                                         ByVal chargeCustomerNumber As String,
                                         ByVal lineitemId As String,
                                         ByVal generic As EltaVex.QuickQuote.Interfaces.CatalogManager.IGeneric,
                                         ByVal responseString As String,
                                         ByVal parentLineItem As ILineItem,
                                         ByVal mullLocation As String,
                                         ByVal positionX As Single,
                                         ByVal positionY As Single,
                                         ByVal settings As Attributer.IAttributerSettings) As ILineItem

        ''' <summary>
        ''' Resolved-object form with precedence.
        ''' </summary>
        Function NewLineItemByResponseString(ByVal catalog As Interfaces.CatalogManager.ICatalog,
                                         ByVal entity As Interfaces.CatalogManager.IEntity,
                                         ByVal priceVersion As Interfaces.CatalogManager.IPriceVersion,
                                         ByVal energyStarZipCode As String,
                                         ByVal isQuote As Boolean,
                                         ByVal customerNumber As String,
                                         ByVal chargeCustomerNumber As String,
                                         ByVal lineitemId As String,
                                         ByVal generic As EltaVex.QuickQuote.Interfaces.CatalogManager.IGeneric,
                                         ByVal responseString As String,
                                         ByVal precedence As EltaVex.QuickQuote.Attributer.PrecedenceTypes,
                                         ByVal parentLineItem As ILineItem,
                                         ByVal mullLocation As String,
                                         ByVal positionX As Single,
                                         ByVal positionY As Single,
                                         ByVal settings As Attributer.IAttributerSettings) As ILineItem

        ''' <summary>
        ''' Templates take no price version, ZIP code, quote flag, customer numbers, parent or
        ''' position. They take only catalog, entity, id, generic and settings, plus the response
        ''' string here.
        ''' </summary>
        Function NewTemplateByResponseString(ByVal catalog As Interfaces.CatalogManager.ICatalog,
                                         ByVal entity As Interfaces.CatalogManager.IEntity,
                                         ByVal lineitemId As String,
                                         ByVal generic As EltaVex.QuickQuote.Interfaces.CatalogManager.IGeneric,
                                         ByVal responseString As String,
                                         ByVal settings As Attributer.IAttributerSettings) As ILineItem

        ''' <summary>
        ''' Same as NewTemplateByResponseString without a response string.
        ''' </summary>
        Function NewTemplateByGeneric(ByVal catalog As Interfaces.CatalogManager.ICatalog,
                                         ByVal entity As Interfaces.CatalogManager.IEntity,
                                         ByVal lineitemId As String,
                                         ByVal generic As EltaVex.QuickQuote.Interfaces.CatalogManager.IGeneric,
                                         ByVal settings As Attributer.IAttributerSettings) As ILineItem


    End Interface
End Namespace
