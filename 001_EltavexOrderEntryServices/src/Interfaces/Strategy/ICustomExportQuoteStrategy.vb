' One exported quote, all read-only: number, created and modified dates, construction type, order
' and replacement order flags, net total, salesman, customer PO, project, reference, comments,
' custom colour charge, catalog identity fields, ship-to and sold-to blocks and its line items.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Strategy
    Public Interface ICustomExportQuoteStrategy
        ReadOnly Property QuoteNumber() As String
        ReadOnly Property Created() As Date
        ReadOnly Property Modified() As Date
        ReadOnly Property ConstructionType() As Global.EltaVex.QuickQuote.OrderEngine.ConstructionTypes
        ReadOnly Property IsOrder() As Boolean
        ReadOnly Property IsReplacementOrder() As Boolean
        ReadOnly Property NetTotal() As Double
        ReadOnly Property SalesmanName() As String
        ReadOnly Property CustomerPO() As String
        ReadOnly Property Project() As String
        ReadOnly Property Reference() As String
        ReadOnly Property ShipTo() As ICustomExportCustomerStrategy
        ReadOnly Property SoldTo() As ICustomExportCustomerStrategy

        ''' <summary>
        ''' CustomColourCharge is a Double here, while IPrice keeps CustomColorCharge as Decimal.
        ''' </summary>
        ReadOnly Property CustomColourCharge() As Double

        ReadOnly Property Comments() As String

        'Properties from Catalog Information Page 
        ReadOnly Property CatalogMidevioID() As String
        ReadOnly Property CatalogCompanyName() As String
        ReadOnly Property CatalogQuotePrefix() As String

        ''' <summary>
        ''' Each quote carries its own list of exported lines, and ICustomExportStrategy.Quotes
        ''' gathers the quotes.
        ''' </summary>
        ReadOnly Property LineItems() As List(Of ICustomExportLineItemStrategy)
    End Interface
End Namespace
