' Defines the concrete inverted half-arc drawings for one, two and three openings, each tagged
' with its DrawingType. They differ only in the DLO positions they pass to CreateOpenings. The
' array length sets how many equal sectors the band is cut into, and each entry selects the
' DLOInfo for the sector at that index.
Namespace Drawings
    '**********************************************************************************************
    '*      Drawing Name: 1 Window Op Inverted Mull XXX-XXX
    '*      Drawing Type: DrawingType.InvertedHalfArc1W
    '*  Class Type Name : InvertedHalfArc1W
    '**********************************************************************************************
    <DrawingTypeAttribute(DrawingType.InvertedHalfArc1W)> _
    Friend NotInheritable Class InvertedHalfArc1W
        Inherits InvertedHalfArc
        Private Const thisDrawingType As DrawingType = DrawingType.InvertedHalfArc1W
        ''' <summary>
        ''' The base constructor builds the outline and an empty DLO list before this Initialize
        ''' adds openings; CreateOpenings reads that outline, so the order matters.
        ''' </summary>
        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        ''' <summary>
        ''' x and y go only to the base constructor; otherwise setup is the same.
        ''' </summary>
        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub
        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            ' In debug builds only, checks that the info describes the drawing type this class is
            ' tagged with.
            Debug.Assert(componentInfo.DrawingType = DrawingType.InvertedHalfArc1W)
            ' A single opening covers the whole sweep, so no mullion is made.
            CreateOpenings(componentInfo, New DLO.DLOPosition() {DLO.DLOPosition.Center})
        End Sub
    End Class
    '**********************************************************************************************
    '*      Drawing Name: 2 Window Op Inverted Mull XXX-XXX
    '*      Drawing Type: DrawingType.InvertedHalfArc2W
    '*  Class Type Name : InvertedHalfArc2W
    '**********************************************************************************************
    <DrawingTypeAttribute(DrawingType.InvertedHalfArc2W)> _
    Friend NotInheritable Class InvertedHalfArc2W
        Inherits InvertedHalfArc
        Private Const thisDrawingType As DrawingType = DrawingType.InvertedHalfArc2W
        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub
        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingType.InvertedHalfArc2W)
            ' Two openings split the sweep in half, with one mullion between them.
            CreateOpenings(componentInfo, New DLO.DLOPosition() {DLO.DLOPosition.Left, DLO.DLOPosition.Right})
        End Sub
    End Class
    '**********************************************************************************************
    '*      Drawing Name: 3 Window Op Inverted Mull XXX-XXX
    '*      Drawing Type: DrawingType.InvertedHalfArc3W
    '*  Class Type Name : InvertedHalfArc3W
    '**********************************************************************************************
    <DrawingTypeAttribute(DrawingType.InvertedHalfArc3W)> _
    Friend NotInheritable Class InvertedHalfArc3W
        Inherits InvertedHalfArc
        Private Const thisDrawingType As DrawingType = DrawingType.InvertedHalfArc3W
        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub
        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingType.InvertedHalfArc3W)
            ' Three openings give two mullions at thirds of the sweep; Left, Center and Right
            ' select the DLOInfo for sectors 0, 1 and 2.
            CreateOpenings(componentInfo, New DLO.DLOPosition() {DLO.DLOPosition.Left, DLO.DLOPosition.Center, DLO.DLOPosition.Right})
        End Sub
    End Class
End Namespace
