' Builds and draws an arch-topped window split by a vertical and a horizontal mullion into two
' arched upper openings and two rectangular lower ones. The outline is the same as in the two-wide
' arched component: an arc through both shoulders and the top centre over a rectangular base.
' Initialize builds the outline before the openings, because CreateOpenings cuts the upper
' openings from an arc concentric with the outline's first curve. Draw renders the four openings
' first and the outline last.
Imports EltaVex.Drawing.DLO
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.Geometry

Namespace Drawings

    <DrawingType(DrawingTypes.ArcExtended2W2H)>
    Friend NotInheritable Class ArcExtended2W2H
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
        ''' Extents come from Bounds only for a component with IsMullComponent False.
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

        Private Const thisDrawingType As DrawingTypes = DrawingTypes.ArcExtended2W2H

        ''' <summary>
        ''' The openings are held in creation order: upper left, upper right, lower left, lower
        ''' right.
        ''' </summary>
        Private m_dloList As List(Of Component)
        ''' <summary>
        ''' Index 0 must remain the arc, because CreateOpenings casts it with DirectCast.
        ''' </summary>
        Private m_drawingPath As List(Of Curve)

        ''' <summary>
        ''' The vertical mullion centre is at x = outerL.OpeningWidth. The horizontal mullion centre
        ''' is at each lower opening's OpeningHeight. Each opening stops half a mullion width short
        ''' of the centre line it borders, and one framing width short of the frame.
        ''' </summary>
        Protected Sub CreateOpenings(
          ByVal componentInfo As ComponentInfo,
          ByVal dloPositions() As DLOPositions)

            Dim inset As Double = componentInfo.FramingWidth
            Dim mullionWidth As Double = componentInfo.MullionWidth

            Dim outerR As DLOInfo
            Dim innerR As DLOInfo

            Dim innerL As DLOInfo
            Dim outerL As DLOInfo

            Dim dloTop As Double
            Dim dloLeft As Double
            Dim dloWidth As Double
            Dim dloHeight As Double

            Dim dloBounds As RectangleF
            Dim leftBounds As RectangleF
            Dim rightBounds As RectangleF
            Dim dloCurves As List(Of Curve)

            'Upper Left Arc
            outerL = componentInfo.DLOInfoCollection(DLO.DLOPositions.UpperLeft)

            'Lower Left
            innerL = componentInfo.DLOInfoCollection(DLO.DLOPositions.LowerLeft)

            'Upper Right Arc
            outerR = componentInfo.DLOInfoCollection(DLO.DLOPositions.UpperRight)

            'Lower Right
            innerR = componentInfo.DLOInfoCollection(DLO.DLOPositions.LowerRight)

            Dim arc1 As CircleSegment = DirectCast(m_drawingPath(0), CircleSegment)

            ' This is the inner arc: same centre, radius reduced by the framing width.
            Dim arcNew1 As CircleSegment = New CircleSegment(arc1.Center, arc1.Radius - inset)
            Dim leftArcIx As PointF()
            Dim rightArcIx As PointF()
            Dim rightVertLine As New LineSegment(outerL.OpeningWidth - mullionWidth / 2, Bounds.Bottom, outerL.OpeningWidth - mullionWidth / 2, Bounds.Top)
            Dim leftVertLine As New LineSegment(Bounds.Left + inset, Bounds.Bottom, Bounds.Left + inset, Bounds.Top)

            ' The upper-left opening's bottom edge sits half a mullion above the lower-left
            ' height. With OpeningHeight 40 and mullion 4, the edge is at y = 42.
            Dim botInset As Double = innerL.OpeningHeight + mullionWidth / 2
            Dim botHorzLine As New LineSegment(Bounds.Left, botInset, Bounds.Right, botInset)

            'Left Anchor Section Calc
            leftArcIx = New PointF() _
            {
                Calc.LineCircleSegmentIntersection(leftVertLine, arcNew1, True)(0),
                Calc.LineCircleSegmentIntersection(rightVertLine, arcNew1, True)(0),
                Calc.LineLineIntersection(rightVertLine, botHorzLine, False),
                Calc.LineLineIntersection(botHorzLine, leftVertLine, False)
            }

            ' The corners are ordered left arc point, mullion arc point, mullion bottom, frame
            ' bottom. The rectangle starts at the last corner, and its width is the span between
            ' the two arc points.
            leftBounds = New RectangleF(
              leftArcIx(3).X,
              leftArcIx(3).Y,
              leftArcIx(1).X - leftArcIx(0).X,
              Bounds.Top - inset)

            ' The path follows the corners in order, starting with the arc between the two arc
            ' points.
            dloCurves = New List(Of Curve)(New Curve() _
            {
                New CircleSegment(
                    leftArcIx(0),
                    leftArcIx(1),
                    arcNew1.Radius,
                    True),
                New LineSegment(leftArcIx(1), leftArcIx(2)),
                New LineSegment(leftArcIx(2), leftArcIx(3)),
                New LineSegment(leftArcIx(3), leftArcIx(0))
            })

            m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.ArcExtended, leftBounds, dloCurves, outerL))

            'Right Anchor Section Calc
            rightVertLine = New LineSegment(Bounds.Right - inset, Bounds.Bottom, Bounds.Right - inset, Bounds.Top)
            ' The right upper opening runs from the mullion's right face to the inside of the
            ' right frame.
            leftVertLine = New LineSegment(outerL.OpeningWidth + mullionWidth / 2, Bounds.Bottom, outerL.OpeningWidth + mullionWidth / 2, Bounds.Top)

            ' The bottom edge is taken from the lower-right height, so the two upper openings can
            ' have different bottoms.
            botInset = innerR.OpeningHeight + mullionWidth / 2
            botHorzLine = New LineSegment(Bounds.Left, botInset, Bounds.Right, botInset)

            rightArcIx = New PointF() _
            {
                Calc.LineCircleSegmentIntersection(leftVertLine, arcNew1, True)(0),
                Calc.LineCircleSegmentIntersection(rightVertLine, arcNew1, True)(0),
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
                    arcNew1.Radius,
                    True),
                New LineSegment(rightArcIx(1), rightArcIx(2)),
                New LineSegment(rightArcIx(2), rightArcIx(3)),
                New LineSegment(rightArcIx(3), rightArcIx(0))
            })

            m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.ArcExtended, rightBounds, dloCurves, outerR))

            ' The lower-left rectangle starts one frame width in from the left and bottom. With
            ' inset 3, mullion 4, OpeningWidth 50 and OpeningHeight 40, it is x 3, y 3, 45 wide
            ' and 35 high.
            dloLeft = Bounds.Left + inset
            dloTop = Bounds.Bottom + inset
            dloWidth = innerL.OpeningWidth - mullionWidth / 2 - inset
            dloHeight = innerL.OpeningHeight - mullionWidth / 2 - inset

            dloBounds = New RectangleF(
              dloLeft,
              dloTop,
              dloWidth,
              dloHeight)

            ' This CreateDLO call passes no curves, only the rectangle type and bounds.
            m_dloList.Add(DrawingElement.CreateDLO(
              DLOTypes.Rectangle,
              dloBounds,
              innerL))

            ' The lower-right opening starts just past the mullion, for example at x 52. It reuses
            ' dloTop from the lower-left, so both lower openings share one bottom.
            dloLeft = innerL.OpeningWidth + mullionWidth / 2
            dloWidth = innerR.OpeningWidth - mullionWidth / 2 - inset
            dloHeight = innerR.OpeningHeight - mullionWidth / 2 - inset

            dloBounds = New RectangleF(
              dloLeft,
              dloTop,
              dloWidth,
              dloHeight)

            m_dloList.Add(DrawingElement.CreateDLO(
              DLOTypes.Rectangle,
              dloBounds,
              innerR))

        End Sub

        ''' <summary>
        ''' The five points are left shoulder, top centre, right shoulder, bottom-right and
        ''' bottom-left. The radius is that of the circle through the first three points.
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

            Dim radius As Double

            radius = CircleSegment.RadiusFromPoints(pts(0), pts(1), pts(2))

            m_drawingPath = New List(Of Curve)(New Curve() _
            {
                New CircleSegment(pts(0), pts(2), radius, True),
                New LineSegment(pts(2), pts(3)),
                New LineSegment(pts(3), pts(4)),
                New LineSegment(pts(4), pts(0))
            })

        End Sub

        ''' <summary>
        ''' CreateOutline must run before CreateOpenings, and the list must exist before it is
        ''' filled. Debug.Assert checks the drawing type in debug builds only.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            'Create the Component path
            CreateOutline(componentInfo)

            m_dloList = New List(Of Component)
            Debug.Assert(componentInfo.DrawingType = thisDrawingType)

            Me.CreateOpenings(
              componentInfo,
              New DLOPositions() {
                DLOPositions.TopLeft,
                DLOPositions.TopRight,
                DLOPositions.BottomLeft,
                DLOPositions.BottomRight})

        End Sub

#End Region

    End Class
End Namespace
