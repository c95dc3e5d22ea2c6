' Defines the horizontal directions; None is first, so it is zero and the default value.
Namespace Drawings
    Public Enum HorizontalOrientations
        None
        Left
        Right
    End Enum
End Namespace
