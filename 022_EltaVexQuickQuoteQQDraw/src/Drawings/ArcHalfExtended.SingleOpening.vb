' Builds and draws a half-arch unit holding one arched glass opening. Initialize builds the
' outline, an arc plus three straight edges whose high end follows HorizontalOrientation. It then
' insets one opening from that arc by the framing width and stores it in dloList. Draw paints the
' opening first and the outline over it.
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.Geometry
Imports EltaVex.QuickQuote.QQDraw.DLO
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.Drawings

Namespace Drawings
   <DrawingTypeAttribute(DrawingType.ArcHalfExtended)> _
   Friend NotInheritable Class ArcHalfExtended
      Inherits Component

      Private Const thisDrawingType As DrawingType = DrawingType.ArcHalfExtended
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
      ''' Extents are set only for a standalone unit; openings are drawn before the outline so the
      ''' frame edges land on top.
      ''' </summary>
      Public Overrides Sub Draw(ByVal Surface As IDraw)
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
      ''' Offsets the outline arc inward by sashWidth and clips it between the two inner side lines,
      ''' so the pane follows the arc at a constant frame depth. drawingPath must already hold the
      ''' outline.
      ''' </summary>
      Private Function CreateCenterDLO(ByVal dloInfo As DLOInfo, ByVal sashWidth As Double) As Component
         Dim sp(3) As PointF              ' Array of start points
         Dim dloPath As Curves            ' DloInfo path
         Dim archCL As CircleSegment      ' Center Line Arc Segment
         Dim dloSash As LineSegment       ' Sash line segment
         Dim archPath As CircleSegment    ' Curve Segment of the Arch

         archPath = drawingPath(0)
         archCL = New CircleSegment(archPath.Center, archPath.Radius - sashWidth)
         dloSash = New LineSegment(Bounds.Left + sashWidth, Bounds.Bottom, Bounds.Left + sashWidth, Bounds.Top)
         ' The inner side line meets the inner arc inside the unit; the first returned point
         ' becomes an upper corner.
         sp(0) = Calc.LineCircleSegmentIntersection(dloSash, archCL, True, False)(0)
         dloSash = New LineSegment(Bounds.Right - sashWidth, Bounds.Bottom, Bounds.Right - sashWidth, Bounds.Top)
         sp(1) = Calc.LineCircleSegmentIntersection(dloSash, archCL, True, False)(0)
         ' Bottom corners sit one sashWidth in from the side and bottom edges.
         sp(2) = New PointF(Bounds.Right - sashWidth, Bounds.Bottom + sashWidth)
         sp(3) = New PointF(Bounds.Left + sashWidth, Bounds.Bottom + sashWidth)
         dloPath = New Curves(
            New CircleSegment(sp(0), sp(1), archCL.Radius, True),
            New LineSegment(sp(1), sp(2)),
            New LineSegment(sp(2), sp(3)),
            New LineSegment(sp(3), sp(0))
         )
         ' Inflating by a negative amount shrinks each side by sashWidth: bounds 60 wide with
         ' sashWidth 3 give a rectangle 54 wide.
         Return DrawingElement.CreateDLO(DLOType.ArcExtended, RectangleF.Inflate(Bounds, -sashWidth, -sashWidth), dloPath, dloInfo)
      End Function

      ''' <summary>
      ''' For Left orientation the arc rises from ShoulderHeight on the left edge to the top-right
      ''' corner. The third point given for the radius mirrors the low end across the right edge, so
      ''' left 0, width 40 and shoulder 25 give (80, 25). That makes the arc one half of a symmetric
      ''' arch; Right orientation mirrors this across the left edge.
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
         ' In debug builds this catches a ComponentInfo meant for another drawing type before any
         ' geometry is built from it.
         Debug.Assert(componentInfo.DrawingType = DrawingType.ArcHalfExtended)
         CreateOutline(componentInfo)
         dloList = New ComponentCollection
         ' The single opening takes the Center DLOInfo and uses the framing width as its inset.
         dloList.Add(CreateCenterDLO(componentInfo.DLOInfoCollection(DLOPosition.Center), componentInfo.FramingWidth))
      End Sub

   End Class
End Namespace
