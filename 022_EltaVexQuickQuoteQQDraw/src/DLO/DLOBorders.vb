' Flag bits naming lite borders; All is -1, so every bit is set.
Namespace DLO
<Flags()> Public Enum DLOBorders
  All = -1
  None = 0
  Top = 1
  Bottom = 2
  Left = 4
  Right = 8
  CenterVert = 16
  CenterHorz = 32
End Enum
End Namespace
