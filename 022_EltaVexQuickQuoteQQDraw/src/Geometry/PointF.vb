Namespace Geometry
''' <summary>
''' Provides acompatible replacement for System.Drawing.PointF, but is essentially a COM 
''' Visible, Members Mutable class.
''' </summary>
<Runtime.InteropServices.ClassInterface(Runtime.InteropServices.ClassInterfaceType.AutoDual), _
Runtime.InteropServices.GuidAttribute("2562B7D7-D17E-4706-921B-E1D5810A449A")> Public Class PointF

    ''' <summary>
    ''' Built with the parameterless constructor, so IsEmpty is true and both coordinates are 0.
    ''' </summary>
    Public Shared ReadOnly Empty As New PointF()

    Private _X As Double
    Private _Y As Double
    ''' <summary>
    ''' False until a coordinate is given through the two-value constructor or either setter.
    ''' Setting a coordinate to 0 still makes the point non-empty.
    ''' </summary>
    Private NonEmpty As Boolean

#Region "Constructors"

    ''' <summary>
    ''' Create a new, empty point.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Create a point with a specific location.
    ''' </summary>
    ''' <param name="x"></param>
    ''' <param name="y"></param>
    ''' <remarks></remarks>
    Public Sub New(x As Double, y As Double)
        NonEmpty = True
        _X = x
        _Y = y
    End Sub
#End Region

#Region "Attributes"

    ''' <summary>
    ''' A Nothing point fails with NullReferenceException in the shared overload.
    ''' </summary>
    Public Function Distance(point As PointF) As Double
        Return PointF.Distance(Me, point)
    End Function

    ''' <summary>
    ''' Indicates whether this point is empty.
    ''' </summary>
    ''' <value>true if the point is empty; otherwise, false.</value>
    ''' <remarks></remarks>
    Public ReadOnly Property IsEmpty() As Boolean
        Get
            Return Not NonEmpty
        End Get
    End Property

    ''' <summary>
    ''' Get/Set the horizontal position of the point.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property X() As Double
        Get
            Return _X
        End Get
        Set(value As Double)
            NonEmpty = True
            _X = value
        End Set
    End Property

    ''' <summary>
    ''' Get/Set the vertical position of the point.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Y() As Double
        Get
            Return _Y
        End Get
        Set(value As Double)
            NonEmpty = True
            _Y = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Compare two points for equality.
    ''' </summary>
    ''' <param name="obj">Another point.</param>
    ''' <returns>true if the given points have the same coordinate.  Note that IsEmpty is not considered.</returns>
    ''' <remarks></remarks>
    Overrides Function Equals(obj As Object) As Boolean
        ' A Nothing or non-PointF argument returns False. Because emptiness is ignored,
        ' PointF.Empty equals New PointF(0, 0).
        If Not TypeOf obj Is PointF OrElse _
        CType(obj, PointF)._X <> _X OrElse _
        CType(obj, PointF)._Y <> _Y Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Convert this point into a string.
    ''' </summary>
    ''' <returns>A string specifying the location of the point.</returns>
    ''' <remarks></remarks>
    Overrides Function ToString() As String
        Return [String].Format("PointF [X={0},Y={1}]", _X, _Y)
    End Function

    ''' <summary>
    ''' Compute the distance between two points.
    ''' </summary>
    ''' <param name="p0">A point.</param>
    ''' <param name="p1">Another point.</param>
    ''' <returns>The distance between the two points.</returns>
    ''' <remarks></remarks>
    Shared Function Distance(p0 As PointF, p1 As PointF) As Double
        ' Euclidean distance, e.g. (0, 0) to (3, 4) gives 5.
        Return Math.Sqrt((p1._X - p0._X) * (p1._X - p0._X) + (p1._Y - p0._Y) * (p1._Y - p0._Y))
    End Function

End Class
End Namespace
