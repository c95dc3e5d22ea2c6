' Handing, sliding and tilt markers for a lite. None is 0 and every other member counts up by one
' in declaration order, so inserting a member changes the value of every member after it.
Namespace DLO
Public Enum DirectionType
  None = 0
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
End Enum
End Namespace
