' Draws a rectangular frame with four glass openings: a left column stacked bottom, center and top
' with a mullion between each, and a full-height opening on the right. Initialize turns the
' ComponentInfo's frame and mullion widths and per-position DLOInfo into one rectangle per opening
' inside Bounds, and stores the DLO elements in dloList. Draw paints those openings first, then
' the frame outlines over them.
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.Geometry
Imports EltaVex.QuickQuote.QQDraw.Drawings

Namespace Drawings
    <DrawingType(DrawingType.Rect2W3H1H)> _
    Friend NotInheritable Class Rect2W3H1H
        Inherits Component

        Private Const thisDrawingType As DrawingType = DrawingType.Rect2W3H1H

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
            ' The layout uses Bounds, so Initialize comes after the base constructor in both
            ' overloads.
            Initialize(componentInfo)
        End Sub

        Public Overrides Sub Draw(ByVal Surface As IDraw)
            ' A mull component leaves the surface extents as they are.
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
                ' Transom lines are drawn only when transomBottom is set, one pair per index, so
                ' transomTop must be at least as long.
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
            Debug.Assert(componentInfo.DrawingType = DrawingType.Rect2W3H1H)
            framingWidth = componentInfo.FramingWidth
            mullionWidth = componentInfo.MullionWidth

            dloList = New ComponentCollection
            Dim bottomDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Bottom)
            Dim centerDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Center)
            Dim rightDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Right)
            Dim topDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Top)

            ' centerRect and topRect reuse bottomRect's Left edge, which sits framingWidth inside
            ' Bounds, so the left column stays aligned.
            Dim bottomRect As RectangleF = New RectangleF(Bounds.Left + framingWidth, Bounds.Bottom + framingWidth, bottomDLOInfo.OpeningWidth - 0.5 * mullionWidth - framingWidth, bottomDLOInfo.OpeningHeight - 0.5 * mullionWidth - framingWidth)
            ' With mullions above and below, only mullionWidth comes off the center height, so
            ' OpeningHeight 25 with mullionWidth 3 gives 22.
            Dim centerRect As RectangleF = New RectangleF(bottomRect.Left, bottomRect.Top + mullionWidth, centerDLOInfo.OpeningWidth - 0.5 * mullionWidth - framingWidth, centerDLOInfo.OpeningHeight - mullionWidth)
            ' topRect is stacked from centerRect.Top, so the three left rectangles must be built
            ' bottom to top.
            Dim topRect As RectangleF = New RectangleF(bottomRect.Left, centerRect.Top + mullionWidth, topDLOInfo.OpeningWidth - 0.5 * mullionWidth - framingWidth, topDLOInfo.OpeningHeight - 0.5 * mullionWidth - framingWidth)
            ' rightRect starts one mullion past bottomRect's Right edge and spans the full inner
            ' height, losing framingWidth at each end, so OpeningHeight 60 with framingWidth 2
            ' gives 56.
            Dim rightRect As RectangleF = New RectangleF(bottomRect.Right + mullionWidth, bottomRect.Bottom, rightDLOInfo.OpeningWidth - 0.5 * mullionWidth - framingWidth, rightDLOInfo.OpeningHeight - 2 * framingWidth)

            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, bottomRect, bottomDLOInfo))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, centerRect, centerDLOInfo))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, rightRect, rightDLOInfo))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, topRect, topDLOInfo))

        End Sub

    End Class
End Namespace
