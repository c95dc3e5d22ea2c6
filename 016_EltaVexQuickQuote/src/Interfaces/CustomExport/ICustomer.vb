' Read-only contact and address block for a customer; IQuote exposes one for ship-to and one for
' sold-to.
Imports EltaVex.QuickQuote.Interfaces

Namespace Interfaces.CustomExport

    Public Interface ICustomer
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
