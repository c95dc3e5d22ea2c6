' Lite shapes, used to choose the sash and bar decorators.
Namespace DLO
Public Enum DLOType
  ArcExtended = 0
  Ellipse = 1
  Oval = 2
  Polygon = 3
  Rectangle = 4
  Gothic = 5
  InvertedArc = 6
End Enum
End Namespace
