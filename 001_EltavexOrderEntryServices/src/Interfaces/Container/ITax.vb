' A cloneable tax with description, LinkId and a Decimal Rate; IContactInformation keeps a list of
' these.
Imports Eltavex.OrderEntry.Services.Interfaces.Collection

Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Container
    Public Interface ITax
        Property ID() As Guid
        Property LinkId() As Guid
        Property Description() As String
        Property Rate() As Decimal

        Function Clone() As ITax
    End Interface
End Namespace
