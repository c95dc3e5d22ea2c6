' Four-opening peakhead: once the base constructor has built the outline and opening list,
' Initialize requests Left, CenterLeft, CenterRight and Right lites from CreateOpenings.
Namespace Drawings
    <DrawingTypeAttribute(DrawingType.Peakhead4W)> _
    Friend NotInheritable Class Peakhead4W
        Inherits Peakhead
        Private Const thisDrawingType As Drawings.DrawingType = Drawings.DrawingType.Peakhead4W

        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingType.Peakhead4W)
            ' With a single DLO info the positions are ignored and CreateOpenings falls back to
            ' one Center opening.
            CreateOpenings(componentInfo, {DLO.DLOPosition.Left, DLO.DLOPosition.CenterLeft, DLO.DLOPosition.CenterRight, DLO.DLOPosition.Right})
        End Sub
    End Class
End Namespace
