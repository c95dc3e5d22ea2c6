' These decorators draw an inner DrawingElements.DecoratorComponent and then overlay bar lines on
' it. Each class carries a BarType attribute that pairs a bar type with a DLO type. Each
' constructor calls the base constructor and then CreateLines, which reads DLOInfo and Bounds once
' and caches the line segments in fields, so Draw only replays those segments. The rectangle bar
' classes split Bounds around divider bars and pass each section to the inherited CreateLites. The
' top-down classes build an even grid in a band along the top edge and clip it to the DLO curves.
Imports System.Drawing

Namespace Decorators

    ''' <summary>
    ''' Crosses the bounds with one vertical bar and one horizontal bar, which gives four sections
    ''' that each get their own lite bars.
    ''' </summary>
    <BarType(BarTypes.EvenLitesBarHorzVert, DLO.DLOTypes.Rectangle)> _
    Friend Class EvenLitesRectangleBarHorzVert

        Inherits EvenLitesDivided


        ''' <summary>
        ''' Holds six edges. Indexes 0 and 1 are the left and right edges of the vertical bar, 2 and
        ''' 3 are the lower and upper horizontal edges left of it, and 4 and 5 are the same edges
        ''' right of it. CreateLines reads P0 of indexes 0 to 3 as section boundaries.
        ''' </summary>
        Private m_dividers() As Geometry.LineSegment
        Private m_lowerLeftBars() As Geometry.LineSegment
        Private m_lowerRightBars() As Geometry.LineSegment
        Private m_upperLeftBars() As Geometry.LineSegment
        Private m_upperRightBars() As Geometry.LineSegment

        Public Sub New(ByVal innerComponent As DrawingElements.DecoratorComponent)

            MyBase.New(innerComponent)

            CreateLines(innerComponent.DLOInfo)

        End Sub

        ''' <summary>
        ''' The inner component is drawn first so the bars lie over it. Dividers are drawn black and
        ''' section bars blue, and the caller's ForeColor is restored at the end.
        ''' </summary>
        Public Overrides Sub Draw(ByVal surface As IDraw)

            MyBase.Component.Draw(surface)

            ' bar lines
            Dim oldForeColor As Color = surface.ForeColor
            surface.ForeColor = Color.FromArgb(0, 0, 0)

            For Each bar As Geometry.LineSegment In m_dividers
                bar.Draw(surface)
            Next bar

            surface.ForeColor = Color.FromArgb(0, 0, 255)

            For Each bar As Geometry.LineSegment In m_lowerLeftBars
                bar.Draw(surface)
            Next bar

            For Each bar As Geometry.LineSegment In m_lowerRightBars
                bar.Draw(surface)
            Next bar

            For Each bar As Geometry.LineSegment In m_upperLeftBars
                bar.Draw(surface)
            Next bar

            For Each bar As Geometry.LineSegment In m_upperRightBars
                bar.Draw(surface)
            Next bar

            surface.ForeColor = oldForeColor

        End Sub

        ''' <summary>
        ''' Example: Bounds Left 0, Right 100, Bottom 0, Top 60, VerticalBarOffset 40 and
        ''' VerticalBarWidth 2 give bar edges at x 39 and 41. HorizontalBarOffset 20 and
        ''' HorizontalBarWidth 2 give edges at y 19 and 21. The sections are then (0,0,39,19),
        ''' (41,0,59,19), (0,21,39,39) and (41,21,59,39).
        ''' </summary>
        Private Sub CreateLines(ByVal dloInfo As DrawingElementInfo.DLOInfo)

            Dim barWidth As Double = dloInfo.BarWidth
            Dim barWidthHoriz As Double = dloInfo.HorizontalBarWidth
            Dim litesHigh As Integer = dloInfo.LitesHigh
            Dim litesHighUpper As Integer = dloInfo.LitesHighUpper
            Dim litesWide As Integer = dloInfo.LitesWide
            Dim litesWideLeft As Integer = dloInfo.LitesWideLeft
            Dim barWidthVert As Double = dloInfo.VerticalBarWidth
            Dim barBounds As Geometry.RectangleF
            Dim directOffset As Double

            ' ReDim with upper bound 5 gives the six elements, indexes 0 to 5.
            ReDim m_dividers(5)

            ' vertical bars (left, right)
            directOffset = Me.Bounds.Left + dloInfo.VerticalBarOffset
            m_dividers(0) = New Geometry.LineSegment( _
                directOffset - (barWidthVert / 2.0), Me.Bounds.Bottom, _
                directOffset - (barWidthVert / 2.0), Me.Bounds.Top)
            m_dividers(1) = New Geometry.LineSegment( _
                directOffset + (barWidthVert / 2.0), Me.Bounds.Bottom, _
                directOffset + (barWidthVert / 2.0), Me.Bounds.Top)
            ' The horizontal bar is centred HorizontalBarOffset above Bottom. Its edges stop at
            ' the vertical bar's edges rather than crossing it.
            directOffset = Me.Bounds.Bottom + dloInfo.HorizontalBarOffset
            m_dividers(2) = New Geometry.LineSegment(Me.Bounds.Left, _
                directOffset - (barWidthHoriz / 2.0), _
                m_dividers(0).P0.X, _
                directOffset - (barWidthHoriz / 2.0))
            m_dividers(3) = New Geometry.LineSegment(Me.Bounds.Left, _
                directOffset + (barWidthHoriz / 2.0), _
                m_dividers(0).P0.X, _
                directOffset + barWidthHoriz / 2.0)
            m_dividers(4) = New Geometry.LineSegment(m_dividers(1).P0.X, _
                directOffset - barWidthHoriz / 2.0, _
                Me.Bounds.Right, _
                directOffset - barWidthHoriz / 2.0)
            m_dividers(5) = New Geometry.LineSegment(m_dividers(1).P0.X, _
                directOffset + barWidthHoriz / 2.0, _
                Me.Bounds.Right, _
                directOffset + barWidthHoriz / 2.0)

            ' The lower sections run up to the horizontal bar's lower edge and get the rows not
            ' counted in LitesHighUpper.
            barBounds = New Geometry.RectangleF( _
                Me.Bounds.Left, Me.Bounds.Bottom, m_dividers(0).P0.X - Me.Bounds.Left, m_dividers(2).P0.Y - Me.Bounds.Bottom)
            m_lowerLeftBars = CreateLites(litesWideLeft, litesHigh - litesHighUpper, barWidth, barBounds)

            ' Right-hand sections start at the vertical bar's right edge and get the columns not
            ' counted in LitesWideLeft.
            barBounds = New Geometry.RectangleF(m_dividers(1).P0.X, Me.Bounds.Bottom, Me.Bounds.Right - m_dividers(1).P0.X, m_dividers(2).P0.Y - Me.Bounds.Bottom)
            m_lowerRightBars = CreateLites(litesWide - litesWideLeft, litesHigh - litesHighUpper, barWidth, barBounds)

            ' The upper sections start at the horizontal bar's upper edge, m_dividers(3), and run
            ' to Top.
            barBounds = New Geometry.RectangleF( _
                Me.Bounds.Left, m_dividers(3).P0.Y, m_dividers(0).P0.X - Me.Bounds.Left, Me.Bounds.Top - m_dividers(3).P0.Y)
            m_upperLeftBars = CreateLites(litesWideLeft, litesHighUpper, barWidth, barBounds)

            barBounds = New Geometry.RectangleF(m_dividers(1).P0.X, m_dividers(3).P0.Y, Me.Bounds.Right - m_dividers(1).P0.X, Me.Bounds.Top - m_dividers(3).P0.Y)
            m_upperRightBars = CreateLites(litesWide - litesWideLeft, litesHighUpper, barWidth, barBounds)

        End Sub

    End Class


    ''' <summary>
    ''' Splits the bounds with a single vertical bar into a left and a right section, each filled
    ''' with lite bars.
    ''' </summary>
    <BarType(BarTypes.EvenLitesBarVert, DLO.DLOTypes.Rectangle)> _
    Friend Class EvenLitesRectangleBarVert

        Inherits EvenLitesDivided


        Private m_dividers() As Geometry.LineSegment
        Private m_leftBars() As Geometry.LineSegment
        Private m_rightBars() As Geometry.LineSegment

        Public Sub New(ByVal innerComponent As DrawingElements.DecoratorComponent)

            MyBase.New(innerComponent)

            CreateLines(innerComponent.DLOInfo)

        End Sub

        Public Overrides Sub Draw(ByVal surface As IDraw)

            MyBase.Component.Draw(surface)

            ' bar lines
            Dim oldForeColor As Color = surface.ForeColor
            surface.ForeColor = Color.FromArgb(0, 0, 0)
            For Each bar As Geometry.LineSegment In m_dividers
                bar.Draw(surface)
            Next bar

            surface.ForeColor = Color.FromArgb(0, 0, 255)

            For Each bar As Geometry.LineSegment In m_leftBars
                bar.Draw(surface)
            Next bar
            For Each bar As Geometry.LineSegment In m_rightBars
                bar.Draw(surface)
            Next bar

            surface.ForeColor = oldForeColor

        End Sub

        Private Sub CreateLines(ByVal dloInfo As DrawingElementInfo.DLOInfo)

            Dim barWidth As Double = dloInfo.BarWidth
            Dim litesHigh As Integer = dloInfo.LitesHigh
            Dim litesWide As Integer = dloInfo.LitesWide
            Dim litesWideLeft As Integer = dloInfo.LitesWideLeft
            Dim barWidthVert As Double = dloInfo.VerticalBarWidth
            Dim leftBounds As Geometry.RectangleF
            Dim rightBounds As Geometry.RectangleF
            Dim directOffset As Double = Me.Bounds.Left + dloInfo.VerticalBarOffset

            ' Upper bound 1 gives the two edges of the vertical bar.
            ReDim m_dividers(1)

            ' vertical bars (left, right)
            m_dividers(0) = New Geometry.LineSegment( _
                directOffset - (barWidthVert / 2.0), Me.Bounds.Bottom, _
                directOffset - (barWidthVert / 2.0), Me.Bounds.Top)
            m_dividers(1) = New Geometry.LineSegment( _
                directOffset + (barWidthVert / 2.0), Me.Bounds.Bottom, _
                directOffset + (barWidthVert / 2.0), Me.Bounds.Top)

            ' With no horizontal bar, both sections take the full Bounds height and all LitesHigh
            ' rows.
            leftBounds = New Geometry.RectangleF( _
                Me.Bounds.Left, Me.Bounds.Bottom, m_dividers(0).P0.X - Me.Bounds.Left, Me.Bounds.Height)
            m_leftBars = CreateLites(litesWideLeft, litesHigh, barWidth, leftBounds)

            rightBounds = New Geometry.RectangleF(m_dividers(1).P0.X, Me.Bounds.Bottom, Me.Bounds.Right - m_dividers(1).P0.X, Me.Bounds.Height)
            m_rightBars = CreateLites(litesWide - litesWideLeft, litesHigh, barWidth, rightBounds)

        End Sub

    End Class

    ''' <summary>
    ''' Shared helpers for the top-down classes: one builds an even grid of bar edges in a
    ''' rectangle, the other draws the clipped result.
    ''' </summary>
    Friend MustInherit Class EvenLitesTopDown

        Inherits DrawingElements.DecoratorComponent


        Public Sub New(ByVal innerComponent As DrawingElements.DecoratorComponent)

            MyBase.New(innerComponent)

        End Sub


        ''' <summary>
        ''' Example: litesWide 3, litesHigh 2, bounds Left 0, Bottom 100, width 90, height 40,
        ''' barWidth 2. The horizontal pairs sit at y 99/101 and 119/121, and the vertical pairs at
        ''' x 29/31 and 59/61, for eight segments. No pair is placed at Top. The asserts only run in
        ''' debug builds.
        ''' </summary>
        Protected Shared Function CreateEvenLites(ByVal litesWide As Integer, ByVal litesHigh As Integer, ByVal barWidth As Double, ByVal bounds As Geometry.RectangleF) As Geometry.LineSegment()

            Debug.Assert(litesWide > 0, "litesWide > 0")
            Debug.Assert(litesHigh > 0, "litesHigh > 0")

            ' The array holds two edges for each of the litesHigh horizontal positions and the
            ' litesWide - 1 vertical positions, so 2 * (litesHigh + litesWide - 1) elements.
            ' ReDim-style bounds are upper indexes, hence the trailing - 1.
            Dim arrLen As Integer = ((litesHigh + (litesWide - 1)) * 2) - 1
            Dim arrIndex As Integer = 0
            Dim drawingPath(arrLen) As Geometry.LineSegment

            'horizontal lites
            Dim ySep As Double = bounds.Height / litesHigh
            Dim y As Double
            ' i = 0 puts the first pair on bounds.Bottom itself, so the band's lower edge is drawn
            ' as a bar.
            For i As Integer = 0 To litesHigh - 1
                y = bounds.Bottom + (i * ySep)
                ' Each horizontal edge extends 1 unit past the left and right of the bounds, so
                ' clipping trims it to the glass edge rather than leaving a gap.
                drawingPath(arrIndex) = _
                    New Geometry.LineSegment( _
                    bounds.Left - 1.0, y + (barWidth / 2.0), _
                    bounds.Right + 1.0, y + (barWidth / 2.0))
                arrIndex += 1
                drawingPath.SetValue( _
                    New Geometry.LineSegment( _
                    bounds.Left - 1.0, y - (barWidth / 2.0), _
                    bounds.Right + 1.0, y - (barWidth / 2.0)), arrIndex)
                arrIndex += 1
            Next i

            'vertical lites
            Dim xSep As Double = bounds.Width / litesWide
            Dim x As Double
            ' Only the litesWide - 1 interior positions get bars. The outer sides are left to the
            ' frame.
            For i As Integer = 0 To litesWide - 2
                x = bounds.Left + ((i + 1) * xSep)
                ' Vertical edges start half a bar width below Bottom and end 1 unit above Top, so
                ' they reach through the bottom bar and past the top edge.
                drawingPath.SetValue( _
                    New Geometry.LineSegment(x + (barWidth / 2.0), _
                    bounds.Bottom - (barWidth / 2.0), _
                    x + (barWidth / 2.0), bounds.Top + 1.0), arrIndex)
                arrIndex += 1
                drawingPath.SetValue( _
                    New Geometry.LineSegment(x - (barWidth / 2.0), _
                    bounds.Bottom - (barWidth / 2.0), _
                    x - (barWidth / 2.0), _
                    bounds.Top + 1.0), arrIndex)
                arrIndex += 1
            Next i

            Debug.Assert(Not (drawingPath Is Nothing))
            If Not (litesHigh <= 1 AndAlso litesWide <= 1) Then
                Debug.Assert(drawingPath.Length > 0)
            End If

            Return drawingPath

        End Function


        ''' <summary>
        ''' Draws every curve in the list in blue and then restores the surface's previous
        ''' ForeColor.
        ''' </summary>
        Protected Shared Sub DrawEvenLites(ByVal surface As IDraw, ByVal drawingPath As List(Of Geometry.Curve))

            'draw lites
            Dim oldForeColor As Color = surface.ForeColor
            surface.ForeColor = Color.FromArgb(0, 0, 255)

            For Each line As Geometry.Curve In drawingPath
                line.Draw(surface)
            Next line

            surface.ForeColor = oldForeColor

        End Sub

    End Class

    ''' <summary>
    ''' Top-down grid for a polygon DLO. The band's width comes from the x extent of the DLO curves.
    ''' </summary>
    <BarType(BarTypes.EvenLitesTopDown, DLO.DLOTypes.Polygon)> _
    Friend Class EvenLitesTopDownPolygon

        Inherits EvenLitesTopDown


        ''' <summary>
        ''' The field initializer runs after MyBase.New and before the rest of the constructor, so
        ''' the list exists when CreateLines adds to it.
        ''' </summary>
        Private m_drawingPath As List(Of Geometry.Curve) = New List(Of Geometry.Curve)


        Public Sub New(ByVal innerComponent As DrawingElements.DecoratorComponent)


            MyBase.New(innerComponent)

            'create the lites
            CreateLines(innerComponent.DLOInfo)

        End Sub


        Public Overrides Sub Draw(ByVal surface As IDraw)


            MyBase.Component.Draw(surface)

            EvenLitesTopDown.DrawEvenLites(surface, Me.m_drawingPath)

        End Sub


        ''' <summary>
        ''' Finds the curves' x range, builds a band of height TopDownDimension ending at
        ''' Bounds.Top, grids it, and clips each edge to the DLO curves.
        ''' </summary>
        Private Sub CreateLines(ByVal dloInfo As DrawingElementInfo.DLOInfo)

            'get the dlo geometry
            Dim dloCurves As List(Of Geometry.Curve) = Me.DLOCurves

            Dim xmin As Double = Double.MaxValue
            Dim xmax As Double = Double.MinValue
            Dim ymin As Double = Double.MaxValue
            Dim ymax As Double = Double.MinValue
            ' Each curve is converted to LineSegment by the For Each, so a DLO curve of any other
            ' kind throws InvalidCastException here.
            For Each seg As Geometry.LineSegment In dloCurves
                With seg
                    xmin = Math.Min(xmin, Math.Min(.P0.X, .P1.X))
                    xmax = Math.Max(xmax, Math.Max(.P0.X, .P1.X))
                    ymin = Math.Min(ymin, Math.Min(.P0.Y, .P1.Y))
                    ymax = Math.Max(ymax, Math.Max(.P0.Y, .P1.Y))
                End With
            Next seg

            'create a rectangle that represents the rect. of glass
            'that will eventually contain the simulated divided lites (ie. SDL)
            Dim area As New Geometry.RectangleF( _
              xmin, Me.Bounds.Top - dloInfo.TopDownDimension, xmax - xmin, dloInfo.TopDownDimension)

            'convert the entire glass into lites to form a potential array of lite lines
            Dim lites As Geometry.LineSegment() = _
                EvenLitesTopDown.CreateEvenLites( _
                dloInfo.LitesWide, dloInfo.LitesHigh, dloInfo.BarWidth, area)

            Dim clipSeg As Geometry.Curve

            ' Each clipped result is added as returned by ClipCurveToPolygon, so this list has one
            ' entry per grid edge.
            For Each seg As Geometry.LineSegment In lites

                'get the clipped segment to the containing poly
                clipSeg = Geometry.Calc.ClipCurveToPolygon(seg, dloCurves)

                'add this segment to our list
                Me.m_drawingPath.Add(clipSeg)

            Next seg


        End Sub

    End Class

    ''' <summary>
    ''' Top-down grid for a rectangular DLO, with the band spanning the full Bounds width.
    ''' </summary>
    <BarType(BarTypes.EvenLitesTopDown, DLO.DLOTypes.Rectangle)> _
    Friend Class EvenLitesTopDownRectangle

        Inherits EvenLitesTopDown


        Private m_drawingPath As List(Of Geometry.Curve) = New List(Of Geometry.Curve)


        Public Sub New(ByVal innerComponent As DrawingElements.DecoratorComponent)


            MyBase.New(innerComponent)

            'create the lites
            CreateLines(innerComponent.DLOInfo)

        End Sub

        Public Overrides Sub Draw(ByVal surface As IDraw)


            MyBase.Component.Draw(surface)

            EvenLitesTopDown.DrawEvenLites(surface, Me.m_drawingPath)

        End Sub


        ''' <summary>
        ''' This uses Bounds.X and Bounds.Width directly instead of scanning the curves, since the
        ''' rectangle's extent is already the bounds. Clipping to DLOCurves still trims the extended
        ''' edge ends.
        ''' </summary>
        Private Sub CreateLines(ByVal dloInfo As DrawingElementInfo.DLOInfo)

            Dim rect As New Geometry.RectangleF(Me.Bounds.X, _
                 Me.Bounds.Top - dloInfo.TopDownDimension, Me.Bounds.Width, dloInfo.TopDownDimension)
            Dim linesegments() As Geometry.LineSegment = EvenLitesTopDown.CreateEvenLites( _
                    dloInfo.LitesWide, _
                    dloInfo.LitesHigh, _
                    dloInfo.BarWidth, _
                    rect)

            Dim dmrCurves As List(Of Geometry.Curve) = Me.DLOCurves

            ' Each grid edge is clipped to the DLO curves, and the result is kept for Draw.
            For Each linesegment As Geometry.LineSegment In linesegments
                Me.m_drawingPath.Add( _
                    Geometry.Calc.ClipCurveToPolygon(linesegment, dmrCurves))
            Next linesegment

        End Sub


    End Class

End Namespace
