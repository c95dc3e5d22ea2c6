' Builds and draws rectangular units split into three columns of openings, with each class
' handling one arrangement of stacked panes within those columns. Each constructor passes its info
' to the base class, which supplies Bounds. Initialize then reads the frame and mullion widths and
' the opening size for each position, turns them into one pane rectangle per opening, and stores
' the resulting elements in dloList. Draw later replays that list onto the surface, then outlines
' the outer frame and its inner edge. Panes are laid out from the frame's inner lower-left corner,
' each placed off the pane beside or below it.
Namespace Drawings

#Region " Rect3W3H1H1H "

    ''' <summary>
    ''' Lays out three columns: three stacked panes on the left (lower, middle, upper) and one
    ''' full-height pane each in the center and on the right. The attribute carries the same
    ''' DrawingType value as thisDrawingType.
    ''' </summary>
    <DrawingTypeAttribute(DrawingType.Rect3W3H1H1H)> _
    Friend NotInheritable Class Rect3W3H1H1H
        Inherits DrawingElements.Component

        ''' <summary>
        ''' The type every ComponentInfo passed in is expected to have; it is checked only by the
        ''' Debug.Assert in Initialize, which release builds leave out.
        ''' </summary>
        Private Const thisDrawingType As DrawingType = DrawingType.Rect3W3H1H1H
        ''' <summary>
        ''' Pane elements are built once in Initialize, and the order they are added in is the order
        ''' Draw paints them in.
        ''' </summary>
        Private dloList As DrawingElements.ComponentCollection
        ''' <summary>
        ''' Frame depth on each side, copied from the info; it is used both to inset the panes from
        ''' Bounds and to draw the frame's inner outline.
        ''' </summary>
        Private framingWidth As Double
        ''' <summary>
        ''' Full mullion width. Panes next to one mullion lose half of it, and panes between two
        ''' mullions lose all of it.
        ''' </summary>
        Private mullionWidth As Double

        Private transomBottom() As Double
        Private transomTop() As Double

        ''' <summary>
        ''' Bounds comes from the base constructor, which runs first, so Initialize can place panes
        ''' against it.
        ''' </summary>
        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        ''' <summary>
        ''' Passes the position x, y to the base; pane rectangles are computed from the Bounds that
        ''' results, so the position is fixed into them at construction.
        ''' </summary>
        Public Sub New(ByVal x As Double, _
            ByVal y As Double, _
            ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

        ''' <summary>
        ''' Paints the panes first, then the outer frame rectangle and its inner edge; no geometry
        ''' is recomputed here, so it is whatever Initialize fixed.
        ''' </summary>
        Public Overrides Sub Draw(ByVal Surface As IDraw)
            Dim i As Integer
            ' Only a component that is not a mull component sets the surface extents to its own
            ' Bounds; otherwise this call leaves the extents unchanged.
            If Not IsMullComponent Then
                Surface.SetDrawingExtents(Bounds)
            End If

            ' Each pane element draws itself, in dloList order.
            For Each dloElementInfo As DrawingElements.Component In dloList
                dloElementInfo.Draw(Surface)
            Next
            With Surface
                .DrawRectangle(Bounds)
                ' Inner edge of the frame: Bounds inset by framingWidth on both axes, which is
                ' where the outer panes begin.
                .DrawRectangle(Geometry.RectangleF.Inflate(Bounds, -framingWidth, -framingWidth))

                If Not transomBottom Is Nothing Then
                    For i = 0 To UBound(transomBottom)
                        .DrawLine(Bounds.Left + framingWidth, transomBottom(i), _
                                    Bounds.Right - framingWidth, transomBottom(i))
                        .DrawLine(Bounds.Left + framingWidth, transomTop(i), _
                                    Bounds.Right - framingWidth, transomTop(i))
                    Next i
                End If
            End With
        End Sub

        ''' <summary>
        ''' Turns opening sizes into pane rectangles. The arithmetic treats an opening width as
        ''' running from the frame's outer edge or a mullion centerline to the next centerline, so
        ''' an edge column loses framingWidth plus half a mullion and the center column loses one
        ''' whole mullion. With framingWidth 2, mullionWidth 1 and openings 20, 30 and 25 in a
        ''' 75-wide Bounds, the panes span 2 to 19.5, 20.5 to 49.5 and 50.5 to 73, ending
        ''' framingWidth inside the right edge.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = thisDrawingType)
            framingWidth = componentInfo.FramingWidth
            mullionWidth = componentInfo.MullionWidth
            dloList = New DrawingElements.ComponentCollection()

            ' Each pane's size comes from its own entry in DLOInfoCollection. The layout meets the
            ' frame's inner edges only when the openings across the unit and up each column add up
            ' to the Bounds size.
            Dim dloCenterInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection.Item(DLO.DLOPosition.Center)
            Dim dloLeftInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection.Item(DLO.DLOPosition.Left)
            Dim dloLeftBottomInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection.Item(DLO.DLOPosition.LowerLeft)
            Dim dloRightInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection.Item(DLO.DLOPosition.Right)
            Dim dloLeftTopInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection.Item(DLO.DLOPosition.UpperLeft)

            ' Lowest left pane, anchored at the frame's inner lower-left corner; every other
            ' rectangle here is placed off it, directly or through a neighbor. Its height loses
            ' framingWidth below and half a mullion above: a 30-high opening with framing 2 and
            ' mullion 1 gives 27.5, spanning Bottom+2 to Bottom+29.5.
            Dim dloLeftBottomRect As Geometry.RectangleF = New Geometry.RectangleF(Bounds.Left + framingWidth, _
                                                        Bounds.Bottom + framingWidth, _
                                                        dloLeftBottomInfo.OpeningWidth - (0.5D * mullionWidth) - framingWidth, _
                                                        dloLeftBottomInfo.OpeningHeight - (0.5D * mullionWidth) - framingWidth)
            ' Middle left pane, one mullion above the lower pane's Top, losing half a mullion at
            ' each end of its height. A 40-high opening gives 39, spanning Bottom+30.5 to
            ' Bottom+69.5 in the running example. Its width comes from its own opening, so it
            ' matches the lower pane only when both openings are equal.
            Dim dloLeftRect As Geometry.RectangleF = New Geometry.RectangleF(dloLeftBottomRect.Left, _
                                                        dloLeftBottomRect.Top + mullionWidth, _
                                                        dloLeftInfo.OpeningWidth - (0.5D * mullionWidth) - framingWidth, _
                                                        dloLeftInfo.OpeningHeight - (mullionWidth))
            ' Top left pane, starting one mullion above the middle pane. A 30-high opening gives
            ' 27.5 again, ending at Bottom+98, which is framingWidth below the top of a 100-high
            ' Bounds.
            Dim dloLeftTopRect As Geometry.RectangleF = New Geometry.RectangleF(dloLeftBottomRect.Left, _
                                                        dloLeftRect.Top + mullionWidth, _
                                                        dloLeftTopInfo.OpeningWidth - (0.5D * mullionWidth) - framingWidth, _
                                                        dloLeftTopInfo.OpeningHeight - (0.5D * mullionWidth) - framingWidth)
            ' The center pane's x comes from the lower left pane alone, so the widths of the other
            ' left panes do not move it. It shares that pane's bottom and runs the full inner
            ' height, OpeningHeight minus framing top and bottom: 100 - 4 = 96.
            Dim dloCenterRect As Geometry.RectangleF = New Geometry.RectangleF(dloLeftBottomRect.Right + mullionWidth, _
                                                        dloLeftBottomRect.Bottom, _
                                                        dloCenterInfo.OpeningWidth - mullionWidth, _
                                                        dloCenterInfo.OpeningHeight - (2.0D * framingWidth))
            ' The right pane sits one mullion past the center pane and, like it, spans the full
            ' inner height. Its width drops framing plus half a mullion, which brings its right
            ' edge to the frame's inner edge when the three opening widths sum to the Bounds
            ' width.
            Dim dloRightRect As Geometry.RectangleF = New Geometry.RectangleF(dloCenterRect.Right + mullionWidth, _
                                                        dloLeftBottomRect.Bottom, _
                                                        dloRightInfo.OpeningWidth - (0.5D * mullionWidth) - framingWidth, _
                                                        dloRightInfo.OpeningHeight - (2.0D * framingWidth))

            ' Panes are added center, middle left, lower left, right, upper left. Draw paints in
            ' this order, so reordering these calls changes paint order but not geometry.
            dloList.Add( _
                DrawingElement.CreateDLO(DLO.DLOType.Rectangle, dloCenterRect, dloCenterInfo))
            dloList.Add( _
                DrawingElement.CreateDLO(DLO.DLOType.Rectangle, dloLeftRect, dloLeftInfo))
            dloList.Add( _
                DrawingElement.CreateDLO(DLO.DLOType.Rectangle, dloLeftBottomRect, dloLeftBottomInfo))
            dloList.Add( _
                DrawingElement.CreateDLO(DLO.DLOType.Rectangle, dloRightRect, dloRightInfo))
            dloList.Add( _
                DrawingElement.CreateDLO(DLO.DLOType.Rectangle, dloLeftTopRect, dloLeftTopInfo))

        End Sub
    End Class

#End Region

#Region " Rect3W1H2H1H "

    ''' <summary>
    ''' Lays out a full-height left pane, two stacked center panes (lower and upper) and a
    ''' full-height right pane, four in all.
    ''' </summary>
    <DrawingTypeAttribute(DrawingType.Rect3W1H2H1H)> _
    Friend NotInheritable Class Rect3W1H2H1H
        Inherits DrawingElements.Component

        Private Const thisDrawingType As DrawingType = DrawingType.Rect3W1H2H1H
        Private dloList As DrawingElements.ComponentCollection
        Private framingWidth As Double
        Private mullionWidth As Double

        Private transomBottom() As Double
        Private transomTop() As Double

        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, _
            ByVal y As Double, _
            ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

        ''' <summary>
        ''' Same sequence as the other Draw methods: panes from dloList, then the frame's outer and
        ''' inner outlines, with extents set only when this is not a mull component.
        ''' </summary>
        Public Overrides Sub Draw(ByVal Surface As IDraw)
            Dim i As Integer
            If Not IsMullComponent Then
                Surface.SetDrawingExtents(Bounds)
            End If

            For Each dloElementInfo As DrawingElements.Component In dloList
                dloElementInfo.Draw(Surface)
            Next
            With Surface
                .DrawRectangle(Bounds)
                .DrawRectangle(Geometry.RectangleF.Inflate(Bounds, -framingWidth, -framingWidth))

                If Not transomBottom Is Nothing Then
                    For i = 0 To UBound(transomBottom)
                        .DrawLine(Bounds.Left + framingWidth, transomBottom(i), _
                                    Bounds.Right - framingWidth, transomBottom(i))
                        .DrawLine(Bounds.Left + framingWidth, transomTop(i), _
                                    Bounds.Right - framingWidth, transomTop(i))
                    Next i
                End If
            End With
        End Sub

        ''' <summary>
        ''' Uses the same width rules as the other layouts. Here the stacking is in the center
        ''' column, so each center pane loses a whole mullion in width and, in height, framing plus
        ''' half a mullion.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = thisDrawingType)
            framingWidth = componentInfo.FramingWidth
            mullionWidth = componentInfo.MullionWidth
            dloList = New DrawingElements.ComponentCollection()

            Dim dloCenterBottomInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection.Item(DLO.DLOPosition.LowerCenter)
            Dim dloCenterTopInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection.Item(DLO.DLOPosition.UpperCenter)
            Dim dloLeftInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection.Item(DLO.DLOPosition.Left)
            Dim dloRightInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection.Item(DLO.DLOPosition.Right)

            ' The left pane is the anchor: it starts at the frame's inner lower-left corner and
            ' runs the full inner height, so its Bottom also serves as the base line for the right
            ' pane.
            Dim dloLeftRect As Geometry.RectangleF = New Geometry.RectangleF(Bounds.Left + framingWidth, _
                                                        Bounds.Bottom + framingWidth, _
                                                        dloLeftInfo.OpeningWidth - (0.5D * mullionWidth) - framingWidth, _
                                                        dloLeftInfo.OpeningHeight - (2.0D * framingWidth))
            ' Lower center pane, starting one mullion right of the left pane. With framing 2,
            ' mullion 1 and a 50-high opening, its height is 50 - 0.5 - 2 = 47.5.
            Dim dloCenterBottomRect As Geometry.RectangleF = New Geometry.RectangleF(dloLeftRect.Right + mullionWidth, _
                                                        dloLeftRect.Bottom, _
                                                        dloCenterBottomInfo.OpeningWidth - mullionWidth, _
                                                        dloCenterBottomInfo.OpeningHeight - (0.5D * mullionWidth) - framingWidth)
            ' Upper center pane: keeps the same x and starts one mullion above the lower pane's
            ' Top. It uses its own opening width, so the two center panes line up only when their
            ' widths agree.
            Dim dloCenterTopRect As Geometry.RectangleF = New Geometry.RectangleF(dloLeftRect.Right + mullionWidth, _
                                                        dloCenterBottomRect.Top + mullionWidth, _
                                                        dloCenterTopInfo.OpeningWidth - mullionWidth, _
                                                        dloCenterTopInfo.OpeningHeight - (0.5D * mullionWidth) - framingWidth)
            ' The right pane's x is taken from the lower center pane, so the upper center pane's
            ' width does not affect it.
            Dim dloRightRect As Geometry.RectangleF = New Geometry.RectangleF(dloCenterBottomRect.Right + mullionWidth, _
                                                        dloLeftRect.Bottom, _
                                                        dloRightInfo.OpeningWidth - (0.5D * mullionWidth) - framingWidth, _
                                                        dloRightInfo.OpeningHeight - (2.0D * framingWidth))

            ' Four panes, added left, lower center, upper center, right, which is also the paint
            ' order in Draw.
            dloList.Add( _
                DrawingElement.CreateDLO(DLO.DLOType.Rectangle, dloLeftRect, dloLeftInfo))
            dloList.Add( _
                DrawingElement.CreateDLO(DLO.DLOType.Rectangle, dloCenterBottomRect, dloCenterBottomInfo))
            dloList.Add( _
                DrawingElement.CreateDLO(DLO.DLOType.Rectangle, dloCenterTopRect, dloCenterTopInfo))
            dloList.Add( _
                DrawingElement.CreateDLO(DLO.DLOType.Rectangle, dloRightRect, dloRightInfo))

        End Sub
    End Class

#End Region

#Region " Rect3W2H1H1H "

    ''' <summary>
    ''' Lays out two stacked left panes and full-height center and right panes, four in all.
    ''' </summary>
    <DrawingTypeAttribute(DrawingType.Rect3W2H1H1H)> _
    Friend NotInheritable Class Rect3W2H1H1H
        Inherits DrawingElements.Component

        Private Const thisDrawingType As DrawingType = DrawingType.Rect3W2H1H1H
        Private dloList As DrawingElements.ComponentCollection
        Private framingWidth As Double
        Private mullionWidth As Double

        Private transomBottom() As Double
        Private transomTop() As Double

        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, _
            ByVal y As Double, _
            ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Overrides Sub Draw(ByVal Surface As IDraw)
            Dim i As Integer
            If Not IsMullComponent Then
                Surface.SetDrawingExtents(Bounds)
            End If

            For Each dloElementInfo As DrawingElements.Component In dloList
                dloElementInfo.Draw(Surface)
            Next
            With Surface
                .DrawRectangle(Bounds)
                .DrawRectangle(Geometry.RectangleF.Inflate(Bounds, -framingWidth, -framingWidth))

                If Not transomBottom Is Nothing Then
                    For i = 0 To UBound(transomBottom)
                        .DrawLine(Bounds.Left + framingWidth, transomBottom(i), _
                                    Bounds.Right - framingWidth, transomBottom(i))
                        .DrawLine(Bounds.Left + framingWidth, transomTop(i), _
                                    Bounds.Right - framingWidth, transomTop(i))
                    Next i
                End If
            End With
        End Sub

        ''' <summary>
        ''' Here the left column is split once by a horizontal mullion, and the center and right
        ''' panes are placed off the lower left pane.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = thisDrawingType)
            framingWidth = componentInfo.FramingWidth
            mullionWidth = componentInfo.MullionWidth
            dloList = New DrawingElements.ComponentCollection()

            Dim dloCenterInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection.Item(DLO.DLOPosition.Center)
            ' dloLeftInfo here holds the LowerLeft entry; no plain Left position is read in this
            ' layout.
            Dim dloLeftInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection.Item(DLO.DLOPosition.LowerLeft)
            Dim dloRightInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection.Item(DLO.DLOPosition.Right)
            Dim dloLeftTopInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection.Item(DLO.DLOPosition.UpperLeft)

            ' Lower left pane: a 45-high opening with framing 2 and mullion 1 gives 45 - 0.5 - 2 =
            ' 42.5, from Bottom+2 to Bottom+44.5.
            Dim dloLeftRect As Geometry.RectangleF = New Geometry.RectangleF(Bounds.Left + framingWidth, _
                                                        Bounds.Bottom + framingWidth, _
                                                        dloLeftInfo.OpeningWidth - (0.5D * mullionWidth) - framingWidth, _
                                                        dloLeftInfo.OpeningHeight - (0.5D * mullionWidth) - framingWidth)
            ' Upper left pane: begins at Bottom+45.5 in that example, one mullion above the lower
            ' pane. With a 55-high opening its height is 52.5, reaching Bottom+98, framing below
            ' the top of a 100-high Bounds.
            Dim dloLeftTopRect As Geometry.RectangleF = New Geometry.RectangleF(dloLeftRect.Left, _
                                                        dloLeftRect.Top + mullionWidth, _
                                                        dloLeftTopInfo.OpeningWidth - (0.5D * mullionWidth) - framingWidth, _
                                                        dloLeftTopInfo.OpeningHeight - (0.5D * mullionWidth) - framingWidth)
            ' Center pane: x is the lower left pane's Right plus one mullion, and it runs the full
            ' inner height.
            Dim dloCenterRect As Geometry.RectangleF = New Geometry.RectangleF(dloLeftRect.Right + mullionWidth, _
                                                        dloLeftRect.Bottom, _
                                                        dloCenterInfo.OpeningWidth - mullionWidth, _
                                                        dloCenterInfo.OpeningHeight - (2.0D * framingWidth))
            ' Right pane: one mullion past the center pane, sharing the lower left pane's bottom
            ' line.
            Dim dloRightRect As Geometry.RectangleF = New Geometry.RectangleF(dloCenterRect.Right + mullionWidth, _
                                                        dloLeftRect.Bottom, _
                                                        dloRightInfo.OpeningWidth - (0.5D * mullionWidth) - framingWidth, _
                                                        dloRightInfo.OpeningHeight - (2.0D * framingWidth))

            ' Added center, lower left, right, upper left; Draw follows that order.
            dloList.Add( _
                DrawingElement.CreateDLO(DLO.DLOType.Rectangle, dloCenterRect, dloCenterInfo))
            dloList.Add( _
                DrawingElement.CreateDLO(DLO.DLOType.Rectangle, dloLeftRect, dloLeftInfo))
            dloList.Add( _
                DrawingElement.CreateDLO(DLO.DLOType.Rectangle, dloRightRect, dloRightInfo))
            dloList.Add( _
                DrawingElement.CreateDLO(DLO.DLOType.Rectangle, dloLeftTopRect, dloLeftTopInfo))

        End Sub
    End Class

#End Region

#Region " Rect3W2H1H2H "

    ''' <summary>
    ''' Lays out two stacked panes on the left, one full-height center pane and two stacked panes on
    ''' the right, five in all.
    ''' </summary>
    <DrawingTypeAttribute(DrawingType.Rect3W2H1H2H)> _
    Friend NotInheritable Class Rect3W2H1H2H
        Inherits DrawingElements.Component

        Private Const thisDrawingType As DrawingType = DrawingType.Rect3W2H1H2H
        Private dloList As DrawingElements.ComponentCollection
        Private framingWidth As Double
        Private mullionWidth As Double

        Private transomBottom() As Double
        Private transomTop() As Double

        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, _
            ByVal y As Double, _
            ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Overrides Sub Draw(ByVal Surface As IDraw)
            Dim i As Integer
            If Not IsMullComponent Then
                Surface.SetDrawingExtents(Bounds)
            End If

            For Each dloElementInfo As DrawingElements.Component In dloList
                dloElementInfo.Draw(Surface)
            Next
            With Surface
                .DrawRectangle(Bounds)
                .DrawRectangle(Geometry.RectangleF.Inflate(Bounds, -framingWidth, -framingWidth))

                If Not transomBottom Is Nothing Then
                    For i = 0 To UBound(transomBottom)
                        .DrawLine(Bounds.Left + framingWidth, transomBottom(i), _
                                    Bounds.Right - framingWidth, transomBottom(i))
                        .DrawLine(Bounds.Left + framingWidth, transomTop(i), _
                                    Bounds.Right - framingWidth, transomTop(i))
                    Next i
                End If
            End With
        End Sub

        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = thisDrawingType)
            framingWidth = componentInfo.FramingWidth
            mullionWidth = componentInfo.MullionWidth
            dloList = New DrawingElements.ComponentCollection()

            Dim dloCenterInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection.Item(DLO.DLOPosition.Center)
            Dim dloLeftInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection.Item(DLO.DLOPosition.LowerLeft)
            ' dloRightInfo holds the LowerRight entry and pairs with dloRightBottomRect below.
            Dim dloRightInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection.Item(DLO.DLOPosition.LowerRight)
            Dim dloLeftTopInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection.Item(DLO.DLOPosition.UpperLeft)
            Dim dloRightTopInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection.Item(DLO.DLOPosition.UpperRight)

            Dim dloLeftRect As Geometry.RectangleF = New Geometry.RectangleF(Bounds.Left + framingWidth, _
                                                        Bounds.Bottom + framingWidth, _
                                                        dloLeftInfo.OpeningWidth - (0.5D * mullionWidth) - framingWidth, _
                                                        dloLeftInfo.OpeningHeight - (0.5D * mullionWidth) - framingWidth)
            Dim dloLeftTopRect As Geometry.RectangleF = New Geometry.RectangleF(dloLeftRect.Left, _
                                                        dloLeftRect.Top + mullionWidth, _
                                                        dloLeftTopInfo.OpeningWidth - (0.5D * mullionWidth) - framingWidth, _
                                                        dloLeftTopInfo.OpeningHeight - (0.5D * mullionWidth) - framingWidth)
            ' The center pane runs the full inner height. The two side stacks are placed relative
            ' to it or to the lower left pane, so the two sides need not split at the same height.
            Dim dloCenterRect As Geometry.RectangleF = New Geometry.RectangleF(dloLeftRect.Right + mullionWidth, _
                                                        dloLeftRect.Bottom, _
                                                        dloCenterInfo.OpeningWidth - mullionWidth, _
                                                        dloCenterInfo.OpeningHeight - (2.0D * framingWidth))
            ' Lower right pane: one mullion past the center pane, on the shared bottom line, with
            ' framing plus half a mullion taken from both its width and its height.
            Dim dloRightBottomRect As Geometry.RectangleF = New Geometry.RectangleF(dloCenterRect.Right + mullionWidth, _
                                                        dloLeftRect.Bottom, _
                                                        dloRightInfo.OpeningWidth - (0.5D * mullionWidth) - framingWidth, _
                                                        dloRightInfo.OpeningHeight - (0.5D * mullionWidth) - framingWidth)
            ' Upper right pane: keeps the lower right pane's x and starts one mullion above its
            ' Top. For example, a 60-high lower opening with framing 2 and mullion 1 puts that Top
            ' at Bottom+59.5, so this pane begins at Bottom+60.5.
            Dim dloRightTopRect As Geometry.RectangleF = New Geometry.RectangleF(dloCenterRect.Right + mullionWidth, _
                                                        dloRightBottomRect.Top + mullionWidth, _
                                                        dloRightTopInfo.OpeningWidth - (0.5D * mullionWidth) - framingWidth, _
                                                        dloRightTopInfo.OpeningHeight - (0.5D * mullionWidth) - framingWidth)

            ' Order: center, lower left, lower right, upper left, upper right.
            dloList.Add( _
                DrawingElement.CreateDLO(DLO.DLOType.Rectangle, dloCenterRect, dloCenterInfo))
            dloList.Add( _
                DrawingElement.CreateDLO(DLO.DLOType.Rectangle, dloLeftRect, dloLeftInfo))
            dloList.Add( _
                DrawingElement.CreateDLO(DLO.DLOType.Rectangle, dloRightBottomRect, dloRightInfo))
            dloList.Add( _
                DrawingElement.CreateDLO(DLO.DLOType.Rectangle, dloLeftTopRect, dloLeftTopInfo))
            dloList.Add( _
                DrawingElement.CreateDLO(DLO.DLOType.Rectangle, dloRightTopRect, dloRightTopInfo))

        End Sub
    End Class

#End Region

#Region " Rect3W1H1H3H "

    ''' <summary>
    ''' Lays out full-height left and center panes and three stacked panes on the right (lower,
    ''' middle, upper), five in all, mirroring the three-high left column of Rect3W3H1H1H.
    ''' </summary>
    <DrawingTypeAttribute(DrawingType.Rect3W1H1H3H)> _
    Friend NotInheritable Class Rect3W1H1H3H
        Inherits DrawingElements.Component

        Private Const thisDrawingType As DrawingType = DrawingType.Rect3W1H1H3H
        Private dloList As DrawingElements.ComponentCollection
        Private framingWidth As Double
        Private mullionWidth As Double

        Private transomBottom() As Double
        Private transomTop() As Double

        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, _
            ByVal y As Double, _
            ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

        ''' <summary>
        ''' Panes are painted before both frame outlines, so the outlines come after every pane in
        ''' the surface's call sequence.
        ''' </summary>
        Public Overrides Sub Draw(ByVal Surface As IDraw)
            Dim i As Integer
            If Not IsMullComponent Then
                Surface.SetDrawingExtents(Bounds)
            End If

            For Each dloElementInfo As DrawingElements.Component In dloList
                dloElementInfo.Draw(Surface)
            Next
            With Surface
                .DrawRectangle(Bounds)
                .DrawRectangle(Geometry.RectangleF.Inflate(Bounds, -framingWidth, -framingWidth))

                If Not transomBottom Is Nothing Then
                    For i = 0 To UBound(transomBottom)
                        .DrawLine(Bounds.Left + framingWidth, transomBottom(i), _
                                    Bounds.Right - framingWidth, transomBottom(i))
                        .DrawLine(Bounds.Left + framingWidth, transomTop(i), _
                                    Bounds.Right - framingWidth, transomTop(i))
                    Next i
                End If
            End With
        End Sub

        ''' <summary>
        ''' The center pane's Right sets the x of all three right panes, so their widths affect only
        ''' their own right edges.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = thisDrawingType)
            framingWidth = componentInfo.FramingWidth
            mullionWidth = componentInfo.MullionWidth
            dloList = New DrawingElements.ComponentCollection()

            Dim dloCenterInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection.Item(DLO.DLOPosition.Center)
            Dim dloLeftInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection.Item(DLO.DLOPosition.Left)
            Dim dloBottomRightInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection.Item(DLO.DLOPosition.LowerRight)
            Dim dloTopRightInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection.Item(DLO.DLOPosition.UpperRight)
            Dim dloRightInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection.Item(DLO.DLOPosition.Right)

            ' The left pane anchors the layout at the frame's inner lower-left corner and runs the
            ' full inner height.
            Dim dloLeftRect As Geometry.RectangleF = New Geometry.RectangleF(Bounds.Left + framingWidth, _
                                                        Bounds.Bottom + framingWidth, _
                                                        dloLeftInfo.OpeningWidth - (0.5D * mullionWidth) - framingWidth, _
                                                        dloLeftInfo.OpeningHeight - (2.0D * framingWidth))
            Dim dloCenterRect As Geometry.RectangleF = New Geometry.RectangleF(dloLeftRect.Right + mullionWidth, _
                                                        dloLeftRect.Bottom, _
                                                        dloCenterInfo.OpeningWidth - mullionWidth, _
                                                        dloCenterInfo.OpeningHeight - (2.0D * framingWidth))
            ' Lower right pane, on the center pane's bottom line. With framing 2, mullion 1 and a
            ' 25-high opening, its height is 22.5, ending at Bottom+24.5.
            Dim dloBottomRightRect As Geometry.RectangleF = New Geometry.RectangleF(dloCenterRect.Right + mullionWidth, _
                                                        dloCenterRect.Bottom, _
                                                        dloBottomRightInfo.OpeningWidth - (0.5D * mullionWidth) - framingWidth, _
                                                        dloBottomRightInfo.OpeningHeight - (0.5D * mullionWidth) - framingWidth)
            ' Middle right pane, read from the Right position. It starts at Bottom+25.5 in that
            ' example and loses a whole mullion in height: a 50-high opening gives 49, ending at
            ' Bottom+74.5.
            Dim dloRightRect As Geometry.RectangleF = New Geometry.RectangleF(dloCenterRect.Right + mullionWidth, _
                                                        dloBottomRightRect.Top + mullionWidth, _
                                                        dloRightInfo.OpeningWidth - (0.5D * mullionWidth) - framingWidth, _
                                                        dloRightInfo.OpeningHeight - (mullionWidth))
            ' Upper right pane, one mullion above the middle pane at Bottom+75.5. A 25-high
            ' opening gives 22.5, ending at Bottom+98 inside a 100-high Bounds.
            Dim dloTopRightRect As Geometry.RectangleF = New Geometry.RectangleF(dloCenterRect.Right + mullionWidth, _
                                                        dloRightRect.Top + mullionWidth, _
                                                        dloTopRightInfo.OpeningWidth - (0.5D * mullionWidth) - framingWidth, _
                                                        dloTopRightInfo.OpeningHeight - (0.5D * mullionWidth) - framingWidth)

            ' Added center, left, lower right, upper right, middle right; this is the order Draw
            ' paints them in.
            dloList.Add( _
                DrawingElement.CreateDLO(DLO.DLOType.Rectangle, dloCenterRect, dloCenterInfo))
            dloList.Add( _
                DrawingElement.CreateDLO(DLO.DLOType.Rectangle, dloLeftRect, dloLeftInfo))
            dloList.Add( _
                DrawingElement.CreateDLO(DLO.DLOType.Rectangle, dloBottomRightRect, dloBottomRightInfo))
            dloList.Add( _
                DrawingElement.CreateDLO(DLO.DLOType.Rectangle, dloTopRightRect, dloTopRightInfo))
            dloList.Add( _
                DrawingElement.CreateDLO(DLO.DLOType.Rectangle, dloRightRect, dloRightInfo))

        End Sub
    End Class

#End Region

End Namespace
