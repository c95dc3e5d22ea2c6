' Declares a configurable quote line: a catalog item chosen through Generic, Entity, StockNumber
' and book code, whose attributes are filled in, checked and priced into list and net figures with
' customer, license and manufacturer discounts. Values go in through the SetAttribute overloads,
' CopyAttributes or PopulateAttributesFromResponseString. They come back out as response and
' attribute strings, descriptions and the Dotp message lists. CheckAllAttributes runs the
' attribute check, and IsReadyToBePriced, IsDone and PriceIt cover pricing. A line can hold other
' line items in MullSubLines and refers to another through ParentLineItem, so line items nest
' inside line items of the same interface.
Namespace Interfaces.Attributer
	''' <summary>
	''' Inheriting IDisposable gives every line item a Dispose method. Items returned by Clone and
	''' Copy are ILineItem too, so whoever keeps them needs the same handling.
	''' </summary>
	Public Interface ILineItem
		Inherits IDisposable

		''' <summary>
		''' Carries a plain EventArgs, so a handler learns only that the name changed and has to
		''' query the item, for example through GetDrawingName. Unlike the event of the same name on
		''' IBEBarEditorEngine, it has no Cancelled flag.
		''' </summary>
		Event DrawingNameChanged(sender As Object, e As EventArgs)

		ReadOnly Property AttributeRequiredMessage As String
		Property BookCodeID As String
		Property BookCodeIDUsedInPricing As String
		Property CFormulaStr As String
		Property ChargeCustNumber As String
		Property CInfoStr As String
		ReadOnly Property Components As EltaVex.QuickQuote.Interfaces.ProductCatalogs.ILineItemComponentCollection
		Property CustomerDiscounts As IDiscount
		Property CustomerID As String
		ReadOnly Property CustomPricingRequired As Boolean
		ReadOnly Property CustPricingGrp As String
		Property Dimensional As String
		Property DiscountFactor As Double
		''' <summary>
		''' Obsolete without its error argument only raises a compiler warning at each use, so
		''' existing callers keep building. The replacement returns an IDotpMessageList rather than
		''' a List(Of String), so callers that switch must change how they handle the elements.
		''' </summary>
		<Obsolete("Use the DotpMessages property instead. -AlexB, 2014-09-02, BugzID:261141")>
		ReadOnly Property DotpGeneratedMessages As List(Of String)
		ReadOnly Property DotpMessages As IDotpMessageList
		ReadOnly Property EndDotpErrorMessages As IDotpMessageList
		ReadOnly Property DrawingInfo As IDrawingInfo
		ReadOnly Property DrawingXML As String
		ReadOnly Property EndFormulaFullDescription As String
		ReadOnly Property EndFormulaTagDescription As String
		ReadOnly Property EnergyStarZipCode As String
		ReadOnly Property Entity As EltaVex.QuickQuote.Interfaces.CatalogManager.IEntity
		ReadOnly Property EntityID As String
		ReadOnly Property MidevioGraphic As String
		ReadOnly Property EntityWhsCode As String
		ReadOnly Property MIDEVIOAttributes As IAttributeCollection
		ReadOnly Property Generic As EltaVex.QuickQuote.Interfaces.CatalogManager.IGeneric
		ReadOnly Property GenericDescription As String
		ReadOnly Property GenericGroupID As String
		ReadOnly Property GenericItemID As String
		Property IsDrawingMessageReqd As Boolean
		ReadOnly Property IsAccessory As Boolean
		ReadOnly Property IsDrawingEnabled As Boolean
		ReadOnly Property IsDrawingOptional As Boolean
		ReadOnly Property IsDrawingRequired As Boolean
		ReadOnly Property IsJSysDrvMull As Boolean
		Property IsLoading As Boolean
		ReadOnly Property IsMull As Boolean
		ReadOnly Property IsMullSublineItem As Boolean
		Property IsNewItem As Boolean
		ReadOnly Property ItemDescription1 As String
		ReadOnly Property ItemDescription2 As String
		ReadOnly Property ItemID As String
		''' <summary>
		''' ReadOnly stops the array from being replaced, but a caller holding it can still write
		''' its elements. The same String() shape is what IMullSubLineCollection.Add takes as
		''' jSysDrvRuleCodes.
		''' </summary>
		ReadOnly Property JSysDrvRuleCodes As String()
		ReadOnly Property License As EltaVex.QuickQuote.Interfaces.CatalogManager.ILicense
		Property LicenseDiscounts As IDiscount
		Property LineItemID As String
		Property ListExtPrice As Double
		Property ListUnitPrice As Double
		Property LongDescriptionAddendum As String
		ReadOnly Property LsqLineList As ILsqLineInfoList
		Property ManufacturerDiscounts As IDiscount
		Property MassChangeResult As String
		''' <summary>
		''' MullPosition and the Single PositionX and PositionY have the same names and types as the
		''' matching parameters of IMullSubLineCollection.Add, so values read here can be passed
		''' there without conversion.
		''' </summary>
		Property MullPosition As String
		ReadOnly Property MullSubLines As IMullSubLineCollection
		Property NetExtPrice As Double
		Property NetUnitPrice As Double
		Property OrderType As String
		ReadOnly Property ParentLineItem As ILineItem
		Property PositionX As Single
		Property PositionY As Single
		ReadOnly Property PriceDriverList As IPriceDriverInfoList
		ReadOnly Property PriceIsValid As Boolean
		Property PriceLevel As Integer
		Property PriceReport As String
		Property PriceVersion As String
		Property PriceVersionObject As EltaVex.QuickQuote.Interfaces.CatalogManager.IPriceVersion
		Property PricingData As String
		Property PricingErrors As String
		ReadOnly Property PricingGroup As String
		ReadOnly Property ProductCatalog As EltaVex.QuickQuote.Interfaces.CatalogManager.ICatalog
		ReadOnly Property ProductLineID As String
		ReadOnly Property PromoCodeList As IPriceDriverInfoList
		''' <summary>
		''' ReadOnly covers only the reference: entries of the returned IDictionary can still be
		''' added, changed or removed through it. Reading a missing key through its indexer throws
		''' KeyNotFoundException, so use TryGetValue or ContainsKey first.
		''' </summary>
		ReadOnly Property Properties As IDictionary(Of String, String)
		Property Quantity As Integer
		ReadOnly Property Settings As IAttributerSettings
		ReadOnly Property StockNumber As String
		Property OrderDate As Date
		ReadOnly Property UnitOfMeasure As String
		ReadOnly Property UseBookCodeValuesOnly As Boolean
		Property UsePricDiscOnly As Boolean
		Property UserId As String
		Property WarningMessage As String
		Property WarningMessageCaption As String
		Property SkipPriceVerFromDate As Boolean
		Property SkipPriceVerCustNo As Boolean
		Property SkipPriceVerToDate As Boolean
		''' <summary>
		''' These three are Strings, unlike DiscountFactor and the price fields, so arithmetic on
		''' them needs a conversion that can cope with empty or non-numeric text.
		''' </summary>
		Property WarehouseCode As String
		Property WarehousePrice As String
		Property OrderDiscount As String
		Property CustomerDiscount As String
		ReadOnly Property IsSweepRequired As Boolean

		Sub ChangeBookCodeID(bookCodeId As String)
		''' <summary>
		''' The two overloads choose the generic by description text or by IGeneric. A bare Nothing
		''' argument converts to both parameter types, so that call is ambiguous unless the argument
		''' is typed.
		''' </summary>
		Sub ChangeGeneric(genericDescription As String)
		Sub ChangeGeneric(generic As EltaVex.QuickQuote.Interfaces.CatalogManager.IGeneric)
		Sub ChangeStockNumber(stockNumber As String, itemsToInheritFrom As List(Of ILineItem))
		''' <summary>
		''' The five overloads add forceSweep, then a book-code choice, then isFirstSweep. The
		''' book-code choice is either a Boolean or a BookCodeCheckTypes value, and overload
		''' resolution goes by the type of that second argument, so CheckAllAttributes(True, False,
		''' True) binds the Boolean form.
		''' </summary>
		Sub CheckAllAttributes()
		Sub CheckAllAttributes(forceSweep As Boolean)
		Sub CheckAllAttributes(forceSweep As Boolean, checkBookCode As Boolean)
		Sub CheckAllAttributes(forceSweep As Boolean, checkBookCode As Boolean, isFirstSweep As Boolean)
		Sub CheckAllAttributes(forceSweep As Boolean, bookCodeCheckType As EltaVex.QuickQuote.Attributer.BookCodeCheckTypes, isFirstSweep As Boolean)
		''' <summary>
		''' Clone takes no arguments. Copy takes the LineItemID the new item should carry and, in
		''' its second form, a flag for whether item information is preserved.
		''' </summary>
		Function Clone() As ILineItem
		Function Copy(newLineItemId As String) As ILineItem
		Function Copy(newLineItemID As String, preserveItemInfo As Boolean) As ILineItem
		Sub CopyAttributes(attributes As IAttributeCollection)
		Function GetAttributeString() As String
		Function GetDrawingName() As String
		Function GetHeight(units As EltaVex.QuickQuote.Interfaces.ProductCatalogs.IMullValidationRules.MeasurementUnits) As Double
		Function GetIsDimensional() As Boolean
		Function GetLeadTime() As Integer
		Function GetLongDescription() As String
		Function GetResponseString() As String
		Function GetResponseStringValue(attributeName As String) As String
		Function GetShortDescription() As String
		Function GetStatusCode() As String
		Function GetWidth(units As EltaVex.QuickQuote.Interfaces.ProductCatalogs.IMullValidationRules.MeasurementUnits) As Double
		Function IsReadyToBePriced() As Boolean
		''' <summary>
		''' The one-argument form takes no PrecedenceTypes. The second names one, the same type the
		''' SetAttribute overloads take as precedenceType.
		''' </summary>
		Sub PopulateAttributesFromResponseString(responseString As String)
		Sub PopulateAttributesFromResponseString(responseString As String, precedence As EltaVex.QuickQuote.Attributer.PrecedenceTypes)
		''' <summary>
		''' Both forms return a Boolean. The second lets the caller choose separately whether mull
		''' validation formulas and end formulas run; the first offers no such choice.
		''' </summary>
		Function PriceIt() As Boolean
		Function PriceIt(runMullValidationFormulas As Boolean, runEndFormulas As Boolean) As Boolean
		Sub SetDiscountFactorFromPriceLevel()
		''' <summary>
		''' There are twenty-one SetAttribute overloads; each takes the name first and returns an
		''' IAttribute. The value's type selects the family: an Integer literal such as 36 binds the
		''' Integer forms, 36.5 the Double forms and "36" the String forms, and a Single widens to
		''' the Double forms.
		''' </summary>
		Function SetAttribute(name As String, value As Double, sourceDescription As String) As IAttribute
		Function SetAttribute(name As String, value As Integer, sourceDescription As String) As IAttribute
		Function SetAttribute(name As String, value As String, sourceDescription As String) As IAttribute
		Function SetAttribute(name As String, value As Double, sourceDescription As String, allowSingleValueOnly As Boolean) As IAttribute
		Function SetAttribute(name As String, value As Double, sourceDescription As String, allowSingleValueOnly As Boolean, storePossibleValue As Boolean) As IAttribute
		Function SetAttribute(name As String, value As Integer, sourceDescription As String, allowSingleValueOnly As Boolean) As IAttribute
		Function SetAttribute(name As String, value As Integer, sourceDescription As String, allowSingleValueOnly As Boolean, storePossibleValue As Boolean) As IAttribute
		Function SetAttribute(name As String, value As String, sourceDescription As String, allowSingleValueOnly As Boolean) As IAttribute
		Function SetAttribute(name As String, value As String, sourceDescription As String, allowSingleValueOnly As Boolean, storePossibleValue As Boolean) As IAttribute
		''' <summary>
		''' With a String value and four arguments, the type of the third argument decides: an
		''' OperatorTypes binds these forms, and a String binds the allowSingleValueOnly forms
		''' above.
		''' </summary>
		Function SetAttribute(name As String, value As Double, operatorType As EltaVex.QuickQuote.Attributer.OperatorTypes, sourceDescription As String) As IAttribute
		Function SetAttribute(name As String, value As Integer, operatorType As EltaVex.QuickQuote.Attributer.OperatorTypes, sourceDescription As String) As IAttribute
		Function SetAttribute(name As String, value As String, operatorType As EltaVex.QuickQuote.Attributer.OperatorTypes, sourceDescription As String) As IAttribute
		''' <summary>
		''' These add valueSetByType and precedenceType. The next three also take sourceDescription,
		''' and the last three put an AttributeTypeValues before the value.
		''' </summary>
		Function SetAttribute(name As String, value As Double, operatorType As EltaVex.QuickQuote.Attributer.OperatorTypes, valueSetByType As EltaVex.QuickQuote.Attributer.MIDEVIOValueSetBy, precedenceType As EltaVex.QuickQuote.Attributer.PrecedenceTypes) As IAttribute
		Function SetAttribute(name As String, value As Integer, operatorType As EltaVex.QuickQuote.Attributer.OperatorTypes, valueSetByType As EltaVex.QuickQuote.Attributer.MIDEVIOValueSetBy, precedenceType As EltaVex.QuickQuote.Attributer.PrecedenceTypes) As IAttribute
		Function SetAttribute(name As String, value As String, operatorType As EltaVex.QuickQuote.Attributer.OperatorTypes, valueSetByType As EltaVex.QuickQuote.Attributer.MIDEVIOValueSetBy, precedenceType As EltaVex.QuickQuote.Attributer.PrecedenceTypes) As IAttribute
		Function SetAttribute(name As String, value As Double, operatorType As EltaVex.QuickQuote.Attributer.OperatorTypes, valueSetByType As EltaVex.QuickQuote.Attributer.MIDEVIOValueSetBy, precedenceType As EltaVex.QuickQuote.Attributer.PrecedenceTypes, sourceDescription As String) As IAttribute
		Function SetAttribute(name As String, value As Integer, operatorType As EltaVex.QuickQuote.Attributer.OperatorTypes, valueSetByType As EltaVex.QuickQuote.Attributer.MIDEVIOValueSetBy, precedenceType As EltaVex.QuickQuote.Attributer.PrecedenceTypes, sourceDescription As String) As IAttribute
		Function SetAttribute(name As String, value As String, operatorType As EltaVex.QuickQuote.Attributer.OperatorTypes, valueSetByType As EltaVex.QuickQuote.Attributer.MIDEVIOValueSetBy, precedenceType As EltaVex.QuickQuote.Attributer.PrecedenceTypes, sourceDescription As String) As IAttribute
		Function SetAttribute(name As String, attrType As EltaVex.QuickQuote.Attributer.AttributeTypeValues, value As Double, operatorType As EltaVex.QuickQuote.Attributer.OperatorTypes, valueSetByType As EltaVex.QuickQuote.Attributer.MIDEVIOValueSetBy, precedenceType As EltaVex.QuickQuote.Attributer.PrecedenceTypes) As IAttribute
		Function SetAttribute(name As String, attrType As EltaVex.QuickQuote.Attributer.AttributeTypeValues, value As Integer, operatorType As EltaVex.QuickQuote.Attributer.OperatorTypes, valueSetByType As EltaVex.QuickQuote.Attributer.MIDEVIOValueSetBy, precedenceType As EltaVex.QuickQuote.Attributer.PrecedenceTypes) As IAttribute
		Function SetAttribute(name As String, attrType As EltaVex.QuickQuote.Attributer.AttributeTypeValues, value As String, operatorType As EltaVex.QuickQuote.Attributer.OperatorTypes, valueSetByType As EltaVex.QuickQuote.Attributer.MIDEVIOValueSetBy, precedenceType As EltaVex.QuickQuote.Attributer.PrecedenceTypes) As IAttribute
		Sub SetCustomerResponseStringAttributeValues()
		Sub SetStudPocketInfo(studName As String, studPosX As Double, studPosY As Double)
		Sub ClearStudPocketInfo(studName As String)
		Function VisibleAttributesHaveValues() As Boolean
		''' <summary>
		''' GetManufacturerDiscounts takes an IDiscount and returns one. SetMarginDiscountFactor
		''' takes a customer and manufacturer IDiscount pair, the same types as the
		''' CustomerDiscounts and ManufacturerDiscounts properties.
		''' </summary>
		Function GetManufacturerDiscounts(manufacturerDiscounts As IDiscount) As IDiscount
		Sub SetMarginDiscountFactor(customerDiscounts As IDiscount, manufacturerDiscounts As IDiscount)
		''' <summary>
		''' The Boolean result comes with a ByRef errorMessage, so the caller's variable may be
		''' overwritten and should be read after the call.
		''' </summary>
		Function IsDone(ByRef errorMessage As String) As Boolean
	End Interface
End Namespace
