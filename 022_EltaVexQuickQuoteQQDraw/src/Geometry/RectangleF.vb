Namespace Geometry
''' <summary>
''' Provides a mostly compatible replacement for System.Drawing.RectangleF, but is esentially a
''' COM Visible, Members Mutable class.
''' </summary>
<Runtime.InteropServices.ClassInterface(Runtime.InteropServices.ClassInterfaceType.AutoDual), _
Runtime.InteropServices.GuidAttribute("AD404B31-E582-4FE3-8900-51FBD8E59AA2")> Public Class RectangleF

    ''' <summary>
    ''' X and Y are the bottom-left corner and Height extends upward, so Top is Y + Height and
    ''' Bottom is Y.
    ''' </summary>
    Private _X As Double
    Private _Y As Double
    Private _Width As Double
    Private _Height As Double

#Region "Constructors"

    ''' <summary>
    ''' Create a new, empty rectangle.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

    End Sub


    ''' <summary>
    ''' Constructor from an existing rectangle
    ''' </summary>
    ''' <param name="rect"></param>
    Public Sub New(rect As RectangleF)
        ' Copies the four values, so later changes to rect do not affect this rectangle.
        _X = rect.X
        _Y = rect.Y
        _Width = rect.Width
        _Height = rect.Height
    End Sub

    ''' <summary>
    ''' Constructor from X, Y, Width, Height
    ''' </summary>
    ''' <param name="x">Distance along X from origin to bottom-left point</param>
    ''' <param name="y">Distance along Y from origin to bottom-left point</param>
    ''' <param name="width">Width of the rectangle</param>
    ''' <param name="height">Height of the rectangle</param>
    Public Sub New(x As Double, y As Double, width As Double, height As Double)
        _X = x
        _Y = y
        _Width = width
        _Height = height
    End Sub
#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Public read-only Empty property
    ''' </summary>
    ''' <value>true if width, height, x and y are 0</value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Empty() As Boolean
        Get
            ' Empty only when all four fields are exactly zero. A zero-size rectangle at the
            ' origin is empty, but one of zero size placed elsewhere is not.
            If _
            _X <> 0 OrElse _
            _Y <> 0 OrElse _
            _Width <> 0 OrElse _
            _Height <> 0 _
            Then
                Return False
            End If
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Public read/write Bottom property
    ''' </summary>
    ''' <value>A System.Double that represents the Y-coordinate of the bottom of the rectangular region defined by this Rectangle</value>
    ''' <returns>The Y-coordinate of the lowest point in the rectangular region</returns>
    ''' <remarks></remarks>
    Public Property Bottom() As Double
        Get
            ' Bottom is the same field as Y. Setting it moves the whole rectangle vertically, so
            ' Top changes too while Height stays.
            Return _Y
        End Get
        Set(value As Double)
            _Y = value
        End Set
    End Property

    ''' <summary>
    ''' Public read/write Height property
    ''' </summary>
    ''' <value>A System.Double that represents the height of the rectangular region defined by this System.Drawing.RectangleF</value>
    ''' <returns>This System.Drawing.RectangleF object's height</returns>
    ''' <remarks></remarks>
    Public Property Height() As Double
        Get
            Return _Height
        End Get
        Set(value As Double)
            _Height = value
        End Set
    End Property

    ''' <summary>
    ''' Public read/write Left property
    ''' </summary>
    ''' <value>A System.Double that represents the X-coordinate of the left edge of the rectangular region defined by this System.Drawing.RectangleF structure</value>
    ''' <returns>X-coordinate of the left edge of the rectangular region defined by this System.Drawing.RectangleF</returns>
    ''' <remarks></remarks>
    Public Property Left() As Double
        Get
            ' Left is the same field as X. Setting it moves the rectangle and keeps Width, so
            ' Right moves as well.
            Return _X
        End Get
        Set(value As Double)
            _X = value
        End Set
    End Property

    ''' <summary>
    ''' Public read/write Right property
    ''' </summary>
    ''' <value>A System.Double that represents the X-coordinate of the right edge of the rectangular region defined by this System.Drawing.RectangleF</value>
    ''' <returns>The X-coordinate of the right edge of the rectangular region defined by this System.Drawing.RectangleF</returns>
    ''' <remarks></remarks>
    Public Property Right() As Double
        Get
            Return _X + _Width
        End Get
        Set(value As Double)
            ' Keeps Left fixed and recomputes Width, e.g. X = 2 and Right = 10 gives Width 8. A
            ' Right below X gives a negative Width. Set Left before Right, since a later Left
            ' change shifts Right again.
            _Width = value - _X
        End Set
    End Property

    ''' <summary>
    ''' Public read/write Top property
    ''' </summary>
    ''' <value>A System.Double that represents the Y-coordinate of the top edge of the rectangular region defined by this System.Drawing.RectangleF</value>
    ''' <returns>The Y-coordinate of the top edge of the rectangular region defined by this System.Drawing.RectangleF</returns>
    ''' <remarks></remarks>
    Public Property Top() As Double
        Get
            Return _Y + _Height
        End Get
        Set(value As Double)
            ' Keeps Bottom fixed and recomputes Height, e.g. Y = 3 and Top = 5 gives Height 2. Set
            ' Bottom before Top for the same reason as with Right.
            _Height = value - _Y
        End Set
    End Property

    ''' <summary>
    ''' Public read/write Width property
    ''' </summary>
    ''' <value>A System.Double that represents the width of the rectangular region defined by this System.Drawing.RectangleF</value>
    ''' <returns>This System.Drawing.RectangleF object's width</returns>
    ''' <remarks></remarks>
    Public Property Width() As Double
        Get
            Return _Width
        End Get
        Set(value As Double)
            _Width = value
        End Set
    End Property

    ''' <summary>
    ''' Public read/write X property
    ''' </summary>
    ''' <value>A System.Double that represents the X-coordinate of the bottom-left corner of the rectangular region defined by this System.Drawing.RectangleF</value>
    ''' <returns>This System.Drawing.RectangleF object's X-coordinate at the bottom-left corner</returns>
    ''' <remarks></remarks>
    Public Property X() As Double
        Get
            Return _X
        End Get
        Set(value As Double)
            _X = value
        End Set
    End Property

    ''' <summary>
    ''' Public read/write Y property
    ''' </summary>
    ''' <value>A System.Double that represents the Y-coordinate of the bottom-left corner of the rectangular region defined by this System.Drawing.RectangleF</value>
    ''' <returns>This System.Drawing.RectangleF object's Y-coordinate at the bottom-left corner</returns>
    ''' <remarks></remarks>
    Public Property Y() As Double
        Get
            Return _Y
        End Get
        Set(value As Double)
            _Y = value
        End Set
    End Property
#End Region

#Region "Methods"

    ''' <summary>
    ''' Create a polygon from this rectangle.
    ''' </summary>
    ''' <returns>A polygon path.</returns>
    Friend Function CreatePolygon() As Curves
        ' Corners run bottom-left, bottom-right, top-right, top-left, which is counterclockwise
        ' when Width and Height are positive.
        Dim points(3) As PointF
        points(0) = New PointF(Me._X, Me._Y)
        points(1) = New PointF(Me._X + Me._Width, Me._Y)
        points(2) = New PointF(Me._X + Me._Width, Me._Y + Me._Height)
        points(3) = New PointF(Me._X, Me._Y + Me._Height)
        Return Figure.CreatePolygon(points)
    End Function

    ''' <summary>
    ''' Used to increase the size of a RectangleF structure.
    ''' </summary>
    ''' <param name="rect">The Rectangle with which to start. the width and height of this rectangle are enlarged by the x and y parameters, respectively, and this enlarged rectangle is returned as the value of this method. The enlargement is performed such that the center of the enlarged rectangle is at the same position as the center of the original rectangle. This method does not change the original rectangle. If either the x or y parameter is negative, the size of the rectangle is reduced in the corresponding dimension.</param>
    ''' <param name="x">The amount to enlarge this Rectangle.</param>
    ''' <param name="y">The amount to enlarge this Rectangle.</param>
    ''' <returns>The enlarged rectangle.</returns>
    ''' <remarks></remarks>
    Public Shared Function Inflate(rect As RectangleF, x As Double, y As Double) As RectangleF
        ' Grows each side by x or y and keeps the centre, e.g. (1, 1, 4, 2) inflated by 1 and 0.5
        ' gives (0, 0.5, 6, 3). Results are not clamped, so a large negative x or y gives a
        ' negative size. A new rectangle is returned and rect is unchanged.
        Return New RectangleF(rect.X - x, rect.Y - y, rect.Width + (2 * x), rect.Height + (2 * y))
    End Function

#End Region

End Class
End Namespace
