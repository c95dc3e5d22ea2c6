' Applies gothic lites to a rectangular outline, using Bounds directly as the lite box. It clips
' each curve to the outline curves and draws the result over the inner component.
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.Geometry

Namespace Decorators

    <BarTypeAttribute(BarType.GothicLites, DLO.DLOType.Rectangle)>
    Friend Class GothicLitesRectangle
        Inherits GothicLites

        Private _DrawingPath As New Curves


        Public Sub New(innerComponent As DecoratorComponent)
            MyBase.New(innerComponent)

            ' CreateLines runs once in the constructor after the base is set up, so it reads
            ' Bounds and DLOCurves from the base; only CreateLines adds to the stored curves, and
            ' Draw only reads them.
            CreateLines(innerComponent.DLOInfo)
        End Sub

        Public Overrides Sub Draw(surface As IDraw)
            Component.Draw(surface)

            DrawGothicLites(surface, _DrawingPath)
        End Sub

        Private Sub CreateLines(dloInfo As DrawingElementInfo.DLOInfo)
            Dim gothicLites As Curves = CreateGothicLites(dloInfo.LitesWide, dloInfo.LitesHigh, dloInfo.BarWidth,
                                                          Bounds)
            Dim dloCurves As Curves = Me.DLOCurves

            For Each lite As Curve In gothicLites
                ' The overshoot of the vertical bars past Bottom is removed here by the clip
                ' against the outline.
                _DrawingPath.Add(Calc.ClipCurveToPolygon(lite, dloCurves))
            Next
        End Sub
    End Class
End Namespace
