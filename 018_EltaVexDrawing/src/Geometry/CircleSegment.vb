' Models a circular arc as a center, a radius, a start angle and a sweep, all angles in radians,
' and draws it through IDraw in degrees. The constructors build the arc in one of three ways: from
' a center and radius as a full circle starting at angle 0, from two endpoints plus a radius and a
' side, or from three points on the circle. The last two derive their angles through
' ParameterFromPoint, which rounds to 0.01 radian and wraps into [0, 2π). Shared helpers solve the
' circle equation for one coordinate, or find a radius from perpendicular bisectors using Calc.
' Property setters write the fields directly and recompute nothing.
Option Explicit On
Option Strict On

Namespace Geometry
    Friend Class CircleSegment
        Inherits Curve

        Private m_center As PointF
        Private m_radius As Double
        Private m_startAngle As Double
        Private m_sweepAngle As Double
        Private m_belowMidpoint As Boolean

        ''' <summary>
        ''' A full circle of zero radius: the sweep is 2π, starting from angle 0.
        ''' </summary>
        Public Sub New()
            Me.m_center = New PointF()
            Me.m_radius = 0
            Me.m_startAngle = 0
            Me.m_sweepAngle = Math.PI * 2
            Me.m_belowMidpoint = True
        End Sub

        Public Sub New(ByVal center As PointF, ByVal radius As Double)
            MyClass.New(center, radius, True)
        End Sub

        Public Sub New(ByVal center As PointF, ByVal radius As Double, ByVal belowMidPoint As Boolean)

            Me.m_center = center
            Me.m_radius = radius
            Me.m_startAngle = 0
            Me.m_sweepAngle = Math.PI * 2
            Me.m_belowMidpoint = belowMidPoint

        End Sub

        Public Sub New(ByVal x0 As Double, ByVal y0 As Double, ByVal radius As Double, ByVal belowMidPoint As Boolean)

            Me.m_center = New PointF(x0, y0)
            Me.m_radius = radius
            Me.m_startAngle = 0
            Me.m_sweepAngle = Math.PI * 2
            Me.m_belowMidpoint = belowMidPoint

        End Sub

        Public Sub New(ByVal x0 As Double, ByVal y0 As Double, ByVal radius As Double)

            MyClass.New(x0, y0, radius, True)

        End Sub

        ''' <summary>
        ''' The center lies on the chord's perpendicular bisector, at distance sqrt(r² − d²/4) from
        ''' the chord's midpoint. It is found as an offset from p1, and k = Sqrt(4r²/d² − 1) scales
        ''' the half-chord to that distance. Example: p0 = (2, 0), p1 = (0, 0) and r = √2 give d = 2
        ''' and k = 1. The first y is 1, which is above the midpoint, so with centerBelowMidpoint
        ''' True y becomes −1. Then x = (4 − 0)/4 = 1, and the center is (1, −1).
        ''' </summary>
        Public Sub New(ByVal p0 As PointF, ByVal p1 As PointF, ByVal radius As Double, ByVal centerBelowMidpoint As Boolean)

            Dim distance As Double = p0.Distance(p1)
            Dim x, y As Double

            Dim midPointY As Double = LineSegment.Midpoint(p0, p1).Y

            'This should get the X and Y of the center
            Dim delX As Double = p0.X - p1.X
            Dim delY As Double = p0.Y - p1.Y

            ' A radius under half the chord leaves no circle through both points. A radius of
            ' exactly half gives k = 0, which puts the center at the midpoint.
            If (2.0 * radius < distance) Then
                Throw New GeometryException("The radius is less than half the distance between the two points.")
            End If

            'Determine the center point
            y = (delY + (delX * Math.Sqrt(((4 * Math.Pow(radius, 2)) / Math.Pow(distance, 2)) - 1))) / 2
            ' Switches to the other root unless the center's Y is on the requested side; a center
            ' level with the midpoint counts as below.
            If ((y + p1.Y <= midPointY) <> centerBelowMidpoint) Then
                y = (delY - (delX * Math.Sqrt(((4 * Math.Pow(radius, 2)) / Math.Pow(distance, 2)) - 1))) / 2
            End If

            If (delX = 0) Then
                ' A vertical chord has no side above or below its midpoint; True puts the center on its left.
                x = Math.Abs(delY) * Math.Sqrt(((4 * Math.Pow(radius, 2)) / Math.Pow(distance, 2)) - 1) / 2
                If centerBelowMidpoint Then x = -x
            Else
                ' Both points are at distance r from the center, so subtracting their two circle
                ' equations leaves an equation that is linear in x once y is known.
                x = (Math.Pow(delX, 2) - (delY * ((2 * y) - delY))) / (2 * delX)
            End If

            'Set the properties accordingly
            Me.m_center = New PointF(x + p1.X, y + p1.Y)
            Me.m_radius = radius
            ' Both angles lie in [0, 2π) and are rounded. The smaller one becomes the start and
            ' the sweep is their difference, so the stored arc never passes through angle 0. In
            ' the example above, p0 gives 0.79 and p1 gives 2.36, for a sweep of 1.57.
            Me.m_startAngle = ParameterFromPoint(p0)
            Me.m_sweepAngle = ParameterFromPoint(p1) - Me.m_startAngle
            If (Me.m_sweepAngle < 0) Then
                Me.m_startAngle = Me.m_startAngle + Me.m_sweepAngle
                Me.m_sweepAngle = -Me.m_sweepAngle
            End If
            Me.m_belowMidpoint = centerBelowMidpoint

        End Sub

        Public Sub New(ByVal p0 As PointF, ByVal p1 As PointF, ByVal p2 As PointF, ByVal centerBelowMidpoint As Boolean)

            Dim a, x, y As Double

            'This should get the X and Y of the center
            Dim r As Double = Math.Pow(p0.X, 2) + Math.Pow(p0.Y, 2)
            Dim u As Double = Math.Pow(p1.X, 2) + Math.Pow(p1.Y, 2)
            Dim v As Double = Math.Pow(p2.X, 2) + Math.Pow(p2.Y, 2)

            ' w is twice the determinant of the three points and is zero when they are collinear;
            ' x and y are then the circumcenter. Example: (1, 0), (0, 1) and (−1, 0) give w = 4, a
            ' center of (0, 0), and a squared radius a of 1.
            Dim w As Double = 2 * (p0.X * p1.Y - p1.X * p0.Y - p0.X * p2.Y + p2.X * p0.Y + p1.X * p2.Y - p2.X * p1.Y)

            x = (r * (p1.Y - p2.Y) + u * (p2.Y - p0.Y) + v * (p0.Y - p1.Y)) / w
            y = (r * (p2.X - p1.X) + u * (p0.X - p2.X) + v * (p1.X - p0.X)) / w

            'This should get the radius when combined with the center
            a = Math.Pow(x, 2) + Math.Pow(y, 2) + (r * (p1.X * p2.Y - p2.X * p1.Y) + u * (p2.X * p0.Y - p0.X * p2.Y) + v * (p0.X * p1.Y - p1.X * p0.Y)) / (p0.X * p1.Y - p1.X * p0.Y - p0.X * p2.Y + p2.X * p0.Y + p1.X * p2.Y - p2.X * p1.Y)
            a = Math.Sqrt(a)

            'Set the properties accordingly
            Me.m_center = New PointF(x, y)
            Me.m_radius = a
            ' The span runs from p0 to p2 only. p1 fixes the circle but not which side of it the
            ' arc takes, and centerBelowMidpoint is only stored.
            Me.m_startAngle = ParameterFromPoint(p0)
            Me.m_sweepAngle = ParameterFromPoint(p2) - Me.m_startAngle
            If (Me.m_sweepAngle < 0.0) Then
                Me.m_startAngle = Me.m_startAngle + Me.m_sweepAngle
                Me.m_sweepAngle = -Me.m_sweepAngle
            End If
            Me.m_belowMidpoint = centerBelowMidpoint

        End Sub

        Public Function ParameterFromPoint(ByVal x As Double, ByVal y As Double) As Double
            ' Gives the angle about the center, measured from +X toward +Y. It is rounded before
            ' wrapping: −0.004 rounds to 0 and stays 0, while −0.5 becomes about 5.78.
            Dim a As Double = Math.Atan2(y - Me.m_center.Y, x - Me.m_center.X)
            a = Math.Round(a, 2)
            While (a < 0.0)
                a = a + 2.0 * System.Math.PI
            End While
            While (a >= 2.0 * System.Math.PI)
                a = a - 2.0 * System.Math.PI
            End While
            Return a
        End Function

        Public Function ParameterFromPoint(ByVal point As PointF) As Double

            Return ParameterFromPoint(point.X, point.Y)

        End Function

        Public Function ParameterToPoint(ByVal param As Double) As PointF

            ' Cos and sin are scaled by the radius unrounded, so the point stays on the circle.
            Return New PointF(Me.m_radius * Math.Cos(param) + Me.m_center.X, Me.m_radius * Math.Sin(param) + Me.m_center.Y)

        End Function

        ''' <summary>
        ''' The flag is passed to the shared XFromY as leftOfCenter, so True returns the point left
        ''' of the center.
        ''' </summary>
        Public Function XFromY(ByVal y As Double, ByVal belowCenter As Boolean) As Double

            Return XFromY(Me.m_center, Me.m_radius, y, belowCenter)

        End Function

        ''' <summary>
        ''' The flag reaches YFromX as belowCenter, so True returns the lower point.
        ''' </summary>
        Public Function YFromX(ByVal x As Double, ByVal leftOfCenter As Boolean) As Double

            Return YFromX(Me.m_center, Me.m_radius, x, leftOfCenter)

        End Function

        ''' <summary>
        ''' The perpendicular bisectors of chords p0-p1 and p1-p2 meet at the center of the circle
        ''' through all three points, so the radius is that point's distance from p1.
        ''' LineLineIntersection treats the normals as unbounded lines. Collinear points give
        ''' parallel bisectors, for which it returns PointF.Empty.
        ''' </summary>
        Public Shared Function RadiusFromPoints(ByVal p0 As PointF, ByVal p1 As PointF, ByVal p2 As PointF) As Double
            Dim intersectionPoint As PointF
            Dim centerM1 As PointF

            Dim segmentM2 As LineSegment
            Dim centerM2 As PointF

            Dim normalM1 As LineSegment
            Dim normalM2 As LineSegment

            Dim segmentBC As New LineSegment(p0, p1)
            centerM1 = New PointF((p0.X + p1.X) / 2, (p0.Y + p1.Y) / 2)
            normalM1 = Calc.LineNormalPoint(segmentBC, centerM1)

            segmentM2 = New LineSegment(p1, p2)
            centerM2 = New PointF((p1.X + p2.X) / 2, (p1.Y + p2.Y) / 2)
            normalM2 = Calc.LineNormalPoint(segmentM2, centerM2)

            'normalM1 is only used to get the intersection point with normalM2
            intersectionPoint = Calc.LineLineIntersection(normalM1, normalM2)
            Return p1.Distance(intersectionPoint)
        End Function

        ''' <summary>
        ''' Solves (x − cx)² + (y − cy)² = r² for x. A y more than r from the center's Y gives NaN.
        ''' Example: center (0, 0), r = 5 and y = 3 give −4 when leftOfCenter is True and 4
        ''' otherwise.
        ''' </summary>
        Public Shared Function XFromY(ByVal center As PointF, ByVal radius As Double, ByVal y As Double, ByVal leftOfCenter As Boolean) As Double
            y = y - center.Y
            If (-radius > y) OrElse (y > radius) Then
                Return Double.NaN
            End If
            If leftOfCenter Then
                Return center.X - Math.Sqrt((radius * radius) - (y * y))
            End If
            Return center.X + Math.Sqrt((radius * radius) - (y * y))
        End Function

        ''' <summary>
        ''' Solves the same equation for y; belowCenter True returns the smaller Y.
        ''' </summary>
        Public Shared Function YFromX(ByVal center As PointF, ByVal radius As Double, ByVal x As Double, ByVal belowCenter As Boolean) As Double
            x = x - center.X
            If (-radius > x) OrElse (x > radius) Then
                Return Double.NaN
            End If
            If (belowCenter) Then
                Return center.Y - Math.Sqrt(radius * radius - (x * x))
            End If
            Return center.Y + Math.Sqrt(radius * radius - (x * x))
        End Function

        Public Property Center As PointF
            Get
                Return m_center
            End Get
            Set(value As PointF)
                m_center = value
            End Set
        End Property

        Public Property Radius As Double
            Get
                Return m_radius
            End Get
            Set(value As Double)
                m_radius = value
            End Set
        End Property

        ''' <summary>
        ''' Setting an angle renormalizes nothing, so callers may store values outside [0, 2π) or a
        ''' negative sweep.
        ''' </summary>
        Public Property StartAngle As Double
            Get
                Return m_startAngle
            End Get
            Set(value As Double)
                m_startAngle = value
            End Set
        End Property

        Public Property SweepAngle As Double
            Get
                Return m_sweepAngle
            End Get
            Set(value As Double)
                m_sweepAngle = value
            End Set
        End Property

        ''' <summary>
        ''' No method in this class reads this flag; the constructors only store it.
        ''' </summary>
        Public Property BelowMidpoint As Boolean
            Get
                Return m_belowMidpoint
            End Get
            Set(value As Boolean)
                m_belowMidpoint = value
            End Set
        End Property

        Public Overrides Sub Draw(ByVal surface As IDraw)
            ' Angles are kept in radians and converted to degrees for the surface, so a sweep of
            ' π/2 draws as 90.
            surface.DrawCircleArc(Me.m_center.X, Me.m_center.Y, Me.m_radius, Me.m_startAngle / Math.PI * 180, Me.m_sweepAngle / Math.PI * 180)
        End Sub
    End Class
End Namespace
