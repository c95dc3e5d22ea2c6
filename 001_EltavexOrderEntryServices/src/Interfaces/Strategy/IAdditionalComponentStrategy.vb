' The description and price of IAdditionalComponent, without the Guid member.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Strategy
    Public Interface IAdditionalComponentStrategy
        Property Description() As String
        Property Price() As Decimal
    End Interface
End Namespace
