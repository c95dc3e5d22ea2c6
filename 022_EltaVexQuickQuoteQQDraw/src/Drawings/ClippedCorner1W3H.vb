' Draws a clipped-corner window split by two horizontal mullions into a bottom rectangle, a middle
' rectangle and a top opening shaped like the clipped outline. Initialize builds the outline
' polygon and creates an empty opening list. CreateOpenings then adds the top polygon, the bottom
' rectangle and the middle rectangle, in that order. Draw renders the openings and then the
' outline curves.
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.DLO
Imports EltaVex.QuickQuote.QQDraw.Geometry


Namespace Drawings

    <DrawingTypeAttribute(DrawingType.ClippedCorner1W3H)> _
    Friend NotInheritable Class ClippedCorner1W3H
        Inherits Component

        Private Const thisDrawingType As DrawingType = DrawingType.ClippedCorner1W3H

        Private dloList As ComponentCollection
        Private drawingPath As Curves


        Public Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)

            Initialize(componentInfo)
        End Sub


        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)

            Initialize(componentInfo)
        End Sub


        Public Overrides Sub Draw(ByVal Surface As IDraw)
            If Not IsMullComponent Then
                Surface.SetDrawingExtents(Me.Bounds)
            End If

            Dim dlo As DrawingElements.Component
            For Each dlo In dloList
                dlo.Draw(Surface)
            Next dlo

            Dim curve As Curve
            For Each curve In drawingPath
                curve.Draw(Surface)
            Next curve
        End Sub


        ''' <summary>
        ''' OpeningHeight values stack upward from Bounds.Bottom, and each ends on a mullion centre
        ''' line. The Bottom entry's height reaches the first mullion, and the Center entry's height
        ''' covers the span from there to the second. The Bottom entry feeds the bottom rectangle,
        ''' Center the middle one and Top the polygon.
        ''' </summary>
        Private Sub CreateOpenings(ByVal componentInfo As ComponentInfo, ByVal dloPositions As DLO.DLOPosition())
            Dim topOpening As RectangleF
            Dim wideCenterOpening As RectangleF
            Dim narrowCenterOpening As RectangleF

            Dim framingWidth As Double = componentInfo.FramingWidth
            Dim mullionWidth As Double = componentInfo.MullionWidth
            Dim topDlo As DLOInfo = componentInfo.DLOInfoCollection(DLOPosition.Top)
            Dim centerDloWide As DLOInfo = componentInfo.DLOInfoCollection(DLOPosition.Center)
            Dim centerDloNarrow As DLOInfo = componentInfo.DLOInfoCollection(DLOPosition.Bottom)
            Dim shoulderHeight As Double = componentInfo.ShoulderHeight

            Dim location(4) As PointF
            ' The polygon's lower edge sits half a mullion above the upper mullion centre, at
            ' Bottom plus both heights. Its other points follow the outline moved in by
            ' framingWidth, with each diagonal end shifted by framingWidth in both x and y. Left
            ' orientation clips the top-left corner and any other value clips the top-right.
            If componentInfo.HorizontalOrientation = DrawingElementInfo.HorizontalOrientation.Left Then
                location(0) = New PointF(Me.Bounds.Left + framingWidth, Me.Bounds.Bottom + centerDloNarrow.OpeningHeight + centerDloWide.OpeningHeight + mullionWidth / 2)
                location(1) = New PointF(Me.Bounds.Left + framingWidth, Me.Bounds.Bottom + shoulderHeight - framingWidth)
                location(2) = New PointF(Me.Bounds.Right - componentInfo.ShoulderWidth + framingWidth, Me.Bounds.Top - framingWidth)
                location(3) = New PointF(Me.Bounds.Right - framingWidth, Me.Bounds.Top - framingWidth)
                location(4) = New PointF(Me.Bounds.Right - framingWidth, Me.Bounds.Bottom + centerDloNarrow.OpeningHeight + centerDloWide.OpeningHeight + mullionWidth / 2)

            Else
                location(0) = New PointF(Me.Bounds.Left + framingWidth, Me.Bounds.Bottom + centerDloNarrow.OpeningHeight + centerDloWide.OpeningHeight + mullionWidth / 2)
                location(1) = New PointF(Me.Bounds.Left + framingWidth, Me.Bounds.Top - framingWidth)
                location(2) = New PointF(Me.Bounds.Left + componentInfo.ShoulderWidth - framingWidth, Me.Bounds.Top - framingWidth)
                location(3) = New PointF(Me.Bounds.Right - framingWidth, Me.Bounds.Bottom + shoulderHeight - framingWidth)
                location(4) = New PointF(Me.Bounds.Right - framingWidth, Me.Bounds.Bottom + centerDloNarrow.OpeningHeight + centerDloWide.OpeningHeight + mullionWidth / 2)

            End If

            ' Bounding rectangle for the top polygon, starting at its lower-left point and
            ' spanning the inner width.
            topOpening = New RectangleF(location(0).X, _
                                        location(0).Y, _
                                        Me.Bounds.Width - (framingWidth * 2), _
                                        Me.Bounds.Top - framingWidth - centerDloNarrow.OpeningHeight - centerDloWide.OpeningHeight - mullionWidth / 2)
            dloList.Add(DrawingElement.CreateDLO(DLOType.Polygon, _
                                                    topOpening, _
                                                    Figure.CreatePolygon(location), _
                                                    topDlo))
            ' The bottom rectangle gives up framingWidth below and half a mullion above.
            narrowCenterOpening = New RectangleF(Me.Bounds.Left + framingWidth, _
                                                  Me.Bounds.Bottom + framingWidth, _
                                                  Me.Bounds.Width - (2 * framingWidth), _
                                                  centerDloNarrow.OpeningHeight - framingWidth - mullionWidth / 2)
            dloList.Add(DrawingElement.CreateDLO(DLOType.Rectangle, _
                                                    narrowCenterOpening, _
                                                    centerDloNarrow))

            ' The middle rectangle starts a full mullion plus framingWidth above the bottom
            ' rectangle's height. It loses half a mullion at each end, so it is mullionWidth
            ' shorter than its OpeningHeight. For example, with Bottom 0, framingWidth 2,
            ' mullionWidth 2, bottom height 20 and centre height 15: the bottom opening runs from
            ' 2 to 19, the middle from 21 to 34 and the top polygon starts at 36. That leaves
            ' 2-unit mullions centred on 20 and 35.
            wideCenterOpening = New RectangleF(Me.Bounds.Left + framingWidth, _
                                               Me.Bounds.Bottom + narrowCenterOpening.Height + mullionWidth + framingWidth, _
                                               Me.Bounds.Width - (2 * framingWidth), _
                                               centerDloWide.OpeningHeight - mullionWidth)
            dloList.Add(DrawingElement.CreateDLO(DLOType.Rectangle, _
                                                                   wideCenterOpening, _
                                                                   centerDloWide))
        End Sub


        ''' <summary>
        ''' Builds the same five-point outline as ClippedCorner. ShoulderHeight is the height of the
        ''' shortened side, and ShoulderWidth is the length of the top edge left beside the cut.
        ''' </summary>
        Private Sub CreateOutline(ByRef componentInfo As ComponentInfo)
            Dim location(4) As PointF
            Dim shoulderHeight As Double = componentInfo.ShoulderHeight

            If componentInfo.HorizontalOrientation = DrawingElementInfo.HorizontalOrientation.Left Then
                location(0) = New PointF(Me.Bounds.Left, Me.Bounds.Bottom)
                location(1) = New PointF(Me.Bounds.Left, Me.Bounds.Bottom + shoulderHeight)
                location(2) = New PointF(Me.Bounds.Right - componentInfo.ShoulderWidth, Me.Bounds.Top)
                location(3) = New PointF(Me.Bounds.Right, Me.Bounds.Top)
                location(4) = New PointF(Me.Bounds.Right, Me.Bounds.Bottom)

            Else
                location(0) = New PointF(Me.Bounds.Left, Me.Bounds.Bottom)
                location(1) = New PointF(Me.Bounds.Left, Me.Bounds.Top)
                location(2) = New PointF(Me.Bounds.Left + componentInfo.ShoulderWidth, Me.Bounds.Top)
                location(3) = New PointF(Me.Bounds.Right, Me.Bounds.Bottom + shoulderHeight)
                location(4) = New PointF(Me.Bounds.Right, Me.Bounds.Bottom)

            End If

            drawingPath = Figure.CreatePolygon(location)
        End Sub


        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingType.ClippedCorner1W3H)

            CreateOutline(componentInfo)

            ' CreateOpenings adds to this list, so the list must be created first.
            dloList = New ComponentCollection()

            CreateOpenings(componentInfo, New DLOPosition() {DLOPosition.Top, DLOPosition.Center, DLOPosition.Bottom})
        End Sub

    End Class

End Namespace
