' Adds even-lite bars to a polygon-shaped element. The constructor works out the outline's
' bounding box, lays the bars out over that box and clips each one to the outline. Draw then
' paints the wrapped component first and the clipped bars over it.
Imports EltaVex.QuickQuote.QQDraw.Geometry
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.DLO

Namespace Decorators
    <BarType(BarType.EvenLites, DLOType.Polygon)> Friend Class EvenLitesPolygon
        Inherits EvenLites

        Private _DrawingPath As New Curves

        Public Sub New(ByVal innerComponent As EltaVex.QuickQuote.QQDraw.DrawingElements.DecoratorComponent)
            MyBase.New(innerComponent)
            CreateLines(innerComponent.DLOInfo)
        End Sub

        Public Overrides Sub Draw(ByVal surface As EltaVex.QuickQuote.QQDraw.IDraw)
            Component.Draw(surface)
            DrawEvenLites(surface, _DrawingPath)
        End Sub

        Private Sub CreateLines(ByVal dloInfo As DLOInfo)
            Dim cs As Curves
            Dim bounds As Geometry.RectangleF
            Dim evenLites As Geometry.LineSegment()
            Dim left, right, top, bottom As Double
            Dim clipLine As Geometry.LineSegment

            cs = DLOCurves()

            ' Starting at the opposite extremes lets the first segment set each limit; with no
            ' curves, the box keeps these values and has a negative size.
            left = Double.MaxValue
            right = Double.MinValue
            top = Double.MaxValue
            bottom = Double.MinValue

            ' The loop variable is typed LineSegment, so every outline curve must convert to one.
            For Each ln As Geometry.LineSegment In cs
                clipLine = ln
                left = Math.Min(left, Math.Min(clipLine.P0.X, clipLine.P1.X))
                right = Math.Max(right, Math.Max(clipLine.P0.X, clipLine.P1.X))
                top = Math.Min(top, Math.Min(clipLine.P0.Y, clipLine.P1.Y))
                bottom = Math.Max(bottom, Math.Max(clipLine.P0.Y, clipLine.P1.Y))
                clipLine = Nothing
            Next

            bounds = New Geometry.RectangleF(left, top, right - left, bottom - top)
            evenLites = CreateEvenLites(dloInfo.LitesWide, dloInfo.LitesHigh, dloInfo.BarWidth, bounds)

            For Each evenLite As Geometry.LineSegment In evenLites
                ' Clipping trims the bars, which were laid out over the whole box, to the polygon
                ' itself.
                _DrawingPath.Add(Calc.ClipCurveToPolygon(evenLite, cs))
            Next
        End Sub
    End Class
End Namespace
