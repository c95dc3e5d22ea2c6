' Defines the vertical directions; None is first, so it is zero and the default value.
Namespace Drawings
    Public Enum VerticalOrientations
        None
        Up
        Down
    End Enum
End Namespace
