' Lays out and draws a framed unit with three openings in a lower row and four in an upper row,
' divided by one transom bar. The constructors let the base class set Bounds and then call
' Initialize. Initialize derives every opening rectangle from its position's width and height in
' the ComponentInfo, each opening offset from its left neighbour. It adds a rectangle DLO for each
' and records the transom's edge heights. Draw relies on that state: it paints the DLOs, then the
' outer and inner frame outlines and the transom lines.
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.DLO

Namespace Drawings
    <DrawingType(DrawingTypes.Rect2H4W3W)> _
    Friend NotInheritable Class Rect2H4W3W
        Inherits EltaVex.Drawing.DrawingElements.Component

        ''' <summary>
        ''' Holds the same value as the class's DrawingType attribute and the type Initialize
        ''' asserts on.
        ''' </summary>
        Private Const thisDrawingType As DrawingTypes = DrawingTypes.Rect2H4W3W
        ''' <summary>
        ''' Holds the seven opening DLOs, built once and painted in order on every Draw call.
        ''' </summary>
        Private m_dloList As System.Collections.Generic.List(Of EltaVex.Drawing.DrawingElements.Component)
        Private m_framingWidth As Double
        Private m_mullionWidth As Double
        ''' <summary>
        ''' Indexed together with m_transomTop; both must have the same number of entries.
        ''' </summary>
        Private m_transomBottom() As Double
        Private m_transomTop() As Double

        Public Sub New(ByVal componentInfo As EltaVex.Drawing.DrawingElementInfo.ComponentInfo)
            ' The base constructor sets Bounds, which Initialize needs to place the openings.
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
                ' A mull component does not set its own drawing extents.
                Surface.SetDrawingExtents(Me.Bounds)
            End If

            Dim dlo As EltaVex.Drawing.DrawingElements.Component
            ' The frame and transom lines are drawn after the openings, so they end up on top.
            For Each dlo In Me.m_dloList
                dlo.Draw(Surface)
            Next


            With Surface
                .DrawRectangle(Me.Bounds)
                ' A negative inflate by the framing width gives the inner edge of the frame.
                .DrawRectangle(RectangleF.Inflate(Me.Bounds, -m_framingWidth, -m_framingWidth))

                ' The lines cover only the inner frame width.
                If Me.m_transomBottom IsNot Nothing Then
                    Dim c As Integer
                    For c = 0 To Me.m_transomBottom.Length - 1
                        .DrawLine(Me.Bounds.Left + m_framingWidth, Me.m_transomBottom(c), Me.Bounds.Right - m_framingWidth, Me.m_transomBottom(c))
                        .DrawLine(Me.Bounds.Left + m_framingWidth, Me.m_transomTop(c), Me.Bounds.Right - m_framingWidth, Me.m_transomTop(c))
                    Next
                End If
            End With
        End Sub


        Private Sub Initialize(ByVal componentInfo As EltaVex.Drawing.DrawingElementInfo.ComponentInfo)
            ' Only enforced in debug builds.
            Debug.Assert(componentInfo.DrawingType = DrawingTypes.Rect2H4W3W)
            Me.m_framingWidth = componentInfo.FramingWidth
            Me.m_mullionWidth = componentInfo.MullionWidth

            Dim mullWidth As Double
            ' With DoNotDrawFirstMull set, mullWidth is zero and closes the vertical mullion gaps
            ' in both rows.
            If ((componentInfo.DrawingOptions And DrawingOptions.DoNotDrawFirstMull) = DrawingOptions.None) Then
                mullWidth = Me.m_mullionWidth
            Else
                mullWidth = 0.0
            End If
            Me.m_dloList = New System.Collections.Generic.List(Of EltaVex.Drawing.DrawingElements.Component)

            Dim LowerCenterInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.LowerCenter)
            Dim LowerLeftInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.LowerLeft)
            Dim LowerRightInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.LowerRight)
            Dim UpperCenterLeftInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.UpperCenterLeft)
            Dim UpperCenterRightInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.UpperCenterRight)
            Dim UpperLeftInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.UpperLeft)
            Dim UpperRightInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.UpperRight)

            'lower
            Dim lowerLeftBounds As RectangleF = New RectangleF( _
                Me.Bounds.Left + m_framingWidth, _
                Me.Bounds.Bottom + m_framingWidth, _
                LowerLeftInfo.OpeningWidth - mullWidth * 0.5 - m_framingWidth, _
                LowerLeftInfo.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)

            ' The single inner opening of the lower row loses half a mullion on each side. Width
            ' 30 gives 28, spanning Left+31 to Left+59.
            Dim lowerCenterBounds As RectangleF = New RectangleF( _
                lowerLeftBounds.Right + mullWidth, _
                lowerLeftBounds.Bottom, _
                LowerCenterInfo.OpeningWidth - mullWidth, _
                LowerCenterInfo.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)

            ' Reads lowerLeftBounds.Bottom directly, which is the same value lowerCenterBounds
            ' holds, since the whole row shares one bottom edge.
            Dim lowerRightBounds As RectangleF = New RectangleF( _
                lowerCenterBounds.Right + mullWidth, _
                lowerLeftBounds.Bottom, _
                LowerRightInfo.OpeningWidth - mullWidth * 0.5 - m_framingWidth, _
                LowerRightInfo.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)

            'upper
            Dim upperLeftBounds As RectangleF = New RectangleF( _
                lowerLeftBounds.Left, _
                lowerLeftBounds.Top + m_mullionWidth, _
                UpperLeftInfo.OpeningWidth - mullWidth * 0.5 - m_framingWidth, _
                UpperLeftInfo.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)

            ' The upper row is aligned on the upper-left opening, which sits one mullion above the
            ' lower row's top edge. Each following opening starts one mullWidth right of its
            ' neighbour.
            Dim upperCenterLeftBounds As RectangleF = New RectangleF( _
                upperLeftBounds.Right + mullWidth, _
                upperLeftBounds.Bottom, _
                UpperCenterLeftInfo.OpeningWidth - mullWidth, _
                UpperCenterLeftInfo.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)

            ' Reads upperLeftBounds.Bottom, like the rest of the upper row, so all four upper
            ' openings share one bottom edge.
            Dim upperCenterRightBounds As RectangleF = New RectangleF( _
                upperCenterLeftBounds.Right + mullWidth, _
                upperLeftBounds.Bottom, _
                UpperCenterRightInfo.OpeningWidth - mullWidth, _
                UpperCenterRightInfo.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)

            ' The right end opening loses half a mullion toward its neighbour and a full frame
            ' toward the outside, mirroring the upper-left opening.
            Dim upperRightBounds As RectangleF = New RectangleF( _
                upperCenterRightBounds.Right + mullWidth, _
                upperLeftBounds.Bottom, _
                UpperRightInfo.OpeningWidth - mullWidth * 0.5 - m_framingWidth, _
                UpperRightInfo.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)


            'add DLOs
            Me.m_dloList.Add(DrawingElement.CreateDLO(EltaVex.Drawing.DLO.DLOTypes.Rectangle, lowerLeftBounds, LowerLeftInfo))
            ' Stored lower row then upper row, left to right, which fixes the paint order in Draw.
            Me.m_dloList.Add(DrawingElement.CreateDLO(EltaVex.Drawing.DLO.DLOTypes.Rectangle, lowerCenterBounds, LowerCenterInfo))
            Me.m_dloList.Add(DrawingElement.CreateDLO(EltaVex.Drawing.DLO.DLOTypes.Rectangle, lowerRightBounds, LowerRightInfo))
            Me.m_dloList.Add(DrawingElement.CreateDLO(EltaVex.Drawing.DLO.DLOTypes.Rectangle, upperLeftBounds, UpperLeftInfo))
            Me.m_dloList.Add(DrawingElement.CreateDLO(EltaVex.Drawing.DLO.DLOTypes.Rectangle, upperCenterLeftBounds, UpperCenterLeftInfo))
            Me.m_dloList.Add(DrawingElement.CreateDLO(EltaVex.Drawing.DLO.DLOTypes.Rectangle, upperCenterRightBounds, UpperCenterRightInfo))
            Me.m_dloList.Add(DrawingElement.CreateDLO(EltaVex.Drawing.DLO.DLOTypes.Rectangle, upperRightBounds, UpperRightInfo))

            ' There is a single transom, so each array has one element.
            Me.m_transomBottom = New Double(0) {}
            Me.m_transomTop = New Double(0) {}

            ' The transom bar is centred on the lower-left opening height. A height of 30 with
            ' mullion 2 puts the lines 29 and 31 above the component bottom.
            Me.m_transomBottom(0) = Me.Bounds.Bottom + LowerLeftInfo.OpeningHeight - 0.5 * Me.m_mullionWidth
            Me.m_transomTop(0) = Me.Bounds.Bottom + LowerLeftInfo.OpeningHeight + 0.5 * Me.m_mullionWidth
        End Sub

    End Class
End Namespace
