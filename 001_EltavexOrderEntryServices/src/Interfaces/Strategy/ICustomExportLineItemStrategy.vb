' One exported line item, all read-only: attribute and response strings, quantity, base and
' quantity list and net prices, customer net price, descriptions, comments, book code, product
' group, location, mull placement and validity flags. Prices are Double and Quantity an Integer,
' and the quantity prices are their own members rather than values worked out here.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Strategy
    Public Interface ICustomExportLineItemStrategy
        ReadOnly Property AttributeString() As String
        ReadOnly Property ResponseString() As String
        ReadOnly Property Quantity() As Integer
        ReadOnly Property BaseListPrice() As Double
        ReadOnly Property BaseNetPrice() As Double
        ReadOnly Property QtyListPrice() As Double
        ReadOnly Property QtyNetPrice() As Double
        ReadOnly Property Comments() As String
        ReadOnly Property ShortDescription() As String
        ReadOnly Property CustomerNetPrice() As Double
        ReadOnly Property IsMull() As Boolean
        ReadOnly Property IsNonEltaVexItem() As Boolean
        ReadOnly Property MullLineNumber() As Integer
        ReadOnly Property MullLocation() As String

        ReadOnly Property BookCode() As String
        ReadOnly Property GenericDescription() As String
        ReadOnly Property LineNumber() As Integer
        ReadOnly Property Location() As String
        ReadOnly Property ProductGroupDescription() As String
        ReadOnly Property PriceValid() As Boolean

        ''' <summary>
        ''' FullLineNumber is a String beside the Integer LineNumber and MullLineNumber, so it can
        ''' hold text those integers cannot.
        ''' </summary>
        ReadOnly Property FullLineNumber() As String
        ReadOnly Property ItemNumber() As String
    End Interface
End Namespace
