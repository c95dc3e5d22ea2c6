' Builds and draws a three-column layout whose left column is stacked into lower, middle and upper
' openings beside a full-height center and right opening. Both constructors call the base
' constructor and then Initialize. Initialize reads the framing and mullion widths and looks up
' five DLO infos by position. It stacks the left openings bottom to top and places each column
' after the previous one. Draw renders the DLOs, then the outer frame, the inner frame edge and
' any transom line pairs on top.
Imports EltaVex.Drawing.DLO
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.Geometry

Namespace Drawings
<DrawingType(DrawingTypes.Rect3W3H1H1H)> _
Friend NotInheritable Class Rect3W3H1H1H
  Inherits Component

  Private Const thisDrawingType As DrawingTypes = DrawingTypes.Rect3W3H1H1H
  Private m_dloList As List(Of Component)
  Private m_framingWidth As Double
  Private m_mullionWidth As Double
  Private m_transomBottom() As Double
  Private m_transomTop() As Double

  Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
    'This call is required
    MyBase.New(componentInfo)
    ' Initialize uses Bounds, so it runs only after MyBase.New.
    Initialize(componentInfo)
  End Sub

  Public Sub New(ByVal x As Double, _
      ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
    'This call is required
    MyBase.New(x, y, componentInfo)
    Initialize(componentInfo)
  End Sub

  Public Overrides Sub Draw(ByVal Surface As IDraw)
    ' When IsMullComponent is set, the surface extents are not changed.
    If Not IsMullComponent Then Surface.SetDrawingExtents(Bounds)

    ' The DLOs are drawn before the frame and transom lines, which then cover their edges.
    For Each dlo As Component In m_dloList
      dlo.Draw(Surface)
    Next

    With Surface
      .DrawRectangle(Bounds)
      ' This draws Bounds inset by m_framingWidth on every side. For example, 90 wide with framing
      ' 2 gives 86.
      .DrawRectangle(RectangleF.Inflate(Bounds, -m_framingWidth, -m_framingWidth))

      If Not m_transomBottom Is Nothing Then
        Dim i As Integer
        ' Each index also reads m_transomTop, which therefore needs at least
        ' m_transomBottom.Length entries.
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
    Dim rightInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.Right)
    Dim upperLeftInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.UpperLeft)

    Dim centerRect, leftRect As RectangleF
    ' The bottom-left opening loses half a mullion and one frame in each direction. For example,
    ' 30 with mullion 2 and framing 2 gives 27.
    Dim lowerLeftRect As New RectangleF(Bounds.Left + m_framingWidth, Bounds.Bottom + m_framingWidth, lowerLeftInfo.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth, lowerLeftInfo.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)
    ' The middle opening sits one mullion above lowerLeftRect.Top. Its height loses a full
    ' mullion, half above and half below, so 40 becomes 38 with mullion 2. Its width follows the
    ' corner rule.
    leftRect = New RectangleF(lowerLeftRect.Left, lowerLeftRect.Top + m_mullionWidth, leftInfo.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth, leftInfo.OpeningHeight - m_mullionWidth)
    Dim rightRect As RectangleF
    ' The width comes from upperLeftInfo. The Y is taken from leftRect, so leftRect must be
    ' computed first.
    Dim upperLeftRect As New RectangleF(lowerLeftRect.Left, leftRect.Top + m_mullionWidth, upperLeftInfo.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth, upperLeftInfo.OpeningHeight - 0.5 * m_mullionWidth - m_framingWidth)
    ' The X comes from lowerLeftRect.Right, so the middle and upper left widths do not move the
    ' center. Its width drops one mullion and its height drops two frames, so 40 by 100 becomes 38
    ' by 96.
    centerRect = New RectangleF(lowerLeftRect.Right + m_mullionWidth, lowerLeftRect.Bottom, centerInfo.OpeningWidth - m_mullionWidth, centerInfo.OpeningHeight - 2.0 * m_framingWidth)
    ' This is the full-height right opening. The width loses half a mullion and one frame, and the
    ' height loses two frames.
    rightRect = New RectangleF(centerRect.Right + m_mullionWidth, lowerLeftRect.Bottom, rightInfo.OpeningWidth - 0.5 * m_mullionWidth - m_framingWidth, rightInfo.OpeningHeight - 2.0 * m_framingWidth)

    ' The DLOs are drawn in this order.
    m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, centerRect, centerInfo))
    m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, leftRect, leftInfo))
    m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, lowerLeftRect, lowerLeftInfo))
    m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, rightRect, rightInfo))
    m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, upperLeftRect, upperLeftInfo))
  End Sub
End Class
End Namespace
