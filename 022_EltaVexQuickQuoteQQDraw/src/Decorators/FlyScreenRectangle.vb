' Applies the fly-screen mark to a rectangular outline. The segments are built once at
' construction from the full Bounds, clipped to the outline curves, and drawn over the inner
' component.
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.Geometry

Namespace Decorators

    <BarTypeAttribute(BarType.FlyScreen, DLO.DLOType.Rectangle)>
    Friend Class FlyScreenRectangle
        Inherits FlyScreen

        Private _DrawingPath As New Curves

        Public Sub New(innerComponent As DecoratorComponent)
            MyBase.New(innerComponent)

            CreateLines(innerComponent.DLOInfo)
        End Sub

        Public Overrides Sub Draw(surface As IDraw)
            Component.Draw(surface)

            DrawFlyScreen(surface, _DrawingPath)
        End Sub

        Private Sub CreateLines(dloInfo As DrawingElementInfo.DLOInfo)
            Dim screenLines As LineSegment() = CreateFlyScreen(Bounds)
            Dim dloCurves As Curves = Me.DLOCurves
            Dim horiz As LineSegment

            For Each horiz In screenLines
                ' Only the parts of each fixed segment that fall inside the outline curves are
                ' kept.
                _DrawingPath.Add(Calc.ClipCurveToPolygon(horiz, dloCurves))
            Next
        End Sub
    End Class
End Namespace
