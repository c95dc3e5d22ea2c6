' Holds one warehouse price row for an item: the constructor copies three identifying strings, ten
' Doubles and ten Booleans into private fields, and nothing in the class writes to them
' afterwards. Each slot can be read two ways, through a fixed-name property such as Price04 or
' through the indexed Price and IsAmount properties. Both paths return the same backing field. A
' loop from 1 to 10 over the indexed properties therefore sees exactly what the named properties
' report. Every value must be supplied at construction, since there are no setters.
Imports EltaVex.QuickQuote.Interfaces.Model

''' <summary>
''' Read-only warehouse price row with ten price slots, each paired with an IsAmount flag. Price
''' slot n and IsAmount slot n belong together.
''' </summary>
Public Class ItemWhs
	Implements IItemWhs

	''' <summary>
	''' The identifying strings are stored exactly as passed, with no trimming, validation or null
	''' check. An empty or Nothing value comes back unchanged through EntityId, ItemNumber and
	''' WhsCode.
	''' </summary>
	Private m_entityId As String
	Private m_itemNo As String
	Private m_whsCode As String
	''' <summary>
	''' Each price field is read both by its named property and by a Case in Price. Adding or
	''' renumbering a slot means changing the constructor, the named property and the Select Case
	''' together.
	''' </summary>
	Private m_price01 As Double
	Private m_price02 As Double
	Private m_price03 As Double
	Private m_price04 As Double
	Private m_price05 As Double
	Private m_price06 As Double
	Private m_price07 As Double
	Private m_price08 As Double
	Private m_price09 As Double
	Private m_price10 As Double
	''' <summary>
	''' Every flag is assigned in the constructor, so False here means the caller passed False
	''' rather than that the field kept its Boolean default.
	''' </summary>
	Private m_isAmount01 As Boolean
	Private m_isAmount02 As Boolean
	Private m_isAmount03 As Boolean
	Private m_isAmount04 As Boolean
	Private m_isAmount05 As Boolean
	Private m_isAmount06 As Boolean
	Private m_isAmount07 As Boolean
	Private m_isAmount08 As Boolean
	Private m_isAmount09 As Boolean
	Private m_isAmount10 As Boolean

	''' <summary>
	''' Ten Doubles are followed by ten Booleans, all bound by position. A shifted argument
	''' still compiles but moves a value into the wrong slot.
	''' </summary>
	Public Sub New(ByVal entityId As String, ByVal itemNo As String, ByVal whsCode As String, ByVal price01 As Double, ByVal price02 As Double, ByVal price03 As Double, ByVal price04 As Double, ByVal price05 As Double, ByVal price06 As Double, ByVal price07 As Double, ByVal price08 As Double, ByVal price09 As Double, ByVal price10 As Double, ByVal isAmount01 As Boolean, ByVal isAmount02 As Boolean, ByVal isAmount03 As Boolean, ByVal isAmount04 As Boolean, ByVal isAmount05 As Boolean, ByVal isAmount06 As Boolean, ByVal isAmount07 As Boolean, ByVal isAmount08 As Boolean, ByVal isAmount09 As Boolean, ByVal isAmount10 As Boolean)
		' The assignments do not depend on each other, and the constructor does no checks, so NaN,
		' negative or infinite prices are kept as given.
		m_entityId = entityId
		m_itemNo = itemNo
		m_whsCode = whsCode
		m_price01 = price01
		m_price02 = price02
		m_price03 = price03
		m_price04 = price04
		m_price05 = price05
		m_price06 = price06
		m_price07 = price07
		m_price08 = price08
		m_price09 = price09
		m_price10 = price10
		m_isAmount01 = isAmount01
		m_isAmount02 = isAmount02
		m_isAmount03 = isAmount03
		m_isAmount04 = isAmount04
		m_isAmount05 = isAmount05
		m_isAmount06 = isAmount06
		m_isAmount07 = isAmount07
		m_isAmount08 = isAmount08
		m_isAmount09 = isAmount09
		m_isAmount10 = isAmount10
	End Sub

	''' <summary>
	''' Returns the entityId argument unchanged; no property in this class computes or combines
	''' values.
	''' </summary>
	Public ReadOnly Property EntityId As String Implements IItemWhs.EntityId
		Get
			Return m_entityId
		End Get
	End Property

	Public ReadOnly Property IsAmount01 As Boolean Implements IItemWhs.IsAmount01
		Get
			Return m_isAmount01
		End Get
	End Property

	Public ReadOnly Property IsAmount02 As Boolean Implements IItemWhs.IsAmount02
		Get
			Return m_isAmount02
		End Get
	End Property

	Public ReadOnly Property IsAmount03 As Boolean Implements IItemWhs.IsAmount03
		Get
			Return m_isAmount03
		End Get
	End Property

	Public ReadOnly Property IsAmount04 As Boolean Implements IItemWhs.IsAmount04
		Get
			Return m_isAmount04
		End Get
	End Property

	Public ReadOnly Property IsAmount05 As Boolean Implements IItemWhs.IsAmount05
		Get
			Return m_isAmount05
		End Get
	End Property

	Public ReadOnly Property IsAmount06 As Boolean Implements IItemWhs.IsAmount06
		Get
			Return m_isAmount06
		End Get
	End Property

	Public ReadOnly Property IsAmount07 As Boolean Implements IItemWhs.IsAmount07
		Get
			Return m_isAmount07
		End Get
	End Property

	Public ReadOnly Property IsAmount08 As Boolean Implements IItemWhs.IsAmount08
		Get
			Return m_isAmount08
		End Get
	End Property

	Public ReadOnly Property IsAmount09 As Boolean Implements IItemWhs.IsAmount09
		Get
			Return m_isAmount09
		End Get
	End Property

	Public ReadOnly Property IsAmount10 As Boolean Implements IItemWhs.IsAmount10
		Get
			Return m_isAmount10
		End Get
	End Property

	''' <summary>
	''' Backed by the itemNo argument.
	''' </summary>
	Public ReadOnly Property ItemNumber As String Implements IItemWhs.ItemNumber
		Get
			Return m_itemNo
		End Get
	End Property

	Public ReadOnly Property Price01 As Double Implements IItemWhs.Price01
		Get
			Return m_price01
		End Get
	End Property

	Public ReadOnly Property Price02 As Double Implements IItemWhs.Price02
		Get
			Return m_price02
		End Get
	End Property

	Public ReadOnly Property Price03 As Double Implements IItemWhs.Price03
		Get
			Return m_price03
		End Get
	End Property

	Public ReadOnly Property Price04 As Double Implements IItemWhs.Price04
		Get
			Return m_price04
		End Get
	End Property

	Public ReadOnly Property Price05 As Double Implements IItemWhs.Price05
		Get
			Return m_price05
		End Get
	End Property

	Public ReadOnly Property Price06 As Double Implements IItemWhs.Price06
		Get
			Return m_price06
		End Get
	End Property

	Public ReadOnly Property Price07 As Double Implements IItemWhs.Price07
		Get
			Return m_price07
		End Get
	End Property

	Public ReadOnly Property Price08 As Double Implements IItemWhs.Price08
		Get
			Return m_price08
		End Get
	End Property

	Public ReadOnly Property Price09 As Double Implements IItemWhs.Price09
		Get
			Return m_price09
		End Get
	End Property

	Public ReadOnly Property Price10 As Double Implements IItemWhs.Price10
		Get
			Return m_price10
		End Get
	End Property

	''' <summary>
	''' Backed by whsCode, the third constructor argument, which sits between itemNo and price01 in
	''' the parameter list.
	''' </summary>
	Public ReadOnly Property WhsCode As String Implements IItemWhs.WhsCode
		Get
			Return m_whsCode
		End Get
	End Property

	''' <summary>
	''' The index is one-based, from 1 to 10: IsAmount(1) is IsAmount01 and IsAmount(10) is
	''' IsAmount10. Any other index, including 0, returns False rather than throwing.
	''' </summary>
	Public ReadOnly Property IsAmount(ByVal index As Integer) As Boolean Implements IItemWhs.IsAmount
		Get
			' Select Case returns the field directly, so IsAmount(7) takes the Case 7 branch and
			' yields the same value as IsAmount07.
			Select Case index
				Case 1
					Return m_isAmount01
				Case 2
					Return m_isAmount02
				Case 3
					Return m_isAmount03
				Case 4
					Return m_isAmount04
				Case 5
					Return m_isAmount05
				Case 6
					Return m_isAmount06
				Case 7
					Return m_isAmount07
				Case 8
					Return m_isAmount08
				Case 9
					Return m_isAmount09
				Case 10
					Return m_isAmount10
			End Select
			' Reached only for an index outside 1 to 10.
			Return False
		End Get
	End Property

	''' <summary>
	''' Uses the same one-based indexing as IsAmount, so Price(3) returns Price03. An index
	''' outside 1 to 10 returns 0.0, which cannot be told apart from a slot stored as 0.0.
	''' </summary>
	Public ReadOnly Property Price(ByVal index As Integer) As Double Implements IItemWhs.Price
		Get
			' For example, a loop For n = 1 To 10 that reads Price(n) with IsAmount(n) visits the
			' pairs 01 through 10 in order. Price(11) matches no Case and falls through to the
			' final Return.
			Select Case index
				Case 1
					Return m_price01
				Case 2
					Return m_price02
				Case 3
					Return m_price03
				Case 4
					Return m_price04
				Case 5
					Return m_price05
				Case 6
					Return m_price06
				Case 7
					Return m_price07
				Case 8
					Return m_price08
				Case 9
					Return m_price09
				Case 10
					Return m_price10
			End Select
			' A caller that must tell an empty slot from a bad index has to check the range 1 to
			' 10 itself before reading.
			Return 0.0
		End Get
	End Property
End Class
