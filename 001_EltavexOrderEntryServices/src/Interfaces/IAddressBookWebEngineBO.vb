' Mirrors the address book contract of IAddressBookEngine, with the same consumer, address,
' contact information, discount and tax hierarchy keyed by parent Guids. The difference that
' matters to callers is that every save here is a Sub, so a caller gets no result back and must
' rely on exceptions or a later load to see the outcome, while deletes still return a Boolean.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces
	Public Interface IAddressBookWebEngineBO
        Function ImportConsumers(customerNumber As String, consumers As List(Of Interfaces.IConsumer)) As List(Of IConsumer)
        Sub SaveConsumer(customerNumber As String, consumer As IConsumer)
        Function DeleteConsumer(consumerId As Guid) As Boolean
        Function LoadConsumer(linkId As Guid) As IConsumer
        ''' <summary>
        ''' Takes customer numbers where IAddressBookEngine.LoadConsumers takes a user id, so code
        ''' moving between the two interfaces must supply a different key.
        ''' </summary>
        Function LoadConsumers(customerNumber As String, name As String) As List(Of IConsumer)
        Function LoadConsumersMinimal(customerNumbers As List(Of String)) As List(Of IConsumer)

        Sub SaveAddress(consumerId As Guid, address As Container.IAddress)
        Function DeleteAddress(addressId As Guid) As Boolean

		Sub SaveContactInformation(consumerId As Guid, addressId As Guid, ci As Container.IContactInformation)
        Function DeleteContactInformation(contactInformationId As Guid) As Boolean

		Sub SaveDiscounts(contactInformationId As Guid, dd As IDiscountDictionary)
		Sub SaveDiscount(contactInformationId As Guid, catalogId As Guid, d As Container.IDiscount)
		Function DeleteDiscounts(contactInformationId As Guid) As Boolean
        Function DeleteDiscount(discountId As Guid) As Boolean

		Sub SaveTaxes(contactInformationId As Guid, ts As List(Of Container.ITax))
		Sub SaveTax(contactInformationId As Guid, t As Container.ITax)
		Function DeleteTaxes(contactInformationId As Guid) As Boolean
        Function DeleteTax(taxId As Guid) As Boolean
    End Interface
End Namespace
