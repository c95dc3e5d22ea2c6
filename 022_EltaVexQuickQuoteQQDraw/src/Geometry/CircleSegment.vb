Imports System.Drawing

Namespace Geometry

    ''' <summary>Represents a circle divided up as a center, radius, start and end radians for the arc (default to entire circle)</summary>
    Friend Class CircleSegment
        Inherits Geometry.Curve

#Region " Public Constructors "

        Public Sub New()
        End Sub

        ''' <summary>
        ''' The shorter forms default to a center below the chord midpoint.
        ''' </summary>
        Public Sub New(ByVal center As PointF, ByVal radius As Double)
            Me.New(center, radius, True)
        End Sub

        Public Sub New(ByVal center As PointF, ByVal radius As Double, ByVal belowMidPoint As Boolean)
            _Center = center
            _Radius = radius
            _BelowMidpoint = belowMidPoint
        End Sub

        Public Sub New(ByVal x0 As Double, ByVal y0 As Double, ByVal radius As Double, ByVal belowMidPoint As Boolean)
            _Center.X = x0
            _Center.Y = y0
            _Radius = radius
            _BelowMidpoint = belowMidPoint
        End Sub

        Public Sub New(ByVal x0 As Double, ByVal y0 As Double, ByVal radius As Double)
            Me.New(x0, y0, radius, True)
        End Sub

        ''' <summary>
        ''' The center is solved relative to p1 from |c| = r and |c - (p0 - p1)| = r, and x0 divides
        ''' by 2*deltaX, so p0 and p1 must differ in X. Here "below" means a center Y no greater
        ''' than the midpoint Y. With p0 (2,0), p1 (0,0) and radius √2, y0 is 1 first. True flips it
        ''' to -1, giving center (1,-1).
        ''' </summary>
        Public Sub New(ByVal p0 As PointF, ByVal p1 As PointF, ByVal radius As Double, ByVal centerBelowMidpoint As Boolean)

            'determine the chord between the two points.
            Dim deltaY As Double = p0.Distance(p1)

            'determine the midpoint.
            Dim midY As Double = Geometry.LineSegment.Midpoint(p0, p1).Y

            'determine the x difference between the two points.
            Dim deltaX As Double = p0.X - p1.X

            'determine the y difference between the two points.
            Dim deltaY0 As Double = p0.Y - p1.Y

            'If the diameter is less than the chord the no real number answer can be solved.
            If (2 * radius) < deltaY Then
                ' A radius of exactly half the chord passes, and both roots then give the same
                ' center.
                Throw New Geometry.GeometryException("The radius is less than half the distance between the two points.")
            End If

            'Assume y is lower than midpoint and solve for y center
            Dim y0 As Double = (deltaY0 + deltaX * Math.Sqrt(4 * Math.Pow(radius, 2) / Math.Pow(deltaY, 2) - 1)) / 2

            'check to see if y lower than midpoint
            If ((y0 + p1.Y) <= midY) <> centerBelowMidpoint Then
                'assume y is upper than midpoint and solve for y center
                y0 = (deltaY0 - deltaX * Math.Sqrt(4 * Math.Pow(radius, 2) / Math.Pow(deltaY, 2) - 1)) / 2
            End If

            'solve for x center based on y center.
            Dim x0 As Double = (Math.Pow(deltaX, 2) - deltaY0 * (2 * y0 - deltaY0)) / (2 * deltaX)

            'assign variable 
            _Center = New PointF(x0 + p1.X, y0 + p1.Y)
            _Radius = radius
            ' Both parameters lie in [0, 2π). The swap below makes the start the smaller one and
            ' the sweep non-negative, whichever point came first. Parameters 3.14 and 1.57 give
            ' start 1.57 and sweep 1.57.
            _StartAngle = ParameterFromPoint(p0)
            _SweepAngle = ParameterFromPoint(p1) - _StartAngle
            If _SweepAngle < 0 Then
                _StartAngle += _SweepAngle
                _SweepAngle = -_SweepAngle
            End If
            _BelowMidpoint = centerBelowMidpoint
        End Sub

#End Region

#Region " Public Functions "

        ''' <summary>Returns the Circle.Parameter given a point on the Circle (passed as x,y).</summary>
        ''' <param name="x">The x coordinate of a point on the Circle.</param>
        ''' <param name="y">The y coordinate of a point on the Circle.</param>
        Public Function ParameterFromPoint(ByVal x As Double, ByVal y As Double) As Double
            ' The angle is rounded to 2 decimals, about 0.57°, before being wrapped into [0, 2π).
            Dim result As Double = Math.Atan2(y - _Center.Y, x - _Center.X)
            result = Math.Round(result, 2)
            While result < 0
                result += 2 * Math.PI
            End While
            While result >= 2 * Math.PI
                result -= 2 * Math.PI
            End While
            Return result
        End Function

        ''' <summary>Returns the Circle.Parameter given a point on the Circle.</summary>
        ''' <param name="point">A point on the Circle.</param>
        Public Function ParameterFromPoint(ByVal point As PointF) As Double
            Return ParameterFromPoint(point.X, point.Y)
        End Function

        ''' <summary>Inverse of Circle.ParameterFromPoint; returns a point for the Circle give a Circle.parameter</summary>
        ''' <param name="param">Parameter of the Circle to find a Point on.</param>
        Public Function ParameterToPoint(ByVal param As Double) As PointF
            ' Cos and sin are scaled by the radius unrounded, so the point stays on the circle.
            Return New PointF(_Radius * Math.Cos(param) + _Center.X, _Radius * Math.Sin(param) + _Center.Y)
        End Function

        ''' <summary>Returns x on the circle for a given y, on the chosen side of the circle</summary>
        ''' <param name="y">The y coordinate of the point</param>
        ''' <param name="belowCenter">True to take the point left of the center</param>
        Public Function XFromY(ByVal y As Double, ByVal belowCenter As Boolean) As Double
            Return XFromY(_Center, _Radius, y, belowCenter)
        End Function

        ''' <summary>Returns y on the circle for a given x, on the chosen side of the circle</summary>
        ''' <param name="x">The x coordinate of the point</param>
        ''' <param name="leftOfCenter">True to take the point below the center</param>
        Public Function YFromX(ByVal x As Double, ByVal leftOfCenter As Boolean) As Double
            Return YFromX(_Center, _Radius, x, leftOfCenter)
        End Function

        ''' <summary>Return the radius of the circle given three points</summary>
        Public Shared Function RadiusFromPoints(ByVal p0 As PointF, ByVal p1 As PointF, ByVal p2 As PointF) As Double
            ' The center is where the normals at the midpoints of p0-p1 and p1-p2 cross, and the
            ' radius is its distance to p1. The points (0,0), (2,0), (0,2) give center (1,1) and
            ' radius √2.
            Dim line1 As New Geometry.LineSegment(p0, p1)
            Dim normal1 As Geometry.LineSegment = Calc.LineNormalPoint(line1, New PointF((p0.X + p1.X) / 2, (p0.Y + p1.Y) / 2))
            Dim line2 As New Geometry.LineSegment(p1, p2)
            Dim normal2 As Geometry.LineSegment = Calc.LineNormalPoint(line2, New PointF((p1.X + p2.X) / 2, (p1.Y + p2.Y) / 2))
            Dim cCenter As PointF = Calc.LineLineIntersection(normal1, normal2, False)
            Return p1.Distance(cCenter)
        End Function

#End Region

#Region " Public Shared Functions "

        ''' <summary>Returns x on the circle for a given y, on the chosen side of the circle</summary>
        ''' <param name="center">Coordinates for the center of the circle</param>
        ''' <param name="radius">Radius of the circle</param>
        ''' <param name="y">The y coordinate of the point</param>
        ''' <param name="leftOfCenter">True if point on circle is left of the center</param>
        Public Shared Function XFromY(ByVal center As PointF, ByVal radius As Double, ByVal y As Double, ByVal leftOfCenter As Boolean) As Double
            ' There is no point outside the band center.Y ± radius, hence NaN. With center (0,0)
            ' and radius 5, y = 3 gives x = -4 on the left and 4 on the right.
            Dim dy As Double = y - center.Y
            If -radius <= dy AndAlso dy <= radius Then
                If leftOfCenter Then
                    Return center.X - Math.Sqrt(radius * radius - dy * dy)
                Else
                    Return center.X + Math.Sqrt(radius * radius - dy * dy)
                End If
            Else
                Return Double.NaN
            End If
        End Function

        ''' <summary>Returns y on the circle for a given x, on the chosen side of the circle</summary>
        ''' <param name="center">Coordinates for the center of the circle</param>
        ''' <param name="radius">Radius of the circle</param>
        ''' <param name="x">The x coordinate of the point</param>
        ''' <param name="belowCenter">True if point on circle is below the center</param>
        Public Shared Function YFromX(ByVal center As PointF, ByVal radius As Double, ByVal x As Double, ByVal belowCenter As Boolean) As Double
            Dim dx As Double = x - center.X
            If -radius <= dx AndAlso dx <= radius Then
                ' belowCenter True returns the smaller Y, center.Y minus the root.
                If belowCenter Then
                    Return center.Y - Math.Sqrt(radius * radius - dx * dx)
                Else
                    Return center.Y + Math.Sqrt(radius * radius - dx * dx)
                End If
            Else
                Return Double.NaN
            End If
        End Function

#End Region

#Region " Public Propeties "

        Public Property Center() As PointF
            Get
                Return _Center
            End Get
            Set(ByVal value As PointF)
                _Center = value
            End Set
        End Property

        Public Property Radius() As Double
            Get
                Return _Radius
            End Get
            Set(ByVal value As Double)
                _Radius = value
            End Set
        End Property

        Public Property StartAngle() As Double
            Get
                Return _StartAngle
            End Get
            Set(ByVal value As Double)
                _StartAngle = value
            End Set
        End Property

        Public Property SweepAngle() As Double
            Get
                Return _SweepAngle
            End Get
            Set(ByVal value As Double)
                _SweepAngle = value
            End Set
        End Property

        Public Property BelowMidpoint() As Boolean
            Get
                Return _BelowMidpoint
            End Get
            Set(ByVal value As Boolean)
                _BelowMidpoint = value
            End Set
        End Property

#End Region

#Region " Public Overrides "

        ''' <summary>Draw the circle on the specified surface</summary>
        Public Overrides Sub Draw(ByVal surface As Drawing.IDraw)
            ' Radians are converted to the degrees the surface expects, so pi becomes 180.
            surface.DrawCircleArc(_Center.X, _Center.Y, _Radius, _StartAngle / Math.PI * 180, _SweepAngle / Math.PI * 180)
        End Sub

#End Region

#Region " Private Variables "

        Private _Center As New PointF   'x, y location of center
        Private _Radius As Double = 0    'Measurement of radius
        Private _StartAngle As Double = 0 'Starting angle for the arc of circle
        Private _SweepAngle As Double = 2 * Math.PI
        Private _BelowMidpoint As Boolean = True 'True if circle center is below midpoint

#End Region

    End Class

End Namespace
