' Builds and draws a four-column layout with full-height outer openings and two center columns,
' each split into a lower and an upper opening. Both constructors call the base constructor and
' then Initialize. Initialize reads the framing and mullion widths and fetches six DLO infos by
' position. It places each rectangle relative to a previously built one, starting from Bounds, and
' collects the DLOs. Draw renders the DLOs and then overlays the outer frame, the inner frame edge
' and any transom line pairs.
Imports EltaVex.Drawing.DLO
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.Geometry

Namespace Drawings
<DrawingType(DrawingTypes.Rect4W1H2H2H1H)> _
Friend NotInheritable Class Rect4W1H2H2H1H
  Inherits Component

  Private Const thisDrawingType As DrawingTypes = DrawingTypes.Rect4W1H2H2H1H
  Private m_dloList As List(Of Component)
  Private m_framingWidth As Double
  Private m_mullionWidth As Double
  Private m_transomBottom() As Double
  Private m_transomTop() As Double

  Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
    'This call is required
    MyBase.New(componentInfo)
    ' Initialize reads Bounds, so it has to follow MyBase.New.
    Initialize(componentInfo)
  End Sub

  Public Sub New(ByVal x As Double, _
      ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
    'This call is required
    MyBase.New(x, y, componentInfo)
    Initialize(componentInfo)
  End Sub

  Public Overrides Sub Draw(ByVal Surface As IDraw)
    ' When IsMullComponent is true, the surface extents stay unchanged.
    If Not IsMullComponent Then Surface.SetDrawingExtents(Bounds)

    ' The DLOs go down first, and the frame and transom lines are drawn over them.
    For Each dlo As Component In m_dloList
      dlo.Draw(Surface)
    Next

    With Surface
      .DrawRectangle(Bounds)
      ' The inner frame is Bounds inset by m_framingWidth on each side. For example, 160 wide with
      ' framing 2 gives 156.
      .DrawRectangle(RectangleF.Inflate(Bounds, -m_framingWidth, -m_framingWidth))

      If Not m_transomBottom Is Nothing Then
        Dim i As Integer
        ' m_transomTop is indexed alongside m_transomBottom and must be at least as long.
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

    Dim leftInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.Left)
    Dim lowerCenterLeftInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.LowerCenterLeft)
    Dim lowerCenterRightInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.LowerCenterRight)
    Dim rightInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.Right)
    Dim upperCenterLeftInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.UpperCenterLeft)
    Dim upperCenterRightInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.UpperCenterRight)

    ' The left opening starts one frame in from the bottom-left corner of Bounds. Its width drops
    ' one full mullion and its height drops two frames, so 40 by 100 becomes 38 by 96 with both
    ' set to 2.
    Dim leftRect As New RectangleF(Bounds.Left + m_framingWidth, Bounds.Bottom + m_framingWidth, leftInfo.OpeningWidth - m_mullionWidth, leftInfo.OpeningHeight - 2.0 * m_framingWidth)
    ' The X is one mullion past leftRect.Right. The size loses half a mullion and one frame in
    ' each direction, so 30 with mullion 2 and framing 2 gives 27.
    Dim lowerCenterLeftRect As New RectangleF(leftRect.Right + m_mullionWidth, leftRect.Bottom, lowerCenterLeftInfo.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth, lowerCenterLeftInfo.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)
    Dim lowerCenterRightRect, rightRect As RectangleF
    ' This is stacked one mullion above lowerCenterLeftRect.Top and shares its X.
    Dim upperCenterLeftRect As New RectangleF(leftRect.Right + m_mullionWidth, lowerCenterLeftRect.Top + m_mullionWidth, upperCenterLeftInfo.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth, upperCenterLeftInfo.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)
    ' The X follows lowerCenterLeftRect.Right, so the lower row sets where the lower center-right
    ' opening begins.
    lowerCenterRightRect = New RectangleF(lowerCenterLeftRect.Right + m_mullionWidth, leftRect.Bottom, lowerCenterRightInfo.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth, lowerCenterRightInfo.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)
    ' The X follows upperCenterLeftRect.Right, not the lower row. The two center-right openings
    ' line up only when both center-left widths match.
    Dim upperCenterRightRect As New RectangleF(upperCenterLeftRect.Right + m_mullionWidth, lowerCenterRightRect.Top + m_mullionWidth, upperCenterRightInfo.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth, upperCenterRightInfo.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)
    ' The right opening is placed after lowerCenterRightRect and sized like leftRect, dropping one
    ' mullion of width and two frames of height.
    rightRect = New RectangleF(lowerCenterRightRect.Right + m_mullionWidth, leftRect.Bottom, rightInfo.OpeningWidth - m_mullionWidth, rightInfo.OpeningHeight - 2.0 * m_framingWidth)

    ' The DLOs are drawn in this order.
    m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, leftRect, leftInfo))
    m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, lowerCenterLeftRect, lowerCenterLeftInfo))
    m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, lowerCenterRightRect, lowerCenterRightInfo))
    m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, rightRect, rightInfo))
    m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, upperCenterLeftRect, upperCenterLeftInfo))
    m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, upperCenterRightRect, upperCenterRightInfo))
  End Sub
End Class
End Namespace
