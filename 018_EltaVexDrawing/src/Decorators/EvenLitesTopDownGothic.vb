' Draws an even grid of lite bars in a band at the top of a shape formed by two arcs and two
' straight sides. The constructor builds the bar edges once from the DLO settings and the shape
' curves, and Draw paints the wrapped component and then these edges. Horizontal edges end on the
' arcs or on the straight sides, depending on their height. Vertical edges end on the arc that
' lies on their side of the apex.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports EltaVex.Drawing.Geometry

Namespace Decorators
  <BarType(BarTypes.EvenLitesTopDown, DLO.DLOTypes.Gothic)>
  Friend Class EvenLitesTopDownGothic
    Inherits EvenLitesTopDown

    Private m_drawingPath As New List(Of Curve)

    'define the constructor
    Public Sub New(ByVal innerComponent As DrawingElements.DecoratorComponent)
      MyBase.New(innerComponent)
      CreateLines(innerComponent.DLOInfo)
    End Sub
#Region "Draw"
    Public Overrides Sub Draw(ByVal surface As IDraw)
      Component.Draw(surface)
      DrawEvenLites(surface, m_drawingPath)
    End Sub
#End Region
    Private Sub CreateLines(ByVal dloInfo As DrawingElementInfo.DLOInfo)
      ' Band of height TopDownDimension that ends at Bounds.Top, so it runs down from the top of
      ' the opening (Y grows upward). Example: Top 100 and TopDownDimension 40 give a band from
      ' Y 60 to 100.
      Dim currentSize As New RectangleF(Bounds.X, Bounds.Top - dloInfo.TopDownDimension, Bounds.Width, dloInfo.TopDownDimension)

      m_drawingPath = CreateEvenLites(dloInfo.LitesWide, dloInfo.LitesHigh, dloInfo.BarWidth, currentSize, Me.DLOCurves) 'pass the configuration to the common method
    End Sub

#Region "Shared Methods"
#Region "Create"
    ''' <summary>
    ''' Curves are read by position: 0 is the left arc, 1 the right arc, 2 the right side and 4 the
    ''' left side, and index 3 is not read. A different type at those positions fails the
    ''' conversion, and fewer than five curves fail the indexing.
    ''' </summary>
    Protected Shared Function CreateEvenLites(ByVal litesWide As Integer, ByVal litesHigh As Integer, ByVal barWidth As Double, ByVal bounds As RectangleF, ByVal curves As List(Of Curve)) As List(Of Curve)
      Debug.Assert(litesWide > 0, "litesWide > 0")
      Debug.Assert(litesHigh > 0, "litesHigh > 0")
      Dim ArcCurve As CircleSegment
      Dim uplimit As Double
      Dim LineCurve As LineSegment
      Dim t As Integer
      Dim P5 As PointF
      Dim LeftArc As CircleSegment
      Dim LeftBar As LineSegment
      Dim curveCount As Integer = curves.Count
      t = 0
      ' The upper bound gives two slots per bar, and t fills them in order. litesHigh 2 and
      ' litesWide 3 give eight slots: four horizontal edges, then four vertical edges.
      Dim IntersectorSquare((litesHigh + (litesWide - 1)) * 2 - 1) As Curve
      LeftArc = curves(0)
      Dim RightArc As CircleSegment = curves(1)
      Dim RightBar As LineSegment = curves(2)
      'bottom line
      LineCurve = New LineSegment(bounds.X, bounds.Bottom - barWidth / 2, bounds.Width, bounds.Bottom - barWidth / 2)
      LeftBar = curves(4)
      Dim BarsBoundry As LineSegment

      For i As Integer = 0 To litesHigh - 1 Step 1

        uplimit = ((bounds.Height * (i / litesHigh) - barWidth / 2))
        BarsBoundry = New LineSegment(bounds.Left - 1, bounds.Y + uplimit, bounds.Right + 1, bounds.Y + uplimit)
        ' Edges with Y above LeftBar.P1.Y span between the first crossings of the two arcs; the
        ' others span between the straight sides.
        If bounds.Y + uplimit > LeftBar.P1.Y Then
          IntersectorSquare(t) = New LineSegment(Calc.LineCircleSegmentIntersection(BarsBoundry, LeftArc)(0), Calc.LineCircleSegmentIntersection(BarsBoundry, RightArc)(0))
        Else
          IntersectorSquare(t) = New LineSegment(Calc.LineLineIntersection(BarsBoundry, LeftBar, False), Calc.LineLineIntersection(BarsBoundry, RightBar, False))
        End If
        t = t + 1
        uplimit = uplimit + barWidth
        BarsBoundry = New LineSegment(bounds.Left - 1, bounds.Y + uplimit, bounds.Right + 1, bounds.Y + uplimit)
        If bounds.Y + uplimit > LeftBar.P1.Y Then
          IntersectorSquare(t) = New LineSegment(Calc.LineCircleSegmentIntersection(BarsBoundry, LeftArc)(0), Calc.LineCircleSegmentIntersection(BarsBoundry, RightArc)(0))
        Else
          IntersectorSquare(t) = New LineSegment(Calc.LineLineIntersection(BarsBoundry, LeftBar, False), Calc.LineLineIntersection(BarsBoundry, RightBar, False))
        End If
        t = t + 1
      Next

      For j As Integer = 0 To litesWide - 2 Step 1
        uplimit = ((bounds.Width * (j + 1) / litesWide - barWidth / 2))

        BarsBoundry = New LineSegment(bounds.X + uplimit, bounds.Bottom - 1, bounds.X + uplimit, bounds.Top + 1)
        ' P5 is the higher crossing of the two arcs, the apex; edges left of it end on the left
        ' arc.
        P5 = Calc.TopPoint(Calc.CircleCircleIntersection(LeftArc, RightArc))
        If bounds.X + uplimit < P5.X Then
          ArcCurve = LeftArc
        Else
          ArcCurve = RightArc
        End If
        IntersectorSquare(t) = New LineSegment(Calc.LineCircleSegmentIntersection(BarsBoundry, ArcCurve)(0), Calc.LineLineIntersection(BarsBoundry, LineCurve, False))
        t = t + 1
        uplimit = uplimit + barWidth
        ' This check is repeated for the second edge, which can lie on the other side of the apex.
        ' With the apex at X 60, a bar centred at 60 and barWidth 6, the edges at 57 and 63 use
        ' the left and right arc.
        If bounds.X + uplimit < P5.X Then
          ArcCurve = LeftArc
        Else
          ArcCurve = RightArc
        End If
        BarsBoundry = New LineSegment(bounds.X + uplimit, bounds.Bottom - 1, bounds.X + uplimit, bounds.Top + 1)
        IntersectorSquare(t) = New LineSegment(Calc.LineCircleSegmentIntersection(BarsBoundry, ArcCurve)(0), Calc.LineLineIntersection(BarsBoundry, LineCurve, False))
        t = t + 1
      Next

      Return New List(Of Curve)(IntersectorSquare)
    End Function

#End Region


#End Region

  End Class

End Namespace
