' Builds a component outlined as a rectangle with a sloped top and divides it into a triangular
' top opening above two side-by-side rectangular openings. Both constructors defer to the base
' Component and then call Initialize, which sets the outline path and then creates and fills the
' opening list that Draw renders. The triangle and the height of both lower panes follow the
' shoulder height. Each lower pane's width comes from its own opening info, and the right pane is
' positioned from the left pane's computed width.
Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.DLO
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.DrawingElements

Namespace Drawings

  <DrawingType(DrawingTypes.TriangleRight2H1W2W)>
  Friend NotInheritable Class TriangleRight2H1W2W
    Inherits Component

    Private Const thisDrawingType As DrawingTypes = DrawingTypes.TriangleRight2H1W2W

    ''' <summary>
    ''' Opening components in the order top, bottom-left, bottom-right.
    ''' </summary>
    Private m_dloList As List(Of Component)
    Private m_drawingPath As List(Of Curve)

    Sub New(ByVal componentInfo As ComponentInfo)

      MyBase.New(componentInfo)

      Initialize(componentInfo)

    End Sub

    Sub New(ByVal x As Double,
            ByVal y As Double,
            ByVal componentInfo As ComponentInfo)

      MyBase.New(x, y, componentInfo)

      Initialize(componentInfo)

    End Sub

    ''' <summary>
    ''' Openings are drawn under the outline, which is drawn last; Bounds sets the drawing extents
    ''' except for a mull component.
    ''' </summary>
    Public Overrides Sub Draw(ByVal Surface As IDraw)

      If Not IsMullComponent Then Surface.SetDrawingExtents(Bounds)

      For Each element As Component In m_dloList

        element.Draw(Surface)

      Next

      For Each curve As Curve In m_drawingPath

        curve.Draw(Surface)

      Next

    End Sub

    Private Sub CreateOpenings(ByVal componentInfo As ComponentInfo,
                               ByVal dloPositions() As DLO.DLOPositions)


      Dim framingWidth As Double = componentInfo.FramingWidth

      'First get mullion width from component info, since all openings need to account for the mullion width.
      Dim mullionWidth As Double = componentInfo.MullionWidth

      Dim topOpeningInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Top)
      Dim bottomleftOpeningInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.BottomLeft)
      Dim bottomRightOpeningInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.BottomRight)

      Dim shoulderHeight As Double = componentInfo.ShoulderHeight
      ' The top triangle's base sits half a mullion above the shoulder, measured from the bottom
      ' of the bounds. For example, bottom 0, shoulder 30 and mullion 2 give 31.
      Dim globalOpeningHeight As Double = Bounds.Bottom + shoulderHeight + (mullionWidth / 2)

      Dim trianglePolygon As List(Of PointF) = New List(Of PointF)
      Dim triangleInnerPoints As List(Of PointF) = New List(Of PointF)

      ' Left orientation puts the right angle at the lower-right vertex, with the slope rising
      ' from the left to the top-right corner; the Else branch mirrors it.
      If (componentInfo.HorizontalOrientation = HorizontalOrientations.Left) Then
        trianglePolygon.Add(New PointF(Bounds.Left, globalOpeningHeight))
        trianglePolygon.Add(New PointF(Bounds.Right, Bounds.Top))
        trianglePolygon.Add(New PointF(Bounds.Right, globalOpeningHeight))
        Dim trianglePath As List(Of Curve) = Figure.CreatePolygon(trianglePolygon)
        Dim centroid As PointF = Figure.GetTriangleCentroid(trianglePath)

        ' The centroid lies inside the triangle and marks the inward side for offsetting the slope
        ' and the vertical edge. The base is not offset because it already clears the mullion. The
        ' intersections come out in vertex order.
        Dim line1 As LineSegment = Calc.LineParallelPointDistance(New LineSegment(trianglePolygon(0), trianglePolygon(1)), centroid, framingWidth)
        Dim line2 As LineSegment = New LineSegment(trianglePolygon(0), trianglePolygon(2))
        Dim line3 As LineSegment = Calc.LineParallelPointDistance(New LineSegment(trianglePolygon(1), trianglePolygon(2)), centroid, framingWidth)

        triangleInnerPoints.Add(Calc.LineLineIntersection(line1, line2, False))
        triangleInnerPoints.Add(Calc.LineLineIntersection(line1, line3, False))
        triangleInnerPoints.Add(Calc.LineLineIntersection(line2, line3, False))

      Else

        trianglePolygon.Add(New PointF(Bounds.Left, globalOpeningHeight))
        trianglePolygon.Add(New PointF(Bounds.Left, Bounds.Top))
        trianglePolygon.Add(New PointF(Bounds.Right, globalOpeningHeight))
        Dim trianglePath As List(Of Curve) = Figure.CreatePolygon(trianglePolygon)
        Dim centroid As PointF = Figure.GetTriangleCentroid(trianglePath)

        ' This is the same construction mirrored: line1 is the slope and line3 is the left edge.
        Dim line1 As LineSegment = Calc.LineParallelPointDistance(New LineSegment(trianglePolygon(1), trianglePolygon(2)), centroid, framingWidth)
        Dim line2 As LineSegment = New LineSegment(trianglePolygon(0), trianglePolygon(2))
        Dim line3 As LineSegment = Calc.LineParallelPointDistance(New LineSegment(trianglePolygon(0), trianglePolygon(1)), centroid, framingWidth)

        triangleInnerPoints.Add(Calc.LineLineIntersection(line3, line2, False))
        triangleInnerPoints.Add(Calc.LineLineIntersection(line1, line3, False))
        triangleInnerPoints.Add(Calc.LineLineIntersection(line2, line1, False))

      End If


      Dim frameinPolygon As List(Of Curve) = Geometry.Figure.CreatePolygon(triangleInnerPoints)
      ' For example, Bounds left 0, width 100, bottom 0, top 80, framingWidth 5, shoulder 30 and
      ' mullion 2 give a box at (5, 31) that is 90 wide and 49 tall.
      Dim triangleDLORect As RectangleF = New RectangleF(trianglePolygon(0).X + framingWidth,
                                                         trianglePolygon(0).Y,
                                                         Bounds.Width - (framingWidth * 2),
                                                         Bounds.Top - globalOpeningHeight)

      m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Polygon, triangleDLORect, frameinPolygon, topOpeningInfo))


      ' The left pane's width is its nominal opening width less the frame on the left and half the
      ' mullion on the right. With the numbers above and an OpeningWidth of 40, it is 40 - 5 - 1 =
      ' 34 wide, spanning x 5 to 39. It is 31 - 0 - 2 - 5 = 24 tall, spanning y 5 to 29.
      Dim bottomleftRect As RectangleF = New RectangleF(Bounds.Left + framingWidth,
                                                        Bounds.Bottom + framingWidth,
                                                        bottomleftOpeningInfo.OpeningWidth - framingWidth - (mullionWidth / 2),
                                                        globalOpeningHeight - Bounds.Bottom - mullionWidth - framingWidth)

      m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, bottomleftRect, bottomleftOpeningInfo))

      ' Starts one mullion past the left pane, so the left rectangle must be built first. With a
      ' right OpeningWidth of 60, X is 0 + 5 + 34 + 2 = 41 and the width is 60 - 5 - 1 = 54, so
      ' the pane ends at 95, the inner edge of the right frame, because 40 + 60 equals
      ' Bounds.Width. The bar from 39 to 41 is centred on x 40.
      Dim bottomrightRect As RectangleF = New RectangleF(Bounds.Left + framingWidth + bottomleftRect.Width + mullionWidth,
                                                        Bounds.Bottom + framingWidth,
                                                        bottomRightOpeningInfo.OpeningWidth - framingWidth - (mullionWidth / 2),
                                                        globalOpeningHeight - Bounds.Bottom - mullionWidth - framingWidth)

      m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, bottomrightRect, bottomRightOpeningInfo))


    End Sub

    ''' <summary>
    ''' Outline from the bottom-left: Left orientation takes the left side up only to the shoulder
    ''' and the right side up to Top, and the other orientation swaps them. It uses the shoulder
    ''' itself rather than the raised base of the top opening.
    ''' </summary>
    Private Sub CreateOutline(ByVal componentInfo As ComponentInfo)

      Dim shoulderHeight As Double = componentInfo.ShoulderHeight
      Dim point_list As List(Of PointF) = New List(Of PointF)

      If (componentInfo.HorizontalOrientation = HorizontalOrientations.Left) Then
        point_list.Add(New PointF(Bounds.Left, Bounds.Bottom))
        point_list.Add(New PointF(Bounds.Left, (Bounds.Bottom + shoulderHeight)))
        point_list.Add(New PointF(Bounds.Right, Bounds.Top))
        point_list.Add(New PointF(Bounds.Right, Bounds.Bottom))
      Else

        point_list.Add(New PointF(Bounds.Left, Bounds.Bottom))
        point_list.Add(New PointF(Bounds.Left, Bounds.Top))
        point_list.Add(New PointF(Bounds.Right, (Bounds.Bottom + shoulderHeight)))
        point_list.Add(New PointF(Bounds.Right, Bounds.Bottom))

      End If

      m_drawingPath = Figure.CreatePolygon(point_list)

    End Sub

    ''' <summary>
    ''' Runs after the base constructor, so Bounds is set. The opening list is created just before
    ''' CreateOpenings fills it.
    ''' </summary>
    Private Sub Initialize(ByVal componentInfo As ComponentInfo)

      Debug.Assert(componentInfo.DrawingType = thisDrawingType)

      CreateOutline(componentInfo)

      m_dloList = New List(Of Component)

      CreateOpenings(componentInfo, {DLOPositions.Top,
                                     DLOPositions.BottomLeft,
                                     DLOPositions.BottomRight
                                               })

    End Sub

  End Class

End Namespace
