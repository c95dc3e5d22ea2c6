' Builds isosceles-triangle window drawings. A shared base class makes a three-point outline from
' the component's bounds and vertical orientation, and three sealed variants fill it with
' openings. Construction runs in two stages: the base constructor builds the outline and an empty
' opening list, then the derived constructor asserts its drawing type and calls CreateOpenings
' with its positions. CreateOpenings derives a constant-width border from the outline, so the
' outline must already exist. Draw paints the openings first and the outline afterwards.
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.Decorators
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.Geometry

Namespace Drawings

#Region "TriangleIsosceles Base Class"
''' <summary>
''' The base constructor leaves the opening list empty; each derived class fills it by calling
''' CreateOpenings with its own positions.
''' </summary>
Friend MustInherit Class TriangleIsosceles
  Inherits Component
  Private m_dloList As List(Of Component)
  ''' <summary>
  ''' Triangle outline from CreateOutline, and also the source of the framing border in
  ''' CreateOpenings.
  ''' </summary>
  Private m_drawingPath As List(Of Curve)

#Region "Construction"
  Protected Sub New(ByVal componentInfo As ComponentInfo)
    MyBase.New(componentInfo)
    Me.Initialize(componentInfo)
  End Sub

  Protected Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
    MyBase.New(x, y, componentInfo)
    Me.Initialize(componentInfo)
  End Sub
#End Region

#Region "Public Members"
  ''' <summary>
  ''' For a mull component the extents call is skipped, so the surface keeps whatever extents it
  ''' already has.
  ''' </summary>
  Public Overrides Sub Draw(ByVal Surface As IDraw)
    ' Set the surface's bounds
    If Not Me.IsMullComponent Then
      Surface.SetDrawingExtents(Bounds)
    End If

    For Each dloComponent As Component In m_dloList
      dloComponent.Draw(Surface)
    Next

    For Each pathCurve As Curve In m_drawingPath
      pathCurve.Draw(Surface)
    Next
  End Sub
#End Region

#Region "Private Members"

  ''' <summary>
  ''' The branch follows the number of DLOInfo entries, not the length of dloPositions. With more
  ''' than one entry, Decorator.CreatePolygonLites does the layout; otherwise one opening is made
  ''' from the Center entry and the positions are not consulted.
  ''' </summary>
  Protected Sub CreateOpenings(ByVal componentInfo As ComponentInfo, ByVal dloPositions() As DLO.DLOPositions)
    Dim framingWidth As Double = componentInfo.FramingWidth

    ' The middle of Bounds is the reference point; Bounds at (0,0) sized 100 by 80 gives (50,40).
    Dim borderList As List(Of Curve) = Figure.CreateConstantWidthBorder(m_drawingPath, _
      New PointF(Me.Bounds.X + Me.Bounds.Width / 2, Me.Bounds.Y + Me.Bounds.Height / 2), framingWidth)

    If componentInfo.DLOInfoCollection.Count > 1 Then
      Decorator.CreatePolygonLites(m_dloList, borderList, componentInfo, dloPositions)
    Else
      ' Also reached when the collection is empty, so the Center entry must still be retrievable
      ' then.
      Dim centerDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Center)
      ' Bounds pulled in by framingWidth on both axes, paired with the border curves that give the
      ' opening its shape.
      m_dloList.Add( _
        DrawingElement.CreateDLO( _
          DLO.DLOTypes.Polygon, _
          RectangleF.Inflate(Me.Bounds, -framingWidth, -framingWidth), _
          borderList, _
          centerDLOInfo))
    End If
  End Sub

  ''' <summary>
  ''' Only Up and Down are valid; without the assertion, as in a release build, any other value
  ''' falls through to the Up branch.
  ''' </summary>
  Private Sub CreateOutline(ByVal componentInfo As ComponentInfo)
    Dim verticalOrientation As VerticalOrientations = componentInfo.VerticalOrientation

    ' Check the preconditions
    Dim isValidOrientation As Boolean
    Select Case verticalOrientation
      Case VerticalOrientations.Down, VerticalOrientations.Up
        isValidOrientation = True
      Case Else
        isValidOrientation = False
    End Select
    Debug.Assert(isValidOrientation)

    Dim polygon As New List(Of PointF)

    ' Down places the apex at the middle of the top edge over a base along the bottom; Up mirrors
    ' it. Left 0 and Width 100 put the apex at x 50.
    If verticalOrientation = VerticalOrientations.Down Then
      polygon.Add(New PointF(Me.Bounds.Left, Me.Bounds.Bottom))
      polygon.Add(New PointF(Me.Bounds.Left + 0.5 * Me.Bounds.Width, Me.Bounds.Top))
      polygon.Add(New PointF(Me.Bounds.Right, Me.Bounds.Bottom))
    Else
      polygon.Add(New PointF(Me.Bounds.Left, Me.Bounds.Top))
      polygon.Add(New PointF(Me.Bounds.Right, Me.Bounds.Top))
      polygon.Add(New PointF(Me.Bounds.Left + 0.5 * Me.Bounds.Width, Me.Bounds.Bottom))
    End If

    ' CreateOpenings derives its border from this list, so it must run after this.
    m_drawingPath = Figure.CreatePolygon(polygon)
  End Sub

  ''' <summary>
  ''' Private, so the derived classes' Initialize does not replace it; both run, this one first from
  ''' the base constructor.
  ''' </summary>
  Private Sub Initialize(ByVal componentInfo As ComponentInfo)
    ' Create the outline
    Me.CreateOutline(componentInfo)

    ' Create the openings
    m_dloList = New List(Of Component)
  End Sub

#End Region
End Class
#End Region

#Region "TriangleIsosceles1W"
<DrawingType(Drawings.DrawingTypes.TriangleIsosceles1W)> _
Friend NotInheritable Class TriangleIsosceles1W
  Inherits TriangleIsosceles
  Private Const thisDrawingType As DrawingTypes = DrawingTypes.TriangleIsosceles1W

#Region "Construction"
  ''' <summary>
  ''' The base constructor has already built the outline and the empty list, so Initialize here only
  ''' adds the openings.
  ''' </summary>
  Public Sub New(ByVal componentInfo As ComponentInfo)
    MyBase.New(componentInfo)
    Me.Initialize(componentInfo)
  End Sub

  Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
    MyBase.New(x, y, componentInfo)
    Me.Initialize(componentInfo)
  End Sub
#End Region

#Region "Private Members"
  Private Sub Initialize(ByVal componentInfo As ComponentInfo)
    Debug.Assert(componentInfo.DrawingType = thisDrawingType)

    ' Create the openings
    MyBase.CreateOpenings(componentInfo, New DLO.DLOPositions() _
      {DLO.DLOPositions.Center})
  End Sub
#End Region
End Class
#End Region

#Region "TriangleIsosceles2W"
''' <summary>
''' Left and Right positions; they reach CreatePolygonLites only when the info holds more than one
''' entry.
''' </summary>
<DrawingType(Drawings.DrawingTypes.TriangleIsosceles2W)> _
Friend NotInheritable Class TriangleIsosceles2W
  Inherits TriangleIsosceles
  Private Const thisDrawingType As DrawingTypes = DrawingTypes.TriangleIsosceles2W

#Region "Construction"
  Public Sub New(ByVal componentInfo As ComponentInfo)
    MyBase.New(componentInfo)
    Me.Initialize(componentInfo)
  End Sub

  Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
    MyBase.New(x, y, componentInfo)
    Me.Initialize(componentInfo)
  End Sub
#End Region

#Region "Private Members"
  Private Sub Initialize(ByVal componentInfo As ComponentInfo)
    Debug.Assert(componentInfo.DrawingType = thisDrawingType)

    ' Create the openings
    MyBase.CreateOpenings(componentInfo, New DLO.DLOPositions() _
      {DLO.DLOPositions.Left, DLO.DLOPositions.Right})

  End Sub
#End Region
End Class
#End Region

#Region "TriangleIsosceles3W"
<DrawingType(DrawingTypes.TriangleIsosceles3W)> _
Friend NotInheritable Class TriangleIsosceles3W
  Inherits TriangleIsosceles
  Private Const thisDrawingType As DrawingTypes = DrawingTypes.TriangleIsosceles3W

#Region "Construction"
  Public Sub New(ByVal componentInfo As ComponentInfo)
    MyBase.New(componentInfo)
    Me.Initialize(componentInfo)
  End Sub

  Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
    MyBase.New(x, y, componentInfo)
    Me.Initialize(componentInfo)
  End Sub
#End Region

#Region "Private Members"
  Private Sub Initialize(ByVal componentInfo As ComponentInfo)
    Debug.Assert(componentInfo.DrawingType = thisDrawingType)

    ' Create the openings
    MyBase.CreateOpenings(componentInfo, New DLO.DLOPositions() _
      {DLO.DLOPositions.Left, DLO.DLOPositions.Center, DLO.DLOPositions.Right})
  End Sub
#End Region
End Class
#End Region

End Namespace
