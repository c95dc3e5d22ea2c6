' Decorators that draw the wrapped component and then overlay pairs of parallel blue lines,
' barWidth apart, on its shape. The shared base builds the lines for a polygon and paints any line
' set in blue. The polygon variant gets its lines from that builder. The rectangle variant places
' pairs along each side or centerline chosen by the border flags. Both work out their lines once
' in the constructor and keep them in _DrawingPath, which Draw replays after the inner component.
Option Explicit On
Option Strict On

Imports EltaVex.QuickQuote.QQDraw.DLO
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.Geometry

Namespace Decorators
Friend MustInherit Class PrairieLites
  Inherits DecoratorComponent

  Public Sub New(ByVal innerComponent As DecoratorComponent)
    MyBase.New(innerComponent)
  End Sub

  ''' <summary>
  ''' Builds two lines per polygon edge, so a 4-edge polygon yields 8 lines. Every curve in
  ''' polygonCurves must be a LineSegment or DirectCast throws.
  ''' </summary>
  Protected Shared Function CreatePrairieLites(ByVal polygonCurves As Curves, ByVal borderWidth As Double, ByVal barWidth As Double, ByVal area As RectangleF) As Curves
    Dim i As Integer

    ' An upper bound of Count*2-1 gives exactly two slots per edge. An empty polygon gives a
    ' zero-length array, which trips the assert below in debug builds.
    Dim extractedLines(polygonCurves.Count * 2 - 1) As Curve
    i = 0


    ' Midpoint of the area, used as the reference point for each parallel offset: area (0,0,10,20)
    ' gives center (5,10).
    Dim center As PointF = New PointF(area.X + area.Width / 2.0, area.Y + area.Height / 2.0)


    Dim lineSeg As LineSegment

    For Each currentCurveInPolygon As Curve In polygonCurves
      lineSeg = Calc.LineParallelPointDistance(DirectCast(currentCurveInPolygon, LineSegment), center, borderWidth)
      ' The offset copy is lengthened by 1000 before clipping, so the clip against the polygon,
      ' not the edge's own length, decides where the line ends.
      lineSeg = Calc.ExtendLine(lineSeg, 1000)
      ' The clip result must itself be a LineSegment for this cast to succeed.
      extractedLines(i) = DirectCast(Calc.ClipCurveToPolygon(lineSeg, polygonCurves), LineSegment)
      i += 1
      ' The second line of the pair sits barWidth further out: borderWidth 2 and barWidth 1 give
      ' offsets 2 and 3.
      lineSeg = Calc.LineParallelPointDistance(DirectCast(currentCurveInPolygon, LineSegment), center, borderWidth + barWidth)
      lineSeg = Calc.ExtendLine(lineSeg, 1000)
      extractedLines(i) = DirectCast(Calc.ClipCurveToPolygon(lineSeg, polygonCurves), LineSegment)
      i += 1

    Next

    System.Diagnostics.Debug.Assert(extractedLines.Length > 0)

    Return New Curves(extractedLines)
  End Function

  ''' <summary>
  ''' Switches the surface to pure blue for the lines, then restores the previous ForeColor so later
  ''' drawing on the same surface keeps its color.
  ''' </summary>
  Protected Shared Sub DrawPrairieLites(ByVal surface As IDraw, ByVal drawingPath As Curves)
    Dim tempFg As System.Drawing.Color = surface.ForeColor

    surface.ForeColor = System.Drawing.Color.FromArgb(0, 0, 255)

    For Each pathCurve As Curve In drawingPath
      pathCurve.Draw(surface)
    Next
    surface.ForeColor = tempFg

  End Sub


End Class

<BarType(BarType.Prairie, DLOType.Polygon)> _
Friend Class PrairieLitesPolygon
  Inherits PrairieLites

  Private _DrawingPath As Curves

  Public Sub New(ByVal innerComponent As DecoratorComponent)
    MyBase.New(innerComponent)
    Me._DrawingPath = New Curves
    ' The lines depend on DLOInfo as it stands now; later changes to it are not picked up.
    Me.CreateLines(innerComponent.DLOInfo)
  End Sub

  Public Overrides Sub Draw(ByVal surface As IDraw)
    ' The component draws first so the lines land on top of it.
    Me.Component.Draw(surface)
    DrawPrairieLites(surface, Me._DrawingPath)
  End Sub

  Private Sub CreateLines(ByVal info As DLOInfo)
    Dim polygonCurves As Curves = Me.DLOCurves
    Dim poly As RectangleF
    ' The min values start at MaxValue and the max values at MinValue, so the first segment's
    ' coordinates replace them.
    Dim minX As Double = Double.MaxValue
    Dim maxX As Double = Double.MinValue
    Dim minY As Double = Double.MaxValue
    Dim maxY As Double = Double.MinValue
    For Each segment As LineSegment In polygonCurves
      minX = Math.Min(minX, Math.Min(segment.P0.X, segment.P1.X))
      maxX = Math.Max(maxX, Math.Max(segment.P0.X, segment.P1.X))
      minY = Math.Min(minY, Math.Min(segment.P0.Y, segment.P1.Y))
      maxY = Math.Max(maxY, Math.Max(segment.P0.Y, segment.P1.Y))
    Next
    ' The bounding box of all endpoints: x ranging from 2 to 8 gives X 2 and Width 6.
    poly = New RectangleF(minX, minY, maxX - minX, maxY - minY)

    Me._DrawingPath = PrairieLites.CreatePrairieLites(polygonCurves, info.BorderWidth, info.BarWidth, poly)
  End Sub

End Class


<BarType(BarType.Prairie, DLOType.Rectangle)> _
Friend Class PrairieLitesRectangle
  Inherits PrairieLites

  Private _DrawingPath As Curves

  Public Sub New(ByVal innerComponent As DecoratorComponent)
    MyBase.New(innerComponent)
    Me._DrawingPath = New Curves
    Me.CreateLines(innerComponent.DLOInfo)
  End Sub


  Public Overrides Sub Draw(ByVal surface As IDraw)
    Me.Component.Draw(surface)
    DrawPrairieLites(surface, Me._DrawingPath)
  End Sub

  Private Sub CreateLines(ByVal info As DLOInfo)

    ' Positions come from the component's bounds, moved in by BorderWidth. Adding to Bottom and
    ' subtracting from Top moves inward only when Top is greater than Bottom.
    Dim bottom As Double = Me.Component.Bounds.Bottom + info.BorderWidth
    Dim left As Double = Me.Component.Bounds.Left + info.BorderWidth
    Dim right As Double = Me.Component.Bounds.Right - info.BorderWidth
    Dim top As Double = Me.Component.Bounds.Top - info.BorderWidth
    ' Each border flag adds its own pair independently. The lines span the full Me.Bounds.
    If (Me.DLOInfo.DLOBorder And DLOBorders.Left) <> 0 Then
      Me._DrawingPath.Add(New LineSegment(left, Me.Bounds.Top, left, Me.Bounds.Bottom))
      Me._DrawingPath.Add(New LineSegment(left + info.BarWidth, Me.Bounds.Top, left + info.BarWidth, Me.Bounds.Bottom))

    End If

    If (Me.DLOInfo.DLOBorder And DLOBorders.Right) <> 0 Then
      Me._DrawingPath.Add(New LineSegment(right, Me.Bounds.Top, right, Me.Bounds.Bottom))
      Me._DrawingPath.Add(New LineSegment(right - info.BarWidth, Me.Bounds.Top, right - info.BarWidth, Me.Bounds.Bottom))
    End If
    If (Me.DLOInfo.DLOBorder And DLOBorders.Bottom) <> 0 Then
      Me._DrawingPath.Add(New LineSegment(Me.Bounds.Left, bottom, Me.Bounds.Right, bottom))
      ' The second line of each side pair is BarWidth further from the edge than the first.
      Me._DrawingPath.Add(New LineSegment(Me.Bounds.Left, bottom + info.BarWidth, Me.Bounds.Right, bottom + info.BarWidth))
    End If

    If (Me.DLOInfo.DLOBorder And DLOBorders.Top) <> 0 Then
      Me._DrawingPath.Add(New LineSegment(Me.Bounds.Left, top, Me.Bounds.Right, top))
      Me._DrawingPath.Add(New LineSegment(Me.Bounds.Left, top - info.BarWidth, Me.Bounds.Right, top - info.BarWidth))
    End If


    If (Me.DLOInfo.DLOBorder And DLOBorders.CenterVert) <> 0 Then
      ' The pair straddles the midpoint, half a BarWidth on each side: left 0, right 10 and
      ' BarWidth 2 give lines at 4 and 6.
      Dim centerVert As Double = (Me.Component.Bounds.Left + Me.Component.Bounds.Right) / 2.0
      Me._DrawingPath.Add(New LineSegment(centerVert - info.BarWidth / 2.0, Me.Bounds.Top, centerVert - info.BarWidth / 2.0, Me.Bounds.Bottom))
      Me._DrawingPath.Add(New LineSegment(centerVert + info.BarWidth / 2.0, Me.Bounds.Top, centerVert + info.BarWidth / 2.0, Me.Bounds.Bottom))
    End If

    If (Me.DLOInfo.DLOBorder And DLOBorders.CenterHorz) <> 0 Then
      Dim centerHorz As Double = (Me.Component.Bounds.Top + Me.Component.Bounds.Bottom) / 2.0
      Me._DrawingPath.Add(New LineSegment(Me.Bounds.Left, centerHorz - info.BarWidth / 2.0, Me.Bounds.Right, centerHorz - info.BarWidth / 2.0))
      Me._DrawingPath.Add(New LineSegment(Me.Bounds.Left, centerHorz + info.BarWidth / 2.0, Me.Bounds.Right, centerHorz + info.BarWidth / 2.0))
    End If

  End Sub

End Class
End Namespace
