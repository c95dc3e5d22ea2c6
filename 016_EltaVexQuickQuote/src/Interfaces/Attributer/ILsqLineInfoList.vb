' Enumerable list of ILsqLineInfo, built with Add and emptied by Clear, read by position, with a
' Double Total.
Namespace Interfaces.Attributer
	Public Interface ILsqLineInfoList
		Inherits IEnumerable(Of ILsqLineInfo)

		ReadOnly Property Count As Integer
		Default ReadOnly Property Item(index As Integer) As ILsqLineInfo
		ReadOnly Property Total As Double
		Sub Add(lsqCode As String, lsqDescription As String, addOn As Double)
		Sub Clear()
	End Interface
End Namespace
