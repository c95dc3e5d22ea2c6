' Draws a rectangular unit whose left column stacks bottom, center and top panes beside one
' full-height pane on the right. Initialize reads the framing and mullion widths and four opening
' sizes from the ComponentInfo. It builds the bottom pane from Bounds, places the other panes
' relative to it, and stores all of them as children. Draw renders those children, then the frame
' outlines and any transom lines.
Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.DrawingElements

Namespace Drawings

  <DrawingType(DrawingTypes.Rect2W3H1H)> _
  Friend NotInheritable Class Rect2W3H1H
    Inherits Component

    Private Const thisDrawingType As DrawingTypes = DrawingTypes.Rect2W3H1H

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
        Surface.SetDrawingExtents(Bounds)
      End If

      For Each dlo As Component In m_dloList
        dlo.Draw(Surface)
      Next

      With Surface
        .DrawRectangle(Bounds)
        .DrawRectangle(RectangleF.Inflate(Bounds, -m_framingWidth, -m_framingWidth))

        If Not m_transomBottom Is Nothing Then
          For i As Integer = 0 To m_transomBottom.Length - 1
            .DrawLine(Bounds.Left + m_framingWidth, m_transomBottom(i), Bounds.Right - m_framingWidth, m_transomBottom(i))
            .DrawLine(Bounds.Left + m_framingWidth, m_transomTop(i), Bounds.Right - m_framingWidth, m_transomTop(i))
          Next i
        End If

      End With

    End Sub

    Private Sub Initialize(ByVal componentInfo As EltaVex.Drawing.DrawingElementInfo.ComponentInfo)
      Diagnostics.Debug.Assert(componentInfo.DrawingType = DrawingTypes.Rect2W3H1H)

      m_framingWidth = componentInfo.FramingWidth
      m_mullionWidth = componentInfo.MullionWidth

      m_dloList = New List(Of Component)

      ' Each position read here must exist in the collection, because its sizes are used without a
      ' check.
      Dim dloBottom As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Bottom)
      Dim dloCenter As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Center)
      ' dloLeft holds the Right-position entry and supplies the size of rectRight.
      Dim dloLeft As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Right)
      Dim dloTop As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Top)

      Dim rectBottom As New RectangleF(Bounds.Left + m_framingWidth, Bounds.Bottom + m_framingWidth, dloBottom.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth, dloBottom.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)
      ' The center pane sits between two mullions, so its height is the opening minus one full
      ' mullion: an opening 40 high with mullion 4 gives 36.
      Dim rectCenter As New RectangleF(rectBottom.Left, rectBottom.Top + m_mullionWidth, dloCenter.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth, dloCenter.OpeningHeight - m_mullionWidth)
      ' Each upper pane starts one full mullion past the top of the pane below it, which leaves
      ' room for the mullion between them.
      Dim rectTop As New RectangleF(rectBottom.Left, rectCenter.Top + m_mullionWidth, dloTop.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth, dloTop.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)
      ' The right pane starts one mullion past the left column and spans the full inside height,
      ' losing one framing width at the top and one at the bottom.
      Dim rectRight As New RectangleF(rectBottom.Right + m_mullionWidth, rectBottom.Bottom, dloLeft.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth, dloLeft.OpeningHeight - 2 * m_framingWidth)

      ' The order of addition sets the order in which Draw renders the panes.
      m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, rectBottom, dloBottom))
      m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, rectCenter, dloCenter))
      m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, rectRight, dloLeft))
      m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, rectTop, dloTop))

    End Sub

  End Class

End Namespace
