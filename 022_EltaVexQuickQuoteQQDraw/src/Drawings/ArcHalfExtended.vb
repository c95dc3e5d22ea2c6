' Builds two window drawings whose outer frame is a rectangle with one top edge replaced by a
' circular arc, and divides the glass area inside it into three openings. In each class, both
' constructors call Initialize, which first builds the outline into drawingPath and then fills
' dloList in CreateOpenings. That order is required, because CreateOpenings reads drawingPath(0)
' as the outer arc. In both layouts the top opening follows the arc, inset by the framing width,
' above a horizontal mullion line; the area below holds either two side-by-side rectangles or two
' stacked rectangles. Draw renders the openings first and the outline curves after them.
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.Geometry
Imports EltaVex.QuickQuote.QQDraw.SystemCommands


Namespace Drawings
    ''' <summary>
    ''' Arched top opening above a horizontal mullion, with two rectangular openings side by side
    ''' below it.
    ''' </summary>
    <DrawingType(DrawingType.ArcHalfExtended2H1W2W)>
    Friend NotInheritable Class ArcHalfExtended2H1W2W
        Inherits Component

        Const thisDrawingType As DrawingType = DrawingType.ArcHalfExtended2H1W2W

        ''' <summary>
        ''' Openings built by CreateOpenings, one per DLO position; Draw renders them before the
        ''' outline.
        ''' </summary>
        Private dloList As ComponentCollection
        ''' <summary>
        ''' Closed four-curve outline from CreateOutline; index 0 is always the arc, which
        ''' CreateOpenings casts to CircleSegment.
        ''' </summary>
        Private drawingPath As Curves

        Public Sub New(ByVal componentInfo As QQDraw.DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        ''' <summary>
        ''' Passes a position to the base constructor; the geometry is then built from Bounds by
        ''' Initialize, exactly as in the other overload.
        ''' </summary>
        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As QQDraw.DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Overrides Sub Draw(ByVal Surface As IDraw)
            ' Only a component not flagged IsMullComponent sets the surface extents to its own
            ' Bounds; otherwise the extents already on the surface stay in place.
            If Not Me.IsMullComponent Then Surface.SetDrawingExtents(Bounds)
            Dim comp As Component
            For Each comp In dloList
                comp.Draw(Surface)
            Next
            Dim c As Curve
            For Each c In drawingPath
                c.Draw(Surface)
            Next
        End Sub

        ''' <summary>
        ''' Derives the three openings from the outline arc, the framing width, the mullion width
        ''' and the stored opening sizes of the BottomLeft and BottomRight DLOs. Needs drawingPath
        ''' and dloList to exist already, and adds the openings in the order Top, BottomLeft,
        ''' BottomRight.
        ''' </summary>
        Protected Sub CreateOpenings(ByVal componentInfo As QQDraw.DrawingElementInfo.ComponentInfo, ByVal dloPositions() As DLO.DLOPosition)
            Dim framingWidth As Double
            Dim ls As Geometry.LineSegment

            Dim dloPath As Geometry.Curves


            Dim tdloInfo As QQDraw.DrawingElementInfo.DLOInfo
            Dim bldloInfo As QQDraw.DrawingElementInfo.DLOInfo
            Dim brdloInfo As QQDraw.DrawingElementInfo.DLOInfo
            Dim ArcCurve As Geometry.CircleSegment

            Dim LineRight As Geometry.LineSegment
            Dim LineLeft As Geometry.LineSegment
            Dim innerArcPoint As Geometry.PointF, outerArcPoint As Geometry.PointF
            Dim rightIntersectPoint As Geometry.PointF, leftIntersectPoint As Geometry.PointF

            '+++++++++++++++++++++++
            ' Set up Component info
            framingWidth = componentInfo.FramingWidth


            '+++++++++++++++++++++++
            ' Set up Component info
            Dim interLockWidth As Double
            ' The mullion width serves as the interlock gap between neighbouring openings; half of
            ' it falls on each side of a mullion centre line.
            interLockWidth = componentInfo.MullionWidth

            tdloInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Top)
            bldloInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.BottomLeft)
            brdloInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.BottomRight)

            ' The outer arc of the frame; shrinking its radius by framingWidth about the same
            ' centre gives the inner glass edge of the top opening.
            ArcCurve = DirectCast(drawingPath(0), Geometry.CircleSegment)



            '+++++++++++++++++++++++++++++++++++++++++++++++++++++++
            'Create Seperator Line between left and right pics 
            '+++++++++++++++++++++++++++++++++++++++++++++++++++++++

            ArcCurve = New Geometry.CircleSegment(ArcCurve.Center, ArcCurve.Radius - framingWidth)

            ' Create  line  between for Top portion
            LineRight = New Geometry.LineSegment(Bounds.Right - framingWidth, Bounds.Bottom, Bounds.Right - framingWidth, Bounds.Top)

            ' Create  line  between for Top portion
            LineLeft = New Geometry.LineSegment(Bounds.Left + framingWidth, Bounds.Bottom, Bounds.Left + framingWidth, Bounds.Top)

            Dim iMullionHorizontal As Double
            ' Centre line of the horizontal mullion, measured up from the bottom. Example: Bottom
            ' 0, bottom-left OpeningHeight 30, mullion width 4 gives 0 + 30 + 2 = 32.
            iMullionHorizontal = Bounds.Bottom + bldloInfo.OpeningHeight + interLockWidth / 2

            ls = New Geometry.LineSegment(Bounds.Left, iMullionHorizontal, Bounds.Right, iMullionHorizontal)

            ' Element (0) is the first intersection returned. innerArcPoint is where the inner
            ' left frame line meets the inset arc, and outerArcPoint is where the inner right
            ' frame line meets it.
            innerArcPoint = Geometry.Calc.LineCircleSegmentIntersection(LineLeft, ArcCurve, True, False)(0)
            outerArcPoint = Geometry.Calc.LineCircleSegmentIntersection(LineRight, ArcCurve, True, False)(0)
            ' Both mullion intersections lie at height iMullionHorizontal on the inner frame lines
            ' and form the bottom corners of the top opening.
            rightIntersectPoint = Geometry.Calc.LineLineIntersection(LineRight, ls, False)
            leftIntersectPoint = Geometry.Calc.LineLineIntersection(ls, LineLeft, False)

            'top DLO pic is at top
            '****************************************
            ' Create DLO 1 (Top ) 
            Dim myPoints(3) As Geometry.PointF
            ' Corner order top-left, top-right, bottom-right, bottom-left, matching the clockwise
            ' path built below.
            myPoints(0) = innerArcPoint
            myPoints(1) = outerArcPoint
            myPoints(2) = rightIntersectPoint
            myPoints(3) = leftIntersectPoint

            ' Example: Left 0, Top 80, framing 2, Width 60, mullion centre 32 gives x 2, y 32,
            ' width 56 (the distance between the two inner frame lines) and height 80 - 2 - 32 =
            ' 46.
            Dim tdloBounds As Geometry.RectangleF = New Geometry.RectangleF(
                                                                    myPoints(3).X,
                                                                    myPoints(3).Y,
                                                                    myPoints(1).X - myPoints(0).X,
                                                                    Bounds.Top - framingWidth - iMullionHorizontal
                                                                    )

            Dim curves(3) As Geometry.Curve

            '******************************************
            ' Create drawing polygon for dlo.  Start at topleft and go clockwise.
            curves(0) = New Geometry.CircleSegment(myPoints(0), myPoints(1), ArcCurve.Radius, True)
            ' The arc runs from the top-left corner to the top-right corner; the straight segments
            ' then close the shape down the right side, across the mullion and back up the left
            ' side.
            curves(1) = New Geometry.LineSegment(myPoints(1), myPoints(2))
            curves(2) = New Geometry.LineSegment(myPoints(2), myPoints(3))
            curves(3) = New Geometry.LineSegment(myPoints(3), myPoints(0))

            dloPath = New Geometry.Curves(curves)

            ' ArcExtended type with an explicit path, because this opening is not a plain
            ' rectangle.
            Me.dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.ArcExtended, tdloBounds, dloPath, tdloInfo))


            '****************************************
            ' Create DLO 2 (Bottom Left)
            Dim bldloBounds As New Geometry.RectangleF(Bounds.Left + framingWidth,
                                                   Bounds.Bottom + framingWidth,
                                                   bldloInfo.OpeningWidth - framingWidth - interLockWidth / 2,
                                                   iMullionHorizontal - interLockWidth - framingWidth - Bounds.Bottom
                                                   )
            ' Example: framing 2, mullion width 4, OpeningWidth 30, mullion centre 32 gives width
            ' 30 - 2 - 2 = 26 and height 32 - 4 - 2 - 0 = 26, starting at (2, 2).
            Me.dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, bldloBounds, bldloInfo))

            '****************************************
            ' Create DLO 3 (Bottom Right)
            Dim brdloBounds As New Geometry.RectangleF(Bounds.Left + framingWidth + bldloBounds.Width + interLockWidth,
                                                   Bounds.Bottom + framingWidth,
                                                    brdloInfo.OpeningWidth - framingWidth - interLockWidth / 2,
                                                   iMullionHorizontal - interLockWidth - framingWidth - Bounds.Bottom
                                                   )
            ' Starts one full mullion width to the right of the bottom-left opening; with the
            ' numbers above, x = 0 + 2 + 26 + 4 = 32, and its width is its own OpeningWidth less
            ' 4.
            Me.dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, brdloBounds, brdloInfo))

        End Sub


        ''' <summary>
        ''' Builds the frame outline from Bounds, ShoulderHeight and HorizontalOrientation. The arc
        ''' is the half of a symmetric arch twice as wide as the component, so its crest sits
        ''' exactly on one top corner.
        ''' </summary>
        Private Sub CreateOutline(ByRef componentInfo As QQDraw.DrawingElementInfo.ComponentInfo)
            Dim radius As Double
            Dim height As Double
            Dim frameRect() As Geometry.PointF

            height = componentInfo.ShoulderHeight

            '**********************************
            ' Draw Outer Curves
            ' Draw Left
            If componentInfo.HorizontalOrientation = HorizontalOrientation.Left Then
                ' Left orientation: the arc starts at shoulder height on the left and ends at the
                ' top-right corner.
                frameRect = New Geometry.PointF() _
                                         {New Geometry.PointF(Bounds.Left, Bounds.Bottom + height),
                                         New Geometry.PointF(Bounds.Right, Bounds.Top),
                                         New Geometry.PointF(Bounds.Right, Bounds.Bottom),
                                         New Geometry.PointF(Bounds.Left, Bounds.Bottom)}

                ' The third point mirrors the left shoulder about x = Right. That puts the centre
                ' on x = Right, so the arc's highest point is the top-right corner. Example: Left
                ' 0, Width 60, shoulder 40 gives the points (0, 40), (60, Top) and (120, 40).
                radius = Geometry.CircleSegment.RadiusFromPoints(frameRect(0), frameRect(1), New Geometry.PointF(Bounds.Right + Bounds.Width, Bounds.Bottom + height))

            Else
                'Draw Right
                frameRect = New Geometry.PointF() _
                                         {New Geometry.PointF(Bounds.Left, Bounds.Top), New Geometry.PointF(Bounds.Right, Bounds.Bottom + height), New Geometry.PointF(Bounds.Right, Bounds.Bottom), New Geometry.PointF(Bounds.Left, Bounds.Bottom)}

                ' Mirror image of the left case: the shoulder point is reflected about x = Left,
                ' so the crest falls on the top-left corner.
                radius = Geometry.CircleSegment.RadiusFromPoints(New Geometry.PointF(Bounds.Left - Bounds.Width, Bounds.Bottom + height), frameRect(0), frameRect(1))
            End If


            Dim curves(3) As Geometry.Curve

            '******************************************
            ' Create drawing polygon for dlo.  Start at topleft and go clockwise.
            curves(0) = New Geometry.CircleSegment(frameRect(0), frameRect(1), radius, True)
            ' Straight edges follow the arc back around to its start point, closing the shape.
            curves(1) = New Geometry.LineSegment(frameRect(1), frameRect(2))
            curves(2) = New Geometry.LineSegment(frameRect(2), frameRect(3))
            curves(3) = New Geometry.LineSegment(frameRect(3), frameRect(0))

            ' Later steps rely on the arc being stored at index 0.
            Me.drawingPath = New Geometry.Curves(curves)
        End Sub

        ''' <summary>
        ''' Builds the outline before the openings, because CreateOpenings reads the outline arc.
        ''' dloList is also created here, since CreateOpenings adds to it.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As QQDraw.DrawingElementInfo.ComponentInfo)
            CreateOutline(componentInfo)
            Me.dloList = New ComponentCollection

            ' Checked only in debug builds; a ComponentInfo with another drawing type still builds
            ' this layout in a release build.
            Debug.Assert(componentInfo.DrawingType = DrawingType.ArcHalfExtended2H1W2W)

            CreateOpenings(componentInfo, {DLO.DLOPosition.Top, DLO.DLOPosition.BottomLeft, DLO.DLOPosition.BottomRight})

        End Sub

    End Class

    ''' <summary>
    ''' Arched top opening above a horizontal mullion, with two full-width rectangular openings
    ''' stacked below it.
    ''' </summary>
    <DrawingType(DrawingType.ArcHalfExtended1W3H)>
    Friend NotInheritable Class ArcHalfExtended1W3H
        Inherits Component

        Const thisDrawingType As DrawingType = DrawingType.ArcHalfExtended1W3H

        ''' <summary>
        ''' Openings in the order Top, Bottom, Center as CreateOpenings adds them; drawn before the
        ''' outline.
        ''' </summary>
        Private dloList As ComponentCollection
        ''' <summary>
        ''' Same outline layout as the other class; the arc at index 0 is required by
        ''' CreateOpenings.
        ''' </summary>
        Private drawingPath As Curves

        Public Sub New(ByVal componentInfo As QQDraw.DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As QQDraw.DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Overrides Sub Draw(ByVal Surface As IDraw)
            ' Sets extents only when not a mull component, as in the other class.
            If Not Me.IsMullComponent Then Surface.SetDrawingExtents(Bounds)
            Dim comp As Component
            For Each comp In dloList
                comp.Draw(Surface)
            Next
            Dim c As Curve
            For Each c In drawingPath
                c.Draw(Surface)
            Next
        End Sub

        ''' <summary>
        ''' Same top-opening construction as the side-by-side layout, except that the mullion rests
        ''' on the stacked Bottom and Center heights. Both lower openings span the full inner width.
        ''' </summary>
        Protected Sub CreateOpenings(ByVal componentInfo As QQDraw.DrawingElementInfo.ComponentInfo, ByVal dloPositions() As DLO.DLOPosition)
            Dim framingWidth As Double
            Dim ls As Geometry.LineSegment

            Dim dloPath As Geometry.Curves

            Dim LineRight As Geometry.LineSegment
            Dim LineLeft As Geometry.LineSegment
            Dim innerArcPoint As Geometry.PointF, outerArcPoint As Geometry.PointF
            Dim rightIntersectPoint As Geometry.PointF, leftIntersectPoint As Geometry.PointF

            '+++++++++++++++++++++++
            ' Set up Component info
            framingWidth = componentInfo.FramingWidth


            '+++++++++++++++++++++++
            ' Set up Component info
            Dim interLockWidth As Double
            interLockWidth = componentInfo.MullionWidth

            Dim tdloInfo As QQDraw.DrawingElementInfo.DLOInfo
            Dim mdloInfo As QQDraw.DrawingElementInfo.DLOInfo
            Dim bdloInfo As QQDraw.DrawingElementInfo.DLOInfo
            Dim ArcCurve As Geometry.CircleSegment

            tdloInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Top)
            mdloInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Center)
            bdloInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Bottom)
            ' Outer arc taken from the outline built first by Initialize.
            ArcCurve = DirectCast(drawingPath(0), Geometry.CircleSegment)



            '+++++++++++++++++++++++++++++++++++++++++++++++++++++++
            'Create Seperator Line between left and right pics 
            '+++++++++++++++++++++++++++++++++++++++++++++++++++++++

            ArcCurve = New Geometry.CircleSegment(ArcCurve.Center, ArcCurve.Radius - framingWidth)

            ' Create  line  between for Top portion
            LineRight = New Geometry.LineSegment(Bounds.Right - framingWidth, Bounds.Bottom, Bounds.Right - framingWidth, Bounds.Top)

            ' Create  line  between for Top portion
            LineLeft = New Geometry.LineSegment(Bounds.Left + framingWidth, Bounds.Bottom, Bounds.Left + framingWidth, Bounds.Top)

            Dim iMullionHorizontal As Double
            ' Example: Bottom 0, Bottom height 30, Center height 25, mullion width 4 gives 0 + 30
            ' + 25 + 2 = 57.
            iMullionHorizontal = Bounds.Bottom + bdloInfo.OpeningHeight + mdloInfo.OpeningHeight + interLockWidth / 2
            ls = New Geometry.LineSegment(Bounds.Left, iMullionHorizontal, Bounds.Right, iMullionHorizontal)

            ' First intersections of the inset arc with the inner left and right frame lines give
            ' the top corners of the arched opening.
            innerArcPoint = Geometry.Calc.LineCircleSegmentIntersection(LineLeft, ArcCurve, True, False)(0)
            outerArcPoint = Geometry.Calc.LineCircleSegmentIntersection(LineRight, ArcCurve, True, False)(0)
            rightIntersectPoint = Geometry.Calc.LineLineIntersection(LineRight, ls, False)
            leftIntersectPoint = Geometry.Calc.LineLineIntersection(ls, LineLeft, False)

            'top DLO pic is at top
            '****************************************
            ' Create DLO 1 (Top ) 
            Dim myPoints(3) As Geometry.PointF
            myPoints(0) = innerArcPoint
            myPoints(1) = outerArcPoint
            myPoints(2) = rightIntersectPoint
            myPoints(3) = leftIntersectPoint

            ' With the numbers above and Top 80, framing 2: y 57 and height 80 - 2 - 57 = 21.
            Dim tdloBounds As Geometry.RectangleF = New Geometry.RectangleF(
                                                myPoints(3).X,
                                                myPoints(3).Y,
                                                myPoints(1).X - myPoints(0).X,
                                                Bounds.Top - framingWidth - iMullionHorizontal
                                                )

            Dim curves(3) As Geometry.Curve

            '******************************************
            ' Create drawing polygon for dlo.  Start at topleft and go clockwise.
            curves(0) = New Geometry.CircleSegment(myPoints(0), myPoints(1), ArcCurve.Radius, True)
            curves(1) = New Geometry.LineSegment(myPoints(1), myPoints(2))
            curves(2) = New Geometry.LineSegment(myPoints(2), myPoints(3))
            curves(3) = New Geometry.LineSegment(myPoints(3), myPoints(0))

            dloPath = New Geometry.Curves(curves)

            ' Only the top opening uses an explicit curved path.
            Me.dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.ArcExtended, tdloBounds, dloPath, tdloInfo))

            '****************************************
            ' Create DLO 2 Bottom 
            Dim bdloBounds As New Geometry.RectangleF(Bounds.Left + framingWidth, Bounds.Bottom + framingWidth, Bounds.Width - 2 * framingWidth, bdloInfo.OpeningHeight - interLockWidth / 2 - framingWidth)
            ' Example: framing 2, mullion width 4, Bottom OpeningHeight 30 gives y 2 and height 30
            ' - 2 - 2 = 26, so the opening's top edge is at 28.
            Me.dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, bdloBounds, bdloInfo))


            ' Placed one mullion width above the bottom opening: y = 0 + 26 + 4 + 2 = 32. With
            ' Center OpeningHeight 25 its height is 21, which ends at 53.
            Dim mdloBounds As New Geometry.RectangleF(Bounds.Left + framingWidth,
                                                      Bounds.Bottom + bdloBounds.Height + interLockWidth + framingWidth,
                                                      Bounds.Width - 2 * framingWidth,
                                                      mdloInfo.OpeningHeight - interLockWidth)
            ' The Center opening is added last, after Top and Bottom.
            Me.dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, mdloBounds, mdloInfo))

        End Sub


        ''' <summary>
        ''' Same outline as the side-by-side layout: a half arch with its crest on the top corner
        ''' chosen by HorizontalOrientation.
        ''' </summary>
        Private Sub CreateOutline(ByRef componentInfo As QQDraw.DrawingElementInfo.ComponentInfo)
            Dim radius As Double
            Dim height As Double
            Dim frameRect() As Geometry.PointF

            height = componentInfo.ShoulderHeight

            '**********************************
            ' Draw Outer Curves
            ' Draw Left
            If componentInfo.HorizontalOrientation = HorizontalOrientation.Left Then
                frameRect = New Geometry.PointF() _
                                         {New Geometry.PointF(Bounds.Left, Bounds.Bottom + height),
                                         New Geometry.PointF(Bounds.Right, Bounds.Top),
                                         New Geometry.PointF(Bounds.Right, Bounds.Bottom),
                                         New Geometry.PointF(Bounds.Left, Bounds.Bottom)}

                ' Reflecting the shoulder point about x = Right centres the circle on the right
                ' edge, so the arc peaks at the top-right corner.
                radius = Geometry.CircleSegment.RadiusFromPoints(frameRect(0), frameRect(1), New Geometry.PointF(Bounds.Right + Bounds.Width, Bounds.Bottom + height))

            Else
                'Draw Right
                frameRect = New Geometry.PointF() _
                                         {New Geometry.PointF(Bounds.Left, Bounds.Top), New Geometry.PointF(Bounds.Right, Bounds.Bottom + height), New Geometry.PointF(Bounds.Right, Bounds.Bottom), New Geometry.PointF(Bounds.Left, Bounds.Bottom)}

                ' Reflection about x = Left places the crest on the top-left corner.
                radius = Geometry.CircleSegment.RadiusFromPoints(New Geometry.PointF(Bounds.Left - Bounds.Width, Bounds.Bottom + height), frameRect(0), frameRect(1))
            End If


            Dim curves(3) As Geometry.Curve

            '******************************************
            ' Create drawing polygon for dlo.  Start at topleft and go clockwise.
            curves(0) = New Geometry.CircleSegment(frameRect(0), frameRect(1), radius, True)
            curves(1) = New Geometry.LineSegment(frameRect(1), frameRect(2))
            curves(2) = New Geometry.LineSegment(frameRect(2), frameRect(3))
            curves(3) = New Geometry.LineSegment(frameRect(3), frameRect(0))

            ' The arc stays at index 0 for CreateOpenings.
            Me.drawingPath = New Geometry.Curves(curves)
        End Sub

        ''' <summary>
        ''' The outline must exist before CreateOpenings reads its arc, and dloList must exist
        ''' before openings are added to it.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As QQDraw.DrawingElementInfo.ComponentInfo)
            CreateOutline(componentInfo)
            Me.dloList = New ComponentCollection

            Debug.Assert(componentInfo.DrawingType = DrawingType.ArcHalfExtended1W3H)

            ' The debug-only assertion above guards the drawing type; the positions passed here
            ' are Top, Center and Bottom.
            CreateOpenings(componentInfo, {DLO.DLOPosition.Top, DLO.DLOPosition.Center, DLO.DLOPosition.Bottom})
        End Sub


    End Class

End Namespace
