' Builds and renders isosceles-triangle components and the DLO openings inside them. Each class
' turns a ComponentInfo into two pieces of state: drawingPath, the outline polygon computed from
' Bounds, and dloList, the openings laid inside that outline. Construction must build the outline
' first and the openings second, because the openings are sized against the outline and the
' framing width. Draw then emits the openings, followed by the outline curves. The abstract base
' serves the plain triangles, whose subclasses differ only in the positions they pass in; the two
' shouldered classes compute their own five-point outline, a triangular top opening and
' rectangular openings below the shoulder.
Option Explicit On
Option Strict On
Option Infer Off

Imports System.Diagnostics
Imports EltaVex.QuickQuote.QQDraw.DLO
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.Geometry

Namespace Drawings

    ''' <summary>
    ''' Shared base for the triangles whose subclasses differ only in the DLO position list they
    ''' hand to CreateOpenings. The base constructor runs the private Initialize here, which builds
    ''' the outline and an empty dloList. The subclass constructor then runs its own private
    ''' Initialize, which fills the openings. The order matters: swapping it would leave
    ''' CreateOpenings with no drawingPath to border and no dloList to add to.
    ''' </summary>
    Friend MustInherit Class TriangleIsosceles
        Inherits Component

        ''' <summary>
        ''' Child openings, drawn before the outline; empty until a subclass calls CreateOpenings.
        ''' </summary>
        Private dloList As ComponentCollection
        ''' <summary>
        ''' Closed three-vertex outline polygon set by CreateOutline; CreateOpenings also uses it as
        ''' the source of the framing border.
        ''' </summary>
        Private drawingPath As Curves

        Protected Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)
            Call Me.Initialize(componentInfo)
        End Sub

        Protected Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Call Me.Initialize(componentInfo)
        End Sub

        ''' <summary>
        ''' Mull components skip setting the drawing extents to their own bounds. Otherwise the
        ''' extents are set before anything is drawn. Openings are emitted first and the outline
        ''' curves last.
        ''' </summary>
        Public Overrides Sub Draw(ByVal Surface As IDraw)
            If Not (Me.IsMullComponent) Then Call Surface.SetDrawingExtents(Me.Bounds)

            For Each drawing As Component In Me.dloList
                Call drawing.Draw(Surface)
            Next

            For Each drawing As Curve In Me.drawingPath
                Call drawing.Draw(Surface)
            Next
        End Sub

        ''' <summary>
        ''' Insets the outline by FramingWidth toward the centre of Bounds to get the frame. The
        ''' openings are then clipped to that frame. dloPositions only matters on the multi-opening
        ''' path.
        ''' </summary>
        Protected Sub CreateOpenings(ByVal componentInfo As ComponentInfo, ByVal dloPositions() As DLOPosition)
            Dim frame As Curves
            ' Create the constant width border for framing components
            Dim framingWidth As Double = componentInfo.FramingWidth

            Dim center As PointF
            Dim dloInfo As DLOInfo

            With Me.Bounds
                ' The bounds centre gives the border routine a direction to offset toward. For
                ' Bounds at (0,0) sized 100x80, the centre is (50,40).
                center = New PointF(.X + .Width / 2.0, .Y + .Height / 2.0)
            End With

            frame = Figure.CreateConstantWidthBorder(Me.drawingPath, center, framingWidth)

            ' If we have more than one DLO, create polygon lites.
            If (componentInfo.DLOInfoCollection.Count > 1) Then
                ' With more than one DLOInfo, the decorator divides the frame into one polygon
                ' lite per listed position and adds them to dloList.
                Call Decorators.Decorator.CreatePolygonLites(Me.dloList, frame, componentInfo, dloPositions)
            Else
                dloInfo = componentInfo.DLOInfoCollection(DLOPosition.Center)
                ' A single opening uses the Center DLOInfo. Its rectangle is Bounds shrunk by
                ' framingWidth on every side, so a 100x80 bounds with a framing width of 3 gives
                ' 94x74, starting 3 in from each edge. The frame polygon supplies the triangular
                ' shape.
                Call Me.dloList.Add(DrawingElement.CreateDLO(DLOType.Polygon, RectangleF.Inflate(Me.Bounds, -framingWidth, -framingWidth), frame, dloInfo))
            End If
        End Sub

        ''' <summary>
        ''' Only VerticalOrientation is read from componentInfo. Bounds must already be set, which
        ''' the base Component constructor is relied on to have done.
        ''' </summary>
        Private Sub CreateOutline(ByRef componentInfo As ComponentInfo)
            Dim vertices() As PointF

            Dim verticalOrientation As VerticalOrientation = componentInfo.VerticalOrientation
            ' Debug.Assert is compiled out of release builds, so any other orientation value
            ' silently falls through to the Else branch there.
            System.Diagnostics.Debug.Assert(verticalOrientation = VerticalOrientation.Down Or verticalOrientation = VerticalOrientation.Up)

            ' Down places the apex at the middle of the Top edge with the base along Bottom. The
            ' other case mirrors this, with the base along Top and the apex at the middle of
            ' Bottom. For Bounds x 0 to 100, the apex X is 0 + 0.5 * 100 = 50.
            If (verticalOrientation = VerticalOrientation.Down) Then
                ReDim vertices(2)
                vertices(0) = New PointF(Me.Bounds.Left, Me.Bounds.Bottom)
                vertices(1) = New PointF(Me.Bounds.Left + 0.5 * Me.Bounds.Width, Me.Bounds.Top)
                vertices(2) = New PointF(Me.Bounds.Right, Me.Bounds.Bottom)
            Else
                ReDim vertices(2)
                vertices(0) = New PointF(Me.Bounds.Left, Me.Bounds.Top)
                vertices(1) = New PointF(Me.Bounds.Right, Me.Bounds.Top)
                vertices(2) = New PointF(Me.Bounds.Left + 0.5 * Me.Bounds.Width, Me.Bounds.Bottom)
            End If

            ' Figure.CreatePolygon turns the three vertices into the curve set that Draw iterates
            ' and that CreateOpenings borders.
            Me.drawingPath = Figure.CreatePolygon(vertices)
        End Sub

        ''' <summary>
        ''' Runs from the base constructors, before any subclass Initialize; dloList is only created
        ''' here.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            Call Me.CreateOutline(componentInfo)
            Me.dloList = New ComponentCollection()
        End Sub

    End Class

    ''' <summary>
    ''' The attribute carries the same DrawingType that the Initialize assertion below checks.
    ''' </summary>
    <DrawingTypeAttribute(DrawingType.TriangleIsosceles1W)> _
    Friend NotInheritable Class TriangleIsosceles1W
        Inherits TriangleIsosceles

        Private Const thisDrawingType As DrawingType = DrawingType.TriangleIsosceles1W

        Public Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)

            ' The base Initialize has already run inside MyBase.New, so this call only adds
            ' openings.
            Call Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Call Initialize(componentInfo)
        End Sub

        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingType.TriangleIsosceles1W)
            ' One position, Center. With a single DLOInfo this takes the inflated-rectangle branch
            ' of CreateOpenings.
            Call MyBase.CreateOpenings(componentInfo, New DLOPosition() {DLOPosition.Center})
        End Sub

    End Class

    <DrawingTypeAttribute(DrawingType.TriangleIsosceles2W)> _
    Friend NotInheritable Class TriangleIsosceles2W
        Inherits TriangleIsosceles

        Private Const thisDrawingType As DrawingType = DrawingType.TriangleIsosceles2W

        Public Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)

            Call Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Call Initialize(componentInfo)
        End Sub

        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingType.TriangleIsosceles2W)
            ' Two positions, Left and Right, are passed on to the polygon-lite decorator.
            Call MyBase.CreateOpenings(componentInfo, New DLOPosition() {DLOPosition.Left, DLOPosition.Right})
        End Sub

    End Class

    <DrawingTypeAttribute(DrawingType.TriangleIsosceles3W)> _
    Friend NotInheritable Class TriangleIsosceles3W
        Inherits TriangleIsosceles

        Private Const thisDrawingType As DrawingType = DrawingType.TriangleIsosceles3W

        Public Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)

            Call Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)

            Call Initialize(componentInfo)
        End Sub

        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            System.Diagnostics.Debug.Assert(componentInfo.DrawingType = DrawingType.TriangleIsosceles3W)
            ' Three positions, ordered left to right with Center in the middle.
            Call MyBase.CreateOpenings(componentInfo, New DLOPosition() {DLOPosition.Left, DLOPosition.Center, DLOPosition.Right})
        End Sub

    End Class

    <DrawingTypeAttribute(DrawingType.TriangleIsosceles4W)> _
    Friend NotInheritable Class TriangleIsosceles4W
        Inherits TriangleIsosceles

        Private Const thisDrawingType As DrawingType = DrawingType.TriangleIsosceles4W

        Public Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)

            Call Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)

            Call Initialize(componentInfo)
        End Sub

        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            System.Diagnostics.Debug.Assert(componentInfo.DrawingType = DrawingType.TriangleIsosceles4W)
            ' Four positions, Left, CenterLeft, CenterRight and Right, ordered across the width.
            Call MyBase.CreateOpenings(componentInfo, New DLOPosition() {DLOPosition.Left, DLOPosition.CenterLeft, DLOPosition.CenterRight, DLOPosition.Right})
        End Sub

    End Class

    ''' <summary>
    ''' Triangle raised on vertical shoulders, with one triangular opening on top and two
    ''' rectangular openings side by side below it. It repeats the field and Draw layout of
    ''' TriangleIsosceles rather than inheriting it, and builds its outline as a pentagon.
    ''' </summary>
    <DrawingTypeAttribute(DrawingType.TriangleIsosceles2H1W2W)> _
    Friend NotInheritable Class TriangleIsosceles2H1W2W
        Inherits Component

        Private Const thisDrawingType As DrawingType = DrawingType.TriangleIsosceles2H1W2W

        Private dloList As ComponentCollection
        Private drawingPath As Curves

        Public Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)
            Call Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, _
                ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)

            Call Initialize(componentInfo)
        End Sub

        Public Overrides Sub Draw(ByVal Surface As IDraw)
            If Not (Me.IsMullComponent) Then Call Surface.SetDrawingExtents(Me.Bounds)

            For Each drawing As Component In Me.dloList
                Call drawing.Draw(Surface)
            Next

            For Each drawing As Curve In Me.drawingPath
                Call drawing.Draw(Surface)
            Next
        End Sub

        ''' <summary>
        ''' Reads the Top, BottomLeft and BottomRight DLOInfo entries directly by key; dloPositions
        ''' is not consulted.
        ''' </summary>
        Private Sub CreateOpenings(ByVal componentInfo As ComponentInfo, ByVal dloPositions() As DLOPosition)
            Dim frame As Curves
            Dim framingWidth As Double = componentInfo.FramingWidth
            Dim mullionWidth As Double = componentInfo.MullionWidth
            Dim topDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPosition.Top)
            Dim blDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPosition.BottomLeft)
            Dim brDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPosition.BottomRight)

            ' Create the investment line
            Dim halfWidth As Double = Me.Bounds.Width / 2.0
            Dim sHeight As Double = componentInfo.ShoulderHeight
            ' cpy is the shoulder height plus half a mullion. For example, ShoulderHeight 30 and
            ' MullionWidth 2 give cpy = 31, and the top opening's triangle uses it as the Y of its
            ' base.
            Dim cpy As Double = sHeight + mullionWidth / 2.0
            Dim decPts(2) As PointF
            Dim fPts(2) As PointF

            ' The decorative triangle runs from the left edge at cpy, up to the apex at the middle
            ' of Top, and down to the right edge at cpy.
            decPts(0) = New PointF(Me.Bounds.Left, cpy)
            decPts(1) = New PointF(Me.Bounds.Left + halfWidth, Me.Bounds.Top)
            decPts(2) = New PointF(Me.Bounds.Right, cpy)

            Dim decFrame As Curves = Figure.CreatePolygon(decPts)
            ' The centroid lies inside the triangle, so offsetting toward it moves each sloped
            ' side inward.
            Dim centroid As PointF = Figure.GetTriangleCentroid(decFrame)

            ' Both sloped sides are shifted framingWidth toward the centroid, while the base
            ' segment stays where it is. Intersecting the three lines then gives a smaller
            ' triangle whose sloped edges are inset by the framing width.
            Dim decLS As LineSegment = Calc.LineParallelPointDistance(New LineSegment(decPts(0), decPts(1)), centroid, framingWidth)
            Dim ls2 As LineSegment = New LineSegment(decPts(0), decPts(2))
            Dim ls3 As LineSegment = Calc.LineParallelPointDistance(New LineSegment(decPts(1), decPts(2)), centroid, framingWidth)

            ' Each vertex of the inner frame is the meeting point of two of the three lines: left
            ' slope with base, left slope with right slope, and base with right slope.
            fPts(0) = Calc.LineLineIntersection(decLS, ls2, False)
            fPts(1) = Calc.LineLineIntersection(decLS, ls3, False)
            fPts(2) = Calc.LineLineIntersection(ls2, ls3, False)

            frame = Figure.CreatePolygon(fPts)

            ' Create the top DLO
            Dim topR As RectangleF = New RectangleF(decPts(0).X + framingWidth, decPts(0).Y + framingWidth, Me.Bounds.Width - framingWidth * 2.0, Me.Bounds.Top - cpy)
            ' The top rectangle starts framingWidth inside the left edge, at cpy plus
            ' framingWidth. Its width is the full width less two framing widths, so a width of 100
            ' with framing 3 gives 94. The polygon frame trims that rectangle to a triangle.
            Call Me.dloList.Add(DrawingElement.CreateDLO(DLOType.Polygon, topR, frame, topDLOInfo))

            ' Creat the bottom left DLO
            Dim bLR As RectangleF = New RectangleF(Me.Bounds.Left + framingWidth, Me.Bounds.Bottom + framingWidth, blDLOInfo.OpeningWidth - framingWidth - mullionWidth / 2.0, cpy - mullionWidth - framingWidth)
            ' The bottom-left width is its OpeningWidth less one framing width and half a mullion:
            ' 50 - 3 - 1 = 46. Its height is cpy less a mullion and a framing width: 31 - 2 - 3 =
            ' 26.
            Call Me.dloList.Add(DrawingElement.CreateDLO(DLOType.Rectangle, bLR, blDLOInfo))

            ' Create the bottom right DLO
            Dim bRR As RectangleF = New RectangleF(Me.Bounds.Left + framingWidth + bLR.Width + mullionWidth, Me.Bounds.Bottom + framingWidth, brDLOInfo.OpeningWidth - framingWidth - mullionWidth / 2.0, cpy - mullionWidth - framingWidth)
            ' The bottom-right opening starts past the left framing, the bottom-left width and one
            ' full mullion. With the numbers above, that is Left + 3 + 46 + 2 = Left + 51.
            Call Me.dloList.Add(DrawingElement.CreateDLO(DLOType.Rectangle, bRR, brDLOInfo))
        End Sub

        Private Sub CreateOutline(ByRef componentInfo As ComponentInfo)
            Dim sHeight As Double = componentInfo.ShoulderHeight
            Dim halfWidth As Double = Me.Bounds.Width / 2.0
            Dim pts(4) As PointF

            ' Note: Shoulder height must be measured as the
            ' the distance from the bottom of the element to
            ' the point of inflection on the bounding element.
            ' This is due to how shoulder height is measured on
            ' 2H1W's that are designed inside a 2H1W2W.

            pts(0) = New PointF(Me.Bounds.Left, Me.Bounds.Bottom)
            ' Five points go up the left side to the shoulder, over the apex at mid-width on Top,
            ' down to the right shoulder, and back along Bottom.
            pts(1) = New PointF(Me.Bounds.Left, Me.Bounds.Bottom + sHeight)
            pts(2) = New PointF(Me.Bounds.Left + halfWidth, Me.Bounds.Top)
            pts(3) = New PointF(Me.Bounds.Right, Me.Bounds.Bottom + sHeight)
            pts(4) = New PointF(Me.Bounds.Right, Me.Bounds.Bottom)

            Me.drawingPath = Figure.CreatePolygon(pts)
        End Sub

        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingType.TriangleIsosceles2H1W2W)
            Call Me.CreateOutline(componentInfo)
            Me.dloList = New ComponentCollection()
            ' The outline and the empty dloList must exist before CreateOpenings adds to the list.
            Call Me.CreateOpenings(componentInfo, New DLOPosition() {DLOPosition.Top, DLOPosition.BottomLeft, DLOPosition.BottomRight})
        End Sub

    End Class

    ''' <summary>
    ''' Same shouldered pentagon and triangular top opening as TriangleIsosceles2H1W2W, but the
    ''' lower area is split into two full-width rectangles stacked vertically, Bottom and Center.
    ''' </summary>
    <DrawingTypeAttribute(DrawingType.TriangleIsosceles1W3H)> _
    Friend NotInheritable Class TriangleIsosceles1W3H
        Inherits Component

        Private Const thisDrawingType As DrawingType = DrawingType.TriangleIsosceles1W3H

        Private dloList As ComponentCollection
        Private drawingPath As Curves

        Public Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)
            Call Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, _
                ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)

            Call Initialize(componentInfo)
        End Sub

        Public Overrides Sub Draw(ByVal Surface As IDraw)
            If Not (Me.IsMullComponent) Then Call Surface.SetDrawingExtents(Me.Bounds)

            For Each drawing As Component In Me.dloList
                Call drawing.Draw(Surface)
            Next

            For Each drawing As Curve In Me.drawingPath
                Call drawing.Draw(Surface)
            Next
        End Sub

        Private Sub CreateOpenings(ByVal componentInfo As ComponentInfo, ByVal dloPositions() As DLOPosition)
            Dim frame As Curves
            Dim framingWidth As Double = componentInfo.FramingWidth
            Dim mullionWidth As Double = componentInfo.MullionWidth
            Dim topDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPosition.Top)
            Dim centerDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPosition.Center)
            Dim bottomDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPosition.Bottom)

            ' Create the investment line
            Dim halfWidth As Double = Me.Bounds.Width / 2.0
            Dim sHeight As Double = componentInfo.ShoulderHeight
            ' Same shoulder-plus-half-mullion Y as the two-wide variant. The triangular top
            ' opening below is built exactly as it is there.
            Dim cpy As Double = sHeight + mullionWidth / 2.0
            Dim decPts(2) As PointF
            Dim fPts(2) As PointF

            decPts(0) = New PointF(Me.Bounds.Left, cpy)
            decPts(1) = New PointF(Me.Bounds.Left + halfWidth, Me.Bounds.Top)
            decPts(2) = New PointF(Me.Bounds.Right, cpy)

            Dim decFrame As Curves = Figure.CreatePolygon(decPts)
            Dim centroid As PointF = Figure.GetTriangleCentroid(decFrame)

            ' The sloped sides are inset by framingWidth toward the centroid and intersected with
            ' the unshifted base line to form the inner frame triangle.
            Dim decLS As LineSegment = Calc.LineParallelPointDistance(New LineSegment(decPts(0), decPts(1)), centroid, framingWidth)
            Dim ls2 As LineSegment = New LineSegment(decPts(0), decPts(2))
            Dim ls3 As LineSegment = Calc.LineParallelPointDistance(New LineSegment(decPts(1), decPts(2)), centroid, framingWidth)

            fPts(0) = Calc.LineLineIntersection(decLS, ls2, False)
            fPts(1) = Calc.LineLineIntersection(decLS, ls3, False)
            fPts(2) = Calc.LineLineIntersection(ls2, ls3, False)

            frame = Figure.CreatePolygon(fPts)

            ' Create top DLO
            Dim topR As RectangleF = New RectangleF(decPts(0).X + framingWidth, decPts(0).Y + framingWidth, Me.Bounds.Width - framingWidth * 2.0, Me.Bounds.Top - cpy)
            ' Full width less two framing widths, clipped by the frame polygon to the triangular
            ' top area.
            Call Me.dloList.Add(DrawingElement.CreateDLO(DLOType.Polygon, topR, frame, topDLOInfo))

            ' create bottom DLO
            Dim bottomR As RectangleF = New RectangleF(Me.Bounds.Left + framingWidth, Me.Bounds.Bottom + framingWidth, Me.Bounds.Width - 2.0 * framingWidth, bottomDLOInfo.OpeningHeight - framingWidth - mullionWidth / 2.0)
            ' The bottom opening spans the full inner width. Its height is its OpeningHeight less
            ' one framing width and half a mullion: 40 - 3 - 1 = 36.
            Call Me.dloList.Add(DrawingElement.CreateDLO(DLOType.Rectangle, bottomR, bottomDLOInfo))

            'Create the center DLO
            Dim centerR As RectangleF = New RectangleF(Me.Bounds.Left + framingWidth, Me.Bounds.Bottom + bottomR.Height + mullionWidth + framingWidth, Me.Bounds.Width - 2.0 * framingWidth, centerDLOInfo.OpeningHeight - mullionWidth)
            ' The centre opening sits above the bottom one, past its height, a mullion and a
            ' framing width: Bottom + 36 + 2 + 3 = Bottom + 41. Its height is its OpeningHeight
            ' less one full mullion, so 30 gives 28.
            Call Me.dloList.Add(DrawingElement.CreateDLO(DLOType.Rectangle, centerR, centerDLOInfo))
        End Sub

        Private Sub CreateOutline(ByRef componentInfo As ComponentInfo)
            Dim sHeight As Double = componentInfo.ShoulderHeight
            Dim halfWidth As Double = Me.Bounds.Width / 2.0
            Dim pts(4) As PointF

            ' Note: Shoulder height must be measured as the
            ' the distance from the bottom of the element to
            ' the point of inflection on the bounding element.
            ' This is due to how shoulder height is measured on
            ' 2H1W's that are designed inside a 2H1W2W.

            pts(0) = New PointF(Me.Bounds.Left, Me.Bounds.Bottom)
            ' The shoulder points sit sHeight above Bottom on both sides, and the apex is at
            ' mid-width on Top.
            pts(1) = New PointF(Me.Bounds.Left, Me.Bounds.Bottom + sHeight)
            pts(2) = New PointF(Me.Bounds.Left + halfWidth, Me.Bounds.Top)
            pts(3) = New PointF(Me.Bounds.Right, Me.Bounds.Bottom + sHeight)
            pts(4) = New PointF(Me.Bounds.Right, Me.Bounds.Bottom)

            Me.drawingPath = Figure.CreatePolygon(pts)
        End Sub

        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingType.TriangleIsosceles1W3H)
            Call Me.CreateOutline(componentInfo)
            Me.dloList = New ComponentCollection()
            ' Builds the outline first, then the list, then the three openings: top, bottom and
            ' the centre above the bottom.
            Call Me.CreateOpenings(componentInfo, New DLOPosition() {DLOPosition.Top, DLOPosition.Center, DLOPosition.Bottom})
        End Sub

    End Class

End Namespace
