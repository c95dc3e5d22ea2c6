Option Strict On

Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.Geometry
Imports System.Diagnostics

Namespace Decorators

   ''' <summary>
   ''' Base for the louvre decorators. Only litesHigh is used; the column count plays no part.
   ''' </summary>
   Friend MustInherit Class Louvres
      Inherits DecoratorComponent

#Region "Construction"

      Public Sub New(ByVal innerComponent As DecoratorComponent)

         MyBase.New(innerComponent)

      End Sub 'New

#End Region 'Construction

#Region "Methods"

      ' Loop through the horizontal cell separators and create vertical undulations
      Protected Shared Function CreateLouvres(ByVal litesHigh As Integer,
                                              ByVal gridBounds As RectangleF) _
                                        As LineSegment()

         ' The array's upper bound is litesHigh - 2, so it holds litesHigh - 1 lines, and with
         ' litesHigh 1 it is empty and nothing is drawn. Lines are spaced Height / litesHigh
         ' apart: Height 90 with 3 gives lines at Bottom + 30 and Bottom + 60, each one unit past
         ' both sides before clipping.
         Debug.Assert(litesHigh > 0, "litesHigh > 0")

         ' Create some space to store the horizontal lines
         Dim louvreSegments(litesHigh - 2) As LineSegment
         Dim louvreSpace As Double
         Dim louvreHeight As Double
         Dim i As Integer

         ' Fraction of cell height that vertical louvres will cover
         louvreSpace = gridBounds.Height / litesHigh

         '---------------------------
         ' Create horizontal lites
         For i = 0 To litesHigh - 2
            louvreHeight = gridBounds.Bottom + ((i + 1) * louvreSpace)

            louvreSegments(i) = New LineSegment(gridBounds.Left - 1,
                                                 louvreHeight,
                                                 gridBounds.Right + 1,
                                                 louvreHeight)
         Next i

         Debug.Assert(Not louvreSegments Is Nothing)
         ' litesHigh 1 correctly yields an empty array, so the length is checked only above 1.
         If litesHigh > 1 Then Debug.Assert(louvreSegments.Length > 0)
         Return louvreSegments

      End Function 'CreateLouvres

      ''' <summary>
      ''' Draws in opaque blue and then puts back the caller's colour for later drawing.
      ''' </summary>
      Protected Shared Sub DrawLouvres(ByVal surface As IDraw,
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

      End Sub 'DrawLouvres

#End Region 'Methods

   End Class 'Louvres

   ''' <summary>
   ''' Registered for louvre bars on polygon DLOs. The path is built once in the constructor and
   ''' reused by every Draw.
   ''' </summary>
   <BarType(BarTypes.Louvre, DLO.DLOTypes.Polygon)> _
   Friend Class LouvresPolygon
      Inherits Louvres

#Region "Member Variables"

      ' The drawing path for the Lines
      Private m_drawingPath As New List(Of Curve)

#End Region 'Member Variables

#Region "Construction"

      Public Sub New(ByVal innerComponent As DecoratorComponent)

         MyBase.New(innerComponent)

         ' Create the smaller sash based on the vertices of this one so this variable is bounded by the actual muntin grid so the trapezoid window
         ' occurrs in the proper position on the grid
         CreateLines(innerComponent.DLOInfo)

      End Sub 'New

#End Region 'Construction

#Region "Methods"

      Public Overrides Sub Draw(ByVal surface As IDraw)

         MyBase.Component.Draw(surface)
         DrawLouvres(surface, m_drawingPath)

      End Sub 'Draw

      Private Sub CreateLines(ByVal info As DrawingElementInfo.DLOInfo)

         ' Get all the points in the DLO
         Dim dloPoints As List(Of Curve) = MyBase.DLOCurves

         ' Get the bounds of the polygon
         Dim left As Double = Double.MaxValue
         Dim right As Double = Double.MinValue
         Dim top As Double = Double.MaxValue
         Dim bottom As Double = Double.MinValue
         ' Every DLO curve must be a LineSegment, or the For Each conversion throws
         ' InvalidCastException. At least one segment is needed to give real bounds.
         For Each line As LineSegment In dloPoints
            With line
               left = Math.Min(left, Math.Min(.P0.X, .P1.X))
               right = Math.Max(right, Math.Max(.P0.X, .P1.X))
               top = Math.Min(top, Math.Min(.P0.Y, .P1.Y))
               bottom = Math.Max(bottom, Math.Max(.P0.Y, .P1.Y))
            End With
         Next

         Dim dloBounds As New RectangleF(left, top, right - left, bottom - top)

         ' Get the curves that will be used as the clip polygon for the louvres
         Dim louvreLines() As LineSegment =
            Louvres.CreateLouvres(info.LitesHigh, dloBounds)

         ' Now clip the curves to the polygon to create the lites
         For Each segment As LineSegment In louvreLines
             m_drawingPath.Add(Geometry.Calc.ClipCurveToPolygon(segment, dloPoints))
         Next

      End Sub 'CreateLines

#End Region 'Methods

   End Class 'LouvresPolygon

End Namespace 'EltaVex.Drawing.Decorators
