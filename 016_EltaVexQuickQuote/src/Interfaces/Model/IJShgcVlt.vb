' Read-only rows matched by three attribute strings and a grid-bar value. Each row holds label
' data, two Aa/Bb coefficient pairs, and a mask list and type that sit beside IsValidForLineItem.
' The list interface adds a cursor: CurrentItem plus TryGet methods that pass a row back ByRef and
' report success through their Boolean result.
Imports EltaVex.QuickQuote.Interfaces.Attributer

Namespace Interfaces.Model
	Public Interface IJShgcVlt

		ReadOnly Property MatchAttr1 As String
		ReadOnly Property MatchAttr2 As String
		ReadOnly Property MatchAttr3 As String
		ReadOnly Property GridBarAttr As Double
		ReadOnly Property LabelNumber As Integer
		ReadOnly Property ShgcAa As Double
		ReadOnly Property ShgcBb As Double
		ReadOnly Property VltAa As Double
		ReadOnly Property VltBb As Double
		ReadOnly Property MaskList As String
		ReadOnly Property MaskType As String
		ReadOnly Property LabelType As String
		Function IsValidForLineItem(lineitem As ILineItem) As Boolean

	End Interface

	Public Interface IJShgcVltList
		Inherits IList(Of IJShgcVlt)

		ReadOnly Property CurrentItem() As IJShgcVlt

		Function CanRead() As Boolean
		Function TryGetFirst(ByRef item As IJShgcVlt) As Boolean
		Function TryGetLast(ByRef item As IJShgcVlt) As Boolean
		Function TryGetPrevious(ByRef item As IJShgcVlt) As Boolean
		Function TryGetNext(ByRef item As IJShgcVlt) As Boolean
	End Interface
End Namespace
