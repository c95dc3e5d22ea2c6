' Draws the fly screen hatch on a rectangular shape. The constructor builds the hatch segments
' from Bounds, clips each one to the shape's curves with Calc.ClipCurveToPolygon and keeps the
' results. Draw paints the wrapped component first and then the clipped hatch over it in blue.
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports EltaVex.Drawing.Geometry

Namespace Decorators
  <BarType(BarTypes.FlyScreen, DLO.DLOTypes.Rectangle)>
  Friend Class FlyScreenRectangle
    Inherits FlyScreen

    Private m_drawingPath As New List(Of Curve)

    'define the constructor

    Public Sub New(ByVal innerComponent As DrawingElements.DecoratorComponent)
      MyBase.New(innerComponent)
      CreateLines(innerComponent.DLOInfo)
    End Sub
#Region "Draw"
    Public Overrides Sub Draw(ByVal surface As IDraw)
      Component.Draw(surface)
      DrawFlyScreen(surface, m_drawingPath)
    End Sub
#End Region
    Private Sub CreateLines(ByVal dloInfo As DrawingElementInfo.DLOInfo)
      Dim currentlines As Geometry.LineSegment() = CreateFlyScreen(Bounds)
      Dim curves As List(Of Curve) = Me.DLOCurves

      For Each line As Geometry.LineSegment In currentlines
        m_drawingPath.Add(Geometry.Calc.ClipCurveToPolygon(line, curves)) 'get the curve intersection from each bar
      Next
    End Sub

  End Class
End Namespace
