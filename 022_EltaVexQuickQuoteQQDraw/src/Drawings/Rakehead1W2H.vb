' Draws a window whose top edge slopes from one side to the other, split by a mullion into a
' rectangular bottom opening and a sloped top opening. Initialize runs CreateOutline, then creates
' dloList, then CreateOpenings, which rebuilds the slope on its own from the same shoulder rule
' and appends the top opening before the bottom one. Draw renders both openings, then the outline.
Namespace Drawings
    <DrawingTypeAttribute(DrawingType.Rakehead1W2H)> _
    Friend NotInheritable Class Rakehead1W2H
        Inherits DrawingElements.Component
        Private Const thisDrawingType As Drawings.DrawingType = Drawings.DrawingType.Rakehead1W2H
        Private dloList As DrawingElements.ComponentCollection
        ''' <summary>
        ''' Full outline from CreateOutline; used for drawing, not for building the openings.
        ''' </summary>
        Private drawingPath As Geometry.Curves

        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Overrides Sub Draw(ByVal Surface As IDraw)
            ' Extents come from bounds only when this is not a mull component.
            If Not IsMullComponent Then Surface.SetDrawingExtents(bounds)
            For Each element As DrawingElements.Component In dloList
                element.Draw(Surface)
            Next
            For Each currentPath As Geometry.Curve In drawingPath
                currentPath.Draw(Surface)
            Next
        End Sub

        Private Sub CreateOpenings(ByVal componentInfo As DrawingElementInfo.ComponentInfo, ByVal dloPositions As DLO.DLOPosition())
            Dim frame As Double = componentInfo.FramingWidth
            Dim mullionWidth As Double = componentInfo.MullionWidth
            Dim topOpening As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Top)
            Dim bottomOpening As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Bottom)
            Dim shoulderHeight As Double = componentInfo.ShoulderHeight

            ' Y where the top section's outline starts: bottom opening height less the frame plus
            ' half the mullion. E.g. Bottom 0, OpeningHeight 30, frame 2, mullion 6 gives 31.
            Dim openingFromShoulder As Double = bounds.Bottom + bottomOpening.OpeningHeight - frame + mullionWidth / 2
            Dim outerPoints(3) As Geometry.PointF
            ' Same shoulder rule as CreateOutline, but the low edge is openingFromShoulder instead
            ' of Bottom; any orientation other than Left takes the Else branch.
            If componentInfo.HorizontalOrientation = HorizontalOrientation.Left Then
                'the shoulder is on the left side; points run "left-to-right"
                outerPoints(0) = New Geometry.PointF(bounds.Left, openingFromShoulder)
                outerPoints(1) = New Geometry.PointF(bounds.Left, bounds.Bottom + shoulderHeight)
                outerPoints(2) = New Geometry.PointF(bounds.Right, bounds.Top)
                outerPoints(3) = New Geometry.PointF(bounds.Right, openingFromShoulder)
            Else
                'the shoulder is on the right side; points run "left-to-right"
                outerPoints(0) = New Geometry.PointF(bounds.Left, openingFromShoulder)
                outerPoints(1) = New Geometry.PointF(bounds.Left, bounds.Top)
                outerPoints(2) = New Geometry.PointF(bounds.Right, bounds.Bottom + shoulderHeight)
                outerPoints(3) = New Geometry.PointF(bounds.Right, openingFromShoulder)
            End If
            'The outerpath.
            Dim outerPath As Geometry.Curves = Geometry.Figure.CreatePolygon(outerPoints)
            ' The center lies midway between Top and openingFromShoulder, so the frame inset is
            ' taken toward the top section's own middle.
            Dim center As New Geometry.PointF((bounds.Right + bounds.Left) / 2, (bounds.Top + openingFromShoulder) / 2)
            Dim topBorder As Geometry.Curves = Geometry.Figure.CreateConstantWidthBorder(outerPath, center, frame)

            ' Continuing the example with bounds X 0..50, Y 0..80: x 2, y 33, width 46, height
            ' 80-2-30-3 = 45, so the top glass spans Y 33..78, ending one frame below Top.
            Dim topOpeningBounds As New Geometry.RectangleF(outerPoints(0).X + frame, outerPoints(0).Y + frame, bounds.Width - frame * 2, bounds.Top - bounds.Bottom - frame - bottomOpening.OpeningHeight - mullionWidth / 2)
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Polygon, topOpeningBounds, topBorder, topOpening))
            ' Same example: y 2, height 30-2-3 = 25, spanning Y 2..27; the 6-unit gap up to 33 is
            ' the mullion.
            Dim bottomOpeningBounds As New Geometry.RectangleF(bounds.Left + frame, bounds.Bottom + frame, bounds.Width - 2 * frame, bottomOpening.OpeningHeight - frame - mullionWidth / 2)
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, bottomOpeningBounds, bottomOpening))
        End Sub

        Private Sub CreateOutline(ByRef componentInfo As DrawingElementInfo.ComponentInfo)
            Dim shoulderHeight As Double = componentInfo.ShoulderHeight
            Dim outerPoints(3) As Geometry.PointF

            ' Left keeps the left side at shoulderHeight above Bottom and the right side at full
            ' height; the Else branch mirrors it.
            If componentInfo.HorizontalOrientation = HorizontalOrientation.Left Then
                'the shoulder is on the left side; points run "left-to-right"
                outerPoints(0) = New Geometry.PointF(bounds.Left, bounds.Bottom)
                outerPoints(1) = New Geometry.PointF(bounds.Left, bounds.Bottom + shoulderHeight)
                outerPoints(2) = New Geometry.PointF(bounds.Right, bounds.Top)
                outerPoints(3) = New Geometry.PointF(bounds.Right, bounds.Bottom)
            Else
                'the shoulder is on the right side; points run "left-to-right"
                outerPoints(0) = New Geometry.PointF(bounds.Left, bounds.Bottom)
                outerPoints(1) = New Geometry.PointF(bounds.Left, bounds.Top)
                outerPoints(2) = New Geometry.PointF(bounds.Right, bounds.Bottom + shoulderHeight)
                outerPoints(3) = New Geometry.PointF(bounds.Right, bounds.Bottom)
            End If
            drawingPath = Geometry.Figure.CreatePolygon(outerPoints)
        End Sub

        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingType.Rakehead1W2H)
            CreateOutline(componentInfo)
            dloList = New DrawingElements.ComponentCollection()
            ' Runs after dloList exists since it appends to it; it reads the Top and Bottom DLO
            ' infos.
            CreateOpenings(componentInfo, {DLO.DLOPosition.Top, DLO.DLOPosition.Bottom})
        End Sub

    End Class
End Namespace
