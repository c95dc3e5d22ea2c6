' Builds and draws an arched frame with three openings stacked vertically. Both constructors run
' the base constructor and then Initialize. Initialize first builds the outline, which is an arch
' plus three straight sides, and then derives the openings from that arch and from the framing,
' mullion and shoulder sizes. The arch opening sits inside the arc shrunk by the framing width,
' above the shoulder line. Two rectangular openings fill the straight part below it, the bottom
' one first and the center one on top of it. Draw renders the openings first and the outline over
' them.
Option Strict On
Option Explicit On
Option Infer Off

Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.Geometry.Calc
Imports EltaVex.Drawing.DLO

Namespace Drawings
    <DrawingType(DrawingTypes.Arc1W3H)> Friend NotInheritable Class Arc1W3H
        Inherits Component

        Private Const thisDrawingType As DrawingTypes = DrawingTypes.Arc1W3H

        'private variables
        Private m_dloList As List(Of Component)
        ''' <summary>
        ''' Outline curves in the order arch, right side, base, left side. CreateOpenings casts item
        ''' 0 to CircleSegment, so the arch must stay first.
        ''' </summary>
        Private m_drawingPath As List(Of Curve)

#Region "constructors"

        Public Sub New(ByVal componentInfo As ComponentInfo)

            ' Initialize reads Me.Bounds, so it has to run after MyBase.New.
            MyBase.New(componentInfo)
            'Create the drawing object
            Initialize(componentInfo)

        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)

            MyBase.New(x, y, componentInfo)
            'Create the drawing object
            Initialize(componentInfo)

        End Sub
#End Region

        ''' <summary>
        ''' Openings are drawn before the outline curves, so the frame lines land on top of them.
        ''' </summary>
        Public Overrides Sub Draw(ByVal Surface As IDraw)

            If Not Me.IsMullComponent Then 'set draw bounds for off screen drawing
                Surface.SetDrawingExtents(Me.Bounds)
            End If

            For Each dlo As Component In m_dloList
                dlo.Draw(Surface)
            Next

            For Each curve As Geometry.Curve In m_drawingPath
                curve.Draw(Surface)
            Next

        End Sub

        ''' <summary>
        ''' Requires m_drawingPath to be built and m_dloList to exist. Adds three openings in the
        ''' order arch, bottom, center, and each one reads its size from the matching entry in
        ''' DLOInfoCollection.
        ''' </summary>
        Protected Sub CreateOpenings(ByVal componentInfo As ComponentInfo, ByVal positions() As DLOPositions)

            Dim framingWidth As Double = componentInfo.FramingWidth
            Dim mullionWidth As Double = componentInfo.MullionWidth
            Dim topDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.Top)
            Dim centerDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.Center)
            Dim bottomDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.Bottom)

            'get the arch created in outline
            Dim path As CircleSegment = DirectCast(m_drawingPath.Item(0), CircleSegment)

            'fined the inner circle radius
            Dim archCircle As New CircleSegment(path.Center, path.Radius - framingWidth)
            'find the top of the bottom DLOs
            Dim dloArchHeight As Double = Bounds.Bottom + componentInfo.ShoulderHeight + mullionWidth / 2

            'find the intersection with the arch and a line that will reprsent the top of the DLOs
            Dim intersectLine As New LineSegment(Bounds.Left, dloArchHeight, Bounds.Right, dloArchHeight)
            ' The horizontal line at dloArchHeight is Bottom + shoulder + half a mullion. For
            ' example, 0 + 30 + 2/2 = 31. The line is cut against the inner arc, and since the
            ' code reads two entries, the line must cross that circle twice.
            Dim pointList As List(Of PointF) = LineCircleSegmentIntersection(intersectLine, archCircle, True)
            ' Puts the crossings in left-to-right order so that the width below comes out positive
            ' and the arc runs from left to right.
            If pointList.Item(0).X > pointList.Item(1).X Then
                Dim swapPoint As PointF = pointList.Item(0)
                pointList.Item(0) = pointList.Item(1)
                pointList.Item(1) = swapPoint
            End If

            'define the outline of the DLO
            Dim archBounds As New RectangleF(pointList.Item(0).X, pointList.Item(0).Y, pointList.Item(1).X - pointList.Item(0).X, (Me.Bounds.Top - framingWidth) - (dloArchHeight))
            ' The arch opening is the inner arc between the crossings plus the chord that closes
            ' it. Its bounds rise from the chord to Top minus framing. For example, Top 50 with
            ' framing 3 gives 47 - 31 = 16.
            Dim dloCurves(1) As Curve
            dloCurves(0) = New CircleSegment(pointList.Item(0), pointList.Item(1), archCircle.Radius, True)
            dloCurves(1) = New LineSegment(pointList.Item(0), pointList.Item(1))
            Dim dloCurveList As New List(Of Curve)(dloCurves)

            'create the arch DLO
            m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.ArcExtended, archBounds, dloCurveList, topDLOInfo))

            'create the bottom DLO
            Dim dloBounds As New RectangleF(Me.Bounds.Left + framingWidth, Me.Bounds.Bottom + framingWidth, Me.Bounds.Width - 2 * framingWidth, bottomDLOInfo.OpeningHeight - mullionWidth / 2 - framingWidth)
            ' Inset by the framing width from the left, right and base. Its height removes half a
            ' mullion and the framing from the requested opening height. For example, 12 - 1 - 3 =
            ' 8.
            m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, dloBounds, bottomDLOInfo))

            'create the center DLO
            dloBounds = New RectangleF(Me.Bounds.Left + framingWidth, Me.Bounds.Bottom + dloBounds.Height + mullionWidth + framingWidth, Me.Bounds.Width - 2 * framingWidth, centerDLOInfo.OpeningHeight - mullionWidth)
            ' Starts one full mullion above the bottom opening. With the numbers above, Y = Bottom
            ' + 8 + 2 + 3 = Bottom + 13. It gives up half a mullion at each edge, so its height is
            ' OpeningHeight - 2.
            m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, dloBounds, centerDLOInfo))

        End Sub

        ''' <summary>
        ''' The shoulders are raised ShoulderHeight above Bounds.Bottom, and the apex is at the
        ''' horizontal middle of Bounds.Top.
        ''' </summary>
        Private Sub CreateOutline(ByVal componentInfo As ComponentInfo)

            Dim shoulderHeight As Double = componentInfo.ShoulderHeight

            Dim points() As PointF = New PointF() { _
                New PointF(Me.Bounds.Left, Me.Bounds.Bottom + shoulderHeight), _
                New PointF(Me.Bounds.Left + Me.Bounds.Width / 2, Me.Bounds.Top), _
                New PointF(Me.Bounds.Right, Me.Bounds.Bottom + shoulderHeight), _
                New PointF(Me.Bounds.Right, Me.Bounds.Bottom), _
                New PointF(Me.Bounds.Left, Me.Bounds.Bottom)}

            ' This is the radius of the circle through both shoulders and the apex, so the arc
            ' passes through the apex.
            Dim radius As Double = CircleSegment.RadiusFromPoints(points(0), points(1), points(2))

            ' A closed path: the arc from the left shoulder to the right shoulder, then down the
            ' right side, across the base, and up the left side back to the start.
            Dim curves() As Curve = New Curve() {
                New CircleSegment(points(0), points(2), radius, True), _
                New LineSegment(points(2), points(3)), _
                New LineSegment(points(3), points(4)), _
                New LineSegment(points(4), points(0))}
            Me.m_drawingPath = New List(Of Curve)(curves)

        End Sub

        ''' <summary>
        ''' Order matters here. CreateOpenings reads the arch from the outline, and it adds to the
        ''' list, so both must exist before it is called.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As ComponentInfo)

            'create the drawing object
            CreateOutline(componentInfo)
            'create all of the DLO objects
            Me.m_dloList = New List(Of Component)
            ' Checked only in debug builds. In a release build a component with another drawing
            ' type is still laid out as this shape.
            Debug.Assert(componentInfo.DrawingType = DrawingTypes.Arc1W3H)
            CreateOpenings(componentInfo, New DLOPositions() {DLOPositions.Top, DLOPositions.Center, DLOPositions.Bottom})

        End Sub

    End Class
End Namespace
