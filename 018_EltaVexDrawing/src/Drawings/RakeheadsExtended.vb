' Defines three self-contained sloped-head components that stack a sloped upper opening over one
' or two rectangular openings, each holding its own outline, opening list and Draw. Each
' constructor runs Initialize, which builds the outline from Bounds, creates the list and then
' lays out openings from the per-position opening heights and widths, the frame width and the
' mullion width. In every class the top opening is a polygon whose border is offset inward from a
' sloped outer edge that stops at the mullion line noSep. The lower openings are plain rectangles.
' The arithmetic puts each mullion's center line at Bottom plus the opening heights below it, or
' at Left plus the opening width to its left.
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.Geometry

Namespace Drawings
    ''' <summary>
    ''' Tagged with the same drawing type that Initialize asserts against the component info.
    ''' </summary>
    <DrawingType(DrawingTypes.Rakehead1W2H)>
    Friend NotInheritable Class Rakehead1W2H : Inherits Component
        Private Const thisDrawingType As DrawingTypes = DrawingTypes.Rakehead1W2H
        ''' <summary>
        ''' Filled by CreateOpenings with the polygon top lite first and the lower rectangle second;
        ''' painted before the outline.
        ''' </summary>
        Private m_dloList As List(Of DrawingElements.Component)
        ''' <summary>
        ''' Outline curves from CreateOutline; painted last so the frame lies over the glass.
        ''' </summary>
        Private m_drawingPath As List(Of Curve)

        ''' <summary>
        ''' Initialize runs after MyBase.New so that Bounds is available to the outline and opening
        ''' math.
        ''' </summary>
        Public Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

        ''' <summary>
        ''' Same painting order as the other rakeheads: extents unless a mull member, then openings,
        ''' then outline.
        ''' </summary>
        Public Overrides Sub Draw(ByVal Surface As IDraw)
            ' Set Drawing Extents
            If Not IsMullComponent() Then Surface.SetDrawingExtents(Bounds)

            'Draw dlos
            For Each dlo As Component In m_dloList
                dlo.Draw(Surface)
            Next
            'Draw the drawing path
            For Each drawingPathItem As Geometry.Curve In m_drawingPath
                drawingPathItem.Draw(Surface)
            Next
        End Sub

        ''' <summary>
        ''' Splits the frame into a sloped upper lite and a rectangular lower lite with a mullion
        ''' between. noSep is the lower opening height above Bottom, less the frame, plus half a
        ''' mullion. Example: Bottom 0, Top 100, framingWidth 3, mullionWidth 2, bottom
        ''' OpeningHeight 40 give noSep 38. The lower glass spans 3 to 39 and the upper from 41 to
        ''' 97, leaving the 2-wide mullion centered at 40.
        ''' </summary>
        Private Sub CreateOpenings(ByVal componentInfo As ComponentInfo, ByVal dloPositions() As DLO.DLOPositions)
            Dim framingWidth As Double = componentInfo.FramingWidth
            Dim mullionWidth As Double = componentInfo.MullionWidth
            Dim topDLOInfo As DLOInfo
            Dim bottomDLOInfo As DLOInfo

            topDLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Top)
            bottomDLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Bottom)

            Dim noSep As Double = Bounds.Bottom + bottomDLOInfo.OpeningHeight - framingWidth + mullionWidth / 2

            ' Create outer edge  just like other openings
            ' but opening on top extends out to shoulder edge of outside framing
            ' and thinner frame at the top of whole.
            Dim frameShoulderHt As Double = componentInfo.ShoulderHeight
            Dim outerEdge As Generic.List(Of Geometry.PointF) = New Generic.List(Of Geometry.PointF)
            ' The outer edge repeats the outline's corners for the same side, with its two bottom
            ' corners raised to noSep. The inward offset then stops framingWidth above noSep
            ' instead of above Bottom.
            If componentInfo.HorizontalOrientation = HorizontalOrientations.Left Then
                outerEdge.Add(New Geometry.PointF(Bounds.Left, noSep))
                outerEdge.Add(New Geometry.PointF(Bounds.Left, Bounds.Bottom + frameShoulderHt))
                outerEdge.Add(New Geometry.PointF(Bounds.Right, Bounds.Top))
                outerEdge.Add(New Geometry.PointF(Bounds.Right, noSep))
            Else    ' right hand side component
                outerEdge.Add(New Geometry.PointF(Bounds.Left, noSep))
                outerEdge.Add(New Geometry.PointF(Bounds.Left, Bounds.Top))
                outerEdge.Add(New Geometry.PointF(Bounds.Right, Bounds.Bottom + frameShoulderHt))
                outerEdge.Add(New Geometry.PointF(Bounds.Right, noSep))
            End If

            Dim outerEdgeSegments As Generic.List(Of Geometry.Curve)
            outerEdgeSegments = Figure.CreatePolygon(outerEdge)

            Dim ptCenter As PointF
            ' Horizontal middle of Bounds, vertically halfway between noSep and Top, so the point
            ' sits in the upper region rather than at the center of the whole component.
            ptCenter = New Geometry.PointF((Bounds.Right + Bounds.Left) / 2, (Bounds.Top + noSep) / 2)
            Dim dloBorderSegments As Generic.List(Of Geometry.Curve)
            dloBorderSegments = Figure.CreateConstantWidthBorder(outerEdgeSegments, ptCenter, framingWidth)

            ' The rectangle starts framingWidth inside the first outer-edge corner (Left, noSep),
            ' at the border's bottom line. Its height works out so it reaches Top minus
            ' framingWidth: 100 - 3 - 40 - 1 = 56, spanning 41 to 97 in the example. Using Top -
            ' Bottom takes Top to lie above Bottom.
            Dim rect As New Geometry.RectangleF(outerEdge.Item(0).X + framingWidth, outerEdge.Item(0).Y + framingWidth,
                Me.Bounds.Width - framingWidth * 2, (Me.Bounds.Top - Me.Bounds.Bottom) - framingWidth - bottomDLOInfo.OpeningHeight - mullionWidth / 2)
            m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Polygon, rect, dloBorderSegments, topDLOInfo))

            'Create the lower DLO
            Dim lowerDLORect As Geometry.RectangleF = New RectangleF(Bounds.Left + framingWidth,
                Bounds.Bottom + framingWidth,
                Bounds.Width - 2 * framingWidth,
                bottomDLOInfo.OpeningHeight - framingWidth - mullionWidth / 2)
            ' The lower lite sits framingWidth in from Left, Right and Bottom and stops half a
            ' mullion short of Bottom plus its OpeningHeight. As a Rectangle DLO it gets no border
            ' segments.
            m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, lowerDLORect, bottomDLOInfo))
        End Sub

        ''' <summary>
        ''' Matches the base class's Down corners. Left keeps the shoulder on the left, and any
        ''' other HorizontalOrientation takes the right-hand shape. No vertical orientation is read.
        ''' </summary>
        Private Sub CreateOutline(ByVal componentInfo As ComponentInfo)
            Dim outline As Generic.List(Of PointF)
            Dim shoulderHeight As Double = componentInfo.ShoulderHeight

            outline = New Generic.List(Of PointF)()

            'A Rakehead is like a Rectangle except that there is a 45 degree slope on
            'the outside of the component which makes it look like a triangle.
            If componentInfo.HorizontalOrientation = HorizontalOrientations.Left Then
                outline.Add(New PointF(Bounds.Left, Bounds.Bottom))
                outline.Add(New PointF(Bounds.Left, Bounds.Bottom + shoulderHeight))
                outline.Add(New PointF(Bounds.Right, Bounds.Top))
                outline.Add(New PointF(Bounds.Right, Bounds.Bottom))

            Else    ' Must be on the right hand side need a reverse shoulder
                outline.Add(New PointF(Bounds.Left, Bounds.Bottom))
                outline.Add(New PointF(Bounds.Left, Bounds.Top))
                outline.Add(New PointF(Bounds.Right, Bounds.Bottom + shoulderHeight))
                outline.Add(New PointF(Bounds.Right, Bounds.Bottom))
            End If
            m_drawingPath = Figure.CreatePolygon(outline)
        End Sub

        ''' <summary>
        ''' The list must exist before CreateOpenings appends to it. The dloPositions array passed
        ''' here is not what selects the infos; CreateOpenings looks them up by position itself.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingTypes.Rakehead1W2H)
            CreateOutline(componentInfo)
            m_dloList = New List(Of DrawingElements.Component)
            CreateOpenings(componentInfo, New DLO.DLOPositions() {DLO.DLOPositions.Top, DLO.DLOPositions.Bottom})
        End Sub
    End Class

    ''' <summary>
    ''' Tagged with the drawing type that Initialize asserts.
    ''' </summary>
    <DrawingType(DrawingTypes.Rakehead1W3H)>
    Friend NotInheritable Class Rakehead1W3H : Inherits Component
        Private Const thisDrawingType As DrawingTypes = DrawingTypes.Rakehead1W3H
        ''' <summary>
        ''' Filled with the top polygon lite, then the lower lite, then the center lite.
        ''' </summary>
        Private m_dloList As List(Of DrawingElements.Component)
        Private m_drawingPath As List(Of Curve)

        Public Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

        ''' <summary>
        ''' Extents unless a mull member, then openings, then the outline on top.
        ''' </summary>
        Public Overrides Sub Draw(ByVal Surface As IDraw)
            ' Set Drawing Extents
            If Not IsMullComponent() Then Surface.SetDrawingExtents(Bounds)

            'Draw dlos
            For Each dlo As Component In m_dloList
                dlo.Draw(Surface)
            Next
            'Draw the drawing path
            For Each drawingPathItem As Geometry.Curve In m_drawingPath
                drawingPathItem.Draw(Surface)
            Next
        End Sub

        ''' <summary>
        ''' Three stacked lites: noSep now sits above both lower openings, at Bottom plus the bottom
        ''' and center heights, minus framingWidth, plus half a mullion. Example: Bottom 0, Top 100,
        ''' frame 3, mullion 2, heights 40 and 30 give noSep 68. The lower glass then spans 3 to 39,
        ''' the center 41 to 69 and the upper 71 to 97, with mullions centered at 40 and 70.
        ''' </summary>
        Private Sub CreateOpenings(ByVal componentInfo As ComponentInfo, ByVal dloPositions() As DLO.DLOPositions)
            Dim framingWidth As Double = componentInfo.FramingWidth
            Dim mullionWidth As Double = componentInfo.MullionWidth
            Dim topDLOInfo As DLOInfo
            Dim centerDLOInfo As DLOInfo
            Dim bottomDLOInfo As DLOInfo

            topDLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Top)
            centerDLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Center)
            bottomDLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Bottom)

            Dim noSep As Double = Bounds.Bottom + bottomDLOInfo.OpeningHeight + centerDLOInfo.OpeningHeight - framingWidth + mullionWidth / 2

            ' Create outer edge  just like other openings
            ' but opening on top extends out to shoulder edge of outside framing
            ' and thinner frame at the top of whole.
            Dim frameShoulderHt As Double = componentInfo.ShoulderHeight
            Dim outerEdge As Generic.List(Of Geometry.PointF) = New Generic.List(Of Geometry.PointF)
            If componentInfo.HorizontalOrientation = HorizontalOrientations.Left Then
                outerEdge.Add(New Geometry.PointF(Bounds.Left, noSep))
                outerEdge.Add(New Geometry.PointF(Bounds.Left, Bounds.Bottom + frameShoulderHt))
                outerEdge.Add(New Geometry.PointF(Bounds.Right, Bounds.Top))
                outerEdge.Add(New Geometry.PointF(Bounds.Right, noSep))
            Else    ' right hand side component
                outerEdge.Add(New Geometry.PointF(Bounds.Left, noSep))
                outerEdge.Add(New Geometry.PointF(Bounds.Left, Bounds.Top))
                outerEdge.Add(New Geometry.PointF(Bounds.Right, Bounds.Bottom + frameShoulderHt))
                outerEdge.Add(New Geometry.PointF(Bounds.Right, noSep))
            End If

            Dim outerEdgeSegments As Generic.List(Of Geometry.Curve)
            outerEdgeSegments = Figure.CreatePolygon(outerEdge)

            Dim ptCenter As PointF
            ' Middle of the upper region between noSep and Top, passed with the frame width to the
            ' border routine.
            ptCenter = New Geometry.PointF((Bounds.Right + Bounds.Left) / 2, (Bounds.Top + noSep) / 2)
            Dim dloBorderSegments As Generic.List(Of Geometry.Curve)
            dloBorderSegments = Figure.CreateConstantWidthBorder(outerEdgeSegments, ptCenter, framingWidth)

            ' Height subtracts both lower opening heights so the rectangle ends at Top minus
            ' framingWidth: 100 - 3 - 40 - 30 - 1 = 26, spanning 71 to 97.
            Dim rect As New Geometry.RectangleF(outerEdge.Item(0).X + framingWidth, outerEdge.Item(0).Y + framingWidth,
                Me.Bounds.Width - framingWidth * 2, (Me.Bounds.Top - Me.Bounds.Bottom) - framingWidth - bottomDLOInfo.OpeningHeight - centerDLOInfo.OpeningHeight - mullionWidth / 2)
            m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Polygon, rect, dloBorderSegments, topDLOInfo))

            'Create the lower DLO
            Dim lowerDLORect As Geometry.RectangleF = New RectangleF(Bounds.Left + framingWidth,
                Bounds.Bottom + framingWidth,
                Bounds.Width - 2 * framingWidth,
                bottomDLOInfo.OpeningHeight - framingWidth - mullionWidth / 2.0!)
            ' Built before the center lite because the center's Y is computed from this
            ' rectangle's height.
            m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, lowerDLORect, bottomDLOInfo))

            'Create the center DLO
            Dim centerDLORect As Geometry.RectangleF = New RectangleF(Bounds.Left + framingWidth,
                Bounds.Bottom + lowerDLORect.Height + mullionWidth + framingWidth,
                Bounds.Width - 2 * framingWidth,
                centerDLOInfo.OpeningHeight - mullionWidth)
            ' Bottom + lower height + mullionWidth + framingWidth reduces to Bottom + bottom
            ' OpeningHeight + mullionWidth/2, one mullion above the lower glass. The height drops
            ' a whole mullion, half at each end. Added last, so it is painted after the other
            ' lites.
            m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, centerDLORect, centerDLOInfo))
        End Sub

        ''' <summary>
        ''' Same outline rule as the two-high variant; only HorizontalOrientation decides the
        ''' shoulder side.
        ''' </summary>
        Private Sub CreateOutline(ByVal componentInfo As ComponentInfo)
            Dim outline As Generic.List(Of PointF)
            Dim shoulderHeight As Double = componentInfo.ShoulderHeight

            outline = New Generic.List(Of PointF)()

            'A Rakehead is like a Rectangle except that there is a 45 degree slope on
            'the outside of the component which makes it look like a triangle.
            If componentInfo.HorizontalOrientation = HorizontalOrientations.Left Then
                outline.Add(New PointF(Bounds.Left, Bounds.Bottom))
                outline.Add(New PointF(Bounds.Left, Bounds.Bottom + shoulderHeight))
                outline.Add(New PointF(Bounds.Right, Bounds.Top))
                outline.Add(New PointF(Bounds.Right, Bounds.Bottom))

            Else    ' Must be on the right hand side need a reverse shoulder
                outline.Add(New PointF(Bounds.Left, Bounds.Bottom))
                outline.Add(New PointF(Bounds.Left, Bounds.Top))
                outline.Add(New PointF(Bounds.Right, Bounds.Bottom + shoulderHeight))
                outline.Add(New PointF(Bounds.Right, Bounds.Bottom))
            End If
            m_drawingPath = Figure.CreatePolygon(outline)
        End Sub

        ''' <summary>
        ''' Outline first, then the empty list, then the three lites appended by CreateOpenings.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingTypes.Rakehead1W3H)
            CreateOutline(componentInfo)
            m_dloList = New List(Of DrawingElements.Component)
            CreateOpenings(componentInfo, New DLO.DLOPositions() {DLO.DLOPositions.Top, DLO.DLOPositions.Center, DLO.DLOPositions.Bottom})
        End Sub
    End Class

    ''' <summary>
    ''' Tagged with the drawing type that Initialize asserts.
    ''' </summary>
    <DrawingType(DrawingTypes.Rakehead2H1W2W)>
    Friend NotInheritable Class Rakehead2H1W2W : Inherits Component
        Private Const thisDrawingType As DrawingTypes = DrawingTypes.Rakehead2H1W2W
        ''' <summary>
        ''' Filled with the top polygon lite, then bottom-left, then bottom-right.
        ''' </summary>
        Private m_dloList As List(Of DrawingElements.Component)
        Private m_drawingPath As List(Of Curve)

        Public Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

        ''' <summary>
        ''' Extents unless a mull member, then openings, then the outline over them.
        ''' </summary>
        Public Overrides Sub Draw(ByVal Surface As IDraw)
            ' Set Drawing Extents
            If Not IsMullComponent() Then Surface.SetDrawingExtents(Bounds)

            'Draw dlos
            For Each dlo As Component In m_dloList
                dlo.Draw(Surface)
            Next
            'Draw the drawing path
            For Each drawingPathItem As Geometry.Curve In m_drawingPath
                drawingPathItem.Draw(Surface)
            Next
        End Sub

        ''' <summary>
        ''' One sloped upper lite over two side-by-side rectangles, with a horizontal mullion under
        ''' the top lite and a vertical one between the lower pair.
        ''' </summary>
        Private Sub CreateOpenings(ByVal componentInfo As ComponentInfo, ByVal dloPositions() As DLO.DLOPositions)
            Dim framingWidth As Double = componentInfo.FramingWidth
            Dim mullionWidth As Double = componentInfo.MullionWidth
            Dim topDLOInfo As DLOInfo
            Dim bottomLeftDLOInfo As DLOInfo
            Dim bottomRightDLOInfo As DLOInfo

            ' Create the polygon portion of the component
            topDLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.Top)
            bottomLeftDLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.BottomLeft)
            bottomRightDLOInfo = componentInfo.DLOInfoCollection(DLO.DLOPositions.BottomRight)
            ' The split line uses only the bottom-left OpeningHeight. The bottom-right height
            ' sizes only its own rectangle, so the two lower tops line up only when both heights
            ' match.
            Dim noSep As Double = Bounds.Bottom + bottomLeftDLOInfo.OpeningHeight - framingWidth + mullionWidth / 2

            ' Create outer edge  just like other openings
            ' but opening on top extends out to shoulder edge of outside framing
            ' and thinner frame at the top of whole.
            Dim frameShoulderHt As Double = componentInfo.ShoulderHeight
            Dim outerEdge As Generic.List(Of Geometry.PointF) = New Generic.List(Of Geometry.PointF)
            ' Same outer edge as the stacked variants: the outline's corners with the bottom pair
            ' raised to noSep.
            If componentInfo.HorizontalOrientation = HorizontalOrientations.Left Then
                outerEdge.Add(New Geometry.PointF(Bounds.Left, noSep))
                outerEdge.Add(New Geometry.PointF(Bounds.Left, Bounds.Bottom + frameShoulderHt))
                outerEdge.Add(New Geometry.PointF(Bounds.Right, Bounds.Top))
                outerEdge.Add(New Geometry.PointF(Bounds.Right, noSep))
            Else    ' right hand side component
                outerEdge.Add(New Geometry.PointF(Bounds.Left, noSep))
                outerEdge.Add(New Geometry.PointF(Bounds.Left, Bounds.Top))
                outerEdge.Add(New Geometry.PointF(Bounds.Right, Bounds.Bottom + frameShoulderHt))
                outerEdge.Add(New Geometry.PointF(Bounds.Right, noSep))
            End If

            Dim outerEdgeSegments As Generic.List(Of Geometry.Curve)
            outerEdgeSegments = Figure.CreatePolygon(outerEdge)

            Dim ptCenter As PointF
            ' Middle of the upper region, between noSep and Top.
            ptCenter = New Geometry.PointF((Bounds.Right + Bounds.Left) / 2, (Bounds.Top + noSep) / 2)
            Dim dloBorderSegments As Generic.List(Of Geometry.Curve)
            dloBorderSegments = Figure.CreateConstantWidthBorder(outerEdgeSegments, ptCenter, framingWidth)

            ' Height as in the one-wide variant, using the bottom-left height for the region
            ' below.
            Dim rect As New Geometry.RectangleF(outerEdge.Item(0).X + framingWidth, outerEdge.Item(0).Y + framingWidth,
                Me.Bounds.Width - framingWidth * 2, (Me.Bounds.Top - Me.Bounds.Bottom) - framingWidth - bottomLeftDLOInfo.OpeningHeight - mullionWidth / 2)
            m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Polygon, rect, dloBorderSegments, topDLOInfo))

            'Create the bottom left DLO
            Dim bottomLeftDLORect As Geometry.RectangleF = New RectangleF(Bounds.Left + framingWidth,
                Bounds.Bottom + framingWidth,
                bottomLeftDLOInfo.OpeningWidth - framingWidth - mullionWidth / 2,
                bottomLeftDLOInfo.OpeningHeight - framingWidth - mullionWidth / 2)
            ' framingWidth in from Left and Bottom, narrowed by framingWidth plus half a mullion.
            ' Example: Left 0, frame 3, mullion 2, widths 50 and 50 give 3 to 49.
            m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, bottomLeftDLORect, bottomLeftDLOInfo))

            'Create the bottom right DLO
            Dim bottomRightDLORect As Geometry.RectangleF = New RectangleF(Bounds.Left + framingWidth + bottomLeftDLORect.Width + mullionWidth,
                Bounds.Bottom + framingWidth,
                bottomRightDLOInfo.OpeningWidth - framingWidth - mullionWidth / 2,
                bottomRightDLOInfo.OpeningHeight - framingWidth - mullionWidth / 2)
            ' Starts one mullion past the left glass, at Left + bottom-left OpeningWidth +
            ' mullionWidth/2, which is 51 in the example. It ends at Left plus both widths minus
            ' framingWidth, 97, so it stops framingWidth inside Right only when the two
            ' OpeningWidths add up to Bounds.Width.
            m_dloList.Add(DrawingElement.CreateDLO(DLO.DLOTypes.Rectangle, bottomRightDLORect, bottomRightDLOInfo))
        End Sub

        ''' <summary>
        ''' Same outline rule as the other extended rakeheads: Left or, for any other value, the
        ''' right-hand shoulder.
        ''' </summary>
        Private Sub CreateOutline(ByVal componentInfo As ComponentInfo)
            Dim outline As Generic.List(Of PointF)
            Dim shoulderHeight As Double = componentInfo.ShoulderHeight

            outline = New Generic.List(Of PointF)()

            'A Rakehead is like a Rectangle except that there is a 45 degree slope on
            'the outside of the component which makes it look like a triangle.
            If componentInfo.HorizontalOrientation = HorizontalOrientations.Left Then
                outline.Add(New PointF(Bounds.Left, Bounds.Bottom))
                outline.Add(New PointF(Bounds.Left, Bounds.Bottom + shoulderHeight))
                outline.Add(New PointF(Bounds.Right, Bounds.Top))
                outline.Add(New PointF(Bounds.Right, Bounds.Bottom))

            Else    ' Must be on the right hand side need a reverse shoulder
                outline.Add(New PointF(Bounds.Left, Bounds.Bottom))
                outline.Add(New PointF(Bounds.Left, Bounds.Top))
                outline.Add(New PointF(Bounds.Right, Bounds.Bottom + shoulderHeight))
                outline.Add(New PointF(Bounds.Right, Bounds.Bottom))
            End If

            m_drawingPath = Figure.CreatePolygon(outline)
        End Sub

        ''' <summary>
        ''' Outline, then the empty list, then the three lites in top, bottom-left, bottom-right
        ''' order.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingTypes.Rakehead2H1W2W)
            CreateOutline(componentInfo)
            m_dloList = New List(Of DrawingElements.Component)
            CreateOpenings(componentInfo, New DLO.DLOPositions() {DLO.DLOPositions.Top, DLO.DLOPositions.BottomLeft, DLO.DLOPositions.BottomRight})
        End Sub
    End Class

End Namespace
