Option Strict On

Imports EltaVex.Drawing.DrawingElements
Imports System.Diagnostics
Imports EltaVex.Drawing.Geometry

Namespace Decorators

   ''' <summary>
   ''' Base for the gothic-lite decorators. It builds the bar outlines in grid coordinates and draws
   ''' them in blue; each subclass picks the grid bounds and clips the outlines to the DLO curves.
   ''' </summary>
   Friend MustInherit Class GothicLites
      Inherits DecoratorComponent

#Region "Construction"

      Public Sub New(ByVal innerComponent As DecoratorComponent)

         MyBase.New(innerComponent)

      End Sub

#End Region 'Construction

#Region "Methods"

      ' Loop through the horizontal cell separators and create vertical undulations
      Protected Shared Function CreateGothicLites(ByVal litesWide As Integer,
                                                  ByVal litesHigh As Integer,
                                                  ByVal barWidth As Double,
                                                  ByVal gridBounds As RectangleF) _
                                        As List(Of Curve)

         ' Returns bar edges rather than bars: each bar becomes two curves barWidth apart. Both
         ' counts must be at least 1 because the divisions below use them. For 3 wide by 3 high
         ' the list holds 4 horizontal edges, 4 vertical edges and 12 arcs, which is 20 curves.
         Debug.Assert(litesWide > 0, "litesWide > 0")
         Debug.Assert(litesHigh > 0, "litesHigh > 0")

         ' This will be the segments of the sacrificial lamb sash to which the
         ' gothic lites will be clipped
         Dim gothicLiteSegments As New List(Of Curve)

         ' Create the intersections
         Dim topPoints() As PointF
         Dim bottomPoints() As PointF
         ' Straight edges run MARGIN past the grid so that clipping to the DLO outline trims them
         ' at the edge instead of leaving them short of it.
         Const MARGIN As Double = 1.0

         ' Create a new undulating line for each barStartCoord
         Dim undulation As CircleSegment

         ' Break out the vertical gothic lites on the same vertical grid as the muntins
         Dim horizOffset As Double
         Dim vertOffset As Double
         Dim barCoord As Double
         Dim gothicLiteHeight As Double
         Dim gothicLiteWidth As Double
         Dim radExpansion As Double
         Dim i As Integer
         Dim j As Integer

         ' Fraction of cell height that vertical gothic lites will cover
         gothicLiteHeight = gridBounds.Bottom + ((litesHigh - 1) *
                                             gridBounds.Height / (litesHigh + 1))

         '---------------------------
         ' Create horizontal lites
         vertOffset = gridBounds.Height / (litesHigh + 1)
         ' The height is split into litesHigh + 1 equal rows, giving litesHigh - 1 horizontal
         ' bars, and gothicLiteHeight always equals the position of the last one. For Height 100
         ' and litesHigh 3, vertOffset is 25, the bars sit at Bottom + 25 and Bottom + 50, and
         ' gothicLiteHeight is Bottom + 50. With litesHigh 1 no bar is made and gothicLiteHeight
         ' is Bottom.
         For i = 0 To litesHigh - 2

            horizOffset = gridBounds.Bottom + ((i + 1) * vertOffset)

            gothicLiteSegments.Add(New LineSegment(gridBounds.Left - MARGIN,
                                          horizOffset - (barWidth / 2),
                                          gridBounds.Right + MARGIN,
                                          horizOffset - (barWidth / 2)))

            gothicLiteSegments.Add(New LineSegment(gridBounds.Left - MARGIN,
                                          horizOffset + (barWidth / 2),
                                          gridBounds.Right + MARGIN,
                                          horizOffset + (barWidth / 2)))

         Next i

         '---------------------------
         ' Create vertical lites
         horizOffset = gridBounds.Width / litesWide

         ' From here horizOffset holds the column width, Width / litesWide, and no longer a bar
         ' position; the point arrays below depend on this. The litesWide - 1 vertical bars run
         ' only from gothicLiteHeight to MARGIN past Bottom, the part the arcs do not cover.
         For i = 0 To litesWide - 2

            barCoord = gridBounds.Left + ((i + 1) * horizOffset)

            gothicLiteSegments.Add(New LineSegment(barCoord - (barWidth / 2),
                                          gothicLiteHeight,
                                          barCoord - (barWidth / 2),
                                          gridBounds.Bottom - MARGIN))

            gothicLiteSegments.Add(New LineSegment(barCoord + (barWidth / 2),
                                          gothicLiteHeight,
                                          barCoord + (barWidth / 2),
                                          gridBounds.Bottom - MARGIN))

         Next i

         ' Create the intersections
         ReDim topPoints(litesWide)
         ' ReDim takes an upper bound, so both arrays hold litesWide + 1 column edges, with index
         ' 0 at Left and index litesWide at Right.
         ReDim bottomPoints(litesWide)

         ' Save the top and bottom points to use later when creating drawing path
         For i = 0 To litesWide
            ' Top points lie on the grid top and bottom points on gothicLiteHeight, so the arcs
            ' fill the band between the grid top and the last horizontal bar.
            topPoints(i) = New PointF(gridBounds.Left + ((i) * horizOffset),
                                      gridBounds.Top)

            bottomPoints(i) = New PointF(gridBounds.Left + ((i) * horizOffset),
                                         gothicLiteHeight)

         Next i

         ' Create a new undulating line for each barStartCoord
         If horizOffset > (2 * vertOffset) Then
            ' The radius is five times the larger of the column width and two rows. A width of 30
            ' with rows of 25 gives 5 × 50 = 250. Every arc shares this radius, so all columns
            ' curve alike.
            radExpansion = horizOffset * 2 * 2.5
         Else
            radExpansion = (vertOffset * 2) * 2.5
         End If

         Dim sacrificialStart As New PointF
         Dim sacrificialEnd As New PointF

         ' Each column gets two crossing diagonals, each drawn as a bar with two concentric edge
         ' arcs. The arc built on the diagonal is used only for its Center. The edges use radius
         ' radExpansion ∓ barWidth / 2, and XFromY recomputes their ends at the diagonal's end
         ' heights so they stop on the same lines.
         For j = 0 To litesWide - 1

            ' Draw the circles that the muntin lines intersect on
            undulation = New CircleSegment(topPoints(j),
                                           bottomPoints(j + 1),
                                           radExpansion,
                                           True)
            ' Expand the sacrificial lambs
            sacrificialStart.Y = bottomPoints(j + 1).Y
            sacrificialStart.X = CircleSegment.XFromY(undulation.Center,
                                                      radExpansion - (barWidth / 2),
                                                      sacrificialStart.Y,
                                                      False)
            sacrificialEnd.Y = topPoints(j).Y
            sacrificialEnd.X = CircleSegment.XFromY(undulation.Center,
                                                    radExpansion - (barWidth / 2),
                                                    sacrificialEnd.Y,
                                                    False)
            gothicLiteSegments.Add(New CircleSegment(sacrificialStart,
                                                     sacrificialEnd,
                                                     radExpansion - (barWidth / 2),
                                                     True))

            undulation = New CircleSegment(topPoints(j),
                                           bottomPoints(j + 1),
                                           radExpansion,
                                           True)
            ' Expand the sacrificial lambs
            sacrificialStart.Y = bottomPoints(j + 1).Y
            sacrificialStart.X = CircleSegment.XFromY(undulation.Center,
                                                      radExpansion + (barWidth / 2),
                                                      sacrificialStart.Y,
                                                      False)
            sacrificialEnd.Y = topPoints(j).Y
            sacrificialEnd.X = CircleSegment.XFromY(undulation.Center,
                                                    radExpansion + (barWidth / 2),
                                                    sacrificialEnd.Y,
                                                    False)
            gothicLiteSegments.Add(New CircleSegment(sacrificialStart,
                                                      sacrificialEnd,
                                                      radExpansion + (barWidth / 2),
                                                      True))

            ' This diagonal runs from bottom-left to top-right and passes True to every XFromY
            ' call where the first diagonal passes False; both edges of a diagonal use the same
            ' flag.
            undulation = New CircleSegment(bottomPoints(j),
                                           topPoints(j + 1),
                                           radExpansion,
                                           True)
            ' Expand the sacrificial lambs
            sacrificialStart.Y = topPoints(j + 1).Y
            sacrificialStart.X = CircleSegment.XFromY(undulation.Center,
                                                      radExpansion - (barWidth / 2),
                                                      sacrificialStart.Y,
                                                      True)
            sacrificialEnd.Y = bottomPoints(j).Y
            sacrificialEnd.X = CircleSegment.XFromY(undulation.Center,
                                                    radExpansion - (barWidth / 2),
                                                    sacrificialEnd.Y,
                                                    True)
            gothicLiteSegments.Add(New CircleSegment(sacrificialStart,
                                                     sacrificialEnd,
                                                     radExpansion - (barWidth / 2),
                                                     True))

            undulation = New CircleSegment(bottomPoints(j),
                                           topPoints(j + 1),
                                           radExpansion, True)
            ' Expand the sacrificial lambs
            sacrificialStart.Y = topPoints(j + 1).Y
            sacrificialStart.X = CircleSegment.XFromY(undulation.Center,
                                                      radExpansion + (barWidth / 2),
                                                      sacrificialStart.Y,
                                                      True)
            sacrificialEnd.Y = bottomPoints(j).Y
            sacrificialEnd.X = CircleSegment.XFromY(undulation.Center,
                                                    radExpansion + (barWidth / 2),
                                                    sacrificialEnd.Y,
                                                    True)
            gothicLiteSegments.Add(New CircleSegment(sacrificialStart,
                                                     sacrificialEnd,
                                                     radExpansion + (barWidth / 2),
                                                     True))
         Next j

         ' Each column adds four arcs, so with litesWide of 1 or more the list is never empty.
         Debug.Assert(gothicLiteSegments.Count > 0)
         Return gothicLiteSegments

      End Function

      ''' <summary>
      ''' Draws in opaque blue and then puts back the caller's colour, so later drawing on the
      ''' surface keeps its own colour.
      ''' </summary>
      Protected Shared Sub DrawGothicLites(ByVal surface As IDraw,
                                           ByVal drawingPath As List(Of Curve))

         ' Give the surface a different color to draw with
         Const LOOK_LIVE_COLOR As Integer = 255
         Dim oldColor As System.Drawing.Color = surface.ForeColor
         Dim line As Curve

         surface.ForeColor = System.Drawing.Color.FromArgb(0, 0, LOOK_LIVE_COLOR)

         For Each line In drawingPath
            line.Draw(surface)
         Next line

         surface.ForeColor = oldColor

      End Sub 'DrawGothicLites

#End Region 'Methods

   End Class 'GothicLites

   ''' <summary>
   ''' Registered for gothic-lite bars on polygon DLOs. The clipped path is built once in the
   ''' constructor and reused by every Draw.
   ''' </summary>
   <BarType(BarTypes.GothicLites, DLO.DLOTypes.Polygon)> _
   Friend Class GothicLitesPolygon
      Inherits GothicLites

#Region "Member Variables"

      ' The drawing path for the Lines
      Private m_drawingPath As New List(Of Curve)

#End Region 'Member Variables

#Region "Construction"

      Public Sub New(ByVal innerComponent As DecoratorComponent)

         MyBase.New(innerComponent)

         ' Create the smaller sash based on the vertices of this one so self 
         ' variable is bounded by the actual muntin grid so the trapezoid window
         ' occurrs in the proper position on the grid
         CreateLines(innerComponent.DLOInfo)

      End Sub 'New

#End Region 'Construction

#Region "Methods"

      ''' <summary>
      ''' The inner component is drawn first so the bars appear over it.
      ''' </summary>
      Public Overrides Sub Draw(ByVal surface As IDraw)

         MyBase.Component.Draw(surface)
         DrawGothicLites(surface, m_drawingPath)

      End Sub 'Draw

      Private Sub CreateLines(ByVal info As DrawingElementInfo.DLOInfo)

         ' Get all the points in the DLO
         Dim dloPoints As List(Of Curve) = MyBase.DLOCurves

         ' Get the bounds of the polygon
         Dim left As Double = Double.MaxValue
         Dim right As Double = Double.MinValue
         Dim top As Double = Double.MaxValue
         Dim bottom As Double = Double.MinValue
         ' The grid is fitted to the polygon's own segments, not to Bounds. For Each converts each
         ' element, so a DLO curve of any other type throws InvalidCastException. At least one
         ' segment is needed, or the Max/Min start values reach the rectangle unchanged.
         For Each line As LineSegment In dloPoints
            With line
               left = Math.Min(left, Math.Min(.P0.X, .P1.X))
               right = Math.Max(right, Math.Max(.P0.X, .P1.X))
               top = Math.Min(top, Math.Min(.P0.Y, .P1.Y))
               bottom = Math.Max(bottom, Math.Max(.P0.Y, .P1.Y))
            End With
         Next

         Dim dloBounds As New RectangleF(left, top, right - left, bottom - top)

         ' Get the curves that will be used as the clip polygon for the 
         ' gothic lites
         Dim gothicLiteSegments As List(Of Curve) =
            GothicLites.CreateGothicLites(info.LitesWide,
                                          info.LitesHigh,
                                          info.BarWidth,
                                          dloBounds)

         ' Now clip the curves to the polygon to create the gothic lites
         For Each segment As Curve In gothicLiteSegments
            ' Each clipped result is added, so the path keeps one entry per generated curve.
            m_drawingPath.Add(Calc.ClipCurveToPolygon(segment, dloPoints))
         Next

      End Sub 'CreateLines

#End Region 'Methods

   End Class 'GothicLitesPolygon

   ''' <summary>
   ''' The rectangle variant lays the grid out on Bounds but still clips against the DLO curves.
   ''' </summary>
   <BarType(BarTypes.GothicLites, DLO.DLOTypes.Rectangle)> _
   Friend Class GothicLitesRectangle
      Inherits GothicLites

#Region "Member Variables"

      ' The drawing path for the Lines
      Private m_drawingPath As New List(Of Curve)

#End Region 'Member Variables

#Region "Construction"

      Public Sub New(ByVal innerComponent As DecoratorComponent)

         MyBase.New(innerComponent)
         CreateLines(innerComponent.DLOInfo)

      End Sub 'New

#End Region 'Construction

#Region "Methods"

      Public Overrides Sub Draw(ByVal surface As IDraw)

         MyBase.Component.Draw(surface)
         DrawGothicLites(surface, m_drawingPath)

      End Sub 'Draw

      Private Sub CreateLines(ByVal info As DrawingElementInfo.DLOInfo)

         Dim gothicLiteSegments As List(Of Curve) =
            GothicLites.CreateGothicLites(info.LitesWide,
                                          info.LitesHigh,
                                          info.BarWidth,
                                          Bounds)

         ' There is a chance that a line created for the cell splits may
         ' fall outside the polygon of the DLO and have to be clipped to
         ' remain within the DLO 
         ' (This should only happen when missions procreate)
         Dim dloLines As List(Of Curve) = MyBase.DLOCurves

         For Each segment As Curve In gothicLiteSegments
            m_drawingPath.Add(EltaVex.Drawing.Geometry.Calc.ClipCurveToPolygon(segment, dloLines))
         Next

      End Sub 'CreateLines

#End Region 'Methods

   End Class 'GothicLitesRectangle

End Namespace 'EltaVex.Drawing.Decorators
