' Base for decorators that mark a fly screen with a small hatch of lines in the bottom-left corner
' of a rectangle and draw them in blue. A derived decorator takes the segments from
' CreateFlyScreen and passes its resulting curves to DrawFlyScreen from its Draw.
Imports System.Drawing

Namespace Decorators
  Friend MustInherit Class FlyScreen
    Inherits DrawingElements.DecoratorComponent

    'define the constructor
    Public Sub New(ByVal innerComponent As DrawingElements.DecoratorComponent)
      MyBase.New(innerComponent)
    End Sub
#Region "Create"
    ''' <summary>
    ''' Returns seven segments in a corner square whose side s is a third of the shorter side of
    ''' bounds. lines(0) is the diagonal from (Left, Bottom + s) to (Left + s, Bottom), and the
    ''' other six join points at fifths of s on the diagonal, the bottom edge and the left edge.
    ''' Example: bounds 90 by 150 give s 30, and lines(1) runs from (Left + 6, Bottom + 24) to (Left
    ''' + 0.01, Bottom + 18).
    ''' </summary>
    Protected Shared Function CreateFlyScreen(ByVal bounds As Geometry.RectangleF) As Geometry.LineSegment()
      Dim Sixsided As Integer = 0
      Dim pointSet(9) As Geometry.PointF
      Dim lines(6) As Geometry.LineSegment
      Dim boundsSize As Double

      If bounds.Width <= bounds.Height Then
        boundsSize = bounds.Width / 3
      Else
        boundsSize = bounds.Height / 3
      End If

      ' Zig Zag
      pointSet(0).X = bounds.Left + 0.01
      pointSet(0).Y = bounds.Bottom + boundsSize
      pointSet(1).X = bounds.Left + boundsSize
      pointSet(1).Y = bounds.Bottom

      ' The X and Y offsets of points 2, 4, 6 and 8 sum to s, so these points lie on the diagonal.
      pointSet(2).X = bounds.Left + 1.0 * (boundsSize / 5.0)
      pointSet(2).Y = bounds.Bottom + 4.0 * (boundsSize / 5.0)
      pointSet(3).X = bounds.Left + 0.01
      pointSet(3).Y = bounds.Bottom + 3.0 * (boundsSize / 5.0)

      pointSet(4).X = bounds.Left + 2.0 * (boundsSize / 5.0)
      pointSet(4).Y = bounds.Bottom + 3.0 * (boundsSize / 5.0)
      pointSet(5).X = bounds.Left + 0.01
      pointSet(5).Y = bounds.Bottom + 1.0 * boundsSize / 5.0

      pointSet(6).X = bounds.Left + 3.0 * (boundsSize / 5.0)
      pointSet(6).Y = bounds.Bottom + 2.0 * (boundsSize / 5.0)
      pointSet(7).X = bounds.Left + 1.0 * (boundsSize / 5.0)
      pointSet(7).Y = bounds.Bottom

      pointSet(8).X = bounds.Left + 4 * (boundsSize / 5.0)
      pointSet(8).Y = bounds.Bottom + 1.0 * (boundsSize / 5.0)
      pointSet(9).X = bounds.Left + 3.0 * (boundsSize / 5.0)
      pointSet(9).Y = bounds.Bottom

      'left
      lines(0) = New Geometry.LineSegment(pointSet(0), pointSet(1))

      'down right
      lines(5) = New Geometry.LineSegment(pointSet(9), pointSet(3))
      lines(6) = New Geometry.LineSegment(pointSet(7), pointSet(5))

      'up right
      lines(1) = New Geometry.LineSegment(pointSet(2), pointSet(3))
      lines(2) = New Geometry.LineSegment(pointSet(4), pointSet(5))
      lines(3) = New Geometry.LineSegment(pointSet(6), pointSet(7))
      lines(4) = New Geometry.LineSegment(pointSet(8), pointSet(9))


      Debug.Assert(lines IsNot Nothing)
      Return lines
    End Function
#End Region
#Region "Draw"
    Protected Shared Sub DrawFlyScreen(ByVal surface As IDraw, ByVal drawingPath As List(Of Geometry.Curve))
      ' The surface colour is changed only for these curves and is set back afterwards.
      Dim savedColor As Color = surface.ForeColor
      surface.ForeColor = Color.FromArgb(0, 0, 255)
      For Each curve As Geometry.Curve In drawingPath
        curve.Draw(surface)
      Next
      surface.ForeColor = savedColor
    End Sub
#End Region
  End Class
End Namespace
