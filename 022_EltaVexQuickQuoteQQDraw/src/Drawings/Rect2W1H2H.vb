' Draws a rectangular frame with three glass openings: a full-height one on the left and a right
' column split into bottom and top by a mullion. Initialize turns the ComponentInfo's frame and
' mullion widths and per-position DLOInfo into one rectangle per opening inside Bounds, and stores
' the DLO elements in dloList. Draw paints those openings first, then the frame outlines over
' them.
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.Geometry
Imports EltaVex.QuickQuote.QQDraw.Drawings

Namespace Drawings
    <DrawingType(DrawingType.Rect2W1H2H)> _
    Friend NotInheritable Class Rect2W1H2H
        Inherits Component

        Private Const thisDrawingType As DrawingType = DrawingType.Rect2W1H2H

        Private dloList As ComponentCollection
        Private framingWidth As Double
        Private mullionWidth As Double
        Private transomBottom As Double()
        Private transomTop As Double()

        Public Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)
            ' Initialize reads Bounds, so the base constructor must have set it first.
            Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Overrides Sub Draw(ByVal Surface As IDraw)
            ' With IsMullComponent true, the surface keeps the extents it already had.
            If Not IsMullComponent Then
                Surface.SetDrawingExtents(Bounds)
            End If

            Dim dloElement As Component
            For Each dloElement In dloList
                dloElement.Draw(Surface)
            Next

            With Surface
                .DrawRectangle(Bounds)
                ' Negative amounts pull each side in by framingWidth, so Bounds 100 by 80 with
                ' framingWidth 2 gives a 96 by 76 inner outline.
                .DrawRectangle(RectangleF.Inflate(Bounds, -framingWidth, -framingWidth))
                If Not transomBottom Is Nothing Then
                    Dim index As Integer
                    ' Each index reads both arrays, so transomTop needs at least as many entries
                    ' as transomBottom.
                    For index = 0 To transomBottom.Length - 1
                        .DrawLine(Bounds.Left + framingWidth, transomBottom(index), Bounds.Right - framingWidth, transomBottom(index))
                        .DrawLine(Bounds.Left + framingWidth, transomTop(index), Bounds.Right - framingWidth, transomTop(index))
                    Next

                End If

            End With

        End Sub

        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingType.Rect2W1H2H)
            framingWidth = componentInfo.FramingWidth
            mullionWidth = componentInfo.MullionWidth

            dloList = New ComponentCollection
            Dim bottomDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Bottom)
            Dim leftDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Left)
            Dim topDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Top)

            ' The width loses framingWidth on the frame side and half a mullion on the side facing
            ' the right column, and the height loses framingWidth at both ends. With OpeningWidth
            ' 30, mullionWidth 3 and framingWidth 2 the width is 26.5, and OpeningHeight 60 gives
            ' a height of 56.
            Dim leftRect As RectangleF = New RectangleF(Bounds.Left + framingWidth, Bounds.Bottom + framingWidth, leftDLOInfo.OpeningWidth - 0.5 * mullionWidth - framingWidth, leftDLOInfo.OpeningHeight - 2 * framingWidth)
            Dim bottomRect As RectangleF = New RectangleF(leftRect.Right + mullionWidth, leftRect.Bottom, bottomDLOInfo.OpeningWidth - 0.5 * mullionWidth - framingWidth, bottomDLOInfo.OpeningHeight - 0.5 * mullionWidth - framingWidth)
            ' topRect starts one mullion past bottomRect's Top edge, so bottomRect must be
            ' computed first.
            Dim topRect As RectangleF = New RectangleF(leftRect.Right + mullionWidth, bottomRect.Top + mullionWidth, topDLOInfo.OpeningWidth - 0.5 * mullionWidth - framingWidth, topDLOInfo.OpeningHeight - 0.5 * mullionWidth - framingWidth)

            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, bottomRect, bottomDLOInfo))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, leftRect, leftDLOInfo))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, topRect, topDLOInfo))

        End Sub

    End Class
End Namespace
