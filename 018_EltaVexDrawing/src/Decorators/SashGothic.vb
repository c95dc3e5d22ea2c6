' Builds a gothic (pointed) sash outline inset by the sash width from the decorated component's
' outline, and draws it over that component. The constructor runs the base constructor first and
' then CreateSash, which reads the inherited outline and Bounds. CreateSash offsets each piece of
' the outline inward, intersects the offset pieces to get five corner points, and stores a closed
' five-curve path in m_drawingPath. DLOCurves returns that inset path instead of the inherited
' one.
#Region " Option Settings "

Option Strict On
Option Explicit On

#End Region

Imports EltaVex.Drawing.Geometry
Imports EltaVex.Drawing.DrawingElementInfo
Imports EltaVex.Drawing.DrawingElements

Namespace Decorators
''' <summary>
''' Decorator whose drawing path is the inner gothic outline built from DLOInfo.SashWidth.
''' </summary>
Friend Class SashGothic
    Inherits EltaVex.Drawing.Decorators.Sash

#Region " Variables "

    ''' <summary>
    ''' CreateSash replaces this list, so the initial empty list is not what Draw or DLOCurves
    ''' return.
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
        ' Must run before CreateSash because CreateSash reads Bounds and MyBase.DLOCurves.
        MyBase.new(innerComponent)
        'Create the Sash "gothic" path.
        CreateSash(innerComponent.DLOInfo)
    End Sub

#End Region

#Region " Implements Component "

    ''' <summary>
    ''' Draw the SashGothic.
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' <history>
    ''' </history>
    Public Overrides Sub Draw(ByVal surface As IDraw)
        ' =========================
        Me.Component.Draw(surface)
        ' The inner component is drawn first, so the sash path is drawn over it.
        For Each curve As Curve In Me.m_drawingPath
            curve.Draw(surface)
        Next
        ' =========================

    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Gets the DLOCurves of the SashGothic.
    ''' </summary>
    ''' <remarks>
    ''' The bounds of the Sash not including the SashWidth decorations.  Nor 
    ''' extends to the exterior of the DLO.
    ''' </remarks>
    ''' <history>
    ''' </history>
    Protected Friend Overrides ReadOnly Property DLOCurves() As List(Of Curve)
        Get
            'Return the 'gothic' path.
            Return Me.m_drawingPath
        End Get
    End Property

#End Region

#Region " Other Methods "

    ''' <summary>
    ''' Expects the inherited outline in this order: left arc, right arc, right side line, bottom
    ''' line, left side line. A different shape makes the DirectCast calls throw
    ''' InvalidCastException.
    ''' </summary>
    Private Sub CreateSash(ByVal dloInfo As DLOInfo)
        ' MyBase reads the undecorated outline, not this class's override, which would return the
        ' path being built.
        Dim sashPath As List(Of Curve) = MyBase.DLOCurves

        Dim leftCircle As CircleSegment = DirectCast(sashPath(0), CircleSegment)
        Dim rightCircle As CircleSegment = DirectCast(sashPath(1), CircleSegment)

        ' The inner arcs keep the outer centres, so each is concentric and SashWidth closer in.
        Dim leftInnerCircle As New CircleSegment(leftCircle.Center, leftCircle.Radius - dloInfo.SashWidth)
        Dim rightInnerCircle As New CircleSegment(rightCircle.Center, rightCircle.Radius - dloInfo.SashWidth)

        Dim frameCenter As New PointF(Me.Bounds.X + Me.Bounds.Width / 2, Me.Bounds.Y + Me.Bounds.Height / 2)

        Dim leftAngleLine As LineSegment = DirectCast(sashPath(4), LineSegment)
        Dim rightAngleLine As LineSegment = DirectCast(sashPath(2), LineSegment)
        Dim bottomLine As LineSegment = DirectCast(sashPath(3), LineSegment)

        ' Each line is moved parallel by SashWidth toward the frame centre, then passed through
        ' ExtendLine with 50.
        leftAngleLine = Calc.ExtendLine(Calc.LineParallelPointDistance(leftAngleLine, frameCenter, dloInfo.SashWidth), 50)
        rightAngleLine = Calc.ExtendLine(Calc.LineParallelPointDistance(rightAngleLine, frameCenter, dloInfo.SashWidth), 50)
        bottomLine = Calc.ExtendLine(Calc.LineParallelPointDistance(bottomLine, frameCenter, dloInfo.SashWidth), 50)

        ' Upper bound 4, so five points: left shoulder, apex, right shoulder, bottom-right,
        ' bottom-left.
        Dim innerFrame(4) As PointF
        innerFrame(0) = Calc.TopPoint(Calc.LineCircleSegmentIntersection(leftAngleLine, leftInnerCircle, True))
        ' The apex is the top point where the two inner circles meet.
        innerFrame(1) = Calc.TopPoint(Calc.CircleCircleIntersection(leftInnerCircle, rightInnerCircle))
        innerFrame(2) = Calc.TopPoint(Calc.LineCircleSegmentIntersection(rightAngleLine, rightInnerCircle, True))
        innerFrame(3) = Calc.LineLineIntersection(rightAngleLine, bottomLine, True)
        innerFrame(4) = Calc.LineLineIntersection(leftAngleLine, bottomLine, True)

        ' The path is closed, ending at innerFrame(0), and it keeps the input's order: left arc,
        ' right arc, right side, bottom, left side.
        Me.m_drawingPath = New List(Of Curve)(New Curve() {New CircleSegment(innerFrame(0), innerFrame(1), leftInnerCircle.Radius, True), _
                                                           New CircleSegment(innerFrame(1), innerFrame(2), rightInnerCircle.Radius, True), _
                                                           New LineSegment(innerFrame(2), innerFrame(3)), _
                                                           New LineSegment(innerFrame(3), innerFrame(4)), _
                                                           New LineSegment(innerFrame(4), innerFrame(0))})
    End Sub

#End Region

End Class
End Namespace
