' Builds three window shapes with an arched head and straight sides, each as a Component holding a
' closed frame outline and a set of glass openings. Each constructor calls Initialize. Initialize
' first traces the outline from Bounds and the shoulder height, then derives the openings from
' that outline's arc, inset by the framing width, and from the stored opening sizes. The arched
' top opening is closed below by a horizontal line half a mullion above the lower openings, and
' the three classes differ only in how they divide the space beneath that line. Draw paints the
' openings first and the outline last.
#Region " Imports "

Option Strict On
Option Explicit On
Option Infer Off

Imports EltaVex.QuickQuote.QQDraw.Geometry
Imports EltaVex.QuickQuote.QQDraw.DLO
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.Enumerations

#End Region

Namespace Drawings

    ''' <summary>
    ''' Arched head over a bottom row split into left and right rectangles; the row's height comes
    ''' from the BottomLeft opening alone, while each pane's width comes from its own OpeningWidth.
    ''' </summary>
    <DrawingTypeAttribute(DrawingType.ArcExtended2H1W2W)> _
    Friend NotInheritable Class ArcExtended2H1W2W
        Inherits Component

#Region " Member Variables & Constants "

        ''' <summary>
        ''' Holds the same value as the attribute above and as the literal that Initialize asserts
        ''' against.
        ''' </summary>
        Private Const thisDrawingType As DrawingType = DrawingType.ArcExtended2H1W2W

        ''' <summary>
        ''' Openings in the order CreateOpenings adds them; Draw paints them in that order.
        ''' </summary>
        Private dloList As ComponentCollection
        ''' <summary>
        ''' Closed frame outline from CreateOutline; item 0 has to be the head arc because
        ''' CreateOpenings casts it to CircleSegment.
        ''' </summary>
        Private drawingPath As Curves

#End Region 'Member Variables & Constants

#Region " Constructors "

        ''' <summary>
        ''' Initialize runs after the base constructor and reads Bounds at that moment; this class
        ''' only builds the outline and openings here, and Draw reuses them.
        ''' </summary>
        Public Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

#End Region 'Constructors

#Region " Overridden Methods "

        ''' <summary>
        ''' Openings are painted before the outline curves, so frame lines land on top wherever an
        ''' opening edge meets them.
        ''' </summary>
        Public Overrides Sub Draw(ByVal Surface As IDraw)

            ' Only when IsMullComponent is False does the surface take this component's Bounds as
            ' its extents; otherwise its current extents are left unchanged.
            If Not Me.IsMullComponent Then
                Surface.SetDrawingExtents(Bounds)
            End If

            For Each tempComponent As Component In dloList
                tempComponent.Draw(Surface)
            Next

            For Each tempLine As Curve In drawingPath
                tempLine.Draw(Surface)
            Next

        End Sub

#End Region 'Overridden Methods

#Region " Private Methods "

        ''' <summary>
        ''' Derives the arched top opening from the outline's arc shrunk by framingWidth about the
        ''' same center, the sides moved in by framingWidth, and a horizontal line at bottomHeight.
        ''' It then places the two bottom panes below a mullion.
        ''' </summary>
        Protected Sub CreateOpenings(ByVal componentInfo As ComponentInfo, ByVal dloPositions() As DLOPosition)

            Dim framingWidth As Double = componentInfo.FramingWidth
            Dim mullionWidth As Double = componentInfo.MullionWidth

            Dim dloInfoTop As DLOInfo = componentInfo.DLOInfoCollection.Item(DLOPosition.Top)
            Dim dloInfoBottomLeft As DLOInfo = componentInfo.DLOInfoCollection.Item(DLOPosition.BottomLeft)
            Dim dloInfoBottomRight As DLOInfo = componentInfo.DLOInfoCollection.Item(DLOPosition.BottomRight)

            ' DirectCast throws InvalidCastException unless CreateOutline left a CircleSegment at
            ' item 0.
            Dim dloTopArcCenter As CircleSegment = DirectCast(drawingPath.Item(0), CircleSegment)
            ' Keeps the center and reduces the radius by the framing width, giving the inner edge
            ' of the frame along the arch; an outline radius of 725 with framing 40 gives 685.
            Dim dloTopArc As CircleSegment = New CircleSegment(dloTopArcCenter.Center, dloTopArcCenter.Radius - framingWidth)
            ' The inset sides span the full height, so they cross both the inner arc above and the
            ' bottom line below.
            Dim dloTopRight As LineSegment = New LineSegment(Bounds.Right - framingWidth, Bounds.Bottom, Bounds.Right - framingWidth, Bounds.Top)
            Dim dloTopLeft As LineSegment = New LineSegment(Bounds.Left + framingWidth, Bounds.Bottom, Bounds.Left + framingWidth, Bounds.Top)

            ' OpeningHeight is measured from Bounds.Bottom, and the arched opening starts half a
            ' mullion above it: Bottom 0, OpeningHeight 600 and mullion 50 give 625.
            Dim bottomHeight As Double = (Bounds.Bottom + dloInfoBottomLeft.OpeningHeight) + (mullionWidth / 2.0R)
            Dim dloBottomLine As LineSegment = New LineSegment(Bounds.Left, bottomHeight, Bounds.Right, bottomHeight)

            ' Corners in order: top-left and top-right where the inset sides meet the inner arc
            ' (the first point returned is taken), then bottom-right and bottom-left on the line
            ' at bottomHeight.
            Dim intersectionPoints(3) As PointF
            intersectionPoints(0) = Calc.LineCircleSegmentIntersection(dloTopLeft, dloTopArc, True, False)(0)
            intersectionPoints(1) = Calc.LineCircleSegmentIntersection(dloTopRight, dloTopArc, True, False)(0)
            intersectionPoints(2) = Calc.LineLineIntersection(dloTopRight, dloBottomLine, False)
            intersectionPoints(3) = Calc.LineLineIntersection(dloBottomLine, dloTopLeft, False)

            ' Anchored at the bottom-left corner, with width equal to the gap between the inset
            ' sides (1000 - 2 × 40 = 920) and height from bottomHeight up to the inset apex (1200
            ' - 40 - 625 = 535).
            Dim dloTopRect As RectangleF = New RectangleF(intersectionPoints(3).X, intersectionPoints(3).Y, _
                                                    intersectionPoints(1).X - intersectionPoints(0).X, _
                                                    Bounds.Top - framingWidth - bottomHeight)

            Dim dloTopCurves(3) As Curve
            ' The edges follow the outline's order (arc left to right, down the right side, along
            ' the bottom, up the left) so the path closes back on point 0.
            dloTopCurves(0) = New CircleSegment(intersectionPoints(0), intersectionPoints(1), dloTopArc.Radius, True)
            dloTopCurves(1) = New LineSegment(intersectionPoints(1), intersectionPoints(2))
            dloTopCurves(2) = New LineSegment(intersectionPoints(2), intersectionPoints(3))
            dloTopCurves(3) = New LineSegment(intersectionPoints(3), intersectionPoints(0))

            Dim dloTopOutline As Curves = New Curves(dloTopCurves)
            dloList.Add(DrawingElement.CreateDLO(DLOType.ArcExtended, dloTopRect, dloTopOutline, dloInfoTop))

            ' Inset by framing at the left and the sill and by half a mullion at the right and
            ' top: OpeningWidth 500, OpeningHeight 600, framing 40 and mullion 50 give 435 by 535.
            Dim dloBLRect As RectangleF = New RectangleF(Bounds.Left + framingWidth, Bounds.Bottom + framingWidth, _
                                                            dloInfoBottomLeft.OpeningWidth - framingWidth - (mullionWidth / 2.0R), bottomHeight - Bounds.Bottom - mullionWidth - framingWidth)
            dloList.Add(DrawingElement.CreateDLO(DLOType.Rectangle, dloBLRect, dloInfoBottomLeft))

            ' Starts one full mullion right of the left pane (40 + 435 + 50 = 525, the left
            ' opening width plus half a mullion). Its width is reduced the same way from its own
            ' OpeningWidth, and its height matches the left pane because both come from
            ' bottomHeight.
            Dim dloBRRect As RectangleF = New RectangleF(Bounds.Left + framingWidth + dloBLRect.Width + mullionWidth, Bounds.Bottom + framingWidth, _
                                                            dloInfoBottomRight.OpeningWidth - framingWidth - (mullionWidth / 2.0R), bottomHeight - Bounds.Bottom - mullionWidth - framingWidth)
            dloList.Add(DrawingElement.CreateDLO(DLOType.Rectangle, dloBRRect, dloInfoBottomRight))

        End Sub

        ''' <summary>
        ''' RadiusFromPoints is given both shoulders and the apex, and the arc then runs from the
        ''' left shoulder to the right one. For a circle through such points with Bottom 0, width
        ''' 1000, shoulder 1000 and Top 1200, the half chord is 500 and the rise 200, so the radius
        ''' is (500² + 200²) / (2 × 200) = 725.
        ''' </summary>
        Private Sub CreateOutline(ByRef componentInfo As ComponentInfo)

            Dim shoulderHeight As Double = componentInfo.ShoulderHeight

            Dim outline(4) As PointF
            ' Heights grow from Bounds.Bottom toward Bounds.Top, so the shoulders sit
            ' shoulderHeight above the sill and the apex sits on Top at mid-width.
            outline(0) = New PointF(Bounds.Left, Bounds.Bottom + shoulderHeight)
            outline(1) = New PointF((Bounds.Left + Bounds.Width / 2.0R), Bounds.Top)
            outline(2) = New PointF(Bounds.Right, Bounds.Bottom + shoulderHeight)
            outline(3) = New PointF(Bounds.Right, Bounds.Bottom)
            outline(4) = New PointF(Bounds.Left, Bounds.Bottom)

            Dim radius As Double = CircleSegment.RadiusFromPoints(outline(0), outline(1), outline(2))

            Dim segments(3) As Curve
            segments(0) = New CircleSegment(outline(0), outline(2), radius, True)
            segments(1) = New LineSegment(outline(2), outline(3))
            segments(2) = New LineSegment(outline(3), outline(4))
            segments(3) = New LineSegment(outline(4), outline(0))

            ' CreateOpenings reads item 0 of this field, so the arc has to stay first.
            drawingPath = New Curves(segments)

        End Sub

        ''' <summary>
        ''' The outline has to exist before CreateOpenings reads its arc, and dloList before
        ''' openings are added to it.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As ComponentInfo)

            CreateOutline(componentInfo)

            dloList = New ComponentCollection

            ' Debug.Assert is conditional on DEBUG, so this check of the info's drawing type runs
            ' only in debug builds.
            Debug.Assert(componentInfo.DrawingType = DrawingType.ArcExtended2H1W2W)

            Dim dloPositions(2) As DLOPosition
            dloPositions(0) = DLOPosition.Top
            dloPositions(1) = DLOPosition.Center
            dloPositions(2) = DLOPosition.Bottom

            CreateOpenings(componentInfo, dloPositions)
        End Sub

#End Region 'Private Methods

    End Class

    ''' <summary>
    ''' Arched head over two stacked full-width rectangles, a center pane and a bottom pane.
    ''' </summary>
    <DrawingTypeAttribute(DrawingType.ArcExtended1W3H)> _
    Friend NotInheritable Class ArcExtended1W3H
        Inherits Component

#Region " Member Variables & Constants "

        Private Const thisDrawingType As DrawingType = DrawingType.ArcExtended1W3H

        ''' <summary>
        ''' Openings in the order they are added (top, bottom, center), which is also the order Draw
        ''' paints them.
        ''' </summary>
        Private dloList As ComponentCollection
        Private drawingPath As Curves

#End Region 'Member Variables & Constants

#Region " Constructors "

        Public Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

#End Region 'Constructors

#Region " Overridden Methods "

        ''' <summary>
        ''' Paints the openings, then the frame outline, after setting the extents unless this is a
        ''' mull component.
        ''' </summary>
        Public Overrides Sub Draw(ByVal Surface As IDraw)

            If Not Me.IsMullComponent Then
                Surface.SetDrawingExtents(Bounds)
            End If

            For Each tempComponent As Component In dloList
                tempComponent.Draw(Surface)
            Next

            For Each tempLine As Curve In drawingPath
                tempLine.Draw(Surface)
            Next

        End Sub

#End Region 'Overridden Methods

#Region " Private Methods "

        ''' <summary>
        ''' Builds the arched head as the other shapes do, but its bottom line sits above both lower
        ''' openings, and the center and bottom panes use the full inner width.
        ''' </summary>
        Protected Sub CreateOpenings(ByVal componentInfo As ComponentInfo, ByVal dloPositions() As DLOPosition)

            Dim framingWidth As Double = componentInfo.FramingWidth
            Dim mullionWidth As Double = componentInfo.MullionWidth

            Dim dloInfoTop As DLOInfo = componentInfo.DLOInfoCollection.Item(DLOPosition.Top)
            Dim dloInfoCenter As DLOInfo = componentInfo.DLOInfoCollection.Item(DLOPosition.Center)
            Dim dloInfoBottom As DLOInfo = componentInfo.DLOInfoCollection.Item(DLOPosition.Bottom)

            ' The arc must be at item 0 of drawingPath, as CreateOutline builds it.
            Dim dloTopArcCenter As CircleSegment = DirectCast(drawingPath.Item(0), CircleSegment)
            Dim dloTopArc As CircleSegment = New CircleSegment(dloTopArcCenter.Center, dloTopArcCenter.Radius - framingWidth)
            Dim dloTopRight As LineSegment = New LineSegment(Bounds.Right - framingWidth, Bounds.Bottom, Bounds.Right - framingWidth, Bounds.Top)
            Dim dloTopLeft As LineSegment = New LineSegment(Bounds.Left + framingWidth, Bounds.Bottom, Bounds.Left + framingWidth, Bounds.Top)

            ' Bottom 0, bottom OpeningHeight 600, center OpeningHeight 400 and mullion 50 give
            ' 1025.
            Dim bottomHeight As Double = (Bounds.Bottom + dloInfoBottom.OpeningHeight + dloInfoCenter.OpeningHeight) + (mullionWidth / 2.0R)
            Dim dloBottomLine As LineSegment = New LineSegment(Bounds.Left, bottomHeight, Bounds.Right, bottomHeight)

            Dim intersectionPoints(3) As PointF
            intersectionPoints(0) = Calc.LineCircleSegmentIntersection(dloTopLeft, dloTopArc, True, False)(0)
            intersectionPoints(1) = Calc.LineCircleSegmentIntersection(dloTopRight, dloTopArc, True, False)(0)
            intersectionPoints(2) = Calc.LineLineIntersection(dloTopRight, dloBottomLine, False)
            intersectionPoints(3) = Calc.LineLineIntersection(dloBottomLine, dloTopLeft, False)

            ' Width is Bounds.Width less framing on both sides, and height runs from bottomHeight
            ' to the inset apex.
            Dim dloTopRect As RectangleF = New RectangleF(intersectionPoints(3).X, intersectionPoints(3).Y, _
                                                    intersectionPoints(1).X - intersectionPoints(0).X, _
                                                    Bounds.Top - framingWidth - bottomHeight)

            Dim dloTopCurves(3) As Curve
            dloTopCurves(0) = New CircleSegment(intersectionPoints(0), intersectionPoints(1), dloTopArc.Radius, True)
            dloTopCurves(1) = New LineSegment(intersectionPoints(1), intersectionPoints(2))
            dloTopCurves(2) = New LineSegment(intersectionPoints(2), intersectionPoints(3))
            dloTopCurves(3) = New LineSegment(intersectionPoints(3), intersectionPoints(0))

            Dim dloTopOutline As Curves = New Curves(dloTopCurves)
            dloList.Add(DrawingElement.CreateDLO(DLOType.ArcExtended, dloTopRect, dloTopOutline, dloInfoTop))

            ' Loses framing at the sill and half a mullion at the top: 600 - 25 - 40 = 535 in the
            ' example above.
            Dim dloBottomRect As RectangleF = New RectangleF(Bounds.Left + framingWidth, Bounds.Bottom + framingWidth, _
                                                        Bounds.Width - (2.0R * framingWidth), dloInfoBottom.OpeningHeight - (mullionWidth / 2.0R) - framingWidth)
            dloList.Add(DrawingElement.CreateDLO(DLOType.Rectangle, dloBottomRect, dloInfoBottom))

            ' Starts one mullion above the bottom pane (0 + 535 + 50 + 40 = 625) and loses half a
            ' mullion at each end (400 - 50 = 350). It therefore ends at 975, one mullion below
            ' the arched opening's 1025.
            Dim dloCenterRect As RectangleF = New RectangleF(Bounds.Left + framingWidth, Bounds.Bottom + dloBottomRect.Height + mullionWidth + framingWidth, _
                                            Bounds.Width - (2.0R * framingWidth), dloInfoCenter.OpeningHeight - mullionWidth)
            dloList.Add(DrawingElement.CreateDLO(DLOType.Rectangle, dloCenterRect, dloInfoCenter))

        End Sub

        ''' <summary>
        ''' Same outline as the other shapes; only the openings differ.
        ''' </summary>
        Private Sub CreateOutline(ByRef componentInfo As ComponentInfo)

            Dim shoulderHeight As Double = componentInfo.ShoulderHeight

            Dim outline(4) As PointF
            outline(0) = New PointF(Bounds.Left, Bounds.Bottom + shoulderHeight)
            outline(1) = New PointF((Bounds.Left + Bounds.Width / 2.0R), Bounds.Top)
            outline(2) = New PointF(Bounds.Right, Bounds.Bottom + shoulderHeight)
            outline(3) = New PointF(Bounds.Right, Bounds.Bottom)
            outline(4) = New PointF(Bounds.Left, Bounds.Bottom)

            Dim radius As Double = CircleSegment.RadiusFromPoints(outline(0), outline(1), outline(2))

            Dim segments(3) As Curve
            segments(0) = New CircleSegment(outline(0), outline(2), radius, True)
            segments(1) = New LineSegment(outline(2), outline(3))
            segments(2) = New LineSegment(outline(3), outline(4))
            segments(3) = New LineSegment(outline(4), outline(0))

            drawingPath = New Curves(segments)

        End Sub

        ''' <summary>
        ''' Builds the outline first, because CreateOpenings reads its arc, and creates dloList
        ''' before openings are added.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As ComponentInfo)

            CreateOutline(componentInfo)

            dloList = New ComponentCollection

            Debug.Assert(componentInfo.DrawingType = DrawingType.ArcExtended1W3H)

            Dim dloPositions(2) As DLOPosition
            dloPositions(0) = DLOPosition.Top
            dloPositions(1) = DLOPosition.Center
            dloPositions(2) = DLOPosition.Bottom

            CreateOpenings(componentInfo, dloPositions)
        End Sub

#End Region 'Private Methods

    End Class

    ''' <summary>
    ''' Arched head over a single full-width rectangle.
    ''' </summary>
    <DrawingTypeAttribute(DrawingType.ArcExtended1W2H)> _
    Friend NotInheritable Class ArcExtended1W2H
        Inherits Component

#Region " Member Variables & Constants "

        Private Const thisDrawingType As DrawingType = DrawingType.ArcExtended1W2H

        ''' <summary>
        ''' Holds the arched opening followed by the bottom rectangle.
        ''' </summary>
        Private dloList As ComponentCollection
        Private drawingPath As Curves

#End Region 'Member Variables & Constants

#Region " Constructors "

        Public Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

#End Region 'Constructors

#Region " Overridden Methods "

        ''' <summary>
        ''' Paints the openings before the outline, so the frame lines sit on top.
        ''' </summary>
        Public Overrides Sub Draw(ByVal Surface As IDraw)

            If Not Me.IsMullComponent Then
                Surface.SetDrawingExtents(Bounds)
            End If

            For Each tempComponent As Component In dloList
                tempComponent.Draw(Surface)
            Next

            For Each tempLine As Curve In drawingPath
                tempLine.Draw(Surface)
            Next

        End Sub

#End Region 'Overridden Methods

#Region " Private Methods "

        ''' <summary>
        ''' The arched head closes at the bottom opening's height plus half a mullion, and the one
        ''' rectangle below fills the remaining inner width.
        ''' </summary>
        Protected Sub CreateOpenings(ByVal componentInfo As ComponentInfo, ByVal dloPositions() As DLOPosition)

            Dim framingWidth As Double = componentInfo.FramingWidth
            Dim mullionWidth As Double = componentInfo.MullionWidth

            Dim dloInfoTop As DLOInfo = componentInfo.DLOInfoCollection.Item(DLOPosition.Top)
            Dim dloInfobottom As DLOInfo = componentInfo.DLOInfoCollection.Item(DLOPosition.Bottom)

            ' CreateOutline must have stored the arc as item 0 for this cast to succeed.
            Dim dloTopArcCenter As CircleSegment = DirectCast(drawingPath.Item(0), CircleSegment)
            Dim dloTopArc As CircleSegment = New CircleSegment(dloTopArcCenter.Center, dloTopArcCenter.Radius - framingWidth)
            Dim dloTopRight As LineSegment = New LineSegment(Bounds.Right - framingWidth, Bounds.Bottom, Bounds.Right - framingWidth, Bounds.Top)
            Dim dloTopLeft As LineSegment = New LineSegment(Bounds.Left + framingWidth, Bounds.Bottom, Bounds.Left + framingWidth, Bounds.Top)

            ' Bottom 0, OpeningHeight 600 and mullion 50 give 625.
            Dim bottomHeight As Double = (Bounds.Bottom + dloInfobottom.OpeningHeight) + (mullionWidth / 2.0R)
            Dim dloBottomLine As LineSegment = New LineSegment(Bounds.Left, bottomHeight, Bounds.Right, bottomHeight)

            Dim intersectionPoints(3) As PointF
            intersectionPoints(0) = Calc.LineCircleSegmentIntersection(dloTopLeft, dloTopArc, True, False)(0)
            intersectionPoints(1) = Calc.LineCircleSegmentIntersection(dloTopRight, dloTopArc, True, False)(0)
            intersectionPoints(2) = Calc.LineLineIntersection(dloTopRight, dloBottomLine, False)
            intersectionPoints(3) = Calc.LineLineIntersection(dloBottomLine, dloTopLeft, False)

            Dim dloTopRect As RectangleF = New RectangleF(intersectionPoints(3).X, intersectionPoints(3).Y, _
                                                    intersectionPoints(1).X - intersectionPoints(0).X, _
                                                    Bounds.Top - framingWidth - bottomHeight)

            Dim dloTopCurves(3) As Curve
            dloTopCurves(0) = New CircleSegment(intersectionPoints(0), intersectionPoints(1), dloTopArc.Radius, True)
            dloTopCurves(1) = New LineSegment(intersectionPoints(1), intersectionPoints(2))
            dloTopCurves(2) = New LineSegment(intersectionPoints(2), intersectionPoints(3))
            dloTopCurves(3) = New LineSegment(intersectionPoints(3), intersectionPoints(0))

            Dim dloTopOutline As Curves = New Curves(dloTopCurves)
            dloList.Add(DrawingElement.CreateDLO(DLOType.ArcExtended, dloTopRect, dloTopOutline, dloInfoTop))

            ' Full inner width, with height from the sill inset up to half a mullion below
            ' OpeningHeight: 625 - 0 - 50 - 40 = 535.
            Dim dloRectangle As RectangleF = New RectangleF(Bounds.Left + framingWidth, Bounds.Bottom + framingWidth, _
                                                            Bounds.Width - (2.0R * framingWidth), bottomHeight - Bounds.Bottom - mullionWidth - framingWidth)
            dloList.Add(DrawingElement.CreateDLO(DLOType.Rectangle, dloRectangle, dloInfobottom))

        End Sub

        ''' <summary>
        ''' Traces the head arc between the shoulders, then the right side, sill and left side, as
        ''' in the other shapes.
        ''' </summary>
        Private Sub CreateOutline(ByRef componentInfo As ComponentInfo)

            Dim shoulderHeight As Double = componentInfo.ShoulderHeight

            Dim outline(4) As PointF
            outline(0) = New PointF(Bounds.Left, Bounds.Bottom + shoulderHeight)
            outline(1) = New PointF((Bounds.Left + Bounds.Width / 2.0R), Bounds.Top)
            outline(2) = New PointF(Bounds.Right, Bounds.Bottom + shoulderHeight)
            outline(3) = New PointF(Bounds.Right, Bounds.Bottom)
            outline(4) = New PointF(Bounds.Left, Bounds.Bottom)

            Dim radius As Double = CircleSegment.RadiusFromPoints(outline(0), outline(1), outline(2))

            Dim segments(3) As Curve
            segments(0) = New CircleSegment(outline(0), outline(2), radius, True)
            segments(1) = New LineSegment(outline(2), outline(3))
            segments(2) = New LineSegment(outline(3), outline(4))
            segments(3) = New LineSegment(outline(4), outline(0))

            drawingPath = New Curves(segments)

        End Sub

        ''' <summary>
        ''' Creates the outline before the openings, because CreateOpenings depends on its first
        ''' curve.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As ComponentInfo)

            CreateOutline(componentInfo)

            dloList = New ComponentCollection

            ' Runs only in debug builds and checks that the info belongs to this shape.
            Debug.Assert(componentInfo.DrawingType = DrawingType.ArcExtended1W2H)

            Dim dloPositions(1) As DLOPosition
            dloPositions(0) = DLOPosition.Top
            dloPositions(1) = DLOPosition.Bottom

            CreateOpenings(componentInfo, dloPositions)
        End Sub

#End Region 'Private Methods

    End Class

End Namespace
