' Declares a salesman record: an editable name, a settable Dirty flag and a read-only item id.
Namespace Interfaces.OrderEngine
    Public Interface ISalesman

        Property Name As String

        Property Dirty As Boolean

        ReadOnly Property ItemID As Integer

    End Interface

End Namespace
