' Two-opening peakhead: after the base constructor builds the outline, Initialize passes Left and
' Right to CreateOpenings.
Namespace Drawings
    <DrawingTypeAttribute(DrawingType.Peakhead2W)> _
    Friend NotInheritable Class Peakhead2W
        Inherits Peakhead
        Private Const thisDrawingType As Drawings.DrawingType = Drawings.DrawingType.Peakhead2W

        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingType.Peakhead2W)
            ' The positions are used only when DLOInfoCollection holds more than one entry; with a
            ' single entry CreateOpenings draws just the Center opening.
            CreateOpenings(componentInfo, {DLO.DLOPosition.Left, DLO.DLOPosition.Right})
        End Sub
    End Class
End Namespace
