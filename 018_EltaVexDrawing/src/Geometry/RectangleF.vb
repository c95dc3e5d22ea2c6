' A mutable axis-aligned rectangle stored as an origin X, Y plus Width and Height, with Y
' increasing upward: Bottom is Y and Top is Y + Height. It turns itself into a closed outline of
' line segments through Figure.CreatePolygon and can be grown on every side by Inflate.
Imports System.Math

Namespace Geometry
Public Class RectangleF

#Region " Private "

    Private m_x As Double
    Private m_y As Double
    Private m_width As Double
    Private m_height As Double

#End Region

#Region " New "

    Public Sub New()
    End Sub

    Public Sub New(ByVal rect As RectangleF)
        m_x = rect.X
        m_y = rect.Y
        m_width = rect.Width
        m_height = rect.Height
    End Sub

    Public Sub New(ByVal x As Double, ByVal y As Double, ByVal width As Double, ByVal height As Double)
        m_x = x
        m_y = y
        m_width = width
        m_height = height
    End Sub

#End Region

#Region " Public "
    ''' <summary>
    ''' The four corners run bottom-left, bottom-right, top-right, top-left. Because
    ''' Figure.CreatePolygon closes from the last point, the first segment is the left side from (x,
    ''' y+h) down to (x, y), followed by the bottom, right and top sides.
    ''' </summary>
    Friend Function CreatePolygon() As List(Of Curve)
        Dim points As New List(Of PointF)

        ' Sequence the points counterclockwise to permit singlebound creation.
        points.Add(New PointF(m_x, m_y))
        points.Add(New PointF(m_x + m_width, m_y))
        points.Add(New PointF(m_x + m_width, m_y + m_height))
        points.Add(New PointF(m_x, m_y + m_height))

        Return Figure.CreatePolygon(points)
    End Function

#End Region

#Region " Static "

    ''' <summary>
    ''' Returns a new rectangle grown by x on the left and right and by y on the bottom and top, so
    ''' (0, 0, 10, 4) inflated by 1 and 2 becomes (−1, −2, 12, 8). Negative amounts shrink it.
    ''' </summary>
    Public Shared Function Inflate(ByVal rect As RectangleF, ByVal x As Double, ByVal y As Double) As RectangleF
        Return New RectangleF(rect.X - x, rect.Y - y, rect.Width + 2 * x, rect.Height + 2 * y)
    End Function

#End Region

#Region " Properties "

    ''' <summary>
    ''' True only when the origin and size are all zero; a zero-size rectangle anywhere else is not
    ''' Empty.
    ''' </summary>
    Public ReadOnly Property Empty() As Boolean
        Get
            Return m_x = 0 AndAlso m_y = 0 AndAlso m_width = 0 AndAlso m_height = 0
        End Get
    End Property

    ''' <summary>
    ''' Setting Bottom moves the origin without changing Height, so Top moves with it.
    ''' </summary>
    Public Property Bottom() As Double
        Get
            Return m_y
        End Get
        Set(ByVal value As Double)
            m_y = value
        End Set
    End Property

    Public Property Height() As Double
        Get
            Return m_height
        End Get
        Set(ByVal value As Double)
            m_height = value
        End Set
    End Property

    Public Property Left() As Double
        Get
            Return m_x
        End Get
        Set(ByVal value As Double)
            m_x = value
        End Set
    End Property

    ''' <summary>
    ''' Setting Right keeps Left and changes Width; for example, with X at 2, setting Right to 10
    ''' gives a Width of 8.
    ''' </summary>
    Public Property Right() As Double
        Get
            Return m_x + m_width
        End Get
        Set(ByVal value As Double)
            m_width = value - m_x
        End Set
    End Property

    ''' <summary>
    ''' Setting Top keeps Bottom and changes Height.
    ''' </summary>
    Public Property Top() As Double
        Get
            Return m_y + m_height
        End Get
        Set(ByVal value As Double)
            m_height = value - m_y
        End Set
    End Property

    Public Property Width() As Double
        Get
            Return m_width
        End Get
        Set(ByVal value As Double)
            m_width = value
        End Set
    End Property

    Public Property X() As Double
        Get
            Return m_x
        End Get
        Set(ByVal value As Double)
            m_x = value
        End Set
    End Property

    Public Property Y() As Double
        Get
            Return m_y
        End Get
        Set(ByVal value As Double)
            m_y = value
        End Set
    End Property

#End Region

End Class
End Namespace
