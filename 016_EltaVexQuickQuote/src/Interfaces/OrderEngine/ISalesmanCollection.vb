' Declares the salesman list, looked up and removed by position or by name. AllSalesRepNames
' returns the names as a plain array.
Namespace Interfaces.OrderEngine
    Public Interface ISalesmanCollection
        Inherits IEnumerable(Of ISalesman)

        ReadOnly Property Count As Integer

        Default ReadOnly Property Item(ByVal index As Integer) As ISalesman

        Default ReadOnly Property Item(ByVal salesmanName As String) As ISalesman

        ''' <summary>
        ''' ItemID is ByRef, so an implementation can write a value back into the caller's variable.
        ''' </summary>
        Function Add(ByRef ItemID As Integer, ByVal Name As String) As ISalesman

        Function AllSalesRepNames() As String()

        Function Contains(ByVal salesmanName As String) As Boolean

        Sub Flush()

        Sub Reload()

        Sub Remove(ByVal index As Integer)

        Sub Remove(ByVal salesmanName As String)

    End Interface

End Namespace
