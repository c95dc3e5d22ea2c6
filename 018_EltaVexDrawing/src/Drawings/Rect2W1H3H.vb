' Draws a rectangular unit with a full-height pane on the left and a right column split into
' bottom, center and top panes. Initialize takes the framing and mullion widths and each pane's
' opening size from the ComponentInfo. It lays the pane rectangles out from Bounds and keeps them
' as child components. Draw renders those children first, then the frame outlines and any transom
' lines. Initialize reads Bounds, so both constructors call it only after the base constructor has
' run.
Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.DrawingElements

Namespace Drawings

  <DrawingType(DrawingTypes.Rect2W1H3H)> _
  Friend NotInheritable Class Rect2W1H3H
    Inherits Component

    Private Const thisDrawingType As DrawingTypes = DrawingTypes.Rect2W1H3H

    Private m_dloList As List(Of Component)
    Private m_framingWidth As Double
    Private m_mullionWidth As Double
    ''' <summary>
    ''' Read together with m_transomTop by index, up to this array's length, so m_transomTop must be
    ''' at least as long.
    ''' </summary>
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
        ' Inflating by the negated framing width traces the inner edge of the frame.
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
      ' This is checked only in debug builds; a release build carries on with whatever drawing
      ' type it was given.
      Diagnostics.Debug.Assert(componentInfo.DrawingType = DrawingTypes.Rect2W1H3H)

      m_framingWidth = componentInfo.FramingWidth
      m_mullionWidth = componentInfo.MullionWidth

      m_dloList = New List(Of Component)

      Dim dloBottom As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Bottom)
      Dim dloCenter As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Center)
      Dim dloLeft As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Left)
      Dim dloTop As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Top)

      ' Openings reach the mullion centrelines, so a pane loses one framing width per frame side
      ' and half a mullion per mullion side. With framing 2, mullion 4 and a left opening of 30 by
      ' 100, the width is 30 - 2 - 2 = 26 and the height is 100 - 2 * 2 = 96.
      Dim rectLeft As New RectangleF(Bounds.Left + m_framingWidth, Bounds.Bottom + m_framingWidth, dloLeft.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth, dloLeft.OpeningHeight - 2 * m_framingWidth)
      Dim rectBottom As New RectangleF(rectLeft.Right + m_mullionWidth, rectLeft.Bottom, dloBottom.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth, dloBottom.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)
      ' The center pane has mullions above and below, so its height loses two half mullions.
      Dim rectCenter As New RectangleF(rectLeft.Right + m_mullionWidth, rectBottom.Top + m_mullionWidth, dloCenter.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth, dloCenter.OpeningHeight - m_mullionWidth)
      Dim rectTop As New RectangleF(rectLeft.Right + m_mullionWidth, rectCenter.Top + m_mullionWidth, dloTop.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth, dloTop.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)

      m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, rectBottom, dloBottom))
      m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, rectCenter, dloCenter))
      m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, rectLeft, dloLeft))
      m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, rectTop, dloTop))

    End Sub

  End Class

End Namespace
