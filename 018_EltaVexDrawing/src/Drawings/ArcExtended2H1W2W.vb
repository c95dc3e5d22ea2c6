' Builds and draws an arch-topped unit with an extended-arc opening above two rectangular openings
' side by side. Initialize traces the frame outline into m_drawingPath and then creates the
' openings into m_dloList; CreateOpenings needs the outline to exist because it derives the inner
' arc from the outline's first curve. The transom height comes from the bottom-left opening alone.
' The bottom-right opening is placed one mullion to the right of the bottom-left one. Draw sets
' the surface extents unless IsMullComponent, then draws every opening and then every outline
' curve.
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.DrawingElements.Messaging
Imports EltaVex.Drawing.DrawingElements.Errors
Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.DLO

Namespace Drawings

    '
    '******************************************************************************
    ' ArcExtended2H1W2W DRAWING CLASS
    '******************************************************************************
    '


    '
    ' ArcExtended2H1W2W DRAWING
    '
    <DrawingType(DrawingTypes.ArcExtended2H1W2W)> _
    Friend NotInheritable Class ArcExtended2H1W2W
        Inherits Component

        '
        '******************************************************************************
        ' CONSTANTS
        '******************************************************************************
        '

        Private Const thisDrawingType As DrawingTypes = DrawingTypes.ArcExtended2H1W2W

        '
        '******************************************************************************
        ' VARIABLE DECLARATIONS
        '******************************************************************************
        '

        Private m_dloList As List(Of Component)
        ''' <summary>
        ''' The outline keeps the arc at index 0, which CreateOpenings reads back as a
        ''' CircleSegment.
        ''' </summary>
        Private m_drawingPath As List(Of Curve)

        '
        '******************************************************************************
        ' CONSTRUCTORS
        '******************************************************************************
        '


        '
        ' DEFAULT CONSTRUCTOR
        '
        Public Sub New(ByVal componentInfo As ComponentInfo)

            MyBase.New(componentInfo)

            ' Initialize reads Bounds, so it follows the base constructor.
            Initialize(componentInfo)

        End Sub 'New


        '
        ' OVERLOAD CONSTRUCTOR FOR DRAWING USE
        '
        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)

            MyBase.New(x, y, componentInfo)

            ' Same outline-then-openings build as the other constructor.
            Initialize(componentInfo)

        End Sub 'New

        '
        '******************************************************************************
        ' INTERFACE METHODS
        '******************************************************************************
        '

        '
        ' DRAW
        '
        Public Overrides Sub Draw(ByVal Surface As IDraw)

            ' Set the drawing extents
            If Not IsMullComponent Then Surface.SetDrawingExtents(Bounds)

            ' Openings are drawn before the frame outline.
            For Each dlo As Component In m_dloList

                dlo.Draw(Surface)

            Next

            For Each part As Curve In m_drawingPath

                part.Draw(Surface)

            Next

        End Sub
        '
        '******************************************************************************
        ' METHODS
        '******************************************************************************
        '

        '
        ' CREATE OPENINGS
        '
        Protected Sub CreateOpenings(ByVal componentInfo As ComponentInfo, ByVal positions As DLOPositions())

            ' Get the outside framing width and mullion width
            Dim fw As Double = componentInfo.FramingWidth
            Dim mw As Double = componentInfo.MullionWidth

            ' Get the individual DLO infos
            Dim topPanelInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.Top)
            ' The bottom-left info sets both the transom height and the left opening width.
            Dim botLeftPanelInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.BottomLeft)
            ' Only the width of the bottom-right info is read for the geometry; its height follows
            ' the transom.
            Dim botRightPanelInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.BottomRight)

            ' Get the extra information for the top panel
            Dim topCenterPoint As CircleSegment = CType(Me.m_drawingPath(0), CircleSegment)
            ' Inner arc, concentric with the outer one and smaller by fw, for example 625 - 50 =
            ' 575.
            Dim clippingCircle As CircleSegment = New CircleSegment(topCenterPoint.Center, topCenterPoint.Radius - fw)

            ' Create the dividing lines for the transom
            Dim rightLine As New LineSegment(Me.Bounds.Right - fw, Me.Bounds.Bottom, Me.Bounds.Right - fw, Me.Bounds.Top)
            ' Side lines at the inner frame faces, tall enough to cross the inner arc.
            Dim leftLine As New LineSegment(Me.Bounds.Left + fw, Me.Bounds.Bottom, Me.Bounds.Left + fw, Me.Bounds.Top)
            ' For example, Bottom 0, bottom-left OpeningHeight 1200 and mw 40 give perpY 1220.
            ' Both bottom openings share this height.
            Dim perpY As Double = Me.Bounds.Bottom + botLeftPanelInfo.OpeningHeight + mw / 2
            ' Used only to find the two transom corners on the side lines.
            Dim perpLine As New LineSegment(Me.Bounds.Left, perpY, Me.Bounds.Right, perpY)

            ' Calculate extended DLO info for the top panel
            Dim extendedDimensions() As PointF = New PointF(3) _
                    {Calc.LineCircleSegmentIntersection(leftLine, clippingCircle, True)(0), _
                    Calc.LineCircleSegmentIntersection(rightLine, clippingCircle, True)(0), _
                    Calc.LineLineIntersection(rightLine, perpLine, False), _
                    Calc.LineLineIntersection(perpLine, leftLine, False)}

            ' Create the extended DLO info for the top panel
            Dim topOpeningRectangle As New RectangleF(extendedDimensions(3).X, extendedDimensions(3).Y, extendedDimensions(1).X - extendedDimensions(0).X, Me.Bounds.Top - fw - perpY)
            ' Closed path for the top opening: inner arc, then down the right side, along the
            ' transom and up the left side.
            Dim extendedPathSegments As New List(Of Curve)

            ' Create drawing path segments
            extendedPathSegments.Add(New CircleSegment(extendedDimensions(0), extendedDimensions(1), clippingCircle.Radius, True))
            extendedPathSegments.Add(New LineSegment(extendedDimensions(1), extendedDimensions(2)))
            extendedPathSegments.Add(New LineSegment(extendedDimensions(2), extendedDimensions(3)))
            extendedPathSegments.Add(New LineSegment(extendedDimensions(3), extendedDimensions(0)))

            ' Create the extended DLO for the top panel of the fanlight
            Me.m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.ArcExtended, topOpeningRectangle, extendedPathSegments, topPanelInfo))

            ' The left opening loses the frame and half a mullion from its OpeningWidth. For
            ' example, 500 - 50 - 20 = 430 wide from x 50, and 1220 - 0 - 40 - 50 = 1130 tall.
            Dim botLeftRect As New RectangleF(Me.Bounds.Left + fw, Me.Bounds.Bottom + fw, botLeftPanelInfo.OpeningWidth - fw - mw / 2, perpY - Me.Bounds.Bottom - mw - fw)
            ' The list order is top, bottom-left, bottom-right.
            Me.m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, botLeftRect, botLeftPanelInfo))

            ' Placed one mullion right of the left opening, so botLeftRect must be built first.
            ' For example, x = 0 + 50 + 430 + 40 = 520 and width 430, ending at 950, the inner
            ' face of the right frame for Width 1000.
            Dim botRightRect As New RectangleF(Me.Bounds.Left + fw + botLeftRect.Width + mw, Me.Bounds.Bottom + fw, botRightPanelInfo.OpeningWidth - fw - mw / 2, perpY - Me.Bounds.Bottom - mw - fw)
            ' Same height as the left opening, since both derive from perpY.
            Me.m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, botRightRect, botRightPanelInfo))

        End Sub 'CreateOpenings


        '
        ' CREATE OUTLINE PATH
        '
        Private Sub CreateOutline(ByVal componentInfo As ComponentInfo)

            ' Get componentInfo information 
            Dim shoulderHeight As Double = componentInfo.ShoulderHeight

            Dim points As PointF() = New PointF(4) {}
            Dim arcRadius As Double

            ' The points are: left shoulder, top centre, right shoulder, bottom right, bottom
            ' left.
            points(0) = New PointF(Me.Bounds.Left, Me.Bounds.Bottom + shoulderHeight)
            points(1) = New PointF(Me.Bounds.Left + Me.Bounds.Width / 2, Me.Bounds.Top)
            points(2) = New PointF(Me.Bounds.Right, Me.Bounds.Bottom + shoulderHeight)
            points(3) = New PointF(Me.Bounds.Right, Me.Bounds.Bottom)
            points(4) = New PointF(Me.Bounds.Left, Me.Bounds.Bottom)

            ' Circle through the shoulders and top centre. For Width 1000 and a 250 rise the
            ' radius is (500² + 250²) / (2 × 250) = 625.
            arcRadius = CircleSegment.RadiusFromPoints(points(0), points(1), points(2))

            ' The arc comes first, then the right side, bottom and left side close the frame back
            ' at the left shoulder.
            Me.m_drawingPath = New List(Of Curve)((New Curve() {New CircleSegment(points(0), points(2), arcRadius, True), _
                        New LineSegment(points(2), points(3)), _
                        New LineSegment(points(3), points(4)), _
                        New LineSegment(points(4), points(0))}))

        End Sub 'CreateOutline


        '
        ' INITIALIZE
        '
        Private Sub Initialize(ByVal componentInfo As ComponentInfo)

            ' Create the outline of the component unit.  This is here to 
            ' retain the state where an empty component is passed to the client.
            CreateOutline(componentInfo)

            'Initialize open/close DLO object array
            Me.m_dloList = New List(Of Component)

            ' Sanity check that we are using the correct Component class to draw this type of unit
            Debug.Assert(componentInfo.DrawingType = DrawingTypes.ArcExtended2H1W2W)
            ' m_drawingPath and the empty m_dloList must exist before this call, since
            ' CreateOpenings reads the first and appends to the second.
            CreateOpenings(componentInfo, New DLOPositions() {DLOPositions.Top, DLOPositions.Center, DLOPositions.Bottom})

        End Sub 'Initialize

    End Class 'ArcExtended2H1W2W

End Namespace
