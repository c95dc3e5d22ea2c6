' Builds and draws shapes whose head is a circular arc rising from two shoulders over a
' straight-sided base, with openings laid out inside a frame of framingWidth. The abstract base
' class builds the outline and splits the inner area into side-by-side arch-topped openings; its
' two sealed subclasses choose one centered opening or four openings left to right. A separate
' class builds the same outline, then lays out one arched opening above four rectangles in two
' rows. In every class the outline must exist before openings are made, because the opening layout
' reads the outline's first curve as the arc and derives an inner arc framingWidth smaller.
Imports System.Runtime.InteropServices
Imports EltaVex.QuickQuote.QQDraw.DLO
Imports EltaVex.QuickQuote.QQDraw.Geometry
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.DrawingElements

Namespace Drawings

    ''' <summary>
    ''' Holds the outline and the openings shared by the single- and four-opening subclasses, which
    ''' only supply the position order passed to CreateOpenings.
    ''' </summary>
    <Guid("468197DA-3B2E-4660-A139-33A5D89C995E"), ClassInterface(ClassInterfaceType.AutoDual)> _
    Public MustInherit Class ArcExtended
        Inherits Component

        ''' <summary>
        ''' Openings added by CreateOpenings; Draw paints them before the outline.
        ''' </summary>
        Private dloList As DrawingElements.ComponentCollection
        ''' <summary>
        ''' Outline curves built by CreateOutline; CreateOpenings relies on item 0 being the head
        ''' arc.
        ''' </summary>
        Private drawingPath As Geometry.Curves

#Region "Constructor"

        ''' <summary>
        ''' The private Initialize runs here, before a subclass constructor body, so the outline
        ''' exists and the opening list is empty when the subclass calls CreateOpenings.
        ''' </summary>
        Protected Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        Protected Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

#End Region

        ''' <summary>
        ''' Unless this is a mull component, the surface extents are set to this component's bounds;
        ''' then the openings are drawn, and the outline is drawn over them last.
        ''' </summary>
        Public Overrides Sub Draw(ByVal Surface As IDraw)

            If Not (Me.IsMullComponent) Then
                Surface.SetDrawingExtents(Me.Bounds)
            End If

            Dim dlo As DrawingElements.Component
            For Each dlo In dloList
                dlo.Draw(Surface)
            Next

            Dim curve As Geometry.Curve
            For Each curve In drawingPath
                curve.Draw(Surface)
            Next
        End Sub

        ''' <summary>
        ''' Each opening is bounded by two vertical dividers that run from the frame bottom up to
        ''' the inner arc. Each divider's top end is moved onto that arc, and the arc between the
        ''' two tops becomes the opening's head.
        ''' </summary>
        Protected Sub CreateOpenings( _
            ByVal componentInfo As DrawingElementInfo.ComponentInfo, _
            ByVal dloPositions() As DLO.DLOPosition)

            Dim framingWidth As Double = componentInfo.FramingWidth
            Dim mullionWidth As Double = componentInfo.MullionWidth

            Dim drawingPathArc As Geometry.CircleSegment
            Dim arcCenter As Geometry.CircleSegment

            'Bounds:
            drawingPathArc = CType(Me.drawingPath.Item(0), Geometry.CircleSegment)
            ' Same centre as the outline arc with the radius reduced by framingWidth, so this arc
            ' traces the inner edge of the frame's head.
            arcCenter = New Geometry.CircleSegment(drawingPathArc.Center, drawingPathArc.Radius - framingWidth)

            Dim boundBottom As Double
            ' Openings sit framingWidth above the outer bottom edge.
            boundBottom = Bounds.Bottom + framingWidth

            ' One left and one right divider per DLO info. With zero infos the arrays are empty
            ' and the next assignment to index 0 fails, so at least one info is required.
            Dim leftDividerLines(componentInfo.DLOInfoCollection.Count - 1) As Geometry.LineSegment
            Dim rightDividerLines(componentInfo.DLOInfoCollection.Count - 1) As Geometry.LineSegment

            ' The first opening's left side is the inner face of the left frame member.
            leftDividerLines(0) = New Geometry.LineSegment(Bounds.Left + framingWidth, boundBottom, Bounds.Left + framingWidth, Bounds.Top)
            Dim openingRight As Double = Bounds.Left

            For i As Integer = 0 To componentInfo.DLOInfoCollection.Count - 2
                ' openingRight starts at the left edge and adds widths in dloPositions order, so the
                ' positions must run left to right. For example, four widths of 20 and a mullion
                ' of 2 put the first divider at 20: the next opening starts at 21 and this one
                ' ends at 19.
                openingRight += componentInfo.DLOInfoCollection.Item(dloPositions(i)).OpeningWidth
                ' The next opening's left side sits half a mullion to the right of the running
                ' boundary.
                leftDividerLines(i + 1) = New Geometry.LineSegment(openingRight + 0.5 * mullionWidth, boundBottom, openingRight + 0.5 * mullionWidth, Bounds.Top)
                ' The current opening's right side sits half a mullion to the left, so together
                ' the two sides leave a gap of one mullionWidth.
                rightDividerLines(i) = New Geometry.LineSegment(openingRight - 0.5 * mullionWidth, boundBottom, openingRight - 0.5 * mullionWidth, Bounds.Top)
            Next
            ' The last opening's right side is the inner face of the right frame member, whatever
            ' the sum of the widths.
            rightDividerLines(componentInfo.DLOInfoCollection.Count - 1) = New Geometry.LineSegment(Bounds.Right - framingWidth, boundBottom, Bounds.Right - framingWidth, Bounds.Top)

            For i As Integer = 0 To leftDividerLines.Length - 1

                ' Each divider starts as a line up to Bounds.Top; its top end P1 is replaced by
                ' the first point where it meets the inner arc. The bottom end P0 stays at
                ' boundBottom.
                leftDividerLines(i).P1 = Geometry.Calc.LineCircleSegmentIntersection(leftDividerLines(i), arcCenter, True, False)(0)
                rightDividerLines(i).P1 = Geometry.Calc.LineCircleSegmentIntersection(rightDividerLines(i), arcCenter, True, False)(0)
            Next

            For k As Integer = 0 To leftDividerLines.Length - 1

                ' Corners taken in the order top-left, top-right, bottom-right, bottom-left, so
                ' the arc runs across the top and the lines close the loop back to the start.
                Dim curvePoints() As Geometry.PointF = {leftDividerLines(k).P1, rightDividerLines(k).P1, rightDividerLines(k).P0, leftDividerLines(k).P0}

                ' The head of the opening is a piece of the inner arc, so every opening's top
                ' follows the frame's curve.
                Dim opening() As Geometry.Curve = { _
                    New Geometry.CircleSegment(curvePoints(0), curvePoints(1), arcCenter.Radius, True), _
                    New Geometry.LineSegment(curvePoints(1), curvePoints(2)), _
                    New Geometry.LineSegment(curvePoints(2), curvePoints(3)), _
                    New Geometry.LineSegment(curvePoints(3), curvePoints(0))}

                Dim openingCurve As New Geometry.Curves(opening)
                Dim dloInfo As DrawingElementInfo.DLOInfo
                ' dloPositions maps the loop index to a DLO info, so the array needs at least as
                ' many entries as the collection and must list positions from left to right.
                dloInfo = componentInfo.DLOInfoCollection.Item(dloPositions(k))

                ' Every opening gets the same rectangle, the bounds shrunk by framingWidth on all
                ' sides. Its actual shape comes from openingCurve.
                dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.ArcExtended, _
                                    Geometry.RectangleF.Inflate(Bounds, -framingWidth, -framingWidth), openingCurve, dloInfo))
            Next

        End Sub

        ''' <summary>
        ''' The arc passes through both shoulder points and the top middle of the bounds. For
        ''' example, with Left 0, Bottom 0, Width 40, Top 30 and shoulderHeight 10, the points
        ''' (0,10), (20,30) and (40,10) give a centre at (20,10) and a radius of 20, which makes a
        ''' half circle.
        ''' </summary>
        Private Sub CreateOutline(ByRef componentInfo As DrawingElementInfo.ComponentInfo)

            Dim shoulderHeight As Double = componentInfo.ShoulderHeight

            Dim curvePoints() As Geometry.PointF = {New Geometry.PointF(Me.Bounds.Left, Me.Bounds.Bottom + shoulderHeight), _
                                                      New Geometry.PointF(Me.Bounds.Left + Me.Bounds.Width / 2, Me.Bounds.Top), _
                                                      New Geometry.PointF(Me.Bounds.Right, Me.Bounds.Bottom + shoulderHeight), _
                                                      New Geometry.PointF(Me.Bounds.Right, Me.Bounds.Bottom), _
                                                      New Geometry.PointF(Me.Bounds.Left, Me.Bounds.Bottom)}

            Dim radius As Double = Geometry.CircleSegment.RadiusFromPoints(curvePoints(0), curvePoints(1), curvePoints(2))
            ' The outline runs as an arc from the left shoulder to the right shoulder, then down
            ' the right side, across the bottom and up the left side to close.
            Dim curves() As Geometry.Curve = {New Geometry.CircleSegment(curvePoints(0), curvePoints(2), radius, True), _
                                              New Geometry.LineSegment(curvePoints(2), curvePoints(3)), _
                                              New Geometry.LineSegment(curvePoints(3), curvePoints(4)), _
                                              New Geometry.LineSegment(curvePoints(4), curvePoints(0))}

            drawingPath = New Geometry.Curves(curves)
        End Sub

        ''' <summary>
        ''' The outline is built first because CreateOpenings reads it. The opening list starts
        ''' empty here, and CreateOpenings fills it.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            CreateOutline(componentInfo)
            dloList = New DrawingElements.ComponentCollection
        End Sub

    End Class

    ''' <summary>
    ''' One opening spanning the whole inner width, looked up under the Center position.
    ''' </summary>
    <DrawingType(DrawingType.ArcExtended1W)> _
    Friend NotInheritable Class ArcExtended1W
        Inherits ArcExtended

        Private Const thisDrawingType As DrawingType = DrawingType.ArcExtended1W

#Region "Constructor"

        ''' <summary>
        ''' The base constructor has already built the outline and created an empty opening list;
        ''' this constructor only adds the openings.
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

        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            ' The drawing type is checked only in debug builds; release builds lay out openings
            ' whatever type the info carries.
            Debug.Assert(componentInfo.DrawingType = thisDrawingType)

            ' With one position the divider loop does not run, so the opening spans from the inner
            ' left face to the inner right face.
            CreateOpenings(componentInfo, New DLO.DLOPosition() {DLOPosition.Center})
        End Sub

    End Class

    <DrawingType(DrawingType.ArcExtended4W)> _
    Friend NotInheritable Class ArcExtended4W
        Inherits ArcExtended

        Private Const thisDrawingType As DrawingType = DrawingType.ArcExtended4W

#Region "Constructor"

        Public Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

#End Region

        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = thisDrawingType)

            ' Positions are listed left to right, the order CreateOpenings uses to accumulate
            ' opening widths across the bounds.
            CreateOpenings(componentInfo, New DLO.DLOPosition() {DLOPosition.Left, DLOPosition.CenterLeft, DLOPosition.CenterRight, DLOPosition.Right})
        End Sub

    End Class

    ''' <summary>
    ''' Has the same arched outline and drawing order as ArcExtended, but lays out one arch-topped
    ''' opening over the shoulder line and four rectangular openings in two rows of two beneath it.
    ''' </summary>
    <DrawingType(DrawingType.Arc3H1W2W2W)> _
    Friend NotInheritable Class Arc3H1W2W2W
        Inherits Component

        Private Const thisDrawingType As DrawingType = DrawingType.Arc3H1W2W2W

        ''' <summary>
        ''' Openings in the order top, bottom left, bottom right, center left, center right; this is
        ''' also their drawing order.
        ''' </summary>
        Private dloList As DrawingElements.ComponentCollection
        Private drawingPath As Geometry.Curves

#Region "Constructor"

        Public Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub
        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

#End Region

        ''' <summary>
        ''' The extents are set unless this is a mull component, and the outline is drawn over the
        ''' openings.
        ''' </summary>
        Public Overrides Sub Draw(ByVal Surface As IDraw)

            If Not (Me.IsMullComponent) Then
                Surface.SetDrawingExtents(Me.Bounds)
            End If

            Dim dlo As DrawingElements.Component
            For Each dlo In dloList
                dlo.Draw(Surface)
            Next

            Dim curve As Geometry.Curve
            For Each curve In drawingPath
                curve.Draw(Surface)
            Next
        End Sub

        ''' <summary>
        ''' Looks up its five DLO infos by fixed positions. The rectangles are placed from the
        ''' bottom-left corner of the bounds by adding opening widths and heights.
        ''' </summary>
        Protected Sub CreateOpenings( _
                    ByVal componentInfo As DrawingElementInfo.ComponentInfo, _
                    ByVal dloPositions() As DLO.DLOPosition)

            Dim framingWidth As Double = componentInfo.FramingWidth
            Dim mullionWidth As Double = componentInfo.MullionWidth

            Dim dloInfoTop As DrawingElementInfo.DLOInfo
            Dim dloInfoCenterLeft As DrawingElementInfo.DLOInfo
            Dim dloInfoCenterRight As DrawingElementInfo.DLOInfo
            Dim dloInfoBottomLeft As DrawingElementInfo.DLOInfo
            Dim dloInfoBottomRight As DrawingElementInfo.DLOInfo
            dloInfoTop = componentInfo.DLOInfoCollection.Item(DLOPosition.Top)
            dloInfoCenterLeft = componentInfo.DLOInfoCollection.Item(DLOPosition.CenterLeft)
            dloInfoCenterRight = componentInfo.DLOInfoCollection.Item(DLOPosition.CenterRight)
            dloInfoBottomLeft = componentInfo.DLOInfoCollection.Item(DLOPosition.BottomLeft)
            dloInfoBottomRight = componentInfo.DLOInfoCollection.Item(DLOPosition.BottomRight)

            'arc
            Dim drawingPathArc As Geometry.CircleSegment = CType(Me.drawingPath.Item(0), Geometry.CircleSegment)
            Dim arcCenter As New Geometry.CircleSegment(drawingPathArc.Center, drawingPathArc.Radius - framingWidth)
            Dim line As Geometry.LineSegment
            ' A horizontal divider sits half a mullion above the shoulder height and forms the
            ' bottom of the arched opening.
            Dim boundBottom As Double = Me.Bounds.Bottom + componentInfo.ShoulderHeight + mullionWidth / 2

            line = New Geometry.LineSegment(Me.Bounds.Left, boundBottom, Me.Bounds.Right, boundBottom)
            ' The divider line spans the full width, so it is expected to cross the inner arc
            ' twice, once on each side.
            Dim intersectionTop() As Geometry.PointF = Geometry.Calc.LineCircleSegmentIntersection(line, arcCenter, True, True)
            ' The two intersections are put in left-to-right order, so the arc and rectangle below
            ' run from the left point to the right point.
            If intersectionTop(0).X > intersectionTop(1).X Then
                Dim tempPoint As Geometry.PointF = intersectionTop(0)
                intersectionTop(0) = intersectionTop(1)
                intersectionTop(1) = tempPoint
            End If
            ' The height reaches the top of the inner arc, which lies framingWidth below
            ' Bounds.Top because the arc's centre is on the vertical midline of the bounds.
            Dim rectFTopOpening As Geometry.RectangleF = New Geometry.RectangleF( _
                                         intersectionTop(0).X, _
                                         intersectionTop(0).Y, _
                                         intersectionTop(1).X - intersectionTop(0).X, _
                                         Me.Bounds.Top - framingWidth - boundBottom)
            Dim openingCurveTop As New Geometry.Curves
            Dim opening(1) As Geometry.Curve
            ' The arched opening is closed by an arc along the inner frame edge and a straight
            ' chord along the divider.
            opening(0) = New Geometry.CircleSegment(intersectionTop(0), intersectionTop(1), arcCenter.Radius, True)
            opening(1) = New Geometry.LineSegment(intersectionTop(0), intersectionTop(1))
            openingCurveTop = New Geometry.Curves(opening)
            Me.dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.ArcExtended, rectFTopOpening, openingCurveTop, dloInfoTop))

            'Rectangular openings:
            'bottom left
            Dim rectFBottomLeftOpening As Geometry.RectangleF = _
                        New Geometry.RectangleF( _
                                        Me.Bounds.Left + framingWidth, _
                                        Me.Bounds.Bottom + framingWidth, _
                                        dloInfoBottomLeft.OpeningWidth - mullionWidth / 2 - framingWidth, _
                                        dloInfoBottomLeft.OpeningHeight - mullionWidth / 2 - framingWidth)
            ' The rectangle above keeps framingWidth on the outer sides and half a mullion on the
            ' inner sides. For example, with Left and Bottom 0, framing 2, mullion 4, width 30 and
            ' height 40, it spans x 2 to 28 and y 2 to 38.
            Me.dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, rectFBottomLeftOpening, dloInfoBottomLeft))

            'bottom right
            Dim rectFBottomRightOpening As Geometry.RectangleF = _
                        New Geometry.RectangleF( _
                                        Me.Bounds.Left + dloInfoBottomLeft.OpeningWidth + mullionWidth / 2, _
                                        Me.Bounds.Bottom + framingWidth, _
                                        dloInfoBottomRight.OpeningWidth - mullionWidth / 2 - framingWidth, _
                                        dloInfoBottomRight.OpeningHeight - mullionWidth / 2 - framingWidth)
            ' The rectangle above starts half a mullion right of the bottom-left width; in the
            ' example this is x 32. Its width loses half a mullion on the left and framingWidth on
            ' the right.
            Me.dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, rectFBottomRightOpening, dloInfoBottomRight))

            'center left
            Dim rectFCenterLeftOpening As Geometry.RectangleF = _
                        New Geometry.RectangleF( _
                                        Me.Bounds.Left + framingWidth, _
                                        Me.Bounds.Bottom + dloInfoBottomLeft.OpeningHeight + mullionWidth / 2, _
                                        dloInfoCenterLeft.OpeningWidth - mullionWidth / 2 - framingWidth, _
                                        dloInfoCenterLeft.OpeningHeight - mullionWidth)
            ' The rectangle above starts half a mullion above the bottom-left height (y 42 in the
            ' example). Its height loses a full mullion because it has a mullion above and below
            ' it.
            Me.dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, rectFCenterLeftOpening, dloInfoCenterLeft))

            'center right
            Dim rectFCenterRightOpening As Geometry.RectangleF = _
                        New Geometry.RectangleF( _
                                        Me.Bounds.Left + dloInfoCenterLeft.OpeningWidth + mullionWidth / 2, _
                                        Me.Bounds.Bottom + dloInfoBottomRight.OpeningHeight + mullionWidth / 2, _
                                        dloInfoCenterRight.OpeningWidth - mullionWidth / 2 - framingWidth, _
                                        dloInfoCenterRight.OpeningHeight - mullionWidth)
            ' The rectangle above is stacked on the bottom-right height and starts horizontally
            ' after the center-left width, so each column keeps its own row heights.
            Me.dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, rectFCenterRightOpening, dloInfoCenterRight))

        End Sub

        ''' <summary>
        ''' Builds the same outline as ArcExtended.CreateOutline. Item 0 must stay the arc, because
        ''' CreateOpenings casts it to a circle segment.
        ''' </summary>
        Private Sub CreateOutline(ByRef componentInfo As DrawingElementInfo.ComponentInfo)

            Dim shoulderHeight As Double = componentInfo.ShoulderHeight

            Dim curvePoints() As Geometry.PointF = {New Geometry.PointF(Me.Bounds.Left, Me.Bounds.Bottom + shoulderHeight), _
                                                      New Geometry.PointF(Me.Bounds.Left + Me.Bounds.Width / 2, Me.Bounds.Top), _
                                                      New Geometry.PointF(Me.Bounds.Right, Me.Bounds.Bottom + shoulderHeight), _
                                                      New Geometry.PointF(Me.Bounds.Right, Me.Bounds.Bottom), _
                                                      New Geometry.PointF(Me.Bounds.Left, Me.Bounds.Bottom)}

            Dim radius As Double = Geometry.CircleSegment.RadiusFromPoints(curvePoints(0), curvePoints(1), curvePoints(2))
            Dim curves() As Geometry.Curve = {New Geometry.CircleSegment(curvePoints(0), curvePoints(2), radius, True), _
                                              New Geometry.LineSegment(curvePoints(2), curvePoints(3)), _
                                              New Geometry.LineSegment(curvePoints(3), curvePoints(4)), _
                                              New Geometry.LineSegment(curvePoints(4), curvePoints(0))}

            Me.drawingPath = New Geometry.Curves(curves)
        End Sub

        ''' <summary>
        ''' The outline is built and the opening list created before the openings, because
        ''' CreateOpenings reads the outline arc and appends to the list.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            CreateOutline(componentInfo)
            dloList = New DrawingElements.ComponentCollection

            Debug.Assert(componentInfo.DrawingType = thisDrawingType)

            CreateOpenings(componentInfo, New DLO.DLOPosition() {DLOPosition.Top, DLOPosition.CenterLeft, DLOPosition.CenterRight, DLOPosition.BottomLeft, DLOPosition.BottomRight})

        End Sub
    End Class

End Namespace
