' Single-opening peakhead: each constructor lets the base build the outline and empty opening
' list, then its own Initialize adds the glass through CreateOpenings with only the Center
' position, which with one DLO info yields one polygon opening inset by the framing width.
Namespace Drawings
    <DrawingTypeAttribute(DrawingType.Peakhead1W)> _
    Friend NotInheritable Class Peakhead1W
        Inherits Peakhead
        Private Const thisDrawingType As Drawings.DrawingType = Drawings.DrawingType.Peakhead1W

        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingType.Peakhead1W)
            CreateOpenings(componentInfo, {DLO.DLOPosition.Center})
        End Sub
    End Class
End Namespace
