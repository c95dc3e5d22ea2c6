' Shared base for even-lites decorators: it builds the straight bar-edge lines of an evenly
' divided grid and draws finished curves in blue. Subclasses call CreateEvenLites with their
' bounds, trim the result against the shape, store it, and pass it to DrawEvenLites after drawing
' the inner component.
Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.DrawingElements
Imports System.Diagnostics
Namespace Decorators
Friend MustInherit Class EvenLites
   Inherits DecoratorComponent

   Public Sub New(ByVal innerComponent As DecoratorComponent)
      MyBase.new(innerComponent)

   End Sub
   Protected Shared Function CreateEvenLites(ByVal litesWide As Integer, ByVal litesHigh As Integer, ByVal barWidth As Double, ByVal bounds As RectangleF) As LineSegment()
      Debug.Assert(litesWide > 0, "litesWide > 0")
      Debug.Assert(litesHigh > 0, "litesHigh > 0")

      Dim count As Integer = 0
      ' Each interior divider gets two edges, horizontal pairs first. For example, 3 high by 2
      ' wide gives (2+1)*2 = 6 slots, and 1 by 1 declares upper bound -1, which is an empty array.
      Dim curves(((litesHigh - 1 + (litesWide - 1)) * 2) - 1) As LineSegment
      Dim grid As Double
      Dim val As Double

      grid = bounds.Height / litesHigh
      For littlePanel As Integer = 0 To litesHigh - 2
         ' Dividers sit one grid step apart from Bottom; a height of 90 with 3 high gives grid 30,
         ' so dividers fall at Bottom+30 and Bottom+60, each with an edge barWidth/2 to either
         ' side.
         val = bounds.Bottom + (littlePanel + 1) * grid
         ' Each line is extended one unit past Left and Right, so it reaches beyond the bounds on
         ' both sides before subclasses trim it.
         curves(count) = New LineSegment(bounds.Left - 1, val + (barWidth / 2), bounds.Right + 1, val + (barWidth / 2))
         count += 1
         curves(count) = New LineSegment(bounds.Left - 1, val - (barWidth / 2), bounds.Right + 1, val - (barWidth / 2))
         count += 1
      Next littlePanel

      grid = bounds.Width / litesWide
      For littlePanel As Integer = 0 To litesWide - 2
         val = bounds.Left + (littlePanel + 1) * grid
         curves(count) = New LineSegment(val + (barWidth / 2), bounds.Bottom - 1, val + (barWidth / 2), bounds.Top + 1)
         count += 1
         curves(count) = New LineSegment(val - (barWidth / 2), bounds.Bottom - 1, val - (barWidth / 2), bounds.Top + 1)
         count += 1
      Next littlePanel

      Debug.Assert(Not curves Is Nothing)
      If litesHigh > 1 OrElse litesWide > 1 Then
         'changed condition on the if due to a bug introduced during the auto conversion to Revit.
         'now if you have either a row of lites or a column of lites you still get an evenlites
         Debug.Assert(curves.Length > 0)
      End If
      Return curves

   End Function
   Protected Shared Sub DrawEvenLites(ByVal surface As IDraw, ByVal drawingPath As List(Of Curve))
      Dim save As System.Drawing.Color = surface.ForeColor

      ' Blue applies only to this loop; the caller's colour is put back once every curve is drawn.
      surface.ForeColor = System.Drawing.Color.FromArgb(0, 0, 255)
      For Each c As Curve In drawingPath
         c.Draw(surface)
      Next c

      surface.ForeColor = save
   End Sub
End Class
End Namespace
