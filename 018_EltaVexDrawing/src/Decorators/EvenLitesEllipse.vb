' Draws even lites on an element whose outline includes an ellipse, working out each bar edge's
' ends from the outline's own curves instead of clipping. The constructor builds the edges once
' from the inner component's DLOInfo, and Draw paints the inner component and then those edges.
' The overloaded CreateEvenLites chooses how edges end by the number of outline curves. With one
' or two curves, it uses the ellipse and optionally one line. With three, it uses the ellipse, one
' horizontal line and one other line. With four, it uses the ellipse, one horizontal line and two
' side lines, and passes horizontal edges to CreateBarEdge.
Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.DLO

Imports System.Diagnostics
Imports System.Math
Namespace Decorators
   <BarType(BarTypes.EvenLites, EltaVex.Drawing.DLO.DLOTypes.Ellipse)> _
   Friend Class EvenLitesEllipse
      Inherits EvenLites

      ''' <summary>
      ''' CreateLines assigns a new list, so this initial empty list is replaced.
      ''' </summary>
      Private m_drawingPath As New List(Of Curve)

      Public Sub New(ByVal innerComponent As DecoratorComponent)
         MyBase.New(innerComponent)

         ' Edges are computed once here and reused on every Draw.
         CreateLines(innerComponent.DLOInfo)
      End Sub

      Public Overrides Sub Draw(ByVal surface As IDraw)
         ' The inner component is drawn first, so the lite edges appear over it.
         Component.Draw(surface)

         DrawEvenLites(surface, m_drawingPath)
      End Sub

      Private Sub CreateLines(ByVal dloInfo As DrawingElementInfo.DLOInfo)

         m_drawingPath = CreateEvenLites(dloInfo.LitesWide, dloInfo.LitesHigh, dloInfo.BarWidth, Me.Bounds, Me.DLOCurves)
      End Sub
      ''' <summary>
      ''' It keeps the base layout of (litesHigh-1 + litesWide-1)*2 slots, horizontal pairs first,
      ''' and a 1 by 1 grid yields an empty list. Positions here are measured from bounds.Y and
      ''' bounds.X.
      ''' </summary>
      Protected Overloads Shared Function CreateEvenLites(ByVal litesWide As Integer, ByVal litesHigh As Integer, ByVal barWidth As Double, ByVal bounds As RectangleF, ByVal curves As List(Of Curve)) As List(Of Curve)
         Debug.Assert(litesWide > 0, "litesWide > 0")
         Debug.Assert(litesHigh > 0, "litesHigh > 0")

         Dim count As Integer = 0
         Dim curveCount As Integer = curves.Count
         Dim temp As Double
         Dim points() As PointF
         Dim retval(((litesHigh - 1 + (litesWide - 1)) * 2) - 1) As Curve
         ' One curve is a lone ellipse; two are an ellipse plus one straight line, found by type,
         ' not by position.
         If curveCount <= 2 Then
            Dim ellipse As EllipseSegment = Nothing
            Dim line As LineSegment = Nothing
            For i As Integer = 0 To curveCount - 1
               If TypeOf curves(i) Is EllipseSegment Then
                  ellipse = DirectCast(curves(i), EllipseSegment)
               ElseIf TypeOf curves(i) Is LineSegment Then
                  line = DirectCast(curves(i), LineSegment)
               End If
            Next

            For i As Integer = 0 To litesHigh - 2
               ' The offset centres the bar on the divider; height 100, 2 high and barWidth 4 give
               ' temp 48, and then 52 for the second edge.
               temp = (bounds.Height * (i + 1) / litesHigh) - (barWidth / 2)
               Dim ray As LineSegment = New LineSegment(bounds.Left - 1, bounds.Y + temp, bounds.Right + 1, bounds.Y + temp)
               ' Both ends are ellipse crossings, so horizontal edges span the ellipse even when a
               ' straight line is present.
               points = ellipse.IntersectsLine(ray)
               retval(count) = New LineSegment(points(0), points(1))
               count += 1 : temp += barWidth
               ray = New LineSegment(bounds.Left - 1, bounds.Y + temp, bounds.Right + 1, bounds.Y + temp)
               points = ellipse.IntersectsLine(ray)
               retval(count) = New LineSegment(points(0), points(1))
               count += 1
            Next i
            For i As Integer = 0 To litesWide - 2
               temp = (bounds.Width * (i + 1) / litesWide) - (barWidth / 2)
               Dim ray As LineSegment = New LineSegment(bounds.X + temp, bounds.Bottom - 1, bounds.X + temp, bounds.Top + 1)
               points = ellipse.IntersectsLine(ray)
               ' With a lone ellipse, the vertical edge uses both crossings; otherwise it runs
               ' from the first crossing to the straight line.
               If curveCount = 1 Then
                  retval(count) = New LineSegment(points(0), points(1))
               Else
                  retval(count) = New LineSegment(points(0), Calc.LineLineIntersection(ray, line, False))
               End If
               count += 1 : temp += barWidth
               ray = New LineSegment(bounds.X + temp, bounds.Bottom - 1, bounds.X + temp, bounds.Top + 1)
               points = ellipse.IntersectsLine(ray)
               If curveCount = 1 Then
                  retval(count) = New LineSegment(points(0), points(1))
               Else
                  retval(count) = New LineSegment(points(0), Calc.LineLineIntersection(ray, line, False))
               End If
               count += 1
            Next i
         ElseIf curveCount = 3 Then
            Dim ellipse As EllipseSegment = Nothing
            Dim horizontalLine As LineSegment = Nothing
            Dim verticalLine As LineSegment = Nothing
            Dim ray As LineSegment
            ' Three curves are sorted into the ellipse, a horizontal line and a vertical line.
            For i As Integer = 0 To curveCount - 1
               If TypeOf curves(i) Is EllipseSegment Then
                  ellipse = DirectCast(curves(i), EllipseSegment)
               ElseIf TypeOf curves(i) Is LineSegment Then
                  ray = DirectCast(curves(i), LineSegment)
                  ' Lines whose end Y values differ by less than one, such as 10.4 and 9.6 or
                  ' 10.4 and 10.6, count as horizontal. A second line of
                  ' the same kind replaces the first.
                  If Math.Abs(ray.P0.Y - ray.P1.Y) < 1 Then
                     horizontalLine = DirectCast(curves(i), LineSegment)
                  Else
                     verticalLine = DirectCast(curves(i), LineSegment)
                  End If
               End If
            Next
            For i As Integer = 0 To litesHigh - 2
               temp = (bounds.Height * (i + 1) / litesHigh) - (barWidth / 2)
               ray = New LineSegment(bounds.Left - 1, bounds.Y + temp, bounds.Right + 1, bounds.Y + temp)
               points = ellipse.IntersectsLine(ray)
               ' Horizontal edges run from the first ellipse crossing to the vertical line.
               retval(count) = New LineSegment(points(0), Calc.LineLineIntersection(ray, verticalLine, False))
               count += 1 : temp += barWidth
               ray = New LineSegment(bounds.Left - 1, bounds.Y + temp, bounds.Right + 1, bounds.Y + temp)
               points = ellipse.IntersectsLine(ray)
               retval(count) = New LineSegment(points(0), Calc.LineLineIntersection(ray, verticalLine, False))
               count += 1
            Next i
            For i As Integer = 0 To litesWide - 2
               temp = (bounds.Width * (i + 1) / litesWide) - (barWidth / 2)
               ray = New LineSegment(bounds.X + temp, bounds.Bottom - 1, bounds.X + temp, bounds.Top + 1)
               points = ellipse.IntersectsLine(ray)
               ' Vertical edges run from the first ellipse crossing to the horizontal line.
               retval(count) = New LineSegment(points(0), Calc.LineLineIntersection(ray, horizontalLine, False))
               count += 1 : temp += barWidth
               ray = New LineSegment(bounds.X + temp, bounds.Bottom - 1, bounds.X + temp, bounds.Top + 1)
               points = ellipse.IntersectsLine(ray)
               retval(count) = New LineSegment(points(0), Calc.LineLineIntersection(ray, horizontalLine, False))
               count += 1
            Next i
         ElseIf curveCount = 4 Then
            'four parts baby.
            Dim ellipse As EllipseSegment = Nothing
            Dim horizontalLineTop As LineSegment = Nothing
            Dim verticalLineLeft As LineSegment = Nothing
            Dim verticalLineRight As LineSegment = Nothing
            Dim ray As LineSegment
            ' This holds the non-horizontal lines; it has three slots, but only the first two are
            ' read, so exactly two side lines are expected.
            Dim temporaryArray(2) As LineSegment
            Dim count2 As Integer = 0
            For i As Integer = 0 To curveCount - 1
               If TypeOf curves(i) Is EllipseSegment Then
                  ellipse = DirectCast(curves(i), EllipseSegment)
               ElseIf TypeOf curves(i) Is LineSegment Then
                  ray = DirectCast(curves(i), LineSegment)
                  If Math.Abs(ray.P0.Y - ray.P1.Y) < 1 Then
                     horizontalLineTop = ray
                  Else
                     temporaryArray(count2) = ray : count2 += 1
                  End If
               End If
            Next
            ' The side with the smaller P0.X becomes the left line.
            If temporaryArray(0).P0.X < temporaryArray(1).P0.X Then
               verticalLineLeft = temporaryArray(0)
               verticalLineRight = temporaryArray(1)
            Else
               verticalLineLeft = temporaryArray(1)
               verticalLineRight = temporaryArray(0)
            End If
            ' highestY is the left side's larger end Y, and highestY2 is the right side's;
            ' CreateBarEdge compares each horizontal edge's Y against both.
            Dim highestY As Double
            If verticalLineLeft.P0.Y > verticalLineLeft.P1.Y Then
               highestY = verticalLineLeft.P0.Y
            Else
               highestY = verticalLineLeft.P1.Y
            End If
            Dim highestY2 As Double
            If verticalLineRight.P0.Y > verticalLineRight.P1.Y Then
               highestY2 = verticalLineRight.P0.Y
            Else
               highestY2 = verticalLineRight.P1.Y
            End If
            For i As Integer = 0 To litesHigh - 2
               temp = (bounds.Height * (i + 1) / litesHigh) - (barWidth / 2)
               ray = New LineSegment(bounds.Left - 1, bounds.Y + temp, bounds.Right + 1, bounds.Y + temp)
               ' Each edge of the bar picks its own ends in CreateBarEdge, as the second may cross a
               ' side's larger Y that the first does not.
               retval(count) = CreateBarEdge(ray, ellipse, verticalLineLeft, verticalLineRight, highestY, highestY2)
               count += 1 : temp += barWidth
               ray = New LineSegment(bounds.Left - 1, bounds.Y + temp, bounds.Right + 1, bounds.Y + temp)
               retval(count) = CreateBarEdge(ray, ellipse, verticalLineLeft, verticalLineRight, highestY, highestY2)
               count += 1
            Next i
            For i As Integer = 0 To litesWide - 2
               temp = (bounds.Width * (i + 1) / litesWide) - (barWidth / 2)
               ray = New LineSegment(bounds.X + temp, bounds.Bottom - 1, bounds.X + temp, bounds.Top + 1)
               points = ellipse.IntersectsLine(ray)
               ' Vertical edges end at the top line only; the side lines are not consulted here.
               retval(count) = New LineSegment(points(0), Calc.LineLineIntersection(ray, horizontalLineTop, False))
               count += 1 : temp += barWidth
               ray = New LineSegment(bounds.X + temp, bounds.Bottom - 1, bounds.X + temp, bounds.Top + 1)
               points = ellipse.IntersectsLine(ray)
               retval(count) = New LineSegment(points(0), Calc.LineLineIntersection(ray, horizontalLineTop, False))
               count += 1
            Next i
         End If
         ' Slots are filled only by a matched branch, so with more than four curves every entry
         ' stays Nothing.
         Return New List(Of Curve)(retval)

      End Function

      ''' <summary>
      ''' One horizontal bar edge, its ends picked from its own Y: past both sides' larger Y it spans
      ''' the ellipse, past one it runs from the ellipse to the other side, and past neither it runs
      ''' side to side.
      ''' </summary>
      Friend Shared Function CreateBarEdge(ByVal ray As LineSegment, ByVal ellipse As EllipseSegment, ByVal leftLine As LineSegment, ByVal rightLine As LineSegment, ByVal highestY As Double, ByVal highestY2 As Double) As LineSegment
         Dim points() As PointF
         ' The ray is horizontal, so P1.Y is its Y, and the comparisons are strict. For example,
         ' with highestY 40 and highestY2 60, an edge at Y 50 takes the next branch.
         If ray.P1.Y > highestY And ray.P1.Y > highestY2 Then
            points = ellipse.IntersectsLine(ray)
            Return New LineSegment(points(0), points(1))
         ElseIf ray.P1.Y > highestY Then
            ' IntersectsLine gives the right crossing first; past the left side only, the ellipse
            ' is met on the left, at points(1).
            points = ellipse.IntersectsLine(ray)
            Return New LineSegment(points(1), Calc.LineLineIntersection(ray, rightLine, False))
         ElseIf ray.P1.Y > highestY2 Then
            ' This mirrors the branch above. Only the right side ends below the edge, so the edge
            ' runs from the first crossing to the left side.
            points = ellipse.IntersectsLine(ray)
            Return New LineSegment(points(0), Calc.LineLineIntersection(ray, leftLine, False))
         Else
            Return New LineSegment(Calc.LineLineIntersection(ray, leftLine, False), Calc.LineLineIntersection(ray, rightLine, False))
         End If
      End Function
   End Class

End Namespace
