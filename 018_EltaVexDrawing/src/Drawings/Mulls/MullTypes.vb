' Lists the mull kinds; Center is first, so it is zero and the default value.
Namespace Drawings.Mulls
    Public Enum MullTypes

        Center
        Bay_TopView
        Corner_TopView
        Flanker
        Special
        Stack
        Stagger
        Transom

    End Enum
End Namespace
