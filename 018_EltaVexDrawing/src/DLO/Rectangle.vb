#Region " Option Settings "

Option Explicit On
Option Strict On

#End Region

Imports EltaVex.Drawing.Geometry

Namespace DLO
''' <summary>
''' Rectangle.
''' </summary>
''' <remarks>
''' </remarks>
''' <history>
''' </history>
Friend Class Rectangle
    Inherits EltaVex.Drawing.DrawingElements.DLOComponent

    Const thisDLOType As DLOTypes = DLOTypes.Rectangle

    ''' <summary>
    ''' Draws the DLO.
    ''' </summary>
    ''' <remarks>
    ''' Rectangles are drawn here.
    ''' </remarks>
    ''' <param name="Surface">The drawing surface.</param>
    ''' <history></history>
    Public Overrides Sub Draw(ByVal Surface As IDraw)
        With Surface
            ' The bounds are drawn directly rather than the curves, so the output depends on
            ' Bounds alone.
            .DrawRectangle(Me.Bounds)
        End With
    End Sub

    ''' <summary>
    ''' Creates a new Rectangle DLO.
    ''' </summary>
    ''' <remarks>
    ''' The Rectangle DLO is defined by a Rectangle.
    ''' </remarks>
    ''' <param name="bounds">The rectangular bounds of the Rectangle.</param>
    ''' <history></history>
    Public Sub New(ByVal bounds As RectangleF, ByVal dloType As DLOTypes)
        ' The border curves are made from the bounds, which is why this type is built without a
        ' curve list.
        MyBase.new(bounds, dloType, bounds.CreatePolygon)
        Debug.Assert(dloType = DLOTypes.Rectangle)
    End Sub

    ''' <summary>
    ''' Creates a new Rectangle DLO.
    ''' </summary>
    ''' <remarks>
    ''' The Rectangle DLO is defined by a Rectangle.
    ''' </remarks>
    ''' <param name="bounds">The rectangular bounds of the Rectangle.</param>
    ''' <history></history>
    Public Sub New(ByVal bounds As RectangleF, ByVal dloType As DLOTypes, ByVal dloCurves() As Geometry.Curve)
        ' This constructor always throws. A Rectangle is built only from its bounds.
        Throw New NotSupportedException
    End Sub

End Class
End Namespace
