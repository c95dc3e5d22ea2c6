' Read-only charge line within a named set, ordered by sequence number. It is scoped by price
' version, entity, customer, a BeginDate–EndDate range and a FromQty–ToQty quantity band.
' Inclusion mask types and masks sit beside IsValidForLineItem, which checks a line item against
' the line.
Imports EltaVex.QuickQuote.Interfaces.Attributer

Namespace Interfaces.Model
	Public Interface ILsqLine

		ReadOnly Property SetName() As String
		ReadOnly Property SequenceNumber() As Integer
		ReadOnly Property PriceVersion() As String
		ReadOnly Property LsqCode() As String
		ReadOnly Property FromQty() As Integer
		ReadOnly Property ToQty() As Integer
		ReadOnly Property GenericName() As String
		ReadOnly Property InclusionMaskTypes() As String
		ReadOnly Property InclusionMasks() As String
		ReadOnly Property LsqCharge() As Double
		ReadOnly Property LineDescription() As String
		ReadOnly Property CustomerNumber() As String
		ReadOnly Property BeginDate() As DateTime
		ReadOnly Property EndDate() As DateTime
		ReadOnly Property EntityId() As String
		Function IsValidForLineItem(lineitem As ILineItem) As Boolean

	End Interface
End Namespace
