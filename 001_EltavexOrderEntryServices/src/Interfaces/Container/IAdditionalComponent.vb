' A description and a Decimal price, plus a Guid member; IPrice keeps a list of these as
' AdditionalComponents.
Imports Eltavex.OrderEntry.Services.Interfaces.Collection

Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Container
    Public Interface IAdditionalComponent
        Property Description() As String
        Property Id() As Guid
        Property Price() As Decimal
    End Interface
End Namespace
