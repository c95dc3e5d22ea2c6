' Builds a window component shaped as a six-sided polygon from its bounds, with one centre opening
' set inside the frame. Both constructors run the base constructor and then Initialize, which
' fills the two shared fields in a fixed order: CreateOutline stores the outline in drawingPath,
' then CreateCenterDLO derives the opening from that outline and adds it to dloList. Draw only
' reads those two fields and renders the opening before the outline.
Imports EltaVex.QuickQuote.QQDraw.DrawingElements

Namespace Drawings
'''Class for a polygonal component
<DrawingTypeAttribute(DrawingType.Hexagon1W)> Friend NotInheritable Class Hexagon
    Inherits Component
    Private Const thisDrawingType As DrawingType = DrawingType.Hexagon1W

#Region " Member Variables "

    ''' <summary>
    ''' Holds the single centre opening made by Initialize. It is never changed after construction.
    ''' </summary>
    Private dloList As ComponentCollection
    ''' <summary>
    ''' The six-sided outline made by CreateOutline. CreateCenterDLO and Draw both need it set
    ''' first.
    ''' </summary>
    Private drawingPath As Geometry.Curves

#End Region

#Region " Methods "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''   Create a new instance of the <see cref="Hexagon" /> object.
    ''' </summary>
    ''' <param name="componentInfo">Component info</param>
    ''' -----------------------------------------------------------------------------
    Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
        MyBase.New(componentInfo)
        Initialize(componentInfo)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''   Create a new instance of the <see cref="Hexagon" /> object.
    ''' </summary>
    ''' <param name="x">Distance from parent offset point.</param>
    ''' <param name="y">Distance from parent offset point.</param>
    ''' <param name="componentInfo">Component info</param>
    ''' -----------------------------------------------------------------------------
    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
        MyBase.New(x, y, componentInfo)
        Initialize(componentInfo)
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <exclude />
    ''' -----------------------------------------------------------------------------
    Public Overrides Sub Draw(ByVal Surface As IDraw)
        ' Drawing extents are set only when this is not a mull component. The opening is drawn
        ' first, so the outline curves then draw over its edge.
        If Not Me.IsMullComponent Then Surface.SetDrawingExtents(Me.Bounds)
        Dim loopComponent As Component
        For Each loopComponent In dloList
            loopComponent.Draw(Surface)
        Next
        Dim currentPathComponent As Geometry.Curve
        For Each currentPathComponent In drawingPath
            currentPathComponent.Draw(Surface)
        Next
    End Sub

    Private Function CreateCenterDLO(ByVal dloInfo As DrawingElementInfo.DLOInfo, ByVal sashWidth As Double) As Component
        Dim bounds As Geometry.RectangleF = Me.Bounds
        ' The centre of the bounds is the point that CreateConstantWidthBorder works toward when
        ' it offsets the outline inward by sashWidth.
        Dim dloCenter As Geometry.PointF = New Geometry.PointF(bounds.X + bounds.Width / 2, bounds.Y + bounds.Height / 2)
        bounds = Nothing

        'create the path 
        Dim dloPath As Geometry.Curves = Geometry.Figure.CreateConstantWidthBorder(drawingPath, dloCenter, sashWidth)

        ' The DLO gets the outline's bounds inflated by -sashWidth on each axis, together with the
        ' inset path.
        Dim dloComponent As Component = DrawingElement.CreateDLO(DLO.DLOType.Polygon, Geometry.RectangleF.Inflate(Me.Bounds, -sashWidth, -sashWidth), dloPath, dloInfo)

        Return dloComponent
    End Function

    Private Sub CreateOutline(ByRef componentInfo As DrawingElementInfo.ComponentInfo)

        Dim radius As Double
        Dim points(5) As Geometry.PointF

        ' A wider shape puts flat edges at the top and bottom; a taller or square shape takes the
        ' else branch and puts them at the left and right. radius is half the length of a flat
        ' edge. For width 10 and height 6, the inset is 3/√3 ≈ 1.732, so radius = 5 − 1.732 ≈
        ' 3.268. The top vertices then sit about 1.732 from each side, so each slanted edge rises
        ' 3 over 1.732, which is 60°.
        If Me.Bounds.Width > Me.Bounds.Height Then
            'the width largely determines the size
            radius = Me.Bounds.Width / 2 - Me.Bounds.Height / 2 / Math.Sqrt(3)
            points(0) = New Geometry.PointF(Me.Bounds.Left, Me.Bounds.Bottom + Me.Bounds.Height / 2)
            points(1) = New Geometry.PointF(Me.Bounds.Left + Me.Bounds.Width / 2 - radius, Me.Bounds.Top)
            points(2) = New Geometry.PointF(Me.Bounds.Left + Me.Bounds.Width / 2 + radius, Me.Bounds.Top)
            points(3) = New Geometry.PointF(Me.Bounds.Right, Me.Bounds.Bottom + Me.Bounds.Height / 2)
            points(4) = New Geometry.PointF(Me.Bounds.Left + Me.Bounds.Width / 2 + radius, Me.Bounds.Bottom)
            points(5) = New Geometry.PointF(Me.Bounds.Left + Me.Bounds.Width / 2 - radius, Me.Bounds.Bottom)
        Else
            'the height largely determines the size
            radius = Me.Bounds.Height / 2 - Me.Bounds.Width / 2 / Math.Sqrt(3)
            ' Same construction with the axes swapped, so the pointed vertices lie at the top and
            ' bottom centre.
            points(0) = New Geometry.PointF(Me.Bounds.Left + Me.Bounds.Width / 2, Me.Bounds.Bottom)
            points(1) = New Geometry.PointF(Me.Bounds.Left, Me.Bounds.Bottom + Me.Bounds.Height / 2 - radius)
            points(2) = New Geometry.PointF(Me.Bounds.Left, Me.Bounds.Bottom + Me.Bounds.Height / 2 + radius)
            points(3) = New Geometry.PointF(Me.Bounds.Left + Me.Bounds.Width / 2, Me.Bounds.Top)
            points(4) = New Geometry.PointF(Me.Bounds.Right, Me.Bounds.Bottom + Me.Bounds.Height / 2 + radius)
            points(5) = New Geometry.PointF(Me.Bounds.Right, Me.Bounds.Bottom + Me.Bounds.Height / 2 - radius)
        End If

        drawingPath = Geometry.Figure.CreatePolygon(points)
    End Sub

    Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
        System.Diagnostics.Debug.Assert(componentInfo.DrawingType = DrawingType.Hexagon1W)

        CreateOutline(componentInfo)

        dloList = New ComponentCollection

        ' Only the Center entry of the DLO info is used, and FramingWidth serves as the inset
        ' width.
        dloList.Add(CreateCenterDLO(componentInfo.DLOInfoCollection(DLO.DLOPosition.Center), componentInfo.FramingWidth))
    End Sub

#End Region

End Class
End Namespace
