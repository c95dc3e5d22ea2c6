' A top view of a bay is drawn as three line segments: an angled left side, a straight run along
' the bottom of Bounds, and a mirrored angled right side. Initialize computes the segments once
' from the opening angle and the two side widths. Draw sets the surface extents unless this is a
' mull component, then strokes each segment by its end points.
Imports System.Diagnostics

Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.DrawingElementInfo

Namespace Drawings
  <DrawingType(DrawingTypes.TopViewBay)>
  Friend NotInheritable Class TopViewBay
    Inherits DrawingElements.Component

    Private Const thisDrawingType As DrawingTypes = DrawingTypes.TopViewBay

    Private m_drawingLines() As LineSegment

    Public Sub New(ByVal componentInfo As ComponentInfo)
      MyBase.New(componentInfo)
      Initialize(componentInfo)
    End Sub

    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
      MyBase.New(x, y, componentInfo)
      Initialize(componentInfo)
    End Sub

    Public Overrides Sub Draw(ByVal surface As IDraw)
      If Not IsMullComponent Then surface.SetDrawingExtents(Bounds)

      For Each line As LineSegment In m_drawingLines
        surface.DrawLineByPoints(line.P0, line.P1)
      Next
    End Sub

    Private Sub Initialize(ByVal componentInfo As ComponentInfo)
      Debug.Assert(componentInfo.DrawingType = thisDrawingType)
      ReDim m_drawingLines(2)

      'find the location of the apex of our triangle...
      Dim bayHeight As Double
      Dim bayDepth As Double
      ' OpeningAngle is in degrees, and its sine and cosine scale each side width, so each angled
      ' side is exactly as long as that width. For example, at 45 degrees with LeftWidth 20 the
      ' left side starts about 5.86 right of Left and 14.14 past Bottom; at 0 degrees it lies flat
      ' along the bottom.
      bayHeight = System.Math.Sin(componentInfo.OpeningAngle * Math.PI / 180)
      bayDepth = System.Math.Cos(componentInfo.OpeningAngle * Math.PI / 180)

      m_drawingLines(0) = New LineSegment(Bounds.Left + ((1 - bayDepth) * componentInfo.LeftWidth), _
                                          Bounds.Bottom + (bayHeight * componentInfo.LeftWidth), _
                                          Bounds.Left + componentInfo.LeftWidth, Bounds.Bottom)
      m_drawingLines(1) = New LineSegment(Bounds.Left + componentInfo.LeftWidth, Bounds.Bottom, _
                                          Bounds.Right - componentInfo.RightWidth, Bounds.Bottom)
      m_drawingLines(2) = New LineSegment(Bounds.Right - componentInfo.RightWidth, Bounds.Bottom, _
                                          Bounds.Right - ((1 - bayDepth) * componentInfo.RightWidth), Bounds.Bottom + (bayHeight * componentInfo.RightWidth))
    End Sub
  End Class
End Namespace
