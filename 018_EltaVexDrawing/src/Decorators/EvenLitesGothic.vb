' Builds and draws the bar edges of evenly spaced lites clipped to a shape made of two arcs and
' three straight lines, drawn over the wrapped component. The constructor computes the edges once
' through CreateLines and the shared CreateEvenLites. Draw then renders the wrapped component
' first and the stored edges after it. CreateEvenLites reads the shape curves by position, two
' circle segments followed by three line segments, so the DLO curve list must come in that order.
' Each bar yields two edges barWidth apart, stored in an array sized for exactly two edges per
' bar.
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.DrawingElementInfo

Namespace Decorators
    ''' <summary>
    ''' Draws the pattern used to create gothic even lites.  GothicLites are simply even lites 
    ''' that use the gothic dlo.
    ''' </summary>
    <BarType(BarTypes.EvenLites, DLO.DLOTypes.Gothic)> _
    Friend Class EvenLitesGothic
        Inherits EvenLites

#Region "Constructor"

        ''' <summary>
        ''' Constructs an EvenLitesGothic object.
        ''' </summary>
        ''' <param name="innerComponent">Component to be decorated with Lites.</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal innerComponent As DecoratorComponent)
            MyBase.New(innerComponent)
            ' The edges are computed only here; every later Draw call reuses m_drawingPath.
            Me.CreateLines(innerComponent.DLOInfo)
        End Sub

#End Region 'Constructor

        Private m_drawingPath As New List(Of Curve)

        ''' <summary>
        ''' Draws the path of this DecoratorComponent, as well as any inner Components.
        ''' </summary>
        ''' <param name="surface"></param>
        ''' <remarks></remarks>
        Public Overrides Sub Draw(ByVal surface As IDraw)
            ' The inner component is drawn first so the bar edges appear on top of it.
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
        Protected Overloads Shared Function CreateEvenLites(ByVal litesWide As Integer, _
                                                            ByVal litesHigh As Integer, _
                                                            ByVal barWidth As Double, _
                                                            ByVal bounds As RectangleF, _
                                                            ByVal curves As List(Of Curve)) As List(Of Curve)
            Debug.Assert(litesWide > 0, "litesWide > 0")
            Debug.Assert(litesHigh > 0, "litesHigh > 0")

            Dim units As Double

            Dim offSet As Integer = curves.Count
            Dim litesLine As LineSegment
            Dim counter As Integer = 0

            ' loopArray is the last index, not the length. With litesHigh 3 and litesWide 2 it is
            ' 5, which gives six slots for two horizontal bars and one vertical bar at two edges
            ' each. With one lite each way it is -1, which gives an empty array.
            Dim loopArray As Integer = ((litesHigh - 1) + (litesWide - 1)) * 2 - 1

            Dim litesArray(loopArray) As Curve

            ' The casts need at least five curves in this exact order. A different type at any
            ' position makes CType throw InvalidCastException, and a shorter list throws on
            ' indexing.
            Dim topCircle As CircleSegment = CType(curves(0), CircleSegment)
            Dim circleSeg As CircleSegment = CType(curves(1), CircleSegment)
            Dim horList As LineSegment = CType(curves(2), LineSegment)
            Dim vertListRight As LineSegment = CType(curves(3), LineSegment)
            Dim insetLine As LineSegment = CType(curves(4), LineSegment)

            For i As Integer = 0 To litesHigh - 2

                units = bounds.Height * (i + 1) / litesHigh - barWidth / 2
                litesLine = New LineSegment(bounds.Left - 1, bounds.Y + units, bounds.Right + 1, bounds.Y + units)

                ' The edge's offset from bounds.Y is compared with insetLine.Length. Past that
                ' length the edge runs between the first intersections with the two arcs;
                ' otherwise it runs from insetLine to horList. With an inset length of 30, an edge
                ' at offset 48 uses the arcs and one at 20 uses the lines.
                If bounds.Y + units > bounds.Y + insetLine.Length Then
                    litesArray(counter) = New LineSegment(Calc.LineCircleSegmentIntersection(litesLine, topCircle)(0), Calc.LineCircleSegmentIntersection(litesLine, circleSeg)(0))
                Else
                    litesArray(counter) = New LineSegment(Calc.LineLineIntersection(litesLine, insetLine, False), Calc.LineLineIntersection(litesLine, horList, False))
                End If

                counter += 1
                units += barWidth 'Add the bar width
                litesLine = New LineSegment(bounds.Left - 1, bounds.Y + units, bounds.Right + 1, bounds.Y + units)

                ' The second edge is tested on its own, because adding barWidth can move it across
                ' the inset length.
                If bounds.Y + units > bounds.Y + insetLine.Length Then
                    litesArray(counter) = New LineSegment(Calc.LineCircleSegmentIntersection(litesLine, topCircle)(0), Calc.LineCircleSegmentIntersection(litesLine, circleSeg)(0))
                Else
                    litesArray(counter) = New LineSegment(Calc.LineLineIntersection(litesLine, insetLine, False), Calc.LineLineIntersection(litesLine, horList, False))
                End If

                counter += 1
            Next

            Dim tempIntersect As PointF
            Dim tempCircle As Geometry.CircleSegment
            Dim left As Boolean

            For i As Integer = 0 To litesWide - 2
                units = bounds.Width * (i + 1) / litesWide - barWidth / 2
                litesLine = New LineSegment(bounds.X + units, bounds.Bottom - 1, bounds.X + units, bounds.Top + 1)
                ' The top point where the two arcs meet splits the width: probes with a smaller X
                ' are clipped by topCircle, the rest by circleSeg.
                tempIntersect = Calc.TopPoint(Calc.CircleCircleIntersection(topCircle, circleSeg))
                If bounds.X + units < tempIntersect.X Then
                    tempCircle = topCircle
                Else
                    tempCircle = circleSeg
                End If
                ' Every vertical edge ends where it meets vertListRight.
                litesArray(counter) = New LineSegment(Calc.LineCircleSegmentIntersection(litesLine, tempCircle)(0), Calc.LineLineIntersection(litesLine, vertListRight, False))
                counter += 1
                units += barWidth 'Add the bar width

                litesLine = New LineSegment(bounds.X + units, bounds.Bottom - 1, bounds.X + units, bounds.Top + 1)
                ' Each edge of a vertical bar chooses its arc separately, because the bar may
                ' straddle the point where the arcs meet.
                If bounds.X + units < tempIntersect.X Then
                    tempCircle = topCircle
                Else
                    tempCircle = circleSeg
                End If
                litesArray(counter) = New LineSegment(Calc.LineCircleSegmentIntersection(litesLine, tempCircle)(0), Calc.LineLineIntersection(litesLine, vertListRight, False))
                counter += 1
            Next
            ' The filled array is copied into a new list of curves, which CreateLines stores for
            ' DrawEvenLites.
            Return New List(Of Curve)(litesArray)
        End Function
    End Class
End Namespace
