' Read-only quote header for export: number, created and modified dates, construction type, order,
' replacement and service-case flags, net total and colour charge, salesman, PO, project and
' reference text, ship-to and sold-to customers, comments and catalog identity fields.
Imports EltaVex.QuickQuote.Interfaces

Namespace Interfaces.CustomExport
    Public Interface IQuote
        ReadOnly Property QuoteNumber() As String
        ReadOnly Property Created() As Date
        ReadOnly Property Modified() As Date

        ''' <summary>
        ''' ConstructionType is reached through Global, so it resolves from the root OrderEngine
        ''' namespace.
        ''' </summary>
        ReadOnly Property ConstructionType() As Global.EltaVex.QuickQuote.OrderEngine.ConstructionTypes
        ReadOnly Property IsOrder() As Boolean
        ReadOnly Property IsReplacementOrder() As Boolean
        ReadOnly Property IsServiceCase() As Boolean
        ReadOnly Property NetTotal() As Double
        ReadOnly Property SalesmanName() As String
        ReadOnly Property CustomerPO() As String
        ReadOnly Property Project() As String
        ReadOnly Property Reference() As String
        ReadOnly Property ShipTo() As ICustomer
        ReadOnly Property SoldTo() As ICustomer
        ReadOnly Property CustomColourCharge() As Double
        ReadOnly Property Comments As String
        ReadOnly Property CatalogMidevioID As String
        ReadOnly Property CatalogCompanyName As String
        ReadOnly Property CatalogQuotePrefix As String
    End Interface
End Namespace
