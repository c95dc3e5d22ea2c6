''' <summary>
''' The sides on which a mull picture snapped to its neighbours.
''' </summary>
<Flags>
Public Enum DirectionFlags
    None = 0
    Up = 1
    Down = 2
    Left = 4
    Right = 8
End Enum
