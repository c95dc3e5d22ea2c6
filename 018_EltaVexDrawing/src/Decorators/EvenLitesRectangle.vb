' Adds evenly spaced bars to a rectangular element. Edges are laid over the element's Bounds,
' clipped to its outline once at construction, and drawn in blue over the inner component on each
' Draw.
Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.DLO

Namespace Decorators
   <BarType(BarTypes.EvenLites, EltaVex.Drawing.DLO.DLOTypes.Rectangle)> _
    Friend Class EvenLitesRectangle
      Inherits EvenLites

      Private m_drawingPath As New List(Of Curve)

      Public Sub New(ByVal innerComponent As DecoratorComponent)
         MyBase.New(innerComponent)

         CreateLines(innerComponent.DLOInfo)
      End Sub

      Public Overrides Sub Draw(ByVal surface As IDraw)
         Component.Draw(surface)

         DrawEvenLites(surface, m_drawingPath)
      End Sub

      Private Sub CreateLines(ByVal dloInfo As DrawingElementInfo.DLOInfo)
         ' Bounds is used directly here, unlike the polygon variant, which measures the outline
         ' itself.
         Dim lines() As LineSegment = CreateEvenLites(dloInfo.LitesWide, dloInfo.LitesHigh, dloInfo.BarWidth, Bounds)
         Dim dloCurves As List(Of Curve) = Me.DLOCurves
         For Each Line As LineSegment In lines
            m_drawingPath.Add(Calc.ClipCurveToPolygon(Line, dloCurves))
         Next

      End Sub

   End Class
End Namespace
