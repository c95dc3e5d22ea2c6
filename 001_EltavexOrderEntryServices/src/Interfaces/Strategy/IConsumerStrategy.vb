' A consumer flattened for reading: name, address lines, city, state, zip, country, contact,
' phones, fax, email, customer PO, salesman, shipping method, comment, footer and an integer price
' level. Only four members can be set, AddressID, CustomerNumber, ConsumerID and LinkID;
' everything else is read-only, and the interface adds Clone and a Copy that takes another
' IConsumerStrategy.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Strategy
    Public Interface IConsumerStrategy
        ReadOnly Property Address() As String
        ReadOnly Property AddressExtended() As String
        Property AddressID() As Guid
        ReadOnly Property CellPhone() As String
        ReadOnly Property City() As String
        Property CustomerNumber() As String
        Property ConsumerID() As Guid
        ReadOnly Property Contact() As String
        ReadOnly Property Country() As String
        ReadOnly Property CustomerPo() As String
        ReadOnly Property EMailAddress() As String
        ReadOnly Property EndCustomerID() As String
        ReadOnly Property Fax() As String
        ReadOnly Property Footer() As String
        Property LinkID() As Guid
        ReadOnly Property Name() As String
        ReadOnly Property DayPhone() As String
        ReadOnly Property EveningPhone() As String
        ReadOnly Property PriceLevel() As Int32
        ReadOnly Property SalesmanName() As String
        ReadOnly Property Comment() As String
        ReadOnly Property ShippingMethod() As String
        ReadOnly Property State() As String
        ''' <summary>
        ''' Type reuses IAddress.Types, so a consumer is classed as none, ship-to or sold-to with
        ''' the same values as an address.
        ''' </summary>
        ReadOnly Property Type() As Container.IAddress.Types
        ReadOnly Property Zip() As String

        Function Clone() As IConsumerStrategy
        Sub Copy(ByVal consumer As IConsumerStrategy)

    End Interface
End Namespace
