' Abstract base for peak-headed window drawings: a five-point outline that comes to a point at the
' top or bottom edge of the bounds, plus the glazed openings inside it. Each constructor runs the
' base Component constructor, then Initialize builds the outline into drawingPath and creates an
' empty dloList. Derived classes call CreateOpenings from their own constructors, which run after
' this base setup, because CreateOpenings reads drawingPath and appends to dloList. Draw renders
' the openings and then the outline.
Imports System.Runtime.InteropServices

Namespace Drawings
    <Guid("02E5764B-7FB2-46C1-8A71-F029987F6320"), ClassInterface(ClassInterfaceType.AutoDual)> _
    Public MustInherit Class Peakhead
        Inherits DrawingElements.Component
        ''' <summary>
        ''' Openings filled by CreateOpenings; drawn before the outline.
        ''' </summary>
        Private dloList As DrawingElements.ComponentCollection
        ''' <summary>
        ''' Outline polygon from CreateOutline, also the shape that CreateOpenings insets by the
        ''' framing width.
        ''' </summary>
        Private drawingPath As Geometry.Curves

        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Overrides Sub Draw(ByVal Surface As IDraw)
            ' Extents are set from bounds only when this is not a mull component.
            If Not IsMullComponent Then Surface.SetDrawingExtents(bounds)
            For Each element As DrawingElements.Component In dloList
                element.Draw(Surface)
            Next
            For Each currentPath As Geometry.Curve In drawingPath
                currentPath.Draw(Surface)
            Next
        End Sub

        Protected Sub CreateOpenings(ByVal componentInfo As DrawingElementInfo.ComponentInfo, ByVal dloPositions As DLO.DLOPosition())
            'compute the DLO area by AREA == WindowArea- Framing
            Dim frame As Double = componentInfo.FramingWidth
            'We need to know how many openings, by POSITION we are going to create
            'SummedDLO Areas == WindowArea- Framing
            Dim center As Geometry.PointF
            With bounds
                center = New Geometry.PointF(.X + .Width / 2, .Y + .Height / 2)
            End With
            ' Insets the outline by the framing width toward the bounds center, giving the glass
            ' shape that either branch below fills.
            Dim baseFigure As Geometry.Curves = Geometry.Figure.CreateConstantWidthBorder(drawingPath, center, frame)

            ' With more than one DLO info the glass is split into lites at the given positions;
            ' otherwise dloPositions is ignored and only the Center entry is looked up.
            If componentInfo.DLOInfoCollection.Count > 1 Then
                Decorators.Decorator.CreatePolygonLites(dloList, baseFigure, componentInfo, dloPositions)
            Else
                Dim dloInfo As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPosition.Center)
                ' The rectangle is bounds shrunk by frame on every side, e.g. 40 wide by 30 tall
                ' with frame 2 gives 36 by 26.
                dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Polygon, Geometry.RectangleF.Inflate(bounds, -frame, -frame), baseFigure, dloInfo))
            End If
        End Sub

        Private Sub CreateOutline(ByRef componentInfo As DrawingElementInfo.ComponentInfo)
            Dim vertOrientation As VerticalOrientation = componentInfo.VerticalOrientation

            Debug.Assert(vertOrientation = VerticalOrientation.Down Or vertOrientation = VerticalOrientation.Up)
            Dim shoulderHeight As Double = componentInfo.ShoulderHeight

            ' Down puts the apex at (center X, Top) with shoulders at Bottom + shoulderHeight;
            ' e.g. bounds X 0..40, Y 0..30, shoulder 10 gives (0,0),(0,10),(20,30),(40,10),(40,0).
            ' Any other value, including ones the assert would reject in a release build, takes
            ' the mirrored branch with the apex at Bottom.
            If vertOrientation = VerticalOrientation.Down Then
                Dim pointSet(4) As Geometry.PointF 'we have 5 points, in a specific order
                pointSet(0) = New Geometry.PointF(bounds.Left, bounds.Bottom)
                pointSet(1) = New Geometry.PointF(bounds.Left, bounds.Bottom + shoulderHeight)
                pointSet(2) = New Geometry.PointF(bounds.Left + bounds.Width / 2, bounds.Top)
                pointSet(3) = New Geometry.PointF(bounds.Right, bounds.Bottom + shoulderHeight)
                pointSet(4) = New Geometry.PointF(bounds.Right, bounds.Bottom)
                drawingPath = Geometry.Figure.CreatePolygon(pointSet)
            Else
                Dim pointSet(4) As Geometry.PointF 'we have 5 points, in a specific order
                pointSet(0) = New Geometry.PointF(bounds.Left, bounds.Top)
                pointSet(1) = New Geometry.PointF(bounds.Right, bounds.Top)
                pointSet(2) = New Geometry.PointF(bounds.Right, bounds.Top - shoulderHeight)
                pointSet(3) = New Geometry.PointF(bounds.Left + bounds.Width / 2, bounds.Bottom)
                pointSet(4) = New Geometry.PointF(bounds.Left, bounds.Top - shoulderHeight)
                drawingPath = Geometry.Figure.CreatePolygon(pointSet)
            End If
        End Sub

        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            CreateOutline(componentInfo)
            dloList = New DrawingElements.ComponentCollection()
        End Sub

    End Class
End Namespace
