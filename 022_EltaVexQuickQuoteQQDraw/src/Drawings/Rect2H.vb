' Builds drawings of rectangular lites in two horizontal rows separated by a single transom, with
' one class for each row layout. In each class, both constructors call Initialize. Initialize
' works out a rectangle for every lite from the opening sizes in the ComponentInfo, wraps each one
' in a DLO child component, and stores the transom's two edge heights. Draw then paints those
' children first, followed by the outer frame, the frame's inner edge and the transom lines, so it
' relies on Initialize having already filled the fields. All four classes share the same fields,
' painting code and width arithmetic; they differ in how many lites each row holds and which
' opening sets the transom height.
Namespace Drawings
    ''' <summary>
    ''' Tags the class with DrawingType.Rect2H2W4W; the code below places four lites in the lower
    ''' row and two in the upper row.
    ''' </summary>
    <DrawingTypeAttribute(DrawingType.Rect2H2W4W)> _
    Friend NotInheritable Class Rect2H2W4W
        Inherits DrawingElements.Component

        Private Const thisDrawingType As DrawingType = DrawingType.Rect2H2W4W

        ''' <summary>
        ''' Child lites in the order Initialize adds them; Draw paints them in that order, so a
        ''' later entry lands over an earlier one where they overlap.
        ''' </summary>
        Private dloList As DrawingElements.ComponentCollection
        ''' <summary>
        ''' Width of the outer frame; it insets the lites from Bounds and sets the frame's inner
        ''' outline in Draw.
        ''' </summary>
        Private framingWidth As Double
        ''' <summary>
        ''' Full width of a bar between lites; each lite beside a bar gives up half of it.
        ''' </summary>
        Private mullionWidth As Double
        ''' <summary>
        ''' Lower transom edge heights, read together with transomTop at the same index in Draw, so
        ''' the two arrays must always have the same length.
        ''' </summary>
        Private transomBottom() As Double
        Private transomTop() As Double


        ''' <summary>
        ''' The base constructor runs first because Initialize lays out the lites from the Bounds
        ''' that the base holds.
        ''' </summary>
        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        ''' <summary>
        ''' Same as the other constructor, except the base also receives the x and y values before
        ''' the layout is built.
        ''' </summary>
        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

        ''' <summary>
        ''' When IsMullComponent is set, the drawing extents are not set here, and only the lites
        ''' and outlines are painted.
        ''' </summary>
        Public Overrides Sub Draw(ByVal Surface As IDraw)
            If Not IsMullComponent Then
                Surface.SetDrawingExtents(Bounds)
            End If

            ' Lites are painted before the outlines, so the frame and transom lines end up drawn
            ' on top of them.
            For Each component As DrawingElements.Component In dloList
                component.Draw(Surface)
            Next

            With Surface
                .DrawRectangle(Bounds)
                ' Inflating by the negative framingWidth shrinks Bounds to the inner edge of the
                ' frame, giving the second outline.
                .DrawRectangle(Geometry.RectangleF.Inflate(Bounds, -framingWidth, -framingWidth))
                If Not (transomBottom Is Nothing) Then
                    For i As Integer = 0 To transomBottom.Length - 1
                        ' Each transom becomes two horizontal lines spanning only between the
                        ' frame's inner edges, one at each stored height.
                        .DrawLine(Bounds.Left + framingWidth, transomBottom(i), Bounds.Right - framingWidth, transomBottom(i))
                        .DrawLine(Bounds.Left + framingWidth, transomTop(i), Bounds.Right - framingWidth, transomTop(i))
                    Next
                End If
            End With
        End Sub

        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            ' The assert runs only in debug builds; a release build lays out whatever drawing type
            ' it is given.
            Debug.Assert(componentInfo.DrawingType = DrawingType.Rect2H2W4W)

            framingWidth = componentInfo.FramingWidth
            mullionWidth = componentInfo.MullionWidth

            ' scl is the horizontal gap between neighbouring lites in a row: zero when the
            ' VaryFramingForScale flag is set, so the lites touch, and otherwise a full mullion.
            ' The vertical gap at the transom always uses mullionWidth.
            Dim scl As Double
            ' The flag is tested with a bitwise And, and any nonzero result counts as True.
            If componentInfo.DrawingOptions And DrawingOptions.VaryFramingForScale Then
                scl = 0
            Else
                scl = mullionWidth
            End If

            Dim diLowerCenterLeft As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.LowerCenterLeft)
            Dim diLowerCenterRight As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.LowerCenterRight)
            Dim diLowerLeft As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.LowerLeft)
            Dim diLowerRight As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.LowerRight)
            Dim diUpperLeft As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.UpperLeft)
            Dim diUpperRight As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.UpperRight)

            ' An edge lite loses the frame and half a gap from its opening width. For example,
            ' OpeningWidth 30, framing 2 and scl 1 give 30 - 0.5 - 2 = 27.5, so the lite spans
            ' Left+2 to Left+29.5. Its height loses the frame and half a mullion: OpeningHeight 40
            ' with mullion 1 gives 37.5, ending at Bottom+39.5.
            Dim rectLL As New Geometry.RectangleF(Bounds.Left + framingWidth, Bounds.Bottom + framingWidth, diLowerLeft.OpeningWidth - 0.5 * scl - framingWidth, diLowerLeft.OpeningHeight - 0.5 * mullionWidth - framingWidth)
            ' An inner lite starts one gap past its left neighbour and loses half a gap on each
            ' side. With the numbers above it starts at Left+30.5, and an opening 30 wide gives a
            ' width of 29. With scl 0 it starts at Left+30, right against rectLL, and is the full
            ' 30 wide.
            Dim rectLC As New Geometry.RectangleF(rectLL.Right + scl, rectLL.Bottom, diLowerCenterLeft.OpeningWidth - scl, diLowerCenterLeft.OpeningHeight - 0.5 * mullionWidth - framingWidth)
            ' Each lite takes its bottom from the lite before it, so the whole row shares one
            ' baseline while each height comes from its own opening.
            Dim rectLH As New Geometry.RectangleF(rectLC.Right + scl, rectLC.Bottom, diLowerCenterRight.OpeningWidth - scl, diLowerCenterRight.OpeningHeight - 0.5 * mullionWidth - framingWidth)
            Dim rectLR As New Geometry.RectangleF(rectLH.Right + scl, rectLH.Bottom, diLowerRight.OpeningWidth - 0.5 * scl - framingWidth, diLowerRight.OpeningHeight - 0.5 * mullionWidth - framingWidth)
            ' The upper row starts a full mullion above rectLL's top, so the lower-left opening
            ' height alone places the whole upper row; with the numbers above, it starts at
            ' Bottom+40.5.
            Dim rectUL As New Geometry.RectangleF(rectLL.Left, rectLL.Top + mullionWidth, diUpperLeft.OpeningWidth - 0.5 * scl - framingWidth, diUpperLeft.OpeningHeight - 0.5 * mullionWidth - framingWidth)
            Dim rectUR As New Geometry.RectangleF(rectUL.Right + scl, rectUL.Bottom, diUpperRight.OpeningWidth - 0.5 * scl - framingWidth, diUpperRight.OpeningHeight - 0.5 * mullionWidth - framingWidth)

            ' A fresh collection holds only the lites built in this call.
            dloList = New DrawingElements.ComponentCollection()
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, rectLL, diLowerLeft))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, rectLC, diLowerCenterLeft))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, rectLH, diLowerCenterRight))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, rectLR, diLowerRight))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, rectUL, diUpperLeft))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, rectUR, diUpperRight))

            ' One transom: its edges sit half a mullion below and above the lower-center-left
            ' opening height, so height 40 with mullion 1 gives 39.5 and 40.5.
            ReDim transomBottom(0)
            ReDim transomTop(0)
            transomBottom(0) = diLowerCenterLeft.OpeningHeight - 0.5 * mullionWidth
            transomTop(0) = diLowerCenterLeft.OpeningHeight + 0.5 * mullionWidth
        End Sub
    End Class

    ''' <summary>
    ''' Tags the class with DrawingType.Rect2H3W1W; the code below places one full-width lite under
    ''' the transom and three lites over it, and each of those three can be split by a mid rail.
    ''' </summary>
    <DrawingTypeAttribute(DrawingType.Rect2H3W1W)> _
    Friend NotInheritable Class Rect2H3W1W
        Inherits DrawingElements.Component

        Private Const thisDrawingType As DrawingType = DrawingType.Rect2H3W1W

        Private dloList As DrawingElements.ComponentCollection
        Private framingWidth As Double
        Private mullionWidth As Double
        Private transomBottom() As Double
        Private transomTop() As Double

        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

        ''' <summary>
        ''' Paints in the same order as the other classes: extents unless this is a mull component,
        ''' then lites, then the frame outlines and transom lines.
        ''' </summary>
        Public Overrides Sub Draw(ByVal Surface As IDraw)
            If Not IsMullComponent Then
                Surface.SetDrawingExtents(Bounds)
            End If

            For Each component As DrawingElements.Component In dloList
                component.Draw(Surface)
            Next

            With Surface
                .DrawRectangle(Bounds)
                .DrawRectangle(Geometry.RectangleF.Inflate(Bounds, -framingWidth, -framingWidth))
                If Not (transomBottom Is Nothing) Then
                    For i As Integer = 0 To transomBottom.Length - 1
                        .DrawLine(Bounds.Left + framingWidth, transomBottom(i), Bounds.Right - framingWidth, transomBottom(i))
                        .DrawLine(Bounds.Left + framingWidth, transomTop(i), Bounds.Right - framingWidth, transomTop(i))
                    Next
                End If
            End With
        End Sub

        ''' <summary>
        ''' Splits one upper lite's rectangle at the component's mid-rail position and height,
        ''' adding a lower and an upper DLO. The split happens only when the DLO info has an entry
        ''' for at least one of the two positions. The new DLOs come after the full lite built on
        ''' the same rectangle, so they are painted over it.
        ''' </summary>
        Private Sub CreateMidRailDLO(ByVal outerBounds As Geometry.RectangleF, ByVal componentInfo As DrawingElementInfo.ComponentInfo, ByVal dloPositionLower As DLO.DLOPosition, ByVal dloPositionUpper As DLO.DLOPosition)
            Dim rectLower As Geometry.RectangleF
            Dim rectUpper As Geometry.RectangleF
            With componentInfo.DLOInfoCollection
                If .ContainsKey(dloPositionLower) OrElse .ContainsKey(dloPositionUpper) Then
                    ' rectLower and rectUpper are not assigned anywhere else before they are used,
                    ' so the split bounds come from this call's last two arguments.
                    DrawingElement.CreateMidrailBounds(outerBounds, componentInfo.MidRailPosition, componentInfo.MidRailHeight, rectLower, rectUpper)

                    dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, rectLower, .Item(dloPositionLower)))
                    dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, rectUpper, .Item(dloPositionUpper)))
                End If
            End With
        End Sub

        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingType.Rect2H3W1W)

            framingWidth = componentInfo.FramingWidth
            mullionWidth = componentInfo.MullionWidth

            Dim scl As Double
            If componentInfo.DrawingOptions And DrawingOptions.VaryFramingForScale Then
                scl = 0
            Else
                scl = mullionWidth
            End If

            ' The list is created before any lite is built, because CreateMidRailDLO adds to it
            ' later in this method.
            dloList = New DrawingElements.ComponentCollection()

            Dim diBottom As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Bottom)
            Dim diCenter As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Center)
            Dim diLeft As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Left)
            Dim diRight As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Right)

            ' The bottom lite spans the whole inside width, so only the frame is taken from each
            ' side: OpeningWidth 100 with framing 2 gives 96. No mullion gap is removed across the
            ' width.
            Dim rectHG As New Geometry.RectangleF(Bounds.Left + framingWidth, Bounds.Bottom + framingWidth, diBottom.OpeningWidth - 2 * framingWidth, diBottom.OpeningHeight - 0.5 * mullionWidth - framingWidth)
            ' The upper row sits a full mullion above the bottom lite, so the bottom opening
            ' height places all three upper lites.
            Dim rectUL As New Geometry.RectangleF(rectHG.Left, rectHG.Top + mullionWidth, diLeft.OpeningWidth - 0.5 * scl - framingWidth, diLeft.OpeningHeight - 0.5 * mullionWidth - framingWidth)
            ' The middle upper lite loses half a gap on each side; with scl 1, an OpeningWidth of
            ' 30 gives 29.
            Dim rectUC As New Geometry.RectangleF(rectUL.Right + scl, rectUL.Bottom, diCenter.OpeningWidth - scl, diCenter.OpeningHeight - 0.5 * mullionWidth - framingWidth)
            Dim rectUR As New Geometry.RectangleF(rectUC.Right + scl, rectUC.Bottom, diRight.OpeningWidth - 0.5 * scl - framingWidth, diRight.OpeningHeight - 0.5 * mullionWidth - framingWidth)

            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, rectHG, diBottom))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, rectUL, diLeft))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, rectUC, diCenter))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, rectUR, diRight))

            'mid rails
            CreateMidRailDLO(rectUL, componentInfo, DLO.DLOPosition.LowerLeft, DLO.DLOPosition.UpperLeft)
            ' The mid-rail splits must come after the three upper lites, since each split uses a
            ' finished upper rectangle as the area it divides.
            CreateMidRailDLO(rectUC, componentInfo, DLO.DLOPosition.LowerCenter, DLO.DLOPosition.UpperCenter)
            CreateMidRailDLO(rectUR, componentInfo, DLO.DLOPosition.LowerRight, DLO.DLOPosition.UpperRight)


            ReDim transomBottom(0)
            ReDim transomTop(0)
            ' The transom edges are derived from the bottom lite's opening height, half a mullion
            ' on either side.
            transomBottom(0) = diBottom.OpeningHeight - 0.5 * mullionWidth
            transomTop(0) = diBottom.OpeningHeight + 0.5 * mullionWidth
        End Sub
    End Class

    ''' <summary>
    ''' Tags the class with DrawingType.Rect2H3W4W; the code below places four lites in the lower
    ''' row and three in the upper row.
    ''' </summary>
    <DrawingTypeAttribute(DrawingType.Rect2H3W4W)> _
    Friend NotInheritable Class Rect2H3W4W
        Inherits DrawingElements.Component

        Private Const thisDrawingType As DrawingType = DrawingType.Rect2H3W4W

        Private dloList As DrawingElements.ComponentCollection
        Private framingWidth As Double
        Private mullionWidth As Double
        Private transomBottom() As Double
        Private transomTop() As Double

        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Overrides Sub Draw(ByVal Surface As IDraw)
            If Not IsMullComponent Then
                Surface.SetDrawingExtents(Bounds)
            End If

            For Each component As DrawingElements.Component In dloList
                component.Draw(Surface)
            Next

            With Surface
                .DrawRectangle(Bounds)
                .DrawRectangle(Geometry.RectangleF.Inflate(Bounds, -framingWidth, -framingWidth))
                If Not (transomBottom Is Nothing) Then
                    For i As Integer = 0 To transomBottom.Length - 1
                        .DrawLine(Bounds.Left + framingWidth, transomBottom(i), Bounds.Right - framingWidth, transomBottom(i))
                        .DrawLine(Bounds.Left + framingWidth, transomTop(i), Bounds.Right - framingWidth, transomTop(i))
                    Next
                End If
            End With
        End Sub

        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingType.Rect2H3W4W)

            framingWidth = componentInfo.FramingWidth
            mullionWidth = componentInfo.MullionWidth

            Dim scl As Double
            If componentInfo.DrawingOptions And DrawingOptions.VaryFramingForScale Then
                scl = 0
            Else
                scl = mullionWidth
            End If

            ' Created before the lookups; every lite added below comes from this one call.
            dloList = New DrawingElements.ComponentCollection()

            Dim diLowerCenterLeft As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.LowerCenterLeft)
            Dim diLowerCenterRight As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.LowerCenterRight)
            Dim diLowerLeft As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.LowerLeft)
            Dim diLowerRight As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.LowerRight)
            Dim diUpperCenter As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.UpperCenter)
            Dim diUpperLeft As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.UpperLeft)
            Dim diUpperRight As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.UpperRight)

            Dim rectLL As New Geometry.RectangleF(Bounds.Left + framingWidth, Bounds.Bottom + framingWidth, diLowerLeft.OpeningWidth - 0.5 * scl - framingWidth, diLowerLeft.OpeningHeight - 0.5 * mullionWidth - framingWidth)   'lower left bounds
            Dim rectLC As New Geometry.RectangleF(rectLL.Right + scl, rectLL.Bottom, diLowerCenterLeft.OpeningWidth - scl, diLowerCenterLeft.OpeningHeight - 0.5 * mullionWidth - framingWidth) 'lower center left bounds
            Dim rectLH As New Geometry.RectangleF(rectLC.Right + scl, rectLC.Bottom, diLowerCenterRight.OpeningWidth - scl, diLowerCenterRight.OpeningHeight - 0.5 * mullionWidth - framingWidth)  'lower center right bounds
            Dim rectLR As New Geometry.RectangleF(rectLH.Right + scl, rectLH.Bottom, diLowerRight.OpeningWidth - 0.5 * scl - framingWidth, diLowerRight.OpeningHeight - 0.5 * mullionWidth - framingWidth)  'lower right bounds
            Dim rectUL As New Geometry.RectangleF(rectLL.Left, rectLL.Top + mullionWidth, diUpperLeft.OpeningWidth - 0.5 * scl - framingWidth, diUpperLeft.OpeningHeight - 0.5 * mullionWidth - framingWidth)    'upper left bounds
            ' The single middle upper lite loses half a gap on each side, like the two inner lites
            ' of the lower row.
            Dim rectUC As New Geometry.RectangleF(rectUL.Right + scl, rectUL.Bottom, diUpperCenter.OpeningWidth - scl, diUpperCenter.OpeningHeight - 0.5 * mullionWidth - framingWidth) 'upper center bounds
            Dim rectUR As New Geometry.RectangleF(rectUC.Right + scl, rectUC.Bottom, diUpperRight.OpeningWidth - 0.5 * scl - framingWidth, diUpperRight.OpeningHeight - 0.5 * mullionWidth - framingWidth) 'upper right bounds

            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, rectLL, diLowerLeft))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, rectLC, diLowerCenterLeft))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, rectLH, diLowerCenterRight))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, rectLR, diLowerRight))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, rectUL, diUpperLeft))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, rectUC, diUpperCenter))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, rectUR, diUpperRight))

            ' The transom is placed from the lower-center-left opening height, while the upper row
            ' is placed from rectLL's top.
            ReDim transomBottom(0)
            ReDim transomTop(0)
            transomBottom(0) = diLowerCenterLeft.OpeningHeight - 0.5 * mullionWidth
            transomTop(0) = diLowerCenterLeft.OpeningHeight + 0.5 * mullionWidth

        End Sub
    End Class

    ''' <summary>
    ''' Tags the class with DrawingType.Rect2H4W3W; the code below places three lites in the lower
    ''' row and four in the upper row.
    ''' </summary>
    <DrawingTypeAttribute(DrawingType.Rect2H4W3W)> _
    Friend NotInheritable Class Rect2H4W3W
        Inherits DrawingElements.Component

        Private Const thisDrawingType As DrawingType = DrawingType.Rect2H4W3W

        Private dloList As DrawingElements.ComponentCollection
        Private framingWidth As Double
        Private mullionWidth As Double
        Private transomBottom() As Double
        Private transomTop() As Double

        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Overrides Sub Draw(ByVal Surface As IDraw)
            If Not IsMullComponent Then
                Surface.SetDrawingExtents(Bounds)
            End If

            For Each component As DrawingElements.Component In dloList
                component.Draw(Surface)
            Next

            With Surface
                .DrawRectangle(Bounds)
                .DrawRectangle(Geometry.RectangleF.Inflate(Bounds, -framingWidth, -framingWidth))
                If Not (transomBottom Is Nothing) Then
                    For i As Integer = 0 To transomBottom.Length - 1
                        .DrawLine(Bounds.Left + framingWidth, transomBottom(i), Bounds.Right - framingWidth, transomBottom(i))
                        .DrawLine(Bounds.Left + framingWidth, transomTop(i), Bounds.Right - framingWidth, transomTop(i))
                    Next
                End If
            End With
        End Sub

        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingType.Rect2H4W3W)

            framingWidth = componentInfo.FramingWidth
            mullionWidth = componentInfo.MullionWidth

            Dim scl As Double
            If componentInfo.DrawingOptions And DrawingOptions.VaryFramingForScale Then
                scl = 0
            Else
                scl = mullionWidth
            End If

            dloList = New DrawingElements.ComponentCollection()

            Dim diLowerCenter As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.LowerCenter)
            Dim diLowerLeft As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.LowerLeft)
            Dim diLowerRight As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.LowerRight)
            Dim diUpperCenterLeft As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.UpperCenterLeft)
            Dim diUpperCenterRight As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.UpperCenterRight)
            Dim diUpperLeft As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.UpperLeft)
            Dim diUpperRight As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.UpperRight)

            Dim rectLL As New Geometry.RectangleF(Bounds.Left + framingWidth, Bounds.Bottom + framingWidth, diLowerLeft.OpeningWidth - 0.5 * scl - framingWidth, diLowerLeft.OpeningHeight - 0.5 * mullionWidth - framingWidth)
            Dim rectLC As New Geometry.RectangleF(rectLL.Right + scl, rectLL.Bottom, diLowerCenter.OpeningWidth - scl, diLowerCenter.OpeningHeight - 0.5 * mullionWidth - framingWidth)
            ' Later lites in each row take their bottom straight from the row's first lite rather
            ' than chaining through their neighbour, which gives the same shared baseline.
            Dim rectLR As New Geometry.RectangleF(rectLC.Right + scl, rectLL.Bottom, diLowerRight.OpeningWidth - 0.5 * scl - framingWidth, diLowerRight.OpeningHeight - 0.5 * mullionWidth - framingWidth)

            Dim rectUL As New Geometry.RectangleF(rectLL.Left, rectLL.Top + mullionWidth, diUpperLeft.OpeningWidth - 0.5 * scl - framingWidth, diUpperLeft.OpeningHeight - 0.5 * mullionWidth - framingWidth)
            ' Both inner upper lites lose a full scl, half on each side, while the outer two lose
            ' half a gap plus the frame.
            Dim rectUC1 As New Geometry.RectangleF(rectUL.Right + scl, rectUL.Bottom, diUpperCenterLeft.OpeningWidth - scl, diUpperCenterLeft.OpeningHeight - 0.5 * mullionWidth - framingWidth)
            Dim rectUC2 As New Geometry.RectangleF(rectUC1.Right + scl, rectUL.Bottom, diUpperCenterRight.OpeningWidth - scl, diUpperCenterRight.OpeningHeight - 0.5 * mullionWidth - framingWidth)
            Dim rectUR As New Geometry.RectangleF(rectUC2.Right + scl, rectUL.Bottom, diUpperRight.OpeningWidth - 0.5 * scl - framingWidth, diUpperRight.OpeningHeight - 0.5 * mullionWidth - framingWidth)

            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, rectLL, diLowerLeft))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, rectLC, diLowerCenter))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, rectLR, diLowerRight))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, rectUL, diUpperLeft))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, rectUC1, diUpperCenterLeft))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, rectUC2, diUpperCenterRight))
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, rectUR, diUpperRight))

            ' In this layout, the transom edges and the upper row's placement both derive from the
            ' lower-left opening height.
            ReDim transomBottom(0)
            ReDim transomTop(0)
            transomBottom(0) = diLowerLeft.OpeningHeight - 0.5 * mullionWidth
            transomTop(0) = diLowerLeft.OpeningHeight + 0.5 * mullionWidth
        End Sub
    End Class

End Namespace
