' Adds evenly spaced bars to an elliptical shape by wrapping another drawing component. The
' constructor computes the bar outlines once, from the wrapped component's lite counts, bar width,
' bounds and outline curves. Draw paints the wrapped component and then overlays those stored
' outlines. CreateEvenLites divides the bounds into equal lites and places two parallel edges,
' barWidth apart, at each interior division. It then trims each edge against the outline, and how
' it trims depends on whether the outline is an arc with at most one straight side, an arc with
' two straight sides, or an arc with a level side and two sloped sides.
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.DLO
Imports EltaVex.QuickQuote.QQDraw.DrawingElements.Decorators
Imports EltaVex.QuickQuote.QQDraw.Geometry


Namespace Decorators

    <BarTypeAttribute(BarType.EvenLites, DLOType.Ellipse)> _
    Friend Class EvenLitesEllipse
        Inherits EvenLites
        ''' <summary>
        ''' Holds the trimmed bar edges. The empty initial value is replaced in the constructor, and
        ''' only CreateLines assigns this field, so Draw always uses geometry computed at
        ''' construction and never recomputes it later.
        ''' </summary>
        Private _DrawingPath As New Curves

        Public Sub New(ByVal innerComponent As DecoratorComponent)
            MyBase.New(innerComponent)
            ' Must follow MyBase.New, because CreateLines reads the inherited Bounds and DLOCurves
            ' members.
            CreateLines(innerComponent.DLOInfo)
        End Sub

        Public Overrides Sub Draw(ByVal surface As IDraw)
            ' The wrapped component is drawn first so that the bars are painted over it.
            Component.Draw(surface)
            DrawEvenLites(surface, _DrawingPath)
        End Sub

        Private Sub CreateLines(ByVal dloInfo As DLOInfo)
            ' Lite counts and bar width come from the DLOInfo passed in, while bounds and outline
            ' curves come from inherited members, so both must describe the same shape.
            _DrawingPath = CreateEvenLites(dloInfo.LitesWide, _
                                           dloInfo.LitesHigh, _
                                           dloInfo.BarWidth, _
                                           Bounds, _
                                           DLOCurves)
        End Sub

        ''' <summary>
        ''' Creates the even lites
        ''' </summary>
        Protected Overloads Shared Function CreateEvenLites(ByVal litesWide As Integer, _
                                                            ByVal litesHigh As Integer, _
                                                            ByVal barWidth As Double, _
                                                            ByVal bounds As RectangleF, _
                                                            ByVal curves As Curves) As Curves

            ' Both counts must be at least 1. A count of 1 means no division in that direction, so
            ' the matching loop below runs zero times. These asserts only run in debug builds.
            Debug.Assert(litesWide > 0, "litesWide > 0")
            Debug.Assert(litesHigh > 0, "litesHigh > 0")

            Dim start As Double
            Dim y As Double
            Dim pts() As PointF
            Dim numOfCurves As Integer = curves.Count
            ' count is the next free slot in evenLitesLines. That array, declared below, has
            ' ((litesHigh-1)+(litesWide-1))*2 entries because each interior division yields two
            ' edges. For litesWide=3 and litesHigh=2 that gives (1+2)*2=6 slots: two horizontal
            ' edges filled first, then four vertical ones.
            Dim count As Integer = 0


            'create a place to hold the lines
            Dim evenLitesLines(((litesHigh - 1) + (litesWide - 1)) * 2 - 1) As Curve
            Dim ellipse As EllipseSegment
            Dim ellipseLine As LineSegment
            '
            ' algorithm is different based upon the ellipse count
            ' 1 set of arcs, say the top.
            ' 2 sets of arcs, say the top and the bottomv
            '
            If numOfCurves <= 2 Then

                ' Scans the outline once to find the arc and, when there are two curves, the
                ' straight side. A later curve of the same type replaces an earlier one.
                For i As Integer = 0 To numOfCurves - 1
                    If TypeOf curves(i) Is EllipseSegment Then
                        ellipse = DirectCast(curves(i), EllipseSegment)
                    ElseIf TypeOf curves(i) Is LineSegment Then
                        ellipseLine = DirectCast(curves(i), LineSegment)
                    End If
                Next

                'create the horizontal lines
                For loopCount As Integer = 0 To litesHigh - 2
                    ' Centres the bar on the division. For Height=100, litesHigh=2 and barWidth=4,
                    ' the first edge lies at y=50-2=48 from bounds.Y, and the second, after y +=
                    ' barWidth, lies at 52.
                    y = (bounds.Height * (loopCount + 1)) / litesHigh - barWidth / 2
                    ' The probe extends one unit past each side of the bounds so that it spans the
                    ' full width of the arc before being intersected.
                    Dim line As New LineSegment(bounds.Left - 1, bounds.Y + y, _
                        bounds.Right + 1, bounds.Y + y)

                    ' In this case both ends of a horizontal edge are crossings with the arc, so
                    ' the edge runs from one side of the outline to the other.
                    pts = ellipse.IntersectsLine(line)
                    evenLitesLines(count) = New LineSegment(pts(0), pts(1))
                    count += 1


                    ' Moves to the bar's other edge, barWidth further on, and trims it the same
                    ' way.
                    y += barWidth
                    line = New LineSegment(bounds.Left - 1, bounds.Y + y, _
                        bounds.Right + 1, bounds.Y + y)
                    pts = ellipse.IntersectsLine(line)
                    evenLitesLines(count) = New LineSegment(pts(0), pts(1))
                    count += 1
                Next
                'create the vertical lines
                For loopCount As Integer = 0 To litesWide - 2
                    ' Uses the same centring along the width. For Width=90, litesWide=3 and
                    ' barWidth=6, the edges lie at 30-3=27 and 33, then at 57 and 63.
                    start = (bounds.Width * (loopCount + 1)) / litesWide - barWidth / 2
                    Dim line As New LineSegment(bounds.X + start, bounds.Bottom - 1, _
                        bounds.X + start, bounds.Top + 1)
                    pts = ellipse.IntersectsLine(line)
                    ' With only the arc, both ends of the edge are arc crossings. With a second
                    ' curve, the second end is where the probe meets that straight side, so the
                    ' edge stops on it instead of at the arc's far crossing.
                    If numOfCurves = 1 Then
                        evenLitesLines(count) = New LineSegment(pts(0), pts(1))
                    Else
                        evenLitesLines(count) = New LineSegment(pts(0), _
                                                                Calc.LineLineIntersection(line, ellipseLine, False))
                    End If

                    count += 1

                    ' Second edge of the same vertical bar, trimmed by the same one-curve or
                    ' two-curve rule.
                    start += barWidth
                    line = New LineSegment(bounds.X + start, bounds.Bottom - 1, _
                        bounds.X + start, bounds.Top + 1)
                    pts = ellipse.IntersectsLine(line)
                    If numOfCurves = 1 Then
                        evenLitesLines(count) = New LineSegment(pts(0), pts(1))
                    Else
                        evenLitesLines(count) = New LineSegment(pts(0), _
                                                                Calc.LineLineIntersection(line, ellipseLine, False))
                    End If

                    count += 1
                Next
            ElseIf numOfCurves = 3 Then
                'determine which is circle and which is line
                Dim line1 As New LineSegment
                Dim line2 As New LineSegment

                ' Classifies each straight side. A line whose endpoint Y values round to the same
                ' integer is taken as the level side, line1; any other line becomes line2.
                ' Convert.ToInt32 rounds, so 10.2 and 9.8 both give 10 and count as level.
                For ii As Integer = 0 To numOfCurves - 1
                    If TypeOf curves(ii) Is EllipseSegment Then
                        ellipse = DirectCast(curves(ii), EllipseSegment)
                    ElseIf TypeOf curves(ii) Is LineSegment Then
                        If Convert.ToInt32(DirectCast(curves(ii), LineSegment).P0.Y) = _
                           Convert.ToInt32(DirectCast(curves(ii), LineSegment).P1.Y) Then
                            line1 = DirectCast(curves(ii), LineSegment)
                        Else
                            line2 = DirectCast(curves(ii), LineSegment)
                        End If
                    End If
                Next


                'create the horizontal lines
                For loopCount As Integer = 0 To litesHigh - 2
                    ' Horizontal edges start at the arc's first crossing and end on the non-level
                    ' side, line2, rather than at the arc's second crossing.
                    y = bounds.Height * (loopCount + 1) / litesHigh - barWidth / 2
                    Dim line As New LineSegment(bounds.Left - 1, bounds.Y + y, _
                    bounds.Right + 1, bounds.Y + y)

                    pts = ellipse.IntersectsLine(line)
                    evenLitesLines(count) = New LineSegment(pts(0), _
                                                            Calc.LineLineIntersection(line, line2, False))
                    count += 1

                    y += barWidth
                    line = New LineSegment(bounds.Left - 1, bounds.Y + y, _
                        bounds.Right + 1, bounds.Y + y)
                    pts = ellipse.IntersectsLine(line)
                    evenLitesLines(count) = New LineSegment(pts(0), _
                                                            Calc.LineLineIntersection(line, line2, False))
                    count += 1
                Next
                'create the vertical lines
                For loopCount As Integer = 0 To litesWide - 2
                    start = bounds.Width * (loopCount + 1) / litesWide - barWidth / 2
                    Dim line As New LineSegment(bounds.X + start, bounds.Bottom - 1, _
                    bounds.X + start, bounds.Top + 1)
                    ' Vertical edges start at the arc's first crossing and end on the level side,
                    ' line1.
                    pts = ellipse.IntersectsLine(line)
                    evenLitesLines(count) = New LineSegment(pts(0), _
                                                            Calc.LineLineIntersection(line, line1, False))
                    count += 1

                    start += barWidth
                    line = New LineSegment(bounds.X + start, bounds.Bottom - 1, _
                        bounds.X + start, bounds.Top + 1)
                    pts = ellipse.IntersectsLine(line)
                    evenLitesLines(count) = New LineSegment(pts(0), _
                                                            Calc.LineLineIntersection(line, line1, False))
                    count += 1
                Next
            ElseIf numOfCurves = 4 Then
                Dim End2 As Integer = 0
                ' Only the first two slots are read below, which expects the outline to contain
                ' exactly two non-level sides.
                Dim twoLines(2) As LineSegment
                Dim line1 As New LineSegment
                ' Uses the same level test as the three-curve case. The difference is that
                ' non-level sides are collected in the order they appear instead of overwriting
                ' each other.
                For j As Integer = 0 To numOfCurves - 1
                    If TypeOf curves(j) Is EllipseSegment Then
                        ellipse = DirectCast(curves(j), EllipseSegment)
                    ElseIf TypeOf curves(j) Is LineSegment Then
                        If Convert.ToInt32(DirectCast(curves(j), LineSegment).P0.Y) = _
                           Convert.ToInt32(DirectCast(curves(j), LineSegment).P1.Y) Then
                            line1 = DirectCast(curves(j), LineSegment)
                        Else
                            twoLines(End2) = DirectCast(curves(j), LineSegment)
                            End2 = End2 + 1
                        End If
                    End If

                Next

                Dim Lowline0 As New LineSegment
                Dim Lowline1 As New LineSegment
                Dim highline0yVal As Double
                Dim highline1yVal As Double

                ' Orders the two sloped sides by the X of their P0, so Lowline0 is the left side
                ' and Lowline1 the right.
                If twoLines(0).P0.X < twoLines(1).P0.X Then
                    Lowline0 = twoLines(0) '*this line is the lower line on the left
                    Lowline1 = twoLines(1) '*this line is the lower line on the right
                Else
                    Lowline0 = twoLines(1)
                    Lowline1 = twoLines(0)
                End If

                ' Each threshold is the larger of a side's two endpoint Y values; a side from
                ' (0,20) to (10,60) gives 60. The horizontal edges below are compared against
                ' these values to decide what each end stops on.
                If Lowline0.P0.Y > Lowline0.P1.Y Then
                    highline0yVal = Lowline0.P0.Y
                Else
                    highline0yVal = Lowline0.P1.Y
                End If

                If Lowline1.P0.Y > Lowline1.P1.Y Then
                    highline1yVal = Lowline1.P0.Y
                Else
                    highline1yVal = Lowline1.P1.Y
                End If

                'create the horizontal lines
                For loopCount As Integer = 0 To litesHigh - 2
                    ' Same centring as the other cases: Height=100, litesHigh=2 and barWidth=4 put
                    ' the first edge 48 past bounds.Y.
                    y = bounds.Height * (loopCount + 1) / litesHigh - barWidth / 2
                    Dim line As New LineSegment(bounds.Left - 1, bounds.Y + y, _
                    bounds.Right + 1, bounds.Y + y)

                    ' The branch is chosen from the first edge's Y alone, which is line.P1.Y,
                    ' equal to bounds.Y + y. The second edge, barWidth further on, is trimmed the
                    ' same way even if it crosses a threshold. If that Y equals a threshold
                    ' exactly, no branch matches, count does not advance, and neither edge is
                    ' stored. In this first branch both ends come from the arc.
                    If line.P1.Y > highline0yVal And line.P1.Y > highline1yVal Then
                        'above both lower lines
                        pts = ellipse.IntersectsLine(line)
                        evenLitesLines(count) = New LineSegment(pts(0), pts(1))
                        count += 1

                        y += barWidth
                        line = New LineSegment(bounds.Left - 1, bounds.Y + y, _
                            bounds.Right + 1, bounds.Y + y)
                        pts = ellipse.IntersectsLine(line)
                        evenLitesLines(count) = New LineSegment(pts(0), pts(1))
                        count += 1

                    ElseIf line.P1.Y > highline0yVal And line.P1.Y < highline1yVal Then
                        'above the low line to the left, below the low line to the right
                        ' first line is a normal even lites line on the left (not intersecting the right low line)

                        pts = ellipse.IntersectsLine(line)
                        ' Here only the left threshold is passed, so the left end comes from the
                        ' arc and the right end stops on Lowline1. IntersectsLine gives the right
                        ' crossing first, so the left one is pts(1).
                        evenLitesLines(count) = New LineSegment(pts(1), _
                                                                Calc.LineLineIntersection(line, Lowline1, False))
                        count += 1

                        ' The second edge keeps the same trimming, ending on Lowline1 as chosen
                        ' for the first edge.
                        y += barWidth
                        line = New LineSegment(bounds.Left - 1, bounds.Y + y, _
                        bounds.Right + 1, bounds.Y + y)
                        pts = ellipse.IntersectsLine(line)
                        evenLitesLines(count) = New LineSegment(pts(1), _
                                                                Calc.LineLineIntersection(line, Lowline1, False))
                        count += 1

                    ElseIf line.P1.Y < highline0yVal And line.P1.Y > highline1yVal Then
                        'above the low line to the right, below the low line to the left from the base of decorator
                        'set line to the line between base of the low lines and the top run


                        pts = ellipse.IntersectsLine(line)
                        ' Here only the right threshold is passed, so the right end comes from the
                        ' arc and the left end stops on Lowline0 instead.
                        evenLitesLines(count) = New LineSegment(pts(0), _
                                                                Calc.LineLineIntersection(line, Lowline0, False))
                        count += 1


                        ' The second edge also ends on Lowline0, whatever its own Y is.
                        y += barWidth
                        line = New LineSegment(bounds.Left - 1, bounds.Y + y, _
                        bounds.Right + 1, bounds.Y + y)
                        pts = ellipse.IntersectsLine(line)
                        evenLitesLines(count) = New LineSegment(pts(0), _
                                                                Calc.LineLineIntersection(line, Lowline0, False))
                        count += 1


                    ElseIf line.P1.Y < highline0yVal And line.P1.Y < highline1yVal Then
                        'below both of the lower lines

                        evenLitesLines(count) = New LineSegment _
                        (Calc.LineLineIntersection(line, Lowline0, False), _
                         Calc.LineLineIntersection(line, Lowline1, False))
                        count += 1

                        ' In this branch neither edge touches the arc. Each one runs between the
                        ' left and right sloped sides.
                        y += barWidth
                        line = New LineSegment(bounds.Left - 1, bounds.Y + y, _
                        bounds.Right + 1, bounds.Y + y)
                        evenLitesLines(count) = New LineSegment _
                        (Calc.LineLineIntersection(line, Lowline0, False), _
                         Calc.LineLineIntersection(line, Lowline1, False))
                        count += 1

                    End If


                Next

                'create the vertical lines
                For loopCount As Integer = 0 To litesWide - 2
                    ' Vertical edges ignore the sloped sides. Each one runs from the arc's first
                    ' crossing to the level side, line1, exactly as in the three-curve case.
                    start = bounds.Width * (loopCount + 1) / litesWide - barWidth / 2
                    Dim line As New LineSegment(bounds.X + start, bounds.Bottom - 1, _
                    bounds.X + start, bounds.Top + 1)
                    pts = ellipse.IntersectsLine(line)
                    evenLitesLines(count) = New LineSegment(pts(0), _
                                                            Calc.LineLineIntersection(line, line1, False))
                    count += 1

                    start += barWidth
                    line = New LineSegment(bounds.X + start, bounds.Bottom - 1, _
                    bounds.X + start, bounds.Top + 1)
                    pts = ellipse.IntersectsLine(line)
                    evenLitesLines(count) = New LineSegment(pts(0), _
                                                            Calc.LineLineIntersection(line, line1, False))
                    count += 1
                Next
            End If

            ' With more than four outline curves none of the branches runs, so the array is
            ' wrapped and returned as allocated.
            Return New Curves(evenLitesLines)

        End Function

    End Class
End Namespace
