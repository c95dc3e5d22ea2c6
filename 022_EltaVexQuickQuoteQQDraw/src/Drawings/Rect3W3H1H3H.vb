' Builds and draws a framed unit whose glass area is split into seven rectangular DLOs. The left
' and right columns are each stacked as lower, middle and upper panes, with one full-height center
' pane between them. Both constructors let the base class set Bounds and then call Initialize.
' Initialize reads the framing and mullion widths and each position's opening size from the
' ComponentInfo, places each DLO rectangle relative to a neighbour already computed, and stores
' the results in dloList. Draw renders that list, then the outer outline and the frame's inner
' edge.
Option Strict On
Option Explicit On

Imports System.Diagnostics

Namespace Drawings

    <DrawingType(DrawingType.Rect3W3H1H3H)>
    Friend NotInheritable Class Rect3W3H1H3H
        Inherits DrawingElements.Component

        Private Const thisDrawingType As DrawingType = DrawingType.Rect3W3H1H3H

        ''' <summary>
        ''' Filled once in Initialize and drawn by Draw in the order the panes were added.
        ''' </summary>
        Private dloList As DrawingElements.ComponentCollection
        Private framingWidth As Double
        Private mullionWidth As Double

        ''' <summary>
        ''' Draw reads these only when transomBottom is set, and then expects transomTop to have at
        ''' least as many entries.
        ''' </summary>
        Private transomBottom() As Double
        Private transomTop() As Double


        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            ' Initialize reads Bounds, so it must run after the base constructor has set them.
            Initialize(componentInfo)
        End Sub


        ''' <summary>
        ''' Passes x and y to the base constructor; Initialize still depends on the Bounds that this
        ''' base call produces.
        ''' </summary>
        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Overrides Sub Draw(Surface As IDraw)
            ' Only a component that is not a mull component resets the surface's drawing extents
            ' to its own Bounds before drawing.
            If Not IsMullComponent Then
                Surface.SetDrawingExtents(Bounds)
            End If

            ' The DLOs are drawn first, so the frame outlines drawn below come after them.
            For Each element As DrawingElements.Component In dloList
                element.Draw(Surface)
            Next
            With Surface
                .DrawRectangle(Bounds)
                ' Negative inflate amounts inset Bounds by framingWidth on every side, which gives
                ' the frame's inner edge.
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
            Debug.Assert(componentInfo.DrawingType = DrawingType.Rect3W3H1H3H)

            framingWidth = componentInfo.FramingWidth
            mullionWidth = componentInfo.MullionWidth

            dloList = New DrawingElements.ComponentCollection()

            ' All seven DLOInfo lookups are dereferenced below, so the ComponentInfo must hold an
            ' entry for each of these positions.
            Dim centerInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Center)
            Dim leftInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Left)
            Dim lowerLeftInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.LowerLeft)
            Dim lowerRightInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.LowerRight)
            Dim rightInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Right)
            Dim upperLeftInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.UpperLeft)
            Dim upperRightInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.UpperRight)

            Dim centerBounds As Geometry.RectangleF
            Dim leftBounds As Geometry.RectangleF
            ' A frame-facing side loses a full framingWidth and a mullion-facing side loses half a
            ' mullionWidth. With framingWidth 2, mullionWidth 1 and OpeningWidth 20, the width is
            ' 20 - 0.5 - 2 = 17.5. The pane starts one framingWidth in from Bounds' left and
            ' bottom edges.
            Dim lowerLeftBounds As New Geometry.RectangleF(Bounds.Left + framingWidth, Bounds.Bottom + framingWidth, lowerLeftInfo.OpeningWidth - 0.5 * mullionWidth - framingWidth, lowerLeftInfo.OpeningHeight - 0.5 * mullionWidth - framingWidth)
            Dim upperLeftBounds As Geometry.RectangleF
            Dim lowerRightBounds As Geometry.RectangleF
            Dim rightBounds As Geometry.RectangleF
            Dim upperRightBounds As Geometry.RectangleF

            ' The middle pane starts a full mullionWidth above lowerLeft's Top and has mullions
            ' above and below it. Its height is therefore OpeningHeight minus one mullionWidth,
            ' e.g. 30 - 1 = 29.
            leftBounds = New Geometry.RectangleF(lowerLeftBounds.Left, lowerLeftBounds.Top + mullionWidth, leftInfo.OpeningWidth - 0.5 * mullionWidth - framingWidth, leftInfo.OpeningHeight - mullionWidth)
            upperLeftBounds = New Geometry.RectangleF(lowerLeftBounds.Left, leftBounds.Top + mullionWidth, upperLeftInfo.OpeningWidth - 0.5 * mullionWidth - framingWidth, upperLeftInfo.OpeningHeight - 0.5 * mullionWidth - framingWidth)
            ' The center pane starts one mullion past lowerLeft's Right and at lowerLeft's Bottom.
            ' Its height loses a framingWidth at top and bottom, and its width loses one
            ' mullionWidth for the mullions on both sides.
            centerBounds = New Geometry.RectangleF(lowerLeftBounds.Right + mullionWidth, lowerLeftBounds.Bottom, centerInfo.OpeningWidth - mullionWidth, centerInfo.OpeningHeight - 2 * framingWidth)
            ' The right column repeats the left column's stacking. It starts one mullionWidth
            ' right of the center pane, and each higher pane sits one mullionWidth above the one
            ' below it.
            lowerRightBounds = New Geometry.RectangleF(centerBounds.Right + mullionWidth, lowerLeftBounds.Bottom, lowerRightInfo.OpeningWidth - 0.5 * mullionWidth - framingWidth, lowerRightInfo.OpeningHeight - 0.5 * mullionWidth - framingWidth)
            rightBounds = New Geometry.RectangleF(centerBounds.Right + mullionWidth, lowerRightBounds.Top + mullionWidth, rightInfo.OpeningWidth - 0.5 * mullionWidth - framingWidth, rightInfo.OpeningHeight - mullionWidth)
            upperRightBounds = New Geometry.RectangleF(centerBounds.Right + mullionWidth, rightBounds.Top + mullionWidth, upperRightInfo.OpeningWidth - 0.5 * mullionWidth - framingWidth, upperRightInfo.OpeningHeight - 0.5 * mullionWidth - framingWidth)


            ' Add order only sets the drawing order; each pane's position comes from the
            ' rectangles computed above.
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, centerBounds, centerInfo))

            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, leftBounds, leftInfo))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, lowerLeftBounds, lowerLeftInfo))

            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, lowerRightBounds, lowerRightInfo))

            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, rightBounds, rightInfo))

            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, upperLeftBounds, upperLeftInfo))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, upperRightBounds, upperRightInfo))



        End Sub

    End Class

End Namespace
