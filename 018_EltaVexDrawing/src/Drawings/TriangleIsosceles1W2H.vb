' Builds three gable-shaped window drawings, each a rectangle topped by an isosceles triangle and
' divided by mullions into a triangular top opening and one or two rectangular openings below.
' Each class stands alone: its constructor runs Initialize, which builds a five-point outline from
' Bounds and ShoulderHeight, creates an empty opening list, then calls CreateOpenings.
' CreateOpenings sets the triangle's base half a mullion above the shoulder and insets the sloping
' sides by the framing width to form the top opening. It then stacks or splits rectangles beneath
' it. Draw paints the openings and then the outline.
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.Decorators
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.Geometry

Namespace Drawings

#Region "TriangleIsosceles1W2H"
''' <summary>
''' Triangular top opening over one full-width rectangle, separated by a horizontal mullion centred
''' on the shoulder height.
''' </summary>
<DrawingType(DrawingTypes.TriangleIsosceles1W2H)> _
Friend NotInheritable Class TriangleIsosceles1W2H
  Inherits Component
  Private Const thisDrawingType As DrawingTypes = DrawingTypes.TriangleIsosceles1W2H
  ''' <summary>
  ''' Opening components in creation order, top then bottom, which is also the draw order.
  ''' </summary>
  Private m_dloList As List(Of Component)
  Private m_drawingPath As List(Of Curve)

#Region "Construction"
  ''' <summary>
  ''' Initialize reads Bounds, so it runs only after the base constructor.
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

#Region "Public Members"
  ''' <summary>
  ''' Openings are drawn first and the outline curves last; for a mull component the surface extents
  ''' are left as they are.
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
  ''' Reads the Top and Bottom entries of DLOInfoCollection by fixed keys, so both must be present;
  ''' the layout does not depend on dloPositions.
  ''' </summary>
  Private Sub CreateOpenings(ByVal componentInfo As ComponentInfo, ByVal dloPositions() As DLO.DLOPositions)
    Dim mullionWidth As Double = componentInfo.MullionWidth
    Dim framingWidth As Double = componentInfo.FramingWidth
    Dim shoulderHeight As Double = componentInfo.ShoulderHeight
    Dim bottomDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Bottom)
    Dim topDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Top)
    Dim xCenter As Double = Me.Bounds.Width / 2
    ' Height of the triangle's base above Bounds.Bottom: the shoulder plus half a mullion.
    ' Throughout, adding to Bounds.Bottom moves toward Top.
    Dim yShoulder As Double = shoulderHeight + mullionWidth / 2
    ' Create the vertex collection in clockwise order
    Dim vertices As New List(Of PointF)
    ' Left base corner, apex at the horizontal middle of Top, right base corner; xCenter is
    ' relative, so it is added to Left.
    vertices.Add(New PointF(Me.Bounds.Left, Me.Bounds.Bottom + yShoulder))
    vertices.Add(New PointF(Me.Bounds.Left + xCenter, Me.Bounds.Top))
    vertices.Add(New PointF(Me.Bounds.Right, Me.Bounds.Bottom + yShoulder))

    Dim trianglePath As List(Of Curve) = Figure.CreatePolygon(vertices)
    ' The centroid lies inside the triangle and is the reference point for the two offset lines
    ' below.
    Dim centroid As PointF = Figure.GetTriangleCentroid(trianglePath)

    ' Line parallel to the left sloping edge at framingWidth, with the centroid as reference.
    Dim constantLine As LineSegment = Calc.LineParallelPointDistance(New LineSegment(vertices(0), vertices(1)), centroid, framingWidth)
    ' Despite the name, this is the triangle's horizontal base between the two base corners; it is
    ' not offset, so the opening's base lies on the mullion's upper face.
    Dim triangleDiagonalPath As New LineSegment(vertices(0), vertices(2))
    ' The same offset for the right sloping edge.
    Dim variableLine As LineSegment = Calc.LineParallelPointDistance(New LineSegment(vertices(1), vertices(2)), centroid, framingWidth)

    Dim polygonPath As List(Of PointF) = New List(Of PointF)

    ' The inner triangle's corners are the pairwise intersections of the three lines: left inset
    ' with base, the two insets (the inner apex), and base with right inset.
    polygonPath.Add(Calc.LineLineIntersection(constantLine, triangleDiagonalPath, False))
    polygonPath.Add(Calc.LineLineIntersection(constantLine, variableLine, False))
    polygonPath.Add(Calc.LineLineIntersection(triangleDiagonalPath, variableLine, False))
    Dim innerPath As List(Of Curve) = Figure.CreatePolygon(polygonPath)

    ' Create the top dlo
    Dim topClearRectangle As New EltaVex.Drawing.Geometry.RectangleF(vertices(0).X + framingWidth, vertices(0).Y + framingWidth, Me.Bounds.Width - framingWidth * 2, Me.Bounds.Height - yShoulder)
    ' The top opening gets a rectangle starting framingWidth inside the left base corner, the
    ' width less both frames across and Bounds.Height less yShoulder high, plus the inner triangle
    ' as its shape.
    m_dloList.Add( _
      DrawingElement.CreateDLO( _
        DLO.DLOTypes.Polygon, _
        topClearRectangle, _
        innerPath, _
        topDLOInfo))
    ' Create the bottom dlo rectangle
    Dim bottomClearRectangle As New EltaVex.Drawing.Geometry.RectangleF(Me.Bounds.Left + framingWidth, _
      Me.Bounds.Bottom + framingWidth, _
      Me.Bounds.Width - 2 * framingWidth, _
      yShoulder - framingWidth - mullionWidth)
    ' The bottom rectangle above spans from Bottom+framingWidth to the mullion. With shoulder 40,
    ' mullion 4 and framing 3, yShoulder is 42 and the height is 42 − 3 − 4 = 35, so it reaches
    ' Bottom+38; the gap from 38 to 42 is the mullion, centred on 40.
    m_dloList.Add( _
      DrawingElement.CreateDLO( _
        DLO.DLOTypes.Rectangle, bottomClearRectangle, bottomDLOInfo))
  End Sub

  ''' <summary>
  ''' Goes from the bottom-left corner up to the left shoulder, to the apex, down to the right
  ''' shoulder and to the bottom-right. The shoulders sit at ShoulderHeight itself, not at
  ''' yShoulder.
  ''' </summary>
  Private Sub CreateOutline(ByVal componentInfo As ComponentInfo)
    Dim shoulderHeight As Double = componentInfo.ShoulderHeight

    Dim xCenter As Double = Me.Bounds.Width / 2
    Dim polygon As New List(Of PointF)
    polygon.Add(New PointF(Me.Bounds.Left, Me.Bounds.Bottom))
    polygon.Add(New PointF(Me.Bounds.Left, Me.Bounds.Bottom + shoulderHeight))
    polygon.Add(New PointF(Me.Bounds.Left + xCenter, Me.Bounds.Top))
    polygon.Add(New PointF(Me.Bounds.Right, Me.Bounds.Bottom + shoulderHeight))
    polygon.Add(New PointF(Me.Bounds.Right, Me.Bounds.Bottom))

    m_drawingPath = Figure.CreatePolygon(polygon)
  End Sub

  ''' <summary>
  ''' The list must exist before CreateOpenings adds to it.
  ''' </summary>
  Private Sub Initialize(ByVal componentInfo As ComponentInfo)
    Debug.Assert(componentInfo.DrawingType = thisDrawingType)
    ' Create the outline
    Me.CreateOutline(componentInfo)

    ' Create the openings
    m_dloList = New List(Of Component)
    CreateOpenings(componentInfo, New DLO.DLOPositions() {DLO.DLOPositions.Top, DLO.DLOPositions.Bottom})
  End Sub
#End Region
End Class
#End Region

#Region "TriangleIsosceles1W3H"
''' <summary>
''' Triangular top opening over two stacked full-width rectangles, bottom and center, whose heights
''' come from their DLO opening heights rather than from ShoulderHeight.
''' </summary>
<DrawingType(DrawingTypes.TriangleIsosceles1W3H)> _
Friend NotInheritable Class TriangleIsosceles1W3H
  Inherits Component
  Private Const thisDrawingType As DrawingTypes = DrawingTypes.TriangleIsosceles1W3H
  ''' <summary>
  ''' Filled in the order top, bottom, center, which is also the draw order.
  ''' </summary>
  Private m_dloList As List(Of Component)
  Private m_drawingPath As List(Of Curve)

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

#Region "Public Members"
  ''' <summary>
  ''' Openings first, outline last; extents are untouched for a mull component.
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
  ''' Needs Top, Center and Bottom entries. The triangle and the top opening are built as in
  ''' TriangleIsosceles1W2H.
  ''' </summary>
  Private Sub CreateOpenings(ByVal componentInfo As ComponentInfo, ByVal dloPositions() As DLO.DLOPositions)
    Dim mullionWidth As Double = componentInfo.MullionWidth
    Dim framingWidth As Double = componentInfo.FramingWidth
    Dim shoulderHeight As Double = componentInfo.ShoulderHeight
    Dim bottomDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Bottom)
    Dim centerDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Center)
    Dim topDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Top)
    Dim xCenter As Double = Me.Bounds.Width / 2
    Dim yShoulder As Double = shoulderHeight + mullionWidth / 2
    ' Create the vertex collection in clockwise order
    Dim vertices As New List(Of PointF)
    vertices.Add(New PointF(Me.Bounds.Left, Me.Bounds.Bottom + yShoulder))
    vertices.Add(New PointF(Me.Bounds.Left + xCenter, Me.Bounds.Top))
    vertices.Add(New PointF(Me.Bounds.Right, Me.Bounds.Bottom + yShoulder))

    Dim trianglePath As List(Of Curve) = Figure.CreatePolygon(vertices)
    Dim centroid As PointF = Figure.GetTriangleCentroid(trianglePath)

    Dim constantLine As LineSegment = Calc.LineParallelPointDistance(New LineSegment(vertices(0), vertices(1)), centroid, framingWidth)
    Dim triangleDiagonalPath As New LineSegment(vertices(0), vertices(2))
    Dim variableLine As LineSegment = Calc.LineParallelPointDistance(New LineSegment(vertices(1), vertices(2)), centroid, framingWidth)

    Dim polygonPath As List(Of PointF) = New List(Of PointF)

    polygonPath.Add(Calc.LineLineIntersection(constantLine, triangleDiagonalPath, False))
    polygonPath.Add(Calc.LineLineIntersection(constantLine, variableLine, False))
    polygonPath.Add(Calc.LineLineIntersection(triangleDiagonalPath, variableLine, False))
    Dim innerPath As List(Of Curve) = Figure.CreatePolygon(polygonPath)

    ' Create the top dlo
    Dim topClearRectangle As New EltaVex.Drawing.Geometry.RectangleF(vertices(0).X + framingWidth, vertices(0).Y + framingWidth, Me.Bounds.Width - framingWidth * 2, Me.Bounds.Height - yShoulder)
    m_dloList.Add( _
      DrawingElement.CreateDLO( _
        DLO.DLOTypes.Polygon, _
        topClearRectangle, _
        innerPath, _
        topDLOInfo))
    ' Create the bottom dlo rectangle
    Dim bottomClearRectangle As New EltaVex.Drawing.Geometry.RectangleF(Me.Bounds.Left + framingWidth, _
        Me.Bounds.Bottom + framingWidth, _
        Me.Bounds.Width - 2 * framingWidth, _
        bottomDLOInfo.OpeningHeight - framingWidth - mullionWidth / 2)
    ' The bottom height above is its OpeningHeight less the frame and half a mullion.
    ' OpeningHeight 30, framing 3 and mullion 4 give 25, spanning Bottom+3 to Bottom+28.
    m_dloList.Add( _
      DrawingElement.CreateDLO( _
        DLO.DLOTypes.Rectangle, _
        bottomClearRectangle, _
        bottomDLOInfo))
    ' Starts one mullion above the bottom rectangle: with the numbers above, Bottom + 25 + 4 + 3 =
    ' Bottom+32. Its top lands at Bottom + both opening heights − mullionWidth/2, which meets the
    ' mullion under the triangle only when the two heights add up to ShoulderHeight. For example,
    ' 30 + 20 = 50 puts it at 48, with the triangle base at 52.
    Dim centerClearRectangle As New EltaVex.Drawing.Geometry.RectangleF(Me.Bounds.Left + framingWidth, _
          Me.Bounds.Bottom + bottomClearRectangle.Height + mullionWidth + framingWidth, _
          Me.Bounds.Width - 2 * framingWidth, _
          centerDLOInfo.OpeningHeight - mullionWidth)
    m_dloList.Add( _
      DrawingElement.CreateDLO( _
        DLO.DLOTypes.Rectangle, _
        centerClearRectangle, _
        centerDLOInfo))
  End Sub

  ''' <summary>
  ''' Same five-point outline as TriangleIsosceles1W2H, with the shoulders at ShoulderHeight.
  ''' </summary>
  Private Sub CreateOutline(ByVal componentInfo As ComponentInfo)
    Dim shoulderHeight As Double = componentInfo.ShoulderHeight

    Dim xCenter As Double = Me.Bounds.Width / 2
    Dim polygon As New List(Of PointF)
    polygon.Add(New PointF(Me.Bounds.Left, Me.Bounds.Bottom))
    polygon.Add(New PointF(Me.Bounds.Left, Me.Bounds.Bottom + shoulderHeight))
    polygon.Add(New PointF(Me.Bounds.Left + xCenter, Me.Bounds.Top))
    polygon.Add(New PointF(Me.Bounds.Right, Me.Bounds.Bottom + shoulderHeight))
    polygon.Add(New PointF(Me.Bounds.Right, Me.Bounds.Bottom))

    m_drawingPath = Figure.CreatePolygon(polygon)
  End Sub

  Private Sub Initialize(ByVal componentInfo As ComponentInfo)
    Debug.Assert(componentInfo.DrawingType = thisDrawingType)
    ' Create the outline
    Me.CreateOutline(componentInfo)

    ' Create the openings
    m_dloList = New List(Of Component)
    ' The three openings are read by fixed keys inside CreateOpenings.
    CreateOpenings(componentInfo, New DLO.DLOPositions() {DLO.DLOPositions.Top, DLO.DLOPositions.Center, DLO.DLOPositions.Bottom})
  End Sub
#End Region
End Class
#End Region

#Region "TriangleIsosceles2H1W2W"
''' <summary>
''' Triangular top opening over two side-by-side rectangles split by a vertical mullion, with a
''' horizontal mullion between them and the triangle.
''' </summary>
<DrawingType(DrawingTypes.TriangleIsosceles2H1W2W)> _
Friend NotInheritable Class TriangleIsosceles2H1W2W
  Inherits Component
  Private Const thisDrawingType As DrawingTypes = DrawingTypes.TriangleIsosceles2H1W2W
  Private m_dloList As List(Of Component)
  Private m_drawingPath As List(Of Curve)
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

#Region "Public Members"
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
  ''' Needs Top, BottomLeft and BottomRight entries. The rectangle heights follow yShoulder as in
  ''' TriangleIsosceles1W2H, and their widths follow each entry's OpeningWidth.
  ''' </summary>
  Private Sub CreateOpenings(ByVal componentInfo As ComponentInfo, ByVal dloPositions() As DLO.DLOPositions)
    Dim mullionWidth As Double = componentInfo.MullionWidth
    Dim framingWidth As Double = componentInfo.FramingWidth
    Dim shoulderHeight As Double = componentInfo.ShoulderHeight
    Dim topDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Top)
    Dim bottomLeftDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.BottomLeft)
    Dim bottomRightDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.BottomRight)
    Dim xCenter As Double = Me.Bounds.Width / 2
    Dim yShoulder As Double = shoulderHeight + mullionWidth / 2
    ' Create the vertex collection in clockwise order
    Dim vertices As New List(Of PointF)
    vertices.Add(New PointF(Me.Bounds.Left, Me.Bounds.Bottom + yShoulder))
    vertices.Add(New PointF(Me.Bounds.Left + xCenter, Me.Bounds.Top))
    vertices.Add(New PointF(Me.Bounds.Right, Me.Bounds.Bottom + yShoulder))

    Dim trianglePath As List(Of Curve) = Figure.CreatePolygon(vertices)
    Dim centroid As PointF = Figure.GetTriangleCentroid(trianglePath)

    Dim constantLine As LineSegment = Calc.LineParallelPointDistance(New LineSegment(vertices(0), vertices(1)), centroid, framingWidth)
    Dim triangleDiagonalPath As New LineSegment(vertices(0), vertices(2))
    Dim variableLine As LineSegment = Calc.LineParallelPointDistance(New LineSegment(vertices(1), vertices(2)), centroid, framingWidth)

    Dim polygonPath As List(Of PointF) = New List(Of PointF)

    polygonPath.Add(Calc.LineLineIntersection(constantLine, triangleDiagonalPath, False))
    polygonPath.Add(Calc.LineLineIntersection(constantLine, variableLine, False))
    polygonPath.Add(Calc.LineLineIntersection(triangleDiagonalPath, variableLine, False))
    Dim innerPath As List(Of Curve) = Figure.CreatePolygon(polygonPath)

    ' Create the top dlo
    Dim topClearRectangle As New EltaVex.Drawing.Geometry.RectangleF(vertices(0).X + framingWidth, vertices(0).Y + framingWidth, Me.Bounds.Width - framingWidth * 2, Me.Bounds.Height - yShoulder)
    m_dloList.Add( _
      DrawingElement.CreateDLO( _
        DLO.DLOTypes.Polygon, _
        topClearRectangle, _
        innerPath, _
        topDLOInfo))

    ' Create the bottom left dlo rectangle
    Dim bottomLeftClearRectangle As New EltaVex.Drawing.Geometry.RectangleF(Me.Bounds.Left + framingWidth, _
      Me.Bounds.Bottom + framingWidth, _
      bottomLeftDLOInfo.OpeningWidth - framingWidth - mullionWidth / 2, _
      yShoulder - mullionWidth - framingWidth)
    ' The bottom-left width is its OpeningWidth less the frame and half a mullion. With
    ' OpeningWidth 50, framing 3 and mullion 4 it is 45, spanning Left+3 to Left+48.
    m_dloList.Add( _
      DrawingElement.CreateDLO( _
        DLO.DLOTypes.Rectangle, _
        bottomLeftClearRectangle, _
        bottomLeftDLOInfo))

    ' Begins one mullion past the left rectangle: Left + 3 + 45 + 4 = Left+52. Its right edge
    ' lands at Left + both opening widths − framingWidth, which meets the inner face of the right
    ' frame only when the widths sum to Bounds.Width; 50 + 50 = 100 gives Left+97.
    Dim bottomRightClearRectangle As New EltaVex.Drawing.Geometry.RectangleF(Me.Bounds.Left + framingWidth + bottomLeftClearRectangle.Width + mullionWidth, _
      Me.Bounds.Bottom + framingWidth, _
      bottomRightDLOInfo.OpeningWidth - framingWidth - mullionWidth / 2, _
      yShoulder - mullionWidth - framingWidth)
    m_dloList.Add( _
      DrawingElement.CreateDLO( _
        DLO.DLOTypes.Rectangle, _
        bottomRightClearRectangle, _
        bottomRightDLOInfo))
  End Sub

  ''' <summary>
  ''' Same five-point outline as the other gable drawings.
  ''' </summary>
  Private Sub CreateOutline(ByVal componentInfo As ComponentInfo)
    Dim shoulderHeight As Double = componentInfo.ShoulderHeight

    Dim xCenter As Double = Me.Bounds.Width / 2
    Dim polygon As New List(Of PointF)
    polygon.Add(New PointF(Me.Bounds.Left, Me.Bounds.Bottom))
    polygon.Add(New PointF(Me.Bounds.Left, Me.Bounds.Bottom + shoulderHeight))
    polygon.Add(New PointF(Me.Bounds.Left + xCenter, Me.Bounds.Top))
    polygon.Add(New PointF(Me.Bounds.Right, Me.Bounds.Bottom + shoulderHeight))
    polygon.Add(New PointF(Me.Bounds.Right, Me.Bounds.Bottom))

    m_drawingPath = Figure.CreatePolygon(polygon)
  End Sub

  Private Sub Initialize(ByVal componentInfo As ComponentInfo)
    Debug.Assert(componentInfo.DrawingType = thisDrawingType)
    ' Create the outline
    Me.CreateOutline(componentInfo)

    ' Create the openings
    m_dloList = New List(Of Component)
    ' The outline is built before the list is created and filled.
    CreateOpenings(componentInfo, New DLO.DLOPositions() {DLO.DLOPositions.Top, DLO.DLOPositions.BottomLeft, DLO.DLOPositions.BottomRight})
  End Sub
#End Region
End Class
#End Region
End Namespace
