' Three-opening peakhead whose Initialize, run after the base constructor has built the outline,
' asks CreateOpenings for Left, Center and Right lites.
Namespace Drawings
    <DrawingTypeAttribute(DrawingType.Peakhead3W)> _
    Friend NotInheritable Class Peakhead3W
        Inherits Peakhead
        Private Const thisDrawingType As Drawings.DrawingType = Drawings.DrawingType.Peakhead3W

        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingType.Peakhead3W)
            ' These three positions reach CreatePolygonLites only if DLOInfoCollection has more
            ' than one entry; otherwise one Center opening is made.
            CreateOpenings(componentInfo, {DLO.DLOPosition.Left, DLO.DLOPosition.Center, DLO.DLOPosition.Right})
        End Sub
    End Class
End Namespace
