' Builds drawings of rakehead frames: a four-sided outline with one slanted edge, plus the glass
' openings (DLOs) placed inside it. The abstract base builds the outline and an empty opening list
' in its own constructor. Each sealed width variant then calls CreateOpenings with its
' left-to-right opening positions, so the outline always exists before any opening is made. The
' two stacked variants repeat the outline and drawing code themselves, and lay out rectangular
' lower openings under a polygon top opening, with a mullion-width gap between each pair. Draw
' renders the openings first and the outline segments after them.
Option Explicit On
Option Strict On
Option Infer Off

Imports System.Runtime.InteropServices
Imports EltaVex.QuickQuote.QQDraw.DLO
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.Decorators
Imports EltaVex.QuickQuote.QQDraw.Geometry
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo

Namespace Drawings

''' <summary>
''' Shared base for the side-by-side rakehead variants. It owns the outline and the opening list,
''' and it builds the outline from the orientation and shoulder height in componentInfo.
''' </summary>
<Guid("15890D79-5E45-4007-B147-E0D0527D372C"), ClassInterface(ClassInterfaceType.AutoDual)> _
Public MustInherit Class Rakehead
    Inherits Component

#Region " Class Data "

    ''' <summary>
    ''' Openings added by CreateOpenings and drawn in insertion order. It is created empty by
    ''' Initialize, so a derived class must not call CreateOpenings before the base constructor
    ''' finishes.
    ''' </summary>
    Private dloList As ComponentCollection
    ''' <summary>
    ''' Closed outline polygon from CreateOutline. It is drawn by Draw and is also the shape that
    ''' CreateOpenings insets by the framing width.
    ''' </summary>
    Private drawingPath As Curves

#End Region

#Region " Public Interface "

#Region " Constructors "

    ''' <summary>
    ''' Runs the base Initialize, which is private to this class, before control returns to the
    ''' derived constructor, so a derived Initialize can rely on drawingPath and dloList being set.
    ''' </summary>
    Protected Sub New(ByVal componentInfo As ComponentInfo)
        MyBase.New(componentInfo)

        Initialize(componentInfo)
    End Sub

    Protected Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
        MyBase.New(x, y, componentInfo)

        Initialize(componentInfo)
    End Sub

#End Region
#Region " Draw "

    ''' <summary>
    ''' Renders every opening, then every segment of the outline, so the frame lines are issued
    ''' after the glass they surround.
    ''' </summary>
    Public Overrides Sub Draw(ByVal Surface As IDraw)

        ' Extents are set only for a component that stands alone; a mull component is presumably
        ' part of a larger drawing whose extents are set elsewhere.
        If Not IsMullComponent Then
            Surface.SetDrawingExtents(Bounds)
        End If

        For Each dlo As Component In dloList
            dlo.Draw(Surface)
        Next

        For Each segment As Curve In drawingPath
            segment.Draw(Surface)
        Next

    End Sub

#End Region
#End Region

#Region " Private Interface "

    ''' <summary>
    ''' Fills dloList from the outline, inset by the framing width. When there are several DLO
    ''' infos, placement is handed to CreatePolygonLites using dloPositions. When there is one, the
    ''' positions are not consulted and the Center info is used.
    ''' </summary>
    Protected Sub CreateOpenings(ByVal componentInfo As ComponentInfo, ByVal dloPositions() As DLOPosition)
        Dim framingWidth As Double = componentInfo.FramingWidth

        'First create a bounding border
        Dim center As PointF
        With Bounds
            center = New PointF(.X + .Width / 2, .Y + .Height / 2)
        End With
        ' The border is built from drawingPath, so CreateOutline must have run first; the bounds
        ' center gives the side that counts as inward.
        Dim boundingBorder As Curves = Figure.CreateConstantWidthBorder(drawingPath, center, framingWidth)

        ' The choice depends on how many DLO infos componentInfo holds, not on the length of
        ' dloPositions. A single-position variant given several infos still goes through
        ' CreatePolygonLites.
        If componentInfo.DLOInfoCollection.Count > 1 Then
            'Now find the dlo locations
            Decorator.CreatePolygonLites(dloList, boundingBorder, componentInfo, dloPositions)
        Else
            'There's only one DLO, so there's no need to create polygon lites
            Dim dloInfo As DLOInfo = componentInfo.DLOInfoCollection.Item(DLOPosition.Center)
            ' Inflating by a negative framing width shrinks each side by that amount. For example,
            ' 100 by 80 bounds with a framing width of 3 give a 94 by 74 rectangle, offset 3
            ' inward, paired with the slanted border.
            dloList.Add(DrawingElement.CreateDLO(DLOType.Polygon, RectangleF.Inflate(Bounds, -framingWidth, -framingWidth), boundingBorder, dloInfo))
        End If

    End Sub

    ''' <summary>
    ''' Picks four corners from the two orientations and shoulderHeight; only one vertical side is
    ''' shortened, and the opposite corner reaches the full bounds.
    ''' </summary>
    Private Sub CreateOutline(ByRef componentInfo As ComponentInfo)
        Dim hOrientation As HorizontalOrientation = componentInfo.HorizontalOrientation
        Dim shoulderHeight As Double = componentInfo.ShoulderHeight
        Dim vOrientation As VerticalOrientation = componentInfo.VerticalOrientation

        ' The asserts act only in debug builds. In a release build any other combination falls
        ' through to the final Else branch.
        Debug.Assert(hOrientation = HorizontalOrientation.Left Or hOrientation = HorizontalOrientation.Right)
        Debug.Assert(vOrientation = VerticalOrientation.Down Or vOrientation = VerticalOrientation.Up)

        Dim points() As PointF = New PointF(3) {}

        With Bounds
            'Start in lower left and go clockwise
            If hOrientation = HorizontalOrientation.Left AndAlso vOrientation = VerticalOrientation.Down Then
                ' The left side is only shoulderHeight tall and the top slopes up to the right.
                ' For example, Left 0, Right 100, Bottom 0, Top 80 and shoulder 30 give (0,0),
                ' (0,30), (100,80), (100,0).
                points(0) = New PointF(.Left, .Bottom)
                points(1) = New PointF(.Left, .Bottom + shoulderHeight)
                points(2) = New PointF(.Right, .Top)
                points(3) = New PointF(.Right, .Bottom)

            ElseIf hOrientation = HorizontalOrientation.Left AndAlso vOrientation = VerticalOrientation.Up Then
                ' The top is flat and the left side hangs shoulderHeight down from Top. The
                ' closing edge runs from (Right, Bottom) back to this first point, so here the
                ' bottom edge is the slanted one.
                points(0) = New PointF(.Left, .Top - shoulderHeight)
                points(1) = New PointF(.Left, .Top)
                points(2) = New PointF(.Right, .Top)
                points(3) = New PointF(.Right, .Bottom)

            ElseIf hOrientation = HorizontalOrientation.Right AndAlso vOrientation = VerticalOrientation.Down Then
                ' A mirror of Left/Down: the right side is the short one, rising only
                ' shoulderHeight from Bottom.
                points(0) = New PointF(.Left, .Bottom)
                points(1) = New PointF(.Left, .Top)
                points(2) = New PointF(.Right, .Bottom + shoulderHeight)
                points(3) = New PointF(.Right, .Bottom)

            Else
                ' Covers Right/Up, so the right side drops shoulderHeight from Top and the bottom
                ' edge slants. It also catches any combination the asserts rejected.
                points(0) = New PointF(.Left, .Bottom)
                points(1) = New PointF(.Left, .Top)
                points(2) = New PointF(.Right, .Top)
                points(3) = New PointF(.Right, .Top - shoulderHeight)
            End If
        End With

        drawingPath = Figure.CreatePolygon(points)
    End Sub

    ''' <summary>
    ''' The outline must be built before the list is created and before any derived CreateOpenings
    ''' call uses both.
    ''' </summary>
    Private Sub Initialize(ByVal componentInfo As ComponentInfo)
        CreateOutline(componentInfo)
        dloList = New ComponentCollection
    End Sub

#End Region

End Class

''' <summary>
''' One opening at the Center position. With a single DLO info this takes the inflated-rectangle
''' branch of CreateOpenings.
''' </summary>
<DrawingTypeAttribute(DrawingType.Rakehead1W)> _
Friend NotInheritable Class Rakehead1W
    Inherits Rakehead

    Const thisDrawingType As DrawingType = DrawingType.Rakehead1W

    Public Sub New(ByVal componentInfo As ComponentInfo)
        MyBase.New(componentInfo)

        ' Runs after the base constructor has already built the outline and the empty list.
        Initialize(componentInfo)
    End Sub

    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
        MyBase.New(x, y, componentInfo)

        Initialize(componentInfo)
    End Sub

    Private Sub Initialize(ByVal componentInfo As ComponentInfo)
        Debug.Assert(componentInfo.DrawingType = DrawingType.Rakehead1W)

        CreateOpenings(componentInfo, New DLOPosition() {DLOPosition.Center})
    End Sub
End Class

''' <summary>
''' Two openings, at the Left and Right positions, laid out by CreatePolygonLites.
''' </summary>
<DrawingTypeAttribute(DrawingType.Rakehead2W)> _
Friend NotInheritable Class Rakehead2W
    Inherits Rakehead

    Const thisDrawingType As DrawingType = DrawingType.Rakehead2W

    Public Sub New(ByVal componentInfo As ComponentInfo)
        MyBase.New(componentInfo)

        Initialize(componentInfo)
    End Sub

    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
        MyBase.New(x, y, componentInfo)

        Initialize(componentInfo)
    End Sub

    Private Sub Initialize(ByVal componentInfo As ComponentInfo)
        Debug.Assert(componentInfo.DrawingType = DrawingType.Rakehead2W)

        CreateOpenings(componentInfo, New DLOPosition() {DLOPosition.Left, DLOPosition.Right})
    End Sub
End Class

''' <summary>
''' Three openings, at the Left, Center and Right positions.
''' </summary>
<DrawingTypeAttribute(DrawingType.Rakehead3W)> _
Friend NotInheritable Class Rakehead3W
    Inherits Rakehead

    Const thisDrawingType As DrawingType = DrawingType.Rakehead3W

    Public Sub New(ByVal componentInfo As ComponentInfo)
        MyBase.New(componentInfo)

        Initialize(componentInfo)
    End Sub

    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
        MyBase.New(x, y, componentInfo)

        Initialize(componentInfo)
    End Sub

    Private Sub Initialize(ByVal componentInfo As ComponentInfo)
        Debug.Assert(componentInfo.DrawingType = DrawingType.Rakehead3W)

        CreateOpenings(componentInfo, New DLOPosition() {DLOPosition.Left, DLOPosition.Center, DLOPosition.Right})
    End Sub
End Class

''' <summary>
''' Four openings, at the Left, CenterLeft, CenterRight and Right positions.
''' </summary>
<DrawingTypeAttribute(DrawingType.Rakehead4W)> _
Friend NotInheritable Class Rakehead4W
    Inherits Rakehead

    Const thisDrawingType As DrawingType = DrawingType.Rakehead4W

    Public Sub New(ByVal componentInfo As ComponentInfo)
        MyBase.New(componentInfo)

        Initialize(componentInfo)
    End Sub

    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
        MyBase.New(x, y, componentInfo)

        Initialize(componentInfo)
    End Sub

    Private Sub Initialize(ByVal componentInfo As ComponentInfo)
        Debug.Assert(componentInfo.DrawingType = DrawingType.Rakehead4W)

        CreateOpenings(componentInfo, New DLOPosition() {DLOPosition.Left, DLOPosition.CenterLeft, DLOPosition.CenterRight, DLOPosition.Right})
    End Sub
End Class

''' <summary>
''' Stand-alone rakehead with two bottom openings side by side under one slanted top opening. Its
''' outline uses only the horizontal orientation, so the top edge is always the slanted one.
''' </summary>
<DrawingTypeAttribute(DrawingType.Rakehead2H1W2W)> _
Friend NotInheritable Class Rakehead2H1W2W
    Inherits Component

#Region " Class Data "

    Const thisDrawingType As DrawingType = DrawingType.Rakehead2H1W2W
    Private dloList As ComponentCollection
    Private drawingPath As Curves

#End Region

#Region " Public Interface "

#Region " Constructors "

    Public Sub New(ByVal componentInfo As ComponentInfo)
        MyBase.New(componentInfo)

        Initialize(componentInfo)
    End Sub

    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
        MyBase.New(x, y, componentInfo)

        Initialize(componentInfo)
    End Sub

#End Region
#Region " Draw "

    Public Overrides Sub Draw(ByVal Surface As IDraw)

        If Not IsMullComponent Then
            Surface.SetDrawingExtents(Bounds)
        End If

        For Each dlo As Component In dloList
            dlo.Draw(Surface)
        Next

        For Each segment As Curve In drawingPath
            segment.Draw(Surface)
        Next

    End Sub

#End Region
#End Region

#Region " Private Interface "

    ''' <summary>
    ''' The layout comes from the Top, BottomLeft and BottomRight infos; the opening heights are
    ''' measured upward from Bounds.Bottom.
    ''' </summary>
    Private Sub CreateOpenings(ByVal componentInfo As ComponentInfo, ByVal dloPositions() As DLOPosition)
        Dim framingWidth As Double = componentInfo.FramingWidth

        Dim mullionWidth As Double = componentInfo.MullionWidth

        Dim topInfo As DLOInfo = componentInfo.DLOInfoCollection.Item(DLOPosition.Top)
        Dim bottomLeftInfo As DLOInfo = componentInfo.DLOInfoCollection.Item(DLOPosition.BottomLeft)
        Dim bottomRightInfo As DLOInfo = componentInfo.DLOInfoCollection.Item(DLOPosition.BottomRight)

        'Create Bottom Rectangles
        Dim shoulderHeight As Double = componentInfo.ShoulderHeight

        ' This is the base line of the top opening region, and it uses only the bottom-left
        ' opening height. With Bottom 0, opening height 40, framing width 2 and mullion width 4 it
        ' is 0 + 40 - 2 + 2 = 40.
        Dim bottomMullionHeight As Double = Me.Bounds.Bottom + bottomLeftInfo.OpeningHeight - framingWidth + mullionWidth / 2

        'Bottom Rectangle Bounding Border
        Dim bottomBoundaryPoints(3) As PointF
        ' Despite the comment above, this polygon is the region above the mullion: it runs from
        ' the mullion line up to the same slanted top as the outline.
        If componentInfo.HorizontalOrientation = HorizontalOrientation.Left Then
            bottomBoundaryPoints(0) = New PointF(Me.Bounds.Left, bottomMullionHeight)
            bottomBoundaryPoints(1) = New PointF(Me.Bounds.Left, Me.Bounds.Bottom + shoulderHeight)
            bottomBoundaryPoints(2) = New PointF(Me.Bounds.Right, Me.Bounds.Top)
            bottomBoundaryPoints(3) = New PointF(Me.Bounds.Right, bottomMullionHeight)
        Else
            bottomBoundaryPoints(0) = New PointF(Me.Bounds.Left, bottomMullionHeight)
            bottomBoundaryPoints(1) = New PointF(Me.Bounds.Left, Me.Bounds.Top)
            bottomBoundaryPoints(2) = New PointF(Me.Bounds.Right, Me.Bounds.Bottom + shoulderHeight)
            bottomBoundaryPoints(3) = New PointF(Me.Bounds.Right, bottomMullionHeight)
        End If
        Dim bottomBoundary As Curves = Figure.CreatePolygon(bottomBoundaryPoints)

        'This will be the opening location, inset by the framing width
        Dim center As New PointF((Me.Bounds.Right + Me.Bounds.Left) / 2, (Me.Bounds.Top + bottomMullionHeight) / 2)

        ' Insets the upper region by the framing width toward its midpoint, and gives the top
        ' opening its slanted shape.
        Dim topFramingBorder As Curves = Figure.CreateConstantWidthBorder(bottomBoundary, center, framingWidth)

        ' The top opening starts one framing width above the mullion line and ends at Top minus
        ' the framing width. Tracing with Top 80 gives Y 42 and height 80 - 0 - 2 - 40 - 2 = 36,
        ' reaching 78.
        Dim topMullionRectangle As New RectangleF(bottomBoundaryPoints(0).X + framingWidth, bottomBoundaryPoints(0).Y + framingWidth, Me.Bounds.Width - framingWidth * 2, Me.Bounds.Top - Me.Bounds.Bottom - framingWidth - bottomLeftInfo.OpeningHeight - mullionWidth / 2)
        dloList.Add(DrawingElement.CreateDLO(DLOType.Polygon, topMullionRectangle, topFramingBorder, topInfo))

        ' Both bottom openings have their widths and heights reduced by the framing width and by
        ' half a mullion. With opening width 50 and height 40 this gives 46 by 36 from (2,2), so
        ' its top edge is at 38, one mullion width below the top opening at 42.
        Dim bottomLeftRectangle As New RectangleF(Me.Bounds.Left + framingWidth, Me.Bounds.Bottom + framingWidth, bottomLeftInfo.OpeningWidth - framingWidth - mullionWidth / 2, bottomLeftInfo.OpeningHeight - framingWidth - mullionWidth / 2)
        dloList.Add(DrawingElement.CreateDLO(DLOType.Rectangle, bottomLeftRectangle, bottomLeftInfo))

        ' Starts one mullion width past the bottom-left opening. With a 46-wide left opening it
        ' starts at 2 + 46 + 4 = 52, and when both opening widths add up to the bounds width its
        ' right edge lands at Right minus the framing width.
        Dim bottomRightRectangle As New RectangleF(Me.Bounds.Left + framingWidth + bottomLeftRectangle.Width + mullionWidth, Me.Bounds.Bottom + framingWidth, bottomRightInfo.OpeningWidth - framingWidth - mullionWidth / 2, bottomRightInfo.OpeningHeight - framingWidth - mullionWidth / 2)
        dloList.Add(DrawingElement.CreateDLO(DLOType.Rectangle, bottomRightRectangle, bottomRightInfo))

    End Sub



    ''' <summary>
    ''' Same corners as the Left/Down and Right/Down cases of the base outline. The vertical
    ''' orientation is not read here.
    ''' </summary>
    Private Sub CreateOutline(ByRef componentInfo As ComponentInfo)
        Dim shoulderHeight As Double = componentInfo.ShoulderHeight
        Dim points() As PointF = New PointF(3) {}

        'Start in lower left and go clockwise
        If componentInfo.HorizontalOrientation = HorizontalOrientation.Left Then
            points(0) = New PointF(Bounds.Left, Bounds.Bottom)
            points(1) = New PointF(Bounds.Left, Bounds.Bottom + shoulderHeight)
            points(2) = New PointF(Bounds.Right, Bounds.Top)
            points(3) = New PointF(Bounds.Right, Bounds.Bottom)
        Else
            points(0) = New PointF(Bounds.Left, Bounds.Bottom)
            points(1) = New PointF(Bounds.Left, Bounds.Top)
            points(2) = New PointF(Bounds.Right, Bounds.Bottom + shoulderHeight)
            points(3) = New PointF(Bounds.Right, Bounds.Bottom)
        End If

        drawingPath = Figure.CreatePolygon(points)
    End Sub

    ''' <summary>
    ''' The outline and the list are built before CreateOpenings, which reads Bounds and fills
    ''' dloList.
    ''' </summary>
    Private Sub Initialize(ByVal componentInfo As ComponentInfo)
        Debug.Assert(componentInfo.DrawingType = DrawingType.Rakehead2H1W2W)

        CreateOutline(componentInfo)
        dloList = New ComponentCollection

        CreateOpenings(componentInfo, New DLOPosition() {DLOPosition.Top, DLOPosition.BottomLeft, DLOPosition.BottomRight})
    End Sub

#End Region

End Class

''' <summary>
''' Stand-alone rakehead with bottom and center rectangular openings stacked under one slanted top
''' opening, all spanning the full inner width.
''' </summary>
<DrawingTypeAttribute(DrawingType.Rakehead1W3H)> _
Friend NotInheritable Class Rakehead1W3H
    Inherits Component

#Region " Class Data "

    Const thisDrawingType As DrawingType = DrawingType.Rakehead1W3H
    Private dloList As ComponentCollection
    Private drawingPath As Curves

#End Region

    Public Sub New(ByVal componentInfo As ComponentInfo)
        MyBase.New(componentInfo)

        Initialize(componentInfo)
    End Sub

    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
        MyBase.New(x, y, componentInfo)

        Initialize(componentInfo)
    End Sub

#Region " Public Interface "
#Region " Draw "

    Public Overrides Sub Draw(ByVal Surface As IDraw)

        If Not IsMullComponent Then
            Surface.SetDrawingExtents(Bounds)
        End If

        For Each dlo As Component In dloList
            dlo.Draw(Surface)
        Next

        For Each segment As Curve In drawingPath
            segment.Draw(Surface)
        Next

    End Sub

#End Region
#End Region

#Region " Private Interface "

    Private Sub CreateOpenings(ByVal componentInfo As ComponentInfo, ByVal dloPositions() As DLOPosition)
        Dim framingWidth As Double = componentInfo.FramingWidth
        Dim mullionWidth As Double = componentInfo.MullionWidth

        Dim topInfo As DLOInfo = componentInfo.DLOInfoCollection.Item(DLOPosition.Top)
        Dim centerInfo As DLOInfo = componentInfo.DLOInfoCollection.Item(DLOPosition.Center)
        Dim bottomInfo As DLOInfo = componentInfo.DLOInfoCollection.Item(DLOPosition.Bottom)

        'Create Bottom Rectangles
        Dim shoulderHeight As Double = componentInfo.ShoulderHeight

        ' The top region begins above both stacked openings. With Bottom 0, bottom height 30,
        ' center height 25, framing width 2 and mullion width 4 this is 0 + 30 + 25 - 2 + 2 = 55.
        Dim bottomMullionHeight As Double = Me.Bounds.Bottom + bottomInfo.OpeningHeight + centerInfo.OpeningHeight - framingWidth + mullionWidth / 2

        'Bottom Rectangle Bounding Border
        Dim bottomBoundaryPoints(3) As PointF

        If componentInfo.HorizontalOrientation = HorizontalOrientation.Left Then
            bottomBoundaryPoints(0) = New PointF(Me.Bounds.Left, bottomMullionHeight)
            bottomBoundaryPoints(1) = New PointF(Me.Bounds.Left, Me.Bounds.Bottom + shoulderHeight)
            bottomBoundaryPoints(2) = New PointF(Me.Bounds.Right, Me.Bounds.Top)
            bottomBoundaryPoints(3) = New PointF(Me.Bounds.Right, bottomMullionHeight)
        Else
            bottomBoundaryPoints(0) = New PointF(Me.Bounds.Left, bottomMullionHeight)
            bottomBoundaryPoints(1) = New PointF(Me.Bounds.Left, Me.Bounds.Top)
            bottomBoundaryPoints(2) = New PointF(Me.Bounds.Right, Me.Bounds.Bottom + shoulderHeight)
            bottomBoundaryPoints(3) = New PointF(Me.Bounds.Right, bottomMullionHeight)
        End If

        Dim bottomBoundary As Curves = Figure.CreatePolygon(bottomBoundaryPoints)

        'This will be the opening location, inset by the framing width
        Dim center As New PointF((Me.Bounds.Right + Me.Bounds.Left) / 2, (Me.Bounds.Top + bottomMullionHeight) / 2)

        Dim topFramingBorder As Curves = Figure.CreateConstantWidthBorder(bottomBoundary, center, framingWidth)

        ' With Top 100 this gives Y 57 and height 100 - 0 - 2 - 30 - 25 - 2 = 41, so the top
        ' opening ends at 98, one framing width below Top.
        Dim topMullionRectangle As New RectangleF(bottomBoundaryPoints(0).X + framingWidth, bottomBoundaryPoints(0).Y + framingWidth, Me.Bounds.Width - framingWidth * 2, Me.Bounds.Top - Me.Bounds.Bottom - framingWidth - bottomInfo.OpeningHeight - centerInfo.OpeningHeight - mullionWidth / 2)
        dloList.Add(DrawingElement.CreateDLO(DLOType.Polygon, topMullionRectangle, topFramingBorder, topInfo))

        ' Spans the full width inside the framing. Its height loses the framing width and half a
        ' mullion: 30 - 2 - 2 = 26, covering 2 to 28 in the trace.
        Dim bottomRectangleRect As New RectangleF(Me.Bounds.Left + framingWidth, Me.Bounds.Bottom + framingWidth, Me.Bounds.Width - 2 * framingWidth, bottomInfo.OpeningHeight - framingWidth - mullionWidth / 2)
        dloList.Add(DrawingElement.CreateDLO(DLOType.Rectangle, bottomRectangleRect, bottomInfo))

        'Create Middle Rectangle
        Dim centerRectangleRect As New RectangleF(Me.Bounds.Left + framingWidth, Me.Bounds.Bottom + bottomRectangleRect.Height + mullionWidth + framingWidth, Me.Bounds.Width - 2 * framingWidth, centerInfo.OpeningHeight - mullionWidth)
        dloList.Add(DrawingElement.CreateDLO(DLOType.Rectangle, centerRectangleRect, centerInfo))

    End Sub

    ''' <summary>
    ''' Same slanted-top outline as Rakehead2H1W2W; only the horizontal orientation is read.
    ''' </summary>
    Private Sub CreateOutline(ByRef componentInfo As ComponentInfo)
        Dim shoulderHeight As Double = componentInfo.ShoulderHeight

        Dim points() As PointF = New PointF(3) {}

        'Start in lower left and go clockwise
        If componentInfo.HorizontalOrientation = HorizontalOrientation.Left Then
            points(0) = New PointF(Bounds.Left, Bounds.Bottom)
            points(1) = New PointF(Bounds.Left, Bounds.Bottom + shoulderHeight)
            points(2) = New PointF(Bounds.Right, Bounds.Top)
            points(3) = New PointF(Bounds.Right, Bounds.Bottom)
        Else
            points(0) = New PointF(Bounds.Left, Bounds.Bottom)
            points(1) = New PointF(Bounds.Left, Bounds.Top)
            points(2) = New PointF(Bounds.Right, Bounds.Bottom + shoulderHeight)
            points(3) = New PointF(Bounds.Right, Bounds.Bottom)
        End If

        drawingPath = Figure.CreatePolygon(points)
    End Sub
    ''' <summary>
    ''' The assert checks only in debug builds that the info was meant for this variant. The outline
    ''' and the list must exist before CreateOpenings runs.
    ''' </summary>
    Private Sub Initialize(ByVal componentInfo As ComponentInfo)
        Debug.Assert(componentInfo.DrawingType = DrawingType.Rakehead1W3H)

        CreateOutline(componentInfo)
        dloList = New ComponentCollection

        CreateOpenings(componentInfo, New DLOPosition() {DLOPosition.Top, DLOPosition.Center, DLOPosition.Bottom})
    End Sub

#End Region

End Class

End Namespace
