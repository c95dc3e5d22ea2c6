' Enumerates handing, sliding, tilt and fixed markers as sequential values, starting with None at
' zero.
Namespace DLO
Public Enum DirectionTypes
    None
    HandingDownDashed
    HandingLeftDashed
    HandingRightDashed
    HandingUpDashed
    HandingDownSolid
    HandingLeftSolid
    HandingLeftHalfSolid
    HandingRightSolid
    HandingRightHalfSolid
    HandingUpSolid
    SlidingDoubleHung
    SlidingDoubleOpening
    SlidingArrowDown
    SlidingArrowLeft
    SlidingArrowRight
    SlidingArrowUp
    SlidingDoorLeft
    SlidingDoorRight
    SlidingSingleHungDown
    SlidingSingleHungUp
    SlidingTriangleDown
    SlidingTriangleLeft
    SlidingTriangleRight
    SlidingTriangleUp
    TiltLeftDownSolid
    TiltRightDownSolid
    Fixed
    ''' <summary>
    ''' An alias that shares SlidingDoubleHung's value, so the two compare equal and converting the
    ''' value to text may give either name.
    ''' </summary>
    SlidingDoubleHungUp = SlidingDoubleHung
End Enum
End Namespace
