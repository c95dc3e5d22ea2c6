Namespace Geometry
''' <summary>
''' Represents a single line segment
''' </summary>
''' <remarks>
''' This is not a COM Visible class.
''' </remarks>
Friend Class LineSegment
    Inherits Curve

    ''' <summary>
    ''' Never Nothing after any constructor, though the P0 and P1 setters can replace them.
    ''' </summary>
    Private _P0 As PointF
    Private _P1 As PointF

    ''' <summary>
    ''' Default constructor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Both ends are empty points at the origin.
        _P0 = New PointF()
        _P1 = New PointF()
    End Sub

    ''' <summary>
    ''' Constructor from two PointF objects
    ''' </summary>
    ''' <param name="p0"></param>
    ''' <param name="p1"></param>
    ''' <remarks></remarks>
    Public Sub New(p0 As PointF, p1 As PointF)
        ' Copies the coordinates, so later changes to p0 or p1 do not move the segment. The copies
        ' are non-empty even when the source points were empty.
        _P0 = New PointF(p0.X, p0.Y)
        _P1 = New PointF(p1.X, p1.Y)
    End Sub

    ''' <summary>
    ''' Constructor from four doubles: x0, y0, x1, y1
    ''' </summary>
    ''' <param name="x0"></param>
    ''' <param name="y0"></param>
    ''' <param name="x1"></param>
    ''' <param name="y1"></param>
    ''' <remarks></remarks>
    Public Sub New(x0 As Double, y0 As Double, x1 As Double, y1 As Double)
        _P0 = New PointF(x0, y0)
        _P1 = New PointF(x1, y1)
    End Sub

    ''' <summary>
    ''' Returns the midpoint of this segment
    ''' </summary>
    ''' <returns>a new PointF</returns>
    ''' <remarks></remarks>
    Public Function Midpoint() As PointF
        Return Midpoint(_P0, _P1)
    End Function

    ''' <summary>
    ''' Returns the length of this segement
    ''' </summary>
    ''' <returns>A double</returns>
    ''' <remarks></remarks>
    Public Function Length() As Double
        Return _P0.Distance(_P1)
    End Function

    ''' <summary>
    ''' Returns the difference in rise between P0 and P1
    ''' </summary>
    ''' <returns>A doubled</returns>
    ''' <remarks></remarks>
    Public Function Rise() As Double
        Return _P1.Y - _P0.Y
    End Function

    ''' <summary>
    ''' Returns the difference in run between P0 and P1
    ''' </summary>
    ''' <returns>A doubled</returns>
    ''' <remarks></remarks>
    Public Function Run() As Double
        Return _P1.X - _P0.X
    End Function

    ''' <summary>
    ''' Returns the point that is "Param"% along this segment
    ''' </summary>
    ''' <param name="param"></param>
    ''' <returns>A PointF</returns>
    ''' <remarks></remarks>
    Public Function ParameterToPoint(param As Double) As PointF
        ' param is a fraction: 0 gives P0, 1 gives P1, and values outside 0 to 1 extend past the
        ' ends. P0 (0, 0), P1 (10, 4) and param 0.25 give (2.5, 1).
        Return New PointF( _
        _P0.X + (param * (_P1.X - _P0.X)), _
        _P0.Y + (param * (_P1.Y - _P0.Y)))
    End Function

    ''' <summary>
    ''' Returns the slope of the line segment
    ''' </summary>
    ''' <returns>The slope of the line segement</returns>
    ''' <remarks></remarks>
    Public Function Slope() As Double
        ' A vertical segment divides by zero and gives Infinity or NaN rather than an exception.
        Return (_P1.Y - _P0.Y) / (_P1.X - _P0.X)
    End Function

    ''' <summary>
    ''' Convert this line segment into a string
    ''' </summary>
    ''' <returns>A string specifying the line segment</returns>
    ''' <remarks></remarks>
    Public Overrides Function ToString() As String
        Return [String].Format("LineSegment [P0={0},P1={1}]", _P0, _P1)
    End Function

    ''' <summary>
    ''' Returns the Y at a given X
    ''' </summary>
    ''' <param name="x"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function YFromX(x As Double) As Double
        ' Uses the infinite line through both ends, so x need not lie between them. P0 (0, 0), P1
        ' (10, 4) and x = 5 give 2. Vertical segments give Infinity or NaN.
        Return ((_P1.Y - _P0.Y) / (_P1.X - _P0.X)) * (x - _P0.X) + _P0.Y
    End Function

    Public Shared Function Midpoint(lineSegment As LineSegment) As PointF
        Return Midpoint(lineSegment.P0, lineSegment.P1)
    End Function

    Public Shared Function Midpoint(p0 As PointF, p1 As PointF) As PointF
        Return New PointF((p0.X + p1.X) / 2.0, (p0.Y + p1.Y) / 2.0)
    End Function

    ''' <summary>
    ''' P0 of this segment
    ''' </summary>
    ''' <returns>P0</returns>
    ''' <remarks></remarks>
    Public Property P0() As PointF
        Get
            ' Returns the stored instance itself, so changing its X or Y moves this segment.
            Return _P0
        End Get
        Set(value As PointF)
            ' Stores value itself rather than a copy, unlike the constructors.
            _P0 = value
        End Set
    End Property

    ''' <summary>
    ''' P1 of this segment
    ''' </summary>
    ''' <returns>P1</returns>
    ''' <remarks></remarks>
    Public Property P1() As PointF
        Get
            Return _P1
        End Get
        Set(value As PointF)
            _P1 = value
        End Set
    End Property

#Region "Drawing"
    Public Overrides Sub Draw(Surface As IDraw)
        Surface.DrawLineByPoints(_P0, _P1)
    End Sub
#End Region

End Class
End Namespace
