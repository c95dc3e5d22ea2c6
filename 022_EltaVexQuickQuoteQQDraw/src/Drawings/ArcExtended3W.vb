' Builds and draws a three-light window shape whose top is a circular arc springing from the sides
' at shoulder height. Both constructors go through Initialize, which builds the outline into
' drawingPath first and then cuts it into left, center and right openings. CreateOutline must run
' before CreateOpenings, because the openings read the outline's first curve as the outer arc.
' Each opening becomes a component in dloList, and Draw renders them before the outline curves.
Option Explicit On
Option Strict On

Namespace Drawings

    <DrawingTypeAttribute(Drawings.DrawingType.ArcExtended3W)>
    Friend NotInheritable Class ArcExtended3W
        Inherits DrawingElements.Component

        Private Const thisDrawingType As Drawings.DrawingType = Drawings.DrawingType.ArcExtended3W

        ''' <summary>
        ''' Holds the opening components that CreateOpenings adds in left, center, right order; Draw
        ''' renders them in that order.
        ''' </summary>
        Private dloList As DrawingElements.ComponentCollection
        ''' <summary>
        ''' Closed outline of the window: the top arc first, then the right side, bottom and left
        ''' side; CreateOpenings relies on the arc being item 0.
        ''' </summary>
        Private drawingPath As Geometry.Curves

#Region "Constructors"

        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub 'New 

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub 'New 

#End Region

#Region "Methods"

        ''' <summary>
        ''' Splits the frame into three openings separated by two mullions, all measured from
        ''' Bounds.Left. Every opening is bounded by an inner arc and a sill line set one frame
        ''' width in from the outline. Each is a four-point shape: an arc between its two vertical
        ''' edges, then down the right edge, along the sill and up the left edge.
        ''' </summary>
        Protected Sub CreateOpenings(ByVal componentInfo As DrawingElementInfo.ComponentInfo, ByVal dloPositions As DLO.DLOPosition())
            Dim frameProfileWidth As Double = componentInfo.FramingWidth
            Dim mullionProfileWidth As Double = componentInfo.MullionWidth
            Dim centerDLO As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Center)
            Dim leftDLO As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Left)
            Dim rightDLO As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Right)

            ' Arc
            Dim leftDrawingPathCircle As Geometry.CircleSegment = CType(Me.drawingPath(0), Geometry.CircleSegment)
            ' Concentric with the outer arc and one frame width smaller in radius, so every
            ' opening top follows the inside of the frame.
            Dim arcCircle As New Geometry.CircleSegment(leftDrawingPathCircle.Center, leftDrawingPathCircle.Radius - frameProfileWidth)

            ' Line 1
            Dim openingLine1X As Double = Bounds.Left + leftDLO.OpeningWidth - mullionProfileWidth / 2
            ' The first mullion is centered leftDLO.OpeningWidth past Bounds.Left, and this edge
            ' stops half a mullion short of it. For example, left bound 0, width 20 and mullion 3
            ' give 18.5, and the center opening starts at 21.5.
            Dim opening1Line1 As New Geometry.LineSegment(openingLine1X, Bounds.Bottom, openingLine1X, Bounds.Top)

            ' Line 3
            Dim line3 As New Geometry.LineSegment(Bounds.Left + frameProfileWidth, Bounds.Bottom, Bounds.Left + frameProfileWidth, Bounds.Top)
            ' Line 4
            Dim line4Y As Double = Bounds.Bottom + frameProfileWidth
            ' Sill line one frame width above the bottom, spanning the full width so it crosses
            ' every vertical edge line; each opening rebuilds the same line.
            Dim line4 As New Geometry.LineSegment(Bounds.Left, line4Y, Bounds.Right, line4Y)

            ' Opening 1
            Dim opening1Points(3) As Geometry.PointF
            ' Each vertical edge line is intersected with the inner circle and the first returned
            ' point is taken as the top corner. Points run top-left, top-right, bottom-right,
            ' bottom-left so the path closes back on point 0.
            opening1Points(0) = Geometry.Calc.LineCircleSegmentIntersection(line3, arcCircle, True, False)(0)
            opening1Points(1) = Geometry.Calc.LineCircleSegmentIntersection(opening1Line1, arcCircle, True, False)(0)
            opening1Points(2) = Geometry.Calc.LineLineIntersection(opening1Line1, line4, False)
            opening1Points(3) = Geometry.Calc.LineLineIntersection(line4, line3, False)
            Dim arcDrawingPoints As Geometry.PointF() = opening1Points
            ' Anchored at the bottom-left corner, with width taken from the two arc corners and
            ' height Bounds.Top minus one frame width.
            Dim opening1Rectangle As New Geometry.RectangleF(arcDrawingPoints(3).X, arcDrawingPoints(3).Y, arcDrawingPoints(1).X - arcDrawingPoints(0).X, Bounds.Top - frameProfileWidth)
            ' Arc across the top, then down the right edge, leftwards along the sill and up the
            ' left edge, closing the opening.
            Dim arcDrawingPath As Geometry.Curve() = {New Geometry.CircleSegment(arcDrawingPoints(0), arcDrawingPoints(1), arcCircle.Radius, True), New Geometry.LineSegment(arcDrawingPoints(1), arcDrawingPoints(2)), New Geometry.LineSegment(arcDrawingPoints(2), arcDrawingPoints(3)), New Geometry.LineSegment(arcDrawingPoints(3), arcDrawingPoints(0))}
            Dim opening1Geometry As New Geometry.Curves(arcDrawingPath)
            ' The left opening carries the Left DLO info and is added first.
            Me.dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.ArcExtended, opening1Rectangle, opening1Geometry, leftDLO))

            ' Line 2
            Dim openingLine2X As Double = Bounds.Left + leftDLO.OpeningWidth + centerDLO.OpeningWidth - mullionProfileWidth / 2
            ' The second mullion is centered the left plus center opening widths past Bounds.Left.
            Dim opening2Line1 As New Geometry.LineSegment(openingLine2X, Bounds.Bottom, openingLine2X, Bounds.Top)

            ' Left edge of the center opening, half a mullion past the first mullion's center.
            ' With Left 0, left width 20, center width 30 and mullion 3, this is 21.5 and the
            ' center's right edge is 48.5, giving a 27-wide opening.
            Dim line4_2X As Double = Bounds.Left + leftDLO.OpeningWidth + mullionProfileWidth / 2
            Dim opening2Line4 As New Geometry.LineSegment(line4_2X, Bounds.Bottom, line4_2X, Bounds.Top)
            ' Line 4
            Dim line4_2Y As Double = Bounds.Bottom + frameProfileWidth
            ' A horizontal sill line despite its name, at one frame width above the bottom.
            Dim opening2Line4_2 As New Geometry.LineSegment(Bounds.Left, line4_2Y, Bounds.Right, line4_2Y)

            ' Opening 2
            Dim opening2Points As Geometry.PointF() = {Geometry.Calc.LineCircleSegmentIntersection(opening2Line4, arcCircle, True, False)(0), Geometry.Calc.LineCircleSegmentIntersection(opening2Line1, arcCircle, True, False)(0), Geometry.Calc.LineLineIntersection(opening2Line1, opening2Line4_2, False), Geometry.Calc.LineLineIntersection(opening2Line4_2, opening2Line4, False)}
            ' The center opening's points run from its left edge at 21.5 to its right edge at 48.5
            ' in the example, in the same corner order as the left opening.
            arcDrawingPoints = opening2Points
            Dim opening2Rectangle As New Geometry.RectangleF(arcDrawingPoints(3).X, arcDrawingPoints(3).Y, arcDrawingPoints(1).X - arcDrawingPoints(0).X, Bounds.Top - frameProfileWidth)
            arcDrawingPath = {New Geometry.CircleSegment(arcDrawingPoints(0), arcDrawingPoints(1), arcCircle.Radius, True), New Geometry.LineSegment(arcDrawingPoints(1), arcDrawingPoints(2)), New Geometry.LineSegment(arcDrawingPoints(2), arcDrawingPoints(3)), New Geometry.LineSegment(arcDrawingPoints(3), arcDrawingPoints(0))}
            Dim opening2Geometry As New Geometry.Curves(arcDrawingPath)
            ' The center opening carries the Center DLO info and is added second.
            Me.dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.ArcExtended, opening2Rectangle, opening2Geometry, centerDLO))

            ' Line 3
            Dim openingLine3X As Double = Bounds.Right - frameProfileWidth
            ' Right opening's outer edge, one frame width inside the right bound.
            Dim opening3Line3 As New Geometry.LineSegment(openingLine3X, Bounds.Bottom, openingLine3X, Bounds.Top)

            ' Left edge of the right opening, half a mullion past the second mullion's center; in
            ' the example above that is 51.5.
            Dim line1X As Double = Bounds.Left + leftDLO.OpeningWidth + centerDLO.OpeningWidth + mullionProfileWidth / 2
            Dim opening3Line1 As New Geometry.LineSegment(line1X, Bounds.Bottom, line1X, Bounds.Top)
            ' Line 4
            Dim line4_3Y As Double = Bounds.Bottom + frameProfileWidth
            Dim opening3Line4 As New Geometry.LineSegment(Bounds.Left, line4_3Y, Bounds.Right, line4_3Y)

            ' Opening 3
            Dim opening3Points As Geometry.PointF() = {Geometry.Calc.LineCircleSegmentIntersection(opening3Line1, arcCircle, True, False)(0), Geometry.Calc.LineCircleSegmentIntersection(opening3Line3, arcCircle, True, False)(0), Geometry.Calc.LineLineIntersection(opening3Line3, opening3Line4, False), Geometry.Calc.LineLineIntersection(opening3Line4, opening3Line1, False)}
            ' Same corner order as the other openings: left arc point, right arc point, right sill
            ' point, left sill point.
            arcDrawingPoints = opening3Points
            Dim opening3Rectangle As New Geometry.RectangleF(arcDrawingPoints(3).X, arcDrawingPoints(3).Y, arcDrawingPoints(1).X - arcDrawingPoints(0).X, Bounds.Top - frameProfileWidth)
            arcDrawingPath = {New Geometry.CircleSegment(arcDrawingPoints(0), arcDrawingPoints(1), arcCircle.Radius, True), New Geometry.LineSegment(arcDrawingPoints(1), arcDrawingPoints(2)), New Geometry.LineSegment(arcDrawingPoints(2), arcDrawingPoints(3)), New Geometry.LineSegment(arcDrawingPoints(3), arcDrawingPoints(0))}
            Dim opening3Geometry As New Geometry.Curves(arcDrawingPath)
            ' The right opening carries the Right DLO info and is added last.
            Me.dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.ArcExtended, opening3Rectangle, opening3Geometry, rightDLO))

        End Sub 'CreateOpenings

        Private Sub CreateOutline(ByRef componentInfo As DrawingElementInfo.ComponentInfo)

            Dim shoulderHeight As Double = componentInfo.ShoulderHeight

            ' Five outline points: left shoulder, top center, right shoulder, bottom right, bottom
            ' left. For Left 0, Bottom 0, Width 40, Top 30 and shoulder 10, the shoulders and top
            ' center lie on a circle centered at (20,10) with radius 20.
            Dim circlePoints As Geometry.PointF() = {New Geometry.PointF(Me.Bounds.Left, Me.Bounds.Bottom + shoulderHeight), New Geometry.PointF(Me.Bounds.Left + Me.Bounds.Width / 2, Me.Bounds.Top), New Geometry.PointF(Me.Bounds.Right, Me.Bounds.Bottom + shoulderHeight), New Geometry.PointF(Me.Bounds.Right, Me.Bounds.Bottom), New Geometry.PointF(Me.Bounds.Left, Me.Bounds.Bottom)}
            ' Radius of the circle through the two shoulder points and the top center, so the arc
            ' drawn between the shoulders passes through the top center.
            Dim radius As Double = Geometry.CircleSegment.RadiusFromPoints(circlePoints(0), circlePoints(1), circlePoints(2))

            ' The arc goes first so CreateOpenings can cast item 0 to a CircleSegment, followed by
            ' the right side down, the bottom leftwards and the left side up to close.
            Me.drawingPath = New Geometry.Curves(New Geometry.CircleSegment(circlePoints(0), circlePoints(2), radius, True), New Geometry.LineSegment(circlePoints(2), circlePoints(3)), New Geometry.LineSegment(circlePoints(3), circlePoints(4)), New Geometry.LineSegment(circlePoints(4), circlePoints(0)))

        End Sub 'CreateOutline

        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            ' The outline is built before the openings because CreateOpenings reads its arc, and
            ' dloList must exist before CreateOpenings adds to it.
            Me.CreateOutline(componentInfo)
            Me.dloList = New DrawingElements.ComponentCollection()
            ' Checked only in debug builds; a release build builds this shape whatever drawing
            ' type is passed in.
            Diagnostics.Debug.Assert(componentInfo.DrawingType = Drawings.DrawingType.ArcExtended3W)
            Me.CreateOpenings(componentInfo, {DLO.DLOPosition.Left, DLO.DLOPosition.Right, DLO.DLOPosition.Center})
        End Sub 'Initialize

#End Region

#Region "Draw"

        ''' <summary>
        ''' Sets the drawing extents to this component's bounds only when it is not a mull
        ''' component. It then draws all three openings and, after them, the outline curves, so the
        ''' frame outline is drawn last.
        ''' </summary>
        Public Overrides Sub Draw(ByVal Surface As IDraw)
            Dim dlo As DrawingElements.Component, curve As Geometry.Curve
            If Not (Me.IsMullComponent) Then
                Surface.SetDrawingExtents(Me.Bounds)
            End If
            For Each dlo In Me.dloList
                dlo.Draw(Surface)
            Next 'dlo As DrawingElements.Component In Me.dloList
            For Each curve In Me.drawingPath
                curve.Draw(Surface)
            Next 'curve As Geometry.Curve In Me.drawingPath
        End Sub 'Draw

#End Region

    End Class 'ArcExtended3W

End Namespace
