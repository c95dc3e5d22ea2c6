' Builds and draws a half-arch unit with three glass openings: an arched pane over a horizontal
' seam, and two rectangular panes side by side below that seam. Initialize first builds the
' outline, which is an arc plus three straight edges whose high end sits on the right or left per
' HorizontalOrientation. CreateOpenings then reads that arc from drawingPath to shape the openings
' into dloList. Draw paints the openings before the outline. The seam height comes from
' ShoulderHeight, and the pane sizes come from the Top, BottomLeft and BottomRight DLOInfo
' entries.
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.Geometry
Imports EltaVex.QuickQuote.QQDraw.DLO
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.Drawings

Namespace Drawings
   <DrawingTypeAttribute(DrawingType.ArcHalf2H1W2W)> _
   Friend NotInheritable Class ArcHalf2H1W2W
      Inherits Component

      Private Const thisDrawingType As DrawingType = DrawingType.ArcHalf2H1W2W
      ''' <summary>
      ''' Glass openings filled by CreateOpenings; Draw paints them before the outline.
      ''' </summary>
      Private dloList As ComponentCollection
      ''' <summary>
      ''' Closed outline whose element 0 is the arc that CreateOpenings offsets inward.
      ''' </summary>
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
      ''' Only a standalone unit sets the surface extents to its Bounds; as a mull component it
      ''' leaves them to the caller. Openings go first so the outline edges paint over them.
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

      Protected Sub CreateOpenings(componentInfo As ComponentInfo, dloPositions() As DLOPosition)
         Dim seam1Plumb As Double
         Dim seam2Bottom As LineSegment
         Dim dloInfoTop As DLOInfo
         Dim dloInfoBottomLeft As DLOInfo
         Dim dloInfoBottomRight As DLOInfo

         Dim seamPoints() As PointF
         Dim sp() As PointF
         Dim fw As Double = componentInfo.FramingWidth
         Dim mw As Double = componentInfo.MullionWidth
         Dim arcPath As CircleSegment
         Dim archCL As CircleSegment

         Dim dloRect As RectangleF
         Dim dloSash As LineSegment
         Dim left_arch_rect As RectangleF
         Dim right_arch_rect As RectangleF
         Dim sp_temp As PointF

         dloInfoTop = componentInfo.DLOInfoCollection(DLOPosition.Top)
         dloInfoBottomLeft = componentInfo.DLOInfoCollection(DLOPosition.BottomLeft)
         dloInfoBottomRight = componentInfo.DLOInfoCollection(DLOPosition.BottomRight)

         ReDim sp(2)
         arcPath = drawingPath(0)
         ' Concentric circle one framing width inside the outline arc, giving the inner edge of
         ' the frame that the top pane follows.
         archCL = New CircleSegment(arcPath.Center, arcPath.Radius - fw)
         ' Seam centre line is ShoulderHeight plus half the mullion above the bottom edge; bottom
         ' 0, shoulder 40 and mullion 2 give 41.
         seam1Plumb = Bounds.Bottom + componentInfo.ShoulderHeight + mw / 2
         seam2Bottom = New LineSegment(Bounds.Left, seam1Plumb, Bounds.Right, seam1Plumb)
         ' The full-width seam line crosses the inner circle on both sides of its centre, so two
         ' crossings come back.
         seamPoints = Calc.LineCircleSegmentIntersection(seam2Bottom, archCL, False, False)
         ' The branch follows the outline arc's StartAngle. The first branch runs the pane from
         ' the seam crossing up to the inner arc at Right - fw. The other runs from the inner arc
         ' at Left + fw down to the seam crossing.
         If arcPath.StartAngle > 1 Then
            ' Keep the crossing that lies inside the unit, not its mirror beyond the right edge.
            If seamPoints(0).X < Bounds.Right Then
               sp(0) = seamPoints(0)
            Else
               sp(0) = seamPoints(1)
            End If
            dloSash = New LineSegment(Bounds.Right - fw, Bounds.Bottom, Bounds.Right - fw, Bounds.Top)
            sp(1) = Calc.LineCircleSegmentIntersection(dloSash, archCL, True, False)(0)
            ' The third corner sits on the inner side of the frame at the seam height, so the pane
            ' closes with one vertical and one horizontal edge.
            sp(2) = New PointF(Bounds.Right - fw, sp(0).Y)
         Else
            dloSash = New LineSegment(Bounds.Left + fw, Bounds.Bottom, Bounds.Left + fw, Bounds.Top)
            sp(0) = Calc.LineCircleSegmentIntersection(dloSash, archCL, True, False)(0)
            ' Likewise keep the crossing to the right of the left edge.
            If seamPoints(0).X > Bounds.Left Then
               sp(1) = seamPoints(0)
            Else
               sp(1) = seamPoints(1)
            End If
            sp(2) = New PointF(Bounds.Left + fw, sp(1).Y)
         End If
         ' Order the crossings by X so the chord length below stays positive whatever order the
         ' intersection returned them in.
         If seamPoints(0).X > seamPoints(1).X Then
            sp_temp = seamPoints(0)
            seamPoints(0) = seamPoints(1)
            seamPoints(1) = sp_temp
         End If
         ' The chord is symmetric about the centre on the unit edge, so half of it less the frame
         ' is the glass width. Crossings at 4 and 68 with a frame of 2 give 30.
         right_arch_rect = New RectangleF(sp(0).X, sp(2).Y, (seamPoints(1).X - seamPoints(0).X) / 2 - fw, Bounds.Top - fw - seam1Plumb)
         Dim dloArchCurves(2) As Curve
         ' Closed path: inner arc from sp(0) to sp(1), then straight edges from sp(1) to sp(2) and
         ' back to sp(0).
         dloArchCurves(0) = New CircleSegment(sp(0), sp(1), archCL.Radius, True)
         dloArchCurves(1) = New LineSegment(sp(1), sp(2))
         dloArchCurves(2) = New LineSegment(sp(2), sp(0))

         Dim dloArchPath As Curves = New Curves(dloArchCurves)

         dloList.Add(DrawingElement.CreateDLO(DLOType.ArcExtended, right_arch_rect, dloArchPath, dloInfoTop))

         ' Bottom-left pane width is its opening width less the side frame and half the mullion.
         ' Its height runs from the bottom frame to one mullion width below the seam. Opening
         ' width 50, fw 3, mw 2, seam 41 and bottom 0 give width 46 and height 36.
         dloRect = New RectangleF(Bounds.Left + fw, Bounds.Bottom + fw, dloInfoBottomLeft.OpeningWidth - fw - mw / 2, seam1Plumb - Bounds.Bottom - mw - fw)
         dloList.Add(DrawingElement.CreateDLO(DLOType.Rectangle, dloRect, dloInfoBottomLeft))
         ' The bottom-right pane starts one mullion width past the left pane's right edge and is
         ' sized the same way from its own opening width.
         left_arch_rect = New RectangleF(Bounds.Left + fw + dloRect.Width + mw, Bounds.Bottom + fw, dloInfoBottomRight.OpeningWidth - fw - mw / 2, seam1Plumb - Bounds.Bottom - mw - fw)
         dloList.Add(DrawingElement.CreateDLO(DLOType.Rectangle, left_arch_rect, dloInfoBottomRight))
      End Sub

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
         ' The outline must exist before CreateOpenings, which reads drawingPath(0), and dloList
         ' must be created before anything is added to it.
         CreateOutline(componentInfo)
         dloList = New ComponentCollection
         Debug.Assert(componentInfo.DrawingType = DrawingType.ArcHalf2H1W2W)
         CreateOpenings(componentInfo, {DLOPosition.Top, DLOPosition.Center, DLOPosition.Bottom})
      End Sub

   End Class
End Namespace
