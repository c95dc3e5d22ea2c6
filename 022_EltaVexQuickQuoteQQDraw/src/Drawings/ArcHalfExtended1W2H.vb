' Builds and draws a half-arch unit split by a horizontal mullion into an arched upper pane and a
' rectangular lower pane. Initialize builds the outline first, an arc plus three straight edges
' whose high end follows HorizontalOrientation. CreateOpenings then offsets that arc inward, cuts
' it at a seam set by the bottom opening's height, and adds both panes to dloList. Draw paints the
' panes before the outline.
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.Geometry
Imports EltaVex.QuickQuote.QQDraw.DLO
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.Drawings

Namespace Drawings
   <DrawingTypeAttribute(DrawingType.ArcHalfExtended1W2H)> _
   Friend NotInheritable Class ArcHalfExtended1W2H
      Inherits Component

      Private Const thisDrawingType As DrawingType = DrawingType.ArcHalfExtended1W2H
      Private dloList As ComponentCollection
      Private drawingPath As Curves

      Public Sub New(ByVal componentInfo As ComponentInfo)
         MyBase.New(componentInfo)
         Initialize(componentInfo)
      End Sub

      Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
         MyBase.New(x, y, componentInfo)
         Initialize(componentInfo)
      End Sub

      ''' <summary>
      ''' A mull component leaves the extents to the caller; panes are drawn before the outline so
      ''' the frame edges overlay them.
      ''' </summary>
      Public Overrides Sub Draw(Surface As IDraw)
         If Not IsMullComponent Then
            Surface.SetDrawingExtents(Bounds)
         End If
         Dim dloElement As Component
         For Each dloElement In dloList
            dloElement.Draw(Surface)
         Next
         Dim dp As Curve
         For Each dp In drawingPath
            dp.Draw(Surface)
         Next
      End Sub

      ''' <summary>
      ''' Reads the Top and Bottom DLOInfo entries directly and depends on drawingPath(0) already
      ''' holding the outline arc.
      ''' </summary>
      Protected Sub CreateOpenings(componentInfo As ComponentInfo, dloPositions() As DLOPosition)
         Dim dloTop As DLOInfo = componentInfo.DLOInfoCollection(DLOPosition.Top)
         Dim dloBottom As DLOInfo = componentInfo.DLOInfoCollection(DLOPosition.Bottom)

         Dim fw As Double = componentInfo.FramingWidth
         Dim mw As Double = componentInfo.MullionWidth
         Dim seam1Plumb As Double
         Dim leftPlumb As LineSegment
         Dim seam2Bottom As LineSegment
         Dim seam2Plumb As LineSegment
         Dim dloBody As RectangleF
         Dim dloCurves As Curves

         Dim archCL As CircleSegment

         Dim arcRect As RectangleF
         Dim archPath As CircleSegment

         archPath = drawingPath(0)
         ' Circle one framing width inside the outline arc, forming the inner edge of the frame
         ' along the top.
         archCL = New CircleSegment(archPath.Center, archPath.Radius - fw)
         seam2Plumb = New LineSegment(Bounds.Right - fw, Bounds.Bottom, Bounds.Right - fw, Bounds.Top)
         leftPlumb = New LineSegment(Bounds.Left + fw, Bounds.Bottom, Bounds.Left + fw, Bounds.Top)

         ' The seam centre sits the bottom opening's height plus half the mullion above the bottom
         ' edge; bottom 0, height 30 and mullion 4 give 32.
         seam1Plumb = Bounds.Bottom + dloBottom.OpeningHeight + mw / 2
         seam2Bottom = New LineSegment(Bounds.Left, seam1Plumb, Bounds.Right, seam1Plumb)

         Dim p(3) As PointF
         ' The upper corners are where the inner side lines meet the inner arc; the lower corners
         ' are where those lines meet the seam line.
         p(0) = Calc.LineCircleSegmentIntersection(leftPlumb, archCL, True, False)(0)
         p(1) = Calc.LineCircleSegmentIntersection(seam2Plumb, archCL, True, False)(0)
         p(2) = Calc.LineLineIntersection(seam2Plumb, seam2Bottom, False)
         p(3) = Calc.LineLineIntersection(seam2Bottom, leftPlumb, False)
         ' The width spans the two inner side lines, so it equals Bounds.Width - 2 * fw. The
         ' height runs from the seam to the inner top frame.
         arcRect = New RectangleF(p(3).X, p(3).Y, p(1).X - p(0).X, Bounds.Top - fw - seam1Plumb)

         ' Closed path: inner arc across the top, down the right inner side to the seam, along the
         ' seam, and up the left inner side.
         dloCurves = New Curves(
            New CircleSegment(p(0), p(1), archCL.Radius, True),
            New LineSegment(p(1), p(2)),
            New LineSegment(p(2), p(3)),
            New LineSegment(p(3), p(0))
         )
         dloList.Add(DrawingElement.CreateDLO(DLOType.ArcExtended, arcRect, dloCurves, dloTop))
         ' The lower pane spans the inner width and rises from the bottom frame to one mullion
         ' width below the seam. With the numbers above and fw 2 it is 26 high, from 2 to 28, and
         ' a 50-wide unit gives 46 wide.
         dloBody = New RectangleF(Bounds.Left + fw, Bounds.Bottom + fw, Bounds.Width - 2 * fw, seam1Plumb - Bounds.Bottom - mw - fw)
         dloList.Add(DrawingElement.CreateDLO(DLOType.Rectangle, dloBody, dloBottom))
      End Sub

      ''' <summary>
      ''' The arc runs from ShoulderHeight on one edge to the top corner on the other. Its radius
      ''' uses a third point mirrored across the high edge, so the arc is one half of a symmetric
      ''' arch centred on that edge.
      ''' </summary>
      Private Sub CreateOutline(ByRef componentInfo As ComponentInfo)
         Dim ss As Double = componentInfo.ShoulderHeight

         Dim sp As PointF()
         Dim archRadius As Double

         If componentInfo.HorizontalOrientation = HorizontalOrientation.Left Then
            sp = {
               New PointF(Bounds.Left, Bounds.Bottom + ss),
               New PointF(Bounds.Right, Bounds.Top),
               New PointF(Bounds.Right, Bounds.Bottom),
               New PointF(Bounds.Left, Bounds.Bottom)
            }
            archRadius = CircleSegment.RadiusFromPoints(sp(0), sp(1), New PointF(Bounds.Right + Bounds.Width, Bounds.Bottom + ss))
         Else
            sp = {
               New PointF(Bounds.Left, Bounds.Top),
               New PointF(Bounds.Right, Bounds.Bottom + ss),
               New PointF(Bounds.Right, Bounds.Bottom),
               New PointF(Bounds.Left, Bounds.Bottom)
            }
            archRadius = CircleSegment.RadiusFromPoints(New PointF(Bounds.Left - Bounds.Width, Bounds.Bottom + ss), sp(0), sp(1))
         End If
         drawingPath = New Curves(
            New CircleSegment(sp(0), sp(1), archRadius, True),
            New LineSegment(sp(1), sp(2)),
            New LineSegment(sp(2), sp(3)),
            New LineSegment(sp(3), sp(0))
         )
      End Sub

      Private Sub Initialize(ByVal componentInfo As ComponentInfo)
         ' The outline must be built before CreateOpenings reads its arc, and dloList must exist
         ' before panes are added to it.
         CreateOutline(componentInfo)
         dloList = New ComponentCollection
         Debug.Assert(componentInfo.DrawingType = DrawingType.ArcHalfExtended1W2H)
         CreateOpenings(componentInfo, {DLOPosition.Top, DLOPosition.Bottom})
      End Sub

   End Class
End Namespace
