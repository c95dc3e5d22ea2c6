' Draws a window whose outline is a rectangle with one top corner cut off diagonally, holding a
' single opening that follows that outline. Initialize first builds the five-point outline into
' drawingPath. It then derives the opening from that path, so the opening depends on the outline
' already being set. Draw renders the opening and then each curve of the outline.
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.DLO
Imports EltaVex.QuickQuote.QQDraw.Geometry


Namespace Drawings

    <DrawingTypeAttribute(DrawingType.ClippedCorner)> _
    Friend NotInheritable Class ClippedCorner
        Inherits Component

        Private Const thisDrawingType As DrawingType = DrawingType.ClippedCorner

        Private dloList As ComponentCollection
        Private drawingPath As Curves


        Public Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)

            Initialize(componentInfo)
        End Sub


        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)

            Initialize(componentInfo)
        End Sub


        Public Overrides Sub Draw(ByVal Surface As IDraw)
            If Not IsMullComponent Then
                Surface.SetDrawingExtents(Me.Bounds)
            End If

            Dim dlo As DrawingElements.Component
            For Each dlo In dloList
                dlo.Draw(Surface)
            Next dlo

            Dim curve As Curve
            For Each curve In drawingPath
                curve.Draw(Surface)
            Next curve
        End Sub


        ''' <summary>
        ''' The opening's shape comes from Figure.CreateConstantWidthBorder, applied to the outline,
        ''' the centre of the bounds and sashWidth. It therefore needs drawingPath to be built
        ''' first. The rectangle passed with it is the bounds shrunk by sashWidth on every side.
        ''' </summary>
        Private Function CreateCenterDLO(ByVal dloInfo As DLOInfo, ByVal sashWidth As Double) As DrawingElements.Component
            Dim dloRegion As Curves
            Dim center As PointF
            With Me.Bounds
                center = New PointF(.X + (.Width / 2), .Y + (.Height / 2))
            End With
            dloRegion = Figure.CreateConstantWidthBorder(drawingPath, center, sashWidth)

            Return DrawingElement.CreateDLO(DLOType.Polygon, _
                     RectangleF.Inflate(Me.Bounds, -sashWidth, -sashWidth), _
                     dloRegion, _
                     dloInfo)

        End Function


        ''' <summary>
        ''' Points go up the left side, across the top and down the right side. Left orientation
        ''' cuts the top-left corner and any other value cuts the top-right. ShoulderHeight is the
        ''' height of the shortened side, and ShoulderWidth is the length of the top edge that
        ''' remains. For example, bounds 40 wide and 60 high at the origin, with shoulder height 45
        ''' and width 25, give (0,0), (0,45), (15,60), (40,60), (40,0), which removes a 15 by 15
        ''' corner.
        ''' </summary>
        Private Sub CreateOutline(ByRef componentInfo As ComponentInfo)
            Dim location(4) As PointF
            Dim shoulderHeight As Double = componentInfo.ShoulderHeight

            If componentInfo.HorizontalOrientation = DrawingElementInfo.HorizontalOrientation.Left Then
                location(0) = New PointF(Me.Bounds.Left, Me.Bounds.Bottom)
                location(1) = New PointF(Me.Bounds.Left, Me.Bounds.Bottom + shoulderHeight)
                location(2) = New PointF(Me.Bounds.Right - componentInfo.ShoulderWidth, Me.Bounds.Top)
                location(3) = New PointF(Me.Bounds.Right, Me.Bounds.Top)
                location(4) = New PointF(Me.Bounds.Right, Me.Bounds.Bottom)

            Else
                location(0) = New PointF(Me.Bounds.Left, Me.Bounds.Bottom)
                location(1) = New PointF(Me.Bounds.Left, Me.Bounds.Top)
                location(2) = New PointF(Me.Bounds.Left + componentInfo.ShoulderWidth, Me.Bounds.Top)
                location(3) = New PointF(Me.Bounds.Right, Me.Bounds.Bottom + shoulderHeight)
                location(4) = New PointF(Me.Bounds.Right, Me.Bounds.Bottom)

            End If

            drawingPath = Figure.CreatePolygon(location)
        End Sub


        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingType.ClippedCorner)

            ' This must come before CreateCenterDLO, which reads drawingPath.
            CreateOutline(componentInfo)

            dloList = New ComponentCollection()
            ' FramingWidth serves as the sash width of the single centre opening.
            dloList.Add(Me.CreateCenterDLO(componentInfo.DLOInfoCollection(DLOPosition.Center), componentInfo.FramingWidth))
        End Sub

    End Class

End Namespace
