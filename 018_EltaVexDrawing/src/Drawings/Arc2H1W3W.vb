' Builds and draws an arched frame whose straight lower part is split into three openings side by
' side. The constructors run the base constructor and then Initialize. Initialize first builds the
' outline (an arch plus three straight sides) and then derives every opening from that arch and
' the framing, mullion and shoulder sizes. The arch opening lies inside the arc shrunk by the
' framing width. The three lower rectangles share one base and one height, and each is placed one
' mullion to the right of the previous one. Draw renders the openings before the outline.
Option Strict On
Option Explicit On
Option Infer Off

Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.Geometry.Calc
Imports EltaVex.Drawing.DLO

Namespace Drawings
    <DrawingType(DrawingTypes.Arc2H1W3W)> Friend NotInheritable Class Arc2H1W3W
        Inherits Component

        Private Const thisDrawingType As DrawingTypes = DrawingTypes.Arc2H1W3W

        'private variables
        Private m_dloList As List(Of Component)
        ''' <summary>
        ''' Outline curves with the arch first. CreateOpenings casts item 0 to CircleSegment, so the
        ''' arch has to keep that place.
        ''' </summary>
        Private m_drawingPath As List(Of Curve)

#Region "constructors"

        Public Sub New(ByVal componentInfo As ComponentInfo)

            ' Initialize reads Me.Bounds, so it comes after MyBase.New.
            MyBase.New(componentInfo)
            'Create the drawing object
            Initialize(componentInfo)

        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)

            MyBase.New(x, y, componentInfo)
            'Create the drawing object
            Initialize(componentInfo)

        End Sub
#End Region

        ''' <summary>
        ''' The openings are painted first and the outline is drawn over them.
        ''' </summary>
        Public Overrides Sub Draw(ByVal Surface As IDraw)

            If Not Me.IsMullComponent Then 'set draw bounds for off screen drawing
                Surface.SetDrawingExtents(Me.Bounds)
            End If

            For Each dlo As Component In m_dloList
                dlo.Draw(Surface)
            Next

            For Each curve As Geometry.Curve In m_drawingPath
                curve.Draw(Surface)
            Next

        End Sub

        ''' <summary>
        ''' Expects the outline and m_dloList to exist. Adds openings in the order arch, bottom
        ''' left, bottom center, bottom right, reading each size from DLOInfoCollection.
        ''' </summary>
        Protected Sub CreateOpenings(ByVal componentInfo As ComponentInfo, ByVal positions() As DLOPositions)

            Dim framingWidth As Double = componentInfo.FramingWidth
            Dim mullionWidth As Double = componentInfo.MullionWidth
            Dim topDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.Top)
            Dim bottomLeftDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.BottomLeft)
            Dim centerDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.Center)
            Dim bottomRightDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.BottomRight)

            'get the arch created in outline
            Dim path As CircleSegment = DirectCast(m_drawingPath.Item(0), CircleSegment)

            'fined the inner circle radius
            Dim archCircle As New CircleSegment(path.Center, path.Radius - framingWidth)
            'find the top of the bottom DLOs
            Dim dloArchHeight As Double = Bounds.Bottom + componentInfo.ShoulderHeight + mullionWidth / 2

            'find the intersection with the arch and a line that will reprsent the top of the DLOs
            Dim intersectLine As New LineSegment(Bounds.Left, dloArchHeight, Bounds.Right, dloArchHeight)
            ' The line's height is Bottom + shoulder + half a mullion, for example 0 + 30 + 1 =
            ' 31. Both entries of the result are used, so the line must cross the inner circle
            ' twice.
            Dim pointList As List(Of PointF) = LineCircleSegmentIntersection(intersectLine, archCircle, True)
            ' Swap so that item 0 is the leftmost crossing. Otherwise the bounds width would be
            ' negative and the arc would run the other way.
            If pointList.Item(0).X > pointList.Item(1).X Then
                Dim swapPoint As PointF = pointList.Item(0)
                pointList.Item(0) = pointList.Item(1)
                pointList.Item(1) = swapPoint
            End If

            'define the outline of the DLO
            Dim archBounds As New RectangleF(pointList.Item(0).X, pointList.Item(0).Y, pointList.Item(1).X - pointList.Item(0).X, (Me.Bounds.Top - framingWidth) - (dloArchHeight))
            ' The arch opening is the inner arc closed by the chord between the crossings. Its
            ' bounds go from the chord up to Top minus framing, for example 47 - 31 = 16 with Top
            ' 50 and framing 3.
            Dim dloCurves(1) As Curve
            dloCurves(0) = New CircleSegment(pointList.Item(0), pointList.Item(1), archCircle.Radius, True)
            dloCurves(1) = New LineSegment(pointList.Item(0), pointList.Item(1))
            Dim dloCurveList As New List(Of Curve)(dloCurves)

            'create the arch DLO
            m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.ArcExtended, archBounds, dloCurveList, topDLOInfo))

            'create the bottom left DLO
            Dim bottomLeftDLO As New RectangleF(Me.Bounds.Left + framingWidth, Me.Bounds.Bottom + framingWidth, bottomLeftDLOInfo.OpeningWidth - framingWidth - mullionWidth / 2, dloArchHeight - Me.Bounds.Bottom - mullionWidth - framingWidth)
            ' Inset by framing at the left and the base. The width is OpeningWidth minus framing
            ' and half a mullion. The height is shoulder minus half a mullion and framing, for
            ' example 30 - 1 - 3 = 26, which leaves a full mullion below the line at 31.
            m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, bottomLeftDLO, bottomLeftDLOInfo))

            'create the bottom center DLO
            Dim centerDLO As New RectangleF(bottomLeftDLO.Right + mullionWidth, Me.Bounds.Bottom + framingWidth, centerDLOInfo.OpeningWidth - mullionWidth, dloArchHeight - Me.Bounds.Bottom - mullionWidth - framingWidth)
            ' The center opening begins one mullion past the right edge of the left opening. It
            ' loses half a mullion on each side, so an OpeningWidth of 20 with a 2-wide mullion
            ' gives a width of 18.
            m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, centerDLO, centerDLOInfo))

            'create the bottom right DLO
            Dim rightDloBounds As New RectangleF(centerDLO.Right + mullionWidth, Me.Bounds.Bottom + framingWidth, bottomRightDLOInfo.OpeningWidth - framingWidth - mullionWidth / 2, dloArchHeight - Me.Bounds.Bottom - mullionWidth - framingWidth)
            ' Placed one mullion past the center opening, with the same base and height. Like the
            ' left opening, it removes framing and half a mullion from its OpeningWidth.
            m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, rightDloBounds, bottomRightDLOInfo))

        End Sub

        ''' <summary>
        ''' Points are the left shoulder, the apex centered on Top, the right shoulder, the bottom
        ''' right and the bottom left. The shoulders sit ShoulderHeight above Bounds.Bottom.
        ''' </summary>
        Private Sub CreateOutline(ByVal componentInfo As ComponentInfo)

            Dim shoulderHeight As Double = componentInfo.ShoulderHeight

            Dim points() As PointF = New PointF() { _
                New PointF(Me.Bounds.Left, Me.Bounds.Bottom + shoulderHeight), _
                New PointF(Me.Bounds.Left + Me.Bounds.Width / 2, Me.Bounds.Top), _
                New PointF(Me.Bounds.Right, Me.Bounds.Bottom + shoulderHeight), _
                New PointF(Me.Bounds.Right, Me.Bounds.Bottom), _
                New PointF(Me.Bounds.Left, Me.Bounds.Bottom)}

            ' The radius of the circle through both shoulders and the apex makes the arc peak
            ' exactly at Top.
            Dim radius As Double = CircleSegment.RadiusFromPoints(points(0), points(1), points(2))

            ' A closed path: the arc between the shoulders, then the right side, the base and the
            ' left side back to the first shoulder.
            Dim curves() As Curve = New Curve() {
                New CircleSegment(points(0), points(2), radius, True), _
                New LineSegment(points(2), points(3)), _
                New LineSegment(points(3), points(4)), _
                New LineSegment(points(4), points(0))}
            Me.m_drawingPath = New List(Of Curve)(curves)

        End Sub

        ''' <summary>
        ''' CreateOpenings reads the arch from m_drawingPath and appends to m_dloList, so both must
        ''' be set before it runs.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As ComponentInfo)

            'create the drawing object
            CreateOutline(componentInfo)
            'create all of the DLO objects
            Me.m_dloList = New List(Of Component)
            ' Checked only in debug builds. In a release build, info for another drawing type is
            ' still laid out this way.
            Debug.Assert(componentInfo.DrawingType = DrawingTypes.Arc2H1W3W)
            CreateOpenings(componentInfo, New DLOPositions() {DLOPositions.Top, DLOPositions.Center, DLOPositions.BottomLeft, DLOPositions.BottomRight})

        End Sub

    End Class
End Namespace
