' Builds and draws a three-column layout with two stacked openings in the left column and a single
' full-height center and right opening. Both constructors pass the component info to the base
' class and then to Initialize. Initialize reads the framing and mullion widths and fetches one
' DLO info per position. It turns each opening size into a rectangle inset from Bounds and stores
' the resulting DLOs. Draw renders those DLOs first, then the frame outlines and any transom lines
' over them.
Imports EltaVex.Drawing.DLO
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.Geometry

Namespace Drawings
<DrawingType(DrawingTypes.Rect3W2H1H1H)> _
Friend NotInheritable Class Rect3W2H1H1H
  Inherits Component

  Private Const thisDrawingType As DrawingTypes = DrawingTypes.Rect3W2H1H1H
  Private m_dloList As List(Of Component)
  Private m_framingWidth As Double
  Private m_mullionWidth As Double
  Private m_transomBottom() As Double
  Private m_transomTop() As Double

  Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
    'This call is required
    MyBase.New(componentInfo)
    ' Initialize reads Bounds, so it has to come after the base constructor call.
    Initialize(componentInfo)
  End Sub

  Public Sub New(ByVal x As Double, _
      ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
    'This call is required
    MyBase.New(x, y, componentInfo)
    Initialize(componentInfo)
  End Sub

  Public Overrides Sub Draw(ByVal Surface As IDraw)
    ' When IsMullComponent is true, the surface extents are left as they are.
    If Not IsMullComponent Then Surface.SetDrawingExtents(Bounds)

    ' The DLOs are drawn before the frame, so the frame rectangles and transom lines land on top
    ' of their edges.
    For Each dlo As Component In m_dloList
      dlo.Draw(Surface)
    Next

    With Surface
      .DrawRectangle(Bounds)
      ' This is the inner frame edge, with Bounds shrunk by m_framingWidth on each side. For
      ' example, 100 by 80 with framing 2 gives 96 by 76.
      .DrawRectangle(RectangleF.Inflate(Bounds, -m_framingWidth, -m_framingWidth))

      If Not m_transomBottom Is Nothing Then
        Dim i As Integer
        ' m_transomTop is read with the same index, so it needs at least as many entries as
        ' m_transomBottom.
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
    Dim rightInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.Right)
    Dim upperLeftInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.UpperLeft)

    Dim centerRect As RectangleF
    ' A corner opening loses half a mullion on its shared side and a full frame on its outer side.
    ' For example, OpeningWidth 30 with mullion 2 and framing 2 gives 30 - 1 - 2 = 27.
    Dim lowerLeftRect As New RectangleF(Bounds.Left + m_framingWidth, Bounds.Bottom + m_framingWidth, lowerLeftInfo.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth, lowerLeftInfo.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)
    Dim rightRect As RectangleF
    Dim upperLeftRect As New RectangleF(lowerLeftRect.Left, lowerLeftRect.Top + m_mullionWidth, upperLeftInfo.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth, upperLeftInfo.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)
    ' The center opening loses half a mullion on each side and a frame at top and bottom, so 40 by
    ' 100 becomes 38 by 96. Its X follows lowerLeftRect.Right, so it moves with the lower-left
    ' width.
    centerRect = New RectangleF(lowerLeftRect.Right + m_mullionWidth, lowerLeftRect.Bottom, centerInfo.OpeningWidth - m_mullionWidth, centerInfo.OpeningHeight - 2.0 * m_framingWidth)
    rightRect = New RectangleF(centerRect.Right + m_mullionWidth, lowerLeftRect.Bottom, rightInfo.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth, rightInfo.OpeningHeight - 2.0 * m_framingWidth)

    ' DLOs are drawn in this Add order.
    m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, centerRect, centerInfo))
    m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, lowerLeftRect, lowerLeftInfo))
    m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, rightRect, rightInfo))
    m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, upperLeftRect, upperLeftInfo))
  End Sub
End Class
End Namespace
