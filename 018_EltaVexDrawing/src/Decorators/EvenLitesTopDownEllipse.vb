' Adds even-lite bars to the top-down band of an ellipse-shaped drawing element, as a decorator
' over an inner component. The constructor computes every bar edge once from the inner component's
' DLOInfo and the inherited DLOCurves and keeps them in m_drawingPath. Draw then paints the inner
' component first and the stored edges on top. CreateEvenLites spaces horizontal and vertical bars
' evenly over a band rectangle. It clips each bar edge against the ellipse and, depending on how
' many curves outline the shape, against side lines and a bottom line.
Imports EltaVex.Drawing.BarTypes
Imports EltaVex.Drawing.DLO.DLOTypes
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.Utility

Namespace Decorators
    ''' <summary>
    ''' Registered through BarType for the EvenLitesTopDown bar type on Ellipse shapes. The edges
    ''' are fixed at construction, and nothing shown recomputes them, so a changed DLOInfo needs a
    ''' new instance.
    ''' </summary>
    <BarType(BarTypes.EvenLitesTopDown, Ellipse)> Friend Class EvenLitesTopDownEllipse
        Inherits EvenLitesTopDown

#Region "Constructors"

        Public Sub New(ByVal innerComponent As DecoratorComponent)
            MyBase.New(innerComponent)

            ' VB runs the m_drawingPath field initializer right after MyBase.New, so this call
            ' comes later and its list replaces the empty one instead of being overwritten.
            Me.CreateLines(innerComponent.DLOInfo)
        End Sub

#End Region

#Region "Methods"

        Public Overrides Sub Draw(ByVal surface As IDraw)
            ' Drawing the inner component first lets the bar edges paint over it.
            Me.Component.Draw(surface)

            DrawEvenLites(surface, m_drawingPath)
        End Sub

        Private Sub CreateLines(ByVal dloInfo As DLOInfo)
            ' The band sits directly above Me.Bounds, with the same X and width, TopDownDimension
            ' tall and ending at Bounds.Top. With Bounds.Top 100 and TopDownDimension 40, it spans
            ' Y 60 to 100.
            Dim lh As RectangleF = New RectangleF(Me.Bounds.X, Me.Bounds.Top - dloInfo.TopDownDimension, Me.Bounds.Width, dloInfo.TopDownDimension)

            m_drawingPath = CreateEvenLites(dloInfo.LitesWide, dloInfo.LitesHigh, dloInfo.BarWidth, lh, DLOCurves)

        End Sub

        ''' <summary>
        ''' Returns two edges per bar, each pair barWidth apart and centered on an even division of
        ''' bounds: litesHigh horizontal bars and litesWide - 1 vertical ones. The branch is chosen
        ''' by the outline's curve count, and with more than four curves the list comes back empty.
        ''' </summary>
        Protected Shared Function CreateEvenLites(ByVal litesWide As Integer, ByVal litesHigh As Integer, ByVal barWidth As Double, ByVal bounds As RectangleF, ByVal curves As List(Of Curve)) As List(Of Curve)
            Debug.Assert(litesWide > 0, "litesWide > 0")
            Debug.Assert(litesHigh > 0, "litesHigh > 0")

            Dim offset As Double
            Dim points As PointF()
            Dim result As List(Of Curve)
            Dim curveCount As Integer = curves.Count
            result = New List(Of Curve)
            Dim line As LineSegment

            ' With at most two curves the outline is an ellipse and possibly a straight base, so
            ' horizontal edges are full ellipse chords. The scan keeps the last curve of each
            ' type, and an EllipseSegment must be among them, since it is used without a check.
            If curveCount <= 2 Then
                Dim ellipse As EllipseSegment = Nothing
                Dim bottomLine As LineSegment = Nothing

                For i As Integer = 0 To curveCount - 1
                    If TypeOf curves(i) Is EllipseSegment Then
                        ellipse = CType(curves(i), EllipseSegment)
                    ElseIf TypeOf curves(i) Is LineSegment Then
                        bottomLine = CType(curves(i), LineSegment)
                    End If
                Next

                ' Vertical edges stop on this line, half a bar width above bounds.Bottom, which is
                ' built from bounds rather than from the scanned curves.
                bottomLine = New LineSegment(bounds.X, bounds.Bottom - barWidth / 2, bounds.Width, bounds.Bottom - barWidth / 2)

                For i As Integer = 0 To litesHigh - 1
                    ' With Height 30, litesHigh 3 and barWidth 2, the edges fall at offsets -1 and
                    ' 1, 9 and 11, then 19 and 21. The first bar is therefore centered on the
                    ' band's top edge.
                    offset = bounds.Height * (CDbl(i) / CDbl(litesHigh)) - barWidth / 2
                    ' Extending one unit past each side makes the line long enough to cross the
                    ' ellipse at both ends, and those two crossing points become the edge.
                    line = New LineSegment(bounds.Left - 1, bounds.Y + offset, bounds.Right + 1, bounds.Y + offset)
                    points = ellipse.IntersectsLine(line)
                    result.Add(New LineSegment(points(0), points(1)))
                    offset += barWidth
                    line = New LineSegment(bounds.Left - 1, bounds.Y + offset, bounds.Right + 1, bounds.Y + offset)
                    points = ellipse.IntersectsLine(line)
                    result.Add(New LineSegment(points(0), points(1)))
                Next

                ' Only interior dividers get bars, hence litesWide - 1 iterations. With Width 60,
                ' litesWide 3 and barWidth 2, the edges sit at offsets 19, 21, 39 and 41.
                For j As Integer = 0 To litesWide - 2
                    offset = bounds.Width * (j + 1) / litesWide - barWidth / 2
                    line = New LineSegment(bounds.X + offset, bounds.Bottom - 1, bounds.X + offset, bounds.Top + 1)
                    points = ellipse.IntersectsLine(line)
                    ' Each vertical edge runs from the first ellipse crossing to where the line
                    ' meets the bottom line.
                    result.Add(New LineSegment(points(0), Calc.LineLineIntersection(line, bottomLine, False)))
                    offset += barWidth
                    line = New LineSegment(bounds.X + offset, bounds.Bottom - 1, bounds.X + offset, bounds.Top + 1)
                    points = ellipse.IntersectsLine(line)
                    result.Add(New LineSegment(points(0), Calc.LineLineIntersection(line, bottomLine, False)))
                Next

            ElseIf curveCount = 3 Then
                ' Three curves mean an ellipse, a bottom and one side line. Horizontal edges here
                ' run from the ellipse to the side line instead of across a full chord.
                Dim ellipse As EllipseSegment = Nothing
                Dim bottomLine As LineSegment = Nothing
                Dim sideLine As LineSegment = Nothing

                For i As Integer = 0 To curveCount - 1
                    If TypeOf curves(i) Is EllipseSegment Then
                        ellipse = CType(curves(i), EllipseSegment)
                    ElseIf TypeOf curves(i) Is LineSegment Then
                        line = CType(curves(i), LineSegment)
                        ' Ends whose Y values differ by less than one, such as 10.4 and 9.6, make
                        ' the line the horizontal bottom.
                        If Math.Abs(line.P0.Y - line.P1.Y) < 1 Then
                            bottomLine = line
                        Else
                            sideLine = line
                        End If
                    End If
                Next

                ' As in the two-curve case, the bottom used for clipping vertical edges comes from
                ' bounds, not from the scanned curves.
                bottomLine = New LineSegment(bounds.X, bounds.Bottom - barWidth / 2, bounds.Width, bounds.Bottom - barWidth / 2)

                For i As Integer = 0 To litesHigh - 1
                    offset = bounds.Height * (CDbl(i) / CDbl(litesHigh)) - barWidth / 2
                    line = New LineSegment(bounds.Left - 1, bounds.Y + offset, bounds.Right + 1, bounds.Y + offset)
                    points = ellipse.IntersectsLine(line)
                    ' points(0) is the ellipse end, and the other end is where the horizontal line
                    ' meets the side line.
                    result.Add(New LineSegment(points(0), Calc.LineLineIntersection(line, sideLine, False)))
                    offset += barWidth
                    line = New LineSegment(bounds.Left - 1, bounds.Y + offset, bounds.Right + 1, bounds.Y + offset)
                    points = ellipse.IntersectsLine(line)
                    result.Add(New LineSegment(points(0), Calc.LineLineIntersection(line, sideLine, False)))
                Next

                For j As Integer = 0 To litesWide - 2
                    offset = bounds.Width * (j + 1) / litesWide - barWidth / 2
                    line = New LineSegment(bounds.X + offset, bounds.Bottom - 1, bounds.X + offset, bounds.Top + 1)
                    points = ellipse.IntersectsLine(line)
                    result.Add(New LineSegment(points(0), Calc.LineLineIntersection(line, bottomLine, False)))
                    offset += barWidth
                    line = New LineSegment(bounds.X + offset, bounds.Bottom - 1, bounds.X + offset, bounds.Top + 1)
                    points = ellipse.IntersectsLine(line)
                    result.Add(New LineSegment(points(0), Calc.LineLineIntersection(line, bottomLine, False)))
                Next

            ElseIf curveCount = 4 Then
                ' Four curves mean an ellipse, a horizontal bottom and two side lines. The side
                ' lines are collected into sideLines by the same under-one-unit Y test.
                Dim ellipse As EllipseSegment = Nothing
                Dim bottomLine As LineSegment = Nothing
                Dim leftLine As LineSegment = Nothing
                Dim rightLine As LineSegment = Nothing
                Dim leftTop As Double
                Dim rightTop As Double
                Dim sideCount As Integer = 0
                Dim sideLines(2) As LineSegment

                For i As Integer = 0 To curveCount - 1
                    If TypeOf curves(i) Is EllipseSegment Then
                        ellipse = CType(curves(i), EllipseSegment)
                    ElseIf TypeOf curves(i) Is LineSegment Then
                        line = CType(curves(i), LineSegment)
                        If Math.Abs(line.P0.Y - line.P1.Y) < 1 Then
                            bottomLine = line
                        Else
                            sideLines(sideCount) = line
                            sideCount += 1
                        End If
                    End If
                Next

                ' The two sides are told apart by the X of their first end point, and the smaller
                ' X is taken as the left side.
                If sideLines(0).P0.X < sideLines(1).P0.X Then
                    leftLine = sideLines(0)
                    rightLine = sideLines(1)
                Else
                    leftLine = sideLines(1)
                    rightLine = sideLines(0)
                End If

                ' leftTop and rightTop take the larger Y of each side's two ends and are passed to
                ' CreateBarEdge along with both side lines.
                If leftLine.P0.Y > leftLine.P1.Y Then
                    leftTop = leftLine.P0.Y
                Else
                    leftTop = leftLine.P1.Y
                End If

                If rightLine.P0.Y > rightLine.P1.Y Then
                    rightTop = rightLine.P0.Y
                Else
                    rightTop = rightLine.P1.Y
                End If

                bottomLine = New LineSegment(bounds.X, bounds.Bottom - barWidth / 2, bounds.Width, bounds.Bottom - barWidth / 2)

                For i As Integer = 0 To litesHigh - 1
                    offset = bounds.Height * (CDbl(i) / CDbl(litesHigh)) - barWidth / 2
                    line = New LineSegment(bounds.Left - 1, bounds.Y + offset, bounds.Right + 1, bounds.Y + offset)

                    ' Each edge, the second barWidth further on, picks its own end shapes in
                    ' EvenLitesEllipse.CreateBarEdge, as the second may land on the other side of a side top.
                    result.Add(EvenLitesEllipse.CreateBarEdge(line, ellipse, leftLine, rightLine, leftTop, rightTop))
                    offset += barWidth
                    line = New LineSegment(bounds.Left - 1, bounds.Y + offset, bounds.Right + 1, bounds.Y + offset)
                    result.Add(EvenLitesEllipse.CreateBarEdge(line, ellipse, leftLine, rightLine, leftTop, rightTop))
                Next

                ' Vertical edges are built as in the other branches, running from the ellipse to
                ' the bounds-based bottom line.
                For j As Integer = 0 To litesWide - 2
                    offset = bounds.Width * (j + 1) / litesWide - barWidth / 2
                    line = New LineSegment(bounds.X + offset, bounds.Bottom - 1, bounds.X + offset, bounds.Top + 1)
                    points = ellipse.IntersectsLine(line)
                    result.Add(New LineSegment(points(0), Calc.LineLineIntersection(line, bottomLine, False)))
                    offset += barWidth
                    line = New LineSegment(bounds.X + offset, bounds.Bottom - 1, bounds.X + offset, bounds.Top + 1)
                    points = ellipse.IntersectsLine(line)
                    result.Add(New LineSegment(points(0), Calc.LineLineIntersection(line, bottomLine, False)))
                Next
            End If

            Return result
        End Function

#End Region

#Region "Private Variables"

        ''' <summary>
        ''' Holds the bar edges computed once in the constructor; every Draw call reads them again.
        ''' </summary>
        Private m_drawingPath As List(Of Curve) = New List(Of Curve)

#End Region

    End Class

End Namespace
