' Named lite positions used as keys into a DLOInfoCollection; None is 0 and the rest count up from
' 1 in declaration order.
Namespace DLO
Public Enum DLOPosition
  None = 0
  Bottom
  BottomLeft
  BottomCenterLeft
  BottomCenterRight
  BottomRight
  Center
  CenterLeft
  CenterRight
  Left
  LeftCenterLeft
  LeftCenterRight
  LowerCenter
  LowerCenterLeft
  LowerCenterRight
  LowerLeft
  LowerRight
  Right
  RightCenterLeft
  RightCenterRight
  Top
  TopLeft
  TopCenterLeft
  TopCenterRight
  TopRight
  UpperCenter
  UpperCenterLeft
  UpperCenterRight
  UpperLeft
  UpperRight
End Enum
End Namespace
