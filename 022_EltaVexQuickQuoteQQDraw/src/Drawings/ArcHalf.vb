' Builds and draws a half-arch window component: a closed outline made of one circular arc and two
' straight edges, plus a single opening that follows the inner side of the frame. Either
' constructor runs Initialize once. Initialize builds the outline into drawingPath first and then
' derives the opening from that outline's arc, so the order of those two calls matters. Draw
' paints the opening before the outline so the frame lines sit on top of it.
#Region " Imports "

Imports EltaVex.QuickQuote.QQDraw.Geometry
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo

#End Region

Namespace Drawings

    <DrawingTypeAttribute(DrawingType.ArcHalf)> Friend NotInheritable Class ArcHalf
        Inherits Component

#Region " Private Constants "

        Private Const thisDrawingType As DrawingType = DrawingType.ArcHalf

#End Region

#Region " Private Member Variables "

        ''' <summary>
        ''' Openings drawn inside the frame; here it holds only the center opening.
        ''' </summary>
        Private dloList As ComponentCollection
        ''' <summary>
        ''' Closed outline. Item(0) must stay the arc, because CreateCenterDLO casts it to
        ''' CircleSegment.
        ''' </summary>
        Private drawingPath As Curves

#End Region

#Region " Constructors "

        ''' <summary>
        ''' Both constructors call Initialize after the base constructor, since the outline and the
        ''' opening are computed from Bounds.
        ''' </summary>
        Public Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

#End Region

#Region " Protected Overridden Methods "

        ''' <summary>
        ''' Extents are set only when this is not a mull component. Openings are drawn first so the
        ''' outline curves paint over them.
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
        ''' Creates the component's glass.
        ''' </summary>
        Private Function CreateCenterDLO(ByVal dloInfo As DLOInfo, _
                                         ByVal sashWidth As Double) As Component

            ' Inner arc with the same center and a radius reduced by sashWidth, so it traces the
            ' frame's inner edge.
            Dim arc As CircleSegment = CType(drawingPath.Item(0), CircleSegment)
            Dim arc2 As New CircleSegment(arc.Center, _
                                            arc.Radius - sashWidth)
            Dim leftLine As New LineSegment(Bounds.Left, _
                                            Bounds.Bottom + sashWidth, _
                                            Bounds.Right, _
                                            Bounds.Bottom + sashWidth)
            ' Intersects a horizontal line sashWidth in from the bottom edge with the inner
            ' circle. Two points are read back, and each branch keeps the one on the Bounds side
            ' by comparing its X with the edge.
            Dim points() As PointF = _
              Calc.LineCircleSegmentIntersection(leftLine, arc2, False, False)

            Dim lowerRightLine As LineSegment = Nothing
            Dim topRightLine As LineSegment = Nothing
            Dim arcIntersection(2) As PointF
            ' StartAngle picks the side: the first branch fits the opening against the right edge,
            ' and the else branch fits it against the left edge.
            If arc.StartAngle > 1 Then
                If points(0).X < Bounds.Right Then
                    arcIntersection(0) = points(0)
                Else
                    arcIntersection(0) = points(1)
                End If
                topRightLine = New LineSegment(Bounds.Right - sashWidth, _
                                               Bounds.Bottom, _
                                               Bounds.Right - sashWidth, _
                                               Bounds.Top)

                ' The inset vertical line meets the inner arc where the opening's arc ends; only
                ' the first intersection returned is used.
                arcIntersection(1) = Calc.LineCircleSegmentIntersection(topRightLine, arc2, True, False)(0)
                arcIntersection(2) = New PointF(Bounds.Right - sashWidth, Bounds.Bottom + sashWidth)
            Else
                lowerRightLine = New LineSegment(Bounds.Left + sashWidth, _
                                                 Bounds.Bottom, _
                                                 Bounds.Left + sashWidth, _
                                                 Bounds.Top)

                arcIntersection(0) = Calc.LineCircleSegmentIntersection(lowerRightLine, arc2, True, False)(0)
                If points(0).X > Bounds.Left Then
                    arcIntersection(1) = points(0)
                Else
                    arcIntersection(1) = points(1)
                End If
                arcIntersection(2) = New PointF(Bounds.Left + sashWidth, Bounds.Bottom + sashWidth)
            End If
            ' The opening path is the inner arc between the two arc points, then two straight
            ' inset edges that meet at the inner corner arcIntersection(2).
            Dim dloCurves(2) As Curve
            dloCurves(0) = New CircleSegment(arcIntersection(0), arcIntersection(1), arc2.Radius, True)
            dloCurves(1) = New LineSegment(arcIntersection(1), arcIntersection(2))
            dloCurves(2) = New LineSegment(arcIntersection(2), arcIntersection(0))
            Dim dloPath As New Curves(dloCurves)
            ' The reported rectangle is Bounds shrunk by sashWidth on every side, so 10 by 10
            ' bounds with sashWidth 1 give 8 by 8.
            Return DrawingElement.CreateDLO(DLO.DLOType.ArcExtended, RectangleF.Inflate(Bounds, -sashWidth, -sashWidth), dloPath, dloInfo)
        End Function

        ''' <summary>
        ''' The arc runs from one bottom corner to the opposite top corner, then the path goes down
        ''' the straight side and back along the bottom. The third radius point mirrors the first
        ''' across the straight side, which makes the circle symmetric about that side. For example,
        ''' with Left 0, Bottom 0, Right 10 and Top 10 in left orientation, the points (0,0),
        ''' (10,10) and (20,0) give radius 10, a quarter circle centered at (10,0).
        ''' </summary>
        Private Sub CreateOutline(ByRef componentInfo As ComponentInfo)
            Dim points() As PointF
            Dim r As Double
            Dim curves(2) As Curve

            If componentInfo.HorizontalOrientation = HorizontalOrientation.Left Then
                Dim pointsList(2) As PointF
                pointsList(0) = New PointF(Bounds.Left, Bounds.Bottom)
                pointsList(1) = New PointF(Bounds.Right, Bounds.Top)
                pointsList(2) = New PointF(Bounds.Right, Bounds.Bottom)
                points = pointsList
                r = CircleSegment.RadiusFromPoints( _
                    points(0), points(1), New PointF(Bounds.Right + Bounds.Width, Bounds.Bottom))
            Else
                Dim pointsList(2) As PointF
                pointsList(0) = New PointF(Bounds.Left, Bounds.Top)
                pointsList(1) = New PointF(Bounds.Right, Bounds.Bottom)
                pointsList(2) = New PointF(Bounds.Left, Bounds.Bottom)
                points = pointsList
                r = CircleSegment.RadiusFromPoints( _
                    New PointF(Bounds.Left - Bounds.Width, Bounds.Bottom), points(0), points(1))
            End If
            curves(0) = New CircleSegment(points(0), points(1), r, True)
            curves(1) = New LineSegment(points(1), points(2))
            curves(2) = New LineSegment(points(2), points(0))
            drawingPath = New Curves(curves)
        End Sub

        ''' <summary>
        ''' Builds the outline before the opening, because CreateCenterDLO reads the outline's arc;
        ''' FramingWidth serves as the inset.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = thisDrawingType)

            CreateOutline(componentInfo)
            dloList = New ComponentCollection()
            dloList.Add(CreateCenterDLO(componentInfo.DLOInfoCollection(DLO.DLOPosition.Center), _
                        componentInfo.FramingWidth))
        End Sub

#End Region

    End Class

End Namespace
