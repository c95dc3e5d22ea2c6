' Adds diamond-pattern bars to a rectangular element. Lines from the base class are laid over the
' element's Bounds and clipped to its outline once at construction, then drawn over the inner
' component on each Draw.
Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.DLO

Namespace Decorators
   <BarType(BarTypes.DiamondLites, EltaVex.Drawing.DLO.DLOTypes.Rectangle)> _
   Friend Class DiamondLitesRectangle
      Inherits DiamondLites

      Private m_drawingPath As New List(Of Curve)

      Public Sub New(ByVal innerComponent As DecoratorComponent)
         MyBase.New(innerComponent)

         CreateLines(innerComponent.DLOInfo)
      End Sub

      Public Overrides Sub Draw(ByVal surface As IDraw)
         Component.Draw(surface)

         DrawDiamondLites(surface, m_drawingPath)
      End Sub

      Private Sub CreateLines(ByVal dloInfo As DrawingElementInfo.DLOInfo)
         ' Unlike the polygon variant, Bounds is used as it stands rather than measured from the
         ' outline's end points.
         Dim lines() As LineSegment = CreateDiamondLites(dloInfo.LitesWide, dloInfo.LitesHigh, dloInfo.BarWidth, Me.Bounds)
         Dim dloCurves As List(Of Curve) = Me.DLOCurves
         For Each Line As LineSegment In lines
            m_drawingPath.Add(Calc.ClipCurveToPolygon(Line, dloCurves))
         Next
      End Sub

   End Class
End Namespace
