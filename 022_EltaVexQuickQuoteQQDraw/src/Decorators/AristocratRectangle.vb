' Decorates a rectangular lite with the aristocrat bar pattern: the wrapped component draws first,
' then blue line pairs go over it in the same coordinates as Bounds. Bar and border widths are
' copied once from the inner component's DLOInfo when the decorator is built. Each axis is handled
' on its own: a short span gets one centred pair of lines, and a longer span gets a pair inset by
' the border width at each end. When the other span is long enough too, short stubs at its middle
' bridge the border strip.
Imports EltaVex.QuickQuote.QQDraw.DLO
Imports EltaVex.QuickQuote.QQDraw.Drawings
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.Geometry

Namespace Decorators
<BarType(BarType.Aristocrat, DLOType.Rectangle)> _
Friend Class AristocratRectangle
  Inherits DecoratorComponent

  ''' <summary>
  ''' barWidth is the gap between the two lines of a bar; borderWidth is how far the outer bars sit
  ''' in from the edges.
  ''' </summary>
  Dim barWidth, borderWidth As Double

  Public Overrides Sub Draw(ByVal Surface As IDraw)
    Me.Component.Draw(Surface)
    With Surface
      ' Saved and restored at the end; without the restore, later drawing on the same surface
      ' would stay blue.
      Dim savedColor As System.Drawing.Color = .ForeColor
      .ForeColor = System.Drawing.Color.FromArgb(0, 0, 255)

      Dim x, y, w, h As Double

      x = Me.Bounds.X + borderWidth
      y = Me.Bounds.Y + borderWidth
      w = Me.Bounds.Width - 2 * borderWidth
      h = Me.Bounds.Height - 2 * borderWidth

      'draw vertical bars
      If Me.Bounds.Width < (2 * 0.2) / 0.0254 Then
        ' Width under (2 * 0.2) / 0.0254, about 15.75, gives one centred bar; e.g. X 0, width 10
        ' and barWidth 2 give lines at x 4 and 6.
        Surface.DrawLine(Me.Bounds.X + Me.Bounds.Width / 2 - Me.barWidth / 2, Me.Bounds.Y, Me.Bounds.X + Me.Bounds.Width / 2 - Me.barWidth / 2, Me.Bounds.Y + Me.Bounds.Height)
        Surface.DrawLine(Me.Bounds.X + Me.Bounds.Width / 2 + Me.barWidth / 2, Me.Bounds.Y, Me.Bounds.X + Me.Bounds.Width / 2 + Me.barWidth / 2, Me.Bounds.Y + Me.Bounds.Height)
      Else
        ' E.g. X 0, width 40, borderWidth 5 and barWidth 2 give x 5 and w 30, so lines fall at 5,
        ' 7, 33 and 35.
        Surface.DrawLine(x, Me.Bounds.Y, x, Me.Bounds.Y + Me.Bounds.Height)
        Surface.DrawLine(x + Me.barWidth, Me.Bounds.Y, x + Me.barWidth, Me.Bounds.Y + Me.Bounds.Height)
        Surface.DrawLine(x + w, Me.Bounds.Y, x + w, Me.Bounds.Y + Me.Bounds.Height)
        Surface.DrawLine(x + w - Me.barWidth, Me.Bounds.Y, x + w - Me.barWidth, Me.Bounds.Y + Me.Bounds.Height)

        If Me.Bounds.Height >= 1.4 / 0.0254 Then
          ' Only when Height is at least 1.4 / 0.0254, about 55.12: stubs at mid-height run from
          ' each side edge across the border strip to the nearest inset bar.
          Surface.DrawLine(Me.Bounds.X, Me.Bounds.Y + Me.Bounds.Height / 2 + Me.barWidth / 2, x, Me.Bounds.Y + Me.Bounds.Height / 2 + Me.barWidth / 2)
          Surface.DrawLine(Me.Bounds.X, Me.Bounds.Y + Me.Bounds.Height / 2 - Me.barWidth / 2, x, Me.Bounds.Y + Me.Bounds.Height / 2 - Me.barWidth / 2)

          Surface.DrawLine(x + w, Me.Bounds.Y + Me.Bounds.Height / 2 + Me.barWidth / 2, Me.Bounds.X + Me.Bounds.Width, Me.Bounds.Y + Me.Bounds.Height / 2 + Me.barWidth / 2)
          Surface.DrawLine(x + w, Me.Bounds.Y + Me.Bounds.Height / 2 - Me.barWidth / 2, Me.Bounds.X + Me.Bounds.Width, Me.Bounds.Y + Me.Bounds.Height / 2 - Me.barWidth / 2)
        End If
      End If

      'draw horizontal bars
      If Me.Bounds.Height < (2 * 0.2) / 0.0254 Then
        Surface.DrawLine(Me.Bounds.X, Me.Bounds.Y + Me.Bounds.Height / 2 - Me.barWidth / 2, Me.Bounds.X + Me.Bounds.Width, Me.Bounds.Y + Me.Bounds.Height / 2 - Me.barWidth / 2)
        Surface.DrawLine(Me.Bounds.X, Me.Bounds.Y + Me.Bounds.Height / 2 + Me.barWidth / 2, Me.Bounds.X + Me.Bounds.Width, Me.Bounds.Y + Me.Bounds.Height / 2 + Me.barWidth / 2)
      Else
        ' E.g. Y 0, height 40, borderWidth 5 and barWidth 2 give lines at 5, 7, 33 and 35.
        Surface.DrawLine(Me.Bounds.X, y, Me.Bounds.X + Me.Bounds.Width, y)
        Surface.DrawLine(Me.Bounds.X, y + Me.barWidth, Me.Bounds.X + Me.Bounds.Width, y + Me.barWidth)
        Surface.DrawLine(Me.Bounds.X, y + h, Me.Bounds.X + Me.Bounds.Width, y + h)
        Surface.DrawLine(Me.Bounds.X, y + h - Me.barWidth, Me.Bounds.X + Me.Bounds.Width, y + h - Me.barWidth)

        If Me.Bounds.Width >= 1.4 / 0.0254 Then
          ' This mirrors the vertical case: with Width at least about 55.12, stubs at mid-width
          ' run from the top and bottom edges across the border strip to the inset bars.
          Surface.DrawLine(Me.Bounds.X + Me.Bounds.Width / 2 - Me.barWidth / 2, Me.Bounds.Y, Me.Bounds.X + Me.Bounds.Width / 2 - Me.barWidth / 2, y)
          Surface.DrawLine(Me.Bounds.X + Me.Bounds.Width / 2 + Me.barWidth / 2, Me.Bounds.Y, Me.Bounds.X + Me.Bounds.Width / 2 + Me.barWidth / 2, y)

          Surface.DrawLine(Me.Bounds.X + Me.Bounds.Width / 2 - Me.barWidth / 2, y + h, Me.Bounds.X + Me.Bounds.Width / 2 - Me.barWidth / 2, Me.Bounds.Y + Me.Bounds.Height)
          Surface.DrawLine(Me.Bounds.X + Me.Bounds.Width / 2 + Me.barWidth / 2, y + h, Me.Bounds.X + Me.Bounds.Width / 2 + Me.barWidth / 2, Me.Bounds.Y + Me.Bounds.Height)
        End If
      End If

      .ForeColor = savedColor
    End With
  End Sub

  ''' <summary>
  ''' CreateBars calls this through reflection with innerComponent as the only argument, so the
  ''' signature must stay a single DecoratorComponent.
  ''' </summary>
  Public Sub New(ByVal innerComponent As DrawingElements.DecoratorComponent)
    MyBase.New(innerComponent)
    Me.barWidth = innerComponent.DLOInfo.BarWidth
    Me.borderWidth = innerComponent.DLOInfo.BorderWidth
  End Sub
End Class
End Namespace
