' Applies gothic lites to an outline built from straight segments. The constructor measures the
' outline's extents, builds the lites for that box and keeps their clipped curves. Draw paints the
' inner component first and then the lites.
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.Geometry

Namespace Decorators

    <BarTypeAttribute(BarType.GothicLites, DLO.DLOType.Polygon)>
    Friend Class GothicLitesPolygon
        Inherits GothicLites

        Private _DrawingPath As New Curves


        Public Sub New(innerComponent As DecoratorComponent)
            MyBase.New(innerComponent)

            CreateLines(innerComponent.DLOInfo)
        End Sub

        Public Overrides Sub Draw(surface As IDraw)
            Component.Draw(surface)

            DrawGothicLites(surface, _DrawingPath)
        End Sub

        Private Sub CreateLines(dloInfo As DrawingElementInfo.DLOInfo)
            Dim dloCurves As Curves = Me.DLOCurves

            Dim minX As Double = Double.MaxValue
            Dim maxX As Double = Double.MinValue
            Dim minY As Double = Double.MaxValue
            Dim maxY As Double = Double.MinValue

            ' Every outline curve is read as a LineSegment. The box covers the outline's full
            ' extent in both directions, unlike even lites, which use only a band below
            ' Bounds.Top.
            For Each curve As LineSegment In dloCurves
                minX = System.Math.Min(minX, System.Math.Min(curve.P0.X, curve.P1.X))
                maxX = System.Math.Max(maxX, System.Math.Max(curve.P0.X, curve.P1.X))
                minY = System.Math.Min(minY, System.Math.Min(curve.P0.Y, curve.P1.Y))
                maxY = System.Math.Max(maxY, System.Math.Max(curve.P0.Y, curve.P1.Y))
            Next

            Dim liteBounds As New RectangleF(minX, minY, maxX - minX, maxY - minY)
            Dim gothicLites As Curves = CreateGothicLites(dloInfo.LitesWide, dloInfo.LitesHigh, dloInfo.BarWidth, liteBounds)

            For Each lite As Curve In gothicLites
                ' Arcs and straight bars alike go through ClipCurveToPolygon, so only their parts
                ' inside the outline remain.
                _DrawingPath.Add(Calc.ClipCurveToPolygon(lite, dloCurves))
            Next
        End Sub
    End Class
End Namespace
