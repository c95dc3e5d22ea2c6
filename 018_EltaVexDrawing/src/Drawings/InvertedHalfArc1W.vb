' Three sealed drawing types build on InvertedHalfArc and differ only in the opening positions
' they hand to CreateOpenings: center for 1W, left and right for 2W, and left, center and right
' for 3W. Each class has two constructors. Each constructor lets the base constructor run first
' and then calls a private Initialize, which asserts the DrawingType of componentInfo and creates
' the openings.
Imports EltaVex.Drawing.DrawingElementInfo

Namespace Drawings

    ''' <summary>
    ''' One opening, at the center position. The shared inverted-arc handling lives in
    ''' InvertedHalfArc.
    ''' </summary>
    <DrawingType(DrawingTypes.InvertedHalfArc1W)> Friend NotInheritable Class InvertedHalfArc1W
        Inherits InvertedHalfArc

        ''' <summary>
        ''' Holds the same DrawingTypes value as the DrawingType attribute on this class.
        ''' </summary>
        Private Const thisDrawingType As DrawingTypes = DrawingTypes.InvertedHalfArc1W

        Public Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)

            Initialize(componentInfo)
        End Sub

        ''' <summary>
        ''' Works like the other constructor but also passes x and y to the base constructor;
        ''' Initialize still runs only after that base constructor returns.
        ''' </summary>
        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)

            Initialize(componentInfo)
        End Sub

        ''' <summary>
        ''' Both constructors call this, so either overload yields the same single center opening.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            ' Debug.Assert checks only in debug builds; a mismatched DrawingType goes through
            ' unchecked in release.
            Debug.Assert(componentInfo.DrawingType = DrawingTypes.InvertedHalfArc1W)

            CreateOpenings(componentInfo, DLO.DLOPositions.Center)
        End Sub

    End Class

    ''' <summary>
    ''' Has the same shape as InvertedHalfArc1W; only the asserted DrawingType and the opening
    ''' positions differ.
    ''' </summary>
    <DrawingType(DrawingTypes.InvertedHalfArc2W)> Friend NotInheritable Class InvertedHalfArc2W
        Inherits InvertedHalfArc

        Private Const thisDrawingType As DrawingTypes = DrawingTypes.InvertedHalfArc2W

        Public Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)

            Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)

            Initialize(componentInfo)
        End Sub

        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingTypes.InvertedHalfArc2W)

            ' Two openings, passed left then right.
            CreateOpenings(componentInfo, DLO.DLOPositions.Left, DLO.DLOPositions.Right)
        End Sub

    End Class

    ''' <summary>
    ''' Follows the same pattern as InvertedHalfArc2W, with a center position added between left and
    ''' right.
    ''' </summary>
    <DrawingType(DrawingTypes.InvertedHalfArc3W)> Friend NotInheritable Class InvertedHalfArc3W
        Inherits InvertedHalfArc

        Private Const thisDrawingType As DrawingTypes = DrawingTypes.InvertedHalfArc3W

        Public Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)

            Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)

            Initialize(componentInfo)
        End Sub

        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingTypes.InvertedHalfArc3W)

            ' Three openings, passed left to right.
            CreateOpenings(componentInfo, DLO.DLOPositions.Left, DLO.DLOPositions.Center, DLO.DLOPositions.Right)
        End Sub

    End Class

End Namespace
