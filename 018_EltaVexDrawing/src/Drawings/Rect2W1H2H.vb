' Lays out and draws a framed unit with a full-height opening on the left and two openings stacked
' on its right. Both constructors let the base class set Bounds, then Initialize turns each
' position's opening size into a rectangle and stores a rectangle DLO for each. Initialize never
' assigns the transom arrays. Draw therefore paints the three DLOs and the outer and inner frame
' outlines, and it draws no transom lines.
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.DLO

Namespace Drawings
    <DrawingType(DrawingTypes.Rect2W1H2H)> _
    Friend NotInheritable Class Rect2W1H2H
        Inherits EltaVex.Drawing.DrawingElements.Component

        ''' <summary>
        ''' Holds the same value as the class's DrawingType attribute and the type Initialize
        ''' asserts on.
        ''' </summary>
        Private Const thisDrawingType As DrawingTypes = DrawingTypes.Rect2W1H2H
        ''' <summary>
        ''' Holds the three DLOs in the order bottom, left, top; Draw paints them in that order.
        ''' </summary>
        Private m_dloList As System.Collections.Generic.List(Of EltaVex.Drawing.DrawingElements.Component)
        Private m_framingWidth As Double
        Private m_mullionWidth As Double
        ''' <summary>
        ''' Left as Nothing by Initialize, so Draw's transom block never runs for this component.
        ''' </summary>
        Private m_transomBottom() As Double
        Private m_transomTop() As Double

        Public Sub New(ByVal componentInfo As EltaVex.Drawing.DrawingElementInfo.ComponentInfo)
            ' Initialize needs the Bounds that the base constructor sets.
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
                ' A mull component keeps whatever drawing extents are already set.
                Surface.SetDrawingExtents(Me.Bounds)
            End If

            Dim dlo As EltaVex.Drawing.DrawingElements.Component
            For Each dlo In Me.m_dloList
                dlo.Draw(Surface)
            Next


            With Surface
                .DrawRectangle(Me.Bounds)
                ' Shrinking Bounds by the framing width on every side gives the inner frame
                ' outline.
                .DrawRectangle(RectangleF.Inflate(Me.Bounds, -m_framingWidth, -m_framingWidth))

                ' The arrays stay Nothing here, so this null check is what keeps Draw from
                ' indexing them.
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
            ' Only checked in debug builds.
            Debug.Assert(componentInfo.DrawingType = DrawingTypes.Rect2W1H2H)
            Me.m_framingWidth = componentInfo.FramingWidth
            Me.m_mullionWidth = componentInfo.MullionWidth


            Me.m_dloList = New System.Collections.Generic.List(Of EltaVex.Drawing.DrawingElements.Component)

            Dim BottomInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.Bottom)
            Dim LeftInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.Left)
            Dim TopInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.Top)

            ' The left opening spans the full inner height and loses the frame at both top and
            ' bottom. With framing 2, mullion 2, width 30 and height 60, it runs from Left+2 to
            ' Left+29 and from Bottom+2 to Bottom+58.
            Dim leftBounds As RectangleF = New RectangleF( _
                Me.Bounds.Left + m_framingWidth, _
                Me.Bounds.Bottom + m_framingWidth, _
                LeftInfo.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth, _
                LeftInfo.OpeningHeight - 2.0 * m_framingWidth)

            ' DrawingOptions is not read here, so the vertical gap is always the full mullion
            ' width. In the example the bottom opening starts at Left+31.
            Dim bottomBounds As RectangleF = New RectangleF( _
                leftBounds.Right + m_mullionWidth, _
                leftBounds.Bottom, _
                BottomInfo.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth, _
                BottomInfo.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)

            ' The top opening sits one mullion above the bottom opening's top. With a bottom
            ' height of 30, the bottom opening ends at Bottom+29 and the top opening starts at
            ' Bottom+31.
            Dim topBounds As RectangleF = New RectangleF( _
                leftBounds.Right + m_mullionWidth, _
                bottomBounds.Top + m_mullionWidth, _
                TopInfo.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth, _
                TopInfo.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)


            Me.m_dloList.Add(DrawingElement.CreateDLO(EltaVex.Drawing.DLO.DLOTypes.Rectangle, bottomBounds, BottomInfo))
            Me.m_dloList.Add(DrawingElement.CreateDLO(EltaVex.Drawing.DLO.DLOTypes.Rectangle, leftBounds, LeftInfo))
            Me.m_dloList.Add(DrawingElement.CreateDLO(EltaVex.Drawing.DLO.DLOTypes.Rectangle, topBounds, TopInfo))

        End Sub

    End Class
End Namespace
