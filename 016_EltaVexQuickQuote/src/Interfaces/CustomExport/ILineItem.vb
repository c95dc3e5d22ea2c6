' Read-only line item view for export: attribute and response strings, quantity, list and net
' prices at base and quantity level, a customer net price, comments, descriptions, line number and
' location, book code, item number and several Boolean flags.
Namespace Interfaces.CustomExport
    Public Interface ILineItem

        '-----These are properties copied from CADCceLineItem-----
        ReadOnly Property AttributeString() As String
        ReadOnly Property ResponseString() As String
        ReadOnly Property Quantity() As Integer
        ReadOnly Property BaseListPrice() As Double
        ReadOnly Property BaseNetPrice() As Double
        ReadOnly Property QtyListPrice() As Double
        ReadOnly Property QtyNetPrice() As Double
        ReadOnly Property Comments() As String

        '-----/These are properties copied from CADCceLineItem-----

        Function GetFullLineNumber() As String

        ReadOnly Property ShortDescription As String
        ReadOnly Property LongDescription As String

        ReadOnly Property CustomerNetPrice As Double
        ReadOnly Property IsMull As Boolean
        ReadOnly Property IsNonEltaVexItem As Boolean
        ''' <summary>
        ''' MullLineNumber and MullLocation are kept apart from LineNumber and Location.
        ''' </summary>
        ReadOnly Property MullLineNumber As Integer
        ReadOnly Property MullLocation As String
        ReadOnly Property BookCode As String
        ReadOnly Property GenericDescription As String
        ''' <summary>
        ''' LineNumber is an Integer; GetFullLineNumber returns the full number as a String instead.
        ''' </summary>
        ReadOnly Property LineNumber As Integer
        ReadOnly Property Location As String

        ReadOnly Property ProductGroupDescription As String

        ReadOnly Property PriceValid As Boolean
        ReadOnly Property ItemNumber As String
    End Interface
End Namespace
