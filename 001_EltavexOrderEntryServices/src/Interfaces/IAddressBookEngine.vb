' Declares the persistence contract for an address book in which a consumer owns addresses,
' contact information hangs off a consumer and an address, and discounts and taxes hang off
' contact information. Each save takes the Guid of its parent, so callers need the parent's Guid
' before saving its children, and each delete takes only the record's own Guid. Every save and
' delete reports a Boolean whose meaning is left to the implementation.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces
    Public Interface IAddressBookEngine
        Function ImportConsumers(customerNumber As String, consumers As List(Of Interfaces.IConsumer)) As List(Of IConsumer)
        Function SaveConsumer(customerNumber As String, consumer As IConsumer) As Boolean
        Function DeleteConsumer(consumerId As Guid) As Boolean
        Function LoadConsumer(linkId As Guid) As IConsumer

        Function LoadConsumers(userId As String, name As String) As List(Of IConsumer)
        Function LoadConsumersMinimal(userIds As List(Of String)) As List(Of IConsumer)

        Function SaveAddress(consumerId As Guid, address As Container.IAddress) As Boolean

        Function DeleteAddress(addressId As Guid) As Boolean

        Function SaveContactInformation(consumerId As Guid, addressId As Guid, contactInformation As Container.IContactInformation) As Boolean
        Function DeleteContactInformation(contactInformationId As Guid) As Boolean

        Function SaveDiscounts(contactInformationId As Guid, discounts As IDiscountDictionary) As Boolean
        Function SaveDiscount(contactInformationId As Guid, catalogId As Guid, discount As Container.IDiscount) As Boolean
        Function DeleteDiscounts(contactInformationId As Guid) As Boolean
        Function DeleteDiscount(discountId As Guid) As Boolean

        Function SaveTaxes(contactInformationId As Guid, taxes As List(Of Container.ITax)) As Boolean
        Function SaveTax(contactInformationId As Guid, tax As Container.ITax) As Boolean
        Function DeleteTaxes(contactInformationId As Guid) As Boolean
        Function DeleteTax(taxId As Guid) As Boolean
    End Interface
End Namespace
