' Bar patterns; BarTypeAttribute pairs each one with a DLOType, and None makes CreateBars add
' nothing.
Namespace Decorators
Public Enum BarType
  None = 0
  Aristocrat = 1
  DiamondLites = 2
  EvenLites = 3
  EvenLitesBarHorz = 4
  EvenLitesBarHorzVert = 5
  EvenLitesBarVert = 6
  EvenLitesTopDown = 7
  FlyScreen = 8
  GothicLites = 9
  Louvre = 10
  PanelWingLight = 11
  PanelWingLightTopVent = 12
  Prairie = 13
  WingLightTopVent = 14
End Enum
End Namespace
