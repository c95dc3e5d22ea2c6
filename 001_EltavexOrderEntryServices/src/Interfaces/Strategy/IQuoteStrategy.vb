Imports Eltavex.OrderEntry.Services.Enums

Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Strategy
''' <summary>
''' Inherits ICloneable and also declares a typed Clone, so implementers must provide both.
''' </summary>
Public Interface IQuoteStrategy
	Inherits ICloneable


	ReadOnly Property AccrueTaxes As Boolean

	''' <summary>
	''' Money totals here are Decimal, while discount values are Single and engine results are
	''' Double.
	''' </summary>
	Property AdditionalChargeTotal() As Decimal

	ReadOnly Property AdditionalCharges As List(Of IAdditionalChargeStrategy)

	ReadOnly Property ChargeCustomerNumber As String

	Property CustomColorChargeTotal() As Decimal

	Property CreatedBy() As String

	Property CustomChargeDiscountedTotal() As Decimal

	''' <summary>
	''' Custom charges are grouped into lists under a String key.
	''' </summary>
	ReadOnly Property CustomCharges() As Dictionary(Of String, List(Of ICustomChargeStrategy))

	''' <summary>
	''' Gets or Sets the Customer Number for this Quote.
	''' </summary>
	Property CustomerNumber As String

	Property DateCreated As Date

	Property DateModified As Date

	Property DiscountedTotal As Decimal

	ReadOnly Property OrderCode As String

	Property QuoteId As Guid

	''' <summary>
	''' Gets the QuoteHeader for this Quote.
	''' </summary>
	ReadOnly Property QuoteHeader As IQuoteHeaderStrategy

	''' <summary>
	''' Gets or Sets the QuoteNumber for this Quote
	''' </summary>
	Property QuoteNumber As String

	Property Lineitems As List(Of ILineitemStrategy)

	Property ListTotal As Decimal

	Property MerchandiseTotal As Decimal

	Property NetTotal As Decimal


	''' <summary>
	''' Gets or Sets the OriginalQuoteNumber for this Quote.
	''' </summary>
	Property OriginalQuoteNumber As String

	Property OriginalVersion As Integer

	ReadOnly Property Errors As List(Of IErrorStrategy)

	ReadOnly Property RequestDate As Date

	ReadOnly Property ServiceOrder As IServiceOrderStrategy

	''' <summary>
	''' Gets a value that determines if this quote was Loaded from a LeadTimeConstruction database, OR if the Leadtime is properly reported from the Erpi dll.
	''' </summary>
	ReadOnly Property SupportsLeadTime As Boolean

	ReadOnly Property Taxes As List(Of ITaxStrategy)

	Property TaxTotal As Decimal

	ReadOnly Property TitanOrderNumber As String

	Property TotalDiscount As Decimal


	''' <summary>
	''' Can be set here, while IQuoteHeaderStrategy.Type is read-only.
	''' </summary>
	Property Type As Global.EltaVex.QuickQuote.DefaultNewQuoteTypes

	Property Version As Integer


    ''' <summary>
    ''' Of type IQuote, the value type stored in QuoteDictionary.
    ''' </summary>
    ReadOnly Property Quote As IQuote

    Sub AddAdditionalCharge(ByVal additionalCharge As IAdditionalChargeStrategy)


	Sub AddCustomCharge(ByVal customCharge As ICustomChargeStrategy)

	Sub ClearErrors()


	Sub AddError(ByVal code As String, ByVal description As String)

	''' <summary>
	''' There are three AddLineitem overloads: from raw fields, from an existing line item, or from
	''' an IDetail.
	''' </summary>
	Sub AddLineitem(ByVal quoteId As Guid, ByVal lineItemNumber As Integer, ByVal comments As String, ByVal entity As String, ByVal generic As String, ByVal chargeCust As String, ByVal customerNumber As String, ByVal inputFlags As String, ByVal outputFlags As String, ByVal processFlags As String, ByVal itemNumber As String, ByVal bookCode As String, ByVal quantity As Integer, ByVal location As String, ByVal attributeString As String, ByVal responseString As String, ByVal fullDescription As String, ByVal shortDescription As String)
	Sub AddLineitem(ByVal li As ILineitemStrategy)
	Sub AddLineitem(ByVal d As IDetail)


	Function Clone() As IQuoteStrategy

End Interface
End Namespace
