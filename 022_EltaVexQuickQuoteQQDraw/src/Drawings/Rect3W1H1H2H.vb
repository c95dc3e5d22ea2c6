' Draws a rectangular frame with four glass openings in three columns: a full-height left opening,
' a full-height center opening, and a right column split by a mullion into lower and upper parts.
' Initialize turns the ComponentInfo's frame and mullion widths and per-position DLOInfo into one
' rectangle per opening inside Bounds. It stores the DLO elements in dloList, which Draw paints
' before the frame outlines.
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.Geometry
Imports EltaVex.QuickQuote.QQDraw.Drawings

Namespace Drawings
    <DrawingType(DrawingType.Rect3W1H1H2H)> _
    Friend NotInheritable Class Rect3W1H1H2H
        Inherits Component

        Private Const thisDrawingType As DrawingType = DrawingType.Rect3W1H1H2H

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
            ' Bounds must already be set by the base constructor when Initialize lays out the
            ' openings.
            Initialize(componentInfo)
        End Sub

        Public Overrides Sub Draw(ByVal Surface As IDraw)
            ' Only a component that is not part of a mull sets the surface extents.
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
                ' A null transomBottom means no transom lines; otherwise transomTop is read at the
                ' same index.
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
            Debug.Assert(componentInfo.DrawingType = DrawingType.Rect3W1H1H2H)
            framingWidth = componentInfo.FramingWidth
            mullionWidth = componentInfo.MullionWidth

            dloList = New ComponentCollection
            Dim centerDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Center)
            Dim leftDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Left)
            Dim lowerRightDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.LowerRight)
            Dim upperRightDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.UpperRight)

            ' leftRect starts at the inner frame corner and anchors the other three rectangles
            ' through its Right and Bottom edges.
            Dim leftRect As RectangleF = New RectangleF(Bounds.Left + framingWidth, Bounds.Bottom + framingWidth, leftDLOInfo.OpeningWidth - 0.5 * mullionWidth - framingWidth, leftDLOInfo.OpeningHeight - 2 * framingWidth)
            ' The center opening has a mullion on both sides, so its width loses one whole
            ' mullionWidth and no framing: OpeningWidth 30 with mullionWidth 3 gives 27. Its
            ' height loses framingWidth at both ends.
            Dim centerRect As RectangleF = New RectangleF(leftRect.Right + mullionWidth, leftRect.Bottom, centerDLOInfo.OpeningWidth - mullionWidth, centerDLOInfo.OpeningHeight - 2 * framingWidth)
            ' lowerRightRect starts one mullion past centerRect's Right edge, so centerRect must
            ' be computed first; it shares leftRect's Bottom edge.
            Dim lowerRightRect As RectangleF = New RectangleF(centerRect.Right + mullionWidth, leftRect.Bottom, lowerRightDLOInfo.OpeningWidth - 0.5 * mullionWidth - framingWidth, lowerRightDLOInfo.OpeningHeight - 0.5 * mullionWidth - framingWidth)
            ' upperRightRect sits one mullion beyond lowerRightRect's Top edge; both right
            ' openings lose framingWidth plus half a mullion in each dimension.
            Dim upperRightRect As RectangleF = New RectangleF(centerRect.Right + mullionWidth, lowerRightRect.Top + mullionWidth, upperRightDLOInfo.OpeningWidth - 0.5 * mullionWidth - framingWidth, upperRightDLOInfo.OpeningHeight - 0.5 * mullionWidth - framingWidth)

            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, centerRect, centerDLOInfo))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, leftRect, leftDLOInfo))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, lowerRightRect, lowerRightDLOInfo))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, upperRightRect, upperRightDLOInfo))

        End Sub

    End Class
End Namespace
