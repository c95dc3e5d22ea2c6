' Read-only price row for an item under an entity and a WhsCode. It holds ten numbered prices,
' each paired with a numbered IsAmount flag of the same suffix.
Namespace Interfaces.Model
	Public Interface IItemWhs

		ReadOnly Property EntityId As String
		ReadOnly Property ItemNumber As String
		ReadOnly Property WhsCode As String
		ReadOnly Property Price01 As Double
		ReadOnly Property Price02 As Double
		ReadOnly Property Price03 As Double
		ReadOnly Property Price04 As Double
		ReadOnly Property Price05 As Double
		ReadOnly Property Price06 As Double
		ReadOnly Property Price07 As Double
		ReadOnly Property Price08 As Double
		ReadOnly Property Price09 As Double
		ReadOnly Property Price10 As Double
		ReadOnly Property IsAmount01 As Boolean
		ReadOnly Property IsAmount02 As Boolean
		ReadOnly Property IsAmount03 As Boolean
		ReadOnly Property IsAmount04 As Boolean
		ReadOnly Property IsAmount05 As Boolean
		ReadOnly Property IsAmount06 As Boolean
		ReadOnly Property IsAmount07 As Boolean
		ReadOnly Property IsAmount08 As Boolean
		ReadOnly Property IsAmount09 As Boolean
		ReadOnly Property IsAmount10 As Boolean
		''' <summary>
		''' Indexed form of the ten numbered IsAmount flags. Use the same index as Price to read a
		''' value together with its flag.
		''' </summary>
		ReadOnly Property IsAmount(index As Integer) As Boolean

        ''' <summary>
        ''' Indexed companion to Price01 through Price10, so callers can loop over the prices
        ''' instead of naming each one.
        ''' </summary>
        ReadOnly Property Price(ByVal index As Integer) As Double
	End Interface
End Namespace
