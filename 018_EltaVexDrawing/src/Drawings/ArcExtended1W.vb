' Single-opening variant of the arched outline. After the base constructor has built the outline,
' Initialize asks CreateOpenings for one opening at the Center position. When the component info
' holds a single opening, it spans from the left frame to the right frame under the arc.
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.DLO

Namespace Drawings
    <DrawingType(DrawingTypes.ArcExtended1W)> Friend NotInheritable Class ArcExtended1W
        Inherits ArcExtended

#Region " Private Declarations "
        Private Const thisDrawingType As DrawingTypes = DrawingTypes.ArcExtended1W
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
        ''' Runs after the base constructor, so the base outline and opening list already exist.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingTypes.ArcExtended1W)
            CreateOpenings(componentInfo, New DLOPositions() {DLOPositions.Center})
        End Sub
#End Region

    End Class
End Namespace
