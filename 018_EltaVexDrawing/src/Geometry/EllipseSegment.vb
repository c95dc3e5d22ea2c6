' Represents an axis-aligned elliptical arc with a centre, a horizontal radius RadiusA and a
' vertical radius RadiusB; its angles are held in radians and converted to degrees for drawing. To
' intersect a line with the ellipse, it maps the line's endpoints through a stored affine matrix
' that turns the ellipse into the unit circle, solves the simpler circle case there, and maps the
' hits back with the inverse matrix. Both matrices depend only on the centre and radii, so every
' change to those values rebuilds them through Initialize, while the angle setters leave them
' alone.
Imports System.Math
Imports EltaVex.Drawing.Geometry

Namespace Geometry
Friend Class EllipseSegment
    Inherits Curve

#Region " Private "

    Private m_center As New PointF
    Private m_radiusA As Double = 0
    Private m_radiusB As Double = 0
    Private m_startAngle As Double = 0
    ''' <summary>
    ''' Angles are in radians; the default start of 0 and sweep of 2π make the segment a full
    ''' ellipse.
    ''' </summary>
    Private m_sweepAngle As Double = PI * 2

    ''' <summary>
    ''' An affine map: a point (x, y) goes to (x·a + y·c + m, x·b + y·d + n); b and c stay zero here
    ''' because only scaling and translation are applied.
    ''' </summary>
    Private Structure TransformationMatrix
        Dim a As Double, b As Double, c As Double, d As Double, m As Double, n As Double
    End Structure

    ''' <summary>
    ''' The forward matrix maps this ellipse onto the unit circle at the origin, and the inverse
    ''' maps back. Both are built in Initialize, which the constructors and the Center, RadiusA
    ''' and RadiusB setters call.
    ''' </summary>
    Dim m_circleXform As TransformationMatrix
    Dim m_inverseXform As TransformationMatrix

#End Region

#Region " New "

    ''' <summary>
    ''' A default segment has its centre at (0,0), both radii zero and a full sweep.
    ''' </summary>
    Public Sub New()
        Initialize()
    End Sub

    Public Sub New(ByVal center As PointF, ByVal radiusA As Double, ByVal radiusB As Double)
        m_center = center
        m_radiusA = radiusA
        m_radiusB = radiusB
        m_startAngle = 0
        m_sweepAngle = PI * 2
        Initialize()
    End Sub

    Public Sub New(ByVal center As PointF, ByVal radiusA As Double, ByVal radiusB As Double, _
        ByVal startAngle As Double, ByVal sweepAngle As Double)
        m_center = center
        m_radiusA = radiusA
        m_radiusB = radiusB
        m_startAngle = startAngle
        m_sweepAngle = sweepAngle
        Initialize()
    End Sub

    Public Sub New(ByVal x0 As Double, ByVal y0 As Double, ByVal radiusA As Double, ByVal radiusB As Double)
        m_center = New PointF(x0, y0)
        m_radiusA = radiusA
        m_radiusB = radiusB
        m_startAngle = 0
        m_sweepAngle = PI * 2
        Initialize()
    End Sub

#End Region

#Region " IntersectsLine "

    ' this method does not handle the case if the ellipse has an arc, only method assuming if it's an Ellipse
    Public Function IntersectsLine(ByVal lineSegment As LineSegment) As PointF()

        ' Working on a copy matters: passing P0 and P1 ByRef writes the transformed points back
        ' through the property setters, which would otherwise move the caller's segment.
        Dim LineSegmentCopy As New LineSegment(lineSegment.P0, lineSegment.P1)
        TransformPoint(LineSegmentCopy.P0, m_circleXform)
        TransformPoint(LineSegmentCopy.P1, m_circleXform)

        ' In the mapped space the ellipse is the unit circle at the origin, so the circle routine
        ' with radius 1 gives the crossings.
        Dim returnPoints() As PointF = CircleLineIntersection( _
                        LineSegmentCopy.P0, LineSegmentCopy.P1, New PointF(0, 0), 1)

        ' Nothing means the line misses the ellipse and is handed straight back to the caller; a
        ' tangent line yields two equal points.
        If Not returnPoints Is Nothing Then
            TransformPoint(returnPoints(0), m_inverseXform)
            TransformPoint(returnPoints(1), m_inverseXform)
        End If

        Return returnPoints

    End Function
#End Region

#Region " Properties "

    Public Property Center() As PointF
        Get
            Return m_center
        End Get
        Set(ByVal value As PointF)
            m_center = value
            Initialize()
        End Set
    End Property

    Public Property RadiusA() As Double
        Get
            Return m_radiusA
        End Get
        Set(ByVal value As Double)
            m_radiusA = value
            Initialize()
        End Set
    End Property

    Public Property RadiusB() As Double
        Get
            Return m_radiusB
        End Get
        Set(ByVal value As Double)
            m_radiusB = value
            Initialize()
        End Set
    End Property

    ''' <summary>
    ''' Changing the angles does not call Initialize, because the matrices use only the centre and
    ''' radii.
    ''' </summary>
    Public Property StartAngle() As Double
        Get
            Return m_startAngle
        End Get
        Set(ByVal value As Double)
            m_startAngle = value
        End Set
    End Property

    Public Property SweepAngle() As Double
        Get
            Return m_sweepAngle
        End Get
        Set(ByVal value As Double)
            m_sweepAngle = value
        End Set
    End Property

#End Region

#Region " Curve Overrides "

    ''' <summary>
    ''' Stored angles are radians and the surface receives degrees, so a start of π/2 with a sweep
    ''' of π is passed as 90 and 180.
    ''' </summary>
    Public Overrides Sub Draw(ByVal surface As EltaVex.Drawing.IDraw)
        surface.DrawEllipseArc(m_center.X, m_center.Y, m_radiusA, m_radiusB, _
                                m_startAngle / PI * 180, m_sweepAngle / PI * 180)
    End Sub

#End Region

#Region " Utility Functions "

    ''' <summary>
    ''' Substituting the line p0 + λ·(p1 − p0) into the circle equation gives aλ² + bλ + c = 0, and
    ''' d is its discriminant. λ is not limited to 0..1, so hits beyond the segment's ends are
    ''' returned too. Example: p0 (−2,0) and p1 (2,0) against the unit circle give a = 16, b = −16,
    ''' c = 3 and d = 64, so λ = 0.75 and 0.25, returning (1,0) first and (−1,0) second.
    ''' </summary>
    Private Function CircleLineIntersection(ByVal p0 As PointF, ByVal p1 As PointF, _
                                            ByVal circleCenter As PointF, ByVal circleRadius As Double) As PointF()

        Dim relA As New PointF
        Dim returnPoints() As PointF
        Dim squareRoot As Double
        Dim lambda As Double
        Dim dirVector As New PointF
        relA.X = p0.X - circleCenter.X
        relA.Y = p0.Y - circleCenter.Y
        dirVector.X = p1.X - p0.X
        dirVector.Y = p1.Y - p0.Y
        Dim a As Double = dirVector.X * dirVector.X + dirVector.Y * dirVector.Y
        Dim b As Double = dirVector.X * relA.X + dirVector.Y * relA.Y
        ' Doubling b supplies the factor 2 of the quadratic's linear term.
        b += b
        Dim c As Double = relA.X * relA.X + relA.Y * relA.Y - circleRadius * circleRadius
        Dim d As Double = b * b - 4 * a * c

        If d < 0 Then Return Nothing

        returnPoints = {New PointF(), New PointF()}
        squareRoot = Math.Sqrt(d)
        lambda = (-b + squareRoot) / (a + a)
        returnPoints(0).X = p0.X + lambda * dirVector.X
        returnPoints(0).Y = p0.Y + lambda * dirVector.Y
        lambda = (-b - squareRoot) / (a + a)
        returnPoints(1).X = p0.X + lambda * dirVector.X
        returnPoints(1).Y = p0.Y + lambda * dirVector.Y
        Return returnPoints
    End Function

    ''' <summary>
    ''' The forward map shifts by −centre and then scales, because ScaleMatrix also scales the
    ''' translation terms; together they give ((x − cx)/RadiusA, (y − cy)/RadiusB). Example: with
    ''' centre (10,5) and radii 4 and 2, the point (14,5) goes to (1,0). The inverse scales first
    ''' and then shifts, which returns (1,0) to (14,5).
    ''' </summary>
    Private Sub Initialize()

        m_circleXform = New TransformationMatrix
        m_circleXform.a = 1.0
        m_circleXform.d = 1.0
        TranslateMatrix(m_circleXform, -m_center.X, -m_center.Y)
        ScaleMatrix(m_circleXform, 1 / m_radiusA, 1 / m_radiusB)

        ' this transformation is used to get back real coordinates after 
        ' we transformed the ellipse to a circle for the purposes of using 
        ' the circle line intersection faster.
        m_inverseXform = New TransformationMatrix
        m_inverseXform.a = 1.0
        m_inverseXform.d = 1.0
        ScaleMatrix(m_inverseXform, m_radiusA, m_radiusB)
        TranslateMatrix(m_inverseXform, m_center.X, m_center.Y)

    End Sub

    ''' <summary>
    ''' Scales the whole map, translation included, so the scaling acts after any translation
    ''' already stored.
    ''' </summary>
    Private Sub ScaleMatrix(ByRef transform As TransformationMatrix, ByVal scaleX As Double, ByVal scaleY As Double)
        transform.a *= scaleX
        transform.b *= scaleY
        transform.c *= scaleX
        transform.d *= scaleY
        transform.m *= scaleX
        transform.n *= scaleY
    End Sub

    ''' <summary>
    ''' PointP is replaced by a new PointF rather than changed in place; when a property is passed
    ''' as the argument, the new point is written back through its setter.
    ''' </summary>
    Private Sub TransformPoint(ByRef PointP As PointF, ByVal TMatP As TransformationMatrix)
        Dim TransformedVector As New PointF()
        TransformedVector.X = PointP.X * TMatP.a + PointP.Y * TMatP.c + TMatP.m
        TransformedVector.Y = PointP.X * TMatP.b + PointP.Y * TMatP.d + TMatP.n
        PointP = TransformedVector
    End Sub

    ''' <summary>
    ''' Adding to m and n applies the shift after the existing linear part.
    ''' </summary>
    Private Sub TranslateMatrix(ByRef transform As TransformationMatrix, ByVal m As Double, ByVal n As Double)
        transform.m += m
        transform.n += n
    End Sub

#End Region


End Class

End Namespace
