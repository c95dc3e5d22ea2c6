Namespace Interfaces.OrderEngine
    ''' <summary>
    ''' Entries are reached and removed only by position; there is no lookup by Description.
    ''' </summary>
    Public Interface ITaxRateCollection
        Inherits IEnumerable(Of ITaxRate)

        ReadOnly Property Count As Integer

        Default ReadOnly Property Item(ByVal index As Integer) As ITaxRate

        ''' <summary>
        ''' Add a tax rate.
        ''' </summary>
        Function Add(ByVal Description As String, ByVal Rate As Double) As ITaxRate

        ''' <summary>
        ''' Remove all tax rates from the collection
        ''' </summary>
        Sub Clear()

        ''' <summary>
        ''' Remove a tax rate by index.
        ''' </summary>
        Sub Remove(ByVal index As Integer)

    End Interface
End Namespace
