' Builds and draws a framed unit split into six rectangular DLOs across four columns. Two
' full-height center panes are flanked by left and right columns, each divided into a lower and an
' upper pane. Both constructors let the base class set Bounds before Initialize uses them to place
' lowerLeft. Every other rectangle is then positioned from a neighbour already computed, so the
' assignment order matters. Draw paints the DLOs in dloList, then the outer outline and the
' frame's inner edge.
Option Strict On
Option Explicit On

Imports System.Diagnostics


Namespace Drawings
    <DrawingType(DrawingType.Rect4W2H1H1H2H)>
    Friend NotInheritable Class Rect4W2H1H1H2H
        Inherits DrawingElements.Component

        Private Const thisDrawingType As DrawingType = DrawingType.Rect4W2H1H1H2H

        ''' <summary>
        ''' Filled by Initialize; Draw paints its entries in the order they were added.
        ''' </summary>
        Private dloList As DrawingElements.ComponentCollection
        Private framingWidth As Double
        Private mullionWidth As Double

        ''' <summary>
        ''' Draw reads these only when transomBottom is set, and then reads transomTop at the same
        ''' indices.
        ''' </summary>
        Private transomBottom() As Double
        Private transomTop() As Double


        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            ' Initialize depends on the Bounds set by the base constructor, so it is called after
            ' it.
            Initialize(componentInfo)
        End Sub


        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Overrides Sub Draw(Surface As IDraw)
            ' Only a component that is not a mull component sizes the surface's drawing extents to
            ' its own Bounds.
            If Not IsMullComponent Then
                Surface.SetDrawingExtents(Bounds)
            End If

            For Each element As DrawingElements.Component In dloList
                element.Draw(Surface)
            Next
            With Surface
                .DrawRectangle(Bounds)
                ' Negative inflate amounts inset by framingWidth, tracing the frame's inner edge.
                .DrawRectangle(Geometry.RectangleF.Inflate(Bounds, -framingWidth, -framingWidth))

                If transomBottom Is Nothing = False Then
                    For i As Integer = 0 To transomBottom.Length - 1
                        .DrawLine(Bounds.Left + framingWidth, transomBottom(i), Bounds.Right - framingWidth, transomBottom(i))
                        .DrawLine(Bounds.Left + framingWidth, transomTop(i), Bounds.Right - framingWidth, transomTop(i))
                    Next
                End If
            End With
        End Sub

        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingType.Rect4W2H1H1H2H)

            framingWidth = componentInfo.FramingWidth
            mullionWidth = componentInfo.MullionWidth

            dloList = New DrawingElements.ComponentCollection()

            ' All six DLOInfo entries are dereferenced below, so each position must be present in
            ' the ComponentInfo.
            Dim centerLeftInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.CenterLeft)
            Dim centerRightInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.CenterRight)
            Dim lowerLeftInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.LowerLeft)
            Dim lowerRightInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.LowerRight)
            Dim upperLeftInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.UpperLeft)
            Dim upperRightInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.UpperRight)

            Dim centerLeft As Geometry.RectangleF
            Dim centerRight As Geometry.RectangleF
            ' The anchor pane sits one framingWidth in from Bounds' left and bottom edges. With
            ' OpeningWidth 20, framingWidth 2 and mullionWidth 1, it is 20 - 0.5 - 2 = 17.5 wide.
            Dim lowerLeft As New Geometry.RectangleF(Bounds.Left + framingWidth, Bounds.Bottom + framingWidth, lowerLeftInfo.OpeningWidth - 0.5 * mullionWidth - framingWidth, lowerLeftInfo.OpeningHeight - 0.5 * mullionWidth - framingWidth)
            Dim lowerRight As Geometry.RectangleF
            ' Stacked one mullionWidth above lowerLeft's Top, in the same column.
            Dim upperLeft As New Geometry.RectangleF(lowerLeft.Left, lowerLeft.Top + mullionWidth, upperLeftInfo.OpeningWidth - 0.5 * mullionWidth - framingWidth, upperLeftInfo.OpeningHeight - 0.5 * mullionWidth - framingWidth)
            Dim upperRight As Geometry.RectangleF
            ' The center panes start at lowerLeft's Bottom, so they share the frame inset. Each
            ' loses one mullionWidth in width and two framingWidths in height; OpeningHeight 60
            ' with framingWidth 2 gives 56.
            centerLeft = New Geometry.RectangleF(lowerLeft.Right + mullionWidth, lowerLeft.Bottom, centerLeftInfo.OpeningWidth - mullionWidth, centerLeftInfo.OpeningHeight - 2 * framingWidth)
            centerRight = New Geometry.RectangleF(centerLeft.Right + mullionWidth, lowerLeft.Bottom, centerRightInfo.OpeningWidth - mullionWidth, centerRightInfo.OpeningHeight - 2 * framingWidth)
            ' The right column starts one mullionWidth past centerRight and must be computed after
            ' it.
            lowerRight = New Geometry.RectangleF(centerRight.Right + mullionWidth, lowerLeft.Bottom, lowerRightInfo.OpeningWidth - 0.5 * mullionWidth - framingWidth, lowerRightInfo.OpeningHeight - 0.5 * mullionWidth - framingWidth)
            ' Placed one mullionWidth above lowerRight's Top, so lowerRight must be computed
            ' first.
            upperRight = New Geometry.RectangleF(centerRight.Right + mullionWidth, lowerRight.Top + mullionWidth, upperRightInfo.OpeningWidth - 0.5 * mullionWidth - framingWidth, upperRightInfo.OpeningHeight - 0.5 * mullionWidth - framingWidth)


            ' The add order fixes only the drawing order.
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, centerLeft, centerLeftInfo))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, centerRight, centerRightInfo))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, lowerLeft, lowerLeftInfo))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, lowerRight, lowerRightInfo))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, upperLeft, upperLeftInfo))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, upperRight, upperRightInfo))

        End Sub

    End Class
End Namespace
