' Builds and draws three peak-headed window components whose upper part is a five-point gable over
' a rectangular lower section. Each class builds the same pentagon outline from Bounds and the
' shoulder height. It then creates a polygon light in the gable, bounded by a constant-width
' border, plus one or two rectangular lights below, separated by mullion-width gaps. Light sizes
' come from each position's opening height and width in the component info. Construction runs
' CreateOutline, then creates the light list, then CreateOpenings, and Draw renders the lights
' before the outline.
Namespace Drawings

    ''' <summary>
    ''' Gable light over two side-by-side lower lights, keyed BottomLeft and BottomRight.
    ''' </summary>
    <DrawingTypeAttribute(DrawingType.Peakhead2H1W2W)> _
    Friend NotInheritable Class Peakhead2H1W2W
        Inherits DrawingElements.Component

#Region "Constants"

        Private Const thisDrawingType As DrawingType = DrawingType.Peakhead2H1W2W

#End Region

#Region "Fields"

        ''' <summary>
        ''' Lights added by CreateOpenings. The collection must exist before that method runs.
        ''' </summary>
        Private dloList As DrawingElements.ComponentCollection
        ''' <summary>
        ''' Full pentagon outline from CreateOutline, drawn after the lights.
        ''' </summary>
        Private drawingPath As Geometry.Curves

#End Region

#Region "Constructors"

        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)

            MyBase.New(componentInfo)
            Initialize(componentInfo)

        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)

            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)

        End Sub

#End Region

#Region "Methods"

        ''' <summary>
        ''' Sets the extents to Bounds unless IsMullComponent is set, then draws the lights and
        ''' lastly the outline curves.
        ''' </summary>
        Public Overrides Sub Draw(ByVal Surface As IDraw)

            If Not IsMullComponent Then Surface.SetDrawingExtents(Bounds)

            For Each dlo As DrawingElements.Component In dloList
                dlo.Draw(Surface)
            Next

            For Each line As Geometry.Curve In drawingPath
                line.Draw(Surface)
            Next

        End Sub

        ''' <summary>
        ''' Lays out the lights inside the outline. The gable frame is a second pentagon whose sides
        ''' start at bottomY, the top of the mullion band above the lower lights, rather than at
        ''' Bounds.Bottom. Its constant-width border bounds the polygon light. dloPositions is not
        ''' read, because the three entries are fetched directly.
        ''' </summary>
        Private Sub CreateOpenings(ByVal componentInfo As DrawingElementInfo.ComponentInfo, _
                                   ByVal dloPositions() As DLO.DLOPosition)

            Dim frameWidth As Double = componentInfo.FramingWidth
            Dim minMullWidth As Double = componentInfo.MullionWidth

            ' topLeftDLO and topRightDLO hold the BottomLeft and BottomRight entries. The left
            ' one's opening height sets the height of the whole lower row.
            Dim topDLO As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Top)
            Dim topLeftDLO As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.BottomLeft)
            Dim topRightDLO As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.BottomRight)

            Dim shoulderHeight As Double = componentInfo.ShoulderHeight
            Dim bottomY As Double

            Dim peakHoriz As Double = Bounds.Width / 2

            ' Example: Bottom 0, a BottomLeft opening height of 30, frame width 2 and mullion
            ' width 1 give bottomY = 0 + 30 - 2 + 0.5 = 28.5.
            bottomY = (Bounds.Bottom + topLeftDLO.OpeningHeight) - frameWidth + minMullWidth / 2

            Dim framePoints(4) As Geometry.PointF

            ' Same pentagon as the outline, except that both lower corners are raised to bottomY.
            framePoints(0) = New Geometry.PointF(Bounds.Left, bottomY)
            framePoints(1) = New Geometry.PointF(Bounds.Left, Bounds.Bottom + shoulderHeight)
            framePoints(2) = New Geometry.PointF(Bounds.Left + peakHoriz, Bounds.Top)
            framePoints(3) = New Geometry.PointF(Bounds.Right, Bounds.Bottom + shoulderHeight)
            framePoints(4) = New Geometry.PointF(Bounds.Right, bottomY)

            Dim frameLine As Geometry.Curves = Geometry.Figure.CreatePolygon(framePoints)

            Dim topRect As Geometry.RectangleF
            Dim bottomRightRect As Geometry.RectangleF

            ' Reference point for the border. Its Y is midway between Top and bottomY.
            Dim centerPoint As Geometry.PointF = New Geometry.PointF((Bounds.Right - Bounds.Left) / 2, (Bounds.Top + bottomY) / 2)
            Dim borderCurves As Geometry.Curves = Geometry.Figure.CreateConstantWidthBorder(frameLine, centerPoint, frameWidth)

            ' Bounding rectangle of the gable light. Continuing the example with Left 0, width 40
            ' and Top 50, it starts at X 2, Y 30.5. It is 36 wide and 48 - 30 - 0.5 = 17.5 high,
            ' so it ends at Top minus the frame width.
            Dim triangle As Geometry.RectangleF = New Geometry.RectangleF(framePoints(0).X + frameWidth, _
                                                                          framePoints(0).Y + frameWidth, _
                                                                          Bounds.Width - (frameWidth * 2), _
                                                                          (Bounds.Top - frameWidth) - topLeftDLO.OpeningHeight - (minMullWidth / 2))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Polygon, triangle, borderCurves, topDLO))


            'bottom left rectangle
            topRect = New Geometry.RectangleF(Bounds.Left + frameWidth, _
                                               Bounds.Bottom + frameWidth, _
                                               topLeftDLO.OpeningWidth - frameWidth - (minMullWidth / 2), _
                                               topLeftDLO.OpeningHeight - frameWidth - (minMullWidth / 2))
            ' topRect holds the bottom-left light. With an opening width of 20 it is 17.5 wide and
            ' 30 - 2 - 0.5 = 27.5 high from (2, 2). Its top is therefore at 29.5, one mullion
            ' width below the gable light's 30.5.
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, topRect, topLeftDLO))

            'bottom right rectangle
            bottomRightRect = New Geometry.RectangleF((Bounds.Left + frameWidth) + topRect.Width + minMullWidth, _
                                                      Bounds.Bottom + frameWidth, _
                                                      topRightDLO.OpeningWidth - frameWidth - (minMullWidth / 2), _
                                                      topRightDLO.OpeningHeight - frameWidth - (minMullWidth / 2))
            ' The bottom-right light starts one mullion width right of the left light, so topRect
            ' must be computed first. With an opening width of 20 it starts at 2 + 17.5 + 1 = 20.5
            ' and is 17.5 wide. It ends at 38, the inner frame edge of a 40-wide Bounds.
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, bottomRightRect, topRightDLO))

        End Sub

        ''' <summary>
        ''' Pentagon outline made of both lower corners, two shoulders at Bottom plus
        ''' shoulderHeight, and a peak at the horizontal middle of Top. With Left 0, Right 40,
        ''' Bottom 0, Top 50 and shoulder height 30 the points are (0,0), (0,30), (20,50), (40,30),
        ''' (40,0).
        ''' </summary>
        Private Sub CreateOutline(ByRef componentInfo As DrawingElementInfo.ComponentInfo)

            Dim shoulderHeight As Double = componentInfo.ShoulderHeight
            Dim peakHoriz As Double = Bounds.Width / 2

            Dim points(4) As Geometry.PointF
            points(0) = New Geometry.PointF(Bounds.Left, Bounds.Bottom)
            points(1) = New Geometry.PointF(Bounds.Left, Bounds.Bottom + shoulderHeight)
            points(2) = New Geometry.PointF(Bounds.Left + peakHoriz, Bounds.Top)
            points(3) = New Geometry.PointF(Bounds.Right, Bounds.Bottom + shoulderHeight)
            points(4) = New Geometry.PointF(Bounds.Right, Bounds.Bottom)


            ' Create the path
            drawingPath = Geometry.Figure.CreatePolygon(points)

        End Sub

        ''' <summary>
        ''' Order matters: the outline comes first, then the empty list, because CreateOpenings adds
        ''' its lights to dloList.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)

            Debug.Assert(componentInfo.DrawingType = Drawings.DrawingType.Peakhead2H1W2W)

            ' Set the Outline
            CreateOutline(componentInfo)

            dloList = New DrawingElements.ComponentCollection

            CreateOpenings(componentInfo, New DLO.DLOPosition() {DLO.DLOPosition.Top, _
                                                                 DLO.DLOPosition.BottomLeft, _
                                                                 DLO.DLOPosition.BottomRight})

        End Sub

#End Region

    End Class

    ''' <summary>
    ''' Gable light over two full-width lights stacked vertically, keyed Bottom and Center.
    ''' </summary>
    <DrawingTypeAttribute(DrawingType.Peakhead1W3H)> _
    Friend NotInheritable Class Peakhead1W3H
        Inherits DrawingElements.Component

#Region "Constants"

        Private Const thisDrawingType As DrawingType = DrawingType.Peakhead1W3H

#End Region

#Region "Fields"

        Private dloList As DrawingElements.ComponentCollection
        Private drawingPath As Geometry.Curves

#End Region

#Region "Constructors"

        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)

            MyBase.New(componentInfo)
            Initialize(componentInfo)

        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)

            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)

        End Sub

#End Region

#Region "Methods"

        ''' <summary>
        ''' Same draw order as the other classes: lights, then outline.
        ''' </summary>
        Public Overrides Sub Draw(ByVal Surface As IDraw)

            If Not IsMullComponent Then Surface.SetDrawingExtents(Bounds)

            For Each dlo As DrawingElements.Component In dloList
                dlo.Draw(Surface)
            Next

            For Each line As Geometry.Curve In drawingPath
                line.Draw(Surface)
            Next

        End Sub

        ''' <summary>
        ''' The lower section is two stacked full-width lights, so the gable frame starts above the
        ''' combined Bottom and Center opening heights.
        ''' </summary>
        Private Sub CreateOpenings(ByVal componentInfo As DrawingElementInfo.ComponentInfo, _
                                   ByVal dloPositions() As DLO.DLOPosition)

            Dim frameWidth As Double = componentInfo.FramingWidth
            Dim minMullWidth As Double = componentInfo.MullionWidth

            Dim topDLO As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Top)
            Dim center As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Center)
            Dim bottom As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Bottom)

            Dim shoulderHeight As Double = componentInfo.ShoulderHeight
            Dim bottomY As Double

            Dim peakHoriz As Double = Bounds.Width / 2

            ' Example: Bottom 0, Bottom and Center opening heights 20 and 15, frame width 2 and
            ' mullion width 1 give bottomY = 35 - 2 + 0.5 = 33.5.
            bottomY = (Bounds.Bottom + bottom.OpeningHeight + center.OpeningHeight) - frameWidth + minMullWidth / 2

            Dim framePoints(4) As Geometry.PointF

            framePoints(0) = New Geometry.PointF(Bounds.Left, bottomY)
            framePoints(1) = New Geometry.PointF(Bounds.Left, Bounds.Bottom + shoulderHeight)
            framePoints(2) = New Geometry.PointF(Bounds.Left + peakHoriz, Bounds.Top)
            framePoints(3) = New Geometry.PointF(Bounds.Right, Bounds.Bottom + shoulderHeight)
            framePoints(4) = New Geometry.PointF(Bounds.Right, bottomY)

            Dim frameLine As Geometry.Curves = Geometry.Figure.CreatePolygon(framePoints)


            Dim topRect As Geometry.RectangleF
            Dim bottomRect As Geometry.RectangleF

            Dim centerPoint As Geometry.PointF = New Geometry.PointF((Bounds.Right - Bounds.Left) / 2, (Bounds.Top + bottomY) / 2)
            Dim borderCurves As Geometry.Curves = Geometry.Figure.CreateConstantWidthBorder(frameLine, centerPoint, frameWidth)

            ' Continuing the example with Top 50, the gable light starts at Y 35.5 and is 48 - 20
            ' - 15 - 0.5 = 12.5 high.
            Dim triangle As Geometry.RectangleF = New Geometry.RectangleF(framePoints(0).X + frameWidth, _
                                                                          framePoints(0).Y + frameWidth, _
                                                                          Bounds.Width - (frameWidth * 2), _
                                                                          (Bounds.Top - frameWidth) - bottom.OpeningHeight - center.OpeningHeight - (minMullWidth / 2))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Polygon, triangle, borderCurves, topDLO))


            'bottom rectangle
            topRect = New Geometry.RectangleF(Bounds.Left + frameWidth, _
                                               Bounds.Bottom + frameWidth, _
                                               Bounds.Width - (2 * frameWidth), _
                                               bottom.OpeningHeight - frameWidth - (minMullWidth / 2))
            ' topRect holds the lowest light. From Y 2 it is 20 - 2 - 0.5 = 17.5 high, ending at
            ' 19.5, and it spans the full width inside the frame.
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, topRect, bottom))

            'center rectangle
            bottomRect = New Geometry.RectangleF(Bounds.Left + frameWidth, _
                                                 Bounds.Bottom + topRect.Height + minMullWidth + frameWidth, _
                                                 Bounds.Width - (2 * frameWidth), _
                                                 center.OpeningHeight - minMullWidth)
            ' bottomRect holds the Center light, placed one mullion width above the lowest light,
            ' so topRect must come first. Its Y is 0 + 17.5 + 1 + 2 = 20.5 and its height 15 - 1 =
            ' 14. It ends at 34.5, one mullion width below the gable light.
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, bottomRect, center))


        End Sub

        ''' <summary>
        ''' Builds the same pentagon outline as the other peakhead classes.
        ''' </summary>
        Private Sub CreateOutline(ByRef componentInfo As DrawingElementInfo.ComponentInfo)

            Dim shoulderHeight As Double = componentInfo.ShoulderHeight
            Dim peakHoriz As Double = Bounds.Width / 2

            Dim points(4) As Geometry.PointF
            points(0) = New Geometry.PointF(Bounds.Left, Bounds.Bottom)
            points(1) = New Geometry.PointF(Bounds.Left, Bounds.Bottom + shoulderHeight)
            points(2) = New Geometry.PointF(Bounds.Left + peakHoriz, Bounds.Top)
            points(3) = New Geometry.PointF(Bounds.Right, Bounds.Bottom + shoulderHeight)
            points(4) = New Geometry.PointF(Bounds.Right, Bounds.Bottom)


            ' Create the path
            drawingPath = Geometry.Figure.CreatePolygon(points)

        End Sub

        ''' <summary>
        ''' Runs the outline first, then creates the empty list, then adds the lights for Top,
        ''' Center and Bottom.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)

            Debug.Assert(componentInfo.DrawingType = Drawings.DrawingType.Peakhead1W3H)

            ' Set the Outline
            CreateOutline(componentInfo)

            dloList = New DrawingElements.ComponentCollection

            CreateOpenings(componentInfo, New DLO.DLOPosition() {DLO.DLOPosition.Top, _
                                                                 DLO.DLOPosition.Center, _
                                                                 DLO.DLOPosition.Bottom})

        End Sub

#End Region

    End Class

    ''' <summary>
    ''' Gable light over one full-width lower light, keyed Bottom.
    ''' </summary>
    <DrawingTypeAttribute(DrawingType.Peakhead1W2H)> _
    Friend NotInheritable Class Peakhead1W2H
        Inherits DrawingElements.Component

#Region "Constants"

        Private Const thisDrawingType As DrawingType = DrawingType.Peakhead1W2H

#End Region

#Region "Fields"

        Private dloList As DrawingElements.ComponentCollection
        Private drawingPath As Geometry.Curves

#End Region

#Region "Constructors"

        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)

            MyBase.New(componentInfo)
            Initialize(componentInfo)

        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)

            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)

        End Sub

#End Region

#Region "Methods"

        Public Overrides Sub Draw(ByVal Surface As IDraw)

            If Not IsMullComponent Then Surface.SetDrawingExtents(Bounds)

            For Each dlo As DrawingElements.Component In dloList
                dlo.Draw(Surface)
            Next

            For Each line As Geometry.Curve In drawingPath
                line.Draw(Surface)
            Next

        End Sub

        ''' <summary>
        ''' Two-light variant. The gable frame starts above the Bottom opening height, and a single
        ''' full-width light fills the lower section.
        ''' </summary>
        Private Sub CreateOpenings(ByVal componentInfo As DrawingElementInfo.ComponentInfo, _
                                   ByVal dloPositions() As DLO.DLOPosition)

            Dim frameWidth As Double = componentInfo.FramingWidth
            Dim minMullWidth As Double = componentInfo.MullionWidth

            Dim topDLO As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Top)
            Dim bottom As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Bottom)

            Dim shoulderHeight As Double = componentInfo.ShoulderHeight
            Dim bottomY As Double

            Dim peakHoriz As Double = Bounds.Width / 2

            ' Example: Bottom 0, a Bottom opening height of 30, frame width 2 and mullion width 1
            ' give bottomY = 28.5.
            bottomY = (Bounds.Bottom + bottom.OpeningHeight) - frameWidth + minMullWidth / 2

            Dim framePoints(4) As Geometry.PointF

            framePoints(0) = New Geometry.PointF(Bounds.Left, bottomY)
            framePoints(1) = New Geometry.PointF(Bounds.Left, Bounds.Bottom + shoulderHeight)
            framePoints(2) = New Geometry.PointF(Bounds.Left + peakHoriz, Bounds.Top)
            framePoints(3) = New Geometry.PointF(Bounds.Right, Bounds.Bottom + shoulderHeight)
            framePoints(4) = New Geometry.PointF(Bounds.Right, bottomY)

            Dim frameLine As Geometry.Curves = Geometry.Figure.CreatePolygon(framePoints)


            Dim bottomRect As Geometry.RectangleF

            Dim centerPoint As Geometry.PointF = New Geometry.PointF((Bounds.Right - Bounds.Left) / 2, (Bounds.Top + bottomY) / 2)
            Dim borderCurves As Geometry.Curves = Geometry.Figure.CreateConstantWidthBorder(frameLine, centerPoint, frameWidth)

            ' With Top 50 the gable light spans Y 30.5 to 48, 17.5 high and one mullion width
            ' above the lower light.
            Dim triangle As Geometry.RectangleF = New Geometry.RectangleF(framePoints(0).X + frameWidth, _
                                                                          framePoints(0).Y + frameWidth, _
                                                                          Bounds.Width - (frameWidth * 2), _
                                                                          (Bounds.Top - frameWidth) - bottom.OpeningHeight - (minMullWidth / 2))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Polygon, triangle, borderCurves, topDLO))


            'bottom center rectangle
            bottomRect = New Geometry.RectangleF(Bounds.Left + frameWidth, _
                                               Bounds.Bottom + frameWidth, _
                                               Bounds.Width - (2 * frameWidth), _
                                               bottom.OpeningHeight - frameWidth - (minMullWidth / 2))
            ' With the example numbers the lower light runs from Y 2 to 29.5 and spans the full
            ' width inside the frame.
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, bottomRect, bottom))

        End Sub

        Private Sub CreateOutline(ByRef componentInfo As DrawingElementInfo.ComponentInfo)

            Dim shoulderHeight As Double = componentInfo.ShoulderHeight
            Dim peakHoriz As Double = Bounds.Width / 2

            Dim points(4) As Geometry.PointF
            points(0) = New Geometry.PointF(Bounds.Left, Bounds.Bottom)
            points(1) = New Geometry.PointF(Bounds.Left, Bounds.Bottom + shoulderHeight)
            points(2) = New Geometry.PointF(Bounds.Left + peakHoriz, Bounds.Top)
            points(3) = New Geometry.PointF(Bounds.Right, Bounds.Bottom + shoulderHeight)
            points(4) = New Geometry.PointF(Bounds.Right, Bounds.Bottom)


            ' Create the path
            drawingPath = Geometry.Figure.CreatePolygon(points)

        End Sub

        ''' <summary>
        ''' CreateOutline must run before CreateOpenings, and dloList must exist before lights are
        ''' added to it.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)

            Debug.Assert(componentInfo.DrawingType = Drawings.DrawingType.Peakhead1W2H)

            ' Set the Outline
            CreateOutline(componentInfo)

            dloList = New DrawingElements.ComponentCollection

            CreateOpenings(componentInfo, New DLO.DLOPosition() {DLO.DLOPosition.Top, DLO.DLOPosition.Bottom})

        End Sub

#End Region

    End Class

End Namespace
