' Holds a straight segment between two mutable endpoints, derives measurements and points along
' it, and draws itself as one line on an IDraw surface. The point-pair constructor copies the
' coordinates into new PointF objects, whereas the P0 and P1 setters keep the object that is
' passed in.
Namespace Geometry
Friend Class LineSegment
    Inherits Curve

#Region " Private "
    Private m_P0 As New PointF
    Private m_P1 As New PointF
#End Region

#Region " New "

    Public Sub New()
    End Sub

    Public Sub New(ByVal p0 As PointF, ByVal p1 As PointF)
        m_P0 = New PointF(p0.X, p0.Y)
        m_P1 = New PointF(p1.X, p1.Y)
    End Sub

    Public Sub New(ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double)
        m_P0 = New PointF(x0, y0)
        m_P1 = New PointF(x1, y1)
    End Sub

#End Region

#Region " LineSegment "

    Public Function Midpoint() As PointF
        Return Midpoint(m_P0, m_P1)
    End Function

    Public Function Length() As Double
        Return m_P0.Distance(m_P1)
    End Function

    Public Function Rise() As Double
        Return m_P1.Y - m_P0.Y
    End Function

    Public Function Run() As Double
        Return m_P1.X - m_P0.X
    End Function

    ''' <summary>
    ''' Linear interpolation: 0 gives P0, 1 gives P1, 0.5 gives the midpoint, and values outside
    ''' 0..1 extend past the ends.
    ''' </summary>
    Public Function ParameterToPoint(ByVal param As Double) As PointF
        Return New PointF(m_P0.X + param * (m_P1.X - m_P0.X), m_P0.Y + param * (m_P1.Y - m_P0.Y))
    End Function

    ''' <summary>
    ''' For a vertical segment the run is zero, and Double division yields infinity or NaN instead
    ''' of raising an error.
    ''' </summary>
    Public Function Slope() As Double
        Return (m_P1.Y - m_P0.Y) / (m_P1.X - m_P0.X)
    End Function

    Public Overrides Function ToString() As String
        Return String.Format("LineSegment [P0={0},P1={1}]", m_P0, m_P1)
    End Function

    ''' <summary>
    ''' Evaluates the line through both endpoints in point-slope form; for P0 (0,1) and P1 (4,3), x
    ''' = 2 gives 2/4·2 + 1 = 2. A vertical segment behaves here as it does in Slope.
    ''' </summary>
    Public Function YFromX(ByVal x As Double) As Double
        Return Rise() / Run() * (x - m_P0.X) + m_P0.Y
    End Function

#End Region

#Region " Static Methods "

    Public Shared Function Midpoint(ByVal lineSegment As LineSegment) As PointF
        Return Midpoint(lineSegment.P0, lineSegment.P1)
    End Function

    ''' <summary>
    ''' Both Midpoint overloads use this and get a new point back; for example, (0,0) and (4,2) give
    ''' (2,1).
    ''' </summary>
    Public Shared Function Midpoint(ByVal p0 As PointF, ByVal p1 As PointF) As PointF
        Return New PointF((p0.X + p1.X) / 2, (p0.Y + p1.Y) / 2)
    End Function
#End Region

#Region " Properties "

    Public Property P0() As PointF
        Get
            Return m_P0
        End Get
        Set(ByVal value As PointF)
            m_P0 = value
        End Set
    End Property

    Public Property P1() As PointF
        Get
            Return m_P1
        End Get
        Set(ByVal value As PointF)
            m_P1 = value
        End Set
    End Property

#End Region

#Region " Curve Overrides "

    Public Overrides Sub Draw(ByVal Surface As EltaVex.Drawing.IDraw)
        Surface.DrawLineByPoints(m_P0, m_P1)
    End Sub

#End Region

End Class
End Namespace
