' Builds and draws an arch-topped window outline that one vertical mullion splits into two arched
' openings. The outline is an arc between shoulder points on each side, set above a rectangular
' base. Initialize builds the outline first, because CreateOpenings reads m_drawingPath(0) as the
' arc. It then derives both openings from a smaller arc with the same centre. Draw renders the
' openings in m_dloList before the outline curves in m_drawingPath.
Imports EltaVex.Drawing.DLO
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.Geometry

Namespace Drawings

    <DrawingType(DrawingTypes.ArcExtended2W)>
    Friend NotInheritable Class ArcExtended2W
        Inherits Component

        Public Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)

            Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)

            Initialize(componentInfo)
        End Sub

        ''' <summary>
        ''' The extents are set from Bounds only when IsMullComponent is False. The outline is drawn
        ''' after the openings, so its curves come last.
        ''' </summary>
        Public Overrides Sub Draw(ByVal Surface As IDraw)

            If IsMullComponent = False Then
                'Set limits on surface
                Surface.SetDrawingExtents(Bounds)
            End If

            Dim component As Component

            For Each component In m_dloList
                component.Draw(Surface)
            Next

            Dim curve As Curve

            For Each curve In m_drawingPath
                curve.Draw(Surface)
            Next

        End Sub

#Region " Code Sequence "

        Private Const thisDrawingType As DrawingTypes = DrawingTypes.ArcExtended2W

        Private m_dloList As List(Of Component)
        ''' <summary>
        ''' The outline is the arc, then the right side, the bottom and the left side. Index 0 must
        ''' stay the arc because CreateOpenings casts it.
        ''' </summary>
        Private m_drawingPath As List(Of Curve)

        ''' <summary>
        ''' The mullion centre sits at x = dlo1.OpeningWidth. With frame 3, mullion 4 and
        ''' OpeningWidth 50, the left opening spans x 3 to 48 and the right opening starts at 52.
        ''' </summary>
        Protected Sub CreateOpenings(
          ByVal componentInfo As ComponentInfo,
          ByVal dloPositions() As DLOPositions)

            Dim inset As Double = componentInfo.FramingWidth
            Dim mullionWidth As Double = componentInfo.MullionWidth

            Dim dlo1 As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Left)
            Dim dlo2 As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Right)

            Dim arc As CircleSegment = DirectCast(m_drawingPath(0), CircleSegment)

            ' This arc has the same centre and a radius reduced by the framing width, so it runs
            ' parallel to the outer arc. For example, 51.25 becomes 48.25.
            Dim newArc As CircleSegment = New CircleSegment(arc.Center, arc.Radius - inset)
            Dim leftArcIx As PointF()
            Dim rightArcIx As PointF()
            Dim leftBounds As RectangleF
            Dim rightBounds As RectangleF
            Dim dloCurves As List(Of Curve)

            Dim rightVertLine As New LineSegment(dlo1.OpeningWidth - mullionWidth / 2, Bounds.Bottom, dlo1.OpeningWidth - mullionWidth / 2, Bounds.Top)
            Dim leftVertLine As New LineSegment(Bounds.Left + inset, Bounds.Bottom, Bounds.Left + inset, Bounds.Top)

            Dim botInset As Double = Bounds.Bottom + inset
            Dim botHorzLine As New LineSegment(Bounds.Left, botInset, Bounds.Right, botInset)

            'Left Anchor Section Calc
            leftArcIx = New PointF() _
            {
                Calc.LineCircleSegmentIntersection(leftVertLine, newArc, True)(0),
                Calc.LineCircleSegmentIntersection(rightVertLine, newArc, True)(0),
                Calc.LineLineIntersection(rightVertLine, botHorzLine, False),
                Calc.LineLineIntersection(botHorzLine, leftVertLine, False)
            }

            ' Element (0) of each arc intersection is the first point returned. The width is the
            ' span between the two arc points (48 - 3 = 45). The height is Bounds.Top less the
            ' frame, for example 57.
            leftBounds = New RectangleF(
                leftArcIx(3).X,
                leftArcIx(3).Y,
                leftArcIx(1).X - leftArcIx(0).X,
                Bounds.Top - inset)

            ' The closed path goes along the arc from corner 0 to corner 1, down the mullion side,
            ' along the bottom, and back up the frame side.
            dloCurves = New List(Of Curve)(New Curve() _
            {
                New CircleSegment(
                    leftArcIx(0),
                    leftArcIx(1),
                    newArc.Radius,
                    True),
                New LineSegment(leftArcIx(1), leftArcIx(2)),
                New LineSegment(leftArcIx(2), leftArcIx(3)),
                New LineSegment(leftArcIx(3), leftArcIx(0))
            })

            m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.ArcExtended, leftBounds, dloCurves, dlo1))

            'Right Anchor Section Calc
            rightVertLine = New LineSegment(Bounds.Right - inset, Bounds.Bottom, Bounds.Right - inset, Bounds.Top)
            ' The right opening uses the frame line at Right - inset and the mullion's right face,
            ' with the same corner order.
            leftVertLine = New LineSegment(dlo1.OpeningWidth + mullionWidth / 2, Bounds.Bottom, dlo1.OpeningWidth + mullionWidth / 2, Bounds.Top)

            botInset = Bounds.Bottom + inset
            botHorzLine = New LineSegment(Bounds.Left, botInset, Bounds.Right, botInset)

            rightArcIx = New PointF() _
            {
                Calc.LineCircleSegmentIntersection(leftVertLine, newArc, True)(0),
                Calc.LineCircleSegmentIntersection(rightVertLine, newArc, True)(0),
                Calc.LineLineIntersection(rightVertLine, botHorzLine, False),
                Calc.LineLineIntersection(botHorzLine, leftVertLine, False)
            }

            rightBounds = New RectangleF(
                rightArcIx(3).X,
                rightArcIx(3).Y,
                rightArcIx(1).X - rightArcIx(0).X,
                Bounds.Top - inset)

            dloCurves = New List(Of Curve)(New Curve() _
            {
                New CircleSegment(
                    rightArcIx(0),
                    rightArcIx(1),
                    newArc.Radius,
                    True),
                New LineSegment(rightArcIx(1), rightArcIx(2)),
                New LineSegment(rightArcIx(2), rightArcIx(3)),
                New LineSegment(rightArcIx(3), rightArcIx(0))
            })

            m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.ArcExtended, rightBounds, dloCurves, dlo2))
        End Sub

        ''' <summary>
        ''' The radius comes from the circle through both shoulders and the top centre. Left 0,
        ''' Bottom 0, Width 100, Top 60 and shoulder 20 give the points (0,20), (50,60) and
        ''' (100,20), a centre at (50, 8.75) and a radius of 51.25.
        ''' </summary>
        Private Sub CreateOutline(ByVal componentInfo As ComponentInfo)
            Dim fShoulder As Double = componentInfo.ShoulderHeight
            Dim pts As PointF() = New PointF() _
            {
                New PointF(Bounds.Left, Bounds.Bottom + fShoulder), _
                New PointF(Bounds.Left + Bounds.Width / 2, Bounds.Top), _
                New PointF(Bounds.Right, Bounds.Bottom + fShoulder), _
                New PointF(Bounds.Right, Bounds.Bottom), _
                New PointF(Bounds.Left, Bounds.Bottom)
            }

            Dim radius As Double = CircleSegment.RadiusFromPoints(pts(0), pts(1), pts(2))

            m_drawingPath = New List(Of Curve)(New Curve() _
            {
                New CircleSegment(pts(0), pts(2), radius, True),
                New LineSegment(pts(2), pts(3)),
                New LineSegment(pts(3), pts(4)),
                New LineSegment(pts(4), pts(0))
            })

        End Sub

        ''' <summary>
        ''' m_dloList must exist before CreateOpenings adds to it.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            'Create the Component path
            CreateOutline(componentInfo)

            m_dloList = New List(Of Component)

            Debug.Assert(componentInfo.DrawingType = thisDrawingType)

            Me.CreateOpenings(
              componentInfo,
              New DLOPositions() {
                DLOPositions.Left,
                DLOPositions.Right})

        End Sub

#End Region
    End Class
End Namespace
