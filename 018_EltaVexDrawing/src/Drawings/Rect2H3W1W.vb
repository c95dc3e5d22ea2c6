' Lays out and draws a framed unit with one full-width opening at the bottom and three openings
' above it across a transom bar. Initialize turns each position's opening size into a rectangle
' and adds a rectangle DLO for each one. It then calls CreateMidRailDLO on the left, center and
' right rectangles, which adds lower and upper halves wherever the ComponentInfo lists those
' positions. Initialize also records the transom's two edge heights. Draw paints every DLO in list
' order, then the frame outlines and the transom lines.
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.DLO

Namespace Drawings
    <DrawingType(DrawingTypes.Rect2H3W1W)> _
    Friend NotInheritable Class Rect2H3W1W
        Inherits EltaVex.Drawing.DrawingElements.Component

        ''' <summary>
        ''' Holds the same value as the class's DrawingType attribute and the type Initialize
        ''' asserts on.
        ''' </summary>
        Private Const thisDrawingType As DrawingTypes = DrawingTypes.Rect2H3W1W
        ''' <summary>
        ''' Holds the four main openings followed by any midrail halves; Draw paints them in that
        ''' order.
        ''' </summary>
        Private m_dloList As System.Collections.Generic.List(Of EltaVex.Drawing.DrawingElements.Component)
        Private m_framingWidth As Double
        Private m_mullionWidth As Double
        ''' <summary>
        ''' Paired index by index with m_transomTop, so the two arrays must keep the same length.
        ''' </summary>
        Private m_transomBottom() As Double
        Private m_transomTop() As Double

        Public Sub New(ByVal componentInfo As EltaVex.Drawing.DrawingElementInfo.ComponentInfo)
            ' Initialize reads Me.Bounds, so the base constructor has to set it first.
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub


        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As EltaVex.Drawing.DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Overrides Sub Draw(ByVal Surface As IDraw)
            'assumption: all dlos are same height, but some have different spacing on the bottom and top

            If Not Me.IsMullComponent Then
                ' A mull component leaves the drawing extents as they already are.
                Surface.SetDrawingExtents(Me.Bounds)
            End If

            Dim dlo As EltaVex.Drawing.DrawingElements.Component
            ' Midrail halves come after the opening they split, so they are painted over it.
            For Each dlo In Me.m_dloList
                dlo.Draw(Surface)
            Next


            With Surface
                .DrawRectangle(Me.Bounds)
                ' A negative inflate shrinks Bounds by the framing width on all four sides, giving
                ' the inner frame edge.
                .DrawRectangle(RectangleF.Inflate(Me.Bounds, -m_framingWidth, -m_framingWidth))

                ' Each transom line runs across the inner frame width only.
                If Me.m_transomBottom IsNot Nothing Then
                    Dim c As Integer
                    For c = 0 To Me.m_transomBottom.Length - 1
                        .DrawLine(Me.Bounds.Left + m_framingWidth, Me.m_transomBottom(c), Me.Bounds.Right - m_framingWidth, Me.m_transomBottom(c))
                        .DrawLine(Me.Bounds.Left + m_framingWidth, Me.m_transomTop(c), Me.Bounds.Right - m_framingWidth, Me.m_transomTop(c))
                    Next
                End If
            End With
        End Sub

        ''' <summary>
        ''' Adds the two halves of outerBounds as DLOs only when the ComponentInfo has an entry for
        ''' the lower or the upper position. The DLO of the whole opening stays in the list, so both
        ''' it and its halves are drawn.
        ''' </summary>
        Private Sub CreateMidRailDLO(ByVal outerBounds As RectangleF, ByVal componentInfo As ComponentInfo, ByVal dloPositionLower As DLOPositions, ByVal dloPositionUpper As DLOPositions)
            With componentInfo.DLOInfoCollection
                If .ContainsKey(dloPositionLower) OrElse .ContainsKey(dloPositionUpper) Then
                    Dim boundsLower As RectangleF = Nothing
                    Dim boundsUpper As RectangleF = Nothing
                    ' The split uses the component-wide MidRailPosition and MidRailHeight, so all
                    ' three columns share the same midrail settings. The two resulting rectangles
                    ' come back through boundsLower and boundsUpper.
                    DrawingElement.CreateMidrailBounds(outerBounds, componentInfo.MidRailPosition, componentInfo.MidRailHeight, boundsLower, boundsUpper)

                    Me.m_dloList.Add(DrawingElement.CreateDLO(EltaVex.Drawing.DLO.DLOTypes.Rectangle, boundsLower, .Item(dloPositionLower)))
                    Me.m_dloList.Add(DrawingElement.CreateDLO(EltaVex.Drawing.DLO.DLOTypes.Rectangle, boundsUpper, .Item(dloPositionUpper)))
                End If
            End With
        End Sub

        Private Sub Initialize(ByVal componentInfo As EltaVex.Drawing.DrawingElementInfo.ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingTypes.Rect2H3W1W)
            Me.m_framingWidth = componentInfo.FramingWidth
            Me.m_mullionWidth = componentInfo.MullionWidth
            Dim mullWidth As Double
            ' mullWidth changes only the vertical gaps in the upper row; the bottom opening has no
            ' vertical split.
            If ((componentInfo.DrawingOptions And DrawingOptions.DoNotDrawFirstMull) = DrawingOptions.None) Then
                mullWidth = Me.m_mullionWidth
            Else
                mullWidth = 0.0
            End If
            Me.m_dloList = New System.Collections.Generic.List(Of EltaVex.Drawing.DrawingElements.Component)

            Dim BottomInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.Bottom)
            Dim CenterInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.Center)
            Dim LeftInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.Left)
            Dim RightInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.Right)

            ' The bottom opening spans the full inner width and loses the frame on both sides. Its
            ' height loses half the transom and the bottom frame, so a height of 30 with framing 2
            ' and mullion 2 runs from Bottom+2 to Bottom+29.
            Dim bottomBounds As RectangleF = New RectangleF( _
                Me.Bounds.Left + m_framingWidth, _
                Me.Bounds.Bottom + m_framingWidth, _
                BottomInfo.OpeningWidth - 2.0 * m_framingWidth, _
                BottomInfo.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)


            ' The upper row starts one full mullion above the bottom opening's top, which is
            ' Bottom+31 in that example. Its end openings lose half a mullion on the inner side
            ' and a frame on the outer side.
            Dim leftBounds As RectangleF = New RectangleF( _
                bottomBounds.Left, _
                bottomBounds.Top + m_mullionWidth, _
                LeftInfo.OpeningWidth - mullWidth * 0.5 - m_framingWidth, _
                LeftInfo.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)


            ' The center opening loses half a mullion on each side. With a left width of 30,
            ' framing 2 and mullion 2, the left opening ends at Left+29 and the center starts at
            ' Left+31, keeping the mullion centred on Left+30.
            Dim centerBounds As RectangleF = New RectangleF( _
                leftBounds.Right + mullWidth, _
                leftBounds.Bottom, _
                CenterInfo.OpeningWidth - mullWidth, _
                CenterInfo.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)

            Dim rightBounds As RectangleF = New RectangleF( _
                centerBounds.Right + mullWidth, _
                centerBounds.Bottom, _
                RightInfo.OpeningWidth - mullWidth * 0.5 - m_framingWidth, _
                RightInfo.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)

            Me.m_dloList.Add(DrawingElement.CreateDLO(EltaVex.Drawing.DLO.DLOTypes.Rectangle, bottomBounds, BottomInfo))
            Me.m_dloList.Add(DrawingElement.CreateDLO(EltaVex.Drawing.DLO.DLOTypes.Rectangle, leftBounds, LeftInfo))
            Me.m_dloList.Add(DrawingElement.CreateDLO(EltaVex.Drawing.DLO.DLOTypes.Rectangle, centerBounds, CenterInfo))
            Me.m_dloList.Add(DrawingElement.CreateDLO(EltaVex.Drawing.DLO.DLOTypes.Rectangle, rightBounds, RightInfo))

            'midrails
            CreateMidRailDLO(leftBounds, componentInfo, DLO.DLOPositions.LowerLeft, DLO.DLOPositions.UpperLeft)
            CreateMidRailDLO(centerBounds, componentInfo, DLO.DLOPositions.LowerCenter, DLO.DLOPositions.UpperCenter)
            CreateMidRailDLO(rightBounds, componentInfo, DLO.DLOPositions.LowerRight, DLO.DLOPositions.UpperRight)

            ' There is a single transom, so each array has one element.
            Me.m_transomBottom = New Double(0) {}
            Me.m_transomTop = New Double(0) {}

            ' The transom bar is centred on the bottom opening height. A height of 30 with mullion
            ' 2 puts the lines 29 and 31 above the bounds bottom.
            Me.m_transomBottom(0) = Me.Bounds.Bottom + BottomInfo.OpeningHeight - 0.5 * Me.m_mullionWidth
            Me.m_transomTop(0) = Me.Bounds.Bottom + BottomInfo.OpeningHeight + 0.5 * Me.m_mullionWidth
        End Sub

    End Class
End Namespace
