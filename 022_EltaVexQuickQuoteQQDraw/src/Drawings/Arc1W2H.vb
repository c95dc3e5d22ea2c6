Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo

Namespace Drawings
'''<summary>
'''A1W2H Arched 1W x 2H door.
'''</summary>
<DrawingTypeAttribute(DrawingType.Arc1W2H)>
Friend NotInheritable Class Arc1W2H
  Inherits Component

  'the following constant is not strictly required as we already have a reflection attribute (DrawingTypeAttribute) defined
  'above the class, but it is much easier to code with the constant (plus we get the help of type checking) so it
  'has been defined anyway
  Private Const thisDrawingType As DrawingType = DrawingType.Arc1W2H

  Private dloList As ComponentCollection

  Private drawingPath As Geometry.Curves

#Region "Construction"
  Public Sub New(ByVal componentInfo As ComponentInfo)
    ' Initialize reads bounds, so it runs after the base constructor.
    MyBase.New(componentInfo)
    Initialize(componentInfo)
  End Sub

  Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
    MyBase.New(x, y, componentInfo)
    Initialize(componentInfo)
  End Sub
#End Region 'Construction

#Region "Methods"
  Public Overrides Sub Draw(ByVal Surface As IDraw)

    'this component might have been scaled if being used as a Mullion
    'its parent (Leaf or Structure) will do the scaling and then draw it
    'in this case we do not try to scale it ourselves...
    'we only scale it ourselves if we are the direct surface (i.e. we have
    'been added directly to either a Leaf or Structure)
    If Not IsMullComponent Then
      Surface.SetDrawingExtents(bounds)
    End If

    For Each currentDLO As DrawingElements.Component In dloList
      currentDLO.Draw(Surface)
    Next

    For Each currentPointPair As Geometry.Curve In drawingPath
      currentPointPair.Draw(Surface)
    Next

  End Sub

  Protected Sub CreateOpenings(ByVal componentInfo As ComponentInfo, ByVal dloPositions() As DLO.DLOPosition)

    Dim framingWidth As Double = componentInfo.FramingWidth 'framing width
    Dim mullionWidth As Double = componentInfo.MullionWidth
    Dim mullionY As Double

    Dim topOpeningInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Top)
    Dim bottomOpeningInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Bottom)
    ' The cast relies on CreateOutline putting the outer arch first in drawingPath.
    Dim circSegment As Geometry.CircleSegment = DirectCast(drawingPath(0), Geometry.CircleSegment)
    ' Same centre with the radius cut by the frame width, giving the inner edge of the arched
    ' frame.
    Dim innerArchTrim As New Geometry.CircleSegment(circSegment.Center, circSegment.Radius - framingWidth)

    ' The divider centre line sits half the divider width above the shoulder; e.g. bottom 0,
    ' shoulder 1800, divider 60 gives 1830.
    mullionY = bounds.Bottom + componentInfo.ShoulderHeight + mullionWidth / 2
    Dim mullionLine As New Geometry.LineSegment(bounds.Left, mullionY, bounds.Right, mullionY)
    ' Both returned points are used below, so the divider line has to cross the inner arch twice.
    Dim result() As Geometry.PointF = Geometry.Calc.LineCircleSegmentIntersection(mullionLine, innerArchTrim, True, True)
    ' Puts the points left to right so the top rectangle width stays positive.
    If result(0).X > result(1).X Then
      Dim temp As Geometry.PointF = result(0)
      result(0) = result(1)
      result(1) = temp
    End If

    ' Runs from the divider centre line up to the inner crown, one frame width below the top.
    Dim topRectangle As New Geometry.RectangleF(result(0).X, result(0).Y, result(1).X - result(0).X, bounds.Top - framingWidth - mullionY)
    Dim dloCurvePath As New Geometry.Curves
    Dim dloLines(1) As Geometry.Curve
    ' The top glass is the inner arch closed by the straight chord between the two crossing
    ' points.
    dloLines(0) = New Geometry.CircleSegment(result(0), result(1), innerArchTrim.Radius, True)
    dloLines(1) = New Geometry.LineSegment(result(0), result(1))
    dloCurvePath = New Geometry.Curves(dloLines)

    dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.ArcExtended, topRectangle, dloCurvePath, topOpeningInfo))

    Dim bottomDloRect As New Geometry.RectangleF(bounds.Left + framingWidth, bounds.Bottom + framingWidth, _
                                                 bounds.Width - 2 * framingWidth, mullionY - mullionWidth - bounds.Bottom - framingWidth)
    dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Rectangle, bottomDloRect, bottomOpeningInfo))

  End Sub

  Private Sub CreateOutline(ByRef componentInfo As ComponentInfo)

    Dim shoulderHeight As Double = componentInfo.ShoulderHeight
    Dim ptArray() As Geometry.PointF = {New Geometry.PointF(bounds.Left, bounds.Bottom + shoulderHeight), _
                                        New Geometry.PointF(bounds.Left + bounds.Width / 2, bounds.Top), _
                                        New Geometry.PointF(bounds.Right, bounds.Bottom + shoulderHeight), _
                                        New Geometry.PointF(bounds.Right, bounds.Bottom), _
                                        New Geometry.PointF(bounds.Left, bounds.Bottom)}

    Dim outerArchRadius As Double = Geometry.CircleSegment.RadiusFromPoints(ptArray(0), ptArray(1), ptArray(2))
    Dim outline(3) As Geometry.Curve
    ' The arch must stay first because CreateOpenings casts drawingPath(0); the path then goes
    ' down the right side, across the bottom and back up to the left shoulder.
    outline(0) = New Geometry.CircleSegment(ptArray(0), ptArray(2), outerArchRadius, True)
    outline(1) = New Geometry.LineSegment(ptArray(2), ptArray(3))
    outline(2) = New Geometry.LineSegment(ptArray(3), ptArray(4))
    outline(3) = New Geometry.LineSegment(ptArray(4), ptArray(0))
    drawingPath = New Geometry.Curves(outline)

  End Sub

  Private Sub Initialize(ByVal componentInfo As ComponentInfo)

    ' CreateOpenings reads the arch from drawingPath, so the outline must be built first.
    CreateOutline(componentInfo)

    ' Must exist before CreateOpenings adds to it.
    dloList = New ComponentCollection

    Debug.Assert(componentInfo.DrawingType = DrawingType.Arc1W2H)

    'add DLO's to the leaf
    CreateOpenings(componentInfo, {DLO.DLOPosition.Top, DLO.DLOPosition.Bottom})

  End Sub

#End Region 'Methods

End Class
End Namespace
