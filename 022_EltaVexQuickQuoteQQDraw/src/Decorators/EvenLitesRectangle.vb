' Adds even-lite bars to a rectangular element by laying them over the component's Bounds and
' clipping them to its outline curves once in the constructor. Draw paints them in blue over the
' wrapped component.
Imports EltaVex.QuickQuote.QQDraw.Geometry
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.DLO

Namespace Decorators
    <BarType(BarType.EvenLites, DLOType.Rectangle)> Friend Class EvenLitesRectangle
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
            Dim evenLites As Geometry.LineSegment()

            ' Unlike the polygon case, no bounding box is computed here, because Bounds gives the
            ' area directly.
            evenLites = CreateEvenLites(dloInfo.LitesWide, dloInfo.LitesHigh, dloInfo.BarWidth, Bounds)

            cs = DLOCurves()

            For Each evenLite As Geometry.LineSegment In evenLites
                _DrawingPath.Add(Calc.ClipCurveToPolygon(evenLite, cs))
            Next
        End Sub
    End Class
End Namespace
