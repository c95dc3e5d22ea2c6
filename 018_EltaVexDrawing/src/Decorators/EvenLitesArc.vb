' Builds and draws the bar edges of evenly spaced lites clipped to an arc-topped shape, drawn over
' the wrapped component. The constructor calls CreateLines once. CreateLines passes the lite
' counts and bar width from the inner component's DLOInfo, together with Bounds and DLOCurves, to
' the shared CreateEvenLites, and keeps the result in m_drawingPath for every later Draw.
' CreateEvenLites chooses how to clip by how many curves the shape has (two, three or four) and
' returns an empty list for any other count. Each bar becomes two parallel edges, barWidth apart
' and centred on an even division of the bounds.
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.DrawingElementInfo

Namespace Decorators
    ''' <summary>
    ''' Draws the pattern used to create arc extended even lites.  ArcExtendedLites are simply even lites 
    ''' that use the arcExtended dlo.
    ''' </summary>
    ''' <remarks>Will also handle sidelites on either side of a primary arc.</remarks>
    <BarType(BarTypes.EvenLites, DLO.DLOTypes.ArcExtended)> _
    Friend Class EvenLitesArc
        Inherits EvenLites

#Region "Constructor"

        ''' <summary>
        ''' Constructs an EvenLitesArc object.
        ''' </summary>
        ''' <param name="innerComponent">Component to be decorated with Lites.</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal innerComponent As DecoratorComponent)
            MyBase.New(innerComponent)
            ' The lines are built only here, since CreateLines is private and called from nowhere
            ' else, so a later change to the inner component's DLOInfo or bounds does not change
            ' what Draw outputs.
            Me.CreateLines(innerComponent.DLOInfo)
        End Sub

#End Region 'Constructor

        ''' <summary>
        ''' Holds the bar edges from CreateEvenLites; the constructor replaces this initial empty
        ''' list.
        ''' </summary>
        Private m_drawingPath As New List(Of Curve)

        ''' <summary>
        ''' Draws the path of this DecoratorComponent, as well as any inner Components.
        ''' </summary>
        ''' <param name="surface"></param>
        ''' <remarks></remarks>
        Public Overrides Sub Draw(ByVal surface As IDraw)
            ' The inner component is drawn first so that the bar edges land on top of it.
            Me.Component.Draw(surface)
            DrawEvenLites(surface, m_drawingPath)
        End Sub

        Private Sub CreateLines(ByVal dloInfo As DLOInfo)
            m_drawingPath = CreateEvenLites(dloInfo.LitesWide,  _
                                            dloInfo.LitesHigh,  _
                                            dloInfo.BarWidth,  _
                                            Me.Bounds, _
                                            Me.DLOCurves)
        End Sub

        ''' <summary>
        ''' Constructs the Lites for an DecoratorComponent with even Lites.
        ''' </summary>
        ''' <param name="litesWide">How many door lites are there across.</param>
        ''' <param name="litesHigh">How many door lites are there going up.</param>
        ''' <param name="barWidth">The bar width.</param>
        ''' <param name="bounds">The bounds in which to setup the Lites.</param>
        ''' <param name="curves">The dlo curve segments.</param>
        ''' <returns>A list of line segments representing the Lites.</returns>
        ''' <remarks></remarks>
        Protected Overloads Shared Function CreateEvenLites(ByVal litesWide As Integer,  _
                                                            ByVal litesHigh As Integer,  _
                                                            ByVal barWidth As Double, _
                                                            ByVal bounds As RectangleF,  _
                                                            ByVal curves As List(Of Curve)) As List(Of Curve)

            ' The counts are checked only in debug builds; a count of one gives no bars in that
            ' direction, because the loops below run to count minus two.
            Debug.Assert(litesWide > 0, "litesWide > 0")
            Debug.Assert(litesHigh > 0, "litesHigh > 0")

            Dim units As Double
            Dim litesList As New List(Of Curve)
            Dim curvesCount As Integer = curves.Count

            ' The number of shape curves selects the case. Within each case the curves are told
            ' apart by type and, for lines, by slope, not by their position in the list.
            If curvesCount = 2 Then
                Dim topCircle As CircleSegment = Nothing
                Dim line As LineSegment = Nothing

                ' Finds the arc and the straight line; if more than one curve of a type is
                ' present, the last one found wins.
                For i As Integer = 0 To curvesCount - 1
                    If TypeOf curves(i) Is CircleSegment Then
                        topCircle = CType(curves(i), CircleSegment)
                    ElseIf TypeOf curves(i) Is LineSegment Then
                        line = CType(curves(i), LineSegment)
                    End If
                Next

                For i As Integer = 0 To litesHigh - 2

                    ' Edges are measured from bounds.Y. With a height of 100, litesHigh 2 and
                    ' barWidth 4, the only bar gets edges at offsets 48 and 52, centred on the
                    ' midpoint 50.
                    units = bounds.Height * (i + 1) / litesHigh - barWidth / 2

                    ' The horizontal probe runs one unit past each side of the bounds before it is
                    ' intersected with the arc.
                    Dim litesLine As New LineSegment(bounds.Left - 1, bounds.Y + units, bounds.Right + 1, bounds.Y + units)
                    ' Both ends of a horizontal edge lie on the arc, taken as the first and second
                    ' points the intersection returns.
                    litesList.Add(New LineSegment(Calc.LineCircleSegmentIntersection(litesLine, topCircle)(0), Calc.LineCircleSegmentIntersection(litesLine, topCircle)(1)))


                    ' The second edge of the same bar sits barWidth further along.
                    units += barWidth 'Add the bar width

                    litesLine = New LineSegment(bounds.Left - 1, bounds.Y + units, bounds.Right + 1, bounds.Y + units)
                    litesList.Add(New LineSegment(Calc.LineCircleSegmentIntersection(litesLine, topCircle)(0), Calc.LineCircleSegmentIntersection(litesLine, topCircle)(1)))
                Next

                For i As Integer = 0 To litesWide - 2

                    ' Vertical bars are spaced the same way across bounds.Width, measured from
                    ' bounds.X.
                    units = bounds.Width * (i + 1) / litesWide - barWidth / 2

                    Dim litesLine As New LineSegment(bounds.X + units, bounds.Bottom - 1, bounds.X + units, bounds.Top + 1)
                    ' A vertical edge starts on the arc and ends where the probe meets the
                    ' straight line.
                    litesList.Add(New LineSegment(Calc.LineCircleSegmentIntersection(litesLine, topCircle)(0), Calc.LineLineIntersection(litesLine, line, False)))

                    units += barWidth 'Add the bar width

                    litesLine = New LineSegment(bounds.X + units, bounds.Bottom - 1, bounds.X + units, bounds.Top + 1)
                    litesList.Add(New LineSegment(Calc.LineCircleSegmentIntersection(litesLine, topCircle)(0), Calc.LineLineIntersection(litesLine, line, False)))
                Next
            ElseIf curvesCount = 3 Then
                Dim topCircle As CircleSegment = Nothing
                Dim horList As LineSegment = Nothing
                Dim vertList As LineSegment = Nothing
                Dim tempLine As LineSegment

                ' With three curves there is one arc, and the two lines are split by the slope
                ' test into a horizontal line and another line.
                For i As Integer = 0 To curvesCount - 1
                    If TypeOf curves(i) Is CircleSegment Then
                        topCircle = CType(curves(i), CircleSegment)
                    ElseIf TypeOf curves(i) Is LineSegment Then
                        tempLine = CType(curves(i), LineSegment)
                        ' A line counts as horizontal when its end Y values differ by less than
                        ' one, so a slight slope still qualifies, e.g. 2.5 and 1.6.
                        If Math.Abs(tempLine.P0.Y - tempLine.P1.Y) < 1 Then
                            horList = tempLine
                        Else
                            vertList = tempLine
                        End If
                    End If
                Next

                For i As Integer = 0 To litesHigh - 2

                    units = bounds.Height * (i + 1) / litesHigh - barWidth / 2

                    Dim litesLine As New LineSegment(bounds.Left - 1, bounds.Y + units, bounds.Right + 1, bounds.Y + units)
                    ' In this case horizontal edges run from the arc to the non-horizontal line
                    ' instead of spanning the arc.
                    litesList.Add(New LineSegment(Calc.LineCircleSegmentIntersection(litesLine, topCircle)(0), Calc.LineLineIntersection(litesLine, vertList, False)))

                    units += barWidth 'Add the bar width

                    litesLine = New LineSegment(bounds.Left - 1, bounds.Y + units, bounds.Right + 1, bounds.Y + units)
                    litesList.Add(New LineSegment(Calc.LineCircleSegmentIntersection(litesLine, topCircle)(0), Calc.LineLineIntersection(litesLine, vertList, False)))
                Next

                For i As Integer = 0 To litesWide - 2

                    units = bounds.Width * (i + 1) / litesWide - barWidth / 2

                    Dim litesLine As New LineSegment(bounds.X + units, bounds.Bottom - 1, bounds.X + units, bounds.Top + 1)
                    ' Vertical edges run from the arc to the horizontal line.
                    litesList.Add(New LineSegment(Calc.LineCircleSegmentIntersection(litesLine, topCircle)(0), Calc.LineLineIntersection(litesLine, horList, False)))

                    units += barWidth 'Add the bar width

                    litesLine = New LineSegment(bounds.X + units, bounds.Bottom - 1, bounds.X + units, bounds.Top + 1)
                    litesList.Add(New LineSegment(Calc.LineCircleSegmentIntersection(litesLine, topCircle)(0), Calc.LineLineIntersection(litesLine, horList, False)))
                Next
            ElseIf curvesCount = 4 Then
                Dim topCircle As CircleSegment = Nothing
                Dim horList As LineSegment = Nothing
                Dim circList As LineSegment = Nothing
                Dim circList2 As LineSegment = Nothing
                Dim tempLine As LineSegment
                Dim circListIndex As Integer = 0
                ' Collects the non-horizontal lines in the order they are found; the code below
                ' reads only the first two slots.
                Dim circListArray(2) As LineSegment
                Dim topLineY As Double
                Dim topCircleY As Double

                For i As Integer = 0 To curvesCount - 1
                    If TypeOf curves(i) Is CircleSegment Then
                        topCircle = CType(curves(i), CircleSegment)
                    ElseIf TypeOf curves(i) Is LineSegment Then
                        tempLine = CType(curves(i), LineSegment)
                        If Math.Abs(tempLine.P0.Y - tempLine.P1.Y) < 1 Then
                            horList = tempLine
                        Else
                            circListArray(circListIndex) = tempLine
                            circListIndex += 1
                        End If
                    End If
                Next

                ' The two side lines are ordered by the X of their P0, so circList is the one with
                ' the smaller X and circList2 the other.
                If circListArray(0).P0.X < circListArray(1).P0.X Then
                    circList = circListArray(0)
                    circList2 = circListArray(1)
                Else
                    circList = circListArray(1)
                    circList2 = circListArray(0)
                End If

                ' topLineY and topCircleY are the larger end Y of circList and of circList2;
                ' BarEdge compares each horizontal edge against both.
                If circList.P0.Y > circList.P1.Y Then
                    topLineY = circList.P0.Y
                Else
                    topLineY = circList.P1.Y
                End If

                If circList2.P0.Y > circList2.P1.Y Then
                    topCircleY = circList2.P0.Y
                Else
                    topCircleY = circList2.P1.Y
                End If

                For i As Integer = 0 To litesHigh - 2

                    units = bounds.Height * (i + 1) / litesHigh - barWidth / 2

                    Dim litesLine As New LineSegment(bounds.Left - 1, bounds.Y + units, bounds.Right + 1, bounds.Y + units)

                    ' Each edge of a bar picks its own ends in BarEdge, as the second may cross a threshold
                    ' that the first does not.
                    litesList.Add(BarEdge(litesLine, topCircle, circList, circList2, topLineY, topCircleY))
                    units += barWidth
                    litesLine = New LineSegment(bounds.Left - 1, bounds.Y + units, bounds.Right + 1, bounds.Y + units)
                    litesList.Add(BarEdge(litesLine, topCircle, circList, circList2, topLineY, topCircleY))
                Next

                ' As with three curves, vertical edges run from the arc to the horizontal line.
                For i As Integer = 0 To litesWide - 2

                    units = bounds.Width * (i + 1) / litesWide - barWidth / 2

                    Dim litesLine As New LineSegment(bounds.X + units, bounds.Bottom - 1, bounds.X + units, bounds.Top + 1)
                    litesList.Add(New LineSegment(Calc.LineCircleSegmentIntersection(litesLine, topCircle)(0), Calc.LineLineIntersection(litesLine, horList, False)))

                    units += barWidth 'Add the bar width

                    litesLine = New LineSegment(bounds.X + units, bounds.Bottom - 1, bounds.X + units, bounds.Top + 1)
                    litesList.Add(New LineSegment(Calc.LineCircleSegmentIntersection(litesLine, topCircle)(0), Calc.LineLineIntersection(litesLine, horList, False)))

                Next
            End If

            ' Holds two edges per bar, horizontal bars first, or is empty when no case matched or
            ' both counts are one.
            Return litesList

        End Function

        ''' <summary>
        ''' One horizontal bar edge, its ends picked from its own Y against the side line tops.
        ''' </summary>
        Friend Shared Function BarEdge(ByVal litesLine As LineSegment, ByVal topCircle As CircleSegment, ByVal circList As LineSegment, ByVal circList2 As LineSegment, ByVal topLineY As Double, ByVal topCircleY As Double) As LineSegment
            ' The Y of P1 stands for the whole edge because the probe is horizontal. An edge above
            ' both thresholds lies wholly against the arc. One above only topLineY ends on
            ' circList2, and one above only topCircleY ends on circList. For example, with
            ' topLineY 40 and topCircleY 60, an edge at Y 50 takes the second branch.
            If litesLine.P1.Y > topLineY AndAlso litesLine.P1.Y > topCircleY Then
                Return New LineSegment(Calc.LineCircleSegmentIntersection(litesLine, topCircle)(0), Calc.LineCircleSegmentIntersection(litesLine, topCircle)(1))
            ElseIf litesLine.P1.Y > topLineY Then
                Return New LineSegment(Calc.LineCircleSegmentIntersection(litesLine, topCircle)(0), Calc.LineLineIntersection(litesLine, circList2, False))
            ElseIf litesLine.P1.Y > topCircleY Then
                Return New LineSegment(Calc.LineCircleSegmentIntersection(litesLine, topCircle)(0), Calc.LineLineIntersection(litesLine, circList, False))
            Else
                ' No threshold is passed, so the edge meets no arc: its first end comes from
                ' circList and its second from circList2.
                Return New LineSegment(Calc.LineLineIntersection(litesLine, circList, False), Calc.LineLineIntersection(litesLine, circList2, False))
            End If
        End Function
    End Class

End Namespace
