' Draws a rectangular element that one vertical bar divides into a left and a right pane, each
' with its own grid of even lites. The constructor computes the two bar edges and both grids once.
' Draw paints them unclipped over the wrapped component, the edges in black and the grids in blue,
' and restores the fore color afterwards.
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.Geometry
Imports EltaVex.QuickQuote.QQDraw.DLO

Namespace Decorators
    <BarType(BarType.EvenLitesBarVert, DLOType.Rectangle)> Friend Class EvenLitesRectangleBarVert
        Inherits EvenLitesDivided

        ''' <summary>
        ''' Holds the two edges of the vertical bar, left edge first.
        ''' </summary>
        Private m_dividers() As LineSegment
        Private m_leftBars() As LineSegment
        Private m_rightBars() As LineSegment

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
            For Each line As LineSegment In m_leftBars
                line.Draw(surface)
            Next
            For Each line As LineSegment In m_rightBars
                line.Draw(surface)
            Next

            surface.ForeColor = existingColor
        End Sub

        Private Sub CreateLines(ByVal dloInfo As DLOInfo)
            Dim vertBarOffset As Double
            Dim barWidth As Double
            Dim litesHigh As Integer
            Dim litesWide As Integer
            Dim litesWideLeft As Integer
            Dim vBarWidth As Double
            Dim rect As RectangleF

            barWidth = dloInfo.BarWidth
            litesHigh = dloInfo.LitesHigh
            litesWide = dloInfo.LitesWide
            litesWideLeft = dloInfo.LitesWideLeft
            vBarWidth = dloInfo.VerticalBarWidth
            ' The offset runs from Bounds.Left to the bar's centre; with Left 10,
            ' VerticalBarOffset 50 and VerticalBarWidth 6, the edges are at X 47 and 53.
            vertBarOffset = Bounds.Left + dloInfo.VerticalBarOffset

            '* * *

            ReDim m_dividers(1)

            m_dividers(0) = New LineSegment(vertBarOffset - vBarWidth / 2, Bounds.Bottom, vertBarOffset - vBarWidth / 2, Bounds.Top)
            m_dividers(1) = New LineSegment(vertBarOffset + vBarWidth / 2, Bounds.Bottom, vertBarOffset + vBarWidth / 2, Bounds.Top)

            '* * *

            'Left side
            rect = New RectangleF(Bounds.Left, Bounds.Bottom, m_dividers(0).P0.X - Bounds.Left, Bounds.Height)
            ' Both panes use the full height and all litesHigh rows; only the columns are split,
            ' with litesWideLeft of them on the left.
            m_leftBars = EvenLitesDivided.CreateLites(litesWideLeft, litesHigh, barWidth, rect)

            'Right side
            rect = New RectangleF(m_dividers(1).P0.X, Bounds.Bottom, Bounds.Right - m_dividers(1).P0.X, Bounds.Height)
            ' The right pane runs from the bar's right edge to Bounds.Right and takes litesWide -
            ' litesWideLeft columns; with Bounds.Right 110 and the edge at 53, that leaves 57
            ' units for them.
            m_rightBars = EvenLitesDivided.CreateLites(litesWide - litesWideLeft, litesHigh, barWidth, rect)

            '* * *

        End Sub
    End Class
End Namespace
