' Read-only customer record: customer, charge and statistics numbers, country code, response
' string, area and an Integer AccumNumber; its Methods region is empty. It is a different type
' from CustomExport.ICustomer, which carries address fields.
Namespace Interfaces.Model

    Public Interface ICustomer

#Region "Properties"

        ReadOnly Property CustomerNumber() As String
        ReadOnly Property ChargeCustomerNumber() As String
        ReadOnly Property CountryCode() As String
        ReadOnly Property CustomerResponseString() As String
        ReadOnly Property AccumNumber() As Integer
        ReadOnly Property StatisticsCustomerNumber() As String
        ReadOnly Property Area() As String

#End Region

#Region "Methods"

#End Region

    End Interface

End Namespace
