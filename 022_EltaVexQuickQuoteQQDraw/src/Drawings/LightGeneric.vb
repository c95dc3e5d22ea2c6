' Defines drawing components for parallelograms with two, three or four openings, an oval, and two
' shapes with a six-sided outline whose upper corners are cut off at an angle. Each constructor
' hands its ComponentInfo to the base Component and then to a private Initialize, which asserts in
' debug builds that the info's DrawingType matches the class and then builds the geometry. The
' parallelogram classes only choose which opening positions to pass to the inherited
' CreateOpenings. The oval and the two chamfered-top classes first build an outline path from
' Bounds and then a list of openings (DLOs). Their Draw methods render the openings first and the
' outline after them onto an IDraw surface.
Imports EltaVex.QuickQuote.QQDraw.DLO
Imports EltaVex.QuickQuote.QQDraw.Drawings
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.Geometry

Namespace Drawings
    <DrawingTypeAttribute(Drawings.DrawingType.Parallelogram2W)>
    Partial Friend NotInheritable Class Parallelogram2W
        Inherits Parallelogram
        ''' <summary>
        ''' Holds the same value as this class's DrawingTypeAttribute and as the type that
        ''' Initialize asserts.
        ''' </summary>
        Private Const thisDrawingType As DrawingType = Drawings.DrawingType.Parallelogram2W
        Public Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)
            Me.Initialize(componentInfo)
        End Sub
        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Me.Initialize(componentInfo)
        End Sub
        ''' <summary>
        ''' Passes the positions in the order left, right to the inherited CreateOpenings; the
        ''' assert has no effect outside debug builds.
        ''' </summary>
        Private Sub Initialize(componentInfo As ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = Drawings.DrawingType.Parallelogram2W)
            Me.CreateOpenings(componentInfo, New DLOPosition() {DLOPosition.Left, DLOPosition.Right})
        End Sub
    End Class

    <DrawingTypeAttribute(Drawings.DrawingType.Parallelogram3W)>
    Partial Friend NotInheritable Class Parallelogram3W
        Inherits Parallelogram
        Private Const thisDrawingType As DrawingType = Drawings.DrawingType.Parallelogram3W
        Public Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)
            Me.Initialize(componentInfo)
        End Sub
        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Me.Initialize(componentInfo)
        End Sub
        ''' <summary>
        ''' Adds Center between Left and Right, so three positions are passed in left-to-right
        ''' order.
        ''' </summary>
        Private Sub Initialize(componentInfo As ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = Drawings.DrawingType.Parallelogram3W)
            Me.CreateOpenings(componentInfo, New DLOPosition() {DLOPosition.Left, DLOPosition.Center, DLOPosition.Right})
        End Sub
    End Class

    <DrawingTypeAttribute(Drawings.DrawingType.Parallelogram4W)>
    Partial Friend NotInheritable Class Parallelogram4W
        Inherits Parallelogram
        Private Const thisDrawingType As DrawingType = Drawings.DrawingType.Parallelogram4W
        Public Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)
            Me.Initialize(componentInfo)
        End Sub
        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Me.Initialize(componentInfo)
        End Sub
        ''' <summary>
        ''' Passes four positions in left-to-right order, with CenterLeft and CenterRight between
        ''' the outer two.
        ''' </summary>
        Private Sub Initialize(componentInfo As ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = Drawings.DrawingType.Parallelogram4W)
            Me.CreateOpenings(componentInfo, New DLOPosition() {DLOPosition.Left, DLOPosition.CenterLeft, DLOPosition.CenterRight, DLOPosition.Right})
        End Sub
    End Class

    <DrawingTypeAttribute(Drawings.DrawingType.Oval)>
    Partial Friend NotInheritable Class Oval
        Inherits DrawingElements.Component
        Private Const thisDrawingType As DrawingType = Drawings.DrawingType.Oval
        ''' <summary>
        ''' Holds the openings, which Draw renders before the outline; Initialize creates it.
        ''' </summary>
        Private dloList As ComponentCollection
        ''' <summary>
        ''' For the oval, holds a single EllipseSegment whose radii are half of Bounds;
        ''' CreateCenterDLO reads it back as item 0.
        ''' </summary>
        Private drawingPath As Curves
        Public Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)
            Me.Initialize(componentInfo)
        End Sub
        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Me.Initialize(componentInfo)
        End Sub
        ''' <summary>
        ''' The extents come from Bounds unless IsMullComponent is set. The openings are drawn
        ''' first, so the outline curves are drawn over their edges.
        ''' </summary>
        Public Overrides Sub Draw(ByVal Surface As IDraw)
            If Not IsMullComponent Then
                Surface.SetDrawingExtents(Bounds)
            End If

            For Each dlo As Component In dloList
                dlo.Draw(Surface)
            Next
            For Each curve As Curve In drawingPath
                curve.Draw(Surface)
            Next
        End Sub

        ''' <summary>
        ''' Builds the inner ellipse from the outline's centre and radii, each radius reduced by
        ''' sashWidth. The bounding rectangle shrinks by sashWidth on every side. Example: radii 20
        ''' and 10 with sashWidth 2 give radii 18 and 8, and a 40 by 20 Bounds shrinks to 36 by 16.
        ''' </summary>
        Private Function CreateCenterDLO(dloInfo As DLOInfo, sashWidth As Double) As Component
            With CType(Me.drawingPath.Item(0), EllipseSegment)
                Dim path As Curves = New Curves()
                path.Add(New EllipseSegment(.Center, .RadiusA - sashWidth, .RadiusB - sashWidth))
                Dim centerDLO As Component = DrawingElement.CreateDLO(DLOType.Ellipse, RectangleF.Inflate(Me.Bounds, -sashWidth, -sashWidth), path, dloInfo)
                Return centerDLO
            End With
        End Function
        ''' <summary>
        ''' The centre is the midpoint of Bounds, and the radii are half the width and half the
        ''' height, so the ellipse touches all four sides of Bounds.
        ''' </summary>
        Private Sub CreateOutline(ByRef componentInfo As ComponentInfo)
            Dim center As PointF = New PointF(0.5F * (Me.Bounds.Left + Me.Bounds.Right), 0.5F * (Me.Bounds.Bottom + Me.Bounds.Top))
            Me.drawingPath = New Curves()
            Me.drawingPath.Add(New EllipseSegment(center, Me.Bounds.Width / 2.0F, Me.Bounds.Height / 2.0F))
        End Sub
        ''' <summary>
        ''' CreateOutline must run before CreateCenterDLO, because the latter casts drawingPath item
        ''' 0 to EllipseSegment.
        ''' </summary>
        Private Sub Initialize(componentInfo As ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = Drawings.DrawingType.Oval)
            Me.CreateOutline(componentInfo)
            Me.dloList = New ComponentCollection()
            ' Only the Center DLO info is used, and FramingWidth serves as the inset between the
            ' outline and the opening.
            Me.dloList.Add(Me.CreateCenterDLO(componentInfo.DLOInfoCollection(DLOPosition.Center), componentInfo.FramingWidth))
        End Sub
    End Class

    <DrawingTypeAttribute(Drawings.DrawingType.OctagonTop2H1W2W)>
    Partial Friend NotInheritable Class OctagonTop2H1W2W
        Inherits DrawingElements.Component
        Private Const thisDrawingType As DrawingType = Drawings.DrawingType.OctagonTop2H1W2W
        Private dloList As ComponentCollection
        Private drawingPath As Curves
        Public Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)
            Me.Initialize(componentInfo)
        End Sub
        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Me.Initialize(componentInfo)
        End Sub
        Public Overrides Sub Draw(ByVal Surface As IDraw)
            If Not IsMullComponent Then
                Surface.SetDrawingExtents(Bounds)
            End If

            For Each dlo As Component In dloList
                dlo.Draw(Surface)
            Next
            For Each curve As Curve In drawingPath
                curve.Draw(Surface)
            Next
        End Sub
        ''' <summary>
        ''' Splits the outline into an upper chamfered opening above two side-by-side lower
        ''' rectangles. It reads the DLO infos for Top, BottomLeft and BottomRight directly rather
        ''' than through dloPositions.
        ''' </summary>
        Private Sub CreateOpenings(componentInfo As ComponentInfo, dloPositions() As DLOPosition)
            Dim framingWidth As Double = componentInfo.FramingWidth
            Dim mullionWidth As Double = componentInfo.MullionWidth
            Dim upperDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPosition.Top)
            Dim lowerLeftDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPosition.BottomLeft)
            Dim lowerRightDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPosition.BottomRight)

            ' The y coordinate where the upper opening's frame starts is taken from the lower-left
            ' opening's height only. Example: Bottom 0, lower-left height 20, framing 2 and
            ' mullion 2 give 0 + 20 − 2 + 1 = 19.
            Dim lowerAndUpperGap As Double = Me.Bounds.Bottom + lowerLeftDLOInfo.OpeningHeight - framingWidth + mullionWidth / 2.0F
            Dim vertices(5) As PointF

            Dim diagonal As Double
            ' The chamfer length is (1 − tan 22.5°) ≈ 0.586 times half the width when the shape is
            ' taller than wide, and otherwise times the full height. Example: width 40 and height
            ' 60 give 20 × 0.586 ≈ 11.7.
            If Me.Bounds.Width < Me.Bounds.Height Then
                diagonal = Me.Bounds.Width / 2 * CSng(1 - Math.Tan(22.5 * Math.PI / 180))
            Else
                diagonal = Me.Bounds.Height * CSng(1 - Math.Tan(22.5 * Math.PI / 180))
            End If

            ' The vertices run up the left side from the gap, across the two chamfers and the top,
            ' and down the right side. This matches the outline's shape but starts at the gap
            ' instead of Bottom.
            vertices(0) = New PointF(Me.Bounds.Left, lowerAndUpperGap)
            vertices(1) = New PointF(Me.Bounds.Left, Me.Bounds.Top - diagonal)
            vertices(2) = New PointF(Me.Bounds.Left + diagonal, Me.Bounds.Top)
            vertices(3) = New PointF(Me.Bounds.Right - diagonal, Me.Bounds.Top)
            vertices(4) = New PointF(Me.Bounds.Right, Me.Bounds.Top - diagonal)
            vertices(5) = New PointF(Me.Bounds.Right, lowerAndUpperGap)

            Dim centerSashBorder As Curves = Figure.CreatePolygon(vertices)
            ' The point lies halfway across the width and halfway between the gap and Top. It is
            ' passed with framingWidth to CreateConstantWidthBorder.
            Dim centerPoint As PointF = New PointF((Me.Bounds.Right + Me.Bounds.Left) / 2.0F, (Me.Bounds.Top + lowerAndUpperGap) / 2.0F)
            Dim centerCurves As Curves = Figure.CreateConstantWidthBorder(centerSashBorder, centerPoint, framingWidth)

            ' The rectangle starts one framing width above the gap, and its height makes its top
            ' land at Top − framingWidth. Example: gap 19, Top 60 and framing 2 give Y 21 and
            ' height 60 − 2 − 20 − 1 = 37, so the top is at 58.
            Dim centerRect As RectangleF = New RectangleF(vertices(0).X + framingWidth, vertices(0).Y + framingWidth, Me.Bounds.Width - framingWidth * 2, Me.Bounds.Top - Me.Bounds.Bottom - framingWidth - lowerLeftDLOInfo.OpeningHeight - mullionWidth / 2.0F)
            Me.dloList.Add(DrawingElement.CreateDLO(DLOType.Polygon, centerRect, centerCurves, upperDLOInfo))

            ' The lower-left rectangle sits one framing width in from the left and bottom edges.
            ' Its size is the opening's width and height, each less one framing width and half a
            ' mullion. Example: 20 − 2 − 1 = 17.
            Dim lowerLeftRect As RectangleF = New RectangleF(Me.Bounds.Left + framingWidth, Me.Bounds.Bottom + framingWidth, lowerLeftDLOInfo.OpeningWidth - framingWidth - mullionWidth / 2.0F, lowerLeftDLOInfo.OpeningHeight - framingWidth - mullionWidth / 2.0F)
            Me.dloList.Add(DrawingElement.CreateDLO(DLOType.Rectangle, lowerLeftRect, lowerLeftDLOInfo))

            ' Starts one full mullion width to the right of the lower-left rectangle. Example: 0 +
            ' 2 + 17 + 2 = 21. Its height comes from its own DLO info, not from the lower-left
            ' opening's.
            Dim lowerRightRect As RectangleF = New RectangleF(Me.Bounds.Left + framingWidth + lowerLeftRect.Width + mullionWidth, Me.Bounds.Bottom + framingWidth, lowerRightDLOInfo.OpeningWidth - framingWidth - mullionWidth / 2.0F, lowerRightDLOInfo.OpeningHeight - framingWidth - mullionWidth / 2.0F)
            Me.dloList.Add(DrawingElement.CreateDLO(DLOType.Rectangle, lowerRightRect, lowerRightDLOInfo))

        End Sub
        ''' <summary>
        ''' Builds the same chamfered six-vertex polygon as CreateOpenings, but it runs down to
        ''' Bounds.Bottom, so it encloses all the openings.
        ''' </summary>
        Private Sub CreateOutline(ByRef componentInfo As ComponentInfo)
            Dim vertices(5) As PointF

            Dim diagonal As Double
            If Me.Bounds.Width < Me.Bounds.Height Then
                diagonal = Me.Bounds.Width / 2 * CSng(1 - Math.Tan(22.5 * Math.PI / 180))
            Else
                diagonal = Me.Bounds.Height * CSng(1 - Math.Tan(22.5 * Math.PI / 180))
            End If

            ' Y grows upward here: Top − diagonal lies below Top, and the chamfers join the
            ' vertical sides to the top edge.
            vertices(0) = New PointF(Me.Bounds.Left, Me.Bounds.Bottom)
            vertices(1) = New PointF(Me.Bounds.Left, Me.Bounds.Top - diagonal)
            vertices(2) = New PointF(Me.Bounds.Left + diagonal, Me.Bounds.Top)
            vertices(3) = New PointF(Me.Bounds.Right - diagonal, Me.Bounds.Top)
            vertices(4) = New PointF(Me.Bounds.Right, Me.Bounds.Top - diagonal)
            vertices(5) = New PointF(Me.Bounds.Right, Me.Bounds.Bottom)

            Me.drawingPath = Figure.CreatePolygon(vertices)
        End Sub
        ''' <summary>
        ''' The outline is built before dloList is created and filled; CreateOpenings uses only
        ''' Bounds and the component info, not drawingPath.
        ''' </summary>
        Private Sub Initialize(componentInfo As ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = Drawings.DrawingType.OctagonTop2H1W2W)

            Me.CreateOutline(componentInfo)

            Me.dloList = New ComponentCollection()
            Me.CreateOpenings(componentInfo, New DLOPosition() {DLOPosition.Top, DLOPosition.BottomLeft, DLOPosition.BottomRight})
        End Sub
    End Class

    <DrawingTypeAttribute(Drawings.DrawingType.OctagonTop1W3H)>
    Partial Friend NotInheritable Class OctagonTop1W3H
        Inherits DrawingElements.Component
        Private Const thisDrawingType As DrawingType = Drawings.DrawingType.OctagonTop1W3H
        Private dloList As ComponentCollection
        Private drawingPath As Curves
        Public Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)
            Me.Initialize(componentInfo)
        End Sub
        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Me.Initialize(componentInfo)
        End Sub
        Public Overrides Sub Draw(ByVal Surface As IDraw)
            If Not IsMullComponent Then
                Surface.SetDrawingExtents(Bounds)
            End If

            For Each dlo As Component In dloList
                dlo.Draw(Surface)
            Next
            For Each curve As Curve In drawingPath
                curve.Draw(Surface)
            Next
        End Sub
        ''' <summary>
        ''' Stacks three full-width openings: the bottom rectangle, a middle rectangle above it, and
        ''' a chamfered opening on top. The infos come from the Bottom, Center and Top DLO
        ''' positions.
        ''' </summary>
        Private Sub CreateOpenings(componentInfo As ComponentInfo, dloPositions() As DLOPosition)
            Dim framingWidth As Double = componentInfo.FramingWidth
            Dim mullionWidth As Double = componentInfo.MullionWidth
            Dim topCenterDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPosition.Top)
            Dim centerDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPosition.Center)
            Dim bottomDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPosition.Bottom)

            ' The gap now sits above both the bottom and middle heights. Example: Bottom 0, both
            ' heights 20, framing 2 and mullion 2 give 0 + 20 + 20 − 2 + 1 = 39.
            Dim lowerAndUpperGap As Double = Me.Bounds.Bottom + bottomDLOInfo.OpeningHeight + centerDLOInfo.OpeningHeight - framingWidth + mullionWidth / 2.0F
            Dim vertices(5) As PointF

            Dim diagonal As Double

            If Me.Bounds.Width < Me.Bounds.Height Then
                diagonal = Me.Bounds.Width / 2 * CSng(1 - Math.Tan(22.5 * Math.PI / 180))
            Else
                diagonal = Me.Bounds.Height * CSng(1 - Math.Tan(22.5 * Math.PI / 180))
            End If

            vertices(0) = New PointF(Me.Bounds.Left, lowerAndUpperGap)
            vertices(1) = New PointF(Me.Bounds.Left, Me.Bounds.Top - diagonal)
            vertices(2) = New PointF(Me.Bounds.Left + diagonal, Me.Bounds.Top)
            vertices(3) = New PointF(Me.Bounds.Right - diagonal, Me.Bounds.Top)
            vertices(4) = New PointF(Me.Bounds.Right, Me.Bounds.Top - diagonal)
            vertices(5) = New PointF(Me.Bounds.Right, lowerAndUpperGap)

            Dim centerSashBorder As Curves = Figure.CreatePolygon(vertices)
            Dim centerPoint As PointF = New PointF((Me.Bounds.Right + Me.Bounds.Left) / 2.0F, (Me.Bounds.Top + lowerAndUpperGap) / 2.0F)
            Dim centerCurves As Curves = Figure.CreateConstantWidthBorder(centerSashBorder, centerPoint, framingWidth)

            ' As in the two-lower-opening shape, the top ends at Top − framingWidth. The height
            ' subtracts both lower openings' heights instead of one.
            Dim centerRect As RectangleF = New RectangleF(vertices(0).X + framingWidth, vertices(0).Y + framingWidth, Me.Bounds.Width - framingWidth * 2, Me.Bounds.Top - Me.Bounds.Bottom - framingWidth - bottomDLOInfo.OpeningHeight - centerDLOInfo.OpeningHeight - mullionWidth / 2.0F)
            Me.dloList.Add(DrawingElement.CreateDLO(DLOType.Polygon, centerRect, centerCurves, topCenterDLOInfo))

            ' Spans the full inner width. Its height is the bottom opening's height less one
            ' framing width and half a mullion. Example: 20 − 2 − 1 = 17, which reaches y = 19.
            Dim bottomDLORect As RectangleF = New RectangleF(Me.Bounds.Left + framingWidth, Me.Bounds.Bottom + framingWidth, Me.Bounds.Width - 2 * framingWidth, bottomDLOInfo.OpeningHeight - framingWidth - mullionWidth / 2.0F)
            Me.dloList.Add(DrawingElement.CreateDLO(DLOType.Rectangle, bottomDLORect, bottomDLOInfo))

            ' Sits one mullion width above the bottom rectangle. Example: 0 + 17 + 2 + 2 = 21.
            ' With a middle height of 20, its height is 18, so its top is at 39, one framing width
            ' below the top opening's Y of 41.
            Dim centerDLORect As RectangleF = New RectangleF(Me.Bounds.Left + framingWidth, Me.Bounds.Bottom + bottomDLORect.Height + mullionWidth + framingWidth, Me.Bounds.Width - 2 * framingWidth, centerDLOInfo.OpeningHeight - mullionWidth)
            Me.dloList.Add(DrawingElement.CreateDLO(DLOType.Rectangle, centerDLORect, centerDLOInfo))

        End Sub
        ''' <summary>
        ''' Builds the same outline as the two-lower-opening class, with the chamfer chosen by the
        ''' same width-versus-height test.
        ''' </summary>
        Private Sub CreateOutline(ByRef componentInfo As ComponentInfo)
            Dim vertices(5) As PointF

            Dim diagonal As Double
            If Me.Bounds.Width < Me.Bounds.Height Then
                diagonal = Me.Bounds.Width / 2 * CSng(1 - Math.Tan(22.5 * Math.PI / 180))
            Else
                diagonal = Me.Bounds.Height * CSng(1 - Math.Tan(22.5 * Math.PI / 180))
            End If

            vertices(0) = New PointF(Me.Bounds.Left, Me.Bounds.Bottom)
            vertices(1) = New PointF(Me.Bounds.Left, Me.Bounds.Top - diagonal)
            vertices(2) = New PointF(Me.Bounds.Left + diagonal, Me.Bounds.Top)
            vertices(3) = New PointF(Me.Bounds.Right - diagonal, Me.Bounds.Top)
            vertices(4) = New PointF(Me.Bounds.Right, Me.Bounds.Top - diagonal)
            vertices(5) = New PointF(Me.Bounds.Right, Me.Bounds.Bottom)

            Me.drawingPath = Figure.CreatePolygon(vertices)
        End Sub
        ''' <summary>
        ''' The outline comes first, then a fresh dloList that CreateOpenings fills with the top
        ''' opening, the bottom opening and the middle opening, in that order.
        ''' </summary>
        Private Sub Initialize(componentInfo As ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = Drawings.DrawingType.OctagonTop1W3H)

            Me.CreateOutline(componentInfo)

            Me.dloList = New ComponentCollection()
            Me.CreateOpenings(componentInfo, New DLOPosition() {DLOPosition.Top, DLOPosition.Center, DLOPosition.Bottom})
        End Sub
    End Class

End Namespace
