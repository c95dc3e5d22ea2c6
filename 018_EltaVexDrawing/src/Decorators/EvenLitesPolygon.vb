' Adds evenly spaced bars to a polygon-shaped element. At construction it measures the polygon's
' extent, builds the grid of bar edges over that box with the base class, and clips each edge to
' the outline. Draw then paints the inner component and the clipped edges in blue.
Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.DLO

Namespace Decorators
   <BarType(BarTypes.EvenLites, EltaVex.Drawing.DLO.DLOTypes.Polygon)> _
   Friend Class EvenLitesPolygon
      Inherits EvenLites

      Private m_drawingPath As New List(Of Curve)

      Public Sub New(ByVal innerComponent As DecoratorComponent)
         MyBase.New(innerComponent)

         CreateLines(innerComponent.DLOInfo)
      End Sub

      Public Overrides Sub Draw(ByVal surface As IDraw)
         Component.Draw(surface)

         DrawEvenLites(surface, m_drawingPath)
      End Sub

      Private Sub CreateLines(ByVal dloInfo As DrawingElementInfo.DLOInfo)
         Dim dloCurves As List(Of Curve) = DLOCurves

         Dim minX As Double = Double.MaxValue
         Dim maxX As Double = Double.MinValue
         Dim minY As Double = Double.MaxValue
         Dim maxY As Double = Double.MinValue

         ' Each outline curve must be a LineSegment, because the typed loop variable forces a
         ' conversion on every element; the box is the min and max over all end points.
         For Each poly As LineSegment In dloCurves
            With poly
               minX = Math.Min(minX, Math.Min(.P0.X, .P1.X))
               maxX = Math.Max(maxX, Math.Max(.P0.X, .P1.X))
               minY = Math.Min(minY, Math.Min(.P0.Y, .P1.Y))
               maxY = Math.Max(maxY, Math.Max(.P0.Y, .P1.Y))
            End With
         Next
         ' The box spans the outline's extreme ends; for example, ends at (2,1), (12,1) and (7,9)
         ' give X 2, Y 1, width 10 and height 8.
         Dim newBounds As New EltaVex.Drawing.Geometry.RectangleF(minX, minY, maxX - minX, maxY - minY)
         Dim lines() As LineSegment = CreateEvenLites(dloInfo.LitesWide, dloInfo.LitesHigh, dloInfo.BarWidth, newBounds)
         For Each line As LineSegment In lines
            ' Clipping cuts each edge, which is laid across the whole box, back to the polygon.
            m_drawingPath.Add(Calc.ClipCurveToPolygon(line, dloCurves))
         Next
      End Sub
   End Class
End Namespace
