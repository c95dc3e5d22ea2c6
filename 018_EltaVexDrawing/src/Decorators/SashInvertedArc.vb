' Builds an inverted-arc sash outline inset by the sash width from the decorated component's
' outline, and draws it over that component. The constructor runs the base constructor and then
' CreateSash, which offsets the two arcs and two lines of the inherited outline by the sash width.
' It intersects them to get four corners and stores a closed path of arc, line, arc and line in
' m_drawingPath. DLOCurves returns that path, so anything that reads it gets the inset outline.
#Region " Option Settings "

Option Strict On
Option Explicit On

#End Region

Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.DrawingElements

Namespace Decorators
''' <summary>
''' Decorator whose drawing path is the inner inverted-arc outline built from DLOInfo.SashWidth.
''' </summary>
Friend Class SashInvertedArc
    Inherits EltaVex.Drawing.Decorators.Sash

#Region " Variables "

    ''' <summary>
    ''' CreateSash replaces this initial list.
    ''' </summary>
    Private m_drawingPath As New List(Of Curve)

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Default constructor.
    ''' </summary>
    ''' <param name="innerComponent">The Component being decorated.</param>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' </history>
    Public Sub New(ByVal innerComponent As DecoratorComponent)
        ' Bounds and MyBase.DLOCurves are read by CreateSash, so the base constructor must come
        ' first.
        MyBase.new(innerComponent)
        'Create the Sash "inverted arc" path.
        CreateSash(innerComponent.DLOInfo)
    End Sub

#End Region

#Region " Implements Component "

    ''' <summary>
    ''' Draw the SashInvertedArc.
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' </history>
    Public Overrides Sub Draw(ByVal surface As IDraw)
        ' =========================
        Me.Component.Draw(surface)
        ' The inner component is drawn first and the sash path over it.
        For Each curve As Curve In Me.m_drawingPath
            curve.Draw(surface)
        Next
        ' =========================

    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Gets the DLOCurves of the SashInvertedArc.
    ''' </summary>
    ''' <remarks>
    ''' The bounds of the Sash not including the SashWidth decorations.  Nor 
    ''' extends to the exterior of the DLO.
    ''' </remarks>
    ''' <history>
    ''' </history>
    Protected Friend Overrides ReadOnly Property DLOCurves() As List(Of Curve)
        Get
            'Return the 'inverted arc' path.
            Return Me.m_drawingPath
        End Get
    End Property

#End Region

#Region " Other Methods "

    ''' <summary>
    ''' Expects the inherited outline as arc, line, arc, line; any other curve type at these indexes
    ''' makes DirectCast throw.
    ''' </summary>
    Private Sub CreateSash(ByVal dloInfo As DLOInfo)
        Dim sashPath As List(Of Curve) = MyBase.DLOCurves

        Dim leftCircle As CircleSegment = DirectCast(sashPath(0), CircleSegment)
        Dim rightCircle As CircleSegment = DirectCast(sashPath(2), CircleSegment)

        Dim leftInnerCircle As New CircleSegment(leftCircle.Center, leftCircle.Radius - dloInfo.SashWidth)
        ' The two radii are offset in opposite directions: the left one shrinks by SashWidth and
        ' the right one grows by it. With radius 100 and SashWidth 5, the left arc becomes 95 and
        ' the right arc 105.
        Dim rightInnerCircle As New CircleSegment(rightCircle.Center, rightCircle.Radius + dloInfo.SashWidth)

        Dim frameCenter As New PointF(Me.Bounds.X + Me.Bounds.Width / 2, Me.Bounds.Y + Me.Bounds.Height / 2)

        Dim rightLine As LineSegment = DirectCast(sashPath(3), LineSegment)
        Dim leftLine As LineSegment = DirectCast(sashPath(1), LineSegment)

        ' Rebuilds each inner circle as a segment between its first intersections with the two
        ' original lines, keeping its radius.
        leftInnerCircle = New CircleSegment(Calc.LineCircleSegmentIntersection(rightLine, leftInnerCircle, True)(0), Calc.LineCircleSegmentIntersection(leftLine, leftInnerCircle, True)(0), leftInnerCircle.Radius, True)
        rightInnerCircle = New CircleSegment(Calc.LineCircleSegmentIntersection(rightLine, rightInnerCircle, True)(0), Calc.LineCircleSegmentIntersection(leftLine, rightInnerCircle, True)(0), rightInnerCircle.Radius, True)

        ' The lines are moved parallel by SashWidth toward the frame centre and passed to
        ' ExtendLine with 50 before they are intersected.
        Dim rightParallelLine As LineSegment = Calc.ExtendLine(Calc.LineParallelPointDistance(rightLine, frameCenter, dloInfo.SashWidth), 50)
        Dim leftParallelLine As LineSegment = Calc.ExtendLine(Calc.LineParallelPointDistance(leftLine, frameCenter, dloInfo.SashWidth), 50)

        ' Upper bound 3, so four corner points.
        Dim innerFrame(3) As PointF

        ' LeftPoint and RightPoint choose one of the two possible line and circle intersections
        ' for each corner.
        innerFrame(0) = Calc.LeftPoint(Calc.LineCircleSegmentIntersection(rightParallelLine, leftInnerCircle, True))
        innerFrame(1) = Calc.RightPoint(Calc.LineCircleSegmentIntersection(leftParallelLine, leftInnerCircle, True))

        innerFrame(2) = Calc.RightPoint(Calc.LineCircleSegmentIntersection(leftParallelLine, rightInnerCircle, True))
        innerFrame(3) = Calc.LeftPoint(Calc.LineCircleSegmentIntersection(rightParallelLine, rightInnerCircle, True))

        ' The path is closed: arc from 0 to 1, line to 2, arc to 3, line back to 0.
        Me.m_drawingPath = New List(Of Curve)(New Curve() {New CircleSegment(innerFrame(0), innerFrame(1), leftInnerCircle.Radius, True), _
                                                           New LineSegment(innerFrame(1), innerFrame(2)), _
                                                           New CircleSegment(innerFrame(2), innerFrame(3), rightInnerCircle.Radius, True), _
                                                           New LineSegment(innerFrame(3), innerFrame(0))})
    End Sub

#End Region

End Class
End Namespace
