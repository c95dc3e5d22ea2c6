' Draws even lites like the polygon variant, but the band's horizontal extent comes straight from
' Bounds, so the outline is not scanned. The lines are still clipped to the outline curves and
' drawn over the inner component.
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.Geometry

Namespace Decorators

    <BarTypeAttribute(BarType.EvenLitesTopDown, DLO.DLOType.Rectangle)>
    Friend Class EvenLitesTopDownRectangle
        Inherits EvenLitesTopDown

        Private _DrawingPath As New Curves

        Public Sub New(innerComponent As DecoratorComponent)
            MyBase.New(innerComponent)

            CreateLines(innerComponent.DLOInfo)
        End Sub

        Public Overrides Sub Draw(surface As IDraw)
            Component.Draw(surface)

            DrawEvenLites(surface, _DrawingPath)
        End Sub

        Private Sub CreateLines(dloInfo As DrawingElementInfo.DLOInfo)
            ' The band is as wide as Bounds and ends at Bounds.Top with a height of
            ' TopDownDimension: Top 50 with a dimension of 12 gives Y 38 to 50.
            Dim liteBounds As New RectangleF(Me.Bounds.X, Me.Bounds.Top - dloInfo.TopDownDimension, Me.Bounds.Width,
                                             dloInfo.TopDownDimension)
            Dim evenLitesHoriz As LineSegment() = CreateEvenLites(dloInfo.LitesWide, dloInfo.LitesHigh,
                                                                  dloInfo.BarWidth, liteBounds)
            Dim dloCurves As Curves = Me.DLOCurves

            For Each horiz As LineSegment In evenLitesHoriz
                ' Clipping trims the 1-unit overshoot that CreateEvenLites adds past each side.
                _DrawingPath.Add(Calc.ClipCurveToPolygon(horiz, dloCurves))
            Next
        End Sub
    End Class
End Namespace
