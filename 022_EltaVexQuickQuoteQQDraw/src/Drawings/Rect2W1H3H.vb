' Draws a rectangular frame with four glass openings: a full-height one on the left and a right
' column stacked bottom, center and top with a mullion between each. Initialize turns the
' ComponentInfo's frame and mullion widths and per-position DLOInfo into one rectangle per opening
' inside Bounds, and stores the DLO elements in dloList. Draw paints those openings first, then
' the frame outlines over them.
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.Geometry
Imports EltaVex.QuickQuote.QQDraw.Drawings

Namespace Drawings
    <DrawingType(DrawingType.Rect2W1H3H)> _
    Friend NotInheritable Class Rect2W1H3H
        Inherits Component

        Private Const thisDrawingType As DrawingType = DrawingType.Rect2W1H3H

        Private dloList As ComponentCollection
        Private framingWidth As Double
        Private mullionWidth As Double
        Private transomBottom As Double()
        Private transomTop As Double()

        Public Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)
            ' Both constructors call Initialize only after MyBase.New, because the layout is
            ' computed from Bounds.
            Initialize(componentInfo)
        End Sub

        Public Overrides Sub Draw(ByVal Surface As IDraw)
            ' Extents are set only for a component that is not part of a mull; otherwise the
            ' surface keeps its current extents.
            If Not IsMullComponent Then
                Surface.SetDrawingExtents(Bounds)
            End If

            Dim dloElement As Component
            For Each dloElement In dloList
                dloElement.Draw(Surface)
            Next

            With Surface
                .DrawRectangle(Bounds)
                .DrawRectangle(RectangleF.Inflate(Bounds, -framingWidth, -framingWidth))
                ' A null transomBottom skips the transom lines. Otherwise each index draws two
                ' lines across the inner frame and needs a matching transomTop entry.
                If Not transomBottom Is Nothing Then
                    Dim index As Integer
                    For index = 0 To transomBottom.Length - 1
                        .DrawLine(Bounds.Left + framingWidth, transomBottom(index), Bounds.Right - framingWidth, transomBottom(index))
                        .DrawLine(Bounds.Left + framingWidth, transomTop(index), Bounds.Right - framingWidth, transomTop(index))
                    Next

                End If

            End With

        End Sub

        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingType.Rect2W1H3H)
            framingWidth = componentInfo.FramingWidth
            mullionWidth = componentInfo.MullionWidth

            dloList = New ComponentCollection
            Dim bottomDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Bottom)
            Dim centerDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Center)
            Dim leftDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Left)
            Dim topDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Top)

            Dim leftRect As RectangleF = New RectangleF(Bounds.Left + framingWidth, Bounds.Bottom + framingWidth, leftDLOInfo.OpeningWidth - 0.5 * mullionWidth - framingWidth, leftDLOInfo.OpeningHeight - 2 * framingWidth)
            ' The right column shares leftRect's Bottom edge and starts one full mullion past its
            ' Right edge, matching the half mullion that each side subtracts from its width.
            Dim bottomRect As RectangleF = New RectangleF(leftRect.Right + mullionWidth, leftRect.Bottom, bottomDLOInfo.OpeningWidth - 0.5 * mullionWidth - framingWidth, bottomDLOInfo.OpeningHeight - 0.5 * mullionWidth - framingWidth)
            ' With mullions above and below, the center opening loses a whole mullionWidth of
            ' height and no framing, so OpeningHeight 20 with mullionWidth 3 gives 17.
            Dim centerRect As RectangleF = New RectangleF(leftRect.Right + mullionWidth, bottomRect.Top + mullionWidth, centerDLOInfo.OpeningWidth - 0.5 * mullionWidth - framingWidth, centerDLOInfo.OpeningHeight - mullionWidth)
            ' Each stacked rectangle is positioned from the one below it, so bottomRect,
            ' centerRect and topRect must be built in that order.
            Dim topRect As RectangleF = New RectangleF(leftRect.Right + mullionWidth, centerRect.Top + mullionWidth, topDLOInfo.OpeningWidth - 0.5 * mullionWidth - framingWidth, topDLOInfo.OpeningHeight - 0.5 * mullionWidth - framingWidth)


            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, bottomRect, bottomDLOInfo))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, centerRect, centerDLOInfo))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, leftRect, leftDLOInfo))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, topRect, topDLOInfo))

        End Sub

    End Class
End Namespace
