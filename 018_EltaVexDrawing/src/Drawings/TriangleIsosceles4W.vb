' Sets up a four-opening variant of TriangleIsosceles: construction is passed straight to the base
' class, and then the inherited CreateOpenings is asked for openings at the Left, CenterLeft,
' CenterRight and Right positions.
Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.DLO
Imports EltaVex.Drawing.DrawingElementInfo

Namespace Drawings

  <DrawingType(DrawingTypes.TriangleIsosceles4W)>
  Friend NotInheritable Class TriangleIsosceles4W
    Inherits TriangleIsosceles

    Private Const thisDrawingType As DrawingTypes = DrawingTypes.TriangleIsosceles4W

    Sub New(ByVal componentInfo As ComponentInfo)

      MyBase.New(componentInfo)

      Initialize(componentInfo)

    End Sub

    Sub New(ByVal x As Double,
            ByVal y As Double,
            ByVal componentInfo As ComponentInfo)

      MyBase.New(x, y, componentInfo)

      Initialize(componentInfo)

    End Sub


    ''' <summary>
    ''' Both constructors call this after the base constructor returns, so base state such as the
    ''' bounds is already in place; the assert only runs in debug builds.
    ''' </summary>
    Private Sub Initialize(ByVal componentInfo As ComponentInfo)

      Debug.Assert(componentInfo.DrawingType = thisDrawingType)

      CreateOpenings(componentInfo, {DLOPositions.Left,
                                     DLOPositions.CenterLeft,
                                     DLOPositions.CenterRight,
                                     DLOPositions.Right})

    End Sub

  End Class

End Namespace
