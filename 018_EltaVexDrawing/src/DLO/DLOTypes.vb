' Enumerates outline shape kinds, numbered from zero in declaration order.
Namespace DLO
Public Enum DLOTypes
    ArcExtended
    Ellipse
    Oval
    Polygon
    Rectangle
    Gothic
    InvertedArc
    Circle
    PatioDoor
    DoubleArch
End Enum
End Namespace
