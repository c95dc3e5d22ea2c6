' Builds a top-chamfered component split horizontally into two openings, separated by a mullion.
' The bottom opening is a rectangle of a given height, and the top opening is a polygon that fills
' the chamfered part above it. Initialize computes the six-point outer outline into drawingPath,
' creates dloList, and then CreateOpenings adds the top opening followed by the bottom one. Draw
' renders both openings before the outline curves.
Imports EltaVex.QuickQuote.QQDraw.DrawingElements.ComponentInfo
Imports EltaVex.QuickQuote.QQDraw.Assemblers
Imports EltaVex.QuickQuote.QQDraw.Geometry
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.Drawings

Namespace Drawings

    ''' <summary>
    ''' The attribute tags the class with the OctagonTop1W2H drawing type, which Initialize asserts
    ''' against componentInfo in debug builds.
    ''' </summary>
    <Drawings.DrawingType(DrawingType.OctagonTop1W2H)>
    Friend NotInheritable Class OctagonTop1W2H

        Inherits DrawingElements.Component

        Private Const thisDrawingType As DrawingType = DrawingType.OctagonTop1W2H

        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)

            MyBase.new(componentInfo)

            Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)

            MyBase.new(x, y, componentInfo)

            ' Initialize reads MyBase.Bounds, so it runs after the base constructor.
            Initialize(componentInfo)
        End Sub

        ''' <summary>
        ''' Mull components skip setting extents. The openings are drawn first and the outline
        ''' curves last.
        ''' </summary>
        Public Overrides Sub Draw(ByVal Surface As IDraw)

            If (Not IsMullComponent) Then

                Surface.SetDrawingExtents(MyBase.Bounds)
            End If

            For Each dlo In dloList

                DirectCast(dlo, DrawingElements.Component).Draw(Surface)

            Next

            For Each seCurve In drawingPath

                DirectCast(seCurve, Curve).Draw(Surface)
            Next

        End Sub

        ''' <summary>
        ''' Builds its own outer polygon for the top section instead of reading drawingPath. The
        ''' section's chamfer points match the outline's only because the same inset rule is
        ''' repeated here. The top opening is added to dloList before the bottom one.
        ''' </summary>
        Private Sub CreateOpenings(ByVal componentInfo As DrawingElementInfo.ComponentInfo, ByVal dloPositions() As DLO.DLOPosition)

            Dim framingWidth As Double = componentInfo.FramingWidth
            Dim mullionWidth As Double = componentInfo.MullionWidth
            Dim topDLOInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Top)
            Dim bottomDLOInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Bottom)

            ' The split line sits the bottom opening's height above Bounds.Bottom, less the
            ' framing width, plus half the mullion width. With Bottom 0, OpeningHeight 40, framing
            ' 2 and mullion 3 it is 0 + 40 - 2 + 1.5 = 39.5.
            Dim PanelCorner As Double = MyBase.Bounds.Bottom + bottomDLOInfo.OpeningHeight - framingWidth + mullionWidth / 2

            Dim rotateAngle As Double = 22.5 / 180 * Math.PI
            Dim widthInset As Double

            '---------------
            Dim arrayOfPoints(5) As PointF

            ' Width 60 and height 100 take the first branch, giving 30 * 0.5858 ≈ 17.57. A square
            ' bounds takes the second branch with the full height.
            If MyBase.Bounds.Width < MyBase.Bounds.Height Then
                widthInset = MyBase.Bounds.Width / 2 * CSng(1.0F - Math.Tan(rotateAngle))
            Else
                widthInset = MyBase.Bounds.Height * CSng(1.0F - Math.Tan(rotateAngle))
            End If
            'set the points for a polygon

            arrayOfPoints(0) = New PointF(MyBase.Bounds.Left, PanelCorner)
            ' The section polygon starts and ends at PanelCorner on the left and right edges
            ' instead of at Bounds.Bottom, so its lower edge is the split line.
            arrayOfPoints(1) = New PointF(MyBase.Bounds.Left, MyBase.Bounds.Top - widthInset)
            arrayOfPoints(2) = New PointF(MyBase.Bounds.Left + widthInset, MyBase.Bounds.Top)
            arrayOfPoints(3) = New PointF(MyBase.Bounds.Right - widthInset, MyBase.Bounds.Top)
            arrayOfPoints(4) = New PointF(MyBase.Bounds.Right, MyBase.Bounds.Top - widthInset)
            arrayOfPoints(5) = New PointF(MyBase.Bounds.Right, PanelCorner)
            '---------------
            'create the Polygon here
            Dim pathOuter As Curves = Figure.CreatePolygon(arrayOfPoints)
            ' The border center is midway across and midway between Top and PanelCorner, the
            ' middle of the top section rather than of the whole bounds.
            Dim p As New Geometry.PointF((MyBase.Bounds.Right + MyBase.Bounds.Left) / 2, (MyBase.Bounds.Top + PanelCorner) / 2)

            Dim pathInner As Curves = Figure.CreateConstantWidthBorder(pathOuter, p, framingWidth)

            ' dloRect2 starts framingWidth above PanelCorner. Its height is the bounds height less
            ' framing, the bottom opening height and half the mullion. With Top 100 and the
            ' numbers above it spans 41.5 to 41.5 + 56.5 = 98, ending framingWidth below Top.
            Dim dloRect2 As New RectangleF(arrayOfPoints(0).X + framingWidth, arrayOfPoints(0).Y + framingWidth, MyBase.Bounds.Width - (framingWidth * 2), MyBase.Bounds.Top() - MyBase.Bounds.Bottom - framingWidth - bottomDLOInfo.OpeningHeight - mullionWidth / 2)

            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Polygon, dloRect2, pathInner, topDLOInfo))
            '--------------
            Dim dloRect As New RectangleF(MyBase.Bounds.Left + framingWidth, _
                                          MyBase.Bounds.Bottom + framingWidth, _
                                          MyBase.Bounds.Width - (2 * framingWidth), _
                                          bottomDLOInfo.OpeningHeight - framingWidth - mullionWidth / 2)

            ' The bottom rectangle starts at Bottom + framingWidth with height OpeningHeight -
            ' framingWidth - mullionWidth / 2. With the same numbers it spans 2 to 38.5, leaving a
            ' gap from 38.5 to 41.5, exactly one mullion width of 3, between the two openings.
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, dloRect, bottomDLOInfo))

        End Sub

        Private Sub CreateOutline(ByRef componentInfo As DrawingElementInfo.ComponentInfo)

            Dim rotateAngle As Double = 22.5 / 180 * Math.PI
            Dim widthInset As Double
            Dim arrayOfPoints(5) As PointF

            If MyBase.Bounds.Width < MyBase.Bounds.Height Then
                widthInset = MyBase.Bounds.Width / 2 * CSng(1.0F - Math.Tan(rotateAngle))
            Else
                widthInset = MyBase.Bounds.Height * CSng(1.0F - Math.Tan(rotateAngle))
            End If
            'set the points for a polygon

            arrayOfPoints(0) = New PointF(MyBase.Bounds.Left, MyBase.Bounds.Bottom)
            arrayOfPoints(1) = New PointF(MyBase.Bounds.Left, MyBase.Bounds.Top - widthInset)
            arrayOfPoints(2) = New PointF(MyBase.Bounds.Left + widthInset, MyBase.Bounds.Top)
            arrayOfPoints(3) = New PointF(MyBase.Bounds.Right - widthInset, MyBase.Bounds.Top)
            arrayOfPoints(4) = New PointF(MyBase.Bounds.Right, MyBase.Bounds.Top - widthInset)
            arrayOfPoints(5) = New PointF(MyBase.Bounds.Right, MyBase.Bounds.Bottom)
            '---------------
            'create the Polygon here
            Me.drawingPath = Figure.CreatePolygon(arrayOfPoints)

        End Sub

        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)

            Debug.Assert(componentInfo.DrawingType = Drawings.DrawingType.OctagonTop1W2H)

            CreateOutline(componentInfo)

            ' dloList must exist before CreateOpenings adds to it. The outline is built first,
            ' though CreateOpenings does not read drawingPath.
            dloList = New DrawingElements.ComponentCollection()

            CreateOpenings(componentInfo, New DLO.DLOPosition() {DLO.DLOPosition.Top, DLO.DLOPosition.Bottom})

        End Sub


#Region " Fields "

        Private dloList As DrawingElements.ComponentCollection

        Private drawingPath As Curves

#End Region

    End Class

End Namespace
