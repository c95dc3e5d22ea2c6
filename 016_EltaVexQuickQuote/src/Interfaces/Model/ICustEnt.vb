' Read-only link of a customer number, an entity ID and a charge customer number.
Namespace Interfaces.Model
    Public Interface ICustEnt

        ReadOnly Property CustomerNumber As String
        ReadOnly Property EntityId As String
        ReadOnly Property ChargeCustomerNumber As String

    End Interface
End Namespace
