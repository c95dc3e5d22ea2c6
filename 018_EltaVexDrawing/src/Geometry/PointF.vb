' A mutable two-dimensional point with Double coordinates that also records whether any coordinate
' has been given. New PointF() is empty, while the two-argument constructor, or setting X or Y,
' marks the point non-empty, even at (0,0).
Imports System.Math

Namespace Geometry
Public Class PointF

#Region " Private "

    Private m_x As Double
    Private m_y As Double
    Private m_nonEmpty As Boolean
    ''' <summary>
    ''' A shared instance of the empty point at (0,0).
    ''' </summary>
    Public Shared ReadOnly Empty As PointF = New PointF
#End Region

#Region " New "

    Public Sub New()
    End Sub

    Public Sub New(ByVal x As Double, ByVal y As Double)
        m_nonEmpty = True
        m_x = x
        m_y = y
    End Sub

#End Region

#Region " Public "

    Public Function Distance(ByVal point As PointF) As Double
        Return Distance(Me, point)
    End Function

    ''' <summary>
    ''' Compares coordinates only, so Empty equals New PointF(0, 0) even though only the latter is
    ''' non-empty.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean

        Return TypeOf obj Is PointF AndAlso CType(obj, PointF).m_x = m_x AndAlso CType(obj, PointF).m_y = m_y
    End Function

    Public Overrides Function ToString() As String
        Return String.Format("PointF [X={0},Y={1}]", m_x, m_y)
    End Function

#End Region

#Region " Shared "

    ''' <summary>
    ''' Euclidean distance; for example, (0,0) to (3,4) is 5.
    ''' </summary>
    Public Shared Function Distance(ByVal p0 As PointF, ByVal p1 As PointF) As Double
        Return Sqrt((p1.m_x - p0.m_x) * (p1.m_x - p0.m_x) + (p1.m_y - p0.m_y) * (p1.m_y - p0.m_y))
    End Function

#End Region

#Region " Properties "

    Public ReadOnly Property IsEmpty() As Boolean
        Get
            Return Not m_nonEmpty
        End Get
    End Property

    Public Property X() As Double
        Get
            Return m_x
        End Get
        Set(ByVal value As Double)
            m_nonEmpty = True
            m_x = value
        End Set
    End Property

    Public Property Y() As Double
        Get
            Return m_y
        End Get
        Set(ByVal value As Double)
            m_nonEmpty = True
            m_y = value
        End Set
    End Property

#End Region

End Class
End Namespace
