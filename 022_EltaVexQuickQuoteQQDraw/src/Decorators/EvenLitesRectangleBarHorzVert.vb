' Draws a rectangular element that a vertical bar and a horizontal bar split into four panes, each
' with its own grid of even lites. The constructor builds six divider segments and four sets of
' lite bars and keeps them in fields. Draw paints the wrapped component, then the dividers in
' black and the lite bars in blue, and restores the fore color afterwards. None of these segments
' is clipped to the outline.
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.Geometry
Imports EltaVex.QuickQuote.QQDraw.DLO

Namespace Decorators
    <BarType(BarType.EvenLitesBarHorzVert, DLOType.Rectangle)> Friend Class EvenLitesRectangleBarHorzVert
        Inherits EvenLitesDivided

        ''' <summary>
        ''' There are six edges: 0 and 1 bound the vertical bar, 2 and 3 the horizontal bar left of
        ''' it, and 4 and 5 the horizontal bar right of it.
        ''' </summary>
        Private m_dividers() As LineSegment
        Private m_lowerLeftBars() As LineSegment
        Private m_lowerRightBars() As LineSegment
        Private m_upperLeftBars() As LineSegment
        Private m_upperRightBars() As LineSegment

        Public Sub New(ByVal innerComponent As DecoratorComponent)
            MyBase.New(innerComponent)
            CreateLines(innerComponent.DLOInfo)
        End Sub

        Public Overrides Sub Draw(ByVal surface As EltaVex.QuickQuote.QQDraw.IDraw)
            Dim existingColor As System.Drawing.Color

            Component.Draw(surface)

            existingColor = surface.ForeColor

            surface.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
            For Each line As LineSegment In m_dividers
                line.Draw(surface)
            Next

            surface.ForeColor = System.Drawing.Color.FromArgb(0, 0, 255)
            For Each line As LineSegment In m_lowerLeftBars
                line.Draw(surface)
            Next
            For Each line As LineSegment In m_lowerRightBars
                line.Draw(surface)
            Next
            For Each line As LineSegment In m_upperLeftBars
                line.Draw(surface)
            Next
            For Each line As LineSegment In m_upperRightBars
                line.Draw(surface)
            Next

            surface.ForeColor = existingColor
        End Sub

        Private Sub CreateLines(ByVal dloInfo As DLOInfo)
            Dim horizBarOffset As Double
            Dim vertBarOffset As Double
            Dim barWidth As Double
            Dim hBarWidth As Double
            Dim litesHigh As Integer
            Dim litesHighUpper As Integer
            Dim litesWide As Integer
            Dim litesWideLeft As Integer
            Dim vBarWidth As Double
            Dim rect As RectangleF

            barWidth = dloInfo.BarWidth
            hBarWidth = dloInfo.HorizontalBarWidth
            litesHigh = dloInfo.LitesHigh
            litesHighUpper = dloInfo.LitesHighUpper
            litesWide = dloInfo.LitesWide
            litesWideLeft = dloInfo.LitesWideLeft
            vBarWidth = dloInfo.VerticalBarWidth

            '* * *

            ReDim m_dividers(5)

            ' Offsets are measured from Bounds.Left and Bounds.Bottom; with Left 0,
            ' VerticalBarOffset 40 and VerticalBarWidth 4, the vertical edges fall at X 38 and 42.
            vertBarOffset = Bounds.Left + dloInfo.VerticalBarOffset

            m_dividers(0) = New LineSegment(vertBarOffset - vBarWidth / 2, Bounds.Bottom, vertBarOffset - vBarWidth / 2, Bounds.Top)
            m_dividers(1) = New LineSegment(vertBarOffset + vBarWidth / 2, Bounds.Bottom, vertBarOffset + vBarWidth / 2, Bounds.Top)

            ' The horizontal bar stops at the vertical bar's edges instead of crossing it. It is
            ' built as a left half ending at divider 0's X and a right half starting at divider
            ' 1's X.
            horizBarOffset = Bounds.Bottom + dloInfo.HorizontalBarOffset

            'Left
            m_dividers(2) = New LineSegment(Bounds.Left, horizBarOffset - hBarWidth / 2, m_dividers(0).P0.X, horizBarOffset - hBarWidth / 2)
            m_dividers(3) = New LineSegment(Bounds.Left, horizBarOffset + hBarWidth / 2, m_dividers(0).P0.X, horizBarOffset + hBarWidth / 2)

            'Right
            m_dividers(4) = New LineSegment(m_dividers(1).P0.X, horizBarOffset - hBarWidth / 2, Bounds.Right, horizBarOffset - hBarWidth / 2)
            m_dividers(5) = New LineSegment(m_dividers(1).P0.X, horizBarOffset + hBarWidth / 2, Bounds.Right, horizBarOffset + hBarWidth / 2)

            '* * *

            'Lower left
            rect = New RectangleF(Bounds.Left, Bounds.Bottom, m_dividers(0).P0.X - Bounds.Left, m_dividers(2).P0.Y - Bounds.Bottom)
            ' Lower panes run from Bottom to divider 2's Y and take litesHigh - litesHighUpper
            ' rows. With Bottom 0, HorizontalBarOffset 30 and HorizontalBarWidth 2, that edge is
            ' at Y 29, which gives a height of 29, and 4 high with 1 upper gives 3 rows.
            m_lowerLeftBars = EvenLitesDivided.CreateLites(litesWideLeft, litesHigh - litesHighUpper, barWidth, rect)

            'Lower right
            rect = New RectangleF(m_dividers(1).P0.X, Bounds.Bottom, Bounds.Right - m_dividers(1).P0.X, m_dividers(2).P0.Y - Bounds.Bottom)
            ' Right panes take the remaining columns, litesWide - litesWideLeft, so 5 wide with 2
            ' on the left leaves 3.
            m_lowerRightBars = EvenLitesDivided.CreateLites(litesWide - litesWideLeft, litesHigh - litesHighUpper, barWidth, rect)

            'Upper left
            rect = New RectangleF(Bounds.Left, m_dividers(3).P0.Y, m_dividers(0).P0.X - Bounds.Left, Bounds.Top - m_dividers(3).P0.Y)
            ' Upper panes start at divider 3's Y, 31 in the example, and end at Top, so with Top
            ' 80 their height is 49.
            m_upperLeftBars = EvenLitesDivided.CreateLites(litesWideLeft, litesHighUpper, barWidth, rect)

            'Upper right
            rect = New RectangleF(m_dividers(1).P0.X, m_dividers(3).P0.Y, Bounds.Right - m_dividers(1).P0.X, Bounds.Top - m_dividers(3).P0.Y)
            m_upperRightBars = EvenLitesDivided.CreateLites(litesWide - litesWideLeft, litesHighUpper, barWidth, rect)
            '* * *

        End Sub
    End Class
End Namespace
