' Draws a rectangular frame with three glass openings: a left column split by a mullion into
' bottom and top, and a full-height opening on the right. Initialize turns the ComponentInfo's
' frame and mullion widths and per-position DLOInfo into one rectangle per opening inside Bounds.
' It keeps the DLO elements in dloList, which Draw paints before drawing the outer and inner frame
' outlines over them.
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.Geometry
Imports EltaVex.QuickQuote.QQDraw.Drawings

Namespace Drawings
    <DrawingType(DrawingType.Rect2W2H1H)> _
    Friend NotInheritable Class Rect2W2H1H
        Inherits Component

        Private Const thisDrawingType As DrawingType = DrawingType.Rect2W2H1H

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
            ' Initialize depends on Bounds, which the base constructor sets.
            Initialize(componentInfo)
        End Sub

        Public Overrides Sub Draw(ByVal Surface As IDraw)
            If Not IsMullComponent Then
                Surface.SetDrawingExtents(Bounds)
            End If

            Dim dloElement As Component
            For Each dloElement In dloList
                dloElement.Draw(Surface)
            Next

            With Surface
                .DrawRectangle(Bounds)
                ' Inflating by -framingWidth moves each edge inward, giving the inner edge of the
                ' frame.
                .DrawRectangle(RectangleF.Inflate(Bounds, -framingWidth, -framingWidth))
                If Not transomBottom Is Nothing Then
                    Dim index As Integer
                    ' Lines run from the inner left frame edge to the inner right frame edge at
                    ' each listed height; transomTop is indexed alongside transomBottom.
                    For index = 0 To transomBottom.Length - 1
                        .DrawLine(Bounds.Left + framingWidth, transomBottom(index), Bounds.Right - framingWidth, transomBottom(index))
                        .DrawLine(Bounds.Left + framingWidth, transomTop(index), Bounds.Right - framingWidth, transomTop(index))
                    Next

                End If

            End With

        End Sub

        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingType.Rect2W2H1H)
            framingWidth = componentInfo.FramingWidth
            mullionWidth = componentInfo.MullionWidth

            dloList = New ComponentCollection
            Dim bottomDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Bottom)
            Dim rightDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Right)
            Dim topDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Top)

            ' bottomRect is anchored at the inner frame corner. Its width and height each lose
            ' framingWidth for the frame side and half a mullion for the shared side, so
            ' OpeningWidth 40, mullionWidth 4 and framingWidth 2 give a width of 36.
            Dim bottomRect As RectangleF = New RectangleF(Bounds.Left + framingWidth, Bounds.Bottom + framingWidth, bottomDLOInfo.OpeningWidth - 0.5 * mullionWidth - framingWidth, bottomDLOInfo.OpeningHeight - 0.5 * mullionWidth - framingWidth)
            ' topRect keeps bottomRect's Left edge and starts one mullion past its Top edge.
            Dim topRect As RectangleF = New RectangleF(bottomRect.Left, bottomRect.Top + mullionWidth, topDLOInfo.OpeningWidth - 0.5 * mullionWidth - framingWidth, topDLOInfo.OpeningHeight - 0.5 * mullionWidth - framingWidth)
            ' The right opening runs the full inner height, so its height loses framingWidth at
            ' both ends instead of a mullion share.
            Dim rightRect As RectangleF = New RectangleF(bottomRect.Right + mullionWidth, bottomRect.Bottom, rightDLOInfo.OpeningWidth - 0.5 * mullionWidth - framingWidth, rightDLOInfo.OpeningHeight - 2 * framingWidth)

            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, bottomRect, bottomDLOInfo))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, rightRect, rightDLOInfo))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, topRect, topDLOInfo))

        End Sub

    End Class
End Namespace
