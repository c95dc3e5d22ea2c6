' Lists named positions (corners, sides, centres and upper or lower splits) as sequential values,
' with None at zero and the rest numbered in declaration order.
Namespace DLO
Public Enum DLOPositions
    None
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
