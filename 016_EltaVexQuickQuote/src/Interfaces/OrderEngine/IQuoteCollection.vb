' Declares the quote collection: lookup by position or by quote number, a wide Add that builds a
' quote from individual fields, and conversion of a quote into an order. It also declares
' quote-number generation backed by an Integer counter and per-user locking. Remove and the lock
' members take a user name alongside the quote identifier.
Imports EltaVex.QuickQuote.OrderEngine

Namespace Interfaces.OrderEngine
    Public Interface IQuoteCollection
        Inherits IEnumerable(Of IQuote)

        ReadOnly Property Count As Integer

        Default ReadOnly Property Item(index As Integer) As IQuote

        ''' <summary>
        ''' Both Default indexers differ only by argument type, so quotes(3) selects by position
        ''' while quotes("3") looks up a quote number. A numeric quote number held in an Integer
        ''' must be converted to String to reach this overload.
        ''' </summary>
        Default ReadOnly Property Item(QuoteNumber As String) As IQuote

        ReadOnly Property ItemTemplates As IQuote

        ''' <summary>
        ''' All sixty parameters are optional, so callers are best served by named arguments; a
        ''' parameter inserted anywhere but the end shifts positional calls. Names must match
        ''' exactly, including NumnerOfFloors, which is a String here but an Integer on
        ''' IQuoteProject. Defaults written as Nothing become the type's zero: ItemID 0, NetTotal
        ''' and StoreDeposit 0.0, IsServiceCase, UseEndCustDiscount and RepriceQuote False. Date
        ''' parameters default to a fixed literal, not Date.MinValue, and ShippingMethod defaults to
        ''' Ground. CatalogID is a String here, not a Guid.
        ''' </summary>
        Function Add(
                     Optional CatalogID As String = Nothing,
                     Optional Entity As String = Nothing,
                     Optional PriceVersion As String = Nothing,
                     Optional QuoteNumber As String = Nothing,
                     Optional QuoteDate As Date = #12/30/1899#,
                     Optional Comments As String = Nothing,
                     Optional ConstructionType As ConstructionTypes = ConstructionTypes.NotSet,
                     Optional BuildingType As BuildingTypes = BuildingTypes.NotSet,
                     Optional CustomerPO As String = Nothing,
                     Optional Discounts As IDiscountRepository = Nothing,
                     Optional InUseBy As String = Nothing,
                     Optional ItemID As Integer = Nothing,
                     Optional JobName As String = Nothing,
                     Optional ModifiedDate As Date = #12/30/1899#,
                     Optional NetTotal As Double = Nothing,
                     Optional Project As String = Nothing,
                     Optional ProjectId As String = Nothing,
                     Optional NumnerOfFloors As String = Nothing,
                     Optional Reference As String = Nothing,
                     Optional Salesman As String = Nothing,
                     Optional ShipAddress As String = Nothing,
                     Optional ShipCity As String = Nothing,
                     Optional ShipContact As String = Nothing,
                     Optional ShipCountry As String = Nothing,
                     Optional ShipFax As String = Nothing,
                     Optional ShipName As String = Nothing,
                     Optional ShipPhone As String = Nothing,
                     Optional ShipState As String = Nothing,
                     Optional ShipZip As String = Nothing,
                     Optional SoldAddress As String = Nothing,
                     Optional SoldCity As String = Nothing,
                     Optional SoldContact As String = Nothing,
                     Optional SoldCountry As String = Nothing,
                     Optional SoldFax As String = Nothing,
                     Optional SoldFooter As String = Nothing,
                     Optional SoldName As String = Nothing,
                     Optional SoldPhone As String = Nothing,
                     Optional SoldState As String = Nothing,
                     Optional SoldZip As String = Nothing,
                     Optional Status As String = Nothing,
                     Optional SoldEndCustNo As String = Nothing,
                     Optional Phase As String = Nothing,
                     Optional Model As String = Nothing,
                     Optional Elevation As String = Nothing,
                     Optional LotNo As String = Nothing,
                     Optional ContractNo As String = Nothing,
                     Optional IsServiceCase As Boolean = Nothing,
                     Optional ShippingMethod As EServiceOrderShippingMethod = EServiceOrderShippingMethod.Ground,
                     Optional AvailabilityDate As Date = #12/30/1899#,
                     Optional IsReplacementOrder As Boolean = False,
                     Optional ShipCellPhone As String = Nothing,
                     Optional SoldCellPhone As String = Nothing,
                     Optional StoreNumber As String = Nothing,
                     Optional StoreDeposit As Double = Nothing,
                     Optional TitanOrderNumber As String = Nothing,
                     Optional THDOrderNumber As String = Nothing,
                     Optional UseEndCustDiscount As Boolean = Nothing,
                     Optional RepriceQuote As Boolean = Nothing,
                     Optional QuoteProject As IQuoteProject = Nothing,
                     Optional SDACode As String = Nothing) As IQuote

        Function Contains(QuoteNumber As String) As Boolean

        ''' <summary>
        ''' detailMap is passed ByVal, but a Dictionary is a reference type, so entries the
        ''' implementation adds are visible to the caller. The converted quote comes back as the
        ''' return value.
        ''' </summary>
        Function ConvertToOrder(ByVal quote As IQuote, userName As String, convertToReplacementOrder As Boolean, ByVal detailMap As Dictionary(Of IDetail, IDetail)) As IQuote

        ''' <summary>
        ''' Increment defaults to False and QuotePrefix to Nothing. GetNextQuoteCounter and
        ''' SetNextQuoteCounter read and set the Integer counter directly.
        ''' </summary>
        Function CreateNewQuoteNumber(Optional Increment As Boolean = False, Optional QuotePrefix As String = Nothing) As String

        Sub Flush()

        Function GetNextQuoteCounter() As Integer

        Sub LoadQuotes()

        ''' <summary>
        ''' LockQuote and UnlockQuote take the same quote number and user name pair and report the
        ''' outcome as a Boolean.
        ''' </summary>
        Function LockQuote(QuoteNumber As String, UserName As String) As Boolean

        Sub Reload()

        ''' <summary>
        ''' As with Item, the Integer overload removes by position and the String overload by quote
        ''' number; UserName is optional in both.
        ''' </summary>
        Function Remove(index As Integer, Optional UserName As String = Nothing) As Boolean

        Function Remove(QuoteNumber As String, Optional UserName As String = Nothing) As Boolean

        Sub SetNextQuoteCounter(NextQuoteCounter As Integer)

        Function UnlockQuote(QuoteNumber As String, UserName As String) As Boolean


    End Interface

End Namespace
