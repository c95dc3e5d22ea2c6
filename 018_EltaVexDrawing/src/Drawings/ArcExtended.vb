' Base for outlines made of a rectangle topped by a circular arc, where openings sit side by side
' and each reaches from the bottom frame up to the arc. The base constructors build the outer
' outline and an empty opening list. A derived class then calls CreateOpenings with its opening
' positions in left-to-right order. Draw renders the openings and then the outline curves.
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.DLO

Namespace Drawings
    Public MustInherit Class ArcExtended
        Inherits Component

#Region " Private Declarations "
        Private m_dloList As List(Of Component)
        Private m_drawingPath As List(Of Curve)
#End Region

#Region " Constructor "
        Protected Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub
        Protected Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub
#End Region

#Region " Draw "
        ''' <summary>
        ''' Extents come from Bounds only when IsMullComponent is false; the openings are drawn
        ''' first and the outline after them.
        ''' </summary>
        Public Overrides Sub Draw(ByVal Surface As IDraw)

            If Not IsMullComponent Then
                Surface.SetDrawingExtents(Bounds)
            End If

            For Each e As Component In m_dloList
                e.Draw(Surface)
            Next
            For Each cur As Curve In m_drawingPath
                cur.Draw(Surface)
            Next
        End Sub
#End Region

#Region " Create Openings "
        ''' <summary>
        ''' dloPositions needs at least as many entries as DLOInfoCollection holds, one per opening
        ''' from left to right.
        ''' </summary>
        Protected Sub CreateOpenings(ByVal componentInfo As ComponentInfo, ByVal dloPositions() As DLOPositions)

            ' xPos starts at the left edge of the bounds and sums opening widths. Example: with the
            ' left edge at 0, widths 30 and 40 put mullion centres at 30 and 70.
            Dim xPos As Double = Bounds.Left
            Dim framingWidth As Double = componentInfo.FramingWidth
            Dim mullionWidth As Double = componentInfo.MullionWidth
            Dim arcCurve1 As CircleSegment = CType(m_drawingPath(0), CircleSegment)
            Dim rectCurve1 As New CircleSegment(arcCurve1.Center, arcCurve1.Radius - framingWidth)
            Dim yMediansPosition As Double = Bounds.Bottom + framingWidth
            ' mullions(i) becomes the left edge and medians(i) the right edge of opening i; both
            ' start a framing width above the bottom and run toward Bounds.Top until they are cut
            ' at the arc.
            Dim mullions(componentInfo.DLOInfoCollection.Count - 1) As LineSegment
            Dim medians(componentInfo.DLOInfoCollection.Count - 1) As LineSegment

            'create medians and mullions
            mullions(0) = New LineSegment(Bounds.Left + framingWidth, yMediansPosition, Bounds.Left + framingWidth, Bounds.Top)
            ' The first left edge and the last right edge sit a framing width inside the bounds.
            ' Between them, each bar puts the previous opening's right edge half a mullion before
            ' xPos and the next opening's left edge half a mullion after it. Example: mullion 2
            ' with widths 30 and 40 gives edges 29 and 31, then 69 and 71. With a single opening
            ' the loop does not run.
            For i As Integer = 0 To componentInfo.DLOInfoCollection.Count - 1 - 1
                xPos += componentInfo.DLOInfoCollection(dloPositions(i)).OpeningWidth
                mullions(i + 1) = New LineSegment(xPos + 0.5 * mullionWidth, yMediansPosition, xPos + 0.5 * mullionWidth, Bounds.Top)
                medians(i) = New LineSegment(xPos - 0.5 * mullionWidth, yMediansPosition, xPos - 0.5 * mullionWidth, Bounds.Top)
            Next
            medians(componentInfo.DLOInfoCollection.Count - 1) = New LineSegment(Bounds.Right - framingWidth, yMediansPosition, Bounds.Right - framingWidth, Bounds.Top)

            'find intersects
            For i As Integer = 0 To mullions.Length - 1
                ' Each vertical edge is shortened so that its top end is the first point where it
                ' meets the inner arc.
                mullions(i).P1 = Calc.LineCircleSegmentIntersection(mullions(i), rectCurve1, True)(0)
                medians(i).P1 = Calc.LineCircleSegmentIntersection(medians(i), rectCurve1, True)(0)
            Next

            'DLO outlines
            For i As Integer = 0 To mullions.Length - 1
                ' Corners go top-left, top-right, bottom-right, bottom-left, so the path is the
                ' arc across the top followed by the right, bottom and left sides.
                Dim pts() As PointF = New PointF() {mullions(i).P1, medians(i).P1, medians(i).P0, mullions(i).P0}
                Dim curves() As Curve = New Curve() {New CircleSegment(pts(0), pts(1), rectCurve1.Radius, True), New LineSegment(pts(1), pts(2)), New LineSegment(pts(2), pts(3)), New LineSegment(pts(3), pts(0))}
                Dim pathCurves As New List(Of Curve)(curves)
                Dim dloInfo As DLOInfo = componentInfo.DLOInfoCollection(dloPositions(i))
                ' Every opening gets the bounds inset by the framing width as its rectangle; its
                ' own shape comes from pathCurves.
                m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.ArcExtended, RectangleF.Inflate(Bounds, -framingWidth, -framingWidth), pathCurves, dloInfo))
            Next

        End Sub
#End Region

#Region " Create Outline "
        ''' <summary>
        ''' The arc runs through the left shoulder, the top-middle apex and the right shoulder;
        ''' curve 0 is that arc, which CreateOpenings relies on.
        ''' </summary>
        Private Sub CreateOutline(ByVal componentInfo As ComponentInfo)
            Dim shoulderHt As Double = componentInfo.ShoulderHeight
            Dim pts1() As PointF = New PointF() {New PointF(Bounds.Left, Bounds.Bottom + shoulderHt), New PointF(Bounds.Left + Bounds.Width / 2, Bounds.Top), New PointF(Bounds.Right, Bounds.Bottom + shoulderHt), New PointF(Bounds.Right, Bounds.Bottom), New PointF(Bounds.Left, Bounds.Bottom)}
            Dim r1 As Double = CircleSegment.RadiusFromPoints(pts1(0), pts1(1), pts1(2))
            Dim curves1() As Curve = New Curve() {New CircleSegment(pts1(0), pts1(2), r1, True), New LineSegment(pts1(2), pts1(3)), New LineSegment(pts1(3), pts1(4)), New LineSegment(pts1(4), pts1(0))}
            m_drawingPath = New List(Of Curve)(curves1)
        End Sub
#End Region

#Region " Initialize "
        ''' <summary>
        ''' Runs from the base constructors, so the outline exists before any derived Initialize
        ''' calls CreateOpenings.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            CreateOutline(componentInfo)

            m_dloList = New List(Of Component)()
        End Sub
#End Region

    End Class
End Namespace
