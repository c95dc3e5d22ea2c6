' Read-only catalog reference with a Code, plus ClearCustomCharges.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Strategy
    Public Interface ICCCatalogStrategy
        ReadOnly Property Id() As Guid
        ReadOnly Property Code() As String
        Sub ClearCustomCharges()
    End Interface
End Namespace
