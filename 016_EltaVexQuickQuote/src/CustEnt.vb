' Immutable link between a customer number, an entity id and a charge customer number, exposed
' read-only through ICustEnt. Values are stored exactly as passed, with no trimming or null
' checks.
Imports EltaVex.QuickQuote.Interfaces.Model

Public Class CustEnt
	Implements ICustEnt

	Private m_customerNumber As String
	Private m_entityId As String
	Private m_chargeCustomerNumber As String


	''' <summary>
	''' All three arguments are Strings, so a positional call that swaps them compiles without
	''' error; keep the order customer, entity, charge customer.
	''' </summary>
	Public Sub New(ByVal customerNumber As String, ByVal entityId As String, ByVal chargeCustomerNumber As String)
		m_customerNumber = customerNumber
		m_entityId = entityId
		m_chargeCustomerNumber = chargeCustomerNumber
	End Sub

	Public ReadOnly Property CustomerNumber As String Implements ICustEnt.CustomerNumber
		Get
			Return m_customerNumber
		End Get
	End Property

	Public ReadOnly Property EntityId As String Implements ICustEnt.EntityId
		Get
			Return m_entityId
		End Get
	End Property
	Public ReadOnly Property ChargeCustomerNumber As String Implements ICustEnt.ChargeCustomerNumber
		Get
			Return m_chargeCustomerNumber
		End Get
	End Property


End Class
