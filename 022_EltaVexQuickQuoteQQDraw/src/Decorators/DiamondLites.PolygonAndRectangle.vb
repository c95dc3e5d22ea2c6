' Diamond-lite bar decorators for polygon and rectangle lites. Each builds its bar lines once, in
' the constructor, from LitesWide, LitesHigh and BarWidth over a rectangle. It clips every line to
' the lite's border curves and keeps the result; Draw then draws the wrapped component with the
' stored lines over it. The rectangle form uses Bounds as its rectangle, and the polygon form uses
' the bounding box of its border.
Imports EltaVex.QuickQuote.QQDraw.DLO
Imports EltaVex.QuickQuote.QQDraw.Drawings
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.Geometry

Namespace Decorators

  <BarType(BarType.DiamondLites, DLOType.Polygon)> _
  Friend Class DiamondLitesPolygon
    Inherits DiamondLites

    Private _DrawingPath As New EltaVex.QuickQuote.QQDraw.Geometry.Curves

    Public Sub New(ByVal innerComponent As DrawingElements.DecoratorComponent)
      MyBase.New(innerComponent)
      CreateLines(innerComponent.DLOInfo)
    End Sub

    Public Overrides Sub Draw(ByVal surface As IDraw)
      Me.Component.Draw(surface)
      DiamondLites.DrawDiamondLites(surface, _DrawingPath)
    End Sub

    Private Sub CreateLines(ByVal liteInfo As DLOInfo)
      ' Every border curve must be a LineSegment or the loop cast throws. The start values let the
      ' first segment set all four extremes; e.g. segments (0,0)-(10,0), (10,0)-(5,8) and
      ' (5,8)-(0,0) give a box at (0,0) sized 10 by 8.
      Dim borderCurves As Curves = MyBase.DLOCurves
      Dim leftMost As Double = Double.MaxValue
      Dim rightMost As Double = Double.MinValue
      Dim topMost As Double = Double.MaxValue
      Dim bottomMost As Double = Double.MinValue
      For Each segment As LineSegment In borderCurves
        leftMost = Math.Min(leftMost, Math.Min(segment.P0.X, segment.P1.X))
        rightMost = Math.Max(rightMost, Math.Max(segment.P0.X, segment.P1.X))
        topMost = Math.Min(topMost, Math.Min(segment.P0.Y, segment.P1.Y))
        bottomMost = Math.Max(bottomMost, Math.Max(segment.P0.Y, segment.P1.Y))
      Next

      Dim rect As New RectangleF(leftMost, topMost, rightMost - leftMost, bottomMost - topMost)
      Dim lines() As LineSegment = DiamondLites.CreateDiamondLites(liteInfo.LitesWide, liteInfo.LitesHigh, liteInfo.BarWidth, rect)
      For Each line As LineSegment In lines
        _DrawingPath.Add(Calc.ClipCurveToPolygon(line, borderCurves))
      Next
    End Sub
  End Class

  <BarType(BarType.DiamondLites, DLOType.Rectangle)> _
  Friend Class DiamondLitesRectangle
    Inherits DiamondLites

    Private _DrawingPath As New EltaVex.QuickQuote.QQDraw.Geometry.Curves

    Public Sub New(ByVal innerComponent As DrawingElements.DecoratorComponent)
      MyBase.New(innerComponent)
      CreateLines(innerComponent.DLOInfo)
    End Sub

    Public Overrides Sub Draw(ByVal surface As IDraw)
      Me.Component.Draw(surface)
      DiamondLites.DrawDiamondLites(surface, _DrawingPath)
    End Sub

    Private Sub CreateLines(ByVal liteInfo As DLOInfo)
      ' Lines span Bounds and are then clipped to the border curves, as in the polygon form.
      Dim lines() As LineSegment = DiamondLites.CreateDiamondLites(liteInfo.LitesWide, liteInfo.LitesHigh, liteInfo.BarWidth, MyBase.Bounds)
      Dim borderCurves As Curves = MyBase.DLOCurves
      For Each line As LineSegment In lines
        _DrawingPath.Add(Calc.ClipCurveToPolygon(line, borderCurves))
      Next
    End Sub
  End Class

End Namespace
