' Builds and draws a three-column layout in which both outer columns hold a lower and an upper
' opening around one full-height center opening. Both constructors call the base constructor and
' then Initialize. Initialize reads the framing and mullion widths and fetches five DLO infos by
' position. It converts each opening size to a rectangle measured from Bounds and keeps the DLOs
' in m_dloList. Draw paints the DLOs, then the outer and inner frame rectangles, then a pair of
' lines per transom entry.
Imports EltaVex.Drawing.DLO
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.Geometry

Namespace Drawings
<DrawingType(DrawingTypes.Rect3W2H1H2H)> _
Friend NotInheritable Class Rect3W2H1H2H
  Inherits Component

  Private Const thisDrawingType As DrawingTypes = DrawingTypes.Rect3W2H1H2H
  Private m_dloList As List(Of Component)
  Private m_framingWidth As Double
  Private m_mullionWidth As Double
  Private m_transomBottom() As Double
  Private m_transomTop() As Double

  Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
    'This call is required
    MyBase.New(componentInfo)
    ' This must follow MyBase.New, because the rectangles are offset from Bounds.
    Initialize(componentInfo)
  End Sub

  Public Sub New(ByVal x As Double, _
      ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
    'This call is required
    MyBase.New(x, y, componentInfo)
    Initialize(componentInfo)
  End Sub

  Public Overrides Sub Draw(ByVal Surface As IDraw)
    ' Extents are set only when the component is not a mull component.
    If Not IsMullComponent Then Surface.SetDrawingExtents(Bounds)

    ' DLOs come first, so the frame drawn next overlaps their edges.
    For Each dlo As Component In m_dloList
      dlo.Draw(Surface)
    Next

    With Surface
      .DrawRectangle(Bounds)
      ' The inner frame edge is Bounds shrunk by m_framingWidth per side. For example, framing 3
      ' turns a 120-wide bound into 114.
      .DrawRectangle(RectangleF.Inflate(Bounds, -m_framingWidth, -m_framingWidth))

      If Not m_transomBottom Is Nothing Then
        Dim i As Integer
        ' Each index draws two lines across the inner frame width, one from each array.
        ' m_transomTop must be at least as long as m_transomBottom.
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
    Dim lowerLeftInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.LowerLeft)
    Dim lowerRightInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.LowerRight)
    Dim upperLeftInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.UpperLeft)
    Dim upperRightInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.UpperRight)

    Dim centerRect As RectangleF
    ' The opening width loses half a mullion and one framing width. For example, 30 with mullion 2
    ' and framing 2 gives 27. The height follows the same rule.
    Dim lowerLeftRect As New RectangleF(Bounds.Left + m_framingWidth, Bounds.Bottom + m_framingWidth, lowerLeftInfo.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth, lowerLeftInfo.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)
    Dim lowerRightRect As RectangleF
    ' The width comes from upperLeftInfo, the opening's own entry.
    Dim upperLeftRect As New RectangleF(lowerLeftRect.Left, lowerLeftRect.Top + m_mullionWidth, upperLeftInfo.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth, upperLeftInfo.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)
    ' The X sits one mullion past lowerLeftRect.Right. The width drops a full mullion and the
    ' height drops two frames, so 40 by 100 becomes 38 by 96.
    centerRect = New RectangleF(lowerLeftRect.Right + m_mullionWidth, lowerLeftRect.Bottom, centerInfo.OpeningWidth - m_mullionWidth, centerInfo.OpeningHeight - 2.0 * m_framingWidth)
    ' The X follows centerRect.Right, so every opening to the right shifts whenever the lower-left
    ' or center width changes.
    lowerRightRect = New RectangleF(centerRect.Right + m_mullionWidth, lowerLeftRect.Bottom, lowerRightInfo.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth, lowerRightInfo.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)
    ' This is placed one mullion above lowerRightRect.Top and shares its X with the lower-right
    ' opening.
    Dim upperRightRect As New RectangleF(centerRect.Right + m_mullionWidth, lowerRightRect.Top + m_mullionWidth, upperRightInfo.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth, upperRightInfo.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)

    ' Add order is the draw order in Draw.
    m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, centerRect, centerInfo))
    m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, lowerLeftRect, lowerLeftInfo))
    m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, lowerRightRect, lowerRightInfo))
    m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, upperLeftRect, upperLeftInfo))
    m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, upperRightRect, upperRightInfo))
  End Sub

End Class
End Namespace
