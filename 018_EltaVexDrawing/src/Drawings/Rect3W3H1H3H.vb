' Builds and draws a three-column layout whose outer columns are each stacked into lower, middle
' and upper openings around one full-height center opening. Both constructors run the base
' constructor and then Initialize. Initialize reads the framing and mullion widths and fetches
' seven DLO infos by position. It stacks each outer column bottom to top, one mullion apart, and
' stores the resulting DLOs. Draw paints those DLOs, then the outer frame, the inner frame edge
' and any transom line pairs over them.
Imports EltaVex.Drawing.DLO
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.Geometry

Namespace Drawings
<DrawingType(DrawingTypes.Rect3W3H1H3H)> _
Friend NotInheritable Class Rect3W3H1H3H
  Inherits Component

  Private Const thisDrawingType As DrawingTypes = DrawingTypes.Rect3W3H1H3H
  Private m_dloList As List(Of Component)
  Private m_framingWidth As Double
  Private m_mullionWidth As Double
  Private m_transomBottom() As Double
  Private m_transomTop() As Double

  Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
    'This call is required
    MyBase.New(componentInfo)
    ' Initialize relies on Bounds, so it must come after MyBase.New.
    Initialize(componentInfo)
  End Sub

  Public Sub New(ByVal x As Double, _
      ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
    'This call is required
    MyBase.New(x, y, componentInfo)
    Initialize(componentInfo)
  End Sub

  Public Overrides Sub Draw(ByVal Surface As IDraw)
    ' Extents are skipped for a mull component.
    If Not IsMullComponent Then Surface.SetDrawingExtents(Bounds)

    ' The DLOs are drawn first, so the frame rectangles and transom lines are drawn over their
    ' edges.
    For Each dlo As Component In m_dloList
      dlo.Draw(Surface)
    Next

    With Surface
      .DrawRectangle(Bounds)
      ' The inner frame is Bounds shrunk by m_framingWidth per side. For example, 100 by 60 with
      ' framing 2 gives 96 by 56.
      .DrawRectangle(RectangleF.Inflate(Bounds, -m_framingWidth, -m_framingWidth))

      If Not m_transomBottom Is Nothing Then
        Dim i As Integer
        ' m_transomTop shares the index, so it needs at least as many entries as m_transomBottom.
        ' Each pair spans from the inner left frame edge to the inner right frame edge.
        For i = 0 To m_transomBottom.Length - 1
          .DrawLine(Bounds.Left + m_framingWidth, m_transomBottom(i), Bounds.Right - m_framingWidth, m_transomBottom(i))
          .DrawLine(Bounds.Left + m_framingWidth, m_transomTop(i), Bounds.Right - m_framingWidth, m_transomTop(i))
        Next i
      End If
    End With
  End Sub

  Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
    ' This is checked only in debug builds.
    Debug.Assert(componentInfo.DrawingType = thisDrawingType)
    m_framingWidth = componentInfo.FramingWidth
    m_mullionWidth = componentInfo.MullionWidth
    m_dloList = New List(Of Component)

    Dim centerInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.Center)
    Dim leftInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.Left)
    Dim lowerLeftInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.LowerLeft)
    Dim lowerRightInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.LowerRight)
    Dim rightInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.Right)
    Dim upperLeftInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.UpperLeft)
    Dim upperRightInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.UpperRight)

    Dim centerRect, leftRect As RectangleF
    ' This is the bottom-left opening, starting one frame in from Bounds.Left and Bounds.Bottom.
    ' Its size loses half a mullion and one frame in each direction, so 30 with mullion 2 and
    ' framing 2 gives 27.
    Dim lowerLeftRect As New RectangleF(Bounds.Left + m_framingWidth, Bounds.Bottom + m_framingWidth, lowerLeftInfo.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth, lowerLeftInfo.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)
    ' The middle opening is one mullion above lowerLeftRect.Top. It loses a full mullion of
    ' height, half on each shared edge, so 40 becomes 38.
    leftRect = New RectangleF(lowerLeftRect.Left, lowerLeftRect.Top + m_mullionWidth, leftInfo.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth, leftInfo.OpeningHeight - m_mullionWidth)
    Dim lowerRightRect, rightRect As RectangleF
    ' The width comes from upperLeftInfo. The Y depends on leftRect.
    Dim upperLeftRect As New RectangleF(lowerLeftRect.Left, leftRect.Top + m_mullionWidth, upperLeftInfo.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth, upperLeftInfo.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)
    ' The center X follows lowerLeftRect.Right plus a mullion. The center is 40 by 100 minus one
    ' mullion and two frames, giving 38 by 96 with both set to 2.
    centerRect = New RectangleF(lowerLeftRect.Right + m_mullionWidth, lowerLeftRect.Bottom, centerInfo.OpeningWidth - m_mullionWidth, centerInfo.OpeningHeight - 2.0 * m_framingWidth)
    ' The right column starts one mullion past centerRect.Right and shares the bottom edge of
    ' lowerLeftRect.
    lowerRightRect = New RectangleF(centerRect.Right + m_mullionWidth, lowerLeftRect.Bottom, lowerRightInfo.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth, lowerRightInfo.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)
    ' This is the middle right opening, stacked one mullion above lowerRightRect.Top. Its height
    ' drops a full mullion, the same as leftRect.
    rightRect = New RectangleF(centerRect.Right + m_mullionWidth, lowerRightRect.Top + m_mullionWidth, rightInfo.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth, rightInfo.OpeningHeight - m_mullionWidth)
    ' This is the top right opening. Its Y depends on rightRect, so the right column must be built
    ' bottom to top in this order.
    Dim upperRightRect As New RectangleF(centerRect.Right + m_mullionWidth, rightRect.Top + m_mullionWidth, upperRightInfo.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth, upperRightInfo.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)

    ' The DLOs are drawn in this Add order.
    m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, centerRect, centerInfo))
    m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, leftRect, leftInfo))
    m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, lowerLeftRect, lowerLeftInfo))
    m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, lowerRightRect, lowerRightInfo))
    m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, rightRect, rightInfo))
    m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, upperLeftRect, upperLeftInfo))
    m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, upperRightRect, upperRightInfo))
  End Sub
End Class
End Namespace
