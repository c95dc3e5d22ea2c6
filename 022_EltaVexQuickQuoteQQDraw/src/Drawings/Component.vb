' Builds the outlines and DLO openings for Gothic-arch, half-ellipse and clipped-corner component
' drawings, and paints them onto an IDraw surface. Each shape class keeps two pieces of state:
' drawingPath, the outer outline as a closed chain of curves, and dloList, the opening components
' built inside it. Construction runs in a fixed order. The base class Initialize builds the
' outline and an empty dloList. The concrete class then asserts the DrawingType it is tagged with
' and calls CreateOpenings, which derives each opening by insetting the outline by FramingWidth,
' and also by half the MullionWidth where openings share a mullion.
Option Explicit On
Option Strict On
Option Infer Off

Imports Microsoft.VisualBasic.ControlChars
Imports EltaVex.QuickQuote.QQDraw.Geometry
Imports EltaVex.QuickQuote.QQDraw.DrawingElements

Namespace Drawings

    ''' <summary>
    ''' Pointed-arch outline made of two arcs that meet at the top-center apex, standing on a
    ''' rectangular base. CreateOutline always puts the two arcs at items 0 and 1 of drawingPath,
    ''' and CreateOpenings relies on that when it casts them to CircleSegment.
    ''' </summary>
    Public MustInherit Class Gothic
        Inherits Component

#Region " Declarations "

        ''' <summary>
        ''' Opening components added by CreateOpenings. Initialize creates this list empty, so
        ''' CreateOpenings must not run before Initialize.
        ''' </summary>
        Private dloList As ComponentCollection
        Private drawingPath As Curves

#End Region

#Region " Constructors "

        ''' <summary>
        ''' Initialize runs after MyBase.New and reads Me.Bounds, so the outline is placed within
        ''' whatever Bounds the component has by then.
        ''' </summary>
        Protected Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            Me.Initialize(componentInfo)
        End Sub

        Protected Sub New(ByVal X As Double, ByVal Y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(X, Y, componentInfo)
            Me.Initialize(componentInfo)
        End Sub

#End Region

#Region " Public Methods "

        ''' <summary>
        ''' Sets the surface extents to this component's Bounds only when it is not a mull
        ''' component. It then paints every opening first and the outline curves last.
        ''' </summary>
        Public Overrides Sub Draw(ByVal Surface As IDraw)
            If Not Me.IsMullComponent Then Surface.SetDrawingExtents(Me.Bounds)

            Dim element As Component
            For Each element In Me.dloList
                element.Draw(Surface)
            Next

            Dim curve As Curve
            For Each curve In Me.drawingPath
                curve.Draw(Surface)
            Next
        End Sub

#End Region

#Region " Private Methods "

        ''' <summary>
        ''' Builds the single Center opening. The outline arcs are shrunk by framingWidth about
        ''' their own centers and cut by vertical lines inset framingWidth from each side. The two
        ''' jambs are joined at the inner apex where the two shrunk circles cross. The outline must
        ''' already exist, and the info collection must hold a Center entry.
        ''' </summary>
        Protected Sub CreateOpenings(ByVal componentInfo As DrawingElementInfo.ComponentInfo, ByVal dloPositions() As DLO.DLOPosition)
            Dim framingWidth As Double = componentInfo.FramingWidth
            Dim mullionWidth As Double = componentInfo.MullionWidth

            'calculate inner point
            Dim originalArc1 As CircleSegment = CType(Me.drawingPath.Item(0), CircleSegment)
            ' Keeps the same center and reduces the radius by framingWidth, so the inner arc stays
            ' framingWidth inside the outer one all along its length.
            Dim correctedArc1 As New CircleSegment(originalArc1.Center, originalArc1.Radius - framingWidth)

            Dim originalArc2 As CircleSegment = CType(Me.drawingPath.Item(1), CircleSegment)
            Dim correctedArc2 As New CircleSegment(originalArc2.Center, originalArc2.Radius - framingWidth)

            'create vertical lines to determine inner point
            Dim ypos As Double = Me.Bounds.Bottom + framingWidth
            ' With Bounds Left 0, Right 100, Bottom 0 and framingWidth 2, line1 runs at x = 2 and
            ' line2 at x = 98, both from y = 2 up to Top, so each can reach its shrunk arc above
            ' the sill.
            Dim line1 As New LineSegment( _
                Me.Bounds.Left + framingWidth, ypos, _
                Me.Bounds.Left + framingWidth, Me.Bounds.Top)
            Dim line2 As New LineSegment( _
                Me.Bounds.Right - framingWidth, ypos, _
                Me.Bounds.Right - framingWidth, Me.Bounds.Top)

            ' P1 is replaced by the topmost crossing with the shrunk arc. Each side line then
            ' becomes an inner jamb that stops where the inner arch begins, while P0 stays at sill
            ' height.
            line1.P1 = Calc.TopPoint(Calc.LineCircleSegmentIntersection(line1, correctedArc1, True, False))
            line2.P1 = Calc.TopPoint(Calc.LineCircleSegmentIntersection(line2, correctedArc2, True, False))
            ' Two circles cross at two points; TopPoint keeps the upper one, which is the inner
            ' apex shared by both inner arcs.
            Dim centerTop As PointF = Calc.TopPoint(Calc.CircleCircleIntersection(correctedArc1, correctedArc2))
            Dim drawingPoints() As PointF = { _
                line1.P1, _
                centerTop, _
                line2.P1, _
                line2.P0, _
                line1.P0}

            ' Closed inner path in the same order as the outline: left arc up to the apex, right
            ' arc down, right jamb, sill, then left jamb back to the start.
            Dim drawingCurves() As Curve = { _
                New CircleSegment(drawingPoints(0), drawingPoints(1), correctedArc1.Radius, True), _
                New CircleSegment(drawingPoints(1), drawingPoints(2), correctedArc2.Radius, True), _
                New LineSegment(drawingPoints(2), drawingPoints(3)), _
                New LineSegment(drawingPoints(3), drawingPoints(4)), _
                New LineSegment(drawingPoints(4), drawingPoints(0))}
            Dim openingPath As New Curves(drawingCurves)

            'create dlo
            Dim info As DrawingElementInfo.DLOInfo = _
                componentInfo.DLOInfoCollection.Item(DLO.DLOPosition.Center)

            ' The DLO gets the outer Bounds inset by framingWidth on every side as its box, and
            ' the arched path as its exact shape.
            Me.dloList.Add(DrawingElement.CreateDLO( _
                DLO.DLOType.Gothic, _
                RectangleF.Inflate(Bounds, -framingWidth, -framingWidth), _
                openingPath, _
                info))
        End Sub

        ''' <summary>
        ''' Y grows upward here: the shoulder points sit on the left and right edges at
        ''' shoulderHeight above Bottom, and the apex sits at the middle of Top. Both arcs use
        ''' componentInfo.Radius. For Bounds 0..100 by 0..80 with shoulderHeight 40, the points are
        ''' (0,40), (50,80), (100,40), (100,0) and (0,0).
        ''' </summary>
        Private Sub CreateOutline(ByRef componentInfo As DrawingElementInfo.ComponentInfo)
            Dim shoulderHeight As Double = componentInfo.ShoulderHeight
            Dim radius As Double = componentInfo.Radius

            ' Create outline based on the height, width, and shoulder height
            Dim drawingPoints() As PointF = { _
                New PointF(Me.Bounds.Left, Me.Bounds.Bottom + shoulderHeight), _
                New PointF(Me.Bounds.Left + Me.Bounds.Width / 2.0R, Me.Bounds.Top), _
                New PointF(Me.Bounds.Right, Me.Bounds.Bottom + shoulderHeight), _
                New PointF(Me.Bounds.Right, Me.Bounds.Bottom), _
                New PointF(Me.Bounds.Left, Me.Bounds.Bottom)}

            Dim drawingCurves() As Curve = { _
                New CircleSegment(drawingPoints(0), drawingPoints(1), radius, True), _
                New CircleSegment(drawingPoints(1), drawingPoints(2), radius, True), _
                New LineSegment(drawingPoints(2), drawingPoints(3)), _
                New LineSegment(drawingPoints(3), drawingPoints(4)), _
                New LineSegment(drawingPoints(4), drawingPoints(0))}
            Me.drawingPath = New Curves(drawingCurves)
        End Sub

        ''' <summary>
        ''' Builds the outline first, then the empty dloList. Openings are added afterwards by the
        ''' concrete subclass, once both exist.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Me.CreateOutline(componentInfo)
            Me.dloList = New ComponentCollection
        End Sub

#End Region

    End Class

    ''' <summary>
    ''' Tagged with DrawingType.Gothic, the same value its Initialize asserts against
    ''' componentInfo.DrawingType.
    ''' </summary>
    <DrawingTypeAttribute(DrawingType.Gothic)> _
    Friend NotInheritable Class Gothic1W
        Inherits Gothic

#Region " Declarations "

        Private Const thisDrawingType As DrawingType = DrawingType.Gothic

#End Region

#Region " Constructors "

        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            Me.Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal X As Double, ByVal Y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(X, Y, componentInfo)
            Me.Initialize(componentInfo)
        End Sub

#End Region

#Region " Private Methods "

        ''' <summary>
        ''' Runs only after the Gothic constructor has built the outline and the empty list, both of
        ''' which CreateOpenings needs. Only the Center position is requested.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = thisDrawingType)
            Me.CreateOpenings(componentInfo, New DLO.DLOPosition() {DLO.DLOPosition.Center})
        End Sub

#End Region

    End Class

    ''' <summary>
    ''' Half-ellipse arch: an ellipse segment centered on the midpoint of the bottom edge that
    ''' reaches the full width and the full height, closed by the bottom line.
    ''' </summary>
    <System.Runtime.InteropServices.ClassInterface( _
        System.Runtime.InteropServices.ClassInterfaceType.AutoDual), _
    System.Runtime.InteropServices.Guid("C34F049B-B4F5-421A-9971-CA529B764DEA")> _
    Public MustInherit Class Ellipse
        Inherits Component

#Region " Declarations "

        Private dloList As ComponentCollection
        Private drawingPath As Curves

#End Region

#Region " Constructors "

        Protected Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            Me.Initialize(componentInfo)
        End Sub

        Protected Sub New(ByVal X As Double, ByVal Y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(X, Y, componentInfo)
            Me.Initialize(componentInfo)
        End Sub

#End Region

#Region " Public Methods "

        ''' <summary>
        ''' Same order as the other shapes: set the extents unless this is a mull component, then
        ''' draw the openings, then the outline.
        ''' </summary>
        Public Overrides Sub Draw(ByVal Surface As IDraw)
            If Not Me.IsMullComponent Then Surface.SetDrawingExtents(Me.Bounds)

            Dim element As Component
            For Each element In Me.dloList
                element.Draw(Surface)
            Next

            Dim curve As Curve
            For Each curve In Me.drawingPath
                curve.Draw(Surface)
            Next
        End Sub

#End Region

#Region " Private Methods "

        ''' <summary>
        ''' Derives the inner opening from a half-ellipse whose semi-axes are both reduced by
        ''' framingWidth. A horizontal sill line framingWidth above Bottom cuts it. The two
        ''' crossings give the arc's start and end angles and the straight closing edge.
        ''' </summary>
        Protected Sub CreateOpenings(ByVal componentInfo As DrawingElementInfo.ComponentInfo, ByVal dloPositions() As DLO.DLOPosition)
            Dim framingWidth As Double = componentInfo.FramingWidth

            'calculate inner point
            Dim ellipseCenter As New PointF( _
                (Me.Bounds.Left + Me.Bounds.Right) / 2.0R, _
                Me.Bounds.Bottom)
            ' The horizontal semi-axis is half the width less framingWidth. The vertical one is
            ' the full height less framingWidth, because the center sits on Bottom rather than at
            ' mid-height.
            Dim originalEllipse As New EllipseSegment( _
                ellipseCenter, _
                Me.Bounds.Width / 2.0R - framingWidth, _
                Me.Bounds.Height - framingWidth)

            ' The sill line spans the full outer width, so it reaches past both sides of the
            ' shrunk ellipse.
            Dim line As New LineSegment( _
                Me.Bounds.Left, Me.Bounds.Bottom + framingWidth, _
                Me.Bounds.Right, Me.Bounds.Bottom + framingWidth)

            Dim intersections() As PointF = originalEllipse.IntersectsLine(line)
            Debug.Assert(Not intersections Is Nothing)

            ' Angles are measured from the ellipse center. For Bounds 0..100 by 0..50 with
            ' framingWidth 2, the semi-axes are 48 and 48, and the crossings are near x = 2.04 and
            ' x = 97.96 at y = 2. That gives angles of about 3.100 and 0.042 radians. The sign of
            ' the sweep follows the order in which IntersectsLine returns the points.
            Dim startAngle As Double = _
                Math.Atan2(intersections(0).Y - ellipseCenter.Y, intersections(0).X - ellipseCenter.X)
            Dim endAngle As Double = _
                Math.Atan2(intersections(1).Y - ellipseCenter.Y, intersections(1).X - ellipseCenter.X)
            Dim sweepAngle As Double = endAngle - startAngle

            Dim correctedEllipse As New EllipseSegment( _
                ellipseCenter, _
                Me.Bounds.Width / 2.0R - framingWidth, _
                Me.Bounds.Height - framingWidth, _
                startAngle, sweepAngle)

            ' Closes the opening along the sill between the same two crossings that bound the arc.
            Dim correctedLine As New LineSegment(intersections(0), intersections(1))

            Dim openingPath As New Curves()
            openingPath.Add(correctedEllipse)
            openingPath.Add(correctedLine)

            'create dlos
            If componentInfo.DLOInfoCollection.Count = 1 Then
                'one opening in center
                Dim info As DrawingElementInfo.DLOInfo = _
                    componentInfo.DLOInfoCollection.Item(DLO.DLOPosition.Center)

                ' Chosen when the info collection holds exactly one entry, whatever dloPositions
                ' contains. The Center DLO gets the inset Bounds as its box and the arc-plus-sill
                ' path as its shape.
                Me.dloList.Add(DrawingElement.CreateDLO( _
                    DLO.DLOType.Ellipse, _
                    RectangleF.Inflate(Bounds, -framingWidth, -framingWidth), _
                    openingPath, _
                    info))

            Else
                'two openings
                Dim leftOpening As EllipseSegment = Me.CreateClippedEllipse( _
                        correctedEllipse, _
                        correctedEllipse.Center.X - correctedEllipse.RadiusA, correctedEllipse.Center.X - 0.5R * correctedEllipse.RadiusA)
                Debug.Assert(False)
            End If
        End Sub

        Private Function CreateClippedEllipse( _
            ByVal sourceEllipse As EllipseSegment, _
            ByVal leftBorder As Double, _
            ByVal rightBorder As Double) As EllipseSegment

            ' Find intersections with the right border
            Dim borderLine As New LineSegment( _
            rightBorder, sourceEllipse.Center.Y - sourceEllipse.RadiusB, _
            rightBorder, sourceEllipse.Center.Y + sourceEllipse.RadiusB)

            Dim intersections() As PointF = sourceEllipse.IntersectsLine(borderLine)
            Debug.Assert(Not intersections Is Nothing)

            Dim ua, ub As Double

        End Function

        ''' <summary>
        ''' Outer outline: an ellipse segment built without angles, centered on the bottom midpoint,
        ''' with semi-axes of half the width and the full height, followed by the base line from
        ''' Left to Right. For Bounds 0..100 by 0..50, the center is (50,0) and both semi-axes are
        ''' 50.
        ''' </summary>
        Private Sub CreateOutline(ByRef componentInfo As DrawingElementInfo.ComponentInfo)
            Me.drawingPath = New Curves()
            Dim center As New PointF(0.5R * (Me.Bounds.Left + Me.Bounds.Right), Me.Bounds.Bottom)
            With Me.drawingPath
                .Add(New EllipseSegment(center, 0.5R * Me.Bounds.Width, Me.Bounds.Height))
                .Add(New LineSegment(Me.Bounds.Left, Me.Bounds.Bottom, Me.Bounds.Right, Me.Bounds.Bottom))
            End With
        End Sub

        ''' <summary>
        ''' Builds the outline before the list. CreateOpenings reads Bounds only and adds to
        ''' dloList, so the list must exist before a subclass calls it.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Me.CreateOutline(componentInfo)
            Me.dloList = New ComponentCollection
        End Sub

#End Region

    End Class

    ''' <summary>
    ''' Tag value matches the thisDrawingType constant that Initialize asserts.
    ''' </summary>
    <DrawingTypeAttribute(DrawingType.Ellipse1W)> _
    Friend NotInheritable Class Ellipse1W
        Inherits Ellipse

#Region " Declarations "

        Private Const thisDrawingType As DrawingType = DrawingType.Ellipse1W

#End Region

#Region " Constructors "

        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            Me.Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal X As Double, ByVal Y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(X, Y, componentInfo)
            Me.Initialize(componentInfo)
        End Sub

#End Region

#Region " Private Methods "

        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = thisDrawingType)
            Me.CreateOpenings(componentInfo, New DLO.DLOPosition() {DLO.DLOPosition.Center})
        End Sub

#End Region

    End Class

    <DrawingTypeAttribute(DrawingType.Ellipse2W)> _
    Friend NotInheritable Class Ellipse2W
        Inherits Ellipse

#Region " Declarations "

        Private Const thisDrawingType As DrawingType = DrawingType.Ellipse2W

#End Region

#Region " Constructors "

        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            Me.Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal X As Double, ByVal Y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(X, Y, componentInfo)
            Me.Initialize(componentInfo)
        End Sub

#End Region

#Region " Private Methods "

        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = thisDrawingType)
            ' Requests the Left and Right positions. CreateOpenings picks its branch from the
            ' number of DLOInfo entries, not from this array.
            Me.CreateOpenings(componentInfo, New DLO.DLOPosition() {DLO.DLOPosition.Left, DLO.DLOPosition.Right})
        End Sub

#End Region

    End Class

    ''' <summary>
    ''' Marks each concrete component class with the DrawingType it renders, and may be applied only
    ''' to classes. Each tagged class here also keeps the same value in thisDrawingType for its
    ''' constructor assertion.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Class)> _
    Friend NotInheritable Class DrawingTypeAttribute
        Inherits Attribute

        Private myDrawingType As DrawingType
        Public Sub New(ByVal drawingType As DrawingType)
            MyBase.New()
            myDrawingType = drawingType
        End Sub

        Public ReadOnly Property DrawingType() As DrawingType
            Get
                Return myDrawingType
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Five-sided outline with one top corner cut off by a diagonal. A horizontal mullion splits it
    ''' into a polygonal top opening and two rectangular bottom openings side by side.
    ''' </summary>
    <DrawingTypeAttribute(DrawingType.ClippedCorner2H1W2W)> _
    Friend NotInheritable Class ClippedCorner2H1W2W
        Inherits Component

        Private Const thisDrawingType As DrawingType = DrawingType.ClippedCorner2H1W2W

#Region " Declarations "

        Private dloList As ComponentCollection
        Private drawingPath As Curves

#End Region

#Region " Constructors "

        Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(componentInfo)
            Me.Initialize(componentInfo)
        End Sub

        Public Sub New(ByVal X As Double, ByVal Y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            MyBase.New(X, Y, componentInfo)
            Me.Initialize(componentInfo)
        End Sub

#End Region

#Region " Public Methods "

        Public Overrides Sub Draw(ByVal Surface As IDraw)
            If Not Me.IsMullComponent Then Surface.SetDrawingExtents(Me.Bounds)

            Dim element As Component
            For Each element In Me.dloList
                element.Draw(Surface)
            Next

            Dim curve As Curve
            For Each curve In Me.drawingPath
                curve.Draw(Surface)
            Next
        End Sub

#End Region

#Region " Private Methods "

        ''' <summary>
        ''' Builds three DLOs from the Top, BottomLeft and BottomRight info entries. The mullion's
        ''' center line sits at Bottom + bottomLeftInfo.OpeningHeight, so the BottomLeft height
        ''' places the mullion for both bottom openings and for the top opening.
        ''' </summary>
        Private Sub CreateOpenings(ByVal componentInfo As DrawingElementInfo.ComponentInfo, ByVal dloPositions() As DLO.DLOPosition)
            Dim outsideInfo As DrawingElementInfo.DLOInfo
            Dim bottomLeftInfo As DrawingElementInfo.DLOInfo
            Dim bottomRightInfo As DrawingElementInfo.DLOInfo
            Dim dloRect As RectangleF

            Dim framingWidth As Double = componentInfo.FramingWidth
            Dim mullionWidth As Double = componentInfo.MullionWidth

            'get dlo information
            outsideInfo = componentInfo.DLOInfoCollection.Item(DLO.DLOPosition.Top)
            bottomLeftInfo = componentInfo.DLOInfoCollection.Item(DLO.DLOPosition.BottomLeft)
            bottomRightInfo = componentInfo.DLOInfoCollection.Item(DLO.DLOPosition.BottomRight)

            'calculate drawing points
            Dim shoulderHeight As Double = componentInfo.ShoulderHeight
            ' An upper bound of 4 gives five points. The inner polygon mirrors the outline with
            ' each vertex pulled inward by framingWidth, and its bottom two vertices are lifted to
            ' the mullion's top edge.
            Dim drawingPoints(4) As PointF
            ' Left orientation cuts the top-left corner, with a diagonal from the left shoulder to
            ' ShoulderWidth short of Right. Any other orientation cuts the top-right corner.
            If componentInfo.HorizontalOrientation = HorizontalOrientation.Left Then
                drawingPoints(0) = New PointF(Me.Bounds.Left + framingWidth, Me.Bounds.Bottom + bottomLeftInfo.OpeningHeight + mullionWidth / 2.0R)
                drawingPoints(1) = New PointF(Me.Bounds.Left + framingWidth, Me.Bounds.Bottom + shoulderHeight - framingWidth)
                drawingPoints(2) = New PointF(Me.Bounds.Right - componentInfo.ShoulderWidth + framingWidth, Me.Bounds.Top - framingWidth)
                drawingPoints(3) = New PointF(Me.Bounds.Right - framingWidth, Me.Bounds.Top - framingWidth)
                drawingPoints(4) = New PointF(Me.Bounds.Right - framingWidth, Me.Bounds.Bottom + bottomLeftInfo.OpeningHeight + mullionWidth / 2.0R)
            Else
                drawingPoints(0) = New PointF(Me.Bounds.Left + framingWidth, Me.Bounds.Bottom + bottomLeftInfo.OpeningHeight + mullionWidth / 2.0R)
                drawingPoints(1) = New PointF(Me.Bounds.Left + framingWidth, Me.Bounds.Top - framingWidth)
                drawingPoints(2) = New PointF(Me.Bounds.Left + componentInfo.ShoulderWidth - framingWidth, Me.Bounds.Top - framingWidth)
                drawingPoints(3) = New PointF(Me.Bounds.Right - framingWidth, Me.Bounds.Bottom + shoulderHeight - framingWidth)
                drawingPoints(4) = New PointF(Me.Bounds.Right - framingWidth, Me.Bounds.Bottom + bottomLeftInfo.OpeningHeight + mullionWidth / 2.0R)
            End If

            'create outline rect
            Dim outlineRect As New RectangleF( _
                drawingPoints(0).X, drawingPoints(0).Y, _
                Me.Bounds.Width - framingWidth * 2.0R, Me.Bounds.Top - framingWidth - Me.Bounds.Bottom - bottomLeftInfo.OpeningHeight - mullionWidth / 2.0R)

            ' create outside area dlo
            Me.dloList.Add(DrawingElement.CreateDLO( _
                DLO.DLOType.Polygon, _
                outlineRect, _
                Figure.CreatePolygon(drawingPoints), _
                outsideInfo))

            ' create bottom left area dlo
            dloRect = New RectangleF( _
                Me.Bounds.Left + framingWidth, Me.Bounds.Bottom + framingWidth, _
                bottomLeftInfo.OpeningWidth - framingWidth - mullionWidth / 2.0R, bottomLeftInfo.OpeningHeight - framingWidth - mullionWidth / 2.0R)
            ' Example: Bounds 0..100 by 0..120, framingWidth 2, mullionWidth 4, BottomLeft opening
            ' 50 by 60. The top DLO box starts at (2, 62) with height 56, reaching 118. This
            ' bottom-left box is (2, 2), sized 46 by 56, so it ends at 58, half a mullion below
            ' the center line at 60.
            Me.dloList.Add(DrawingElement.CreateDLO( _
                DLO.DLOType.Rectangle, _
                dloRect, _
                bottomLeftInfo))

            ' create bottom right area dlo
            dloRect = New RectangleF( _
                Me.Bounds.Left + framingWidth + dloRect.Width + mullionWidth, Me.Bounds.Bottom + framingWidth, _
                bottomRightInfo.OpeningWidth - framingWidth - mullionWidth / 2.0R, bottomRightInfo.OpeningHeight - framingWidth - mullionWidth / 2.0R)
            ' Starts after the bottom-left box plus a full mullionWidth, so with the numbers above
            ' it begins at x = 52. Its size comes from bottomRightInfo, less framingWidth and half
            ' the mullion.
            Me.dloList.Add(DrawingElement.CreateDLO( _
                DLO.DLOType.Rectangle, _
                dloRect, _
                bottomRightInfo))
        End Sub

        ''' <summary>
        ''' Points start at bottom-left and go up the left side. The cut side's shoulder sits
        ''' shoulderHeight above Bottom, and the diagonal meets Top ShoulderWidth in from the
        ''' opposite side. For Left orientation, Bounds 0..100 by 0..120, shoulderHeight 80 and
        ''' ShoulderWidth 30, the points are (0,0), (0,80), (70,120), (100,120) and (100,0).
        ''' </summary>
        Private Sub CreateOutline(ByRef componentInfo As DrawingElementInfo.ComponentInfo)
            Dim shoulderHeight As Double = componentInfo.ShoulderHeight

            ' Create outline based on the height, width, and shoulder height
            Dim drawingPoints(4) As PointF
            If componentInfo.HorizontalOrientation = HorizontalOrientation.Left Then
                drawingPoints(0) = New PointF(Me.Bounds.Left, Me.Bounds.Bottom)
                drawingPoints(1) = New PointF(Me.Bounds.Left, Me.Bounds.Bottom + shoulderHeight)
                drawingPoints(2) = New PointF(Me.Bounds.Right - componentInfo.ShoulderWidth, Me.Bounds.Top)
                drawingPoints(3) = New PointF(Me.Bounds.Right, Me.Bounds.Top)
                drawingPoints(4) = New PointF(Me.Bounds.Right, Me.Bounds.Bottom)
            Else
                drawingPoints(0) = New PointF(Me.Bounds.Left, Me.Bounds.Bottom)
                drawingPoints(1) = New PointF(Me.Bounds.Left, Me.Bounds.Top)
                drawingPoints(2) = New PointF(Me.Bounds.Left + componentInfo.ShoulderWidth, Me.Bounds.Top)
                drawingPoints(3) = New PointF(Me.Bounds.Right, Me.Bounds.Bottom + shoulderHeight)
                drawingPoints(4) = New PointF(Me.Bounds.Right, Me.Bounds.Bottom)
            End If
            Me.drawingPath = Figure.CreatePolygon(drawingPoints)
        End Sub

        ''' <summary>
        ''' Asserts the tag, then builds the outline, the empty list and the openings in that order.
        ''' CreateOpenings adds to dloList, so the list must exist before it runs.
        ''' </summary>
        Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
            Debug.Assert(componentInfo.DrawingType = thisDrawingType)
            Me.CreateOutline(componentInfo)
            Me.dloList = New ComponentCollection
            Me.CreateOpenings(componentInfo, New DLO.DLOPosition() _
                {DLO.DLOPosition.Top, DLO.DLOPosition.BottomLeft, DLO.DLOPosition.BottomRight})
        End Sub

#End Region

    End Class

End Namespace
