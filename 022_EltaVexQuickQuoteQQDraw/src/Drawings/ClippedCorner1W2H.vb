' Draws a clipped-corner window split by one horizontal mullion into a rectangular bottom opening
' and a top opening shaped like the clipped outline. Initialize builds the outline polygon and
' creates an empty opening list. CreateOpenings then adds the top polygon and the bottom
' rectangle, placing the split with the Bottom entry's OpeningHeight. Draw renders both openings
' and then the outline curves.
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.DLO
Imports EltaVex.QuickQuote.QQDraw.Geometry


Namespace Drawings

    <DrawingTypeAttribute(DrawingType.ClippedCorner1W2H)> _
    Friend NotInheritable Class ClippedCorner1W2H
        Inherits Component

        Private Const thisDrawingType As DrawingType = DrawingType.ClippedCorner1W2H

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
        ''' Heights run upward from Bounds.Bottom. Inner edges sit at Bottom + framingWidth and Top
        ''' - framingWidth. The Bottom entry's OpeningHeight reaches from the outer bottom to the
        ''' mullion centre line. The top opening takes the Top entry's info and the bottom opening
        ''' takes the Bottom entry's.
        ''' </summary>
        Private Sub CreateOpenings(ByVal componentInfo As ComponentInfo, ByVal dloPositions As DLO.DLOPosition())
            Dim openingBottom As RectangleF
            Dim openingTop As RectangleF
            Dim framingWidth As Double = componentInfo.FramingWidth
            Dim mullionWidth As Double = componentInfo.MullionWidth
            Dim centerDloWide As DLOInfo = componentInfo.DLOInfoCollection(DLOPosition.Top)
            Dim bottomDlo As DLOInfo = componentInfo.DLOInfoCollection(DLOPosition.Bottom)
            Dim shoulderHeight As Double = componentInfo.ShoulderHeight
            Dim location(4) As PointF

            ' The inner polygon repeats the outline shape with each point moved inward by
            ' framingWidth. Both ends of the diagonal move by framingWidth in x and in y. The two
            ' lower points sit half a mullion above the split line.
            If componentInfo.HorizontalOrientation = DrawingElementInfo.HorizontalOrientation.Left Then
                location(0) = New PointF(Me.Bounds.Left + framingWidth, Me.Bounds.Bottom + bottomDlo.OpeningHeight + mullionWidth / 2)
                location(1) = New PointF(Me.Bounds.Left + framingWidth, Me.Bounds.Bottom + shoulderHeight - framingWidth)
                location(2) = New PointF(Me.Bounds.Right - componentInfo.ShoulderWidth + framingWidth, Me.Bounds.Top - framingWidth)
                location(3) = New PointF(Me.Bounds.Right - framingWidth, Me.Bounds.Top - framingWidth)
                location(4) = New PointF(Me.Bounds.Right - framingWidth, Me.Bounds.Bottom + bottomDlo.OpeningHeight + mullionWidth / 2)

            Else
                location(0) = New PointF(Me.Bounds.Left + framingWidth, Me.Bounds.Bottom + bottomDlo.OpeningHeight + mullionWidth / 2)
                location(1) = New PointF(Me.Bounds.Left + framingWidth, Me.Bounds.Top - framingWidth)
                location(2) = New PointF(Me.Bounds.Left + componentInfo.ShoulderWidth - framingWidth, Me.Bounds.Top - framingWidth)
                location(3) = New PointF(Me.Bounds.Right - framingWidth, Me.Bounds.Bottom + shoulderHeight - framingWidth)
                location(4) = New PointF(Me.Bounds.Right - framingWidth, Me.Bounds.Bottom + bottomDlo.OpeningHeight + mullionWidth / 2)

            End If

            ' Bounding rectangle for the top polygon, starting at its lower-left point on the
            ' split side and spanning the inner width.
            openingTop = New RectangleF(location(0).X,
                                        location(0).Y,
                                        Me.Bounds.Width - (framingWidth * 2),
                                        Me.Bounds.Top - framingWidth - bottomDlo.OpeningHeight - mullionWidth / 2)
            dloList.Add(DrawingElement.CreateDLO(DLOType.Polygon,
                                                    openingTop,
                                                    Figure.CreatePolygon(location),
                                                    centerDloWide))

            ' Example with Bottom 0, framingWidth 2, mullionWidth 2 and OpeningHeight 20: the
            ' bottom opening starts at 2 with height 17, ending at 19. The top polygon starts at
            ' 21, which leaves a 2-unit mullion centred on 20.
            openingBottom = New RectangleF(Me.Bounds.Left + framingWidth,
                                                  Me.Bounds.Bottom + framingWidth,
                                                  Me.Bounds.Width - (2 * framingWidth),
                                                  bottomDlo.OpeningHeight - framingWidth - mullionWidth / 2)
            dloList.Add(DrawingElement.CreateDLO(DLOType.Rectangle,
                                                    openingBottom,
                                                    bottomDlo))

        End Sub


        ''' <summary>
        ''' Builds the same five-point outline as ClippedCorner. Left orientation cuts the top-left
        ''' corner and any other value cuts the top-right. ShoulderHeight is the height of the
        ''' shortened side, and ShoulderWidth is the length of the top edge left beside the cut.
        ''' </summary>
        Private Sub CreateOutline(ByRef componentInfo As ComponentInfo)
            Dim pattern(4) As PointF
            Dim shoulderHeight As Double = componentInfo.ShoulderHeight

            If componentInfo.HorizontalOrientation = DrawingElementInfo.HorizontalOrientation.Left Then
                pattern(0) = New PointF(Me.Bounds.Left, Me.Bounds.Bottom)
                pattern(1) = New PointF(Me.Bounds.Left, Me.Bounds.Bottom + shoulderHeight)
                pattern(2) = New PointF(Me.Bounds.Right - componentInfo.ShoulderWidth, Me.Bounds.Top)
                pattern(3) = New PointF(Me.Bounds.Right, Me.Bounds.Top)
                pattern(4) = New PointF(Me.Bounds.Right, Me.Bounds.Bottom)

            Else
                pattern(0) = New PointF(Me.Bounds.Left, Me.Bounds.Bottom)
                pattern(1) = New PointF(Me.Bounds.Left, Me.Bounds.Top)
                pattern(2) = New PointF(Me.Bounds.Left + componentInfo.ShoulderWidth, Me.Bounds.Top)
                pattern(3) = New PointF(Me.Bounds.Right, Me.Bounds.Bottom + shoulderHeight)
                pattern(4) = New PointF(Me.Bounds.Right, Me.Bounds.Bottom)

            End If

            drawingPath = Figure.CreatePolygon(pattern)
        End Sub


        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingType.ClippedCorner1W2H)

            CreateOutline(componentInfo)

            ' CreateOpenings adds to this list, so the list must be created first.
            dloList = New ComponentCollection()

            CreateOpenings(componentInfo, New DLO.DLOPosition() {DLOPosition.Top, DLOPosition.Bottom})
        End Sub

    End Class

End Namespace
