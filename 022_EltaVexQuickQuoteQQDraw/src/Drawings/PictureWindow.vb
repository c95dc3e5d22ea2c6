' Draws a plain rectangular window: one rectangular opening inset by the framing width, optionally
' accompanied by lower and upper openings split by a mid rail. Initialize builds all openings at
' construction; Draw renders them and then the bounds rectangle as the outline.
Namespace Drawings
    <DrawingTypeAttribute(DrawingType.Picture)> _
    Friend NotInheritable Class PictureWindow
        Inherits DrawingElements.Component
        Private Const thisDrawingType As Drawings.DrawingType = Drawings.DrawingType.Picture
        Private dloList As DrawingElements.ComponentCollection

        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Overrides Sub Draw(ByVal Surface As IDraw)
            If Not IsMullComponent Then Surface.SetDrawingExtents(bounds)
            For Each element As DrawingElements.Component In dloList
                element.Draw(Surface)
            Next
            With Surface
                .DrawRectangle(bounds)
            End With
        End Sub

        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingType.Picture)
            dloList = New DrawingElements.ComponentCollection()
            'compute the DLO area by AREA == WindowArea- Framing
            Dim pictureLiteBounds As Geometry.RectangleF
            Dim frame As Double = componentInfo.FramingWidth
            ' Shrinks bounds by the framing width on every side, e.g. 48 by 60 with frame 3 gives
            ' 42 by 54.
            pictureLiteBounds = Geometry.RectangleF.Inflate(bounds, -frame, -frame)
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, pictureLiteBounds, componentInfo.DLOInfoCollection(DLO.DLOPosition.Center)))
            Dim lowerBounds As Geometry.RectangleF = Nothing
            ' A LowerCenter entry switches on the mid-rail split; the full center opening stays in
            ' the list, so a split window holds three openings, and the UpperCenter entry is then
            ' read too.
            If componentInfo.DLOInfoCollection.ContainsKey(DLO.DLOPosition.LowerCenter) Then
                '2 DLO's
                Dim upperBounds As New Geometry.RectangleF
                ' Splits the inset rectangle at the mid-rail position and height, with the results
                ' read from lowerBounds and upperBounds.
                DrawingElement.CreateMidrailBounds(pictureLiteBounds, componentInfo.MidRailPosition, componentInfo.MidRailHeight, lowerBounds, upperBounds)
                dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, lowerBounds, componentInfo.DLOInfoCollection(DLO.DLOPosition.LowerCenter)))
                dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, upperBounds, componentInfo.DLOInfoCollection(DLO.DLOPosition.UpperCenter)))
            End If
        End Sub

    End Class
End Namespace
