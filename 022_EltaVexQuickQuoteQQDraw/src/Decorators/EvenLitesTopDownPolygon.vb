' Draws even lites inside an outline made of straight segments. The constructor builds the clipped
' lines once from the outline's extents and the DLO info. Draw paints the inner component first
' and the bars over it.
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.Geometry

Namespace Decorators

    <BarTypeAttribute(BarType.EvenLitesTopDown, DLO.DLOType.Polygon)>
    Friend Class EvenLitesTopDownPolygon
        Inherits EvenLitesTopDown

        ''' <summary>
        ''' CreateLines fills this during construction; the field initializer runs before the
        ''' constructor body, so the collection already exists then.
        ''' </summary>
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
            Dim dloCurves As Curves = Me.DLOCurves

            Dim minX As Double = Double.MaxValue
            Dim maxX As Double = Double.MinValue
            Dim minY As Double = Double.MaxValue
            Dim maxY As Double = Double.MinValue

            ' Every outline curve is read as a LineSegment, so this loop needs an outline built
            ' only from straight segments.
            For Each curve As LineSegment In dloCurves
                minX = System.Math.Min(minX, System.Math.Min(curve.P0.X, curve.P1.X))
                maxX = System.Math.Max(maxX, System.Math.Max(curve.P0.X, curve.P1.X))
                minY = System.Math.Min(minY, System.Math.Min(curve.P0.Y, curve.P1.Y))
                maxY = System.Math.Max(maxY, System.Math.Max(curve.P0.Y, curve.P1.Y))
            Next

            ' The band spans the outline's horizontal extent and has a height of TopDownDimension,
            ' ending at Bounds.Top: Top 100 with a dimension of 20 covers Y 80 to 100.
            Dim liteBounds As New RectangleF(minX, Me.Bounds.Top - dloInfo.TopDownDimension, maxX - minX,
                                             dloInfo.TopDownDimension)
            Dim evenLitesHoriz As LineSegment() = CreateEvenLites(dloInfo.LitesWide, dloInfo.LitesHigh,
                                                                  dloInfo.BarWidth, liteBounds)

            For Each horiz As LineSegment In evenLitesHoriz
                ' Only the parts of each bar line that lie inside the outline curves are kept.
                _DrawingPath.Add(Calc.ClipCurveToPolygon(horiz, dloCurves))
            Next
        End Sub
    End Class
End Namespace
