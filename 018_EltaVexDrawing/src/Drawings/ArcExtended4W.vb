' Four-opening variant of the arched outline. After the base constructor has built the outline,
' Initialize asks CreateOpenings for openings at the Left, CenterLeft, CenterRight and Right
' positions. They are laid out in that order from left to right, with a vertical bar between each
' pair.
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.DLO

Namespace Drawings
    <DrawingType(DrawingTypes.ArcExtended4W)> Friend NotInheritable Class ArcExtended4W
        Inherits ArcExtended

#Region " Private Declarations "
        Private Const thisDrawingType As DrawingTypes = DrawingTypes.ArcExtended4W
#End Region

#Region " Constructor "
        Public Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub
        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub
#End Region

#Region " Initialize "
        ''' <summary>
        ''' Runs after the base constructor, so the base outline and opening list already exist; the
        ''' assertion applies only in debug builds.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingTypes.ArcExtended4W)
            CreateOpenings(componentInfo, New DLOPositions() {DLOPositions.Left, DLOPositions.CenterLeft, DLOPositions.CenterRight, DLOPositions.Right})
        End Sub
#End Region

    End Class
End Namespace
