' A top view of a corner is drawn as two line segments: a straight run along the bottom of Bounds
' and a slanted side that reaches Bounds.Top. Initialize picks the layout from the horizontal
' orientation, and Draw sets the surface extents unless this is a mull component before stroking
' each segment.
Imports System.Diagnostics
Imports EltaVex.Drawing.Geometry

Namespace Drawings
  <DrawingType(DrawingTypes.TopViewCorner)>
  Friend NotInheritable Class TopViewCorner
    Inherits DrawingElements.Component

    Private Const thisDrawingType As DrawingTypes = DrawingTypes.TopViewCorner

    Private m_drawingLines() As LineSegment

    Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      MyBase.New(componentInfo)
      Initialize(componentInfo)
    End Sub

    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      MyBase.New(x, y, componentInfo)
      Initialize(componentInfo)
    End Sub

    Public Overrides Sub Draw(ByVal Surface As IDraw)
      If Not IsMullComponent Then Surface.SetDrawingExtents(Bounds)

      With Surface
        For Each line As LineSegment In m_drawingLines
          .DrawLineByPoints(line.P0, line.P1)
        Next
      End With
    End Sub

    Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
      Debug.Assert(componentInfo.DrawingType = thisDrawingType)

      Const numLineSegments As Integer = 2
      ReDim m_drawingLines(numLineSegments - 1)
      With componentInfo
        ' Only Left is tested, and every other value takes the Else layout, which ignores
        ' RightWidth. With Bounds from 0 to 100, RightWidth 30 and ShoulderWidth 20, Left gives
        ' (70,Bottom)-(50,Top) and (100,Bottom)-(70,Bottom); the Else layout gives
        ' (0,Bottom)-(80,Bottom) and (80,Bottom)-(100,Top).
        If .HorizontalOrientation = HorizontalOrientations.Left Then
          m_drawingLines(0) = New LineSegment(Bounds.Right - .RightWidth, Bounds.Bottom, Bounds.Right - .RightWidth - .ShoulderWidth, Bounds.Top)
          m_drawingLines(1) = New LineSegment(Bounds.Right, Bounds.Bottom, Bounds.Right - .RightWidth, Bounds.Bottom)
        Else       'Right horizontal orientation
          m_drawingLines(0) = New LineSegment(Bounds.Left, Bounds.Bottom, Bounds.Right - .ShoulderWidth, Bounds.Bottom)
          m_drawingLines(1) = New LineSegment(Bounds.Right - .ShoulderWidth, Bounds.Bottom, Bounds.Right, Bounds.Top)
        End If
      End With
    End Sub
  End Class
End Namespace
