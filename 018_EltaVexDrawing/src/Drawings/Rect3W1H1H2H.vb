' Draws a rectangular unit with full-height left and center panes and a right column split into
' lower and upper panes. Initialize reads the framing and mullion widths and four opening sizes
' from the ComponentInfo. It lays the panes out left to right from Bounds, placing each column one
' mullion past the right edge of the previous one. The panes become child components, which Draw
' renders before the frame outlines and transom lines.
Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.DrawingElements

Namespace Drawings

  <DrawingType(DrawingTypes.Rect3W1H1H2H)> _
  Friend NotInheritable Class Rect3W1H1H2H
    Inherits Component

    Private Const thisDrawingType As DrawingTypes = DrawingTypes.Rect3W1H1H2H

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
        ' The inner outline is drawn after the panes and is inset from Bounds by the framing
        ' width.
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
      Diagnostics.Debug.Assert(componentInfo.DrawingType = DrawingTypes.Rect3W1H1H2H)

      ' These widths feed every pane rectangle below, so they are set first.
      m_framingWidth = componentInfo.FramingWidth
      m_mullionWidth = componentInfo.MullionWidth

      m_dloList = New List(Of Component)

      Dim dloCenter As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Center)
      Dim dloLeft As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Left)
      Dim dloLowerRight As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.LowerRight)
      Dim dloUpperRight As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.UpperRight)

      ' The left pane meets the frame on its left, top and bottom and a mullion on its right. Its
      ' width therefore loses one framing width plus half a mullion, and its height loses two
      ' framing widths.
      Dim rectLeft As New RectangleF(Bounds.Left + m_framingWidth, Bounds.Bottom + m_framingWidth, dloLeft.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth, dloLeft.OpeningHeight - 2 * m_framingWidth)
      ' The center pane has mullions on both sides, so its width loses one full mullion: an
      ' opening 40 wide with mullion 4 gives 36.
      Dim rectCenter As New RectangleF(rectLeft.Right + m_mullionWidth, rectLeft.Bottom, dloCenter.OpeningWidth - m_mullionWidth, dloCenter.OpeningHeight - 2 * m_framingWidth)
      Dim rectLowerRight As New RectangleF(rectCenter.Right + m_mullionWidth, rectLeft.Bottom, dloLowerRight.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth, dloLowerRight.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)
      ' The upper right pane starts one full mullion past rectLowerRight.Top, which leaves room
      ' for the horizontal mullion shared by the two right panes.
      Dim rectUpperRight As New RectangleF(rectCenter.Right + m_mullionWidth, rectLowerRight.Top + m_mullionWidth, dloUpperRight.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth, dloUpperRight.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)

      m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, rectCenter, dloCenter))
      m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, rectLeft, dloLeft))
      m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, rectLowerRight, dloLowerRight))
      m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, rectUpperRight, dloUpperRight))

    End Sub

  End Class

End Namespace
