' Builds sash outlines that decorate a frame shape. Each decorator wraps an inner component,
' shrinks its own bounds by the configured sash width, and derives an inner border from the inner
' component's curves. Most subclasses compute that border once in the constructor and cache it,
' then draw the wrapped component first and the border after it. DLOCurves returns the border, so
' anything reading this decorator's curves gets the sash outline instead of the frame's. The
' subclasses for arched shapes offset lines and arcs by hand and re-intersect them to find the
' corners.
Imports EltaVex.QuickQuote.QQDraw.Geometry

Namespace Decorators
    ''' <summary>
    ''' Base for every sash shape: the bounds given to DecoratorComponent are the inner component's
    ''' bounds inflated by minus SashWidth on both axes, and each subclass takes its center from
    ''' these reduced bounds.
    ''' </summary>
    Friend MustInherit Class Sash
        Inherits DrawingElements.DecoratorComponent

        Protected Sub New(ByVal innerComponent As DrawingElements.DecoratorComponent)
            MyBase.New(innerComponent, RectangleF.Inflate(innerComponent.Bounds, -(innerComponent.DLOInfo.SashWidth), _
                                                          -(innerComponent.DLOInfo.SashWidth)))
        End Sub
    End Class

    Friend Class SashPolygon
        Inherits Sash

        ''' <summary>
        ''' Holds the border built by CreateSash; it stays empty until the constructor has run
        ''' CreateSash.
        ''' </summary>
        Private _DrawingPath As Curves = New Curves

        Public Sub New(ByVal innerComponent As DrawingElements.DecoratorComponent)
            MyBase.New(innerComponent)
            CreateSash(innerComponent.DLOInfo)
        End Sub

        ''' <summary>
        ''' The wrapped component is drawn first so the sash curves are drawn after the frame
        ''' outline.
        ''' </summary>
        Public Overrides Sub Draw(ByVal surface As IDraw)
            Component.Draw(surface)
            For Each curve As Curve In _DrawingPath
                curve.Draw(surface)
            Next
        End Sub

        ''' <summary>
        ''' Returns the sash border rather than the inner shape, so a decorator wrapping this one
        ''' builds on the sash outline.
        ''' </summary>
        Protected Friend Overrides ReadOnly Property DLOCurves() As Curves
            Get
                Return _DrawingPath
            End Get
        End Property

        ''' <summary>
        ''' Called after MyBase.New, so Bounds is already the reduced rectangle when the center is
        ''' taken.
        ''' </summary>
        Private Sub CreateSash(ByVal sashInfo As DrawingElementInfo.DLOInfo)
            ' The base property is needed here because the overridden DLOCurves would return the
            ' still-empty _DrawingPath.
            Dim baseCurves As Curves = MyBase.DLOCurves
            Dim center As PointF
            ' A triangle uses its centroid because its bounds center can fall on an edge. For
            ' vertices (0,0), (10,0) and (0,10), the bounds center (5,5) lies on the long side,
            ' while the centroid (3.33, 3.33) lies inside.
            If baseCurves.Count = 3 Then
                center = Figure.GetTriangleCentroid(baseCurves)
            Else
                With Bounds
                    center = New PointF(.X + (.Width / 2), .Y + (.Height / 2))
                End With
            End If
            _DrawingPath = Figure.CreateConstantWidthBorder(baseCurves, center, sashInfo.SashWidth)
        End Sub
    End Class

    Friend Class SashRectangle
        Inherits Sash
        Private _DrawingPath As Curves = New Curves


        Public Sub New(ByVal innerComponent As DrawingElements.DecoratorComponent)
            MyBase.New(innerComponent)
        End Sub

        ''' <summary>
        ''' Draws the reduced Bounds directly, so the sash line is an axis-aligned rectangle set
        ''' SashWidth inside the frame.
        ''' </summary>
        Public Overrides Sub Draw(ByVal surface As IDraw)
            Component.Draw(surface)
            surface.DrawRectangle(Bounds)
        End Sub


        ''' <summary>
        ''' The result is recomputed on every read instead of being cached. Example: with Bounds at
        ''' X 10, Y 20, width 100 and height 60, the center passed to the border builder is (60,
        ''' 50).
        ''' </summary>
        Protected Friend Overrides ReadOnly Property DLOCurves() As Curves
            Get
                Dim center As PointF
                With Bounds
                    center = New PointF(.X + (.Width / 2), .Y + (.Height / 2))
                End With
                Return Figure.CreateConstantWidthBorder(MyBase.DLOCurves, center, MyBase.DLOInfo.SashWidth)
            End Get
        End Property
    End Class

    Friend Class SashRadius
        Inherits Sash
        Private _DrawingPath As Curves = New Curves

        Public Sub New(ByVal innerComponent As DrawingElements.DecoratorComponent)
            MyBase.New(innerComponent)
            CreateSash(innerComponent.DLOInfo)
        End Sub

        Public Overrides Sub Draw(ByVal surface As IDraw)
            Component.Draw(surface)
            For Each curve As Curve In _DrawingPath
                curve.Draw(surface)
            Next
        End Sub

        Protected Friend Overrides ReadOnly Property DLOCurves() As Curves
            Get
                Return _DrawingPath
            End Get
        End Property

        ''' <summary>
        ''' Same flow as SashPolygon, except it always centers on the reduced bounds and calls the
        ''' radius variant of the border builder.
        ''' </summary>
        Private Sub CreateSash(ByVal sashInfo As DrawingElementInfo.DLOInfo)
            Dim baseCurves As Curves = MyBase.DLOCurves
            Dim center As PointF
            With Bounds
                center = New PointF(.X + (.Width / 2), .Y + (.Height / 2))
            End With
            _DrawingPath = Figure.CreateConstantWidthBorderRadius(baseCurves, center, sashInfo.SashWidth)
        End Sub
    End Class

    Friend Class SashInvertedArc
        Inherits Sash
        Private _DrawingPath As Curves = New Curves

        Public Sub New(ByVal innerComponent As DrawingElements.DecoratorComponent)
            MyBase.New(innerComponent)
            CreateSash(innerComponent.DLOInfo)
        End Sub

        Public Overrides Sub Draw(ByVal surface As IDraw)
            Component.Draw(surface)
            For Each curve As Curve In _DrawingPath
                curve.Draw(surface)
            Next
        End Sub

        Protected Friend Overrides ReadOnly Property DLOCurves() As Curves
            Get
                Return _DrawingPath
            End Get
        End Property

        ''' <summary>
        ''' Expects circle segments at indexes 0 and 2 and line segments at 1 and 3, used as lower
        ''' arc, right side, upper arc and left side. Any other order makes the CType casts throw
        ''' InvalidCastException.
        ''' </summary>
        Private Sub CreateSash(ByVal sashInfo As DrawingElementInfo.DLOInfo)
            Dim baseCurves As Curves = MyBase.DLOCurves
            Dim x As CircleSegment = CType(baseCurves(0), CircleSegment)
            ' Around the same centers, the lower arc shrinks and the upper arc grows by SashWidth,
            ' which gives arcs offset by the sash width.
            Dim arcInsideLower As New CircleSegment(x.Center, x.Radius - sashInfo.SashWidth)
            Dim arcOutsideUpper As New CircleSegment(CType(baseCurves(2), CircleSegment).Center, CType(baseCurves(2), CircleSegment).Radius + sashInfo.SashWidth)
            Dim center As PointF
            With Bounds
                center = New PointF(.X + (.Width / 2), .Y + (.Height / 2))
            End With
            Dim LineLeftLower As LineSegment = CType(baseCurves(3), LineSegment)
            Dim LineRightLower As LineSegment = CType(baseCurves(1), LineSegment)
            ' Each offset arc is rebuilt to run between its first intersections with the original
            ' left and right lines.
            arcInsideLower = New CircleSegment(Calc.LineCircleSegmentIntersection(LineLeftLower, arcInsideLower, True, False)(0), _
                                    Calc.LineCircleSegmentIntersection(LineRightLower, arcInsideLower, True, False)(0), arcInsideLower.Radius, True)
            arcOutsideUpper = New CircleSegment(Calc.LineCircleSegmentIntersection(LineLeftLower, arcOutsideUpper, True, False)(0), _
                                    Calc.LineCircleSegmentIntersection(LineRightLower, arcOutsideUpper, True, False)(0), arcOutsideUpper.Radius, True)

            'Shift Lines over
            LineLeftLower = Calc.ExtendLine(Calc.LineParallelPointDistance(LineLeftLower, center, sashInfo.SashWidth), 50)
            LineRightLower = Calc.ExtendLine(Calc.LineParallelPointDistance(LineRightLower, center, sashInfo.SashWidth), 50)
            Dim innerPoints(3) As PointF
            ' Where a line crosses an arc twice, LeftPoint keeps the left hit for the left side
            ' and RightPoint keeps the right hit for the right side. The four hits are the sash
            ' corners.
            innerPoints(0) = Calc.LeftPoint(Calc.LineCircleSegmentIntersection(LineLeftLower, arcInsideLower, True, False))
            innerPoints(1) = Calc.RightPoint(Calc.LineCircleSegmentIntersection(LineRightLower, arcInsideLower, True, False))
            innerPoints(2) = Calc.RightPoint(Calc.LineCircleSegmentIntersection(LineRightLower, arcOutsideUpper, True, False))
            innerPoints(3) = Calc.LeftPoint(Calc.LineCircleSegmentIntersection(LineLeftLower, arcOutsideUpper, True, False))
            ' The corners are joined in the order 0, 1, 2, 3 and back to 0. This closes a loop of
            ' lower arc, right side, upper arc and left side.
            _DrawingPath = New Curves(New Curve() { _
                                        New CircleSegment(innerPoints(0), innerPoints(1), arcInsideLower.Radius, True), _
                                        New LineSegment(innerPoints(1), innerPoints(2)), _
                                        New CircleSegment(innerPoints(2), innerPoints(3), arcOutsideUpper.Radius, True), _
                                        New LineSegment(innerPoints(3), innerPoints(0))})
        End Sub
    End Class

    Friend Class SashGothic
        Inherits Sash
        Private _DrawingPath As Curves = New Curves

        Public Sub New(ByVal innerComponent As DrawingElements.DecoratorComponent)
            MyBase.New(innerComponent)
            CreateSash(innerComponent.DLOInfo)
        End Sub

        Public Overrides Sub Draw(ByVal surface As IDraw)
            Component.Draw(surface)
            For Each curve As Curve In _DrawingPath
                curve.Draw(surface)
            Next
        End Sub

        Protected Friend Overrides ReadOnly Property DLOCurves() As Curves
            Get
                Return _DrawingPath
            End Get
        End Property

        ''' <summary>
        ''' Expects five base curves: arcs at indexes 0 and 1, and lines at 2 (right), 3 (middle)
        ''' and 4 (left). The casts fail if the order differs. Each arc shrinks by SashWidth around
        ''' its own center.
        ''' </summary>
        Private Sub CreateSash(ByVal sashInfo As DrawingElementInfo.DLOInfo)

            Dim baseCurves As Curves = MyBase.DLOCurves
            Dim LineLeftLower As LineSegment
            Dim LineRightLower As LineSegment
            Dim LineMiddleLower As LineSegment

            Dim x As CircleSegment = CType(baseCurves(0), CircleSegment)
            Dim aryOutside(4) As PointF
            Dim arcOutsideUpper As New CircleSegment(x.Center, x.Radius - sashInfo.SashWidth)
            Dim x1 As CircleSegment = CType(baseCurves(1), CircleSegment)
            Dim arcOutsideLower As New CircleSegment(x1.Center, x1.Radius - sashInfo.SashWidth)

            Dim center As PointF
            With Bounds
                center = New PointF(.X + (.Width / 2), .Y + (.Height / 2))
            End With
            LineLeftLower = CType(baseCurves(4), LineSegment)
            LineRightLower = CType(baseCurves(2), LineSegment)
            LineMiddleLower = CType(baseCurves(3), LineSegment)

            'Shift Lines over
            LineLeftLower = Calc.ExtendLine(Calc.LineParallelPointDistance(LineLeftLower, center, sashInfo.SashWidth), 50)
            LineRightLower = Calc.ExtendLine(Calc.LineParallelPointDistance(LineRightLower, center, sashInfo.SashWidth), 50)
            LineMiddleLower = Calc.ExtendLine(Calc.LineParallelPointDistance(LineMiddleLower, center, sashInfo.SashWidth), 50)
            aryOutside(0) = Calc.TopPoint(Calc.LineCircleSegmentIntersection(LineLeftLower, arcOutsideUpper, True, False))
            ' The apex is where the two shrunken arcs meet; of their intersection points, the top
            ' one is kept.
            aryOutside(1) = Calc.TopPoint(Calc.CircleCircleIntersection(arcOutsideUpper, arcOutsideLower))
            aryOutside(2) = Calc.TopPoint(Calc.LineCircleSegmentIntersection(LineRightLower, arcOutsideLower, True, False))
            ' The lower corners come from crossing the moved middle line with each moved side
            ' line, so no arc is involved.
            aryOutside(3) = Calc.LineLineIntersection(LineRightLower, LineMiddleLower, True)
            aryOutside(4) = Calc.LineLineIntersection(LineLeftLower, LineMiddleLower, True)
            ' Five curves close the outline: two arcs meeting at the apex, then the right side,
            ' the middle line and the left side back to the start.
            _DrawingPath = New Curves(New Curve() { _
                                        New CircleSegment(aryOutside(0), aryOutside(1), arcOutsideUpper.Radius, True), _
                                        New CircleSegment(aryOutside(1), aryOutside(2), arcOutsideLower.Radius, True), _
                                        New LineSegment(aryOutside(2), aryOutside(3)), _
                                        New LineSegment(aryOutside(3), aryOutside(4)), _
                                        New LineSegment(aryOutside(4), aryOutside(0))})
        End Sub
    End Class
End Namespace
