' Quote line contract. Each IDetail carries attributes, prices, drawing and layout data, mull
' links and notes, and can save, reload and copy itself. IDetailCollection holds a quote's lines:
' it creates and copies them, keeps line numbers in order and finds mull sub-lines from their
' parent. IDetailNotes holds one notes text per detail and saves it separately.
Imports EltaVex.QuickQuote.Interfaces.CatalogManager
Imports EltaVex.QuickQuote.Interfaces.ProductCatalogs

Namespace Interfaces.OrderEngine
	''' <summary>
	''' Inherits IComparable and IEquatable, so each implementation defines the ordering and
	''' equality used when details are sorted or searched.
	''' </summary>
	Public Interface IDetail
		Inherits IComparable(Of IDetail)
		Inherits IEquatable(Of IDetail)

		Property AttributeString() As String
		Property BaseListPrice() As Double
		Property BaseNetPrice() As Double
		''' <summary>
		''' The BL-prefixed members hold layout data for the line: dimensions A to F, handings 1 to
		''' 8, lite and SMR counts and specs, drawing, location and mull fields.
		''' </summary>
		Property BLDimensionA() As String
		Property BLDimensionB() As String
		Property BLDimensionC() As String
		Property BLDimensionD() As String
		Property BLDimensionE() As String
		Property BLDimensionF() As String
		''' <summary>
		''' BLDimensionV, BLRadiusLitesInfo and BLRailArray are typed Object, so callers must cast
		''' them and handle Nothing themselves.
		''' </summary>
		Property BLDimensionV() As Object
		Property BLDrawFlag() As Boolean
		Property BLDrawName() As String
		Property BLExtTrim() As String
		Property BLGlazing() As String
		Property BLHanding1() As String
		Property BLHanding2() As String
		Property BLHanding3() As String
		Property BLHanding4() As String
		Property BLHanding5() As String
		Property BLHanding6() As String
		Property BLHanding7() As String
		Property BLHanding8() As String
		Property BLLitesHighA() As String
		Property BLLitesHighB() As String
		Property BLLitesHighC() As String
		Property BLLitesHighD() As String
		Property BLLitesHighE() As String
		Property BLLitesHighF() As String
		Property BLSmrHighA() As String
		Property BLSmrHighB() As String
		Property BLSmrHighC() As String
		Property BLSmrHighD() As String
		Property BLLiteSpec() As String
		Property BLSmrSpec() As String
		Property BLLitesWideA() As String
		Property BLLitesWideB() As String
		Property BLLitesWideC() As String
		Property BLLitesWideD() As String
		Property BLLitesWideE() As String
		Property BLLitesWideF() As String
		Property BLSmrWideA() As String
		Property BLSmrWideB() As String
		Property BLSmrWideC() As String
		Property BLSmrWideD() As String
		Property BLLiteType() As String
		Property BLSmrType() As String
		Property BLLocation() As String
		Property BLMetaFile() As String
		Property BLModifyDim() As Boolean
		Property BLMullPosition() As String
		Property BLQuoteLine() As String
		Property BLQuoteNumber() As String
		Property BLQuoteRef() As String
		Property BLRadiusLitesInfo() As Object
		Property BLRailArray() As Object
		Property BLROFlag() As Boolean
		Property BLSubLine() As String
		Property BLTotalLites() As String
		Property BookCode() As String
		''' <summary>
		''' Catalog has no setter here. A detail receives its catalog when it is created, through
		''' the catalogId argument of NewDetail.
		''' </summary>
		ReadOnly Property Catalog() As CatalogManager.ICatalog
		ReadOnly Property CatalogID() As Guid
		Property CleanDrawing() As Boolean
		Property Comments() As String
		ReadOnly Property Components() As ILineItemComponentCollection
		''' <summary>
		''' Write-only: the custom colour can be set through this contract but never read back.
		''' </summary>
		WriteOnly Property CustomColour() As Integer
		''' <summary>
		''' CustomerNetPrice, CustomListPrice, CustomPriceExpirationDate and UsesCustomPricing
		''' together describe custom pricing, so keep them consistent when changing one of them.
		''' </summary>
		Property CustomerNetPrice() As Double
		Property CustomPriceExpirationDate() As DateTime
		Property CustomListPrice() As Double
		Property ProductLine() As IProductLine
		Property PrintDetails() As String()
		Property Dirty() As Boolean
		Property Discounts() As IDiscountRepository
		Property UsePricDiscOnly() As Boolean
		Property DrawingNumber() As String
		Property DrawingRequired() As Boolean
		Property DrawingXml() As String
		Property Entity() As String
		Property EPCDBVersion() As Single
		Property GenericCode() As String
		Property Generic() As String
		Property IsAccessory() As Boolean
		Property IsMull() As Boolean
		''' <summary>
		''' IsMullSubline, IsNonEltaVexItem, ItemKey and MullParentItemKey cannot be set through
		''' this contract.
		''' </summary>
		ReadOnly Property IsMullSubline() As Boolean
		ReadOnly Property IsNonEltaVexItem() As Boolean
		ReadOnly Property ItemKey() As String
		Property ItemNumber() As String
		Property ItemType() As String
		Property LeadTime() As Integer
		Property LineNumber() As Integer
		Property LongDescription() As String
		Property ModifiedDate() As DateTime
		Property MullLineNumber() As Integer
		Property MullLocation() As String
		ReadOnly Property MullParentItemKey() As String
		Property MullPattern() As String
		ReadOnly Property DetailNotes() As IDetailNotes
		''' <summary>
		''' ParentQuote, QuoteId and QuoteNumber are read-only, so a detail is not moved between
		''' quotes by assignment.
		''' </summary>
		ReadOnly Property ParentQuote() As IQuote
		Property ParentLineNumber() As Integer
		Property PerfectFitData() As String
		Property PictureDXF() As Object
		Property PictureWMF() As Object
		Property PictureX() As Double
		Property PictureY() As Double
		Property PriceValid() As Boolean
		Property PriceVersion() As String
		Property CustPricingGrp() As String
		Property PrintSizeDescription1() As String
		Property PrintSizeDescription2() As String
		Property PrintSizeLabel() As String
		Property QtyListPrice() As Double
		Property QtyNetPrice() As Double
		Property Quantity() As Integer
		ReadOnly Property QuoteId() As Integer
		ReadOnly Property QuoteNumber() As String
		Property ResponseString() As String
		Property RoughOpening() As String
		Property SerialNumber() As String
		Property ShortDescription() As String
		Property StatusCode() As String
		Property StockNumber() As String
		Property Symbol() As String
		Property UnitOfMeasure() As String
		Property UsesCustomPricing() As Boolean
		Property UsesTax1() As Boolean
		Property UsesTax2() As Boolean

		Sub CreateNewSerialNumber()
		''' <summary>
		''' Both Reload overloads return a Boolean; check it rather than assume the state was
		''' refreshed.
		''' </summary>
		Function Reload() As Boolean
		Function Reload(copy As IDetail) As Boolean
		Sub ClearComponents()
		Sub Save()

		Function Copy() As IDetail
		''' <summary>
		''' This overload lets the caller choose whether the XML measurement data and the door code
		''' go with the copy.
		''' </summary>
		Function Copy(copyXmlMeasurementData As Boolean, copyDoorCode As Boolean) As IDetail

		''' <summary>
		''' MullParent is read-only, so SetMullParent is the only member here that changes it.
		''' GetItemId and GetMullParentId return the ids through methods.
		''' </summary>
		Property ItemID() As Integer
		ReadOnly Property MullParent() As IDetail
		Sub SetMullParent(ByVal parent As IDetail)
		Function GetItemId() As Integer
		Function GetMullParentId() As Integer

	End Interface

	Public Interface IDetailCollection
		Inherits IEnumerable(Of IDetail)

		ReadOnly Property Count() As Integer
		Default ReadOnly Property Item(ByVal index As Integer) As IDetail
		Default ReadOnly Property Item(ByVal key As String) As IDetail

		''' <summary>
		''' Builds a detail from its parent key, line numbers, catalog, entity, product line,
		''' discounts and generic data. Add is a separate call that takes a finished detail.
		''' </summary>
		Function NewDetail(ByVal parentKey As String, ByVal parentLineNumber As Integer, ByVal lineNumber As Integer, mullLineNumber As Integer,
									 ByVal catalogId As Guid, ByVal entityId As String, ByVal productLine As IProductLine, ByVal discounts As IDiscount,
									 ByVal itemType As String, ByVal genericDescription As String, ByVal genericItemId As String) As IDetail
		Sub Add(ByVal detail As IDetail)
		''' <summary>
		''' Copies by key. mullMainLineDetail defaults to Nothing when no main line is passed.
		''' </summary>
		Function Copy(ByVal key As String, Optional mullMainLineDetail As IDetail = Nothing) As IDetail
		Function Contains(ByVal key As String) As Boolean
		Function FindByItemId(ByVal itemId As Integer) As IDetail
		Sub Flush()
		''' <summary>
		''' Sub-lines are found either by parent line number, which returns keys, or by parent
		''' detail, which returns details. GetLastMullLineNumber takes the parent key instead.
		''' </summary>
		Function GetMullSubLineKeys(ByVal parentLineNumber As Integer) As String()
		Function GetMullSubLinesByMullParent(mullParent As IDetail) As List(Of IDetail)
		Function IndexOf(ByVal item As IDetail) As Integer
		Function LastLineNumber() As Integer
		Function GetLastMullLineNumber(mullParentKey As String) As Integer
		''' <summary>
		''' Moves a line from its present position to a new one. ReOrderLineNumbers and
		''' ReOrderSubLines renumber all lines or one parent's sub-lines.
		''' </summary>
		Sub MoveLineItem(presentPosition As Integer, changePos As Integer)
		Sub Reload()
		Sub Remove(ByVal index As Integer)
		Sub Remove(ByVal key As String)
		Sub Remove(ByVal detail As IDetail)
		Sub ReOrderLineNumbers()
		Sub ReOrderSubLines(mullParent As IDetail)

	End Interface


	''' <summary>
	''' Notes for one detail, linked by DetailItemID and having their own DetailNotesID. Notes is
	''' the only settable member, and Save stores it.
	''' </summary>
	Public Interface IDetailNotes

		ReadOnly Property DetailItemID() As Integer
		ReadOnly Property DetailNotesID() As Integer
		Property Notes() As String

		Sub Save()

	End Interface
End Namespace
