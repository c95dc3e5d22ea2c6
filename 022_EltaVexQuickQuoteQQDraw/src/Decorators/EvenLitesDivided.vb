' Draws evenly spaced glazing bars over a rectangle that one horizontal divider bar splits in two.
' EvenLitesDivided supplies CreateLites, which turns a lite grid and a bounding rectangle into a
' pair of parallel lines for each interior bar. EvenLitesRectangleBarHorz works out the divider's
' two edges once in its constructor. It then calls CreateLites separately for the areas below and
' above the divider and keeps the three line arrays for Draw, which paints them over the wrapped
' component.
Imports System.Drawing
Imports EltaVex.QuickQuote.QQDraw.DLO
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.Geometry

Namespace Decorators
    Friend MustInherit Class EvenLitesDivided
        Inherits DecoratorComponent

        Public Sub New(ByVal innerComponent As DecoratorComponent)
            MyBase.New(innerComponent)
        End Sub


#Region " Private "

        ''' <summary>
        ''' Returns two lines per interior bar, horizontal bars first and vertical ones after, each
        ''' line set half of barWidth either side of the bar's centre; a 1 by 1 grid gives an empty
        ''' array. Rows are measured up from bounds.Bottom, so bounds.Top is expected to lie above
        ''' it.
        ''' </summary>
        Protected Shared Function CreateLites _
                (ByVal litesWide As Integer, ByVal litesHigh As Integer _
                 , ByVal barWidth As Double, ByVal bounds As Geometry.RectangleF) _
                 As QQDraw.Geometry.LineSegment()
            Debug.Assert(litesWide > 0, "litesWide > 0")
            Debug.Assert(litesHigh > 0, "litesHigh > 0")

            Dim i As Integer = 0
            Dim lines(), line As Geometry.LineSegment
            Dim lineOffset As Double

            ' For 3 high by 2 wide this is (2 + 1) * 2 = 6 slots: four horizontal lines and two
            ' vertical ones.
            ReDim lines((litesHigh - 1 + (litesWide - 1)) * 2 - 1)

            Dim litesHighHeight As Double = bounds.Height / litesHigh
            For row As Integer = 0 To litesHigh - 2
                ' Bar centres sit on each inner lite boundary; with height 90, 3 lites high and
                ' barWidth 2, the centres are Bottom + 30 and Bottom + 60, giving lines at +31,
                ' +29, +61 and +59.
                lineOffset = bounds.Bottom + (row + 1) * litesHighHeight

                line = New Geometry.LineSegment(bounds.Left, lineOffset + barWidth / 2, bounds.Right, lineOffset + barWidth / 2)
                lines(i) = line
                i += 1

                line = New Geometry.LineSegment(bounds.Left, lineOffset - barWidth / 2, bounds.Right, lineOffset - barWidth / 2)
                lines(i) = line
                i += 1
            Next row

            Dim litesWideWidth As Double = bounds.Width / litesWide
            For col As Integer = 0 To litesWide - 2
                lineOffset = bounds.Left + (col + 1) * litesWideWidth

                line = New Geometry.LineSegment(lineOffset + barWidth / 2, bounds.Bottom, lineOffset + barWidth / 2, bounds.Top)
                lines(i) = line
                i += 1

                line = New Geometry.LineSegment(lineOffset - barWidth / 2, bounds.Bottom, lineOffset - barWidth / 2, bounds.Top)
                lines(i) = line
                i += 1
            Next col

            Debug.Assert(Not lines Is Nothing)
            If litesHigh > 1 Or litesWide > 1 Then
                Debug.Assert(lines.Length > 0)
            End If
            Return lines
        End Function

#End Region

    End Class

    <BarTypeAttribute(BarType.EvenLitesBarHorz, DLOType.Rectangle)> _
    Friend Class EvenLitesRectangleBarHorz
        Inherits Decorators.EvenLitesDivided

        Public Sub New(ByVal innerComponent As DecoratorComponent)
            MyBase.New(innerComponent)
            CreateLines(innerComponent.DLOInfo)
        End Sub

        ''' <summary>
        ''' The inner component is drawn first so the bars appear over it. Divider edges are drawn
        ''' in black and lite bars in blue, then the surface's previous ForeColor is put back so
        ''' later drawing is unaffected.
        ''' </summary>
        Public Overrides Sub Draw(ByVal surface As IDraw)
            Component.Draw(surface)

            Dim penColor As Color = surface.ForeColor
            surface.ForeColor = Color.FromArgb(0, 0, 0)
            Dim line As Geometry.LineSegment

            For Each line In m_dividers
                line.Draw(surface)
            Next line
            surface.ForeColor = Color.FromArgb(0, 0, 255)
            For Each line In m_upperBars
                line.Draw(surface)
            Next line
            For Each line In m_lowerBars
                line.Draw(surface)
            Next line

            surface.ForeColor = penColor
        End Sub


#Region " Private "

        ''' <summary>
        ''' All three arrays are filled once by CreateLines in the constructor, and Draw relies on
        ''' every one of them being set.
        ''' </summary>
        Private m_dividers As Geometry.LineSegment()
        Private m_lowerBars As Geometry.LineSegment()
        Private m_upperBars As Geometry.LineSegment()

        Private Sub CreateLines(ByVal dloInfo As QQDraw.DrawingElementInfo.DLOInfo)
            Dim barWidth As Double = dloInfo.BarWidth
            Dim liteBounds As Geometry.RectangleF
            Dim lineOffset As Double
            Dim horizontalBarOffset As Double = dloInfo.HorizontalBarOffset
            Dim horizontalBarWidth As Double = dloInfo.HorizontalBarWidth
            Dim litesHigh As Integer = dloInfo.LitesHigh
            Dim litesHighUpper As Integer = dloInfo.LitesHighUpper
            Dim litesWide As Integer = dloInfo.LitesWide

            ' The divider centre is HorizontalBarOffset above the bottom edge; with Bottom 0,
            ' offset 40 and width 4, the edges are at 38 and 42, so the lower lites span 0 to 38
            ' and the upper ones span 42 to Top.
            lineOffset = Me.Bounds.Bottom + dloInfo.HorizontalBarOffset
            ReDim m_dividers(1)
            m_dividers(0) = New Geometry.LineSegment _
                (Me.Bounds.Left, lineOffset - horizontalBarWidth / 2, Me.Bounds.Right, lineOffset - horizontalBarWidth / 2)
            m_dividers(1) = New Geometry.LineSegment _
                (Me.Bounds.Left, lineOffset + horizontalBarWidth / 2, Me.Bounds.Right, lineOffset + horizontalBarWidth / 2)
            liteBounds = New Geometry.RectangleF _
                (Me.Bounds.Left, Me.Bounds.Bottom, Me.Bounds.Width, m_dividers(0).P0.Y - Me.Bounds.Bottom)
            ' The lower part gets LitesHigh - LitesHighUpper rows and the upper part gets
            ' LitesHighUpper rows; CreateLites asserts that each count is positive, so both parts
            ' need at least one lite.
            m_lowerBars = CreateLites(litesWide, litesHigh - litesHighUpper, barWidth, liteBounds)

            liteBounds = New Geometry.RectangleF _
                (Me.Bounds.Left, m_dividers(1).P0.Y, Me.Bounds.Width, Me.Bounds.Top - m_dividers(1).P0.Y)
            m_upperBars = CreateLites(litesWide, litesHighUpper, barWidth, liteBounds)
        End Sub

#End Region

    End Class

End Namespace
