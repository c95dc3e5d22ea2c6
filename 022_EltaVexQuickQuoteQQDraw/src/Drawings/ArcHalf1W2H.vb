' Builds and draws a half-arch component that a horizontal mullion splits into an arched upper
' opening and a rectangular lower one. The outline adds a straight shoulder of ShoulderHeight
' below the arc. CreateOpenings reads that outline's arc from drawingPath item 0, so CreateOutline
' must run first. Both openings go into dloList, top then bottom, and Draw paints them before the
' outline curves.
#Region " Imports "

Imports EltaVex.QuickQuote.QQDraw.Geometry
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo

#End Region

Namespace Drawings

    <DrawingTypeAttribute(DrawingType.ArcHalf1W2H)> Friend NotInheritable Class ArcHalf1W2H
        Inherits Component

#Region " Private Constants "

        Private Const thisDrawingType As DrawingType = DrawingType.ArcHalf1W2H

#End Region

#Region " Private Member Variables "

        ''' <summary>
        ''' Openings inside the frame, in the order they were added: the arched top, then the lower
        ''' rectangle.
        ''' </summary>
        Private dloList As ComponentCollection
        ''' <summary>
        ''' Four-curve outline; Item(0) must stay the arc, because CreateOpenings casts it to
        ''' CircleSegment.
        ''' </summary>
        Private drawingPath As Curves

#End Region

#Region " Constructors "

        ''' <summary>
        ''' Both constructors run initialize after the base constructor, since every shape is
        ''' computed from Bounds.
        ''' </summary>
        Public Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)
            initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)
            initialize(componentInfo)
        End Sub

#End Region

#Region " Protected Overridden Methods "

        ''' <summary>
        ''' Extents are set only for non-mull components; openings are drawn before the outline so
        ''' the frame lines end up on top.
        ''' </summary>
        Public Overrides Sub Draw(ByVal Surface As IDraw)
            If Not IsMullComponent Then Surface.SetDrawingExtents(Bounds)
            Dim dlo As Component
            For Each dlo In dloList
                dlo.Draw(Surface)
            Next
            Dim curve As Curve
            For Each curve In drawingPath
                curve.Draw(Surface)
            Next
        End Sub

#End Region

#Region " Private Methods "

        ''' <summary>
        ''' Derives both openings from the inner arc and the mullion centerline midY, which sits
        ''' ShoulderHeight plus half the mullion width above the bottom. The lower opening takes its
        ''' info from the Bottom position.
        ''' </summary>
        Protected Sub CreateOpenings(ByVal componentInfo As ComponentInfo, ByVal dloPositions() As DLO.DLOPosition)
            Dim framingWidth As Double = componentInfo.FramingWidth
            Dim mullW As Double = componentInfo.MullionWidth
            Dim topInfo As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Top)
            Dim centerInfo As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Bottom)

            Dim verticies(2) As PointF
            ' Inner arc shares the outline arc's center, with its radius reduced by framingWidth.
            Dim arc As CircleSegment = CType(drawingPath.Item(0), CircleSegment)
            Dim arc2 As New CircleSegment(arc.Center, _
                                            arc.Radius - framingWidth)
            Dim midY As Double = Me.Bounds.Bottom + componentInfo.ShoulderHeight + mullW / 2

            Dim horizontal As New LineSegment(Bounds.Left, midY, Bounds.Right, midY)
            ' Horizontal line at midY against the inner circle; two intersections are expected,
            ' and each branch keeps the one lying on the Bounds side.
            Dim points() As PointF = _
              Calc.LineCircleSegmentIntersection(horizontal, arc2, False, False)
            Dim rightLine As LineSegment = Nothing
            Dim leftLine As LineSegment = Nothing

            ' StartAngle selects the side: the first branch places the arched opening against the
            ' right inset edge, the else branch against the left one.
            If arc.StartAngle > 1 Then
                If points(0).X < Bounds.Right Then
                    verticies(0) = points(0)
                Else
                    verticies(0) = points(1)
                End If
                rightLine = New LineSegment(Bounds.Right - framingWidth, _
                                            Bounds.Bottom, _
                                            Bounds.Right - framingWidth, _
                                            Bounds.Top)
                verticies(1) = Calc.LineCircleSegmentIntersection(rightLine, arc2, True, False)(0)
                ' The inner corner sits on the inset side at the height of the midY intersection.
                verticies(2) = New PointF(Bounds.Right - framingWidth, verticies(0).Y)
            Else
                leftLine = New LineSegment(Bounds.Left + framingWidth, _
                                           Bounds.Bottom, _
                                           Bounds.Left + framingWidth, _
                                           Bounds.Top)
                verticies(0) = Calc.LineCircleSegmentIntersection(leftLine, arc2, True, False)(0)
                If points(0).X > Bounds.Left Then
                    verticies(1) = points(0)
                Else
                    verticies(1) = points(1)
                End If
                verticies(2) = New PointF(Bounds.Left + framingWidth, verticies(1).Y)
            End If

            ' Sorting by X matters only for the width calculation below, because the vertices were
            ' already chosen.
            If points(0).X > points(1).X Then
                Dim point As PointF = points(0)
                points(0) = points(1)
                points(1) = point
            End If
            ' The width is half the distance between the two intersections less the frame, not the
            ' span between the vertices. The height runs from midY to the inner top.
            Dim topShape As New RectangleF(verticies(0).X, verticies(2).Y, (points(1).X - points(0).X) / 2 - framingWidth, Bounds.Top - framingWidth - midY)
            Dim topCurves(2) As Curve
            ' Same arc-then-two-lines shape as the outline, cut off at midY.
            topCurves(0) = New CircleSegment(verticies(0), verticies(1), arc2.Radius, True)
            topCurves(1) = New LineSegment(verticies(1), verticies(2))
            topCurves(2) = New LineSegment(verticies(2), verticies(0))
            Dim topPath As New Curves(topCurves)
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.ArcExtended, topShape, topPath, topInfo))

            ' Fills the full inner width and starts framingWidth above Bounds.Bottom. The height
            ' is midY - Bounds.Bottom - mullW - framingWidth.
            Dim centerShape As New RectangleF(Bounds.Left + framingWidth, _
                                              Bounds.Bottom + framingWidth, _
                                              Bounds.Width - 2 * framingWidth, midY - Bounds.Bottom - mullW - framingWidth)
            ' With Bottom 0, ShoulderHeight 20, mullW 2 and framingWidth 1, midY is 21 and this
            ' rectangle spans 1 to 19, which leaves exactly mullW between it and the top opening.
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, centerShape, centerInfo))
        End Sub

        ''' <summary>
        ''' The arc springs from ShoulderHeight above the bottom on one side (gasketThickness holds
        ''' ShoulderHeight) and reaches the top corner on the other side. Three straight edges then
        ''' close the path through both bottom corners. The mirrored third radius point is taken at
        ''' the same raised height, so the circle stays symmetric about the full-height side.
        ''' </summary>
        Private Sub CreateOutline(ByRef componentInfo As ComponentInfo)
            Dim points() As PointF
            Dim r As Double
            Dim curves(3) As Curve
            Dim gasketThickness As Double = componentInfo.ShoulderHeight
            If componentInfo.HorizontalOrientation = HorizontalOrientation.Left Then
                Dim pointsList(3) As PointF
                pointsList(0) = New PointF(Bounds.Left, Bounds.Bottom + gasketThickness)
                pointsList(1) = New PointF(Bounds.Right, Bounds.Top)
                pointsList(2) = New PointF(Bounds.Right, Bounds.Bottom)
                pointsList(3) = New PointF(Bounds.Left, Bounds.Bottom)
                points = pointsList
                r = CircleSegment.RadiusFromPoints( _
                    points(0), points(1), New PointF(Bounds.Right + Bounds.Width, Bounds.Bottom + gasketThickness))
            Else
                Dim pointsList(3) As PointF
                pointsList(0) = New PointF(Bounds.Left, Bounds.Top)
                pointsList(1) = New PointF(Bounds.Right, Bounds.Bottom + gasketThickness)
                pointsList(2) = New PointF(Bounds.Right, Bounds.Bottom)
                pointsList(3) = New PointF(Bounds.Left, Bounds.Bottom)
                points = pointsList
                r = CircleSegment.RadiusFromPoints( _
                    New PointF(Bounds.Left - Bounds.Width, Bounds.Bottom + gasketThickness), points(0), points(1))
            End If
            curves(0) = New CircleSegment(points(0), points(1), r, True)
            curves(1) = New LineSegment(points(1), points(2))
            curves(2) = New LineSegment(points(2), points(3))
            curves(3) = New LineSegment(points(3), points(0))
            drawingPath = New Curves(curves)
        End Sub

        ''' <summary>
        ''' The outline comes first because CreateOpenings reads its arc, and dloList must exist
        ''' before CreateOpenings adds to it.
        ''' </summary>
        Private Sub initialize(ByVal componentInfo As ComponentInfo)
            Me.CreateOutline(componentInfo)
            dloList = New ComponentCollection()
            Debug.Assert(componentInfo.DrawingType = thisDrawingType)
            CreateOpenings(componentInfo, New DLO.DLOPosition() {DLO.DLOPosition.Top, DLO.DLOPosition.Bottom})
        End Sub

#End Region

    End Class

End Namespace
