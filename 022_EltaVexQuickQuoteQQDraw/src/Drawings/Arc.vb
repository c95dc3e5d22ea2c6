' Builds and draws arch-shaped window components: a circular arc closed by a straight chord,
' divided into one to four openings by vertical mullions. The base constructor runs first,
' computing the outline into drawingPath and creating an empty dloList. Each concrete subclass
' then fills dloList through CreateOpenings or CreateOpeningsDown, chosen by the vertical
' orientation. Both methods shrink the arc by the framing width, cut it with vertical edges placed
' from the opening widths, and turn each region into an ArcExtended opening. Draw paints those
' openings and then the outline over them.
Imports System.Runtime.InteropServices

Namespace Drawings
<Guid("1F894BF4-BD38-453D-A4EB-9AA0CAABEE6B"), _
 ClassInterface(ClassInterfaceType.AutoDual)> _
Public MustInherit Class Arc
    Inherits DrawingElements.Component

    ''' <summary>
    ''' Openings added by CreateOpenings or CreateOpeningsDown. Initialize creates it empty, so Draw
    ''' can iterate it before any opening exists.
    ''' </summary>
    Private dloList As DrawingElements.ComponentCollection
    ''' <summary>
    ''' Closed outline set by CreateOutline: element 0 is the arc and element 1 the closing chord.
    ''' The opening methods read element 0 as the circle segment, so this order must be kept.
    ''' </summary>
    Private drawingPath As Geometry.Curves

#Region "Constructor"
    ''' <summary>
    ''' Both constructors let the base class set the bounds first, because CreateOutline derives
    ''' every outline point from Me.Bounds.
    ''' </summary>
    Protected Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
        MyBase.New(componentInfo)
        Initialize(componentInfo)
    End Sub

    Protected Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
        MyBase.New(x, y, componentInfo)
        Initialize(componentInfo)
    End Sub
#End Region

    ''' <summary>
    ''' Extents are set only when IsMullComponent is false. Openings are drawn before the outline so
    ''' the frame lines lie on top of them.
    ''' </summary>
    Public Overrides Sub Draw(ByVal Surface As IDraw)
        If Not Me.IsMullComponent Then
            Surface.SetDrawingExtents(Me.Bounds)
        End If

        For Each obj As DrawingElements.Component In dloList
            obj.Draw(Surface)
        Next obj
        For Each crv As Geometry.Curve In drawingPath
            crv.Draw(Surface)
        Next crv
    End Sub

    ''' <summary>
    ''' Splits an upward arch into openings: insets arc and chord by the framing width, places
    ''' vertical mullion edges from the opening widths, clips them at the inner arc and builds one
    ''' closed region per opening. dloPositions gives, left to right, the DLOInfoCollection key of
    ''' each opening and needs at least as many entries as that collection.
    ''' </summary>
    Protected Sub CreateOpenings(ByVal componentInfo As DrawingElementInfo.ComponentInfo, ByVal dloPositions As DLO.DLOPosition())
        Dim net As Double = componentInfo.FramingWidth
        Dim mull As Double = componentInfo.MullionWidth
        Dim cs As Geometry.CircleSegment = drawingPath(0)
        Dim csInner As New Geometry.CircleSegment(cs.Center, cs.Radius - net)
        Dim y As Double = Me.Bounds.Bottom + net
        Dim ls As New Geometry.LineSegment(Me.Bounds.Left, y, Me.Bounds.Right, y)
        ' The line at y meets the inner arc at the chord's two ends. For example, bounds 100 wide
        ' and 50 high give a circle of radius 50 through (0,0) and (100,0). With framing 2 the
        ' inner radius is 48, so y = 2 meets it at x = 50 ± √(48² − 2²), about 2.04 and 97.96.
        Dim p() As Geometry.PointF = Geometry.Calc.LineCircleSegmentIntersection(ls, csInner, True, True)
        Dim tmp As Geometry.PointF
        ' Puts the left end in p(0), since the first opening starts there and the last ends at
        ' p(1).
        If p(0).X > p(1).X Then
            tmp = p(0)
            p(0) = p(1)
            p(1) = tmp
        End If

        ' mullLineL(i) and mullLineR(i) are the left and right edges of opening i, sized from
        ' DLOInfoCollection.Count.
        Dim mullLineL(componentInfo.DLOInfoCollection.Count - 1) As Geometry.LineSegment
        Dim mullLineR(componentInfo.DLOInfoCollection.Count - 1) As Geometry.LineSegment

        ' The first opening has no mullion on its left, so its left edge collapses to the point
        ' p(0); the last opening's right edge likewise collapses to p(1).
        mullLineL(0) = New Geometry.LineSegment(p(0), p(0))
        ' Widths accumulate from the outer left edge of the bounds, not from the inset frame line.
        Dim xSum As Double = Me.Bounds.Left
        ' xSum is the running sum of opening widths and marks each mullion centreline; each edge
        ' sits half a mullion away. Widths 30 and 30 with mullion 2 give edges 29 and 31 from the left.
        For i As Integer = 0 To componentInfo.DLOInfoCollection.Count - 2
            xSum += componentInfo.DLOInfoCollection.Item(dloPositions(i)).OpeningWidth
            mullLineL(i + 1) = New Geometry.LineSegment(xSum + 0.5 * mull, y, xSum + 0.5 * mull, Me.Bounds.Top)
            mullLineR(i) = New Geometry.LineSegment(xSum - 0.5 * mull, y, xSum - 0.5 * mull, Me.Bounds.Top)
        Next
        mullLineR(componentInfo.DLOInfoCollection.Count - 1) = New Geometry.LineSegment(p(1), p(1))
        ' Moves the top end of each mullion edge from Bounds.Top down onto the inner arc; the
        ' collapsed edges are skipped because they already lie on it.
        For i As Integer = 0 To mullLineL.Length - 1
            If i > 0 Then
                mullLineL(i).P1 = Geometry.Calc.LineCircleSegmentIntersection(mullLineL(i), csInner, True, False)(0)
            End If
            If i < mullLineL.Length - 1 Then
                mullLineR(i).P1 = Geometry.Calc.LineCircleSegmentIntersection(mullLineR(i), csInner, True, False)(0)
            End If
        Next i

        For i As Integer = 0 To mullLineL.Length - 1
            ' Corners in order: top-left and top-right on the arc, bottom-right and bottom-left on
            ' the chord.
            Dim pi() As Geometry.PointF = {mullLineL(i).P1, mullLineR(i).P1, mullLineR(i).P0, mullLineL(i).P0}
            Dim crvs As New Geometry.Curves
            ' With one opening both edges are points, so the arc from p(0) to p(1) plus the chord
            ' back closes the shape.
            If mullLineL.Length - 1 = 0 Then
                Dim iCrvsParts(1) As Geometry.Curve
                iCrvsParts(0) = New Geometry.CircleSegment(pi(0), pi(1), csInner.Radius, True)
                iCrvsParts(1) = New Geometry.LineSegment(pi(2), pi(3))
                crvs = New Geometry.Curves(iCrvsParts)
            Else
                ' Arc, right edge, bottom, left edge. For the first and last openings one side
                ' joins two equal points and has zero length.
                Dim iCrvsParts(3) As Geometry.Curve
                iCrvsParts(0) = New Geometry.CircleSegment(pi(0), pi(1), csInner.Radius, True)
                iCrvsParts(1) = New Geometry.LineSegment(pi(1), pi(2))
                iCrvsParts(2) = New Geometry.LineSegment(pi(2), pi(3))
                iCrvsParts(3) = New Geometry.LineSegment(pi(3), pi(0))
                crvs = New Geometry.Curves(iCrvsParts)
            End If
            Dim info As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection.Item(dloPositions(i))
            ' Each opening gets the frame-inset rectangle of the whole arch as its bounds.
            Me.dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.ArcExtended, _
                                                    Geometry.RectangleF.Inflate(Me.Bounds, -net, -net), _
                                                    crvs, info))
        Next
    End Sub

    ''' <summary>
    ''' Mirror of CreateOpenings for an arch bulging downward: the chord is inset below the top edge
    ''' and mullion edges run up from the bottom, clipped at their lower end. Unlike CreateOpenings,
    ''' each opening gets its own bounding rectangle.
    ''' </summary>
    Protected Sub CreateOpeningsDown(ByVal componentInfo As DrawingElementInfo.ComponentInfo, ByVal dloPositions As DLO.DLOPosition())
        Dim net As Double = componentInfo.FramingWidth
        Dim mull As Double = componentInfo.MullionWidth
        Dim cs As Geometry.CircleSegment = drawingPath(0)
        Dim csInner As New Geometry.CircleSegment(cs.Center, cs.Radius - net)
        Dim y As Double = Me.Bounds.Top - net
        Dim ls As New Geometry.LineSegment(Me.Bounds.Left, y, Me.Bounds.Right, y)
        Dim p() As Geometry.PointF = Geometry.Calc.LineCircleSegmentIntersection(ls, csInner, True, True)
        Dim tmp As Geometry.PointF
        If p(0).X > p(1).X Then
            tmp = p(0)
            p(0) = p(1)
            p(1) = tmp
        End If

        Dim mullLineL(componentInfo.DLOInfoCollection.Count - 1) As Geometry.LineSegment
        Dim mullLineR(componentInfo.DLOInfoCollection.Count - 1) As Geometry.LineSegment

        mullLineL(0) = New Geometry.LineSegment(p(0), p(0))
        Dim xSum As Double = Me.Bounds.Left
        For i As Integer = 0 To componentInfo.DLOInfoCollection.Count - 2
            xSum += componentInfo.DLOInfoCollection.Item(dloPositions(i)).OpeningWidth
            mullLineL(i + 1) = New Geometry.LineSegment(xSum + 0.5 * mull, Me.Bounds.Bottom, xSum + 0.5 * mull, y)
            mullLineR(i) = New Geometry.LineSegment(xSum - 0.5 * mull, Me.Bounds.Bottom, xSum - 0.5 * mull, y)
        Next
        mullLineR(componentInfo.DLOInfoCollection.Count - 1) = New Geometry.LineSegment(p(1), p(1))
        ' Clipping sets P0 here, so in pi the chord corners are pi(0) and pi(1) and the arc
        ' corners pi(2) and pi(3).
        For i As Integer = 0 To mullLineL.Length - 1
            If i > 0 Then
                mullLineL(i).P0 = Geometry.Calc.LineCircleSegmentIntersection(mullLineL(i), csInner, True, False)(0)
            End If
            If i < mullLineL.Length - 1 Then
                mullLineR(i).P0 = Geometry.Calc.LineCircleSegmentIntersection(mullLineR(i), csInner, True, False)(0)
            End If
        Next i

        ' Every rectangle starts one framing width above the bottom and spans the inner height;
        ' only x and width vary per opening.
        Dim x, wid, ht, y1 As Double
        For i As Integer = 0 To mullLineL.Length - 1
            Dim pi() As Geometry.PointF = {mullLineL(i).P1, mullLineR(i).P1, mullLineR(i).P0, mullLineL(i).P0}
            Dim crvs As New Geometry.Curves
            If mullLineL.Length - 1 = 0 Then
                Dim iCrvsParts(1) As Geometry.Curve
                iCrvsParts(0) = New Geometry.CircleSegment(pi(0), pi(1), csInner.Radius, False)
                iCrvsParts(1) = New Geometry.LineSegment(pi(2), pi(3))
                crvs = New Geometry.Curves(iCrvsParts)
                x = Me.Bounds.Left + net
                y1 = Me.Bounds.Bottom + net
                wid = pi(1).X - pi(0).X
                ht = Me.Bounds.Height - 2 * net
            Else
                ' The left edge is the point p(0), so the shape is the arc from p(0) to the right
                ' edge's arc point, that edge up to the chord, and the chord back.
                If i = 0 Then
                    Dim iCrvsParts(2) As Geometry.Curve
                    iCrvsParts(0) = New Geometry.CircleSegment(pi(0), pi(2), csInner.Radius, False)
                    iCrvsParts(1) = New Geometry.LineSegment(pi(2), pi(1))
                    iCrvsParts(2) = New Geometry.LineSegment(pi(1), pi(0))
                    crvs = New Geometry.Curves(iCrvsParts)
                    x = pi(0).X
                    y1 = Me.Bounds.Bottom + net
                    wid = pi(2).X - pi(0).X
                    ht = Me.Bounds.Height - 2 * net
                Else
                    ' Inner openings have four sides and x is taken at the bottom-left corner.
                    ' Mullion centres at 30 and 60 with mullion 2 give corners at 31 and 59, so
                    ' the rectangle starts at 31 and is 28 wide.
                    If i >= 1 And mullLineL.Length >= 2 And i < mullLineL.Length - 1 Then
                        Dim iCrvsParts(3) As Geometry.Curve
                        iCrvsParts(0) = New Geometry.CircleSegment(pi(2), pi(3), csInner.Radius, False)
                        iCrvsParts(1) = New Geometry.LineSegment(pi(1), pi(2))
                        iCrvsParts(2) = New Geometry.LineSegment(pi(0), pi(1))
                        iCrvsParts(3) = New Geometry.LineSegment(pi(3), pi(0))
                        crvs = New Geometry.Curves(iCrvsParts)
                        x = pi(3).X
                        y1 = Me.Bounds.Bottom + net
                        wid = pi(2).X - pi(3).X
                        ht = Me.Bounds.Height - 2 * net
                    Else
                        ' Only the last opening reaches here. Its right edge is the point p(1),
                        ' and its width is measured along the chord from the left edge to p(1).
                        Dim iCrvsParts(2) As Geometry.Curve
                        iCrvsParts(0) = New Geometry.CircleSegment(pi(1), pi(3), csInner.Radius, False)
                        iCrvsParts(1) = New Geometry.LineSegment(pi(3), pi(0))
                        iCrvsParts(2) = New Geometry.LineSegment(pi(0), pi(1))
                        crvs = New Geometry.Curves(iCrvsParts)
                        x = pi(3).X
                        y1 = Me.Bounds.Bottom + net
                        wid = pi(1).X - pi(0).X
                        ht = Me.Bounds.Height - 2 * net
                    End If
                End If
            End If
            Dim info As DrawingElementInfo.DLOInfo = componentInfo.DLOInfoCollection.Item(dloPositions(i))
            Dim r As New Geometry.RectangleF(x, y1, wid, ht)
            Me.dloList.Add(DrawingElement.CreateDLO(DLO.DLOType.ArcExtended, _
                                                    r, _
                                                    crvs, info))
        Next
    End Sub

    ''' <summary>
    ''' Places the chord ends at the two corners and the apex at the horizontal middle. For Down the
    ''' chord lies on Top and the apex on Bottom, otherwise the reverse; sweepDown sets the arc
    ''' direction for each case.
    ''' </summary>
    Private Sub CreateOutline(ByRef componentInfo As DrawingElementInfo.ComponentInfo)
        ' vertical orientation
        Dim sweepDown As Boolean
        Dim p(2) As Geometry.PointF
        If componentInfo.VerticalOrientation = VerticalOrientation.Down Then
            p(0) = New Geometry.PointF(Me.Bounds.Right, Me.Bounds.Top)
            p(1) = New Geometry.PointF(Me.Bounds.Left + Me.Bounds.Width / 2, Me.Bounds.Bottom)
            p(2) = New Geometry.PointF(Me.Bounds.Left, Me.Bounds.Top)
            sweepDown = False
        Else
            p(0) = New Geometry.PointF(Me.Bounds.Left, Me.Bounds.Bottom)
            p(1) = New Geometry.PointF(Me.Bounds.Left + Me.Bounds.Width / 2, Me.Bounds.Top)
            p(2) = New Geometry.PointF(Me.Bounds.Right, Me.Bounds.Bottom)
            sweepDown = True
        End If

        ' Bounds 100 wide and 50 high put the apex 50 from a chord 100 long, giving radius 50 and
        ' a half circle.
        Dim r As Double = Geometry.CircleSegment.RadiusFromPoints(p(0), p(1), p(2))
        Me.drawingPath = New Geometry.Curves(New Geometry.Curve() _
                                             {New Geometry.CircleSegment(p(0), p(2), r, sweepDown), _
                                              New Geometry.LineSegment(p(2), p(0))})
    End Sub

    ''' <summary>
    ''' Runs inside the base constructor, so outline and empty list exist before a subclass calls an
    ''' opening method.
    ''' </summary>
    Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
        CreateOutline(componentInfo)
        dloList = New DrawingElements.ComponentCollection
    End Sub

End Class

''' <summary>
''' Single-opening arch; each ArcNW class runs its own Initialize after the Arc constructor, passing
''' one position per entry in DLOInfoCollection.
''' </summary>
<DrawingTypeAttribute(DrawingType.Arc1W)> _
Friend NotInheritable Class Arc1W
    Inherits Arc

    Private Const thisDrawingType As DrawingType = Drawings.DrawingType.Arc1W

#Region "Constructor"
    Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
        MyBase.New(componentInfo)
        Initialize(componentInfo)
    End Sub

    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
        MyBase.New(x, y, componentInfo)
        Initialize(componentInfo)
    End Sub
#End Region

    Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
        ' Checks the drawing type only in debug builds.
        Debug.Assert(componentInfo.DrawingType = thisDrawingType)
        If componentInfo.VerticalOrientation = VerticalOrientation.Down Then
            Me.CreateOpeningsDown(componentInfo, New DLO.DLOPosition() {DLO.DLOPosition.Center})
        Else
            Me.CreateOpenings(componentInfo, New DLO.DLOPosition() {DLO.DLOPosition.Center})
        End If
    End Sub

End Class

<DrawingTypeAttribute(DrawingType.Arc2W)> _
Friend NotInheritable Class Arc2W
    Inherits Arc

    Private Const thisDrawingType As DrawingType = Drawings.DrawingType.Arc2W

#Region "Constructor"
    Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
        MyBase.New(componentInfo)
        Initialize(componentInfo)
    End Sub

    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
        MyBase.New(x, y, componentInfo)
        Initialize(componentInfo)
    End Sub
#End Region

    Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
        Debug.Assert(componentInfo.DrawingType = thisDrawingType)
        If componentInfo.VerticalOrientation = VerticalOrientation.Down Then
            Me.CreateOpeningsDown(componentInfo, New DLO.DLOPosition() {DLO.DLOPosition.Left, DLO.DLOPosition.Right})
        Else
            Me.CreateOpenings(componentInfo, New DLO.DLOPosition() {DLO.DLOPosition.Left, DLO.DLOPosition.Right})
        End If
    End Sub

End Class

<DrawingTypeAttribute(DrawingType.Arc3W)> _
Friend NotInheritable Class Arc3W
    Inherits Arc

    Private Const thisDrawingType As DrawingType = Drawings.DrawingType.Arc3W

#Region "Constructor"
    Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
        MyBase.New(componentInfo)
        Initialize(componentInfo)
    End Sub

    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
        MyBase.New(x, y, componentInfo)
        Initialize(componentInfo)
    End Sub
#End Region

    Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
        Debug.Assert(componentInfo.DrawingType = thisDrawingType)
        If componentInfo.VerticalOrientation = VerticalOrientation.Down Then
            Me.CreateOpeningsDown(componentInfo, New DLO.DLOPosition() {DLO.DLOPosition.Left, DLO.DLOPosition.Center, DLO.DLOPosition.Right})
        Else
            Me.CreateOpenings(componentInfo, New DLO.DLOPosition() {DLO.DLOPosition.Left, DLO.DLOPosition.Center, DLO.DLOPosition.Right})
        End If
    End Sub

End Class

<DrawingTypeAttribute(DrawingType.Arc4W)> _
Friend NotInheritable Class Arc4W
    Inherits Arc

    Private Const thisDrawingType As DrawingType = Drawings.DrawingType.Arc4W

#Region "Constructor"
    Public Sub New(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
        MyBase.New(componentInfo)
        Initialize(componentInfo)
    End Sub

    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal componentInfo As DrawingElementInfo.ComponentInfo)
        MyBase.New(x, y, componentInfo)
        Initialize(componentInfo)
    End Sub
#End Region

    Private Sub Initialize(ByVal componentInfo As DrawingElementInfo.ComponentInfo)
        Debug.Assert(componentInfo.DrawingType = thisDrawingType)
        If componentInfo.VerticalOrientation = VerticalOrientation.Down Then
            Me.CreateOpeningsDown(componentInfo, New DLO.DLOPosition() {DLO.DLOPosition.Left, DLO.DLOPosition.CenterLeft, _
                                                                        DLO.DLOPosition.CenterRight, DLO.DLOPosition.Right})
        Else
            Me.CreateOpenings(componentInfo, New DLO.DLOPosition() {DLO.DLOPosition.Left, DLO.DLOPosition.CenterLeft, _
                                                                    DLO.DLOPosition.CenterRight, DLO.DLOPosition.Right})
        End If
    End Sub

End Class

End Namespace
