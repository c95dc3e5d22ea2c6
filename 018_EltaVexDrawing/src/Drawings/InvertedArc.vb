' Builds and draws an arch-shaped framed component whose ends rest on the bottom edge of its
' bounds and whose crown touches the top middle, divided by radial mullions into the openings its
' size subclass asks for. Each constructor first lets the base class build the four-curve outline
' and an empty opening list. The sealed size subclass then asserts its drawing type and calls
' CreateOpenings with its positions in order. CreateOpenings reads both outline arcs back out of
' the shared path list, cuts each opening as a closed arc-line-arc-line loop between the framing
' and the mullions, and appends one DLO component per position. Draw draws the openings first and
' the outline curves after them.
Imports EltaVex.Drawing.DrawingElementInfo

Namespace Drawings
''' <summary>
''' Subclasses must call CreateOpenings after this class's constructor has run, because it needs
''' both private lists filled.
''' </summary>
Public MustInherit Class InvertedArc
    Inherits DrawingElements.Component
#Region "Constructor"

    ''' <summary>
    ''' CreateOutline reads Me.Bounds, so the base constructor has to set the bounds before
    ''' Initialize runs.
    ''' </summary>
    Protected Sub New(ByVal componentInfo As ComponentInfo)
        MyBase.New(componentInfo)
        Initialize(componentInfo)
    End Sub

    Protected Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
        MyBase.New(x, y, componentInfo)
        Initialize(componentInfo)
    End Sub

#End Region


#Region "Draw"

    Public Overrides Sub Draw(ByVal Surface As IDraw)
        ' Only a component that is not a mull component sets the surface extents to its own
        ' Bounds; otherwise the extents stay as they were.
        If Not IsMullComponent Then
            Surface.SetDrawingExtents(Bounds)
        End If

        'draw DLO
        For Each DLO As DrawingElements.Component In m_dloList
            DLO.Draw(Surface)
        Next
        For Each SubPath As Geometry.Curve In m_drawingPath
            SubPath.Draw(Surface)
        Next
    End Sub

#End Region

    ''' <summary>
    ''' Preconditions: m_drawingPath holds the outline with its arcs at indexes 0 and 2, m_dloList
    ''' exists, dloPositions has at least one entry, and every position is a key of
    ''' DLOInfoCollection. With no positions, the assignment to index 0 of the edge arrays fails.
    ''' </summary>
    Protected Sub CreateOpenings(ByVal componentInfo As ComponentInfo, ByVal dloPositions As DLO.DLOPositions())
        ' The framing width, not RadialWidth, insets the opening arcs and the bottom line;
        ' RadialWidth only sizes the outline and shifts the mullion probe points.
        Dim radialWidth As Double = componentInfo.FramingWidth

        Dim framingSpiner As Geometry.LineSegment
        Dim mullionWidth As Double = componentInfo.MullionWidth
        Dim dlonum As Integer = dloPositions.Length

        Dim midP As Geometry.PointF
        Dim currentAngle As Double
        Dim parameterAngle As Double
        Dim outerCircularSegment, innerArcSeg As Geometry.CircleSegment
        Dim center As Geometry.PointF
        Dim outerArc As Geometry.CircleSegment = CType(Me.m_drawingPath(0), Geometry.CircleSegment)
        ' The circle concentric with the outer arc, one framing width smaller, carries the opening
        ' corners next to the outer arc.
        innerArcSeg = New Geometry.CircleSegment(outerArc.Center, outerArc.Radius - radialWidth)

        Dim innerArc As Geometry.CircleSegment = CType(Me.m_drawingPath(2), Geometry.CircleSegment)
        ' The circle concentric with the inner arc, one framing width larger, carries the corners
        ' next to the inner arc.
        outerCircularSegment = New Geometry.CircleSegment(innerArc.Center, innerArc.Radius + radialWidth)
        Dim bottomY As Double = Me.Bounds.Bottom + radialWidth
        ' This horizontal line, one framing width off the bottom edge, is where the two end
        ' openings stop. Each circle must cross it twice, or the (0) and (1) indexing below fails.
        Dim bottomLine As New Geometry.LineSegment(Me.Bounds.Left, bottomY, Me.Bounds.Right, bottomY)
        Dim interiorPointsFromTop As List(Of Geometry.PointF) = Geometry.Calc.LineCircleSegmentIntersection(bottomLine, innerArcSeg, True)
        Dim exteriorPointsFromTop As List(Of Geometry.PointF) = Geometry.Calc.LineCircleSegmentIntersection(bottomLine, outerCircularSegment, True)

        ' Sorting each pair by X makes index 0 the lower-X end, used by the first opening, and
        ' index 1 the higher-X end, used by the last.
        If interiorPointsFromTop(0).X > interiorPointsFromTop(1).X Then
            Dim temp As Geometry.PointF = interiorPointsFromTop(0)
            interiorPointsFromTop(0) = interiorPointsFromTop(1)
            interiorPointsFromTop(1) = temp
        End If
        If exteriorPointsFromTop(0).X > exteriorPointsFromTop(1).X Then
            Dim temp As Geometry.PointF = exteriorPointsFromTop(0)
            exteriorPointsFromTop(0) = exteriorPointsFromTop(1)
            exteriorPointsFromTop(1) = temp
        End If
        ' Both circles are cut down to arcs that run only between their two crossings, so the
        ' trimming below cannot land on the part of a circle below the line.
        innerArcSeg = New Geometry.CircleSegment(interiorPointsFromTop(0), interiorPointsFromTop(1), innerArcSeg.Radius, True)
        outerCircularSegment = New Geometry.CircleSegment(exteriorPointsFromTop(0), exteriorPointsFromTop(1), outerCircularSegment.Radius, True)
        Dim OuterArcLineSegment As Geometry.LineSegment() = New Geometry.LineSegment(dlonum - 1) {}
        Dim InnerArcLineSegment As Geometry.LineSegment() = New Geometry.LineSegment(dlonum - 1) {}

        ' For example, a sweep of 180 with three positions gives a step of 60, and the two
        ' mullions sit at start + 120 and start + 60.
        parameterAngle = outerArc.SweepAngle / dlonum
        currentAngle = outerArc.StartAngle + outerArc.SweepAngle
        ' Every mullion is aimed at the middle of the bottom edge.
        center = New Geometry.PointF(Bounds.Left + Bounds.Width / 2, Bounds.Bottom)

        ' The first opening's lower-X edge is the left framing end itself, so it is never trimmed.
        OuterArcLineSegment(0) = New Geometry.LineSegment(interiorPointsFromTop(0), exteriorPointsFromTop(0))
        For i As Integer = 0 To dlonum - 2
            currentAngle -= parameterAngle
            ' Each mullion runs from the outer arc at the current angle to the bottom middle. Its
            ' two edges are copies offset half the mullion width to either side, chosen by probe
            ' points moved RadialWidth / 3 in X from its midpoint, then lengthened by 100 so that
            ' they reach both circles.
            framingSpiner = New Geometry.LineSegment(outerArc.ParameterToPoint(currentAngle), center)
            midP = New Geometry.PointF(framingSpiner.Midpoint.X + componentInfo.RadialWidth / 3, framingSpiner.Midpoint.Y)
            ' The +X edge becomes the lower-X side of opening i + 1 and the -X edge the higher-X
            ' side of opening i, so opening i always lies between OuterArcLineSegment(i) and
            ' InnerArcLineSegment(i).
            OuterArcLineSegment(i + 1) = Geometry.Calc.ExtendLine(Geometry.Calc.LineParallelPointDistance(framingSpiner, midP, mullionWidth / 2), 100)

            midP = New Geometry.PointF(framingSpiner.Midpoint.X - componentInfo.RadialWidth / 3, framingSpiner.Midpoint.Y)
            InnerArcLineSegment(i) = Geometry.Calc.ExtendLine(Geometry.Calc.LineParallelPointDistance(framingSpiner, midP, mullionWidth / 2), 100)
        Next
        ' The last opening's higher-X edge is the right framing end.
        InnerArcLineSegment(dlonum - 1) = New Geometry.LineSegment(interiorPointsFromTop(1), exteriorPointsFromTop(1))

        'extend all line
        For i As Integer = 0 To OuterArcLineSegment.Length - 1
            ' The first outer edge and the last inner edge are already exact framing ends, so only
            ' the mullion edges are trimmed.
            If i > 0 Then
                ' The swap gives every mullion edge its larger-Y point in P0 before trimming. Only
                ' the first crossing returned is kept: P0 goes onto innerArcSeg and P1 onto
                ' outerCircularSegment.
                If OuterArcLineSegment(i).P1.Y > OuterArcLineSegment(i).P0.Y Then
                    Dim temp As Geometry.PointF = OuterArcLineSegment(i).P1
                    OuterArcLineSegment(i).P1 = OuterArcLineSegment(i).P0
                    OuterArcLineSegment(i).P0 = temp
                End If
                OuterArcLineSegment(i).P0 = Geometry.Calc.LineCircleSegmentIntersection(OuterArcLineSegment(i), innerArcSeg, True)(0)
                OuterArcLineSegment(i).P1 = Geometry.Calc.LineCircleSegmentIntersection(OuterArcLineSegment(i), outerCircularSegment, True)(0)
            End If

            If i < OuterArcLineSegment.Length - 1 Then
                If InnerArcLineSegment(i).P1.Y > InnerArcLineSegment(i).P0.Y Then
                    Dim temp As Geometry.PointF = InnerArcLineSegment(i).P1
                    InnerArcLineSegment(i).P1 = InnerArcLineSegment(i).P0
                    InnerArcLineSegment(i).P0 = temp
                End If
                InnerArcLineSegment(i).P0 = Geometry.Calc.LineCircleSegmentIntersection(InnerArcLineSegment(i), innerArcSeg, True)(0)
                InnerArcLineSegment(i).P1 = Geometry.Calc.LineCircleSegmentIntersection(InnerArcLineSegment(i), outerCircularSegment, True)(0)
            End If
        Next


        Dim dloPoints As Geometry.PointF()
        Dim dloSegments As Geometry.Curve()
        For i As Integer = 0 To OuterArcLineSegment.Length - 1

            ' Corners 0 and 1 lie on innerArcSeg and corners 2 and 3 on outerCircularSegment, so
            ' the four curves below close into one loop: arc, edge, arc, edge, back to corner 0.
            dloPoints = New Geometry.PointF(3) {}

            dloPoints(0) = OuterArcLineSegment(i).P0
            dloPoints(1) = InnerArcLineSegment(i).P0
            dloPoints(2) = InnerArcLineSegment(i).P1
            dloPoints(3) = OuterArcLineSegment(i).P1


            dloSegments = New Geometry.Curve(3) {}
            dloSegments(0) = New Geometry.CircleSegment(dloPoints(0), dloPoints(1), innerArcSeg.Radius, True)
            dloSegments(1) = New Geometry.LineSegment(dloPoints(1), dloPoints(2))
            dloSegments(2) = New Geometry.CircleSegment(dloPoints(2), dloPoints(3), outerCircularSegment.Radius, True)
            dloSegments(3) = New Geometry.LineSegment(dloPoints(3), dloPoints(0))

            Dim segments As New List(Of Geometry.Curve)(dloSegments)

            ' Position i is matched to the i-th opening from low X to high X, so each subclass
            ' must list its positions in that order.
            Dim dloInfo As DLOInfo = componentInfo.DLOInfoCollection(dloPositions(i))

            Dim xMin, yMin, xMax, yMax, x, y As Double

            ' The box is taken from the four corner points only.
            xMin = Math.Min(dloPoints(0).X, dloPoints(3).X)
            x = Math.Min(dloPoints(1).X, dloPoints(2).X)
            xMin = Math.Min(xMin, x)

            xMax = Math.Max(dloPoints(0).X, dloPoints(3).X)
            x = Math.Max(dloPoints(1).X, dloPoints(2).X)
            xMax = Math.Max(xMax, x)

            yMin = Math.Min(dloPoints(0).Y, dloPoints(3).Y)
            y = Math.Min(dloPoints(1).Y, dloPoints(2).Y)
            yMin = Math.Min(yMin, y)

            yMax = Math.Max(dloPoints(0).Y, dloPoints(3).Y)
            y = Math.Max(dloPoints(1).Y, dloPoints(2).Y)
            yMax = Math.Max(yMax, y)

            ' With a single opening, all four corners are framing end points on the bottom line,
            ' so yMin equals yMax. The box height is then stretched to reach Bounds.Top minus the
            ' framing width.
            If yMin = yMax Then
                yMax = Me.Bounds.Top - radialWidth
            End If

            Dim dloBounds As New Geometry.RectangleF(xMin, yMin, xMax - xMin, yMax - yMin)
            m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.InvertedArc, dloBounds, segments, dloInfo))
        Next
    End Sub

#Region "Initialization"

    ''' <summary>
    ''' The outer radius is that of the circle through both bottom corners and the top middle. With
    ''' half-width a and height h it is (h² + a²) / (2h); for example, a width of 120 and a height
    ''' of 30 give (900 + 3600) / 60 = 75. The path order outer arc, right edge, inner arc, left
    ''' edge closes the outline, and CreateOpenings relies on the arcs sitting at indexes 0 and 2.
    ''' </summary>
    Private Sub CreateOutline(ByVal componentInfo As ComponentInfo)
        Dim outerRadius, innerRadius As Double
        Dim pts(4) As Geometry.PointF

        pts(0) = New Geometry.PointF(Me.Bounds.Left, Me.Bounds.Bottom)              'Lower Left
        pts(1) = New Geometry.PointF(Me.Bounds.Left + Me.Bounds.Width / 2, Me.Bounds.Top)       'Top middle
        pts(2) = New Geometry.PointF(Me.Bounds.Right, Me.Bounds.Bottom)             'Lower Right
        pts(3) = New Geometry.PointF(Me.Bounds.Left + componentInfo.RadialWidth, Me.Bounds.Bottom)   'Lower Left-Radial Width
        pts(4) = New Geometry.PointF(Me.Bounds.Right - componentInfo.RadialWidth, Me.Bounds.Bottom)  'Lower Right-Radial Width

        'get the radii of the heads
        outerRadius = Geometry.CircleSegment.RadiusFromPoints(pts(0), pts(1), pts(2))
        ' The inner arc keeps the same centre line and is thinner by RadialWidth; for example, 75
        ' - 10 = 65.
        innerRadius = outerRadius - componentInfo.RadialWidth

        'create component subpaths
        Me.m_drawingPath = New List(Of Geometry.Curve)(New Geometry.Curve() {
            New Geometry.CircleSegment(pts(0), pts(2), outerRadius, True),      'Outer Arc
            New Geometry.LineSegment(pts(2), pts(4)),                           'Right Framing Member
            New Geometry.CircleSegment(pts(4), pts(3), innerRadius, True),      'Inner arc
            New Geometry.LineSegment(pts(3), pts(0))                            'Left framing member
        })
    End Sub

    ''' <summary>
    ''' The outline must be built before any subclass calls CreateOpenings, which casts its entries
    ''' back to arcs.
    ''' </summary>
    Private Sub Initialize(ByVal componentInfo As ComponentInfo)
        CreateOutline(componentInfo)
        Me.m_dloList = New List(Of DrawingElements.Component)()
    End Sub

#End Region

    ''' <summary>
    ''' Filled only by CreateOpenings, with one DLO component per position; Draw draws them before
    ''' the outline.
    ''' </summary>
    Private m_dloList As List(Of DrawingElements.Component)
    ''' <summary>
    ''' The four outline curves from CreateOutline, in loop order.
    ''' </summary>
    Private m_drawingPath As List(Of Geometry.Curve)
End Class


#Region "Inverted Arc Sizes"

''' <summary>
''' Each size subclass differs only in its drawing type and the ordered positions it passes; the
''' number of positions is the number of openings.
''' </summary>
<DrawingType(Drawings.DrawingTypes.InvertedArc1W)> _
Friend NotInheritable Class InvertedArc1W
    Inherits InvertedArc

    Public Sub New(ByVal componentInfo As ComponentInfo)
        MyBase.New(componentInfo)
        Me.Initialize(componentInfo)
    End Sub

    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
        MyBase.New(x, y, componentInfo)
        Me.Initialize(componentInfo)
    End Sub

    Private Const thisDrawingType As Drawings.DrawingTypes = Drawings.DrawingTypes.InvertedArc1W
    Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
        ' Debug.Assert checks the match only in debug builds; in other builds a mismatched
        ' ComponentInfo is used as given.
        Debug.Assert(componentInfo.DrawingType = thisDrawingType)
        ' A single Center opening takes the flat-box branch in CreateOpenings, because all its
        ' corners lie on the bottom line.
        Me.CreateOpenings(componentInfo, New DLO.DLOPositions() {DLO.DLOPositions.Center})
    End Sub
End Class

<DrawingType(Drawings.DrawingTypes.InvertedArc2W)> _
Friend NotInheritable Class InvertedArc2W
    Inherits InvertedArc

    Public Sub New(ByVal componentInfo As ComponentInfo)
        MyBase.New(componentInfo)
        Me.Initialize(componentInfo)
    End Sub

    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
        MyBase.New(x, y, componentInfo)
        Me.Initialize(componentInfo)
    End Sub

    Private Const thisDrawingType As Drawings.DrawingTypes = Drawings.DrawingTypes.InvertedArc2W
    Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
        Debug.Assert(componentInfo.DrawingType = thisDrawingType)
        ' Two positions give one mullion at the middle of the sweep.
        Me.CreateOpenings(componentInfo, New DLO.DLOPositions() {DLO.DLOPositions.Left, DLO.DLOPositions.Right})
    End Sub
End Class


<DrawingType(Drawings.DrawingTypes.InvertedArc3W)> _
Friend NotInheritable Class InvertedArc3W
    Inherits InvertedArc

    Public Sub New(ByVal componentInfo As ComponentInfo)
        MyBase.New(componentInfo)
        Me.Initialize(componentInfo)
    End Sub

    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
        MyBase.New(x, y, componentInfo)
        Me.Initialize(componentInfo)
    End Sub

    Private Const thisDrawingType As Drawings.DrawingTypes = Drawings.DrawingTypes.InvertedArc3W
    Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
        Debug.Assert(componentInfo.DrawingType = thisDrawingType)
        Me.CreateOpenings(componentInfo, New DLO.DLOPositions() {DLO.DLOPositions.Left, DLO.DLOPositions.Center, DLO.DLOPositions.Right})
    End Sub
End Class

<DrawingType(Drawings.DrawingTypes.InvertedArc4W)> _
Friend NotInheritable Class InvertedArc4W
    Inherits InvertedArc

    Public Sub New(ByVal componentInfo As ComponentInfo)
        MyBase.New(componentInfo)
        Me.Initialize(componentInfo)
    End Sub

    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
        MyBase.New(x, y, componentInfo)
        Me.Initialize(componentInfo)
    End Sub

    Private Const thisDrawingType As Drawings.DrawingTypes = Drawings.DrawingTypes.InvertedArc4W
    Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
        Debug.Assert(componentInfo.DrawingType = thisDrawingType)
        ' Four positions give three mullions, each a quarter of the sweep apart.
        Me.CreateOpenings(componentInfo, New DLO.DLOPositions() {DLO.DLOPositions.Left, DLO.DLOPositions.CenterLeft, DLO.DLOPositions.CenterRight, DLO.DLOPositions.Right})
    End Sub
End Class
#End Region
End Namespace
