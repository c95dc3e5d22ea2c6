Option Strict On
Option Explicit On
Imports EltaVex.QuickQuote.QQDraw.Drawings
Imports EltaVex.QuickQuote.QQDraw.Geometry
Imports EltaVex.QuickQuote.QQDraw.DrawingElementInfo
Imports EltaVex.QuickQuote.QQDraw.DrawingElements
Imports EltaVex.QuickQuote.QQDraw.Decorators
Imports EltaVex.QuickQuote.QQDraw.DLO

Namespace Drawings

    <DrawingTypeAttribute(DrawingType.Siderake)> _
    Friend NotInheritable Class Siderake
        Inherits Component

        'This class represents the window designs called "Siderake".
        'They consist of a four-sided outline with one angled corner and
        'lites bordered by a frame of constant width.

        Const thisDrawingType As DrawingType = DrawingType.Siderake

        Dim dloList As ComponentCollection
        Dim drawingPath As Curves

        Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        Sub New(ByVal x As Double, ByVal y As Double, _
                    ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Overrides Sub Draw(ByVal Surface As IDraw)
            ' A mull component leaves the surface extents as they are. Glass is drawn before the
            ' outline so the outline lies on top.
            If Not Me.IsMullComponent Then Surface.SetDrawingExtents(Bounds)

            For Each glass As Component In dloList
                glass.Draw(Surface)
            Next

            For Each pathCurve As Curve In drawingPath
                pathCurve.Draw(Surface)
            Next

        End Sub

        Private Sub CreateOpenings(ByVal componentInfo As ComponentInfo, _
                                ByVal dloPositions() As DLO.DLOPosition)

            With componentInfo

                Dim framingWidth As Double = .FramingWidth

                Dim faceCenter As PointF
                Dim dloInfo As DLOInfo
                With Bounds
                    faceCenter = New PointF(.X + .Width / 2, _
                        .Y + .Height / 2)
                End With

                Dim openings As Curves
                ' The border is offset from drawingPath, so CreateOutline must run before this.
                openings = Figure.CreateConstantWidthBorder( _
                                    drawingPath, faceCenter, framingWidth)

                'With several DLOs, create polygon lites;
                'otherwise create the single center DLO.
                If .DLOInfoCollection.Count > 1 Then
                    ' dloPositions is used only here; Initialize passes just Center.
                    Decorator.CreatePolygonLites(dloList, _
                        openings, componentInfo, dloPositions)
                Else
                    ' The single-lite case always looks up Center, so the collection must hold a
                    ' Center entry.
                    dloInfo = .DLOInfoCollection(DLOPosition.Center)
                    dloList.Add(CreateDLO(DLOType.Polygon, RectangleF.Inflate( _
                            Bounds, -framingWidth, _
                            -framingWidth), openings, dloInfo))
                End If

            End With

        End Sub

        Private Sub CreateOutline(ByRef componentInfo As ComponentInfo)

            With componentInfo

                Dim horizontalOrientation As HorizontalOrientation = .HorizontalOrientation
                Dim shoulderWidth As Double = .ShoulderWidth
                Dim verticalOrientation As VerticalOrientation = .VerticalOrientation

                Debug.Assert(horizontalOrientation = HorizontalOrientation.Left Or _
                            horizontalOrientation = HorizontalOrientation.Right)
                Debug.Assert(verticalOrientation = VerticalOrientation.Down Or _
                            verticalOrientation = VerticalOrientation.Up)

                'Create the vertexes of the window geometry.
                Dim vertex(3) As PointF
                ' Orientation names the side that slants and whether the short edge is at the
                ' bottom (Down) or top (Up). With Left 0, Right 100 and shoulderWidth 60,
                ' Left/Down gives a bottom edge from 40 to 100 and a slant from (40, Bottom) to
                ' (0, Top). All four cases list the corners in the same rotational direction.
                With Bounds
                    If horizontalOrientation = HorizontalOrientation.Left _
                        And verticalOrientation = VerticalOrientation.Down Then
                        vertex(0) = New PointF(.Right - shoulderWidth, .Bottom)
                        vertex(1) = New PointF(.Left, .Top)
                        vertex(2) = New PointF(.Right, .Top)
                        vertex(3) = New PointF(.Right, .Bottom)
                    ElseIf horizontalOrientation = HorizontalOrientation.Left _
                        And verticalOrientation = VerticalOrientation.Up Then
                        vertex(0) = New PointF(.Left, .Bottom)
                        vertex(1) = New PointF(.Right - shoulderWidth, .Top)
                        vertex(2) = New PointF(.Right, .Top)
                        vertex(3) = New PointF(.Right, .Bottom)
                    ElseIf horizontalOrientation = HorizontalOrientation.Right _
                        And verticalOrientation = VerticalOrientation.Down Then
                        vertex(0) = New PointF(.Left, .Bottom)
                        vertex(1) = New PointF(.Left, .Top)
                        vertex(2) = New PointF(.Right, .Top)
                        vertex(3) = New PointF(Me.Bounds.Left + shoulderWidth, _
                                                 .Bottom)
                    Else
                        ' Right/Up, and any combination not matched above; Debug.Assert checks
                        ' nothing in release builds, so unexpected values draw this shape.
                        vertex(0) = New PointF(.Left, .Bottom)
                        vertex(1) = New PointF(.Left, .Top)
                        vertex(2) = New PointF(Me.Bounds.Left + shoulderWidth, _
                                                 .Top)
                        vertex(3) = New PointF(.Right, .Bottom)
                    End If

                End With

                drawingPath = Figure.CreatePolygon(vertex)

            End With

        End Sub

        Private Sub Initialize(ByVal componentInfo As ComponentInfo)

            Debug.Assert(componentInfo.DrawingType = DrawingType.Siderake)

            'This drawing has one opening type only, employs one lite.
            CreateOutline(componentInfo)

            ' dloList has to exist before CreateOpenings adds lites to it.
            dloList = New ComponentCollection

            CreateOpenings(componentInfo, _
                New DLO.DLOPosition() {DLOPosition.Center})

        End Sub

    End Class

    <DrawingTypeAttribute(DrawingType.TriangleIsosceles1W2H)> _
    Friend NotInheritable Class TriangleIsosceles1W2H
        Inherits Component

        'This class represents a construction that consists of a top triangle
        'and bottom rectangle.  They are separated by a horizontal mullion.

        Const thisDrawingType As DrawingType = DrawingType.TriangleIsosceles1W2H

        Dim dloList As ComponentCollection
        Dim drawingPath As Curves

        Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        Sub New(ByVal x As Double, ByVal y As Double, _
                    ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Overrides Sub Draw(ByVal Surface As IDraw)
            If Not Me.IsMullComponent Then Surface.SetDrawingExtents(Bounds)

            For Each glass As Component In dloList
                glass.Draw(Surface)
            Next

            For Each pathCurve As Curve In drawingPath
                pathCurve.Draw(Surface)
            Next

        End Sub

        Private Sub CreateOpenings( _
                                ByVal componentInfo As ComponentInfo, _
                                ByVal dloPositions() As DLO.DLOPosition)

            With componentInfo

                Dim framingWidth As Double = .FramingWidth
                Dim mullionWidth As Double = .MullionWidth

                Dim topDLOInfo As DLOInfo
                Dim bottomDLOInfo As DLOInfo
                topDLOInfo = .DLOInfoCollection(DLOPosition.Top)
                bottomDLOInfo = .DLOInfoCollection(DLOPosition.Bottom)

                Dim faceCenterX As Double = Bounds.Left + Bounds.Width / 2
                ' mullionLevel is the centre line of the horizontal mullion. With ShoulderHeight
                ' 40 and MullionWidth 2 it is 41 above Bounds.Bottom.
                Dim mullionLevel As Double = Bounds.Bottom + .ShoulderHeight + mullionWidth / 2

                Dim initialVertex(2) As PointF
                Dim insetVertex(2) As PointF
                initialVertex(0) = New PointF(Bounds.Left, mullionLevel)
                initialVertex(1) = New PointF(faceCenterX, Bounds.Top)
                initialVertex(2) = New PointF(Bounds.Right, mullionLevel)
                Dim initialTriangle As Curves = Figure.CreatePolygon(initialVertex)
                ' The centroid always lies inside the triangle, so offsetting each sloped side
                ' toward it by framingWidth moves that side inward.
                Dim insetTriangleCenter As PointF = _
                    Figure.GetTriangleCentroid(initialTriangle)
                Dim inset1 As LineSegment = Calc.LineParallelPointDistance _
                    (New LineSegment(initialVertex(0), initialVertex(1)), _
                    insetTriangleCenter, framingWidth)
                ' The base is not offset, so the lite's lower edge stays on the mullionLevel line
                ' and only the two sloped sides are inset.
                Dim baseSeg As New LineSegment(initialVertex(0), initialVertex(2))
                Dim inset2 As LineSegment = Calc.LineParallelPointDistance _
                    (New LineSegment(initialVertex(1), initialVertex(2)), _
                    insetTriangleCenter, framingWidth)
                ' The lite's corners: each inset side meets the base at a bottom corner, and the
                ' two inset sides meet at the apex.
                insetVertex(0) = Calc.LineLineIntersection(inset1, _
                    baseSeg, False)
                insetVertex(1) = Calc.LineLineIntersection(inset1, _
                    inset2, False)
                insetVertex(2) = Calc.LineLineIntersection( _
                    baseSeg, inset2, False)
                Dim insetTriangle As Curves = Figure.CreatePolygon(insetVertex)

                Dim r As RectangleF
                r = New RectangleF(initialVertex(0).X + framingWidth, _
                    initialVertex(0).Y + framingWidth, _
                    Bounds.Width - framingWidth * 2, _
                    Bounds.Top - mullionLevel)
                ' r is the reference rectangle for the DLO; the lite's shape comes from
                ' insetTriangle.
                dloList.Add(CreateDLO(DLOType.Polygon, r, insetTriangle, topDLOInfo))

                Dim rectBounds As RectangleF
                ' With FramingWidth 3, MullionWidth 2 and mullionLevel 41, the bottom lite is 41 -
                ' 3 - 2 = 36 tall.
                rectBounds = New RectangleF(Bounds.Left + framingWidth, _
                            Bounds.Bottom + framingWidth, _
                            Bounds.Width - 2 * framingWidth, _
                            mullionLevel - Bounds.Bottom - framingWidth - mullionWidth)
                dloList.Add(CreateDLO(DLOType.Rectangle, rectBounds, bottomDLOInfo))

            End With

        End Sub

        Private Sub CreateOutline(ByRef componentInfo As ComponentInfo)

            With componentInfo

                Dim shoulderHeight As Double = .ShoulderHeight

                Dim faceCenterX As Double = Bounds.Width / 2

                ' Five corners: the two bottom corners, the two shoulders at Bounds.Bottom +
                ' shoulderHeight, and the apex at the top centre.
                Dim vertex(4) As PointF
                vertex(0) = New PointF(Bounds.Left, Bounds.Bottom)
                vertex(1) = New PointF(Bounds.Left, Bounds.Bottom + shoulderHeight)
                vertex(2) = New PointF(Bounds.Left + faceCenterX, Bounds.Top)
                vertex(3) = New PointF(Bounds.Right, Bounds.Bottom + shoulderHeight)
                vertex(4) = New PointF(Bounds.Right, Bounds.Bottom)

                drawingPath = Figure.CreatePolygon(vertex)

            End With

        End Sub

        Private Sub Initialize(ByVal componentInfo As ComponentInfo)

            Debug.Assert(componentInfo.DrawingType = DrawingType.TriangleIsosceles1W2H)

            'This drawing has a top triangular lite and a bottom rectangular lite.
            CreateOutline(componentInfo)

            dloList = New ComponentCollection

            CreateOpenings(componentInfo, New DLO.DLOPosition() {DLOPosition.Top, DLOPosition.Bottom})

        End Sub

    End Class

    <DrawingTypeAttribute(DrawingType.TopViewBay)> _
    Friend NotInheritable Class TopViewBay
        Inherits Component

        'This class represents the top view of a bay.  It draws the
        '3 sides of the bay; the outer two sides are angled by the opening angle.

        Const thisDrawingType As DrawingType = DrawingType.TopViewBay

        Dim m_drawingLines() As LineSegment

        Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        Sub New(ByVal x As Double, ByVal y As Double, _
                    ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Overrides Sub Draw(ByVal Surface As IDraw)

            If Not Me.IsMullComponent Then
                Surface.SetDrawingExtents(Bounds)
            End If

            For Each Line As LineSegment In m_drawingLines
                Surface.DrawLineByPoints(Line.P0, Line.P1)
            Next

        End Sub

        Private Sub Initialize(ByVal componentInfo As ComponentInfo)

            Debug.Assert(componentInfo.DrawingType = DrawingType.TopViewBay)

            Dim openingAngleSine As Double
            Dim openingAngleCosine As Double

            m_drawingLines = New LineSegment(2) {}

            ' OpeningAngle is in degrees. Each side keeps the length LeftWidth or RightWidth and
            ' turns about its inner end. At 0 the sides lie flat on the bottom line; at 90 they
            ' stand upright. At 30 with LeftWidth 20 the left side starts at (Left + 2.68, Bottom
            ' + 10).
            openingAngleSine = Math.Sin(componentInfo.OpeningAngle * Math.PI / 180)
            openingAngleCosine = Math.Cos(componentInfo.OpeningAngle * Math.PI / 180)

            m_drawingLines(0) = _
                New LineSegment(Bounds.Left + (1 - openingAngleCosine) * componentInfo.LeftWidth, _
                                Bounds.Bottom + openingAngleSine * componentInfo.LeftWidth, _
                                Bounds.Left + componentInfo.LeftWidth, Bounds.Bottom)
            ' The centre side runs along Bounds.Bottom between the inner ends of the two angled
            ' sides.
            m_drawingLines(1) = New LineSegment(Bounds.Left + componentInfo.LeftWidth, Bounds.Bottom, _
                                Bounds.Right - componentInfo.RightWidth, Bounds.Bottom)
            m_drawingLines(2) = _
                New LineSegment(Bounds.Right - componentInfo.RightWidth, Bounds.Bottom, _
                                Bounds.Right - (1 - openingAngleCosine) * componentInfo.RightWidth, _
                                Bounds.Bottom + openingAngleSine * componentInfo.RightWidth)

        End Sub

    End Class

    <DrawingTypeAttribute(DrawingType.TopViewCorner)> _
    Friend NotInheritable Class TopViewCorner
        Inherits Component

        'This class represents the top view of one corner of a bay.
        'It draws the 2 sides of the corner, oriented left or right.

        Const thisDrawingType As DrawingType = DrawingType.TopViewCorner
        Dim drawingLines() As LineSegment

        Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        Sub New(ByVal x As Double, ByVal y As Double, _
                    ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Overrides Sub Draw(ByVal Surface As IDraw)

            If Not Me.IsMullComponent Then Surface.SetDrawingExtents(Bounds)

            For Each Line As LineSegment In drawingLines
                Surface.DrawLineByPoints(Line.P0, Line.P1)
            Next

        End Sub

        Private Sub Initialize(ByVal componentInfo As ComponentInfo)

            Debug.Assert(componentInfo.DrawingType = DrawingType.TopViewCorner)

            'This drawing always consists of two fully visible sides.
            ReDim drawingLines(1)
            With componentInfo
                Select Case (.HorizontalOrientation)

                    ' The flat side spans RightWidth at the right; the slanted side rises from its
                    ' inner end and leans left by ShoulderWidth.
                    Case HorizontalOrientation.Left
                        drawingLines(0) = _
                            New LineSegment(Bounds.Right - .RightWidth, _
                                                Bounds.Bottom, _
                                                Bounds.Right - .RightWidth - .ShoulderWidth, _
                                            Bounds.Top)
                        drawingLines(1) = _
                            New LineSegment(Bounds.Right, _
                                            Bounds.Bottom, _
                                           Bounds.Right - .RightWidth, Bounds.Bottom)

                    ' Any orientation other than Left is drawn this way: a flat side from
                    ' Bounds.Left, then a slant spanning ShoulderWidth up to the top right corner.
                    ' RightWidth is not used here.
                    Case Else
                        drawingLines(0) = _
                            New LineSegment(Bounds.Left, _
                                            Bounds.Bottom, _
                                            Bounds.Right - .ShoulderWidth, _
                                             Bounds.Bottom)
                        drawingLines(1) = _
                            New LineSegment(Bounds.Right - .ShoulderWidth, _
                                            Bounds.Bottom, _
                                            Bounds.Right, _
                                            Bounds.Top)

                End Select

            End With

        End Sub

    End Class

    ''' <summary>
    ''' The Guid and the AutoDual class interface expose this type to COM; COM clients bind to the
    ''' Guid and to the order of the public members.
    ''' </summary>
    <System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.AutoDual)> _
    <System.Runtime.InteropServices.Guid("140A0A5A-39D4-4B2B-A249-992046FF6629")> _
    Public MustInherit Class RectWxH
        Inherits Component

        'This class represents all the rectangular windows (all have
        'one or more rectangular lites).

        Dim transomBottom() As Double
        Dim transomTop() As Double

        Protected dloList As ComponentCollection
        Protected framingWidth As Double

        ''' <summary>
        ''' The base Initialize runs here, before the derived constructor body. Each derived
        ''' Initialize is a separate private method, not an override, and relies on framingWidth and
        ''' dloList being set by then.
        ''' </summary>
        Protected Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        Protected Sub New(ByVal x As Double, ByVal y As Double, _
                    ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

        ''' <summary>
        ''' Lites are drawn first, then the outer edge, the inner frame edge and the transom lines
        ''' over them. Vertical mullions get no line of their own; they show only as gaps between
        ''' lites.
        ''' </summary>
        Public Overrides Sub Draw(ByVal Surface As IDraw)
            If Not Me.IsMullComponent Then Surface.SetDrawingExtents(Bounds)

            For Each glass As Component In dloList
                glass.Draw(Surface)
            Next
            With Surface
                .DrawRectangle(Bounds)
                .DrawRectangle( _
                    RectangleF.Inflate(Bounds, -framingWidth, -framingWidth))
                ' The transom arrays stay Nothing unless CreateOpenings ran with more than one
                ' row; both then hold rows - 1 levels and are read by the same index.
                If transomBottom IsNot Nothing Then
                    For I As Integer = 0 To transomBottom.Length - 1
                        .DrawLine(Bounds.Left + framingWidth, transomBottom(I), _
                             Bounds.Right - framingWidth, transomBottom(I))
                        .DrawLine(Bounds.Left + framingWidth, transomTop(I), _
                         Bounds.Right - framingWidth, transomTop(I))
                    Next
                End If
            End With
        End Sub

        ''' <summary>
        ''' Lays out a grid of rectangular lites starting at the bottom left, one DLO per cell of
        ''' dloPositions, plus midrail DLOs where asked. The code measures y upward from
        ''' Bounds.Bottom, so each row sits above the previous one. framingWidth and dloList must
        ''' already be set by the base Initialize.
        ''' </summary>
        Protected Sub CreateOpenings(ByVal dloPositions(,) As DLOPosition, _
                                     ByVal componentInfo As ComponentInfo, _
                                     Optional ByVal midRailDLOPositions(,,) As DLOPosition = Nothing)

            'Put the DLO infos into a two-dimensional array indexed (row, col);
            'row 0 is the bottom row and col 0 the left column.

            Dim cols As Integer = dloPositions.GetLength(1)
            Dim rows As Integer = dloPositions.GetLength(0)
            Dim thinMullionWidth As Double = 0
            Dim wideMullionWidth As Double = 0

            'Select the mullion width for mullions that appear between
            'rows (thin mullion) and between columns (wide mullion);
            'the wide mullion is left out when narrow verticals are asked for.
            If (cols > 1 Or rows > 1) Then
                thinMullionWidth = componentInfo.MullionWidth
                If cols > 1 Then
                    If (componentInfo.DrawingOptions _
                            And DrawingOptions.NarrowVert) = 0 Then
                        wideMullionWidth = thinMullionWidth
                    Else
                        ' With NarrowVert set there is no gap between columns, so neighbouring
                        ' lites share an edge; rows still keep MullionWidth between them.
                        wideMullionWidth = 0.0
                    End If
                End If
            End If

            Dim dloInfos(rows - 1, cols - 1) As DLOInfo

            'From  dloPositions,  create a two-dimensional array
            Dim col As Integer
            Dim row As Integer
            For row = 0 To rows - 1
                For col = 0 To cols - 1
                    dloInfos(row, col) = _
                            componentInfo.DLOInfoCollection(dloPositions(row, col))
                Next
            Next

            Dim left As Double
            Dim bottom As Double = Bounds.Bottom + framingWidth
            Dim right As Double

            Dim width As Double
            Dim height As Double

            For row = 0 To rows - 1
                left = Bounds.Left + framingWidth
                ' The row height always comes from column 0, so every lite in a row gets that
                ' height whatever OpeningHeight the other columns hold.
                height = dloInfos(row, 0).OpeningHeight

                'Calculate width/height for LastCol/LastRow special conditions here
                If (rows = 1) Then
                    'This row is both the first and last (only) row in this window.
                    'Its height must account for the framingWidth 
                    'on the top and bottom of the rectangle.
                    height -= 2 * framingWidth
                ElseIf (row = 0) Or (row = rows - 1) Then
                    'This is a special case for the case where we 
                    'have multiple rows and this is either the first or 
                    'the last row.  The height must account for the framing width
                    'plus one half of the mullion width .
                    height -= 0.5 * thinMullionWidth + framingWidth
                Else
                    height -= thinMullionWidth
                End If

                For col = 0 To cols - 1
                    ' The frame and half of each adjoining mullion come off OpeningWidth. With two
                    ' columns of OpeningWidth 50, FramingWidth 3 and MullionWidth 2, each lite is
                    ' 50 - 1 - 3 = 46 wide; the first starts at Left + 3 and the second at Left +
                    ' 3 + 46 + 2 = Left + 51.
                    width = dloInfos(row, col).OpeningWidth

                    'Handle special conditions LastCol/LastRow here
                    If cols = 1 Then
                        'This col is both the first and last (only) col for this window.
                        width -= framingWidth * 2
                    ElseIf col = 0 Or col = cols - 1 Then
                        'This is a special case for the case where we 
                        'have multiple cols and this col is either
                        'the first or the last of the row.  The width 
                        'must account for the
                        'framing width plus one half of the mullion width 
                        'that will appear between the first-to-second or
                        'next-to-last and last columns of rectangles.
                        width -= 0.5 * wideMullionWidth + framingWidth
                    Else
                        width -= wideMullionWidth
                    End If

                    'Create the geometry that defines rectangle.
                    Dim r As RectangleF
                    r = New RectangleF(left, bottom, width, height)

                    'Create Lite; Add to the ComponentCollection.
                    dloList.Add(CreateDLO(DLOType.Rectangle, r, dloInfos(row, col)))

                    ' The whole lite's DLO is already in dloList; any midrail DLOs are added after
                    ' it.
                    If (midRailDLOPositions IsNot Nothing) Then
                        CreateMidRailDLO(r, componentInfo, _
                            midRailDLOPositions(row, col, 0), midRailDLOPositions(row, col, 1))
                    End If
                    ' Steps past the lite and the vertical mullion gap, which is zero under
                    ' NarrowVert.
                    left += width + wideMullionWidth
                Next col

                bottom += height + thinMullionWidth
            Next row


            ' These levels repeat the row-height arithmetic of the loop above, using column 0, so
            ' each transom line falls on the top edge of one row of lites and the bottom edge of
            ' the next; keep both calculations in step. For example, with Bounds.Bottom 0,
            ' FramingWidth 3, MullionWidth 2 and a row 0 OpeningHeight of 60, transomBottom(0) = 3
            ' + 60 - 1 - 3 = 59 and transomTop(0) = 61.
            If rows > 1 Then
                'Save the y-levels of the bottom and top of the transoms 
                'to draw the transoms themselves.
                ReDim transomBottom(rows - 2)
                ReDim transomTop(rows - 2)
                bottom = Bounds.Bottom + framingWidth
                'record the bottom and top levels of each transom.
                For row = 0 To rows - 2
                    bottom += dloInfos(row, 0).OpeningHeight
                    If row = 0 Then
                        bottom -= 0.5 * thinMullionWidth + framingWidth
                    Else
                        bottom -= thinMullionWidth
                    End If
                    'Save transomBottom and TransomTop for Draw().
                    transomBottom(row) = bottom
                    bottom += thinMullionWidth
                    transomTop(row) = bottom
                Next row
            End If

        End Sub

        Private Sub CreateMidRailDLO(ByVal outerBounds As RectangleF, _
                                ByVal componentInfo As ComponentInfo, _
                                ByVal dloPositionLower As DLOPosition, _
                            ByVal dloPositionUpper As DLOPosition)

            'If the dloPositionLower or dloPositionUpper is in the infoCollection,
            'split the lite at the midrail and create two DLOs, one for
            'the dloPositionLower and one for the dloPositionUpper.
            'Lites without a midrail pass DLOPosition.None.

            Dim innerBoundsLower As RectangleF
            Dim innerBoundsUpper As RectangleF
            Dim infoCollection As DLOInfoCollection = componentInfo.DLOInfoCollection
            ' The split is made when either position has an entry, and then both positions are
            ' looked up in the collection.
            If infoCollection.ContainsKey(dloPositionLower) _
                    OrElse infoCollection.ContainsKey(dloPositionUpper) Then
                CreateMidrailBounds(outerBounds, componentInfo.MidRailPosition, _
                        componentInfo.MidRailHeight, innerBoundsLower, innerBoundsUpper)

                dloList.Add(CreateDLO(DLOType.Rectangle, innerBoundsLower, _
                    infoCollection(dloPositionLower)))
                dloList.Add(CreateDLO(DLOType.Rectangle, innerBoundsUpper, _
                    infoCollection(dloPositionUpper)))
            End If
        End Sub


        Private Sub Initialize(ByVal componentInfo As ComponentInfo)

            framingWidth = componentInfo.FramingWidth
            dloList = New ComponentCollection


        End Sub

    End Class

    <DrawingTypeAttribute(DrawingType.Rect1W1H)> _
    Friend NotInheritable Class Rect1W1H
        Inherits RectWxH

        'This class specializes the parent, RectWxH for 1 wide x 1 high simple
        'rectangular designs (with one rectangular opening).

        Const thisDrawingType As DrawingType = DrawingType.Rect1W1H

        Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        Sub New(ByVal x As Double, ByVal y As Double, _
                ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

        Private Sub Initialize(ByVal componentInfo As ComponentInfo)

            Debug.Assert(componentInfo.DrawingType = DrawingType.Rect1W1H)

            Dim dloPositions(,) As DLO.DLOPosition
            dloPositions = New DLO.DLOPosition(0, 0) {}
            dloPositions(0, 0) = DLOPosition.Center
            ' With one row and one column no mullion width is used, and the lite is Bounds inset
            ' by framingWidth on every side.
            CreateOpenings(dloPositions, componentInfo)

        End Sub

    End Class

    <DrawingTypeAttribute(DrawingType.Rect1W2H)> _
    Friend NotInheritable Class Rect1W2H
        Inherits RectWxH

        'This class specializes the parent, RectWxH for 1 wide x 2 high 
        'rectangular designs (with two rectangular openings, 1 on
        'top of the other).

        Const thisDrawingType As DrawingType = DrawingType.Rect1W2H

        Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        Sub New(ByVal x As Double, ByVal y As Double, _
                    ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

        Private Sub Initialize(ByVal componentInfo As ComponentInfo)

            Debug.Assert(componentInfo.DrawingType = DrawingType.Rect1W2H)

            Dim dloPositions(,) As DLO.DLOPosition
            dloPositions = New DLO.DLOPosition(1, 0) {}
            dloPositions(0, 0) = DLOPosition.Bottom
            dloPositions(1, 0) = DLOPosition.Top

            'The bottom lite may be split by a midrail into a lower and an
            'upper DLO; the top lite has no midrail.

            Dim cols As Integer = 1
            Dim rows As Integer = 2

            ' The third index holds the pair for each cell: 0 for the lower DLO, 1 for the upper
            ' one.
            Dim midRailDLOPositions(,,) As DLOPosition = New DLOPosition(rows - 1, cols - 1, 1) {}

            midRailDLOPositions(0, 0, 0) = DLOPosition.LowerCenter
            midRailDLOPositions(0, 0, 1) = DLOPosition.UpperCenter
            ' The top lite gets None in both slots, so it is split only if the collection holds an
            ' entry for None.
            midRailDLOPositions(1, 0, 0) = DLOPosition.None
            midRailDLOPositions(1, 0, 1) = DLOPosition.None

            CreateOpenings(dloPositions, componentInfo, midRailDLOPositions)

        End Sub

    End Class
End Namespace
