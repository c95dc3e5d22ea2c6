' Draws a rectangular unit whose left column holds a bottom and a top pane, with one full-height
' pane on the right. Initialize reads the framing and mullion widths and the three opening sizes
' from the ComponentInfo. It builds the bottom pane from Bounds first, because the other two panes
' are placed relative to it. Draw renders the panes, then the outer and inner frame outlines and
' any transom lines.
Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.DrawingElements

Namespace Drawings

  <DrawingType(DrawingTypes.Rect2W2H1H)> _
  Friend NotInheritable Class Rect2W2H1H
    Inherits Component

    Private Const thisDrawingType As DrawingTypes = DrawingTypes.Rect2W2H1H

    Private m_dloList As List(Of Component)
    Private m_framingWidth As Double
    Private m_mullionWidth As Double
    Private m_transomBottom() As Double
    Private m_transomTop() As Double

    Public Sub New(ByVal componentInfo As EltaVex.Drawing.DrawingElementInfo.ComponentInfo)
      MyBase.New(componentInfo)
      Initialize(componentInfo)
    End Sub

    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As EltaVex.Drawing.DrawingElementInfo.ComponentInfo)
      MyBase.New(x, y, componentInfo)
      Initialize(componentInfo)
    End Sub

    Public Overrides Sub Draw(Surface As IDraw)
      'Standalone components have their origin at the bottom left corner, while MullComponents have their origin at the upper left corner.
      If Not IsMullComponent Then
        ' A unit inside a mull assembly leaves the surface extents as they are.
        Surface.SetDrawingExtents(Bounds)
      End If

      For Each dlo As Component In m_dloList
        dlo.Draw(Surface)
      Next

      With Surface
        .DrawRectangle(Bounds)
        ' The negated framing width turns Inflate into an inset, which traces the frame's inner
        ' edge.
        .DrawRectangle(RectangleF.Inflate(Bounds, -m_framingWidth, -m_framingWidth))

        If Not m_transomBottom Is Nothing Then
          For i As Integer = 0 To m_transomBottom.Length - 1
            ' Each line spans between the inner frame edges; m_transomTop is read at the same
            ' index, so it needs at least as many entries.
            .DrawLine(Bounds.Left + m_framingWidth, m_transomBottom(i), Bounds.Right - m_framingWidth, m_transomBottom(i))
            .DrawLine(Bounds.Left + m_framingWidth, m_transomTop(i), Bounds.Right - m_framingWidth, m_transomTop(i))
          Next i
        End If

      End With

    End Sub

    Private Sub Initialize(ByVal componentInfo As EltaVex.Drawing.DrawingElementInfo.ComponentInfo)
      Diagnostics.Debug.Assert(componentInfo.DrawingType = DrawingTypes.Rect2W2H1H)

      m_framingWidth = componentInfo.FramingWidth
      m_mullionWidth = componentInfo.MullionWidth

      m_dloList = New List(Of Component)

      Dim dloBottom As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Bottom)
      Dim dloRight As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Right)
      Dim dloTop As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Top)

      Dim rectBottom As New RectangleF(Bounds.Left + m_framingWidth, Bounds.Bottom + m_framingWidth, dloBottom.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth, dloBottom.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)
      ' The top pane shares rectBottom's left edge and starts one full mullion past its top; half
      ' of that mullion is taken from each pane's height.
      Dim rectTop As New RectangleF(rectBottom.Left, rectBottom.Top + m_mullionWidth, dloTop.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth, dloTop.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)
      ' The right pane touches the frame above and below, so its height loses two framing widths:
      ' an opening 80 high with framing 2 gives 76.
      Dim rectRight As New RectangleF(rectBottom.Right + m_mullionWidth, rectBottom.Bottom, dloRight.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth, dloRight.OpeningHeight - 2 * m_framingWidth)

      m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, rectBottom, dloBottom))
      m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, rectRight, dloRight))
      m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, rectTop, dloTop))


    End Sub

  End Class

End Namespace
