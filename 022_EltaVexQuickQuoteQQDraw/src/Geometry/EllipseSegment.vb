' Stores an elliptical arc as a center, two radii and start and sweep angles in radians, and draws
' it on an IDraw surface in degrees. It also finds where a line meets the whole ellipse. Two
' affine maps held in private fields send the ellipse onto the unit circle at the origin and back
' again. Initialize rebuilds both maps from every constructor and from the Center, RadiusA and
' RadiusB setters, so the maps track those three values. IntersectsLine maps the line forward,
' solves the line-circle quadratic there and maps the hits back.
Imports System.Drawing

Namespace Geometry

    ''' <summary>Represents an elliptical arc, divided up as: center, x radius, y radius, start and end radians for the arc</summary>
    Friend Class EllipseSegment
        Inherits Geometry.Curve

#Region " Structures "

        ''' <summary>
        ''' Affine map applied by TransformPoint as x' = x*a + y*c + m and y' = x*b + y*d + n. Every
        ''' matrix built in this class keeps b and c at zero.
        ''' </summary>
        Private Structure TransformationMatrix
            Dim a As Double
            Dim b As Double
            Dim c As Double
            Dim d As Double
            Dim m As Double
            Dim n As Double
        End Structure

#End Region

#Region " Public Constructors "

        ''' <summary>
        ''' Both radii stay zero here, so Initialize stores 1/0, which is infinity in Double
        ''' arithmetic, as the forward scale factors until both radii are set nonzero.
        ''' </summary>
        Public Sub New()
            Initialize()
        End Sub

        Public Sub New(ByVal center As PointF, ByVal radiusA As Double, ByVal radiusB As Double)
            _Center = center
            _RadiusA = radiusA
            _RadiusB = radiusB

            Initialize()
        End Sub

        ''' <summary>
        ''' Angles are in radians and are stored as given, so a negative sweep reaches Draw
        ''' unchanged.
        ''' </summary>
        Public Sub New(ByVal center As PointF, ByVal radiusA As Double, ByVal radiusB As Double, _
                        ByVal startAngle As Double, ByVal sweepAngle As Double)
            _Center = center
            _RadiusA = radiusA
            _RadiusB = radiusB
            _StartAngle = startAngle
            _SweepAngle = sweepAngle

            Initialize()
        End Sub

        Public Sub New(ByVal x0 As Double, ByVal y0 As Double, ByVal radiusA As Double, ByVal radiusB As Double)
            _Center.X = x0
            _Center.Y = y0
            _RadiusA = radiusA
            _RadiusB = radiusB

            Initialize()
        End Sub

#End Region

#Region " Public Methods "

        ''' <summary>
        ''' Intersects the infinite line through the segment's endpoints with the full ellipse,
        ''' ignoring StartAngle and SweepAngle. Returns Nothing on a miss, otherwise two points,
        ''' which are equal for a tangent. Affine maps keep the line parameter t, so element 0 is
        ''' the hit farther along the direction from P0 to P1.
        ''' </summary>
        Public Function IntersectsLine(ByVal lineSegment As LineSegment) As PointF()

            ' The endpoints are transformed inside a new segment, so the caller's lineSegment
            ' keeps its coordinates.
            Dim LineArc As New LineSegment(lineSegment.P0, lineSegment.P1)
            TransformPoint(LineArc.P0, _circleXform)
            TransformPoint(LineArc.P1, _circleXform)
            Dim intersectPoints() As PointF = CircleLineIntersection(LineArc.P0, LineArc.P1, New PointF(0, 0), 1)
            If Not intersectPoints Is Nothing Then
                ' Array elements are passed ByRef, so each hit is mapped back in place.
                TransformPoint(intersectPoints(0), _inverseXform)
                TransformPoint(intersectPoints(1), _inverseXform)
            End If

            Return intersectPoints
        End Function

#End Region

#Region " Public Properties "

        ''' <summary>
        ''' PointF is a structure, so changing X or Y on the value the getter returns does not
        ''' rebuild the maps; only assigning Center does.
        ''' </summary>
        Public Property Center() As PointF
            Get
                Return _Center
            End Get
            Set(ByVal value As PointF)
                _Center = value
                Initialize()
            End Set
        End Property

        Public Property RadiusA() As Double
            Get
                Return _RadiusA
            End Get
            Set(ByVal value As Double)
                _RadiusA = value
                Initialize()
            End Set
        End Property

        Public Property RadiusB() As Double
            Get
                Return _RadiusB
            End Get
            Set(ByVal value As Double)
                _RadiusB = value
                Initialize()
            End Set
        End Property

        ''' <summary>
        ''' The angles play no part in the maps, so these setters skip Initialize.
        ''' </summary>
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

#End Region

#Region " Public Overrides "

        Public Overrides Sub Draw(ByVal surface As Drawing.IDraw)
            surface.DrawEllipseArc(_Center.X, _Center.Y, _RadiusA, _RadiusB, _StartAngle / Math.PI * 180, _SweepAngle / Math.PI * 180)
        End Sub

#End Region

#Region " Private Methods "

        ''' <summary>Intersects the line through p0 and p1 with a circle; returns Nothing if they do not meet</summary>
        Private Function CircleLineIntersection(ByVal p0 As PointF, ByVal p1 As PointF, ByVal circleCenter As PointF, ByVal circleRadius As Double) As PointF()

            ' v is p0's offset from the center and u the step from p0 to p1, so t = 0 gives p0 and
            ' t = 1 gives p1.
            Dim v As New PointF()

            v.X = p0.X - circleCenter.X
            v.Y = p0.Y - circleCenter.Y

            Dim u As New PointF()
            u.X = p1.X - p0.X
            u.Y = p1.Y - p0.Y

            ' Substituting p0 + t*u into the circle gives a*t^2 + b*t + c = 0, with b doubled
            ' below. Example: for p0 (-2,0), p1 (2,0) and the unit circle, a = 16, b = -16, c = 3
            ' and discrim = 64, so t = 0.75 gives (1,0) and t = 0.25 gives (-1,0).
            Dim a As Double = (u.X * u.X) + (u.Y * u.Y)
            Dim b As Double = (u.X * v.X) + (u.Y * v.Y)

            b = b + b

            Dim c As Double = (v.X * v.X) + (v.Y * v.Y) - (circleRadius * circleRadius)

            Dim discrim As Double = (b * b) - (4 * a * c)

            If discrim < 0 Then
                ' no intersection
                Return Nothing
            End If

            ' a is the squared length of u and divides t, so p0 and p1 must differ.
            Dim intersections() As PointF = New PointF(1) {}

            intersections(0) = New PointF
            intersections(1) = New PointF

            ' The discriminant >= 0.
            Dim r As Double = Math.Sqrt(discrim)

            ' find first intersection
            Dim t As Double = (-b + r) / (a + a)

            ' t is not clamped to 0..1, so hits beyond the endpoints are returned too, stored as
            ' Single.
            intersections(0).X = p0.X + t * u.X
            intersections(0).Y = p0.Y + t * u.Y

            ' find second intersection
            t = (-b - r) / (a + a)

            intersections(1).X = p0.X + t * u.X
            intersections(1).Y = p0.Y + t * u.Y

            Return intersections
        End Function

        ''' <summary>
        ''' Both maps are built only here, from the current center and radii. Setting Center,
        ''' RadiusA or RadiusB rebuilds them. Translating before scaling sends a point
        ''' to ((x - cx)/RadiusA, (y - cy)/RadiusB). With center (10,5) and radii 4 and 2, (14,5)
        ''' becomes (1,0). The inverse scales first, then translates.
        ''' </summary>
        Private Sub Initialize()

            ' Starting from the identity, translating and then scaling leaves a = 1/RadiusA, d =
            ' 1/RadiusB, m = -cx/RadiusA and n = -cy/RadiusB.
            _circleXform = New TransformationMatrix()
            _circleXform.a = 1
            _circleXform.d = 1
            TranslateMatrix(_circleXform, -_Center.X, -_Center.Y)
            ScaleMatrix(_circleXform, 1 / _RadiusA, 1 / _RadiusB)

            ' Scaling the identity leaves m and n at zero, so the translation then sets them to
            ' exactly the center.
            _inverseXform = New TransformationMatrix()
            _inverseXform.a = 1
            _inverseXform.d = 1
            ScaleMatrix(_inverseXform, _RadiusA, _RadiusB)
            TranslateMatrix(_inverseXform, _Center.X, _Center.Y)
        End Sub

        ''' <summary>
        ''' Scales the translation terms too, so the scale applies after whatever the matrix already
        ''' does; this makes the call order in Initialize decide the result.
        ''' </summary>
        Private Sub ScaleMatrix(ByRef transform As TransformationMatrix, ByVal scaleX As Double, ByVal scaleY As Double)
            transform.a = transform.a * scaleX
            transform.b = transform.b * scaleY
            transform.c = transform.c * scaleX
            transform.d = transform.d * scaleY
            transform.m = transform.m * scaleX
            transform.n = transform.n * scaleY
        End Sub

        ''' <summary>
        ''' Both outputs are built from the old X and Y before the point is overwritten.
        ''' </summary>
        Private Sub TransformPoint(ByRef PointP As PointF, ByVal TMatP As TransformationMatrix)

            Dim AnswerP As New PointF

            AnswerP.X = PointP.X * TMatP.a + PointP.Y * TMatP.c + TMatP.m
            AnswerP.Y = PointP.X * TMatP.b + PointP.Y * TMatP.d + TMatP.n

            PointP = AnswerP
        End Sub

        ''' <summary>
        ''' Adding only to m and n makes the shift apply after the existing map.
        ''' </summary>
        Private Sub TranslateMatrix(ByRef transform As TransformationMatrix, ByVal m As Double, ByVal n As Double)
            transform.m = transform.m + m
            transform.n = transform.n + n
        End Sub

#End Region

#Region " Private Variables "

        Private _Center As New PointF      'center of the ellipse
        Private _RadiusA As Double = 0      'x-radius (width)
        Private _RadiusB As Double = 0      'y-radius (height)
        Private _StartAngle As Double = 0   'radians of starting point on the ellipse arc
        Private _SweepAngle As Double = 2 * Math.PI   'sweep in radians
        Private _circleXform As TransformationMatrix
        Private _inverseXform As TransformationMatrix

#End Region

    End Class

End Namespace
