' Read-only factor row selected by three match attributes and an airspace value. It holds three
' AA/BB coefficient pairs, label text, energy and condensation ratings, certification fields and
' audit data (change date and user). A row is checked against a line item through
' IsValidForLineItem. The list interface wraps the rows with the same cursor shape as the
' IJShgcVlt list.
Imports EltaVex.QuickQuote.Interfaces.Attributer

Namespace Interfaces.Model
	Public Interface IJUFactor

		ReadOnly Property MatchAttr1 As String
		ReadOnly Property MatchAttr2 As String
		ReadOnly Property MatchAttr3 As String
		ReadOnly Property AirspaceAttr As Double
		ReadOnly Property UAA As Double
		ReadOnly Property UBB As Double
		ReadOnly Property ShgcAA As Double
		ReadOnly Property ShgcBB As Double
		ReadOnly Property VltAA As Double
		ReadOnly Property VltBB As Double
		ReadOnly Property MaskList As String
		ReadOnly Property MaskType As String
		ReadOnly Property LabelType As String
		ReadOnly Property Text1 As String
		ReadOnly Property Text2 As String
		ReadOnly Property Text3 As String
		ReadOnly Property EnergyRating As Double
		ReadOnly Property CondenseResist As Double
		ReadOnly Property Zone As String
		ReadOnly Property NfrcCert As String
		ReadOnly Property Description As String
		ReadOnly Property AirTightness As Double
		ReadOnly Property ChangeDate As Date
		ReadOnly Property CsaCert As String
		ReadOnly Property DataSource As String
		ReadOnly Property ExclId As String
		ReadOnly Property LabelNumber As Integer
		ReadOnly Property UserId As String
		ReadOnly Property Altcertno As String
		Function IsValidForLineItem(lineitem As ILineItem) As Boolean

	End Interface

	''' <summary>
	''' CanRead guards the cursor. Each TryGet method hands back a row ByRef and returns False when
	''' none is available, so test the result before using the item.
	''' </summary>
	Public Interface IJUFactorList
		Inherits IList(Of IJUFactor)

		ReadOnly Property CurrentItem() As IJUFactor

		Function CanRead() As Boolean
		Function TryGetFirst(ByRef item As IJUFactor) As Boolean
		Function TryGetLast(ByRef item As IJUFactor) As Boolean
		Function TryGetPrevious(ByRef item As IJUFactor) As Boolean
		Function TryGetNext(ByRef item As IJUFactor) As Boolean
	End Interface
End Namespace
