' Enumerates bar and lite patterns as sequential values, with None as zero and the default.
Namespace Decorators
Public Enum BarTypes
    None
    Aristocrat
    DiamondLites
    EvenLites
    EvenLitesBarHorz
    EvenLitesBarHorzVert
    EvenLitesBarVert
    EvenLitesTopDown
    FlyScreen
    GothicLites
    Louvre
    PanelWingLight
    PanelWingLightTopVent
    Prairie
    WingLightTopVent
End Enum
End Namespace
