Imports EltaVex.QuickQuote.QQDraw.DrawingElements

Namespace Drawings
''' <summary>
''' Base for inverted arc units. The base constructor builds the outline, and each derived class
''' then calls CreateOpenings with one DLO position per opening, listed left to right.
''' </summary>
Public MustInherit Class InvertedArc
    Inherits Component

#Region " Member Variables "

    Private dloList As ComponentCollection
    Private drawingPath As Geometry.Curves

#End Region

#Region " Methods "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''   Create a new instance of the <see cref="InvertedArc" /> object.
    ''' </summary>
    ''' <param name="componentInfo">Component info</param>
    ''' -----------------------------------------------------------------------------
    Protected Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
        MyBase.New(componentInfo)
        Initialize(componentInfo)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''   Create a new instance of the <see cref="InvertedArc" /> object.
    ''' </summary>
    ''' <param name="x">Distance from parent offset point.</param>
    ''' <param name="y">Distance from parent offset point.</param>
    ''' <param name="componentInfo">Component info</param>
    ''' -----------------------------------------------------------------------------
    Protected Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
        MyBase.New(x, y, componentInfo)
        Initialize(componentInfo)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <exclude />
    ''' -----------------------------------------------------------------------------
    Public Overrides Sub Draw(ByVal Surface As IDraw)
        If Not Me.IsMullComponent Then Surface.SetDrawingExtents(Me.Bounds)
        ' Openings are drawn before the outline, so the frame lines are painted over the glass.
        Dim loopComponent As Component
        For Each loopComponent In dloList
            loopComponent.Draw(Surface)
        Next
        Dim currentPathComponent As Geometry.Curve
        For Each currentPathComponent In drawingPath
            currentPathComponent.Draw(Surface)
        Next
    End Sub

    ''' <summary>
    ''' Splits the band between the outer and inner arcs, inset by the framing width, into
    ''' dloPositions.Length openings separated by radial mullions. drawingPath must already hold the
    ''' outline. dloPositions(i) labels the i-th opening counted from the left.
    ''' </summary>
    Protected Sub CreateOpenings(ByVal componentInfo As DrawingElementInfo.ComponentInfo, ByVal dloPositions() As DLO.DLOPosition)
        Dim snapPoint As Geometry.PointF
        Dim outerArc As Geometry.CircleSegment
        Dim averageLine As Geometry.LineSegment
        Dim innerArc As Geometry.CircleSegment
        Dim baseOffset As Double
        Dim baseLines() As Geometry.LineSegment
        Dim topLines() As Geometry.LineSegment
        Dim framingWidth As Double = componentInfo.FramingWidth
        Dim averageLineNormalized As Geometry.LineSegment
        Dim mullionWidth As Double = componentInfo.MullionWidth
        Dim dloCount As Integer = dloPositions.Length
        Dim averageLineSnapPoint As Geometry.PointF
        Dim currentAngle As Double
        Dim angleIncrement As Double
        Dim outerIntersects() As Geometry.PointF
        Dim innerIntersects() As Geometry.PointF

        ' Index 0 is the outer arc and index 2 the inner arc, in the order CreateOutline builds
        ' them. Reordering that path breaks these casts.
        outerArc = DirectCast(Me.drawingPath(0), Geometry.CircleSegment)
        ' The framing insets both arcs into the band: the outer circle shrinks and the inner
        ' circle grows by framingWidth.
        Dim outerArcFull As Geometry.CircleSegment = New Geometry.CircleSegment( _
                                                        outerArc.Center, _
                                                        outerArc.Radius - framingWidth)
        innerArc = DirectCast(Me.drawingPath(2), Geometry.CircleSegment)
        Dim innerArcFull As Geometry.CircleSegment = New Geometry.CircleSegment( _
                                                        innerArc.Center, _
                                                        innerArc.Radius + framingWidth)

        'create a line that intersects the base of the inverted arc
        baseOffset = Me.Bounds.Bottom + framingWidth
        ' This line spans only the bounds width. Both inset circles must cross it twice, because
        ' indexes 0 and 1 are read below without a check.
        averageLine = New Geometry.LineSegment( _
                                Me.Bounds.Left, _
                                baseOffset, _
                                Me.Bounds.Right, _
                                baseOffset)

        'find the intersections with the arcs
        outerIntersects = Geometry.Calc.LineCircleSegmentIntersection(averageLine, outerArcFull, True, True)
        innerIntersects = Geometry.Calc.LineCircleSegmentIntersection(averageLine, innerArcFull, True, True)

        'sort the points
        Dim intersectPointSwap As Geometry.PointF

        ' Leftmost-first order makes index 0 the left end of each arc. The first opening's left
        ' edge and the rebuilt arcs rely on this.
        If outerIntersects(0).X > outerIntersects(1).X Then
            'swap them so the leftmost is first
            intersectPointSwap = outerIntersects(0)
            outerIntersects(0) = outerIntersects(1)
            outerIntersects(1) = intersectPointSwap
        End If
        If innerIntersects(0).X > innerIntersects(1).X Then
            'swap them so the leftmost is first
            intersectPointSwap = innerIntersects(0)
            innerIntersects(0) = innerIntersects(1)
            innerIntersects(1) = intersectPointSwap
        End If

        'recreate arcs that are truncated
        outerArcFull = New Geometry.CircleSegment(outerIntersects(0), outerIntersects(1), outerArcFull.Radius, True)
        innerArcFull = New Geometry.CircleSegment(innerIntersects(0), innerIntersects(1), innerArcFull.Radius, True)

        ' baseLines(i) is the left edge and topLines(i) the right edge of opening i.
        ReDim baseLines(dloCount - 1)
        ReDim topLines(dloCount - 1)

        'get the angle increment for each point
        angleIncrement = outerArc.SweepAngle / dloCount
        ' Mullions are placed from the end of the sweep backwards. With sweep S and 3 openings
        ' they fall at StartAngle + 2S/3 and StartAngle + S/3. With one opening the loop below
        ' does not run.
        currentAngle = outerArc.StartAngle + outerArc.SweepAngle
        ' Each mullion centre line runs from its point on the outer arc toward this point.
        averageLineSnapPoint = New Geometry.PointF(Me.Bounds.Left + Me.Bounds.Width / 2, Me.Bounds.Bottom)
        'base the first line on the leftmost intersection points
        baseLines(0) = New Geometry.LineSegment(outerIntersects(0), innerIntersects(0))

        ' Each pass turns one mullion into two edges: the right edge of opening columnIndex and
        ' the left edge of the next opening.
        For columnIndex As Integer = 0 To dloCount - 2
            'get the angle for the current line intersection
            currentAngle = currentAngle - angleIncrement

            'find the point that the line should intersect
            averageLine = New Geometry.LineSegment(outerArc.ParameterToPoint(currentAngle), averageLineSnapPoint)

            'create a new parallel point that is the mullion width away from the points
            snapPoint = New Geometry.PointF(averageLine.Midpoint.X + componentInfo.RadialWidth / 3, averageLine.Midpoint.Y)
            ' The snap points at plus and minus RadialWidth / 3 sit on opposite sides of the
            ' centre line. Each edge is placed mullionWidth / 2 from that line toward its snap
            ' point.
            averageLineNormalized = Geometry.Calc.LineParallelPointDistance(averageLine, snapPoint, mullionWidth / 2)

            'extend the line to intersect the base and top
            baseLines(columnIndex + 1) = Geometry.Calc.ExtendLine(averageLineNormalized, 100)

            snapPoint = New Geometry.PointF(averageLine.Midpoint.X - componentInfo.RadialWidth / 3, averageLine.Midpoint.Y)
            averageLineNormalized = Geometry.Calc.LineParallelPointDistance(averageLine, snapPoint, mullionWidth / 2)

            'extend the line to intersect the base and top
            topLines(columnIndex) = Geometry.Calc.ExtendLine(averageLineNormalized, 100)
        Next 'columnIndex
        'base the last line on the rightmost intersection points
        topLines(dloCount - 1) = New Geometry.LineSegment(outerIntersects(1), innerIntersects(1))

        'truncate the lines at the arcs

        For columnIndex As Integer = 0 To baseLines.Length - 1
            ' baseLines(0) and the last topLines entry were built on the arcs already, so only the
            ' mullion edges are truncated.
            If columnIndex > 0 Then
                'check the order of the points on the base line
                If baseLines(columnIndex).P1.Y > baseLines(columnIndex).P0.Y Then
                    'flip the points
                    snapPoint = baseLines(columnIndex).P1
                    baseLines(columnIndex).P1 = baseLines(columnIndex).P0
                    baseLines(columnIndex).P0 = snapPoint
                End If
                ' P0 was first set to the end with the larger Y, so every edge runs the same way
                ' before the first intersection is taken. P0 lands on the outer arc and P1 on the
                ' inner arc.
                baseLines(columnIndex).P0 = Geometry.Calc.LineCircleSegmentIntersection(baseLines(columnIndex), outerArcFull, True, False)(0)
                baseLines(columnIndex).P1 = Geometry.Calc.LineCircleSegmentIntersection(baseLines(columnIndex), innerArcFull, True, False)(0)
            End If
            If columnIndex < baseLines.Length - 1 Then
                'check the order of the points on the top line
                If topLines(columnIndex).P1.Y > topLines(columnIndex).P0.Y Then
                    'flip the points
                    snapPoint = topLines(columnIndex).P1
                    topLines(columnIndex).P1 = topLines(columnIndex).P0
                    topLines(columnIndex).P0 = snapPoint
                End If
                topLines(columnIndex).P0 = Geometry.Calc.LineCircleSegmentIntersection(topLines(columnIndex), outerArcFull, True, False)(0)
                topLines(columnIndex).P1 = Geometry.Calc.LineCircleSegmentIntersection(topLines(columnIndex), innerArcFull, True, False)(0)
            End If
        Next

        Dim myColumnDLOInfo As DrawingElementInfo.DLOInfo

        For columnIndex As Integer = 0 To baseLines.Length - 1
            ' Corners run outer left, outer right, inner right, inner left, and the path below
            ' follows them as a closed loop.
            Dim dloBasePoints() As Geometry.PointF = { _
                baseLines(columnIndex).P0, _
                topLines(columnIndex).P0, _
                topLines(columnIndex).P1, _
                baseLines(columnIndex).P1}

            Dim dloPath As New Geometry.Curves
            Dim curvePath(3) As Geometry.Curve
            ' The outer arc runs left to right and the inner arc back right to left, which keeps
            ' the four curves joined end to end.
            curvePath(0) = New Geometry.CircleSegment(dloBasePoints(0), dloBasePoints(1), outerArcFull.Radius, True)
            curvePath(1) = New Geometry.LineSegment(dloBasePoints(1), dloBasePoints(2))
            curvePath(2) = New Geometry.CircleSegment(dloBasePoints(2), dloBasePoints(3), innerArcFull.Radius, True)
            curvePath(3) = New Geometry.LineSegment(dloBasePoints(3), dloBasePoints(0))
            dloPath = New Geometry.Curves(curvePath)

            myColumnDLOInfo = componentInfo.DLOInfoCollection(dloPositions(columnIndex))

            ' maxX and maxY take the smallest corner coordinates and minX and minY the largest, so
            ' minX - maxX and minY - maxY are never negative.
            Dim maxX As Double = Math.Min(dloBasePoints(0).X, dloBasePoints(3).X)
            Dim tempValue As Double = Math.Min(dloBasePoints(1).X, dloBasePoints(2).X)
            maxX = Math.Min(maxX, tempValue)

            Dim minX As Double = Math.Max(dloBasePoints(0).X, dloBasePoints(3).X)
            tempValue = Math.Max(dloBasePoints(1).X, dloBasePoints(2).X)
            minX = Math.Max(minX, tempValue)

            Dim maxY As Double = Math.Min(dloBasePoints(0).Y, dloBasePoints(3).Y)
            tempValue = Math.Min(dloBasePoints(1).Y, dloBasePoints(2).Y)
            maxY = Math.Min(maxY, tempValue)
            Dim minY As Double = Math.Max(dloBasePoints(0).Y, dloBasePoints(3).Y)
            tempValue = Math.Max(dloBasePoints(1).Y, dloBasePoints(2).Y)
            minY = Math.Max(minY, tempValue)

            'correct for a zero height.
            If maxY = minY Then minY = Me.Bounds.Top - framingWidth

            Dim borderBounds As Geometry.RectangleF = New Geometry.RectangleF(maxX, maxY, minX - maxX, minY - maxY)
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.InvertedArc, borderBounds, dloPath, myColumnDLOInfo))
        Next
    End Sub

    ''' <summary>
    ''' The outer arc passes through the bottom left, top centre and bottom right of the bounds. The
    ''' inner arc ends RadialWidth in from each side along the bottom.
    ''' </summary>
    Private Sub CreateOutline(ByRef componentInfo As DrawingElementInfo.ComponentInfo)
        Dim radius As Double
        Dim outerRadius As Double
        Dim points(4) As Geometry.PointF

        points(0) = New Geometry.PointF(Me.Bounds.Left, Me.Bounds.Bottom)
        points(1) = New Geometry.PointF(Me.Bounds.Left + Me.Bounds.Width / 2, Me.Bounds.Top)
        points(2) = New Geometry.PointF(Me.Bounds.Right, Me.Bounds.Bottom)
        points(3) = New Geometry.PointF(Me.Bounds.Left + componentInfo.RadialWidth, Me.Bounds.Bottom)
        points(4) = New Geometry.PointF(Me.Bounds.Right - componentInfo.RadialWidth, Me.Bounds.Bottom)

        'create the outer arc
        outerRadius = Geometry.CircleSegment.RadiusFromPoints(points(0), points(1), points(2))
        ' Bounds 100 wide and 20 high give an outer radius of (20² + 50²) / (2 · 20) = 72.5. With
        ' a RadialWidth of 5 the inner radius is 67.5.
        radius = outerRadius - componentInfo.RadialWidth
        Dim curvePath(3) As Geometry.Curve
        ' The curves run outer arc, right base, inner arc, left base as one closed loop.
        ' CreateOpenings reads the arcs at indexes 0 and 2, so this order must be kept.
        curvePath(0) = New Geometry.CircleSegment(points(0), points(2), outerRadius, True)
        curvePath(1) = New Geometry.LineSegment(points(2), points(4))
        curvePath(2) = New Geometry.CircleSegment(points(4), points(3), radius, True)
        curvePath(3) = New Geometry.LineSegment(points(3), points(0))
        Me.drawingPath = New Geometry.Curves(curvePath)
    End Sub

    ''' <summary>
    ''' Only the outline is built here. dloList stays empty until the derived class constructor
    ''' calls CreateOpenings.
    ''' </summary>
    Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
        CreateOutline(componentInfo)

        dloList = New ComponentCollection
    End Sub

#End Region

End Class

''' -----------------------------------------------------------------------------
''' <summary>
'''   Class for an inverted arc with 1 opening.
''' </summary>
''' -----------------------------------------------------------------------------
<DrawingTypeAttribute(DrawingType.InvertedArc1W)> Friend NotInheritable Class InvertedArc1W
    Inherits InvertedArc
    Private Const thisDrawingType As DrawingType = DrawingType.InvertedArc1W


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''   Create a new instance of the <see cref="InvertedArc1W" /> object.
    ''' </summary>
    ''' <param name="componentInfo">Component info.</param>
    ''' -----------------------------------------------------------------------------
    Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
        MyBase.New(componentInfo)
        Initialize(componentInfo)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''   Create a new instance of the <see cref="InvertedArc1W" /> object.
    ''' </summary>
    ''' <param name="x">Distance from parent offset point.</param>
    ''' <param name="y">Distance from parent offset point.</param>
    ''' <param name="componentInfo">Component info.</param>
    ''' -----------------------------------------------------------------------------
    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
        MyBase.New(x, y, componentInfo)
        Initialize(componentInfo)
    End Sub

    Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
        ' This check runs in debug builds only.
        System.Diagnostics.Debug.Assert(componentInfo.DrawingType = DrawingType.InvertedArc1W)
        ' Positions are listed left to right, and their count sets the number of openings.
        Me.CreateOpenings( _
            componentInfo, _
            New DLO.DLOPosition() {DLO.DLOPosition.Center})
    End Sub

End Class

''' -----------------------------------------------------------------------------
''' <summary>
'''   Class for an inverted arc with 2 openings.
''' </summary>
''' -----------------------------------------------------------------------------
<DrawingTypeAttribute(DrawingType.InvertedArc2W)> Friend NotInheritable Class InvertedArc2W
    Inherits InvertedArc
    Private Const thisDrawingType As DrawingType = DrawingType.InvertedArc2W

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''   Create a new instance of the <see cref="InvertedArc2W" /> object.
    ''' </summary>
    ''' <param name="componentInfo">Component info.</param>
    ''' -----------------------------------------------------------------------------
    Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
        MyBase.New(componentInfo)
        Initialize(componentInfo)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''   Create a new instance of the <see cref="InvertedArc2W" /> object.
    ''' </summary>
    ''' <param name="x">Distance from parent offset point.</param>
    ''' <param name="y">Distance from parent offset point.</param>
    ''' <param name="componentInfo">Component info.</param>
    ''' -----------------------------------------------------------------------------
    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
        MyBase.New(x, y, componentInfo)
        Initialize(componentInfo)
    End Sub

    Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
        System.Diagnostics.Debug.Assert(componentInfo.DrawingType = DrawingType.InvertedArc2W)
        Me.CreateOpenings( _
            componentInfo, _
            New DLO.DLOPosition() {DLO.DLOPosition.Left, DLO.DLOPosition.Right})
    End Sub

End Class

''' -----------------------------------------------------------------------------
''' <summary>
'''   Class for an inverted arc with 3 openings.
''' </summary>
''' -----------------------------------------------------------------------------
<DrawingTypeAttribute(DrawingType.InvertedArc3W)> Friend NotInheritable Class InvertedArc3W
    Inherits InvertedArc
    Private Const thisDrawingType As DrawingType = DrawingType.InvertedArc3W

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''   Create a new instance of the <see cref="InvertedArc3W" /> object.
    ''' </summary>
    ''' <param name="componentInfo">Component info.</param>
    ''' -----------------------------------------------------------------------------
    Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
        MyBase.New(componentInfo)
        Initialize(componentInfo)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''   Create a new instance of the <see cref="InvertedArc3W" /> object.
    ''' </summary>
    ''' <param name="x">Distance from parent offset point.</param>
    ''' <param name="y">Distance from parent offset point.</param>
    ''' <param name="componentInfo">Component info.</param>
    ''' -----------------------------------------------------------------------------
    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
        MyBase.New(x, y, componentInfo)
        Initialize(componentInfo)
    End Sub

    Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
        System.Diagnostics.Debug.Assert(componentInfo.DrawingType = DrawingType.InvertedArc3W)
        Me.CreateOpenings( _
            componentInfo, _
            New DLO.DLOPosition() {DLO.DLOPosition.Left, DLO.DLOPosition.Center, DLO.DLOPosition.Right})
    End Sub

End Class

''' -----------------------------------------------------------------------------
''' <summary>
'''   Class for an inverted arc with 4 or more openings.
''' </summary>
''' -----------------------------------------------------------------------------
<DrawingTypeAttribute(DrawingType.InvertedArc4W)> Friend NotInheritable Class InvertedArc4W
    Inherits InvertedArc
    Private Const thisDrawingType As DrawingType = DrawingType.InvertedArc4W

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''   Create a new instance of the <see cref="InvertedArc4W" /> object.
    ''' </summary>
    ''' <param name="componentInfo">Component info.</param>
    ''' -----------------------------------------------------------------------------
    Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
        MyBase.New(componentInfo)
        Initialize(componentInfo)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''   Create a new instance of the <see cref="InvertedArc4W" /> object.
    ''' </summary>
    ''' <param name="x">Distance from parent offset point.</param>
    ''' <param name="y">Distance from parent offset point.</param>
    ''' <param name="componentInfo">Component info.</param>
    ''' -----------------------------------------------------------------------------
    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
        MyBase.New(x, y, componentInfo)
        Initialize(componentInfo)
    End Sub

    Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
        System.Diagnostics.Debug.Assert(componentInfo.DrawingType = DrawingType.InvertedArc4W)
        Me.CreateOpenings( _
            componentInfo, _
            New DLO.DLOPosition() {DLO.DLOPosition.Left, DLO.DLOPosition.CenterLeft, DLO.DLOPosition.CenterRight, DLO.DLOPosition.Right})
    End Sub

End Class
End Namespace
