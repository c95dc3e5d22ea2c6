' Draws a rectangular unit with full-height left and right panes on either side of a center column
' split into lower and upper panes. Initialize reads the framing and mullion widths and four
' opening sizes from the ComponentInfo. It builds the left pane from Bounds, places every other
' pane relative to it, and stores the panes as child components. Draw renders them in the order
' they were added, then the frame outlines and any transom lines.
Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.DrawingElements

Namespace Drawings

  <DrawingType(DrawingTypes.Rect3W1H2H1H)> _
  Friend NotInheritable Class Rect3W1H2H1H
    Inherits Component

    Private Const thisDrawingType As DrawingTypes = DrawingTypes.Rect3W1H2H1H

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
        ' Only a standalone unit sets the extents; a unit inside a mull assembly keeps the
        ' surface's current extents.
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
      Diagnostics.Debug.Assert(componentInfo.DrawingType = DrawingTypes.Rect3W1H2H1H)

      m_framingWidth = componentInfo.FramingWidth
      m_mullionWidth = componentInfo.MullionWidth

      m_dloList = New List(Of Component)

      Dim dloLowerCenter As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.LowerCenter)
      Dim dloUpperCenter As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.UpperCenter)
      Dim dloLeft As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Left)
      Dim dloRight As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Right)

      ' The left pane begins at the inner frame corner, one framing width in from Bounds.Left and
      ' from Bounds.Bottom.
      Dim rectLeft As New RectangleF(Bounds.Left + m_framingWidth, Bounds.Bottom + m_framingWidth, dloLeft.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth, dloLeft.OpeningHeight - 2 * m_framingWidth)
      ' The lower center pane has mullions on its left and right, so its width loses one full
      ' mullion. Its height loses a framing width below plus half the transom mullion above. An
      ' opening of 40 by 60 with framing 2 and mullion 4 gives 36 by 56.
      Dim rectLowerCenter As New RectangleF(rectLeft.Right + m_mullionWidth, rectLeft.Bottom, dloLowerCenter.OpeningWidth - m_mullionWidth, dloLowerCenter.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)
      Dim rectUpperCenter As New RectangleF(rectLeft.Right + m_mullionWidth, rectLowerCenter.Top + m_mullionWidth, dloUpperCenter.OpeningWidth - m_mullionWidth, dloUpperCenter.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)
      ' The right pane starts one mullion past the right edge of the lower center pane, so its
      ' position follows the width of the center column.
      Dim rectRight As New RectangleF(rectLowerCenter.Right + m_mullionWidth, rectLeft.Bottom, dloRight.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth, dloRight.OpeningHeight - 2 * m_framingWidth)

      m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, rectLeft, dloLeft))
      m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, rectLowerCenter, dloLowerCenter))
      m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, rectUpperCenter, dloUpperCenter))
      m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, rectRight, dloRight))

    End Sub

  End Class

End Namespace
