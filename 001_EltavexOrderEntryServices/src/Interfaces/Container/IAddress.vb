' A postal address with its contacts, classed by the nested Types enum, that can clone itself,
' clear itself and report whether it is empty.
Imports Eltavex.OrderEntry.Services.Interfaces.Collection

Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Container
    Public Interface IAddress
        ''' <summary>
        ''' None is declared first, so it has the value 0 and is what an unassigned Types holds;
        ''' ShipToAddress is 1 and SoldToAddress is 2.
        ''' </summary>
        Enum Types
            None
            ShipToAddress
            SoldToAddress
        End Enum


        Property AddressExtended() As String
        Property AddressID() As Guid
        Property City() As String
        Property ContactInformation() As IContactInformation
        Property ContactInformations() As List(Of IContactInformation)
        Property Country() As String
        Property LinkId() As Guid
        Property State() As String
        Property Type() As Types
        Property Zip() As String
        Property Active() As Byte

        Function Clone() As IAddress

        Sub Clear()

        Function IsEmpty() As Boolean
    End Interface
End Namespace
