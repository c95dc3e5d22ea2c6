' Defines an attribute that tags a drawing class with a DrawingTypes value, plus four Component
' subclasses: a frame outline and three five-sided shapes with one top corner cut off. Each
' shape's constructor runs the base constructor, then Initialize, which reads sizes from the
' ComponentInfo. For the clipped-corner shapes, Initialize builds the outline polygon and then the
' inner openings from Bounds. Draw later replays the stored geometry onto an IDraw surface, first
' setting the surface extents to the shape's Bounds unless IsMullComponent is true. Y grows
' upward, so Top is above Bottom, and inner edges sit one framing width inside the outer edges.
Imports System.Collections.Generic
Imports EltaVex.Drawing.DLO
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.DrawingElements
Imports EltaVex.Drawing.Geometry.Figure
Imports System.Diagnostics
Imports EltaVex.Drawing.Geometry

Namespace Drawings
    ''' <summary>
    ''' Class within Drawings Namespace
    ''' </summary>
    ''' <remarks>Classes within this namespace must inherit from Component.</remarks>
    <AttributeUsage(AttributeTargets.Class)> _
    Friend NotInheritable Class DrawingTypeAttribute
        Inherits Attribute

#Region " Private Fields "

        Private m_drawingType As DrawingTypes

#End Region

#Region " Constructors "

        ''' <summary>
        ''' Keeps the DrawingTypes value given in the attribute usage; it is exposed read-only, so a
        ''' tagged class's type cannot change after the attribute is built.
        ''' </summary>
        Public Sub New(ByVal drawingType As DrawingTypes)
            m_drawingType = drawingType
        End Sub

#End Region

#Region " Public Properties "

        Public ReadOnly Property DrawingType() As DrawingTypes
            Get
                Return m_drawingType
            End Get
        End Property

#End Region

    End Class

    ''' <summary>
    ''' Class within Drawings Namespace
    ''' </summary>
    ''' <remarks>Classes within this namespace must inherit from Component.</remarks>
    <DrawingTypeAttribute(DrawingTypes.DoorFrame)> _
    Friend NotInheritable Class DoorFrame
        Inherits Component

#Region " Private Constants "

        ''' <summary>
        ''' Matches the value in this class's DrawingTypeAttribute, and the value Initialize asserts
        ''' the ComponentInfo carries.
        ''' </summary>
        Private Const thisDrawingType As DrawingTypes = DrawingTypes.DoorFrame

#End Region

#Region " Private Fields "

        ''' <summary>
        ''' Thickness of the frame in drawing units, copied from FramingWidth by Initialize; at 0
        ''' the inner lines drawn by Draw fall on the outer ones.
        ''' </summary>
        Private m_frameWidth As Double = 0.0

#End Region

#Region " Constructors "

        ''' <summary>
        ''' Both constructors run the base constructor first, so Bounds is read only after it has
        ''' run; the x, y overload also passes a position to the base.
        ''' </summary>
        Public Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

#End Region

#Region " Public Methods "

        ''' <summary>
        ''' Draws the outer left, top and right sides, the same three sides inset by m_frameWidth,
        ''' and two short ties at the bottom; no line joins the jambs across the bottom. Example:
        ''' Bounds 0..36 wide, 0..80 high, width 2 gives inner lines at x 2 and 34 and y 78.
        ''' </summary>
        Public Overrides Sub Draw(ByVal surface As IDraw)
            ' A mull component leaves the surface extents as they are; otherwise the surface is
            ' sized to this frame alone.
            If Not IsMullComponent Then
                surface.SetDrawingExtents(Me.Bounds)
            End If

            ' The inner top is found by subtracting, because Top is the higher edge; the inner
            ' bottom is not inset.
            Dim Left As Double = Bounds.Left + m_frameWidth
            Dim Top As Double = Bounds.Top - m_frameWidth
            Dim Right As Double = Bounds.Right - m_frameWidth

            surface.DrawLine(Bounds.Left, Bounds.Bottom, Bounds.Left, Bounds.Top)
            surface.DrawLine(Bounds.Left, Bounds.Top, Bounds.Right, Bounds.Top)
            surface.DrawLine(Bounds.Right, Bounds.Top, Bounds.Right, Bounds.Bottom)

            ' The inner jambs run down to Bounds.Bottom, matching the outer jambs.
            surface.DrawLine(Left, Bounds.Bottom, Left, Top)
            surface.DrawLine(Left, Top, Right, Top)
            surface.DrawLine(Right, Top, Right, Bounds.Bottom)

            ' These ties close each jamb at the bottom, from the outer line to the inner line,
            ' leaving the span between the inner jambs open.
            surface.DrawLine(Bounds.Left, Bounds.Bottom, Left, Bounds.Bottom)
            surface.DrawLine(Right, Bounds.Bottom, Bounds.Right, Bounds.Bottom)
        End Sub

#End Region

#Region " Private Methods "

        ''' <summary>
        ''' Debug.Assert only checks in debug builds; a release build accepts any DrawingType and
        ''' still reads FramingWidth.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingTypes.DoorFrame)

            m_frameWidth = componentInfo.FramingWidth
        End Sub

#End Region

    End Class

    ''' <summary>
    ''' Class within Drawings Namespace
    ''' </summary>
    ''' <remarks>Classes within this namespace must inherit from Component.</remarks>
    <DrawingTypeAttribute(DrawingTypes.ClippedCorner1W2H)> _
    Friend NotInheritable Class ClippedCorner1W2H
        Inherits Component

#Region " Private Constants "

        ''' <summary>
        ''' Matches this class's DrawingTypeAttribute and the type asserted in Initialize.
        ''' </summary>
        Private Const thisDrawingType As DrawingTypes = DrawingTypes.ClippedCorner1W2H

#End Region

#Region " Private Fields "

        ''' <summary>
        ''' Openings built by CreateOpenings in add order, top polygon then bottom rectangle; Draw
        ''' renders them in that order.
        ''' </summary>
        Private m_dloList As List(Of Component)
        ''' <summary>
        ''' Curves of the five-point outline set by CreateOutline; Draw renders them after the
        ''' openings so the outline lies on top.
        ''' </summary>
        Private m_drawingPath As List(Of Curve)

#End Region

#Region " Constructors "

        ''' <summary>
        ''' Initialize runs after the base constructor, so Bounds is read only after it has run.
        ''' </summary>
        Public Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.new(componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

#End Region

#Region " Public Methods "

        ''' <summary>
        ''' Openings are drawn before the outline so outline strokes are not covered; both lists
        ''' must already be filled by Initialize.
        ''' </summary>
        Public Overrides Sub Draw(ByVal Surface As IDraw)
            ' Mull components leave the extents alone; standalone ones size the surface to their
            ' own Bounds.
            If Not IsMullComponent Then
                Surface.SetDrawingExtents(Me.Bounds)
            End If

            For Each dlo As Component In m_dloList
                dlo.Draw(Surface)
            Next

            For Each item As Curve In m_drawingPath
                item.Draw(Surface)
            Next
        End Sub

#End Region

#Region " Private Methods "
        ''' <summary>
        ''' Splits the inside of the frame at a mullion centred on height Bottom + bottom
        ''' OpeningHeight. Example: Bottom 0, bottom height 30, mullion 2, framing 3 gives a bottom
        ''' opening from y 3 to 29 and a top polygon from y 31, a gap exactly one mullion wide. The
        ''' positions argument does not affect the result.
        ''' </summary>
        Private Sub CreateOpenings(ByVal componentInfo As ComponentInfo, ByVal positions() As DLOPositions)
            Dim framingWidth As Double = componentInfo.FramingWidth
            Dim mullionWidth As Double = componentInfo.MullionWidth

            ' Both the Top and Bottom entries must be in the collection, since each one is read
            ' before any geometry is built.
            Dim topDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.Top)
            Dim bottomDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.Bottom)

            Dim shoulderHeight As Double = componentInfo.ShoulderHeight
            Dim shoulderPath As List(Of PointF) = New List(Of PointF)

            ' Left orientation cuts the top-left corner. The path runs up the inner left side,
            ' along the inset diagonal, across the inner top, and down the inner right side to the
            ' mullion line. Each diagonal end is moved by framingWidth along each axis, not along
            ' the diagonal's normal.
            If componentInfo.HorizontalOrientation = HorizontalOrientations.Left Then
                shoulderPath.Add(New PointF(Bounds.Left + framingWidth, Bounds.Bottom + bottomDLOInfo.OpeningHeight + mullionWidth / 2.0))
                shoulderPath.Add(New PointF(Bounds.Left + framingWidth, Bounds.Bottom + shoulderHeight - framingWidth))
                shoulderPath.Add(New PointF(Bounds.Right - componentInfo.ShoulderWidth + framingWidth, Bounds.Top - framingWidth))
                shoulderPath.Add(New PointF(Bounds.Right - framingWidth, Bounds.Top - framingWidth))
                shoulderPath.Add(New PointF(Bounds.Right - framingWidth, Bounds.Bottom + bottomDLOInfo.OpeningHeight + mullionWidth / 2.0))
            Else
                ' Right orientation mirrors the cut to the top-right corner, with the diagonal
                ' inset the same way from the right side.
                shoulderPath.Add(New PointF(Bounds.Left + framingWidth, Bounds.Bottom + bottomDLOInfo.OpeningHeight + mullionWidth / 2.0))
                shoulderPath.Add(New PointF(Bounds.Left + framingWidth, Bounds.Top - framingWidth))
                shoulderPath.Add(New PointF(Bounds.Left + componentInfo.ShoulderWidth - framingWidth, Bounds.Top - framingWidth))
                shoulderPath.Add(New PointF(Bounds.Right - framingWidth, Bounds.Bottom + shoulderHeight - framingWidth))
                shoulderPath.Add(New PointF(Bounds.Right - framingWidth, Bounds.Bottom + bottomDLOInfo.OpeningHeight + mullionWidth / 2.0))
            End If

            ' The bounding box of the top polygon: left edge and lower edge from the first path
            ' point, width inside both jambs, height from the mullion line up to Top -
            ' framingWidth. Example: Bottom 0, Top 100, framing 3, bottom height 30, mullion 2
            ' gives height 100 - 3 - 30 - 1 = 66, reaching y 97. Doubles narrow to Single here.
            Dim opening As New RectangleF(shoulderPath(0).X, shoulderPath(0).Y, Bounds.Width - framingWidth * 2.0, Bounds.Top - Bounds.Bottom - framingWidth - bottomDLOInfo.OpeningHeight - mullionWidth / 2.0)
            ' The polygon opening gets both its bounding box and the curves of its own shape, so
            ' it can follow the clipped corner.
            m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Polygon, opening, CreatePolygon(shoulderPath), topDLOInfo))

            ' Height is bottom OpeningHeight less the framing below and half the mullion above, so
            ' OpeningHeight is measured from the outer bottom edge to the mullion centreline.
            Dim bottomOpening As New RectangleF(Bounds.Left + framingWidth, Bounds.Bottom + framingWidth, Bounds.Width - 2.0 * framingWidth, bottomDLOInfo.OpeningHeight - framingWidth - mullionWidth / 2.0)
            m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, bottomOpening, bottomDLOInfo))
        End Sub

        ''' <summary>
        ''' Builds the outer five-point outline on Bounds itself. The sloped edge runs from
        ''' ShoulderHeight above Bottom on one side to ShoulderWidth in from that side along Top.
        ''' The point order matches the inset path in CreateOpenings.
        ''' </summary>
        Private Sub CreateOutline(ByVal componentInfo As ComponentInfo)
            Dim shoulderHeight As Double = componentInfo.ShoulderHeight

            Dim shoulderPath As List(Of PointF) = New List(Of PointF)

            ' Left orientation cuts the top-left corner; the otherwise branch cuts the top-right
            ' one.
            If componentInfo.HorizontalOrientation = HorizontalOrientations.Left Then
                shoulderPath.Add(New PointF(Bounds.Left, Bounds.Bottom))
                shoulderPath.Add(New PointF(Bounds.Left, Bounds.Bottom + shoulderHeight))
                shoulderPath.Add(New PointF(Bounds.Right - componentInfo.ShoulderWidth, Bounds.Top))
                shoulderPath.Add(New PointF(Bounds.Right, Bounds.Top))
                shoulderPath.Add(New PointF(Bounds.Right, Bounds.Bottom))
            Else
                shoulderPath.Add(New PointF(Bounds.Left, Bounds.Bottom))
                shoulderPath.Add(New PointF(Bounds.Left, Bounds.Top))
                shoulderPath.Add(New PointF(Bounds.Left + componentInfo.ShoulderWidth, Bounds.Top))
                shoulderPath.Add(New PointF(Bounds.Right, Bounds.Bottom + shoulderHeight))
                shoulderPath.Add(New PointF(Bounds.Right, Bounds.Bottom))
            End If

            ' Replaces any earlier outline, so the curves always reflect the ComponentInfo given
            ' to the latest Initialize call.
            m_drawingPath = CreatePolygon(shoulderPath)
        End Sub

        ''' <summary>
        ''' Order matters: the outline comes first, and m_dloList must exist before CreateOpenings
        ''' adds to it, or the first Add would fail on a null list.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingTypes.ClippedCorner1W2H)
            CreateOutline(componentInfo)
            m_dloList = New List(Of Component)
            CreateOpenings(componentInfo, New DLOPositions() {DLOPositions.Top, DLOPositions.Bottom})
        End Sub

#End Region

    End Class

    ''' <summary>
    ''' Class within Drawings Namespace
    ''' </summary>
    ''' <remarks>Classes within this namespace must inherit from Component.</remarks>
    <DrawingTypeAttribute(DrawingTypes.ClippedCorner1W3H)> _
    Friend NotInheritable Class ClippedCorner1W3H
        Inherits Component

#Region " Private Constants "

        ''' <summary>
        ''' Matches this class's DrawingTypeAttribute and the type asserted in Initialize.
        ''' </summary>
        Private Const thisDrawingType As DrawingTypes = DrawingTypes.ClippedCorner1W3H

#End Region

#Region " Private Fields "

        ''' <summary>
        ''' Openings in add order: top polygon, bottom rectangle, then centre rectangle.
        ''' </summary>
        Private m_dloList As List(Of Component)
        ''' <summary>
        ''' Outline curves drawn over the openings by Draw.
        ''' </summary>
        Private m_drawingPath As List(Of Curve)

#End Region

#Region " Constructors "

        ''' <summary>
        ''' Initialize runs only after the base constructor, so Bounds is read after the base has
        ''' set up.
        ''' </summary>
        Public Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.new(componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
            MyBase.New(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

#End Region

#Region " Public Methods "

        ''' <summary>
        ''' Same draw order as the two-opening shape: openings first, outline on top.
        ''' </summary>
        Public Overrides Sub Draw(ByVal Surface As IDraw)
            If Not IsMullComponent Then
                Surface.SetDrawingExtents(Me.Bounds)
            End If

            For Each dlo As Component In m_dloList
                dlo.Draw(Surface)
            Next

            For Each item As Curve In m_drawingPath
                item.Draw(Surface)
            Next
        End Sub

#End Region

#Region " Private Methods "
        ''' <summary>
        ''' Stacks three openings with a mullion-wide gap between each. The top polygon starts above
        ''' bottom + centre OpeningHeight + half a mullion. Example: bottom 30, centre 20, mullion
        ''' 2, framing 3 gives bottom 3..29, centre 31..49 and top from 51.
        ''' </summary>
        Private Sub CreateOpenings(ByVal componentInfo As ComponentInfo, ByVal positions() As DLOPositions)
            Dim framingWidth As Double = componentInfo.FramingWidth
            Dim mullionWidth As Double = componentInfo.MullionWidth

            Dim topDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.Top)
            ' The Center entry must be present as well as Top and Bottom; all three are read
            ' before any geometry is built.
            Dim centerDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.Center)
            Dim bottomDLOInfo As DLOInfo = componentInfo.DLOInfoCollection(DLOPositions.Bottom)

            Dim shoulderHeight As Double = componentInfo.ShoulderHeight
            Dim shoulderPath As List(Of PointF) = New List(Of PointF)

            If componentInfo.HorizontalOrientation = HorizontalOrientations.Left Then
                ' Same inset path as the two-opening shape, raised by the centre OpeningHeight so
                ' the polygon sits above the middle opening.
                shoulderPath.Add(New PointF(Bounds.Left + framingWidth, Bounds.Bottom + bottomDLOInfo.OpeningHeight + centerDLOInfo.OpeningHeight + mullionWidth / 2.0))
                shoulderPath.Add(New PointF(Bounds.Left + framingWidth, Bounds.Bottom + shoulderHeight - framingWidth))
                shoulderPath.Add(New PointF(Bounds.Right - componentInfo.ShoulderWidth + framingWidth, Bounds.Top - framingWidth))
                shoulderPath.Add(New PointF(Bounds.Right - framingWidth, Bounds.Top - framingWidth))
                shoulderPath.Add(New PointF(Bounds.Right - framingWidth, Bounds.Bottom + bottomDLOInfo.OpeningHeight + centerDLOInfo.OpeningHeight + mullionWidth / 2.0))
            Else
                shoulderPath.Add(New PointF(Bounds.Left + framingWidth, Bounds.Bottom + bottomDLOInfo.OpeningHeight + centerDLOInfo.OpeningHeight + mullionWidth / 2.0))
                shoulderPath.Add(New PointF(Bounds.Left + framingWidth, Bounds.Top - framingWidth))
                shoulderPath.Add(New PointF(Bounds.Left + componentInfo.ShoulderWidth - framingWidth, Bounds.Top - framingWidth))
                shoulderPath.Add(New PointF(Bounds.Right - framingWidth, Bounds.Bottom + shoulderHeight - framingWidth))
                shoulderPath.Add(New PointF(Bounds.Right - framingWidth, Bounds.Bottom + bottomDLOInfo.OpeningHeight + centerDLOInfo.OpeningHeight + mullionWidth / 2.0))
            End If

            ' Bounding box of the top polygon; its height subtracts both lower opening heights,
            ' half a mullion and the top framing from the full height.
            Dim opening As New RectangleF(shoulderPath(0).X, shoulderPath(0).Y, Bounds.Width - framingWidth * 2.0, Bounds.Top - Bounds.Bottom - framingWidth - bottomDLOInfo.OpeningHeight - centerDLOInfo.OpeningHeight - mullionWidth / 2.0)
            m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Polygon, opening, CreatePolygon(shoulderPath), topDLOInfo))

            ' The bottom opening is sized as in the two-opening shape, reaching half a mullion
            ' below bottom OpeningHeight.
            Dim bottomOpening As New RectangleF(Bounds.Left + framingWidth, Bounds.Bottom + framingWidth, Bounds.Width - 2.0 * framingWidth, bottomDLOInfo.OpeningHeight - framingWidth - mullionWidth / 2.0)
            m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, bottomOpening, bottomDLOInfo))
            ' Starts one full mullion above the bottom opening's top edge; its height is centre
            ' OpeningHeight less a whole mullion, half at each end, leaving its top half a mullion
            ' under the top polygon.
            Dim centerOpening As New RectangleF(Bounds.Left + framingWidth, Bounds.Bottom + bottomOpening.Height + mullionWidth + framingWidth, Bounds.Width - 2.0 * framingWidth, centerDLOInfo.OpeningHeight - mullionWidth)
            m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, centerOpening, centerDLOInfo))
        End Sub

        ''' <summary>
        ''' Same five-point outer outline as the two-opening shape, chosen by HorizontalOrientation.
        ''' </summary>
        Private Sub CreateOutline(ByVal componentInfo As ComponentInfo)
            Dim shoulderHeight As Double = componentInfo.ShoulderHeight

            Dim shoulderPath As List(Of PointF) = New List(Of PointF)

            If componentInfo.HorizontalOrientation = HorizontalOrientations.Left Then
                shoulderPath.Add(New PointF(Bounds.Left, Bounds.Bottom))
                shoulderPath.Add(New PointF(Bounds.Left, Bounds.Bottom + shoulderHeight))
                shoulderPath.Add(New PointF(Bounds.Right - componentInfo.ShoulderWidth, Bounds.Top))
                shoulderPath.Add(New PointF(Bounds.Right, Bounds.Top))
                shoulderPath.Add(New PointF(Bounds.Right, Bounds.Bottom))
            Else
                shoulderPath.Add(New PointF(Bounds.Left, Bounds.Bottom))
                shoulderPath.Add(New PointF(Bounds.Left, Bounds.Top))
                shoulderPath.Add(New PointF(Bounds.Left + componentInfo.ShoulderWidth, Bounds.Top))
                shoulderPath.Add(New PointF(Bounds.Right, Bounds.Bottom + shoulderHeight))
                shoulderPath.Add(New PointF(Bounds.Right, Bounds.Bottom))
            End If

            m_drawingPath = CreatePolygon(shoulderPath)
        End Sub

        ''' <summary>
        ''' The list must be created before CreateOpenings adds to it; the outline is built first
        ''' but does not depend on the list.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingTypes.ClippedCorner1W3H)
            CreateOutline(componentInfo)
            m_dloList = New List(Of Component)
            CreateOpenings(componentInfo, New DLOPositions() {DLOPositions.Top, DLOPositions.Center, DLOPositions.Bottom})
        End Sub

#End Region

    End Class

    ''' <summary>
    ''' Class within Drawings Namespace
    ''' </summary>
    ''' <remarks>Classes within this namespace must inherit from Component.</remarks>
    <DrawingTypeAttribute(DrawingTypes.ClippedCorner2H1W2W)> _
    Friend NotInheritable Class ClippedCorner2H1W2W
        Inherits Component

#Region " Private Constants "

        ''' <summary>
        ''' Matches this class's DrawingTypeAttribute and the type asserted in Initialize.
        ''' </summary>
        Private Const thisDrawingType As DrawingTypes = DrawingTypes.ClippedCorner2H1W2W

#End Region

#Region " Private Fields "

        ''' <summary>
        ''' Openings in add order: top polygon, bottom-left rectangle, bottom-right rectangle.
        ''' </summary>
        Private m_dloList As List(Of Component)
        ''' <summary>
        ''' Outline curves drawn over the openings by Draw.
        ''' </summary>
        Private m_drawingPath As List(Of Curve)

#End Region

#Region " Constructors "

        ''' <summary>
        ''' Initialize runs after the base constructor, so Bounds is read only once the base has
        ''' run.
        ''' </summary>
        Public Sub New(ByVal componentInfo As ComponentInfo)
            MyBase.New(componentInfo)
            Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As ComponentInfo)
            MyBase.new(x, y, componentInfo)
            Initialize(componentInfo)
        End Sub

#End Region

#Region " public Methods"

        ''' <summary>
        ''' Openings are drawn first and the outline last, so the outline is not covered by opening
        ''' strokes.
        ''' </summary>
        Public Overrides Sub Draw(ByVal Surface As IDraw)
            If Not IsMullComponent Then
                Surface.SetDrawingExtents(Me.Bounds)
            End If

            For Each dlo As Component In m_dloList
                dlo.Draw(Surface)
            Next

            For Each item As Curve In m_drawingPath
                item.Draw(Surface)
            Next
        End Sub

#End Region

#Region " Private Methods"

        ''' <summary>
        ''' Places a top polygon over two side-by-side bottom openings split by a vertical mullion.
        ''' Example: width 60, each bottom OpeningWidth 30, framing 3, mullion 2 gives bottom-left x
        ''' 3..29 and bottom-right x 31..57. The right one reaches Right - framing only when the two
        ''' OpeningWidths add up to Bounds.Width.
        ''' </summary>
        Private Sub CreateOpenings(ByVal componentInfo As ComponentInfo, ByVal positions() As DLOPositions)
            Dim topDLOInfo As DLOInfo
            Dim leftBottomDLOInfo As DLOInfo
            Dim rightBottomDLOInfo As DLOInfo
            Dim framingWidth As Double = componentInfo.FramingWidth
            Dim leftBottomOpeningRect As RectangleF
            Dim rightBottomOpeningRect As RectangleF
            Dim mullionWidth As Double = componentInfo.MullionWidth

            ' The Top, BottomLeft and BottomRight entries must all be in the collection.
            topDLOInfo = componentInfo.DLOInfoCollection(DLOPositions.Top)
            leftBottomDLOInfo = componentInfo.DLOInfoCollection(DLOPositions.BottomLeft)
            rightBottomDLOInfo = componentInfo.DLOInfoCollection(DLOPositions.BottomRight)

            Dim shoulderHeight As Double = componentInfo.ShoulderHeight
            Dim shoulderPath As List(Of PointF) = New List(Of PointF)

            If componentInfo.HorizontalOrientation = HorizontalOrientations.Left Then
                ' The horizontal mullion line comes from the bottom-left OpeningHeight alone; the
                ' bottom-right height does not move the top polygon.
                shoulderPath.Add(New PointF(Bounds.Left + framingWidth, Bounds.Bottom + leftBottomDLOInfo.OpeningHeight + mullionWidth / 2.0))
                shoulderPath.Add(New PointF(Bounds.Left + framingWidth, Bounds.Bottom + shoulderHeight - framingWidth))
                shoulderPath.Add(New PointF(Bounds.Right - componentInfo.ShoulderWidth + framingWidth, Bounds.Top - framingWidth))
                shoulderPath.Add(New PointF(Bounds.Right - framingWidth, Bounds.Top - framingWidth))
                shoulderPath.Add(New PointF(Bounds.Right - framingWidth, Bounds.Bottom + leftBottomDLOInfo.OpeningHeight + mullionWidth / 2.0))
            Else
                shoulderPath.Add(New PointF(Bounds.Left + framingWidth, Bounds.Bottom + leftBottomDLOInfo.OpeningHeight + mullionWidth / 2.0))
                shoulderPath.Add(New PointF(Bounds.Left + framingWidth, Bounds.Top - framingWidth))
                shoulderPath.Add(New PointF(Bounds.Left + componentInfo.ShoulderWidth - framingWidth, Bounds.Top - framingWidth))
                shoulderPath.Add(New PointF(Bounds.Right - framingWidth, Bounds.Bottom + shoulderHeight - framingWidth))
                shoulderPath.Add(New PointF(Bounds.Right - framingWidth, Bounds.Bottom + leftBottomDLOInfo.OpeningHeight + mullionWidth / 2.0))
            End If

            ' Bounding box of the top polygon, measured up from the bottom-left opening height
            ' plus half a mullion.
            Dim opening As New RectangleF(shoulderPath(0).X, shoulderPath(0).Y, Bounds.Width - framingWidth * 2.0, Bounds.Top - Bounds.Bottom - framingWidth - leftBottomDLOInfo.OpeningHeight - mullionWidth / 2.0)
            m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Polygon, opening, CreatePolygon(shoulderPath), topDLOInfo))

            ' Width and height each lose the framing on the outer side and half a mullion on the
            ' inner side, so OpeningWidth and OpeningHeight run from the outer edge to a mullion
            ' centreline.
            leftBottomOpeningRect = _
                New RectangleF( _
                    Bounds.Left + framingWidth, _
                    Bounds.Bottom + framingWidth, _
                    leftBottomDLOInfo.OpeningWidth - framingWidth - mullionWidth / 2.0, _
                    leftBottomDLOInfo.OpeningHeight - framingWidth - mullionWidth / 2.0)
            m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, leftBottomOpeningRect, leftBottomDLOInfo))

            ' Starts one mullion past the left opening's right edge. Its top lines up with the
            ' left one only when both OpeningHeights are equal, since each height comes from its
            ' own DLOInfo.
            rightBottomOpeningRect = _
                New RectangleF( _
                    Bounds.Left + framingWidth + leftBottomOpeningRect.Width + mullionWidth, _
                    Bounds.Bottom + framingWidth, _
                    rightBottomDLOInfo.OpeningWidth - framingWidth - mullionWidth / 2.0, _
                    rightBottomDLOInfo.OpeningHeight - framingWidth - mullionWidth / 2.0)
            m_dloList.Add(DrawingElement.CreateDLO(DLOTypes.Rectangle, rightBottomOpeningRect, rightBottomDLOInfo))
        End Sub

        ''' <summary>
        ''' Same five-point outer outline as the other clipped-corner shapes, chosen by
        ''' HorizontalOrientation.
        ''' </summary>
        Private Sub CreateOutline(ByVal componentInfo As ComponentInfo)
            Dim shoulderHeight As Double = componentInfo.ShoulderHeight
            Dim shoulderPath As List(Of PointF) = New List(Of PointF)

            If componentInfo.HorizontalOrientation = HorizontalOrientations.Left Then
                shoulderPath.Add(New PointF(Bounds.Left, Bounds.Bottom))
                shoulderPath.Add(New PointF(Bounds.Left, Bounds.Bottom + shoulderHeight))
                shoulderPath.Add(New PointF(Bounds.Right - componentInfo.ShoulderWidth, Bounds.Top))
                shoulderPath.Add(New PointF(Bounds.Right, Bounds.Top))
                shoulderPath.Add(New PointF(Bounds.Right, Bounds.Bottom))
            Else
                shoulderPath.Add(New PointF(Bounds.Left, Bounds.Bottom))
                shoulderPath.Add(New PointF(Bounds.Left, Bounds.Top))
                shoulderPath.Add(New PointF(Bounds.Left + componentInfo.ShoulderWidth, Bounds.Top))
                shoulderPath.Add(New PointF(Bounds.Right, Bounds.Bottom + shoulderHeight))
                shoulderPath.Add(New PointF(Bounds.Right, Bounds.Bottom))
            End If

            m_drawingPath = CreatePolygon(shoulderPath)
        End Sub

        ''' <summary>
        ''' The list must exist before CreateOpenings adds the three openings; the outline is built
        ''' first and does not use it.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = DrawingTypes.ClippedCorner2H1W2W)
            CreateOutline(componentInfo)
            m_dloList = New List(Of Component)
            CreateOpenings(componentInfo, New DLOPositions() {DLOPositions.Top, DLOPositions.BottomLeft, DLOPositions.BottomRight})
        End Sub

#End Region

    End Class

End Namespace
