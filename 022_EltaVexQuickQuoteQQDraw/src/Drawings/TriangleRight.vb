' Builds and draws a right-triangle drawing component. The abstract base lays three corners of
' Bounds out as the outline, and each sealed subclass fills the inside with one to four openings.
' Construction runs in a fixed order. The base constructor's own Initialize creates drawingPath
' and an empty dloList, and only then does the subclass's private Initialize call CreateOpenings,
' which needs both. Openings are cut to a border of constant FramingWidth traced from the outline
' around its centroid, and Draw replays the stored openings and then the outline curves onto the
' surface.
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.Geometry
Imports EltaVex.QuickQuote.QQDraw.Decorators
Imports EltaVex.QuickQuote.QQDraw.DLO

Namespace Drawings

Friend MustInherit Class TriangleRight

Inherits DrawingElements.Component

#Region " Class Scope Declarations "

    ''' <summary>
    ''' Openings appended by CreateOpenings; created empty in Initialize, so it exists before any
    ''' subclass adds to it.
    ''' </summary>
    Private dloList As DrawingElements.ComponentCollection
    ''' <summary>
    ''' Closed three-sided outline built by CreateOutline from Bounds; CreateOpenings derives the
    ''' inner border from it and Draw strokes it.
    ''' </summary>
    Private drawingPath As Geometry.Curves

#End Region

#Region "Constructor"

    Protected Sub New(ByVal componentInfo As ComponentInfo)
        MyBase.New(componentInfo)
        ' Calls this class's private Initialize, not the subclass method of the same name; being
        ' Private, neither hides the other, so both run, base first.
        Initialize(componentInfo)
    End Sub

    Protected Sub New(ByVal x As Double, _
                      ByVal y As Double, _
                      ByVal componentInfo As ComponentInfo)
        MyBase.New(x, y, componentInfo)
        Initialize(componentInfo)
    End Sub

#End Region

    ''' <summary>
    ''' Sets the drawing extents to Bounds unless IsMullComponent is set, then issues every opening
    ''' before the outline curves, so the outline is drawn last.
    ''' </summary>
    Public Overloads Overrides Sub Draw(ByVal Surface As IDraw)
        If Not IsMullComponent Then Surface.SetDrawingExtents(Bounds)
        For Each dloComponent As DrawingElements.Component In dloList
            dloComponent.Draw(Surface)
        Next
        ' Draw component outline
        For Each curve As Curve In drawingPath
            curve.Draw(Surface)
        Next
    End Sub

    ''' <summary>
    ''' Requires drawingPath, which the base constructor guarantees; computes the inner border once
    ''' and appends the resulting openings to dloList.
    ''' </summary>
    Protected Sub CreateOpenings(ByVal componentInfo As ComponentInfo, _
                                 ByVal dloPositions() As DLOPosition)
        Dim framingWidth As Double = componentInfo.FramingWidth
        ' The centroid is the reference point for tracing the border; the assert rejects a
        ' centroid equal to PointF.Empty in debug builds.
        Dim decoratorCenter As PointF = Figure.GetTriangleCentroid(drawingPath)
        Debug.Assert(Not decoratorCenter.IsEmpty)
        Dim loadedDrawingUnit As Curves = Figure.CreateConstantWidthBorder(drawingPath, _
                                                                           decoratorCenter, _
                                                                           framingWidth)
        ' More than one DLOInfo entry selects the positioned layout; with one entry, dloPositions
        ' is not consulted and the entry is read at DLOPosition.Center.
        If componentInfo.DLOInfoCollection.Count > 1 Then
            Decorator.CreatePolygonLites(dloList, loadedDrawingUnit, componentInfo, dloPositions)
        Else
            Dim dloInfo As DLOInfo = componentInfo.DLOInfoCollection.Item(DLOPosition.Center)
            ' The rectangle is Bounds shrunk by framingWidth on every side: Bounds 100 × 60 at (0,
            ' 0) with framingWidth 5 gives (5, 5) sized 90 × 50.
            dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.Polygon, _
                                                 RectangleF.Inflate(Bounds, -framingWidth, -framingWidth), _
                                                 loadedDrawingUnit, _
                                                 dloInfo))
        End If
    End Sub

    ''' <summary>
    ''' Puts the right-angle corner at the Bounds corner named by the two orientations and stores
    ''' the triangle in drawingPath.
    ''' </summary>
    Private Sub CreateOutline(ByRef componentInfo As ComponentInfo)
        Dim hOrientation As HorizontalOrientation = _
            componentInfo.HorizontalOrientation
        Dim vOrientation As VerticalOrientation = _
            componentInfo.VerticalOrientation
        Debug.Assert((hOrientation = HorizontalOrientation.Left) Or _
                     (hOrientation = HorizontalOrientation.Right))
        Debug.Assert((vOrientation = VerticalOrientation.Down) Or _
                     (vOrientation = VerticalOrientation.Up))
        ' With Right/Down and Bounds (0, 0, 100, 60) the points are (0, 60), (100, 0), (100, 60),
        ' so the right angle sits at (Bounds.Right, Bounds.Bottom).
        Dim points(2) As PointF
        If ((hOrientation = HorizontalOrientation.Right) AndAlso _
            (vOrientation = VerticalOrientation.Down)) Then
            points(0) = New PointF(Bounds.Left, Bounds.Bottom)
            points(1) = New PointF(Bounds.Right, Bounds.Top)
            points(2) = New PointF(Bounds.Right, Bounds.Bottom)
        ElseIf ((hOrientation = HorizontalOrientation.Right) AndAlso _
                (vOrientation = VerticalOrientation.Up)) Then
            points(0) = New PointF(Bounds.Left, Bounds.Top)
            points(1) = New PointF(Bounds.Right, Bounds.Top)
            points(2) = New PointF(Bounds.Right, Bounds.Bottom)
        ElseIf ((hOrientation = HorizontalOrientation.Left) AndAlso _
                (vOrientation = VerticalOrientation.Down)) Then
            points(0) = New PointF(Bounds.Left, Bounds.Bottom)
            points(1) = New PointF(Bounds.Left, Bounds.Top)
            points(2) = New PointF(Bounds.Right, Bounds.Bottom)
        Else
            ' Reached for Left/Up, and for any other pair when the asserts are compiled out; the
            ' right angle sits at (Bounds.Left, Bounds.Top).
            points(0) = New PointF(Bounds.Left, Bounds.Bottom)
            points(1) = New PointF(Bounds.Left, Bounds.Top)
            points(2) = New PointF(Bounds.Right, Bounds.Top)
        End If
        drawingPath = Figure.CreatePolygon(points)
    End Sub

    ''' <summary>
    ''' Runs inside both base constructors before any subclass code, so drawingPath and dloList are
    ''' ready when CreateOpenings is called.
    ''' </summary>
    Private Sub Initialize(ByVal componentInfo As ComponentInfo)
        ' Create component outline
        CreateOutline(componentInfo)
        dloList = New DrawingElements.ComponentCollection
    End Sub

End Class

''' <summary>
''' Single-opening variant: it passes only Center, and one DLOInfo entry sends CreateOpenings down
''' the single-polygon branch.
''' </summary>
<DrawingTypeAttribute(DrawingType.TriangleRight1W)> Friend NotInheritable Class TriangleRight1W
    Inherits TriangleRight
#Region " Class Scope Declarations "

    Const thisDrawingType As DrawingType = DrawingType.TriangleRight1W

#End Region

#Region "Constructor"

    Public Sub New(ByVal componentInfo As ComponentInfo)
        MyBase.New(componentInfo)
        Initialize(componentInfo)
    End Sub

    Public Sub New(ByVal x As Double, _
                   ByVal y As Double, _
                   ByVal componentInfo As ComponentInfo)
        MyBase.New(x, y, componentInfo)
        Initialize(componentInfo)
    End Sub

#End Region

    Private Sub Initialize(ByVal componentInfo As ComponentInfo)
        ' Debug-only check that the info matches this class.
        Debug.Assert(componentInfo.DrawingType = DrawingType.TriangleRight1W)
        CreateOpenings(componentInfo, _
                       New DLOPosition() {DLOPosition.Center})
    End Sub

End Class

''' <summary>
''' Two-opening variant: Left and Right reach CreatePolygonLites when more than one DLOInfo entry
''' exists.
''' </summary>
<DrawingTypeAttribute(DrawingType.TriangleRight2W)> Friend NotInheritable Class TriangleRight2W
    Inherits TriangleRight

#Region " Class Scope Declarations "

    Const thisDrawingType As DrawingType = DrawingType.TriangleRight2W

#End Region

#Region "Constructor"

    Public Sub New(ByVal componentInfo As ComponentInfo)
        MyBase.New(componentInfo)
        Initialize(componentInfo)
    End Sub

    Public Sub New(ByVal x As Double, _
                   ByVal y As Double, _
                   ByVal componentInfo As ComponentInfo)
        MyBase.New(x, y, componentInfo)
        Initialize(componentInfo)
    End Sub

#End Region

    Private Sub Initialize(ByVal componentInfo As ComponentInfo)
        Debug.Assert(componentInfo.DrawingType = DrawingType.TriangleRight2W)
        CreateOpenings(componentInfo, _
                       New DLOPosition() {DLOPosition.Left, _
                                          DLOPosition.Right})
    End Sub

End Class

''' <summary>
''' Three-opening variant with Left, Center and Right.
''' </summary>
<DrawingTypeAttribute(DrawingType.TriangleRight3W)> Friend NotInheritable Class TriangleRight3W
    Inherits TriangleRight

#Region " Class Scope Declarations "

    Const thisDrawingType As DrawingType = DrawingType.TriangleRight3W

#End Region

#Region "Constructor"

    Public Sub New(ByVal componentInfo As ComponentInfo)
        MyBase.New(componentInfo)
        Initialize(componentInfo)
    End Sub

    Public Sub New(ByVal x As Double, _
                   ByVal y As Double, _
                   ByVal componentInfo As ComponentInfo)
        MyBase.New(x, y, componentInfo)
        Initialize(componentInfo)
    End Sub

#End Region

    Private Sub Initialize(ByVal componentInfo As ComponentInfo)
        Debug.Assert(componentInfo.DrawingType = DrawingType.TriangleRight3W)
        CreateOpenings(componentInfo, _
                       New DLOPosition() {DLOPosition.Left, _
                                          DLOPosition.Center, _
                                          DLOPosition.Right})
    End Sub

End Class

''' <summary>
''' Four-opening variant with Left, CenterLeft, CenterRight and Right.
''' </summary>
<DrawingTypeAttribute(DrawingType.TriangleRight4W)> Friend NotInheritable Class TriangleRight4W
    Inherits TriangleRight

#Region " Class Scope Declarations "

    Const thisDrawingType As DrawingType = DrawingType.TriangleRight4W

#End Region

#Region "Constructor"

    Public Sub New(ByVal componentInfo As ComponentInfo)
        MyBase.New(componentInfo)
        Initialize(componentInfo)
    End Sub

    Public Sub New(ByVal x As Double, _
                   ByVal y As Double, _
                   ByVal componentInfo As ComponentInfo)
        MyBase.New(x, y, componentInfo)
        Initialize(componentInfo)
    End Sub

#End Region

    Private Sub Initialize(ByVal componentInfo As ComponentInfo)
        Debug.Assert(componentInfo.DrawingType = DrawingType.TriangleRight4W)
        CreateOpenings(componentInfo, _
                       New DLOPosition() {DLOPosition.Left, _
                                          DLOPosition.CenterLeft, _
                                          DLOPosition.CenterRight, _
                                          DLOPosition.Right})
    End Sub

End Class

End Namespace
