Imports EltaVex.QuickQuote.Interfaces.Attributer

Namespace Interfaces.ProductCatalogs
    Public Interface IPrintDrawXRef

        ''' <summary>
        ''' One overload takes no argument and the other reads from an IAttributerStrategy.
        ''' </summary>
        Function GetDetails() As String()
        Function GetDetails(ByVal attributer As Eltavex.OrderEntry.Services.Interfaces.Strategy.IAttributerStrategy) As String()
        Function GetHandings() As String()
        ''' <summary>
        ''' The property is looked up by a string name, so a misspelled name is not caught at
        ''' compile time.
        ''' </summary>
        Function GetProperty(ByVal PropertyName As String) As String

        ReadOnly Property PrintSizeDescription1 As String
        ReadOnly Property PrintSizeDescription2 As String
    End Interface
End Namespace
