' Builds and draws a framed unit split into six rectangular DLOs across four columns. The left and
' right panes are full height, and the two middle columns are each divided into a lower and an
' upper pane. The constructors let the base class set Bounds and then call Initialize. Initialize
' looks up each position's DLOInfo, places each rectangle relative to the one to its left or below
' using the framing and mullion widths, and fills dloList. Draw renders those DLOs, then the outer
' outline and the frame's inner edge.
Option Strict On
Option Explicit On

Imports System.Diagnostics

Namespace Drawings

    <DrawingType(DrawingType.Rect4W1H2H2H1H)>
    Friend NotInheritable Class Rect4W1H2H2H1H
        Inherits DrawingElements.Component

        Private Const thisDrawingType As DrawingType = DrawingType.Rect4W1H2H2H1H

        ''' <summary>
        ''' Built in Initialize and iterated by Draw in insertion order.
        ''' </summary>
        Private dloList As DrawingElements.ComponentCollection
        Private framingWidth As Double
        Private mullionWidth As Double

        ''' <summary>
        ''' Draw uses these only when transomBottom is set, and then indexes transomTop with the
        ''' same indices.
        ''' </summary>
        Private transomBottom() As Double
        Private transomTop() As Double

        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            ' Initialize reads Bounds, so it runs only after the base constructor has set them.
            Initialize(componentInfo)
        End Sub


        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Overrides Sub Draw(Surface As IDraw)
            ' Only a component that is not a mull component sets the surface extents to its own
            ' Bounds.
            If Not IsMullComponent Then
                Surface.SetDrawingExtents(Bounds)
            End If

            For Each element As DrawingElements.Component In dloList
                element.Draw(Surface)
            Next
            With Surface
                .DrawRectangle(Bounds)
                ' Insets Bounds by framingWidth on each side to outline the frame's inner edge.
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
            Debug.Assert(componentInfo.DrawingType = DrawingType.Rect4W1H2H2H1H)

            framingWidth = componentInfo.FramingWidth
            mullionWidth = componentInfo.MullionWidth

            dloList = New DrawingElements.ComponentCollection()

            ' Each of the six lookups is used immediately below, so the ComponentInfo must contain
            ' all six positions.
            Dim leftInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Left)
            Dim lowerCenterLeftInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.LowerCenterLeft)
            Dim lowerCenterRightInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.LowerCenterRight)
            Dim rightInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Right)
            Dim upperCenterLeftInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.UpperCenterLeft)
            Dim upperCenterRightInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.UpperCenterRight)

            ' The full-height left pane starts a framingWidth inside Bounds. With OpeningWidth 30,
            ' OpeningHeight 60, mullionWidth 1 and framingWidth 2, it is 30 - 1 = 29 wide and 60 -
            ' 4 = 56 high.
            Dim left As New Geometry.RectangleF(Bounds.Left + framingWidth, Bounds.Bottom + framingWidth, leftInfo.OpeningWidth - mullionWidth, leftInfo.OpeningHeight - 2 * framingWidth)
            ' Starts one mullionWidth past left.Right, at left's Bottom. For example,
            ' OpeningHeight 30 with framingWidth 2 and mullionWidth 1 gives 30 - 0.5 - 2 = 27.5.
            Dim lowerCenterLeft As New Geometry.RectangleF(left.Right + mullionWidth, left.Bottom, lowerCenterLeftInfo.OpeningWidth - 0.5 * mullionWidth - framingWidth, lowerCenterLeftInfo.OpeningHeight - 0.5 * mullionWidth - framingWidth)
            Dim upperCenterLeft As Geometry.RectangleF
            Dim lowerCenterRight As Geometry.RectangleF
            Dim upperCenterRight As Geometry.RectangleF
            ' Sits in the same column, one mullionWidth above lowerCenterLeft's Top.
            upperCenterLeft = New Geometry.RectangleF(left.Right + mullionWidth, lowerCenterLeft.Top + mullionWidth, upperCenterLeftInfo.OpeningWidth - 0.5 * mullionWidth - framingWidth, upperCenterLeftInfo.OpeningHeight - 0.5 * mullionWidth - framingWidth)
            lowerCenterRight = New Geometry.RectangleF(lowerCenterLeft.Right + mullionWidth, left.Bottom, lowerCenterRightInfo.OpeningWidth - 0.5 * mullionWidth - framingWidth, lowerCenterRightInfo.OpeningHeight - 0.5 * mullionWidth - framingWidth)
            ' Its x follows upperCenterLeft.Right while lowerCenterRight's x follows
            ' lowerCenterLeft.Right. The two halves of each center column line up only when the
            ' upper and lower widths agree.
            upperCenterRight = New Geometry.RectangleF(upperCenterLeft.Right + mullionWidth, lowerCenterRight.Top + mullionWidth, upperCenterRightInfo.OpeningWidth - 0.5 * mullionWidth - framingWidth, upperCenterRightInfo.OpeningHeight - 0.5 * mullionWidth - framingWidth)
            ' The right pane's x follows the lower row, and it is sized the same way as the left
            ' pane.
            Dim right As New Geometry.RectangleF(lowerCenterRight.Right + mullionWidth, left.Bottom, rightInfo.OpeningWidth - mullionWidth, rightInfo.OpeningHeight - 2 * framingWidth)

            ' This order determines only the order in which Draw paints the panes.
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, left, leftInfo))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, lowerCenterLeft, lowerCenterLeftInfo))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, lowerCenterRight, lowerCenterRightInfo))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, right, rightInfo))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, upperCenterLeft, upperCenterLeftInfo))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, upperCenterRight, upperCenterRightInfo))


        End Sub

    End Class

End Namespace
