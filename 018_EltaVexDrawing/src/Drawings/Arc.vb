' Builds arch-shaped window components for drawing. Each constructor first makes an outline path
' from Bounds: an outer circular arc closed by straight lines. It then fills a list of DLO child
' elements laid out inside an inner arc one framing width in from that outline. The abstract Arc
' base lays out side-by-side openings, using CreateOpenings for upright components and
' CreateOpeningsDown for inverted ones; its sealed subclasses only choose which DLOPositions keys
' to pass, in left-to-right order. Arc1W2H instead stacks an arched top opening over a rectangular
' bottom one, and every Draw paints the openings before the outline.
Option Strict On
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.DLO

Namespace Drawings
  ''' <summary>
  ''' Holds the outline path and the opening list as private state. Both are created in Arc's own
  ''' constructor, before any subclass constructor body runs, so the subclass's call to
  ''' CreateOpenings or CreateOpeningsDown finds m_drawingPath(0) already holding the outer
  ''' CircleSegment.
  ''' </summary>
  Public MustInherit Class Arc
    Inherits EltaVex.Drawing.DrawingElements.Component

    ''' <summary>
    ''' Runs the Component setup and then Initialize; CreateOutline reads Bounds, so it works from
    ''' whatever MyBase.New has left there.
    ''' </summary>
    Protected Sub New(componentInfo As ComponentInfo)
      MyBase.New(componentInfo)
      Initialize(componentInfo)
    End Sub

    Protected Sub New(x As Double, y As Double, componentInfo As ComponentInfo)
      MyBase.New(x, y, componentInfo)
      Initialize(componentInfo)
    End Sub

    ''' <summary>
    ''' Openings are drawn first and the outline curves last, so the frame line is painted over the
    ''' edges of the glass.
    ''' </summary>
    Public Overrides Sub Draw(Surface As IDraw)
      ' When IsMullComponent is True the surface extents are left untouched and only the curves
      ' are drawn.
      If Not IsMullComponent Then
        Surface.SetDrawingExtents(Me.Bounds)
      End If

      For Each dlo As Component In m_dloList
        dlo.Draw(Surface)
      Next
      For Each curve As Curve In m_drawingPath
        curve.Draw(Surface)
      Next
    End Sub

    ''' <summary>
    ''' Lays out the openings of an upright arch. The base line sits one framing width above
    ''' Bounds.Bottom, and one vertical line is placed on each side of every mullion. Each line is
    ''' clipped where it meets the inner arc, and each opening becomes a four-point shape. Arrays
    ''' are sized from DLOInfoCollection.Count while dloPositions is indexed up to that count, so
    ''' dloPositions needs at least that many entries.
    ''' </summary>
    Protected Sub CreateOpenings(componentInfo As ComponentInfo, dloPositions As DLOPositions())
      Dim framingWidth As Double = componentInfo.FramingWidth
      Dim mullionWidth As Double = componentInfo.MullionWidth
      Dim outline As CircleSegment = DirectCast(m_drawingPath(0), CircleSegment)
      ' Shares the outline's centre with a radius reduced by framingWidth, so every opening top
      ' follows a curve parallel to the frame.
      Dim innerArc As New CircleSegment(outline.Center, outline.Radius - framingWidth)

      ' create line at base of DLOs and find intersection with arc:
      Dim lineY As Double = Bounds.Bottom + framingWidth
      Dim lineAtDLOBase As New LineSegment(Bounds.Left, lineY, Bounds.Right, lineY)

      ' The result is indexed at 0 and 1, so this relies on the full-width base line crossing the
      ' inner arc at two points, one near each side.
      Dim dloArcIntersections As List(Of PointF) = Calc.LineCircleSegmentIntersection(lineAtDLOBase, innerArc, True)
      ' ensure return points are in ascending order:
      If dloArcIntersections(0).X > dloArcIntersections(1).X Then
        Dim holdPoint As PointF = dloArcIntersections(0)
        dloArcIntersections(0) = dloArcIntersections(1)
        dloArcIntersections(1) = holdPoint
      End If

      ' Slot i of the left array holds the left edge of opening i, and slot i of the right array
      ' its right edge; separators between openings fill the inner slots.
      Dim leftDLOSeparatorLines(componentInfo.DLOInfoCollection.Count - 1) As LineSegment
      Dim rightDLOSeparatorLines(componentInfo.DLOInfoCollection.Count - 1) As LineSegment
      ' create a reference line for left-most DLO:
      leftDLOSeparatorLines(0) = New LineSegment(dloArcIntersections(0), dloArcIntersections(0))
      Dim cumulativeOpeningWidth As Double = Bounds.Left
      For i As Integer = 0 To componentInfo.DLOInfoCollection.Count - 2
        ' Widths are summed in dloPositions order, so that array must list openings left to right.
        ' Sums start at Bounds.Left. For example, Left 0, widths 30 and 40 and mullion 2 put the
        ' first opening's right edge at X 29, the second's left edge at 31, and the next pair at
        ' 69 and 71.
        cumulativeOpeningWidth += componentInfo.DLOInfoCollection(dloPositions(i)).OpeningWidth
        ' Each separator runs from the base line up to Bounds.Top, tall enough to pass the inner
        ' arc. P0 is its base end, and P1 is replaced by the arc crossing in the next loop.
        leftDLOSeparatorLines(i + 1) = New LineSegment((cumulativeOpeningWidth + 0.5 * mullionWidth), lineY, (cumulativeOpeningWidth + 0.5 * mullionWidth), Me.Bounds.Top)
        ' Sits half a mullion to the left of the running sum, so adjacent openings stay one
        ' mullion width apart.
        rightDLOSeparatorLines(i) = New LineSegment((cumulativeOpeningWidth - 0.5 * mullionWidth), lineY, (cumulativeOpeningWidth - 0.5 * mullionWidth), Me.Bounds.Top)
      Next
      ' create a reference line for right-most DLO:
      rightDLOSeparatorLines(componentInfo.DLOInfoCollection.Count - 1) = New LineSegment(dloArcIntersections(1), dloArcIntersections(1))

      ' find intersection point for each of the lines above & arc
      For i As Integer = 0 To leftDLOSeparatorLines.Length - 1
        ' The first left line and the last right line are the zero-length reference lines already
        ' on the arc, so they are skipped; with a single opening, both of its lines are skipped.
        ' Every other line gets its top end moved to its first crossing with the inner arc.
        If i > 0 Then
          leftDLOSeparatorLines(i).P1 = Calc.LineCircleSegmentIntersection(leftDLOSeparatorLines(i), innerArc, True)(0)
        End If
        If i < leftDLOSeparatorLines.Length - 1 Then
          rightDLOSeparatorLines(i).P1 = Calc.LineCircleSegmentIntersection(rightDLOSeparatorLines(i), innerArc, True)(0)
        End If
      Next

      ' now ready to create DLOs:
      For dloIndex As Integer = 0 To leftDLOSeparatorLines.Length - 1
        ' create polygon boundary:
        Dim points As PointF() = New PointF(3) {}
        ' Points run top-left, top-right, bottom-right, bottom-left. On the outermost openings,
        ' one top point equals the matching bottom point.
        points(0) = leftDLOSeparatorLines(dloIndex).P1
        points(1) = rightDLOSeparatorLines(dloIndex).P1
        points(2) = rightDLOSeparatorLines(dloIndex).P0
        points(3) = leftDLOSeparatorLines(dloIndex).P0
        Dim curves As List(Of Curve)
        ' With one opening, both edges are reference lines, so points(0) equals points(3) and
        ' points(1) equals points(2). The shape is therefore just the arc and one base line.
        If leftDLOSeparatorLines.Length - 1 = 0 Then
          Dim curveArray As Curve() = New Curve(1) {}
          ' special case:
          curveArray(0) = New CircleSegment(points(0), points(1), innerArc.Radius, True)
          curveArray(1) = New LineSegment(points(2), points(3))
          curves = New List(Of Curve)(curveArray)
        Else
          ' With several openings, each shape is the arc top plus three lines, even when one side
          ' line has zero length on an outer opening.
          Dim curveArray As Curve() = New Curve(3) {}
          curveArray(0) = New CircleSegment(points(0), points(1), innerArc.Radius, True)
          curveArray(1) = New LineSegment(points(1), points(2))
          curveArray(2) = New LineSegment(points(2), points(3))
          curveArray(3) = New LineSegment(points(3), points(0))
          curves = New List(Of Curve)(curveArray)
        End If

        Dim dloInfo As DLOInfo = componentInfo.DLOInfoCollection(dloPositions(dloIndex))
        ' Every opening receives the same rectangle: Bounds shrunk by framingWidth on each side.
        ' Its true outline comes from the curves.
        m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.ArcExtended, RectangleF.Inflate(Bounds, -framingWidth, -framingWidth), curves, dloInfo))
      Next
    End Sub

    ''' <summary>
    ''' Mirrors CreateOpenings for an arch whose curve hangs below its flat side. The base line lies
    ''' one framing width below Bounds.Top, and separators run from Bounds.Bottom up to that line.
    ''' Here it is P0, the Bounds.Bottom end, that is moved onto the inner arc. Unlike the upright
    ''' case, each opening gets its own rectangle, and the curve list changes with the opening's
    ''' position.
    ''' </summary>
    Protected Sub CreateOpeningsDown(componentInfo As ComponentInfo, dloPositions() As DLOPositions)
      Dim framingWidth As Double = componentInfo.FramingWidth
      Dim mullionWidth As Double = componentInfo.MullionWidth
      Dim outline As CircleSegment = DirectCast(m_drawingPath(0), CircleSegment)
      Dim innerArc As New CircleSegment(outline.Center, outline.Radius - framingWidth)

      ' create line at base of DLOs and find intersection with arc:
      Dim lineY As Double = Bounds.Top - framingWidth
      Dim lineAtDLOBase As New LineSegment(Bounds.Left, lineY, Bounds.Right, lineY)

      Dim dloArcIntersections As List(Of PointF) = Calc.LineCircleSegmentIntersection(lineAtDLOBase, innerArc, True)
      ' ensure return points are in ascending order:
      If dloArcIntersections(0).X > dloArcIntersections(1).X Then
        Dim holdPoint As PointF = dloArcIntersections(0)
        dloArcIntersections(0) = dloArcIntersections(1)
        dloArcIntersections(1) = holdPoint
      End If

      Dim leftDLOSeparatorLines(componentInfo.DLOInfoCollection.Count - 1) As LineSegment
      Dim rightDLOSeparatorLines(componentInfo.DLOInfoCollection.Count - 1) As LineSegment
      ' create a reference line for left-most DLO:
      leftDLOSeparatorLines(0) = New LineSegment(dloArcIntersections(0), dloArcIntersections(0))
      Dim cumulativeOpeningWidth As Double = Bounds.Left
      For i As Integer = 0 To componentInfo.DLOInfoCollection.Count - 2
        cumulativeOpeningWidth += componentInfo.DLOInfoCollection(dloPositions(i)).OpeningWidth
        leftDLOSeparatorLines(i + 1) = New LineSegment((cumulativeOpeningWidth + 0.5 * mullionWidth), Bounds.Bottom, (cumulativeOpeningWidth + 0.5 * mullionWidth), lineY)
        rightDLOSeparatorLines(i) = New LineSegment((cumulativeOpeningWidth - 0.5 * mullionWidth), Bounds.Bottom, (cumulativeOpeningWidth - 0.5 * mullionWidth), lineY)
      Next
      ' create a reference line for right-most DLO:
      rightDLOSeparatorLines(componentInfo.DLOInfoCollection.Count - 1) = New LineSegment(dloArcIntersections(1), dloArcIntersections(1))

      ' find intersection point for each of the lines above & arc
      For i As Integer = 0 To leftDLOSeparatorLines.Length - 1
        If i > 0 Then
          leftDLOSeparatorLines(i).P0 = Calc.LineCircleSegmentIntersection(leftDLOSeparatorLines(i), innerArc, True)(0)
        End If
        If i < leftDLOSeparatorLines.Length - 1 Then
          rightDLOSeparatorLines(i).P0 = Calc.LineCircleSegmentIntersection(rightDLOSeparatorLines(i), innerArc, True)(0)
        End If
      Next

      ' now ready to create DLOs:
      Dim dloW, dloX, dloY, dloH As Double
      For dloIndex As Integer = 0 To leftDLOSeparatorLines.Length - 1
        ' create polygon boundary:
        Dim points As PointF() = New PointF(3) {}
        points(0) = leftDLOSeparatorLines(dloIndex).P1
        points(1) = rightDLOSeparatorLines(dloIndex).P1
        points(2) = rightDLOSeparatorLines(dloIndex).P0
        points(3) = leftDLOSeparatorLines(dloIndex).P0
        Dim curves As List(Of Curve)
        ' Single opening: all four points lie on the base-line crossings. The rectangle starts one
        ' framing width in from the left and spans the distance between the two crossings.
        If leftDLOSeparatorLines.Length - 1 = 0 Then
          ' special case:
          Dim curveArray As Curve() = New Curve(1) {}
          curveArray(0) = New CircleSegment(points(0), points(1), innerArc.Radius, False)
          curveArray(1) = New LineSegment(points(2), points(3))
          curves = New List(Of Curve)(curveArray)
          dloX = Bounds.Left + framingWidth
          dloY = Bounds.Bottom + framingWidth
          dloW = points(1).X - points(0).X
          dloH = Bounds.Height - (2 * framingWidth)
        Else
          ' First of several: points(0) and points(3) are both the left crossing, so the shape is
          ' three curves. These are an arc down to the right edge's arc point, a line up to the
          ' base line, and a line back along it.
          If dloIndex = 0 Then
            ' special case:
            Dim curveArray As Curve() = New Curve(2) {}
            curveArray(0) = New CircleSegment(points(0), points(2), innerArc.Radius, False)
            curveArray(1) = New LineSegment(points(2), points(1))
            curveArray(2) = New LineSegment(points(1), points(0))
            curves = New List(Of Curve)(curveArray)
            dloX = points(0).X
            dloY = Bounds.Bottom + framingWidth
            ' For example, a left crossing at X 8 and a first separator meeting the arc at X 40
            ' give a width of 32.
            dloW = points(2).X - points(0).X
            dloH = Bounds.Height - (2 * framingWidth)
          Else
            ' Middle opening: the arc joins the two arc-side points (2 and 3), and three straight
            ' lines close it. The rectangle runs from the left separator's arc point to the right
            ' one's.
            If dloIndex >= 1 AndAlso leftDLOSeparatorLines.Length >= 2 AndAlso dloIndex < leftDLOSeparatorLines.Length - 1 Then
              ' middle DLO:
              Dim curveArray As Curve() = New Curve(3) {}
              curveArray(0) = New CircleSegment(points(2), points(3), innerArc.Radius, False)
              curveArray(1) = New LineSegment(points(1), points(2))
              curveArray(2) = New LineSegment(points(0), points(1))
              curveArray(3) = New LineSegment(points(3), points(0))
              curves = New List(Of Curve)(curveArray)
              dloX = points(3).X
              dloY = Bounds.Bottom + framingWidth
              dloW = points(2).X - points(3).X
              dloH = Bounds.Height - (2 * framingWidth)
            Else
              ' last DLO:
              Dim curveArray As Curve() = New Curve(2) {}
              curveArray(0) = New CircleSegment(points(1), points(3), innerArc.Radius, False)
              curveArray(1) = New LineSegment(points(3), points(0))
              curveArray(2) = New LineSegment(points(0), points(1))
              curves = New List(Of Curve)(curveArray)
              dloX = points(3).X
              dloY = Bounds.Bottom + framingWidth
              dloW = points(1).X - points(0).X
              ' All branches share one vertical extent. With Bounds.Bottom 0, height 60 and
              ' framing 5, every opening rectangle runs from Y 5 with height 50.
              dloH = Bounds.Height - (2 * framingWidth)
            End If
          End If
        End If
        Dim dloInfo As DLOInfo = componentInfo.DLOInfoCollection(dloPositions(dloIndex))
        Dim drRecord As New RectangleF(dloX, dloY, dloW, dloH)
        m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.ArcExtended, drRecord, curves, dloInfo))
      Next
    End Sub

    ''' <summary>
    ''' Builds the outline from three points: the two base corners and the midpoint of the opposite
    ''' edge as the apex. For example, Left 0 and Width 100 put the apex at X 50. The arc goes from
    ''' points(0) to points(2), and a straight line closes it back to points(0).
    ''' </summary>
    Private Sub CreateOutline(componentInfo As ComponentInfo)
      Dim points As PointF() = New PointF(2) {}
      Dim outerArcDown As Boolean
      ' When inverted, the base moves to Bounds.Top, the apex to Bounds.Bottom, and the arc
      ' direction flag flips to False.
      If componentInfo.VerticalOrientation = VerticalOrientations.Down Then
        ' component is positioned upside-down:
        points(0) = New PointF(Bounds.Right, Bounds.Top)
        points(1) = New PointF(Bounds.Left + Bounds.Width / 2, Bounds.Bottom)
        points(2) = New PointF(Bounds.Left, Bounds.Top)
        outerArcDown = False
      Else
        ' normal orientation (ie. component is right side up):
        points(0) = New PointF(Bounds.Left, Bounds.Bottom)
        points(1) = New PointF(Bounds.Left + Bounds.Width / 2, Bounds.Top)
        points(2) = New PointF(Bounds.Right, Bounds.Bottom)
        outerArcDown = True
      End If

      ' create draw path:
      Dim outerArcRadius As Double = CircleSegment.RadiusFromPoints(points(0), points(1), points(2))

      ' The arc must stay at index 0, because both opening methods cast m_drawingPath(0) to
      ' CircleSegment.
      m_drawingPath = New List(Of Curve)(2)

      m_drawingPath.Add(New CircleSegment(points(0), points(2), outerArcRadius, outerArcDown))
      m_drawingPath.Add(New LineSegment(points(2), points(0)))
    End Sub

    ''' <summary>
    ''' The outline is built before the opening list so that subclass code running afterwards can
    ''' read the arc. The list is created empty here and filled only by CreateOpenings or
    ''' CreateOpeningsDown.
    ''' </summary>
    Private Sub Initialize(componentInfo As ComponentInfo)
      CreateOutline(componentInfo)
      m_dloList = New List(Of Component)
    End Sub

    Private m_dloList As List(Of Component)
    Private m_drawingPath As List(Of Curve)
  End Class

  ''' <summary>
  ''' A single opening keyed by Center that fills the whole arch.
  ''' </summary>
  <DrawingType(DrawingTypes.Arc1W)>
  Friend NotInheritable Class Arc1W
    Inherits Arc

    Public Sub New(componentInfo As ComponentInfo)
      MyBase.New(componentInfo)

      Initialize(componentInfo)
    End Sub

    Public Sub New(x As Double, y As Double, componentInfo As ComponentInfo)
      MyBase.New(x, y, componentInfo)

      Initialize(componentInfo)
    End Sub

    Private Const thisDrawingType As DrawingTypes = DrawingTypes.Arc1W
    ''' <summary>
    ''' Being Private, this does not replace Arc.Initialize; by the time it runs, the base
    ''' constructor has already built the outline and the empty list.
    ''' </summary>
    Private Sub Initialize(componentInfo As ComponentInfo)
      ' Debug.Assert is checked only in debug builds; a mismatched DrawingType passes silently in
      ' release.
      Debug.Assert(componentInfo.DrawingType = DrawingTypes.Arc1W)

      If componentInfo.VerticalOrientation = VerticalOrientations.Down Then
        CreateOpeningsDown(componentInfo, New DLOPositions() {DLOPositions.Center})
      Else
        CreateOpenings(componentInfo, New DLOPositions() {DLOPositions.Center})
      End If
    End Sub
  End Class

  ''' <summary>
  ''' Two openings side by side; Left comes before Right because widths are summed in the order
  ''' given.
  ''' </summary>
  <DrawingType(DrawingTypes.Arc2W)>
  Friend NotInheritable Class Arc2W
    Inherits Arc

    Public Sub New(componentInfo As ComponentInfo)
      MyBase.New(componentInfo)

      Initialize(componentInfo)
    End Sub

    Public Sub New(x As Double, y As Double, componentInfo As ComponentInfo)
      MyBase.New(x, y, componentInfo)

      Initialize(componentInfo)
    End Sub

    Private Const thisDrawingType As DrawingTypes = DrawingTypes.Arc2W
    Private Sub Initialize(componentInfo As ComponentInfo)
      Debug.Assert(componentInfo.DrawingType = DrawingTypes.Arc2W)

      If componentInfo.VerticalOrientation = VerticalOrientations.Down Then
        CreateOpeningsDown(componentInfo, New DLOPositions() {DLOPositions.Left, DLOPositions.Right})
      Else
        CreateOpenings(componentInfo, New DLOPositions() {DLOPositions.Left, DLOPositions.Right})
      End If
    End Sub
  End Class

  ''' <summary>
  ''' Three openings summed left to right: Left, Center, Right.
  ''' </summary>
  <DrawingType(DrawingTypes.Arc3W)>
  Friend NotInheritable Class Arc3W
    Inherits Arc

    Public Sub New(componentInfo As ComponentInfo)
      MyBase.New(componentInfo)

      Initialize(componentInfo)
    End Sub

    Public Sub New(x As Double, y As Double, componentInfo As ComponentInfo)
      MyBase.New(x, y, componentInfo)

      Initialize(componentInfo)
    End Sub

    Private Const thisDrawingType As DrawingTypes = DrawingTypes.Arc3W
    Private Sub Initialize(componentInfo As ComponentInfo)
      Debug.Assert(componentInfo.DrawingType = DrawingTypes.Arc3W)

      If componentInfo.VerticalOrientation = VerticalOrientations.Down Then
        CreateOpeningsDown(componentInfo, New DLOPositions() {DLOPositions.Left, DLOPositions.Center, DLOPositions.Right})
      Else
        CreateOpenings(componentInfo, New DLOPositions() {DLOPositions.Left, DLOPositions.Center, DLOPositions.Right})
      End If
    End Sub
  End Class

  ''' <summary>
  ''' Four openings summed left to right: Left, CenterLeft, CenterRight, Right.
  ''' </summary>
  <DrawingType(DrawingTypes.Arc4W)>
  Friend NotInheritable Class Arc4W
    Inherits Arc

    Public Sub New(componentInfo As ComponentInfo)
      MyBase.New(componentInfo)

      Initialize(componentInfo)
    End Sub

    Public Sub New(x As Double, y As Double, componentInfo As ComponentInfo)
      MyBase.New(x, y, componentInfo)

      Initialize(componentInfo)
    End Sub

    Private Const thisDrawingType As DrawingTypes = DrawingTypes.Arc4W
    Private Sub Initialize(componentInfo As ComponentInfo)
      Debug.Assert(componentInfo.DrawingType = DrawingTypes.Arc4W)

      If componentInfo.VerticalOrientation = VerticalOrientations.Down Then
        CreateOpeningsDown(componentInfo, New DLOPositions() {DLOPositions.Left, DLOPositions.CenterLeft, DLOPositions.CenterRight, DLOPositions.Right})
      Else
        CreateOpenings(componentInfo, New DLOPositions() {DLOPositions.Left, DLOPositions.CenterLeft, DLOPositions.CenterRight, DLOPositions.Right})
      End If
    End Sub
  End Class

  ''' <summary>
  ''' Inherits Component directly, not Arc, and keeps its own outline, opening list and Draw. It
  ''' builds only the upright form, since VerticalOrientation is never read.
  ''' </summary>
  <DrawingType(DrawingTypes.Arc1W2H)>
  Friend NotInheritable Class Arc1W2H
    Inherits EltaVex.Drawing.DrawingElements.Component

    Public Sub New(componentInfo As ComponentInfo)
      MyBase.New(componentInfo)

      Initialize(componentInfo)
    End Sub

    Public Sub New(x As Double, y As Double, componentInfo As ComponentInfo)
      MyBase.New(x, y, componentInfo)

      Initialize(componentInfo)
    End Sub

    Public Overrides Sub Draw(Surface As IDraw)
      If Not IsMullComponent Then
        Surface.SetDrawingExtents(Me.Bounds)
      End If

      For Each dlo As Component In m_dloList
        dlo.Draw(Surface)
      Next
      For Each curve As Curve In m_drawingPath
        curve.Draw(Surface)
      Next
    End Sub

    ''' <summary>
    ''' Reads the Top and Bottom entries straight from DLOInfoCollection. The divider sits centred
    ''' on the shoulder line: with Bottom 0, ShoulderHeight 40 and mullion 4, lineY is 42, which is
    ''' the top of the mullion and the base of the arched opening.
    ''' </summary>
    Protected Sub CreateOpenings(componentInfo As ComponentInfo, positions() As DLOPositions)
      Dim framingWidth As Double = componentInfo.FramingWidth
      Dim mullionWidth As Double = componentInfo.MullionWidth
      Dim topDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.Top)
      Dim bottomDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.Bottom)
      Dim outline As CircleSegment = DirectCast(m_drawingPath(0), CircleSegment)
      Dim innerArc As New CircleSegment(outline.Center, outline.Radius - framingWidth)

      ' create line at base of DLOs and find intersection with arc:
      Dim lineY As Double = Bounds.Bottom + componentInfo.ShoulderHeight + mullionWidth / 2
      Dim lineAtDLOBase As New LineSegment(Bounds.Left, lineY, Bounds.Right, lineY)

      Dim dloArcIntersections As List(Of PointF) = Calc.LineCircleSegmentIntersection(lineAtDLOBase, innerArc, True)
      ' ensure return points are in ascending order:
      If dloArcIntersections(0).X > dloArcIntersections(1).X Then
        Dim holdPoint As PointF = dloArcIntersections(0)
        dloArcIntersections(0) = dloArcIntersections(1)
        dloArcIntersections(1) = holdPoint
      End If

      ' now create top DLO (arched):

      Dim dloRectangle As New RectangleF(dloArcIntersections(0).X, dloArcIntersections(0).Y, dloArcIntersections(1).X - dloArcIntersections(0).X, Bounds.Top - framingWidth - lineY)
      Dim curves As Curve() = New Curve(1) {}

      ' The arc and a straight line between the same two crossings close the arched opening with
      ' two curves.
      curves(0) = New CircleSegment(dloArcIntersections(0), dloArcIntersections(1), innerArc.Radius, True)
      curves(1) = New LineSegment(dloArcIntersections(0), dloArcIntersections(1))

      m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.ArcExtended, dloRectangle, New List(Of Curve)(curves), topDLOInfo))

      ' create bottom DLO (rectangular):
      dloRectangle = New RectangleF(Bounds.Left + framingWidth, Bounds.Bottom + framingWidth, Bounds.Width - 2 * framingWidth, lineY - Bounds.Bottom - mullionWidth - framingWidth)
      ' A plain rectangle type, so no curve list is passed.
      m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, dloRectangle, bottomDLOInfo))
    End Sub

    ''' <summary>
    ''' Traces the outline clockwise in five points: the left shoulder, apex, right shoulder, bottom
    ''' right and bottom left. An arc and three lines close it back at the left shoulder.
    ''' </summary>
    Private Sub CreateOutline(componentInfo As ComponentInfo)
      Dim outerArcDown As Boolean
      Dim points As PointF() = New PointF(4) {}
      Dim shoulderHeight As Double = componentInfo.ShoulderHeight
      ' component is right side up:
      points(0) = New PointF(Bounds.Left, Bounds.Bottom + shoulderHeight)
      points(1) = New PointF(Bounds.Left + Bounds.Width / 2, Bounds.Top)
      points(2) = New PointF(Bounds.Right, Bounds.Bottom + shoulderHeight)
      points(3) = New PointF(Bounds.Right, Bounds.Bottom)
      points(4) = New PointF(Bounds.Left, Bounds.Bottom)
      outerArcDown = True

      Dim outerArcRadius As Double = CircleSegment.RadiusFromPoints(points(0), points(1), points(2))
      m_drawingPath = New List(Of Curve)(4)

      m_drawingPath.Add(New CircleSegment(points(0), points(2), outerArcRadius, outerArcDown))
      m_drawingPath.Add(New LineSegment(points(2), points(3)))
      m_drawingPath.Add(New LineSegment(points(3), points(4)))
      m_drawingPath.Add(New LineSegment(points(4), points(0)))
    End Sub

    Private Const thisDrawingType As DrawingTypes = DrawingTypes.Arc1W2H

    ''' <summary>
    ''' Creates the outline first because CreateOpenings casts m_drawingPath(0) to the outer arc,
    ''' then creates the list that CreateOpenings fills.
    ''' </summary>
    Private Sub Initialize(componentInfo As ComponentInfo)
      CreateOutline(componentInfo)

      ' create openings:
      m_dloList = New List(Of Component)
      Debug.Assert(componentInfo.DrawingType = DrawingTypes.Arc1W2H)
      CreateOpenings(componentInfo, New DLOPositions() {DLOPositions.Top, DLOPositions.Bottom})
    End Sub

    Private m_dloList As List(Of Component)
    Private m_drawingPath As List(Of Curve)

  End Class

End Namespace
