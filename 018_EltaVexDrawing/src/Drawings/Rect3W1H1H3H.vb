' Draws a rectangular unit with full-height left and center panes and a right column of three
' stacked panes: lower right, right and upper right. Initialize reads the framing and mullion
' widths and five opening sizes from the ComponentInfo. It places the full-height panes from
' Bounds, stacks the right column one mullion apart, and stores all panes as children. Draw
' renders the children, then the frame outlines and any transom lines.
Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.DrawingElements

Namespace Drawings

  <DrawingType(DrawingTypes.Rect3W1H1H3H)> _
  Friend NotInheritable Class Rect3W1H1H3H
    Inherits Component

    Private Const thisDrawingType As DrawingTypes = DrawingTypes.Rect3W1H1H3H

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

        ' Transom lines run between the inner frame edges, and m_transomTop is read at the same
        ' index as m_transomBottom.
        If Not m_transomBottom Is Nothing Then
          For i As Integer = 0 To m_transomBottom.Length - 1
            .DrawLine(Bounds.Left + m_framingWidth, m_transomBottom(i), Bounds.Right - m_framingWidth, m_transomBottom(i))
            .DrawLine(Bounds.Left + m_framingWidth, m_transomTop(i), Bounds.Right - m_framingWidth, m_transomTop(i))
          Next i
        End If

      End With

    End Sub

    Private Sub Initialize(ByVal componentInfo As EltaVex.Drawing.DrawingElementInfo.ComponentInfo)
      ' This is checked only in debug builds; release builds proceed with any drawing type.
      Diagnostics.Debug.Assert(componentInfo.DrawingType = DrawingTypes.Rect3W1H1H3H)

      m_framingWidth = componentInfo.FramingWidth
      m_mullionWidth = componentInfo.MullionWidth

      m_dloList = New List(Of Component)

      ' Every position read here must be in the collection, since the values are used without a
      ' check.
      Dim dloCenter As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Center)
      Dim dloLeft As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Left)
      Dim dloLowerRight As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.LowerRight)
      Dim dloUpperRight As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.UpperRight)
      Dim dloRight As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Right)

      Dim rectLeft As New RectangleF(Bounds.Left + m_framingWidth, Bounds.Bottom + m_framingWidth, dloLeft.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth, dloLeft.OpeningHeight - 2 * m_framingWidth)
      ' With a mullion on each side, the center width is the opening minus one mullion.
      Dim rectCenter As New RectangleF(rectLeft.Right + m_mullionWidth, rectLeft.Bottom, dloCenter.OpeningWidth - m_mullionWidth, dloCenter.OpeningHeight - 2 * m_framingWidth)
      Dim rectLowerRight As New RectangleF(rectCenter.Right + m_mullionWidth, rectCenter.Bottom, dloLowerRight.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth, dloLowerRight.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)
      ' The middle right pane lies between two mullions, so its height loses a full mullion: an
      ' opening 50 high with mullion 4 gives 46. It begins one mullion past rectLowerRight.Top.
      Dim rectRight As New RectangleF(rectCenter.Right + m_mullionWidth, rectLowerRight.Top + m_mullionWidth, dloRight.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth, dloRight.OpeningHeight - m_mullionWidth)
      ' This pane is placed from rectRight, so rectRight must be built first.
      Dim rectUpperRight As New RectangleF(rectCenter.Right + m_mullionWidth, rectRight.Top + m_mullionWidth, dloUpperRight.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth, dloUpperRight.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)

      ' Panes are drawn in list order, so the upper right pane is drawn before the middle right
      ' one.
      m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, rectCenter, dloCenter))
      m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, rectLeft, dloLeft))
      m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, rectLowerRight, dloLowerRight))
      m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, rectUpperRight, dloUpperRight))
      m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, rectRight, dloRight))

    End Sub

  End Class

End Namespace
