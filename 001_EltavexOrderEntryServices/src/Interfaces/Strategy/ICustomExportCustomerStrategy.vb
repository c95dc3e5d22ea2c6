' Read-only customer block for a custom export: name, contact, address, city, state, postal code,
' phone and fax, all strings; ICustomExportQuoteStrategy uses it for both ShipTo and SoldTo.
Namespace Global.Eltavex.OrderEntry.Services.Interfaces.Strategy
    Public Interface ICustomExportCustomerStrategy
        ReadOnly Property Name() As String
        ReadOnly Property Contact() As String
        ReadOnly Property Address() As String
        ReadOnly Property City() As String
        ReadOnly Property State() As String
        ReadOnly Property PostalCode() As String
        ReadOnly Property Phone() As String
        ReadOnly Property Fax() As String
    End Interface
End Namespace
