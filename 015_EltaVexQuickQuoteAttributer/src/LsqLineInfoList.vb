' Holds LSQ line entries, each built from a code, a description and an add-on amount, and keeps a
' running Total of the add-ons alongside the list.
Imports EltaVex.QuickQuote.Interfaces.Attributer

Friend Class LsqLineInfoList
	Inherits List(Of LsqLineInfo)
	Implements ILsqLineInfoList

       Public Sub New()
		Me.m_total = 0.0R
	End Sub

	Private m_total As Double = 0.0R
	Public ReadOnly Property Total() As Double Implements ILsqLineInfoList.Total
		Get
			Return Me.m_total
		End Get
	End Property

	''' <summary>
	''' Total stays in step only through this overload and Clear. For example, adding 5.0 and then
	''' 2.5 gives 7.5, but items added or removed through the base List methods leave Total
	''' unchanged.
	''' </summary>
	Public Overloads Sub Add(ByVal lsqCode As String, ByVal lsqDescription As String, ByVal addOn As Double) Implements ILsqLineInfoList.Add
		MyBase.Add(New LsqLineInfo(lsqCode, lsqDescription, addOn))
		Me.m_total += addOn
	End Sub

	Public Overloads Sub Clear() Implements ILsqLineInfoList.Clear
		Me.m_total = 0.0R
		MyBase.Clear()
	End Sub

	Private ReadOnly Property ICount As Integer Implements ILsqLineInfoList.Count
		Get
			Return Count
		End Get
	End Property

       Public Function GetEnumerator() As IEnumerator(Of ILsqLineInfo) Implements IEnumerable(Of ILsqLineInfo).GetEnumerator
           Return MyBase.GetEnumerator
       End Function


	Private ReadOnly Property IItem(index As Integer) As ILsqLineInfo Implements ILsqLineInfoList.Item
		Get
			Return Item(index)
		End Get
	End Property
End Class
