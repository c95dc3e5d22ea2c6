' Draws pointed-arch windows: two circular arcs meet at an apex on the top edge, above vertical
' sides that rise to a shoulder height, and the shape closes along the bottom. The abstract base
' builds that outline from Bounds, ShoulderHeight and Radius, along with an empty opening list.
' The sealed subclass then calls CreateOpenings, which moves every edge in by the framing width to
' get the glass outline and adds one centre opening. Draw sets extents, paints the opening, then
' draws the outline over it.
Option Strict On

Namespace Drawings
    Public MustInherit Class Gothic
        Inherits DrawingElements.Component

        ''' <summary>
        ''' Openings; empty until CreateOpenings adds the centre DLO.
        ''' </summary>
        Private m_dloList As Collections.Generic.List(Of DrawingElements.Component)
        ''' <summary>
        ''' Outline in fixed order: left arc, right arc, right side, bottom, left side;
        ''' CreateOpenings casts items 0 and 1 to CircleSegment, so that order must be kept.
        ''' </summary>
        Private m_drawingPath As Collections.Generic.List(Of Geometry.Curve)

        Protected Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        Protected Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Overrides Sub Draw(ByVal Surface As IDraw)
            If Not Me.IsMullComponent Then
                Surface.SetDrawingExtents(Me.Bounds)
            End If
            For Each dlo As DrawingElements.Component In m_dloList
                dlo.Draw(Surface)
            Next

            For Each curve As Geometry.Curve In m_drawingPath
                curve.Draw(Surface)
            Next
        End Sub

        Protected Sub CreateOpenings(ByVal componentInfo As DrawingElementInfo.ComponentInfo, ByVal dloPositions() As DLO.DLOPositions)
            Dim framingWidth As Double = componentInfo.FramingWidth
            Dim mullionWidth As Double = componentInfo.MullionWidth

            ' Inner arcs share the outer arcs' centres with the radius reduced by framingWidth,
            ' giving a frame of constant width along the curves.
            Dim outerCircleA As Geometry.CircleSegment = DirectCast(m_drawingPath(0), Geometry.CircleSegment)
            Dim innerCircleA As Geometry.CircleSegment = New Geometry.CircleSegment(outerCircleA.Center, outerCircleA.Radius - framingWidth)
            Dim outerCircleB As Geometry.CircleSegment = DirectCast(m_drawingPath(1), Geometry.CircleSegment)
            Dim innerCircleB As Geometry.CircleSegment = New Geometry.CircleSegment(outerCircleB.Center, outerCircleB.Radius - framingWidth)

            ' Inner side edges sit framingWidth in from left and right and first reach up to
            ' Bounds.Top so they cross the inner arcs; with Bounds 0..100 wide and framingWidth 5
            ' they run at x 5 and x 95.
            Dim yPrim As Double = Me.Bounds.Bottom + framingWidth
            Dim leftSideSeg As Geometry.LineSegment = New Geometry.LineSegment(Me.Bounds.Left + framingWidth, yPrim, Me.Bounds.Left + framingWidth, Me.Bounds.Top)
            Dim rightSideSeg As Geometry.LineSegment = New Geometry.LineSegment(Me.Bounds.Right - framingWidth, yPrim, Me.Bounds.Right - framingWidth, Me.Bounds.Top)

            ' Each side is cut where it meets its own inner arc, keeping the highest crossing, so
            ' it ends at the inner shoulder.
            leftSideSeg.P1 = Geometry.Calc.TopPoint(Geometry.Calc.LineCircleSegmentIntersection(leftSideSeg, innerCircleA, True))
            rightSideSeg.P1 = Geometry.Calc.TopPoint(Geometry.Calc.LineCircleSegmentIntersection(rightSideSeg, innerCircleB, True))

            ' The inner apex is the higher of the two points where the inner circles cross.
            Dim topPoint As Geometry.PointF = Geometry.Calc.TopPoint(Geometry.Calc.CircleCircleIntersection(innerCircleA, innerCircleB))

            ' Same five-point layout as CreateOutline uses: left shoulder, apex, right shoulder,
            ' bottom right, bottom left.
            Dim pts() As Geometry.PointF = New Geometry.PointF() {leftSideSeg.P1, topPoint, rightSideSeg.P1, rightSideSeg.P0, leftSideSeg.P0}

            ' Arcs take the inner radii so they stay concentric with the outer arcs.
            Dim windowPath() As Geometry.Curve = New Geometry.Curve() {New Geometry.CircleSegment(pts(0), pts(1), innerCircleA.Radius, True), New Geometry.CircleSegment(pts(1), pts(2), innerCircleB.Radius, True), _
                                                                       New Geometry.LineSegment(pts(2), pts(3)), New Geometry.LineSegment(pts(3), pts(4)), New Geometry.LineSegment(pts(4), pts(0))}
            Dim lst As List(Of Geometry.Curve) = New List(Of Geometry.Curve)(windowPath)

            ' One centre opening is made whatever dloPositions holds, so componentInfo needs a
            ' DLOInfo under the Center key.
            Dim dloInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Center)
            ' Opening bounds are the component bounds inset by framingWidth on every side.
            m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Gothic, Geometry.RectangleF.Inflate(Me.Bounds, -framingWidth, -framingWidth), lst, dloInfo))
        End Sub

        Private Sub CreateOutline(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Dim shoulderHeight As Double = componentInfo.ShoulderHeight
            Dim radius As Double = componentInfo.Radius
            ' Shoulders sit shoulderHeight above the bottom and the apex at mid-width on the top
            ' edge; for Bounds 0..100 wide, 0..150 high and shoulderHeight 100 these are (0,100),
            ' (50,150) and (100,100).
            Dim pts() As Geometry.PointF = New Geometry.PointF() {New Geometry.PointF(Me.Bounds.Left, Me.Bounds.Bottom + shoulderHeight), New Geometry.PointF(Me.Bounds.Left + (Me.Bounds.Width * 0.5F), Me.Bounds.Top), _
                                                                  New Geometry.PointF(Me.Bounds.Right, Me.Bounds.Bottom + shoulderHeight), New Geometry.PointF(Me.Bounds.Right, Me.Bounds.Bottom), _
                                                                  New Geometry.PointF(Me.Bounds.Left, Me.Bounds.Bottom)}
            ' Both arcs use the same radius, so the arch is symmetric; a circle through a shoulder
            ' and the apex exists only if the radius is at least half their distance apart.
            m_drawingPath = New List(Of Geometry.Curve)(New Geometry.Curve() {New Geometry.CircleSegment(pts(0), pts(1), radius, True), New Geometry.CircleSegment(pts(1), pts(2), radius, True), _
                                                                              New Geometry.LineSegment(pts(2), pts(3)), New Geometry.LineSegment(pts(3), pts(4)), New Geometry.LineSegment(pts(4), pts(0))})
        End Sub

        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            ' The outline must come first because CreateOpenings reads its first two curves.
            CreateOutline(componentInfo)
            m_dloList = New List(Of DrawingElements.Component)
        End Sub
    End Class

    <DrawingType(DrawingTypes.Gothic)> _
    Friend NotInheritable Class Gothic1W
        Inherits Gothic
        Private Shadows Const thisDrawingType As DrawingTypes = DrawingTypes.Gothic

        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            ' The base constructor has already built the outline and the opening list by this
            ' point.
            Initialize(componentInfo)
        End Sub

        Private Overloads Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingTypes.Gothic)
            ' Requests the centre opening.
            MyBase.CreateOpenings(componentInfo, New DLO.DLOPositions() {DLO.DLOPositions.Center})
        End Sub
    End Class
End Namespace
