' A four-cornered outline with one slanted edge is built inside Bounds from the orientations and
' shoulder width, and openings are then fitted inside a constant-width border that follows that
' outline. Initialize must call CreateOutline before CreateOpenings, because the border is derived
' from m_drawingPath. It must also create m_dloList before CreateOpenings adds to it. Draw sets
' the surface extents unless this is a mull component, then draws every opening in m_dloList and
' after them every outline curve.
Imports System.Diagnostics

Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.Decorators

Namespace Drawings
  <DrawingType(DrawingTypes.Siderake)>
  Friend NotInheritable Class Siderake
    Inherits DrawingElements.Component

    Private Const thisDrawingType As DrawingTypes = DrawingTypes.Siderake
    ''' <summary>
    ''' This list is filled by CreateOpenings, either by Decorator.CreatePolygonLites or with a
    ''' single polygon element.
    ''' </summary>
    Private m_dloList As List(Of DrawingElements.Component)
    Private m_drawingPath As List(Of Curve)

    Public Sub New(ByVal componentInfo As ComponentInfo)
      MyBase.New(componentInfo)
      Initialize(componentInfo)
    End Sub

    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
      MyBase.New(x, y, componentInfo)
      Initialize(componentInfo)
    End Sub

    Public Overrides Sub Draw(ByVal Surface As IDraw)
      If Not IsMullComponent Then Surface.SetDrawingExtents(Bounds)

      For Each direct As DrawingElements.Component In m_dloList
        direct.Draw(Surface)
      Next

      For Each pathCurve As Geometry.Curve In m_drawingPath
        pathCurve.Draw(Surface)
      Next
    End Sub

    ''' <summary>
    ''' The border is taken about the midpoint of Bounds. With more than one DLOInfo entry the lites
    ''' come from CreatePolygonLites, the only place dloPositions is used. Otherwise, an empty
    ''' collection included, the Center entry is looked up and one polygon opening is made over
    ''' Bounds shrunk by framingWidth on every side; for example, a 100 by 60 bounds with framing 5
    ''' becomes 90 by 50 at offset (5, 5).
    ''' </summary>
    Private Sub CreateOpenings(ByVal componentInfo As ComponentInfo, ByVal dloPositions() As DLO.DLOPositions)
      Dim framingWidth As Double = componentInfo.FramingWidth
      Dim center As New PointF(Bounds.X + Bounds.Width / 2, Bounds.Y + Bounds.Height / 2)
      Dim borders As List(Of Curve) = Figure.CreateConstantWidthBorder(m_drawingPath, center, framingWidth)
      Dim dloInfo As DrawingElementInfo.DLOInfo

      If componentInfo.DLOInfoCollection.Count > 1 Then
        Decorator.CreatePolygonLites(m_dloList, borders, componentInfo, dloPositions)
      Else
        dloInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Center)
        m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Polygon, RectangleF.Inflate(Bounds, -framingWidth, -framingWidth), borders, dloInfo))
      End If
    End Sub

    ''' <summary>
    ''' Each Select only asserts on unexpected orientation values; in release builds such values
    ''' reach the final Else shape below.
    ''' </summary>
    Private Sub CreateOutline(ByVal componentInfo As ComponentInfo)
      Dim orientation As HorizontalOrientations = componentInfo.HorizontalOrientation
      Dim shoulderWidth As Double = componentInfo.ShoulderWidth
      Dim verticalOrientation As VerticalOrientations = componentInfo.VerticalOrientation
      Select Case orientation
        Case HorizontalOrientations.Left, HorizontalOrientations.Right
        Case Else
          Debug.Assert(False)
      End Select

      Select Case verticalOrientation
        Case VerticalOrientations.Down, VerticalOrientations.Up
        Case Else
          Debug.Assert(False)
      End Select

      ' Worked for Bounds (0, 0, 100, 60) and shoulder width 30: Left/Down gives (70,60), (0,0),
      ' (100,0), (100,60), and Right/Down gives (0,60), (0,0), (100,0), (30,60), so the shoulder
      ' moves the slanted edge's end in from the side.
      Dim polygonPoints As New List(Of PointF)

      With Bounds
        If (orientation = HorizontalOrientations.Left) AndAlso (verticalOrientation = VerticalOrientations.Down) Then
          polygonPoints.Add(New PointF(.Right - shoulderWidth, .Bottom))
          polygonPoints.Add(New PointF(.Left, .Top))
          polygonPoints.Add(New PointF(.Right, .Top))
          polygonPoints.Add(New PointF(.Right, .Bottom))

        ElseIf (orientation = HorizontalOrientations.Left) AndAlso (verticalOrientation = VerticalOrientations.Up) Then
          polygonPoints.Add(New PointF(.Left, .Bottom))
          polygonPoints.Add(New PointF(.Right - shoulderWidth, .Top))
          polygonPoints.Add(New PointF(.Right, .Top))
          polygonPoints.Add(New PointF(.Right, .Bottom))

        ElseIf (orientation = HorizontalOrientations.Right) AndAlso (verticalOrientation = VerticalOrientations.Down) Then
          polygonPoints.Add(New PointF(.Left, .Bottom))
          polygonPoints.Add(New PointF(.Left, .Top))
          polygonPoints.Add(New PointF(.Right, .Top))
          polygonPoints.Add(New PointF(Bounds.Left + shoulderWidth, .Bottom))
        Else
          polygonPoints.Add(New PointF(.Left, .Bottom))
          polygonPoints.Add(New PointF(.Left, .Top))
          polygonPoints.Add(New PointF(Bounds.Left + shoulderWidth, .Top))
          polygonPoints.Add(New PointF(.Right, .Bottom))
        End If
      End With

      m_drawingPath = Figure.CreatePolygon(polygonPoints)
    End Sub

    Private Sub Initialize(ByVal componentInfo As ComponentInfo)
      Debug.Assert(componentInfo.DrawingType = thisDrawingType)
      CreateOutline(componentInfo)

      'Obtain the DLO information.
      m_dloList = New List(Of DrawingElements.Component)
      CreateOpenings(componentInfo, New DLO.DLOPositions() {DLO.DLOPositions.Center})
    End Sub

  End Class

End Namespace
