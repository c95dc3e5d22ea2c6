Imports Eltavex.OrderEntry.Services.Enums

Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Strategy
''' <summary>
''' The consumer objects and their Ids are set separately, and nothing here keeps each pair in step.
''' </summary>
Public Interface IQuoteHeaderStrategy

	''' <summary>
	''' Gets or Sets a value that flags if the Quote AddInstallationMaterials is checked or not.
	''' </summary>
	Property AddInstallationMaterials As Boolean

	''' <summary>
	''' Gets or sets the ConstructionType for this Quote.
	''' </summary>
	ReadOnly Property ConstructionType As Global.EltaVex.QuickQuote.OrderEngine.ConstructionTypes

	''' <summary>
	''' Maps a Guid to a list of discounts, the same shape that AddPriceVersions takes for price
	''' versions.
	''' </summary>
	ReadOnly Property Discounts As Dictionary(Of Guid, List(Of IDiscountStrategy))

	Property EndCustomerNumber As String

	''' <summary>
	''' Gets or Sets a value that indicates if there are installation materials to add to this Quote.
	''' </summary>
	Property InstallationMaterialsAvailable As Boolean

	''' <summary>
	''' Gets or Sets the Order Code used to lookup Installation Materials and in Custom Price Sheets.
	''' </summary>
	Property OrderCode As String

	''' <summary>
	''' Gets or Sets the date for which we should be looking up prices.
	''' </summary>
	Property RequestedDate As Date

	''' <summary>
	''' This list is read-only. Each setting carries a catalog, an entity and a price version code.
	''' </summary>
	ReadOnly Property QuoteSettings As List(Of IQuoteSettingStrategy)

	''' <summary>
	''' Gets the ShippingMethod that was used to ship the this quoteheader on a quote to the Builder.
	''' </summary>
	ReadOnly Property ShippingMethod As Global.EltaVex.QuickQuote.OrderEngine.EServiceOrderShippingMethod

	''' <summary>
	''' Gets or Sets the ShipTo Consumer object for this quote header.
	''' </summary>
	Property ShipToConsumer As IConsumerStrategy

	''' <summary>
	''' Gets or Sets the ShipTo ConsumerId for this quote header.
	''' </summary>
	Property ShipToId As Guid

	''' <summary>
	''' Gets or Sets the SoldTo Consumer object for this quote header.
	''' </summary>
	Property SoldToConsumer As IConsumerStrategy

	''' <summary>
	''' Gets or Sets the SoldTo ConsumerId for this quote header.
	''' </summary>
	Property SoldToId As Guid

	''' <summary>
	''' A plain Integer, unlike the enum-typed ShippingMethod and Type.
	''' </summary>
	Property Status As Integer

	''' <summary>
	''' A reference to any THD OrderNumber's that did not make it to Titan.
	''' </summary>
	Property THDOrderNumber As String

    Property StoreNumber As String

    ''' <summary>
	''' Gets the Type of quote.  This is dependant on the SoldTo and ShipTo Consumers.  For example: 
	'''   1. If the Quote is Delivery, the SoldTo will be set to the Customer that was selected.  the ShipTo will be set to the Customer's ShipTo acocunt.
	'''   2. If the Quote is Pickup, the SoldTo will be set to the Customer that was selected.  the ShipTo will be set to the Branch.
	'''   3. QET Location
	'''   4. Transfer Location
	'''   5. Graded Building Location
	''' </summary>
	ReadOnly Property Type As Global.EltaVex.QuickQuote.DefaultNewQuoteTypes

	''' <summary>
	''' Read-only, while EndCustomerNumber itself can be set.
	''' </summary>
	ReadOnly Property UseEndCustomerNumber As Boolean

	''' <summary>
	''' Gets or Sets a List of Notifications.
	''' </summary>
	Property Notifications As List(Of INotificationStrategy)

	Sub AddPriceVersions(ByVal priceVersions As Dictionary(Of Guid, List(Of IPriceVersionStrategy)))

	''' <summary>
	''' Clears the header discounts. ILineitemStrategy has its own ClearDiscounts for line
	''' discounts.
	''' </summary>
	Sub ClearDiscounts()

End Interface
End Namespace
